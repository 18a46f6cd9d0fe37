Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_TableResults
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents LAB_TITL As System.Windows.Forms.Label
    Friend WithEvents DGR As System.Windows.Forms.DataGridView
    Friend WithEvents CBX_DS As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CBX_Wall As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_StageN As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CNTM_Right As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CopyTableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CHK_PerUL As System.Windows.Forms.CheckBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents DGR_Supports As System.Windows.Forms.DataGridView
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents DGR_SliceResults As System.Windows.Forms.DataGridView
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents GRB_WE As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CBX_WallElement As System.Windows.Forms.ComboBox
    Friend WithEvents DGR_WE As System.Windows.Forms.DataGridView
    Friend WithEvents TabEnvelope As TabPage
    Friend WithEvents DGRenvelope As DataGridView
    Friend WithEvents TabPage5 As TabPage
    Friend WithEvents Lbl_WaterForce1 As Label
    Friend WithEvents Lbl_EQforce1 As Label
    Friend WithEvents Lbl_surchForce1 As Label
    Friend WithEvents Lbl_Soilforce1 As Label
    Friend WithEvents Lbl_SecRight As Label
    Friend WithEvents Lbl_FirstRight As Label
    Friend WithEvents Lbl_WaterForce2 As Label
    Friend WithEvents Lbl_EQforce2 As Label
    Friend WithEvents Lbl_surchForce2 As Label
    Friend WithEvents Lbl_Soilforce2 As Label
    Friend WithEvents Lbl_SecLeft As Label
    Friend WithEvents Lbl_FirstLeft As Label
    Friend WithEvents LAB_L4 As Label
    Friend WithEvents LAB_L3 As Label
    Friend WithEvents LAB_F4 As Label
    Friend WithEvents LAB_F3 As Label
    Friend WithEvents LAB_F2 As Label
    Friend WithEvents LAB_L2 As Label
    Friend WithEvents LAB_F1 As Label
    Friend WithEvents LAB_L1 As Label
    Friend WithEvents LAB_F8 As Label
    Friend WithEvents LAB_F7 As Label
    Friend WithEvents LAB_F6 As Label
    Friend WithEvents LAB_F5 As Label
    Friend WithEvents TabPage6 As TabPage
    Friend WithEvents DGV_DZ As DataGridView
    Friend WithEvents TAB_ABUT_PILES As TabPage
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents CBX_PILE As ComboBox
    Friend WithEvents Label7 As Label
    Friend WithEvents DGV_PILES As DataGridView
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents DGV_PILES_LAT As DataGridView
    Friend WithEvents Tab_FEMd As TabPage
    Friend WithEvents DGV_FEMd As DataGridView
    Friend WithEvents Panel4 As Elegant.Ui.Panel
    Friend WithEvents Panel3 As Elegant.Ui.Panel
    Friend WithEvents Label5 As Elegant.Ui.Label
    Friend WithEvents Label6 As Elegant.Ui.Label
    Friend WithEvents Btn_CalcRight As Elegant.Ui.Button
    Friend WithEvents Btn_CalcLeft As Elegant.Ui.Button
    Friend WithEvents Tab_FEMs As TabPage
    Friend WithEvents DGV_FEMs As DataGridView
    Friend WithEvents TAB_Envelope As TabPage
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents BTN_GEN_ENV As Button
    Friend WithEvents CBX_ST2 As ComboBox
    Friend WithEvents Label9b As Label
    Friend WithEvents CBX_ST1 As ComboBox
    Friend WithEvents Label8b As Label
    Friend WithEvents DGV_ENV_CUSTOM As DataGridView
    Friend WithEvents CHK_ReportUnitL As CheckBox
    Friend WithEvents CHK_GenUltimateEnvelope As CheckBox
    Friend WithEvents TabPage7 As TabPage
    Friend WithEvents DGV_SUPELEMENT As DataGridView
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents CHK_SUPELEM_ULT_ENV As CheckBox
    Friend WithEvents BTN_GEN_SUPELEM_ENVELOPE As Button
    Friend WithEvents CBX_SUPELEM_ST2 As ComboBox
    Friend WithEvents Label8 As Label
    Friend WithEvents CBX_SUPELEM_ST1 As ComboBox
    Friend WithEvents Label9 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents CBX_SUPELEMENT As ComboBox
    Friend WithEvents BTN_COPY_DGR_SUPELEM As Button
    Friend WithEvents BTN_COPY_ENV As Button
    Friend WithEvents CHK_SUPELEM_ALL As CheckBox
    Friend WithEvents LAB_F9 As Label
    Friend WithEvents Label12W As Label
    Friend WithEvents LAB_F10 As Label
    Friend WithEvents Label12WF As Label
End Class
End Namespace
