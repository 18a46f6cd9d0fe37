Namespace DEEPEX2014
Partial Class FRM_DXFview
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TrackBarCutOffPres As System.Windows.Forms.TrackBar
    Friend WithEvents ComboBoxStagePres As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TrackBarSectionIndexPres As System.Windows.Forms.TrackBar
    Friend WithEvents Panel4 As Panel
    Friend WithEvents CheckBoxPresConsolidate As CheckBox
    Friend WithEvents CheckBoxPresUniform As CheckBox
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents CheckBoxToggleDiagramList As CheckBox
    Friend WithEvents PanelDiagrams As Panel
    Friend WithEvents Panel5 As Panel
    Friend WithEvents ListViewDiagrams As ListView
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents CheckBoxRenderAllStagesPressure As CheckBox
    Friend WithEvents CheckBoxRenderBoring As CheckBox
    Friend WithEvents MenuStrip2 As MenuStrip
    Friend WithEvents ToolStripMenuItemFile As ToolStripMenuItem
    Friend WithEvents SettingsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ResetSettingsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RestoreSettingsFromLastBackupToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CheckBoxRenderDiagramsAfterCutoff As CheckBox
    Friend WithEvents CheckBoxRenderJustActiveProfile As CheckBox
    Friend WithEvents CheckBoxRenderAxesDS As CheckBox
    Friend WithEvents CheckBoxRenderAxesSketch As CheckBox
    Friend WithEvents CheckBoxRenderAxesPres As CheckBox
    Friend WithEvents CheckBoxWallExtraInfo As CheckBox
    Friend WithEvents TrackBarColumnsSketch As TrackBar
    Friend WithEvents LabelColumnsSketch As Label
    Friend WithEvents LabelColumnsPres As Label
    Friend WithEvents TrackBarColumnsPres As TrackBar
    Friend WithEvents TemplatesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SetupTemplatesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LabelColumnsDS As Label
    Friend WithEvents TrackBarColumnsDS As TrackBar
    Friend WithEvents CheckBoxRenderAllStagesDS As CheckBox
    Friend WithEvents CheckBoxUseTemplateDS As CheckBox
    Friend WithEvents CheckBoxUseTemplateWall As CheckBox
    Friend WithEvents CheckBoxUseTemplateSketch As CheckBox
    Friend WithEvents CheckBoxUseTemplateResults As CheckBox
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents ComboBoxTemplatesDS As ComboBox
    Friend WithEvents ComboBoxTemplatesWall As ComboBox
    Friend WithEvents ComboBoxTemplatesSketch As ComboBox
    Friend WithEvents ComboBoxTemplatesRes As ComboBox
End Class
End Namespace
