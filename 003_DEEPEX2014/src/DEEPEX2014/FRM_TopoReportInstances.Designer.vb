Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_TopoReportInstances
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.CBX_Template2 = New System.Windows.Forms.ComboBox()
        Me.CBX_TopoSets = New System.Windows.Forms.ComboBox()
        Me.BTN_QuickGen = New Elegant.Ui.Button()
        Me.BTN_Ok = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTN_Cancel = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.LST = New System.Windows.Forms.ListBox()
        Me.RBTN_New1 = New Elegant.Ui.Button()
        Me.RBTN_Delete1 = New Elegant.Ui.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.CHK_ALL_PTS = New System.Windows.Forms.CheckedListBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.CBX_MonitoringGroup = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LST_PTS = New System.Windows.Forms.ListBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.CHK_ShowMapImage = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.BTN_ImportImage = New Elegant.Ui.Button()
        Me.BTN_DeleteImage = New Elegant.Ui.Button()
        Me.BTN_SelectImage = New Elegant.Ui.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.LST_Images = New System.Windows.Forms.ListBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TXT_FigureName = New System.Windows.Forms.TextBox()
        Me.CBX_TopoTemplate = New System.Windows.Forms.ComboBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.OpenImages1 = New System.Windows.Forms.OpenFileDialog()
        Me.CHK_ShowAlerts = New System.Windows.Forms.CheckBox()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.CBX_Template2)
        Me.Panel1.Controls.Add(Me.CBX_TopoSets)
        Me.Panel1.Controls.Add(Me.BTN_QuickGen)
        Me.Panel1.Controls.Add(Me.BTN_Ok)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTN_Cancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 776)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(800, 47)
        Me.Panel1.TabIndex = 9
        '
        'CBX_Template2
        '
        Me.CBX_Template2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Template2.FormattingEnabled = True
        Me.CBX_Template2.Location = New System.Drawing.Point(253, 24)
        Me.CBX_Template2.Name = "CBX_Template2"
        Me.CBX_Template2.Size = New System.Drawing.Size(177, 21)
        Me.CBX_Template2.TabIndex = 10
        '
        'CBX_TopoSets
        '
        Me.CBX_TopoSets.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TopoSets.FormattingEnabled = True
        Me.CBX_TopoSets.Location = New System.Drawing.Point(253, 1)
        Me.CBX_TopoSets.Name = "CBX_TopoSets"
        Me.CBX_TopoSets.Size = New System.Drawing.Size(177, 21)
        Me.CBX_TopoSets.TabIndex = 8
        '
        'BTN_QuickGen
        '
        Me.BTN_QuickGen.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_QuickGen.Id = "fef45b8e-ec68-4eee-a83c-1df6c5c620fa"
        Me.BTN_QuickGen.Location = New System.Drawing.Point(0, 0)
        Me.BTN_QuickGen.Name = "BTN_QuickGen"
        Me.BTN_QuickGen.Size = New System.Drawing.Size(190, 47)
        Me.BTN_QuickGen.TabIndex = 7
        Me.BTN_QuickGen.Text = "Quick generation from data set"
        '
        'BTN_Ok
        '
        Me.BTN_Ok.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Ok.Id = "2fb53a54-b848-492b-a3e0-313d83ba82c4"
        Me.BTN_Ok.Location = New System.Drawing.Point(643, 0)
        Me.BTN_Ok.Name = "BTN_Ok"
        Me.BTN_Ok.Size = New System.Drawing.Size(60, 47)
        Me.BTN_Ok.TabIndex = 4
        Me.BTN_Ok.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(703, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(37, 47)
        Me.Panel2.TabIndex = 6
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Cancel.Id = "a7830365-b13d-4d22-8550-29021b7f4a35"
        Me.BTN_Cancel.Location = New System.Drawing.Point(740, 0)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(60, 47)
        Me.BTN_Cancel.TabIndex = 5
        Me.BTN_Cancel.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(800, 58)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "1. Description"
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(3, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(794, 39)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Topo reporting instances are used to group together monitoring points in reports. " &
    "This way a specific reported page can include a limited number of points and the" &
    " reports can be clearer."
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.LST)
        Me.GroupBox2.Controls.Add(Me.RBTN_New1)
        Me.GroupBox2.Controls.Add(Me.RBTN_Delete1)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox2.Location = New System.Drawing.Point(0, 58)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(149, 718)
        Me.GroupBox2.TabIndex = 11
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "2. List of Instances"
        '
        'LST
        '
        Me.LST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST.FormattingEnabled = True
        Me.LST.Location = New System.Drawing.Point(3, 16)
        Me.LST.Name = "LST"
        Me.LST.Size = New System.Drawing.Size(143, 635)
        Me.LST.TabIndex = 0
        '
        'RBTN_New1
        '
        Me.RBTN_New1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_New1.Id = "0c18350d-bd41-4d0a-8256-f4a1a0c8462a"
        Me.RBTN_New1.Location = New System.Drawing.Point(3, 651)
        Me.RBTN_New1.Name = "RBTN_New1"
        Me.RBTN_New1.Size = New System.Drawing.Size(143, 32)
        Me.RBTN_New1.TabIndex = 21
        Me.RBTN_New1.Text = "Add New Report Group"
        Me.RBTN_New1.WordWrap = True
        '
        'RBTN_Delete1
        '
        Me.RBTN_Delete1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_Delete1.Id = "181bfbde-8758-4d12-94d7-8d01ed3f318a"
        Me.RBTN_Delete1.Location = New System.Drawing.Point(3, 683)
        Me.RBTN_Delete1.Name = "RBTN_Delete1"
        Me.RBTN_Delete1.Size = New System.Drawing.Size(143, 32)
        Me.RBTN_Delete1.TabIndex = 22
        Me.RBTN_Delete1.Text = "Delete Selected Group"
        Me.RBTN_Delete1.WordWrap = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.GroupBox6)
        Me.GroupBox3.Controls.Add(Me.GroupBox7)
        Me.GroupBox3.Controls.Add(Me.GroupBox5)
        Me.GroupBox3.Controls.Add(Me.GroupBox4)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.Location = New System.Drawing.Point(149, 58)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(651, 718)
        Me.GroupBox3.TabIndex = 12
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "3. Points to be included and options"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.CHK_ShowAlerts)
        Me.GroupBox6.Controls.Add(Me.CHK_ALL_PTS)
        Me.GroupBox6.Controls.Add(Me.Panel3)
        Me.GroupBox6.Controls.Add(Me.LST_PTS)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox6.Location = New System.Drawing.Point(3, 103)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(645, 437)
        Me.GroupBox6.TabIndex = 47
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "3.3 Monitoring Points"
        '
        'CHK_ALL_PTS
        '
        Me.CHK_ALL_PTS.Dock = System.Windows.Forms.DockStyle.Left
        Me.CHK_ALL_PTS.FormattingEnabled = True
        Me.CHK_ALL_PTS.Location = New System.Drawing.Point(3, 44)
        Me.CHK_ALL_PTS.Name = "CHK_ALL_PTS"
        Me.CHK_ALL_PTS.Size = New System.Drawing.Size(196, 390)
        Me.CHK_ALL_PTS.TabIndex = 23
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.CBX_MonitoringGroup)
        Me.Panel3.Controls.Add(Me.Label2)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(3, 16)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(511, 28)
        Me.Panel3.TabIndex = 48
        '
        'CBX_MonitoringGroup
        '
        Me.CBX_MonitoringGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_MonitoringGroup.FormattingEnabled = True
        Me.CBX_MonitoringGroup.Location = New System.Drawing.Point(144, 2)
        Me.CBX_MonitoringGroup.Name = "CBX_MonitoringGroup"
        Me.CBX_MonitoringGroup.Size = New System.Drawing.Size(246, 21)
        Me.CBX_MonitoringGroup.TabIndex = 10
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(6, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(132, 16)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Monitoring group"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LST_PTS
        '
        Me.LST_PTS.Dock = System.Windows.Forms.DockStyle.Right
        Me.LST_PTS.FormattingEnabled = True
        Me.LST_PTS.Location = New System.Drawing.Point(514, 16)
        Me.LST_PTS.Name = "LST_PTS"
        Me.LST_PTS.Size = New System.Drawing.Size(128, 418)
        Me.LST_PTS.TabIndex = 22
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.CHK_ShowMapImage)
        Me.GroupBox7.Controls.Add(Me.Label6)
        Me.GroupBox7.Controls.Add(Me.BTN_ImportImage)
        Me.GroupBox7.Controls.Add(Me.BTN_DeleteImage)
        Me.GroupBox7.Controls.Add(Me.BTN_SelectImage)
        Me.GroupBox7.Controls.Add(Me.Label11)
        Me.GroupBox7.Controls.Add(Me.LST_Images)
        Me.GroupBox7.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox7.Location = New System.Drawing.Point(3, 540)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(645, 175)
        Me.GroupBox7.TabIndex = 48
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "4. Report Images"
        '
        'CHK_ShowMapImage
        '
        Me.CHK_ShowMapImage.AutoSize = True
        Me.CHK_ShowMapImage.Location = New System.Drawing.Point(310, 133)
        Me.CHK_ShowMapImage.Name = "CHK_ShowMapImage"
        Me.CHK_ShowMapImage.Size = New System.Drawing.Size(194, 17)
        Me.CHK_ShowMapImage.TabIndex = 55
        Me.CHK_ShowMapImage.Text = "Show points on map image in report"
        Me.CHK_ShowMapImage.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(307, 32)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(169, 97)
        Me.Label6.TabIndex = 54
        Me.Label6.Text = "Images can be included from the template and from this dialog. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "These images will be" &
    " included in the report view."
        '
        'BTN_ImportImage
        '
        Me.BTN_ImportImage.Id = "c6296ce1-3196-4304-9b88-5a9ef51d6c74"
        Me.BTN_ImportImage.Location = New System.Drawing.Point(103, 133)
        Me.BTN_ImportImage.Name = "BTN_ImportImage"
        Me.BTN_ImportImage.Size = New System.Drawing.Size(98, 30)
        Me.BTN_ImportImage.TabIndex = 53
        Me.BTN_ImportImage.Text = "Import image"
        '
        'BTN_DeleteImage
        '
        Me.BTN_DeleteImage.Id = "d320ba9d-85f9-411d-9558-c52738991c43"
        Me.BTN_DeleteImage.Location = New System.Drawing.Point(201, 133)
        Me.BTN_DeleteImage.Name = "BTN_DeleteImage"
        Me.BTN_DeleteImage.Size = New System.Drawing.Size(100, 30)
        Me.BTN_DeleteImage.TabIndex = 52
        Me.BTN_DeleteImage.Text = "Remove image"
        '
        'BTN_SelectImage
        '
        Me.BTN_SelectImage.Id = "ff7cb1c5-3f98-4825-a220-8ddab3d631d7"
        Me.BTN_SelectImage.Location = New System.Drawing.Point(3, 133)
        Me.BTN_SelectImage.Name = "BTN_SelectImage"
        Me.BTN_SelectImage.Size = New System.Drawing.Size(100, 30)
        Me.BTN_SelectImage.TabIndex = 51
        Me.BTN_SelectImage.Text = "Select image"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(6, 16)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(298, 13)
        Me.Label11.TabIndex = 50
        Me.Label11.Text = "Included Images (small images for reference that plot in report)"
        '
        'LST_Images
        '
        Me.LST_Images.FormattingEnabled = True
        Me.LST_Images.Location = New System.Drawing.Point(3, 32)
        Me.LST_Images.Name = "LST_Images"
        Me.LST_Images.Size = New System.Drawing.Size(298, 95)
        Me.LST_Images.TabIndex = 49
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label20)
        Me.GroupBox5.Controls.Add(Me.TXT_FigureName)
        Me.GroupBox5.Controls.Add(Me.CBX_TopoTemplate)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox5.Location = New System.Drawing.Point(3, 58)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(645, 45)
        Me.GroupBox5.TabIndex = 46
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "3.2 Use the following report template"
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(419, 20)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(132, 16)
        Me.Label20.TabIndex = 20
        Me.Label20.Text = "Figure Name"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FigureName
        '
        Me.TXT_FigureName.Location = New System.Drawing.Point(555, 19)
        Me.TXT_FigureName.Name = "TXT_FigureName"
        Me.TXT_FigureName.Size = New System.Drawing.Size(87, 20)
        Me.TXT_FigureName.TabIndex = 0
        '
        'CBX_TopoTemplate
        '
        Me.CBX_TopoTemplate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TopoTemplate.FormattingEnabled = True
        Me.CBX_TopoTemplate.Location = New System.Drawing.Point(6, 19)
        Me.CBX_TopoTemplate.Name = "CBX_TopoTemplate"
        Me.CBX_TopoTemplate.Size = New System.Drawing.Size(384, 21)
        Me.CBX_TopoTemplate.TabIndex = 9
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.TXT_Name)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox4.Location = New System.Drawing.Point(3, 16)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(645, 42)
        Me.GroupBox4.TabIndex = 45
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "3.1 Name"
        '
        'TXT_Name
        '
        Me.TXT_Name.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TXT_Name.Location = New System.Drawing.Point(3, 16)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(639, 20)
        Me.TXT_Name.TabIndex = 0
        '
        'CHK_ShowAlerts
        '
        Me.CHK_ShowAlerts.AutoSize = True
        Me.CHK_ShowAlerts.Location = New System.Drawing.Point(205, 50)
        Me.CHK_ShowAlerts.Name = "CHK_ShowAlerts"
        Me.CHK_ShowAlerts.Size = New System.Drawing.Size(186, 17)
        Me.CHK_ShowAlerts.TabIndex = 56
        Me.CHK_ShowAlerts.Text = "Show alert levels when applicable"
        Me.CHK_ShowAlerts.UseVisualStyleBackColor = True
        '
        'FRM_TopoReportInstances
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(800, 823)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_TopoReportInstances"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Topopoint Reporting Instances"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents BTN_Ok As Elegant.Ui.Button
    Friend WithEvents Panel2 As Panel
    Friend WithEvents BTN_Cancel As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label1 As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents LST As ListBox
    Friend WithEvents CBX_TopoSets As ComboBox
    Friend WithEvents BTN_QuickGen As Elegant.Ui.Button
    Friend WithEvents RBTN_New1 As Elegant.Ui.Button
    Friend WithEvents RBTN_Delete1 As Elegant.Ui.Button
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents TXT_Name As TextBox
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents CBX_TopoTemplate As ComboBox
    Friend WithEvents TXT_FigureName As TextBox
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents Label2 As Label
    Friend WithEvents CBX_MonitoringGroup As ComboBox
    Friend WithEvents Label20 As Label
    Friend WithEvents CHK_ALL_PTS As CheckedListBox
    Friend WithEvents Panel3 As Panel
    Friend WithEvents LST_PTS As ListBox
    Friend WithEvents CBX_Template2 As ComboBox
    Friend WithEvents GroupBox7 As GroupBox
    Friend WithEvents Label6 As Label
    Friend WithEvents BTN_ImportImage As Elegant.Ui.Button
    Friend WithEvents BTN_DeleteImage As Elegant.Ui.Button
    Friend WithEvents BTN_SelectImage As Elegant.Ui.Button
    Friend WithEvents Label11 As Label
    Friend WithEvents LST_Images As ListBox
    Friend WithEvents OpenImages1 As OpenFileDialog
    Friend WithEvents CHK_ShowMapImage As CheckBox
    Friend WithEvents CHK_ShowAlerts As CheckBox
End Class
End Namespace
