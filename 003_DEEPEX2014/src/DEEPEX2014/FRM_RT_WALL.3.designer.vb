Namespace DEEPEX2014
Partial Class FRM_RT_Wall
    Inherits System.Windows.Forms.Form


    Friend WithEvents TXT_NY_INFILL As TextBox
    Friend WithEvents TXT_NX_INFILL As TextBox
    Friend WithEvents LAB_L21 As Label
    Friend WithEvents LAB_L20 As Label
    Friend WithEvents Label46 As Label
    Friend WithEvents TXT_QUAY_T_INTERNAL As TextBox
    Friend WithEvents Label45 As Label
    Friend WithEvents TXT_QUAY_T_EXTERNAL As TextBox
    Friend WithEvents LAB_L23 As Label
    Friend WithEvents Label49 As Label
    Friend WithEvents TXT_INFILL_FLOOR_T As TextBox
    Friend WithEvents LAB_L22 As Label
    Friend WithEvents Label48 As Label
    Friend WithEvents TXT_INFILL_CEILING_T As TextBox
    Friend WithEvents Panel6 As Panel
    Friend WithEvents Panel5 As Panel
    Friend WithEvents CHK_Use_CAP As CheckBox
    Friend WithEvents PAN_CAP As Panel
    Friend WithEvents TXT_L2_CAP As TextBox
    Friend WithEvents Label52 As Label
    Friend WithEvents TXT_h1_CAP As TextBox
    Friend WithEvents TXT_h2_CAP As TextBox
    Friend WithEvents TXT_L1_CAP As TextBox
    Friend WithEvents Label47 As Label
    Friend WithEvents Label50 As Label
    Friend WithEvents Label51 As Label
    Friend WithEvents PAN_COPE As Panel
    Friend WithEvents Label55 As Label
    Friend WithEvents TXT_AngleCope As TextBox
    Friend WithEvents Label54 As Label
    Friend WithEvents TXT_Hcope As TextBox
    Friend WithEvents Label53 As Label
    Friend WithEvents CHK_CopeTop As CheckBox
    Friend WithEvents TAB_BLOCKS As TabPage
    Friend WithEvents DGV_Blocks As DataGridView
    Friend WithEvents BTN_BLOCKS_AUTOGEN As Button
    Friend WithEvents BTN_ADD_NEW_BLOCK As Button
    Friend WithEvents COL_h As DataGridViewTextBoxColumn
    Friend WithEvents COL_B As DataGridViewTextBoxColumn
    Friend WithEvents COL_TOP_WIDTH As DataGridViewTextBoxColumn
    Friend WithEvents COL_OFFSET As DataGridViewTextBoxColumn
    Friend WithEvents COL_TOP_OFFSET As DataGridViewTextBoxColumn
    Friend WithEvents COL_WEIGHT As DataGridViewTextBoxColumn
    Friend WithEvents COL_BLOCK_FR As DataGridViewTextBoxColumn
    Friend WithEvents COL_BLK_SHEAR As DataGridViewTextBoxColumn
    Friend WithEvents COL_COPE As DataGridViewButtonColumn
    Friend WithEvents BTN_GEN_AUTOSEGMENTAL_PEIRAEUS As Button
    Friend WithEvents Label56 As Label
    Friend WithEvents TXT_HwallWiz As TextBox
    Friend WithEvents LAB_L17 As Label
    Friend WithEvents LAB_L16 As Label
    Friend WithEvents LAB_L15 As Label
    Friend WithEvents LAB_L14 As Label
    Friend WithEvents LAB_L18 As Label
    Friend WithEvents LAB_L13 As Label
    Friend WithEvents LAB_L12 As Label
    Friend WithEvents LAB_L11 As Label
    Friend WithEvents LAB_L10 As Label
    Friend WithEvents LAB_L9 As Label
    Friend WithEvents LAB_L8 As Label
    Friend WithEvents LAB_L7 As Label
    Friend WithEvents LAB_L6 As Label
    Friend WithEvents LAB_L5 As Label
    Friend WithEvents LAB_L4 As Label
    Friend WithEvents LAB_L3 As Label
    Friend WithEvents LAB_L2 As Label
End Class
End Namespace
