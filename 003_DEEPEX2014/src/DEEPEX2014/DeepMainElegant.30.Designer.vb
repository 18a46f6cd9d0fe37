Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Friend WithEvents Separator139CC As Elegant.Ui.Separator
    Friend WithEvents TOG_SHOW_3DCOST As Elegant.Ui.ToggleButton
    Friend WithEvents SPLT_CALC_3D As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu91 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_CALC_3DFRAME As Elegant.Ui.Button
    Friend WithEvents BTN_Calc3D_CostONLY As Elegant.Ui.Button
    Friend WithEvents BTN_ExamineSTRwithinDIST As Elegant.Ui.Button
    Friend WithEvents SPLT_Wizard2D As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu92 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_SOE_Wizard As Elegant.Ui.Button
    Friend WithEvents BTN_BasementWiz As Elegant.Ui.Button
    Friend WithEvents BTN_StationWizFull As Elegant.Ui.Button
    Friend WithEvents Separator139SLB As Elegant.Ui.Separator
    Friend WithEvents BTN_3D_GEN_SLABS_AT_WALLPER As Elegant.Ui.Button
    Friend WithEvents BTN_3D_GenAllSlabs As Elegant.Ui.Button
    Friend WithEvents BTN_GenBasementWalls As Elegant.Ui.Button
    Friend WithEvents BTN_Gen_BasementWallsALL As Elegant.Ui.Button
    Friend WithEvents TOG_HIDE_EXTRUDED_STRUCTURES As Elegant.Ui.ToggleButton
    Friend WithEvents DRP_FEM_q As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu93 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_FEMQ_qx As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_FEMQ_qy As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_FEMQ_absq As Elegant.Ui.ToggleButton
    Friend WithEvents RBTN_Results_CPHI As Elegant.Ui.ToggleButton
    Friend WithEvents DRP_FEM_sprin As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu94 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_FEMprin_s1 As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_FEMprin_s2 As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_FEMprin_s3 As Elegant.Ui.ToggleButton
    Friend WithEvents RBTM_Water_UnconfinedFlow As Elegant.Ui.Button
    Friend WithEvents DRP_FE_SHOW As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu95 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_DRAW_FE_ShowEle As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_DRAW_FE_ShowNodes As Elegant.Ui.ToggleButton
    Friend WithEvents Separator139BCC As Elegant.Ui.Separator
    Friend WithEvents TOG_RT_BC_IncludeMsoilRESX As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_FEM_normu As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_SuProfileList As Elegant.Ui.Button
    Friend WithEvents BTN_SuProfileAssign As Elegant.Ui.Button
    Friend WithEvents BTN_STRC_IS800_2007 As Elegant.Ui.Button
    Friend WithEvents Separator139 As Elegant.Ui.Separator
    Friend WithEvents TOG_UTL_CONTOURS_axialStrain As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_UTL_CONTOURS_ShearStrainV As Elegant.Ui.ToggleButton
End Class
End Namespace
