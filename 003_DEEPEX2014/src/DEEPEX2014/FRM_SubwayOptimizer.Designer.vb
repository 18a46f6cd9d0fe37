Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_SubwayOptimizer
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
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_Width = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.TXT_Length = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LAB_L4 = New System.Windows.Forms.Label()
        Me.TXT_MaxDistance = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.TXT_MinDistance = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CBX_SubwayLine = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CBX_OptType = New System.Windows.Forms.ComboBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.CHK_LimitConstructionCost = New System.Windows.Forms.CheckBox()
        Me.PAN_MAX_CONSTRUCTION_COST = New System.Windows.Forms.Panel()
        Me.LAB_CUR1 = New System.Windows.Forms.Label()
        Me.TXT_MaxConstructionCost = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GRB_FACTORS = New System.Windows.Forms.GroupBox()
        Me.TXT_FactorConstructionCost = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TXT_FactorServiceLev = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TXT_FactorDamage = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TXT_FactorOP = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.PAN_MAX_CONSTRUCTION_COST.SuspendLayout()
        Me.GRB_FACTORS.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 326)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(647, 31)
        Me.Panel1.TabIndex = 81
        Me.Panel1.Text = "Panel1"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "b5bec869-3e14-4338-a940-8d2227fa2563"
        Me.BTNOk.Location = New System.Drawing.Point(471, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 31)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(546, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(26, 31)
        Me.Panel2.TabIndex = 45
        Me.Panel2.Text = "Panel2"
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "d2f36ea5-e7a6-4daa-9b3d-3b0ae498435a"
        Me.BTNCancel.Location = New System.Drawing.Point(572, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 31)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.CBX_SubwayLine)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(647, 45)
        Me.GroupBox1.TabIndex = 82
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "1. Select Subway Line"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.CBX_OptType)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(0, 45)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(647, 54)
        Me.GroupBox2.TabIndex = 83
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "2. Optimization Type"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.LAB_L4)
        Me.GroupBox3.Controls.Add(Me.TXT_MaxDistance)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.LAB_L3)
        Me.GroupBox3.Controls.Add(Me.TXT_MinDistance)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.LAB_L2)
        Me.GroupBox3.Controls.Add(Me.TXT_Length)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.LAB_L1)
        Me.GroupBox3.Controls.Add(Me.TXT_Width)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.Location = New System.Drawing.Point(0, 99)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(647, 79)
        Me.GroupBox3.TabIndex = 84
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "3. Distances between stations and size"
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(221, 21)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(49, 16)
        Me.LAB_L1.TabIndex = 120
        Me.LAB_L1.Text = "mm"
        Me.LAB_L1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Width
        '
        Me.TXT_Width.Location = New System.Drawing.Point(129, 19)
        Me.TXT_Width.Name = "TXT_Width"
        Me.TXT_Width.Size = New System.Drawing.Size(88, 20)
        Me.TXT_Width.TabIndex = 119
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(111, 16)
        Me.Label1.TabIndex = 118
        Me.Label1.Text = "Station Width"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(221, 47)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(49, 16)
        Me.LAB_L2.TabIndex = 123
        Me.LAB_L2.Text = "mm"
        Me.LAB_L2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Length
        '
        Me.TXT_Length.Location = New System.Drawing.Point(129, 45)
        Me.TXT_Length.Name = "TXT_Length"
        Me.TXT_Length.Size = New System.Drawing.Size(88, 20)
        Me.TXT_Length.TabIndex = 122
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(0, 46)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(123, 16)
        Me.Label3.TabIndex = 121
        Me.Label3.Text = "Station Length"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L4
        '
        Me.LAB_L4.Location = New System.Drawing.Point(598, 47)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(49, 16)
        Me.LAB_L4.TabIndex = 129
        Me.LAB_L4.Text = "mm"
        Me.LAB_L4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_MaxDistance
        '
        Me.TXT_MaxDistance.Location = New System.Drawing.Point(506, 45)
        Me.TXT_MaxDistance.Name = "TXT_MaxDistance"
        Me.TXT_MaxDistance.Size = New System.Drawing.Size(88, 20)
        Me.TXT_MaxDistance.TabIndex = 128
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(332, 46)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(168, 16)
        Me.Label4.TabIndex = 127
        Me.Label4.Text = "Max. distance between stations"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L3
        '
        Me.LAB_L3.Location = New System.Drawing.Point(598, 21)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(49, 16)
        Me.LAB_L3.TabIndex = 126
        Me.LAB_L3.Text = "mm"
        Me.LAB_L3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_MinDistance
        '
        Me.TXT_MinDistance.Location = New System.Drawing.Point(506, 19)
        Me.TXT_MinDistance.Name = "TXT_MinDistance"
        Me.TXT_MinDistance.Size = New System.Drawing.Size(88, 20)
        Me.TXT_MinDistance.TabIndex = 125
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(329, 20)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(171, 16)
        Me.Label6.TabIndex = 124
        Me.Label6.Text = "Min. distance between stations"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_SubwayLine
        '
        Me.CBX_SubwayLine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SubwayLine.FormattingEnabled = True
        Me.CBX_SubwayLine.Location = New System.Drawing.Point(126, 18)
        Me.CBX_SubwayLine.Name = "CBX_SubwayLine"
        Me.CBX_SubwayLine.Size = New System.Drawing.Size(308, 21)
        Me.CBX_SubwayLine.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(111, 16)
        Me.Label2.TabIndex = 119
        Me.Label2.Text = "Subway Alignment"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(12, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(111, 16)
        Me.Label5.TabIndex = 121
        Me.Label5.Text = "Method"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_OptType
        '
        Me.CBX_OptType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_OptType.FormattingEnabled = True
        Me.CBX_OptType.Items.AddRange(New Object() {"Construction cost", "Service level", "Weighted target score"})
        Me.CBX_OptType.Location = New System.Drawing.Point(126, 19)
        Me.CBX_OptType.Name = "CBX_OptType"
        Me.CBX_OptType.Size = New System.Drawing.Size(308, 21)
        Me.CBX_OptType.TabIndex = 120
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.PAN_MAX_CONSTRUCTION_COST)
        Me.GroupBox4.Controls.Add(Me.CHK_LimitConstructionCost)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.Location = New System.Drawing.Point(0, 178)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(647, 50)
        Me.GroupBox4.TabIndex = 85
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "4. Maximum construction cost"
        '
        'CHK_LimitConstructionCost
        '
        Me.CHK_LimitConstructionCost.AutoSize = True
        Me.CHK_LimitConstructionCost.Location = New System.Drawing.Point(14, 20)
        Me.CHK_LimitConstructionCost.Name = "CHK_LimitConstructionCost"
        Me.CHK_LimitConstructionCost.Size = New System.Drawing.Size(131, 17)
        Me.CHK_LimitConstructionCost.TabIndex = 0
        Me.CHK_LimitConstructionCost.Text = "Limit construction cost"
        Me.CHK_LimitConstructionCost.UseVisualStyleBackColor = True
        '
        'PAN_MAX_CONSTRUCTION_COST
        '
        Me.PAN_MAX_CONSTRUCTION_COST.Controls.Add(Me.LAB_CUR1)
        Me.PAN_MAX_CONSTRUCTION_COST.Controls.Add(Me.TXT_MaxConstructionCost)
        Me.PAN_MAX_CONSTRUCTION_COST.Controls.Add(Me.Label8)
        Me.PAN_MAX_CONSTRUCTION_COST.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_MAX_CONSTRUCTION_COST.Location = New System.Drawing.Point(159, 16)
        Me.PAN_MAX_CONSTRUCTION_COST.Name = "PAN_MAX_CONSTRUCTION_COST"
        Me.PAN_MAX_CONSTRUCTION_COST.Size = New System.Drawing.Size(485, 31)
        Me.PAN_MAX_CONSTRUCTION_COST.TabIndex = 1
        Me.PAN_MAX_CONSTRUCTION_COST.Visible = False
        '
        'LAB_CUR1
        '
        Me.LAB_CUR1.Location = New System.Drawing.Point(309, 6)
        Me.LAB_CUR1.Name = "LAB_CUR1"
        Me.LAB_CUR1.Size = New System.Drawing.Size(49, 16)
        Me.LAB_CUR1.TabIndex = 129
        Me.LAB_CUR1.Text = "mm"
        Me.LAB_CUR1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_MaxConstructionCost
        '
        Me.TXT_MaxConstructionCost.Location = New System.Drawing.Point(217, 4)
        Me.TXT_MaxConstructionCost.Name = "TXT_MaxConstructionCost"
        Me.TXT_MaxConstructionCost.Size = New System.Drawing.Size(88, 20)
        Me.TXT_MaxConstructionCost.TabIndex = 128
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(40, 5)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(171, 16)
        Me.Label8.TabIndex = 127
        Me.Label8.Text = "Max. construction cost"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_FACTORS
        '
        Me.GRB_FACTORS.Controls.Add(Me.TXT_FactorDamage)
        Me.GRB_FACTORS.Controls.Add(Me.Label10)
        Me.GRB_FACTORS.Controls.Add(Me.TXT_FactorOP)
        Me.GRB_FACTORS.Controls.Add(Me.Label11)
        Me.GRB_FACTORS.Controls.Add(Me.TXT_FactorServiceLev)
        Me.GRB_FACTORS.Controls.Add(Me.Label9)
        Me.GRB_FACTORS.Controls.Add(Me.TXT_FactorConstructionCost)
        Me.GRB_FACTORS.Controls.Add(Me.Label7)
        Me.GRB_FACTORS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_FACTORS.Location = New System.Drawing.Point(0, 228)
        Me.GRB_FACTORS.Name = "GRB_FACTORS"
        Me.GRB_FACTORS.Size = New System.Drawing.Size(647, 98)
        Me.GRB_FACTORS.TabIndex = 86
        Me.GRB_FACTORS.TabStop = False
        Me.GRB_FACTORS.Text = "5. Target Score Importance Factors and Options"
        Me.GRB_FACTORS.Visible = False
        '
        'TXT_FactorConstructionCost
        '
        Me.TXT_FactorConstructionCost.Location = New System.Drawing.Point(182, 19)
        Me.TXT_FactorConstructionCost.Name = "TXT_FactorConstructionCost"
        Me.TXT_FactorConstructionCost.Size = New System.Drawing.Size(88, 20)
        Me.TXT_FactorConstructionCost.TabIndex = 127
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(14, 20)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(162, 16)
        Me.Label7.TabIndex = 126
        Me.Label7.Text = "Factor for construction cost"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FactorServiceLev
        '
        Me.TXT_FactorServiceLev.Location = New System.Drawing.Point(182, 51)
        Me.TXT_FactorServiceLev.Name = "TXT_FactorServiceLev"
        Me.TXT_FactorServiceLev.Size = New System.Drawing.Size(88, 20)
        Me.TXT_FactorServiceLev.TabIndex = 129
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(11, 46)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(165, 28)
        Me.Label9.TabIndex = 128
        Me.Label9.Text = "Factor for service level improvement"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FactorDamage
        '
        Me.TXT_FactorDamage.Location = New System.Drawing.Point(506, 51)
        Me.TXT_FactorDamage.Name = "TXT_FactorDamage"
        Me.TXT_FactorDamage.Size = New System.Drawing.Size(88, 20)
        Me.TXT_FactorDamage.TabIndex = 133
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(335, 48)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(165, 28)
        Me.Label10.TabIndex = 132
        Me.Label10.Text = "Factor for structure damage assesment"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FactorOP
        '
        Me.TXT_FactorOP.Location = New System.Drawing.Point(506, 19)
        Me.TXT_FactorOP.Name = "TXT_FactorOP"
        Me.TXT_FactorOP.Size = New System.Drawing.Size(88, 20)
        Me.TXT_FactorOP.TabIndex = 131
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(315, 15)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(185, 26)
        Me.Label11.TabIndex = 130
        Me.Label11.Text = "Factor for operational analysis costs"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FRM_SubwayOptimizer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(647, 357)
        Me.Controls.Add(Me.GRB_FACTORS)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_SubwayOptimizer"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Subway Line Optimization Options"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.PAN_MAX_CONSTRUCTION_COST.ResumeLayout(False)
        Me.PAN_MAX_CONSTRUCTION_COST.PerformLayout()
        Me.GRB_FACTORS.ResumeLayout(False)
        Me.GRB_FACTORS.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CBX_SubwayLine As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CBX_OptType As System.Windows.Forms.ComboBox
    Friend WithEvents LAB_L4 As System.Windows.Forms.Label
    Friend WithEvents TXT_MaxDistance As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LAB_L3 As System.Windows.Forms.Label
    Friend WithEvents TXT_MinDistance As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents TXT_Length As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents TXT_Width As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_MAX_CONSTRUCTION_COST As System.Windows.Forms.Panel
    Friend WithEvents LAB_CUR1 As System.Windows.Forms.Label
    Friend WithEvents TXT_MaxConstructionCost As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CHK_LimitConstructionCost As System.Windows.Forms.CheckBox
    Friend WithEvents GRB_FACTORS As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_FactorConstructionCost As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TXT_FactorServiceLev As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TXT_FactorDamage As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TXT_FactorOP As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
End Class
End Namespace
