' Generated from the declarations of the designer parts (Friend WithEvents X As T): each control is created and
' named; the controls are laid out and captioned by what they hold (a tab for the design sections' codes, with the
' code of the selected rows below and the selected code case's factors beside, and a tab for the user combinations,
' with the standard-code choice that Import shows above them and each section's combination below; OK and Exit
' under both). Handles clauses wire the events.
' The grids get the columns that the form's code fills and reads by index, in that order (DGR: 0-50 and the
' edit button 51, rows added by the code only), headed by the factors they hold, as the code case table names them.
Namespace DEEPEX2014
Partial Class FRM_SoilCodeSummary

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        InitializeComponentPart1()
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 640)
        Me.Name = "FRM_SoilCodeSummary"
        Me.Text = "Soil Codes of the Design Sections and User Combinations"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub InitializeComponentPart1()
        Me.COL_UseComb1 = New System.Windows.Forms.DataGridViewCheckBoxColumn() With {.Name = "COL_UseComb1", .HeaderText = "Use Combinations", .Width = 120}
        Me.COL_UseList = New System.Windows.Forms.DataGridViewComboBoxColumn() With {.Name = "COL_UseList", .HeaderText = "User Combination", .Width = 400}
        Me.Col1B = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Col1B", .HeaderText = "Code"}
        Me.Col1C = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Col1C", .HeaderText = "Case"}
        Me.COL_SLS = New System.Windows.Forms.DataGridViewCheckBoxColumn() With {.Name = "COL_SLS", .HeaderText = "Service"}
        Me.Col2 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Col2", .HeaderText = "tan(friction angle)"}
        Me.Col3 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Col3", .HeaderText = "Eff. cohesion c'"}
        Me.Col4 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Col4", .HeaderText = "Shear strength Su"}
        Me.Col9 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Col9", .HeaderText = "FS wall STR"}
        Me.Col6 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Col6", .HeaderText = "Variable loads"}
        Me.Col7 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Col7", .HeaderText = "Permanent loads"}
        Me.Col8 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Col8", .HeaderText = "Temporary anchors"}
        Me.Col10 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Col10", .HeaderText = "Permanent anchors"}
        Me.Col11 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Col11", .HeaderText = "Seismic multiplier"}
        Me.Col12 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Col12", .HeaderText = "UPLift unfavorable"}
        Me.Col13 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Col13", .HeaderText = "UPLift favorable"}
        Me.COL_FSearthRes = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FSearthRes", .HeaderText = "Earth favorable"}
        Me.COL_FdriveEarth = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FdriveEarth", .HeaderText = "Earth unfavorable"}
        Me.COL_WatDR = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_WatDR", .HeaderText = "Water unfavorable"}
        Me.COL_WatRES = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_WatRES", .HeaderText = "Water favorable"}
        Me.COL_FHYD = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FHYD", .HeaderText = "HYDraulic favorable"}
        Me.COL_FHYD_dSTAB = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FHYD_dSTAB", .HeaderText = "HYDraulic unfavorable"}
        Me.COL_MultInParatie = New System.Windows.Forms.DataGridViewCheckBoxColumn() With {.Name = "COL_MultInParatie", .HeaderText = "Multipliers on results (STR)"}
        Me.COL_UseWallFS = New System.Windows.Forms.DataGridViewCheckBoxColumn() With {.Name = "COL_UseWallFS", .HeaderText = "Use FS wall STR"}
        Me.CBX_Qskin = New System.Windows.Forms.DataGridViewCheckBoxColumn() With {.Name = "CBX_Qskin", .HeaderText = "Code FS tiebacks"}
        Me.COL_FS_Qskin = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS_Qskin", .HeaderText = "FS tiebacks"}
        Me.COL_Qnails = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_Qnails", .HeaderText = "Nails qS"}
        Me.COL_PL = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_PL", .HeaderText = "Pressuremeter PL"}
        Me.COL_NailsFR = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_NailsFR", .HeaderText = "tan(friction angle) nail mass"}
        Me.COL_Cnails = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_Cnails", .HeaderText = "Cohesion c' (nail mass)"}
        Me.COL_SuNail = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_SuNail", .HeaderText = "Undrained Su (nail mass)"}
        Me.COL_UseFS_STR_Nails = New System.Windows.Forms.DataGridViewCheckBoxColumn() With {.Name = "COL_UseFS_STR_Nails", .HeaderText = "Use FS nails STR"}
        Me.COL_FS_STR_NAILS = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS_STR_NAILS", .HeaderText = "FS nails STR"}
        Me.COL_DivideRatEnd = New System.Windows.Forms.DataGridViewCheckBoxColumn() With {.Name = "COL_DivideRatEnd", .HeaderText = "Resistances divided (GEO)"}
        Me.COL_UseFS_Str_SNFacing = New System.Windows.Forms.DataGridViewCheckBoxColumn() With {.Name = "COL_UseFS_Str_SNFacing", .HeaderText = "Use FS nail facing STR"}
        Me.COL_FS_SNFacing = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS_SNFacing", .HeaderText = "FS nail facing STR"}
        Me.COL_FS_SNFacingPermanent = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS_SNFacingPermanent", .HeaderText = "FS nail facing STR permanent"}
        Me.COL_Use_SR_FS = New System.Windows.Forms.DataGridViewCheckBoxColumn() With {.Name = "COL_Use_SR_FS", .HeaderText = "Use φ soil reinforcement"}
        Me.COL_FS_steelstrips_static = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS_steelstrips_static", .HeaderText = "φ.steel strips"}
        Me.COL_FS_steelstrips_eq = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS_steelstrips_eq", .HeaderText = "φ.steel strips.EQ"}
        Me.COL_FS_steelgrids_static = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS_steelgrids_static", .HeaderText = "φ.steel grids"}
        Me.COL_FS_steelgrids_eq = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS_steelgrids_eq", .HeaderText = "φ.steel grids.EQ"}
        Me.COL_FS_geosynthetic_static = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS_geosynthetic_static", .HeaderText = "φ.geosynthetics"}
        Me.COL_FS_geosynthetic_eq = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS_geosynthetic_eq", .HeaderText = "φ.geosynthetics.EQ"}
        Me.COL_DoNotUseNetWater = New System.Windows.Forms.DataGridViewCheckBoxColumn() With {.Name = "COL_DoNotUseNetWater", .HeaderText = "No net water pressures"}
        Me.COL_FS_Bearing = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS_Bearing", .HeaderText = "Bearing FS"}
        Me.COL_FS_Sliding = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS_Sliding", .HeaderText = "Sliding FS"}
        Me.COL_F_VAR_FAR = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_F_VAR_FAR", .HeaderText = "Variable loads favorable"}
        Me.COL_F_PERM_FAV = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_F_PERM_FAV", .HeaderText = "Permanent loads favorable"}
        Me.COL_Use_FS_SoilR_GEO = New System.Windows.Forms.DataGridViewCheckBoxColumn() With {.Name = "COL_Use_FS_SoilR_GEO", .HeaderText = "Use FS.soilReinf.GEO"}
        Me.COL_FS_SoilR_GEO = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS_SoilR_GEO", .HeaderText = "FS.soilReinf.GEO"}
        Me.COL_FS_SoilR_GEO_EQ = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS_SoilR_GEO_EQ", .HeaderText = "FS.soilReinf.GEO.EQ"}
        Me.COL_FS_BEAR_MSE = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS_BEAR_MSE", .HeaderText = "Bear FS.mse"}
        Me.COL_CASE_EDIT = New System.Windows.Forms.DataGridViewButtonColumn() With {.Name = "COL_CASE_EDIT", .HeaderText = "Edit", .Text = "Edit", .UseColumnTextForButtonValue = True}
        Me.GroupBox1 = New System.Windows.Forms.GroupBox() With {.Name = "GroupBox1", .Text = "Design sections and stages", .Dock = System.Windows.Forms.DockStyle.Fill}
        Me.GroupBox2 = New System.Windows.Forms.GroupBox() With {.Name = "GroupBox2", .Text = "Factors of the code case", .Dock = System.Windows.Forms.DockStyle.Right, .Width = 340}
        Me.DGV1 = New System.Windows.Forms.DataGridView() With {.Name = "DGV1", .Dock = System.Windows.Forms.DockStyle.Fill, .AllowUserToAddRows = False, .SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect}
        Me.DGV_Case = New System.Windows.Forms.DataGridView() With {.Name = "DGV_Case", .Dock = System.Windows.Forms.DockStyle.Fill, .AllowUserToAddRows = False, .RowHeadersWidth = 220}
        Me.COL_Factor = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_Factor", .HeaderText = "Value", .Width = 90}
        Me.Panel1 = New System.Windows.Forms.Panel() With {.Name = "Panel1", .Dock = System.Windows.Forms.DockStyle.Bottom, .Size = New System.Drawing.Size(1000, 40)}
        Me.BTN_Exit = New Elegant.Ui.Button() With {.Name = "BTN_Exit", .Text = "Exit", .Location = New System.Drawing.Point(910, 8), .Size = New System.Drawing.Size(80, 25), .Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right}
        Me.Panel4 = New System.Windows.Forms.Panel() With {.Name = "Panel4", .Dock = System.Windows.Forms.DockStyle.Fill}
        Me.COL_DS = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_DS", .HeaderText = "Design Section", .Width = 200}
        Me.COL_Stages = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_Stages", .HeaderText = "Stages", .Width = 120}
        Me.COL_DA = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_DA", .HeaderText = "Soil Code", .Width = 200}
        Me.COL_DAcase = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_DAcase", .HeaderText = "Case", .Width = 120}
        Me.TabControl1 = New System.Windows.Forms.TabControl() With {.Name = "TabControl1", .Dock = System.Windows.Forms.DockStyle.Fill}
        Me.TabPage1 = New System.Windows.Forms.TabPage() With {.Name = "TabPage1", .Text = "Design Sections"}
        Me.GRB_Codes = New System.Windows.Forms.GroupBox() With {.Name = "GRB_Codes", .Text = "Soil code for the selected rows", .Dock = System.Windows.Forms.DockStyle.Bottom, .Height = 80}
        Me.Label24 = New System.Windows.Forms.Label() With {.Name = "Label24", .Text = "Soil code", .Location = New System.Drawing.Point(10, 24), .AutoSize = True}
        Me.Label23 = New System.Windows.Forms.Label() With {.Name = "Label23", .Text = "Case", .Location = New System.Drawing.Point(10, 51), .AutoSize = True}
        Me.CBX_SoilCodeCase = New System.Windows.Forms.ComboBox() With {.Name = "CBX_SoilCodeCase", .Location = New System.Drawing.Point(90, 47), .Width = 300, .DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList}
        Me.CBX_SoilCode = New System.Windows.Forms.ComboBox() With {.Name = "CBX_SoilCode", .Location = New System.Drawing.Point(90, 20), .Width = 300, .DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList}
        Me.Panel3 = New System.Windows.Forms.Panel() With {.Name = "Panel3"}
        Me.BTN_Apply = New Elegant.Ui.Button() With {.Name = "BTN_Apply", .Text = "Apply", .Location = New System.Drawing.Point(400, 45), .Size = New System.Drawing.Size(80, 25)}
        Me.BTNok = New Elegant.Ui.Button() With {.Name = "BTNok", .Text = "OK", .Location = New System.Drawing.Point(820, 8), .Size = New System.Drawing.Size(80, 25), .Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right}
        Me.Panel5 = New System.Windows.Forms.Panel() With {.Name = "Panel5"}
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner() With {.Form = Me}
        Me.TabPage2 = New System.Windows.Forms.TabPage() With {.Name = "TabPage2", .Text = "User Combinations"}
        Me.DGR = New System.Windows.Forms.DataGridView() With {.Name = "DGR", .Dock = System.Windows.Forms.DockStyle.Fill, .AllowUserToAddRows = False}
        Me.Panel6 = New System.Windows.Forms.Panel() With {.Name = "Panel6", .Dock = System.Windows.Forms.DockStyle.Top, .Height = 36}
        Me.Panel7 = New System.Windows.Forms.FlowLayoutPanel() With {.Name = "Panel7", .Dock = System.Windows.Forms.DockStyle.Fill, .Padding = New System.Windows.Forms.Padding(3)}
        Me.BTN_SaveDatabase = New Elegant.Ui.Button() With {.Name = "BTN_SaveDatabase", .Text = "Save to Database", .AutoSize = True, .Height = 25}
        Me.BTN_ImportDatabase = New Elegant.Ui.Button() With {.Name = "BTN_ImportDatabase", .Text = "Import Database", .AutoSize = True, .Height = 25}
        Me.BTN_ImportFromTXT = New Elegant.Ui.Button() With {.Name = "BTN_ImportFromTXT", .Text = "Import from File", .AutoSize = True, .Height = 25}
        Me.BTN_Import_Combination = New Elegant.Ui.Button() With {.Name = "BTN_Import_Combination", .Text = "Import Standard Code", .AutoSize = True, .Height = 25}
        Me.BTN_Add_Combination = New Elegant.Ui.Button() With {.Name = "BTN_Add_Combination", .Text = "Add Combination", .AutoSize = True, .Height = 25}
        Me.GRB_Codes2 = New System.Windows.Forms.GroupBox() With {.Name = "GRB_Codes2", .Text = "Standard code for the selected combination", .Dock = System.Windows.Forms.DockStyle.Top, .Height = 80, .Visible = False}
        Me.BTN_Okstandard = New Elegant.Ui.Button() With {.Name = "BTN_Okstandard", .Text = "OK", .Location = New System.Drawing.Point(400, 45), .Size = New System.Drawing.Size(80, 25)}
        Me.BTN_CancelStand = New Elegant.Ui.Button() With {.Name = "BTN_CancelStand", .Text = "Cancel", .Location = New System.Drawing.Point(490, 45), .Size = New System.Drawing.Size(80, 25)}
        Me.Label1 = New System.Windows.Forms.Label() With {.Name = "Label1", .Text = "Soil code", .Location = New System.Drawing.Point(10, 24), .AutoSize = True}
        Me.Label2 = New System.Windows.Forms.Label() With {.Name = "Label2", .Text = "Case", .Location = New System.Drawing.Point(10, 51), .AutoSize = True}
        Me.CBX_SoilCodeCase2 = New System.Windows.Forms.ComboBox() With {.Name = "CBX_SoilCodeCase2", .Location = New System.Drawing.Point(90, 47), .Width = 300, .DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList}
        Me.CBX_SoilCode2 = New System.Windows.Forms.ComboBox() With {.Name = "CBX_SoilCode2", .Location = New System.Drawing.Point(90, 20), .Width = 300, .DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList}
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer() With {.Name = "SplitContainer1", .Dock = System.Windows.Forms.DockStyle.Fill, .Orientation = System.Windows.Forms.Orientation.Horizontal, .Size = New System.Drawing.Size(980, 520), .SplitterDistance = 300}
        Me.Label3 = New System.Windows.Forms.Label() With {.Name = "Label3", .Text = "User combination of each design section", .Dock = System.Windows.Forms.DockStyle.Top, .Height = 20}
        Me.Panel2 = New System.Windows.Forms.Panel() With {.Name = "Panel2", .Dock = System.Windows.Forms.DockStyle.Fill}
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider()
        Me.Button1 = New Elegant.Ui.Button() With {.Name = "Button1", .Text = "Save to File", .AutoSize = True, .Height = 25}
        Me.LAB_DECRIBE = New System.Windows.Forms.Label() With {.Name = "LAB_DECRIBE", .Text = "Case description:", .Dock = System.Windows.Forms.DockStyle.Top, .Height = 32}
        Me.DGV_DSuserNew = New System.Windows.Forms.DataGridView() With {.Name = "DGV_DSuserNew", .Dock = System.Windows.Forms.DockStyle.Fill, .AllowUserToAddRows = False, .RowHeadersWidth = 220}
        Me.DGV1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_DS, Me.COL_Stages, Me.COL_DA, Me.COL_DAcase})
        Me.DGV_Case.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_Factor})
        Me.DGR.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col1B, Me.Col1C, Me.COL_SLS, Me.Col2, Me.Col3, Me.Col4, Me.Col9, Me.Col6, Me.Col7, Me.Col8, Me.Col10, Me.Col11, Me.Col12, Me.Col13, Me.COL_FSearthRes, Me.COL_FdriveEarth, Me.COL_WatDR, Me.COL_WatRES, Me.COL_FHYD, Me.COL_FHYD_dSTAB, Me.COL_MultInParatie, Me.COL_UseWallFS, Me.CBX_Qskin, Me.COL_FS_Qskin, Me.COL_Qnails, Me.COL_PL, Me.COL_NailsFR, Me.COL_Cnails, Me.COL_SuNail, Me.COL_UseFS_STR_Nails, Me.COL_FS_STR_NAILS, Me.COL_DivideRatEnd, Me.COL_UseFS_Str_SNFacing, Me.COL_FS_SNFacing, Me.COL_FS_SNFacingPermanent, Me.COL_Use_SR_FS, Me.COL_FS_steelstrips_static, Me.COL_FS_steelstrips_eq, Me.COL_FS_steelgrids_static, Me.COL_FS_steelgrids_eq, Me.COL_FS_geosynthetic_static, Me.COL_FS_geosynthetic_eq, Me.COL_DoNotUseNetWater, Me.COL_FS_Bearing, Me.COL_FS_Sliding, Me.COL_F_VAR_FAR, Me.COL_F_PERM_FAV, Me.COL_Use_FS_SoilR_GEO, Me.COL_FS_SoilR_GEO, Me.COL_FS_SoilR_GEO_EQ, Me.COL_FS_BEAR_MSE, Me.COL_CASE_EDIT})
        Me.DGV_DSuserNew.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_UseComb1, Me.COL_UseList})
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel4, Me.Panel1})
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.BTNok, Me.BTN_Exit})
        Me.Panel4.Controls.AddRange(New System.Windows.Forms.Control() {Me.TabControl1})
        Me.TabControl1.TabPages.AddRange(New System.Windows.Forms.TabPage() {Me.TabPage1, Me.TabPage2})
        Me.TabPage1.Controls.AddRange(New System.Windows.Forms.Control() {Me.GroupBox1, Me.GroupBox2, Me.GRB_Codes})
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.DGV1})
        Me.GroupBox2.Controls.AddRange(New System.Windows.Forms.Control() {Me.DGV_Case, Me.LAB_DECRIBE})
        Me.GRB_Codes.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label24, Me.CBX_SoilCode, Me.Label23, Me.CBX_SoilCodeCase, Me.BTN_Apply})
        Me.TabPage2.Controls.AddRange(New System.Windows.Forms.Control() {Me.SplitContainer1, Me.Panel6})
        Me.Panel6.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel7})
        Me.Panel7.Controls.AddRange(New System.Windows.Forms.Control() {Me.BTN_Add_Combination, Me.BTN_Import_Combination, Me.BTN_ImportFromTXT, Me.BTN_ImportDatabase, Me.BTN_SaveDatabase, Me.Button1})
        Me.SplitContainer1.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.DGR, Me.GRB_Codes2})
        Me.GRB_Codes2.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.CBX_SoilCode2, Me.Label2, Me.CBX_SoilCodeCase2, Me.BTN_Okstandard, Me.BTN_CancelStand})
        Me.SplitContainer1.Panel2.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel2, Me.Label3})
        Me.Panel2.Controls.AddRange(New System.Windows.Forms.Control() {Me.DGV_DSuserNew})
    End Sub

End Class
End Namespace
