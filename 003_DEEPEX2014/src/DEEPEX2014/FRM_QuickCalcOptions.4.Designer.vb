Namespace DEEPEX2014
Partial Class FRM_QuickCalcOptions
    Inherits System.Windows.Forms.Form

    Friend WithEvents CBX_SolveUntilStage As Elegant.Ui.ComboBox
    Friend WithEvents EFGgroup14_PassiveLimit As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_LimitPassive As Elegant.Ui.CheckBox
    Friend WithEvents TXT_PassiveMaxPressure As Elegant.Ui.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents CHK_UseWallRigidity As Elegant.Ui.CheckBox
    Friend WithEvents LAB_S3 As System.Windows.Forms.Label
    Friend WithEvents SETTL_RAT_CANT As Elegant.Ui.TextBox
    Friend WithEvents SETTL_RAT_SUP_REMOVED As Elegant.Ui.TextBox
    Friend WithEvents SETTL_RAT_SUP_INPLACE As Elegant.Ui.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents GRB_15_Wedge As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_ForceWedge As Elegant.Ui.CheckBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents TXT_WactMIN As Elegant.Ui.TextBox
    Friend WithEvents CHK_OptimizeWedge As Elegant.Ui.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_WactMAX As Elegant.Ui.TextBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents TXT_WpassMax As Elegant.Ui.TextBox
    Friend WithEvents TXT_WpassMIN As Elegant.Ui.TextBox
    Friend WithEvents CHK_Wedge_ACT As Elegant.Ui.CheckBox
    Friend WithEvents CBX_ProblemType As Elegant.Ui.ComboBox
    Friend WithEvents CHK_UserDrivingSide As Elegant.Ui.CheckBox
    Friend WithEvents GRB_7_8 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Group_Basal As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_Clough As Elegant.Ui.CheckBox
    Friend WithEvents CHK_BasalFS As Elegant.Ui.CheckBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents GRB16_ToeFS As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_Toe_UseFSrot As Elegant.Ui.CheckBox
    Friend WithEvents CHK_Toe_UseLength As Elegant.Ui.CheckBox
    Friend WithEvents CHK_Toe_UseFSpass As Elegant.Ui.CheckBox
    Friend WithEvents GRB17_AdvancedNL As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_AllowTension As Elegant.Ui.CheckBox
    Friend WithEvents GRB18 As System.Windows.Forms.GroupBox
    Friend WithEvents Lab_LayerList As System.Windows.Forms.Label
    Friend WithEvents BTN_LayerLinesModify As Elegant.Ui.Button
    Friend WithEvents CBX_LayerLines As Elegant.Ui.ComboBox
    Friend WithEvents CHK_SupportsArePermanent As System.Windows.Forms.CheckBox
    Friend WithEvents TXT_Btrap As Elegant.Ui.TextBox
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents CHK_Drive_TrapSetPressure As Elegant.Ui.CheckBox
    Friend WithEvents CHK_Drive_FHWASetPressure As Elegant.Ui.CheckBox
    Friend WithEvents TXT_BtrapFHWA As Elegant.Ui.TextBox
    Friend WithEvents PAN_FHWA_HEXC As System.Windows.Forms.Panel
    Friend WithEvents PAN_FHWA2 As System.Windows.Forms.Panel
    Friend WithEvents GRB_19_NEG_MOMENTS As System.Windows.Forms.GroupBox
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents TXT_WallBeam_NegativeMoment As Elegant.Ui.TextBox
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents GRB_Drive_Adaptive As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_Adaptive_HMethod As System.Windows.Forms.ComboBox
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Label54 As Label
    Friend WithEvents Panel1 As Panel
    Private components As System.ComponentModel.IContainer
    Private EditRight1 As Boolean
    Private EditBoth1 As Boolean
End Class
End Namespace
