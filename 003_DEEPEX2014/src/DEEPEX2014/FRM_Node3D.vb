' A modal dialog for editing a node's X, Y and Z coordinates, passed in by reference. The
' coordinate constructor fills the text boxes and length-unit labels, then shows the dialog and
' waits. On OK it writes the parsed values back to the caller. If any value changed, it calls
' SteelConnectionGenerator.RegenAll and the Project3D update methods. The other constructor only
' registers the form's controls into the given XML node. VoiceOffForForm is set while the form
' loads and cleared when it is hidden.
Namespace DEEPEX2014
Public Class FRM_Node3D
    Public GetValues As Boolean
    Public ValsChanged As Boolean
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale()
        ' Add any initialization after the InitializeComponent() call.
        AddControlFormToXml(Me, xDoc, node)
    End Sub
    Public Sub New(ByRef x1 As Double, ByRef y1 As Double, ByRef z1 As Double)

        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale()
        ' Add any initialization after the InitializeComponent() call.
        TXT_X.Text = x1
        TXT_Y.Text = y1
        TXT_Z.Text = z1

        LAB_L1.Text = Project3D.GeneralInfo.UnitL
        LAB_L2.Text = Project3D.GeneralInfo.UnitL
        LAB_L3.Text = Project3D.GeneralInfo.UnitL

        ' ShowDialog returns once a button hides the form, so the text boxes can still be read
        ' below.
        Me.ShowDialog()
        If GetValues = True Then
            Dim old1 As Double = x1 'utile per capire se qualcosa è cambiato
            Dim old2 As Double = y1
            Dim old3 As Double = z1
            x1 = CDbl(TXT_X.Text)
            y1 = CDbl(TXT_Y.Text)
            z1 = CDbl(TXT_Z.Text)
            ' One changed axis is enough; for example, going from (1,2,3) to (1,2,4) sets
            ' ValsChanged through z alone.
            If old1 <> x1 Then ValsChanged = True
            If old2 <> y1 Then ValsChanged = True
            If old3 <> z1 Then ValsChanged = True
            If ValsChanged Then

                Call SteelConnectionGenerator.RegenAll(False, Project3D)


                Project3D.UpdateNodesInModel()
                Project3D.UpdateSurfacesInModel()
                Project3D.UpdateAllInModel(True)
            End If


        End If
    End Sub

    Private Sub InitFormLocale()
        ' Localization errors are swallowed, so the form still opens with its designer text.
        Try
            MOD_Localization.InitFormLocale(Me)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        ' Any non-numeric box makes OK do nothing and the dialog stays open.
        If Not (IsNumeric(TXT_X.Text) AndAlso IsNumeric(TXT_Y.Text) AndAlso IsNumeric(TXT_Z.Text)) Then Exit Sub
        GetValues = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Cancel leaves GetValues False, so the caller's variables are not overwritten.
    ''' </summary>
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Public Sub Form_loading(sender As Object, e As EventArgs) Handles Me.Load
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then
            VoiceOffForForm = False
        End If
    End Sub
End Class
End Namespace
