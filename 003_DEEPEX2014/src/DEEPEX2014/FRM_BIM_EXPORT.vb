' A modal dialog for BIM export options. Building it copies the shared ExportDeepEX3DtoJSONBIM
' settings into the controls, shows itself, and only if OK or Export closed it writes the controls
' back. Cancel leaves every setting unchanged, and ExportBIM records whether Export was the button
' used.
Namespace DEEPEX2014
Public Class FRM_BIM_EXPORT
  Public GetVals As Boolean = False
  Public ExportBIM As Boolean = False
  Sub New()
    ' This call is required by the designer.
    InitializeComponent()
    UpdateFRM()
    ' ShowDialog blocks until a button hides the form, so GetVals is read only after the user has
    ' chosen.
    ShowDialog()
    If GetVals = True Then
      getFRM()
    End If
  End Sub
  Private Sub UpdateFRM()
    CHK_EXCAVATION.Checked = ExportDeepEX3DtoJSONBIM.ExportExcavationSurfacesStatus
    ' This is set explicitly because CheckedChanged fires only when the loaded value differs from
    ' the designer's default.
    PAN_EXC.Visible = CHK_EXCAVATION.Checked
    CHK_SLABS3D.Checked = ExportDeepEX3DtoJSONBIM.ExportSlabs3Dstatus
    CHK_SupportElements.Checked = ExportDeepEX3DtoJSONBIM.ExportSupportElementsStatus

    ' Stored settings are used directly as list positions, so each must lie within that combo's
    ' item range.
    CBX_PileR.SelectedIndex = ExportDeepEX3DtoJSONBIM.PileReinforcementDetail
    CBX_WallR.SelectedIndex = ExportDeepEX3DtoJSONBIM.WallReinforcementDetail
    CBX_EXCAVATION.SelectedIndex = ExportDeepEX3DtoJSONBIM.ExcavationExportType

  End Sub
  Private Sub getFRM()
    ExportDeepEX3DtoJSONBIM.ExportExcavationSurfacesStatus = CHK_EXCAVATION.Checked
    ExportDeepEX3DtoJSONBIM.ExportSlabs3Dstatus = CHK_SLABS3D.Checked
    ExportDeepEX3DtoJSONBIM.ExportSupportElementsStatus = CHK_SupportElements.Checked

    ExportDeepEX3DtoJSONBIM.PileReinforcementDetail = CBX_PileR.SelectedIndex
    ExportDeepEX3DtoJSONBIM.WallReinforcementDetail = CBX_WallR.SelectedIndex
    ExportDeepEX3DtoJSONBIM.ExcavationExportType = CBX_EXCAVATION.SelectedIndex
  End Sub
  Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
    GetVals = True
    ' Hiding ends ShowDialog and returns control to the constructor.
    Me.Hide()

  End Sub

  Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
    Me.Hide()
  End Sub

  Private Sub CHK_EXCAVATION_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_EXCAVATION.CheckedChanged
    PAN_EXC.Visible = CHK_EXCAVATION.Checked
  End Sub
  Private Sub BTN_EXPORT_Click(sender As Object, e As EventArgs) Handles BTN_EXPORT.Click
    GetVals = True
    ExportBIM = True
    Me.Hide()
  End Sub


End Class
End Namespace
