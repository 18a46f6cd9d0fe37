Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_KaKp_MainOptions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_KaKp_MainOptions))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GRB_Thrust0 = New System.Windows.Forms.GroupBox
        Me.CHK_EnableEQkP = New Elegant.Ui.CheckBox
        Me.CHK_EnableParatieSlopeAngles = New Elegant.Ui.CheckBox
        Me.CHK_EnableParatieWallFriction = New Elegant.Ui.CheckBox
        Me.GRB_Thrust1 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.RB_Thrust_Manual0 = New Elegant.Ui.RadioButton
        Me.RB_Thrust_Manual1 = New Elegant.Ui.RadioButton
        Me.RB_Thrust_Manual = New Elegant.Ui.RadioButton
        Me.RB_Thrust_Auto = New Elegant.Ui.RadioButton
        Me.GRB_KaKp = New System.Windows.Forms.GroupBox
        Me.Panel_KaKp = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.CBX_Kp = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.CBX_Ka = New System.Windows.Forms.ComboBox
        Me.CHK_GlobalKaKp = New Elegant.Ui.CheckBox
        Me.GRB_Ko = New System.Windows.Forms.GroupBox
        Me.CHK_AutoKo = New Elegant.Ui.CheckBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.BTNOk = New Elegant.Ui.Button
        Me.Panel6 = New Elegant.Ui.Panel
        Me.BTNCancel = New Elegant.Ui.Button
        Me.formFrameSkinner = New Elegant.Ui.FormFrameSkinner
        Me.GRB_AutoText = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.GRB_Thrust0.SuspendLayout()
        Me.GRB_Thrust1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GRB_KaKp.SuspendLayout()
        Me.Panel_KaKp.SuspendLayout()
        Me.GRB_Ko.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GRB_AutoText.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GRB_AutoText)
        Me.GroupBox1.Controls.Add(Me.GRB_Thrust0)
        Me.GroupBox1.Controls.Add(Me.GRB_Thrust1)
        Me.GroupBox1.Controls.Add(Me.Panel4)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(561, 345)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "A: Ka and Kp thrust coefficients"
        '
        'GRB_Thrust0
        '
        Me.GRB_Thrust0.Controls.Add(Me.CHK_EnableEQkP)
        Me.GRB_Thrust0.Controls.Add(Me.CHK_EnableParatieSlopeAngles)
        Me.GRB_Thrust0.Controls.Add(Me.CHK_EnableParatieWallFriction)
        Me.GRB_Thrust0.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Thrust0.Location = New System.Drawing.Point(3, 167)
        Me.GRB_Thrust0.Name = "GRB_Thrust0"
        Me.GRB_Thrust0.Size = New System.Drawing.Size(555, 89)
        Me.GRB_Thrust0.TabIndex = 4
        Me.GRB_Thrust0.TabStop = False
        Me.GRB_Thrust0.Text = "Option B: Parameters"
        '
        'CHK_EnableEQkP
        '
        Me.CHK_EnableEQkP.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_EnableEQkP.Id = "c73423dd-f983-4eb7-bda2-b430f91812b4"
        Me.CHK_EnableEQkP.Location = New System.Drawing.Point(3, 66)
        Me.CHK_EnableEQkP.Name = "CHK_EnableEQkP"
        Me.CHK_EnableEQkP.Size = New System.Drawing.Size(549, 22)
        Me.CHK_EnableEQkP.TabIndex = 8
        Me.CHK_EnableEQkP.Text = "Enable automatic readjustment of Kp for earthquake effects."
        Me.CHK_EnableEQkP.WordWrap = True
        '
        'CHK_EnableParatieSlopeAngles
        '
        Me.CHK_EnableParatieSlopeAngles.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_EnableParatieSlopeAngles.Id = "9aad6564-929b-4d37-98b4-0c5e74a2359a"
        Me.CHK_EnableParatieSlopeAngles.Location = New System.Drawing.Point(3, 39)
        Me.CHK_EnableParatieSlopeAngles.Name = "CHK_EnableParatieSlopeAngles"
        Me.CHK_EnableParatieSlopeAngles.Size = New System.Drawing.Size(549, 27)
        Me.CHK_EnableParatieSlopeAngles.TabIndex = 7
        Me.CHK_EnableParatieSlopeAngles.Text = "Enable automatic readjustment of Ka and Kp for surface slope angle modifications." & _
            ""
        Me.CHK_EnableParatieSlopeAngles.WordWrap = True
        '
        'CHK_EnableParatieWallFriction
        '
        Me.CHK_EnableParatieWallFriction.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_EnableParatieWallFriction.Id = "19557901-84eb-4a81-b7bd-3b21f4d73491"
        Me.CHK_EnableParatieWallFriction.Location = New System.Drawing.Point(3, 16)
        Me.CHK_EnableParatieWallFriction.Name = "CHK_EnableParatieWallFriction"
        Me.CHK_EnableParatieWallFriction.Size = New System.Drawing.Size(549, 23)
        Me.CHK_EnableParatieWallFriction.TabIndex = 6
        Me.CHK_EnableParatieWallFriction.Text = "Enable automatic readjustment of Ka and Kp for friction angle and design approach" & _
            " changes"
        Me.CHK_EnableParatieWallFriction.WordWrap = True
        '
        'GRB_Thrust1
        '
        Me.GRB_Thrust1.Controls.Add(Me.Label3)
        Me.GRB_Thrust1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Thrust1.Location = New System.Drawing.Point(3, 96)
        Me.GRB_Thrust1.Name = "GRB_Thrust1"
        Me.GRB_Thrust1.Size = New System.Drawing.Size(555, 71)
        Me.GRB_Thrust1.TabIndex = 3
        Me.GRB_Thrust1.TabStop = False
        Me.GRB_Thrust1.Text = "Option A: Parameters"
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Location = New System.Drawing.Point(3, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(549, 52)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = resources.GetString("Label3.Text")
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Panel1)
        Me.Panel4.Controls.Add(Me.RB_Thrust_Manual)
        Me.Panel4.Controls.Add(Me.RB_Thrust_Auto)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(3, 16)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(555, 80)
        Me.Panel4.TabIndex = 5
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.RB_Thrust_Manual0)
        Me.Panel1.Controls.Add(Me.RB_Thrust_Manual1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 41)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(555, 32)
        Me.Panel1.TabIndex = 2
        '
        'RB_Thrust_Manual0
        '
        Me.RB_Thrust_Manual0.Id = "bceade36-543c-40d4-afee-4c43f913de56"
        Me.RB_Thrust_Manual0.Location = New System.Drawing.Point(253, 4)
        Me.RB_Thrust_Manual0.Name = "RB_Thrust_Manual0"
        Me.RB_Thrust_Manual0.RadioGroupName = "ThrustUser"
        Me.RB_Thrust_Manual0.Size = New System.Drawing.Size(273, 27)
        Me.RB_Thrust_Manual0.TabIndex = 1
        Me.RB_Thrust_Manual0.Text = "Option B: Approximate update of initial parameters"
        '
        'RB_Thrust_Manual1
        '
        Me.RB_Thrust_Manual1.Id = "2a89cfeb-fc3d-46f6-9a10-9fab383690c8"
        Me.RB_Thrust_Manual1.Location = New System.Drawing.Point(7, 8)
        Me.RB_Thrust_Manual1.Name = "RB_Thrust_Manual1"
        Me.RB_Thrust_Manual1.RadioGroupName = "ThrustUser"
        Me.RB_Thrust_Manual1.Size = New System.Drawing.Size(198, 23)
        Me.RB_Thrust_Manual1.TabIndex = 0
        Me.RB_Thrust_Manual1.Text = "Option A: Total user input"
        '
        'RB_Thrust_Manual
        '
        Me.RB_Thrust_Manual.Dock = System.Windows.Forms.DockStyle.Top
        Me.RB_Thrust_Manual.Id = "7250b484-6637-4558-a58c-2df4264e26b3"
        Me.RB_Thrust_Manual.Location = New System.Drawing.Point(0, 22)
        Me.RB_Thrust_Manual.Name = "RB_Thrust_Manual"
        Me.RB_Thrust_Manual.RadioGroupName = "ThrustMain"
        Me.RB_Thrust_Manual.Size = New System.Drawing.Size(555, 19)
        Me.RB_Thrust_Manual.TabIndex = 1
        Me.RB_Thrust_Manual.Text = "User input procedure"
        '
        'RB_Thrust_Auto
        '
        Me.RB_Thrust_Auto.Dock = System.Windows.Forms.DockStyle.Top
        Me.RB_Thrust_Auto.Id = "b4c8d7fe-9d69-45fa-8c52-b8e5ad963eb6"
        Me.RB_Thrust_Auto.Location = New System.Drawing.Point(0, 0)
        Me.RB_Thrust_Auto.Name = "RB_Thrust_Auto"
        Me.RB_Thrust_Auto.RadioGroupName = "ThrustMain"
        Me.RB_Thrust_Auto.Size = New System.Drawing.Size(555, 22)
        Me.RB_Thrust_Auto.TabIndex = 0
        Me.RB_Thrust_Auto.Text = "Full automatic procedure (Ka and Kp are controlled automatically)"
        '
        'GRB_KaKp
        '
        Me.GRB_KaKp.Controls.Add(Me.Panel_KaKp)
        Me.GRB_KaKp.Controls.Add(Me.CHK_GlobalKaKp)
        Me.GRB_KaKp.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_KaKp.Location = New System.Drawing.Point(0, 388)
        Me.GRB_KaKp.Name = "GRB_KaKp"
        Me.GRB_KaKp.Size = New System.Drawing.Size(561, 92)
        Me.GRB_KaKp.TabIndex = 5
        Me.GRB_KaKp.TabStop = False
        Me.GRB_KaKp.Text = "Ka - Kp formulas"
        Me.GRB_KaKp.Visible = False
        '
        'Panel_KaKp
        '
        Me.Panel_KaKp.Controls.Add(Me.Label2)
        Me.Panel_KaKp.Controls.Add(Me.CBX_Kp)
        Me.Panel_KaKp.Controls.Add(Me.Label1)
        Me.Panel_KaKp.Controls.Add(Me.CBX_Ka)
        Me.Panel_KaKp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_KaKp.Location = New System.Drawing.Point(3, 40)
        Me.Panel_KaKp.Name = "Panel_KaKp"
        Me.Panel_KaKp.Size = New System.Drawing.Size(555, 49)
        Me.Panel_KaKp.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(254, 5)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(132, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Kp (passive) thrust method"
        '
        'CBX_Kp
        '
        Me.CBX_Kp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Kp.FormattingEnabled = True
        Me.CBX_Kp.Items.AddRange(New Object() {"Kp: Rankine or Coulomb with wall d=0", "Kp: Lancellotta Kp (log spiral, seismc, wall d)", "Kp: Caquot-Kerisel (log spiral, wall d)", "Kp: Coulomb with wall d>0"})
        Me.CBX_Kp.Location = New System.Drawing.Point(250, 23)
        Me.CBX_Kp.Name = "CBX_Kp"
        Me.CBX_Kp.Size = New System.Drawing.Size(289, 21)
        Me.CBX_Kp.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(125, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Ka (active) thrust method"
        '
        'CBX_Ka
        '
        Me.CBX_Ka.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Ka.FormattingEnabled = True
        Me.CBX_Ka.Items.AddRange(New Object() {"Ka: Rankine or Coulomb with wall d=0", "Ka: Coulomb with wall d>0"})
        Me.CBX_Ka.Location = New System.Drawing.Point(3, 23)
        Me.CBX_Ka.Name = "CBX_Ka"
        Me.CBX_Ka.Size = New System.Drawing.Size(225, 21)
        Me.CBX_Ka.TabIndex = 0
        '
        'CHK_GlobalKaKp
        '
        Me.CHK_GlobalKaKp.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_GlobalKaKp.Id = "46f9b0d2-ee0e-487a-8879-ab10cc0e68c0"
        Me.CHK_GlobalKaKp.Location = New System.Drawing.Point(3, 16)
        Me.CHK_GlobalKaKp.Name = "CHK_GlobalKaKp"
        Me.CHK_GlobalKaKp.Size = New System.Drawing.Size(555, 24)
        Me.CHK_GlobalKaKp.TabIndex = 7
        Me.CHK_GlobalKaKp.Text = "Advanced: Allow  modification of Ka and Kp on each stage and each design section"
        Me.CHK_GlobalKaKp.WordWrap = True
        '
        'GRB_Ko
        '
        Me.GRB_Ko.Controls.Add(Me.CHK_AutoKo)
        Me.GRB_Ko.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Ko.Location = New System.Drawing.Point(0, 345)
        Me.GRB_Ko.Name = "GRB_Ko"
        Me.GRB_Ko.Size = New System.Drawing.Size(561, 43)
        Me.GRB_Ko.TabIndex = 1
        Me.GRB_Ko.TabStop = False
        Me.GRB_Ko.Text = "B: Initial at-rest Ko values"
        '
        'CHK_AutoKo
        '
        Me.CHK_AutoKo.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_AutoKo.Id = "2b054cf0-f9a8-46ad-b9cf-954ed7ebc6ef"
        Me.CHK_AutoKo.Location = New System.Drawing.Point(3, 16)
        Me.CHK_AutoKo.Name = "CHK_AutoKo"
        Me.CHK_AutoKo.Size = New System.Drawing.Size(555, 25)
        Me.CHK_AutoKo.TabIndex = 7
        Me.CHK_AutoKo.Text = "Adjust Ko when friction angle changes (i.e. due to Eurocode 7, etc)"
        Me.CHK_AutoKo.WordWrap = True
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Panel3.Controls.Add(Me.BTNOk)
        Me.Panel3.Controls.Add(Me.Panel6)
        Me.Panel3.Controls.Add(Me.BTNCancel)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 507)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(561, 32)
        Me.Panel3.TabIndex = 6
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "d31d75d5-bf98-42db-a78d-2b8bc2cbd93a"
        Me.BTNOk.Location = New System.Drawing.Point(392, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 32)
        Me.BTNOk.TabIndex = 41
        Me.BTNOk.Text = "OK"
        '
        'Panel6
        '
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel6.Id = "dcf09c0d-ae64-4a65-ba78-b125d353ad57"
        Me.Panel6.Location = New System.Drawing.Point(467, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(19, 32)
        Me.Panel6.TabIndex = 44
        Me.Panel6.Text = "Panel6"
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "a552cbaf-49c6-46d1-81bb-ce1a578c5181"
        Me.BTNCancel.Location = New System.Drawing.Point(486, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 32)
        Me.BTNCancel.TabIndex = 42
        Me.BTNCancel.Text = "Cancel"
        '
        'formFrameSkinner
        '
        Me.formFrameSkinner.Form = Me
        '
        'GRB_AutoText
        '
        Me.GRB_AutoText.Controls.Add(Me.Label4)
        Me.GRB_AutoText.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_AutoText.Location = New System.Drawing.Point(3, 256)
        Me.GRB_AutoText.Name = "GRB_AutoText"
        Me.GRB_AutoText.Size = New System.Drawing.Size(555, 89)
        Me.GRB_AutoText.TabIndex = 6
        Me.GRB_AutoText.TabStop = False
        Me.GRB_AutoText.Text = "Automatic Ka-Kp description"
        Me.GRB_AutoText.Visible = False
        '
        'Label4
        '
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Location = New System.Drawing.Point(3, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(549, 70)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = resources.GetString("Label4.Text")
        '
        'FRM_KaKp_MainOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(561, 539)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.GRB_KaKp)
        Me.Controls.Add(Me.GRB_Ko)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_KaKp_MainOptions"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Ka Kp main options"
        Me.GroupBox1.ResumeLayout(False)
        Me.GRB_Thrust0.ResumeLayout(False)
        Me.GRB_Thrust1.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GRB_KaKp.ResumeLayout(False)
        Me.Panel_KaKp.ResumeLayout(False)
        Me.Panel_KaKp.PerformLayout()
        Me.GRB_Ko.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.GRB_AutoText.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RB_Thrust_Auto As Elegant.Ui.RadioButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents RB_Thrust_Manual1 As Elegant.Ui.RadioButton
    Friend WithEvents RB_Thrust_Manual As Elegant.Ui.RadioButton
    Friend WithEvents GRB_Thrust0 As System.Windows.Forms.GroupBox
    Friend WithEvents GRB_Thrust1 As System.Windows.Forms.GroupBox
    Friend WithEvents RB_Thrust_Manual0 As Elegant.Ui.RadioButton
    Friend WithEvents GRB_Ko As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_AutoKo As Elegant.Ui.CheckBox
    Friend WithEvents CHK_EnableEQkP As Elegant.Ui.CheckBox
    Friend WithEvents CHK_EnableParatieWallFriction As Elegant.Ui.CheckBox
    Friend WithEvents CHK_EnableParatieSlopeAngles As Elegant.Ui.CheckBox
    Friend WithEvents GRB_KaKp As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_GlobalKaKp As Elegant.Ui.CheckBox
    Friend WithEvents Panel_KaKp As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel6 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CBX_Kp As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CBX_Ka As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents formFrameSkinner As Elegant.Ui.FormFrameSkinner
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents GRB_AutoText As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
End Namespace
