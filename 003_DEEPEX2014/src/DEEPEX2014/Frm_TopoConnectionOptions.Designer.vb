Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_TopoConnectionOptions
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
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.CBX_SaveOptions = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GRB_FileOpts = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_FileName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CBX_ConnectionOpt = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_FileEXT = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_FullFilePath = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PAN_FILEOPTS = New System.Windows.Forms.Panel()
        Me.PAN_EXT = New System.Windows.Forms.Panel()
        Me.PAN_FILENAME = New System.Windows.Forms.Panel()
        Me.PAN_FULLFILEPATH = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTN_ImportFile = New Elegant.Ui.Button()
        Me.Panel3.SuspendLayout()
        Me.GRB_FileOpts.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.PAN_FILEOPTS.SuspendLayout()
        Me.PAN_EXT.SuspendLayout()
        Me.PAN_FILENAME.SuspendLayout()
        Me.PAN_FULLFILEPATH.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.BTN_ImportFile)
        Me.Panel3.Controls.Add(Me.BTNOk)
        Me.Panel3.Controls.Add(Me.Panel8)
        Me.Panel3.Controls.Add(Me.BTNCancel)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 238)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(523, 34)
        Me.Panel3.TabIndex = 86
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "721ffee4-f180-427e-a751-570288fe64b8"
        Me.BTNOk.Location = New System.Drawing.Point(354, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 34)
        Me.BTNOk.TabIndex = 68
        Me.BTNOk.Text = "OK"
        '
        'Panel8
        '
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel8.Location = New System.Drawing.Point(429, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(19, 34)
        Me.Panel8.TabIndex = 71
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "fc2cd74c-36d7-4a41-9696-22ea866d72fc"
        Me.BTNCancel.Location = New System.Drawing.Point(448, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 34)
        Me.BTNCancel.TabIndex = 69
        Me.BTNCancel.Text = "Cancel"
        '
        'CBX_SaveOptions
        '
        Me.CBX_SaveOptions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SaveOptions.FormattingEnabled = True
        Me.CBX_SaveOptions.Items.AddRange(New Object() {"Save topo data to local file", "Save topo data in .deep file"})
        Me.CBX_SaveOptions.Location = New System.Drawing.Point(121, 12)
        Me.CBX_SaveOptions.Name = "CBX_SaveOptions"
        Me.CBX_SaveOptions.Size = New System.Drawing.Size(379, 21)
        Me.CBX_SaveOptions.TabIndex = 87
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(36, 13)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(79, 16)
        Me.Label8.TabIndex = 88
        Me.Label8.Text = "Save options"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_FileOpts
        '
        Me.GRB_FileOpts.Controls.Add(Me.PAN_FILEOPTS)
        Me.GRB_FileOpts.Controls.Add(Me.Panel2)
        Me.GRB_FileOpts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_FileOpts.Location = New System.Drawing.Point(0, 43)
        Me.GRB_FileOpts.Name = "GRB_FileOpts"
        Me.GRB_FileOpts.Size = New System.Drawing.Size(523, 195)
        Me.GRB_FileOpts.TabIndex = 89
        Me.GRB_FileOpts.TabStop = False
        Me.GRB_FileOpts.Text = "File Save Options"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(37, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(79, 16)
        Me.Label1.TabIndex = 76
        Me.Label1.Text = "File name"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FileName
        '
        Me.TXT_FileName.Location = New System.Drawing.Point(118, 1)
        Me.TXT_FileName.Name = "TXT_FileName"
        Me.TXT_FileName.Size = New System.Drawing.Size(308, 20)
        Me.TXT_FileName.TabIndex = 75
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(9, 4)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(107, 16)
        Me.Label2.TabIndex = 90
        Me.Label2.Text = "File location"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_ConnectionOpt
        '
        Me.CBX_ConnectionOpt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ConnectionOpt.FormattingEnabled = True
        Me.CBX_ConnectionOpt.Items.AddRange(New Object() {"File is not connected", "File in same directory with same base name but different extension", "File in same directory with different name and extension", "File in user defined directory"})
        Me.CBX_ConnectionOpt.Location = New System.Drawing.Point(118, 3)
        Me.CBX_ConnectionOpt.Name = "CBX_ConnectionOpt"
        Me.CBX_ConnectionOpt.Size = New System.Drawing.Size(379, 21)
        Me.CBX_ConnectionOpt.TabIndex = 89
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(37, 5)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(79, 16)
        Me.Label3.TabIndex = 92
        Me.Label3.Text = "File Extension"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FileEXT
        '
        Me.TXT_FileEXT.Location = New System.Drawing.Point(118, 3)
        Me.TXT_FileEXT.Name = "TXT_FileEXT"
        Me.TXT_FileEXT.Size = New System.Drawing.Size(100, 20)
        Me.TXT_FileEXT.TabIndex = 91
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(37, 10)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(79, 16)
        Me.Label4.TabIndex = 94
        Me.Label4.Text = "File Path"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FullFilePath
        '
        Me.TXT_FullFilePath.Location = New System.Drawing.Point(118, 6)
        Me.TXT_FullFilePath.Name = "TXT_FullFilePath"
        Me.TXT_FullFilePath.Size = New System.Drawing.Size(308, 20)
        Me.TXT_FullFilePath.TabIndex = 93
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.CBX_SaveOptions)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(523, 43)
        Me.Panel1.TabIndex = 90
        '
        'PAN_FILEOPTS
        '
        Me.PAN_FILEOPTS.Controls.Add(Me.PAN_FULLFILEPATH)
        Me.PAN_FILEOPTS.Controls.Add(Me.PAN_FILENAME)
        Me.PAN_FILEOPTS.Controls.Add(Me.PAN_EXT)
        Me.PAN_FILEOPTS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PAN_FILEOPTS.Location = New System.Drawing.Point(3, 50)
        Me.PAN_FILEOPTS.Name = "PAN_FILEOPTS"
        Me.PAN_FILEOPTS.Size = New System.Drawing.Size(517, 142)
        Me.PAN_FILEOPTS.TabIndex = 95
        '
        'PAN_EXT
        '
        Me.PAN_EXT.Controls.Add(Me.Label3)
        Me.PAN_EXT.Controls.Add(Me.TXT_FileEXT)
        Me.PAN_EXT.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_EXT.Location = New System.Drawing.Point(0, 0)
        Me.PAN_EXT.Name = "PAN_EXT"
        Me.PAN_EXT.Size = New System.Drawing.Size(517, 27)
        Me.PAN_EXT.TabIndex = 95
        Me.PAN_EXT.Visible = False
        '
        'PAN_FILENAME
        '
        Me.PAN_FILENAME.Controls.Add(Me.Label1)
        Me.PAN_FILENAME.Controls.Add(Me.TXT_FileName)
        Me.PAN_FILENAME.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_FILENAME.Location = New System.Drawing.Point(0, 27)
        Me.PAN_FILENAME.Name = "PAN_FILENAME"
        Me.PAN_FILENAME.Size = New System.Drawing.Size(517, 27)
        Me.PAN_FILENAME.TabIndex = 96
        Me.PAN_FILENAME.Visible = False
        '
        'PAN_FULLFILEPATH
        '
        Me.PAN_FULLFILEPATH.Controls.Add(Me.Label4)
        Me.PAN_FULLFILEPATH.Controls.Add(Me.TXT_FullFilePath)
        Me.PAN_FULLFILEPATH.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_FULLFILEPATH.Location = New System.Drawing.Point(0, 54)
        Me.PAN_FULLFILEPATH.Name = "PAN_FULLFILEPATH"
        Me.PAN_FULLFILEPATH.Size = New System.Drawing.Size(517, 33)
        Me.PAN_FULLFILEPATH.TabIndex = 97
        Me.PAN_FULLFILEPATH.Visible = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.CBX_ConnectionOpt)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(3, 16)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(517, 34)
        Me.Panel2.TabIndex = 96
        '
        'BTN_ImportFile
        '
        Me.BTN_ImportFile.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_ImportFile.Id = "c2de0018-2f09-4ba7-bb34-64024776eb96"
        Me.BTN_ImportFile.Location = New System.Drawing.Point(0, 0)
        Me.BTN_ImportFile.Name = "BTN_ImportFile"
        Me.BTN_ImportFile.Size = New System.Drawing.Size(221, 34)
        Me.BTN_ImportFile.TabIndex = 72
        Me.BTN_ImportFile.Text = "Import topo file"
        '
        'FRM_TopoConnectionOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(523, 272)
        Me.Controls.Add(Me.GRB_FileOpts)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_TopoConnectionOptions"
        Me.ShowIcon = False
        Me.Text = "Data Source Options for Topographic Elevation data"
        Me.Panel3.ResumeLayout(False)
        Me.GRB_FileOpts.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.PAN_FILEOPTS.ResumeLayout(False)
        Me.PAN_EXT.ResumeLayout(False)
        Me.PAN_EXT.PerformLayout()
        Me.PAN_FILENAME.ResumeLayout(False)
        Me.PAN_FILENAME.PerformLayout()
        Me.PAN_FULLFILEPATH.ResumeLayout(False)
        Me.PAN_FULLFILEPATH.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Private WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Private WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents CBX_SaveOptions As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GRB_FileOpts As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CBX_ConnectionOpt As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXT_FileName As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_FileEXT As System.Windows.Forms.TextBox
    Friend WithEvents PAN_FILEOPTS As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TXT_FullFilePath As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PAN_FULLFILEPATH As System.Windows.Forms.Panel
    Friend WithEvents PAN_FILENAME As System.Windows.Forms.Panel
    Friend WithEvents PAN_EXT As System.Windows.Forms.Panel
    Private WithEvents BTN_ImportFile As Elegant.Ui.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
End Class
End Namespace
