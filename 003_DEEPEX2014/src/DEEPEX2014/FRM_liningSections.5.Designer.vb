Namespace DEEPEX2014
Partial Class FRM_liningSections
    Inherits System.Windows.Forms.Form

    Private WithEvents BTN_DataBase As Elegant.Ui.Button
    Private WithEvents TXT_PileOffset As Elegant.Ui.TextBox
    Private WithEvents TXT_PileOffsetFactor As Elegant.Ui.TextBox
    Private WithEvents RBTN_New1 As Elegant.Ui.Button
    Private WithEvents BTN_CLONE As Elegant.Ui.Button
    Private WithEvents RBTN_Delete1 As Elegant.Ui.Button
    Private WithEvents BTN_DataBaseSave As Elegant.Ui.Button
    Private WithEvents TXT_LxUnbrace1 As Elegant.Ui.TextBox
    Private WithEvents TXT_Lb As Elegant.Ui.TextBox
    Private WithEvents BTN_CONC_Edit As Elegant.Ui.Button
    Private WithEvents CBX_ConcMat As Elegant.Ui.ComboBox
    Private WithEvents BTN_REBARSTEEL_EDIT As Elegant.Ui.Button
    Private WithEvents CBX_RebarMat As Elegant.Ui.ComboBox
    Private WithEvents TXT_wc As Elegant.Ui.TextBox
    Private WithEvents TXT_Name As Elegant.Ui.TextBox
    Private WithEvents GAL_Linings As Elegant.Ui.Gallery
    Private WithEvents Label43 As Elegant.Ui.Label
End Class
End Namespace
