Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Friend WithEvents TOG_HideRoads As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_ImportSubwayDXF As Elegant.Ui.Button
    Friend WithEvents BTN_SCODES_BS_97_ACCIDENTAL As Elegant.Ui.Button
    Friend WithEvents BTN_SCODES_GEN_BS_EC7 As Elegant.Ui.Button
    Friend WithEvents BTN_SCODES_GEN_BS_EC7_DA1_AND_ACCIDENTAL As Elegant.Ui.Button
    Friend WithEvents TOG_DRAW_FE_MESHZONE As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_TUNNEL_SHOW_VOLUMELOSS As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_TUNNEL_SHOW_INFLOWS As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_SCODES_GEN_AASHTO9TH_EXTEND As Elegant.Ui.Button
    Friend WithEvents BTN_SCODES_PAS8610_2016 As Elegant.Ui.Button
    Friend WithEvents BTN_SCODES_AREAMA_2019 As Elegant.Ui.Button
    Friend WithEvents Separator165 As Elegant.Ui.Separator
    Friend WithEvents BTN_SoilStatisticalProp As Elegant.Ui.Button
    Friend WithEvents Separator166 As Elegant.Ui.Separator
    Friend WithEvents TOG_ANALYSIS_STATISTICAL As Elegant.Ui.ToggleButton
    Friend WithEvents Separator167CC As Elegant.Ui.Separator
    Friend WithEvents BTN_STAT_SETTINGS As Elegant.Ui.Button
    Friend WithEvents BTN_SCODES_ASCE7_22_LRFD As Elegant.Ui.Button
    Friend WithEvents Separator167 As Elegant.Ui.Separator
    Friend WithEvents Separator168FW As Elegant.Ui.Separator
    Friend WithEvents BTN_FloodAnalysisSettings As Elegant.Ui.Button
    Friend WithEvents TOG_WAVE_ISFLOODING As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_FLOW_ISFLOODING As Elegant.Ui.ToggleButton
    Friend WithEvents RGROUP_DRAW_AUTO2 As Elegant.Ui.RibbonGroup
    Friend WithEvents RibbonTabPageFEM3D As Elegant.Ui.RibbonTabPage
    Friend WithEvents RibbonGroupFEM3D_OPTS As Elegant.Ui.RibbonGroup
    Friend WithEvents RibbonGroup33_FEM_VIEW As Elegant.Ui.RibbonGroup
    Friend WithEvents BTN_VIEW_3D_FEM As Elegant.Ui.Button
    Friend WithEvents RibbonGroup3D_FEMRES As Elegant.Ui.RibbonGroup
    Friend WithEvents Tool_Erase3 As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_TrainSections As Elegant.Ui.Button
    Friend WithEvents SPLT_FEM3D_MODEL_OPT As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu111 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_FEM3D_MODEL_OPT As Elegant.Ui.Button
    Friend WithEvents SPLT_FEM3D_STAGE_OPTS As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu112 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_FEM3D_StageOpts As Elegant.Ui.Button
    Friend WithEvents SPLT_RES_FEM3D_SOIL As Elegant.Ui.SplitButton
    Friend WithEvents SPLT_RES_FEM3D_SUPPORTS As Elegant.Ui.SplitButton
    Friend WithEvents SplitButton3 As Elegant.Ui.SplitButton
    Friend WithEvents SPLT_RES_FEM3D_WALLS As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu113 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_RESFEM_SOIL_NONE As Elegant.Ui.ToggleButton
    Friend WithEvents Separator168 As Elegant.Ui.Separator
    Friend WithEvents TOG_RESFEM_SOIL_Sxx As Elegant.Ui.ToggleButton
End Class
End Namespace
