Namespace DEEPEX2014

Partial Class FRM_liningSections
    Inherits System.Windows.Forms.Form

    Private WithEvents TXT_Lux As Elegant.Ui.TextBox
    Private WithEvents TXT_Lub As Elegant.Ui.TextBox
    Private WithEvents TXT_Tlagging As Elegant.Ui.TextBox

    Private WithEvents TXT_rib_EAlining As Elegant.Ui.TextBox
    Private WithEvents TXT_rib_EIlining As Elegant.Ui.TextBox
    Private WithEvents Label722 As Elegant.Ui.Label
    Private WithEvents TXT_COR_skinFu As Elegant.Ui.TextBox
    Private WithEvents TXT_COR_AffectPer As Elegant.Ui.TextBox
    Private WithEvents TXT_COR_E As Elegant.Ui.TextBox
    Private WithEvents Label83c As Elegant.Ui.Label
    Private WithEvents TXT_COR_McapULT As Elegant.Ui.TextBox
    Private WithEvents TXT_COR_McapALL As Elegant.Ui.TextBox
    Private WithEvents TXT_COR_h As Elegant.Ui.TextBox
    Private WithEvents TXT_COR_xNA As Elegant.Ui.TextBox
    Private WithEvents TXT_COR_CAGE As Elegant.Ui.TextBox
End Class
End Namespace
