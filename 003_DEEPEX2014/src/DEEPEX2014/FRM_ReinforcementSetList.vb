' A modal dialog lets the user edit copies of a list of reinforcement sets in a grid. The
' constructor clones each set into L, fills the grid and waits in ShowDialog. Each validated cell
' is written straight into L, new rows copy the last set, and deleted rows are removed from L at
' the same index, so grid row i must stay matched to L(i). Only after OK sets GetVALS is the
' caller's list replaced with L.
Namespace DEEPEX2014
Public Class FRM_ReinforcementSetList
    Public GetVALS As Boolean
    Dim L As New List(Of ReinforcementSet)
    Friend Sub New(ByRef o As List(Of ReinforcementSet))

        ' This call is required by the designer.
        InitializeComponent()
        UploadARebarCBX(COL_R, Rebars, Project3D.DesignSections(0).SizeStandard, 0)
        ' Add any initialization after the InitializeComponent() call.
        For Each s As ReinforcementSet In o
            ' Editing clones means Cancel leaves the caller's sets untouched.
            L.Add(s.clone)
        Next
        UpdateDGV(L, DGV)
        ' Returns once OK or Cancel hides the form, so the copy-back below runs only after the
        ' dialog closes.
        ShowDialog()
        If GetVALS Then
            o.Clear()
            o.AddRange(L)
        End If
    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetVALS = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub


    Private Sub UpdateDGVrow(ByRef I As Integer, ByRef O As ReinforcementSet, ByRef D As DataGridView)
        D(0, I).Value = COL_R.Items(COL_R.Items.IndexOf(O.R.Name)).ToString
        D(1, I).Value = O.C
        ' Column 2 holds UseSpacing as 0 or 1, the same numbers the validating handler maps back.
        Select Case O.UseSpacing

            Case False
                D(2, I).Value = 0
            Case True
                D(2, I).Value = 1
        End Select
        D(3, I).Value = O.Space
        D(4, I).Value = O.N
        D(5, I).Value = O.OffsetX
    End Sub
    Private Sub UpdateDGV(ByRef o As List(Of ReinforcementSet), ByRef D As DataGridView)
        D.Rows.Clear()
        For i = 0 To o.Count - 1
            D.Rows.Add()
            UpdateDGVrow(i, o(i), D)
        Next
    End Sub


    ''' <summary>
    ''' If a value fails to convert or look up, the catch sets Cancel and keeps the user in the
    ''' cell; for example, text typed into column 4 cannot become N.
    ''' </summary>
    Private Sub DGV_CellValueCommited(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DGV.CellValidating
        Dim I = e.RowIndex
        Try
            Select Case e.ColumnIndex

                Case 0
                    Dim myR As New Rebar
                    myR = RebarFrom(Rebars, e.FormattedValue)
                    ' Stores a new Rebar built from the found rebar's fields rather than the found
                    ' object itself.
                    L(I).R = New Rebar With {.Ast = myR.Ast, .IsMesh = myR.IsMesh, .Name = myR.Name, .Standard = myR.Standard, .D = myR.D}
                Case 1
                    L(I).C = e.FormattedValue
                Case 2
                    ' Values other than 0 or 1 leave UseSpacing unchanged.
                    Select Case e.FormattedValue
                        Case 0
                            L(I).UseSpacing = False
                        Case 1
                            L(I).UseSpacing = True
                    End Select
                Case 3
                    L(I).Space = e.FormattedValue
                Case 4
                    L(I).N = e.FormattedValue
                Case 5
                    L(I).OffsetX = e.FormattedValue
            End Select
        Catch ex As Exception

            e.Cancel = True
        End Try
    End Sub

    Private Sub BTN_SET_NEW_Click(sender As Object, e As EventArgs) Handles BTN_SET_NEW.Click
        Dim N As New ReinforcementSet
        ' Rebars(0) is used only when the list is empty; otherwise N becomes a clone of the last
        ' set.
        N.R = Rebars(0)
        If L.Count > 0 Then
            N = L(L.Count - 1).clone
        End If
        L.Add(N)
        DGV.Rows.Add()
        UpdateDGVrow(DGV.Rows.Count - 1, N, DGV)
    End Sub

    Private Sub DGV_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV.UserDeletingRow
        Try
            ' Uses the row index as the list index, which holds because rows and entries of L are
            ' added and removed together.
            L.RemoveAt(e.Row.Index)
        Catch ex As Exception
            e.Cancel = True
        End Try
    End Sub

End Class
End Namespace
