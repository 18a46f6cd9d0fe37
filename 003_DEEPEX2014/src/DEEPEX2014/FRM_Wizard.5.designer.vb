Namespace DEEPEX2014

    Partial Class FRM_Wizard
        Inherits Form


        Friend WithEvents LAB_WL2 As Label
        Friend WithEvents LAB_WL1 As Label
        Friend WithEvents Label91 As Label
        Friend WithEvents Label90 As Label
        Friend WithEvents Label89 As Label
        Friend WithEvents TXT_Mooring_Load_EQK As Elegant.Ui.TextBox
        Friend WithEvents TXT_Mooring_Load_HighWave As Elegant.Ui.TextBox
        Friend WithEvents TXT_Mooring_Load_Normal As Elegant.Ui.TextBox
        Friend WithEvents CHK_MOORING_IGNORE As CheckBox
        Friend WithEvents PAN_MOORING As Panel
        Friend WithEvents Label92 As Elegant.Ui.Label
        Friend WithEvents LAB_L66 As Elegant.Ui.Label
        Friend WithEvents TXT_TIDAL As Elegant.Ui.TextBox
        Friend WithEvents BTN_QUAY_SELECT_ADD_TYP As Elegant.Ui.Button
        Friend WithEvents PAN_BLOCKS As Panel
        Friend WithEvents Label93 As Elegant.Ui.Label
        Friend WithEvents LAB_L70 As Elegant.Ui.Label
        Friend WithEvents TXT_BlockH As Elegant.Ui.TextBox
        Friend WithEvents Label95 As Elegant.Ui.Label
        Friend WithEvents LAB_L72 As Elegant.Ui.Label
        Friend WithEvents TXT_BlockOffset As Elegant.Ui.TextBox
        Friend WithEvents Label94 As Elegant.Ui.Label
        Friend WithEvents LAB_L71 As Elegant.Ui.Label
        Friend WithEvents TXT_BlockWidth As Elegant.Ui.TextBox
        Friend WithEvents PAN_GRV_TOP As Panel
        Friend WithEvents Label96 As Elegant.Ui.Label
        Friend WithEvents LAB_L73 As Elegant.Ui.Label
        Friend WithEvents TXT_BLOCK_TOP As Elegant.Ui.TextBox
        Friend WithEvents PAN_FE_FULL As Panel
        Friend WithEvents Panel10 As Panel
        Friend WithEvents Panel11_DES As Panel
        Friend WithEvents CHK_NL_USE_LEM As CheckBox
        Friend WithEvents Label97b As Label
        Friend WithEvents CBX_FHWA_PECK_SOFT_CLAY_GH As ComboBox
        Friend WithEvents CHK_IgnoreHoop As CheckBox
        Friend WithEvents CHK_CircWallInSequence As CheckBox
        Friend WithEvents CHK_TreatWallAsLagging As CheckBox
        Friend WithEvents GRB_MSE_OPTS_PRECAST As GroupBox
        Friend WithEvents CHK_MSE_ModelOnlyLastStage As Elegant.Ui.CheckBox
        Friend WithEvents LAB_L52 As Elegant.Ui.Label
        Friend WithEvents TXT_MSE_R_SPACE As Elegant.Ui.TextBox
        Friend WithEvents Label100 As Elegant.Ui.Label
        Friend WithEvents LAB_L51 As Elegant.Ui.Label
        Friend WithEvents TXT_MSE_PanelH As Elegant.Ui.TextBox
        Friend WithEvents Label102 As Elegant.Ui.Label
        Friend WithEvents RB_MSE_Opts As Elegant.Ui.RadioButton
        Friend WithEvents Label98 As Elegant.Ui.Label
        Friend WithEvents Label97 As Elegant.Ui.Label
        Friend WithEvents CBX_MSE_R_SECTION As ComboBox
        Friend WithEvents CBX_MSE_R_TYPE As ComboBox
        Friend WithEvents LAB_L50 As Elegant.Ui.Label
        Friend WithEvents TXT_MSE_Embed As Elegant.Ui.TextBox
        Friend WithEvents Label101 As Elegant.Ui.Label
        Friend WithEvents PAN_TIEROD_ELEV As Panel
        Friend WithEvents PAN_WATER As Panel
        Friend WithEvents PAN_MSE_R_STEP As Panel
        Friend WithEvents Label99as As Elegant.Ui.Label
        Friend WithEvents CBX_MSE_REINF_METHOD As ComboBox
        Friend WithEvents CHK_RingFullyCircular As CheckBox
        Friend WithEvents GRB_RingAutoGen As GroupBox
        Friend WithEvents TXT_RingHsp As Elegant.Ui.TextBox
        Friend WithEvents LAB_L59 As Label
        Friend WithEvents BTN_AutoGenRings As Elegant.Ui.Button
        Friend WithEvents CBX_RingSteelMat As ComboBox
        Friend WithEvents CHK_PermanentMSE As Elegant.Ui.CheckBox
        Friend WithEvents CHK_MSE_BACKFILL As Elegant.Ui.CheckBox
        Friend WithEvents PAN_MSE_BACKFILL As Panel
        Friend WithEvents CBX_MSE_BACK As ComboBox
        Friend WithEvents BTN_MSE_BACK_SET_TYP As Elegant.Ui.Button

    End Class

End Namespace
