Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_WallSegmentItemSelect
    Inherits System.Windows.Forms.Form

    'Form fremskriver slipper du dispose for å rydde opp i komponentlista.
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

    'Kreves av Windows Form-utformeren
    Private components As System.ComponentModel.IContainer

    'MERK: Den følgende prosedyren kreves av Windows Form-utformeren
    'Kan endres med Windows Form-utformeren.  
    'Ikke redigier den i den kodeeditoren.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CBX_WP = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CBX_WSEG = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CBX_Item = New System.Windows.Forms.ComboBox()
        Me.PAN_ITEM = New System.Windows.Forms.Panel()
        Me.Panel3.SuspendLayout()
        Me.PAN_ITEM.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Transparent
        Me.Panel3.Controls.Add(Me.BTNOk)
        Me.Panel3.Controls.Add(Me.Panel4)
        Me.Panel3.Controls.Add(Me.BTNCancel)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 119)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(469, 27)
        Me.Panel3.TabIndex = 62
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "871f5014-167d-4a8f-ac48-b9cecb463d4f"
        Me.BTNOk.Location = New System.Drawing.Point(334, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(48, 27)
        Me.BTNOk.TabIndex = 59
        Me.BTNOk.Text = "OK"
        '
        'Panel4
        '
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel4.Location = New System.Drawing.Point(382, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(28, 27)
        Me.Panel4.TabIndex = 61
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "2262e181-ffc7-4e71-9dfb-8fe52c94c8cd"
        Me.BTNCancel.Location = New System.Drawing.Point(410, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(59, 27)
        Me.BTNCancel.TabIndex = 60
        Me.BTNCancel.Text = "Cancel"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(78, 15)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(181, 16)
        Me.Label7.TabIndex = 79
        Me.Label7.Text = "Select Wall Perimeter"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CBX_WP
        '
        Me.CBX_WP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WP.FormattingEnabled = True
        Me.CBX_WP.Location = New System.Drawing.Point(262, 12)
        Me.CBX_WP.Name = "CBX_WP"
        Me.CBX_WP.Size = New System.Drawing.Size(189, 21)
        Me.CBX_WP.TabIndex = 78
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(78, 42)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(181, 16)
        Me.Label1.TabIndex = 81
        Me.Label1.Text = "Select Wall Segment"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CBX_WSEG
        '
        Me.CBX_WSEG.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WSEG.FormattingEnabled = True
        Me.CBX_WSEG.Location = New System.Drawing.Point(262, 39)
        Me.CBX_WSEG.Name = "CBX_WSEG"
        Me.CBX_WSEG.Size = New System.Drawing.Size(189, 21)
        Me.CBX_WSEG.TabIndex = 80
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(78, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(181, 16)
        Me.Label2.TabIndex = 83
        Me.Label2.Text = "Select Wall Item"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CBX_Item
        '
        Me.CBX_Item.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Item.FormattingEnabled = True
        Me.CBX_Item.Location = New System.Drawing.Point(262, 7)
        Me.CBX_Item.Name = "CBX_Item"
        Me.CBX_Item.Size = New System.Drawing.Size(189, 21)
        Me.CBX_Item.TabIndex = 82
        '
        'PAN_ITEM
        '
        Me.PAN_ITEM.Controls.Add(Me.Label2)
        Me.PAN_ITEM.Controls.Add(Me.CBX_Item)
        Me.PAN_ITEM.Location = New System.Drawing.Point(0, 59)
        Me.PAN_ITEM.Name = "PAN_ITEM"
        Me.PAN_ITEM.Size = New System.Drawing.Size(457, 43)
        Me.PAN_ITEM.TabIndex = 84
        '
        'FRM_WallSegmentItemSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(469, 146)
        Me.Controls.Add(Me.PAN_ITEM)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CBX_WSEG)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.CBX_WP)
        Me.Controls.Add(Me.Panel3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_WallSegmentItemSelect"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Select wall segment or wall item (pile etc)"
        Me.Panel3.ResumeLayout(False)
        Me.PAN_ITEM.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CBX_WP As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CBX_WSEG As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CBX_Item As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_ITEM As System.Windows.Forms.Panel
End Class
End Namespace
