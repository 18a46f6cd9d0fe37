Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form
    Friend WithEvents BTN_Refresh3Dsupports As Elegant.Ui.Button
    Friend WithEvents TOG_ADD_3DANCHOR As Elegant.Ui.ToggleButton
    Friend WithEvents SPL_CodeOptions As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu62 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_BlackWhite3D As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_3DExplode As Elegant.Ui.Button
    Friend WithEvents BTN_StartSettings As Elegant.Ui.Button
    Friend WithEvents BTN_SCODES_GEN_CALTRANS_12 As Elegant.Ui.Button
    Friend WithEvents Button5 As Elegant.Ui.Button
    Friend WithEvents Separator8 As Elegant.Ui.Separator
    Friend WithEvents BTN_SCODES_GEN_CALTRANS_12_MOD As Elegant.Ui.Button
    Friend WithEvents Separator50 As Elegant.Ui.Separator
    Friend WithEvents Separator84 As Elegant.Ui.Separator
    Friend WithEvents Separator38 As Elegant.Ui.Separator
    Friend WithEvents RibbonDrop_DR_BelowSub As Elegant.Ui.DropDown
    Friend WithEvents DRP_BEAM_LEM As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu63 As Elegant.Ui.PopupMenu
    Friend WithEvents Separator85 As Elegant.Ui.Separator
    Friend WithEvents BTN_LEM_Blum As Elegant.Ui.Button
    Friend WithEvents BTN_LEM_FHWA As Elegant.Ui.Button
    Friend WithEvents BTN_LEM_SIMPLE_SPAN_NEG As Elegant.Ui.Button
    Friend WithEvents BTN_WALL_NEG_MOMENT As Elegant.Ui.Button
    Friend WithEvents RBTM_Drive_AdaptiveApparent As Elegant.Ui.Button
    Friend WithEvents RibbonGroup26 As Elegant.Ui.RibbonGroup
    Friend WithEvents Separator86 As Elegant.Ui.Separator
    Friend WithEvents Separator87 As Elegant.Ui.Separator
    Friend WithEvents BTN_IgnorePassiveOverDepth As Elegant.Ui.Button
    Friend WithEvents RBTN_Kp_USER As Elegant.Ui.Button
    Friend WithEvents BTN_Resist_PassiveSlope As Elegant.Ui.Button
    Friend WithEvents Separator89 As Elegant.Ui.Separator
    Friend WithEvents Separator88 As Elegant.Ui.Separator
    Friend WithEvents TOG_3D_SPLIT As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_3D_Refresh As Elegant.Ui.Button
    Friend WithEvents TOG_HideWallElementResults As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_ShowTiebackDims As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_ShearStrength As Elegant.Ui.ToggleButton
    Friend WithEvents Separator91 As Elegant.Ui.Separator
    Friend WithEvents Separator90 As Elegant.Ui.Separator
    Friend WithEvents BTN_LEM_CT_SHORING_MANUAL As Elegant.Ui.Button
    Friend WithEvents RBTM_DR_Below_UserSlopes As Elegant.Ui.Button
    Friend WithEvents Separator92 As Elegant.Ui.Separator
    Friend WithEvents BTN_DR_UserPressureBelowGrade_Edit As Elegant.Ui.Button
    Friend WithEvents Separator93 As Elegant.Ui.Separator
    Friend WithEvents Separator94 As Elegant.Ui.Separator
    Friend WithEvents BTN_CALTRANS_SETTINGS As Elegant.Ui.Button
    Friend WithEvents SPLT_TEST_ActiveWedges As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu64 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_ActiveSearch2 As Elegant.Ui.Button
    Friend WithEvents BTN_Test_AutoSearchPressures As Elegant.Ui.Button
    Friend WithEvents BTN_AutoThrustOptions As Elegant.Ui.Button
End Class
End Namespace
