Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Friend WithEvents ButtonGroupBEFStability As Elegant.Ui.ButtonGroup
    Friend WithEvents SeparatorAnalysis As Elegant.Ui.Separator
    Friend WithEvents ButtonGroupMeshDeltaValue As Elegant.Ui.ButtonGroup
    Friend WithEvents DropDown1 As Elegant.Ui.DropDown
    Friend WithEvents ApplicationMenuRightPanePopupMenu1 As Elegant.Ui.ApplicationMenuRightPanePopupMenu
    Friend WithEvents ButtonSaveAs_ As Elegant.Ui.Button
    Friend WithEvents SaveAsVersion2007_ As Elegant.Ui.Button
    Friend WithEvents SaveAsVersion2006_ As Elegant.Ui.Button
    Friend WithEvents ScreenTip1 As Elegant.Ui.ScreenTip
    Friend WithEvents RibbonGroup2 As Elegant.Ui.RibbonGroup
    Friend WithEvents BTN_ShowTransparent As Elegant.Ui.ToggleButton
    Friend WithEvents RBTN_SCODES_EDIT As Elegant.Ui.SplitButton
    Friend WithEvents Panel3 As Elegant.Ui.Panel
    Friend WithEvents Panel5 As Elegant.Ui.Panel
    Friend WithEvents RBTN_Results_GlobalEnv As Elegant.Ui.ToggleButton
    Friend WithEvents RBTN_Results_STR As Elegant.Ui.ToggleButton
    Friend WithEvents RBTN_Results_WaterNet As Elegant.Ui.ToggleButton
    Friend WithEvents RBTN_Results_Wlineload As Elegant.Ui.ToggleButton
    Friend WithEvents SectionImages As System.Windows.Forms.ImageList
    Friend WithEvents RibbonGroupDiagrams As Elegant.Ui.RibbonGroup
    Friend WithEvents MNU_DIS_M_Gradient As Elegant.Ui.Button
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Separator13 As Elegant.Ui.Separator
    Friend WithEvents Separator14 As Elegant.Ui.Separator
    Friend WithEvents RBTM_CONC_ITA2000_ULT As Elegant.Ui.Button
    Friend WithEvents RBTM_CONC_ITA2000_ALL As Elegant.Ui.Button
    Friend WithEvents RibbonGroup3 As Elegant.Ui.RibbonGroup
    Friend WithEvents TOG_RAT_COMB As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_RAT_Moment As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_RAT_Shear As Elegant.Ui.ToggleButton
    Friend WithEvents ContextMenuExtenderProvider1 As Elegant.Ui.ContextMenuExtenderProvider
    Friend WithEvents PopupMenu30 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_REP_Options As Elegant.Ui.Button
    Friend WithEvents BTN_REP_PrintSummary As Elegant.Ui.Button
End Class
End Namespace
