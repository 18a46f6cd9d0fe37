Namespace DEEPEX2014
Partial Class FRM_UserLoadComb
    Inherits System.Windows.Forms.Form

    Friend WithEvents TXT_FS_SoilReinforcementGeo_EQ As System.Windows.Forms.TextBox
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents TXT_FS_SoilReinforcementGeo As System.Windows.Forms.TextBox
    Friend WithEvents CHK_DivideRatEnd As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_UseExtendedAASHTOdefinitions As System.Windows.Forms.CheckBox
    Friend WithEvents DGV_AASHTO As System.Windows.Forms.DataGridView
    Friend WithEvents COL_DESCRIBE As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_MAX_VAL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_MIN_VAL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGV_BS6349 As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CHK_HasExtendedBS_6349_definitions As System.Windows.Forms.CheckBox
    Friend WithEvents DGV_OTHER As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents TXT_F_LPfavor As System.Windows.Forms.TextBox
    Friend WithEvents TXT_F_LVfavor As System.Windows.Forms.TextBox
    Friend WithEvents PAN_FS_EffectActionsLEM As System.Windows.Forms.Panel
    Friend WithEvents TXT_FS_EffectActionsLEM As System.Windows.Forms.TextBox
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents TXT_F_EksB As System.Windows.Forms.TextBox
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents TXT_F_PL As System.Windows.Forms.TextBox
    Friend WithEvents CHK_UseInSlope As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents PAN_PHI_NON_REDUNDANT_PILES As System.Windows.Forms.Panel
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents TXT_PHI_NON_REDUNDANT_PILES As System.Windows.Forms.TextBox
    Friend WithEvents CHK_HasAdditionalPHIforNonRedundantPiles As System.Windows.Forms.CheckBox
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents TXT_NAME As System.Windows.Forms.TextBox
    Friend WithEvents GRB_PILE_EC7 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel15 As System.Windows.Forms.Panel
    Friend WithEvents LST_PILE_R As System.Windows.Forms.ListBox
    Friend WithEvents BTN_PILER_DEL As Elegant.Ui.Button
    Friend WithEvents BTN_PILER_ADD As Elegant.Ui.Button
    Friend WithEvents GRB_PileResistComb As System.Windows.Forms.GroupBox
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents CBX_PileType1 As System.Windows.Forms.ComboBox
    Friend WithEvents Panel16 As System.Windows.Forms.Panel
    Friend WithEvents DGV_PILER As System.Windows.Forms.DataGridView
    Friend WithEvents COL_PILER_NAME As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_PILER_gammaB As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_PILER_gammaS As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_PILER_gammaT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_PILER_gammaST As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BTN_ADD_NEW_PILER As Elegant.Ui.Button
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents Panel17 As System.Windows.Forms.Panel
    Friend WithEvents GRB_AASHTO_PILES As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel18 As System.Windows.Forms.Panel
    Friend WithEvents LST_PILE_AASHTO As System.Windows.Forms.ListBox
    Friend WithEvents BTN_PILE_AASHTO_DEL As Elegant.Ui.Button
    Friend WithEvents BTN_PILE_AASHTO_ADD As Elegant.Ui.Button
    Friend WithEvents GRB_AASHTO_PILER2 As System.Windows.Forms.GroupBox
End Class
End Namespace
