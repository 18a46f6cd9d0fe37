Namespace DEEPEX2014
Partial Class FRM_3DStruts
    Inherits System.Windows.Forms.Form

    Friend WithEvents BTNNew As Elegant.Ui.Button
    Friend WithEvents GRB_Act As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_userAct As Elegant.Ui.CheckBox
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents BTN_EditSection As Elegant.Ui.Button
    Friend WithEvents BTN_EDIT_HYD As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BTN_EDIT_PTS As Elegant.Ui.Button
    Friend WithEvents BTN_EditEndPlate As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CBX_EndPlate As System.Windows.Forms.ComboBox
    Friend WithEvents BTN_EditStartPlate As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CBX_StartPlate As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_StrutType As System.Windows.Forms.ComboBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents GRB_SPLAYS As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_SPLAY_OffsetFromEnd As Elegant.Ui.CheckBox
    Friend WithEvents TXT_SPLAY_OFFSET As Elegant.Ui.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CBX_SPLAY_CONNECT As System.Windows.Forms.ComboBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents CBX_GENERALTYPE As System.Windows.Forms.ComboBox
    Friend WithEvents GRB_SPLAY_START As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_SPLAY_OffsetFromEnd_Start As Elegant.Ui.CheckBox
    Friend WithEvents TXT_SPLAY_OFFSET1 As Elegant.Ui.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CBX_SPLAY_CONNECT_START As System.Windows.Forms.ComboBox
    Friend WithEvents COL_ACT As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents COL_STAGE_EDIT As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents CBX_END_CONNECT_TYPE As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_END_ITEM_RAKER As System.Windows.Forms.ComboBox
    Friend WithEvents GRB_DECK As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_DECK_END_ITEM As Elegant.Ui.Button
    Friend WithEvents LAB_END_ITEM As System.Windows.Forms.Label
    Friend WithEvents TXT_Z2 As Elegant.Ui.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents PAN_DECK_OFF2 As System.Windows.Forms.Panel
    Friend WithEvents TXT_Off22 As Elegant.Ui.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents BTN_DECK_START_ITEM As Elegant.Ui.Button
    Friend WithEvents LAB_START_ITEM As System.Windows.Forms.Label
    Friend WithEvents TXT_Z1 As Elegant.Ui.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents PAN_DECK_OFF1 As System.Windows.Forms.Panel
    Friend WithEvents TXT_Off12 As Elegant.Ui.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
End Class
End Namespace
