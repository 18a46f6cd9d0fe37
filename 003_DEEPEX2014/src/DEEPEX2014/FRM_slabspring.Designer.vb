Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_slabspring
  Inherits System.Windows.Forms.Form

  'Form reemplaza a Dispose para limpiar la lista de componentes.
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

  'Requerido por el Diseñador de Windows Forms
  Private components As System.ComponentModel.IContainer

  'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
  'Se puede modificar usando el Diseñador de Windows Forms.  
  'No lo modifique con el editor de código.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.GRB_F2 = New System.Windows.Forms.GroupBox()
    Me.GroupBox4 = New System.Windows.Forms.GroupBox()
    Me.LAB_Kz = New System.Windows.Forms.Label()
    Me.TXT_kz = New System.Windows.Forms.TextBox()
    Me.Label7 = New System.Windows.Forms.Label()
    Me.LAB_Ky = New System.Windows.Forms.Label()
    Me.TXT_ky = New System.Windows.Forms.TextBox()
    Me.Label5 = New System.Windows.Forms.Label()
    Me.LAB_Kx = New System.Windows.Forms.Label()
    Me.TXT_kx = New System.Windows.Forms.TextBox()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.GroupBox2 = New System.Windows.Forms.GroupBox()
    Me.LBL_L2 = New System.Windows.Forms.Label()
    Me.TXT_X1 = New System.Windows.Forms.TextBox()
    Me.LBL_L1 = New System.Windows.Forms.Label()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.TXT_Y1 = New System.Windows.Forms.TextBox()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.GroupBox3 = New System.Windows.Forms.GroupBox()
    Me.TXT_Name = New System.Windows.Forms.TextBox()
    Me.GroupBox5 = New System.Windows.Forms.GroupBox()
    Me.Button2 = New System.Windows.Forms.Button()
    Me.Button1 = New System.Windows.Forms.Button()
    Me.GRB_F2.SuspendLayout()
    Me.GroupBox4.SuspendLayout()
    Me.GroupBox2.SuspendLayout()
    Me.GroupBox3.SuspendLayout()
    Me.GroupBox5.SuspendLayout()
    Me.SuspendLayout()
    '
    'GRB_F2
    '
    Me.GRB_F2.Controls.Add(Me.GroupBox4)
    Me.GRB_F2.Controls.Add(Me.GroupBox2)
    Me.GRB_F2.Controls.Add(Me.GroupBox3)
    Me.GRB_F2.Controls.Add(Me.GroupBox5)
    Me.GRB_F2.Dock = System.Windows.Forms.DockStyle.Fill
    Me.GRB_F2.Location = New System.Drawing.Point(0, 0)
    Me.GRB_F2.Name = "GRB_F2"
    Me.GRB_F2.Size = New System.Drawing.Size(401, 349)
    Me.GRB_F2.TabIndex = 54
    Me.GRB_F2.TabStop = False
    Me.GRB_F2.Text = "Load for every stage"
    '
    'GroupBox4
    '
    Me.GroupBox4.Controls.Add(Me.LAB_Kz)
    Me.GroupBox4.Controls.Add(Me.TXT_kz)
    Me.GroupBox4.Controls.Add(Me.Label7)
    Me.GroupBox4.Controls.Add(Me.LAB_Ky)
    Me.GroupBox4.Controls.Add(Me.TXT_ky)
    Me.GroupBox4.Controls.Add(Me.Label5)
    Me.GroupBox4.Controls.Add(Me.LAB_Kx)
    Me.GroupBox4.Controls.Add(Me.TXT_kx)
    Me.GroupBox4.Controls.Add(Me.Label4)
    Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Fill
    Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
    Me.GroupBox4.Location = New System.Drawing.Point(3, 159)
    Me.GroupBox4.Name = "GroupBox4"
    Me.GroupBox4.Size = New System.Drawing.Size(395, 134)
    Me.GroupBox4.TabIndex = 57
    Me.GroupBox4.TabStop = False
    Me.GroupBox4.Text = "3. Spring Properties"
    '
    'LAB_Kz
    '
    Me.LAB_Kz.Location = New System.Drawing.Point(190, 76)
    Me.LAB_Kz.Name = "LAB_Kz"
    Me.LAB_Kz.Size = New System.Drawing.Size(32, 20)
    Me.LAB_Kz.TabIndex = 57
    Me.LAB_Kz.Text = "kip/ft"
    Me.LAB_Kz.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'TXT_kz
    '
    Me.TXT_kz.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.TXT_kz.Location = New System.Drawing.Point(112, 76)
    Me.TXT_kz.Name = "TXT_kz"
    Me.TXT_kz.Size = New System.Drawing.Size(72, 20)
    Me.TXT_kz.TabIndex = 55
    '
    'Label7
    '
    Me.Label7.Location = New System.Drawing.Point(10, 76)
    Me.Label7.Name = "Label7"
    Me.Label7.Size = New System.Drawing.Size(96, 19)
    Me.Label7.TabIndex = 56
    Me.Label7.Text = "Spring Stiffness Kz"
    Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'LAB_Ky
    '
    Me.LAB_Ky.Location = New System.Drawing.Point(190, 51)
    Me.LAB_Ky.Name = "LAB_Ky"
    Me.LAB_Ky.Size = New System.Drawing.Size(32, 20)
    Me.LAB_Ky.TabIndex = 54
    Me.LAB_Ky.Text = "kip/ft"
    Me.LAB_Ky.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'TXT_ky
    '
    Me.TXT_ky.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.TXT_ky.Location = New System.Drawing.Point(112, 51)
    Me.TXT_ky.Name = "TXT_ky"
    Me.TXT_ky.Size = New System.Drawing.Size(72, 20)
    Me.TXT_ky.TabIndex = 52
    '
    'Label5
    '
    Me.Label5.Location = New System.Drawing.Point(10, 51)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(96, 19)
    Me.Label5.TabIndex = 53
    Me.Label5.Text = "Spring Stiffness Ky"
    Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'LAB_Kx
    '
    Me.LAB_Kx.Location = New System.Drawing.Point(190, 27)
    Me.LAB_Kx.Name = "LAB_Kx"
    Me.LAB_Kx.Size = New System.Drawing.Size(32, 20)
    Me.LAB_Kx.TabIndex = 51
    Me.LAB_Kx.Text = "kip/ft"
    Me.LAB_Kx.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'TXT_kx
    '
    Me.TXT_kx.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.TXT_kx.Location = New System.Drawing.Point(112, 27)
    Me.TXT_kx.Name = "TXT_kx"
    Me.TXT_kx.Size = New System.Drawing.Size(72, 20)
    Me.TXT_kx.TabIndex = 49
    '
    'Label4
    '
    Me.Label4.Location = New System.Drawing.Point(10, 27)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(96, 19)
    Me.Label4.TabIndex = 50
    Me.Label4.Text = "Spring Stiffness Kx"
    Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'GroupBox2
    '
    Me.GroupBox2.Controls.Add(Me.LBL_L2)
    Me.GroupBox2.Controls.Add(Me.TXT_X1)
    Me.GroupBox2.Controls.Add(Me.LBL_L1)
    Me.GroupBox2.Controls.Add(Me.Label1)
    Me.GroupBox2.Controls.Add(Me.TXT_Y1)
    Me.GroupBox2.Controls.Add(Me.Label2)
    Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
    Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
    Me.GroupBox2.Location = New System.Drawing.Point(3, 70)
    Me.GroupBox2.Name = "GroupBox2"
    Me.GroupBox2.Size = New System.Drawing.Size(395, 89)
    Me.GroupBox2.TabIndex = 56
    Me.GroupBox2.TabStop = False
    Me.GroupBox2.Text = "2. spring location"
    '
    'LBL_L2
    '
    Me.LBL_L2.Location = New System.Drawing.Point(122, 46)
    Me.LBL_L2.Name = "LBL_L2"
    Me.LBL_L2.Size = New System.Drawing.Size(32, 20)
    Me.LBL_L2.TabIndex = 59
    Me.LBL_L2.Text = "ft"
    Me.LBL_L2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'TXT_X1
    '
    Me.TXT_X1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.TXT_X1.Location = New System.Drawing.Point(44, 19)
    Me.TXT_X1.Name = "TXT_X1"
    Me.TXT_X1.Size = New System.Drawing.Size(72, 20)
    Me.TXT_X1.TabIndex = 4
    '
    'LBL_L1
    '
    Me.LBL_L1.Location = New System.Drawing.Point(122, 19)
    Me.LBL_L1.Name = "LBL_L1"
    Me.LBL_L1.Size = New System.Drawing.Size(32, 20)
    Me.LBL_L1.TabIndex = 58
    Me.LBL_L1.Text = "ft"
    Me.LBL_L1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Label1
    '
    Me.Label1.Location = New System.Drawing.Point(20, 16)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(24, 16)
    Me.Label1.TabIndex = 5
    Me.Label1.Text = "X1"
    Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'TXT_Y1
    '
    Me.TXT_Y1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.TXT_Y1.Location = New System.Drawing.Point(44, 47)
    Me.TXT_Y1.Name = "TXT_Y1"
    Me.TXT_Y1.Size = New System.Drawing.Size(72, 20)
    Me.TXT_Y1.TabIndex = 6
    '
    'Label2
    '
    Me.Label2.Location = New System.Drawing.Point(20, 47)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(24, 16)
    Me.Label2.TabIndex = 7
    Me.Label2.Text = "Y1"
    Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'GroupBox3
    '
    Me.GroupBox3.Controls.Add(Me.TXT_Name)
    Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
    Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
    Me.GroupBox3.Location = New System.Drawing.Point(3, 16)
    Me.GroupBox3.Name = "GroupBox3"
    Me.GroupBox3.Size = New System.Drawing.Size(395, 54)
    Me.GroupBox3.TabIndex = 55
    Me.GroupBox3.TabStop = False
    Me.GroupBox3.Text = "1. Name"
    '
    'TXT_Name
    '
    Me.TXT_Name.Location = New System.Drawing.Point(6, 19)
    Me.TXT_Name.Name = "TXT_Name"
    Me.TXT_Name.Size = New System.Drawing.Size(361, 20)
    Me.TXT_Name.TabIndex = 0
    '
    'GroupBox5
    '
    Me.GroupBox5.Controls.Add(Me.Button2)
    Me.GroupBox5.Controls.Add(Me.Button1)
    Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.GroupBox5.Location = New System.Drawing.Point(3, 293)
    Me.GroupBox5.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
    Me.GroupBox5.Name = "GroupBox5"
    Me.GroupBox5.Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
    Me.GroupBox5.Size = New System.Drawing.Size(395, 53)
    Me.GroupBox5.TabIndex = 58
    Me.GroupBox5.TabStop = False
    '
    'Button2
    '
    Me.Button2.Location = New System.Drawing.Point(274, 19)
    Me.Button2.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
    Me.Button2.Name = "Button2"
    Me.Button2.Size = New System.Drawing.Size(56, 29)
    Me.Button2.TabIndex = 1
    Me.Button2.Text = "cancel"
    Me.Button2.UseVisualStyleBackColor = True
    '
    'Button1
    '
    Me.Button1.Location = New System.Drawing.Point(334, 19)
    Me.Button1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
    Me.Button1.Name = "Button1"
    Me.Button1.Size = New System.Drawing.Size(56, 29)
    Me.Button1.TabIndex = 0
    Me.Button1.Text = "ok"
    Me.Button1.UseVisualStyleBackColor = True
    '
    'FRM_slabspring
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
    Me.ClientSize = New System.Drawing.Size(401, 349)
    Me.Controls.Add(Me.GRB_F2)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "FRM_slabspring"
    Me.ShowIcon = False
    Me.Text = "Edit Pilecap Spring"
    Me.GRB_F2.ResumeLayout(False)
    Me.GroupBox4.ResumeLayout(False)
    Me.GroupBox4.PerformLayout()
    Me.GroupBox2.ResumeLayout(False)
    Me.GroupBox2.PerformLayout()
    Me.GroupBox3.ResumeLayout(False)
    Me.GroupBox3.PerformLayout()
    Me.GroupBox5.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents GRB_F2 As System.Windows.Forms.GroupBox
  Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
  Friend WithEvents TXT_X1 As System.Windows.Forms.TextBox
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents TXT_Y1 As System.Windows.Forms.TextBox
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
  Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
  Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
  Friend WithEvents TXT_kx As System.Windows.Forms.TextBox
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents LAB_Kx As System.Windows.Forms.Label
  Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
  Friend WithEvents Button2 As System.Windows.Forms.Button
  Friend WithEvents Button1 As System.Windows.Forms.Button
  Friend WithEvents LAB_Kz As System.Windows.Forms.Label
  Friend WithEvents TXT_kz As System.Windows.Forms.TextBox
  Friend WithEvents Label7 As System.Windows.Forms.Label
  Friend WithEvents LAB_Ky As System.Windows.Forms.Label
  Friend WithEvents TXT_ky As System.Windows.Forms.TextBox
  Friend WithEvents Label5 As System.Windows.Forms.Label
  Friend WithEvents LBL_L2 As System.Windows.Forms.Label
  Friend WithEvents LBL_L1 As System.Windows.Forms.Label
End Class
End Namespace
