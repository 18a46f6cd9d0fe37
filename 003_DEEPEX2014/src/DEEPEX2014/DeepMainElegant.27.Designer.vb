Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Friend WithEvents BTN_SLOPE_CUSTOM_STAGE As Elegant.Ui.Button
    Friend WithEvents BTN_SlopeDoNotUseCustom As Elegant.Ui.Button
    Friend WithEvents BTN_ImportDeep2D As Elegant.Ui.Button
    Friend WithEvents BTN_Drive_Schnabel1982 As Elegant.Ui.Button
    Friend WithEvents Separator1440 As Elegant.Ui.Separator
    Friend WithEvents TOG_Tunnel_Settlement As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_Tunnel_Settlement_Consolidation As Elegant.Ui.ToggleButton
    Friend WithEvents Separator144 As Elegant.Ui.Separator
    Friend WithEvents SPLT_SurfaceElevations As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu82 As Elegant.Ui.PopupMenu
    Friend WithEvents Separator145a As Elegant.Ui.Separator
    Friend WithEvents TOG_SURFACEEL_DO_NOTSHOW As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_SURFACEEL_SHADED_CONTOURS As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_SURFACEEL_CONTOURS_ONLY As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_SURFACEEL_SHADES_CONTOURS As Elegant.Ui.ToggleButton
    Friend WithEvents Separator145c As Elegant.Ui.Separator
    Friend WithEvents TOG_SURFACEEL_POINTS As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_GenSoilZoneWiz As Elegant.Ui.Button
    Friend WithEvents Separator145TT As Elegant.Ui.Separator
    Friend WithEvents BTN_TopoGenGraphs As Elegant.Ui.Button
    Friend WithEvents BTN_TopoReportInstances As Elegant.Ui.Button
    Friend WithEvents Separator145AASD As Elegant.Ui.Separator
    Friend WithEvents BTN_TOPO_AlertSets As Elegant.Ui.Button
    Friend WithEvents TOG_INCL_CONT_SETTLEMENT As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_INCL_CONTOURS_INCLUDETOPO As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_INCL_CONTOURS_INCLUDE_INCL As Elegant.Ui.ToggleButton
    Friend WithEvents Separator145t1 As Elegant.Ui.Separator
    Friend WithEvents BTN_ConnectTopoToDS As Elegant.Ui.Button
    Friend WithEvents DRP_TOPO_DS_VIEW As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu83 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_TOPO_DS_VIEW_CLEAR As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_TOPO_DS_VIEW_Dxyz As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_TOPO_DS_VIEW_DxDS As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_TOPO_DS_VIEW_Dxy As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_TOPO_DS_VIEW_Dz As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_TOPO_DS_VIEW_Dx As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_TOPO_DS_VIEW_Dy As Elegant.Ui.ToggleButton
    Friend WithEvents Separator145 As Elegant.Ui.Separator
    Friend WithEvents TOG_TOPO_STORE_DS_GRAPHS As Elegant.Ui.ToggleButton
    Friend WithEvents Separator146 As Elegant.Ui.Separator
    Friend WithEvents BTN_SensorConnect2D_New As Elegant.Ui.Button
    Friend WithEvents Separator147 As Elegant.Ui.Separator
End Class
End Namespace
