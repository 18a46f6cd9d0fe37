Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Friend WithEvents Separator29 As Elegant.Ui.Separator
    Friend WithEvents TOG_DisplayRatiosAsDiagrams As Elegant.Ui.ToggleButton
    Friend WithEvents RBTM_ALL_NTC_2008 As Elegant.Ui.Button
    Friend WithEvents Separator30 As Elegant.Ui.Separator
    Friend WithEvents Separator31 As Elegant.Ui.Separator
    Friend WithEvents RBTM_CONC_NTC2008 As Elegant.Ui.Button
    Friend WithEvents Separator32 As Elegant.Ui.Separator
    Public WithEvents autosaveTimer As Timer
    Friend WithEvents RBTM_EQ_PAR_Auto As Elegant.Ui.Button
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents BTN_CloseProgram As Elegant.Ui.Button
    Friend WithEvents RibbonGroup6 As Elegant.Ui.RibbonGroup
    Friend WithEvents BTN_WhatIsNew As Elegant.Ui.Button
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents recentDocumentControl As Elegant.Ui.RecentDocumentsControl
    Friend WithEvents BTN_EditMaxPassivePressureLimit As Elegant.Ui.Button
    Friend WithEvents Separator33 As Elegant.Ui.Separator
    Friend WithEvents BTN_DoNotPerformWallSTR As Elegant.Ui.ToggleButton
    Friend WithEvents Separator34 As Elegant.Ui.Separator
    Friend WithEvents BTN_HighSeismicCriteria As Elegant.Ui.ToggleButton
    Friend WithEvents RGROUP_PARATIE_FS As Elegant.Ui.RibbonGroup
    Friend WithEvents CHK_UseParatieConventionalFS As Elegant.Ui.CheckBox
    Friend WithEvents BTN_recentFiles As Elegant.Ui.DropDown
    Friend WithEvents RecentFilesPopup As Elegant.Ui.ApplicationMenuRightPanePopupMenu
    Friend WithEvents BTN_OpenHelpManual As Elegant.Ui.Button
    Friend WithEvents RibbonGroup14 As Elegant.Ui.RibbonGroup
    Friend WithEvents Button2 As Elegant.Ui.Button
    Friend WithEvents Button3 As Elegant.Ui.Button
    Friend WithEvents GROUP_Cracking As Elegant.Ui.RibbonGroup
    Friend WithEvents CHK_UseLongTerm As Elegant.Ui.CheckBox
    Friend WithEvents TXT_CrackLongTerm As Elegant.Ui.TextBox
    Friend WithEvents TXT_CrackShortTerm As Elegant.Ui.TextBox
    Friend WithEvents TimerCav As Timer
    Friend WithEvents Separator35 As Elegant.Ui.Separator
    Friend WithEvents TOG_OptimizeWedge As Elegant.Ui.ToggleButton
    Friend WithEvents Separator36 As Elegant.Ui.Separator
    Friend WithEvents TOG_KaC1 As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_KpC1 As Elegant.Ui.ToggleButton
    Friend WithEvents Separator37 As Elegant.Ui.Separator
    Friend WithEvents TOG_KaC2 As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_KpC2 As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_OpenDocsWeb As Elegant.Ui.Button
    Friend WithEvents BTN_VisitGeologismiki As Elegant.Ui.Button
    Friend WithEvents RibbonGroup15 As Elegant.Ui.RibbonGroup
    Friend WithEvents BTN_OpenExamplesClassic As Elegant.Ui.Button
    Friend WithEvents BTN_OpenExamplesNL As Elegant.Ui.Button
    Friend WithEvents ButtonGroup11 As Elegant.Ui.ButtonGroup
    Friend WithEvents CHK_IgnoreComments As Elegant.Ui.CheckBox
End Class
End Namespace
