Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Friend WithEvents BTN_Move3Dlevel As Elegant.Ui.Button
    Friend WithEvents Separator119 As Elegant.Ui.Separator
    Friend WithEvents BTN_3D_RENAME_STRUTS_WALERS As Elegant.Ui.Button
    Friend WithEvents Separator120 As Elegant.Ui.Separator
    Friend WithEvents BTN_3D_ActivatePreviousStage As Elegant.Ui.Button
    Friend WithEvents BTN_3D_DeactivatePreviousStage As Elegant.Ui.Button
    Friend WithEvents Separator121 As Elegant.Ui.Separator
    Friend WithEvents BTN_3D_ActivateNextStage As Elegant.Ui.Button
    Friend WithEvents BTN_3D_DeactNextStage As Elegant.Ui.Button
    Friend WithEvents Separator122 As Elegant.Ui.Separator
    Friend WithEvents Separator123 As Elegant.Ui.Separator
    Friend WithEvents BTN_3D_DeactivateCurrentStage As Elegant.Ui.Button
    Friend WithEvents BTN_3D_ActivateCurrentStage As Elegant.Ui.Button
    Friend WithEvents Separator3DaddDel As Elegant.Ui.Separator
    Friend WithEvents BTN_3D_AddNewSupportLevel As Elegant.Ui.Button
    Friend WithEvents RBTM_Drive_TwoStepUser As Elegant.Ui.Button
    Friend WithEvents RBTM_Drive_NYC_DEP As Elegant.Ui.Button
    Friend WithEvents BTN_BelowExcNYCDEP As Elegant.Ui.Button
    Friend WithEvents BTN_TimberStrutSections As Elegant.Ui.Button
    Friend WithEvents BTN_TimberWaleSections As Elegant.Ui.Button
    Friend WithEvents Separator124 As Elegant.Ui.Separator
    Friend WithEvents TOG_Wall1_General As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_Wall1_Temporary As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_Wall1_Permanent As Elegant.Ui.ToggleButton
    Friend WithEvents Separator125 As Elegant.Ui.Separator
    Friend WithEvents TOG_Wall2_General As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_Wall2_Temporary As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_Wall2_Permanent As Elegant.Ui.ToggleButton
    Friend WithEvents Separator126 As Elegant.Ui.Separator
    Friend WithEvents BTN_Duration As Elegant.Ui.Button
    Friend WithEvents TOG_PartialConsolidation As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_DrawTiedown As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_DrawPinColumn As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_DrawSlabElem As Elegant.Ui.ToggleButton
    Friend WithEvents ToggleButton1 As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_DrawPileElem As Elegant.Ui.ToggleButton
    Friend WithEvents RTB_AutoITA_EQ As Elegant.Ui.Button
    Friend WithEvents TOG_CANT_CALTRANS As Elegant.Ui.ToggleButton
    Friend WithEvents Separator127 As Elegant.Ui.Separator
    Friend WithEvents TOG_DrawWallSegment3D As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_DrawWaler3DonWallSeg As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_AdvancedSoilEstimation As Elegant.Ui.Button
    Friend WithEvents BTN_ViewStatSoil As Elegant.Ui.Button
    Friend WithEvents SPLT_CPT As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu72 As Elegant.Ui.PopupMenu

End Class
End Namespace
