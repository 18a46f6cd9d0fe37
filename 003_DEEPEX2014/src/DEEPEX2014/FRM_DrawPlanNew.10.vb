' Sends a double click in the plan view to the editor for the detected item, then rebuilds
' dependent model data and repaints. HandleDoubleClickItemDetected receives the count of items
' already selected, a DetectionCollection that holds one index list per item type, and the
' project. With nothing selected it walks a long priority chain of item types. With a selection it
' walks a shorter chain that can ask the user which of two overlapping items to edit. Each branch
' builds an editor form, reads its result flags right away, may snapshot the project into
' MyBackUp, then regenerates view limits, walers, struts or connections before invalidating this
' control and sometimes the parent form.
Imports netDxf.Entities

Namespace DEEPEX2014
Partial Public Class FRM_DrawPlanNew
    Inherits UserControl


    ''' <summary>
    ''' nItems decides the chain: zero uses the unselected chain, a positive count uses the selected
    ''' one, and a negative count does nothing. In both chains each ElseIf only tests whether a list
    ''' IsNot Nothing. So the first non-Nothing list wins even when it is empty, and the types after
    ''' it are then not tried. The three parameters are ByRef but none is reassigned here.
    ''' </summary>
    Private Sub HandleDoubleClickItemDetected(ByRef nItems As Integer, ByRef obj As DetectionCollection, ByRef P3 As Project3D_Deep)

        'further process the object
        Dim Kx As Boolean = (nItems = 0)
        If (Kx) Then 'if nothing is selected
            'handle the case of NODES on node or on struts AND on wall perimeter
            Dim C As Integer
            ' This branch tests Count with no Nothing check, so valDetBorings3D must be a
            ' non-Nothing list here; only its first index is edited.
            If (obj.valDetBorings3D.Count > 0) Then 'here we assume there is only ONE boring in this list
                'borings WERE sebdselected; edit that boring
                C = obj.valDetBorings3D(0)
                ' The undo snapshot is taken before the layer dialog opens, so it holds the layers
                ' as they were before the edit.
                MyBackUp.BackUpProject(P3, 6, Nothing)
                Dim GetValues As Boolean
                Dim a As LayerData = New LayerData(C, nDesignSection, GetValues, True)
                If (a.GetVals) Then Project3D.update3DFEM(11) 'need to repopulate the UI 3D elements

                ' GetValues is a local that starts False and is read after the dialog; when it is
                ' True, every design section is reset.
                If (GetValues) Then
                    P3.ResetALLDesignSections()
                End If

            ElseIf (obj.ValConnections IsNot Nothing) Then
                If (obj.ValConnections.Count > 0) Then

                    C = obj.ValConnections(0)
                    ' The stage passed to the connection editor is the index of the selected stage
                    ' tab.
                    Dim nStage As Integer = TBC_Stages.SelectedIndex

                    ' The connection dialog's result is not read; the control is repainted in
                    ' every case.
                    Dim a = New FRM_SteelConnectionInstance(P3.SteelConnections(C), nStage, P3)
                    Invalidate()
                    Return
                End If
            ElseIf (obj.valSupportElementGroupItems IsNot Nothing) Then
                If (obj.valSupportElementGroupItems.Count > 0) Then
                    Dim w As PairItemSelection = obj.valSupportElementGroupItems(0)
                    Dim nStage As Integer = TBC_Stages.SelectedIndex
                    ' Index1 picks the support element group and Index2 the item within it. The
                    ' item's editor is launched for the current stage against the first design
                    ' section.
                    P3.SupportElementGroups(w.Index1).Items(w.Index2).HandleFormLaunch(0, nStage, False, P3.DesignSections(0), True)
                    Invalidate()
                    Return
                End If


            ElseIf (obj.valDETstr3D IsNot Nothing) Then
                'STRUTS
                If (obj.valDETstr3D.Count > 0) Then
                    C = obj.valDETstr3D(0)
                    ' The project is backed up before the strut dialog, and the 3D view item
                    ' limits are regenerated afterwards whatever the dialog returned.
                    MyBackUp.BackUpProject(P3, 34, Nothing)
                    Dim a = New FRM_3DStruts(C, P3.Struts3D, P3)

                    P3.GenerateListOf3DviewItemsLimits(P3.StageNumber, myG)

                    Invalidate()
                    Return
                End If
            ElseIf (obj.valDETanch3D IsNot Nothing) Then
                'ANCHORS
                If (obj.valDETanch3D.Count > 0) Then
                    C = obj.valDETanch3D(0)
                    MyBackUp.BackUpProject(P3, SEL_ITEM_WALLPERIMETER, Nothing)
                    Dim a = New FRM_3DAnchors(C, P3.Anchors3D)
                    P3.GenerateListOf3DviewItemsLimits(P3.StageNumber, myG)
                    ' update3DFEM(6) runs only when the anchor dialog reports GetValues as False;
                    ' the view limits are regenerated in either case.
                    If (Not a.GetValues) Then
                        Project3D.update3DFEM(6)
                    End If
                    Invalidate()
                    Return
                End If
            ElseIf (obj.valTunnelBolts IsNot Nothing) Then
                'utility tunnel BOLTS
                If (obj.valTunnelBolts.Count > 0) Then
                    Dim BOLTS As PairItemSelection = obj.valTunnelBolts(0)

                    ' Tunnel bolts are addressed by three indices: the network, the item in that
                    ' network, and the bolt in that item. This editor constructor takes the bolt
                    ' object itself rather than an index into a list.
                    Dim a = New FRM_3DAnchors(P3.UtilityNetworks(BOLTS.Index1).Items(BOLTS.Index2).Bolts(BOLTS.Index3))

                    ' The control is repainted only when the bolt dialog reports values were
                    ' taken.
                    If (a.GetValues) Then
                        Invalidate()
                    End If

                    Return
                End If
            ElseIf (obj.valDETwales3D IsNot Nothing) Then
                'Wales
                If (obj.valDETwales3D.Count > 0) Then
                    C = obj.valDETwales3D(0)
                    Dim a = New FRM_3DWaleSegment(C)
                    ' When the waler dialog asks for it, a throwaway WaleSegment is built only to
                    ' call AutoGenerateHYDwale over the whole P3.WaleSegments list.
                    If (a.RegenAllHYD) Then
                        Dim W = New WaleSegment(False, Nothing)
                        W.AutoGenerateHYDwale(P3.WaleSegments, P3)
                    End If
                    ' View item limits are regenerated whether or not the hydraulic walers were
                    ' rebuilt.
                    P3.GenerateListOf3DviewItemsLimits(P3.StageNumber, myG)
                    Return
                End If
            ElseIf (obj.valNode3D IsNot Nothing) Then
                'Node
                If (obj.valNode3D.Count > 0) Then
                    C = obj.valNode3D(0)
                    Dim backup As NODE
                    ' A deep clone of the node is kept from before the dialog. It is used both to
                    ' detect a change and to keep the old coordinates for undo.
                    backup = P3.NODES(C).Clone(True)
                    Dim a = New FRM_Node3D(P3.NODES(C).X, P3.NODES(C).Y, P3.NODES(C).Z)

                    ' VB's And does not short-circuit, so NodesAreDifferent is evaluated even when
                    ' the dialog returned no values. The rebuild below runs only when both tests
                    ' are True.
                    If (a.GetValues And backup.NodesAreDifferent(P3.NODES(C))) Then
                        P3.Frame3DisCalculated = False
                        ' The snapshot is taken after the edit, so its copy of node C at
                        ' MyBackUp.CurrentLevel is replaced with the pre-edit clone. The undo
                        ' level then holds the old coordinates for that node.
                        MyBackUp.BackUpProject(P3, SEL_ITEM_TOPOGRAPH, Nothing)
                        MyBackUp.P(MyBackUp.CurrentLevel).P3.NODES(C) = backup.Clone(True)

                        'bracing lines
                        Project3D_Utilities.BracingLinesForWallPerimeters.ResetBracingLines(P3.WallPerimeters, P3)

                        ' Bracing lines are reset first. Then walers attached to node C that
                        ' RemoveInadequateItemsWalersConnectedToNode rejects are removed. The
                        ' WaleSegment instance only serves to call these list-wide methods.
                        Dim WAL = New WaleSegment(False, Nothing)
                        WAL.RemoveInadequateItemsWalersConnectedToNode(C, P3.WaleSegments, False, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, Project3D)
                        'regenerate all HYD walers
                        If (a.ValsChanged) Then
                            ' Hydraulic walers at node C are readjusted only when the dialog
                            ' reports changed values, hydraulic walers exist and the user answers
                            ' Yes. Declining leaves their lengths as they were.
                            If (WAL.HYDwalersExist(P3.WaleSegments)) Then
                                Dim myMsg As String = "Coordinates changed and hydraulic walers exist. Should we regenerate the hydraulic walers?"
                                If (MsgBox(myMsg, MsgBoxStyle.YesNo, MyProgName & ":  Hydraulic waler segment lengths") = MsgBoxResult.Yes) Then
                                    WAL.ReadjustHYDwalersAtNodeIndex(P3.WaleSegments, C, P3)
                                End If
                            End If
                        End If
                        ' The hydraulic strut prompt does not depend on ValsChanged and appears
                        ' whenever hydraulic struts exist.
                        If (MOD_Struts3D.Strut3DD.HYDstrutExist(Project3D.Struts3D)) Then
                            Dim myMsg As String = "Coordinates changed and hydraulic struts exist. Should we regenerate the segment lengths for the hydraulic struts?"
                            If (MsgBox(myMsg, MsgBoxStyle.YesNo, MyProgName & ":  Hydraulic strut segment lengths") = MsgBoxResult.Yes) Then
                                MOD_Struts3D.Strut3DD.AutocompleteHydStruts(Project3D.Struts3D, Project3D)
                            End If
                        End If
                        ' Draw nodes and steel connections are rebuilt after walers and struts
                        ' have been adjusted, and update3DFEM(0) runs last, after all of them.
                        P3.ResetStrutAnchorWalerDrawNodes()

                        SteelConnectionGenerator.RegenAll(False, P3)

                        Project3D.update3DFEM(0)
                        Invalidate()
                        Return
                    Else

                    End If


                End If
            ElseIf (obj.valDETwallperimeter3D IsNot Nothing) Then
                'WALL PERIMETER SEGMENT
                If (obj.valDETwallperimeter3D.Count > 0) Then
                    C = obj.valDETwallperimeter3D(0)
                    ' When the perimeter reports a negative segment index, no segment dialog opens
                    ' and the chain ends without a repaint.
                    Dim nSEG = P3.WallPerimeters(obj.valDETwallperimeter3D(0)).ReturnDetectedSegmentIndex()
                    If (nSEG >= 0) Then
                        ' The project is backed up before the segment dialog. The editor gets the
                        ' segment, the perimeter index, the segment index and iStage.
                        MyBackUp.BackUpProject(Project3D, SEL_ITEM_SUBWAYSTATION, Nothing)
                        Dim a = New FRM_3dWallSegment(P3.WallPerimeters(obj.valDETwallperimeter3D(0)).SEGS(nSEG), obj.valDETwallperimeter3D(0), nSEG, iStage)
                        If (a.GetVals) Then
                            P3.Frame3DisCalculated = False
                            P3.GenerateListOf3DviewItemsLimits(P3.StageNumber, myG)
                            Invalidate()
                            Return
                        End If
                    End If
                End If

            ElseIf (obj.valDS IsNot Nothing) Then
                'DS tab
                If (obj.valDS.Count > 0) Then
                    ' A design section hit only stores its index in
                    ' UpdateSelectLastDesignSectionTab and repaints the parent form rather than
                    ' this control.
                    UpdateSelectLastDesignSectionTab = obj.valDS(0)
                    ParentForm.Invalidate()
                    Return
                End If
            ElseIf (obj.valUtils IsNot Nothing) Then
                'UTILITIES
                If (obj.valUtils.Count > 0) Then
                    ' Segment indices are looked up at the current mouse position, and the first
                    ' one is preselected in the tunnel editor. For example, a list {3, 5}
                    ' preselects segment 3, while Nothing or an empty list preselects 0.
                    Dim nSEG As List(Of Integer) = P3.UtilityNetworks(obj.valUtils(0)).DetectedItemLineList(MouseCur.X, MouseCur.Y)
                    Dim detected As Integer = 0
                    If (nSEG IsNot Nothing) Then
                        If (nSEG.Count > 0) Then
                            detected = nSEG(0)
                        End If
                    End If
                    Dim a = New FRM_Tunnel3D(P3.UtilityNetworks(obj.valUtils(0)), detected)
                    If (a.GetVals) Then
                        Dim nMaxStages As Integer = GEN3D_MaxNoOfStages(Project3D, False)
                        ' The stage tabs are rebuilt only when their count no longer matches. With
                        ' nMaxStages 3 the control expects 4 tabs: 4 tabs skip UpdateTBCStages and
                        ' 5 tabs trigger it.
                        If (TBC_Stages.TabPages.Count - 1 <> nMaxStages) Then UpdateTBCStages()
                        Invalidate()
                        Return
                    End If

                End If

            ElseIf (obj.valSubStations IsNot Nothing) Then
                'SUBWAY STATION
                If (obj.valSubStations.Count > 0) Then
                    Dim w As PairItemSelection = obj.valSubStations(0)
                    ' Index1 selects the subway line and Index2 the station on that line.
                    Dim st As StationTemplate = P3.SubwayLines(w.Index1).Stations(w.Index2)

                    Dim a = New FRM_SubwayStationEditor(st)
                    If (a.GetVals) Then
                        ' Points are regenerated from the edited template first. Then the line
                        ' copies its options to its other stations according to the dialog's pass
                        ' flags.
                        st.RegeneratePoints()
                        P3.SubwayLines(w.Index1).MatchBasicOptToAllStations(st, a.PassSupportHtoAll, a.PassWallRockEmbedToAll, a.PassWallRockEmbedToAll)
                    End If
                    Invalidate()
                    Return
                End If
            ElseIf (obj.valSubwayLines IsNot Nothing) Then
                'SUBWAY LINE selected here I want to be able to regenerate the subway alignnmemt HERE
                If (obj.valSubwayLines.Count > 0) Then
                    Dim a = New FRM_SubwayLineEditor(P3.SubwayLines(obj.valSubwayLines(0)), -1)
                    ' Geotechnical sections along the line are regenerated first when requested,
                    ' then 3D items. AddStructureStation's result is passed as the design-section
                    ' flag to the generator, and the stage tabs are rebuilt afterwards.
                    If (a.RegenGeoSec) Then
                        WizardDeepEX3D.GenerateGeotechSectionsAlongSubwayLine(P3.SubwayLines(obj.valSubwayLines(0)), 0, 0, P3)
                    End If
                    If (a.Gen3D = True) Then
                        Dim bGenDSforNodesOnSubwayPath = P3.AddStructureStation()
                        WizardDeepEX3D.Generate3DItemsFromSubwayLine(P3.SubwayLines(obj.valSubwayLines(0)), P3, bGenDSforNodesOnSubwayPath, True)
                        UpdateTBCStages()
                    End If

                    Invalidate()
                    ParentForm.Invalidate()
                    Return
                End If
            ElseIf (obj.valUtilityLines IsNot Nothing) Then
                If (obj.valUtilityLines.Count > 0) Then
                    ' Utility lines use the same line editor. They always pass False as the
                    ' design-section flag, and on request they run a building damage calculation
                    ' for this line only.
                    Dim a = New FRM_SubwayLineEditor(P3.UtilityLines(obj.valUtilityLines(0)), -1)
                    If (a.RegenGeoSec) Then
                        WizardDeepEX3D.GenerateGeotechSectionsAlongSubwayLine(P3.UtilityLines(obj.valUtilityLines(0)), 0, 0, P3)
                    End If
                    If (a.Gen3D = True) Then
                        WizardDeepEX3D.Generate3DItemsFromSubwayLine(P3.UtilityLines(obj.valUtilityLines(0)), P3, False, True)
                        UpdateTBCStages()
                    End If
                    If (a.PerformDamageEvalOnExit) Then
                        BuildingDamageCalculator.CalcOnlyOneUtilityLine(GlobalSettlements3D, Project3D, P3.UtilityLines(obj.valUtilityLines(0)), False)
                    End If


                    Invalidate()
                    ParentForm.Invalidate()
                    Return
                End If
            ElseIf ((SubwayPositionOptimization.ShowStations)) Then
                If (obj.valStationOptPositions IsNot Nothing) Then
                    If (obj.valStationOptPositions.Count > 0) Then
                        Dim w As PairItemSelection = obj.valStationOptPositions(0)
                        Dim st As StationTemplate = P3.SubwayOptimizer.StationOptions(w.Index1).ST(w.Index2)

                        Dim a = New FRM_SubwayStationEditor(st)
                        If (a.GetVals) Then
                            st.RegeneratePoints()
                        End If
                        Invalidate()
                        Return
                    End If
                End If
            ElseIf (obj.valEXTbuildings IsNot Nothing) Then
                'EXTRUDED Structure
                If ((Not Project3D.HideExtrudedStructures)) Then
                    ' When extruded structures are hidden, a detected building is ignored. Because
                    ' this ElseIf already matched, the types after it are not tried either.
                    If (obj.valEXTbuildings.Count > 0) Then

                        Dim a = New FRM_ExtrudedStructure(Project3D.ExtrudedStructures(obj.valEXTbuildings(0)), obj.valEXTbuildings(0))
                        If (a.GetVals) Then
                            Invalidate()
                            ParentForm.Invalidate() 'parent form invalidated so that all item distances are recalculated upon selection
                            Return
                        End If
                    End If
                End If

            ElseIf (obj.valUniformAreaSucharges IsNot Nothing) Then
                If (obj.valUniformAreaSucharges.Count > 0) Then
                    ' The surcharge editor receives the detected surcharge index and the stage
                    ' count from P3.MaxNumberOfStages.
                    Dim T = New FRM_AreaSurcharge(obj.valUniformAreaSucharges(0), P3.MaxNumberOfStages())
                    If (T.GetVals) Then
                        Invalidate()
                        Return
                    End If
                End If
            ElseIf (obj.valEmbank IsNot Nothing) Then
                'EMBANKMENT
                If (obj.valEmbank.Count > 0) Then
                    Dim AA = New FRM_Embankment3D(P3.EmbankmentLines(obj.valEmbank(0)))
                    ' The control is repainted only when the embankment dialog reports values were
                    ' taken.
                    If (AA.GetVals) Then
                        Invalidate()
                    Else

                    End If
                Else

                End If
            End If

        Else
            ' With items already selected, nodes come first, then connections and struts. The
            ' unselected chain instead starts with borings, connections and support element items.
            If (nItems > 0) Then 'there is something selected here
                'handle the case of NODES on node or on struts AND on wall perimeter
                If (obj.valNode3D IsNot Nothing) Then
                    If (obj.valNode3D.Count > 0) Then

                        Dim C = obj.valNode3D(0)
                        Dim backup As NODE
                        backup = P3.NODES(C).Clone(True)
                        Dim a = New FRM_Node3D(P3.NODES(C).X, P3.NODES(C).Y, P3.NODES(C).Z)
                        ' This repeats the node edit above, except the hydraulic waler prompt
                        ' ignores ValsChanged, there is no hydraulic strut prompt, and view limits
                        ' are regenerated before P3.update3DFEM(0).
                        If (a.GetValues And backup.NodesAreDifferent(P3.NODES(C))) Then
                            P3.Frame3DisCalculated = False
                            MyBackUp.BackUpProject(P3, SEL_ITEM_TOPOGRAPH, Nothing)
                            ' As above, the undo level's copy of node C is set back to the
                            ' pre-edit clone after the snapshot.
                            MyBackUp.P(MyBackUp.CurrentLevel).P3.NODES(C) = backup.Clone(True)
                            Project3D_Utilities.BracingLinesForWallPerimeters.ResetBracingLines(P3.WallPerimeters, P3)
                            Dim WAL = New WaleSegment(False, Nothing)
                            WAL.RemoveInadequateItemsWalersConnectedToNode(C, P3.WaleSegments, False, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, Project3D)
                            If (WAL.HYDwalersExist(P3.WaleSegments)) Then
                                Dim myMsg As String = "Coordinates changed and hydraulic walers exist. Should we regenerate the hydraulic walers?"
                                If (MsgBox(myMsg, MsgBoxStyle.YesNo, MyProgName & ":  Hydraulic waler segment lengths") = MsgBoxResult.Yes) Then
                                    WAL.ReadjustHYDwalersAtNodeIndex(P3.WaleSegments, C, P3)
                                End If
                            End If
                            P3.ResetStrutAnchorWalerDrawNodes()

                            SteelConnectionGenerator.RegenAll(False, P3)

                            P3.GenerateListOf3DviewItemsLimits(P3.StageNumber, myG)
                            P3.update3DFEM(0)
                            Invalidate()
                        End If


                    End If
                ElseIf (obj.ValConnections IsNot Nothing) Then
                    If (obj.ValConnections.Count > 0) Then

                        Dim C = obj.ValConnections(0)
                        Dim nStage As Integer = TBC_Stages.SelectedIndex

                        Dim a = New FRM_SteelConnectionInstance(P3.SteelConnections(C), nStage, P3)
                        ' On this path the view limits are regenerated after the connection dialog
                        ' before repainting.
                        P3.GenerateListOf3DviewItemsLimits(P3.StageNumber, myG)
                        Invalidate()
                        Return

                    End If
                ElseIf (obj.valDETstr3D IsNot Nothing) Then
                    'STRUTS
                    If (obj.valDETstr3D.Count > 0) Then
                        ' When a support element item was detected along with the strut, the user
                        ' chooses. No falls through to the strut editor below.
                        If (obj.valSupportElementGroupItems IsNot Nothing) Then
                            If (obj.valSupportElementGroupItems.Count > 0) Then
                                Dim myMsg As String = "Would you like to edit the support element item?"
                                If (MsgBox(myMsg, MsgBoxStyle.YesNo, MyProgName & ": More than two items detected") = MsgBoxResult.Yes) Then
                                    Dim w As PairItemSelection = obj.valSupportElementGroupItems(0)
                                    Dim nStage As Integer = TBC_Stages.SelectedIndex
                                    P3.SupportElementGroups(w.Index1).Items(w.Index2).HandleFormLaunch(0, nStage, False, P3.DesignSections(0), True)
                                    Invalidate()
                                    Return
                                End If
                            End If
                        End If

                        Dim C = obj.valDETstr3D(0)
                        MyBackUp.BackUpProject(P3, 34, Nothing)
                        Dim a = New FRM_3DStruts(C, P3.Struts3D, P3)
                        P3.GenerateListOf3DviewItemsLimits(P3.StageNumber, myG)
                        Invalidate()
                        Return
                    End If
                ElseIf (obj.valCrossSec IsNot Nothing) Then
                    If (obj.valCrossSec.Count > 0) Then
                        ' Only one overlapping kind is offered, checked in this order: subway
                        ' line, embankment, utility line. When a cross section is detected with
                        ' none of them, nothing opens.
                        If (obj.valSubwayLines IsNot Nothing) Then
                            If (obj.valSubwayLines.Count > 0) Then
                                Dim myMsg As String = "Would you like to edit the cross section (YES), or the subway alignment (NO)?"
                                Select Case MsgBox(myMsg, MsgBoxStyle.YesNo, MyProgName & ": Select item")
                                    Case MsgBoxResult.Yes
                                        ' ParentForm is held as Object, so AddCrossSectionTab is
                                        ' bound at run time; the parent form must expose that
                                        ' method.
                                        Dim parentObj As Object = ParentForm
                                        parentObj.AddCrossSectionTab(obj.valCrossSec(0))
                                        Invalidate()
                                    Case MsgBoxResult.No
                                        Dim a = New FRM_SubwayLineEditor(P3.SubwayLines(obj.valSubwayLines(0)), -1)
                                        If (a.RegenGeoSec) Then
                                            WizardDeepEX3D.GenerateGeotechSectionsAlongSubwayLine(P3.SubwayLines(obj.valSubwayLines(0)), 0, 0, P3)
                                        End If
                                        If (a.Gen3D = True) Then
                                            Dim bGenDSforNodesOnSubwayPath = P3.AddStructureStation()
                                            WizardDeepEX3D.Generate3DItemsFromSubwayLine(P3.SubwayLines(obj.valSubwayLines(0)), P3, bGenDSforNodesOnSubwayPath, True)
                                            UpdateTBCStages()
                                        End If
                                        Invalidate()
                                        ParentForm.Invalidate()
                                End Select

                                Return
                            End If
                        End If
                        If (obj.valEmbank IsNot Nothing) Then
                            If (obj.valEmbank.Count > 0) Then
                                Dim myMsg As String = "Would you like to edit the cross section (YES), or the embankment (NO)?"
                                Select Case MsgBox(myMsg, MsgBoxStyle.YesNo, MyProgName & ": Select item")
                                    Case MsgBoxResult.Yes
                                        Dim parentObj As Object = ParentForm
                                        parentObj.AddCrossSectionTab(obj.valCrossSec(0))
                                        Invalidate()
                                    Case MsgBoxResult.No
                                        ' The embankment editor's result is not read; both this
                                        ' control and the parent form are repainted regardless.
                                        Dim AA = New FRM_Embankment3D(P3.EmbankmentLines(obj.valEmbank(0)))
                                        Invalidate()
                                        ParentForm.Invalidate()
                                End Select

                                Return
                            End If
                        End If
                        If (obj.valUtilityLines IsNot Nothing) Then
                            If (obj.valUtilityLines.Count > 0) Then
                                Dim myMsg As String = "Would you like to edit the cross section (YES), or the utility (NO)?"
                                Select Case MsgBox(myMsg, MsgBoxStyle.YesNo, MyProgName & ": Select item")
                                    Case MsgBoxResult.Yes
                                        Dim parentObj As Object = ParentForm
                                        parentObj.AddCrossSectionTab(obj.valCrossSec(0))
                                        Invalidate()
                                    Case MsgBoxResult.No
                                        ' This repeats the utility line edit from the unselected
                                        ' chain, including the optional damage calculation for
                                        ' this line only.
                                        Dim a = New FRM_SubwayLineEditor(P3.UtilityLines(obj.valUtilityLines(0)), -1)
                                        If (a.RegenGeoSec) Then
                                            WizardDeepEX3D.GenerateGeotechSectionsAlongSubwayLine(P3.UtilityLines(obj.valUtilityLines(0)), 0, 0, P3)
                                        End If
                                        If (a.Gen3D = True) Then
                                            WizardDeepEX3D.Generate3DItemsFromSubwayLine(P3.UtilityLines(obj.valUtilityLines(0)), P3, False, True)
                                            UpdateTBCStages()
                                        End If
                                        If (a.PerformDamageEvalOnExit) Then
                                            BuildingDamageCalculator.CalcOnlyOneUtilityLine(GlobalSettlements3D, Project3D, P3.UtilityLines(obj.valUtilityLines(0)), False)
                                        End If
                                        Invalidate()
                                        ParentForm.Invalidate()
                                End Select

                                Return
                            End If
                        End If
                    End If
                ElseIf (obj.valDETanch3D IsNot Nothing) Then
                    'ANCHORS
                    If (obj.valDETanch3D.Count > 0) Then

                        Dim C = obj.valDETanch3D(0)
                        ' The anchor edit matches the unselected chain: backup first, view limits
                        ' regenerated, and update3DFEM(6) only when GetValues is False.
                        MyBackUp.BackUpProject(P3, SEL_ITEM_WALLPERIMETER, Nothing)
                        Dim a = New FRM_3DAnchors(C, P3.Anchors3D)

                        P3.GenerateListOf3DviewItemsLimits(P3.StageNumber, myG)

                        If (Not a.GetValues) Then
                            Project3D.update3DFEM(6)
                        End If
                        Invalidate()

                        Return
                    End If
                ElseIf (obj.valBasementWalls IsNot Nothing) Then
                    If (obj.valBasementWalls.Count > 0) Then
                        ' A single detected basement wall opens its editor directly. The
                        ' pick list is only offered for two or more.
                        If (obj.valBasementWalls.Count = 1) Then
                            Dim C = obj.valBasementWalls(0)
                            Dim a = New FRM_BasementWall(P3.BasementWalls(C), P3)
                            Invalidate()
                            Return
                        Else 'user selection
                            ' The pick list index maps back through valBasementWalls. With
                            ' valBasementWalls {4, 7} and entry 1 chosen, wall 7 is edited; a
                            ' negative val opens nothing.
                            Dim nVal As List(Of String) = BasementWall.ReturnListOfItems(P3.BasementWalls, obj.valBasementWalls)
                            Dim m = New FRM_SelectFromList(nVal, 0, "")
                            If (m.val >= 0) Then
                                Dim C = obj.valBasementWalls(m.val)
                                Dim a = New FRM_BasementWall(P3.BasementWalls(C), P3)
                                Invalidate()
                                Return
                            End If
                        End If
                    End If

                ElseIf ((SubwayPositionOptimization.ShowStations)) Then

                    If (obj.valStationOptPositions IsNot Nothing) Then
                        If (obj.valStationOptPositions.Count > 0) Then
                            Dim nDetectMax = 0
                            Dim sOutp As New List(Of String)
                            ' Each detected position gets one label with its two indices and the
                            ' angle from PT_IN to PT_OUT, in degrees rounded to one decimal, such
                            ' as "Road 2, 0 angle 37.5 deg".
                            For Each pos As PairItemSelection In obj.valStationOptPositions
                                Dim pt_out As Node3D = P3.SubwayOptimizer.StationOptions(pos.Index1).PT_OUT(pos.Index2)
                                Dim zz As Double = Math.Round(DEG(FindAnglefromX(P3.SubwayOptimizer.StationOptions(pos.Index1).PT_IN(pos.Index2), pt_out)), 1)
                                P3.SubwayOptimizer.StationOptions(pos.Index1).PT_OUT(pos.Index2) = pt_out
                                sOutp.Add("Road " & pos.Index1 & ", " & pos.Index2 & " angle " & zz & " deg")
                            Next
                            Dim F = New FRM_SelectFromList(sOutp, nDetectMax, "")
                            ' A negative pick is clamped to 0, so cancelling the list still opens
                            ' the first detected position: val -1 gives Max(-1, 0) = 0.
                            nDetectMax = Math.Max(F.val, 0)
                            Dim w As PairItemSelection = obj.valStationOptPositions(nDetectMax)
                            Dim st As StationTemplate = P3.SubwayOptimizer.StationOptions(w.Index1).ST(w.Index2)

                            Dim a = New FRM_SubwayStationEditor(st)
                            If (a.GetVals) Then
                                st.RegeneratePoints()
                            End If
                            Invalidate()
                            Return

                        End If
                    End If

                ElseIf (obj.valUniformAreaSucharges IsNot Nothing) Then
                    If (obj.valUniformAreaSucharges.Count > 0) Then
                        ' The surcharge edit matches the unselected chain and repaints only when
                        ' values were taken.
                        Dim T = New FRM_AreaSurcharge(obj.valUniformAreaSucharges(0), P3.MaxNumberOfStages())
                        If (T.GetVals) Then
                            Invalidate()
                            Return
                        End If
                    End If
                ElseIf (obj.valEXTbuildings IsNot Nothing) Then
                    'EXTRUDED Structure
                    If ((Not Project3D.HideExtrudedStructures)) Then
                        If (obj.valEXTbuildings.Count > 0) Then

                            Dim a = New FRM_ExtrudedStructure(Project3D.ExtrudedStructures(obj.valEXTbuildings(0)), obj.valEXTbuildings(0))
                            If (a.GetVals) Then
                                Invalidate()
                                ParentForm.Invalidate() 'parent form invalidated so that all item distances are recalculated upon selection
                                Return
                            End If
                        End If
                    End If
                ElseIf (obj.valDETwallperimeter3D IsNot Nothing) Then
                    'WALL PERIMETER SEGMENT
                    If (obj.valDETwallperimeter3D.Count > 0) Then
                        Dim C = obj.valDETwallperimeter3D(0)
                        ' As in the unselected chain, a negative segment index means no segment
                        ' was found and no dialog opens.
                        Dim nSEG = P3.WallPerimeters(obj.valDETwallperimeter3D(0)).ReturnDetectedSegmentIndex()
                        If (nSEG >= 0) Then
                            MyBackUp.BackUpProject(Project3D, SEL_ITEM_SUBWAYSTATION, Nothing)
                            Dim a = New FRM_3dWallSegment(P3.WallPerimeters(obj.valDETwallperimeter3D(0)).SEGS(nSEG), obj.valDETwallperimeter3D(0), nSEG, iStage)
                            If (a.GetVals) Then
                                P3.Frame3DisCalculated = False
                                P3.GenerateListOf3DviewItemsLimits(P3.StageNumber, myG)
                                Invalidate()
                            End If
                        End If
                    End If

                End If
            End If


        End If


    End Sub
End Class
End Namespace
