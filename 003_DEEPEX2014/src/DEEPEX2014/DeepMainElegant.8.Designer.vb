Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Friend WithEvents RTB_AutoToEL As Elegant.Ui.Button
    Friend WithEvents LAB_L2 As Elegant.Ui.Label
    Friend WithEvents LAB_L5 As Elegant.Ui.Label
    Friend WithEvents RibbonGroupPanel46 As Elegant.Ui.RibbonGroup
    Friend WithEvents RBTN_Results_Cost As Elegant.Ui.ToggleButton
    Friend WithEvents RBTN_Results_Time As Elegant.Ui.ToggleButton
    Friend WithEvents RBTN_Results_Tables As Elegant.Ui.ToggleButton
    Friend WithEvents PopupMenu24 As Elegant.Ui.PopupMenu
    Friend WithEvents RBTM_STR_Standard_0 As Elegant.Ui.Button
    Friend WithEvents RBTM_STR_Standard_1 As Elegant.Ui.Button
    Friend WithEvents RBTM_STR_Standard_2 As Elegant.Ui.Button
    Friend WithEvents Panel7 As Elegant.Ui.Panel
    Friend WithEvents LAB_W_R As Elegant.Ui.Label
    Friend WithEvents LAB_W_C As Elegant.Ui.Label
    Friend WithEvents LAB_W_L As Elegant.Ui.Label
    Friend WithEvents Panel8 As Elegant.Ui.Panel
    Friend WithEvents Label2 As Elegant.Ui.Label
    Friend WithEvents LAB_CenterEL As Elegant.Ui.Label
    Friend WithEvents Label8 As Elegant.Ui.Label
    Friend WithEvents RBTN_Results_Settlement As Elegant.Ui.ToggleButton
    Friend WithEvents RibbonGroup1 As Elegant.Ui.RibbonGroup
    Friend WithEvents RDROP_Legend As Elegant.Ui.DropDown
    Friend WithEvents MNU_DIS_MOM_SHEAR As Elegant.Ui.DropDown
    Friend WithEvents MNU_DIS_PRESSURES As Elegant.Ui.DropDown
    Friend WithEvents RDROP_DisplayResults As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu25 As Elegant.Ui.PopupMenu
    Friend WithEvents PopupMenu26 As Elegant.Ui.PopupMenu
    Friend WithEvents MNU_LegendOn As Elegant.Ui.Button
    Friend WithEvents MNU_LegendOff As Elegant.Ui.Button
    Friend WithEvents MNU_DIS_M_Lines As Elegant.Ui.Button
    Friend WithEvents MNU_DIS_M_Shade As Elegant.Ui.Button
    Friend WithEvents PopupMenu27 As Elegant.Ui.PopupMenu
    Friend WithEvents MNU_DIS_PRESS_Lines As Elegant.Ui.Button
    Friend WithEvents MNU_DIS_PRESS_LinesArrows As Elegant.Ui.Button
    Friend WithEvents MNU_DIS_PRESS_Fill_Arrows As Elegant.Ui.Button
    Friend WithEvents MNU_DIS_PRESS_Fill As Elegant.Ui.Button
    Friend WithEvents PopupMenu28 As Elegant.Ui.PopupMenu
    Friend WithEvents MNU_DIS_LeftRight As Elegant.Ui.Button
    Friend WithEvents MNU_DIS_Left As Elegant.Ui.Button
    Friend WithEvents MNU_DIS_Right As Elegant.Ui.Button
    Friend WithEvents MNU_DIS_Over As Elegant.Ui.Button
    Friend WithEvents ButtonGroup3 As Elegant.Ui.ButtonGroup
    Friend WithEvents ButtonGroup4 As Elegant.Ui.ButtonGroup
    Friend WithEvents ButtonGroupSeismAx As Elegant.Ui.ButtonGroup
    Friend WithEvents ButtonGroupSeismicAz As Elegant.Ui.ButtonGroup
    Friend WithEvents ButtonGroup5 As Elegant.Ui.ButtonGroup
    Friend WithEvents LabelConventionalSeismic As Elegant.Ui.Label
    Friend WithEvents LabelMeshDelta As Elegant.Ui.Label
    Friend WithEvents ButtonGroup6 As Elegant.Ui.ButtonGroup
    Friend WithEvents LabelCopyFileInWD As Elegant.Ui.Label
    Friend WithEvents ButtonGroup7 As Elegant.Ui.ButtonGroup
    Friend WithEvents LabelCalculateCosts As Elegant.Ui.Label
    Friend WithEvents ButtonGroup8 As Elegant.Ui.ButtonGroup
    Friend WithEvents LabelEstimateProjSch As Elegant.Ui.Label
    Friend WithEvents ButtonGroupWallEmb As Elegant.Ui.ButtonGroup
    Friend WithEvents LabelOptimizeWallEmb As Elegant.Ui.Label
End Class
End Namespace
