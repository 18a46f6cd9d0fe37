Imports Elegant.Ui
Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Friend WithEvents TOG_PILERES_LOCAL_REACT As Elegant.Ui.ToggleButton
    Friend WithEvents Separator191 As Elegant.Ui.Separator
    Friend WithEvents Separator192 As Elegant.Ui.Separator
    Friend WithEvents DRP_SCODES_USACE As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu138 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_SCODE_USACE_EM1110_2_2104_TableE1 As Elegant.Ui.Button
    Friend WithEvents BTN_SCODE_USACE_EM1110_2_2104_TableE2 As Elegant.Ui.Button
    Friend WithEvents BTN_SCODE_USACE_EM1110_2_2104_TableE3 As Elegant.Ui.Button
    Friend WithEvents SPLT_AI_CHAT As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu139 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_AI_CHAT_DO_NOT_START As Elegant.Ui.ToggleButton
    Friend WithEvents BTN_START_WIZ As Elegant.Ui.Button
    Friend WithEvents BTN_AI_GenerateProblemCases As Elegant.Ui.Button
    Friend WithEvents Separator193 As Elegant.Ui.Separator
    Friend WithEvents SPLT_CN_LoadCombs As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu140 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_SCODES_GEN_CN3_2 As Elegant.Ui.Button
    Friend WithEvents BTN_SCODES_GEN_CN2_2 As Elegant.Ui.Button
    Friend WithEvents BTN_SCODES_GEN_CN1_2 As Elegant.Ui.Button
    Friend WithEvents BTN_SCODES_SWEDEN_EC7_1997 As Elegant.Ui.Button
    Friend WithEvents SPLT_CALIBRATION_AI As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu141 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_CalibrationAnalysis As Elegant.Ui.Button
    Friend WithEvents btn_getstartedWiz2 As Elegant.Ui.Button
    Friend WithEvents BTN_ExampleVideos As Elegant.Ui.Button
    Friend WithEvents BTN_TrainingVideos As Elegant.Ui.Button
    Friend WithEvents RibbonGroup34W As Elegant.Ui.RibbonGroup
    Friend WithEvents BTN_Workshops As Elegant.Ui.Button
    Friend WithEvents Separator194_UNSAT As Elegant.Ui.Separator
    Friend WithEvents BTN_UnsatOptions As Elegant.Ui.Button
    Friend WithEvents Separator194T As Elegant.Ui.Separator
    Friend WithEvents BTN_TransientParameters As Elegant.Ui.Button
    Friend WithEvents BTN_FEM_3D_Prestress As Elegant.Ui.Button
End Class
End Namespace
