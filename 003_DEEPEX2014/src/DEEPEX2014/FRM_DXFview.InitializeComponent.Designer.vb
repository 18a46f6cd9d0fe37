' Generated from the declarations of the designer parts (Friend WithEvents X As T): each control is created,
' named, captioned from its name and placed in the container declared before it. Handles clauses wire the events.
Namespace DEEPEX2014
Partial Class FRM_DXFview

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        InitializeComponentPart1()
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 600)
        Me.Name = "FRM_DXFview"
        Me.Text = "FRM_DXFview"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub InitializeComponentPart1()
        Me.CheckBoxSingleStagePerViewportDS = New System.Windows.Forms.CheckBox() With {.Name = "CheckBoxSingleStagePerViewportDS", .Text = "CheckBoxSingleStagePerViewportDS", .Location = New System.Drawing.Point(3, 3)}
        Me.CheckBoxDrawViewportsDS = New System.Windows.Forms.CheckBox() With {.Name = "CheckBoxDrawViewportsDS", .Text = "CheckBoxDrawViewportsDS", .Location = New System.Drawing.Point(3, 29)}
        Me.CheckBoxDrawViewportsWall = New System.Windows.Forms.CheckBox() With {.Name = "CheckBoxDrawViewportsWall", .Text = "CheckBoxDrawViewportsWall", .Location = New System.Drawing.Point(3, 55)}
        Me.CheckBoxDrawViewportsSketch = New System.Windows.Forms.CheckBox() With {.Name = "CheckBoxDrawViewportsSketch", .Text = "CheckBoxDrawViewportsSketch", .Location = New System.Drawing.Point(3, 81)}
        Me.CheckBoxDrawViewportsRes = New System.Windows.Forms.CheckBox() With {.Name = "CheckBoxDrawViewportsRes", .Text = "CheckBoxDrawViewportsRes", .Location = New System.Drawing.Point(3, 107)}
        Me.CheckBoxSingleStagePerViewportSketch = New System.Windows.Forms.CheckBox() With {.Name = "CheckBoxSingleStagePerViewportSketch", .Text = "CheckBoxSingleStagePerViewportSketch", .Location = New System.Drawing.Point(3, 133)}
        Me.CheckBoxSingleStagePerViewportRes = New System.Windows.Forms.CheckBox() With {.Name = "CheckBoxSingleStagePerViewportRes", .Text = "CheckBoxSingleStagePerViewportRes", .Location = New System.Drawing.Point(3, 159)}
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip() With {.Name = "StatusStrip1"}
        Me.SplitContainerTab1 = New System.Windows.Forms.SplitContainer() With {.Name = "SplitContainerTab1", .Dock = System.Windows.Forms.DockStyle.Fill}
        Me.PanelTools = New System.Windows.Forms.Panel() With {.Name = "PanelTools", .Location = New System.Drawing.Point(3, 3)}
        Me.myDrawing = New System.Windows.Forms.PictureBox() With {.Name = "myDrawing", .Dock = System.Windows.Forms.DockStyle.Fill}
        Me.TrackBarSectionIndex = New System.Windows.Forms.TrackBar() With {.Name = "TrackBarSectionIndex", .Location = New System.Drawing.Point(3, 3)}
        Me.ToolStripStatusLabelCoord = New System.Windows.Forms.ToolStripStatusLabel() With {.Name = "ToolStripStatusLabelCoord", .Text = "StripStatusLabelCoord"}
        Me.CheckBoxInactiveSupports = New System.Windows.Forms.CheckBox() With {.Name = "CheckBoxInactiveSupports", .Text = "CheckBoxInactiveSupports", .Location = New System.Drawing.Point(3, 29)}
        Me.LabelStage = New System.Windows.Forms.Label() With {.Name = "LabelStage", .Text = "LabelStage", .Location = New System.Drawing.Point(3, 55)}
        Me.TabControlView = New System.Windows.Forms.TabControl() With {.Name = "TabControlView", .Dock = System.Windows.Forms.DockStyle.Fill}
        Me.TabPage1 = New System.Windows.Forms.TabPage() With {.Name = "TabPage1", .Text = "TabPage1"}
        Me.TabPage2 = New System.Windows.Forms.TabPage() With {.Name = "TabPage2", .Text = "TabPage2"}
        Me.SplitContainerTab2 = New System.Windows.Forms.SplitContainer() With {.Name = "SplitContainerTab2", .Dock = System.Windows.Forms.DockStyle.Fill}
        Me.Panel1 = New System.Windows.Forms.Panel() With {.Name = "Panel1", .Location = New System.Drawing.Point(3, 3)}
        Me.myDrawingWalls = New System.Windows.Forms.PictureBox() With {.Name = "myDrawingWalls", .Dock = System.Windows.Forms.DockStyle.Fill}
        Me.Label2 = New System.Windows.Forms.Label() With {.Name = "Label2", .Text = "Label2", .Location = New System.Drawing.Point(3, 3)}
        Me.TrackBarNumElements = New System.Windows.Forms.TrackBar() With {.Name = "TrackBarNumElements", .Location = New System.Drawing.Point(3, 29)}
        Me.TabPage3 = New System.Windows.Forms.TabPage() With {.Name = "TabPage3", .Text = "TabPage3"}
        Me.SplitContainerTab3 = New System.Windows.Forms.SplitContainer() With {.Name = "SplitContainerTab3", .Dock = System.Windows.Forms.DockStyle.Fill}
        Me.Panel2 = New System.Windows.Forms.Panel() With {.Name = "Panel2", .Location = New System.Drawing.Point(3, 3)}
        Me.myDrawingProfile = New System.Windows.Forms.PictureBox() With {.Name = "myDrawingProfile", .Dock = System.Windows.Forms.DockStyle.Fill}
        Me.ComboBoxStage = New System.Windows.Forms.ComboBox() With {.Name = "ComboBoxStage", .Location = New System.Drawing.Point(3, 3)}
        Me.ComboBoxDS = New System.Windows.Forms.ComboBox() With {.Name = "ComboBoxDS", .Location = New System.Drawing.Point(3, 29)}
        Me.LabelDS = New System.Windows.Forms.Label() With {.Name = "LabelDS", .Text = "LabelDS", .Location = New System.Drawing.Point(3, 55)}
        Me.ComboBoxStageProfile = New System.Windows.Forms.ComboBox() With {.Name = "ComboBoxStageProfile", .Location = New System.Drawing.Point(3, 81)}
        Me.Label1 = New System.Windows.Forms.Label() With {.Name = "Label1", .Text = "Label1", .Location = New System.Drawing.Point(3, 107)}
        Me.CheckBoxInactiveSupportsProfile = New System.Windows.Forms.CheckBox() With {.Name = "CheckBoxInactiveSupportsProfile", .Text = "CheckBoxInactiveSupportsProfile", .Location = New System.Drawing.Point(3, 133)}
        Me.TrackBarSectionIndexProfile = New System.Windows.Forms.TrackBar() With {.Name = "TrackBarSectionIndexProfile", .Location = New System.Drawing.Point(3, 159)}
        Me.CheckBoxSoil = New System.Windows.Forms.CheckBox() With {.Name = "CheckBoxSoil", .Text = "CheckBoxSoil", .Location = New System.Drawing.Point(3, 185)}
        Me.CheckBoxDimensions = New System.Windows.Forms.CheckBox() With {.Name = "CheckBoxDimensions", .Text = "CheckBoxDimensions", .Location = New System.Drawing.Point(3, 211)}
        Me.CheckBoxRenderJustActive = New System.Windows.Forms.CheckBox() With {.Name = "CheckBoxRenderJustActive", .Text = "CheckBoxRenderJustActive", .Location = New System.Drawing.Point(3, 237)}
        Me.Label3 = New System.Windows.Forms.Label() With {.Name = "Label3", .Text = "Label3", .Location = New System.Drawing.Point(3, 263)}
        Me.TrackBarCutOff = New System.Windows.Forms.TrackBar() With {.Name = "TrackBarCutOff", .Location = New System.Drawing.Point(3, 289)}
        Me.RadioButtonRightW = New System.Windows.Forms.RadioButton() With {.Name = "RadioButtonRightW", .Text = "RadioButtonRightW", .Location = New System.Drawing.Point(3, 315)}
        Me.RadioButtonLeftW = New System.Windows.Forms.RadioButton() With {.Name = "RadioButtonLeftW", .Text = "RadioButtonLeftW", .Location = New System.Drawing.Point(3, 341)}
        Me.ButtonSettings1 = New System.Windows.Forms.Button() With {.Name = "ButtonSettings1", .Text = "ButtonSettings1", .Location = New System.Drawing.Point(3, 367)}
        Me.TrackBarScale1 = New System.Windows.Forms.TrackBar() With {.Name = "TrackBarScale1", .Location = New System.Drawing.Point(3, 393)}
        Me.LabelFontSize1 = New System.Windows.Forms.Label() With {.Name = "LabelFontSize1", .Text = "LabelFontSize1", .Location = New System.Drawing.Point(3, 419)}
        Me.ButtonExportDS = New System.Windows.Forms.Button() With {.Name = "ButtonExportDS", .Text = "ButtonExportDS", .Location = New System.Drawing.Point(3, 445)}
        Me.ButtonExportWalls = New System.Windows.Forms.Button() With {.Name = "ButtonExportWalls", .Text = "ButtonExportWalls", .Location = New System.Drawing.Point(3, 471)}
        Me.ButtonExportSketch = New System.Windows.Forms.Button() With {.Name = "ButtonExportSketch", .Text = "ButtonExportSketch", .Location = New System.Drawing.Point(3, 497)}
        Me.ButtonSettings2 = New System.Windows.Forms.Button() With {.Name = "ButtonSettings2", .Text = "ButtonSettings2", .Location = New System.Drawing.Point(3, 523)}
        Me.ButtonSettings3 = New System.Windows.Forms.Button() With {.Name = "ButtonSettings3", .Text = "ButtonSettings3", .Location = New System.Drawing.Point(3, 549)}
        Me.CheckBoxRenderAllStages = New System.Windows.Forms.CheckBox() With {.Name = "CheckBoxRenderAllStages", .Text = "CheckBoxRenderAllStages", .Location = New System.Drawing.Point(3, 575)}
        Me.TabPage4 = New System.Windows.Forms.TabPage() With {.Name = "TabPage4", .Text = "TabPage4"}
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer() With {.Name = "SplitContainer1", .Dock = System.Windows.Forms.DockStyle.Fill}
        Me.Panel3 = New System.Windows.Forms.Panel() With {.Name = "Panel3", .Location = New System.Drawing.Point(3, 3)}
        Me.ButtonExportPressure = New System.Windows.Forms.Button() With {.Name = "ButtonExportPressure", .Text = "ButtonExportPressure", .Location = New System.Drawing.Point(3, 3)}
        Me.ButtonSettings4 = New System.Windows.Forms.Button() With {.Name = "ButtonSettings4", .Text = "ButtonSettings4", .Location = New System.Drawing.Point(3, 29)}
        Me.myDrawingPressure = New System.Windows.Forms.PictureBox() With {.Name = "myDrawingPressure", .Dock = System.Windows.Forms.DockStyle.Fill}
        Me.LabelFontSize2 = New System.Windows.Forms.Label() With {.Name = "LabelFontSize2", .Text = "LabelFontSize2", .Location = New System.Drawing.Point(3, 55)}
        Me.TrackBarScale2 = New System.Windows.Forms.TrackBar() With {.Name = "TrackBarScale2", .Location = New System.Drawing.Point(3, 81)}
        Me.LabelFontSize3 = New System.Windows.Forms.Label() With {.Name = "LabelFontSize3", .Text = "LabelFontSize3", .Location = New System.Drawing.Point(3, 107)}
        Me.TrackBarScale3 = New System.Windows.Forms.TrackBar() With {.Name = "TrackBarScale3", .Location = New System.Drawing.Point(3, 133)}
        Me.LabelFontSize4 = New System.Windows.Forms.Label() With {.Name = "LabelFontSize4", .Text = "LabelFontSize4", .Location = New System.Drawing.Point(3, 159)}
        Me.TrackBarScale4 = New System.Windows.Forms.TrackBar() With {.Name = "TrackBarScale4", .Location = New System.Drawing.Point(3, 185)}
        Me.RadioButtonRightWpres = New System.Windows.Forms.RadioButton() With {.Name = "RadioButtonRightWpres", .Text = "RadioButtonRightWpres", .Location = New System.Drawing.Point(3, 211)}
        Me.RadioButtonLeftWpres = New System.Windows.Forms.RadioButton() With {.Name = "RadioButtonLeftWpres", .Text = "RadioButtonLeftWpres", .Location = New System.Drawing.Point(3, 237)}
        Me.Label5 = New System.Windows.Forms.Label() With {.Name = "Label5", .Text = "Label5", .Location = New System.Drawing.Point(3, 263)}
        Me.TrackBarCutOffPres = New System.Windows.Forms.TrackBar() With {.Name = "TrackBarCutOffPres", .Location = New System.Drawing.Point(3, 289)}
        Me.ComboBoxStagePres = New System.Windows.Forms.ComboBox() With {.Name = "ComboBoxStagePres", .Location = New System.Drawing.Point(3, 315)}
        Me.Label6 = New System.Windows.Forms.Label() With {.Name = "Label6", .Text = "Label6", .Location = New System.Drawing.Point(3, 341)}
        Me.TrackBarSectionIndexPres = New System.Windows.Forms.TrackBar() With {.Name = "TrackBarSectionIndexPres", .Location = New System.Drawing.Point(3, 367)}
        Me.Panel4 = New System.Windows.Forms.Panel() With {.Name = "Panel4", .Location = New System.Drawing.Point(3, 393)}
        Me.CheckBoxPresConsolidate = New System.Windows.Forms.CheckBox() With {.Name = "CheckBoxPresConsolidate", .Text = "CheckBoxPresConsolidate", .Location = New System.Drawing.Point(3, 3)}
        Me.CheckBoxPresUniform = New System.Windows.Forms.CheckBox() With {.Name = "CheckBoxPresUniform", .Text = "CheckBoxPresUniform", .Location = New System.Drawing.Point(3, 29)}
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel() With {.Name = "FlowLayoutPanel1", .Location = New System.Drawing.Point(3, 55)}
        Me.CheckBoxToggleDiagramList = New System.Windows.Forms.CheckBox() With {.Name = "CheckBoxToggleDiagramList", .Text = "CheckBoxToggleDiagramList", .Location = New System.Drawing.Point(3, 3)}
        Me.PanelDiagrams = New System.Windows.Forms.Panel() With {.Name = "PanelDiagrams", .Location = New System.Drawing.Point(3, 29)}
        Me.Panel5 = New System.Windows.Forms.Panel() With {.Name = "Panel5", .Location = New System.Drawing.Point(3, 3)}
        Me.ListViewDiagrams = New System.Windows.Forms.ListView() With {.Name = "ListViewDiagrams", .Location = New System.Drawing.Point(3, 3)}
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader() With {.Name = "ColumnHeader1"}
        Me.CheckBoxRenderAllStagesPressure = New System.Windows.Forms.CheckBox() With {.Name = "CheckBoxRenderAllStagesPressure", .Text = "CheckBoxRenderAllStagesPressure", .Location = New System.Drawing.Point(3, 29)}
        Me.CheckBoxRenderBoring = New System.Windows.Forms.CheckBox() With {.Name = "CheckBoxRenderBoring", .Text = "CheckBoxRenderBoring", .Location = New System.Drawing.Point(3, 55)}
        Me.MenuStrip2 = New System.Windows.Forms.MenuStrip() With {.Name = "MenuStrip2"}
        Me.ToolStripMenuItemFile = New System.Windows.Forms.ToolStripMenuItem() With {.Name = "ToolStripMenuItemFile", .Text = "StripMenuItemFile"}
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem() With {.Name = "SettingsToolStripMenuItem", .Text = "Settings"}
        Me.ResetSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem() With {.Name = "ResetSettingsToolStripMenuItem", .Text = "ResetSettings"}
        Me.RestoreSettingsFromLastBackupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem() With {.Name = "RestoreSettingsFromLastBackupToolStripMenuItem", .Text = "RestoreSettingsFromLastBackup"}
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem() With {.Name = "ExitToolStripMenuItem", .Text = "Exit"}
        Me.CheckBoxRenderDiagramsAfterCutoff = New System.Windows.Forms.CheckBox() With {.Name = "CheckBoxRenderDiagramsAfterCutoff", .Text = "CheckBoxRenderDiagramsAfterCutoff", .Location = New System.Drawing.Point(3, 81)}
        Me.CheckBoxRenderJustActiveProfile = New System.Windows.Forms.CheckBox() With {.Name = "CheckBoxRenderJustActiveProfile", .Text = "CheckBoxRenderJustActiveProfile", .Location = New System.Drawing.Point(3, 107)}
        Me.CheckBoxRenderAxesDS = New System.Windows.Forms.CheckBox() With {.Name = "CheckBoxRenderAxesDS", .Text = "CheckBoxRenderAxesDS", .Location = New System.Drawing.Point(3, 133)}
        Me.CheckBoxRenderAxesSketch = New System.Windows.Forms.CheckBox() With {.Name = "CheckBoxRenderAxesSketch", .Text = "CheckBoxRenderAxesSketch", .Location = New System.Drawing.Point(3, 159)}
        Me.CheckBoxRenderAxesPres = New System.Windows.Forms.CheckBox() With {.Name = "CheckBoxRenderAxesPres", .Text = "CheckBoxRenderAxesPres", .Location = New System.Drawing.Point(3, 185)}
        Me.CheckBoxWallExtraInfo = New System.Windows.Forms.CheckBox() With {.Name = "CheckBoxWallExtraInfo", .Text = "CheckBoxWallExtraInfo", .Location = New System.Drawing.Point(3, 211)}
        Me.TrackBarColumnsSketch = New System.Windows.Forms.TrackBar() With {.Name = "TrackBarColumnsSketch", .Location = New System.Drawing.Point(3, 237)}
        Me.LabelColumnsSketch = New System.Windows.Forms.Label() With {.Name = "LabelColumnsSketch", .Text = "LabelColumnsSketch", .Location = New System.Drawing.Point(3, 263)}
        Me.LabelColumnsPres = New System.Windows.Forms.Label() With {.Name = "LabelColumnsPres", .Text = "LabelColumnsPres", .Location = New System.Drawing.Point(3, 289)}
        Me.TrackBarColumnsPres = New System.Windows.Forms.TrackBar() With {.Name = "TrackBarColumnsPres", .Location = New System.Drawing.Point(3, 315)}
        Me.TemplatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem() With {.Name = "TemplatesToolStripMenuItem", .Text = "Templates"}
        Me.SetupTemplatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem() With {.Name = "SetupTemplatesToolStripMenuItem", .Text = "SetupTemplates"}
        Me.LabelColumnsDS = New System.Windows.Forms.Label() With {.Name = "LabelColumnsDS", .Text = "LabelColumnsDS", .Location = New System.Drawing.Point(3, 341)}
        Me.TrackBarColumnsDS = New System.Windows.Forms.TrackBar() With {.Name = "TrackBarColumnsDS", .Location = New System.Drawing.Point(3, 367)}
        Me.CheckBoxRenderAllStagesDS = New System.Windows.Forms.CheckBox() With {.Name = "CheckBoxRenderAllStagesDS", .Text = "CheckBoxRenderAllStagesDS", .Location = New System.Drawing.Point(3, 393)}
        Me.CheckBoxUseTemplateDS = New System.Windows.Forms.CheckBox() With {.Name = "CheckBoxUseTemplateDS", .Text = "CheckBoxUseTemplateDS", .Location = New System.Drawing.Point(3, 419)}
        Me.CheckBoxUseTemplateWall = New System.Windows.Forms.CheckBox() With {.Name = "CheckBoxUseTemplateWall", .Text = "CheckBoxUseTemplateWall", .Location = New System.Drawing.Point(3, 445)}
        Me.CheckBoxUseTemplateSketch = New System.Windows.Forms.CheckBox() With {.Name = "CheckBoxUseTemplateSketch", .Text = "CheckBoxUseTemplateSketch", .Location = New System.Drawing.Point(3, 471)}
        Me.CheckBoxUseTemplateResults = New System.Windows.Forms.CheckBox() With {.Name = "CheckBoxUseTemplateResults", .Text = "CheckBoxUseTemplateResults", .Location = New System.Drawing.Point(3, 497)}
        Me.CheckBox1 = New System.Windows.Forms.CheckBox() With {.Name = "CheckBox1", .Text = "CheckBox1", .Location = New System.Drawing.Point(3, 523)}
        Me.ComboBoxTemplatesDS = New System.Windows.Forms.ComboBox() With {.Name = "ComboBoxTemplatesDS", .Location = New System.Drawing.Point(3, 549)}
        Me.ComboBoxTemplatesWall = New System.Windows.Forms.ComboBox() With {.Name = "ComboBoxTemplatesWall", .Location = New System.Drawing.Point(3, 575)}
        Me.ComboBoxTemplatesSketch = New System.Windows.Forms.ComboBox() With {.Name = "ComboBoxTemplatesSketch", .Location = New System.Drawing.Point(3, 601)}
        Me.ComboBoxTemplatesRes = New System.Windows.Forms.ComboBox() With {.Name = "ComboBoxTemplatesRes", .Location = New System.Drawing.Point(3, 627)}
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.CheckBoxSingleStagePerViewportDS, Me.CheckBoxDrawViewportsDS, Me.CheckBoxDrawViewportsWall, Me.CheckBoxDrawViewportsSketch, Me.CheckBoxDrawViewportsRes, Me.CheckBoxSingleStagePerViewportSketch, Me.CheckBoxSingleStagePerViewportRes, Me.StatusStrip1, Me.SplitContainerTab1})
        Me.SplitContainerTab1.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.PanelTools})
        Me.PanelTools.Controls.AddRange(New System.Windows.Forms.Control() {Me.myDrawing, Me.TrackBarSectionIndex, Me.CheckBoxInactiveSupports, Me.LabelStage, Me.TabControlView})
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabelCoord})
        Me.TabControlView.TabPages.AddRange(New System.Windows.Forms.TabPage() {Me.TabPage1, Me.TabPage2, Me.TabPage3, Me.TabPage4})
        Me.TabPage2.Controls.AddRange(New System.Windows.Forms.Control() {Me.SplitContainerTab2})
        Me.SplitContainerTab2.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel1})
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.myDrawingWalls, Me.Label2, Me.TrackBarNumElements})
        Me.TabPage3.Controls.AddRange(New System.Windows.Forms.Control() {Me.SplitContainerTab3})
        Me.SplitContainerTab3.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel2})
        Me.Panel2.Controls.AddRange(New System.Windows.Forms.Control() {Me.myDrawingProfile, Me.ComboBoxStage, Me.ComboBoxDS, Me.LabelDS, Me.ComboBoxStageProfile, Me.Label1, Me.CheckBoxInactiveSupportsProfile, Me.TrackBarSectionIndexProfile, Me.CheckBoxSoil, Me.CheckBoxDimensions, Me.CheckBoxRenderJustActive, Me.Label3, Me.TrackBarCutOff, Me.RadioButtonRightW, Me.RadioButtonLeftW, Me.ButtonSettings1, Me.TrackBarScale1, Me.LabelFontSize1, Me.ButtonExportDS, Me.ButtonExportWalls, Me.ButtonExportSketch, Me.ButtonSettings2, Me.ButtonSettings3, Me.CheckBoxRenderAllStages})
        Me.TabPage4.Controls.AddRange(New System.Windows.Forms.Control() {Me.SplitContainer1})
        Me.SplitContainer1.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel3})
        Me.Panel3.Controls.AddRange(New System.Windows.Forms.Control() {Me.ButtonExportPressure, Me.ButtonSettings4, Me.myDrawingPressure, Me.LabelFontSize2, Me.TrackBarScale2, Me.LabelFontSize3, Me.TrackBarScale3, Me.LabelFontSize4, Me.TrackBarScale4, Me.RadioButtonRightWpres, Me.RadioButtonLeftWpres, Me.Label5, Me.TrackBarCutOffPres, Me.ComboBoxStagePres, Me.Label6, Me.TrackBarSectionIndexPres, Me.Panel4})
        Me.Panel4.Controls.AddRange(New System.Windows.Forms.Control() {Me.CheckBoxPresConsolidate, Me.CheckBoxPresUniform, Me.FlowLayoutPanel1})
        Me.FlowLayoutPanel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.CheckBoxToggleDiagramList, Me.PanelDiagrams})
        Me.PanelDiagrams.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel5})
        Me.Panel5.Controls.AddRange(New System.Windows.Forms.Control() {Me.ListViewDiagrams, Me.CheckBoxRenderAllStagesPressure, Me.CheckBoxRenderBoring, Me.MenuStrip2, Me.CheckBoxRenderDiagramsAfterCutoff, Me.CheckBoxRenderJustActiveProfile, Me.CheckBoxRenderAxesDS, Me.CheckBoxRenderAxesSketch, Me.CheckBoxRenderAxesPres, Me.CheckBoxWallExtraInfo, Me.TrackBarColumnsSketch, Me.LabelColumnsSketch, Me.LabelColumnsPres, Me.TrackBarColumnsPres, Me.LabelColumnsDS, Me.TrackBarColumnsDS, Me.CheckBoxRenderAllStagesDS, Me.CheckBoxUseTemplateDS, Me.CheckBoxUseTemplateWall, Me.CheckBoxUseTemplateSketch, Me.CheckBoxUseTemplateResults, Me.CheckBox1, Me.ComboBoxTemplatesDS, Me.ComboBoxTemplatesWall, Me.ComboBoxTemplatesSketch, Me.ComboBoxTemplatesRes})
        Me.ListViewDiagrams.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.MenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemFile, Me.SettingsToolStripMenuItem, Me.ResetSettingsToolStripMenuItem, Me.RestoreSettingsFromLastBackupToolStripMenuItem, Me.ExitToolStripMenuItem, Me.TemplatesToolStripMenuItem, Me.SetupTemplatesToolStripMenuItem})
        Me.SplitContainerTab1.BringToFront()
    End Sub

End Class
End Namespace
