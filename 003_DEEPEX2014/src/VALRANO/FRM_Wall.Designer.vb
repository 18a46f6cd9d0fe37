Namespace DEEPEX2014
Partial Class FRM_Wall
    Inherits System.Windows.Forms.Form

    Friend WithEvents PAN_VINYLCBX2 As System.Windows.Forms.Panel
    Friend WithEvents CBX_VinylSheets As System.Windows.Forms.ComboBox
    Private WithEvents Label7SS As Elegant.Ui.Label
    Friend WithEvents PAN_SHEET2 As System.Windows.Forms.Panel
    Friend WithEvents PAN_VINYL3 As System.Windows.Forms.Panel
    Friend WithEvents CBX_VINYL2 As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_SHEET_Q1 As System.Windows.Forms.Panel
    Friend WithEvents LAB_VINYL_MAN As System.Windows.Forms.Label
    Private WithEvents RB_CorrugatedSheet As Elegant.Ui.RadioButton
    Friend WithEvents GRB_Corrugated As System.Windows.Forms.GroupBox
    Private WithEvents TXT_COR_AffectPer As Elegant.Ui.TextBox
    Friend WithEvents Label7c As System.Windows.Forms.Label
    Friend WithEvents LAB_PP1 As System.Windows.Forms.Label
    Friend WithEvents LAB_FY102 As System.Windows.Forms.Label
    Private WithEvents TXT_COR_E As Elegant.Ui.TextBox
    Friend WithEvents Label158C As System.Windows.Forms.Label
    Friend WithEvents CBX_COR_TYPE As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_COR_MomentCalcType As System.Windows.Forms.ComboBox
    Friend WithEvents LAB_L101 As System.Windows.Forms.Label
    Private WithEvents Label83c As Elegant.Ui.Label
    Friend WithEvents Label9C As System.Windows.Forms.Label
    Friend WithEvents PAN_COR_MCAP As System.Windows.Forms.Panel
    Private WithEvents TXT_COR_McapULT As Elegant.Ui.TextBox
    Friend WithEvents LAB_M101 As System.Windows.Forms.Label
    Friend WithEvents Label150c As System.Windows.Forms.Label
    Private WithEvents TXT_COR_McapALL As Elegant.Ui.TextBox
    Friend WithEvents LAB_M100 As System.Windows.Forms.Label
    Friend WithEvents Label157C As System.Windows.Forms.Label
    Private WithEvents TXT_COR_h As Elegant.Ui.TextBox
    Private WithEvents TXT_COR_xNA As Elegant.Ui.TextBox
    Friend WithEvents Label10c As System.Windows.Forms.Label
    Friend WithEvents LAB_DX106 As System.Windows.Forms.Label
    Private WithEvents TXT_COR_CAGE As Elegant.Ui.TextBox
    Friend WithEvents Label145C As System.Windows.Forms.Label
    Friend WithEvents LAB_L102 As System.Windows.Forms.Label
    Friend WithEvents Panel_Bolts As System.Windows.Forms.Panel
    Friend WithEvents LAB_DX105 As System.Windows.Forms.Label
    Friend WithEvents TXT_COR_BoltOpenH As System.Windows.Forms.TextBox
    Friend WithEvents Label156 As Elegant.Ui.Label
    Friend WithEvents LAB_DX104 As System.Windows.Forms.Label
    Friend WithEvents TXT_COR_BoltOpenV As System.Windows.Forms.TextBox
    Friend WithEvents Label154 As Elegant.Ui.Label
    Friend WithEvents LAB_DX103 As System.Windows.Forms.Label
    Friend WithEvents TXT_COR_SBOLT As System.Windows.Forms.TextBox
    Friend WithEvents Label151 As Elegant.Ui.Label
    Friend WithEvents LAB_FY101 As System.Windows.Forms.Label
    Friend WithEvents TXT_BoltFu As System.Windows.Forms.TextBox
    Friend WithEvents Label147 As Elegant.Ui.Label
    Friend WithEvents LAB_A11 As System.Windows.Forms.Label
    Friend WithEvents TXT_BoltArea As System.Windows.Forms.TextBox
    Friend WithEvents Label108c As Elegant.Ui.Label
    Friend WithEvents LAB_DX3 As System.Windows.Forms.Label
    Friend WithEvents TXT_BoltDiam As System.Windows.Forms.TextBox
    Friend WithEvents Label143c As Elegant.Ui.Label
    Friend WithEvents Label144 As Elegant.Ui.Label
    Friend WithEvents CBX_Bolts As System.Windows.Forms.ComboBox
    Friend WithEvents Label11c As System.Windows.Forms.Label
    Private WithEvents TXT_COR_r As Elegant.Ui.TextBox
    Private WithEvents TXT_COR_L As Elegant.Ui.TextBox
    Private WithEvents TXT_COR_A As Elegant.Ui.TextBox
End Class
End Namespace
