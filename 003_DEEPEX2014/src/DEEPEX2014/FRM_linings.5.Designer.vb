Namespace DEEPEX2014
Partial Class FRM_linings
    Inherits System.Windows.Forms.Form


    Private WithEvents TXT_PileOffsetFactor As Elegant.Ui.TextBox
    Friend WithEvents Label77 As Label
    Private WithEvents CHK_PileOffsetRigidBehavior As Elegant.Ui.CheckBox
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Private WithEvents CHK_UseCover As Elegant.Ui.CheckBox
    Friend WithEvents USER_Ztop As DataGridViewTextBoxColumn
    Friend WithEvents User_Mat As DataGridViewComboBoxColumn
    Friend WithEvents User_I As DataGridViewTextBoxColumn
    Friend WithEvents User_ERC1 As DataGridViewComboBoxColumn
    Friend WithEvents User_ERC2 As DataGridViewComboBoxColumn
    Friend WithEvents COL_TEQ As DataGridViewTextBoxColumn
    Friend WithEvents COL_RL As DataGridViewTextBoxColumn
    Friend WithEvents COL_LBAR As DataGridViewComboBoxColumn
    Friend WithEvents COL_L_Nb As DataGridViewTextBoxColumn
    Friend WithEvents COL_L_As As DataGridViewTextBoxColumn
    Friend WithEvents COL_L_c As DataGridViewTextBoxColumn
    Friend WithEvents COL_R_Bar As DataGridViewComboBoxColumn
    Friend WithEvents COL_R_Nbars As DataGridViewTextBoxColumn
    Friend WithEvents COL_R_As As DataGridViewTextBoxColumn
    Friend WithEvents COL_R_c As DataGridViewTextBoxColumn
    Friend WithEvents COL_RV_Include As DataGridViewCheckBoxColumn
    Friend WithEvents COL_RV_Bar As DataGridViewComboBoxColumn
    Friend WithEvents COL_RV_As As DataGridViewTextBoxColumn
    Friend WithEvents COL_RV_Sh As DataGridViewTextBoxColumn
    Friend WithEvents COL_RV_Sv As DataGridViewTextBoxColumn
    Friend WithEvents COL_UseMulti As DataGridViewCheckBoxColumn
    Friend WithEvents COL_EditMulti As DataGridViewButtonColumn
    Private WithEvents TXT_Channels_s As Elegant.Ui.TextBox
    Friend WithEvents LAB_DX50 As System.Windows.Forms.Label
    Friend WithEvents Label78 As System.Windows.Forms.Label
    Private WithEvents CHK_UseDoubleChannel As Elegant.Ui.CheckBox
    Private WithEvents BTN_Spass As Elegant.Ui.Button
    Private WithEvents Button2 As Elegant.Ui.Button
    Friend WithEvents CNTM_Spass As ContextMenuStrip
    Friend WithEvents SpassiveSWallToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Spassive3XDSWallToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Spassive25DSwallToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Spassive20DSwallToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CNTM_Sact As ContextMenuStrip
    Friend WithEvents Sact_Swall As ToolStripMenuItem
    Friend WithEvents Sact_10Swall As ToolStripMenuItem
    Friend WithEvents Sact_15Swall As ToolStripMenuItem
    Friend WithEvents Sact_20Swall As ToolStripMenuItem
    Friend WithEvents Sact_25Swall As ToolStripMenuItem
    Friend WithEvents Sact_30Swall As ToolStripMenuItem
    Friend WithEvents Sact_Spass As ToolStripMenuItem
    Friend WithEvents Sactive10BfSWallToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Sactive20BfSwallToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Sactive30BfSwallToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Spassive30BfSwallToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Spassive25BfSwallToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Spassive20BfSwallToolStripMenuItem As ToolStripMenuItem

End Class
End Namespace
