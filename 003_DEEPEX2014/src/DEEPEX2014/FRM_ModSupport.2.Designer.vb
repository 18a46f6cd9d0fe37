Namespace DEEPEX2014
Partial Class FRM_ModSupport
    Inherits System.Windows.Forms.Form

    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents LAB_Rfix2 As System.Windows.Forms.Label
    Friend WithEvents LAB_Rfix1 As System.Windows.Forms.Label
    Friend WithEvents TXT_Rfix As System.Windows.Forms.TextBox
    Friend WithEvents TXT_S As System.Windows.Forms.TextBox
    Friend WithEvents CHK_AutoLength As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TXT_Lfree As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_Lfix As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TXT_Angle As System.Windows.Forms.TextBox
    Friend WithEvents TXT_AngleB As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXT_X As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Z As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents RBTN_EditSection As Elegant.Ui.Button
    Friend WithEvents CBX_Index As System.Windows.Forms.ComboBox
    Friend WithEvents LAB_Windex As System.Windows.Forms.Label
    Friend WithEvents CHK_Active As Elegant.Ui.CheckBox
    Friend WithEvents CHK_NonLinear As Elegant.Ui.CheckBox
    Friend WithEvents LAB_S1 As System.Windows.Forms.Label
    Friend WithEvents TXT_LLslab As System.Windows.Forms.TextBox
    Friend WithEvents TXT_LuV As System.Windows.Forms.TextBox
    Friend WithEvents CHK_UserUnbraced As System.Windows.Forms.CheckBox
    Friend WithEvents TXT_LuH As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents TXT_Prestress As System.Windows.Forms.TextBox
    Friend WithEvents RB_PrestALL As System.Windows.Forms.RadioButton
    Friend WithEvents TXT_Pr1 As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Pr2 As System.Windows.Forms.TextBox
    Friend WithEvents RB_PrestThisStage As System.Windows.Forms.RadioButton
    Friend WithEvents RB_PrestFromTo As System.Windows.Forms.RadioButton
    Friend WithEvents LAB_F8 As System.Windows.Forms.Label
    Friend WithEvents CHK_AdjustPrestress As System.Windows.Forms.CheckBox
    Friend WithEvents TXT_ELPL_Stiff As System.Windows.Forms.TextBox
    Friend WithEvents LAB_ELPL1 As System.Windows.Forms.Label
    Friend WithEvents TXT_FSP_MAX As System.Windows.Forms.TextBox
    Friend WithEvents CBX_ELPL_MatIndex As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_MatType As System.Windows.Forms.ComboBox
    Friend WithEvents CHK_ELPL_UseMaterial As System.Windows.Forms.CheckBox
    Friend WithEvents LAB_F11 As System.Windows.Forms.Label
    Friend WithEvents TXT_FSP_MIN As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
End Class
End Namespace
