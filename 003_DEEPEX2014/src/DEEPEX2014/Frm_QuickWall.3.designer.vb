Namespace DEEPEX2014
Partial Class FRM_QuickWall
    Inherits System.Windows.Forms.Form

    Friend WithEvents TXT_Delta As Elegant.Ui.TextBox
    Friend WithEvents BTNcancel As Elegant.Ui.Button
    Friend WithEvents BTNok As Elegant.Ui.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents GRB_UndrainedSu As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_UndrainedSuPer As System.Windows.Forms.Label
    Friend WithEvents TXT_AdhesionSu As Elegant.Ui.TextBox
    Friend WithEvents GRB_WallElements As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Bottom As Elegant.Ui.TextBox
    Friend WithEvents Label5 As Elegant.Ui.Label
    Friend WithEvents LAB_L18 As System.Windows.Forms.Label

    Friend WithEvents DGR As System.Windows.Forms.DataGridView

    Friend WithEvents BTN_ApplyForAllStages As Elegant.Ui.Button
    Friend WithEvents GRB_WE_POS As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_WE_Xoff As Elegant.Ui.TextBox
    Friend WithEvents TXT_WE_X As Elegant.Ui.TextBox
    Friend WithEvents LAB_L19 As System.Windows.Forms.Label
    Friend WithEvents RB_WE_POS_R As Elegant.Ui.RadioButton
    Friend WithEvents RB_WE_POS_L As Elegant.Ui.RadioButton
    Friend WithEvents RB_WE_POS_0 As Elegant.Ui.RadioButton
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents RB_WE_POS_2 As Elegant.Ui.RadioButton
    Friend WithEvents RB_WE_POS_3 As Elegant.Ui.RadioButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents CHK_IsSlave As Elegant.Ui.CheckBox
    Friend WithEvents Drop_DownSlave As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu1 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_Slave_MainWall As Elegant.Ui.Button
    Friend WithEvents BTN_Slave_ElementMaster As Elegant.Ui.Button
    Friend WithEvents BTN_Slave_ElementsSlave As Elegant.Ui.Button
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents COL_ACT As DataGridViewCheckBoxColumn
    Friend WithEvents COL_PROP As DataGridViewComboBoxColumn
    Friend WithEvents COL_T As DataGridViewTextBoxColumn
    Friend WithEvents TabControl2 As Elegant.Ui.TabControl
    Friend WithEvents TabPage2 As Elegant.Ui.TabPage
    Friend WithEvents TabPage3 As Elegant.Ui.TabPage
    Friend WithEvents Panel1 As Panel
    Friend WithEvents GRB_TOLERANCES As GroupBox
    Friend WithEvents TXT_eccMin As TextBox
    Friend WithEvents LAB_DX1 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents TXT_eccPercent As TextBox
    Friend WithEvents Label12 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents BTN_ShowCalcs As Button
    Friend WithEvents PAN_DIFF_SECTIONS As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents CHK_WALL_ELEM_UseDifferentSection As Elegant.Ui.CheckBox
    Friend WithEvents CBX_WallElementSection As Elegant.Ui.ComboBox
    Friend WithEvents BTN_NewRT As Elegant.Ui.Button
    Friend WithEvents CHK_WallIsPermeable As CheckBox
    Friend WithEvents Label8 As Label
    Friend WithEvents TXT_BaseDelta As Elegant.Ui.TextBox
    Friend WithEvents CHK_IncludeWallDL As CheckBox
    Friend WithEvents GRB_WallRot As GroupBox
End Class
End Namespace
