Imports Elegant.Ui

Imports DeepExLinkCsharp
Imports Triangle.Triangle

Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Friend WithEvents RBTM_WALL2_D_No As Elegant.Ui.Button
    Friend WithEvents RBTM_WALL2_D_PerCent As Elegant.Ui.Button
    Friend WithEvents RBTM_WALL2_D_Set As Elegant.Ui.Button
    Friend WithEvents PopupMenu19 As Elegant.Ui.PopupMenu
    Friend WithEvents RBTM_Change_Add As Elegant.Ui.Button
    Friend WithEvents RBTM_Change_EraseStageAll As Elegant.Ui.Button
    Friend WithEvents RBTM_Change_EraseAll As Elegant.Ui.Button
    Friend WithEvents PopupMenu20 As Elegant.Ui.PopupMenu
    Friend WithEvents RBTM_ALL_EC3_2007 As Elegant.Ui.Button
    Friend WithEvents RBTM_ALL_ASD9 As Elegant.Ui.Button
    Friend WithEvents RBTM_ALL_LRFD13th As Elegant.Ui.Button
    Friend WithEvents RBTM_ALL_Italian_UNI As Elegant.Ui.Button
    Friend WithEvents RBTM_ALL_BS_Steel As Elegant.Ui.Button
    Friend WithEvents RBTM_ALL_Other As Elegant.Ui.Button
    Friend WithEvents PopupMenu21 As Elegant.Ui.PopupMenu
    Friend WithEvents RBTM_CONC_E207 As Elegant.Ui.Button
    Friend WithEvents RBTM_CONC_ACI2008 As Elegant.Ui.Button
    Friend WithEvents RBTM_CONC_EC2_1993 As Elegant.Ui.Button
    Friend WithEvents RBTM_CONC_ACI2002 As Elegant.Ui.Button
    Friend WithEvents listMeasurementUnits As Elegant.Ui.ComboBox
    Friend WithEvents listLanguages As Elegant.Ui.ComboBox
    Friend WithEvents PopupMenu22 As Elegant.Ui.PopupMenu
    Friend WithEvents RBTM_Surface_Reset As Elegant.Ui.Button
    Friend WithEvents RBTM_Surface_LeftLevel As Elegant.Ui.Button
    Friend WithEvents RBTM_Surface_RightLevel As Elegant.Ui.Button
    Friend WithEvents RBTM_Surface_Table As Elegant.Ui.Button
    Friend WithEvents RBTM_Surface_LeftBench As Elegant.Ui.Button
    Friend WithEvents RBTM_Surface_LeftSlope As Elegant.Ui.Button
    Friend WithEvents RBTM_Surface_RightBench As Elegant.Ui.Button
    Friend WithEvents RBTM_Surface_RightSlope As Elegant.Ui.Button
    Friend WithEvents RBTM_ALLother_EC3_1993 As Elegant.Ui.Button
    Friend WithEvents RBTM_ALLother_LRFD2nd As Elegant.Ui.Button
    Friend WithEvents RBTM_ALLother_LRFD2000 As Elegant.Ui.Button
    Friend WithEvents RBTM_ALLother_AASHTO_ASD As Elegant.Ui.Button
    Friend WithEvents RBTM_ALLother_AASHTO_ULT00 As Elegant.Ui.Button
    Friend WithEvents Separator12 As Elegant.Ui.Separator
    Friend WithEvents CHK_UseWall As System.Windows.Forms.CheckedListBox
    Friend WithEvents PopupMenu23 As Elegant.Ui.PopupMenu
    Friend WithEvents RTB_Base As Elegant.Ui.Button
    Friend WithEvents RTB_AutoItalian As Elegant.Ui.Button
    Friend WithEvents RTB_AutoCanadian As Elegant.Ui.Button
    Friend WithEvents RTB_AutoToRock As Elegant.Ui.Button
End Class
End Namespace
