Namespace DEEPEX2014
Partial Class FRM_QuickCalcOptions
    Inherits System.Windows.Forms.Form

    Friend WithEvents TXT_Pr2 As Elegant.Ui.TextBox
    Friend WithEvents TXT_Pr1 As Elegant.Ui.TextBox
    Friend WithEvents Label17 As Elegant.Ui.Label
    Friend WithEvents EfgGroup4_PassiveFS As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_KoPass As Elegant.Ui.TextBox
    Friend WithEvents TXT_KpDiv As Elegant.Ui.TextBox
    Friend WithEvents EfgGroup5_UserEQ As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_EQ_Ru As Elegant.Ui.TextBox
    Friend WithEvents RB_EQ_Impervious As Elegant.Ui.RadioButton
    Friend WithEvents TXT_EQ_Pbot As Elegant.Ui.TextBox
    Friend WithEvents RB_EQ_Pervious As Elegant.Ui.RadioButton
    Friend WithEvents TXT_EQ_Zbot As Elegant.Ui.TextBox
    Friend WithEvents TXT_EQ_Ptop As Elegant.Ui.TextBox
    Friend WithEvents TXT_EQ_Ztop As Elegant.Ui.TextBox
    Friend WithEvents EfgGroup7_ElasticM As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_mElastic As Elegant.Ui.TextBox
    Friend WithEvents EfgGroup10_Paratie As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_UseActualKaKp As Elegant.Ui.CheckBox
    Friend WithEvents CHK_ControlESP As Elegant.Ui.CheckBox
    Friend WithEvents TXT_Delta As Elegant.Ui.TextBox
    Friend WithEvents TXT_Paratie_Niter As Elegant.Ui.TextBox
    Friend WithEvents EfgGroup9_StatisticalOpt As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Confidence As Elegant.Ui.TextBox
    Friend WithEvents CHK_STAT_AutoSTRConfidence As Elegant.Ui.CheckBox
    Friend WithEvents TXT_STAT_nIter As Elegant.Ui.TextBox
    Friend WithEvents EfgGroup8_ParatieElastic As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_STRIP_Paratie As Elegant.Ui.CheckBox
    Friend WithEvents TXT_STRIP_BETA As Elegant.Ui.TextBox
    Friend WithEvents EfgGroup11_Caquot As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_KpCaquotEquation As Elegant.Ui.CheckBox
    Friend WithEvents EfgGroup12_Kp As System.Windows.Forms.GroupBox
    Friend WithEvents RB_KpSoubra As Elegant.Ui.RadioButton
    Friend WithEvents RB_KpCaquot As Elegant.Ui.RadioButton
    Friend WithEvents RB_Kp_Lancelotta As Elegant.Ui.RadioButton
    Friend WithEvents RB_Kp_Coulomb As Elegant.Ui.RadioButton
    Friend WithEvents RB_Kp_Rankine As Elegant.Ui.RadioButton
    Friend WithEvents EfgGroup13_SCODES As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_SoilCodeCase As Elegant.Ui.ComboBox
    Friend WithEvents CBX_SoilCode As Elegant.Ui.ComboBox
    Friend WithEvents RBTN_SCODES_EDIT As Elegant.Ui.Button
    Friend WithEvents RB_Code_Multi As Elegant.Ui.RadioButton
    Friend WithEvents RB_Code_OneCase As Elegant.Ui.RadioButton
    Friend WithEvents RB_Code_No As Elegant.Ui.RadioButton
    Friend WithEvents RBTN_Cancel_ As Elegant.Ui.Button
    Friend WithEvents RBTN_OK_ As Elegant.Ui.Button
    Friend WithEvents ScreenTipControl1 As Elegant.Ui.ScreenTip
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents CHK_SolveUntilStage As Elegant.Ui.CheckBox
End Class
End Namespace
