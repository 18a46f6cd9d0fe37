Namespace DEEPEX2014
Partial Class FRM_SlopeOptions
    Inherits System.Windows.Forms.Form

    Friend WithEvents TXT_CONV As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents LAB_D1 As System.Windows.Forms.Label
    Friend WithEvents LAB_D2 As System.Windows.Forms.Label
    Friend WithEvents TXT_Left As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Right As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TXT_Xstep As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Ystep As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TXT_Bottom As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TXT_Top As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_RFromYwall As System.Windows.Forms.TextBox
    Friend WithEvents TXT_RfromSub As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents RB_RtoEL As System.Windows.Forms.RadioButton
    Friend WithEvents RB_RtoStartR As System.Windows.Forms.RadioButton
    Friend WithEvents RB_RfromSub As System.Windows.Forms.RadioButton
    Friend WithEvents RB_RfromBwall As System.Windows.Forms.RadioButton
    Friend WithEvents RB_RtoModelBot As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents CHK_PassAngle As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_ActAngle As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_UseWallShear As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_UltimateWall As System.Windows.Forms.CheckBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents RB_SUP_3 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_SUP_2 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_SUP_1 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_SUP_0 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_VER_0 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_VER_1 As System.Windows.Forms.RadioButton
    Friend WithEvents TXT_VER_nDiv As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents RB_VER_2 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Janbu As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Morgensten As System.Windows.Forms.RadioButton
    Friend WithEvents TXT_DX As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Nmin As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Rf_toEL As System.Windows.Forms.TextBox
End Class
End Namespace
