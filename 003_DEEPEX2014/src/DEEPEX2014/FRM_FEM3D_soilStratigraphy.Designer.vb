Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_FEM3D_soilStratigraphy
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
        Me.RB_Boring = New System.Windows.Forms.RadioButton()
        Me.RB_MultiBorings = New System.Windows.Forms.RadioButton()
        Me.RB_Volumes = New System.Windows.Forms.RadioButton()
        Me.LBL_Boring = New System.Windows.Forms.Label()
        Me.CBX_Boring = New System.Windows.Forms.ComboBox()
        Me.LBL_Extrapolation = New System.Windows.Forms.Label()
        Me.NUM_Extrapolation = New System.Windows.Forms.NumericUpDown()
        Me.LBL_Restructure = New System.Windows.Forms.Label()
        Me.NUM_Restructure = New System.Windows.Forms.NumericUpDown()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.RB_Boring.Text = "Horizontal layers of one boring"
        Me.RB_Boring.Location = New System.Drawing.Point(12, 10)
        Me.RB_Boring.Size = New System.Drawing.Size(300, 20)
        Me.RB_MultiBorings.Text = "Layers interpolated between all borings"
        Me.RB_MultiBorings.Location = New System.Drawing.Point(12, 32)
        Me.RB_MultiBorings.Size = New System.Drawing.Size(300, 20)
        Me.RB_Volumes.Text = "Uniform layering (soil volumes)"
        Me.RB_Volumes.Location = New System.Drawing.Point(12, 54)
        Me.RB_Volumes.Size = New System.Drawing.Size(300, 20)
        Me.LBL_Boring.Text = "Boring"
        Me.LBL_Boring.Location = New System.Drawing.Point(12, 86)
        Me.LBL_Boring.Size = New System.Drawing.Size(130, 18)
        Me.CBX_Boring.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Boring.Location = New System.Drawing.Point(150, 83)
        Me.CBX_Boring.Size = New System.Drawing.Size(170, 21)
        Me.LBL_Extrapolation.Text = "Extrapolation type"
        Me.LBL_Extrapolation.Location = New System.Drawing.Point(12, 114)
        Me.LBL_Extrapolation.Size = New System.Drawing.Size(130, 18)
        Me.NUM_Extrapolation.Location = New System.Drawing.Point(150, 111)
        Me.NUM_Extrapolation.Size = New System.Drawing.Size(60, 20)
        Me.NUM_Extrapolation.Maximum = 10
        Me.LBL_Restructure.Text = "Restructure type"
        Me.LBL_Restructure.Location = New System.Drawing.Point(12, 140)
        Me.LBL_Restructure.Size = New System.Drawing.Size(130, 18)
        Me.NUM_Restructure.Location = New System.Drawing.Point(150, 137)
        Me.NUM_Restructure.Size = New System.Drawing.Size(60, 20)
        Me.NUM_Restructure.Maximum = 10
        Me.BTN_OK.Location = New System.Drawing.Point(164, 172)
        Me.BTN_OK.Size = New System.Drawing.Size(75, 24)
        Me.BTN_OK.Text = "OK"
        Me.BTN_Cancel.Location = New System.Drawing.Point(245, 172)
        Me.BTN_Cancel.Size = New System.Drawing.Size(75, 24)
        Me.BTN_Cancel.Text = "Cancel"
        Me.BTN_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton = Me.BTN_Cancel
        Me.ClientSize = New System.Drawing.Size(330, 204)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.RB_Boring, Me.RB_MultiBorings, Me.RB_Volumes, Me.LBL_Boring, Me.CBX_Boring, Me.LBL_Extrapolation, Me.NUM_Extrapolation, Me.LBL_Restructure, Me.NUM_Restructure, Me.BTN_OK, Me.BTN_Cancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "3D FEM soil stratigraphy"

        Me.Name = "FRM_FEM3D_soilStratigraphy"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents RB_Boring As System.Windows.Forms.RadioButton
    Friend WithEvents RB_MultiBorings As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Volumes As System.Windows.Forms.RadioButton
    Friend WithEvents LBL_Boring As System.Windows.Forms.Label
    Friend WithEvents CBX_Boring As System.Windows.Forms.ComboBox
    Friend WithEvents LBL_Extrapolation As System.Windows.Forms.Label
    Friend WithEvents NUM_Extrapolation As System.Windows.Forms.NumericUpDown
    Friend WithEvents LBL_Restructure As System.Windows.Forms.Label
    Friend WithEvents NUM_Restructure As System.Windows.Forms.NumericUpDown
    Friend WithEvents BTN_OK As System.Windows.Forms.Button
    Friend WithEvents BTN_Cancel As System.Windows.Forms.Button
End Class
End Namespace
