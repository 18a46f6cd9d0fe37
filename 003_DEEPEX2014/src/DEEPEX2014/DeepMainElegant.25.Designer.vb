Namespace DEEPEX2014
Partial Class DeepMainElegant
  Inherits System.Windows.Forms.Form

  Friend WithEvents BTN_SensitivityAnalysisOptions As Elegant.Ui.Button
  Friend WithEvents RIB_sensitivityResults As Elegant.Ui.RibbonGroup
  Friend WithEvents RibbonGroup12 As Elegant.Ui.RibbonGroup
  Friend WithEvents BTN_runSensitivity As Elegant.Ui.Button
  Friend WithEvents CBX_Sens_Variable As Elegant.Ui.ComboBox
  Friend WithEvents TOG_FEM_PERFORM_C_PHI As Elegant.Ui.ToggleButton
  Friend WithEvents DRP_FE_SEC As Elegant.Ui.DropDown
  Friend WithEvents PopupMenu76 As Elegant.Ui.PopupMenu
  Friend WithEvents TOG_DRAW_FE_SECTION As Elegant.Ui.ToggleButton
  Friend WithEvents TOG_FE_SECTIONS_HIDE As Elegant.Ui.ToggleButton
  Friend WithEvents BTN_SOE_FOOTINGS_NL As Elegant.Ui.Button
  Friend WithEvents TOG_DRAW_SOILZONE As Elegant.Ui.ToggleButton
  Friend WithEvents Separator140 As Elegant.Ui.Separator
  Friend WithEvents BTN_SOILZONES_ERASE As Elegant.Ui.Button
  Friend WithEvents TabMonitoring As Elegant.Ui.RibbonTabPage
  Friend WithEvents RGB_SiteMaster As Elegant.Ui.RibbonGroup
  Friend WithEvents BTN_Open_SiteMaster As Elegant.Ui.Button
  Friend WithEvents BTN_INCL_Add As Elegant.Ui.Button
  Friend WithEvents RibbonGroup_INCL_Results As Elegant.Ui.RibbonGroup
  Friend WithEvents CHK_ShowDisplacements As Elegant.Ui.CheckBox
  Friend WithEvents RibbonGroupTimeline As Elegant.Ui.RibbonGroup
  Friend WithEvents Slide_Date As Elegant.Ui.Slider
  Friend WithEvents BTN_AutoPlay As Elegant.Ui.Button
  Friend WithEvents CHK_UseTimeLine As Elegant.Ui.CheckBox
  Friend WithEvents CBX_DisplacementType As Elegant.Ui.ComboBox
  Friend WithEvents Panel27 As Elegant.Ui.Panel
  Friend WithEvents CBX_TimeInterval As Elegant.Ui.ComboBox
  Friend WithEvents Panel28 As Elegant.Ui.Panel
  Friend WithEvents TXT_Wait As Elegant.Ui.TextBox
  Friend WithEvents Separator141 As Elegant.Ui.Separator
  Friend WithEvents DRP_INCL_CONTOURS As Elegant.Ui.DropDown
  Friend WithEvents PopupMenu77 As Elegant.Ui.PopupMenu
  Friend WithEvents TOG_INCL_CONT_NONE As Elegant.Ui.ToggleButton
  Friend WithEvents TOG_INCL_CONT_POLAR As Elegant.Ui.ToggleButton
  Friend WithEvents TOG_INCL_CONT_X As Elegant.Ui.ToggleButton
  Friend WithEvents TOG_INCL_CONT_Y As Elegant.Ui.ToggleButton
  Friend WithEvents SPLT_SENSOR_RESULTS As Elegant.Ui.SplitButton
  Friend WithEvents Separator142b As Elegant.Ui.Separator
  Friend WithEvents Separator142C As Elegant.Ui.Separator
  Friend WithEvents TOG_INCL_DISP_NONE As Elegant.Ui.ToggleButton
  Friend WithEvents TOG_INCL_DISP_POLAR As Elegant.Ui.ToggleButton
  Friend WithEvents TOG_INCL_DISP_TOP_VIEW As Elegant.Ui.ToggleButton
  Friend WithEvents SPLT_CONNECT_SENSOR As Elegant.Ui.SplitButton
  Friend WithEvents PopupMenu78 As Elegant.Ui.PopupMenu
  Friend WithEvents Separator1423 As Elegant.Ui.Separator
  Friend WithEvents BTN_SensorConnectToSup As Elegant.Ui.Button
  Friend WithEvents Separator142 As Elegant.Ui.Separator
  Friend WithEvents PAN_TIMELINE As Elegant.Ui.Panel
  Friend WithEvents Panel26 As Elegant.Ui.Panel
End Class
End Namespace
