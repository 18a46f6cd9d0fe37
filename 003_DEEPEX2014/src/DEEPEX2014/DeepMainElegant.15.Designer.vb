Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnAddWallSurcharge2 As Elegant.Ui.ToggleButton
    Friend WithEvents btnAddWallLineLoad2 As Elegant.Ui.ToggleButton
    Friend WithEvents Separator75 As Elegant.Ui.Separator
    Friend WithEvents btnDrawMoment2 As Elegant.Ui.ToggleButton
    Friend WithEvents btnAddPrescribed2 As Elegant.Ui.ToggleButton
    Friend WithEvents Separator77 As Elegant.Ui.Separator
    Friend WithEvents btnAddBuilding2 As Elegant.Ui.ToggleButton
    Friend WithEvents btnDrawFooting2 As Elegant.Ui.ToggleButton
    Friend WithEvents btnAdd3Dsurcharge As Elegant.Ui.ToggleButton
    Friend WithEvents Panel2 As Elegant.Ui.Panel
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents TabGeneral As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents GRB_LowerViewDraw As System.Windows.Forms.GroupBox
    Friend WithEvents TAB_TREEVIEW As System.Windows.Forms.TabPage
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents Tool_select2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tool_Erase2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tool_Split2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tool_Excavate2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tool_Backfill2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButtonGroup9 As Elegant.Ui.ButtonGroup
    Friend WithEvents CNTM_WallOptions As Elegant.Ui.ContextMenu
    Friend WithEvents btn_Draw_Wall_Element_Left As Elegant.Ui.Button
    Friend WithEvents btn_Draw_Wall_Element_Right As Elegant.Ui.Button
    Friend WithEvents GRB_Locale As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_EstimateCost As Elegant.Ui.Button
    Friend WithEvents RBTN_EditBoring2 As Elegant.Ui.SplitButton
    Friend WithEvents SeparatorCPT As Elegant.Ui.Separator
    Friend WithEvents SeparatorLoadAdvanced As Elegant.Ui.Separator
    Friend WithEvents RBTN_ElasticLoadOoptions2 As Elegant.Ui.Button
    Friend WithEvents editEditWall1 As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu58 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_AddLeftWallBeam As Elegant.Ui.ToggleButton
    Friend WithEvents btnEditWall2B As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu59 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_AddRightWallbeam As Elegant.Ui.ToggleButton
    Friend WithEvents Separator1 As Elegant.Ui.Separator
    Friend WithEvents BTN_EditLoadCombs As Elegant.Ui.Button
    Friend WithEvents BTN_LoadCombAssign As Elegant.Ui.Button
    Friend WithEvents RibbonDrop_WaterMode As Elegant.Ui.SplitButton
    Friend WithEvents Separator76 As Elegant.Ui.Separator
    Friend WithEvents Separator78 As Elegant.Ui.Separator
    Friend WithEvents RDROP_AutoTB As Elegant.Ui.DropDown
    Friend WithEvents RibbonDrop_SCODE As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu5 As Elegant.Ui.PopupMenu
    Friend WithEvents RBTM_SCODE_None As Elegant.Ui.Button
    Friend WithEvents Separator9 As Elegant.Ui.Separator
    Friend WithEvents BTN_SelectSoilCode As Elegant.Ui.Button
    Friend WithEvents Separator20 As Elegant.Ui.Separator
    Friend WithEvents RBTM_SCODE_EUR1 As Elegant.Ui.Button
    Friend WithEvents RBTM_SCODE_EUR2 As Elegant.Ui.Button
    Friend WithEvents Separator10 As Elegant.Ui.Separator
End Class
End Namespace
