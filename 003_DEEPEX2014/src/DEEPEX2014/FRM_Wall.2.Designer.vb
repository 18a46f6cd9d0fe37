Namespace DEEPEX2014
Partial Class FRM_Wall
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents LAB_A4 As System.Windows.Forms.Label
    Friend WithEvents LAB_A3 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents LAB_D15 As System.Windows.Forms.Label
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents LAB_D16 As System.Windows.Forms.Label
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents LAB_D14 As System.Windows.Forms.Label
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents LAB_A2 As System.Windows.Forms.Label
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents LAB_D13 As System.Windows.Forms.Label
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents Label80 As System.Windows.Forms.Label
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents LST As System.Windows.Forms.ListBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents GRB_Conc2 As System.Windows.Forms.GroupBox
    Friend WithEvents GRB_Steel2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents EfgGroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Private WithEvents RBTN_Paste As Elegant.Ui.Button
    Private WithEvents RBTN_Copy As Elegant.Ui.Button
    Private WithEvents RBTN_DEL As Elegant.Ui.Button
    Private WithEvents RBTN_New As Elegant.Ui.Button
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents TabPageGen As System.Windows.Forms.TabPage
    Friend WithEvents TabPageSP As System.Windows.Forms.TabPage
    Friend WithEvents EfgGroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TabPageSheet As System.Windows.Forms.TabPage
    Friend WithEvents TabPageConc As System.Windows.Forms.TabPage
    Friend WithEvents TabPage_Lag As System.Windows.Forms.TabPage
    Private WithEvents RB_SoldierPile As Elegant.Ui.RadioButton
    Private WithEvents RB_RT_Wall As Elegant.Ui.RadioButton
    Private WithEvents RB_Custom As Elegant.Ui.RadioButton
    Private WithEvents RB_SPTCWall As Elegant.Ui.RadioButton
    Private WithEvents RB_DiaphragmWall As Elegant.Ui.RadioButton
    Private WithEvents RB_TangentPile As Elegant.Ui.RadioButton
    Private WithEvents RB_SecantPile As Elegant.Ui.RadioButton
    Friend WithEvents PAN_PlainConcrete3 As System.Windows.Forms.GroupBox
    Private WithEvents TXT_Name As Elegant.Ui.TextBox
    Friend WithEvents EfgGroupBox4 As System.Windows.Forms.GroupBox
    Private WithEvents Label50 As Elegant.Ui.Label
    Private WithEvents Label59 As Elegant.Ui.Label
    Private WithEvents BTN_Edit_RT_Wall As Elegant.Ui.Button
    Friend WithEvents EfgGroupBox5 As System.Windows.Forms.GroupBox
    Private WithEvents TXT_Spas As Elegant.Ui.TextBox
    Private WithEvents TXT_Swall As Elegant.Ui.TextBox
End Class
End Namespace
