Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_ClearenceCalculations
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_ClearenceCalculations))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel_Calculations = New System.Windows.Forms.Panel()
        Me.BTN_Estimate = New Elegant.Ui.Button()
        Me.GRB_Calculations = New System.Windows.Forms.GroupBox()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.GRB_Data = New System.Windows.Forms.GroupBox()
        Me.Lbl_add_prot_cont_2 = New System.Windows.Forms.Label()
        Me.Lbl_add_red_cont = New System.Windows.Forms.Label()
        Me.Panel_DL_Dw = New System.Windows.Forms.Panel()
        Me.TXT_Dw = New System.Windows.Forms.TextBox()
        Me.Lbl_Dl = New System.Windows.Forms.Label()
        Me.Lbl_Dw = New System.Windows.Forms.Label()
        Me.TXT_DL = New System.Windows.Forms.TextBox()
        Me.LAB_DL = New System.Windows.Forms.Label()
        Me.LAB_Dw = New System.Windows.Forms.Label()
        Me.LAD_Dev = New System.Windows.Forms.Label()
        Me.TXT_Dev = New System.Windows.Forms.TextBox()
        Me.Lbl_Dev = New System.Windows.Forms.Label()
        Me.LAB_Min_Clearance = New System.Windows.Forms.Label()
        Me.TXT_Min_Clearance = New System.Windows.Forms.TextBox()
        Me.Lbl_Min_Clearance = New System.Windows.Forms.Label()
        Me.LAB_AdditionalReduction = New System.Windows.Forms.Label()
        Me.TXT_AdditionalReduction = New System.Windows.Forms.TextBox()
        Me.Lbl_Additional_Reduction = New System.Windows.Forms.Label()
        Me.LAB_SteelCorrosion = New System.Windows.Forms.Label()
        Me.TXT_SteelCorrosion = New System.Windows.Forms.TextBox()
        Me.Lbl_Steel_Corrosion = New System.Windows.Forms.Label()
        Me.LAB_Add_Sec_Val = New System.Windows.Forms.Label()
        Me.TXT_Add_Sec_Val = New System.Windows.Forms.TextBox()
        Me.Lbl_Add_Sec_Val = New System.Windows.Forms.Label()
        Me.CBX_Rv = New System.Windows.Forms.ComboBox()
        Me.CBX_Rtop = New System.Windows.Forms.ComboBox()
        Me.Lbl_Def_Shear_Reinf = New System.Windows.Forms.Label()
        Me.Lbl_Def_Tensile_Reinf = New System.Windows.Forms.Label()
        Me.Panel_Image = New Elegant.Ui.Panel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.Panel_Calculations.SuspendLayout()
        Me.GRB_Calculations.SuspendLayout()
        Me.GRB_Data.SuspendLayout()
        Me.Panel_DL_Dw.SuspendLayout()
        Me.Panel_Image.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Location = New System.Drawing.Point(0, 115)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(490, 259)
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.BTNOk)
        Me.Panel3.Controls.Add(Me.BTNCancel)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 340)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(490, 34)
        Me.Panel3.TabIndex = 83
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "bf13b24c-92fa-4290-8ba7-894da354aec8"
        Me.BTNCancel.Location = New System.Drawing.Point(415, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 34)
        Me.BTNCancel.TabIndex = 69
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "950c43d8-73d0-4bd7-ba9c-7f267760cc04"
        Me.BTNOk.Location = New System.Drawing.Point(340, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 34)
        Me.BTNOk.TabIndex = 68
        Me.BTNOk.Text = "OK"
        '
        'Panel_Calculations
        '
        Me.Panel_Calculations.Controls.Add(Me.BTN_Estimate)
        Me.Panel_Calculations.Controls.Add(Me.GRB_Calculations)
        Me.Panel_Calculations.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel_Calculations.Location = New System.Drawing.Point(265, 115)
        Me.Panel_Calculations.Name = "Panel_Calculations"
        Me.Panel_Calculations.Size = New System.Drawing.Size(225, 225)
        Me.Panel_Calculations.TabIndex = 85
        '
        'BTN_Estimate
        '
        Me.BTN_Estimate.Id = "b9932ce8-a2c8-4730-9b8f-48ccb329b783"
        Me.BTN_Estimate.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_Estimate.Location = New System.Drawing.Point(45, 171)
        Me.BTN_Estimate.Name = "BTN_Estimate"
        Me.BTN_Estimate.Size = New System.Drawing.Size(138, 43)
        Me.BTN_Estimate.TabIndex = 70
        Me.BTN_Estimate.Text = "Calculate"
        '
        'GRB_Calculations
        '
        Me.GRB_Calculations.Controls.Add(Me.RichTextBox1)
        Me.GRB_Calculations.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Calculations.Location = New System.Drawing.Point(0, 0)
        Me.GRB_Calculations.Name = "GRB_Calculations"
        Me.GRB_Calculations.Size = New System.Drawing.Size(225, 152)
        Me.GRB_Calculations.TabIndex = 0
        Me.GRB_Calculations.TabStop = False
        Me.GRB_Calculations.Text = "Calculations"
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.RichTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox1.Location = New System.Drawing.Point(3, 16)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(219, 133)
        Me.RichTextBox1.TabIndex = 0
        Me.RichTextBox1.Text = ""
        '
        'GRB_Data
        '
        Me.GRB_Data.Controls.Add(Me.Lbl_add_prot_cont_2)
        Me.GRB_Data.Controls.Add(Me.Lbl_add_red_cont)
        Me.GRB_Data.Controls.Add(Me.Panel_DL_Dw)
        Me.GRB_Data.Controls.Add(Me.LAD_Dev)
        Me.GRB_Data.Controls.Add(Me.TXT_Dev)
        Me.GRB_Data.Controls.Add(Me.Lbl_Dev)
        Me.GRB_Data.Controls.Add(Me.LAB_Min_Clearance)
        Me.GRB_Data.Controls.Add(Me.TXT_Min_Clearance)
        Me.GRB_Data.Controls.Add(Me.Lbl_Min_Clearance)
        Me.GRB_Data.Controls.Add(Me.LAB_AdditionalReduction)
        Me.GRB_Data.Controls.Add(Me.TXT_AdditionalReduction)
        Me.GRB_Data.Controls.Add(Me.Lbl_Additional_Reduction)
        Me.GRB_Data.Controls.Add(Me.LAB_SteelCorrosion)
        Me.GRB_Data.Controls.Add(Me.TXT_SteelCorrosion)
        Me.GRB_Data.Controls.Add(Me.Lbl_Steel_Corrosion)
        Me.GRB_Data.Controls.Add(Me.LAB_Add_Sec_Val)
        Me.GRB_Data.Controls.Add(Me.TXT_Add_Sec_Val)
        Me.GRB_Data.Controls.Add(Me.Lbl_Add_Sec_Val)
        Me.GRB_Data.Controls.Add(Me.CBX_Rv)
        Me.GRB_Data.Controls.Add(Me.CBX_Rtop)
        Me.GRB_Data.Controls.Add(Me.Lbl_Def_Shear_Reinf)
        Me.GRB_Data.Controls.Add(Me.Lbl_Def_Tensile_Reinf)
        Me.GRB_Data.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_Data.Location = New System.Drawing.Point(0, 115)
        Me.GRB_Data.Name = "GRB_Data"
        Me.GRB_Data.Size = New System.Drawing.Size(265, 225)
        Me.GRB_Data.TabIndex = 86
        Me.GRB_Data.TabStop = False
        Me.GRB_Data.Text = "Properties"
        '
        'Lbl_add_prot_cont_2
        '
        Me.Lbl_add_prot_cont_2.AutoSize = True
        Me.Lbl_add_prot_cont_2.Location = New System.Drawing.Point(5, 179)
        Me.Lbl_add_prot_cont_2.Name = "Lbl_add_prot_cont_2"
        Me.Lbl_add_prot_cont_2.Size = New System.Drawing.Size(114, 13)
        Me.Lbl_add_prot_cont_2.TabIndex = 176
        Me.Lbl_add_prot_cont_2.Text = "of additional protection"
        '
        'Lbl_add_red_cont
        '
        Me.Lbl_add_red_cont.AutoSize = True
        Me.Lbl_add_red_cont.Location = New System.Drawing.Point(5, 139)
        Me.Lbl_add_red_cont.Name = "Lbl_add_red_cont"
        Me.Lbl_add_red_cont.Size = New System.Drawing.Size(84, 13)
        Me.Lbl_add_red_cont.TabIndex = 175
        Me.Lbl_add_red_cont.Text = "of stainless steel"
        '
        'Panel_DL_Dw
        '
        Me.Panel_DL_Dw.Controls.Add(Me.TXT_Dw)
        Me.Panel_DL_Dw.Controls.Add(Me.Lbl_Dl)
        Me.Panel_DL_Dw.Controls.Add(Me.Lbl_Dw)
        Me.Panel_DL_Dw.Controls.Add(Me.TXT_DL)
        Me.Panel_DL_Dw.Controls.Add(Me.LAB_DL)
        Me.Panel_DL_Dw.Controls.Add(Me.LAB_Dw)
        Me.Panel_DL_Dw.Location = New System.Drawing.Point(259, 19)
        Me.Panel_DL_Dw.Name = "Panel_DL_Dw"
        Me.Panel_DL_Dw.Size = New System.Drawing.Size(116, 52)
        Me.Panel_DL_Dw.TabIndex = 174
        '
        'TXT_Dw
        '
        Me.TXT_Dw.Location = New System.Drawing.Point(36, 29)
        Me.TXT_Dw.Name = "TXT_Dw"
        Me.TXT_Dw.ReadOnly = True
        Me.TXT_Dw.Size = New System.Drawing.Size(49, 20)
        Me.TXT_Dw.TabIndex = 156
        '
        'Lbl_Dl
        '
        Me.Lbl_Dl.AutoSize = True
        Me.Lbl_Dl.Location = New System.Drawing.Point(3, 9)
        Me.Lbl_Dl.Name = "Lbl_Dl"
        Me.Lbl_Dl.Size = New System.Drawing.Size(27, 13)
        Me.Lbl_Dl.TabIndex = 153
        Me.Lbl_Dl.Text = "DL="
        '
        'Lbl_Dw
        '
        Me.Lbl_Dw.AutoSize = True
        Me.Lbl_Dw.Location = New System.Drawing.Point(1, 32)
        Me.Lbl_Dw.Name = "Lbl_Dw"
        Me.Lbl_Dw.Size = New System.Drawing.Size(29, 13)
        Me.Lbl_Dw.TabIndex = 154
        Me.Lbl_Dw.Text = "Dw="
        '
        'TXT_DL
        '
        Me.TXT_DL.Location = New System.Drawing.Point(36, 6)
        Me.TXT_DL.Name = "TXT_DL"
        Me.TXT_DL.ReadOnly = True
        Me.TXT_DL.Size = New System.Drawing.Size(49, 20)
        Me.TXT_DL.TabIndex = 155
        '
        'LAB_DL
        '
        Me.LAB_DL.AutoSize = True
        Me.LAB_DL.Location = New System.Drawing.Point(87, 9)
        Me.LAB_DL.Name = "LAB_DL"
        Me.LAB_DL.Size = New System.Drawing.Size(23, 13)
        Me.LAB_DL.TabIndex = 157
        Me.LAB_DL.Text = "mm"
        '
        'LAB_Dw
        '
        Me.LAB_Dw.AutoSize = True
        Me.LAB_Dw.Location = New System.Drawing.Point(87, 32)
        Me.LAB_Dw.Name = "LAB_Dw"
        Me.LAB_Dw.Size = New System.Drawing.Size(23, 13)
        Me.LAB_Dw.TabIndex = 158
        Me.LAB_Dw.Text = "mm"
        '
        'LAD_Dev
        '
        Me.LAD_Dev.AutoSize = True
        Me.LAD_Dev.Location = New System.Drawing.Point(229, 201)
        Me.LAD_Dev.Name = "LAD_Dev"
        Me.LAD_Dev.Size = New System.Drawing.Size(23, 13)
        Me.LAD_Dev.TabIndex = 173
        Me.LAD_Dev.Text = "mm"
        '
        'TXT_Dev
        '
        Me.TXT_Dev.Location = New System.Drawing.Point(167, 198)
        Me.TXT_Dev.Name = "TXT_Dev"
        Me.TXT_Dev.Size = New System.Drawing.Size(56, 20)
        Me.TXT_Dev.TabIndex = 172
        '
        'Lbl_Dev
        '
        Me.Lbl_Dev.AutoSize = True
        Me.Lbl_Dev.Location = New System.Drawing.Point(3, 201)
        Me.Lbl_Dev.Name = "Lbl_Dev"
        Me.Lbl_Dev.Size = New System.Drawing.Size(151, 13)
        Me.Lbl_Dev.TabIndex = 171
        Me.Lbl_Dev.Text = "Design Tolerance to Deviation"
        '
        'LAB_Min_Clearance
        '
        Me.LAB_Min_Clearance.AutoSize = True
        Me.LAB_Min_Clearance.Location = New System.Drawing.Point(229, 162)
        Me.LAB_Min_Clearance.Name = "LAB_Min_Clearance"
        Me.LAB_Min_Clearance.Size = New System.Drawing.Size(23, 13)
        Me.LAB_Min_Clearance.TabIndex = 170
        Me.LAB_Min_Clearance.Text = "mm"
        '
        'TXT_Min_Clearance
        '
        Me.TXT_Min_Clearance.Location = New System.Drawing.Point(167, 159)
        Me.TXT_Min_Clearance.Name = "TXT_Min_Clearance"
        Me.TXT_Min_Clearance.Size = New System.Drawing.Size(56, 20)
        Me.TXT_Min_Clearance.TabIndex = 169
        '
        'Lbl_Min_Clearance
        '
        Me.Lbl_Min_Clearance.AutoSize = True
        Me.Lbl_Min_Clearance.Location = New System.Drawing.Point(3, 162)
        Me.Lbl_Min_Clearance.Name = "Lbl_Min_Clearance"
        Me.Lbl_Min_Clearance.Size = New System.Drawing.Size(140, 13)
        Me.Lbl_Min_Clearance.TabIndex = 168
        Me.Lbl_Min_Clearance.Text = "Additional Reduction for use"
        '
        'LAB_AdditionalReduction
        '
        Me.LAB_AdditionalReduction.AutoSize = True
        Me.LAB_AdditionalReduction.Location = New System.Drawing.Point(229, 124)
        Me.LAB_AdditionalReduction.Name = "LAB_AdditionalReduction"
        Me.LAB_AdditionalReduction.Size = New System.Drawing.Size(23, 13)
        Me.LAB_AdditionalReduction.TabIndex = 167
        Me.LAB_AdditionalReduction.Text = "mm"
        '
        'TXT_AdditionalReduction
        '
        Me.TXT_AdditionalReduction.Location = New System.Drawing.Point(167, 121)
        Me.TXT_AdditionalReduction.Name = "TXT_AdditionalReduction"
        Me.TXT_AdditionalReduction.Size = New System.Drawing.Size(56, 20)
        Me.TXT_AdditionalReduction.TabIndex = 166
        '
        'Lbl_Additional_Reduction
        '
        Me.Lbl_Additional_Reduction.AutoSize = True
        Me.Lbl_Additional_Reduction.Location = New System.Drawing.Point(3, 124)
        Me.Lbl_Additional_Reduction.Name = "Lbl_Additional_Reduction"
        Me.Lbl_Additional_Reduction.Size = New System.Drawing.Size(140, 13)
        Me.Lbl_Additional_Reduction.TabIndex = 165
        Me.Lbl_Additional_Reduction.Text = "Additional Reduction for use"
        '
        'LAB_SteelCorrosion
        '
        Me.LAB_SteelCorrosion.AutoSize = True
        Me.LAB_SteelCorrosion.Location = New System.Drawing.Point(229, 99)
        Me.LAB_SteelCorrosion.Name = "LAB_SteelCorrosion"
        Me.LAB_SteelCorrosion.Size = New System.Drawing.Size(23, 13)
        Me.LAB_SteelCorrosion.TabIndex = 164
        Me.LAB_SteelCorrosion.Text = "mm"
        '
        'TXT_SteelCorrosion
        '
        Me.TXT_SteelCorrosion.Location = New System.Drawing.Point(167, 96)
        Me.TXT_SteelCorrosion.Name = "TXT_SteelCorrosion"
        Me.TXT_SteelCorrosion.Size = New System.Drawing.Size(56, 20)
        Me.TXT_SteelCorrosion.TabIndex = 163
        '
        'Lbl_Steel_Corrosion
        '
        Me.Lbl_Steel_Corrosion.AutoSize = True
        Me.Lbl_Steel_Corrosion.Location = New System.Drawing.Point(3, 99)
        Me.Lbl_Steel_Corrosion.Name = "Lbl_Steel_Corrosion"
        Me.Lbl_Steel_Corrosion.Size = New System.Drawing.Size(78, 13)
        Me.Lbl_Steel_Corrosion.TabIndex = 162
        Me.Lbl_Steel_Corrosion.Text = "Steel Corrosion"
        '
        'LAB_Add_Sec_Val
        '
        Me.LAB_Add_Sec_Val.AutoSize = True
        Me.LAB_Add_Sec_Val.Location = New System.Drawing.Point(229, 75)
        Me.LAB_Add_Sec_Val.Name = "LAB_Add_Sec_Val"
        Me.LAB_Add_Sec_Val.Size = New System.Drawing.Size(23, 13)
        Me.LAB_Add_Sec_Val.TabIndex = 161
        Me.LAB_Add_Sec_Val.Text = "mm"
        '
        'TXT_Add_Sec_Val
        '
        Me.TXT_Add_Sec_Val.Location = New System.Drawing.Point(167, 72)
        Me.TXT_Add_Sec_Val.Name = "TXT_Add_Sec_Val"
        Me.TXT_Add_Sec_Val.Size = New System.Drawing.Size(56, 20)
        Me.TXT_Add_Sec_Val.TabIndex = 160
        '
        'Lbl_Add_Sec_Val
        '
        Me.Lbl_Add_Sec_Val.AutoSize = True
        Me.Lbl_Add_Sec_Val.Location = New System.Drawing.Point(3, 75)
        Me.Lbl_Add_Sec_Val.Name = "Lbl_Add_Sec_Val"
        Me.Lbl_Add_Sec_Val.Size = New System.Drawing.Size(119, 13)
        Me.Lbl_Add_Sec_Val.TabIndex = 159
        Me.Lbl_Add_Sec_Val.Text = "Additional Safety Value:"
        '
        'CBX_Rv
        '
        Me.CBX_Rv.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CBX_Rv.Location = New System.Drawing.Point(167, 47)
        Me.CBX_Rv.Name = "CBX_Rv"
        Me.CBX_Rv.Size = New System.Drawing.Size(56, 21)
        Me.CBX_Rv.TabIndex = 152
        '
        'CBX_Rtop
        '
        Me.CBX_Rtop.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CBX_Rtop.Location = New System.Drawing.Point(167, 24)
        Me.CBX_Rtop.Name = "CBX_Rtop"
        Me.CBX_Rtop.Size = New System.Drawing.Size(56, 21)
        Me.CBX_Rtop.TabIndex = 151
        '
        'Lbl_Def_Shear_Reinf
        '
        Me.Lbl_Def_Shear_Reinf.AutoSize = True
        Me.Lbl_Def_Shear_Reinf.Location = New System.Drawing.Point(3, 50)
        Me.Lbl_Def_Shear_Reinf.Name = "Lbl_Def_Shear_Reinf"
        Me.Lbl_Def_Shear_Reinf.Size = New System.Drawing.Size(146, 13)
        Me.Lbl_Def_Shear_Reinf.TabIndex = 1
        Me.Lbl_Def_Shear_Reinf.Text = "Define Shear Reinf. diameter:"
        '
        'Lbl_Def_Tensile_Reinf
        '
        Me.Lbl_Def_Tensile_Reinf.AutoSize = True
        Me.Lbl_Def_Tensile_Reinf.Location = New System.Drawing.Point(3, 27)
        Me.Lbl_Def_Tensile_Reinf.Name = "Lbl_Def_Tensile_Reinf"
        Me.Lbl_Def_Tensile_Reinf.Size = New System.Drawing.Size(152, 13)
        Me.Lbl_Def_Tensile_Reinf.TabIndex = 0
        Me.Lbl_Def_Tensile_Reinf.Text = "Define Tensile Reinf. diameter:"
        '
        'Panel_Image
        '
        Me.Panel_Image.Controls.Add(Me.PictureBox2)
        Me.Panel_Image.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_Image.Id = "3a117f71-c865-4b48-8392-360d386a2225"
        Me.Panel_Image.Location = New System.Drawing.Point(0, 0)
        Me.Panel_Image.Name = "Panel_Image"
        Me.Panel_Image.Size = New System.Drawing.Size(490, 115)
        Me.Panel_Image.TabIndex = 87
        Me.Panel_Image.Text = "Panel1"
        '
        'PictureBox2
        '
        Me.PictureBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(490, 115)
        Me.PictureBox2.TabIndex = 0
        Me.PictureBox2.TabStop = False
        '
        'FRM_ClearenceCalculations
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(490, 374)
        Me.Controls.Add(Me.GRB_Data)
        Me.Controls.Add(Me.Panel_Calculations)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Panel_Image)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_ClearanceCalculations"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Clearance Calculations"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel_Calculations.ResumeLayout(False)
        Me.GRB_Calculations.ResumeLayout(False)
        Me.GRB_Data.ResumeLayout(False)
        Me.GRB_Data.PerformLayout()
        Me.Panel_DL_Dw.ResumeLayout(False)
        Me.Panel_DL_Dw.PerformLayout()
        Me.Panel_Image.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents Panel3 As Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents Panel_Calculations As System.Windows.Forms.Panel
    Friend WithEvents BTN_Estimate As Elegant.Ui.Button
    Friend WithEvents GRB_Calculations As System.Windows.Forms.GroupBox
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents GRB_Data As GroupBox
    Friend WithEvents Lbl_add_prot_cont_2 As Label
    Friend WithEvents Lbl_add_red_cont As Label
    Friend WithEvents Panel_DL_Dw As Panel
    Friend WithEvents TXT_Dw As TextBox
    Friend WithEvents Lbl_Dl As Label
    Friend WithEvents Lbl_Dw As Label
    Friend WithEvents TXT_DL As TextBox
    Friend WithEvents LAB_DL As Label
    Friend WithEvents LAB_Dw As Label
    Friend WithEvents LAD_Dev As Label
    Friend WithEvents TXT_Dev As TextBox
    Friend WithEvents Lbl_Dev As Label
    Friend WithEvents LAB_Min_Clearance As Label
    Friend WithEvents TXT_Min_Clearance As TextBox
    Friend WithEvents Lbl_Min_Clearance As Label
    Friend WithEvents LAB_AdditionalReduction As Label
    Friend WithEvents TXT_AdditionalReduction As TextBox
    Friend WithEvents Lbl_Additional_Reduction As Label
    Friend WithEvents LAB_SteelCorrosion As Label
    Friend WithEvents TXT_SteelCorrosion As TextBox
    Friend WithEvents Lbl_Steel_Corrosion As Label
    Friend WithEvents LAB_Add_Sec_Val As Label
    Friend WithEvents TXT_Add_Sec_Val As TextBox
    Friend WithEvents Lbl_Add_Sec_Val As Label
    Friend WithEvents CBX_Rv As ComboBox
    Friend WithEvents CBX_Rtop As ComboBox
    Friend WithEvents Lbl_Def_Shear_Reinf As Label
    Friend WithEvents Lbl_Def_Tensile_Reinf As Label
    Friend WithEvents Panel_Image As Elegant.Ui.Panel
    Friend WithEvents PictureBox2 As PictureBox
End Class
End Namespace
