' Edits the footing held in tempFT through several grids. Pile, load group, area load, linear load
' and slab spring lists are copied into DataGridViews, and edits in a cell are written back to the
' list entry with the same index, so row i must stay paired with item i. For that reason
' additions, deletions and the pile import change the grid and the list together. Toolbar toggles
' and combo boxes set the footing shape and loading mode and switch column or panel visibility.
' Edits to pile length go through UpdatePileLength, which keeps the fixed length and the last
' length section in step with the new total.
Namespace DEEPEX2014
Partial Friend Class FRM_Footing
    Inherits Form

    ''' <summary>
    ''' Writes one edited pile cell back to tempFT.Piles at the same row index. Columns 0–8 are
    ''' matched by fixed position. The embedment and plate columns are found by IndexOf, so they are
    ''' matched by the column object rather than by its position.
    ''' </summary>
    Private Sub DGV_PILES_CellContentValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_PILES.CellValidated
        Dim iRow = e.RowIndex
        Dim COL_Embed_Index = DGV_PILES.Columns.IndexOf(Me.COL_Embed)
        Dim COL_CHK_USE_PLATE As Integer = Me.DGV_PILES.Columns.IndexOf(Me.CHK_USE_PLATE)
        Dim COL_PLATE_B_Index = DGV_PILES.Columns.IndexOf(Me.COL_PLATE_B)
        Dim COL_Plate_T_Index = DGV_PILES.Columns.IndexOf(Me.COL_PLATE_T)
        Dim Col = e.ColumnIndex
        ' The row index doubles as the index into tempFT.Piles. This relies on UpdatePileGrid and
        ' the import having added rows in list order.
        If Col = 0 Then  'name
            tempFT.Piles(iRow).MyPile.MyPile.Name = DGV_PILES.Item(0, iRow).Value
        ElseIf Col = 1 Then
            tempFT.Piles(iRow).localX = DGV_PILES.Item(1, iRow).Value
        ElseIf Col = 2 Then
            tempFT.Piles(iRow).localY = DGV_PILES.Item(2, iRow).Value
        ElseIf Col = 3 Then
            ' The total length is not stored directly; UpdatePileLength splits it into fixed
            ' length and section ends.
            Dim tempL As Double = DGV_PILES.Item(3, iRow).Value
            UpdatePileLength(tempFT.Piles(iRow), tempL)
        ElseIf Col = 4 Then
            tempFT.Piles(iRow).localROT = DGV_PILES.Item(4, iRow).Value
        ElseIf Col = 5 Then
            ' Column 5 only shows the "Edit" text, so there is nothing to store.
            Exit Sub
        ElseIf Col = 6 Then 'px
            tempFT.Piles(iRow).UserPY.PX = DGV_PILES.Item(6, iRow).Value
        ElseIf Col = 7 Then 'py
            tempFT.Piles(iRow).UserPY.PY = DGV_PILES.Item(7, iRow).Value
        ElseIf Col = 8 Then 'pz
            tempFT.Piles(iRow).UserPY.PZ = DGV_PILES.Item(8, iRow).Value
        ElseIf Col = COL_Embed_Index Then
            ' UpdatePileGridRow shows an unset embedment (negative) as " ". Entering that or any
            ' non-number fails the conversion, and the catch stores -1 so the cell displays blank
            ' again on the next refresh.
            Try
                tempFT.Piles(iRow).EmbedmentIntoCap = DGV_PILES.Item(COL_Embed_Index, iRow).Value
            Catch ex As Exception
                tempFT.Piles(iRow).EmbedmentIntoCap = -1
            End Try
        ElseIf Col = COL_CHK_USE_PLATE Then
            tempFT.Piles(iRow).UseHeaderPlate = DGV_PILES.Item(COL_CHK_USE_PLATE, iRow).Value
        ElseIf Col = COL_PLATE_B_Index Then
            tempFT.Piles(iRow).PlateB = DGV_PILES.Item(COL_PLATE_B_Index, iRow).Value
        ElseIf Col = COL_Plate_T_Index Then
            tempFT.Piles(iRow).PlateT = DGV_PILES.Item(COL_Plate_T_Index, iRow).Value
        End If
    End Sub

    ''' <summary>
    ''' Applies a new total pile length. The free length is kept, Lfix becomes total minus Lfree,
    ''' and the section list is adjusted so its end follows the new total. Example: Lfree 1 and
    ''' tempL 12 give Lfix 11.
    ''' </summary>
    Private Sub UpdatePileLength(ByRef p As FootingPile, ByRef tempL As Double)

        ' The previous fixed length is captured before the inner pile's Lfix is overwritten on the
        ' next line. The multi-section branch needs this old value to find the change.
        Dim newFix As Double = p.MyPile.Lfix
        p.MyPile.MyPile.Lfix = tempL - p.MyPile.MyPile.Lfree
        ' A single section spans the whole pile, so its end is set straight to the total length
        ' and dL is recomputed as Lf − Li.
        If p.MyPile.MyPile.Li.Count = 1 Then
            p.MyPile.MyPile.Li(0).Lf = tempL
            p.MyPile.MyPile.Li(0).dL = p.MyPile.MyPile.Li(0).Lf - p.MyPile.MyPile.Li(0).Li
        Else
            ' With several sections only the last one moves; earlier sections keep their bounds.
            ' If the captured Lfix was 9 and the new Lfix is 11, the last Lf rises by 2 and dL
            ' grows by 2. An empty section list gives iLast = −1 and an index error.
            Dim iLast As Integer = p.MyPile.MyPile.Li.Count - 1
            p.MyPile.MyPile.Li(iLast).Lf += p.MyPile.MyPile.Lfix - newFix
            p.MyPile.MyPile.Li(iLast).dL = p.MyPile.MyPile.Li(iLast).Lf - p.MyPile.MyPile.Li(iLast).Li
        End If

    End Sub

    ''' <summary>
    ''' One handler serves all six shape toggles. The clicked toggle's Tag becomes the shape code,
    ''' with the same 0–5 numbering UpdateShapeImg uses. Its images and text are copied to the split
    ''' button. Shape is set before UpdateMyDims so the dimensions follow the new shape.
    ''' </summary>
    Private Sub TOG_SHAPE_RECT_CLICK(sender As Object, e As EventArgs) Handles TOG_SHAPE_RECT.Click, TOG_SHAPE_CIRC.Click,
        TOG_SHAPE_TRIG.Click, TOG_SHAPE_HEX.Click, TOG_SHAPE_OCT.Click, TOG_SHAPE_USER.Click

        tempFT.Shape = sender.Tag
        Me.SPLT_SHAPE.DefaultLargeImage = sender.DefaultLargeImage
        Me.SPLT_SHAPE.DefaultSmallImage = sender.DefaultSmallImage
        UpdateMyDims(tempFT.Shape)
        Me.SPLT_SHAPE.Text = sender.Text
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Maps a stored shape code to its toggle so the split button can show the matching images.
    ''' Codes are 0 rectangle, 1 circle, 2 triangle, 3 hexagon, 4 octagon, 5 user. Any other code
    ''' leaves MyToggle as Nothing and the image lookup throws.
    ''' </summary>
    Private Sub UpdateShapeImg(ByRef MyShape As Integer)
        Dim MyToggle
        Select Case MyShape
            Case 0
                MyToggle = TOG_SHAPE_RECT
            Case 1
                MyToggle = TOG_SHAPE_CIRC
            Case 2
                MyToggle = TOG_SHAPE_TRIG
            Case 3
                MyToggle = TOG_SHAPE_HEX
            Case 4
                MyToggle = TOG_SHAPE_OCT
            Case 5
                MyToggle = TOG_SHAPE_USER
        End Select
        Me.SPLT_SHAPE.DefaultLargeImage = MyToggle.DefaultLargeImage
        Me.SPLT_SHAPE.DefaultSmallImage = MyToggle.DefaultSmallImage
    End Sub

    Private Sub BTN_EDIT_USER_PTS_Click(sender As Object, e As EventArgs) Handles BTN_EDIT_USER_PTS.Click
        Dim F As New FRM_EditSurfaceLine(tempFT.UserPerimeter, "")
    End Sub


    ''' <summary>
    ''' The combo index is stored as the footing's loading mode and also drives which panels and
    ''' tabs are shown.
    ''' </summary>
    Private Sub CBX_LoadingType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_LoadingType.SelectedIndexChanged
        tempFT.LoadingMode = CBX_LoadingType.SelectedIndex
        UpdateLoadingOpts(CBX_LoadingType.SelectedIndex)
    End Sub


    Public Sub Form_loading(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged

    End Sub

    ''' <summary>
    ''' Rebuilds the pile grid from scratch, one row per pile in list order. An empty list leaves
    ''' the grid empty and does not touch the lateral force panel or the fixed-piles check.
    ''' Otherwise both are shown.
    ''' </summary>
    Private Sub UpdatePileGrid(ByRef F As Footing, ByRef D As DataGridView)
        D.Rows.Clear()
        If F.Piles.Count = 0 Then Exit Sub
        For i = 0 To F.Piles.Count - 1
            D.Rows.Add()
            UpdatePileGridRow(F.Piles(i), D, i)
        Next
        PAN_LAT_FORCE.Visible = True
        CHK_PilesAreFixed.Visible = True
    End Sub
    ''' <summary>
    ''' Fills one pile row, using the same column order that DGV_PILES_CellContentValidated reads.
    ''' Columns 9–12 are written by fixed number here, so the embedment and plate columns must stay
    ''' at those positions.
    ''' </summary>
    Private Sub UpdatePileGridRow(ByRef P As FootingPile, ByRef D As DataGridView, ByRef iRow As Integer)
        D.Item(0, iRow).Value = P.MyPile.MyPile.Name
        D.Item(1, iRow).Value = P.localX
        D.Item(2, iRow).Value = P.localY

        D.Item(3, iRow).Value = P.MyPile.MyPile.GetLength
        D.Item(4, iRow).Value = P.localROT
        D.Item(5, iRow).Value = "Edit"
        D.Item(6, iRow).Value = P.UserPY.PX
        D.Item(7, iRow).Value = P.UserPY.PY
        D.Item(8, iRow).Value = P.UserPY.PZ
        ' A negative embedment means unset and is shown as a blank cell; see the catch in the
        ' validated handler.
        If P.EmbedmentIntoCap < 0.0 Then
            D.Item(9, iRow).Value = " "
        Else
            D.Item(9, iRow).Value = P.EmbedmentIntoCap
        End If
        D.Item(10, iRow).Value = P.UseHeaderPlate
        D.Item(11, iRow).Value = P.PlateB
        D.Item(12, iRow).Value = P.PlateT

    End Sub

    ''' <summary>
    ''' Mode 0 keeps the lateral force panel visible and removes the Loads tab. Mode 1 hides the
    ''' panel and adds the tab. Any other value behaves like mode 0.
    ''' </summary>
    Private Sub UpdateLoadingOpts(ByRef MyOpt As Integer)
        Dim bShowPilePnl As Boolean = True
        Dim bAddLoadTab As Boolean
        Select Case MyOpt
            Case 0 ' simple load demand
            Case 1
                bShowPilePnl = False
                bAddLoadTab = True
        End Select
        PAN_LAT_FORCE.Visible = bShowPilePnl
        If bAddLoadTab = True Then
            ' The Contains checks keep the tab from being added twice or removed when absent, so
            ' this can run on every combo change.
            If TabControl1.TabPages.Contains(Me.TabPage_Loads) = False Then
                TabControl1.TabPages.Add(Me.TabPage_Loads)
            End If
        Else
            If TabControl1.TabPages.Contains(Me.TabPage_Loads) Then
                TabControl1.TabPages.Remove(Me.TabPage_Loads)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the load group grid, one row per group in list order. An empty list leaves the grid
    ''' cleared.
    ''' </summary>
    Private Sub UpdateLoadGroupGrid(ByRef F As Footing, ByRef D As DataGridView)
        D.Rows.Clear()
        If F.MyLoads.Count = 0 Then Exit Sub
        For i = 0 To F.MyLoads.Count - 1
            D.Rows.Add()
            UpdateLoadGroupGridRow(F.MyLoads(i), D, i)
        Next
    End Sub

    ''' <summary>
    ''' An unnamed group gets "L" plus its row index, e.g. row 2 becomes "L2". The name is written
    ''' into the group object itself, not just the cell.
    ''' </summary>
    Private Sub UpdateLoadGroupGridRow(ByRef P As LoadGroup, ByRef D As DataGridView, ByRef iRow As Integer)
        If P.Name = "" Then
            P.Name = "L" & CStr(iRow)
        End If
        D.Item(0, iRow).Value = P.Name
        D.Item(1, iRow).Value = P.X
        D.Item(2, iRow).Value = P.Y
        D.Item(3, iRow).Value = "Edit"
    End Sub

    ''' <summary>
    ''' AddLoadGroup is expected to append, so the new group is the last item. Only that new row is
    ''' filled, and the rest of the grid is left alone.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles BTN_addLoad.Click
        tempFT.AddLoadGroup()
        DGV_LoadGroups.Rows.Add()
        Dim iLast As Integer = tempFT.MyLoads.Count - 1
        UpdateLoadGroupGridRow(tempFT.MyLoads(iLast), DGV_LoadGroups, iLast)
    End Sub

    ''' <summary>
    ''' Only option 2 shows the per-pile PX and PY columns; options 0, 1 and 3 hide them.
    ''' </summary>
    Private Sub CBX_LateralPY_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_LateralPY.SelectedIndexChanged
        Select Case CBX_LateralPY.SelectedIndex
            Case 0, 1
                Me.COL_Px.Visible = False
                Me.COL_Py.Visible = False
            Case 2
                Me.COL_Px.Visible = True
                Me.COL_Py.Visible = True
            Case 3
                Me.COL_Px.Visible = False
                Me.COL_Py.Visible = False
        End Select
    End Sub

    ''' <summary>
    ''' Pz is hidden first, so every option other than 2 leaves the column hidden.
    ''' </summary>
    Private Sub CBX_AxialPfactors_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_AxialPfactors.SelectedIndexChanged
        Me.COL_Pz.Visible = False
        Select Case CBX_AxialPfactors.SelectedIndex

            Case 0
            Case 1
            Case 2
                Me.COL_Pz.Visible = True
            Case 3
        End Select
    End Sub

    ''' <summary>
    ''' Rebuilds the area load grid the same way as the load group grid.
    ''' </summary>
    Private Sub UpdateAreaLoadGroupGrid(ByRef F As Footing, ByRef D As DataGridView)
        D.Rows.Clear()
        If F.MyAreaLoads.Count = 0 Then Exit Sub
        For i = 0 To F.MyAreaLoads.Count - 1
            D.Rows.Add()
            UpdateAreaLoadGroupGridRow(F.MyAreaLoads(i), D, i)
        Next
    End Sub

    ''' <summary>
    ''' Unnamed area loads are named "L" plus the row index, and the second column holds the "Edit"
    ''' text.
    ''' </summary>
    Private Sub UpdateAreaLoadGroupGridRow(ByRef P As AreaLoad, ByRef D As DataGridView, ByRef iRow As Integer)
        If P.Name = "" Then
            P.Name = "L" & CStr(iRow)
        End If
        D.Item(0, iRow).Value = P.Name
        D.Item(1, iRow).Value = "Edit"
    End Sub

    ''' <summary>
    ''' Column 1 opens FRM_AreaLoad on the list entry itself for the current stage. When GetVals
    ''' reports true, the name cell is refreshed from the object because the dialog may have changed
    ''' it. Errors, such as a header click with row −1, are swallowed.
    ''' </summary>
    Private Sub DGV_AreaLoads_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_AreaLoads.CellContentClick
        Dim iRow = e.RowIndex
        Select Case e.ColumnIndex
            Case 0

            Case 1 'edit load
                Dim GetVals As FRM_AreaLoad
                Try
                    GetVals = New FRM_AreaLoad(tempFT.MyAreaLoads(iRow), iStage, False, "", False)
                    If GetVals.GetVals Then
                        Me.DGV_AreaLoads.Item(0, iRow).Value = tempFT.MyAreaLoads(iRow).Name
                    End If

                Catch ex As Exception

                End Try

        End Select

    End Sub

    ''' <summary>
    ''' Only the name column is editable in place; the rest of an area load is changed through its
    ''' dialog.
    ''' </summary>
    Private Sub DGV_AreaLoads_CellContentValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_AreaLoads.CellValidated
        Dim iRow = e.RowIndex
        Dim iCol = e.ColumnIndex
        If iCol = 0 Then
            tempFT.MyAreaLoads(iRow).Name = DGV_AreaLoads.Item(0, iRow).Value
        End If
    End Sub

    Private Sub DVG_AREALOADS_UserDeletedRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGV_AreaLoads.UserDeletedRow

    End Sub

    ''' <summary>
    ''' This runs before the grid drops the row, so the list entry at the deleted row is removed
    ''' first. Errors are swallowed and leave the list as it was.
    ''' </summary>
    Private Sub DVG_AREALOADS_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV_AreaLoads.UserDeletingRow
        Try
            Dim iRow As Integer = e.Row.Index
            tempFT.MyAreaLoads.RemoveAt(iRow)
        Catch ex As Exception

        End Try
        ' The form is refreshed whether or not the removal succeeded.
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' A new area load sized by nStages is added only if the dialog confirms. The whole grid is
    ''' then rebuilt, so a cancelled load never reaches the list or the grid.
    ''' </summary>
    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click
        Dim tempLoad As New AreaLoad(nStages)
        Dim GetVals As New FRM_AreaLoad(tempLoad, iStage, False, "", False)
        If GetVals.GetVals Then
            tempFT.MyAreaLoads.Add(tempLoad)
            UpdateAreaLoadGroupGrid(tempFT, DGV_AreaLoads)
        End If
    End Sub


    ''' <summary>
    ''' The three pile-raft method combos are shown only while the pile-raft option is checked.
    ''' </summary>
    Private Sub CHK_TreatAsPileRaft_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_TreatAsPileRaft.CheckedChanged
        Me.CBX_PileRaftPileMethods.Visible = Me.CHK_TreatAsPileRaft.Checked
        Me.CBX_PileRaftSoilSpringMethod.Visible = Me.CHK_TreatAsPileRaft.Checked
        Me.CBX_lateralResMethod.Visible = Me.CHK_TreatAsPileRaft.Checked

    End Sub

    Private Sub DGV_LOADGROUPS_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_LoadGroups.CellContentClick
        Dim iRow = e.RowIndex
        Select Case e.ColumnIndex
            Case 0
            Case 1

            Case 2

            Case 3
                Try
                    Dim GetVals = New FRM_LoadGroup(tempFT.MyLoads(iRow), iStage, False, False)
                Catch ex As Exception

                End Try

        End Select

    End Sub

    ''' <summary>
    ''' Columns 0–2 write name, X and Y back to the load group at the same index. Column 3 is the
    ''' "Edit" text and stores nothing.
    ''' </summary>
    Private Sub DGV_LOADGROUPS_CellContentValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_LoadGroups.CellValidated
        Dim iRow = e.RowIndex
        Select Case e.ColumnIndex
            Case 0
                tempFT.MyLoads(iRow).Name = DGV_LoadGroups.Item(0, iRow).Value
            Case 1
                tempFT.MyLoads(iRow).X = DGV_LoadGroups.Item(1, iRow).Value
            Case 2
                tempFT.MyLoads(iRow).Y = DGV_LoadGroups.Item(2, iRow).Value
            Case 3

        End Select

    End Sub

    ''' <summary>
    ''' Rebuilds the linear load grid the same way as the other load grids.
    ''' </summary>
    Private Sub UpdateLinearLoadGroupGrid(ByRef F As Footing, ByRef D As DataGridView)
        D.Rows.Clear()
        If F.MyLinearLoads.Count = 0 Then Exit Sub
        For i = 0 To F.MyLinearLoads.Count - 1
            D.Rows.Add()
            UpdateLinearLoadGroupGridRow(F.MyLinearLoads(i), D, i)
        Next
    End Sub

    ''' <summary>
    ''' Unnamed linear loads are named "L" plus the row index.
    ''' </summary>
    Private Sub UpdateLinearLoadGroupGridRow(ByRef P As LinearLoad, ByRef D As DataGridView, ByRef iRow As Integer)
        If P.Name = "" Then
            P.Name = "L" & CStr(iRow)
        End If
        D.Item(0, iRow).Value = P.Name
        D.Item(1, iRow).Value = "Edit"
    End Sub

    ''' <summary>
    ''' Column 1 opens FRM_LinearLoading on the list entry for the current stage. On a confirmed
    ''' edit the name cell is refreshed from the object. Exceptions are swallowed.
    ''' </summary>
    Private Sub DGV_LinearLoads_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_LinearLoads.CellContentClick

        Dim iRow = e.RowIndex
        Select Case e.ColumnIndex
            Case 0

            Case 1 'edit load
                Dim GetVals As FRM_LinearLoading
                Try
                    GetVals = New FRM_LinearLoading(tempFT.MyLinearLoads(iRow), iStage, True, False)
                    If GetVals.GetVals Then
                        Me.DGV_LinearLoads.Item(0, iRow).Value = tempFT.MyLinearLoads(iRow).Name
                    End If

                Catch ex As Exception

                End Try

        End Select
    End Sub

    ''' <summary>
    ''' Wired to SelectionChangeCommitted, so it runs only on user choices and not when code sets
    ''' the index. Option 1 asks the user and, on Yes, sets each pile's Lfree to 0.1. Lfix and the
    ''' sections are not adjusted here.
    ''' </summary>
    Private Sub CBX_PileRaftPileMethods_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_PileRaftPileMethods.SelectionChangeCommitted
        Dim s As String
        Select Case CBX_PileRaftPileMethods.SelectedIndex
            Case 0
            Case 1
                s = "It is recommended that free pile lengths are reset. Would you like to reset Lfree values?"
                Dim myType As MsgBoxResult = MsgBox(s, MsgBoxStyle.YesNo, MyProgName & ": Option")
                If myType = MsgBoxResult.Yes Then
                    Dim P As FootingPile
                    For Each P In tempFT.Piles
                        P.MyPile.MyPile.Lfree = 0.1
                    Next
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Only the name column of a linear load is written back here.
    ''' </summary>
    Private Sub DGV_LinearLoads_CellContentValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_LinearLoads.CellValidated

        Dim iRow = e.RowIndex
        Dim iCol = e.ColumnIndex
        If iCol = 0 Then
            tempFT.MyLinearLoads(iRow).Name = DGV_LinearLoads.Item(0, iRow).Value
        End If

    End Sub

    ''' <summary>
    ''' This runs before the grid drops the row, so the list entry at the deleted row is removed
    ''' first. Errors are swallowed and leave the list as it was.
    ''' </summary>
    Private Sub DVG_LINEARLOADS_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV_LinearLoads.UserDeletingRow
        Try
            Dim iRow As Integer = e.Row.Index
            tempFT.MyLinearLoads.RemoveAt(iRow)
        Catch ex As Exception

        End Try
        ' The form is refreshed whether or not the removal succeeded.
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' A new linear load is kept only if the dialog confirms, followed by a full grid rebuild.
    ''' </summary>
    Private Sub BTN_AddLinearLoad_Click(sender As Object, e As EventArgs) Handles BTN_AddLinearLoad.Click
        Dim tempLoad As New LinearLoad(nStages)
        Dim GetVals As New FRM_LinearLoading(tempLoad, iStage, True, False)
        If GetVals.GetVals Then
            tempFT.MyLinearLoads.Add(tempLoad)
            UpdateLinearLoadGroupGrid(tempFT, DGV_LinearLoads)
        End If
    End Sub

    ''' <summary>
    ''' AddSlabSpring is expected to append, so the new spring is the last item and only its row is
    ''' filled.
    ''' </summary>
    Private Sub BTN_addspring_Click(sender As Object, e As EventArgs) Handles BTN_addspring.Click
        tempFT.AddSlabSpring()
        DGV_slabsprings.Rows.Add()
        Dim iLast As Integer = tempFT.RestrainSlabSprings.Count - 1
        UpdateSpringsGridRow(tempFT.RestrainSlabSprings(iLast), DGV_slabsprings, iLast)
    End Sub
    ''' <summary>
    ''' Rebuilds the slab spring grid in list order; an empty list leaves it cleared.
    ''' </summary>
    Private Sub UpdateSpringsGrid(ByRef F As Footing, ByRef D As DataGridView)
        D.Rows.Clear()
        If F.RestrainSlabSprings.Count = 0 Then Exit Sub
        For i = 0 To F.RestrainSlabSprings.Count - 1
            D.Rows.Add()
            UpdateSpringsGridRow(F.RestrainSlabSprings(i), D, i)
        Next
    End Sub


    ''' <summary>
    ''' Unnamed springs are named "L" plus the row index.
    ''' </summary>
    Private Sub UpdateSpringsGridRow(ByRef P As slabSpring, ByRef D As DataGridView, ByRef iRow As Integer)
        If P.name = "" Then
            P.name = "L" & CStr(iRow)
        End If
        D.Item(0, iRow).Value = P.name
        D.Item(1, iRow).Value = "Edit"
    End Sub

    ''' <summary>
    ''' Replaces all piles with those read from a whitespace-separated text file. The dialog result
    ''' is not checked; an empty FileName is taken to mean nothing was chosen.
    ''' </summary>
    Private Sub BTN_importPiles_Click(sender As Object, e As EventArgs) Handles BTN_importPiles.Click
        ' delete all table rows first
        Dim Fopen As New OpenFileDialog
        Fopen.ShowDialog()
        If Not (Fopen.FileName = "") Then

            ' Grid rows and piles are removed from the end backwards so the remaining indexes stay
            ' valid. This assumes the grid holds exactly one row per pile.
            For i = tempFT.Piles.Count - 1 To 0 Step -1
                DGV_PILES.Rows.RemoveAt(i)
                tempFT.Piles.RemoveAt(i)
            Next
            Using fs As New System.IO.StreamReader(Fopen.FileName)
                ' The first line is read and discarded as a header.
                Dim Str2() As String = fs.ReadLine.Split(New String() {" ", " "}, StringSplitOptions.RemoveEmptyEntries)
                Do While Not fs.EndOfStream
                    ' Each line is split on spaces and tabs with empty entries dropped. The field
                    ' count then selects the format.
                    Str2 = fs.ReadLine.Split(New String() {" ", " ", ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
                    ' Three fields (name x y) add a pile with default sections and only set its
                    ' name and position. CDbl parses using the current culture.
                    If Str2.GetUpperBound(0) = 2 Then
                        tempFT.AddPile(Project3D)
                        tempFT.Piles.Last.MyPile.MyPile.Name = Str2(0)
                        Dim x As Double = CDbl(Str2(1))
                        Dim y As Double = CDbl(Str2(2))
                        tempFT.Piles.Last.localX = x
                        tempFT.Piles.Last.localY = y
                        DGV_PILES.Rows.Add()
                        Dim icol As Integer = tempFT.Piles.Count - 1
                        UpdatePileGridRow(tempFT.Piles(icol), DGV_PILES, icol)
                        PAN_LAT_FORCE.Visible = True
                        CHK_PilesAreFixed.Visible = True

                    ElseIf Str2.GetUpperBound(0) = 4 Then
                        tempFT.AddPile(Project3D)
                        tempFT.Piles.Last.MyPile.MyPile.Name = Str2(0)
                        Dim x As Double = CDbl(Str2(1))
                        Dim y As Double = CDbl(Str2(2))
                        tempFT.Piles.Last.localX = x
                        tempFT.Piles.Last.localY = y
                        tempFT.Piles.Last.MyPile.MyPile.Li.Clear()
                        ' The section number in the file is 1-based and is clamped to the last
                        ' non-helical section. Only the upper end is clamped.
                        tempFT.Piles.Last.MyPile.MyPile.Li.Add(New Lsection(Str2(3), CInt(Math.Min(Convert.ToInt32((Str2(4))) - 1, Project3D.NonHelicalSections.Count - 1))))
                        ' Length is split 10% free and 90% fixed, e.g. length 12 gives Lfree 1.2
                        ' and Lfix 10.8.
                        tempFT.Piles.Last.MyPile.MyPile.Lfree = 0.1 * CDbl(Str2(3))
                        tempFT.Piles.Last.MyPile.MyPile.Lfix = 0.9 * CDbl(Str2(3))
                        DGV_PILES.Rows.Add()
                        Dim icol As Integer = tempFT.Piles.Count - 1
                        UpdatePileGridRow(tempFT.Piles(icol), DGV_PILES, icol)
                        PAN_LAT_FORCE.Visible = True
                        CHK_PilesAreFixed.Visible = True
                    ElseIf Str2.GetUpperBound(0) <= 0 Then
                        Continue Do
                    Else
                        ' Any other field count stops the import, and piles already imported stay
                        ' in the list and grid.
                        MsgBox("wrong dimensions of import table!", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If
                Loop
            End Using
        End If
    End Sub

End Class
End Namespace
