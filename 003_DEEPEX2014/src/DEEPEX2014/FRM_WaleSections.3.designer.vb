Namespace DEEPEX2014
Partial Class FRM_WaleSections
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents LAB_D1 As System.Windows.Forms.Label
    Friend WithEvents TXT_Dsp As System.Windows.Forms.TextBox
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents RB_IsConc As System.Windows.Forms.RadioButton
    Friend WithEvents TabPage3 As Windows.Forms.TabPage
    Friend WithEvents GRB_Rebar2 As Windows.Forms.GroupBox
    Friend WithEvents LAB_D23 As Windows.Forms.Label
    Friend WithEvents TXT_RV_sH As Windows.Forms.TextBox
    Friend WithEvents Label26 As Windows.Forms.Label
    Friend WithEvents CBX_Rv As Windows.Forms.ComboBox
    Friend WithEvents CBX_Rtop As Windows.Forms.ComboBox
    Friend WithEvents LAB_D22 As Windows.Forms.Label
    Friend WithEvents TXT_RV_sV As Windows.Forms.TextBox
    Friend WithEvents LAB_A6 As Windows.Forms.Label
    Friend WithEvents TXT_RV_As As Windows.Forms.TextBox
    Friend WithEvents Label18 As Windows.Forms.Label
    Friend WithEvents Label20 As Windows.Forms.Label
    Friend WithEvents Label81 As Windows.Forms.Label
    Friend WithEvents LAB_D17 As Windows.Forms.Label
    Friend WithEvents LAB_D18 As Windows.Forms.Label
    Friend WithEvents TXT_Cbot As Windows.Forms.TextBox
    Friend WithEvents TXT_Ctop As Windows.Forms.TextBox
    Friend WithEvents Label79 As Windows.Forms.Label
    Friend WithEvents Label46 As Windows.Forms.Label
    Friend WithEvents Label49 As Windows.Forms.Label
    Friend WithEvents LAB_A4 As Windows.Forms.Label
    Friend WithEvents TXT_AsBot As Windows.Forms.TextBox
    Friend WithEvents LAB_A3 As Windows.Forms.Label
    Friend WithEvents TXT_AsTop As Windows.Forms.TextBox
    Friend WithEvents Label58 As Windows.Forms.Label
    Friend WithEvents Label60 As Windows.Forms.Label
    Friend WithEvents Label61 As Windows.Forms.Label
    Friend WithEvents TXT_NRbot As Windows.Forms.TextBox
    Friend WithEvents CBX_Rbot As Windows.Forms.ComboBox
    Friend WithEvents Label63 As Windows.Forms.Label
    Friend WithEvents TXT_NRtop As Windows.Forms.TextBox
    Friend WithEvents Label64 As Windows.Forms.Label
    Friend WithEvents LAB_D15 As Windows.Forms.Label
    Friend WithEvents TXT_Bw As Windows.Forms.TextBox
    Friend WithEvents Label66 As Windows.Forms.Label
    Friend WithEvents LAB_D16 As Windows.Forms.Label
    Friend WithEvents TXT_tf As Windows.Forms.TextBox
    Friend WithEvents Label68 As Windows.Forms.Label
    Friend WithEvents LAB_D14 As Windows.Forms.Label
    Friend WithEvents TXT_Bf As Windows.Forms.TextBox
    Friend WithEvents Label70 As Windows.Forms.Label
    Friend WithEvents Label71 As Windows.Forms.Label
    Friend WithEvents TXT_Ixx As Windows.Forms.TextBox
    Friend WithEvents Label72 As Windows.Forms.Label
    Friend WithEvents LAB_A2 As Windows.Forms.Label
    Friend WithEvents TXT_Afix As Windows.Forms.TextBox
    Friend WithEvents Label74 As Windows.Forms.Label
    Friend WithEvents LAB_D13 As Windows.Forms.Label
    Friend WithEvents TXT_D As Windows.Forms.TextBox
End Class
End Namespace
