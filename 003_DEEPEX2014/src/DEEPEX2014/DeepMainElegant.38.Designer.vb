Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Friend WithEvents TOG_FEM3D_FLOW As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_FEM3D_HideWaterSurfaces As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_FEM3D_HIDE_ANCHORS3D As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_FEM3D_HIDE_SLABS3D As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_SCODES_AASHTO9TH_SEPARATEWIND As Elegant.Ui.Button
    Friend WithEvents TOG_TUNNELRES_SMOOTH As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_FEM3D_ADD_STAGE As Elegant.Ui.Button
    Friend WithEvents BTN_FEM3D_DELETESTAGE As Elegant.Ui.Button
    Friend WithEvents BTN_FEM3D_InsertStage As Elegant.Ui.Button
    Friend WithEvents TOG_LimitCantileverShear As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_LimitCantileverShear As Elegant.Ui.Button
    Friend WithEvents RibbonGroup34UNDO As Elegant.Ui.RibbonGroup
    Friend WithEvents CHK_UNDO_DISABLE As Elegant.Ui.CheckBox
    Friend WithEvents BTN_FEM3D_SUMMARY As Elegant.Ui.Button
    Friend WithEvents BTN_FEM_STAGEALL As Elegant.Ui.Button
    Friend WithEvents BTN_3D_WIZ_CATERPILLAR_SOE2 As Elegant.Ui.Button
    Friend WithEvents TOG_SELECT_SLAB3D_TIEDOWNS As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_ADD_TIEDOWNS_SLAB3D As Elegant.Ui.Button
    Friend WithEvents BTN_ADD_PILES_GROUP_SLAB3D As Elegant.Ui.Button
    Friend WithEvents TOG_FEMadjustWalers As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_REFRESH_FEM3D As Elegant.Ui.Button
    Friend WithEvents DRP_3D_SURCHARGE As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu122 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_3D_ADD_WALL_PERIMETER_SURCHARGES As Elegant.Ui.Button
    Friend WithEvents TOG_FEM3D_HIDE_LOADS As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_FEM3D_HIDE_FOUNDATIONS As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_FEM3D_HIDE_TUNNELS As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_FEM3D_HIDE_BOLTS As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_FEM3D_VIEWMAXSCALES As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_DRAW_STRUT_SPLAY As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_REMOVE_DUPLICATE_STR As Elegant.Ui.Button
    Friend WithEvents BTN_REGEN_WALLPERIMETER_ELEV As Elegant.Ui.Button
    Friend WithEvents BTN_Anchors3DIntersect As Elegant.Ui.Button
    Friend WithEvents Separator183cc As Elegant.Ui.Separator
    Friend WithEvents BTN_Anchor3DIntersectionRep As Elegant.Ui.Button
    Friend WithEvents TOG_ANCHOR3D_SHOW_INTERSECTED As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_ShowIntersectionCones As Elegant.Ui.ToggleButton
    Friend WithEvents DRP_Anchor3D_QUICK As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu123 As Elegant.Ui.PopupMenu
    Friend WithEvents Separator183AAA As Elegant.Ui.Separator
End Class
End Namespace
