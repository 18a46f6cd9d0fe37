' Handles the plan view's context-menu actions and keyboard-driven coordinate entry. Menu handlers
' act on the item picked earlier, read from SEL_i, Sel_j, SEL_T, CNTM_SELECTED_ITEM and
' objDetected, and then open cross-section tabs, editors, 3D generation or tunnel and settlement
' routines on Project3D. While a drawing command is active, KeyDown on the coordinates list goes
' through CheckIfKeyIsNUmber, which edits the shared Numberstring and the selected coordinate.
' ChangeValuexyz then parses that text into SubwayX, SubwayY or SubwayZ and shows it in the list.
' The E key commits the values as a node, and Key_up clears the Ctrl flag that Ctrl+Z depends on.
Imports System.Math
Imports System.Data.OleDb

Imports Clipper2Lib

Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports System.Drawing.Printing

Namespace DEEPEX2014
Partial Public Class FRM_DrawPlanNew
    Inherits System.Windows.Forms.UserControl

    Private Sub ViewSectionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewSectionToolStripMenuItem.Click
        ' SEL_i must already hold the index of the section picked from the context menu; the
        ' parent form is called late-bound, so a missing method fails only at run time.
        CType(Me.ParentForm, Object).AddCrossSectionTab(SEL_i)
    End Sub

    Private Sub DeleteSectionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteSectionToolStripMenuItem.Click
        Dim ms2 As String
        Dim dr As Boolean

        ms2 = "Would you like to delete this cross-section?"
        dr = MsgBox(ms2, vbYesNo, MyProgName & ": Delete item?") = MsgBoxResult.Yes

        ' The section is removed from the project before its tab, so both use the same index
        ' SEL_i.
        If dr = True Then
            Project3D.GeoSections.RemoveAt(SEL_i)
            CType(Me.ParentForm, Object).RemoveCrossSectionTab(SEL_i)
            Me.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Assumes the list already holds at least three rows, since rows 0 to 2 are overwritten rather
    ''' than added. The box opens at the last mouse position.
    ''' </summary>
    Public Sub ShowxyzAxis(ByRef x As Integer, ByRef y As Double, ByRef z As Double)
        Dim boxPoint As Point
        boxPoint = New Point
        boxPoint.X = Me.MouseCur.X
        boxPoint.Y = Me.MouseCur.Y

        Me.CoordinatesSelectionBox.Visible = True
        Me.CoordinatesSelectionBox.Location = boxPoint

        Me.CoordinatesSelectionBox.Items.Item(0) = "Point x = " & x

        Me.CoordinatesSelectionBox.Items.Item(1) = "Point y = " & y
        Me.CoordinatesSelectionBox.Items.Item(2) = "Point z = " & z

    End Sub

    Public Sub ChangeValuexyz(ByRef number As String)
        Dim tempString As String

        tempString = ""
        ' coordinatesSelection picks the row and the field. Val reads the leading number of the
        ' text, so "-" or "" gives 0 and "12." gives 12. A selection outside 0 to 2 changes no
        ' field, and the row shows the bare text.
        Select Case coordinatesSelection
            Case 0 'x value changed
                tempString = "Point x = "

                SubwayX = Val(number)

            Case 1 'y value changed
                tempString = "Point y = "

                SubwayY = Val(number)
            Case 2 'z value changed
                tempString = "Point z = "

                SubwayZ = Val(number)
        End Select
        Me.CoordinatesSelectionBox.Items.Item(coordinatesSelection) = tempString & number

        Me.CoordinatesSelectionBox.Refresh()
    End Sub

    ''' <summary>
    ''' Turns one key press into an edit of the shared entry state. Digits extend Numberstring, and
    ''' the other keys toggle the sign, change the alignment type, cycle the row, delete a character
    ''' or commit a point. Callers must call ChangeValuexyz afterwards to parse and display the
    ''' result.
    ''' </summary>
    Public Sub CheckIfKeyIsNUmber(ByRef e As KeyEventArgs, ByVal CheckTempStation As Boolean)
        Dim tempNumber As Integer

        tempNumber = -1

        If e.KeyCode = Keys.D0 Or e.KeyCode = Keys.NumPad0 Then
            tempNumber = 0
        ElseIf e.KeyCode = Keys.D1 Or e.KeyCode = Keys.NumPad1 Then
            tempNumber = 1
        ElseIf e.KeyCode = Keys.D2 Or e.KeyCode = Keys.NumPad2 Then
            tempNumber = 2
        ElseIf e.KeyCode = Keys.D3 Or e.KeyCode = Keys.NumPad3 Then
            tempNumber = 3
        ElseIf e.KeyCode = Keys.D4 Or e.KeyCode = Keys.NumPad4 Then
            tempNumber = 4
        ElseIf e.KeyCode = Keys.D5 Or e.KeyCode = Keys.NumPad5 Then
            tempNumber = 5
        ElseIf e.KeyCode = Keys.D6 Or e.KeyCode = Keys.NumPad6 Then
            tempNumber = 6
        ElseIf e.KeyCode = Keys.D7 Or e.KeyCode = Keys.NumPad7 Then
            tempNumber = 7
        ElseIf e.KeyCode = Keys.D8 Or e.KeyCode = Keys.NumPad8 Then
            tempNumber = 8
        ElseIf e.KeyCode = Keys.D9 Or e.KeyCode = Keys.NumPad9 Then
            tempNumber = 9
        ElseIf e.KeyCode = Keys.P Then
            If showpoints = True Then
                showpoints = False
            Else
                showpoints = True
            End If

        ElseIf e.KeyCode = Keys.Subtract Or e.KeyCode = Keys.OemMinus Then
            ' Toggles a leading minus: "" becomes "-", "-" becomes "", "-12" becomes "12" and "12"
            ' becomes "-12".
            If Numberstring = "-" Then
                Numberstring = ""
            ElseIf Numberstring = "" Then
                Numberstring = "-"
            ElseIf Numberstring.Chars(0) = "-" Then
                Dim tempString As String = ""
                For ii = 1 To Numberstring.Length - 1
                    tempString = tempString & Numberstring.Chars(ii)
                Next
                Numberstring = tempString
            Else
                Numberstring = "-" & Numberstring.Substring(0, Numberstring.Length)
            End If

        ElseIf e.KeyCode = Keys.A Then 'ALiGnEd
            alignmenttype = 1
        ElseIf e.KeyCode = Keys.L Then 'LiNe
            alignmenttype = 0
        ElseIf e.KeyCode = Keys.OemPeriod Then  'Decimal point key
            comasign = CartesianValues.Count - 0.5
            Numberstring = Numberstring & "."
        ElseIf e.KeyCode = Keys.Z And controllpressed Then
            TempSubwayLine.removeLastPoint()
            Me.Refresh()
        ElseIf e.KeyCode = Keys.Oemcomma Then  'Comma Key

            ' Comma cycles the edited row through 0, 1, 2 and back to 0.
            If coordinatesSelection < 2 Then
                coordinatesSelection += 1
            Else
                coordinatesSelection = 0
            End If
        ElseIf (e.KeyCode = Keys.Delete Or e.KeyCode = Keys.Back) And Numberstring.Length - 1 >= 0 Then  'Backspace Key
            Numberstring = Numberstring.Substring(0, Numberstring.Length - 1)

        End If
        If tempNumber > -1 Then

            If tempNumber <= 9 Then
                Numberstring = Numberstring & tempNumber
            End If
        End If


        ' False means alignment drawing: E stores the typed SubwayX, SubwayY and SubwayZ as a node
        ' of TempSubwayLine, using the current alignment type.
        If CheckTempStation = False Then
            If e.KeyCode = Keys.E Then
                Dim Nod As New Node3D
                Nod.X = SubwayX
                Nod.Y = SubwayY
                Nod.Z = SubwayZ

                TempSubwayLine.AddPoint(Nod, alignmenttype)

                SubwayX = 0
                SubwayY = 0
                SubwayZ = 0

            ElseIf e.KeyCode = Keys.S Then
                Dim nodetemp As New Node3D
                nodetemp.X = MyXcur
                nodetemp.Y = MyYcur
                nodetemp.Z = SubwayZ
                Dim stationtemp As New StationTemplate(nodetemp)

                StationTemplate.Add(stationtemp)

                StationTemplate.Item(StationTemplate.Count - 1).addRectangle(150, 150)

                stations = 1

            End If
        Else
            ' In station mode the node's X and Y come from the cursor. Only the typed Z is used.
            If e.KeyCode = Keys.E Then
                Dim Nod As New Node3D
                Nod.X = Xcur
                Nod.Y = Ycur
                Nod.Z = SubwayZ

                Me.tempStation.AddPoint(Nod, alignmenttype)

                SubwayX = 0

                SubwayY = 0

                SubwayZ = 0

            End If
        End If



        ' Checked after all other handling, so the Ctrl key press itself only sets the flag for
        ' later keys.
        If e.KeyCode = Keys.Control Or e.KeyCode = Keys.LControlKey Or e.KeyCode = Keys.RControlKey Or e.KeyCode = Keys.ControlKey Then
            controllpressed = True
        End If


    End Sub

    ''' <summary>
    ''' Choosing a row empties the typed text and blanks that row. Passing "" to ChangeValuexyz then
    ''' resets that coordinate to Val("") = 0.
    ''' </summary>
    Private Sub ListBox1_Click(sender As Object, e As EventArgs) Handles CoordinatesSelectionBox.SelectionChanged
        Numberstring = ""

        coordinatesSelection = Me.CoordinatesSelectionBox.SelectedItemIndex
        Me.CoordinatesSelectionBox.Items.Item(coordinatesSelection) = ""
        ChangeValuexyz(Numberstring)
    End Sub

    ''' <summary>
    ''' Handles KeyDown on the coordinates list. The two command checks are independent, and station
    ''' input is accepted only when tempShapeType is 2. Each key is processed first and then
    ''' redisplayed, so the row shows the text with the new character.
    ''' </summary>
    Private Sub FRM_DrawPlanNew_Load(sender As Object, e As EventArgs) Handles CoordinatesSelectionBox.KeyDown
        If DeepCommandManager.IsActive("PushDrawSubwayAllignment") = True Then

            CheckIfKeyIsNUmber(e, False)
            ChangeValuexyz(Numberstring)



        End If

        If DeepCommandManager.IsActive("PushDrawSubwayStationAtLine") = True Then
            If tempShapeType = 2 Then
                CheckIfKeyIsNUmber(e, True)
                ChangeValuexyz(Numberstring)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Shared by the map, the list and the control, so releasing Ctrl anywhere clears the flag.
    ''' </summary>
    Public Sub Key_up(sender As Object, e As KeyEventArgs) Handles GMP.KeyUp, CoordinatesSelectionBox.KeyUp, Me.KeyUp
        If e.KeyCode = Keys.Control Or e.KeyCode = Keys.LControlKey Or e.KeyCode = Keys.RControlKey Or e.KeyCode = Keys.ControlKey Then
            controllpressed = False
        End If

    End Sub

    ''' <summary>
    ''' -1 marks that no point is selected.
    ''' </summary>
    Private Sub unSelectPoint()
        selectedpoint = -1
        Me.PointSelection.Visible = False
    End Sub

    ''' <summary>
    ''' Hit-tests every subway line vertex against the mouse in screen space. X is (X - Xmin) *
    ''' ScaleX, and Y is flipped as (Ymax - Y) * ScaleY because screen Y grows downward. For
    ''' example, Xmin = 100, ScaleX = 2 and X = 110 give Xpp = 20, which a mouse at 25 hits within
    ''' the 8-pixel square. The loop does not stop at a hit, so the last match wins. Only the vertex
    ''' index is kept, not the line it belongs to.
    ''' </summary>
    Private Sub SelectPoint()
        Dim i1 As Integer
        Dim i2 As Integer

        Dim j1 As Integer
        Dim j2 As Integer

        Dim Xpp As Double
        Dim Ypp As Double

        Dim LocPoint As Point

        If Project3D.SubwayLines.Count > 0 Then
            For i1 = 0 To Project3D.SubwayLines.Count - 1
                If Project3D.SubwayLines(i1).Points.Count > 0 Then
                    For i2 = 0 To Project3D.SubwayLines(i1).Points.Count - 1
                        Xpp = (Project3D.SubwayLines(i1).Points(i2).Point.X - myG.Xmin) * myG.ScaleX
                        Ypp = (myG.Ymax - Project3D.SubwayLines(i1).Points(i2).Point.Y) * myG.ScaleY
                        If Math.Abs(Xpp - MouseCur.X) < 8 And Math.Abs(Ypp - MouseCur.Y) < 8 Then
                            selectedpoint = i2
                            Me.PointSelection.Items.Clear()
                            Me.PointSelection.Items.Add("Point " & i2)
                            Me.PointSelection.Items.Add("x = " & Project3D.SubwayLines(i1).Points(i2).Point.X)
                            Me.PointSelection.Items.Add("y = " & Project3D.SubwayLines(i1).Points(i2).Point.Y)
                            Me.PointSelection.Items.Add("z = " & Project3D.SubwayLines(i1).Points(i2).Point.Z)
                            LocPoint = New Point
                            LocPoint.X = MouseCur.X
                            LocPoint.Y = MouseCur.Y
                            Me.PointSelection.Location = LocPoint
                            Me.PointSelection.Visible = True
                            ' The point info box replaces the coordinate entry box at the same
                            ' mouse position.
                            Me.CoordinatesSelectionBox.Visible = False
                        End If
                    Next i2
                End If
            Next i1
        End If
    End Sub

    Private Sub CNTM_SUB_ELEV_PROFILE_Click(sender As Object, e As EventArgs) Handles CNTM_SUB_ELEV_PROFILE.Click
        ' Any selected type other than a utility line is treated as a subway line.
        Select Case CNTM_SELECTED_ITEM
            Case FRM_DrawPlanNew.SEL_ITEM_UTILITYLINE
                CType(Me.ParentForm, Object).AddUtilityLineCrossSectionTab(SEL_i)
            Case Else 'SubwayLine
                CType(Me.ParentForm, Object).AddSubwayLineCrossSectionTab(SEL_i)

        End Select
    End Sub

    Private Sub CNTM_SUB_Genarate3D_Click(sender As Object, e As EventArgs) Handles CNTM_SUB_Genarate3D.Click
        ' Any exception ends the action with a message. UpdateTBCStages and Invalidate then do not run.
        Try

            ' The project's AddStructureStation setting is passed through as the basic-option
            ' flag.
            Dim FlagBasicOptionChck As Boolean = Project3D.AddStructureStation

            WizardDeepEX3D.Generate3DItemsFromSubwayLine(Project3D.SubwayLines(SEL_i), Project3D,
                                                             FlagBasicOptionChck,
                                                             True)

            UpdateTBCStages()

            Me.ParentForm.Invalidate()

        Catch ex As Exception
            MsgBox("3D generation failed: " & ex.Message, vbOKOnly, MyProgName & ": Error")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the displacement graphs of the selected line for the stage chosen in TBC_Stages. It
    ''' does nothing when no item is selected or when no result matches the line's TAG and type.
    ''' </summary>
    Private Sub ViewDamageAnalysisGraphsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewDamageAnalysisGraphsToolStripMenuItem.Click
        Dim typeToSearch As Integer
        Dim TagToSearch As String = ""

        If SEL_i < 0 Then Exit Sub

        Select Case CNTM_SELECTED_ITEM
            Case FRM_DrawPlanNew.SEL_ITEM_UTILITYLINE
                typeToSearch = ENM_3D_Line_Type.Utility
                TagToSearch = Project3D.UtilityLines(SEL_i).TAG

            Case 23 'SubwayLine
                typeToSearch = ENM_3D_Line_Type.Subway
                TagToSearch = Project3D.SubwayLines(SEL_i).TAG

        End Select

        Dim rslt As LineResults3d = LineResults3d.ReturnMatch(Project3D.LineDisplacementResults, TagToSearch, typeToSearch)

        If rslt Is Nothing Then Exit Sub

        Dim stageIndx As Integer = Me.TBC_Stages.SelectedIndex
        Dim frmTemp As New FRM_LineResults3DGraphs(rslt, stageIndx)
    End Sub

    Private Sub SubwayEditItem_Click(sender As Object, e As EventArgs) Handles SubwayEditItem.Click
        If SEL_i < 0 Then Exit Sub
        Dim winS As FRM_SubwayLineEditor

        ' The editor returns flags that are read after it closes. For a utility line, RegenGeoSec
        ' regenerates the geotechnical sections along it, and PerformDamageEvalOnExit recalculates
        ' damage for that line alone.
        Select Case CNTM_SELECTED_ITEM
            Case SEL_ITEM_UTILITYLINE
                winS = New FRM_SubwayLineEditor(Project3D.UtilityLines(SEL_i), -1)
                If winS.RegenGeoSec Then WizardDeepEX3D.GenerateGeotechSectionsAlongSubwayLine(Project3D.UtilityLines(SEL_i), 0, 0, Project3D)
                If winS.PerformDamageEvalOnExit Then BuildingDamageCalculator.CalcOnlyOneUtilityLine(GlobalSettlements3D, Project3D, Project3D.UtilityLines(SEL_i), False)
            Case 23 'SubwayLine
                winS = New FRM_SubwayLineEditor(Project3D.SubwayLines(SEL_i), -1)
                If winS.RegenGeoSec Then WizardDeepEX3D.GenerateGeotechSectionsAlongSubwayLine(Project3D.SubwayLines(SEL_i), 0, 0, Project3D)
            Case 24 'Station

                ' Only the first detected station is edited. Index1 selects the subway line and
                ' Index2 the station within it.
                Dim stationIndex As PairItemSelection = Me.objDetected.valSubStations.Item(0)

                Dim StationEditr As New FRM_SubwayStationEditor(Project3D.SubwayLines(stationIndex.Index1).Stations(stationIndex.Index2))

                ' When the editor returns values, the station's basic options are copied to all
                ' stations of the same line.
                If StationEditr.GetVals Then

                    Project3D.SubwayLines(stationIndex.Index1).MatchBasicOptToAllStations(Project3D.SubwayLines(stationIndex.Index1).Stations(stationIndex.Index2), StationEditr.PassSupportHtoAll, StationEditr.PassWallRockEmbedToAll, StationEditr.PassWallRockEmbedToAll)
                End If


        End Select


    End Sub

    ''' <summary>
    ''' Sel_j picks the station within the subway line at SEL_i, and a negative value cancels.
    ''' Failures are shown as a message, and the stage tabs are refreshed only on success.
    ''' </summary>
    Private Sub GenerateExcavationForSelectedStationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GenerateExcavationForSelectedStationToolStripMenuItem.Click
        Try

            If Sel_j < 0 Then Exit Sub

            Dim FlagBasicOptionChck As Boolean = Project3D.AddStructureStation


            WizardDeepEX3D.Generate3DStationSOE(Project3D.SubwayLines(SEL_i), Project3D.SubwayLines(SEL_i).Stations(Sel_j), 0, Project3D,
                                                    FlagBasicOptionChck,
                                                    True)


            UpdateTBCStages()

            Me.ParentForm.Invalidate()

        Catch ex As Exception
            MsgBox("Station excavation generation failed: " & ex.Message, vbOKOnly, MyProgName & ": Error")
        End Try
    End Sub

    Private Sub GMP_PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs) Handles GMP.PreviewKeyDown

    End Sub


    ''' <summary>
    ''' Any detected steel connection overrides the current selection type. Both SEL_T and SEL_i are
    ''' reset to -1 afterwards, whichever branch ran, so the selection does not carry over to the
    ''' next action.
    ''' </summary>
    Private Sub EditSupport_Click(sender As Object, e As EventArgs) Handles EditSupport.Click
        If Me.objDetected.ValConnections.Count > 0 Then
            SEL_T = SEL_ITEM_STEELCONNECTION
        End If

        Select Case SEL_T
            Case SEL_ITEM_STEELCONNECTION
                Dim WinStConn As New FRM_SteelConnectionInstance(Project3D.SteelConnections(SEL_i), Project3D.StageNumber, Project3D)
            Case Else
        End Select

        SEL_T = -1
        SEL_i = -1
    End Sub

    ''' <summary>
    ''' Uses the first detected utility network and the line segment under the mouse, or segment 0
    ''' when none is found. Settlements are calculated for the current stage into that stage's
    ''' global point list.
    ''' </summary>
    Private Sub MNU_TUN_SETTL_Click(sender As Object, e As EventArgs) Handles MNU_TUN_SETTL.Click

        If Me.objDetected.valUtils.Count > 0 Then
            Dim utNTWK As UtilityNetwork = Project3D.UtilityNetworks(objDetected.valUtils.Item(0))
            Dim selectedId As List(Of Integer) = utNTWK.DetectedItemLineList(Me.MouseCur.X, Me.MouseCur.Y)

            Dim lineIndx As Integer = 0
            If selectedId IsNot Nothing Then
                If selectedId.Count > 0 Then
                    lineIndx = selectedId.Item(0)
                End If
            End If

            Dim cStage As Integer = Project3D.StageNumber

            Dim UtlLn As ItemLineSegment = Project3D.UtilityNetworks(Me.objDetected.valUtils.Item(0)).Items.Item(lineIndx)

            MOD_TunnelSettlementCalcs.TunnelSettlementCalculator.CalculateSettlementOnPointDueToItemLineSegment(UtlLn, Project3D, 5, 5, cStage, GlobalSettlements3D.StageSettl(cStage).pointList, False)


        End If
    End Sub


    ''' <summary>
    ''' Finds the segment under the mouse, as in the settlement action, and lets the user pick a
    ''' wall perimeter. The tunnel is then adjusted to meet that wall, and cuts can optionally be
    ''' made in the wall segments it crosses.
    ''' </summary>
    Private Sub MNU_ExtendTunnelToWall_Click(sender As Object, e As EventArgs) Handles MNU_ExtendTunnelToWall.Click
        If Me.objDetected.valUtils.Count > 0 Then
            Dim utNTWK As UtilityNetwork = Project3D.UtilityNetworks(objDetected.valUtils.Item(0))
            Dim selectedId As List(Of Integer) = utNTWK.DetectedItemLineList(Me.MouseCur.X, Me.MouseCur.Y)


            Dim lineIndx As Integer = 0

            If selectedId IsNot Nothing Then
                If selectedId.Count > 0 Then
                    lineIndx = selectedId.Item(0)
                End If
            End If

            Dim cStage As Integer = Project3D.StageNumber

            Dim utNetwork As UtilityNetwork = Project3D.UtilityNetworks(Me.objDetected.valUtils.Item(0))
            Dim UtlLn As ItemLineSegment = utNetwork.Items.Item(lineIndx)


            'lets locate the closest index for tunnel
            Dim tempsNode As New sNodeCl
            tempsNode.x = Xcur
            tempsNode.y = Ycur

            Dim closestPointIndex As Integer = UtlLn.FindClosestItemPointIndex(tempsNode)
            Dim tunnelIndex As Integer = 0

            ' The tunnel index is the neighbour of the vertex closest to the cursor: the previous
            ' vertex, or vertex 1 when the closest is vertex 0. A closest index of 3 gives 2, and
            ' 0 gives 1.
            If closestPointIndex = 0 Then
                tunnelIndex = 1
            Else
                tunnelIndex = closestPointIndex - 1
            End If


            Dim wallPerimIndx As Integer = 0

            'NOW need to check on walls
            If Project3D.WallPerimeters.Count > 0 Then
                Dim WallNamesList As New List(Of String)

                WallNamesList = WallPerimeter.ReturnNamesList(Project3D.WallPerimeters)

                Dim frmWall As New FRM_SelectFromList(WallNamesList, 0, "Select wall perimeter")
                ' A negative choice from the list dialog ends the action without changes.
                If frmWall.val < 0 Then Exit Sub 'if operation is invalid
                wallPerimIndx = frmWall.val
            Else
                MsgBox("Tunnel could not be connected to wall perimeter", vbOKOnly, MyProgName & "Operation completed")
                Exit Sub
            End If

            Dim wallSegments As New List(Of Integer)

            'this will return the wall segment indexes that are affected
            Dim useNewModel As Boolean = WizardDeepEX3D.AdjustTunnel3DforIntersectionWithWall(utNetwork, lineIndx, tunnelIndex, closestPointIndex, Project3D.WallPerimeters.Item(wallPerimIndx), Project3D, wallSegments)

            If useNewModel Then

                Dim ms As String = "Tunnel point coordinates connected"
                Dim dr As Boolean

                MsgBox(ms, vbOKOnly, MyProgName & "Operation completed")


                ' Cuts are offered only when at least one wall segment was intersected, and they
                ' are made in the current stage.
                If wallSegments.Count > 0 Then

                    ms = "Would you like to also create openings for all intersected wall segments?"
                    dr = MsgBox(ms, vbYesNo, MyProgName & ": Create cuts in walls") = MsgBoxResult.Yes
                    If dr Then
                        WizardDeepEX3D.CreateCutsForTunnelAndWallSegments(wallSegments, utNetwork, Project3D.WallPerimeters.Item(wallPerimIndx), Project3D, Project3D.StageNumber)
                    End If

                End If
            Else
                Dim ms As String = "Tunnel could not be connected to wall perimeter"
                Dim dr As Boolean

                MsgBox(ms, vbOKOnly, MyProgName & "Operation completed")


            End If
        End If
    End Sub

End Class
End Namespace
