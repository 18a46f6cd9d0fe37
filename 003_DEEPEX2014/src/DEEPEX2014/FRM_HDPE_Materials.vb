' A modal editor for a list of HDPE materials. The constructor clones each incoming material into
' the private list L, fills the list box LST and blocks on ShowDialog. Choosing an entry in LST
' loads that material into the text boxes, the combo box and two grids, and the Validated,
' CellValidated and row handlers write each edit back into L at LST's selected index. BTNOk sets
' GetVals, and the caller's list is then replaced by clones of L; otherwise the tag counter
' captured at start is restored. GridsAreUpdatingB marks the time while the grids are refilled in
' code.
Namespace DEEPEX2014
Public Class FRM_HDPE_Materials
    ''' <summary>
    ''' Read by the constructor once ShowDialog returns, to choose between copying L back and
    ''' rolling back the tag counter.
    ''' </summary>
    Public GetVals As Boolean = False
    ''' <summary>
    ''' Holds the working copies; its indexes match LST.Items one to one, because every add and
    ''' remove touches both lists at the same position.
    ''' </summary>
    Private L As New List(Of HDPE_Material)
    ''' <summary>
    ''' Holds HDPE_Material.NextItemTagCounter as it was on entry, so that without OK any change to
    ''' the counter during the session is undone.
    ''' </summary>
    Public InitTagCount As Integer
    ''' <summary>
    ''' Raised by updateFRM so that the row-add and row-delete handlers that check it return at
    ''' once.
    ''' </summary>
    Public GridsAreUpdatingB As Boolean = False

    Friend Sub New(ByRef O As List(Of HDPE_Material))
        InitializeComponent()
        UpdateUnits(Project3D.GeneralInfo)
        InitTagCount = HDPE_Material.NextItemTagCounter
        For Each Ss As HDPE_Material In O
            ' Cloning keeps edits away from the caller's objects until OK is pressed.
            L.Add(Ss.Clone)
            LST.Items.Add(Ss.NAME)
        Next
        ' Setting the index raises LST_SelectedIndexChanged, which loads the first material into
        ' the controls before the dialog appears.
        If LST.Items.Count > 0 Then LST.SelectedIndex = 0
        Me.ShowDialog()
        If GetVals Then
            ' The caller's list object is emptied and refilled rather than replaced, so deletions
            ' and new materials reach the caller through the same reference.
            O.Clear()
            For Each Ss As HDPE_Material In L
                O.Add(Ss.Clone)
            Next
        Else
            HDPE_Material.NextItemTagCounter = InitTagCount
        End If
    End Sub

    ''' <summary>
    ''' Appends a unit suffix to each header's design-time text, so it must run only once per form
    ''' instance or the suffix would repeat.
    ''' </summary>
    Private Sub UpdateUnits(ByRef MyI As ProjectInformation)
        Me.LAB_G1.Text = MyI.UnitgMat
        Me.LAB_E.Text = MyI.UnitFy
        COL_E.HeaderText &= " (" & MyI.UnitFy & ")"
        COL_Fb.HeaderText &= " (" & MyI.UnitFy & ")"
        COL_Ft.HeaderText &= " (" & MyI.UnitFy & ")"
        COL_Fv.HeaderText &= " (" & MyI.UnitFy & ")"

        COL_T.HeaderText &= " (" & MyI.UnitTemperature & ")"
        COL_TT.HeaderText &= " (" & MyI.UnitTemperature & ")"
    End Sub

    Private Sub LST_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST.SelectedIndexChanged
        Dim I As Integer = LST.SelectedIndex
        ' The index is -1 when nothing is selected, for example after the last item is deleted.
        If I < 0 Then Exit Sub
        updateFRM(L(I))
    End Sub
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetVals = True
        Me.Hide()
    End Sub
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub updateFRM(ByRef o As HDPE_Material)
        GridsAreUpdatingB = True
        Me.GRB.Enabled = True
        TXT_Name.Text = o.NAME
        TXT_g.Text = o.g
        TXT_E24.Text = o.E24HOURS
        TXT_v.Text = o.vLongTerm
        ' The combo's handler listens to SelectionChangeCommitted, which is raised only by user
        ' choices, so this assignment does not write back into L.
        CBX_TYPE.SelectedIndex = o.Type
        UpdateEgrid(DGV_E, o)
        UpdateFYgrid(DGV_FY, o)
        GridsAreUpdatingB = False
    End Sub

    Private Sub BTNNew_Click(sender As Object, e As EventArgs) Handles BTNNew.Click
        Dim I As Integer = LST.SelectedIndex
        Dim O As New HDPE_Material(True)
        O.SetHDPE(Project3D.GeneralInfo)
        ' The name is built from the count. With three materials the new one is MAT4, but after
        ' deleting one of MAT1 to MAT3 the next new one is MAT3 again, so names can repeat.
        O.NAME = "MAT" & L.Count + 1
        L.Add(O)
        LST.Items.Add(O.NAME)
        LST.Enabled = True
        ' The new item is not selected, so the editing group is enabled only if some material was
        ' already selected.
        GRB.Enabled = I >= 0

    End Sub
    Private Sub BTNDelete_Click(sender As Object, e As EventArgs) Handles BTNDelete.Click
        Dim I As Integer = LST.SelectedIndex

        If I < 0 Then
            Exit Sub
        Else
            L.RemoveAt(I)
            LST.Items.RemoveAt(I)
        End If

        If L.Count = 0 Then
            LST.Enabled = False
            GRB.Enabled = False
        Else
            ' Moves the selection to the previous item. Deleting index 2 selects index 1, and
            ' deleting index 0 selects the new index 0.
            LST.SelectedIndex = Math.Max(I - 1, 0)
        End If

    End Sub

    Private Sub UpdateEgrid(ByRef D As DataGridView, ByRef o As HDPE_Material)
        D.Rows.Clear()
        ' Grid row i is filled from ET(i), so the row and list indexes stay equal for the edit
        ' handlers.
        For i = 0 To o.ET.Count - 1
            D.Rows.Add()
            Call UpdateETrow(D, i, o.ET(i))
        Next

    End Sub

    Private Sub UpdateETrow(ByRef D As DataGridView, ByRef i As Integer, ByRef p As ElasticityVsTime)
        D.Item(0, i).Value = p.T.ToString
        D.Item(1, i).Value = p.E
    End Sub
    ''' <summary>
    ''' The column order Temperature, Fb, Ft, Fv, E must match the Case numbers in
    ''' DGV_FY_CellValidated.
    ''' </summary>
    Private Sub UpdateFYgrid(ByRef D As DataGridView, ByRef o As HDPE_Material)
        D.Rows.Clear()
        For i = 0 To o.PT.Count - 1
            D.Rows.Add()
            Call UpdateFYrow(D, i, o.PT(i))
        Next

    End Sub

    Private Sub UpdateFYrow(ByRef D As DataGridView, ByRef i As Integer, ByRef p As HDPE_MaterialPoint)
        D.Item(0, i).Value = p.Temperature
        D.Item(1, i).Value = p.Fb
        D.Item(2, i).Value = p.Ft
        D.Item(3, i).Value = p.Fv
        D.Item(4, i).Value = p.E
    End Sub

    Private Sub TXT_v_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_v.Validating
        Try
            ValidatePositiveNumber(sender)
            ' A late-bound conversion from the text. Non-numeric text throws here and is caught
            ' below, which cancels focus change and shows the message.
            Dim tes As Double = sender.text

            ' The accepted range is above 0 up to and including 0.5.
            If tes <= 0 Or tes > 0.5 Then
                Throw New Exception("Poisson ratio must be greater than 0 and smaller than 0.5")
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Runs only after Validating lets the text through, so the implicit conversion into the
    ''' material is expected to succeed.
    ''' </summary>
    Private Sub TXT_v_Validated(sender As Object, e As EventArgs) Handles TXT_v.Validated
        Dim I As Integer = LST.SelectedIndex
        L(I).vLongTerm = TXT_v.Text
    End Sub

    Private Sub TXT_E24_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_E24.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim tes As Double = sender.text

            If tes <= 0 Then
                Throw New Exception("E must be greater than 0")
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_name_Validated(sender As Object, e As EventArgs) Handles TXT_Name.Validated
        Dim I As Integer = LST.SelectedIndex
        L(I).NAME = TXT_Name.Text
    End Sub

    Private Sub TXT_E24_Validated(sender As Object, e As EventArgs) Handles TXT_E24.Validated
        Dim I As Integer = LST.SelectedIndex
        L(I).E24HOURS = TXT_E24.Text
    End Sub
    Private Sub TXT_g_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_g.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim tes As Double = sender.text

            If tes <= 0 Then
                Throw New Exception("Density must be greater than 0")
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_g_Validated(sender As Object, e As EventArgs) Handles TXT_g.Validated
        Dim I As Integer = LST.SelectedIndex
        L(I).g = TXT_g.Text
    End Sub


    Private Sub CBX_TYPE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_TYPE.SelectionChangeCommitted
        Dim I As Integer = LST.SelectedIndex
        L(I).Type = CBX_TYPE.SelectedIndex
    End Sub

    Private Sub DGV_FY_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_FY.CellValidated
        Try
            Dim I As Integer = LST.SelectedIndex
            Dim J As Integer = e.ColumnIndex
            Dim k As Integer = e.RowIndex
            ' If the cell holds no value, ToString throws and the catch sets the cell's error
            ' text.
            Dim Str As String = sender.item(J, k).Value.ToString


            ' This conversion only checks that the text is numeric. If it throws, the point keeps
            ' its old value and the cell shows the error.
            Dim tes As Double = Str

            Select Case J
                Case 0
                    L(I).PT(k).Temperature = Str
                Case 1
                    L(I).PT(k).Fb = Str
                Case 2
                    L(I).PT(k).Ft = Str
                Case 3
                    L(I).PT(k).Fv = Str
                Case 4
                    L(I).PT(k).E = Str

            End Select
            ' Clears an error left by an earlier failed entry in this cell.
            DGV_FY.Item(J, k).ErrorText = String.Empty
        Catch ex As Exception
            ' The new-row placeholder is not given an error marker.
            If Not DGV_FY.Rows(e.RowIndex).IsNewRow Then DGV_FY.Item(e.ColumnIndex, e.RowIndex).ErrorText = ex.Message
        End Try
    End Sub

    Private Sub DGV_FY_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV_FY.UserDeletingRow
        If GridsAreUpdatingB Then Exit Sub
        Try
            ' Rows.Count includes the new-row placeholder, so Cnt counts data rows. With two
            ' points Cnt is 2 and the delete goes ahead, but with one point Cnt is 1 and it is
            ' cancelled, so each material keeps at least one point.
            Dim Cnt As Integer = sender.Rows.Count - 1
            If Cnt <= 1 Then
                e.Cancel = True
            Else

                Cnt = e.Row.Index
                Dim I As Integer = LST.SelectedIndex
                ' The row index can be used directly because the grid was built in PT order.
                L(I).PT.RemoveAt(Cnt)
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub DGV_FY_UserAddedRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGV_FY.UserAddedRow
        If GridsAreUpdatingB Then Exit Sub

        Dim I As Integer = LST.SelectedIndex
        Dim Cnt As Integer
        If I < 0 Then Exit Sub
        ' The appended default point takes the last PT index, which is expected to be the grid row
        ' the user has just started.
        Cnt = L(I).PT.Count - 1
        Dim P As New HDPE_MaterialPoint
        L(I).PT.Add(P)
        Cnt = L(I).PT.Count - 1
        UpdateFYrow(DGV_FY, Cnt, P)

    End Sub



    Private Sub DGV_ET_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_E.CellValidated
        Dim tes As Double = 0
        Try
            Dim I As Integer = LST.SelectedIndex
            Dim J As Integer = e.ColumnIndex
            Dim K As Integer = e.RowIndex
            Dim Str As String = sender.item(J, K).Value.ToString


            ' Only checks that the text is numeric; failures are caught below without giving the
            ' cell error text.
            tes = Str

            Select Case J
                Case 0
                    L(I).ET(K).T = Str
                Case 1
                    L(I).ET(K).E = Str

            End Select

        Catch ex As Exception

        End Try
    End Sub

    Private Sub DGV_ET_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV_E.UserDeletingRow
        If GridsAreUpdatingB Then Exit Sub
        Try
            Dim Cnt As Integer = sender.Rows.Count - 1
            ' Unlike the stress grid, this allows deleting down to zero rows, because Cnt is 0
            ' only when just the placeholder row remains.
            If Cnt <= 0 Then
                e.Cancel = True
            Else

                Cnt = e.Row.Index
                Dim I As Integer = LST.SelectedIndex
                L(I).ET.RemoveAt(Cnt)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub DGV_ET_UserAddedRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGV_E.UserAddedRow
        If GridsAreUpdatingB Then Exit Sub
        Dim I As Integer = LST.SelectedIndex
        If I < 0 Then Exit Sub
        ' Adds a default ElasticityVsTime at the end of ET and writes its values into the row at
        ' that same index.
        Dim Cnt As Integer = L(I).ET.Count - 1
        Dim P As New ElasticityVsTime
        L(I).ET.Add(P)
        Cnt = L(I).ET.Count - 1
        UpdateETrow(DGV_E, Cnt, P)

    End Sub

End Class
End Namespace
