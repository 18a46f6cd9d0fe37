Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_TunnelInstallTemplate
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.TXT_TBM_SEGMENTS = New System.Windows.Forms.TextBox()
        Me.TBC_TBM = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.PAN_SOILLOSS_BOT = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_SOILLOSS_BOT = New System.Windows.Forms.TextBox()
        Me.PAN_SOILLOSS_TOP = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_SOILLOSS_TOP = New System.Windows.Forms.TextBox()
        Me.CBX_SOILLOSS = New System.Windows.Forms.ComboBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.PAN_FACEPRESSURE_INC = New System.Windows.Forms.Panel()
        Me.LAB_G2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_FacePressureInc = New System.Windows.Forms.TextBox()
        Me.PAN_FacePressureTop = New System.Windows.Forms.Panel()
        Me.LAB_S2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_FacePressureTop = New System.Windows.Forms.TextBox()
        Me.CBX_FacePressureMode = New System.Windows.Forms.ComboBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.PAN_WALL_PRESSURE_INC = New System.Windows.Forms.Panel()
        Me.LAB_G1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TXT_WALLPRESSURE_INC = New System.Windows.Forms.TextBox()
        Me.PAN_WALLPRESSURE_TOP = New System.Windows.Forms.Panel()
        Me.LAB_S1 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TXT_WALLPRESSURE_TOP = New System.Windows.Forms.TextBox()
        Me.CBX_WALLPRESSURE_MODE = New System.Windows.Forms.ComboBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.BTN_CHANGE_SECTION = New Elegant.Ui.Button()
        Me.BTN_SPACING = New Elegant.Ui.Button()
        Me.BTN_LFREE = New Elegant.Ui.Button()
        Me.BTN_LFIX = New Elegant.Ui.Button()
        Me.TOG_DRAW_BOLTS = New Elegant.Ui.ToggleButton()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CBX_SEC = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TXT_NAME = New System.Windows.Forms.TextBox()
        Me.PBX = New System.Windows.Forms.PictureBox()
        Me.STB = New System.Windows.Forms.StatusBar()
        Me.Stage = New System.Windows.Forms.StatusBarPanel()
        Me.X = New System.Windows.Forms.StatusBarPanel()
        Me.Y = New System.Windows.Forms.StatusBarPanel()
        Me.Command = New System.Windows.Forms.StatusBarPanel()
        Me.MouseIsOver = New System.Windows.Forms.StatusBarPanel()
        Me.UNITS = New System.Windows.Forms.StatusBarPanel()
        Me.ScaleBP = New System.Windows.Forms.StatusBarPanel()
        Me.TBC_Stages = New System.Windows.Forms.TabControl()
        Me.CNTM_Stages = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AddStageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteStageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InsertStageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditNameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GeneralActMenu = New System.Windows.Forms.ContextMenu()
        Me.Gen_Act = New System.Windows.Forms.MenuItem()
        Me.Gen_Deact = New System.Windows.Forms.MenuItem()
        Me.Gen_Edit1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem10 = New System.Windows.Forms.MenuItem()
        Me.Gen_FromAct = New System.Windows.Forms.MenuItem()
        Me.Gen_FromDeact = New System.Windows.Forms.MenuItem()
        Me.MenuItem15 = New System.Windows.Forms.MenuItem()
        Me.Gen_BeforeAct = New System.Windows.Forms.MenuItem()
        Me.Gen_BeforeDeact = New System.Windows.Forms.MenuItem()
        Me.MenuItem20 = New System.Windows.Forms.MenuItem()
        Me.Gen_AllAct = New System.Windows.Forms.MenuItem()
        Me.Gen_AllDeact = New System.Windows.Forms.MenuItem()
        Me.MNUItem_Delete = New System.Windows.Forms.MenuItem()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.TBC_TBM.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.PAN_SOILLOSS_BOT.SuspendLayout()
        Me.PAN_SOILLOSS_TOP.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.PAN_FACEPRESSURE_INC.SuspendLayout()
        Me.PAN_FacePressureTop.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.PAN_WALL_PRESSURE_INC.SuspendLayout()
        Me.PAN_WALLPRESSURE_TOP.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PBX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Stage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.X, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Y, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Command, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MouseIsOver, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UNITS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ScaleBP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TBC_Stages.SuspendLayout()
        Me.CNTM_Stages.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 475)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(842, 32)
        Me.Panel1.TabIndex = 0
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "b5e5395c-e79b-4462-9660-56f6226cd4be"
        Me.BTNOk.Location = New System.Drawing.Point(679, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 32)
        Me.BTNOk.TabIndex = 44
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(754, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(13, 32)
        Me.Panel2.TabIndex = 46
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "082b3bce-d978-4698-8fa9-a4dc8c68461d"
        Me.BTNCancel.Location = New System.Drawing.Point(767, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 32)
        Me.BTNCancel.TabIndex = 45
        Me.BTNCancel.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GroupBox5)
        Me.GroupBox1.Controls.Add(Me.GroupBox4)
        Me.GroupBox1.Controls.Add(Me.TOG_DRAW_BOLTS)
        Me.GroupBox1.Controls.Add(Me.Panel3)
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(259, 475)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Options"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.GroupBox9)
        Me.GroupBox5.Controls.Add(Me.TBC_TBM)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox5.Location = New System.Drawing.Point(3, 250)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(253, 222)
        Me.GroupBox5.TabIndex = 6
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "TBM Wizard Options"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.TXT_TBM_SEGMENTS)
        Me.GroupBox9.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox9.Location = New System.Drawing.Point(3, 143)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(247, 49)
        Me.GroupBox9.TabIndex = 1
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "TBM Shield Length (multiple of item length)"
        '
        'TXT_TBM_SEGMENTS
        '
        Me.TXT_TBM_SEGMENTS.Location = New System.Drawing.Point(116, 19)
        Me.TXT_TBM_SEGMENTS.Name = "TXT_TBM_SEGMENTS"
        Me.TXT_TBM_SEGMENTS.Size = New System.Drawing.Size(63, 20)
        Me.TXT_TBM_SEGMENTS.TabIndex = 2
        '
        'TBC_TBM
        '
        Me.TBC_TBM.Controls.Add(Me.TabPage2)
        Me.TBC_TBM.Controls.Add(Me.TabPage3)
        Me.TBC_TBM.Controls.Add(Me.TabPage4)
        Me.TBC_TBM.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBC_TBM.Location = New System.Drawing.Point(3, 16)
        Me.TBC_TBM.Name = "TBC_TBM"
        Me.TBC_TBM.SelectedIndex = 0
        Me.TBC_TBM.Size = New System.Drawing.Size(247, 127)
        Me.TBC_TBM.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.GroupBox6)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(239, 101)
        Me.TabPage2.TabIndex = 0
        Me.TabPage2.Text = "Soil losses"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.PAN_SOILLOSS_BOT)
        Me.GroupBox6.Controls.Add(Me.PAN_SOILLOSS_TOP)
        Me.GroupBox6.Controls.Add(Me.CBX_SOILLOSS)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox6.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(233, 84)
        Me.GroupBox6.TabIndex = 0
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Soil loss"
        '
        'PAN_SOILLOSS_BOT
        '
        Me.PAN_SOILLOSS_BOT.Controls.Add(Me.Label2)
        Me.PAN_SOILLOSS_BOT.Controls.Add(Me.TXT_SOILLOSS_BOT)
        Me.PAN_SOILLOSS_BOT.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_SOILLOSS_BOT.Location = New System.Drawing.Point(3, 61)
        Me.PAN_SOILLOSS_BOT.Name = "PAN_SOILLOSS_BOT"
        Me.PAN_SOILLOSS_BOT.Size = New System.Drawing.Size(227, 24)
        Me.PAN_SOILLOSS_BOT.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(-3, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(90, 20)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Soil loss bot. (%)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SOILLOSS_BOT
        '
        Me.TXT_SOILLOSS_BOT.Location = New System.Drawing.Point(87, 3)
        Me.TXT_SOILLOSS_BOT.Name = "TXT_SOILLOSS_BOT"
        Me.TXT_SOILLOSS_BOT.Size = New System.Drawing.Size(63, 20)
        Me.TXT_SOILLOSS_BOT.TabIndex = 1
        '
        'PAN_SOILLOSS_TOP
        '
        Me.PAN_SOILLOSS_TOP.Controls.Add(Me.Label1)
        Me.PAN_SOILLOSS_TOP.Controls.Add(Me.TXT_SOILLOSS_TOP)
        Me.PAN_SOILLOSS_TOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_SOILLOSS_TOP.Location = New System.Drawing.Point(3, 37)
        Me.PAN_SOILLOSS_TOP.Name = "PAN_SOILLOSS_TOP"
        Me.PAN_SOILLOSS_TOP.Size = New System.Drawing.Size(227, 24)
        Me.PAN_SOILLOSS_TOP.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(75, 20)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Soil loss (%)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SOILLOSS_TOP
        '
        Me.TXT_SOILLOSS_TOP.Location = New System.Drawing.Point(87, 3)
        Me.TXT_SOILLOSS_TOP.Name = "TXT_SOILLOSS_TOP"
        Me.TXT_SOILLOSS_TOP.Size = New System.Drawing.Size(63, 20)
        Me.TXT_SOILLOSS_TOP.TabIndex = 1
        '
        'CBX_SOILLOSS
        '
        Me.CBX_SOILLOSS.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_SOILLOSS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SOILLOSS.FormattingEnabled = True
        Me.CBX_SOILLOSS.Items.AddRange(New Object() {"No soil loss", "Triangular (zero at start)", "Uniform", "Triangular to last segment"})
        Me.CBX_SOILLOSS.Location = New System.Drawing.Point(3, 16)
        Me.CBX_SOILLOSS.Name = "CBX_SOILLOSS"
        Me.CBX_SOILLOSS.Size = New System.Drawing.Size(227, 21)
        Me.CBX_SOILLOSS.TabIndex = 1
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.GroupBox7)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(239, 101)
        Me.TabPage3.TabIndex = 1
        Me.TabPage3.Text = "Face pressure"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.PAN_FACEPRESSURE_INC)
        Me.GroupBox7.Controls.Add(Me.PAN_FacePressureTop)
        Me.GroupBox7.Controls.Add(Me.CBX_FacePressureMode)
        Me.GroupBox7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox7.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(233, 95)
        Me.GroupBox7.TabIndex = 1
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Face pressure mode"
        '
        'PAN_FACEPRESSURE_INC
        '
        Me.PAN_FACEPRESSURE_INC.Controls.Add(Me.LAB_G2)
        Me.PAN_FACEPRESSURE_INC.Controls.Add(Me.Label3)
        Me.PAN_FACEPRESSURE_INC.Controls.Add(Me.TXT_FacePressureInc)
        Me.PAN_FACEPRESSURE_INC.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_FACEPRESSURE_INC.Location = New System.Drawing.Point(3, 68)
        Me.PAN_FACEPRESSURE_INC.Name = "PAN_FACEPRESSURE_INC"
        Me.PAN_FACEPRESSURE_INC.Size = New System.Drawing.Size(227, 24)
        Me.PAN_FACEPRESSURE_INC.TabIndex = 3
        '
        'LAB_G2
        '
        Me.LAB_G2.AutoSize = True
        Me.LAB_G2.Location = New System.Drawing.Point(172, 7)
        Me.LAB_G2.Name = "LAB_G2"
        Me.LAB_G2.Size = New System.Drawing.Size(39, 13)
        Me.LAB_G2.TabIndex = 4
        Me.LAB_G2.Text = "Label7"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(10, 4)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 20)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Pressure increase"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FacePressureInc
        '
        Me.TXT_FacePressureInc.Location = New System.Drawing.Point(106, 4)
        Me.TXT_FacePressureInc.Name = "TXT_FacePressureInc"
        Me.TXT_FacePressureInc.Size = New System.Drawing.Size(63, 20)
        Me.TXT_FacePressureInc.TabIndex = 1
        '
        'PAN_FacePressureTop
        '
        Me.PAN_FacePressureTop.Controls.Add(Me.LAB_S2)
        Me.PAN_FacePressureTop.Controls.Add(Me.Label4)
        Me.PAN_FacePressureTop.Controls.Add(Me.TXT_FacePressureTop)
        Me.PAN_FacePressureTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_FacePressureTop.Location = New System.Drawing.Point(3, 37)
        Me.PAN_FacePressureTop.Name = "PAN_FacePressureTop"
        Me.PAN_FacePressureTop.Size = New System.Drawing.Size(227, 24)
        Me.PAN_FacePressureTop.TabIndex = 2
        '
        'LAB_S2
        '
        Me.LAB_S2.AutoSize = True
        Me.LAB_S2.Location = New System.Drawing.Point(172, 7)
        Me.LAB_S2.Name = "LAB_S2"
        Me.LAB_S2.Size = New System.Drawing.Size(39, 13)
        Me.LAB_S2.TabIndex = 4
        Me.LAB_S2.Text = "Label7"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(31, 3)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(75, 20)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Top pressure"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FacePressureTop
        '
        Me.TXT_FacePressureTop.Location = New System.Drawing.Point(106, 3)
        Me.TXT_FacePressureTop.Name = "TXT_FacePressureTop"
        Me.TXT_FacePressureTop.Size = New System.Drawing.Size(63, 20)
        Me.TXT_FacePressureTop.TabIndex = 1
        '
        'CBX_FacePressureMode
        '
        Me.CBX_FacePressureMode.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_FacePressureMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_FacePressureMode.FormattingEnabled = True
        Me.CBX_FacePressureMode.Items.AddRange(New Object() {"None", "Uniform", "Increasing with depth"})
        Me.CBX_FacePressureMode.Location = New System.Drawing.Point(3, 16)
        Me.CBX_FacePressureMode.Name = "CBX_FacePressureMode"
        Me.CBX_FacePressureMode.Size = New System.Drawing.Size(227, 21)
        Me.CBX_FacePressureMode.TabIndex = 1
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage4.Controls.Add(Me.GroupBox8)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(239, 101)
        Me.TabPage4.TabIndex = 2
        Me.TabPage4.Text = "Wall Pressure"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.PAN_WALL_PRESSURE_INC)
        Me.GroupBox8.Controls.Add(Me.PAN_WALLPRESSURE_TOP)
        Me.GroupBox8.Controls.Add(Me.CBX_WALLPRESSURE_MODE)
        Me.GroupBox8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox8.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(233, 95)
        Me.GroupBox8.TabIndex = 2
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Wall pressure mode"
        '
        'PAN_WALL_PRESSURE_INC
        '
        Me.PAN_WALL_PRESSURE_INC.Controls.Add(Me.LAB_G1)
        Me.PAN_WALL_PRESSURE_INC.Controls.Add(Me.Label5)
        Me.PAN_WALL_PRESSURE_INC.Controls.Add(Me.TXT_WALLPRESSURE_INC)
        Me.PAN_WALL_PRESSURE_INC.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_WALL_PRESSURE_INC.Location = New System.Drawing.Point(3, 68)
        Me.PAN_WALL_PRESSURE_INC.Name = "PAN_WALL_PRESSURE_INC"
        Me.PAN_WALL_PRESSURE_INC.Size = New System.Drawing.Size(227, 24)
        Me.PAN_WALL_PRESSURE_INC.TabIndex = 3
        '
        'LAB_G1
        '
        Me.LAB_G1.AutoSize = True
        Me.LAB_G1.Location = New System.Drawing.Point(172, 7)
        Me.LAB_G1.Name = "LAB_G1"
        Me.LAB_G1.Size = New System.Drawing.Size(39, 13)
        Me.LAB_G1.TabIndex = 4
        Me.LAB_G1.Text = "Label7"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(10, 3)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(96, 20)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Pressure increase"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_WALLPRESSURE_INC
        '
        Me.TXT_WALLPRESSURE_INC.Location = New System.Drawing.Point(106, 3)
        Me.TXT_WALLPRESSURE_INC.Name = "TXT_WALLPRESSURE_INC"
        Me.TXT_WALLPRESSURE_INC.Size = New System.Drawing.Size(63, 20)
        Me.TXT_WALLPRESSURE_INC.TabIndex = 1
        '
        'PAN_WALLPRESSURE_TOP
        '
        Me.PAN_WALLPRESSURE_TOP.Controls.Add(Me.LAB_S1)
        Me.PAN_WALLPRESSURE_TOP.Controls.Add(Me.Label6)
        Me.PAN_WALLPRESSURE_TOP.Controls.Add(Me.TXT_WALLPRESSURE_TOP)
        Me.PAN_WALLPRESSURE_TOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_WALLPRESSURE_TOP.Location = New System.Drawing.Point(3, 37)
        Me.PAN_WALLPRESSURE_TOP.Name = "PAN_WALLPRESSURE_TOP"
        Me.PAN_WALLPRESSURE_TOP.Size = New System.Drawing.Size(227, 24)
        Me.PAN_WALLPRESSURE_TOP.TabIndex = 2
        '
        'LAB_S1
        '
        Me.LAB_S1.AutoSize = True
        Me.LAB_S1.Location = New System.Drawing.Point(172, 6)
        Me.LAB_S1.Name = "LAB_S1"
        Me.LAB_S1.Size = New System.Drawing.Size(39, 13)
        Me.LAB_S1.TabIndex = 3
        Me.LAB_S1.Text = "Label7"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(31, 3)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(75, 20)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Top pressure"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_WALLPRESSURE_TOP
        '
        Me.TXT_WALLPRESSURE_TOP.Location = New System.Drawing.Point(106, 3)
        Me.TXT_WALLPRESSURE_TOP.Name = "TXT_WALLPRESSURE_TOP"
        Me.TXT_WALLPRESSURE_TOP.Size = New System.Drawing.Size(63, 20)
        Me.TXT_WALLPRESSURE_TOP.TabIndex = 1
        '
        'CBX_WALLPRESSURE_MODE
        '
        Me.CBX_WALLPRESSURE_MODE.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_WALLPRESSURE_MODE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WALLPRESSURE_MODE.FormattingEnabled = True
        Me.CBX_WALLPRESSURE_MODE.Items.AddRange(New Object() {"Same as face pressure mode", "None", "Uniform", "Increasing with depth"})
        Me.CBX_WALLPRESSURE_MODE.Location = New System.Drawing.Point(3, 16)
        Me.CBX_WALLPRESSURE_MODE.Name = "CBX_WALLPRESSURE_MODE"
        Me.CBX_WALLPRESSURE_MODE.Size = New System.Drawing.Size(227, 21)
        Me.CBX_WALLPRESSURE_MODE.TabIndex = 1
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.BTN_CHANGE_SECTION)
        Me.GroupBox4.Controls.Add(Me.BTN_SPACING)
        Me.GroupBox4.Controls.Add(Me.BTN_LFREE)
        Me.GroupBox4.Controls.Add(Me.BTN_LFIX)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.Location = New System.Drawing.Point(3, 122)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(253, 128)
        Me.GroupBox4.TabIndex = 5
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Modify All Bolts"
        '
        'BTN_CHANGE_SECTION
        '
        Me.BTN_CHANGE_SECTION.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_CHANGE_SECTION.Id = "13a216b8-6561-4c63-ae02-a4947d6401cb"
        Me.BTN_CHANGE_SECTION.Location = New System.Drawing.Point(3, 85)
        Me.BTN_CHANGE_SECTION.Name = "BTN_CHANGE_SECTION"
        Me.BTN_CHANGE_SECTION.Size = New System.Drawing.Size(247, 23)
        Me.BTN_CHANGE_SECTION.TabIndex = 3
        Me.BTN_CHANGE_SECTION.Text = "Change section"
        Me.BTN_CHANGE_SECTION.WordWrap = True
        '
        'BTN_SPACING
        '
        Me.BTN_SPACING.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_SPACING.Id = "8f3c453d-4443-418e-b393-52e5a2283875"
        Me.BTN_SPACING.Location = New System.Drawing.Point(3, 62)
        Me.BTN_SPACING.Name = "BTN_SPACING"
        Me.BTN_SPACING.Size = New System.Drawing.Size(247, 23)
        Me.BTN_SPACING.TabIndex = 2
        Me.BTN_SPACING.Text = "Change spacing"
        Me.BTN_SPACING.WordWrap = True
        '
        'BTN_LFREE
        '
        Me.BTN_LFREE.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_LFREE.Id = "d5e44850-adb6-4ba2-9c62-4711eb1b5ea7"
        Me.BTN_LFREE.Location = New System.Drawing.Point(3, 39)
        Me.BTN_LFREE.Name = "BTN_LFREE"
        Me.BTN_LFREE.Size = New System.Drawing.Size(247, 23)
        Me.BTN_LFREE.TabIndex = 1
        Me.BTN_LFREE.Text = "Change free length"
        Me.BTN_LFREE.WordWrap = True
        '
        'BTN_LFIX
        '
        Me.BTN_LFIX.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_LFIX.Id = "35d40a16-9ea5-49cd-8099-404c7a7e2d1b"
        Me.BTN_LFIX.Location = New System.Drawing.Point(3, 16)
        Me.BTN_LFIX.Name = "BTN_LFIX"
        Me.BTN_LFIX.Size = New System.Drawing.Size(247, 23)
        Me.BTN_LFIX.TabIndex = 0
        Me.BTN_LFIX.Text = "Change fixed length"
        Me.BTN_LFIX.WordWrap = True
        '
        'TOG_DRAW_BOLTS
        '
        Me.TOG_DRAW_BOLTS.Dock = System.Windows.Forms.DockStyle.Top
        Me.TOG_DRAW_BOLTS.Id = "8c1135e8-2c72-4128-af48-744a2fd94f56"
        Me.TOG_DRAW_BOLTS.Location = New System.Drawing.Point(3, 100)
        Me.TOG_DRAW_BOLTS.Name = "TOG_DRAW_BOLTS"
        Me.TOG_DRAW_BOLTS.Size = New System.Drawing.Size(253, 22)
        Me.TOG_DRAW_BOLTS.TabIndex = 3
        Me.TOG_DRAW_BOLTS.Text = "Draw bolt"
        '
        'Panel3
        '
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(3, 88)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(253, 12)
        Me.Panel3.TabIndex = 4
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CBX_SEC)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.Location = New System.Drawing.Point(3, 53)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(253, 35)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Tunnel section"
        '
        'CBX_SEC
        '
        Me.CBX_SEC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CBX_SEC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SEC.FormattingEnabled = True
        Me.CBX_SEC.Location = New System.Drawing.Point(3, 16)
        Me.CBX_SEC.Name = "CBX_SEC"
        Me.CBX_SEC.Size = New System.Drawing.Size(247, 21)
        Me.CBX_SEC.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TXT_NAME)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(3, 16)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(253, 37)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Template Name"
        '
        'TXT_NAME
        '
        Me.TXT_NAME.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TXT_NAME.Location = New System.Drawing.Point(3, 16)
        Me.TXT_NAME.Name = "TXT_NAME"
        Me.TXT_NAME.Size = New System.Drawing.Size(247, 20)
        Me.TXT_NAME.TabIndex = 0
        '
        'PBX
        '
        Me.PBX.BackColor = System.Drawing.Color.White
        Me.PBX.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PBX.Location = New System.Drawing.Point(259, 0)
        Me.PBX.Name = "PBX"
        Me.PBX.Size = New System.Drawing.Size(583, 435)
        Me.PBX.TabIndex = 2
        Me.PBX.TabStop = False
        '
        'STB
        '
        Me.STB.Location = New System.Drawing.Point(259, 435)
        Me.STB.Name = "STB"
        Me.STB.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.Stage, Me.X, Me.Y, Me.Command, Me.MouseIsOver, Me.UNITS, Me.ScaleBP})
        Me.STB.ShowPanels = True
        Me.STB.Size = New System.Drawing.Size(583, 20)
        Me.STB.SizingGrip = False
        Me.STB.TabIndex = 21
        '
        'Stage
        '
        Me.Stage.Name = "Stage"
        Me.Stage.Width = 70
        '
        'X
        '
        Me.X.Name = "X"
        Me.X.Text = "X"
        Me.X.Width = 60
        '
        'Y
        '
        Me.Y.Name = "Y"
        Me.Y.Text = "Y"
        Me.Y.Width = 60
        '
        'Command
        '
        Me.Command.Name = "Command"
        Me.Command.Width = 330
        '
        'MouseIsOver
        '
        Me.MouseIsOver.Name = "MouseIsOver"
        Me.MouseIsOver.Width = 300
        '
        'UNITS
        '
        Me.UNITS.MinWidth = 30
        Me.UNITS.Name = "UNITS"
        Me.UNITS.Width = 80
        '
        'ScaleBP
        '
        Me.ScaleBP.MinWidth = 20
        Me.ScaleBP.Name = "Scale"
        Me.ScaleBP.Text = "SCL: "
        Me.ScaleBP.Width = 60
        '
        'TBC_Stages
        '
        Me.TBC_Stages.ContextMenuStrip = Me.CNTM_Stages
        Me.TBC_Stages.Controls.Add(Me.TabPage1)
        Me.TBC_Stages.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TBC_Stages.HotTrack = True
        Me.TBC_Stages.Location = New System.Drawing.Point(259, 455)
        Me.TBC_Stages.Name = "TBC_Stages"
        Me.TBC_Stages.SelectedIndex = 0
        Me.TBC_Stages.Size = New System.Drawing.Size(583, 20)
        Me.TBC_Stages.TabIndex = 22
        '
        'CNTM_Stages
        '
        Me.CNTM_Stages.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.CNTM_Stages.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddStageToolStripMenuItem, Me.DeleteStageToolStripMenuItem, Me.InsertStageToolStripMenuItem, Me.EditNameToolStripMenuItem})
        Me.CNTM_Stages.Name = "CNTM_Stages"
        Me.CNTM_Stages.Size = New System.Drawing.Size(140, 92)
        '
        'AddStageToolStripMenuItem
        '
        Me.AddStageToolStripMenuItem.Name = "AddStageToolStripMenuItem"
        Me.AddStageToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.AddStageToolStripMenuItem.Text = "Add Stage"
        '
        'DeleteStageToolStripMenuItem
        '
        Me.DeleteStageToolStripMenuItem.Name = "DeleteStageToolStripMenuItem"
        Me.DeleteStageToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.DeleteStageToolStripMenuItem.Text = "Delete Stage"
        '
        'InsertStageToolStripMenuItem
        '
        Me.InsertStageToolStripMenuItem.Name = "InsertStageToolStripMenuItem"
        Me.InsertStageToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.InsertStageToolStripMenuItem.Text = "Insert Stage"
        '
        'EditNameToolStripMenuItem
        '
        Me.EditNameToolStripMenuItem.Name = "EditNameToolStripMenuItem"
        Me.EditNameToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.EditNameToolStripMenuItem.Text = "Edit Name"
        '
        'TabPage1
        '
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(575, 0)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Stage 0"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GeneralActMenu
        '
        Me.GeneralActMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Gen_Act, Me.Gen_Deact, Me.Gen_Edit1, Me.MenuItem10, Me.MenuItem15, Me.MenuItem20, Me.MNUItem_Delete})
        '
        'Gen_Act
        '
        Me.Gen_Act.Index = 0
        Me.Gen_Act.Tag = "1"
        Me.Gen_Act.Text = "Activate"
        '
        'Gen_Deact
        '
        Me.Gen_Deact.Index = 1
        Me.Gen_Deact.Tag = "2"
        Me.Gen_Deact.Text = "Deactivate"
        '
        'Gen_Edit1
        '
        Me.Gen_Edit1.Index = 2
        Me.Gen_Edit1.Tag = "3"
        Me.Gen_Edit1.Text = "Edit Options"
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 3
        Me.MenuItem10.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Gen_FromAct, Me.Gen_FromDeact})
        Me.MenuItem10.Text = "from this Stage"
        '
        'Gen_FromAct
        '
        Me.Gen_FromAct.Index = 0
        Me.Gen_FromAct.Tag = "4"
        Me.Gen_FromAct.Text = "Activate "
        '
        'Gen_FromDeact
        '
        Me.Gen_FromDeact.Index = 1
        Me.Gen_FromDeact.Tag = "5"
        Me.Gen_FromDeact.Text = "Deactivate"
        '
        'MenuItem15
        '
        Me.MenuItem15.Index = 4
        Me.MenuItem15.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Gen_BeforeAct, Me.Gen_BeforeDeact})
        Me.MenuItem15.Text = "this Stage and Before"
        '
        'Gen_BeforeAct
        '
        Me.Gen_BeforeAct.Index = 0
        Me.Gen_BeforeAct.Tag = "6"
        Me.Gen_BeforeAct.Text = "Activate"
        '
        'Gen_BeforeDeact
        '
        Me.Gen_BeforeDeact.Index = 1
        Me.Gen_BeforeDeact.Tag = "7"
        Me.Gen_BeforeDeact.Text = "Deactivate"
        '
        'MenuItem20
        '
        Me.MenuItem20.Index = 5
        Me.MenuItem20.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Gen_AllAct, Me.Gen_AllDeact})
        Me.MenuItem20.Text = "All Stages"
        '
        'Gen_AllAct
        '
        Me.Gen_AllAct.Index = 0
        Me.Gen_AllAct.Tag = "8"
        Me.Gen_AllAct.Text = "Activate"
        '
        'Gen_AllDeact
        '
        Me.Gen_AllDeact.Index = 1
        Me.Gen_AllDeact.Tag = "9"
        Me.Gen_AllDeact.Text = "Deactivate"
        '
        'MNUItem_Delete
        '
        Me.MNUItem_Delete.Index = 6
        Me.MNUItem_Delete.Tag = "10"
        Me.MNUItem_Delete.Text = "Delete item"
        '
        'FRM_TunnelInstallTemplate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(842, 507)
        Me.Controls.Add(Me.PBX)
        Me.Controls.Add(Me.STB)
        Me.Controls.Add(Me.TBC_Stages)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.MinimizeBox = False
        Me.Name = "FRM_TunnelInstallTemplate"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Tunnel Installation Template"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.TBC_TBM.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.PAN_SOILLOSS_BOT.ResumeLayout(False)
        Me.PAN_SOILLOSS_BOT.PerformLayout()
        Me.PAN_SOILLOSS_TOP.ResumeLayout(False)
        Me.PAN_SOILLOSS_TOP.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.PAN_FACEPRESSURE_INC.ResumeLayout(False)
        Me.PAN_FACEPRESSURE_INC.PerformLayout()
        Me.PAN_FacePressureTop.ResumeLayout(False)
        Me.PAN_FacePressureTop.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.PAN_WALL_PRESSURE_INC.ResumeLayout(False)
        Me.PAN_WALL_PRESSURE_INC.PerformLayout()
        Me.PAN_WALLPRESSURE_TOP.ResumeLayout(False)
        Me.PAN_WALLPRESSURE_TOP.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.PBX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Stage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.X, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Y, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Command, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MouseIsOver, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UNITS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ScaleBP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TBC_Stages.ResumeLayout(False)
        Me.CNTM_Stages.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PBX As System.Windows.Forms.PictureBox
    Friend WithEvents STB As System.Windows.Forms.StatusBar
    Friend WithEvents Stage As System.Windows.Forms.StatusBarPanel
    Friend WithEvents X As System.Windows.Forms.StatusBarPanel
    Friend WithEvents Y As System.Windows.Forms.StatusBarPanel
    Friend WithEvents Command As System.Windows.Forms.StatusBarPanel
    Friend WithEvents MouseIsOver As System.Windows.Forms.StatusBarPanel
    Friend WithEvents UNITS As System.Windows.Forms.StatusBarPanel
    Friend WithEvents ScaleBP As System.Windows.Forms.StatusBarPanel
    Friend WithEvents TBC_Stages As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents GeneralActMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents Gen_Act As System.Windows.Forms.MenuItem
    Friend WithEvents Gen_Deact As System.Windows.Forms.MenuItem
    Friend WithEvents Gen_Edit1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents Gen_FromAct As System.Windows.Forms.MenuItem
    Friend WithEvents Gen_FromDeact As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem15 As System.Windows.Forms.MenuItem
    Friend WithEvents Gen_BeforeAct As System.Windows.Forms.MenuItem
    Friend WithEvents Gen_BeforeDeact As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem20 As System.Windows.Forms.MenuItem
    Friend WithEvents Gen_AllAct As System.Windows.Forms.MenuItem
    Friend WithEvents Gen_AllDeact As System.Windows.Forms.MenuItem
    Friend WithEvents MNUItem_Delete As System.Windows.Forms.MenuItem
    Friend WithEvents CNTM_Stages As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AddStageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteStageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertStageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditNameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_SEC As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_NAME As System.Windows.Forms.TextBox
    Friend WithEvents TOG_DRAW_BOLTS As Elegant.Ui.ToggleButton
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_CHANGE_SECTION As Elegant.Ui.Button
    Friend WithEvents BTN_SPACING As Elegant.Ui.Button
    Friend WithEvents BTN_LFREE As Elegant.Ui.Button
    Friend WithEvents BTN_LFIX As Elegant.Ui.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_SOILLOSS As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_SOILLOSS_BOT As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXT_SOILLOSS_BOT As System.Windows.Forms.TextBox
    Friend WithEvents PAN_SOILLOSS_TOP As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXT_SOILLOSS_TOP As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_FACEPRESSURE_INC As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_FacePressureInc As System.Windows.Forms.TextBox
    Friend WithEvents PAN_FacePressureTop As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TXT_FacePressureTop As System.Windows.Forms.TextBox
    Friend WithEvents CBX_FacePressureMode As System.Windows.Forms.ComboBox
    Friend WithEvents TBC_TBM As System.Windows.Forms.TabControl
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents LAB_G2 As System.Windows.Forms.Label
    Friend WithEvents LAB_S2 As System.Windows.Forms.Label
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_WALL_PRESSURE_INC As System.Windows.Forms.Panel
    Friend WithEvents LAB_G1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TXT_WALLPRESSURE_INC As System.Windows.Forms.TextBox
    Friend WithEvents PAN_WALLPRESSURE_TOP As System.Windows.Forms.Panel
    Friend WithEvents LAB_S1 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TXT_WALLPRESSURE_TOP As System.Windows.Forms.TextBox
    Friend WithEvents CBX_WALLPRESSURE_MODE As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_TBM_SEGMENTS As System.Windows.Forms.TextBox
End Class
End Namespace
