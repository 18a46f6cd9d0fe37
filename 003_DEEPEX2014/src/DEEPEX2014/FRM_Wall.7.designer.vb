Imports Elegant.Ui

Namespace DEEPEX2014
Partial Class FRM_Wall
    Inherits System.Windows.Forms.Form

    Friend WithEvents PAN_SPcover As System.Windows.Forms.Panel
    Friend WithEvents LAB_DX55 As System.Windows.Forms.Label
    Friend WithEvents Label86 As System.Windows.Forms.Label
    Private WithEvents TXT_SPcover As Elegant.Ui.TextBox
    Private WithEvents CHK_PipesIncludeConcreteCap As Elegant.Ui.CheckBox
    Private WithEvents RB_CombinedWall As Elegant.Ui.RadioButton
    Friend WithEvents TabPage_Combined As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_CombinedSheetInfo As System.Windows.Forms.Label
    Friend WithEvents PIC_CMB_Single As System.Windows.Forms.PictureBox
    Private WithEvents TXT_CMB_A As Elegant.Ui.TextBox
    Private WithEvents TXT_CMB_Sxx As Elegant.Ui.TextBox
    Private WithEvents TXT_CMB_Ixx As Elegant.Ui.TextBox
    Friend WithEvents Label94 As System.Windows.Forms.Label
    Friend WithEvents LAB_S100 As System.Windows.Forms.Label
    Friend WithEvents Label_A100 As System.Windows.Forms.Label
    Friend WithEvents Label101 As System.Windows.Forms.Label
    Friend WithEvents Label_I100 As System.Windows.Forms.Label
    Friend WithEvents Label112 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_CMB_PileSxx As System.Windows.Forms.Panel
    Private WithEvents TXT_CMB_Sxx1 As Elegant.Ui.TextBox
    Private WithEvents TXT_CMB_Sxx2 As Elegant.Ui.TextBox
    Friend WithEvents Label89 As System.Windows.Forms.Label
    Friend WithEvents LAB_SX104 As System.Windows.Forms.Label
    Friend WithEvents LAB_S101 As System.Windows.Forms.Label
    Friend WithEvents Label90 As System.Windows.Forms.Label
    Private WithEvents TXT_CMB_SystemWidth As Elegant.Ui.TextBox
    Friend WithEvents Label91 As System.Windows.Forms.Label
    Friend WithEvents LAB_D100 As System.Windows.Forms.Label
    Friend WithEvents GRB_CMB_V As System.Windows.Forms.GroupBox
    Private WithEvents TXT_CMV_V3 As Elegant.Ui.TextBox
    Friend WithEvents Label102 As System.Windows.Forms.Label
    Friend WithEvents LAB_D104 As System.Windows.Forms.Label
    Private WithEvents TXT_CMB_V2 As Elegant.Ui.TextBox
    Friend WithEvents Label99 As System.Windows.Forms.Label
    Friend WithEvents LAB_D103 As System.Windows.Forms.Label
    Private WithEvents TXT_CMB_V1 As Elegant.Ui.TextBox
    Friend WithEvents Label96 As System.Windows.Forms.Label
    Friend WithEvents LAB_D102 As System.Windows.Forms.Label
    Private WithEvents TXT_CMB_v As Elegant.Ui.TextBox
    Friend WithEvents Label93 As System.Windows.Forms.Label
    Friend WithEvents LAB_D101 As System.Windows.Forms.Label
    Friend WithEvents GRB_CMB_Vbeam As System.Windows.Forms.GroupBox
    Private WithEvents TXT_CMB_vB3 As Elegant.Ui.TextBox
    Friend WithEvents Label95 As System.Windows.Forms.Label
    Friend WithEvents LAB_D108 As System.Windows.Forms.Label
    Private WithEvents TXT_CMB_vB2 As Elegant.Ui.TextBox
    Friend WithEvents Label100 As System.Windows.Forms.Label
    Friend WithEvents LAB_D107 As System.Windows.Forms.Label
    Private WithEvents TXT_CMB_vB1 As Elegant.Ui.TextBox
    Friend WithEvents Label109 As System.Windows.Forms.Label
    Friend WithEvents LAB_D106 As System.Windows.Forms.Label
    Private WithEvents TXT_CMB_vB As Elegant.Ui.TextBox
    Friend WithEvents Label111 As System.Windows.Forms.Label
End Class
End Namespace
