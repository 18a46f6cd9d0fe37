Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_WallElement3D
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CHK_IsActive = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CBX_CONNECT_TYPE_TOP = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CBX_CONNECT_TYPE_BOT = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CBX_WALLEMENT_TOP = New System.Windows.Forms.ComboBox()
        Me.CBX_WALLEMENT_BOT = New System.Windows.Forms.ComboBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.CBX_WALL = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GRB_EL = New System.Windows.Forms.GroupBox()
        Me.TXT_TOP = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TXT_BOT = New System.Windows.Forms.TextBox()
        Me.CBX_CON_TOP = New System.Windows.Forms.ComboBox()
        Me.CBX_CON_BOT = New System.Windows.Forms.ComboBox()
        Me.Panel1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GRB_EL.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 345)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(564, 28)
        Me.Panel1.TabIndex = 4
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "ac029e86-211a-456e-b5ae-f9cf8bcc828c"
        Me.BTNOk.Location = New System.Drawing.Point(428, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(50, 28)
        Me.BTNOk.TabIndex = 21
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(478, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(36, 28)
        Me.Panel2.TabIndex = 23
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "b5946d68-778a-455c-8f03-428bc890dde3"
        Me.BTNCancel.Location = New System.Drawing.Point(514, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(50, 28)
        Me.BTNCancel.TabIndex = 22
        Me.BTNCancel.Text = "Cancel"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CHK_IsActive)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.Location = New System.Drawing.Point(0, 99)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(564, 39)
        Me.GroupBox3.TabIndex = 30
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Active-Inactive"
        '
        'CHK_IsActive
        '
        Me.CHK_IsActive.AutoSize = True
        Me.CHK_IsActive.Location = New System.Drawing.Point(7, 19)
        Me.CHK_IsActive.Name = "CHK_IsActive"
        Me.CHK_IsActive.Size = New System.Drawing.Size(209, 17)
        Me.CHK_IsActive.TabIndex = 0
        Me.CHK_IsActive.Text = "Wall element is active for current stage"
        Me.CHK_IsActive.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TXT_Name)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(564, 47)
        Me.GroupBox2.TabIndex = 29
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Name"
        '
        'TXT_Name
        '
        Me.TXT_Name.Dock = System.Windows.Forms.DockStyle.Top
        Me.TXT_Name.Location = New System.Drawing.Point(3, 16)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(558, 20)
        Me.TXT_Name.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CBX_CON_BOT)
        Me.GroupBox1.Controls.Add(Me.CBX_CON_TOP)
        Me.GroupBox1.Controls.Add(Me.CBX_WALLEMENT_BOT)
        Me.GroupBox1.Controls.Add(Me.CBX_WALLEMENT_TOP)
        Me.GroupBox1.Controls.Add(Me.CBX_CONNECT_TYPE_BOT)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.CBX_CONNECT_TYPE_TOP)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 138)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(564, 120)
        Me.GroupBox1.TabIndex = 31
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Connections to other elements"
        '
        'CBX_CONNECT_TYPE_TOP
        '
        Me.CBX_CONNECT_TYPE_TOP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_CONNECT_TYPE_TOP.FormattingEnabled = True
        Me.CBX_CONNECT_TYPE_TOP.Items.AddRange(New Object() {"Not connected", "Main wall segment", "Wall element"})
        Me.CBX_CONNECT_TYPE_TOP.Location = New System.Drawing.Point(111, 19)
        Me.CBX_CONNECT_TYPE_TOP.Name = "CBX_CONNECT_TYPE_TOP"
        Me.CBX_CONNECT_TYPE_TOP.Size = New System.Drawing.Size(161, 21)
        Me.CBX_CONNECT_TYPE_TOP.TabIndex = 24
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(13, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(95, 18)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = "Top connection"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_CONNECT_TYPE_BOT
        '
        Me.CBX_CONNECT_TYPE_BOT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_CONNECT_TYPE_BOT.FormattingEnabled = True
        Me.CBX_CONNECT_TYPE_BOT.Items.AddRange(New Object() {"Not connected", "Main wall segment", "Wall element"})
        Me.CBX_CONNECT_TYPE_BOT.Location = New System.Drawing.Point(111, 71)
        Me.CBX_CONNECT_TYPE_BOT.Name = "CBX_CONNECT_TYPE_BOT"
        Me.CBX_CONNECT_TYPE_BOT.Size = New System.Drawing.Size(161, 21)
        Me.CBX_CONNECT_TYPE_BOT.TabIndex = 26
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(1, 72)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(107, 18)
        Me.Label1.TabIndex = 25
        Me.Label1.Text = "Bottom connection"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_WALLEMENT_TOP
        '
        Me.CBX_WALLEMENT_TOP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WALLEMENT_TOP.FormattingEnabled = True
        Me.CBX_WALLEMENT_TOP.Items.AddRange(New Object() {"Not defined"})
        Me.CBX_WALLEMENT_TOP.Location = New System.Drawing.Point(332, 20)
        Me.CBX_WALLEMENT_TOP.Name = "CBX_WALLEMENT_TOP"
        Me.CBX_WALLEMENT_TOP.Size = New System.Drawing.Size(182, 21)
        Me.CBX_WALLEMENT_TOP.TabIndex = 27
        '
        'CBX_WALLEMENT_BOT
        '
        Me.CBX_WALLEMENT_BOT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WALLEMENT_BOT.FormattingEnabled = True
        Me.CBX_WALLEMENT_BOT.Items.AddRange(New Object() {"Not defined"})
        Me.CBX_WALLEMENT_BOT.Location = New System.Drawing.Point(332, 71)
        Me.CBX_WALLEMENT_BOT.Name = "CBX_WALLEMENT_BOT"
        Me.CBX_WALLEMENT_BOT.Size = New System.Drawing.Size(182, 21)
        Me.CBX_WALLEMENT_BOT.TabIndex = 28
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.CBX_WALL)
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.Location = New System.Drawing.Point(0, 47)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(564, 52)
        Me.GroupBox4.TabIndex = 32
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Wall section"
        '
        'CBX_WALL
        '
        Me.CBX_WALL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WALL.FormattingEnabled = True
        Me.CBX_WALL.Location = New System.Drawing.Point(111, 16)
        Me.CBX_WALL.Name = "CBX_WALL"
        Me.CBX_WALL.Size = New System.Drawing.Size(161, 21)
        Me.CBX_WALL.TabIndex = 26
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(13, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(95, 18)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "Wall section"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_EL
        '
        Me.GRB_EL.Controls.Add(Me.LAB_L2)
        Me.GRB_EL.Controls.Add(Me.Label6)
        Me.GRB_EL.Controls.Add(Me.TXT_BOT)
        Me.GRB_EL.Controls.Add(Me.LAB_L1)
        Me.GRB_EL.Controls.Add(Me.Label3)
        Me.GRB_EL.Controls.Add(Me.TXT_TOP)
        Me.GRB_EL.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_EL.Location = New System.Drawing.Point(0, 258)
        Me.GRB_EL.Name = "GRB_EL"
        Me.GRB_EL.Size = New System.Drawing.Size(564, 76)
        Me.GRB_EL.TabIndex = 33
        Me.GRB_EL.TabStop = False
        Me.GRB_EL.Text = "Elevations"
        '
        'TXT_TOP
        '
        Me.TXT_TOP.Location = New System.Drawing.Point(113, 21)
        Me.TXT_TOP.Name = "TXT_TOP"
        Me.TXT_TOP.Size = New System.Drawing.Size(102, 20)
        Me.TXT_TOP.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(13, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(95, 18)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "Top El."
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L1
        '
        Me.LAB_L1.AutoSize = True
        Me.LAB_L1.Location = New System.Drawing.Point(219, 24)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(39, 13)
        Me.LAB_L1.TabIndex = 25
        Me.LAB_L1.Text = "Label5"
        '
        'LAB_L2
        '
        Me.LAB_L2.AutoSize = True
        Me.LAB_L2.Location = New System.Drawing.Point(220, 50)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(39, 13)
        Me.LAB_L2.TabIndex = 28
        Me.LAB_L2.Text = "Label5"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(11, 49)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(95, 18)
        Me.Label6.TabIndex = 27
        Me.Label6.Text = "Bottom El."
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_BOT
        '
        Me.TXT_BOT.Location = New System.Drawing.Point(113, 47)
        Me.TXT_BOT.Name = "TXT_BOT"
        Me.TXT_BOT.Size = New System.Drawing.Size(102, 20)
        Me.TXT_BOT.TabIndex = 26
        '
        'CBX_CON_TOP
        '
        Me.CBX_CON_TOP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_CON_TOP.FormattingEnabled = True
        Me.CBX_CON_TOP.Items.AddRange(New Object() {"Fixity automatically determined", "Fixed rotation connection (rigid)", "Free to rotate connection"})
        Me.CBX_CON_TOP.Location = New System.Drawing.Point(332, 44)
        Me.CBX_CON_TOP.Name = "CBX_CON_TOP"
        Me.CBX_CON_TOP.Size = New System.Drawing.Size(182, 21)
        Me.CBX_CON_TOP.TabIndex = 29
        '
        'CBX_CON_BOT
        '
        Me.CBX_CON_BOT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_CON_BOT.FormattingEnabled = True
        Me.CBX_CON_BOT.Items.AddRange(New Object() {"Fixity automatically determined", "Fixed rotation connection (rigid)", "Free to rotate connection"})
        Me.CBX_CON_BOT.Location = New System.Drawing.Point(332, 96)
        Me.CBX_CON_BOT.Name = "CBX_CON_BOT"
        Me.CBX_CON_BOT.Size = New System.Drawing.Size(182, 21)
        Me.CBX_CON_BOT.TabIndex = 30
        '
        'FRM_WallElement3D
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(564, 373)
        Me.Controls.Add(Me.GRB_EL)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_WallElement3D"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Wall Element 3D Data"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GRB_EL.ResumeLayout(False)
        Me.GRB_EL.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_IsActive As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_CONNECT_TYPE_TOP As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CBX_WALLEMENT_BOT As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_WALLEMENT_TOP As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_CONNECT_TYPE_BOT As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_WALL As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GRB_EL As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TXT_BOT As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_TOP As System.Windows.Forms.TextBox
    Friend WithEvents CBX_CON_BOT As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_CON_TOP As System.Windows.Forms.ComboBox
End Class
End Namespace
