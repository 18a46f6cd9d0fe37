Namespace DEEPEX2014
Partial Class FRM_HydraulicWaler
    Inherits System.Windows.Forms.Form

    Friend WithEvents LAB_M1 As System.Windows.Forms.Label
    Friend WithEvents TXT_HYDout_Mult As System.Windows.Forms.TextBox
    Friend WithEvents PAN_TRANS As System.Windows.Forms.Panel
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TXT_TRANS As System.Windows.Forms.TextBox
    Friend WithEvents BTN_TRANS_EDIT As Elegant.Ui.Button
    Friend WithEvents CHK_UseTrans As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents LAB_M5 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TXT_JointMall As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents LAB_M4 As System.Windows.Forms.Label
    Friend WithEvents TXT_JointMult As System.Windows.Forms.TextBox
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents BTN_FreeColor As System.Windows.Forms.Button
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TXT_Manufacturer As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L5 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TXT_Ltrans As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TXT_Lpin As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L6 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TXT_Lstandard As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L7 As System.Windows.Forms.Label
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents LST_STDL As System.Windows.Forms.ListBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents BTN_AddSTDL As Elegant.Ui.Button
    Friend WithEvents BTN_DEL_STDL As Elegant.Ui.Button
    Friend WithEvents BTN_DataBaseSave As Elegant.Ui.Button
    Friend WithEvents BTN_DataBase As Elegant.Ui.Button
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_ShowJoint As System.Windows.Forms.CheckBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents LAB_M7 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents TXT_JointMout_all As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents LAB_M6 As System.Windows.Forms.Label
    Friend WithEvents TXT_JointMout_ULT As System.Windows.Forms.TextBox
    Friend WithEvents PAN_JackSecs As System.Windows.Forms.Panel
    Friend WithEvents CHK_EnableEndJoint As System.Windows.Forms.CheckBox
    Friend WithEvents BTN_JD_END As Elegant.Ui.Button
    Friend WithEvents BTN_JD_MAIN As Elegant.Ui.Button
    Friend WithEvents BTN_JD_START As Elegant.Ui.Button
    Friend WithEvents CBX_JD_END As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_JD_START As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_JD_MAIN As System.Windows.Forms.ComboBox
End Class
End Namespace
