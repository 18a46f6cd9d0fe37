Namespace DEEPEX2014
Partial Class SoilData
    Inherits System.Windows.Forms.Form

    Private WithEvents BTN_EnableElastoplastic As Elegant.Ui.Button
    Private WithEvents BTN_FE As Elegant.Ui.Button
    Private WithEvents BTN_SEL_HOEKBROWN_LEM As Elegant.Ui.Button
    Private WithEvents BTN_ANISOTROPY As Elegant.Ui.Button
End Class
End Namespace
