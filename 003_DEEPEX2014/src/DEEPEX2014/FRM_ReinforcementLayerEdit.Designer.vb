Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_ReinforcementLayerEdit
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
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.TXT_NRtop = New System.Windows.Forms.TextBox()
        Me.CBX_Rtop = New System.Windows.Forms.ComboBox()
        Me.GRB_PT1 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_Y1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_X1 = New System.Windows.Forms.TextBox()
        Me.GRB_PT2 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_Y2 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_X2 = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.SPLT_Placement = New Elegant.Ui.SplitButton()
        Me.PopupMenu1 = New Elegant.Ui.PopupMenu(Me.components)
        Me.TOG_R_Always = New Elegant.Ui.ToggleButton()
        Me.TOG_PLACE_MIDDLE = New Elegant.Ui.ToggleButton()
        Me.TOG_PLACE_ENDS = New Elegant.Ui.ToggleButton()
        Me.GRB_CIRC = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_Ang2 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TXT_Ang1 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TXT_Rad = New System.Windows.Forms.TextBox()
        Me.Panel3.SuspendLayout()
        Me.GRB_PT1.SuspendLayout()
        Me.GRB_PT2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GRB_CIRC.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.BTNOk)
        Me.Panel3.Controls.Add(Me.Panel1)
        Me.Panel3.Controls.Add(Me.BTNCancel)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 280)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(231, 34)
        Me.Panel3.TabIndex = 82
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "b9ab1ff1-081e-46d9-bedb-297457c89cb4"
        Me.BTNOk.Location = New System.Drawing.Point(65, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 34)
        Me.BTNOk.TabIndex = 68
        Me.BTNOk.Text = "OK"
        '
        'Panel1
        '
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(140, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(16, 34)
        Me.Panel1.TabIndex = 70
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "1e84c44d-6800-4676-aa2c-5e17f1f9be5e"
        Me.BTNCancel.Location = New System.Drawing.Point(156, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 34)
        Me.BTNCancel.TabIndex = 69
        Me.BTNCancel.Text = "Cancel"
        '
        'Label63
        '
        Me.Label63.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label63.Location = New System.Drawing.Point(8, 15)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(57, 17)
        Me.Label63.TabIndex = 164
        Me.Label63.Text = "Bars #"
        Me.Label63.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label49
        '
        Me.Label49.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label49.Location = New System.Drawing.Point(137, 16)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(24, 16)
        Me.Label49.TabIndex = 141
        Me.Label49.Text = "N"
        Me.Label49.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_NRtop
        '
        Me.TXT_NRtop.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_NRtop.Location = New System.Drawing.Point(161, 15)
        Me.TXT_NRtop.Name = "TXT_NRtop"
        Me.TXT_NRtop.Size = New System.Drawing.Size(48, 20)
        Me.TXT_NRtop.TabIndex = 129
        Me.TXT_NRtop.Text = "0"
        '
        'CBX_Rtop
        '
        Me.CBX_Rtop.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CBX_Rtop.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Rtop.Location = New System.Drawing.Point(65, 14)
        Me.CBX_Rtop.Name = "CBX_Rtop"
        Me.CBX_Rtop.Size = New System.Drawing.Size(56, 21)
        Me.CBX_Rtop.TabIndex = 163
        '
        'GRB_PT1
        '
        Me.GRB_PT1.Controls.Add(Me.Label2)
        Me.GRB_PT1.Controls.Add(Me.TXT_Y1)
        Me.GRB_PT1.Controls.Add(Me.Label1)
        Me.GRB_PT1.Controls.Add(Me.TXT_X1)
        Me.GRB_PT1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_PT1.Location = New System.Drawing.Point(0, 99)
        Me.GRB_PT1.Name = "GRB_PT1"
        Me.GRB_PT1.Size = New System.Drawing.Size(231, 44)
        Me.GRB_PT1.TabIndex = 166
        Me.GRB_PT1.TabStop = False
        Me.GRB_PT1.Text = "1st Point"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(135, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(24, 16)
        Me.Label2.TabIndex = 145
        Me.Label2.Text = "Y"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Y1
        '
        Me.TXT_Y1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Y1.Location = New System.Drawing.Point(162, 18)
        Me.TXT_Y1.Name = "TXT_Y1"
        Me.TXT_Y1.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Y1.TabIndex = 144
        Me.TXT_Y1.Text = "0"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(38, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(24, 16)
        Me.Label1.TabIndex = 143
        Me.Label1.Text = "X"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_X1
        '
        Me.TXT_X1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_X1.Location = New System.Drawing.Point(65, 18)
        Me.TXT_X1.Name = "TXT_X1"
        Me.TXT_X1.Size = New System.Drawing.Size(48, 20)
        Me.TXT_X1.TabIndex = 142
        Me.TXT_X1.Text = "0"
        '
        'GRB_PT2
        '
        Me.GRB_PT2.Controls.Add(Me.Label3)
        Me.GRB_PT2.Controls.Add(Me.TXT_Y2)
        Me.GRB_PT2.Controls.Add(Me.Label4)
        Me.GRB_PT2.Controls.Add(Me.TXT_X2)
        Me.GRB_PT2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_PT2.Location = New System.Drawing.Point(0, 143)
        Me.GRB_PT2.Name = "GRB_PT2"
        Me.GRB_PT2.Size = New System.Drawing.Size(231, 44)
        Me.GRB_PT2.TabIndex = 167
        Me.GRB_PT2.TabStop = False
        Me.GRB_PT2.Text = "2nd Point"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(135, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(24, 16)
        Me.Label3.TabIndex = 145
        Me.Label3.Text = "Y"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Y2
        '
        Me.TXT_Y2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Y2.Location = New System.Drawing.Point(162, 18)
        Me.TXT_Y2.Name = "TXT_Y2"
        Me.TXT_Y2.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Y2.TabIndex = 144
        Me.TXT_Y2.Text = "0"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(38, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 16)
        Me.Label4.TabIndex = 143
        Me.Label4.Text = "X"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_X2
        '
        Me.TXT_X2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_X2.Location = New System.Drawing.Point(65, 15)
        Me.TXT_X2.Name = "TXT_X2"
        Me.TXT_X2.Size = New System.Drawing.Size(48, 20)
        Me.TXT_X2.TabIndex = 142
        Me.TXT_X2.Text = "0"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.SPLT_Placement)
        Me.GroupBox2.Controls.Add(Me.Label49)
        Me.GroupBox2.Controls.Add(Me.TXT_NRtop)
        Me.GroupBox2.Controls.Add(Me.CBX_Rtop)
        Me.GroupBox2.Controls.Add(Me.Label63)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(231, 99)
        Me.GroupBox2.TabIndex = 168
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Reinforcement size and number"
        '
        'SPLT_Placement
        '
        Me.SPLT_Placement.DescriptionText = Nothing
        Me.SPLT_Placement.Id = "999383c0-e03a-44ad-adb0-2dfc437f6237"
        Me.SPLT_Placement.Location = New System.Drawing.Point(9, 38)
        Me.SPLT_Placement.Name = "SPLT_Placement"
        Me.SPLT_Placement.Popup = Me.PopupMenu1
        Me.SPLT_Placement.Size = New System.Drawing.Size(211, 58)
        Me.SPLT_Placement.TabIndex = 165
        Me.SPLT_Placement.Text = "Reinforcement placement: "
        Me.SPLT_Placement.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.SPLT_Placement.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'PopupMenu1
        '
        Me.PopupMenu1.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_R_Always, Me.TOG_PLACE_MIDDLE, Me.TOG_PLACE_ENDS})
        Me.PopupMenu1.KeepPopupsWithOffsetPlacementWithinPlacementArea = False
        Me.PopupMenu1.PlacementMode = CType(3, Elegant.Ui.PopupPlacementMode)
        Me.PopupMenu1.Size = New System.Drawing.Size(100, 100)
        '
        'TOG_R_Always
        '
        Me.TOG_R_Always.DescriptionText = "This reinforcement is always present (default option)"
        Me.TOG_R_Always.Id = "02547aec-6212-4b24-8b04-106bcef5e042"
        Me.TOG_R_Always.InformativenessMinimumLevel = "Elegant.Ui.PopupMenuButtonInformativenessLevel:LargeWithDescription"
        Me.TOG_R_Always.Location = New System.Drawing.Point(2, 2)
        Me.TOG_R_Always.Name = "TOG_R_Always"
        Me.TOG_R_Always.RadioGroupName = "PL"
        Me.TOG_R_Always.Size = New System.Drawing.Size(399, 55)
        Me.TOG_R_Always.TabIndex = 3
        Me.TOG_R_Always.Tag = "0"
        Me.TOG_R_Always.Text = "Always present"
        '
        'TOG_PLACE_MIDDLE
        '
        Me.TOG_PLACE_MIDDLE.DescriptionText = "This reinforcement is present only at middle sections of an element. Ideal for ad" & _
    "ditional bottom reinforcement."
        Me.TOG_PLACE_MIDDLE.Id = "c2ccfe15-ede1-4eb3-9cf7-4664d2b8e9ab"
        Me.TOG_PLACE_MIDDLE.InformativenessMinimumLevel = "Elegant.Ui.PopupMenuButtonInformativenessLevel:LargeWithDescription"
        Me.TOG_PLACE_MIDDLE.Location = New System.Drawing.Point(2, 57)
        Me.TOG_PLACE_MIDDLE.Name = "TOG_PLACE_MIDDLE"
        Me.TOG_PLACE_MIDDLE.RadioGroupName = "PL"
        Me.TOG_PLACE_MIDDLE.Size = New System.Drawing.Size(399, 55)
        Me.TOG_PLACE_MIDDLE.TabIndex = 5
        Me.TOG_PLACE_MIDDLE.Tag = "1"
        Me.TOG_PLACE_MIDDLE.Text = "Middle sections"
        '
        'TOG_PLACE_ENDS
        '
        Me.TOG_PLACE_ENDS.DescriptionText = "This reinforcement is present only at end sections of an element. This is ideal fo" & _
    "r additional top reinforcement at beam ends."
        Me.TOG_PLACE_ENDS.Id = "ceb9ec62-7ecc-4d92-9922-c4d1fa6d22b5"
        Me.TOG_PLACE_ENDS.InformativenessMinimumLevel = "Elegant.Ui.PopupMenuButtonInformativenessLevel:LargeWithDescription"
        Me.TOG_PLACE_ENDS.Location = New System.Drawing.Point(2, 112)
        Me.TOG_PLACE_ENDS.Name = "TOG_PLACE_ENDS"
        Me.TOG_PLACE_ENDS.RadioGroupName = "PL"
        Me.TOG_PLACE_ENDS.Size = New System.Drawing.Size(399, 55)
        Me.TOG_PLACE_ENDS.TabIndex = 4
        Me.TOG_PLACE_ENDS.Tag = "2"
        Me.TOG_PLACE_ENDS.Text = "End sections"
        '
        'GRB_CIRC
        '
        Me.GRB_CIRC.Controls.Add(Me.Label8)
        Me.GRB_CIRC.Controls.Add(Me.TXT_Ang2)
        Me.GRB_CIRC.Controls.Add(Me.Label9)
        Me.GRB_CIRC.Controls.Add(Me.TXT_Ang1)
        Me.GRB_CIRC.Controls.Add(Me.Label7)
        Me.GRB_CIRC.Controls.Add(Me.TXT_Rad)
        Me.GRB_CIRC.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_CIRC.Location = New System.Drawing.Point(0, 187)
        Me.GRB_CIRC.Name = "GRB_CIRC"
        Me.GRB_CIRC.Size = New System.Drawing.Size(231, 81)
        Me.GRB_CIRC.TabIndex = 169
        Me.GRB_CIRC.TabStop = False
        Me.GRB_CIRC.Text = "Circular"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(119, 44)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(40, 34)
        Me.Label8.TabIndex = 151
        Me.Label8.Text = "angle end"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Ang2
        '
        Me.TXT_Ang2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Ang2.Location = New System.Drawing.Point(162, 51)
        Me.TXT_Ang2.Name = "TXT_Ang2"
        Me.TXT_Ang2.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Ang2.TabIndex = 150
        Me.TXT_Ang2.Text = "0"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(11, 45)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(51, 31)
        Me.Label9.TabIndex = 149
        Me.Label9.Text = "angle start"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Ang1
        '
        Me.TXT_Ang1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Ang1.Location = New System.Drawing.Point(65, 51)
        Me.TXT_Ang1.Name = "TXT_Ang1"
        Me.TXT_Ang1.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Ang1.TabIndex = 148
        Me.TXT_Ang1.Text = "0"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(79, 14)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(79, 19)
        Me.Label7.TabIndex = 147
        Me.Label7.Text = "Radius"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Rad
        '
        Me.TXT_Rad.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Rad.Location = New System.Drawing.Point(161, 13)
        Me.TXT_Rad.Name = "TXT_Rad"
        Me.TXT_Rad.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Rad.TabIndex = 146
        Me.TXT_Rad.Text = "0"
        '
        'FRM_ReinforcementLayerEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(231, 314)
        Me.Controls.Add(Me.GRB_CIRC)
        Me.Controls.Add(Me.GRB_PT2)
        Me.Controls.Add(Me.GRB_PT1)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.GroupBox2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_ReinforcementLayerEdit"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Edit reinforcement layer"
        Me.Panel3.ResumeLayout(False)
        Me.GRB_PT1.ResumeLayout(False)
        Me.GRB_PT1.PerformLayout()
        Me.GRB_PT2.ResumeLayout(False)
        Me.GRB_PT2.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GRB_CIRC.ResumeLayout(False)
        Me.GRB_CIRC.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents TXT_NRtop As System.Windows.Forms.TextBox
    Friend WithEvents CBX_Rtop As System.Windows.Forms.ComboBox
    Friend WithEvents GRB_PT1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXT_X1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXT_Y1 As System.Windows.Forms.TextBox
    Friend WithEvents GRB_PT2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_Y2 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TXT_X2 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GRB_CIRC As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TXT_Rad As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TXT_Ang2 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TXT_Ang1 As System.Windows.Forms.TextBox
    Friend WithEvents SPLT_Placement As Elegant.Ui.SplitButton
    Friend WithEvents PopupMenu1 As Elegant.Ui.PopupMenu
    Friend WithEvents TOG_R_Always As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_PLACE_ENDS As Elegant.Ui.ToggleButton
    Friend WithEvents TOG_PLACE_MIDDLE As Elegant.Ui.ToggleButton
End Class
End Namespace
