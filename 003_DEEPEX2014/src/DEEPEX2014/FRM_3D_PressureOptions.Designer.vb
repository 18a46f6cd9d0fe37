Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_3D_PressureOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.GRB_2A = New System.Windows.Forms.GroupBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.LAB_L5 = New System.Windows.Forms.Label()
        Me.TXT_AutoKa_DZ = New Elegant.Ui.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_AutoKa_Dxi = New Elegant.Ui.TextBox()
        Me.PAN_2 = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_AutoKa_XmaxM = New Elegant.Ui.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_AUTOKa_Xmin_M = New Elegant.Ui.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TXT_AutoKa_Np = New Elegant.Ui.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TXT_AutoKa_DXtol = New Elegant.Ui.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CHK_AutoAct_3D = New System.Windows.Forms.CheckBox()
        Me.GRB_3DACT = New System.Windows.Forms.GroupBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TXT_RC_SideACT = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.PAN_LIM_SVEACT = New System.Windows.Forms.Panel()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TXT_3DACT_HP = New System.Windows.Forms.TextBox()
        Me.CHK_Wedge3D_ACT_Hwall = New System.Windows.Forms.CheckBox()
        Me.CHK_Wedge3D_Act_LimitSVE = New System.Windows.Forms.CheckBox()
        Me.LAB_L7 = New System.Windows.Forms.Label()
        Me.TXT_Width3D_ACT = New System.Windows.Forms.TextBox()
        Me.LAB_L11 = New System.Windows.Forms.Label()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CBX_ApplyStage = New System.Windows.Forms.ComboBox()
        Me.PAN_ApplyToStages = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CBX_Stage2 = New System.Windows.Forms.ComboBox()
        Me.CBX_Stage1 = New System.Windows.Forms.ComboBox()
        Me.RB_Apply_FromStageToStage = New System.Windows.Forms.RadioButton()
        Me.RB_Apply_ToStage = New System.Windows.Forms.RadioButton()
        Me.RB_ApplyToAll = New System.Windows.Forms.RadioButton()
        Me.GRB_2B = New System.Windows.Forms.GroupBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.TXT_AutoKp_DZ = New Elegant.Ui.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TXT_AutoKp_Dxi = New Elegant.Ui.TextBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TXT_AutoKp_XmaxM = New Elegant.Ui.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TXT_AUTOKp_Xmin_M = New Elegant.Ui.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TXT_AutoKp_Np = New Elegant.Ui.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TXT_AutoKp_DXtol = New Elegant.Ui.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.GRB_3DPAS = New System.Windows.Forms.GroupBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TXT_RC_SidePAS = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.PAN_LIM_SVEPAS = New System.Windows.Forms.Panel()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TXT_3DPAS_HP = New System.Windows.Forms.TextBox()
        Me.CHK_Wedge3D_Pass_Hwall = New System.Windows.Forms.CheckBox()
        Me.CHK_Wedge3D_Pas_LimitSVE = New System.Windows.Forms.CheckBox()
        Me.LAB_L8 = New System.Windows.Forms.Label()
        Me.TXT_Width3D_PAS = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.CHK_AutoPass_3D = New System.Windows.Forms.CheckBox()
        Me.LAB_L6 = New System.Windows.Forms.Label()
        Me.LAB_L4 = New System.Windows.Forms.Label()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.CHK_DR_UseSimple = New System.Windows.Forms.CheckBox()
        Me.PAN_DR_AUTO = New System.Windows.Forms.Panel()
        Me.GRB_2A.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.PAN_2.SuspendLayout()
        Me.GRB_3DACT.SuspendLayout()
        Me.PAN_LIM_SVEACT.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.PAN_ApplyToStages.SuspendLayout()
        Me.GRB_2B.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GRB_3DPAS.SuspendLayout()
        Me.PAN_LIM_SVEPAS.SuspendLayout()
        Me.PAN_DR_AUTO.SuspendLayout()
        Me.SuspendLayout()
        '
        'GRB_2A
        '
        Me.GRB_2A.Controls.Add(Me.Panel3)
        Me.GRB_2A.Controls.Add(Me.CHK_AutoAct_3D)
        Me.GRB_2A.Controls.Add(Me.GRB_3DACT)
        Me.GRB_2A.Dock = System.Windows.Forms.DockStyle.Left
        Me.GRB_2A.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GRB_2A.Location = New System.Drawing.Point(0, 0)
        Me.GRB_2A.Name = "GRB_2A"
        Me.GRB_2A.Size = New System.Drawing.Size(319, 430)
        Me.GRB_2A.TabIndex = 57
        Me.GRB_2A.TabStop = False
        Me.GRB_2A.Text = "1: Active Pressure Search Options"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.PAN_DR_AUTO)
        Me.Panel3.Controls.Add(Me.CHK_DR_UseSimple)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Enabled = False
        Me.Panel3.Location = New System.Drawing.Point(3, 33)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(313, 223)
        Me.Panel3.TabIndex = 65
        '
        'LAB_L5
        '
        Me.LAB_L5.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.LAB_L5.Location = New System.Drawing.Point(194, 165)
        Me.LAB_L5.Name = "LAB_L5"
        Me.LAB_L5.Size = New System.Drawing.Size(97, 19)
        Me.LAB_L5.TabIndex = 62
        Me.LAB_L5.Text = "ft"
        Me.LAB_L5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_AutoKa_DZ
        '
        Me.TXT_AutoKa_DZ.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_AutoKa_DZ.Id = "ba3b5d99-1215-4691-b6cc-c84dc9919ab3"
        Me.TXT_AutoKa_DZ.Location = New System.Drawing.Point(140, 163)
        Me.TXT_AutoKa_DZ.Name = "TXT_AutoKa_DZ"
        Me.TXT_AutoKa_DZ.Size = New System.Drawing.Size(50, 21)
        Me.TXT_AutoKa_DZ.TabIndex = 61
        Me.TXT_AutoKa_DZ.Text = "0.25"
        Me.TXT_AutoKa_DZ.TextEditorWidth = 44
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label18.Location = New System.Drawing.Point(6, 162)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(129, 19)
        Me.Label18.TabIndex = 60
        Me.Label18.Text = "Intervals along wall"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'LAB_L2
        '
        Me.LAB_L2.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.LAB_L2.Location = New System.Drawing.Point(194, 137)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(97, 19)
        Me.LAB_L2.TabIndex = 59
        Me.LAB_L2.Text = "ft"
        Me.LAB_L2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_L1
        '
        Me.LAB_L1.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.LAB_L1.Location = New System.Drawing.Point(194, 104)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(97, 19)
        Me.LAB_L1.TabIndex = 58
        Me.LAB_L1.Text = "ft"
        Me.LAB_L1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_AutoKa_Dxi
        '
        Me.TXT_AutoKa_Dxi.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_AutoKa_Dxi.Id = "8e2b7a77-119e-4531-9cdd-6f7b8d43c033"
        Me.TXT_AutoKa_Dxi.Location = New System.Drawing.Point(140, 135)
        Me.TXT_AutoKa_Dxi.Name = "TXT_AutoKa_Dxi"
        Me.TXT_AutoKa_Dxi.Size = New System.Drawing.Size(50, 21)
        Me.TXT_AutoKa_Dxi.TabIndex = 56
        Me.TXT_AutoKa_Dxi.Text = "0.25"
        Me.TXT_AutoKa_Dxi.TextEditorWidth = 44
        '
        'PAN_2
        '
        Me.PAN_2.Controls.Add(Me.Label9)
        Me.PAN_2.Controls.Add(Me.Label8)
        Me.PAN_2.Controls.Add(Me.TXT_AutoKa_XmaxM)
        Me.PAN_2.Controls.Add(Me.Label3)
        Me.PAN_2.Controls.Add(Me.TXT_AUTOKa_Xmin_M)
        Me.PAN_2.Controls.Add(Me.Label4)
        Me.PAN_2.Location = New System.Drawing.Point(0, 40)
        Me.PAN_2.Name = "PAN_2"
        Me.PAN_2.Size = New System.Drawing.Size(279, 61)
        Me.PAN_2.TabIndex = 57
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label9.Location = New System.Drawing.Point(194, 37)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(97, 19)
        Me.Label9.TabIndex = 57
        Me.Label9.Text = "x Hwall"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label8.Location = New System.Drawing.Point(194, 9)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(97, 19)
        Me.Label8.TabIndex = 56
        Me.Label8.Text = "x Hwall"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_AutoKa_XmaxM
        '
        Me.TXT_AutoKa_XmaxM.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_AutoKa_XmaxM.Id = "346de29f-96c5-4d8f-a0d8-8a4dd5ffa66f"
        Me.TXT_AutoKa_XmaxM.Location = New System.Drawing.Point(140, 35)
        Me.TXT_AutoKa_XmaxM.Name = "TXT_AutoKa_XmaxM"
        Me.TXT_AutoKa_XmaxM.Size = New System.Drawing.Size(50, 21)
        Me.TXT_AutoKa_XmaxM.TabIndex = 43
        Me.TXT_AutoKa_XmaxM.Text = "-8"
        Me.TXT_AutoKa_XmaxM.TextEditorWidth = 44
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label3.Location = New System.Drawing.Point(5, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(132, 18)
        Me.Label3.TabIndex = 42
        Me.Label3.Text = "Xsearch.max m2="
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_AUTOKa_Xmin_M
        '
        Me.TXT_AUTOKa_Xmin_M.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_AUTOKa_Xmin_M.Id = "9c6fbd21-2dc9-4e1b-b024-2abea34f2688"
        Me.TXT_AUTOKa_Xmin_M.Location = New System.Drawing.Point(140, 7)
        Me.TXT_AUTOKa_Xmin_M.Name = "TXT_AUTOKa_Xmin_M"
        Me.TXT_AUTOKa_Xmin_M.Size = New System.Drawing.Size(50, 21)
        Me.TXT_AUTOKa_Xmin_M.TabIndex = 41
        Me.TXT_AUTOKa_Xmin_M.Text = "-20"
        Me.TXT_AUTOKa_Xmin_M.TextEditorWidth = 44
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label4.Location = New System.Drawing.Point(11, 10)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(126, 18)
        Me.Label4.TabIndex = 40
        Me.Label4.Text = "Xsearch.min m1="
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label6.Location = New System.Drawing.Point(6, 134)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(129, 19)
        Me.Label6.TabIndex = 55
        Me.Label6.Text = "Initial DX"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TXT_AutoKa_Np
        '
        Me.TXT_AutoKa_Np.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_AutoKa_Np.Id = "7b1647d6-a591-45af-9933-d5ec1b0cc1e1"
        Me.TXT_AutoKa_Np.Location = New System.Drawing.Point(140, 18)
        Me.TXT_AutoKa_Np.Name = "TXT_AutoKa_Np"
        Me.TXT_AutoKa_Np.Size = New System.Drawing.Size(50, 21)
        Me.TXT_AutoKa_Np.TabIndex = 52
        Me.TXT_AutoKa_Np.Text = "4"
        Me.TXT_AutoKa_Np.TextEditorWidth = 44
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label5.Location = New System.Drawing.Point(6, 18)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(129, 19)
        Me.Label5.TabIndex = 51
        Me.Label5.Text = "Number of points"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TXT_AutoKa_DXtol
        '
        Me.TXT_AutoKa_DXtol.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_AutoKa_DXtol.Id = "b47d1d4b-3b7c-428b-9891-8c4d63234992"
        Me.TXT_AutoKa_DXtol.Location = New System.Drawing.Point(140, 104)
        Me.TXT_AutoKa_DXtol.Name = "TXT_AutoKa_DXtol"
        Me.TXT_AutoKa_DXtol.Size = New System.Drawing.Size(50, 21)
        Me.TXT_AutoKa_DXtol.TabIndex = 54
        Me.TXT_AutoKa_DXtol.Text = "0.1"
        Me.TXT_AutoKa_DXtol.TextEditorWidth = 44
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label7.Location = New System.Drawing.Point(6, 103)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(129, 19)
        Me.Label7.TabIndex = 53
        Me.Label7.Text = "DX tolerance"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'CHK_AutoAct_3D
        '
        Me.CHK_AutoAct_3D.AutoSize = True
        Me.CHK_AutoAct_3D.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_AutoAct_3D.Location = New System.Drawing.Point(3, 16)
        Me.CHK_AutoAct_3D.Name = "CHK_AutoAct_3D"
        Me.CHK_AutoAct_3D.Size = New System.Drawing.Size(313, 17)
        Me.CHK_AutoAct_3D.TabIndex = 63
        Me.CHK_AutoAct_3D.Text = "Consider 3D effects (side resistance)"
        Me.CHK_AutoAct_3D.UseVisualStyleBackColor = True
        '
        'GRB_3DACT
        '
        Me.GRB_3DACT.Controls.Add(Me.Label20)
        Me.GRB_3DACT.Controls.Add(Me.TXT_RC_SideACT)
        Me.GRB_3DACT.Controls.Add(Me.Label21)
        Me.GRB_3DACT.Controls.Add(Me.PAN_LIM_SVEACT)
        Me.GRB_3DACT.Controls.Add(Me.CHK_Wedge3D_Act_LimitSVE)
        Me.GRB_3DACT.Controls.Add(Me.LAB_L7)
        Me.GRB_3DACT.Controls.Add(Me.TXT_Width3D_ACT)
        Me.GRB_3DACT.Controls.Add(Me.LAB_L11)
        Me.GRB_3DACT.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GRB_3DACT.Location = New System.Drawing.Point(3, 262)
        Me.GRB_3DACT.Name = "GRB_3DACT"
        Me.GRB_3DACT.Size = New System.Drawing.Size(313, 165)
        Me.GRB_3DACT.TabIndex = 64
        Me.GRB_3DACT.TabStop = False
        Me.GRB_3DACT.Text = "3D Analysis options (wedge)"
        Me.GRB_3DACT.Visible = False
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(189, 41)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(24, 16)
        Me.Label20.TabIndex = 15
        Me.Label20.Text = "%"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_RC_SideACT
        '
        Me.TXT_RC_SideACT.Location = New System.Drawing.Point(141, 38)
        Me.TXT_RC_SideACT.Name = "TXT_RC_SideACT"
        Me.TXT_RC_SideACT.Size = New System.Drawing.Size(48, 20)
        Me.TXT_RC_SideACT.TabIndex = 14
        Me.TXT_RC_SideACT.Text = "3"
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(12, 40)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(128, 18)
        Me.Label21.TabIndex = 13
        Me.Label21.Text = "Side c reduction"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_LIM_SVEACT
        '
        Me.PAN_LIM_SVEACT.Controls.Add(Me.Label17)
        Me.PAN_LIM_SVEACT.Controls.Add(Me.TXT_3DACT_HP)
        Me.PAN_LIM_SVEACT.Controls.Add(Me.CHK_Wedge3D_ACT_Hwall)
        Me.PAN_LIM_SVEACT.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_LIM_SVEACT.Location = New System.Drawing.Point(3, 84)
        Me.PAN_LIM_SVEACT.Name = "PAN_LIM_SVEACT"
        Me.PAN_LIM_SVEACT.Size = New System.Drawing.Size(307, 78)
        Me.PAN_LIM_SVEACT.TabIndex = 12
        Me.PAN_LIM_SVEACT.Visible = False
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(186, 31)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(73, 16)
        Me.Label17.TabIndex = 12
        Me.Label17.Text = "% of H"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_3DACT_HP
        '
        Me.TXT_3DACT_HP.Location = New System.Drawing.Point(135, 28)
        Me.TXT_3DACT_HP.Name = "TXT_3DACT_HP"
        Me.TXT_3DACT_HP.Size = New System.Drawing.Size(48, 20)
        Me.TXT_3DACT_HP.TabIndex = 11
        Me.TXT_3DACT_HP.Text = "3"
        '
        'CHK_Wedge3D_ACT_Hwall
        '
        Me.CHK_Wedge3D_ACT_Hwall.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_Wedge3D_ACT_Hwall.Location = New System.Drawing.Point(0, 0)
        Me.CHK_Wedge3D_ACT_Hwall.Name = "CHK_Wedge3D_ACT_Hwall"
        Me.CHK_Wedge3D_ACT_Hwall.Size = New System.Drawing.Size(307, 22)
        Me.CHK_Wedge3D_ACT_Hwall.TabIndex = 10
        Me.CHK_Wedge3D_ACT_Hwall.Text = "Use wall height for limiting stress"
        Me.CHK_Wedge3D_ACT_Hwall.UseVisualStyleBackColor = True
        '
        'CHK_Wedge3D_Act_LimitSVE
        '
        Me.CHK_Wedge3D_Act_LimitSVE.AutoSize = True
        Me.CHK_Wedge3D_Act_LimitSVE.Location = New System.Drawing.Point(3, 64)
        Me.CHK_Wedge3D_Act_LimitSVE.Name = "CHK_Wedge3D_Act_LimitSVE"
        Me.CHK_Wedge3D_Act_LimitSVE.Size = New System.Drawing.Size(174, 17)
        Me.CHK_Wedge3D_Act_LimitSVE.TabIndex = 11
        Me.CHK_Wedge3D_Act_LimitSVE.Text = "Use limiting vertical stress"
        Me.CHK_Wedge3D_Act_LimitSVE.UseVisualStyleBackColor = True
        '
        'LAB_L7
        '
        Me.LAB_L7.Location = New System.Drawing.Point(189, 19)
        Me.LAB_L7.Name = "LAB_L7"
        Me.LAB_L7.Size = New System.Drawing.Size(24, 16)
        Me.LAB_L7.TabIndex = 9
        Me.LAB_L7.Text = "ft"
        Me.LAB_L7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Width3D_ACT
        '
        Me.TXT_Width3D_ACT.Location = New System.Drawing.Point(141, 16)
        Me.TXT_Width3D_ACT.Name = "TXT_Width3D_ACT"
        Me.TXT_Width3D_ACT.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Width3D_ACT.TabIndex = 8
        Me.TXT_Width3D_ACT.Text = "3"
        '
        'LAB_L11
        '
        Me.LAB_L11.Location = New System.Drawing.Point(11, 18)
        Me.LAB_L11.Name = "LAB_L11"
        Me.LAB_L11.Size = New System.Drawing.Size(129, 17)
        Me.LAB_L11.TabIndex = 7
        Me.LAB_L11.Text = "Excavation Width"
        Me.LAB_L11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 569)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(643, 31)
        Me.Panel1.TabIndex = 58
        Me.Panel1.Text = "Panel1"
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "819b72f8-3f19-4c59-87d4-dfd8ef228c83"
        Me.BTNCancel.Location = New System.Drawing.Point(543, 3)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(71, 23)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "5e625c19-5971-4c52-a1fa-77d9d5e69392"
        Me.BTNOk.Location = New System.Drawing.Point(477, 3)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(55, 23)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CBX_ApplyStage)
        Me.GroupBox1.Controls.Add(Me.PAN_ApplyToStages)
        Me.GroupBox1.Controls.Add(Me.RB_Apply_FromStageToStage)
        Me.GroupBox1.Controls.Add(Me.RB_Apply_ToStage)
        Me.GroupBox1.Controls.Add(Me.RB_ApplyToAll)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox1.Location = New System.Drawing.Point(0, 430)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(643, 139)
        Me.GroupBox1.TabIndex = 59
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Apply settings to stages"
        '
        'CBX_ApplyStage
        '
        Me.CBX_ApplyStage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ApplyStage.Enabled = False
        Me.CBX_ApplyStage.FormattingEnabled = True
        Me.CBX_ApplyStage.Location = New System.Drawing.Point(140, 46)
        Me.CBX_ApplyStage.Name = "CBX_ApplyStage"
        Me.CBX_ApplyStage.Size = New System.Drawing.Size(289, 21)
        Me.CBX_ApplyStage.TabIndex = 4
        '
        'PAN_ApplyToStages
        '
        Me.PAN_ApplyToStages.Controls.Add(Me.Label2)
        Me.PAN_ApplyToStages.Controls.Add(Me.Label1)
        Me.PAN_ApplyToStages.Controls.Add(Me.CBX_Stage2)
        Me.PAN_ApplyToStages.Controls.Add(Me.CBX_Stage1)
        Me.PAN_ApplyToStages.Enabled = False
        Me.PAN_ApplyToStages.Location = New System.Drawing.Point(121, 74)
        Me.PAN_ApplyToStages.Name = "PAN_ApplyToStages"
        Me.PAN_ApplyToStages.Size = New System.Drawing.Size(320, 58)
        Me.PAN_ApplyToStages.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(3, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 19)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "To stage"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(83, 19)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "From stage"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Stage2
        '
        Me.CBX_Stage2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Stage2.FormattingEnabled = True
        Me.CBX_Stage2.Location = New System.Drawing.Point(89, 30)
        Me.CBX_Stage2.Name = "CBX_Stage2"
        Me.CBX_Stage2.Size = New System.Drawing.Size(219, 21)
        Me.CBX_Stage2.TabIndex = 6
        '
        'CBX_Stage1
        '
        Me.CBX_Stage1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Stage1.FormattingEnabled = True
        Me.CBX_Stage1.Location = New System.Drawing.Point(89, 3)
        Me.CBX_Stage1.Name = "CBX_Stage1"
        Me.CBX_Stage1.Size = New System.Drawing.Size(220, 21)
        Me.CBX_Stage1.TabIndex = 5
        '
        'RB_Apply_FromStageToStage
        '
        Me.RB_Apply_FromStageToStage.Location = New System.Drawing.Point(6, 74)
        Me.RB_Apply_FromStageToStage.Name = "RB_Apply_FromStageToStage"
        Me.RB_Apply_FromStageToStage.Size = New System.Drawing.Size(185, 20)
        Me.RB_Apply_FromStageToStage.TabIndex = 2
        Me.RB_Apply_FromStageToStage.Text = "Apply to stages"
        Me.RB_Apply_FromStageToStage.UseVisualStyleBackColor = True
        '
        'RB_Apply_ToStage
        '
        Me.RB_Apply_ToStage.Location = New System.Drawing.Point(6, 45)
        Me.RB_Apply_ToStage.Name = "RB_Apply_ToStage"
        Me.RB_Apply_ToStage.Size = New System.Drawing.Size(185, 21)
        Me.RB_Apply_ToStage.TabIndex = 1
        Me.RB_Apply_ToStage.Text = "Apply to one stage"
        Me.RB_Apply_ToStage.UseVisualStyleBackColor = True
        '
        'RB_ApplyToAll
        '
        Me.RB_ApplyToAll.AutoSize = True
        Me.RB_ApplyToAll.Checked = True
        Me.RB_ApplyToAll.Location = New System.Drawing.Point(6, 19)
        Me.RB_ApplyToAll.Name = "RB_ApplyToAll"
        Me.RB_ApplyToAll.Size = New System.Drawing.Size(110, 17)
        Me.RB_ApplyToAll.TabIndex = 0
        Me.RB_ApplyToAll.TabStop = True
        Me.RB_ApplyToAll.Text = "Apply to all stages"
        Me.RB_ApplyToAll.UseVisualStyleBackColor = True
        '
        'GRB_2B
        '
        Me.GRB_2B.Controls.Add(Me.Panel4)
        Me.GRB_2B.Controls.Add(Me.GRB_3DPAS)
        Me.GRB_2B.Controls.Add(Me.CHK_AutoPass_3D)
        Me.GRB_2B.Controls.Add(Me.LAB_L6)
        Me.GRB_2B.Controls.Add(Me.LAB_L4)
        Me.GRB_2B.Controls.Add(Me.LAB_L3)
        Me.GRB_2B.Dock = System.Windows.Forms.DockStyle.Left
        Me.GRB_2B.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GRB_2B.Location = New System.Drawing.Point(319, 0)
        Me.GRB_2B.Name = "GRB_2B"
        Me.GRB_2B.Size = New System.Drawing.Size(313, 430)
        Me.GRB_2B.TabIndex = 60
        Me.GRB_2B.TabStop = False
        Me.GRB_2B.Text = "2: Passive Pressure Search Options"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.TXT_AutoKp_DZ)
        Me.Panel4.Controls.Add(Me.Label19)
        Me.Panel4.Controls.Add(Me.TXT_AutoKp_Dxi)
        Me.Panel4.Controls.Add(Me.Panel2)
        Me.Panel4.Controls.Add(Me.Label14)
        Me.Panel4.Controls.Add(Me.TXT_AutoKp_Np)
        Me.Panel4.Controls.Add(Me.Label15)
        Me.Panel4.Controls.Add(Me.TXT_AutoKp_DXtol)
        Me.Panel4.Controls.Add(Me.Label16)
        Me.Panel4.Enabled = False
        Me.Panel4.Location = New System.Drawing.Point(-4, 37)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(311, 219)
        Me.Panel4.TabIndex = 68
        '
        'TXT_AutoKp_DZ
        '
        Me.TXT_AutoKp_DZ.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_AutoKp_DZ.Id = "147cceaf-eca4-4071-8fb2-a538d1e5a5ab"
        Me.TXT_AutoKp_DZ.Location = New System.Drawing.Point(148, 172)
        Me.TXT_AutoKp_DZ.Name = "TXT_AutoKp_DZ"
        Me.TXT_AutoKp_DZ.Size = New System.Drawing.Size(50, 21)
        Me.TXT_AutoKp_DZ.TabIndex = 64
        Me.TXT_AutoKp_DZ.Text = "0.25"
        Me.TXT_AutoKp_DZ.TextEditorWidth = 44
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label19.Location = New System.Drawing.Point(14, 171)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(129, 19)
        Me.Label19.TabIndex = 63
        Me.Label19.Text = "Intervals along wall"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TXT_AutoKp_Dxi
        '
        Me.TXT_AutoKp_Dxi.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_AutoKp_Dxi.Id = "6476fcad-12f3-4993-975e-f95e8441f5ef"
        Me.TXT_AutoKp_Dxi.Location = New System.Drawing.Point(148, 145)
        Me.TXT_AutoKp_Dxi.Name = "TXT_AutoKp_Dxi"
        Me.TXT_AutoKp_Dxi.Size = New System.Drawing.Size(50, 21)
        Me.TXT_AutoKp_Dxi.TabIndex = 56
        Me.TXT_AutoKp_Dxi.Text = "0.25"
        Me.TXT_AutoKp_Dxi.TextEditorWidth = 44
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label10)
        Me.Panel2.Controls.Add(Me.Label11)
        Me.Panel2.Controls.Add(Me.TXT_AutoKp_XmaxM)
        Me.Panel2.Controls.Add(Me.Label12)
        Me.Panel2.Controls.Add(Me.TXT_AUTOKp_Xmin_M)
        Me.Panel2.Controls.Add(Me.Label13)
        Me.Panel2.Location = New System.Drawing.Point(8, 50)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(276, 61)
        Me.Panel2.TabIndex = 57
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label10.Location = New System.Drawing.Point(194, 37)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(97, 19)
        Me.Label10.TabIndex = 57
        Me.Label10.Text = "x Hwall"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label11.Location = New System.Drawing.Point(194, 9)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(97, 19)
        Me.Label11.TabIndex = 56
        Me.Label11.Text = "x Hwall"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_AutoKp_XmaxM
        '
        Me.TXT_AutoKp_XmaxM.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_AutoKp_XmaxM.Id = "d975df39-255b-4aa8-9a7f-a4c93a2b1f45"
        Me.TXT_AutoKp_XmaxM.Location = New System.Drawing.Point(140, 35)
        Me.TXT_AutoKp_XmaxM.Name = "TXT_AutoKp_XmaxM"
        Me.TXT_AutoKp_XmaxM.Size = New System.Drawing.Size(50, 21)
        Me.TXT_AutoKp_XmaxM.TabIndex = 43
        Me.TXT_AutoKp_XmaxM.Text = "-8"
        Me.TXT_AutoKp_XmaxM.TextEditorWidth = 44
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label12.Location = New System.Drawing.Point(5, 36)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(132, 18)
        Me.Label12.TabIndex = 42
        Me.Label12.Text = "Xsearch.max m2="
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_AUTOKp_Xmin_M
        '
        Me.TXT_AUTOKp_Xmin_M.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_AUTOKp_Xmin_M.Id = "0720483c-a202-4827-abcf-ac78f5d871af"
        Me.TXT_AUTOKp_Xmin_M.Location = New System.Drawing.Point(140, 7)
        Me.TXT_AUTOKp_Xmin_M.Name = "TXT_AUTOKp_Xmin_M"
        Me.TXT_AUTOKp_Xmin_M.Size = New System.Drawing.Size(50, 21)
        Me.TXT_AUTOKp_Xmin_M.TabIndex = 41
        Me.TXT_AUTOKp_Xmin_M.Text = "-20"
        Me.TXT_AUTOKp_Xmin_M.TextEditorWidth = 44
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label13.Location = New System.Drawing.Point(11, 10)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(126, 18)
        Me.Label13.TabIndex = 40
        Me.Label13.Text = "Xsearch.min m1="
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label14.Location = New System.Drawing.Point(14, 144)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(129, 19)
        Me.Label14.TabIndex = 55
        Me.Label14.Text = "Initial DX"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TXT_AutoKp_Np
        '
        Me.TXT_AutoKp_Np.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_AutoKp_Np.Id = "6c9d9d53-9353-4e4a-aa06-27dc10dd2da2"
        Me.TXT_AutoKp_Np.Location = New System.Drawing.Point(148, 28)
        Me.TXT_AutoKp_Np.Name = "TXT_AutoKp_Np"
        Me.TXT_AutoKp_Np.Size = New System.Drawing.Size(50, 21)
        Me.TXT_AutoKp_Np.TabIndex = 52
        Me.TXT_AutoKp_Np.Text = "4"
        Me.TXT_AutoKp_Np.TextEditorWidth = 44
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label15.Location = New System.Drawing.Point(14, 28)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(129, 19)
        Me.Label15.TabIndex = 51
        Me.Label15.Text = "Number of points"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TXT_AutoKp_DXtol
        '
        Me.TXT_AutoKp_DXtol.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_AutoKp_DXtol.Id = "156ce042-cfc6-473f-a6e2-b17338b8924b"
        Me.TXT_AutoKp_DXtol.Location = New System.Drawing.Point(148, 114)
        Me.TXT_AutoKp_DXtol.Name = "TXT_AutoKp_DXtol"
        Me.TXT_AutoKp_DXtol.Size = New System.Drawing.Size(50, 21)
        Me.TXT_AutoKp_DXtol.TabIndex = 54
        Me.TXT_AutoKp_DXtol.Text = "0.1"
        Me.TXT_AutoKp_DXtol.TextEditorWidth = 44
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label16.Location = New System.Drawing.Point(14, 113)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(129, 19)
        Me.Label16.TabIndex = 53
        Me.Label16.Text = "DX tolerance"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'GRB_3DPAS
        '
        Me.GRB_3DPAS.Controls.Add(Me.Label22)
        Me.GRB_3DPAS.Controls.Add(Me.TXT_RC_SidePAS)
        Me.GRB_3DPAS.Controls.Add(Me.Label23)
        Me.GRB_3DPAS.Controls.Add(Me.PAN_LIM_SVEPAS)
        Me.GRB_3DPAS.Controls.Add(Me.CHK_Wedge3D_Pas_LimitSVE)
        Me.GRB_3DPAS.Controls.Add(Me.LAB_L8)
        Me.GRB_3DPAS.Controls.Add(Me.TXT_Width3D_PAS)
        Me.GRB_3DPAS.Controls.Add(Me.Label26)
        Me.GRB_3DPAS.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GRB_3DPAS.Location = New System.Drawing.Point(3, 262)
        Me.GRB_3DPAS.Name = "GRB_3DPAS"
        Me.GRB_3DPAS.Size = New System.Drawing.Size(307, 165)
        Me.GRB_3DPAS.TabIndex = 67
        Me.GRB_3DPAS.TabStop = False
        Me.GRB_3DPAS.Text = "3D Analysis options (wedge)"
        Me.GRB_3DPAS.Visible = False
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(189, 41)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(24, 16)
        Me.Label22.TabIndex = 15
        Me.Label22.Text = "%"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_RC_SidePAS
        '
        Me.TXT_RC_SidePAS.Location = New System.Drawing.Point(141, 38)
        Me.TXT_RC_SidePAS.Name = "TXT_RC_SidePAS"
        Me.TXT_RC_SidePAS.Size = New System.Drawing.Size(48, 20)
        Me.TXT_RC_SidePAS.TabIndex = 14
        Me.TXT_RC_SidePAS.Text = "3"
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(12, 40)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(128, 18)
        Me.Label23.TabIndex = 13
        Me.Label23.Text = "Side c reduction"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_LIM_SVEPAS
        '
        Me.PAN_LIM_SVEPAS.Controls.Add(Me.Label24)
        Me.PAN_LIM_SVEPAS.Controls.Add(Me.TXT_3DPAS_HP)
        Me.PAN_LIM_SVEPAS.Controls.Add(Me.CHK_Wedge3D_Pass_Hwall)
        Me.PAN_LIM_SVEPAS.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_LIM_SVEPAS.Location = New System.Drawing.Point(3, 84)
        Me.PAN_LIM_SVEPAS.Name = "PAN_LIM_SVEPAS"
        Me.PAN_LIM_SVEPAS.Size = New System.Drawing.Size(301, 78)
        Me.PAN_LIM_SVEPAS.TabIndex = 12
        Me.PAN_LIM_SVEPAS.Visible = False
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(186, 31)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(73, 16)
        Me.Label24.TabIndex = 12
        Me.Label24.Text = "% of H"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_3DPAS_HP
        '
        Me.TXT_3DPAS_HP.Location = New System.Drawing.Point(135, 28)
        Me.TXT_3DPAS_HP.Name = "TXT_3DPAS_HP"
        Me.TXT_3DPAS_HP.Size = New System.Drawing.Size(48, 20)
        Me.TXT_3DPAS_HP.TabIndex = 11
        Me.TXT_3DPAS_HP.Text = "3"
        '
        'CHK_Wedge3D_Pass_Hwall
        '
        Me.CHK_Wedge3D_Pass_Hwall.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_Wedge3D_Pass_Hwall.Location = New System.Drawing.Point(0, 0)
        Me.CHK_Wedge3D_Pass_Hwall.Name = "CHK_Wedge3D_Pass_Hwall"
        Me.CHK_Wedge3D_Pass_Hwall.Size = New System.Drawing.Size(301, 22)
        Me.CHK_Wedge3D_Pass_Hwall.TabIndex = 10
        Me.CHK_Wedge3D_Pass_Hwall.Text = "Use wall embedment limiting stress"
        Me.CHK_Wedge3D_Pass_Hwall.UseVisualStyleBackColor = True
        '
        'CHK_Wedge3D_Pas_LimitSVE
        '
        Me.CHK_Wedge3D_Pas_LimitSVE.AutoSize = True
        Me.CHK_Wedge3D_Pas_LimitSVE.Location = New System.Drawing.Point(3, 64)
        Me.CHK_Wedge3D_Pas_LimitSVE.Name = "CHK_Wedge3D_Pas_LimitSVE"
        Me.CHK_Wedge3D_Pas_LimitSVE.Size = New System.Drawing.Size(174, 17)
        Me.CHK_Wedge3D_Pas_LimitSVE.TabIndex = 11
        Me.CHK_Wedge3D_Pas_LimitSVE.Text = "Use limiting vertical stress"
        Me.CHK_Wedge3D_Pas_LimitSVE.UseVisualStyleBackColor = True
        '
        'LAB_L8
        '
        Me.LAB_L8.Location = New System.Drawing.Point(189, 19)
        Me.LAB_L8.Name = "LAB_L8"
        Me.LAB_L8.Size = New System.Drawing.Size(24, 16)
        Me.LAB_L8.TabIndex = 9
        Me.LAB_L8.Text = "ft"
        Me.LAB_L8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Width3D_PAS
        '
        Me.TXT_Width3D_PAS.Location = New System.Drawing.Point(141, 16)
        Me.TXT_Width3D_PAS.Name = "TXT_Width3D_PAS"
        Me.TXT_Width3D_PAS.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Width3D_PAS.TabIndex = 8
        Me.TXT_Width3D_PAS.Text = "3"
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(6, 18)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(134, 18)
        Me.Label26.TabIndex = 7
        Me.Label26.Text = "Excavation Width"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_AutoPass_3D
        '
        Me.CHK_AutoPass_3D.AutoSize = True
        Me.CHK_AutoPass_3D.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_AutoPass_3D.Location = New System.Drawing.Point(3, 16)
        Me.CHK_AutoPass_3D.Name = "CHK_AutoPass_3D"
        Me.CHK_AutoPass_3D.Size = New System.Drawing.Size(307, 17)
        Me.CHK_AutoPass_3D.TabIndex = 66
        Me.CHK_AutoPass_3D.Text = "Consider 3D effects (side resistance)"
        Me.CHK_AutoPass_3D.UseVisualStyleBackColor = True
        '
        'LAB_L6
        '
        Me.LAB_L6.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.LAB_L6.Location = New System.Drawing.Point(213, 185)
        Me.LAB_L6.Name = "LAB_L6"
        Me.LAB_L6.Size = New System.Drawing.Size(97, 19)
        Me.LAB_L6.TabIndex = 65
        Me.LAB_L6.Text = "ft"
        Me.LAB_L6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_L4
        '
        Me.LAB_L4.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.LAB_L4.Location = New System.Drawing.Point(213, 157)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(97, 19)
        Me.LAB_L4.TabIndex = 60
        Me.LAB_L4.Text = "ft"
        Me.LAB_L4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_L3
        '
        Me.LAB_L3.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.LAB_L3.Location = New System.Drawing.Point(213, 127)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(97, 19)
        Me.LAB_L3.TabIndex = 59
        Me.LAB_L3.Text = "ft"
        Me.LAB_L3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CHK_DR_UseSimple
        '
        Me.CHK_DR_UseSimple.AutoSize = True
        Me.CHK_DR_UseSimple.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_DR_UseSimple.Location = New System.Drawing.Point(0, 0)
        Me.CHK_DR_UseSimple.Name = "CHK_DR_UseSimple"
        Me.CHK_DR_UseSimple.Size = New System.Drawing.Size(313, 17)
        Me.CHK_DR_UseSimple.TabIndex = 64
        Me.CHK_DR_UseSimple.Text = "Use simplified approach"
        Me.CHK_DR_UseSimple.UseVisualStyleBackColor = True
        '
        'PAN_DR_AUTO
        '
        Me.PAN_DR_AUTO.Controls.Add(Me.LAB_L5)
        Me.PAN_DR_AUTO.Controls.Add(Me.TXT_AutoKa_DZ)
        Me.PAN_DR_AUTO.Controls.Add(Me.Label18)
        Me.PAN_DR_AUTO.Controls.Add(Me.LAB_L2)
        Me.PAN_DR_AUTO.Controls.Add(Me.LAB_L1)
        Me.PAN_DR_AUTO.Controls.Add(Me.TXT_AutoKa_Dxi)
        Me.PAN_DR_AUTO.Controls.Add(Me.PAN_2)
        Me.PAN_DR_AUTO.Controls.Add(Me.Label6)
        Me.PAN_DR_AUTO.Controls.Add(Me.TXT_AutoKa_Np)
        Me.PAN_DR_AUTO.Controls.Add(Me.Label5)
        Me.PAN_DR_AUTO.Controls.Add(Me.TXT_AutoKa_DXtol)
        Me.PAN_DR_AUTO.Controls.Add(Me.Label7)
        Me.PAN_DR_AUTO.Location = New System.Drawing.Point(3, 16)
        Me.PAN_DR_AUTO.Name = "PAN_DR_AUTO"
        Me.PAN_DR_AUTO.Size = New System.Drawing.Size(303, 200)
        Me.PAN_DR_AUTO.TabIndex = 65
        Me.PAN_DR_AUTO.Visible = False
        '
        'FRM_3D_PressureOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(643, 600)
        Me.Controls.Add(Me.GRB_2B)
        Me.Controls.Add(Me.GRB_2A)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_3D_PressureOptions"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Options for calculating pressures with 3D analysis"
        Me.GRB_2A.ResumeLayout(False)
        Me.GRB_2A.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.PAN_2.ResumeLayout(False)
        Me.PAN_2.PerformLayout()
        Me.GRB_3DACT.ResumeLayout(False)
        Me.GRB_3DACT.PerformLayout()
        Me.PAN_LIM_SVEACT.ResumeLayout(False)
        Me.PAN_LIM_SVEACT.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.PAN_ApplyToStages.ResumeLayout(False)
        Me.GRB_2B.ResumeLayout(False)
        Me.GRB_2B.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.GRB_3DPAS.ResumeLayout(False)
        Me.GRB_3DPAS.PerformLayout()
        Me.PAN_LIM_SVEPAS.ResumeLayout(False)
        Me.PAN_LIM_SVEPAS.PerformLayout()
        Me.PAN_DR_AUTO.ResumeLayout(False)
        Me.PAN_DR_AUTO.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GRB_2A As GroupBox
    Friend WithEvents GRB_3DACT As GroupBox
    Friend WithEvents Label20 As Label
    Friend WithEvents TXT_RC_SideACT As TextBox
    Friend WithEvents Label21 As Label
    Friend WithEvents PAN_LIM_SVEACT As Panel
    Friend WithEvents Label17 As Label
    Friend WithEvents TXT_3DACT_HP As TextBox
    Friend WithEvents CHK_Wedge3D_ACT_Hwall As CheckBox
    Friend WithEvents CHK_Wedge3D_Act_LimitSVE As CheckBox
    Friend WithEvents LAB_L7 As Label
    Friend WithEvents TXT_Width3D_ACT As TextBox
    Friend WithEvents LAB_L11 As Label
    Friend WithEvents CHK_AutoAct_3D As CheckBox
    Friend WithEvents LAB_L5 As Label
    Friend WithEvents TXT_AutoKa_DZ As Elegant.Ui.TextBox
    Friend WithEvents Label18 As Label
    Friend WithEvents LAB_L2 As Label
    Friend WithEvents LAB_L1 As Label
    Friend WithEvents TXT_AutoKa_Dxi As Elegant.Ui.TextBox
    Friend WithEvents PAN_2 As Panel
    Friend WithEvents Label9 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents TXT_AutoKa_XmaxM As Elegant.Ui.TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents TXT_AUTOKa_Xmin_M As Elegant.Ui.TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents TXT_AutoKa_Np As Elegant.Ui.TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents TXT_AutoKa_DXtol As Elegant.Ui.TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents CBX_ApplyStage As ComboBox
    Friend WithEvents PAN_ApplyToStages As Panel
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents CBX_Stage2 As ComboBox
    Friend WithEvents CBX_Stage1 As ComboBox
    Friend WithEvents RB_Apply_FromStageToStage As RadioButton
    Friend WithEvents RB_Apply_ToStage As RadioButton
    Friend WithEvents RB_ApplyToAll As RadioButton
    Friend WithEvents GRB_2B As GroupBox
    Friend WithEvents GRB_3DPAS As GroupBox
    Friend WithEvents Label22 As Label
    Friend WithEvents TXT_RC_SidePAS As TextBox
    Friend WithEvents Label23 As Label
    Friend WithEvents PAN_LIM_SVEPAS As Panel
    Friend WithEvents Label24 As Label
    Friend WithEvents TXT_3DPAS_HP As TextBox
    Friend WithEvents CHK_Wedge3D_Pass_Hwall As CheckBox
    Friend WithEvents CHK_Wedge3D_Pas_LimitSVE As CheckBox
    Friend WithEvents LAB_L8 As Label
    Friend WithEvents TXT_Width3D_PAS As TextBox
    Friend WithEvents Label26 As Label
    Friend WithEvents CHK_AutoPass_3D As CheckBox
    Friend WithEvents LAB_L6 As Label
    Friend WithEvents TXT_AutoKp_DZ As Elegant.Ui.TextBox
    Friend WithEvents Label19 As Label
    Friend WithEvents LAB_L4 As Label
    Friend WithEvents LAB_L3 As Label
    Friend WithEvents TXT_AutoKp_Dxi As Elegant.Ui.TextBox
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Label10 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents TXT_AutoKp_XmaxM As Elegant.Ui.TextBox
    Friend WithEvents Label12 As Label
    Friend WithEvents TXT_AUTOKp_Xmin_M As Elegant.Ui.TextBox
    Friend WithEvents Label13 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents TXT_AutoKp_Np As Elegant.Ui.TextBox
    Friend WithEvents Label15 As Label
    Friend WithEvents TXT_AutoKp_DXtol As Elegant.Ui.TextBox
    Friend WithEvents Label16 As Label
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Panel4 As Panel
    Friend WithEvents PAN_DR_AUTO As Panel
    Friend WithEvents CHK_DR_UseSimple As CheckBox
End Class
End Namespace
