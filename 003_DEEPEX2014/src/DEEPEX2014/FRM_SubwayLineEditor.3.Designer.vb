Namespace DEEPEX2014
Partial Class FRM_SubwayLineEditor
    Inherits System.Windows.Forms.Form

    Friend WithEvents CBX_TUNNEL_SEC As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_SEC_SUPP_TYPE As System.Windows.Forms.Panel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents CBX_SEC_SOE_SUPPORT_TYPE As System.Windows.Forms.ComboBox
    Friend WithEvents LAB_L4 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TXT_ClearanceTunnels As System.Windows.Forms.TextBox
    Friend WithEvents PAN_TUNNEL_CLEAR As System.Windows.Forms.Panel
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents COL_ST_NAME As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_NAME As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_ST_X As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_ST_Y As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_EL_ST As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_ST_TYPE As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents COL_ST_Depth As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_ST_EL_BASE As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LAB_L7 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TXT_ST_OFFSET_DEPTH As System.Windows.Forms.TextBox
    Private WithEvents BTN_SET_ST_EL_DEPTHOFF As Elegant.Ui.Button
    Friend WithEvents CHK_GEN_3D_WHEN_EXIT As System.Windows.Forms.CheckBox
    Friend WithEvents GRB_VER As System.Windows.Forms.GroupBox
    Friend WithEvents DGV_VER As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents LST_VER As System.Windows.Forms.ListBox
    Friend WithEvents BTN_VER_NEW As Elegant.Ui.Button
    Friend WithEvents BTN_VER_DEL As Elegant.Ui.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BTN_VER_SEG_NEW As Elegant.Ui.Button
    Friend WithEvents BTN_VER_SEG_INSERT As Elegant.Ui.Button
    Friend WithEvents CHK_UseElevationProfiles As System.Windows.Forms.CheckBox
    Private WithEvents BTN_RecalcEL As Elegant.Ui.Button
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_CreateGeoSection As System.Windows.Forms.CheckBox
    Friend WithEvents CBX_GEOSECTION As System.Windows.Forms.ComboBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Private WithEvents BTN_STATION_SET_POSX As Elegant.Ui.Button
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_L5 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TXT_ST_INS As System.Windows.Forms.TextBox
    Private WithEvents BTN_InsertPT_AtST As Elegant.Ui.Button
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents CHK_IsLocked As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_IsExisting As System.Windows.Forms.CheckBox
    Friend WithEvents PAN_UTIL As System.Windows.Forms.Panel
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents CBX_UTIL_TYPE As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents CBX_ExamineDisplacements As System.Windows.Forms.ComboBox
    Private WithEvents BTN_CALC_NOW As Elegant.Ui.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TXT_Condition As System.Windows.Forms.TextBox
    Friend WithEvents LAB_DX1 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TXT_Diam As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L10 As System.Windows.Forms.Label
End Class
End Namespace
