' A modal dialog for editing a list of Su profiles, each with a name, a soil index and a grid of
' points giving elevation, Su and OCR. The constructor edits a clone of the caller's list, shows
' the form, and copies the clone back through the ByRef argument only when OK has set getVals. On
' cancel it restores SuProfile.CounterNextTag instead. Picking a list entry loads that profile
' into the controls while IsUpdating is set, and every edit handler writes into L at
' LST.SelectedIndex, so list items and L must stay in the same order.
Namespace DEEPEX2014
Public Class FRM_SuProfile
    Public getVals As Boolean
    Private L As New List(Of SuProfile)
    Private InitCounter As Integer
    ''' <summary>
    ''' Elevation step for user-added rows: 5, or 2 when UnitSystem is above 1.
    ''' </summary>
    Private DV As Double = 5
    Private IsUpdating As Boolean
    Friend Sub New(ByRef LL As List(Of SuProfile), ByRef n As Integer)
        InitializeComponent()
        ' Saved before any profile is created in the dialog, so a cancel puts the shared counter
        ' back.
        InitCounter = SuProfile.CounterNextTag
        L = SuProfile.CloneList(LL)
        UpdateSoilComb(CBX_SoilIndex)
        For Each v As SuProfile In LL
            LST.Items.Add(v.Name)
        Next

        If Project3D.GeneralInfo.UnitSystem > 1 Then DV = 2
        COL_EL.HeaderText &= "(" + Project3D.GeneralInfo.UnitL + ")"
        COL_Su.HeaderText &= "(" + Project3D.GeneralInfo.UnitC + ")"
        ' A negative n selects the first profile, if there is one.
        If n >= 0 Then
            LST.SelectedIndex = n
        Else
            If L.Count > 0 Then LST.SelectedIndex = 0
        End If
        ' Blocks until the form is hidden or closed; only the OK button sets getVals.
        MyBase.ShowDialog()

        If getVals Then
            LL = SuProfile.CloneList(L)
        Else
            SuProfile.CounterNextTag = InitCounter
        End If
    End Sub


    Private Sub UpdateSoilComb(ByRef C As ComboBox)
        Dim i As Integer
        ' Combo index 0 is the catch-all entry and soil i of Project3D.Soils lands at index i, so
        ' a profile's SoilIndex can be used directly as the combo's SelectedIndex.
        C.Items.Add("Applicable to all clays")
        For i = 1 To Project3D.Soils.Count - 1
            C.Items.Add(Project3D.Soils(i).Name)
        Next
    End Sub

    Private Sub UpdateFRM(ByRef o As SuProfile)
        TXT_Name.Text = o.Name
        CBX_SoilIndex.SelectedIndex = o.SoilIndex
        updateSuDGV(o, DGV)

    End Sub

    Private Sub updateSuDGV(ByRef o As SuProfile, ByRef D As DataGridView)
        ' Raised while the grid is being refilled, so the cell and row handlers below skip writing
        ' back into the profile.
        IsUpdating = True
        D.Rows.Clear()
        Dim i As Integer = -1
        For Each r In o.PT
            i += 1
            D.Rows.Add()
            UpdateDGVrow(D, i, r)
        Next r
        IsUpdating = False
    End Sub

    Private Sub UpdateDGVrow(ByRef d As DataGridView, ByRef i As Integer, ByRef p As SuProfilePoint)
        d.Item(0, i).Value = p.EL
        d.Item(1, i).Value = p.Su
        d.Item(2, i).Value = p.OCR
    End Sub

    Private Sub BTNOk_Click(sender As System.Object, e As System.EventArgs) Handles BTNOk.Click
        getVals = True
        Me.Hide()
    End Sub


    Private Sub RBTN_New1_Click(sender As Object, e As EventArgs) Handles RBTN_New1.Click
        Dim O As New SuProfile(True)
        LST.Enabled = True
        L.Add(O)
        ' The name comes from the count, so it can repeat: deleting one of three profiles and then
        ' adding one gives "Su 3" again.
        O.Name = "Su " & L.Count
        LST.Items.Add(O.Name)
        LST.SelectedIndex = LST.Items.Count - 1
    End Sub

    Private Sub RBTN_Delete1_Click(sender As Object, e As EventArgs) Handles RBTN_Delete1.Click
        If LST.SelectedIndex >= 0 Then
            Dim n As Integer = LST.SelectedIndex
            L.RemoveAt(n)
            LST.Items.RemoveAt(n)
        End If

        ' With no profiles left, the list and the edit group are disabled until New enables the
        ' list again.
        If L.Count = 0 Then
            LST.Enabled = False
            GRB.Enabled = False
        End If
    End Sub

    Private Sub TXT_Name_Validated(sender As Object, e As EventArgs) Handles TXT_Name.Validated
        If IsUpdating Then Exit Sub
        Dim n As Integer = LST.SelectedIndex
        If n < 0 Then Exit Sub
        L(n).Name = sender.Text
        LST.Items.Item(n) = L(n).Name
    End Sub

    Private Sub CBX_SoiLIndx(sender As Object, e As EventArgs) Handles CBX_SoilIndex.SelectionChangeCommitted
        If IsUpdating Then Exit Sub
        Dim n As Integer = LST.SelectedIndex
        If n < 0 Then Exit Sub
        L(n).SoilIndex = CBX_SoilIndex.SelectedIndex
    End Sub

    Private Sub BTN_Import_Click(sender As Object, e As EventArgs) Handles BTN_Import.Click
        ' Import needs a selected profile; the new profile gets a copy of that profile's points.
        If LST.SelectedIndex < 0 Then Exit Sub
        Dim O As New SuProfile(True)
        L.Add(O)
        O.Name = "Su " & L.Count
        ' Adding to L has not changed the list box yet, so this is still the source profile's
        ' index.
        Dim n As Integer = LST.SelectedIndex
        O.PT = SuProfilePoint.CloneList(L(n).PT)
        LST.Items.Add(O.Name)
        LST.SelectedIndex = LST.Items.Count - 1
    End Sub

    Private Sub LST_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST.SelectedIndexChanged
        If LST.SelectedIndex >= 0 Then
            GRB.Enabled = True
            UpdateFRM(L(LST.SelectedIndex))
        Else
            GRB.Enabled = False
        End If
    End Sub

    Private Sub DGV_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellValidated
        If IsUpdating Then Exit Sub
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        Dim j As Integer = e.RowIndex
        Try
            Select Case e.ColumnIndex
                Case 0
                    ' A value that fails conversion is swallowed by the empty Catch, and the point
                    ' keeps its old value.
                    L(i).PT(j).EL = DGV.Item(0, j).Value
                Case 1
                    L(i).PT(j).Su = DGV.Item(1, j).Value
                Case 2
                    L(i).PT(j).OCR = DGV.Item(2, j).Value
            End Select
        Catch ex As Exception
        End Try
    End Sub

    Private Sub DGV_UserDeletedRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV.UserDeletingRow
        If IsUpdating Then Exit Sub
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        Dim j As Integer = e.Row.Index
        ' The grid's placeholder new row has no matching point to remove.
        If DGV.Rows(j).IsNewRow Then Exit Sub
        L(i).PT.RemoveAt(j)
    End Sub

    Private Sub DGV_UserAddedRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGV.UserAddedRow
        If IsUpdating Then Exit Sub
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        Dim p As New SuProfilePoint
        ' Example: if the last point has EL 10 and DV is 5, the new point gets EL 5 and OCR 1. An
        ' empty profile leaves EL at its default.
        p.OCR = 1
        If L(i).PT.Count > 0 Then
            Dim j As Integer = L(i).PT.Count - 1
            p.EL = L(i).PT(j).EL - DV
        End If
        L(i).PT.Add(p)
        Dim n As Integer = L(i).PT.Count - 1
        ' Writes the defaults into the grid, assuming the new grid row's index equals the new
        ' point's index.
        UpdateDGVrow(DGV, n, L(i).PT(n))
    End Sub

End Class
End Namespace
