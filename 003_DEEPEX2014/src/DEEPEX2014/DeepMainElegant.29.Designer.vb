Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Friend WithEvents TOG_SHOW_3D_DXY As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_DRAW_3D_EMBANKMENT As Elegant.Ui.ToggleButton
    Friend WithEvents Separator153 As Elegant.Ui.Separator
    Friend WithEvents Separator152 As Elegant.Ui.Separator
    Friend WithEvents TOG_GEN_DS_FROM_3D_EMBANKMENT As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_DAMAGE_COST_CONTOUR_CATEGORY As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_ADD_SUBWAY_STATION As Elegant.Ui.ToggleButton
    Friend WithEvents RibbonTab3D As Elegant.Ui.RibbonTabPage
    Friend WithEvents RibbonGroupMAP As Elegant.Ui.RibbonGroup
    Friend WithEvents SPLT_BUILDINGS As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu87 As Elegant.Ui.PopupMenu
    Friend WithEvents Separator154E As Elegant.Ui.Separator
    Friend WithEvents TOG_DRAW_PROJECT_REGION2 As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_ImportBuildingsGoogleMap2 As Elegant.Ui.Button
    Friend WithEvents BTN_ImportBuildingsAtCurrentLatLong2 As Elegant.Ui.Button
    Friend WithEvents BTN_BLDG_IMPORT_FILE2 As Elegant.Ui.Button
    Friend WithEvents BTN_RemoveEXTstruct2 As Elegant.Ui.Button
    Friend WithEvents TOG_MOVE_PLAN2 As Elegant.Ui.ToggleButton
    Friend WithEvents RibbonGroupSUR As Elegant.Ui.RibbonGroup
    Friend WithEvents Separator154 As Elegant.Ui.Separator
    Friend WithEvents Separator155 As Elegant.Ui.Separator
    Friend WithEvents RibbonGroup113DSUP As Elegant.Ui.RibbonGroup
    Friend WithEvents Panel22 As Elegant.Ui.Panel
    Friend WithEvents BTN_OPTIMIZE_3DFRAME2 As Elegant.Ui.Button
    Friend WithEvents RibbonGroup11 As Elegant.Ui.RibbonGroup
    Friend WithEvents RibbonGroup3DGEN As Elegant.Ui.RibbonGroup
    Friend WithEvents SPLT_Images As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu88 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_ImgPlan2 As Elegant.Ui.Button
    Friend WithEvents Panel23_3D As Elegant.Ui.Panel
    Friend WithEvents LAB_SUP_LEV As Elegant.Ui.Label
    Friend WithEvents Panel12 As Elegant.Ui.Panel
    Friend WithEvents RibbonGroup32 As Elegant.Ui.RibbonGroup
    Friend WithEvents SPLT_MAP As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu89 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_MAP2 As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_TunnelSettlementAllDS As Elegant.Ui.Button
    Friend WithEvents Separator139a As Elegant.Ui.Separator
    Friend WithEvents TOG_DRAW_UTILITY_QUICK As Elegant.Ui.ToggleButton
    Friend WithEvents Separator139d As Elegant.Ui.Separator
    Friend WithEvents TOG_SHOW_DXY_UTILITIES As Elegant.Ui.ToggleButton
    Friend WithEvents SplitButton2 As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu90 As Elegant.Ui.PopupMenu
    Friend WithEvents ToggleButton2 As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_UTL_CONTOURS_DZ As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_tunnelWizard As Elegant.Ui.Button
    Friend WithEvents CBX_SupportLevels As Elegant.Ui.ComboBox
    Friend WithEvents BTN_TUNNEL_SETTL_3D_OPTS As Elegant.Ui.Button
    Friend WithEvents BTN_TunnelCostOpts As Elegant.Ui.Button
    Friend WithEvents BTN_DELETE_ALL_CONNECTIONS As Elegant.Ui.Button

End Class
End Namespace
