Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_ActiveSearchTest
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
        Me.RBTN_Cancel_ = New Elegant.Ui.Button()
        Me.RBTN_OK_ = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TXT_Dxi = New Elegant.Ui.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TXT_DXtol = New Elegant.Ui.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TXT_Np = New Elegant.Ui.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_XsearchMax = New Elegant.Ui.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_XsearchMin = New Elegant.Ui.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_BASE_Y = New Elegant.Ui.TextBox()
        Me.TXT_BASE_X = New Elegant.Ui.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.CBX_Side = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PAN_2 = New System.Windows.Forms.Panel()
        Me.PAN_1 = New System.Windows.Forms.Panel()
        Me.GroupBox1.SuspendLayout()
        Me.PAN_2.SuspendLayout()
        Me.PAN_1.SuspendLayout()
        Me.SuspendLayout()
        '
        'RBTN_Cancel_
        '
        Me.RBTN_Cancel_.Id = "aba358af-49bd-40e0-891e-02a280d48f73"
        Me.RBTN_Cancel_.Location = New System.Drawing.Point(213, 269)
        Me.RBTN_Cancel_.Name = "RBTN_Cancel_"
        Me.RBTN_Cancel_.Size = New System.Drawing.Size(62, 27)
        Me.RBTN_Cancel_.TabIndex = 32
        Me.RBTN_Cancel_.Text = "Cancel"
        '
        'RBTN_OK_
        '
        Me.RBTN_OK_.Id = "bc2142d8-dc19-41ec-ad94-e28f10b2a390"
        Me.RBTN_OK_.Location = New System.Drawing.Point(146, 269)
        Me.RBTN_OK_.Name = "RBTN_OK_"
        Me.RBTN_OK_.Size = New System.Drawing.Size(62, 27)
        Me.RBTN_OK_.TabIndex = 31
        Me.RBTN_OK_.Text = "OK"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TXT_Dxi)
        Me.GroupBox1.Controls.Add(Me.PAN_1)
        Me.GroupBox1.Controls.Add(Me.PAN_2)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.TXT_Np)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.TXT_DXtol)
        Me.GroupBox1.Controls.Add(Me.CBX_Side)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(284, 266)
        Me.GroupBox1.TabIndex = 33
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Automatic active slip search"
        '
        'TXT_Dxi
        '
        Me.TXT_Dxi.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Dxi.Id = "9a842d36-629d-409e-b95e-375010c5a1ec"
        Me.TXT_Dxi.Location = New System.Drawing.Point(146, 225)
        Me.TXT_Dxi.Name = "TXT_Dxi"
        Me.TXT_Dxi.Size = New System.Drawing.Size(50, 21)
        Me.TXT_Dxi.TabIndex = 49
        Me.TXT_Dxi.Text = "0.25"
        Me.TXT_Dxi.TextEditorWidth = 44
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label6.Location = New System.Drawing.Point(12, 224)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(129, 19)
        Me.Label6.TabIndex = 48
        Me.Label6.Text = "Initial DX"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TXT_DXtol
        '
        Me.TXT_DXtol.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_DXtol.Id = "da302b16-563f-4486-aa23-05d63bfa36ec"
        Me.TXT_DXtol.Location = New System.Drawing.Point(146, 194)
        Me.TXT_DXtol.Name = "TXT_DXtol"
        Me.TXT_DXtol.Size = New System.Drawing.Size(50, 21)
        Me.TXT_DXtol.TabIndex = 47
        Me.TXT_DXtol.Text = "0.1"
        Me.TXT_DXtol.TextEditorWidth = 44
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label5.Location = New System.Drawing.Point(12, 193)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(129, 19)
        Me.Label5.TabIndex = 46
        Me.Label5.Text = "DX tolerance"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TXT_Np
        '
        Me.TXT_Np.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Np.Id = "94d0f7fe-e01e-4613-bed2-6e6043b4e396"
        Me.TXT_Np.Location = New System.Drawing.Point(146, 108)
        Me.TXT_Np.Name = "TXT_Np"
        Me.TXT_Np.Size = New System.Drawing.Size(50, 21)
        Me.TXT_Np.TabIndex = 45
        Me.TXT_Np.Text = "4"
        Me.TXT_Np.TextEditorWidth = 44
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label4.Location = New System.Drawing.Point(12, 108)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(129, 19)
        Me.Label4.TabIndex = 44
        Me.Label4.Text = "Number of points"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TXT_XsearchMax
        '
        Me.TXT_XsearchMax.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_XsearchMax.Id = "d7cac3a9-9ad6-40ad-87c4-4d6a2b6bf03b"
        Me.TXT_XsearchMax.Location = New System.Drawing.Point(140, 35)
        Me.TXT_XsearchMax.Name = "TXT_XsearchMax"
        Me.TXT_XsearchMax.Size = New System.Drawing.Size(50, 21)
        Me.TXT_XsearchMax.TabIndex = 43
        Me.TXT_XsearchMax.Text = "-8"
        Me.TXT_XsearchMax.TextEditorWidth = 44
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label3.Location = New System.Drawing.Point(46, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(91, 18)
        Me.Label3.TabIndex = 42
        Me.Label3.Text = "Xsearch.max"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_XsearchMin
        '
        Me.TXT_XsearchMin.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_XsearchMin.Id = "902d5a62-69c2-4902-8dcd-930f531b79b8"
        Me.TXT_XsearchMin.Location = New System.Drawing.Point(140, 7)
        Me.TXT_XsearchMin.Name = "TXT_XsearchMin"
        Me.TXT_XsearchMin.Size = New System.Drawing.Size(50, 21)
        Me.TXT_XsearchMin.TabIndex = 41
        Me.TXT_XsearchMin.Text = "-20"
        Me.TXT_XsearchMin.TextEditorWidth = 44
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label2.Location = New System.Drawing.Point(46, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(91, 18)
        Me.Label2.TabIndex = 40
        Me.Label2.Text = "Xsearch.min"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_BASE_Y
        '
        Me.TXT_BASE_Y.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BASE_Y.Id = "49bebcbd-4cdf-47b8-be5d-3b6916080735"
        Me.TXT_BASE_Y.Location = New System.Drawing.Point(140, 29)
        Me.TXT_BASE_Y.Name = "TXT_BASE_Y"
        Me.TXT_BASE_Y.Size = New System.Drawing.Size(50, 21)
        Me.TXT_BASE_Y.TabIndex = 39
        Me.TXT_BASE_Y.Text = "-20"
        Me.TXT_BASE_Y.TextEditorWidth = 44
        '
        'TXT_BASE_X
        '
        Me.TXT_BASE_X.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_BASE_X.Id = "1dc7925e-272b-4553-9edb-835367746a0a"
        Me.TXT_BASE_X.Location = New System.Drawing.Point(140, 0)
        Me.TXT_BASE_X.Name = "TXT_BASE_X"
        Me.TXT_BASE_X.Size = New System.Drawing.Size(50, 21)
        Me.TXT_BASE_X.TabIndex = 38
        Me.TXT_BASE_X.Text = "0"
        Me.TXT_BASE_X.TextEditorWidth = 44
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label28.Location = New System.Drawing.Point(46, 29)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(89, 19)
        Me.Label28.TabIndex = 36
        Me.Label28.Text = "Elevation Z"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.Label32.Location = New System.Drawing.Point(49, 0)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(91, 18)
        Me.Label32.TabIndex = 37
        Me.Label32.Text = "X base"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Side
        '
        Me.CBX_Side.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Side.FormattingEnabled = True
        Me.CBX_Side.Items.AddRange(New Object() {"Left of point", "Right of point"})
        Me.CBX_Side.Location = New System.Drawing.Point(113, 74)
        Me.CBX_Side.Name = "CBX_Side"
        Me.CBX_Side.Size = New System.Drawing.Size(162, 21)
        Me.CBX_Side.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(6, 77)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 18)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Side to test"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_2
        '
        Me.PAN_2.Controls.Add(Me.TXT_XsearchMax)
        Me.PAN_2.Controls.Add(Me.Label3)
        Me.PAN_2.Controls.Add(Me.TXT_XsearchMin)
        Me.PAN_2.Controls.Add(Me.Label2)
        Me.PAN_2.Location = New System.Drawing.Point(6, 130)
        Me.PAN_2.Name = "PAN_2"
        Me.PAN_2.Size = New System.Drawing.Size(268, 61)
        Me.PAN_2.TabIndex = 50
        '
        'PAN_1
        '
        Me.PAN_1.Controls.Add(Me.TXT_BASE_Y)
        Me.PAN_1.Controls.Add(Me.TXT_BASE_X)
        Me.PAN_1.Controls.Add(Me.Label28)
        Me.PAN_1.Controls.Add(Me.Label32)
        Me.PAN_1.Location = New System.Drawing.Point(6, 16)
        Me.PAN_1.Name = "PAN_1"
        Me.PAN_1.Size = New System.Drawing.Size(266, 53)
        Me.PAN_1.TabIndex = 51
        '
        'FRM_ActiveSearchTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 301)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.RBTN_Cancel_)
        Me.Controls.Add(Me.RBTN_OK_)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_ActiveSearchTest"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Automatic active force test"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.PAN_2.ResumeLayout(False)
        Me.PAN_2.PerformLayout()
        Me.PAN_1.ResumeLayout(False)
        Me.PAN_1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents RBTN_Cancel_ As Elegant.Ui.Button
    Friend WithEvents RBTN_OK_ As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_Side As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXT_XsearchMax As Elegant.Ui.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_XsearchMin As Elegant.Ui.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXT_BASE_Y As Elegant.Ui.TextBox
    Friend WithEvents TXT_BASE_X As Elegant.Ui.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents TXT_Dxi As Elegant.Ui.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TXT_DXtol As Elegant.Ui.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TXT_Np As Elegant.Ui.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PAN_1 As System.Windows.Forms.Panel
    Friend WithEvents PAN_2 As System.Windows.Forms.Panel

End Class
End Namespace
