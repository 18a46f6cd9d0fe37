Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_SteadyStateWater3DFEM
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
        Me.LBL_Stage = New System.Windows.Forms.Label()
        Me.CBX_Stage = New System.Windows.Forms.ComboBox()
        Me.LBL_Water = New System.Windows.Forms.Label()
        Me.CBX_Water = New System.Windows.Forms.ComboBox()
        Me.DGR = New System.Windows.Forms.DataGridView()
        Me.CHK_AllStages = New System.Windows.Forms.CheckBox()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LBL_Stage.Text = "Stage"
        Me.LBL_Stage.Location = New System.Drawing.Point(8, 11)
        Me.LBL_Stage.Size = New System.Drawing.Size(110, 18)
        Me.CBX_Stage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Stage.Location = New System.Drawing.Point(120, 8)
        Me.CBX_Stage.Size = New System.Drawing.Size(200, 21)
        Me.LBL_Water.Text = "Water analysis"
        Me.LBL_Water.Location = New System.Drawing.Point(8, 39)
        Me.LBL_Water.Size = New System.Drawing.Size(110, 18)
        Me.CBX_Water.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Water.Items.AddRange(New Object() {"Hydrostatic", "Steady-state confined flow", "Dry"})
        Me.CBX_Water.Location = New System.Drawing.Point(120, 36)
        Me.CBX_Water.Size = New System.Drawing.Size(200, 21)
        Dim colSide As New System.Windows.Forms.DataGridViewTextBoxColumn()
        colSide.HeaderText = "Model side"
        colSide.ReadOnly = True
        colSide.Width = 150
        Dim colFlow As New System.Windows.Forms.DataGridViewComboBoxColumn()
        colFlow.HeaderText = "Flow boundary"
        colFlow.Items.AddRange(New Object() {"Open", "Closed"})
        colFlow.Width = 140
        Me.DGR.Columns.Add(colSide)
        Me.DGR.Columns.Add(colFlow)
        Me.DGR.AllowUserToAddRows = False
        Me.DGR.AllowUserToDeleteRows = False
        Me.DGR.RowHeadersVisible = False
        Me.DGR.Location = New System.Drawing.Point(8, 66)
        Me.DGR.Size = New System.Drawing.Size(312, 140)
        Me.CHK_AllStages.Text = "Apply to all stages"
        Me.CHK_AllStages.Location = New System.Drawing.Point(8, 214)
        Me.CHK_AllStages.Size = New System.Drawing.Size(150, 20)
        Me.BTN_OK.Location = New System.Drawing.Point(164, 240)
        Me.BTN_OK.Size = New System.Drawing.Size(75, 24)
        Me.BTN_OK.Text = "OK"
        Me.BTN_Cancel.Location = New System.Drawing.Point(245, 240)
        Me.BTN_Cancel.Size = New System.Drawing.Size(75, 24)
        Me.BTN_Cancel.Text = "Cancel"
        Me.BTN_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton = Me.BTN_Cancel
        Me.ClientSize = New System.Drawing.Size(328, 272)
        Me.Controls.Add(Me.LBL_Stage)
        Me.Controls.Add(Me.CBX_Stage)
        Me.Controls.Add(Me.LBL_Water)
        Me.Controls.Add(Me.CBX_Water)
        Me.Controls.Add(Me.DGR)
        Me.Controls.Add(Me.CHK_AllStages)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "3D FEM water"
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).EndInit()

        Me.Name = "FRM_SteadyStateWater3DFEM"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents LBL_Stage As System.Windows.Forms.Label
    Friend WithEvents CBX_Stage As System.Windows.Forms.ComboBox
    Friend WithEvents LBL_Water As System.Windows.Forms.Label
    Friend WithEvents CBX_Water As System.Windows.Forms.ComboBox
    Friend WithEvents DGR As System.Windows.Forms.DataGridView
    Friend WithEvents CHK_AllStages As System.Windows.Forms.CheckBox
    Friend WithEvents BTN_OK As System.Windows.Forms.Button
    Friend WithEvents BTN_Cancel As System.Windows.Forms.Button
End Class
End Namespace
