' Keeps the structural material arrays (Msteel, Mrebar, Mconc) in step with the form's grids and
' lists while the user edits them. For steel, the per-cell check rejects negative values and puts
' back the stored value when the text does not parse. When the grid as a whole is validated, every
' row is copied back into the selected material's four parallel arrays. Adding a row grows a
' material array and its matching index array together, with -1 in the new index slot. The import
' and add buttons load a steel material by the name in CBX_SteelMat, then refresh the grid row,
' the list and the panel, with GridsAreUpdatingB set around the panel refresh.
Namespace DEEPEX2014
Partial Public Class FRM_StructuralMaterials
    Inherits System.Windows.Forms.Form

    '  Keeps track of the varius CB



    'Keeps track of the varius CBx index
#Region "STL"


    '_________________________________________________________________________________
    ' THE FOLLOWING SUBS ARE USED TO HANDLE ACTIONS ON THE STEEL SECTION 
    '_________________________________________________________________________________

    Private Sub DGR_SteelM_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DGR_SteelM.CellValidating
        Dim iC, iR As Integer
        Dim InputValue As String
        Dim StValue As Double
        Dim StMin As Double = 0.0#
        Try
            ' Skip validation while the grids are being filled from code. The import handler sets
            ' this flag around Update_STL_Panel so the values it loads are not re-checked.
            ' The blank row for new entries is left unchecked, as it has no material yet.
            If GridsAreUpdatingB = True OrElse sender.Rows(e.RowIndex).IsNewRow Then Exit Sub
            ' ISeleted is the steel material shown in LST_STL; grid row iR corresponds to element
            ' iR of that material's TH, Ft, Fut and Fta arrays.
            Dim ISeleted As Integer = LST_STL.SelectedIndex
            iC = e.ColumnIndex
            iR = e.RowIndex
            ' The text being entered is read from the event's formatted value.
            InputValue = e.FormattedValue.ToString()
            ' Columns 0 to 3 map to TH, Ft, Fut and Fta. When the text does not parse, the cell is
            ' reset to the stored value and Exit Select skips the range check, so the edit is
            ' replaced rather than refused.
            Select Case iC
                Case 0
                    Try : StValue = CDbl(InputValue)
                    Catch ex As Exception : DGR_SteelM.Item(iC, iR).Value = Msteel(ISeleted).TH(iR) : Exit Select
                    End Try
                    ' A negative value sets e.Cancel so focus stays in the cell, and the throw
                    ' jumps to the empty outer Catch, skipping the write below; for example "-5"
                    ' parses to -5, which is below 0, so the edit is cancelled.
                    If StValue < StMin Then
                        If StValue < StMin Then
                            e.Cancel = True
                            Throw New Exception()
                        End If
                    End If
                    ' Only column 0 writes the text back into the cell here; columns 1 to 3 leave
                    ' the value to the grid's own commit.
                    DGR_SteelM.Item(iC, iR).Value = InputValue
                Case 1
                    Try : StValue = CDbl(InputValue)
                    Catch ex As Exception : DGR_SteelM.Item(iC, iR).Value = Msteel(ISeleted).Ft(iR) : Exit Select
                    End Try
                    If StValue < StMin Then e.Cancel = True : Throw New Exception()
                Case 2
                    Try : StValue = CDbl(InputValue)
                    Catch ex As Exception : DGR_SteelM.Item(iC, iR).Value = Msteel(ISeleted).Fut(iR) : Exit Select
                    End Try
                    If StValue < StMin Then e.Cancel = True : Throw New Exception()
                Case 3
                    Try : StValue = CDbl(InputValue)
                    Catch ex As Exception
                        InputValue = "N/A"
                        DGR_SteelM.Item(iC, iR).Value = InputValue
                        Msteel(ISeleted).Fta(iR) = -1
                        Exit Select
                    End Try
                    ' Column 3 also rejects zero, so a given Fta must be strictly positive, while
                    ' columns 0 to 2 accept zero.
                    If StValue <= StMin Then e.Cancel = True : Throw New Exception()
            End Select
            iR = iR
        Catch ex As Exception
        End Try
        Try
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The material arrays are filled from this grid in DGR_SteelM_Validated, when the whole grid
    ''' is validated, rather than cell by cell here.
    ''' </summary>
    Private Sub DGR_SteelM_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGR_SteelM.CellValidated
        Dim iC, iR, ISeleted As Integer
        Dim InputValue As String
        Dim StValue As Double
        Dim StMin As Double = 0.0#

        Try
            ISeleted = LST_STL.SelectedIndex

            iC = e.ColumnIndex
            iR = e.RowIndex

            ' InputValue
            InputValue = sender(iC, iR).Value.ToString()
            StValue = CDbl(InputValue)
            Select Case iC
                Case 0

                Case 1
                Case 2
                Case 3
            End Select
        Catch ex As Exception

        End Try
        Try
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' When the whole grid is validated, the selected material's four arrays are resized to the
    ''' grid's data rows and refilled row by row, so deleted or added rows are reflected.
    ''' </summary>
    Private Sub DGR_SteelM_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGR_SteelM.Validated
        Dim StValue As Double = 0.0#
        Dim iSel, Ldata, nr, iNo As Integer
        Try
            iSel = LST_STL.SelectedIndex
            ' Rows.Count includes the blank new-entry row, so the last data index is Count-2; for
            ' example 4 rows (3 data rows plus the new row) give Ldata = 2 and arrays of length 3.
            Ldata = DGR_SteelM.Rows.Count - 2
            ReDim Preserve Msteel(iSel).TH(Ldata)
            ReDim Preserve Msteel(iSel).Fta(Ldata)
            ReDim Preserve Msteel(iSel).Fut(Ldata)
            ReDim Preserve Msteel(iSel).Ft(Ldata)
            For iNo = 0 To Ldata
                ' Each row is copied inside its own Try, so a cell that will not convert stops
                ' only the rest of that row, and elements not yet assigned keep their preserved
                ' values.
                Try
                    Msteel(iSel).TH(iNo) = DGR_SteelM.Item(0, iNo).Value
                    Msteel(iSel).Ft(iNo) = DGR_SteelM.Item(1, iNo).Value
                    Msteel(iSel).Fut(iNo) = DGR_SteelM.Item(2, iNo).Value
                    ' An "N/A" cell cannot convert to Double, so this assignment throws and Fta
                    ' keeps the -1 written during validation.
                    Msteel(iSel).Fta(iNo) = DGR_SteelM.Item(3, iNo).Value
                Catch ex As Exception

                End Try
            Next
        Catch ex As Exception
        End Try
        Try
            ' The text boxes show Fut and Ft of the first row; if the arrays are empty the error
            ' is swallowed and the boxes keep their old text.
            TXT_S_Fu.Text = Msteel(iSel).Fut(0)
            TXT_S_fy.Text = Msteel(iSel).Ft(0)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs before the grid removes the row, taking the same index out of all four arrays so array
    ''' positions keep matching row positions.
    ''' </summary>
    Private Sub DGR_SteelM_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles DGR_SteelM.UserDeletingRow
        Dim IS1, nr, iSel As Integer
        ' A refresh driven from code leaves the arrays untouched.
        If GridsAreUpdatingB = True Then Exit Sub
        Try
            ' Count-1 leaves out the new-entry row; when no data row remains, the deletion is
            ' cancelled.
            nr = sender.Rows.Count - 1
            If nr <= 0 Then
                e.Cancel = True
            Else
                nr = e.Row.Index
                iSel = LST_STL.SelectedIndex
                Array_RemoveItem(Msteel(iSel).TH, nr)
                Array_RemoveItem(Msteel(iSel).Ft, nr)
                Array_RemoveItem(Msteel(iSel).Fut, nr)
                Array_RemoveItem(Msteel(iSel).Fta, nr)
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region
#Region "RBR"

    '_________________________________________________________________________________
    ' THE FOLLOWING SUBS ARE USED TO HANDLE ACTIONS ON THE REBAR SECTION
    '_________________________________________________________________________________
    Private Sub DGR_Rebar_AddRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)
        ' Mrebar and MRindex grow by one together, so both keep the same length. The new entry
        ' starts from the last material's value and is named after its index; for example an upper
        ' bound of 2 gives "Rebar Steel 3".
        Dim nR As Integer
        Dim iR As Integer

        nR = Mrebar.GetUpperBound(0)
        iR = nR + 1
        ReDim Preserve Mrebar(iR)
        ReDim Preserve MRindex(iR)
        Mrebar(iR) = Mrebar(nR)
        MRindex(iR) = -1

        Try
            Mrebar(iR).Name = "Rebar Steel " & iR.ToString()
            Update_DGR_rebarRow(Mrebar(iR), iR)

        Catch ex As Exception
        End Try
    End Sub
    Private Sub Update_DGR_rebarRow(ByRef M As StructuralMaterial, ByVal i As Integer)
        Try
        Catch ex As Exception
        End Try
    End Sub
    Private Sub DGR_Rebar_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs)
        Dim iC, iR As Integer
        Dim InputValue As String
        Dim StValue As Double
        Dim StMin As Double = 0.0#
        Try
            iC = e.ColumnIndex
            iR = e.RowIndex


            'InputValue
            InputValue = e.FormattedValue.ToString()
            Select Case iC
                Case 0
                    If InputValue = "" Then InputValue = " "


                ' Columns 1 and 2 must parse and be zero or more. A parse failure throws straight
                ' into the empty Catch without setting e.Cancel, so the grid keeps that text.
                Case 1
                    StValue = CDbl(InputValue)
                    If StValue < StMin Then
                        e.Cancel = True
                        Throw New Exception()

                    End If

                Case 2
                    StValue = CDbl(InputValue)
                    If StValue < StMin Then
                        e.Cancel = True
                        Throw New Exception()

                    End If

            End Select
            iR = iR
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Writes the committed cell into the rebar record on the same row. Column 1 sets only Ft(0),
    ''' the first element of the Ft array.
    ''' </summary>
    Private Sub DGR_Rebar_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Dim iC, iR As Integer
        Dim InputValue As String
        Dim StValue As Double
        Dim StMin As Double = 0.0#
        Try
            iC = e.ColumnIndex
            iR = e.RowIndex

            'InputValue
            InputValue = sender(iC, iR).Value.ToString()
            Select Case iC
                Case 0
                    Mrebar(iR).Name = InputValue
                Case 1
                    Mrebar(iR).Ft(0) = CDbl(InputValue)
                Case 2
                    Mrebar(iR).E = CDbl(InputValue)
            End Select

            iR = iR
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Both Mrebar and MRindex receive the same row index, so the record and its index entry are
    ''' handled together; the deletion is cancelled when no data row exists besides the new-entry
    ''' row.
    ''' </summary>
    Private Sub DGR_Rebar_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs)
        ' Sub is called before the deletion of a row in the DGRasid if the user
        ' has pressed the last raw with the aterisck.
        Dim IS1, nr As Integer
        Try
            nr = (sender.Rows.Count - 1)
            If nr <= 0 Then
                e.Cancel = True
            Else
                nr = e.Row.Index
                Delete_Material(Mrebar, nr)
                Array_RemoveItem(MRindex, nr)
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region
#Region "CONC"


    '_________________________________________________________________________________
    ' THE FOLLOWING SUBS ARE USED TO HANDLE ACTIONS ON THE CONCRETE SECTION 
    '_________________________________________________________________________________
    Private Sub DGR_Conc_AddRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles DGR_Conc.UserAddedRow
        Dim nR As Integer
        Dim iR As Integer

        ' The same growth pattern as for rebar, applied to Mconc and MCindex; an upper bound of 2
        ' gives a new entry named "Concrete 3".
        nR = Mconc.GetUpperBound(0)
        iR = nR + 1
        ReDim Preserve Mconc(iR)
        ReDim Preserve MCindex(iR)
        Mconc(iR) = Mconc(nR)
        MCindex(iR) = -1

        Try
            'List
            Mconc(iR).Name = "Concrete " & iR.ToString()

            'Datagrid 
            Update_DGR_ConcRow(Mconc(iR), iR)
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Writes the record into the five columns of row i and labels the row header with its index.
    ''' The column order (Name, Fc, g, E, FcTP) must match DGR_Conc_CellValidated.
    ''' </summary>
    Private Sub Update_DGR_ConcRow(ByRef M As StructuralMaterial, ByVal i As Integer)
        Try
            DGR_Conc.Rows(i).HeaderCell.Value = i.ToString

            DGR_Conc.Item(0, i).Value = M.Name
            DGR_Conc.Item(1, i).Value = M.Fc
            DGR_Conc.Item(2, i).Value = M.g
            DGR_Conc.Item(3, i).Value = M.E
            DGR_Conc.Item(4, i).Value = M.FcTP

        Catch ex As Exception
        End Try
    End Sub
    Private Sub DGR_Conc_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DGR_Conc.CellValidating
        Dim iC, iR As Integer
        Dim InputValue As String
        Dim StValue As Double
        Dim StMin As Double = 0.0#

        Try
            iC = e.ColumnIndex
            iR = e.RowIndex
            If sender.Rows(iR).IsNewRow Then Exit Sub
            'InputValue
            InputValue = e.FormattedValue.ToString()
            Select Case iC
                Case 0
                    ' An empty name is replaced by a single space, which is written into the cell.
                    If InputValue = "" Then InputValue = " "
                    Me.DGR_Conc.Item(iC, iR).Value = InputValue

                ' Only Fc and g (columns 1 and 2) are range-checked here; the E and FcTP columns
                ' pass without a check.
                Case 1
                    StValue = CDbl(InputValue)
                    If StValue < StMin Then
                        e.Cancel = True
                        Throw New Exception()
                    End If

                Case 2
                    StValue = CDbl(InputValue)
                    If StValue < StMin Then e.Cancel = True : Throw New Exception()
            End Select
            iR = iR
        Catch ex As Exception

        End Try

    End Sub
    Private Sub DGR_Conc_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGR_Conc.CellValidated
        Dim iC, iR As Integer
        Dim InputValue As String
        Dim StValue As Double = 0.0#

        Try
            iC = e.ColumnIndex
            iR = e.RowIndex

            ' InputValue
            InputValue = sender(iC, iR).Value.ToString()
            ' Column index selects the field: 0 Name, 1 Fc, 2 g, 3 E, 4 FcTP, the same order
            ' Update_DGR_ConcRow writes.
            Select Case iC
                Case 0
                    Mconc(iR).Name = InputValue
                Case 1
                    Mconc(iR).Fc = CDbl(InputValue)
                Case 2
                    Mconc(iR).g = CDbl(InputValue)
                Case 3
                    Mconc(iR).E = CDbl(InputValue)
                Case 4
                    Mconc(iR).FcTP = CDbl(InputValue)
            End Select

            iR = iR
        Catch ex As Exception
            ' If the text does not convert, the field is left unchanged and the row is redrawn
            ' from the record, so the cell shows the last stored value again. For example, typing
            ' "abc" in the Fc column restores the previous Fc. The bounds check skips rows beyond
            ' Mconc.
            If iR >= 0 AndAlso iR <= Mconc.GetUpperBound(0) Then Update_DGR_ConcRow(Mconc(iR), iR)

        End Try


    End Sub
    ''' <summary>
    ''' Mirrors the rebar deletion: Mconc and MCindex receive the same row index, and the deletion
    ''' is cancelled when no data row remains.
    ''' </summary>
    Private Sub DGR_Conc_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles DGR_Conc.UserDeletingRow
        ' Sub is called before the deletion of a row in the DGRasid if the user
        ' has pressed the last raw with the aterisck.
        Dim IS1, nr As Integer
        Try
            nr = (sender.Rows.Count - 1)
            If nr <= 0 Then
                e.Cancel = True
            Else
                nr = e.Row.Index
                Delete_Material(Mconc, nr)
                Array_RemoveItem(MCindex, nr)
            End If
        Catch ex As Exception
        End Try

    End Sub
#End Region
    ''' <summary>
    ''' Rebuilds the CBX_SteelMat choices from STM_Steel. Only choice 0 loads a material set (the US
    ''' standard in the project's unit system); the other choices leave STM_Steel as it was.
    ''' </summary>
    Private Sub CBX_Standard_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_SteelStandard.SelectedIndexChanged
        Dim ns As Integer
        Dim iNo As Integer

        Try
            Me.CBX_SteelMat.Items.Clear()
        Catch ex As Exception
        End Try
        Try
            ns = CBX_SteelStandard.SelectedIndex
            Select Case ns
                Case 0
                    StandardUsSteelMaterials(STM_Steel, Project3D.GeneralInfo.UnitSystem)
                Case 1
                Case 2
                Case 3
            End Select
            If ns >= 0 Then
                For iNo = 0 To STM_Steel.GetUpperBound(0)
                    Me.CBX_SteelMat.Items.Add(STM_Steel(iNo).Name)
                Next
            End If
            ' Selecting index 0 when the combo is empty throws, and the Catch swallows the error.
            CBX_SteelMat.SelectedIndex = 0
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' The target is the current DGR_Steel row in grid mode and the LST_STL selection in list mode.
    ''' It is clamped to Msteel's bounds; for example 7 with an upper bound of 4 becomes 4, and -1
    ''' becomes 0.
    ''' </summary>
    Private Sub BTN_ImportSteel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_ImportSteel.Click
        Dim LayN, iM As Integer
        Dim Imported As Boolean
        Try
            If List_ModeB = False Then
                LayN = DGR_Steel.CurrentRow.Index
            Else
                LayN = LST_STL.SelectedIndex
            End If
        Catch ex As Exception
            LayN = 0
        End Try
        If (LayN > Msteel.GetUpperBound(0)) Then LayN = Msteel.GetUpperBound(0)
        If (LayN < 0) Then LayN = 0


        Try
            iM = CBX_SteelMat.SelectedIndex
        Catch ex As Exception
            iM = 0
        End Try
        If iM < 0 Then iM = 0

        Try
            ' The material is looked up by the combo's text, not by iM, so iM does not affect
            ' which material is imported.
            Imported = Material_fromSteelWDatabase(CBX_SteelMat.Text, tempDataFile, Msteel(LayN), Project3D.GeneralInfo.UnitSystem)
        Catch ex As Exception
            MsgBox(ex.ToString, , "ERROR: IMPORTING Steel material from database")
            Imported = False
        End Try

        Try
            Me.DGR_Steel.Item(0, LayN).Value = Msteel(LayN).Name
            Me.DGR_Steel.Item(1, LayN).Value = SteelFtCell(Msteel(LayN))
            Me.DGR_Steel.Item(2, LayN).Value = Msteel(LayN).E
            Me.DGR_Steel.Item(3, LayN).Value = Msteel(LayN).g
        Catch ex As Exception
        End Try

        ' The flag makes DGR_SteelM_CellValidating and DGR_SteelM_UserDeletingRow skip while
        ' Update_STL_Panel fills the grid.
        GridsAreUpdatingB = True
        Update_STL_Panel(Msteel(LayN))
        GridsAreUpdatingB = False
        ' The list item is renamed to the imported name and reselected, so list and grid show the
        ' same material.
        LST_STL.Items(LayN) = Msteel(LayN).Name
        LST_STL.SelectedIndex = LayN
    End Sub
    ''' <summary>
    ''' Appends one steel material, growing Msteel and MSindex together with -1 in the new index
    ''' slot. If GetUpperBound throws, M starts at 0 and the first element is created.
    ''' </summary>
    Private Sub BTN_AddSteel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_AddSteel.Click
        Dim M, iM As Integer
        Dim Imported As Boolean
        Try
            M = Msteel.GetUpperBound(0)
            M = M + 1
        Catch ex As Exception
            M = 0
        End Try
        ReDim Preserve Msteel(M)
        ReDim Preserve MSindex(M)
        MSindex(M) = -1

        Try
            iM = CBX_SteelMat.SelectedIndex
        Catch ex As Exception
            iM = 0
        End Try
        If iM < 0 Then iM = 0

        Try
            Imported = Material_fromSteelWDatabase(CBX_SteelMat.Text, tempDataFile, Msteel(M), Project3D.GeneralInfo.UnitSystem)

            ' The list item is added here, or in the Catch when the import throws.
            LST_STL.Items.Add(Msteel(M).Name)
        Catch ex As Exception
            MsgBox(ex.ToString, , "ERROR: IMPORTING Steel material from database")
            Imported = False
            ' When the import fails and the name is still empty, the index stands in as the list
            ' text.
            LST_STL.Items.Add(If(Msteel(M).Name = "", CStr(M), Msteel(M).Name))
        End Try
        ' These writes are repeated after Rows.Add below, once a row has been added for the new
        ' material.
        Try
            Me.DGR_Steel.Item(0, M).Value = Msteel(M).Name
            Me.DGR_Steel.Item(1, M).Value = SteelFtCell(Msteel(M))
            Me.DGR_Steel.Item(2, M).Value = Msteel(M).E
            Me.DGR_Steel.Item(3, M).Value = Msteel(M).g
        Catch ex As Exception
        End Try


        DGR_Steel.Rows.Add()

        'Update datagrid
        Me.DGR_Steel.Item(0, M).Value = Msteel(M).Name
        Me.DGR_Steel.Item(1, M).Value = SteelFtCell(Msteel(M))
        Me.DGR_Steel.Item(2, M).Value = Msteel(M).E
        Me.DGR_Steel.Item(3, M).Value = Msteel(M).g
        Update_STL_Panel(Msteel(M))


    End Sub

    ''' <summary>
    ''' Rebuilds the list box with one item per material, using the index when a name is empty; for
    ''' example an unnamed third entry shows as "2".
    ''' </summary>
    Private Sub Update_LST_Mat(ByRef L As System.Windows.Forms.ListBox, ByRef M() As StructuralMaterial)
        Dim iC As Integer
        Dim nR As Integer
        Dim ii As String
        Try
            L.Items.Clear()
        Catch ex As Exception
        End Try

        Try
            nR = M.GetUpperBound(0)
            For iC = 0 To nR
                ii = M(iC).Name
                If ii = "" Then ii = CStr(iC)
                L.Items.Add(ii)
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Does the same for a List(Of GFRP_Material); an empty list gives nR = -1, so no items are
    ''' added.
    ''' </summary>
    Private Sub Update_LST_GFRP_Mat(ByRef L As System.Windows.Forms.ListBox, ByRef M As List(Of GFRP_Material))
        Dim iC As Integer
        Dim nR As Integer
        Dim ii As String
        Try
            L.Items.Clear()
        Catch ex As Exception
        End Try

        Try
            nR = M.Count - 1
            For iC = 0 To nR
                ii = M(iC).Name
                If ii = "" Then ii = CStr(iC)
                L.Items.Add(ii)
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' When the selection is cleared, SelectedIndex is -1 and indexing Mconc throws, which the
    ''' empty Catch swallows.
    ''' </summary>
    Private Sub LST_CONC_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LST_CONC.SelectedIndexChanged
        Try
            Dim IS1 As Integer = LST_CONC.SelectedIndex

            Update_Conc_Panel(Mconc(IS1))
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Numeric fields reach the text boxes through VB's implicit conversion to String.
    ''' </summary>
    Private Sub Update_Conc_Panel(ByRef M As StructuralMaterial)
        Me.TXT_C_Name.Text = M.Name
        Me.TXT_C_E.Text = M.E
        Me.TXT_C_Ft.Text = M.FcTP
        Me.TXT_Fc.Text = M.Fc
        Me.TXT_C_g.Text = M.g
        Me.TXT_CONC_Poisson.Text = M.v

    End Sub

End Class
End Namespace
