Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnAxesOnOff As Elegant.Ui.ToggleButton
    Friend WithEvents btnSNAP As Elegant.Ui.ToggleButton
    Friend WithEvents btnSnapOption As Elegant.Ui.Button
    Friend WithEvents RibbonGroup62 As Elegant.Ui.RibbonGroup
    Friend WithEvents ToolBarButton45N As Elegant.Ui.Button
    Friend WithEvents ToolBarButton46N As Elegant.Ui.Button
    Friend WithEvents ToolBarButton47N As Elegant.Ui.ToggleButton
    Friend WithEvents ToolBarButton48N As Elegant.Ui.Button
    Friend WithEvents RibbonGroup63 As Elegant.Ui.RibbonGroup
    Friend WithEvents ToolBarButton45NN As Elegant.Ui.ToggleButton
    Friend WithEvents ToolBarButton46NN As Elegant.Ui.ToggleButton
    Friend WithEvents ToolBarButton47NN As Elegant.Ui.ToggleButton
    Friend WithEvents TLB_ShowAssumptions As Elegant.Ui.ToggleButton
    Friend WithEvents TLB_ShowKaKp As Elegant.Ui.ToggleButton
    Friend WithEvents RibbonGroup64 As Elegant.Ui.RibbonGroup
    Friend WithEvents TLSTR_TopView As Elegant.Ui.Button
    Friend WithEvents TLSTR_2Dplan As Elegant.Ui.Button
    Friend WithEvents TLSTR_3D As Elegant.Ui.Button
    Friend WithEvents RibbonGroup65 As Elegant.Ui.RibbonGroup
    Friend WithEvents Label19 As Elegant.Ui.Label
    Friend WithEvents CBX_DrawItemToGraphics As Elegant.Ui.ComboBox
    Friend WithEvents RibbonGroup66 As Elegant.Ui.RibbonGroup
    Friend WithEvents MNU_Gen3D As Elegant.Ui.Button
    Friend WithEvents RBTN_CostOptions As Elegant.Ui.Button
    Friend WithEvents CHK_Cost_Calc As Elegant.Ui.CheckBox
    Friend WithEvents CHK_Schedule_Use As Elegant.Ui.CheckBox
    Friend WithEvents RBTN_Crews As Elegant.Ui.Button
    Friend WithEvents RBTN_StageTimes As Elegant.Ui.Button
    Friend WithEvents RBTN_Expenses As Elegant.Ui.Button
    Friend WithEvents ListBoringDS As Elegant.Ui.ComboBox
    Friend WithEvents RTXT_SurfaceEL_EL As Elegant.Ui.NumericUpDown
    Friend WithEvents RTXT_SurfaceEL_Center As Elegant.Ui.NumericUpDown
    Friend WithEvents RTXT_SurfaceEL_R As Elegant.Ui.NumericUpDown
    Friend WithEvents Separator6 As Elegant.Ui.Separator
    Friend WithEvents RibbonDrop_SurfaceOptions As Elegant.Ui.DropDown
    Friend WithEvents RTXT_Water_Left As Elegant.Ui.NumericUpDown
    Friend WithEvents RTXT_Water_Center As Elegant.Ui.NumericUpDown
End Class
End Namespace
