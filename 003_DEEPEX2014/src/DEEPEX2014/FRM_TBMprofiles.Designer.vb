Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_TBMprofiles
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
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GRB_LST = New System.Windows.Forms.GroupBox()
        Me.BTN_GenDefault = New Elegant.Ui.Button()
        Me.LST = New System.Windows.Forms.ListBox()
        Me.BTN_ADD = New Elegant.Ui.Button()
        Me.BTN_DELETE = New Elegant.Ui.Button()
        Me.BTN_Clone = New Elegant.Ui.Button()
        Me.GRB = New System.Windows.Forms.GroupBox()
        Me.LAB_L4 = New System.Windows.Forms.Label()
        Me.TXT_ShieldLength = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.TXT_TotalLength = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.LAB_M2 = New System.Windows.Forms.Label()
        Me.TXT_BreakthroughTorque = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.LAB_M1 = New System.Windows.Forms.Label()
        Me.TXT_NominalTorque = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.PAN_EBP = New System.Windows.Forms.Panel()
        Me.LAB_S2 = New System.Windows.Forms.Label()
        Me.TXT_EPB_Pressure = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.CHK_HasEPB = New System.Windows.Forms.CheckBox()
        Me.LAB_DX8 = New System.Windows.Forms.Label()
        Me.TXT_EccentricityMaxSegmentAndRamShoeContactArea = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.LAB_DX7 = New System.Windows.Forms.Label()
        Me.TXT_EccentricitySegmentToBearingArea = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.LAB_DX6 = New System.Windows.Forms.Label()
        Me.TXT_EccentricitySegmentToRamShoe = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.LAB_S1 = New System.Windows.Forms.Label()
        Me.TXT_AppliedPressureUnderPadArea = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.LAB_A1 = New System.Windows.Forms.Label()
        Me.TXT_PadArea = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.LAB_DX5 = New System.Windows.Forms.Label()
        Me.TXT_RamShoeThickness = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.LAB_DX4 = New System.Windows.Forms.Label()
        Me.TXT_RamShoeInnerWidth = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.LAB_DX3 = New System.Windows.Forms.Label()
        Me.TXT_RamShoeOutsideWidth = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.LAB_DX2 = New System.Windows.Forms.Label()
        Me.TXT_EffectiveRamShoeHeight = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.LAB_DX1 = New System.Windows.Forms.Label()
        Me.TXT_EffectiveRamShoeWidth = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.LAB_F2 = New System.Windows.Forms.Label()
        Me.TXT_MaxPadThrust = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.LAB_F1 = New System.Windows.Forms.Label()
        Me.TXT_ForcePerPadShoe = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TXT_NumberOfPads = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_manufacturer = New System.Windows.Forms.TextBox()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.TXT_Excavation_Diameter = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_TBM_Diameter = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.TXT_mFriction = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel3.SuspendLayout()
        Me.GRB_LST.SuspendLayout()
        Me.GRB.SuspendLayout()
        Me.PAN_EBP.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.BTNOk)
        Me.Panel3.Controls.Add(Me.Panel8)
        Me.Panel3.Controls.Add(Me.BTNCancel)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 468)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(737, 34)
        Me.Panel3.TabIndex = 85
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "f1abecd6-2cde-43d1-9608-41b1b0d571ef"
        Me.BTNOk.Location = New System.Drawing.Point(568, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 34)
        Me.BTNOk.TabIndex = 68
        Me.BTNOk.Text = "OK"
        '
        'Panel8
        '
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel8.Location = New System.Drawing.Point(643, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(19, 34)
        Me.Panel8.TabIndex = 71
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "157bb9bb-17d6-4eeb-ad68-66294efabe5d"
        Me.BTNCancel.Location = New System.Drawing.Point(662, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 34)
        Me.BTNCancel.TabIndex = 69
        Me.BTNCancel.Text = "Cancel"
        '
        'GRB_LST
        '
        Me.GRB_LST.Controls.Add(Me.BTN_GenDefault)
        Me.GRB_LST.Controls.Add(Me.LST)
        Me.GRB_LST.Controls.Add(Me.BTN_ADD)
        Me.GRB_LST.Controls.Add(Me.BTN_DELETE)
        Me.GRB_LST.Controls.Add(Me.BTN_Clone)
        Me.GRB_LST.Dock = System.Windows.Forms.DockStyle.Left
        Me.GRB_LST.Location = New System.Drawing.Point(0, 0)
        Me.GRB_LST.Name = "GRB_LST"
        Me.GRB_LST.Size = New System.Drawing.Size(141, 468)
        Me.GRB_LST.TabIndex = 86
        Me.GRB_LST.TabStop = False
        Me.GRB_LST.Text = "List"
        '
        'BTN_GenDefault
        '
        Me.BTN_GenDefault.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_GenDefault.Id = "e694b300-c6c6-4194-9917-302019667bc7"
        Me.BTN_GenDefault.Location = New System.Drawing.Point(3, 349)
        Me.BTN_GenDefault.Name = "BTN_GenDefault"
        Me.BTN_GenDefault.Size = New System.Drawing.Size(135, 29)
        Me.BTN_GenDefault.TabIndex = 47
        Me.BTN_GenDefault.Text = "Create default TBMs"
        '
        'LST
        '
        Me.LST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST.FormattingEnabled = True
        Me.LST.Location = New System.Drawing.Point(3, 16)
        Me.LST.Name = "LST"
        Me.LST.Size = New System.Drawing.Size(135, 362)
        Me.LST.TabIndex = 0
        '
        'BTN_ADD
        '
        Me.BTN_ADD.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_ADD.Id = "8d71002a-3ae3-4bdb-bbf3-38c443d27558"
        Me.BTN_ADD.Location = New System.Drawing.Point(3, 378)
        Me.BTN_ADD.Name = "BTN_ADD"
        Me.BTN_ADD.Size = New System.Drawing.Size(135, 29)
        Me.BTN_ADD.TabIndex = 45
        Me.BTN_ADD.Text = "Add"
        '
        'BTN_DELETE
        '
        Me.BTN_DELETE.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_DELETE.Enabled = False
        Me.BTN_DELETE.Id = "1e3195a6-3d79-4d3d-a3c2-b5cb2e75920e"
        Me.BTN_DELETE.Location = New System.Drawing.Point(3, 407)
        Me.BTN_DELETE.Name = "BTN_DELETE"
        Me.BTN_DELETE.Size = New System.Drawing.Size(135, 29)
        Me.BTN_DELETE.TabIndex = 44
        Me.BTN_DELETE.Text = "Delete"
        '
        'BTN_Clone
        '
        Me.BTN_Clone.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_Clone.Enabled = False
        Me.BTN_Clone.Id = "77f1c592-fe98-4224-a3c2-4a6d1718df68"
        Me.BTN_Clone.Location = New System.Drawing.Point(3, 436)
        Me.BTN_Clone.Name = "BTN_Clone"
        Me.BTN_Clone.Size = New System.Drawing.Size(135, 29)
        Me.BTN_Clone.TabIndex = 46
        Me.BTN_Clone.Text = "Clone"
        '
        'GRB
        '
        Me.GRB.Controls.Add(Me.TXT_mFriction)
        Me.GRB.Controls.Add(Me.Label4)
        Me.GRB.Controls.Add(Me.LAB_L4)
        Me.GRB.Controls.Add(Me.TXT_ShieldLength)
        Me.GRB.Controls.Add(Me.Label23)
        Me.GRB.Controls.Add(Me.LAB_L3)
        Me.GRB.Controls.Add(Me.TXT_TotalLength)
        Me.GRB.Controls.Add(Me.Label22)
        Me.GRB.Controls.Add(Me.LAB_M2)
        Me.GRB.Controls.Add(Me.TXT_BreakthroughTorque)
        Me.GRB.Controls.Add(Me.Label21)
        Me.GRB.Controls.Add(Me.LAB_M1)
        Me.GRB.Controls.Add(Me.TXT_NominalTorque)
        Me.GRB.Controls.Add(Me.Label20)
        Me.GRB.Controls.Add(Me.PAN_EBP)
        Me.GRB.Controls.Add(Me.CHK_HasEPB)
        Me.GRB.Controls.Add(Me.LAB_DX8)
        Me.GRB.Controls.Add(Me.TXT_EccentricityMaxSegmentAndRamShoeContactArea)
        Me.GRB.Controls.Add(Me.Label18)
        Me.GRB.Controls.Add(Me.LAB_DX7)
        Me.GRB.Controls.Add(Me.TXT_EccentricitySegmentToBearingArea)
        Me.GRB.Controls.Add(Me.Label17)
        Me.GRB.Controls.Add(Me.LAB_DX6)
        Me.GRB.Controls.Add(Me.TXT_EccentricitySegmentToRamShoe)
        Me.GRB.Controls.Add(Me.Label16)
        Me.GRB.Controls.Add(Me.LAB_S1)
        Me.GRB.Controls.Add(Me.TXT_AppliedPressureUnderPadArea)
        Me.GRB.Controls.Add(Me.Label15)
        Me.GRB.Controls.Add(Me.LAB_A1)
        Me.GRB.Controls.Add(Me.TXT_PadArea)
        Me.GRB.Controls.Add(Me.Label14)
        Me.GRB.Controls.Add(Me.LAB_DX5)
        Me.GRB.Controls.Add(Me.TXT_RamShoeThickness)
        Me.GRB.Controls.Add(Me.Label13)
        Me.GRB.Controls.Add(Me.LAB_DX4)
        Me.GRB.Controls.Add(Me.TXT_RamShoeInnerWidth)
        Me.GRB.Controls.Add(Me.Label12)
        Me.GRB.Controls.Add(Me.LAB_DX3)
        Me.GRB.Controls.Add(Me.TXT_RamShoeOutsideWidth)
        Me.GRB.Controls.Add(Me.Label11)
        Me.GRB.Controls.Add(Me.LAB_DX2)
        Me.GRB.Controls.Add(Me.TXT_EffectiveRamShoeHeight)
        Me.GRB.Controls.Add(Me.Label10)
        Me.GRB.Controls.Add(Me.LAB_DX1)
        Me.GRB.Controls.Add(Me.TXT_EffectiveRamShoeWidth)
        Me.GRB.Controls.Add(Me.Label9)
        Me.GRB.Controls.Add(Me.LAB_F2)
        Me.GRB.Controls.Add(Me.TXT_MaxPadThrust)
        Me.GRB.Controls.Add(Me.Label7)
        Me.GRB.Controls.Add(Me.LAB_F1)
        Me.GRB.Controls.Add(Me.TXT_ForcePerPadShoe)
        Me.GRB.Controls.Add(Me.Label6)
        Me.GRB.Controls.Add(Me.TXT_NumberOfPads)
        Me.GRB.Controls.Add(Me.Label5)
        Me.GRB.Controls.Add(Me.Label2)
        Me.GRB.Controls.Add(Me.TXT_manufacturer)
        Me.GRB.Controls.Add(Me.LAB_L2)
        Me.GRB.Controls.Add(Me.TXT_Excavation_Diameter)
        Me.GRB.Controls.Add(Me.Label3)
        Me.GRB.Controls.Add(Me.LAB_L1)
        Me.GRB.Controls.Add(Me.TXT_TBM_Diameter)
        Me.GRB.Controls.Add(Me.Label1)
        Me.GRB.Controls.Add(Me.Label8)
        Me.GRB.Controls.Add(Me.TXT_Name)
        Me.GRB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB.Enabled = False
        Me.GRB.Location = New System.Drawing.Point(141, 0)
        Me.GRB.Name = "GRB"
        Me.GRB.Size = New System.Drawing.Size(596, 468)
        Me.GRB.TabIndex = 87
        Me.GRB.TabStop = False
        Me.GRB.Text = "TBM Data"
        '
        'LAB_L4
        '
        Me.LAB_L4.Location = New System.Drawing.Point(501, 409)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(49, 16)
        Me.LAB_L4.TabIndex = 180
        Me.LAB_L4.Text = "ft"
        Me.LAB_L4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_ShieldLength
        '
        Me.TXT_ShieldLength.Location = New System.Drawing.Point(409, 407)
        Me.TXT_ShieldLength.Name = "TXT_ShieldLength"
        Me.TXT_ShieldLength.Size = New System.Drawing.Size(88, 20)
        Me.TXT_ShieldLength.TabIndex = 179
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(269, 409)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(134, 16)
        Me.Label23.TabIndex = 178
        Me.Label23.Text = "Shield length"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L3
        '
        Me.LAB_L3.Location = New System.Drawing.Point(501, 383)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(49, 16)
        Me.LAB_L3.TabIndex = 177
        Me.LAB_L3.Text = "ft"
        Me.LAB_L3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_TotalLength
        '
        Me.TXT_TotalLength.Location = New System.Drawing.Point(409, 381)
        Me.TXT_TotalLength.Name = "TXT_TotalLength"
        Me.TXT_TotalLength.Size = New System.Drawing.Size(88, 20)
        Me.TXT_TotalLength.TabIndex = 176
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(269, 383)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(134, 16)
        Me.Label22.TabIndex = 175
        Me.Label22.Text = "Total length"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_M2
        '
        Me.LAB_M2.Location = New System.Drawing.Point(501, 357)
        Me.LAB_M2.Name = "LAB_M2"
        Me.LAB_M2.Size = New System.Drawing.Size(49, 16)
        Me.LAB_M2.TabIndex = 174
        Me.LAB_M2.Text = "ft"
        Me.LAB_M2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_BreakthroughTorque
        '
        Me.TXT_BreakthroughTorque.Location = New System.Drawing.Point(409, 355)
        Me.TXT_BreakthroughTorque.Name = "TXT_BreakthroughTorque"
        Me.TXT_BreakthroughTorque.Size = New System.Drawing.Size(88, 20)
        Me.TXT_BreakthroughTorque.TabIndex = 173
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(269, 357)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(134, 16)
        Me.Label21.TabIndex = 172
        Me.Label21.Text = "Breakthrough torque"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_M1
        '
        Me.LAB_M1.Location = New System.Drawing.Point(501, 333)
        Me.LAB_M1.Name = "LAB_M1"
        Me.LAB_M1.Size = New System.Drawing.Size(49, 16)
        Me.LAB_M1.TabIndex = 171
        Me.LAB_M1.Text = "ft"
        Me.LAB_M1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_NominalTorque
        '
        Me.TXT_NominalTorque.Location = New System.Drawing.Point(409, 331)
        Me.TXT_NominalTorque.Name = "TXT_NominalTorque"
        Me.TXT_NominalTorque.Size = New System.Drawing.Size(88, 20)
        Me.TXT_NominalTorque.TabIndex = 170
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(269, 333)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(134, 16)
        Me.Label20.TabIndex = 169
        Me.Label20.Text = "Nominal torque"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_EBP
        '
        Me.PAN_EBP.Controls.Add(Me.LAB_S2)
        Me.PAN_EBP.Controls.Add(Me.TXT_EPB_Pressure)
        Me.PAN_EBP.Controls.Add(Me.Label19)
        Me.PAN_EBP.Location = New System.Drawing.Point(238, 300)
        Me.PAN_EBP.Name = "PAN_EBP"
        Me.PAN_EBP.Size = New System.Drawing.Size(312, 26)
        Me.PAN_EBP.TabIndex = 168
        Me.PAN_EBP.Visible = False
        '
        'LAB_S2
        '
        Me.LAB_S2.Location = New System.Drawing.Point(263, 5)
        Me.LAB_S2.Name = "LAB_S2"
        Me.LAB_S2.Size = New System.Drawing.Size(49, 16)
        Me.LAB_S2.TabIndex = 167
        Me.LAB_S2.Text = "ft"
        Me.LAB_S2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_EPB_Pressure
        '
        Me.TXT_EPB_Pressure.Location = New System.Drawing.Point(171, 3)
        Me.TXT_EPB_Pressure.Name = "TXT_EPB_Pressure"
        Me.TXT_EPB_Pressure.Size = New System.Drawing.Size(88, 20)
        Me.TXT_EPB_Pressure.TabIndex = 166
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(31, 5)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(134, 16)
        Me.Label19.TabIndex = 165
        Me.Label19.Text = "EPB Pressure"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_HasEPB
        '
        Me.CHK_HasEPB.AutoSize = True
        Me.CHK_HasEPB.Location = New System.Drawing.Point(6, 306)
        Me.CHK_HasEPB.Name = "CHK_HasEPB"
        Me.CHK_HasEPB.Size = New System.Drawing.Size(156, 17)
        Me.CHK_HasEPB.TabIndex = 164
        Me.CHK_HasEPB.Text = "Use earth pressure balance"
        Me.CHK_HasEPB.UseVisualStyleBackColor = True
        '
        'LAB_DX8
        '
        Me.LAB_DX8.Location = New System.Drawing.Point(501, 276)
        Me.LAB_DX8.Name = "LAB_DX8"
        Me.LAB_DX8.Size = New System.Drawing.Size(49, 16)
        Me.LAB_DX8.TabIndex = 163
        Me.LAB_DX8.Text = "ft"
        Me.LAB_DX8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_EccentricityMaxSegmentAndRamShoeContactArea
        '
        Me.TXT_EccentricityMaxSegmentAndRamShoeContactArea.Location = New System.Drawing.Point(409, 274)
        Me.TXT_EccentricityMaxSegmentAndRamShoeContactArea.Name = "TXT_EccentricityMaxSegmentAndRamShoeContactArea"
        Me.TXT_EccentricityMaxSegmentAndRamShoeContactArea.Size = New System.Drawing.Size(88, 20)
        Me.TXT_EccentricityMaxSegmentAndRamShoeContactArea.TabIndex = 162
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(181, 276)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(222, 16)
        Me.Label18.TabIndex = 161
        Me.Label18.Text = "Max. eccentricity for ram shoe contact area"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_DX7
        '
        Me.LAB_DX7.Location = New System.Drawing.Point(501, 250)
        Me.LAB_DX7.Name = "LAB_DX7"
        Me.LAB_DX7.Size = New System.Drawing.Size(49, 16)
        Me.LAB_DX7.TabIndex = 160
        Me.LAB_DX7.Text = "ft"
        Me.LAB_DX7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_EccentricitySegmentToBearingArea
        '
        Me.TXT_EccentricitySegmentToBearingArea.Location = New System.Drawing.Point(409, 248)
        Me.TXT_EccentricitySegmentToBearingArea.Name = "TXT_EccentricitySegmentToBearingArea"
        Me.TXT_EccentricitySegmentToBearingArea.Size = New System.Drawing.Size(88, 20)
        Me.TXT_EccentricitySegmentToBearingArea.TabIndex = 159
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(181, 250)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(222, 16)
        Me.Label17.TabIndex = 158
        Me.Label17.Text = "Eccentricity of segment to bearing area"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_DX6
        '
        Me.LAB_DX6.Location = New System.Drawing.Point(501, 224)
        Me.LAB_DX6.Name = "LAB_DX6"
        Me.LAB_DX6.Size = New System.Drawing.Size(49, 16)
        Me.LAB_DX6.TabIndex = 157
        Me.LAB_DX6.Text = "ft"
        Me.LAB_DX6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_EccentricitySegmentToRamShoe
        '
        Me.TXT_EccentricitySegmentToRamShoe.Location = New System.Drawing.Point(409, 222)
        Me.TXT_EccentricitySegmentToRamShoe.Name = "TXT_EccentricitySegmentToRamShoe"
        Me.TXT_EccentricitySegmentToRamShoe.Size = New System.Drawing.Size(88, 20)
        Me.TXT_EccentricitySegmentToRamShoe.TabIndex = 156
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(216, 224)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(187, 16)
        Me.Label16.TabIndex = 155
        Me.Label16.Text = "Eccentricity of segment to ram shoe"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_S1
        '
        Me.LAB_S1.Location = New System.Drawing.Point(235, 196)
        Me.LAB_S1.Name = "LAB_S1"
        Me.LAB_S1.Size = New System.Drawing.Size(49, 16)
        Me.LAB_S1.TabIndex = 154
        Me.LAB_S1.Text = "ft"
        Me.LAB_S1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_AppliedPressureUnderPadArea
        '
        Me.TXT_AppliedPressureUnderPadArea.Location = New System.Drawing.Point(143, 194)
        Me.TXT_AppliedPressureUnderPadArea.Name = "TXT_AppliedPressureUnderPadArea"
        Me.TXT_AppliedPressureUnderPadArea.Size = New System.Drawing.Size(88, 20)
        Me.TXT_AppliedPressureUnderPadArea.TabIndex = 153
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(-7, 196)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(144, 16)
        Me.Label15.TabIndex = 152
        Me.Label15.Text = "Applied pressure under pad"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_A1
        '
        Me.LAB_A1.Location = New System.Drawing.Point(235, 170)
        Me.LAB_A1.Name = "LAB_A1"
        Me.LAB_A1.Size = New System.Drawing.Size(28, 16)
        Me.LAB_A1.TabIndex = 151
        Me.LAB_A1.Text = "ft"
        Me.LAB_A1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_PadArea
        '
        Me.TXT_PadArea.Location = New System.Drawing.Point(143, 168)
        Me.TXT_PadArea.Name = "TXT_PadArea"
        Me.TXT_PadArea.Size = New System.Drawing.Size(88, 20)
        Me.TXT_PadArea.TabIndex = 150
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(27, 170)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(110, 16)
        Me.Label14.TabIndex = 149
        Me.Label14.Text = "Pad area"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_DX5
        '
        Me.LAB_DX5.Location = New System.Drawing.Point(501, 198)
        Me.LAB_DX5.Name = "LAB_DX5"
        Me.LAB_DX5.Size = New System.Drawing.Size(49, 16)
        Me.LAB_DX5.TabIndex = 148
        Me.LAB_DX5.Text = "ft"
        Me.LAB_DX5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_RamShoeThickness
        '
        Me.TXT_RamShoeThickness.Location = New System.Drawing.Point(409, 196)
        Me.TXT_RamShoeThickness.Name = "TXT_RamShoeThickness"
        Me.TXT_RamShoeThickness.Size = New System.Drawing.Size(88, 20)
        Me.TXT_RamShoeThickness.TabIndex = 147
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(269, 198)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(134, 16)
        Me.Label13.TabIndex = 146
        Me.Label13.Text = "Ram shoe thickness"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_DX4
        '
        Me.LAB_DX4.Location = New System.Drawing.Point(501, 172)
        Me.LAB_DX4.Name = "LAB_DX4"
        Me.LAB_DX4.Size = New System.Drawing.Size(49, 16)
        Me.LAB_DX4.TabIndex = 145
        Me.LAB_DX4.Text = "ft"
        Me.LAB_DX4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_RamShoeInnerWidth
        '
        Me.TXT_RamShoeInnerWidth.Location = New System.Drawing.Point(409, 170)
        Me.TXT_RamShoeInnerWidth.Name = "TXT_RamShoeInnerWidth"
        Me.TXT_RamShoeInnerWidth.Size = New System.Drawing.Size(88, 20)
        Me.TXT_RamShoeInnerWidth.TabIndex = 144
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(269, 172)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(134, 16)
        Me.Label12.TabIndex = 143
        Me.Label12.Text = "Ram shoe inner width"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_DX3
        '
        Me.LAB_DX3.Location = New System.Drawing.Point(501, 146)
        Me.LAB_DX3.Name = "LAB_DX3"
        Me.LAB_DX3.Size = New System.Drawing.Size(49, 16)
        Me.LAB_DX3.TabIndex = 142
        Me.LAB_DX3.Text = "ft"
        Me.LAB_DX3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_RamShoeOutsideWidth
        '
        Me.TXT_RamShoeOutsideWidth.Location = New System.Drawing.Point(409, 144)
        Me.TXT_RamShoeOutsideWidth.Name = "TXT_RamShoeOutsideWidth"
        Me.TXT_RamShoeOutsideWidth.Size = New System.Drawing.Size(88, 20)
        Me.TXT_RamShoeOutsideWidth.TabIndex = 141
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(269, 146)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(134, 16)
        Me.Label11.TabIndex = 140
        Me.Label11.Text = "Ram shoe outside width"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_DX2
        '
        Me.LAB_DX2.Location = New System.Drawing.Point(501, 120)
        Me.LAB_DX2.Name = "LAB_DX2"
        Me.LAB_DX2.Size = New System.Drawing.Size(49, 16)
        Me.LAB_DX2.TabIndex = 139
        Me.LAB_DX2.Text = "ft"
        Me.LAB_DX2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_EffectiveRamShoeHeight
        '
        Me.TXT_EffectiveRamShoeHeight.Location = New System.Drawing.Point(409, 118)
        Me.TXT_EffectiveRamShoeHeight.Name = "TXT_EffectiveRamShoeHeight"
        Me.TXT_EffectiveRamShoeHeight.Size = New System.Drawing.Size(88, 20)
        Me.TXT_EffectiveRamShoeHeight.TabIndex = 138
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(269, 120)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(134, 16)
        Me.Label10.TabIndex = 137
        Me.Label10.Text = "Effective ram shoe height"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_DX1
        '
        Me.LAB_DX1.Location = New System.Drawing.Point(501, 94)
        Me.LAB_DX1.Name = "LAB_DX1"
        Me.LAB_DX1.Size = New System.Drawing.Size(49, 16)
        Me.LAB_DX1.TabIndex = 136
        Me.LAB_DX1.Text = "ft"
        Me.LAB_DX1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_EffectiveRamShoeWidth
        '
        Me.TXT_EffectiveRamShoeWidth.Location = New System.Drawing.Point(409, 92)
        Me.TXT_EffectiveRamShoeWidth.Name = "TXT_EffectiveRamShoeWidth"
        Me.TXT_EffectiveRamShoeWidth.Size = New System.Drawing.Size(88, 20)
        Me.TXT_EffectiveRamShoeWidth.TabIndex = 135
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(269, 94)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(134, 16)
        Me.Label9.TabIndex = 134
        Me.Label9.Text = "Effective ram shoe width"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F2
        '
        Me.LAB_F2.Location = New System.Drawing.Point(235, 144)
        Me.LAB_F2.Name = "LAB_F2"
        Me.LAB_F2.Size = New System.Drawing.Size(28, 16)
        Me.LAB_F2.TabIndex = 133
        Me.LAB_F2.Text = "ft"
        Me.LAB_F2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_MaxPadThrust
        '
        Me.TXT_MaxPadThrust.Location = New System.Drawing.Point(143, 142)
        Me.TXT_MaxPadThrust.Name = "TXT_MaxPadThrust"
        Me.TXT_MaxPadThrust.Size = New System.Drawing.Size(88, 20)
        Me.TXT_MaxPadThrust.TabIndex = 132
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(27, 144)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(110, 16)
        Me.Label7.TabIndex = 131
        Me.Label7.Text = "Max pad thrust"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F1
        '
        Me.LAB_F1.Location = New System.Drawing.Point(235, 118)
        Me.LAB_F1.Name = "LAB_F1"
        Me.LAB_F1.Size = New System.Drawing.Size(49, 16)
        Me.LAB_F1.TabIndex = 130
        Me.LAB_F1.Text = "ft"
        Me.LAB_F1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_ForcePerPadShoe
        '
        Me.TXT_ForcePerPadShoe.Location = New System.Drawing.Point(143, 116)
        Me.TXT_ForcePerPadShoe.Name = "TXT_ForcePerPadShoe"
        Me.TXT_ForcePerPadShoe.Size = New System.Drawing.Size(88, 20)
        Me.TXT_ForcePerPadShoe.TabIndex = 129
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(27, 118)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(110, 16)
        Me.Label6.TabIndex = 128
        Me.Label6.Text = "Force per pad shoe"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_NumberOfPads
        '
        Me.TXT_NumberOfPads.Location = New System.Drawing.Point(143, 90)
        Me.TXT_NumberOfPads.Name = "TXT_NumberOfPads"
        Me.TXT_NumberOfPads.Size = New System.Drawing.Size(88, 20)
        Me.TXT_NumberOfPads.TabIndex = 127
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(27, 92)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(110, 16)
        Me.Label5.TabIndex = 126
        Me.Label5.Text = "Number of pads"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(58, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(79, 16)
        Me.Label2.TabIndex = 125
        Me.Label2.Text = "Manufacturer"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_manufacturer
        '
        Me.TXT_manufacturer.Location = New System.Drawing.Point(143, 40)
        Me.TXT_manufacturer.Name = "TXT_manufacturer"
        Me.TXT_manufacturer.Size = New System.Drawing.Size(354, 20)
        Me.TXT_manufacturer.TabIndex = 124
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(501, 68)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(49, 16)
        Me.LAB_L2.TabIndex = 123
        Me.LAB_L2.Text = "ft"
        Me.LAB_L2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Excavation_Diameter
        '
        Me.TXT_Excavation_Diameter.Location = New System.Drawing.Point(409, 66)
        Me.TXT_Excavation_Diameter.Name = "TXT_Excavation_Diameter"
        Me.TXT_Excavation_Diameter.Size = New System.Drawing.Size(88, 20)
        Me.TXT_Excavation_Diameter.TabIndex = 122
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(293, 68)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(110, 16)
        Me.Label3.TabIndex = 121
        Me.Label3.Text = "Excavation Diameter"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(235, 66)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(49, 16)
        Me.LAB_L1.TabIndex = 120
        Me.LAB_L1.Text = "ft"
        Me.LAB_L1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_TBM_Diameter
        '
        Me.TXT_TBM_Diameter.Location = New System.Drawing.Point(143, 64)
        Me.TXT_TBM_Diameter.Name = "TXT_TBM_Diameter"
        Me.TXT_TBM_Diameter.Size = New System.Drawing.Size(88, 20)
        Me.TXT_TBM_Diameter.TabIndex = 119
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(27, 66)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 16)
        Me.Label1.TabIndex = 118
        Me.Label1.Text = "TBM Diameter"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(58, 20)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(79, 16)
        Me.Label8.TabIndex = 79
        Me.Label8.Text = "Name"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(143, 19)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(354, 20)
        Me.TXT_Name.TabIndex = 78
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'TXT_mFriction
        '
        Me.TXT_mFriction.Location = New System.Drawing.Point(409, 436)
        Me.TXT_mFriction.Name = "TXT_mFriction"
        Me.TXT_mFriction.Size = New System.Drawing.Size(88, 20)
        Me.TXT_mFriction.TabIndex = 182
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(98, 438)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(305, 16)
        Me.Label4.TabIndex = 181
        Me.Label4.Text = "Friction coefficient between ram's shoe and segment"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FRM_TBMprofiles
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(737, 502)
        Me.Controls.Add(Me.GRB)
        Me.Controls.Add(Me.GRB_LST)
        Me.Controls.Add(Me.Panel3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_TBMprofiles"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "TBM Machine Profiles"
        Me.Panel3.ResumeLayout(False)
        Me.GRB_LST.ResumeLayout(False)
        Me.GRB.ResumeLayout(False)
        Me.GRB.PerformLayout()
        Me.PAN_EBP.ResumeLayout(False)
        Me.PAN_EBP.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Private WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Private WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents GRB_LST As System.Windows.Forms.GroupBox
    Friend WithEvents LST As System.Windows.Forms.ListBox
    Friend WithEvents BTN_ADD As Elegant.Ui.Button
    Friend WithEvents BTN_DELETE As Elegant.Ui.Button
    Friend WithEvents BTN_Clone As Elegant.Ui.Button
    Friend WithEvents GRB As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents TXT_Excavation_Diameter As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents TXT_TBM_Diameter As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXT_manufacturer As System.Windows.Forms.TextBox
    Friend WithEvents LAB_F2 As System.Windows.Forms.Label
    Friend WithEvents TXT_MaxPadThrust As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents LAB_F1 As System.Windows.Forms.Label
    Friend WithEvents TXT_ForcePerPadShoe As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TXT_NumberOfPads As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LAB_DX2 As System.Windows.Forms.Label
    Friend WithEvents TXT_EffectiveRamShoeHeight As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents LAB_DX1 As System.Windows.Forms.Label
    Friend WithEvents TXT_EffectiveRamShoeWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents LAB_A1 As System.Windows.Forms.Label
    Friend WithEvents TXT_PadArea As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents LAB_DX5 As System.Windows.Forms.Label
    Friend WithEvents TXT_RamShoeThickness As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents LAB_DX4 As System.Windows.Forms.Label
    Friend WithEvents TXT_RamShoeInnerWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents LAB_DX3 As System.Windows.Forms.Label
    Friend WithEvents TXT_RamShoeOutsideWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents LAB_S1 As System.Windows.Forms.Label
    Friend WithEvents TXT_AppliedPressureUnderPadArea As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents LAB_DX6 As System.Windows.Forms.Label
    Friend WithEvents TXT_EccentricitySegmentToRamShoe As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents LAB_DX8 As System.Windows.Forms.Label
    Friend WithEvents TXT_EccentricityMaxSegmentAndRamShoeContactArea As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents LAB_DX7 As System.Windows.Forms.Label
    Friend WithEvents TXT_EccentricitySegmentToBearingArea As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents LAB_S2 As System.Windows.Forms.Label
    Friend WithEvents TXT_EPB_Pressure As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents CHK_HasEPB As System.Windows.Forms.CheckBox
    Friend WithEvents PAN_EBP As System.Windows.Forms.Panel
    Friend WithEvents LAB_M2 As System.Windows.Forms.Label
    Friend WithEvents TXT_BreakthroughTorque As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents LAB_M1 As System.Windows.Forms.Label
    Friend WithEvents TXT_NominalTorque As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents LAB_L4 As System.Windows.Forms.Label
    Friend WithEvents TXT_ShieldLength As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents LAB_L3 As System.Windows.Forms.Label
    Friend WithEvents TXT_TotalLength As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents BTN_GenDefault As Elegant.Ui.Button
    Friend WithEvents TXT_mFriction As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
End Namespace
