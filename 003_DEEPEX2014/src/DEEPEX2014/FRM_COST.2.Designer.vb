Namespace DEEPEX2014
Partial Class FRM_COST
    Inherits System.Windows.Forms.Form

    Friend WithEvents TXT_TB_STR_0 As System.Windows.Forms.TextBox
    Friend WithEvents CHK_ReportForLength As System.Windows.Forms.CheckBox
    Friend WithEvents TXT_Exc_Length As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox19 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Days_PerStage As System.Windows.Forms.TextBox
    Friend WithEvents TXT_TotalDays As System.Windows.Forms.TextBox
    Friend WithEvents Label78 As System.Windows.Forms.Label
    Friend WithEvents Label80 As System.Windows.Forms.Label
    Friend WithEvents Label83 As System.Windows.Forms.Label
    Friend WithEvents Label84 As System.Windows.Forms.Label
    Friend WithEvents GroupBox20 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox21 As System.Windows.Forms.GroupBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents TXT_M_Inst As System.Windows.Forms.TextBox
    Friend WithEvents CBX_ZIP As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CHK_Total As System.Windows.Forms.CheckBox
    Friend WithEvents CBX_State As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TXT_M_tot As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_M_mat As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CBX_City As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CBX_Country As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox22 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents LST_Currencies As System.Windows.Forms.ListBox
    Friend WithEvents TXT_CurF As System.Windows.Forms.TextBox
    Friend WithEvents Label91 As System.Windows.Forms.Label
    Friend WithEvents TXT_Exc_Soil_Equip As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Exc_Rock_Equip As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Haul_Equip As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox23 As System.Windows.Forms.GroupBox
    Friend WithEvents Label96 As System.Windows.Forms.Label
    Friend WithEvents TXT_Grout_INST As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Grout_MAT As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Slab_R_Install As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label97 As System.Windows.Forms.Label
    Friend WithEvents Label85 As System.Windows.Forms.Label
    Friend WithEvents Label86 As System.Windows.Forms.Label
    Friend WithEvents Label87 As System.Windows.Forms.Label
    Friend WithEvents GroupBox24 As System.Windows.Forms.GroupBox
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents CHK_Dewater_Wells As System.Windows.Forms.CheckBox
    Friend WithEvents Label100 As System.Windows.Forms.Label
    Friend WithEvents Label101 As System.Windows.Forms.Label
    Friend WithEvents Label103 As System.Windows.Forms.Label
    Friend WithEvents TXT_EXC_Expand As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Well_N As System.Windows.Forms.TextBox
End Class
End Namespace
