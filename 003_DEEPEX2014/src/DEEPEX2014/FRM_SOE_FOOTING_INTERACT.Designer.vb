Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_SOE_FOOTING_INTERACT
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_SOE_FOOTING_INTERACT))
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GRB_OPTS = New System.Windows.Forms.GroupBox()
        Me.CHK_SOE_USE = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_Factor = New System.Windows.Forms.TextBox()
        Me.Panel1.SuspendLayout()
        Me.GRB_OPTS.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 195)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(495, 38)
        Me.Panel1.TabIndex = 4
        Me.Panel1.Text = "Panel1"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "27a76a78-41b7-4a56-ba4a-6c4f852d189c"
        Me.BTNOk.Location = New System.Drawing.Point(322, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 38)
        Me.BTNOk.TabIndex = 39
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(397, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(23, 38)
        Me.Panel2.TabIndex = 41
        Me.Panel2.Text = "Panel2"
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "3d43bd3a-52dc-430d-8b1f-40d8308a1575"
        Me.BTNCancel.Location = New System.Drawing.Point(420, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 38)
        Me.BTNCancel.TabIndex = 40
        Me.BTNCancel.Text = "Cancel"
        '
        'GRB_OPTS
        '
        Me.GRB_OPTS.Controls.Add(Me.Panel3)
        Me.GRB_OPTS.Controls.Add(Me.Label1)
        Me.GRB_OPTS.Controls.Add(Me.CHK_SOE_USE)
        Me.GRB_OPTS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_OPTS.Location = New System.Drawing.Point(0, 0)
        Me.GRB_OPTS.Name = "GRB_OPTS"
        Me.GRB_OPTS.Size = New System.Drawing.Size(495, 195)
        Me.GRB_OPTS.TabIndex = 5
        Me.GRB_OPTS.TabStop = False
        Me.GRB_OPTS.Text = "Options"
        '
        'CHK_SOE_USE
        '
        Me.CHK_SOE_USE.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_SOE_USE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_SOE_USE.Location = New System.Drawing.Point(3, 16)
        Me.CHK_SOE_USE.Name = "CHK_SOE_USE"
        Me.CHK_SOE_USE.Size = New System.Drawing.Size(489, 38)
        Me.CHK_SOE_USE.TabIndex = 0
        Me.CHK_SOE_USE.Text = "Consider effects of excavation on existing footing piles (only applicable for non-" &
    "linear analysis)."
        Me.CHK_SOE_USE.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(3, 54)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(489, 78)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.TXT_Factor)
        Me.Panel3.Controls.Add(Me.Label2)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Enabled = False
        Me.Panel3.Location = New System.Drawing.Point(3, 132)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(489, 48)
        Me.Panel3.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(63, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(116, 28)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Adjustment factor"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Factor
        '
        Me.TXT_Factor.Location = New System.Drawing.Point(185, 15)
        Me.TXT_Factor.Name = "TXT_Factor"
        Me.TXT_Factor.Size = New System.Drawing.Size(94, 20)
        Me.TXT_Factor.TabIndex = 1
        '
        'FRM_SOE_FOOTING_INTERACT
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(495, 233)
        Me.Controls.Add(Me.GRB_OPTS)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_SOE_FOOTING_INTERACT"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Interaction effects of SOE on existing foundation piles"
        Me.Panel1.ResumeLayout(False)
        Me.GRB_OPTS.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents GRB_OPTS As GroupBox
    Friend WithEvents Panel3 As Panel
    Friend WithEvents TXT_Factor As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents CHK_SOE_USE As CheckBox
End Class
End Namespace
