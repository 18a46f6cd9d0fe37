Namespace DEEPEX2014
Partial Class FRM_Helical
    Inherits System.Windows.Forms.Form

    Friend WithEvents CNTM_Kt As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents InchKt10ftToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InchKt9ft30mToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InchKt8ft26mToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InchKt7ft23mToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NCClayKt10ft33mToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OCClayKt12ftToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SensitiveClayKt10ftToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SandsKt12ft396mToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BTN_Magnum As Elegant.Ui.Button
    Friend WithEvents BTN_RamJack As Elegant.Ui.Button
    Friend WithEvents BTN_DataBaseSave As Elegant.Ui.Button
    Friend WithEvents BTN_DataBase As Elegant.Ui.Button
    Friend WithEvents Button1 As Elegant.Ui.Button
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents LAB_FC11 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents CBX_Fc As System.Windows.Forms.ComboBox
    Friend WithEvents TXT_Ec As System.Windows.Forms.TextBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents BTN_Save_ALL_ToDatabase As Elegant.Ui.Button
    Friend WithEvents CHK_HasMechanicalConnection As System.Windows.Forms.CheckBox
    Friend WithEvents PAN_MECHANICAL_QU As System.Windows.Forms.Panel
    Friend WithEvents LAB_F12 As System.Windows.Forms.Label
    Friend WithEvents TXT_QyMechanical As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents PAN_PERIMETER As System.Windows.Forms.Panel
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents TXT_PERuser As System.Windows.Forms.TextBox
    Friend WithEvents LAB_DX6 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents LAB_Sx4 As System.Windows.Forms.Label
    Friend WithEvents TXT_Sxy As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents PAN_Nplates As System.Windows.Forms.Panel
    Friend WithEvents BTN_Chance As Elegant.Ui.Button
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents CBX_SectionType As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents GRB_Casing As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_SX6 As System.Windows.Forms.Label
    Friend WithEvents TXT_PIPE_Zxx As System.Windows.Forms.TextBox
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents TXT_PIPE_rx As System.Windows.Forms.TextBox
    Friend WithEvents LAB_DX22 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents TXT_PIPE_Ixx As System.Windows.Forms.TextBox
    Friend WithEvents LAB_SX5 As System.Windows.Forms.Label
End Class
End Namespace
