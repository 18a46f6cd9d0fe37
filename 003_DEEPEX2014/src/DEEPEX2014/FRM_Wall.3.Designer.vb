Namespace DEEPEX2014
Partial Class FRM_Wall
    Inherits System.Windows.Forms.Form


    Private WithEvents TXT_IxxSheet As Elegant.Ui.TextBox
    Private WithEvents TXT_bSheet As Elegant.Ui.TextBox
    Private WithEvents TXT_hSheet As Elegant.Ui.TextBox
    Private WithEvents TXT_TwSheet As Elegant.Ui.TextBox
    Private WithEvents TXT_TfSheet As Elegant.Ui.TextBox
    Private WithEvents TXT_Asheet As Elegant.Ui.TextBox
    Private WithEvents Button1 As Elegant.Ui.Button
    Friend WithEvents GRB_Rebar2 As System.Windows.Forms.GroupBox
    Friend WithEvents GRB_Rebar1 As System.Windows.Forms.GroupBox
    Friend WithEvents EfgGroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents EfgGroupBox7 As System.Windows.Forms.GroupBox
    Private WithEvents TXT_NRtop As Elegant.Ui.TextBox
    Private WithEvents TXT_AsBot As Elegant.Ui.TextBox
    Private WithEvents TXT_AsTop As Elegant.Ui.TextBox
    Private WithEvents CBX_Rtop As Elegant.Ui.ComboBox
    Private WithEvents TXT_NRbot As Elegant.Ui.TextBox
    Private WithEvents TXT_Cbot As Elegant.Ui.TextBox
    Private WithEvents TXT_Ctop As Elegant.Ui.TextBox
    Private WithEvents TXT_D As Elegant.Ui.TextBox
    Private WithEvents TXT_tf As Elegant.Ui.TextBox
    Private WithEvents TXT_Ixx As Elegant.Ui.TextBox
    Private WithEvents TXT_Bw As Elegant.Ui.TextBox
    Private WithEvents TXT_Afix As Elegant.Ui.TextBox
    Private WithEvents TXT_RV_sV As Elegant.Ui.TextBox
    Private WithEvents TXT_RV_As As Elegant.Ui.TextBox
    Private WithEvents CBX_Rv As Elegant.Ui.ComboBox
    Private WithEvents CHK_IsSpiral As Elegant.Ui.CheckBox
    Private WithEvents TXT_RV_sH As Elegant.Ui.TextBox
    Friend WithEvents EFG_Lag_0 As System.Windows.Forms.GroupBox
    Private WithEvents RB_Lag_Concrete As Elegant.Ui.RadioButton
    Private WithEvents RB_Lag_Timber As Elegant.Ui.RadioButton
    Friend WithEvents EFG_Lag_2 As System.Windows.Forms.GroupBox
    Private WithEvents CBX_TimberLag As Elegant.Ui.ComboBox

End Class
End Namespace
