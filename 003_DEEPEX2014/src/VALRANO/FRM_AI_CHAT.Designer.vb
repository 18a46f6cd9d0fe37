Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_AI_CHAT
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_AI_CHAT))
        Me.txtInput = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTN_WallRecomendation2 = New System.Windows.Forms.Button()
        Me.BTN_Develop_Save_Train = New System.Windows.Forms.Button()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Panel12 = New System.Windows.Forms.Panel()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.Panel13 = New System.Windows.Forms.Panel()
        Me.BTN_First_Send = New System.Windows.Forms.Button()
        Me.Panel15 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BTN_WallRecomendation = New System.Windows.Forms.Button()
        Me.txtChat = New System.Windows.Forms.RichTextBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.IconUser = New System.Windows.Forms.PictureBox()
        Me.VScrollBar1 = New System.Windows.Forms.VScrollBar()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.IconAI = New System.Windows.Forms.PictureBox()
        Me.Panel16 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.btnSend = New System.Windows.Forms.Button()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.btnChatClear = New System.Windows.Forms.Button()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.BTN_panel = New System.Windows.Forms.Panel()
        Me.Panel1.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.Panel12.SuspendLayout()
        Me.Panel13.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel10.SuspendLayout()
        CType(Me.IconUser, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.IconAI, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.BTN_panel.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtInput
        '
        Me.txtInput.BackColor = System.Drawing.Color.White
        Me.txtInput.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtInput.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.txtInput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInput.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.txtInput.Location = New System.Drawing.Point(55, 0)
        Me.txtInput.Margin = New System.Windows.Forms.Padding(0)
        Me.txtInput.Multiline = True
        Me.txtInput.Name = "txtInput"
        Me.txtInput.Size = New System.Drawing.Size(840, 54)
        Me.txtInput.TabIndex = 3
        Me.txtInput.Text = "Write Message ..."
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(61, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.Panel1.Controls.Add(Me.BTN_panel)
        Me.Panel1.Controls.Add(Me.BTN_Develop_Save_Train)
        Me.Panel1.Controls.Add(Me.Panel11)
        Me.Panel1.Controls.Add(Me.txtChat)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.Panel16)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(956, 572)
        Me.Panel1.TabIndex = 3
        '
        'BTN_WallRecomendation2
        '
        Me.BTN_WallRecomendation2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(61, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.BTN_WallRecomendation2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_WallRecomendation2.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.BTN_WallRecomendation2.Location = New System.Drawing.Point(15, 7)
        Me.BTN_WallRecomendation2.Name = "BTN_WallRecomendation2"
        Me.BTN_WallRecomendation2.Size = New System.Drawing.Size(498, 40)
        Me.BTN_WallRecomendation2.TabIndex = 9
        Me.BTN_WallRecomendation2.Text = "Contact RenveVo team to add the module"
        Me.BTN_WallRecomendation2.UseVisualStyleBackColor = False
        Me.BTN_WallRecomendation2.Visible = False
        '
        'BTN_Develop_Save_Train
        '
        Me.BTN_Develop_Save_Train.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(61, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.BTN_Develop_Save_Train.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BTN_Develop_Save_Train.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BTN_Develop_Save_Train.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_Develop_Save_Train.FlatAppearance.BorderSize = 0
        Me.BTN_Develop_Save_Train.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BTN_Develop_Save_Train.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.BTN_Develop_Save_Train.Location = New System.Drawing.Point(40, 543)
        Me.BTN_Develop_Save_Train.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_Develop_Save_Train.Name = "BTN_Develop_Save_Train"
        Me.BTN_Develop_Save_Train.Size = New System.Drawing.Size(865, 27)
        Me.BTN_Develop_Save_Train.TabIndex = 6
        Me.BTN_Develop_Save_Train.Text = "As an AI assistant sometimes I can't wrap my head around some things. When that happens save this history and send it to support@vendor.example"
        Me.BTN_Develop_Save_Train.UseVisualStyleBackColor = False
        Me.BTN_Develop_Save_Train.Visible = False
        '
        'Panel11
        '
        Me.Panel11.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(61, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.Panel11.Controls.Add(Me.Button1)
        Me.Panel11.Controls.Add(Me.Panel12)
        Me.Panel11.Controls.Add(Me.Label3)
        Me.Panel11.Controls.Add(Me.Label2)
        Me.Panel11.Controls.Add(Me.Label1)
        Me.Panel11.Controls.Add(Me.BTN_WallRecomendation)
        Me.Panel11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel11.Location = New System.Drawing.Point(40, 0)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(865, 570)
        Me.Panel11.TabIndex = 7
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(61, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.Button1.Location = New System.Drawing.Point(223, 394)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(422, 59)
        Me.Button1.TabIndex = 7
        Me.Button1.Text = "Contact RenveVo team to add the module"
        Me.Button1.UseVisualStyleBackColor = False
        Me.Button1.Visible = False
        '
        'Panel12
        '
        Me.Panel12.BackColor = System.Drawing.Color.White
        Me.Panel12.Controls.Add(Me.RichTextBox1)
        Me.Panel12.Controls.Add(Me.Panel13)
        Me.Panel12.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel12.Location = New System.Drawing.Point(0, 255)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel12.Size = New System.Drawing.Size(865, 80)
        Me.Panel12.TabIndex = 4
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox1.ForeColor = System.Drawing.Color.DimGray
        Me.RichTextBox1.Location = New System.Drawing.Point(10, 10)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(810, 60)
        Me.RichTextBox1.TabIndex = 2
        Me.RichTextBox1.Text = "Message RenveVo assistant"
        '
        'Panel13
        '
        Me.Panel13.Controls.Add(Me.BTN_First_Send)
        Me.Panel13.Controls.Add(Me.Panel15)
        Me.Panel13.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel13.Location = New System.Drawing.Point(820, 10)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Size = New System.Drawing.Size(35, 60)
        Me.Panel13.TabIndex = 4
        '
        'BTN_First_Send
        '
        Me.BTN_First_Send.BackColor = System.Drawing.Color.White
        Me.BTN_First_Send.BackgroundImage = CType(resources.GetObject("BTN_First_Send.BackgroundImage"), System.Drawing.Image)
        Me.BTN_First_Send.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BTN_First_Send.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BTN_First_Send.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_First_Send.FlatAppearance.BorderSize = 0
        Me.BTN_First_Send.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BTN_First_Send.Location = New System.Drawing.Point(0, 13)
        Me.BTN_First_Send.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_First_Send.Name = "BTN_First_Send"
        Me.BTN_First_Send.Size = New System.Drawing.Size(35, 35)
        Me.BTN_First_Send.TabIndex = 3
        Me.BTN_First_Send.UseVisualStyleBackColor = False
        Me.BTN_First_Send.Visible = False
        '
        'Panel15
        '
        Me.Panel15.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel15.Location = New System.Drawing.Point(0, 48)
        Me.Panel15.Name = "Panel15"
        Me.Panel15.Size = New System.Drawing.Size(35, 12)
        Me.Panel15.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label3.Font = New System.Drawing.Font("Microsoft New Tai Lue", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlLight
        Me.Label3.Location = New System.Drawing.Point(0, 216)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(865, 39)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Documentation, create a model, estimate soil properties, And more, but Not everything in the world!"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Font = New System.Drawing.Font("Microsoft New Tai Lue", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Label2.Location = New System.Drawing.Point(0, 157)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(865, 59)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "What can I help with?"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("Microsoft New Tai Lue", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(865, 157)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "RenveVo Assistant"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BTN_WallRecomendation
        '
        Me.BTN_WallRecomendation.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.BTN_WallRecomendation.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_WallRecomendation.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(61, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.BTN_WallRecomendation.Location = New System.Drawing.Point(214, 378)
        Me.BTN_WallRecomendation.Name = "BTN_WallRecomendation"
        Me.BTN_WallRecomendation.Size = New System.Drawing.Size(442, 91)
        Me.BTN_WallRecomendation.TabIndex = 8
        Me.BTN_WallRecomendation.Text = "Contact RenveVo team to add the module"
        Me.BTN_WallRecomendation.UseVisualStyleBackColor = False
        Me.BTN_WallRecomendation.Visible = False
        '
        'txtChat
        '
        Me.txtChat.BackColor = System.Drawing.Color.White
        Me.txtChat.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtChat.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.txtChat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtChat.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.txtChat.Location = New System.Drawing.Point(40, 0)
        Me.txtChat.Margin = New System.Windows.Forms.Padding(4)
        Me.txtChat.Name = "txtChat"
        Me.txtChat.ReadOnly = True
        Me.txtChat.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.txtChat.Size = New System.Drawing.Size(865, 570)
        Me.txtChat.TabIndex = 2
        Me.txtChat.Text = ""
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.White
        Me.Panel3.Controls.Add(Me.Panel10)
        Me.Panel3.Controls.Add(Me.VScrollBar1)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel3.Location = New System.Drawing.Point(905, 0)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(51, 570)
        Me.Panel3.TabIndex = 1
        '
        'Panel10
        '
        Me.Panel10.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(61, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.Panel10.Controls.Add(Me.IconUser)
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel10.Location = New System.Drawing.Point(0, 0)
        Me.Panel10.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(36, 570)
        Me.Panel10.TabIndex = 2
        '
        'IconUser
        '
        Me.IconUser.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.IconUser.BackgroundImage = CType(resources.GetObject("IconUser.BackgroundImage"), System.Drawing.Image)
        Me.IconUser.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.IconUser.Location = New System.Drawing.Point(8, -1)
        Me.IconUser.Margin = New System.Windows.Forms.Padding(4)
        Me.IconUser.Name = "IconUser"
        Me.IconUser.Size = New System.Drawing.Size(24, 24)
        Me.IconUser.TabIndex = 2
        Me.IconUser.TabStop = False
        Me.IconUser.Visible = False
        '
        'VScrollBar1
        '
        Me.VScrollBar1.Dock = System.Windows.Forms.DockStyle.Right
        Me.VScrollBar1.LargeChange = 1
        Me.VScrollBar1.Location = New System.Drawing.Point(36, 0)
        Me.VScrollBar1.Maximum = 1
        Me.VScrollBar1.Name = "VScrollBar1"
        Me.VScrollBar1.Size = New System.Drawing.Size(15, 570)
        Me.VScrollBar1.TabIndex = 0
        Me.VScrollBar1.Visible = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(61, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.Panel2.Controls.Add(Me.IconAI)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(40, 570)
        Me.Panel2.TabIndex = 0
        '
        'IconAI
        '
        Me.IconAI.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.IconAI.BackgroundImage = CType(resources.GetObject("IconAI.BackgroundImage"), System.Drawing.Image)
        Me.IconAI.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.IconAI.Location = New System.Drawing.Point(8, -1)
        Me.IconAI.Margin = New System.Windows.Forms.Padding(4)
        Me.IconAI.Name = "IconAI"
        Me.IconAI.Size = New System.Drawing.Size(24, 24)
        Me.IconAI.TabIndex = 1
        Me.IconAI.TabStop = False
        Me.IconAI.Visible = False
        '
        'Panel16
        '
        Me.Panel16.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel16.Location = New System.Drawing.Point(0, 570)
        Me.Panel16.Name = "Panel16"
        Me.Panel16.Size = New System.Drawing.Size(956, 2)
        Me.Panel16.TabIndex = 8
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Panel1)
        Me.Panel4.Controls.Add(Me.Panel5)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(30, 30)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(956, 626)
        Me.Panel4.TabIndex = 4
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.Transparent
        Me.Panel5.Controls.Add(Me.txtInput)
        Me.Panel5.Controls.Add(Me.Panel7)
        Me.Panel5.Controls.Add(Me.Panel6)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel5.Location = New System.Drawing.Point(0, 572)
        Me.Panel5.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(956, 54)
        Me.Panel5.TabIndex = 4
        Me.Panel5.Visible = False
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.White
        Me.Panel7.Controls.Add(Me.btnSend)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel7.Location = New System.Drawing.Point(895, 0)
        Me.Panel7.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(61, 54)
        Me.Panel7.TabIndex = 5
        '
        'btnSend
        '
        Me.btnSend.BackgroundImage = CType(resources.GetObject("btnSend.BackgroundImage"), System.Drawing.Image)
        Me.btnSend.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnSend.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSend.FlatAppearance.BorderSize = 0
        Me.btnSend.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSend.Location = New System.Drawing.Point(10, 10)
        Me.btnSend.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(32, 34)
        Me.btnSend.TabIndex = 2
        Me.btnSend.UseVisualStyleBackColor = True
        Me.btnSend.Visible = False
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.White
        Me.Panel6.Controls.Add(Me.btnChatClear)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel6.Location = New System.Drawing.Point(0, 0)
        Me.Panel6.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(55, 54)
        Me.Panel6.TabIndex = 4
        '
        'btnChatClear
        '
        Me.btnChatClear.BackgroundImage = CType(resources.GetObject("btnChatClear.BackgroundImage"), System.Drawing.Image)
        Me.btnChatClear.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnChatClear.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnChatClear.FlatAppearance.BorderSize = 0
        Me.btnChatClear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnChatClear.Location = New System.Drawing.Point(10, 10)
        Me.btnChatClear.Margin = New System.Windows.Forms.Padding(0)
        Me.btnChatClear.Name = "btnChatClear"
        Me.btnChatClear.Size = New System.Drawing.Size(32, 34)
        Me.btnChatClear.TabIndex = 3
        Me.btnChatClear.UseVisualStyleBackColor = True
        Me.btnChatClear.Visible = False
        '
        'Panel8
        '
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel8.Location = New System.Drawing.Point(0, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(30, 656)
        Me.Panel8.TabIndex = 5
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(30, 0)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(986, 30)
        Me.FlowLayoutPanel1.TabIndex = 6
        '
        'Panel9
        '
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel9.Location = New System.Drawing.Point(986, 30)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(30, 626)
        Me.Panel9.TabIndex = 7
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FlowLayoutPanel2.Location = New System.Drawing.Point(0, 656)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        Me.FlowLayoutPanel2.Size = New System.Drawing.Size(1016, 30)
        Me.FlowLayoutPanel2.TabIndex = 8
        '
        'BTN_panel
        '
        Me.BTN_panel.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.BTN_panel.Controls.Add(Me.BTN_WallRecomendation2)
        Me.BTN_panel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_panel.Location = New System.Drawing.Point(40, 493)
        Me.BTN_panel.Name = "BTN_panel"
        Me.BTN_panel.Size = New System.Drawing.Size(865, 50)
        Me.BTN_panel.TabIndex = 9
        Me.BTN_panel.Visible = False
        '
        'FRM_AI_CHAT
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(61, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1016, 686)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel9)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.Panel8)
        Me.Controls.Add(Me.FlowLayoutPanel2)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "FRM_AI_CHAT"
        Me.ShowIcon = False
        Me.Text = "AI Chat BETA (type hi to start)"
        Me.Panel1.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.Panel12.ResumeLayout(False)
        Me.Panel13.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel10.ResumeLayout(False)
        CType(Me.IconUser, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        CType(Me.IconAI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.BTN_panel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents txtInput As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtChat As System.Windows.Forms.RichTextBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents FlowLayoutPanel2 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents IconUser As System.Windows.Forms.PictureBox
    Friend WithEvents IconAI As System.Windows.Forms.PictureBox
    Friend WithEvents btnSend As System.Windows.Forms.Button
    Friend WithEvents btnChatClear As System.Windows.Forms.Button
    Friend WithEvents VScrollBar1 As System.Windows.Forms.VScrollBar
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents BTN_First_Send As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents Panel15 As System.Windows.Forms.Panel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Panel16 As Panel
    Friend WithEvents BTN_Develop_Save_Train As Button
    Friend WithEvents BTN_WallRecomendation2 As Button
    Friend WithEvents BTN_WallRecomendation As Button
    Friend WithEvents BTN_panel As Panel
End Class
End Namespace
