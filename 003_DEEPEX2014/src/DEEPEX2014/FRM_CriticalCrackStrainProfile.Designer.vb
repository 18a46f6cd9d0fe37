Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_CriticalCrackStrainProfile
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_CriticalCrackStrainProfile))
        Me.CBX_Profile = New System.Windows.Forms.ComboBox()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.COL_Type = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_eMin = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_eMax = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Used = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTNok = New System.Windows.Forms.Button()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.LAB_REF = New System.Windows.Forms.Label()
        Me.LAB_DESCRIBE = New System.Windows.Forms.Label()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CBX_Profile
        '
        Me.CBX_Profile.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_Profile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Profile.FormattingEnabled = True
        Me.CBX_Profile.Location = New System.Drawing.Point(0, 24)
        Me.CBX_Profile.Name = "CBX_Profile"
        Me.CBX_Profile.Size = New System.Drawing.Size(577, 21)
        Me.CBX_Profile.TabIndex = 0
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.AllowUserToDeleteRows = False
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_Type, Me.COL_eMin, Me.COL_eMax, Me.COL_Used})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Top
        Me.DGV.Location = New System.Drawing.Point(0, 170)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(577, 119)
        Me.DGV.TabIndex = 1
        '
        'COL_Type
        '
        Me.COL_Type.HeaderText = "Mode"
        Me.COL_Type.Name = "COL_Type"
        Me.COL_Type.ReadOnly = True
        Me.COL_Type.Width = 200
        '
        'COL_eMin
        '
        Me.COL_eMin.HeaderText = "Min value"
        Me.COL_eMin.Name = "COL_eMin"
        Me.COL_eMin.ReadOnly = True
        Me.COL_eMin.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_eMax
        '
        Me.COL_eMax.HeaderText = "Max. value"
        Me.COL_eMax.Name = "COL_eMax"
        Me.COL_eMax.ReadOnly = True
        Me.COL_eMax.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_Used
        '
        Me.COL_Used.HeaderText = "Used value"
        Me.COL_Used.Name = "COL_Used"
        Me.COL_Used.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(577, 24)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "1. Select building/construction type from following list"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(0, 91)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(577, 79)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = resources.GetString("Label2.Text")
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNok)
        Me.Panel1.Controls.Add(Me.BTN_Cancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 383)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(577, 41)
        Me.Panel1.TabIndex = 4
        '
        'BTNok
        '
        Me.BTNok.Location = New System.Drawing.Point(416, 4)
        Me.BTNok.Name = "BTNok"
        Me.BTNok.Size = New System.Drawing.Size(69, 34)
        Me.BTNok.TabIndex = 1
        Me.BTNok.Text = "Ok"
        Me.BTNok.UseVisualStyleBackColor = True
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Location = New System.Drawing.Point(505, 3)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(69, 34)
        Me.BTN_Cancel.TabIndex = 0
        Me.BTN_Cancel.Text = "Cancel"
        Me.BTN_Cancel.UseVisualStyleBackColor = True
        '
        'LAB_REF
        '
        Me.LAB_REF.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LAB_REF.Location = New System.Drawing.Point(0, 289)
        Me.LAB_REF.Name = "LAB_REF"
        Me.LAB_REF.Size = New System.Drawing.Size(577, 94)
        Me.LAB_REF.TabIndex = 5
        Me.LAB_REF.Text = "References:"
        '
        'LAB_DESCRIBE
        '
        Me.LAB_DESCRIBE.Dock = System.Windows.Forms.DockStyle.Top
        Me.LAB_DESCRIBE.Location = New System.Drawing.Point(0, 45)
        Me.LAB_DESCRIBE.Name = "LAB_DESCRIBE"
        Me.LAB_DESCRIBE.Size = New System.Drawing.Size(577, 46)
        Me.LAB_DESCRIBE.TabIndex = 6
        Me.LAB_DESCRIBE.Text = "Description"
        '
        'FRM_CriticalCrackStrainProfile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(577, 424)
        Me.Controls.Add(Me.LAB_REF)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.DGV)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LAB_DESCRIBE)
        Me.Controls.Add(Me.CBX_Profile)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_CriticalCrackStrainProfile"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Critical Wall Crack Strain Profiles"
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents CBX_Profile As ComboBox
    Friend WithEvents DGV As DataGridView
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents COL_Type As DataGridViewComboBoxColumn
    Friend WithEvents COL_eMin As DataGridViewTextBoxColumn
    Friend WithEvents COL_eMax As DataGridViewTextBoxColumn
    Friend WithEvents COL_Used As DataGridViewTextBoxColumn
    Friend WithEvents Panel1 As Panel
    Friend WithEvents BTNok As Button
    Friend WithEvents BTN_Cancel As Button
    Friend WithEvents LAB_REF As Label
    Friend WithEvents LAB_DESCRIBE As Label
End Class
End Namespace
