Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_RT_WALL_COPES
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
        Me.CHK_TOP_L = New System.Windows.Forms.CheckBox()
        Me.CHK_TOP_R = New System.Windows.Forms.CheckBox()
        Me.CHK_BOT_L = New System.Windows.Forms.CheckBox()
        Me.CHK_BOT_R = New System.Windows.Forms.CheckBox()
        Me.PAN_TOP_L = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_H_TL = New System.Windows.Forms.TextBox()
        Me.LAB_DX1 = New System.Windows.Forms.Label()
        Me.LAB_DX2 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_B_TL = New System.Windows.Forms.TextBox()
        Me.PAN_TOPR = New System.Windows.Forms.Panel()
        Me.LAB_DX4 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_B_TOPR = New System.Windows.Forms.TextBox()
        Me.LAB_DX3 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TXT_H_TOPR = New System.Windows.Forms.TextBox()
        Me.PAN_BOTL = New System.Windows.Forms.Panel()
        Me.LAB_DX6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TXT_B_BOTL = New System.Windows.Forms.TextBox()
        Me.LAB_DX5 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_H_BOTL = New System.Windows.Forms.TextBox()
        Me.PAN_BOT_R = New System.Windows.Forms.Panel()
        Me.LAB_DX8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TXT_B_BOTR = New System.Windows.Forms.TextBox()
        Me.LAB_DX7 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TXT_H_BOTR = New System.Windows.Forms.TextBox()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.BTN_MATCH_ALL = New Elegant.Ui.Button()
        Me.PAN_TOP_L.SuspendLayout()
        Me.PAN_TOPR.SuspendLayout()
        Me.PAN_BOTL.SuspendLayout()
        Me.PAN_BOT_R.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CHK_TOP_L
        '
        Me.CHK_TOP_L.AutoSize = True
        Me.CHK_TOP_L.Location = New System.Drawing.Point(12, 12)
        Me.CHK_TOP_L.Name = "CHK_TOP_L"
        Me.CHK_TOP_L.Size = New System.Drawing.Size(119, 17)
        Me.CHK_TOP_L.TabIndex = 0
        Me.CHK_TOP_L.Text = "Cope top left corner"
        Me.CHK_TOP_L.UseVisualStyleBackColor = True
        '
        'CHK_TOP_R
        '
        Me.CHK_TOP_R.AutoSize = True
        Me.CHK_TOP_R.Location = New System.Drawing.Point(278, 12)
        Me.CHK_TOP_R.Name = "CHK_TOP_R"
        Me.CHK_TOP_R.Size = New System.Drawing.Size(125, 17)
        Me.CHK_TOP_R.TabIndex = 1
        Me.CHK_TOP_R.Text = "Cope top right corner"
        Me.CHK_TOP_R.UseVisualStyleBackColor = True
        '
        'CHK_BOT_L
        '
        Me.CHK_BOT_L.AutoSize = True
        Me.CHK_BOT_L.Location = New System.Drawing.Point(12, 82)
        Me.CHK_BOT_L.Name = "CHK_BOT_L"
        Me.CHK_BOT_L.Size = New System.Drawing.Size(136, 17)
        Me.CHK_BOT_L.TabIndex = 2
        Me.CHK_BOT_L.Text = "Cope bottom left corner"
        Me.CHK_BOT_L.UseVisualStyleBackColor = True
        '
        'CHK_BOT_R
        '
        Me.CHK_BOT_R.AutoSize = True
        Me.CHK_BOT_R.Location = New System.Drawing.Point(279, 80)
        Me.CHK_BOT_R.Name = "CHK_BOT_R"
        Me.CHK_BOT_R.Size = New System.Drawing.Size(142, 17)
        Me.CHK_BOT_R.TabIndex = 3
        Me.CHK_BOT_R.Text = "Cope bottom right corner"
        Me.CHK_BOT_R.UseVisualStyleBackColor = True
        '
        'PAN_TOP_L
        '
        Me.PAN_TOP_L.Controls.Add(Me.LAB_DX2)
        Me.PAN_TOP_L.Controls.Add(Me.Label2)
        Me.PAN_TOP_L.Controls.Add(Me.TXT_B_TL)
        Me.PAN_TOP_L.Controls.Add(Me.LAB_DX1)
        Me.PAN_TOP_L.Controls.Add(Me.Label3)
        Me.PAN_TOP_L.Controls.Add(Me.TXT_H_TL)
        Me.PAN_TOP_L.Location = New System.Drawing.Point(31, 30)
        Me.PAN_TOP_L.Name = "PAN_TOP_L"
        Me.PAN_TOP_L.Size = New System.Drawing.Size(176, 46)
        Me.PAN_TOP_L.TabIndex = 4
        Me.PAN_TOP_L.Visible = False
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(13, 3)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 16)
        Me.Label3.TabIndex = 25
        Me.Label3.Text = "Height"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_H_TL
        '
        Me.TXT_H_TL.Location = New System.Drawing.Point(64, 1)
        Me.TXT_H_TL.Name = "TXT_H_TL"
        Me.TXT_H_TL.Size = New System.Drawing.Size(60, 20)
        Me.TXT_H_TL.TabIndex = 24
        Me.TXT_H_TL.Text = "TextBox2"
        '
        'LAB_DX1
        '
        Me.LAB_DX1.AutoSize = True
        Me.LAB_DX1.Location = New System.Drawing.Point(129, 4)
        Me.LAB_DX1.Name = "LAB_DX1"
        Me.LAB_DX1.Size = New System.Drawing.Size(39, 13)
        Me.LAB_DX1.TabIndex = 26
        Me.LAB_DX1.Text = "Label1"
        '
        'LAB_DX2
        '
        Me.LAB_DX2.AutoSize = True
        Me.LAB_DX2.Location = New System.Drawing.Point(129, 26)
        Me.LAB_DX2.Name = "LAB_DX2"
        Me.LAB_DX2.Size = New System.Drawing.Size(39, 13)
        Me.LAB_DX2.TabIndex = 29
        Me.LAB_DX2.Text = "Label1"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(50, 16)
        Me.Label2.TabIndex = 28
        Me.Label2.Text = "Cope"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_B_TL
        '
        Me.TXT_B_TL.Location = New System.Drawing.Point(64, 23)
        Me.TXT_B_TL.Name = "TXT_B_TL"
        Me.TXT_B_TL.Size = New System.Drawing.Size(60, 20)
        Me.TXT_B_TL.TabIndex = 27
        Me.TXT_B_TL.Text = "TextBox2"
        '
        'PAN_TOPR
        '
        Me.PAN_TOPR.Controls.Add(Me.LAB_DX4)
        Me.PAN_TOPR.Controls.Add(Me.Label4)
        Me.PAN_TOPR.Controls.Add(Me.TXT_B_TOPR)
        Me.PAN_TOPR.Controls.Add(Me.LAB_DX3)
        Me.PAN_TOPR.Controls.Add(Me.Label6)
        Me.PAN_TOPR.Controls.Add(Me.TXT_H_TOPR)
        Me.PAN_TOPR.Location = New System.Drawing.Point(297, 31)
        Me.PAN_TOPR.Name = "PAN_TOPR"
        Me.PAN_TOPR.Size = New System.Drawing.Size(176, 46)
        Me.PAN_TOPR.TabIndex = 5
        Me.PAN_TOPR.Visible = False
        '
        'LAB_DX4
        '
        Me.LAB_DX4.AutoSize = True
        Me.LAB_DX4.Location = New System.Drawing.Point(129, 26)
        Me.LAB_DX4.Name = "LAB_DX4"
        Me.LAB_DX4.Size = New System.Drawing.Size(39, 13)
        Me.LAB_DX4.TabIndex = 29
        Me.LAB_DX4.Text = "Label1"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(12, 25)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(50, 16)
        Me.Label4.TabIndex = 28
        Me.Label4.Text = "Cope"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_B_TOPR
        '
        Me.TXT_B_TOPR.Location = New System.Drawing.Point(64, 23)
        Me.TXT_B_TOPR.Name = "TXT_B_TOPR"
        Me.TXT_B_TOPR.Size = New System.Drawing.Size(60, 20)
        Me.TXT_B_TOPR.TabIndex = 27
        Me.TXT_B_TOPR.Text = "TextBox2"
        '
        'LAB_DX3
        '
        Me.LAB_DX3.AutoSize = True
        Me.LAB_DX3.Location = New System.Drawing.Point(129, 4)
        Me.LAB_DX3.Name = "LAB_DX3"
        Me.LAB_DX3.Size = New System.Drawing.Size(39, 13)
        Me.LAB_DX3.TabIndex = 26
        Me.LAB_DX3.Text = "Label1"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(13, 3)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(50, 16)
        Me.Label6.TabIndex = 25
        Me.Label6.Text = "Height"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_H_TOPR
        '
        Me.TXT_H_TOPR.Location = New System.Drawing.Point(64, 1)
        Me.TXT_H_TOPR.Name = "TXT_H_TOPR"
        Me.TXT_H_TOPR.Size = New System.Drawing.Size(60, 20)
        Me.TXT_H_TOPR.TabIndex = 24
        Me.TXT_H_TOPR.Text = "TextBox2"
        '
        'PAN_BOTL
        '
        Me.PAN_BOTL.Controls.Add(Me.LAB_DX6)
        Me.PAN_BOTL.Controls.Add(Me.Label5)
        Me.PAN_BOTL.Controls.Add(Me.TXT_B_BOTL)
        Me.PAN_BOTL.Controls.Add(Me.LAB_DX5)
        Me.PAN_BOTL.Controls.Add(Me.Label8)
        Me.PAN_BOTL.Controls.Add(Me.TXT_H_BOTL)
        Me.PAN_BOTL.Location = New System.Drawing.Point(31, 105)
        Me.PAN_BOTL.Name = "PAN_BOTL"
        Me.PAN_BOTL.Size = New System.Drawing.Size(176, 46)
        Me.PAN_BOTL.TabIndex = 6
        Me.PAN_BOTL.Visible = False
        '
        'LAB_DX6
        '
        Me.LAB_DX6.AutoSize = True
        Me.LAB_DX6.Location = New System.Drawing.Point(129, 26)
        Me.LAB_DX6.Name = "LAB_DX6"
        Me.LAB_DX6.Size = New System.Drawing.Size(39, 13)
        Me.LAB_DX6.TabIndex = 29
        Me.LAB_DX6.Text = "Label1"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(12, 25)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(50, 16)
        Me.Label5.TabIndex = 28
        Me.Label5.Text = "Cope"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_B_BOTL
        '
        Me.TXT_B_BOTL.Location = New System.Drawing.Point(64, 23)
        Me.TXT_B_BOTL.Name = "TXT_B_BOTL"
        Me.TXT_B_BOTL.Size = New System.Drawing.Size(60, 20)
        Me.TXT_B_BOTL.TabIndex = 27
        Me.TXT_B_BOTL.Text = "TextBox2"
        '
        'LAB_DX5
        '
        Me.LAB_DX5.AutoSize = True
        Me.LAB_DX5.Location = New System.Drawing.Point(129, 4)
        Me.LAB_DX5.Name = "LAB_DX5"
        Me.LAB_DX5.Size = New System.Drawing.Size(39, 13)
        Me.LAB_DX5.TabIndex = 26
        Me.LAB_DX5.Text = "Label1"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(13, 3)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(50, 16)
        Me.Label8.TabIndex = 25
        Me.Label8.Text = "Height"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_H_BOTL
        '
        Me.TXT_H_BOTL.Location = New System.Drawing.Point(64, 1)
        Me.TXT_H_BOTL.Name = "TXT_H_BOTL"
        Me.TXT_H_BOTL.Size = New System.Drawing.Size(60, 20)
        Me.TXT_H_BOTL.TabIndex = 24
        Me.TXT_H_BOTL.Text = "TextBox2"
        '
        'PAN_BOT_R
        '
        Me.PAN_BOT_R.Controls.Add(Me.LAB_DX8)
        Me.PAN_BOT_R.Controls.Add(Me.Label7)
        Me.PAN_BOT_R.Controls.Add(Me.TXT_B_BOTR)
        Me.PAN_BOT_R.Controls.Add(Me.LAB_DX7)
        Me.PAN_BOT_R.Controls.Add(Me.Label10)
        Me.PAN_BOT_R.Controls.Add(Me.TXT_H_BOTR)
        Me.PAN_BOT_R.Location = New System.Drawing.Point(297, 100)
        Me.PAN_BOT_R.Name = "PAN_BOT_R"
        Me.PAN_BOT_R.Size = New System.Drawing.Size(176, 46)
        Me.PAN_BOT_R.TabIndex = 7
        Me.PAN_BOT_R.Visible = False
        '
        'LAB_DX8
        '
        Me.LAB_DX8.AutoSize = True
        Me.LAB_DX8.Location = New System.Drawing.Point(129, 26)
        Me.LAB_DX8.Name = "LAB_DX8"
        Me.LAB_DX8.Size = New System.Drawing.Size(39, 13)
        Me.LAB_DX8.TabIndex = 29
        Me.LAB_DX8.Text = "Label1"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(12, 25)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(50, 16)
        Me.Label7.TabIndex = 28
        Me.Label7.Text = "Cope"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_B_BOTR
        '
        Me.TXT_B_BOTR.Location = New System.Drawing.Point(64, 23)
        Me.TXT_B_BOTR.Name = "TXT_B_BOTR"
        Me.TXT_B_BOTR.Size = New System.Drawing.Size(60, 20)
        Me.TXT_B_BOTR.TabIndex = 27
        Me.TXT_B_BOTR.Text = "TextBox2"
        '
        'LAB_DX7
        '
        Me.LAB_DX7.AutoSize = True
        Me.LAB_DX7.Location = New System.Drawing.Point(129, 4)
        Me.LAB_DX7.Name = "LAB_DX7"
        Me.LAB_DX7.Size = New System.Drawing.Size(39, 13)
        Me.LAB_DX7.TabIndex = 26
        Me.LAB_DX7.Text = "Label1"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(13, 3)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(50, 16)
        Me.Label10.TabIndex = 25
        Me.Label10.Text = "Height"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_H_BOTR
        '
        Me.TXT_H_BOTR.Location = New System.Drawing.Point(64, 1)
        Me.TXT_H_BOTR.Name = "TXT_H_BOTR"
        Me.TXT_H_BOTR.Size = New System.Drawing.Size(60, 20)
        Me.TXT_H_BOTR.TabIndex = 24
        Me.TXT_H_BOTR.Text = "TextBox2"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTN_MATCH_ALL)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 151)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(478, 29)
        Me.Panel1.TabIndex = 8
        Me.Panel1.Text = "Panel1"
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "d42b7067-cc79-453c-af7b-abf5ab882693"
        Me.BTNCancel.Location = New System.Drawing.Point(398, 3)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNCancel.TabIndex = 40
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "c91fb0fc-d381-4bd0-ad7a-bc0039dcad4f"
        Me.BTNOk.Location = New System.Drawing.Point(318, 3)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 23)
        Me.BTNOk.TabIndex = 39
        Me.BTNOk.Text = "OK"
        '
        'BTN_MATCH_ALL
        '
        Me.BTN_MATCH_ALL.Id = "30f62962-c7c8-4341-b526-2dd43db55353"
        Me.BTN_MATCH_ALL.Location = New System.Drawing.Point(9, 3)
        Me.BTN_MATCH_ALL.Name = "BTN_MATCH_ALL"
        Me.BTN_MATCH_ALL.Size = New System.Drawing.Size(139, 23)
        Me.BTN_MATCH_ALL.TabIndex = 41
        Me.BTN_MATCH_ALL.Text = "Match all corners to top left"
        '
        'FRM_RT_WALL_COPES
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(478, 180)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PAN_BOT_R)
        Me.Controls.Add(Me.PAN_BOTL)
        Me.Controls.Add(Me.PAN_TOPR)
        Me.Controls.Add(Me.PAN_TOP_L)
        Me.Controls.Add(Me.CHK_BOT_R)
        Me.Controls.Add(Me.CHK_BOT_L)
        Me.Controls.Add(Me.CHK_TOP_R)
        Me.Controls.Add(Me.CHK_TOP_L)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_RT_WALL_COPES"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Angle coping options for segment block"
        Me.PAN_TOP_L.ResumeLayout(False)
        Me.PAN_TOP_L.PerformLayout()
        Me.PAN_TOPR.ResumeLayout(False)
        Me.PAN_TOPR.PerformLayout()
        Me.PAN_BOTL.ResumeLayout(False)
        Me.PAN_BOTL.PerformLayout()
        Me.PAN_BOT_R.ResumeLayout(False)
        Me.PAN_BOT_R.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents CHK_TOP_L As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_TOP_R As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_BOT_L As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_BOT_R As System.Windows.Forms.CheckBox
    Friend WithEvents PAN_TOP_L As System.Windows.Forms.Panel
    Friend WithEvents LAB_DX2 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXT_B_TL As System.Windows.Forms.TextBox
    Friend WithEvents LAB_DX1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_H_TL As System.Windows.Forms.TextBox
    Friend WithEvents PAN_TOPR As System.Windows.Forms.Panel
    Friend WithEvents LAB_DX4 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TXT_B_TOPR As System.Windows.Forms.TextBox
    Friend WithEvents LAB_DX3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TXT_H_TOPR As System.Windows.Forms.TextBox
    Friend WithEvents PAN_BOTL As System.Windows.Forms.Panel
    Friend WithEvents LAB_DX6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TXT_B_BOTL As System.Windows.Forms.TextBox
    Friend WithEvents LAB_DX5 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TXT_H_BOTL As System.Windows.Forms.TextBox
    Friend WithEvents PAN_BOT_R As System.Windows.Forms.Panel
    Friend WithEvents LAB_DX8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TXT_B_BOTR As System.Windows.Forms.TextBox
    Friend WithEvents LAB_DX7 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TXT_H_BOTR As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents BTN_MATCH_ALL As Elegant.Ui.Button
End Class
End Namespace
