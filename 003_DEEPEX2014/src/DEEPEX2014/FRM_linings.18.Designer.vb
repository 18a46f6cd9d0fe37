Namespace DEEPEX2014
Partial Class FRM_linings
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code"

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart8()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_linings))
        Me.Label140.TabIndex = Global.DEEPEX2014.MOD_WallTypeCodes.WALL_TYPE_Combined_DoubleBeam
        Me.Label140.Text = "b"
        Me.Label140.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TXT_BSheetBase_alpha
        '
        Me.TXT_BSheetBase_alpha.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BSheetBase_alpha.Id = "f3a9e7d1-49f8-4ea8-841c-3abdfe56a120"
        Me.TXT_BSheetBase_alpha.Location = New System.Drawing.Point(291, 16)
        Me.TXT_BSheetBase_alpha.Name = "TXT_BSheetBase_alpha"
        Me.TXT_BSheetBase_alpha.Size = New System.Drawing.Size(50, 21)
        Me.TXT_BSheetBase_alpha.TabIndex = 126
        Me.TXT_BSheetBase_alpha.Text = "0"
        Me.TXT_BSheetBase_alpha.TextEditorWidth = 43
        '
        'Label132
        '
        Me.Label132.Location = New System.Drawing.Point(341, 22)
        Me.Label132.Name = "Label132"
        Me.Label132.Size = New System.Drawing.Size(59, 14)
        Me.Label132.TabIndex = 125
        Me.Label132.Text = "degrees"
        '
        'TXT_BSheetBase_tw
        '
        Me.TXT_BSheetBase_tw.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BSheetBase_tw.Id = "65f58a35-99f5-4439-982b-3b116c5c6ab9"
        Me.TXT_BSheetBase_tw.Location = New System.Drawing.Point(291, 40)
        Me.TXT_BSheetBase_tw.Name = "TXT_BSheetBase_tw"
        Me.TXT_BSheetBase_tw.Size = New System.Drawing.Size(50, 21)
        Me.TXT_BSheetBase_tw.TabIndex = 122
        Me.TXT_BSheetBase_tw.Text = "0"
        Me.TXT_BSheetBase_tw.TextEditorWidth = 43
        '
        'Label137
        '
        Me.Label137.Location = New System.Drawing.Point(142, 22)
        Me.Label137.Name = "Label137"
        Me.Label137.Size = New System.Drawing.Size(23, 16)
        Me.Label137.TabIndex = 1
        Me.Label137.Text = "h"
        Me.Label137.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label133
        '
        Me.Label133.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label133.Location = New System.Drawing.Point(276, 22)
        Me.Label133.Name = "Label133"
        Me.Label133.Size = New System.Drawing.Size(23, 16)
        Me.Label133.TabIndex = 124
        Me.Label133.Text = "a"
        Me.Label133.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_DX85
        '
        Me.LAB_DX85.Location = New System.Drawing.Point(341, 44)
        Me.LAB_DX85.Name = "LAB_DX85"
        Me.LAB_DX85.Size = New System.Drawing.Size(23, 16)
        Me.LAB_DX85.TabIndex = 124
        Me.LAB_DX85.Text = "in"
        '
        'Label136
        '
        Me.Label136.Location = New System.Drawing.Point(142, 16)
        Me.Label136.Name = "Label136"
        Me.Label136.Size = New System.Drawing.Size(23, 16)
        Me.Label136.TabIndex = 121
        Me.Label136.Text = "A"
        Me.Label136.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TXT_BSheetBase_b
        '
        Me.TXT_BSheetBase_b.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BSheetBase_b.Id = "7bfdfcce-04eb-4cb2-854d-d53a5b017aee"
        Me.TXT_BSheetBase_b.Location = New System.Drawing.Point(41, 40)
        Me.TXT_BSheetBase_b.Name = "TXT_BSheetBase_b"
        Me.TXT_BSheetBase_b.Size = New System.Drawing.Size(48, 21)
        Me.TXT_BSheetBase_b.TabIndex = 117
        Me.TXT_BSheetBase_b.Text = "0"
        Me.TXT_BSheetBase_b.TextEditorWidth = 43
        '
        'Label139
        '
        Me.Label139.Location = New System.Drawing.Point(276, 44)
        Me.Label139.Name = "Label139"
        Me.Label139.Size = New System.Drawing.Size(23, 16)
        Me.Label139.TabIndex = 128
        Me.Label139.Text = "s"
        Me.Label139.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TXT_BSheetBase_A
        '
        Me.TXT_BSheetBase_A.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BSheetBase_A.Id = "e017f601-d6f5-41dc-a225-db367623bd04"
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
        Me.TXT_BSheetBase_tf.Id = "05c1a4b8-16e6-4e59-b84c-6b40f4548960"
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
        Me.TXT_LxUnbrace3.Id = "3c2324c4-413b-48c3-9bf8-dca01ccab3a0"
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
        Me.Label131.Size = New System.Drawing.Size(140, 31)
        Me.Label131.TabIndex = 127
        Me.Label131.Text = "Unsupported Length Lx factor below excavation "
        Me.Label131.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label134
        '
        Me.Label134.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label134.Location = New System.Drawing.Point(6, 193)
        Me.Label134.Name = "Label134"
        Me.Label134.Size = New System.Drawing.Size(652, 25)
        Me.Label134.TabIndex = 41
        '
        'Button4
        '
        Me.Button4.Id = "3af96573-5b24-4aa2-be5d-5532cd496c41"
        Me.Button4.Location = New System.Drawing.Point(190, 336)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(125, 21)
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
        Me.GroupBox16.Size = New System.Drawing.Size(848, 104)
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
        Me.Label155.Size = New System.Drawing.Size(23, 16)
        Me.Label155.TabIndex = 134
        Me.Label155.Text = "A"
        Me.Label155.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TXT_BoxSheet_A
        '
        Me.TXT_BoxSheet_A.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BoxSheet_A.Id = "6be93f52-af80-4882-b830-20e281c575e3"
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
        Me.TXT_BoxSheet_h.Id = "116b149b-1f70-480a-9888-e2592ebb3f81"
        Me.TXT_BoxSheet_h.Location = New System.Drawing.Point(48, 15)
        Me.TXT_BoxSheet_h.Name = "TXT_BoxSheet_h"
        Me.TXT_BoxSheet_h.Size = New System.Drawing.Size(48, 21)
        Me.TXT_BoxSheet_h.TabIndex = 122
        Me.TXT_BoxSheet_h.Text = "0"
        Me.TXT_BoxSheet_h.TextEditorWidth = 43
        '
        'LAB_DX80
        '
        Me.LAB_DX80.Location = New System.Drawing.Point(96, 20)
        Me.LAB_DX80.Name = "LAB_DX80"
        Me.LAB_DX80.Size = New System.Drawing.Size(23, 16)
        Me.LAB_DX80.TabIndex = 119
        Me.LAB_DX80.Text = "in"
        '
        'DropDown1
        '
        Me.DropDown1.Id = "946ab0e1-9035-4122-abe9-1f14c077c2bc"
        Me.DropDown1.Location = New System.Drawing.Point(506, 15)
        Me.DropDown1.Name = "DropDown1"
        Me.DropDown1.Popup = Me.PopupMenu1
        Me.DropDown1.Size = New System.Drawing.Size(149, 21)
        Me.DropDown1.TabIndex = 133
        Me.DropDown1.Text = "Select Interlock type"
        '
        'TXT_BoxSheet_Interlock
        '
        Me.TXT_BoxSheet_Interlock.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BoxSheet_Interlock.Enabled = False
        Me.TXT_BoxSheet_Interlock.Id = "85d7ef2d-f33b-4985-9197-3bea16192f62"
        Me.TXT_BoxSheet_Interlock.Location = New System.Drawing.Point(449, 16)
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
        Me.Label128.Location = New System.Drawing.Point(313, 16)
        Me.Label128.Name = "Label128"
        Me.Label128.Size = New System.Drawing.Size(132, 14)
        Me.Label128.TabIndex = 131
        Me.Label128.Text = "Interlock type"
        Me.Label128.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label152
        '
        Me.Label152.Location = New System.Drawing.Point(16, 46)
        Me.Label152.Name = "Label152"
        Me.Label152.Size = New System.Drawing.Size(30, 16)
        Me.Label152.TabIndex = 120
        Me.Label152.Text = "b"
        Me.Label152.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TXT_BoxSheet_Sxx
        '
        Me.TXT_BoxSheet_Sxx.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BoxSheet_Sxx.Id = "a6860fba-ccfd-497d-91fe-2b9c05c4500b"
        Me.TXT_BoxSheet_Sxx.Location = New System.Drawing.Point(173, 45)
        Me.TXT_BoxSheet_Sxx.Name = "TXT_BoxSheet_Sxx"
        Me.TXT_BoxSheet_Sxx.Size = New System.Drawing.Size(48, 21)
        Me.TXT_BoxSheet_Sxx.TabIndex = 119
        Me.TXT_BoxSheet_Sxx.Text = "0"
        Me.TXT_BoxSheet_Sxx.TextEditorWidth = 43
        '
        'Label153
        '
        Me.Label153.Location = New System.Drawing.Point(26, 20)
        Me.Label153.Name = "Label153"
        Me.Label153.Size = New System.Drawing.Size(20, 16)
        Me.Label153.TabIndex = 118
        Me.Label153.Text = "h"
        Me.Label153.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TXT_BoxSheet_Ixx
        '
        Me.TXT_BoxSheet_Ixx.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BoxSheet_Ixx.Id = "4aa038d8-03a2-4925-8025-3ab0abf860a8"
        Me.TXT_BoxSheet_Ixx.Location = New System.Drawing.Point(173, 15)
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
        Me.LAB_SX80.Size = New System.Drawing.Size(50, 14)
        Me.LAB_SX80.TabIndex = 124
        Me.LAB_SX80.Text = "in^3/ft"
        '
        'TXT_BoxSheet_b
        '
        Me.TXT_BoxSheet_b.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BoxSheet_b.Id = "1487a541-c2ed-4dae-97f1-e3a11cd5bf19"
        Me.TXT_BoxSheet_b.Location = New System.Drawing.Point(48, 42)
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
        Me.Label142.Size = New System.Drawing.Size(29, 14)
        Me.Label142.TabIndex = 116
        Me.Label142.Text = "Sxx"
        Me.Label142.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label148
        '
        Me.Label148.Location = New System.Drawing.Point(148, 19)
        Me.Label148.Name = "Label148"
        Me.Label148.Size = New System.Drawing.Size(20, 16)
        Me.Label148.TabIndex = 114
        Me.Label148.Text = "Ixx"
        Me.Label148.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_IX80
        '
        Me.LAB_IX80.Location = New System.Drawing.Point(221, 20)
        Me.LAB_IX80.Name = "LAB_IX80"
        Me.LAB_IX80.Size = New System.Drawing.Size(40, 16)
        Me.LAB_IX80.TabIndex = 124
        Me.LAB_IX80.Text = "in^4/ft"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.CBX_BoxSheet)
        Me.GroupBox8.Controls.Add(Me.Label149)
        Me.GroupBox8.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox8.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(854, 50)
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
        Me.CBX_BoxSheet.Id = "f0f03f1c-0c17-41d9-9815-eed148d2aceb"
        Me.CBX_BoxSheet.Location = New System.Drawing.Point(176, 18)
        Me.CBX_BoxSheet.Name = "CBX_BoxSheet"
        Me.CBX_BoxSheet.Size = New System.Drawing.Size(192, 21)
        Me.CBX_BoxSheet.TabIndex = 1
        Me.CBX_BoxSheet.TextEditorWidth = 173
        '
        'Label149
        '
        Me.Label149.Location = New System.Drawing.Point(7, 18)
        Me.Label149.Name = "Label149"
        Me.Label149.Size = New System.Drawing.Size(165, 20)
        Me.Label149.TabIndex = 0
        Me.Label149.Text = "Section"
        Me.Label149.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'RB_RT_Wall
        '
        Me.RB_RT_Wall.Id = "2b497746-2d98-4638-b605-382a93baa5bc"
        Me.RB_RT_Wall.Location = New System.Drawing.Point(5, 198)
        Me.RB_RT_Wall.Name = "RB_RT_Wall"
        Me.RB_RT_Wall.RadioGroupName = "WallTypeGroup"
        Me.RB_RT_Wall.Size = New System.Drawing.Size(103, 31)
        Me.RB_RT_Wall.TabIndex = 7
        Me.RB_RT_Wall.Text = "Retaining wall"
        Me.RB_RT_Wall.Visible = False
        '
        'RB_Custom
        '
        Me.RB_Custom.Id = "9e1eb413-ce1b-47dd-a36a-b4e516c15ed4"
        Me.RB_Custom.Location = New System.Drawing.Point(5, 172)
        Me.RB_Custom.Name = "RB_Custom"
        Me.RB_Custom.RadioGroupName = "WallTypeGroup"
        Me.RB_Custom.Size = New System.Drawing.Size(103, 31)
        Me.RB_Custom.TabIndex = 6
        Me.RB_Custom.Text = "Custom"
        Me.RB_Custom.WordWrap = True
        '
        'RB_SPTCWall
        '
        Me.RB_SPTCWall.Id = "78aed667-8c79-4979-9149-fd3c4dba2372"
        Me.RB_SPTCWall.Location = New System.Drawing.Point(5, 146)
        Me.RB_SPTCWall.Name = "RB_SPTCWall"
        Me.RB_SPTCWall.RadioGroupName = "WallTypeGroup"
        Me.RB_SPTCWall.Size = New System.Drawing.Size(103, 31)
        Me.RB_SPTCWall.TabIndex = 5
        Me.RB_SPTCWall.Text = "Soldier pile and tremied concrete"
        Me.RB_SPTCWall.WordWrap = True
        '
        'RB_DiaphragmWall
        '
        Me.RB_DiaphragmWall.Id = "dd08a53c-9b19-4762-903c-4aaf1d6ea083"
        Me.RB_DiaphragmWall.Location = New System.Drawing.Point(5, 120)
        Me.RB_DiaphragmWall.Name = "RB_DiaphragmWall"
        Me.RB_DiaphragmWall.RadioGroupName = "WallTypeGroup"
        Me.RB_DiaphragmWall.Size = New System.Drawing.Size(103, 31)
        Me.RB_DiaphragmWall.TabIndex = 4
        Me.RB_DiaphragmWall.Text = "Diaphragm wall"
        Me.RB_DiaphragmWall.WordWrap = True
        '
        'RB_TangentPile
        '
        Me.RB_TangentPile.Id = "729383b8-7dbf-4e71-854a-969f8a4ec3b7"
        Me.RB_TangentPile.Location = New System.Drawing.Point(5, 94)
        Me.RB_TangentPile.Name = "RB_TangentPile"
        Me.RB_TangentPile.RadioGroupName = "WallTypeGroup"
        Me.RB_TangentPile.Size = New System.Drawing.Size(103, 31)
        Me.RB_TangentPile.TabIndex = 3
        Me.RB_TangentPile.Text = "Tangent Pile Wall"
        Me.RB_TangentPile.WordWrap = True
        '
        'RB_SecantPile
        '
        Me.RB_SecantPile.Id = "47bfb9fa-fbbd-494e-ae8b-fd27e1216676"
        Me.RB_SecantPile.Location = New System.Drawing.Point(5, 68)
        Me.RB_SecantPile.Name = "RB_SecantPile"
        Me.RB_SecantPile.RadioGroupName = "WallTypeGroup"
        Me.RB_SecantPile.Size = New System.Drawing.Size(103, 31)
        Me.RB_SecantPile.TabIndex = 2
        Me.RB_SecantPile.Text = "Secant pile wall"
        Me.RB_SecantPile.WordWrap = True
        '
        'RB_SheetPile
        '
        Me.RB_SheetPile.Id = "ca11f7ed-bab3-436b-901a-7ce005f28f87"
        Me.RB_SheetPile.Location = New System.Drawing.Point(5, 42)
        Me.RB_SheetPile.Name = "RB_SheetPile"
        Me.RB_SheetPile.RadioGroupName = "WallTypeGroup"
        Me.RB_SheetPile.Size = New System.Drawing.Size(103, 31)
        Me.RB_SheetPile.TabIndex = 1
        Me.RB_SheetPile.Text = "Sheet pile wall"
        Me.RB_SheetPile.WordWrap = True
        '
        'RB_SoldierPile
        '
        Me.RB_SoldierPile.Id = "a9b55229-77ec-4601-ad20-4587b3e1acc6"
        Me.RB_SoldierPile.Location = New System.Drawing.Point(5, 16)
        Me.RB_SoldierPile.Name = "RB_SoldierPile"
        Me.RB_SoldierPile.RadioGroupName = "WallTypeGroup"
        Me.RB_SoldierPile.Size = New System.Drawing.Size(103, 31)
        Me.RB_SoldierPile.TabIndex = 0
        Me.RB_SoldierPile.Text = "Soldier pile and lagging"
        Me.RB_SoldierPile.WordWrap = True
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "WallSlabImage_new.jpg")
        Me.ImageList2.Images.SetKeyName(1, "WallConcretePileImage2.bmp")
        '
        'CNTM_Spass
        '
        Me.CNTM_Spass.ImageScalingSize = New System.Drawing.Size(16, 16)
        Me.CNTM_Spass.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SpassiveSWallToolStripMenuItem, Me.Spassive3XDSWallToolStripMenuItem, Me.Spassive25DSwallToolStripMenuItem, Me.Spassive20DSwallToolStripMenuItem, Me.Spassive30BfSwallToolStripMenuItem, Me.Spassive25BfSwallToolStripMenuItem, Me.Spassive20BfSwallToolStripMenuItem, Me.Spassive10BfSwallToolStripMenuItem, Me.ChineseCodeToolStripMenuItem})
        Me.CNTM_Spass.Name = "CNTM_Spass"
        Me.CNTM_Spass.Size = New System.Drawing.Size(208, 202)
        '
        'SpassiveSWallToolStripMenuItem
        '
        Me.SpassiveSWallToolStripMenuItem.Name = "SpassiveSWallToolStripMenuItem"
        Me.SpassiveSWallToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.SpassiveSWallToolStripMenuItem.Tag = "-1"
        Me.SpassiveSWallToolStripMenuItem.Text = "Spassive = S wall"
        '
        'Spassive3XDSWallToolStripMenuItem
        '
        Me.Spassive3XDSWallToolStripMenuItem.Name = "Spassive3XDSWallToolStripMenuItem"
        Me.Spassive3XDSWallToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.Spassive3XDSWallToolStripMenuItem.Tag = "3"
        Me.Spassive3XDSWallToolStripMenuItem.Text = "Spassive = 3.0 D<= S wall"
        '
        'Spassive25DSwallToolStripMenuItem
        '
        Me.Spassive25DSwallToolStripMenuItem.Name = "Spassive25DSwallToolStripMenuItem"
        Me.Spassive25DSwallToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.Spassive25DSwallToolStripMenuItem.Tag = "2.5"
        Me.Spassive25DSwallToolStripMenuItem.Text = "Spassive = 2.5 D<= Swall"
        '
        'Spassive20DSwallToolStripMenuItem
        '
        Me.Spassive20DSwallToolStripMenuItem.Name = "Spassive20DSwallToolStripMenuItem"
        Me.Spassive20DSwallToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.Spassive20DSwallToolStripMenuItem.Tag = "2.0"
        Me.Spassive20DSwallToolStripMenuItem.Text = "Spassive = 2.0 D<= Swall "
        '
        'Spassive30BfSwallToolStripMenuItem
        '
        Me.Spassive30BfSwallToolStripMenuItem.Name = "Spassive30BfSwallToolStripMenuItem"
        Me.Spassive30BfSwallToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.Spassive30BfSwallToolStripMenuItem.Tag = "3"
        Me.Spassive30BfSwallToolStripMenuItem.Text = "Spassive = 3.0 Bf<=Swall"
        '
        'Spassive25BfSwallToolStripMenuItem
        '
        Me.Spassive25BfSwallToolStripMenuItem.Name = "Spassive25BfSwallToolStripMenuItem"
        Me.Spassive25BfSwallToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.Spassive25BfSwallToolStripMenuItem.Tag = "2.5"
        Me.Spassive25BfSwallToolStripMenuItem.Text = "Spassive = 2.5 Bf<=Swall"
        '
        'Spassive20BfSwallToolStripMenuItem
        '
        Me.Spassive20BfSwallToolStripMenuItem.Name = "Spassive20BfSwallToolStripMenuItem"
        Me.Spassive20BfSwallToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.Spassive20BfSwallToolStripMenuItem.Tag = "2"
        Me.Spassive20BfSwallToolStripMenuItem.Text = "Spassive = 2.0 Bf<=Swall"
        '
        'Spassive10BfSwallToolStripMenuItem
        '
        Me.Spassive10BfSwallToolStripMenuItem.Name = "Spassive10BfSwallToolStripMenuItem"
        Me.Spassive10BfSwallToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.Spassive10BfSwallToolStripMenuItem.Tag = "1"
        Me.Spassive10BfSwallToolStripMenuItem.Text = "Spassive = 1.0 Bf<=Swall"
        '
        'ChineseCodeToolStripMenuItem
        '
        Me.ChineseCodeToolStripMenuItem.Name = "ChineseCodeToolStripMenuItem"
        Me.ChineseCodeToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.ChineseCodeToolStripMenuItem.Text = "Chinese code"
        '
        'CNTM_Sact
        '
        Me.CNTM_Sact.ImageScalingSize = New System.Drawing.Size(16, 16)
        Me.CNTM_Sact.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Sact_Swall, Me.Sact_10Swall, Me.Sact_15Swall, Me.Sact_20Swall, Me.Sact_25Swall, Me.Sact_30Swall, Me.Sact_Spass, Me.Sactive10BfSWallToolStripMenuItem, Me.Sactive20BfSwallToolStripMenuItem, Me.Sactive30BfSwallToolStripMenuItem, Me.ChineseCodeSactSwallToolStripMenuItem})
        Me.CNTM_Sact.Name = "CNTM_Spass"
        Me.CNTM_Sact.Size = New System.Drawing.Size(209, 246)
        '
        'Sact_Swall
        '
        Me.Sact_Swall.Name = "Sact_Swall"
        Me.Sact_Swall.Size = New System.Drawing.Size(208, 22)
        Me.Sact_Swall.Tag = "-1"
        Me.Sact_Swall.Text = "Sactive = S wall"
        '
        'Sact_10Swall
        '
        Me.Sact_10Swall.Name = "Sact_10Swall"
        Me.Sact_10Swall.Size = New System.Drawing.Size(208, 22)
        Me.Sact_10Swall.Tag = "1"
        Me.Sact_10Swall.Text = "Sactive = 1.0 D<= S wall"
        '
        'Sact_15Swall
        '
        Me.Sact_15Swall.Name = "Sact_15Swall"
        Me.Sact_15Swall.Size = New System.Drawing.Size(208, 22)
        Me.Sact_15Swall.Tag = "1.5"
        Me.Sact_15Swall.Text = "Sactive = 1.5 D<= Swall"
        '
        'Sact_20Swall
        '
        Me.Sact_20Swall.Name = "Sact_20Swall"
        Me.Sact_20Swall.Size = New System.Drawing.Size(208, 22)
        Me.Sact_20Swall.Tag = "2.0"
        Me.Sact_20Swall.Text = "Sactive = 2.0 D<= Swall "
        '
        'Sact_25Swall
        '
        Me.Sact_25Swall.Name = "Sact_25Swall"
        Me.Sact_25Swall.Size = New System.Drawing.Size(208, 22)
        Me.Sact_25Swall.Tag = "2.5"
        Me.Sact_25Swall.Text = "Sactive = 2.5 D <= Swall"
        '
        'Sact_30Swall
        '
        Me.Sact_30Swall.Name = "Sact_30Swall"
        Me.Sact_30Swall.Size = New System.Drawing.Size(208, 22)
        Me.Sact_30Swall.Tag = "3"
        Me.Sact_30Swall.Text = "Sactive = 3.0 D <= Swall"
        '
        'Sact_Spass
        '
        Me.Sact_Spass.Name = "Sact_Spass"
        Me.Sact_Spass.Size = New System.Drawing.Size(208, 22)
        Me.Sact_Spass.Tag = "-2"
        Me.Sact_Spass.Text = "Sactive = Spassive"
        '
        'Sactive10BfSWallToolStripMenuItem
        '
        Me.Sactive10BfSWallToolStripMenuItem.Name = "Sactive10BfSWallToolStripMenuItem"
        Me.Sactive10BfSWallToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.Sactive10BfSWallToolStripMenuItem.Tag = "1"
        Me.Sactive10BfSWallToolStripMenuItem.Text = "Sactive = 1.0 Bf<= S wall"
        '
        'Sactive20BfSwallToolStripMenuItem
        '
        Me.Sactive20BfSwallToolStripMenuItem.Name = "Sactive20BfSwallToolStripMenuItem"
        Me.Sactive20BfSwallToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.Sactive20BfSwallToolStripMenuItem.Tag = "2"
        Me.Sactive20BfSwallToolStripMenuItem.Text = "Sactive = 2.0 Bf <= Swall"
        '
        'Sactive30BfSwallToolStripMenuItem
        '
        Me.Sactive30BfSwallToolStripMenuItem.Name = "Sactive30BfSwallToolStripMenuItem"
        Me.Sactive30BfSwallToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.Sactive30BfSwallToolStripMenuItem.Tag = "3"
        Me.Sactive30BfSwallToolStripMenuItem.Text = "Sactive = 3.0 Bf <= Swall "
        '
        'ChineseCodeSactSwallToolStripMenuItem
        '
        Me.ChineseCodeSactSwallToolStripMenuItem.Name = "ChineseCodeSactSwallToolStripMenuItem"
        Me.ChineseCodeSactSwallToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.ChineseCodeSactSwallToolStripMenuItem.Text = "Chinese code Sact= Swall"
        '
        'Panel_temp
        '
        Me.Panel_temp.Controls.Add(Me.GroupBox1)
        Me.Panel_temp.Enabled = False
        Me.Panel_temp.Location = New System.Drawing.Point(0, 16)
        Me.Panel_temp.Name = "Panel_temp"
        Me.Panel_temp.Size = New System.Drawing.Size(322, 377)
        Me.Panel_temp.TabIndex = 170
        Me.Panel_temp.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RB_TimberSheet)
        Me.GroupBox1.Controls.Add(Me.RB_BoxSheetPile)
        Me.GroupBox1.Controls.Add(Me.RB_CombinedWall)
        Me.GroupBox1.Controls.Add(Me.RB_RT_Wall)
        Me.GroupBox1.Controls.Add(Me.RB_SoldierPile)
        Me.GroupBox1.Controls.Add(Me.RB_Custom)
        Me.GroupBox1.Controls.Add(Me.RB_SheetPile)
        Me.GroupBox1.Controls.Add(Me.RB_SPTCWall)
        Me.GroupBox1.Controls.Add(Me.RB_SecantPile)
        Me.GroupBox1.Controls.Add(Me.RB_DiaphragmWall)
        Me.GroupBox1.Controls.Add(Me.RB_TangentPile)
        Me.GroupBox1.Location = New System.Drawing.Point(183, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(112, 323)
        Me.GroupBox1.TabIndex = 159
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "GroupBox1"
        '
        'RB_TimberSheet
        '
        Me.RB_TimberSheet.Id = "9017dd83-b54b-4279-8086-2d94c923635d"
        Me.RB_TimberSheet.Location = New System.Drawing.Point(3, 281)
        Me.RB_TimberSheet.Name = "RB_TimberSheet"
        Me.RB_TimberSheet.RadioGroupName = "WallTypeGroup"
        Me.RB_TimberSheet.Size = New System.Drawing.Size(103, 31)
        Me.RB_TimberSheet.TabIndex = 10
        Me.RB_TimberSheet.Text = "RB_TimberSheet"
        Me.RB_TimberSheet.Visible = False
        '
        'RB_BoxSheetPile
        '
        Me.RB_BoxSheetPile.Id = "23a6b68d-d8eb-47c5-a8c3-1d105880ba48"
        Me.RB_BoxSheetPile.Location = New System.Drawing.Point(3, 255)
        Me.RB_BoxSheetPile.Name = "RB_BoxSheetPile"
        Me.RB_BoxSheetPile.RadioGroupName = "WallTypeGroup"
        Me.RB_BoxSheetPile.Size = New System.Drawing.Size(103, 31)
        Me.RB_BoxSheetPile.TabIndex = 9
        Me.RB_BoxSheetPile.Text = "Box sheet pile wall"
        Me.RB_BoxSheetPile.Visible = False
        '
        'RB_CombinedWall
        '
        Me.RB_CombinedWall.Id = "ae27febd-6fe6-444f-8687-9c64c1b5eaed"
        Me.RB_CombinedWall.Location = New System.Drawing.Point(5, 234)
        Me.RB_CombinedWall.Name = "RB_CombinedWall"
        Me.RB_CombinedWall.RadioGroupName = "WallTypeGroup"
        Me.RB_CombinedWall.Size = New System.Drawing.Size(103, 31)
        Me.RB_CombinedWall.TabIndex = 8
        Me.RB_CombinedWall.Text = "Combined sheet pile wall"
        Me.RB_CombinedWall.Visible = False
        '
        'IMGL_ShearElev
        '
        Me.IMGL_ShearElev.ImageStream = CType(resources.GetObject("IMGL_ShearElev.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.IMGL_ShearElev.TransparentColor = System.Drawing.Color.White
        Me.IMGL_ShearElev.Images.SetKeyName(0, "Diaphr_Section_shear_reinf_white_background.bmp")
        Me.IMGL_ShearElev.Images.SetKeyName(1, "Diaphr_Section_shear_reinf_not_horizontal_white_background.bmp")
        '
        'IMGL_ShearTop
        '
        Me.IMGL_ShearTop.ImageStream = CType(resources.GetObject("IMGL_ShearTop.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.IMGL_ShearTop.TransparentColor = System.Drawing.Color.White
        Me.IMGL_ShearTop.Images.SetKeyName(0, "Diaphr_Top_shear_reinf_white_background.bmp")
        Me.IMGL_ShearTop.Images.SetKeyName(1, "Pile_with_shear_reinf_white_back.bmp")
        '
        'CNTM_Swater
        '
        Me.CNTM_Swater.ImageScalingSize = New System.Drawing.Size(16, 16)
        Me.CNTM_Swater.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FlangeSizeToolStripMenuItem, Me.PileDiameterToolStripMenuItem, Me.WallSpacingcontinuousWallsToolStripMenuItem})
        Me.CNTM_Swater.Name = "CNTM_Swater"
        Me.CNTM_Swater.Size = New System.Drawing.Size(291, 70)
        '
        'FlangeSizeToolStripMenuItem
        '
        Me.FlangeSizeToolStripMenuItem.Name = "FlangeSizeToolStripMenuItem"
        Me.FlangeSizeToolStripMenuItem.Size = New System.Drawing.Size(290, 22)
        Me.FlangeSizeToolStripMenuItem.Text = "Swater = Flange size"
        '
        'PileDiameterToolStripMenuItem
        '
        Me.PileDiameterToolStripMenuItem.Name = "PileDiameterToolStripMenuItem"
        Me.PileDiameterToolStripMenuItem.Size = New System.Drawing.Size(290, 22)
        Me.PileDiameterToolStripMenuItem.Text = "Swater = Pile diameter d"
        '
        'WallSpacingcontinuousWallsToolStripMenuItem
        '
        Me.WallSpacingcontinuousWallsToolStripMenuItem.Name = "WallSpacingcontinuousWallsToolStripMenuItem"
        Me.WallSpacingcontinuousWallsToolStripMenuItem.Size = New System.Drawing.Size(290, 22)
        Me.WallSpacingcontinuousWallsToolStripMenuItem.Text = "Swater = Wall spacing (continuous walls)"
        '
        'BTNOk
        '
        Me.BTNOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Location = New System.Drawing.Point(814, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(76, 18)
        Me.BTNOk.TabIndex = 40
        Me.BTNOk.Text = "OK"
        Me.BTNOk.UseVisualStyleBackColor = False
        '
        'BTNCancel
        '
        Me.BTNCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
    End Sub
#End Region
End Class
End Namespace
