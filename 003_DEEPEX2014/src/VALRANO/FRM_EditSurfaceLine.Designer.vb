Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_EditSurfaceLine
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
        Me.components = New System.ComponentModel.Container()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.DGR_L = New System.Windows.Forms.DataGridView()
        Me.COL_X = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Z = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BTN_Insert_L = New Elegant.Ui.Button()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.TXT_Pr1 = New System.Windows.Forms.TextBox()
        Me.RB_PrestALL = New System.Windows.Forms.RadioButton()
        Me.RB_PrestThisStage = New System.Windows.Forms.RadioButton()
        Me.TXT_Pr2 = New System.Windows.Forms.TextBox()
        Me.RB_PrestFromTo = New System.Windows.Forms.RadioButton()
        Me.GRB_Properties = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_OCR = New Elegant.Ui.TextBox()
        Me.CBX_Index = New System.Windows.Forms.ComboBox()
        Me.LAB_Index = New System.Windows.Forms.Label()
        Me.GRB_Parameters = New System.Windows.Forms.GroupBox()
        Me.DGV_P = New System.Windows.Forms.DataGridView()
        Me.COL_0 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TXT_MoveDown = New Elegant.Ui.TextBox()
        Me.BTN_Move = New Elegant.Ui.Button()
        Me.TXT_MoveUp = New Elegant.Ui.TextBox()
        Me.BTN_MoveUp = New Elegant.Ui.Button()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.BTN_PasteFromClipboard = New Elegant.Ui.Button()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DGR_L, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GRB_Properties.SuspendLayout()
        Me.GRB_Parameters.SuspendLayout()
        CType(Me.DGV_P, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.DGR_L)
        Me.GroupBox1.Controls.Add(Me.BTN_PasteFromClipboard)
        Me.GroupBox1.Controls.Add(Me.BTN_Insert_L)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(212, 343)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Coordinates"
        '
        'DGR_L
        '
        Me.DGR_L.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.DGR_L.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR_L.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_X, Me.COL_Z})
        Me.DGR_L.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGR_L.Location = New System.Drawing.Point(3, 16)
        Me.DGR_L.Name = "DGR_L"
        Me.DGR_L.RowHeadersWidth = 60
        Me.DGR_L.Size = New System.Drawing.Size(206, 278)
        Me.DGR_L.TabIndex = 0
        '
        'COL_X
        '
        Me.COL_X.HeaderText = "X"
        Me.COL_X.MinimumWidth = 30
        Me.COL_X.Name = "COL_X"
        Me.COL_X.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_X.Width = 60
        '
        'COL_Z
        '
        Me.COL_Z.HeaderText = "Z"
        Me.COL_Z.MinimumWidth = 30
        Me.COL_Z.Name = "COL_Z"
        Me.COL_Z.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Z.Width = 60
        '
        'BTN_Insert_L
        '
        Me.BTN_Insert_L.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_Insert_L.Id = "fb2407b3-85aa-4417-a9c9-f546ff328982"
        Me.BTN_Insert_L.Location = New System.Drawing.Point(3, 317)
        Me.BTN_Insert_L.Name = "BTN_Insert_L"
        Me.BTN_Insert_L.Size = New System.Drawing.Size(206, 23)
        Me.BTN_Insert_L.TabIndex = 2
        Me.BTN_Insert_L.Text = "Insert new point"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 454)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(614, 22)
        Me.Panel1.TabIndex = 2
        Me.Panel1.Text = "Panel1"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "372bfc98-2dbe-454c-832e-a92582ffb0fb"
        Me.BTNOk.Location = New System.Drawing.Point(441, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 22)
        Me.BTNOk.TabIndex = 39
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(516, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(23, 22)
        Me.Panel2.TabIndex = 41
        Me.Panel2.Text = "Panel2"
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "9252a341-2a1a-467a-a89b-72ebc2974599"
        Me.BTNCancel.Location = New System.Drawing.Point(539, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 22)
        Me.BTNCancel.TabIndex = 40
        Me.BTNCancel.Text = "Cancel"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.TXT_Pr1)
        Me.GroupBox8.Controls.Add(Me.RB_PrestALL)
        Me.GroupBox8.Controls.Add(Me.RB_PrestThisStage)
        Me.GroupBox8.Controls.Add(Me.TXT_Pr2)
        Me.GroupBox8.Controls.Add(Me.RB_PrestFromTo)
        Me.GroupBox8.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox8.Location = New System.Drawing.Point(0, 393)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(614, 61)
        Me.GroupBox8.TabIndex = 49
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Apply Changes to Stages"
        Me.GroupBox8.Visible = False
        '
        'TXT_Pr1
        '
        Me.TXT_Pr1.Location = New System.Drawing.Point(86, 35)
        Me.TXT_Pr1.Name = "TXT_Pr1"
        Me.TXT_Pr1.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Pr1.TabIndex = 2
        Me.TXT_Pr1.Text = "0"
        '
        'RB_PrestALL
        '
        Me.RB_PrestALL.Checked = True
        Me.RB_PrestALL.Location = New System.Drawing.Point(6, 19)
        Me.RB_PrestALL.Name = "RB_PrestALL"
        Me.RB_PrestALL.Size = New System.Drawing.Size(80, 18)
        Me.RB_PrestALL.TabIndex = 4
        Me.RB_PrestALL.TabStop = True
        Me.RB_PrestALL.Text = "All Stages"
        '
        'RB_PrestThisStage
        '
        Me.RB_PrestThisStage.Location = New System.Drawing.Point(86, 18)
        Me.RB_PrestThisStage.Name = "RB_PrestThisStage"
        Me.RB_PrestThisStage.Size = New System.Drawing.Size(152, 18)
        Me.RB_PrestThisStage.TabIndex = 0
        Me.RB_PrestThisStage.Text = "This Stage Only"
        '
        'TXT_Pr2
        '
        Me.TXT_Pr2.Location = New System.Drawing.Point(158, 35)
        Me.TXT_Pr2.Name = "TXT_Pr2"
        Me.TXT_Pr2.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Pr2.TabIndex = 3
        '
        'RB_PrestFromTo
        '
        Me.RB_PrestFromTo.Location = New System.Drawing.Point(6, 36)
        Me.RB_PrestFromTo.Name = "RB_PrestFromTo"
        Me.RB_PrestFromTo.Size = New System.Drawing.Size(168, 18)
        Me.RB_PrestFromTo.TabIndex = 1
        Me.RB_PrestFromTo.Text = "From Stage                      to"
        '
        'GRB_Properties
        '
        Me.GRB_Properties.Controls.Add(Me.Label1)
        Me.GRB_Properties.Controls.Add(Me.TXT_OCR)
        Me.GRB_Properties.Controls.Add(Me.CBX_Index)
        Me.GRB_Properties.Controls.Add(Me.LAB_Index)
        Me.GRB_Properties.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Properties.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_Properties.Location = New System.Drawing.Point(212, 0)
        Me.GRB_Properties.Name = "GRB_Properties"
        Me.GRB_Properties.Size = New System.Drawing.Size(402, 88)
        Me.GRB_Properties.TabIndex = 50
        Me.GRB_Properties.TabStop = False
        Me.GRB_Properties.Text = "Properties"
        Me.GRB_Properties.Visible = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(38, 60)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 17)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "OCR"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_OCR
        '
        Me.TXT_OCR.Id = "1d07d4bc-3298-4d63-a712-a78e8b015c37"
        Me.TXT_OCR.Location = New System.Drawing.Point(113, 58)
        Me.TXT_OCR.Name = "TXT_OCR"
        Me.TXT_OCR.Size = New System.Drawing.Size(74, 21)
        Me.TXT_OCR.TabIndex = 4
        Me.TXT_OCR.Text = "1"
        '
        'CBX_Index
        '
        Me.CBX_Index.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_Index.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Index.FormattingEnabled = True
        Me.CBX_Index.Location = New System.Drawing.Point(3, 29)
        Me.CBX_Index.Name = "CBX_Index"
        Me.CBX_Index.Size = New System.Drawing.Size(396, 21)
        Me.CBX_Index.TabIndex = 1
        '
        'LAB_Index
        '
        Me.LAB_Index.AutoSize = True
        Me.LAB_Index.Dock = System.Windows.Forms.DockStyle.Top
        Me.LAB_Index.Location = New System.Drawing.Point(3, 16)
        Me.LAB_Index.Name = "LAB_Index"
        Me.LAB_Index.Size = New System.Drawing.Size(88, 13)
        Me.LAB_Index.TabIndex = 0
        Me.LAB_Index.Text = "Soil type property"
        '
        'GRB_Parameters
        '
        Me.GRB_Parameters.Controls.Add(Me.DGV_P)
        Me.GRB_Parameters.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_Parameters.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_Parameters.Location = New System.Drawing.Point(212, 88)
        Me.GRB_Parameters.Name = "GRB_Parameters"
        Me.GRB_Parameters.Size = New System.Drawing.Size(402, 255)
        Me.GRB_Parameters.TabIndex = 51
        Me.GRB_Parameters.TabStop = False
        Me.GRB_Parameters.Text = "Parameters each stage"
        '
        'DGV_P
        '
        Me.DGV_P.AllowUserToAddRows = False
        Me.DGV_P.AllowUserToDeleteRows = False
        Me.DGV_P.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.DGV_P.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_P.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_0, Me.Col2, Me.COL_3})
        Me.DGV_P.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_P.Location = New System.Drawing.Point(3, 16)
        Me.DGV_P.Name = "DGV_P"
        Me.DGV_P.RowHeadersWidth = 60
        Me.DGV_P.Size = New System.Drawing.Size(396, 236)
        Me.DGV_P.TabIndex = 0
        '
        'COL_0
        '
        Me.COL_0.HeaderText = "Column1"
        Me.COL_0.Name = "COL_0"
        Me.COL_0.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Col2
        '
        Me.Col2.HeaderText = "Column2"
        Me.Col2.Name = "Col2"
        Me.Col2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_3
        '
        Me.COL_3.HeaderText = "Column3"
        Me.COL_3.Name = "COL_3"
        Me.COL_3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TXT_MoveDown)
        Me.GroupBox2.Controls.Add(Me.BTN_Move)
        Me.GroupBox2.Controls.Add(Me.TXT_MoveUp)
        Me.GroupBox2.Controls.Add(Me.BTN_MoveUp)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(0, 343)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(614, 50)
        Me.GroupBox2.TabIndex = 52
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Move elevations for all points"
        '
        'TXT_MoveDown
        '
        Me.TXT_MoveDown.Id = "08aeda32-ea0b-4b48-9c7b-781609069335"
        Me.TXT_MoveDown.Location = New System.Drawing.Point(325, 20)
        Me.TXT_MoveDown.Name = "TXT_MoveDown"
        Me.TXT_MoveDown.Size = New System.Drawing.Size(74, 21)
        Me.TXT_MoveDown.TabIndex = 3
        Me.TXT_MoveDown.Text = "1"
        '
        'BTN_Move
        '
        Me.BTN_Move.Id = "ab6445c9-719a-4ba0-8adb-6bc05fb9a1bc"
        Me.BTN_Move.Location = New System.Drawing.Point(218, 14)
        Me.BTN_Move.Name = "BTN_Move"
        Me.BTN_Move.Size = New System.Drawing.Size(97, 33)
        Me.BTN_Move.TabIndex = 2
        Me.BTN_Move.Text = "Move down"
        '
        'TXT_MoveUp
        '
        Me.TXT_MoveUp.Id = "c711a9cd-355a-49e4-8ffe-24fc41a0cf78"
        Me.TXT_MoveUp.Location = New System.Drawing.Point(116, 20)
        Me.TXT_MoveUp.Name = "TXT_MoveUp"
        Me.TXT_MoveUp.Size = New System.Drawing.Size(74, 21)
        Me.TXT_MoveUp.TabIndex = 1
        Me.TXT_MoveUp.Text = "1"
        '
        'BTN_MoveUp
        '
        Me.BTN_MoveUp.Id = "b93feb30-be7e-41db-bd4a-99743c63e1fe"
        Me.BTN_MoveUp.Location = New System.Drawing.Point(9, 14)
        Me.BTN_MoveUp.Name = "BTN_MoveUp"
        Me.BTN_MoveUp.Size = New System.Drawing.Size(97, 33)
        Me.BTN_MoveUp.TabIndex = 0
        Me.BTN_MoveUp.Text = "Move up"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'BTN_PasteFromClipboard
        '
        Me.BTN_PasteFromClipboard.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_PasteFromClipboard.Id = "06a49e89-1213-4f18-8379-63b388747ba9"
        Me.BTN_PasteFromClipboard.Location = New System.Drawing.Point(3, 294)
        Me.BTN_PasteFromClipboard.Name = "BTN_PasteFromClipboard"
        Me.BTN_PasteFromClipboard.Size = New System.Drawing.Size(206, 23)
        Me.BTN_PasteFromClipboard.TabIndex = 3
        Me.BTN_PasteFromClipboard.Text = "Paste from clipboard"
        '
        'FRM_EditSurfaceLine
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(614, 476)
        Me.Controls.Add(Me.GRB_Parameters)
        Me.Controls.Add(Me.GRB_Properties)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox8)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MinimizeBox = False
        Me.Name = "FRM_EditSurfaceLine"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Line Point Data"
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.DGR_L, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GRB_Properties.ResumeLayout(False)
        Me.GRB_Properties.PerformLayout()
        Me.GRB_Parameters.ResumeLayout(False)
        CType(Me.DGV_P, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents DGR_L As System.Windows.Forms.DataGridView
    Friend WithEvents BTN_Insert_L As Elegant.Ui.Button
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Pr1 As System.Windows.Forms.TextBox
    Friend WithEvents RB_PrestALL As System.Windows.Forms.RadioButton
    Friend WithEvents RB_PrestThisStage As System.Windows.Forms.RadioButton
    Friend WithEvents TXT_Pr2 As System.Windows.Forms.TextBox
    Friend WithEvents RB_PrestFromTo As System.Windows.Forms.RadioButton
    Friend WithEvents COL_X As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Z As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GRB_Properties As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_Index As System.Windows.Forms.Label
    Friend WithEvents CBX_Index As System.Windows.Forms.ComboBox
    Friend WithEvents Panel2 As Elegant.Ui.Panel
    Friend WithEvents GRB_Parameters As System.Windows.Forms.GroupBox
    Friend WithEvents DGV_P As System.Windows.Forms.DataGridView
    Friend WithEvents COL_0 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_MoveUp As Elegant.Ui.TextBox
    Friend WithEvents BTN_MoveUp As Elegant.Ui.Button
    Friend WithEvents TXT_MoveDown As Elegant.Ui.TextBox
    Friend WithEvents BTN_Move As Elegant.Ui.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXT_OCR As Elegant.Ui.TextBox
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents BTN_PasteFromClipboard As Elegant.Ui.Button
End Class
End Namespace
