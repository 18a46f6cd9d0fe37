' Extends the SubwayAlignment class with list-level XML loading, hit testing and selection of
' alignments and their stations, and the station and elevation calculations along an alignment.
' Hit tests walk a list of alignments, set each item's IsSelected flag from its detector and
' report matched indices plus whether any flag flipped. StationX values are accumulated plan
' distances along the list from GenereratePathPointList, and SetStationXatPoints must run before
' any lookup that reads Points(i).StationX. Elevation lookups use either the first vertical
' profile or interpolation between control points. The full path builders insert extra nodes at
' profile and section stations and then recompute Z at every node.
Namespace DEEPEX2014
Partial Module MOD_SubwayAlignment


    Partial Public Class SubwayAlignment

#Region "Multiple"
        ''' <summary>
        ''' L is always replaced by a new list, even when wn holds no matching nodes. Only children
        ''' named "SubwayAlignment" are parsed; any other node name is skipped silently.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of SubwayAlignment))
            L = New List(Of SubwayAlignment)

            For Each c As Xml.XmlNode In wn
                Select Case c.LocalName
                    Case "SubwayAlignment"
                        Dim nSA As New SubwayAlignment
                        nSA.ReadXML(c.ChildNodes)
                        L.Add(nSA)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Each item is tested at (MyX, MyY): a hit is selected and anything else is deselected, so
        ''' one call replaces the whole selection. ChangeHasOccured is only ever set to True, so the
        ''' caller must set it to False first. A null or empty L gives Nothing, not an empty list.
        ''' </summary>
        Public Shared Function ListOfDetectedItems(ByRef MyX As Integer, ByRef MyY As Integer, ByRef L As List(Of SubwayAlignment), ByRef ChangeHasOccured As Boolean) As List(Of Integer)
            If L Is Nothing Then Return Nothing
            If L.Count = 0 Then Return Nothing
            Dim ms As New List(Of Integer)
            For i = 0 To L.Count - 1
                If L(i).MyDetect.IsDetected(MyX, MyY) Then
                    If L(i).MyDetect.IsSelected = False Then ChangeHasOccured = True
                    L(i).MyDetect.IsSelected = True
                    ms.Add(i)
                Else
                    If L(i).MyDetect.IsSelected Then ChangeHasOccured = True
                    L(i).MyDetect.IsSelected = False
                End If
            Next
            Return ms
        End Function
        ''' <summary>
        ''' Same selection rules as ListOfDetectedItems, but each item is tested with its MyDetect2d
        ''' detector instead of MyDetect.
        ''' </summary>
        Public Shared Function ListOfDetectedItems2D(ByRef MyX As Integer, ByRef MyY As Integer, ByRef L As List(Of SubwayAlignment), ByRef ChangeHasOccured As Boolean) As List(Of Integer)
            If L Is Nothing Then Return Nothing
            If L.Count = 0 Then Return Nothing
            Dim ms As New List(Of Integer)
            For i = 0 To L.Count - 1
                If L(i).MyDetect2d.IsDetected(MyX, MyY) Then
                    If L(i).MyDetect2d.IsSelected = False Then ChangeHasOccured = True
                    L(i).MyDetect2d.IsSelected = True
                    ms.Add(i)
                Else
                    If L(i).MyDetect2d.IsSelected Then ChangeHasOccured = True
                    L(i).MyDetect2d.IsSelected = False
                End If
            Next
            Return ms
        End Function
        ''' <summary>
        ''' Only the alignment indices listed in LV are tested, and each must be a valid index into
        ''' L. Items not in LV keep their current selection state. A null or empty LV gives Nothing.
        ''' </summary>
        Public Shared Function ListOfDetectedItemsFromVisible(ByRef MyX As Integer, ByRef MyY As Integer, ByRef L As List(Of SubwayAlignment), ByRef ChangeHasOccured As Boolean, ByRef LV As List(Of Integer)) As List(Of Integer)
            If L Is Nothing Then Return Nothing
            If L.Count = 0 Then Return Nothing
            If LV Is Nothing Then Return Nothing
            If LV.Count = 0 Then Return Nothing
            Dim ms As New List(Of Integer)
            For Each i In LV
                If L(i).MyDetect.IsDetected(MyX, MyY) Then
                    If L(i).MyDetect.IsSelected = False Then ChangeHasOccured = True
                    L(i).MyDetect.IsSelected = True
                    ms.Add(i)
                Else
                    If L(i).MyDetect.IsSelected Then ChangeHasOccured = True
                    L(i).MyDetect.IsSelected = False
                End If
            Next
            Return ms
        End Function
        ''' <summary>
        ''' Returns (alignment, station) index pairs for detected stations and deselects stations
        ''' that are not hit. When OptLimitTo1stSelected is True, the search stops at the first hit.
        ''' Stations after that hit are not visited, so their IsSelected flags are left as they
        ''' were.
        ''' </summary>
        Public Shared Function ReturnDetectedStationIndex(ByRef MyX As Integer, ByRef MyY As Integer, ByRef L As List(Of SubwayAlignment), ByRef ChangeHasOccured As Boolean, ByRef OptLimitTo1stSelected As Boolean) As List(Of PairItemSelection)
            If L Is Nothing Then Return Nothing
            If L.Count = 0 Then Return Nothing
            Dim ms As New List(Of PairItemSelection)
            For i = 0 To L.Count - 1
                If L(i).Stations.Count > 0 Then
                    For j = 0 To L(i).Stations.Count - 1
                        If L(i).Stations(j).MyDetect.IsDetected(MyX, MyY) Then
                            If L(i).Stations(j).MyDetect.IsSelected = False Then ChangeHasOccured = True
                            L(i).Stations(j).MyDetect.IsSelected = True
                            ms.Add(New PairItemSelection With {.Index1 = i, .Index2 = j})
                            If OptLimitTo1stSelected = True Then Return ms
                        Else
                            If L(i).Stations(j).MyDetect.IsSelected Then ChangeHasOccured = True
                            L(i).Stations(j).MyDetect.IsSelected = False
                        End If
                    Next
                End If
            Next
            Return ms
        End Function
        ''' <summary>
        ''' Combines the LV filter of ListOfDetectedItemsFromVisible with the station search of
        ''' ReturnDetectedStationIndex, including the early return on the first hit.
        ''' </summary>
        Public Shared Function ReturnDetectedStationIndexFromVisible(ByRef MyX As Integer, ByRef MyY As Integer, ByRef L As List(Of SubwayAlignment), ByRef ChangeHasOccured As Boolean, ByRef OptLimitTo1stSelected As Boolean, ByRef LV As List(Of Integer)) As List(Of PairItemSelection)
            If L Is Nothing Then Return Nothing
            If L.Count = 0 Then Return Nothing
            If LV Is Nothing Then Return Nothing
            If LV.Count = 0 Then Return Nothing
            Dim ms As New List(Of PairItemSelection)
            For Each i In LV
                If L(i).Stations.Count > 0 Then
                    For j = 0 To L(i).Stations.Count - 1
                        If L(i).Stations(j).MyDetect.IsDetected(MyX, MyY) Then
                            If L(i).Stations(j).MyDetect.IsSelected = False Then ChangeHasOccured = True
                            L(i).Stations(j).MyDetect.IsSelected = True
                            ms.Add(New PairItemSelection With {.Index1 = i, .Index2 = j})
                            If OptLimitTo1stSelected = True Then Return ms
                        Else
                            If L(i).Stations(j).MyDetect.IsSelected Then ChangeHasOccured = True
                            L(i).Stations(j).MyDetect.IsSelected = False
                        End If
                    Next
                End If
            Next
            Return ms
        End Function

