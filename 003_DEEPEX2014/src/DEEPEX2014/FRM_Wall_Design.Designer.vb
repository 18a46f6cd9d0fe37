Namespace DEEPEX2014
Partial Class FRM_Wall
    Inherits System.Windows.Forms.Form

    Private WithEvents TXT_Dwall As Elegant.Ui.TextBox
    Friend WithEvents EfgGroupBox6 As System.Windows.Forms.GroupBox
    Private WithEvents CBX_SteelMat As Elegant.Ui.ComboBox
    Private WithEvents CBX_RebarMat As Elegant.Ui.ComboBox
    Private WithEvents CBX_ConcMat As Elegant.Ui.ComboBox
    Friend WithEvents GRB_SoldierPiles2 As System.Windows.Forms.GroupBox
    Private WithEvents Label1 As Elegant.Ui.Label
    Private WithEvents TXT_Lb As Elegant.Ui.TextBox
    Friend WithEvents GroupBox15 As System.Windows.Forms.GroupBox
    Private WithEvents CHK_ManualEdit As Elegant.Ui.CheckBox
    Private WithEvents CHK_FillConc As Elegant.Ui.CheckBox
    Private WithEvents TXT_ThreadReduce As Elegant.Ui.TextBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Private WithEvents CHK_ThreadPipeRed As Elegant.Ui.CheckBox
    Friend WithEvents GRB_SoldierPiles As System.Windows.Forms.GroupBox
    Private WithEvents TXT_ZxxSP As Elegant.Ui.TextBox
    Private WithEvents TXT_rXSP As Elegant.Ui.TextBox
    Private WithEvents TXT_SxxSP As Elegant.Ui.TextBox
    Private WithEvents TXT_IxxSP As Elegant.Ui.TextBox
    Private WithEvents TXT_Bfsp As Elegant.Ui.TextBox
    Private WithEvents TXT_Dsp As Elegant.Ui.TextBox
    Private WithEvents TXT_ZyySP As Elegant.Ui.TextBox
    Private WithEvents TXT_rYSP As Elegant.Ui.TextBox
    Private WithEvents TXT_SyySP As Elegant.Ui.TextBox
    Private WithEvents TXT_IyySP As Elegant.Ui.TextBox
    Private WithEvents TXT_tfSP As Elegant.Ui.TextBox
    Private WithEvents TXT_Asp As Elegant.Ui.TextBox
    Private WithEvents TXT_WSP As Elegant.Ui.TextBox
    Private WithEvents TXT_rTSP As Elegant.Ui.TextBox
    Private WithEvents TXT_CwSP As Elegant.Ui.TextBox
    Private WithEvents TXT_JSP As Elegant.Ui.TextBox
    Private WithEvents TXT_TwSP As Elegant.Ui.TextBox
    Private WithEvents TXT_kSP As Elegant.Ui.TextBox
    Friend WithEvents EfgGroupBox9 As System.Windows.Forms.GroupBox
    Private WithEvents BTN_Recalculate As Elegant.Ui.Button
    Private WithEvents TXT_SP_Clays_M As Elegant.Ui.TextBox
    Private WithEvents CHK_SP_ClaysIgnore As Elegant.Ui.CheckBox
    Friend WithEvents GRB_SheetPiles1 As System.Windows.Forms.GroupBox
    Friend WithEvents GRB_SheetPiles As System.Windows.Forms.GroupBox
    Private WithEvents Label43 As Elegant.Ui.Label
    Private WithEvents TXT_SxxSheet As Elegant.Ui.TextBox
End Class
End Namespace
