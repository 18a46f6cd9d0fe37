Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_SlabsMultiReinforcement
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
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.DGV_TOP = New System.Windows.Forms.DataGridView()
        Me.COL_CT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_RTOP = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_NRtop = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_AsTop = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTN_DEL_TOP = New Elegant.Ui.Button()
        Me.BTN_AddTop = New Elegant.Ui.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.PIC_Draw = New System.Windows.Forms.PictureBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.DGV_BOT = New System.Windows.Forms.DataGridView()
        Me.COL_CBOT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_RBOT = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_NRBOT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_ASBOT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.BTN_Del_BOT = New Elegant.Ui.Button()
        Me.BTN_Add_BOT = New Elegant.Ui.Button()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DGV_TOP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PIC_Draw, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.DGV_BOT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "1888c30b-80bc-425a-80e9-015241465b86"
        Me.BTNCancel.Location = New System.Drawing.Point(638, 7)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNCancel.TabIndex = 40
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "a3891ca2-5fa7-4e8f-b381-da01685e14e3"
        Me.BTNOk.Location = New System.Drawing.Point(558, 7)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 23)
        Me.BTNOk.TabIndex = 39
        Me.BTNOk.Text = "OK"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.DGV_TOP)
        Me.GroupBox1.Controls.Add(Me.Panel2)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(464, 180)
        Me.GroupBox1.TabIndex = 41
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Top reinforcement layers"
        '
        'DGV_TOP
        '
        Me.DGV_TOP.AllowUserToAddRows = False
        Me.DGV_TOP.AllowUserToDeleteRows = False
        Me.DGV_TOP.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_TOP.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_CT, Me.COL_RTOP, Me.COL_NRtop, Me.COL_AsTop})
        Me.DGV_TOP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_TOP.Location = New System.Drawing.Point(3, 16)
        Me.DGV_TOP.Name = "DGV_TOP"
        Me.DGV_TOP.Size = New System.Drawing.Size(458, 122)
        Me.DGV_TOP.TabIndex = 44
        '
        'COL_CT
        '
        Me.COL_CT.HeaderText = "Distance c"
        Me.COL_CT.Name = "COL_CT"
        Me.COL_CT.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_RTOP
        '
        Me.COL_RTOP.HeaderText = "Reinforcement"
        Me.COL_RTOP.Name = "COL_RTOP"
        '
        'COL_NRtop
        '
        Me.COL_NRtop.HeaderText = "No. Rebars"
        Me.COL_NRtop.Name = "COL_NRtop"
        Me.COL_NRtop.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.COL_NRtop.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_AsTop
        '
        Me.COL_AsTop.HeaderText = "Area As"
        Me.COL_AsTop.Name = "COL_AsTop"
        Me.COL_AsTop.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.COL_AsTop.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.BTN_DEL_TOP)
        Me.Panel2.Controls.Add(Me.BTN_AddTop)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(3, 138)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(458, 39)
        Me.Panel2.TabIndex = 43
        '
        'BTN_DEL_TOP
        '
        Me.BTN_DEL_TOP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BTN_DEL_TOP.Id = "3606d22b-c9df-44cb-9a00-73aa7c3bfdab"
        Me.BTN_DEL_TOP.Location = New System.Drawing.Point(188, 0)
        Me.BTN_DEL_TOP.Name = "BTN_DEL_TOP"
        Me.BTN_DEL_TOP.Size = New System.Drawing.Size(270, 39)
        Me.BTN_DEL_TOP.TabIndex = 40
        Me.BTN_DEL_TOP.Text = "Delete top reinforcement layer"
        Me.BTN_DEL_TOP.WordWrap = True
        '
        'BTN_AddTop
        '
        Me.BTN_AddTop.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_AddTop.Id = "f6025524-2759-4e9d-9727-8a27364ded2c"
        Me.BTN_AddTop.Location = New System.Drawing.Point(0, 0)
        Me.BTN_AddTop.Name = "BTN_AddTop"
        Me.BTN_AddTop.Size = New System.Drawing.Size(188, 39)
        Me.BTN_AddTop.TabIndex = 39
        Me.BTN_AddTop.Text = "Add top reinforcement layer"
        Me.BTN_AddTop.WordWrap = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 370)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(722, 39)
        Me.Panel1.TabIndex = 42
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.PIC_Draw)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Right
        Me.GroupBox2.Location = New System.Drawing.Point(464, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(258, 370)
        Me.GroupBox2.TabIndex = 43
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Section image"
        '
        'PIC_Draw
        '
        Me.PIC_Draw.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PIC_Draw.Location = New System.Drawing.Point(3, 16)
        Me.PIC_Draw.Name = "PIC_Draw"
        Me.PIC_Draw.Size = New System.Drawing.Size(252, 351)
        Me.PIC_Draw.TabIndex = 1
        Me.PIC_Draw.TabStop = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.DGV_BOT)
        Me.GroupBox3.Controls.Add(Me.Panel3)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox3.Location = New System.Drawing.Point(0, 180)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(464, 190)
        Me.GroupBox3.TabIndex = 44
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Bottom reinforcement layers"
        '
        'DGV_BOT
        '
        Me.DGV_BOT.AllowUserToAddRows = False
        Me.DGV_BOT.AllowUserToDeleteRows = False
        Me.DGV_BOT.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_BOT.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_CBOT, Me.COL_RBOT, Me.COL_NRBOT, Me.COL_ASBOT})
        Me.DGV_BOT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_BOT.Location = New System.Drawing.Point(3, 16)
        Me.DGV_BOT.Name = "DGV_BOT"
        Me.DGV_BOT.Size = New System.Drawing.Size(458, 132)
        Me.DGV_BOT.TabIndex = 44
        '
        'COL_CBOT
        '
        Me.COL_CBOT.HeaderText = "Distance c"
        Me.COL_CBOT.Name = "COL_CBOT"
        Me.COL_CBOT.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_RBOT
        '
        Me.COL_RBOT.HeaderText = "Reinforcement"
        Me.COL_RBOT.Name = "COL_RBOT"
        '
        'COL_NRBOT
        '
        Me.COL_NRBOT.HeaderText = "No. Rebars"
        Me.COL_NRBOT.Name = "COL_NRBOT"
        Me.COL_NRBOT.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.COL_NRBOT.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_ASBOT
        '
        Me.COL_ASBOT.HeaderText = "Area As"
        Me.COL_ASBOT.Name = "COL_ASBOT"
        Me.COL_ASBOT.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.COL_ASBOT.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.BTN_Del_BOT)
        Me.Panel3.Controls.Add(Me.BTN_Add_BOT)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(3, 148)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(458, 39)
        Me.Panel3.TabIndex = 43
        '
        'BTN_Del_BOT
        '
        Me.BTN_Del_BOT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BTN_Del_BOT.Id = "1f1c537d-95d9-433b-9d60-2d95c29c077b"
        Me.BTN_Del_BOT.Location = New System.Drawing.Point(188, 0)
        Me.BTN_Del_BOT.Name = "BTN_Del_BOT"
        Me.BTN_Del_BOT.Size = New System.Drawing.Size(270, 39)
        Me.BTN_Del_BOT.TabIndex = 40
        Me.BTN_Del_BOT.Text = "Delete bottom reinforcement layer"
        Me.BTN_Del_BOT.WordWrap = True
        '
        'BTN_Add_BOT
        '
        Me.BTN_Add_BOT.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_Add_BOT.Id = "3ac198a2-eddc-451e-859d-6145160826e6"
        Me.BTN_Add_BOT.Location = New System.Drawing.Point(0, 0)
        Me.BTN_Add_BOT.Name = "BTN_Add_BOT"
        Me.BTN_Add_BOT.Size = New System.Drawing.Size(188, 39)
        Me.BTN_Add_BOT.TabIndex = 39
        Me.BTN_Add_BOT.Text = "Add bottom reinforcement layer"
        Me.BTN_Add_BOT.WordWrap = True
        '
        'FRM_SlabsMultiReinforcement
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(722, 409)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Panel1)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_SlabsMultiReinforcement"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Multiple reinforcement layers"
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.DGV_TOP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.PIC_Draw, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.DGV_BOT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents DGV_TOP As System.Windows.Forms.DataGridView
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BTN_DEL_TOP As Elegant.Ui.Button
    Friend WithEvents BTN_AddTop As Elegant.Ui.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents COL_CT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_RTOP As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents COL_NRtop As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_AsTop As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents DGV_BOT As System.Windows.Forms.DataGridView
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents BTN_Del_BOT As Elegant.Ui.Button
    Friend WithEvents BTN_Add_BOT As Elegant.Ui.Button
    Friend WithEvents COL_CBOT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_RBOT As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents COL_NRBOT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_ASBOT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PIC_Draw As System.Windows.Forms.PictureBox
End Class
End Namespace
