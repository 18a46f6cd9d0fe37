Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_FEM_ARC_LENGTH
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
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.GroupBox2 = New Elegant.Ui.GroupBox()
        Me.Pnl_dynamic = New System.Windows.Forms.Panel()
        Me.Label8 = New Elegant.Ui.Label()
        Me.TXT_dynaDt = New Elegant.Ui.TextBox()
        Me.Label7 = New Elegant.Ui.Label()
        Me.TXT_dynaN = New Elegant.Ui.TextBox()
        Me.Label3 = New Elegant.Ui.Label()
        Me.Pnl_consolidation = New System.Windows.Forms.Panel()
        Me.Label9 = New Elegant.Ui.Label()
        Me.TXT_consolidationDT = New Elegant.Ui.TextBox()
        Me.Label10 = New Elegant.Ui.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.CHK_ArcLength = New System.Windows.Forms.CheckBox()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.TXT_overRelaxation = New Elegant.Ui.TextBox()
        Me.Label16 = New Elegant.Ui.Label()
        Me.TXT_MaxIt = New Elegant.Ui.TextBox()
        Me.Label15 = New Elegant.Ui.Label()
        Me.TXT_DesiredMinIt = New Elegant.Ui.TextBox()
        Me.Label14 = New Elegant.Ui.Label()
        Me.TXT_DesiredMaxIt = New Elegant.Ui.TextBox()
        Me.Label12 = New Elegant.Ui.Label()
        Me.CBX_substepmethod = New System.Windows.Forms.ComboBox()
        Me.Label11 = New Elegant.Ui.Label()
        Me.CHK_combineAlgos = New System.Windows.Forms.CheckBox()
        Me.CBX_Algorithm = New System.Windows.Forms.ComboBox()
        Me.Label13 = New Elegant.Ui.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.TXT_SubstepRelativeTol = New Elegant.Ui.TextBox()
        Me.Label5 = New Elegant.Ui.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.TXT_InitialSubstepIncrement = New Elegant.Ui.TextBox()
        Me.Label4 = New Elegant.Ui.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CBX_AnalysisType = New System.Windows.Forms.ComboBox()
        Me.TXT_UserTOL = New Elegant.Ui.TextBox()
        Me.GroupBox1.SuspendLayout()
        Me.PAN_ApplyToStages.SuspendLayout()
        Me.Pnl_dynamic.SuspendLayout()
        Me.Pnl_consolidation.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CBX_ApplyStage)
        Me.GroupBox1.Controls.Add(Me.PAN_ApplyToStages)
        Me.GroupBox1.Controls.Add(Me.RB_Apply_FromStageToStage)
        Me.GroupBox1.Controls.Add(Me.RB_Apply_ToStage)
        Me.GroupBox1.Controls.Add(Me.RB_ApplyToAll)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox1.Location = New System.Drawing.Point(0, 628)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Size = New System.Drawing.Size(755, 169)
        Me.GroupBox1.TabIndex = 53
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Apply settings to stages"
        '
        'CBX_ApplyStage
        '
        Me.CBX_ApplyStage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ApplyStage.Enabled = False
        Me.CBX_ApplyStage.FormattingEnabled = True
        Me.CBX_ApplyStage.Location = New System.Drawing.Point(187, 49)
        Me.CBX_ApplyStage.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CBX_ApplyStage.Name = "CBX_ApplyStage"
        Me.CBX_ApplyStage.Size = New System.Drawing.Size(384, 24)
        Me.CBX_ApplyStage.TabIndex = 4
        '
        'PAN_ApplyToStages
        '
        Me.PAN_ApplyToStages.Controls.Add(Me.Label2)
        Me.PAN_ApplyToStages.Controls.Add(Me.Label1)
        Me.PAN_ApplyToStages.Controls.Add(Me.CBX_Stage2)
        Me.PAN_ApplyToStages.Controls.Add(Me.CBX_Stage1)
        Me.PAN_ApplyToStages.Enabled = False
        Me.PAN_ApplyToStages.Location = New System.Drawing.Point(161, 82)
        Me.PAN_ApplyToStages.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PAN_ApplyToStages.Name = "PAN_ApplyToStages"
        Me.PAN_ApplyToStages.Size = New System.Drawing.Size(427, 71)
        Me.PAN_ApplyToStages.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(4, 37)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(111, 23)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "To stage"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(4, 4)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(111, 23)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "From stage"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Stage2
        '
        Me.CBX_Stage2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Stage2.FormattingEnabled = True
        Me.CBX_Stage2.Location = New System.Drawing.Point(119, 37)
        Me.CBX_Stage2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CBX_Stage2.Name = "CBX_Stage2"
        Me.CBX_Stage2.Size = New System.Drawing.Size(291, 24)
        Me.CBX_Stage2.TabIndex = 6
        '
        'CBX_Stage1
        '
        Me.CBX_Stage1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Stage1.FormattingEnabled = True
        Me.CBX_Stage1.Location = New System.Drawing.Point(119, 4)
        Me.CBX_Stage1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CBX_Stage1.Name = "CBX_Stage1"
        Me.CBX_Stage1.Size = New System.Drawing.Size(292, 24)
        Me.CBX_Stage1.TabIndex = 5
        '
        'RB_Apply_FromStageToStage
        '
        Me.RB_Apply_FromStageToStage.Location = New System.Drawing.Point(8, 82)
        Me.RB_Apply_FromStageToStage.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.RB_Apply_FromStageToStage.Name = "RB_Apply_FromStageToStage"
        Me.RB_Apply_FromStageToStage.Size = New System.Drawing.Size(247, 25)
        Me.RB_Apply_FromStageToStage.TabIndex = 2
        Me.RB_Apply_FromStageToStage.Text = "Apply to stages"
        Me.RB_Apply_FromStageToStage.UseVisualStyleBackColor = True
        '
        'RB_Apply_ToStage
        '
        Me.RB_Apply_ToStage.Checked = True
        Me.RB_Apply_ToStage.Location = New System.Drawing.Point(8, 48)
        Me.RB_Apply_ToStage.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.RB_Apply_ToStage.Name = "RB_Apply_ToStage"
        Me.RB_Apply_ToStage.Size = New System.Drawing.Size(247, 26)
        Me.RB_Apply_ToStage.TabIndex = 1
        Me.RB_Apply_ToStage.TabStop = True
        Me.RB_Apply_ToStage.Text = "Apply to one stage"
        Me.RB_Apply_ToStage.UseVisualStyleBackColor = True
        '
        'RB_ApplyToAll
        '
        Me.RB_ApplyToAll.AutoSize = True
        Me.RB_ApplyToAll.Location = New System.Drawing.Point(8, 23)
        Me.RB_ApplyToAll.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.RB_ApplyToAll.Name = "RB_ApplyToAll"
        Me.RB_ApplyToAll.Size = New System.Drawing.Size(144, 21)
        Me.RB_ApplyToAll.TabIndex = 0
        Me.RB_ApplyToAll.Text = "Apply to all stages"
        Me.RB_ApplyToAll.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 797)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(755, 42)
        Me.Panel1.TabIndex = 52
        Me.Panel1.Text = "Panel1"
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "436f8a01-97ee-4e9f-ab9d-c24e8eee064a"
        Me.BTNCancel.Location = New System.Drawing.Point(648, 4)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(95, 28)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "9813e3c0-490c-4a0c-896b-a9c9e99ff590"
        Me.BTNOk.Location = New System.Drawing.Point(560, 4)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(73, 28)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.Pnl_dynamic)
        Me.GroupBox2.Controls.Add(Me.Pnl_consolidation)
        Me.GroupBox2.Controls.Add(Me.Panel2)
        Me.GroupBox2.Controls.Add(Me.Panel6)
        Me.GroupBox2.Controls.Add(Me.Panel4)
        Me.GroupBox2.Controls.Add(Me.Panel3)
        Me.GroupBox2.Controls.Add(Me.Panel5)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Id = "b0c79438-3aea-4822-8e30-bca44ef8bedb"
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(755, 628)
        Me.GroupBox2.TabIndex = 54
        Me.GroupBox2.Text = "Stage Options"
        '
        'Pnl_dynamic
        '
        Me.Pnl_dynamic.BackColor = System.Drawing.Color.Transparent
        Me.Pnl_dynamic.Controls.Add(Me.Label8)
        Me.Pnl_dynamic.Controls.Add(Me.TXT_dynaDt)
        Me.Pnl_dynamic.Controls.Add(Me.Label7)
        Me.Pnl_dynamic.Controls.Add(Me.TXT_dynaN)
        Me.Pnl_dynamic.Controls.Add(Me.Label3)
        Me.Pnl_dynamic.Dock = System.Windows.Forms.DockStyle.Top
        Me.Pnl_dynamic.Location = New System.Drawing.Point(4, 517)
        Me.Pnl_dynamic.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Pnl_dynamic.Name = "Pnl_dynamic"
        Me.Pnl_dynamic.Size = New System.Drawing.Size(747, 91)
        Me.Pnl_dynamic.TabIndex = 12
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(393, 50)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(29, 22)
        Me.Label8.TabIndex = 21
        Me.Label8.Text = "sec"
        Me.Label8.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_dynaDt
        '
        Me.TXT_dynaDt.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_dynaDt.Id = "376a1f7a-7758-421f-b181-025400ff6011"
        Me.TXT_dynaDt.Location = New System.Drawing.Point(311, 47)
        Me.TXT_dynaDt.Name = "TXT_dynaDt"
        Me.TXT_dynaDt.Size = New System.Drawing.Size(75, 24)
        Me.TXT_dynaDt.TabIndex = 20
        Me.TXT_dynaDt.TextEditorWidth = 50
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(63, 50)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(241, 22)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "Time step duration dt:"
        Me.Label7.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_dynaN
        '
        Me.TXT_dynaN.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_dynaN.Id = "1d075537-f1e5-4855-8ed5-8e05f294cf7e"
        Me.TXT_dynaN.Location = New System.Drawing.Point(311, 16)
        Me.TXT_dynaN.Name = "TXT_dynaN"
        Me.TXT_dynaN.Size = New System.Drawing.Size(75, 24)
        Me.TXT_dynaN.TabIndex = 18
        Me.TXT_dynaN.TextEditorWidth = 50
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(63, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(241, 22)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "Number of Time steps N:"
        Me.Label3.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'Pnl_consolidation
        '
        Me.Pnl_consolidation.BackColor = System.Drawing.Color.Transparent
        Me.Pnl_consolidation.Controls.Add(Me.Label9)
        Me.Pnl_consolidation.Controls.Add(Me.TXT_consolidationDT)
        Me.Pnl_consolidation.Controls.Add(Me.Label10)
        Me.Pnl_consolidation.Dock = System.Windows.Forms.DockStyle.Top
        Me.Pnl_consolidation.Location = New System.Drawing.Point(4, 465)
        Me.Pnl_consolidation.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Pnl_consolidation.Name = "Pnl_consolidation"
        Me.Pnl_consolidation.Size = New System.Drawing.Size(747, 52)
        Me.Pnl_consolidation.TabIndex = 13
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(393, 20)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(43, 22)
        Me.Label9.TabIndex = 21
        Me.Label9.Text = "Days"
        Me.Label9.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_consolidationDT
        '
        Me.TXT_consolidationDT.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_consolidationDT.Id = "f757bd40-f18d-471f-a5e7-75166deaf48a"
        Me.TXT_consolidationDT.Location = New System.Drawing.Point(311, 16)
        Me.TXT_consolidationDT.Name = "TXT_consolidationDT"
        Me.TXT_consolidationDT.Size = New System.Drawing.Size(75, 24)
        Me.TXT_consolidationDT.TabIndex = 20
        Me.TXT_consolidationDT.TextEditorWidth = 50
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(63, 20)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(241, 22)
        Me.Label10.TabIndex = 19
        Me.Label10.Text = "Time step duration dt:"
        Me.Label10.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Controls.Add(Me.CHK_ArcLength)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(4, 428)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(747, 37)
        Me.Panel2.TabIndex = 11
        '
        'CHK_ArcLength
        '
        Me.CHK_ArcLength.BackColor = System.Drawing.Color.Transparent
        Me.CHK_ArcLength.Location = New System.Drawing.Point(144, 6)
        Me.CHK_ArcLength.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CHK_ArcLength.Name = "CHK_ArcLength"
        Me.CHK_ArcLength.Size = New System.Drawing.Size(241, 27)
        Me.CHK_ArcLength.TabIndex = 0
        Me.CHK_ArcLength.Text = "Enable arc length control"
        Me.CHK_ArcLength.UseVisualStyleBackColor = False
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.Transparent
        Me.Panel6.Controls.Add(Me.TXT_overRelaxation)
        Me.Panel6.Controls.Add(Me.Label16)
        Me.Panel6.Controls.Add(Me.TXT_MaxIt)
        Me.Panel6.Controls.Add(Me.Label15)
        Me.Panel6.Controls.Add(Me.TXT_DesiredMinIt)
        Me.Panel6.Controls.Add(Me.Label14)
        Me.Panel6.Controls.Add(Me.TXT_DesiredMaxIt)
        Me.Panel6.Controls.Add(Me.Label12)
        Me.Panel6.Controls.Add(Me.CBX_substepmethod)
        Me.Panel6.Controls.Add(Me.Label11)
        Me.Panel6.Controls.Add(Me.CHK_combineAlgos)
        Me.Panel6.Controls.Add(Me.CBX_Algorithm)
        Me.Panel6.Controls.Add(Me.Label13)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel6.Location = New System.Drawing.Point(4, 155)
        Me.Panel6.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(747, 273)
        Me.Panel6.TabIndex = 14
        '
        'TXT_overRelaxation
        '
        Me.TXT_overRelaxation.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_overRelaxation.Id = "df00f5a6-a639-46da-a4d9-888b7e666363"
        Me.TXT_overRelaxation.Location = New System.Drawing.Point(321, 241)
        Me.TXT_overRelaxation.Name = "TXT_overRelaxation"
        Me.TXT_overRelaxation.Size = New System.Drawing.Size(104, 24)
        Me.TXT_overRelaxation.TabIndex = 31
        Me.TXT_overRelaxation.TextEditorWidth = 72
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(136, 241)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(175, 22)
        Me.Label16.TabIndex = 30
        Me.Label16.Text = "Over-relaxation factor:"
        Me.Label16.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MaxIt
        '
        Me.TXT_MaxIt.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_MaxIt.Id = "f77e66f0-fffb-4ab1-9594-aff54afe364b"
        Me.TXT_MaxIt.Location = New System.Drawing.Point(321, 135)
        Me.TXT_MaxIt.Name = "TXT_MaxIt"
        Me.TXT_MaxIt.Size = New System.Drawing.Size(104, 24)
        Me.TXT_MaxIt.TabIndex = 29
        Me.TXT_MaxIt.TextEditorWidth = 72
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(119, 138)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(216, 22)
        Me.Label15.TabIndex = 28
        Me.Label15.Text = "Max. iterations per substep:"
        Me.Label15.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_DesiredMinIt
        '
        Me.TXT_DesiredMinIt.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_DesiredMinIt.Id = "c914533a-0385-46b5-8d76-6b6dc88cbcaa"
        Me.TXT_DesiredMinIt.Location = New System.Drawing.Point(321, 209)
        Me.TXT_DesiredMinIt.Name = "TXT_DesiredMinIt"
        Me.TXT_DesiredMinIt.Size = New System.Drawing.Size(104, 24)
        Me.TXT_DesiredMinIt.TabIndex = 27
        Me.TXT_DesiredMinIt.TextEditorWidth = 72
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(136, 212)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(219, 22)
        Me.Label14.TabIndex = 26
        Me.Label14.Text = "Desired Minimum iterations:"
        Me.Label14.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_DesiredMaxIt
        '
        Me.TXT_DesiredMaxIt.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_DesiredMaxIt.Id = "b966543a-2c5d-4038-8466-fd15774d8bc5"
        Me.TXT_DesiredMaxIt.Location = New System.Drawing.Point(321, 174)
        Me.TXT_DesiredMaxIt.Name = "TXT_DesiredMaxIt"
        Me.TXT_DesiredMaxIt.Size = New System.Drawing.Size(104, 24)
        Me.TXT_DesiredMaxIt.TabIndex = 25
        Me.TXT_DesiredMaxIt.TextEditorWidth = 72
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(139, 176)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(224, 22)
        Me.Label12.TabIndex = 24
        Me.Label12.Text = "Desired Maximum iterations:"
        Me.Label12.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_substepmethod
        '
        Me.CBX_substepmethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_substepmethod.FormattingEnabled = True
        Me.CBX_substepmethod.Items.AddRange(New Object() {"constant substep with decrease option", "out of iteration adaptive substeping", "within iteration adaptive substeping"})
        Me.CBX_substepmethod.Location = New System.Drawing.Point(309, 101)
        Me.CBX_substepmethod.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CBX_substepmethod.Name = "CBX_substepmethod"
        Me.CBX_substepmethod.Size = New System.Drawing.Size(361, 24)
        Me.CBX_substepmethod.TabIndex = 23
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(139, 102)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(169, 22)
        Me.Label11.TabIndex = 22
        Me.Label11.Text = "Substepping method:"
        Me.Label11.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_combineAlgos
        '
        Me.CHK_combineAlgos.BackColor = System.Drawing.Color.Transparent
        Me.CHK_combineAlgos.Location = New System.Drawing.Point(139, 62)
        Me.CHK_combineAlgos.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CHK_combineAlgos.Name = "CHK_combineAlgos"
        Me.CHK_combineAlgos.Size = New System.Drawing.Size(241, 27)
        Me.CHK_combineAlgos.TabIndex = 21
        Me.CHK_combineAlgos.Text = "Combine different Algorithms"
        Me.CHK_combineAlgos.UseVisualStyleBackColor = False
        '
        'CBX_Algorithm
        '
        Me.CBX_Algorithm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Algorithm.FormattingEnabled = True
        Me.CBX_Algorithm.Items.AddRange(New Object() {"Linesearch Newton", "Modified Newton", "Krylov Newton"})
        Me.CBX_Algorithm.Location = New System.Drawing.Point(315, 18)
        Me.CBX_Algorithm.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CBX_Algorithm.Name = "CBX_Algorithm"
        Me.CBX_Algorithm.Size = New System.Drawing.Size(253, 24)
        Me.CBX_Algorithm.TabIndex = 20
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(63, 20)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(241, 22)
        Me.Label13.TabIndex = 17
        Me.Label13.Text = "Non linear solver algorithm:"
        Me.Label13.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.Transparent
        Me.Panel4.Controls.Add(Me.TXT_SubstepRelativeTol)
        Me.Panel4.Controls.Add(Me.Label5)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(4, 118)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(747, 37)
        Me.Panel4.TabIndex = 9
        '
        'TXT_SubstepRelativeTol
        '
        Me.TXT_SubstepRelativeTol.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SubstepRelativeTol.Id = "395b022d-5f64-420c-9199-7776585d0f8c"
        Me.TXT_SubstepRelativeTol.Location = New System.Drawing.Point(311, 5)
        Me.TXT_SubstepRelativeTol.Name = "TXT_SubstepRelativeTol"
        Me.TXT_SubstepRelativeTol.Size = New System.Drawing.Size(75, 24)
        Me.TXT_SubstepRelativeTol.TabIndex = 11
        Me.TXT_SubstepRelativeTol.TextEditorWidth = 50
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(13, 9)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(291, 20)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Substep relative tolerance"
        Me.Label5.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Transparent
        Me.Panel3.Controls.Add(Me.TXT_InitialSubstepIncrement)
        Me.Panel3.Controls.Add(Me.Label4)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(4, 81)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(747, 37)
        Me.Panel3.TabIndex = 8
        '
        'TXT_InitialSubstepIncrement
        '
        Me.TXT_InitialSubstepIncrement.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_InitialSubstepIncrement.Id = "a84e5e22-ce65-429a-9b65-2fbb4799695a"
        Me.TXT_InitialSubstepIncrement.Location = New System.Drawing.Point(311, 5)
        Me.TXT_InitialSubstepIncrement.Name = "TXT_InitialSubstepIncrement"
        Me.TXT_InitialSubstepIncrement.Size = New System.Drawing.Size(75, 24)
        Me.TXT_InitialSubstepIncrement.TabIndex = 11
        Me.TXT_InitialSubstepIncrement.TextEditorWidth = 50
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(13, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(291, 20)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Initial substep increment"
        Me.Label4.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.Label6)
        Me.Panel5.Controls.Add(Me.CBX_AnalysisType)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(4, 19)
        Me.Panel5.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(747, 62)
        Me.Panel5.TabIndex = 10
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(15, 0)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(137, 17)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Stage Analysis Type"
        '
        'CBX_AnalysisType
        '
        Me.CBX_AnalysisType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_AnalysisType.FormattingEnabled = True
        Me.CBX_AnalysisType.Items.AddRange(New Object() {"Plastic Analysis", "Consolidation Analysis", "c-phi Reduction Analysis", "Time History Analysis"})
        Me.CBX_AnalysisType.Location = New System.Drawing.Point(12, 23)
        Me.CBX_AnalysisType.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CBX_AnalysisType.Name = "CBX_AnalysisType"
        Me.CBX_AnalysisType.Size = New System.Drawing.Size(555, 24)
        Me.CBX_AnalysisType.TabIndex = 5
        '
        'TXT_UserTOL
        '
        Me.TXT_UserTOL.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_UserTOL.Id = "3f655341-18e9-4af0-b490-559218d5cc63"
        Me.TXT_UserTOL.Location = New System.Drawing.Point(233, 4)
        Me.TXT_UserTOL.Name = "TXT_UserTOL"
        Me.TXT_UserTOL.Size = New System.Drawing.Size(56, 0)
        Me.TXT_UserTOL.TabIndex = 11
        Me.TXT_UserTOL.TextEditorWidth = 50
        '
        'FRM_FEM_ARC_LENGTH
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(755, 839)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_FEM_ARC_LENGTH"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Finite Element Analysis Stage Options"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.PAN_ApplyToStages.ResumeLayout(False)
        Me.Pnl_dynamic.ResumeLayout(False)
        Me.Pnl_dynamic.PerformLayout()
        Me.Pnl_consolidation.ResumeLayout(False)
        Me.Pnl_consolidation.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As Windows.Forms.GroupBox
    Friend WithEvents CBX_ApplyStage As Windows.Forms.ComboBox
    Friend WithEvents PAN_ApplyToStages As Windows.Forms.Panel
    Friend WithEvents Label2 As Windows.Forms.Label
    Friend WithEvents Label1 As Windows.Forms.Label
    Friend WithEvents CBX_Stage2 As Windows.Forms.ComboBox
    Friend WithEvents CBX_Stage1 As Windows.Forms.ComboBox
    Friend WithEvents RB_Apply_FromStageToStage As Windows.Forms.RadioButton
    Friend WithEvents RB_Apply_ToStage As Windows.Forms.RadioButton
    Friend WithEvents RB_ApplyToAll As Windows.Forms.RadioButton
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents GroupBox2 As Elegant.Ui.GroupBox
    Friend WithEvents Panel4 As Windows.Forms.Panel
    Friend WithEvents TXT_SubstepRelativeTol As Elegant.Ui.TextBox
    Friend WithEvents Label5 As Elegant.Ui.Label
    Friend WithEvents Panel3 As Windows.Forms.Panel
    Friend WithEvents TXT_InitialSubstepIncrement As Elegant.Ui.TextBox
    Friend WithEvents Label4 As Elegant.Ui.Label
    Friend WithEvents Panel5 As Windows.Forms.Panel
    Friend WithEvents Label6 As Windows.Forms.Label
    Friend WithEvents CBX_AnalysisType As Windows.Forms.ComboBox
    Friend WithEvents CHK_ArcLength As Windows.Forms.CheckBox
    Friend WithEvents TXT_UserTOL As Elegant.Ui.TextBox
    Friend WithEvents Panel2 As Windows.Forms.Panel
    Friend WithEvents Pnl_dynamic As Windows.Forms.Panel
    Friend WithEvents Label8 As Elegant.Ui.Label
    Friend WithEvents TXT_dynaDt As Elegant.Ui.TextBox
    Friend WithEvents Label7 As Elegant.Ui.Label
    Friend WithEvents TXT_dynaN As Elegant.Ui.TextBox
    Friend WithEvents Label3 As Elegant.Ui.Label
    Friend WithEvents Pnl_consolidation As Windows.Forms.Panel
    Friend WithEvents Label9 As Elegant.Ui.Label
    Friend WithEvents TXT_consolidationDT As Elegant.Ui.TextBox
    Friend WithEvents Label10 As Elegant.Ui.Label
    Friend WithEvents Panel6 As Windows.Forms.Panel
    Friend WithEvents CBX_Algorithm As Windows.Forms.ComboBox
    Friend WithEvents Label13 As Elegant.Ui.Label
    Friend WithEvents CHK_combineAlgos As Windows.Forms.CheckBox
    Friend WithEvents CBX_substepmethod As Windows.Forms.ComboBox
    Friend WithEvents Label11 As Elegant.Ui.Label
    Friend WithEvents TXT_DesiredMinIt As Elegant.Ui.TextBox
    Friend WithEvents Label14 As Elegant.Ui.Label
    Friend WithEvents TXT_DesiredMaxIt As Elegant.Ui.TextBox
    Friend WithEvents Label12 As Elegant.Ui.Label
    Friend WithEvents TXT_MaxIt As Elegant.Ui.TextBox
    Friend WithEvents Label15 As Elegant.Ui.Label
    Friend WithEvents TXT_overRelaxation As Elegant.Ui.TextBox
    Friend WithEvents Label16 As Elegant.Ui.Label
End Class
End Namespace
