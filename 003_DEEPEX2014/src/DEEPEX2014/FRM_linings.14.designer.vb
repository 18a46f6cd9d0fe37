Namespace DEEPEX2014
Partial Class FRM_linings
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_linings))
        Me.GRB_SoldierPiles.Controls.Add(Me.TXT_IyySP)
        Me.GRB_SoldierPiles.Controls.Add(Me.Label98)
        Me.GRB_SoldierPiles.Controls.Add(Me.TXT_tfSP)
        Me.GRB_SoldierPiles.Controls.Add(Me.TXT_Asp)
        Me.GRB_SoldierPiles.Controls.Add(Me.TXT_ZxxSP)
        Me.GRB_SoldierPiles.Controls.Add(Me.TXT_rXSP)
        Me.GRB_SoldierPiles.Controls.Add(Me.TXT_SxxSP)
        Me.GRB_SoldierPiles.Controls.Add(Me.D_Zyy)
        Me.GRB_SoldierPiles.Controls.Add(Me.LAB_D7)
        Me.GRB_SoldierPiles.Controls.Add(Me.TXT_IxxSP)
        Me.GRB_SoldierPiles.Controls.Add(Me.Label39)
        Me.GRB_SoldierPiles.Controls.Add(Me.LAB_SX4)
        Me.GRB_SoldierPiles.Controls.Add(Me.Label30)
        Me.GRB_SoldierPiles.Controls.Add(Me.TXT_Bfsp)
        Me.GRB_SoldierPiles.Controls.Add(Me.LAB_A1)
        Me.GRB_SoldierPiles.Controls.Add(Me.D_rx)
        Me.GRB_SoldierPiles.Controls.Add(Me.LAB_D3)
        Me.GRB_SoldierPiles.Controls.Add(Me.LAB_D2)
        Me.GRB_SoldierPiles.Controls.Add(Me.D_bf)
        Me.GRB_SoldierPiles.Controls.Add(Me.LAB_I2)
        Me.GRB_SoldierPiles.Controls.Add(Me.LAB_SX1)
        Me.GRB_SoldierPiles.Controls.Add(Me.D_Iyy)
        Me.GRB_SoldierPiles.Controls.Add(Me.D_Sxx)
        Me.GRB_SoldierPiles.Controls.Add(Me.LAB_I1)
        Me.GRB_SoldierPiles.Controls.Add(Me.D_Zxx)
        Me.GRB_SoldierPiles.Controls.Add(Me.D_Ixx)
        Me.GRB_SoldierPiles.Controls.Add(Me.LAB_SX3)
        Me.GRB_SoldierPiles.Controls.Add(Me.LAB_D4)
        Me.GRB_SoldierPiles.Controls.Add(Me.TXT_tfLab)
        Me.GRB_SoldierPiles.Controls.Add(Me.LAB_SX2)
        Me.GRB_SoldierPiles.Controls.Add(Me.LAB_D5)
        Me.GRB_SoldierPiles.Controls.Add(Me.D_ry)
        Me.GRB_SoldierPiles.Controls.Add(Me.D_Syy)
        Me.GRB_SoldierPiles.Controls.Add(Me.PAN_Ibeam1)
        Me.GRB_SoldierPiles.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_SoldierPiles.ForeColor = System.Drawing.Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_SoldierPiles.Location = New System.Drawing.Point(3, 263)
        Me.GRB_SoldierPiles.Name = "GRB_SoldierPiles"
        Me.GRB_SoldierPiles.Size = New System.Drawing.Size(848, 130)
        Me.GRB_SoldierPiles.TabIndex = 1
        Me.GRB_SoldierPiles.TabStop = False
        Me.GRB_SoldierPiles.Text = "2. Detailed Structural Properties of Steel Beam Section"
        '
        'PICB_Steel_Channel
        '
        Me.PICB_Steel_Channel.Image = CType(resources.GetObject("PICB_Steel_Channel.Image"), System.Drawing.Image)
        Me.PICB_Steel_Channel.Location = New System.Drawing.Point(568, WALL_TYPE_TIMBERSHEET)
        Me.PICB_Steel_Channel.Name = "PICB_Steel_Channel"
        Me.PICB_Steel_Channel.Size = New System.Drawing.Size(65, 88)
        Me.PICB_Steel_Channel.TabIndex = 134
        Me.PICB_Steel_Channel.TabStop = False
        Me.PICB_Steel_Channel.Visible = False
        '
        'PICB_Steel_Pipe
        '
        Me.PICB_Steel_Pipe.Image = CType(resources.GetObject("PICB_Steel_Pipe.Image"), System.Drawing.Image)
        Me.PICB_Steel_Pipe.Location = New System.Drawing.Point(568, WALL_TYPE_TangentPile_HS)
        Me.PICB_Steel_Pipe.Name = "PICB_Steel_Pipe"
        Me.PICB_Steel_Pipe.Size = New System.Drawing.Size(75, 88)
        Me.PICB_Steel_Pipe.TabIndex = 133
        Me.PICB_Steel_Pipe.TabStop = False
        Me.PICB_Steel_Pipe.Visible = False
        '
        'Pan_Ibeam2
        '
        Me.Pan_Ibeam2.Controls.Add(Me.LabelTw)
        Me.Pan_Ibeam2.Controls.Add(Me.LAB_D6)
        Me.Pan_Ibeam2.Controls.Add(Me.TXT_TwSP)
        Me.Pan_Ibeam2.Location = New System.Drawing.Point(568, WALL_TYPE_SecantPile_UnreinforcedConcrete)
        Me.Pan_Ibeam2.Name = "Pan_Ibeam2"
        Me.Pan_Ibeam2.Size = New System.Drawing.Size(127, WALL_TYPE_Combined_PipePile)
        Me.Pan_Ibeam2.TabIndex = 132
        '
        'TXT_TwSP
        '
        Me.TXT_TwSP.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_TwSP, Elegant.Ui.Control).Id = "8e6c0190-5116-45a6-b66e-988481cc273a"
        Me.TXT_TwSP.Location = New System.Drawing.Point(43, 5)
        Me.TXT_TwSP.Name = "TXT_TwSP"
        Me.TXT_TwSP.Size = New System.Drawing.Size(49, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_TwSP.TabIndex = 125
        CType(Me.TXT_TwSP, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_TwSP, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 43
        '
        'BTN_Recalculate
        '
        CType(Me.BTN_Recalculate, Elegant.Ui.Control).Id = "8c8116a1-a1de-4097-b07a-bdd504d2ef7d"
        Me.BTN_Recalculate.Location = New System.Drawing.Point(387, 79)
        Me.BTN_Recalculate.Name = "BTN_Recalculate"
        Me.BTN_Recalculate.Size = New System.Drawing.Size(75, WALL_TYPE_SecantPile_HS)
        Me.BTN_Recalculate.TabIndex = 130
        Me.BTN_Recalculate.Text = "Recalculate Properties"
        CType(Me.BTN_Recalculate, Elegant.Ui.ButtonBase).WordWrap = True
        '
        'TXT_WSP
        '
        Me.TXT_WSP.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_WSP, Elegant.Ui.Control).Id = "272c4174-86ea-4930-a555-2e56faa1a360"
        Me.TXT_WSP.Location = New System.Drawing.Point(283, 94)
        Me.TXT_WSP.Name = "TXT_WSP"
        Me.TXT_WSP.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_WSP.TabIndex = 129
        CType(Me.TXT_WSP, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_WSP, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 43
        '
        'TXT_rTSP
        '
        Me.TXT_rTSP.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_rTSP, Elegant.Ui.Control).Id = "27483884-2f9b-434e-a5ec-3419212dfd10"
        Me.TXT_rTSP.Location = New System.Drawing.Point(493, 96)
        Me.TXT_rTSP.Name = "TXT_rTSP"
        Me.TXT_rTSP.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_rTSP.TabIndex = 128
        CType(Me.TXT_rTSP, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_rTSP, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 43
        '
        'TXT_CwSP
        '
        Me.TXT_CwSP.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_CwSP, Elegant.Ui.Control).Id = "ec0f5081-a4a5-47a3-80fc-d06e190f4a43"
        Me.TXT_CwSP.Location = New System.Drawing.Point(283, 67)
        Me.TXT_CwSP.Name = "TXT_CwSP"
        Me.TXT_CwSP.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_CwSP.TabIndex = 127
        CType(Me.TXT_CwSP, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_CwSP, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 43
        '
        'TXT_JSP
        '
        Me.TXT_JSP.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_JSP, Elegant.Ui.Control).Id = "e948df53-eecb-4650-be54-b77679ccf07e"
        Me.TXT_JSP.Location = New System.Drawing.Point(283, 43)
        Me.TXT_JSP.Name = "TXT_JSP"
        Me.TXT_JSP.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_JSP.TabIndex = 126
        CType(Me.TXT_JSP, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_JSP, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 43
        '
        'TXT_kSP
        '
        Me.TXT_kSP.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_kSP, Elegant.Ui.Control).Id = "bd40045c-5c3f-4ee9-9ee1-36f64807347f"
        Me.TXT_kSP.Location = New System.Drawing.Point(283, 16)
        Me.TXT_kSP.Name = "TXT_kSP"
        Me.TXT_kSP.Size = New System.Drawing.Size(49, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_kSP.TabIndex = 124
        CType(Me.TXT_kSP, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_kSP, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 43
        '
        'TXT_ZyySP
        '
        Me.TXT_ZyySP.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_ZyySP, Elegant.Ui.Control).Id = "d2427412-a0bb-4f1e-bc9f-e569b0edf905"
        Me.TXT_ZyySP.Location = New System.Drawing.Point(162, 94)
        Me.TXT_ZyySP.Name = "TXT_ZyySP"
        Me.TXT_ZyySP.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_ZyySP.TabIndex = 123
        CType(Me.TXT_ZyySP, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_ZyySP, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 43
        '
        'TXT_rYSP
        '
        Me.TXT_rYSP.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_rYSP, Elegant.Ui.Control).Id = "a5102142-e545-4189-9138-4e1b855e16ce"
        Me.TXT_rYSP.Location = New System.Drawing.Point(493, 66)
        Me.TXT_rYSP.Name = "TXT_rYSP"
        Me.TXT_rYSP.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_rYSP.TabIndex = 122
        CType(Me.TXT_rYSP, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_rYSP, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 43
        '
        'TXT_SyySP
        '
        Me.TXT_SyySP.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_SyySP, Elegant.Ui.Control).Id = "4a3ea45b-484c-4976-bbd6-12c8b26184fc"
        Me.TXT_SyySP.Location = New System.Drawing.Point(162, 67)
        Me.TXT_SyySP.Name = "TXT_SyySP"
        Me.TXT_SyySP.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_SyySP.TabIndex = 121
        CType(Me.TXT_SyySP, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_SyySP, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 43
        '
        'TXT_IyySP
        '
        Me.TXT_IyySP.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_IyySP, Elegant.Ui.Control).Id = "9829f1f0-37ef-4611-a5e2-8df3e911067d"
        Me.TXT_IyySP.Location = New System.Drawing.Point(162, 43)
        Me.TXT_IyySP.Name = "TXT_IyySP"
        Me.TXT_IyySP.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_IyySP.TabIndex = 120
        CType(Me.TXT_IyySP, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_IyySP, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 43
        '
        'TXT_tfSP
        '
        Me.TXT_tfSP.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_tfSP, Elegant.Ui.Control).Id = "58a1b1a4-f4de-4a95-ab2f-988050bff0b1"
        Me.TXT_tfSP.Location = New System.Drawing.Point(493, 16)
        Me.TXT_tfSP.Name = "TXT_tfSP"
        Me.TXT_tfSP.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_tfSP.TabIndex = 119
        CType(Me.TXT_tfSP, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_tfSP, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 43
        '
        'TXT_Asp
        '
        Me.TXT_Asp.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_Asp, Elegant.Ui.Control).Id = "5adec815-90af-410f-a0de-7bf2b01ea067"
        Me.TXT_Asp.Location = New System.Drawing.Point(162, 16)
        Me.TXT_Asp.Name = "TXT_Asp"
        Me.TXT_Asp.Size = New System.Drawing.Size(48, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_Asp.TabIndex = 118
        CType(Me.TXT_Asp, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_Asp, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 43
        '
        'TXT_ZxxSP
        '
        Me.TXT_ZxxSP.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_ZxxSP, Elegant.Ui.Control).Id = "efda2740-d83c-49d1-bcfa-cc4da8688caf"
        Me.TXT_ZxxSP.Location = New System.Drawing.Point(40, 94)
        Me.TXT_ZxxSP.Name = "TXT_ZxxSP"
        Me.TXT_ZxxSP.Size = New System.Drawing.Size(48, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_ZxxSP.TabIndex = 117
        CType(Me.TXT_ZxxSP, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_ZxxSP, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 43
        '
        'TXT_rXSP
        '
        Me.TXT_rXSP.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_rXSP, Elegant.Ui.Control).Id = "1cb6ae75-849a-447d-a1ff-d789b1c39388"
        Me.TXT_rXSP.Location = New System.Drawing.Point(493, 43)
        Me.TXT_rXSP.Name = "TXT_rXSP"
        Me.TXT_rXSP.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_rXSP.TabIndex = 116
        CType(Me.TXT_rXSP, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_rXSP, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 43
        '
        'TXT_SxxSP
        '
        Me.TXT_SxxSP.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_SxxSP, Elegant.Ui.Control).Id = "113b4da3-7b78-4113-a885-91cd652bf76f"
        Me.TXT_SxxSP.Location = New System.Drawing.Point(40, 67)
        Me.TXT_SxxSP.Name = "TXT_SxxSP"
        Me.TXT_SxxSP.Size = New System.Drawing.Size(48, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_SxxSP.TabIndex = 115
        CType(Me.TXT_SxxSP, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_SxxSP, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 43
        '
        'TXT_IxxSP
        '
        Me.TXT_IxxSP.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_IxxSP, Elegant.Ui.Control).Id = "619812ce-1220-4958-8fff-3e89db0661c3"
        Me.TXT_IxxSP.Location = New System.Drawing.Point(40, 43)
        Me.TXT_IxxSP.Name = "TXT_IxxSP"
        Me.TXT_IxxSP.Size = New System.Drawing.Size(48, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_IxxSP.TabIndex = 114
        CType(Me.TXT_IxxSP, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_IxxSP, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 43
        '
        'TXT_Bfsp
        '
        Me.TXT_Bfsp.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_Bfsp, Elegant.Ui.Control).Id = "edb97de4-26df-492a-8e68-d1368e2df7da"
        Me.TXT_Bfsp.Location = New System.Drawing.Point(395, WALL_TYPE_TangentPile_Steel_Beams_I)
        Me.TXT_Bfsp.Name = "TXT_Bfsp"
        Me.TXT_Bfsp.Size = New System.Drawing.Size(48, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_Bfsp.TabIndex = 113
        CType(Me.TXT_Bfsp, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_Bfsp, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 43
        '
        'PAN_Ibeam1
        '
        Me.PAN_Ibeam1.Controls.Add(Me.D_D)
        Me.PAN_Ibeam1.Controls.Add(Me.LAB_D1)
        Me.PAN_Ibeam1.Controls.Add(Me.TXT_Dsp)
        Me.PAN_Ibeam1.Location = New System.Drawing.Point(0, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.PAN_Ibeam1.Name = "PAN_Ibeam1"
        Me.PAN_Ibeam1.Size = New System.Drawing.Size(122, WALL_TYPE_Combined_PipePile)
        Me.PAN_Ibeam1.TabIndex = 131
        '
        'TXT_Dsp
        '
        Me.TXT_Dsp.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_Dsp, Elegant.Ui.Control).Id = "237c5156-373a-460f-a21a-9fdac52bea5f"
        Me.TXT_Dsp.Location = New System.Drawing.Point(40, 3)
        Me.TXT_Dsp.Name = "TXT_Dsp"
        Me.TXT_Dsp.Size = New System.Drawing.Size(48, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_Dsp.TabIndex = 112
        CType(Me.TXT_Dsp, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_Dsp, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 43
        '
        'GRB_SoldierPiles2
        '
        Me.GRB_SoldierPiles2.Controls.Add(Me.GRB_SteelBeamSec)
        Me.GRB_SoldierPiles2.Controls.Add(Me.GRB_DoubleChannelOptions)
        Me.GRB_SoldierPiles2.Controls.Add(Me.GRB_PipeOptions)
        Me.GRB_SoldierPiles2.Controls.Add(Me.GRB_UnbracedLengthOptions)
        Me.GRB_SoldierPiles2.Controls.Add(Me.GRB_PipeConcreteEffective)
        Me.GRB_SoldierPiles2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_SoldierPiles2.ForeColor = System.Drawing.Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_SoldierPiles2.Location = New System.Drawing.Point(3, 3)
        Me.GRB_SoldierPiles2.Name = "GRB_SoldierPiles2"
        Me.GRB_SoldierPiles2.Size = New System.Drawing.Size(848, 260)
        Me.GRB_SoldierPiles2.TabIndex = 0
        Me.GRB_SoldierPiles2.TabStop = False
        Me.GRB_SoldierPiles2.Text = "1. General - Steel Beam Section"
        '
        'GRB_SteelBeamSec
        '
        Me.GRB_SteelBeamSec.Controls.Add(Me.BTN_Beam_Reload)
        Me.GRB_SteelBeamSec.Controls.Add(Me.Label1)
        Me.GRB_SteelBeamSec.Controls.Add(Me.CBX_SteelSection)
        Me.GRB_SteelBeamSec.Location = New System.Drawing.Point(7, WALL_TYPE_TangentPile_ReinforcedConcrete)
        Me.GRB_SteelBeamSec.Name = "GRB_SteelBeamSec"
        Me.GRB_SteelBeamSec.Size = New System.Drawing.Size(360, WALL_TYPE_SecantPile_HS)
        Me.GRB_SteelBeamSec.TabIndex = 120
        Me.GRB_SteelBeamSec.TabStop = False
        Me.GRB_SteelBeamSec.Text = "Select or type section (press enter to complete)"
        '
        'BTN_Beam_Reload
        '
        CType(Me.BTN_Beam_Reload, Elegant.Ui.Control).Id = "a64cd28b-2f60-4159-881b-6f9e1ab6358b"
        Me.BTN_Beam_Reload.Location = New System.Drawing.Point(200, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.BTN_Beam_Reload.Name = "BTN_Beam_Reload"
        Me.BTN_Beam_Reload.Size = New System.Drawing.Size(151, WALL_TYPE_SPTC_Steel_Pipes_Filled)
        Me.BTN_Beam_Reload.TabIndex = 49
        Me.BTN_Beam_Reload.Text = "Apply section properties"
        CType(Me.BTN_Beam_Reload, Elegant.Ui.ButtonBase).WordWrap = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(WALL_TYPE_SecantPile_Steel_Pipes_Filled, WALL_TYPE_TangentPile_UnreinforcedConcrete)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, WALL_TYPE_Diaphragm_Wall)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Section"
        '
        'CBX_SteelSection
        '
        Me.CBX_SteelSection.FormattingEnabled = True
        Me.CBX_SteelSection.Location = New System.Drawing.Point(67, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.CBX_SteelSection.Name = "CBX_SteelSection"
        Me.CBX_SteelSection.Size = New System.Drawing.Size(130, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_SteelSection.TabIndex = 48
        Me.CBX_SteelSection.Text = "Custom"
        '
        'GRB_DoubleChannelOptions
        '
        Me.GRB_DoubleChannelOptions.Controls.Add(Me.TXT_Channels_s)
        Me.GRB_DoubleChannelOptions.Controls.Add(Me.CHK_UseDoubleChannel)
        Me.GRB_DoubleChannelOptions.Controls.Add(Me.Label78)
        Me.GRB_DoubleChannelOptions.Controls.Add(Me.LAB_DX50)
        Me.GRB_DoubleChannelOptions.Location = New System.Drawing.Point(3, 55)
        Me.GRB_DoubleChannelOptions.Name = "GRB_DoubleChannelOptions"
        Me.GRB_DoubleChannelOptions.Size = New System.Drawing.Size(364, WALL_TYPE_TIMBERSHEET)
        Me.GRB_DoubleChannelOptions.TabIndex = 119
        Me.GRB_DoubleChannelOptions.TabStop = False
        Me.GRB_DoubleChannelOptions.Text = "Double channel options"
        '
        'TXT_Channels_s
        '
        Me.TXT_Channels_s.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_Channels_s, Elegant.Ui.Control).Id = "148edf48-762a-46d2-9a1c-f00a8d18c045"
        Me.TXT_Channels_s.Location = New System.Drawing.Point(157, WALL_TYPE_TangentPile_Steel_DoubleChannels)
        Me.TXT_Channels_s.Name = "TXT_Channels_s"
        Me.TXT_Channels_s.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_Channels_s.TabIndex = 116
        CType(Me.TXT_Channels_s, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_Channels_s, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 43
        '
        'CHK_UseDoubleChannel
        '
        CType(Me.CHK_UseDoubleChannel, Elegant.Ui.Control).Id = "54ceb6bb-1ce6-456e-9747-e6829adb514f"
        Me.CHK_UseDoubleChannel.Location = New System.Drawing.Point(7, WALL_TYPE_TangentPile_Steel_DoubleChannels)
        Me.CHK_UseDoubleChannel.Name = "CHK_UseDoubleChannel"
        Me.CHK_UseDoubleChannel.Size = New System.Drawing.Size(120, WALL_TYPE_Diaphragm_Wall)
        Me.CHK_UseDoubleChannel.TabIndex = 51
        Me.CHK_UseDoubleChannel.Text = "Double channels"
        '
        'Label78
        '
        Me.Label78.Location = New System.Drawing.Point(123, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(WALL_TYPE_SECANT_BEAM_2ND_REINF, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.Label78.TabIndex = 114
        Me.Label78.Text = "s"
        Me.Label78.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_DX50
        '
        Me.LAB_DX50.Location = New System.Drawing.Point(207, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.LAB_DX50.Name = "LAB_DX50"
        Me.LAB_DX50.Size = New System.Drawing.Size(WALL_TYPE_BoxSheet_Z, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.LAB_DX50.TabIndex = 115
        Me.LAB_DX50.Text = "in"
        '
        'GRB_PipeOptions
        '
        Me.GRB_PipeOptions.Controls.Add(Me.CHK_PipesIncludeConcreteCap)
        Me.GRB_PipeOptions.Controls.Add(Me.Panel3)
        Me.GRB_PipeOptions.Controls.Add(Me.CHK_FillConc)
        Me.GRB_PipeOptions.Controls.Add(Me.GroupBox15)
        Me.GRB_PipeOptions.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GRB_PipeOptions.Location = New System.Drawing.Point(3, 95)
        Me.GRB_PipeOptions.Name = "GRB_PipeOptions"
        Me.GRB_PipeOptions.Size = New System.Drawing.Size(842, 111)
        Me.GRB_PipeOptions.TabIndex = 118
        Me.GRB_PipeOptions.TabStop = False
        Me.GRB_PipeOptions.Text = "Steel pipe options"
        '
        'CHK_PipesIncludeConcreteCap
        '
        CType(Me.CHK_PipesIncludeConcreteCap, Elegant.Ui.Control).Id = "c6e567ed-026e-4bce-9361-6d95a21b26aa"
        Me.CHK_PipesIncludeConcreteCap.Location = New System.Drawing.Point(WALL_TYPE_SecantPile_Steel_SingleChannel, WALL_TYPE_TimberPiles)
        Me.CHK_PipesIncludeConcreteCap.Name = "CHK_PipesIncludeConcreteCap"
        Me.CHK_PipesIncludeConcreteCap.Size = New System.Drawing.Size(155, WALL_TYPE_T_Diaphragm_wall_Inverted)
        Me.CHK_PipesIncludeConcreteCap.TabIndex = 117
        Me.CHK_PipesIncludeConcreteCap.Text = "Include concrete in capacity"
        CType(Me.CHK_PipesIncludeConcreteCap, Elegant.Ui.ButtonBase).WordWrap = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.BTN_Pipe_ApplySection)
        Me.Panel3.Controls.Add(Me.RB_PipeType_0)
        Me.Panel3.Controls.Add(Me.CBX_Pipe)
        Me.Panel3.Controls.Add(Me.RB_PipeType1)
        Me.Panel3.Controls.Add(Me.PAN_PipeType0)
        Me.Panel3.Controls.Add(Me.LAB_Pipe)
        Me.Panel3.Location = New System.Drawing.Point(172, WALL_TYPE_SecantPile_Steel_Pipes_Filled)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(521, 62)
        Me.Panel3.TabIndex = 40
        '
        'BTN_Pipe_ApplySection
        '
        Me.BTN_Pipe_ApplySection.Enabled = False
        CType(Me.BTN_Pipe_ApplySection, Elegant.Ui.Control).Id = "becb7d06-2391-4e76-a9ea-28c02c0de01a"
        Me.BTN_Pipe_ApplySection.Location = New System.Drawing.Point(208, 3)
        Me.BTN_Pipe_ApplySection.Name = "BTN_Pipe_ApplySection"
        Me.BTN_Pipe_ApplySection.Size = New System.Drawing.Size(84, 49)
        Me.BTN_Pipe_ApplySection.TabIndex = 51
        Me.BTN_Pipe_ApplySection.Text = "Apply section properties"
        CType(Me.BTN_Pipe_ApplySection, Elegant.Ui.ButtonBase).WordWrap = True
        '
        'RB_PipeType_0
        '
        CType(Me.RB_PipeType_0, Elegant.Ui.Control).Id = "131fd366-1b07-4bd6-88e1-dcb233dd6732"
        Me.RB_PipeType_0.Location = New System.Drawing.Point(300, 9)
        Me.RB_PipeType_0.Name = "RB_PipeType_0"
        CType(Me.RB_PipeType_0, Elegant.Ui.ToggleButtonBase).RadioGroupName = "RB_PipeType"
        Me.RB_PipeType_0.Size = New System.Drawing.Size(92, 41)
        Me.RB_PipeType_0.TabIndex = 50
        Me.RB_PipeType_0.Text = "Specify dimensions"
        CType(Me.RB_PipeType_0, Elegant.Ui.ButtonBase).WordWrap = True
        '
        'CBX_Pipe
        '
        Me.CBX_Pipe.Enabled = False
        Me.CBX_Pipe.FormattingEnabled = True
        Me.CBX_Pipe.Location = New System.Drawing.Point(93, 3)
        Me.CBX_Pipe.Name = "CBX_Pipe"
        Me.CBX_Pipe.Size = New System.Drawing.Size(110, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CBX_Pipe.TabIndex = 49
        Me.CBX_Pipe.Text = "Custom"
        '
        'RB_PipeType1
        '
        CType(Me.RB_PipeType1, Elegant.Ui.Control).Id = "c226d80b-6e38-41d7-801f-280bf03a7605"
        Me.RB_PipeType1.Location = New System.Drawing.Point(3, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.RB_PipeType1.Name = "RB_PipeType1"
        CType(Me.RB_PipeType1, Elegant.Ui.ToggleButtonBase).RadioGroupName = "RB_PipeType"
        Me.RB_PipeType1.Size = New System.Drawing.Size(85, 40)
        Me.RB_PipeType1.TabIndex = 1
        Me.RB_PipeType1.Text = "Default section"
        CType(Me.RB_PipeType1, Elegant.Ui.ButtonBase).WordWrap = True
        '
        'PAN_PipeType0
        '
        Me.PAN_PipeType0.Controls.Add(Me.LAB_DX60)
        Me.PAN_PipeType0.Controls.Add(Me.TXT_Pipe_Tp)
        Me.PAN_PipeType0.Controls.Add(Me.Label84)
        Me.PAN_PipeType0.Controls.Add(Me.LAB_DX61)
        Me.PAN_PipeType0.Controls.Add(Me.TXT_Pipe_OD)
        Me.PAN_PipeType0.Controls.Add(Me.Label81)
        Me.PAN_PipeType0.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_PipeType0.Enabled = False
        Me.PAN_PipeType0.Location = New System.Drawing.Point(392, 0)
        Me.PAN_PipeType0.Name = "PAN_PipeType0"
        Me.PAN_PipeType0.Size = New System.Drawing.Size(129, 62)
        Me.PAN_PipeType0.TabIndex = 0
        '
        'LAB_DX60
        '
        Me.LAB_DX60.Location = New System.Drawing.Point(92, 7)
        Me.LAB_DX60.Name = "LAB_DX60"
        Me.LAB_DX60.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_DoubleChannels, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.LAB_DX60.TabIndex = 114
        Me.LAB_DX60.Text = "in"
        '
        'TXT_Pipe_Tp
        '
        Me.TXT_Pipe_Tp.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_Pipe_Tp, Elegant.Ui.Control).Id = "c1cff338-e988-470e-b47f-00a44f92b5c0"
        Me.TXT_Pipe_Tp.Location = New System.Drawing.Point(42, WALL_TYPE_T_Diaphragm_wall_Inverted)
        Me.TXT_Pipe_Tp.Name = "TXT_Pipe_Tp"
        Me.TXT_Pipe_Tp.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_Pipe_Tp.TabIndex = 128
        CType(Me.TXT_Pipe_Tp, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_Pipe_Tp, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 43
        '
        'Label84
        '
        Me.Label84.Location = New System.Drawing.Point(8, WALL_TYPE_BoxSheet_DoubleU)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(WALL_TYPE_SECANT_BEAM_2ND_REINF, 16)
        Me.Label84.TabIndex = 126
        Me.Label84.Text = "T"
        Me.Label84.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_DX61
        '
        Me.LAB_DX61.Location = New System.Drawing.Point(92, WALL_TYPE_SECANT_CONC_2ND_REINF)
        Me.LAB_DX61.Name = "LAB_DX61"
        Me.LAB_DX61.Size = New System.Drawing.Size(WALL_TYPE_SPTC_Steel_DoubleChannels, 16)
        Me.LAB_DX61.TabIndex = 127
        Me.LAB_DX61.Text = "in"
        '
        'TXT_Pipe_OD
        '
        Me.TXT_Pipe_OD.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_Pipe_OD, Elegant.Ui.Control).Id = "4c8180f3-e38f-4f4f-a3a5-8be35bd82ffb"
        Me.TXT_Pipe_OD.Location = New System.Drawing.Point(42, 3)
        Me.TXT_Pipe_OD.Name = "TXT_Pipe_OD"
        Me.TXT_Pipe_OD.Size = New System.Drawing.Size(50, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_Pipe_OD.TabIndex = 115
        CType(Me.TXT_Pipe_OD, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_Pipe_OD, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 43
        '
        'Label81
        '
        Me.Label81.Location = New System.Drawing.Point(8, 7)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(WALL_TYPE_SECANT_BEAM_2ND_REINF, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.Label81.TabIndex = 113
        Me.Label81.Text = "O.D."
        Me.Label81.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_Pipe
        '
        Me.LAB_Pipe.Location = New System.Drawing.Point(92, WALL_TYPE_TangentPile_Steel_DoubleChannels)
        Me.LAB_Pipe.Name = "LAB_Pipe"
        Me.LAB_Pipe.Size = New System.Drawing.Size(111, 51)
        Me.LAB_Pipe.TabIndex = 44
        Me.LAB_Pipe.Text = "Enter Pipes example" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "for mm: PM300x10" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) &
            "for inch: PP24x1  "
        Me.LAB_Pipe.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LAB_Pipe.Visible = False
        '
        'CHK_FillConc
        '
        CType(Me.CHK_FillConc, Elegant.Ui.Control).Id = "c76c643e-1718-49fc-ae16-5541c54df5a5"
        Me.CHK_FillConc.Location = New System.Drawing.Point(8, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.CHK_FillConc.Name = "CHK_FillConc"
        Me.CHK_FillConc.Size = New System.Drawing.Size(152, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.CHK_FillConc.TabIndex = WALL_TYPE_TIMBERSHEET
        Me.CHK_FillConc.Text = "Fill concrete"
        CType(Me.CHK_FillConc, Elegant.Ui.ButtonBase).WordWrap = True
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.PAN_PipeThreadReduce)
        Me.GroupBox15.Controls.Add(Me.CHK_ThreadPipeRed)
        Me.GroupBox15.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox15.ForeColor = System.Drawing.Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox15.Location = New System.Drawing.Point(3, 67)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(836, 41)
        Me.GroupBox15.TabIndex = 1
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "Threaded steel pipe reduction"
        '
        'PAN_PipeThreadReduce
        '
        Me.PAN_PipeThreadReduce.Controls.Add(Me.Label36)
        Me.PAN_PipeThreadReduce.Controls.Add(Me.Label38)
        Me.PAN_PipeThreadReduce.Controls.Add(Me.TXT_ThreadReduce)
        Me.PAN_PipeThreadReduce.Location = New System.Drawing.Point(367, 8)
        Me.PAN_PipeThreadReduce.Name = "PAN_PipeThreadReduce"
        Me.PAN_PipeThreadReduce.Size = New System.Drawing.Size(320, WALL_TYPE_BoxSheet_Z)
        Me.PAN_PipeThreadReduce.TabIndex = WALL_TYPE_T_Diaphragm_wall
        Me.PAN_PipeThreadReduce.Visible = False
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(WALL_TYPE_SPTC_Steel_DoubleChannels, 4)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(209, WALL_TYPE_Combined_SingleBeam)
        Me.Label36.TabIndex = WALL_TYPE_SecantPile_UnreinforcedConcrete
        Me.Label36.Text = "Available Thread Strength"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_ThreadReduce
        '
        Me.TXT_ThreadReduce.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_ThreadReduce, Elegant.Ui.Control).Id = "c46d3830-82b9-4d17-91c8-b5e0c17c24ae"
        Me.TXT_ThreadReduce.Location = New System.Drawing.Point(237, 7)
        Me.TXT_ThreadReduce.Name = "TXT_ThreadReduce"
        Me.TXT_ThreadReduce.Size = New System.Drawing.Size(53, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_ThreadReduce.TabIndex = WALL_TYPE_SecantPile_Steel_DoubleChannels
        CType(Me.TXT_ThreadReduce, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 47
        '
        'GRB_UnbracedLengthOptions
        '
        Me.GRB_UnbracedLengthOptions.Controls.Add(Me.Label103)
        Me.GRB_UnbracedLengthOptions.Controls.Add(Me.LAB_L8)
        Me.GRB_UnbracedLengthOptions.Controls.Add(Me.TXT_Lb)
        Me.GRB_UnbracedLengthOptions.Controls.Add(Me.Label55)
        Me.GRB_UnbracedLengthOptions.Controls.Add(Me.TXT_LxUnbrace1)
        Me.GRB_UnbracedLengthOptions.Controls.Add(Me.Label57)
        Me.GRB_UnbracedLengthOptions.Location = New System.Drawing.Point(375, WALL_TYPE_SecantPile_Steel_Pipes_Filled)
        Me.GRB_UnbracedLengthOptions.Name = "GRB_UnbracedLengthOptions"
        Me.GRB_UnbracedLengthOptions.Size = New System.Drawing.Size(323, 82)
        Me.GRB_UnbracedLengthOptions.TabIndex = 117
        Me.GRB_UnbracedLengthOptions.TabStop = False
        Me.GRB_UnbracedLengthOptions.Text = "Unbraced length options (lateral and main axis)"
        '
        'TXT_Lb
        '
        Me.TXT_Lb.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_Lb, Elegant.Ui.Control).Id = "bf1928a7-1280-4605-8ee4-b5c69a5ddf18"
        Me.TXT_Lb.Location = New System.Drawing.Point(158, WALL_TYPE_Diaphragm_Wall)
        Me.TXT_Lb.Name = "TXT_Lb"
        Me.TXT_Lb.Size = New System.Drawing.Size(55, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_Lb.TabIndex = WALL_TYPE_SecantPile_UnreinforcedConcrete
        CType(Me.TXT_Lb, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_Lb, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 48
        '
        'Label55
        '
        Me.Label55.Location = New System.Drawing.Point(WALL_TYPE_TangentPile_Steel_DoubleChannels, 47)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(140, WALL_TYPE_Combined_SingleBeam)
        Me.Label55.TabIndex = 45
        Me.Label55.Text = "Unsupported Length Lx factor below excavation "
        Me.Label55.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_LxUnbrace1
        '
        Me.TXT_LxUnbrace1.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_LxUnbrace1, Elegant.Ui.Control).Id = "6e4860ea-0ef4-459e-9f8e-0579441273f5"
        Me.TXT_LxUnbrace1.Location = New System.Drawing.Point(158, 51)
        Me.TXT_LxUnbrace1.Name = "TXT_LxUnbrace1"
        Me.TXT_LxUnbrace1.Size = New System.Drawing.Size(55, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_LxUnbrace1.TabIndex = 46
        CType(Me.TXT_LxUnbrace1, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_LxUnbrace1, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 48
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(217, 54)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(45, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.Label57.TabIndex = 47
        Me.Label57.Text = "x pile W"
        '
        'GRB_PipeConcreteEffective
        '
        Me.GRB_PipeConcreteEffective.Controls.Add(Me.CHK_UseCover)
        Me.GRB_PipeConcreteEffective.Controls.Add(Me.Label2)
        Me.GRB_PipeConcreteEffective.Controls.Add(Me.TXT_ConcIeffect)
        Me.GRB_PipeConcreteEffective.Controls.Add(Me.Label47)
        Me.GRB_PipeConcreteEffective.Controls.Add(Me.PAN_SPcover)
        Me.GRB_PipeConcreteEffective.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GRB_PipeConcreteEffective.Location = New System.Drawing.Point(3, 206)
        Me.GRB_PipeConcreteEffective.Name = "GRB_PipeConcreteEffective"
        Me.GRB_PipeConcreteEffective.Size = New System.Drawing.Size(842, 51)
        Me.GRB_PipeConcreteEffective.TabIndex = 2
        Me.GRB_PipeConcreteEffective.TabStop = False
        Me.GRB_PipeConcreteEffective.Text = "Concrete effectiveness (for stifness calculations)"
        Me.GRB_PipeConcreteEffective.Visible = False
        '
        'CHK_UseCover
        '
        CType(Me.CHK_UseCover, Elegant.Ui.Control).Id = "9a97c149-1119-4874-9009-01b77dc13a7b"
        Me.CHK_UseCover.Location = New System.Drawing.Point(7, WALL_TYPE_SecantPile_Steel_DoubleChannels)
        Me.CHK_UseCover.Name = "CHK_UseCover"
        Me.CHK_UseCover.Size = New System.Drawing.Size(273, WALL_TYPE_TimberPiles)
        Me.CHK_UseCover.TabIndex = 49
        Me.CHK_UseCover.Text = "Include cover for stiffness calculation (not recommended)"
        Me.CHK_UseCover.Visible = False
        CType(Me.CHK_UseCover, Elegant.Ui.ButtonBase).WordWrap = True
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(392, WALL_TYPE_TangentPile_UnreinforcedConcrete)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(215, WALL_TYPE_Combined_SingleBeam)
        Me.Label2.TabIndex = 41
        Me.Label2.Text = "Effectiveness of Concrete for Stiffness Calculations (see theory manual)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_ConcIeffect
        '
        Me.TXT_ConcIeffect.BackColor = System.Drawing.SystemColors.Window
        CType(Me.TXT_ConcIeffect, Elegant.Ui.Control).Id = "a80e671b-ed6a-4392-9c1a-b526f86c9692"
        Me.TXT_ConcIeffect.Location = New System.Drawing.Point(608, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_ConcIeffect.Name = "TXT_ConcIeffect"
        Me.TXT_ConcIeffect.Size = New System.Drawing.Size(54, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_ConcIeffect.TabIndex = 42
        CType(Me.TXT_ConcIeffect, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_ConcIeffect, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 48
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(665, WALL_TYPE_T_Diaphragm_wall)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(WALL_TYPE_TangentPile_Steel_Beams_I, WALL_TYPE_SecantPile_Steel_SingleChannel)
        Me.Label47.TabIndex = 43
        Me.Label47.Text = "%"
        '
        'PAN_SPcover
        '
        Me.PAN_SPcover.Controls.Add(Me.LAB_DX55)
        Me.PAN_SPcover.Controls.Add(Me.Label86)
        Me.PAN_SPcover.Controls.Add(Me.TXT_SPcover)
        Me.PAN_SPcover.Location = New System.Drawing.Point(283, WALL_TYPE_SecantPile_Steel_DoubleChannels)
        Me.PAN_SPcover.Name = "PAN_SPcover"
        Me.PAN_SPcover.Size = New System.Drawing.Size(104, WALL_TYPE_SECANT_CONC_2ND_REINF)
        Me.PAN_SPcover.TabIndex = 116
        Me.PAN_SPcover.Visible = False
        '
        'LAB_DX55
        '
        Me.LAB_DX55.Location = New System.Drawing.Point(72, WALL_TYPE_SecantPile_UnreinforcedConcrete)
        Me.LAB_DX55.Name = "LAB_DX55"
        Me.LAB_DX55.Size = New System.Drawing.Size(WALL_TYPE_CUSTOM, 16)
        Me.LAB_DX55.TabIndex = 116
        Me.LAB_DX55.Text = "in"
        '
        'Label86
        '
        Me.Label86.Location = New System.Drawing.Point(3, WALL_TYPE_SecantPile_UnreinforcedConcrete)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(WALL_TYPE_TangentPile_Steel_Beams_I, 16)
        Me.Label86.TabIndex = 115
        Me.Label86.Text = "c"
        Me.Label86.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TXT_SPcover
        '
        Me.TXT_SPcover.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SPcover.Enabled = False
        CType(Me.TXT_SPcover, Elegant.Ui.Control).Id = "26f62ad2-7b10-4239-9efb-9c0fb328d735"
        Me.TXT_SPcover.Location = New System.Drawing.Point(WALL_TYPE_Diaphragm_Wall, 9)
        Me.TXT_SPcover.Name = "TXT_SPcover"
        Me.TXT_SPcover.Size = New System.Drawing.Size(48, WALL_TYPE_SPTC_Steel_Beams_I)
        Me.TXT_SPcover.TabIndex = 114
        CType(Me.TXT_SPcover, Elegant.Ui.TextEditorBasedControl(Of System.Windows.Forms.TextBox)).Text = "0"
        CType(Me.TXT_SPcover, Elegant.Ui.InputControlWithLabel).TextEditorWidth = 43
        '
        'TabPageSheet
        '
        Me.TabPageSheet.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPageSheet.Controls.Add(Me.GRB_SheetPiles)
        Me.TabPageSheet.Controls.Add(Me.GRB_SheetPiles1)
        Me.TabPageSheet.Location = New System.Drawing.Point(4, WALL_TYPE_SPTC_Steel_Pipes_Filled)
        Me.TabPageSheet.Name = "TabPageSheet"
        Me.TabPageSheet.Size = New System.Drawing.Size(854, 592)
        Me.TabPageSheet.TabIndex = 2
        Me.TabPageSheet.Text = "C. Sheet Piles"
        Me.TabPageSheet.UseVisualStyleBackColor = True
        '
        'GRB_SheetPiles
        '
        Me.GRB_SheetPiles.Controls.Add(Me.DRP_SheetPile_Interlock)
        Me.GRB_SheetPiles.Controls.Add(Me.TXT_SheetInterlock)
        Me.GRB_SheetPiles.Controls.Add(Me.Label125)
        Me.GRB_SheetPiles.Controls.Add(Me.Label65)
        Me.GRB_SheetPiles.Controls.Add(Me.TXT_LxUnbrace2)
        Me.GRB_SheetPiles.Controls.Add(Me.Label67)
        Me.GRB_SheetPiles.Controls.Add(Me.TXT_AlphaSheet)
        Me.GRB_SheetPiles.Controls.Add(Me.Label51)
        Me.GRB_SheetPiles.Controls.Add(Me.Label53)
        Me.GRB_SheetPiles.Controls.Add(Me.TXT_SheetInfo)
        Me.GRB_SheetPiles.Controls.Add(Me.Button1)
        Me.GRB_SheetPiles.Controls.Add(Me.TXT_TwSheet)
        Me.GRB_SheetPiles.Controls.Add(Me.PictureBox2)
        Me.GRB_SheetPiles.Controls.Add(Me.TXT_TfSheet)
        Me.GRB_SheetPiles.Controls.Add(Me.TXT_Asheet)
        Me.GRB_SheetPiles.Controls.Add(Me.TXT_SxxSheet)
        Me.GRB_SheetPiles.Controls.Add(Me.TXT_IxxSheet)
        Me.GRB_SheetPiles.Controls.Add(Me.TXT_bSheet)
        Me.GRB_SheetPiles.Controls.Add(Me.LAB_D12)
        Me.GRB_SheetPiles.Controls.Add(Me.TXT_hSheet)
        Me.GRB_SheetPiles.Controls.Add(Me.Label54)
        Me.GRB_SheetPiles.Controls.Add(Me.Label56)
        Me.GRB_SheetPiles.Controls.Add(Me.LAB_SXL1)
        Me.GRB_SheetPiles.Controls.Add(Me.Label4)
        Me.GRB_SheetPiles.Controls.Add(Me.Label42)
        Me.GRB_SheetPiles.Controls.Add(Me.LAB_AL1)
        Me.GRB_SheetPiles.Controls.Add(Me.Label48)
        Me.GRB_SheetPiles.Controls.Add(Me.LAB_D11)
        Me.GRB_SheetPiles.Controls.Add(Me.LAB_D10)
        Me.GRB_SheetPiles.Controls.Add(Me.LAB_D9)
        Me.GRB_SheetPiles.Controls.Add(Me.Label40)
        Me.GRB_SheetPiles.Controls.Add(Me.LAB_IL1)
        Me.GRB_SheetPiles.Controls.Add(Me.Label52)
        Me.GRB_SheetPiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_SheetPiles.ForeColor = System.Drawing.Color.FromArgb(WALL_TYPE_SPTC_Steel_Beams_I, CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_SheetPiles.Location = New System.Drawing.Point(0, 50)
        Me.GRB_SheetPiles.Name = "GRB_SheetPiles"
        Me.GRB_SheetPiles.Size = New System.Drawing.Size(854, 542)
        Me.GRB_SheetPiles.TabIndex = 1
        Me.GRB_SheetPiles.TabStop = False
        Me.GRB_SheetPiles.Text = "2. Sheet pile properties"
        '
        'DRP_SheetPile_Interlock
        '
        CType(Me.DRP_SheetPile_Interlock, Elegant.Ui.Control).Id = "78167ec0-de00-4582-82f0-683e6f0d2887"
        Me.DRP_SheetPile_Interlock.Location = New System.Drawing.Point(463, WALL_TYPE_TangentPile_ReinforcedConcrete)
        Me.DRP_SheetPile_Interlock.Name = "DRP_SheetPile_Interlock"
        Me.DRP_SheetPile_Interlock.Popup = Me.PopupMenu1
        Me.DRP_SheetPile_Interlock.Size = New System.Drawing.Size(149, WALL_TYPE_SPTC_Steel_SingleChannel)
        Me.DRP_SheetPile_Interlock.TabIndex = 133
        Me.DRP_SheetPile_Interlock.Text = "Select Interlock type"
        '
        'PopupMenu1
        '
        Me.PopupMenu1.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_Interlock_BS, Me.BTN_Interlock_DH, Me.BTN_Interlock_DHL, Me.BTN_Interlock_DJ, Me.BTN_Interlock_SJ, Me.BTN_Interlock_TF, Me.BTN_Interlock_TFX, Me.BTN_Interlock_HG, Me.BTN_Interlock_FS, Me.BTN_Interlock_KL})
        CType(Me.PopupMenu1, Elegant.Ui.Popup).KeepPopupsWithOffsetPlacementWithinPlacementArea = False
        CType(Me.PopupMenu1, Elegant.Ui.Popup).PlacementMode = Elegant.Ui.PopupPlacementMode.Bottom
        CType(Me.PopupMenu1, Elegant.Ui.Popup).Size = New System.Drawing.Size(100, 100)
        '
        'BTN_Interlock_BS
        '
        CType(Me.BTN_Interlock_BS, Elegant.Ui.Control).Id = "f5738a49-b427-4c12-8487-3225bda917da"
        Me.BTN_Interlock_BS.Location = New System.Drawing.Point(2, 2)
        Me.BTN_Interlock_BS.Name = "BTN_Interlock_BS"
        Me.BTN_Interlock_BS.Size = New System.Drawing.Size(288, WALL_TYPE_SPTC_Steel_DoubleChannels)
        Me.BTN_Interlock_BS.TabIndex = 5
        Me.BTN_Interlock_BS.Tag = "BS"
        Me.BTN_Interlock_BS.Text = "BS: Ball and socket"
        '
        'BTN_Interlock_DH
        '
        CType(Me.BTN_Interlock_DH, Elegant.Ui.Control).Id = "1b9ef4ea-5107-4064-8522-10dd499d6bce"
        Me.BTN_Interlock_DH.Location = New System.Drawing.Point(2, WALL_TYPE_CUSTOM)
        Me.BTN_Interlock_DH.Name = "BTN_Interlock_DH"
        Me.BTN_Interlock_DH.Size = New System.Drawing.Size(288, WALL_TYPE_SPTC_Steel_DoubleChannels)
        Me.BTN_Interlock_DH.TabIndex = 3
        Me.BTN_Interlock_DH.Tag = "DH"
        Me.BTN_Interlock_DH.Text = "DH: Double hook (Hoesch)"
        '
        'BTN_Interlock_DHL
        '
        CType(Me.BTN_Interlock_DHL, Elegant.Ui.Control).Id = "8c7abcc5-b65c-4ba1-988b-82857e11400f"
        Me.BTN_Interlock_DHL.Location = New System.Drawing.Point(2, 48)
        Me.BTN_Interlock_DHL.Name = "BTN_Interlock_DHL"
        Me.BTN_Interlock_DHL.Size = New System.Drawing.Size(288, WALL_TYPE_SPTC_Steel_DoubleChannels)
        Me.BTN_Interlock_DHL.TabIndex = 4
        Me.BTN_Interlock_DHL.Tag = "DHL"
        Me.BTN_Interlock_DHL.Text = "DHL: Double hook Larssen type"
        '
        'BTN_Interlock_DJ
        '
        CType(Me.BTN_Interlock_DJ, Elegant.Ui.Control).Id = "d7e7e6ad-4d6b-4bd8-a384-76adb0869734"
        Me.BTN_Interlock_DJ.Location = New System.Drawing.Point(2, 71)
        Me.BTN_Interlock_DJ.Name = "BTN_Interlock_DJ"
        Me.BTN_Interlock_DJ.Size = New System.Drawing.Size(288, WALL_TYPE_SPTC_Steel_DoubleChannels)
        Me.BTN_Interlock_DJ.TabIndex = 6
        Me.BTN_Interlock_DJ.Tag = "DJ"
        Me.BTN_Interlock_DJ.Text = "DJ: Double jaw"
        '
        'BTN_Interlock_SJ
        '
        CType(Me.BTN_Interlock_SJ, Elegant.Ui.Control).Id = "e5f5088f-638d-48a2-822e-464cdc7c8eb9"
        Me.BTN_Interlock_SJ.Location = New System.Drawing.Point(2, 94)
        Me.BTN_Interlock_SJ.Name = "BTN_Interlock_SJ"
        Me.BTN_Interlock_SJ.Size = New System.Drawing.Size(288, WALL_TYPE_SPTC_Steel_DoubleChannels)
        Me.BTN_Interlock_SJ.TabIndex = 7
        Me.BTN_Interlock_SJ.Tag = "SJ"
        Me.BTN_Interlock_SJ.Text = "SJ: Single jaw"
        '
        'BTN_Interlock_TF
        '
        CType(Me.BTN_Interlock_TF, Elegant.Ui.Control).Id = "4a878445-e0e6-42fe-9246-1016026ec3ef"
        Me.BTN_Interlock_TF.Location = New System.Drawing.Point(2, 117)
        Me.BTN_Interlock_TF.Name = "BTN_Interlock_TF"
        Me.BTN_Interlock_TF.Size = New System.Drawing.Size(288, WALL_TYPE_SPTC_Steel_DoubleChannels)
        Me.BTN_Interlock_TF.TabIndex = 8
        Me.BTN_Interlock_TF.Tag = "TF"
        Me.BTN_Interlock_TF.Text = "TF: Thumb and finger - three point contact"
        '
        'BTN_Interlock_TFX
        '
        CType(Me.BTN_Interlock_TFX, Elegant.Ui.Control).Id = "f71c8a2e-6fa6-499e-aca4-a95d3c39a042"
        Me.BTN_Interlock_TFX.Location = New System.Drawing.Point(2, 140)
        Me.BTN_Interlock_TFX.Name = "BTN_Interlock_TFX"
        Me.BTN_Interlock_TFX.Size = New System.Drawing.Size(288, WALL_TYPE_SPTC_Steel_DoubleChannels)
        Me.BTN_Interlock_TFX.TabIndex = 9
    End Sub

End Class
End Namespace
