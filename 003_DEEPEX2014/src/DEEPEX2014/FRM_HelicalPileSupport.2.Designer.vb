Namespace DEEPEX2014
Partial Class FRM_HelicalPileSupport
    Inherits System.Windows.Forms.Form

    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LAB_Windex As System.Windows.Forms.Label
    Friend WithEvents BTNOk As System.Windows.Forms.Button
    Friend WithEvents BTNCancel As System.Windows.Forms.Button
    Friend WithEvents CNTM_LuV As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents VerySoftSoilLu20FtToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SoftSoilLu15FtToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MediumSoilLuToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VeryStiffSoilLu5FtToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CNTM_kUnbraced As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CantileverK20ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SimpleBeamK10ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PartiallyFixedK085ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FixedEndsK065ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BTN_ShowCalcs As System.Windows.Forms.Button
    Private WithEvents Panel6 As Elegant.Ui.Panel
    Private WithEvents CHK_ApplyToALL As Elegant.Ui.CheckBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox15 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents EfgGroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_Permanent As System.Windows.Forms.ComboBox
    Private WithEvents CHK_Active As Elegant.Ui.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_ShaftGrout As System.Windows.Forms.Panel
    Friend WithEvents PAN_ShaftGroutL As System.Windows.Forms.Panel
    Friend WithEvents LAB_GROUT1 As System.Windows.Forms.Label
    Friend WithEvents LAB_L22 As System.Windows.Forms.Label
    Friend WithEvents TXT_ShaftGrout_Offset As System.Windows.Forms.TextBox
    Private WithEvents CHK_ShaftGroutLimitLength As Elegant.Ui.CheckBox
    Friend WithEvents LAB_DX1 As System.Windows.Forms.Label
    Friend WithEvents TXT_Dgrout As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Private WithEvents CHK_ShaftIsGrouted As Elegant.Ui.CheckBox
    Friend WithEvents EfgGroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GRB_5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TXT_Angle As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GRB_3 As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_L3 As System.Windows.Forms.Label
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXT_X As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXT_Z As System.Windows.Forms.TextBox
    Friend WithEvents GRB_4 As System.Windows.Forms.GroupBox
    Friend WithEvents GRB_ExternalPipe As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_L23 As System.Windows.Forms.Label
    Friend WithEvents TXT_Lexternal As System.Windows.Forms.TextBox
End Class
End Namespace
