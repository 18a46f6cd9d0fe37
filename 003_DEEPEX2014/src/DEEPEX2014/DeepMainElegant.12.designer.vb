Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Friend WithEvents BTN_RepositionNails As Elegant.Ui.Button
    Friend WithEvents btnAddNail As Elegant.Ui.ToggleButton
    Friend WithEvents btnAddNailGroup As Elegant.Ui.ToggleButton
    Friend WithEvents Separator48 As Elegant.Ui.Separator
    Friend WithEvents BTN_NailsActivate As Elegant.Ui.Button
    Friend WithEvents BTN_NailsDeactivate As Elegant.Ui.Button
    Friend WithEvents Separator49 As Elegant.Ui.Separator
    Friend WithEvents BTN_NailsErase As Elegant.Ui.Button
    Friend WithEvents RibbonGroup22 As Elegant.Ui.RibbonGroup
    Friend WithEvents BTN_ImportDXF As Elegant.Ui.SplitButton
    Friend WithEvents BTN_CPT As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu40 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_ImportGeologismiki As Elegant.Ui.Button
    Friend WithEvents BTN_ExtractCPTtoBorings As Elegant.Ui.Button
    Friend WithEvents Button4 As Elegant.Ui.Button
    Friend WithEvents RibbonGroup23 As Elegant.Ui.RibbonGroup
    Friend WithEvents DropSave As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu41 As Elegant.Ui.PopupMenu
    Friend WithEvents DropOpen As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu42 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_Save2 As Elegant.Ui.Button
    Friend WithEvents BTN_Open2 As Elegant.Ui.Button
    Friend WithEvents SPL_AdvancedNLoptions As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu43 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_AdjustKoWithFR As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_UseActualKaKPinParatie As Elegant.Ui.ToggleButton
    Friend WithEvents Separator51 As Elegant.Ui.Separator
    Friend WithEvents TOG_AllowSlaveTension As Elegant.Ui.ToggleButton
    Friend WithEvents Ribbon_SlopeCalculate As Elegant.Ui.RibbonGroup
    Friend WithEvents BTN_SlopeCalculate As Elegant.Ui.Button
    Friend WithEvents Separator52 As Elegant.Ui.Separator
    Friend WithEvents btnWater As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu44 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_DrawGWT As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_DrawPorePressureLine As Elegant.Ui.ToggleButton
    Friend WithEvents Separator53 As Elegant.Ui.Separator
    Friend WithEvents RBTN_Water_DefineUserPress As Elegant.Ui.Button
    Friend WithEvents Separator54 As Elegant.Ui.Separator
    Friend WithEvents TOG_UseWaterLiner As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_IntegrityCheck As Elegant.Ui.Button
    Friend WithEvents Separator55 As Elegant.Ui.Separator
    Friend WithEvents TOG_FR_OnClays1 As Elegant.Ui.ToggleButton
    Friend WithEvents Separator56 As Elegant.Ui.Separator
    Friend WithEvents TOG_FR_OnClays2 As Elegant.Ui.ToggleButton
    Friend WithEvents DROP_CF_Table As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu4 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_CF_TAB_0 As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_CF_TAB_1 As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_CF_TAB_2 As Elegant.Ui.ToggleButton

End Class
End Namespace
