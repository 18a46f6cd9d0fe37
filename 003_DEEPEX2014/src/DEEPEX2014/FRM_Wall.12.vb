' Event handlers for a wall editing form cover concrete lagging choice, lagging position, the
' drawing tab, slab treatment, a grid of reinforcement sections along the wall, and pile offset
' options. Almost every handler works on the wall record MyW1(i), where i comes from
' LST.SelectedIndex, and reads project-wide data from P3. Many handlers raise a missing selection
' of -1 to 0, so their edits then fall on wall 0. The flag MultGridIsUpdatingB is set around each
' call to UpdateMultipleSlabsGrid, so that DGV_MultiR_CellValidated ignores cells changed while
' the grid is refilled. The arrays Diaphragm and Lslabsection are grown and shrunk together, so
' row n of the grid always pairs section n with length n.
Imports DeepEx2014.MOD_DesignSections
Imports DeepEx2014.MOD_Results
Imports DeepEx2014.MOD_Soils
Imports DeepEx2014.MOD_Water
Imports DeepEx2014.MOD_GroundWaterFlow
Imports DeepEx2014.MOD_Seismic
Imports DeepEx2014.MOD_StructuralSteel
Imports DeepEx2014.MOD_Earthquake
Imports DeepEx2014.MOD_Graph