#End Region

#Region "CheckStationing"

        ''' <summary>
        ''' iPT is not range-checked, so an index outside Points throws.
        ''' </summary>
        Public Function Shape(ByRef iPT As Integer) As Integer
            Return Points(iPT).Shape
        End Function
        ''' <summary>
        ''' Station of point i is the station of point i-1 plus the plan lengths of the path legs
        ''' between their matching path nodes. Points must appear along the path in the same order,
        ''' because each search starts after the last matched node. Example: path nodes at x = 0, 3,
        ''' 6 on y = 0 and a point at x = 6 match j = 2, so its station is 0 + 3 + 3 = 6.
        ''' </summary>
        Public Sub SetStationXatPoints()

            If Points.Count = 0 Then Exit Sub
            ' The first point is the station origin, which is why later lookups treat a station of
            ' -1 as lying before the start.
            Points(0).StationX = 0
            If Points.Count = 1 Then Exit Sub

            Dim LN As List(Of Node3D) = GenereratePathPointList()
            Dim CurrentSeeker As Integer = 0 'Last of that Index has been checked'

            For i = 1 To Points.Count - 1
                Dim PreviousSeeker As Integer = CurrentSeeker
                For j = PreviousSeeker + 1 To LN.Count - 1
                    ' Coordinates are compared after rounding to 4 decimals, so a point only
                    ' matches a path node that is equal to that precision.
                    If Math.Round(Points(i).Point.X, 4) = Math.Round(LN(j).X, 4) Then
                        If Math.Round(Points(i).Point.Y, 4) = Math.Round(LN(j).Y, 4) Then
                            ' If no node matches, CurrentSeeker stays put and this point's
                            ' StationX is left unchanged. The next matched point then measures its
                            ' distance from the older seeker position.
                            CurrentSeeker = j
                            Points(i).StationX = Points(i - 1).StationX
                            For k = PreviousSeeker To j - 1
                                Points(i).StationX += Node_DistancePlan(LN(k), LN(k + 1))
                            Next
                            Exit For
                        End If
                    End If
                Next
            Next

        End Sub

        ''' <summary>
        ''' Depends on StationX being current, so call SetStationXatPoints first. With vertical
        ''' profiles on, Z comes from the first profile rather than from the points themselves.
        ''' </summary>
        Public Sub SetElevationsFromStations()

            For Each itm In Points
                itm.Point.Z = GetElevationAtStationX(itm.StationX)
            Next

        End Sub

        ''' <summary>
        ''' Projects the node onto the alignment's own path in plan. The station is the
        ''' PathDistanceToNode value for the projected leg index iPT plus the plan distance from
        ''' node iPT to MyNode. Returns -1 when no projection is found.
        ''' </summary>
        Public Function GetNodeStationAtProjection(ByRef MyNode As Node3D) As Double

            Dim LN As List(Of Node3D) = GenereratePathPointList()
            Dim iPT As Integer = -1
            Dim NR As Node3D = ProjectionPointAtPath(LN, MyNode.X, MyNode.Y, iPT)

            If NR IsNot Nothing Then
                If iPT >= 0 Then
                    GetNodeStationAtProjection = PathDistanceToNode(LN, iPT)
                    GetNodeStationAtProjection += Node_DistancePlan(LN(iPT), MyNode)
                    Exit Function
                End If
            End If
            Return -1
        End Function
        ''' <summary>
        ''' Same calculation as the overload above, but on a path list supplied by the caller
        ''' instead of one generated from this alignment.
        ''' </summary>
        Public Function GetNodeStationAtProjection(ByRef MyNode As Node3D, ByRef v As List(Of Node3D)) As Double

            Dim iPT As Integer = -1
            Dim NR As Node3D = ProjectionPointAtPath(v, MyNode.X, MyNode.Y, iPT)

            If NR IsNot Nothing Then
                If iPT >= 0 Then
                    GetNodeStationAtProjection = PathDistanceToNode(v, iPT)
                    GetNodeStationAtProjection += Node_DistancePlan(v(iPT), MyNode)
                    Exit Function
                End If
            End If
            Return -1
        End Function
        ''' <summary>
        ''' Shared version for any path list. When the node matches the last path vertex in plan,
        ''' the leg index is forced to the second-to-last vertex. The station is then the distance
        ''' to that vertex plus the length of the final leg.
        ''' </summary>
        Public Shared Function GetNodeStationAtProjectionGeneral(ByRef MyNode As Node3D, ByRef v As List(Of Node3D)) As Double

            Dim iPT As Integer = -1
            Dim NR As Node3D = ProjectionPointAtPath(v, MyNode.X, MyNode.Y, iPT)

            If NodesMatchPlan(MyNode, v(v.Count - 1), True) Then
                iPT = v.Count - 2
                NR = v(v.Count - 1).Clone
            End If

            If NR IsNot Nothing Then
                If iPT >= 0 Then
                    GetNodeStationAtProjectionGeneral = PathDistanceToNode(v, iPT)
                    GetNodeStationAtProjectionGeneral += Node_DistancePlan(v(iPT), MyNode)
                    Exit Function
                End If
            End If
            Return -1

        End Function
        ''' <summary>
        ''' Converts a NODE to a Node3D by copying X, Y and Z, then delegates to the instance
        ''' overload that takes an explicit path.
        ''' </summary>
        Public Function GetNodeStationAtProjection(ByRef MyNode As NODE, ByRef v As List(Of Node3D)) As Double
            Return (GetNodeStationAtProjection(New Node3D With {.X = MyNode.X, .Y = MyNode.Y, .Z = MyNode.Z}, v))
        End Function

        ''' <summary>
        ''' If the projection fails, the station is -1. Without vertical profiles this falls at or
        ''' before Points(0).StationX, so the first point's Z is returned.
        ''' </summary>
        Public Function GetElevationAtStationX_ProjectionNode(ByRef MyNode As Node3D) As Double
            Dim myX As Double = GetNodeStationAtProjection(MyNode)
            Return GetElevationAtStationX(myX)
        End Function


#End Region
#Region "VerticalProfileManagement"

        ''' <summary>
        ''' Only the first vertical profile is consulted: the loop returns on its first iteration.
        ''' If that profile returns no point at MyX, the control-point elevation is used instead.
        ''' With UseVerticalProfiles on but no profiles in the list, the result is 0.
        ''' </summary>
        Public Function GetElevationAtStationX(ByRef MyX As Double) As Double
            If UseVerticalProfiles Then
                Dim nRet As Double = GetElevationWithoutVerticalProfiles(MyX)
                For Each itm In VerticalProfiles
                    Dim LT As List(Of VerticalAlingmentPT) = itm.GetElevationPTAtX(MyX)
                    If LT Is Nothing Then Return nRet
                    Return LT(0).POS.Z
                Next
                Return 0
            End If
            Return GetElevationWithoutVerticalProfiles(MyX)
        End Function
        ''' <summary>
        ''' Stations before the first point or after the last one are clamped to the end elevations.
        ''' Otherwise the first bracketing pair is passed to Find_VALinBetweenX. Example: stations
        ''' 0, 50 and 120 with MyX = 80 select the pair at i = 1 (50..120). MyX = 50 matches i = 0
        ''' first.
        ''' </summary>
        Public Function GetElevationWithoutVerticalProfiles(ByRef MyX As Double) As Double

            If Points Is Nothing OrElse Points.Count = 0 Then Return 0
            If Points.Count = 1 Then Return Points(0).Point.Z

            If MyX <= Points(0).StationX Then
                Return Points(0).Point.Z
            End If

            Dim xc As Integer = Points.Count - 1
            If MyX >= Points(xc).StationX Then
                Return Points(xc).Point.Z
            End If
            ' If no pair brackets MyX (for example, when stations are out of order), the loop
            ' finds nothing and the function returns its default of 0.
            For i = 0 To xc - 1
                If MyX >= Points(i).StationX And MyX <= Points(i + 1).StationX Then
                    GetElevationWithoutVerticalProfiles = Find_VALinBetweenX(MyX, Points(i).StationX, Points(i).Point.Z, Points(i + 1).StationX, Points(i + 1).Point.Z)
                    Exit Function
                End If
            Next

        End Function
        ''' <summary>
        ''' PL and the function result name the same list object, so nodes inserted through one are
        ''' seen through the other. StationPOS runs parallel to it and holds the cumulative plan
        ''' station of each node. Z is recomputed after each batch of insertions so new nodes get
        ''' elevations. The plan offset is applied last.
        ''' </summary>
        Public Function GenerateFullPathPointListWithElevations(ByRef offset As Double) As List(Of Node3D)

            GenerateFullPathPointListWithElevations = New List(Of Node3D)
            Dim StationPOS As New List(Of Double)
            GenerateFullPathPointListWithElevations = GenereratePathPointList()
            Dim PL As List(Of Node3D) = GenerateFullPathPointListWithElevations
            ' An empty path returns Nothing, not an empty list.
            If GenerateFullPathPointListWithElevations.Count = 0 Then Return Nothing
            'FIRST PUT STRAIGHT STATION POINTS'
            StationPOS.Add(0)
            For i = 1 To GenerateFullPathPointListWithElevations.Count - 1
                StationPOS.Add(StationPOS(i - 1) + Node_DistancePlan(PL(i - 1), PL(i)))
            Next
            'SET ELEVATIONS AT 3D DRAWING VERSION'
            For i = 0 To StationPOS.Count - 1
                PL(i) = New Node3D With {.X = PL(i).X,
                    .Y = PL(i).Y, .Z = GetElevationAtStationX(StationPOS(i))
                    }
            Next

            If UseVerticalProfiles Then
                For Each itm In VerticalProfiles
                    For Each itm2 In itm.Segment
                        ' Inserting at both ends of every profile segment gives the 3D polyline a
                        ' vertex wherever the grade can change.
                        InsertStationPointIfApplicable(StationPOS, GenerateFullPathPointListWithElevations, itm2.PT1.STATION)
                        InsertStationPointIfApplicable(StationPOS, GenerateFullPathPointListWithElevations, itm2.PT2.STATION)
                    Next
                Next
                For i = 0 To StationPOS.Count - 1
                    PL(i) = New Node3D With {.X = PL(i).X,
                    .Y = PL(i).Y, .Z = GetElevationAtStationX(StationPOS(i))
                    }
                Next
            End If

            For Each itm In ConstructionSections
                ' Only construction sections with STATION_DEF = 1 add their STATION1 and STATION2
                ' as path vertices.
                If itm.STATION_DEF = 1 Then
                    InsertStationPointIfApplicable(StationPOS, GenerateFullPathPointListWithElevations, itm.STATION1)
                    InsertStationPointIfApplicable(StationPOS, GenerateFullPathPointListWithElevations, itm.STATION2)
                End If
            Next
            For i = 0 To StationPOS.Count - 1
                PL(i) = New Node3D With {.X = PL(i).X,
                    .Y = PL(i).Y, .Z = GetElevationAtStationX(StationPOS(i))
                    }
            Next


            If offset <> 0 Then
                GenerateFullPathPointListWithElevations = Offset_NodePathXYplane(GenerateFullPathPointListWithElevations, offset, True)
            End If

        End Function
        ''' <summary>
        ''' Works like the overload above but densifies the vertical profile. Segments with
        ''' TYPE_GENERAL = 0 get vertices only at their ends unless ApplyToLines is True. All other
        ''' segments are sampled about every CurveStep.
        ''' </summary>
        Public Function GenerateFullPathPointListWithElevations(ByRef offset As Double, CurveStep As Double, Optional ApplyToLines As Boolean = False) As List(Of Node3D)

            GenerateFullPathPointListWithElevations = New List(Of Node3D)
            Dim StationPOS As New List(Of Double)
            GenerateFullPathPointListWithElevations = GenereratePathPointList()
            Dim PL As List(Of Node3D) = GenerateFullPathPointListWithElevations
            If GenerateFullPathPointListWithElevations.Count = 0 Then Return Nothing
            'FIRST PUT STRAIGHT STATION POINTS'
            StationPOS.Add(0)
            For i = 1 To GenerateFullPathPointListWithElevations.Count - 1
                StationPOS.Add(StationPOS(i - 1) + Node_DistancePlan(PL(i - 1), PL(i)))
            Next
            'SET ELEVATIONS AT 3D DRAWING VERSION'
            For i = 0 To StationPOS.Count - 1
                PL(i) = New Node3D With {.X = PL(i).X,
                    .Y = PL(i).Y, .Z = GetElevationAtStationX(StationPOS(i))
                    }
            Next

            If UseVerticalProfiles Then
                Dim x1 As Boolean
                Dim x2 As Boolean
                For Each itm In VerticalProfiles
                    For Each itm2 In itm.Segment
                        If itm2.TYPE_GENERAL = 0 Then 'STRAIGHT WITH OR WITHOUT FLEX POINTS'
                            If Not ApplyToLines Then
                                x1 = InsertStationPointIfApplicable(StationPOS, GenerateFullPathPointListWithElevations, itm2.PT1.STATION)
                                x2 = InsertStationPointIfApplicable(StationPOS, GenerateFullPathPointListWithElevations, itm2.PT2.STATION)
                            Else
                                ' CInt rounds to the nearest integer, with halves going to the
                                ' even number. Example: PT1 = 100, PT2 = 125 and CurveStep = 10
                                ' give 2.5, which rounds to 2, so vertices fall at 100, 112.5 and
                                ' 125.
                                Dim NumberOfPoints As Integer = CInt((itm2.PT2.STATION - itm2.PT1.STATION) / CurveStep)
                                ' At least one interval is used, so a segment shorter than half a
                                ' step still gets both end vertices.
                                NumberOfPoints = Math.Max(NumberOfPoints, 1)
                                For j = 0 To NumberOfPoints

                                    Dim StaPOS As Double = itm2.PT1.STATION + (j * (itm2.PT2.STATION - itm2.PT1.STATION) / NumberOfPoints)
                                    ' The last sample is set to PT2 exactly, so floating-point
                                    ' drift cannot leave it just short of the segment end.
                                    If j = NumberOfPoints Then StaPOS = itm2.PT2.STATION
                                    InsertStationPointIfApplicable(StationPOS, GenerateFullPathPointListWithElevations, StaPOS)
                                Next
                            End If
                        Else
                            ' Non-straight segments are always sampled at about CurveStep,
                            ' whatever ApplyToLines is set to.
                            Dim NumberOfPoints As Integer = CInt((itm2.PT2.STATION - itm2.PT1.STATION) / CurveStep)
                            NumberOfPoints = Math.Max(NumberOfPoints, 1)
                            For j = 0 To NumberOfPoints
                                Dim StaPOS As Double = itm2.PT1.STATION + (j * (itm2.PT2.STATION - itm2.PT1.STATION) / NumberOfPoints)
                                If j = NumberOfPoints Then StaPOS = itm2.PT2.STATION
                                InsertStationPointIfApplicable(StationPOS, GenerateFullPathPointListWithElevations, StaPOS)
                            Next
                        End If
                    Next
                Next
                For i = 0 To StationPOS.Count - 1
                    PL(i) = New Node3D With {.X = PL(i).X,
                    .Y = PL(i).Y, .Z = GetElevationAtStationX(StationPOS(i))
                    }
                Next
            End If

            For Each itm In ConstructionSections
                If itm.STATION_DEF = 1 Then
                    InsertStationPointIfApplicable(StationPOS, GenerateFullPathPointListWithElevations, itm.STATION1)
                    InsertStationPointIfApplicable(StationPOS, GenerateFullPathPointListWithElevations, itm.STATION2)
                End If
            Next
            For i = 0 To StationPOS.Count - 1
                PL(i) = New Node3D With {.X = PL(i).X,
                    .Y = PL(i).Y, .Z = GetElevationAtStationX(StationPOS(i))
                    }
            Next


            If offset <> 0 Then
                GenerateFullPathPointListWithElevations = Offset_NodePathXYplane(GenerateFullPathPointListWithElevations, offset, True)
            End If

        End Function
        ''' <summary>
        ''' Inserts a vertex into v at station MyXpos and keeps xPOS in step. Returns True and sets
        ''' ptID to the new index on success. Stations at or beyond either end, or already present
        ''' by exact equality, are rejected. Example: xPOS {0, 10, 25} and MyXpos 18 give Seg0 = 1,
        ''' deS = 8, and insertion at index 2 to give {0, 10, 18, 25}.
        ''' </summary>
        Public Function InsertStationPointIfApplicable(ByRef xPOS As List(Of Double), ByRef v As List(Of Node3D),
                                                       ByRef MyXpos As Double, Optional ByRef ptID As Integer = -1) As Boolean


            If xPOS Is Nothing Then Return False
            If xPOS.Count = 1 Then Return False
            Dim Sta0 As Double = xPOS(0)
            Dim Sta1 As Double = xPOS(xPOS.Count - 1)
            If MyXpos <= Sta0 Then Return False
            If MyXpos >= Sta1 Then Return False
            If xPOS.Contains(MyXpos) Then Return False

            Dim Seg0 As Integer = 0
            ' Finds the first station greater than MyXpos. The end checks above guarantee one
            ' exists, so Seg0 is the segment that contains MyXpos.
            For i = 1 To xPOS.Count - 1
                If xPOS(i) > MyXpos Then
                    Seg0 = i - 1
                    Exit For
                End If
            Next

            Dim NR As New Node3D
            Dim deS As Double = MyXpos - xPOS(Seg0)
            ' The new node lies deS along the straight leg from v(Seg0) toward v(Seg0+1), matching
            ' how StationPOS accumulates leg lengths.
            Find_NodeBetweenNodes3D(v(Seg0), v(Seg0 + 1), deS, NR, False)

            ' Both lists get the new entry at the same index, which keeps node i paired with
            ' station i.
            Seg0 += 1
            v.Insert(Seg0, NR)
            xPOS.Insert(Seg0, MyXpos)
            ptID = Seg0
            Return True

        End Function


#End Region

        ''' <summary>
        ''' Uses the same clamp-and-bracket lookup as GetElevationWithoutVerticalProfiles, but on
        ''' GroundEL. Unlike that method, a single control point gives 0 rather than its own value.
        ''' </summary>
        Public Function GetQuickGroundElevation(ByRef MyX As Double) As Double

            If Points.Count > 1 Then
                If MyX <= Points(0).StationX Then
                    Return Points(0).GroundEL
                End If
                Dim xc As Integer = Points.Count - 1
                If MyX >= Points(xc).StationX Then
                    Return Points(xc).GroundEL
                End If
                For i = 0 To xc - 1
                    If MyX >= Points(i).StationX And MyX <= Points(i + 1).StationX Then
                        Return Find_VALinBetweenX(MyX, Points(i).StationX, Points(i).GroundEL, Points(i + 1).StationX, Points(i + 1).GroundEL)
                    End If
                Next
            End If
            Return 0
        End Function

    End Class

End Module


End Namespace
