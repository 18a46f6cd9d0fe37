Namespace DEEPEX2014
Partial Class FRM_TunnelSec
    Inherits System.Windows.Forms.Form

    Friend WithEvents TXT_HS_r As System.Windows.Forms.TextBox
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents BTN_Circ_edit_Final_L As System.Windows.Forms.Button
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents LAB_L9 As System.Windows.Forms.Label
    Friend WithEvents TXT_OVAL_rH As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents LAB_L10 As System.Windows.Forms.Label
    Friend WithEvents TXT_OVAL_rV As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents LAB_L3 As System.Windows.Forms.Label
    Friend WithEvents TXT_Rec_B As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents LAB_L4 As System.Windows.Forms.Label
    Friend WithEvents TXT_Rec_H As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_RecEditRoof As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CBX_RecLiningRoof As System.Windows.Forms.ComboBox
    Friend WithEvents BTN_RecEditBase As System.Windows.Forms.Button
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents CBX_RecLiningBase As System.Windows.Forms.ComboBox
    Friend WithEvents BTN_RecEditWall As System.Windows.Forms.Button
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents CBX_RecLiningWall As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_HSEditBase As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents CBX_HSLiningBase As System.Windows.Forms.ComboBox
    Friend WithEvents BTN_HSEditWall As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents CBX_HSLiningWall As System.Windows.Forms.ComboBox
    Friend WithEvents BTN_HSEditRoof As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents CBX_HSLiningRoof As System.Windows.Forms.ComboBox
    Friend WithEvents DGV_USER_NAME As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGV_USER_SECTION As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Edit As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents GRP_ovalHorBASE As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_OVALEditBase As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CBX_OVALLiningBase As System.Windows.Forms.ComboBox
    Friend WithEvents BTN_OVALEditWall As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CBX_OVALLiningWall As System.Windows.Forms.ComboBox
    Friend WithEvents CHK_OVAL_hasbase As System.Windows.Forms.CheckBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents LAB_L11 As System.Windows.Forms.Label
    Friend WithEvents TXT_Oval_H As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LAB_KX1 As System.Windows.Forms.Label

End Class
End Namespace
