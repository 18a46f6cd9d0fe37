Imports System.Windows.Forms

Namespace DEEPEX2014
Partial Class FRM_Wizard
    Inherits System.Windows.Forms.Form


    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents LAB_L16 As System.Windows.Forms.Label
    Friend WithEvents DGR As System.Windows.Forms.DataGridView
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents LAB_SoilCase As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label1 As Elegant.Ui.Label
    Friend WithEvents Label39 As Elegant.Ui.Label
    Friend WithEvents EfgGroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents EfgGroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents RB_Paratie As Elegant.Ui.RadioButton
    Friend WithEvents Label7 As Elegant.Ui.Label
    Friend WithEvents RB_AnalysisBoth As Elegant.Ui.RadioButton
    Friend WithEvents RB_Conventional As Elegant.Ui.RadioButton
    Friend WithEvents Label27 As Elegant.Ui.Label
    Friend WithEvents TXT_DUR As Elegant.Ui.TextBox
    Friend WithEvents Label19 As Elegant.Ui.Label
    Friend WithEvents EfgGroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_B As Elegant.Ui.TextBox
    Friend WithEvents TXT_Hwall As Elegant.Ui.TextBox
    Friend WithEvents TXT_D As Elegant.Ui.TextBox
    Friend WithEvents Label42 As Elegant.Ui.Label
    Friend WithEvents Label41 As Elegant.Ui.Label
    Friend WithEvents Label40 As Elegant.Ui.Label
    Friend WithEvents LAB_L3 As Elegant.Ui.Label
    Friend WithEvents LAB_L2 As Elegant.Ui.Label
    Friend WithEvents LAB_L1 As Elegant.Ui.Label
    Friend WithEvents Label3 As Elegant.Ui.Label
    Friend WithEvents Label2 As Elegant.Ui.Label
    Friend WithEvents LAB_L14 As Elegant.Ui.Label
    Friend WithEvents LAB_L4 As Elegant.Ui.Label
    Friend WithEvents TXT_GWT As Elegant.Ui.TextBox
    Friend WithEvents TXT_Top As Elegant.Ui.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RB_SheetPile As Elegant.Ui.RadioButton
    Friend WithEvents RB_SoldierPile As Elegant.Ui.RadioButton
    Friend WithEvents RB_DiaphragmWall As Elegant.Ui.RadioButton
    Friend WithEvents RB_TangentPile As Elegant.Ui.RadioButton
    Friend WithEvents RB_SecantPile As Elegant.Ui.RadioButton
    Friend WithEvents RB_Custom As Elegant.Ui.RadioButton
    Friend WithEvents RB_RT_Wall As Elegant.Ui.RadioButton
    Friend WithEvents RB_SPTCWall As Elegant.Ui.RadioButton
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_Edit_RT_Wall As Elegant.Ui.Button
    Friend WithEvents Label59 As Elegant.Ui.Label
    Friend WithEvents Label43 As Elegant.Ui.Label
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents Label38 As Elegant.Ui.Label
    Friend WithEvents Label20 As Elegant.Ui.Label
    Friend WithEvents Label8 As Elegant.Ui.Label
    Friend WithEvents Label6 As Elegant.Ui.Label
    Friend WithEvents TXT_Dwall As Elegant.Ui.TextBox
    Friend WithEvents LAB_L6 As Elegant.Ui.Label
    Friend WithEvents LAB_L7 As Elegant.Ui.Label
End Class
End Namespace
