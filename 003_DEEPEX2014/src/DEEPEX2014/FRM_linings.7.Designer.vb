Namespace DEEPEX2014
Partial Class FRM_linings
    Inherits System.Windows.Forms.Form

    Friend WithEvents PAN_SPcover As System.Windows.Forms.Panel
    Friend WithEvents LAB_DX55 As System.Windows.Forms.Label
    Friend WithEvents Label86 As System.Windows.Forms.Label
    Private WithEvents TXT_SPcover As Elegant.Ui.TextBox
    Private WithEvents CHK_PipesIncludeConcreteCap As Elegant.Ui.CheckBox
    Private WithEvents RB_CombinedWall As Elegant.Ui.RadioButton
    Friend WithEvents TabPage_Combined As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_CombinedSheetInfo As Label
    Friend WithEvents PIC_CMB_Single As PictureBox
    Private WithEvents TXT_CMB_A As Elegant.Ui.TextBox
    Private WithEvents TXT_CMB_Sxx As Elegant.Ui.TextBox
    Private WithEvents TXT_CMB_Ixx As Elegant.Ui.TextBox
    Friend WithEvents Label94 As Label
    Friend WithEvents LAB_S100 As Label
    Friend WithEvents Label_A100 As Label
    Friend WithEvents Label101 As Label
    Friend WithEvents Label_I100 As Label
    Friend WithEvents Label112 As Label
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents PAN_CMB_PileSxx As Panel
    Private WithEvents TXT_CMB_Sxx1 As Elegant.Ui.TextBox
    Private WithEvents TXT_CMB_Sxx2 As Elegant.Ui.TextBox
    Friend WithEvents Label89 As Label
    Friend WithEvents LAB_SX104 As Label
    Friend WithEvents LAB_S101 As Label
    Friend WithEvents Label90 As Label
    Private WithEvents TXT_CMB_SystemWidth As Elegant.Ui.TextBox
    Friend WithEvents Label91 As Label
    Friend WithEvents LAB_D100 As Label
    Friend WithEvents GRB_CMB_V As GroupBox
    Private WithEvents TXT_CMV_V3 As Elegant.Ui.TextBox
    Friend WithEvents Label102 As Label
    Friend WithEvents LAB_D104 As Label
    Private WithEvents TXT_CMB_V2 As Elegant.Ui.TextBox
    Friend WithEvents Label99 As Label
    Friend WithEvents LAB_D103 As Label
    Private WithEvents TXT_CMB_V1 As Elegant.Ui.TextBox
    Friend WithEvents Label96 As Label
    Friend WithEvents LAB_D102 As Label
    Private WithEvents TXT_CMB_v As Elegant.Ui.TextBox
    Friend WithEvents Label93 As Label
    Friend WithEvents LAB_D101 As Label
    Friend WithEvents GRB_CMB_Vbeam As GroupBox
    Private WithEvents TXT_CMB_vB3 As Elegant.Ui.TextBox
    Friend WithEvents Label95 As Label
    Friend WithEvents LAB_D108 As Label
    Private WithEvents TXT_CMB_vB2 As Elegant.Ui.TextBox
    Friend WithEvents Label100 As Label
    Friend WithEvents LAB_D107 As Label
    Private WithEvents TXT_CMB_vB1 As Elegant.Ui.TextBox
    Friend WithEvents Label109 As Label
    Friend WithEvents LAB_D106 As Label
    Private WithEvents TXT_CMB_vB As Elegant.Ui.TextBox
    Friend WithEvents Label111 As Label
End Class
End Namespace
