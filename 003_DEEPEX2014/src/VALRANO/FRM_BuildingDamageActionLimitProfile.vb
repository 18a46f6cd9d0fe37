' A modal dialog for editing one BuildingDamageActionLevelLimitSet in a grid. The constructor
' copies the set into the grid and notes the shared tag counter, then blocks on ShowDialog. After
' OK it rebuilds the set's limits from the grid. After Cancel it puts the counter back and leaves
' the set untouched. LTAGS runs beside the grid rows so each saved limit gets back the tag of its
' row.
Imports System.ComponentModel
Imports Elegant.Ui

Namespace DEEPEX2014
Public Class FRM_BuildingDamageActionLimitProfile

    ''' <summary>
    ''' Stays False unless OK is clicked; the constructor reads it only after ShowDialog returns.
    ''' </summary>
    Public GetVals As Boolean
    ''' <summary>
    ''' One tag per real grid row, in the same order: filled on load, then grown and shrunk with
    ''' user-added and user-deleted rows, and read by row index on save.
    ''' </summary>
    Public LTAGS As New List(Of String)
    Private nTagInitial As Integer

    ''' <summary>
    ''' The set is only written after OK; on Cancel its description and limits stay as they were.
    ''' </summary>
    Friend Sub New(ByRef o As BuildingDamageActionLevelLimitSet)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        Call UpdateDGVbasicLimits(DGV_BASICS, o)

        ' Taken before the dialog opens so Cancel can restore the shared counter that GetNextTag
        ' uses for added rows.
        nTagInitial = BuildingDamageActionLevelLimitSet.CounterTag
        ' Returns once either button calls Hide.
        ShowDialog()
        If GetVals Then
            Call GEtDGVbasicLimits(DGV_BASICS, o)
        Else
            BuildingDamageActionLevelLimitSet.CounterTag = nTagInitial
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Percentages are stored as fractions and shown times 100, so a stored 0.25 shows as 25.
    ''' </summary>
    Private Sub UpdateDGVbasicLimits(ByRef D As DataGridView, ByRef B As BuildingDamageActionLevelLimitSet)
        TXT_Name.Text = B.Description
        D.Rows.Clear()

        Dim iR As Integer = -1

        For Each r As BuildingDamageActionLevelLimit In B.LIMITS
            D.Rows.Add()
            iR += 1
            ' Category
            D(0, iR).Value = r.CAT
            D(1, iR).Value = r.Description
            ' The colour column has no value; the colour lives only in the cell's back colour,
            ' which is also where it is read back.
            D(2, iR).Style.BackColor = r.MyColor
            D(3, iR).Value = r.PercentMin * 100
            D(4, iR).Value = r.PercentMax * 100
            ' The boxes get True/False, which every grid shows as ticked or clear; Mono's grid
            ' shows neither for the column's "1"/"0".
            If r.SettlementLimits.IsActive Then
                D(5, iR).Value = True
            Else
                D(5, iR).Value = False
            End If
            D(6, iR).Value = r.SettlementLimits.ValMin
            D(7, iR).Value = r.SettlementLimits.ValMax
            If r.DistortionLimits.IsActive Then
                D(8, iR).Value = True
            Else
                D(8, iR).Value = False
            End If
            D(9, iR).Value = r.DistortionLimits.ValMin
            D(10, iR).Value = r.DistortionLimits.ValMax
            If r.HorizontalLimits.IsActive Then
                D(11, iR).Value = True
            Else
                D(11, iR).Value = False
            End If
            D(12, iR).Value = r.HorizontalLimits.ValMin
            D(13, iR).Value = r.HorizontalLimits.ValMax
            If r.TotalDisplacementLimits.IsActive Then
                D(14, iR).Value = True
            Else
                D(14, iR).Value = False
            End If
            D(15, iR).Value = r.TotalDisplacementLimits.ValMin
            D(16, iR).Value = r.TotalDisplacementLimits.ValMax
            ' Added in row order, so LTAGS(iR) belongs to grid row iR.
            LTAGS.Add(r.TAG)
        Next
    End Sub

    Private Sub GEtDGVbasicLimits(ByRef D As DataGridView, ByRef B As BuildingDamageActionLevelLimitSet)

        B.Description = TXT_Name.Text

        Dim iR As Integer = -1

        ' The list is rebuilt from scratch, so the grid's row order becomes the set's order.
        B.LIMITS.Clear()
        For i As Integer = 0 To D.Rows.Count - 1
            ' Skips the grid's blank entry row, which is always last, so LTAGS indexes still line
            ' up with row indexes.
            If D.Rows(i).IsNewRow = False Then
                Dim row As New BuildingDamageActionLevelLimit
                row.CAT = CInt(D(0, i).Value)
                row.Description = CStr(D(1, i).Value)
                row.MyColor = D(2, i).Style.BackColor
                row.PercentMin = CDbl(D(3, i).Value)
                ' Turns the shown percent back into a fraction: 25 becomes 0.25.
                row.PercentMin *= 0.01
                row.PercentMax = CDbl(D(4, i).Value)
                row.PercentMax *= 0.01

                ' Loaded cells hold True or False; a toggled cell holds the column's "1"/"0"
                ' strings, or True/False where the grid keeps the box's own value (Mono). CBool
                ' reads both.
                If CBool(D(5, i).Value) Then
                    row.SettlementLimits.IsActive = True
                Else
                    row.SettlementLimits.IsActive = False
                End If
                row.SettlementLimits.ValMin = CDbl(D(6, i).Value)
                row.SettlementLimits.ValMax = CDbl(D(7, i).Value)

                If CBool(D(8, i).Value) Then
                    row.DistortionLimits.IsActive = True
                Else
                    row.DistortionLimits.IsActive = False
                End If
                row.DistortionLimits.ValMin = CDbl(D(9, i).Value)
                row.DistortionLimits.ValMax = CDbl(D(10, i).Value)

                If CBool(D(11, i).Value) Then
                    row.HorizontalLimits.IsActive = True
                Else
                    row.HorizontalLimits.IsActive = False
                End If
                row.HorizontalLimits.ValMin = CDbl(D(12, i).Value)
                row.HorizontalLimits.ValMax = CDbl(D(13, i).Value)

                If CBool(D(14, i).Value) Then
                    row.TotalDisplacementLimits.IsActive = True
                Else
                    row.TotalDisplacementLimits.IsActive = False
                End If
                row.TotalDisplacementLimits.ValMin = CDbl(D(15, i).Value)
                row.TotalDisplacementLimits.ValMax = CDbl(D(16, i).Value)

                ' Brings back the tag the row had on load, or the one it got when it was added.
                row.TAG = LTAGS(i)
                B.LIMITS.Add(row)
            End If
        Next
    End Sub

    Private Sub DGV_UserAddedRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGV_BASICS.UserAddedRow
        ' Gives a row the user types in a fresh tag, so LTAGS keeps one entry per real row.
        LTAGS.Add(BuildingDamageActionLevelLimitSet.GetNextTag())
    End Sub
    Private Sub DGV_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV_BASICS.UserDeletingRow
        ' UserDeletingRow fires before the row goes, so its index still matches its LTAGS entry.
        Dim i As Integer = e.Row.Index
        LTAGS.RemoveAt(i)
    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetVals = True
        Hide()
    End Sub
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Hide()
    End Sub

    Private Sub DGV_BASICS_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_BASICS.CellContentClick
        Dim iC As Integer = e.ColumnIndex
        ' Only the colour column opens a picker.
        If Not iC = 2 Then Exit Sub
        Dim iR As Integer = e.RowIndex
        ' A click on a header gives a row index of -1.
        If iR < 0 Then Exit Sub

        Dim dlg1 As New ColorDialog
        dlg1.Color = DGV_BASICS.Item(2, iR).Style.BackColor
        ' Only an OK in the picker changes the colour; Cancel keeps the old one.
        If dlg1.ShowDialog = Windows.Forms.DialogResult.OK Then
            DGV_BASICS.Item(2, iR).Style.BackColor = dlg1.Color
        End If


    End Sub
End Class
End Namespace
