Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_selectsectiontype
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
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.helicalpileRB = New System.Windows.Forms.RadioButton()
        Me.NonHelicalPileRB = New System.Windows.Forms.RadioButton()
        Me.Button1 = New Elegant.Ui.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Button2 = New Elegant.Ui.Button()
        Me.SectionType = New System.Windows.Forms.ComboBox()
        Me.Panel5.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.NonHelicalPileRB)
        Me.Panel5.Controls.Add(Me.helicalpileRB)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(3, 16)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(251, 54)
        Me.Panel5.TabIndex = 106
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.Panel5)
        Me.GroupBox13.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox13.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(257, 73)
        Me.GroupBox13.TabIndex = 112
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "General Type"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Enabled = False
        Me.GroupBox1.Location = New System.Drawing.Point(0, 73)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(257, 72)
        Me.GroupBox1.TabIndex = 113
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Specific Non Helical Section"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.SectionType)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 16)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(251, 53)
        Me.Panel1.TabIndex = 107
        '
        'helicalpileRB
        '
        Me.helicalpileRB.AutoSize = True
        Me.helicalpileRB.Location = New System.Drawing.Point(21, 9)
        Me.helicalpileRB.Name = "helicalpileRB"
        Me.helicalpileRB.Size = New System.Drawing.Size(77, 17)
        Me.helicalpileRB.TabIndex = 0
        Me.helicalpileRB.TabStop = True
        Me.helicalpileRB.Text = "Helical Pile"
        Me.helicalpileRB.UseVisualStyleBackColor = True
        '
        'NonHelicalPileRB
        '
        Me.NonHelicalPileRB.AutoSize = True
        Me.NonHelicalPileRB.Location = New System.Drawing.Point(21, 30)
        Me.NonHelicalPileRB.Name = "NonHelicalPileRB"
        Me.NonHelicalPileRB.Size = New System.Drawing.Size(100, 17)
        Me.NonHelicalPileRB.TabIndex = 1
        Me.NonHelicalPileRB.TabStop = True
        Me.NonHelicalPileRB.Text = "Non Helical Pile"
        Me.NonHelicalPileRB.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Button1.Id = "f262decb-42ee-4505-b229-6b5dbf4b4d52"
        Me.Button1.Location = New System.Drawing.Point(177, 0)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(74, 34)
        Me.Button1.TabIndex = 114
        Me.Button1.Text = "Create New"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Panel2)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(0, 145)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(257, 53)
        Me.GroupBox2.TabIndex = 114
        Me.GroupBox2.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Button2)
        Me.Panel2.Controls.Add(Me.Button1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(3, 16)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(251, 34)
        Me.Panel2.TabIndex = 107
        '
        'Button2
        '
        Me.Button2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Button2.Id = "438bf534-682a-4ab7-a7b7-52093d4ef2c9"
        Me.Button2.Location = New System.Drawing.Point(103, 0)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(74, 34)
        Me.Button2.TabIndex = 115
        Me.Button2.Text = "Cancel"
        '
        'SectionType
        '
        Me.SectionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SectionType.Items.AddRange(New Object() {"Concrete Circular", "Concrete Rectangular", "Concrete Octagon", "Steel I beam", "Steel Circular Pipe", "Steel Solid Circular Beam", "Steel Rectangular Tubular", "Steel Solid Rectangular"})
        Me.SectionType.Location = New System.Drawing.Point(33, 16)
        Me.SectionType.Name = "SectionType"
        Me.SectionType.Size = New System.Drawing.Size(175, 21)
        Me.SectionType.TabIndex = 1
        '
        'selectsectiontype
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(257, 204)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox13)
        Me.Name = "selectsectiontype"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Selection New Section Type"
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel5 As Panel
    Friend WithEvents GroupBox13 As GroupBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents NonHelicalPileRB As RadioButton
    Friend WithEvents helicalpileRB As RadioButton
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Button1 As Elegant.Ui.Button
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Button2 As Elegant.Ui.Button
    Friend WithEvents SectionType As ComboBox
End Class
End Namespace
