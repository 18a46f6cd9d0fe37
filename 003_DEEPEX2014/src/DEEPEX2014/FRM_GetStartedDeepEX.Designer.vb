Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_GetStartedDeepEX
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_GetStartedDeepEX))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.RB_OPEN_FILE = New System.Windows.Forms.RadioButton()
        Me.RB_AI = New System.Windows.Forms.RadioButton()
        Me.RB_PROMPT = New System.Windows.Forms.RadioButton()
        Me.RB_Examples3D = New System.Windows.Forms.RadioButton()
        Me.RB_EXAMPLE2D = New System.Windows.Forms.RadioButton()
        Me.RB_WIZARD = New System.Windows.Forms.RadioButton()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.CHK_ATSTART = New System.Windows.Forms.CheckBox()
        Me.BTNCancel = New System.Windows.Forms.Button()
        Me.TBC = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Button29 = New Elegant.Ui.Button()
        Me.BTN_WIZ_EMBANKMENT = New Elegant.Ui.Button()
        Me.BTN_WIZ_TUNNELS = New Elegant.Ui.Button()
        Me.BTN_WIZ_CAT = New Elegant.Ui.Button()
        Me.BTN_WIZ_GEN = New Elegant.Ui.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Button18 = New Elegant.Ui.Button()
        Me.Button16 = New Elegant.Ui.Button()
        Me.Button7 = New Elegant.Ui.Button()
        Me.Button8 = New Elegant.Ui.Button()
        Me.Button9 = New Elegant.Ui.Button()
        Me.Button10 = New Elegant.Ui.Button()
        Me.Button11 = New Elegant.Ui.Button()
        Me.Button12 = New Elegant.Ui.Button()
        Me.Button13 = New Elegant.Ui.Button()
        Me.Button14 = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button17 = New Elegant.Ui.Button()
        Me.Button15 = New Elegant.Ui.Button()
        Me.Button6 = New Elegant.Ui.Button()
        Me.Button5 = New Elegant.Ui.Button()
        Me.Button4 = New Elegant.Ui.Button()
        Me.Button3 = New Elegant.Ui.Button()
        Me.Button2 = New Elegant.Ui.Button()
        Me.Button1 = New Elegant.Ui.Button()
        Me.BTN_EX2D_STRUTS = New Elegant.Ui.Button()
        Me.BTN_EX2D_TIEBACKS_US = New Elegant.Ui.Button()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Button31 = New Elegant.Ui.Button()
        Me.Button30 = New Elegant.Ui.Button()
        Me.Button24 = New Elegant.Ui.Button()
        Me.Button25 = New Elegant.Ui.Button()
        Me.Button26 = New Elegant.Ui.Button()
        Me.Button27 = New Elegant.Ui.Button()
        Me.Button28 = New Elegant.Ui.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Button23 = New Elegant.Ui.Button()
        Me.Button22 = New Elegant.Ui.Button()
        Me.Button21 = New Elegant.Ui.Button()
        Me.Button20 = New Elegant.Ui.Button()
        Me.Button19 = New Elegant.Ui.Button()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.BTN_GenModelPrompt = New Elegant.Ui.Button()
        Me.RB_PROMPT_RAKERS = New System.Windows.Forms.RadioButton()
        Me.RB_PROMPT_WITH_STRUTS = New System.Windows.Forms.RadioButton()
        Me.RB_PROMPT_SLABS = New System.Windows.Forms.RadioButton()
        Me.RB_PROMPT_TIEBACKS = New System.Windows.Forms.RadioButton()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_H = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.BTN_AI_CHAT = New Elegant.Ui.Button()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TBC.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Controls.Add(Me.RB_OPEN_FILE)
        Me.Panel1.Controls.Add(Me.RB_AI)
        Me.Panel1.Controls.Add(Me.RB_PROMPT)
        Me.Panel1.Controls.Add(Me.RB_Examples3D)
        Me.Panel1.Controls.Add(Me.RB_EXAMPLE2D)
        Me.Panel1.Controls.Add(Me.RB_WIZARD)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(250, 556)
        Me.Panel1.TabIndex = 0
        '
        'RB_OPEN_FILE
        '
        Me.RB_OPEN_FILE.Dock = System.Windows.Forms.DockStyle.Top
        Me.RB_OPEN_FILE.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_OPEN_FILE.ForeColor = System.Drawing.Color.White
        Me.RB_OPEN_FILE.Location = New System.Drawing.Point(0, 268)
        Me.RB_OPEN_FILE.Name = "RB_OPEN_FILE"
        Me.RB_OPEN_FILE.Size = New System.Drawing.Size(250, 54)
        Me.RB_OPEN_FILE.TabIndex = 5
        Me.RB_OPEN_FILE.Text = "Open file"
        Me.RB_OPEN_FILE.UseVisualStyleBackColor = True
        '
        'RB_AI
        '
        Me.RB_AI.Dock = System.Windows.Forms.DockStyle.Top
        Me.RB_AI.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_AI.ForeColor = System.Drawing.Color.White
        Me.RB_AI.Location = New System.Drawing.Point(0, 211)
        Me.RB_AI.Name = "RB_AI"
        Me.RB_AI.Size = New System.Drawing.Size(250, 57)
        Me.RB_AI.TabIndex = 4
        Me.RB_AI.Text = "Use AI to generate a model"
        Me.RB_AI.UseVisualStyleBackColor = True
        '
        'RB_PROMPT
        '
        Me.RB_PROMPT.Dock = System.Windows.Forms.DockStyle.Top
        Me.RB_PROMPT.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_PROMPT.ForeColor = System.Drawing.Color.White
        Me.RB_PROMPT.Location = New System.Drawing.Point(0, 154)
        Me.RB_PROMPT.Name = "RB_PROMPT"
        Me.RB_PROMPT.Size = New System.Drawing.Size(250, 57)
        Me.RB_PROMPT.TabIndex = 3
        Me.RB_PROMPT.Text = "Use a text prompt to create an excavation"
        Me.RB_PROMPT.UseVisualStyleBackColor = True
        '
        'RB_Examples3D
        '
        Me.RB_Examples3D.Dock = System.Windows.Forms.DockStyle.Top
        Me.RB_Examples3D.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_Examples3D.ForeColor = System.Drawing.Color.White
        Me.RB_Examples3D.Location = New System.Drawing.Point(0, 104)
        Me.RB_Examples3D.Name = "RB_Examples3D"
        Me.RB_Examples3D.Size = New System.Drawing.Size(250, 50)
        Me.RB_Examples3D.TabIndex = 2
        Me.RB_Examples3D.Text = "Open 3D examples"
        Me.RB_Examples3D.UseVisualStyleBackColor = True
        '
        'RB_EXAMPLE2D
        '
        Me.RB_EXAMPLE2D.Dock = System.Windows.Forms.DockStyle.Top
        Me.RB_EXAMPLE2D.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_EXAMPLE2D.ForeColor = System.Drawing.Color.White
        Me.RB_EXAMPLE2D.Location = New System.Drawing.Point(0, 54)
        Me.RB_EXAMPLE2D.Name = "RB_EXAMPLE2D"
        Me.RB_EXAMPLE2D.Size = New System.Drawing.Size(250, 50)
        Me.RB_EXAMPLE2D.TabIndex = 1
        Me.RB_EXAMPLE2D.Text = "Open 2D examples"
        Me.RB_EXAMPLE2D.UseVisualStyleBackColor = True
        '
        'RB_WIZARD
        '
        Me.RB_WIZARD.BackColor = System.Drawing.Color.Transparent
        Me.RB_WIZARD.Dock = System.Windows.Forms.DockStyle.Top
        Me.RB_WIZARD.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_WIZARD.ForeColor = System.Drawing.Color.White
        Me.RB_WIZARD.Location = New System.Drawing.Point(0, 0)
        Me.RB_WIZARD.Name = "RB_WIZARD"
        Me.RB_WIZARD.Size = New System.Drawing.Size(250, 54)
        Me.RB_WIZARD.TabIndex = 0
        Me.RB_WIZARD.Text = "Launch wizard"
        Me.RB_WIZARD.UseVisualStyleBackColor = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.CHK_ATSTART)
        Me.Panel2.Controls.Add(Me.BTNCancel)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 556)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1079, 32)
        Me.Panel2.TabIndex = 3
        '
        'CHK_ATSTART
        '
        Me.CHK_ATSTART.AutoSize = True
        Me.CHK_ATSTART.Checked = True
        Me.CHK_ATSTART.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_ATSTART.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_ATSTART.Location = New System.Drawing.Point(12, 6)
        Me.CHK_ATSTART.Name = "CHK_ATSTART"
        Me.CHK_ATSTART.Size = New System.Drawing.Size(142, 20)
        Me.CHK_ATSTART.TabIndex = 47
        Me.CHK_ATSTART.Text = "Open dialog at start"
        Me.CHK_ATSTART.UseVisualStyleBackColor = True
        '
        'BTNCancel
        '
        Me.BTNCancel.BackColor = System.Drawing.Color.Black
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTNCancel.Location = New System.Drawing.Point(250, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(829, 32)
        Me.BTNCancel.TabIndex = 46
        Me.BTNCancel.Text = "Continue to program"
        Me.BTNCancel.UseVisualStyleBackColor = False
        '
        'TBC
        '
        Me.TBC.Controls.Add(Me.TabPage1)
        Me.TBC.Controls.Add(Me.TabPage2)
        Me.TBC.Controls.Add(Me.TabPage3)
        Me.TBC.Controls.Add(Me.TabPage4)
        Me.TBC.Controls.Add(Me.TabPage5)
        Me.TBC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TBC.Location = New System.Drawing.Point(250, 0)
        Me.TBC.Name = "TBC"
        Me.TBC.SelectedIndex = 0
        Me.TBC.Size = New System.Drawing.Size(829, 556)
        Me.TBC.TabIndex = 4
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.Transparent
        Me.TabPage1.Controls.Add(Me.Button29)
        Me.TabPage1.Controls.Add(Me.BTN_WIZ_EMBANKMENT)
        Me.TabPage1.Controls.Add(Me.BTN_WIZ_TUNNELS)
        Me.TabPage1.Controls.Add(Me.BTN_WIZ_CAT)
        Me.TabPage1.Controls.Add(Me.BTN_WIZ_GEN)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(821, 530)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Wizard Options"
        '
        'Button29
        '
        Me.Button29.BackColor = System.Drawing.Color.Transparent
        Me.Button29.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button29.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button29.Id = "7efec049-850d-4ef5-9cff-5e12b0745ad2"
        Me.Button29.Location = New System.Drawing.Point(3, 267)
        Me.Button29.Name = "Button29"
        Me.Button29.Size = New System.Drawing.Size(815, 66)
        Me.Button29.TabIndex = 4
        Me.Button29.Text = "5. Open existing .deep file"
        Me.Button29.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BTN_WIZ_EMBANKMENT
        '
        Me.BTN_WIZ_EMBANKMENT.BackColor = System.Drawing.Color.Transparent
        Me.BTN_WIZ_EMBANKMENT.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_WIZ_EMBANKMENT.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_WIZ_EMBANKMENT.Id = "c02e25b2-d4eb-480b-bdc3-06bd5bb92ad4"
        Me.BTN_WIZ_EMBANKMENT.Location = New System.Drawing.Point(3, 201)
        Me.BTN_WIZ_EMBANKMENT.Name = "BTN_WIZ_EMBANKMENT"
        Me.BTN_WIZ_EMBANKMENT.Size = New System.Drawing.Size(815, 66)
        Me.BTN_WIZ_EMBANKMENT.TabIndex = 3
        Me.BTN_WIZ_EMBANKMENT.Text = "4. Quickly generate embankments (MSE etc)"
        Me.BTN_WIZ_EMBANKMENT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BTN_WIZ_TUNNELS
        '
        Me.BTN_WIZ_TUNNELS.BackColor = System.Drawing.Color.Transparent
        Me.BTN_WIZ_TUNNELS.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_WIZ_TUNNELS.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_WIZ_TUNNELS.Id = "769d113b-c7f4-44ec-a5ca-3efef1324682"
        Me.BTN_WIZ_TUNNELS.Location = New System.Drawing.Point(3, 135)
        Me.BTN_WIZ_TUNNELS.Name = "BTN_WIZ_TUNNELS"
        Me.BTN_WIZ_TUNNELS.Size = New System.Drawing.Size(815, 66)
        Me.BTN_WIZ_TUNNELS.TabIndex = 2
        Me.BTN_WIZ_TUNNELS.Text = "3. Quickly generate 2D tunnels"
        Me.BTN_WIZ_TUNNELS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BTN_WIZ_CAT
        '
        Me.BTN_WIZ_CAT.BackColor = System.Drawing.Color.Transparent
        Me.BTN_WIZ_CAT.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_WIZ_CAT.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_WIZ_CAT.Id = "1c4136d7-72dd-466a-9e9b-a6ab6e4eac5f"
        Me.BTN_WIZ_CAT.Location = New System.Drawing.Point(3, 69)
        Me.BTN_WIZ_CAT.Name = "BTN_WIZ_CAT"
        Me.BTN_WIZ_CAT.Size = New System.Drawing.Size(815, 66)
        Me.BTN_WIZ_CAT.TabIndex = 1
        Me.BTN_WIZ_CAT.Text = "2. Quickly generate caterpillar deep excavation models"
        Me.BTN_WIZ_CAT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BTN_WIZ_GEN
        '
        Me.BTN_WIZ_GEN.BackColor = System.Drawing.Color.Transparent
        Me.BTN_WIZ_GEN.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_WIZ_GEN.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_WIZ_GEN.Id = "eb686164-5a28-411f-a10c-ea82042accf6"
        Me.BTN_WIZ_GEN.Location = New System.Drawing.Point(3, 3)
        Me.BTN_WIZ_GEN.Name = "BTN_WIZ_GEN"
        Me.BTN_WIZ_GEN.Size = New System.Drawing.Size(815, 66)
        Me.BTN_WIZ_GEN.TabIndex = 0
        Me.BTN_WIZ_GEN.Text = "1. Quickly generate deep excavation models"
        Me.BTN_WIZ_GEN.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.Transparent
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Controls.Add(Me.GroupBox6)
        Me.TabPage2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(821, 530)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "2D Examples"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Button18)
        Me.GroupBox2.Controls.Add(Me.Button16)
        Me.GroupBox2.Controls.Add(Me.Button7)
        Me.GroupBox2.Controls.Add(Me.Button8)
        Me.GroupBox2.Controls.Add(Me.Button9)
        Me.GroupBox2.Controls.Add(Me.Button10)
        Me.GroupBox2.Controls.Add(Me.Button11)
        Me.GroupBox2.Controls.Add(Me.Button12)
        Me.GroupBox2.Controls.Add(Me.Button13)
        Me.GroupBox2.Controls.Add(Me.Button14)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.ForeColor = System.Drawing.Color.Yellow
        Me.GroupBox2.Location = New System.Drawing.Point(349, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(469, 477)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Metric Units"
        '
        'Button18
        '
        Me.Button18.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button18.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button18.Id = "95f0184c-7b41-47f7-b273-615e77e0c1c9"
        Me.Button18.Location = New System.Drawing.Point(3, 394)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(463, 42)
        Me.Button18.TabIndex = 18
        Me.Button18.Tag = "19"
        Me.Button18.Text = "10. Quay caisson wall"
        Me.Button18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button16
        '
        Me.Button16.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button16.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button16.Id = "cc6d7cb8-8e96-4eab-926d-3fdc36adc073"
        Me.Button16.Location = New System.Drawing.Point(3, 352)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(463, 42)
        Me.Button16.TabIndex = 17
        Me.Button16.Tag = "18"
        Me.Button16.Text = "9. Gravity wall example"
        Me.Button16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button7
        '
        Me.Button7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button7.Id = "920e86d8-6e39-4d0a-9543-111b14c27aba"
        Me.Button7.Location = New System.Drawing.Point(3, 310)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(463, 42)
        Me.Button7.TabIndex = 16
        Me.Button7.Tag = "17"
        Me.Button7.Text = "8. Eurocode 7 combinations"
        Me.Button7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button8
        '
        Me.Button8.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button8.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button8.Id = "aac004f1-bd15-4481-80f1-05d50b249b84"
        Me.Button8.Location = New System.Drawing.Point(3, 268)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(463, 42)
        Me.Button8.TabIndex = 15
        Me.Button8.Tag = "16"
        Me.Button8.Text = "7. RC secant piles with rakers"
        Me.Button8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button9
        '
        Me.Button9.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button9.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button9.Id = "962f555b-161f-45ac-bbcc-093abb0787f5"
        Me.Button9.Location = New System.Drawing.Point(3, 226)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(463, 42)
        Me.Button9.TabIndex = 14
        Me.Button9.Tag = "15"
        Me.Button9.Text = "6. TBM tunnel - segmental linings"
        Me.Button9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button10
        '
        Me.Button10.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button10.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button10.Id = "7f978483-809b-479b-9e9d-548e23013cef"
        Me.Button10.Location = New System.Drawing.Point(3, 184)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(463, 42)
        Me.Button10.TabIndex = 13
        Me.Button10.Tag = "14"
        Me.Button10.Text = "5. Top-down concrete slabs"
        Me.Button10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button11
        '
        Me.Button11.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button11.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button11.Id = "fb3ac2af-3c17-4931-8017-0a99420e27d6"
        Me.Button11.Location = New System.Drawing.Point(3, 142)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(463, 42)
        Me.Button11.TabIndex = 12
        Me.Button11.Tag = "13"
        Me.Button11.Text = "4. Sheet pile cofferdam"
        Me.Button11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button12
        '
        Me.Button12.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button12.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button12.Id = "21197577-5bfd-4d71-8bee-5ef381e9cb52"
        Me.Button12.Location = New System.Drawing.Point(3, 100)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(463, 42)
        Me.Button12.TabIndex = 11
        Me.Button12.Tag = "12"
        Me.Button12.Text = "3. Anchored soldier pile wall"
        Me.Button12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button13
        '
        Me.Button13.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button13.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button13.Id = "2e7b554a-357c-4f41-95e8-8ba8650e4986"
        Me.Button13.Location = New System.Drawing.Point(3, 58)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(463, 42)
        Me.Button13.TabIndex = 10
        Me.Button13.Tag = "11"
        Me.Button13.Text = "2. Deadman sheet pile wall"
        Me.Button13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button14
        '
        Me.Button14.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button14.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button14.Id = "077e98af-cec7-4b91-abda-b39a6705e766"
        Me.Button14.Location = New System.Drawing.Point(3, 16)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(463, 42)
        Me.Button14.TabIndex = 9
        Me.Button14.Tag = "10"
        Me.Button14.Text = "1. Cantilever secant pile"
        Me.Button14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.Button17)
        Me.GroupBox1.Controls.Add(Me.Button15)
        Me.GroupBox1.Controls.Add(Me.Button6)
        Me.GroupBox1.Controls.Add(Me.Button5)
        Me.GroupBox1.Controls.Add(Me.Button4)
        Me.GroupBox1.Controls.Add(Me.Button3)
        Me.GroupBox1.Controls.Add(Me.Button2)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.BTN_EX2D_STRUTS)
        Me.GroupBox1.Controls.Add(Me.BTN_EX2D_TIEBACKS_US)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox1.ForeColor = System.Drawing.Color.Yellow
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(346, 477)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "US Units"
        '
        'Button17
        '
        Me.Button17.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button17.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button17.Id = "447a526a-d6bc-4f30-8760-695d9257aee5"
        Me.Button17.Location = New System.Drawing.Point(3, 394)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(340, 42)
        Me.Button17.TabIndex = 10
        Me.Button17.Tag = "9"
        Me.Button17.Text = "10. Quay caisson wall"
        Me.Button17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button15
        '
        Me.Button15.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button15.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button15.Id = "cf32de1c-e5fb-4dec-8635-f10a469a8728"
        Me.Button15.Location = New System.Drawing.Point(3, 352)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(340, 42)
        Me.Button15.TabIndex = 9
        Me.Button15.Tag = "8"
        Me.Button15.Text = "9. Gravity wall example"
        Me.Button15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button6
        '
        Me.Button6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button6.Id = "0dfcd4c2-1451-4a1f-96c3-cef350c2c3ab"
        Me.Button6.Location = New System.Drawing.Point(3, 310)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(340, 42)
        Me.Button6.TabIndex = 8
        Me.Button6.Tag = "7"
        Me.Button6.Text = "8. AASHTO LRFD combinations"
        Me.Button6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button5
        '
        Me.Button5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button5.Id = "8355bd21-8b7a-4b93-93a5-4911e53bb4c8"
        Me.Button5.Location = New System.Drawing.Point(3, 268)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(340, 42)
        Me.Button5.TabIndex = 7
        Me.Button5.Tag = "6"
        Me.Button5.Text = "7. RC secant piles with rakers"
        Me.Button5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button4
        '
        Me.Button4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button4.Id = "e64d37f8-e83b-4704-9bc3-587f3d3a5c0f"
        Me.Button4.Location = New System.Drawing.Point(3, 226)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(340, 42)
        Me.Button4.TabIndex = 6
        Me.Button4.Tag = "5"
        Me.Button4.Text = "6. TBM tunnel - segmental linings"
        Me.Button4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button3
        '
        Me.Button3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Id = "b57f2141-a4dd-4376-a942-c29416896e60"
        Me.Button3.Location = New System.Drawing.Point(3, 184)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(340, 42)
        Me.Button3.TabIndex = 5
        Me.Button3.Tag = "4"
        Me.Button3.Text = "5. Top-down concrete slabs"
        Me.Button3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button2
        '
        Me.Button2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Id = "95eaa059-5fad-433a-8098-e0db008a4cf4"
        Me.Button2.Location = New System.Drawing.Point(3, 142)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(340, 42)
        Me.Button2.TabIndex = 4
        Me.Button2.Tag = "3"
        Me.Button2.Text = "4. Sheet pile cofferdam"
        Me.Button2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button1
        '
        Me.Button1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Id = "0e387685-8f04-451c-850d-a0468f904720"
        Me.Button1.Location = New System.Drawing.Point(3, 100)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(340, 42)
        Me.Button1.TabIndex = 3
        Me.Button1.Tag = "2"
        Me.Button1.Text = "3. Anchored soldier pile wall"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BTN_EX2D_STRUTS
        '
        Me.BTN_EX2D_STRUTS.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_EX2D_STRUTS.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_EX2D_STRUTS.Id = "a87a983d-ba0c-415d-8b26-b6e2673b3775"
        Me.BTN_EX2D_STRUTS.Location = New System.Drawing.Point(3, 58)
        Me.BTN_EX2D_STRUTS.Name = "BTN_EX2D_STRUTS"
        Me.BTN_EX2D_STRUTS.Size = New System.Drawing.Size(340, 42)
        Me.BTN_EX2D_STRUTS.TabIndex = 2
        Me.BTN_EX2D_STRUTS.Tag = "1"
        Me.BTN_EX2D_STRUTS.Text = "2. Deadman sheet pile wall"
        Me.BTN_EX2D_STRUTS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BTN_EX2D_TIEBACKS_US
        '
        Me.BTN_EX2D_TIEBACKS_US.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_EX2D_TIEBACKS_US.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_EX2D_TIEBACKS_US.Id = "b08e2eb5-f814-42be-bee8-d7e313bb417f"
        Me.BTN_EX2D_TIEBACKS_US.Location = New System.Drawing.Point(3, 16)
        Me.BTN_EX2D_TIEBACKS_US.Name = "BTN_EX2D_TIEBACKS_US"
        Me.BTN_EX2D_TIEBACKS_US.Size = New System.Drawing.Size(340, 42)
        Me.BTN_EX2D_TIEBACKS_US.TabIndex = 1
        Me.BTN_EX2D_TIEBACKS_US.Tag = "0"
        Me.BTN_EX2D_TIEBACKS_US.Text = "1. Cantilever secant pile"
        Me.BTN_EX2D_TIEBACKS_US.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox6
        '
        Me.GroupBox6.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox6.ForeColor = System.Drawing.Color.Yellow
        Me.GroupBox6.Location = New System.Drawing.Point(3, 480)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(815, 47)
        Me.GroupBox6.TabIndex = 2
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Video tutorials"
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.Transparent
        Me.TabPage3.Controls.Add(Me.GroupBox3)
        Me.TabPage3.Controls.Add(Me.GroupBox4)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(821, 530)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "3D Examples"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Button31)
        Me.GroupBox3.Controls.Add(Me.Button30)
        Me.GroupBox3.Controls.Add(Me.Button24)
        Me.GroupBox3.Controls.Add(Me.Button25)
        Me.GroupBox3.Controls.Add(Me.Button26)
        Me.GroupBox3.Controls.Add(Me.Button27)
        Me.GroupBox3.Controls.Add(Me.Button28)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.ForeColor = System.Drawing.Color.Yellow
        Me.GroupBox3.Location = New System.Drawing.Point(382, 3)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(436, 524)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Metric Units"
        '
        'Button31
        '
        Me.Button31.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button31.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button31.Id = "b4276481-72ab-4633-88d2-89e311f5b4cf"
        Me.Button31.Location = New System.Drawing.Point(3, 302)
        Me.Button31.Name = "Button31"
        Me.Button31.Size = New System.Drawing.Size(430, 59)
        Me.Button31.TabIndex = 11
        Me.Button31.Tag = "11"
        Me.Button31.Text = "7. 3D FEM verification excavation in Austria"
        Me.Button31.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button31.WordWrap = True
        '
        'Button30
        '
        Me.Button30.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button30.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button30.Id = "e35071cd-3874-46d9-95c1-c4e8d32392b0"
        Me.Button30.Location = New System.Drawing.Point(3, 243)
        Me.Button30.Name = "Button30"
        Me.Button30.Size = New System.Drawing.Size(430, 59)
        Me.Button30.TabIndex = 10
        Me.Button30.Tag = "10"
        Me.Button30.Text = "6. 3D FEM verification excavation in Berlin"
        Me.Button30.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button30.WordWrap = True
        '
        'Button24
        '
        Me.Button24.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button24.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button24.Id = "f666d123-1430-42d4-99be-86bac97eacaf"
        Me.Button24.Location = New System.Drawing.Point(3, 184)
        Me.Button24.Name = "Button24"
        Me.Button24.Size = New System.Drawing.Size(430, 59)
        Me.Button24.TabIndex = 9
        Me.Button24.Tag = "9"
        Me.Button24.Text = "5. Excavation with individual piles and tiebacks"
        Me.Button24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button24.WordWrap = True
        '
        'Button25
        '
        Me.Button25.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button25.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button25.Id = "b1ea84ee-a78d-40fd-b142-eb23f003700d"
        Me.Button25.Location = New System.Drawing.Point(3, 142)
        Me.Button25.Name = "Button25"
        Me.Button25.Size = New System.Drawing.Size(430, 42)
        Me.Button25.TabIndex = 8
        Me.Button25.Tag = "8"
        Me.Button25.Text = "4. Excavation with tunnel opening 3D FEM"
        Me.Button25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button26
        '
        Me.Button26.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button26.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button26.Id = "3be2d8df-4dc3-48df-a758-f6a9a24073fc"
        Me.Button26.Location = New System.Drawing.Point(3, 100)
        Me.Button26.Name = "Button26"
        Me.Button26.Size = New System.Drawing.Size(430, 42)
        Me.Button26.TabIndex = 7
        Me.Button26.Tag = "7"
        Me.Button26.Text = "3. Excavation with building"
        Me.Button26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button27
        '
        Me.Button27.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button27.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button27.Id = "6c36b565-60da-4393-b9a0-5027408b5deb"
        Me.Button27.Location = New System.Drawing.Point(3, 58)
        Me.Button27.Name = "Button27"
        Me.Button27.Size = New System.Drawing.Size(430, 42)
        Me.Button27.TabIndex = 6
        Me.Button27.Tag = "6"
        Me.Button27.Text = "2. Circular excavation"
        Me.Button27.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button28
        '
        Me.Button28.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button28.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button28.Id = "6a655f46-48ef-40a3-b7ba-526c054b9d5c"
        Me.Button28.Location = New System.Drawing.Point(3, 16)
        Me.Button28.Name = "Button28"
        Me.Button28.Size = New System.Drawing.Size(430, 42)
        Me.Button28.TabIndex = 5
        Me.Button28.Tag = "5"
        Me.Button28.Text = "1. Braced cofferdam"
        Me.Button28.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Button23)
        Me.GroupBox4.Controls.Add(Me.Button22)
        Me.GroupBox4.Controls.Add(Me.Button21)
        Me.GroupBox4.Controls.Add(Me.Button20)
        Me.GroupBox4.Controls.Add(Me.Button19)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox4.ForeColor = System.Drawing.Color.Yellow
        Me.GroupBox4.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(379, 524)
        Me.GroupBox4.TabIndex = 2
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "US Units"
        '
        'Button23
        '
        Me.Button23.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button23.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button23.Id = "0eadd0bd-9e35-49b3-942e-453e40e8390b"
        Me.Button23.Location = New System.Drawing.Point(3, 184)
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(373, 59)
        Me.Button23.TabIndex = 6
        Me.Button23.Tag = "4"
        Me.Button23.Text = "5. Excavation with individual piles and tiebacks"
        Me.Button23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button23.WordWrap = True
        '
        'Button22
        '
        Me.Button22.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button22.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button22.Id = "d8366ad6-1aa4-4484-b4c1-a54cbcaec36f"
        Me.Button22.Location = New System.Drawing.Point(3, 142)
        Me.Button22.Name = "Button22"
        Me.Button22.Size = New System.Drawing.Size(373, 42)
        Me.Button22.TabIndex = 5
        Me.Button22.Tag = "3"
        Me.Button22.Text = "4. Excavation with tunnel opening 3D FEM"
        Me.Button22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button21
        '
        Me.Button21.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button21.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button21.Id = "cd9b65b6-1e64-4428-8d7a-edc7a5d14d26"
        Me.Button21.Location = New System.Drawing.Point(3, 100)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(373, 42)
        Me.Button21.TabIndex = 4
        Me.Button21.Tag = "2"
        Me.Button21.Text = "3. Excavation with building (3D FEM)"
        Me.Button21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button20
        '
        Me.Button20.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button20.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button20.Id = "06a18256-236f-46cc-8411-8ff2a5ee7eb0"
        Me.Button20.Location = New System.Drawing.Point(3, 58)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(373, 42)
        Me.Button20.TabIndex = 3
        Me.Button20.Tag = "1"
        Me.Button20.Text = "2. Circular excavation 2D (3D FEM)"
        Me.Button20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button19
        '
        Me.Button19.Dock = System.Windows.Forms.DockStyle.Top
        Me.Button19.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button19.Id = "25b60b3c-085f-4d80-86c6-d33fc4a20980"
        Me.Button19.Location = New System.Drawing.Point(3, 16)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(373, 42)
        Me.Button19.TabIndex = 2
        Me.Button19.Tag = "0"
        Me.Button19.Text = "1. Braced cofferdam"
        Me.Button19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.Transparent
        Me.TabPage4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.TabPage4.Controls.Add(Me.GroupBox5)
        Me.TabPage4.Controls.Add(Me.Label1)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(821, 530)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Text prompt"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Panel4)
        Me.GroupBox5.Controls.Add(Me.Panel3)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox5.ForeColor = System.Drawing.Color.Yellow
        Me.GroupBox5.Location = New System.Drawing.Point(3, 82)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(815, 445)
        Me.GroupBox5.TabIndex = 1
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Example"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.BTN_GenModelPrompt)
        Me.Panel4.Controls.Add(Me.RB_PROMPT_RAKERS)
        Me.Panel4.Controls.Add(Me.RB_PROMPT_WITH_STRUTS)
        Me.Panel4.Controls.Add(Me.RB_PROMPT_SLABS)
        Me.Panel4.Controls.Add(Me.RB_PROMPT_TIEBACKS)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(3, 50)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(809, 168)
        Me.Panel4.TabIndex = 3
        '
        'BTN_GenModelPrompt
        '
        Me.BTN_GenModelPrompt.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_GenModelPrompt.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_GenModelPrompt.Id = "dde27b2b-4f24-41dd-b540-acc5fc9120a8"
        Me.BTN_GenModelPrompt.Location = New System.Drawing.Point(0, 112)
        Me.BTN_GenModelPrompt.Name = "BTN_GenModelPrompt"
        Me.BTN_GenModelPrompt.Size = New System.Drawing.Size(809, 66)
        Me.BTN_GenModelPrompt.TabIndex = 4
        Me.BTN_GenModelPrompt.Text = "Generate model"
        '
        'RB_PROMPT_RAKERS
        '
        Me.RB_PROMPT_RAKERS.AutoSize = True
        Me.RB_PROMPT_RAKERS.Dock = System.Windows.Forms.DockStyle.Top
        Me.RB_PROMPT_RAKERS.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_PROMPT_RAKERS.Location = New System.Drawing.Point(0, 84)
        Me.RB_PROMPT_RAKERS.Name = "RB_PROMPT_RAKERS"
        Me.RB_PROMPT_RAKERS.Size = New System.Drawing.Size(809, 28)
        Me.RB_PROMPT_RAKERS.TabIndex = 3
        Me.RB_PROMPT_RAKERS.TabStop = True
        Me.RB_PROMPT_RAKERS.Text = "with rakers"
        Me.RB_PROMPT_RAKERS.UseVisualStyleBackColor = True
        '
        'RB_PROMPT_WITH_STRUTS
        '
        Me.RB_PROMPT_WITH_STRUTS.AutoSize = True
        Me.RB_PROMPT_WITH_STRUTS.Dock = System.Windows.Forms.DockStyle.Top
        Me.RB_PROMPT_WITH_STRUTS.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_PROMPT_WITH_STRUTS.Location = New System.Drawing.Point(0, 56)
        Me.RB_PROMPT_WITH_STRUTS.Name = "RB_PROMPT_WITH_STRUTS"
        Me.RB_PROMPT_WITH_STRUTS.Size = New System.Drawing.Size(809, 28)
        Me.RB_PROMPT_WITH_STRUTS.TabIndex = 2
        Me.RB_PROMPT_WITH_STRUTS.TabStop = True
        Me.RB_PROMPT_WITH_STRUTS.Text = "with struts"
        Me.RB_PROMPT_WITH_STRUTS.UseVisualStyleBackColor = True
        '
        'RB_PROMPT_SLABS
        '
        Me.RB_PROMPT_SLABS.AutoSize = True
        Me.RB_PROMPT_SLABS.Dock = System.Windows.Forms.DockStyle.Top
        Me.RB_PROMPT_SLABS.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_PROMPT_SLABS.Location = New System.Drawing.Point(0, 28)
        Me.RB_PROMPT_SLABS.Name = "RB_PROMPT_SLABS"
        Me.RB_PROMPT_SLABS.Size = New System.Drawing.Size(809, 28)
        Me.RB_PROMPT_SLABS.TabIndex = 1
        Me.RB_PROMPT_SLABS.TabStop = True
        Me.RB_PROMPT_SLABS.Text = "with slabs"
        Me.RB_PROMPT_SLABS.UseVisualStyleBackColor = True
        '
        'RB_PROMPT_TIEBACKS
        '
        Me.RB_PROMPT_TIEBACKS.AutoSize = True
        Me.RB_PROMPT_TIEBACKS.Checked = True
        Me.RB_PROMPT_TIEBACKS.Dock = System.Windows.Forms.DockStyle.Top
        Me.RB_PROMPT_TIEBACKS.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_PROMPT_TIEBACKS.Location = New System.Drawing.Point(0, 0)
        Me.RB_PROMPT_TIEBACKS.Name = "RB_PROMPT_TIEBACKS"
        Me.RB_PROMPT_TIEBACKS.Size = New System.Drawing.Size(809, 28)
        Me.RB_PROMPT_TIEBACKS.TabIndex = 0
        Me.RB_PROMPT_TIEBACKS.TabStop = True
        Me.RB_PROMPT_TIEBACKS.Text = "with tiebacks"
        Me.RB_PROMPT_TIEBACKS.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Controls.Add(Me.LAB_L1)
        Me.Panel3.Controls.Add(Me.TXT_H)
        Me.Panel3.Controls.Add(Me.Label2)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(3, 16)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(809, 34)
        Me.Panel3.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(245, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(201, 34)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "deep excavation with"
        '
        'LAB_L1
        '
        Me.LAB_L1.Dock = System.Windows.Forms.DockStyle.Left
        Me.LAB_L1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_L1.Location = New System.Drawing.Point(174, 0)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(71, 34)
        Me.LAB_L1.TabIndex = 3
        Me.LAB_L1.Text = "foot"
        '
        'TXT_H
        '
        Me.TXT_H.Dock = System.Windows.Forms.DockStyle.Left
        Me.TXT_H.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXT_H.Location = New System.Drawing.Point(85, 0)
        Me.TXT_H.Name = "TXT_H"
        Me.TXT_H.Size = New System.Drawing.Size(89, 29)
        Me.TXT_H.TabIndex = 2
        Me.TXT_H.Text = "30"
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(85, 34)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Create a "
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Black
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(815, 79)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "You can use this general prompt type in DeepEX to quickly generate 2D models. You " &
    "can use text or voice, for voice you would need to train Windows voice recognitio" &
    "n."
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.Black
        Me.TabPage5.Controls.Add(Me.BTN_AI_CHAT)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(821, 530)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "AI-Model Creator"
        '
        'BTN_AI_CHAT
        '
        Me.BTN_AI_CHAT.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_AI_CHAT.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_AI_CHAT.Id = "114d1671-3677-465b-abf9-e90720dd38d3"
        Me.BTN_AI_CHAT.Location = New System.Drawing.Point(3, 3)
        Me.BTN_AI_CHAT.Name = "BTN_AI_CHAT"
        Me.BTN_AI_CHAT.Size = New System.Drawing.Size(815, 42)
        Me.BTN_AI_CHAT.TabIndex = 3
        Me.BTN_AI_CHAT.Tag = "0"
        Me.BTN_AI_CHAT.Text = "Launch AI DeepEX assistant"
        '
        'FRM_GetStartedDeepEX
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(1079, 588)
        Me.Controls.Add(Me.TBC)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_GetStartedDeepEX"
        Me.Text = "Get Started with DeepEX"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.TBC.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents RB_Examples3D As RadioButton
    Friend WithEvents RB_EXAMPLE2D As RadioButton
    Friend WithEvents RB_WIZARD As RadioButton
    Friend WithEvents Panel2 As Panel
    Friend WithEvents BTNCancel As Button
    Friend WithEvents RB_AI As RadioButton
    Friend WithEvents RB_PROMPT As RadioButton
    Friend WithEvents CHK_ATSTART As CheckBox
    Friend WithEvents TBC As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents TabPage4 As TabPage
    Friend WithEvents TabPage5 As TabPage
    Friend WithEvents RB_OPEN_FILE As RadioButton
    Friend WithEvents BTN_WIZ_EMBANKMENT As Elegant.Ui.Button
    Friend WithEvents BTN_WIZ_TUNNELS As Elegant.Ui.Button
    Friend WithEvents BTN_WIZ_CAT As Elegant.Ui.Button
    Friend WithEvents BTN_WIZ_GEN As Elegant.Ui.Button
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents Panel4 As Panel
    Friend WithEvents RB_PROMPT_RAKERS As RadioButton
    Friend WithEvents RB_PROMPT_WITH_STRUTS As RadioButton
    Friend WithEvents RB_PROMPT_SLABS As RadioButton
    Friend WithEvents RB_PROMPT_TIEBACKS As RadioButton
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Label3 As Label
    Friend WithEvents LAB_L1 As Label
    Friend WithEvents TXT_H As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents BTN_EX2D_TIEBACKS_US As Elegant.Ui.Button
    Friend WithEvents BTN_EX2D_STRUTS As Elegant.Ui.Button
    Friend WithEvents Button5 As Elegant.Ui.Button
    Friend WithEvents Button4 As Elegant.Ui.Button
    Friend WithEvents Button3 As Elegant.Ui.Button
    Friend WithEvents Button2 As Elegant.Ui.Button
    Friend WithEvents Button1 As Elegant.Ui.Button
    Friend WithEvents Button7 As Elegant.Ui.Button
    Friend WithEvents Button8 As Elegant.Ui.Button
    Friend WithEvents Button9 As Elegant.Ui.Button
    Friend WithEvents Button10 As Elegant.Ui.Button
    Friend WithEvents Button11 As Elegant.Ui.Button
    Friend WithEvents Button12 As Elegant.Ui.Button
    Friend WithEvents Button13 As Elegant.Ui.Button
    Friend WithEvents Button14 As Elegant.Ui.Button
    Friend WithEvents Button6 As Elegant.Ui.Button
    Friend WithEvents Button16 As Elegant.Ui.Button
    Friend WithEvents Button15 As Elegant.Ui.Button
    Friend WithEvents Button18 As Elegant.Ui.Button
    Friend WithEvents Button17 As Elegant.Ui.Button
    Friend WithEvents Button21 As Elegant.Ui.Button
    Friend WithEvents Button20 As Elegant.Ui.Button
    Friend WithEvents Button19 As Elegant.Ui.Button
    Friend WithEvents Button24 As Elegant.Ui.Button
    Friend WithEvents Button25 As Elegant.Ui.Button
    Friend WithEvents Button26 As Elegant.Ui.Button
    Friend WithEvents Button27 As Elegant.Ui.Button
    Friend WithEvents Button28 As Elegant.Ui.Button
    Friend WithEvents Button23 As Elegant.Ui.Button
    Friend WithEvents Button22 As Elegant.Ui.Button
    Friend WithEvents BTN_GenModelPrompt As Elegant.Ui.Button
    Friend WithEvents Button29 As Elegant.Ui.Button
    Friend WithEvents Button31 As Elegant.Ui.Button
    Friend WithEvents Button30 As Elegant.Ui.Button
    Friend WithEvents BTN_AI_CHAT As Elegant.Ui.Button
End Class
End Namespace
