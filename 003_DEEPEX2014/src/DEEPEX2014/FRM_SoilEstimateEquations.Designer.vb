Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_SoilEstimateEquations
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_SoilEstimateEquations))
        Me.CBX_SoilFriction = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CHK_EstimateSu = New System.Windows.Forms.CheckBox()
        Me.CHK_EstimateKo = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTNok = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTNcancel = New Elegant.Ui.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_PERCENT = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CHK_EstimateE = New System.Windows.Forms.CheckBox()
        Me.BTN_ResetSoils = New System.Windows.Forms.Button()
        Me.PAN_CPT = New System.Windows.Forms.Panel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TXT_FR_Change = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TXT_SuDiff = New System.Windows.Forms.TextBox()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TXT_H2 = New System.Windows.Forms.TextBox()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TXT_Hmin = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CBX_CPT = New System.Windows.Forms.ComboBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.CBX_CPT_METHOD = New System.Windows.Forms.ComboBox()
        Me.Panel1.SuspendLayout()
        Me.PAN_CPT.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'CBX_SoilFriction
        '
        Me.CBX_SoilFriction.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SoilFriction.FormattingEnabled = True
        Me.CBX_SoilFriction.Items.AddRange(New Object() {"From soil type defined properties", "SPT record  (Perko)", "SPT record (triaxial compression friction)", "SPT record Kullhawy-Chen 2007 (GEC10)", "SPT record Peck", "SPT record - Pilot Database Benchmark"})
        Me.CBX_SoilFriction.Location = New System.Drawing.Point(103, 3)
        Me.CBX_SoilFriction.Name = "CBX_SoilFriction"
        Me.CBX_SoilFriction.Size = New System.Drawing.Size(332, 21)
        Me.CBX_SoilFriction.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(10, 1)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(93, 22)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Soil friction"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_EstimateSu
        '
        Me.CHK_EstimateSu.AutoSize = True
        Me.CHK_EstimateSu.Location = New System.Drawing.Point(14, 53)
        Me.CHK_EstimateSu.Name = "CHK_EstimateSu"
        Me.CHK_EstimateSu.Size = New System.Drawing.Size(228, 17)
        Me.CHK_EstimateSu.TabIndex = 2
        Me.CHK_EstimateSu.Text = "Estimate undrained shear strength for clays"
        Me.CHK_EstimateSu.UseVisualStyleBackColor = True
        '
        'CHK_EstimateKo
        '
        Me.CHK_EstimateKo.AutoSize = True
        Me.CHK_EstimateKo.Location = New System.Drawing.Point(12, 30)
        Me.CHK_EstimateKo.Name = "CHK_EstimateKo"
        Me.CHK_EstimateKo.Size = New System.Drawing.Size(155, 17)
        Me.CHK_EstimateKo.TabIndex = 3
        Me.CHK_EstimateKo.Text = "Estimate Ko-OCR from SPT"
        Me.CHK_EstimateKo.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNok)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNcancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 401)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(478, 26)
        Me.Panel1.TabIndex = 36
        '
        'BTNok
        '
        Me.BTNok.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNok.Id = "7e1e84f6-21b3-46a9-8515-edfdb3bc35a4"
        Me.BTNok.Location = New System.Drawing.Point(310, 0)
        Me.BTNok.Name = "BTNok"
        Me.BTNok.Size = New System.Drawing.Size(75, 26)
        Me.BTNok.TabIndex = 31
        Me.BTNok.Text = "OK"
        Me.BTNok.WordWrap = True
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(385, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(18, 26)
        Me.Panel2.TabIndex = 33
        '
        'BTNcancel
        '
        Me.BTNcancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNcancel.Id = "3cac60e0-50fb-4146-83b6-a5bf9ffb1609"
        Me.BTNcancel.Location = New System.Drawing.Point(403, 0)
        Me.BTNcancel.Name = "BTNcancel"
        Me.BTNcancel.Size = New System.Drawing.Size(75, 26)
        Me.BTNcancel.TabIndex = 32
        Me.BTNcancel.Text = "Cancel"
        Me.BTNcancel.WordWrap = True
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label2.Location = New System.Drawing.Point(0, 336)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(478, 65)
        Me.Label2.TabIndex = 37
        Me.Label2.Text = resources.GetString("Label2.Text")
        '
        'TXT_PERCENT
        '
        Me.TXT_PERCENT.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_PERCENT.Location = New System.Drawing.Point(231, 75)
        Me.TXT_PERCENT.Name = "TXT_PERCENT"
        Me.TXT_PERCENT.Size = New System.Drawing.Size(93, 20)
        Me.TXT_PERCENT.TabIndex = 38
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(9, 73)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(216, 22)
        Me.Label3.TabIndex = 39
        Me.Label3.Text = "Estimate properties on percentile"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(330, 75)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(31, 22)
        Me.Label4.TabIndex = 40
        Me.Label4.Text = "%"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(32, 98)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(434, 28)
        Me.Label5.TabIndex = 41
        Me.Label5.Text = "Uses normal distribution, 50% = average, 10% = lower percentile"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CHK_EstimateE
        '
        Me.CHK_EstimateE.AutoSize = True
        Me.CHK_EstimateE.Location = New System.Drawing.Point(270, 30)
        Me.CHK_EstimateE.Name = "CHK_EstimateE"
        Me.CHK_EstimateE.Size = New System.Drawing.Size(196, 17)
        Me.CHK_EstimateE.TabIndex = 42
        Me.CHK_EstimateE.Text = "Estimate Elasticity Modulus (loading)"
        Me.CHK_EstimateE.UseVisualStyleBackColor = True
        '
        'BTN_ResetSoils
        '
        Me.BTN_ResetSoils.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.BTN_ResetSoils.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_ResetSoils.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_ResetSoils.ForeColor = System.Drawing.Color.Red
        Me.BTN_ResetSoils.Location = New System.Drawing.Point(0, 301)
        Me.BTN_ResetSoils.Name = "BTN_ResetSoils"
        Me.BTN_ResetSoils.Size = New System.Drawing.Size(478, 35)
        Me.BTN_ResetSoils.TabIndex = 34
        Me.BTN_ResetSoils.Text = "Reset soil properties based on settings"
        Me.BTN_ResetSoils.UseVisualStyleBackColor = False
        '
        'PAN_CPT
        '
        Me.PAN_CPT.Controls.Add(Me.Label11)
        Me.PAN_CPT.Controls.Add(Me.Label12)
        Me.PAN_CPT.Controls.Add(Me.TXT_FR_Change)
        Me.PAN_CPT.Controls.Add(Me.Label8)
        Me.PAN_CPT.Controls.Add(Me.Label10)
        Me.PAN_CPT.Controls.Add(Me.TXT_SuDiff)
        Me.PAN_CPT.Controls.Add(Me.LAB_L2)
        Me.PAN_CPT.Controls.Add(Me.Label9)
        Me.PAN_CPT.Controls.Add(Me.TXT_H2)
        Me.PAN_CPT.Controls.Add(Me.LAB_L1)
        Me.PAN_CPT.Controls.Add(Me.Label7)
        Me.PAN_CPT.Controls.Add(Me.TXT_Hmin)
        Me.PAN_CPT.Controls.Add(Me.Label6)
        Me.PAN_CPT.Controls.Add(Me.CBX_CPT)
        Me.PAN_CPT.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_CPT.Location = New System.Drawing.Point(0, 0)
        Me.PAN_CPT.Name = "PAN_CPT"
        Me.PAN_CPT.Size = New System.Drawing.Size(478, 135)
        Me.PAN_CPT.TabIndex = 43
        Me.PAN_CPT.Visible = False
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(300, 107)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(31, 22)
        Me.Label11.TabIndex = 50
        Me.Label11.Text = "deg"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(9, 106)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(216, 22)
        Me.Label12.TabIndex = 49
        Me.Label12.Text = "Differntiate frictional soils on change"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FR_Change
        '
        Me.TXT_FR_Change.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_FR_Change.Location = New System.Drawing.Point(228, 108)
        Me.TXT_FR_Change.Name = "TXT_FR_Change"
        Me.TXT_FR_Change.Size = New System.Drawing.Size(71, 20)
        Me.TXT_FR_Change.TabIndex = 48
        Me.TXT_FR_Change.Text = "2"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(300, 83)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(31, 22)
        Me.Label8.TabIndex = 47
        Me.Label8.Text = "%"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(9, 82)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(216, 22)
        Me.Label10.TabIndex = 46
        Me.Label10.Text = "Differntiate clays on Su change"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SuDiff
        '
        Me.TXT_SuDiff.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_SuDiff.Location = New System.Drawing.Point(228, 84)
        Me.TXT_SuDiff.Name = "TXT_SuDiff"
        Me.TXT_SuDiff.Size = New System.Drawing.Size(71, 20)
        Me.TXT_SuDiff.TabIndex = 45
        Me.TXT_SuDiff.Text = "25"
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(300, 57)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(31, 22)
        Me.LAB_L2.TabIndex = 44
        Me.LAB_L2.Text = "%"
        Me.LAB_L2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(9, 56)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(216, 22)
        Me.Label9.TabIndex = 43
        Me.Label9.Text = "Min. similar layer thickness H2"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_H2
        '
        Me.TXT_H2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_H2.Location = New System.Drawing.Point(228, 58)
        Me.TXT_H2.Name = "TXT_H2"
        Me.TXT_H2.Size = New System.Drawing.Size(71, 20)
        Me.TXT_H2.TabIndex = 42
        Me.TXT_H2.Text = "3"
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(300, 32)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(31, 22)
        Me.LAB_L1.TabIndex = 41
        Me.LAB_L1.Text = "%"
        Me.LAB_L1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(9, 31)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(216, 22)
        Me.Label7.TabIndex = 40
        Me.Label7.Text = "Min. individual layer thickness Hmin"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Hmin
        '
        Me.TXT_Hmin.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Hmin.Location = New System.Drawing.Point(228, 33)
        Me.TXT_Hmin.Name = "TXT_Hmin"
        Me.TXT_Hmin.Size = New System.Drawing.Size(71, 20)
        Me.TXT_Hmin.TabIndex = 39
        Me.TXT_Hmin.Text = "3"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(11, 4)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(93, 22)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Select CPT"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_CPT
        '
        Me.CBX_CPT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_CPT.FormattingEnabled = True
        Me.CBX_CPT.Location = New System.Drawing.Point(104, 6)
        Me.CBX_CPT.Name = "CBX_CPT"
        Me.CBX_CPT.Size = New System.Drawing.Size(331, 21)
        Me.CBX_CPT.TabIndex = 2
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Label13)
        Me.Panel4.Controls.Add(Me.CBX_CPT_METHOD)
        Me.Panel4.Controls.Add(Me.CHK_EstimateE)
        Me.Panel4.Controls.Add(Me.Label5)
        Me.Panel4.Controls.Add(Me.Label4)
        Me.Panel4.Controls.Add(Me.Label3)
        Me.Panel4.Controls.Add(Me.TXT_PERCENT)
        Me.Panel4.Controls.Add(Me.CHK_EstimateKo)
        Me.Panel4.Controls.Add(Me.CHK_EstimateSu)
        Me.Panel4.Controls.Add(Me.Label1)
        Me.Panel4.Controls.Add(Me.CBX_SoilFriction)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(0, 135)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(478, 160)
        Me.Panel4.TabIndex = 44
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(51, 129)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(177, 22)
        Me.Label13.TabIndex = 54
        Me.Label13.Text = "Method for using CPT"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_CPT_METHOD
        '
        Me.CBX_CPT_METHOD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_CPT_METHOD.FormattingEnabled = True
        Me.CBX_CPT_METHOD.Items.AddRange(New Object() {"Use intepreted profile (boring and soils)", "Use exact CPT record (all points)"})
        Me.CBX_CPT_METHOD.Location = New System.Drawing.Point(231, 129)
        Me.CBX_CPT_METHOD.Name = "CBX_CPT_METHOD"
        Me.CBX_CPT_METHOD.Size = New System.Drawing.Size(207, 21)
        Me.CBX_CPT_METHOD.TabIndex = 53
        '
        'FRM_SoilEstimateEquations
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(478, 427)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.PAN_CPT)
        Me.Controls.Add(Me.BTN_ResetSoils)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_SoilEstimateEquations"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Options for estimating soil properties from SPT or CPT"
        Me.Panel1.ResumeLayout(False)
        Me.PAN_CPT.ResumeLayout(False)
        Me.PAN_CPT.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents CBX_SoilFriction As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CHK_EstimateSu As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_EstimateKo As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXT_PERCENT As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Private WithEvents BTNok As Elegant.Ui.Button
    Private WithEvents BTNcancel As Elegant.Ui.Button
    Friend WithEvents CHK_EstimateE As System.Windows.Forms.CheckBox
    Friend WithEvents BTN_ResetSoils As System.Windows.Forms.Button
    Friend WithEvents PAN_CPT As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CBX_CPT As System.Windows.Forms.ComboBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TXT_H2 As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TXT_Hmin As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TXT_FR_Change As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TXT_SuDiff As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents CBX_CPT_METHOD As System.Windows.Forms.ComboBox
End Class
End Namespace
