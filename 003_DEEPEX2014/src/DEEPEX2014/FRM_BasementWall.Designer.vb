Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_BasementWall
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TXT_RemoveStage = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TXT_StageAct = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.TXT_THICK = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.TXT_Zbase = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_Z = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CBX_NodeMode = New System.Windows.Forms.ComboBox()
        Me.GRB_UserCoord = New System.Windows.Forms.GroupBox()
        Me.LAB_l7 = New System.Windows.Forms.Label()
        Me.TXT_Y2 = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.LAB_L6 = New System.Windows.Forms.Label()
        Me.TXT_X2 = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.LAB_L5 = New System.Windows.Forms.Label()
        Me.TXT_Y1 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.LAB_l4 = New System.Windows.Forms.Label()
        Me.TXT_X1 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GRB_WallSeg = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CBX_WallSegment = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CBX_WallPerimeter = New System.Windows.Forms.ComboBox()
        Me.CBX_GeneralTyoe = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.GRB_Slabs = New System.Windows.Forms.GroupBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.CBX_BottomSlab = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.CBX_TopSlab = New System.Windows.Forms.ComboBox()
        Me.Panel3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GRB_UserCoord.SuspendLayout()
        Me.GRB_WallSeg.SuspendLayout()
        Me.GRB_Slabs.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.BTNOk)
        Me.Panel3.Controls.Add(Me.Panel8)
        Me.Panel3.Controls.Add(Me.BTNCancel)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 415)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(484, 34)
        Me.Panel3.TabIndex = 85
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "59590ed3-54b6-4baa-9599-443f591c29d5"
        Me.BTNOk.Location = New System.Drawing.Point(315, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 34)
        Me.BTNOk.TabIndex = 68
        Me.BTNOk.Text = "OK"
        '
        'Panel8
        '
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel8.Location = New System.Drawing.Point(390, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(19, 34)
        Me.Panel8.TabIndex = 71
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "2e72914d-3f57-4b95-9bfe-59fb5819b127"
        Me.BTNCancel.Location = New System.Drawing.Point(409, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 34)
        Me.BTNCancel.TabIndex = 69
        Me.BTNCancel.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.CBX_GeneralTyoe)
        Me.GroupBox1.Controls.Add(Me.TXT_RemoveStage)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.TXT_StageAct)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.LAB_L3)
        Me.GroupBox1.Controls.Add(Me.TXT_THICK)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.LAB_L2)
        Me.GroupBox1.Controls.Add(Me.TXT_Zbase)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.TXT_Name)
        Me.GroupBox1.Controls.Add(Me.LAB_L1)
        Me.GroupBox1.Controls.Add(Me.TXT_Z)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(484, 147)
        Me.GroupBox1.TabIndex = 99
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "1. Basic Properties"
        '
        'TXT_RemoveStage
        '
        Me.TXT_RemoveStage.Location = New System.Drawing.Point(350, 68)
        Me.TXT_RemoveStage.Name = "TXT_RemoveStage"
        Me.TXT_RemoveStage.Size = New System.Drawing.Size(59, 20)
        Me.TXT_RemoveStage.TabIndex = 104
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(233, 69)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(114, 17)
        Me.Label12.TabIndex = 103
        Me.Label12.Text = "Remove on stage"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_StageAct
        '
        Me.TXT_StageAct.Location = New System.Drawing.Point(350, 42)
        Me.TXT_StageAct.Name = "TXT_StageAct"
        Me.TXT_StageAct.Size = New System.Drawing.Size(59, 20)
        Me.TXT_StageAct.TabIndex = 102
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(233, 43)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(114, 17)
        Me.Label7.TabIndex = 101
        Me.Label7.Text = "Activated on stage"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L3
        '
        Me.LAB_L3.AutoSize = True
        Me.LAB_L3.Location = New System.Drawing.Point(185, 94)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L3.TabIndex = 100
        Me.LAB_L3.Text = "ft"
        '
        'TXT_THICK
        '
        Me.TXT_THICK.Location = New System.Drawing.Point(120, 91)
        Me.TXT_THICK.Name = "TXT_THICK"
        Me.TXT_THICK.Size = New System.Drawing.Size(59, 20)
        Me.TXT_THICK.TabIndex = 99
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(39, 92)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(78, 17)
        Me.Label4.TabIndex = 98
        Me.Label4.Text = "Wall thickness"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L2
        '
        Me.LAB_L2.AutoSize = True
        Me.LAB_L2.Location = New System.Drawing.Point(185, 68)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L2.TabIndex = 97
        Me.LAB_L2.Text = "ft"
        '
        'TXT_Zbase
        '
        Me.TXT_Zbase.Location = New System.Drawing.Point(120, 65)
        Me.TXT_Zbase.Name = "TXT_Zbase"
        Me.TXT_Zbase.Size = New System.Drawing.Size(59, 20)
        Me.TXT_Zbase.TabIndex = 96
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(39, 66)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(78, 17)
        Me.Label2.TabIndex = 95
        Me.Label2.Text = "Bottom Elev."
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(36, 15)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(79, 16)
        Me.Label8.TabIndex = 87
        Me.Label8.Text = "Name"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(120, 13)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(196, 20)
        Me.TXT_Name.TabIndex = 85
        '
        'LAB_L1
        '
        Me.LAB_L1.AutoSize = True
        Me.LAB_L1.Location = New System.Drawing.Point(185, 42)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L1.TabIndex = 94
        Me.LAB_L1.Text = "ft"
        '
        'TXT_Z
        '
        Me.TXT_Z.Location = New System.Drawing.Point(120, 39)
        Me.TXT_Z.Name = "TXT_Z"
        Me.TXT_Z.Size = New System.Drawing.Size(59, 20)
        Me.TXT_Z.TabIndex = 93
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(39, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(78, 17)
        Me.Label3.TabIndex = 92
        Me.Label3.Text = "Top Elev."
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.CBX_NodeMode)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(0, 147)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(484, 53)
        Me.GroupBox2.TabIndex = 100
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "2. Coordinate Definition"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(36, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(79, 16)
        Me.Label1.TabIndex = 88
        Me.Label1.Text = "Mode"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_NodeMode
        '
        Me.CBX_NodeMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_NodeMode.FormattingEnabled = True
        Me.CBX_NodeMode.Items.AddRange(New Object() {"User defined coordinates", "Excavation wall segment"})
        Me.CBX_NodeMode.Location = New System.Drawing.Point(120, 16)
        Me.CBX_NodeMode.Name = "CBX_NodeMode"
        Me.CBX_NodeMode.Size = New System.Drawing.Size(196, 21)
        Me.CBX_NodeMode.TabIndex = 0
        '
        'GRB_UserCoord
        '
        Me.GRB_UserCoord.Controls.Add(Me.LAB_l7)
        Me.GRB_UserCoord.Controls.Add(Me.TXT_Y2)
        Me.GRB_UserCoord.Controls.Add(Me.Label11)
        Me.GRB_UserCoord.Controls.Add(Me.LAB_L6)
        Me.GRB_UserCoord.Controls.Add(Me.TXT_X2)
        Me.GRB_UserCoord.Controls.Add(Me.Label13)
        Me.GRB_UserCoord.Controls.Add(Me.LAB_L5)
        Me.GRB_UserCoord.Controls.Add(Me.TXT_Y1)
        Me.GRB_UserCoord.Controls.Add(Me.Label10)
        Me.GRB_UserCoord.Controls.Add(Me.LAB_l4)
        Me.GRB_UserCoord.Controls.Add(Me.TXT_X1)
        Me.GRB_UserCoord.Controls.Add(Me.Label9)
        Me.GRB_UserCoord.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_UserCoord.Location = New System.Drawing.Point(0, 200)
        Me.GRB_UserCoord.Name = "GRB_UserCoord"
        Me.GRB_UserCoord.Size = New System.Drawing.Size(484, 68)
        Me.GRB_UserCoord.TabIndex = 89
        Me.GRB_UserCoord.TabStop = False
        Me.GRB_UserCoord.Text = "3. User Defined Coordinates"
        '
        'LAB_l7
        '
        Me.LAB_l7.AutoSize = True
        Me.LAB_l7.Location = New System.Drawing.Point(376, 48)
        Me.LAB_l7.Name = "LAB_l7"
        Me.LAB_l7.Size = New System.Drawing.Size(13, 13)
        Me.LAB_l7.TabIndex = 106
        Me.LAB_l7.Text = "ft"
        '
        'TXT_Y2
        '
        Me.TXT_Y2.Location = New System.Drawing.Point(311, 45)
        Me.TXT_Y2.Name = "TXT_Y2"
        Me.TXT_Y2.Size = New System.Drawing.Size(59, 20)
        Me.TXT_Y2.TabIndex = 105
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(230, 46)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(78, 17)
        Me.Label11.TabIndex = 104
        Me.Label11.Text = "End Y"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L6
        '
        Me.LAB_L6.AutoSize = True
        Me.LAB_L6.Location = New System.Drawing.Point(376, 25)
        Me.LAB_L6.Name = "LAB_L6"
        Me.LAB_L6.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L6.TabIndex = 103
        Me.LAB_L6.Text = "ft"
        '
        'TXT_X2
        '
        Me.TXT_X2.Location = New System.Drawing.Point(311, 22)
        Me.TXT_X2.Name = "TXT_X2"
        Me.TXT_X2.Size = New System.Drawing.Size(59, 20)
        Me.TXT_X2.TabIndex = 102
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(230, 23)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(78, 17)
        Me.Label13.TabIndex = 101
        Me.Label13.Text = "End X"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L5
        '
        Me.LAB_L5.AutoSize = True
        Me.LAB_L5.Location = New System.Drawing.Point(185, 45)
        Me.LAB_L5.Name = "LAB_L5"
        Me.LAB_L5.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L5.TabIndex = 100
        Me.LAB_L5.Text = "ft"
        '
        'TXT_Y1
        '
        Me.TXT_Y1.Location = New System.Drawing.Point(120, 42)
        Me.TXT_Y1.Name = "TXT_Y1"
        Me.TXT_Y1.Size = New System.Drawing.Size(59, 20)
        Me.TXT_Y1.TabIndex = 99
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(39, 43)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(78, 17)
        Me.Label10.TabIndex = 98
        Me.Label10.Text = "Start Y"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_l4
        '
        Me.LAB_l4.AutoSize = True
        Me.LAB_l4.Location = New System.Drawing.Point(185, 22)
        Me.LAB_l4.Name = "LAB_l4"
        Me.LAB_l4.Size = New System.Drawing.Size(13, 13)
        Me.LAB_l4.TabIndex = 97
        Me.LAB_l4.Text = "ft"
        '
        'TXT_X1
        '
        Me.TXT_X1.Location = New System.Drawing.Point(120, 19)
        Me.TXT_X1.Name = "TXT_X1"
        Me.TXT_X1.Size = New System.Drawing.Size(59, 20)
        Me.TXT_X1.TabIndex = 96
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(39, 20)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(78, 17)
        Me.Label9.TabIndex = 95
        Me.Label9.Text = "Start X"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_WallSeg
        '
        Me.GRB_WallSeg.Controls.Add(Me.Label6)
        Me.GRB_WallSeg.Controls.Add(Me.CBX_WallSegment)
        Me.GRB_WallSeg.Controls.Add(Me.Label5)
        Me.GRB_WallSeg.Controls.Add(Me.CBX_WallPerimeter)
        Me.GRB_WallSeg.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_WallSeg.Location = New System.Drawing.Point(0, 268)
        Me.GRB_WallSeg.Name = "GRB_WallSeg"
        Me.GRB_WallSeg.Size = New System.Drawing.Size(484, 73)
        Me.GRB_WallSeg.TabIndex = 101
        Me.GRB_WallSeg.TabStop = False
        Me.GRB_WallSeg.Text = "3. Connect to excavation wall segment"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(38, 47)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(79, 16)
        Me.Label6.TabIndex = 92
        Me.Label6.Text = "Wall Segment"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_WallSegment
        '
        Me.CBX_WallSegment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WallSegment.FormattingEnabled = True
        Me.CBX_WallSegment.Items.AddRange(New Object() {"User defined coordinates", "Excavation wall segment"})
        Me.CBX_WallSegment.Location = New System.Drawing.Point(120, 46)
        Me.CBX_WallSegment.Name = "CBX_WallSegment"
        Me.CBX_WallSegment.Size = New System.Drawing.Size(196, 21)
        Me.CBX_WallSegment.TabIndex = 91
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(38, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(79, 16)
        Me.Label5.TabIndex = 90
        Me.Label5.Text = "Wall Perimeter"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_WallPerimeter
        '
        Me.CBX_WallPerimeter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WallPerimeter.FormattingEnabled = True
        Me.CBX_WallPerimeter.Items.AddRange(New Object() {"User defined coordinates", "Excavation wall segment"})
        Me.CBX_WallPerimeter.Location = New System.Drawing.Point(120, 19)
        Me.CBX_WallPerimeter.Name = "CBX_WallPerimeter"
        Me.CBX_WallPerimeter.Size = New System.Drawing.Size(196, 21)
        Me.CBX_WallPerimeter.TabIndex = 89
        '
        'CBX_GeneralTyoe
        '
        Me.CBX_GeneralTyoe.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_GeneralTyoe.FormattingEnabled = True
        Me.CBX_GeneralTyoe.Items.AddRange(New Object() {"Basement wall attached to wall segment", "Internal wall, not attached to wall segment"})
        Me.CBX_GeneralTyoe.Location = New System.Drawing.Point(120, 117)
        Me.CBX_GeneralTyoe.Name = "CBX_GeneralTyoe"
        Me.CBX_GeneralTyoe.Size = New System.Drawing.Size(289, 21)
        Me.CBX_GeneralTyoe.TabIndex = 105
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(37, 121)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(78, 17)
        Me.Label14.TabIndex = 106
        Me.Label14.Text = "General Type"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_Slabs
        '
        Me.GRB_Slabs.Controls.Add(Me.Label15)
        Me.GRB_Slabs.Controls.Add(Me.CBX_BottomSlab)
        Me.GRB_Slabs.Controls.Add(Me.Label16)
        Me.GRB_Slabs.Controls.Add(Me.CBX_TopSlab)
        Me.GRB_Slabs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_Slabs.Location = New System.Drawing.Point(0, 341)
        Me.GRB_Slabs.Name = "GRB_Slabs"
        Me.GRB_Slabs.Size = New System.Drawing.Size(484, 74)
        Me.GRB_Slabs.TabIndex = 102
        Me.GRB_Slabs.TabStop = False
        Me.GRB_Slabs.Text = "4. Connect to slabs"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(38, 47)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(79, 16)
        Me.Label15.TabIndex = 92
        Me.Label15.Text = "Bottom slab"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_BottomSlab
        '
        Me.CBX_BottomSlab.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_BottomSlab.FormattingEnabled = True
        Me.CBX_BottomSlab.Items.AddRange(New Object() {"Not connected"})
        Me.CBX_BottomSlab.Location = New System.Drawing.Point(120, 46)
        Me.CBX_BottomSlab.Name = "CBX_BottomSlab"
        Me.CBX_BottomSlab.Size = New System.Drawing.Size(196, 21)
        Me.CBX_BottomSlab.TabIndex = 91
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(38, 20)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(79, 16)
        Me.Label16.TabIndex = 90
        Me.Label16.Text = "Top slab"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_TopSlab
        '
        Me.CBX_TopSlab.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TopSlab.FormattingEnabled = True
        Me.CBX_TopSlab.Items.AddRange(New Object() {"Not connected"})
        Me.CBX_TopSlab.Location = New System.Drawing.Point(120, 19)
        Me.CBX_TopSlab.Name = "CBX_TopSlab"
        Me.CBX_TopSlab.Size = New System.Drawing.Size(196, 21)
        Me.CBX_TopSlab.TabIndex = 89
        '
        'FRM_BasementWall
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(212, 228, 243)
        Me.ClientSize = New System.Drawing.Size(484, 449)
        Me.Controls.Add(Me.GRB_Slabs)
        Me.Controls.Add(Me.GRB_WallSeg)
        Me.Controls.Add(Me.GRB_UserCoord)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_BasementWall"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Basement Wall"
        Me.Panel3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GRB_UserCoord.ResumeLayout(False)
        Me.GRB_UserCoord.PerformLayout()
        Me.GRB_WallSeg.ResumeLayout(False)
        Me.GRB_Slabs.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Private WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Private WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_L3 As System.Windows.Forms.Label
    Friend WithEvents TXT_THICK As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents TXT_Zbase As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents TXT_Z As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CBX_NodeMode As System.Windows.Forms.ComboBox
    Friend WithEvents GRB_UserCoord As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_L5 As System.Windows.Forms.Label
    Friend WithEvents TXT_Y1 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents LAB_l4 As System.Windows.Forms.Label
    Friend WithEvents TXT_X1 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GRB_WallSeg As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CBX_WallSegment As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CBX_WallPerimeter As System.Windows.Forms.ComboBox
    Friend WithEvents LAB_l7 As System.Windows.Forms.Label
    Friend WithEvents TXT_Y2 As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents LAB_L6 As System.Windows.Forms.Label
    Friend WithEvents TXT_X2 As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TXT_RemoveStage As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TXT_StageAct As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents CBX_GeneralTyoe As System.Windows.Forms.ComboBox
    Friend WithEvents GRB_Slabs As System.Windows.Forms.GroupBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents CBX_BottomSlab As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents CBX_TopSlab As System.Windows.Forms.ComboBox
End Class
End Namespace
