Namespace DEEPEX2014
Partial Class FRM_SubwayLineEditor
    Inherits System.Windows.Forms.Form

    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Private WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Private WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents DGV_XYZ As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents BTNColor As System.Windows.Forms.Button
    Private WithEvents BTN_SetStations As Elegant.Ui.Button
    Private WithEvents BTN_RESET_GROUND_EL As Elegant.Ui.Button
    Friend WithEvents COL_X As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Y As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_EL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_SHAPE As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents COL_STATION As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_GroundEL As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents BTN_SET_ELS As Elegant.Ui.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXT_Depth As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_SLOPE As System.Windows.Forms.TextBox
    Private WithEvents BTN_SET_FROM_START_SLOPE As Elegant.Ui.Button
    Friend WithEvents DGV_STATIONS As System.Windows.Forms.DataGridView
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents GRB_SECTS As System.Windows.Forms.GroupBox
    Friend WithEvents BTNNew As Elegant.Ui.Button
    Friend WithEvents BTNdelete As Elegant.Ui.Button
    Friend WithEvents GRB_SEC_OPTS As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_SEC_STATION_DED As System.Windows.Forms.ComboBox
    Friend WithEvents LST_SEC As System.Windows.Forms.ListBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents GRB_SEC_STATIONS As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_L3 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TXT_SEC_STATION2 As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TXT_SEC_STATION1 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TXT_SEC_NAME As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents CBX_SEC_TYPE As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_WALL_SEC As System.Windows.Forms.Panel
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents CBX_WallSection As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_TUNNEL_SEC As System.Windows.Forms.Panel
    Friend WithEvents Label11 As System.Windows.Forms.Label
End Class
End Namespace
