Namespace DEEPEX2014
Partial Class FRM_BuildingWiz
    Inherits System.Windows.Forms.Form


    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents CBX_FLB_MAT As System.Windows.Forms.ComboBox
    Friend WithEvents TXT_COL_DENS As System.Windows.Forms.TextBox
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents CBX_COL_MAT As System.Windows.Forms.ComboBox
    Friend WithEvents TXT_WI_PerOpen As System.Windows.Forms.TextBox
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents TXT_WI_Dens As System.Windows.Forms.TextBox
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents TXT_WS_PerOpen As System.Windows.Forms.TextBox
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents TXT_WS_Dens As System.Windows.Forms.TextBox
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents TXT_WB_Dens As System.Windows.Forms.TextBox
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents BTN_WI_Color As System.Windows.Forms.Button
    Friend WithEvents BTN_WS_Color As System.Windows.Forms.Button
    Friend WithEvents BTN_WB_Color As System.Windows.Forms.Button
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents LAB_A1 As System.Windows.Forms.Label
    Friend WithEvents LAB_L13 As System.Windows.Forms.Label
    Friend WithEvents LAB_L10 As System.Windows.Forms.Label
    Friend WithEvents LAB_L12 As System.Windows.Forms.Label
    Friend WithEvents LAB_L9 As System.Windows.Forms.Label
    Friend WithEvents LAB_S4 As System.Windows.Forms.Label
    Friend WithEvents LAB_S3 As System.Windows.Forms.Label
    Friend WithEvents LAB_L8 As System.Windows.Forms.Label
    Friend WithEvents LAB_S2 As System.Windows.Forms.Label
    Friend WithEvents LAB_S1 As System.Windows.Forms.Label
    Friend WithEvents LAB_A3 As System.Windows.Forms.Label
    Friend WithEvents LAB_L18 As System.Windows.Forms.Label
    Friend WithEvents LAB_L17 As System.Windows.Forms.Label
    Friend WithEvents LAB_L16 As System.Windows.Forms.Label
    Friend WithEvents LAB_L14 As System.Windows.Forms.Label
    Friend WithEvents LAB_L15 As System.Windows.Forms.Label
    Friend WithEvents LAB_G5 As System.Windows.Forms.Label
    Friend WithEvents LAB_A2 As System.Windows.Forms.Label
    Friend WithEvents LAB_20 As System.Windows.Forms.Label
    Friend WithEvents LAB_L21 As System.Windows.Forms.Label
    Friend WithEvents LAB_L22 As System.Windows.Forms.Label
    Friend WithEvents LAB_G4 As System.Windows.Forms.Label
    Friend WithEvents LAB_L24 As System.Windows.Forms.Label
    Friend WithEvents LAB_G3 As System.Windows.Forms.Label
    Friend WithEvents LAB_L23 As System.Windows.Forms.Label
    Friend WithEvents LAB_G2 As System.Windows.Forms.Label
    Friend WithEvents LAB_L19 As System.Windows.Forms.Label
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents LAB_L6 As System.Windows.Forms.Label
    Friend WithEvents LAB_L7 As System.Windows.Forms.Label
    Friend WithEvents LAB_L5 As System.Windows.Forms.Label
    Friend WithEvents LAB_L4 As System.Windows.Forms.Label
    Friend WithEvents LAB_L3 As System.Windows.Forms.Label
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents LAB_G1 As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents CHK_ReliefLoad As System.Windows.Forms.CheckBox
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents TXT_Theta As System.Windows.Forms.TextBox
    Friend WithEvents GRB_Act As System.Windows.Forms.GroupBox
    Friend WithEvents DGR_ACT As System.Windows.Forms.DataGridView
    Friend WithEvents COL_ACT As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents GroupBox14 As Windows.Forms.GroupBox
    Friend WithEvents CHK_UseMatFoundation As Windows.Forms.CheckBox
End Class
End Namespace
