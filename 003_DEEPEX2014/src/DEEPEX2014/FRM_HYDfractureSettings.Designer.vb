Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_HYDfractureSettings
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
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GRB = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CBX_Stages = New System.Windows.Forms.ComboBox()
        Me.CHK_FromStart = New System.Windows.Forms.CheckBox()
        Me.LAB_S1 = New System.Windows.Forms.Label()
        Me.TXT_StartHeadPressure = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.CHK_PerformAnalysis = New System.Windows.Forms.CheckBox()
        Me.Panel1.SuspendLayout()
        Me.GRB.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 174)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(418, 28)
        Me.Panel1.TabIndex = 4
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "b35979c6-539b-4294-870e-ebb301c48135"
        Me.BTNOk.Location = New System.Drawing.Point(282, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(50, 28)
        Me.BTNOk.TabIndex = 21
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(332, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(36, 28)
        Me.Panel2.TabIndex = 23
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "21cd276f-262b-4788-8910-06443966987a"
        Me.BTNCancel.Location = New System.Drawing.Point(368, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(50, 28)
        Me.BTNCancel.TabIndex = 22
        Me.BTNCancel.Text = "Cancel"
        '
        'GRB
        '
        Me.GRB.Controls.Add(Me.Label1)
        Me.GRB.Controls.Add(Me.CBX_Stages)
        Me.GRB.Controls.Add(Me.CHK_FromStart)
        Me.GRB.Controls.Add(Me.LAB_S1)
        Me.GRB.Controls.Add(Me.TXT_StartHeadPressure)
        Me.GRB.Controls.Add(Me.Label16)
        Me.GRB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB.Enabled = False
        Me.GRB.Location = New System.Drawing.Point(0, 30)
        Me.GRB.Name = "GRB"
        Me.GRB.Size = New System.Drawing.Size(418, 144)
        Me.GRB.TabIndex = 5
        Me.GRB.TabStop = False
        Me.GRB.Text = "Horizontal Drilling fracture analysis settings "
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 78)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(156, 13)
        Me.Label1.TabIndex = 39
        Me.Label1.Text = "Select stage to perform analysis"
        '
        'CBX_Stages
        '
        Me.CBX_Stages.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Stages.FormattingEnabled = True
        Me.CBX_Stages.Location = New System.Drawing.Point(12, 94)
        Me.CBX_Stages.Name = "CBX_Stages"
        Me.CBX_Stages.Size = New System.Drawing.Size(201, 21)
        Me.CBX_Stages.TabIndex = 38
        '
        'CHK_FromStart
        '
        Me.CHK_FromStart.AutoSize = True
        Me.CHK_FromStart.Location = New System.Drawing.Point(26, 44)
        Me.CHK_FromStart.Name = "CHK_FromStart"
        Me.CHK_FromStart.Size = New System.Drawing.Size(187, 17)
        Me.CHK_FromStart.TabIndex = 37
        Me.CHK_FromStart.Text = "Drilling from start point coordinates"
        Me.CHK_FromStart.UseVisualStyleBackColor = True
        '
        'LAB_S1
        '
        Me.LAB_S1.Location = New System.Drawing.Point(214, 20)
        Me.LAB_S1.Name = "LAB_S1"
        Me.LAB_S1.Size = New System.Drawing.Size(134, 19)
        Me.LAB_S1.TabIndex = 36
        Me.LAB_S1.Text = "psi"
        Me.LAB_S1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_StartHeadPressure
        '
        Me.TXT_StartHeadPressure.Location = New System.Drawing.Point(150, 19)
        Me.TXT_StartHeadPressure.Name = "TXT_StartHeadPressure"
        Me.TXT_StartHeadPressure.Size = New System.Drawing.Size(65, 20)
        Me.TXT_StartHeadPressure.TabIndex = 35
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(12, 19)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(132, 20)
        Me.Label16.TabIndex = 34
        Me.Label16.Text = "Start head pressure"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_PerformAnalysis
        '
        Me.CHK_PerformAnalysis.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_PerformAnalysis.Location = New System.Drawing.Point(0, 0)
        Me.CHK_PerformAnalysis.Name = "CHK_PerformAnalysis"
        Me.CHK_PerformAnalysis.Size = New System.Drawing.Size(418, 30)
        Me.CHK_PerformAnalysis.TabIndex = 6
        Me.CHK_PerformAnalysis.Text = "Perform fracture analysis (Delft Equation)"
        Me.CHK_PerformAnalysis.UseVisualStyleBackColor = True
        '
        'FRM_HYDfractureSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(418, 202)
        Me.Controls.Add(Me.GRB)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.CHK_PerformAnalysis)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_HYDfractureSettings"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Hydraulic fracture analysis settings"
        Me.Panel1.ResumeLayout(False)
        Me.GRB.ResumeLayout(False)
        Me.GRB.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents GRB As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_PerformAnalysis As System.Windows.Forms.CheckBox
    Friend WithEvents LAB_S1 As System.Windows.Forms.Label
    Friend WithEvents TXT_StartHeadPressure As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents CHK_FromStart As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CBX_Stages As System.Windows.Forms.ComboBox
End Class
End Namespace
