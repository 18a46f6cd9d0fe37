Namespace DEEPEX2014
Partial Class FRM_3DStruts
    Inherits System.Windows.Forms.Form

    Friend WithEvents LST_Struts As System.Windows.Forms.ListBox
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents DGR_ACT As System.Windows.Forms.DataGridView
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents GBR_0 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_SEC As Elegant.Ui.ComboBox
    Friend WithEvents LabelSelectStrutSection As System.Windows.Forms.Label
    Friend WithEvents TXT_Name As Elegant.Ui.TextBox
    Friend WithEvents LabelName As System.Windows.Forms.Label
    Friend WithEvents GRB_1 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelSelectWaleNode As System.Windows.Forms.Label
    Friend WithEvents CBX_WS1 As Elegant.Ui.ComboBox
    Friend WithEvents LabelSelectWaleSegment As System.Windows.Forms.Label
    Friend WithEvents RB_UseWale1 As Elegant.Ui.RadioButton
    Friend WithEvents CBX_GNode1 As Elegant.Ui.ComboBox
    Friend WithEvents RB_GenNode1 As Elegant.Ui.RadioButton
    Friend WithEvents TXT_Coff1 As Elegant.Ui.TextBox
    Friend WithEvents LabelOffsetAlongWale As System.Windows.Forms.Label
    Friend WithEvents CBX_WS1_N As Elegant.Ui.ComboBox
    Friend WithEvents GRB_2 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_WS2_N As Elegant.Ui.ComboBox
    Friend WithEvents LabelSelectWaleNodeEN As System.Windows.Forms.Label
    Friend WithEvents CBX_WS2 As Elegant.Ui.ComboBox
    Friend WithEvents LabelSelectWaleSegmentEN As System.Windows.Forms.Label
    Friend WithEvents RB_UseWale2 As Elegant.Ui.RadioButton
    Friend WithEvents CBX_GNode2 As Elegant.Ui.ComboBox
    Friend WithEvents RB_GenNode2 As Elegant.Ui.RadioButton
    Friend WithEvents TXT_Coff2 As Elegant.Ui.TextBox
    Friend WithEvents LabelOffsetAlongWaleEN As System.Windows.Forms.Label
    Friend WithEvents GRB_Mult As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_S As Elegant.Ui.TextBox
    Friend WithEvents LabelSpacing As System.Windows.Forms.Label
    Friend WithEvents CHK_GenMult As Elegant.Ui.CheckBox
    Friend WithEvents GRB_5 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelAngleXY As System.Windows.Forms.Label
    Friend WithEvents LabelDegrees1 As System.Windows.Forms.Label
    Friend WithEvents TXT_AngleZ As Elegant.Ui.TextBox
    Friend WithEvents CHK_IsRaker As Elegant.Ui.CheckBox
    Friend WithEvents LabelL As System.Windows.Forms.Label
    Friend WithEvents CHK_UserL As Elegant.Ui.CheckBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TXT_AngleXY As Elegant.Ui.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TXT_Luser As Elegant.Ui.TextBox
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents BTNdelete As Elegant.Ui.Button
End Class
End Namespace
