Namespace DEEPEX2014
Partial Class FRM_QuickWall
    Inherits System.Windows.Forms.Form

    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents PIC_Draw1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label107 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label106 As System.Windows.Forms.Label
    Friend WithEvents Label105 As System.Windows.Forms.Label
    Friend WithEvents LAB_L11 As System.Windows.Forms.Label
    Friend WithEvents Label108 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LAB_L10 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents LAB_L9 As System.Windows.Forms.Label
    Friend WithEvents LAB_L7 As System.Windows.Forms.Label
    Friend WithEvents PBX_WallType As System.Windows.Forms.PictureBox
    Friend WithEvents LAB_L3 As System.Windows.Forms.Label
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents LAB_L16 As System.Windows.Forms.Label
    Friend WithEvents LAB_EQT As System.Windows.Forms.Label
    Friend WithEvents EfgGroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Name As Elegant.Ui.TextBox
    Friend WithEvents EfgGroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_SectionData As Elegant.Ui.Button
    Friend WithEvents CHK_UseRT As Elegant.Ui.CheckBox
    Friend WithEvents CBX_Wall As Elegant.Ui.ComboBox
    Friend WithEvents Label1 As Elegant.Ui.Label
    Friend WithEvents Label2 As Elegant.Ui.Label
    Friend WithEvents EfgGroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Top As Elegant.Ui.TextBox
    Friend WithEvents Label19 As Elegant.Ui.Label
    Friend WithEvents Label83 As Elegant.Ui.Label
    Friend WithEvents TXT_PassElev As Elegant.Ui.TextBox
    Friend WithEvents CHK_UsePassiveEL As Elegant.Ui.CheckBox
    Friend WithEvents TXT_Lwall As Elegant.Ui.TextBox
    Friend WithEvents EfgGroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Y As Elegant.Ui.TextBox
    Friend WithEvents TXT_Xwall As Elegant.Ui.TextBox
    Friend WithEvents EfgGroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents RB_UseSetD As Elegant.Ui.RadioButton
    Friend WithEvents RB_UseDpercentage As Elegant.Ui.RadioButton
    Friend WithEvents RB_IgnoreDFR As Elegant.Ui.RadioButton
    Friend WithEvents TXT_DFR As Elegant.Ui.TextBox
    Friend WithEvents TXT_DFRpercent As Elegant.Ui.TextBox
    Friend WithEvents TXT_AdhesionPER As Elegant.Ui.TextBox
    Friend WithEvents GroupBox14 As System.Windows.Forms.GroupBox
    Friend WithEvents EfgGroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_AutoDimension As Elegant.Ui.CheckBox
    Friend WithEvents CHK_BotROT As Elegant.Ui.CheckBox
    Friend WithEvents CHK_TopROT As Elegant.Ui.CheckBox
    Friend WithEvents CHK_BotTR As Elegant.Ui.CheckBox
    Friend WithEvents CHK_TopTR As Elegant.Ui.CheckBox
    Friend WithEvents EfgGroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Wnd As Elegant.Ui.TextBox
End Class
End Namespace
