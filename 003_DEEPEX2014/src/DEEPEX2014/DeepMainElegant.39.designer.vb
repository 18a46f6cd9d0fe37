Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Friend WithEvents BTN_ANCH3D_SetAngles As Elegant.Ui.Button
    Friend WithEvents BTN_ANCH3D_SetAngles_CurrentLevel As Elegant.Ui.Button
    Friend WithEvents Separator183AABB As Elegant.Ui.Separator
    Friend WithEvents BTN_ANCH3D_TO_ROCK_ALL As Elegant.Ui.Button
    Friend WithEvents Separator183f As Elegant.Ui.Separator
    Friend WithEvents BTN_DeleteAnchorsAboveWalls As Elegant.Ui.Button
    Friend WithEvents BTN_MoveTopAnchorRows As Elegant.Ui.Button
    Friend WithEvents Separator183NC As Elegant.Ui.Separator
    Friend WithEvents BTN_3D_NODES_MERGE_DELETE As Elegant.Ui.Button
    Friend WithEvents DRP_HK_CODES As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu124 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_HK_2020_GFM As Elegant.Ui.Button
    Friend WithEvents BTN_HK_2020_PFM As Elegant.Ui.Button
    Friend WithEvents Separator183PB As Elegant.Ui.Separator
    Friend WithEvents TOG_PILE_ABUT_MODE As Elegant.Ui.ToggleButton
    Friend WithEvents DRP_RES_WATER3D As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu125 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_RESFEM3_U_PressuresSteady As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_RESFEM3_U_NoRES As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_RESFEM3_U_Excess As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_RESFEM3_U_Waterflow As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_RESFEM3_U_FlowX As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_RESFEM3_FlowY As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_RESFEM3_U_TotalHead As Elegant.Ui.ToggleButton
    Friend WithEvents SPLT_GIF_GENERATOR As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu126 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_GIF_EXPORT As Elegant.Ui.Button
    Friend WithEvents BTN_GIF_ExportMultDS As Elegant.Ui.Button
    Friend WithEvents DRP_FEM3D_GIF As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu127 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_FEM3D_ExportGIF As Elegant.Ui.Button
    Friend WithEvents BTN_FEM3D_GIF_LAST_CLEAR As Elegant.Ui.Button
    Friend WithEvents DRP_FEM3D_soilcutsection As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu128 As Elegant.Ui.PopupMenu
    Friend WithEvents Separator183 As Elegant.Ui.Separator
    Friend WithEvents BTN_GEN_FEM3D_2D_SECTION As Elegant.Ui.Button
    Friend WithEvents TOG_FEM3D_Hide2Dsections As Elegant.Ui.ToggleButton
    Friend WithEvents Separator184 As Elegant.Ui.Separator
    Friend WithEvents BTN_FEM3D_LineViewItems As Elegant.Ui.Button
    Friend WithEvents TOG_FEM3D_LinesVisible As Elegant.Ui.ToggleButton
    Friend WithEvents Separator186 As Elegant.Ui.Separator
    Friend WithEvents TOG_FEM3D_DIS_EXTRUDE As Elegant.Ui.ToggleButton
    Friend WithEvents CNTM_R3D_Act_FromThisStage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CNTM_R3D_DeactUpToStage As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
