' Handlers for the plan-view drawing control that change the open project in response to edit
' commands: shifting the whole model to a new reference point, moving imported roads, finishing a
' drawn embankment, deleting the detected item and switching items on or off across construction
' stages. The handlers share the control's state: the temporary polyline tempLINE, the hit-test
' collections objDetected and objSelected, the graphics context myG, the IsGMAP flag and the click
' counter ClickIs. Each edit works on the project passed in or on Project3D, then asks for a
' repaint through Invalidate, Refresh or UpdateDrawing. Deletions and stage changes first recount
' the hit-test collection through the project's UpdateDetectedItemsCount, then pick the first
' matching category.
Imports GMap.NET
Imports DeepExLink


Namespace DEEPEX2014
Partial Public Class FRM_DrawPlanNew
    Inherits System.Windows.Forms.UserControl

    Public Const SEL_ITEM_SUBWAYSTATION As Integer = 24

    ''' <summary>
    ''' Shifts every plan-located part of the project by the gap between the current reference
    ''' (RefX, RefY) and the new point, then sets the reference back to zero. In map mode it also
    ''' stores the map position under the mouse as the new reference latitude and longitude.
    ''' UpdateAllInModel(True) runs last, so derived data is rebuilt only after every coordinate has
    ''' moved.
    ''' </summary>
    Private Sub SetNewMapRefXY(ByRef xNew As Double, ByRef Ynew As Double, ByRef GMP As GMap.NET.WindowsForms.GMapControl, ByRef P3 As Project3D_Deep, MouseXY As Point)
        ' Without Preserve this clears the temporary line and leaves it with two empty points.
        ReDim tempLINE.PT(1)
        ' The offset is old reference minus new point. For example, RefX = 100 and xNew = 40 give
        ' dxx = 60, so every item is pushed 60 units in +X.
        Dim dxx As Double = P3.MapRef.RefX - xNew
        Dim dYY As Double = P3.MapRef.RefY - Ynew
        Call ExtrudedStructure.MoveAllStructuresPlan(P3.ExtrudedStructures, dxx, dYY)

        For i As Integer = 0 To P3.NODES.Count - 1
            Call Mod_Math.MoveNode(P3.NODES(i), dxx, dYY)
        Next
        For i As Integer = 0 To P3.NODES_VAR.Count - 1
            Call Mod_Math.MoveNode(P3.NODES_VAR(i), dxx, dYY)
        Next

        ' Design sections move in Y only through the first staging's wall Y. Their X shift goes
        ' through MoveDX.
        For i As Integer = 0 To P3.DesignSections.GetUpperBound(0)
            P3.DesignSections(i).Staging(0).MyWall.Y += dYY
            Call P3.DesignSections(i).MoveDX(dxx)
        Next


        For Each S In P3.Surfaces3D
            Call S.MovePlan(dxx, dYY, 0)
        Next
        For Each UTL In P3.UtilityNetworks
            ' MoveDXDY takes the plan Y offset as its third argument, and the second argument is
            ' 0. Each network is regenerated right after its move so its geometry is rebuilt from
            ' the general info, linings and tunnel sections.
            Call UTL.MoveDXDY(dxx, 0, dYY)
            Call UtilityNetwork.Regenerate(P3.GeneralInfo, P3.Linings, P3.TunnelSections, UTL)
        Next
        ' The reference is cleared only after all offsets have been applied, because dxx and dYY
        ' were computed from the old values.
        P3.MapRef.RefX = 0
        P3.MapRef.RefY = 0
        'Handle borings
        For i As Integer = 1 To P3.Borings.Count - 1
            ' The boring loop starts at index 1, so the entry at index 0 keeps its coordinates.
            P3.Borings(i).X += dxx
            P3.Borings(i).Y += dYY
        Next

        If IsGMAP Then
            ' The new geographic reference is the map point under the mouse pixel, not a
            ' conversion of xNew and Ynew.
            Dim newRef As GMap.NET.PointLatLng = GMP.FromLocalToLatLng(MouseXY.X, MouseXY.Y)
            P3.MapRef.RefLatitude = newRef.Lat
            P3.MapRef.RefLongitude = newRef.Lng
        End If
        P3.UpdateAllInModel(True)
    End Sub

    ''' <summary>
    ''' Moves the roads by the gap between the new point and the first point of the temporary line.
    ''' For example, a first point of (10, 5) and a new point of (13, 9) move the roads by (3, 4,
    ''' 0).
    ''' </summary>
    Private Sub MoveRoadsXY(ByRef xNew As Double, ByRef Ynew As Double, ByRef GMP As GMap.NET.WindowsForms.GMapControl, ByRef P3 As Project3D_Deep, MouseXY As Point)
        ' Preserve keeps the first point, which is the base of the offset, while the array is
        ' trimmed to two points.
        ReDim Preserve tempLINE.PT(1)

        Dim dx As Double = xNew - tempLINE.PT(0).X
        Dim DY As Double = Ynew - tempLINE.PT(0).Y

        Project3D.CadMapperRoads.Move(dx, DY, 0)
    End Sub

    ''' <summary>
    ''' Turns a finished plan polyline into an embankment held as a UtilityNetwork. It asks for the
    ''' top elevation, makes a default template if none exists, builds the geometry, and adds the
    ''' embankment only if the 3D dialog confirms. It then resets the drawing state.
    ''' </summary>
    Private Sub Handle_Embankment_Alignment_Completed(ByRef s As SurfaceLine, Optional ByVal AskWhatIsNext As Boolean = True)

        Dim M As New UtilityNetwork(True)
        ' The name number is one more than the current count. After deletions this can repeat a
        ' name that is already in use.
        M.NAME = "Embankment " & (Project3D.EmbankmentLines.Count + 1)
        ' idx stays 0, so the geometry is always built from the first embankment template.
        Dim idx As Integer = 0
        ' The default height above ground depends on the unit system: 17 when UnitSystem is 0 or
        ' 1, and 5 otherwise.
        Dim top_el As Double = If(Project3D.GeneralInfo.UnitSystem <= 1, 17.0, 5.0)

        ' The default elevation is the first surface point of the first design section's first
        ' stage plus that offset, rounded to a whole number. For example, 102.4 + 17 gives 119.
        top_el = Math.Round(Project3D.DesignSections(0).Staging(0).S(0).SurfaceL(0).Y + top_el, 0)
        Dim frmInput As New FRM_GenericInput("Embankment elevation", "Enter top embankment elevation", CStr(top_el))
        Call frmInput.ShowDialog()
        ' CDbl throws if the typed value is not numeric.
        top_el = CDbl(frmInput.getValue)
        ' A default template is created only when the project has none. It takes the chosen top
        ' elevation and the next free template tag.
        If Project3D.EmbankmentTemplates.Count = 0 Then
            Dim ego As New EmbankmentTemplate
            ego.NAME = "Embankment section"
            ego.TOP_EL = top_el
            ego.TAG = Project3D.GetNextEmbankmentTemplateTag
            Dim frmTemplate As New FRM_EmbankmentTemplate(ego, True)
            If Not CBool(frmInput.getValue) Then Exit Sub
            Project3D.EmbankmentTemplates.Add(ego)
        End If

        Call M.AddFromSurfaceLineForEmbankment(s, top_el, Project3D.EmbankmentTemplates(idx), Project3D.GeneralInfo)

        Dim FRM As New FRM_Embankment3D(M)
        ' The embankment is added to the project only when the 3D dialog returns True. Otherwise
        ' the built network is dropped.
        If FRM.GetVals = True Then
            Project3D.EmbankmentLines.Add(M)
        End If

        ' Resetting ClickIs and cutting the line back to one point clears the drawing state for
        ' the next line.
        ClickIs = 0
        ReDim s.PT(0)
        Call UpdateDrawing(True)

    End Sub

    ''' <summary>
    ''' Redraws the plan either with the plain drawing routines or with the map-backed renderer.
    ''' When the extents are regenerated, it also refreshes the detected items for the current stage
    ''' so hit-testing matches what was drawn.
    ''' </summary>
    Public Sub UpdateDrawing(optregenextends As Boolean)

        Dim regenExtends As Boolean = optregenextends
        If Not IsGMAP Then
            Call DrawRoutines123(optregenextends)

            ' Refresh repaints at once, so the detection update below runs after the plain drawing
            ' is on screen.
            Me.Refresh()
        Else
            Call DrawBasicOrGMAP(optregenextends)
        End If

        If regenExtends Then Call Project3D.UpdateDetectedItems(Project3D.StageNumber, myG, MouseCur, objDetected, False, "", False)

    End Sub

    ''' <summary>
    ''' Deletes one detected item after a Yes/No prompt. Which list is tried depends on the count
    ''' from UpdateDetectedItemsCount: a count of 0 walks the structural and plan-object lists, a
    ''' count above 0 walks connections, support elements and extruded structures, and a negative
    ''' count does nothing.
    ''' </summary>
    Private Sub Handle_Delete_Pressed(ByRef MyN As Integer, ByRef P3 As Project3D_Deep)

        Dim Sel_k As Integer = -1
        Dim SelectObjectsName As String = ""
        ' This holds the same collection object as objDetected, so any changes made by the recount
        ' are seen here.
        Dim tempOBJ As DetectionCollection = objDetected

        Sel_k = P3.UpdateDetectedItemsCount(tempOBJ, myG)

        If Sel_k = 0 Then
            Dim SelectedObjects As String = "Are you sure you would like to delete: "
            ' Struts are tried first and anchors next. Each of these blocks leaves after its
            ' prompt whatever the answer, so lower categories are never reached when a strut or
            ' anchor is detected.
            If Not tempOBJ.valDETstr3D Is Nothing Then
                If tempOBJ.valDETstr3D.Count > 0 Then
                    Sel_k = tempOBJ.valDETstr3D(0)
                    ' SelectObjectsName is still empty here, so the prompt shows only the question
                    ' text.
                    If MsgBox(SelectedObjects & SelectObjectsName, vbYesNo, MyProgName & ":  Delete item?") = MsgBoxResult.Yes Then
                        Project3D.Frame3DisCalculated = False

                        ' The backup is taken before the strut is removed, so the deletion can be
                        ' restored from it.
                        Call MyBackUp.BackUpProject(P3, MyBackUpActions.DeleteStruts3D, Nothing)
                        Call MOD_Struts3D.Delete_Strut3D(P3.Struts3D, Sel_k, True, P3, True)
                        Call P3.update3DFEM(2)
                    End If
                    Me.Invalidate()
                    Exit Sub
                End If
            End If
            If Not tempOBJ.valDETanch3D Is Nothing Then
                If tempOBJ.valDETanch3D.Count > 0 Then
                    Sel_k = tempOBJ.valDETanch3D(0)
                    If MsgBox(SelectedObjects & SelectObjectsName, vbYesNo, MyProgName & ":  Delete item?") = MsgBoxResult.Yes Then
                        Project3D.Frame3DisCalculated = False
                        Call MyBackUp.BackUpProject(P3, MyBackUpActions.DeleteAnchor3D, Nothing)
                        Call MOD_Anchors3D.Delete_Anchor3D(P3.Anchors3D, Sel_k, True)
                        Call P3.update3DFEM(6)
                    End If
                    Me.Invalidate()
                    Exit Sub
                End If
            End If
            ' Wales, wall perimeters and 3D nodes are exclusive branches, and only the first
            ' non-empty one is handled. These lists are read without a Nothing check.
            If tempOBJ.valDETwales3D.Count > 0 Then
                Sel_k = tempOBJ.valDETwales3D(0)
                If MsgBox(SelectedObjects & SelectObjectsName, vbYesNo, MyProgName & ":  Delete item?") = MsgBoxResult.Yes Then
                    Call MyBackUp.BackUpProject(P3, MyBackUpActions.DeleteWale3D, Nothing)
                    ' Anchors and struts tied to the wale are removed while the wale index is
                    ' still valid. Strut and anchor indexes are then rebuilt from their tags,
                    ' because the removals shift list positions.
                    Call WaleSegment.DeleteItemsConnectedToWaleIndex(Sel_k, P3.Anchors3D, P3.Struts3D, True, P3)
                    Call WaleSegment.Delete_WaleSegment3D(P3.WaleSegments, Sel_k, True, P3, True)
                    Call P3.SetStrutAnchorIndexesFromTags()
                    Call P3.update3DFEM(2)
                End If
                Me.Invalidate()
            ElseIf tempOBJ.valDETwallperimeter3D.Count > 0 Then
                Sel_k = tempOBJ.valDETwallperimeter3D(0)
                If MsgBox(SelectedObjects & SelectObjectsName, vbYesNo, MyProgName & ":  Delete item?") = MsgBoxResult.Yes Then
                    ' The wall branch removes only the detected segment of the perimeter. If no
                    ' segment index was found, it leaves before the backup is taken.
                    Dim segIndex As Integer = P3.WallPerimeters(Sel_k).ReturnDetectedSegmentIndex
                    If segIndex < 0 Then Exit Sub
                    Call MyBackUp.BackUpProject(P3, MyBackUpActions.DeleteWall, Nothing)
                    Call P3.WallPerimeters(Sel_k).RemoveSegment3D(segIndex, Sel_k, P3)
                    Call P3.update3DFEM(1)
                End If
            ElseIf tempOBJ.valNode3D.Count > 0 Then
                Sel_k = tempOBJ.valNode3D(0)
                Call MyBackUp.BackUpProject(P3, MyBackUpActions.DeleteNode3D, Nothing)
                Call P3.update3DFEM(0)
                Me.Invalidate()
            Else
                ' From here each plan-object category is checked in turn. A Yes deletes the item
                ' and leaves. A No falls through to the next detected category, so the user can be
                ' asked about several items in one key press.
                If Not tempOBJ.valUtils Is Nothing Then
                    If tempOBJ.valUtils.Count > 0 Then
                        SelectObjectsName = "Tunnel " & P3.UtilityNetworks(tempOBJ.valUtils(0)).NAME
                        If MsgBox(SelectedObjects & SelectObjectsName, vbYesNo, MyProgName & ":  Delete item?") = MsgBoxResult.Yes Then
                            Call MyBackUp.BackUpProject(P3, MyBackUpActions.DeleteTunnel, Nothing)
                            Call P3.UtilityNetworks.RemoveAt(tempOBJ.valUtils(0))
                            Me.Invalidate()
                            Exit Sub
                        End If
                    End If
                End If
                If Not tempOBJ.valEXTbuildings Is Nothing Then
                    ' Extruded structures can only be deleted while they are shown.
                    If Not Project3D.HideExtrudedStructures Then
                        If tempOBJ.valEXTbuildings.Count > 0 Then
                            SelectObjectsName = "Extruded structure:" & Project3D.ExtrudedStructures(tempOBJ.valEXTbuildings(0)).Name
                            If MsgBox(SelectedObjects & SelectObjectsName, vbYesNo, MyProgName & ":  Delete item?") = MsgBoxResult.Yes Then
                                P3.ExtrudedStructures.RemoveAt(tempOBJ.valEXTbuildings(0))
                                Me.Invalidate()
                                Call P3.update3DFEM(8)
                                Exit Sub
                            End If
                        End If
                    End If
                End If
                If Not tempOBJ.valEmbank Is Nothing Then
                    If tempOBJ.valEmbank.Count > 0 Then
                        SelectObjectsName = "Embankment " & P3.EmbankmentLines(tempOBJ.valEmbank(0)).NAME
                        If MsgBox(SelectedObjects & SelectObjectsName, vbYesNo, MyProgName & ":  Delete item?") = MsgBoxResult.Yes Then
                            P3.EmbankmentLines.RemoveAt(tempOBJ.valEmbank(0))
                            Me.Invalidate()
                            Exit Sub
                        End If
                    End If
                End If
                If Not tempOBJ.valSubStations Is Nothing Then
                    If tempOBJ.valSubStations.Count > 0 Then
                        SelectObjectsName = "Station " & P3.SubwayLines(tempOBJ.valSubStations(0).Index1).Stations(tempOBJ.valSubStations(0).Index2).Name
                        ' Locked subway lines protect their stations. The lock message ends the
                        ' handler, so no later category is offered.
                        If P3.SubwayLines(tempOBJ.valSubStations(0).Index1).IsLocked Then
                            MsgBox(SelectObjectsName & " cannot be deleted because it is locked", MsgBoxStyle.OkOnly, MyProgName & ":  Item locked?")
                            Exit Sub
                        End If
                        If MsgBox(SelectedObjects & SelectObjectsName, vbYesNo, MyProgName & ":  Delete item?") = MsgBoxResult.Yes Then
                            ' A station is found through a pair of indexes: Index1 selects the
                            ' subway line and Index2 selects the station within it.
                            P3.SubwayLines(tempOBJ.valSubStations(0).Index1).Stations.RemoveAt(tempOBJ.valSubStations(0).Index2)
                            Me.Invalidate()
                            Exit Sub
                        End If
                    End If
                End If
                If Not tempOBJ.valSubwayLines Is Nothing Then
                    If tempOBJ.valSubwayLines.Count > 0 Then
                        SelectObjectsName = "Line " & P3.SubwayLines(tempOBJ.valSubwayLines(0)).Name
                        If P3.SubwayLines(tempOBJ.valSubwayLines(0)).IsLocked Then
                            MsgBox(SelectObjectsName & " cannot be deleted because it is locked", MsgBoxStyle.OkOnly, MyProgName & ":  Item locked?")
                            Exit Sub
                        End If
                        If MsgBox(SelectedObjects & SelectObjectsName, vbYesNo, MyProgName & ":  Delete item?") = MsgBoxResult.Yes Then
                            P3.SubwayLines.RemoveAt(tempOBJ.valSubwayLines(0))
                            Me.Invalidate()
                            Exit Sub
                        End If
                    End If
                End If
                If Not tempOBJ.valUtilityLines Is Nothing Then
                    If tempOBJ.valUtilityLines.Count > 0 Then
                        ' A detected index past the end of the utility line list ends the handler
                        ' without a prompt.
                        If tempOBJ.valUtilityLines(0) > P3.UtilityLines.Count - 1 Then Exit Sub
                        SelectObjectsName = "Utility " & P3.UtilityLines(tempOBJ.valUtilityLines(0)).Name
                        If P3.UtilityLines(tempOBJ.valUtilityLines(0)).IsLocked Then
                            MsgBox(SelectObjectsName & " cannot be deleted because it is locked", MsgBoxStyle.OkOnly, MyProgName & ":  Item locked?")
                            Exit Sub
                        End If
                        If MsgBox(SelectedObjects & SelectObjectsName, vbYesNo, MyProgName & ":  Delete item?") = MsgBoxResult.Yes Then
                            P3.UtilityLines.RemoveAt(tempOBJ.valUtilityLines(0))
                            Me.Invalidate()
                            Exit Sub
                        End If
                    End If
                End If
                If Not tempOBJ.valCrossSec Is Nothing Then
                    If tempOBJ.valCrossSec.Count > 0 Then
                        SelectObjectsName = "GeoSection " & P3.GeoSections(tempOBJ.valCrossSec(0)).Name
                        If MsgBox(SelectedObjects & SelectObjectsName, vbYesNo, MyProgName & ":  Delete item?") = MsgBoxResult.Yes Then
                            Call MyBackUp.BackUpProject(P3, MyBackUpActions.DeleteCrossSection, Nothing)
                            P3.GeoSections.RemoveAt(tempOBJ.valCrossSec(0))
                            Me.Invalidate()
                            Exit Sub
                        End If
                    End If
                End If
                ' Station candidates can only be deleted while the optimizer's stations are shown.
                If SubwayPositionOptimization.ShowStations Then
                    If Not tempOBJ.valStationOptPositions Is Nothing Then
                        If tempOBJ.valStationOptPositions.Count > 0 Then
                            SelectObjectsName = "Station Candidate " & P3.SubwayOptimizer.StationOptions(tempOBJ.valStationOptPositions(0).Index1).ST(tempOBJ.valStationOptPositions(0).Index2).Name
                            If MsgBox(SelectedObjects & SelectObjectsName, vbYesNo, MyProgName & ":  Delete item?") = MsgBoxResult.Yes Then
                                P3.SubwayOptimizer.StationOptions(tempOBJ.valStationOptPositions(0).Index1).ST.RemoveAt(tempOBJ.valStationOptPositions(0).Index2)
                                ' Removing the last candidate of a group also removes the empty
                                ' group from StationOptions.
                                If P3.SubwayOptimizer.StationOptions(tempOBJ.valStationOptPositions(0).Index1).ST.Count = 0 Then
                                    P3.SubwayOptimizer.StationOptions.RemoveAt(tempOBJ.valStationOptPositions(0).Index1)
                                End If
                                Me.Invalidate()
                                Exit Sub
                            End If
                        End If
                    End If
                End If
                ' The surcharge branch is the last one. It backs up, removes the surcharge and
                ' refreshes the FEM model.
                If Not tempOBJ.valUniformAreaSucharges Is Nothing Then
                    If tempOBJ.valUniformAreaSucharges.Count > 0 Then
                        SelectObjectsName = " uniform area surcharge " & P3.UniformAreaSurcharges(tempOBJ.valUniformAreaSucharges(0)).Name
                        If MsgBox(SelectedObjects & SelectObjectsName, vbYesNo, MyProgName & ":  Delete item?") = MsgBoxResult.Yes Then
                            Call MyBackUp.BackUpProject(P3, MyBackUpActions.DeleteAreaSuharge, Nothing)
                            P3.UniformAreaSurcharges.RemoveAt(tempOBJ.valUniformAreaSucharges(0))
                            Call P3.update3DFEM(0)
                            Me.Invalidate()
                        End If
                    End If
                End If
            End If
        ElseIf Sel_k > 0 Then
            Dim SelectedObjects As String = "Are you sure you would like to delete: "
            ' Steel connections are tried first in this branch. The prompt names no item because
            ' SelectObjectsName is still empty.
            If tempOBJ.ValConnections.Count > 0 Then
                Sel_k = tempOBJ.ValConnections(0)
                If MsgBox(SelectedObjects & SelectObjectsName, vbYesNo, MyProgName & ":  Delete item?") = MsgBoxResult.Yes Then
                    Call MyBackUp.BackUpProject(P3, MyBackUpActions.DeleteSteelConnection, Nothing)
                    P3.SteelConnections.RemoveAt(Sel_k)
                End If
                Me.Invalidate()
            End If
            If tempOBJ.valSupportElementGroupItems IsNot Nothing Then
                If tempOBJ.valSupportElementGroupItems.Count > 0 Then
                    Dim v As PairItemSelection
                    v = tempOBJ.valSupportElementGroupItems(0)
                    Dim SE As SupportElement
                    SE = P3.SupportElementGroups(v.Index1).Items(v.Index2)
                    ' SelectedObjects is extended here, so any later prompt in this call would
                    ' also carry this support element's text.
                    SelectedObjects = SelectedObjects & "Support element " & SE.Name & "?"
                    If MsgBox(SelectedObjects, vbYesNo, MyProgName & ": Delete item?") = MsgBoxResult.Yes Then
                        ' After the support element is removed the handler leaves without calling
                        ' Invalidate.
                        P3.SupportElementGroups(v.Index1).Items.RemoveAt(v.Index2)
                        Exit Sub
                    End If
                End If
            End If
            If tempOBJ.valEXTbuildings IsNot Nothing Then
                If Not Project3D.HideExtrudedStructures Then
                    If tempOBJ.valEXTbuildings.Count > 0 Then
                        SelectObjectsName = "Extruded structure:" & Project3D.ExtrudedStructures(tempOBJ.valEXTbuildings(0)).Name
                        If MsgBox(SelectedObjects & SelectObjectsName, vbYesNo, MyProgName & ":  Delete item?") = MsgBoxResult.Yes Then
                            P3.ExtrudedStructures.RemoveAt(tempOBJ.valEXTbuildings(0))
                            Me.Invalidate()
                            Call P3.update3DFEM(8)
                        End If
                    End If
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Sets the active flag of the selected item over a range of stages. MyN is the current stage,
    ''' tempB is the new state, and DIR picks the range: -1 means stage 0 to MyN, 0 means MyN only,
    ''' 1 means MyN to the last stage, and 2 means every stage. For example, MyN = 3 with DIR = 1
    ''' and eight stages sets stages 3 to 7.
    ''' </summary>
    Private Sub Handle_Activate_Deactivate(ByRef MyN As Integer, ByRef DIR As Integer, ByRef tempB As Boolean, ByRef P3 As Project3D_Deep)

        Dim Sel_K As Integer
        Dim Sel_k2 As Integer
        Dim Sel_k3 As Integer
        ' Categories are read from a clone, but the recount below runs on objSelected itself.
        Dim tempOBJ As DetectionCollection = objSelected.Clone

        'tempB is true if  ctrl key is not pressed 
        If MyN < 0 Then Exit Sub

        Sel_K = P3.UpdateDetectedItemsCount(objSelected, myG)

        If Sel_K < 0 Then Exit Sub
        P3.Frame3DisCalculated = False
        ' Sel_k2 and Sel_k3 are the first and last stage of the range. Both start at MyN, which is
        ' the DIR = 0 case, and each category widens them as DIR requires.
        Sel_k2 = MyN
        Sel_k3 = MyN

        ' A support element takes priority: its range end comes from its StageInput count, and the
        ' handler leaves after SetActive.
        If tempOBJ.valSupportElementGroupItems IsNot Nothing Then
            If tempOBJ.valSupportElementGroupItems.Count > 0 Then
                Sel_K = tempOBJ.valSupportElementGroupItems(0).Index1
                Dim SE As SupportElement
                SE = P3.SupportElementGroups(Sel_K).Items(tempOBJ.valSupportElementGroupItems(0).Index2)
                Select Case DIR
                Case -1
                    Sel_k2 = 0
                Case 0
                Case 1
                    Sel_k3 = SE.StageInput.Count - 1
                Case 2
                    Sel_k2 = 0
                    Sel_k3 = SE.StageInput.Count - 1

                End Select
                SE.SetActive(Sel_k2, Sel_k3, tempB)
                DeepExEntity.dbRef = P3.DxLinkWrap.internalProject.GlobalProjectDB
                Exit Sub
            End If
        End If

        If tempOBJ.valDETstr3D IsNot Nothing Then
            If tempOBJ.valDETstr3D.Count > 0 Then
                Sel_K = tempOBJ.valDETstr3D(0)
                Select Case DIR
                    Case -1
                        Sel_k2 = 0
                    Case 0
                    Case 1
                        ' For struts the last stage is the upper bound of the strut's IsActive
                        ' array.
                        Sel_k3 = Project3D.Struts3D(tempOBJ.valDETstr3D(0)).IsActive.GetUpperBound(0)
                    Case 2
                        Sel_k2 = 0
                        Sel_k3 = Project3D.Struts3D(tempOBJ.valDETstr3D(0)).IsActive.GetUpperBound(0)

                End Select
                For i As Integer = Sel_k2 To Sel_k3
                    ' The index is clamped to the array bound, so a MyN past the end sets the last
                    ' entry instead of throwing.
                    Dim IDX As Integer = Math.Min(i, Project3D.Struts3D(tempOBJ.valDETstr3D(0)).IsActive.GetUpperBound(0))
                    Project3D.Struts3D(tempOBJ.valDETstr3D(0)).IsActive(IDX) = tempB
                Next
                ' Struts, anchors and wales do not leave their blocks, so several of these
                ' categories can be switched in one call, each redrawn after its loop.
                Project3D.GenerateListOf3DviewItemsLimits(Project3D.StageNumber, myG)

                Me.Invalidate()
            End If
        End If
        If tempOBJ.valDETanch3D IsNot Nothing Then
            If tempOBJ.valDETanch3D.Count > 0 Then
                Sel_K = tempOBJ.valDETanch3D(0)
                Select Case DIR
                    Case -1
                        Sel_k2 = 0
                    Case 0
                    Case 1
                        Sel_k3 = P3.Anchors3D(tempOBJ.valDETanch3D(0)).IsActive.GetUpperBound(0)
                    Case 2
                        Sel_k2 = 0
                        Sel_k3 = P3.Anchors3D(tempOBJ.valDETanch3D(0)).IsActive.GetUpperBound(0)

                End Select
                For i As Integer = Sel_k2 To Sel_k3
                    Dim IDX As Integer = Math.Min(i, P3.Anchors3D(tempOBJ.valDETanch3D(0)).IsActive.GetUpperBound(0))
                    P3.Anchors3D(tempOBJ.valDETanch3D(0)).IsActive(IDX) = tempB
                Next
                Project3D.GenerateListOf3DviewItemsLimits(Project3D.StageNumber, myG)

                Me.Invalidate()
            End If
        End If

        If tempOBJ.valDETwales3D IsNot Nothing Then
            If tempOBJ.valDETwales3D.Count > 0 Then
                Sel_K = tempOBJ.valDETwales3D(0)
                Select Case DIR
                    Case -1
                        Sel_k2 = 0
                    Case 0
                    Case 1
                        Sel_k3 = P3.WaleSegments(tempOBJ.valDETwales3D(0)).IsActive.GetUpperBound(0)
                    Case 2
                        Sel_k2 = 0
                        Sel_k3 = P3.WaleSegments(tempOBJ.valDETwales3D(0)).IsActive.GetUpperBound(0)

                End Select
                For i As Integer = Sel_k2 To Sel_k3
                    Dim IDX As Integer = Math.Min(i, P3.WaleSegments(tempOBJ.valDETwales3D(0)).IsActive.GetUpperBound(0))
                    P3.WaleSegments(tempOBJ.valDETwales3D(0)).IsActive(IDX) = tempB
                Next
                Project3D.GenerateListOf3DviewItemsLimits(Project3D.StageNumber, myG)

                Me.Invalidate()
            End If
        End If
        If tempOBJ.valDETwallperimeter3D IsNot Nothing Then
            ' Wall segments are chosen by Sel_j and take the raw MyN and DIR through their stage
            ' manager. Any exception is swallowed, and control then goes on to the later
            ' categories.
            If Sel_j >= 0 Then
                Try
                    P3.WallPerimeters(tempOBJ.valDETwallperimeter3D(0)).SEGS(Sel_j).StageManager.SetActiveGeneral(MyN, DIR, tempB)
                    DeepExEntity.dbRef = P3.DxLinkWrap.internalProject.GlobalProjectDB
                    Exit Sub
                Catch ex As Exception

                End Try
            End If
        End If
        If Not tempOBJ.valUtils Is Nothing Then
            If tempOBJ.valUtils.Count > 0 Then
                Sel_K = tempOBJ.valUtils(0)
                Select Case DIR
                    Case -1
                        Sel_k2 = 0
                    Case 0
                    Case 1
                        ' For utility networks and embankments the last stage is the last tab of
                        ' the stage control, not a per-item array.
                        Sel_k3 = TBC_Stages.TabCount - 1
                    Case 2
                        Sel_k2 = 0
                        Sel_k3 = TBC_Stages.TabCount - 1

                End Select
                If tempB Then
                    Call P3.UtilityNetworks(Sel_K).ActivateFromStage(Sel_k2, Sel_k3)
                Else
                    Call P3.UtilityNetworks(Sel_K).DeactivateFromStage(Sel_k2, Sel_k3)
                End If
            End If
        End If

        If Not tempOBJ.valEmbank Is Nothing Then
            If tempOBJ.valEmbank.Count > 0 Then
                Sel_K = tempOBJ.valEmbank(0)
                Select Case DIR
                    Case -1
                        Sel_k2 = 0
                    Case 0
                    Case 1
                        Sel_k3 = TBC_Stages.TabCount - 1
                    Case 2
                        Sel_k2 = 0
                        Sel_k3 = TBC_Stages.TabCount - 1

                End Select
                If tempB Then
                    Call P3.EmbankmentLines(Sel_K).ActivateFromStage(Sel_k2, Sel_k3)
                Else
                    Call P3.EmbankmentLines(Sel_K).DeactivateFromStage(Sel_k2, Sel_k3)
                End If
            End If
        End If

        If Not tempOBJ.valEXTbuildings Is Nothing Then
            If Not Project3D.HideExtrudedStructures Then
                If tempOBJ.valEXTbuildings.Count > 0 Then
                    Sel_K = tempOBJ.valEXTbuildings(0)
                    If tempB Then
                        ' Activating clamps the item's Deactivate value to one stage before the
                        ' range start, with -1 as the lowest value. For example, Deactivate = 5
                        ' with Sel_k2 = 3 becomes 2, and Sel_k2 = 0 gives -1.
                        Project3D.ExtrudedStructures(Sel_K).Deactivate = Math.Min(Project3D.ExtrudedStructures(Sel_K).Deactivate, Sel_k2 - 1)
                        Project3D.ExtrudedStructures(Sel_K).Deactivate = Math.Max(Project3D.ExtrudedStructures(Sel_K).Deactivate, -1)
                    Else
                        ' Deactivating stores the range start stage as the item's Deactivate
                        ' value.
                        Project3D.ExtrudedStructures(Sel_K).Deactivate = Sel_k2
                    End If
                End If
            End If
        End If
        ' The entity database reference is set back to the project's global database at the end of
        ' the handler, as it is on the early exits above.
        DeepExEntity.dbRef = P3.DxLinkWrap.internalProject.GlobalProjectDB
    End Sub

    ''' <summary>
    ''' Activates the selected items at the currently shown stage only (DIR = 0).
    ''' </summary>
    Private Sub ActivateSupport_Click(sender As Object, e As EventArgs) Handles ActivateSupport.Click
        Call Handle_Activate_Deactivate(TBC_Stages.SelectedIndex, 0, True, Project3D)
    End Sub

End Class
End Namespace
