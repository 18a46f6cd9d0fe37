Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_SupportStageProperties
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
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GRB_PrestressOptions = New System.Windows.Forms.GroupBox()
        Me.LAB_PRESTRESS_WARNING_STRUTS = New System.Windows.Forms.Label()
        Me.TXT_Prestress = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.LAB_F8 = New System.Windows.Forms.Label()
        Me.CHK_AdjustPrestress = New System.Windows.Forms.CheckBox()
        Me.PAN_PRESTRESS = New System.Windows.Forms.Panel()
        Me.GRB_Temperature = New System.Windows.Forms.GroupBox()
        Me.LAB_TEMP = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.TXT_Temperature = New System.Windows.Forms.TextBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.GRB_Paccidental = New System.Windows.Forms.GroupBox()
        Me.LAB_F26 = New System.Windows.Forms.Label()
        Me.LAB_F25 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.TXT_PhAcc = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.TXT_PyAcc = New System.Windows.Forms.TextBox()
        Me.Panel4.SuspendLayout()
        Me.GRB_PrestressOptions.SuspendLayout()
        Me.PAN_PRESTRESS.SuspendLayout()
        Me.GRB_Temperature.SuspendLayout()
        Me.GRB_Paccidental.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.BTNOk)
        Me.Panel4.Controls.Add(Me.Panel5)
        Me.Panel4.Controls.Add(Me.BTNCancel)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel4.Location = New System.Drawing.Point(0, 168)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(533, 28)
        Me.Panel4.TabIndex = 7
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "719cb818-4062-4ed7-a251-62a60390ce85"
        Me.BTNOk.Location = New System.Drawing.Point(397, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(50, 28)
        Me.BTNOk.TabIndex = 21
        Me.BTNOk.Text = "OK"
        '
        'Panel5
        '
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel5.Location = New System.Drawing.Point(447, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(36, 28)
        Me.Panel5.TabIndex = 23
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "2cfa6c3b-e0fd-45a2-bbca-8a77007e48fd"
        Me.BTNCancel.Location = New System.Drawing.Point(483, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(50, 28)
        Me.BTNCancel.TabIndex = 22
        Me.BTNCancel.Text = "Cancel"
        '
        'GRB_PrestressOptions
        '
        Me.GRB_PrestressOptions.Controls.Add(Me.Label23)
        Me.GRB_PrestressOptions.Controls.Add(Me.PAN_PRESTRESS)
        Me.GRB_PrestressOptions.Controls.Add(Me.LAB_PRESTRESS_WARNING_STRUTS)
        Me.GRB_PrestressOptions.Controls.Add(Me.CHK_AdjustPrestress)
        Me.GRB_PrestressOptions.Dock = System.Windows.Forms.DockStyle.Left
        Me.GRB_PrestressOptions.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_PrestressOptions.Location = New System.Drawing.Point(0, 0)
        Me.GRB_PrestressOptions.Name = "GRB_PrestressOptions"
        Me.GRB_PrestressOptions.Size = New System.Drawing.Size(151, 168)
        Me.GRB_PrestressOptions.TabIndex = 8
        Me.GRB_PrestressOptions.TabStop = False
        Me.GRB_PrestressOptions.Text = "1. Prestress options "
        '
        'LAB_PRESTRESS_WARNING_STRUTS
        '
        Me.LAB_PRESTRESS_WARNING_STRUTS.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LAB_PRESTRESS_WARNING_STRUTS.ForeColor = System.Drawing.Color.Red
        Me.LAB_PRESTRESS_WARNING_STRUTS.Location = New System.Drawing.Point(3, 135)
        Me.LAB_PRESTRESS_WARNING_STRUTS.Name = "LAB_PRESTRESS_WARNING_STRUTS"
        Me.LAB_PRESTRESS_WARNING_STRUTS.Size = New System.Drawing.Size(145, 30)
        Me.LAB_PRESTRESS_WARNING_STRUTS.TabIndex = 25
        Me.LAB_PRESTRESS_WARNING_STRUTS.Text = "Note: Negative value for struts"
        Me.LAB_PRESTRESS_WARNING_STRUTS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LAB_PRESTRESS_WARNING_STRUTS.Visible = False
        '
        'TXT_Prestress
        '
        Me.TXT_Prestress.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Prestress.Location = New System.Drawing.Point(23, 5)
        Me.TXT_Prestress.Name = "TXT_Prestress"
        Me.TXT_Prestress.Size = New System.Drawing.Size(52, 20)
        Me.TXT_Prestress.TabIndex = 17
        '
        'Label23
        '
        Me.Label23.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(3, 92)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(145, 43)
        Me.Label23.TabIndex = 19
        Me.Label23.Text = "Apply ONLY to the stage where support is activated for 1st time"
        '
        'LAB_F8
        '
        Me.LAB_F8.Location = New System.Drawing.Point(81, 9)
        Me.LAB_F8.Name = "LAB_F8"
        Me.LAB_F8.Size = New System.Drawing.Size(32, 16)
        Me.LAB_F8.TabIndex = 18
        Me.LAB_F8.Text = "k"
        Me.LAB_F8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CHK_AdjustPrestress
        '
        Me.CHK_AdjustPrestress.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_AdjustPrestress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_AdjustPrestress.Location = New System.Drawing.Point(3, 16)
        Me.CHK_AdjustPrestress.Name = "CHK_AdjustPrestress"
        Me.CHK_AdjustPrestress.Size = New System.Drawing.Size(145, 35)
        Me.CHK_AdjustPrestress.TabIndex = 16
        Me.CHK_AdjustPrestress.Text = "Adjust Support Prestress"
        '
        'PAN_PRESTRESS
        '
        Me.PAN_PRESTRESS.Controls.Add(Me.TXT_Prestress)
        Me.PAN_PRESTRESS.Controls.Add(Me.LAB_F8)
        Me.PAN_PRESTRESS.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_PRESTRESS.Location = New System.Drawing.Point(3, 51)
        Me.PAN_PRESTRESS.Name = "PAN_PRESTRESS"
        Me.PAN_PRESTRESS.Size = New System.Drawing.Size(145, 32)
        Me.PAN_PRESTRESS.TabIndex = 26
        Me.PAN_PRESTRESS.Visible = False
        '
        'GRB_Temperature
        '
        Me.GRB_Temperature.Controls.Add(Me.LAB_TEMP)
        Me.GRB_Temperature.Controls.Add(Me.Label45)
        Me.GRB_Temperature.Controls.Add(Me.TXT_Temperature)
        Me.GRB_Temperature.Controls.Add(Me.Label46)
        Me.GRB_Temperature.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Temperature.Location = New System.Drawing.Point(151, 0)
        Me.GRB_Temperature.Name = "GRB_Temperature"
        Me.GRB_Temperature.Size = New System.Drawing.Size(382, 51)
        Me.GRB_Temperature.TabIndex = 30
        Me.GRB_Temperature.TabStop = False
        Me.GRB_Temperature.Text = "2. Temperature design (not included in analysis)"
        '
        'LAB_TEMP
        '
        Me.LAB_TEMP.Location = New System.Drawing.Point(342, 23)
        Me.LAB_TEMP.Name = "LAB_TEMP"
        Me.LAB_TEMP.Size = New System.Drawing.Size(32, 16)
        Me.LAB_TEMP.TabIndex = 32
        Me.LAB_TEMP.Text = "F"
        Me.LAB_TEMP.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label45
        '
        Me.Label45.Location = New System.Drawing.Point(106, 21)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(170, 17)
        Me.Label45.TabIndex = 30
        Me.Label45.Text = "Change in Temperature"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Temperature
        '
        Me.TXT_Temperature.Location = New System.Drawing.Point(279, 19)
        Me.TXT_Temperature.Name = "TXT_Temperature"
        Me.TXT_Temperature.Size = New System.Drawing.Size(54, 20)
        Me.TXT_Temperature.TabIndex = 29
        Me.TXT_Temperature.Text = "0"
        '
        'Label46
        '
        Me.Label46.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.Location = New System.Drawing.Point(335, 17)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(32, 16)
        Me.Label46.TabIndex = 33
        Me.Label46.Text = "0"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GRB_Paccidental
        '
        Me.GRB_Paccidental.Controls.Add(Me.LAB_F26)
        Me.GRB_Paccidental.Controls.Add(Me.LAB_F25)
        Me.GRB_Paccidental.Controls.Add(Me.Label44)
        Me.GRB_Paccidental.Controls.Add(Me.TXT_PhAcc)
        Me.GRB_Paccidental.Controls.Add(Me.Label42)
        Me.GRB_Paccidental.Controls.Add(Me.TXT_PyAcc)
        Me.GRB_Paccidental.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Paccidental.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_Paccidental.Location = New System.Drawing.Point(151, 51)
        Me.GRB_Paccidental.Name = "GRB_Paccidental"
        Me.GRB_Paccidental.Size = New System.Drawing.Size(382, 67)
        Me.GRB_Paccidental.TabIndex = 64
        Me.GRB_Paccidental.TabStop = False
        Me.GRB_Paccidental.Text = "3. Accidental point loads for struts and rakers"
        Me.GRB_Paccidental.Visible = False
        '
        'LAB_F26
        '
        Me.LAB_F26.Location = New System.Drawing.Point(337, 42)
        Me.LAB_F26.Name = "LAB_F26"
        Me.LAB_F26.Size = New System.Drawing.Size(32, 16)
        Me.LAB_F26.TabIndex = 32
        Me.LAB_F26.Text = "k"
        Me.LAB_F26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_F25
        '
        Me.LAB_F25.Location = New System.Drawing.Point(337, 17)
        Me.LAB_F25.Name = "LAB_F25"
        Me.LAB_F25.Size = New System.Drawing.Size(32, 16)
        Me.LAB_F25.TabIndex = 31
        Me.LAB_F25.Text = "k"
        Me.LAB_F25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(7, 43)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(269, 17)
        Me.Label44.TabIndex = 30
        Me.Label44.Text = "Accidental load in horizontal direction"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_PhAcc
        '
        Me.TXT_PhAcc.Location = New System.Drawing.Point(279, 41)
        Me.TXT_PhAcc.Name = "TXT_PhAcc"
        Me.TXT_PhAcc.Size = New System.Drawing.Size(54, 20)
        Me.TXT_PhAcc.TabIndex = 29
        Me.TXT_PhAcc.Text = "0"
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(7, 17)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(269, 17)
        Me.Label42.TabIndex = 28
        Me.Label42.Text = "Accidental load in vertical direction"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_PyAcc
        '
        Me.TXT_PyAcc.Location = New System.Drawing.Point(279, 15)
        Me.TXT_PyAcc.Name = "TXT_PyAcc"
        Me.TXT_PyAcc.Size = New System.Drawing.Size(54, 20)
        Me.TXT_PyAcc.TabIndex = 6
        Me.TXT_PyAcc.Text = "0"
        '
        'FRM_SupportStageProperties
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(533, 196)
        Me.Controls.Add(Me.GRB_Paccidental)
        Me.Controls.Add(Me.GRB_Temperature)
        Me.Controls.Add(Me.GRB_PrestressOptions)
        Me.Controls.Add(Me.Panel4)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_SupportStageProperties"
        Me.Text = "Stage properties for support"
        Me.Panel4.ResumeLayout(False)
        Me.GRB_PrestressOptions.ResumeLayout(False)
        Me.PAN_PRESTRESS.ResumeLayout(False)
        Me.PAN_PRESTRESS.PerformLayout()
        Me.GRB_Temperature.ResumeLayout(False)
        Me.GRB_Temperature.PerformLayout()
        Me.GRB_Paccidental.ResumeLayout(False)
        Me.GRB_Paccidental.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel4 As Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel5 As Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents GRB_PrestressOptions As GroupBox
    Friend WithEvents LAB_PRESTRESS_WARNING_STRUTS As Label
    Friend WithEvents TXT_Prestress As TextBox
    Friend WithEvents Label23 As Label
    Friend WithEvents LAB_F8 As Label
    Friend WithEvents CHK_AdjustPrestress As CheckBox
    Friend WithEvents PAN_PRESTRESS As Panel
    Friend WithEvents GRB_Temperature As GroupBox
    Friend WithEvents LAB_TEMP As Label
    Friend WithEvents Label45 As Label
    Friend WithEvents TXT_Temperature As TextBox
    Friend WithEvents Label46 As Label
    Friend WithEvents GRB_Paccidental As GroupBox
    Friend WithEvents LAB_F26 As Label
    Friend WithEvents LAB_F25 As Label
    Friend WithEvents Label44 As Label
    Friend WithEvents TXT_PhAcc As TextBox
    Friend WithEvents Label42 As Label
    Friend WithEvents TXT_PyAcc As TextBox
End Class
End Namespace
