Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_Frame3Dsummary
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.TAB = New System.Windows.Forms.TabControl()
        Me.TXT_Model = New System.Windows.Forms.TextBox()
        Me.DGR_Sum = New System.Windows.Forms.DataGridView()
        Me.DGR_Wall = New System.Windows.Forms.DataGridView()
        Me.DGR_Sup = New System.Windows.Forms.DataGridView()
        Me.DGR_Wales = New System.Windows.Forms.DataGridView()
        Me.DGR_Water = New System.Windows.Forms.DataGridView()
        Me.DGR_Exc = New System.Windows.Forms.DataGridView()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.TAB.Location = New System.Drawing.Point(8, 8)
        Me.TAB.Size = New System.Drawing.Size(700, 420)
        Me.TAB.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.TXT_Model.Multiline = True
        Me.TXT_Model.ReadOnly = True
        Me.TXT_Model.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TXT_Model.Dock = System.Windows.Forms.DockStyle.Fill
        AddPage("3D model", Me.TXT_Model)
        AddPage("Cost summary", Me.DGR_Sum)
        AddPage("Walls", Me.DGR_Wall)
        AddPage("Supports", Me.DGR_Sup)
        AddPage("Wales", Me.DGR_Wales)
        AddPage("Dewatering", Me.DGR_Water)
        AddPage("Excavation", Me.DGR_Exc)
        Me.BTN_OK.Location = New System.Drawing.Point(633, 436)
        Me.BTN_OK.Size = New System.Drawing.Size(75, 24)
        Me.BTN_OK.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.BTN_OK.Text = "OK"
        Me.BTN_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.AcceptButton = Me.BTN_OK
        Me.ClientSize = New System.Drawing.Size(716, 468)
        Me.Controls.Add(Me.TAB)
        Me.Controls.Add(Me.BTN_OK)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "3D summary"

        Me.Name = "FRM_Frame3Dsummary"
        Me.ResumeLayout(False)
    End Sub

    Private Sub AddPage(ByVal title As String, ByVal c As System.Windows.Forms.Control)
        Dim p As New System.Windows.Forms.TabPage(title)
        c.Dock = System.Windows.Forms.DockStyle.Fill
        If TypeOf c Is System.Windows.Forms.DataGridView Then
            CType(c, System.Windows.Forms.DataGridView).AllowUserToAddRows = False
            CType(c, System.Windows.Forms.DataGridView).ReadOnly = True
        End If
        p.Controls.Add(c)
        Me.TAB.TabPages.Add(p)
    End Sub
    Friend WithEvents TAB As System.Windows.Forms.TabControl
    Friend WithEvents TXT_Model As System.Windows.Forms.TextBox
    Friend WithEvents DGR_Sum As System.Windows.Forms.DataGridView
    Friend WithEvents DGR_Wall As System.Windows.Forms.DataGridView
    Friend WithEvents DGR_Sup As System.Windows.Forms.DataGridView
    Friend WithEvents DGR_Wales As System.Windows.Forms.DataGridView
    Friend WithEvents DGR_Water As System.Windows.Forms.DataGridView
    Friend WithEvents DGR_Exc As System.Windows.Forms.DataGridView
    Friend WithEvents BTN_OK As System.Windows.Forms.Button
End Class
End Namespace
