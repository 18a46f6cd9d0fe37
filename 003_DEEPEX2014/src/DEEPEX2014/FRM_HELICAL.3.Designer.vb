Namespace DEEPEX2014
Partial Class FRM_Helical
    Inherits System.Windows.Forms.Form

    Friend WithEvents TXT_Tplastic As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TXT_Qshaft As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TXT_Pitch As System.Windows.Forms.TextBox
    Friend WithEvents LAB_D6 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TXT_Th As System.Windows.Forms.TextBox
    Friend WithEvents LAB_D5 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents TXT_Qs As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents TXT_S As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents TXT_Nhelix As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents TXT_InitialOffset As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L4 As System.Windows.Forms.Label
    Friend WithEvents TXT_WEB As System.Windows.Forms.TextBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents TXT_TEL As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents TXT_MAN As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents GRB_Torque As System.Windows.Forms.GroupBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents TXT_Kt As System.Windows.Forms.TextBox
    Friend WithEvents TXT_TorqueRating As System.Windows.Forms.TextBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents LAB_Fc1 As System.Windows.Forms.Label
    Friend WithEvents CBX_Fu As System.Windows.Forms.ComboBox
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents LAB_F11 As System.Windows.Forms.Label
    Friend WithEvents TXT_Qut As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Panel_Plate_Single As Elegant.Ui.Panel
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents CHK_UseDifferentPlates As System.Windows.Forms.CheckBox
    Friend WithEvents Panel_PlateTable As Elegant.Ui.Panel
    Friend WithEvents DGV_Plates As DataGridView
    Friend WithEvents Panel4 As Panel
    Friend WithEvents BTN_DelPlate As Elegant.Ui.Button
    Friend WithEvents BTN_AddPlate As Elegant.Ui.Button
    Friend WithEvents BTN_KT_EST As Elegant.Ui.Button
End Class
End Namespace
