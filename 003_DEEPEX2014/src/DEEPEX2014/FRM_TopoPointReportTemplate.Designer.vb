Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_TopoPointReportTemplate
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTN_Ok = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTN_Cancel = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BTN_ImportImage = New Elegant.Ui.Button()
        Me.BTN_DeleteImage = New Elegant.Ui.Button()
        Me.BTN_SelectImage = New Elegant.Ui.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.LST_Images = New System.Windows.Forms.ListBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.CHK_GRAPHS = New System.Windows.Forms.CheckedListBox()
        Me.CHK_IncludeLastDate = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TXT_ReportHeight = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CHK_ShowPTS = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TXT_HeaderHeight = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_ImageWidth = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_GraphWidth = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.OpenImages1 = New System.Windows.Forms.OpenFileDialog()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTN_Ok)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTN_Cancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 296)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(642, 31)
        Me.Panel1.TabIndex = 7
        '
        'BTN_Ok
        '
        Me.BTN_Ok.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Ok.Id = "b8929ce0-d761-49cc-9198-f3f5406316e6"
        Me.BTN_Ok.Location = New System.Drawing.Point(485, 0)
        Me.BTN_Ok.Name = "BTN_Ok"
        Me.BTN_Ok.Size = New System.Drawing.Size(60, 31)
        Me.BTN_Ok.TabIndex = 4
        Me.BTN_Ok.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(545, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(37, 31)
        Me.Panel2.TabIndex = 6
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Cancel.Id = "d9ea2044-82d7-4710-969a-a796162b2650"
        Me.BTN_Cancel.Location = New System.Drawing.Point(582, 0)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(60, 31)
        Me.BTN_Cancel.TabIndex = 5
        Me.BTN_Cancel.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.BTN_ImportImage)
        Me.GroupBox1.Controls.Add(Me.BTN_DeleteImage)
        Me.GroupBox1.Controls.Add(Me.BTN_SelectImage)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.LST_Images)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.CHK_GRAPHS)
        Me.GroupBox1.Controls.Add(Me.CHK_IncludeLastDate)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.TXT_ReportHeight)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.CHK_ShowPTS)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.TXT_HeaderHeight)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.TXT_ImageWidth)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.TXT_GraphWidth)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.TXT_Name)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(642, 296)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "1. Template Data"
        '
        'BTN_ImportImage
        '
        Me.BTN_ImportImage.Id = "360b9837-8217-453c-b908-972f68b4b814"
        Me.BTN_ImportImage.Location = New System.Drawing.Point(137, 250)
        Me.BTN_ImportImage.Name = "BTN_ImportImage"
        Me.BTN_ImportImage.Size = New System.Drawing.Size(98, 30)
        Me.BTN_ImportImage.TabIndex = 42
        Me.BTN_ImportImage.Text = "Import image"
        '
        'BTN_DeleteImage
        '
        Me.BTN_DeleteImage.Id = "d0e7f7b4-0944-41ea-a503-10b12cd8820b"
        Me.BTN_DeleteImage.Location = New System.Drawing.Point(235, 250)
        Me.BTN_DeleteImage.Name = "BTN_DeleteImage"
        Me.BTN_DeleteImage.Size = New System.Drawing.Size(100, 30)
        Me.BTN_DeleteImage.TabIndex = 41
        Me.BTN_DeleteImage.Text = "Remove image"
        '
        'BTN_SelectImage
        '
        Me.BTN_SelectImage.Id = "8a0ebbfa-0a52-4c65-b5df-05c246ad5960"
        Me.BTN_SelectImage.Location = New System.Drawing.Point(37, 250)
        Me.BTN_SelectImage.Name = "BTN_SelectImage"
        Me.BTN_SelectImage.Size = New System.Drawing.Size(100, 30)
        Me.BTN_SelectImage.TabIndex = 40
        Me.BTN_SelectImage.Text = "Select image"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(40, 133)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(298, 13)
        Me.Label11.TabIndex = 39
        Me.Label11.Text = "Included Images (small images for reference that plot in report)"
        '
        'LST_Images
        '
        Me.LST_Images.FormattingEnabled = True
        Me.LST_Images.Location = New System.Drawing.Point(37, 149)
        Me.LST_Images.Name = "LST_Images"
        Me.LST_Images.Size = New System.Drawing.Size(298, 95)
        Me.LST_Images.TabIndex = 38
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(416, 135)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(128, 13)
        Me.Label10.TabIndex = 37
        Me.Label10.Text = "Included Graphs vs. Time"
        '
        'CHK_GRAPHS
        '
        Me.CHK_GRAPHS.FormattingEnabled = True
        Me.CHK_GRAPHS.Items.AddRange(New Object() {"Vertical displacement", "x direction displacements", "y direction displacements", "Total in plan displacements", "Total displacements"})
        Me.CHK_GRAPHS.Location = New System.Drawing.Point(413, 153)
        Me.CHK_GRAPHS.Name = "CHK_GRAPHS"
        Me.CHK_GRAPHS.Size = New System.Drawing.Size(196, 94)
        Me.CHK_GRAPHS.TabIndex = 36
        '
        'CHK_IncludeLastDate
        '
        Me.CHK_IncludeLastDate.AutoSize = True
        Me.CHK_IncludeLastDate.Location = New System.Drawing.Point(413, 106)
        Me.CHK_IncludeLastDate.Name = "CHK_IncludeLastDate"
        Me.CHK_IncludeLastDate.Size = New System.Drawing.Size(142, 17)
        Me.CHK_IncludeLastDate.TabIndex = 35
        Me.CHK_IncludeLastDate.Text = "Include last reading date"
        Me.CHK_IncludeLastDate.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(256, 106)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(33, 13)
        Me.Label7.TabIndex = 34
        Me.Label7.Text = "pixels"
        '
        'TXT_ReportHeight
        '
        Me.TXT_ReportHeight.Location = New System.Drawing.Point(174, 102)
        Me.TXT_ReportHeight.Name = "TXT_ReportHeight"
        Me.TXT_ReportHeight.Size = New System.Drawing.Size(78, 20)
        Me.TXT_ReportHeight.TabIndex = 33
        '
        'Label8
        '
        Me.Label8.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label8.Location = New System.Drawing.Point(34, 102)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(134, 19)
        Me.Label8.TabIndex = 32
        Me.Label8.Text = "Report Height"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_ShowPTS
        '
        Me.CHK_ShowPTS.AutoSize = True
        Me.CHK_ShowPTS.Location = New System.Drawing.Point(413, 81)
        Me.CHK_ShowPTS.Name = "CHK_ShowPTS"
        Me.CHK_ShowPTS.Size = New System.Drawing.Size(140, 17)
        Me.CHK_ShowPTS.TabIndex = 31
        Me.CHK_ShowPTS.Text = "Include table with points"
        Me.CHK_ShowPTS.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(256, 81)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(33, 13)
        Me.Label5.TabIndex = 30
        Me.Label5.Text = "pixels"
        '
        'TXT_HeaderHeight
        '
        Me.TXT_HeaderHeight.Location = New System.Drawing.Point(174, 77)
        Me.TXT_HeaderHeight.Name = "TXT_HeaderHeight"
        Me.TXT_HeaderHeight.Size = New System.Drawing.Size(78, 20)
        Me.TXT_HeaderHeight.TabIndex = 29
        '
        'Label6
        '
        Me.Label6.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label6.Location = New System.Drawing.Point(34, 77)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(134, 19)
        Me.Label6.TabIndex = 28
        Me.Label6.Text = "Header Height"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(256, 55)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(33, 13)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "pixels"
        '
        'TXT_ImageWidth
        '
        Me.TXT_ImageWidth.Location = New System.Drawing.Point(174, 51)
        Me.TXT_ImageWidth.Name = "TXT_ImageWidth"
        Me.TXT_ImageWidth.Size = New System.Drawing.Size(78, 20)
        Me.TXT_ImageWidth.TabIndex = 26
        '
        'Label4
        '
        Me.Label4.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label4.Location = New System.Drawing.Point(34, 51)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(134, 19)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "Image column width"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(593, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(33, 13)
        Me.Label2.TabIndex = 24
        Me.Label2.Text = "pixels"
        '
        'TXT_GraphWidth
        '
        Me.TXT_GraphWidth.Location = New System.Drawing.Point(511, 52)
        Me.TXT_GraphWidth.Name = "TXT_GraphWidth"
        Me.TXT_GraphWidth.Size = New System.Drawing.Size(78, 20)
        Me.TXT_GraphWidth.TabIndex = 23
        '
        'Label1
        '
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label1.Location = New System.Drawing.Point(373, 52)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(134, 19)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "Graph column width"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(174, 19)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(245, 20)
        Me.TXT_Name.TabIndex = 21
        '
        'Label9
        '
        Me.Label9.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label9.Location = New System.Drawing.Point(70, 19)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(98, 19)
        Me.Label9.TabIndex = 20
        Me.Label9.Text = "Template name"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FRM_TopoPointReportTemplate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(642, 327)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_TopoPointReportTemplate"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Topographical Point Report Template"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BTN_Ok As Elegant.Ui.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BTN_Cancel As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_ImageWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXT_GraphWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents CHK_ShowPTS As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TXT_HeaderHeight As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CHK_IncludeLastDate As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TXT_ReportHeight As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents CHK_GRAPHS As System.Windows.Forms.CheckedListBox
    Friend WithEvents BTN_ImportImage As Elegant.Ui.Button
    Friend WithEvents BTN_DeleteImage As Elegant.Ui.Button
    Friend WithEvents BTN_SelectImage As Elegant.Ui.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents LST_Images As System.Windows.Forms.ListBox
    Friend WithEvents OpenImages1 As System.Windows.Forms.OpenFileDialog
End Class
End Namespace
