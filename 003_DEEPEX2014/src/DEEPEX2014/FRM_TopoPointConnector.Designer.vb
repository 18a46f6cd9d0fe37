Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_TopoPointConnector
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
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.BTN_Ok = New Elegant.Ui.Button
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.BTN_Cancel = New Elegant.Ui.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.BTN_Drag = New Elegant.Ui.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.LST_Available = New System.Windows.Forms.ListBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.CBX_COLLECTION = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.LST = New System.Windows.Forms.ListBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.GRB_TopoConnectionOptions = New System.Windows.Forms.GroupBox
        Me.TXT_Angle = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.PAN_COORDINATES = New System.Windows.Forms.Panel
        Me.TXT_z = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.TXT_x = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.CBX_Direction = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.PAN_AZIMUTH = New System.Windows.Forms.Panel
        Me.BTN_COLOR = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GRB_TopoConnectionOptions.SuspendLayout()
        Me.PAN_COORDINATES.SuspendLayout()
        Me.PAN_AZIMUTH.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTN_Ok)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTN_Cancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 507)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(621, 31)
        Me.Panel1.TabIndex = 8
        '
        'BTN_Ok
        '
        Me.BTN_Ok.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Ok.Id = "1793a2cf-1bcb-4a5b-88b7-e5992750e276"
        Me.BTN_Ok.Location = New System.Drawing.Point(464, 0)
        Me.BTN_Ok.Name = "BTN_Ok"
        Me.BTN_Ok.Size = New System.Drawing.Size(60, 31)
        Me.BTN_Ok.TabIndex = 4
        Me.BTN_Ok.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(524, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(37, 31)
        Me.Panel2.TabIndex = 6
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Cancel.Id = "2bb4bc25-7915-463b-a42e-1229129d2783"
        Me.BTN_Cancel.Location = New System.Drawing.Point(561, 0)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(60, 31)
        Me.BTN_Cancel.TabIndex = 5
        Me.BTN_Cancel.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(621, 39)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Item to connect points to"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.BTN_Drag)
        Me.GroupBox2.Controls.Add(Me.GroupBox3)
        Me.GroupBox2.Controls.Add(Me.Panel3)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(0, 155)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(621, 352)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Monitoring Group and Topo Points "
        '
        'BTN_Drag
        '
        Me.BTN_Drag.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_Drag.Id = "cc8f2342-bda5-4b79-bbd3-e7ddfaa1cf75"
        Me.BTN_Drag.Location = New System.Drawing.Point(270, 90)
        Me.BTN_Drag.Name = "BTN_Drag"
        Me.BTN_Drag.Size = New System.Drawing.Size(116, 64)
        Me.BTN_Drag.TabIndex = 33
        Me.BTN_Drag.Text = "3. -> Connect Points to Item"
        Me.BTN_Drag.WordWrap = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.LST_Available)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.CBX_COLLECTION)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox3.Location = New System.Drawing.Point(3, 16)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(264, 333)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Available Groups and Points"
        '
        'LST_Available
        '
        Me.LST_Available.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_Available.FormattingEnabled = True
        Me.LST_Available.Location = New System.Drawing.Point(3, 74)
        Me.LST_Available.Name = "LST_Available"
        Me.LST_Available.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.LST_Available.Size = New System.Drawing.Size(258, 256)
        Me.LST_Available.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label3.Location = New System.Drawing.Point(3, 57)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(258, 17)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "2. Select Points to Connect"
        '
        'CBX_COLLECTION
        '
        Me.CBX_COLLECTION.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_COLLECTION.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_COLLECTION.FormattingEnabled = True
        Me.CBX_COLLECTION.Location = New System.Drawing.Point(3, 36)
        Me.CBX_COLLECTION.Name = "CBX_COLLECTION"
        Me.CBX_COLLECTION.Size = New System.Drawing.Size(258, 21)
        Me.CBX_COLLECTION.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Location = New System.Drawing.Point(3, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(258, 20)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "1. Select Topo Group"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.LST)
        Me.Panel3.Controls.Add(Me.Label1)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel3.Location = New System.Drawing.Point(400, 16)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(218, 333)
        Me.Panel3.TabIndex = 1
        '
        'LST
        '
        Me.LST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST.FormattingEnabled = True
        Me.LST.Location = New System.Drawing.Point(0, 20)
        Me.LST.Name = "LST"
        Me.LST.Size = New System.Drawing.Size(218, 313)
        Me.LST.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(218, 20)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "4. List of Connected Points"
        '
        'GRB_TopoConnectionOptions
        '
        Me.GRB_TopoConnectionOptions.Controls.Add(Me.BTN_COLOR)
        Me.GRB_TopoConnectionOptions.Controls.Add(Me.PAN_AZIMUTH)
        Me.GRB_TopoConnectionOptions.Controls.Add(Me.CBX_Direction)
        Me.GRB_TopoConnectionOptions.Controls.Add(Me.PAN_COORDINATES)
        Me.GRB_TopoConnectionOptions.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_TopoConnectionOptions.Location = New System.Drawing.Point(0, 39)
        Me.GRB_TopoConnectionOptions.Name = "GRB_TopoConnectionOptions"
        Me.GRB_TopoConnectionOptions.Size = New System.Drawing.Size(621, 116)
        Me.GRB_TopoConnectionOptions.TabIndex = 11
        Me.GRB_TopoConnectionOptions.TabStop = False
        Me.GRB_TopoConnectionOptions.Text = "Options for points on Design Section view"
        Me.GRB_TopoConnectionOptions.Visible = False
        '
        'TXT_Angle
        '
        Me.TXT_Angle.Location = New System.Drawing.Point(145, 6)
        Me.TXT_Angle.Name = "TXT_Angle"
        Me.TXT_Angle.Size = New System.Drawing.Size(116, 20)
        Me.TXT_Angle.TabIndex = 47
        '
        'Label6
        '
        Me.Label6.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label6.Location = New System.Drawing.Point(22, 7)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(117, 18)
        Me.Label6.TabIndex = 46
        Me.Label6.Text = "Azimuth"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_COORDINATES
        '
        Me.PAN_COORDINATES.Controls.Add(Me.Label8)
        Me.PAN_COORDINATES.Controls.Add(Me.TXT_z)
        Me.PAN_COORDINATES.Controls.Add(Me.Label5)
        Me.PAN_COORDINATES.Controls.Add(Me.TXT_x)
        Me.PAN_COORDINATES.Controls.Add(Me.Label4)
        Me.PAN_COORDINATES.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_COORDINATES.Location = New System.Drawing.Point(388, 16)
        Me.PAN_COORDINATES.Name = "PAN_COORDINATES"
        Me.PAN_COORDINATES.Size = New System.Drawing.Size(230, 97)
        Me.PAN_COORDINATES.TabIndex = 45
        '
        'TXT_z
        '
        Me.TXT_z.Location = New System.Drawing.Point(71, 72)
        Me.TXT_z.Name = "TXT_z"
        Me.TXT_z.Size = New System.Drawing.Size(150, 20)
        Me.TXT_z.TabIndex = 44
        '
        'Label5
        '
        Me.Label5.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label5.Location = New System.Drawing.Point(20, 72)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 19)
        Me.Label5.TabIndex = 43
        Me.Label5.Text = "El."
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_x
        '
        Me.TXT_x.Location = New System.Drawing.Point(71, 46)
        Me.TXT_x.Name = "TXT_x"
        Me.TXT_x.Size = New System.Drawing.Size(150, 20)
        Me.TXT_x.TabIndex = 42
        '
        'Label4
        '
        Me.Label4.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label4.Location = New System.Drawing.Point(20, 46)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 19)
        Me.Label4.TabIndex = 41
        Me.Label4.Text = "x"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Direction
        '
        Me.CBX_Direction.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_Direction.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Direction.FormattingEnabled = True
        Me.CBX_Direction.Items.AddRange(New Object() {"Displacements in design section x azimuth direction", "Project displacements in user azimuth direction"})
        Me.CBX_Direction.Location = New System.Drawing.Point(3, 16)
        Me.CBX_Direction.Name = "CBX_Direction"
        Me.CBX_Direction.Size = New System.Drawing.Size(385, 21)
        Me.CBX_Direction.TabIndex = 48
        '
        'Label7
        '
        Me.Label7.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label7.Location = New System.Drawing.Point(267, 7)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(105, 19)
        Me.Label7.TabIndex = 49
        Me.Label7.Text = "deg"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PAN_AZIMUTH
        '
        Me.PAN_AZIMUTH.Controls.Add(Me.TXT_Angle)
        Me.PAN_AZIMUTH.Controls.Add(Me.Label7)
        Me.PAN_AZIMUTH.Controls.Add(Me.Label6)
        Me.PAN_AZIMUTH.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_AZIMUTH.Location = New System.Drawing.Point(3, 37)
        Me.PAN_AZIMUTH.Name = "PAN_AZIMUTH"
        Me.PAN_AZIMUTH.Size = New System.Drawing.Size(385, 30)
        Me.PAN_AZIMUTH.TabIndex = 50
        Me.PAN_AZIMUTH.Visible = False
        '
        'BTN_COLOR
        '
        Me.BTN_COLOR.Location = New System.Drawing.Point(148, 73)
        Me.BTN_COLOR.Name = "BTN_COLOR"
        Me.BTN_COLOR.Size = New System.Drawing.Size(227, 20)
        Me.BTN_COLOR.TabIndex = 51
        Me.BTN_COLOR.Text = "Color"
        Me.BTN_COLOR.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label8.Location = New System.Drawing.Point(0, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(230, 43)
        Me.Label8.TabIndex = 45
        Me.Label8.Text = "Select a connected point below to change the local coordinates it appears in the " & _
            "design section (for 2D viewing) "
        '
        'FRM_TopoPointConnector
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(621, 538)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GRB_TopoConnectionOptions)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_TopoPointConnector"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Connect topo monitoring points to project item"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.GRB_TopoConnectionOptions.ResumeLayout(False)
        Me.PAN_COORDINATES.ResumeLayout(False)
        Me.PAN_COORDINATES.PerformLayout()
        Me.PAN_AZIMUTH.ResumeLayout(False)
        Me.PAN_AZIMUTH.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BTN_Ok As Elegant.Ui.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BTN_Cancel As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents LST As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LST_Available As System.Windows.Forms.ListBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CBX_COLLECTION As System.Windows.Forms.ComboBox
    Friend WithEvents BTN_Drag As Elegant.Ui.Button
    Friend WithEvents GRB_TopoConnectionOptions As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_z As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TXT_x As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TXT_Angle As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents PAN_COORDINATES As System.Windows.Forms.Panel
    Friend WithEvents PAN_AZIMUTH As System.Windows.Forms.Panel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CBX_Direction As System.Windows.Forms.ComboBox
    Friend WithEvents BTN_COLOR As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
End Class
End Namespace
