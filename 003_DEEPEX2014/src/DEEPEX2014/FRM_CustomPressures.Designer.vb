Namespace DEEPEX2014
Partial Class FRM_CustomPressures
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents RB_PrestALL As System.Windows.Forms.RadioButton
    Friend WithEvents TXT_Pr2 As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Pr1 As System.Windows.Forms.TextBox
    Friend WithEvents RB_PrestThisStage As System.Windows.Forms.RadioButton
    Friend WithEvents RB_PrestFromTo As System.Windows.Forms.RadioButton
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents DGR As System.Windows.Forms.DataGrid
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_CustomPressures))
        Me.DGR = New System.Windows.Forms.DataGrid()
        Me.RB_PrestALL = New System.Windows.Forms.RadioButton()
        Me.TXT_Pr2 = New System.Windows.Forms.TextBox()
        Me.TXT_Pr1 = New System.Windows.Forms.TextBox()
        Me.RB_PrestThisStage = New System.Windows.Forms.RadioButton()
        Me.RB_PrestFromTo = New System.Windows.Forms.RadioButton()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'DGR
        '
        Me.DGR.DataMember = ""
        Me.DGR.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DGR.Location = New System.Drawing.Point(5, 19)
        Me.DGR.Name = "DGR"
        Me.DGR.Size = New System.Drawing.Size(282, 238)
        Me.DGR.TabIndex = 0
        '
        'RB_PrestALL
        '
        Me.RB_PrestALL.Location = New System.Drawing.Point(6, 19)
        Me.RB_PrestALL.Name = "RB_PrestALL"
        Me.RB_PrestALL.Size = New System.Drawing.Size(80, 16)
        Me.RB_PrestALL.TabIndex = 4
        Me.RB_PrestALL.Text = "All Stages"
        '
        'TXT_Pr2
        '
        Me.TXT_Pr2.Location = New System.Drawing.Point(158, 35)
        Me.TXT_Pr2.Name = "TXT_Pr2"
        Me.TXT_Pr2.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Pr2.TabIndex = 3
        '
        'TXT_Pr1
        '
        Me.TXT_Pr1.Location = New System.Drawing.Point(86, 35)
        Me.TXT_Pr1.Name = "TXT_Pr1"
        Me.TXT_Pr1.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Pr1.TabIndex = 2
        Me.TXT_Pr1.Text = "1"
        '
        'RB_PrestThisStage
        '
        Me.RB_PrestThisStage.Checked = True
        Me.RB_PrestThisStage.Location = New System.Drawing.Point(86, 19)
        Me.RB_PrestThisStage.Name = "RB_PrestThisStage"
        Me.RB_PrestThisStage.Size = New System.Drawing.Size(120, 16)
        Me.RB_PrestThisStage.TabIndex = 0
        Me.RB_PrestThisStage.TabStop = True
        Me.RB_PrestThisStage.Text = "This Stage Only"
        '
        'RB_PrestFromTo
        '
        Me.RB_PrestFromTo.Location = New System.Drawing.Point(6, 35)
        Me.RB_PrestFromTo.Name = "RB_PrestFromTo"
        Me.RB_PrestFromTo.Size = New System.Drawing.Size(168, 16)
        Me.RB_PrestFromTo.TabIndex = 1
        Me.RB_PrestFromTo.Text = "From Stage                      to"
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
        Me.Panel1.Location = New System.Drawing.Point(0, 401)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(302, 32)
        Me.Panel1.TabIndex = 44
        Me.Panel1.Text = "Panel1"
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "af6a11c6-f968-4fa7-bef6-ef38e1312b00"
        Me.BTNCancel.Location = New System.Drawing.Point(173, 6)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "d8682122-324d-4faa-85e0-21be507f2374"
        Me.BTNOk.Location = New System.Drawing.Point(93, 6)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 23)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.DGR)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 1)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(299, 322)
        Me.GroupBox1.TabIndex = 45
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "User defined driving earth pressures"
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label2.Location = New System.Drawing.Point(3, 262)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(293, 57)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "These are user defined lateral earth pressures applied on the selected wall. To us" & _
    "e these pressures you must Select the User Defined Pressure Options in the main " & _
    "program. "
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TXT_Pr1)
        Me.GroupBox2.Controls.Add(Me.RB_PrestALL)
        Me.GroupBox2.Controls.Add(Me.RB_PrestThisStage)
        Me.GroupBox2.Controls.Add(Me.TXT_Pr2)
        Me.GroupBox2.Controls.Add(Me.RB_PrestFromTo)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox2.Location = New System.Drawing.Point(0, 329)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(302, 72)
        Me.GroupBox2.TabIndex = 46
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Apply user pressure changes to stages"
        '
        'FRM_CustomPressures
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(302, 433)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_CustomPressures"
        Me.ShowInTaskbar = False
        Me.Text = "User Defined Soil Pressures"
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
