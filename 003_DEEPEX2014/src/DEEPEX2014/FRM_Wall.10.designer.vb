Namespace DEEPEX2014
Partial Class FRM_Wall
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
    Friend WithEvents BTN_Recalc_Conc_Ixx As System.Windows.Forms.Button
    Friend WithEvents Label141 As System.Windows.Forms.Label
    Private WithEvents TXT_ConcIeffect2 As Elegant.Ui.TextBox
    Friend WithEvents Label138 As System.Windows.Forms.Label
    Friend WithEvents PAN_CONC_EFF2 As System.Windows.Forms.Panel
    Friend WithEvents BTN_SecondaryPileReinf As System.Windows.Forms.Button
    Friend WithEvents PAN_REINF_GEN As System.Windows.Forms.Panel
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Private WithEvents BTN_Duplicate As Elegant.Ui.Button
    Friend WithEvents BTN_SecondaryReinf2 As System.Windows.Forms.Button
    Friend WithEvents CBX_SheetPile1A As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_SheetPileA As System.Windows.Forms.ComboBox
    Friend WithEvents PIC_DRAW As System.Windows.Forms.PictureBox
    Friend WithEvents LAB_EFF_NOTE As System.Windows.Forms.Label
    Private WithEvents RB_TimberSheet As Elegant.Ui.RadioButton
    Friend WithEvents CHK_UseGFRP As System.Windows.Forms.CheckBox
    Friend WithEvents PAN_GFRP As System.Windows.Forms.Panel
    Private WithEvents BTN_GFRP As Elegant.Ui.Button
    Friend WithEvents Label3ps As System.Windows.Forms.Label
    Private WithEvents CBX_GFRP As Elegant.Ui.ComboBox
    Friend WithEvents PAN_PRESTRESS_TYPE As System.Windows.Forms.Panel
    Friend WithEvents CBX_ConcSectionSubType As System.Windows.Forms.ComboBox
    Friend WithEvents GRB_PRESTRESSED As System.Windows.Forms.GroupBox
    Friend WithEvents GRB_PRESTRESSED1 As System.Windows.Forms.GroupBox
    Private WithEvents BTN_PrestressErase As Elegant.Ui.Button
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents GRB_PRESTRESS_DIM As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_PRESTRESS_DIM_B As System.Windows.Forms.Panel
    Friend WithEvents Label29p As System.Windows.Forms.Label
    Friend WithEvents TXT_Prestress_Ny As System.Windows.Forms.TextBox
    Friend WithEvents TXT_PrestressB As System.Windows.Forms.TextBox
    Friend WithEvents Label5p As System.Windows.Forms.Label
    Friend WithEvents LAB_DX31 As System.Windows.Forms.Label
    Friend WithEvents PAN_PRESTRESS_DIM_D As System.Windows.Forms.Panel
    Friend WithEvents Label6p As System.Windows.Forms.Label
    Friend WithEvents TXT_Prestress_Nx As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Prestress_Dx As System.Windows.Forms.TextBox
    Friend WithEvents Label25p As System.Windows.Forms.Label
    Friend WithEvents LAB_DX30 As System.Windows.Forms.Label
    Friend WithEvents CBX_PrestressLayout As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox9p As System.Windows.Forms.GroupBox
End Class
End Namespace
