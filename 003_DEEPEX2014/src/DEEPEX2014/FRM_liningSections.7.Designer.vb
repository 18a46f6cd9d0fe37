Namespace DEEPEX2014
Partial Class FRM_liningSections
    Inherits System.Windows.Forms.Form

    Private WithEvents TXT_LatticeD3 As Elegant.Ui.TextBox
    Private WithEvents TXT_EAlining As Elegant.Ui.TextBox
    Private WithEvents TXT_EIlining As Elegant.Ui.TextBox
    Private WithEvents BTN_RibSTEEL_EDIT As Elegant.Ui.Button
    Private WithEvents CBX_ribMat As Elegant.Ui.ComboBox
End Class
End Namespace
