Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Friend WithEvents BTN_BOR_EXACT As Elegant.Ui.Button
    Friend WithEvents BTN_BOR_SIDE As Elegant.Ui.Button
    Friend WithEvents BTN_BOR_SIDE_TABLE As Elegant.Ui.Button
    Friend WithEvents BTN_GenHoloItems As Elegant.Ui.Button
    Friend WithEvents TOG_CNmethodStiffness As Elegant.Ui.ToggleButton
    Friend WithEvents Panel13 As Elegant.Ui.Panel
    Friend WithEvents Panel14 As Elegant.Ui.Panel
    Friend WithEvents Panel15 As Elegant.Ui.Panel
    Friend WithEvents Panel16 As Elegant.Ui.Panel
    Friend WithEvents Panel17 As Elegant.Ui.Panel
    Friend WithEvents RibbonContextualTabGroup1 As Elegant.Ui.RibbonContextualTabGroup
    Friend WithEvents RibbonGroupFEM As Elegant.Ui.RibbonGroup
    Friend WithEvents TOG_FEM_Uwater As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_FEM_WaterH As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_FEM_SVT As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_FEM_SVE As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_FEM_MESH As Elegant.Ui.ToggleButton
    Friend WithEvents RibbonTabPage3 As Elegant.Ui.RibbonTabPage
    Friend WithEvents RibbonTabPage4 As Elegant.Ui.RibbonTabPage
    Friend WithEvents RibbonTabPage8 As Elegant.Ui.RibbonTabPage
    Friend WithEvents TOG_FEM_ShE As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_FEM_SHEAR As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_FEM_DX As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_FEM_DZ As Elegant.Ui.ToggleButton
    Friend WithEvents SeparatorFEM As Elegant.Ui.Separator
    Friend WithEvents RBTM_Analysis_FEM As Elegant.Ui.Button
    Friend WithEvents RBTM_Analysis_FEM_LEM As Elegant.Ui.Button
    Friend WithEvents Separator107 As Elegant.Ui.Separator
    Friend WithEvents TOG_TOE_FS_UseTipResistance As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_OPT_SUPPORT_LOCATIONS As Elegant.Ui.Button
    Friend WithEvents RBTM_RES_D_DM72 As Elegant.Ui.Button
    Friend WithEvents RBTM_RES_D2_DM72 As Elegant.Ui.Button
    Friend WithEvents Separator108 As Elegant.Ui.Separator
    Friend WithEvents TOG_FS_TIP_WEDGE As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_FE_DEFORMED_MESH As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_FE_YIELD_POINTS As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_CheckUpdates As Elegant.Ui.Button
    Friend WithEvents RBTM_STR_Standard_1_CAN As Elegant.Ui.Button
    Friend WithEvents SeparatorDM As Elegant.Ui.Separator
    Friend WithEvents BTN_ImpactLoads As Elegant.Ui.Button
    Friend WithEvents BTN_ViewInHoloDeepEX As Elegant.Ui.Button
    Friend WithEvents BTN_GetHoloDeepEX As Elegant.Ui.Button
    Friend WithEvents TOG_3D_SECTIONS As Elegant.Ui.ToggleButton
    Friend WithEvents CNTM_Right_3D As ContextMenuStrip
    Friend WithEvents CNTM_R3D_ADD As ToolStripMenuItem
    Friend WithEvents CNTM_R3D_DELETE As ToolStripMenuItem
End Class
End Namespace
