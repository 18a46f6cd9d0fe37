Namespace DEEPEX2014
Partial Class FRM_Wall
    Inherits System.Windows.Forms.Form

    Friend WithEvents LabelP1 As System.Windows.Forms.Label
    Private WithEvents TXT_FEM3D_RATIOI2 As Elegant.Ui.TextBox
    Friend WithEvents Label700 As System.Windows.Forms.Label
    Friend WithEvents GRB_USERPLATE As System.Windows.Forms.GroupBox
    Private WithEvents TXT_FEM_v12 As Elegant.Ui.TextBox
    Friend WithEvents LAB_712 As System.Windows.Forms.Label
    Private WithEvents TXT_FEM_v As Elegant.Ui.TextBox
    Friend WithEvents LAB_711 As System.Windows.Forms.Label
    Friend WithEvents LAB_S703 As System.Windows.Forms.Label
    Private WithEvents TXT_FEM_G12 As Elegant.Ui.TextBox
    Friend WithEvents LAB_710 As System.Windows.Forms.Label
    Friend WithEvents LAB_S701 As System.Windows.Forms.Label
    Private WithEvents TXT_FEM_E2 As Elegant.Ui.TextBox
    Friend WithEvents LAB_708 As System.Windows.Forms.Label
    Friend WithEvents LAB_S700 As System.Windows.Forms.Label
    Private WithEvents TXT_FEM_E1 As Elegant.Ui.TextBox
    Friend WithEvents LAB_707 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Private WithEvents TXT_FEM_gamma As Elegant.Ui.TextBox
    Friend WithEvents LAB_706 As System.Windows.Forms.Label
    Friend WithEvents LAB_L31 As System.Windows.Forms.Label
    Private WithEvents TXT_FEM_d As Elegant.Ui.TextBox
    Friend WithEvents Label705 As System.Windows.Forms.Label
    Friend WithEvents LAB_AL704 As System.Windows.Forms.Label
    Private WithEvents TXT_FEM_A23 As Elegant.Ui.TextBox
    Friend WithEvents LAB_716 As System.Windows.Forms.Label
    Friend WithEvents LAB_AL702 As System.Windows.Forms.Label
    Private WithEvents TXT_FEM_A13 As Elegant.Ui.TextBox
    Friend WithEvents LAB_715 As System.Windows.Forms.Label
    Friend WithEvents LAB_AL701 As System.Windows.Forms.Label
    Private WithEvents TXT_FEM_A2 As Elegant.Ui.TextBox
    Friend WithEvents LAB_714 As System.Windows.Forms.Label
    Friend WithEvents LAB_AL700 As System.Windows.Forms.Label
    Private WithEvents TXT_FEM_A1 As Elegant.Ui.TextBox
    Friend WithEvents LAB_713 As System.Windows.Forms.Label
    Friend WithEvents LAB_IL702 As System.Windows.Forms.Label
    Private WithEvents TXT_FEM_I12 As Elegant.Ui.TextBox
    Friend WithEvents LAB_719 As System.Windows.Forms.Label
    Friend WithEvents LAB_IL701 As System.Windows.Forms.Label
    Private WithEvents TXT_FEM_I2 As Elegant.Ui.TextBox
    Friend WithEvents LAB_718 As System.Windows.Forms.Label
    Friend WithEvents LAB_IL700 As System.Windows.Forms.Label
    Private WithEvents TXT_FEM_I1 As Elegant.Ui.TextBox
    Friend WithEvents LAB_717 As System.Windows.Forms.Label
    Friend WithEvents LAB_S704 As System.Windows.Forms.Label
    Private WithEvents TXT_FEM_G13 As Elegant.Ui.TextBox
    Friend WithEvents LAB_720 As System.Windows.Forms.Label
    Friend WithEvents LAB_S705 As System.Windows.Forms.Label
    Private WithEvents TXT_FEM_G23 As Elegant.Ui.TextBox
    Friend WithEvents LAB_721 As System.Windows.Forms.Label
    Friend WithEvents LAB_AL705 As System.Windows.Forms.Label
    Private WithEvents TXT_FEM_A12 As Elegant.Ui.TextBox
    Friend WithEvents LAB_723 As System.Windows.Forms.Label
    Private WithEvents BTN_FEM_PROP_CAL As Elegant.Ui.Button
    Friend WithEvents PAN_FEM_NOTVIS As System.Windows.Forms.Panel
    Friend WithEvents CHK_AddReinforcementEI As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_SoldierPileIsDrilled As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_SingleLayer As System.Windows.Forms.CheckBox
End Class
End Namespace
