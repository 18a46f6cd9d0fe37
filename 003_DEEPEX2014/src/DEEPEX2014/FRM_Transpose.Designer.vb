Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_Transpose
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
        Me.GRB_General = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.DGR = New System.Windows.Forms.DataGridView()
        Me.COL_Z = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_A = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_B = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TXT_Name = New Elegant.Ui.TextBox()
        Me.GRB_1 = New System.Windows.Forms.GroupBox()
        Me.LST = New System.Windows.Forms.ListBox()
        Me.BTN_Add = New Elegant.Ui.Button()
        Me.BTN_Delete = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTN_Cancel = New Elegant.Ui.Button()
        Me.BTN_Ok = New Elegant.Ui.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GRB_General.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GRB_1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GRB_General
        '
        Me.GRB_General.Controls.Add(Me.GroupBox3)
        Me.GRB_General.Controls.Add(Me.GroupBox2)
        Me.GRB_General.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_General.Enabled = False
        Me.GRB_General.Location = New System.Drawing.Point(126, 0)
        Me.GRB_General.Name = "GRB_General"
        Me.GRB_General.Size = New System.Drawing.Size(399, 280)
        Me.GRB_General.TabIndex = 61
        Me.GRB_General.TabStop = False
        Me.GRB_General.Text = "Spriral correction options"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.DGR)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.Location = New System.Drawing.Point(3, 84)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(393, 193)
        Me.GroupBox3.TabIndex = 1
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "True axis horizontal shift data"
        '
        'DGR
        '
        Me.DGR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_Z, Me.COL_A, Me.COL_B})
        Me.DGR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGR.Location = New System.Drawing.Point(3, 16)
        Me.DGR.Name = "DGR"
        Me.DGR.Size = New System.Drawing.Size(387, 174)
        Me.DGR.TabIndex = 0
        '
        'COL_Z
        '
        Me.COL_Z.HeaderText = "Depth"
        Me.COL_Z.Name = "COL_Z"
        Me.COL_Z.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_A
        '
        Me.COL_A.HeaderText = "True A shift"
        Me.COL_A.Name = "COL_A"
        Me.COL_A.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_B
        '
        Me.COL_B.HeaderText = "True B shift"
        Me.COL_B.Name = "COL_B"
        Me.COL_B.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.TXT_Name)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(3, 16)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(393, 68)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Information"
        '
        'TXT_Name
        '
        Me.TXT_Name.Id = "ecaf9a24-e054-4c1b-bd21-72fc20be76e1"
        Me.TXT_Name.LabelText = "Identification"
        Me.TXT_Name.Location = New System.Drawing.Point(27, 16)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(261, 21)
        Me.TXT_Name.TabIndex = 0
        Me.TXT_Name.TextEditorWidth = 192
        '
        'GRB_1
        '
        Me.GRB_1.Controls.Add(Me.LST)
        Me.GRB_1.Controls.Add(Me.BTN_Add)
        Me.GRB_1.Controls.Add(Me.BTN_Delete)
        Me.GRB_1.Dock = System.Windows.Forms.DockStyle.Left
        Me.GRB_1.Location = New System.Drawing.Point(0, 0)
        Me.GRB_1.Name = "GRB_1"
        Me.GRB_1.Size = New System.Drawing.Size(126, 280)
        Me.GRB_1.TabIndex = 59
        Me.GRB_1.TabStop = False
        Me.GRB_1.Text = "Available corrections"
        '
        'LST
        '
        Me.LST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST.Enabled = False
        Me.LST.FormattingEnabled = True
        Me.LST.Location = New System.Drawing.Point(3, 16)
        Me.LST.Name = "LST"
        Me.LST.Size = New System.Drawing.Size(120, 186)
        Me.LST.TabIndex = 0
        '
        'BTN_Add
        '
        Me.BTN_Add.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_Add.Id = "ddb8a704-0cb5-4194-a82e-fceb8b724d7f"
        Me.BTN_Add.Location = New System.Drawing.Point(3, 208)
        Me.BTN_Add.Name = "BTN_Add"
        Me.BTN_Add.Size = New System.Drawing.Size(120, 35)
        Me.BTN_Add.TabIndex = 1
        Me.BTN_Add.Text = "New correction"
        '
        'BTN_Delete
        '
        Me.BTN_Delete.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_Delete.Id = "1b508191-0166-46f2-97b2-4d755af92207"
        Me.BTN_Delete.Location = New System.Drawing.Point(3, 243)
        Me.BTN_Delete.Name = "BTN_Delete"
        Me.BTN_Delete.Size = New System.Drawing.Size(120, 34)
        Me.BTN_Delete.TabIndex = 2
        Me.BTN_Delete.Text = "Delete correction"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.BTN_Cancel)
        Me.Panel2.Controls.Add(Me.BTN_Ok)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 280)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(525, 33)
        Me.Panel2.TabIndex = 60
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Id = "5e23ad60-0acd-4452-90b3-63b3de55b0bf"
        Me.BTN_Cancel.Location = New System.Drawing.Point(448, 5)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(60, 22)
        Me.BTN_Cancel.TabIndex = 1
        Me.BTN_Cancel.Text = "Cancel"
        '
        'BTN_Ok
        '
        Me.BTN_Ok.Id = "a8b09e87-8c5a-4629-a8af-dde7b524947b"
        Me.BTN_Ok.Location = New System.Drawing.Point(372, 5)
        Me.BTN_Ok.Name = "BTN_Ok"
        Me.BTN_Ok.Size = New System.Drawing.Size(60, 22)
        Me.BTN_Ok.TabIndex = 0
        Me.BTN_Ok.Text = "OK"
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label1.Location = New System.Drawing.Point(3, 37)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(387, 28)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Transpose corrections, change the true vertical position by adding the prescribed" & _
    " changes to each specified point. This is an advanced correction."
        '
        'FRM_Transpose
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(525, 313)
        Me.Controls.Add(Me.GRB_General)
        Me.Controls.Add(Me.GRB_1)
        Me.Controls.Add(Me.Panel2)
        Me.Name = "FRM_Transpose"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Transpose true vertical axis settings"
        Me.GRB_General.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GRB_1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GRB_General As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents DGR As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Name As Elegant.Ui.TextBox
    Friend WithEvents GRB_1 As System.Windows.Forms.GroupBox
    Friend WithEvents LST As System.Windows.Forms.ListBox
    Friend WithEvents BTN_Add As Elegant.Ui.Button
    Friend WithEvents BTN_Delete As Elegant.Ui.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BTN_Cancel As Elegant.Ui.Button
    Friend WithEvents BTN_Ok As Elegant.Ui.Button
    Friend WithEvents COL_Z As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_A As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_B As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
End Namespace
