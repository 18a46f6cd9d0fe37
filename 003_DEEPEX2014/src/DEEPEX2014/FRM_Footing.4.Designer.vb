Namespace DEEPEX2014
Partial Class FRM_Footing
    Inherits System.Windows.Forms.Form

    Friend WithEvents TXT_CBot_XX As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents LAB_DX3 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents CBX_Rbot_xx As System.Windows.Forms.ComboBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TXT_RBOT_S_yy As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents LAB_DX8 As System.Windows.Forms.Label
    Friend WithEvents TXT_Cbot_YY As System.Windows.Forms.TextBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents LAB_DX7 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents CBX_Rbot_yy As System.Windows.Forms.ComboBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents TXT_RTOP_S_yy As System.Windows.Forms.TextBox
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents LAB_DX6 As System.Windows.Forms.Label
    Friend WithEvents TXT_Ctop_yy As System.Windows.Forms.TextBox
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents LAB_DX5 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents CBX_Rtop_yy As System.Windows.Forms.ComboBox
    Friend WithEvents CHK_UseSameBars As System.Windows.Forms.CheckBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents BTN_RegenDefaultR As Elegant.Ui.Button
    Friend WithEvents BTN_RegenStripReinforcements As Elegant.Ui.Button
    Friend WithEvents CHK_PlaceFullReinforcementAtClose As System.Windows.Forms.CheckBox
    Friend WithEvents TBC_REINF As System.Windows.Forms.TabControl
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents DGV_R As System.Windows.Forms.DataGridView
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents CHK_TreatAsSlab As System.Windows.Forms.CheckBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents CBX_RebarMat As System.Windows.Forms.ComboBox
    Friend WithEvents COL_R_x1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_R_y1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_R_x2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_R_y2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_R_Width As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COR_R_PileStrip As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents COL_R_DESCRIBE_PREF As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Rbot As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_RtopPlaced As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_RbotPlaced As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_R_EDIT As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents PAN_UserPileStripSize As System.Windows.Forms.Panel
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents TXT_PileStripSize As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L19 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents CBX_PileCapStripMode As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_STEEL As System.Windows.Forms.Panel
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents CBX_STEEL_MATERIAL As System.Windows.Forms.ComboBox
End Class
End Namespace
