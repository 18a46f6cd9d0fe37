' Builds candidate subway routes from a graph of segments that join station candidates, then turns
' those routes into SubwayAlignment objects. Each SubwayOptionNodes is one segment from candidate
' A to candidate B and carries a polyline of nodes. The route finders chain segments that share an
' end candidate into lists of segment indexes. genereateAligmentsForGivenStation joins the nodes
' of each chain, attaches the stations the chain names, and passes the result through the radius
' analysis. The two GenerateNodes subs instead take alignments from
' GenerateAllAlignmentsFromCandidate for station options near a start node, and append to
' p3.SubwayLines the stretch of each alignment between its points nearest the start and end nodes.
Imports System.Math
Imports System.Security.Permissions
Imports DeepEx2014
Imports Networker
Imports System.Collections.Concurrent

Namespace DEEPEX2014
Partial Module MOD_SubwayAlignment

    Partial Public Class SubwayOptionNodes

        ''' <summary>
        ''' Candidate index at the A end of the segment; route seeds match it against the station
        ''' being routed from, and forward extensions match it against the previous segment's B end.
        ''' </summary>
        Public CandidateAIndex As Integer
        ''' <summary>
        ''' Candidate index at the B end; on a forward route the next segment must have this value
        ''' as its CandidateAIndex, and on a backward route the next segment must end at the
        ''' previous one's CandidateAIndex.
        ''' </summary>
        Public CandidateBIndex As Integer
        ''' <summary>
        ''' Nodes of the segment, copied onto an alignment in list order with no reversal, so
        ''' segments chained A-to-B give a continuous point sequence.
        ''' </summary>
        Public NodeList As List(Of Node3D)
        ''' <summary>
        ''' Read only by FindPosibleConnectionsAndGenerateAlignments: a segment may follow another
        ''' only when its ConnectionA differs from the previous segment's ConnectionB.
        ''' </summary>
        Public ConnectionA As Integer
        Public ConnectionB As Integer

        ''' <summary>
        ''' Returns a List(Of SubwayAlignment), although no return type is declared. Each route
        ''' found from StationReference becomes one alignment: the segments' nodes are joined,
        ''' joints shared with the previous segment are dropped, the stations of the route are
        ''' attached with the given depth, and the radius analysis is applied with the given radius.
        ''' Routes come from FindPosibleConnectionsAndGenerateAlignments2, so only chains of two to
        ''' ten segments appear.
        ''' </summary>
        Public Shared Function genereateAligmentsForGivenStation(ByRef p3 As Project3D_Deep, ByRef StationReference As Integer, Optional ByVal radius As Double = 100, Optional ByVal depth As Double = 22)
            Dim AllAlignments As New List(Of SubwayAlignment)
            Dim AllAlignmentsClone As New List(Of SubwayAlignment)
            ' Element 0 holds each route as segment indexes into p3.SubwayOptionNodes, and element
            ' 1 holds candidate index lists; the loop below pairs them by the same position i.
            Dim ListToReturn As List(Of List(Of List(Of Integer))) = FindPosibleConnectionsAndGenerateAlignments2(p3.SubwayOptionNodes, StationReference)
            Dim ListofPosibleAligments As List(Of List(Of Integer)) = ListToReturn(0)
            Dim ListwithCandidatesList As List(Of List(Of Integer)) = ListToReturn(1)
            If ListofPosibleAligments IsNot Nothing Then
                If ListofPosibleAligments.Count > 0 Then
                    For i = 0 To ListofPosibleAligments.Count - 1
                        Dim lisstToWorkai As List(Of Integer) = ListofPosibleAligments(i)
                        Dim ListToWorkSt As List(Of Integer) = ListwithCandidatesList(i)
                        ' All segments of a route are joined into one SubwayAlignment, which
                        ' carries every station of the route.
                        Dim alignmentTemp As New SubwayAlignment
                        ' Segments are taken in route order; for routes seeded backwards the
                        ' finder has already reversed that order, so each segment still runs from
                        ' its A end to its B end.
                        For j = 0 To lisstToWorkai.Count - 1
                            ' A node lying in plan on the last added point, such as a joint
                            ' shared with the previous segment, is not added again.
                            For k = 0 To p3.SubwayOptionNodes(lisstToWorkai(j)).NodeList.Count - 1
                                If alignmentTemp.Points.Count > 0 AndAlso NodesMatchPlan(alignmentTemp.Points(alignmentTemp.Points.Count - 1).Point, p3.SubwayOptionNodes(lisstToWorkai(j)).NodeList(k)) Then Continue For
                                Dim alignmentNodeTemp As New AlignmentNode
                                alignmentNodeTemp.Shape = 0
                                alignmentNodeTemp.Point = p3.SubwayOptionNodes(lisstToWorkai(j)).NodeList(k).Clone
                                alignmentTemp.Points.Add(alignmentNodeTemp.Clone)
                            Next
                        Next
                        ' Stations follow the candidate list order, which starts at
                        ' StationReference; each copies reference point, width, length and points
                        ' from ST(0) of its StationOptions entry, but takes Depth from the
                        ' parameter.
                        For k = 0 To ListToWorkSt.Count - 1
                            Dim StationTemplateTemp As New StationTemplate
                            StationTemplateTemp.Depth = depth
                            StationTemplateTemp.PointOfRef = p3.SubwayOptimizer.StationOptions(ListToWorkSt(k)).ST(0).PointOfRef
                            StationTemplateTemp.width = p3.SubwayOptimizer.StationOptions(ListToWorkSt(k)).ST(0).width
                            StationTemplateTemp.Length = p3.SubwayOptimizer.StationOptions(ListToWorkSt(k)).ST(0).Length
                            StationTemplateTemp.Points = p3.SubwayOptimizer.StationOptions(ListToWorkSt(k)).ST(0).Points
                            alignmentTemp.Stations.Add(StationTemplateTemp)
                        Next
                        If alignmentTemp IsNot Nothing Then
                            ' A Clone(True) is stored, so the list holds its own copy rather than
                            ' the working alignment.
                            AllAlignments.Add(alignmentTemp.Clone(True))
                        End If
                    Next
                End If
            End If
            ' CalculateAllAnglesCalled applies the radius to each alignment; any alignment for
            ' which it returns Nothing is left out, so the result can hold fewer alignments than
            ' there were routes.
            For Each algn3 In AllAlignments
                Dim listtoAdd As New List(Of AlignmentNode)
                Dim alignfix3 As SubwayAlignment = FRM_RadiusAnalysis.CalculateAllAnglesCalled(radius, algn3)
                If alignfix3 IsNot Nothing Then
                    AllAlignmentsClone.Add(alignfix3.Clone(True))
                End If
            Next
            Return AllAlignmentsClone
        End Function
        ''' <summary>
        ''' Returns True only when the check point lies strictly inside the axis-aligned box spanned
        ''' by A and B, in both X and Y; collinearity is not tested. Example: with A(0,0) and
        ''' B(10,10), the point (5,5) gives True, but (5,0) gives False because its Y equals A.Y,
        ''' and any equal coordinate fails the strict comparisons.
        ''' </summary>
        Public Function CheckIsInsideLine(ByRef Line_Point_A As Node3D, ByRef Line_Point_B As Node3D, ByRef Line_Point_Check As Node3D)
            Dim isIN As Boolean = False
            If (Line_Point_B.X < Line_Point_Check.X And Line_Point_A.X > Line_Point_Check.X) Or (Line_Point_B.X > Line_Point_Check.X And Line_Point_A.X < Line_Point_Check.X) Then
                If (Line_Point_B.Y < Line_Point_Check.Y And Line_Point_A.Y > Line_Point_Check.Y) Or (Line_Point_B.Y > Line_Point_Check.Y And Line_Point_A.Y < Line_Point_Check.Y) Then
                    isIN = True
                End If

            End If
            Return isIN
        End Function
        ''' <summary>
        ''' Grows forward-only routes from SubwayIndex and returns them as lists of segment indexes.
        ''' Seeds are the segments whose A end is the station; only the first seed toward each
        ''' distinct B candidate is kept. Each route is then extended in place until no segment can
        ''' be appended, with the ConnectionA/ConnectionB rule and a no-revisit rule on candidates.
        ''' </summary>
        Public Shared Function FindPosibleConnectionsAndGenerateAlignments(ByRef SubwayOptionNodesInput As List(Of SubwayOptionNodes), ByRef SubwayIndex As Integer)
            Dim ListofIndexes As New List(Of List(Of Integer))
            Dim ListOfCandidates As New List(Of List(Of Integer))
            Dim ListOfBooleans As New List(Of Boolean)
            Dim ListOfAlignments As New List(Of List(Of Integer))
            Dim GoInLoop As Boolean = True
            Dim CandidatesList As New List(Of List(Of Integer))
            ' Each seed starts a route [i] and a candidate list [A, B], kept at the same position
            ' in ListOfCandidates and CandidatesList.
            For i = 0 To SubwayOptionNodesInput.Count - 1
                If SubwayOptionNodesInput(i).CandidateAIndex = SubwayIndex Then
                    Dim ListOfPosibleAligments As New List(Of Integer)
                    ListOfPosibleAligments.Add(i)
                    ListOfCandidates.Add(ListOfPosibleAligments)
                    ListOfBooleans.Add(True)
                    Dim ListToAddtoCandidates As New List(Of Integer)
                    ListToAddtoCandidates.Add(SubwayOptionNodesInput(i).CandidateAIndex)
                    ListToAddtoCandidates.Add(SubwayOptionNodesInput(i).CandidateBIndex)
                    CandidatesList.Add(ListToAddtoCandidates)
                End If
            Next
            ' Of seeds that reach the same B candidate, only the earliest keeps True; for example,
            ' seeds to candidates 4, 7 and 4 give True, True, False.
            For i = 0 To ListOfBooleans.Count - 1
                If ListOfBooleans.Count > i Then
                    For j = i + 1 To ListOfBooleans.Count - 1
                        If SubwayOptionNodesInput(ListOfCandidates(i)(0)).CandidateBIndex = SubwayOptionNodesInput(ListOfCandidates(j)(0)).CandidateBIndex Then
                            ListOfBooleans(j) = False
                        End If
                    Next
                End If
            Next

            ' The kept entries are added as the same List objects, so the in-place extensions
            ' below also change ListOfCandidates and CandidatesList.
            Dim ListOfCandidates2 As New List(Of List(Of Integer))
            Dim ListOfBooleans2 As New List(Of Boolean)
            Dim CandidatesList2 As New List(Of List(Of Integer))
            For i = 0 To ListOfBooleans.Count - 1
                If ListOfBooleans(i) Then
                    ListOfCandidates2.Add(ListOfCandidates(i))
                    ListOfBooleans2.Add(ListOfBooleans(i))
                    CandidatesList2.Add(CandidatesList(i))
                End If
            Next
            ' Repeats full sweeps over all segments until one sweep appends nothing; a route can
            ' grow several times in a single sweep, because its last segment changes as soon as
            ' something is appended.
            If ListOfBooleans2.Count > 0 Then
                While GoInLoop
                    GoInLoop = False
                    For i = 0 To SubwayOptionNodesInput.Count - 1
                        For j = 0 To ListOfCandidates2.Count - 1
                            ' A segment fits when it starts at the B end of the route's last
                            ' segment and its ConnectionA differs from that segment's ConnectionB.
                            If SubwayOptionNodesInput(i).CandidateAIndex = SubwayOptionNodesInput(ListOfCandidates2(j)(ListOfCandidates2(j).Count - 1)).CandidateBIndex And SubwayOptionNodesInput(i).ConnectionA <> SubwayOptionNodesInput(ListOfCandidates2(j)(ListOfCandidates2(j).Count - 1)).ConnectionB Then
                                Dim isnotrepeating As Boolean = True
                                ' The last candidate is skipped because it is the shared joint the
                                ' new segment starts from; a match with any earlier candidate
                                ' would revisit a station.
                                For k = 0 To CandidatesList2(j).Count - 2
                                    If CandidatesList2(j)(k) = SubwayOptionNodesInput(i).CandidateAIndex Or CandidatesList2(j)(k) = SubwayOptionNodesInput(i).CandidateBIndex Then
                                        isnotrepeating = False
                                    End If
                                Next
                                If isnotrepeating Then
                                    GoInLoop = True
                                    ListOfCandidates2(j).Add(i)
                                    ListOfBooleans2(j) = True
                                    CandidatesList2(j).Add(SubwayOptionNodesInput(i).CandidateBIndex)

                                End If

                            End If
                        Next
                    Next
                End While
            End If
            ' For each pair i<j that are both True, entry j is reset and is set True again only if
            ' CandidatesList2(i) holds at least two different values. For example, [3,5] keeps j
            ' True, but [3,3] would clear it.
            For i = 0 To ListOfBooleans2.Count - 1
                For j = i + 1 To ListOfBooleans2.Count - 1
                    If j <> i And ListOfBooleans2(i) And ListOfBooleans2(j) Then
                        ListOfBooleans2(j) = False
                        For Each k As Integer In CandidatesList2(i)
                            For Each l As Integer In CandidatesList2(i)
                                If k <> l Then
                                    ListOfBooleans2(j) = True
                                End If
                            Next
                        Next
                    End If
                Next
            Next
            ' A route is returned only when its flag is True and it has more than one candidate;
            ' the candidate lists themselves are not returned.
            For index = 0 To ListOfBooleans2.Count - 1
                If ListOfBooleans2(index) = True And CandidatesList2(index).Count > 1 Then
                    ListOfAlignments.Add(ListOfCandidates2(index))
                End If
            Next


            Return ListOfAlignments
        End Function
        ''' <summary>
        ''' Returns a two-element list. Element 0 holds routes of segment indexes that touch
        ''' SubwayIndex, and element 1 holds the candidate lists. Routes grow breadth-wise from both
        ''' ends of the station: forward from segments starting at it, and backward from segments
        ''' ending at it. Each extension is stored as a new copy, so every shorter route that was
        ''' extended stays in the result. Growth stops after ten segments.
        ''' </summary>
        Public Shared Function FindPosibleConnectionsAndGenerateAlignments2(ByRef SubwayOptionNodesInput As List(Of SubwayOptionNodes), ByRef SubwayIndex As Integer)
            Dim ListofIndexes As New List(Of List(Of Integer))
            Dim ListOfAligments As New List(Of List(Of List(Of Integer)))
            Dim ListOfCadidatesAIndexes As New List(Of List(Of Integer))
            Dim ListOfBooleans As New List(Of Boolean)
            Dim FullListAligments As New List(Of List(Of Integer))
            Dim GoInLoop As Boolean = True
            Dim CandidatesList As New List(Of List(Of Integer))
            Dim nextorPrevious As New List(Of Integer)
            ' Forward seeds: flag 0, and the candidate list runs [station, B].
            For i = 0 To SubwayOptionNodesInput.Count - 1
                If SubwayOptionNodesInput(i).CandidateAIndex = SubwayIndex Then
                    Dim ListOfPosibleAligments As New List(Of Integer)
                    ListOfPosibleAligments.Add(i)
                    ListOfCadidatesAIndexes.Add(ListOfPosibleAligments)
                    ListOfBooleans.Add(True)
                    Dim ListToAddtoCandidates As New List(Of Integer)
                    ListToAddtoCandidates.Add(SubwayOptionNodesInput(i).CandidateAIndex)
                    ListToAddtoCandidates.Add(SubwayOptionNodesInput(i).CandidateBIndex)
                    CandidatesList.Add(ListToAddtoCandidates)
                    nextorPrevious.Add(0)
                End If
            Next
            ' Backward seeds: flag 1, and the candidate list still starts with the station,
            ' [station, A], so that the no-revisit check works the same way in both directions.
            For i = 0 To SubwayOptionNodesInput.Count - 1
                If SubwayOptionNodesInput(i).CandidateBIndex = SubwayIndex Then
                    Dim ListOfPosibleAligments As New List(Of Integer)
                    ListOfPosibleAligments.Add(i)
                    ListOfCadidatesAIndexes.Add(ListOfPosibleAligments)
                    ListOfBooleans.Add(True)
                    Dim ListToAddtoCandidates As New List(Of Integer)
                    ListToAddtoCandidates.Add(SubwayOptionNodesInput(i).CandidateBIndex)
                    ListToAddtoCandidates.Add(SubwayOptionNodesInput(i).CandidateAIndex)
                    CandidatesList.Add(ListToAddtoCandidates)
                    nextorPrevious.Add(1)
                End If
            Next
            Dim ListOfAligmentsI As New List(Of List(Of Integer))
            Dim ListOfBooleansI As New List(Of Boolean)
            Dim CandidatesListI As New List(Of List(Of Integer))
            Dim nextorPreviousI As New List(Of Integer)
            ' Every flag was set True when seeding, so this copies all seeds.
            For i = 0 To ListOfBooleans.Count - 1
                If ListOfBooleans(i) Then
                    ListOfAligmentsI.Add(ListOfCadidatesAIndexes(i))
                    ListOfBooleansI.Add(ListOfBooleans(i))
                    CandidatesListI.Add(CandidatesList(i))
                    nextorPreviousI.Add(nextorPrevious(i))
                End If
            Next
            If ListOfBooleansI.Count > 0 Then
                ' maxlength is the candidate count of the routes extended in the current sweep;
                ' seeds have two candidates, so the first sweep builds routes with three.
                Dim maxlength As Integer = 2
                Dim ListOfAligments2 As New List(Of List(Of Integer))
                Dim ListOfBooleans2 As New List(Of Boolean)
                Dim FullListAligments2 As New List(Of List(Of Integer))
                Dim nextorPrevious2 As New List(Of Integer)
                ' ListOfAligments2 and its sibling lists are created once, outside this loop, so
                ' they gather the routes of every sweep. Earlier-length routes stay in them and
                ' are skipped later by the length test.
                While GoInLoop
                    GoInLoop = False
                    For i = 0 To SubwayOptionNodesInput.Count - 1
                        For j = 0 To ListOfAligmentsI.Count - 1
                            ' When maxlength reaches 11, the sweep ends before any work and
                            ' GoInLoop is still False, so the loop exits. Routes therefore reach
                            ' at most 11 candidates, which is 10 segments.
                            If maxlength >= 11 Then Continue While
                            ' Only routes built in the previous sweep have this count. Routes
                            ' added during the current sweep are not visited by it, because the
                            ' For bound was fixed when the sweep began.
                            If CandidatesListI(j).Count = maxlength Then
                                If nextorPreviousI(j) = 0 Then ' first add line to rear candidate
                                    ' A forward route takes a segment that starts at the B end of
                                    ' its last segment.
                                    If SubwayOptionNodesInput(i).CandidateAIndex = SubwayOptionNodesInput(ListOfAligmentsI(j)(ListOfAligmentsI(j).Count - 1)).CandidateBIndex Then
                                        Dim isnotrepeating As Boolean = True
                                        ' Neither end of the new segment may match a candidate
                                        ' already on the route, apart from the last one, which is
                                        ' the joint.
                                        For k = 0 To CandidatesListI(j).Count - 2
                                            If CandidatesListI(j)(k) = SubwayOptionNodesInput(i).CandidateAIndex Or CandidatesListI(j)(k) = SubwayOptionNodesInput(i).CandidateBIndex Then
                                                isnotrepeating = False
                                            End If
                                        Next
                                        If isnotrepeating Then ' add line
                                            GoInLoop = True
                                            ' The route is copied rather than extended, so one
                                            ' route can branch into several new routes and the
                                            ' shorter route remains unchanged.
                                            Dim listToadd As New List(Of Integer)
                                            Dim listToaddF As New List(Of Integer)
                                            For k = 0 To ListOfAligmentsI(j).Count - 1
                                                listToadd.Add(ListOfAligmentsI(j)(k))
                                            Next
                                            listToadd.Add(i)
                                            For k = 0 To CandidatesListI(j).Count - 1
                                                listToaddF.Add(CandidatesListI(j)(k))
                                            Next
                                            listToaddF.Add(SubwayOptionNodesInput(i).CandidateBIndex)
                                            ListOfAligments2.Add(listToadd)
                                            ListOfBooleans2.Add(True)
                                            FullListAligments2.Add(listToaddF)
                                            nextorPrevious2.Add(0)
                                        End If
                                    End If
                                ElseIf nextorPreviousI(j) = 1 Then 'add line to head candidate
                                    ' A backward route takes a segment that ends at the A end of
                                    ' its last segment, and records that segment's A end as the
                                    ' new candidate.
                                    If SubwayOptionNodesInput(i).CandidateBIndex = SubwayOptionNodesInput(ListOfAligmentsI(j)(ListOfAligmentsI(j).Count - 1)).CandidateAIndex Then
                                        Dim isnotrepeating As Boolean = True
                                        For k = 0 To CandidatesListI(j).Count - 2
                                            If CandidatesListI(j)(k) = SubwayOptionNodesInput(i).CandidateBIndex Or CandidatesListI(j)(k) = SubwayOptionNodesInput(i).CandidateAIndex Then
                                                isnotrepeating = False
                                            End If
                                        Next
                                        If isnotrepeating Then ' add line
                                            GoInLoop = True
                                            Dim listToadd As New List(Of Integer)
                                            Dim listToaddF As New List(Of Integer)
                                            For k = 0 To ListOfAligmentsI(j).Count - 1
                                                listToadd.Add(ListOfAligmentsI(j)(k))
                                            Next
                                            listToadd.Add(i)
                                            For k = 0 To CandidatesListI(j).Count - 1
                                                listToaddF.Add(CandidatesListI(j)(k))
                                            Next
                                            listToaddF.Add(SubwayOptionNodesInput(i).CandidateAIndex)
                                            ListOfAligments2.Add(listToadd)
                                            ListOfBooleans2.Add(True)
                                            FullListAligments2.Add(listToaddF)
                                            nextorPrevious2.Add(1)
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    Next
                    ' From here on the working lists hold only the routes built in sweeps. The
                    ' one-segment seeds are not carried over, so a station with no two-segment
                    ' route returns an empty element 0.
                    ListOfAligmentsI = ListOfAligments2
                    ListOfBooleansI = ListOfBooleans2
                    CandidatesListI = FullListAligments2
                    nextorPreviousI = nextorPrevious2
                    maxlength += 1
                End While

            End If
            ' This is the same pairwise pass as in the first route finder: a later entry stays
            ' True only if the earlier entry's candidate list has two differing values. Every list
            ' built here has at least three entries.
            For i = 0 To ListOfBooleansI.Count - 1
                If i < ListOfBooleansI.Count - 1 Then
                    For j = i To ListOfBooleansI.Count - 1
                        If j <> i And ListOfBooleansI(i) And ListOfBooleansI(j) Then
                            ListOfBooleansI(j) = False
                            For Each k As Integer In CandidatesListI(i)
                                For Each l As Integer In CandidatesListI(i)
                                    If k <> l Then
                                        ListOfBooleansI(j) = True
                                    End If
                                Next
                            Next
                        End If
                    Next
                End If
            Next
            ' Backward routes list segments outward from the station; reversing them makes the
            ' segments run in A-to-B order toward the station, so their nodes join end to end.
            For index = 0 To ListOfBooleansI.Count - 1
                If ListOfBooleansI(index) = True And nextorPreviousI(index) = 1 Then
                    Dim reverselist As New List(Of Integer)
                    For ij = 0 To ListOfAligmentsI(index).Count - 1
                        reverselist.Add(ListOfAligmentsI(index)(ListOfAligmentsI(index).Count - 1 - ij))
                    Next
                    ListOfAligmentsI(index) = reverselist
                End If
            Next
            ' The routes are filtered by flag and by candidate count, but element 1 receives the
            ' whole CandidatesListI, not just the entries that passed.
            For index = 0 To ListOfBooleansI.Count - 1
                If ListOfBooleansI(index) = True And CandidatesListI(index).Count > 1 Then
                    FullListAligments.Add(ListOfAligmentsI(index))
                End If
            Next
            ListOfAligments.Add(FullListAligments)
            ListOfAligments.Add(CandidatesListI)
            Return ListOfAligments
        End Function
        ''' <summary>
        ''' Keeps station options whose ST(0) reference point lies within minimumdistance of
        ''' nodeStart in plan. For each kept option it gets alignments from
        ''' GenerateAllAlignmentsFromCandidate and appends to p3.SubwayLines the part of each
        ''' alignment between its points nearest nodeStart and nodeEnd. The radious parameter is not
        ''' read here.
        ''' </summary>
        Public Shared Sub GenerateNodesForSubwayOptimization(ByRef p3 As Project3D_Deep, ByRef nodeStart As Node3D, ByRef nodeEnd As Node3D, Optional ByVal radious As Double = 190, Optional ByVal minimumdistance As Double = 200, Optional ByVal minimumEnddistance As Double = 200)
            Dim newAlignmentIndexes As Integer = -1
            Dim GoInLoopIndex As Integer = -1
            Dim ClosestStationCandidate As Integer = -1
            Dim ListOfAligments As New List(Of SubwayAlignment)
            Dim distanceClosest As Double = -1
            Dim distanceClosestE As Double = -1
            Dim GoInLoop As Boolean = True
            Dim JustCandidatesOrdered As New List(Of Integer)
            Dim JustCandidatesOrdered2 As New List(Of Integer)
            Dim JustIndexesForTheCandidates As New List(Of Integer)
            Dim JustIndexesForTheAligments As New List(Of Integer)
            ' Options with no reference point are skipped. The distance uses only X and Y, so
            ' depth does not affect the filter.
            For i = 0 To p3.SubwayOptimizer.StationOptions.Count - 1
                Dim StartDistance As Double
                If p3.SubwayOptimizer.StationOptions(i).ST(0).PointOfRef IsNot Nothing Then
                    Dim nodeC = p3.SubwayOptimizer.StationOptions(i).ST(0).PointOfRef
                    StartDistance = Sqrt(Pow(nodeStart.X - nodeC.X, 2) + Pow(nodeStart.Y - nodeC.Y, 2))
                    If StartDistance <= minimumdistance Then
                        JustCandidatesOrdered.Add(i)
                    End If
                End If
            Next

            For i = 0 To JustCandidatesOrdered.Count - 1
                ' GoInLoop is True only for the first candidate's call and False for every later
                ' call.
                ListOfAligments = GenerateAllAlignmentsFromCandidate(p3, p3.SubwayOptimizer.StationOptions, JustCandidatesOrdered(i), GoInLoop)
                GoInLoop = False
                If ListOfAligments.Count > 0 Then
                    JustIndexesForTheCandidates.Add(i)
                    Dim JustIndexesForTheStart As New List(Of Integer)
                    Dim JustIndexesForTheEnd As New List(Of Integer)
                    Dim JustIndexesForTheIsOk As New List(Of Boolean)
                    For j = 0 To ListOfAligments.Count - 1
                        JustIndexesForTheAligments.Add(j)
                        distanceClosest = -1
                        distanceClosestE = -1
                        Dim newListToTry = ListOfAligments(j).Points
                        JustIndexesForTheStart.Add(-1)
                        JustIndexesForTheEnd.Add(-1)

                        ' Because of <=, the last point at the smallest distance wins a tie. The
                        ' index of the point nearest nodeEnd is stored in JustIndexesForTheStart,
                        ' and the index of the point nearest nodeStart in JustIndexesForTheEnd.
                        For k = 0 To newListToTry.Count - 1
                            Dim nodeInList = newListToTry(k).Point
                            Dim newValue As Double
                            newValue = Sqrt(Pow(nodeEnd.X - nodeInList.X, 2) + Pow(nodeEnd.Y - nodeInList.Y, 2))
                            If distanceClosestE = -1 Or newValue <= distanceClosestE Then
                                JustIndexesForTheStart(JustIndexesForTheStart.Count - 1) = k
                                distanceClosestE = newValue
                            End If
                            newValue = Sqrt(Pow(nodeStart.X - nodeInList.X, 2) + Pow(nodeStart.Y - nodeInList.Y, 2))
                            If distanceClosest = -1 Or newValue <= distanceClosest Then
                                JustIndexesForTheEnd(JustIndexesForTheEnd.Count - 1) = k
                                distanceClosest = newValue
                            End If
                        Next
                        ' An alignment is marked usable only when its nearest point is farther
                        ' than minimumEnddistance from nodeEnd; a distance of exactly 200 at the
                        ' default marks it unusable.
                        If distanceClosestE <= minimumEnddistance Then
                            JustIndexesForTheIsOk.Add(False)
                        Else
                            JustIndexesForTheIsOk.Add(True)
                        End If
                    Next
                    ' The per-candidate lists and ListOfAligments share the index h, because all
                    ' of them are rebuilt for each candidate.
                    For h = 0 To JustIndexesForTheStart.Count - 1
                        If JustIndexesForTheIsOk(h) Then
                            Dim SubwayAlignmentForProjectAdd As New SubwayAlignment
                            ' Points are copied between the two indexes, inclusive and in stored
                            ' order whichever index is smaller. For example, 4 and 1 give points 1
                            ' to 4. When both indexes are equal, neither branch runs and the
                            ' alignment stays empty.
                            If JustIndexesForTheEnd(h) < JustIndexesForTheStart(h) Then
                                Dim NewNodeAdd As New AlignmentNode
                                Dim Newnode0 As New AlignmentNode
                                For g = JustIndexesForTheEnd(h) To JustIndexesForTheStart(h)
                                    SubwayAlignmentForProjectAdd.Points.Add(ListOfAligments(h).Points(g))
                                Next
                            ElseIf JustIndexesForTheEnd(h) > JustIndexesForTheStart(h) Then
                                Dim NewNodeAdd2 As New AlignmentNode
                                Dim Newnode0 As New AlignmentNode
                                For g = JustIndexesForTheStart(h) To JustIndexesForTheEnd(h)
                                    SubwayAlignmentForProjectAdd.Points.Add(ListOfAligments(h).Points(g))
                                Next
                            End If
                            ' The alignment is added even when it is empty, and earlier contents
                            ' of p3.SubwayLines are kept.
                            p3.SubwayLines.Add(SubwayAlignmentForProjectAdd.Clone(True))
                        End If
                    Next
                End If
            Next
        End Sub
        ''' <summary>
        ''' Does the same work as GenerateNodesForSubwayOptimization, but reads station options from
        ''' StationOptionsForCalculation instead of p3.SubwayOptimizer.StationOptions. The indexes
        ''' passed to GenerateAllAlignmentsFromCandidate refer to that given list.
        ''' </summary>
        Public Shared Sub GenerateNodesForSubwayAligment(ByRef p3 As Project3D_Deep, ByRef StationOptionsForCalculation As List(Of StationPositionCandidate), ByRef nodeStart As Node3D, ByRef nodeEnd As Node3D, Optional ByVal radious As Double = 190, Optional ByVal minimumdistance As Double = 200, Optional ByVal minimumEnddistance As Double = 200)
            Dim newAlignmentIndexes As Integer = -1
            Dim GoInLoopIndex As Integer = -1
            Dim ClosestStationCandidate As Integer = -1
            Dim ListOfAligments As New List(Of SubwayAlignment)
            Dim distanceClosest As Double = -1
            Dim distanceClosestE As Double = -1
            Dim GoInLoop As Boolean = True
            Dim JustCandidatesOrdered As New List(Of Integer)
            Dim JustCandidatesOrdered2 As New List(Of Integer)
            Dim JustIndexesForTheCandidates As New List(Of Integer)
            Dim JustIndexesForTheAligments As New List(Of Integer)
            For i = 0 To StationOptionsForCalculation.Count - 1
                Dim StartDistance As Double
                If StationOptionsForCalculation(i).ST(0).PointOfRef IsNot Nothing Then
                    Dim nodeC = StationOptionsForCalculation(i).ST(0).PointOfRef
                    ' The start filter uses Node_Distance here, while the point search below
                    ' computes a plan distance directly.
                    StartDistance = Node_Distance(nodeStart, nodeC)
                    If StartDistance <= minimumdistance Then
                        JustCandidatesOrdered.Add(i)
                    End If
                End If
            Next

            For i = 0 To JustCandidatesOrdered.Count - 1
                ListOfAligments = GenerateAllAlignmentsFromCandidate(p3, StationOptionsForCalculation, JustCandidatesOrdered(i), GoInLoop)
                GoInLoop = False
                If ListOfAligments.Count > 0 Then
                    JustIndexesForTheCandidates.Add(i)
                    Dim JustIndexesForTheStart As New List(Of Integer)
                    Dim JustIndexesForTheEnd As New List(Of Integer)
                    Dim JustIndexesForTheIsOk As New List(Of Boolean)
                    For j = 0 To ListOfAligments.Count - 1
                        JustIndexesForTheAligments.Add(j)
                        distanceClosest = -1
                        distanceClosestE = -1
                        Dim newListToTry = ListOfAligments(j).Points
                        JustIndexesForTheStart.Add(-1)
                        JustIndexesForTheEnd.Add(-1)

                        ' The nodeEnd index goes into JustIndexesForTheStart and the nodeStart
                        ' index into JustIndexesForTheEnd, with ties won by the later point, as in
                        ' the sub above.
                        For k = 0 To newListToTry.Count - 1
                            Dim nodeInList = newListToTry(k).Point
                            Dim newValue As Double
                            newValue = Sqrt(Pow(nodeEnd.X - nodeInList.X, 2) + Pow(nodeEnd.Y - nodeInList.Y, 2))
                            If distanceClosestE = -1 Or newValue <= distanceClosestE Then
                                JustIndexesForTheStart(JustIndexesForTheStart.Count - 1) = k
                                distanceClosestE = newValue
                            End If
                            newValue = Sqrt(Pow(nodeStart.X - nodeInList.X, 2) + Pow(nodeStart.Y - nodeInList.Y, 2))
                            If distanceClosest = -1 Or newValue <= distanceClosest Then
                                JustIndexesForTheEnd(JustIndexesForTheEnd.Count - 1) = k
                                distanceClosest = newValue
                            End If
                        Next
                        ' Alignments whose nearest point lies within minimumEnddistance of nodeEnd
                        ' are marked unusable.
                        If distanceClosestE <= minimumEnddistance Then
                            JustIndexesForTheIsOk.Add(False)
                        Else
                            JustIndexesForTheIsOk.Add(True)
                        End If
                    Next
                    For h = 0 To JustIndexesForTheStart.Count - 1
                        If JustIndexesForTheIsOk(h) Then
                            Dim SubwayAlignmentForProjectAdd As New SubwayAlignment
                            ' The inclusive range runs from the smaller index to the larger one;
                            ' equal indexes add no points.
                            If JustIndexesForTheEnd(h) < JustIndexesForTheStart(h) Then
                                Dim NewNodeAdd As New AlignmentNode
                                Dim Newnode0 As New AlignmentNode
                                For g = JustIndexesForTheEnd(h) To JustIndexesForTheStart(h)
                                    SubwayAlignmentForProjectAdd.Points.Add(ListOfAligments(h).Points(g))
                                Next
                            ElseIf JustIndexesForTheEnd(h) > JustIndexesForTheStart(h) Then
                                Dim NewNodeAdd2 As New AlignmentNode
                                Dim Newnode0 As New AlignmentNode
                                For g = JustIndexesForTheStart(h) To JustIndexesForTheEnd(h)
                                    SubwayAlignmentForProjectAdd.Points.Add(ListOfAligments(h).Points(g))
                                Next
                            End If
                            ' The Clone(True) of each usable alignment is appended to
                            ' p3.SubwayLines, which may also receive empty alignments.
                            p3.SubwayLines.Add(SubwayAlignmentForProjectAdd.Clone(True))
                        End If
                    Next
                End If
            Next
        End Sub
    End Class
End Module
End Namespace
