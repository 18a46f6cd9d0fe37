Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_TopoPointReportInstance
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
        Me.components = New System.ComponentModel.Container()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTN_Ok = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTN_Cancel = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LST = New System.Windows.Forms.ListBox()
        Me.BTN_AUTO_GEN = New Elegant.Ui.Button()
        Me.BTN_ADD_NEW = New Elegant.Ui.Button()
        Me.BTN_DeleteSet = New Elegant.Ui.Button()
        Me.BTN_DELETE_ALL = New Elegant.Ui.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.BTN_ImportImage = New Elegant.Ui.Button()
        Me.BTN_DeleteImage = New Elegant.Ui.Button()
        Me.BTN_SelectImage = New Elegant.Ui.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.LST_Images = New System.Windows.Forms.ListBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CHKL_AVAILABLE_PTS = New System.Windows.Forms.CheckedListBox()
        Me.TOG_SELECT_PTS = New Elegant.Ui.ToggleButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LST_PTS = New System.Windows.Forms.ListBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CBX_MonitoringSet = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CBX_Template = New System.Windows.Forms.ComboBox()
        Me.CHK_IncludeInReport = New System.Windows.Forms.CheckBox()
        Me.TXT_FigureName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.OpenImages1 = New System.Windows.Forms.OpenFileDialog()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTN_Ok)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTN_Cancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 628)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(659, 31)
        Me.Panel1.TabIndex = 9
        '
        'BTN_Ok
        '
        Me.BTN_Ok.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Ok.Id = "bdf42735-e4b5-4d7b-81a5-2713a23d83ee"
        Me.BTN_Ok.Location = New System.Drawing.Point(502, 0)
        Me.BTN_Ok.Name = "BTN_Ok"
        Me.BTN_Ok.Size = New System.Drawing.Size(60, 31)
        Me.BTN_Ok.TabIndex = 4
        Me.BTN_Ok.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(562, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(37, 31)
        Me.Panel2.TabIndex = 6
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Cancel.Id = "3f9ace6b-0de4-4832-a3cf-33f0ef35ed49"
        Me.BTN_Cancel.Location = New System.Drawing.Point(599, 0)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(60, 31)
        Me.BTN_Cancel.TabIndex = 5
        Me.BTN_Cancel.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LST)
        Me.GroupBox1.Controls.Add(Me.BTN_AUTO_GEN)
        Me.GroupBox1.Controls.Add(Me.BTN_ADD_NEW)
        Me.GroupBox1.Controls.Add(Me.BTN_DeleteSet)
        Me.GroupBox1.Controls.Add(Me.BTN_DELETE_ALL)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(154, 628)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "1. Reporting Sets"
        '
        'LST
        '
        Me.LST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST.FormattingEnabled = True
        Me.LST.Location = New System.Drawing.Point(3, 16)
        Me.LST.Name = "LST"
        Me.LST.Size = New System.Drawing.Size(148, 465)
        Me.LST.TabIndex = 5
        '
        'BTN_AUTO_GEN
        '
        Me.BTN_AUTO_GEN.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_AUTO_GEN.Id = "01deb868-80bb-4c0a-9534-9669f517852a"
        Me.BTN_AUTO_GEN.Location = New System.Drawing.Point(3, 481)
        Me.BTN_AUTO_GEN.Name = "BTN_AUTO_GEN"
        Me.BTN_AUTO_GEN.Size = New System.Drawing.Size(148, 36)
        Me.BTN_AUTO_GEN.TabIndex = 3
        Me.BTN_AUTO_GEN.Text = "Autogenerate sets"
        '
        'BTN_ADD_NEW
        '
        Me.BTN_ADD_NEW.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_ADD_NEW.Id = "a329c1d5-1416-42a9-80bb-e3d61ac044bf"
        Me.BTN_ADD_NEW.Location = New System.Drawing.Point(3, 517)
        Me.BTN_ADD_NEW.Name = "BTN_ADD_NEW"
        Me.BTN_ADD_NEW.Size = New System.Drawing.Size(148, 36)
        Me.BTN_ADD_NEW.TabIndex = 1
        Me.BTN_ADD_NEW.Text = "Add new set"
        '
        'BTN_DeleteSet
        '
        Me.BTN_DeleteSet.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_DeleteSet.Id = "bdb75487-5c77-43b3-869d-0d996acfc265"
        Me.BTN_DeleteSet.Location = New System.Drawing.Point(3, 553)
        Me.BTN_DeleteSet.Name = "BTN_DeleteSet"
        Me.BTN_DeleteSet.Size = New System.Drawing.Size(148, 36)
        Me.BTN_DeleteSet.TabIndex = 2
        Me.BTN_DeleteSet.Text = "Delete selected set"
        '
        'BTN_DELETE_ALL
        '
        Me.BTN_DELETE_ALL.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_DELETE_ALL.Id = "097dfbd7-f954-4a8a-b6df-7a2aae7aca54"
        Me.BTN_DELETE_ALL.Location = New System.Drawing.Point(3, 589)
        Me.BTN_DELETE_ALL.Name = "BTN_DELETE_ALL"
        Me.BTN_DELETE_ALL.Size = New System.Drawing.Size(148, 36)
        Me.BTN_DELETE_ALL.TabIndex = 4
        Me.BTN_DELETE_ALL.Text = "Delete all sets"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.BTN_ImportImage)
        Me.GroupBox2.Controls.Add(Me.BTN_DeleteImage)
        Me.GroupBox2.Controls.Add(Me.BTN_SelectImage)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.LST_Images)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.CHKL_AVAILABLE_PTS)
        Me.GroupBox2.Controls.Add(Me.TOG_SELECT_PTS)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.LST_PTS)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.CBX_MonitoringSet)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.CBX_Template)
        Me.GroupBox2.Controls.Add(Me.CHK_IncludeInReport)
        Me.GroupBox2.Controls.Add(Me.TXT_FigureName)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.TXT_Name)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(154, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(505, 628)
        Me.GroupBox2.TabIndex = 11
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "2. Reporting Set Data"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(330, 470)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(169, 97)
        Me.Label6.TabIndex = 48
        Me.Label6.Text = "Images can be included from the template and from this dialog. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "These images will be included in " &
    "the report view."
        '
        'BTN_ImportImage
        '
        Me.BTN_ImportImage.Id = "4745c4c8-4445-4e0d-be60-bb0f47afa983"
        Me.BTN_ImportImage.Location = New System.Drawing.Point(126, 571)
        Me.BTN_ImportImage.Name = "BTN_ImportImage"
        Me.BTN_ImportImage.Size = New System.Drawing.Size(98, 30)
        Me.BTN_ImportImage.TabIndex = 47
        Me.BTN_ImportImage.Text = "Import image"
        '
        'BTN_DeleteImage
        '
        Me.BTN_DeleteImage.Id = "57569618-cede-4543-bf32-fd9e95ab06cb"
        Me.BTN_DeleteImage.Location = New System.Drawing.Point(224, 571)
        Me.BTN_DeleteImage.Name = "BTN_DeleteImage"
        Me.BTN_DeleteImage.Size = New System.Drawing.Size(100, 30)
        Me.BTN_DeleteImage.TabIndex = 46
        Me.BTN_DeleteImage.Text = "Remove image"
        '
        'BTN_SelectImage
        '
        Me.BTN_SelectImage.Id = "58c997f6-e49a-4a7f-988b-abce2533b2f5"
        Me.BTN_SelectImage.Location = New System.Drawing.Point(26, 571)
        Me.BTN_SelectImage.Name = "BTN_SelectImage"
        Me.BTN_SelectImage.Size = New System.Drawing.Size(100, 30)
        Me.BTN_SelectImage.TabIndex = 45
        Me.BTN_SelectImage.Text = "Select image"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(29, 454)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(298, 13)
        Me.Label11.TabIndex = 44
        Me.Label11.Text = "Included Images (small images for reference that plot in report)"
        '
        'LST_Images
        '
        Me.LST_Images.FormattingEnabled = True
        Me.LST_Images.Location = New System.Drawing.Point(26, 470)
        Me.LST_Images.Name = "LST_Images"
        Me.LST_Images.Size = New System.Drawing.Size(298, 95)
        Me.LST_Images.TabIndex = 43
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(301, 155)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(141, 13)
        Me.Label5.TabIndex = 35
        Me.Label5.Text = "List of Topo Points in Report"
        '
        'CHKL_AVAILABLE_PTS
        '
        Me.CHKL_AVAILABLE_PTS.FormattingEnabled = True
        Me.CHKL_AVAILABLE_PTS.Location = New System.Drawing.Point(301, 171)
        Me.CHKL_AVAILABLE_PTS.Name = "CHKL_AVAILABLE_PTS"
        Me.CHKL_AVAILABLE_PTS.Size = New System.Drawing.Size(197, 259)
        Me.CHKL_AVAILABLE_PTS.TabIndex = 34
        Me.CHKL_AVAILABLE_PTS.Visible = False
        '
        'TOG_SELECT_PTS
        '
        Me.TOG_SELECT_PTS.Id = "a6fe70f9-a9bf-4176-9616-80291e3aa4ae"
        Me.TOG_SELECT_PTS.Location = New System.Drawing.Point(208, 259)
        Me.TOG_SELECT_PTS.Name = "TOG_SELECT_PTS"
        Me.TOG_SELECT_PTS.Size = New System.Drawing.Size(76, 76)
        Me.TOG_SELECT_PTS.TabIndex = 33
        Me.TOG_SELECT_PTS.Text = "Select topo points from set"
        Me.TOG_SELECT_PTS.WordWrap = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(28, 155)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(141, 13)
        Me.Label4.TabIndex = 32
        Me.Label4.Text = "List of Topo Points in Report"
        '
        'LST_PTS
        '
        Me.LST_PTS.FormattingEnabled = True
        Me.LST_PTS.Location = New System.Drawing.Point(26, 171)
        Me.LST_PTS.Name = "LST_PTS"
        Me.LST_PTS.Size = New System.Drawing.Size(165, 264)
        Me.LST_PTS.TabIndex = 31
        '
        'Label3
        '
        Me.Label3.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label3.Location = New System.Drawing.Point(86, 127)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(212, 19)
        Me.Label3.TabIndex = 30
        Me.Label3.Text = "Monitoring Set"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_MonitoringSet
        '
        Me.CBX_MonitoringSet.FormattingEnabled = True
        Me.CBX_MonitoringSet.Location = New System.Drawing.Point(304, 125)
        Me.CBX_MonitoringSet.Name = "CBX_MonitoringSet"
        Me.CBX_MonitoringSet.Size = New System.Drawing.Size(194, 21)
        Me.CBX_MonitoringSet.TabIndex = 29
        '
        'Label2
        '
        Me.Label2.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label2.Location = New System.Drawing.Point(86, 100)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(212, 19)
        Me.Label2.TabIndex = 28
        Me.Label2.Text = "Template to use"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Template
        '
        Me.CBX_Template.FormattingEnabled = True
        Me.CBX_Template.Location = New System.Drawing.Point(304, 98)
        Me.CBX_Template.Name = "CBX_Template"
        Me.CBX_Template.Size = New System.Drawing.Size(194, 21)
        Me.CBX_Template.TabIndex = 27
        '
        'CHK_IncludeInReport
        '
        Me.CHK_IncludeInReport.AutoSize = True
        Me.CHK_IncludeInReport.Location = New System.Drawing.Point(128, 68)
        Me.CHK_IncludeInReport.Name = "CHK_IncludeInReport"
        Me.CHK_IncludeInReport.Size = New System.Drawing.Size(102, 17)
        Me.CHK_IncludeInReport.TabIndex = 26
        Me.CHK_IncludeInReport.Text = "Include in report"
        Me.CHK_IncludeInReport.UseVisualStyleBackColor = True
        '
        'TXT_FigureName
        '
        Me.TXT_FigureName.Location = New System.Drawing.Point(401, 44)
        Me.TXT_FigureName.Name = "TXT_FigureName"
        Me.TXT_FigureName.Size = New System.Drawing.Size(97, 20)
        Me.TXT_FigureName.TabIndex = 25
        '
        'Label1
        '
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label1.Location = New System.Drawing.Point(94, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(301, 19)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "Figure Name in Reports"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(127, 19)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(371, 20)
        Me.TXT_Name.TabIndex = 23
        '
        'Label9
        '
        Me.Label9.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label9.Location = New System.Drawing.Point(23, 19)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(98, 19)
        Me.Label9.TabIndex = 22
        Me.Label9.Text = "Set name"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'OpenImages1
        '
        '
        'FRM_TopoPointReportInstance
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(659, 659)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_TopoPointReportInstance"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Topopoint Report Instances"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Windows.Forms.Panel
    Friend WithEvents BTN_Ok As Elegant.Ui.Button
    Friend WithEvents Panel2 As Windows.Forms.Panel
    Friend WithEvents BTN_Cancel As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As Windows.Forms.GroupBox
    Friend WithEvents BTN_AUTO_GEN As Elegant.Ui.Button
    Friend WithEvents BTN_ADD_NEW As Elegant.Ui.Button
    Friend WithEvents BTN_DeleteSet As Elegant.Ui.Button
    Friend WithEvents BTN_DELETE_ALL As Elegant.Ui.Button
    Friend WithEvents GroupBox2 As Windows.Forms.GroupBox
    Friend WithEvents CHK_IncludeInReport As Windows.Forms.CheckBox
    Friend WithEvents TXT_FigureName As Windows.Forms.TextBox
    Friend WithEvents Label1 As Windows.Forms.Label
    Friend WithEvents TXT_Name As Windows.Forms.TextBox
    Friend WithEvents Label9 As Windows.Forms.Label
    Friend WithEvents Label2 As Windows.Forms.Label
    Friend WithEvents CBX_Template As Windows.Forms.ComboBox
    Friend WithEvents Label3 As Windows.Forms.Label
    Friend WithEvents CBX_MonitoringSet As Windows.Forms.ComboBox
    Friend WithEvents Label5 As Windows.Forms.Label
    Friend WithEvents CHKL_AVAILABLE_PTS As Windows.Forms.CheckedListBox
    Friend WithEvents TOG_SELECT_PTS As Elegant.Ui.ToggleButton
    Friend WithEvents Label4 As Windows.Forms.Label
    Friend WithEvents LST_PTS As Windows.Forms.ListBox
    Friend WithEvents LST As Windows.Forms.ListBox
    Friend WithEvents ErrorProvider1 As Windows.Forms.ErrorProvider
    Friend WithEvents Label6 As Windows.Forms.Label
    Friend WithEvents BTN_ImportImage As Elegant.Ui.Button
    Friend WithEvents BTN_DeleteImage As Elegant.Ui.Button
    Friend WithEvents BTN_SelectImage As Elegant.Ui.Button
    Friend WithEvents Label11 As Windows.Forms.Label
    Friend WithEvents LST_Images As Windows.Forms.ListBox
    Friend WithEvents OpenImages1 As Windows.Forms.OpenFileDialog
End Class
End Namespace
