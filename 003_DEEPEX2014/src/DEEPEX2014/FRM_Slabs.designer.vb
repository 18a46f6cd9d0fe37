Namespace DEEPEX2014
Partial Class FRM_Slabs
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents CBX_ConcMat As System.Windows.Forms.ComboBox
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents CBX_RebarMat As System.Windows.Forms.ComboBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents LAB_W1 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CorrelationValuePicker1 As correlationControl.CorrelationValuePicker
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents RBTN_New1 As Elegant.Ui.Button
    Friend WithEvents RBTN_Delete1 As Elegant.Ui.Button
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents TXT_Wload As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents EfgGroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_RV_sH As Elegant.Ui.TextBox
    Friend WithEvents TXT_RV_sV As Elegant.Ui.TextBox
    Friend WithEvents TXT_RV_As As Elegant.Ui.TextBox
    Friend WithEvents CBX_Rv As Elegant.Ui.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LAB_D22 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents LAB_A6 As System.Windows.Forms.Label
    Friend WithEvents LAB_D23 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PAN_SPACING As System.Windows.Forms.Panel
    Friend WithEvents LAB_D26 As System.Windows.Forms.Label
    Friend WithEvents TXT_Stop As System.Windows.Forms.TextBox
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents TXT_Sbot As System.Windows.Forms.TextBox
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents LAB_D25 As System.Windows.Forms.Label
    Friend WithEvents PAN_BARS As System.Windows.Forms.Panel
    Friend WithEvents CHK_UseSpacing As System.Windows.Forms.CheckBox
    Friend WithEvents BTN_MESH_BOT As Elegant.Ui.Button
    Friend WithEvents BTN_MESH_TOP As Elegant.Ui.Button
    Friend WithEvents CNTM_MeshTop As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents X6W14ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
