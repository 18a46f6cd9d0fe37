Namespace DEEPEX2014
Partial Class FRM_linings
    Inherits System.Windows.Forms.Form

    Private WithEvents TXT_LAG_SteelFy As Elegant.Ui.TextBox
    Private WithEvents TXT_LAG_SteelT As Elegant.Ui.TextBox


    Private WithEvents Label127 As Elegant.Ui.Label
    Private WithEvents Label130 As Elegant.Ui.Label
    Private WithEvents RB_Lag_Steel As Elegant.Ui.RadioButton
    Friend WithEvents ChineseCodeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChineseCodeSactSwallToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabBoxSheetPiles As System.Windows.Forms.TabPage
    Private WithEvents RB_BoxSheetPile As Elegant.Ui.RadioButton
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    Private WithEvents TXT_BSheetBase_h As Elegant.Ui.TextBox
    Friend WithEvents Label146 As System.Windows.Forms.Label
    Friend WithEvents LAB_DX82 As System.Windows.Forms.Label
    Friend WithEvents LAB_DX83 As System.Windows.Forms.Label
    Friend WithEvents LAB_DX84 As System.Windows.Forms.Label
    Friend WithEvents LAB_A82 As System.Windows.Forms.Label
    Friend WithEvents Label140 As System.Windows.Forms.Label
    Private WithEvents TXT_BSheetBase_alpha As Elegant.Ui.TextBox
    Friend WithEvents Label132 As System.Windows.Forms.Label
    Private WithEvents TXT_BSheetBase_tw As Elegant.Ui.TextBox
    Friend WithEvents Label137 As System.Windows.Forms.Label
    Friend WithEvents Label133 As System.Windows.Forms.Label
    Friend WithEvents LAB_DX85 As System.Windows.Forms.Label
    Friend WithEvents Label136 As System.Windows.Forms.Label
    Private WithEvents TXT_BSheetBase_b As Elegant.Ui.TextBox
    Friend WithEvents Label139 As System.Windows.Forms.Label
    Private WithEvents TXT_BSheetBase_A As Elegant.Ui.TextBox
    Private WithEvents TXT_BSheetBase_tf As Elegant.Ui.TextBox
    Friend WithEvents Label129 As System.Windows.Forms.Label
    Private WithEvents TXT_LxUnbrace3 As Elegant.Ui.TextBox
    Friend WithEvents Label131 As System.Windows.Forms.Label
    Friend WithEvents Label134 As System.Windows.Forms.Label
    Private WithEvents Button4 As Elegant.Ui.Button
    Friend WithEvents GroupBox16 As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_A80 As System.Windows.Forms.Label
    Friend WithEvents Label155 As System.Windows.Forms.Label
    Private WithEvents TXT_BoxSheet_A As Elegant.Ui.TextBox
    Private WithEvents TXT_BoxSheet_h As Elegant.Ui.TextBox
    Friend WithEvents LAB_DX80 As System.Windows.Forms.Label
    Private WithEvents DropDown1 As Elegant.Ui.DropDown
    Private WithEvents TXT_BoxSheet_Interlock As Elegant.Ui.TextBox
    Friend WithEvents LAB_DX81 As System.Windows.Forms.Label
    Friend WithEvents Label128 As System.Windows.Forms.Label
    Friend WithEvents Label152 As System.Windows.Forms.Label
    Private WithEvents TXT_BoxSheet_Sxx As Elegant.Ui.TextBox
    Friend WithEvents Label153 As System.Windows.Forms.Label
    Private WithEvents TXT_BoxSheet_Ixx As Elegant.Ui.TextBox
    Friend WithEvents LAB_SX80 As System.Windows.Forms.Label
    Private WithEvents TXT_BoxSheet_b As Elegant.Ui.TextBox
    Friend WithEvents Label142 As System.Windows.Forms.Label
    Friend WithEvents Label148 As System.Windows.Forms.Label
    Friend WithEvents LAB_IX80 As System.Windows.Forms.Label
End Class
End Namespace
