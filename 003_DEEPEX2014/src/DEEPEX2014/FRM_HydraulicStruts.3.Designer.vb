Namespace DEEPEX2014
Partial Class FRM_HydraulicStruts
    Inherits System.Windows.Forms.Form

    Friend WithEvents LAB_Cw As System.Windows.Forms.Label
    Friend WithEvents D_j As System.Windows.Forms.Label
    Friend WithEvents TXT_Iyy As System.Windows.Forms.TextBox
    Friend WithEvents D_Sxx As System.Windows.Forms.Label
    Friend WithEvents TXT_Cw As System.Windows.Forms.TextBox
    Friend WithEvents TXT_J As System.Windows.Forms.TextBox
    Friend WithEvents LAB_I2 As System.Windows.Forms.Label
    Friend WithEvents D_Iyy As System.Windows.Forms.Label
    Friend WithEvents LAB_I3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_SectionsHSS As System.Windows.Forms.ComboBox
    Friend WithEvents BTN_ApplySection As Elegant.Ui.Button
    Friend WithEvents CHK_ModelAsElastic As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_ManualEdit As System.Windows.Forms.CheckBox
    Friend WithEvents CBX_Pipe As System.Windows.Forms.ComboBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents RB_IsPipe As System.Windows.Forms.RadioButton
    Friend WithEvents RB_HollowSection As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_F1 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents TXT_Fall As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents LAB_F2 As System.Windows.Forms.Label
    Friend WithEvents TXT_Fmax As System.Windows.Forms.TextBox
    Friend WithEvents BTN_FreeColor As System.Windows.Forms.Button
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTN_DataBaseSave As Elegant.Ui.Button
    Friend WithEvents BTN_DataBase As Elegant.Ui.Button
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents BTN_Recalculate As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXT_Manufacturer As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PAN_HYD1 As System.Windows.Forms.Panel
    Friend WithEvents TXT_LhydUnit As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L21 As System.Windows.Forms.Label
    Friend WithEvents LAB_L10 As System.Windows.Forms.Label
    Friend WithEvents TXT_Lcon As System.Windows.Forms.TextBox
    Friend WithEvents GRB_HYD As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_HasHydraulicUnit As CheckBox
    Friend WithEvents Label11 As Label
    Friend WithEvents TXT_Efluid As TextBox
    Friend WithEvents LAB_E2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents TXT_Apiston As TextBox
    Friend WithEvents LAB_A2 As Label
    Friend WithEvents LAB_Lflui As Label
    Friend WithEvents TXT_Lhydraulics As TextBox
    Friend WithEvents LAB_L22 As Label
    Friend WithEvents Label13 As Label
End Class
End Namespace
