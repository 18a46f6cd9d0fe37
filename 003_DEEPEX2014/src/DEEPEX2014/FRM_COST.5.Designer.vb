Namespace DEEPEX2014
Partial Class FRM_COST
    Inherits System.Windows.Forms.Form

    Friend WithEvents LAB_V5 As System.Windows.Forms.Label
    Friend WithEvents LAB_T7 As System.Windows.Forms.Label
    Friend WithEvents LAB_V4 As System.Windows.Forms.Label
    Friend WithEvents LAB_T6 As System.Windows.Forms.Label
    Friend WithEvents LAB_CUR As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents LAB_T8 As System.Windows.Forms.Label
    Friend WithEvents LAB_WLF As System.Windows.Forms.Label
    Friend WithEvents LAB_V10 As System.Windows.Forms.Label
    Friend WithEvents LAB_V9 As System.Windows.Forms.Label
    Friend WithEvents LAB_V8 As System.Windows.Forms.Label
    Friend WithEvents LAB_V7 As System.Windows.Forms.Label
    Friend WithEvents LAB_V6 As System.Windows.Forms.Label
    Friend WithEvents LAB_LL2 As System.Windows.Forms.Label
    Friend WithEvents LAB_LL1 As System.Windows.Forms.Label
    Friend WithEvents LAB_V11 As System.Windows.Forms.Label
    Friend WithEvents LAB_A2 As System.Windows.Forms.Label
    Friend WithEvents LAB_T10 As System.Windows.Forms.Label
    Friend WithEvents LAB_T9 As System.Windows.Forms.Label
    Friend WithEvents LAB_L10 As System.Windows.Forms.Label
    Friend WithEvents LAB_L9 As System.Windows.Forms.Label
    Friend WithEvents LAB_LL3 As System.Windows.Forms.Label
    Friend WithEvents LAB_LL4 As System.Windows.Forms.Label
    Friend WithEvents LAB_LL5 As System.Windows.Forms.Label
    Friend WithEvents LAB_LL6 As System.Windows.Forms.Label
    Friend WithEvents LAB_T2 As System.Windows.Forms.Label
    Friend WithEvents LAB_T1 As System.Windows.Forms.Label
    Friend WithEvents GRB_DRILL_ROCK As System.Windows.Forms.GroupBox
    Friend WithEvents GRB_DRILL_SOIL As System.Windows.Forms.GroupBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents CHK_UseHeader As System.Windows.Forms.CheckBox
    Friend WithEvents TXT_Exc_PER As System.Windows.Forms.TextBox
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents LAB_LL7 As System.Windows.Forms.Label
    Friend WithEvents LAB_LL8 As System.Windows.Forms.Label
    Friend WithEvents TXT_EXC_SupL As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
End Class
End Namespace
