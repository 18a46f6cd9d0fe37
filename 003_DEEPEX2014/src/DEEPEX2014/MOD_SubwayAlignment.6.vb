' Builds candidate subway alignments for a 3D project and appends them to p3.SubwayLines. One
' routine joins two nodes by cutting a span out of the alignments generated from the station
' option nearest the start node. The other takes an existing alignment, rounds consecutive plain
' corners into arcs, and makes two copies shifted sideways with offsets from get_parallel_points.
' For each copy it traces road-following paths between the station options nearest its two ends.
' Those paths are trimmed against the copy by createeveryaligment, given stations, lowered to a
' fixed depth, run through optimizeSubwayLine, and shown in a selection form; only the checked
' entries are kept.
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MOD_SubwayAlignmentOptimization

Namespace DEEPEX2014
Partial Module MOD_SubwayAlignment
        Partial Public Class SubwayOptionNodes
            ''' <summary>
            ''' Joins nodeStart to nodeEnd along one generated alignment and appends the result to
            ''' p3.SubwayLines in every case, even when it is empty. All distances here are measured
            ''' in plan from X and Y only; Z plays no part in any choice.
            ''' </summary>
            Public Shared Sub GenerateNodesForSubwayOptimizationOld(ByRef p3 As MOD_3D_Project.Project3D_Deep, ByRef nodeStart As Node3D, ByRef nodeEnd As Node3D, Optional radious As Double = 190, Optional minimumdistance As Double = 400)
                Dim LineStartID As Integer = -1
                Dim LineEndID As Integer = -1
                Dim LineEndofSubAlignmentID As Integer = -1
                Dim LineAlignments As New List(Of SubwayAlignment)
                Dim LineStartDistance As Double = -1
                Dim LineEndDistance As Double = -1
                Dim OutputAlignment As New SubwayAlignment
                Dim Selectedlines As New List(Of Integer)
                Dim CreatedStations As New List(Of Integer)
                Dim Smoothend As New List(Of Integer)
                Dim isOriginalarrayUsed As Boolean = True
                ' Picks the station option whose first reference point is closest in plan to
                ' nodeStart; on equal distances the earlier index wins. With no station options
                ' LineStartID stays -1 and is passed on unchanged.
                For i = 0 To p3.SubwayOptimizer.StationOptions.Count - 1
                    Dim ST As Node3D = p3.SubwayOptimizer.StationOptions(i).ST(0).PointOfRef
                    Dim Distance As Double = Math.Sqrt((nodeStart.X - ST.X) ^ 2 + (nodeStart.Y - ST.Y) ^ 2)
                    If LineStartDistance = -1 Or Distance < LineStartDistance Then
                        LineStartID = i
                        LineStartDistance = Distance
                    End If
                Next


                ' Every alignment generated from that option is searched below. The flag is
                ' cleared after the call and is not read again here.
                LineAlignments = GenerateAllAlignmentsFromCandidate(p3, p3.SubwayOptimizer.StationOptions, LineStartID, isOriginalarrayUsed)
                isOriginalarrayUsed = False
                ' LineStartID held the station option index; below it becomes the index of the
                ' point nearest nodeStart on the alignment chosen for the end, or stays -1 when no
                ' alignment was generated. LineEndDistance is still -1 at this point.
                LineStartID = -1
                ' LineEndDistance is not reset per alignment, so the point nearest nodeEnd is
                ' found across all alignments. LineEndofSubAlignmentID names the alignment that
                ' holds it, and a later alignment replaces it only with a strictly smaller
                ' distance.
                For i = 0 To LineAlignments.Count - 1
                    Dim Points As List(Of AlignmentNode) = LineAlignments(i).Points
                    Dim AlignmentStartID As Integer = -1
                    ' Reset for each alignment, so the nodeStart search covers only the current
                    ' alignment's points.
                    LineStartDistance = -1
                    For j = 0 To Points.Count - 1
                        Dim ST As Node3D = Points(j).Point
                        Dim Distance As Double = Math.Sqrt((nodeEnd.X - ST.X) ^ 2 + (nodeEnd.Y - ST.Y) ^ 2)
                        If LineEndDistance = -1 Or Distance < LineEndDistance Then
                            LineEndofSubAlignmentID = i
                            LineEndDistance = Distance
                            LineEndID = j

                        End If
                        ' The point nearest nodeStart is searched on each alignment; only the one
                        ' on the alignment chosen for the end is kept, as the points are taken
                        ' from that alignment.
                        Distance = Math.Sqrt((nodeStart.X - ST.X) ^ 2 + (nodeStart.Y - ST.Y) ^ 2)
                        If LineStartDistance = -1 Or Distance < LineStartDistance Then
                            AlignmentStartID = j
                            LineStartDistance = Distance
                        End If


                    Next
                    ' Checked after every alignment. When alignment i has just taken the nearest
                    ' end point, its start index is copied; later alignments that don't beat the
                    ' end distance leave it untouched.
                    If LineEndofSubAlignmentID = i Then LineStartID = AlignmentStartID
                Next
                ' The span between the two point indices is copied inclusively and framed by
                ' clones of the two nodes. For example, start index 2 and end index 5 give
                ' nodeStart, points 2 to 5, then nodeEnd: six points.
                If LineStartID < LineEndID Then
                    Dim StartingAlignmentPoint As New AlignmentNode
                    Dim EndAlignmentPOint As New AlignmentNode
                    StartingAlignmentPoint.Point = nodeStart.Clone
                    OutputAlignment.Points.Add(StartingAlignmentPoint.Clone)
                    For j = LineStartID To LineEndID
                        OutputAlignment.Points.Add(LineAlignments(LineEndofSubAlignmentID).Points(j))
                    Next
                    EndAlignmentPOint.Point = nodeEnd.Clone
                    OutputAlignment.Points.Add(EndAlignmentPOint.Clone)

                ElseIf LineStartID > LineEndID Then
                    Dim StartingAlignmentPoint As New AlignmentNode
                    Dim EndAlignmentPOint As New AlignmentNode
                    EndAlignmentPOint.Point = nodeEnd.Clone
                    OutputAlignment.Points.Add(EndAlignmentPOint.Clone)
                    For j = LineEndID To LineStartID
                        OutputAlignment.Points.Add(LineAlignments(LineEndofSubAlignmentID).Points(j))
                    Next
                    StartingAlignmentPoint.Point = nodeStart.Clone
                    OutputAlignment.Points.Add(StartingAlignmentPoint.Clone)

                End If

                ' Runs on all three paths above, so an empty alignment can be appended.
                p3.SubwayLines.Add(OutputAlignment)

            End Sub
            ''' <summary>
            ''' Returns four points offset from the segment ends, in this order: A shifted one way,
            ''' A shifted the other way, then B shifted the same two ways. Callers index them 0 to
            ''' 3, and Z is carried over unchanged from A and B.
            ''' </summary>
            Public Shared Function get_parallel_points(ByRef A As Node3D, ByRef B As Node3D, ByRef Distance As Double)
                Dim OutputArray As New List(Of Node3D)
                Dim Distancebetween As Double = Node_Distance(A, B)
                Dim X11 As Node3D = A.Clone
                Dim X12 As Node3D = A.Clone
                Dim X21 As Node3D = B.Clone
                Dim X22 As Node3D = B.Clone
                ' When A and B have equal Y, the points are moved only in X, by plus and minus
                ' Distance.
                If (B.Y - A.Y) = 0 Then
                    X11.X += Distance
                    X21.X += Distance
                    X12.X -= Distance
                    X22.X -= Distance
                    OutputArray.Add(X11)
                    OutputArray.Add(X12)
                    OutputArray.Add(X21)
                    OutputArray.Add(X22)
                Else
                    ' slope is the negative reciprocal of the slope of AB, which is the slope of
                    ' lines perpendicular to AB. C1 and C2 are the intercepts of those
                    ' perpendiculars through A and B. A vertical AB gives slope 0, so its points
                    ' move in X and keep their own Y.
                    Dim slope As Double = (A.X - B.X) / (B.Y - A.Y)
                    Dim C1 As Double = A.Y - A.X * slope
                    Dim C2 As Double = B.Y - B.X * slope
                    ' For slope below 1, negative slopes included, X steps by Distance and Y
                    ' follows the perpendicular; otherwise Y steps and X is solved. The step is
                    ' Distance along one axis, not along the perpendicular. Example: A=(0,0),
                    ' B=(10,10) and Distance 5 give slope -1, C1 0 and C2 20, so the points are
                    ' (5,-5), (-5,5), (15,5) and (5,15), each about 7.07 from its end.
                    If slope < 1 Then
                        X11.X += Distance
                        X11.Y = X11.X * slope + C1
                        X12.X -= Distance
                        X12.Y = X12.X * slope + C1
                        X21.X += Distance
                        X21.Y = X21.X * slope + C2
                        X22.X -= Distance
                        X22.Y = X22.X * slope + C2

                    Else
                        X11.Y += Distance
                        X11.X = (X11.Y - C1) / slope
                        X12.Y -= Distance
                        X12.X = (X12.Y - C1) / slope
                        X21.Y += Distance
                        X21.X = (X21.Y - C2) / slope
                        X22.Y -= Distance
                        X22.X = (X22.Y - C2) / slope
                    End If
                    OutputArray.Add(X11)
                    OutputArray.Add(X12)
                    OutputArray.Add(X21)
                    OutputArray.Add(X22)
                End If
                Return OutputArray
            End Function
            ''' <summary>
            ''' Rebuilds InputSubwayalignment in place, because it is ByRef. Then searches road
            ''' paths near it and its shifted copies and appends the checked results to
            ''' p3.SubwayLines. Returns early without adding anything when no copy has a station
            ''' option within minimumdistances of both its ends.
            ''' </summary>
            Public Shared Sub CreateSubwayAlignmentsNearAligment2(ByRef InputSubwayalignment As SubwayAlignment, ByRef p3 As MOD_3D_Project.Project3D_Deep, Optional MindistanceFromAligment As Double = 0, Optional MaxdistanceFromAligment As Double = 100, Optional minimumdistances As Double = 200, Optional SmoothingRadius As Double = 200, Optional minimumTriangleDistanse As Double = 500, Optional maximumtriagledistance As Double = 1500, Optional isrecalculated As Boolean = False, Optional calculationcost As Double = -1, Optional CreatedAligmentCount As Integer = 0, Optional depth As Double = 30)
                Dim OutputLine As SubwayAlignment = InputSubwayalignment.Clone(True)
                OutputLine.Points.Clear()
                Dim Newpoints As New List(Of AlignmentNode)
                ' Copies the input points into OutputLine, replacing some corners with arcs. The
                ' input needs at least one point, since its first and last points are read further
                ' down.
                For i = 0 To InputSubwayalignment.Points.Count - 1
                    If InputSubwayalignment.Points(i).Shape = GeometryShape.Point_Shape Then
                        ' Only interior Point_Shape points that sit before the last two and are
                        ' followed by another Point_Shape point are rounded. The arc is built from
                        ' the previous, next and current points, and its last point is left out.
                        If i < InputSubwayalignment.Points.Count - 2 And i > 0 Then
                            If InputSubwayalignment.Points(i + 1).Shape = GeometryShape.Point_Shape Then
                                Dim Arcpoints As List(Of Node3D) = SubwayAlignment.ArcPoints(InputSubwayalignment.Points(i - 1).Point, InputSubwayalignment.Points(i + 1).Point, InputSubwayalignment.Points(i).Point, 1, 20)
                                For K = 0 To Arcpoints.Count - 2
                                    OutputLine.AddPoint(Arcpoints(K), 0)
                                Next
                                ' Raising the loop variable skips point i+1, so the next pass
                                ' starts at i+2 and that point is not copied on its own.
                                i += 1
                            Else
                                OutputLine.AddPoint(InputSubwayalignment.Points(i).Point, 0)
                            End If
                        Else
                            OutputLine.AddPoint(InputSubwayalignment.Points(i).Point, 0)
                        End If
                    Else
                        OutputLine.AddPoint(InputSubwayalignment.Points(i).Point, 0)
                    End If
                Next
                ' Because the parameter is ByRef, the caller's alignment is replaced by this
                ' rebuilt copy.
                InputSubwayalignment = OutputLine.Clone(True)
                Dim SubwayLineID As Integer = -1
                For i = 0 To p3.SubwayLines.Count - 1
                    If p3.SubwayLines(i).Name = "GeneratedLine" Then
                        SubwayLineID = i
                    End If
                Next
                Dim subwaylineWithstations As New List(Of SubwayAlignment)

                Dim DeltaX As Double = 0
                Dim startPoint As New Node3D
                Dim EndPoint As New Node3D
                Dim selectedlines As New List(Of Integer)
                Dim maxdistancebetweenstations As Double = p3.SubwayOptimizer.MaxDistanceBetweenStations
                Dim mindistanceBetweenstations As Double = p3.SubwayOptimizer.MinDistanceBetweenStations
                Dim selectedcandidates As New List(Of StationPositionCandidate)
                Dim StartcandidateStations As New List(Of StationPositionCandidate)
                Dim EndcandidateStations As New List(Of StationPositionCandidate)
                Dim StartingPoints As New List(Of Node3D)
                Dim EndPoints As New List(Of Node3D)
                Dim Distancefromaligments As New List(Of List(Of Double))
                Dim IterateStartindex As Integer = 0
                Dim IterateEndindex As Integer = 0
                Dim DistanceofStartandEndPoints As New List(Of List(Of Double))
                ' Entry 0 of StartingPoints and subwaylineWithstations is the rebuilt alignment
                ' itself; the two shifted copies follow it.
                StartingPoints.Add(InputSubwayalignment.Points(0).Point)
                EndPoints.Add(InputSubwayalignment.Points(InputSubwayalignment.Points.Count - 1).Point)
                subwaylineWithstations.Add(InputSubwayalignment.Clone(True))
                ' Offsets are taken across the chord from the first point to the last, at half the
                ' minimum station spacing along one axis, as get_parallel_points computes them.
                Dim AdditionalPoints As List(Of Node3D) = get_parallel_points(InputSubwayalignment.Points(0).Point, InputSubwayalignment.Points(InputSubwayalignment.Points.Count - 1).Point, mindistanceBetweenstations / 2)
                If AdditionalPoints.Count = 4 Then
                    StartingPoints.Add(AdditionalPoints(0))
                    StartingPoints.Add(AdditionalPoints(1))
                    EndPoints.Add(AdditionalPoints(2))
                    EndPoints.Add(AdditionalPoints(3))
                    subwaylineWithstations.Add(InputSubwayalignment.Clone(True))
                    subwaylineWithstations.Add(InputSubwayalignment.Clone(True))
                    Dim Xs As New List(Of Double)
                    Dim Ys As New List(Of Double)
                    ' Each copy is moved as a whole by the offset of one shifted start point from
                    ' the real start. For example, offset (5,-5) moves every point of copy 1 by +5
                    ' in X and -5 in Y. The end offsets do not move the copies.
                    Dim DeltaX1 As Double = AdditionalPoints(0).X - StartingPoints(0).X
                    Dim Deltay1 As Double = AdditionalPoints(0).Y - StartingPoints(0).Y
                    Dim DeltaX2 As Double = AdditionalPoints(1).X - StartingPoints(0).X
                    Dim Deltay2 As Double = AdditionalPoints(1).Y - StartingPoints(0).Y
                    Xs.Add(DeltaX1)
                    Xs.Add(DeltaX2)
                    Ys.Add(Deltay1)
                    Ys.Add(Deltay2)
                    ' Copy i uses offset i-1 from Xs and Ys; copy 0 stays in place.
                    For i = 1 To subwaylineWithstations.Count - 1
                        For j = 0 To subwaylineWithstations(i).Points.Count - 1
                            subwaylineWithstations(i).Points(j).Point.X = subwaylineWithstations(i).Points(j).Point.X + Xs(i - 1)
                            subwaylineWithstations(i).Points(j).Point.Y = subwaylineWithstations(i).Points(j).Point.Y + Ys(i - 1)
                        Next
                    Next
                End If
                ' For each copy, gathers station options whose first reference point lies within
                ' minimumdistances of the copy's start, and separately of its end. Each match is
                ' stored as an [option index, distance] pair.
                For IterateStartindex = 0 To StartingPoints.Count - 1
                    startPoint = subwaylineWithstations(IterateStartindex).Points(0).Point
                    EndPoint = subwaylineWithstations(IterateStartindex).Points(subwaylineWithstations(IterateStartindex).Points.Count - 1).Point

                    Dim Distancesalong As New List(Of List(Of Double))
                    Dim StartDistancesalong As Integer = 0
                    Dim enddistancealong As Integer = 0
                    Dim DistancesalongEnd As New List(Of List(Of Double))
                    For i = 0 To p3.SubwayOptimizer.StationOptions.Count - 1
                        Dim ST As Node3D = p3.SubwayOptimizer.StationOptions(i).ST(0).PointOfRef
                        If Node_Distance(startPoint, ST) <= minimumdistances Then
                            Dim DistanceofSTRoadCorssingPoint As Double = Node_Distance(startPoint, ST)
                            Dim Newpoint As New List(Of Double)
                            Newpoint.Add(i)
                            Newpoint.Add(DistanceofSTRoadCorssingPoint)
                            Distancesalong.Add(Newpoint)
                        End If
                        If Node_Distance(EndPoint, ST) <= minimumdistances Then
                            Dim DistanceofSTRoadCorssingPoint As Double = Node_Distance(EndPoint, ST)
                            Dim Newpoint As New List(Of Double)
                            Newpoint.Add(i)
                            Newpoint.Add(DistanceofSTRoadCorssingPoint)
                            DistancesalongEnd.Add(Newpoint)
                        End If
                    Next

                    ' Exchange sort on the distance in slot 1, ascending, so entry 0 is the
                    ' nearest option. Equal distances are not swapped.
                    For i = 0 To Distancesalong.Count - 1
                        For j = i To Distancesalong.Count - 1
                            If Distancesalong(i)(1) > Distancesalong(j)(1) Then
                                Dim Pointsss As New List(Of Double)
                                Pointsss.Add(Distancesalong(i)(0))
                                Pointsss.Add(Distancesalong(i)(1))
                                Distancesalong(i) = Distancesalong(j)
                                Distancesalong(j) = Pointsss
                            End If
                        Next

                    Next
                    ' Same ascending sort, applied to the end list.
                    For i = 0 To DistancesalongEnd.Count - 1
                        For j = i To DistancesalongEnd.Count - 1
                            If DistancesalongEnd(i)(1) > DistancesalongEnd(j)(1) Then
                                Dim Pointsss As New List(Of Double)
                                Pointsss.Add(DistancesalongEnd(i)(0))
                                Pointsss.Add(DistancesalongEnd(i)(1))
                                DistancesalongEnd(i) = DistancesalongEnd(j)
                                DistancesalongEnd(j) = Pointsss
                            End If
                        Next

                    Next
                    ' A pair is recorded only when both ends have a nearby option, so a copy with
                    ' either list empty adds nothing. The four lists below grow together and share
                    ' one index.
                    If Distancesalong.Count > 0 And DistancesalongEnd.Count > 0 Then
                        Distancefromaligments.Add(Distancesalong(0))
                        DistanceofStartandEndPoints.Add(DistancesalongEnd(0))
                        ' CInt turns the option index, stored as Double in the pair, back into a
                        ' list index.
                        StartcandidateStations.Add(p3.SubwayOptimizer.StationOptions(CInt(Distancesalong(0)(0))))
                        EndcandidateStations.Add(p3.SubwayOptimizer.StationOptions(CInt(DistancesalongEnd(0)(0))))

                    End If
                Next

                Dim StartingLine As New List(Of Integer)
                Dim crossingPoints As New List(Of Double)
                Dim Alignments As New List(Of SubwayAlignment)
                If StartcandidateStations.Count < 1 Or EndcandidateStations.Count < 1 Then
                    Exit Sub
                End If
                ' For each recorded pair, road paths are traced from the start station toward the
                ' end station and collected in ST.
                For i = 0 To Distancefromaligments.Count - 1
                    Dim ST As New List(Of SubwayAlignment)
                    Dim subwaylinetemporarly As New List(Of Integer)
                    Dim maxheightSubwayline As Integer = 0
                    Dim distancebetweenheightsubwaylines As Integer = 0
                    Dim subwaylineASList As New List(Of Integer)
                    Dim iterateSubwaylines As Boolean = True
                    Dim lastsubwayline As Boolean = True
                    ' maxiter starts at 1 and is raised before the test, so the attempt loop body
                    ' runs exactly 29 times, for maxiter 2 through 30.
                    Dim maxiter As Integer = 1
                    Do While lastsubwayline = True
                        maxiter += 1
                        If maxiter >= 30 Then
                            lastsubwayline = False
                        End If
                        ' creatednodes, SubwaylinePoints and currentsubwaylines are new on each
                        ' attempt. subwaylinetemporarly, subwaylineASList and maxheightSubwayline
                        ' persist across attempts and go to getnextpoint, so each attempt sees
                        ' what earlier ones left there.
                        Dim creatednodes As New List(Of Integer)
                        Dim TemporaryNodes As New List(Of AlignmentNode)
                        Dim testNodes As New List(Of AlignmentNode)
                        Dim SubwayAlignments As SubwayAlignment = subwaylineWithstations(i).Clone(True)
                        SubwayAlignments.Points.Clear()

                        Dim Endcandidatepoint As Node3D = EndcandidateStations(i).ST(0).PointOfRef
                        Dim SubwaylinePoints As New List(Of Node3D)
                        Dim currentsubwaylines As New List(Of Integer)
                        Dim isinclines As Boolean = False


                        SubwaylinePoints.Add(StartcandidateStations(i).ST(0).PointOfRef)
                        ' getnextpoint extends SubwaylinePoints over p3.CadMapperRoads.Roads
                        ' toward the end station and returns whether to go on. The first call is
                        ' unconditional; after that it repeats while it returns True, at most 200
                        ' more times.
                        iterateSubwaylines = getnextpoint(p3.CadMapperRoads.Roads, SubwaylinePoints, EndcandidateStations(i).ST(0).PointOfRef, creatednodes, subwaylineASList, currentsubwaylines, subwaylinetemporarly, maxheightSubwayline, subwaylineWithstations(i), iterateSubwaylines, isinclines, minimumdistances, MaxdistanceFromAligment, True)
                        Dim itercounts As Integer = 0
                        Do While iterateSubwaylines = True
                            itercounts += 1
                            iterateSubwaylines = getnextpoint(p3.CadMapperRoads.Roads, SubwaylinePoints, EndcandidateStations(i).ST(0).PointOfRef, creatednodes, subwaylineASList, currentsubwaylines, subwaylinetemporarly, maxheightSubwayline, subwaylineWithstations(i), iterateSubwaylines, isinclines, minimumdistances, MaxdistanceFromAligment, True)
                            If itercounts >= 200 Then
                                iterateSubwaylines = False
                            End If
                        Loop

                        ' The value of maxheightSubwayline is appended once per attempt.
                        subwaylinetemporarly.Add(maxheightSubwayline)


                        ' A path is kept only if it has more than two points and ends within
                        ' maxdistancebetweenstations of the end station. Only X and Y are copied
                        ' into the new nodes.
                        If SubwaylinePoints.Count > 2 And Node_Distance(SubwaylinePoints(SubwaylinePoints.Count - 1), EndcandidateStations(i).ST(0).PointOfRef) <= maxdistancebetweenstations Then
                            For j = 0 To SubwaylinePoints.Count - 1
                                Dim TempNode As New AlignmentNode
                                TempNode.Point.X = SubwaylinePoints(j).X
                                TempNode.Point.Y = SubwaylinePoints(j).Y
                                TemporaryNodes.Add(TempNode)
                            Next
                            SubwayAlignments.Points = TemporaryNodes

                            ' A path for which the calls set isinclines is not stored.
                            If isinclines = False Then
                                Dim istrue As Boolean = False
                                ' A stored path with at least as many points counts as a duplicate
                                ' when its X at the new path's last index equals the new path's
                                ' last X. Only that index decides, and once istrue is set it stays
                                ' set for the remaining stored paths.
                                For j = 0 To ST.Count - 1
                                    If TemporaryNodes.Count <= ST(j).Points.Count Then
                                        For k = 0 To TemporaryNodes.Count - 1
                                            If TemporaryNodes(k).Point.X = ST(j).Points(k).Point.X Then
                                                If k = TemporaryNodes.Count - 1 Then
                                                    istrue = True
                                                End If
                                            Else
                                            End If
                                        Next
                                        If istrue Then
                                            Continue For
                                        End If
                                    End If
                                Next
                                If istrue = False Then
                                    ST.Add(SubwayAlignments.Clone(True))
                                End If

                            End If

                        End If
                    Loop

                    ' Paths are trimmed to their parts near the copy, within one sixth of
                    ' MaxdistanceFromAligment; the default of 100 gives about 16.7.
                    Dim STsAligments As List(Of SubwayAlignment) = createeveryaligment(ST, subwaylineWithstations(i), MaxdistanceFromAligment / 6)
                    If STsAligments IsNot Nothing Then
                        For j = 0 To STsAligments.Count - 1
                            ' Skips results with fewer than two points, which includes the empty
                            ' ones createeveryaligment can return. Also skips results ending
                            ' farther than maxdistancebetweenstations from the end station.
                            If STsAligments(j).Points.Count > 1 Then
                                If Node_Distance(STsAligments(j).Points(STsAligments(j).Points.Count - 1).Point, EndcandidateStations(i).ST(0).PointOfRef) <= maxdistancebetweenstations Then
                                    Dim Meancrossingdistancealignment As Double = 0
                                    ' Meancrossingdistancealignment is handed to
                                    ' CreateSubwayAligmentStations, and its value after the call
                                    ' is recorded. Alignments, crossingPoints and StartingLine
                                    ' gain one entry per accepted result; StartingLine holds the
                                    ' pair index.
                                    Alignments.Add(CreateSubwayAligmentStations(StartcandidateStations(i), EndcandidateStations(i), Distancefromaligments(i)(0), DistanceofStartandEndPoints(i)(0), STsAligments(j), p3, Meancrossingdistancealignment, MindistanceFromAligment, MaxdistanceFromAligment / 6, minimumdistances, SmoothingRadius, minimumTriangleDistanse, maximumtriagledistance, True, j))
                                    crossingPoints.Add(Meancrossingdistancealignment)
                                    StartingLine.Add(i)
                                End If
                            End If

                        Next

                    End If

                Next
                Dim subwaynames As New List(Of String)
                Dim selectedsw As New List(Of Boolean)
                Dim stationCounts As New List(Of Integer)
                Dim optimizedSubwayAlignment As New List(Of SubwayAlignment)
                ' Every point is set to Z = -depth before optimisation, for example -30 with the
                ' default depth.
                For i = 0 To Alignments.Count - 1
                    For j = 0 To Alignments(i).Points.Count - 1
                        Alignments(i).Points(j).Point.Z = -depth
                    Next
                Next
                ' optimizeSubwayLine reports through success. The clone is taken after that call,
                ' so optimizedSubwayAlignment holds the processed line, in step with
                ' stationCounts, subwaynames and selectedsw.
                For i = 0 To Alignments.Count - 1
                    Dim success As Boolean = False
                    optimizeSubwayLine(Alignments(i), success, SmoothingRadius)
                    optimizedSubwayAlignment.Add(Alignments(i).Clone(True))
                    stationCounts.Add(Alignments(i).Stations.Count)
                    subwaynames.Add(Alignments(i).Name)
                    If success = True Then
                        selectedsw.Add(True)
                    Else
                        selectedsw.Add(False)
                    End If
                Next
                ' FRM_checked is read right after the form is built. Its index i picks from
                ' optimizedSubwayAlignment, StartingLine and subwaynames, so it must not be longer
                ' than those lists.
                Dim VisualizeSubwayLines As New FRM_SubwayOptimizationGeneratedLines(crossingPoints, stationCounts, subwaynames, selectedsw)
                For i = 0 To VisualizeSubwayLines.FRM_checked.Count - 1
                    If VisualizeSubwayLines.FRM_checked(i) = True Then
                        p3.SubwayLines.Add(optimizedSubwayAlignment(i).Clone(True))
                        ' Colour depends on the pair index the line came from: 0 is orange, 1 and
                        ' 2 are yellow, and any other index keeps the colour cloned with the
                        ' alignment.
                        Select Case StartingLine(i)
                            Case 0
                                p3.SubwayLines(p3.SubwayLines.Count - 1).MyColor = Color.Orange
                            Case 1
                                p3.SubwayLines(p3.SubwayLines.Count - 1).MyColor = Color.Yellow
                            Case 2
                                p3.SubwayLines(p3.SubwayLines.Count - 1).MyColor = Color.Yellow
                        End Select
                        ' Name and TAG both take the name recorded for alignment i before the form
                        ' was shown.
                        p3.SubwayLines(p3.SubwayLines.Count - 1).Name = subwaynames(i)
                        p3.SubwayLines(p3.SubwayLines.Count - 1).TAG = subwaynames(i)
                    End If
                Next
                For i = 0 To p3.SubwayLines.Count - 1
                    If p3.SubwayLines(i).Name.Contains("Optimized") Then
                    End If
                Next
                Dim dsg As Integer = 0
            End Sub
            ''' <summary>
            ''' Passes subwayline, SmoothingRadius and the constants 80 and 9.81 to
            ''' FRM_RadiusAnalysis.CalculateForInduvidualPoints, which sets issmoothed. Before that,
            ''' it builds in SmoothedSwl a point list with near-straight vertices dropped. The
            ''' alignment needs at least one point; a single point yields two copies of it in
            ''' points.
            ''' </summary>
            Public Shared Sub optimizeSubwayLine(ByRef subwayline As SubwayAlignment, ByRef issmoothed As Boolean, Optional SmoothingRadius As Double = 200)
                Dim points As New List(Of AlignmentNode)
                points.Add(subwayline.Points(0).Clone)
                Dim SmoothedSwl As SubwayAlignment = subwayline.Clone(True)
                For i = 1 To subwayline.Points.Count - 2

                    ' FindAngle_From3Points gets point i, the last kept point and point i+1, so
                    ' after a drop the next test spans the gap. A result within 0.1 rad of pi,
                    ' between 3.0416 and 3.2416, skips point i; any other result keeps it.
                    Dim AngleRadianst As Double = Mod_Math.FindAngle_From3Points(subwayline.Points(i).Point, points(points.Count - 1).Point, subwayline.Points(i + 1).Point) Mod (Math.PI * 2)
                    If AngleRadianst > 3.041592653589793 And AngleRadianst < 3.241592653589793 Then
                        Continue For
                    Else
                        points.Add(subwayline.Points(i).Clone)
                    End If
                Next
                points.Add(subwayline.Points(subwayline.Points.Count - 1).Clone)
                SmoothedSwl.Points = points
                ' Runs on subwayline itself, and issmoothed is passed through so the caller learns
                ' the outcome.
                FRM_RadiusAnalysis.CalculateForInduvidualPoints(subwayline, SmoothingRadius, issmoothed, 80, 9.81)

            End Sub
            ''' <summary>
            ''' For each input path, collects the indices of its points that lie near the reference
            ''' subwayline. Returns clones of all inputs first, then trimmed paths built from runs
            ''' of those indices. An input with no near points still adds an empty trimmed
            ''' alignment.
            ''' </summary>
            Public Shared Function createeveryaligment(ByRef aligments As List(Of SubwayAlignment), ByRef subwayline As SubwayAlignment, Optional MinimumDistance As Double = 100)
                Dim Alignments As New List(Of SubwayAlignment)
                Dim selectedpoints As New List(Of List(Of Integer))
                Dim maxlengthoffately As Integer = 0
                Dim Criticalpoints As New List(Of Integer())
                Dim hasaproblem As Boolean = False
                Dim maxdegree As Integer = 0
                ' Point j counts as near when it is within MinimumDistance of its
                ' ProjectPointToLine projection onto segment K-1 to K, or of either end of that
                ' segment. A subwayline with fewer than two points selects nothing.
                For i = 0 To aligments.Count - 1
                    selectedpoints.Add(New List(Of Integer))
                    For j = 0 To aligments(i).Points.Count - 1
                        For K = 1 To subwayline.Points.Count - 1
                            Dim ProjectedPoint As Node3D = ProjectPointToLine(subwayline.Points(K - 1).Point, subwayline.Points(K).Point, aligments(i).Points(j).Point)
                            If Node_Distance(ProjectedPoint, aligments(i).Points(j).Point) <= MinimumDistance Or Node_Distance(subwayline.Points(K - 1).Point, aligments(i).Points(j).Point) <= MinimumDistance Or Node_Distance(subwayline.Points(K).Point, aligments(i).Points(j).Point) <= MinimumDistance Then
                                Dim canadd As Boolean = True
                                ' A linear scan keeps each index once; because j rises, the list
                                ' stays ascending.
                                For q = 0 To selectedpoints(i).Count - 1
                                    If selectedpoints(i)(q) = j Then
                                        canadd = False
                                    End If
                                Next
                                If canadd = True Then
                                    selectedpoints(i).Add(j)
                                End If
                            End If

                        Next
                    Next
                    ' The outer test always holds after the Add above. When any point was
                    ' selected, the path's last index is appended if missing, so the final run is
                    ' bounded by the path's last point.
                    If selectedpoints.Count > 0 Then
                        If selectedpoints(i).Count > 0 Then
                            If Not selectedpoints(i)(selectedpoints(i).Count - 1) = aligments(i).Points.Count - 1 Then
                                selectedpoints(i).Add(aligments(i).Points.Count - 1)
                            End If
                        End If

                    End If

                Next
                For i = 0 To aligments.Count - 1
                    Alignments.Add(aligments(i).Clone(True))
                Next
                ' An entry is kept when it is first, or when it differs by at most 1 from both
                ' neighbours. The last entry only serves as a neighbour and is never added itself.
                ' maxdistancebetweenalignment tracks the largest gap to the previous entry from
                ' entry 1 on. Example: [0,1,2,5,6,9] keeps 0 and 1 with largest gap 3, since 2, 5
                ' and 6 each border a gap.
                For K = 0 To selectedpoints.Count - 1
                    Dim maxdistancebetweenalignment As Integer = 0
                    Dim networkpoints As New List(Of AlignmentNode)
                    For i = 0 To selectedpoints(K).Count - 2
                        If i > 0 Then
                            Dim dist1 As Integer = Math.Abs(selectedpoints(K)(i) - selectedpoints(K)(i - 1))
                            Dim dist2 As Integer = Math.Abs(selectedpoints(K)(i) - selectedpoints(K)(i + 1))
                            If dist1 >= maxdistancebetweenalignment Then
                                maxdistancebetweenalignment = dist1
                            End If
                            If dist1 > 1 Or dist2 > 1 Then
                                Continue For
                            End If
                        End If
                        Dim NewNode As New AlignmentNode
                        Dim newpoint As New Node3D
                        newpoint = aligments(K).Points(selectedpoints(K)(i)).Point.Clone
                        NewNode.Point = newpoint
                        networkpoints.Add(NewNode)
                    Next
                    ' The trimmed copy of path K is added only when no tracked gap reaches 15
                    ' indices; a gap of 3, as in the example, passes.
                    If maxdistancebetweenalignment < 15 Then
                        Dim newalignmentout As SubwayAlignment = aligments(K).Clone(True)
                        newalignmentout.Points = networkpoints
                        Alignments.Add(newalignmentout)
                    End If
                Next
                Return Alignments
            End Function
        End Class
    End Module
End Namespace
