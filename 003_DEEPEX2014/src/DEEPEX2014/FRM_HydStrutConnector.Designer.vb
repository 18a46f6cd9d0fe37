Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_HydStrutConnector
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
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_ID = New System.Windows.Forms.TextBox()
        Me.CBX_Type = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.PAN_B1 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_Bstart = New System.Windows.Forms.TextBox()
        Me.LAB_DX4 = New System.Windows.Forms.Label()
        Me.LAB_DX1 = New System.Windows.Forms.Label()
        Me.D_D = New System.Windows.Forms.Label()
        Me.TXT_t = New System.Windows.Forms.TextBox()
        Me.TXT_Dstart = New System.Windows.Forms.TextBox()
        Me.LAB_DX2 = New System.Windows.Forms.Label()
        Me.TXT_tfLab = New System.Windows.Forms.Label()
        Me.GRB3 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_Npl_End = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_NplStart = New System.Windows.Forms.TextBox()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.PAN_B1.SuspendLayout()
        Me.GRB3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 232)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(345, 29)
        Me.Panel1.TabIndex = 53
        Me.Panel1.Text = "Panel1"
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "31854d38-073f-43bd-88b6-0f97fc0d7600"
        Me.BTNCancel.Location = New System.Drawing.Point(264, 6)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "17167111-4b4d-49df-8761-925327ed8121"
        Me.BTNOk.Location = New System.Drawing.Point(173, 6)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 23)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.TXT_ID)
        Me.GroupBox1.Controls.Add(Me.CBX_Type)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(345, 77)
        Me.GroupBox1.TabIndex = 54
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "1. Shape type"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(11, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(127, 14)
        Me.Label4.TabIndex = 42
        Me.Label4.Text = "Item ID (or name)"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_ID
        '
        Me.TXT_ID.Location = New System.Drawing.Point(141, 24)
        Me.TXT_ID.Name = "TXT_ID"
        Me.TXT_ID.Size = New System.Drawing.Size(198, 20)
        Me.TXT_ID.TabIndex = 41
        '
        'CBX_Type
        '
        Me.CBX_Type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Type.FormattingEnabled = True
        Me.CBX_Type.Items.AddRange(New Object() {"Pin type/Swivel", "Base plate for mechanical"})
        Me.CBX_Type.Location = New System.Drawing.Point(12, 50)
        Me.CBX_Type.Name = "CBX_Type"
        Me.CBX_Type.Size = New System.Drawing.Size(327, 21)
        Me.CBX_Type.TabIndex = 1
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Panel2)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(0, 77)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(345, 100)
        Me.GroupBox2.TabIndex = 55
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "2. Dimensions (basic element)"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.PAN_B1)
        Me.Panel2.Controls.Add(Me.LAB_DX1)
        Me.Panel2.Controls.Add(Me.D_D)
        Me.Panel2.Controls.Add(Me.TXT_t)
        Me.Panel2.Controls.Add(Me.TXT_Dstart)
        Me.Panel2.Controls.Add(Me.LAB_DX2)
        Me.Panel2.Controls.Add(Me.TXT_tfLab)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(3, 16)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(339, 81)
        Me.Panel2.TabIndex = 1
        '
        'PAN_B1
        '
        Me.PAN_B1.Controls.Add(Me.Label2)
        Me.PAN_B1.Controls.Add(Me.TXT_Bstart)
        Me.PAN_B1.Controls.Add(Me.LAB_DX4)
        Me.PAN_B1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_B1.Location = New System.Drawing.Point(0, 48)
        Me.PAN_B1.Name = "PAN_B1"
        Me.PAN_B1.Size = New System.Drawing.Size(339, 33)
        Me.PAN_B1.TabIndex = 8
        Me.PAN_B1.Visible = False
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(53, 5)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(85, 16)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "B"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Bstart
        '
        Me.TXT_Bstart.Location = New System.Drawing.Point(138, 3)
        Me.TXT_Bstart.Name = "TXT_Bstart"
        Me.TXT_Bstart.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Bstart.TabIndex = 9
        '
        'LAB_DX4
        '
        Me.LAB_DX4.Location = New System.Drawing.Point(186, 6)
        Me.LAB_DX4.Name = "LAB_DX4"
        Me.LAB_DX4.Size = New System.Drawing.Size(40, 16)
        Me.LAB_DX4.TabIndex = 10
        Me.LAB_DX4.Text = "in"
        '
        'LAB_DX1
        '
        Me.LAB_DX1.Location = New System.Drawing.Point(187, 7)
        Me.LAB_DX1.Name = "LAB_DX1"
        Me.LAB_DX1.Size = New System.Drawing.Size(49, 17)
        Me.LAB_DX1.TabIndex = 35
        Me.LAB_DX1.Text = "in"
        '
        'D_D
        '
        Me.D_D.Location = New System.Drawing.Point(-3, 29)
        Me.D_D.Name = "D_D"
        Me.D_D.Size = New System.Drawing.Size(141, 16)
        Me.D_D.TabIndex = 5
        Me.D_D.Text = "D"
        Me.D_D.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_t
        '
        Me.TXT_t.Location = New System.Drawing.Point(138, 5)
        Me.TXT_t.Name = "TXT_t"
        Me.TXT_t.Size = New System.Drawing.Size(48, 20)
        Me.TXT_t.TabIndex = 34
        '
        'TXT_Dstart
        '
        Me.TXT_Dstart.Location = New System.Drawing.Point(138, 27)
        Me.TXT_Dstart.Name = "TXT_Dstart"
        Me.TXT_Dstart.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Dstart.TabIndex = 6
        '
        'LAB_DX2
        '
        Me.LAB_DX2.Location = New System.Drawing.Point(186, 30)
        Me.LAB_DX2.Name = "LAB_DX2"
        Me.LAB_DX2.Size = New System.Drawing.Size(40, 16)
        Me.LAB_DX2.TabIndex = 7
        Me.LAB_DX2.Text = "in"
        '
        'TXT_tfLab
        '
        Me.TXT_tfLab.Location = New System.Drawing.Point(9, 7)
        Me.TXT_tfLab.Name = "TXT_tfLab"
        Me.TXT_tfLab.Size = New System.Drawing.Size(127, 14)
        Me.TXT_tfLab.TabIndex = 33
        Me.TXT_tfLab.Text = "Thickness"
        Me.TXT_tfLab.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB3
        '
        Me.GRB3.Controls.Add(Me.Label3)
        Me.GRB3.Controls.Add(Me.TXT_Npl_End)
        Me.GRB3.Controls.Add(Me.Label1)
        Me.GRB3.Controls.Add(Me.TXT_NplStart)
        Me.GRB3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB3.Location = New System.Drawing.Point(0, 177)
        Me.GRB3.Name = "GRB3"
        Me.GRB3.Size = New System.Drawing.Size(345, 55)
        Me.GRB3.TabIndex = 56
        Me.GRB3.TabStop = False
        Me.GRB3.Text = "3. Number of plates"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(15, 34)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(126, 18)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "End plates"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Npl_End
        '
        Me.TXT_Npl_End.Location = New System.Drawing.Point(141, 34)
        Me.TXT_Npl_End.Name = "TXT_Npl_End"
        Me.TXT_Npl_End.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Npl_End.TabIndex = 10
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(49, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(92, 18)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Start plates"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_NplStart
        '
        Me.TXT_NplStart.Location = New System.Drawing.Point(141, 13)
        Me.TXT_NplStart.Name = "TXT_NplStart"
        Me.TXT_NplStart.Size = New System.Drawing.Size(48, 20)
        Me.TXT_NplStart.TabIndex = 8
        '
        'FRM_HydStrutConnector
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(345, 261)
        Me.Controls.Add(Me.GRB3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_HydStrutConnector"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Connector type and data"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.PAN_B1.ResumeLayout(False)
        Me.PAN_B1.PerformLayout()
        Me.GRB3.ResumeLayout(False)
        Me.GRB3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_Type As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents PAN_B1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXT_Bstart As System.Windows.Forms.TextBox
    Friend WithEvents LAB_DX4 As System.Windows.Forms.Label
    Friend WithEvents LAB_DX1 As System.Windows.Forms.Label
    Friend WithEvents D_D As System.Windows.Forms.Label
    Friend WithEvents TXT_t As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Dstart As System.Windows.Forms.TextBox
    Friend WithEvents LAB_DX2 As System.Windows.Forms.Label
    Friend WithEvents TXT_tfLab As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TXT_ID As System.Windows.Forms.TextBox
    Friend WithEvents GRB3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_Npl_End As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXT_NplStart As System.Windows.Forms.TextBox
End Class
End Namespace
