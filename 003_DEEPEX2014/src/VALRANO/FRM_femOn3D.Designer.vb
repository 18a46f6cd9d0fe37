Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_femOn3D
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
        Me.TimerRender = New System.Windows.Forms.Timer(Me.components)
        Me.glcontrol1 = New OpenTK.GLControl()
        Me.btn_msh = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cbx_results = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cbx_resultType = New System.Windows.Forms.ComboBox()
        Me.chk_hideSoil = New System.Windows.Forms.CheckBox()
        Me.btn_analysis = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbx_stage = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LBL_mouse = New System.Windows.Forms.Label()
        Me.LBL_Corner = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TimerRender
        '
        '
        'glcontrol1
        '
        Me.glcontrol1.BackColor = System.Drawing.Color.White
        Me.glcontrol1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.glcontrol1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.glcontrol1.Location = New System.Drawing.Point(3, 16)
        Me.glcontrol1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.glcontrol1.Name = "glcontrol1"
        Me.glcontrol1.Size = New System.Drawing.Size(999, 638)
        Me.glcontrol1.TabIndex = 28
        Me.glcontrol1.VSync = False
        '
        'btn_msh
        '
        Me.btn_msh.Location = New System.Drawing.Point(20, 19)
        Me.btn_msh.Name = "btn_msh"
        Me.btn_msh.Size = New System.Drawing.Size(91, 27)
        Me.btn_msh.TabIndex = 29
        Me.btn_msh.Text = "Mesh"
        Me.btn_msh.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LBL_Corner)
        Me.GroupBox1.Controls.Add(Me.LBL_mouse)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.glcontrol1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(140, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1005, 657)
        Me.GroupBox1.TabIndex = 30
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "GroupBox1"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.cbx_results)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.cbx_resultType)
        Me.GroupBox2.Controls.Add(Me.chk_hideSoil)
        Me.GroupBox2.Controls.Add(Me.btn_analysis)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.cbx_stage)
        Me.GroupBox2.Controls.Add(Me.btn_msh)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(140, 657)
        Me.GroupBox2.TabIndex = 31
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "GroupBox2"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 226)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 13)
        Me.Label3.TabIndex = 37
        Me.Label3.Text = "results:"
        '
        'cbx_results
        '
        Me.cbx_results.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbx_results.FormattingEnabled = True
        Me.cbx_results.Location = New System.Drawing.Point(69, 223)
        Me.cbx_results.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cbx_results.Name = "cbx_results"
        Me.cbx_results.Size = New System.Drawing.Size(67, 21)
        Me.cbx_results.TabIndex = 36
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(4, 190)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 13)
        Me.Label2.TabIndex = 35
        Me.Label2.Text = "result type:"
        '
        'cbx_resultType
        '
        Me.cbx_resultType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbx_resultType.FormattingEnabled = True
        Me.cbx_resultType.Items.AddRange(New Object() {"soil", "slabs", "beams"})
        Me.cbx_resultType.Location = New System.Drawing.Point(67, 188)
        Me.cbx_resultType.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cbx_resultType.Name = "cbx_resultType"
        Me.cbx_resultType.Size = New System.Drawing.Size(69, 21)
        Me.cbx_resultType.TabIndex = 34
        '
        'chk_hideSoil
        '
        Me.chk_hideSoil.AutoSize = True
        Me.chk_hideSoil.Location = New System.Drawing.Point(37, 154)
        Me.chk_hideSoil.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.chk_hideSoil.Name = "chk_hideSoil"
        Me.chk_hideSoil.Size = New System.Drawing.Size(68, 17)
        Me.chk_hideSoil.TabIndex = 33
        Me.chk_hideSoil.Text = "Hide Soil"
        Me.chk_hideSoil.UseVisualStyleBackColor = True
        '
        'btn_analysis
        '
        Me.btn_analysis.Location = New System.Drawing.Point(20, 105)
        Me.btn_analysis.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btn_analysis.Name = "btn_analysis"
        Me.btn_analysis.Size = New System.Drawing.Size(91, 27)
        Me.btn_analysis.TabIndex = 32
        Me.btn_analysis.Text = "Analysis"
        Me.btn_analysis.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 63)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 13)
        Me.Label1.TabIndex = 31
        Me.Label1.Text = "stage:"
        '
        'cbx_stage
        '
        Me.cbx_stage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbx_stage.FormattingEnabled = True
        Me.cbx_stage.Location = New System.Drawing.Point(52, 61)
        Me.cbx_stage.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cbx_stage.Name = "cbx_stage"
        Me.cbx_stage.Size = New System.Drawing.Size(60, 21)
        Me.cbx_stage.TabIndex = 30
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(18, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(86, 13)
        Me.Label4.TabIndex = 29
        Me.Label4.Text = "Mouse Location:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(18, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(85, 13)
        Me.Label5.TabIndex = 30
        Me.Label5.Text = "Corner Location:"
        '
        'LBL_mouse
        '
        Me.LBL_mouse.AutoSize = True
        Me.LBL_mouse.Location = New System.Drawing.Point(112, 25)
        Me.LBL_mouse.Name = "LBL_mouse"
        Me.LBL_mouse.Size = New System.Drawing.Size(39, 13)
        Me.LBL_mouse.TabIndex = 31
        Me.LBL_mouse.Text = "Label6"
        '
        'LBL_Corner
        '
        Me.LBL_Corner.AutoSize = True
        Me.LBL_Corner.Location = New System.Drawing.Point(112, 48)
        Me.LBL_Corner.Name = "LBL_Corner"
        Me.LBL_Corner.Size = New System.Drawing.Size(39, 13)
        Me.LBL_Corner.TabIndex = 32
        Me.LBL_Corner.Text = "Label6"
        '
        'FRM_femOn3D
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1145, 657)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Name = "FRM_femOn3D"
        Me.Text = "FRM_femOn3D"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TimerRender As Timer
    Friend WithEvents glcontrol1 As OpenTK.GLControl
    Friend WithEvents btn_msh As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Label1 As Label
    Friend WithEvents cbx_stage As ComboBox
    Friend WithEvents btn_analysis As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents cbx_resultType As ComboBox
    Friend WithEvents chk_hideSoil As CheckBox
    Friend WithEvents Label3 As Label
    Friend WithEvents cbx_results As ComboBox
    Friend WithEvents LBL_Corner As Label
    Friend WithEvents LBL_mouse As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
End Class
End Namespace
