Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_StartSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_StartSettings))
        Me.TOG_Default = New Elegant.Ui.ToggleButton()
        Me.TOG_USA = New Elegant.Ui.ToggleButton()
        Me.TOG_ITA = New Elegant.Ui.ToggleButton()
        Me.TOG_CAN = New Elegant.Ui.ToggleButton()
        Me.TOG_TR = New Elegant.Ui.ToggleButton()
        Me.TOG_GR = New Elegant.Ui.ToggleButton()
        Me.TOG_GBR = New Elegant.Ui.ToggleButton()
        Me.TOG_KR = New Elegant.Ui.ToggleButton()
        Me.TOG_EC7 = New Elegant.Ui.ToggleButton()
        Me.TOG_DE = New Elegant.Ui.ToggleButton()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.CBX_LEVEL = New System.Windows.Forms.ComboBox()
        Me.TOG_SG = New Elegant.Ui.ToggleButton()
        Me.TOG_FR = New Elegant.Ui.ToggleButton()
        Me.TOG_BS5950 = New Elegant.Ui.ToggleButton()
        Me.TOG_AU = New Elegant.Ui.ToggleButton()
        Me.TOG_CN = New Elegant.Ui.ToggleButton()
        Me.CHK_UseNetFSrot = New System.Windows.Forms.CheckBox()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TOG_Default
        '
        Me.TOG_Default.Id = "e11d5e9e-989c-47ed-855d-7babd134b154"
        Me.TOG_Default.Location = New System.Drawing.Point(0, 0)
        Me.TOG_Default.Name = "TOG_Default"
        Me.TOG_Default.Pressed = True
        Me.TOG_Default.RadioGroupName = "SET"
        Me.TOG_Default.Size = New System.Drawing.Size(74, 55)
        Me.TOG_Default.TabIndex = 0
        Me.TOG_Default.Text = "Default"
        '
        'TOG_USA
        '
        Me.TOG_USA.Id = "54fdcb2e-e474-4b91-b8b2-7553bf7ba5ad"
        Me.TOG_USA.InformativenessMinimumLevel = "Elegant.Ui.ButtonInformativenessLevel:LargeImage"
        Me.TOG_USA.LargeImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("TOG_USA.LargeImages.Images"), System.Drawing.Image))})
        Me.TOG_USA.Location = New System.Drawing.Point(74, 0)
        Me.TOG_USA.Name = "TOG_USA"
        Me.TOG_USA.RadioGroupName = "SET"
        Me.TOG_USA.Size = New System.Drawing.Size(74, 55)
        Me.TOG_USA.TabIndex = 0
        Me.TOG_USA.Tag = "USA"
        Me.TOG_USA.Text = "USA"
        '
        'TOG_ITA
        '
        Me.TOG_ITA.Id = "ecd56282-ff95-46a3-a0c3-aa12ad64c9b8"
        Me.TOG_ITA.InformativenessMinimumLevel = "Elegant.Ui.ButtonInformativenessLevel:LargeImage"
        Me.TOG_ITA.LargeImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("TOG_ITA.LargeImages.Images"), System.Drawing.Image))})
        Me.TOG_ITA.Location = New System.Drawing.Point(148, 55)
        Me.TOG_ITA.Name = "TOG_ITA"
        Me.TOG_ITA.RadioGroupName = "SET"
        Me.TOG_ITA.Size = New System.Drawing.Size(74, 55)
        Me.TOG_ITA.TabIndex = 1
        Me.TOG_ITA.Tag = "ITA"
        Me.TOG_ITA.Text = "ITA"
        '
        'TOG_CAN
        '
        Me.TOG_CAN.Id = "17d3cf07-73e6-4d35-9a7d-3f39b630d6b9"
        Me.TOG_CAN.InformativenessMinimumLevel = "Elegant.Ui.ButtonInformativenessLevel:LargeImage"
        Me.TOG_CAN.LargeImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("TOG_CAN.LargeImages.Images"), System.Drawing.Image))})
        Me.TOG_CAN.Location = New System.Drawing.Point(148, 0)
        Me.TOG_CAN.Name = "TOG_CAN"
        Me.TOG_CAN.RadioGroupName = "SET"
        Me.TOG_CAN.Size = New System.Drawing.Size(74, 55)
        Me.TOG_CAN.TabIndex = 2
        Me.TOG_CAN.Tag = "CAN"
        Me.TOG_CAN.Text = "CAN"
        '
        'TOG_TR
        '
        Me.TOG_TR.Id = "002d0071-07c5-4a70-a10b-42f0d4785177"
        Me.TOG_TR.InformativenessMinimumLevel = "Elegant.Ui.ButtonInformativenessLevel:LargeImage"
        Me.TOG_TR.LargeImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("TOG_TR.LargeImages.Images"), System.Drawing.Image))})
        Me.TOG_TR.Location = New System.Drawing.Point(0, 110)
        Me.TOG_TR.Name = "TOG_TR"
        Me.TOG_TR.RadioGroupName = "SET"
        Me.TOG_TR.Size = New System.Drawing.Size(74, 55)
        Me.TOG_TR.TabIndex = 3
        Me.TOG_TR.Tag = "TRK"
        Me.TOG_TR.Text = "TR"
        '
        'TOG_GR
        '
        Me.TOG_GR.Id = "11d7034e-c0a4-4e2e-8f9e-b8c87b805437"
        Me.TOG_GR.InformativenessMinimumLevel = "Elegant.Ui.ButtonInformativenessLevel:LargeImage"
        Me.TOG_GR.LargeImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("TOG_GR.LargeImages.Images"), System.Drawing.Image))})
        Me.TOG_GR.Location = New System.Drawing.Point(74, 110)
        Me.TOG_GR.Name = "TOG_GR"
        Me.TOG_GR.RadioGroupName = "SET"
        Me.TOG_GR.Size = New System.Drawing.Size(74, 55)
        Me.TOG_GR.TabIndex = 4
        Me.TOG_GR.Tag = "GRE"
        Me.TOG_GR.Text = "GR"
        '
        'TOG_GBR
        '
        Me.TOG_GBR.Id = "41772d98-eb0e-4a75-9afa-d952ec538871"
        Me.TOG_GBR.InformativenessMinimumLevel = "Elegant.Ui.ButtonInformativenessLevel:LargeImage"
        Me.TOG_GBR.LargeImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("TOG_GBR.LargeImages.Images"), System.Drawing.Image))})
        Me.TOG_GBR.Location = New System.Drawing.Point(0, 55)
        Me.TOG_GBR.Name = "TOG_GBR"
        Me.TOG_GBR.RadioGroupName = "SET"
        Me.TOG_GBR.Size = New System.Drawing.Size(74, 55)
        Me.TOG_GBR.TabIndex = 5
        Me.TOG_GBR.Tag = "GBR"
        Me.TOG_GBR.Text = "GBR"
        '
        'TOG_KR
        '
        Me.TOG_KR.Id = "d77d5d78-c491-4b36-bb05-b86faa6fab36"
        Me.TOG_KR.InformativenessMinimumLevel = "Elegant.Ui.ButtonInformativenessLevel:LargeImage"
        Me.TOG_KR.LargeImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("TOG_KR.LargeImages.Images"), System.Drawing.Image))})
        Me.TOG_KR.Location = New System.Drawing.Point(222, 110)
        Me.TOG_KR.Name = "TOG_KR"
        Me.TOG_KR.RadioGroupName = "SET"
        Me.TOG_KR.Size = New System.Drawing.Size(74, 55)
        Me.TOG_KR.TabIndex = 6
        Me.TOG_KR.Tag = "KOR"
        Me.TOG_KR.Text = "KR"
        '
        'TOG_EC7
        '
        Me.TOG_EC7.Id = "1427b73c-9590-4562-b222-cef116fc740d"
        Me.TOG_EC7.InformativenessMinimumLevel = "Elegant.Ui.ButtonInformativenessLevel:LargeImage"
        Me.TOG_EC7.LargeImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("TOG_EC7.LargeImages.Images"), System.Drawing.Image))})
        Me.TOG_EC7.Location = New System.Drawing.Point(222, 0)
        Me.TOG_EC7.Name = "TOG_EC7"
        Me.TOG_EC7.RadioGroupName = "SET"
        Me.TOG_EC7.Size = New System.Drawing.Size(74, 55)
        Me.TOG_EC7.TabIndex = 7
        Me.TOG_EC7.Tag = "EC7"
        Me.TOG_EC7.Text = "EC7"
        '
        'TOG_DE
        '
        Me.TOG_DE.Id = "0a874b88-8358-40ba-a35a-1a265a68f6c3"
        Me.TOG_DE.InformativenessMinimumLevel = "Elegant.Ui.ButtonInformativenessLevel:LargeImage"
        Me.TOG_DE.LargeImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("TOG_DE.LargeImages.Images"), System.Drawing.Image))})
        Me.TOG_DE.Location = New System.Drawing.Point(74, 55)
        Me.TOG_DE.Name = "TOG_DE"
        Me.TOG_DE.RadioGroupName = "SET"
        Me.TOG_DE.Size = New System.Drawing.Size(74, 55)
        Me.TOG_DE.TabIndex = 8
        Me.TOG_DE.Tag = "ITA"
        Me.TOG_DE.Text = "DE"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 294)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(302, 30)
        Me.Panel1.TabIndex = 44
        Me.Panel1.Text = "Panel1"
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "49c96eaa-853d-4247-8612-221e0b061d26"
        Me.BTNCancel.Location = New System.Drawing.Point(225, 4)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(71, 23)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "8494bbf8-ac8b-4236-90b6-18c34c1c41da"
        Me.BTNOk.Location = New System.Drawing.Point(167, 4)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(55, 23)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'CBX_LEVEL
        '
        Me.CBX_LEVEL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_LEVEL.FormattingEnabled = True
        Me.CBX_LEVEL.Items.AddRange(New Object() {"Level 1 (FS 1.375)", "Level 2 (FS 1.25)", "Level 3 (FS 1.08)"})
        Me.CBX_LEVEL.Location = New System.Drawing.Point(0, 222)
        Me.CBX_LEVEL.Name = "CBX_LEVEL"
        Me.CBX_LEVEL.Size = New System.Drawing.Size(222, 21)
        Me.CBX_LEVEL.TabIndex = 45
        Me.CBX_LEVEL.Visible = False
        '
        'TOG_SG
        '
        Me.TOG_SG.Id = "279c1a42-f034-4698-9c72-128983aac0f5"
        Me.TOG_SG.InformativenessMinimumLevel = "Elegant.Ui.ButtonInformativenessLevel:LargeImage"
        Me.TOG_SG.LargeImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("TOG_SG.LargeImages.Images"), System.Drawing.Image))})
        Me.TOG_SG.Location = New System.Drawing.Point(148, 110)
        Me.TOG_SG.Name = "TOG_SG"
        Me.TOG_SG.RadioGroupName = "SET"
        Me.TOG_SG.Size = New System.Drawing.Size(74, 55)
        Me.TOG_SG.TabIndex = 45
        Me.TOG_SG.Tag = "KOR"
        Me.TOG_SG.Text = "SG"
        '
        'TOG_FR
        '
        Me.TOG_FR.Id = "0329ec4f-6e49-4d18-8fa2-9bbe2c08b725"
        Me.TOG_FR.InformativenessMinimumLevel = "Elegant.Ui.ButtonInformativenessLevel:LargeImage"
        Me.TOG_FR.LargeImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("TOG_FR.LargeImages.Images"), System.Drawing.Image))})
        Me.TOG_FR.Location = New System.Drawing.Point(222, 55)
        Me.TOG_FR.Name = "TOG_FR"
        Me.TOG_FR.RadioGroupName = "SET"
        Me.TOG_FR.Size = New System.Drawing.Size(74, 55)
        Me.TOG_FR.TabIndex = 46
        Me.TOG_FR.Tag = "ITA"
        Me.TOG_FR.Text = "FR"
        '
        'TOG_BS5950
        '
        Me.TOG_BS5950.Id = "48881e14-784d-4d54-87eb-d52bebc28b9f"
        Me.TOG_BS5950.InformativenessMinimumLevel = "Elegant.Ui.ButtonInformativenessLevel:LargeImage"
        Me.TOG_BS5950.LargeImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("TOG_BS5950.LargeImages.Images"), System.Drawing.Image))})
        Me.TOG_BS5950.Location = New System.Drawing.Point(0, 164)
        Me.TOG_BS5950.Name = "TOG_BS5950"
        Me.TOG_BS5950.RadioGroupName = "SET"
        Me.TOG_BS5950.Size = New System.Drawing.Size(74, 55)
        Me.TOG_BS5950.TabIndex = 47
        Me.TOG_BS5950.Tag = "BS5950"
        Me.TOG_BS5950.Text = "BS5950"
        '
        'TOG_AU
        '
        Me.TOG_AU.Id = "d1f0bb03-24d0-4232-b4c9-8ef65d821097"
        Me.TOG_AU.InformativenessMinimumLevel = "Elegant.Ui.ButtonInformativenessLevel:LargeImage"
        Me.TOG_AU.LargeImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("TOG_AU.LargeImages.Images"), System.Drawing.Image))})
        Me.TOG_AU.Location = New System.Drawing.Point(74, 164)
        Me.TOG_AU.Name = "TOG_AU"
        Me.TOG_AU.RadioGroupName = "SET"
        Me.TOG_AU.Size = New System.Drawing.Size(74, 55)
        Me.TOG_AU.TabIndex = 48
        Me.TOG_AU.Tag = "AU"
        Me.TOG_AU.Text = "AU"
        '
        'TOG_CN
        '
        Me.TOG_CN.Id = "c54a6b3d-71d8-44f6-bbae-b393c6c539f0"
        Me.TOG_CN.InformativenessMinimumLevel = "Elegant.Ui.ButtonInformativenessLevel:LargeImage"
        Me.TOG_CN.LargeImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("TOG_CN.LargeImages.Images"), System.Drawing.Image))})
        Me.TOG_CN.Location = New System.Drawing.Point(148, 164)
        Me.TOG_CN.Name = "TOG_CN"
        Me.TOG_CN.RadioGroupName = "SET"
        Me.TOG_CN.Size = New System.Drawing.Size(74, 55)
        Me.TOG_CN.TabIndex = 49
        Me.TOG_CN.Tag = "CN"
        Me.TOG_CN.Text = "CN"
        '
        'CHK_UseNetFSrot
        '
        Me.CHK_UseNetFSrot.Location = New System.Drawing.Point(5, 247)
        Me.CHK_UseNetFSrot.Name = "CHK_UseNetFSrot"
        Me.CHK_UseNetFSrot.Size = New System.Drawing.Size(291, 42)
        Me.CHK_UseNetFSrot.TabIndex = 50
        Me.CHK_UseNetFSrot.Text = "Use net loading for rotational safety factor on wall embedment (Optional for CIRI" &
    "A BS5950)"
        Me.CHK_UseNetFSrot.UseVisualStyleBackColor = True
        Me.CHK_UseNetFSrot.Visible = False
        '
        'FRM_StartSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(302, 324)
        Me.Controls.Add(Me.CHK_UseNetFSrot)
        Me.Controls.Add(Me.CBX_LEVEL)
        Me.Controls.Add(Me.TOG_CN)
        Me.Controls.Add(Me.TOG_AU)
        Me.Controls.Add(Me.TOG_BS5950)
        Me.Controls.Add(Me.TOG_FR)
        Me.Controls.Add(Me.TOG_SG)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TOG_DE)
        Me.Controls.Add(Me.TOG_EC7)
        Me.Controls.Add(Me.TOG_KR)
        Me.Controls.Add(Me.TOG_GBR)
        Me.Controls.Add(Me.TOG_GR)
        Me.Controls.Add(Me.TOG_TR)
        Me.Controls.Add(Me.TOG_CAN)
        Me.Controls.Add(Me.TOG_ITA)
        Me.Controls.Add(Me.TOG_USA)
        Me.Controls.Add(Me.TOG_Default)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_StartSettings"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Select your location"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TOG_Default As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_USA As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_ITA As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_CAN As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_TR As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_GR As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_GBR As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_KR As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_EC7 As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_DE As Elegant.Ui.ToggleButton
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents TOG_SG As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_FR As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_BS5950 As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_AU As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_CN As Elegant.Ui.ToggleButton
    Friend WithEvents CBX_LEVEL As ComboBox
    Friend WithEvents CHK_UseNetFSrot As CheckBox
End Class
End Namespace
