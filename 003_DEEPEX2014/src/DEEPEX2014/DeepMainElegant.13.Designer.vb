Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Friend WithEvents TOG_CF_TAB_3 As Elegant.Ui.ToggleButton
    Friend WithEvents Separator57 As Elegant.Ui.Separator
    Friend WithEvents TOG_CustomResultAxisPos As Elegant.Ui.ToggleButton
    Friend WithEvents NUM_ResultAxesZ As Elegant.Ui.NumericUpDown
    Friend WithEvents Ribbon_Scracth As Elegant.Ui.RibbonGroup
    Friend WithEvents BTN_OpenScratch As Elegant.Ui.Button
    Friend WithEvents Separator58 As Elegant.Ui.Separator
    Friend WithEvents BTN_SCODES_GEN_XP94 As Elegant.Ui.Button
    Friend WithEvents Separator59 As Elegant.Ui.Separator
    Friend WithEvents BTN_SCODES_GEN_GR As Elegant.Ui.Button
    Friend WithEvents Separator60 As Elegant.Ui.Separator
    Friend WithEvents BTN_SCODES_GEN_DIN As Elegant.Ui.ToggleButton
    Friend WithEvents Separator61 As Elegant.Ui.Separator
    Friend WithEvents BTN_SCODES_GEN_AASHTO2010 As Elegant.Ui.Button
    Friend WithEvents Separator62 As Elegant.Ui.Separator
    Friend WithEvents BTN_STRC_US_AASHTO As Elegant.Ui.Button
    Friend WithEvents Separator_SlopeType As Elegant.Ui.Separator
    Friend WithEvents TOG_SLOPE_CHAR_0 As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_SLOPE_CHAR_1 As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_SLOPE_CHAR_2 As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_SLOPE_CHAR_3 As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_SLOPE_CHAR_4 As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_SLOPE_CHAR_5 As Elegant.Ui.ToggleButton
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents btnMoveUp As Elegant.Ui.Button
    Friend WithEvents btnMoveDown As Elegant.Ui.Button
    Friend WithEvents buttonAddBlankDS As Elegant.Ui.Button
    Friend WithEvents BTN_VisitPellavia As Elegant.Ui.Button
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents RibbonGroup24 As Elegant.Ui.RibbonGroup
    Friend WithEvents SPLT_Trench As Elegant.Ui.SplitButton
    Friend WithEvents BTN_AnalyzeTrench As Elegant.Ui.Button
    Friend WithEvents PopupMenu45 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_TrenchResults As Elegant.Ui.Button
    Friend WithEvents BTN_Trench_TableResults As Elegant.Ui.Button
    Friend WithEvents BTN_SaveAsVersion2011_1 As Elegant.Ui.Button
    Friend WithEvents RibbonTabPageMSE As Elegant.Ui.RibbonTabPage
    Friend WithEvents RibbonGroup25 As Elegant.Ui.RibbonGroup
    Friend WithEvents SplitButton1 As Elegant.Ui.SplitButton
    Friend WithEvents TOG_Draw_SoilReinforcement As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_DrawSoilReinforcementGroup As Elegant.Ui.ToggleButton
    Friend WithEvents btnDrawSoilNailFace As Elegant.Ui.ToggleButton
    Friend WithEvents PopupMenu47 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_SoilR_PositionOnSurface As Elegant.Ui.Button
End Class
End Namespace
