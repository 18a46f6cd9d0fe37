Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_ImportDXF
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_ImportDXF))
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GRB_WallLocation = New System.Windows.Forms.GroupBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_W2_2 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_W1_2 = New System.Windows.Forms.TextBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.TXT_W1_1 = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Lbl_XmaxVal = New System.Windows.Forms.Label()
        Me.Lbl_XminVal = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.RadioButtonTwoWalls = New System.Windows.Forms.RadioButton()
        Me.RadioButtonOneWall = New System.Windows.Forms.RadioButton()
        Me.RadioButtonRight = New System.Windows.Forms.RadioButton()
        Me.RadioButtonLeft = New System.Windows.Forms.RadioButton()
        Me.RadioButtonAuto = New System.Windows.Forms.RadioButton()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ImageListCase = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1.SuspendLayout()
        Me.GRB_WallLocation.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Id = "befc7159-1754-4b04-8681-5a785b1d29c6"
        Me.Panel1.Location = New System.Drawing.Point(0, 268)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(634, 50)
        Me.Panel1.TabIndex = 0
        Me.Panel1.Text = "Panel1"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "d5a406aa-13f0-416b-9e00-f8af898979c0"
        Me.BTNOk.Location = New System.Drawing.Point(464, 12)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 23)
        Me.BTNOk.TabIndex = 41
        Me.BTNOk.Text = "OK"
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "7e66e693-a27e-499a-a1fe-0ff9f9f1a029"
        Me.BTNCancel.Location = New System.Drawing.Point(552, 12)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNCancel.TabIndex = 42
        Me.BTNCancel.Text = "Cancel"
        '
        'GRB_WallLocation
        '
        Me.GRB_WallLocation.Controls.Add(Me.Panel3)
        Me.GRB_WallLocation.Controls.Add(Me.Panel2)
        Me.GRB_WallLocation.Controls.Add(Me.GroupBox1)
        Me.GRB_WallLocation.Controls.Add(Me.RadioButtonTwoWalls)
        Me.GRB_WallLocation.Controls.Add(Me.RadioButtonOneWall)
        Me.GRB_WallLocation.Controls.Add(Me.RadioButtonRight)
        Me.GRB_WallLocation.Controls.Add(Me.RadioButtonLeft)
        Me.GRB_WallLocation.Controls.Add(Me.RadioButtonAuto)
        Me.GRB_WallLocation.Dock = System.Windows.Forms.DockStyle.Left
        Me.GRB_WallLocation.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_WallLocation.Location = New System.Drawing.Point(0, 0)
        Me.GRB_WallLocation.Name = "GRB_WallLocation"
        Me.GRB_WallLocation.Size = New System.Drawing.Size(376, 268)
        Me.GRB_WallLocation.TabIndex = 1
        Me.GRB_WallLocation.TabStop = False
        Me.GRB_WallLocation.Text = "Wall location position"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label4)
        Me.Panel3.Controls.Add(Me.TXT_W2_2)
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Controls.Add(Me.TXT_W1_2)
        Me.Panel3.Location = New System.Drawing.Point(217, 145)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(159, 71)
        Me.Panel3.TabIndex = 19
        Me.Panel3.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(16, 51)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 13)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "X2 ="
        '
        'TXT_W2_2
        '
        Me.TXT_W2_2.Location = New System.Drawing.Point(48, 48)
        Me.TXT_W2_2.Name = "TXT_W2_2"
        Me.TXT_W2_2.Size = New System.Drawing.Size(64, 20)
        Me.TXT_W2_2.TabIndex = 19
        Me.TXT_W2_2.Text = "15"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 13)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "X1 ="
        '
        'TXT_W1_2
        '
        Me.TXT_W1_2.Location = New System.Drawing.Point(48, 18)
        Me.TXT_W1_2.Name = "TXT_W1_2"
        Me.TXT_W1_2.Size = New System.Drawing.Size(64, 20)
        Me.TXT_W1_2.TabIndex = 17
        Me.TXT_W1_2.Text = "9"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.TXT_W1_1)
        Me.Panel2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Panel2.Location = New System.Drawing.Point(217, 99)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(159, 40)
        Me.Panel2.TabIndex = 18
        Me.Panel2.Visible = False
        '
        'TXT_W1_1
        '
        Me.TXT_W1_1.Location = New System.Drawing.Point(48, 9)
        Me.TXT_W1_1.Name = "TXT_W1_1"
        Me.TXT_W1_1.Size = New System.Drawing.Size(64, 20)
        Me.TXT_W1_1.TabIndex = 11
        Me.TXT_W1_1.Text = "10"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Lbl_XmaxVal)
        Me.GroupBox1.Controls.Add(Me.Lbl_XminVal)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(3, 211)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(370, 54)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Model limits"
        '
        'Lbl_XmaxVal
        '
        Me.Lbl_XmaxVal.AutoSize = True
        Me.Lbl_XmaxVal.Location = New System.Drawing.Point(253, 27)
        Me.Lbl_XmaxVal.Name = "Lbl_XmaxVal"
        Me.Lbl_XmaxVal.Size = New System.Drawing.Size(39, 13)
        Me.Lbl_XmaxVal.TabIndex = 12
        Me.Lbl_XmaxVal.Text = "Label4"
        '
        'Lbl_XminVal
        '
        Me.Lbl_XminVal.AutoSize = True
        Me.Lbl_XminVal.Location = New System.Drawing.Point(79, 27)
        Me.Lbl_XminVal.Name = "Lbl_XminVal"
        Me.Lbl_XminVal.Size = New System.Drawing.Size(39, 13)
        Me.Lbl_XminVal.TabIndex = 11
        Me.Lbl_XminVal.Text = "Label3"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(205, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(42, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Xmax ="
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(34, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Xmin ="
        '
        'RadioButtonTwoWalls
        '
        Me.RadioButtonTwoWalls.AutoSize = True
        Me.RadioButtonTwoWalls.Location = New System.Drawing.Point(17, 145)
        Me.RadioButtonTwoWalls.Name = "RadioButtonTwoWalls"
        Me.RadioButtonTwoWalls.Size = New System.Drawing.Size(178, 17)
        Me.RadioButtonTwoWalls.TabIndex = 4
        Me.RadioButtonTwoWalls.Text = "Position two walls at coordinates"
        Me.RadioButtonTwoWalls.UseVisualStyleBackColor = True
        '
        'RadioButtonOneWall
        '
        Me.RadioButtonOneWall.AutoSize = True
        Me.RadioButtonOneWall.Location = New System.Drawing.Point(17, 111)
        Me.RadioButtonOneWall.Name = "RadioButtonOneWall"
        Me.RadioButtonOneWall.Size = New System.Drawing.Size(133, 17)
        Me.RadioButtonOneWall.TabIndex = 3
        Me.RadioButtonOneWall.Text = "Position one wall at x= "
        Me.RadioButtonOneWall.UseVisualStyleBackColor = True
        '
        'RadioButtonRight
        '
        Me.RadioButtonRight.AutoSize = True
        Me.RadioButtonRight.Location = New System.Drawing.Point(232, 66)
        Me.RadioButtonRight.Name = "RadioButtonRight"
        Me.RadioButtonRight.Size = New System.Drawing.Size(50, 17)
        Me.RadioButtonRight.TabIndex = 2
        Me.RadioButtonRight.Text = "Right"
        Me.RadioButtonRight.UseVisualStyleBackColor = True
        '
        'RadioButtonLeft
        '
        Me.RadioButtonLeft.AutoSize = True
        Me.RadioButtonLeft.Location = New System.Drawing.Point(17, 66)
        Me.RadioButtonLeft.Name = "RadioButtonLeft"
        Me.RadioButtonLeft.Size = New System.Drawing.Size(43, 17)
        Me.RadioButtonLeft.TabIndex = 1
        Me.RadioButtonLeft.Text = "Left"
        Me.RadioButtonLeft.UseVisualStyleBackColor = True
        '
        'RadioButtonAuto
        '
        Me.RadioButtonAuto.AutoSize = True
        Me.RadioButtonAuto.Checked = True
        Me.RadioButtonAuto.Location = New System.Drawing.Point(17, 31)
        Me.RadioButtonAuto.Name = "RadioButtonAuto"
        Me.RadioButtonAuto.Size = New System.Drawing.Size(265, 17)
        Me.RadioButtonAuto.TabIndex = 0
        Me.RadioButtonAuto.TabStop = True
        Me.RadioButtonAuto.Text = "Automatic (The wall is positioned on the lower side)"
        Me.RadioButtonAuto.UseVisualStyleBackColor = True
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Location = New System.Drawing.Point(376, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(258, 268)
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'ImageListCase
        '
        Me.ImageListCase.ImageStream = CType(resources.GetObject("ImageListCase.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListCase.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListCase.Images.SetKeyName(0, "Slope_DXF1.jpg")
        Me.ImageListCase.Images.SetKeyName(1, "Slope_DXF2.jpg")
        Me.ImageListCase.Images.SetKeyName(2, "Slope_DXF3.jpg")
        Me.ImageListCase.Images.SetKeyName(3, "Slope_DXF4.jpg")
        '
        'FRM_ImportDXF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(634, 318)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.GRB_WallLocation)
        Me.Controls.Add(Me.Panel1)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Name = "FRM_ImportDXF"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "DXF Import Options"
        Me.Panel1.ResumeLayout(False)
        Me.GRB_WallLocation.ResumeLayout(False)
        Me.GRB_WallLocation.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents GRB_WallLocation As GroupBox
    Friend WithEvents RadioButtonTwoWalls As RadioButton
    Friend WithEvents RadioButtonOneWall As RadioButton
    Friend WithEvents RadioButtonRight As RadioButton
    Friend WithEvents RadioButtonLeft As RadioButton
    Friend WithEvents RadioButtonAuto As RadioButton
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Lbl_XmaxVal As Label
    Friend WithEvents Lbl_XminVal As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Label4 As Label
    Friend WithEvents TXT_W2_2 As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents TXT_W1_2 As TextBox
    Friend WithEvents Panel2 As Panel
    Friend WithEvents TXT_W1_1 As TextBox
    Friend WithEvents ErrorProvider1 As ErrorProvider
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ImageListCase As ImageList
End Class
End Namespace
