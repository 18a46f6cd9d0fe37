Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_Bench
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_Bench))
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.label111 = New System.Windows.Forms.Label()
        Me.PIC_1 = New System.Windows.Forms.PictureBox()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.EfgGroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RB_RightSide = New Elegant.Ui.RadioButton()
        Me.RB_LeftSide = New Elegant.Ui.RadioButton()
        Me.EfgGroupBox2 = New System.Windows.Forms.GroupBox()
        Me.PAN_VH = New System.Windows.Forms.Panel()
        Me.TXT_H1 = New Elegant.Ui.TextBox()
        Me.TXT_V1 = New Elegant.Ui.TextBox()
        Me.Label2 = New Elegant.Ui.Label()
        Me.RB_UseVH = New Elegant.Ui.RadioButton()
        Me.TXT_Angle = New Elegant.Ui.TextBox()
        Me.RB_UseAngle = New Elegant.Ui.RadioButton()
        Me.EfgGroupBox3 = New System.Windows.Forms.GroupBox()
        Me.RB_Bench = New Elegant.Ui.RadioButton()
        Me.RB_Slope_Bench = New Elegant.Ui.RadioButton()
        Me.RB_Slope_NoBench = New Elegant.Ui.RadioButton()
        Me.EfgGroupBox4 = New System.Windows.Forms.GroupBox()
        Me.TXT_Offset = New Elegant.Ui.TextBox()
        Me.TXT_Elbench = New Elegant.Ui.TextBox()
        Me.TXT_Elwall = New Elegant.Ui.TextBox()
        Me.EfgGroupBox5 = New System.Windows.Forms.GroupBox()
        Me.TXT_Pr2 = New Elegant.Ui.TextBox()
        Me.TXT_Pr1 = New Elegant.Ui.TextBox()
        Me.RB_PrestFromTo = New Elegant.Ui.RadioButton()
        Me.RB_PrestThisStage = New Elegant.Ui.RadioButton()
        Me.RB_PrestALL = New Elegant.Ui.RadioButton()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PIC_1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.EfgGroupBox1.SuspendLayout()
        Me.EfgGroupBox2.SuspendLayout()
        Me.PAN_VH.SuspendLayout()
        Me.EfgGroupBox3.SuspendLayout()
        Me.EfgGroupBox4.SuspendLayout()
        Me.EfgGroupBox5.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        Me.ImageList1.Images.SetKeyName(4, "")
        Me.ImageList1.Images.SetKeyName(5, "")
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(7, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(91, 16)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "El. next to wall"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(162, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 16)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Bench Offset"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(18, 46)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 16)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "El. Bench"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(3, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(12, 16)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "V"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'label111
        '
        Me.label111.Location = New System.Drawing.Point(118, 20)
        Me.label111.Name = "label111"
        Me.label111.Size = New System.Drawing.Size(56, 16)
        Me.label111.TabIndex = 3
        Me.label111.Text = "degrees"
        '
        'PIC_1
        '
        Me.PIC_1.Image = CType(resources.GetObject("PIC_1.Image"), System.Drawing.Image)
        Me.PIC_1.Location = New System.Drawing.Point(237, 12)
        Me.PIC_1.Name = "PIC_1"
        Me.PIC_1.Size = New System.Drawing.Size(119, 56)
        Me.PIC_1.TabIndex = 3
        Me.PIC_1.TabStop = False
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.AllowGlass = False
        Me.FormFrameSkinner1.Form = Me
        '
        'EfgGroupBox1
        '
        Me.EfgGroupBox1.Controls.Add(Me.RB_RightSide)
        Me.EfgGroupBox1.Controls.Add(Me.RB_LeftSide)
        Me.EfgGroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.EfgGroupBox1.Name = "EfgGroupBox1"
        Me.EfgGroupBox1.Size = New System.Drawing.Size(389, 44)
        Me.EfgGroupBox1.TabIndex = 36
        Me.EfgGroupBox1.TabStop = False
        Me.EfgGroupBox1.Text = "1. Apply Bench Surface Changes to Side"
        '
        'RB_RightSide
        '
        Me.RB_RightSide.Id = "683133e0-587d-470d-8a87-4b5557eeda44"
        Me.RB_RightSide.Location = New System.Drawing.Point(169, 16)
        Me.RB_RightSide.Name = "RB_RightSide"
        Me.RB_RightSide.RadioGroupName = "ApplyBSCtS"
        Me.RB_RightSide.Size = New System.Drawing.Size(159, 23)
        Me.RB_RightSide.TabIndex = 1
        Me.RB_RightSide.Text = "Right side of excavation"
        '
        'RB_LeftSide
        '
        Me.RB_LeftSide.Id = "68b3f95e-a0dc-452e-a87a-f2247c08a98a"
        Me.RB_LeftSide.Location = New System.Drawing.Point(7, 16)
        Me.RB_LeftSide.Name = "RB_LeftSide"
        Me.RB_LeftSide.RadioGroupName = "ApplyBSCtS"
        Me.RB_LeftSide.Size = New System.Drawing.Size(159, 23)
        Me.RB_LeftSide.TabIndex = 0
        Me.RB_LeftSide.Text = "Left side of excavation"
        '
        'EfgGroupBox2
        '
        Me.EfgGroupBox2.Controls.Add(Me.PAN_VH)
        Me.EfgGroupBox2.Controls.Add(Me.RB_UseVH)
        Me.EfgGroupBox2.Controls.Add(Me.TXT_Angle)
        Me.EfgGroupBox2.Controls.Add(Me.RB_UseAngle)
        Me.EfgGroupBox2.Controls.Add(Me.label111)
        Me.EfgGroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox2.Location = New System.Drawing.Point(0, 44)
        Me.EfgGroupBox2.Name = "EfgGroupBox2"
        Me.EfgGroupBox2.Size = New System.Drawing.Size(389, 67)
        Me.EfgGroupBox2.TabIndex = 37
        Me.EfgGroupBox2.TabStop = False
        Me.EfgGroupBox2.Text = "Define slope angle bye"
        '
        'PAN_VH
        '
        Me.PAN_VH.Controls.Add(Me.TXT_H1)
        Me.PAN_VH.Controls.Add(Me.TXT_V1)
        Me.PAN_VH.Controls.Add(Me.Label1)
        Me.PAN_VH.Controls.Add(Me.Label2)
        Me.PAN_VH.Enabled = False
        Me.PAN_VH.Location = New System.Drawing.Point(207, 32)
        Me.PAN_VH.Name = "PAN_VH"
        Me.PAN_VH.Size = New System.Drawing.Size(123, 34)
        Me.PAN_VH.TabIndex = 8
        '
        'TXT_H1
        '
        Me.TXT_H1.Id = "c6285f5c-f884-4118-bf84-0248811cb397"
        Me.TXT_H1.Location = New System.Drawing.Point(77, 8)
        Me.TXT_H1.Name = "TXT_H1"
        Me.TXT_H1.Size = New System.Drawing.Size(32, 21)
        Me.TXT_H1.TabIndex = 7
        Me.TXT_H1.Text = "2"
        Me.TXT_H1.TextEditorWidth = 26
        '
        'TXT_V1
        '
        Me.TXT_V1.Id = "5dc1ae4f-097f-46a2-9174-dbc87bbe5765"
        Me.TXT_V1.Location = New System.Drawing.Point(17, 8)
        Me.TXT_V1.Name = "TXT_V1"
        Me.TXT_V1.Size = New System.Drawing.Size(32, 21)
        Me.TXT_V1.TabIndex = 6
        Me.TXT_V1.Text = "1"
        Me.TXT_V1.TextEditorWidth = 26
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(54, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 16)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "to H"
        '
        'RB_UseVH
        '
        Me.RB_UseVH.Id = "477c1290-4b75-4f32-960e-d0e25326864c"
        Me.RB_UseVH.Location = New System.Drawing.Point(7, 43)
        Me.RB_UseVH.Name = "RB_UseVH"
        Me.RB_UseVH.RadioGroupName = "AngleGroup"
        Me.RB_UseVH.Size = New System.Drawing.Size(202, 16)
        Me.RB_UseVH.TabIndex = 4
        Me.RB_UseVH.Text = "By V/H (Vertical to Horizontal) method"
        '
        'TXT_Angle
        '
        Me.TXT_Angle.Id = "e55ce0f3-aba7-42f3-be86-75806c3af88e"
        Me.TXT_Angle.Location = New System.Drawing.Point(69, 16)
        Me.TXT_Angle.Name = "TXT_Angle"
        Me.TXT_Angle.Size = New System.Drawing.Size(47, 21)
        Me.TXT_Angle.TabIndex = 1
        Me.TXT_Angle.Text = "30"
        Me.TXT_Angle.TextEditorWidth = 41
        '
        'RB_UseAngle
        '
        Me.RB_UseAngle.Checked = True
        Me.RB_UseAngle.Id = "2eb6ae32-8d9e-4223-b25b-64a51dd8f279"
        Me.RB_UseAngle.Location = New System.Drawing.Point(7, 20)
        Me.RB_UseAngle.Name = "RB_UseAngle"
        Me.RB_UseAngle.RadioGroupName = "AngleGroup"
        Me.RB_UseAngle.Size = New System.Drawing.Size(65, 16)
        Me.RB_UseAngle.TabIndex = 0
        Me.RB_UseAngle.Text = "By angle"
        '
        'EfgGroupBox3
        '
        Me.EfgGroupBox3.Controls.Add(Me.RB_Bench)
        Me.EfgGroupBox3.Controls.Add(Me.PIC_1)
        Me.EfgGroupBox3.Controls.Add(Me.RB_Slope_Bench)
        Me.EfgGroupBox3.Controls.Add(Me.RB_Slope_NoBench)
        Me.EfgGroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox3.Location = New System.Drawing.Point(0, 111)
        Me.EfgGroupBox3.Name = "EfgGroupBox3"
        Me.EfgGroupBox3.Size = New System.Drawing.Size(389, 73)
        Me.EfgGroupBox3.TabIndex = 38
        Me.EfgGroupBox3.TabStop = False
        Me.EfgGroupBox3.Text = "3. Type of Bench or Slope"
        '
        'RB_Bench
        '
        Me.RB_Bench.Id = "ab217287-b9bc-4391-93b5-107afdbc6868"
        Me.RB_Bench.Location = New System.Drawing.Point(7, 52)
        Me.RB_Bench.Name = "RB_Bench"
        Me.RB_Bench.RadioGroupName = "BenchTypeGroup"
        Me.RB_Bench.Size = New System.Drawing.Size(205, 16)
        Me.RB_Bench.TabIndex = 2
        Me.RB_Bench.Text = "Steped Bench"
        '
        'RB_Slope_Bench
        '
        Me.RB_Slope_Bench.Id = "de748747-87b6-415a-a570-65a5f1db7e30"
        Me.RB_Slope_Bench.Location = New System.Drawing.Point(7, 34)
        Me.RB_Slope_Bench.Name = "RB_Slope_Bench"
        Me.RB_Slope_Bench.RadioGroupName = "BenchTypeGroup"
        Me.RB_Slope_Bench.Size = New System.Drawing.Size(205, 16)
        Me.RB_Slope_Bench.TabIndex = 1
        Me.RB_Slope_Bench.Text = "Sloped surface with offset"
        '
        'RB_Slope_NoBench
        '
        Me.RB_Slope_NoBench.Id = "1edccd79-eff8-4af1-a363-af5c111f7375"
        Me.RB_Slope_NoBench.Location = New System.Drawing.Point(7, 16)
        Me.RB_Slope_NoBench.Name = "RB_Slope_NoBench"
        Me.RB_Slope_NoBench.RadioGroupName = "BenchTypeGroup"
        Me.RB_Slope_NoBench.Size = New System.Drawing.Size(205, 16)
        Me.RB_Slope_NoBench.TabIndex = 0
        Me.RB_Slope_NoBench.Text = "Sloped surface with no offset"
        '
        'EfgGroupBox4
        '
        Me.EfgGroupBox4.Controls.Add(Me.TXT_Offset)
        Me.EfgGroupBox4.Controls.Add(Me.Label3)
        Me.EfgGroupBox4.Controls.Add(Me.Label5)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_Elbench)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_Elwall)
        Me.EfgGroupBox4.Controls.Add(Me.Label4)
        Me.EfgGroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox4.Location = New System.Drawing.Point(0, 184)
        Me.EfgGroupBox4.Name = "EfgGroupBox4"
        Me.EfgGroupBox4.Size = New System.Drawing.Size(389, 70)
        Me.EfgGroupBox4.TabIndex = 39
        Me.EfgGroupBox4.TabStop = False
        Me.EfgGroupBox4.Text = "4. Elevations and Bench Dimensions"
        '
        'TXT_Offset
        '
        Me.TXT_Offset.Id = "9839762c-7655-4500-a6aa-a7334c8743d7"
        Me.TXT_Offset.Location = New System.Drawing.Point(243, 16)
        Me.TXT_Offset.Name = "TXT_Offset"
        Me.TXT_Offset.Size = New System.Drawing.Size(48, 21)
        Me.TXT_Offset.TabIndex = 2
        Me.TXT_Offset.Text = "5"
        Me.TXT_Offset.TextEditorWidth = 42
        '
        'TXT_Elbench
        '
        Me.TXT_Elbench.Id = "501bad3c-3620-4fe4-8863-63c985cbd298"
        Me.TXT_Elbench.Location = New System.Drawing.Point(99, 42)
        Me.TXT_Elbench.Name = "TXT_Elbench"
        Me.TXT_Elbench.Size = New System.Drawing.Size(48, 21)
        Me.TXT_Elbench.TabIndex = 1
        Me.TXT_Elbench.Text = "100"
        Me.TXT_Elbench.TextEditorWidth = 42
        '
        'TXT_Elwall
        '
        Me.TXT_Elwall.Id = "31e08c56-1695-43f5-b167-367cc9c7e74b"
        Me.TXT_Elwall.Location = New System.Drawing.Point(99, 16)
        Me.TXT_Elwall.Name = "TXT_Elwall"
        Me.TXT_Elwall.Size = New System.Drawing.Size(48, 21)
        Me.TXT_Elwall.TabIndex = 0
        Me.TXT_Elwall.Text = "100"
        Me.TXT_Elwall.TextEditorWidth = 42
        '
        'EfgGroupBox5
        '
        Me.EfgGroupBox5.Controls.Add(Me.TXT_Pr2)
        Me.EfgGroupBox5.Controls.Add(Me.TXT_Pr1)
        Me.EfgGroupBox5.Controls.Add(Me.RB_PrestFromTo)
        Me.EfgGroupBox5.Controls.Add(Me.RB_PrestThisStage)
        Me.EfgGroupBox5.Controls.Add(Me.RB_PrestALL)
        Me.EfgGroupBox5.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox5.Location = New System.Drawing.Point(0, 254)
        Me.EfgGroupBox5.Name = "EfgGroupBox5"
        Me.EfgGroupBox5.Size = New System.Drawing.Size(389, 64)
        Me.EfgGroupBox5.TabIndex = 40
        Me.EfgGroupBox5.TabStop = False
        Me.EfgGroupBox5.Text = "5. Apply Surface Changes to Stages"
        '
        'TXT_Pr2
        '
        Me.TXT_Pr2.Id = "697f1527-058e-41a0-99f9-522f393e36e5"
        Me.TXT_Pr2.Location = New System.Drawing.Point(157, 34)
        Me.TXT_Pr2.Name = "TXT_Pr2"
        Me.TXT_Pr2.Size = New System.Drawing.Size(48, 21)
        Me.TXT_Pr2.TabIndex = 4
        Me.TXT_Pr2.TextEditorWidth = 42
        '
        'TXT_Pr1
        '
        Me.TXT_Pr1.Id = "39d95ea1-9fbe-4635-a83a-87f16d5eb017"
        Me.TXT_Pr1.Location = New System.Drawing.Point(85, 34)
        Me.TXT_Pr1.Name = "TXT_Pr1"
        Me.TXT_Pr1.Size = New System.Drawing.Size(48, 21)
        Me.TXT_Pr1.TabIndex = 3
        Me.TXT_Pr1.Text = "1"
        Me.TXT_Pr1.TextEditorWidth = 42
        '
        'RB_PrestFromTo
        '
        Me.RB_PrestFromTo.Id = "c571b6fd-0a99-4cb5-b189-e0ca38a786bf"
        Me.RB_PrestFromTo.Location = New System.Drawing.Point(7, 38)
        Me.RB_PrestFromTo.Name = "RB_PrestFromTo"
        Me.RB_PrestFromTo.RadioGroupName = "StagesGroup"
        Me.RB_PrestFromTo.Size = New System.Drawing.Size(159, 16)
        Me.RB_PrestFromTo.TabIndex = 2
        Me.RB_PrestFromTo.Text = "From Stage                      to"
        '
        'RB_PrestThisStage
        '
        Me.RB_PrestThisStage.Checked = True
        Me.RB_PrestThisStage.Id = "277b1aea-ae4c-4bb2-9993-5bddac3ab6d3"
        Me.RB_PrestThisStage.Location = New System.Drawing.Point(144, 16)
        Me.RB_PrestThisStage.Name = "RB_PrestThisStage"
        Me.RB_PrestThisStage.RadioGroupName = "StagesGroup"
        Me.RB_PrestThisStage.Size = New System.Drawing.Size(119, 16)
        Me.RB_PrestThisStage.TabIndex = 1
        Me.RB_PrestThisStage.Text = "This Stage Only"
        '
        'RB_PrestALL
        '
        Me.RB_PrestALL.Id = "2c93fd30-c619-494b-9131-129784763320"
        Me.RB_PrestALL.Location = New System.Drawing.Point(7, 16)
        Me.RB_PrestALL.Name = "RB_PrestALL"
        Me.RB_PrestALL.RadioGroupName = "StagesGroup"
        Me.RB_PrestALL.Size = New System.Drawing.Size(109, 16)
        Me.RB_PrestALL.TabIndex = 0
        Me.RB_PrestALL.Text = "All Stages"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "a498ba80-afe6-4468-8f9e-694d8cb205a1"
        Me.BTNOk.Location = New System.Drawing.Point(226, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 45)
        Me.BTNOk.TabIndex = 41
        Me.BTNOk.Text = "OK"
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "7e3564c0-cc10-469d-8582-ef056a359d53"
        Me.BTNCancel.Location = New System.Drawing.Point(314, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 45)
        Me.BTNCancel.TabIndex = 42
        Me.BTNCancel.Text = "Cancel"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 337)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(389, 45)
        Me.Panel1.TabIndex = 43
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(301, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(13, 45)
        Me.Panel2.TabIndex = 43
        '
        'FRM_Bench
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(389, 382)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.EfgGroupBox5)
        Me.Controls.Add(Me.EfgGroupBox4)
        Me.Controls.Add(Me.EfgGroupBox3)
        Me.Controls.Add(Me.EfgGroupBox2)
        Me.Controls.Add(Me.EfgGroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_Bench"
        Me.ShowInTaskbar = False
        Me.Text = "Modify Surface Section - Bench Options"
        Me.TopMost = True
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PIC_1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.EfgGroupBox1.ResumeLayout(False)
        Me.EfgGroupBox2.ResumeLayout(False)
        Me.EfgGroupBox2.PerformLayout()
        Me.PAN_VH.ResumeLayout(False)
        Me.PAN_VH.PerformLayout()
        Me.EfgGroupBox3.ResumeLayout(False)
        Me.EfgGroupBox4.ResumeLayout(False)
        Me.EfgGroupBox4.PerformLayout()
        Me.EfgGroupBox5.ResumeLayout(False)
        Me.EfgGroupBox5.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents label111 As System.Windows.Forms.Label
    Friend WithEvents PIC_1 As System.Windows.Forms.PictureBox
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents EfgGroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RB_LeftSide As Elegant.Ui.RadioButton
    Friend WithEvents RB_RightSide As Elegant.Ui.RadioButton
    Friend WithEvents EfgGroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As Elegant.Ui.Label
    Friend WithEvents RB_UseVH As Elegant.Ui.RadioButton
    Friend WithEvents TXT_Angle As Elegant.Ui.TextBox
    Friend WithEvents RB_UseAngle As Elegant.Ui.RadioButton
    Friend WithEvents TXT_H1 As Elegant.Ui.TextBox
    Friend WithEvents TXT_V1 As Elegant.Ui.TextBox
    Friend WithEvents EfgGroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents RB_Bench As Elegant.Ui.RadioButton
    Friend WithEvents RB_Slope_Bench As Elegant.Ui.RadioButton
    Friend WithEvents RB_Slope_NoBench As Elegant.Ui.RadioButton
    Friend WithEvents EfgGroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Offset As Elegant.Ui.TextBox
    Friend WithEvents TXT_Elbench As Elegant.Ui.TextBox
    Friend WithEvents TXT_Elwall As Elegant.Ui.TextBox
    Friend WithEvents EfgGroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents RB_PrestFromTo As Elegant.Ui.RadioButton
    Friend WithEvents RB_PrestThisStage As Elegant.Ui.RadioButton
    Friend WithEvents RB_PrestALL As Elegant.Ui.RadioButton
    Friend WithEvents TXT_Pr2 As Elegant.Ui.TextBox
    Friend WithEvents TXT_Pr1 As Elegant.Ui.TextBox
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents PAN_VH As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
End Class
End Namespace
