Namespace DEEPEX2014
Partial Class FRM_HydraulicStruts
    Inherits System.Windows.Forms.Form

    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents LST_Struts As System.Windows.Forms.ListBox
    Friend WithEvents RBTN_Delete1 As Elegant.Ui.Button
    Friend WithEvents RBTN_New1 As Elegant.Ui.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents EfgGroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents D_D As System.Windows.Forms.Label
    Friend WithEvents TXT_D As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Tw As System.Windows.Forms.TextBox
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents LAB_L4 As System.Windows.Forms.Label
    Friend WithEvents LabelTw As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents LAB_L3 As System.Windows.Forms.Label
    Friend WithEvents TXT_rT As System.Windows.Forms.TextBox
    Friend WithEvents TXT_k As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Fy As System.Windows.Forms.TextBox
    Friend WithEvents TXT_tf As System.Windows.Forms.TextBox
    Friend WithEvents D_rT As System.Windows.Forms.Label
    Friend WithEvents LAB_L5 As System.Windows.Forms.Label
    Friend WithEvents LAB_Fy As System.Windows.Forms.Label
    Friend WithEvents TXT_tfLab As System.Windows.Forms.Label
    Friend WithEvents LAB_L8 As System.Windows.Forms.Label
    Friend WithEvents D_rx As System.Windows.Forms.Label
    Friend WithEvents TXT_E As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents D_Zyy As System.Windows.Forms.Label
    Friend WithEvents TXT_rX As System.Windows.Forms.TextBox
    Friend WithEvents LAB_E As System.Windows.Forms.Label
    Friend WithEvents TXT_Bf As System.Windows.Forms.TextBox
    Friend WithEvents LAB_Sx4 As System.Windows.Forms.Label
    Friend WithEvents LAB_L6 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents D_bf As System.Windows.Forms.Label
    Friend WithEvents TXT_Zyy As System.Windows.Forms.TextBox
    Friend WithEvents TXT_rY As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Afix As System.Windows.Forms.TextBox
    Friend WithEvents D_Syy As System.Windows.Forms.Label
    Friend WithEvents LAB_Sx3 As System.Windows.Forms.Label
    Friend WithEvents LAB_L7 As System.Windows.Forms.Label
    Friend WithEvents LAB_A1 As System.Windows.Forms.Label
    Friend WithEvents LAB_Sx2 As System.Windows.Forms.Label
    Friend WithEvents TXT_Zxx As System.Windows.Forms.TextBox
    Friend WithEvents D_ry As System.Windows.Forms.Label
    Friend WithEvents D_Ixx As System.Windows.Forms.Label
    Friend WithEvents TXT_Syy As System.Windows.Forms.TextBox
    Friend WithEvents D_Zxx As System.Windows.Forms.Label
    Friend WithEvents TXT_W As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Ixx As System.Windows.Forms.TextBox
    Friend WithEvents LAB_Sx1 As System.Windows.Forms.Label
    Friend WithEvents D_Cw As System.Windows.Forms.Label
    Friend WithEvents LAB_W As System.Windows.Forms.Label
    Friend WithEvents LAB_I1 As System.Windows.Forms.Label
    Friend WithEvents TXT_Sxx As System.Windows.Forms.TextBox
End Class
End Namespace
