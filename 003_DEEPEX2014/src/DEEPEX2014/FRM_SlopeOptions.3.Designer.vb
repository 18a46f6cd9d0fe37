Namespace DEEPEX2014
Partial Class FRM_SlopeOptions
    Inherits System.Windows.Forms.Form

    Friend WithEvents TXT_Rf_RsPlus As System.Windows.Forms.TextBox
    Friend WithEvents TXT_nR As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Apas As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Aact As System.Windows.Forms.TextBox
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents LAB_D3 As System.Windows.Forms.Label
    Friend WithEvents LAB_D4 As System.Windows.Forms.Label
    Friend WithEvents LAB_D5 As System.Windows.Forms.Label
    Friend WithEvents LAB_D9 As System.Windows.Forms.Label
    Friend WithEvents LAB_D8 As System.Windows.Forms.Label
    Friend WithEvents LAB_D7 As System.Windows.Forms.Label
    Friend WithEvents LAB_D6 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents RB_3D_WITHIN As System.Windows.Forms.RadioButton
    Friend WithEvents RB_3D_ALL As System.Windows.Forms.RadioButton
    Friend WithEvents RB_3D_SUP As System.Windows.Forms.RadioButton
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TXT_3D_Ymin As System.Windows.Forms.TextBox
    Friend WithEvents TXT_3D_Yplus As System.Windows.Forms.TextBox
    Friend WithEvents RB_3D_Ignore As System.Windows.Forms.RadioButton
    Friend WithEvents LAB_D11 As System.Windows.Forms.Label
    Friend WithEvents LAB_D10 As System.Windows.Forms.Label
End Class
End Namespace
