Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_3D_FRAME_ANALYSIS_SETTINGS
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_3D_FRAME_ANALYSIS_SETTINGS))
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.CHK_Unbalanced = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LAB_D1 = New System.Windows.Forms.Label()
        Me.CBX_StrutWeld = New System.Windows.Forms.ComboBox()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CBX_BASE_PLATE_WELD = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CBX_STUB_WELD = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.BTNOk)
        Me.Panel4.Controls.Add(Me.Panel5)
        Me.Panel4.Controls.Add(Me.BTNCancel)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel4.Location = New System.Drawing.Point(0, 232)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(515, 28)
        Me.Panel4.TabIndex = 7
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "4aa60d0f-47ed-4961-8bf7-b0f5a276a29a"
        Me.BTNOk.Location = New System.Drawing.Point(379, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(50, 28)
        Me.BTNOk.TabIndex = 21
        Me.BTNOk.Text = "OK"
        '
        'Panel5
        '
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel5.Location = New System.Drawing.Point(429, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(36, 28)
        Me.Panel5.TabIndex = 23
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "643d4966-592c-486b-9da6-5060bb41fbab"
        Me.BTNCancel.Location = New System.Drawing.Point(465, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(50, 28)
        Me.BTNCancel.TabIndex = 22
        Me.BTNCancel.Text = "Cancel"
        '
        'CHK_Unbalanced
        '
        Me.CHK_Unbalanced.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_Unbalanced.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_Unbalanced.Location = New System.Drawing.Point(0, 0)
        Me.CHK_Unbalanced.Name = "CHK_Unbalanced"
        Me.CHK_Unbalanced.Size = New System.Drawing.Size(515, 36)
        Me.CHK_Unbalanced.TabIndex = 8
        Me.CHK_Unbalanced.Text = "Adjust wale segment forces for unbalanced-load transfer paths"
        Me.CHK_Unbalanced.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 36)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(515, 66)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.CBX_STUB_WELD)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.CBX_BASE_PLATE_WELD)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.LAB_D1)
        Me.GroupBox1.Controls.Add(Me.CBX_StrutWeld)
        Me.GroupBox1.Controls.Add(Me.Label84)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 102)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(515, 124)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Minimum weld sizes for optimization"
        '
        'LAB_D1
        '
        Me.LAB_D1.AutoSize = True
        Me.LAB_D1.Location = New System.Drawing.Point(368, 22)
        Me.LAB_D1.Name = "LAB_D1"
        Me.LAB_D1.Size = New System.Drawing.Size(38, 13)
        Me.LAB_D1.TabIndex = 77
        Me.LAB_D1.Text = "inches"
        '
        'CBX_StrutWeld
        '
        Me.CBX_StrutWeld.Items.AddRange(New Object() {"0.1875", "0.3125", "0.3750", "0.4375", "0.5000", "0.5625", "0.6250", "0.6875", "0.7500"})
        Me.CBX_StrutWeld.Location = New System.Drawing.Point(285, 19)
        Me.CBX_StrutWeld.Name = "CBX_StrutWeld"
        Me.CBX_StrutWeld.Size = New System.Drawing.Size(80, 21)
        Me.CBX_StrutWeld.TabIndex = 76
        '
        'Label84
        '
        Me.Label84.Location = New System.Drawing.Point(108, 21)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(177, 17)
        Me.Label84.TabIndex = 75
        Me.Label84.Text = "Minimum Strut Weld Size"
        Me.Label84.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(368, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 80
        Me.Label2.Text = "inches"
        '
        'CBX_BASE_PLATE_WELD
        '
        Me.CBX_BASE_PLATE_WELD.Items.AddRange(New Object() {"0.1875", "0.3125", "0.3750", "0.4375", "0.5000", "0.5625", "0.6250", "0.6875", "0.7500"})
        Me.CBX_BASE_PLATE_WELD.Location = New System.Drawing.Point(285, 46)
        Me.CBX_BASE_PLATE_WELD.Name = "CBX_BASE_PLATE_WELD"
        Me.CBX_BASE_PLATE_WELD.Size = New System.Drawing.Size(80, 21)
        Me.CBX_BASE_PLATE_WELD.TabIndex = 79
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(101, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(184, 17)
        Me.Label3.TabIndex = 78
        Me.Label3.Text = "Minimum Base Plate Weld Size"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(368, 76)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(38, 13)
        Me.Label4.TabIndex = 83
        Me.Label4.Text = "inches"
        '
        'CBX_STUB_WELD
        '
        Me.CBX_STUB_WELD.Items.AddRange(New Object() {"0.1875", "0.3125", "0.3750", "0.4375", "0.5000", "0.5625", "0.6250", "0.6875", "0.7500"})
        Me.CBX_STUB_WELD.Location = New System.Drawing.Point(285, 73)
        Me.CBX_STUB_WELD.Name = "CBX_STUB_WELD"
        Me.CBX_STUB_WELD.Size = New System.Drawing.Size(80, 21)
        Me.CBX_STUB_WELD.TabIndex = 82
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(74, 75)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(211, 17)
        Me.Label5.TabIndex = 81
        Me.Label5.Text = "Minimum Stub to Strut Weld Size"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FRM_3D_FRAME_ANALYSIS_SETTINGS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(515, 260)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CHK_Unbalanced)
        Me.Controls.Add(Me.Panel4)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_3D_FRAME_ANALYSIS_SETTINGS"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "3D FRAME ANALYSIS SETTINGS"
        Me.Panel4.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents CHK_Unbalanced As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents CBX_BASE_PLATE_WELD As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LAB_D1 As System.Windows.Forms.Label
    Public WithEvents CBX_StrutWeld As System.Windows.Forms.ComboBox
    Friend WithEvents Label84 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents CBX_STUB_WELD As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
End Namespace
