Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_AnisotropyOpts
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
        Me.PanelOk = New System.Windows.Forms.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.CBX_Anisotropy = New System.Windows.Forms.ComboBox()
        Me.GRB_ELLIPTICAL = New System.Windows.Forms.GroupBox()
        Me.TXT_Ratio = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_rotation = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.GRB_Discrete = New System.Windows.Forms.GroupBox()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.COL_AngleMin = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_amax = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.COL_c = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_FR = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Su = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.PanelOk.SuspendLayout()
        Me.GRB_ELLIPTICAL.SuspendLayout()
        Me.GRB_Discrete.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelOk
        '
        Me.PanelOk.Controls.Add(Me.BTNOk)
        Me.PanelOk.Controls.Add(Me.Panel7)
        Me.PanelOk.Controls.Add(Me.BTNCancel)
        Me.PanelOk.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelOk.Location = New System.Drawing.Point(0, 344)
        Me.PanelOk.Name = "PanelOk"
        Me.PanelOk.Size = New System.Drawing.Size(552, 33)
        Me.PanelOk.TabIndex = 73
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "32a3e3a2-0a45-405e-a61b-89550a510938"
        Me.BTNOk.Location = New System.Drawing.Point(368, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 33)
        Me.BTNOk.TabIndex = 67
        Me.BTNOk.Text = "OK"
        '
        'Panel7
        '
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel7.Location = New System.Drawing.Point(443, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(34, 33)
        Me.Panel7.TabIndex = 69
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "441812c9-71cb-4ff6-9364-2c98aff469b6"
        Me.BTNCancel.Location = New System.Drawing.Point(477, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 33)
        Me.BTNCancel.TabIndex = 68
        Me.BTNCancel.Text = "Cancel"
        '
        'CBX_Anisotropy
        '
        Me.CBX_Anisotropy.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_Anisotropy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Anisotropy.FormattingEnabled = True
        Me.CBX_Anisotropy.Items.AddRange(New Object() {"Isotropic material", "Elliptical anisotropic", "Discrete anisotropic"})
        Me.CBX_Anisotropy.Location = New System.Drawing.Point(0, 0)
        Me.CBX_Anisotropy.Name = "CBX_Anisotropy"
        Me.CBX_Anisotropy.Size = New System.Drawing.Size(552, 21)
        Me.CBX_Anisotropy.TabIndex = 74
        '
        'GRB_ELLIPTICAL
        '
        Me.GRB_ELLIPTICAL.Controls.Add(Me.TXT_Ratio)
        Me.GRB_ELLIPTICAL.Controls.Add(Me.Label1)
        Me.GRB_ELLIPTICAL.Controls.Add(Me.TXT_rotation)
        Me.GRB_ELLIPTICAL.Controls.Add(Me.Label2)
        Me.GRB_ELLIPTICAL.Controls.Add(Me.Label12)
        Me.GRB_ELLIPTICAL.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_ELLIPTICAL.Location = New System.Drawing.Point(0, 21)
        Me.GRB_ELLIPTICAL.Name = "GRB_ELLIPTICAL"
        Me.GRB_ELLIPTICAL.Size = New System.Drawing.Size(552, 79)
        Me.GRB_ELLIPTICAL.TabIndex = 75
        Me.GRB_ELLIPTICAL.TabStop = False
        Me.GRB_ELLIPTICAL.Text = "Eliptical Anisotropy Options"
        '
        'TXT_Ratio
        '
        Me.TXT_Ratio.Location = New System.Drawing.Point(205, 45)
        Me.TXT_Ratio.Name = "TXT_Ratio"
        Me.TXT_Ratio.Size = New System.Drawing.Size(60, 20)
        Me.TXT_Ratio.TabIndex = 33
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label1.Location = New System.Drawing.Point(38, 47)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(161, 16)
        Me.Label1.TabIndex = 32
        Me.Label1.Text = "Anisotropic Strength Ratio"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_rotation
        '
        Me.TXT_rotation.Location = New System.Drawing.Point(205, 19)
        Me.TXT_rotation.Name = "TXT_rotation"
        Me.TXT_rotation.Size = New System.Drawing.Size(60, 20)
        Me.TXT_rotation.TabIndex = 31
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label2.Location = New System.Drawing.Point(107, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(92, 16)
        Me.Label2.TabIndex = 30
        Me.Label2.Text = "Rotation Angle"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(267, 17)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(48, 24)
        Me.Label12.TabIndex = 18
        Me.Label12.Text = "degrees"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GRB_Discrete
        '
        Me.GRB_Discrete.Controls.Add(Me.DGV)
        Me.GRB_Discrete.Controls.Add(Me.Label3)
        Me.GRB_Discrete.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_Discrete.Location = New System.Drawing.Point(0, 100)
        Me.GRB_Discrete.Name = "GRB_Discrete"
        Me.GRB_Discrete.Size = New System.Drawing.Size(552, 244)
        Me.GRB_Discrete.TabIndex = 76
        Me.GRB_Discrete.TabStop = False
        Me.GRB_Discrete.Text = "Discrete Anisotropy (+angles conterclockwise from horizontal)"
        '
        'DGV
        '
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_AngleMin, Me.COL_amax, Me.Column1, Me.COL_c, Me.COL_FR, Me.COL_Su})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV.Location = New System.Drawing.Point(3, 16)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(546, 209)
        Me.DGV.TabIndex = 0
        '
        'COL_AngleMin
        '
        Me.COL_AngleMin.HeaderText = "Start Angle"
        Me.COL_AngleMin.Name = "COL_AngleMin"
        Me.COL_AngleMin.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_amax
        '
        Me.COL_amax.HeaderText = "End Angle"
        Me.COL_amax.Name = "COL_amax"
        Me.COL_amax.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column1
        '
        Me.Column1.FalseValue = "0"
        Me.Column1.HeaderText = "Full +180"
        Me.Column1.IndeterminateValue = "-1"
        Me.Column1.Name = "Column1"
        Me.Column1.TrueValue = "1"
        '
        'COL_c
        '
        Me.COL_c.HeaderText = "c'"
        Me.COL_c.Name = "COL_c"
        Me.COL_c.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_c.Width = 60
        '
        'COL_FR
        '
        Me.COL_FR.HeaderText = "Friction"
        Me.COL_FR.Name = "COL_FR"
        Me.COL_FR.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_FR.Width = 60
        '
        'COL_Su
        '
        Me.COL_Su.HeaderText = "Su"
        Me.COL_Su.Name = "COL_Su"
        Me.COL_Su.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Su.Width = 60
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label3.Location = New System.Drawing.Point(3, 225)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(546, 16)
        Me.Label3.TabIndex = 33
        Me.Label3.Text = "Example: Setting up a zone downwards right at (50 deg from vertical)  the start " & _
            "a= 310"
        '
        'FRM_AnisotropyOpts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(552, 377)
        Me.Controls.Add(Me.GRB_Discrete)
        Me.Controls.Add(Me.GRB_ELLIPTICAL)
        Me.Controls.Add(Me.CBX_Anisotropy)
        Me.Controls.Add(Me.PanelOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_AnisotropyOpts"
        Me.ShowInTaskbar = False
        Me.Text = "Anisotropic Strength Options"
        Me.PanelOk.ResumeLayout(False)
        Me.GRB_ELLIPTICAL.ResumeLayout(False)
        Me.GRB_ELLIPTICAL.PerformLayout()
        Me.GRB_Discrete.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelOk As System.Windows.Forms.Panel
    Private WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Private WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents CBX_Anisotropy As System.Windows.Forms.ComboBox
    Friend WithEvents GRB_ELLIPTICAL As System.Windows.Forms.GroupBox
    Friend WithEvents GRB_Discrete As System.Windows.Forms.GroupBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TXT_Ratio As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXT_rotation As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents COL_AngleMin As DataGridViewTextBoxColumn
    Friend WithEvents COL_amax As DataGridViewTextBoxColumn
    Friend WithEvents Column1 As DataGridViewCheckBoxColumn
    Friend WithEvents COL_c As DataGridViewTextBoxColumn
    Friend WithEvents COL_FR As DataGridViewTextBoxColumn
    Friend WithEvents COL_Su As DataGridViewTextBoxColumn
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
End Namespace
