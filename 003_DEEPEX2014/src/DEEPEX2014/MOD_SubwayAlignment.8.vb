' Proposes and refines subway station sequences using the candidate station options in
' p3.SubwayOptimizer.StationOptions. Candidates are judged by the straight-line distance between
' the reference points of their first templates, against a minimum and maximum spacing, and by
' whether their directions agree. GenerateStationsForGivenLine2 and the two CreateCloserAligment
' variants pick stations step by step toward an end station. CalculateForStations tries swapping
' each interior station of an existing alignment for a nearby option, rebuilds the polyline with
' recreateAligment, and keeps a swap only when FastcalculateCost gives a smaller absolute cost.
' Candidate lists are rows of doubles whose first value is a StationOptions index, and each method
' reads further columns of those rows.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Collections.Generic
Imports DeepEx2
Imports MathNet
Imports MathNet.Numerics
Imports Image = System.Drawing.Image

Namespace DEEPEX2014
Partial Module MOD_SubwayAlignment

    Partial Public Class SubwayOptionNodes
        ''' <summary>
        ''' Walks greedily from startStation toward endStation, choosing at most one MidList
        ''' candidate per step. Returns the MidList positions of the chosen candidates, not their
        ''' StationOptions indices, and only when the last chosen station ends up within spacing
        ''' range of endStation. An empty list is returned when the start is already in range, when
        ''' a step finds no candidate, or when 15 steps pass without reaching range.
        ''' </summary>
        Public Shared Function GenerateStationsForGivenLine2(ByRef p3 As Project3D_Deep, ByRef MidList As List(Of List(Of Double)), ByRef startStation As Integer, ByRef endStation As Integer, ByRef mindistance As Double, ByRef maxdistance As Double) As List(Of Integer)
            Dim flag As Integer = 0
            Dim BrunchList As New List(Of Integer)
            Dim distanceList As New List(Of List(Of Double))
            Dim SuggestionBrunchList As New List(Of Integer)
            Dim IncludeList As New List(Of Integer)
            Dim dist As New List(Of Double)
            ' dist holds the best option index, its score and its MidList position for the current
            ' step. The first sentinel, and the maxdistance * 5 reset below, exceed any score an
            ' in-range hop can reach (at most half of maxdistance - mindistance) when the
            ' distances are positive.
            dist.Add(-1)
            dist.Add((maxdistance * 30) + 500)
            dist.Add(-1)
            IncludeList.Add(startStation)
            BrunchList.Add(startStation)

            ' Candidates are scored by how far their hop length is from this midpoint. With 500
            ' and 1000 the midpoint is 750, so hops of 600, 900 and 800 score 150, 150 and 50, and
            ' the 800 hop is picked.
            Dim average As Double = (mindistance + maxdistance) / 2

            ' then attempt to add stations in the middle
            While flag >= 0 And flag < 15
                flag += 1
                Dim complete As Boolean = False
                For i = 0 To BrunchList.Count - 1
                    If BrunchList(i) <> -1 Then complete = True
                Next

                ' Gap between the most recently chosen station and the end station; range is
                ' inclusive of mindistance and exclusive of maxdistance.
                Dim shortLine As Double = Node_Distance(p3.SubwayOptimizer.StationOptions(BrunchList(BrunchList.Count - 1)).ST(0).PointOfRef, p3.SubwayOptimizer.StationOptions(endStation).ST(0).PointOfRef)

                If shortLine >= mindistance And shortLine < maxdistance Then
                    flag = -1
                    ' Column 2 of each stored step is the MidList position, so the result lists
                    ' positions in the order they were chosen; the start station itself is not
                    ' included.
                    For i = 0 To distanceList.Count - 1
                        SuggestionBrunchList.Add(distanceList(i)(2))
                    Next
                Else


                    For i = 0 To MidList.Count - 1
                        Dim Linefrom2ToLast As Double = Node_Distance(p3.SubwayOptimizer.StationOptions(MidList(i)(0)).ST(0).PointOfRef, p3.SubwayOptimizer.StationOptions(endStation).ST(0).PointOfRef)
                        Dim Linefrom1to2 As Double = Node_Distance(p3.SubwayOptimizer.StationOptions(BrunchList(BrunchList.Count - 1)).ST(0).PointOfRef, p3.SubwayOptimizer.StationOptions(MidList(i)(0)).ST(0).PointOfRef)
                        ' A candidate must lie strictly closer to the end than the current
                        ' station, so distances to the end fall every step and no station can be
                        ' chosen twice.
                        If shortLine > Linefrom2ToLast Then
                            If Linefrom1to2 >= mindistance And Linefrom1to2 < maxdistance Then
                                ' Strict less-than keeps the earliest MidList candidate when two
                                ' hops score the same.
                                If Math.Abs(Math.Abs(Linefrom1to2) - Math.Abs(average)) < dist(1) Then
                                    dist(0) = MidList(i)(0)
                                    dist(1) = Math.Abs(Math.Abs(Linefrom1to2) - Math.Abs(average))
                                    dist(2) = i
                                End If
                            End If
                        End If
                    Next

                    ' No candidate fits this step, so the walk stops without ever filling
                    ' SuggestionBrunchList.
                    If dist(0) = -1 Then
                        flag = -1
                    Else
                        Dim DistList As New List(Of Double)
                        DistList.Add(dist(0))
                        DistList.Add(dist(1))
                        DistList.Add(dist(2))
                        distanceList.Add(DistList)
                        ' The Double index is narrowed into the Integer list implicitly, which
                        ' Option Strict Off permits.
                        BrunchList.Add(dist(0))
                        dist(0) = -1
                        dist(1) = maxdistance * 5
                        dist(2) = -1
                    End If
                End If
            End While
            Return SuggestionBrunchList
        End Function

        ''' <summary>
        ''' Returns 0 when the two options' first reference points are at least Distance apart.
        ''' Otherwise returns 1 when the first angle difference is smaller in magnitude and 2 when
        ''' it is not, so ties give 2.
        ''' </summary>
        Public Shared Function ClearCloseStations(ByRef StationIndex1 As MOD_SubwayAlignmentOptimization.StationPositionCandidate, ByRef StationIndex2 As MOD_SubwayAlignmentOptimization.StationPositionCandidate, ByRef AngleDif1 As Double, ByRef AngleDif2 As Double, ByRef Distance As Double) As Integer
            If Math.Abs(Node_Distance(StationIndex1.ST(0).PointOfRef, StationIndex2.ST(0).PointOfRef)) < Distance Then
                If Math.Abs(AngleDif1) < Math.Abs(AngleDif2) Then
                    Return 1
                Else
                    Return 2
                End If
            Else
                Return 0
            End If
        End Function

        ''' <summary>
        ''' Returns a two-item list of an index and a code: code 1 means EndIndex is directly in
        ''' range, code 0 gives the first suitable MidList option, and code 2 returns StartIndex
        ''' when nothing qualifies. The return type is undeclared, so callers receive it as Object.
        ''' </summary>
        Public Shared Function CreateCloserAligment(ByRef p3 As Project3D_Deep, ByRef StartIndex As Integer, ByRef EndIndex As Integer, ByRef AligmentMid As List(Of List(Of Double)), ByRef ExeptionList As List(Of Integer), Optional MindistanceFromStation As Double = 500, Optional MaxdistanceFromStation As Double = 1000)

            Dim NewAligment As New SubwayAlignment
            Dim AddedAligment As New AlignmentNode
            Dim isevil As Boolean = False
            Dim StartStation As MOD_SubwayAlignmentOptimization.StationPositionCandidate = p3.SubwayOptimizer.StationOptions(StartIndex)
            Dim EndStation As MOD_SubwayAlignmentOptimization.StationPositionCandidate = p3.SubwayOptimizer.StationOptions(EndIndex)
            Dim StartStationAngl As New List(Of Double)
            Dim Distance As Object
            Dim ReturnIntList As List(Of Integer)
            ' One direction per template of the start option, measured from PT_IN to PT_OUT; PT_IN
            ' and PT_OUT must hold at least as many entries as ST.
            For i = 0 To StartStation.ST.Count - 1
                StartStationAngl.Add(FindAnglefromX(StartStation.PT_IN(i), StartStation.PT_OUT(i)))
            Next

            Distance = Math.Abs(Node_Distance(StartStation.ST(0).PointOfRef, EndStation.ST(0).PointOfRef))

            ReturnIntList = New List(Of Integer)
            ' Both bounds are strict, so with the defaults a gap of exactly 500 or exactly 1000
            ' does not count as directly reachable.
            If Distance > MindistanceFromStation And Distance < MaxdistanceFromStation Then
                ReturnIntList.Add(EndIndex)
                ReturnIntList.Add(1)
                Return ReturnIntList
            End If

            For i = 0 To AligmentMid.Count - 1
                ' The start option may appear in the candidate rows and is skipped rather than
                ' chosen as its own successor.
                If AligmentMid(i)(0) = StartIndex Then GoTo continuefor

                Dim Station As MOD_SubwayAlignmentOptimization.StationPositionCandidate = p3.SubwayOptimizer.StationOptions(AligmentMid(i)(0))
                Dim BranchDistance As Object = Math.Abs(Node_Distance(StartStation.ST(0).PointOfRef, Station.ST(0).PointOfRef))
                If BranchDistance > MindistanceFromStation And BranchDistance < MaxdistanceFromStation Then
                    Dim StationTogoDIstance As Object = Math.Abs(Node_Distance(StartStation.ST(0).PointOfRef, EndStation.ST(0).PointOfRef))
                    Dim StationTogoDIstance2 As Object = Math.Abs(Node_Distance(Station.ST(0).PointOfRef, EndStation.ST(0).PointOfRef))
                    Dim minAng As Double = 400
                    ' Only candidates strictly nearer the end than the start are considered, so
                    ' each accepted step makes progress.
                    If StationTogoDIstance2 < StationTogoDIstance Then
                        Dim StationAngl As New List(Of Double)
                        For j = 0 To Station.ST.Count - 1
                            StationAngl.Add(FindAnglefromX(Station.PT_IN(j), Station.PT_OUT(j)))
                        Next
                        For Each angl11 As Double In StartStationAngl
                            For Each angl12 As Double In StationAngl
                                ' 15 * 2 * Math.PI / 360 converts 15 degrees to radians, about
                                ' 0.262. Some template direction of the candidate must match some
                                ' start direction, and the bearing from start to candidate must
                                ' match that same start direction.
                                If AnglesWithinSelected(angl11, angl12, 15 * 2 * Math.PI / 360) Then
                                    Dim alignmentangle As Double = FindAnglefromX(StartStation.ST(0).PointOfRef, Station.ST(0).PointOfRef)
                                    If AnglesWithinSelected(angl11, alignmentangle, 15 * 2 * Math.PI / 360) Then
                                        ' Returns immediately, so MidList order decides between
                                        ' several qualifying candidates.
                                        ReturnIntList.Add(AligmentMid(i)(0))
                                        ReturnIntList.Add(0)
                                        Return ReturnIntList
                                    End If
                                End If
                            Next
                        Next
                    End If
                End If
continuefor:
            Next

            If isevil Then
                ReturnIntList.Add(StartIndex)
                ReturnIntList.Add(3)
            End If

            ' Fallback when no candidate passes every test; callers can tell it apart from success
            ' by code 2.
            ReturnIntList.Add(StartIndex)
            ReturnIntList.Add(2)
            Return ReturnIntList
        End Function

        ''' <summary>
        ''' Same tests as CreateCloserAligment but with a 22.5 degree tolerance, and it keeps
        ''' scanning after a match. On success it returns four items: option index, 0, the branch
        ''' distance and the row's column 3, with both of the last two rounded into Integers. It
        ''' needs at least four columns per MidList row.
        ''' </summary>
        Public Shared Function CreateCloserAligment2(ByRef p3 As Project3D_Deep, ByRef StartIndex As Integer, ByRef EndIndex As Integer, ByRef AligmentMid As List(Of List(Of Double)), ByRef ExeptionList As List(Of Integer), Optional MindistanceFromStation As Double = 500, Optional MaxdistanceFromStation As Double = 1000)

            Dim NewAligment As New SubwayAlignment
            Dim AddedAligment As New AlignmentNode
            Dim Exeption As Boolean = True
            Dim isevil As Boolean = False
            Dim StartStation As MOD_SubwayAlignmentOptimization.StationPositionCandidate = p3.SubwayOptimizer.StationOptions(StartIndex)
            Dim EndStation As MOD_SubwayAlignmentOptimization.StationPositionCandidate = p3.SubwayOptimizer.StationOptions(EndIndex)
            Dim StartStationAngl As New List(Of Double)
            Dim Distance As Object
            Dim ReturnIntList As List(Of Integer)
            For i = 0 To StartStation.ST.Count - 1
                StartStationAngl.Add(FindAnglefromX(StartStation.PT_IN(i), StartStation.PT_OUT(i)))
            Next

            Distance = Math.Abs(Node_Distance(StartStation.ST(0).PointOfRef, EndStation.ST(0).PointOfRef))

            ReturnIntList = New List(Of Integer)
            If Distance > MindistanceFromStation And Distance < MaxdistanceFromStation Then
                ReturnIntList.Add(EndIndex)
                ReturnIntList.Add(1)
                Return ReturnIntList
            End If

            For i = 0 To AligmentMid.Count - 1
                If AligmentMid(i)(0) = StartIndex Then GoTo continuefor

                Dim Station As MOD_SubwayAlignmentOptimization.StationPositionCandidate = p3.SubwayOptimizer.StationOptions(AligmentMid(i)(0))
                Dim BranchDistance As Object = Math.Abs(Node_Distance(StartStation.ST(0).PointOfRef, Station.ST(0).PointOfRef))

                ' After a match Exeption is False, and only a later row whose column 3 is at most
                ' the stored column 3 turns it back on. Once on, it stays on until the next match.
                If ReturnIntList.Count > 0 Then
                    If AligmentMid(i)(3) <= ReturnIntList(3) Then
                        Exeption = True
                    End If
                End If


                If BranchDistance > MindistanceFromStation And BranchDistance < MaxdistanceFromStation And Exeption Then
                    Dim StationTogoDIstance As Object = Math.Abs(Node_Distance(StartStation.ST(0).PointOfRef, EndStation.ST(0).PointOfRef))
                    Dim StationTogoDIstance2 As Object = Math.Abs(Node_Distance(Station.ST(0).PointOfRef, EndStation.ST(0).PointOfRef))
                    If StationTogoDIstance2 < StationTogoDIstance Then
                        Dim StationAngl As New List(Of Double)
                        For j = 0 To Station.ST.Count - 1
                            StationAngl.Add(FindAnglefromX(Station.PT_IN(j), Station.PT_OUT(j)))
                        Next
                        For Each angl11 As Double In StartStationAngl
                            For Each angl12 As Double In StationAngl
                                ' 22.5 * 2 * Math.PI / 360 is 22.5 degrees in radians, about
                                ' 0.393.
                                If AnglesWithinSelected(angl11, angl12, 22.5 * 2 * Math.PI / 360) Then
                                    Dim alignmentangle As Double = FindAnglefromX(StartStation.ST(0).PointOfRef, Station.ST(0).PointOfRef)
                                    If AnglesWithinSelected(angl11, alignmentangle, 22.5 * 2 * Math.PI / 360) Then
                                        ' Clearing first means only the most recent match
                                        ' survives. Repeated matches for the same candidate across
                                        ' angle pairs rewrite identical values.
                                        ReturnIntList.Clear()
                                        ReturnIntList.Add(AligmentMid(i)(0))
                                        ReturnIntList.Add(0)
                                        ReturnIntList.Add(BranchDistance)
                                        ReturnIntList.Add(AligmentMid(i)(3))
                                        Exeption = False
                                    End If
                                End If
                            Next
                        Next
                    End If
                End If
continuefor:
            Next
            ' Any content here comes from a match, so the scan result is returned instead of the
            ' fallback.
            If ReturnIntList.Count > 0 Then
                Return ReturnIntList
            End If


            If isevil Then
                ReturnIntList.Add(StartIndex)
                ReturnIntList.Add(3)
            End If

            ReturnIntList.Add(StartIndex)
            ReturnIntList.Add(2)
            Return ReturnIntList
        End Function

        ''' <summary>
        ''' For each interior station, collects MidList options lying between its two neighbours and
        ''' tries each as a replacement, keeping a swap when the rebuilt alignment's absolute cost
        ''' drops. subwayaligment and cost are ByRef, so the caller receives the best alignment and
        ''' its cost.
        ''' </summary>
        Public Shared Sub CalculateForStations(ByRef Subwayopt As MOD_SubwayAlignmentOptimization.SubwayPositionOptimization, ByRef subwayaligment As SubwayAlignment, ByRef MidList As List(Of List(Of Double)), ByRef p3 As Project3D_Deep, ByRef mindistance As Double, ByRef maxdistance As Double, ByRef cost As Double, ByRef basicSubwayLine As SubwayAlignment, ByRef MaxWidthLength As Double)

            ' A zero cost is treated as a missing setup: the user is told and nothing is changed.
            If cost = 0 Then
                MsgBox("The calculations can't proceed if you wont add the right options to your line")
            Else

                Dim i As Integer = 1
                ' i runs from 1 to Stations.Count - 3, so station i - 1 and station i + 1 always
                ' exist; the first station and the last two are never replaced.
                While i < subwayaligment.Stations.Count - 2

                    Dim newsubwaylineList As New List(Of List(Of Double))
                    Dim newDeadEnd As New List(Of List(Of Double))
                    Dim MidLineStandardPoint As Node3D = subwayaligment.Stations(i - 1).PointOfRef
                    Dim NextStationstandardPoint As Node3D = subwayaligment.Stations(i + 1).PointOfRef
                    ' Neighbour-to-neighbour distance: a candidate must be nearer than this to
                    ' both neighbours, which places it between them.
                    Dim MidLineStandardDist As Double = Node_Distance(MidLineStandardPoint, NextStationstandardPoint)


                    For j = 0 To MidList.Count - 1
                        Dim temppoint As Node3D = p3.SubwayOptimizer.StationOptions(MidList(j)(0)).ST(0).PointOfRef.Clone
                        Dim distancetemppoint As Double = Node_Distance(temppoint, subwayaligment.Stations(i).PointOfRef) 'to check that is this point is not the same with this station
                        ' An option within 200 units of the current station is treated as that
                        ' same station and skipped.
                        If distancetemppoint > 200 Then
                            Dim TempDistance1 As Double = Node_Distance(temppoint, MidLineStandardPoint)
                            Dim TempDistance2 As Double = Node_Distance(temppoint, NextStationstandardPoint)

                            If TempDistance1 < MidLineStandardDist And TempDistance2 < MidLineStandardDist Then
                                ' Example with neighbours 1600 apart and spacing 500 to 1000: a
                                ' point 900 from the previous station and 700 from the next goes
                                ' here, while one 1000 from the previous fails the strict
                                ' maxdistance test.
                                If TempDistance1 > TempDistance2 And TempDistance1 < maxdistance And TempDistance2 > mindistance Then
                                    Dim DistanceNList As New List(Of Double)
                                    DistanceNList.Add(MidList(j)(0))
                                    DistanceNList.Add(MidList(j)(2)) 'Possition of Station
                                    DistanceNList.Add(i) ' The numberof Station that we want to enhance position
                                    DistanceNList.Add(TempDistance2)
                                    DistanceNList.Add(TempDistance1)
                                    newsubwaylineList.Add(DistanceNList)
                                ElseIf TempDistance2 > TempDistance1 And TempDistance2 < maxdistance And TempDistance1 > mindistance Then
                                    Dim DistanceNList As New List(Of Double)
                                    DistanceNList.Add(MidList(j)(0))
                                    DistanceNList.Add(MidList(j)(2)) 'Possition of Station
                                    DistanceNList.Add(i) ' The numberof Station that we want to enhance position
                                    DistanceNList.Add(TempDistance1)
                                    DistanceNList.Add(TempDistance2)
                                    newDeadEnd.Add(DistanceNList)
                                End If
                            End If
                            ' Exchange sort in ascending order of column 3, the distance to the
                            ' nearer neighbour. It sits inside the candidate loop, so both lists
                            ' are re-sorted after every candidate.
                            For k = 0 To newDeadEnd.Count - 1
                                For d = k To newDeadEnd.Count - 1
                                    If newDeadEnd(k)(3) > newDeadEnd(d)(3) Then 'sort by prority of potision
                                        Dim DistanceNList As New List(Of Double)
                                        DistanceNList.Add(newDeadEnd(k)(0))
                                        DistanceNList.Add(newDeadEnd(k)(1))
                                        DistanceNList.Add(newDeadEnd(k)(2))
                                        DistanceNList.Add(newDeadEnd(k)(3))
                                        DistanceNList.Add(newDeadEnd(k)(4))
                                        newDeadEnd(k) = newDeadEnd(d)
                                        newDeadEnd(d) = DistanceNList
                                    End If
                                Next
                            Next
                            For k = 0 To newsubwaylineList.Count - 1
                                For d = k To newsubwaylineList.Count - 1
                                    If newsubwaylineList(k)(3) > newsubwaylineList(d)(3) Then 'sort by prority of potision
                                        Dim DistanceNList As New List(Of Double)
                                        DistanceNList.Add(newsubwaylineList(k)(0))
                                        DistanceNList.Add(newsubwaylineList(k)(1))
                                        DistanceNList.Add(newsubwaylineList(k)(2))
                                        DistanceNList.Add(newsubwaylineList(k)(3))
                                        DistanceNList.Add(newsubwaylineList(k)(4))
                                        newsubwaylineList(k) = newsubwaylineList(d)
                                        newsubwaylineList(d) = DistanceNList
                                    End If
                                Next
                            Next
                        End If
                    Next
                    Dim newfind As New List(Of Double)
                    Dim DeadEndList As New List(Of Double)
                    ' Each trial clones the current best alignment, which may already include
                    ' earlier swaps. It resets the points to the base line's points before
                    ' replacing station i with template item(1) of option item(0) and rebuilding
                    ' the polyline.
                    If newsubwaylineList.Count > 0 Then 'determine new subwayline acoarding to distance
                        For Each item As List(Of Double) In newsubwaylineList
                            Dim Temp1 As SubwayAlignment = subwayaligment.Clone(True)
                            Dim basictemp1 As SubwayAlignment = basicSubwayLine.Clone(True)
                            Temp1.Points = basictemp1.Points
                            Temp1.Stations(item(2)) = p3.SubwayOptimizer.StationOptions(item(0)).ST(item(1)).Clone
                            recreateAligment(p3, Temp1, MaxWidthLength)
                            Dim tmpcost As Double = FastcalculateCost(Temp1, Subwayopt, p3)
                            ' Costs are compared by magnitude; an accepted trial becomes the base
                            ' for every later trial.
                            If Math.Abs(tmpcost) < Math.Abs(cost) Then
                                subwayaligment = Temp1
                                cost = tmpcost
                            End If
                        Next
                    End If
                    ' The second group is tried after the first, against whatever alignment and
                    ' cost the first group left.
                    If newDeadEnd.Count > 0 Then 'determine new subwayline without deadend
                        For Each item As List(Of Double) In newDeadEnd
                            Dim Temp1 As SubwayAlignment = subwayaligment.Clone(True)
                            Dim basictemp1 As SubwayAlignment = basicSubwayLine.Clone(True)
                            Temp1.Points = basictemp1.Points
                            Temp1.Stations(item(2)) = p3.SubwayOptimizer.StationOptions(item(0)).ST(item(1)).Clone
                            recreateAligment(p3, Temp1, MaxWidthLength)
                            Dim tmpcost As Double = FastcalculateCost(Temp1, Subwayopt, p3)
                            If Math.Abs(tmpcost) < Math.Abs(cost) Then
                                subwayaligment = Temp1
                                cost = tmpcost
                            End If
                        Next
                    End If
                    ' Swaps only replace stations, so the station count and the loop bound stay
                    ' the same.
                    i += 1
                End While
            End If

        End Sub

        ''' <summary>
        ''' Returns the BiggerMidList rows whose option index (column 0) does not occur in MidList,
        ''' keeping their order and any repeats. The return type is undeclared, so callers receive
        ''' Object.
        ''' </summary>
        Public Shared Function GetNewBranches(ByRef subwayaligment As SubwayAlignment, ByRef p3 As Project3D_Deep, ByRef MidList As List(Of List(Of Double)), ByRef BiggerMidList As List(Of List(Of Double)), ByRef middistance As Double)
            Dim newMidList As New List(Of List(Of Double))
            For i = 0 To BiggerMidList.Count - 1
                Dim flag2 As Boolean = True
                For j = 0 To MidList.Count - 1
                    If BiggerMidList(i)(0) = MidList(j)(0) Then flag2 = False
                Next
                If flag2 Then newMidList.Add(BiggerMidList(i))
            Next
            Return newMidList

        End Function


        ''' <summary>
        ''' Uses FRM_RadiusAnalysis.CalculateAllAnglesCalled with the given radius (default 400) to
        ''' compute a smoothed alignment, and copies only its Points back; stations are not touched.
        ''' </summary>
        Public Shared Sub smoothAligment(ByRef subwayaligment As SubwayAlignment, Optional ByVal Smoothingradius As Double = 400)

            Dim newSubwayAligment As SubwayAlignment = FRM_RadiusAnalysis.CalculateAllAnglesCalled(Smoothingradius, subwayaligment)

            If newSubwayAligment IsNot Nothing Then
                subwayaligment.Points = newSubwayAligment.Points
            Else
                ' Because the parameter is ByRef, a failed smoothing leaves the caller's variable
                ' as Nothing, so callers must check it before further use.
                subwayaligment = Nothing
            End If

        End Sub
        ''' <summary>
        ''' Thin wrapper so candidate trials share one cost call, passing True for both of
        ''' ReturnWeightedCost's flags.
        ''' </summary>
        Public Shared Function FastcalculateCost(ByRef subwayaligment As SubwayAlignment, ByRef Subwayopt As MOD_SubwayAlignmentOptimization.SubwayPositionOptimization, ByRef p3 As Project3D_Deep) As Double


            Dim cost As Double
            cost = MOD_SubwayAlignmentOptimization.SubwayOptimizeCalculator.ReturnWeightedCost(Subwayopt, subwayaligment, p3, True, True)
            Return cost
        End Function

        ''' <summary>
        ''' Rebuilds Points so the polyline runs through the station nodes. It orders those nodes
        ''' along the line, inserts each into the segment whose span contains it, drops existing
        ''' points that sit on a station stretch, and finally merges points closer than 0.9 *
        ''' errorDist.
        ''' </summary>
        Public Shared Sub recreateAligment(ByRef p3 As Project3D_Deep, ByRef subwayaligment As SubwayAlignment, ByRef errorDist As Double)

            Dim allignmentList As New List(Of Node3D)
            Dim indexstationList As New List(Of Integer)
            Dim stationlist As New List(Of Integer)
            Dim newPointList As New List(Of AlignmentNode)
            Dim returnList As New List(Of AlignmentNode)
            Dim Temp1 As SubwayAlignment = subwayaligment.Clone(True)
            Dim flag As New List(Of Boolean)
            Temp1.Points.Clear()
            ' Gathers nodes from every station's Points through ReturnPtIN_PTOUT; later steps
            ' treat them as consecutive pairs and need at least three.
            For Each st1 As StationTemplate In subwayaligment.Stations
                ReturnPtIN_PTOUT(st1.Points, allignmentList)
            Next
            Dim alignmentList2 As New List(Of Node3D)
            ' The first pair is kept in order when its own length is shorter than the gap from its
            ' second node to the third node; otherwise it is reversed.
            Dim ErrorCase As Double = Node_Distance(allignmentList(0), allignmentList(1))
            Dim ErrorCase2 As Double = Node_Distance(allignmentList(1), allignmentList(2))
            If ErrorCase < ErrorCase2 Then
                alignmentList2.Add(allignmentList(0))
                alignmentList2.Add(allignmentList(1))
            Else
                alignmentList2.Add(allignmentList(1).Clone)
                alignmentList2.Add(allignmentList(0).Clone)
            End If
            ' Combined with the loop increment, i += 1 advances two nodes per pass, one pair at a
            ' time. Each pair is oriented so its node nearer the last added node comes first.
            ' Example: with the last node at x = 100 and a pair at 600 and 400, node 400 is added
            ' before node 600. With an odd count the final node is dropped.
            For i = 2 To allignmentList.Count - 2
                ErrorCase = Node_Distance(alignmentList2(alignmentList2.Count - 1), allignmentList(i))
                ErrorCase2 = Node_Distance(alignmentList2(alignmentList2.Count - 1), allignmentList(i + 1))
                If ErrorCase < ErrorCase2 Then
                    alignmentList2.Add(allignmentList(i).Clone)
                    alignmentList2.Add(allignmentList(i + 1).Clone)
                    i += 1
                Else
                    alignmentList2.Add(allignmentList(i + 1).Clone)
                    alignmentList2.Add(allignmentList(i).Clone)
                    i += 1
                End If
            Next

            allignmentList = alignmentList2
            ' A node belongs to segment i - 1 when it is closer to both segment ends than the
            ' segment is long. The segment and node indices are recorded together, so the two
            ' lists stay parallel.
            For i = 1 To subwayaligment.Points.Count - 1
                For j = 0 To allignmentList.Count - 1
                    Dim CurerentNode1 As Node3D = subwayaligment.Points(i - 1).Point
                    Dim CurerentNode2 As Node3D = subwayaligment.Points(i).Point
                    Dim tempNode As Node3D = allignmentList(j)
                    If Node_Distance(tempNode, CurerentNode1) < Node_Distance(CurerentNode2, CurerentNode1) And Node_Distance(tempNode, CurerentNode2) < Node_Distance(CurerentNode2, CurerentNode1) Then
                        stationlist.Add(i - 1)
                        indexstationList.Add(j)
                    End If
                Next
            Next
            If indexstationList.Count < stationlist.Count Then
                indexstationList.Add(stationlist(stationlist.Count - 2))
                indexstationList.Add(stationlist(stationlist.Count - 1))
            End If


            ' An existing point is dropped when it lies within errorDist of both nodes of some
            ' consecutive pair in the ordered list.
            For i = 0 To subwayaligment.Points.Count - 1
                flag.Add(True)
                For j = 1 To allignmentList.Count - 1
                    Dim tempNode As Node3D = allignmentList(j)
                    Dim tempNodemin1 As Node3D = allignmentList(j - 1)
                    Dim CurerentNode As Node3D = subwayaligment.Points(i).Point
                    If Math.Abs(Node_Distance(CurerentNode, tempNode)) < errorDist And Math.Abs(Node_Distance(CurerentNode, tempNodemin1)) < errorDist Then
                        flag(flag.Count - 1) = False
                    End If
                Next
            Next

            ' Kept points are copied in their original order, and after each one the station nodes
            ' recorded for the segment starting there are inserted as shape-0 nodes, in
            ' ordered-list order.
            For i = 0 To subwayaligment.Points.Count - 1
                If flag(i) Then
                    newPointList.Add(subwayaligment.Points(i).Clone)
                End If
                For j = 0 To stationlist.Count - 1
                    If stationlist(j) = i Then
                        Dim tempAligPoint As New AlignmentNode
                        tempAligPoint.Shape = 0
                        tempAligPoint.Point = allignmentList(indexstationList(j))
                        newPointList.Add(tempAligPoint.Clone)
                    End If
                Next
            Next
            ' A point is accepted only if it is at least 0.9 * errorDist from every point accepted
            ' before it, so the first point always survives. Example: with errorDist 50, points 45
            ' or more apart are both kept.
            For i = 0 To newPointList.Count - 1
                Dim TempFlag As Boolean = True
                For j = 0 To returnList.Count - 1
                    If Not i = j Then
                        If Node_Distance(newPointList(i).Point, returnList(j).Point) < (9 * errorDist / 10) Then TempFlag = False
                    End If
                Next
                If TempFlag Then
                    returnList.Add(newPointList(i))
                End If
            Next
            Dim newStationList As New List(Of Integer)
            Dim newconectionList As New List(Of List(Of Integer))
            ' Only Points is replaced; the station list of the alignment stays as it was.
            subwayaligment.Points = returnList
        End Sub

    End Class


End Module
End Namespace
