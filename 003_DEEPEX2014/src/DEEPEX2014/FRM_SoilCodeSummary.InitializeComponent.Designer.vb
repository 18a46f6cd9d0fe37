' Generated from the declarations of the designer parts (Friend WithEvents X As T): each control is created,
' named, captioned from its name and placed in the container declared before it. Handles clauses wire the events.
' The grids get the columns that the form's code fills and reads by index, in that order (DGR: 0-50 and the
' edit button 51, rows added by the code only).
Namespace DEEPEX2014
Partial Class FRM_SoilCodeSummary

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        InitializeComponentPart1()
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 600)
        Me.Name = "FRM_SoilCodeSummary"
        Me.Text = "FRM_SoilCodeSummary"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub InitializeComponentPart1()
        Me.COL_UseComb1 = New System.Windows.Forms.DataGridViewCheckBoxColumn() With {.Name = "COL_UseComb1"}
        Me.COL_UseList = New System.Windows.Forms.DataGridViewComboBoxColumn() With {.Name = "COL_UseList"}
        Me.Col1B = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Col1B"}
        Me.Col1C = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Col1C"}
        Me.COL_SLS = New System.Windows.Forms.DataGridViewCheckBoxColumn() With {.Name = "COL_SLS"}
        Me.Col2 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Col2"}
        Me.Col3 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Col3"}
        Me.Col4 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Col4"}
        Me.Col9 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Col9"}
        Me.Col6 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Col6"}
        Me.Col7 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Col7"}
        Me.Col8 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Col8"}
        Me.Col10 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Col10"}
        Me.Col11 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Col11"}
        Me.Col12 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Col12"}
        Me.Col13 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Col13"}
        Me.COL_FSearthRes = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FSearthRes"}
        Me.COL_FdriveEarth = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FdriveEarth"}
        Me.COL_WatDR = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_WatDR"}
        Me.COL_WatRES = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_WatRES"}
        Me.COL_FHYD = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FHYD"}
        Me.COL_FHYD_dSTAB = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FHYD_dSTAB"}
        Me.COL_MultInParatie = New System.Windows.Forms.DataGridViewCheckBoxColumn() With {.Name = "COL_MultInParatie"}
        Me.COL_UseWallFS = New System.Windows.Forms.DataGridViewCheckBoxColumn() With {.Name = "COL_UseWallFS"}
        Me.CBX_Qskin = New System.Windows.Forms.DataGridViewCheckBoxColumn() With {.Name = "CBX_Qskin"}
        Me.COL_FS_Qskin = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS_Qskin"}
        Me.COL_Qnails = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_Qnails"}
        Me.COL_PL = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_PL"}
        Me.COL_NailsFR = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_NailsFR"}
        Me.COL_Cnails = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_Cnails"}
        Me.COL_SuNail = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_SuNail"}
        Me.COL_UseFS_STR_Nails = New System.Windows.Forms.DataGridViewCheckBoxColumn() With {.Name = "COL_UseFS_STR_Nails"}
        Me.COL_FS_STR_NAILS = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS_STR_NAILS"}
        Me.COL_DivideRatEnd = New System.Windows.Forms.DataGridViewCheckBoxColumn() With {.Name = "COL_DivideRatEnd"}
        Me.COL_UseFS_Str_SNFacing = New System.Windows.Forms.DataGridViewCheckBoxColumn() With {.Name = "COL_UseFS_Str_SNFacing"}
        Me.COL_FS_SNFacing = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS_SNFacing"}
        Me.COL_FS_SNFacingPermanent = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS_SNFacingPermanent"}
        Me.COL_Use_SR_FS = New System.Windows.Forms.DataGridViewCheckBoxColumn() With {.Name = "COL_Use_SR_FS"}
        Me.COL_FS_steelstrips_static = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS_steelstrips_static"}
        Me.COL_FS_steelstrips_eq = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS_steelstrips_eq"}
        Me.COL_FS_steelgrids_static = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS_steelgrids_static"}
        Me.COL_FS_steelgrids_eq = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS_steelgrids_eq"}
        Me.COL_FS_geosynthetic_static = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS_geosynthetic_static"}
        Me.COL_FS_geosynthetic_eq = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS_geosynthetic_eq"}
        Me.COL_DoNotUseNetWater = New System.Windows.Forms.DataGridViewCheckBoxColumn() With {.Name = "COL_DoNotUseNetWater"}
        Me.COL_FS_Bearing = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS_Bearing"}
        Me.COL_FS_Sliding = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS_Sliding"}
        Me.COL_F_VAR_FAR = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_F_VAR_FAR"}
        Me.COL_F_PERM_FAV = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_F_PERM_FAV"}
        Me.COL_Use_FS_SoilR_GEO = New System.Windows.Forms.DataGridViewCheckBoxColumn() With {.Name = "COL_Use_FS_SoilR_GEO"}
        Me.COL_FS_SoilR_GEO = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS_SoilR_GEO"}
        Me.COL_FS_SoilR_GEO_EQ = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS_SoilR_GEO_EQ"}
        Me.COL_FS_BEAR_MSE = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS_BEAR_MSE"}
        Me.COL_CASE_EDIT = New System.Windows.Forms.DataGridViewButtonColumn() With {.Name = "COL_CASE_EDIT"}
        Me.GroupBox1 = New System.Windows.Forms.GroupBox() With {.Name = "GroupBox1", .Text = "GroupBox1", .Location = New System.Drawing.Point(3, 3)}
        Me.GroupBox2 = New System.Windows.Forms.GroupBox() With {.Name = "GroupBox2", .Text = "GroupBox2", .Location = New System.Drawing.Point(3, 3)}
        Me.DGV1 = New System.Windows.Forms.DataGridView() With {.Name = "DGV1", .Location = New System.Drawing.Point(3, 3)}
        Me.DGV_Case = New System.Windows.Forms.DataGridView() With {.Name = "DGV_Case", .Location = New System.Drawing.Point(3, 29)}
        Me.COL_Factor = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_Factor"}
        Me.Panel1 = New System.Windows.Forms.Panel() With {.Name = "Panel1", .Location = New System.Drawing.Point(3, 55)}
        Me.BTN_Exit = New Elegant.Ui.Button() With {.Name = "BTN_Exit", .Text = "Exit", .Location = New System.Drawing.Point(3, 3)}
        Me.Panel4 = New System.Windows.Forms.Panel() With {.Name = "Panel4", .Location = New System.Drawing.Point(3, 29)}
        Me.COL_DS = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_DS"}
        Me.COL_Stages = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_Stages"}
        Me.COL_DA = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_DA"}
        Me.COL_DAcase = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_DAcase"}
        Me.TabControl1 = New System.Windows.Forms.TabControl() With {.Name = "TabControl1", .Dock = System.Windows.Forms.DockStyle.Fill}
        Me.TabPage1 = New System.Windows.Forms.TabPage() With {.Name = "TabPage1", .Text = "TabPage1"}
        Me.GRB_Codes = New System.Windows.Forms.GroupBox() With {.Name = "GRB_Codes", .Text = "Codes", .Location = New System.Drawing.Point(3, 3)}
        Me.Label24 = New System.Windows.Forms.Label() With {.Name = "Label24", .Text = "Label24", .Location = New System.Drawing.Point(3, 3)}
        Me.Label23 = New System.Windows.Forms.Label() With {.Name = "Label23", .Text = "Label23", .Location = New System.Drawing.Point(3, 29)}
        Me.CBX_SoilCodeCase = New System.Windows.Forms.ComboBox() With {.Name = "CBX_SoilCodeCase", .Location = New System.Drawing.Point(3, 55)}
        Me.CBX_SoilCode = New System.Windows.Forms.ComboBox() With {.Name = "CBX_SoilCode", .Location = New System.Drawing.Point(3, 81)}
        Me.Panel3 = New System.Windows.Forms.Panel() With {.Name = "Panel3", .Location = New System.Drawing.Point(3, 107)}
        Me.BTN_Apply = New Elegant.Ui.Button() With {.Name = "BTN_Apply", .Text = "Apply", .Location = New System.Drawing.Point(3, 3)}
        Me.BTNok = New Elegant.Ui.Button() With {.Name = "BTNok", .Text = "ok", .Location = New System.Drawing.Point(3, 29)}
        Me.Panel5 = New System.Windows.Forms.Panel() With {.Name = "Panel5", .Location = New System.Drawing.Point(3, 55)}
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner() With {.Form = Me}
        Me.TabPage2 = New System.Windows.Forms.TabPage() With {.Name = "TabPage2", .Text = "TabPage2"}
        Me.DGR = New System.Windows.Forms.DataGridView() With {.Name = "DGR", .Location = New System.Drawing.Point(3, 3), .AllowUserToAddRows = False}
        Me.Panel6 = New System.Windows.Forms.Panel() With {.Name = "Panel6", .Location = New System.Drawing.Point(3, 29)}
        Me.Panel7 = New System.Windows.Forms.Panel() With {.Name = "Panel7", .Location = New System.Drawing.Point(3, 3)}
        Me.BTN_SaveDatabase = New Elegant.Ui.Button() With {.Name = "BTN_SaveDatabase", .Text = "SaveDatabase", .Location = New System.Drawing.Point(3, 3)}
        Me.BTN_ImportDatabase = New Elegant.Ui.Button() With {.Name = "BTN_ImportDatabase", .Text = "ImportDatabase", .Location = New System.Drawing.Point(3, 29)}
        Me.BTN_ImportFromTXT = New Elegant.Ui.Button() With {.Name = "BTN_ImportFromTXT", .Text = "ImportFromTXT", .Location = New System.Drawing.Point(3, 55)}
        Me.BTN_Import_Combination = New Elegant.Ui.Button() With {.Name = "BTN_Import_Combination", .Text = "Import Combination", .Location = New System.Drawing.Point(3, 81)}
        Me.BTN_Add_Combination = New Elegant.Ui.Button() With {.Name = "BTN_Add_Combination", .Text = "Add Combination", .Location = New System.Drawing.Point(3, 107)}
        Me.GRB_Codes2 = New System.Windows.Forms.GroupBox() With {.Name = "GRB_Codes2", .Text = "Codes2", .Location = New System.Drawing.Point(3, 133)}
        Me.BTN_Okstandard = New Elegant.Ui.Button() With {.Name = "BTN_Okstandard", .Text = "Okstandard", .Location = New System.Drawing.Point(3, 3)}
        Me.BTN_CancelStand = New Elegant.Ui.Button() With {.Name = "BTN_CancelStand", .Text = "CancelStand", .Location = New System.Drawing.Point(3, 29)}
        Me.Label1 = New System.Windows.Forms.Label() With {.Name = "Label1", .Text = "Label1", .Location = New System.Drawing.Point(3, 55)}
        Me.Label2 = New System.Windows.Forms.Label() With {.Name = "Label2", .Text = "Label2", .Location = New System.Drawing.Point(3, 81)}
        Me.CBX_SoilCodeCase2 = New System.Windows.Forms.ComboBox() With {.Name = "CBX_SoilCodeCase2", .Location = New System.Drawing.Point(3, 107)}
        Me.CBX_SoilCode2 = New System.Windows.Forms.ComboBox() With {.Name = "CBX_SoilCode2", .Location = New System.Drawing.Point(3, 133)}
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer() With {.Name = "SplitContainer1", .Dock = System.Windows.Forms.DockStyle.Fill}
        Me.Label3 = New System.Windows.Forms.Label() With {.Name = "Label3", .Text = "Label3", .Location = New System.Drawing.Point(3, 3)}
        Me.Panel2 = New System.Windows.Forms.Panel() With {.Name = "Panel2", .Location = New System.Drawing.Point(3, 29)}
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider()
        Me.Button1 = New Elegant.Ui.Button() With {.Name = "Button1", .Text = "Button1", .Location = New System.Drawing.Point(3, 3)}
        Me.LAB_DECRIBE = New System.Windows.Forms.Label() With {.Name = "LAB_DECRIBE", .Text = "DECRIBE", .Location = New System.Drawing.Point(3, 29)}
        Me.DGV_DSuserNew = New System.Windows.Forms.DataGridView() With {.Name = "DGV_DSuserNew", .Location = New System.Drawing.Point(3, 55)}
        Me.DGV1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_DS, Me.COL_Stages, Me.COL_DA, Me.COL_DAcase})
        Me.DGV_Case.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_Factor})
        Me.DGR.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col1B, Me.Col1C, Me.COL_SLS, Me.Col2, Me.Col3, Me.Col4, Me.Col9, Me.Col6, Me.Col7, Me.Col8, Me.Col10, Me.Col11, Me.Col12, Me.Col13, Me.COL_FSearthRes, Me.COL_FdriveEarth, Me.COL_WatDR, Me.COL_WatRES, Me.COL_FHYD, Me.COL_FHYD_dSTAB, Me.COL_MultInParatie, Me.COL_UseWallFS, Me.CBX_Qskin, Me.COL_FS_Qskin, Me.COL_Qnails, Me.COL_PL, Me.COL_NailsFR, Me.COL_Cnails, Me.COL_SuNail, Me.COL_UseFS_STR_Nails, Me.COL_FS_STR_NAILS, Me.COL_DivideRatEnd, Me.COL_UseFS_Str_SNFacing, Me.COL_FS_SNFacing, Me.COL_FS_SNFacingPermanent, Me.COL_Use_SR_FS, Me.COL_FS_steelstrips_static, Me.COL_FS_steelstrips_eq, Me.COL_FS_steelgrids_static, Me.COL_FS_steelgrids_eq, Me.COL_FS_geosynthetic_static, Me.COL_FS_geosynthetic_eq, Me.COL_DoNotUseNetWater, Me.COL_FS_Bearing, Me.COL_FS_Sliding, Me.COL_F_VAR_FAR, Me.COL_F_PERM_FAV, Me.COL_Use_FS_SoilR_GEO, Me.COL_FS_SoilR_GEO, Me.COL_FS_SoilR_GEO_EQ, Me.COL_FS_BEAR_MSE, Me.COL_CASE_EDIT})
        Me.DGV_DSuserNew.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_UseComb1, Me.COL_UseList})
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.GroupBox1})
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.GroupBox2})
        Me.GroupBox2.Controls.AddRange(New System.Windows.Forms.Control() {Me.DGV1, Me.DGV_Case, Me.Panel1})
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.BTN_Exit, Me.Panel4})
        Me.Panel4.Controls.AddRange(New System.Windows.Forms.Control() {Me.TabControl1})
        Me.TabControl1.TabPages.AddRange(New System.Windows.Forms.TabPage() {Me.TabPage1, Me.TabPage2})
        Me.TabPage1.Controls.AddRange(New System.Windows.Forms.Control() {Me.GRB_Codes})
        Me.GRB_Codes.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label24, Me.Label23, Me.CBX_SoilCodeCase, Me.CBX_SoilCode, Me.Panel3})
        Me.Panel3.Controls.AddRange(New System.Windows.Forms.Control() {Me.BTN_Apply, Me.BTNok, Me.Panel5})
        Me.TabPage2.Controls.AddRange(New System.Windows.Forms.Control() {Me.DGR, Me.Panel6})
        Me.Panel6.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel7})
        Me.Panel7.Controls.AddRange(New System.Windows.Forms.Control() {Me.BTN_SaveDatabase, Me.BTN_ImportDatabase, Me.BTN_ImportFromTXT, Me.BTN_Import_Combination, Me.BTN_Add_Combination, Me.GRB_Codes2})
        Me.GRB_Codes2.Controls.AddRange(New System.Windows.Forms.Control() {Me.BTN_Okstandard, Me.BTN_CancelStand, Me.Label1, Me.Label2, Me.CBX_SoilCodeCase2, Me.CBX_SoilCode2, Me.SplitContainer1})
        Me.SplitContainer1.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label3, Me.Panel2})
        Me.Panel2.Controls.AddRange(New System.Windows.Forms.Control() {Me.Button1, Me.LAB_DECRIBE, Me.DGV_DSuserNew})
    End Sub

End Class
End Namespace
