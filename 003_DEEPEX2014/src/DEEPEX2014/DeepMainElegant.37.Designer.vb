Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Friend WithEvents TOG_RESFEM3_SUP_rz As Elegant.Ui.ToggleButton
    Friend WithEvents PopupMenu118 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_RESFEM3_SHELL_NONE As Elegant.Ui.ToggleButton
    Friend WithEvents Separator177 As Elegant.Ui.Separator
    Friend WithEvents TOG_RESFEM3_SHELL_s11 As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_RESFEM3_SHELL_s22 As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_RESFEM3_SHELL_s12 As Elegant.Ui.ToggleButton
    Friend WithEvents Separator178 As Elegant.Ui.Separator
    Friend WithEvents TOG_RESFEM3_SHELL_m11 As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_RESFEM3_SHELL_m22 As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_RESFEM3_SHELL_m12 As Elegant.Ui.ToggleButton
    Friend WithEvents Separator179 As Elegant.Ui.Separator
    Friend WithEvents TOG_RESFEM3_SHELL_q1 As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_RESFEM3_SHELL_q2 As Elegant.Ui.ToggleButton
    Friend WithEvents Separator180 As Elegant.Ui.Separator
    Friend WithEvents TOG_RESFEM3_SHELL_ux As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_RESFEM3_SHELL_uy As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_RESFEM3_SHELL_uz As Elegant.Ui.ToggleButton
    Friend WithEvents Separator182 As Elegant.Ui.Separator
    Friend WithEvents TOG_RESFEM3_SHELL_rx As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_RESFEM3_SHELL_ry As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_RESFEM3_SHELL_rz As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_FEM3D_HIDE_walers As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_FEM3D_HIDE_struts As Elegant.Ui.ToggleButton
    Friend WithEvents RibbonGroup33 As Elegant.Ui.RibbonGroup
    Friend WithEvents BTN_FEM3D_GEN_MESH As Elegant.Ui.Button
    Friend WithEvents SPLT_FEM3D_CALC As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu119 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_FEM3D_CALC As Elegant.Ui.Button
    Friend WithEvents BTN_FEM3D_CALC_FROM_LAST As Elegant.Ui.Button
    Friend WithEvents TOG_FEM3D_SHOW_DEFORMED As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_LAGGING_ARCHING As Elegant.Ui.Button
    Friend WithEvents DRP_FEM3D_Undrained As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu120 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_FEM3U_DesignSection As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_FEM3U_Drained As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_FEM3U_UNDRAINED As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_FEM3U_DEFAULT As Elegant.Ui.ToggleButton
    Friend WithEvents SPLT_FEM3D_WAT As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu121 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_FEM3D_HYD As Elegant.Ui.ToggleButton
End Class
End Namespace
