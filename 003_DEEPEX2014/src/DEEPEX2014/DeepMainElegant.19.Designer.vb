Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Friend WithEvents BTN_TEST_PASSIVE_CUSTOM As Elegant.Ui.Button
    Friend WithEvents RBTN_Results_SHapparent As Elegant.Ui.ToggleButton
    Friend WithEvents Separator99 As Elegant.Ui.Separator
    Friend WithEvents TOG_Drive_Use3D As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_3D_PressureSearchOptions As Elegant.Ui.Button
    Friend WithEvents Separator100 As Elegant.Ui.Separator
    Friend WithEvents TOG_3D_PassWedge As Elegant.Ui.ToggleButton
    Friend WithEvents Separator101 As Elegant.Ui.Separator
    Friend WithEvents TOG_UpdateSu As Elegant.Ui.ToggleButton
    Friend WithEvents TXT_ToeMinFS_CANT As Elegant.Ui.TextBox
    Friend WithEvents BTN_HydWaleSections As Elegant.Ui.Button
    Friend WithEvents BTN_DRIVE_KaMULT As Elegant.Ui.Button
    Friend WithEvents Separator102 As Elegant.Ui.Separator
    Friend WithEvents RBTM_Water_BalanceThick As Elegant.Ui.Button
    Friend WithEvents Separator103 As Elegant.Ui.Separator
    Friend WithEvents Separator104 As Elegant.Ui.Separator
    Friend WithEvents RBTM_Drained_TOTALSTRESS As Elegant.Ui.Button
    Friend WithEvents Separator105 As Elegant.Ui.Separator
    Friend WithEvents TOG_NetWaterPressures As Elegant.Ui.ToggleButton
    Friend WithEvents ButtonGenerateTriangles As System.Windows.Forms.Button
    Friend WithEvents TOG_SLP_ANAL_ORDINARY As Elegant.Ui.ToggleButton
    Friend WithEvents RBTN_Results_ShTotal As Elegant.Ui.ToggleButton
    Friend WithEvents Separator106 As Elegant.Ui.Separator
    Friend WithEvents BTN_SLP_CENTER_PT_LOW_SUPPORT As Elegant.Ui.Button
    Friend WithEvents BTN_SLP_CENTER_PT_LOW_SUPPORT_R As Elegant.Ui.Button
    Friend WithEvents SPLT_TIEBACK_STR_MODE As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu68 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_TB_STR_DEFAULT As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_TB_STR_Custom As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_TB_STR_CODE As Elegant.Ui.ToggleButton
    Friend WithEvents ButtonGenerateHoloLink As System.Windows.Forms.Button
    Friend WithEvents TOG_ShowSPT As Elegant.Ui.ToggleButton
    Friend WithEvents Separator74 As Elegant.Ui.Separator
    Friend WithEvents BTN_Est_FromSPT As Elegant.Ui.Button
    Friend WithEvents RBTM_STR_Standard_6 As Elegant.Ui.Button
    Friend WithEvents TOG_FS_embed_Circ As Elegant.Ui.ToggleButton

    Friend WithEvents BTN_Settle3D As Elegant.Ui.Button
    Friend WithEvents BTN_DamageSettings As Elegant.Ui.Button
    Friend WithEvents PAN_SPEECH As System.Windows.Forms.Panel
    Friend WithEvents TOG_Speech As Elegant.Ui.ToggleButton
    Friend WithEvents TXT_Speech As System.Windows.Forms.TextBox
    Friend WithEvents BTN_Drive_GermanEAB As Elegant.Ui.Button
    Friend WithEvents SPL_BORING_SHOW As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu46 As Elegant.Ui.PopupMenu
End Class
End Namespace
