Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_ElementConnector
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
        Me.BTNOk = New System.Windows.Forms.Button()
        Me.Panel6 = New Elegant.Ui.Panel()
        Me.BTNCancel = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GRB = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CBX_TYPE = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CBX_Item = New System.Windows.Forms.ComboBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.CBX_ITEMTYPE = New System.Windows.Forms.ComboBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.LST = New System.Windows.Forms.ListBox()
        Me.RBTN_Delete1 = New Elegant.Ui.Button()
        Me.RBTN_New1 = New Elegant.Ui.Button()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GRB.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel6)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 421)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(645, 32)
        Me.Panel1.TabIndex = 2
        '
        'BTNOk
        '
        Me.BTNOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Location = New System.Drawing.Point(476, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 32)
        Me.BTNOk.TabIndex = 45
        Me.BTNOk.Text = "OK"
        Me.BTNOk.UseVisualStyleBackColor = False
        '
        'Panel6
        '
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel6.Location = New System.Drawing.Point(551, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(19, 32)
        Me.Panel6.TabIndex = 44
        Me.Panel6.Text = "Panel6"
        '
        'BTNCancel
        '
        Me.BTNCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Location = New System.Drawing.Point(570, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 32)
        Me.BTNCancel.TabIndex = 46
        Me.BTNCancel.Text = "Cancel"
        Me.BTNCancel.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GRB)
        Me.GroupBox1.Controls.Add(Me.GroupBox9)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(645, 421)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Connectors"
        '
        'GRB
        '
        Me.GRB.Controls.Add(Me.Label2)
        Me.GRB.Controls.Add(Me.CBX_TYPE)
        Me.GRB.Controls.Add(Me.Label1)
        Me.GRB.Controls.Add(Me.CBX_Item)
        Me.GRB.Controls.Add(Me.Label44)
        Me.GRB.Controls.Add(Me.CBX_ITEMTYPE)
        Me.GRB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB.Location = New System.Drawing.Point(220, 16)
        Me.GRB.Name = "GRB"
        Me.GRB.Size = New System.Drawing.Size(422, 402)
        Me.GRB.TabIndex = 45
        Me.GRB.TabStop = False
        Me.GRB.Text = "Connection Properties"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(22, 108)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(129, 18)
        Me.Label2.TabIndex = 41
        Me.Label2.Text = "Connection type"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_TYPE
        '
        Me.CBX_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TYPE.FormattingEnabled = True
        Me.CBX_TYPE.Items.AddRange(New Object() {"Pin connection", "Fixed connection", "User defined"})
        Me.CBX_TYPE.Location = New System.Drawing.Point(157, 105)
        Me.CBX_TYPE.Name = "CBX_TYPE"
        Me.CBX_TYPE.Size = New System.Drawing.Size(255, 21)
        Me.CBX_TYPE.TabIndex = 40
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(22, 69)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(129, 18)
        Me.Label1.TabIndex = 39
        Me.Label1.Text = "Connected Item"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Item
        '
        Me.CBX_Item.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Item.FormattingEnabled = True
        Me.CBX_Item.Location = New System.Drawing.Point(157, 66)
        Me.CBX_Item.Name = "CBX_Item"
        Me.CBX_Item.Size = New System.Drawing.Size(255, 21)
        Me.CBX_Item.TabIndex = 38
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(22, 30)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(129, 18)
        Me.Label44.TabIndex = 37
        Me.Label44.Text = "Connected item type"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_ITEMTYPE
        '
        Me.CBX_ITEMTYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ITEMTYPE.FormattingEnabled = True
        Me.CBX_ITEMTYPE.Location = New System.Drawing.Point(157, 27)
        Me.CBX_ITEMTYPE.Name = "CBX_ITEMTYPE"
        Me.CBX_ITEMTYPE.Size = New System.Drawing.Size(255, 21)
        Me.CBX_ITEMTYPE.TabIndex = 0
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.Panel2)
        Me.GroupBox9.Controls.Add(Me.RBTN_Delete1)
        Me.GroupBox9.Controls.Add(Me.RBTN_New1)
        Me.GroupBox9.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox9.Location = New System.Drawing.Point(3, 16)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(217, 402)
        Me.GroupBox9.TabIndex = 44
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Connectors"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.LST)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(3, 16)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(211, 319)
        Me.Panel2.TabIndex = 6
        '
        'LST
        '
        Me.LST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST.Location = New System.Drawing.Point(0, 0)
        Me.LST.Name = "LST"
        Me.LST.Size = New System.Drawing.Size(211, 319)
        Me.LST.TabIndex = 0
        '
        'RBTN_Delete1
        '
        Me.RBTN_Delete1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_Delete1.Id = "f61c0045-1daa-47be-b037-1091e060b531"
        Me.RBTN_Delete1.Location = New System.Drawing.Point(3, 335)
        Me.RBTN_Delete1.Name = "RBTN_Delete1"
        Me.RBTN_Delete1.Size = New System.Drawing.Size(211, 32)
        Me.RBTN_Delete1.TabIndex = 5
        Me.RBTN_Delete1.Text = "Delete Selected Connector"
        Me.RBTN_Delete1.WordWrap = True
        '
        'RBTN_New1
        '
        Me.RBTN_New1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_New1.Id = "948b8bc3-c5ac-4f76-8e80-937af6b7557a"
        Me.RBTN_New1.Location = New System.Drawing.Point(3, 367)
        Me.RBTN_New1.Name = "RBTN_New1"
        Me.RBTN_New1.Size = New System.Drawing.Size(211, 32)
        Me.RBTN_New1.TabIndex = 4
        Me.RBTN_New1.Text = "Add New Connector"
        Me.RBTN_New1.WordWrap = True
        '
        'FRM_ElementConnector
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(645, 453)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_ElementConnector"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Element Connector Data"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GRB.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BTNOk As System.Windows.Forms.Button
    Private WithEvents Panel6 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GRB As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_ITEMTYPE As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents LST As System.Windows.Forms.ListBox
    Friend WithEvents RBTN_Delete1 As Elegant.Ui.Button
    Friend WithEvents RBTN_New1 As Elegant.Ui.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CBX_TYPE As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CBX_Item As System.Windows.Forms.ComboBox
    Friend WithEvents Label44 As System.Windows.Forms.Label
End Class
End Namespace
