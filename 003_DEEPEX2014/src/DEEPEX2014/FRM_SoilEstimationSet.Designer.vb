Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_SoilEstimationSet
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
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CHK_Su = New System.Windows.Forms.CheckedListBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CHK_FR = New System.Windows.Forms.CheckedListBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CHK_DR = New System.Windows.Forms.CheckedListBox()
        Me.CHK_DENSITY = New System.Windows.Forms.CheckedListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.CHK_Elasticity = New System.Windows.Forms.CheckedListBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.CHK_Bonds = New System.Windows.Forms.CheckedListBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.CHK_Kreese = New System.Windows.Forms.CheckedListBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.CHK_e50 = New System.Windows.Forms.CheckedListBox()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.CHK_OCR = New System.Windows.Forms.CheckedListBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.LST = New System.Windows.Forms.ListBox()
        Me.RBTN_Delete1 = New Elegant.Ui.Button()
        Me.RBTN_New1 = New Elegant.Ui.Button()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTN_Reset = New Elegant.Ui.Button()
        Me.BTN_Analyze = New Elegant.Ui.Button()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.PAN_ALL = New System.Windows.Forms.Panel()
        Me.GRB_NAME = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_Percent = New System.Windows.Forms.TextBox()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.PAN_ALL.SuspendLayout()
        Me.GRB_NAME.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 54)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(706, 410)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(698, 384)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "2. Density and Strength"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CHK_Su)
        Me.GroupBox3.Controls.Add(Me.Panel3)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox3.Location = New System.Drawing.Point(335, 84)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(354, 297)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "2. C: Undrained Shear Strength"
        '
        'CHK_Su
        '
        Me.CHK_Su.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CHK_Su.FormattingEnabled = True
        Me.CHK_Su.Location = New System.Drawing.Point(3, 16)
        Me.CHK_Su.Name = "CHK_Su"
        Me.CHK_Su.Size = New System.Drawing.Size(348, 221)
        Me.CHK_Su.TabIndex = 5
        '
        'Panel3
        '
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(3, 237)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(348, 57)
        Me.Panel3.TabIndex = 3
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CHK_FR)
        Me.GroupBox2.Controls.Add(Me.Panel4)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox2.Location = New System.Drawing.Point(3, 84)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(332, 297)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "2. B: Effective Friction Angle"
        '
        'CHK_FR
        '
        Me.CHK_FR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CHK_FR.FormattingEnabled = True
        Me.CHK_FR.Location = New System.Drawing.Point(3, 16)
        Me.CHK_FR.Name = "CHK_FR"
        Me.CHK_FR.Size = New System.Drawing.Size(326, 221)
        Me.CHK_FR.TabIndex = 5
        '
        'Panel4
        '
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel4.Location = New System.Drawing.Point(3, 237)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(326, 57)
        Me.Panel4.TabIndex = 3
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CHK_DR)
        Me.GroupBox1.Controls.Add(Me.CHK_DENSITY)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(3, 16)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(692, 68)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "2.A: Soil Density"
        '
        'CHK_DR
        '
        Me.CHK_DR.Dock = System.Windows.Forms.DockStyle.Left
        Me.CHK_DR.FormattingEnabled = True
        Me.CHK_DR.Location = New System.Drawing.Point(332, 16)
        Me.CHK_DR.Name = "CHK_DR"
        Me.CHK_DR.Size = New System.Drawing.Size(354, 49)
        Me.CHK_DR.TabIndex = 7
        '
        'CHK_DENSITY
        '
        Me.CHK_DENSITY.Dock = System.Windows.Forms.DockStyle.Left
        Me.CHK_DENSITY.FormattingEnabled = True
        Me.CHK_DENSITY.Location = New System.Drawing.Point(3, 16)
        Me.CHK_DENSITY.Name = "CHK_DENSITY"
        Me.CHK_DENSITY.Size = New System.Drawing.Size(329, 49)
        Me.CHK_DENSITY.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(692, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Select Equations to use for estimating soil parameters"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.CHK_Elasticity)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(698, 384)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "3. Elasticity"
        '
        'CHK_Elasticity
        '
        Me.CHK_Elasticity.Dock = System.Windows.Forms.DockStyle.Left
        Me.CHK_Elasticity.FormattingEnabled = True
        Me.CHK_Elasticity.Location = New System.Drawing.Point(0, 0)
        Me.CHK_Elasticity.Name = "CHK_Elasticity"
        Me.CHK_Elasticity.Size = New System.Drawing.Size(451, 384)
        Me.CHK_Elasticity.TabIndex = 7
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.GroupBox7)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(698, 384)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "4. Bond Resistances"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.CHK_Bonds)
        Me.GroupBox7.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox7.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(698, 306)
        Me.GroupBox7.TabIndex = 4
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "4.A: Bond Resistance from SPT (transformed to Pressure Meter)"
        '
        'CHK_Bonds
        '
        Me.CHK_Bonds.Dock = System.Windows.Forms.DockStyle.Left
        Me.CHK_Bonds.FormattingEnabled = True
        Me.CHK_Bonds.Location = New System.Drawing.Point(3, 16)
        Me.CHK_Bonds.Name = "CHK_Bonds"
        Me.CHK_Bonds.Size = New System.Drawing.Size(518, 287)
        Me.CHK_Bonds.TabIndex = 6
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage4.Controls.Add(Me.GroupBox5)
        Me.TabPage4.Controls.Add(Me.GroupBox4)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(698, 384)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "5. Lateral Pile"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.CHK_Kreese)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox5.Location = New System.Drawing.Point(3, 71)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(692, 68)
        Me.GroupBox5.TabIndex = 4
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "4.B: Frictional soils k"
        '
        'CHK_Kreese
        '
        Me.CHK_Kreese.Dock = System.Windows.Forms.DockStyle.Left
        Me.CHK_Kreese.FormattingEnabled = True
        Me.CHK_Kreese.Location = New System.Drawing.Point(3, 16)
        Me.CHK_Kreese.Name = "CHK_Kreese"
        Me.CHK_Kreese.Size = New System.Drawing.Size(411, 49)
        Me.CHK_Kreese.TabIndex = 6
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.CHK_e50)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(692, 68)
        Me.GroupBox4.TabIndex = 3
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "4.A: Clays lateral stiffness e50"
        '
        'CHK_e50
        '
        Me.CHK_e50.Dock = System.Windows.Forms.DockStyle.Left
        Me.CHK_e50.FormattingEnabled = True
        Me.CHK_e50.Location = New System.Drawing.Point(3, 16)
        Me.CHK_e50.Name = "CHK_e50"
        Me.CHK_e50.Size = New System.Drawing.Size(411, 49)
        Me.CHK_e50.TabIndex = 6
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage5.Controls.Add(Me.GroupBox6)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(698, 384)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "6. OCR"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.CHK_OCR)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox6.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(692, 68)
        Me.GroupBox6.TabIndex = 3
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "6.A: OCR"
        '
        'CHK_OCR
        '
        Me.CHK_OCR.Dock = System.Windows.Forms.DockStyle.Left
        Me.CHK_OCR.FormattingEnabled = True
        Me.CHK_OCR.Location = New System.Drawing.Point(3, 16)
        Me.CHK_OCR.Name = "CHK_OCR"
        Me.CHK_OCR.Size = New System.Drawing.Size(415, 49)
        Me.CHK_OCR.TabIndex = 6
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.Panel2)
        Me.GroupBox9.Controls.Add(Me.RBTN_Delete1)
        Me.GroupBox9.Controls.Add(Me.RBTN_New1)
        Me.GroupBox9.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox9.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(130, 464)
        Me.GroupBox9.TabIndex = 48
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Sets"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.LST)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(3, 16)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(124, 381)
        Me.Panel2.TabIndex = 6
        '
        'LST
        '
        Me.LST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST.Location = New System.Drawing.Point(0, 0)
        Me.LST.Name = "LST"
        Me.LST.Size = New System.Drawing.Size(124, 381)
        Me.LST.TabIndex = 0
        '
        'RBTN_Delete1
        '
        Me.RBTN_Delete1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_Delete1.Id = "48e3c995-d16e-4bd7-bbdd-738555c320fd"
        Me.RBTN_Delete1.Location = New System.Drawing.Point(3, 397)
        Me.RBTN_Delete1.Name = "RBTN_Delete1"
        Me.RBTN_Delete1.Size = New System.Drawing.Size(124, 32)
        Me.RBTN_Delete1.TabIndex = 5
        Me.RBTN_Delete1.Text = "Delete Selected Set"
        Me.RBTN_Delete1.WordWrap = True
        '
        'RBTN_New1
        '
        Me.RBTN_New1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_New1.Id = "e97cbfab-32bc-4720-96ae-4862bb37f49a"
        Me.RBTN_New1.Location = New System.Drawing.Point(3, 429)
        Me.RBTN_New1.Name = "RBTN_New1"
        Me.RBTN_New1.Size = New System.Drawing.Size(124, 32)
        Me.RBTN_New1.TabIndex = 4
        Me.RBTN_New1.Text = "Add New Set"
        Me.RBTN_New1.WordWrap = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTN_Reset)
        Me.Panel1.Controls.Add(Me.BTN_Analyze)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 464)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(836, 29)
        Me.Panel1.TabIndex = 47
        Me.Panel1.Text = "Panel1"
        '
        'BTN_Reset
        '
        Me.BTN_Reset.Id = "93fb982f-4b27-4ea9-b3fd-177a67ef48a7"
        Me.BTN_Reset.Location = New System.Drawing.Point(9, 3)
        Me.BTN_Reset.Name = "BTN_Reset"
        Me.BTN_Reset.Size = New System.Drawing.Size(189, 23)
        Me.BTN_Reset.TabIndex = 46
        Me.BTN_Reset.Text = "Reset to suggested methods"
        '
        'BTN_Analyze
        '
        Me.BTN_Analyze.Id = "14f853c4-46b5-442a-aeb1-bf3f4fdfa19f"
        Me.BTN_Analyze.Location = New System.Drawing.Point(338, 3)
        Me.BTN_Analyze.Name = "BTN_Analyze"
        Me.BTN_Analyze.Size = New System.Drawing.Size(201, 23)
        Me.BTN_Analyze.TabIndex = 45
        Me.BTN_Analyze.Text = "Perform Statistical Analysis"
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "f35daa99-9465-477f-b691-bb84fb0eb24b"
        Me.BTNCancel.Location = New System.Drawing.Point(666, 2)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "19bb9f0f-d7bc-4d7d-87e8-fb3936fc2bd2"
        Me.BTNOk.Location = New System.Drawing.Point(580, 2)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 23)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'PAN_ALL
        '
        Me.PAN_ALL.Controls.Add(Me.TabControl1)
        Me.PAN_ALL.Controls.Add(Me.GRB_NAME)
        Me.PAN_ALL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PAN_ALL.Enabled = False
        Me.PAN_ALL.Location = New System.Drawing.Point(130, 0)
        Me.PAN_ALL.Name = "PAN_ALL"
        Me.PAN_ALL.Size = New System.Drawing.Size(706, 464)
        Me.PAN_ALL.TabIndex = 49
        '
        'GRB_NAME
        '
        Me.GRB_NAME.Controls.Add(Me.Label2)
        Me.GRB_NAME.Controls.Add(Me.Label3)
        Me.GRB_NAME.Controls.Add(Me.TXT_Percent)
        Me.GRB_NAME.Controls.Add(Me.TXT_Name)
        Me.GRB_NAME.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_NAME.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_NAME.Location = New System.Drawing.Point(0, 0)
        Me.GRB_NAME.Name = "GRB_NAME"
        Me.GRB_NAME.Size = New System.Drawing.Size(706, 54)
        Me.GRB_NAME.TabIndex = 44
        Me.GRB_NAME.TabStop = False
        Me.GRB_NAME.Text = "1. Name and material"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(542, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(15, 13)
        Me.Label2.TabIndex = 50
        Me.Label2.Text = "%"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(310, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(162, 36)
        Me.Label3.TabIndex = 49
        Me.Label3.Text = "Determine confidence values at Lower bound"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Percent
        '
        Me.TXT_Percent.Location = New System.Drawing.Point(474, 24)
        Me.TXT_Percent.Name = "TXT_Percent"
        Me.TXT_Percent.Size = New System.Drawing.Size(67, 20)
        Me.TXT_Percent.TabIndex = 48
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(6, 24)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(252, 20)
        Me.TXT_Name.TabIndex = 0
        '
        'FRM_SoilEstimationSet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(836, 493)
        Me.Controls.Add(Me.PAN_ALL)
        Me.Controls.Add(Me.GroupBox9)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_SoilEstimationSet"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Soil Estimation Sets"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.PAN_ALL.ResumeLayout(False)
        Me.GRB_NAME.ResumeLayout(False)
        Me.GRB_NAME.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents LST As System.Windows.Forms.ListBox
    Friend WithEvents RBTN_Delete1 As Elegant.Ui.Button
    Friend WithEvents RBTN_New1 As Elegant.Ui.Button
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents PAN_ALL As System.Windows.Forms.Panel
    Friend WithEvents GRB_NAME As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents CHK_FR As System.Windows.Forms.CheckedListBox
    Friend WithEvents CHK_DENSITY As System.Windows.Forms.CheckedListBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_Su As System.Windows.Forms.CheckedListBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents BTN_Analyze As Elegant.Ui.Button
    Friend WithEvents CHK_Elasticity As System.Windows.Forms.CheckedListBox
    Friend WithEvents BTN_Reset As Elegant.Ui.Button
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_e50 As System.Windows.Forms.CheckedListBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_Kreese As System.Windows.Forms.CheckedListBox
    Friend WithEvents CHK_DR As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_Percent As System.Windows.Forms.TextBox
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_OCR As System.Windows.Forms.CheckedListBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_Bonds As System.Windows.Forms.CheckedListBox
End Class
End Namespace
