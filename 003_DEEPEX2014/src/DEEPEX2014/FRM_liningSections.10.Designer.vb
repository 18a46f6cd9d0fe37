Namespace DEEPEX2014
Partial Class FRM_liningSections
    Inherits System.Windows.Forms.Form

    Private WithEvents BTN_BoltDefault As Elegant.Ui.Button
    Private WithEvents TXT_COR_r As Elegant.Ui.TextBox
    Private WithEvents TXT_COR_L As Elegant.Ui.TextBox
    Private WithEvents TXT_COR_A As Elegant.Ui.TextBox
    Private WithEvents TXT_COR_Sxx As Elegant.Ui.TextBox
    Private WithEvents TXT_COR_Ixx As Elegant.Ui.TextBox
    Private WithEvents TXT_COR_B As Elegant.Ui.TextBox
    Private WithEvents TXT_COR_tSKIN As Elegant.Ui.TextBox
    Private WithEvents TXT_COR_SideFlangeH As Elegant.Ui.TextBox
    Private WithEvents TXT_COR_EndFlangeH As Elegant.Ui.TextBox
    Private WithEvents Label23c As Elegant.Ui.Label
    Private WithEvents TXT_COR_fySkin As Elegant.Ui.TextBox
End Class
End Namespace
