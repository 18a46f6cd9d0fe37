Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_ChangeCommand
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
        Me.COL_Soil = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_Var = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.COL_Soil.HeaderText = "Soil"
        Me.COL_Soil.Width = 140
        Me.COL_Var.HeaderText = "Property"
        Me.COL_Var.Width = 150
        Me.DGR.Columns.Add(Me.COL_Soil)
        Me.DGR.Columns.Add(Me.COL_Var)
        Me.DGR.Columns.Add("COL_Val", "New value")
        Me.DGR.Columns.Add("COL_From", "From stage")
        Me.DGR.Columns.Add("COL_To", "To stage")
        Me.DGR.Location = New System.Drawing.Point(8, 8)
        Me.DGR.Size = New System.Drawing.Size(560, 260)
        Me.DGR.Name = "DGR"
        Me.BTN_OK.Location = New System.Drawing.Point(412, 276)
        Me.BTN_OK.Size = New System.Drawing.Size(75, 24)
        Me.BTN_OK.Text = "OK"
        Me.BTN_Cancel.Location = New System.Drawing.Point(493, 276)
        Me.BTN_Cancel.Size = New System.Drawing.Size(75, 24)
        Me.BTN_Cancel.Text = "Cancel"
        Me.CancelButton = Me.BTN_Cancel
        Me.ClientSize = New System.Drawing.Size(576, 308)
        Me.Controls.Add(Me.DGR)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Soil change commands"
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).EndInit()

        Me.Name = "FRM_ChangeCommand"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents DGR As System.Windows.Forms.DataGridView
    Friend WithEvents COL_Soil As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents COL_Var As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents BTN_OK As System.Windows.Forms.Button
    Friend WithEvents BTN_Cancel As System.Windows.Forms.Button
End Class
End Namespace
