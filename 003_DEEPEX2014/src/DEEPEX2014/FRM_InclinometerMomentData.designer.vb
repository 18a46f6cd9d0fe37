Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_InclinometerMomentData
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
        Me.BTN_IMPORT_TAB_FILE = New Elegant.Ui.Button()
        Me.BTN_Ok = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTN_Cancel = New Elegant.Ui.Button()
        Me.GRB_DATA = New System.Windows.Forms.GroupBox()
        Me.BTN_CalcMomentsOnly = New Elegant.Ui.Button()
        Me.BTN_Recalc = New Elegant.Ui.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TXT_nP = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.CBX_EQUATION = New System.Windows.Forms.ComboBox()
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.COL_EL = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Dx = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_DXfit = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Moment = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.BTN_MOVE_TOP = New Elegant.Ui.Button()
        Me.BTN_REVERSE = New Elegant.Ui.Button()
        Me.BTN_MOVE_EL_BASE = New Elegant.Ui.Button()
        Me.BTN_MOVE_EL = New Elegant.Ui.Button()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.TXT_DEL = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_Dx = New System.Windows.Forms.TextBox()
        Me.BTN_Transpose = New Elegant.Ui.Button()
        Me.CHK_Apply_to_All_Stages = New System.Windows.Forms.CheckBox()
        Me.Panel1.SuspendLayout()
        Me.GRB_DATA.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.CHK_Apply_to_All_Stages)
        Me.Panel1.Controls.Add(Me.BTN_IMPORT_TAB_FILE)
        Me.Panel1.Controls.Add(Me.BTN_Ok)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTN_Cancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 419)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(984, 31)
        Me.Panel1.TabIndex = 8
        '
        'BTN_IMPORT_TAB_FILE
        '
        Me.BTN_IMPORT_TAB_FILE.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_IMPORT_TAB_FILE.Id = "177c6559-9c69-48f2-97fe-7a839f677cf6"
        Me.BTN_IMPORT_TAB_FILE.Location = New System.Drawing.Point(0, 0)
        Me.BTN_IMPORT_TAB_FILE.Name = "BTN_IMPORT_TAB_FILE"
        Me.BTN_IMPORT_TAB_FILE.Size = New System.Drawing.Size(407, 31)
        Me.BTN_IMPORT_TAB_FILE.TabIndex = 7
        Me.BTN_IMPORT_TAB_FILE.Text = "Import from tab delimited file (elevation, dx inches or mm)"
        '
        'BTN_Ok
        '
        Me.BTN_Ok.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Ok.Id = "3d8132d6-e02f-447a-a068-d37ce36f771e"
        Me.BTN_Ok.Location = New System.Drawing.Point(827, 0)
        Me.BTN_Ok.Name = "BTN_Ok"
        Me.BTN_Ok.Size = New System.Drawing.Size(60, 31)
        Me.BTN_Ok.TabIndex = 4
        Me.BTN_Ok.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(887, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(37, 31)
        Me.Panel2.TabIndex = 6
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Cancel.Id = "7ace66ad-dc98-4535-a850-033375a99378"
        Me.BTN_Cancel.Location = New System.Drawing.Point(924, 0)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(60, 31)
        Me.BTN_Cancel.TabIndex = 5
        Me.BTN_Cancel.Text = "Cancel"
        '
        'GRB_DATA
        '
        Me.GRB_DATA.Controls.Add(Me.BTN_CalcMomentsOnly)
        Me.GRB_DATA.Controls.Add(Me.BTN_Recalc)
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
        Me.GRB_DATA.Dock = System.Windows.Forms.DockStyle.Left
        Me.GRB_DATA.Location = New System.Drawing.Point(0, 0)
        Me.GRB_DATA.Name = "GRB_DATA"
        Me.GRB_DATA.Size = New System.Drawing.Size(407, 419)
        Me.GRB_DATA.TabIndex = 9
        Me.GRB_DATA.TabStop = False
        Me.GRB_DATA.Text = "Settings"
        '
        'BTN_CalcMomentsOnly
        '
        Me.BTN_CalcMomentsOnly.Id = "01d51fc6-010e-446c-abd4-e55f702a9397"
        Me.BTN_CalcMomentsOnly.Location = New System.Drawing.Point(130, 387)
        Me.BTN_CalcMomentsOnly.Name = "BTN_CalcMomentsOnly"
        Me.BTN_CalcMomentsOnly.Size = New System.Drawing.Size(251, 31)
        Me.BTN_CalcMomentsOnly.TabIndex = 25
        Me.BTN_CalcMomentsOnly.Text = "Calculate only moments"
        '
        'BTN_Recalc
        '
        Me.BTN_Recalc.Id = "33ef8be0-fbce-4ef8-9064-97eebd7dcc66"
        Me.BTN_Recalc.Location = New System.Drawing.Point(130, 356)
        Me.BTN_Recalc.Name = "BTN_Recalc"
        Me.BTN_Recalc.Size = New System.Drawing.Size(251, 31)
        Me.BTN_Recalc.TabIndex = 7
        Me.BTN_Recalc.Text = "Calculate fitted displacements and moments"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(224, 337)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(88, 13)
        Me.Label13.TabIndex = 24
        Me.Label13.Text = "Recommended 5"
        '
        'TXT_nP
        '
        Me.TXT_nP.Location = New System.Drawing.Point(130, 334)
        Me.TXT_nP.Name = "TXT_nP"
        Me.TXT_nP.Size = New System.Drawing.Size(88, 20)
        Me.TXT_nP.TabIndex = 23
        '
        'Label12
        '
        Me.Label12.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label12.Location = New System.Drawing.Point(26, 335)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(98, 19)
        Me.Label12.TabIndex = 22
        Me.Label12.Text = "Fitting points"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label11.Location = New System.Drawing.Point(26, 309)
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
        Me.CBX_EQUATION.Location = New System.Drawing.Point(130, 307)
        Me.CBX_EQUATION.Name = "CBX_EQUATION"
        Me.CBX_EQUATION.Size = New System.Drawing.Size(251, 21)
        Me.CBX_EQUATION.TabIndex = 20
        '
        'TXT_InclName
        '
        Me.TXT_InclName.Location = New System.Drawing.Point(130, 69)
        Me.TXT_InclName.Name = "TXT_InclName"
        Me.TXT_InclName.Size = New System.Drawing.Size(88, 20)
        Me.TXT_InclName.TabIndex = 19
        '
        'Label9
        '
        Me.Label9.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label9.Location = New System.Drawing.Point(26, 69)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(98, 19)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "Inclinometer name"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L3
        '
        Me.LAB_L3.AutoSize = True
        Me.LAB_L3.Location = New System.Drawing.Point(223, 261)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(39, 13)
        Me.LAB_L3.TabIndex = 17
        Me.LAB_L3.Text = "Label9"
        '
        'TXT_S
        '
        Me.TXT_S.Location = New System.Drawing.Point(130, 257)
        Me.TXT_S.Name = "TXT_S"
        Me.TXT_S.Size = New System.Drawing.Size(88, 20)
        Me.TXT_S.TabIndex = 16
        '
        'Label10
        '
        Me.Label10.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label10.Location = New System.Drawing.Point(26, 258)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(98, 19)
        Me.Label10.TabIndex = 15
        Me.Label10.Text = "Horizontal spacing"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BTN_Recalc_EI
        '
        Me.BTN_Recalc_EI.Id = "4527159d-8e07-4999-a3c6-48ab6cfc4b1f"
        Me.BTN_Recalc_EI.Location = New System.Drawing.Point(302, 168)
        Me.BTN_Recalc_EI.Name = "BTN_Recalc_EI"
        Me.BTN_Recalc_EI.Size = New System.Drawing.Size(79, 19)
        Me.BTN_Recalc_EI.TabIndex = 14
        Me.BTN_Recalc_EI.Text = "Pass Wall Data"
        '
        'LAB_EI
        '
        Me.LAB_EI.AutoSize = True
        Me.LAB_EI.Location = New System.Drawing.Point(224, 171)
        Me.LAB_EI.Name = "LAB_EI"
        Me.LAB_EI.Size = New System.Drawing.Size(39, 13)
        Me.LAB_EI.TabIndex = 13
        Me.LAB_EI.Text = "Label9"
        '
        'LAB_L2
        '
        Me.LAB_L2.AutoSize = True
        Me.LAB_L2.Location = New System.Drawing.Point(223, 235)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(39, 13)
        Me.LAB_L2.TabIndex = 12
        Me.LAB_L2.Text = "Label9"
        '
        'LAB_L1
        '
        Me.LAB_L1.AutoSize = True
        Me.LAB_L1.Location = New System.Drawing.Point(223, 209)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(39, 13)
        Me.LAB_L1.TabIndex = 11
        Me.LAB_L1.Text = "Label9"
        '
        'TXT_DY
        '
        Me.TXT_DY.Location = New System.Drawing.Point(130, 231)
        Me.TXT_DY.Name = "TXT_DY"
        Me.TXT_DY.Size = New System.Drawing.Size(88, 20)
        Me.TXT_DY.TabIndex = 10
        '
        'Label8
        '
        Me.Label8.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label8.Location = New System.Drawing.Point(26, 232)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(98, 19)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "Elev. Offset"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_X
        '
        Me.TXT_X.Location = New System.Drawing.Point(130, 205)
        Me.TXT_X.Name = "TXT_X"
        Me.TXT_X.Size = New System.Drawing.Size(88, 20)
        Me.TXT_X.TabIndex = 8
        '
        'Label7
        '
        Me.Label7.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label7.Location = New System.Drawing.Point(26, 206)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(98, 19)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "x Coordinate"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_EI
        '
        Me.TXT_EI.Location = New System.Drawing.Point(130, 167)
        Me.TXT_EI.Name = "TXT_EI"
        Me.TXT_EI.Size = New System.Drawing.Size(88, 20)
        Me.TXT_EI.TabIndex = 6
        '
        'Label6
        '
        Me.Label6.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label6.Location = New System.Drawing.Point(26, 139)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(98, 19)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Select wall"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_WallIndex
        '
        Me.CBX_WallIndex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WallIndex.Enabled = False
        Me.CBX_WallIndex.FormattingEnabled = True
        Me.CBX_WallIndex.Location = New System.Drawing.Point(130, 137)
        Me.CBX_WallIndex.Name = "CBX_WallIndex"
        Me.CBX_WallIndex.Size = New System.Drawing.Size(251, 21)
        Me.CBX_WallIndex.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label5.Location = New System.Drawing.Point(26, 169)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(98, 19)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "EI"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label4.Location = New System.Drawing.Point(26, 102)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(98, 19)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Data input"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_GRAPH_TYPE
        '
        Me.CBX_GRAPH_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_GRAPH_TYPE.Enabled = False
        Me.CBX_GRAPH_TYPE.FormattingEnabled = True
        Me.CBX_GRAPH_TYPE.Items.AddRange(New Object() {"Use Cumulative A axis", "Use Cumulative B axis", "Use Rotated A Axis"})
        Me.CBX_GRAPH_TYPE.Location = New System.Drawing.Point(130, 100)
        Me.CBX_GRAPH_TYPE.Name = "CBX_GRAPH_TYPE"
        Me.CBX_GRAPH_TYPE.Size = New System.Drawing.Size(251, 21)
        Me.CBX_GRAPH_TYPE.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(3, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(401, 50)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Using inclinometer displacements and the wall stiffness DeepEX can estimate the wa" & _
            "ll bending moment. These inclinometers are used in the current design section:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.DGV)
        Me.GroupBox1.Controls.Add(Me.Panel3)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(407, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(577, 419)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Data"
        '
        'DGV
        '
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_EL, Me.COL_Dx, Me.COL_DXfit, Me.COL_Moment})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV.Location = New System.Drawing.Point(3, 16)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(571, 362)
        Me.DGV.TabIndex = 0
        '
        'COL_EL
        '
        Me.COL_EL.HeaderText = "Elevation"
        Me.COL_EL.Name = "COL_EL"
        '
        'COL_Dx
        '
        Me.COL_Dx.HeaderText = "Measured Dx"
        Me.COL_Dx.Name = "COL_Dx"
        '
        'COL_DXfit
        '
        Me.COL_DXfit.HeaderText = "Fitted Dx"
        Me.COL_DXfit.Name = "COL_DXfit"
        '
        'COL_Moment
        '
        Me.COL_Moment.HeaderText = "Moment (over spacing s)"
        Me.COL_Moment.Name = "COL_Moment"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Panel5)
        Me.Panel3.Controls.Add(Me.BTN_Transpose)
        Me.Panel3.Controls.Add(Me.Panel4)
        Me.Panel3.Controls.Add(Me.BTN_MOVE_EL)
        Me.Panel3.Controls.Add(Me.BTN_MOVE_EL_BASE)
        Me.Panel3.Controls.Add(Me.BTN_MOVE_TOP)
        Me.Panel3.Controls.Add(Me.BTN_REVERSE)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(3, 378)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(571, 38)
        Me.Panel3.TabIndex = 1
        '
        'BTN_MOVE_TOP
        '
        Me.BTN_MOVE_TOP.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_MOVE_TOP.Id = "9a7efe90-305a-4e89-a8be-85bdc2a73abc"
        Me.BTN_MOVE_TOP.Location = New System.Drawing.Point(66, 0)
        Me.BTN_MOVE_TOP.Name = "BTN_MOVE_TOP"
        Me.BTN_MOVE_TOP.Size = New System.Drawing.Size(66, 38)
        Me.BTN_MOVE_TOP.TabIndex = 15
        Me.BTN_MOVE_TOP.Text = "Move EL top of wall"
        Me.BTN_MOVE_TOP.WordWrap = True
        '
        'BTN_REVERSE
        '
        Me.BTN_REVERSE.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_REVERSE.Id = "37da4832-f623-4b1f-bfa7-7c7a1d177e3f"
        Me.BTN_REVERSE.Location = New System.Drawing.Point(0, 0)
        Me.BTN_REVERSE.Name = "BTN_REVERSE"
        Me.BTN_REVERSE.Size = New System.Drawing.Size(66, 38)
        Me.BTN_REVERSE.TabIndex = 16
        Me.BTN_REVERSE.Text = "Reverse DX"
        Me.BTN_REVERSE.WordWrap = True
        '
        'BTN_MOVE_EL_BASE
        '
        Me.BTN_MOVE_EL_BASE.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_MOVE_EL_BASE.Id = "b5901c13-1e2d-4f5a-913d-0986b64b45ae"
        Me.BTN_MOVE_EL_BASE.Location = New System.Drawing.Point(132, 0)
        Me.BTN_MOVE_EL_BASE.Name = "BTN_MOVE_EL_BASE"
        Me.BTN_MOVE_EL_BASE.Size = New System.Drawing.Size(66, 38)
        Me.BTN_MOVE_EL_BASE.TabIndex = 17
        Me.BTN_MOVE_EL_BASE.Text = "Move EL. Base of Wall"
        Me.BTN_MOVE_EL_BASE.WordWrap = True
        '
        'BTN_MOVE_EL
        '
        Me.BTN_MOVE_EL.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_MOVE_EL.Id = "9f84707b-1e16-4d18-b5a9-d4490d1c423f"
        Me.BTN_MOVE_EL.Location = New System.Drawing.Point(198, 0)
        Me.BTN_MOVE_EL.Name = "BTN_MOVE_EL"
        Me.BTN_MOVE_EL.Size = New System.Drawing.Size(66, 38)
        Me.BTN_MOVE_EL.TabIndex = 18
        Me.BTN_MOVE_EL.Text = "Move EL."
        Me.BTN_MOVE_EL.WordWrap = True
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Label2)
        Me.Panel4.Controls.Add(Me.TXT_DEL)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel4.Location = New System.Drawing.Point(264, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(96, 38)
        Me.Panel4.TabIndex = 19
        '
        'TXT_DEL
        '
        Me.TXT_DEL.Location = New System.Drawing.Point(43, 9)
        Me.TXT_DEL.Name = "TXT_DEL"
        Me.TXT_DEL.Size = New System.Drawing.Size(50, 20)
        Me.TXT_DEL.TabIndex = 9
        Me.TXT_DEL.Text = "0"
        '
        'Label2
        '
        Me.Label2.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label2.Location = New System.Drawing.Point(2, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 19)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Dz"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.Label3)
        Me.Panel5.Controls.Add(Me.TXT_Dx)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel5.Location = New System.Drawing.Point(426, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(96, 38)
        Me.Panel5.TabIndex = 21
        '
        'Label3
        '
        Me.Label3.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label3.Location = New System.Drawing.Point(2, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 19)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Dx"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Dx
        '
        Me.TXT_Dx.Location = New System.Drawing.Point(43, 9)
        Me.TXT_Dx.Name = "TXT_Dx"
        Me.TXT_Dx.Size = New System.Drawing.Size(50, 20)
        Me.TXT_Dx.TabIndex = 9
        Me.TXT_Dx.Text = "0"
        '
        'BTN_Transpose
        '
        Me.BTN_Transpose.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_Transpose.Id = "5f2f061b-8323-4226-89aa-50b4467ad816"
        Me.BTN_Transpose.Location = New System.Drawing.Point(360, 0)
        Me.BTN_Transpose.Name = "BTN_Transpose"
        Me.BTN_Transpose.Size = New System.Drawing.Size(66, 38)
        Me.BTN_Transpose.TabIndex = 20
        Me.BTN_Transpose.Text = "Move Dx"
        Me.BTN_Transpose.WordWrap = True
        '
        'CHK_Apply_to_All_Stages
        '
        Me.CHK_Apply_to_All_Stages.AutoSize = True
        Me.CHK_Apply_to_All_Stages.Location = New System.Drawing.Point(415, 7)
        Me.CHK_Apply_to_All_Stages.Name = "CHK_Apply_to_All_Stages"
        Me.CHK_Apply_to_All_Stages.Size = New System.Drawing.Size(111, 17)
        Me.CHK_Apply_to_All_Stages.TabIndex = 8
        Me.CHK_Apply_to_All_Stages.Text = "Apply to all stages"
        Me.CHK_Apply_to_All_Stages.UseVisualStyleBackColor = True
        '
        'FRM_InclinometerMomentData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(984, 450)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GRB_DATA)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_InclinometerMomentData"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Inclinometer Moment Data for Stage"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GRB_DATA.ResumeLayout(False)
        Me.GRB_DATA.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BTN_Ok As Elegant.Ui.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BTN_Cancel As Elegant.Ui.Button
    Friend WithEvents GRB_DATA As System.Windows.Forms.GroupBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TXT_nP As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents CBX_EQUATION As System.Windows.Forms.ComboBox
    Friend WithEvents TXT_InclName As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents LAB_L3 As System.Windows.Forms.Label
    Friend WithEvents TXT_S As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents BTN_Recalc_EI As Elegant.Ui.Button
    Friend WithEvents LAB_EI As System.Windows.Forms.Label
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents TXT_DY As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TXT_X As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TXT_EI As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CBX_WallIndex As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CBX_GRAPH_TYPE As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents COL_EL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Dx As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_DXfit As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Moment As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BTN_Recalc As Elegant.Ui.Button
    Friend WithEvents BTN_IMPORT_TAB_FILE As Elegant.Ui.Button
    Friend WithEvents BTN_CalcMomentsOnly As Elegant.Ui.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_Dx As System.Windows.Forms.TextBox
    Friend WithEvents BTN_Transpose As Elegant.Ui.Button
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXT_DEL As System.Windows.Forms.TextBox
    Friend WithEvents BTN_MOVE_EL As Elegant.Ui.Button
    Friend WithEvents BTN_MOVE_EL_BASE As Elegant.Ui.Button
    Friend WithEvents BTN_MOVE_TOP As Elegant.Ui.Button
    Friend WithEvents BTN_REVERSE As Elegant.Ui.Button
    Friend WithEvents CHK_Apply_to_All_Stages As System.Windows.Forms.CheckBox
End Class
End Namespace
