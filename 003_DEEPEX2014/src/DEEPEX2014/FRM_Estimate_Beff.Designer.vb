Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_Estimate_Beff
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_Estimate_Beff))
        Me.GRB_Data = New System.Windows.Forms.GroupBox()
        Me.RBTN_Edge_Span = New System.Windows.Forms.RadioButton()
        Me.TXT_L2 = New System.Windows.Forms.TextBox()
        Me.TXT_L1 = New System.Windows.Forms.TextBox()
        Me.RBTN_Cantilever_Beam = New System.Windows.Forms.RadioButton()
        Me.RBTN_Edge_Beam = New System.Windows.Forms.RadioButton()
        Me.RBTN_Middle_Beam = New System.Windows.Forms.RadioButton()
        Me.PB_Cantilever = New System.Windows.Forms.PictureBox()
        Me.PB_Beam_Between = New System.Windows.Forms.PictureBox()
        Me.PB_Edge_Span = New System.Windows.Forms.PictureBox()
        Me.PB_Edge = New System.Windows.Forms.PictureBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GRB_Calculations = New System.Windows.Forms.GroupBox()
        Me.BTN_Estimate = New Elegant.Ui.Button()
        Me.TXT_Calc = New System.Windows.Forms.RichTextBox()
        Me.Panel_Calculations = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button1 = New Elegant.Ui.Button()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.GRB_Data.SuspendLayout()
        CType(Me.PB_Cantilever, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB_Beam_Between, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB_Edge_Span, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB_Edge, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.GRB_Calculations.SuspendLayout()
        Me.Panel_Calculations.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GRB_Data
        '
        Me.GRB_Data.Controls.Add(Me.RBTN_Edge_Span)
        Me.GRB_Data.Controls.Add(Me.TXT_L2)
        Me.GRB_Data.Controls.Add(Me.TXT_L1)
        Me.GRB_Data.Controls.Add(Me.RBTN_Cantilever_Beam)
        Me.GRB_Data.Controls.Add(Me.RBTN_Edge_Beam)
        Me.GRB_Data.Controls.Add(Me.RBTN_Middle_Beam)
        Me.GRB_Data.Controls.Add(Me.PB_Cantilever)
        Me.GRB_Data.Controls.Add(Me.PB_Beam_Between)
        Me.GRB_Data.Controls.Add(Me.PB_Edge_Span)
        Me.GRB_Data.Controls.Add(Me.PB_Edge)
        Me.GRB_Data.Dock = System.Windows.Forms.DockStyle.Left
        Me.GRB_Data.Location = New System.Drawing.Point(0, 0)
        Me.GRB_Data.Name = "GRB_Data"
        Me.GRB_Data.Size = New System.Drawing.Size(662, 439)
        Me.GRB_Data.TabIndex = 2
        Me.GRB_Data.TabStop = False
        Me.GRB_Data.Text = "Define case and lengths"
        '
        'RBTN_Edge_Span
        '
        Me.RBTN_Edge_Span.AutoSize = True
        Me.RBTN_Edge_Span.Location = New System.Drawing.Point(9, 88)
        Me.RBTN_Edge_Span.Name = "RBTN_Edge_Span"
        Me.RBTN_Edge_Span.Size = New System.Drawing.Size(291, 17)
        Me.RBTN_Edge_Span.TabIndex = 8
        Me.RBTN_Edge_Span.Text = "Internal beam supporting an internal and an external slab"
        Me.RBTN_Edge_Span.UseVisualStyleBackColor = True
        '
        'TXT_L2
        '
        Me.TXT_L2.Location = New System.Drawing.Point(340, 395)
        Me.TXT_L2.Name = "TXT_L2"
        Me.TXT_L2.Size = New System.Drawing.Size(49, 20)
        Me.TXT_L2.TabIndex = 5
        '
        'TXT_L1
        '
        Me.TXT_L1.Location = New System.Drawing.Point(167, 395)
        Me.TXT_L1.Name = "TXT_L1"
        Me.TXT_L1.Size = New System.Drawing.Size(49, 20)
        Me.TXT_L1.TabIndex = 4
        '
        'RBTN_Cantilever_Beam
        '
        Me.RBTN_Cantilever_Beam.AutoSize = True
        Me.RBTN_Cantilever_Beam.Location = New System.Drawing.Point(9, 65)
        Me.RBTN_Cantilever_Beam.Name = "RBTN_Cantilever_Beam"
        Me.RBTN_Cantilever_Beam.Size = New System.Drawing.Size(202, 17)
        Me.RBTN_Cantilever_Beam.TabIndex = 3
        Me.RBTN_Cantilever_Beam.Text = "External beam supporting a cantilever"
        Me.RBTN_Cantilever_Beam.UseVisualStyleBackColor = True
        '
        'RBTN_Edge_Beam
        '
        Me.RBTN_Edge_Beam.AutoSize = True
        Me.RBTN_Edge_Beam.Location = New System.Drawing.Point(9, 42)
        Me.RBTN_Edge_Beam.Name = "RBTN_Edge_Beam"
        Me.RBTN_Edge_Beam.Size = New System.Drawing.Size(162, 17)
        Me.RBTN_Edge_Beam.TabIndex = 2
        Me.RBTN_Edge_Beam.Text = "External beam (no cantilever)"
        Me.RBTN_Edge_Beam.UseVisualStyleBackColor = True
        '
        'RBTN_Middle_Beam
        '
        Me.RBTN_Middle_Beam.AutoSize = True
        Me.RBTN_Middle_Beam.Checked = True
        Me.RBTN_Middle_Beam.Location = New System.Drawing.Point(9, 19)
        Me.RBTN_Middle_Beam.Name = "RBTN_Middle_Beam"
        Me.RBTN_Middle_Beam.Size = New System.Drawing.Size(282, 17)
        Me.RBTN_Middle_Beam.TabIndex = 1
        Me.RBTN_Middle_Beam.TabStop = True
        Me.RBTN_Middle_Beam.Text = "Internal beam supporting two adjacent (internal) beams"
        Me.RBTN_Middle_Beam.UseVisualStyleBackColor = True
        '
        'PB_Cantilever
        '
        Me.PB_Cantilever.Image = CType(resources.GetObject("PB_Cantilever.Image"), System.Drawing.Image)
        Me.PB_Cantilever.Location = New System.Drawing.Point(9, 111)
        Me.PB_Cantilever.Name = "PB_Cantilever"
        Me.PB_Cantilever.Size = New System.Drawing.Size(646, 326)
        Me.PB_Cantilever.TabIndex = 6
        Me.PB_Cantilever.TabStop = False
        '
        'PB_Beam_Between
        '
        Me.PB_Beam_Between.Location = New System.Drawing.Point(9, 112)
        Me.PB_Beam_Between.Name = "PB_Beam_Between"
        Me.PB_Beam_Between.Size = New System.Drawing.Size(646, 326)
        Me.PB_Beam_Between.TabIndex = 0
        Me.PB_Beam_Between.TabStop = False
        '
        'PB_Edge_Span
        '
        Me.PB_Edge_Span.Location = New System.Drawing.Point(9, 111)
        Me.PB_Edge_Span.Name = "PB_Edge_Span"
        Me.PB_Edge_Span.Size = New System.Drawing.Size(646, 326)
        Me.PB_Edge_Span.TabIndex = 9
        Me.PB_Edge_Span.TabStop = False
        '
        'PB_Edge
        '
        Me.PB_Edge.Location = New System.Drawing.Point(9, 111)
        Me.PB_Edge.Name = "PB_Edge"
        Me.PB_Edge.Size = New System.Drawing.Size(646, 326)
        Me.PB_Edge.TabIndex = 7
        Me.PB_Edge.TabStop = False
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.BTNOk)
        Me.Panel3.Controls.Add(Me.BTNCancel)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 439)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(885, 34)
        Me.Panel3.TabIndex = 82
        '
        'BTNOk
        '
        Me.BTNOk.Id = "4d3e5cdd-5a91-4921-96ae-debc684b19cf"
        Me.BTNOk.Location = New System.Drawing.Point(719, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 34)
        Me.BTNOk.TabIndex = 68
        Me.BTNOk.Text = "OK"
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "c12d231e-4622-4b07-9c39-e1c215154bc2"
        Me.BTNCancel.Location = New System.Drawing.Point(810, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 34)
        Me.BTNCancel.TabIndex = 69
        Me.BTNCancel.Text = "Cancel"
        '
        'GRB_Calculations
        '
        Me.GRB_Calculations.Controls.Add(Me.BTN_Estimate)
        Me.GRB_Calculations.Controls.Add(Me.TXT_Calc)
        Me.GRB_Calculations.Location = New System.Drawing.Point(762, 0)
        Me.GRB_Calculations.Name = "GRB_Calculations"
        Me.GRB_Calculations.Size = New System.Drawing.Size(223, 439)
        Me.GRB_Calculations.TabIndex = 83
        Me.GRB_Calculations.TabStop = False
        Me.GRB_Calculations.Text = "Calculations"
        '
        'BTN_Estimate
        '
        Me.BTN_Estimate.Id = "14dea84c-1396-4af8-ba1d-33686a920304"
        Me.BTN_Estimate.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_Estimate.Location = New System.Drawing.Point(44, 368)
        Me.BTN_Estimate.Name = "BTN_Estimate"
        Me.BTN_Estimate.Size = New System.Drawing.Size(137, 47)
        Me.BTN_Estimate.TabIndex = 70
        Me.BTN_Estimate.Text = "Calculate"
        '
        'TXT_Calc
        '
        Me.TXT_Calc.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TXT_Calc.Dock = System.Windows.Forms.DockStyle.Top
        Me.TXT_Calc.Location = New System.Drawing.Point(3, 16)
        Me.TXT_Calc.Name = "TXT_Calc"
        Me.TXT_Calc.Size = New System.Drawing.Size(217, 315)
        Me.TXT_Calc.TabIndex = 0
        Me.TXT_Calc.Text = ""
        '
        'Panel_Calculations
        '
        Me.Panel_Calculations.Controls.Add(Me.GroupBox1)
        Me.Panel_Calculations.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel_Calculations.Location = New System.Drawing.Point(663, 0)
        Me.Panel_Calculations.Name = "Panel_Calculations"
        Me.Panel_Calculations.Size = New System.Drawing.Size(222, 439)
        Me.Panel_Calculations.TabIndex = 84
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.RichTextBox1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(222, 439)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Calculations"
        '
        'Button1
        '
        Me.Button1.Id = "0c1b5bcf-a36d-4a91-871c-bb63e7481f9c"
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(44, 368)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(137, 47)
        Me.Button1.TabIndex = 70
        Me.Button1.Text = "Calculate"
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.RichTextBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.RichTextBox1.Location = New System.Drawing.Point(3, 16)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(216, 315)
        Me.RichTextBox1.TabIndex = 0
        Me.RichTextBox1.Text = ""
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth4Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(200, 200)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'FRM_Estimate_Beff
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(885, 473)
        Me.Controls.Add(Me.Panel_Calculations)
        Me.Controls.Add(Me.GRB_Calculations)
        Me.Controls.Add(Me.GRB_Data)
        Me.Controls.Add(Me.Panel3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_Estimate_Beff"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Estimate Effective Width Beff"
        Me.GRB_Data.ResumeLayout(False)
        Me.GRB_Data.PerformLayout()
        CType(Me.PB_Cantilever, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB_Beam_Between, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB_Edge_Span, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB_Edge, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.GRB_Calculations.ResumeLayout(False)
        Me.Panel_Calculations.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GRB_Data As GroupBox
    Friend WithEvents RBTN_Edge_Span As RadioButton
    Friend WithEvents TXT_L2 As TextBox
    Friend WithEvents TXT_L1 As TextBox
    Friend WithEvents RBTN_Cantilever_Beam As RadioButton
    Friend WithEvents RBTN_Edge_Beam As RadioButton
    Friend WithEvents RBTN_Middle_Beam As RadioButton
    Friend WithEvents PB_Cantilever As PictureBox
    Friend WithEvents PB_Beam_Between As PictureBox
    Friend WithEvents PB_Edge_Span As PictureBox
    Friend WithEvents PB_Edge As PictureBox
    Friend WithEvents Panel3 As Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents GRB_Calculations As GroupBox
    Friend WithEvents BTN_Estimate As Elegant.Ui.Button
    Friend WithEvents TXT_Calc As RichTextBox
    Friend WithEvents Panel_Calculations As Panel
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Button1 As Elegant.Ui.Button
    Friend WithEvents RichTextBox1 As RichTextBox
    Friend WithEvents ErrorProvider1 As ErrorProvider
    Friend WithEvents ImageList1 As ImageList
End Class
End Namespace
