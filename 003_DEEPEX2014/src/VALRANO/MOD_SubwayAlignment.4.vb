' Builds candidate subway alignments between station position candidates from the road network of
' a Project3D_Deep. For each pair of candidates and each pair of their roads,
' StationsConnectionCheck decides in plan whether a line can leave one station and enter the
' other, and in which direction. GetNodesFromRoads then asks p3.CadMapperRoads for route points
' along those roads, and each non-empty route is stored as a SubwayOptionNodes entry in
' p3.SubwayOptionNodes. SimplyfyData drops repeated entries, and GenerateAlignments joins the
' stored entries into SubwayAlignment objects, removes repeated plan points and keeps those that
' pass the radius analysis. p3.SubwayOptionNodes is the shared state, so it must be filled before
' GenerateAlignments reads it.
Namespace DEEPEX2014
Partial Module MOD_SubwayAlignment

    Partial Public Class SubwayOptionNodes
        ''' <summary>
        ''' Position of the road in candidate A (CandidateAIndex) that produced this option; it also
        ''' selects that candidate's matching PT_IN, PT_OUT and ST element, and it is part of the
        ''' key SimplyfyData compares.
        ''' </summary>
        Public pointinCanA As Integer
        ''' <summary>
        ''' Same as pointinCanA, for candidate B (CandidateBIndex).
        ''' </summary>
        Public pointinCanB As Integer

        ''' <summary>
        ''' Tests StationCandidate against every candidate in StationList, road by road, and returns
        ''' one point list per passing road pair. The outer candidate plays station A, first in its
        ''' own PT_IN to PT_OUT order and then reversed in the second loop. Each list is whatever
        ''' GetNodesFromRoads returns, so it can be empty, and nothing records which candidate,
        ''' roads or direction produced it. On both candidates PT_IN, PT_OUT and ST are indexed by
        ''' road position, so they need at least RoadRef.Count elements.
        ''' </summary>
        Public Shared Function GeneratePointListFromGenStation(ByRef p3 As Project3D_Deep, ByRef StationList As List(Of MOD_SubwayAlignmentOptimization.StationPositionCandidate), ByRef StationCandidate As MOD_SubwayAlignmentOptimization.StationPositionCandidate)
            Dim NodeList As New List(Of NODE)
            Dim isdifferend As Boolean = False
            Dim ListOfAlignment As New List(Of SubwayAlignment)
            Dim ResultPoints As New List(Of List(Of Node3D))
            Dim ResultRoadIndexes As New List(Of List(Of Int32))
            For Each StationCandidateOptions As MOD_SubwayAlignmentOptimization.StationPositionCandidate In StationList
                Dim Current_SubwayAlignment As New SubwayAlignment
                Dim currentPointList As New List(Of AlignmentNode)
                For index01 As Int32 = 0 To StationCandidateOptions.RoadRef.Count - 1
                    For index02 As Int32 = 0 To StationCandidate.RoadRef.Count - 1
                        ' Limits used throughout: plan gap 500 to 3000, each turn at most π/2
                        ' (90°), station axes at most π/3 (60°) apart. Case 1 passes B in its
                        ' PT_IN to PT_OUT order; case 2 swaps B's points, so that B is entered at
                        ' the end StationsConnectionCheck found reachable.
                        Dim ConnCheck As Int32 = StationsConnectionCheck(StationCandidateOptions.PT_IN(index01), StationCandidateOptions.PT_OUT(index01), StationCandidate.PT_IN(index02), StationCandidate.PT_OUT(index02), StationCandidateOptions.RoadRef(index01), StationCandidate.RoadRef(index02), 500.0, 3000.0, 1.5707963267948966, 1.0471975511965976)
                        Select Case ConnCheck
                            Case 0
                                Continue For
                            Case 1
                                ResultPoints.Add(GetNodesFromRoads(StationCandidateOptions.PT_IN(index01), StationCandidateOptions.PT_OUT(index01), StationCandidate.PT_IN(index02), StationCandidate.PT_OUT(index02), StationCandidateOptions.RoadRef(index01), StationCandidate.RoadRef(index02), p3, StationCandidateOptions.ST(index01).PointOfRef, StationCandidate.ST(index02).PointOfRef))
                            Case 2
                                ResultPoints.Add(GetNodesFromRoads(StationCandidateOptions.PT_IN(index01), StationCandidateOptions.PT_OUT(index01), StationCandidate.PT_OUT(index02), StationCandidate.PT_IN(index02), StationCandidateOptions.RoadRef(index01), StationCandidate.RoadRef(index02), p3, StationCandidateOptions.ST(index01).PointOfRef, StationCandidate.ST(index02).PointOfRef))
                        End Select
                    Next

                Next

                ' Same tests with A's points swapped, so A is left through PT_IN; together with
                ' the first loop, both ends of A are tried against both ends of B.
                For index01 As Int32 = 0 To StationCandidateOptions.RoadRef.Count - 1
                    For index02 As Int32 = 0 To StationCandidate.RoadRef.Count - 1
                        Dim ConnCheck As Int32 = StationsConnectionCheck(StationCandidateOptions.PT_OUT(index01), StationCandidateOptions.PT_IN(index01), StationCandidate.PT_IN(index02), StationCandidate.PT_OUT(index02), StationCandidateOptions.RoadRef(index01), StationCandidate.RoadRef(index02), 500.0, 3000.0, 1.5707963267948966, 1.0471975511965976)
                        Select Case ConnCheck
                            Case 0
                                Continue For
                            Case 1
                                ResultPoints.Add(GetNodesFromRoads(StationCandidateOptions.PT_OUT(index01), StationCandidateOptions.PT_IN(index01), StationCandidate.PT_IN(index02), StationCandidate.PT_OUT(index02), StationCandidateOptions.RoadRef(index01), StationCandidate.RoadRef(index02), p3, StationCandidateOptions.ST(index01).PointOfRef, StationCandidate.ST(index02).PointOfRef))
                            Case 2
                                ResultPoints.Add(GetNodesFromRoads(StationCandidateOptions.PT_OUT(index01), StationCandidateOptions.PT_IN(index01), StationCandidate.PT_OUT(index02), StationCandidate.PT_IN(index02), StationCandidateOptions.RoadRef(index01), StationCandidate.RoadRef(index02), p3, StationCandidateOptions.ST(index01).PointOfRef, StationCandidate.ST(index02).PointOfRef))
                        End Select
                    Next

                Next
            Next
            ' No return type is declared, so callers receive this List(Of List(Of Node3D)) typed
            ' as Object.
            Return ResultPoints
        End Function

        ''' <summary>
        ''' Rebuilds p3.SubwayOptionNodes when CreateNewNodes is True, then builds alignments from
        ''' it. Every ordered pair of distinct candidates is tried, so A to B and B to A are tested
        ''' separately: with n candidates that is n·(n−1) pairs, each multiplied by both RoadRef
        ''' counts and by two directions of A. With CreateNewNodes False, the existing
        ''' p3.SubwayOptionNodes and CadMapperRoads.alignment are used unchanged.
        ''' </summary>
        Public Shared Function GenerateAllAlignmentsFromCandidate(ByRef p3 As Project3D_Deep, ByRef StationList As List(Of MOD_SubwayAlignmentOptimization.StationPositionCandidate), Optional ByVal StationNumber As Int32 = -1, Optional ByVal CreateNewNodes As Boolean = True)
            Dim NodeList As New List(Of NODE)
            Dim isdifferend As Boolean = False
            Dim ListOfAlignment As New List(Of SubwayAlignment)
            Dim ListOfAlignmentOpti As New List(Of SubwayAlignment)
            Dim ResultPoints As New List(Of List(Of Node3D))
            Dim ResultRoadIndexes As New List(Of List(Of Int32))
            If CreateNewNodes = True Then
                ' Both stores are emptied so that entries from an earlier run are not mixed with
                ' new ones; the candidate indexes stored below are positions in this StationList.
                p3.CadMapperRoads.alignment.Clear()
                p3.SubwayOptionNodes.Clear()
                For index As Int32 = 0 To StationList.Count - 1
                    For indexB As Int32 = 0 To StationList.Count - 1
                        ' A candidate is never paired with itself; with fewer than two candidates
                        ' nothing is stored and the alignment step runs on an empty option list.
                        If index = indexB Then Continue For
                        Dim StationCandidate01 As MOD_SubwayAlignmentOptimization.StationPositionCandidate
                        StationCandidate01 = StationList(index)
                        Dim StationCandidate02 As MOD_SubwayAlignmentOptimization.StationPositionCandidate
                        StationCandidate02 = StationList(indexB)
                        Dim Current_SubwayAlignment As New SubwayAlignment
                        Dim currentPointList As New List(Of AlignmentNode)
                        For index01 As Int32 = 0 To StationCandidate01.RoadRef.Count - 1
                            For index02 As Int32 = 0 To StationCandidate02.RoadRef.Count - 1
                                ' First pass: A is run reversed (PT_OUT as start, PT_IN as exit),
                                ' recorded as ConnectionA = 1. ConnCheck 1 keeps B in order
                                ' (ConnectionB = 0) and 2 reverses it (ConnectionB = 1).
                                Dim ConnCheck As Int32 = StationsConnectionCheck(StationCandidate01.PT_OUT(index01), StationCandidate01.PT_IN(index01), StationCandidate02.PT_IN(index02), StationCandidate02.PT_OUT(index02), StationCandidate01.RoadRef(index01), StationCandidate02.RoadRef(index02), 500.0, 3000.0, 1.5707963267948966, 1.0471975511965976)
                                Select Case ConnCheck
                                    Case 0
                                        Continue For
                                    Case 1
                                        Dim checkresult As List(Of Node3D) = GetNodesFromRoads(StationCandidate01.PT_OUT(index01), StationCandidate01.PT_IN(index01), StationCandidate02.PT_IN(index02), StationCandidate02.PT_OUT(index02), StationCandidate01.RoadRef(index01), StationCandidate02.RoadRef(index02), p3, StationCandidate01.ST(index01).PointOfRef, StationCandidate02.ST(index02).PointOfRef)
                                        ' GetNodesFromRoads always returns a list, so the Count
                                        ' test is what drops pairs for which CadMapperRoads found
                                        ' no route.
                                        If checkresult IsNot Nothing Then
                                            If checkresult.Count > 0 Then
                                                ' In each entry, a Connection flag of 1 means that
                                                ' station was used reversed and 0 means its own
                                                ' PT_IN to PT_OUT order; pointinCanA and pointinCanB
                                                ' are road positions within each candidate.
                                                Dim SubwayOptionNodesTemp As New SubwayOptionNodes
                                                SubwayOptionNodesTemp.ConnectionA = 1
                                                SubwayOptionNodesTemp.ConnectionB = 0
                                                SubwayOptionNodesTemp.CandidateAIndex = index
                                                SubwayOptionNodesTemp.CandidateBIndex = indexB
                                                SubwayOptionNodesTemp.pointinCanA = index01
                                                SubwayOptionNodesTemp.pointinCanB = index02
                                                SubwayOptionNodesTemp.NodeList = checkresult
                                                p3.SubwayOptionNodes.Add(SubwayOptionNodesTemp)
                                            End If
                                        End If
                                    Case 2
                                        Dim checkresult As List(Of Node3D) = GetNodesFromRoads(StationCandidate01.PT_OUT(index01), StationCandidate01.PT_IN(index01), StationCandidate02.PT_OUT(index02), StationCandidate02.PT_IN(index02), StationCandidate01.RoadRef(index01), StationCandidate02.RoadRef(index02), p3, StationCandidate01.ST(index01).PointOfRef, StationCandidate02.ST(index02).PointOfRef)
                                        If checkresult IsNot Nothing Then
                                            If checkresult.Count > 0 Then
                                                Dim SubwayOptionNodesTemp As New SubwayOptionNodes
                                                SubwayOptionNodesTemp.ConnectionA = 1
                                                SubwayOptionNodesTemp.ConnectionB = 1
                                                SubwayOptionNodesTemp.CandidateAIndex = index
                                                SubwayOptionNodesTemp.CandidateBIndex = indexB
                                                SubwayOptionNodesTemp.pointinCanA = index01
                                                SubwayOptionNodesTemp.pointinCanB = index02
                                                SubwayOptionNodesTemp.NodeList = checkresult
                                                p3.SubwayOptionNodes.Add(SubwayOptionNodesTemp)
                                            End If
                                        End If
                                End Select
                            Next
                        Next

                        ' Second pass: A in its own order, leaving at PT_OUT, recorded as
                        ' ConnectionA = 0.
                        For index01 As Int32 = 0 To StationCandidate01.RoadRef.Count - 1
                            For index02 As Int32 = 0 To StationCandidate02.RoadRef.Count - 1
                                Dim ConnCheck As Int32 = StationsConnectionCheck(StationCandidate01.PT_IN(index01), StationCandidate01.PT_OUT(index01), StationCandidate02.PT_IN(index02), StationCandidate02.PT_OUT(index02), StationCandidate01.RoadRef(index01), StationCandidate02.RoadRef(index02), 500.0, 3000.0, 1.5707963267948966, 1.0471975511965976)
                                Select Case ConnCheck
                                    Case 0
                                        Continue For
                                    Case 1
                                        Dim StList As New List(Of Int32)
                                        StList.Add(index)
                                        StList.Add(indexB)
                                        StList.Add(ConnCheck)
                                        ResultRoadIndexes.Add(StList)
                                        Dim checkresult As List(Of Node3D) = GetNodesFromRoads(StationCandidate01.PT_IN(index01), StationCandidate01.PT_OUT(index01), StationCandidate02.PT_IN(index02), StationCandidate02.PT_OUT(index02), StationCandidate01.RoadRef(index01), StationCandidate02.RoadRef(index02), p3, StationCandidate01.ST(index01).PointOfRef, StationCandidate02.ST(index02).PointOfRef)
                                        If checkresult IsNot Nothing Then
                                            If checkresult.Count > 0 Then
                                                Dim SubwayOptionNodesTemp As New SubwayOptionNodes
                                                SubwayOptionNodesTemp.ConnectionA = 0
                                                SubwayOptionNodesTemp.ConnectionB = 0
                                                SubwayOptionNodesTemp.CandidateAIndex = index
                                                SubwayOptionNodesTemp.CandidateBIndex = indexB
                                                SubwayOptionNodesTemp.pointinCanA = index01
                                                SubwayOptionNodesTemp.pointinCanB = index02
                                                SubwayOptionNodesTemp.NodeList = checkresult
                                                p3.SubwayOptionNodes.Add(SubwayOptionNodesTemp)
                                            End If
                                        End If
                                    Case 2
                                        Dim checkresult As List(Of Node3D) = GetNodesFromRoads(StationCandidate01.PT_IN(index01), StationCandidate01.PT_OUT(index01), StationCandidate02.PT_OUT(index02), StationCandidate02.PT_IN(index02), StationCandidate01.RoadRef(index01), StationCandidate02.RoadRef(index02), p3, StationCandidate01.ST(index01).PointOfRef, StationCandidate02.ST(index02).PointOfRef)
                                        If checkresult IsNot Nothing Then
                                            If checkresult.Count > 0 Then
                                                Dim SubwayOptionNodesTemp As New SubwayOptionNodes
                                                SubwayOptionNodesTemp.ConnectionA = 0
                                                SubwayOptionNodesTemp.ConnectionB = 1
                                                SubwayOptionNodesTemp.CandidateAIndex = index
                                                SubwayOptionNodesTemp.CandidateBIndex = indexB
                                                SubwayOptionNodesTemp.pointinCanA = index01
                                                SubwayOptionNodesTemp.pointinCanB = index02
                                                SubwayOptionNodesTemp.NodeList = checkresult
                                                p3.SubwayOptionNodes.Add(SubwayOptionNodesTemp)
                                            End If
                                        End If
                                End Select
                            Next
                        Next
                    Next

                Next
                ' Repeats are removed only after all pairs are collected. Order is kept, and the
                ' chain indexes GenerateAlignments later uses refer to this reduced list.
                p3.SubwayOptionNodes = SimplyfyData(p3.SubwayOptionNodes)
            End If
            ' -1 (the default) builds alignments for all station options; in either branch they
            ' come from p3.SubwayOptionNodes, whether it was just rebuilt or left from before.
            If StationNumber = -1 Then
                ListOfAlignment = GenerateAlignments(p3)
            Else
                ListOfAlignment = genereateAligmentsForGivenStation(p3, StationNumber, 500.0, 22.0)
            End If

            Return ListOfAlignment
        End Function

        ''' <summary>
        ''' Whether a line can run from station A (leaving at NodeAEnd in the direction NodeAStart to
        ''' NodeAEnd) into station B. 1: B entered at NodeBStart in its own direction; 2: B entered at
        ''' NodeBEnd, run the other way; 0: no connection. The plan distance between the exit and the
        ''' entry must lie between MinDist and MaxDist, the chord may turn at most MaxTurnAngle from
        ''' each station axis, and the two axes may differ by at most MaxAxisAngle (radians). A
        ''' station without a road has no route.
        ''' </summary>
        Public Shared Function StationsConnectionCheck(ByRef NodeAStart As Node3D, ByRef NodeAEnd As Node3D, ByRef NodeBStart As Node3D, ByRef NodeBEnd As Node3D, ByRef roadAindex As List(Of Int32), ByRef roadBindex As List(Of Int32), ByVal MinDist As Double, ByVal MaxDist As Double, ByVal MaxTurnAngle As Double, ByVal MaxAxisAngle As Double) As Int32
            ' Only the presence of roads is checked here; the road index values play no part in
            ' the geometry.
            If roadAindex Is Nothing OrElse roadBindex Is Nothing OrElse roadAindex.Count = 0 OrElse roadBindex.Count = 0 Then Return 0
            ' Unsigned angle in 0..π between two plan vectors, taken from their dot product. The
            ' cosine is clamped because rounding can push it just outside [-1, 1], where Math.Acos
            ' gives NaN; every > test below would then be False and the pair would pass. A
            ' zero-length vector gives π, which fails any limit below π, so coincident points
            ' reject the option.
            Dim Angle = Function(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Double
                            Dim l As Double = Math.Sqrt(x1 * x1 + y1 * y1) * Math.Sqrt(x2 * x2 + y2 * y2)
                            If l = 0 Then Return Math.PI
                            Return Math.Acos(Math.Max(-1.0, Math.Min(1.0, (x1 * x2 + y1 * y2) / l)))
                        End Function
            ' A's axis in plan. Z is ignored throughout, so stations at different depths are
            ' compared as if level.
            Dim ax As Double = NodeAEnd.X - NodeAStart.X
            Dim ay As Double = NodeAEnd.Y - NodeAStart.Y
            ' Result 1 is tried before 2, so when B can be entered from either end the answer is
            ' 1. Example: A from (0,0) to (100,0), B start (1000,0), end (1100,0): the gap is
            ' (900,0), length 900 in range, all angles 0, so 1. With B's points swapped, Result 1
            ' gets gap (1000,0) but axis (−100,0), a turn of π, and is rejected; Result 2 enters
            ' at (1000,0) and returns 2.
            For Result As Int32 = 1 To 2
                Dim BIn As Node3D = If(Result = 1, NodeBStart, NodeBEnd)
                Dim BOut As Node3D = If(Result = 1, NodeBEnd, NodeBStart)
                ' g is the chord from A's exit to B's entry; b is B's axis in the direction it
                ' would be run.
                Dim gx As Double = BIn.X - NodeAEnd.X
                Dim gy As Double = BIn.Y - NodeAEnd.Y
                Dim bx As Double = BOut.X - BIn.X
                Dim by As Double = BOut.Y - BIn.Y
                Dim d As Double = Math.Sqrt(gx * gx + gy * gy)
                ' Both bounds are inclusive: a gap of exactly MinDist or MaxDist passes.
                If d < MinDist OrElse d > MaxDist Then Continue For
                ' Turn from leaving A onto the chord; with a π/2 limit, a chord pointing back
                ' behind A fails.
                If Angle(ax, ay, gx, gy) > MaxTurnAngle Then Continue For
                ' Turn from the chord into B's run direction.
                If Angle(gx, gy, bx, by) > MaxTurnAngle Then Continue For
                ' B's axis is taken in the direction chosen by Result, so reversing B can satisfy
                ' this test where the other order fails.
                If Angle(ax, ay, bx, by) > MaxAxisAngle Then Continue For
                Return Result
            Next
            ' Neither end of B passed all four tests.
            Return 0
        End Function

        ''' <summary>
        ''' Converts the four end points to NODE and lets p3.CadMapperRoads search the two road sets
        ''' for a route, with the stations' reference points passed as centera and centerB. Each
        ''' returned NODE's X, Y and Z are copied into a new Node3D, keeping the search result's
        ''' order. The order of the four end points carries direction, which is why callers swap
        ''' start and end to run a station reversed. The result is never Nothing: it is empty when
        ''' the search returns Nothing or no nodes.
        ''' </summary>
        Public Shared Function GetNodesFromRoads(ByRef NodeAStart As Node3D, ByRef NodeAEnd As Node3D, ByRef NodeBStart As Node3D, ByRef NodeBEnd As Node3D, ByRef roadAindex As List(Of Int32), ByRef roadBindex As List(Of Int32), ByRef p3 As Project3D_Deep, ByRef centera As Node3D, ByRef centerB As Node3D)
            Dim node01 = NodeAStart.ToNode
            Dim node02 = NodeAEnd.ToNode
            Dim node03 = NodeBStart.ToNode
            Dim node04 = NodeBEnd.ToNode
            Dim ResultList As New List(Of Node3D)
            Dim ResultListNode As List(Of NODE) = p3.CadMapperRoads.checkAndReturnSubwayRoutesInside(roadAindex, roadBindex, node01, node02, node03, node04, centera, centerB)
            If ResultListNode IsNot Nothing Then
                If ResultListNode.Count > 0 Then
                    For Each nd As NODE In ResultListNode
                        Dim n3 As New Node3D
                        n3.X = nd.X
                        n3.Y = nd.Y
                        n3.Z = nd.Z
                        ResultList.Add(n3)
                    Next
                End If
            End If
            Return ResultList
        End Function

        ''' <summary>
        ''' Keeps the first of each group of options that share CandidateAIndex, CandidateBIndex,
        ''' pointinCanA, pointinCanB and NodeList point count, in input order, without changing the
        ''' input list. ConnectionA, ConnectionB and coordinates are not compared, so routes for the
        ''' same pair and roads found in different directions collapse into one if they have as many
        ''' points. Example: keys (0,1,5,0,0), (2,3,4,1,0), (0,1,5,0,0) keep entries 0 and 1. It
        ''' takes O(n²) comparisons.
        ''' </summary>
        Public Shared Function SimplyfyData(ByRef SubwayOptionNodesInput As List(Of SubwayOptionNodes))
            Dim result As New List(Of SubwayOptionNodes)
            Dim resultBool As New List(Of Boolean)
            For index As Int32 = 0 To SubwayOptionNodesInput.Count - 1
                resultBool.Add(True)
            Next
            For index As Int32 = 0 To SubwayOptionNodesInput.Count - 1
                For index01 As Int32 = index + 1 To SubwayOptionNodesInput.Count - 1
                    ' And, unlike AndAlso, evaluates every operand, so each NodeList must be
                    ' non-Nothing even when the indexes already differ.
                    If SubwayOptionNodesInput(index01).CandidateAIndex = SubwayOptionNodesInput(index).CandidateAIndex And
                     SubwayOptionNodesInput(index01).CandidateBIndex = SubwayOptionNodesInput(index).CandidateBIndex And
                     SubwayOptionNodesInput(index01).NodeList.Count = SubwayOptionNodesInput(index).NodeList.Count And
                        SubwayOptionNodesInput(index01).pointinCanA = SubwayOptionNodesInput(index).pointinCanA And
                        SubwayOptionNodesInput(index01).pointinCanB = SubwayOptionNodesInput(index).pointinCanB Then
                        ' Only the later entry is dropped. An entry already dropped still marks
                        ' its own later matches, which gives the same result because the key test
                        ' is an equality.
                        resultBool(index01) = False
                    End If
                Next
            Next
            For index As Int32 = 0 To resultBool.Count - 1
                If resultBool(index) = True Then result.Add(SubwayOptionNodesInput(index))
            Next
            Return result
        End Function

        ''' <summary>
        ''' For each station option index, FindPosibleConnectionsAndGenerateAlignments supplies
        ''' chains of p3.SubwayOptionNodes indexes (result(0)) and station index lists (result(1)).
        ''' Each chain becomes one SubwayAlignment: the route points of every option in the chain,
        ''' in order, plus a StationTemplate for each listed station. De-duplication of plan points
        ''' and the radius analysis then decide what is returned. p3.SubwayOptionNodes must already
        ''' be filled.
        ''' </summary>
        Public Shared Function GenerateAlignments(ByRef p3 As Project3D_Deep, Optional ByVal Radius As Double = 100.0, Optional ByVal depth As Double = 22)
            Dim ListOfAlignment As New List(Of SubwayAlignment)
            Dim ListOfRadiusCleanAlignment As New List(Of SubwayAlignment)
            For index As Int32 = 0 To p3.SubwayOptimizer.StationOptions.Count - 1
                Dim result As List(Of List(Of List(Of Int32))) = FindPosibleConnectionsAndGenerateAlignments(p3.SubwayOptionNodes, index)
                ' result needs at least two lists. result(1) is indexed by a segment's position
                ' within the chain (i01), not by the option index.
                Dim SuggestedStartIndexes As List(Of List(Of Int32)) = result(0)
                Dim SuggestedOtherStations As List(Of List(Of Int32)) = result(1)
                If SuggestedStartIndexes IsNot Nothing Then
                    If SuggestedStartIndexes.Count > 0 Then
                        For Each IntList As List(Of Int32) In SuggestedStartIndexes
                            Dim Current_SubwayAlignment As New SubwayAlignment
                            For i01 As Int32 = 0 To IntList.Count - 1
                                ' Takes every point except the last two, up to index Count−3. The
                                ' last two are appended after the stations, so the option's points
                                ' still go in in their original order; each NodeList therefore
                                ' needs at least two points.
                                For index03 As Int32 = 0 To (p3.SubwayOptionNodes(IntList(i01)).NodeList.Count - 2) - 1
                                    Dim ptlist1 As New AlignmentNode
                                    ptlist1.Shape = 0
                                    ptlist1.Point = p3.SubwayOptionNodes(IntList(i01)).NodeList(index03).Clone
                                    Current_SubwayAlignment.Points.Add(ptlist1.Clone)
                                Next

                                For index02 As Int32 = 0 To SuggestedOtherStations(i01).Count - 1
                                    ' Each station is rebuilt from ST(0) of its station option,
                                    ' with Depth replaced by the depth argument (22 by default);
                                    ' other ST entries are not read.
                                    Dim STCloneTemp As New StationTemplate
                                    STCloneTemp.Depth = depth
                                    STCloneTemp.PointOfRef = p3.SubwayOptimizer.StationOptions(SuggestedOtherStations(i01)(index02)).ST(0).PointOfRef
                                    STCloneTemp.width = p3.SubwayOptimizer.StationOptions(SuggestedOtherStations(i01)(index02)).ST(0).width
                                    STCloneTemp.Length = p3.SubwayOptimizer.StationOptions(SuggestedOtherStations(i01)(index02)).ST(0).Length
                                    STCloneTemp.Points = p3.SubwayOptimizer.StationOptions(SuggestedOtherStations(i01)(index02)).ST(0).Points

                                    Current_SubwayAlignment.Stations.Add(STCloneTemp)
                                Next

                                Dim ptlist As New AlignmentNode
                                ptlist.Shape = 0
                                ptlist.Point = p3.SubwayOptionNodes(IntList(i01)).NodeList(p3.SubwayOptionNodes(IntList(i01)).NodeList.Count - 2).Clone
                                Current_SubwayAlignment.Points.Add(ptlist.Clone)
                                ptlist.Point = p3.SubwayOptionNodes(IntList(i01)).NodeList(p3.SubwayOptionNodes(IntList(i01)).NodeList.Count - 1).Clone
                                Current_SubwayAlignment.Points.Add(ptlist.Clone)
                            Next
                            If Current_SubwayAlignment IsNot Nothing Then ListOfAlignment.Add(Current_SubwayAlignment.Clone(True))
                        Next
                    End If
                End If
            Next
            ' Removes every point whose X and Y equal those of a point kept earlier, not only
            ' adjacent repeats. Z is ignored, so points at the same plan position collapse to the
            ' first. Example: (0,0), (10,0), (10,0), (0,0) becomes (0,0), (10,0). Each alignment
            ' must have at least one point.
            For Each subwayAlign0 As SubwayAlignment In ListOfAlignment
                Dim CurrentList As New List(Of AlignmentNode)
                ' Points(0) seeds the kept list, so when the loop reaches it, it matches itself
                ' and is not added twice.
                CurrentList.Add(subwayAlign0.Points(0))
                For Each subwayAlign In subwayAlign0.Points
                    For Each SubwayAlign2 In CurrentList
                        If SubwayAlign2.Point.X = subwayAlign.Point.X Then
                            If SubwayAlign2.Point.Y = subwayAlign.Point.Y Then
                                ' Leaves the inner loop and skips the Add, acting as a Continue
                                ' for the outer loop.
                                GoTo endOfforEach
                            End If
                        End If
                    Next
                    CurrentList.Add(subwayAlign.Clone)
endOfforEach:
                Next
                ' The old list is emptied before Points is pointed at the de-duplicated list, so
                ' any other holder of the old list sees it empty.
                subwayAlign0.Points.Clear()
                subwayAlign0.Points = CurrentList

                Dim savedALign As SubwayAlignment
                ' Radius defaults to 100; a Nothing result drops the alignment.
                savedALign = FRM_RadiusAnalysis.CalculateAllAnglesCalled(Radius, subwayAlign0)
                If savedALign IsNot Nothing Then ListOfRadiusCleanAlignment.Add(savedALign.Clone(True))
            Next
            ' The returned alignments are the radius-checked copies of the de-duplicated
            ' alignments above.
            Return ListOfRadiusCleanAlignment
        End Function

    End Class
End Module
End Namespace
