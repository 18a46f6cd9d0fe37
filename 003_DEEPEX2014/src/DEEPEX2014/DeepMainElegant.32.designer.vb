Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Friend WithEvents BTN_edit_Time_Histories As Elegant.Ui.Button
    Friend WithEvents RibbonGroupPanel_EQ5 As Elegant.Ui.RibbonGroup
    Friend WithEvents BTN_FEM_Seismic_Mode As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu101 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_FEM_SEISMIC_PSEUDOSTATIC As Elegant.Ui.Button
    Friend WithEvents BTN_FEM_SEISMIC_TIMEHISTORY As Elegant.Ui.Button
    Friend WithEvents Ribbon_Dynamic_PostProcess As Elegant.Ui.RibbonGroup
    Private WithEvents CBX_dynamicTimestepView As Elegant.Ui.ComboBox
    Friend WithEvents BTN_dynamicShowAnalysis As Elegant.Ui.Button
    Friend WithEvents BTN_FEM_THoptions As Elegant.Ui.Button
    Friend WithEvents Separator159E As Elegant.Ui.Separator
    Friend WithEvents BTN_ImportUtilitiesShapeFile As Elegant.Ui.Button
    Friend WithEvents BTN_ImportSubwayLinesShapeFiles As Elegant.Ui.Button
    Friend WithEvents VideoTimerdyn As Windows.Forms.Timer
    Friend WithEvents TOG_IgnoreHoopAction As Elegant.Ui.ToggleButton
    Friend WithEvents Separator159 As Elegant.Ui.Separator
    Friend WithEvents BTN_ImportSoils As Elegant.Ui.Button
    Friend WithEvents BTN_ExportSoilsBorings As Elegant.Ui.Button
    Friend WithEvents BTN_ImportBuildingsFromDxf As Elegant.Ui.Button
    Friend WithEvents Separator160 As Elegant.Ui.Separator
    Friend WithEvents TOG_TreatWallAsLagging As Elegant.Ui.ToggleButton
    Friend WithEvents TogDrawSoilReinfOnWall As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_DriveMSE As Elegant.Ui.Button
    Friend WithEvents RibbonGroup33MSE As Elegant.Ui.RibbonGroup
    Friend WithEvents TXT_MSE_FS_GEO As Elegant.Ui.TextBox
    Friend WithEvents TXT_MSE_PHI_STR As Elegant.Ui.TextBox
    Friend WithEvents Separator161GR As Elegant.Ui.Separator
    Friend WithEvents GRP_GRAV_ROT_FS As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu102 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_GRV_SUP_0 As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_GRV_SUP_1 As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_GRV_SUP_2 As Elegant.Ui.ToggleButton
    Friend WithEvents DRP_MSE_Sliding As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu103 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_MSE_SLIDE_0 As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_MSE_SLIDE_1 As Elegant.Ui.ToggleButton
    Friend WithEvents Separator161MSE As Elegant.Ui.Separator
    Friend WithEvents DRP_MSE_BEARING As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu104 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_MSE_BEARING_0 As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_MSE_BEARING_1 As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_GRAVITY_AVERAGE_BEARING_STRESS As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_EXTR_STR_REGEN_WALLS As Elegant.Ui.Button

End Class
End Namespace
