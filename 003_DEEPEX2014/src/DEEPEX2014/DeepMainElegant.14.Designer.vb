Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Friend WithEvents BTN_SoilR_EraseAll As Elegant.Ui.Button
    Friend WithEvents RibbonGroupMSE As Elegant.Ui.RibbonGroup
    Friend WithEvents Tog_AddMSE As Elegant.Ui.ToggleButton
    Friend WithEvents SPLT_MSE_Options As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu48 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_EraseMSEwalls As Elegant.Ui.Button
    Friend WithEvents BTN_Tutorials As Elegant.Ui.Button
    Friend WithEvents GRB_BatchOptions As Elegant.Ui.RibbonGroup
    Friend WithEvents BTN_PerformBatchTesting As Elegant.Ui.Button
    Friend WithEvents BTN_CompareBatchFiles As Elegant.Ui.Button
    Friend WithEvents Separator63 As Elegant.Ui.Separator
    Friend WithEvents Separator64 As Elegant.Ui.Separator
    Friend WithEvents btnToolExcavate2 As Elegant.Ui.ToggleButton
    Friend WithEvents btnToolBackfill2 As Elegant.Ui.ToggleButton
    Friend WithEvents Separator45 As Elegant.Ui.Separator
    Friend WithEvents DRP_ThrustMode As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu49 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_ThrustAuto As Elegant.Ui.Button
    Friend WithEvents BTN_Thrust_Man0 As Elegant.Ui.Button
    Friend WithEvents BTN_Thrust_Man1 As Elegant.Ui.Button
    Friend WithEvents PopupMenu50 As Elegant.Ui.PopupMenu
    Friend WithEvents btnMaterialConcrete As Elegant.Ui.Button
    Friend WithEvents btnReinforcementSteel As Elegant.Ui.Button
    Friend WithEvents btnSteel As Elegant.Ui.Button
    Friend WithEvents Separator65 As Elegant.Ui.Separator
    Friend WithEvents btnMaterialUser As Elegant.Ui.Button
    Friend WithEvents btnMaterialTimber As Elegant.Ui.Button
    Friend WithEvents DRP_ProblemType As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu51 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_ProblemType_Auto As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_ProblemType_0 As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_ProblemType_1 As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_ProblemType_3 As Elegant.Ui.ToggleButton
    Friend WithEvents Separator66 As Elegant.Ui.Separator
    Friend WithEvents BTN_LinkDS As Elegant.Ui.Button
    Friend WithEvents TOG_ProblemType_2 As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_STR_MatChange2 As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu52 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_Edit_STRmatChanges As Elegant.Ui.Button
    Friend WithEvents BTN_STRmatChange_Erase As Elegant.Ui.Button
    Friend WithEvents BTN_STRmatChange_EraseAll As Elegant.Ui.Button
    Friend WithEvents SPLT_ToeFS As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu53 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_ToeFS_passive As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_ToeFS_Rotation As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_ToeFS_Length As Elegant.Ui.ToggleButton
    Friend WithEvents SPLT_Basal As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu54 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_BasalFS As Elegant.Ui.ToggleButton

End Class
End Namespace
