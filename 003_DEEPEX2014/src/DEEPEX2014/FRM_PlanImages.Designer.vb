Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_PlanImages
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
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CHK_UseAbsDir = New System.Windows.Forms.CheckBox()
        Me.CHK_IsVisible = New System.Windows.Forms.CheckBox()
        Me.LAB_Scale = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_Scale = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Button_SetProject = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TXT_yPixelOff = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_xPixelOff = New System.Windows.Forms.TextBox()
        Me.TXT_Yref = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Txt_Xref = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Txt_Name = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTN_DEL = New System.Windows.Forms.Button()
        Me.BTN_ADD = New System.Windows.Forms.Button()
        Me.LST = New System.Windows.Forms.ListBox()
        Me.PBX = New System.Windows.Forms.PictureBox()
        Me.PAN_IMG = New System.Windows.Forms.Panel()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PBX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PAN_IMG.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Controls.Add(Me.LST)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(172, 675)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Plan Image Options"
        '
        'Button1
        '
        Me.Button1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button1.Location = New System.Drawing.Point(3, 585)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(166, 32)
        Me.Button1.TabIndex = 15
        Me.Button1.Text = "Pass plan image options"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CHK_UseAbsDir)
        Me.GroupBox2.Controls.Add(Me.CHK_IsVisible)
        Me.GroupBox2.Controls.Add(Me.LAB_Scale)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.TXT_Scale)
        Me.GroupBox2.Controls.Add(Me.GroupBox3)
        Me.GroupBox2.Controls.Add(Me.Txt_Name)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(3, 240)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(166, 345)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Image Options"
        '
        'CHK_UseAbsDir
        '
        Me.CHK_UseAbsDir.Location = New System.Drawing.Point(5, 300)
        Me.CHK_UseAbsDir.Name = "CHK_UseAbsDir"
        Me.CHK_UseAbsDir.Size = New System.Drawing.Size(155, 16)
        Me.CHK_UseAbsDir.TabIndex = 33
        Me.CHK_UseAbsDir.Text = "Use absolute directory"
        Me.CHK_UseAbsDir.UseVisualStyleBackColor = True
        '
        'CHK_IsVisible
        '
        Me.CHK_IsVisible.AutoSize = True
        Me.CHK_IsVisible.Location = New System.Drawing.Point(5, 283)
        Me.CHK_IsVisible.Name = "CHK_IsVisible"
        Me.CHK_IsVisible.Size = New System.Drawing.Size(66, 17)
        Me.CHK_IsVisible.TabIndex = 32
        Me.CHK_IsVisible.Text = "Is visible"
        Me.CHK_IsVisible.UseVisualStyleBackColor = True
        '
        'LAB_Scale
        '
        Me.LAB_Scale.AutoSize = True
        Me.LAB_Scale.Location = New System.Drawing.Point(68, 261)
        Me.LAB_Scale.Name = "LAB_Scale"
        Me.LAB_Scale.Size = New System.Drawing.Size(39, 13)
        Me.LAB_Scale.TabIndex = 31
        Me.LAB_Scale.Text = "Label3"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(3, 238)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 17)
        Me.Label2.TabIndex = 30
        Me.Label2.Text = "Image Scale"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Scale
        '
        Me.TXT_Scale.Location = New System.Drawing.Point(4, 258)
        Me.TXT_Scale.Name = "TXT_Scale"
        Me.TXT_Scale.Size = New System.Drawing.Size(59, 20)
        Me.TXT_Scale.TabIndex = 29
        Me.TXT_Scale.Text = "0.25"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Button_SetProject)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.TXT_yPixelOff)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.TXT_xPixelOff)
        Me.GroupBox3.Controls.Add(Me.TXT_Yref)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.Txt_Xref)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Location = New System.Drawing.Point(3, 59)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(163, 176)
        Me.GroupBox3.TabIndex = 13
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Image reference coordinates"
        '
        'Button_SetProject
        '
        Me.Button_SetProject.Location = New System.Drawing.Point(3, 138)
        Me.Button_SetProject.Name = "Button_SetProject"
        Me.Button_SetProject.Size = New System.Drawing.Size(157, 32)
        Me.Button_SetProject.TabIndex = 14
        Me.Button_SetProject.Text = "Set reference point on image"
        Me.Button_SetProject.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(33, 103)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(44, 13)
        Me.Label9.TabIndex = 28
        Me.Label9.Text = "yPixel"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_yPixelOff
        '
        Me.TXT_yPixelOff.Location = New System.Drawing.Point(80, 100)
        Me.TXT_yPixelOff.Name = "TXT_yPixelOff"
        Me.TXT_yPixelOff.Size = New System.Drawing.Size(78, 20)
        Me.TXT_yPixelOff.TabIndex = 27
        Me.TXT_yPixelOff.Text = "0"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(36, 76)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(44, 13)
        Me.Label8.TabIndex = 26
        Me.Label8.Text = "xPixel"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_xPixelOff
        '
        Me.TXT_xPixelOff.Location = New System.Drawing.Point(80, 74)
        Me.TXT_xPixelOff.Name = "TXT_xPixelOff"
        Me.TXT_xPixelOff.Size = New System.Drawing.Size(77, 20)
        Me.TXT_xPixelOff.TabIndex = 25
        Me.TXT_xPixelOff.Text = "0"
        '
        'TXT_Yref
        '
        Me.TXT_Yref.Location = New System.Drawing.Point(56, 44)
        Me.TXT_Yref.Name = "TXT_Yref"
        Me.TXT_Yref.Size = New System.Drawing.Size(101, 20)
        Me.TXT_Yref.TabIndex = 3
        Me.TXT_Yref.Text = "0"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(6, 47)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(45, 13)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "y ref"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Txt_Xref
        '
        Me.Txt_Xref.Location = New System.Drawing.Point(56, 17)
        Me.Txt_Xref.Name = "Txt_Xref"
        Me.Txt_Xref.Size = New System.Drawing.Size(101, 20)
        Me.Txt_Xref.TabIndex = 1
        Me.Txt_Xref.Text = "0"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(6, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(45, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "x ref"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Txt_Name
        '
        Me.Txt_Name.Location = New System.Drawing.Point(7, 33)
        Me.Txt_Name.Name = "Txt_Name"
        Me.Txt_Name.Size = New System.Drawing.Size(154, 20)
        Me.Txt_Name.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Description"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTN_DEL)
        Me.Panel1.Controls.Add(Me.BTN_ADD)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(3, 202)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(166, 38)
        Me.Panel1.TabIndex = 1
        '
        'BTN_DEL
        '
        Me.BTN_DEL.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_DEL.Location = New System.Drawing.Point(83, 0)
        Me.BTN_DEL.Name = "BTN_DEL"
        Me.BTN_DEL.Size = New System.Drawing.Size(83, 38)
        Me.BTN_DEL.TabIndex = 1
        Me.BTN_DEL.Text = "Delete plan image"
        Me.BTN_DEL.UseVisualStyleBackColor = True
        '
        'BTN_ADD
        '
        Me.BTN_ADD.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_ADD.Location = New System.Drawing.Point(0, 0)
        Me.BTN_ADD.Name = "BTN_ADD"
        Me.BTN_ADD.Size = New System.Drawing.Size(83, 38)
        Me.BTN_ADD.TabIndex = 0
        Me.BTN_ADD.Text = "Add plan image"
        Me.BTN_ADD.UseVisualStyleBackColor = True
        '
        'LST
        '
        Me.LST.Dock = System.Windows.Forms.DockStyle.Top
        Me.LST.FormattingEnabled = True
        Me.LST.Location = New System.Drawing.Point(3, 16)
        Me.LST.Name = "LST"
        Me.LST.Size = New System.Drawing.Size(166, 186)
        Me.LST.TabIndex = 0
        '
        'PBX
        '
        Me.PBX.Location = New System.Drawing.Point(6, 3)
        Me.PBX.Name = "PBX"
        Me.PBX.Size = New System.Drawing.Size(861, 442)
        Me.PBX.TabIndex = 1
        Me.PBX.TabStop = False
        '
        'PAN_IMG
        '
        Me.PAN_IMG.AutoScroll = True
        Me.PAN_IMG.Controls.Add(Me.PBX)
        Me.PAN_IMG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PAN_IMG.Location = New System.Drawing.Point(172, 0)
        Me.PAN_IMG.Name = "PAN_IMG"
        Me.PAN_IMG.Size = New System.Drawing.Size(1088, 675)
        Me.PAN_IMG.TabIndex = 2
        '
        'FRM_PlanImages
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1260, 675)
        Me.Controls.Add(Me.PAN_IMG)
        Me.Controls.Add(Me.GroupBox1)
        Me.MinimizeBox = False
        Me.Name = "FRM_PlanImages"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Plan Images"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.PBX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PAN_IMG.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents LST As ListBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents BTN_DEL As Button
    Friend WithEvents BTN_ADD As Button
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents PBX As PictureBox
    Friend WithEvents Txt_Name As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents TXT_Yref As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Txt_Xref As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Button_SetProject As Button
    Friend WithEvents Label9 As Label
    Friend WithEvents TXT_yPixelOff As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents TXT_xPixelOff As TextBox
    Friend WithEvents PAN_IMG As Panel
    Friend WithEvents Label2 As Label
    Friend WithEvents TXT_Scale As TextBox
    Friend WithEvents LAB_Scale As Label
    Friend WithEvents Button1 As Button
    Friend WithEvents CHK_UseAbsDir As CheckBox
    Friend WithEvents CHK_IsVisible As CheckBox
End Class
End Namespace
