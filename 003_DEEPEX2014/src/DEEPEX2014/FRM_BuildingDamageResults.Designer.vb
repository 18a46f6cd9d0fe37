Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_BuildingDamageResults
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.DGV_Summary = New System.Windows.Forms.DataGridView()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.DGV_ALL = New System.Windows.Forms.DataGridView()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.DGV_ONE = New System.Windows.Forms.DataGridView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CBX_WALL = New System.Windows.Forms.ComboBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.CVP_DH = New correlationControl.CorrelationValuePicker()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CBX_STAGE = New System.Windows.Forms.ComboBox()
        Me.CBX_DS2 = New System.Windows.Forms.ComboBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.CVP_DZ = New correlationControl.CorrelationValuePicker()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CBX_STAGE2 = New System.Windows.Forms.ComboBox()
        Me.CBX_DS3 = New System.Windows.Forms.ComboBox()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.CVP_Boscardin = New correlationControl.CorrelationValuePicker()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.CBX_BuildingStage = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.CVP_HOG = New correlationControl.CorrelationValuePicker()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.CBX_StageHOG = New System.Windows.Forms.ComboBox()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.DGV_Summary, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        CType(Me.DGV_ALL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.DGV_ONE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 21)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(962, 552)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.DGV_Summary)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(954, 526)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Maximum values"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'DGV_Summary
        '
        Me.DGV_Summary.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Summary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_Summary.Location = New System.Drawing.Point(3, 3)
        Me.DGV_Summary.Name = "DGV_Summary"
        Me.DGV_Summary.Size = New System.Drawing.Size(948, 520)
        Me.DGV_Summary.TabIndex = 0
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.DGV_ALL)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(954, 526)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "All elements"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'DGV_ALL
        '
        Me.DGV_ALL.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_ALL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_ALL.Location = New System.Drawing.Point(3, 3)
        Me.DGV_ALL.Name = "DGV_ALL"
        Me.DGV_ALL.Size = New System.Drawing.Size(948, 520)
        Me.DGV_ALL.TabIndex = 1
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.DGV_ONE)
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(954, 526)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Individual elements"
        '
        'DGV_ONE
        '
        Me.DGV_ONE.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_ONE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_ONE.Location = New System.Drawing.Point(3, 48)
        Me.DGV_ONE.Name = "DGV_ONE"
        Me.DGV_ONE.Size = New System.Drawing.Size(948, 475)
        Me.DGV_ONE.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CBX_WALL)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(948, 45)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select wall to see results"
        '
        'CBX_WALL
        '
        Me.CBX_WALL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WALL.FormattingEnabled = True
        Me.CBX_WALL.Location = New System.Drawing.Point(17, 16)
        Me.CBX_WALL.Name = "CBX_WALL"
        Me.CBX_WALL.Size = New System.Drawing.Size(440, 21)
        Me.CBX_WALL.TabIndex = 0
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.CVP_DH)
        Me.TabPage3.Controls.Add(Me.GroupBox2)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(954, 526)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Horizontal movement"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'CVP_DH
        '
        Me.CVP_DH.CurveSelectorVisible = False
        Me.CVP_DH.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CVP_DH.GraphTitle = ""
        Me.CVP_DH.Location = New System.Drawing.Point(3, 48)
        Me.CVP_DH.MinimumSize = New System.Drawing.Size(300, 200)
        Me.CVP_DH.Name = "CVP_DH"
        Me.CVP_DH.Size = New System.Drawing.Size(948, 475)
        Me.CVP_DH.SymbolSize = 5
        Me.CVP_DH.TabIndex = 2
        Me.CVP_DH.titleReadOnly = False
        Me.CVP_DH.XAxisTitle = "Distance from excavation"
        Me.CVP_DH.YAxisTitle = "Horizontal displacement DH"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CBX_STAGE)
        Me.GroupBox2.Controls.Add(Me.CBX_DS2)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(948, 45)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Select wall to see results"
        '
        'CBX_STAGE
        '
        Me.CBX_STAGE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_STAGE.FormattingEnabled = True
        Me.CBX_STAGE.Location = New System.Drawing.Point(379, 16)
        Me.CBX_STAGE.Name = "CBX_STAGE"
        Me.CBX_STAGE.Size = New System.Drawing.Size(171, 21)
        Me.CBX_STAGE.TabIndex = 1
        '
        'CBX_DS2
        '
        Me.CBX_DS2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DS2.FormattingEnabled = True
        Me.CBX_DS2.Location = New System.Drawing.Point(17, 16)
        Me.CBX_DS2.Name = "CBX_DS2"
        Me.CBX_DS2.Size = New System.Drawing.Size(350, 21)
        Me.CBX_DS2.TabIndex = 0
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.CVP_DZ)
        Me.TabPage4.Controls.Add(Me.GroupBox3)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(954, 526)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Settlement"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'CVP_DZ
        '
        Me.CVP_DZ.CurveSelectorVisible = False
        Me.CVP_DZ.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CVP_DZ.GraphTitle = ""
        Me.CVP_DZ.Location = New System.Drawing.Point(3, 48)
        Me.CVP_DZ.MinimumSize = New System.Drawing.Size(300, 200)
        Me.CVP_DZ.Name = "CVP_DZ"
        Me.CVP_DZ.Size = New System.Drawing.Size(948, 475)
        Me.CVP_DZ.SymbolSize = 5
        Me.CVP_DZ.TabIndex = 4
        Me.CVP_DZ.titleReadOnly = False
        Me.CVP_DZ.XAxisTitle = "Distance from excavation"
        Me.CVP_DZ.YAxisTitle = "Settlement DZ"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CBX_STAGE2)
        Me.GroupBox3.Controls.Add(Me.CBX_DS3)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(948, 45)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Select wall to see results"
        '
        'CBX_STAGE2
        '
        Me.CBX_STAGE2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_STAGE2.FormattingEnabled = True
        Me.CBX_STAGE2.Location = New System.Drawing.Point(379, 16)
        Me.CBX_STAGE2.Name = "CBX_STAGE2"
        Me.CBX_STAGE2.Size = New System.Drawing.Size(171, 21)
        Me.CBX_STAGE2.TabIndex = 1
        '
        'CBX_DS3
        '
        Me.CBX_DS3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DS3.FormattingEnabled = True
        Me.CBX_DS3.Location = New System.Drawing.Point(17, 16)
        Me.CBX_DS3.Name = "CBX_DS3"
        Me.CBX_DS3.Size = New System.Drawing.Size(350, 21)
        Me.CBX_DS3.TabIndex = 0
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.CVP_Boscardin)
        Me.TabPage6.Controls.Add(Me.GroupBox4)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(954, 526)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "Boscardin-Cording Chart"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'CVP_Boscardin
        '
        Me.CVP_Boscardin.CurveSelectorVisible = False
        Me.CVP_Boscardin.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CVP_Boscardin.GraphTitle = ""
        Me.CVP_Boscardin.Location = New System.Drawing.Point(3, 48)
        Me.CVP_Boscardin.MinimumSize = New System.Drawing.Size(300, 200)
        Me.CVP_Boscardin.Name = "CVP_Boscardin"
        Me.CVP_Boscardin.Size = New System.Drawing.Size(948, 475)
        Me.CVP_Boscardin.SymbolSize = 5
        Me.CVP_Boscardin.TabIndex = 6
        Me.CVP_Boscardin.titleReadOnly = False
        Me.CVP_Boscardin.XAxisTitle = "Angular Distortion"
        Me.CVP_Boscardin.YAxisTitle = "Horizontal Strain"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.CBX_BuildingStage)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(948, 45)
        Me.GroupBox4.TabIndex = 5
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Select wall to see results"
        '
        'CBX_BuildingStage
        '
        Me.CBX_BuildingStage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_BuildingStage.FormattingEnabled = True
        Me.CBX_BuildingStage.Location = New System.Drawing.Point(17, 16)
        Me.CBX_BuildingStage.Name = "CBX_BuildingStage"
        Me.CBX_BuildingStage.Size = New System.Drawing.Size(350, 21)
        Me.CBX_BuildingStage.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(962, 21)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Label1"
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.CVP_HOG)
        Me.TabPage7.Controls.Add(Me.GroupBox5)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage7.Size = New System.Drawing.Size(954, 526)
        Me.TabPage7.TabIndex = 6
        Me.TabPage7.Text = "Hogging Chart (Burland 1979)"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'CVP_HOG
        '
        Me.CVP_HOG.CurveSelectorVisible = False
        Me.CVP_HOG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CVP_HOG.GraphTitle = ""
        Me.CVP_HOG.Location = New System.Drawing.Point(3, 48)
        Me.CVP_HOG.MinimumSize = New System.Drawing.Size(300, 200)
        Me.CVP_HOG.Name = "CVP_HOG"
        Me.CVP_HOG.Size = New System.Drawing.Size(948, 475)
        Me.CVP_HOG.SymbolSize = 5
        Me.CVP_HOG.TabIndex = 8
        Me.CVP_HOG.titleReadOnly = False
        Me.CVP_HOG.XAxisTitle = "Angular Distortion"
        Me.CVP_HOG.YAxisTitle = "Horizontal Strain"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.CBX_StageHOG)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox5.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(948, 45)
        Me.GroupBox5.TabIndex = 7
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Select wall to see results"
        '
        'CBX_StageHOG
        '
        Me.CBX_StageHOG.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_StageHOG.FormattingEnabled = True
        Me.CBX_StageHOG.Location = New System.Drawing.Point(17, 16)
        Me.CBX_StageHOG.Name = "CBX_StageHOG"
        Me.CBX_StageHOG.Size = New System.Drawing.Size(350, 21)
        Me.CBX_StageHOG.TabIndex = 0
        '
        'FRM_BuildingDamageResults
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(962, 573)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MinimizeBox = False
        Me.Name = "FRM_BuildingDamageResults"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Building Damage Results"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        CType(Me.DGV_Summary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        CType(Me.DGV_ALL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.DGV_ONE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.TabPage7.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents DGV_Summary As System.Windows.Forms.DataGridView
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DGV_ONE As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_WALL As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents CVP_DH As correlationControl.CorrelationValuePicker
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_DS2 As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_STAGE As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents CVP_DZ As correlationControl.CorrelationValuePicker
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_STAGE2 As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_DS3 As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents DGV_ALL As System.Windows.Forms.DataGridView
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents CVP_Boscardin As correlationControl.CorrelationValuePicker
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_BuildingStage As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents CVP_HOG As correlationControl.CorrelationValuePicker
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_StageHOG As System.Windows.Forms.ComboBox
End Class
End Namespace
