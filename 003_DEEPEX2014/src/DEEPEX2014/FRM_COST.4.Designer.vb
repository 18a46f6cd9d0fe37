Namespace DEEPEX2014
Partial Class FRM_COST
    Inherits System.Windows.Forms.Form

    Friend WithEvents TXT_Diaphragm_Tremie_M As System.Windows.Forms.TextBox
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents TXT_SW_Over As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Strut_Steel_50 As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Strut_Steel_36 As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Concrete_INST As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Concrete_MAT As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Slab_R_Mties As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Slab_R_Mat As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Exc_ST_D As System.Windows.Forms.TextBox
    Friend WithEvents CHK_Currency_Auto As System.Windows.Forms.CheckBox
    Friend WithEvents RB_SheetExtract As System.Windows.Forms.RadioButton
    Friend WithEvents CHK_Use_Wall_sizeFactors As System.Windows.Forms.CheckBox
    Friend WithEvents TXT_Wall_m As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Wall_f As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Wall_Mobst As System.Windows.Forms.TextBox
    Friend WithEvents CHK_Use_Wall_Mobst As System.Windows.Forms.CheckBox
    Friend WithEvents TXT_TB_ST_D As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Diaphragm_R_M As System.Windows.Forms.TextBox
    Friend WithEvents CHK_Exc_UseCostFactors As System.Windows.Forms.CheckBox
    Friend WithEvents RB_Cont_2 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Cont_1 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Cont_0 As System.Windows.Forms.RadioButton
    Friend WithEvents CHK_Include_Pumps As System.Windows.Forms.CheckBox
    Friend WithEvents RB_Wells_User As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Wells_Auto As System.Windows.Forms.RadioButton
    Friend WithEvents CHK_Contigency As System.Windows.Forms.CheckBox
    Friend WithEvents RB_Time_2 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Time_1 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Time_0 As System.Windows.Forms.RadioButton
    Friend WithEvents LAB_V2 As System.Windows.Forms.Label
    Friend WithEvents LAB_V3 As System.Windows.Forms.Label
    Friend WithEvents LAB_V1 As System.Windows.Forms.Label
    Friend WithEvents LAB_DX2 As System.Windows.Forms.Label
    Friend WithEvents LAB_L4 As System.Windows.Forms.Label
    Friend WithEvents LAB_L3 As System.Windows.Forms.Label
    Friend WithEvents LAB_DX1 As System.Windows.Forms.Label
    Friend WithEvents LAB_A1 As System.Windows.Forms.Label
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents LAB_W4 As System.Windows.Forms.Label
    Friend WithEvents LAB_W3 As System.Windows.Forms.Label
    Friend WithEvents LAB_W2 As System.Windows.Forms.Label
    Friend WithEvents LAB_W1 As System.Windows.Forms.Label
    Friend WithEvents LAB_DX3 As System.Windows.Forms.Label
    Friend WithEvents LAB_Vcf1 As System.Windows.Forms.Label
    Friend WithEvents LAB_T4 As System.Windows.Forms.Label
    Friend WithEvents LAB_T5 As System.Windows.Forms.Label
    Friend WithEvents LAB_T3 As System.Windows.Forms.Label
End Class
End Namespace
