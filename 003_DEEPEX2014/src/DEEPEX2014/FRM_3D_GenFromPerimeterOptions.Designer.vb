Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_3D_GenFromPerimeterOptions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_3D_GenFromPerimeterOptions))
        Me.RB_TYPE_0_WP_ALL = New System.Windows.Forms.RadioButton()
        Me.RB_TYPE_1_WP = New System.Windows.Forms.RadioButton()
        Me.RB_TYPE_2_SUR = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.GRB_Wall = New System.Windows.Forms.GroupBox()
        Me.PAN_wallSections = New System.Windows.Forms.Panel()
        Me.BTN_AddWall = New Elegant.Ui.Button()
        Me.BTN_EditSection = New Elegant.Ui.Button()
        Me.Label10 = New Elegant.Ui.Label()
        Me.CBX_wallSections = New System.Windows.Forms.ComboBox()
        Me.CBX_WallSelectionType = New System.Windows.Forms.ComboBox()
        Me.PanelDS = New System.Windows.Forms.Panel()
        Me.CBX_DS = New System.Windows.Forms.ComboBox()
        Me.Label4 = New Elegant.Ui.Label()
        Me.Label3 = New Elegant.Ui.Label()
        Me.CBX_WI = New System.Windows.Forms.ComboBox()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.LAB_EL2 = New System.Windows.Forms.Label()
        Me.LAB_EL1 = New System.Windows.Forms.Label()
        Me.LAB_L4 = New System.Windows.Forms.Label()
        Me.TXT_DSTEP = New Elegant.Ui.TextBox()
        Me.Label8 = New Elegant.Ui.Label()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_SupportVert = New Elegant.Ui.TextBox()
        Me.Label6 = New Elegant.Ui.Label()
        Me.TXT_CantileverMax = New Elegant.Ui.TextBox()
        Me.Label5 = New Elegant.Ui.Label()
        Me.CBX_AnchorGenOptions = New System.Windows.Forms.ComboBox()
        Me.TXT_ELexc = New Elegant.Ui.TextBox()
        Me.Label41 = New Elegant.Ui.Label()
        Me.Label2 = New Elegant.Ui.Label()
        Me.CBX_EndPT = New System.Windows.Forms.ComboBox()
        Me.Label1 = New Elegant.Ui.Label()
        Me.CBX_StartPT = New System.Windows.Forms.ComboBox()
        Me.RB_TYPE_4_TOPO_EXC = New System.Windows.Forms.RadioButton()
        Me.CBX_TOP_WALL = New System.Windows.Forms.ComboBox()
        Me.Label11 = New Elegant.Ui.Label()
        Me.PAN_TOP_WALL = New System.Windows.Forms.Panel()
        Me.LAB_L5 = New System.Windows.Forms.Label()
        Me.TXT_TOP_WALL_EL = New Elegant.Ui.TextBox()
        Me.Label13 = New Elegant.Ui.Label()
        Me.Panel1.SuspendLayout()
        Me.GRB_Wall.SuspendLayout()
        Me.PAN_wallSections.SuspendLayout()
        Me.PanelDS.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.PAN_TOP_WALL.SuspendLayout()
        Me.SuspendLayout()
        '
        'RB_TYPE_0_WP_ALL
        '
        Me.RB_TYPE_0_WP_ALL.Checked = True
        Me.RB_TYPE_0_WP_ALL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_TYPE_0_WP_ALL.Location = New System.Drawing.Point(13, 2)
        Me.RB_TYPE_0_WP_ALL.Name = "RB_TYPE_0_WP_ALL"
        Me.RB_TYPE_0_WP_ALL.Size = New System.Drawing.Size(214, 53)
        Me.RB_TYPE_0_WP_ALL.TabIndex = 0
        Me.RB_TYPE_0_WP_ALL.TabStop = True
        Me.RB_TYPE_0_WP_ALL.Text = "Wall perimeter with excavation surface"
        Me.RB_TYPE_0_WP_ALL.UseVisualStyleBackColor = True
        '
        'RB_TYPE_1_WP
        '
        Me.RB_TYPE_1_WP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_TYPE_1_WP.Location = New System.Drawing.Point(233, 2)
        Me.RB_TYPE_1_WP.Name = "RB_TYPE_1_WP"
        Me.RB_TYPE_1_WP.Size = New System.Drawing.Size(144, 53)
        Me.RB_TYPE_1_WP.TabIndex = 1
        Me.RB_TYPE_1_WP.Text = "Wall perimeter only"
        Me.RB_TYPE_1_WP.UseVisualStyleBackColor = True
        '
        'RB_TYPE_2_SUR
        '
        Me.RB_TYPE_2_SUR.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_TYPE_2_SUR.Location = New System.Drawing.Point(471, 2)
        Me.RB_TYPE_2_SUR.Name = "RB_TYPE_2_SUR"
        Me.RB_TYPE_2_SUR.Size = New System.Drawing.Size(118, 53)
        Me.RB_TYPE_2_SUR.TabIndex = 2
        Me.RB_TYPE_2_SUR.Text = "Ground surface"
        Me.RB_TYPE_2_SUR.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 513)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(669, 31)
        Me.Panel1.TabIndex = 50
        Me.Panel1.Text = "Panel1"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "2521b023-5906-4c34-8a59-96c564377c04"
        Me.BTNOk.Location = New System.Drawing.Point(527, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(55, 31)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(582, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(16, 31)
        Me.Panel2.TabIndex = 45
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "cd6349a5-29b5-4fef-b5dd-f02189ccf6ad"
        Me.BTNCancel.Location = New System.Drawing.Point(598, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(71, 31)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'Panel3
        '
        Me.Panel3.BackgroundImage = CType(resources.GetObject("Panel3.BackgroundImage"), System.Drawing.Image)
        Me.Panel3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel3.Location = New System.Drawing.Point(10, 54)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(207, 116)
        Me.Panel3.TabIndex = 51
        '
        'Panel4
        '
        Me.Panel4.BackgroundImage = CType(resources.GetObject("Panel4.BackgroundImage"), System.Drawing.Image)
        Me.Panel4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel4.Location = New System.Drawing.Point(223, 54)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(207, 116)
        Me.Panel4.TabIndex = 52
        '
        'Panel5
        '
        Me.Panel5.BackgroundImage = CType(resources.GetObject("Panel5.BackgroundImage"), System.Drawing.Image)
        Me.Panel5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel5.Location = New System.Drawing.Point(447, 54)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(207, 116)
        Me.Panel5.TabIndex = 53
        '
        'GRB_Wall
        '
        Me.GRB_Wall.Controls.Add(Me.PAN_wallSections)
        Me.GRB_Wall.Controls.Add(Me.CBX_WallSelectionType)
        Me.GRB_Wall.Controls.Add(Me.PanelDS)
        Me.GRB_Wall.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GRB_Wall.Location = New System.Drawing.Point(0, 399)
        Me.GRB_Wall.Name = "GRB_Wall"
        Me.GRB_Wall.Size = New System.Drawing.Size(669, 114)
        Me.GRB_Wall.TabIndex = 54
        Me.GRB_Wall.TabStop = False
        Me.GRB_Wall.Text = "Select wall from design section or define new wall section"
        '
        'PAN_wallSections
        '
        Me.PAN_wallSections.Controls.Add(Me.BTN_AddWall)
        Me.PAN_wallSections.Controls.Add(Me.BTN_EditSection)
        Me.PAN_wallSections.Controls.Add(Me.Label10)
        Me.PAN_wallSections.Controls.Add(Me.CBX_wallSections)
        Me.PAN_wallSections.Location = New System.Drawing.Point(383, 42)
        Me.PAN_wallSections.Name = "PAN_wallSections"
        Me.PAN_wallSections.Size = New System.Drawing.Size(285, 65)
        Me.PAN_wallSections.TabIndex = 32
        '
        'BTN_AddWall
        '
        Me.BTN_AddWall.Id = "6ffb77d5-5510-4ef0-919e-27a036edb0ef"
        Me.BTN_AddWall.Location = New System.Drawing.Point(50, 27)
        Me.BTN_AddWall.Name = "BTN_AddWall"
        Me.BTN_AddWall.Size = New System.Drawing.Size(145, 21)
        Me.BTN_AddWall.TabIndex = 47
        Me.BTN_AddWall.Text = "Add new wall section"
        '
        'BTN_EditSection
        '
        Me.BTN_EditSection.Id = "ff68dd6a-cb14-45a4-8d0a-2d39975fa062"
        Me.BTN_EditSection.Location = New System.Drawing.Point(199, 3)
        Me.BTN_EditSection.Name = "BTN_EditSection"
        Me.BTN_EditSection.Size = New System.Drawing.Size(78, 21)
        Me.BTN_EditSection.TabIndex = 46
        Me.BTN_EditSection.Text = "Edit"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(0, 3)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(47, 19)
        Me.Label10.TabIndex = 31
        Me.Label10.Text = "Wall"
        Me.Label10.TextAlignment = System.Drawing.ContentAlignment.TopRight
        '
        'CBX_wallSections
        '
        Me.CBX_wallSections.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_wallSections.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.CBX_wallSections.FormattingEnabled = True
        Me.CBX_wallSections.Location = New System.Drawing.Point(50, 3)
        Me.CBX_wallSections.Name = "CBX_wallSections"
        Me.CBX_wallSections.Size = New System.Drawing.Size(145, 21)
        Me.CBX_wallSections.TabIndex = 30
        '
        'CBX_WallSelectionType
        '
        Me.CBX_WallSelectionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WallSelectionType.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.CBX_WallSelectionType.FormattingEnabled = True
        Me.CBX_WallSelectionType.Items.AddRange(New Object() {"Select wall from design section", "Select wall from available sections"})
        Me.CBX_WallSelectionType.Location = New System.Drawing.Point(105, 21)
        Me.CBX_WallSelectionType.Name = "CBX_WallSelectionType"
        Me.CBX_WallSelectionType.Size = New System.Drawing.Size(262, 21)
        Me.CBX_WallSelectionType.TabIndex = 31
        '
        'PanelDS
        '
        Me.PanelDS.Controls.Add(Me.CBX_DS)
        Me.PanelDS.Controls.Add(Me.Label4)
        Me.PanelDS.Controls.Add(Me.Label3)
        Me.PanelDS.Controls.Add(Me.CBX_WI)
        Me.PanelDS.Location = New System.Drawing.Point(3, 42)
        Me.PanelDS.Name = "PanelDS"
        Me.PanelDS.Size = New System.Drawing.Size(374, 66)
        Me.PanelDS.TabIndex = 30
        '
        'CBX_DS
        '
        Me.CBX_DS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DS.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.CBX_DS.FormattingEnabled = True
        Me.CBX_DS.Location = New System.Drawing.Point(102, 6)
        Me.CBX_DS.Name = "CBX_DS"
        Me.CBX_DS.Size = New System.Drawing.Size(262, 21)
        Me.CBX_DS.TabIndex = 26
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(27, 34)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 20)
        Me.Label4.TabIndex = 29
        Me.Label4.Text = "Wall"
        Me.Label4.TextAlignment = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(-9, 7)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(108, 20)
        Me.Label3.TabIndex = 28
        Me.Label3.Text = "Design Section"
        Me.Label3.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_WI
        '
        Me.CBX_WI.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WI.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.CBX_WI.FormattingEnabled = True
        Me.CBX_WI.Location = New System.Drawing.Point(102, 33)
        Me.CBX_WI.Name = "CBX_WI"
        Me.CBX_WI.Size = New System.Drawing.Size(145, 21)
        Me.CBX_WI.TabIndex = 27
        '
        'Panel6
        '
        Me.Panel6.BackgroundImage = CType(resources.GetObject("Panel6.BackgroundImage"), System.Drawing.Image)
        Me.Panel6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel6.Controls.Add(Me.PAN_TOP_WALL)
        Me.Panel6.Controls.Add(Me.Label11)
        Me.Panel6.Controls.Add(Me.CBX_TOP_WALL)
        Me.Panel6.Controls.Add(Me.Label9)
        Me.Panel6.Controls.Add(Me.Label7)
        Me.Panel6.Controls.Add(Me.LAB_EL2)
        Me.Panel6.Controls.Add(Me.LAB_EL1)
        Me.Panel6.Controls.Add(Me.LAB_L4)
        Me.Panel6.Controls.Add(Me.TXT_DSTEP)
        Me.Panel6.Controls.Add(Me.Label8)
        Me.Panel6.Controls.Add(Me.LAB_L3)
        Me.Panel6.Controls.Add(Me.LAB_L2)
        Me.Panel6.Controls.Add(Me.LAB_L1)
        Me.Panel6.Controls.Add(Me.TXT_SupportVert)
        Me.Panel6.Controls.Add(Me.Label6)
        Me.Panel6.Controls.Add(Me.TXT_CantileverMax)
        Me.Panel6.Controls.Add(Me.Label5)
        Me.Panel6.Controls.Add(Me.CBX_AnchorGenOptions)
        Me.Panel6.Controls.Add(Me.TXT_ELexc)
        Me.Panel6.Controls.Add(Me.Label41)
        Me.Panel6.Controls.Add(Me.Label2)
        Me.Panel6.Controls.Add(Me.CBX_EndPT)
        Me.Panel6.Controls.Add(Me.Label1)
        Me.Panel6.Controls.Add(Me.CBX_StartPT)
        Me.Panel6.Enabled = False
        Me.Panel6.Location = New System.Drawing.Point(3, 203)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(666, 190)
        Me.Panel6.TabIndex = 56
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(487, 33)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(19, 13)
        Me.Label9.TabIndex = 50
        Me.Label9.Text = "El."
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(487, 6)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(19, 13)
        Me.Label7.TabIndex = 49
        Me.Label7.Text = "El."
        '
        'LAB_EL2
        '
        Me.LAB_EL2.AutoSize = True
        Me.LAB_EL2.Location = New System.Drawing.Point(547, 33)
        Me.LAB_EL2.Name = "LAB_EL2"
        Me.LAB_EL2.Size = New System.Drawing.Size(39, 13)
        Me.LAB_EL2.TabIndex = 48
        Me.LAB_EL2.Text = "Label7"
        '
        'LAB_EL1
        '
        Me.LAB_EL1.AutoSize = True
        Me.LAB_EL1.Location = New System.Drawing.Point(547, 7)
        Me.LAB_EL1.Name = "LAB_EL1"
        Me.LAB_EL1.Size = New System.Drawing.Size(39, 13)
        Me.LAB_EL1.TabIndex = 47
        Me.LAB_EL1.Text = "Label7"
        '
        'LAB_L4
        '
        Me.LAB_L4.AutoSize = True
        Me.LAB_L4.Location = New System.Drawing.Point(615, 162)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(39, 13)
        Me.LAB_L4.TabIndex = 46
        Me.LAB_L4.Text = "Label7"
        '
        'TXT_DSTEP
        '
        Me.TXT_DSTEP.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_DSTEP.Id = "6b916717-b8bc-4bc3-a2c4-4500684e0fca"
        Me.TXT_DSTEP.Location = New System.Drawing.Point(556, 159)
        Me.TXT_DSTEP.Name = "TXT_DSTEP"
        Me.TXT_DSTEP.Size = New System.Drawing.Size(56, 21)
        Me.TXT_DSTEP.TabIndex = 45
        Me.TXT_DSTEP.Text = "0"
        Me.TXT_DSTEP.TextEditorWidth = 50
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(462, 163)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(93, 13)
        Me.Label8.TabIndex = 44
        Me.Label8.Text = "Support above exc."
        Me.Label8.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L3
        '
        Me.LAB_L3.AutoSize = True
        Me.LAB_L3.Location = New System.Drawing.Point(400, 163)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(39, 13)
        Me.LAB_L3.TabIndex = 43
        Me.LAB_L3.Text = "Label7"
        '
        'LAB_L2
        '
        Me.LAB_L2.AutoSize = True
        Me.LAB_L2.Location = New System.Drawing.Point(400, 138)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(39, 13)
        Me.LAB_L2.TabIndex = 42
        Me.LAB_L2.Text = "Label7"
        '
        'LAB_L1
        '
        Me.LAB_L1.AutoSize = True
        Me.LAB_L1.Location = New System.Drawing.Point(400, 89)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(39, 13)
        Me.LAB_L1.TabIndex = 41
        Me.LAB_L1.Text = "Label7"
        '
        'TXT_SupportVert
        '
        Me.TXT_SupportVert.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SupportVert.Id = "955f9cb9-d117-48be-95bc-ac579c0ef5e2"
        Me.TXT_SupportVert.Location = New System.Drawing.Point(339, 159)
        Me.TXT_SupportVert.Name = "TXT_SupportVert"
        Me.TXT_SupportVert.Size = New System.Drawing.Size(56, 21)
        Me.TXT_SupportVert.TabIndex = 40
        Me.TXT_SupportVert.Text = "0"
        Me.TXT_SupportVert.TextEditorWidth = 50
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(172, 163)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(162, 13)
        Me.Label6.TabIndex = 39
        Me.Label6.Text = "Vertical spacing between supports"
        Me.Label6.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_CantileverMax
        '
        Me.TXT_CantileverMax.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_CantileverMax.Id = "3612e601-df91-4ec2-a159-fbb956d9e16c"
        Me.TXT_CantileverMax.Location = New System.Drawing.Point(339, 134)
        Me.TXT_CantileverMax.Name = "TXT_CantileverMax"
        Me.TXT_CantileverMax.Size = New System.Drawing.Size(56, 21)
        Me.TXT_CantileverMax.TabIndex = 38
        Me.TXT_CantileverMax.Text = "0"
        Me.TXT_CantileverMax.TextEditorWidth = 50
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(205, 138)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(129, 13)
        Me.Label5.TabIndex = 37
        Me.Label5.Text = "Max. Cantilever Exc. Depth"
        Me.Label5.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_AnchorGenOptions
        '
        Me.CBX_AnchorGenOptions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_AnchorGenOptions.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.CBX_AnchorGenOptions.FormattingEnabled = True
        Me.CBX_AnchorGenOptions.Items.AddRange(New Object() {"Generate one anchor at each pile (no walers)", "Generate one waler and anchor for every two piles"})
        Me.CBX_AnchorGenOptions.Location = New System.Drawing.Point(339, 110)
        Me.CBX_AnchorGenOptions.Name = "CBX_AnchorGenOptions"
        Me.CBX_AnchorGenOptions.Size = New System.Drawing.Size(295, 21)
        Me.CBX_AnchorGenOptions.TabIndex = 36
        '
        'TXT_ELexc
        '
        Me.TXT_ELexc.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_ELexc.Id = "78a38cf2-5e68-446d-9145-11eb8cac0deb"
        Me.TXT_ELexc.Location = New System.Drawing.Point(339, 86)
        Me.TXT_ELexc.Name = "TXT_ELexc"
        Me.TXT_ELexc.Size = New System.Drawing.Size(56, 21)
        Me.TXT_ELexc.TabIndex = 35
        Me.TXT_ELexc.Text = "0"
        Me.TXT_ELexc.TextEditorWidth = 50
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(242, 90)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(92, 13)
        Me.Label41.TabIndex = 34
        Me.Label41.Text = "Excavation El."
        Me.Label41.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(225, 31)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(111, 20)
        Me.Label2.TabIndex = 33
        Me.Label2.Text = "End point"
        Me.Label2.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_EndPT
        '
        Me.CBX_EndPT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_EndPT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.CBX_EndPT.FormattingEnabled = True
        Me.CBX_EndPT.Location = New System.Drawing.Point(339, 30)
        Me.CBX_EndPT.Name = "CBX_EndPT"
        Me.CBX_EndPT.Size = New System.Drawing.Size(145, 21)
        Me.CBX_EndPT.TabIndex = 32
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(225, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(111, 20)
        Me.Label1.TabIndex = 31
        Me.Label1.Text = "Starting point"
        Me.Label1.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_StartPT
        '
        Me.CBX_StartPT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_StartPT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.CBX_StartPT.FormattingEnabled = True
        Me.CBX_StartPT.Location = New System.Drawing.Point(339, 3)
        Me.CBX_StartPT.Name = "CBX_StartPT"
        Me.CBX_StartPT.Size = New System.Drawing.Size(145, 21)
        Me.CBX_StartPT.TabIndex = 30
        '
        'RB_TYPE_4_TOPO_EXC
        '
        Me.RB_TYPE_4_TOPO_EXC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_TYPE_4_TOPO_EXC.Location = New System.Drawing.Point(10, 176)
        Me.RB_TYPE_4_TOPO_EXC.Name = "RB_TYPE_4_TOPO_EXC"
        Me.RB_TYPE_4_TOPO_EXC.Size = New System.Drawing.Size(383, 30)
        Me.RB_TYPE_4_TOPO_EXC.TabIndex = 55
        Me.RB_TYPE_4_TOPO_EXC.Text = "Wall perimeter from topo elevations with anchors"
        Me.RB_TYPE_4_TOPO_EXC.UseVisualStyleBackColor = True
        '
        'CBX_TOP_WALL
        '
        Me.CBX_TOP_WALL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TOP_WALL.FormattingEnabled = True
        Me.CBX_TOP_WALL.Items.AddRange(New Object() {"Use topo points", "Specify top elevation", "Use node elevations"})
        Me.CBX_TOP_WALL.Location = New System.Drawing.Point(339, 56)
        Me.CBX_TOP_WALL.Name = "CBX_TOP_WALL"
        Me.CBX_TOP_WALL.Size = New System.Drawing.Size(145, 21)
        Me.CBX_TOP_WALL.TabIndex = 51
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(242, 59)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(92, 13)
        Me.Label11.TabIndex = 52
        Me.Label11.Text = "Top of wall"
        Me.Label11.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_TOP_WALL
        '
        Me.PAN_TOP_WALL.Controls.Add(Me.LAB_L5)
        Me.PAN_TOP_WALL.Controls.Add(Me.TXT_TOP_WALL_EL)
        Me.PAN_TOP_WALL.Controls.Add(Me.Label13)
        Me.PAN_TOP_WALL.Location = New System.Drawing.Point(485, 57)
        Me.PAN_TOP_WALL.Name = "PAN_TOP_WALL"
        Me.PAN_TOP_WALL.Size = New System.Drawing.Size(171, 27)
        Me.PAN_TOP_WALL.TabIndex = 53
        Me.PAN_TOP_WALL.Visible = False
        '
        'LAB_L5
        '
        Me.LAB_L5.AutoSize = True
        Me.LAB_L5.Location = New System.Drawing.Point(133, 7)
        Me.LAB_L5.Name = "LAB_L5"
        Me.LAB_L5.Size = New System.Drawing.Size(39, 13)
        Me.LAB_L5.TabIndex = 44
        Me.LAB_L5.Text = "Label7"
        '
        'TXT_TOP_WALL_EL
        '
        Me.TXT_TOP_WALL_EL.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_TOP_WALL_EL.Id = "8ec074e5-6191-445e-a8cb-3f68540c626f"
        Me.TXT_TOP_WALL_EL.Location = New System.Drawing.Point(72, 4)
        Me.TXT_TOP_WALL_EL.Name = "TXT_TOP_WALL_EL"
        Me.TXT_TOP_WALL_EL.Size = New System.Drawing.Size(56, 21)
        Me.TXT_TOP_WALL_EL.TabIndex = 43
        Me.TXT_TOP_WALL_EL.Text = "0"
        Me.TXT_TOP_WALL_EL.TextEditorWidth = 50
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(0, 8)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(67, 13)
        Me.Label13.TabIndex = 42
        Me.Label13.Text = "Top of wall"
        Me.Label13.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'FRM_3D_GenFromPerimeterOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(669, 544)
        Me.Controls.Add(Me.Panel6)
        Me.Controls.Add(Me.RB_TYPE_4_TOPO_EXC)
        Me.Controls.Add(Me.GRB_Wall)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.RB_TYPE_2_SUR)
        Me.Controls.Add(Me.RB_TYPE_1_WP)
        Me.Controls.Add(Me.RB_TYPE_0_WP_ALL)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_3D_GenFromPerimeterOptions"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Options for Generating Items from Perimeter"
        Me.Panel1.ResumeLayout(False)
        Me.GRB_Wall.ResumeLayout(False)
        Me.PAN_wallSections.ResumeLayout(False)
        Me.PAN_wallSections.PerformLayout()
        Me.PanelDS.ResumeLayout(False)
        Me.PanelDS.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.PAN_TOP_WALL.ResumeLayout(False)
        Me.PAN_TOP_WALL.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents RB_TYPE_0_WP_ALL As System.Windows.Forms.RadioButton
    Friend WithEvents RB_TYPE_1_WP As System.Windows.Forms.RadioButton
    Friend WithEvents RB_TYPE_2_SUR As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents GRB_Wall As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_DS As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As Elegant.Ui.Label
    Friend WithEvents Label3 As Elegant.Ui.Label
    Friend WithEvents CBX_WI As System.Windows.Forms.ComboBox
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents RB_TYPE_4_TOPO_EXC As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As Elegant.Ui.Label
    Friend WithEvents CBX_EndPT As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As Elegant.Ui.Label
    Friend WithEvents CBX_StartPT As System.Windows.Forms.ComboBox
    Friend WithEvents TXT_ELexc As Elegant.Ui.TextBox
    Friend WithEvents Label41 As Elegant.Ui.Label
    Friend WithEvents CBX_AnchorGenOptions As System.Windows.Forms.ComboBox
    Friend WithEvents LAB_L3 As System.Windows.Forms.Label
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents TXT_SupportVert As Elegant.Ui.TextBox
    Friend WithEvents Label6 As Elegant.Ui.Label
    Friend WithEvents TXT_CantileverMax As Elegant.Ui.TextBox
    Friend WithEvents Label5 As Elegant.Ui.Label
    Friend WithEvents LAB_L4 As System.Windows.Forms.Label
    Friend WithEvents TXT_DSTEP As Elegant.Ui.TextBox
    Friend WithEvents Label8 As Elegant.Ui.Label
    Friend WithEvents LAB_EL2 As System.Windows.Forms.Label
    Friend WithEvents LAB_EL1 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents PAN_wallSections As System.Windows.Forms.Panel
    Friend WithEvents BTN_AddWall As Elegant.Ui.Button
    Friend WithEvents BTN_EditSection As Elegant.Ui.Button
    Friend WithEvents Label10 As Elegant.Ui.Label
    Friend WithEvents CBX_wallSections As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_WallSelectionType As System.Windows.Forms.ComboBox
    Friend WithEvents PanelDS As System.Windows.Forms.Panel
    Friend WithEvents PAN_TOP_WALL As System.Windows.Forms.Panel
    Friend WithEvents LAB_L5 As System.Windows.Forms.Label
    Friend WithEvents TXT_TOP_WALL_EL As Elegant.Ui.TextBox
    Friend WithEvents Label13 As Elegant.Ui.Label
    Friend WithEvents Label11 As Elegant.Ui.Label
    Friend WithEvents CBX_TOP_WALL As System.Windows.Forms.ComboBox
End Class
End Namespace
