Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_CustomUpress
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.GRB_3 = New System.Windows.Forms.GroupBox()
        Me.RB_PrestALL = New System.Windows.Forms.RadioButton()
        Me.TXT_Pr2 = New System.Windows.Forms.TextBox()
        Me.TXT_Pr1 = New System.Windows.Forms.TextBox()
        Me.RB_PrestThisStage = New System.Windows.Forms.RadioButton()
        Me.RB_PrestFromTo = New System.Windows.Forms.RadioButton()
        Me.DGR = New System.Windows.Forms.DataGrid()
        Me.DGR2 = New System.Windows.Forms.DataGrid()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.GRB_3.SuspendLayout()
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGR2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GRB_3
        '
        Me.GRB_3.Controls.Add(Me.RB_PrestALL)
        Me.GRB_3.Controls.Add(Me.TXT_Pr2)
        Me.GRB_3.Controls.Add(Me.TXT_Pr1)
        Me.GRB_3.Controls.Add(Me.RB_PrestThisStage)
        Me.GRB_3.Controls.Add(Me.RB_PrestFromTo)
        Me.GRB_3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GRB_3.Location = New System.Drawing.Point(0, 289)
        Me.GRB_3.Name = "GRB_3"
        Me.GRB_3.Size = New System.Drawing.Size(422, 58)
        Me.GRB_3.TabIndex = 36
        Me.GRB_3.TabStop = False
        Me.GRB_3.Text = "Apply Pressure Settings  to Stages"
        '
        'RB_PrestALL
        '
        Me.RB_PrestALL.Location = New System.Drawing.Point(8, 14)
        Me.RB_PrestALL.Name = "RB_PrestALL"
        Me.RB_PrestALL.Size = New System.Drawing.Size(80, 16)
        Me.RB_PrestALL.TabIndex = 4
        Me.RB_PrestALL.Text = "All Stages"
        '
        'TXT_Pr2
        '
        Me.TXT_Pr2.Location = New System.Drawing.Point(160, 32)
        Me.TXT_Pr2.Name = "TXT_Pr2"
        Me.TXT_Pr2.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Pr2.TabIndex = 3
        '
        'TXT_Pr1
        '
        Me.TXT_Pr1.Location = New System.Drawing.Point(88, 32)
        Me.TXT_Pr1.Name = "TXT_Pr1"
        Me.TXT_Pr1.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Pr1.TabIndex = 2
        Me.TXT_Pr1.Text = "1"
        '
        'RB_PrestThisStage
        '
        Me.RB_PrestThisStage.Checked = True
        Me.RB_PrestThisStage.Location = New System.Drawing.Point(88, 15)
        Me.RB_PrestThisStage.Name = "RB_PrestThisStage"
        Me.RB_PrestThisStage.Size = New System.Drawing.Size(120, 16)
        Me.RB_PrestThisStage.TabIndex = 0
        Me.RB_PrestThisStage.TabStop = True
        Me.RB_PrestThisStage.Text = "This Stage Only"
        '
        'RB_PrestFromTo
        '
        Me.RB_PrestFromTo.Location = New System.Drawing.Point(8, 32)
        Me.RB_PrestFromTo.Name = "RB_PrestFromTo"
        Me.RB_PrestFromTo.Size = New System.Drawing.Size(168, 16)
        Me.RB_PrestFromTo.TabIndex = 1
        Me.RB_PrestFromTo.Text = "From Stage                      to"
        '
        'DGR
        '
        Me.DGR.DataMember = ""
        Me.DGR.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DGR.Location = New System.Drawing.Point(2, 16)
        Me.DGR.Name = "DGR"
        Me.DGR.Size = New System.Drawing.Size(192, 272)
        Me.DGR.TabIndex = 35
        '
        'DGR2
        '
        Me.DGR2.DataMember = ""
        Me.DGR2.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DGR2.Location = New System.Drawing.Point(212, 16)
        Me.DGR2.Name = "DGR2"
        Me.DGR2.Size = New System.Drawing.Size(205, 272)
        Me.DGR2.TabIndex = 39
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 1)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(154, 13)
        Me.Label1.TabIndex = 40
        Me.Label1.Text = "Left Wall Side Water Pressures"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(227, 2)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(161, 13)
        Me.Label2.TabIndex = 41
        Me.Label2.Text = "Right Wall Side Water Pressures"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Id = "feea8c5c-dd31-4a16-85d1-0dd2ed4d7869"
        Me.Panel1.Location = New System.Drawing.Point(0, 347)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(422, 32)
        Me.Panel1.TabIndex = 44
        Me.Panel1.Text = "Panel1"
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "ee5e87a3-c1d6-4492-9105-52805d1722f8"
        Me.BTNCancel.Location = New System.Drawing.Point(283, 2)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "6cf4476c-de7b-4f7a-9719-ddb2f6a42fdf"
        Me.BTNOk.Location = New System.Drawing.Point(203, 2)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 23)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'FRM_CustomUpress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(422, 379)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DGR2)
        Me.Controls.Add(Me.GRB_3)
        Me.Controls.Add(Me.DGR)
        Me.Controls.Add(Me.Panel1)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_CustomUpress"
        Me.ShowIcon = False
        Me.Text = "User Defined Water Pressures"
        Me.GRB_3.ResumeLayout(False)
        Me.GRB_3.PerformLayout()
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGR2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GRB_3 As System.Windows.Forms.GroupBox
    Friend WithEvents RB_PrestALL As System.Windows.Forms.RadioButton
    Friend WithEvents TXT_Pr2 As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Pr1 As System.Windows.Forms.TextBox
    Friend WithEvents RB_PrestThisStage As System.Windows.Forms.RadioButton
    Friend WithEvents RB_PrestFromTo As System.Windows.Forms.RadioButton
    Friend WithEvents DGR As System.Windows.Forms.DataGrid
    Friend WithEvents DGR2 As System.Windows.Forms.DataGrid
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
End Class
End Namespace
