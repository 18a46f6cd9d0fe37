Namespace DEEPEX2014
Partial Class FRM_Wall
    Inherits System.Windows.Forms.Form


    Friend WithEvents LAB_D105 As Label
    Friend WithEvents Label114 As Label
    Friend WithEvents CBX_CMB_Section As System.Windows.Forms.ComboBox
    Private WithEvents TXT_CMB_BeamSxx2 As Elegant.Ui.TextBox
    Friend WithEvents LAB_SX102 As Label
    Friend WithEvents Label116 As Label
    Friend WithEvents IMGL_CombinedWalls As System.Windows.Forms.ImageList
    Friend WithEvents PIC_CMB_Pipes As System.Windows.Forms.PictureBox
    Friend WithEvents PIC_CMB_Double As System.Windows.Forms.PictureBox
    Private WithEvents BTN_DataBaseSave As Elegant.Ui.Button
    Private WithEvents BTN_DataBase As Elegant.Ui.Button
    Friend WithEvents Panel_RightReinforcement As Panel
    Friend WithEvents PAN_Sh As Panel
    Friend WithEvents GroupBox5 As GroupBox
    Private WithEvents CBX_LAG_PressureType As Elegant.Ui.ComboBox
    Private WithEvents CBX_Lag_BendingType As Elegant.Ui.ComboBox
    Friend WithEvents GRB_LAG_UserPress As GroupBox
    Private WithEvents TXT_LAG_MaxPressure As Elegant.Ui.TextBox
    Private WithEvents TXT_LAG_PressureFactor As Elegant.Ui.TextBox
    Private WithEvents Label88 As Elegant.Ui.Label
    Private WithEvents Label92 As Elegant.Ui.Label
    Private WithEvents LAB_S3 As Elegant.Ui.Label
    Friend WithEvents GRB_LAG_Bending As GroupBox
    Private WithEvents TXT_LAG_ShearFactor As Elegant.Ui.TextBox
    Private WithEvents TXT_LAG_BendingFactor As Elegant.Ui.TextBox
    Private WithEvents Label104 As Elegant.Ui.Label
    Private WithEvents Label110 As Elegant.Ui.Label
    Private WithEvents Label113 As Elegant.Ui.Label
    Friend WithEvents GRB_Secant_Advanced As GroupBox
    Friend WithEvents PAN_SECANT_UNREINFORCED As Panel
    Friend WithEvents LAB_L43 As Label
    Private WithEvents TXT_SECANT_DIAMETER2 As Elegant.Ui.TextBox
    Friend WithEvents Label115 As Label
    Private WithEvents CHK_SECANT_DIFFERENT_SECONDARY As Elegant.Ui.CheckBox
    Private WithEvents BTN_STEEL_EDIT As Elegant.Ui.Button
    Private WithEvents BTN_CONC_Edit As Elegant.Ui.Button
    Private WithEvents BTN_REBARSTEEL_EDIT As Elegant.Ui.Button
    Friend WithEvents PAN_CONC_UNREINFORCED As Panel
    Private WithEvents BTN_CONC_UnreinforcedEdit As Elegant.Ui.Button
    Friend WithEvents Label97 As Label
    Private WithEvents CBX_UnreinforcedPiles As Elegant.Ui.ComboBox
    Friend WithEvents Label117 As Label
    Friend WithEvents CBX_COMB_MAN As ComboBox
    Friend WithEvents GRB_TpanelReinf As GroupBox
    Friend WithEvents Panel7 As Panel
    Friend WithEvents PAN_TpanelSkin As Panel
    Private WithEvents TXT_T_RSkinSpace As Elegant.Ui.TextBox
    Friend WithEvents LAB_DX100 As Label
    Private WithEvents CBX_T_SkinBar As Elegant.Ui.ComboBox
    Friend WithEvents Label118 As Label
    Friend WithEvents Label120 As Label
End Class
End Namespace
