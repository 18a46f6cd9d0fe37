Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_SoilCodes
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.BTN_SaveDatabase = New Elegant.Ui.Button()
        Me.BTN_ImportDatabase = New Elegant.Ui.Button()
        Me.BTN_ImportFromTXT = New Elegant.Ui.Button()
        Me.BTN_Import_Combination = New Elegant.Ui.Button()
        Me.BTN_Add_Combination = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTNok = New Elegant.Ui.Button()
        Me.BTNcancel = New Elegant.Ui.Button()
        Me.GRB_Codes = New System.Windows.Forms.GroupBox()
        Me.BTN_Okstandard = New Elegant.Ui.Button()
        Me.BTN_CancelStand = New Elegant.Ui.Button()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.CBX_SoilCodeCase = New System.Windows.Forms.ComboBox()
        Me.CBX_SoilCode = New System.Windows.Forms.ComboBox()
        Me.DGR = New System.Windows.Forms.DataGridView()
        Me.Col1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Col1B = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col1C = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_FSearthRes = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_FdriveEarth = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_WatDR = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_WatRES = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_FHYD = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_FHYD_dSTAB = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_MultInParatie = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.COL_Qnails = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GRB_Codes.SuspendLayout()
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Controls.Add(Me.GRB_Codes)
        Me.GroupBox1.Controls.Add(Me.DGR)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(765, 335)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select or Edit Strength Factor Codes to be used in Calculations"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(3, 273)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(759, 59)
        Me.Panel1.TabIndex = 28
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.BTN_SaveDatabase)
        Me.Panel3.Controls.Add(Me.BTN_ImportDatabase)
        Me.Panel3.Controls.Add(Me.BTN_ImportFromTXT)
        Me.Panel3.Controls.Add(Me.BTN_Import_Combination)
        Me.Panel3.Controls.Add(Me.BTN_Add_Combination)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(584, 59)
        Me.Panel3.TabIndex = 29
        '
        'BTN_SaveDatabase
        '
        Me.BTN_SaveDatabase.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_SaveDatabase.Id = "b06edda6-c633-426d-bbb1-f1dfb8dd00ff"
        Me.BTN_SaveDatabase.Location = New System.Drawing.Point(420, 0)
        Me.BTN_SaveDatabase.Name = "BTN_SaveDatabase"
        Me.BTN_SaveDatabase.Size = New System.Drawing.Size(100, 59)
        Me.BTN_SaveDatabase.TabIndex = 4
        Me.BTN_SaveDatabase.Text = "Save Combinations to Database"
        Me.BTN_SaveDatabase.WordWrap = True
        '
        'BTN_ImportDatabase
        '
        Me.BTN_ImportDatabase.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_ImportDatabase.Id = "84084268-8233-4c33-9f3c-07862306ab54"
        Me.BTN_ImportDatabase.Location = New System.Drawing.Point(310, 0)
        Me.BTN_ImportDatabase.Name = "BTN_ImportDatabase"
        Me.BTN_ImportDatabase.Size = New System.Drawing.Size(110, 59)
        Me.BTN_ImportDatabase.TabIndex = 3
        Me.BTN_ImportDatabase.Text = "Import Combinations from Database"
        Me.BTN_ImportDatabase.WordWrap = True
        '
        'BTN_ImportFromTXT
        '
        Me.BTN_ImportFromTXT.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_ImportFromTXT.Id = "9d430bd8-376b-4241-b249-6fe5e1e934c1"
        Me.BTN_ImportFromTXT.Location = New System.Drawing.Point(200, 0)
        Me.BTN_ImportFromTXT.Name = "BTN_ImportFromTXT"
        Me.BTN_ImportFromTXT.Size = New System.Drawing.Size(110, 59)
        Me.BTN_ImportFromTXT.TabIndex = 2
        Me.BTN_ImportFromTXT.Text = "Import Combinations from Text File"
        Me.BTN_ImportFromTXT.WordWrap = True
        '
        'BTN_Import_Combination
        '
        Me.BTN_Import_Combination.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_Import_Combination.Id = "789b3c15-983d-4d68-8869-bb973cc086bd"
        Me.BTN_Import_Combination.Location = New System.Drawing.Point(100, 0)
        Me.BTN_Import_Combination.Name = "BTN_Import_Combination"
        Me.BTN_Import_Combination.Size = New System.Drawing.Size(100, 59)
        Me.BTN_Import_Combination.TabIndex = 1
        Me.BTN_Import_Combination.Text = "Import Standard Combination"
        Me.BTN_Import_Combination.WordWrap = True
        '
        'BTN_Add_Combination
        '
        Me.BTN_Add_Combination.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_Add_Combination.Id = "25d167c7-c1f7-4f26-89b4-fa9462cfdfe8"
        Me.BTN_Add_Combination.Location = New System.Drawing.Point(0, 0)
        Me.BTN_Add_Combination.Name = "BTN_Add_Combination"
        Me.BTN_Add_Combination.Size = New System.Drawing.Size(100, 59)
        Me.BTN_Add_Combination.TabIndex = 0
        Me.BTN_Add_Combination.Text = "Add Combination"
        Me.BTN_Add_Combination.WordWrap = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.BTNok)
        Me.Panel2.Controls.Add(Me.BTNcancel)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(584, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(175, 59)
        Me.Panel2.TabIndex = 28
        '
        'BTNok
        '
        Me.BTNok.Id = "f05fb624-2340-4458-b99d-8f5e808a8758"
        Me.BTNok.Location = New System.Drawing.Point(7, 29)
        Me.BTNok.Name = "BTNok"
        Me.BTNok.Size = New System.Drawing.Size(75, 23)
        Me.BTNok.TabIndex = 27
        Me.BTNok.Text = "OK"
        '
        'BTNcancel
        '
        Me.BTNcancel.Id = "3fcda7d3-82dc-488f-8b00-6c9d9f90afa4"
        Me.BTNcancel.Location = New System.Drawing.Point(97, 29)
        Me.BTNcancel.Name = "BTNcancel"
        Me.BTNcancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNcancel.TabIndex = 26
        Me.BTNcancel.Text = "Cancel"
        '
        'GRB_Codes
        '
        Me.GRB_Codes.Controls.Add(Me.BTN_Okstandard)
        Me.GRB_Codes.Controls.Add(Me.BTN_CancelStand)
        Me.GRB_Codes.Controls.Add(Me.Label24)
        Me.GRB_Codes.Controls.Add(Me.Label23)
        Me.GRB_Codes.Controls.Add(Me.CBX_SoilCodeCase)
        Me.GRB_Codes.Controls.Add(Me.CBX_SoilCode)
        Me.GRB_Codes.Location = New System.Drawing.Point(203, 74)
        Me.GRB_Codes.Name = "GRB_Codes"
        Me.GRB_Codes.Size = New System.Drawing.Size(294, 95)
        Me.GRB_Codes.TabIndex = 8
        Me.GRB_Codes.TabStop = False
        Me.GRB_Codes.Text = "Select from Available Codes"
        Me.GRB_Codes.Visible = False
        '
        'BTN_Okstandard
        '
        Me.BTN_Okstandard.Id = "86370fdb-c1f6-4d0e-aef8-26d0ee7b6b14"
        Me.BTN_Okstandard.Location = New System.Drawing.Point(126, 69)
        Me.BTN_Okstandard.Name = "BTN_Okstandard"
        Me.BTN_Okstandard.Size = New System.Drawing.Size(75, 23)
        Me.BTN_Okstandard.TabIndex = 29
        Me.BTN_Okstandard.Text = "OK"
        '
        'BTN_CancelStand
        '
        Me.BTN_CancelStand.Id = "12a4b058-85d4-463b-b775-113bf699067f"
        Me.BTN_CancelStand.Location = New System.Drawing.Point(216, 69)
        Me.BTN_CancelStand.Name = "BTN_CancelStand"
        Me.BTN_CancelStand.Size = New System.Drawing.Size(75, 23)
        Me.BTN_CancelStand.TabIndex = 28
        Me.BTN_CancelStand.Text = "Cancel"
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(3, 42)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(89, 19)
        Me.Label24.TabIndex = 8
        Me.Label24.Text = "Load Case"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(3, 17)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(89, 19)
        Me.Label23.TabIndex = 7
        Me.Label23.Text = "Design Code"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_SoilCodeCase
        '
        Me.CBX_SoilCodeCase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SoilCodeCase.Location = New System.Drawing.Point(92, 41)
        Me.CBX_SoilCodeCase.Name = "CBX_SoilCodeCase"
        Me.CBX_SoilCodeCase.Size = New System.Drawing.Size(200, 21)
        Me.CBX_SoilCodeCase.TabIndex = 6
        '
        'CBX_SoilCode
        '
        Me.CBX_SoilCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SoilCode.Location = New System.Drawing.Point(92, 16)
        Me.CBX_SoilCode.Name = "CBX_SoilCode"
        Me.CBX_SoilCode.Size = New System.Drawing.Size(200, 21)
        Me.CBX_SoilCode.TabIndex = 5
        '
        'DGR
        '
        Me.DGR.AllowUserToAddRows = False
        Me.DGR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col1, Me.Col1B, Me.Col1C, Me.Col2, Me.Col3, Me.Col4, Me.Col9, Me.Col6, Me.Col7, Me.Col8, Me.Col10, Me.Col11, Me.Col12, Me.Col13, Me.COL_FSearthRes, Me.COL_FdriveEarth, Me.COL_WatDR, Me.COL_WatRES, Me.COL_FHYD, Me.COL_FHYD_dSTAB, Me.COL_MultInParatie, Me.COL_Qnails})
        Me.DGR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGR.Location = New System.Drawing.Point(3, 16)
        Me.DGR.Name = "DGR"
        Me.DGR.Size = New System.Drawing.Size(759, 316)
        Me.DGR.TabIndex = 1
        '
        'Col1
        '
        Me.Col1.FalseValue = "0"
        Me.Col1.HeaderText = "Use"
        Me.Col1.IndeterminateValue = "-1"
        Me.Col1.Name = "Col1"
        Me.Col1.ToolTipText = "Select if Combination is used"
        Me.Col1.TrueValue = "1"
        Me.Col1.Width = 50
        '
        'Col1B
        '
        Me.Col1B.HeaderText = "Design Code Name"
        Me.Col1B.Name = "Col1B"
        Me.Col1B.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col1B.Width = 80
        '
        'Col1C
        '
        Me.Col1C.FillWeight = 50.0!
        Me.Col1C.HeaderText = "Case"
        Me.Col1C.Name = "Col1C"
        Me.Col1C.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col1C.Width = 50
        '
        'Col2
        '
        Me.Col2.HeaderText = "F(tan fr)"
        Me.Col2.Name = "Col2"
        Me.Col2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Col2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col2.ToolTipText = "Safety factor on tangent of friction angle"
        Me.Col2.Width = 50
        '
        'Col3
        '
        Me.Col3.HeaderText = "F (c')"
        Me.Col3.Name = "Col3"
        Me.Col3.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Col3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col3.ToolTipText = "Safety factor on effective cohesion"
        Me.Col3.Width = 50
        '
        'Col4
        '
        Me.Col4.HeaderText = "F (Su)"
        Me.Col4.Name = "Col4"
        Me.Col4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col4.ToolTipText = "Safety factor on Undrained Shear Strength"
        Me.Col4.Width = 50
        '
        'Col9
        '
        Me.Col9.HeaderText = "F(Wall)"
        Me.Col9.Name = "Col9"
        Me.Col9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col9.ToolTipText = "Safety Factor on Wall Strength"
        Me.Col9.Width = 50
        '
        'Col6
        '
        Me.Col6.HeaderText = "F(Temp Load)"
        Me.Col6.Name = "Col6"
        Me.Col6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col6.ToolTipText = "Safety factor on variable loads (not footings)"
        Me.Col6.Width = 65
        '
        'Col7
        '
        Me.Col7.HeaderText = "F(Perm Load)"
        Me.Col7.Name = "Col7"
        Me.Col7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col7.ToolTipText = "Safety factor on Permanent Loads"
        Me.Col7.Width = 65
        '
        'Col8
        '
        Me.Col8.HeaderText = "F(Temp Sup.)"
        Me.Col8.Name = "Col8"
        Me.Col8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col8.ToolTipText = "Safety factor on temporary support design"
        Me.Col8.Width = 65
        '
        'Col10
        '
        Me.Col10.HeaderText = "F(Perm Sup.)"
        Me.Col10.Name = "Col10"
        Me.Col10.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col10.ToolTipText = "Safety factors on Permanent Supports"
        Me.Col10.Width = 65
        '
        'Col11
        '
        Me.Col11.FillWeight = 50.0!
        Me.Col11.HeaderText = "F(EQ.)"
        Me.Col11.Name = "Col11"
        Me.Col11.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col11.ToolTipText = "Factor for Seismic Pressures"
        Me.Col11.Width = 50
        '
        'Col12
        '
        Me.Col12.FillWeight = 50.0!
        Me.Col12.HeaderText = "Fg(Dstab)"
        Me.Col12.Name = "Col12"
        Me.Col12.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col12.Width = 50
        '
        'Col13
        '
        Me.Col13.FillWeight = 50.0!
        Me.Col13.HeaderText = "Fg(stab)"
        Me.Col13.Name = "Col13"
        Me.Col13.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col13.Width = 50
        '
        'COL_FSearthRes
        '
        Me.COL_FSearthRes.FillWeight = 50.0!
        Me.COL_FSearthRes.HeaderText = "F Earth Res"
        Me.COL_FSearthRes.Name = "COL_FSearthRes"
        Me.COL_FSearthRes.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_FdriveEarth
        '
        Me.COL_FdriveEarth.HeaderText = "F(Drive Earth)"
        Me.COL_FdriveEarth.Name = "COL_FdriveEarth"
        Me.COL_FdriveEarth.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_FdriveEarth.Width = 50
        '
        'COL_WatDR
        '
        Me.COL_WatDR.HeaderText = "F(Water Drive)"
        Me.COL_WatDR.Name = "COL_WatDR"
        Me.COL_WatDR.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_WatDR.Width = 50
        '
        'COL_WatRES
        '
        Me.COL_WatRES.HeaderText = "F (Water Resist)"
        Me.COL_WatRES.Name = "COL_WatRES"
        Me.COL_WatRES.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_WatRES.Width = 50
        '
        'COL_FHYD
        '
        Me.COL_FHYD.HeaderText = "F Hyd (Stab)"
        Me.COL_FHYD.Name = "COL_FHYD"
        Me.COL_FHYD.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_FHYD.Width = 50
        '
        'COL_FHYD_dSTAB
        '
        Me.COL_FHYD_dSTAB.HeaderText = "F Hyd (dStab)"
        Me.COL_FHYD_dSTAB.Name = "COL_FHYD_dSTAB"
        Me.COL_FHYD_dSTAB.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_FHYD_dSTAB.Width = 50
        '
        'COL_MultInParatie
        '
        Me.COL_MultInParatie.FalseValue = "0"
        Me.COL_MultInParatie.HeaderText = "Use Multiplication in Paratie"
        Me.COL_MultInParatie.IndeterminateValue = "-1"
        Me.COL_MultInParatie.Name = "COL_MultInParatie"
        Me.COL_MultInParatie.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.COL_MultInParatie.TrueValue = "1"
        Me.COL_MultInParatie.Width = 50
        '
        'COL_Qnails
        '
        Me.COL_Qnails.HeaderText = "F Qnails"
        Me.COL_Qnails.Name = "COL_Qnails"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'FRM_SoilCodes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(765, 335)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MinimizeBox = False
        Me.Name = "FRM_SoilCodes"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Design with Soil Strength Factors"
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.GRB_Codes.ResumeLayout(False)
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents DGR As System.Windows.Forms.DataGridView
    Friend WithEvents GRB_Codes As System.Windows.Forms.GroupBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents CBX_SoilCodeCase As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_SoilCode As System.Windows.Forms.ComboBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents BTNcancel As Elegant.Ui.Button
    Friend WithEvents BTNok As Elegant.Ui.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BTN_SaveDatabase As Elegant.Ui.Button
    Friend WithEvents BTN_ImportDatabase As Elegant.Ui.Button
    Friend WithEvents BTN_ImportFromTXT As Elegant.Ui.Button
    Friend WithEvents BTN_Import_Combination As Elegant.Ui.Button
    Friend WithEvents BTN_Add_Combination As Elegant.Ui.Button
    Friend WithEvents BTN_Okstandard As Elegant.Ui.Button
    Friend WithEvents BTN_CancelStand As Elegant.Ui.Button
    Friend WithEvents Col1 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Col1B As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col1C As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col12 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col13 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_FSearthRes As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_FdriveEarth As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_WatDR As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_WatRES As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_FHYD As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_FHYD_dSTAB As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_MultInParatie As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents COL_Qnails As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
End Namespace
