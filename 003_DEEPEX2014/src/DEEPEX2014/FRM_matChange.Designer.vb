Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_matChange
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_matChange))
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TREE = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.LST = New System.Windows.Forms.ListBox()
        Me.TXT_Enew = New Elegant.Ui.TextBox()
        Me.TXT_ID = New Elegant.Ui.TextBox()
        Me.TXT_E = New Elegant.Ui.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.LAB_FC2 = New System.Windows.Forms.Label()
        Me.LAB_FC1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CBX_ACT = New System.Windows.Forms.ComboBox()
        Me.CBX_MatType = New System.Windows.Forms.ComboBox()
        Me.CBX_MatIndex = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.BTN_Add = New Elegant.Ui.Button()
        Me.BTN_Delete = New Elegant.Ui.Button()
        Me.BTN_DeleteAll = New Elegant.Ui.Button()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabControl2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage3)
        Me.TabControl2.Controls.Add(Me.TabPage4)
        Me.TabControl2.Controls.Add(Me.TabPage1)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.Location = New System.Drawing.Point(3, 16)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(240, 241)
        Me.TabControl2.TabIndex = 4
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.TREE)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(232, 215)
        Me.TabPage3.TabIndex = 0
        Me.TabPage3.Text = "Stage View"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TREE
        '
        Me.TREE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TREE.ImageIndex = 0
        Me.TREE.ImageList = Me.ImageList1
        Me.TREE.Location = New System.Drawing.Point(3, 3)
        Me.TREE.Name = "TREE"
        Me.TREE.SelectedImageIndex = 0
        Me.TREE.Size = New System.Drawing.Size(226, 209)
        Me.TREE.TabIndex = 1
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Lime
        Me.ImageList1.Images.SetKeyName(0, "DesignSection.bmp")
        Me.ImageList1.Images.SetKeyName(1, "StageMethods.bmp")
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage4.Controls.Add(Me.LST)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(232, 215)
        Me.TabPage4.TabIndex = 1
        Me.TabPage4.Text = "List View"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'LST
        '
        Me.LST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST.FormattingEnabled = True
        Me.LST.Location = New System.Drawing.Point(3, 3)
        Me.LST.Name = "LST"
        Me.LST.Size = New System.Drawing.Size(226, 199)
        Me.LST.TabIndex = 1
        '
        'TXT_Enew
        '
        Me.TXT_Enew.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Enew.Id = "bcd689e3-ca2d-4f8a-a10f-e99ce55c1386"
        Me.TXT_Enew.Location = New System.Drawing.Point(28, 285)
        Me.TXT_Enew.Name = "TXT_Enew"
        Me.TXT_Enew.Size = New System.Drawing.Size(95, 21)
        Me.TXT_Enew.TabIndex = 46
        Me.TXT_Enew.Text = "0"
        Me.TXT_Enew.TextEditorWidth = 89
        '
        'TXT_ID
        '
        Me.TXT_ID.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_ID.Id = "ac1265da-353c-473e-882d-26ddb01e5765"
        Me.TXT_ID.Location = New System.Drawing.Point(8, 36)
        Me.TXT_ID.Name = "TXT_ID"
        Me.TXT_ID.Size = New System.Drawing.Size(175, 21)
        Me.TXT_ID.TabIndex = 44
        Me.TXT_ID.TextEditorWidth = 169
        '
        'TXT_E
        '
        Me.TXT_E.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_E.Enabled = False
        Me.TXT_E.Id = "7a87426d-1a19-4ae0-b50a-550a90f02a1f"
        Me.TXT_E.Location = New System.Drawing.Point(28, 243)
        Me.TXT_E.Name = "TXT_E"
        Me.TXT_E.Size = New System.Drawing.Size(95, 21)
        Me.TXT_E.TabIndex = 45
        Me.TXT_E.Text = "0"
        Me.TXT_E.TextEditorWidth = 89
        '
        'Label6
        '
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(3, 3)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(226, 209)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = resources.GetString("Label6.Text")
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(16, 226)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(137, 15)
        Me.Label7.TabIndex = 17
        Me.Label7.Tag = ""
        Me.Label7.Text = "Standard value of E"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'LAB_FC2
        '
        Me.LAB_FC2.Location = New System.Drawing.Point(127, 243)
        Me.LAB_FC2.Name = "LAB_FC2"
        Me.LAB_FC2.Size = New System.Drawing.Size(45, 22)
        Me.LAB_FC2.TabIndex = 15
        Me.LAB_FC2.Text = "ksi"
        Me.LAB_FC2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_FC1
        '
        Me.LAB_FC1.Location = New System.Drawing.Point(126, 284)
        Me.LAB_FC1.Name = "LAB_FC1"
        Me.LAB_FC1.Size = New System.Drawing.Size(45, 22)
        Me.LAB_FC1.TabIndex = 14
        Me.LAB_FC1.Text = "ksi"
        Me.LAB_FC1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(14, 267)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(137, 15)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Enter New Value of E"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'CBX_ACT
        '
        Me.CBX_ACT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ACT.FormattingEnabled = True
        Me.CBX_ACT.Location = New System.Drawing.Point(8, 95)
        Me.CBX_ACT.Name = "CBX_ACT"
        Me.CBX_ACT.Size = New System.Drawing.Size(175, 21)
        Me.CBX_ACT.TabIndex = 12
        '
        'CBX_MatType
        '
        Me.CBX_MatType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_MatType.FormattingEnabled = True
        Me.CBX_MatType.Items.AddRange(New Object() {"Steel", "Concrete", "Rebar", "User material"})
        Me.CBX_MatType.Location = New System.Drawing.Point(28, 142)
        Me.CBX_MatType.Name = "CBX_MatType"
        Me.CBX_MatType.Size = New System.Drawing.Size(155, 21)
        Me.CBX_MatType.TabIndex = 7
        '
        'CBX_MatIndex
        '
        Me.CBX_MatIndex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_MatIndex.FormattingEnabled = True
        Me.CBX_MatIndex.Location = New System.Drawing.Point(28, 195)
        Me.CBX_MatIndex.Name = "CBX_MatIndex"
        Me.CBX_MatIndex.Size = New System.Drawing.Size(153, 21)
        Me.CBX_MatIndex.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 65)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(168, 28)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Select Stage to Make Material Change Effective"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(13, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(137, 18)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Describe Material Change"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(44, 170)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(137, 22)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Select Material To Modify"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(46, 119)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(137, 20)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Select Material Type"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "6cfdfcb2-31fe-4b6f-93ba-29e0a170d729"
        Me.BTNCancel.Location = New System.Drawing.Point(377, 409)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNCancel.TabIndex = 43
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "3691a941-3fce-4e99-a31d-53efa5c5ab93"
        Me.BTNOk.Location = New System.Drawing.Point(297, 409)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 23)
        Me.BTNOk.TabIndex = 42
        Me.BTNOk.Text = "OK"
        '
        'BTN_Add
        '
        Me.BTN_Add.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_Add.Id = "580f8ecd-56ba-49f5-a631-9ea29a19a2fd"
        Me.BTN_Add.Location = New System.Drawing.Point(3, 17)
        Me.BTN_Add.Name = "BTN_Add"
        Me.BTN_Add.Size = New System.Drawing.Size(236, 39)
        Me.BTN_Add.TabIndex = 7
        Me.BTN_Add.Text = "Add New Structural Material Change for Current Stage - Design Section"
        Me.BTN_Add.WordWrap = True
        '
        'BTN_Delete
        '
        Me.BTN_Delete.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_Delete.Id = "47e4f1fa-114d-4009-8b38-330df4cc1897"
        Me.BTN_Delete.Location = New System.Drawing.Point(3, 56)
        Me.BTN_Delete.Name = "BTN_Delete"
        Me.BTN_Delete.Size = New System.Drawing.Size(236, 39)
        Me.BTN_Delete.TabIndex = 6
        Me.BTN_Delete.Text = "Delete Selected Structural Material Change"
        Me.BTN_Delete.WordWrap = True
        '
        'BTN_DeleteAll
        '
        Me.BTN_DeleteAll.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_DeleteAll.Id = "efeadd4a-d48e-4481-9aea-0687000a0f26"
        Me.BTN_DeleteAll.Location = New System.Drawing.Point(3, 95)
        Me.BTN_DeleteAll.Name = "BTN_DeleteAll"
        Me.BTN_DeleteAll.Size = New System.Drawing.Size(236, 39)
        Me.BTN_DeleteAll.TabIndex = 5
        Me.BTN_DeleteAll.Text = "Delete All  Structural Material Changes for this Design Section"
        Me.BTN_DeleteAll.WordWrap = True
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TXT_Enew)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.TXT_ID)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.TXT_E)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.CBX_MatIndex)
        Me.GroupBox1.Controls.Add(Me.LAB_FC2)
        Me.GroupBox1.Controls.Add(Me.CBX_MatType)
        Me.GroupBox1.Controls.Add(Me.LAB_FC1)
        Me.GroupBox1.Controls.Add(Me.CBX_ACT)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(256, -1)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(201, 404)
        Me.GroupBox1.TabIndex = 44
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Specify Material Change"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TabControl2)
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(4, -1)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(246, 260)
        Me.GroupBox2.TabIndex = 45
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Structural Material Changes"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.BTN_Add)
        Me.GroupBox3.Controls.Add(Me.BTN_Delete)
        Me.GroupBox3.Controls.Add(Me.BTN_DeleteAll)
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox3.Location = New System.Drawing.Point(4, 264)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(242, 137)
        Me.GroupBox3.TabIndex = 46
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Add - Delete"
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(232, 215)
        Me.TabPage1.TabIndex = 2
        Me.TabPage1.Text = "?"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'FRM_matChange
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(462, 438)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.BTNOk)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_matChange"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Structural Material Changes"
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TREE As System.Windows.Forms.TreeView
    Friend WithEvents LST As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CBX_MatIndex As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_MatType As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CBX_ACT As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LAB_FC1 As System.Windows.Forms.Label
    Friend WithEvents LAB_FC2 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents BTN_Add As Elegant.Ui.Button
    Friend WithEvents BTN_Delete As Elegant.Ui.Button
    Friend WithEvents BTN_DeleteAll As Elegant.Ui.Button
    Friend WithEvents TXT_Enew As Elegant.Ui.TextBox
    Friend WithEvents TXT_ID As Elegant.Ui.TextBox
    Friend WithEvents TXT_E As Elegant.Ui.TextBox
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
End Class
End Namespace
