Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_FEM3D_StageProperties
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
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.COL_STAGENAME = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_ANALYSIS_TYPE = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_ArcLength = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.COL_FE_InitSubStep = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_FE_Tol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_ALGORITHM = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_ALGO_COMB = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.COL_SUBSTEPMETHOD = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_UNDRAINED = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_RESETDISP = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.AllowUserToDeleteRows = False
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_STAGENAME, Me.COL_ANALYSIS_TYPE, Me.COL_ArcLength, Me.COL_FE_InitSubStep, Me.COL_FE_Tol, Me.COL_ALGORITHM, Me.COL_ALGO_COMB, Me.COL_SUBSTEPMETHOD, Me.COL_UNDRAINED, Me.COL_RESETDISP})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV.Location = New System.Drawing.Point(0, 0)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(858, 450)
        Me.DGV.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 416)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(858, 34)
        Me.Panel1.TabIndex = 3
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "a15906f3-49bb-46b9-b91f-339cb4595815"
        Me.BTNOk.Location = New System.Drawing.Point(722, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(50, 34)
        Me.BTNOk.TabIndex = 21
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(772, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(36, 34)
        Me.Panel2.TabIndex = 23
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "bded39d7-a83c-4f26-a760-921741a00a3e"
        Me.BTNCancel.Location = New System.Drawing.Point(808, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(50, 34)
        Me.BTNCancel.TabIndex = 22
        Me.BTNCancel.Text = "Cancel"
        '
        'COL_STAGENAME
        '
        Me.COL_STAGENAME.HeaderText = "Stage Name"
        Me.COL_STAGENAME.Name = "COL_STAGENAME"
        Me.COL_STAGENAME.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_ANALYSIS_TYPE
        '
        Me.COL_ANALYSIS_TYPE.HeaderText = "Analysis Type"
        Me.COL_ANALYSIS_TYPE.Items.AddRange(New Object() {"Plastic", "Consolidation", "Strength reduction", "Dynamic"})
        Me.COL_ANALYSIS_TYPE.Name = "COL_ANALYSIS_TYPE"
        '
        'COL_ArcLength
        '
        Me.COL_ArcLength.FalseValue = "False"
        Me.COL_ArcLength.HeaderText = "Arc Length Control"
        Me.COL_ArcLength.Name = "COL_ArcLength"
        Me.COL_ArcLength.TrueValue = "True"
        Me.COL_ArcLength.Width = 60
        '
        'COL_FE_InitSubStep
        '
        Me.COL_FE_InitSubStep.HeaderText = "Initial substep"
        Me.COL_FE_InitSubStep.Name = "COL_FE_InitSubStep"
        Me.COL_FE_InitSubStep.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_FE_InitSubStep.Width = 60
        '
        'COL_FE_Tol
        '
        Me.COL_FE_Tol.HeaderText = "Tolerance"
        Me.COL_FE_Tol.Name = "COL_FE_Tol"
        Me.COL_FE_Tol.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_FE_Tol.Width = 60
        '
        'COL_ALGORITHM
        '
        Me.COL_ALGORITHM.HeaderText = "Algorithm"
        Me.COL_ALGORITHM.Items.AddRange(New Object() {"Line search", "Modified Newton", "Krylov"})
        Me.COL_ALGORITHM.Name = "COL_ALGORITHM"
        '
        'COL_ALGO_COMB
        '
        Me.COL_ALGO_COMB.HeaderText = "Combine algorithms"
        Me.COL_ALGO_COMB.Name = "COL_ALGO_COMB"
        Me.COL_ALGO_COMB.Width = 60
        '
        'COL_SUBSTEPMETHOD
        '
        Me.COL_SUBSTEPMETHOD.HeaderText = "Substep method"
        Me.COL_SUBSTEPMETHOD.Items.AddRange(New Object() {"Constant substep with decrease option", "Out of iteration adaptive substeping", "Within iteration adaptive substeping"})
        Me.COL_SUBSTEPMETHOD.Name = "COL_SUBSTEPMETHOD"
        '
        'COL_UNDRAINED
        '
        Me.COL_UNDRAINED.HeaderText = "Undrained"
        Me.COL_UNDRAINED.Items.AddRange(New Object() {"2D Design section settings", "Drained", "Undrained", "Default"})
        Me.COL_UNDRAINED.Name = "COL_UNDRAINED"
        Me.COL_UNDRAINED.Width = 60
        '
        'COL_RESETDISP
        '
        Me.COL_RESETDISP.FalseValue = "False"
        Me.COL_RESETDISP.HeaderText = "Reset displacements"
        Me.COL_RESETDISP.Name = "COL_RESETDISP"
        Me.COL_RESETDISP.TrueValue = "True"
        Me.COL_RESETDISP.Width = 80
        '
        'FRM_FEM3D_StageProperties
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(858, 450)
        Me.Controls.Add(Me.DGV)
        Me.Controls.Add(Me.Panel1)
        Me.MinimizeBox = False
        Me.Name = "FRM_FEM3D_StageProperties"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "3D FEM Stage Properties"
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents COL_STAGENAME As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_ANALYSIS_TYPE As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents COL_ArcLength As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents COL_FE_InitSubStep As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_FE_Tol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_ALGORITHM As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents COL_ALGO_COMB As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents COL_SUBSTEPMETHOD As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents COL_UNDRAINED As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents COL_RESETDISP As System.Windows.Forms.DataGridViewCheckBoxColumn
End Class
End Namespace
