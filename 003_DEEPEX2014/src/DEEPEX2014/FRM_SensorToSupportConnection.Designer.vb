Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_SensorToSupportConnection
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
        Dim TreeNode18 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Tilt meters")
        Dim TreeNode19 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Load cells")
        Dim TreeNode20 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Strain Gages")
        Dim TreeNode21 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Crack meters")
        Dim TreeNode22 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Pressure Cell")
        Dim TreeNode23 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Extensometers")
        Dim TreeNode24 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Temperature")
        Dim TreeNode25 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("3D Stress")
        Dim TreeNode26 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Slough")
        Dim TreeNode27 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Convergence")
        Dim TreeNode28 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Rebar-Bolt Force")
        Dim TreeNode29 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Water levels - Piezometers")
        Dim TreeNode30 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Displacement")
        Dim TreeNode31 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Other Sensor")
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTN_Ok = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTN_Cancel = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CBX_ITEM = New System.Windows.Forms.ComboBox()
        Me.CBX_TYPE = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GRB_2 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_Z = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_Y = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_X = New System.Windows.Forms.TextBox()
        Me.CHK_UseLocalSystem = New System.Windows.Forms.CheckBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.LST = New System.Windows.Forms.ListBox()
        Me.BTN_DELETE = New Elegant.Ui.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.TREE_SENSORS = New System.Windows.Forms.TreeView()
        Me.BTN_Import = New Elegant.Ui.Button()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.PAN_Y = New System.Windows.Forms.Panel()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GRB_2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PAN_Y.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTN_Ok)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTN_Cancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 514)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(616, 31)
        Me.Panel1.TabIndex = 7
        '
        'BTN_Ok
        '
        Me.BTN_Ok.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Ok.Id = "6d408135-3686-494f-9730-1e73183f3157"
        Me.BTN_Ok.Location = New System.Drawing.Point(459, 0)
        Me.BTN_Ok.Name = "BTN_Ok"
        Me.BTN_Ok.Size = New System.Drawing.Size(60, 31)
        Me.BTN_Ok.TabIndex = 4
        Me.BTN_Ok.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(519, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(37, 31)
        Me.Panel2.TabIndex = 6
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Cancel.Id = "2e689c5c-5b09-4a55-99fd-03dedc81b046"
        Me.BTN_Cancel.Location = New System.Drawing.Point(556, 0)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(60, 31)
        Me.BTN_Cancel.TabIndex = 5
        Me.BTN_Cancel.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.CBX_ITEM)
        Me.GroupBox1.Controls.Add(Me.CBX_TYPE)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(616, 59)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "1. Select Project 3D Strut, Anchor, or Waler"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(233, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(91, 29)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Model item"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_ITEM
        '
        Me.CBX_ITEM.FormattingEnabled = True
        Me.CBX_ITEM.Location = New System.Drawing.Point(327, 19)
        Me.CBX_ITEM.Name = "CBX_ITEM"
        Me.CBX_ITEM.Size = New System.Drawing.Size(201, 21)
        Me.CBX_ITEM.TabIndex = 1
        '
        'CBX_TYPE
        '
        Me.CBX_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TYPE.FormattingEnabled = True
        Me.CBX_TYPE.Items.AddRange(New Object() {"Ground Anchor", "Strut", "Wale segment ", "Extruded Structure"})
        Me.CBX_TYPE.Location = New System.Drawing.Point(12, 19)
        Me.CBX_TYPE.Name = "CBX_TYPE"
        Me.CBX_TYPE.Size = New System.Drawing.Size(201, 21)
        Me.CBX_TYPE.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.GroupBox4)
        Me.GroupBox2.Controls.Add(Me.GroupBox3)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(0, 59)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(616, 455)
        Me.GroupBox2.TabIndex = 9
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "2. List of Connected Monitoring Sensors"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.GRB_2)
        Me.GroupBox4.Controls.Add(Me.GroupBox5)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox4.Location = New System.Drawing.Point(213, 16)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(400, 436)
        Me.GroupBox4.TabIndex = 1
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Included Sensors-Channels"
        '
        'GRB_2
        '
        Me.GRB_2.Controls.Add(Me.PAN_Y)
        Me.GRB_2.Controls.Add(Me.Label4)
        Me.GRB_2.Controls.Add(Me.TXT_Z)
        Me.GRB_2.Controls.Add(Me.Label2)
        Me.GRB_2.Controls.Add(Me.TXT_X)
        Me.GRB_2.Controls.Add(Me.CHK_UseLocalSystem)
        Me.GRB_2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_2.Location = New System.Drawing.Point(168, 16)
        Me.GRB_2.Name = "GRB_2"
        Me.GRB_2.Size = New System.Drawing.Size(229, 417)
        Me.GRB_2.TabIndex = 1
        Me.GRB_2.TabStop = False
        Me.GRB_2.Text = "Options"
        Me.GRB_2.Visible = False
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(14, 138)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(52, 14)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "z"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Z
        '
        Me.TXT_Z.Location = New System.Drawing.Point(71, 136)
        Me.TXT_Z.Name = "TXT_Z"
        Me.TXT_Z.Size = New System.Drawing.Size(87, 20)
        Me.TXT_Z.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(37, 14)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "y"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Y
        '
        Me.TXT_Y.Location = New System.Drawing.Point(58, 9)
        Me.TXT_Y.Name = "TXT_Y"
        Me.TXT_Y.Size = New System.Drawing.Size(87, 20)
        Me.TXT_Y.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(14, 67)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 14)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "x"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_X
        '
        Me.TXT_X.Location = New System.Drawing.Point(71, 65)
        Me.TXT_X.Name = "TXT_X"
        Me.TXT_X.Size = New System.Drawing.Size(87, 20)
        Me.TXT_X.TabIndex = 1
        '
        'CHK_UseLocalSystem
        '
        Me.CHK_UseLocalSystem.AutoSize = True
        Me.CHK_UseLocalSystem.Location = New System.Drawing.Point(6, 19)
        Me.CHK_UseLocalSystem.Name = "CHK_UseLocalSystem"
        Me.CHK_UseLocalSystem.Size = New System.Drawing.Size(165, 17)
        Me.CHK_UseLocalSystem.TabIndex = 0
        Me.CHK_UseLocalSystem.Text = "Use Local Coordinate System"
        Me.CHK_UseLocalSystem.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.LST)
        Me.GroupBox5.Controls.Add(Me.BTN_DELETE)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox5.Location = New System.Drawing.Point(3, 16)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(165, 417)
        Me.GroupBox5.TabIndex = 0
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Sensor-Channels"
        '
        'LST
        '
        Me.LST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST.FormattingEnabled = True
        Me.LST.Location = New System.Drawing.Point(3, 16)
        Me.LST.Name = "LST"
        Me.LST.Size = New System.Drawing.Size(159, 367)
        Me.LST.TabIndex = 0
        '
        'BTN_DELETE
        '
        Me.BTN_DELETE.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_DELETE.Id = "819e3291-80ef-4e13-87fb-f6358818356c"
        Me.BTN_DELETE.Location = New System.Drawing.Point(3, 383)
        Me.BTN_DELETE.Name = "BTN_DELETE"
        Me.BTN_DELETE.Size = New System.Drawing.Size(159, 31)
        Me.BTN_DELETE.TabIndex = 7
        Me.BTN_DELETE.Text = "Remove Sensor-Channel"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.TREE_SENSORS)
        Me.GroupBox3.Controls.Add(Me.BTN_Import)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox3.Location = New System.Drawing.Point(3, 16)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(210, 436)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Available Remote Sensors"
        '
        'TREE_SENSORS
        '
        Me.TREE_SENSORS.CheckBoxes = True
        Me.TREE_SENSORS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TREE_SENSORS.Location = New System.Drawing.Point(3, 16)
        Me.TREE_SENSORS.Name = "TREE_SENSORS"
        TreeNode18.Name = "Node_TILT"
        TreeNode18.Text = "Tilt meters"
        TreeNode19.Name = "NODE_LOAD_CELLS"
        TreeNode19.Text = "Load cells"
        TreeNode20.Name = "NODE_STRAIN"
        TreeNode20.Text = "Strain Gages"
        TreeNode21.Name = "NODE_CRACKM"
        TreeNode21.Text = "Crack meters"
        TreeNode22.Name = "NODE_PRESS_CELL"
        TreeNode22.Text = "Pressure Cell"
        TreeNode23.Name = "NODE_EXT"
        TreeNode23.Text = "Extensometers"
        TreeNode24.Name = "NODE_TEMP"
        TreeNode24.Text = "Temperature"
        TreeNode25.Name = "NODE_3D_STRESS"
        TreeNode25.Text = "3D Stress"
        TreeNode26.Name = "NODE_SLOUGH"
        TreeNode26.Text = "Slough"
        TreeNode27.Name = "NODE_CONV"
        TreeNode27.Text = "Convergence"
        TreeNode28.Name = "NODE_REBAR_F"
        TreeNode28.Text = "Rebar-Bolt Force"
        TreeNode29.Name = "NODE_PIEZO"
        TreeNode29.Text = "Water levels - Piezometers"
        TreeNode30.Name = "NODE_DISP"
        TreeNode30.Text = "Displacement"
        TreeNode31.Name = "NODE_OTHER"
        TreeNode31.Text = "Other Sensor"
        Me.TREE_SENSORS.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode18, TreeNode19, TreeNode20, TreeNode21, TreeNode22, TreeNode23, TreeNode24, TreeNode25, TreeNode26, TreeNode27, TreeNode28, TreeNode29, TreeNode30, TreeNode31})
        Me.TREE_SENSORS.Size = New System.Drawing.Size(204, 386)
        Me.TREE_SENSORS.TabIndex = 1
        '
        'BTN_Import
        '
        Me.BTN_Import.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_Import.Id = "9e3205c6-44ea-4b64-a353-7a29b9bcb613"
        Me.BTN_Import.Location = New System.Drawing.Point(3, 402)
        Me.BTN_Import.Name = "BTN_Import"
        Me.BTN_Import.Size = New System.Drawing.Size(204, 31)
        Me.BTN_Import.TabIndex = 5
        Me.BTN_Import.Text = "Import Sensor-Channel"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'PAN_Y
        '
        Me.PAN_Y.Controls.Add(Me.Label3)
        Me.PAN_Y.Controls.Add(Me.TXT_Y)
        Me.PAN_Y.Location = New System.Drawing.Point(13, 92)
        Me.PAN_Y.Name = "PAN_Y"
        Me.PAN_Y.Size = New System.Drawing.Size(186, 38)
        Me.PAN_Y.TabIndex = 8
        '
        'FRM_SensorToSupportConnection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(616, 545)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_SensorToSupportConnection"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Sensor to Support Connection"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GRB_2.ResumeLayout(False)
        Me.GRB_2.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PAN_Y.ResumeLayout(False)
        Me.PAN_Y.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BTN_Ok As Elegant.Ui.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BTN_Cancel As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CBX_ITEM As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_TYPE As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GRB_2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents LST As System.Windows.Forms.ListBox
    Friend WithEvents BTN_DELETE As Elegant.Ui.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TREE_SENSORS As System.Windows.Forms.TreeView
    Friend WithEvents BTN_Import As Elegant.Ui.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TXT_Z As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_Y As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXT_X As System.Windows.Forms.TextBox
    Friend WithEvents CHK_UseLocalSystem As System.Windows.Forms.CheckBox
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents PAN_Y As System.Windows.Forms.Panel

End Class
End Namespace
