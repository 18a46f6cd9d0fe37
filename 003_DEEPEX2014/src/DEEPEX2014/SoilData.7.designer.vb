Namespace DEEPEX2014
Partial Class SoilData
    Inherits System.Windows.Forms.Form

    Private WithEvents TOG_ShowTestData As Elegant.Ui.ToggleButton
    Private WithEvents BTN_ResetToRankine As Elegant.Ui.Button
    Private WithEvents Button9N3 As Elegant.Ui.Button
    Private WithEvents BTN_DataBaseSave As Elegant.Ui.Button
    Private WithEvents BTN_DataBase As Elegant.Ui.Button
    Private WithEvents TXT_pPRES_WET As Elegant.Ui.TextBox
    Private WithEvents TXT_pPRES_DRY As Elegant.Ui.TextBox
    Private WithEvents BTN_Clone As Elegant.Ui.Button
End Class
End Namespace
