Namespace DEEPEX2014
Partial Class FRM_CPT

    Inherits System.Windows.Forms.Form

    Friend WithEvents LBLName As Elegant.Ui.Label
    Friend WithEvents LBL_NofSamples As Elegant.Ui.Label
    Friend WithEvents Lbl_WaterDepth As Elegant.Ui.Label
    Friend WithEvents Lbl_TestDepth As Elegant.Ui.Label
    Friend WithEvents Button2 As Elegant.Ui.Button
    Friend WithEvents Button1 As Elegant.Ui.Button
    Friend WithEvents Btn_Delete As Elegant.Ui.Button
    Friend WithEvents Button4 As Elegant.Ui.Button
    Friend WithEvents Button5 As Elegant.Ui.Button
    Friend WithEvents COL_MeanGamma As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_ImportTab As System.Windows.Forms.Button
    Friend WithEvents BTN_ImportGreg As System.Windows.Forms.Button
    Friend WithEvents LST_CPT As System.Windows.Forms.ListBox
    Friend WithEvents COL_MeanSu As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_MeanOCR As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_MeanPHI As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_MeanIc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_MeanEs As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_MeanN60 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_MeanFriction As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_MeanDr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_St As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_MeanQt As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Fratio As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents DGR As System.Windows.Forms.DataGridView
    Friend WithEvents COL_StartDepth As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_EndDepth As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Color As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_MeanG0 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_MeanKsbt As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_MeanSuRatio As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_meanM As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_SBTnDescription As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_SBTn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_StdDevSu As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_StdDevPhi As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_StdDevQt As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_StdDevOCR As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_StdDevDR As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_StdDevN60 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_StdDevM As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_StdDevKsbt As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_StdDevgamma As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_StdDevFriction As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_StdDevG0 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_StdDevSuRatio As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_stdDevEs As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Bq As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OpenFileCPT As System.Windows.Forms.OpenFileDialog
    Friend WithEvents COL_Du As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Q_tn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BTN_ProcessCPT As System.Windows.Forms.Button
    Friend WithEvents COL_Q_t As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TXT_Nkt As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LAB_TD As System.Windows.Forms.Label
    Friend WithEvents LAB_WD As System.Windows.Forms.Label
    Friend WithEvents TXT_TestDepth As System.Windows.Forms.TextBox
    Friend WithEvents TXT_WaterDepth As System.Windows.Forms.TextBox
    Friend WithEvents TXT_NofSamples As System.Windows.Forms.TextBox

    Private components As System.ComponentModel.IContainer
End Class
End Namespace
