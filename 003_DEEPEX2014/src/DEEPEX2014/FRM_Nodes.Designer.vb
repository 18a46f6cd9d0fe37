Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_Nodes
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
        Me.DGR = New System.Windows.Forms.DataGridView()
        Me.BTNOk = New System.Windows.Forms.Button()
        Me.BTNCancel = New System.Windows.Forms.Button()
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DGR.Columns.Add("Col_Name", "Name")
        Me.DGR.Columns.Add("Col_X", "X")
        Me.DGR.Columns.Add("Col_Y", "Y")
        Me.DGR.Columns.Add("Col_Z", "Z")
        Me.DGR.Location = New System.Drawing.Point(4, 4)
        Me.DGR.Size = New System.Drawing.Size(372, 300)
        Me.DGR.Name = "DGR"
        Me.BTNOk.Location = New System.Drawing.Point(220, 310)
        Me.BTNOk.Size = New System.Drawing.Size(75, 24)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Text = "OK"
        Me.BTNCancel.Location = New System.Drawing.Point(301, 310)
        Me.BTNCancel.Size = New System.Drawing.Size(75, 24)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Text = "Cancel"
        Me.CancelButton = Me.BTNCancel
        Me.ClientSize = New System.Drawing.Size(380, 340)
        Me.Controls.Add(Me.DGR)
        Me.Controls.Add(Me.BTNOk)
        Me.Controls.Add(Me.BTNCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Nodes"
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).EndInit()

        Me.Name = "FRM_Nodes"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents DGR As System.Windows.Forms.DataGridView
    Friend WithEvents BTNOk As System.Windows.Forms.Button
    Friend WithEvents BTNCancel As System.Windows.Forms.Button
End Class
End Namespace
