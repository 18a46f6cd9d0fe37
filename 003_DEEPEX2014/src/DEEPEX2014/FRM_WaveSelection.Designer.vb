Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_WaveSelection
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
    'Può essere modificata usando Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.COL_STORM = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_hmin = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Hmax = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Tmin = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Tmax = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Hrec = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Trec = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_SELECT = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TXT_Tloc = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TXT_Tavg = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TXT_T1_3 = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TXT_Tp = New System.Windows.Forms.TextBox()
        Me.LAB_L5 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TXT_H1_10 = New System.Windows.Forms.TextBox()
        Me.LAB_L4 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TXT_H1_3 = New System.Windows.Forms.TextBox()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_H = New System.Windows.Forms.TextBox()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TXT_Hs = New System.Windows.Forms.TextBox()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DGV
        '
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_STORM, Me.COL_hmin, Me.COL_Hmax, Me.COL_Tmin, Me.COL_Tmax, Me.COL_Hrec, Me.COL_Trec, Me.COL_SELECT})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Left
        Me.DGV.Location = New System.Drawing.Point(0, 0)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(679, 525)
        Me.DGV.TabIndex = 0
        '
        'COL_STORM
        '
        Me.COL_STORM.HeaderText = "Condition"
        Me.COL_STORM.Name = "COL_STORM"
        Me.COL_STORM.ReadOnly = True
        Me.COL_STORM.Width = 160
        '
        'COL_hmin
        '
        Me.COL_hmin.HeaderText = "Min wave height Hmin (m)"
        Me.COL_hmin.Name = "COL_hmin"
        Me.COL_hmin.ReadOnly = True
        Me.COL_hmin.Width = 60
        '
        'COL_Hmax
        '
        Me.COL_Hmax.HeaderText = "Max. wave height Hmax (m)"
        Me.COL_Hmax.Name = "COL_Hmax"
        Me.COL_Hmax.ReadOnly = True
        Me.COL_Hmax.Width = 60
        '
        'COL_Tmin
        '
        Me.COL_Tmin.HeaderText = "Wave Period Tmin (sec)"
        Me.COL_Tmin.Name = "COL_Tmin"
        Me.COL_Tmin.ReadOnly = True
        Me.COL_Tmin.Width = 60
        '
        'COL_Tmax
        '
        Me.COL_Tmax.HeaderText = "Max. Period Tmax (sec)"
        Me.COL_Tmax.Name = "COL_Tmax"
        Me.COL_Tmax.ReadOnly = True
        Me.COL_Tmax.Width = 60
        '
        'COL_Hrec
        '
        Me.COL_Hrec.HeaderText = "Suggested Wave Height Hrec (m)"
        Me.COL_Hrec.Name = "COL_Hrec"
        Me.COL_Hrec.ReadOnly = True
        Me.COL_Hrec.Width = 60
        '
        'COL_Trec
        '
        Me.COL_Trec.HeaderText = "Suggested wave period T (sec)"
        Me.COL_Trec.Name = "COL_Trec"
        Me.COL_Trec.ReadOnly = True
        Me.COL_Trec.Width = 60
        '
        'COL_SELECT
        '
        Me.COL_SELECT.HeaderText = "Select"
        Me.COL_SELECT.Name = "COL_SELECT"
        Me.COL_SELECT.Width = 60
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(1060, 226)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(24, 13)
        Me.Label19.TabIndex = 111
        Me.Label19.Text = "sec"
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(727, 222)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(228, 20)
        Me.Label20.TabIndex = 110
        Me.Label20.Text = "Local wave period Tloc"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Tloc
        '
        Me.TXT_Tloc.Location = New System.Drawing.Point(960, 222)
        Me.TXT_Tloc.Name = "TXT_Tloc"
        Me.TXT_Tloc.Size = New System.Drawing.Size(96, 20)
        Me.TXT_Tloc.TabIndex = 109
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(1060, 200)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(24, 13)
        Me.Label17.TabIndex = 108
        Me.Label17.Text = "sec"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(727, 196)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(228, 20)
        Me.Label18.TabIndex = 107
        Me.Label18.Text = "Average wave period Tavg"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Tavg
        '
        Me.TXT_Tavg.Location = New System.Drawing.Point(960, 196)
        Me.TXT_Tavg.Name = "TXT_Tavg"
        Me.TXT_Tavg.Size = New System.Drawing.Size(96, 20)
        Me.TXT_Tavg.TabIndex = 106
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(1060, 174)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(24, 13)
        Me.Label15.TabIndex = 105
        Me.Label15.Text = "sec"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(724, 170)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(231, 20)
        Me.Label16.TabIndex = 104
        Me.Label16.Text = "Wave period associated with H1_3, T1_3"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_T1_3
        '
        Me.TXT_T1_3.Location = New System.Drawing.Point(960, 170)
        Me.TXT_T1_3.Name = "TXT_T1_3"
        Me.TXT_T1_3.Size = New System.Drawing.Size(96, 20)
        Me.TXT_T1_3.TabIndex = 103
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(1060, 148)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(24, 13)
        Me.Label13.TabIndex = 102
        Me.Label13.Text = "sec"
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(703, 144)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(252, 20)
        Me.Label14.TabIndex = 101
        Me.Label14.Text = "Peak period Tp"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Tp
        '
        Me.TXT_Tp.Location = New System.Drawing.Point(960, 144)
        Me.TXT_Tp.Name = "TXT_Tp"
        Me.TXT_Tp.Size = New System.Drawing.Size(96, 20)
        Me.TXT_Tp.TabIndex = 100
        '
        'LAB_L5
        '
        Me.LAB_L5.AutoSize = True
        Me.LAB_L5.Location = New System.Drawing.Point(1059, 119)
        Me.LAB_L5.Name = "LAB_L5"
        Me.LAB_L5.Size = New System.Drawing.Size(25, 13)
        Me.LAB_L5.TabIndex = 99
        Me.LAB_L5.Text = "deg"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(694, 115)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(260, 20)
        Me.Label10.TabIndex = 98
        Me.Label10.Text = "Average of the heighest 1/10 of waves H1_10"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_H1_10
        '
        Me.TXT_H1_10.Location = New System.Drawing.Point(959, 115)
        Me.TXT_H1_10.Name = "TXT_H1_10"
        Me.TXT_H1_10.Size = New System.Drawing.Size(96, 20)
        Me.TXT_H1_10.TabIndex = 97
        '
        'LAB_L4
        '
        Me.LAB_L4.AutoSize = True
        Me.LAB_L4.Location = New System.Drawing.Point(1059, 93)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(25, 13)
        Me.LAB_L4.TabIndex = 96
        Me.LAB_L4.Text = "deg"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(700, 89)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(254, 20)
        Me.Label9.TabIndex = 95
        Me.Label9.Text = "Average of the heighest 1/3 of waves H1_3"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_H1_3
        '
        Me.TXT_H1_3.Location = New System.Drawing.Point(959, 89)
        Me.TXT_H1_3.Name = "TXT_H1_3"
        Me.TXT_H1_3.Size = New System.Drawing.Size(96, 20)
        Me.TXT_H1_3.TabIndex = 94
        '
        'LAB_L3
        '
        Me.LAB_L3.AutoSize = True
        Me.LAB_L3.Location = New System.Drawing.Point(1059, 67)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(25, 13)
        Me.LAB_L3.TabIndex = 93
        Me.LAB_L3.Text = "deg"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(727, 63)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(227, 20)
        Me.Label8.TabIndex = 92
        Me.Label8.Text = "Local wave height H"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_H
        '
        Me.TXT_H.Location = New System.Drawing.Point(959, 63)
        Me.TXT_H.Name = "TXT_H"
        Me.TXT_H.Size = New System.Drawing.Size(96, 20)
        Me.TXT_H.TabIndex = 91
        '
        'LAB_L2
        '
        Me.LAB_L2.AutoSize = True
        Me.LAB_L2.Location = New System.Drawing.Point(1060, 13)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(25, 13)
        Me.LAB_L2.TabIndex = 90
        Me.LAB_L2.Text = "deg"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(748, 9)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(207, 20)
        Me.Label7.TabIndex = 89
        Me.Label7.Text = "Significant wave height Hs"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Hs
        '
        Me.TXT_Hs.Location = New System.Drawing.Point(960, 9)
        Me.TXT_Hs.Name = "TXT_Hs"
        Me.TXT_Hs.Size = New System.Drawing.Size(96, 20)
        Me.TXT_Hs.TabIndex = 88
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 525)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1103, 29)
        Me.Panel1.TabIndex = 112
        Me.Panel1.Text = "Panel1"
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "320a1f69-75e9-47b5-b4ab-c8b1660d44cc"
        Me.BTNCancel.Location = New System.Drawing.Point(1010, 6)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "ceec6ffc-52bd-48b9-83e9-144781ee7d99"
        Me.BTNOk.Location = New System.Drawing.Point(914, 6)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 23)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'FRM_WaveSelection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1103, 554)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.TXT_Tloc)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.TXT_Tavg)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.TXT_T1_3)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.TXT_Tp)
        Me.Controls.Add(Me.LAB_L5)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.TXT_H1_10)
        Me.Controls.Add(Me.LAB_L4)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.TXT_H1_3)
        Me.Controls.Add(Me.LAB_L3)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.TXT_H)
        Me.Controls.Add(Me.LAB_L2)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.TXT_Hs)
        Me.Controls.Add(Me.DGV)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_WaveSelection"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Typical Wave Heights"
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TXT_Tloc As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TXT_Tavg As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TXT_T1_3 As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TXT_Tp As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L5 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TXT_H1_10 As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L4 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TXT_H1_3 As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L3 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TXT_H As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TXT_Hs As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents COL_STORM As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_hmin As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Hmax As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Tmin As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Tmax As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Hrec As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Trec As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_SELECT As System.Windows.Forms.DataGridViewButtonColumn
End Class
End Namespace
