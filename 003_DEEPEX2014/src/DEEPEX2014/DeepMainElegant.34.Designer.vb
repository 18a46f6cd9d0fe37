Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Friend WithEvents SPLT_BIM As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu107 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_ExportBIMfile As Elegant.Ui.Button
    Friend WithEvents BTN_TrainTravelAnalysisResults As Elegant.Ui.Button
    Friend WithEvents Separator165CC As Elegant.Ui.Separator
    Friend WithEvents BTN_SEGMENTAL_RING_TEMPLATES As Elegant.Ui.Button
    Friend WithEvents BTN_SEG_LINING_PANELS As Elegant.Ui.Button
    Friend WithEvents TOG_FEM_RESET_DISPLACEMENTS As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_UseSteelForSecantShear As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_TBM_Profiles As Elegant.Ui.Button
    Friend WithEvents BTN_TunnelGaskets As Elegant.Ui.Button
    Friend WithEvents RGB_TunnelsFS As Elegant.Ui.RibbonGroup
    Friend WithEvents TXT_TBM_ConcretePHI As Elegant.Ui.TextBox
    Friend WithEvents TXT_FS_Panel_hanging As Elegant.Ui.TextBox
    Friend WithEvents TXT_FS_GasketTunnel As Elegant.Ui.TextBox
    Friend WithEvents SPLT_SUBWAY_OPTIMIZER As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu108 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_SUBWAY_OPT_PERFORM As Elegant.Ui.Button
    Friend WithEvents Separator1651 As Elegant.Ui.Separator
    Friend WithEvents BTN_SUBWAYOPT_GEN_STATIONS_FROM_ROADS As Elegant.Ui.Button
    Friend WithEvents TOG_FIT_START_STATION As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_FIT_STATION_AT_POINT2 As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_FIT_END_STATION As Elegant.Ui.ToggleButton
    Friend WithEvents Separator1652 As Elegant.Ui.Separator
    Friend WithEvents TOG_SUBWAY_OPT_DRAW_REGION As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_SUBWAY_SEARCH_NO_PASS_REGIONS As Elegant.Ui.ToggleButton
    Friend WithEvents Separator1653 As Elegant.Ui.Separator
    Friend WithEvents TOG_SUBWAYOPT_SHOW_STATIONS As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_OPTIMIZE_TUNNEL_LINING As Elegant.Ui.ToggleButton
    Friend WithEvents DRP_Tunnel2D As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu109 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_FEM_HideTunnelResults As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_SHOW_TUNNEL_JOINT_STRESSES As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_TUNNEL_JOINT_ROTATIONS As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_TunnelDataOpts As Elegant.Ui.Button
    Friend WithEvents SPLT_TUNNEL_ANALYSIS_OPTS As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu110 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_TUNNEL_SPRINGS_DO_NOT_RUN As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_MOVE_ROADS As Elegant.Ui.ToggleButton
End Class
End Namespace
