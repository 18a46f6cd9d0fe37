Namespace DEEPEX2014
Partial Class FRM_Struts
    Inherits System.Windows.Forms.Form

    Friend WithEvents TXT_RED_DpMax As System.Windows.Forms.TextBox
    Friend WithEvents CHK_RED_KeepSame As System.Windows.Forms.CheckBox
    Friend WithEvents TXT_RED_Dminus As System.Windows.Forms.TextBox
    Friend WithEvents TXT_RED_Dplus As System.Windows.Forms.TextBox
    Friend WithEvents GRB_KeepSame As System.Windows.Forms.GroupBox
End Class
End Namespace
