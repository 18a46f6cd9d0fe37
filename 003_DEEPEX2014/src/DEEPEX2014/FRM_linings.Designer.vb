Namespace DEEPEX2014
Partial Class FRM_linings
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label49 As Label
    Friend WithEvents LAB_A4 As Label
    Friend WithEvents LAB_A3 As Label
    Friend WithEvents Label58 As Label
    Friend WithEvents Label60 As Label
    Friend WithEvents Label61 As Label
    Friend WithEvents Label63 As Label
    Friend WithEvents Label64 As Label
    Friend WithEvents LAB_D15 As Label
    Friend WithEvents Label66 As Label
    Friend WithEvents LAB_D16 As Label
    Friend WithEvents Label68 As Label
    Friend WithEvents LAB_D14 As Label
    Friend WithEvents Label70 As Label
    Friend WithEvents Label71 As Label
    Friend WithEvents Label72 As Label
    Friend WithEvents LAB_A2 As Label
    Friend WithEvents Label74 As Label
    Friend WithEvents LAB_D13 As Label
    Friend WithEvents Label76 As Label
    Friend WithEvents Label80 As Label
    Friend WithEvents Label62 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label38 As Label
    Friend WithEvents Label44 As Label
    Friend WithEvents Label41 As Label
    Friend WithEvents LST As ListBox
    Friend WithEvents PictureBox3 As PictureBox
    Friend WithEvents GRB_Conc2 As GroupBox
    Friend WithEvents GRB_Steel2 As GroupBox
    Friend WithEvents Label24 As Label
    Friend WithEvents EfgGroupBox1 As GroupBox
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Private WithEvents RBTN_Paste As Elegant.Ui.Button
    Private WithEvents RBTN_Copy As Elegant.Ui.Button
    Private WithEvents RBTN_DEL As Elegant.Ui.Button
    Private WithEvents RBTN_New As Elegant.Ui.Button
    Friend WithEvents TabControl2 As TabControl
    Friend WithEvents TabPageGen As TabPage
    Friend WithEvents TabPageSP As TabPage
    Friend WithEvents EfgGroupBox2 As GroupBox
    Friend WithEvents TabPageSheet As TabPage
    Friend WithEvents TabPageConc As TabPage
    Friend WithEvents TabPage_Lag As TabPage
    Private WithEvents RB_SheetPile As Elegant.Ui.RadioButton
    Private WithEvents RB_SoldierPile As Elegant.Ui.RadioButton
    Private WithEvents RB_RT_Wall As Elegant.Ui.RadioButton
    Private WithEvents RB_Custom As Elegant.Ui.RadioButton
    Private WithEvents RB_SPTCWall As Elegant.Ui.RadioButton
    Private WithEvents RB_DiaphragmWall As Elegant.Ui.RadioButton
    Private WithEvents RB_TangentPile As Elegant.Ui.RadioButton
    Private WithEvents RB_SecantPile As Elegant.Ui.RadioButton
    Friend WithEvents EfgGroupBox3 As GroupBox
    Private WithEvents TXT_Name As Elegant.Ui.TextBox
    Friend WithEvents EfgGroupBox4 As GroupBox
    Private WithEvents Label50 As Elegant.Ui.Label
    Private WithEvents Label59 As Elegant.Ui.Label
    Private WithEvents BTN_Edit_RT_Wall As Elegant.Ui.Button
    Friend WithEvents EfgGroupBox5 As GroupBox
    Private WithEvents TXT_Sact As Elegant.Ui.TextBox
    Private WithEvents TXT_Spas As Elegant.Ui.TextBox
    Private WithEvents TXT_Swall As Elegant.Ui.TextBox
End Class
End Namespace
