Namespace DEEPEX2014
Partial Class FRM_Crews
    Inherits System.Windows.Forms.Form

    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents CHK_Wall_ConcreteDelay As System.Windows.Forms.CheckBox
    Friend WithEvents TXT_Wall_Tdelay As System.Windows.Forms.TextBox
    Friend WithEvents CHK_Use_Exc_Overlap As System.Windows.Forms.CheckBox
    Friend WithEvents TXT_Exc_Toverlap As System.Windows.Forms.TextBox
    Friend WithEvents CHK_Use_Exc_downtime As System.Windows.Forms.CheckBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents CHK_Use_WallDelayALL As System.Windows.Forms.CheckBox
    Friend WithEvents GRB_SLAB As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_Use_ConcreteDelay As System.Windows.Forms.CheckBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TXT_TdelayConc As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents TXT_Shift_Reg As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Shift_Sat As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents TXT_Shift_SUN As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents CHK_SAT_WORK As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_SUN_WORK As System.Windows.Forms.CheckBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents CHK_Use_OverTime_Weekday As System.Windows.Forms.CheckBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents TXT_Over_Reg As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Over_SAT As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents TXT_Over_SUN As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents CHK_Use_OVER_Sat As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_Use_Over_SUN As System.Windows.Forms.CheckBox
    Friend WithEvents GRB_Supports As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_Charge_TiebackDown As System.Windows.Forms.CheckBox
    Friend WithEvents GRB_ShiftEFF As System.Windows.Forms.GroupBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents TXT_EFF_3RD As System.Windows.Forms.TextBox
    Friend WithEvents TXT_EFF_2ND As System.Windows.Forms.TextBox
    Friend WithEvents CHK_Use_3RDSHIFT_EFF As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_Use_2NDSHIFT_EFF As System.Windows.Forms.CheckBox
    Friend WithEvents TXT_EFF_WKND As System.Windows.Forms.TextBox
    Friend WithEvents CHK_Use_WKND_SHIFT_EFF As System.Windows.Forms.CheckBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
End Class
End Namespace
