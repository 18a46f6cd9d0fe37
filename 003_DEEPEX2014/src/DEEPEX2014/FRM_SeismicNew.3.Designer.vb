Namespace DEEPEX2014
Partial Class FRM_SeismicNew
    Inherits System.Windows.Forms.Form

    Friend WithEvents RB_EQ_Pervious As Elegant.Ui.RadioButton
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents EFG_Depth As System.Windows.Forms.GroupBox
    Friend WithEvents RB_EQtoBottom As Elegant.Ui.RadioButton
    Friend WithEvents RB_EQtoHexc As Elegant.Ui.RadioButton
    Friend WithEvents RB_EQwatAuto As Elegant.Ui.RadioButton
    Friend WithEvents PANEL_Ru As Elegant.Ui.Panel
    Friend WithEvents TXT_EQ_Ru As Elegant.Ui.TextBox
    Friend WithEvents LAB_EQ_ExcessRu As Elegant.Ui.Label
    Friend WithEvents EFG7_UserEQ As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_IncludeWallInertia As Elegant.Ui.CheckBox
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox2 As Elegant.Ui.CheckBox
    Friend WithEvents TXT_Ay As Elegant.Ui.TextBox
    Friend WithEvents Label19 As Elegant.Ui.Label
    Friend WithEvents TXT_Ax As Elegant.Ui.TextBox
    Friend WithEvents Label20 As Elegant.Ui.Label
    Friend WithEvents BTN_cancel As Elegant.Ui.Button
    Friend WithEvents BTN_ok As Elegant.Ui.Button
    Friend WithEvents LAB_DX1 As Elegant.Ui.Label
    Friend WithEvents Label24 As Elegant.Ui.Label
    Friend WithEvents Label21 As Elegant.Ui.Label
    Friend WithEvents LAB_S2 As Elegant.Ui.Label
    Friend WithEvents LAB_S1 As Elegant.Ui.Label
    Friend WithEvents TXT_EQ_Pbot As Elegant.Ui.TextBox
    Friend WithEvents TXT_EQ_Ptop As Elegant.Ui.TextBox
    Friend WithEvents TXT_EQ_Zbot As Elegant.Ui.TextBox
    Friend WithEvents Label26 As Elegant.Ui.Label
    Friend WithEvents TXT_EQ_Ztop As Elegant.Ui.TextBox
    Friend WithEvents Label27 As Elegant.Ui.Label
    Friend WithEvents CNTM_Importance As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents BuildingsCat1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BuildingsCat214ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BuildingsCat310ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BridgesCat113ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BridgesCat210ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CNTM_VmaxByAmax As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Vmax_Rock As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Vmax_Soil As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CNTM_Abase As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Zone1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Zone2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Zone3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Zone4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CNTM_S As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents S_CatA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents S_CatB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents S_CatE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SETR_To1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SETR_AdmitableDX As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetR_AdmitableDX_EQ As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CNTM_Stopo As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents T1_St As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents T2_St As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents T3_St As System.Windows.Forms.ToolStripMenuItem

End Class
End Namespace
