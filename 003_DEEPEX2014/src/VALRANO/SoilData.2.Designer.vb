Namespace DEEPEX2014
Partial Class SoilData
    Inherits System.Windows.Forms.Form

    Private WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents TabPage4 As TabPage
    Private WithEvents BTN_New As Elegant.Ui.Button
    Private WithEvents BTN_Copy As Elegant.Ui.Button
    Private WithEvents BTN_Paste As Elegant.Ui.Button
    Private WithEvents BTN_Delete As Elegant.Ui.Button
    Private WithEvents Button3 As Elegant.Ui.Button
    Private WithEvents Button8 As Elegant.Ui.Button
    Private WithEvents BTN_Su_Estimate As Elegant.Ui.Button
    Private WithEvents BTN_EST_C As Elegant.Ui.Button
    Private WithEvents BTN_FRpeak_EstimateN As Elegant.Ui.Button
    Private WithEvents BTN_FRcv_EstimateN As Elegant.Ui.Button
    Private WithEvents BTN_FRestimaten As Elegant.Ui.Button
    Private WithEvents Button2N As Elegant.Ui.Button
    Private WithEvents Button1N As Elegant.Ui.Button
    Private WithEvents BTN_DR_Estimate As Elegant.Ui.Button
    Private WithEvents BTN_n60Calculate As Elegant.Ui.Button
    Private WithEvents BTN_Est_KoNC As Elegant.Ui.Button
    Private WithEvents BTN_Est_KpP As Elegant.Ui.Button
    Private WithEvents BTTN_Est_KpCV As Elegant.Ui.Button
    Private WithEvents BTN_KaP_Est As Elegant.Ui.Button
    Private WithEvents BTN_KaCV_Est As Elegant.Ui.Button
    Private WithEvents BTN_EST_EU As Elegant.Ui.Button
    Private WithEvents BTN_EST_AlphaV As Elegant.Ui.Button
    Private WithEvents BTN_EST_exp As Elegant.Ui.Button
    Private WithEvents BTN_EST_EloadMenu As Elegant.Ui.Button
    Private WithEvents BTN_EST_AlphaHN As Elegant.Ui.Button
    Private WithEvents BTN_ATM As Elegant.Ui.Button
    Private WithEvents BTN_KUR As Elegant.Ui.Button
    Private WithEvents BTN_EUR As Elegant.Ui.Button
    Private WithEvents Button9N As Elegant.Ui.Button
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Panel4 As Panel
    Friend WithEvents Panel5 As Panel
    Friend WithEvents Panel6 As Panel
    Friend WithEvents Panel8 As Panel
    Friend WithEvents EfgGroupBox1 As GroupBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents GroupBox8 As GroupBox
    Friend WithEvents GroupBox7 As GroupBox
    Friend WithEvents GroupBox9 As GroupBox
    Friend WithEvents GroupBox10 As GroupBox
    Friend WithEvents GRBSoilData As GroupBox
    Friend WithEvents EfgGroupBox8 As GroupBox
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents GRB_Springs As GroupBox
    Friend WithEvents GroupBox1 As GroupBox
End Class
End Namespace
