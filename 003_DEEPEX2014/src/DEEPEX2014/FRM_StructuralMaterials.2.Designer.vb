Namespace DEEPEX2014
Partial Class FRM_StructuralMaterials
    Inherits System.Windows.Forms.Form

    Friend WithEvents TabCon As System.Windows.Forms.TabControl
    Friend WithEvents Tab_Steel As System.Windows.Forms.TabPage
    Friend WithEvents BTN_AddSteel As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents BTN_ImportSteel As System.Windows.Forms.Button
    Friend WithEvents CBX_SteelStandard As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CBX_SteelMat As System.Windows.Forms.ComboBox
    Friend WithEvents DGR_SteelM As System.Windows.Forms.DataGridView
    Friend WithEvents S_TH1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents S_FY1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents S_FU1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents S_Fa1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGR_Steel As System.Windows.Forms.DataGridView
    Friend WithEvents COL_Name As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Fy As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Esteel As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Gsteel As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LST_STL As System.Windows.Forms.ListBox
    Friend WithEvents LAB_FC8 As System.Windows.Forms.Label
    Friend WithEvents TXT_S_Name As System.Windows.Forms.TextBox
    Friend WithEvents TXT_S_E As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents TXT_S_Fu As System.Windows.Forms.TextBox
    Friend WithEvents TXT_S_fy As System.Windows.Forms.TextBox
    Friend WithEvents LAB_FC3 As System.Windows.Forms.Label
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents LAB_FC4 As System.Windows.Forms.Label
    Friend WithEvents LAB_G2 As System.Windows.Forms.Label
    Friend WithEvents TXT_S_g As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Tab_Concrete As System.Windows.Forms.TabPage
    Friend WithEvents BTN_Add_Conc As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents BTN_Import_Conc As System.Windows.Forms.Button
    Friend WithEvents CBX_ConcStandard As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CBX_Conc As System.Windows.Forms.ComboBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents DGR_Conc As System.Windows.Forms.DataGridView
    Friend WithEvents COL_CName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_CFc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Cg As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_CE As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Cfctp As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LST_CONC As System.Windows.Forms.ListBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TXT_C_E As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TXT_Fc As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
End Class
End Namespace
