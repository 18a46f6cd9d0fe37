Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_TopoMonitoringImport
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTN_Ok = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTN_Cancel = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.GroupBox_edit = New System.Windows.Forms.GroupBox()
        Me.Button_Discard = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ListBox_PointSets = New System.Windows.Forms.ListBox()
        Me.TextBox_SelectedSet = New System.Windows.Forms.TextBox()
        Me.Button_UpdateSet = New System.Windows.Forms.Button()
        Me.Button_StartDate = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button_AssignSet = New System.Windows.Forms.Button()
        Me.Button_NamesToSet = New System.Windows.Forms.Button()
        Me.TXT_DateToImport = New System.Windows.Forms.TextBox()
        Me.Button_AssignDate = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox_Import = New System.Windows.Forms.GroupBox()
        Me.Button_Import = New System.Windows.Forms.Button()
        Me.Button_ImportCSV = New System.Windows.Forms.Button()
        Me.CHK_GetFileDate = New System.Windows.Forms.CheckBox()
        Me.Button_Edit = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TXT_Rotation = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TXT_Zref = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TXT_Yref = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TXT_Xref = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Button_Delete = New System.Windows.Forms.Button()
        Me.Button_Rename = New System.Windows.Forms.Button()
        Me.Button_CreateGroup = New System.Windows.Forms.Button()
        Me.ListBox_Groups = New System.Windows.Forms.ListBox()
        Me.TextBox_SelectedGroupName = New System.Windows.Forms.TextBox()
        Me.TextBox_SelectedGroup = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TXT_yOrig = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TXT_xOrigin = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox_edit.SuspendLayout()
        Me.GroupBox_Import.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTN_Ok)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTN_Cancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 783)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1197, 31)
        Me.Panel1.TabIndex = 8
        '
        'BTN_Ok
        '
        Me.BTN_Ok.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Ok.Id = "2b4ffa2d-d8e0-474c-84fb-79010c0874b3"
        Me.BTN_Ok.Location = New System.Drawing.Point(1040, 0)
        Me.BTN_Ok.Name = "BTN_Ok"
        Me.BTN_Ok.Size = New System.Drawing.Size(60, 31)
        Me.BTN_Ok.TabIndex = 4
        Me.BTN_Ok.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(1100, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(37, 31)
        Me.Panel2.TabIndex = 6
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Cancel.Id = "5cb081a4-0a57-4251-bb02-a12cc1d1bea3"
        Me.BTN_Cancel.Location = New System.Drawing.Point(1137, 0)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(60, 31)
        Me.BTN_Cancel.TabIndex = 5
        Me.BTN_Cancel.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.DGV)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(414, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(783, 783)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Topo point data"
        '
        'DGV
        '
        Me.DGV.AllowUserToOrderColumns = True
        Me.DGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV.Location = New System.Drawing.Point(3, 16)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(777, 764)
        Me.DGV.TabIndex = 0
        '
        'GroupBox_edit
        '
        Me.GroupBox_edit.Controls.Add(Me.Button_Discard)
        Me.GroupBox_edit.Controls.Add(Me.Label2)
        Me.GroupBox_edit.Controls.Add(Me.ListBox_PointSets)
        Me.GroupBox_edit.Controls.Add(Me.TextBox_SelectedSet)
        Me.GroupBox_edit.Controls.Add(Me.Button_UpdateSet)
        Me.GroupBox_edit.Controls.Add(Me.Button_StartDate)
        Me.GroupBox_edit.Controls.Add(Me.Label3)
        Me.GroupBox_edit.Controls.Add(Me.Button_AssignSet)
        Me.GroupBox_edit.Controls.Add(Me.Button_NamesToSet)
        Me.GroupBox_edit.Controls.Add(Me.TXT_DateToImport)
        Me.GroupBox_edit.Controls.Add(Me.Button_AssignDate)
        Me.GroupBox_edit.Controls.Add(Me.Label1)
        Me.GroupBox_edit.Enabled = False
        Me.GroupBox_edit.Location = New System.Drawing.Point(6, 365)
        Me.GroupBox_edit.Name = "GroupBox_edit"
        Me.GroupBox_edit.Size = New System.Drawing.Size(200, 378)
        Me.GroupBox_edit.TabIndex = 18
        Me.GroupBox_edit.TabStop = False
        '
        'Button_Discard
        '
        Me.Button_Discard.Location = New System.Drawing.Point(142, 310)
        Me.Button_Discard.Name = "Button_Discard"
        Me.Button_Discard.Size = New System.Drawing.Size(56, 29)
        Me.Button_Discard.TabIndex = 16
        Me.Button_Discard.Text = "Discard"
        Me.Button_Discard.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(6, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(159, 19)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Existing Control Point Names"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ListBox_PointSets
        '
        Me.ListBox_PointSets.FormattingEnabled = True
        Me.ListBox_PointSets.Location = New System.Drawing.Point(8, 41)
        Me.ListBox_PointSets.Name = "ListBox_PointSets"
        Me.ListBox_PointSets.Size = New System.Drawing.Size(190, 108)
        Me.ListBox_PointSets.TabIndex = 7
        '
        'TextBox_SelectedSet
        '
        Me.TextBox_SelectedSet.Location = New System.Drawing.Point(8, 174)
        Me.TextBox_SelectedSet.Name = "TextBox_SelectedSet"
        Me.TextBox_SelectedSet.Size = New System.Drawing.Size(152, 20)
        Me.TextBox_SelectedSet.TabIndex = 12
        '
        'Button_UpdateSet
        '
        Me.Button_UpdateSet.Location = New System.Drawing.Point(7, 310)
        Me.Button_UpdateSet.Name = "Button_UpdateSet"
        Me.Button_UpdateSet.Size = New System.Drawing.Size(129, 29)
        Me.Button_UpdateSet.TabIndex = 14
        Me.Button_UpdateSet.Text = "Update / Import"
        Me.Button_UpdateSet.UseVisualStyleBackColor = True
        '
        'Button_StartDate
        '
        Me.Button_StartDate.Location = New System.Drawing.Point(150, 256)
        Me.Button_StartDate.Name = "Button_StartDate"
        Me.Button_StartDate.Size = New System.Drawing.Size(48, 19)
        Me.Button_StartDate.TabIndex = 15
        Me.Button_StartDate.Text = "Pick"
        Me.Button_StartDate.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(6, 152)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(130, 19)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Control Point Name"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button_AssignSet
        '
        Me.Button_AssignSet.Location = New System.Drawing.Point(7, 200)
        Me.Button_AssignSet.Name = "Button_AssignSet"
        Me.Button_AssignSet.Size = New System.Drawing.Size(191, 23)
        Me.Button_AssignSet.TabIndex = 10
        Me.Button_AssignSet.Text = "Assign name to selected rows"
        Me.Button_AssignSet.UseVisualStyleBackColor = True
        '
        'Button_NamesToSet
        '
        Me.Button_NamesToSet.Location = New System.Drawing.Point(7, 229)
        Me.Button_NamesToSet.Name = "Button_NamesToSet"
        Me.Button_NamesToSet.Size = New System.Drawing.Size(192, 23)
        Me.Button_NamesToSet.TabIndex = 11
        Me.Button_NamesToSet.Text = "Set names from measurement id"
        Me.Button_NamesToSet.UseVisualStyleBackColor = True
        '
        'TXT_DateToImport
        '
        Me.TXT_DateToImport.Location = New System.Drawing.Point(40, 255)
        Me.TXT_DateToImport.Name = "TXT_DateToImport"
        Me.TXT_DateToImport.Size = New System.Drawing.Size(104, 20)
        Me.TXT_DateToImport.TabIndex = 4
        '
        'Button_AssignDate
        '
        Me.Button_AssignDate.Location = New System.Drawing.Point(8, 281)
        Me.Button_AssignDate.Name = "Button_AssignDate"
        Me.Button_AssignDate.Size = New System.Drawing.Size(190, 23)
        Me.Button_AssignDate.TabIndex = 9
        Me.Button_AssignDate.Text = "Set selected rows to date"
        Me.Button_AssignDate.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 255)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 19)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Date"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox_Import
        '
        Me.GroupBox_Import.Controls.Add(Me.Button_Import)
        Me.GroupBox_Import.Controls.Add(Me.Button_ImportCSV)
        Me.GroupBox_Import.Controls.Add(Me.CHK_GetFileDate)
        Me.GroupBox_Import.Location = New System.Drawing.Point(7, 221)
        Me.GroupBox_Import.Name = "GroupBox_Import"
        Me.GroupBox_Import.Size = New System.Drawing.Size(199, 138)
        Me.GroupBox_Import.TabIndex = 17
        Me.GroupBox_Import.TabStop = False
        Me.GroupBox_Import.Text = "Import / Edit"
        '
        'Button_Import
        '
        Me.Button_Import.Location = New System.Drawing.Point(1, 19)
        Me.Button_Import.Name = "Button_Import"
        Me.Button_Import.Size = New System.Drawing.Size(197, 46)
        Me.Button_Import.TabIndex = 0
        Me.Button_Import.Text = "Import Raw File (PT, X, Y, EL, SET, DATE)"
        Me.Button_Import.UseVisualStyleBackColor = True
        '
        'Button_ImportCSV
        '
        Me.Button_ImportCSV.Location = New System.Drawing.Point(1, 71)
        Me.Button_ImportCSV.Name = "Button_ImportCSV"
        Me.Button_ImportCSV.Size = New System.Drawing.Size(196, 29)
        Me.Button_ImportCSV.TabIndex = 1
        Me.Button_ImportCSV.Text = "Import text file (PT, x, y, EL)"
        Me.Button_ImportCSV.UseVisualStyleBackColor = True
        '
        'CHK_GetFileDate
        '
        Me.CHK_GetFileDate.AutoSize = True
        Me.CHK_GetFileDate.Checked = True
        Me.CHK_GetFileDate.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_GetFileDate.Location = New System.Drawing.Point(7, 106)
        Me.CHK_GetFileDate.Name = "CHK_GetFileDate"
        Me.CHK_GetFileDate.Size = New System.Drawing.Size(147, 17)
        Me.CHK_GetFileDate.TabIndex = 6
        Me.CHK_GetFileDate.Text = "Get creation date from file"
        Me.CHK_GetFileDate.UseVisualStyleBackColor = True
        '
        'Button_Edit
        '
        Me.Button_Edit.Location = New System.Drawing.Point(216, 134)
        Me.Button_Edit.Name = "Button_Edit"
        Me.Button_Edit.Size = New System.Drawing.Size(198, 29)
        Me.Button_Edit.TabIndex = 2
        Me.Button_Edit.Text = "Edit group"
        Me.Button_Edit.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.GroupBox3)
        Me.GroupBox2.Controls.Add(Me.Button_Edit)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.GroupBox_edit)
        Me.GroupBox2.Controls.Add(Me.Button_Delete)
        Me.GroupBox2.Controls.Add(Me.GroupBox_Import)
        Me.GroupBox2.Controls.Add(Me.Button_Rename)
        Me.GroupBox2.Controls.Add(Me.Button_CreateGroup)
        Me.GroupBox2.Controls.Add(Me.ListBox_Groups)
        Me.GroupBox2.Controls.Add(Me.TextBox_SelectedGroupName)
        Me.GroupBox2.Controls.Add(Me.TextBox_SelectedGroup)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(414, 783)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Options"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.TXT_yOrig)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.TXT_xOrigin)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.TXT_Rotation)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.TXT_Zref)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.TXT_Yref)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.TXT_Xref)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Location = New System.Drawing.Point(210, 226)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(203, 252)
        Me.GroupBox3.TabIndex = 20
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Reference Position System."
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(167, 132)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(34, 19)
        Me.Label12.TabIndex = 17
        Me.Label12.Text = "deg."
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Rotation
        '
        Me.TXT_Rotation.Location = New System.Drawing.Point(56, 131)
        Me.TXT_Rotation.Name = "TXT_Rotation"
        Me.TXT_Rotation.Size = New System.Drawing.Size(110, 20)
        Me.TXT_Rotation.TabIndex = 27
        Me.TXT_Rotation.Text = "Default"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(5, 132)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(54, 19)
        Me.Label11.TabIndex = 26
        Me.Label11.Text = "Rotation"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Zref
        '
        Me.TXT_Zref.Location = New System.Drawing.Point(56, 105)
        Me.TXT_Zref.Name = "TXT_Zref"
        Me.TXT_Zref.Size = New System.Drawing.Size(141, 20)
        Me.TXT_Zref.TabIndex = 25
        Me.TXT_Zref.Text = "Default"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(15, 106)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(44, 19)
        Me.Label10.TabIndex = 24
        Me.Label10.Text = "zRef."
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Yref
        '
        Me.TXT_Yref.Location = New System.Drawing.Point(56, 82)
        Me.TXT_Yref.Name = "TXT_Yref"
        Me.TXT_Yref.Size = New System.Drawing.Size(141, 20)
        Me.TXT_Yref.TabIndex = 23
        Me.TXT_Yref.Text = "Default"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(15, 83)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(44, 19)
        Me.Label9.TabIndex = 22
        Me.Label9.Text = "yRef."
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Xref
        '
        Me.TXT_Xref.Location = New System.Drawing.Point(56, 59)
        Me.TXT_Xref.Name = "TXT_Xref"
        Me.TXT_Xref.Size = New System.Drawing.Size(141, 20)
        Me.TXT_Xref.TabIndex = 21
        Me.TXT_Xref.Text = "Default"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(15, 60)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(44, 19)
        Me.Label8.TabIndex = 20
        Me.Label8.Text = "xRef."
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label7.Location = New System.Drawing.Point(3, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(197, 44)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "The reference position is used to convert the coordinate system to project coordin" &
    "ates"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(212, 46)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(44, 19)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "Name"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button_Delete
        '
        Me.Button_Delete.Location = New System.Drawing.Point(7, 192)
        Me.Button_Delete.Name = "Button_Delete"
        Me.Button_Delete.Size = New System.Drawing.Size(198, 23)
        Me.Button_Delete.TabIndex = 18
        Me.Button_Delete.Text = "Delete Group"
        Me.Button_Delete.UseVisualStyleBackColor = True
        '
        'Button_Rename
        '
        Me.Button_Rename.Location = New System.Drawing.Point(6, 163)
        Me.Button_Rename.Name = "Button_Rename"
        Me.Button_Rename.Size = New System.Drawing.Size(199, 23)
        Me.Button_Rename.TabIndex = 17
        Me.Button_Rename.Text = "Rename Group"
        Me.Button_Rename.UseVisualStyleBackColor = True
        '
        'Button_CreateGroup
        '
        Me.Button_CreateGroup.Location = New System.Drawing.Point(6, 134)
        Me.Button_CreateGroup.Name = "Button_CreateGroup"
        Me.Button_CreateGroup.Size = New System.Drawing.Size(200, 23)
        Me.Button_CreateGroup.TabIndex = 16
        Me.Button_CreateGroup.Text = "Create Group"
        Me.Button_CreateGroup.UseVisualStyleBackColor = True
        '
        'ListBox_Groups
        '
        Me.ListBox_Groups.FormattingEnabled = True
        Me.ListBox_Groups.Location = New System.Drawing.Point(7, 46)
        Me.ListBox_Groups.Name = "ListBox_Groups"
        Me.ListBox_Groups.Size = New System.Drawing.Size(199, 82)
        Me.ListBox_Groups.TabIndex = 13
        '
        'TextBox_SelectedGroupName
        '
        Me.TextBox_SelectedGroupName.Enabled = False
        Me.TextBox_SelectedGroupName.Location = New System.Drawing.Point(256, 46)
        Me.TextBox_SelectedGroupName.Name = "TextBox_SelectedGroupName"
        Me.TextBox_SelectedGroupName.Size = New System.Drawing.Size(152, 20)
        Me.TextBox_SelectedGroupName.TabIndex = 12
        Me.TextBox_SelectedGroupName.Text = "Default"
        '
        'TextBox_SelectedGroup
        '
        Me.TextBox_SelectedGroup.Location = New System.Drawing.Point(323, 72)
        Me.TextBox_SelectedGroup.Name = "TextBox_SelectedGroup"
        Me.TextBox_SelectedGroup.Size = New System.Drawing.Size(85, 20)
        Me.TextBox_SelectedGroup.TabIndex = 12
        Me.TextBox_SelectedGroup.Text = "Default"
        Me.TextBox_SelectedGroup.Visible = False
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(225, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(99, 19)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Selected group"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(6, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(144, 19)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Point Groups"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(15, 163)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(181, 30)
        Me.Label13.TabIndex = 28
        Me.Label13.Text = "Origin coordinates (at point of reference) in local coordinates"
        '
        'TXT_yOrig
        '
        Me.TXT_yOrig.Location = New System.Drawing.Point(57, 219)
        Me.TXT_yOrig.Name = "TXT_yOrig"
        Me.TXT_yOrig.Size = New System.Drawing.Size(141, 20)
        Me.TXT_yOrig.TabIndex = 32
        Me.TXT_yOrig.Text = "Default"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(12, 219)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(44, 19)
        Me.Label14.TabIndex = 31
        Me.Label14.Text = "yOrig."
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_xOrigin
        '
        Me.TXT_xOrigin.Location = New System.Drawing.Point(57, 196)
        Me.TXT_xOrigin.Name = "TXT_xOrigin"
        Me.TXT_xOrigin.Size = New System.Drawing.Size(141, 20)
        Me.TXT_xOrigin.TabIndex = 30
        Me.TXT_xOrigin.Text = "Default"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(13, 197)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(44, 19)
        Me.Label15.TabIndex = 29
        Me.Label15.Text = "xOrig."
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FRM_TopoMonitoringImport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1197, 814)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Panel1)
        Me.MinimizeBox = False
        Me.Name = "FRM_TopoMonitoringImport"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Import Topographical Monitoring Data"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox_edit.ResumeLayout(False)
        Me.GroupBox_edit.PerformLayout()
        Me.GroupBox_Import.ResumeLayout(False)
        Me.GroupBox_Import.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents BTN_Ok As Elegant.Ui.Button
    Friend WithEvents Panel2 As Panel
    Friend WithEvents BTN_Cancel As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents DGV As DataGridView
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Button_Import As Button
    Friend WithEvents TXT_DateToImport As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents ListBox_PointSets As ListBox
    Friend WithEvents CHK_GetFileDate As CheckBox
    Friend WithEvents Button_NamesToSet As Button
    Friend WithEvents Button_AssignSet As Button
    Friend WithEvents Button_AssignDate As Button
    Friend WithEvents TextBox_SelectedSet As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents ListBox_Groups As ListBox
    Friend WithEvents TextBox_SelectedGroup As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Button_UpdateSet As Button
    Friend WithEvents Button_ImportCSV As Button
    Friend WithEvents Button_StartDate As Button
    Friend WithEvents TextBox_SelectedGroupName As TextBox
    Friend WithEvents Button_CreateGroup As Button
    Friend WithEvents GroupBox_Import As GroupBox
    Friend WithEvents Button_Rename As Button
    Friend WithEvents Button_Edit As Button
    Friend WithEvents Button_Delete As Button
    Friend WithEvents GroupBox_edit As GroupBox
    Friend WithEvents Button_Discard As Button
    Friend WithEvents Label6 As Label
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents TXT_Rotation As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents TXT_Zref As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents TXT_Yref As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents TXT_Xref As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents TXT_yOrig As TextBox
    Friend WithEvents Label14 As Label
    Friend WithEvents TXT_xOrigin As TextBox
    Friend WithEvents Label15 As Label
    Friend WithEvents Label13 As Label
End Class
End Namespace
