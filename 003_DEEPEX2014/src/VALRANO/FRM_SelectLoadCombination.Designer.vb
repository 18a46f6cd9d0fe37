Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_SelectLoadCombination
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
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.PANEL_LoadComb = New Elegant.Ui.Panel()
        Me.Label3 = New Elegant.Ui.Label()
        Me.CBX_LoadCombs = New Elegant.Ui.ComboBox()
        Me.CHK_UseLC = New Elegant.Ui.CheckBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout
        Me.PANEL_LoadComb.SuspendLayout
        Me.Panel2.SuspendLayout
        Me.SuspendLayout
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Id = "4b50e636-96e5-4552-a4a1-1d3cdfd28d5a"
        Me.Panel1.Location = New System.Drawing.Point(0, 121)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(348, 33)
        Me.Panel1.TabIndex = 45
        Me.Panel1.Text = "Panel1"
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "711a5e35-194d-4730-abe5-4a693b75b349"
        Me.BTNCancel.Location = New System.Drawing.Point(267, 5)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "242e66ab-fd55-497b-899b-8989d9a23081"
        Me.BTNOk.Location = New System.Drawing.Point(179, 5)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 23)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'PANEL_LoadComb
        '
        Me.PANEL_LoadComb.Controls.Add(Me.Label3)
        Me.PANEL_LoadComb.Controls.Add(Me.CBX_LoadCombs)
        Me.PANEL_LoadComb.Controls.Add(Me.CHK_UseLC)
        Me.PANEL_LoadComb.Dock = System.Windows.Forms.DockStyle.Top
        Me.PANEL_LoadComb.Id = "46883fe7-8c79-4189-ad68-3fb1cc05a399"
        Me.PANEL_LoadComb.Location = New System.Drawing.Point(0, 0)
        Me.PANEL_LoadComb.MinimumSize = New System.Drawing.Size(100, 72)
        Me.PANEL_LoadComb.Name = "PANEL_LoadComb"
        Me.PANEL_LoadComb.Size = New System.Drawing.Size(348, 72)
        Me.PANEL_LoadComb.TabIndex = 1
        Me.PANEL_LoadComb.Text = "Panel10"
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label3.Id = "35f6cf2a-2b46-40fd-b609-c5da02b2e6de"
        Me.Label3.Location = New System.Drawing.Point(0, 38)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(348, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Select Combination"
        Me.Label3.TextAlignment = System.Drawing.ContentAlignment.BottomCenter
        '
        'CBX_LoadCombs
        '
        Me.CBX_LoadCombs.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_LoadCombs.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CBX_LoadCombs.DrawMode = System.Windows.Forms.DrawMode.Normal
        Me.CBX_LoadCombs.DroppedDown = false
        Me.CBX_LoadCombs.Editable = false
        Me.CBX_LoadCombs.Enabled = false
        Me.CBX_LoadCombs.FormatInfo = Nothing
        Me.CBX_LoadCombs.FormatString = ""
        Me.CBX_LoadCombs.FormattingEnabled = false
        Me.CBX_LoadCombs.Id = "ad8859f9-cbd7-4e7e-b258-eee3aa4b6b43"
        Me.CBX_LoadCombs.InformativenessFixedLevel = "Elegant.Ui.ComboBoxInformativenessLevel:ComboBoxWithLabel"
        Me.CBX_LoadCombs.LabelAreaWidthTemplate = ""
        Me.CBX_LoadCombs.Location = New System.Drawing.Point(0, 51)
        Me.CBX_LoadCombs.Name = "CBX_LoadCombs"
        Me.CBX_LoadCombs.Size = New System.Drawing.Size(348, 21)
        Me.CBX_LoadCombs.Sorted = false
        Me.CBX_LoadCombs.TabIndex = 1
        Me.CBX_LoadCombs.TextEditorWidth = 101
        '
        'CHK_UseLC
        '
        Me.CHK_UseLC.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_UseLC.Enabled = false
        Me.CHK_UseLC.Id = "f6dd43af-fae2-497e-a933-1782762e9763"
        Me.CHK_UseLC.Location = New System.Drawing.Point(0, 0)
        Me.CHK_UseLC.Name = "CHK_UseLC"
        Me.CHK_UseLC.Size = New System.Drawing.Size(348, 21)
        Me.CHK_UseLC.TabIndex = 0
        Me.CHK_UseLC.Text = "Use Load Comb."
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 72)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(348, 49)
        Me.Panel2.TabIndex = 46
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(348, 49)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Load combinations are used to define a load as unfavorable or favorable. The load"& _ 
    " combinations here do not include load factors and are intented for advanced use"& _ 
    "rs."
        '
        'FRM_SelectLoadCombination
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213,Byte),Integer), CType(CType(228,Byte),Integer), CType(CType(242,Byte),Integer))
        Me.ClientSize = New System.Drawing.Size(348, 154)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.PANEL_LoadComb)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "FRM_SelectLoadCombination"
        Me.ShowIcon = false
        Me.ShowInTaskbar = false
        Me.Text = "Select Load Combination"
        Me.Panel1.ResumeLayout(false)
        Me.PANEL_LoadComb.ResumeLayout(false)
        Me.PANEL_LoadComb.PerformLayout
        Me.Panel2.ResumeLayout(false)
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents PANEL_LoadComb As Elegant.Ui.Panel
    Friend WithEvents Label3 As Elegant.Ui.Label
    Friend WithEvents CBX_LoadCombs As Elegant.Ui.ComboBox
    Friend WithEvents CHK_UseLC As Elegant.Ui.CheckBox
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Label1 As Label
End Class
End Namespace
