Namespace DEEPEX2014
    Partial Class FRM_Footing
        Inherits System.Windows.Forms.Form

        Friend WithEvents Label14 As System.Windows.Forms.Label
        Friend WithEvents Label21 As System.Windows.Forms.Label
        Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
        Friend WithEvents LAB_L5 As System.Windows.Forms.Label
        Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
        Friend WithEvents TXT_X As System.Windows.Forms.TextBox
        Friend WithEvents TXT_L As System.Windows.Forms.TextBox
        Friend WithEvents TXT_Theta As System.Windows.Forms.TextBox
        Friend WithEvents TXT_Z As System.Windows.Forms.TextBox
        Friend WithEvents TXT_T As System.Windows.Forms.TextBox
        Friend WithEvents TXT_Y As System.Windows.Forms.TextBox
        Friend WithEvents Label3 As System.Windows.Forms.Label
        Friend WithEvents Label10 As System.Windows.Forms.Label
        Friend WithEvents Label5 As System.Windows.Forms.Label
        Friend WithEvents Label1 As System.Windows.Forms.Label
        Friend WithEvents LAB_L4 As System.Windows.Forms.Label
        Friend WithEvents Label8 As System.Windows.Forms.Label
        Friend WithEvents Label2 As System.Windows.Forms.Label
        Friend WithEvents LAB_L3 As System.Windows.Forms.Label
        Friend WithEvents Label6 As System.Windows.Forms.Label
        Friend WithEvents LAB_L1 As System.Windows.Forms.Label
        Friend WithEvents LAB_L2 As System.Windows.Forms.Label
        Friend WithEvents TAB_Piles As System.Windows.Forms.TabPage
        Friend WithEvents DGV_PILES As System.Windows.Forms.DataGridView
        Friend WithEvents Label9 As System.Windows.Forms.Label
        Friend WithEvents GRB_PILE_OPTS As System.Windows.Forms.GroupBox
        Friend WithEvents CHK_PilesAreFixed As System.Windows.Forms.CheckBox
        Friend WithEvents BTN_ADD_PILE As Elegant.Ui.Button
        Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
        Friend WithEvents LAB_PC1 As System.Windows.Forms.Label
        Friend WithEvents LAB_L8 As System.Windows.Forms.Label
        Friend WithEvents GRB_ElasticityEq As System.Windows.Forms.GroupBox
        Friend WithEvents CBX_ElasticityEQ As System.Windows.Forms.ComboBox
        Friend WithEvents Label13 As System.Windows.Forms.Label
        Friend WithEvents TXT_PercentLatPileCap As System.Windows.Forms.TextBox
        Friend WithEvents TXT_DX As System.Windows.Forms.TextBox
        Friend WithEvents TXT_Nmin As System.Windows.Forms.TextBox
        Friend WithEvents TXT_Dyw As System.Windows.Forms.TextBox
        Friend WithEvents TXT_DY As System.Windows.Forms.TextBox
        Friend WithEvents Label19 As System.Windows.Forms.Label
        Friend WithEvents LAB_L7 As System.Windows.Forms.Label
        Friend WithEvents Label22 As System.Windows.Forms.Label
        Friend WithEvents Label15 As System.Windows.Forms.Label
        Friend WithEvents CHK_Treat_As_PointLoad As System.Windows.Forms.CheckBox
        Friend WithEvents CHK_Average_Load As System.Windows.Forms.CheckBox
        Friend WithEvents Label17 As System.Windows.Forms.Label
        Friend WithEvents Label20 As System.Windows.Forms.Label
        Friend WithEvents Label18 As System.Windows.Forms.Label
        Friend WithEvents LAB_L6 As System.Windows.Forms.Label
        Friend WithEvents TabPage_Loads As System.Windows.Forms.TabPage
        Friend WithEvents DGV_LoadGroups As System.Windows.Forms.DataGridView
        Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
        Friend WithEvents DataGridViewButtonColumn1 As System.Windows.Forms.DataGridViewButtonColumn
        Friend WithEvents GroupBoxLD As System.Windows.Forms.GroupBox
        Friend WithEvents BTN_addLoad As Elegant.Ui.Button
        Friend WithEvents Label27 As System.Windows.Forms.Label
        Friend WithEvents TAB_AreaLoads As System.Windows.Forms.TabPage

    End Class
End Namespace
