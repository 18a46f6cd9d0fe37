Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_FEM3D_WallConnection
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.CBX_CON_StartFIX = New System.Windows.Forms.ComboBox()
        Me.GRB_USER = New System.Windows.Forms.GroupBox()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_Kx = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.TXT_Ky = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.TXT_Kz = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LAB_R1 = New System.Windows.Forms.Label()
        Me.TXT_KxR = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LAB_R2 = New System.Windows.Forms.Label()
        Me.TXT_KyR = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LAB_R3 = New System.Windows.Forms.Label()
        Me.TXT_KzR = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GRB_USER.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 270)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(592, 28)
        Me.Panel1.TabIndex = 4
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "6d5e9bcb-7cc4-462f-9f39-4f5f5a0a4694"
        Me.BTNOk.Location = New System.Drawing.Point(456, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(50, 28)
        Me.BTNOk.TabIndex = 21
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(506, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(36, 28)
        Me.Panel2.TabIndex = 23
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "c21a7170-0ed6-424e-9dee-c4a2eac25850"
        Me.BTNCancel.Location = New System.Drawing.Point(542, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(50, 28)
        Me.BTNCancel.TabIndex = 22
        Me.BTNCancel.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.CBX_CON_StartFIX)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Enabled = False
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(592, 43)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Connection type"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(39, 16)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(177, 19)
        Me.Label17.TabIndex = 33
        Me.Label17.Text = "Connection type"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_CON_StartFIX
        '
        Me.CBX_CON_StartFIX.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_CON_StartFIX.FormattingEnabled = True
        Me.CBX_CON_StartFIX.Items.AddRange(New Object() {"Automatically determined", "Fixed rotation connection (rigid)", "Free to rotate connection", "User defined"})
        Me.CBX_CON_StartFIX.Location = New System.Drawing.Point(220, 14)
        Me.CBX_CON_StartFIX.Name = "CBX_CON_StartFIX"
        Me.CBX_CON_StartFIX.Size = New System.Drawing.Size(280, 21)
        Me.CBX_CON_StartFIX.TabIndex = 32
        '
        'GRB_USER
        '
        Me.GRB_USER.Controls.Add(Me.LAB_R3)
        Me.GRB_USER.Controls.Add(Me.TXT_KzR)
        Me.GRB_USER.Controls.Add(Me.Label6)
        Me.GRB_USER.Controls.Add(Me.LAB_R2)
        Me.GRB_USER.Controls.Add(Me.TXT_KyR)
        Me.GRB_USER.Controls.Add(Me.Label5)
        Me.GRB_USER.Controls.Add(Me.LAB_R1)
        Me.GRB_USER.Controls.Add(Me.TXT_KxR)
        Me.GRB_USER.Controls.Add(Me.Label4)
        Me.GRB_USER.Controls.Add(Me.LAB_L3)
        Me.GRB_USER.Controls.Add(Me.TXT_Kz)
        Me.GRB_USER.Controls.Add(Me.Label3)
        Me.GRB_USER.Controls.Add(Me.LAB_L2)
        Me.GRB_USER.Controls.Add(Me.TXT_Ky)
        Me.GRB_USER.Controls.Add(Me.Label2)
        Me.GRB_USER.Controls.Add(Me.LAB_L1)
        Me.GRB_USER.Controls.Add(Me.TXT_Kx)
        Me.GRB_USER.Controls.Add(Me.Label15)
        Me.GRB_USER.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_USER.Enabled = False
        Me.GRB_USER.Location = New System.Drawing.Point(0, 43)
        Me.GRB_USER.Name = "GRB_USER"
        Me.GRB_USER.Size = New System.Drawing.Size(592, 227)
        Me.GRB_USER.TabIndex = 6
        Me.GRB_USER.TabStop = False
        Me.GRB_USER.Text = "User defined values"
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(284, 37)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(134, 19)
        Me.LAB_L1.TabIndex = 33
        Me.LAB_L1.Text = "% of full pressure"
        Me.LAB_L1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Kx
        '
        Me.TXT_Kx.Location = New System.Drawing.Point(220, 36)
        Me.TXT_Kx.Name = "TXT_Kx"
        Me.TXT_Kx.Size = New System.Drawing.Size(65, 20)
        Me.TXT_Kx.TabIndex = 32
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(71, 36)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(144, 20)
        Me.Label15.TabIndex = 31
        Me.Label15.Text = "Translation springs Kx"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(284, 63)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(134, 19)
        Me.LAB_L2.TabIndex = 36
        Me.LAB_L2.Text = "% of full pressure"
        Me.LAB_L2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Ky
        '
        Me.TXT_Ky.Location = New System.Drawing.Point(220, 62)
        Me.TXT_Ky.Name = "TXT_Ky"
        Me.TXT_Ky.Size = New System.Drawing.Size(65, 20)
        Me.TXT_Ky.TabIndex = 35
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(71, 62)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(144, 20)
        Me.Label2.TabIndex = 34
        Me.Label2.Text = "Translation springs Ky"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L3
        '
        Me.LAB_L3.Location = New System.Drawing.Point(284, 89)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(134, 19)
        Me.LAB_L3.TabIndex = 39
        Me.LAB_L3.Text = "% of full pressure"
        Me.LAB_L3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Kz
        '
        Me.TXT_Kz.Location = New System.Drawing.Point(220, 88)
        Me.TXT_Kz.Name = "TXT_Kz"
        Me.TXT_Kz.Size = New System.Drawing.Size(65, 20)
        Me.TXT_Kz.TabIndex = 38
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(34, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(181, 20)
        Me.Label3.TabIndex = 37
        Me.Label3.Text = "Vertical translation springs Kz"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_R1
        '
        Me.LAB_R1.Location = New System.Drawing.Point(284, 127)
        Me.LAB_R1.Name = "LAB_R1"
        Me.LAB_R1.Size = New System.Drawing.Size(134, 19)
        Me.LAB_R1.TabIndex = 42
        Me.LAB_R1.Text = "% of full pressure"
        Me.LAB_R1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_KxR
        '
        Me.TXT_KxR.Location = New System.Drawing.Point(220, 126)
        Me.TXT_KxR.Name = "TXT_KxR"
        Me.TXT_KxR.Size = New System.Drawing.Size(65, 20)
        Me.TXT_KxR.TabIndex = 41
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(71, 126)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(144, 20)
        Me.Label4.TabIndex = 40
        Me.Label4.Text = "Rotational springs KxR"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_R2
        '
        Me.LAB_R2.Location = New System.Drawing.Point(284, 153)
        Me.LAB_R2.Name = "LAB_R2"
        Me.LAB_R2.Size = New System.Drawing.Size(134, 19)
        Me.LAB_R2.TabIndex = 45
        Me.LAB_R2.Text = "% of full pressure"
        Me.LAB_R2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_KyR
        '
        Me.TXT_KyR.Location = New System.Drawing.Point(220, 152)
        Me.TXT_KyR.Name = "TXT_KyR"
        Me.TXT_KyR.Size = New System.Drawing.Size(65, 20)
        Me.TXT_KyR.TabIndex = 44
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(71, 152)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(144, 20)
        Me.Label5.TabIndex = 43
        Me.Label5.Text = "Rotational springs KyR"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_R3
        '
        Me.LAB_R3.Location = New System.Drawing.Point(284, 179)
        Me.LAB_R3.Name = "LAB_R3"
        Me.LAB_R3.Size = New System.Drawing.Size(134, 19)
        Me.LAB_R3.TabIndex = 48
        Me.LAB_R3.Text = "% of full pressure"
        Me.LAB_R3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_KzR
        '
        Me.TXT_KzR.Location = New System.Drawing.Point(220, 178)
        Me.TXT_KzR.Name = "TXT_KzR"
        Me.TXT_KzR.Size = New System.Drawing.Size(65, 20)
        Me.TXT_KzR.TabIndex = 47
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(71, 178)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(144, 20)
        Me.Label6.TabIndex = 46
        Me.Label6.Text = "Rotational springs KzR"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FRM_FEM3D_WallConnection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(592, 298)
        Me.Controls.Add(Me.GRB_USER)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_FEM3D_WallConnection"
        Me.Text = "Wall to wall connection"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GRB_USER.ResumeLayout(False)
        Me.GRB_USER.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label17 As Label
    Friend WithEvents CBX_CON_StartFIX As ComboBox
    Friend WithEvents GRB_USER As Global.System.Windows.Forms.GroupBox
    Friend WithEvents LAB_R3 As Global.System.Windows.Forms.Label
    Friend WithEvents TXT_KzR As Global.System.Windows.Forms.TextBox
    Friend WithEvents Label6 As Global.System.Windows.Forms.Label
    Friend WithEvents LAB_R2 As Global.System.Windows.Forms.Label
    Friend WithEvents TXT_KyR As Global.System.Windows.Forms.TextBox
    Friend WithEvents Label5 As Global.System.Windows.Forms.Label
    Friend WithEvents LAB_R1 As Global.System.Windows.Forms.Label
    Friend WithEvents TXT_KxR As Global.System.Windows.Forms.TextBox
    Friend WithEvents Label4 As Global.System.Windows.Forms.Label
    Friend WithEvents LAB_L3 As Global.System.Windows.Forms.Label
    Friend WithEvents TXT_Kz As Global.System.Windows.Forms.TextBox
    Friend WithEvents Label3 As Global.System.Windows.Forms.Label
    Friend WithEvents LAB_L2 As Global.System.Windows.Forms.Label
    Friend WithEvents TXT_Ky As Global.System.Windows.Forms.TextBox
    Friend WithEvents Label2 As Global.System.Windows.Forms.Label
    Friend WithEvents LAB_L1 As Global.System.Windows.Forms.Label
    Friend WithEvents TXT_Kx As Global.System.Windows.Forms.TextBox
    Friend WithEvents Label15 As Global.System.Windows.Forms.Label
End Class
End Namespace
