Namespace DEEPEX2014
Partial Class FRM_RT_Wall
    Inherits System.Windows.Forms.Form

    Friend WithEvents TXT_Xt As System.Windows.Forms.TextBox
    Friend WithEvents TXT_B As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Tt As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Xk As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Yk As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Tk As System.Windows.Forms.TextBox
    Friend WithEvents CHK_UseKey As System.Windows.Forms.CheckBox
    Friend WithEvents BTNCancel As System.Windows.Forms.Button
    Friend WithEvents BTNOk As System.Windows.Forms.Button
    Friend WithEvents CHK_BackWall As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_Front_Wall As System.Windows.Forms.CheckBox
End Class
End Namespace
