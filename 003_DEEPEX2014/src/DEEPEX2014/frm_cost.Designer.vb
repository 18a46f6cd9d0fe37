Namespace DEEPEX2014
Partial Class FRM_COST
    Inherits System.Windows.Forms.Form

    Friend WithEvents GroupBox16 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_ContaminateLow As System.Windows.Forms.TextBox
    Friend WithEvents TXT_ContaminateMed As System.Windows.Forms.TextBox
    Friend WithEvents TXT_ContaminateHigh As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Strut_Install As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Exc_Mult As System.Windows.Forms.TextBox
    Friend WithEvents CHK_UseExcMult As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox17 As System.Windows.Forms.GroupBox
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents TXT_Exc_m As System.Windows.Forms.TextBox
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents TXT_Exc_f As System.Windows.Forms.TextBox
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents TabDewater As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox18 As System.Windows.Forms.GroupBox
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents RB_Dewatering_No As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Dewatering_Yes As System.Windows.Forms.RadioButton
    Friend WithEvents CHK_Overhead As System.Windows.Forms.CheckBox
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents TXT_Contigency As System.Windows.Forms.TextBox
    Friend WithEvents TXT_GlobalCostMult As System.Windows.Forms.TextBox
    Friend WithEvents CHK_GlobalCostMult As System.Windows.Forms.CheckBox
    Friend WithEvents BTNOk As System.Windows.Forms.Button
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents CHK_Wall_Fact_GR1 As System.Windows.Forms.CheckBox
    Friend WithEvents TXT_TopDownMult As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Overhead As System.Windows.Forms.TextBox
    Friend WithEvents TXT_TB_Header As System.Windows.Forms.TextBox
    Friend WithEvents TXT_TB_Rock_Hard As System.Windows.Forms.TextBox
    Friend WithEvents TXT_TB_Rock_Med As System.Windows.Forms.TextBox
    Friend WithEvents TXT_TB_Rock_Soft As System.Windows.Forms.TextBox
    Friend WithEvents RB_TB_Rock_Hard As System.Windows.Forms.RadioButton
    Friend WithEvents RB_TB_Rock_Med As System.Windows.Forms.RadioButton
    Friend WithEvents RB_TB_Rock_Soft As System.Windows.Forms.RadioButton
    Friend WithEvents RB_TB_Soil_Hard As System.Windows.Forms.RadioButton
    Friend WithEvents RB_TB_Soil_Med As System.Windows.Forms.RadioButton
    Friend WithEvents RB_TB_Soil_Soft As System.Windows.Forms.RadioButton
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents TXT_Mob As System.Windows.Forms.TextBox
    Friend WithEvents CHK_Mobilization As System.Windows.Forms.CheckBox
    Friend WithEvents TXT_TB_STR_3 As System.Windows.Forms.TextBox
    Friend WithEvents TXT_TB_STR_2 As System.Windows.Forms.TextBox
    Friend WithEvents TXT_TB_STR_1 As System.Windows.Forms.TextBox
End Class
End Namespace
