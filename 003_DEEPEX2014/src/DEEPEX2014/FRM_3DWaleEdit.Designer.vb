Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_3DWaleEdit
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
        Me.LBL_Length = New System.Windows.Forms.Label()
        Me.DGR = New System.Windows.Forms.DataGridView()
        Me.BTN_Auto = New System.Windows.Forms.Button()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LBL_Length.Location = New System.Drawing.Point(8, 8)
        Me.LBL_Length.Size = New System.Drawing.Size(420, 34)
        Me.LBL_Length.Name = "LBL_Length"
        Me.COL_Type = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_Type.HeaderText = "Component"
        Me.COL_Type.Width = 120
        Me.DGR.Columns.Add(Me.COL_Type)
        Me.DGR.Columns.Add("COL_L", "Length")
        Me.DGR.Columns.Add("COL_LOUT", "Extension")
        Me.DGR.Columns.Add(New System.Windows.Forms.DataGridViewCheckBoxColumn() With {.HeaderText = "Reversed", .Width = 70})
        Me.DGR.Location = New System.Drawing.Point(8, 46)
        Me.DGR.Size = New System.Drawing.Size(420, 220)
        Me.DGR.Name = "DGR"
        Me.BTN_Auto.Location = New System.Drawing.Point(8, 274)
        Me.BTN_Auto.Size = New System.Drawing.Size(110, 24)
        Me.BTN_Auto.Text = "Auto complete"
        Me.BTN_OK.Location = New System.Drawing.Point(272, 274)
        Me.BTN_OK.Size = New System.Drawing.Size(75, 24)
        Me.BTN_OK.Text = "OK"
        Me.BTN_Cancel.Location = New System.Drawing.Point(353, 274)
        Me.BTN_Cancel.Size = New System.Drawing.Size(75, 24)
        Me.BTN_Cancel.Text = "Cancel"
        Me.BTN_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton = Me.BTN_Cancel
        Me.ClientSize = New System.Drawing.Size(436, 306)
        Me.Controls.Add(Me.LBL_Length)
        Me.Controls.Add(Me.DGR)
        Me.Controls.Add(Me.BTN_Auto)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Hydraulic components"
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).EndInit()

        Me.Name = "FRM_3DWaleEdit"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents LBL_Length As System.Windows.Forms.Label
    Friend WithEvents DGR As System.Windows.Forms.DataGridView
    Friend WithEvents COL_Type As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents BTN_Auto As System.Windows.Forms.Button
    Friend WithEvents BTN_OK As System.Windows.Forms.Button
    Friend WithEvents BTN_Cancel As System.Windows.Forms.Button
End Class
End Namespace
