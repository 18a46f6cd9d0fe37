Namespace DEEPEX2014
Partial Class FRM_WaleSections
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label76 As Label
    Friend WithEvents Label80 As Label
    Friend WithEvents Label62 As Label
    Friend WithEvents Label24 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents CHK_AutoRotate As CheckBox
    Friend WithEvents CHK_Rinternal As CheckBox
    Friend WithEvents Label35 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents TXT_AngleB As TextBox
    Friend WithEvents CHK_CapBeam As CheckBox
    Friend WithEvents CHK_UseMultBeams As CheckBox
    Friend WithEvents Label4 As Label
    Friend WithEvents TXT_Nbeams As TextBox
    Friend WithEvents GRB_STL As GroupBox
    Friend WithEvents CBX_FySteel As ComboBox
    Friend WithEvents LAB_FC3 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents GRB_CONC As GroupBox
    Friend WithEvents CBX_fyRebar As ComboBox
    Friend WithEvents CBX_Fc As ComboBox
    Friend WithEvents LAB_Fc1 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents LAB_Fc2 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents TXT_C As TextBox
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents TXT_LC As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents ErrorProvider1 As ErrorProvider
    Friend WithEvents CBX_RebarMat As ComboBox
    Friend WithEvents CBX_ConcMat As ComboBox
    Friend WithEvents Label44 As Label
    Friend WithEvents Label41 As Label
    Friend WithEvents Label47 As Label
    Friend WithEvents CBX_SteelMat As ComboBox
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents RBTN_New1 As Elegant.Ui.Button
    Friend WithEvents RBTN_Delete1 As Elegant.Ui.Button
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents CBX_ConcreteSection As ComboBox
    Friend WithEvents CHK_ManSteel As CheckBox
    Friend WithEvents TabControl2 As TabControl
    Friend WithEvents TabPage4 As TabPage
    Friend WithEvents PIC_Draw1 As PictureBox
    Friend WithEvents CBX_BEAM_TYPE As ComboBox
    Friend WithEvents PictureBox1 As PictureBox
End Class
End Namespace
