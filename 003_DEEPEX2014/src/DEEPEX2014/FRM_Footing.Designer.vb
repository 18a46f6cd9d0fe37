Namespace DEEPEX2014
Partial Class FRM_Footing
    Inherits System.Windows.Forms.Form

    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_Active As Windows.Forms.CheckBox
    Friend WithEvents RB_PrestALL As Windows.Forms.RadioButton
    Friend WithEvents TXT_Pr1 As Windows.Forms.TextBox
    Friend WithEvents RB_PrestThisStage As Windows.Forms.RadioButton
    Friend WithEvents TXT_Pr2 As Windows.Forms.TextBox
    Friend WithEvents RB_PrestFromTo As Windows.Forms.RadioButton
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents TabControl1 As Windows.Forms.TabControl
    Friend WithEvents TabPage1 As Windows.Forms.TabPage
    Friend WithEvents Label30 As Windows.Forms.Label
    Friend WithEvents GroupBox3 As Windows.Forms.GroupBox
    Friend WithEvents CBX_PileRaftSoilSpringMethod As Windows.Forms.ComboBox
    Friend WithEvents CBX_PileRaftPileMethods As Windows.Forms.ComboBox
    Friend WithEvents CHK_IgnorePileCapWeight As Windows.Forms.CheckBox
    Friend WithEvents CHK_TreatAsPileRaft As Windows.Forms.CheckBox
    Friend WithEvents Label29 As Windows.Forms.Label
    Friend WithEvents CBX_AxialPfactors As Windows.Forms.ComboBox
    Friend WithEvents Label28 As Windows.Forms.Label
    Friend WithEvents CBX_LateralPY As Windows.Forms.ComboBox
    Friend WithEvents CBX_ConcreteMat As Windows.Forms.ComboBox
    Friend WithEvents Label26 As Windows.Forms.Label
    Friend WithEvents CBX_LoadingType As Windows.Forms.ComboBox
    Friend WithEvents GRB_Dims As Windows.Forms.GroupBox
    Friend WithEvents PAN_DIM_USER As Windows.Forms.Panel
    Friend WithEvents BTN_EDIT_USER_PTS As Elegant.Ui.Button
    Friend WithEvents PAN_DIM_CHAMFER As Windows.Forms.Panel
    Friend WithEvents Label25 As Windows.Forms.Label
    Friend WithEvents TXT_Chamfer As Windows.Forms.TextBox
    Friend WithEvents LAB_L13 As Windows.Forms.Label
    Friend WithEvents PAN_DIM_RAD As Windows.Forms.Panel
    Friend WithEvents Label23 As Windows.Forms.Label
    Friend WithEvents TXT_Radius As Windows.Forms.TextBox
    Friend WithEvents LAB_L12 As Windows.Forms.Label
    Friend WithEvents PAN_DIM_RECT As Windows.Forms.Panel
    Friend WithEvents TXT_Bx As Windows.Forms.TextBox
    Friend WithEvents Label7 As Windows.Forms.Label
    Friend WithEvents Label4 As Windows.Forms.Label
    Friend WithEvents TXT_By As Windows.Forms.TextBox
    Friend WithEvents LAB_L10 As Windows.Forms.Label
    Friend WithEvents LAB_L9 As Windows.Forms.Label
    Friend WithEvents SPLT_SHAPE As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu1 As Elegant.Ui.PopupMenu
    Friend WithEvents CHK_Surface As Windows.Forms.CheckBox
    Friend WithEvents PAN_LAT_FORCE As Windows.Forms.Panel
    Friend WithEvents LAB_M4 As Windows.Forms.Label
    Friend WithEvents TXT_Torsion As Windows.Forms.TextBox
    Friend WithEvents Label32 As Windows.Forms.Label
    Friend WithEvents LAB_M2 As Windows.Forms.Label
    Friend WithEvents TXT_Myy As Windows.Forms.TextBox
    Friend WithEvents Label11 As Windows.Forms.Label
    Friend WithEvents LAB_F1 As Windows.Forms.Label
    Friend WithEvents LAB_M1 As Windows.Forms.Label
    Friend WithEvents TXT_Mxx As Windows.Forms.TextBox
    Friend WithEvents Label24 As Windows.Forms.Label
    Friend WithEvents LAB_F3 As Windows.Forms.Label
    Friend WithEvents TXT_P As Windows.Forms.TextBox
    Friend WithEvents Label12 As Windows.Forms.Label
    Friend WithEvents TXT_Fy As Windows.Forms.TextBox
    Friend WithEvents Label16 As Windows.Forms.Label
    Friend WithEvents LAB_F2 As Windows.Forms.Label
    Friend WithEvents TXT_Fx As Windows.Forms.TextBox
    Private MyZmin As Double
    Private MyZmax As Double
    Private xINIT As Double
    Private yINIT As Double
    Private pINIT As Double
End Class
End Namespace
