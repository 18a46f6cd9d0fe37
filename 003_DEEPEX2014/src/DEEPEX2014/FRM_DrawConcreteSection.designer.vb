Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_DrawConcreteSection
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
        Me.GRB_UserRebars = New System.Windows.Forms.GroupBox()
        Me.PAN_UserRebars = New System.Windows.Forms.Panel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TOG_Add_Single = New Elegant.Ui.ToggleButton()
        Me.TOG_Add_Line = New Elegant.Ui.ToggleButton()
        Me.TOG_Add_Circular = New Elegant.Ui.ToggleButton()
        Me.CHK_UseCustomReinforcement = New System.Windows.Forms.CheckBox()
        Me.CBX_ShowReinforcement = New System.Windows.Forms.ComboBox()
        Me.TXT_Detect = New System.Windows.Forms.TextBox()
        Me.LAB_Y = New System.Windows.Forms.Label()
        Me.LAB_X = New System.Windows.Forms.Label()
        Me.PIC_Draw1 = New System.Windows.Forms.PictureBox()
        Me.GRB_UserRebars.SuspendLayout()
        Me.PAN_UserRebars.SuspendLayout()
        CType(Me.PIC_Draw1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GRB_UserRebars
        '
        Me.GRB_UserRebars.Controls.Add(Me.PAN_UserRebars)
        Me.GRB_UserRebars.Controls.Add(Me.CHK_UseCustomReinforcement)
        Me.GRB_UserRebars.Controls.Add(Me.CBX_ShowReinforcement)
        Me.GRB_UserRebars.Controls.Add(Me.TXT_Detect)
        Me.GRB_UserRebars.Controls.Add(Me.LAB_Y)
        Me.GRB_UserRebars.Controls.Add(Me.LAB_X)
        Me.GRB_UserRebars.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GRB_UserRebars.Location = New System.Drawing.Point(0, 360)
        Me.GRB_UserRebars.Name = "GRB_UserRebars"
        Me.GRB_UserRebars.Size = New System.Drawing.Size(536, 106)
        Me.GRB_UserRebars.TabIndex = 2
        Me.GRB_UserRebars.TabStop = False
        Me.GRB_UserRebars.Text = "Options"
        '
        'PAN_UserRebars
        '
        Me.PAN_UserRebars.Controls.Add(Me.Label11)
        Me.PAN_UserRebars.Controls.Add(Me.TOG_Add_Single)
        Me.PAN_UserRebars.Controls.Add(Me.TOG_Add_Line)
        Me.PAN_UserRebars.Controls.Add(Me.TOG_Add_Circular)
        Me.PAN_UserRebars.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_UserRebars.Location = New System.Drawing.Point(3, 38)
        Me.PAN_UserRebars.Name = "PAN_UserRebars"
        Me.PAN_UserRebars.Size = New System.Drawing.Size(530, 24)
        Me.PAN_UserRebars.TabIndex = 169
        Me.PAN_UserRebars.Visible = False
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(3, 3)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(167, 19)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "Draw reinforcement tools"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TOG_Add_Single
        '
        Me.TOG_Add_Single.Id = "ac988216-d770-45de-b952-a017ff83f5f6"
        Me.TOG_Add_Single.Location = New System.Drawing.Point(250, 3)
        Me.TOG_Add_Single.Name = "TOG_Add_Single"
        Me.TOG_Add_Single.Size = New System.Drawing.Size(29, 18)
        Me.TOG_Add_Single.TabIndex = 3
        Me.TOG_Add_Single.Text = "S"
        '
        'TOG_Add_Line
        '
        Me.TOG_Add_Line.Id = "d604eaa7-d49c-4cb0-9ec4-417ecb2ca1db"
        Me.TOG_Add_Line.Location = New System.Drawing.Point(173, 3)
        Me.TOG_Add_Line.Name = "TOG_Add_Line"
        Me.TOG_Add_Line.Size = New System.Drawing.Size(73, 18)
        Me.TOG_Add_Line.TabIndex = 4
        Me.TOG_Add_Line.Text = "Line"
        '
        'TOG_Add_Circular
        '
        Me.TOG_Add_Circular.Id = "cc60c26e-856b-436c-861f-e9e050739bbc"
        Me.TOG_Add_Circular.Location = New System.Drawing.Point(285, 3)
        Me.TOG_Add_Circular.Name = "TOG_Add_Circular"
        Me.TOG_Add_Circular.Size = New System.Drawing.Size(29, 18)
        Me.TOG_Add_Circular.TabIndex = 5
        Me.TOG_Add_Circular.Text = "O"
        '
        'CHK_UseCustomReinforcement
        '
        Me.CHK_UseCustomReinforcement.AutoSize = True
        Me.CHK_UseCustomReinforcement.Location = New System.Drawing.Point(146, 12)
        Me.CHK_UseCustomReinforcement.Name = "CHK_UseCustomReinforcement"
        Me.CHK_UseCustomReinforcement.Size = New System.Drawing.Size(173, 17)
        Me.CHK_UseCustomReinforcement.TabIndex = 168
        Me.CHK_UseCustomReinforcement.Text = "Use user defined reinforcement"
        Me.CHK_UseCustomReinforcement.UseVisualStyleBackColor = True
        '
        'CBX_ShowReinforcement
        '
        Me.CBX_ShowReinforcement.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CBX_ShowReinforcement.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ShowReinforcement.FormattingEnabled = True
        Me.CBX_ShowReinforcement.Items.AddRange(New Object() {"Show all reinforcement sections", "Show reinforcement on middle sections", "Show reinforcement on end sections"})
        Me.CBX_ShowReinforcement.Location = New System.Drawing.Point(3, 62)
        Me.CBX_ShowReinforcement.Name = "CBX_ShowReinforcement"
        Me.CBX_ShowReinforcement.Size = New System.Drawing.Size(530, 21)
        Me.CBX_ShowReinforcement.TabIndex = 68
        '
        'TXT_Detect
        '
        Me.TXT_Detect.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TXT_Detect.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TXT_Detect.Enabled = False
        Me.TXT_Detect.Location = New System.Drawing.Point(3, 83)
        Me.TXT_Detect.Name = "TXT_Detect"
        Me.TXT_Detect.Size = New System.Drawing.Size(530, 20)
        Me.TXT_Detect.TabIndex = 2
        '
        'LAB_Y
        '
        Me.LAB_Y.AutoSize = True
        Me.LAB_Y.Location = New System.Drawing.Point(74, 12)
        Me.LAB_Y.Name = "LAB_Y"
        Me.LAB_Y.Size = New System.Drawing.Size(15, 13)
        Me.LAB_Y.TabIndex = 1
        Me.LAB_Y.Text = "y:"
        '
        'LAB_X
        '
        Me.LAB_X.AutoSize = True
        Me.LAB_X.Location = New System.Drawing.Point(7, 14)
        Me.LAB_X.Name = "LAB_X"
        Me.LAB_X.Size = New System.Drawing.Size(15, 13)
        Me.LAB_X.TabIndex = 0
        Me.LAB_X.Text = "x:"
        '
        'PIC_Draw1
        '
        Me.PIC_Draw1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PIC_Draw1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PIC_Draw1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PIC_Draw1.InitialImage = Nothing
        Me.PIC_Draw1.Location = New System.Drawing.Point(0, 0)
        Me.PIC_Draw1.Name = "PIC_Draw1"
        Me.PIC_Draw1.Size = New System.Drawing.Size(536, 360)
        Me.PIC_Draw1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PIC_Draw1.TabIndex = 1
        Me.PIC_Draw1.TabStop = False
        '
        'FRM_DrawConcreteSection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(536, 466)
        Me.Controls.Add(Me.PIC_Draw1)
        Me.Controls.Add(Me.GRB_UserRebars)
        Me.Name = "FRM_DrawConcreteSection"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Concrete Section"
        Me.GRB_UserRebars.ResumeLayout(False)
        Me.GRB_UserRebars.PerformLayout()
        Me.PAN_UserRebars.ResumeLayout(False)
        CType(Me.PIC_Draw1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PIC_Draw1 As System.Windows.Forms.PictureBox
    Friend WithEvents GRB_UserRebars As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_UserRebars As System.Windows.Forms.Panel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TOG_Add_Single As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_Add_Line As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_Add_Circular As Elegant.Ui.ToggleButton
    Friend WithEvents CHK_UseCustomReinforcement As System.Windows.Forms.CheckBox
    Friend WithEvents CBX_ShowReinforcement As System.Windows.Forms.ComboBox
    Friend WithEvents TXT_Detect As System.Windows.Forms.TextBox
    Friend WithEvents LAB_Y As System.Windows.Forms.Label
    Friend WithEvents LAB_X As System.Windows.Forms.Label
End Class
End Namespace
