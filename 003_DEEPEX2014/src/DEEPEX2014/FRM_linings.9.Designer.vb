Namespace DEEPEX2014
Partial Class FRM_linings
    Inherits System.Windows.Forms.Form

    Friend WithEvents CHK_Tpanel_HasSkinWebReinf As System.Windows.Forms.CheckBox
    Friend WithEvents PAN_Tflange As System.Windows.Forms.Panel
    Friend WithEvents PAN_T_InnerFlangeR As System.Windows.Forms.Panel
    Private WithEvents TXT_T_InnerFlangeBars_N As Elegant.Ui.TextBox
    Private WithEvents CBX_T_InnerFlangeBars As Elegant.Ui.ComboBox
    Friend WithEvents Label122 As System.Windows.Forms.Label
    Friend WithEvents Label123 As System.Windows.Forms.Label
    Friend WithEvents CHK_T_UseFlangeR As System.Windows.Forms.CheckBox
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents PAN_T_WebRebars2ndLayer As System.Windows.Forms.Panel
    Private WithEvents TXT_T_WebRebars2_N As Elegant.Ui.TextBox
    Private WithEvents CBX_T_WebRebars2 As Elegant.Ui.ComboBox
    Friend WithEvents Label119 As System.Windows.Forms.Label
    Friend WithEvents Label121 As System.Windows.Forms.Label
    Friend WithEvents CHK_T_UseMultiple_LayersWeb As System.Windows.Forms.CheckBox
    Friend WithEvents PAN_T_ShearBars As System.Windows.Forms.Panel
    Private WithEvents TXT_T_StirrupLegs As Elegant.Ui.TextBox
    Friend WithEvents Label124 As System.Windows.Forms.Label
    Private WithEvents BTN_DrawConcSec As Elegant.Ui.Button
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents PAN_Secant_EmptyPiles As System.Windows.Forms.Panel
    Friend WithEvents Label126 As System.Windows.Forms.Label
    Private WithEvents CHK_Secant_UseMultipleEmptyPiles As Elegant.Ui.CheckBox
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents CBX_Secant_EmptyPiles As System.Windows.Forms.ComboBox
    Friend WithEvents Label125 As System.Windows.Forms.Label
    Private WithEvents DRP_SheetPile_Interlock As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu1 As Elegant.Ui.PopupMenu
    Private WithEvents BTN_Interlock_BS As Elegant.Ui.Button
    Private WithEvents BTN_Interlock_DH As Elegant.Ui.Button
    Private WithEvents BTN_Interlock_DHL As Elegant.Ui.Button
    Private WithEvents BTN_Interlock_DJ As Elegant.Ui.Button
    Private WithEvents BTN_Interlock_SJ As Elegant.Ui.Button
    Private WithEvents BTN_Interlock_TF As Elegant.Ui.Button
    Private WithEvents BTN_Interlock_TFX As Elegant.Ui.Button
    Private WithEvents BTN_Interlock_HG As Elegant.Ui.Button
    Private WithEvents TXT_SheetInterlock As Elegant.Ui.TextBox
    Private WithEvents BTN_Interlock_FS As Elegant.Ui.Button
    Private WithEvents BTN_Interlock_KL As Elegant.Ui.Button
    Friend WithEvents CHK_CutWallFace As System.Windows.Forms.CheckBox
    Private WithEvents CHK_UseManualReinforcement As Elegant.Ui.CheckBox
    Friend WithEvents BTN_EditCustomR As System.Windows.Forms.Button
    Friend WithEvents CBX_SHEET_MAN As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_SHEET_COUNTRY As System.Windows.Forms.ComboBox
    Friend WithEvents EFG_Lag_3C As System.Windows.Forms.GroupBox

    Private WithEvents LAB_FY10 As Elegant.Ui.Label
    Private WithEvents LAB_DX71 As Elegant.Ui.Label
End Class
End Namespace
