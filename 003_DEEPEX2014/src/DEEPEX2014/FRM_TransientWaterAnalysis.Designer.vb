Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_TransientWaterAnalysis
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
        Me.PanelOk = New System.Windows.Forms.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_Duration = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_InitialTimeStep = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CHK_Adaptive = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_MaxTimeStep = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TXT_MinTimeSTep = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_MaxIter = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.CBX_Init = New System.Windows.Forms.ComboBox()
        Me.CHK_Save = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.TXT_Porosity = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.LAB_1L = New System.Windows.Forms.Label()
        Me.TXT_SpecificStorage = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.CHK_ToAll = New System.Windows.Forms.CheckBox()
        Me.PanelOk.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelOk
        '
        Me.PanelOk.Controls.Add(Me.CHK_ToAll)
        Me.PanelOk.Controls.Add(Me.BTNOk)
        Me.PanelOk.Controls.Add(Me.Panel7)
        Me.PanelOk.Controls.Add(Me.BTNCancel)
        Me.PanelOk.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelOk.Location = New System.Drawing.Point(0, 318)
        Me.PanelOk.Name = "PanelOk"
        Me.PanelOk.Size = New System.Drawing.Size(508, 33)
        Me.PanelOk.TabIndex = 74
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "987a4373-937e-49e7-85d8-12673ea1ae6c"
        Me.BTNOk.Location = New System.Drawing.Point(324, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 33)
        Me.BTNOk.TabIndex = 67
        Me.BTNOk.Text = "OK"
        '
        'Panel7
        '
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel7.Location = New System.Drawing.Point(399, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(34, 33)
        Me.Panel7.TabIndex = 69
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "7cc5e5c9-1b47-4d8d-8c5b-007aaa20b170"
        Me.BTNCancel.Location = New System.Drawing.Point(433, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 33)
        Me.BTNCancel.TabIndex = 68
        Me.BTNCancel.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CHK_Save)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.CBX_Init)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.TXT_Duration)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(508, 92)
        Me.GroupBox1.TabIndex = 75
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "1. General"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(301, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 16)
        Me.Label5.TabIndex = 54
        Me.Label5.Text = "days"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(68, 18)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(150, 20)
        Me.Label4.TabIndex = 53
        Me.Label4.Text = "Transient flow duration"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Duration
        '
        Me.TXT_Duration.Location = New System.Drawing.Point(220, 19)
        Me.TXT_Duration.Name = "TXT_Duration"
        Me.TXT_Duration.Size = New System.Drawing.Size(75, 20)
        Me.TXT_Duration.TabIndex = 52
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(301, 43)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 16)
        Me.Label1.TabIndex = 57
        Me.Label1.Text = "days"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(68, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(150, 20)
        Me.Label2.TabIndex = 56
        Me.Label2.Text = "Initial time step"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_InitialTimeStep
        '
        Me.TXT_InitialTimeStep.Location = New System.Drawing.Point(220, 41)
        Me.TXT_InitialTimeStep.Name = "TXT_InitialTimeStep"
        Me.TXT_InitialTimeStep.Size = New System.Drawing.Size(75, 20)
        Me.TXT_InitialTimeStep.TabIndex = 55
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TXT_MaxIter)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.TXT_MinTimeSTep)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.TXT_MaxTimeStep)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.CHK_Adaptive)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.TXT_InitialTimeStep)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(0, 92)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(508, 148)
        Me.GroupBox2.TabIndex = 76
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "2. Solution Control"
        '
        'CHK_Adaptive
        '
        Me.CHK_Adaptive.AutoSize = True
        Me.CHK_Adaptive.Location = New System.Drawing.Point(12, 19)
        Me.CHK_Adaptive.Name = "CHK_Adaptive"
        Me.CHK_Adaptive.Size = New System.Drawing.Size(134, 17)
        Me.CHK_Adaptive.TabIndex = 58
        Me.CHK_Adaptive.Text = "Use adaptive time step"
        Me.CHK_Adaptive.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(301, 69)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 16)
        Me.Label3.TabIndex = 61
        Me.Label3.Text = "days"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_MaxTimeStep
        '
        Me.TXT_MaxTimeStep.Location = New System.Drawing.Point(220, 67)
        Me.TXT_MaxTimeStep.Name = "TXT_MaxTimeStep"
        Me.TXT_MaxTimeStep.Size = New System.Drawing.Size(75, 20)
        Me.TXT_MaxTimeStep.TabIndex = 59
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(68, 66)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(150, 20)
        Me.Label6.TabIndex = 60
        Me.Label6.Text = "Max time step"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(301, 95)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(48, 16)
        Me.Label7.TabIndex = 64
        Me.Label7.Text = "days"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_MinTimeSTep
        '
        Me.TXT_MinTimeSTep.Location = New System.Drawing.Point(220, 93)
        Me.TXT_MinTimeSTep.Name = "TXT_MinTimeSTep"
        Me.TXT_MinTimeSTep.Size = New System.Drawing.Size(75, 20)
        Me.TXT_MinTimeSTep.TabIndex = 62
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(68, 92)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(150, 20)
        Me.Label8.TabIndex = 63
        Me.Label8.Text = "Min time step"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MaxIter
        '
        Me.TXT_MaxIter.Location = New System.Drawing.Point(220, 119)
        Me.TXT_MaxIter.Name = "TXT_MaxIter"
        Me.TXT_MaxIter.Size = New System.Drawing.Size(75, 20)
        Me.TXT_MaxIter.TabIndex = 65
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(68, 118)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(150, 20)
        Me.Label9.TabIndex = 66
        Me.Label9.Text = "Max iterations per step"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(75, 46)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(139, 16)
        Me.Label10.TabIndex = 58
        Me.Label10.Text = "Initialization"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Init
        '
        Me.CBX_Init.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Init.FormattingEnabled = True
        Me.CBX_Init.Items.AddRange(New Object() {"From stage water table", "From previous stage all soils", "From previous stage for clays"})
        Me.CBX_Init.Location = New System.Drawing.Point(220, 45)
        Me.CBX_Init.Name = "CBX_Init"
        Me.CBX_Init.Size = New System.Drawing.Size(221, 21)
        Me.CBX_Init.TabIndex = 57
        '
        'CHK_Save
        '
        Me.CHK_Save.AutoSize = True
        Me.CHK_Save.Location = New System.Drawing.Point(220, 72)
        Me.CHK_Save.Name = "CHK_Save"
        Me.CHK_Save.Size = New System.Drawing.Size(139, 17)
        Me.CHK_Save.TabIndex = 59
        Me.CHK_Save.Text = "Save intermediate steps"
        Me.CHK_Save.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.TXT_Porosity)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.LAB_1L)
        Me.GroupBox3.Controls.Add(Me.TXT_SpecificStorage)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.Location = New System.Drawing.Point(0, 240)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(508, 78)
        Me.GroupBox3.TabIndex = 77
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "3. Default values for soils"
        '
        'TXT_Porosity
        '
        Me.TXT_Porosity.Location = New System.Drawing.Point(220, 45)
        Me.TXT_Porosity.Name = "TXT_Porosity"
        Me.TXT_Porosity.Size = New System.Drawing.Size(75, 20)
        Me.TXT_Porosity.TabIndex = 64
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(68, 44)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(150, 20)
        Me.Label11.TabIndex = 65
        Me.Label11.Text = "Default porosity"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_1L
        '
        Me.LAB_1L.Location = New System.Drawing.Point(301, 21)
        Me.LAB_1L.Name = "LAB_1L"
        Me.LAB_1L.Size = New System.Drawing.Size(48, 16)
        Me.LAB_1L.TabIndex = 63
        Me.LAB_1L.Text = "days"
        Me.LAB_1L.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_SpecificStorage
        '
        Me.TXT_SpecificStorage.Location = New System.Drawing.Point(220, 19)
        Me.TXT_SpecificStorage.Name = "TXT_SpecificStorage"
        Me.TXT_SpecificStorage.Size = New System.Drawing.Size(75, 20)
        Me.TXT_SpecificStorage.TabIndex = 61
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(68, 18)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(150, 20)
        Me.Label13.TabIndex = 62
        Me.Label13.Text = "Default specific storage"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_ToAll
        '
        Me.CHK_ToAll.AutoSize = True
        Me.CHK_ToAll.Location = New System.Drawing.Point(12, 9)
        Me.CHK_ToAll.Name = "CHK_ToAll"
        Me.CHK_ToAll.Size = New System.Drawing.Size(175, 17)
        Me.CHK_ToAll.TabIndex = 70
        Me.CHK_ToAll.Text = "Apply main settings to all stages"
        Me.CHK_ToAll.UseVisualStyleBackColor = True
        '
        'FRM_TransientWaterAnalysis
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(508, 351)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.PanelOk)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_TransientWaterAnalysis"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Transient Water Analysis Settings"
        Me.PanelOk.ResumeLayout(False)
        Me.PanelOk.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelOk As System.Windows.Forms.Panel
    Private WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Private WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TXT_Duration As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXT_InitialTimeStep As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_MaxIter As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TXT_MinTimeSTep As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_MaxTimeStep As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CHK_Adaptive As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_Save As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents CBX_Init As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Porosity As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents LAB_1L As System.Windows.Forms.Label
    Friend WithEvents TXT_SpecificStorage As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents CHK_ToAll As System.Windows.Forms.CheckBox
End Class
End Namespace
