Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Friend WithEvents TOG_Slope_PickCenter As Elegant.Ui.ToggleButton
    Friend WithEvents PopupMenu33 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_SLP_ANAL_MP As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_SLP_ANAL_SPENCER As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_StoreIntermediateSurfaces As Elegant.Ui.ToggleButton
    Friend WithEvents Separator41 As Elegant.Ui.Separator
    Friend WithEvents PopupMenu34 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_SLP_CENTER_RECT As Elegant.Ui.Button
    Friend WithEvents PopupMenu35 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_SLP_SUR_CIRCULAR As Elegant.Ui.Button
    Friend WithEvents BTN_SLP_SUR_CIRC_ACTW As Elegant.Ui.Button
    Friend WithEvents BTN_SLP_SUR_CIRC_PASW As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_SLP_SUR_CIRC_ACTPASW As Elegant.Ui.Button
    Friend WithEvents Button6 As Elegant.Ui.Button
    Friend WithEvents BTN_SLP_SUR_USER As Elegant.Ui.Button
    Friend WithEvents BTN_SLP_CENTER_PT As Elegant.Ui.Button
    Friend WithEvents Separator44 As Elegant.Ui.Separator
    Friend WithEvents BTN_SLP_CENTER_RECT_REL As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_SLP_CENTER_PT_REL As Elegant.Ui.Button
    Friend WithEvents PopupMenu36 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_SLP_RAD_SINGLE As Elegant.Ui.Button
    Friend WithEvents BTN_SLP_RAD_2P As Elegant.Ui.Button
    Friend WithEvents BTN_SLP_RAD_2VAL As Elegant.Ui.Button
    Friend WithEvents Ribbon_SLP_Draw As Elegant.Ui.RibbonGroup
    Friend WithEvents BTN_SLP_SUR_BLOCK As Elegant.Ui.Button
    Friend WithEvents RibbonGroup20 As Elegant.Ui.RibbonGroup
    Friend WithEvents Ribbon_SlopeCode As Elegant.Ui.RibbonGroup
    Friend WithEvents Panel11 As Elegant.Ui.Panel
    Friend WithEvents LAB_SlopeCode As Elegant.Ui.Label
    Friend WithEvents ButtonGroup12 As Elegant.Ui.ButtonGroup
    Friend WithEvents CHK_UseSlopeCode As Elegant.Ui.CheckBox
    Friend WithEvents Label12 As Elegant.Ui.Label
    Friend WithEvents Separator7 As Elegant.Ui.Separator
    Friend WithEvents BTN_SelectSlopeCode As Elegant.Ui.Button
    Friend WithEvents PopupMenu29 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_SCODES_GEN_EUR07 As Elegant.Ui.Button
    Friend WithEvents Separator22 As Elegant.Ui.Separator
    Friend WithEvents BTN_SCODES_GEN_DM08 As Elegant.Ui.Button
    Friend WithEvents RibbonGroup21 As Elegant.Ui.RibbonGroup
    Friend WithEvents PopupMenu39 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_NailsIncludeShear As Elegant.Ui.Button
    Friend WithEvents BTN_NailsIgnoreShear As Elegant.Ui.Button
    Friend WithEvents Separator46 As Elegant.Ui.Separator
    Friend WithEvents BTN_SoilNails_External As Elegant.Ui.Button
    Friend WithEvents BTN_SoilNails_Internal As Elegant.Ui.Button
    Friend WithEvents BTN_TableSoilNails As Elegant.Ui.SplitButton
    Friend WithEvents Separator47 As Elegant.Ui.Separator
End Class
End Namespace
