Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_RidershipProfile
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_RidershipProfile))
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.CBX_CAT = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_ConvertYearly = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_ConvertMonthly = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TXT_ConvertDaily = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_ConvertSingle = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TXT_NoMonths = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TXT_NoWeeks = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TXT_ConvertWeekly = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TXT_NoDaily = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TXT_NoSingle = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 214)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(574, 29)
        Me.Panel1.TabIndex = 63
        Me.Panel1.Text = "Panel1"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "a3522f55-d1ae-444c-9e33-49019e8ef023"
        Me.BTNOk.Location = New System.Drawing.Point(398, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 29)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(473, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(26, 29)
        Me.Panel2.TabIndex = 45
        Me.Panel2.Text = "Panel2"
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "b26ee1fe-7419-4e86-94a6-2599ca555920"
        Me.BTNCancel.Location = New System.Drawing.Point(499, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 29)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'CBX_CAT
        '
        Me.CBX_CAT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_CAT.FormattingEnabled = True
        Me.CBX_CAT.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6"})
        Me.CBX_CAT.Location = New System.Drawing.Point(184, 48)
        Me.CBX_CAT.Name = "CBX_CAT"
        Me.CBX_CAT.Size = New System.Drawing.Size(75, 21)
        Me.CBX_CAT.TabIndex = 64
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(77, 51)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 17)
        Me.Label1.TabIndex = 67
        Me.Label1.Text = "Service Category"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_ConvertYearly
        '
        Me.TXT_ConvertYearly.Location = New System.Drawing.Point(184, 76)
        Me.TXT_ConvertYearly.Name = "TXT_ConvertYearly"
        Me.TXT_ConvertYearly.Size = New System.Drawing.Size(95, 20)
        Me.TXT_ConvertYearly.TabIndex = 104
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 78)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(166, 16)
        Me.Label2.TabIndex = 103
        Me.Label2.Text = "Convert Yearly Tickets"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(284, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(15, 13)
        Me.Label3.TabIndex = 105
        Me.Label3.Text = "%"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(284, 106)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(15, 13)
        Me.Label4.TabIndex = 108
        Me.Label4.Text = "%"
        '
        'TXT_ConvertMonthly
        '
        Me.TXT_ConvertMonthly.Location = New System.Drawing.Point(184, 102)
        Me.TXT_ConvertMonthly.Name = "TXT_ConvertMonthly"
        Me.TXT_ConvertMonthly.Size = New System.Drawing.Size(95, 20)
        Me.TXT_ConvertMonthly.TabIndex = 107
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(12, 104)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(166, 16)
        Me.Label5.TabIndex = 106
        Me.Label5.Text = "Convert Monthly Tickets"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(284, 159)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(15, 13)
        Me.Label6.TabIndex = 111
        Me.Label6.Text = "%"
        '
        'TXT_ConvertDaily
        '
        Me.TXT_ConvertDaily.Location = New System.Drawing.Point(184, 155)
        Me.TXT_ConvertDaily.Name = "TXT_ConvertDaily"
        Me.TXT_ConvertDaily.Size = New System.Drawing.Size(95, 20)
        Me.TXT_ConvertDaily.TabIndex = 110
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(12, 157)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(166, 16)
        Me.Label7.TabIndex = 109
        Me.Label7.Text = "Convert Daily Tickets"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(284, 185)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(15, 13)
        Me.Label8.TabIndex = 114
        Me.Label8.Text = "%"
        '
        'TXT_ConvertSingle
        '
        Me.TXT_ConvertSingle.Location = New System.Drawing.Point(184, 181)
        Me.TXT_ConvertSingle.Name = "TXT_ConvertSingle"
        Me.TXT_ConvertSingle.Size = New System.Drawing.Size(95, 20)
        Me.TXT_ConvertSingle.TabIndex = 113
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(12, 183)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(166, 16)
        Me.Label9.TabIndex = 112
        Me.Label9.Text = "Convert Single Tickets"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_NoMonths
        '
        Me.TXT_NoMonths.Location = New System.Drawing.Point(467, 99)
        Me.TXT_NoMonths.Name = "TXT_NoMonths"
        Me.TXT_NoMonths.Size = New System.Drawing.Size(61, 20)
        Me.TXT_NoMonths.TabIndex = 116
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(333, 101)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(128, 16)
        Me.Label10.TabIndex = 115
        Me.Label10.Text = "Number Months"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_NoWeeks
        '
        Me.TXT_NoWeeks.Location = New System.Drawing.Point(467, 125)
        Me.TXT_NoWeeks.Name = "TXT_NoWeeks"
        Me.TXT_NoWeeks.Size = New System.Drawing.Size(61, 20)
        Me.TXT_NoWeeks.TabIndex = 118
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(333, 127)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(128, 16)
        Me.Label11.TabIndex = 117
        Me.Label11.Text = "Number Weeks"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(284, 132)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(15, 13)
        Me.Label12.TabIndex = 121
        Me.Label12.Text = "%"
        '
        'TXT_ConvertWeekly
        '
        Me.TXT_ConvertWeekly.Location = New System.Drawing.Point(184, 128)
        Me.TXT_ConvertWeekly.Name = "TXT_ConvertWeekly"
        Me.TXT_ConvertWeekly.Size = New System.Drawing.Size(95, 20)
        Me.TXT_ConvertWeekly.TabIndex = 120
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(12, 130)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(166, 16)
        Me.Label13.TabIndex = 119
        Me.Label13.Text = "Convert Weekly Tickets"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_NoDaily
        '
        Me.TXT_NoDaily.Location = New System.Drawing.Point(467, 151)
        Me.TXT_NoDaily.Name = "TXT_NoDaily"
        Me.TXT_NoDaily.Size = New System.Drawing.Size(61, 20)
        Me.TXT_NoDaily.TabIndex = 123
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(333, 153)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(128, 16)
        Me.Label14.TabIndex = 122
        Me.Label14.Text = "Number Daily"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_NoSingle
        '
        Me.TXT_NoSingle.Location = New System.Drawing.Point(467, 181)
        Me.TXT_NoSingle.Name = "TXT_NoSingle"
        Me.TXT_NoSingle.Size = New System.Drawing.Size(61, 20)
        Me.TXT_NoSingle.TabIndex = 125
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(333, 183)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(128, 16)
        Me.Label15.TabIndex = 124
        Me.Label15.Text = "Number Single"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label16
        '
        Me.Label16.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label16.Location = New System.Drawing.Point(0, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(574, 36)
        Me.Label16.TabIndex = 126
        Me.Label16.Text = resources.GetString("Label16.Text")
        '
        'FRM_RidershipProfile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(574, 243)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.TXT_NoSingle)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.TXT_NoDaily)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.TXT_ConvertWeekly)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.TXT_NoWeeks)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.TXT_NoMonths)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.TXT_ConvertSingle)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.TXT_ConvertDaily)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TXT_ConvertMonthly)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TXT_ConvertYearly)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CBX_CAT)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_RidershipProfile"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Ridership Response Profile"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents CBX_CAT As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXT_ConvertYearly As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TXT_ConvertMonthly As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TXT_ConvertDaily As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TXT_ConvertSingle As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TXT_NoMonths As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TXT_NoWeeks As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TXT_ConvertWeekly As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TXT_NoDaily As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TXT_NoSingle As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
End Class
End Namespace
