Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_SurchargeGrid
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
        Me.CBX_Grid = New System.Windows.Forms.ComboBox()
        Me.DGR = New System.Windows.Forms.DataGridView()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CBX_Grid.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Grid.Location = New System.Drawing.Point(8, 8)
        Me.CBX_Grid.Size = New System.Drawing.Size(304, 21)
        Me.CBX_Grid.Name = "CBX_Grid"
        Me.DGR.Columns.Add("Col_Item", "Item")
        Me.DGR.Columns.Add("Col_Value", "Value")
        Me.DGR.Columns(0).ReadOnly = True
        Me.DGR.Columns(0).Width = 150
        Me.DGR.AllowUserToAddRows = False
        Me.DGR.AllowUserToDeleteRows = False
        Me.DGR.RowHeadersVisible = False
        Me.DGR.Location = New System.Drawing.Point(8, 36)
        Me.DGR.Size = New System.Drawing.Size(304, 230)
        Me.DGR.Name = "DGR"
        Me.BTN_OK.Location = New System.Drawing.Point(156, 274)
        Me.BTN_OK.Size = New System.Drawing.Size(75, 24)
        Me.BTN_OK.Text = "OK"
        Me.BTN_Cancel.Location = New System.Drawing.Point(237, 274)
        Me.BTN_Cancel.Size = New System.Drawing.Size(75, 24)
        Me.BTN_Cancel.Text = "Cancel"
        Me.CancelButton = Me.BTN_Cancel
        Me.ClientSize = New System.Drawing.Size(320, 306)
        Me.Controls.Add(Me.CBX_Grid)
        Me.Controls.Add(Me.DGR)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Surcharge grid"
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).EndInit()

        Me.Name = "FRM_SurchargeGrid"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents CBX_Grid As System.Windows.Forms.ComboBox
    Friend WithEvents DGR As System.Windows.Forms.DataGridView
    Friend WithEvents BTN_OK As System.Windows.Forms.Button
    Friend WithEvents BTN_Cancel As System.Windows.Forms.Button
End Class
End Namespace
