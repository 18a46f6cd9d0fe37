Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MODIFY_GraphSettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXT_Xmax As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Xmin As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_XcrossesY As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents BTNcancel As System.Windows.Forms.Button
    Friend WithEvents BTNok As System.Windows.Forms.Button
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents GroupBox14 As System.Windows.Forms.GroupBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents CHK_AutoScaleX As System.Windows.Forms.CheckBox
    Friend WithEvents TXT_Xtitle As System.Windows.Forms.TextBox
    Friend WithEvents List_XgridMin As System.Windows.Forms.ListBox
    Friend WithEvents LIST_XGridMaj As System.Windows.Forms.ListBox
    Friend WithEvents LIST_DashX As System.Windows.Forms.ListBox
    Friend WithEvents TXT_XtickMaj As System.Windows.Forms.TextBox
    Friend WithEvents CHK_ReverseX As System.Windows.Forms.CheckBox
    Friend WithEvents TXT_ScaleX As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents CHK_TickXminor As System.Windows.Forms.CheckBox
    Friend WithEvents CBX_TickXsizeMaj As System.Windows.Forms.ComboBox
    Friend WithEvents CHK_TickXmajor As System.Windows.Forms.CheckBox
    Friend WithEvents BTN_XgridMINColor As System.Windows.Forms.Button
    Friend WithEvents CHK_XgridMinor As System.Windows.Forms.CheckBox
    Friend WithEvents BTN_XgridMJCol As System.Windows.Forms.Button
    Friend WithEvents CHK_XgridMajor As System.Windows.Forms.CheckBox
    Friend WithEvents BTN_XaxisColor As System.Windows.Forms.Button
    Friend WithEvents TXT_Ytitle As System.Windows.Forms.TextBox
    Friend WithEvents TXT_YcrossX As System.Windows.Forms.TextBox
    Friend WithEvents CHK_ReverseY As System.Windows.Forms.CheckBox
    Friend WithEvents TXT_Ymin As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Ymax As System.Windows.Forms.TextBox
    Friend WithEvents BTN_YgridMajColor As System.Windows.Forms.Button
    Friend WithEvents CHK_YgridMAJshow As System.Windows.Forms.CheckBox
    Friend WithEvents CBX_YgridMajT As System.Windows.Forms.ComboBox
    Friend WithEvents BTN_YaxisColor As System.Windows.Forms.Button
    Friend WithEvents CHK_YaxisShow As System.Windows.Forms.CheckBox
    Friend WithEvents CBX_YaxisT As System.Windows.Forms.ComboBox
    Friend WithEvents LIST_YaxisDash As System.Windows.Forms.ListBox
    Friend WithEvents CHK_YgridMinShow As System.Windows.Forms.CheckBox
    Friend WithEvents LIST_YgridMIN As System.Windows.Forms.ListBox
    Friend WithEvents LIST_YgridMAJ As System.Windows.Forms.ListBox
    Friend WithEvents CBX_YtickMinSize As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_YtickMajSize As System.Windows.Forms.ComboBox
    Friend WithEvents TXT_YtickMaj As System.Windows.Forms.TextBox
    Friend WithEvents TXT_YtickMin As System.Windows.Forms.TextBox
    Friend WithEvents CHK_YtickMinShow As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_YtickMajShow As System.Windows.Forms.CheckBox
    Friend WithEvents CBX_YgridMinT As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_XaxisT As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_XgridMinT As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_XgridMajT As System.Windows.Forms.ComboBox
    Friend WithEvents CHK_XaxisShow As System.Windows.Forms.CheckBox
    Friend WithEvents TXT_Xtickmin As System.Windows.Forms.TextBox
    Friend WithEvents CBX_TickXSizeMin As System.Windows.Forms.ComboBox
    Friend WithEvents TXT_ScaleY As System.Windows.Forms.TextBox
    Friend WithEvents CHK_AutoScaleY As System.Windows.Forms.CheckBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents BTN_YgridMinColor As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MODIFY_GraphSettings))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.TXT_ScaleX = New System.Windows.Forms.TextBox()
        Me.CHK_AutoScaleX = New System.Windows.Forms.CheckBox()
        Me.TXT_Xtitle = New System.Windows.Forms.TextBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.BTN_XgridMINColor = New System.Windows.Forms.Button()
        Me.CHK_XgridMinor = New System.Windows.Forms.CheckBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.CBX_XgridMinT = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.List_XgridMin = New System.Windows.Forms.ListBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.BTN_XgridMJCol = New System.Windows.Forms.Button()
        Me.CHK_XgridMajor = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CBX_XgridMajT = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.LIST_XGridMaj = New System.Windows.Forms.ListBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.CBX_TickXSizeMin = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TXT_Xtickmin = New System.Windows.Forms.TextBox()
        Me.CHK_TickXminor = New System.Windows.Forms.CheckBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.BTN_XaxisColor = New System.Windows.Forms.Button()
        Me.CHK_XaxisShow = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CBX_XaxisT = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.LIST_DashX = New System.Windows.Forms.ListBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CBX_TickXsizeMaj = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_XtickMaj = New System.Windows.Forms.TextBox()
        Me.CHK_TickXmajor = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TXT_XcrossesY = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CHK_ReverseX = New System.Windows.Forms.CheckBox()
        Me.TXT_Xmin = New System.Windows.Forms.TextBox()
        Me.TXT_Xmax = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.BTN_YgridMinColor = New System.Windows.Forms.Button()
        Me.CHK_YgridMinShow = New System.Windows.Forms.CheckBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.CBX_YgridMinT = New System.Windows.Forms.ComboBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.LIST_YgridMIN = New System.Windows.Forms.ListBox()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.BTN_YgridMajColor = New System.Windows.Forms.Button()
        Me.CHK_YgridMAJshow = New System.Windows.Forms.CheckBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.CBX_YgridMajT = New System.Windows.Forms.ComboBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.LIST_YgridMAJ = New System.Windows.Forms.ListBox()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.BTN_YaxisColor = New System.Windows.Forms.Button()
        Me.CHK_YaxisShow = New System.Windows.Forms.CheckBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.CBX_YaxisT = New System.Windows.Forms.ComboBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.LIST_YaxisDash = New System.Windows.Forms.ListBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.TXT_ScaleY = New System.Windows.Forms.TextBox()
        Me.CHK_AutoScaleY = New System.Windows.Forms.CheckBox()
        Me.TXT_Ytitle = New System.Windows.Forms.TextBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.CBX_YtickMinSize = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TXT_YtickMin = New System.Windows.Forms.TextBox()
        Me.CHK_YtickMinShow = New System.Windows.Forms.CheckBox()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.CBX_YtickMajSize = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TXT_YtickMaj = New System.Windows.Forms.TextBox()
        Me.CHK_YtickMajShow = New System.Windows.Forms.CheckBox()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.TXT_YcrossX = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.CHK_ReverseY = New System.Windows.Forms.CheckBox()
        Me.TXT_Ymin = New System.Windows.Forms.TextBox()
        Me.TXT_Ymax = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.BTNcancel = New System.Windows.Forms.Button()
        Me.BTNok = New System.Windows.Forms.Button()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.TabControl1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(504, 304)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(213, 228, 242)
        Me.TabPage2.Controls.Add(Me.GroupBox7)
        Me.TabPage2.Controls.Add(Me.GroupBox6)
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Controls.Add(Me.GroupBox4)
        Me.TabPage2.Controls.Add(Me.GroupBox5)
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(496, 278)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "X-axis"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Label27)
        Me.GroupBox7.Controls.Add(Me.TXT_ScaleX)
        Me.GroupBox7.Controls.Add(Me.CHK_AutoScaleX)
        Me.GroupBox7.Controls.Add(Me.TXT_Xtitle)
        Me.GroupBox7.ForeColor = System.Drawing.Color.FromArgb(21, 66, 139)
        Me.GroupBox7.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(480, 40)
        Me.GroupBox7.TabIndex = 8
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Title"
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(336, 16)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(48, 16)
        Me.Label27.TabIndex = 8
        Me.Label27.Text = "Scale"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_ScaleX
        '
        Me.TXT_ScaleX.Location = New System.Drawing.Point(384, 16)
        Me.TXT_ScaleX.Name = "TXT_ScaleX"
        Me.TXT_ScaleX.Size = New System.Drawing.Size(48, 20)
        Me.TXT_ScaleX.TabIndex = 2
        '
        'CHK_AutoScaleX
        '
        Me.CHK_AutoScaleX.Checked = True
        Me.CHK_AutoScaleX.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_AutoScaleX.Location = New System.Drawing.Point(184, 16)
        Me.CHK_AutoScaleX.Name = "CHK_AutoScaleX"
        Me.CHK_AutoScaleX.Size = New System.Drawing.Size(96, 16)
        Me.CHK_AutoScaleX.TabIndex = 1
        Me.CHK_AutoScaleX.Text = "Auto Scale"
        '
        'TXT_Xtitle
        '
        Me.TXT_Xtitle.Location = New System.Drawing.Point(8, 16)
        Me.TXT_Xtitle.Name = "TXT_Xtitle"
        Me.TXT_Xtitle.Size = New System.Drawing.Size(152, 20)
        Me.TXT_Xtitle.TabIndex = 0
        Me.TXT_Xtitle.Text = "Title"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.BTN_XgridMINColor)
        Me.GroupBox6.Controls.Add(Me.CHK_XgridMinor)
        Me.GroupBox6.Controls.Add(Me.Label12)
        Me.GroupBox6.Controls.Add(Me.CBX_XgridMinT)
        Me.GroupBox6.Controls.Add(Me.Label13)
        Me.GroupBox6.Controls.Add(Me.List_XgridMin)
        Me.GroupBox6.ForeColor = System.Drawing.Color.FromArgb(21, 66, 139)
        Me.GroupBox6.Location = New System.Drawing.Point(328, 160)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(160, 112)
        Me.GroupBox6.TabIndex = 7
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Minor Grid Line Options"
        '
        'BTN_XgridMINColor
        '
        Me.BTN_XgridMINColor.Location = New System.Drawing.Point(8, 80)
        Me.BTN_XgridMINColor.Name = "BTN_XgridMINColor"
        Me.BTN_XgridMINColor.Size = New System.Drawing.Size(56, 24)
        Me.BTN_XgridMINColor.TabIndex = 5
        Me.BTN_XgridMINColor.Text = "Color"
        '
        'CHK_XgridMinor
        '
        Me.CHK_XgridMinor.Location = New System.Drawing.Point(8, 56)
        Me.CHK_XgridMinor.Name = "CHK_XgridMinor"
        Me.CHK_XgridMinor.Size = New System.Drawing.Size(64, 24)
        Me.CHK_XgridMinor.TabIndex = 4
        Me.CHK_XgridMinor.Text = "Show"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(72, 16)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(80, 16)
        Me.Label12.TabIndex = 3
        Me.Label12.Text = "Dash Pattern"
        '
        'CBX_XgridMinT
        '
        Me.CBX_XgridMinT.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10"})
        Me.CBX_XgridMinT.Location = New System.Drawing.Point(8, 32)
        Me.CBX_XgridMinT.Name = "CBX_XgridMinT"
        Me.CBX_XgridMinT.Size = New System.Drawing.Size(56, 21)
        Me.CBX_XgridMinT.TabIndex = 2
        Me.CBX_XgridMinT.Text = "1"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 16)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(56, 16)
        Me.Label13.TabIndex = 1
        Me.Label13.Text = "Thickness"
        '
        'List_XgridMin
        '
        Me.List_XgridMin.Items.AddRange(New Object() {"Solid", "Dash", "Dash-Dot", "Dash-Dot-Dot", "Dot"})
        Me.List_XgridMin.Location = New System.Drawing.Point(72, 32)
        Me.List_XgridMin.Name = "List_XgridMin"
        Me.List_XgridMin.Size = New System.Drawing.Size(80, 69)
        Me.List_XgridMin.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.BTN_XgridMJCol)
        Me.GroupBox3.Controls.Add(Me.CHK_XgridMajor)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.CBX_XgridMajT)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.LIST_XGridMaj)
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(21, 66, 139)
        Me.GroupBox3.Location = New System.Drawing.Point(168, 160)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(160, 112)
        Me.GroupBox3.TabIndex = 6
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Major Grid Line Options"
        '
        'BTN_XgridMJCol
        '
        Me.BTN_XgridMJCol.Location = New System.Drawing.Point(8, 80)
        Me.BTN_XgridMJCol.Name = "BTN_XgridMJCol"
        Me.BTN_XgridMJCol.Size = New System.Drawing.Size(56, 24)
        Me.BTN_XgridMJCol.TabIndex = 5
        Me.BTN_XgridMJCol.Text = "Color"
        '
        'CHK_XgridMajor
        '
        Me.CHK_XgridMajor.Location = New System.Drawing.Point(8, 56)
        Me.CHK_XgridMajor.Name = "CHK_XgridMajor"
        Me.CHK_XgridMajor.Size = New System.Drawing.Size(64, 24)
        Me.CHK_XgridMajor.TabIndex = 4
        Me.CHK_XgridMajor.Text = "Show"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(72, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 16)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Dash Pattern"
        '
        'CBX_XgridMajT
        '
        Me.CBX_XgridMajT.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10"})
        Me.CBX_XgridMajT.Location = New System.Drawing.Point(8, 32)
        Me.CBX_XgridMajT.Name = "CBX_XgridMajT"
        Me.CBX_XgridMajT.Size = New System.Drawing.Size(56, 21)
        Me.CBX_XgridMajT.TabIndex = 2
        Me.CBX_XgridMajT.Text = "1"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 16)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Thickness"
        '
        'LIST_XGridMaj
        '
        Me.LIST_XGridMaj.Items.AddRange(New Object() {"Solid", "Dash", "Dash-Dot", "Dash-Dot-Dot", "Dot"})
        Me.LIST_XGridMaj.Location = New System.Drawing.Point(72, 32)
        Me.LIST_XGridMaj.Name = "LIST_XGridMaj"
        Me.LIST_XGridMaj.Size = New System.Drawing.Size(80, 69)
        Me.LIST_XGridMaj.TabIndex = 0
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.CBX_TickXSizeMin)
        Me.GroupBox4.Controls.Add(Me.Label11)
        Me.GroupBox4.Controls.Add(Me.TXT_Xtickmin)
        Me.GroupBox4.Controls.Add(Me.CHK_TickXminor)
        Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(21, 66, 139)
        Me.GroupBox4.Location = New System.Drawing.Point(328, 48)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(160, 112)
        Me.GroupBox4.TabIndex = 5
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Minor Tick Marks"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(32, 40)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(32, 16)
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "Size"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_TickXSizeMin
        '
        Me.CBX_TickXSizeMin.Items.AddRange(New Object() {"2", "5", "10", "15"})
        Me.CBX_TickXSizeMin.Location = New System.Drawing.Point(64, 40)
        Me.CBX_TickXSizeMin.Name = "CBX_TickXSizeMin"
        Me.CBX_TickXSizeMin.Size = New System.Drawing.Size(48, 21)
        Me.CBX_TickXSizeMin.TabIndex = 5
        Me.CBX_TickXSizeMin.Text = "5"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(24, 16)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(40, 16)
        Me.Label11.TabIndex = 4
        Me.Label11.Text = "Space"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Xtickmin
        '
        Me.TXT_Xtickmin.Location = New System.Drawing.Point(64, 16)
        Me.TXT_Xtickmin.Name = "TXT_Xtickmin"
        Me.TXT_Xtickmin.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Xtickmin.TabIndex = 3
        '
        'CHK_TickXminor
        '
        Me.CHK_TickXminor.Location = New System.Drawing.Point(48, 64)
        Me.CHK_TickXminor.Name = "CHK_TickXminor"
        Me.CHK_TickXminor.Size = New System.Drawing.Size(56, 16)
        Me.CHK_TickXminor.TabIndex = 0
        Me.CHK_TickXminor.Text = "Show"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.BTN_XaxisColor)
        Me.GroupBox5.Controls.Add(Me.CHK_XaxisShow)
        Me.GroupBox5.Controls.Add(Me.Label8)
        Me.GroupBox5.Controls.Add(Me.CBX_XaxisT)
        Me.GroupBox5.Controls.Add(Me.Label9)
        Me.GroupBox5.Controls.Add(Me.LIST_DashX)
        Me.GroupBox5.ForeColor = System.Drawing.Color.FromArgb(21, 66, 139)
        Me.GroupBox5.Location = New System.Drawing.Point(8, 160)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(160, 112)
        Me.GroupBox5.TabIndex = 4
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Axis Line Options"
        '
        'BTN_XaxisColor
        '
        Me.BTN_XaxisColor.Location = New System.Drawing.Point(8, 80)
        Me.BTN_XaxisColor.Name = "BTN_XaxisColor"
        Me.BTN_XaxisColor.Size = New System.Drawing.Size(56, 24)
        Me.BTN_XaxisColor.TabIndex = 5
        Me.BTN_XaxisColor.Text = "Color"
        '
        'CHK_XaxisShow
        '
        Me.CHK_XaxisShow.Location = New System.Drawing.Point(8, 56)
        Me.CHK_XaxisShow.Name = "CHK_XaxisShow"
        Me.CHK_XaxisShow.Size = New System.Drawing.Size(64, 24)
        Me.CHK_XaxisShow.TabIndex = 4
        Me.CHK_XaxisShow.Text = "Show"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(72, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(80, 16)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Dash Pattern"
        '
        'CBX_XaxisT
        '
        Me.CBX_XaxisT.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10"})
        Me.CBX_XaxisT.Location = New System.Drawing.Point(8, 32)
        Me.CBX_XaxisT.Name = "CBX_XaxisT"
        Me.CBX_XaxisT.Size = New System.Drawing.Size(56, 21)
        Me.CBX_XaxisT.TabIndex = 2
        Me.CBX_XaxisT.Text = "2"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 16)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(56, 16)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "Thickness"
        '
        'LIST_DashX
        '
        Me.LIST_DashX.Items.AddRange(New Object() {"Solid", "Dash", "Dash-Dot", "Dash-Dot-Dot", "Dot"})
        Me.LIST_DashX.Location = New System.Drawing.Point(72, 32)
        Me.LIST_DashX.Name = "LIST_DashX"
        Me.LIST_DashX.Size = New System.Drawing.Size(80, 69)
        Me.LIST_DashX.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.CBX_TickXsizeMaj)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.TXT_XtickMaj)
        Me.GroupBox2.Controls.Add(Me.CHK_TickXmajor)
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(21, 66, 139)
        Me.GroupBox2.Location = New System.Drawing.Point(168, 48)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(160, 112)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Major Tick Marks"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(24, 40)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(32, 16)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Size"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_TickXsizeMaj
        '
        Me.CBX_TickXsizeMaj.Items.AddRange(New Object() {"2", "5", "10", "15"})
        Me.CBX_TickXsizeMaj.Location = New System.Drawing.Point(64, 40)
        Me.CBX_TickXsizeMaj.Name = "CBX_TickXsizeMaj"
        Me.CBX_TickXsizeMaj.Size = New System.Drawing.Size(48, 21)
        Me.CBX_TickXsizeMaj.TabIndex = 5
        Me.CBX_TickXsizeMaj.Text = "10"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(40, 16)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Space"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_XtickMaj
        '
        Me.TXT_XtickMaj.Location = New System.Drawing.Point(64, 16)
        Me.TXT_XtickMaj.Name = "TXT_XtickMaj"
        Me.TXT_XtickMaj.Size = New System.Drawing.Size(48, 20)
        Me.TXT_XtickMaj.TabIndex = 3
        '
        'CHK_TickXmajor
        '
        Me.CHK_TickXmajor.Location = New System.Drawing.Point(48, 64)
        Me.CHK_TickXmajor.Name = "CHK_TickXmajor"
        Me.CHK_TickXmajor.Size = New System.Drawing.Size(64, 16)
        Me.CHK_TickXmajor.TabIndex = 0
        Me.CHK_TickXmajor.Text = "Show"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TXT_XcrossesY)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.CHK_ReverseX)
        Me.GroupBox1.Controls.Add(Me.TXT_Xmin)
        Me.GroupBox1.Controls.Add(Me.TXT_Xmax)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(21, 66, 139)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 48)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(160, 112)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Range"
        '
        'TXT_XcrossesY
        '
        Me.TXT_XcrossesY.Location = New System.Drawing.Point(64, 64)
        Me.TXT_XcrossesY.Name = "TXT_XcrossesY"
        Me.TXT_XcrossesY.Size = New System.Drawing.Size(48, 20)
        Me.TXT_XcrossesY.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 24)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Crosses Y axis at"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_ReverseX
        '
        Me.CHK_ReverseX.Location = New System.Drawing.Point(16, 88)
        Me.CHK_ReverseX.Name = "CHK_ReverseX"
        Me.CHK_ReverseX.Size = New System.Drawing.Size(104, 16)
        Me.CHK_ReverseX.TabIndex = 4
        Me.CHK_ReverseX.Text = "Reverse Values"
        '
        'TXT_Xmin
        '
        Me.TXT_Xmin.Location = New System.Drawing.Point(64, 40)
        Me.TXT_Xmin.Name = "TXT_Xmin"
        Me.TXT_Xmin.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Xmin.TabIndex = 3
        '
        'TXT_Xmax
        '
        Me.TXT_Xmax.Location = New System.Drawing.Point(64, 16)
        Me.TXT_Xmax.Name = "TXT_Xmax"
        Me.TXT_Xmax.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Xmax.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(24, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Min"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Max"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(213, 228, 242)
        Me.TabPage3.Controls.Add(Me.GroupBox12)
        Me.TabPage3.Controls.Add(Me.GroupBox13)
        Me.TabPage3.Controls.Add(Me.GroupBox14)
        Me.TabPage3.Controls.Add(Me.GroupBox8)
        Me.TabPage3.Controls.Add(Me.GroupBox9)
        Me.TabPage3.Controls.Add(Me.GroupBox10)
        Me.TabPage3.Controls.Add(Me.GroupBox11)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(496, 278)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Y-axis"
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.BTN_YgridMinColor)
        Me.GroupBox12.Controls.Add(Me.CHK_YgridMinShow)
        Me.GroupBox12.Controls.Add(Me.Label21)
        Me.GroupBox12.Controls.Add(Me.CBX_YgridMinT)
        Me.GroupBox12.Controls.Add(Me.Label22)
        Me.GroupBox12.Controls.Add(Me.LIST_YgridMIN)
        Me.GroupBox12.ForeColor = System.Drawing.Color.FromArgb(21, 66, 139)
        Me.GroupBox12.Location = New System.Drawing.Point(328, 160)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(160, 112)
        Me.GroupBox12.TabIndex = 15
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "Minor Grid Line Options"
        '
        'BTN_YgridMinColor
        '
        Me.BTN_YgridMinColor.Location = New System.Drawing.Point(8, 80)
        Me.BTN_YgridMinColor.Name = "BTN_YgridMinColor"
        Me.BTN_YgridMinColor.Size = New System.Drawing.Size(56, 24)
        Me.BTN_YgridMinColor.TabIndex = 5
        Me.BTN_YgridMinColor.Text = "Color"
        '
        'CHK_YgridMinShow
        '
        Me.CHK_YgridMinShow.Location = New System.Drawing.Point(8, 56)
        Me.CHK_YgridMinShow.Name = "CHK_YgridMinShow"
        Me.CHK_YgridMinShow.Size = New System.Drawing.Size(64, 24)
        Me.CHK_YgridMinShow.TabIndex = 4
        Me.CHK_YgridMinShow.Text = "Show"
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(72, 16)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(80, 16)
        Me.Label21.TabIndex = 3
        Me.Label21.Text = "Dash Pattern"
        '
        'CBX_YgridMinT
        '
        Me.CBX_YgridMinT.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10"})
        Me.CBX_YgridMinT.Location = New System.Drawing.Point(8, 32)
        Me.CBX_YgridMinT.Name = "CBX_YgridMinT"
        Me.CBX_YgridMinT.Size = New System.Drawing.Size(56, 21)
        Me.CBX_YgridMinT.TabIndex = 2
        Me.CBX_YgridMinT.Text = "1"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(8, 16)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(56, 16)
        Me.Label22.TabIndex = 1
        Me.Label22.Text = "Thickness"
        '
        'LIST_YgridMIN
        '
        Me.LIST_YgridMIN.Items.AddRange(New Object() {"Solid", "Dash", "Dash-Dot", "Dash-Dot-Dot", "Dot"})
        Me.LIST_YgridMIN.Location = New System.Drawing.Point(72, 32)
        Me.LIST_YgridMIN.Name = "LIST_YgridMIN"
        Me.LIST_YgridMIN.Size = New System.Drawing.Size(80, 69)
        Me.LIST_YgridMIN.TabIndex = 0
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.BTN_YgridMajColor)
        Me.GroupBox13.Controls.Add(Me.CHK_YgridMAJshow)
        Me.GroupBox13.Controls.Add(Me.Label23)
        Me.GroupBox13.Controls.Add(Me.CBX_YgridMajT)
        Me.GroupBox13.Controls.Add(Me.Label24)
        Me.GroupBox13.Controls.Add(Me.LIST_YgridMAJ)
        Me.GroupBox13.ForeColor = System.Drawing.Color.FromArgb(21, 66, 139)
        Me.GroupBox13.Location = New System.Drawing.Point(168, 160)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(160, 112)
        Me.GroupBox13.TabIndex = 14
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "Major Grid Line Options"
        '
        'BTN_YgridMajColor
        '
        Me.BTN_YgridMajColor.Location = New System.Drawing.Point(8, 80)
        Me.BTN_YgridMajColor.Name = "BTN_YgridMajColor"
        Me.BTN_YgridMajColor.Size = New System.Drawing.Size(56, 24)
        Me.BTN_YgridMajColor.TabIndex = 5
        Me.BTN_YgridMajColor.Text = "Color"
        '
        'CHK_YgridMAJshow
        '
        Me.CHK_YgridMAJshow.Location = New System.Drawing.Point(8, 56)
        Me.CHK_YgridMAJshow.Name = "CHK_YgridMAJshow"
        Me.CHK_YgridMAJshow.Size = New System.Drawing.Size(64, 24)
        Me.CHK_YgridMAJshow.TabIndex = 4
        Me.CHK_YgridMAJshow.Text = "Show"
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(72, 16)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(80, 16)
        Me.Label23.TabIndex = 3
        Me.Label23.Text = "Dash Pattern"
        '
        'CBX_YgridMajT
        '
        Me.CBX_YgridMajT.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10"})
        Me.CBX_YgridMajT.Location = New System.Drawing.Point(8, 32)
        Me.CBX_YgridMajT.Name = "CBX_YgridMajT"
        Me.CBX_YgridMajT.Size = New System.Drawing.Size(56, 21)
        Me.CBX_YgridMajT.TabIndex = 2
        Me.CBX_YgridMajT.Text = "1"
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(8, 16)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(56, 16)
        Me.Label24.TabIndex = 1
        Me.Label24.Text = "Thickness"
        '
        'LIST_YgridMAJ
        '
        Me.LIST_YgridMAJ.Items.AddRange(New Object() {"Solid", "Dash", "Dash-Dot", "Dash-Dot-Dot", "Dot"})
        Me.LIST_YgridMAJ.Location = New System.Drawing.Point(72, 32)
        Me.LIST_YgridMAJ.Name = "LIST_YgridMAJ"
        Me.LIST_YgridMAJ.Size = New System.Drawing.Size(80, 69)
        Me.LIST_YgridMAJ.TabIndex = 0
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.BTN_YaxisColor)
        Me.GroupBox14.Controls.Add(Me.CHK_YaxisShow)
        Me.GroupBox14.Controls.Add(Me.Label25)
        Me.GroupBox14.Controls.Add(Me.CBX_YaxisT)
        Me.GroupBox14.Controls.Add(Me.Label26)
        Me.GroupBox14.Controls.Add(Me.LIST_YaxisDash)
        Me.GroupBox14.ForeColor = System.Drawing.Color.FromArgb(21, 66, 139)
        Me.GroupBox14.Location = New System.Drawing.Point(8, 160)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(160, 112)
        Me.GroupBox14.TabIndex = 13
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "Axis Line Options"
        '
        'BTN_YaxisColor
        '
        Me.BTN_YaxisColor.Location = New System.Drawing.Point(8, 80)
        Me.BTN_YaxisColor.Name = "BTN_YaxisColor"
        Me.BTN_YaxisColor.Size = New System.Drawing.Size(56, 24)
        Me.BTN_YaxisColor.TabIndex = 5
        Me.BTN_YaxisColor.Text = "Color"
        '
        'CHK_YaxisShow
        '
        Me.CHK_YaxisShow.Location = New System.Drawing.Point(8, 56)
        Me.CHK_YaxisShow.Name = "CHK_YaxisShow"
        Me.CHK_YaxisShow.Size = New System.Drawing.Size(64, 24)
        Me.CHK_YaxisShow.TabIndex = 4
        Me.CHK_YaxisShow.Text = "Show"
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(72, 16)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(80, 16)
        Me.Label25.TabIndex = 3
        Me.Label25.Text = "Dash Pattern"
        '
        'CBX_YaxisT
        '
        Me.CBX_YaxisT.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10"})
        Me.CBX_YaxisT.Location = New System.Drawing.Point(8, 32)
        Me.CBX_YaxisT.Name = "CBX_YaxisT"
        Me.CBX_YaxisT.Size = New System.Drawing.Size(56, 21)
        Me.CBX_YaxisT.TabIndex = 2
        Me.CBX_YaxisT.Text = "2"
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(8, 16)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(56, 16)
        Me.Label26.TabIndex = 1
        Me.Label26.Text = "Thickness"
        '
        'LIST_YaxisDash
        '
        Me.LIST_YaxisDash.Items.AddRange(New Object() {"Solid", "Dash", "Dash-Dot", "Dash-Dot-Dot", "Dot"})
        Me.LIST_YaxisDash.Location = New System.Drawing.Point(72, 32)
        Me.LIST_YaxisDash.Name = "LIST_YaxisDash"
        Me.LIST_YaxisDash.Size = New System.Drawing.Size(80, 69)
        Me.LIST_YaxisDash.TabIndex = 0
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.Label28)
        Me.GroupBox8.Controls.Add(Me.TXT_ScaleY)
        Me.GroupBox8.Controls.Add(Me.CHK_AutoScaleY)
        Me.GroupBox8.Controls.Add(Me.TXT_Ytitle)
        Me.GroupBox8.ForeColor = System.Drawing.Color.FromArgb(21, 66, 139)
        Me.GroupBox8.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(480, 40)
        Me.GroupBox8.TabIndex = 12
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Title"
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(336, 16)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(48, 16)
        Me.Label28.TabIndex = 9
        Me.Label28.Text = "Scale"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_ScaleY
        '
        Me.TXT_ScaleY.Location = New System.Drawing.Point(384, 16)
        Me.TXT_ScaleY.Name = "TXT_ScaleY"
        Me.TXT_ScaleY.Size = New System.Drawing.Size(48, 20)
        Me.TXT_ScaleY.TabIndex = 4
        '
        'CHK_AutoScaleY
        '
        Me.CHK_AutoScaleY.Checked = True
        Me.CHK_AutoScaleY.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_AutoScaleY.Location = New System.Drawing.Point(184, 16)
        Me.CHK_AutoScaleY.Name = "CHK_AutoScaleY"
        Me.CHK_AutoScaleY.Size = New System.Drawing.Size(96, 16)
        Me.CHK_AutoScaleY.TabIndex = 3
        Me.CHK_AutoScaleY.Text = "Auto Scale"
        '
        'TXT_Ytitle
        '
        Me.TXT_Ytitle.Location = New System.Drawing.Point(8, 16)
        Me.TXT_Ytitle.Name = "TXT_Ytitle"
        Me.TXT_Ytitle.Size = New System.Drawing.Size(152, 20)
        Me.TXT_Ytitle.TabIndex = 0
        Me.TXT_Ytitle.Text = "Title"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.Label14)
        Me.GroupBox9.Controls.Add(Me.CBX_YtickMinSize)
        Me.GroupBox9.Controls.Add(Me.Label15)
        Me.GroupBox9.Controls.Add(Me.TXT_YtickMin)
        Me.GroupBox9.Controls.Add(Me.CHK_YtickMinShow)
        Me.GroupBox9.ForeColor = System.Drawing.Color.FromArgb(21, 66, 139)
        Me.GroupBox9.Location = New System.Drawing.Point(328, 48)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(160, 112)
        Me.GroupBox9.TabIndex = 11
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Minor Tick Marks"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(32, 40)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(32, 16)
        Me.Label14.TabIndex = 6
        Me.Label14.Text = "Size"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_YtickMinSize
        '
        Me.CBX_YtickMinSize.Items.AddRange(New Object() {"2", "5", "10", "15"})
        Me.CBX_YtickMinSize.Location = New System.Drawing.Point(64, 40)
        Me.CBX_YtickMinSize.Name = "CBX_YtickMinSize"
        Me.CBX_YtickMinSize.Size = New System.Drawing.Size(48, 21)
        Me.CBX_YtickMinSize.TabIndex = 5
        Me.CBX_YtickMinSize.Text = "5"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(24, 16)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(40, 16)
        Me.Label15.TabIndex = 4
        Me.Label15.Text = "Space"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_YtickMin
        '
        Me.TXT_YtickMin.Location = New System.Drawing.Point(64, 16)
        Me.TXT_YtickMin.Name = "TXT_YtickMin"
        Me.TXT_YtickMin.Size = New System.Drawing.Size(48, 20)
        Me.TXT_YtickMin.TabIndex = 3
        '
        'CHK_YtickMinShow
        '
        Me.CHK_YtickMinShow.Location = New System.Drawing.Point(48, 64)
        Me.CHK_YtickMinShow.Name = "CHK_YtickMinShow"
        Me.CHK_YtickMinShow.Size = New System.Drawing.Size(56, 16)
        Me.CHK_YtickMinShow.TabIndex = 0
        Me.CHK_YtickMinShow.Text = "Show"
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.Label16)
        Me.GroupBox10.Controls.Add(Me.CBX_YtickMajSize)
        Me.GroupBox10.Controls.Add(Me.Label17)
        Me.GroupBox10.Controls.Add(Me.TXT_YtickMaj)
        Me.GroupBox10.Controls.Add(Me.CHK_YtickMajShow)
        Me.GroupBox10.ForeColor = System.Drawing.Color.FromArgb(21, 66, 139)
        Me.GroupBox10.Location = New System.Drawing.Point(168, 48)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(160, 112)
        Me.GroupBox10.TabIndex = 10
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Major Tick Marks"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(24, 40)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(32, 16)
        Me.Label16.TabIndex = 6
        Me.Label16.Text = "Size"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_YtickMajSize
        '
        Me.CBX_YtickMajSize.Items.AddRange(New Object() {"2", "5", "10", "15"})
        Me.CBX_YtickMajSize.Location = New System.Drawing.Point(64, 40)
        Me.CBX_YtickMajSize.Name = "CBX_YtickMajSize"
        Me.CBX_YtickMajSize.Size = New System.Drawing.Size(48, 21)
        Me.CBX_YtickMajSize.TabIndex = 5
        Me.CBX_YtickMajSize.Text = "10"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(16, 16)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(40, 16)
        Me.Label17.TabIndex = 4
        Me.Label17.Text = "Space"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_YtickMaj
        '
        Me.TXT_YtickMaj.Location = New System.Drawing.Point(64, 16)
        Me.TXT_YtickMaj.Name = "TXT_YtickMaj"
        Me.TXT_YtickMaj.Size = New System.Drawing.Size(48, 20)
        Me.TXT_YtickMaj.TabIndex = 3
        '
        'CHK_YtickMajShow
        '
        Me.CHK_YtickMajShow.Location = New System.Drawing.Point(48, 64)
        Me.CHK_YtickMajShow.Name = "CHK_YtickMajShow"
        Me.CHK_YtickMajShow.Size = New System.Drawing.Size(64, 16)
        Me.CHK_YtickMajShow.TabIndex = 0
        Me.CHK_YtickMajShow.Text = "Show"
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.TXT_YcrossX)
        Me.GroupBox11.Controls.Add(Me.Label18)
        Me.GroupBox11.Controls.Add(Me.CHK_ReverseY)
        Me.GroupBox11.Controls.Add(Me.TXT_Ymin)
        Me.GroupBox11.Controls.Add(Me.TXT_Ymax)
        Me.GroupBox11.Controls.Add(Me.Label19)
        Me.GroupBox11.Controls.Add(Me.Label20)
        Me.GroupBox11.ForeColor = System.Drawing.Color.FromArgb(21, 66, 139)
        Me.GroupBox11.Location = New System.Drawing.Point(8, 48)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(160, 112)
        Me.GroupBox11.TabIndex = 9
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "Range"
        '
        'TXT_YcrossX
        '
        Me.TXT_YcrossX.Location = New System.Drawing.Point(64, 64)
        Me.TXT_YcrossX.Name = "TXT_YcrossX"
        Me.TXT_YcrossX.Size = New System.Drawing.Size(48, 20)
        Me.TXT_YcrossX.TabIndex = 6
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(8, 64)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(48, 24)
        Me.Label18.TabIndex = 5
        Me.Label18.Text = "Crosses X axis at"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_ReverseY
        '
        Me.CHK_ReverseY.Location = New System.Drawing.Point(16, 88)
        Me.CHK_ReverseY.Name = "CHK_ReverseY"
        Me.CHK_ReverseY.Size = New System.Drawing.Size(104, 16)
        Me.CHK_ReverseY.TabIndex = 4
        Me.CHK_ReverseY.Text = "Reverse Values"
        '
        'TXT_Ymin
        '
        Me.TXT_Ymin.Location = New System.Drawing.Point(64, 40)
        Me.TXT_Ymin.Name = "TXT_Ymin"
        Me.TXT_Ymin.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Ymin.TabIndex = 3
        '
        'TXT_Ymax
        '
        Me.TXT_Ymax.Location = New System.Drawing.Point(64, 16)
        Me.TXT_Ymax.Name = "TXT_Ymax"
        Me.TXT_Ymax.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Ymax.TabIndex = 2
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(24, 40)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(32, 16)
        Me.Label19.TabIndex = 1
        Me.Label19.Text = "Min"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(24, 16)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(32, 16)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "Max"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.FromArgb(213, 228, 242)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(496, 278)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Misc"
        '
        'BTNcancel
        '
        Me.BTNcancel.Location = New System.Drawing.Point(448, 312)
        Me.BTNcancel.Name = "BTNcancel"
        Me.BTNcancel.Size = New System.Drawing.Size(48, 24)
        Me.BTNcancel.TabIndex = 13
        Me.BTNcancel.Text = "Cancel"
        '
        'BTNok
        '
        Me.BTNok.Location = New System.Drawing.Point(384, 312)
        Me.BTNok.Name = "BTNok"
        Me.BTNok.Size = New System.Drawing.Size(56, 24)
        Me.BTNok.TabIndex = 12
        Me.BTNok.Text = "OK"
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'MODIFY_GraphSettings
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(213, 228, 242)
        Me.ClientSize = New System.Drawing.Size(498, 336)
        Me.Controls.Add(Me.BTNcancel)
        Me.Controls.Add(Me.BTNok)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MODIFY_GraphSettings"
        Me.Text = "Graph Settings"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
