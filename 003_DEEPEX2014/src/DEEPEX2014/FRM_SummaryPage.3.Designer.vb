Namespace DEEPEX2014
Partial Class FRM_SummaryPage
    Inherits System.Windows.Forms.Form

    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents NavigationBar1 As Elegant.Ui.NavigationBar
    Friend WithEvents TOG_SUMMARY As Elegant.Ui.ToggleButton
    Friend WithEvents ToggleButton2 As Elegant.Ui.ToggleButton
    Friend WithEvents DGV_ALL As System.Windows.Forms.DataGridView
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents Button1 As Elegant.Ui.Button
    Friend WithEvents COL_SUMALL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_DS As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_ST As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_WALL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Index As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TOG_Supports As Elegant.Ui.ToggleButton
    Friend WithEvents DGV_Supports As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGV_Wall As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGV_WallVsStage As System.Windows.Forms.DataGridView
    Friend WithEvents DGV_SupportsVsStage As System.Windows.Forms.DataGridView
    Friend WithEvents TOG_WallM As Elegant.Ui.ToggleButton
    Friend WithEvents ToggleButton1 As Elegant.Ui.ToggleButton
    Friend WithEvents Panel2 As Elegant.Ui.Panel
    Friend WithEvents listDesignSections As Elegant.Ui.ComboBox
    Friend WithEvents Label1 As Elegant.Ui.Label
    Friend WithEvents DGV_SupportDS As System.Windows.Forms.DataGridView
    Friend WithEvents TOG_ToeFSvsStage As Elegant.Ui.ToggleButton
    Friend WithEvents DGV_ToeFSvsStage As System.Windows.Forms.DataGridView
    Friend WithEvents TOG_SupportRvsStage As Elegant.Ui.ToggleButton
    Friend WithEvents DGV_SupportCheckVsStage As System.Windows.Forms.DataGridView
    Friend WithEvents TOG_SupportCheckVsStageDS As Elegant.Ui.ToggleButton
    Friend WithEvents DGV_ToeFSResistDrive As System.Windows.Forms.DataGridView
    Friend WithEvents TOG_ToeFS_ResistDrive As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_LaunchDiagrams As Elegant.Ui.ToggleButton
    Friend WithEvents Label2 As Elegant.Ui.Label
    Friend WithEvents listWalls As Elegant.Ui.ComboBox
    Friend WithEvents TOG_wallV As Elegant.Ui.ToggleButton
    Friend WithEvents DGV_Shear As System.Windows.Forms.DataGridView
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents DGV_DSview As System.Windows.Forms.DataGridView
    Friend WithEvents TOG_SummaryDSview As Elegant.Ui.ToggleButton
    Friend WithEvents COL_M As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_V As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_DX As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_R As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_SupportCheck As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_ToeFS As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Comment As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CNTM_Right As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CopyTableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BTN_CopyTable As Elegant.Ui.Button
    Friend WithEvents Panel4 As Elegant.Ui.Panel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TAB_Supports As System.Windows.Forms.TabPage

End Class
End Namespace
