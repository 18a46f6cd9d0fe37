' A modal dialog that edits the plate and stiffener settings of a StrutPlateStiffenerConnection.
' The object-taking constructor labels length fields with the project's UnitD, copies the object's
' values into the controls, shows the form modally, and writes the controls back into the same
' object only when OK set getvals. Cancel leaves the object untouched. The other constructor only
' initializes the form and passes it, with the given XML document and node, to
' AddControlFormToXml.
Namespace DEEPEX2014
Public Class FRM_StrutPlate

    ''' <summary>
    ''' Set to True only by the OK button and read after ShowDialog returns to decide whether edits
    ''' are copied back.
    ''' </summary>
    Public getvals As Boolean

    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    Public Sub New(ByRef P As Object)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        UpdateUnits(Project3D.GeneralInfo)
        UpdateFRM(P)
        ' Blocks until OK or Cancel hides the form. Loading values first lets the checkbox and
        ' combo handlers set the initial enabled and visible state.
        ShowDialog()
        If getvals Then
            getFRM(P)
        End If
    End Sub

    Private Sub InitFormLocale()
        ' Localization failures are swallowed so the dialog still opens with its designer text.
        Try
            MOD_Localization.InitFormLocale(Me)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub UpdateUnits(ByRef MyI As ProjectInformation)
        LAB_DX1.Text = MyI.UnitD
        LAB_DX2.Text = MyI.UnitD
        LAB_DX4.Text = MyI.UnitD
        LAB_DX5.Text = MyI.UnitD
        LAB_DX6.Text = MyI.UnitD
        LAB_DX10.Text = MyI.UnitD
        LAB_DX9.Text = MyI.UnitD
    End Sub
    Private Sub UpdateFRM(ByRef P As StrutPlateStiffenerConnection)
        CHK_Use.Checked = P.UsePlate
        CHK_UseStiff.Checked = P.HasStiffeners
        TXT_Bstart.Text = P.Bpl
        TXT_Dstart.Text = P.Dpl
        TXT_StiffL_D.Text = P.Dstiff1


        TXT_StiffL_Top.Text = P.LstTop
        TXT_StiffL_Bot.Text = P.LstBot
        TXT_t.Text = P.Tplate
        TXT_Tstiff.Text = P.tStiff
        TXT_Number.Text = P.Nstiff

        ' Any shape other than Rectangular, including unknown values, shows as index 0 (Circular).
        Select Case P.ShapeType
            Case MOD_HydraulicStruts.StrutShape.Circular
                CBX_Type.SelectedIndex = 0
            Case MOD_HydraulicStruts.StrutShape.Rectangular
                CBX_Type.SelectedIndex = 1
            Case Else
                CBX_Type.SelectedIndex = 0
        End Select

    End Sub
    Private Sub getFRM(ByRef P As StrutPlateStiffenerConnection)
        P.UsePlate = CHK_Use.Checked
        P.HasStiffeners = CHK_UseStiff.Checked
        P.Bpl = TXT_Bstart.Text
        P.Dpl = TXT_Dstart.Text
        P.Dstiff1 = TXT_StiffL_D.Text


        P.LstTop = TXT_StiffL_Top.Text
        P.LstBot = TXT_StiffL_Bot.Text
        P.Tplate = TXT_t.Text
        P.tStiff = TXT_Tstiff.Text
        P.Nstiff = TXT_Number.Text

        ' An index other than 0 or 1 leaves ShapeType unchanged.
        Select Case CBX_Type.SelectedIndex

            Case 0
                P.ShapeType = MOD_HydraulicStruts.StrutShape.Circular
            Case 1
                P.ShapeType = MOD_HydraulicStruts.StrutShape.Rectangular
        End Select
    End Sub


    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        getvals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub CHK_UseStiff_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseStiff.CheckedChanged

        GRB_StiffL.Visible = CHK_UseStiff.Checked
        GRB_StiffL.Enabled = CHK_UseStiff.Checked
    End Sub

    Private Sub CHK_Use_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Use.CheckedChanged
        GroupBox1.Enabled = CHK_Use.Checked
        GroupBox2.Enabled = CHK_Use.Checked
        GroupBox3.Enabled = CHK_Use.Checked
    End Sub

    Private Sub CBX_Type_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Type.SelectedIndexChanged
        Dim V As Boolean = False
        Select Case CBX_Type.SelectedIndex

            Case 0

            Case 1
                V = True
        End Select

        ' PAN_B1 is shown only for Rectangular (index 1).
        PAN_B1.Visible = V
    End Sub
End Class
End Namespace
