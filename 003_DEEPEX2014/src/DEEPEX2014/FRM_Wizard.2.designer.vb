Namespace DEEPEX2014
Partial Class FRM_Wizard
    Inherits System.Windows.Forms.Form

    Friend WithEvents CHK_CircularWalers As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_ConstructLiners As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_CreateCapBeam As System.Windows.Forms.CheckBox
    Friend WithEvents GRB_Walers As System.Windows.Forms.GroupBox
    Friend WithEvents GRB_LinerOptions As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_LinerTensionGap As System.Windows.Forms.CheckBox
    Friend WithEvents LAB_L42 As Elegant.Ui.Label
    Friend WithEvents TXT_LinerThick As Elegant.Ui.TextBox
    Friend WithEvents Label49 As Elegant.Ui.Label
    Friend WithEvents GRB_CapBeam As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_L41 As Elegant.Ui.Label
    Friend WithEvents TXT_CAP_B As Elegant.Ui.TextBox
    Friend WithEvents Label50 As Elegant.Ui.Label
    Friend WithEvents LAB_L40 As Elegant.Ui.Label
    Friend WithEvents TXT_CAP_H As Elegant.Ui.TextBox
    Friend WithEvents Label48 As Elegant.Ui.Label
    Friend WithEvents RB_CircWaler_CONC As Elegant.Ui.RadioButton
    Friend WithEvents PAN_CircWalers As System.Windows.Forms.Panel
    Friend WithEvents LAB_DX41 As Elegant.Ui.Label
    Friend WithEvents TXT_RING_Thick As Elegant.Ui.TextBox
    Friend WithEvents Label51 As Elegant.Ui.Label
    Friend WithEvents LAB_DX40 As Elegant.Ui.Label
    Friend WithEvents TXT_RING_H As Elegant.Ui.TextBox
    Friend WithEvents Label53 As Elegant.Ui.Label
    Friend WithEvents RB_CircWaler_Steel As Elegant.Ui.RadioButton
    Friend WithEvents CBX_RING_SteelSection As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_SUR_TWOSTEP As System.Windows.Forms.Panel
    Friend WithEvents PAN_SUR_TRIANGULAR As System.Windows.Forms.Panel
    Friend WithEvents PAN_Q_STRIP As System.Windows.Forms.Panel
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents TXT_Q_Behind As Elegant.Ui.TextBox
    Friend WithEvents LAB_L21 As System.Windows.Forms.Label
    Friend WithEvents TXT_Q_STRIP As Elegant.Ui.TextBox
    Friend WithEvents LAB_Q4 As System.Windows.Forms.Label
    Friend WithEvents TXT_Q_STRIP_L As Elegant.Ui.TextBox
    Friend WithEvents LAB_L20 As System.Windows.Forms.Label
    Friend WithEvents RB_Q_Strip As Elegant.Ui.RadioButton
    Friend WithEvents LAB_Rshaft As Elegant.Ui.Label
    Friend WithEvents Label52 As Elegant.Ui.Label
    Friend WithEvents Label54 As Elegant.Ui.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents LAB_L32 As Elegant.Ui.Label
    Friend WithEvents LAB_31 As Elegant.Ui.Label
    Friend WithEvents LAB_L30 As Elegant.Ui.Label
    Friend WithEvents BTN_SectionData As Elegant.Ui.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents PIC_Draw1 As System.Windows.Forms.PictureBox
    Friend WithEvents CBX_Support As System.Windows.Forms.ComboBox

    Friend WithEvents PAN_FREE_L As System.Windows.Forms.Panel
    Friend WithEvents PAN_LB As System.Windows.Forms.Panel
    Friend WithEvents CBX_LEM_BeamSupportAnalysis As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_LFIX As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents GAL_PROB_TYPE As Elegant.Ui.Gallery
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents PAN_SUPPORTS As System.Windows.Forms.Panel
    Friend WithEvents GRB_SUPPORT_DIMENSIONS As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_HORIZONTAL_SPACING As System.Windows.Forms.Panel

    Friend WithEvents GRB_Angles As System.Windows.Forms.GroupBox
    Friend WithEvents GRB_FREE_LENGTH As System.Windows.Forms.GroupBox
    Friend WithEvents GRB_SUP_SECTIONS As System.Windows.Forms.GroupBox


    Friend WithEvents Panel3 As Panel
    Friend WithEvents PAN_Hwall2 As Panel
    Friend WithEvents LAB_HH2 As Elegant.Ui.Label
    Friend WithEvents LAB_L25 As Elegant.Ui.Label
    Friend WithEvents TXT_Hwall2 As Elegant.Ui.TextBox
    Friend WithEvents PAN_B2 As Panel
End Class
End Namespace
