Namespace DEEPEX2014
Partial Class FRM_UserConcreteSection
    Inherits System.Windows.Forms.Form

    Friend WithEvents TabControl2 As Windows.Forms.TabControl
    Friend WithEvents TabPage4 As Windows.Forms.TabPage
    Friend WithEvents PIC_Draw1 As Windows.Forms.PictureBox
    Friend WithEvents GRB_UserRebars As Windows.Forms.GroupBox
    Friend WithEvents PAN_UserRebars As Windows.Forms.Panel
    Friend WithEvents Label11 As Windows.Forms.Label
    Friend WithEvents TOG_Add_Single As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_Add_Line As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_Add_Circular As Elegant.Ui.ToggleButton
    Friend WithEvents CHK_UseCustomReinforcement As Windows.Forms.CheckBox
    Friend WithEvents CBX_ShowReinforcement As Windows.Forms.ComboBox
    Friend WithEvents TXT_Detect As Windows.Forms.TextBox
    Friend WithEvents LAB_Y As Windows.Forms.Label
    Friend WithEvents LAB_X As Windows.Forms.Label
    Friend WithEvents Panel3 As Windows.Forms.Panel
    Friend WithEvents Label80 As Windows.Forms.Label
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel8 As Windows.Forms.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents TXT_Ctop As Windows.Forms.TextBox
    Friend WithEvents LAB_C_b_1 As Windows.Forms.Label
    Friend WithEvents Panel6 As Windows.Forms.Panel
    Friend WithEvents TXT_Cbot As Windows.Forms.TextBox
    Friend WithEvents Label79 As Windows.Forms.Label
    Friend WithEvents LAB_C_b_2 As Windows.Forms.Label
    Friend WithEvents TabControl1 As Windows.Forms.TabControl
    Friend WithEvents TabProperties As Windows.Forms.TabPage
    Friend WithEvents GroupBox3 As Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As Windows.Forms.GroupBox
    Friend WithEvents Lbl_cot_theta As Windows.Forms.Label
    Friend WithEvents Label10 As Windows.Forms.Label
    Friend WithEvents Label9 As Windows.Forms.Label
    Friend WithEvents Label6 As Windows.Forms.Label
    Friend WithEvents CBX_Rv As Windows.Forms.ComboBox
    Friend WithEvents Label1 As Windows.Forms.Label
    Friend WithEvents CBX_N_of_stirrup_legs As Windows.Forms.ComboBox
    Friend WithEvents Panel_shear_reinf_properties As Windows.Forms.Panel
    Friend WithEvents Label8 As Windows.Forms.Label
    Friend WithEvents LAB_D23 As Windows.Forms.Label
    Friend WithEvents TXT_RV_sH As Windows.Forms.TextBox
    Friend WithEvents TXT_RV_sV As Windows.Forms.TextBox
    Friend WithEvents LAB_D22 As Windows.Forms.Label
    Friend WithEvents Label26 As Windows.Forms.Label
    Friend WithEvents TXT_Theta As Windows.Forms.TextBox
    Friend WithEvents Lbl_Theta As Windows.Forms.Label
    Friend WithEvents Lbl_Alpha As Windows.Forms.Label
    Friend WithEvents TXT_Alpha As Windows.Forms.TextBox
    Friend WithEvents Label12 As Windows.Forms.Label
    Friend WithEvents Label13 As Windows.Forms.Label
    Friend WithEvents Panel_Rebars_Bot As Windows.Forms.Panel
    Friend WithEvents Panel_Long_Reinf_PropertiesBot As Windows.Forms.Panel
    Friend WithEvents TXT_NRbot As Windows.Forms.TextBox
    Friend WithEvents Label46 As Windows.Forms.Label
    Friend WithEvents Lbl_bot_rebars As Windows.Forms.Label
    Friend WithEvents Label61 As Windows.Forms.Label
    Friend WithEvents CBX_Rbot As Windows.Forms.ComboBox
    Friend WithEvents Panel_Rebars_Top As Windows.Forms.Panel
    Friend WithEvents Lbl_top_rebars As Windows.Forms.Label
    Friend WithEvents Label63 As Windows.Forms.Label
End Class
End Namespace
