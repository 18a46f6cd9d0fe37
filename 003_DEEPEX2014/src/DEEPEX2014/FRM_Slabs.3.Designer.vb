Namespace DEEPEX2014
Partial Class FRM_Slabs
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label24 As Label
    Friend WithEvents Label25 As Label
    Friend WithEvents TXT_RED_Smax As TextBox
    Friend WithEvents TXT_RED_Smin As TextBox
    Friend WithEvents TXT_RED_Dmax As TextBox
    Friend WithEvents CHK_RED_IncreaseSlab As CheckBox
    Friend WithEvents TXT_RED_DS As TextBox
    Friend WithEvents TXT_RED_DSslab As TextBox
End Class
End Namespace
