Namespace DEEPEX2014
Partial Class FRM_liningSections
    Inherits System.Windows.Forms.Form

    Private WithEvents TXT_ribYc As Elegant.Ui.TextBox
    Private WithEvents TXT_RibS As Elegant.Ui.TextBox
    Private WithEvents TXT_Ls As Elegant.Ui.TextBox
    Private WithEvents TextBox3 As Elegant.Ui.TextBox
    Private WithEvents TextBox4 As Elegant.Ui.TextBox
    Private WithEvents ComboBox3 As Elegant.Ui.ComboBox
    Private WithEvents ComboBox4 As Elegant.Ui.ComboBox
    Private WithEvents Label71 As Elegant.Ui.Label
    Private WithEvents Label72 As Elegant.Ui.Label
    Private WithEvents TextBox7 As Elegant.Ui.TextBox
    Private WithEvents TextBox8 As Elegant.Ui.TextBox
    Private WithEvents BTN_GenerateEnvelope As Elegant.Ui.Button
    Private WithEvents TXT_user_E As Elegant.Ui.TextBox
    Private WithEvents TXT_user_I As Elegant.Ui.TextBox
    Private WithEvents TXT_user_A As Elegant.Ui.TextBox
    Private WithEvents TXT_user_Th As Elegant.Ui.TextBox
    Private WithEvents Button5 As Elegant.Ui.Button
    Private WithEvents CBX_plateSteelMat As Elegant.Ui.ComboBox
    Private WithEvents TXT_tp As Elegant.Ui.TextBox
    Private WithEvents TXT_Luy As Elegant.Ui.TextBox
End Class
End Namespace
