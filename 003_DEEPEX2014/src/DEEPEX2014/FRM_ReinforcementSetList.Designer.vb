Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_ReinforcementSetList
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BTN_SET_NEW = New Elegant.Ui.Button()
        Me.GRB_PROP = New System.Windows.Forms.GroupBox()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.COL_R = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_c = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_UseSpacing = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.COL_S = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_N = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Offset = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTNOk = New System.Windows.Forms.Button()
        Me.Panel6 = New Elegant.Ui.Panel()
        Me.BTNCancel = New System.Windows.Forms.Button()
        Me.GRB_PROP.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BTN_SET_NEW
        '
        Me.BTN_SET_NEW.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_SET_NEW.Id = "fa0d5bf9-c378-48e7-a724-fa08d9482a09"
        Me.BTN_SET_NEW.Location = New System.Drawing.Point(3, 372)
        Me.BTN_SET_NEW.Name = "BTN_SET_NEW"
        Me.BTN_SET_NEW.Size = New System.Drawing.Size(794, 43)
        Me.BTN_SET_NEW.TabIndex = 22
        Me.BTN_SET_NEW.Text = "Add new reinforcement set"
        Me.BTN_SET_NEW.WordWrap = True
        '
        'GRB_PROP
        '
        Me.GRB_PROP.Controls.Add(Me.BTN_SET_NEW)
        Me.GRB_PROP.Controls.Add(Me.DGV)
        Me.GRB_PROP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_PROP.Location = New System.Drawing.Point(0, 0)
        Me.GRB_PROP.Name = "GRB_PROP"
        Me.GRB_PROP.Size = New System.Drawing.Size(800, 418)
        Me.GRB_PROP.TabIndex = 8
        Me.GRB_PROP.TabStop = False
        Me.GRB_PROP.Text = "Reinforcement sets"
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_R, Me.COL_c, Me.COL_UseSpacing, Me.COL_S, Me.COL_N, Me.COL_Offset})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Top
        Me.DGV.Location = New System.Drawing.Point(3, 16)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(794, 313)
        Me.DGV.TabIndex = 0
        '
        'COL_R
        '
        Me.COL_R.HeaderText = "Rebar"
        Me.COL_R.Name = "COL_R"
        '
        'COL_c
        '
        Me.COL_c.HeaderText = "c"
        Me.COL_c.Name = "COL_c"
        '
        'COL_UseSpacing
        '
        Me.COL_UseSpacing.FalseValue = "0"
        Me.COL_UseSpacing.HeaderText = "Use spacing"
        Me.COL_UseSpacing.IndeterminateValue = "-1"
        Me.COL_UseSpacing.Name = "COL_UseSpacing"
        Me.COL_UseSpacing.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.COL_UseSpacing.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.COL_UseSpacing.TrueValue = "1"
        '
        'COL_S
        '
        Me.COL_S.HeaderText = "Spacing"
        Me.COL_S.Name = "COL_S"
        '
        'COL_N
        '
        Me.COL_N.HeaderText = "Number of bars"
        Me.COL_N.Name = "COL_N"
        '
        'COL_Offset
        '
        Me.COL_Offset.HeaderText = "Offset"
        Me.COL_Offset.Name = "COL_Offset"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel6)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 418)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(800, 32)
        Me.Panel1.TabIndex = 7
        '
        'BTNOk
        '
        Me.BTNOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Location = New System.Drawing.Point(631, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 32)
        Me.BTNOk.TabIndex = 45
        Me.BTNOk.Text = "OK"
        Me.BTNOk.UseVisualStyleBackColor = False
        '
        'Panel6
        '
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel6.Location = New System.Drawing.Point(706, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(19, 32)
        Me.Panel6.TabIndex = 44
        Me.Panel6.Text = "Panel6"
        '
        'BTNCancel
        '
        Me.BTNCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Location = New System.Drawing.Point(725, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 32)
        Me.BTNCancel.TabIndex = 46
        Me.BTNCancel.Text = "Cancel"
        Me.BTNCancel.UseVisualStyleBackColor = False
        '
        'FRM_ReinforcementSetList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.GRB_PROP)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_ReinforcementSetList"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "List of Reinforcement Sets"
        Me.GRB_PROP.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BTN_SET_NEW As Elegant.Ui.Button
    Friend WithEvents GRB_PROP As System.Windows.Forms.GroupBox
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BTNOk As System.Windows.Forms.Button
    Friend WithEvents Panel6 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As System.Windows.Forms.Button
    Friend WithEvents COL_R As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents COL_c As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_UseSpacing As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents COL_S As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_N As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Offset As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
End Namespace
