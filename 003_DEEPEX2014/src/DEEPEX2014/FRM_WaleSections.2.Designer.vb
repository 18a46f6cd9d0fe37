Namespace DEEPEX2014
Partial Class FRM_WaleSections
    Inherits System.Windows.Forms.Form

    Friend WithEvents LST_Wales As System.Windows.Forms.ListBox
    Friend WithEvents CBX_SteelSection As System.Windows.Forms.ComboBox
    Friend WithEvents RB_IsBeam As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents GRB_Steel As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_rTSP As System.Windows.Forms.TextBox
    Friend WithEvents Label87 As System.Windows.Forms.Label
    Friend WithEvents LAB_D8 As System.Windows.Forms.Label
    Friend WithEvents Label89 As System.Windows.Forms.Label
    Friend WithEvents LAB_SX4 As System.Windows.Forms.Label
    Friend WithEvents TXT_ZyySP As System.Windows.Forms.TextBox
    Friend WithEvents LAB_SX3 As System.Windows.Forms.Label
    Friend WithEvents TXT_ZxxSP As System.Windows.Forms.TextBox
    Friend WithEvents Label92 As System.Windows.Forms.Label
    Friend WithEvents Label93 As System.Windows.Forms.Label
    Friend WithEvents LAB_Cw As System.Windows.Forms.Label
    Friend WithEvents TXT_CwSP As System.Windows.Forms.TextBox
    Friend WithEvents LAB_I3 As System.Windows.Forms.Label
    Friend WithEvents TXT_JSP As System.Windows.Forms.TextBox
    Friend WithEvents Label96 As System.Windows.Forms.Label
    Friend WithEvents LAB_WL1 As System.Windows.Forms.Label
    Friend WithEvents Label98 As System.Windows.Forms.Label
    Friend WithEvents TXT_WSP As System.Windows.Forms.TextBox
    Friend WithEvents Label99 As System.Windows.Forms.Label
    Friend WithEvents LAB_D5 As System.Windows.Forms.Label
    Friend WithEvents TXT_rYSP As System.Windows.Forms.TextBox
    Friend WithEvents LAB_D3 As System.Windows.Forms.Label
    Friend WithEvents TXT_rXSP As System.Windows.Forms.TextBox
    Friend WithEvents Label102 As System.Windows.Forms.Label
    Friend WithEvents BTN_Recalculate As System.Windows.Forms.Button
    Friend WithEvents LAB_D7 As System.Windows.Forms.Label
    Friend WithEvents TXT_kSP As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents LAB_D6 As System.Windows.Forms.Label
    Friend WithEvents TXT_TwSP As System.Windows.Forms.TextBox
    Friend WithEvents LabelTw As System.Windows.Forms.Label
    Friend WithEvents LAB_D4 As System.Windows.Forms.Label
    Friend WithEvents TXT_tfSP As System.Windows.Forms.TextBox
    Friend WithEvents TXT_tfLab As System.Windows.Forms.Label
    Friend WithEvents LAB_D2 As System.Windows.Forms.Label
    Friend WithEvents TXT_Bfsp As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents LAB_SX2 As System.Windows.Forms.Label
    Friend WithEvents TXT_SyySP As System.Windows.Forms.TextBox
    Friend WithEvents LAB_SX1 As System.Windows.Forms.Label
    Friend WithEvents TXT_SxxSP As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents LAB_I2 As System.Windows.Forms.Label
    Friend WithEvents TXT_IyySP As System.Windows.Forms.TextBox
    Friend WithEvents LAB_I1 As System.Windows.Forms.Label
    Friend WithEvents TXT_IxxSP As System.Windows.Forms.TextBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents LAB_A1 As System.Windows.Forms.Label
    Friend WithEvents TXT_Asp As System.Windows.Forms.TextBox
End Class
End Namespace
