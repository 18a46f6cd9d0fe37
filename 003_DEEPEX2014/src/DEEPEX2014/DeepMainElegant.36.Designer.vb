Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Friend WithEvents TOG_RESFEM_SOIL_SYY As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_RESFEM_SOIL_SZZ As Elegant.Ui.ToggleButton
    Friend WithEvents Separator169 As Elegant.Ui.Separator
    Friend WithEvents TOG_RESFEM_SOIL_txx As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_RESFEM_SOIL_TYY As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_RESFEM_SOIL_TYZ As Elegant.Ui.ToggleButton
    Friend WithEvents Separator170 As Elegant.Ui.Separator
    Friend WithEvents TOG_RESFEM_SOIL_DX As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_RESFEM_SOIL_DYY As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_RESFEM_SOIL_DZZ As Elegant.Ui.ToggleButton
    Friend WithEvents PopupMenu114 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_RESFEM3_SUP_NONE As Elegant.Ui.ToggleButton
    Friend WithEvents Separator171 As Elegant.Ui.Separator
    Friend WithEvents TOG_RESFEM3_SUP_AXIAL As Elegant.Ui.ToggleButton
    Friend WithEvents Separator173 As Elegant.Ui.Separator
    Friend WithEvents TOG_RESFEM3_SUP_Qy As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_RESFEM3_SUP_SHEAR_Qz As Elegant.Ui.ToggleButton
    Friend WithEvents Separator172 As Elegant.Ui.Separator
    Friend WithEvents TOG_RESFEM3_SUP_TORSION As Elegant.Ui.ToggleButton
    Friend WithEvents Separator174 As Elegant.Ui.Separator
    Friend WithEvents TOG_RESFEM3_SUP_Mxx As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_RESFEM3_SUP_Myy As Elegant.Ui.ToggleButton
    Friend WithEvents Separator175 As Elegant.Ui.Separator
    Friend WithEvents TOG_RESFEM3_SUP_Uxx As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_RESFEM3_SUP_DYY As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_RESFEM3_SUP_DZZ As Elegant.Ui.ToggleButton
    Friend WithEvents Separator176 As Elegant.Ui.Separator
    Friend WithEvents SPLT_FEM3D_HIDE As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu115 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_FEM3D_HIDE_SOIL As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_FEM3D_HIDE_WALLS As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_FEM3D_HideBuildings As Elegant.Ui.ToggleButton
    Friend WithEvents RibbonGroup33FEM3DSL As Elegant.Ui.RibbonGroup
    Friend WithEvents SPLT_3D_SURFACES As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu116 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_EDIT_GROUNDSURFACE As Elegant.Ui.Button
    Friend WithEvents BTN_SURFACE_EXC_EDIT As Elegant.Ui.Button
    Friend WithEvents BTN_FEM3D_WATER As Elegant.Ui.Button
    Friend WithEvents SPLT_3D_SOIL As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu117 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_FEM3D_SOIL_STRATA_EDIT As Elegant.Ui.Button
    Friend WithEvents Separator181 As Elegant.Ui.Separator
    Friend WithEvents TOG_RESFEM3_SUP_rx As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_RESFEM3_SUP_ry As Elegant.Ui.ToggleButton
End Class
End Namespace
