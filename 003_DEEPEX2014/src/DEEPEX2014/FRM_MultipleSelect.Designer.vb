Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_MultipleSelect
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(FRM_MultipleSelect))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LST_Items = New System.Windows.Forms.ListBox()
        Me.RB_Points = New System.Windows.Forms.RadioButton()
        Me.RB_LineLoads = New System.Windows.Forms.RadioButton()
        Me.RB_Surcharges = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_Z = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_X = New System.Windows.Forms.TextBox()
        Me.RB_Footings = New System.Windows.Forms.RadioButton()
        Me.RB_Supports = New System.Windows.Forms.RadioButton()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.RB_Trains = New System.Windows.Forms.RadioButton()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(10, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(326, 37)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Multiple items have been found at selected coordinates. Select which item you want" &
    " to edit."
        '
        'LST_Items
        '
        Me.LST_Items.ItemHeight = 16
        Me.LST_Items.Location = New System.Drawing.Point(154, 83)
        Me.LST_Items.Name = "LST_Items"
        Me.LST_Items.Size = New System.Drawing.Size(144, 132)
        Me.LST_Items.TabIndex = 1
        '
        'RB_Points
        '
        Me.RB_Points.Enabled = False
        Me.RB_Points.Location = New System.Drawing.Point(19, 102)
        Me.RB_Points.Name = "RB_Points"
        Me.RB_Points.Size = New System.Drawing.Size(144, 18)
        Me.RB_Points.TabIndex = 2
        Me.RB_Points.Text = "Coordinate Points"
        '
        'RB_LineLoads
        '
        Me.RB_LineLoads.Enabled = False
        Me.RB_LineLoads.Location = New System.Drawing.Point(19, 129)
        Me.RB_LineLoads.Name = "RB_LineLoads"
        Me.RB_LineLoads.Size = New System.Drawing.Size(144, 19)
        Me.RB_LineLoads.TabIndex = 3
        Me.RB_LineLoads.Text = "Line Loads"
        '
        'RB_Surcharges
        '
        Me.RB_Surcharges.Enabled = False
        Me.RB_Surcharges.Location = New System.Drawing.Point(19, 157)
        Me.RB_Surcharges.Name = "RB_Surcharges"
        Me.RB_Surcharges.Size = New System.Drawing.Size(106, 18)
        Me.RB_Surcharges.TabIndex = 4
        Me.RB_Surcharges.Text = "Surcharges"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(19, 83)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(106, 19)
        Me.Label2.TabIndex = 27
        Me.Label2.Text = "Available Types"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(182, 46)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(20, 19)
        Me.Label3.TabIndex = 31
        Me.Label3.Text = "Z"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Z
        '
        Me.TXT_Z.Enabled = False
        Me.TXT_Z.Location = New System.Drawing.Point(202, 46)
        Me.TXT_Z.Name = "TXT_Z"
        Me.TXT_Z.Size = New System.Drawing.Size(57, 22)
        Me.TXT_Z.TabIndex = 29
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(10, 46)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(86, 19)
        Me.Label4.TabIndex = 30
        Me.Label4.Text = "Examined X"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_X
        '
        Me.TXT_X.Enabled = False
        Me.TXT_X.Location = New System.Drawing.Point(96, 46)
        Me.TXT_X.Name = "TXT_X"
        Me.TXT_X.Size = New System.Drawing.Size(58, 22)
        Me.TXT_X.TabIndex = 28
        '
        'RB_Footings
        '
        Me.RB_Footings.Enabled = False
        Me.RB_Footings.Location = New System.Drawing.Point(19, 185)
        Me.RB_Footings.Name = "RB_Footings"
        Me.RB_Footings.Size = New System.Drawing.Size(106, 18)
        Me.RB_Footings.TabIndex = 35
        Me.RB_Footings.Text = "Footings"
        '
        'RB_Supports
        '
        Me.RB_Supports.Enabled = False
        Me.RB_Supports.Location = New System.Drawing.Point(19, 212)
        Me.RB_Supports.Name = "RB_Supports"
        Me.RB_Supports.Size = New System.Drawing.Size(125, 19)
        Me.RB_Supports.TabIndex = 36
        Me.RB_Supports.Text = "Wall Supports"
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'BTNOk
        '
        Me.BTNOk.Id = "25c60ddf-656a-4f6e-bae3-78b338dbedf1"
        Me.BTNOk.Location = New System.Drawing.Point(154, 232)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(67, 26)
        Me.BTNOk.TabIndex = 38
        Me.BTNOk.Text = "EDIT"
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "76111709-4b55-4a0e-903c-7f98fe2b5eb1"
        Me.BTNCancel.Location = New System.Drawing.Point(230, 232)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(68, 26)
        Me.BTNCancel.TabIndex = 39
        Me.BTNCancel.Text = "Cancel"
        '
        'RB_Trains
        '
        Me.RB_Trains.Enabled = False
        Me.RB_Trains.Location = New System.Drawing.Point(19, 238)
        Me.RB_Trains.Name = "RB_Trains"
        Me.RB_Trains.Size = New System.Drawing.Size(125, 18)
        Me.RB_Trains.TabIndex = 40
        Me.RB_Trains.Text = "Trains & Tracks"
        '
        'FRM_MultipleSelect
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(288, 262)
        Me.Controls.Add(Me.RB_Trains)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.BTNOk)
        Me.Controls.Add(Me.LST_Items)
        Me.Controls.Add(Me.RB_Supports)
        Me.Controls.Add(Me.RB_Footings)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TXT_Z)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TXT_X)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.RB_Surcharges)
        Me.Controls.Add(Me.RB_LineLoads)
        Me.Controls.Add(Me.RB_Points)
        Me.Controls.Add(Me.Label1)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_MultipleSelect"
        Me.ShowInTaskbar = False
        Me.Text = "Available Items for Selection"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents RB_Points As System.Windows.Forms.RadioButton
    Friend WithEvents RB_LineLoads As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Surcharges As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_Z As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TXT_X As System.Windows.Forms.TextBox
    Friend WithEvents RB_Footings As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Supports As System.Windows.Forms.RadioButton
    Friend WithEvents LST_Items As System.Windows.Forms.ListBox
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents RB_Trains As RadioButton
End Class
End Namespace
