' Declares one part of the main form's set of Elegant.Ui ribbon controls: toggle buttons, buttons,
' separators, split buttons, drop-downs and popup menus. The controls cover FEM result display,
' EC7 2023 code choices, HDD calculations and results, and AI options. Each is a Friend WithEvents
' field, so any code in the assembly can reach it, and methods of this partial class can attach to
' its events through Handles clauses.
Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Because the field is WithEvents, assigning a new control to it moves any Handles-bound
    ''' handlers from the old control to the new one, and assigning Nothing detaches them.
    ''' </summary>
    Friend WithEvents TOG_RESFEM_SOIL_DTOTAL As Elegant.Ui.ToggleButton
    Friend WithEvents Separator185 As Elegant.Ui.Separator
    Friend WithEvents TOG_RESFEM3D_SOIL_FAILRAT As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_RESFEM3D_SOIL_LOADANGLE As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_RESFEM3_SHELL_COMB_S As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_RESFEM3_SHELL_uxy As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_FEMprin_FAILRAT As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_FEMprin_LoadAngle As Elegant.Ui.ToggleButton
    Friend WithEvents Separator187 As Elegant.Ui.Separator
    ''' <summary>
    ''' The split button, popup menu and three CC buttons are only declared here; none of the code
    ''' here links them.
    ''' </summary>
    Friend WithEvents SPLT_EC7_2023 As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu129 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_SCODES_EC7_23_CC1 As Elegant.Ui.Button
    Friend WithEvents BTN_SCODES_EC7_23_CC2 As Elegant.Ui.Button
    Friend WithEvents BTN_SCODES_EC7_23_CC3 As Elegant.Ui.Button
    Friend WithEvents BTN_HEELBLOCKS As Elegant.Ui.Button
    Friend WithEvents TOG_FEM3D_HIDE_SOILZONES As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_DRAW_Utility2D As Elegant.Ui.ToggleButton
    Friend WithEvents DRP_HYDFRAC_RES As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu130 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_HDD_RES_Pmax As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_HDD_RES_Ufluid As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_HDD_Calc3D As Elegant.Ui.Button
    Friend WithEvents Separator1888 As Elegant.Ui.Separator
    Friend WithEvents BTN_HDD_CALCULATE_3D As Elegant.Ui.Button
    Friend WithEvents SPLT_HDD_2D As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu131 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_HDD_OPTS_2D As Elegant.Ui.Button
    Friend WithEvents BTN_HDD_CALC_2D As Elegant.Ui.Button
    Friend WithEvents TOG_HDD_RES_PullThrust As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_UtilitySections As Elegant.Ui.Button
    Friend WithEvents TOG_RES_HDD_StressCheck As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_RES_HDD_Settlement As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_RES_HDD_Pmin As Elegant.Ui.ToggleButton
    ''' <summary>
    ''' Despite its BTN_ prefix, this field is typed as a RibbonTabPage, so code using it gets
    ''' tab-page members, not Button members.
    ''' </summary>
    Friend WithEvents BTN_SOE_AI_OPTS As Elegant.Ui.RibbonTabPage
    Friend WithEvents RibbonGroup34_AI_OPTS As Elegant.Ui.RibbonGroup
    Friend WithEvents SPLIT_AI_EXC As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu132 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_AI_SOE_CALC As Elegant.Ui.Button
    Friend WithEvents BTN_AI_SOE_OPTS As Elegant.Ui.Button
    Friend WithEvents DRP_HDD_STRESS_CHECKS As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu133 As Elegant.Ui.PopupMenu
    ''' <summary>
    ''' These two toggles are separate fields, and no code here links their checked states.
    ''' </summary>
    Friend WithEvents TOG_HDD_STR_NONE As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_HDD_STR_MAX As Elegant.Ui.ToggleButton
End Class
End Namespace
