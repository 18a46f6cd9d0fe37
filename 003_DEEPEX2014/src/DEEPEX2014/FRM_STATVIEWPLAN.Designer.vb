Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_STATVIEWPLAN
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
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_ELTOP = New System.Windows.Forms.TextBox()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_ELBOT = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CBX_SET = New System.Windows.Forms.ComboBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CBX_ResultType = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CBX_SOILTYPE = New System.Windows.Forms.ComboBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.CHK_IsVisible = New System.Windows.Forms.CheckBox()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'LAB_L1
        '
        Me.LAB_L1.AutoSize = True
        Me.LAB_L1.Location = New System.Drawing.Point(247, 22)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(15, 13)
        Me.LAB_L1.TabIndex = 53
        Me.LAB_L1.Text = "%"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(15, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(162, 20)
        Me.Label3.TabIndex = 52
        Me.Label3.Text = "Top Elev"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_ELTOP
        '
        Me.TXT_ELTOP.Location = New System.Drawing.Point(179, 19)
        Me.TXT_ELTOP.Name = "TXT_ELTOP"
        Me.TXT_ELTOP.Size = New System.Drawing.Size(67, 20)
        Me.TXT_ELTOP.TabIndex = 51
        '
        'LAB_L2
        '
        Me.LAB_L2.AutoSize = True
        Me.LAB_L2.Location = New System.Drawing.Point(247, 48)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(15, 13)
        Me.LAB_L2.TabIndex = 56
        Me.LAB_L2.Text = "%"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(15, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(162, 20)
        Me.Label2.TabIndex = 55
        Me.Label2.Text = "Bottom Elev"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_ELBOT
        '
        Me.TXT_ELBOT.Location = New System.Drawing.Point(179, 45)
        Me.TXT_ELBOT.Name = "TXT_ELBOT"
        Me.TXT_ELBOT.Size = New System.Drawing.Size(67, 20)
        Me.TXT_ELBOT.TabIndex = 54
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CBX_SET)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(284, 49)
        Me.GroupBox2.TabIndex = 57
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "1. Select Set"
        '
        'CBX_SET
        '
        Me.CBX_SET.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CBX_SET.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SET.FormattingEnabled = True
        Me.CBX_SET.Location = New System.Drawing.Point(3, 16)
        Me.CBX_SET.Name = "CBX_SET"
        Me.CBX_SET.Size = New System.Drawing.Size(278, 21)
        Me.CBX_SET.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CBX_ResultType)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.Location = New System.Drawing.Point(0, 49)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(284, 51)
        Me.GroupBox3.TabIndex = 58
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "2. Result Type"
        '
        'CBX_ResultType
        '
        Me.CBX_ResultType.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_ResultType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ResultType.FormattingEnabled = True
        Me.CBX_ResultType.Location = New System.Drawing.Point(3, 16)
        Me.CBX_ResultType.Name = "CBX_ResultType"
        Me.CBX_ResultType.Size = New System.Drawing.Size(278, 21)
        Me.CBX_ResultType.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CBX_SOILTYPE)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 100)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(284, 47)
        Me.GroupBox1.TabIndex = 59
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "3. Select Soil Type"
        '
        'CBX_SOILTYPE
        '
        Me.CBX_SOILTYPE.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_SOILTYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SOILTYPE.FormattingEnabled = True
        Me.CBX_SOILTYPE.Location = New System.Drawing.Point(3, 16)
        Me.CBX_SOILTYPE.Name = "CBX_SOILTYPE"
        Me.CBX_SOILTYPE.Size = New System.Drawing.Size(278, 21)
        Me.CBX_SOILTYPE.TabIndex = 2
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.TXT_ELTOP)
        Me.GroupBox4.Controls.Add(Me.Label3)
        Me.GroupBox4.Controls.Add(Me.LAB_L1)
        Me.GroupBox4.Controls.Add(Me.TXT_ELBOT)
        Me.GroupBox4.Controls.Add(Me.LAB_L2)
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.Location = New System.Drawing.Point(0, 147)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(284, 71)
        Me.GroupBox4.TabIndex = 60
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "4. Elevation Range"
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "79a72ec7-a1a4-4ebc-8841-73226654c713"
        Me.BTNCancel.Location = New System.Drawing.Point(206, 253)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNCancel.TabIndex = 62
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "1e68cbc3-b2af-425b-867d-0e5df2da3353"
        Me.BTNOk.Location = New System.Drawing.Point(120, 253)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 23)
        Me.BTNOk.TabIndex = 61
        Me.BTNOk.Text = "OK"
        '
        'CHK_IsVisible
        '
        Me.CHK_IsVisible.AutoSize = True
        Me.CHK_IsVisible.Location = New System.Drawing.Point(12, 224)
        Me.CHK_IsVisible.Name = "CHK_IsVisible"
        Me.CHK_IsVisible.Size = New System.Drawing.Size(159, 17)
        Me.CHK_IsVisible.TabIndex = 63
        Me.CHK_IsVisible.Text = "Show contrours in plan view"
        Me.CHK_IsVisible.UseVisualStyleBackColor = True
        '
        'FRM_STATVIEWPLAN
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(284, 285)
        Me.Controls.Add(Me.CHK_IsVisible)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.BTNOk)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_STATVIEWPLAN"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Select statistical analysis results to view"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LAB_L1 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents TXT_ELTOP As TextBox
    Friend WithEvents LAB_L2 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents TXT_ELBOT As TextBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents CBX_SET As ComboBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents CBX_ResultType As ComboBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents CBX_SOILTYPE As ComboBox
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents CHK_IsVisible As CheckBox
End Class
End Namespace
