' Edits a footing through a form: it reads the form's controls into a Footing, and it lets the
' user build the pile and point-load tables by button, clipboard paste or Delete key. Editing
' happens on a working footing, tempFT. Row i of DGV_PILES belongs to pile i of tempFT.Piles, and
' row i of DGV_LoadGroups belongs to load group i of tempFT.MyLoads. For that reason every add,
' paste and delete changes the grid and the list together. GetMyForm is the commit step: it writes
' sizes, per-stage loads, options and combo indexes into the target footing, then rebuilds the
' target's collections from tempFT and updates placed rebars. Ctrl+V and Delete on each grid are
' detected through a control_pressed flag, which key down sets and key up clears.
Imports System.Collections.Generic
Imports DEEPEX.Utilities
Imports DEEPEX
Imports System.Linq
Imports DevExpress.DataProcessing
Imports TensionChainLink
Imports DEEPEX.USEFUL

Namespace DEEPEX2014
Partial Class FRM_Footing
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Highest stage index that pasted point loads are filled up to; each pasted load gets the same
    ''' values for stages 0 through this number.
    ''' </summary>
    Private nSTAGESTOTAL As Integer

    '************************************************************************
    '
    'RECEIVES : @F = Footing (BY REF)                                   -
    '
    '************************************************************************
    Private Sub GetMyForm(ByRef F As Footing, ByVal nST As Integer)

        ' By default the per-stage loads go only to stage nST; the radio buttons widen the range
        ' to stages 0 through nStages, or to the typed from-to range, both ends included.
        Dim nFirst As Integer = nST
        Dim nLast As Integer = nST

        If Me.RB_PrestALL.Checked = True Then nFirst = 0 : nLast = nStages
        If Me.RB_PrestFromTo.Checked = True Then nFirst = CInt(Me.TXT_Pr1.Text) : nLast = CInt((Me.TXT_Pr2.Text))


        '# TAKE SIZING VALUES
        F.Bx = CDbl((Me.TXT_Bx.Text))
        F.By = CDbl((Me.TXT_By.Text))
        F.L = CDbl((Me.TXT_L.Text))
        F.Dx = CDbl((Me.TXT_DX.Text))
        F.Dyw = CDbl((Me.TXT_Dyw.Text))
        F.Dy = CDbl((Me.TXT_DY.Text))
        ' Keeps the footing's previous shape so the shape-change test below compares against it
        ' and not against the value being written.
        Dim oldShape = F.Shape
        F.Shape = 0
        F.T = CDbl((Me.TXT_T.Text))
        F.x = CDbl(Me.TXT_X.Text)
        F.y = CDbl(Me.TXT_Y.Text)
        F.nMin = CDbl(Me.TXT_Nmin.Text)
        F.PileCapLatLoadSharePercent = CDbl(Me.TXT_PercentLatPileCap.Text)


        ' Combo index 2 is stored as 1, so the footing never holds 2; indexes 0 and 1 pass through
        ' unchanged.
        F.ElasticityEquation = Me.CBX_ElasticityEQ.SelectedIndex
        If F.ElasticityEquation = 2 Then F.ElasticityEquation = 1

        F.Shape = Me.tempFT.Shape

        '# TAKE RADIUS
        F.r = CDbl(Me.TXT_Radius.Text)


        '# TAKE THE CHAMFER
        F.chamfer = CDbl(Me.TXT_Chamfer.Text)
        F.TreatAsPileRaft = Me.CHK_TreatAsPileRaft.Checked
        F.IgnorePileCapWeight = Me.CHK_IgnorePileCapWeight.Checked
        F.RigidPerimeterConnection = Me.CHK_rigidPerimeter.Checked
        F.SteelMatIndex = CBX_STEEL_MATERIAL.SelectedIndex
        F.MaterialType = Me.CBX_MaterialType.SelectedIndex

        ' Compares the working copy with the values just read into F; a different THETA or shape,
        ' or (except for shape 5) a different Bx, By, T or r, marks pile positions as changed.
        ' F.THETA still holds its old value here because it is read from TXT_Theta further down.
        Dim isGeoChanged As Boolean = False
        Dim isPilePositionChanged As Boolean = False
        If F.THETA <> tempFT.THETA Then isPilePositionChanged = True
        If oldShape <> tempFT.Shape Then
            isGeoChanged = True
            isPilePositionChanged = True
        Else

            If Not tempFT.Shape = 5 Then
                If tempFT.Bx <> F.Bx Then isGeoChanged = True : isPilePositionChanged = True
                If tempFT.By <> F.By Then isGeoChanged = True : isPilePositionChanged = True
                If tempFT.T <> F.T Then isGeoChanged = True : isPilePositionChanged = True
                If tempFT.r <> F.r Then isGeoChanged = True : isPilePositionChanged = True
            End If
        End If


        Dim i As Integer

        ' The single set of load boxes is copied into every stage of the range; for example, a
        ' from-to range of 2 to 4 gives stages 2, 3 and 4 identical P, Vx, Vy, Mx, Myy, torsion
        ' and flags.
        For i = nFirst To nLast


            F.P(i) = CDbl(Me.TXT_P.Text)
            F.Vx(i) = CDbl(Me.TXT_Fx.Text)
            F.Vy(i) = CDbl(Me.TXT_Fy.Text)
            F.Mx(i) = CDbl(Me.TXT_Mxx.Text)
            F.Myy(i) = CDbl(Me.TXT_Myy.Text)
            F.Torsion(i) = CDbl(Me.TXT_Torsion.Text)
            F.TreatAsPointLoad(i) = Me.CHK_Treat_As_PointLoad.Checked
            F.AverageLoad(i) = Me.CHK_Average_Load.Checked

        Next
        ' The active flag is written only for stage nST, whatever range the loads used.
        F.IsActive(nST) = Me.CHK_Active.Checked


        ' With the surface option, each entry of z is the ground level at the footing's x for that
        ' stage. The stage index is capped at the section's stage count, so with 3 stages entry 5
        ' is taken at stage 3.
        If Me.CHK_Surface.Checked = True Then
            F.IsSurface = True
            Dim e As Integer
            For e = 0 To F.z.GetUpperBound(0)
                Dim at As Integer = Math.Min(e, Project3D.DesignSections(nSectionCur).GetNumberOfStages())
                F.z(e) = Y_SurfaceGeneral(at, F.x, Project3D.DesignSections(nSectionCur), Project3D)
            Next


        Else


            ' Otherwise every entry of z gets the one typed level.
            F.IsSurface = False
            Dim P1 As Double = CDbl((Me.TXT_Z.Text))
            ArraySetVal(F.z, P1)

        End If

        ' If reading the name fails, the name falls back to a single space.
        Try
            F.Name = (Me.TXT_Name.Text)
        Catch ex As Exception
            F.Name = " "
        End Try
        ' If the THETA text does not convert, the previous THETA stays, and the change test above
        ' has already used it.
        Try
            F.THETA = CDbl((Me.TXT_Theta.Text))
        Catch ex As Exception

        End Try
        F.PilesAreFixed = CHK_PilesAreFixed.Checked

        F.LoadingMode = CBX_LoadingType.SelectedIndex
        F.ConcMatIndex = CBX_ConcreteMat.SelectedIndex
        ' Both group-mode combos are shifted down by one, so the first entry is stored as -1.
        F.VerticalGroupMode = CBX_AxialPfactors.SelectedIndex - 1
        F.LateralGroupMode = CBX_LateralPY.SelectedIndex - 1
        F.PileRaftPileMethod = CBX_PileRaftPileMethods.SelectedIndex
        F.PileRaftSoilSpringMethod = CBX_PileRaftSoilSpringMethod.SelectedIndex
        F.PileRaftLateralResMethod = Me.CBX_lateralResMethod.SelectedIndex

        Dim oldperimeter As New SurfaceLine
        oldperimeter.Copy(tempFT.UserPerimeter, F.UserPerimeter)

        ' F's piles, loads, area loads, linear loads, slab springs and slab strips are cleared and
        ' refilled from tempFT, each item through its own copy or clone method into a new
        ' instance.
        F.Piles.Clear()


        If tempFT.Piles.Count > 0 Then
            For i = 0 To tempFT.Piles.Count - 1
                Dim tempPile As FootingPile = New FootingPile
                tempFT.Piles.Item(i).Copy(tempPile)

                F.Piles.Add(tempPile)

                ' After copying, helical piles have their plate positions generated again from the
                ' project's helical anchors.
                If F.Piles(i).MyPile.IsHelical Then
                    F.Piles(i).MyPile.MyPile.GeneratePlatePositions(Project3D.HelicalAnchors)
                End If

            Next
        End If

        ' Pile coordinates are reset after all piles are in place and before any rebars are
        ' repositioned below.
        F.ResetPileXYZ(Project3D)

        F.MyLoads.Clear()

        If tempFT.MyLoads.Count > 0 Then
            For i = 0 To tempFT.MyLoads.Count - 1
                Dim Temp As LoadGroup = New LoadGroup
                tempFT.MyLoads.Item(i).CopyTo(Temp)

                F.MyLoads.Add(Temp)

            Next
        End If

        F.MyAreaLoads.Clear()

        If tempFT.MyAreaLoads.Count > 0 Then
            For i = 0 To tempFT.MyAreaLoads.Count - 1
                Dim Temp As AreaLoad = New AreaLoad
                tempFT.MyAreaLoads.item(i).Copy(Temp)

                F.MyAreaLoads.Add(Temp)

            Next
        End If
        F.MyLinearLoads.Clear()

        If tempFT.MyLinearLoads.Count > 0 Then
            For i = 0 To tempFT.MyLinearLoads.Count - 1
                Dim Temp As LinearLoad = New LinearLoad
                tempFT.MyLinearLoads.Item(i).Copy(Temp)

                F.MyLinearLoads.Add(Temp)

            Next
        End If

        F.RestrainSlabSprings.Clear()

        If tempFT.RestrainSlabSprings.Count > 0 Then
            For i = 0 To tempFT.RestrainSlabSprings.Count - 1
                Dim Temp As slabSpring = New slabSpring
                Temp = tempFT.RestrainSlabSprings.Item(i).copyme()

                F.RestrainSlabSprings.Add(Temp)

            Next
        End If
        F.SlabStrips.Clear()
        If tempFT.SlabStrips.Count > 0 Then
            For Each strip In tempFT.SlabStrips
                F.SlabStrips.Add(strip.Clone())
            Next
            ' Global strip coordinates are regenerated only when strips exist, after all of them
            ' have been added.
            F.GenerateSlabStripGlobalCoordinates()

        End If

        F.PreferredReinforcements = tempFT.PreferredReinforcements.Clone


        ' With the full-reinforcement option the cap bars are generated anew. Otherwise placed
        ' rebars are only moved, and only when the THETA, shape or size test above flagged a pile
        ' position change.
        If CHK_PlaceFullReinforcementAtClose.Checked Then
            SlabStripGenerator.GenerateFootingCapBars(F, Project3D.GeneralInfo)
        Else
            If isGeoChanged Then
            End If
            If isPilePositionChanged Then
                SlabStripGenerator.RepositionSlabStripPlacedRebars(F)
            End If

        End If
        F.TreatAsSlab = Me.CHK_TreatAsSlab.Checked

        F.UseSideWalls = Me.CHK_SideWalls.Checked

        ' The side wall height and thickness are converted implicitly from the text boxes.
        F.Hwalls = Me.TXT_SideWall_H.Text
        F.Twalls = Me.TXT_SideWall_T.Text

    End Sub

    Private Sub CHK_Average_Load_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_Average_Load.CheckedChanged
        ' TXT_Dyw can be edited only while average load is checked.
        If CHK_Average_Load.Checked = True Then
            TXT_Dyw.Enabled = True
        Else
            TXT_Dyw.Enabled = False
        End If

    End Sub

    Private Sub DGV_piles_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DGV_PILES.KeyDown
        ' A Control key press is recorded in control_pressed, and KeyUp clears it, so V pastes
        ' only while Ctrl is held. Delete removes the selected rows.
        If e.KeyCode = Keys.Control Or e.KeyCode = Keys.LControlKey Or e.KeyCode = Keys.ControlKey Or e.KeyCode = Keys.RControlKey Then
            control_pressed = True
        End If

        If e.KeyCode = Keys.V And control_pressed = True Then
            pastePilesClipboard()
        ElseIf e.KeyCode = Keys.Delete Then
            deletePiles()
        End If

    End Sub

    Private Sub DGV_data_Keyup(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DGV_PILES.KeyUp
        If e.KeyCode = Keys.Control Or e.KeyCode = Keys.LControlKey Or e.KeyCode = Keys.ControlKey Or e.KeyCode = Keys.RControlKey Then
            control_pressed = False
        End If

    End Sub

    Public Sub pastePilesClipboard()

        ' Index of the last pile before the paste: piles 0 to ucnt are the old ones, and anything
        ' above was pasted.
        Dim ucnt As Integer = tempFT.Piles.Count - 1

        control_pressed = False
        Dim pastestring As String = ""

        pastestring = Clipboard.GetText()

        Dim tab_del As String() = Split(vbTab, vbCrLf)

        ' Rows are split on CRLF and cells on tab, as a spreadsheet copy gives them. An empty row,
        ' such as the one after a trailing line break, is skipped.
        Dim row_del As String() = Split(pastestring, vbCrLf)

        Dim cell_del() As String

        For Each a As String In row_del

            'copy each row
            cell_del = Split(a, vbTab)

            'copy each column into the data grid
            If cell_del.Length = 3 Then
                ' Three cells are name, local x and local y; every other pile setting keeps what
                ' AddPile gave it.
                tempFT.AddPile(Project3D)
                tempFT.Piles.Last.MyPile.MyPile.Name = cell_del(0)
                Dim a1 As Double = cell_del(1)
                Dim a2 As Double = cell_del(2)
                tempFT.Piles.Last.localX = a1
                tempFT.Piles.Last.localY = a2


                DGV_PILES.Rows.Add()
                UpdatePileGridRow(tempFT.Piles(tempFT.Piles.Count - 1), DGV_PILES, tempFT.Piles.Count - 1)

                PAN_LAT_FORCE.Visible = True

                CHK_PilesAreFixed.Visible = True
            ElseIf cell_del.Length = 5 Then
                ' nName , fX , fY , fDepth , intSectionNo

                tempFT.AddPile(Project3D)

                tempFT.Piles.Last.MyPile.MyPile.Name = cell_del(0)
                Dim a1 As Double = cell_del(1)
                Dim a2 As Double = cell_del(2)
                tempFT.Piles.Last.localX = a1
                tempFT.Piles.Last.localY = a2

                tempFT.Piles.Last.MyPile.MyPile.Li.Clear()
                ' Five cells add a length and a 1-based section number. The section number becomes
                ' 0-based and is capped at the last non-helical section. The length is split 10%
                ' free and 90% fixed, so a length of 20 gives Lfree 2 and Lfix 18.
                tempFT.Piles.Last.MyPile.MyPile.Li.Add(New Lsection(cell_del(3), Math.Min(Convert.ToInt32(cell_del(4)) - 1, Project3D.NonHelicalSections.Count - 1)))
                tempFT.Piles.Last.MyPile.MyPile.Lfree = 0.1 * CDbl(cell_del(3))
                tempFT.Piles.Last.MyPile.MyPile.Lfix = 0.9 * CDbl(cell_del(3))

                DGV_PILES.Rows.Add()
                UpdatePileGridRow(tempFT.Piles(tempFT.Piles.Count - 1), DGV_PILES, tempFT.Piles.Count - 1)

                PAN_LAT_FORCE.Visible = True

                CHK_PilesAreFixed.Visible = True
            ElseIf a = "" Then

            Else

                ' A malformed row ends the paste here, before the old piles are removed; rows
                ' already added are taken out again, so the old piles stay as they were.
                MsgBox("wrong dimensions of copied table. Only paste Nx3 dimension tables with [name x y] or Nx5 dimension tables with [name x y Length SectionId]!", MsgBoxStyle.Exclamation)
                For deleteRowCount = tempFT.Piles.Count - 1 To ucnt + 1 Step -1
                    Me.DGV_PILES.Rows.RemoveAt(deleteRowCount)
                    tempFT.Piles.RemoveAt(deleteRowCount)
                Next
                Exit Sub

            End If

        Next

        ' After a complete paste the old piles are removed from index ucnt down to 0, so the
        ' pasted piles replace the old set. Removing from the top keeps the lower indexes valid
        ' during the loop.
        For deleteRowCount = ucnt To 0 Step -1
            Me.DGV_PILES.Rows.RemoveAt(deleteRowCount)

            tempFT.Piles.RemoveAt(deleteRowCount)
        Next
    End Sub

    Public Sub deletePiles()
        If DGV_PILES.SelectedRows.Count < 1 Then
            MsgBox("No pile has been selected.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If


        Dim ndx As New List(Of Integer)

        ' Selected row indexes are sorted highest first, so each removal leaves the rows still to
        ' be removed in place. The grid row and the pile at the same index are removed together.
        For c As Integer = 0 To DGV_PILES.SelectedRows.Count - 1
            ndx.Add(DGV_PILES.SelectedRows.Item(c).Index)

        Next
        ndx = ndx.OrderByDescending(Function(x) x).ToList

        For c As Integer = 0 To ndx.Count - 1
            DGV_PILES.Rows.RemoveAt(ndx(c))
            tempFT.Piles.RemoveAt(ndx(c))
        Next

    End Sub

    Private Sub DGV_pointloads_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DGV_LoadGroups.KeyDown
        ' Same Ctrl+V and Delete handling as the pile grid, applied to the load-group grid and
        ' tempFT.MyLoads.
        If e.KeyCode = Keys.Control Or e.KeyCode = Keys.LControlKey Or e.KeyCode = Keys.ControlKey Or e.KeyCode = Keys.RControlKey Then
            control_pressed = True
        End If

        If e.KeyCode = Keys.V And control_pressed = True Then
            'else paste to point load dgv
            pastePpointLoadsClipboard()
        ElseIf e.KeyCode = Keys.Delete Then
            deletePointLoads()
        End If

    End Sub

    Private Sub pastePpointLoadsClipboard()
        control_pressed = False
        Dim pastestring As String = ""

        pastestring = Clipboard.GetText()

        Dim tab_del As String() = Split(vbTab, vbCrLf)

        Dim row_del As String() = Split(pastestring, vbCrLf)

        ' Index of the last load group before the paste; groups 0 to ucnt are the old ones and are
        ' removed after a complete paste.
        Dim ucnt As Integer = tempFT.MyLoads.Count - 1


        Dim cell_del() As String

        For Each a As String In row_del

            'copy each row
            cell_del = Split(a, vbTab)

            'copy each column into the data grid
            If cell_del.Length = 8 Then

                ' Eight cells are name, x, y and then five load components.
                tempFT.AddLoadGroup()

                tempFT.MyLoads.Last.Name = cell_del(0)
                tempFT.MyLoads.Last.X = CDbl(cell_del(1))
                tempFT.MyLoads.Last.Y = CDbl(cell_del(2))

                ' AddLoad receives nSTAGESTOTAL, and stages 0 through that number of the first
                ' load entry all get the same values.
                Dim nof As Integer = nSTAGESTOTAL
                tempFT.MyLoads.Last.AddLoad(nof)

                Dim k As Integer
                For k = 0 To nof

                    ' Cells 3 to 7 fill FZ, FX, FY, Mxx and Myy in that order.
                    tempFT.MyLoads.Last.MyLoads(0).VAL(k).FZ = CDbl(cell_del(3))
                    tempFT.MyLoads.Last.MyLoads(0).VAL(k).FX = CDbl(cell_del(4))
                    tempFT.MyLoads.Last.MyLoads(0).VAL(k).FY = CDbl(cell_del(5))
                    tempFT.MyLoads.Last.MyLoads(0).VAL(k).Mxx = CDbl(cell_del(6))
                    tempFT.MyLoads.Last.MyLoads(0).VAL(k).Myy = CDbl(cell_del(7))

                Next

                DGV_LoadGroups.Rows.Add()

                UpdateLoadGroupGridRow(tempFT.MyLoads(tempFT.MyLoads.Count - 1), DGV_LoadGroups, tempFT.MyLoads.Count - 1)

            ElseIf a = "" Then

            Else

                MsgBox("wrong dimensions of copied table. Only paste Nx8 dimension tables with [Name    x" & vbTab & "y" & vbTab & "Fz" & vbTab & "Fx" & vbTab & "Fy" & vbTab & "Mx" & vbTab & "My]!", MsgBoxStyle.Exclamation)
                For deleteRowCount = tempFT.MyLoads.Count - 1 To ucnt + 1 Step -1
                    Me.DGV_LoadGroups.Rows.RemoveAt(deleteRowCount)
                    tempFT.MyLoads.RemoveAt(deleteRowCount)
                Next
                Exit Sub

            End If

        Next


        ' The old groups are removed from the top index down, so the pasted groups replace them
        ' and the indexes stay aligned with the grid rows.
        For deleteRowCount = ucnt To 0 Step -1
            Me.DGV_LoadGroups.Rows.RemoveAt(deleteRowCount)

            tempFT.MyLoads.RemoveAt(deleteRowCount)
        Next
    End Sub

    Public Sub deletePointLoads()
        If DGV_LoadGroups.SelectedRows.Count < 1 Then
            MsgBox("No pile has been selected.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If


        Dim ndx As New List(Of Integer)

        ' Same highest-first removal as deletePiles, keeping DGV_LoadGroups and tempFT.MyLoads
        ' aligned.
        For c As Integer = 0 To DGV_LoadGroups.SelectedRows.Count - 1
            ndx.Add(DGV_LoadGroups.SelectedRows.Item(c).Index)

        Next
        ndx = ndx.OrderByDescending(Function(x) x).ToList

        For c As Integer = 0 To ndx.Count - 1
            DGV_LoadGroups.Rows.RemoveAt(ndx(c))
            tempFT.MyLoads.RemoveAt(ndx(c))
        Next

    End Sub

    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)


    End Sub

    Private Sub BTN_ADD_PILE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_ADD_PILE.Click
        ' Appends a pile to the working footing and fills a matching grid row at the same index.
        ' The lateral force panel and the fixed-piles check box are shown once a pile exists.
        tempFT.AddPile(Project3D)
        DGV_PILES.Rows.Add()

        UpdatePileGridRow(tempFT.Piles(tempFT.Piles.Count - 1), DGV_PILES, tempFT.Piles.Count - 1)

        PAN_LAT_FORCE.Visible = True

        CHK_PilesAreFixed.Visible = True
    End Sub

    Private Sub CHK_Treat_As_PointLoad_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_Treat_As_PointLoad.CheckedChanged
        ' The elasticity equation group is visible only while the load is treated as a point load.
        GRB_ElasticityEq.Visible = CHK_Treat_As_PointLoad.Checked
    End Sub

    Private Sub DGV_PILES_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV_PILES.CellContentClick
        Dim _rind As Integer = e.RowIndex
        Dim _cind As Integer = e.ColumnIndex
        Dim teel As Boolean
        ' Only column 5 reacts. It opens the pile support dialog for the clicked row's pile, with
        ' tempFT's fixed-pile setting and that pile's results. The row is refreshed only when
        ' GetValues returns True, and any exception from the dialog is caught and leaves the row
        ' as it was.
        Select Case _cind
            Case 0 : Exit Sub
            Case 1 : Exit Sub
            Case 2 : Exit Sub
            Case 3 : Exit Sub
            Case 5
                Try
                    Dim f As New FRM_HelicalPileSupport(tempFT.Piles(_rind).MyPile.MyPile, 0, teel, nDesignSection, False, tempFT.PilesAreFixed, 0.0, tempFT.Piles(_rind).MyPile.MyRes, False)
                    If f.GetValues Then
                        UpdatePileGridRow(tempFT.Piles(_rind), DGV_PILES, _rind)
                    End If
                Catch ex As Exception

                End Try


            Case Else
                Exit Sub
        End Select

    End Sub

End Class
End Namespace
