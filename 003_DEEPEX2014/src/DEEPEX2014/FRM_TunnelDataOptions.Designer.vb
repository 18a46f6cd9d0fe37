Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_TunnelDataOptions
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
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.TBC = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.LAB_DX1 = New System.Windows.Forms.Label()
        Me.TXT_MinOffset = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BTN_AddNewLC = New Elegant.Ui.Button()
        Me.COL_NAME = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_IsSLS = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Seismic = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.COL_DL = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_GP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_IL = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_COLLISION = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Handling = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_TBMramShoe = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_EQ = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BTN_SET_DEFAULT = New Elegant.Ui.Button()
        Me.Panel1.SuspendLayout()
        Me.TBC.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 306)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(830, 31)
        Me.Panel1.TabIndex = 81
        Me.Panel1.Text = "Panel1"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "0b6f383a-2ee3-47a7-9831-d24ef419ce35"
        Me.BTNOk.Location = New System.Drawing.Point(654, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 31)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(729, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(26, 31)
        Me.Panel2.TabIndex = 45
        Me.Panel2.Text = "Panel2"
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "3e4ef05b-e2e4-4e86-8f4f-1d8dd5ea3ee2"
        Me.BTNCancel.Location = New System.Drawing.Point(755, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 31)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'TBC
        '
        Me.TBC.Controls.Add(Me.TabPage1)
        Me.TBC.Controls.Add(Me.TabPage2)
        Me.TBC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TBC.Location = New System.Drawing.Point(0, 0)
        Me.TBC.Name = "TBC"
        Me.TBC.SelectedIndex = 0
        Me.TBC.Size = New System.Drawing.Size(830, 306)
        Me.TBC.TabIndex = 82
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.LAB_DX1)
        Me.TabPage1.Controls.Add(Me.TXT_MinOffset)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(822, 280)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "1. General"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.DGV)
        Me.TabPage2.Controls.Add(Me.Panel3)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(822, 280)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "2. Special Load Combinations"
        '
        'LAB_DX1
        '
        Me.LAB_DX1.Location = New System.Drawing.Point(301, 8)
        Me.LAB_DX1.Name = "LAB_DX1"
        Me.LAB_DX1.Size = New System.Drawing.Size(49, 16)
        Me.LAB_DX1.TabIndex = 120
        Me.LAB_DX1.Text = "mm"
        Me.LAB_DX1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_MinOffset
        '
        Me.TXT_MinOffset.Location = New System.Drawing.Point(209, 6)
        Me.TXT_MinOffset.Name = "TXT_MinOffset"
        Me.TXT_MinOffset.Size = New System.Drawing.Size(88, 20)
        Me.TXT_MinOffset.TabIndex = 119
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(6, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(197, 16)
        Me.Label1.TabIndex = 118
        Me.Label1.Text = "Min. offset for segmental joint checks"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_NAME, Me.COL_IsSLS, Me.Seismic, Me.COL_DL, Me.COL_GP, Me.COL_IL, Me.COL_COLLISION, Me.COL_Handling, Me.COL_TBMramShoe, Me.COL_EQ})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV.Location = New System.Drawing.Point(3, 3)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(816, 238)
        Me.DGV.TabIndex = 0
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.BTN_SET_DEFAULT)
        Me.Panel3.Controls.Add(Me.BTN_AddNewLC)
        Me.Panel3.Controls.Add(Me.Label2)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(3, 241)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(816, 36)
        Me.Panel3.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(454, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(379, 21)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Load factors for future use. Currently only LF TBM ram shoe is used."
        '
        'BTN_AddNewLC
        '
        Me.BTN_AddNewLC.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_AddNewLC.Id = "fbc514ef-49ad-4e78-8f60-75824efa8921"
        Me.BTN_AddNewLC.Location = New System.Drawing.Point(0, 0)
        Me.BTN_AddNewLC.Name = "BTN_AddNewLC"
        Me.BTN_AddNewLC.Size = New System.Drawing.Size(155, 36)
        Me.BTN_AddNewLC.TabIndex = 44
        Me.BTN_AddNewLC.Text = "Add new load combination"
        '
        'COL_NAME
        '
        Me.COL_NAME.HeaderText = "Name"
        Me.COL_NAME.Name = "COL_NAME"
        Me.COL_NAME.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_IsSLS
        '
        Me.COL_IsSLS.FalseValue = "False"
        Me.COL_IsSLS.HeaderText = "SLS"
        Me.COL_IsSLS.Name = "COL_IsSLS"
        Me.COL_IsSLS.TrueValue = "True"
        Me.COL_IsSLS.Width = 60
        '
        'Seismic
        '
        Me.Seismic.FalseValue = "False"
        Me.Seismic.HeaderText = "Seismic"
        Me.Seismic.Name = "Seismic"
        Me.Seismic.TrueValue = "True"
        Me.Seismic.Width = 60
        '
        'COL_DL
        '
        Me.COL_DL.HeaderText = "LF DL"
        Me.COL_DL.Name = "COL_DL"
        Me.COL_DL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_DL.Width = 60
        '
        'COL_GP
        '
        Me.COL_GP.HeaderText = "LF Ground Pressure"
        Me.COL_GP.Name = "COL_GP"
        Me.COL_GP.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_GP.Width = 80
        '
        'COL_IL
        '
        Me.COL_IL.HeaderText = "LF Imposed Load"
        Me.COL_IL.Name = "COL_IL"
        Me.COL_IL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_IL.Width = 80
        '
        'COL_COLLISION
        '
        Me.COL_COLLISION.HeaderText = "LF Derailment"
        Me.COL_COLLISION.Name = "COL_COLLISION"
        Me.COL_COLLISION.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_COLLISION.Width = 80
        '
        'COL_Handling
        '
        Me.COL_Handling.HeaderText = "LF Handling"
        Me.COL_Handling.Name = "COL_Handling"
        Me.COL_Handling.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Handling.Width = 80
        '
        'COL_TBMramShoe
        '
        Me.COL_TBMramShoe.HeaderText = "LF TBM ram shoe"
        Me.COL_TBMramShoe.Name = "COL_TBMramShoe"
        Me.COL_TBMramShoe.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_TBMramShoe.Width = 80
        '
        'COL_EQ
        '
        Me.COL_EQ.HeaderText = "LF EQ"
        Me.COL_EQ.Name = "COL_EQ"
        Me.COL_EQ.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_EQ.Width = 60
        '
        'BTN_SET_DEFAULT
        '
        Me.BTN_SET_DEFAULT.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_SET_DEFAULT.Id = "8dcddcde-72b7-4f63-95d8-12c67ea71bd4"
        Me.BTN_SET_DEFAULT.Location = New System.Drawing.Point(155, 0)
        Me.BTN_SET_DEFAULT.Name = "BTN_SET_DEFAULT"
        Me.BTN_SET_DEFAULT.Size = New System.Drawing.Size(155, 36)
        Me.BTN_SET_DEFAULT.TabIndex = 45
        Me.BTN_SET_DEFAULT.Text = "Set typical default"
        '
        'FRM_TunnelDataOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(830, 337)
        Me.Controls.Add(Me.TBC)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_TunnelDataOptions"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Tunnel Design Options (Advanced)"
        Me.Panel1.ResumeLayout(False)
        Me.TBC.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents TBC As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents LAB_DX1 As System.Windows.Forms.Label
    Friend WithEvents TXT_MinOffset As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents BTN_AddNewLC As Elegant.Ui.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents COL_NAME As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_IsSLS As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Seismic As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents COL_DL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_GP As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_IL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_COLLISION As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Handling As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_TBMramShoe As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_EQ As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BTN_SET_DEFAULT As Elegant.Ui.Button
End Class
End Namespace
