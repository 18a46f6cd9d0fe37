Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Friend WithEvents CNTM_R3D_ACT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CNTM_R3D_DEACT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Separator109 As Elegant.Ui.Separator
    Friend WithEvents TOG_EQ_ActiveCFS As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_SLP_USERAUTOSTART As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_SLP_DRAW_USERAUTOSTART As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_EQ_MO_TO_ROCK As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_MinDrivingPressures As Elegant.Ui.Button
    Friend WithEvents DRP_3D_DRAW As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu69 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_DRAW_3D_WALESTRUTCONFIG As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_DRAW_3D_PERIMETER As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_3D_SNAP As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_Calc3D_Settings As Elegant.Ui.Button
    Friend WithEvents BTN_Drive_WMATA As Elegant.Ui.Button
    Friend WithEvents Separator110 As Elegant.Ui.Separator
    Friend WithEvents BTN_LEM_WMATA As Elegant.Ui.Button
    Friend WithEvents MNU_UseRightWall As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu70 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_ADD_WALLRIGHT As Elegant.Ui.Button
    Friend WithEvents BTN_DELETE_WALL_RIGHT As Elegant.Ui.Button
    Friend WithEvents Panel20 As Elegant.Ui.Panel
    Friend WithEvents CBX_PileAnalysisProfile As Elegant.Ui.ComboBox
    Friend WithEvents BTN_EditPileAnalysisProfile As Elegant.Ui.Button
    Friend WithEvents Separator111 As Elegant.Ui.Separator
    Friend WithEvents BTN_ResetSurface3D_Anchors As Elegant.Ui.Button
    Friend WithEvents Separator112 As Elegant.Ui.Separator
    Friend WithEvents BTN_FEM_OPT As Elegant.Ui.Button
    Friend WithEvents Separator113 As Elegant.Ui.Separator
    Friend WithEvents TOG_FS_ROT_NETMETHOD As Elegant.Ui.ToggleButton
    Friend WithEvents Separator114 As Elegant.Ui.Separator
    Friend WithEvents Separator115 As Elegant.Ui.Separator
    Friend WithEvents BTN_PassiveSofteningOpt As Elegant.Ui.Button
    Friend WithEvents TOG_ADD_TRAIN_LOAD As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_FEM_Uexcess As Elegant.Ui.ToggleButton
    Friend WithEvents Separator116 As Elegant.Ui.Separator
    Friend WithEvents BTN_EditBearingPlates As Elegant.Ui.Button
    Public WithEvents TimerVoice As System.Windows.Forms.Timer
    Friend WithEvents BTN_SteppedWalls_Opt As Elegant.Ui.Button
    Friend WithEvents Separator117 As Elegant.Ui.Separator
    Friend WithEvents BTN_RollerLoads As Elegant.Ui.Button
    Friend WithEvents BTN_FEM_STAGE_OPTIONS As Elegant.Ui.Button
    Friend WithEvents DRP_Opt3D As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu71 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_OptSTRUTS3D_Exist As Elegant.Ui.Button
    Friend WithEvents Separator118 As Elegant.Ui.Separator
End Class
End Namespace
