Namespace DEEPEX2014
Partial Class FRM_linings
    Inherits System.Windows.Forms.Form

    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Private WithEvents CBX_BoxSheet As Elegant.Ui.ComboBox
    Private WithEvents Label149 As Elegant.Ui.Label
    Friend WithEvents PAN_BoxSheets As System.Windows.Forms.Panel
    Private WithEvents CBX_BoxSheets1 As Elegant.Ui.ComboBox
    Private WithEvents Label135 As Elegant.Ui.Label
    Friend WithEvents GRB_TimberMat As System.Windows.Forms.GroupBox
    Private WithEvents BTN_TIMBERMAT_EDIT As Elegant.Ui.Button
    Private WithEvents CBX_TimberMAT As Elegant.Ui.ComboBox
    Friend WithEvents BTN_Recalc_Conc_Ixx As Button
    Friend WithEvents Label141 As Label
    Private WithEvents TXT_ConcIeffect2 As Elegant.Ui.TextBox
    Friend WithEvents Label138 As Label
    Friend WithEvents PAN_CONC_EFF2 As Panel
    Friend WithEvents BTN_SecondaryPileReinf As Button
    Friend WithEvents PAN_REINF_GEN As Panel
    Friend WithEvents Panel11 As Panel
    Friend WithEvents Panel12 As Panel
    Private WithEvents BTN_Duplicate As Elegant.Ui.Button
    Friend WithEvents BTN_SecondaryReinf2 As Button

    Friend WithEvents CBX_SheetPile1A As ComboBox
    Friend WithEvents CBX_SheetPileA As ComboBox
    Friend WithEvents PIC_DRAW As PictureBox
    Friend WithEvents LAB_EFF_NOTE As Label
    Private WithEvents RB_TimberSheet As Elegant.Ui.RadioButton
    Friend WithEvents CHK_UseGFRP As CheckBox
    Friend WithEvents PAN_GFRP As Panel
    Private WithEvents BTN_GFRP As Elegant.Ui.Button
    Friend WithEvents Label3ps As Label
    Private WithEvents CBX_GFRP As Elegant.Ui.ComboBox
    Friend WithEvents PAN_PRESTRESS_TYPE As Panel
    Friend WithEvents CBX_ConcSectionSubType As ComboBox
    Friend WithEvents GRB_PRESTRESSED As GroupBox
    Friend WithEvents GRB_PRESTRESSED1 As GroupBox
    Private WithEvents BTN_PrestressErase As Elegant.Ui.Button
    Friend WithEvents GroupBox10 As GroupBox
    Friend WithEvents GRB_PRESTRESS_DIM As GroupBox
    Friend WithEvents PAN_PRESTRESS_DIM_B As Panel
    Friend WithEvents Label29p As Label
    Friend WithEvents TXT_Prestress_Ny As TextBox
    Friend WithEvents TXT_PrestressB As TextBox
    Friend WithEvents Label5p As Label
    Friend WithEvents LAB_DX31 As Label
    Friend WithEvents PAN_PRESTRESS_DIM_D As Panel
    Friend WithEvents Label6p As Label
    Friend WithEvents TXT_Prestress_Nx As TextBox
    Friend WithEvents TXT_Prestress_Dx As TextBox
    Friend WithEvents Label25p As Label
    Friend WithEvents LAB_DX30 As Label
    Friend WithEvents CBX_PrestressLayout As ComboBox
    Friend WithEvents GroupBox9p As GroupBox
End Class
End Namespace
