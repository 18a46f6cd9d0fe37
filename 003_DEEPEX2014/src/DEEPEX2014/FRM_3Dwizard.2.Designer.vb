Namespace DEEPEX2014
Partial Class FRM_3Dwizard
    Inherits System.Windows.Forms.Form

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_WP As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents CBX_WI As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_DS As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CBX_Per As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_SUR As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GRB_Easy As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents Grb_AllWales As System.Windows.Forms.GroupBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents CHK_NewPer As Elegant.Ui.CheckBox
    Friend WithEvents TXT_X As Elegant.Ui.TextBox
    Friend WithEvents TXT_Z As Elegant.Ui.TextBox
    Friend WithEvents TXT_Y As Elegant.Ui.TextBox
    Friend WithEvents TXT_DX As Elegant.Ui.TextBox
    Friend WithEvents TXT_Rsegs As Elegant.Ui.TextBox
    Friend WithEvents TXT_R As Elegant.Ui.TextBox
    Friend WithEvents TXT_Theta As Elegant.Ui.TextBox
    Friend WithEvents TXT_DY As Elegant.Ui.TextBox
    Friend WithEvents RB_Circ As Elegant.Ui.RadioButton
    Friend WithEvents RB_Rect As Elegant.Ui.RadioButton
    Friend WithEvents Label4 As Elegant.Ui.Label
    Friend WithEvents Label3 As Elegant.Ui.Label
    Friend WithEvents RB_UseExistingWallPerimeter As Elegant.Ui.RadioButton
    Friend WithEvents RB_NewWallPerimeter As Elegant.Ui.RadioButton
    Friend WithEvents CHK_GenAllWales As Elegant.Ui.CheckBox
    Friend WithEvents RB_Sur0 As Elegant.Ui.RadioButton
    Friend WithEvents RB_SUR2 As Elegant.Ui.RadioButton
    Friend WithEvents CHK_ResetEL As Elegant.Ui.CheckBox
    Friend WithEvents TXT_StageZero As Elegant.Ui.TextBox
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents PAN_CIRC As System.Windows.Forms.Panel
End Class
End Namespace
