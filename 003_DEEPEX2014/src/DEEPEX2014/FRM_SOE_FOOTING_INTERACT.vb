' A modal dialog edits whether a design section applies the SOE effect to footing piles, and with
' what factor. The index constructor fills the controls from Project3D.DesignSections(DSindex) and
' shows the dialog. Only after OK sets GetVals does it write the values back and call
' ExamineAllLinks. The other constructor just adds the form's controls to an XML document.
Namespace DEEPEX2014
Public Class FRM_SOE_FOOTING_INTERACT
    Public GetVals As Boolean
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        InitializeComponent()
        InitFormLocale(Me)
        AddControlFormToXml(Me, xDoc, node)
    End Sub
    Public Sub New(ByRef DSindex As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale(Me)

        With Project3D
            UpdateFRM(.DesignSections(DSindex))
            ShowDialog()
            ' GetVals stays False on Cancel or on closing the window, so the section is left
            ' unchanged.
            If GetVals Then
                GetFRM(.DesignSections(DSindex))
                ExamineAllLinks(DSindex, .DesignSections)

            End If

        End With
    End Sub

    Private Sub UpdateFRM(ByRef DS As DesignSection)
        CHK_SOE_USE.Checked = DS.ConsiderSOEeffectOnFootingPiles
        TXT_Factor.Text = DS.SOEfactorOnFootingPiles

    End Sub

    Private Sub GetFRM(ByRef DS As DesignSection)
        DS.ConsiderSOEeffectOnFootingPiles = CHK_SOE_USE.Checked
        ' Text that is not a number (OK lets it through only with the option off) keeps the stored factor.
        If IsNumeric(TXT_Factor.Text) Then DS.SOEfactorOnFootingPiles = CDbl(TXT_Factor.Text)

    End Sub

    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        ' The factor is checked only while the option is on, so with it off any text gets through.
        If CHK_SOE_USE.Checked AndAlso Not IsNumeric(TXT_Factor.Text) Then
            MsgBox("Enter a numeric value", MsgBoxStyle.OkOnly, MyProgName & ": Invalid Value")
            TXT_Factor.Focus()
            Return
        End If
        GetVals = True
        ' Hide rather than Close ends ShowDialog but keeps the controls readable for GetFRM.
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub CHK_SOE_USE_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_SOE_USE.CheckedChanged
        ' This runs only when the check state changes, so the panel's starting state follows
        ' UpdateFRM only if that assignment changes it.
        Panel3.Enabled = CHK_SOE_USE.Checked
    End Sub
End Class
End Namespace
