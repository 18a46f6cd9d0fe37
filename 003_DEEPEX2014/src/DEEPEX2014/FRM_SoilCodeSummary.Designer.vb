Namespace DEEPEX2014
Partial Class FRM_SoilCodeSummary
    Inherits System.Windows.Forms.Form

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents DGV1 As System.Windows.Forms.DataGridView
    Friend WithEvents DGV_Case As System.Windows.Forms.DataGridView
    Friend WithEvents COL_Factor As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BTN_Exit As Elegant.Ui.Button
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents COL_DS As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Stages As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_DA As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_DAcase As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents GRB_Codes As System.Windows.Forms.GroupBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents CBX_SoilCodeCase As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_SoilCode As System.Windows.Forms.ComboBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents BTN_Apply As Elegant.Ui.Button
    Friend WithEvents BTNok As Elegant.Ui.Button
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents DGR As System.Windows.Forms.DataGridView
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents BTN_SaveDatabase As Elegant.Ui.Button
    Friend WithEvents BTN_ImportDatabase As Elegant.Ui.Button
    Friend WithEvents BTN_ImportFromTXT As Elegant.Ui.Button
    Friend WithEvents BTN_Import_Combination As Elegant.Ui.Button
    Friend WithEvents BTN_Add_Combination As Elegant.Ui.Button
    Friend WithEvents GRB_Codes2 As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_Okstandard As Elegant.Ui.Button
    Friend WithEvents BTN_CancelStand As Elegant.Ui.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CBX_SoilCodeCase2 As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_SoilCode2 As System.Windows.Forms.ComboBox
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents Button1 As Elegant.Ui.Button
    Friend WithEvents LAB_DECRIBE As System.Windows.Forms.Label
    Friend WithEvents DGV_DSuserNew As System.Windows.Forms.DataGridView
    Friend WithEvents COL_UseComb1 As DataGridViewCheckBoxColumn
    Friend WithEvents COL_UseList As DataGridViewComboBoxColumn
    Friend WithEvents Col1B As DataGridViewTextBoxColumn
    Friend WithEvents Col1C As DataGridViewTextBoxColumn
    Friend WithEvents COL_SLS As DataGridViewCheckBoxColumn
    Friend WithEvents Col2 As DataGridViewTextBoxColumn
    Friend WithEvents Col3 As DataGridViewTextBoxColumn
    Friend WithEvents Col4 As DataGridViewTextBoxColumn
    Friend WithEvents Col9 As DataGridViewTextBoxColumn
    Friend WithEvents Col6 As DataGridViewTextBoxColumn
    Friend WithEvents Col7 As DataGridViewTextBoxColumn
    Friend WithEvents Col8 As DataGridViewTextBoxColumn
End Class
End Namespace
