Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Friend WithEvents LAB_EndDate As Elegant.Ui.Label
    Friend WithEvents LAB_SelectedDate As Elegant.Ui.Label
    Friend WithEvents Label11BB As Elegant.Ui.Label
    Friend WithEvents LAB_DateStart2 As Elegant.Ui.Label
    Friend WithEvents TOG_UPDATE_SENSOR_CALC As Elegant.Ui.ToggleButton
    Friend WithEvents Separator143B As Elegant.Ui.Separator
    Friend WithEvents Separator143c As Elegant.Ui.Separator
    Friend WithEvents TOG_SENS_STRESSCHECK_MAX As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_SENS_STRESSCHECK_GEO As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_SENS_STRESSCHECK_STR As Elegant.Ui.ToggleButton
    Friend WithEvents Separator143_DD As Elegant.Ui.Separator
    Friend WithEvents BTN_ViewSensorsToBuildings As Elegant.Ui.Button
    Friend WithEvents BTN_AddSensorToExtStructreConnect As Elegant.Ui.Button
    Friend WithEvents PopupMenu79 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_VIEW_BUILDING_ALERT_STATUS As Elegant.Ui.ToggleButton
    Friend WithEvents Separator1433 As Elegant.Ui.Separator
    Friend WithEvents BTN_InclMomentList As Elegant.Ui.Button
    Friend WithEvents TOG_InclMomentCalc As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_InclinoMoment_ShowM As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_InclinoMoment_ShowDX As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_PassInclToStage As Elegant.Ui.Button
    Friend WithEvents Separator143 As Elegant.Ui.Separator
    Friend WithEvents TOG_InclinometerStageSelectDX As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_INCL_SHOW_FITTEDDX As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_SHOW_INCL_STAGE_MOMENT As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_StageInclinoManualEdit As Elegant.Ui.Button
    Friend WithEvents SPLT_TOPO As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu80 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_TOPO_ImportUpdatePTS As Elegant.Ui.Button
    Friend WithEvents BTN_SensorSummaryTable As Elegant.Ui.Button
    Friend WithEvents SPLT_TimeLine As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu81 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_EditTimeLineEvents As Elegant.Ui.Button
    Friend WithEvents BTN_EraseAllTimeLineEvents As Elegant.Ui.Button
    Friend WithEvents Separator144V As Elegant.Ui.Separator
    Friend WithEvents BTN_CTIME_SHOW_ALL As Elegant.Ui.Button
    Friend WithEvents BTN_CTIME_SHOW_STAGE As Elegant.Ui.Button
    Friend WithEvents Separator144VV As Elegant.Ui.Separator
    Friend WithEvents TOG_CTIME_ANCHORS As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_CTIME_STRUTS As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_CTIME_WALLS As Elegant.Ui.ToggleButton
    Friend WithEvents Separator144re As Elegant.Ui.Separator
    Friend WithEvents BTN_TopoTemplatesEdit As Elegant.Ui.Button
    Friend WithEvents BTN_SaveSiteMasterProject As Elegant.Ui.Button
    Friend WithEvents Sep144 As Elegant.Ui.Separator
End Class
End Namespace
