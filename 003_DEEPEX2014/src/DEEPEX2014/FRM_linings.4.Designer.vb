Namespace DEEPEX2014
Partial Class FRM_linings
    Inherits System.Windows.Forms.Form

    Private WithEvents Label28 As Elegant.Ui.Label
    Private WithEvents Label27 As Elegant.Ui.Label
    Private WithEvents LAB_DX41 As Elegant.Ui.Label
    Private WithEvents RTXT_TimberLag_T As Elegant.Ui.TextBox
    Private WithEvents BTN_TimberLag_Edit As Elegant.Ui.Button
    Friend WithEvents EFG_Lag_3 As System.Windows.Forms.GroupBox
    Private WithEvents Label37 As Elegant.Ui.Label
    Private WithEvents Label33 As Elegant.Ui.Label
    Private WithEvents Label34 As Elegant.Ui.Label
    Private WithEvents BTN_ConcLag_Edit As Elegant.Ui.Button
    Private WithEvents Label45 As Elegant.Ui.Label
    Private WithEvents LAB_DX40 As Elegant.Ui.Label
    Private WithEvents RTXT_LagArch As Elegant.Ui.TextBox
    Private WithEvents RTXT_ConcLag_T As Elegant.Ui.TextBox
    Private WithEvents CBX_ConcLag As Elegant.Ui.ComboBox
    Friend WithEvents EFG_Lag_4 As System.Windows.Forms.GroupBox
    Private WithEvents LST_LagPosition As Elegant.Ui.ComboBox
    Friend WithEvents TabPageDraw As System.Windows.Forms.TabPage
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Private WithEvents TXT_ConcIeffect As Elegant.Ui.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents TXT_AlphaSheet As Elegant.Ui.TextBox
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Private WithEvents CHK_TreatAsSlab As Elegant.Ui.CheckBox
    Friend WithEvents LAB_Pipe As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Private WithEvents TXT_LxUnbrace1 As Elegant.Ui.TextBox
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Private WithEvents TXT_LxUnbrace2 As Elegant.Ui.TextBox
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents TabPageMultipleReinforcement As System.Windows.Forms.TabPage
    Friend WithEvents DGV_MultipleReinforcement As System.Windows.Forms.DataGridView
    Private WithEvents CHK_UseMultipleReinforcements As Elegant.Ui.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Private WithEvents BTN_MR_Delete As Elegant.Ui.Button
    Private WithEvents BTN_MR_Add As Elegant.Ui.Button
    Friend WithEvents Panel_ShearR As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents CBX_SteelSection As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_SoldierPile1 As System.Windows.Forms.ComboBox
    Friend WithEvents GRB_PileOffset As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_L15 As System.Windows.Forms.Label
    Private WithEvents TXT_PileOffset As Elegant.Ui.TextBox
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Private WithEvents CHK_UsePileOffset As Elegant.Ui.CheckBox
    Friend WithEvents Label75 As System.Windows.Forms.Label

End Class
End Namespace
