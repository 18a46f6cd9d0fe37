Namespace DEEPEX2014
    Partial Class FRM_StructuralMaterials
        Inherits System.Windows.Forms.Form

        Friend WithEvents TXT_C_Ft As System.Windows.Forms.TextBox
        Friend WithEvents Label10 As System.Windows.Forms.Label
        Friend WithEvents LAB_FC1 As System.Windows.Forms.Label
        Friend WithEvents LAB_G1 As System.Windows.Forms.Label
        Friend WithEvents TXT_C_Name As System.Windows.Forms.TextBox
        Friend WithEvents LAB_FC2 As System.Windows.Forms.Label
        Friend WithEvents Label14 As System.Windows.Forms.Label
        Friend WithEvents TXT_C_g As System.Windows.Forms.TextBox
        Friend WithEvents Tab_Rebar As System.Windows.Forms.TabPage
        Friend WithEvents BTN_Add_RebarSteel As System.Windows.Forms.Button
        Friend WithEvents Label2 As System.Windows.Forms.Label
        Friend WithEvents BTN_Import_RebarSteel As System.Windows.Forms.Button
        Friend WithEvents CBX_RebarStandard As System.Windows.Forms.ComboBox
        Friend WithEvents Label3 As System.Windows.Forms.Label
        Friend WithEvents CBX_RebarSteel As System.Windows.Forms.ComboBox
        Friend WithEvents LST_REB As System.Windows.Forms.ListBox
        Friend WithEvents Label17 As System.Windows.Forms.Label
        Friend WithEvents TXT_R_Name As System.Windows.Forms.TextBox
        Friend WithEvents TXT_R_Fy As System.Windows.Forms.TextBox
        Friend WithEvents Label16 As System.Windows.Forms.Label
        Friend WithEvents Label27 As System.Windows.Forms.Label
        Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
        Friend WithEvents Label28 As System.Windows.Forms.Label
        Friend WithEvents TXT_R_E As System.Windows.Forms.TextBox
        Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
        Friend WithEvents Label26 As System.Windows.Forms.Label
        Friend WithEvents LAB_Fc5 As System.Windows.Forms.Label
        Friend WithEvents LAB_Fc6 As System.Windows.Forms.Label
        Friend WithEvents Tab_User As System.Windows.Forms.TabPage
        Friend WithEvents Panel2 As System.Windows.Forms.Panel
        Friend WithEvents Label18 As System.Windows.Forms.Label
        Friend WithEvents LAB_Fc7 As System.Windows.Forms.Label
        Friend WithEvents Label29 As System.Windows.Forms.Label
        Friend WithEvents TXT_UserE As System.Windows.Forms.TextBox
        Friend WithEvents Label31 As System.Windows.Forms.Label
        Friend WithEvents LST_User As System.Windows.Forms.ListBox
        Friend WithEvents TXT_User_Name As System.Windows.Forms.TextBox
        Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
        Friend WithEvents LAB_g4 As System.Windows.Forms.Label
        Friend WithEvents Label36 As System.Windows.Forms.Label
        Friend WithEvents TXT_W_g As System.Windows.Forms.TextBox
        Friend WithEvents TXT_W_Fvu As System.Windows.Forms.TextBox
        Friend WithEvents Label33 As System.Windows.Forms.Label
        Friend WithEvents LAB_Fc12 As System.Windows.Forms.Label
        Friend WithEvents TXT_W_Ftu As System.Windows.Forms.TextBox
        Friend WithEvents Label30 As System.Windows.Forms.Label
        Friend WithEvents LAB_Fc11 As System.Windows.Forms.Label
        Friend WithEvents LST_WOOD As System.Windows.Forms.ListBox
        Friend WithEvents TXT_W_Fbu As System.Windows.Forms.TextBox
        Friend WithEvents Label1 As System.Windows.Forms.Label
        Friend WithEvents TXT_W_E As System.Windows.Forms.TextBox
        Friend WithEvents Label7 As System.Windows.Forms.Label
        Friend WithEvents LAB_Fc10 As System.Windows.Forms.Label
        Friend WithEvents LAB_Fc13 As System.Windows.Forms.Label
        Friend WithEvents BTNCancel As Elegant.Ui.Button
        Friend WithEvents BTNOk As Elegant.Ui.Button
        Friend WithEvents BTNDelete As Elegant.Ui.Button
        Friend WithEvents BTNNew As Elegant.Ui.Button
    End Class
End Namespace
