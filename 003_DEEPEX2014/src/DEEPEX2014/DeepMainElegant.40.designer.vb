Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Friend WithEvents TOG_HDD_STR_INSTALL As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_HDD_STR_OPER As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_HDD_RES_AxialOper As Elegant.Ui.ToggleButton
    Friend WithEvents Separator188_A As Elegant.Ui.Separator
    Friend WithEvents TOG_HDD_RES_Pallow As Elegant.Ui.ToggleButton
    Friend WithEvents Separator188 As Elegant.Ui.Separator
    Friend WithEvents DRP_DRAW_3D_ELEMENTS As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu134 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_DRAW_3D_PINPILE As Elegant.Ui.ToggleButton
    Friend WithEvents Separator189BB As Elegant.Ui.Separator
    Friend WithEvents BTN_DELETE_ALL_BRACKETS As Elegant.Ui.Button
    Friend WithEvents BTN_BRACKETS_GEN_THIS_LEVEL As Elegant.Ui.Button
    Friend WithEvents BTN_BRACKETS_REGEN_ALL As Elegant.Ui.Button
    Friend WithEvents Separator1893 As Elegant.Ui.Separator
    Friend WithEvents BTN_SHOW_3D_SUMMARY As Elegant.Ui.Button
    Friend WithEvents Separator189CC As Elegant.Ui.Separator
    Friend WithEvents BTN_COLUMNS_QUICK_GEN As Elegant.Ui.Button
    Friend WithEvents Separator189 As Elegant.Ui.Separator
    Friend WithEvents TOG_GEN_DECK_BEAMS As Elegant.Ui.ToggleButton
    Friend WithEvents TimerGettingStarted As System.Windows.Forms.Timer
    Friend WithEvents DRP_SCODES_CALTRANS As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu135 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_SCODES_GEN_CALTRANS_12b As Elegant.Ui.Button
    Friend WithEvents BTN_SCODES_GEN_CALTRANS_12_MOD_B As Elegant.Ui.Button
    Friend WithEvents BTN_CALTRANS_2019_8TH As Elegant.Ui.Button
    Friend WithEvents BTN_CALTRANS_2019_8TH_ABUTMENTS As Elegant.Ui.Button
    Friend WithEvents Separator190 As Elegant.Ui.Separator
    Friend WithEvents TOG_UseAxialFSgeotechForOpt As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_FS_HYD_WalLEmbed As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_FS_ROT_ADVANCED As Elegant.Ui.Button
    Friend WithEvents BTN_INCL_PASS_FITTED_FROM_OTHER_DS As Elegant.Ui.Button
    Friend WithEvents TimerMutliThread As System.Windows.Forms.Timer
    Friend WithEvents PopupMenu136 As Elegant.Ui.PopupMenu
    Friend WithEvents DRP_CAP_PLAN_REACT As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu137 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_CAP_PILE_R_NotVisib As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_CAP_PILE_R_Total As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_CAP_PILE_R_XY As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_CAP_PILE_R_X As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_CAP_PILE_R_Y As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_CAP_PILE_R_LocalXY As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_ShowPileXDirection As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_CAP_PILE_R_Z As Elegant.Ui.ToggleButton
End Class
End Namespace
