Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_StageTime
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents DGR As System.Windows.Forms.DataGridView
    Friend WithEvents COL_Start As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_End As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Duration As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Overlap As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents FormFrameSkinner1 As Global.Elegant.Ui.FormFrameSkinner

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents BTNOk As System.Windows.Forms.Button
    Friend WithEvents BTNCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_AutoTrack As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TXT_Overlap As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TXT_Duration As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CAL_END As System.Windows.Forms.MonthCalendar
    Friend WithEvents CAL_START As System.Windows.Forms.MonthCalendar
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents BTN_MoveAll As System.Windows.Forms.Button
    Friend WithEvents TXT_MoveAll As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_StageTime))
        Me.BTNOk = New System.Windows.Forms.Button()
        Me.BTNCancel = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.DGR = New System.Windows.Forms.DataGridView()
        Me.COL_Start = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_End = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Duration = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Overlap = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CHK_AutoTrack = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TXT_Duration = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_Overlap = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CAL_END = New System.Windows.Forms.MonthCalendar()
        Me.CAL_START = New System.Windows.Forms.MonthCalendar()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.BTN_MoveAll = New System.Windows.Forms.Button()
        Me.TXT_MoveAll = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.FormFrameSkinner1 = New Global.Elegant.Ui.FormFrameSkinner()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'BTNOk
        '
        Me.BTNOk.Location = New System.Drawing.Point(628, 392)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(56, 24)
        Me.BTNOk.TabIndex = 28
        Me.BTNOk.Text = "OK"
        '
        'BTNCancel
        '
        Me.BTNCancel.Location = New System.Drawing.Point(690, 392)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(48, 24)
        Me.BTNCancel.TabIndex = 29
        Me.BTNCancel.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.DGR)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(486, 383)
        Me.GroupBox1.TabIndex = 30
        Me.GroupBox1.TabStop = False
        '
        'DGR
        '
        Me.DGR.AllowUserToAddRows = False
        Me.DGR.AllowUserToDeleteRows = False
        Me.DGR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_Start, Me.COL_End, Me.COL_Duration, Me.COL_Overlap})
        Me.DGR.Location = New System.Drawing.Point(6, 14)
        Me.DGR.MultiSelect = False
        Me.DGR.Name = "DGR"
        Me.DGR.Size = New System.Drawing.Size(474, 360)
        Me.DGR.TabIndex = 36
        '
        'COL_Start
        '
        Me.COL_Start.HeaderText = "Start Date"
        Me.COL_Start.Name = "COL_Start"
        Me.COL_Start.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Start.ToolTipText = "Define the start date of a"
        '
        'COL_End
        '
        Me.COL_End.HeaderText = "End Date"
        Me.COL_End.Name = "COL_End"
        Me.COL_End.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_End.ToolTipText = "Define the end date for a stage"
        '
        'COL_Duration
        '
        Me.COL_Duration.HeaderText = "Duration"
        Me.COL_Duration.Name = "COL_Duration"
        Me.COL_Duration.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Duration.ToolTipText = "Stage duration = how long the stage starts"
        '
        'COL_Overlap
        '
        Me.COL_Overlap.HeaderText = "Overlap"
        Me.COL_Overlap.Name = "COL_Overlap"
        Me.COL_Overlap.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Overlap.ToolTipText = "Time overlap with previous stage"
        '
        'CHK_AutoTrack
        '
        Me.CHK_AutoTrack.Checked = True
        Me.CHK_AutoTrack.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_AutoTrack.Location = New System.Drawing.Point(211, 386)
        Me.CHK_AutoTrack.Name = "CHK_AutoTrack"
        Me.CHK_AutoTrack.Size = New System.Drawing.Size(144, 48)
        Me.CHK_AutoTrack.TabIndex = 57
        Me.CHK_AutoTrack.Text = "Automatically track date changes from stage to stage"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(19, 388)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 16)
        Me.Label3.TabIndex = 51
        Me.Label3.Text = "Stage Duration"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(171, 410)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 16)
        Me.Label5.TabIndex = 56
        Me.Label5.Text = "days"
        '
        'TXT_Duration
        '
        Me.TXT_Duration.Location = New System.Drawing.Point(115, 386)
        Me.TXT_Duration.Name = "TXT_Duration"
        Me.TXT_Duration.Size = New System.Drawing.Size(56, 20)
        Me.TXT_Duration.TabIndex = 52
        Me.TXT_Duration.Text = "30"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(171, 386)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 16)
        Me.Label4.TabIndex = 53
        Me.Label4.Text = "days"
        '
        'TXT_Overlap
        '
        Me.TXT_Overlap.Location = New System.Drawing.Point(115, 410)
        Me.TXT_Overlap.Name = "TXT_Overlap"
        Me.TXT_Overlap.Size = New System.Drawing.Size(56, 20)
        Me.TXT_Overlap.TabIndex = 55
        Me.TXT_Overlap.Text = "30"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(-4, 410)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(117, 24)
        Me.Label6.TabIndex = 54
        Me.Label6.Text = "Overlap with previous stage"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Blue
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(5, 193)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(178, 21)
        Me.Label2.TabIndex = 50
        Me.Label2.Text = "End Date for Stage"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Blue
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(5, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(178, 16)
        Me.Label1.TabIndex = 49
        Me.Label1.Text = "Start Date for Stage"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CAL_END
        '
        Me.CAL_END.Location = New System.Drawing.Point(3, 212)
        Me.CAL_END.MaxSelectionCount = 1
        Me.CAL_END.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.CAL_END.Name = "CAL_END"
        Me.CAL_END.ShowToday = False
        Me.CAL_END.TabIndex = 48
        Me.CAL_END.TitleBackColor = System.Drawing.Color.Blue
        Me.CAL_END.TitleForeColor = System.Drawing.Color.White
        '
        'CAL_START
        '
        Me.CAL_START.Location = New System.Drawing.Point(3, 32)
        Me.CAL_START.MaxSelectionCount = 1
        Me.CAL_START.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.CAL_START.Name = "CAL_START"
        Me.CAL_START.ShowToday = False
        Me.CAL_START.TabIndex = 47
        Me.CAL_START.TitleBackColor = System.Drawing.Color.Blue
        Me.CAL_START.TitleForeColor = System.Drawing.Color.White
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'BTN_MoveAll
        '
        Me.BTN_MoveAll.Location = New System.Drawing.Point(363, 389)
        Me.BTN_MoveAll.Name = "BTN_MoveAll"
        Me.BTN_MoveAll.Size = New System.Drawing.Size(80, 40)
        Me.BTN_MoveAll.TabIndex = 33
        Me.BTN_MoveAll.Text = "Move Project Dates by"
        '
        'TXT_MoveAll
        '
        Me.TXT_MoveAll.Location = New System.Drawing.Point(451, 400)
        Me.TXT_MoveAll.Name = "TXT_MoveAll"
        Me.TXT_MoveAll.Size = New System.Drawing.Size(32, 20)
        Me.TXT_MoveAll.TabIndex = 34
        Me.TXT_MoveAll.Text = "100"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(483, 400)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(40, 16)
        Me.Label7.TabIndex = 35
        Me.Label7.Text = "days"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.CAL_START)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.CAL_END)
        Me.GroupBox2.Location = New System.Drawing.Point(492, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(246, 383)
        Me.GroupBox2.TabIndex = 51
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Date Pickers"
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'FRM_StageTime
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(757, 447)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.CHK_AutoTrack)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TXT_MoveAll)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.BTN_MoveAll)
        Me.Controls.Add(Me.TXT_Duration)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TXT_Overlap)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.BTNOk)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_StageTime"
        Me.ShowInTaskbar = False
        Me.Text = "Time Options for Stage"
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
