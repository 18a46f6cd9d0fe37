Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Friend WithEvents TOG_UTL_CONTOURS_ShearStrainH As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_UTL_CONTOURS_ShearStrainCOMB As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_DAMAGE_UTIL_ONLY As Elegant.Ui.Button
    Friend WithEvents TOG_UTL_CONTOURS_DAMAGESCORE As Elegant.Ui.ToggleButton
    Friend WithEvents SPLT_UTIL_DAMAGE_CLASS As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu96 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_UTL_PROF_EDIT As Elegant.Ui.Button
    Friend WithEvents BTN_UTL_PROF_RESET As Elegant.Ui.Button
    Friend WithEvents BTN_UTL_PROF_ADD_NEW As Elegant.Ui.Button
    Friend WithEvents BTN_UTL_DMG_DEL As Elegant.Ui.Button
    Friend WithEvents SPLT_UTL_DAMAGE_COST As Elegant.Ui.SplitButton
    Friend WithEvents SPLT_TRANSPORTATION As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu97 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_TransportCalc As Elegant.Ui.Button
    Friend WithEvents BTN_TrimSurfaceBeyondProject As Elegant.Ui.Button
    Friend WithEvents TOG_ADD_3DRAKER As Elegant.Ui.ToggleButton
    Friend WithEvents Separator156cc As Elegant.Ui.Separator
    Friend WithEvents BTN_TrasportServiceLevels As Elegant.Ui.Button
    Friend WithEvents SPLT_PointsOfInterest As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu98 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_PointOfInterestAdd As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_PointOfInterestGENAUTO As Elegant.Ui.Button
    Friend WithEvents BTN_PointsOfInterestDelete As Elegant.Ui.Button
    Friend WithEvents BTN_RoutingOptions As Elegant.Ui.Button
    Friend WithEvents SeparatorTRV As Elegant.Ui.Separator
    Friend WithEvents SPLT_TRANSPORT_RESULTS As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu99 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_TRANSPORT_None As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_TRANSPORT_SERVICELEVEL As Elegant.Ui.ToggleButton
    Friend WithEvents Separator156 As Elegant.Ui.Separator
    Friend WithEvents TOG_TRANSPORT_VIEWROUTES As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_ARCH_ALL_DS As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_FEM_DRAWSCALE As Elegant.Ui.Button

    Friend WithEvents Separator157 As Elegant.Ui.Separator
    Friend WithEvents BTN_WALESEG_RECONNECT As Elegant.Ui.Button
    Friend WithEvents DRP_SETTLVIEW_OPT As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu100 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_SETTL_3D_NO_PT As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_SETTL_3D_SHOW_DV As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_MoveMapRef As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_TRASPO_BASIC_CALC As Elegant.Ui.Button
    Friend WithEvents Separator158 As Elegant.Ui.Separator
End Class
End Namespace
