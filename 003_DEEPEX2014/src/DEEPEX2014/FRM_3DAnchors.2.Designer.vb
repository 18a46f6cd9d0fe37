Namespace DEEPEX2014
Partial Class FRM_3DAnchors
    Inherits System.Windows.Forms.Form

    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents DGR_ACT As System.Windows.Forms.DataGridView
    Friend WithEvents COL_ACT As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents LST_TB As System.Windows.Forms.ListBox
    Friend WithEvents Panel1 As Elegant.Ui.Panel

    Friend WithEvents GBR_0 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Name As Elegant.Ui.TextBox
    Friend WithEvents LabelName As System.Windows.Forms.Label
    Friend WithEvents CHK_AutoAngle As Elegant.Ui.CheckBox
    Friend WithEvents TXT_AngleXY As Elegant.Ui.TextBox
    Friend WithEvents LabelAngleXY As System.Windows.Forms.Label
    Friend WithEvents TXT_AngleZ As Elegant.Ui.TextBox
    Friend WithEvents LabelAngleZ As System.Windows.Forms.Label
    Friend WithEvents CBX_SEC As Elegant.Ui.ComboBox
    Friend WithEvents LabelTBSection As System.Windows.Forms.Label
    Friend WithEvents LabelLfix As System.Windows.Forms.Label
    Friend WithEvents TXT_Lfree As Elegant.Ui.TextBox
    Friend WithEvents LabelLFree As System.Windows.Forms.Label
    Friend WithEvents CHK_AutoGEN As Elegant.Ui.CheckBox
    Friend WithEvents TXT_Lfix As Elegant.Ui.TextBox
    Friend WithEvents GRB_1 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_WS1_N As Elegant.Ui.ComboBox
    Friend WithEvents TXT_Coff1 As Elegant.Ui.TextBox
    Friend WithEvents LabelOffsetWaleFNode As System.Windows.Forms.Label
    Friend WithEvents CBX_WS1 As Elegant.Ui.ComboBox
    Friend WithEvents CBX_GNode1 As Elegant.Ui.ComboBox
    Friend WithEvents GRB_2 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_GNode2 As Elegant.Ui.ComboBox
    Friend WithEvents CBX_WS2_N As Elegant.Ui.ComboBox
    Friend WithEvents TXT_Coff2 As Elegant.Ui.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CBX_WS2 As Elegant.Ui.ComboBox
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents BTNdelete As Elegant.Ui.Button
    Friend WithEvents BTNNew As Elegant.Ui.Button
    Friend WithEvents GRB_Act As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_userAct As Elegant.Ui.CheckBox
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents LAB_L4 As System.Windows.Forms.Label
    Friend WithEvents LAB_L3 As System.Windows.Forms.Label
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BTN_DEL_ALL As Elegant.Ui.Button
    Friend WithEvents CBX_BracingLine As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_BraceLine1 As System.Windows.Forms.Panel
    Friend WithEvents TXT_StartX As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L22 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
End Class
End Namespace
