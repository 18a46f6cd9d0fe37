Namespace DEEPEX2014
Partial Class FRM_TunnelSec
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.RBTN_New1 = New Elegant.Ui.Button()
        Me.LST = New System.Windows.Forms.ListBox()
        Me.BTN_CLONE = New Elegant.Ui.Button()
        Me.RBTN_Delete1 = New Elegant.Ui.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.CBX_SHAPE_TYPE = New System.Windows.Forms.ComboBox()
        Me.PAN_MAIN = New System.Windows.Forms.Panel()
        Me.GRB_DRAW = New System.Windows.Forms.GroupBox()
        Me.DrawWindow = New System.Windows.Forms.PictureBox()
        Me.PanelSEC2 = New System.Windows.Forms.Panel()
        Me.TAB_sections = New System.Windows.Forms.TabControl()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.BTN_RecEditBase = New System.Windows.Forms.Button()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.CBX_RecLiningBase = New System.Windows.Forms.ComboBox()
        Me.BTN_RecEditWall = New System.Windows.Forms.Button()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.CBX_RecLiningWall = New System.Windows.Forms.ComboBox()
        Me.BTN_RecEditRoof = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CBX_RecLiningRoof = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.TXT_Rec_B = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.LAB_L4 = New System.Windows.Forms.Label()
        Me.TXT_Rec_H = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.BTN_Circ_edit_Final_I = New System.Windows.Forms.Button()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.CBX_cirFinalLining = New System.Windows.Forms.ComboBox()
        Me.GRP_circ_InitialLining = New System.Windows.Forms.GroupBox()
        Me.BTN_Circ_edit_Final_L = New System.Windows.Forms.Button()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.CBX_cirInitialLining = New System.Windows.Forms.ComboBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.CHK_CircHasInitialLining = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LAB_L5 = New System.Windows.Forms.Label()
        Me.TXT_CirR = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.BTN_HSEditBase = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.CBX_HSLiningBase = New System.Windows.Forms.ComboBox()
        Me.BTN_HSEditWall = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.CBX_HSLiningWall = New System.Windows.Forms.ComboBox()
        Me.BTN_HSEditRoof = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.CBX_HSLiningRoof = New System.Windows.Forms.ComboBox()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.LAB_L6 = New System.Windows.Forms.Label()
        Me.TXT_HS_B = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.LAB_L8 = New System.Windows.Forms.Label()
        Me.TXT_HS_H = New System.Windows.Forms.TextBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.LAB_L7 = New System.Windows.Forms.Label()
        Me.TXT_HS_r = New System.Windows.Forms.TextBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GRP_ovalHorBASE = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.LAB_L11 = New System.Windows.Forms.Label()
        Me.TXT_Oval_H = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.BTN_OVALEditBase = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CBX_OVALLiningBase = New System.Windows.Forms.ComboBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.BTN_OVALEditWall = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CBX_OVALLiningWall = New System.Windows.Forms.ComboBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.CHK_OVAL_hasbase = New System.Windows.Forms.CheckBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.LAB_L9 = New System.Windows.Forms.Label()
        Me.TXT_OVAL_rH = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.LAB_L10 = New System.Windows.Forms.Label()
        Me.TXT_OVAL_rV = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.GRP_user = New System.Windows.Forms.GroupBox()
        Me.GRPB_segmentLining = New System.Windows.Forms.GroupBox()
        Me.BTN_SEG_delete = New Elegant.Ui.Button()
        Me.BTN_SEG_add = New Elegant.Ui.Button()
        Me.DGV_linings = New System.Windows.Forms.DataGridView()
        Me.DGV_USER_NAME = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGV_USER_SECTION = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Edit = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.DGV_segments = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel12 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GRB_TrackBase = New System.Windows.Forms.GroupBox()
        Me.PAN_FILLER = New System.Windows.Forms.Panel()
        Me.Panel13 = New System.Windows.Forms.Panel()
        Me.PAN_BASE_OPEN_DIM = New System.Windows.Forms.Panel()
        Me.LAB_L26 = New System.Windows.Forms.Label()
        Me.TXT_Open_height = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.LAB_L25 = New System.Windows.Forms.Label()
        Me.TXT_OpenWidth_W = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.CBX_BaseOpening = New System.Windows.Forms.ComboBox()
        Me.Panel14 = New System.Windows.Forms.Panel()
        Me.PAN_TwoStageH = New System.Windows.Forms.Panel()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.CBX_CONC2 = New System.Windows.Forms.ComboBox()
        Me.LAB_L21 = New System.Windows.Forms.Label()
        Me.TXT_Filler_H2 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CHK_Filler_TwoStage = New System.Windows.Forms.CheckBox()
        Me.Panel17 = New System.Windows.Forms.Panel()
        Me.PAN_FILLER_EL = New System.Windows.Forms.Panel()
        Me.LAB_L24 = New System.Windows.Forms.Label()
        Me.TXT_FILLER_Z = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.PAN_FILLER_RTOP = New System.Windows.Forms.Panel()
        Me.LAB_L23 = New System.Windows.Forms.Label()
        Me.TXT_FILLER_RTOP = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.PAN_FILLER_HTOTAL = New System.Windows.Forms.Panel()
        Me.LAB_L22 = New System.Windows.Forms.Label()
        Me.TXT_Filler_Htotal = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Panel15 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CBX_Filler_PositionDef = New System.Windows.Forms.ComboBox()
        Me.Panel16 = New System.Windows.Forms.Panel()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TXT_FillerRotation = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.CBX_Conc1 = New System.Windows.Forms.ComboBox()
        Me.CHK_HasTrackFille = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button2N = New Elegant.Ui.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LAB_KX1 = New System.Windows.Forms.Label()
        Me.TXT_Permeability = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.RenderTimer = New System.Windows.Forms.Timer(Me.components)
        Me.CNTM_Perm = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ConcreteLining10E10MsecToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConcreteWithGrouting1510E10MsecToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Permeable0001MsecToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox3.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.PAN_MAIN.SuspendLayout()
        Me.GRB_DRAW.SuspendLayout()
        CType(Me.DrawWindow, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelSEC2.SuspendLayout()
        Me.TAB_sections.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GRP_circ_InitialLining.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GRP_ovalHorBASE.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GRP_user.SuspendLayout()
        Me.GRPB_segmentLining.SuspendLayout()
        CType(Me.DGV_linings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGV_segments, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel12.SuspendLayout()
        Me.GRB_TrackBase.SuspendLayout()
        Me.PAN_FILLER.SuspendLayout()
        Me.Panel13.SuspendLayout()
        Me.PAN_BASE_OPEN_DIM.SuspendLayout()
        Me.Panel14.SuspendLayout()
        Me.PAN_TwoStageH.SuspendLayout()
        Me.Panel17.SuspendLayout()
        Me.PAN_FILLER_EL.SuspendLayout()
        Me.PAN_FILLER_RTOP.SuspendLayout()
        Me.PAN_FILLER_HTOTAL.SuspendLayout()
        Me.Panel15.SuspendLayout()
        Me.Panel16.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CNTM_Perm.SuspendLayout()
        Me.SuspendLayout()
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox3.Controls.Add(Me.RBTN_New1)
        Me.GroupBox3.Controls.Add(Me.LST)
        Me.GroupBox3.Controls.Add(Me.BTN_CLONE)
        Me.GroupBox3.Controls.Add(Me.RBTN_Delete1)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox3.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(6)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(6)
        Me.GroupBox3.Size = New System.Drawing.Size(221, 630)
        Me.GroupBox3.TabIndex = 82
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Tunnel Section"
        '
        'RBTN_New1
        '
        Me.RBTN_New1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_New1.Id = "7534d55e-99a9-4f17-87a3-9d83af4f6494"
        Me.RBTN_New1.Location = New System.Drawing.Point(6, 517)
        Me.RBTN_New1.Name = "RBTN_New1"
        Me.RBTN_New1.Size = New System.Drawing.Size(209, 34)
        Me.RBTN_New1.TabIndex = 6
        Me.RBTN_New1.Text = "Add New Section"
        Me.RBTN_New1.WordWrap = True
        '
        'LST
        '
        Me.LST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST.Location = New System.Drawing.Point(6, 19)
        Me.LST.Margin = New System.Windows.Forms.Padding(6)
        Me.LST.Name = "LST"
        Me.LST.Size = New System.Drawing.Size(209, 532)
        Me.LST.TabIndex = 5
        '
        'BTN_CLONE
        '
        Me.BTN_CLONE.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_CLONE.Id = "76d8891d-618d-4092-a039-5bda8f7d39b9"
        Me.BTN_CLONE.Location = New System.Drawing.Point(6, 551)
        Me.BTN_CLONE.Name = "BTN_CLONE"
        Me.BTN_CLONE.Size = New System.Drawing.Size(209, 34)
        Me.BTN_CLONE.TabIndex = 8
        Me.BTN_CLONE.Text = "Clone section"
        Me.BTN_CLONE.WordWrap = True
        '
        'RBTN_Delete1
        '
        Me.RBTN_Delete1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_Delete1.Id = "6aada176-24cc-481f-b90f-55cae8c21d6f"
        Me.RBTN_Delete1.Location = New System.Drawing.Point(6, 585)
        Me.RBTN_Delete1.Name = "RBTN_Delete1"
        Me.RBTN_Delete1.Size = New System.Drawing.Size(209, 39)
        Me.RBTN_Delete1.TabIndex = 7
        Me.RBTN_Delete1.Text = "Delete Selected Section"
        Me.RBTN_Delete1.WordWrap = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.BTNOk)
        Me.Panel3.Controls.Add(Me.Panel8)
        Me.Panel3.Controls.Add(Me.BTNCancel)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 630)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(1264, 36)
        Me.Panel3.TabIndex = 83
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "2d15fe95-144f-4bfa-b4fc-aa74804b62e1"
        Me.BTNOk.Location = New System.Drawing.Point(1095, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 36)
        Me.BTNOk.TabIndex = 68
        Me.BTNOk.Text = "OK"
        '
        'Panel8
        '
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel8.Location = New System.Drawing.Point(1170, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(19, 36)
        Me.Panel8.TabIndex = 71
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "7be4a290-9513-4b08-9b98-ab2aacea1d86"
        Me.BTNCancel.Location = New System.Drawing.Point(1189, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 36)
        Me.BTNCancel.TabIndex = 69
        Me.BTNCancel.Text = "Cancel"
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(91, 19)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(196, 20)
        Me.TXT_Name.TabIndex = 8
        '
        'CBX_SHAPE_TYPE
        '
        Me.CBX_SHAPE_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SHAPE_TYPE.FormattingEnabled = True
        Me.CBX_SHAPE_TYPE.Items.AddRange(New Object() {"Circular", "Rectangular", "Horse shoe", "Oval", "User"})
        Me.CBX_SHAPE_TYPE.Location = New System.Drawing.Point(91, 45)
        Me.CBX_SHAPE_TYPE.Name = "CBX_SHAPE_TYPE"
        Me.CBX_SHAPE_TYPE.Size = New System.Drawing.Size(195, 21)
        Me.CBX_SHAPE_TYPE.TabIndex = 69
        '
        'PAN_MAIN
        '
        Me.PAN_MAIN.Controls.Add(Me.GRB_DRAW)
        Me.PAN_MAIN.Controls.Add(Me.GroupBox1)
        Me.PAN_MAIN.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PAN_MAIN.Enabled = False
        Me.PAN_MAIN.Location = New System.Drawing.Point(221, 0)
        Me.PAN_MAIN.Name = "PAN_MAIN"
        Me.PAN_MAIN.Size = New System.Drawing.Size(1043, 630)
        Me.PAN_MAIN.TabIndex = 84
        '
        'GRB_DRAW
        '
        Me.GRB_DRAW.Controls.Add(Me.DrawWindow)
        Me.GRB_DRAW.Controls.Add(Me.PanelSEC2)
        Me.GRB_DRAW.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_DRAW.Location = New System.Drawing.Point(0, 73)
        Me.GRB_DRAW.Name = "GRB_DRAW"
        Me.GRB_DRAW.Size = New System.Drawing.Size(1043, 557)
        Me.GRB_DRAW.TabIndex = 72
        Me.GRB_DRAW.TabStop = False
        Me.GRB_DRAW.Text = "Section drawing"
        '
        'DrawWindow
        '
        Me.DrawWindow.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DrawWindow.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DrawWindow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DrawWindow.Location = New System.Drawing.Point(463, 16)
        Me.DrawWindow.Name = "DrawWindow"
        Me.DrawWindow.Size = New System.Drawing.Size(577, 538)
        Me.DrawWindow.TabIndex = 3
        Me.DrawWindow.TabStop = False
        '
        'PanelSEC2
        '
        Me.PanelSEC2.Controls.Add(Me.TAB_sections)
        Me.PanelSEC2.Controls.Add(Me.GRB_TrackBase)
        Me.PanelSEC2.Dock = System.Windows.Forms.DockStyle.Left
        Me.PanelSEC2.Location = New System.Drawing.Point(3, 16)
        Me.PanelSEC2.Name = "PanelSEC2"
        Me.PanelSEC2.Size = New System.Drawing.Size(460, 538)
        Me.PanelSEC2.TabIndex = 10
        '
        'TAB_sections
        '
        Me.TAB_sections.Controls.Add(Me.TabPage3)
        Me.TAB_sections.Controls.Add(Me.TabPage1)
        Me.TAB_sections.Controls.Add(Me.TabPage5)
        Me.TAB_sections.Controls.Add(Me.TabPage2)
        Me.TAB_sections.Controls.Add(Me.TabPage4)
        Me.TAB_sections.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TAB_sections.Location = New System.Drawing.Point(0, 0)
        Me.TAB_sections.Name = "TAB_sections"
        Me.TAB_sections.SelectedIndex = 0
        Me.TAB_sections.Size = New System.Drawing.Size(460, 329)
        Me.TAB_sections.TabIndex = 9
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.GroupBox4)
        Me.TabPage3.Controls.Add(Me.GroupBox2)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(452, 303)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "box"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.BTN_RecEditBase)
        Me.GroupBox4.Controls.Add(Me.Label16)
        Me.GroupBox4.Controls.Add(Me.CBX_RecLiningBase)
        Me.GroupBox4.Controls.Add(Me.BTN_RecEditWall)
        Me.GroupBox4.Controls.Add(Me.Label17)
        Me.GroupBox4.Controls.Add(Me.CBX_RecLiningWall)
        Me.GroupBox4.Controls.Add(Me.BTN_RecEditRoof)
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Controls.Add(Me.CBX_RecLiningRoof)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.Location = New System.Drawing.Point(3, 93)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(446, 132)
        Me.GroupBox4.TabIndex = 14
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Final lining properties"
        '
        'BTN_RecEditBase
        '
        Me.BTN_RecEditBase.Location = New System.Drawing.Point(348, 101)
        Me.BTN_RecEditBase.Name = "BTN_RecEditBase"
        Me.BTN_RecEditBase.Size = New System.Drawing.Size(42, 22)
        Me.BTN_RecEditBase.TabIndex = 98
        Me.BTN_RecEditBase.Text = "Edit "
        Me.BTN_RecEditBase.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(9, 101)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(109, 17)
        Me.Label16.TabIndex = 97
        Me.Label16.Text = "Base lining section:"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_RecLiningBase
        '
        Me.CBX_RecLiningBase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_RecLiningBase.FormattingEnabled = True
        Me.CBX_RecLiningBase.Items.AddRange(New Object() {"Concrete", "Steel"})
        Me.CBX_RecLiningBase.Location = New System.Drawing.Point(124, 100)
        Me.CBX_RecLiningBase.Name = "CBX_RecLiningBase"
        Me.CBX_RecLiningBase.Size = New System.Drawing.Size(218, 21)
        Me.CBX_RecLiningBase.TabIndex = 99
        '
        'BTN_RecEditWall
        '
        Me.BTN_RecEditWall.Location = New System.Drawing.Point(348, 63)
        Me.BTN_RecEditWall.Name = "BTN_RecEditWall"
        Me.BTN_RecEditWall.Size = New System.Drawing.Size(42, 22)
        Me.BTN_RecEditWall.TabIndex = 95
        Me.BTN_RecEditWall.Text = "Edit "
        Me.BTN_RecEditWall.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(9, 63)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(109, 17)
        Me.Label17.TabIndex = 94
        Me.Label17.Text = "Wall lining section:"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_RecLiningWall
        '
        Me.CBX_RecLiningWall.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_RecLiningWall.FormattingEnabled = True
        Me.CBX_RecLiningWall.Items.AddRange(New Object() {"Concrete", "Steel"})
        Me.CBX_RecLiningWall.Location = New System.Drawing.Point(124, 62)
        Me.CBX_RecLiningWall.Name = "CBX_RecLiningWall"
        Me.CBX_RecLiningWall.Size = New System.Drawing.Size(218, 21)
        Me.CBX_RecLiningWall.TabIndex = 96
        '
        'BTN_RecEditRoof
        '
        Me.BTN_RecEditRoof.Location = New System.Drawing.Point(348, 24)
        Me.BTN_RecEditRoof.Name = "BTN_RecEditRoof"
        Me.BTN_RecEditRoof.Size = New System.Drawing.Size(42, 22)
        Me.BTN_RecEditRoof.TabIndex = 88
        Me.BTN_RecEditRoof.Text = "Edit "
        Me.BTN_RecEditRoof.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(9, 25)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(109, 17)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "roof lining section:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_RecLiningRoof
        '
        Me.CBX_RecLiningRoof.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_RecLiningRoof.FormattingEnabled = True
        Me.CBX_RecLiningRoof.Items.AddRange(New Object() {"Concrete", "Steel"})
        Me.CBX_RecLiningRoof.Location = New System.Drawing.Point(124, 24)
        Me.CBX_RecLiningRoof.Name = "CBX_RecLiningRoof"
        Me.CBX_RecLiningRoof.Size = New System.Drawing.Size(218, 21)
        Me.CBX_RecLiningRoof.TabIndex = 87
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Panel10)
        Me.GroupBox2.Controls.Add(Me.Panel11)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(446, 90)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Final lining properties"
        '
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.LAB_L3)
        Me.Panel10.Controls.Add(Me.TXT_Rec_B)
        Me.Panel10.Controls.Add(Me.Label10)
        Me.Panel10.Location = New System.Drawing.Point(9, 19)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(231, 29)
        Me.Panel10.TabIndex = 5
        '
        'LAB_L3
        '
        Me.LAB_L3.AutoSize = True
        Me.LAB_L3.Location = New System.Drawing.Point(197, 8)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L3.TabIndex = 8
        Me.LAB_L3.Text = "ft"
        '
        'TXT_Rec_B
        '
        Me.TXT_Rec_B.Location = New System.Drawing.Point(132, 3)
        Me.TXT_Rec_B.Name = "TXT_Rec_B"
        Me.TXT_Rec_B.Size = New System.Drawing.Size(59, 20)
        Me.TXT_Rec_B.TabIndex = 7
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(38, 4)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(92, 17)
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "Base width B"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.LAB_L4)
        Me.Panel11.Controls.Add(Me.TXT_Rec_H)
        Me.Panel11.Controls.Add(Me.Label12)
        Me.Panel11.Location = New System.Drawing.Point(9, 54)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(231, 26)
        Me.Panel11.TabIndex = 4
        '
        'LAB_L4
        '
        Me.LAB_L4.AutoSize = True
        Me.LAB_L4.Location = New System.Drawing.Point(197, 6)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L4.TabIndex = 6
        Me.LAB_L4.Text = "ft"
        '
        'TXT_Rec_H
        '
        Me.TXT_Rec_H.Location = New System.Drawing.Point(132, 3)
        Me.TXT_Rec_H.Name = "TXT_Rec_H"
        Me.TXT_Rec_H.Size = New System.Drawing.Size(59, 20)
        Me.TXT_Rec_H.TabIndex = 5
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(50, 4)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(80, 17)
        Me.Label12.TabIndex = 4
        Me.Label12.Text = "Height H"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.GroupBox5)
        Me.TabPage1.Controls.Add(Me.GRP_circ_InitialLining)
        Me.TabPage1.Controls.Add(Me.GroupBox6)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(452, 293)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Circle"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.BTN_Circ_edit_Final_I)
        Me.GroupBox5.Controls.Add(Me.Label28)
        Me.GroupBox5.Controls.Add(Me.CBX_cirFinalLining)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox5.Location = New System.Drawing.Point(3, 151)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(446, 61)
        Me.GroupBox5.TabIndex = 12
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Final lining properties"
        '
        'BTN_Circ_edit_Final_I
        '
        Me.BTN_Circ_edit_Final_I.Location = New System.Drawing.Point(348, 24)
        Me.BTN_Circ_edit_Final_I.Name = "BTN_Circ_edit_Final_I"
        Me.BTN_Circ_edit_Final_I.Size = New System.Drawing.Size(42, 22)
        Me.BTN_Circ_edit_Final_I.TabIndex = 86
        Me.BTN_Circ_edit_Final_I.Text = "Edit "
        Me.BTN_Circ_edit_Final_I.UseVisualStyleBackColor = True
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(9, 25)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(109, 17)
        Me.Label28.TabIndex = 3
        Me.Label28.Text = "final lining section:"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_cirFinalLining
        '
        Me.CBX_cirFinalLining.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_cirFinalLining.FormattingEnabled = True
        Me.CBX_cirFinalLining.Items.AddRange(New Object() {"Concrete", "Steel"})
        Me.CBX_cirFinalLining.Location = New System.Drawing.Point(124, 24)
        Me.CBX_cirFinalLining.Name = "CBX_cirFinalLining"
        Me.CBX_cirFinalLining.Size = New System.Drawing.Size(218, 21)
        Me.CBX_cirFinalLining.TabIndex = 87
        '
        'GRP_circ_InitialLining
        '
        Me.GRP_circ_InitialLining.Controls.Add(Me.BTN_Circ_edit_Final_L)
        Me.GRP_circ_InitialLining.Controls.Add(Me.Label27)
        Me.GRP_circ_InitialLining.Controls.Add(Me.CBX_cirInitialLining)
        Me.GRP_circ_InitialLining.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRP_circ_InitialLining.Location = New System.Drawing.Point(3, 90)
        Me.GRP_circ_InitialLining.Name = "GRP_circ_InitialLining"
        Me.GRP_circ_InitialLining.Size = New System.Drawing.Size(446, 61)
        Me.GRP_circ_InitialLining.TabIndex = 8
        Me.GRP_circ_InitialLining.TabStop = False
        Me.GRP_circ_InitialLining.Text = "Initial lining properties"
        '
        'BTN_Circ_edit_Final_L
        '
        Me.BTN_Circ_edit_Final_L.Location = New System.Drawing.Point(348, 25)
        Me.BTN_Circ_edit_Final_L.Name = "BTN_Circ_edit_Final_L"
        Me.BTN_Circ_edit_Final_L.Size = New System.Drawing.Size(42, 22)
        Me.BTN_Circ_edit_Final_L.TabIndex = 88
        Me.BTN_Circ_edit_Final_L.Text = "Edit "
        Me.BTN_Circ_edit_Final_L.UseVisualStyleBackColor = True
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(9, 25)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(109, 17)
        Me.Label27.TabIndex = 3
        Me.Label27.Text = "Initial lining section:"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_cirInitialLining
        '
        Me.CBX_cirInitialLining.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_cirInitialLining.FormattingEnabled = True
        Me.CBX_cirInitialLining.Items.AddRange(New Object() {"Concrete", "Steel"})
        Me.CBX_cirInitialLining.Location = New System.Drawing.Point(124, 24)
        Me.CBX_cirInitialLining.Name = "CBX_cirInitialLining"
        Me.CBX_cirInitialLining.Size = New System.Drawing.Size(218, 21)
        Me.CBX_cirInitialLining.TabIndex = 87
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.CHK_CircHasInitialLining)
        Me.GroupBox6.Controls.Add(Me.Panel1)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox6.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(446, 87)
        Me.GroupBox6.TabIndex = 11
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Final lining properties"
        '
        'CHK_CircHasInitialLining
        '
        Me.CHK_CircHasInitialLining.AutoSize = True
        Me.CHK_CircHasInitialLining.Location = New System.Drawing.Point(12, 52)
        Me.CHK_CircHasInitialLining.Name = "CHK_CircHasInitialLining"
        Me.CHK_CircHasInitialLining.Size = New System.Drawing.Size(182, 17)
        Me.CHK_CircHasInitialLining.TabIndex = 11
        Me.CHK_CircHasInitialLining.Text = "Has permanent and initial section"
        Me.CHK_CircHasInitialLining.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.LAB_L5)
        Me.Panel1.Controls.Add(Me.TXT_CirR)
        Me.Panel1.Controls.Add(Me.Label26)
        Me.Panel1.Location = New System.Drawing.Point(9, 19)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(164, 27)
        Me.Panel1.TabIndex = 7
        '
        'LAB_L5
        '
        Me.LAB_L5.AutoSize = True
        Me.LAB_L5.Location = New System.Drawing.Point(122, 7)
        Me.LAB_L5.Name = "LAB_L5"
        Me.LAB_L5.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L5.TabIndex = 2
        Me.LAB_L5.Text = "ft"
        '
        'TXT_CirR
        '
        Me.TXT_CirR.Location = New System.Drawing.Point(57, 4)
        Me.TXT_CirR.Name = "TXT_CirR"
        Me.TXT_CirR.Size = New System.Drawing.Size(59, 20)
        Me.TXT_CirR.TabIndex = 1
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(17, 5)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(37, 17)
        Me.Label26.TabIndex = 0
        Me.Label26.Text = "r"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage5.Controls.Add(Me.GroupBox8)
        Me.TabPage5.Controls.Add(Me.GroupBox10)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(452, 303)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "HorseShoe"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.BTN_HSEditBase)
        Me.GroupBox8.Controls.Add(Me.Label13)
        Me.GroupBox8.Controls.Add(Me.CBX_HSLiningBase)
        Me.GroupBox8.Controls.Add(Me.BTN_HSEditWall)
        Me.GroupBox8.Controls.Add(Me.Label14)
        Me.GroupBox8.Controls.Add(Me.CBX_HSLiningWall)
        Me.GroupBox8.Controls.Add(Me.BTN_HSEditRoof)
        Me.GroupBox8.Controls.Add(Me.Label15)
        Me.GroupBox8.Controls.Add(Me.CBX_HSLiningRoof)
        Me.GroupBox8.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox8.Location = New System.Drawing.Point(3, 121)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(446, 156)
        Me.GroupBox8.TabIndex = 15
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Lining properties"
        '
        'BTN_HSEditBase
        '
        Me.BTN_HSEditBase.Location = New System.Drawing.Point(348, 78)
        Me.BTN_HSEditBase.Name = "BTN_HSEditBase"
        Me.BTN_HSEditBase.Size = New System.Drawing.Size(42, 22)
        Me.BTN_HSEditBase.TabIndex = 98
        Me.BTN_HSEditBase.Text = "Edit "
        Me.BTN_HSEditBase.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(9, 78)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(109, 17)
        Me.Label13.TabIndex = 97
        Me.Label13.Text = "Base lining section:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_HSLiningBase
        '
        Me.CBX_HSLiningBase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_HSLiningBase.FormattingEnabled = True
        Me.CBX_HSLiningBase.Items.AddRange(New Object() {"Concrete", "Steel"})
        Me.CBX_HSLiningBase.Location = New System.Drawing.Point(124, 77)
        Me.CBX_HSLiningBase.Name = "CBX_HSLiningBase"
        Me.CBX_HSLiningBase.Size = New System.Drawing.Size(218, 21)
        Me.CBX_HSLiningBase.TabIndex = 99
        '
        'BTN_HSEditWall
        '
        Me.BTN_HSEditWall.Location = New System.Drawing.Point(348, 51)
        Me.BTN_HSEditWall.Name = "BTN_HSEditWall"
        Me.BTN_HSEditWall.Size = New System.Drawing.Size(42, 22)
        Me.BTN_HSEditWall.TabIndex = 95
        Me.BTN_HSEditWall.Text = "Edit "
        Me.BTN_HSEditWall.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(9, 51)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(109, 17)
        Me.Label14.TabIndex = 94
        Me.Label14.Text = "Wall lining section:"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_HSLiningWall
        '
        Me.CBX_HSLiningWall.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_HSLiningWall.FormattingEnabled = True
        Me.CBX_HSLiningWall.Items.AddRange(New Object() {"Concrete", "Steel"})
        Me.CBX_HSLiningWall.Location = New System.Drawing.Point(124, 50)
        Me.CBX_HSLiningWall.Name = "CBX_HSLiningWall"
        Me.CBX_HSLiningWall.Size = New System.Drawing.Size(218, 21)
        Me.CBX_HSLiningWall.TabIndex = 96
        '
        'BTN_HSEditRoof
        '
        Me.BTN_HSEditRoof.Location = New System.Drawing.Point(348, 24)
        Me.BTN_HSEditRoof.Name = "BTN_HSEditRoof"
        Me.BTN_HSEditRoof.Size = New System.Drawing.Size(42, 22)
        Me.BTN_HSEditRoof.TabIndex = 88
        Me.BTN_HSEditRoof.Text = "Edit "
        Me.BTN_HSEditRoof.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(9, 25)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(109, 17)
        Me.Label15.TabIndex = 3
        Me.Label15.Text = "roof lining section:"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_HSLiningRoof
        '
        Me.CBX_HSLiningRoof.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_HSLiningRoof.FormattingEnabled = True
        Me.CBX_HSLiningRoof.Items.AddRange(New Object() {"Concrete", "Steel"})
        Me.CBX_HSLiningRoof.Location = New System.Drawing.Point(124, 24)
        Me.CBX_HSLiningRoof.Name = "CBX_HSLiningRoof"
        Me.CBX_HSLiningRoof.Size = New System.Drawing.Size(218, 21)
        Me.CBX_HSLiningRoof.TabIndex = 87
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.Panel6)
        Me.GroupBox10.Controls.Add(Me.Panel7)
        Me.GroupBox10.Controls.Add(Me.Panel9)
        Me.GroupBox10.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox10.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(446, 118)
        Me.GroupBox10.TabIndex = 14
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Final lining properties"
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.LAB_L6)
        Me.Panel6.Controls.Add(Me.TXT_HS_B)
        Me.Panel6.Controls.Add(Me.Label42)
        Me.Panel6.Location = New System.Drawing.Point(9, 15)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(231, 29)
        Me.Panel6.TabIndex = 5
        '
        'LAB_L6
        '
        Me.LAB_L6.AutoSize = True
        Me.LAB_L6.Location = New System.Drawing.Point(197, 8)
        Me.LAB_L6.Name = "LAB_L6"
        Me.LAB_L6.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L6.TabIndex = 8
        Me.LAB_L6.Text = "ft"
        '
        'TXT_HS_B
        '
        Me.TXT_HS_B.Location = New System.Drawing.Point(132, 3)
        Me.TXT_HS_B.Name = "TXT_HS_B"
        Me.TXT_HS_B.Size = New System.Drawing.Size(59, 20)
        Me.TXT_HS_B.TabIndex = 7
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(38, 4)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(92, 17)
        Me.Label42.TabIndex = 6
        Me.Label42.Text = "Base width B"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.LAB_L8)
        Me.Panel7.Controls.Add(Me.TXT_HS_r)
        Me.Panel7.Controls.Add(Me.Label44)
        Me.Panel7.Location = New System.Drawing.Point(9, 83)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(231, 26)
        Me.Panel7.TabIndex = 4
        '
        'LAB_L8
        '
        Me.LAB_L8.AutoSize = True
        Me.LAB_L8.Location = New System.Drawing.Point(197, 6)
        Me.LAB_L8.Name = "LAB_L8"
        Me.LAB_L8.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L8.TabIndex = 6
        Me.LAB_L8.Text = "ft"
        '
        'TXT_HS_H
        '
        Me.TXT_HS_H.Location = New System.Drawing.Point(132, 3)
        Me.TXT_HS_H.Name = "TXT_HS_H"
        Me.TXT_HS_H.Size = New System.Drawing.Size(59, 20)
        Me.TXT_HS_H.TabIndex = 5
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(21, 4)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(109, 19)
        Me.Label44.TabIndex = 4
        Me.Label44.Text = "crown Height Hr"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.LAB_L7)
        Me.Panel9.Controls.Add(Me.TXT_HS_H)
        Me.Panel9.Controls.Add(Me.Label46)
        Me.Panel9.Location = New System.Drawing.Point(9, 50)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(231, 27)
        Me.Panel9.TabIndex = 3
        '
        'LAB_L7
        '
        Me.LAB_L7.AutoSize = True
        Me.LAB_L7.Location = New System.Drawing.Point(197, 7)
        Me.LAB_L7.Name = "LAB_L7"
        Me.LAB_L7.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L7.TabIndex = 2
        Me.LAB_L7.Text = "ft"
        '
        'TXT_HS_r
        '
        Me.TXT_HS_r.Location = New System.Drawing.Point(132, 4)
        Me.TXT_HS_r.Name = "TXT_HS_r"
        Me.TXT_HS_r.Size = New System.Drawing.Size(59, 20)
        Me.TXT_HS_r.TabIndex = 1
        '
        'Label46
        '
        Me.Label46.Location = New System.Drawing.Point(41, 5)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(88, 15)
        Me.Label46.TabIndex = 0
        Me.Label46.Text = "Wall Height Hw"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.GRP_ovalHorBASE)
        Me.TabPage2.Controls.Add(Me.GroupBox9)
        Me.TabPage2.Controls.Add(Me.GroupBox7)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(452, 293)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Oval"
        '
        'GRP_ovalHorBASE
        '
        Me.GRP_ovalHorBASE.Controls.Add(Me.Panel2)
        Me.GRP_ovalHorBASE.Controls.Add(Me.BTN_OVALEditBase)
        Me.GRP_ovalHorBASE.Controls.Add(Me.Label6)
        Me.GRP_ovalHorBASE.Controls.Add(Me.CBX_OVALLiningBase)
        Me.GRP_ovalHorBASE.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRP_ovalHorBASE.Location = New System.Drawing.Point(3, 164)
        Me.GRP_ovalHorBASE.Name = "GRP_ovalHorBASE"
        Me.GRP_ovalHorBASE.Size = New System.Drawing.Size(446, 87)
        Me.GRP_ovalHorBASE.TabIndex = 14
        Me.GRP_ovalHorBASE.TabStop = False
        Me.GRP_ovalHorBASE.Text = "Horizontal Base"
        Me.GRP_ovalHorBASE.Visible = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.LAB_L11)
        Me.Panel2.Controls.Add(Me.TXT_Oval_H)
        Me.Panel2.Controls.Add(Me.Label11)
        Me.Panel2.Location = New System.Drawing.Point(9, 21)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(231, 27)
        Me.Panel2.TabIndex = 92
        '
        'LAB_L11
        '
        Me.LAB_L11.AutoSize = True
        Me.LAB_L11.Location = New System.Drawing.Point(197, 7)
        Me.LAB_L11.Name = "LAB_L11"
        Me.LAB_L11.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L11.TabIndex = 2
        Me.LAB_L11.Text = "ft"
        '
        'TXT_Oval_H
        '
        Me.TXT_Oval_H.Location = New System.Drawing.Point(132, 4)
        Me.TXT_Oval_H.Name = "TXT_Oval_H"
        Me.TXT_Oval_H.Size = New System.Drawing.Size(59, 20)
        Me.TXT_Oval_H.TabIndex = 1
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(31, 5)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(98, 15)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = " Height H:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BTN_OVALEditBase
        '
        Me.BTN_OVALEditBase.Location = New System.Drawing.Point(345, 54)
        Me.BTN_OVALEditBase.Name = "BTN_OVALEditBase"
        Me.BTN_OVALEditBase.Size = New System.Drawing.Size(42, 22)
        Me.BTN_OVALEditBase.TabIndex = 91
        Me.BTN_OVALEditBase.Text = "Edit "
        Me.BTN_OVALEditBase.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(6, 55)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(109, 17)
        Me.Label6.TabIndex = 89
        Me.Label6.Text = "lining section:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_OVALLiningBase
        '
        Me.CBX_OVALLiningBase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_OVALLiningBase.FormattingEnabled = True
        Me.CBX_OVALLiningBase.Items.AddRange(New Object() {"Concrete", "Steel"})
        Me.CBX_OVALLiningBase.Location = New System.Drawing.Point(121, 54)
        Me.CBX_OVALLiningBase.Name = "CBX_OVALLiningBase"
        Me.CBX_OVALLiningBase.Size = New System.Drawing.Size(218, 21)
        Me.CBX_OVALLiningBase.TabIndex = 90
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.BTN_OVALEditWall)
        Me.GroupBox9.Controls.Add(Me.Label5)
        Me.GroupBox9.Controls.Add(Me.CBX_OVALLiningWall)
        Me.GroupBox9.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox9.Location = New System.Drawing.Point(3, 116)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(446, 48)
        Me.GroupBox9.TabIndex = 13
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "lining properties"
        '
        'BTN_OVALEditWall
        '
        Me.BTN_OVALEditWall.Location = New System.Drawing.Point(345, 15)
        Me.BTN_OVALEditWall.Name = "BTN_OVALEditWall"
        Me.BTN_OVALEditWall.Size = New System.Drawing.Size(42, 22)
        Me.BTN_OVALEditWall.TabIndex = 91
        Me.BTN_OVALEditWall.Text = "Edit "
        Me.BTN_OVALEditWall.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(6, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(109, 17)
        Me.Label5.TabIndex = 89
        Me.Label5.Text = "lining section:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_OVALLiningWall
        '
        Me.CBX_OVALLiningWall.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_OVALLiningWall.FormattingEnabled = True
        Me.CBX_OVALLiningWall.Items.AddRange(New Object() {"Concrete", "Steel"})
        Me.CBX_OVALLiningWall.Location = New System.Drawing.Point(121, 15)
        Me.CBX_OVALLiningWall.Name = "CBX_OVALLiningWall"
        Me.CBX_OVALLiningWall.Size = New System.Drawing.Size(218, 21)
        Me.CBX_OVALLiningWall.TabIndex = 90
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.CHK_OVAL_hasbase)
        Me.GroupBox7.Controls.Add(Me.Panel5)
        Me.GroupBox7.Controls.Add(Me.Panel4)
        Me.GroupBox7.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox7.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(446, 113)
        Me.GroupBox7.TabIndex = 12
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Final lining properties"
        '
        'CHK_OVAL_hasbase
        '
        Me.CHK_OVAL_hasbase.AutoSize = True
        Me.CHK_OVAL_hasbase.Enabled = False
        Me.CHK_OVAL_hasbase.Location = New System.Drawing.Point(18, 88)
        Me.CHK_OVAL_hasbase.Name = "CHK_OVAL_hasbase"
        Me.CHK_OVAL_hasbase.Size = New System.Drawing.Size(122, 17)
        Me.CHK_OVAL_hasbase.TabIndex = 12
        Me.CHK_OVAL_hasbase.Text = "Has Horizontal Base"
        Me.CHK_OVAL_hasbase.UseVisualStyleBackColor = True
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.LAB_L9)
        Me.Panel5.Controls.Add(Me.TXT_OVAL_rH)
        Me.Panel5.Controls.Add(Me.Label34)
        Me.Panel5.Location = New System.Drawing.Point(9, 19)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(231, 29)
        Me.Panel5.TabIndex = 5
        '
        'LAB_L9
        '
        Me.LAB_L9.AutoSize = True
        Me.LAB_L9.Location = New System.Drawing.Point(197, 8)
        Me.LAB_L9.Name = "LAB_L9"
        Me.LAB_L9.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L9.TabIndex = 8
        Me.LAB_L9.Text = "ft"
        '
        'TXT_OVAL_rH
        '
        Me.TXT_OVAL_rH.Location = New System.Drawing.Point(132, 3)
        Me.TXT_OVAL_rH.Name = "TXT_OVAL_rH"
        Me.TXT_OVAL_rH.Size = New System.Drawing.Size(59, 20)
        Me.TXT_OVAL_rH.TabIndex = 7
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(38, 4)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(92, 17)
        Me.Label34.TabIndex = 6
        Me.Label34.Text = "Hor. Radius rH:"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.LAB_L10)
        Me.Panel4.Controls.Add(Me.TXT_OVAL_rV)
        Me.Panel4.Controls.Add(Me.Label32)
        Me.Panel4.Location = New System.Drawing.Point(9, 54)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(231, 27)
        Me.Panel4.TabIndex = 3
        '
        'LAB_L10
        '
        Me.LAB_L10.AutoSize = True
        Me.LAB_L10.Location = New System.Drawing.Point(197, 7)
        Me.LAB_L10.Name = "LAB_L10"
        Me.LAB_L10.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L10.TabIndex = 2
        Me.LAB_L10.Text = "ft"
        '
        'TXT_OVAL_rV
        '
        Me.TXT_OVAL_rV.Location = New System.Drawing.Point(132, 4)
        Me.TXT_OVAL_rV.Name = "TXT_OVAL_rV"
        Me.TXT_OVAL_rV.Size = New System.Drawing.Size(59, 20)
        Me.TXT_OVAL_rV.TabIndex = 1
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(31, 5)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(98, 15)
        Me.Label32.TabIndex = 0
        Me.Label32.Text = "Ver. Radius rV:"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage4.Controls.Add(Me.GRP_user)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(452, 293)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "UserDefined"
        '
        'GRP_user
        '
        Me.GRP_user.Controls.Add(Me.GRPB_segmentLining)
        Me.GRP_user.Controls.Add(Me.DGV_segments)
        Me.GRP_user.Controls.Add(Me.Panel12)
        Me.GRP_user.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRP_user.Location = New System.Drawing.Point(3, 3)
        Me.GRP_user.Name = "GRP_user"
        Me.GRP_user.Size = New System.Drawing.Size(446, 259)
        Me.GRP_user.TabIndex = 0
        Me.GRP_user.TabStop = False
        Me.GRP_user.Text = "User Defined Section:"
        '
        'GRPB_segmentLining
        '
        Me.GRPB_segmentLining.Controls.Add(Me.BTN_SEG_delete)
        Me.GRPB_segmentLining.Controls.Add(Me.BTN_SEG_add)
        Me.GRPB_segmentLining.Controls.Add(Me.DGV_linings)
        Me.GRPB_segmentLining.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRPB_segmentLining.Enabled = False
        Me.GRPB_segmentLining.Location = New System.Drawing.Point(3, 120)
        Me.GRPB_segmentLining.Name = "GRPB_segmentLining"
        Me.GRPB_segmentLining.Size = New System.Drawing.Size(440, 139)
        Me.GRPB_segmentLining.TabIndex = 87
        Me.GRPB_segmentLining.TabStop = False
        Me.GRPB_segmentLining.Text = "Segment Lining"
        '
        'BTN_SEG_delete
        '
        Me.BTN_SEG_delete.Id = "87a973bf-ace2-4680-8903-e53cddbc3d8c"
        Me.BTN_SEG_delete.Location = New System.Drawing.Point(93, 112)
        Me.BTN_SEG_delete.Name = "BTN_SEG_delete"
        Me.BTN_SEG_delete.Size = New System.Drawing.Size(84, 26)
        Me.BTN_SEG_delete.TabIndex = 100
        Me.BTN_SEG_delete.Text = "Delete Lining"
        '
        'BTN_SEG_add
        '
        Me.BTN_SEG_add.Id = "062eec2d-b350-467e-b968-519f1171f9ff"
        Me.BTN_SEG_add.Location = New System.Drawing.Point(3, 112)
        Me.BTN_SEG_add.Name = "BTN_SEG_add"
        Me.BTN_SEG_add.Size = New System.Drawing.Size(75, 26)
        Me.BTN_SEG_add.TabIndex = 99
        Me.BTN_SEG_add.Text = "Add Lining"
        '
        'DGV_linings
        '
        Me.DGV_linings.AllowUserToAddRows = False
        Me.DGV_linings.AllowUserToDeleteRows = False
        Me.DGV_linings.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DGV_linings.BackgroundColor = System.Drawing.SystemColors.ButtonHighlight
        Me.DGV_linings.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_linings.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGV_USER_NAME, Me.DGV_USER_SECTION, Me.Edit})
        Me.DGV_linings.Dock = System.Windows.Forms.DockStyle.Top
        Me.DGV_linings.GridColor = System.Drawing.SystemColors.ButtonHighlight
        Me.DGV_linings.Location = New System.Drawing.Point(3, 16)
        Me.DGV_linings.MultiSelect = False
        Me.DGV_linings.Name = "DGV_linings"
        Me.DGV_linings.RowHeadersWidth = 51
        Me.DGV_linings.Size = New System.Drawing.Size(434, 96)
        Me.DGV_linings.TabIndex = 0
        '
        'DGV_USER_NAME
        '
        Me.DGV_USER_NAME.HeaderText = "name"
        Me.DGV_USER_NAME.MinimumWidth = 6
        Me.DGV_USER_NAME.Name = "DGV_USER_NAME"
        '
        'DGV_USER_SECTION
        '
        Me.DGV_USER_SECTION.HeaderText = "Lining Section"
        Me.DGV_USER_SECTION.MinimumWidth = 6
        Me.DGV_USER_SECTION.Name = "DGV_USER_SECTION"
        '
        'Edit
        '
        Me.Edit.HeaderText = "Edit lining Section"
        Me.Edit.MinimumWidth = 6
        Me.Edit.Name = "Edit"
        '
        'DGV_segments
        '
        Me.DGV_segments.AllowUserToAddRows = False
        Me.DGV_segments.AllowUserToDeleteRows = False
        Me.DGV_segments.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DGV_segments.BackgroundColor = System.Drawing.SystemColors.ButtonHighlight
        Me.DGV_segments.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_segments.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn6})
        Me.DGV_segments.Dock = System.Windows.Forms.DockStyle.Top
        Me.DGV_segments.GridColor = System.Drawing.SystemColors.ButtonHighlight
        Me.DGV_segments.Location = New System.Drawing.Point(3, 46)
        Me.DGV_segments.MultiSelect = False
        Me.DGV_segments.Name = "DGV_segments"
        Me.DGV_segments.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        Me.DGV_segments.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV_segments.Size = New System.Drawing.Size(440, 74)
        Me.DGV_segments.TabIndex = 86
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.HeaderText = "id"
        Me.DataGridViewTextBoxColumn5.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.HeaderText = "name"
        Me.DataGridViewTextBoxColumn6.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        '
        'Panel12
        '
        Me.Panel12.Controls.Add(Me.Label2)
        Me.Panel12.Controls.Add(Me.Button1)
        Me.Panel12.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel12.Location = New System.Drawing.Point(3, 16)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(440, 30)
        Me.Panel12.TabIndex = 88
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(3, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(147, 19)
        Me.Label2.TabIndex = 85
        Me.Label2.Text = "Draw user defined section:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(156, 1)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Draw/Edit"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'GRB_TrackBase
        '
        Me.GRB_TrackBase.Controls.Add(Me.PAN_FILLER)
        Me.GRB_TrackBase.Controls.Add(Me.CHK_HasTrackFille)
        Me.GRB_TrackBase.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GRB_TrackBase.Location = New System.Drawing.Point(0, 329)
        Me.GRB_TrackBase.Name = "GRB_TrackBase"
        Me.GRB_TrackBase.Size = New System.Drawing.Size(460, 209)
        Me.GRB_TrackBase.TabIndex = 10
        Me.GRB_TrackBase.TabStop = False
        Me.GRB_TrackBase.Text = "Track base data"
        '
        'PAN_FILLER
        '
        Me.PAN_FILLER.Controls.Add(Me.Panel13)
        Me.PAN_FILLER.Controls.Add(Me.Panel14)
        Me.PAN_FILLER.Controls.Add(Me.Panel17)
        Me.PAN_FILLER.Controls.Add(Me.Panel15)
        Me.PAN_FILLER.Controls.Add(Me.Panel16)
        Me.PAN_FILLER.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PAN_FILLER.Location = New System.Drawing.Point(3, 33)
        Me.PAN_FILLER.Name = "PAN_FILLER"
        Me.PAN_FILLER.Size = New System.Drawing.Size(454, 173)
        Me.PAN_FILLER.TabIndex = 1
        Me.PAN_FILLER.Visible = False
        '
        'Panel13
        '
        Me.Panel13.Controls.Add(Me.PAN_BASE_OPEN_DIM)
        Me.Panel13.Controls.Add(Me.CBX_BaseOpening)
        Me.Panel13.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel13.Location = New System.Drawing.Point(0, 128)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Size = New System.Drawing.Size(454, 44)
        Me.Panel13.TabIndex = 5
        '
        'PAN_BASE_OPEN_DIM
        '
        Me.PAN_BASE_OPEN_DIM.Controls.Add(Me.LAB_L26)
        Me.PAN_BASE_OPEN_DIM.Controls.Add(Me.TXT_Open_height)
        Me.PAN_BASE_OPEN_DIM.Controls.Add(Me.Label30)
        Me.PAN_BASE_OPEN_DIM.Controls.Add(Me.LAB_L25)
        Me.PAN_BASE_OPEN_DIM.Controls.Add(Me.TXT_OpenWidth_W)
        Me.PAN_BASE_OPEN_DIM.Controls.Add(Me.Label29)
        Me.PAN_BASE_OPEN_DIM.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_BASE_OPEN_DIM.Location = New System.Drawing.Point(218, 0)
        Me.PAN_BASE_OPEN_DIM.Name = "PAN_BASE_OPEN_DIM"
        Me.PAN_BASE_OPEN_DIM.Size = New System.Drawing.Size(236, 44)
        Me.PAN_BASE_OPEN_DIM.TabIndex = 93
        Me.PAN_BASE_OPEN_DIM.Visible = False
        '
        'LAB_L26
        '
        Me.LAB_L26.AutoSize = True
        Me.LAB_L26.Location = New System.Drawing.Point(193, 29)
        Me.LAB_L26.Name = "LAB_L26"
        Me.LAB_L26.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L26.TabIndex = 14
        Me.LAB_L26.Text = "ft"
        '
        'TXT_Open_height
        '
        Me.TXT_Open_height.Location = New System.Drawing.Point(128, 24)
        Me.TXT_Open_height.Name = "TXT_Open_height"
        Me.TXT_Open_height.Size = New System.Drawing.Size(59, 20)
        Me.TXT_Open_height.TabIndex = 13
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(12, 25)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(114, 17)
        Me.Label30.TabIndex = 12
        Me.Label30.Text = "Opening height h.o"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L25
        '
        Me.LAB_L25.AutoSize = True
        Me.LAB_L25.Location = New System.Drawing.Point(193, 7)
        Me.LAB_L25.Name = "LAB_L25"
        Me.LAB_L25.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L25.TabIndex = 11
        Me.LAB_L25.Text = "ft"
        '
        'TXT_OpenWidth_W
        '
        Me.TXT_OpenWidth_W.Location = New System.Drawing.Point(128, 2)
        Me.TXT_OpenWidth_W.Name = "TXT_OpenWidth_W"
        Me.TXT_OpenWidth_W.Size = New System.Drawing.Size(59, 20)
        Me.TXT_OpenWidth_W.TabIndex = 10
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(9, 3)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(117, 17)
        Me.Label29.TabIndex = 9
        Me.Label29.Text = "Opening width w.o"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_BaseOpening
        '
        Me.CBX_BaseOpening.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_BaseOpening.FormattingEnabled = True
        Me.CBX_BaseOpening.Items.AddRange(New Object() {"No base opening", "Single base opening"})
        Me.CBX_BaseOpening.Location = New System.Drawing.Point(4, 2)
        Me.CBX_BaseOpening.Name = "CBX_BaseOpening"
        Me.CBX_BaseOpening.Size = New System.Drawing.Size(214, 21)
        Me.CBX_BaseOpening.TabIndex = 92
        '
        'Panel14
        '
        Me.Panel14.Controls.Add(Me.PAN_TwoStageH)
        Me.Panel14.Controls.Add(Me.CHK_Filler_TwoStage)
        Me.Panel14.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel14.Location = New System.Drawing.Point(0, 82)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(454, 46)
        Me.Panel14.TabIndex = 1
        '
        'PAN_TwoStageH
        '
        Me.PAN_TwoStageH.Controls.Add(Me.Label18)
        Me.PAN_TwoStageH.Controls.Add(Me.CBX_CONC2)
        Me.PAN_TwoStageH.Controls.Add(Me.LAB_L21)
        Me.PAN_TwoStageH.Controls.Add(Me.TXT_Filler_H2)
        Me.PAN_TwoStageH.Controls.Add(Me.Label7)
        Me.PAN_TwoStageH.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_TwoStageH.Location = New System.Drawing.Point(174, 0)
        Me.PAN_TwoStageH.Name = "PAN_TwoStageH"
        Me.PAN_TwoStageH.Size = New System.Drawing.Size(280, 46)
        Me.PAN_TwoStageH.TabIndex = 1
        Me.PAN_TwoStageH.Visible = False
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(40, 24)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(80, 17)
        Me.Label18.TabIndex = 90
        Me.Label18.Text = "Concrete"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_CONC2
        '
        Me.CBX_CONC2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_CONC2.FormattingEnabled = True
        Me.CBX_CONC2.Location = New System.Drawing.Point(124, 22)
        Me.CBX_CONC2.Name = "CBX_CONC2"
        Me.CBX_CONC2.Size = New System.Drawing.Size(107, 21)
        Me.CBX_CONC2.TabIndex = 89
        '
        'LAB_L21
        '
        Me.LAB_L21.AutoSize = True
        Me.LAB_L21.Location = New System.Drawing.Point(237, 7)
        Me.LAB_L21.Name = "LAB_L21"
        Me.LAB_L21.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L21.TabIndex = 11
        Me.LAB_L21.Text = "ft"
        '
        'TXT_Filler_H2
        '
        Me.TXT_Filler_H2.Location = New System.Drawing.Point(172, 2)
        Me.TXT_Filler_H2.Name = "TXT_Filler_H2"
        Me.TXT_Filler_H2.Size = New System.Drawing.Size(59, 20)
        Me.TXT_Filler_H2.TabIndex = 10
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(47, 3)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(123, 17)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Second stage Height"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_Filler_TwoStage
        '
        Me.CHK_Filler_TwoStage.AutoSize = True
        Me.CHK_Filler_TwoStage.Dock = System.Windows.Forms.DockStyle.Left
        Me.CHK_Filler_TwoStage.Location = New System.Drawing.Point(0, 0)
        Me.CHK_Filler_TwoStage.Name = "CHK_Filler_TwoStage"
        Me.CHK_Filler_TwoStage.Size = New System.Drawing.Size(120, 46)
        Me.CHK_Filler_TwoStage.TabIndex = 0
        Me.CHK_Filler_TwoStage.Text = "Use two stage base"
        Me.CHK_Filler_TwoStage.UseVisualStyleBackColor = True
        '
        'Panel17
        '
        Me.Panel17.Controls.Add(Me.PAN_FILLER_EL)
        Me.Panel17.Controls.Add(Me.PAN_FILLER_RTOP)
        Me.Panel17.Controls.Add(Me.PAN_FILLER_HTOTAL)
        Me.Panel17.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel17.Location = New System.Drawing.Point(0, 54)
        Me.Panel17.Name = "Panel17"
        Me.Panel17.Size = New System.Drawing.Size(454, 28)
        Me.Panel17.TabIndex = 4
        '
        'PAN_FILLER_EL
        '
        Me.PAN_FILLER_EL.Controls.Add(Me.LAB_L24)
        Me.PAN_FILLER_EL.Controls.Add(Me.TXT_FILLER_Z)
        Me.PAN_FILLER_EL.Controls.Add(Me.Label23)
        Me.PAN_FILLER_EL.Dock = System.Windows.Forms.DockStyle.Left
        Me.PAN_FILLER_EL.Location = New System.Drawing.Point(436, 0)
        Me.PAN_FILLER_EL.Name = "PAN_FILLER_EL"
        Me.PAN_FILLER_EL.Size = New System.Drawing.Size(218, 28)
        Me.PAN_FILLER_EL.TabIndex = 17
        Me.PAN_FILLER_EL.Visible = False
        '
        'LAB_L24
        '
        Me.LAB_L24.AutoSize = True
        Me.LAB_L24.Location = New System.Drawing.Point(193, 10)
        Me.LAB_L24.Name = "LAB_L24"
        Me.LAB_L24.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L24.TabIndex = 14
        Me.LAB_L24.Text = "ft"
        '
        'TXT_FILLER_Z
        '
        Me.TXT_FILLER_Z.Location = New System.Drawing.Point(128, 5)
        Me.TXT_FILLER_Z.Name = "TXT_FILLER_Z"
        Me.TXT_FILLER_Z.Size = New System.Drawing.Size(59, 20)
        Me.TXT_FILLER_Z.TabIndex = 13
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(6, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(120, 28)
        Me.Label23.TabIndex = 12
        Me.Label23.Text = "Top Elevation (final)"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_FILLER_RTOP
        '
        Me.PAN_FILLER_RTOP.Controls.Add(Me.LAB_L23)
        Me.PAN_FILLER_RTOP.Controls.Add(Me.TXT_FILLER_RTOP)
        Me.PAN_FILLER_RTOP.Controls.Add(Me.Label22)
        Me.PAN_FILLER_RTOP.Dock = System.Windows.Forms.DockStyle.Left
        Me.PAN_FILLER_RTOP.Location = New System.Drawing.Point(218, 0)
        Me.PAN_FILLER_RTOP.Name = "PAN_FILLER_RTOP"
        Me.PAN_FILLER_RTOP.Size = New System.Drawing.Size(218, 28)
        Me.PAN_FILLER_RTOP.TabIndex = 16
        Me.PAN_FILLER_RTOP.Visible = False
        '
        'LAB_L23
        '
        Me.LAB_L23.AutoSize = True
        Me.LAB_L23.Location = New System.Drawing.Point(193, 10)
        Me.LAB_L23.Name = "LAB_L23"
        Me.LAB_L23.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L23.TabIndex = 14
        Me.LAB_L23.Text = "ft"
        '
        'TXT_FILLER_RTOP
        '
        Me.TXT_FILLER_RTOP.Location = New System.Drawing.Point(128, 5)
        Me.TXT_FILLER_RTOP.Name = "TXT_FILLER_RTOP"
        Me.TXT_FILLER_RTOP.Size = New System.Drawing.Size(59, 20)
        Me.TXT_FILLER_RTOP.TabIndex = 13
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(6, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(120, 28)
        Me.Label22.TabIndex = 12
        Me.Label22.Text = "Distance from center to top"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_FILLER_HTOTAL
        '
        Me.PAN_FILLER_HTOTAL.Controls.Add(Me.LAB_L22)
        Me.PAN_FILLER_HTOTAL.Controls.Add(Me.TXT_Filler_Htotal)
        Me.PAN_FILLER_HTOTAL.Controls.Add(Me.Label21)
        Me.PAN_FILLER_HTOTAL.Dock = System.Windows.Forms.DockStyle.Left
        Me.PAN_FILLER_HTOTAL.Location = New System.Drawing.Point(0, 0)
        Me.PAN_FILLER_HTOTAL.Name = "PAN_FILLER_HTOTAL"
        Me.PAN_FILLER_HTOTAL.Size = New System.Drawing.Size(218, 28)
        Me.PAN_FILLER_HTOTAL.TabIndex = 15
        Me.PAN_FILLER_HTOTAL.Visible = False
        '
        'LAB_L22
        '
        Me.LAB_L22.AutoSize = True
        Me.LAB_L22.Location = New System.Drawing.Point(193, 10)
        Me.LAB_L22.Name = "LAB_L22"
        Me.LAB_L22.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L22.TabIndex = 14
        Me.LAB_L22.Text = "ft"
        '
        'TXT_Filler_Htotal
        '
        Me.TXT_Filler_Htotal.Location = New System.Drawing.Point(128, 5)
        Me.TXT_Filler_Htotal.Name = "TXT_Filler_Htotal"
        Me.TXT_Filler_Htotal.Size = New System.Drawing.Size(59, 20)
        Me.TXT_Filler_Htotal.TabIndex = 13
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(29, 6)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(97, 17)
        Me.Label21.TabIndex = 12
        Me.Label21.Text = "Total Height"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel15
        '
        Me.Panel15.Controls.Add(Me.Label1)
        Me.Panel15.Controls.Add(Me.CBX_Filler_PositionDef)
        Me.Panel15.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel15.Location = New System.Drawing.Point(0, 27)
        Me.Panel15.Name = "Panel15"
        Me.Panel15.Size = New System.Drawing.Size(454, 27)
        Me.Panel15.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(15, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(109, 17)
        Me.Label1.TabIndex = 89
        Me.Label1.Text = "Define elevation with"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Filler_PositionDef
        '
        Me.CBX_Filler_PositionDef.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Filler_PositionDef.FormattingEnabled = True
        Me.CBX_Filler_PositionDef.Items.AddRange(New Object() {"From inner lining", "From center", "With given elevation"})
        Me.CBX_Filler_PositionDef.Location = New System.Drawing.Point(128, 3)
        Me.CBX_Filler_PositionDef.Name = "CBX_Filler_PositionDef"
        Me.CBX_Filler_PositionDef.Size = New System.Drawing.Size(218, 21)
        Me.CBX_Filler_PositionDef.TabIndex = 88
        '
        'Panel16
        '
        Me.Panel16.Controls.Add(Me.Label24)
        Me.Panel16.Controls.Add(Me.Label20)
        Me.Panel16.Controls.Add(Me.TXT_FillerRotation)
        Me.Panel16.Controls.Add(Me.Label19)
        Me.Panel16.Controls.Add(Me.CBX_Conc1)
        Me.Panel16.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel16.Location = New System.Drawing.Point(0, 0)
        Me.Panel16.Name = "Panel16"
        Me.Panel16.Size = New System.Drawing.Size(454, 27)
        Me.Panel16.TabIndex = 3
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(410, 6)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(25, 13)
        Me.Label24.TabIndex = 95
        Me.Label24.Text = "deg"
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(285, 3)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(58, 17)
        Me.Label20.TabIndex = 94
        Me.Label20.Text = "Rotation"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FillerRotation
        '
        Me.TXT_FillerRotation.Location = New System.Drawing.Point(346, 3)
        Me.TXT_FillerRotation.Name = "TXT_FillerRotation"
        Me.TXT_FillerRotation.Size = New System.Drawing.Size(59, 20)
        Me.TXT_FillerRotation.TabIndex = 93
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(34, 5)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(90, 17)
        Me.Label19.TabIndex = 92
        Me.Label19.Text = "Main Concrete"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Conc1
        '
        Me.CBX_Conc1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Conc1.FormattingEnabled = True
        Me.CBX_Conc1.Location = New System.Drawing.Point(128, 3)
        Me.CBX_Conc1.Name = "CBX_Conc1"
        Me.CBX_Conc1.Size = New System.Drawing.Size(107, 21)
        Me.CBX_Conc1.TabIndex = 91
        '
        'CHK_HasTrackFille
        '
        Me.CHK_HasTrackFille.AutoSize = True
        Me.CHK_HasTrackFille.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_HasTrackFille.Location = New System.Drawing.Point(3, 16)
        Me.CHK_HasTrackFille.Name = "CHK_HasTrackFille"
        Me.CHK_HasTrackFille.Size = New System.Drawing.Size(454, 17)
        Me.CHK_HasTrackFille.TabIndex = 0
        Me.CHK_HasTrackFille.Text = "Define track base (for rail, road tunnels, etc)"
        Me.CHK_HasTrackFille.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Button2N)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.LAB_KX1)
        Me.GroupBox1.Controls.Add(Me.TXT_Permeability)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.CBX_SHAPE_TYPE)
        Me.GroupBox1.Controls.Add(Me.TXT_Name)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1043, 73)
        Me.GroupBox1.TabIndex = 70
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Name and section type"
        '
        'Button2N
        '
        Me.Button2N.Id = "9f425150-53f2-4035-b9aa-b50dfd28c70e"
        Me.Button2N.Location = New System.Drawing.Point(579, 22)
        Me.Button2N.Name = "Button2N"
        Me.Button2N.Size = New System.Drawing.Size(21, 20)
        Me.Button2N.TabIndex = 75
        Me.Button2N.Text = ">"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(304, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(109, 17)
        Me.Label3.TabIndex = 74
        Me.Label3.Text = "Permeability:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_KX1
        '
        Me.LAB_KX1.AutoSize = True
        Me.LAB_KX1.Location = New System.Drawing.Point(533, 26)
        Me.LAB_KX1.Name = "LAB_KX1"
        Me.LAB_KX1.Size = New System.Drawing.Size(13, 13)
        Me.LAB_KX1.TabIndex = 73
        Me.LAB_KX1.Text = "ft"
        '
        'TXT_Permeability
        '
        Me.TXT_Permeability.Location = New System.Drawing.Point(413, 21)
        Me.TXT_Permeability.Name = "TXT_Permeability"
        Me.TXT_Permeability.Size = New System.Drawing.Size(114, 20)
        Me.TXT_Permeability.TabIndex = 72
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(7, 50)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(79, 16)
        Me.Label9.TabIndex = 71
        Me.Label9.Text = "Shape"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(7, 21)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(79, 16)
        Me.Label8.TabIndex = 70
        Me.Label8.Text = "Section name"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'CNTM_Perm
        '
        Me.CNTM_Perm.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CNTM_Perm.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConcreteLining10E10MsecToolStripMenuItem, Me.ConcreteWithGrouting1510E10MsecToolStripMenuItem, Me.Permeable0001MsecToolStripMenuItem})
        Me.CNTM_Perm.Name = "CNTM_Perm"
        Me.CNTM_Perm.Size = New System.Drawing.Size(290, 70)
        '
        'ConcreteLining10E10MsecToolStripMenuItem
        '
        Me.ConcreteLining10E10MsecToolStripMenuItem.Name = "ConcreteLining10E10MsecToolStripMenuItem"
        Me.ConcreteLining10E10MsecToolStripMenuItem.Size = New System.Drawing.Size(289, 22)
        Me.ConcreteLining10E10MsecToolStripMenuItem.Tag = "0.0000000001"
        Me.ConcreteLining10E10MsecToolStripMenuItem.Text = "Concrete lining 10E-10 m/sec"
        '
        'ConcreteWithGrouting1510E10MsecToolStripMenuItem
        '
        Me.ConcreteWithGrouting1510E10MsecToolStripMenuItem.Name = "ConcreteWithGrouting1510E10MsecToolStripMenuItem"
        Me.ConcreteWithGrouting1510E10MsecToolStripMenuItem.Size = New System.Drawing.Size(289, 22)
        Me.ConcreteWithGrouting1510E10MsecToolStripMenuItem.Tag = "0.000000000150"
        Me.ConcreteWithGrouting1510E10MsecToolStripMenuItem.Text = "Concrete with grouting 1.5 10E-10 m/sec"
        '
        'Permeable0001MsecToolStripMenuItem
        '
        Me.Permeable0001MsecToolStripMenuItem.Name = "Permeable0001MsecToolStripMenuItem"
        Me.Permeable0001MsecToolStripMenuItem.Size = New System.Drawing.Size(289, 22)
        Me.Permeable0001MsecToolStripMenuItem.Tag = "0.001"
        Me.Permeable0001MsecToolStripMenuItem.Text = "Permeable 0.001 m/sec"
        '
        'FRM_TunnelSec
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1264, 666)
        Me.Controls.Add(Me.PAN_MAIN)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Panel3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_TunnelSec"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Tunnel Editor and Wizard"
        Me.GroupBox3.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.PAN_MAIN.ResumeLayout(False)
        Me.GRB_DRAW.ResumeLayout(False)
        CType(Me.DrawWindow, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelSEC2.ResumeLayout(False)
        Me.TAB_sections.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.Panel10.ResumeLayout(False)
        Me.Panel10.PerformLayout()
        Me.Panel11.ResumeLayout(False)
        Me.Panel11.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GRP_circ_InitialLining.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GRP_ovalHorBASE.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.GRP_user.ResumeLayout(False)
        Me.GRPB_segmentLining.ResumeLayout(False)
        CType(Me.DGV_linings, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGV_segments, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel12.ResumeLayout(False)
        Me.GRB_TrackBase.ResumeLayout(False)
        Me.GRB_TrackBase.PerformLayout()
        Me.PAN_FILLER.ResumeLayout(False)
        Me.Panel13.ResumeLayout(False)
        Me.PAN_BASE_OPEN_DIM.ResumeLayout(False)
        Me.PAN_BASE_OPEN_DIM.PerformLayout()
        Me.Panel14.ResumeLayout(False)
        Me.Panel14.PerformLayout()
        Me.PAN_TwoStageH.ResumeLayout(False)
        Me.PAN_TwoStageH.PerformLayout()
        Me.Panel17.ResumeLayout(False)
        Me.PAN_FILLER_EL.ResumeLayout(False)
        Me.PAN_FILLER_EL.PerformLayout()
        Me.PAN_FILLER_RTOP.ResumeLayout(False)
        Me.PAN_FILLER_RTOP.PerformLayout()
        Me.PAN_FILLER_HTOTAL.ResumeLayout(False)
        Me.PAN_FILLER_HTOTAL.PerformLayout()
        Me.Panel15.ResumeLayout(False)
        Me.Panel16.ResumeLayout(False)
        Me.Panel16.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CNTM_Perm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub


End Class
End Namespace
