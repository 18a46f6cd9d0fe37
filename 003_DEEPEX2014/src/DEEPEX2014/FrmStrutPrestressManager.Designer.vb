Namespace DEEPEX2014
Partial Class FrmStrutPrestressManager
    Inherits System.Windows.Forms.Form

    ' Grid
    Private ReadOnly dgv As New DataGridView()

    ' Top toolbar controls
    Private ReadOnly btnRefresh As New Button()
    Private ReadOnly btnSave As New Button()
    Private ReadOnly btnSetAllPrestress As New Button()
    Private ReadOnly btnUnsetAllPrestress As New Button()
    Private ReadOnly btnApplyFromSelected As New Button()

    ' Elevation filter
    Private ReadOnly lblMin As New Label()
    Private ReadOnly lblMax As New Label()
    Private ReadOnly txtMin As New TextBox()
    Private ReadOnly txtMax As New TextBox()
    Private ReadOnly chkOnlyPrestressed As New CheckBox()
End Class
End Namespace
