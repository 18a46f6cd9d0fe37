Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_UnitsChange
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
        Me.BTN_Next = New Elegant.Ui.Button()
        Me.BTN_Previous = New Elegant.Ui.Button()
        Me.EfgGroupBox2 = New System.Windows.Forms.GroupBox()
        Me.RB_Metric5 = New Elegant.Ui.RadioButton()
        Me.RB_Metric4 = New Elegant.Ui.RadioButton()
        Me.RB_Metric3 = New Elegant.Ui.RadioButton()
        Me.RB_Metric6 = New Elegant.Ui.RadioButton()
        Me.RB_Metric = New Elegant.Ui.RadioButton()
        Me.RB_English = New Elegant.Ui.RadioButton()
        Me.EfgGroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'BTN_Next
        '
        Me.BTN_Next.Id = "5f46838e-447b-49dc-bfbc-432a393580eb"
        Me.BTN_Next.Location = New System.Drawing.Point(204, 183)
        Me.BTN_Next.Name = "BTN_Next"
        Me.BTN_Next.Size = New System.Drawing.Size(75, 23)
        Me.BTN_Next.TabIndex = 6
        Me.BTN_Next.Text = "Cancel"
        '
        'BTN_Previous
        '
        Me.BTN_Previous.Id = "5d3b848b-2242-4481-bd0c-060db5eebeb0"
        Me.BTN_Previous.Location = New System.Drawing.Point(123, 183)
        Me.BTN_Previous.Name = "BTN_Previous"
        Me.BTN_Previous.Size = New System.Drawing.Size(75, 23)
        Me.BTN_Previous.TabIndex = 5
        Me.BTN_Previous.Text = "Ok"
        '
        'EfgGroupBox2
        '
        Me.EfgGroupBox2.Controls.Add(Me.RB_Metric5)
        Me.EfgGroupBox2.Controls.Add(Me.RB_Metric4)
        Me.EfgGroupBox2.Controls.Add(Me.RB_Metric3)
        Me.EfgGroupBox2.Controls.Add(Me.RB_Metric6)
        Me.EfgGroupBox2.Controls.Add(Me.RB_Metric)
        Me.EfgGroupBox2.Controls.Add(Me.RB_English)
        Me.EfgGroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox2.Location = New System.Drawing.Point(2, 3)
        Me.EfgGroupBox2.Name = "EfgGroupBox2"
        Me.EfgGroupBox2.Size = New System.Drawing.Size(279, 177)
        Me.EfgGroupBox2.TabIndex = 22
        Me.EfgGroupBox2.TabStop = False
        Me.EfgGroupBox2.Text = "Please select the project units"
        '
        'RB_Metric5
        '
        Me.RB_Metric5.Id = "90317cdf-b78e-40be-9754-31240b93b660"
        Me.RB_Metric5.Location = New System.Drawing.Point(7, 145)
        Me.RB_Metric5.Name = "RB_Metric5"
        Me.RB_Metric5.RadioGroupName = "UnitTypes"
        Me.RB_Metric5.Size = New System.Drawing.Size(240, 16)
        Me.RB_Metric5.TabIndex = 5
        Me.RB_Metric5.Tag = "5"
        Me.RB_Metric5.Text = "Use Engineering Metric Units (kgf, m, cm)"
        '
        'RB_Metric4
        '
        Me.RB_Metric4.Id = "dee470b6-b097-41e9-8367-8be170ee8441"
        Me.RB_Metric4.Location = New System.Drawing.Point(7, 120)
        Me.RB_Metric4.Name = "RB_Metric4"
        Me.RB_Metric4.RadioGroupName = "UnitTypes"
        Me.RB_Metric4.Size = New System.Drawing.Size(240, 16)
        Me.RB_Metric4.TabIndex = 4
        Me.RB_Metric4.Tag = "4"
        Me.RB_Metric4.Text = "Use Engineering Metric Units (Tons, m, cm)"
        '
        'RB_Metric3
        '
        Me.RB_Metric3.Id = "8d95758c-7e8e-4a1f-8948-22f2c0cc9c65"
        Me.RB_Metric3.Location = New System.Drawing.Point(7, 95)
        Me.RB_Metric3.Name = "RB_Metric3"
        Me.RB_Metric3.RadioGroupName = "UnitTypes"
        Me.RB_Metric3.Size = New System.Drawing.Size(240, 16)
        Me.RB_Metric3.TabIndex = 3
        Me.RB_Metric3.Tag = "3"
        Me.RB_Metric3.Text = "Use Metric Units (N, m, mm)"
        '
        'RB_Metric6
        '
        Me.RB_Metric6.Id = "607967a6-8a00-454f-ac9b-62632a1121ed"
        Me.RB_Metric6.Location = New System.Drawing.Point(7, 70)
        Me.RB_Metric6.Name = "RB_Metric6"
        Me.RB_Metric6.RadioGroupName = "UnitTypes"
        Me.RB_Metric6.Size = New System.Drawing.Size(224, 16)
        Me.RB_Metric6.TabIndex = 2
        Me.RB_Metric6.Tag = "6"
        Me.RB_Metric6.Text = "Use Consistent SI (kN, m, m)"
        '
        'RB_Metric
        '
        Me.RB_Metric.Id = "9b8fed52-3958-4cd7-aa20-e31c007411e9"
        Me.RB_Metric.Location = New System.Drawing.Point(7, 45)
        Me.RB_Metric.Name = "RB_Metric"
        Me.RB_Metric.RadioGroupName = "UnitTypes"
        Me.RB_Metric.Size = New System.Drawing.Size(224, 16)
        Me.RB_Metric.TabIndex = 1
        Me.RB_Metric.Tag = "2"
        Me.RB_Metric.Text = "Use Metric Units (kN, m, cm)"
        '
        'RB_English
        '
        Me.RB_English.Id = "079c1d01-95cc-4fc6-8628-096d5f0c6eb7"
        Me.RB_English.Location = New System.Drawing.Point(7, 20)
        Me.RB_English.Name = "RB_English"
        Me.RB_English.RadioGroupName = "UnitTypes"
        Me.RB_English.Size = New System.Drawing.Size(224, 16)
        Me.RB_English.TabIndex = 0
        Me.RB_English.Tag = "1"
        Me.RB_English.Text = "Use English Units (kips, ft, inches)"
        '
        'FRM_UnitsChange
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(284, 210)
        Me.Controls.Add(Me.EfgGroupBox2)
        Me.Controls.Add(Me.BTN_Next)
        Me.Controls.Add(Me.BTN_Previous)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_UnitsChange"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Set units"
        Me.EfgGroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents BTN_Next As Elegant.Ui.Button
    Friend WithEvents BTN_Previous As Elegant.Ui.Button
    Friend WithEvents EfgGroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RB_Metric5 As Elegant.Ui.RadioButton
    Friend WithEvents RB_Metric4 As Elegant.Ui.RadioButton
    Friend WithEvents RB_Metric3 As Elegant.Ui.RadioButton
    Friend WithEvents RB_Metric6 As Elegant.Ui.RadioButton
    Friend WithEvents RB_Metric As Elegant.Ui.RadioButton
    Friend WithEvents RB_English As Elegant.Ui.RadioButton
End Class
End Namespace
