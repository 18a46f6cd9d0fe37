' Hit-tests the 3D project view at the mouse cursor and collects the indices of every element
' found under it, per element category, into a DetectionCollection. UpdateDetectedItems fills that
' collection by calling each category's detector, counts the hits and builds a description string
' from all the lists. ReturnDetectionString3D rebuilds that string from a collection filled
' earlier. UpdateDetectedItemsCount recounts a filled collection under the same scale and
' visibility gates without detecting again. All three take the collection ByRef, so a collection
' created here when none is passed is handed back to the caller.
Imports System.CodeDom
Imports System.Text.Json.Serialization
Imports DEEPEX2014.ExternalSoftware.MelvalioLinkLibrary.CsharpConnect
Imports DEEPEX2014.MOD_BridgePile3D
Imports DEEPEX2014.MOD_Wales3D
Imports DEEPEX2014.YIELDPOINT_GeotechnicalLibrary

Namespace DEEPEX2014
Partial Module MOD_3D_Project
    Partial Public Class Project3D_Deep



        ''' <summary>
        ''' Returns the number of hits minus one, so -1 means nothing was found under the cursor and
        ''' 0 means exactly one hit. Each detector receives SelectedItemChanged ByRef, so any of
        ''' them may set the caller's flag.
        ''' </summary>
        Public Function UpdateDetectedItems(ByRef MyN As Integer, ByRef MyG As GraphSetting, ByRef MyMouseCur As Point, ByRef obj As DetectionCollection,
                                     ByRef SelectedItemChanged As Boolean,
                                     ByRef tempSS As String,
                                     ByRef UserIsZooming As Boolean) As Integer
            ' Starting at -1 keeps the result zero-based: 2 nodes plus 1 strut give -1 + 2 + 1 =
            ' 2, and a set of empty lists leaves -1.
            Dim RET As Integer = -1
            Try

                ' A collection created here is returned to the caller through the ByRef parameter.
                If obj Is Nothing Then obj = New DetectionCollection
                ' While the user is zooming no detection runs, RET stays -1 and tempSS is cleared
                ' below.
                If UserIsZooming = True Then
                Else
                    'ZOOMING OUT
                    Dim CanDetectw As Boolean = True
                    ' A ScaleX of zero or less skips this check, so small-item detection stays
                    ' enabled.
                    If MyG.ScaleX > 0 Then
                        Dim ScaleFac3D As Double = 1 / 0.3048 'feet
                        ' For UnitSystem values of 1 or less, ScaleX is multiplied by about 3.28
                        ' before the threshold test; for higher values it is used as is.
                        If Me.GeneralInfo.UnitSystem > 1 Then ScaleFac3D = 1
                        ' Struts, anchors, wales, connections, borings and area surcharges are not
                        ' detected below the threshold, and their lists keep whatever they held
                        ' from earlier calls. For example, ScaleX 0.9 with UnitSystem 1 gives 0.9
                        ' × 3.28 ≈ 2.95, which is below 3.
                        If MyG.ScaleX * ScaleFac3D < 3 Then CanDetectw = False
                    End If

                    obj.valNode3D = MOD_Struts3D.DetectNodes3D(NODES, MyMouseCur.X, MyMouseCur.Y, SelectedItemChanged)
                    If obj.valNode3D IsNot Nothing Then RET += obj.valNode3D.Count
                    If CanDetectw Then
                        obj.valDETstr3D = DetectStrut3D(Struts3D, MyMouseCur.X, MyMouseCur.Y, SelectedItemChanged, False, MyN, D3_CurrentLevel, True)
                        If obj.valDETstr3D IsNot Nothing Then RET += obj.valDETstr3D.Count
                        obj.valDETanch3D = DetectAnchor3D(Anchors3D, MyMouseCur.X, MyMouseCur.Y, SelectedItemChanged, False, MyN, D3_CurrentLevel, True)
                        If obj.valDETanch3D IsNot Nothing Then RET += obj.valDETanch3D.Count
                        obj.valDETwales3D = DetectWaleSegments3D(WaleSegments, MyMouseCur.X, MyMouseCur.Y, SelectedItemChanged, False, MyN, D3_CurrentLevel)
                        If obj.valDETwales3D IsNot Nothing Then RET += obj.valDETwales3D.Count
                        ' Steel connections use a stricter threshold on the raw ScaleX, with no
                        ' unit factor applied.
                        If MyG.ScaleX > 18 Then
                            obj.ValConnections = SteelConnectionDraw.DetectSteelConnections3D(SteelConnections, MyMouseCur.X, MyMouseCur.Y, SelectedItemChanged, False, MyN, D3_CurrentLevel, Me, True)

                            If obj.ValConnections IsNot Nothing Then If obj.ValConnections.Count > 0 Then RET += obj.ValConnections.Count
                        Else
                            ' Below that scale the list is reset to empty rather than left as it
                            ' was.
                            obj.ValConnections = New List(Of Integer)
                        End If
                    End If

                    ' Wall perimeters are detected at every scale.
                    obj.valDETwallperimeter3D = DetectWallPerimeters3D(WallPerimeters, MyMouseCur.X, MyMouseCur.Y, SelectedItemChanged, True)
                    If obj.valDETwallperimeter3D IsNot Nothing Then RET += obj.valDETwallperimeter3D.Count

                    If CanDetectw Then
                        obj.valDetBorings3D = DetectBorings3D(Borings, MyMouseCur.X, MyMouseCur.Y, SelectedItemChanged, True)
                        If obj.valDetBorings3D IsNot Nothing Then RET += obj.valDetBorings3D.Count
                    End If

                    obj.valUtils = UtilityNetwork.DetectListAtPointFromVisibleItems(UtilityNetworks, MyMouseCur.X, MyMouseCur.Y, SelectedItemChanged, UtilityNetworksVisible)
                    If obj.valUtils IsNot Nothing Then RET += obj.valUtils.Count

                    obj.valTunnelBolts = UtilityNetwork.DetectListOfBoltsFromVisibleItems(UtilityNetworks, MyMouseCur.X, MyMouseCur.Y, SelectedItemChanged, UtilityNetworksVisible, Me)

                    If obj.valTunnelBolts IsNot Nothing Then RET += obj.valTunnelBolts.Count

                    obj.valEXTbuildings = Me.DetectExtrudedVisibleAtPoint(MyMouseCur.X, MyMouseCur.Y, SelectedItemChanged)
                    If obj.valEXTbuildings IsNot Nothing Then RET += obj.valEXTbuildings.Count


                    obj.valEmbank = UtilityNetwork.DetectedListAtPoint(EmbankmentLines, MyMouseCur.X, MyMouseCur.Y, SelectedItemChanged)
                    If obj.valEmbank IsNot Nothing Then RET += obj.valEmbank.Count
                    ' The lists for inclinometers, tilt sensors and topographic points are filled
                    ' only when a monitoring site is loaded. They are not added to RET, although
                    ' they are passed to the description string.
                    If MOD_InclinoViewer.MySite IsNot Nothing Then
                        obj.valINCL = MOD_InclinoViewer.MySite.DetectedInclinometerList(MyMouseCur.X, MyMouseCur.Y)

                        obj.valSens = MOD_TiltMeter.SensorCollection.DetectedList(MyMouseCur.X, MyMouseCur.Y, MOD_InclinoViewer.MySite.Sensors)
                        obj.valTopo = MOD_TopoMonitoringDrawing.TopoMeasurementSetDetectionPath.DetectedList(MyMouseCur.X, MyMouseCur.Y, MOD_InclinoViewer.MySite.TopoDetection)

                    End If

                    obj.valCrossSec = DetectCrossSections3D(GeoSections, MyMouseCur.X, MyMouseCur.Y, SelectedItemChanged)
                    If obj.valCrossSec IsNot Nothing Then RET += obj.valCrossSec.Count

                    obj.valDS = DetectDesignSections(MyMouseCur.X, MyMouseCur.Y, SelectedItemChanged)
                    If obj.valDS IsNot Nothing Then RET += obj.valDS.Count

                    ' When 3D perimeters are hidden their list is not refreshed.
                    If ProjectPlanDraw.Perimeters3Dvisible Then
                        obj.valPerimeters3D = DetectPerimeter3D(Perimeters3D, MyMouseCur.X, MyMouseCur.Y, SelectedItemChanged)
                        If obj.valPerimeters3D IsNot Nothing Then If obj.valPerimeters3D.Count > 0 Then RET += obj.valPerimeters3D.Count
                    End If

                    'Langue 1
                    obj.valSubwayLines = SubwayAlignment.ListOfDetectedItemsFromVisible(MyMouseCur.X, MyMouseCur.Y, SubwayLines, SelectedItemChanged, SubwayLinesVisible)
                    If obj.valSubwayLines IsNot Nothing Then RET += obj.valSubwayLines.Count

                    ' Subway stations are found on the same SubwayLines collection as the lines
                    ' themselves, through a separate station detector.
                    obj.valSubStations = SubwayAlignment.ReturnDetectedStationIndexFromVisible(MyMouseCur.X, MyMouseCur.Y, SubwayLines, SelectedItemChanged, False, SubwayLinesVisible)
                    If obj.valSubStations IsNot Nothing Then RET += obj.valSubStations.Count


                    'עבור מנהרות מיוחדות
                    obj.valUtilityLines = SubwayAlignment.ListOfDetectedItemsFromVisible(MyMouseCur.X, MyMouseCur.Y, UtilityLines, SelectedItemChanged, UtilityLinesVisible)
                    ' Utility lines use the same alignment detector as subway lines, with their
                    ' own visibility list.
                    If obj.valUtilityLines IsNot Nothing Then RET += obj.valUtilityLines.Count
                    obj.valBasementWalls = BasementWall.ListOfDetectedItems(MyMouseCur.X, MyMouseCur.Y, BasementWalls, SelectedItemChanged)
                    If obj.valBasementWalls IsNot Nothing Then RET += obj.valBasementWalls.Count
                    ' Candidate station positions are detected only while the optimizer shows
                    ' stations; otherwise the list is emptied.
                    If SubwayPositionOptimization.ShowStations Then
                        obj.valStationOptPositions = SubwayOptimizeCalculator.ReturnDetectedStationIndex(MyMouseCur.X, MyMouseCur.Y, SubwayOptimizer, SelectedItemChanged, False, True, CandidateStationsVisible)

                        If obj.valStationOptPositions IsNot Nothing Then RET += obj.valStationOptPositions.Count
                    Else
                        obj.valStationOptPositions.Clear()
                    End If

                    obj.valSupportElementGroupItems = SupportElementGroup.ReturnDetectedItemList(MyMouseCur.X, MyMouseCur.Y, SupportElementGroups, SelectedItemChanged, False, True, SupportElementGroupsVisible)
                    If obj.valSupportElementGroupItems IsNot Nothing Then RET += obj.valSupportElementGroupItems.Count

                    If CanDetectw Then

                        ' Uniform area surcharges follow the same scale gate as struts and
                        ' borings.
                        obj.valUniformAreaSucharges = DetectUniformAreaSurcharge3D(UniformAreaSurcharges, MyMouseCur.X, MyMouseCur.Y, SelectedItemChanged, False, MyN, D3_CurrentLevel, True)
                        If obj.valUniformAreaSucharges IsNot Nothing Then RET += obj.valUniformAreaSucharges.Count
                    End If
                End If
                ' The description string is built only when at least one hit was counted.
                If RET >= 0 Then
                    ' All lists are passed in a fixed order, including any not refreshed in this
                    ' call.
                    tempSS = DetectionString3D(obj.valDETstr3D, obj.valDETwales3D, obj.valNode3D, obj.valDETanch3D, obj.valDETwallperimeter3D,
                              obj.valDetBorings3D, obj.valUtils, obj.ValConnections, obj.valEXTbuildings, obj.valINCL, obj.valSens, obj.valTopo,
                              obj.valSubwayLines, obj.valEmbank, obj.valSubStations, obj.valDS, obj.valUtilityLines, obj.valBasementWalls,
                              obj.valStationOptPositions, obj.valSupportElementGroupItems, obj.valTunnelBolts, obj.valUniformAreaSucharges, obj.valPerimeters3D)
                Else
                    tempSS = ""
                End If
            Catch ex As Exception

            End Try
            ' If a detector throws, the exception is swallowed and the count reached so far is
            ' returned, with tempSS left as it was.
            Return RET
        End Function
        ''' <summary>
        ''' Rebuilds the description from a collection filled earlier, passing the lists in the same
        ''' order as UpdateDetectedItems. If an exception is thrown, it is swallowed and the
        ''' function returns Nothing.
        ''' </summary>
        Public Function ReturnDetectionString3D(ByRef obj As DetectionCollection) As String
            Try
                Return DetectionString3D(obj.valDETstr3D, obj.valDETwales3D, obj.valNode3D, obj.valDETanch3D, obj.valDETwallperimeter3D,
                                         obj.valDetBorings3D, obj.valUtils, obj.ValConnections, obj.valEXTbuildings, obj.valINCL, obj.valSens, obj.valTopo,
                                         obj.valSubwayLines, obj.valEmbank, obj.valSubStations, obj.valDS, obj.valUtilityLines, obj.valBasementWalls,
                                         obj.valStationOptPositions, obj.valSupportElementGroupItems, obj.valTunnelBolts, obj.valUniformAreaSucharges, obj.valPerimeters3D)
            Catch ex As Exception

            End Try
        End Function


        ''' <summary>
        ''' Recounts the lists already held in obj and returns the same zero-based value as
        ''' UpdateDetectedItems, without running any detector.
        ''' </summary>
        Public Function UpdateDetectedItemsCount(ByRef obj As DetectionCollection, ByRef MyG As GraphSetting) As Integer
            ' Same -1 base as in UpdateDetectedItems, so that both counts can be compared
            ' directly.
            Dim RET As Integer = -1
            Try

                If obj Is Nothing Then obj = New DetectionCollection
                Dim CanDetectw As Boolean = True
                ' Repeats the scale gate from UpdateDetectedItems so that lists left over from an
                ' earlier, closer view are not counted.
                If MyG.ScaleX > 0 Then
                    Dim ScaleFac3D As Double = 1 / 0.3048 'feet
                    If Me.GeneralInfo.UnitSystem > 1 Then ScaleFac3D = 1
                    If MyG.ScaleX * ScaleFac3D < 3 Then CanDetectw = False
                End If
                ' Nodes count at every scale.
                If obj.valNode3D IsNot Nothing Then RET += obj.valNode3D.Count
                If CanDetectw Then
                    If obj.valDETstr3D IsNot Nothing Then RET += obj.valDETstr3D.Count
                    If obj.valDETanch3D IsNot Nothing Then RET += obj.valDETanch3D.Count
                    If obj.valDETwales3D IsNot Nothing Then RET += obj.valDETwales3D.Count
                    ' Connections count only above a raw ScaleX of 18, as in detection.
                    If MyG.ScaleX > 18 Then
                        If obj.ValConnections IsNot Nothing Then If obj.ValConnections.Count > 0 Then RET += obj.ValConnections.Count
                    End If
                End If
                If obj.valDETwallperimeter3D IsNot Nothing Then RET += obj.valDETwallperimeter3D.Count

                ' 3D perimeters count only while they are visible.
                If ProjectPlanDraw.Perimeters3Dvisible Then
                    If obj.valPerimeters3D IsNot Nothing Then RET += obj.valPerimeters3D.Count
                End If
                If CanDetectw Then
                    If obj.valDetBorings3D IsNot Nothing Then RET += obj.valDetBorings3D.Count
                End If

                If obj.valUtils IsNot Nothing Then RET += obj.valUtils.Count
                If obj.valTunnelBolts IsNot Nothing Then RET += obj.valTunnelBolts.Count

                If obj.valEXTbuildings IsNot Nothing Then RET += obj.valEXTbuildings.Count
                If obj.valEmbank IsNot Nothing Then RET += obj.valEmbank.Count

                ' Monitoring hits are not counted here, which matches UpdateDetectedItems.
                If MOD_InclinoViewer.MySite IsNot Nothing Then

                End If

                If obj.valCrossSec IsNot Nothing Then RET += obj.valCrossSec.Count
                If obj.valDS IsNot Nothing Then RET += obj.valDS.Count

                'Langue 1
                If obj.valSubwayLines IsNot Nothing Then RET += obj.valSubwayLines.Count
                If obj.valSubStations IsNot Nothing Then RET += obj.valSubStations.Count


                'עבור מנהרות מיוחדות
                If obj.valUtilityLines IsNot Nothing Then RET += obj.valUtilityLines.Count
                If obj.valBasementWalls IsNot Nothing Then RET += obj.valBasementWalls.Count
                ' Candidate stations count only while the optimizer shows them.
                If SubwayPositionOptimization.ShowStations Then
                    If obj.valStationOptPositions IsNot Nothing Then RET += obj.valStationOptPositions.Count
                End If


                If obj.valSupportElementGroupItems IsNot Nothing Then RET += obj.valSupportElementGroupItems.Count

                If obj.valUniformAreaSucharges IsNot Nothing Then RET += obj.valUniformAreaSucharges.Count

            Catch ex As Exception

            End Try
            ' An exception ends the summation early and returns the partial count.
            Return RET
        End Function


        ''' <summary>
        ''' Returns the indices of visible extruded structures under the point. Each structure's
        ''' IsDetected receives the change flag ByRef and may set it.
        ''' </summary>
        Public Function DetectExtrudedVisibleAtPoint(ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean) As List(Of Integer)
            Dim Ret As New List(Of Integer)
            ' Exits early with an empty list when the project has no extruded structures.
            If Me.ExtrudedStructures.Count = 0 Then Return Ret
            ' Only indices listed as visible are tested, and each one is used directly as an index
            ' into ExtrudedStructures.
            For Each V In ExtrudedStructuresVisible
                If ExtrudedStructures(V).IsDetected(MyX, MyY, ChangeHasOccured) Then
                    Ret.Add(V)
                End If
            Next
            ' Indices are returned in the order of the visibility list.
            Return Ret
        End Function
    End Class



End Module
End Namespace
