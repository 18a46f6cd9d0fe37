Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_InclinometerMomentCalc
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.LST_INCL = New System.Windows.Forms.ListBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.BTN_Drag = New Elegant.Ui.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.LST_SITE_INCL = New System.Windows.Forms.ListBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GRB_DATA = New System.Windows.Forms.GroupBox()
        Me.TXT_InclName = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.TXT_S = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.BTN_Recalc_EI = New Elegant.Ui.Button()
        Me.LAB_EI = New System.Windows.Forms.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_DY = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_X = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TXT_EI = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CBX_WallIndex = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CBX_GRAPH_TYPE = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTN_Ok = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTN_Cancel = New Elegant.Ui.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.CBX_EQUATION = New System.Windows.Forms.ComboBox()
        Me.TXT_nP = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GRB_DATA.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Panel5)
        Me.GroupBox1.Controls.Add(Me.Panel4)
        Me.GroupBox1.Controls.Add(Me.Panel3)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(359, 419)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Inclinometer List"
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.LST_INCL)
        Me.Panel5.Controls.Add(Me.Label3)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(211, 16)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(145, 400)
        Me.Panel5.TabIndex = 2
        '
        'LST_INCL
        '
        Me.LST_INCL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_INCL.FormattingEnabled = True
        Me.LST_INCL.Location = New System.Drawing.Point(0, 13)
        Me.LST_INCL.Name = "LST_INCL"
        Me.LST_INCL.Size = New System.Drawing.Size(145, 387)
        Me.LST_INCL.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label3.Location = New System.Drawing.Point(0, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(145, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Included Inclinometers"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.BTN_Drag)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel4.Location = New System.Drawing.Point(160, 16)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(51, 400)
        Me.Panel4.TabIndex = 1
        '
        'BTN_Drag
        '
        Me.BTN_Drag.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_Drag.Id = "45487441-bf91-4c89-8a43-5de6eb969bc2"
        Me.BTN_Drag.Location = New System.Drawing.Point(0, 168)
        Me.BTN_Drag.Name = "BTN_Drag"
        Me.BTN_Drag.Size = New System.Drawing.Size(51, 64)
        Me.BTN_Drag.TabIndex = 33
        Me.BTN_Drag.Text = "-> Include"
        Me.BTN_Drag.WordWrap = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.LST_SITE_INCL)
        Me.Panel3.Controls.Add(Me.Label2)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel3.Location = New System.Drawing.Point(3, 16)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(157, 400)
        Me.Panel3.TabIndex = 0
        '
        'LST_SITE_INCL
        '
        Me.LST_SITE_INCL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_SITE_INCL.FormattingEnabled = True
        Me.LST_SITE_INCL.Location = New System.Drawing.Point(0, 13)
        Me.LST_SITE_INCL.Name = "LST_SITE_INCL"
        Me.LST_SITE_INCL.Size = New System.Drawing.Size(157, 387)
        Me.LST_SITE_INCL.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(157, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Available Inclinometers"
        '
        'GRB_DATA
        '
        Me.GRB_DATA.Controls.Add(Me.Label13)
        Me.GRB_DATA.Controls.Add(Me.TXT_nP)
        Me.GRB_DATA.Controls.Add(Me.Label12)
        Me.GRB_DATA.Controls.Add(Me.Label11)
        Me.GRB_DATA.Controls.Add(Me.CBX_EQUATION)
        Me.GRB_DATA.Controls.Add(Me.TXT_InclName)
        Me.GRB_DATA.Controls.Add(Me.Label9)
        Me.GRB_DATA.Controls.Add(Me.LAB_L3)
        Me.GRB_DATA.Controls.Add(Me.TXT_S)
        Me.GRB_DATA.Controls.Add(Me.Label10)
        Me.GRB_DATA.Controls.Add(Me.BTN_Recalc_EI)
        Me.GRB_DATA.Controls.Add(Me.LAB_EI)
        Me.GRB_DATA.Controls.Add(Me.LAB_L2)
        Me.GRB_DATA.Controls.Add(Me.LAB_L1)
        Me.GRB_DATA.Controls.Add(Me.TXT_DY)
        Me.GRB_DATA.Controls.Add(Me.Label8)
        Me.GRB_DATA.Controls.Add(Me.TXT_X)
        Me.GRB_DATA.Controls.Add(Me.Label7)
        Me.GRB_DATA.Controls.Add(Me.TXT_EI)
        Me.GRB_DATA.Controls.Add(Me.Label6)
        Me.GRB_DATA.Controls.Add(Me.CBX_WallIndex)
        Me.GRB_DATA.Controls.Add(Me.Label5)
        Me.GRB_DATA.Controls.Add(Me.Label4)
        Me.GRB_DATA.Controls.Add(Me.CBX_GRAPH_TYPE)
        Me.GRB_DATA.Controls.Add(Me.Label1)
        Me.GRB_DATA.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_DATA.Enabled = False
        Me.GRB_DATA.Location = New System.Drawing.Point(359, 0)
        Me.GRB_DATA.Name = "GRB_DATA"
        Me.GRB_DATA.Size = New System.Drawing.Size(441, 419)
        Me.GRB_DATA.TabIndex = 1
        Me.GRB_DATA.TabStop = False
        Me.GRB_DATA.Text = "Settings"
        '
        'TXT_InclName
        '
        Me.TXT_InclName.Location = New System.Drawing.Point(130, 52)
        Me.TXT_InclName.Name = "TXT_InclName"
        Me.TXT_InclName.Size = New System.Drawing.Size(88, 20)
        Me.TXT_InclName.TabIndex = 19
        '
        'Label9
        '
        Me.Label9.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label9.Location = New System.Drawing.Point(26, 52)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(98, 19)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "Inclinometer name"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L3
        '
        Me.LAB_L3.AutoSize = True
        Me.LAB_L3.Location = New System.Drawing.Point(223, 244)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(39, 13)
        Me.LAB_L3.TabIndex = 17
        Me.LAB_L3.Text = "Label9"
        '
        'TXT_S
        '
        Me.TXT_S.Location = New System.Drawing.Point(130, 240)
        Me.TXT_S.Name = "TXT_S"
        Me.TXT_S.Size = New System.Drawing.Size(88, 20)
        Me.TXT_S.TabIndex = 16
        '
        'Label10
        '
        Me.Label10.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label10.Location = New System.Drawing.Point(26, 241)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(98, 19)
        Me.Label10.TabIndex = 15
        Me.Label10.Text = "Horizontal spacing"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BTN_Recalc_EI
        '
        Me.BTN_Recalc_EI.Id = "647fe4bc-b4cd-40dc-98f6-d9d87a08666c"
        Me.BTN_Recalc_EI.Location = New System.Drawing.Point(302, 151)
        Me.BTN_Recalc_EI.Name = "BTN_Recalc_EI"
        Me.BTN_Recalc_EI.Size = New System.Drawing.Size(79, 19)
        Me.BTN_Recalc_EI.TabIndex = 14
        Me.BTN_Recalc_EI.Text = "Pass Wall Data"
        '
        'LAB_EI
        '
        Me.LAB_EI.AutoSize = True
        Me.LAB_EI.Location = New System.Drawing.Point(224, 154)
        Me.LAB_EI.Name = "LAB_EI"
        Me.LAB_EI.Size = New System.Drawing.Size(39, 13)
        Me.LAB_EI.TabIndex = 13
        Me.LAB_EI.Text = "Label9"
        '
        'LAB_L2
        '
        Me.LAB_L2.AutoSize = True
        Me.LAB_L2.Location = New System.Drawing.Point(223, 218)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(39, 13)
        Me.LAB_L2.TabIndex = 12
        Me.LAB_L2.Text = "Label9"
        '
        'LAB_L1
        '
        Me.LAB_L1.AutoSize = True
        Me.LAB_L1.Location = New System.Drawing.Point(223, 192)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(39, 13)
        Me.LAB_L1.TabIndex = 11
        Me.LAB_L1.Text = "Label9"
        '
        'TXT_DY
        '
        Me.TXT_DY.Location = New System.Drawing.Point(130, 214)
        Me.TXT_DY.Name = "TXT_DY"
        Me.TXT_DY.Size = New System.Drawing.Size(88, 20)
        Me.TXT_DY.TabIndex = 10
        '
        'Label8
        '
        Me.Label8.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label8.Location = New System.Drawing.Point(26, 215)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(98, 19)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "Elev. Offset"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_X
        '
        Me.TXT_X.Location = New System.Drawing.Point(130, 188)
        Me.TXT_X.Name = "TXT_X"
        Me.TXT_X.Size = New System.Drawing.Size(88, 20)
        Me.TXT_X.TabIndex = 8
        '
        'Label7
        '
        Me.Label7.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label7.Location = New System.Drawing.Point(26, 189)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(98, 19)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "x Coordinate"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_EI
        '
        Me.TXT_EI.Location = New System.Drawing.Point(130, 150)
        Me.TXT_EI.Name = "TXT_EI"
        Me.TXT_EI.Size = New System.Drawing.Size(88, 20)
        Me.TXT_EI.TabIndex = 6
        '
        'Label6
        '
        Me.Label6.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label6.Location = New System.Drawing.Point(26, 122)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(98, 19)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Select wall"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_WallIndex
        '
        Me.CBX_WallIndex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WallIndex.FormattingEnabled = True
        Me.CBX_WallIndex.Location = New System.Drawing.Point(130, 120)
        Me.CBX_WallIndex.Name = "CBX_WallIndex"
        Me.CBX_WallIndex.Size = New System.Drawing.Size(251, 21)
        Me.CBX_WallIndex.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label5.Location = New System.Drawing.Point(26, 152)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(98, 19)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "EI"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label4.Location = New System.Drawing.Point(26, 85)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(98, 19)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Data input"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_GRAPH_TYPE
        '
        Me.CBX_GRAPH_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_GRAPH_TYPE.FormattingEnabled = True
        Me.CBX_GRAPH_TYPE.Items.AddRange(New Object() {"Use Cumulative A axis", "Use Cumulative B axis", "Use Rotated A Axis"})
        Me.CBX_GRAPH_TYPE.Location = New System.Drawing.Point(130, 83)
        Me.CBX_GRAPH_TYPE.Name = "CBX_GRAPH_TYPE"
        Me.CBX_GRAPH_TYPE.Size = New System.Drawing.Size(251, 21)
        Me.CBX_GRAPH_TYPE.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(3, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(435, 33)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Using inclinometer displacements and the wall stiffness DeepEX can estimate the w" & _
    "all bending moment. These inclinometers are used in the current design section:"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTN_Ok)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTN_Cancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 419)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(800, 31)
        Me.Panel1.TabIndex = 7
        '
        'BTN_Ok
        '
        Me.BTN_Ok.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Ok.Id = "ae2e2531-95d7-4146-9686-3c249be08c06"
        Me.BTN_Ok.Location = New System.Drawing.Point(643, 0)
        Me.BTN_Ok.Name = "BTN_Ok"
        Me.BTN_Ok.Size = New System.Drawing.Size(60, 31)
        Me.BTN_Ok.TabIndex = 4
        Me.BTN_Ok.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(703, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(37, 31)
        Me.Panel2.TabIndex = 6
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Cancel.Id = "02a603c1-cce3-4bf8-8486-902fd029c023"
        Me.BTN_Cancel.Location = New System.Drawing.Point(740, 0)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(60, 31)
        Me.BTN_Cancel.TabIndex = 5
        Me.BTN_Cancel.Text = "Cancel"
        '
        'Label11
        '
        Me.Label11.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label11.Location = New System.Drawing.Point(26, 292)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(98, 19)
        Me.Label11.TabIndex = 21
        Me.Label11.Text = "Fitting Equation"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_EQUATION
        '
        Me.CBX_EQUATION.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_EQUATION.FormattingEnabled = True
        Me.CBX_EQUATION.Items.AddRange(New Object() {"Cubic spline", "Square"})
        Me.CBX_EQUATION.Location = New System.Drawing.Point(130, 290)
        Me.CBX_EQUATION.Name = "CBX_EQUATION"
        Me.CBX_EQUATION.Size = New System.Drawing.Size(251, 21)
        Me.CBX_EQUATION.TabIndex = 20
        '
        'TXT_nP
        '
        Me.TXT_nP.Location = New System.Drawing.Point(130, 317)
        Me.TXT_nP.Name = "TXT_nP"
        Me.TXT_nP.Size = New System.Drawing.Size(88, 20)
        Me.TXT_nP.TabIndex = 23
        '
        'Label12
        '
        Me.Label12.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label12.Location = New System.Drawing.Point(26, 318)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(98, 19)
        Me.Label12.TabIndex = 22
        Me.Label12.Text = "Fitting points"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(224, 320)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(88, 13)
        Me.Label13.TabIndex = 24
        Me.Label13.Text = "Recommended 5"
        '
        'FRM_InclinometerMomentCalc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.GRB_DATA)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_InclinometerMomentCalc"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Wall moment calculations from inclinometer displacements"
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.GRB_DATA.ResumeLayout(False)
        Me.GRB_DATA.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GRB_DATA As GroupBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents BTN_Ok As Elegant.Ui.Button
    Friend WithEvents Panel2 As Panel
    Friend WithEvents BTN_Cancel As Elegant.Ui.Button
    Friend WithEvents Panel5 As Panel
    Friend WithEvents Label3 As Label
    Friend WithEvents Panel4 As Panel
    Friend WithEvents Panel3 As Panel
    Friend WithEvents LST_SITE_INCL As ListBox
    Friend WithEvents Label2 As Label
    Friend WithEvents LST_INCL As ListBox
    Friend WithEvents BTN_Drag As Elegant.Ui.Button
    Friend WithEvents Label4 As Label
    Friend WithEvents CBX_GRAPH_TYPE As ComboBox
    Friend WithEvents Label5 As Label
    Friend WithEvents TXT_EI As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents CBX_WallIndex As ComboBox
    Friend WithEvents TXT_X As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents BTN_Recalc_EI As Elegant.Ui.Button
    Friend WithEvents LAB_EI As Label
    Friend WithEvents LAB_L2 As Label
    Friend WithEvents LAB_L1 As Label
    Friend WithEvents TXT_DY As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents LAB_L3 As Label
    Friend WithEvents TXT_S As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents TXT_InclName As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents TXT_nP As TextBox
    Friend WithEvents Label12 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents CBX_EQUATION As ComboBox
End Class
End Namespace
