' Edits a StrutConnection in a modal dialog. The object constructor copies its values into the
' fields, shows the form, and writes the fields back only if OK set getVals. The XML constructor
' instead registers the form's controls under the node and shows nothing.
Namespace DEEPEX2014
Public Class FRM_HydStrutConnector

    Public getVals As Boolean
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        MyBase.New
        'required by designer
        InitializeComponent()
        'required after initialize component
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
    End Sub
    Public Sub New(ByRef C As Object)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        ' C must be a StrutConnection at run time, since updateFRM and getFRM take that type.
        updateFRM(C)
        LAB_DX1.Text = Project3D.GeneralInfo.UnitD
        LAB_DX2.Text = Project3D.GeneralInfo.UnitD
        LAB_DX4.Text = Project3D.GeneralInfo.UnitD
        ' Blocks until either button handler hides the form; Cancel leaves getVals False, so C
        ' stays unchanged.
        Me.ShowDialog()
        If getVals = True Then
            getFRM(C)
        End If

    End Sub
    Private Sub InitFormLocale()
        Try
            MOD_Localization.InitFormLocale(Me)
        Catch ex As Exception

        End Try
    End Sub


    Private Sub updateFRM(ByRef C As StrutConnection)
        TXT_Bstart.Text = C.B
        TXT_Dstart.Text = C.D
        TXT_ID.Text = C.ID
        TXT_NplStart.Text = C.Npl_Start
        TXT_Npl_End.Text = C.Npl_Strut
        TXT_t.Text = C.tP
        ' Setting the index raises SelectedIndexChanged, so the panels match the loaded type.
        CBX_Type.SelectedIndex = C.Type
    End Sub
    Private Sub getFRM(ByRef C As StrutConnection)
        C.B = TXT_Bstart.Text
        C.D = TXT_Dstart.Text
        C.ID = TXT_ID.Text
        If C.ID = "" Then
            C.ID = " "
        End If
        C.Npl_Start = TXT_NplStart.Text
        C.Npl_Strut = TXT_Npl_End.Text
        C.tP = TXT_t.Text
        C.Type = CBX_Type.SelectedIndex

    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        getVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub CBX_Type_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Type.SelectedIndexChanged
        ' Index 0 shows GRB3 and hides PAN_B1, and 1 does the reverse; any other index leaves both
        ' as they are.
        Select Case CBX_Type.SelectedIndex
            Case 0
                PAN_B1.Visible = False
                GRB3.Visible = True
            Case 1
                PAN_B1.Visible = True
                GRB3.Visible = False
        End Select
    End Sub
End Class
End Namespace
