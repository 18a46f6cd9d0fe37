Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Friend WithEvents LAB_CommentsParatie As Elegant.Ui.Label
    Friend WithEvents BTN_OpenTheoryMan As Elegant.Ui.Button
    Friend WithEvents RibbonTabPageOptimize As Elegant.Ui.RibbonTabPage
    Friend WithEvents RibbonGroup17 As Elegant.Ui.RibbonGroup
    Friend WithEvents BTN_DES_Support As Elegant.Ui.ToggleButton
    Friend WithEvents Tool_DES_Support As System.Windows.Forms.ToolStripButton
    Friend WithEvents RibbonGroup18 As Elegant.Ui.RibbonGroup
    Friend WithEvents BTN_Redesign_Options As Elegant.Ui.Button
    Friend WithEvents BTN_WedgeOptions As Elegant.Ui.Button
    Friend WithEvents BTN_CustomLayers As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu37 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_customLayers As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_ResetCustomLayers As Elegant.Ui.Button
    Friend WithEvents TOG_DrawCustomLayerLine As Elegant.Ui.ToggleButton
    Friend WithEvents RBTN_SlopeShowALL As Elegant.Ui.ToggleButton
    Friend WithEvents DRP_SlopeOther As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu38 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_SlopeArrows As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_SlopeShowNormal As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_SlopeShowWater As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_SlopeShowShear As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_SlopeShowSelected As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_SlopeShowSliceVals As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_SlopeShowInterslice As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_SlopeShowCoord As Elegant.Ui.ToggleButton
    Friend WithEvents Group_GEO_OPT As Elegant.Ui.RibbonGroup
    Friend WithEvents TOG_AutoDes_GEO_TB As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_AutoDesignWall As Elegant.Ui.ToggleButton
    Friend WithEvents RibbonGroup19 As Elegant.Ui.RibbonGroup
    Friend WithEvents RibbonSlope As Elegant.Ui.RibbonTabPage
    Friend WithEvents RibbonGroup48 As Elegant.Ui.RibbonGroup
    Friend WithEvents ButtonGroup10 As Elegant.Ui.ButtonGroup
    Friend WithEvents CHK_Slope_Use As Elegant.Ui.CheckBox
    Friend WithEvents LabelPerformGlobalStability As Elegant.Ui.Label
    Friend WithEvents RBTN_Slope_Options As Elegant.Ui.Button
    Friend WithEvents Separator42 As Elegant.Ui.Separator
    Friend WithEvents BTN_SLP_ANALYSIS_OPT As Elegant.Ui.SplitButton
    Friend WithEvents Separator39 As Elegant.Ui.Separator
    Friend WithEvents BTN_SlopeSurfaceType As Elegant.Ui.SplitButton
    Friend WithEvents BTN_SLP_CENTER_OPT As Elegant.Ui.SplitButton
    Friend WithEvents BTN_SLP_RAD_OPT As Elegant.Ui.SplitButton
    Friend WithEvents Separator40 As Elegant.Ui.Separator
    Friend WithEvents TOG_SLOPE_Rsingle As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_SLOPE_RADIUS_2P As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_SLOPE_RECT As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_DrawUserSlope As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_SlopeDrawBlockPTS As Elegant.Ui.ToggleButton
End Class
End Namespace
