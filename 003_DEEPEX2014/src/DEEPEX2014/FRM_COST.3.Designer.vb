Namespace DEEPEX2014
Partial Class FRM_COST
    Inherits System.Windows.Forms.Form

    Friend WithEvents TXT_Well_SP As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Well_INST As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Well_MAT As System.Windows.Forms.TextBox
    Friend WithEvents Label104 As System.Windows.Forms.Label
    Friend WithEvents RB_Pump_N_User As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Pump_Nauto As System.Windows.Forms.RadioButton
    Friend WithEvents TXT_Pumps_Nwell As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Grout_Over As System.Windows.Forms.TextBox
    Friend WithEvents TXT_DiaphragmInst_Soil As System.Windows.Forms.TextBox
    Friend WithEvents Label106 As System.Windows.Forms.Label
    Friend WithEvents TXT_DiaphragmInst_Rock As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Pump_INST As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Pumps_N As System.Windows.Forms.TextBox
    Friend WithEvents Label111 As System.Windows.Forms.Label
    Friend WithEvents Label114 As System.Windows.Forms.Label
    Friend WithEvents TXT_Wale_W As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Wale_INST As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Compaction As System.Windows.Forms.TextBox
    Friend WithEvents CHK_UseCompaction As System.Windows.Forms.CheckBox
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents TXT_Back_LAB As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Back_MAT As System.Windows.Forms.TextBox
    Friend WithEvents Label108 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label109 As System.Windows.Forms.Label
    Friend WithEvents Label112 As System.Windows.Forms.Label
    Friend WithEvents TXT_Wells_ST_D As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Diaphragm_ST_D As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Sheet_ST_D As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Sheet_Salvage As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Secant_ST_D As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Lagging_INST As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox15 As System.Windows.Forms.GroupBox
    Friend WithEvents Label113 As System.Windows.Forms.Label
    Friend WithEvents TXT_Lagging_MAT As System.Windows.Forms.TextBox
    Friend WithEvents TXT_SP_ST_D As System.Windows.Forms.TextBox
    Friend WithEvents TXT_SHP_Salvage_MAT As System.Windows.Forms.TextBox
    Friend WithEvents TXT_SHP_Drive_MAT As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Diaphragm_Tremie_I As System.Windows.Forms.TextBox
    Friend WithEvents GRB_123 As System.Windows.Forms.GroupBox
    Friend WithEvents Label116 As System.Windows.Forms.Label

End Class
End Namespace