Namespace DEEPEX2014
Partial Public Class FRM_Wall
    Inherits Form


    ''' <summary>
    ''' After FRM_Slabs is constructed for the current section, the lagging list is read back from
    ''' P3.ConcreteLaggingSections, because the number of lagging sections may have changed.
    ''' </summary>
    Private Sub BTN_Edit_ConcLag(sender As Object, e As EventArgs) Handles BTN_ConcLag_Edit.Click
        Dim nOld, nSec As Integer
        Try
            nOld = CBX_ConcLag.SelectedIndex
            Dim myForm As New FRM_Slabs(nSectionCur, nOld, True)
        Catch ex As Exception
        End Try
        Try
            nSec = P3.ConcreteLaggingSections.GetUpperBound(0)
            ' This keeps the old choice inside the rebuilt list. For example, an old index of 4
            ' with an upper bound now of 2 becomes 2. An old index of -1 stays -1.
            nOld = Math.Min(nSec, nOld)
            Try
                ' Clearing has its own Try, so that a failure here does not stop the list from
                ' being refilled.
                CBX_ConcLag.Items.Clear()
            Catch ex As Exception
            End Try
            Try
                For i = 0 To P3.ConcreteLaggingSections.GetUpperBound(0)
                    CBX_ConcLag.Items.Add(P3.ConcreteLaggingSections(i).MySlab.Name)
                Next
            Catch ex As Exception
            End Try
            CBX_ConcLag.SelectedIndex = nOld

            ' The clamped index is stored on the selected wall, and that lagging's slab thickness
            ' H and arch angle are shown.
            MyW1(LST.SelectedIndex).LagIndex_Conc = nOld
            RTXT_ConcLag_T.Text = P3.ConcreteLaggingSections(nOld).MySlab.H
            RTXT_LagArch.Text = P3.ConcreteLaggingSections(nOld).ArchAngle
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' List entries map to positions offset by two. Index 0 gives -2, index 2 gives 0 and index 4
    ''' gives 2.
    ''' </summary>
    Private Sub LST_LagPosition_ChangedIndex(sender As Object, e As EventArgs) Handles LST_LagPosition.SelectedValueChanged
        Try
            Dim index As Integer = LST_LagPosition.SelectedIndex
            MyW1(LST.SelectedIndex).LagPosition = index - 2
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The wall section is redrawn only when the drawing tab becomes active and a wall is selected.
    ''' With no selection, the handler returns without drawing.
    ''' </summary>
    Private Sub TabControl2_Selected(sender As Object, e As TabControlEventArgs) Handles TabControl2.Selected
        If e.TabPage Is TabPageDraw Then
            Try
                Dim nLST As Integer = LST.SelectedIndex
                If nLST < 0 Then Return
                DrawWallSectionTemp(MyW1(nLST), Winst)
                TabPageDraw.Refresh()
            Catch ex As Exception

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Localization is applied to the form as a whole, and then to each item of the CNTM_AddRow
    ''' context menu, keyed by the form's Name.
    ''' </summary>
    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
        Dim item As ToolStripMenuItem

        For Each item In CNTM_AddRow.Items
            InitToolMenuItem(item, Name)
        Next


    End Sub
    ''' <summary>
    ''' The check state is written to section 0 and then copied to every diaphragm section, so all
    ''' sections of the wall share one TreatAsSlab value. nLST is not local here, so the index is
    ''' left stored for later handlers.
    ''' </summary>
    Private Sub CHK_TreatAsSlab_Clicked(sender As Object, e As EventArgs) Handles CHK_TreatAsSlab.Click
        Dim i As Integer
        Try
            nLST = LST.SelectedIndex
            MyW1(nLST).Diaphragm(0).TreatAsSlab = CHK_TreatAsSlab.Checked
            For i = 0 To MyW1(nLST).Diaphragm.GetUpperBound(0)
                MyW1(nLST).Diaphragm(i).TreatAsSlab = MyW1(nLST).Diaphragm(0).TreatAsSlab
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BTN_TimberLag_Edit_Click(sender As Object, e As EventArgs) Handles BTN_TimberLag_Edit.Click
    End Sub

#Region "Multi Reinforcement"

    ''' <summary>
    ''' Turning the option on shows the multiple reinforcement tab, refills its grid and disables
    ''' the single reinforcement controls. Turning it off hides the tab and enables those controls
    ''' again.
    ''' </summary>
    Private Sub CHK_UseMultipleReinforcements_Click(sender As Object, e As EventArgs) Handles CHK_UseMultipleReinforcements.Click
        Dim nLST As Integer = LST.SelectedIndex
        nLST = Math.Max(nLST, 0)
        If CHK_UseMultipleReinforcements.Checked Then
            'show the multiple reinf ref
            Try
                ' The Contains check stops the tab from being added a second time when the box is
                ' clicked again.
                If Not TabControl2.TabPages.Contains(TabPageMultipleReinforcement) Then
                    TabControl2.TabPages.Add(TabPageMultipleReinforcement)
                End If
            Catch ex As Exception
            End Try
            Try
                MultGridIsUpdatingB = True
                UpdateMultipleSlabsGrid(DGV_MultipleReinforcement, MyW1(nLST).Diaphragm, MyW1(nLST).Lslabsection, True)
            Catch ex As Exception
            End Try
            ' The flag is reset outside the Try, so cell validation is enabled again even if the
            ' grid refill fails.
            MultGridIsUpdatingB = False
            EfgGroupBox7.Enabled = False
            Panel_ShearR.Enabled = False
        Else
            'don't show the multiple reinf ref
            Try
                TabControl2.TabPages.Remove(TabPageMultipleReinforcement)
            Catch ex As Exception
            End Try

            EfgGroupBox7.Enabled = True
            Panel_ShearR.Enabled = True
        End If
        Try
            MyW1(nLST).UseMultipleSlabs = CHK_UseMultipleReinforcements.Checked
        Catch ex As Exception
        End Try

    End Sub

    Private Sub DGV_MultiR_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DGV_MultipleReinforcement.CellValidating

    End Sub
    ''' <summary>
    ''' Each grid column writes one field of section nRow. Column 0 is the section length. Columns 1
    ''' to 4 are the top bar name, bar count, area and cover. Columns 5 to 8 are the same for the
    ''' bottom bar. Column 9 is the vertical bar on/off flag, column 10 its name and column 11 its
    ''' area. Columns 12 and 13 are Sh and Sv, and column 14 turns on UseMultipleLayers. Values that
    ''' fail conversion or validation end in the outer Catch, and no field is changed.
    ''' </summary>
    Private Sub DGV_MultiR_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_MultipleReinforcement.CellValidated
        Dim nColumn, nRow, nSel As Integer
        Dim cellStrValue As String
        Dim cellValue As Double
        ' Edits made by UpdateMultipleSlabsGrid itself must not be written back into the wall.
        If MultGridIsUpdatingB Then Exit Sub
        nSel = LST.SelectedIndex
        nSel = Math.Max(nSel, 0)
        nRow = e.RowIndex
        nColumn = e.ColumnIndex
        ' Clicks on header cells give an index of -1 and are ignored.
        If nColumn < 0 Or nRow < 0 Then Exit Sub

        'Try to read the value of the active cell
        Try
            ' If the value cannot be turned into a String, cellStrValue is left as Nothing, and
            ' the conversions below then fail into the outer Catch.
            cellStrValue = DGV_MultipleReinforcement.Item(nColumn, nRow).Value
        Catch ex As Exception
        End Try
        Try
            Select Case nColumn
                Case 0
                    ValidatePositiveNumber(cellStrValue)
                    MyW1(nSel).Lslabsection(nRow) = cellStrValue
                Case 1
                    'this is the rstop name
                    MyW1(nSel).Diaphragm(nRow).RStop(0).R = RebarFrom(Rebars, cellStrValue)
                    ' Area is recomputed as bar area times count, rounded to RoundA digits. For
                    ' example, 0.31 × 4 gives 1.24 with RoundA = 2. The result is echoed into
                    ' column 3.
                    MyW1(nSel).Diaphragm(nRow).RStop(0).Ast = Math.Round(MyW1(nSel).Diaphragm(nRow).RStop(0).R.Ast * MyW1(nSel).Diaphragm(nRow).RStop(0).N, P3.GeneralInfo.RoundA)
                    DGV_MultipleReinforcement.Item(3, nRow).Value = MyW1(nSel).Diaphragm(nRow).RStop(0).Ast
                Case 2
                    ValidateNumberTextInput(cellStrValue)
                    cellValue = cellStrValue
                    'the nR top n bar
                    If cellValue < 0 Then
                        ' A negative bar count is stored as 0 and also written back to the cell.
                        ' The area then recomputes to 0.
                        cellValue = 0
                        DGV_MultipleReinforcement.Item(2, nRow).Value = 0
                    End If
                    MyW1(nSel).Diaphragm(nRow).RStop(0).N = cellValue
                    MyW1(nSel).Diaphragm(nRow).RStop(0).Ast = Math.Round(MyW1(nSel).Diaphragm(nRow).RStop(0).R.Ast * MyW1(nSel).Diaphragm(nRow).RStop(0).N, P3.GeneralInfo.RoundA)
                    DGV_MultipleReinforcement.Item(3, nRow).Value = MyW1(nSel).Diaphragm(nRow).RStop(0).Ast
                Case 3
                    ValidateNumberTextInput(cellStrValue)
                    cellValue = cellStrValue
                    If cellValue < 0 Then
                        cellValue = 0
                        MyW1(nSel).Diaphragm(nRow).RStop(0).Ast = cellValue
                        DGV_MultipleReinforcement.Item(3, nRow).Value = 0
                    End If
                    MyW1(nSel).Diaphragm(nRow).RStop(0).Ast = cellValue
                Case 4
                    ValidatePositiveNumber(cellStrValue)
                    MyW1(nSel).Diaphragm(nRow).RStop(0).C = cellStrValue
                Case 5
                    'this is the RSbot name
                    MyW1(nSel).Diaphragm(nRow).RSbot(0).R = RebarFrom(Rebars, cellStrValue)
                    ' This is the same area rule as for the top bar, using RSbot and showing the
                    ' result in column 7.
                    MyW1(nSel).Diaphragm(nRow).RSbot(0).Ast = Math.Round(MyW1(nSel).Diaphragm(nRow).RSbot(0).R.Ast * MyW1(nSel).Diaphragm(nRow).RSbot(0).N, P3.GeneralInfo.RoundA)
                    DGV_MultipleReinforcement.Item(7, nRow).Value = MyW1(nSel).Diaphragm(nRow).RSbot(0).Ast
                Case 6
                    ValidateNumberTextInput(cellStrValue)
                    cellValue = cellStrValue
                    If cellValue < 0 Then
                        cellValue = 0
                        DGV_MultipleReinforcement.Item(6, nRow).Value = 0
                    End If
                    MyW1(nSel).Diaphragm(nRow).RSbot(0).N = cellValue
                    MyW1(nSel).Diaphragm(nRow).RSbot(0).Ast = Math.Round(MyW1(nSel).Diaphragm(nRow).RSbot(0).R.Ast * MyW1(nSel).Diaphragm(nRow).RSbot(0).N, P3.GeneralInfo.RoundA)
                    DGV_MultipleReinforcement.Item(7, nRow).Value = MyW1(nSel).Diaphragm(nRow).RSbot(0).Ast
                Case 7
                    ValidateNumberTextInput(cellStrValue)
                    cellValue = cellStrValue
                    If cellValue < 0 Then
                        cellValue = 0
                        MyW1(nSel).Diaphragm(nRow).RSbot(0).Ast = cellValue
                        DGV_MultipleReinforcement.Item(7, nRow).Value = 0
                    End If
                    MyW1(nSel).Diaphragm(nRow).RSbot(0).Ast = cellValue
                Case 8
                    ValidatePositiveNumber(cellStrValue)
                    cellValue = cellStrValue
                    MyW1(nSel).Diaphragm(nRow).RSbot(0).C = cellValue
                Case 9
                    ' A flag of 0 clears the vertical bar's area, diameter and name. A flag of 1
                    ' reloads the bar from its stored name. Any other value changes nothing.
                    cellValue = cellStrValue
                    If cellValue = 0 Then
                        MyW1(nSel).Diaphragm(nRow).Rv.Ast = 0
                        MyW1(nSel).Diaphragm(nRow).Rv.Name = " "
                        MyW1(nSel).Diaphragm(nRow).Rv.D = 0
                        DGV_MultipleReinforcement.Item(WALL_TYPE_SecantPile_UnreinforcedConcrete, nRow).Value = 0
                        DGV_MultipleReinforcement.Item(WALL_TYPE_SecantPile_Steel_Pipes_Filled, nRow).Value = " "
                    ElseIf cellValue = 1 Then
                        MyW1(nSel).Diaphragm(nRow).Rv = RebarFrom(Rebars, MyW1(nSel).Diaphragm(nRow).Rv.Name)
                        DGV_MultipleReinforcement.Item(WALL_TYPE_SecantPile_UnreinforcedConcrete, nRow).Value = MyW1(nSel).Diaphragm(nRow).Rv.Ast
                    End If
                Case 10 ' Rebar Name
                    ' A single space stands for "no bar", so only the area and diameter are
                    ' zeroed.
                    If cellStrValue <> " " Then
                        MyW1(nSel).Diaphragm(nRow).Rv = RebarFrom(Rebars, cellStrValue)
                    Else
                        MyW1(nSel).Diaphragm(nRow).Rv.Ast = 0
                        MyW1(nSel).Diaphragm(nRow).Rv.D = 0
                    End If
                    DGV_MultipleReinforcement.Item(WALL_TYPE_SecantPile_UnreinforcedConcrete, nRow).Value = MyW1(nSel).Diaphragm(nRow).Rv.Ast
                Case 11
                    ValidateNumberTextInput(cellStrValue)
                    cellValue = cellStrValue
                    ' Area and flag are kept in step. An area of zero or less sets column 9 to 0,
                    ' and a positive area sets it to 1.
                    If cellValue <= 0 Then
                        cellValue = 0
                        DGV_MultipleReinforcement.Item(WALL_TYPE_SecantPile_UnreinforcedConcrete, nRow).Value = 0
                        DGV_MultipleReinforcement.Item(9, nRow).Value = 0
                    Else
                        DGV_MultipleReinforcement.Item(9, nRow).Value = 1
                    End If
                    MyW1(nSel).Diaphragm(nRow).Rv.Ast = cellValue
                Case 12
                    ValidatePositiveNumber(cellStrValue)
                    cellValue = cellStrValue
                    MyW1(nSel).Diaphragm(nRow).Sh = cellValue
                Case 13
                    ValidatePositiveNumber(cellStrValue)
                    cellValue = cellStrValue
                    MyW1(nSel).Diaphragm(nRow).Sv = cellValue
                Case 14
                    cellValue = cellStrValue
                    ' Only 0 and 1 change UseMultipleLayers; any other value leaves it as it was.
                    If cellValue = 0 Then
                        MyW1(nSel).Diaphragm(nRow).UseMultipleLayers = False
                    ElseIf cellValue = 1 Then
                        MyW1(nSel).Diaphragm(nRow).UseMultipleLayers = True
                    End If
            End Select
        Catch ex As Exception
        End Try
    End Sub

    Private Sub DGR_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DGV_MultipleReinforcement.DataError

    End Sub
    ''' <summary>
    ''' Once the grid has been validated, the base section (row 0) is copied back into the single
    ''' reinforcement text boxes, so those boxes always show the first section of the grid.
    ''' </summary>
    Private Sub DGR_MultiR_Validated(sender As Object, e As EventArgs) Handles DGV_MultipleReinforcement.Validated
        nLST = Math.Max(LST.SelectedIndex, 0)
        TXT_AsBot.Text = MyW1(nLST).Diaphragm(0).RSbot(0).Ast
        TXT_AsTop.Text = MyW1(nLST).Diaphragm(0).RStop(0).Ast

        TXT_Ctop.Text = MyW1(nLST).Diaphragm(0).RStop(0).C
        TXT_Cbot.Text = MyW1(nLST).Diaphragm(0).RSbot(0).C

        TXT_NRbot.Text = MyW1(nLST).Diaphragm(0).RSbot(0).N
        TXT_NRtop.Text = MyW1(nLST).Diaphragm(0).RStop(0).N

        CBX_Rbot.Text = MyW1(nLST).Diaphragm(0).RSbot(0).R.Name
        CBX_Rtop.Text = MyW1(nLST).Diaphragm(0).RStop(0).R.Name
        CBX_Rv.Text = MyW1(nLST).Diaphragm(0).Rv.Name

        TXT_RV_As.Text = MyW1(nLST).Diaphragm(0).Rv.Ast
        TXT_RV_sV.Text = MyW1(nLST).Diaphragm(0).Sv
        TXT_RV_sH.Text = MyW1(nLST).Diaphragm(0).Sh

    End Sub

    ''' <summary>
    ''' A click in the column numbered by WALL_TYPE_TangentPile_Steel_Beams_I opens
    ''' FRM_SlabsMultiReinforcement for the clicked row's section. The whole wall form is then
    ''' refreshed, and the multiple reinforcement tab is selected again.
    ''' </summary>
    Private Sub COL_MULTIR_PRESSED(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DGV_MultipleReinforcement.CellMouseClick

        'show the multi reinforcement reference
        Dim nColumn, nRow, nCur As Integer
        nCur = LST.SelectedIndex
        nCur = Math.Max(nCur, 0)
        nRow = e.RowIndex
        nColumn = e.ColumnIndex

        Try
            If nColumn = WALL_TYPE_TangentPile_Steel_Beams_I Then
                Dim tmpDiaphragmWall As Boolean = RB_DiaphragmWall.Checked
                nLST = LST.SelectedIndex
                ' Here nLST is the unclamped selection, while the refresh uses the clamped nCur.
                ' With no selection the constructor throws, and the Catch ends the handler.
                Dim myform As New FRM_SlabsMultiReinforcement(MyW1(nLST).Diaphragm(nRow), tmpDiaphragmWall)
                Call UpdateMyWallForm(MyW1(nCur), P3)
                TabControl2.SelectedTab = TabPageMultipleReinforcement
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A new section is appended after the last one. Both arrays grow by one, so an upper bound of
    ''' 2 becomes 3. The new section gets a copy of the previous last section's reinforcement.
    ''' </summary>
    Private Sub BTN_MR_Add_Click(sender As Object, e As EventArgs) Handles BTN_MR_Add.Click
        Dim nLST, nSlab, nOld As Integer
        Try
            nLST = LST.SelectedIndex
        Catch ex As Exception
        End Try
        nLST = Math.Max(nLST, 0)
        Try
            nOld = MyW1(nLST).Diaphragm.GetUpperBound(0)
            nSlab = nOld + 1
            'feed the arrays with one more cell
            ReDim Preserve MyW1(nLST).Diaphragm(nSlab)
            ' A fresh ConcreteSection is needed as the target of Copy. Copy writes the previous
            ' section's data into it.
            MyW1(nLST).Diaphragm(nSlab) = New ConcreteSection(0)
            ReDim Preserve MyW1(nLST).Lslabsection(nSlab)
            ' The default section length depends on the unit system: 9 when UnitSystem is 2 or
            ' more, and 25 otherwise.
            If P3.GeneralInfo.UnitSystem >= 2 Then
                MyW1(nLST).Lslabsection(nSlab) = 9
            Else
                MyW1(nLST).Lslabsection(nSlab) = 25
            End If
            MyW1(nLST).Diaphragm(nOld).Copy(MyW1(nLST).Diaphragm(nSlab))
        Catch ex As Exception
        End Try
        MultGridIsUpdatingB = True
        Try
            UpdateMultipleSlabsGrid(DGV_MultipleReinforcement, MyW1(nLST).Diaphragm, MyW1(nLST).Lslabsection, True)
        Catch ex As Exception
        End Try
        MultGridIsUpdatingB = False

    End Sub

    ''' <summary>
    ''' The section on the grid's current row is deleted. With 4 sections (upper bound 3) and row 1
    ''' selected, rows 2 and 3 are copied up into 1 and 2, and both arrays are cut to upper bound 2.
    ''' Deleting the last row needs no shift. When only one section exists, it is kept.
    ''' </summary>
    Private Sub BTN_MR_Delete_Click(sender As Object, e As EventArgs) Handles BTN_MR_Delete.Click
        'Move rows up, copy at nThis - 1 from N this
        Dim nLST, nSlab, nOld, nr, nc As Integer
        Try
            nLST = LST.SelectedIndex
        Catch ex As Exception

        End Try
        nLST = Math.Max(nLST, 0)
        Try
            nSlab = MyW1(nLST).Diaphragm.GetUpperBound(0)
            If nSlab > 0 Then
                nr = DGV_MultipleReinforcement.CurrentRow.Index
                If nr < nSlab Then
                    For nc = nr To nSlab - 1
                        MyW1(nLST).Diaphragm(nc + 1).Copy(MyW1(nLST).Diaphragm(nc))
                        MyW1(nLST).Lslabsection(nc) = MyW1(nLST).Lslabsection(nc + 1)
                    Next
                End If
                nOld = nSlab - 1
                ReDim Preserve MyW1(nLST).Diaphragm(nOld)
                ReDim Preserve MyW1(nLST).Lslabsection(nOld)
            Else
                MsgBox("Cannot delete base reinforcement", MsgBoxStyle.OkOnly, "Warning: Requested action not permitted")
            End If
        Catch ex As Exception
        End Try
        MultGridIsUpdatingB = True
        Try
            UpdateMultipleSlabsGrid(DGV_MultipleReinforcement, MyW1(nLST).Diaphragm, MyW1(nLST).Lslabsection, True)
        Catch ex As Exception
        End Try
        MultGridIsUpdatingB = False
    End Sub

#End Region

#Region "Pile Offset"
    Private Sub CHK_UsePileOffset_Clicked(sender As Object, e As EventArgs) Handles CHK_UsePileOffset.Click
        'enable or disable the pile offset options: TXT_PileOffset AND CHK_PileOffsetRigid
        Dim nLST As Integer
        Try
            nLST = LST.SelectedIndex
        Catch ex As Exception
        End Try
        nLST = Math.Max(nLST, 0)
        ' The flag is stored before the box states are refreshed, because UpdatePileOffsetBox
        ' reads its enable states from the wall. Invalidate makes the form redraw.
        MyW1(nLST).UsePileOffset = CHK_UsePileOffset.Checked

        UpdatePileOffsetBox(MyW1(nLST))
        Me.Invalidate()
    End Sub

    Private Sub CHK_PileOffsetRigidBehavior_Clicked(sender As Object, e As EventArgs) Handles CHK_PileOffsetRigidBehavior.Click
        'necessary because of pileoffset estimation in wall section draw
        Dim nSel As Integer
        Try
            nSel = LST.SelectedIndex
        Catch ex As Exception

        End Try
        nSel = Math.Max(nSel, 0)
        ' The factor box is enabled only while rigid behavior is on, so the box states are
        ' refreshed right after the flag changes.
        MyW1(nSel).PileOffsetRigidBehavior = CHK_PileOffsetRigidBehavior.Checked
        UpdatePileOffsetBox(MyW1(nSel))
    End Sub

    ''' <summary>
    ''' The four pile offset values are loaded from the wall, and then the enable states are set.
    ''' The group box is enabled only for WallType 0 or 3. For example, with WallType 3, offset on
    ''' and rigid behavior off, the offset box and the check box are enabled but the factor box is
    ''' not. For other wall types, the inner states are still set, but the group stays disabled.
    ''' </summary>
    Private Sub UpdatePileOffsetBox(ByRef W1 As Wall)
        TXT_PileOffset.Text = W1.PileOffset
        CHK_UsePileOffset.Checked = W1.UsePileOffset
        CHK_PileOffsetRigidBehavior.Checked = W1.PileOffsetRigidBehavior
        TXT_PileOffsetFactor.Text = W1.PileOffsetStiffnessFactor
        If W1.WallType = 0 Or W1.WallType = 3 Then
            GRB_PileOffset.Enabled = True
            If W1.UsePileOffset Then
                TXT_PileOffset.Enabled = True
                CHK_PileOffsetRigidBehavior.Enabled = True
                TXT_PileOffsetFactor.Enabled = W1.PileOffsetRigidBehavior
            Else
                TXT_PileOffset.Enabled = False
                CHK_PileOffsetRigidBehavior.Enabled = False
                TXT_PileOffsetFactor.Enabled = False
            End If
        Else
            If W1.UsePileOffset Then
                TXT_PileOffset.Enabled = True
                CHK_PileOffsetRigidBehavior.Enabled = True
                TXT_PileOffsetFactor.Enabled = W1.PileOffsetRigidBehavior
            Else
                TXT_PileOffset.Enabled = False
                CHK_PileOffsetRigidBehavior.Enabled = False
                TXT_PileOffsetFactor.Enabled = False
            End If
            GRB_PileOffset.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' This runs only after Validating has not cancelled. It clears the error mark and stores the
    ''' factor on MyW1(nLST), with nLST as last set by another handler, not by this one.
    ''' </summary>
    Private Sub TXT_PileOffsetFactor_Validated(sender As Object, e As EventArgs) Handles TXT_PileOffsetFactor.Validated
        Call ErrorProvider1.SetError(sender, "")
        Dim a As String = sender.text
        Dim b As Double
        b = a
        MyW1(nLST).PileOffsetStiffnessFactor = b
    End Sub

    ''' <summary>
    ''' Accepted values run from 0 to 100 inclusive. A value such as 120 or -5 cancels validation,
    ''' so focus stays in the box, and the message is shown beside it.
    ''' </summary>
    Private Sub TXT_PileOffsetFactor_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_PileOffsetFactor.Validating
        Dim aValue As Double
        Try
            ValidateNumber(sender)
            aValue = sender.Text
            If aValue < 0 Then
                Throw New Exception("Enter a positive value")
            Else
                If aValue > 100 Then
                    Throw New Exception("Must be smaller or equal than 100%")
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            Call ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' The error mark is cleared, and the new offset is written only when it differs from the
    ''' stored value, on the wall at the shared nLST. The form is then invalidated so it redraws.
    ''' </summary>
    Private Sub TXT_PileOffset_Validated(sender As Object, e As EventArgs) Handles TXT_PileOffset.Validated
        Call ErrorProvider1.SetError(sender, "")
        Dim a As String = sender.text
        Dim b, c As Double
        b = sender.Text
        c = MyW1(nLST).PileOffset
        If b <> MyW1(nLST).PileOffset Then
            MyW1(nLST).PileOffset = b
        End If
        Me.Invalidate()
    End Sub

#End Region

End Class
End Namespace
