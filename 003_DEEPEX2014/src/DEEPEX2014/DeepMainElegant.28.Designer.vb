Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits Global.System.Windows.Forms.Form

    Friend WithEvents TOG_DS_ForceKaFactorAASHTO As Elegant.Ui.ToggleButton
    Friend WithEvents SPLT_BuildingDamageCost As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu84 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_Damage_Cost_Do_NotPerform As Elegant.Ui.ToggleButton
    Friend WithEvents Separator148 As Elegant.Ui.Separator
    Friend WithEvents TOG_Damage_Cost_Perform As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_DamageCost_selectProfile As Elegant.Ui.Button
    Friend WithEvents Separator149 As Elegant.Ui.Separator
    Friend WithEvents BTN_DamageCostCalculateNow As Elegant.Ui.Button
    Friend WithEvents Separator150 As Elegant.Ui.Separator
    Friend WithEvents TOG_BDAMAGE_SHOW_COST_AVERAGE As Elegant.Ui.ToggleButton
    Friend WithEvents Separator151 As Elegant.Ui.Separator
    Friend WithEvents BTN_EXT_Damage_AllStructuresGlobal As Elegant.Ui.Button
    Friend WithEvents BTN_EXT_DamageIgnore As Elegant.Ui.Button
    Friend WithEvents DRP_DAMAGE_COST_CONTOURS As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu85 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_DAMAGE_COST_CONTOUR_NONE As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_DAMAGE_COST_CONTOUR_AVERAGE_UNIT As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_DAMAGE_COST_CONTOUR_COST95 As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_DAMAGE_COST_CONTOUR_TOTAL As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_DAMAGE_COST_CONTOUR_TOTAL_95 As Elegant.Ui.ToggleButton
    Friend WithEvents Separator152BB As Elegant.Ui.Separator
    Friend WithEvents BTN_Extruded_STR_AdjustEL As Elegant.Ui.Button
    Friend WithEvents BTN_TOPO_AdjustWallPer As Elegant.Ui.Button
    Friend WithEvents BTN_TopoGraphsDark As Elegant.Ui.Button
    Friend WithEvents TOG_BDG_MultiThread As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_DGM_COST_CALC As Elegant.Ui.Button
    Friend WithEvents SPLT_3D_WIZ As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu86 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_DRAW_2D_DESIGNSECTION As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_TUNNEL_DS_QUICK_GEN As Elegant.Ui.ToggleButton
    Friend WithEvents Separator152_IMPGL As Elegant.Ui.Separator
    Friend WithEvents BTN_ImportElevationsGoogle As Elegant.Ui.Button
    Friend WithEvents TOG_DrawSubwayAllignment As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_ImportElevOpenStreet As Elegant.Ui.Button
    Friend WithEvents BTN_ImportTopo2 As Elegant.Ui.Button
    Friend WithEvents TOG_ShowDTM_Triangulation As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_DRAW_CROSS_SECTION As Elegant.Ui.ToggleButton
    Friend WithEvents Separator152CV As Elegant.Ui.Separator
    Friend WithEvents TOG_DrawBoringOnMap As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_POSITION_BORINGONMAP As Elegant.Ui.ToggleButton
End Class
End Namespace
