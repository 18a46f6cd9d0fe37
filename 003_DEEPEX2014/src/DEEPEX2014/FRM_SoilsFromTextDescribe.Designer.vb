Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_SoilsFromTextDescribe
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_SoilsFromTextDescribe))
        Me.TXT = New System.Windows.Forms.TextBox()
        Me.BTN_Generate = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.CHK_EraseExisting = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TXT
        '
        Me.TXT.Dock = System.Windows.Forms.DockStyle.Left
        Me.TXT.Location = New System.Drawing.Point(0, 53)
        Me.TXT.Multiline = True
        Me.TXT.Name = "TXT"
        Me.TXT.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TXT.Size = New System.Drawing.Size(451, 331)
        Me.TXT.TabIndex = 0
        Me.TXT.Text = "loose sand with SPT 5 from elevation 0 to elevation -10" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "stiff clay with SPT 18 from" &
    " elevation -10 to -25" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "dense sand with SPT 33 from eleva" &
    "tion -25" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'BTN_Generate
        '
        Me.BTN_Generate.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.BTN_Generate.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_Generate.ForeColor = System.Drawing.Color.Black
        Me.BTN_Generate.Location = New System.Drawing.Point(455, 7)
        Me.BTN_Generate.Name = "BTN_Generate"
        Me.BTN_Generate.Size = New System.Drawing.Size(202, 39)
        Me.BTN_Generate.TabIndex = 1
        Me.BTN_Generate.Text = "Generate"
        Me.BTN_Generate.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(675, 53)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Type in your soil descriptions with SPT values and DeepEX can estimate soil prope" &
    "rties!"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.CHK_EraseExisting)
        Me.Panel1.Controls.Add(Me.BTN_Generate)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 384)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(675, 58)
        Me.Panel1.TabIndex = 3
        '
        'CHK_EraseExisting
        '
        Me.CHK_EraseExisting.AutoSize = True
        Me.CHK_EraseExisting.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.CHK_EraseExisting.Location = New System.Drawing.Point(4, 7)
        Me.CHK_EraseExisting.Name = "CHK_EraseExisting"
        Me.CHK_EraseExisting.Size = New System.Drawing.Size(114, 17)
        Me.CHK_EraseExisting.TabIndex = 2
        Me.CHK_EraseExisting.Text = "Erase existing soils"
        Me.CHK_EraseExisting.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.DimGray
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(451, 53)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(224, 331)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = resources.GetString("Label2.Text")
        '
        'FRM_SoilsFromTextDescribe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.ClientSize = New System.Drawing.Size(675, 442)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TXT)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_SoilsFromTextDescribe"
        Me.Opacity = 0.95R
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Describe soil conditions for DeepEX to estimate a soil profile"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TXT As TextBox
    Friend WithEvents BTN_Generate As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Label2 As Label
    Friend WithEvents CHK_EraseExisting As CheckBox
End Class
End Namespace
