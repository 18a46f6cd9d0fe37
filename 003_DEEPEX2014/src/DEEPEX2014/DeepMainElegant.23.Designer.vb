Imports Elegant.Ui

Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Friend WithEvents TOG_CPT_qt2 As ToggleButton
    Friend WithEvents TOG_CPT_SBTn2 As ToggleButton
    Friend WithEvents TOG_CPT_fs2 As ToggleButton
    Friend WithEvents TOG_CPT_u22 As ToggleButton
    Friend WithEvents SPLT_STATISTICAL_RES As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu73 As PopupMenu
    Friend WithEvents Separator128 As Separator
    Friend WithEvents TOG_EST_DENSITY As ToggleButton
    Friend WithEvents TOG_EST_FRICTION As ToggleButton
    Friend WithEvents TOG_EST_Su As ToggleButton
    Friend WithEvents TOG_EST_E As ToggleButton
    Friend WithEvents Separator129 As Separator
    Friend WithEvents TOG_EST_ShowPTvals As ToggleButton
    Friend WithEvents TOG_EST_SHOW_LEGEND As ToggleButton
    Friend WithEvents TOG_EST_DR As ToggleButton
    Friend WithEvents TOG_EST_e50 As ToggleButton
    Friend WithEvents TOG_EST_Kreese As ToggleButton
    Friend WithEvents TOG_OCR_EST As ToggleButton
    Friend WithEvents TOG_EST_BONDS As ToggleButton
    Friend WithEvents BTN_SOILEST_PLAN As Elegant.Ui.Button
    Friend WithEvents Separator130 As Separator
    Friend WithEvents BTN_Atterberg_limits As Elegant.Ui.Button
    Friend WithEvents Separator131 As Separator
    Friend WithEvents TOG_Show_AtterbergLimits As ToggleButton
    Friend WithEvents BTN_OCR_TESTS As Elegant.Ui.Button
    Friend WithEvents TOG_Show_OCR_Tests As ToggleButton
    Friend WithEvents TOG_TestsTableView As ToggleButton
    Friend WithEvents Panel21 As System.Windows.Forms.Panel
    Friend WithEvents BTN_SOIL_EST_MAP_DOWN As Elegant.Ui.Button
    Friend WithEvents BTN_SOIL_EST_MAP_UP As Elegant.Ui.Button
    Friend WithEvents Separator132_P As Separator
    Friend WithEvents RBTM_RES_D_EC7 As Elegant.Ui.Button
    Friend WithEvents RBTM_RES_D_EC7_Orr As Elegant.Ui.Button
    Friend WithEvents Separator132bb As Separator
    Friend WithEvents RBTM_RES_D_EC72 As Elegant.Ui.Button
    Friend WithEvents RBTM_RES_D_EC7_Orr2 As Elegant.Ui.Button
    Friend WithEvents BTN_MODS As Elegant.Ui.Button
    Friend WithEvents BTN_Drive_AASHTO As Elegant.Ui.Button
    Friend WithEvents DRP_FEM_Arrows As DropDown
    Friend WithEvents PopupMenu74 As PopupMenu
    Friend WithEvents TOG_FEM_DISP_NO_ARROWS As ToggleButton
    Friend WithEvents TOG_FEM_DISP_COMB As ToggleButton
    Friend WithEvents TOG_FEM_DISP_DX As ToggleButton
End Class
End Namespace
