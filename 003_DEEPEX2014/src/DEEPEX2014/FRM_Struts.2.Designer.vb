Namespace DEEPEX2014
Partial Public Class FRM_Struts
    Inherits System.Windows.Forms.Form

    Friend WithEvents RB_IsVertical As System.Windows.Forms.RadioButton
    Friend WithEvents RB_IsFlat As System.Windows.Forms.RadioButton
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents BTN_Recalculate As System.Windows.Forms.Button
    Friend WithEvents D_rT As System.Windows.Forms.Label
    Friend WithEvents D_Zyy As System.Windows.Forms.Label
    Friend WithEvents TXT_Zyy As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Zxx As System.Windows.Forms.TextBox
    Friend WithEvents D_Zxx As System.Windows.Forms.Label
    Friend WithEvents D_Cw As System.Windows.Forms.Label
    Friend WithEvents TXT_Cw As System.Windows.Forms.TextBox
    Friend WithEvents TXT_J As System.Windows.Forms.TextBox
    Friend WithEvents D_j As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents TXT_W As System.Windows.Forms.TextBox
    Friend WithEvents D_ry As System.Windows.Forms.Label
    Friend WithEvents TXT_rY As System.Windows.Forms.TextBox
    Friend WithEvents TXT_rX As System.Windows.Forms.TextBox
    Friend WithEvents D_rx As System.Windows.Forms.Label
    Friend WithEvents TXT_rT As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents TXT_AngleB As System.Windows.Forms.TextBox
    Friend WithEvents RB_RotateCustom As System.Windows.Forms.RadioButton
    Friend WithEvents LAB_L8 As System.Windows.Forms.Label
    Friend WithEvents LAB_L7 As System.Windows.Forms.Label
    Friend WithEvents LAB_L6 As System.Windows.Forms.Label
    Friend WithEvents LAB_L5 As System.Windows.Forms.Label
    Friend WithEvents LAB_L4 As System.Windows.Forms.Label
    Friend WithEvents LAB_L3 As System.Windows.Forms.Label
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents LAB_Sx4 As System.Windows.Forms.Label
    Friend WithEvents LAB_Sx3 As System.Windows.Forms.Label
    Friend WithEvents LAB_Cw As System.Windows.Forms.Label
    Friend WithEvents LAB_I3 As System.Windows.Forms.Label
    Friend WithEvents LAB_W As System.Windows.Forms.Label
    Friend WithEvents LAB_Sx2 As System.Windows.Forms.Label
    Friend WithEvents LAB_Sx1 As System.Windows.Forms.Label
    Friend WithEvents LAB_I2 As System.Windows.Forms.Label
    Friend WithEvents LAB_I1 As System.Windows.Forms.Label
    Friend WithEvents LAB_E As System.Windows.Forms.Label
    Friend WithEvents LAB_F2 As System.Windows.Forms.Label
    Friend WithEvents LAB_F1 As System.Windows.Forms.Label
    Friend WithEvents LAB_A1 As System.Windows.Forms.Label
    Friend WithEvents LAB_Fy As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TXT_RED_Dtp As System.Windows.Forms.TextBox
    Friend WithEvents TXT_RED_TpMin As System.Windows.Forms.TextBox
    Friend WithEvents TXT_RED_TpMax As System.Windows.Forms.TextBox
    Friend WithEvents TXT_RED_DR As System.Windows.Forms.TextBox
    Friend WithEvents TXT_RED_DPmin As System.Windows.Forms.TextBox
End Class
End Namespace
