Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_BasementWizard
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTN_Ok = New Elegant.Ui.Button()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.BTN_Cancel = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label74 = New Elegant.Ui.Label()
        Me.LAB_L1 = New Elegant.Ui.Label()
        Me.TXT_Ttop = New Elegant.Ui.TextBox()
        Me.Label1 = New Elegant.Ui.Label()
        Me.LAB_L2 = New Elegant.Ui.Label()
        Me.TXT_Tinter = New Elegant.Ui.TextBox()
        Me.Label2 = New Elegant.Ui.Label()
        Me.LAB_L3 = New Elegant.Ui.Label()
        Me.TXT_Tslab = New Elegant.Ui.TextBox()
        Me.GRB_3A = New System.Windows.Forms.GroupBox()
        Me.Label3 = New Elegant.Ui.Label()
        Me.LAB_L4 = New Elegant.Ui.Label()
        Me.TXT_DepthTop = New Elegant.Ui.TextBox()
        Me.Label4 = New Elegant.Ui.Label()
        Me.LAB_L5 = New Elegant.Ui.Label()
        Me.TXT_Hfloors = New Elegant.Ui.TextBox()
        Me.Label5 = New Elegant.Ui.Label()
        Me.LAB_L6 = New Elegant.Ui.Label()
        Me.TXT_HclearBot = New Elegant.Ui.TextBox()
        Me.CBX_TYPE = New System.Windows.Forms.ComboBox()
        Me.Label6 = New Elegant.Ui.Label()
        Me.LAB_L7 = New Elegant.Ui.Label()
        Me.TXT_Twall = New Elegant.Ui.TextBox()
        Me.Label7 = New Elegant.Ui.Label()
        Me.PAN_WALLS = New System.Windows.Forms.Panel()
        Me.CHK_GenWalls = New System.Windows.Forms.CheckBox()
        Me.CHK_AdjustSupports = New System.Windows.Forms.CheckBox()
        Me.GRB_3B = New System.Windows.Forms.GroupBox()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.COL_EL = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_T = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GRB_3A.SuspendLayout()
        Me.PAN_WALLS.SuspendLayout()
        Me.GRB_3B.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.CHK_AdjustSupports)
        Me.Panel1.Controls.Add(Me.BTN_Ok)
        Me.Panel1.Controls.Add(Me.Panel10)
        Me.Panel1.Controls.Add(Me.BTN_Cancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 413)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(722, 36)
        Me.Panel1.TabIndex = 11
        '
        'BTN_Ok
        '
        Me.BTN_Ok.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Ok.Id = "6a8c5b24-3c0d-4340-b4c9-c76e15b9cd11"
        Me.BTN_Ok.Location = New System.Drawing.Point(538, 0)
        Me.BTN_Ok.Name = "BTN_Ok"
        Me.BTN_Ok.Size = New System.Drawing.Size(75, 36)
        Me.BTN_Ok.TabIndex = 3
        Me.BTN_Ok.Text = "OK"
        Me.BTN_Ok.Visible = False
        '
        'Panel10
        '
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel10.Location = New System.Drawing.Point(613, 0)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(34, 36)
        Me.Panel10.TabIndex = 25
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Cancel.Id = "625afbb9-5dba-4dd7-a339-824f428189ce"
        Me.BTN_Cancel.Location = New System.Drawing.Point(647, 0)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(75, 36)
        Me.BTN_Cancel.TabIndex = 4
        Me.BTN_Cancel.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.CBX_TYPE)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(722, 50)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "1. Floor Generation Settings"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CHK_GenWalls)
        Me.GroupBox2.Controls.Add(Me.PAN_WALLS)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.LAB_L3)
        Me.GroupBox2.Controls.Add(Me.TXT_Tslab)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.LAB_L2)
        Me.GroupBox2.Controls.Add(Me.TXT_Tinter)
        Me.GroupBox2.Controls.Add(Me.Label74)
        Me.GroupBox2.Controls.Add(Me.LAB_L1)
        Me.GroupBox2.Controls.Add(Me.TXT_Ttop)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(0, 50)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(722, 91)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "2. Wall and Slab Sizes"
        '
        'Label74
        '
        Me.Label74.Location = New System.Drawing.Point(56, 19)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(129, 16)
        Me.Label74.TabIndex = 32
        Me.Label74.Text = "Top slab thickness"
        Me.Label74.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(233, 20)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(28, 13)
        Me.LAB_L1.TabIndex = 31
        Me.LAB_L1.Text = "ft"
        '
        'TXT_Ttop
        '
        Me.TXT_Ttop.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Ttop.Id = "bbea6f66-ca2c-4bd2-85f5-1266fd61f9a2"
        Me.TXT_Ttop.Location = New System.Drawing.Point(186, 16)
        Me.TXT_Ttop.Name = "TXT_Ttop"
        Me.TXT_Ttop.Size = New System.Drawing.Size(45, 21)
        Me.TXT_Ttop.TabIndex = 30
        Me.TXT_Ttop.TextEditorWidth = 39
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(27, 44)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(157, 16)
        Me.Label1.TabIndex = 35
        Me.Label1.Text = "Intermediate Floor Thickness"
        Me.Label1.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(233, 45)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(28, 13)
        Me.LAB_L2.TabIndex = 34
        Me.LAB_L2.Text = "ft"
        '
        'TXT_Tinter
        '
        Me.TXT_Tinter.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Tinter.Id = "2d81ccb4-870c-496a-8842-dbde2003924f"
        Me.TXT_Tinter.Location = New System.Drawing.Point(186, 41)
        Me.TXT_Tinter.Name = "TXT_Tinter"
        Me.TXT_Tinter.Size = New System.Drawing.Size(45, 21)
        Me.TXT_Tinter.TabIndex = 33
        Me.TXT_Tinter.TextEditorWidth = 39
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(27, 68)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(157, 16)
        Me.Label2.TabIndex = 38
        Me.Label2.Text = "Baseslab Thickness"
        Me.Label2.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L3
        '
        Me.LAB_L3.Location = New System.Drawing.Point(233, 69)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(28, 13)
        Me.LAB_L3.TabIndex = 37
        Me.LAB_L3.Text = "ft"
        '
        'TXT_Tslab
        '
        Me.TXT_Tslab.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Tslab.Id = "786a51a4-339a-44a0-8691-6ab7a9c2af6a"
        Me.TXT_Tslab.Location = New System.Drawing.Point(186, 65)
        Me.TXT_Tslab.Name = "TXT_Tslab"
        Me.TXT_Tslab.Size = New System.Drawing.Size(45, 21)
        Me.TXT_Tslab.TabIndex = 36
        Me.TXT_Tslab.TextEditorWidth = 39
        '
        'GRB_3A
        '
        Me.GRB_3A.Controls.Add(Me.Label5)
        Me.GRB_3A.Controls.Add(Me.LAB_L6)
        Me.GRB_3A.Controls.Add(Me.TXT_HclearBot)
        Me.GRB_3A.Controls.Add(Me.Label4)
        Me.GRB_3A.Controls.Add(Me.LAB_L5)
        Me.GRB_3A.Controls.Add(Me.TXT_Hfloors)
        Me.GRB_3A.Controls.Add(Me.Label3)
        Me.GRB_3A.Controls.Add(Me.LAB_L4)
        Me.GRB_3A.Controls.Add(Me.TXT_DepthTop)
        Me.GRB_3A.Dock = System.Windows.Forms.DockStyle.Left
        Me.GRB_3A.Location = New System.Drawing.Point(0, 141)
        Me.GRB_3A.Name = "GRB_3A"
        Me.GRB_3A.Size = New System.Drawing.Size(278, 272)
        Me.GRB_3A.TabIndex = 14
        Me.GRB_3A.TabStop = False
        Me.GRB_3A.Text = "3. Height Clearances"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(44, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(140, 16)
        Me.Label3.TabIndex = 35
        Me.Label3.Text = "Depth from ground to top slab"
        Me.Label3.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L4
        '
        Me.LAB_L4.Location = New System.Drawing.Point(233, 20)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(28, 13)
        Me.LAB_L4.TabIndex = 34
        Me.LAB_L4.Text = "ft"
        '
        'TXT_DepthTop
        '
        Me.TXT_DepthTop.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_DepthTop.Id = "36a8b6f1-153c-4384-9a96-7ffff749b403"
        Me.TXT_DepthTop.Location = New System.Drawing.Point(186, 16)
        Me.TXT_DepthTop.Name = "TXT_DepthTop"
        Me.TXT_DepthTop.Size = New System.Drawing.Size(45, 21)
        Me.TXT_DepthTop.TabIndex = 33
        Me.TXT_DepthTop.TextEditorWidth = 39
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(44, 49)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(140, 16)
        Me.Label4.TabIndex = 38
        Me.Label4.Text = "Clear Height between floors"
        Me.Label4.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L5
        '
        Me.LAB_L5.Location = New System.Drawing.Point(233, 50)
        Me.LAB_L5.Name = "LAB_L5"
        Me.LAB_L5.Size = New System.Drawing.Size(28, 13)
        Me.LAB_L5.TabIndex = 37
        Me.LAB_L5.Text = "ft"
        '
        'TXT_Hfloors
        '
        Me.TXT_Hfloors.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Hfloors.Id = "4bda1dfb-63f5-4f6e-bc86-88f4cfebc3ca"
        Me.TXT_Hfloors.Location = New System.Drawing.Point(186, 46)
        Me.TXT_Hfloors.Name = "TXT_Hfloors"
        Me.TXT_Hfloors.Size = New System.Drawing.Size(45, 21)
        Me.TXT_Hfloors.TabIndex = 36
        Me.TXT_Hfloors.TextEditorWidth = 39
        '
        'Label5
        '
        Me.Label5.AutoSize = False
        Me.Label5.Location = New System.Drawing.Point(44, 76)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(140, 31)
        Me.Label5.TabIndex = 41
        Me.Label5.Text = "Clear Height for lowest level (above base slab)"
        Me.Label5.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L6
        '
        Me.LAB_L6.Location = New System.Drawing.Point(233, 82)
        Me.LAB_L6.Name = "LAB_L6"
        Me.LAB_L6.Size = New System.Drawing.Size(28, 13)
        Me.LAB_L6.TabIndex = 40
        Me.LAB_L6.Text = "ft"
        '
        'TXT_HclearBot
        '
        Me.TXT_HclearBot.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_HclearBot.Id = "462cbb31-4e13-4aad-ad1d-db98b66a377c"
        Me.TXT_HclearBot.Location = New System.Drawing.Point(186, 78)
        Me.TXT_HclearBot.Name = "TXT_HclearBot"
        Me.TXT_HclearBot.Size = New System.Drawing.Size(45, 21)
        Me.TXT_HclearBot.TabIndex = 39
        Me.TXT_HclearBot.TextEditorWidth = 39
        '
        'CBX_TYPE
        '
        Me.CBX_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TYPE.FormattingEnabled = True
        Me.CBX_TYPE.Items.AddRange(New Object() {"Automatic generation from defined depths-heights", "User specified elevations for slabs"})
        Me.CBX_TYPE.Location = New System.Drawing.Point(186, 19)
        Me.CBX_TYPE.Name = "CBX_TYPE"
        Me.CBX_TYPE.Size = New System.Drawing.Size(331, 21)
        Me.CBX_TYPE.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(10, 15)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(157, 16)
        Me.Label6.TabIndex = 41
        Me.Label6.Text = "Basement wall Thickness"
        Me.Label6.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L7
        '
        Me.LAB_L7.Location = New System.Drawing.Point(216, 16)
        Me.LAB_L7.Name = "LAB_L7"
        Me.LAB_L7.Size = New System.Drawing.Size(28, 13)
        Me.LAB_L7.TabIndex = 40
        Me.LAB_L7.Text = "ft"
        '
        'TXT_Twall
        '
        Me.TXT_Twall.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Twall.Id = "2ed2281b-1685-4efd-be0d-7b32fbb2b471"
        Me.TXT_Twall.Location = New System.Drawing.Point(169, 12)
        Me.TXT_Twall.Name = "TXT_Twall"
        Me.TXT_Twall.Size = New System.Drawing.Size(45, 21)
        Me.TXT_Twall.TabIndex = 39
        Me.TXT_Twall.TextEditorWidth = 39
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(54, 21)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(129, 16)
        Me.Label7.TabIndex = 33
        Me.Label7.Text = "Generation mode"
        Me.Label7.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_WALLS
        '
        Me.PAN_WALLS.Controls.Add(Me.Label6)
        Me.PAN_WALLS.Controls.Add(Me.LAB_L7)
        Me.PAN_WALLS.Controls.Add(Me.TXT_Twall)
        Me.PAN_WALLS.Location = New System.Drawing.Point(303, 49)
        Me.PAN_WALLS.Name = "PAN_WALLS"
        Me.PAN_WALLS.Size = New System.Drawing.Size(295, 42)
        Me.PAN_WALLS.TabIndex = 42
        '
        'CHK_GenWalls
        '
        Me.CHK_GenWalls.AutoSize = True
        Me.CHK_GenWalls.Checked = True
        Me.CHK_GenWalls.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_GenWalls.Location = New System.Drawing.Point(316, 24)
        Me.CHK_GenWalls.Name = "CHK_GenWalls"
        Me.CHK_GenWalls.Size = New System.Drawing.Size(145, 17)
        Me.CHK_GenWalls.TabIndex = 43
        Me.CHK_GenWalls.Text = "Generate basement walls"
        Me.CHK_GenWalls.UseVisualStyleBackColor = True
        '
        'CHK_AdjustSupports
        '
        Me.CHK_AdjustSupports.AutoSize = True
        Me.CHK_AdjustSupports.Checked = True
        Me.CHK_AdjustSupports.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_AdjustSupports.Location = New System.Drawing.Point(27, 7)
        Me.CHK_AdjustSupports.Name = "CHK_AdjustSupports"
        Me.CHK_AdjustSupports.Size = New System.Drawing.Size(265, 17)
        Me.CHK_AdjustSupports.TabIndex = 44
        Me.CHK_AdjustSupports.Text = "Adjust support levels when they interfere with slabs"
        Me.CHK_AdjustSupports.UseVisualStyleBackColor = True
        '
        'GRB_3B
        '
        Me.GRB_3B.Controls.Add(Me.DGV)
        Me.GRB_3B.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_3B.Location = New System.Drawing.Point(278, 141)
        Me.GRB_3B.Name = "GRB_3B"
        Me.GRB_3B.Size = New System.Drawing.Size(444, 272)
        Me.GRB_3B.TabIndex = 15
        Me.GRB_3B.TabStop = False
        Me.GRB_3B.Text = "3. Specify Slab Elevations and Thickness"
        Me.GRB_3B.Visible = False
        '
        'DGV
        '
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_EL, Me.COL_T})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV.Location = New System.Drawing.Point(3, 16)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(438, 253)
        Me.DGV.TabIndex = 0
        '
        'COL_EL
        '
        Me.COL_EL.HeaderText = "Top EL"
        Me.COL_EL.Name = "COL_EL"
        '
        'COL_T
        '
        Me.COL_T.HeaderText = "Slab thickness"
        Me.COL_T.Name = "COL_T"
        '
        'FRM_BasementWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(722, 449)
        Me.Controls.Add(Me.GRB_3B)
        Me.Controls.Add(Me.GRB_3A)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_BasementWizard"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Station-Basement Wizard"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GRB_3A.ResumeLayout(False)
        Me.GRB_3A.PerformLayout()
        Me.PAN_WALLS.ResumeLayout(False)
        Me.PAN_WALLS.PerformLayout()
        Me.GRB_3B.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents BTN_Ok As Elegant.Ui.Button
    Friend WithEvents Panel10 As Panel
    Friend WithEvents BTN_Cancel As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Label2 As Elegant.Ui.Label
    Friend WithEvents LAB_L3 As Elegant.Ui.Label
    Friend WithEvents TXT_Tslab As Elegant.Ui.TextBox
    Friend WithEvents Label1 As Elegant.Ui.Label
    Friend WithEvents LAB_L2 As Elegant.Ui.Label
    Friend WithEvents TXT_Tinter As Elegant.Ui.TextBox
    Friend WithEvents Label74 As Elegant.Ui.Label
    Friend WithEvents LAB_L1 As Elegant.Ui.Label
    Friend WithEvents TXT_Ttop As Elegant.Ui.TextBox
    Friend WithEvents GRB_3A As GroupBox
    Friend WithEvents Label3 As Elegant.Ui.Label
    Friend WithEvents LAB_L4 As Elegant.Ui.Label
    Friend WithEvents TXT_DepthTop As Elegant.Ui.TextBox
    Friend WithEvents Label5 As Elegant.Ui.Label
    Friend WithEvents LAB_L6 As Elegant.Ui.Label
    Friend WithEvents TXT_HclearBot As Elegant.Ui.TextBox
    Friend WithEvents Label4 As Elegant.Ui.Label
    Friend WithEvents LAB_L5 As Elegant.Ui.Label
    Friend WithEvents TXT_Hfloors As Elegant.Ui.TextBox
    Friend WithEvents Label7 As Elegant.Ui.Label
    Friend WithEvents CBX_TYPE As ComboBox
    Friend WithEvents Label6 As Elegant.Ui.Label
    Friend WithEvents LAB_L7 As Elegant.Ui.Label
    Friend WithEvents TXT_Twall As Elegant.Ui.TextBox
    Friend WithEvents CHK_GenWalls As CheckBox
    Friend WithEvents PAN_WALLS As Panel
    Friend WithEvents CHK_AdjustSupports As CheckBox
    Friend WithEvents GRB_3B As GroupBox
    Friend WithEvents DGV As DataGridView
    Friend WithEvents COL_EL As DataGridViewTextBoxColumn
    Friend WithEvents COL_T As DataGridViewTextBoxColumn
End Class
End Namespace
