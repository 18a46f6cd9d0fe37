Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Friend WithEvents SPLT_Settlements As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu55 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_PerformBatchTestingWithSave As Elegant.Ui.Button
    Friend WithEvents BTN_BatchForm As Elegant.Ui.Button
    Friend WithEvents TOG_Zoom1to1 As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_SLP_ANAL_BISHOP As Elegant.Ui.ToggleButton
    Friend WithEvents Separator67 As Elegant.Ui.Separator
    Friend WithEvents Separator68 As Elegant.Ui.Separator
    Friend WithEvents BTN_STRC_EUR_ALLOW As Elegant.Ui.Button
    Friend WithEvents BTN_SCODES_GEN_EUR_DA1 As Elegant.Ui.Button
    Friend WithEvents Separator69 As Elegant.Ui.Separator
    Friend WithEvents Separator70 As Elegant.Ui.Separator
    Friend WithEvents RibbonGroup_PileSettings As Elegant.Ui.RibbonGroup
    Friend WithEvents BTN_PileSettings As Elegant.Ui.Button
    Friend WithEvents Separator72 As Elegant.Ui.Separator
    Friend WithEvents LAB_SoilNailTestQskin As Elegant.Ui.Label
    Friend WithEvents ButtonGroupSlopeNailsQ As Elegant.Ui.ButtonGroup
    Friend WithEvents Panel10 As Elegant.Ui.Panel
    Friend WithEvents Group_UserGraphs As Elegant.Ui.RibbonGroup
    Friend WithEvents BTN_UserGraphs As Elegant.Ui.Button
    Friend WithEvents RBTM_STR_Standard_3 As Elegant.Ui.Button
    Friend WithEvents Separator73 As Elegant.Ui.Separator
    Friend WithEvents TOG_SLP_RadiiWallBottom As Elegant.Ui.Button
    Friend WithEvents RibbonGroup27 As Elegant.Ui.RibbonGroup
    Friend WithEvents DRP_Supports As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu56 As Elegant.Ui.PopupMenu
    Friend WithEvents Separator43 As Elegant.Ui.Separator
    Friend WithEvents RibbonGroup31 As Elegant.Ui.RibbonGroup
    Friend WithEvents DRP_Loads As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu57 As Elegant.Ui.PopupMenu

End Class
End Namespace
