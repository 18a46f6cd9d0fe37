Namespace DEEPEX2014
Partial Class FRM_Wall
    Inherits System.Windows.Forms.Form

    Friend WithEvents CBX_MAT_TYPE_PRESTRESS As System.Windows.Forms.ComboBox
    Private WithEvents BTN_PrestressReset As Elegant.Ui.Button
    Friend WithEvents GRB_PrestressBars As System.Windows.Forms.GroupBox
    Friend WithEvents DGV_PrestressedBars As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewButtonColumn2 As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents Label5pp As System.Windows.Forms.Label
    Friend WithEvents TXT_PRS_tf As System.Windows.Forms.TextBox
    Friend WithEvents Label6pp As System.Windows.Forms.Label
    Friend WithEvents Label32p As System.Windows.Forms.Label
    Friend WithEvents TXT_PRS_td As System.Windows.Forms.TextBox
    Friend WithEvents Label7p As System.Windows.Forms.Label
    Friend WithEvents Label9p As System.Windows.Forms.Label
    Friend WithEvents TXT_PRS_ti As System.Windows.Forms.TextBox
    Friend WithEvents Label31p As System.Windows.Forms.Label
    Friend WithEvents Label5po As System.Windows.Forms.Label
    Friend WithEvents Label6po As System.Windows.Forms.Label
    Friend WithEvents TXT_PRS_H As System.Windows.Forms.TextBox
    Friend WithEvents Label7po As System.Windows.Forms.Label
    Friend WithEvents TXT_PRS_CE As System.Windows.Forms.TextBox
    Friend WithEvents PAN_PRS_JACK_MAX As System.Windows.Forms.Panel
    Friend WithEvents Label5pop As System.Windows.Forms.Label
    Friend WithEvents Label6_PRS As System.Windows.Forms.Label
    Friend WithEvents TXT_PRS_JACK_MAX_P As System.Windows.Forms.TextBox
    Friend WithEvents CHK_PRS_JackLimit As System.Windows.Forms.CheckBox
    Friend WithEvents Label3_PRS As System.Windows.Forms.Label
    Friend WithEvents Label5_PRS As System.Windows.Forms.Label
    Friend WithEvents TXT_PRS_StrengthAtPrestress As System.Windows.Forms.TextBox
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents GRB_VinylSheet As System.Windows.Forms.GroupBox
    Private WithEvents TXT_Vinyl_Fcreep As Elegant.Ui.TextBox
    Friend WithEvents Label5f As System.Windows.Forms.Label
    Friend WithEvents LAB_FY3 As System.Windows.Forms.Label
    Private WithEvents TXT_Vinyl_Vult As Elegant.Ui.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LAB_FL2 As System.Windows.Forms.Label
    Private WithEvents TXT_Vinyl_Vallow As Elegant.Ui.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents LAB_FL1 As System.Windows.Forms.Label
    Private WithEvents TXT_Vinyl_Mult As Elegant.Ui.TextBox
    Friend WithEvents Label622 As System.Windows.Forms.Label
    Friend WithEvents LAB_M2 As System.Windows.Forms.Label
    Private WithEvents TXT_Vinyl_Mallow As Elegant.Ui.TextBox
    Friend WithEvents Label522 As System.Windows.Forms.Label
    Friend WithEvents LAB_M1 As System.Windows.Forms.Label
    Private WithEvents TXT_Evinyl As Elegant.Ui.TextBox
    Friend WithEvents Label322 As System.Windows.Forms.Label
    Friend WithEvents LAB_Fy2 As System.Windows.Forms.Label
    Private WithEvents RB_VinylSheet As Elegant.Ui.RadioButton
    Private WithEvents TXT_VinylFy As Elegant.Ui.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LAB_FY5 As System.Windows.Forms.Label

End Class
End Namespace
