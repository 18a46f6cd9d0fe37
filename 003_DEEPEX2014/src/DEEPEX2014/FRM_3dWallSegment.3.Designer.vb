Namespace DEEPEX2014
Partial Class FRM_3dWallSegment
    Inherits System.Windows.Forms.Form

    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents TXT_StartEL As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents CHK_UseUserElevations As System.Windows.Forms.CheckBox
    Friend WithEvents LAB_L5 As System.Windows.Forms.Label
    Friend WithEvents TXT_L2 As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents LAB_L4 As System.Windows.Forms.Label
    Friend WithEvents TXT_L1 As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents PAN_INTERFACER As System.Windows.Forms.Panel
    Friend WithEvents TXT_Rinter As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents CHK_UserInterface As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_IsActive As System.Windows.Forms.CheckBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents CBX_CON_EndFIX As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents CBX_CON_StartFIX As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage_WALL_ELEM As System.Windows.Forms.TabPage
    Friend WithEvents DGV_ELEM As System.Windows.Forms.DataGridView
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents BTN_ADD_WALL_ELEM_TOP As Elegant.Ui.Button
    Friend WithEvents BTN_ADD_WALL_ELEM_BOTTOM As Elegant.Ui.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TXT_PREFER_H As System.Windows.Forms.TextBox
    Friend WithEvents COL_NAME As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_TOP As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_BOT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_WALLSEC As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents COL_OPTS As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents TAB_LOADS As System.Windows.Forms.TabPage
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents DGV_AreaLoads As System.Windows.Forms.DataGridView
    Friend WithEvents BTN_ADD_AREALOAD As Elegant.Ui.Button
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents BTN_CUT_GEN_TUNNEL As Elegant.Ui.Button
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents DGV_CUTS As System.Windows.Forms.DataGridView
    Friend WithEvents BTN_ADD_CUT As Elegant.Ui.Button
    Friend WithEvents BTN_LOADS_FROM_CUTS As Elegant.Ui.Button
    Friend WithEvents CHK_RefreshWallLengths As System.Windows.Forms.CheckBox
    Friend WithEvents COL_ALOAD_NAME As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_EDIT_ALOAD As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CHK_CUT_Active As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewButtonColumn1 As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents CBX_FEM_MODEL_APPROACH As System.Windows.Forms.ComboBox
    Friend WithEvents CHK_FEM_APPROACH_TO_ALL As System.Windows.Forms.CheckBox
    Friend WithEvents BTN_FEM3D_ConnectEnd As Elegant.Ui.Button
    Friend WithEvents BTN_FEM3D_ConnectStart As Elegant.Ui.Button
    Friend WithEvents CHK_Connect_ApplyToALL As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_IgnoreLagging As System.Windows.Forms.CheckBox
End Class
End Namespace
