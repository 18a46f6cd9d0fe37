Namespace DEEPEX2014
Partial Class FRM_Wall
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart10()
        Me.TXT_BSheetBase_A.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BSheetBase_A.Id = "fbb4b97e-3dcc-49fb-95ea-56f18e5e316f"
        Me.TXT_BSheetBase_A.Location = New System.Drawing.Point(157, 16)
        Me.TXT_BSheetBase_A.Name = "TXT_BSheetBase_A"
        Me.TXT_BSheetBase_A.Size = New System.Drawing.Size(50, 21)
        Me.TXT_BSheetBase_A.TabIndex = 120
        Me.TXT_BSheetBase_A.Text = "0"
        Me.TXT_BSheetBase_A.TextEditorWidth = 43
        '
        'TXT_BSheetBase_tf
        '
        Me.TXT_BSheetBase_tf.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BSheetBase_tf.Id = "fd6cf7de-6e69-41d3-b113-4fbeb4112f90"
        Me.TXT_BSheetBase_tf.Location = New System.Drawing.Point(157, 40)
        Me.TXT_BSheetBase_tf.Name = "TXT_BSheetBase_tf"
        Me.TXT_BSheetBase_tf.Size = New System.Drawing.Size(50, 21)
        Me.TXT_BSheetBase_tf.TabIndex = 121
        Me.TXT_BSheetBase_tf.Text = "0"
        Me.TXT_BSheetBase_tf.TextEditorWidth = 43
        '
        'Label129
        '
        Me.Label129.AutoSize = True
        Me.Label129.Location = New System.Drawing.Point(594, 274)
        Me.Label129.Name = "Label129"
        Me.Label129.Size = New System.Drawing.Size(64, 13)
        Me.Label129.TabIndex = 129
        Me.Label129.Text = "x wall Width"
        '
        'TXT_LxUnbrace3
        '
        Me.TXT_LxUnbrace3.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_LxUnbrace3.Id = "6192e901-7e4c-4634-8753-3477e08b275e"
        Me.TXT_LxUnbrace3.Location = New System.Drawing.Point(535, 271)
        Me.TXT_LxUnbrace3.Name = "TXT_LxUnbrace3"
        Me.TXT_LxUnbrace3.Size = New System.Drawing.Size(55, 21)
        Me.TXT_LxUnbrace3.TabIndex = 128
        Me.TXT_LxUnbrace3.Text = "0"
        Me.TXT_LxUnbrace3.TextEditorWidth = 48
        '
        'Label131
        '
        Me.Label131.Location = New System.Drawing.Point(394, 267)
        Me.Label131.Name = "Label131"
        Me.Label131.Size = New System.Drawing.Size(140, 28)
        Me.Label131.TabIndex = 127
        Me.Label131.Text = "Unsupported Length Lx factor below excavation "
        Me.Label131.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label134
        '
        Me.Label134.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label134.Location = New System.Drawing.Point(6, 193)
        Me.Label134.Name = "Label134"
        Me.Label134.Size = New System.Drawing.Size(652, 12)
        Me.Label134.TabIndex = 42
        '
        'Button4
        '
        Me.Button4.Id = "5a20604b-7642-4487-aef6-50aa3e542a1d"
        Me.Button4.Location = New System.Drawing.Point(190, 336)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(125, 23)
        Me.Button4.TabIndex = 123
        Me.Button4.Text = "Recalculate Properties"
        Me.Button4.Visible = False
        '
        'GroupBox16
        '
        Me.GroupBox16.Controls.Add(Me.LAB_A80)
        Me.GroupBox16.Controls.Add(Me.Label155)
        Me.GroupBox16.Controls.Add(Me.TXT_BoxSheet_A)
        Me.GroupBox16.Controls.Add(Me.TXT_BoxSheet_h)
        Me.GroupBox16.Controls.Add(Me.LAB_DX80)
        Me.GroupBox16.Controls.Add(Me.DropDown1)
        Me.GroupBox16.Controls.Add(Me.TXT_BoxSheet_Interlock)
        Me.GroupBox16.Controls.Add(Me.LAB_DX81)
        Me.GroupBox16.Controls.Add(Me.Label128)
        Me.GroupBox16.Controls.Add(Me.Label152)
        Me.GroupBox16.Controls.Add(Me.TXT_BoxSheet_Sxx)
        Me.GroupBox16.Controls.Add(Me.Label153)
        Me.GroupBox16.Controls.Add(Me.TXT_BoxSheet_Ixx)
        Me.GroupBox16.Controls.Add(Me.LAB_SX80)
        Me.GroupBox16.Controls.Add(Me.TXT_BoxSheet_b)
        Me.GroupBox16.Controls.Add(Me.Label142)
        Me.GroupBox16.Controls.Add(Me.Label148)
        Me.GroupBox16.Controls.Add(Me.LAB_IX80)
        Me.GroupBox16.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox16.Location = New System.Drawing.Point(3, 16)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(1278, 104)
        Me.GroupBox16.TabIndex = 135
        Me.GroupBox16.TabStop = False
        Me.GroupBox16.Text = "Combination dimensions and section properties"
        '
        'LAB_A80
        '
        Me.LAB_A80.Location = New System.Drawing.Point(223, 75)
        Me.LAB_A80.Name = "LAB_A80"
        Me.LAB_A80.Size = New System.Drawing.Size(49, 16)
        Me.LAB_A80.TabIndex = 135
        Me.LAB_A80.Text = "in^2/ft"
        '
        'Label155
        '
        Me.Label155.Location = New System.Drawing.Point(153, 75)
        Me.Label155.Name = "Label155"
        Me.Label155.Size = New System.Drawing.Size(20, 16)
        Me.Label155.TabIndex = 134
        Me.Label155.Text = "A"
        Me.Label155.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TXT_BoxSheet_A
        '
        Me.TXT_BoxSheet_A.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BoxSheet_A.Id = "3eb9f8c5-5a3b-4a99-bd61-dd522b6e4bc8"
        Me.TXT_BoxSheet_A.Location = New System.Drawing.Point(173, 71)
        Me.TXT_BoxSheet_A.Name = "TXT_BoxSheet_A"
        Me.TXT_BoxSheet_A.Size = New System.Drawing.Size(50, 21)
        Me.TXT_BoxSheet_A.TabIndex = 136
        Me.TXT_BoxSheet_A.Text = "0"
        Me.TXT_BoxSheet_A.TextEditorWidth = 43
        '
        'TXT_BoxSheet_h
        '
        Me.TXT_BoxSheet_h.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BoxSheet_h.Id = "b13278a7-1f67-4137-9804-fcf0e36a3dbd"
        Me.TXT_BoxSheet_h.Location = New System.Drawing.Point(48, 18)
        Me.TXT_BoxSheet_h.Name = "TXT_BoxSheet_h"
        Me.TXT_BoxSheet_h.Size = New System.Drawing.Size(48, 21)
        Me.TXT_BoxSheet_h.TabIndex = 122
        Me.TXT_BoxSheet_h.Text = "0"
        Me.TXT_BoxSheet_h.TextEditorWidth = 43
        '
        'LAB_DX80
        '
        Me.LAB_DX80.Location = New System.Drawing.Point(96, 22)
        Me.LAB_DX80.Name = "LAB_DX80"
        Me.LAB_DX80.Size = New System.Drawing.Size(23, 16)
        Me.LAB_DX80.TabIndex = 119
        Me.LAB_DX80.Text = "in"
        '
        'DropDown1
        '
        Me.DropDown1.Id = "9e7b6b79-ffa7-4860-98ca-706bb63360cb"
        Me.DropDown1.Location = New System.Drawing.Point(506, 18)
        Me.DropDown1.Name = "DropDown1"
        Me.DropDown1.Popup = Me.PopupMenu1
        Me.DropDown1.Size = New System.Drawing.Size(149, 24)
        Me.DropDown1.TabIndex = 133
        Me.DropDown1.Text = "Select Interlock type"
        '
        'TXT_BoxSheet_Interlock
        '
        Me.TXT_BoxSheet_Interlock.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BoxSheet_Interlock.Enabled = False
        Me.TXT_BoxSheet_Interlock.Id = "a2ea49b7-8fce-473b-9ab8-bd526555f433"
        Me.TXT_BoxSheet_Interlock.Location = New System.Drawing.Point(449, 26)
        Me.TXT_BoxSheet_Interlock.Name = "TXT_BoxSheet_Interlock"
        Me.TXT_BoxSheet_Interlock.Size = New System.Drawing.Size(55, 21)
        Me.TXT_BoxSheet_Interlock.TabIndex = 132
        Me.TXT_BoxSheet_Interlock.Text = "0"
        Me.TXT_BoxSheet_Interlock.TextEditorWidth = 48
        '
        'LAB_DX81
        '
        Me.LAB_DX81.Location = New System.Drawing.Point(96, 46)
        Me.LAB_DX81.Name = "LAB_DX81"
        Me.LAB_DX81.Size = New System.Drawing.Size(23, 16)
        Me.LAB_DX81.TabIndex = 121
        Me.LAB_DX81.Text = "in"
        '
        'Label128
        '
        Me.Label128.Location = New System.Drawing.Point(313, 23)
        Me.Label128.Name = "Label128"
        Me.Label128.Size = New System.Drawing.Size(132, 20)
        Me.Label128.TabIndex = 131
        Me.Label128.Text = "Interlock type"
        Me.Label128.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label152
        '
        Me.Label152.Location = New System.Drawing.Point(23, 46)
        Me.Label152.Name = "Label152"
        Me.Label152.Size = New System.Drawing.Size(25, 16)
        Me.Label152.TabIndex = 120
        Me.Label152.Text = "b"
        Me.Label152.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TXT_BoxSheet_Sxx
        '
        Me.TXT_BoxSheet_Sxx.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BoxSheet_Sxx.Id = "d82f811b-3e1d-412f-9ee2-705467478b27"
        Me.TXT_BoxSheet_Sxx.Location = New System.Drawing.Point(173, 45)
        Me.TXT_BoxSheet_Sxx.Name = "TXT_BoxSheet_Sxx"
        Me.TXT_BoxSheet_Sxx.Size = New System.Drawing.Size(48, 21)
        Me.TXT_BoxSheet_Sxx.TabIndex = 119
        Me.TXT_BoxSheet_Sxx.Text = "0"
        Me.TXT_BoxSheet_Sxx.TextEditorWidth = 43
        '
        'Label153
        '
        Me.Label153.Location = New System.Drawing.Point(24, 22)
        Me.Label153.Name = "Label153"
        Me.Label153.Size = New System.Drawing.Size(24, 16)
        Me.Label153.TabIndex = 118
        Me.Label153.Text = "h"
        Me.Label153.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TXT_BoxSheet_Ixx
        '
        Me.TXT_BoxSheet_Ixx.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BoxSheet_Ixx.Id = "e5b4eb05-a3e6-447c-b84d-c5887db935b4"
        Me.TXT_BoxSheet_Ixx.Location = New System.Drawing.Point(173, 21)
        Me.TXT_BoxSheet_Ixx.Name = "TXT_BoxSheet_Ixx"
        Me.TXT_BoxSheet_Ixx.Size = New System.Drawing.Size(48, 21)
        Me.TXT_BoxSheet_Ixx.TabIndex = 118
        Me.TXT_BoxSheet_Ixx.Text = "0"
        Me.TXT_BoxSheet_Ixx.TextEditorWidth = 43
        '
        'LAB_SX80
        '
        Me.LAB_SX80.Location = New System.Drawing.Point(221, 49)
        Me.LAB_SX80.Name = "LAB_SX80"
        Me.LAB_SX80.Size = New System.Drawing.Size(50, 20)
        Me.LAB_SX80.TabIndex = 23
        Me.LAB_SX80.Text = "in^3/ft"
        '
        'TXT_BoxSheet_b
        '
        Me.TXT_BoxSheet_b.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BoxSheet_b.Id = "f7124c15-da4d-4f8e-a084-c3f56c8b6bee"
        Me.TXT_BoxSheet_b.Location = New System.Drawing.Point(48, 41)
        Me.TXT_BoxSheet_b.Name = "TXT_BoxSheet_b"
        Me.TXT_BoxSheet_b.Size = New System.Drawing.Size(48, 21)
        Me.TXT_BoxSheet_b.TabIndex = 123
        Me.TXT_BoxSheet_b.Text = "0"
        Me.TXT_BoxSheet_b.TextEditorWidth = 43
        '
        'Label142
        '
        Me.Label142.Location = New System.Drawing.Point(139, 49)
        Me.Label142.Name = "Label142"
        Me.Label142.Size = New System.Drawing.Size(34, 20)
        Me.Label142.TabIndex = 21
        Me.Label142.Text = "Sxx"
        Me.Label142.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label148
        '
        Me.Label148.Location = New System.Drawing.Point(148, 25)
        Me.Label148.Name = "Label148"
        Me.Label148.Size = New System.Drawing.Size(25, 16)
        Me.Label148.TabIndex = 15
        Me.Label148.Text = "Ixx"
        Me.Label148.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_IX80
        '
        Me.LAB_IX80.Location = New System.Drawing.Point(221, 25)
        Me.LAB_IX80.Name = "LAB_IX80"
        Me.LAB_IX80.Size = New System.Drawing.Size(40, 16)
        Me.LAB_IX80.TabIndex = 20
        Me.LAB_IX80.Text = "in^4/ft"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.CBX_BoxSheet)
        Me.GroupBox8.Controls.Add(Me.Label149)
        Me.GroupBox8.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox8.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(1284, 50)
        Me.GroupBox8.TabIndex = 2
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "1. Section Designation (from database)"
        '
        'CBX_BoxSheet
        '
        Me.CBX_BoxSheet.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_BoxSheet.DropDownHeight = 120
        Me.CBX_BoxSheet.Editable = False
        Me.CBX_BoxSheet.FormattingEnabled = False
        Me.CBX_BoxSheet.Id = "9b540d07-427f-4861-8a4f-73a6ded87e86"
        Me.CBX_BoxSheet.Location = New System.Drawing.Point(176, 24)
        Me.CBX_BoxSheet.Name = "CBX_BoxSheet"
        Me.CBX_BoxSheet.Size = New System.Drawing.Size(192, 21)
        Me.CBX_BoxSheet.TabIndex = 1
        Me.CBX_BoxSheet.TextEditorWidth = 173
        '
        'Label149
        '
        Me.Label149.Location = New System.Drawing.Point(11, 24)
        Me.Label149.Name = "Label149"
        Me.Label149.Size = New System.Drawing.Size(165, 26)
        Me.Label149.TabIndex = 0
        Me.Label149.Text = "Section"
        Me.Label149.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'TAB_FEM3D
        '
        Me.TAB_FEM3D.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TAB_FEM3D.Controls.Add(Me.GRB_USERPLATE)
        Me.TAB_FEM3D.Controls.Add(Me.GRB_FEMPERCENT)
        Me.TAB_FEM3D.Controls.Add(Me.GRB_FEM3)
        Me.TAB_FEM3D.Location = New System.Drawing.Point(4, 22)
        Me.TAB_FEM3D.Name = "TAB_FEM3D"
        Me.TAB_FEM3D.Padding = New System.Windows.Forms.Padding(3)
        Me.TAB_FEM3D.Size = New System.Drawing.Size(1284, 811)
        Me.TAB_FEM3D.TabIndex = 9
        Me.TAB_FEM3D.Text = "FEM 3D"
        '
        'GRB_USERPLATE
        '
        Me.GRB_USERPLATE.Controls.Add(Me.PAN_FEM_NOTVIS)
        Me.GRB_USERPLATE.Controls.Add(Me.BTN_FEM_PROP_CAL)
        Me.GRB_USERPLATE.Controls.Add(Me.LAB_AL705)
        Me.GRB_USERPLATE.Controls.Add(Me.TXT_FEM_A12)
        Me.GRB_USERPLATE.Controls.Add(Me.LAB_723)
        Me.GRB_USERPLATE.Controls.Add(Me.LAB_IL702)
        Me.GRB_USERPLATE.Controls.Add(Me.TXT_FEM_I12)
        Me.GRB_USERPLATE.Controls.Add(Me.LAB_719)
        Me.GRB_USERPLATE.Controls.Add(Me.LAB_IL701)
        Me.GRB_USERPLATE.Controls.Add(Me.TXT_FEM_I2)
        Me.GRB_USERPLATE.Controls.Add(Me.LAB_718)
        Me.GRB_USERPLATE.Controls.Add(Me.LAB_IL700)
        Me.GRB_USERPLATE.Controls.Add(Me.TXT_FEM_I1)
        Me.GRB_USERPLATE.Controls.Add(Me.LAB_717)
        Me.GRB_USERPLATE.Controls.Add(Me.LAB_AL704)
        Me.GRB_USERPLATE.Controls.Add(Me.TXT_FEM_A23)
        Me.GRB_USERPLATE.Controls.Add(Me.LAB_716)
        Me.GRB_USERPLATE.Controls.Add(Me.LAB_AL702)
        Me.GRB_USERPLATE.Controls.Add(Me.TXT_FEM_A13)
        Me.GRB_USERPLATE.Controls.Add(Me.LAB_715)
        Me.GRB_USERPLATE.Controls.Add(Me.LAB_AL701)
        Me.GRB_USERPLATE.Controls.Add(Me.TXT_FEM_A2)
        Me.GRB_USERPLATE.Controls.Add(Me.LAB_714)
        Me.GRB_USERPLATE.Controls.Add(Me.LAB_AL700)
        Me.GRB_USERPLATE.Controls.Add(Me.TXT_FEM_A1)
        Me.GRB_USERPLATE.Controls.Add(Me.LAB_713)
        Me.GRB_USERPLATE.Controls.Add(Me.TXT_FEM_v12)
        Me.GRB_USERPLATE.Controls.Add(Me.LAB_712)
        Me.GRB_USERPLATE.Controls.Add(Me.TXT_FEM_v)
        Me.GRB_USERPLATE.Controls.Add(Me.LAB_711)
        Me.GRB_USERPLATE.Controls.Add(Me.LAB_S700)
        Me.GRB_USERPLATE.Controls.Add(Me.TXT_FEM_E1)
        Me.GRB_USERPLATE.Controls.Add(Me.LAB_707)
        Me.GRB_USERPLATE.Controls.Add(Me.Label7)
        Me.GRB_USERPLATE.Controls.Add(Me.TXT_FEM_gamma)
        Me.GRB_USERPLATE.Controls.Add(Me.LAB_706)
        Me.GRB_USERPLATE.Controls.Add(Me.LAB_L31)
        Me.GRB_USERPLATE.Controls.Add(Me.TXT_FEM_d)
        Me.GRB_USERPLATE.Controls.Add(Me.Label705)
        Me.GRB_USERPLATE.Dock = System.Windows.Forms.DockStyle.Left
        Me.GRB_USERPLATE.Location = New System.Drawing.Point(217, 43)
        Me.GRB_USERPLATE.Name = "GRB_USERPLATE"
        Me.GRB_USERPLATE.Size = New System.Drawing.Size(588, 765)
        Me.GRB_USERPLATE.TabIndex = 2
        Me.GRB_USERPLATE.TabStop = False
        Me.GRB_USERPLATE.Text = "User Defined FEM 3D Proprties"
        Me.GRB_USERPLATE.Visible = False
        '
        'PAN_FEM_NOTVIS
        '
        Me.PAN_FEM_NOTVIS.Controls.Add(Me.TXT_FEM_G12)
        Me.PAN_FEM_NOTVIS.Controls.Add(Me.LAB_710)
        Me.PAN_FEM_NOTVIS.Controls.Add(Me.LAB_S703)
        Me.PAN_FEM_NOTVIS.Controls.Add(Me.LAB_720)
        Me.PAN_FEM_NOTVIS.Controls.Add(Me.TXT_FEM_G13)
        Me.PAN_FEM_NOTVIS.Controls.Add(Me.LAB_S705)
        Me.PAN_FEM_NOTVIS.Controls.Add(Me.LAB_S704)
        Me.PAN_FEM_NOTVIS.Controls.Add(Me.TXT_FEM_G23)
        Me.PAN_FEM_NOTVIS.Controls.Add(Me.LAB_721)
        Me.PAN_FEM_NOTVIS.Controls.Add(Me.TXT_FEM_E2)
        Me.PAN_FEM_NOTVIS.Controls.Add(Me.LAB_708)
        Me.PAN_FEM_NOTVIS.Controls.Add(Me.LAB_S701)
        Me.PAN_FEM_NOTVIS.Location = New System.Drawing.Point(316, 110)
        Me.PAN_FEM_NOTVIS.Name = "PAN_FEM_NOTVIS"
        Me.PAN_FEM_NOTVIS.Size = New System.Drawing.Size(230, 194)
        Me.PAN_FEM_NOTVIS.TabIndex = 174
        Me.PAN_FEM_NOTVIS.Visible = False
        '
        'TXT_FEM_G12
        '
        Me.TXT_FEM_G12.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_FEM_G12.Id = "8a8e190e-8e08-4754-a9d7-59c036f09f86"
        Me.TXT_FEM_G12.Location = New System.Drawing.Point(87, 15)
        Me.TXT_FEM_G12.Name = "TXT_FEM_G12"
        Me.TXT_FEM_G12.Size = New System.Drawing.Size(116, 21)
        Me.TXT_FEM_G12.TabIndex = 137
        Me.TXT_FEM_G12.Text = "0"
        Me.TXT_FEM_G12.TextEditorWidth = 110
        '
        'LAB_710
        '
        Me.LAB_710.Location = New System.Drawing.Point(-4, 19)
        Me.LAB_710.Name = "LAB_710"
        Me.LAB_710.Size = New System.Drawing.Size(90, 13)
        Me.LAB_710.TabIndex = 136
        Me.LAB_710.Text = "G12"
        Me.LAB_710.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_S703
        '
        Me.LAB_S703.Location = New System.Drawing.Point(207, 19)
        Me.LAB_S703.Name = "LAB_S703"
        Me.LAB_S703.Size = New System.Drawing.Size(58, 16)
        Me.LAB_S703.TabIndex = 138
        Me.LAB_S703.Text = "%"
        '
        'LAB_720
        '
        Me.LAB_720.Location = New System.Drawing.Point(-4, 43)
        Me.LAB_720.Name = "LAB_720"
        Me.LAB_720.Size = New System.Drawing.Size(90, 13)
        Me.LAB_720.TabIndex = 164
        Me.LAB_720.Text = "G13"
        Me.LAB_720.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TXT_FEM_G13
        '
        Me.TXT_FEM_G13.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_FEM_G13.Id = "0086f502-2562-491d-b39f-5638a2a91d51"
        Me.TXT_FEM_G13.Location = New System.Drawing.Point(87, 39)
        Me.TXT_FEM_G13.Name = "TXT_FEM_G13"
        Me.TXT_FEM_G13.Size = New System.Drawing.Size(116, 21)
        Me.TXT_FEM_G13.TabIndex = 165
        Me.TXT_FEM_G13.Text = "0"
        Me.TXT_FEM_G13.TextEditorWidth = 110
        '
        'LAB_S705
        '
        Me.LAB_S705.Location = New System.Drawing.Point(207, 67)
        Me.LAB_S705.Name = "LAB_S705"
        Me.LAB_S705.Size = New System.Drawing.Size(58, 16)
        Me.LAB_S705.TabIndex = 169
        Me.LAB_S705.Text = "%"
        '
        'LAB_S704
        '
        Me.LAB_S704.Location = New System.Drawing.Point(207, 43)
        Me.LAB_S704.Name = "LAB_S704"
        Me.LAB_S704.Size = New System.Drawing.Size(58, 16)
        Me.LAB_S704.TabIndex = 166
        Me.LAB_S704.Text = "%"
        '
        'TXT_FEM_G23
        '
        Me.TXT_FEM_G23.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_FEM_G23.Id = "9d6fb596-6d26-40ba-8cdb-a1548b2de001"
        Me.TXT_FEM_G23.Location = New System.Drawing.Point(87, 63)
        Me.TXT_FEM_G23.Name = "TXT_FEM_G23"
        Me.TXT_FEM_G23.Size = New System.Drawing.Size(116, 21)
        Me.TXT_FEM_G23.TabIndex = 168
        Me.TXT_FEM_G23.Text = "0"
        Me.TXT_FEM_G23.TextEditorWidth = 110
        '
        'LAB_721
        '
        Me.LAB_721.Location = New System.Drawing.Point(-4, 67)
        Me.LAB_721.Name = "LAB_721"
        Me.LAB_721.Size = New System.Drawing.Size(90, 13)
        Me.LAB_721.TabIndex = 167
        Me.LAB_721.Text = "G23"
        Me.LAB_721.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TXT_FEM_E2
        '
        Me.TXT_FEM_E2.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_FEM_E2.Id = "c74762e5-0b7b-4d60-9a0a-ce843f78217d"
        Me.TXT_FEM_E2.Location = New System.Drawing.Point(87, 91)
        Me.TXT_FEM_E2.Name = "TXT_FEM_E2"
        Me.TXT_FEM_E2.Size = New System.Drawing.Size(116, 21)
        Me.TXT_FEM_E2.TabIndex = 131
        Me.TXT_FEM_E2.Text = "0"
        Me.TXT_FEM_E2.TextEditorWidth = 110
        '
        'LAB_708
        '
        Me.LAB_708.Location = New System.Drawing.Point(-4, 95)
        Me.LAB_708.Name = "LAB_708"
        Me.LAB_708.Size = New System.Drawing.Size(90, 13)
        Me.LAB_708.TabIndex = 130
        Me.LAB_708.Text = "E2"
        Me.LAB_708.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_S701
        '
        Me.LAB_S701.Location = New System.Drawing.Point(207, 95)
        Me.LAB_S701.Name = "LAB_S701"
        Me.LAB_S701.Size = New System.Drawing.Size(58, 16)
        Me.LAB_S701.TabIndex = 132
        Me.LAB_S701.Text = "%"
        '
        'BTN_FEM_PROP_CAL
        '
        Me.BTN_FEM_PROP_CAL.Id = "8c2ea625-43c9-460f-8c8f-727e88a2adf5"
        Me.BTN_FEM_PROP_CAL.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_FEM_PROP_CAL.Location = New System.Drawing.Point(315, 18)
        Me.BTN_FEM_PROP_CAL.Name = "BTN_FEM_PROP_CAL"
        Me.BTN_FEM_PROP_CAL.Size = New System.Drawing.Size(186, 55)
        Me.BTN_FEM_PROP_CAL.TabIndex = 173
        Me.BTN_FEM_PROP_CAL.Text = "Calculate default properties (0 values will be automatically set internally durin" & _
    "g calculations)"
        Me.BTN_FEM_PROP_CAL.WordWrap = True
        '
        'LAB_AL705
        '
        Me.LAB_AL705.Location = New System.Drawing.Point(184, 204)
        Me.LAB_AL705.Name = "LAB_AL705"
        Me.LAB_AL705.Size = New System.Drawing.Size(64, 16)
        Me.LAB_AL705.TabIndex = 172
        Me.LAB_AL705.Text = "%"
        '
        'TXT_FEM_A12
        '
        Me.TXT_FEM_A12.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_FEM_A12.Id = "d077402c-c5c1-4e10-928d-884db710c71d"
        Me.TXT_FEM_A12.Location = New System.Drawing.Point(132, 201)
        Me.TXT_FEM_A12.Name = "TXT_FEM_A12"
        Me.TXT_FEM_A12.Size = New System.Drawing.Size(48, 21)
        Me.TXT_FEM_A12.TabIndex = 171
        Me.TXT_FEM_A12.Text = "0"
        Me.TXT_FEM_A12.TextEditorWidth = 43
        '
        'LAB_723
        '
        Me.LAB_723.Location = New System.Drawing.Point(42, 205)
        Me.LAB_723.Name = "LAB_723"
        Me.LAB_723.Size = New System.Drawing.Size(90, 13)
        Me.LAB_723.TabIndex = 170
        Me.LAB_723.Text = "A12"
        Me.LAB_723.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_IL702
        '
        Me.LAB_IL702.Location = New System.Drawing.Point(184, 335)
        Me.LAB_IL702.Name = "LAB_IL702"
        Me.LAB_IL702.Size = New System.Drawing.Size(64, 16)
        Me.LAB_IL702.TabIndex = 163
        Me.LAB_IL702.Text = "%"
        '
        'TXT_FEM_I12
        '
        Me.TXT_FEM_I12.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_FEM_I12.Id = "673a8efc-a0c6-421b-af0c-abae9b32bc0e"
        Me.TXT_FEM_I12.Location = New System.Drawing.Point(132, 332)
        Me.TXT_FEM_I12.Name = "TXT_FEM_I12"
        Me.TXT_FEM_I12.Size = New System.Drawing.Size(48, 21)
        Me.TXT_FEM_I12.TabIndex = 162
        Me.TXT_FEM_I12.Text = "0"
        Me.TXT_FEM_I12.TextEditorWidth = 43
        '
        'LAB_719
        '
        Me.LAB_719.Location = New System.Drawing.Point(42, 336)
        Me.LAB_719.Name = "LAB_719"
        Me.LAB_719.Size = New System.Drawing.Size(90, 13)
        Me.LAB_719.TabIndex = 161
        Me.LAB_719.Text = "I12"
        Me.LAB_719.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_IL701
        '
        Me.LAB_IL701.Location = New System.Drawing.Point(184, 309)
        Me.LAB_IL701.Name = "LAB_IL701"
        Me.LAB_IL701.Size = New System.Drawing.Size(64, 16)
        Me.LAB_IL701.TabIndex = 160
        Me.LAB_IL701.Text = "%"
        '
        'TXT_FEM_I2
        '
        Me.TXT_FEM_I2.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_FEM_I2.Id = "1096dcca-23d6-4f6e-87fb-9a1fce01a178"
        Me.TXT_FEM_I2.Location = New System.Drawing.Point(132, 306)
        Me.TXT_FEM_I2.Name = "TXT_FEM_I2"
        Me.TXT_FEM_I2.Size = New System.Drawing.Size(48, 21)
        Me.TXT_FEM_I2.TabIndex = 159
        Me.TXT_FEM_I2.Text = "0"
        Me.TXT_FEM_I2.TextEditorWidth = 43
        '
        'LAB_718
        '
        Me.LAB_718.Location = New System.Drawing.Point(42, 310)
        Me.LAB_718.Name = "LAB_718"
        Me.LAB_718.Size = New System.Drawing.Size(90, 13)
        Me.LAB_718.TabIndex = 158
        Me.LAB_718.Text = "I2"
        Me.LAB_718.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_IL700
        '
        Me.LAB_IL700.Location = New System.Drawing.Point(184, 281)
        Me.LAB_IL700.Name = "LAB_IL700"
        Me.LAB_IL700.Size = New System.Drawing.Size(64, 16)
        Me.LAB_IL700.TabIndex = 157
        Me.LAB_IL700.Text = "%"
        '
        'TXT_FEM_I1
        '
        Me.TXT_FEM_I1.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_FEM_I1.Id = "efcbf384-f33b-4dd9-8c17-bfb447c225e1"
        Me.TXT_FEM_I1.Location = New System.Drawing.Point(132, 278)
        Me.TXT_FEM_I1.Name = "TXT_FEM_I1"
        Me.TXT_FEM_I1.Size = New System.Drawing.Size(48, 21)
        Me.TXT_FEM_I1.TabIndex = 156
        Me.TXT_FEM_I1.Text = "0"
        Me.TXT_FEM_I1.TextEditorWidth = 43
        '
        'LAB_717
        '
        Me.LAB_717.Location = New System.Drawing.Point(42, 282)
        Me.LAB_717.Name = "LAB_717"
        Me.LAB_717.Size = New System.Drawing.Size(90, 13)
        Me.LAB_717.TabIndex = 155
        Me.LAB_717.Text = "I1"
        Me.LAB_717.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_AL704
        '
        Me.LAB_AL704.Location = New System.Drawing.Point(184, 254)
        Me.LAB_AL704.Name = "LAB_AL704"
        Me.LAB_AL704.Size = New System.Drawing.Size(64, 16)
        Me.LAB_AL704.TabIndex = 154
        Me.LAB_AL704.Text = "%"
        '
        'TXT_FEM_A23
        '
        Me.TXT_FEM_A23.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_FEM_A23.Id = "53f2df14-c64f-4960-a0cf-acfa21dd5303"
        Me.TXT_FEM_A23.Location = New System.Drawing.Point(132, 251)
        Me.TXT_FEM_A23.Name = "TXT_FEM_A23"
        Me.TXT_FEM_A23.Size = New System.Drawing.Size(48, 21)
        Me.TXT_FEM_A23.TabIndex = 153
        Me.TXT_FEM_A23.Text = "0"
        Me.TXT_FEM_A23.TextEditorWidth = 43
        '
        'LAB_716
        '
        Me.LAB_716.Location = New System.Drawing.Point(42, 255)
        Me.LAB_716.Name = "LAB_716"
        Me.LAB_716.Size = New System.Drawing.Size(90, 13)
        Me.LAB_716.TabIndex = 152
        Me.LAB_716.Text = "A23"
        Me.LAB_716.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_AL702
        '
        Me.LAB_AL702.Location = New System.Drawing.Point(184, 229)
        Me.LAB_AL702.Name = "LAB_AL702"
        Me.LAB_AL702.Size = New System.Drawing.Size(64, 16)
        Me.LAB_AL702.TabIndex = 151
        Me.LAB_AL702.Text = "%"
        '
        'TXT_FEM_A13
        '
        Me.TXT_FEM_A13.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_FEM_A13.Id = "a41844b0-03f2-4e78-95c6-7186969b0598"
        Me.TXT_FEM_A13.Location = New System.Drawing.Point(132, 226)
        Me.TXT_FEM_A13.Name = "TXT_FEM_A13"
        Me.TXT_FEM_A13.Size = New System.Drawing.Size(48, 21)
        Me.TXT_FEM_A13.TabIndex = 150
        Me.TXT_FEM_A13.Text = "0"
        Me.TXT_FEM_A13.TextEditorWidth = 43
        '
        'LAB_715
        '
        Me.LAB_715.Location = New System.Drawing.Point(42, 230)
        Me.LAB_715.Name = "LAB_715"
        Me.LAB_715.Size = New System.Drawing.Size(90, 13)
        Me.LAB_715.TabIndex = 149
        Me.LAB_715.Text = "A13"
        Me.LAB_715.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_AL701
        '
        Me.LAB_AL701.Location = New System.Drawing.Point(184, 179)
        Me.LAB_AL701.Name = "LAB_AL701"
        Me.LAB_AL701.Size = New System.Drawing.Size(64, 16)
        Me.LAB_AL701.TabIndex = 148
        Me.LAB_AL701.Text = "%"
        '
        'TXT_FEM_A2
        '
        Me.TXT_FEM_A2.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_FEM_A2.Id = "bfa42889-fcaa-4e28-ba6c-224ee3cce61c"
        Me.TXT_FEM_A2.Location = New System.Drawing.Point(132, 176)
        Me.TXT_FEM_A2.Name = "TXT_FEM_A2"
        Me.TXT_FEM_A2.Size = New System.Drawing.Size(48, 21)
        Me.TXT_FEM_A2.TabIndex = 147
        Me.TXT_FEM_A2.Text = "0"
        Me.TXT_FEM_A2.TextEditorWidth = 43
        '
        'LAB_714
        '
        Me.LAB_714.Location = New System.Drawing.Point(42, 180)
        Me.LAB_714.Name = "LAB_714"
        Me.LAB_714.Size = New System.Drawing.Size(90, 13)
        Me.LAB_714.TabIndex = 146
        Me.LAB_714.Text = "A2"
        Me.LAB_714.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_AL700
        '
        Me.LAB_AL700.Location = New System.Drawing.Point(184, 151)
        Me.LAB_AL700.Name = "LAB_AL700"
        Me.LAB_AL700.Size = New System.Drawing.Size(64, 16)
        Me.LAB_AL700.TabIndex = 145
        Me.LAB_AL700.Text = "%"
        '
        'TXT_FEM_A1
        '
        Me.TXT_FEM_A1.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_FEM_A1.Id = "096e98ee-c898-43d7-918c-91a3dee5060a"
        Me.TXT_FEM_A1.Location = New System.Drawing.Point(132, 148)
        Me.TXT_FEM_A1.Name = "TXT_FEM_A1"
        Me.TXT_FEM_A1.Size = New System.Drawing.Size(48, 21)
        Me.TXT_FEM_A1.TabIndex = 144
        Me.TXT_FEM_A1.Text = "0"
        Me.TXT_FEM_A1.TextEditorWidth = 43
        '
        'LAB_713
        '
        Me.LAB_713.Location = New System.Drawing.Point(42, 152)
        Me.LAB_713.Name = "LAB_713"
        Me.LAB_713.Size = New System.Drawing.Size(90, 13)
        Me.LAB_713.TabIndex = 143
        Me.LAB_713.Text = "A1"
        Me.LAB_713.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TXT_FEM_v12
        '
        Me.TXT_FEM_v12.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_FEM_v12.Id = "33a9f781-4124-47ff-867b-c4a952508407"
        Me.TXT_FEM_v12.Location = New System.Drawing.Point(132, 121)
        Me.TXT_FEM_v12.Name = "TXT_FEM_v12"
        Me.TXT_FEM_v12.Size = New System.Drawing.Size(48, 21)
        Me.TXT_FEM_v12.TabIndex = 142
        Me.TXT_FEM_v12.Text = "0"
        Me.TXT_FEM_v12.TextEditorWidth = 43
        '
        'LAB_712
        '
        Me.LAB_712.Location = New System.Drawing.Point(42, 125)
        Me.LAB_712.Name = "LAB_712"
        Me.LAB_712.Size = New System.Drawing.Size(90, 13)
        Me.LAB_712.TabIndex = 141
        Me.LAB_712.Text = "v12"
        Me.LAB_712.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TXT_FEM_v
        '
        Me.TXT_FEM_v.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_FEM_v.Id = "3cb88d7a-3ff8-480d-8dba-222bcc80aa2d"
        Me.TXT_FEM_v.Location = New System.Drawing.Point(132, 94)
        Me.TXT_FEM_v.Name = "TXT_FEM_v"
        Me.TXT_FEM_v.Size = New System.Drawing.Size(48, 21)
        Me.TXT_FEM_v.TabIndex = 140
        Me.TXT_FEM_v.Text = "0"
        Me.TXT_FEM_v.TextEditorWidth = 43
        '
        'LAB_711
        '
        Me.LAB_711.Location = New System.Drawing.Point(42, 98)
        Me.LAB_711.Name = "LAB_711"
        Me.LAB_711.Size = New System.Drawing.Size(90, 13)
        Me.LAB_711.TabIndex = 139
        Me.LAB_711.Text = "v"
        Me.LAB_711.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_S700
        '
        Me.LAB_S700.Location = New System.Drawing.Point(252, 73)
        Me.LAB_S700.Name = "LAB_S700"
        Me.LAB_S700.Size = New System.Drawing.Size(58, 16)
        Me.LAB_S700.TabIndex = 129
        Me.LAB_S700.Text = "%"
        '
        'TXT_FEM_E1
        '
        Me.TXT_FEM_E1.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_FEM_E1.Id = "de4c5b5b-d68e-4732-8541-de7720f26431"
        Me.TXT_FEM_E1.Location = New System.Drawing.Point(132, 69)
        Me.TXT_FEM_E1.Name = "TXT_FEM_E1"
        Me.TXT_FEM_E1.Size = New System.Drawing.Size(116, 21)
        Me.TXT_FEM_E1.TabIndex = 128
        Me.TXT_FEM_E1.Text = "0"
        Me.TXT_FEM_E1.TextEditorWidth = 110
        '
        'LAB_707
        '
        Me.LAB_707.Location = New System.Drawing.Point(42, 73)
        Me.LAB_707.Name = "LAB_707"
        Me.LAB_707.Size = New System.Drawing.Size(90, 13)
        Me.LAB_707.TabIndex = 127
        Me.LAB_707.Text = "E"
        Me.LAB_707.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(184, 47)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(45, 16)
        Me.Label7.TabIndex = 126
        Me.Label7.Text = "%"
        '
        'TXT_FEM_gamma
        '
        Me.TXT_FEM_gamma.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_FEM_gamma.Id = "ead2adfd-d890-4a34-bb19-87639e2ca644"
        Me.TXT_FEM_gamma.Location = New System.Drawing.Point(132, 44)
        Me.TXT_FEM_gamma.Name = "TXT_FEM_gamma"
        Me.TXT_FEM_gamma.Size = New System.Drawing.Size(48, 21)
        Me.TXT_FEM_gamma.TabIndex = 125
        Me.TXT_FEM_gamma.Text = "0"
        Me.TXT_FEM_gamma.TextEditorWidth = 43
        '
        'LAB_706
        '
        Me.LAB_706.Location = New System.Drawing.Point(42, 48)
        Me.LAB_706.Name = "LAB_706"
        Me.LAB_706.Size = New System.Drawing.Size(90, 13)
        Me.LAB_706.TabIndex = 124
        Me.LAB_706.Text = "density"
        Me.LAB_706.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_L31
        '
        Me.LAB_L31.Location = New System.Drawing.Point(184, 22)
        Me.LAB_L31.Name = "LAB_L31"
        Me.LAB_L31.Size = New System.Drawing.Size(25, 16)
        Me.LAB_L31.TabIndex = 123
        Me.LAB_L31.Text = "%"
        '
        'TXT_FEM_d
        '
        Me.TXT_FEM_d.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_FEM_d.Id = "9186bef1-83ae-4a7d-935e-8ecc1ed58acd"
        Me.TXT_FEM_d.Location = New System.Drawing.Point(132, 19)
        Me.TXT_FEM_d.Name = "TXT_FEM_d"
        Me.TXT_FEM_d.Size = New System.Drawing.Size(48, 21)
        Me.TXT_FEM_d.TabIndex = 122
        Me.TXT_FEM_d.Text = "0"
        Me.TXT_FEM_d.TextEditorWidth = 43
        '
        'Label705
        '
        Me.Label705.Location = New System.Drawing.Point(42, 23)
        Me.Label705.Name = "Label705"
        Me.Label705.Size = New System.Drawing.Size(90, 13)
        Me.Label705.TabIndex = 121
        Me.Label705.Text = "d"
        Me.Label705.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'GRB_FEMPERCENT
        '
        Me.GRB_FEMPERCENT.Controls.Add(Me.LAB_P4)
        Me.GRB_FEMPERCENT.Controls.Add(Me.TXT_FEM3D_RATIOA23)
        Me.GRB_FEMPERCENT.Controls.Add(Me.Label704)
        Me.GRB_FEMPERCENT.Controls.Add(Me.LAB_P3)
        Me.GRB_FEMPERCENT.Controls.Add(Me.TXT_FEM3D_RATIOA13)
        Me.GRB_FEMPERCENT.Controls.Add(Me.LAB_702)
        Me.GRB_FEMPERCENT.Controls.Add(Me.LAB_P2)
        Me.GRB_FEMPERCENT.Controls.Add(Me.TXT_FEM3D_RATIOI12)
        Me.GRB_FEMPERCENT.Controls.Add(Me.Label701)
        Me.GRB_FEMPERCENT.Controls.Add(Me.LabelP1)
        Me.GRB_FEMPERCENT.Controls.Add(Me.TXT_FEM3D_RATIOI2)
        Me.GRB_FEMPERCENT.Controls.Add(Me.Label700)
        Me.GRB_FEMPERCENT.Dock = System.Windows.Forms.DockStyle.Left
        Me.GRB_FEMPERCENT.Location = New System.Drawing.Point(3, 43)
        Me.GRB_FEMPERCENT.Name = "GRB_FEMPERCENT"
        Me.GRB_FEMPERCENT.Size = New System.Drawing.Size(214, 765)
        Me.GRB_FEMPERCENT.TabIndex = 1
        Me.GRB_FEMPERCENT.TabStop = False
        Me.GRB_FEMPERCENT.Text = "Percentage of Main Axis"
        Me.GRB_FEMPERCENT.Visible = False
        '
        'LAB_P4
        '
        Me.LAB_P4.Location = New System.Drawing.Point(164, 100)
        Me.LAB_P4.Name = "LAB_P4"
        Me.LAB_P4.Size = New System.Drawing.Size(25, 16)
        Me.LAB_P4.TabIndex = 130
        Me.LAB_P4.Text = "%"
        '
        'TXT_FEM3D_RATIOA23
        '
        Me.TXT_FEM3D_RATIOA23.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_FEM3D_RATIOA23.Id = "56fe2836-e3c3-42a9-9e16-3ca804a6ff86"
        Me.TXT_FEM3D_RATIOA23.Location = New System.Drawing.Point(111, 98)
        Me.TXT_FEM3D_RATIOA23.Name = "TXT_FEM3D_RATIOA23"
        Me.TXT_FEM3D_RATIOA23.Size = New System.Drawing.Size(48, 21)
        Me.TXT_FEM3D_RATIOA23.TabIndex = 129
        Me.TXT_FEM3D_RATIOA23.Text = "0"
        Me.TXT_FEM3D_RATIOA23.TextEditorWidth = 43
        '
        'Label704
        '
        Me.Label704.Location = New System.Drawing.Point(21, 102)
        Me.Label704.Name = "Label704"
        Me.Label704.Size = New System.Drawing.Size(90, 13)
        Me.Label704.TabIndex = 128
        Me.Label704.Text = "Ratio A23"
        Me.Label704.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_P3
        '
        Me.LAB_P3.Location = New System.Drawing.Point(164, 75)
        Me.LAB_P3.Name = "LAB_P3"
        Me.LAB_P3.Size = New System.Drawing.Size(25, 16)
        Me.LAB_P3.TabIndex = 127
        Me.LAB_P3.Text = "%"
        '
        'TXT_FEM3D_RATIOA13
        '
        Me.TXT_FEM3D_RATIOA13.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_FEM3D_RATIOA13.Id = "65589073-b192-4585-9975-c766aa9dec91"
        Me.TXT_FEM3D_RATIOA13.Location = New System.Drawing.Point(111, 73)
        Me.TXT_FEM3D_RATIOA13.Name = "TXT_FEM3D_RATIOA13"
        Me.TXT_FEM3D_RATIOA13.Size = New System.Drawing.Size(48, 21)
        Me.TXT_FEM3D_RATIOA13.TabIndex = 126
        Me.TXT_FEM3D_RATIOA13.Text = "0"
        Me.TXT_FEM3D_RATIOA13.TextEditorWidth = 43
        '
        'LAB_702
        '
        Me.LAB_702.Location = New System.Drawing.Point(21, 77)
        Me.LAB_702.Name = "LAB_702"
        Me.LAB_702.Size = New System.Drawing.Size(90, 13)
        Me.LAB_702.TabIndex = 125
        Me.LAB_702.Text = "Ratio A13"
        Me.LAB_702.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_P2
        '
        Me.LAB_P2.Location = New System.Drawing.Point(164, 48)
        Me.LAB_P2.Name = "LAB_P2"
        Me.LAB_P2.Size = New System.Drawing.Size(25, 16)
        Me.LAB_P2.TabIndex = 124
        Me.LAB_P2.Text = "%"
        '
        'TXT_FEM3D_RATIOI12
        '
        Me.TXT_FEM3D_RATIOI12.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_FEM3D_RATIOI12.Id = "9a86b006-7cbe-4186-8bd6-872c220c8811"
        Me.TXT_FEM3D_RATIOI12.Location = New System.Drawing.Point(111, 46)
        Me.TXT_FEM3D_RATIOI12.Name = "TXT_FEM3D_RATIOI12"
        Me.TXT_FEM3D_RATIOI12.Size = New System.Drawing.Size(48, 21)
        Me.TXT_FEM3D_RATIOI12.TabIndex = 123
        Me.TXT_FEM3D_RATIOI12.Text = "0"
        Me.TXT_FEM3D_RATIOI12.TextEditorWidth = 43
        '
        'Label701
        '
        Me.Label701.Location = New System.Drawing.Point(21, 50)
        Me.Label701.Name = "Label701"
        Me.Label701.Size = New System.Drawing.Size(90, 13)
        Me.Label701.TabIndex = 122
        Me.Label701.Text = "Ratio I12"
        Me.Label701.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelP1
        '
        Me.LabelP1.Location = New System.Drawing.Point(164, 23)
        Me.LabelP1.Name = "LabelP1"
        Me.LabelP1.Size = New System.Drawing.Size(25, 16)
        Me.LabelP1.TabIndex = 121
        Me.LabelP1.Text = "%"
        '
        'TXT_FEM3D_RATIOI2
        '
        Me.TXT_FEM3D_RATIOI2.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_FEM3D_RATIOI2.Id = "b0b4e42e-00ae-44c9-a8f8-b61218a6ee98"
        Me.TXT_FEM3D_RATIOI2.Location = New System.Drawing.Point(111, 21)
        Me.TXT_FEM3D_RATIOI2.Name = "TXT_FEM3D_RATIOI2"
        Me.TXT_FEM3D_RATIOI2.Size = New System.Drawing.Size(48, 21)
        Me.TXT_FEM3D_RATIOI2.TabIndex = 120
        Me.TXT_FEM3D_RATIOI2.Text = "0"
        Me.TXT_FEM3D_RATIOI2.TextEditorWidth = 43
        '
        'Label700
        '
        Me.Label700.Location = New System.Drawing.Point(21, 25)
        Me.Label700.Name = "Label700"
        Me.Label700.Size = New System.Drawing.Size(90, 13)
        Me.Label700.TabIndex = 119
        Me.Label700.Text = "Ratio I2"
        Me.Label700.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'GRB_FEM3
        '
        Me.GRB_FEM3.Controls.Add(Me.CBX_FEMMODE)
        Me.GRB_FEM3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_FEM3.Location = New System.Drawing.Point(3, 3)
        Me.GRB_FEM3.Name = "GRB_FEM3"
        Me.GRB_FEM3.Size = New System.Drawing.Size(1278, 40)
        Me.GRB_FEM3.TabIndex = 0
        Me.GRB_FEM3.TabStop = False
        Me.GRB_FEM3.Text = "Determination of 3D FEM Plate Properites"
        '
        'CBX_FEMMODE
        '
        Me.CBX_FEMMODE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_FEMMODE.FormattingEnabled = True
        Me.CBX_FEMMODE.Items.AddRange(New Object() {"DeepEX automatically determines properties", "Determine properties as a percentage from main axis properties", "All 3D FEM properties are user defined"})
        Me.CBX_FEMMODE.Location = New System.Drawing.Point(9, 16)
        Me.CBX_FEMMODE.Name = "CBX_FEMMODE"
        Me.CBX_FEMMODE.Size = New System.Drawing.Size(398, 21)
        Me.CBX_FEMMODE.TabIndex = 0
        '
        'RB_RT_Wall
        '
        Me.RB_RT_Wall.Id = "663bfb2a-beee-4002-bf7e-9c5f79134591"
        Me.RB_RT_Wall.Location = New System.Drawing.Point(5, 198)
    End Sub

End Class
End Namespace
