Namespace DEEPEX2014
Partial Class FRM_ConcreteSectionsNew
    Inherits System.Windows.Forms.Form

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LST_ConcreteSections As System.Windows.Forms.ListBox
    Private WithEvents RBTN_New1 As Elegant.Ui.Button
    Private WithEvents RBTN_Delete1 As Elegant.Ui.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label80 As System.Windows.Forms.Label
    Private WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Private WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents TXT_Ctop As System.Windows.Forms.TextBox
    Friend WithEvents LAB_C_b_1 As System.Windows.Forms.Label
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents TXT_Cbot As System.Windows.Forms.TextBox
    Friend WithEvents Label79 As System.Windows.Forms.Label
    Friend WithEvents LAB_C_b_2 As System.Windows.Forms.Label
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents PIC_Draw1 As System.Windows.Forms.PictureBox
    Friend WithEvents GRB_UserRebars As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_UserRebars As System.Windows.Forms.Panel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Private WithEvents TOG_Add_Single As Elegant.Ui.ToggleButton
    Private WithEvents TOG_Add_Line As Elegant.Ui.ToggleButton
    Private WithEvents TOG_Add_Circular As Elegant.Ui.ToggleButton
    Friend WithEvents CHK_UseCustomReinforcement As System.Windows.Forms.CheckBox
    Friend WithEvents CBX_ShowReinforcement As System.Windows.Forms.ComboBox
    Friend WithEvents TXT_Detect As System.Windows.Forms.TextBox
    Friend WithEvents LAB_Y As System.Windows.Forms.Label
    Friend WithEvents LAB_X As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabProperties As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Lbl_cot_theta As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CBX_Rv As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CBX_N_of_stirrup_legs As System.Windows.Forms.ComboBox
    Friend WithEvents Panel_shear_reinf_properties As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents LAB_D23 As System.Windows.Forms.Label
    Friend WithEvents TXT_RV_sH As System.Windows.Forms.TextBox
    Friend WithEvents TXT_RV_sV As System.Windows.Forms.TextBox
    Friend WithEvents LAB_D22 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents TXT_Theta As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_Theta As System.Windows.Forms.Label
    Friend WithEvents Lbl_Alpha As System.Windows.Forms.Label
    Friend WithEvents TXT_Alpha As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Panel_Rebars_Bot As System.Windows.Forms.Panel
    Friend WithEvents Panel_Long_Reinf_PropertiesBot As System.Windows.Forms.Panel
    Friend WithEvents TXT_NRbot As System.Windows.Forms.TextBox
    Friend WithEvents Label46 As System.Windows.Forms.Label

End Class
End Namespace
