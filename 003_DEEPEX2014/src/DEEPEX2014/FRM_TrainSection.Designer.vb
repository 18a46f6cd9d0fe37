Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_TrainSection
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
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.LST = New System.Windows.Forms.ListBox()
        Me.RBTN_Delete1 = New Elegant.Ui.Button()
        Me.RBTN_New1 = New Elegant.Ui.Button()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GRB = New System.Windows.Forms.GroupBox()
        Me.BTN_REGEN_PTS = New Elegant.Ui.Button()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.COL_X = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Y = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TXT_ArcT = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_ArcB = New System.Windows.Forms.TextBox()
        Me.LAB_L4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_off1 = New System.Windows.Forms.TextBox()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_h1 = New System.Windows.Forms.TextBox()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.D_D = New System.Windows.Forms.Label()
        Me.TXT_W1 = New System.Windows.Forms.TextBox()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.BTN_SETE80 = New Elegant.Ui.Button()
        Me.BTN_SUBWAY = New Elegant.Ui.Button()
        Me.GroupBox9.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GRB.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.Panel2)
        Me.GroupBox9.Controls.Add(Me.RBTN_Delete1)
        Me.GroupBox9.Controls.Add(Me.RBTN_New1)
        Me.GroupBox9.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox9.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(108, 351)
        Me.GroupBox9.TabIndex = 45
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Train Sections"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.LST)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(3, 16)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(102, 268)
        Me.Panel2.TabIndex = 6
        '
        'LST
        '
        Me.LST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST.Location = New System.Drawing.Point(0, 0)
        Me.LST.Name = "LST"
        Me.LST.Size = New System.Drawing.Size(102, 268)
        Me.LST.TabIndex = 0
        '
        'RBTN_Delete1
        '
        Me.RBTN_Delete1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_Delete1.Id = "fc7a0893-3b5f-4987-ab00-91d9ce1c82bb"
        Me.RBTN_Delete1.Location = New System.Drawing.Point(3, 284)
        Me.RBTN_Delete1.Name = "RBTN_Delete1"
        Me.RBTN_Delete1.Size = New System.Drawing.Size(102, 32)
        Me.RBTN_Delete1.TabIndex = 5
        Me.RBTN_Delete1.Text = "Delete selected train section"
        Me.RBTN_Delete1.WordWrap = True
        '
        'RBTN_New1
        '
        Me.RBTN_New1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_New1.Id = "59505677-240f-4005-a73b-7d27e5a6f224"
        Me.RBTN_New1.Location = New System.Drawing.Point(3, 316)
        Me.RBTN_New1.Name = "RBTN_New1"
        Me.RBTN_New1.Size = New System.Drawing.Size(102, 32)
        Me.RBTN_New1.TabIndex = 4
        Me.RBTN_New1.Text = "Add New Train Section"
        Me.RBTN_New1.WordWrap = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 351)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(787, 29)
        Me.Panel1.TabIndex = 44
        Me.Panel1.Text = "Panel1"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "fa34974b-7958-464a-bf12-b16ac31ecf1b"
        Me.BTNOk.Location = New System.Drawing.Point(619, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 29)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'Panel3
        '
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel3.Location = New System.Drawing.Point(694, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(18, 29)
        Me.Panel3.TabIndex = 45
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "cf457efc-afc8-4d4a-be1e-8cac158d77c6"
        Me.BTNCancel.Location = New System.Drawing.Point(712, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 29)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'GRB
        '
        Me.GRB.Controls.Add(Me.BTN_SUBWAY)
        Me.GRB.Controls.Add(Me.BTN_SETE80)
        Me.GRB.Controls.Add(Me.BTN_REGEN_PTS)
        Me.GRB.Controls.Add(Me.DGV)
        Me.GRB.Controls.Add(Me.Label5)
        Me.GRB.Controls.Add(Me.TXT_ArcT)
        Me.GRB.Controls.Add(Me.Label6)
        Me.GRB.Controls.Add(Me.Label4)
        Me.GRB.Controls.Add(Me.TXT_ArcB)
        Me.GRB.Controls.Add(Me.LAB_L4)
        Me.GRB.Controls.Add(Me.Label3)
        Me.GRB.Controls.Add(Me.TXT_off1)
        Me.GRB.Controls.Add(Me.LAB_L3)
        Me.GRB.Controls.Add(Me.Label2)
        Me.GRB.Controls.Add(Me.TXT_h1)
        Me.GRB.Controls.Add(Me.LAB_L2)
        Me.GRB.Controls.Add(Me.Label1)
        Me.GRB.Controls.Add(Me.D_D)
        Me.GRB.Controls.Add(Me.TXT_W1)
        Me.GRB.Controls.Add(Me.LAB_L1)
        Me.GRB.Controls.Add(Me.TXT_Name)
        Me.GRB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB.Enabled = False
        Me.GRB.Location = New System.Drawing.Point(108, 0)
        Me.GRB.Name = "GRB"
        Me.GRB.Size = New System.Drawing.Size(679, 351)
        Me.GRB.TabIndex = 46
        Me.GRB.TabStop = False
        Me.GRB.Text = "Train Dimensions"
        '
        'BTN_REGEN_PTS
        '
        Me.BTN_REGEN_PTS.Id = "079678af-9f14-40bb-b623-a9b52b0f7c48"
        Me.BTN_REGEN_PTS.Location = New System.Drawing.Point(137, 172)
        Me.BTN_REGEN_PTS.Name = "BTN_REGEN_PTS"
        Me.BTN_REGEN_PTS.Size = New System.Drawing.Size(199, 29)
        Me.BTN_REGEN_PTS.TabIndex = 44
        Me.BTN_REGEN_PTS.Text = "Regenerate points"
        '
        'DGV
        '
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_X, Me.COL_Y})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Right
        Me.DGV.Location = New System.Drawing.Point(403, 16)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(273, 332)
        Me.DGV.TabIndex = 21
        '
        'COL_X
        '
        Me.COL_X.HeaderText = "x"
        Me.COL_X.Name = "COL_X"
        '
        'COL_Y
        '
        Me.COL_Y.HeaderText = "y"
        Me.COL_Y.Name = "COL_Y"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(3, 150)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(134, 16)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "Tottom arc radius"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_ArcT
        '
        Me.TXT_ArcT.Location = New System.Drawing.Point(137, 149)
        Me.TXT_ArcT.Name = "TXT_ArcT"
        Me.TXT_ArcT.Size = New System.Drawing.Size(48, 20)
        Me.TXT_ArcT.TabIndex = 19
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(185, 150)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(40, 16)
        Me.Label6.TabIndex = 20
        Me.Label6.Text = "in"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(3, 124)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(134, 16)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "Bottom arc radius"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_ArcB
        '
        Me.TXT_ArcB.Location = New System.Drawing.Point(137, 123)
        Me.TXT_ArcB.Name = "TXT_ArcB"
        Me.TXT_ArcB.Size = New System.Drawing.Size(48, 20)
        Me.TXT_ArcB.TabIndex = 16
        '
        'LAB_L4
        '
        Me.LAB_L4.Location = New System.Drawing.Point(185, 124)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(40, 16)
        Me.LAB_L4.TabIndex = 17
        Me.LAB_L4.Text = "in"
        Me.LAB_L4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(3, 98)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(134, 16)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Offset from ground"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_off1
        '
        Me.TXT_off1.Location = New System.Drawing.Point(137, 97)
        Me.TXT_off1.Name = "TXT_off1"
        Me.TXT_off1.Size = New System.Drawing.Size(48, 20)
        Me.TXT_off1.TabIndex = 13
        '
        'LAB_L3
        '
        Me.LAB_L3.Location = New System.Drawing.Point(185, 98)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(40, 16)
        Me.LAB_L3.TabIndex = 14
        Me.LAB_L3.Text = "in"
        Me.LAB_L3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(73, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 16)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Height"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_h1
        '
        Me.TXT_h1.Location = New System.Drawing.Point(137, 71)
        Me.TXT_h1.Name = "TXT_h1"
        Me.TXT_h1.Size = New System.Drawing.Size(48, 20)
        Me.TXT_h1.TabIndex = 10
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(185, 72)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(40, 16)
        Me.LAB_L2.TabIndex = 11
        Me.LAB_L2.Text = "in"
        Me.LAB_L2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(28, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(103, 16)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Name"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'D_D
        '
        Me.D_D.Location = New System.Drawing.Point(73, 46)
        Me.D_D.Name = "D_D"
        Me.D_D.Size = New System.Drawing.Size(64, 16)
        Me.D_D.TabIndex = 5
        Me.D_D.Text = "Width"
        Me.D_D.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_W1
        '
        Me.TXT_W1.Location = New System.Drawing.Point(137, 45)
        Me.TXT_W1.Name = "TXT_W1"
        Me.TXT_W1.Size = New System.Drawing.Size(48, 20)
        Me.TXT_W1.TabIndex = 6
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(185, 46)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(40, 16)
        Me.LAB_L1.TabIndex = 7
        Me.LAB_L1.Text = "in"
        Me.LAB_L1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(137, 19)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(199, 20)
        Me.TXT_Name.TabIndex = 1
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'BTN_SETE80
        '
        Me.BTN_SETE80.Id = "d88278fd-603c-4e8b-8c22-a3f6c233da05"
        Me.BTN_SETE80.Location = New System.Drawing.Point(137, 213)
        Me.BTN_SETE80.Name = "BTN_SETE80"
        Me.BTN_SETE80.Size = New System.Drawing.Size(199, 29)
        Me.BTN_SETE80.TabIndex = 45
        Me.BTN_SETE80.Text = "Set Cooper E80 Dimensions"
        '
        'BTN_SUBWAY
        '
        Me.BTN_SUBWAY.Id = "1202ee05-bcc5-47f3-a039-9c71d1ecd8ea"
        Me.BTN_SUBWAY.Location = New System.Drawing.Point(137, 255)
        Me.BTN_SUBWAY.Name = "BTN_SUBWAY"
        Me.BTN_SUBWAY.Size = New System.Drawing.Size(199, 29)
        Me.BTN_SUBWAY.TabIndex = 46
        Me.BTN_SUBWAY.Text = "Set EU Subway Train"
        '
        'FRM_TrainSection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(787, 380)
        Me.Controls.Add(Me.GRB)
        Me.Controls.Add(Me.GroupBox9)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_TrainSection"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Train Sections"
        Me.GroupBox9.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GRB.ResumeLayout(False)
        Me.GRB.PerformLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents LST As System.Windows.Forms.ListBox
    Friend WithEvents RBTN_Delete1 As Elegant.Ui.Button
    Friend WithEvents RBTN_New1 As Elegant.Ui.Button
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents GRB As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents D_D As System.Windows.Forms.Label
    Friend WithEvents TXT_W1 As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TXT_ArcT As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TXT_ArcB As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_off1 As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXT_h1 As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents BTN_REGEN_PTS As Elegant.Ui.Button
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents COL_X As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Y As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents BTN_SUBWAY As Elegant.Ui.Button
    Friend WithEvents BTN_SETE80 As Elegant.Ui.Button
End Class
End Namespace
