Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_Omega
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_Omega))
        Me.Panel_Define_Case = New System.Windows.Forms.Panel()
        Me.Lbl_Define_Case = New System.Windows.Forms.Label()
        Me.CBX_Case = New System.Windows.Forms.ComboBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.BTNOk = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PBX_Contin_015 = New System.Windows.Forms.PictureBox()
        Me.PBX_Contin_010 = New System.Windows.Forms.PictureBox()
        Me.PBX_Contin_005 = New System.Windows.Forms.PictureBox()
        Me.PBX_Point_015 = New System.Windows.Forms.PictureBox()
        Me.PBX_Point_010 = New System.Windows.Forms.PictureBox()
        Me.Panel_omega = New System.Windows.Forms.Panel()
        Me.TXT_Omega = New System.Windows.Forms.TextBox()
        Me.LBL_Omega = New System.Windows.Forms.Label()
        Me.Panel_Data = New System.Windows.Forms.Panel()
        Me.LBL_Mz = New System.Windows.Forms.Label()
        Me.LBL_My = New System.Windows.Forms.Label()
        Me.LBL_v = New System.Windows.Forms.Label()
        Me.LBL_D_H = New System.Windows.Forms.Label()
        Me.PBX_Point_005 = New System.Windows.Forms.PictureBox()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Panel_Define_Case.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PBX_Contin_015, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBX_Contin_010, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBX_Contin_005, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBX_Point_015, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBX_Point_010, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_omega.SuspendLayout()
        Me.Panel_Data.SuspendLayout()
        CType(Me.PBX_Point_005, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel_Define_Case
        '
        Me.Panel_Define_Case.Controls.Add(Me.Lbl_Define_Case)
        Me.Panel_Define_Case.Controls.Add(Me.CBX_Case)
        Me.Panel_Define_Case.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_Define_Case.Location = New System.Drawing.Point(0, 0)
        Me.Panel_Define_Case.Name = "Panel_Define_Case"
        Me.Panel_Define_Case.Size = New System.Drawing.Size(995, 38)
        Me.Panel_Define_Case.TabIndex = 1
        '
        'Lbl_Define_Case
        '
        Me.Lbl_Define_Case.AutoSize = True
        Me.Lbl_Define_Case.Location = New System.Drawing.Point(12, 14)
        Me.Lbl_Define_Case.Name = "Lbl_Define_Case"
        Me.Lbl_Define_Case.Size = New System.Drawing.Size(137, 13)
        Me.Lbl_Define_Case.TabIndex = 1
        Me.Lbl_Define_Case.Text = "Define Reinforcement Case"
        '
        'CBX_Case
        '
        Me.CBX_Case.FormattingEnabled = True
        Me.CBX_Case.Location = New System.Drawing.Point(170, 11)
        Me.CBX_Case.Name = "CBX_Case"
        Me.CBX_Case.Size = New System.Drawing.Size(607, 21)
        Me.CBX_Case.TabIndex = 0
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Panel3.Controls.Add(Me.BTNOk)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 696)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(995, 34)
        Me.Panel3.TabIndex = 86
        '
        'BTNOk
        '
        Me.BTNOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Location = New System.Drawing.Point(924, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(71, 34)
        Me.BTNOk.TabIndex = 0
        Me.BTNOk.Text = "OK"
        Me.BTNOk.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PBX_Contin_015)
        Me.GroupBox1.Controls.Add(Me.PBX_Contin_010)
        Me.GroupBox1.Controls.Add(Me.PBX_Contin_005)
        Me.GroupBox1.Controls.Add(Me.PBX_Point_015)
        Me.GroupBox1.Controls.Add(Me.PBX_Point_010)
        Me.GroupBox1.Controls.Add(Me.Panel_omega)
        Me.GroupBox1.Controls.Add(Me.Panel_Data)
        Me.GroupBox1.Controls.Add(Me.PBX_Point_005)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 38)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(995, 658)
        Me.GroupBox1.TabIndex = 87
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select the reinforcement case and define omega"
        '
        'PBX_Contin_015
        '
        Me.PBX_Contin_015.Image = CType(resources.GetObject("PBX_Contin_015.Image"), System.Drawing.Image)
        Me.PBX_Contin_015.Location = New System.Drawing.Point(3, 54)
        Me.PBX_Contin_015.Name = "PBX_Contin_015"
        Me.PBX_Contin_015.Size = New System.Drawing.Size(759, 598)
        Me.PBX_Contin_015.TabIndex = 93
        Me.PBX_Contin_015.TabStop = False
        '
        'PBX_Contin_010
        '
        Me.PBX_Contin_010.Location = New System.Drawing.Point(3, 54)
        Me.PBX_Contin_010.Name = "PBX_Contin_010"
        Me.PBX_Contin_010.Size = New System.Drawing.Size(759, 598)
        Me.PBX_Contin_010.TabIndex = 92
        Me.PBX_Contin_010.TabStop = False
        '
        'PBX_Contin_005
        '
        Me.PBX_Contin_005.Location = New System.Drawing.Point(4, 54)
        Me.PBX_Contin_005.Name = "PBX_Contin_005"
        Me.PBX_Contin_005.Size = New System.Drawing.Size(759, 598)
        Me.PBX_Contin_005.TabIndex = 91
        Me.PBX_Contin_005.TabStop = False
        '
        'PBX_Point_015
        '
        Me.PBX_Point_015.Location = New System.Drawing.Point(4, 54)
        Me.PBX_Point_015.Name = "PBX_Point_015"
        Me.PBX_Point_015.Size = New System.Drawing.Size(759, 598)
        Me.PBX_Point_015.TabIndex = 90
        Me.PBX_Point_015.TabStop = False
        '
        'PBX_Point_010
        '
        Me.PBX_Point_010.Location = New System.Drawing.Point(4, 54)
        Me.PBX_Point_010.Name = "PBX_Point_010"
        Me.PBX_Point_010.Size = New System.Drawing.Size(759, 598)
        Me.PBX_Point_010.TabIndex = 89
        Me.PBX_Point_010.TabStop = False
        '
        'Panel_omega
        '
        Me.Panel_omega.Controls.Add(Me.TXT_Omega)
        Me.Panel_omega.Controls.Add(Me.LBL_Omega)
        Me.Panel_omega.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_omega.Location = New System.Drawing.Point(762, 118)
        Me.Panel_omega.Name = "Panel_omega"
        Me.Panel_omega.Size = New System.Drawing.Size(230, 56)
        Me.Panel_omega.TabIndex = 88
        '
        'TXT_Omega
        '
        Me.TXT_Omega.Location = New System.Drawing.Point(89, 18)
        Me.TXT_Omega.Name = "TXT_Omega"
        Me.TXT_Omega.Size = New System.Drawing.Size(60, 20)
        Me.TXT_Omega.TabIndex = 5
        '
        'LBL_Omega
        '
        Me.LBL_Omega.AutoSize = True
        Me.LBL_Omega.Location = New System.Drawing.Point(38, 21)
        Me.LBL_Omega.Name = "LBL_Omega"
        Me.LBL_Omega.Size = New System.Drawing.Size(53, 13)
        Me.LBL_Omega.TabIndex = 4
        Me.LBL_Omega.Text = "Omega = "
        '
        'Panel_Data
        '
        Me.Panel_Data.Controls.Add(Me.LBL_Mz)
        Me.Panel_Data.Controls.Add(Me.LBL_My)
        Me.Panel_Data.Controls.Add(Me.LBL_v)
        Me.Panel_Data.Controls.Add(Me.LBL_D_H)
        Me.Panel_Data.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_Data.Location = New System.Drawing.Point(762, 16)
        Me.Panel_Data.Name = "Panel_Data"
        Me.Panel_Data.Size = New System.Drawing.Size(230, 102)
        Me.Panel_Data.TabIndex = 87
        '
        'LBL_Mz
        '
        Me.LBL_Mz.AutoSize = True
        Me.LBL_Mz.Location = New System.Drawing.Point(100, 68)
        Me.LBL_Mz.Name = "LBL_Mz"
        Me.LBL_Mz.Size = New System.Drawing.Size(20, 13)
        Me.LBL_Mz.TabIndex = 3
        Me.LBL_Mz.Text = "mz"
        '
        'LBL_My
        '
        Me.LBL_My.AutoSize = True
        Me.LBL_My.Location = New System.Drawing.Point(100, 51)
        Me.LBL_My.Name = "LBL_My"
        Me.LBL_My.Size = New System.Drawing.Size(20, 13)
        Me.LBL_My.TabIndex = 2
        Me.LBL_My.Text = "my"
        '
        'LBL_v
        '
        Me.LBL_v.AutoSize = True
        Me.LBL_v.Location = New System.Drawing.Point(106, 34)
        Me.LBL_v.Name = "LBL_v"
        Me.LBL_v.Size = New System.Drawing.Size(13, 13)
        Me.LBL_v.TabIndex = 1
        Me.LBL_v.Text = "v"
        '
        'LBL_D_H
        '
        Me.LBL_D_H.AutoSize = True
        Me.LBL_D_H.Location = New System.Drawing.Point(64, 19)
        Me.LBL_D_H.Name = "LBL_D_H"
        Me.LBL_D_H.Size = New System.Drawing.Size(55, 13)
        Me.LBL_D_H.TabIndex = 0
        Me.LBL_D_H.Text = "h'/h = d/h"
        '
        'PBX_Point_005
        '
        Me.PBX_Point_005.Dock = System.Windows.Forms.DockStyle.Left
        Me.PBX_Point_005.Location = New System.Drawing.Point(3, 16)
        Me.PBX_Point_005.Name = "PBX_Point_005"
        Me.PBX_Point_005.Size = New System.Drawing.Size(759, 639)
        Me.PBX_Point_005.TabIndex = 86
        Me.PBX_Point_005.TabStop = False
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'FRM_Omega
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(995, 730)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel_Define_Case)
        Me.Name = "FRM_Omega"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Define Omega"
        Me.Panel_Define_Case.ResumeLayout(False)
        Me.Panel_Define_Case.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.PBX_Contin_015, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBX_Contin_010, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBX_Contin_005, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBX_Point_015, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBX_Point_010, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_omega.ResumeLayout(False)
        Me.Panel_omega.PerformLayout()
        Me.Panel_Data.ResumeLayout(False)
        Me.Panel_Data.PerformLayout()
        CType(Me.PBX_Point_005, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel_Define_Case As System.Windows.Forms.Panel
    Friend WithEvents Lbl_Define_Case As System.Windows.Forms.Label
    Friend WithEvents CBX_Case As System.Windows.Forms.ComboBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents BTNOk As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PBX_Contin_015 As System.Windows.Forms.PictureBox
    Friend WithEvents PBX_Contin_010 As System.Windows.Forms.PictureBox
    Friend WithEvents PBX_Contin_005 As System.Windows.Forms.PictureBox
    Friend WithEvents PBX_Point_015 As System.Windows.Forms.PictureBox
    Friend WithEvents PBX_Point_010 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel_omega As System.Windows.Forms.Panel
    Friend WithEvents TXT_Omega As System.Windows.Forms.TextBox
    Friend WithEvents LBL_Omega As System.Windows.Forms.Label
    Friend WithEvents Panel_Data As System.Windows.Forms.Panel
    Friend WithEvents LBL_Mz As System.Windows.Forms.Label
    Friend WithEvents LBL_My As System.Windows.Forms.Label
    Friend WithEvents LBL_v As System.Windows.Forms.Label
    Friend WithEvents LBL_D_H As System.Windows.Forms.Label
    Friend WithEvents PBX_Point_005 As System.Windows.Forms.PictureBox
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
End Class
End Namespace
