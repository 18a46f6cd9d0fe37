Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_3D_ANCHOR_ROW_ADD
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
        Me.RB_Add_To_FULL = New System.Windows.Forms.RadioButton()
        Me.RB_Add_Number = New System.Windows.Forms.RadioButton()
        Me.TXT_StartX = New System.Windows.Forms.TextBox()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TXT_HorSPace = New System.Windows.Forms.TextBox()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TXT_Nanchors = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'RB_Add_To_FULL
        '
        Me.RB_Add_To_FULL.AutoSize = True
        Me.RB_Add_To_FULL.Checked = True
        Me.RB_Add_To_FULL.Location = New System.Drawing.Point(12, 4)
        Me.RB_Add_To_FULL.Name = "RB_Add_To_FULL"
        Me.RB_Add_To_FULL.Size = New System.Drawing.Size(197, 17)
        Me.RB_Add_To_FULL.TabIndex = 0
        Me.RB_Add_To_FULL.TabStop = True
        Me.RB_Add_To_FULL.Text = "Add anchors to full length of element"
        Me.RB_Add_To_FULL.UseVisualStyleBackColor = True
        '
        'RB_Add_Number
        '
        Me.RB_Add_Number.AutoSize = True
        Me.RB_Add_Number.Location = New System.Drawing.Point(12, 27)
        Me.RB_Add_Number.Name = "RB_Add_Number"
        Me.RB_Add_Number.Size = New System.Drawing.Size(180, 17)
        Me.RB_Add_Number.TabIndex = 1
        Me.RB_Add_Number.Text = "Add specified number of anchors"
        Me.RB_Add_Number.UseVisualStyleBackColor = True
        '
        'TXT_StartX
        '
        Me.TXT_StartX.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_StartX.Location = New System.Drawing.Point(175, 81)
        Me.TXT_StartX.Name = "TXT_StartX"
        Me.TXT_StartX.Size = New System.Drawing.Size(72, 20)
        Me.TXT_StartX.TabIndex = 69
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(247, 82)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(50, 17)
        Me.LAB_L1.TabIndex = 71
        Me.LAB_L1.Text = "% Lfix"
        Me.LAB_L1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(88, 81)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(84, 20)
        Me.Label21.TabIndex = 70
        Me.Label21.Text = "x From start"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_HorSPace
        '
        Me.TXT_HorSPace.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_HorSPace.Location = New System.Drawing.Point(175, 107)
        Me.TXT_HorSPace.Name = "TXT_HorSPace"
        Me.TXT_HorSPace.Size = New System.Drawing.Size(72, 20)
        Me.TXT_HorSPace.TabIndex = 72
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(247, 108)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(50, 17)
        Me.LAB_L2.TabIndex = 74
        Me.LAB_L2.Text = "% Lfix"
        Me.LAB_L2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(31, 107)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(141, 20)
        Me.Label2.TabIndex = 73
        Me.Label2.Text = "Horizontal spacing"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TXT_Nanchors)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(9, 50)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(295, 28)
        Me.Panel1.TabIndex = 75
        Me.Panel1.Visible = False
        '
        'TXT_Nanchors
        '
        Me.TXT_Nanchors.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Nanchors.Location = New System.Drawing.Point(166, 3)
        Me.TXT_Nanchors.Name = "TXT_Nanchors"
        Me.TXT_Nanchors.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Nanchors.TabIndex = 71
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(11, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(152, 20)
        Me.Label1.TabIndex = 72
        Me.Label1.Text = "Number of new anchors"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "d6fb9ef7-ccd5-4251-ad32-004e3242f2f9"
        Me.BTNCancel.Location = New System.Drawing.Point(250, 140)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(58, 23)
        Me.BTNCancel.TabIndex = 77
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "2c61de00-8c7f-4f48-bdfb-9e61a413cc55"
        Me.BTNOk.Location = New System.Drawing.Point(192, 140)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(49, 23)
        Me.BTNOk.TabIndex = 76
        Me.BTNOk.Text = "OK"
        '
        'FRM_3D_ANCHOR_ROW_ADD
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(316, 171)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.BTNOk)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TXT_HorSPace)
        Me.Controls.Add(Me.LAB_L2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TXT_StartX)
        Me.Controls.Add(Me.LAB_L1)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.RB_Add_Number)
        Me.Controls.Add(Me.RB_Add_To_FULL)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_3D_ANCHOR_ROW_ADD"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Options for adding a row of anchors"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RB_Add_To_FULL As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Add_Number As System.Windows.Forms.RadioButton
    Friend WithEvents TXT_StartX As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TXT_HorSPace As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TXT_Nanchors As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
End Class
End Namespace
