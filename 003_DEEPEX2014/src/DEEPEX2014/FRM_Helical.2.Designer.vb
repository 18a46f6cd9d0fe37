Namespace DEEPEX2014
Partial Class FRM_Helical
    Inherits System.Windows.Forms.Form

    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents RBTN_New1 As Elegant.Ui.Button
    Friend WithEvents RBTN_Delete1 As Elegant.Ui.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LAB_A1 As System.Windows.Forms.Label
    Friend WithEvents TXT_Dhelix As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Aeffect As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents LAB_D1 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents LAB_E2 As System.Windows.Forms.Label
    Friend WithEvents LAB_Fc2 As System.Windows.Forms.Label
    Friend WithEvents TXT_Apipe As System.Windows.Forms.TextBox
    Friend WithEvents CBX_fy As System.Windows.Forms.ComboBox
    Friend WithEvents TXT_Efree As System.Windows.Forms.TextBox
    Friend WithEvents LAB_A2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents EfgGroupBox_ShearResistance As System.Windows.Forms.GroupBox
    Friend WithEvents EfgGroupBox15 As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_UseWire As System.Windows.Forms.CheckBox
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents TXT_Tp As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LAB_D2 As System.Windows.Forms.Label
    Friend WithEvents TXT_Dp As System.Windows.Forms.TextBox
    Friend WithEvents D_rx As System.Windows.Forms.Label
    Friend WithEvents TXT_rX As System.Windows.Forms.TextBox
    Friend WithEvents LAB_D3 As System.Windows.Forms.Label
    Friend WithEvents D_Ixx As System.Windows.Forms.Label
    Friend WithEvents TXT_Ixx As System.Windows.Forms.TextBox
    Friend WithEvents LAB_Sx1 As System.Windows.Forms.Label
    Friend WithEvents LAB_I1 As System.Windows.Forms.Label
    Friend WithEvents TXT_Sxx As System.Windows.Forms.TextBox
    Friend WithEvents D_Sxx As System.Windows.Forms.Label
    Friend WithEvents LAB_Sx3 As System.Windows.Forms.Label
    Friend WithEvents TXT_Zxx As System.Windows.Forms.TextBox
    Friend WithEvents D_Zxx As System.Windows.Forms.Label
    Friend WithEvents D_j As System.Windows.Forms.Label
    Friend WithEvents TXT_J As System.Windows.Forms.TextBox
    Friend WithEvents LAB_I3 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TXT_Telastic As System.Windows.Forms.TextBox
    Friend WithEvents LAB_M2 As System.Windows.Forms.Label
    Friend WithEvents LAB_M1 As System.Windows.Forms.Label
End Class
End Namespace
