Namespace DEEPEX2014
Partial Class FRM_HydraulicWaler
    Inherits System.Windows.Forms.Form

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LST_Wales As System.Windows.Forms.ListBox
    Friend WithEvents RBTN_New1 As Elegant.Ui.Button
    Friend WithEvents RBTN_Delete1 As Elegant.Ui.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_C As System.Windows.Forms.TextBox
    Friend WithEvents CHK_UseMultBeams As System.Windows.Forms.CheckBox
    Friend WithEvents TXT_LC As System.Windows.Forms.Label
    Friend WithEvents TXT_Nbeams As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_MainEdit As Elegant.Ui.Button
    Friend WithEvents TXT_MainSection As System.Windows.Forms.TextBox
    Friend WithEvents PAN_MULT2 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TXT_HYDout As System.Windows.Forms.TextBox
    Friend WithEvents BTN_HYDout As Elegant.Ui.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXT_HYDinn As System.Windows.Forms.TextBox
    Friend WithEvents BTN_HYDinner As Elegant.Ui.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CBX_JackType As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TXT_HYD_Lmin As System.Windows.Forms.TextBox
    Friend WithEvents LAB_ As System.Windows.Forms.Label
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents TXT_HYD_Lmax As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_RatedStrength As System.Windows.Forms.Panel
    Friend WithEvents LAB_F1 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents TXT_Fall As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents LAB_F2 As System.Windows.Forms.Label
    Friend WithEvents TXT_Fmax As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L3 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TXT_HYD_Lout As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents LAB_M2 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TXT_HYDout_Mall As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Private components As System.ComponentModel.IContainer
End Class
End Namespace
