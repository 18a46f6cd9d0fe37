Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_3D_LevelReplicator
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LAB_LEV = New System.Windows.Forms.Label()
        Me.RB_One_Level = New System.Windows.Forms.RadioButton()
        Me.RB_ALL = New System.Windows.Forms.RadioButton()
        Me.RB_Selected = New System.Windows.Forms.RadioButton()
        Me.CBX_LEVELS = New System.Windows.Forms.ComboBox()
        Me.CLB_Levels = New System.Windows.Forms.CheckedListBox()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(554, 45)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "With this tool you can easily replicate a strut or tieback arrangement from a spe" & _
    "cific level to the other levels"
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(311, 28)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Support level to be replicated:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.LAB_LEV)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 45)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(554, 28)
        Me.Panel1.TabIndex = 2
        '
        'LAB_LEV
        '
        Me.LAB_LEV.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LAB_LEV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LAB_LEV.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_LEV.Location = New System.Drawing.Point(311, 0)
        Me.LAB_LEV.Name = "LAB_LEV"
        Me.LAB_LEV.Size = New System.Drawing.Size(243, 28)
        Me.LAB_LEV.TabIndex = 2
        Me.LAB_LEV.Text = "  "
        Me.LAB_LEV.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RB_One_Level
        '
        Me.RB_One_Level.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_One_Level.Location = New System.Drawing.Point(12, 91)
        Me.RB_One_Level.Name = "RB_One_Level"
        Me.RB_One_Level.Size = New System.Drawing.Size(129, 38)
        Me.RB_One_Level.TabIndex = 3
        Me.RB_One_Level.Text = "Replicate to level at El."
        Me.RB_One_Level.UseVisualStyleBackColor = True
        '
        'RB_ALL
        '
        Me.RB_ALL.Checked = True
        Me.RB_ALL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_ALL.Location = New System.Drawing.Point(194, 91)
        Me.RB_ALL.Name = "RB_ALL"
        Me.RB_ALL.Size = New System.Drawing.Size(129, 38)
        Me.RB_ALL.TabIndex = 4
        Me.RB_ALL.TabStop = True
        Me.RB_ALL.Text = "Replicate to all levels"
        Me.RB_ALL.UseVisualStyleBackColor = True
        '
        'RB_Selected
        '
        Me.RB_Selected.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_Selected.Location = New System.Drawing.Point(379, 91)
        Me.RB_Selected.Name = "RB_Selected"
        Me.RB_Selected.Size = New System.Drawing.Size(164, 38)
        Me.RB_Selected.TabIndex = 5
        Me.RB_Selected.Text = "Replicate to selected levels"
        Me.RB_Selected.UseVisualStyleBackColor = True
        '
        'CBX_LEVELS
        '
        Me.CBX_LEVELS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_LEVELS.FormattingEnabled = True
        Me.CBX_LEVELS.Location = New System.Drawing.Point(28, 135)
        Me.CBX_LEVELS.Name = "CBX_LEVELS"
        Me.CBX_LEVELS.Size = New System.Drawing.Size(132, 21)
        Me.CBX_LEVELS.TabIndex = 6
        Me.CBX_LEVELS.Visible = False
        '
        'CLB_Levels
        '
        Me.CLB_Levels.FormattingEnabled = True
        Me.CLB_Levels.Location = New System.Drawing.Point(379, 135)
        Me.CLB_Levels.Name = "CLB_Levels"
        Me.CLB_Levels.Size = New System.Drawing.Size(165, 184)
        Me.CLB_Levels.TabIndex = 7
        Me.CLB_Levels.Visible = False
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "c7ce73b8-e1d6-4bb3-b4c2-4b1b138d8cdb"
        Me.BTNCancel.Location = New System.Drawing.Point(493, 324)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(50, 23)
        Me.BTNCancel.TabIndex = 22
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "ddfe3c70-7d20-4f2d-8296-b83fe684701c"
        Me.BTNOk.Location = New System.Drawing.Point(437, 324)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(50, 23)
        Me.BTNOk.TabIndex = 21
        Me.BTNOk.Text = "OK"
        '
        'FRM_3D_LevelReplicator
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(554, 356)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.BTNOk)
        Me.Controls.Add(Me.CLB_Levels)
        Me.Controls.Add(Me.CBX_LEVELS)
        Me.Controls.Add(Me.RB_Selected)
        Me.Controls.Add(Me.RB_ALL)
        Me.Controls.Add(Me.RB_One_Level)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_3D_LevelReplicator"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "3D Support Level Replicator Tool"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LAB_LEV As System.Windows.Forms.Label
    Friend WithEvents RB_One_Level As System.Windows.Forms.RadioButton
    Friend WithEvents RB_ALL As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Selected As System.Windows.Forms.RadioButton
    Friend WithEvents CBX_LEVELS As System.Windows.Forms.ComboBox
    Friend WithEvents CLB_Levels As System.Windows.Forms.CheckedListBox
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
End Class
End Namespace
