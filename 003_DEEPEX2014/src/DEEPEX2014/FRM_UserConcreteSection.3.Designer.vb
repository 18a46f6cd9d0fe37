Namespace DEEPEX2014
Partial Class FRM_UserConcreteSection
    Inherits System.Windows.Forms.Form

    Friend WithEvents Panel_Long_Reinf_Properties As Panel
    Friend WithEvents Label49 As Label
    Friend WithEvents TXT_NRtop As System.Windows.Forms.TextBox
    Friend WithEvents CBX_Rtop As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel_Clearance As System.Windows.Forms.Panel
    Friend WithEvents BTN_EST_Clearance As System.Windows.Forms.Button
    Friend WithEvents TXT_C As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_C As System.Windows.Forms.Label
    Friend WithEvents LAB_C As System.Windows.Forms.Label
    Friend WithEvents Panel_T As System.Windows.Forms.Panel
    Friend WithEvents BTN_EST_Beff As System.Windows.Forms.Button
    Friend WithEvents TXT_tf As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LAB_tf As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_Bf As System.Windows.Forms.TextBox
    Friend WithEvents LAB_Beff As System.Windows.Forms.Label
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents Panel_Rect As System.Windows.Forms.Panel
    Friend WithEvents TXT_Bw As System.Windows.Forms.TextBox
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents TXT_D As System.Windows.Forms.TextBox
    Friend WithEvents LAB_H As System.Windows.Forms.Label
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents LAB_B As System.Windows.Forms.Label
    Friend WithEvents TXT_Ixx As System.Windows.Forms.TextBox
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents Panel_Circ As System.Windows.Forms.Panel
    Friend WithEvents TXT_R As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LAB_R As System.Windows.Forms.Label
    Friend WithEvents LAB_A2 As System.Windows.Forms.Label
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents TXT_Afix As System.Windows.Forms.TextBox
    Friend WithEvents PBX_Sections As System.Windows.Forms.PictureBox
    Friend WithEvents TabReinforcement As System.Windows.Forms.TabPage
    Friend WithEvents GRB_User As System.Windows.Forms.GroupBox
    Friend WithEvents Button1 As Elegant.Ui.Button
    Friend WithEvents BTN_ As Elegant.Ui.Button
    Friend WithEvents BTN_ResetUserBars As Elegant.Ui.Button
    Friend WithEvents DGV_User As System.Windows.Forms.DataGridView
    Friend WithEvents COL_Name As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Edit As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents GroupBox5 As GroupBox
    Private WithEvents BTN_AddHollowBar As Elegant.Ui.Button
    Friend WithEvents CHK_HasSteelSections As CheckBox
    Private WithEvents BTN_AddSteelSection As Elegant.Ui.Button
    Private WithEvents BTN_EraseAllSteelSections As Elegant.Ui.Button
    Friend WithEvents DGR_SteelBeams As DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewButtonColumn1 As DataGridViewButtonColumn
End Class
End Namespace
