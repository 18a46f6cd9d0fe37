Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Friend WithEvents TOG_Draw_PointsOfInterest As Elegant.Ui.ToggleButton
    Friend WithEvents RBTM_RES_D_Coulomb_DAS As Elegant.Ui.Button
    Friend WithEvents RBTM_RES_D_Coulomb_DAS2 As Elegant.Ui.Button
    Friend WithEvents Separator161CC As Elegant.Ui.Separator
    Friend WithEvents BTN_ConsequenceLevel As Elegant.Ui.Button
    Friend WithEvents DRP_CODES_CAN As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu105 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_LC_CAN_NR24 As Elegant.Ui.Button
    Friend WithEvents BTN_LC_CAN_NR24_28_CRANES As Elegant.Ui.Button
    Friend WithEvents Separator161 As Elegant.Ui.Separator
    Friend WithEvents BTN_LC_CAN_S16_9_LOW As Elegant.Ui.Button
    Friend WithEvents BTN_LC_CAN_S16_9_TYP As Elegant.Ui.Button
    Friend WithEvents BTN_LC_CAN_S16_9_HIGH As Elegant.Ui.Button
    Friend WithEvents Separator162 As Elegant.Ui.Separator
    Friend WithEvents TXT_ViewHeight As Elegant.Ui.NumericUpDown
    Friend WithEvents RibbonGroup33STC As Elegant.Ui.RibbonGroup
    Friend WithEvents DRP_DRAW_STONE_COL As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu106 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_DRAW_STONE_COLUMN As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_DRAW_STONE_COLUMN_GROUP As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_STONEC_DEL_ALL As Elegant.Ui.Button
    Friend WithEvents BTN_WIZ_EMBANKMENT As Elegant.Ui.Button
    Friend WithEvents BTN_RailwaySpeedProf As Elegant.Ui.Button
    Friend WithEvents BTN_FEM_CALC_RESUME_FROM_LAST As Elegant.Ui.Button
    Friend WithEvents BTN_EQUATIONS_INCLUDE As Elegant.Ui.Button
    Friend WithEvents Separator163CD As Elegant.Ui.Separator
    Friend WithEvents BTN_LaunchCadmapper As Elegant.Ui.Button
    Friend WithEvents TOG_GRAV_HIGH_FS_ROT As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_3D_WIZ_CATERPILLAR_SOE As Elegant.Ui.Button
    Friend WithEvents BTN_3D_FEM_VIEW_MODEL As Elegant.Ui.Button
    Friend WithEvents TOG_DRAW_WALL_TO_INSERT As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_timeDomainResults As Elegant.Ui.Button
    Friend WithEvents Separator163D As Elegant.Ui.Separator
    Friend WithEvents BTN_SubwayOperationalSettings As Elegant.Ui.Button
    Friend WithEvents BTN_SubwayOperationalAnalyze As Elegant.Ui.Button
    Friend WithEvents Separator163OPP As Elegant.Ui.Separator
    Friend WithEvents BTN_SubwayOperationalResults As Elegant.Ui.Button
    Friend WithEvents Separator163 As Elegant.Ui.Separator
    Friend WithEvents Separator164 As Elegant.Ui.Separator
    Friend WithEvents TOG_SOURCE_POINTS_SHOW As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_SubwayOper_ShowNewResults As Elegant.Ui.Button
    Friend WithEvents BTN_SourcePointsRegen As Elegant.Ui.Button
    Friend WithEvents BTN_DeleteLeftWall As Elegant.Ui.Button
End Class
End Namespace
