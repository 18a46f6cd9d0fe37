Namespace DEEPEX2014
Partial Public Class FRM_Settings
    Inherits System.Windows.Forms.Form

    Private MySteelCodeTemp As Integer
    Private MySupportSteelCodeALLtemp As Integer
    Private MySupportSteelCodeULTtemp As Integer
    Private SteelCodeIndexTemp As Integer
    Private ConcCodeIndexTemp As Integer
    Private MySupportConcCodeALLtemp As Integer
    Private MySupportConcCodeULTtemp As Integer
    Private MySizeStandardTemp As Integer
    Private MyFontTemp As System.Drawing.Font
    Private FSultTEMP As Double
    Private FS_AllowTBtemp As Double
    Friend WithEvents CBX_SizeStandard As Elegant.Ui.ComboBox
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_AutoSave As System.Windows.Forms.CheckBox
    Friend WithEvents TXT_AutoSave As Elegant.Ui.NumericUpDown
    Friend WithEvents CBX_Moment As Elegant.Ui.ComboBox
    Friend WithEvents CBX_Pressure As Elegant.Ui.ComboBox
    Friend WithEvents CBX_Graphs As Elegant.Ui.ComboBox
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Separator6 As Elegant.Ui.Separator
    Friend WithEvents Separator8 As Elegant.Ui.Separator
    Friend WithEvents RBTM_ALL_NTC2008 As Elegant.Ui.Button
    Friend WithEvents Separator7 As Elegant.Ui.Separator
    Friend WithEvents RBTM_CONC_NTC2008 As Elegant.Ui.Button
    Friend WithEvents BTN_ResetDefault As Elegant.Ui.Button
    Private IsFirstTimeBB As Boolean
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner

    Friend WithEvents lblEngineer As Elegant.Ui.Label
    Friend WithEvents TXT_DefaultEngineer As Elegant.Ui.TextBox

    Friend WithEvents TXT_DefaultCompany As Elegant.Ui.TextBox
    Friend WithEvents lblCompanyName As Elegant.Ui.Label


    Friend WithEvents lblLanguage As Elegant.Ui.Label
    Friend WithEvents LST_Lang As System.Windows.Forms.ListBox
    Friend WithEvents EfgGroupBoxUnits As System.Windows.Forms.GroupBox
    Friend WithEvents RB_Metric  As Elegant.Ui.RadioButton
    Friend WithEvents RB_English As Elegant.Ui.RadioButton
    Friend WithEvents RB_Metric4 As Elegant.Ui.RadioButton
    Friend WithEvents RB_Metric3 As Elegant.Ui.RadioButton
    Friend WithEvents RB_Metric2 As Elegant.Ui.RadioButton
    Friend WithEvents RB_Metric1 As Elegant.Ui.RadioButton

    Friend WithEvents EfgGroupBoxSAGF As System.Windows.Forms.GroupBox

    Friend WithEvents BTN_PARATIE As Elegant.Ui.Button
    Friend WithEvents TXT_Paratie As Elegant.Ui.TextBox
    Friend WithEvents Label9 As Elegant.Ui.Label
    Friend WithEvents CHK_ShowSummary As Elegant.Ui.CheckBox
    Friend WithEvents Button1 As Elegant.Ui.Button
    Friend WithEvents Button2 As Elegant.Ui.Button
    Friend WithEvents Button4 As Elegant.Ui.Button
    Friend WithEvents Button3 As Elegant.Ui.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_DefaultDirectory As Elegant.Ui.TextBox
    Friend WithEvents CHK_SaveInWorkDirectory As System.Windows.Forms.CheckBox
    Friend WithEvents BTN_SelectDirectory As Elegant.Ui.Button
    Friend WithEvents GRB1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_UseMetricSteelDatabase As Elegant.Ui.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents TXT_Fonts As Elegant.Ui.TextBox
    Friend WithEvents CBX_FontSizeR As Elegant.Ui.ComboBox
    Friend WithEvents BTN_SelectFonts As Elegant.Ui.Button
    Friend WithEvents Label2 As Elegant.Ui.Label
    Friend WithEvents CBX_FontSizeL As Elegant.Ui.ComboBox
    Friend WithEvents Label1 As Elegant.Ui.Label
    Friend WithEvents CBX_FontSizeS As Elegant.Ui.ComboBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_ShowBoringOnSide As Elegant.Ui.CheckBox
    Friend WithEvents CHK_ShowSoilInfo As Elegant.Ui.CheckBox
    Friend WithEvents CHK_ShowAxes As Elegant.Ui.CheckBox
    Friend WithEvents CHK_ShowKaKp As Elegant.Ui.CheckBox
    Friend WithEvents CHK_ShowAssumptions As Elegant.Ui.CheckBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents RBTN_CONC_Code As Elegant.Ui.DropDown
    Friend WithEvents RibbonDrop_SteelCode_Allow As Elegant.Ui.DropDown
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents DROP_STR_CODES As Elegant.Ui.DropDown
    Friend WithEvents BTN_SelectLogo As Elegant.Ui.Button
    Friend WithEvents PIC_LOGO As System.Windows.Forms.PictureBox
    Friend WithEvents CHK_UseCode As Elegant.Ui.CheckBox
    Friend WithEvents CBX_CodeModeIndex As System.Windows.Forms.ComboBox
    Friend WithEvents TOG_FontLBold As Elegant.Ui.ToggleButton
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents PopupMenu1 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_STRC_EUR As Elegant.Ui.Button
    Friend WithEvents Separator1 As Elegant.Ui.Separator
    Friend WithEvents BTN_STRC_US_ALLOW As Elegant.Ui.Button
    Friend WithEvents BTN_STRC_US_LRFD As Elegant.Ui.Button
    Friend WithEvents Separator2 As Elegant.Ui.Separator
    Friend WithEvents BTN_STRC_ITA As Elegant.Ui.Button
    Friend WithEvents PopupMenu2 As Elegant.Ui.PopupMenu
    Friend WithEvents RBTM_CONC_E207 As Elegant.Ui.Button
    Friend WithEvents RBTM_CONC_EC2_1993 As Elegant.Ui.Button
    Friend WithEvents Separator3 As Elegant.Ui.Separator
    Friend WithEvents RBTM_CONC_ACI2008 As Elegant.Ui.Button
    Friend WithEvents RBTM_CONC_ACI2002 As Elegant.Ui.Button
    Friend WithEvents Separator5 As Elegant.Ui.Separator
    Friend WithEvents RBTM_CONC_ITA2000_ULT As Elegant.Ui.Button
    Friend WithEvents RBTM_CONC_ITA2000_ALL As Elegant.Ui.Button
    Friend WithEvents PopupMenu3 As Elegant.Ui.PopupMenu
    Friend WithEvents RBTM_ALL_EC3_2007 As Elegant.Ui.Button
    Friend WithEvents RBTM_ALL_ASD9 As Elegant.Ui.Button
    Friend WithEvents RBTM_ALL_ITALIAN_UNI As Elegant.Ui.Button
    Friend WithEvents RBTM_ALL_BS_STEEL As Elegant.Ui.Button
    Friend WithEvents RBTM_ALLother_EC3_1993 As Elegant.Ui.Button
    Friend WithEvents RBTM_ALLother_LRFD2nd As Elegant.Ui.Button
    Friend WithEvents RBTM_ALLother_LRFD2000 As Elegant.Ui.Button
    Friend WithEvents RBTM_ALLother_AASHTO_ASD As Elegant.Ui.Button
    Friend WithEvents Separator4 As Elegant.Ui.Separator
    Friend WithEvents RBTM_ALLother_AASHTO_ULT00 As Elegant.Ui.Button
    Friend WithEvents RBTM_ALL_LRFD13th As Elegant.Ui.Button


    Private components As System.ComponentModel.IContainer
    Private logoBitmap As System.Drawing.Bitmap
End Class
End Namespace
