Namespace DEEPEX2014
Partial Class FRM_3DSurface
    Inherits System.Windows.Forms.Form

    Friend WithEvents LST As ListBox
    Friend WithEvents GRB_1 As GroupBox
    Friend WithEvents TXT_Name As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents DGR2 As DataGridView
    Friend WithEvents DGR As DataGridView
    Friend WithEvents Col_N1 As DataGridViewComboBoxColumn
    Friend WithEvents CHK_Zvar As CheckBox
    Friend WithEvents CHK_ForceZfix As CheckBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents TXT_Zvar As TextBox
    Friend WithEvents TXT_Zfix As TextBox
    Friend WithEvents CHK_UsePerimeter As CheckBox
    Friend WithEvents CBX_Perimeter As ComboBox
    Friend WithEvents BTNColor As Button
    Friend WithEvents TXT_Z As TextBox
    Friend WithEvents CHK_Zall As CheckBox
    Friend WithEvents TXT_Zper As TextBox
    Friend WithEvents CHK_Zper As CheckBox
    Friend WithEvents ErrorProvider1 As ErrorProvider
    Friend WithEvents GRB_Act As GroupBox
    Friend WithEvents DGR_ACT As DataGridView
    Friend WithEvents COL_Nvar As DataGridViewComboBoxColumn
    Friend WithEvents COL_ACT As DataGridViewCheckBoxColumn
    Friend WithEvents Zuser As DataGridViewTextBoxColumn
    Friend WithEvents CHK_UserZ As CheckBox
    Friend WithEvents CBX_WP_Index As ComboBox
    Friend WithEvents CHK_UseWallOffset As CheckBox
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents RBTN_New1 As Elegant.Ui.Button
    Friend WithEvents BTNDelete As Elegant.Ui.Button
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents CBX_TYPE As ComboBox
    Friend WithEvents BTN_ImportDTM As Elegant.Ui.Button
    Friend WithEvents BTN_ImportSurvey As Elegant.Ui.Button
    Friend WithEvents TAB_NODES As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Panel4 As Panel
    Friend WithEvents DGV_TOPO As DataGridView
    Friend WithEvents COL_X As DataGridViewTextBoxColumn
    Friend WithEvents COL_Y As DataGridViewTextBoxColumn
    Friend WithEvents COL_h As DataGridViewTextBoxColumn
End Class
End Namespace
