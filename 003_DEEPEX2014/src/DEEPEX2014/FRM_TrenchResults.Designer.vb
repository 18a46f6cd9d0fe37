Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_TrenchResults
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CLB_Trench = New System.Windows.Forms.CheckedListBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CHK_Trench_Show_CriticalTheta = New System.Windows.Forms.CheckBox()
        Me.CHK_Trench_Show2D = New System.Windows.Forms.CheckBox()
        Me.CHK_Trench_Show3D = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.SPLIT_Trench = New System.Windows.Forms.SplitContainer()
        Me.CVP_Trench_FS = New correlationControl.CorrelationValuePicker()
        Me.SPLIT_Trench_Theta_Sections = New System.Windows.Forms.SplitContainer()
        Me.CVP_Trench_THETA = New correlationControl.CorrelationValuePicker()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SPLIT_Trench.Panel1.SuspendLayout()
        Me.SPLIT_Trench.Panel2.SuspendLayout()
        Me.SPLIT_Trench.SuspendLayout()
        Me.SPLIT_Trench_Theta_Sections.Panel1.SuspendLayout()
        Me.SPLIT_Trench_Theta_Sections.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CLB_Trench)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(153, 520)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select results"
        '
        'CLB_Trench
        '
        Me.CLB_Trench.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CLB_Trench.FormattingEnabled = True
        Me.CLB_Trench.Location = New System.Drawing.Point(3, 16)
        Me.CLB_Trench.Name = "CLB_Trench"
        Me.CLB_Trench.Size = New System.Drawing.Size(147, 409)
        Me.CLB_Trench.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CHK_Trench_Show_CriticalTheta)
        Me.GroupBox2.Controls.Add(Me.CHK_Trench_Show2D)
        Me.GroupBox2.Controls.Add(Me.CHK_Trench_Show3D)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox2.Location = New System.Drawing.Point(3, 432)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(147, 85)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Show result options"
        '
        'CHK_Trench_Show_CriticalTheta
        '
        Me.CHK_Trench_Show_CriticalTheta.AutoSize = True
        Me.CHK_Trench_Show_CriticalTheta.Checked = True
        Me.CHK_Trench_Show_CriticalTheta.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_Trench_Show_CriticalTheta.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_Trench_Show_CriticalTheta.Location = New System.Drawing.Point(3, 50)
        Me.CHK_Trench_Show_CriticalTheta.Name = "CHK_Trench_Show_CriticalTheta"
        Me.CHK_Trench_Show_CriticalTheta.Size = New System.Drawing.Size(141, 17)
        Me.CHK_Trench_Show_CriticalTheta.TabIndex = 2
        Me.CHK_Trench_Show_CriticalTheta.Text = "Show critical angle"
        Me.CHK_Trench_Show_CriticalTheta.UseVisualStyleBackColor = True
        '
        'CHK_Trench_Show2D
        '
        Me.CHK_Trench_Show2D.AutoSize = True
        Me.CHK_Trench_Show2D.Checked = True
        Me.CHK_Trench_Show2D.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_Trench_Show2D.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_Trench_Show2D.Location = New System.Drawing.Point(3, 33)
        Me.CHK_Trench_Show2D.Name = "CHK_Trench_Show2D"
        Me.CHK_Trench_Show2D.Size = New System.Drawing.Size(141, 17)
        Me.CHK_Trench_Show2D.TabIndex = 1
        Me.CHK_Trench_Show2D.Text = "Show 2D results"
        Me.CHK_Trench_Show2D.UseVisualStyleBackColor = True
        '
        'CHK_Trench_Show3D
        '
        Me.CHK_Trench_Show3D.AutoSize = True
        Me.CHK_Trench_Show3D.Checked = True
        Me.CHK_Trench_Show3D.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_Trench_Show3D.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_Trench_Show3D.Location = New System.Drawing.Point(3, 16)
        Me.CHK_Trench_Show3D.Name = "CHK_Trench_Show3D"
        Me.CHK_Trench_Show3D.Size = New System.Drawing.Size(141, 17)
        Me.CHK_Trench_Show3D.TabIndex = 0
        Me.CHK_Trench_Show3D.Text = "Show 3D results"
        Me.CHK_Trench_Show3D.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.SPLIT_Trench)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(153, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(804, 520)
        Me.Panel1.TabIndex = 1
        '
        'SPLIT_Trench
        '
        Me.SPLIT_Trench.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SPLIT_Trench.Location = New System.Drawing.Point(0, 0)
        Me.SPLIT_Trench.Name = "SPLIT_Trench"
        '
        'SPLIT_Trench.Panel1
        '
        Me.SPLIT_Trench.Panel1.Controls.Add(Me.CVP_Trench_FS)
        '
        'SPLIT_Trench.Panel2
        '
        Me.SPLIT_Trench.Panel2.Controls.Add(Me.SPLIT_Trench_Theta_Sections)
        Me.SPLIT_Trench.Size = New System.Drawing.Size(804, 520)
        Me.SPLIT_Trench.SplitterDistance = 319
        Me.SPLIT_Trench.TabIndex = 0
        '
        'CVP_Trench_FS
        '
        Me.CVP_Trench_FS.CurveSelectorVisible = True
        Me.CVP_Trench_FS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CVP_Trench_FS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CVP_Trench_FS.GraphTitle = "Trench-panel safety factor"
        Me.CVP_Trench_FS.Location = New System.Drawing.Point(0, 0)
        Me.CVP_Trench_FS.MinimumSize = New System.Drawing.Size(100, 231)
        Me.CVP_Trench_FS.Name = "CVP_Trench_FS"
        Me.CVP_Trench_FS.Size = New System.Drawing.Size(319, 520)
        Me.CVP_Trench_FS.SymbolSize = 5
        Me.CVP_Trench_FS.TabIndex = 0
        Me.CVP_Trench_FS.titleReadOnly = False
        Me.CVP_Trench_FS.XAxisTitle = "Safety factor"
        Me.CVP_Trench_FS.YAxisTitle = "Elevation"
        '
        'SPLIT_Trench_Theta_Sections
        '
        Me.SPLIT_Trench_Theta_Sections.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SPLIT_Trench_Theta_Sections.Location = New System.Drawing.Point(0, 0)
        Me.SPLIT_Trench_Theta_Sections.Name = "SPLIT_Trench_Theta_Sections"
        '
        'SPLIT_Trench_Theta_Sections.Panel1
        '
        Me.SPLIT_Trench_Theta_Sections.Panel1.Controls.Add(Me.CVP_Trench_THETA)
        Me.SPLIT_Trench_Theta_Sections.Size = New System.Drawing.Size(481, 520)
        Me.SPLIT_Trench_Theta_Sections.SplitterDistance = 306
        Me.SPLIT_Trench_Theta_Sections.TabIndex = 0
        '
        'CVP_Trench_THETA
        '
        Me.CVP_Trench_THETA.CurveSelectorVisible = True
        Me.CVP_Trench_THETA.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CVP_Trench_THETA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CVP_Trench_THETA.GraphTitle = "Trench-panel critical wedge angle"
        Me.CVP_Trench_THETA.Location = New System.Drawing.Point(0, 0)
        Me.CVP_Trench_THETA.MinimumSize = New System.Drawing.Size(100, 231)
        Me.CVP_Trench_THETA.Name = "CVP_Trench_THETA"
        Me.CVP_Trench_THETA.Size = New System.Drawing.Size(306, 520)
        Me.CVP_Trench_THETA.SymbolSize = 5
        Me.CVP_Trench_THETA.TabIndex = 1
        Me.CVP_Trench_THETA.titleReadOnly = False
        Me.CVP_Trench_THETA.XAxisTitle = "Critical wedge angle"
        Me.CVP_Trench_THETA.YAxisTitle = "Elevation"
        '
        'FRM_TrenchResults
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(957, 520)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FRM_TrenchResults"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Trench stability results"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.SPLIT_Trench.Panel1.ResumeLayout(False)
        Me.SPLIT_Trench.Panel2.ResumeLayout(False)
        Me.SPLIT_Trench.ResumeLayout(False)
        Me.SPLIT_Trench_Theta_Sections.Panel1.ResumeLayout(False)
        Me.SPLIT_Trench_Theta_Sections.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_Trench_Show3D As System.Windows.Forms.CheckBox
    Friend WithEvents CLB_Trench As System.Windows.Forms.CheckedListBox
    Friend WithEvents CHK_Trench_Show_CriticalTheta As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_Trench_Show2D As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents SPLIT_Trench As System.Windows.Forms.SplitContainer
    Friend WithEvents SPLIT_Trench_Theta_Sections As System.Windows.Forms.SplitContainer
    Friend WithEvents CVP_Trench_FS As correlationControl.CorrelationValuePicker
    Friend WithEvents CVP_Trench_THETA As correlationControl.CorrelationValuePicker
End Class
End Namespace
