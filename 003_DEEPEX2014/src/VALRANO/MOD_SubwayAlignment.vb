' Finds the stations affected when one alignment point is dragged and carries them along with it.
' It also shifts the whole alignment and draws its ground profile. selectstation must run first:
' it clears and fills three groups of index-aligned lists holding station indexes and cloned
' pre-drag snapshots. Stations containing the point are translated, stations crossed by an
' adjoining straight segment are turned and scaled about that segment's other end, and stations on
' an adjoining arc are kept at their stored distance along it. MoveStation rebuilds positions from
' those snapshots and the shared selectchangepoint on every call, so successive calls during a
' drag do not compound.
Namespace DEEPEX2014
Partial Module MOD_SubwayAlignment

    Partial Public Class SubwayAlignment


        ''' <summary>
        ''' Rebuilds every selection list for the point at index selectedpoint. For each station it
        ''' tests the straight segments on either side and, for a Shape 1 point or a Shape 0 point
        ''' followed by a Shape 1 point, the arc through the point. The results form three parallel
        ''' groups: movingstationlists/selectedstations/rotatingcenters,
        ''' movingstationlistspoint/selectedstationsWithPoint, and
        ''' movingstationlistsArc/selectedstationsArc/arcdistance/anglearc. Entries at the same
        ''' index belong together, and MoveStation relies on that.
        ''' </summary>
        Public Sub selectstation(ByRef selectedpoint As Integer)
            ' Everything is cleared first so MoveStation only sees stations from this selection.
            ' Multiplier is passed to ArcPoints here and in MoveStation.
            anglearc.Clear()
            Multiplier = 10
            ' Stops a station crossed by both adjoining segments from being added twice. It is
            ' only filled by the forward-segment test, which runs first for each station.
            Dim passedstations As New System.Collections.Generic.List(Of Integer)
            listoferrors.Clear()
            selectedstationsWithPoint.Clear()
            arcdistance.Clear()
            movingstationlists.Clear()
            movingstationlistspoint.Clear()
            rotatingcenters.Clear()
            selectedstations.Clear()
            selectedstationsArc.Clear()
            movingstationlistsArc.Clear()
            Dim stationflag As Boolean = False
            Dim stationflag2 As Boolean = False
            For Stationnum = 0 To Stations.Count - 1
                ' chord1 marks a Shape 0 point followed by a Shape 1 point. It is recomputed per
                ' station because the jump back to bks2 clears it.
                Dim chord1 As Boolean = False
                If selectedpoint < Points.Count - 1 Then
                    If Points(selectedpoint).Shape = 0 And Points(selectedpoint + 1).Shape = 1 Then
                        chord1 = True
                    End If
                End If
                ' chord2 and chord3 mean the segment toward the previous or next point is
                ' straight, even when the selected point itself is Shape 1.
                Dim chord2 As Boolean = False
                Dim chord3 As Boolean = False
                stationflag = False
                stationflag2 = False
                If selectedpoint > 0 Then
                    If Points(selectedpoint - 1).Shape = 0 Then
                        chord2 = True
                    End If
                End If
                If selectedpoint < Points.Count - 1 Then
                    If Points(selectedpoint + 1).Shape = 0 Then
                        chord3 = True
                    End If
                End If
                ' Forward segment from the selected point to the next one. The next point is
                ' stored as the rotating center because it stays fixed while the selected end
                ' moves, so MoveStation turns the station around it.
                If Points(selectedpoint).Shape = 0 Or chord3 Then
                    If selectedpoint < Points.Count - 1 Then
                        stationflag = LinePassesThroughStation(Points(selectedpoint).Point, Points(selectedpoint + 1).Point, Stations(Stationnum), Stationnum)
                        If stationflag Then
                            For Each item In passedstations
                                If item = Stationnum Then
                                    stationflag2 = True
                                End If
                            Next
                            ' Only the first hit per station is recorded, which keeps the three
                            ' parallel lists the same length.
                            If stationflag2 = False Then
                                movingstationlists.Add(Stationnum)
                                savestationformove(Stations(Stationnum).Clone)
                                rotatingcenters.Add(Points(selectedpoint + 1).Clone)
                                passedstations.Add(Stationnum)
                            End If
                        End If
                    End If
                End If
                ' Backward segment, with the same test and the previous point as the pivot.
                If Points(selectedpoint).Shape = 0 Or chord2 Then
                    If selectedpoint > 0 Then
                        stationflag = False
                        stationflag2 = False
                        stationflag = LinePassesThroughStation(Points(selectedpoint).Point, Points(selectedpoint - 1).Point, Stations(Stationnum), Stationnum)
                        If stationflag Then
                            For Each item In passedstations
                                If item = Stationnum Then
                                    stationflag2 = True
                                End If
                            Next
                            If stationflag2 = False Then
                                movingstationlists.Add(Stationnum)
                                savestationformove(Stations(Stationnum).Clone)
                                rotatingcenters.Add(Points(selectedpoint - 1).Clone)
                            End If
                        End If
                    End If
                End If
                ' Arc handling. This block is also entered through bks3 for a Shape 0 point that
                ' starts an arc.
                If Points(selectedpoint).Shape = 1 Then
bks3:
                    Dim StartPassFlag As Boolean = False
                    Dim EndPassFlag As Boolean = False
                    Dim arch1 As Boolean = False
                    Dim arch2 As Boolean = False
                    Dim count As Double = 0
                    ' Bounding-box test: the outline has points both left and right of the
                    ' selected point and both below and above it. Such a station is translated
                    ' with the point instead of slid along the arc. Example: outline X 0..10, Y
                    ' 0..4 with point (5,2) passes; point (5,6) fails because no outline Y exceeds
                    ' 6.
                    For Each item In Stations(Stationnum).Points
                        If item.Point.X < Points(selectedpoint).Point.X Then
                            StartPassFlag = True
                        End If
                        If item.Point.X > Points(selectedpoint).Point.X Then
                            EndPassFlag = True
                        End If
                        If item.Point.Y < Points(selectedpoint).Point.Y Then
                            arch1 = True
                        End If
                        If item.Point.Y > Points(selectedpoint).Point.Y Then
                            arch2 = True
                        End If
                    Next
                    If StartPassFlag And EndPassFlag And arch1 And arch2 Then
                        selectedstationsWithPoint.Add(Stations(Stationnum).Clone)
                        movingstationlistspoint.Add(Stationnum)
                        Continue For
                    End If
                    ' count ends as the number of consecutive Shape 1 points up to and including
                    ' selectedpoint. Any Shape 0 point resets it, so a Shape 0 selected point
                    ' always gives 0.
                    For i As Integer = 0 To selectedpoint
                        If Points(i).Shape = 1 Then
                            count = count + 1
                        End If
                        If Points(i).Shape = 0 Then
                            count = 0
                        End If
                    Next
                    ' Assigning count / 2 to an Integer rounds half to even, so arcnumber is 0 for
                    ' an even count and 1 or -1 for an odd one. Count 1 gives quotient 0 and
                    ' arcnumber 1; count 3 gives 1.5, rounded to 2, and arcnumber -1; count 5
                    ' gives 2 and arcnumber 1. Both odd cases build the same arc.
                    Dim quotient As Integer
                    quotient = count / 2
                    Dim arcnumber As Integer
                    arcnumber = count - quotient * 2
                    Dim arcpointlist As New System.Collections.Generic.List(Of Node3D)
                    ' For an even count, the selected position (selectchangepoint) is combined
                    ' with the two points after it when the point is Shape 0, or the two before it
                    ' when Shape 1. For an odd count, the selected position is passed with its two
                    ' neighbours. If no branch matches, arcpointlist stays empty and no vertex is
                    ' tested.
                    Select Case arcnumber
                        Case 0
                            If Points(selectedpoint).Shape = 0 Then
bks2:
                                arcpointlist = ArcPoints(selectchangepoint, Points(selectedpoint + 2).Point, Points(selectedpoint + 1).Point, 1, Multiplier)
                            ElseIf Points(selectedpoint).Shape = 1 Then
                                arcpointlist = ArcPoints(Points(selectedpoint - 2).Point, selectchangepoint, Points(selectedpoint - 1).Point, 1, Multiplier)
                            End If
                        Case -1
                            arcpointlist = ArcPoints(Points(selectedpoint - 1).Point, Points(selectedpoint + 1).Point, selectchangepoint, 1, Multiplier)
                        Case 1
                            If Points(selectedpoint - 1).Shape = 1 And Points(selectedpoint).Shape = 0 And Points(selectedpoint + 1).Shape = 1 Then
                                Continue For
                            End If
                            arcpointlist = ArcPoints(Points(selectedpoint - 1).Point, Points(selectedpoint + 1).Point, selectchangepoint, 1, Multiplier)
                    End Select
                    ' Walks the arc vertices, summing chord lengths into arclength, and stops at
                    ' the first vertex inside the station's bounding box.
                    Dim arclength As Double = 0
                    For i As Integer = 1 To arcpointlist.Count - 1
                        StartPassFlag = False
                        EndPassFlag = False
                        arch1 = False
                        arch2 = False
                        arclength = arclength + Math.Sqrt((arcpointlist(i).X - arcpointlist(i - 1).X) ^ 2 + (arcpointlist(i).Y - arcpointlist(i - 1).Y) ^ 2)
                        For Each item In Stations(Stationnum).Points
                            If item.Point.X < arcpointlist(i).X Then
                                StartPassFlag = True
                            End If
                            If item.Point.X > arcpointlist(i).X Then
                                EndPassFlag = True
                            End If
                            If item.Point.Y < arcpointlist(i).Y Then
                                arch1 = True
                            End If
                            If item.Point.Y > arcpointlist(i).Y Then
                                arch2 = True
                            End If
                        Next
                        ' arcdistance stores |arc length to the hit vertex − straight distance
                        ' from that vertex to the station's reference point|. Example: a hit at
                        ' arclength 30 with the reference point 4 away stores 26. anglearc stores
                        ' the direction from the next vertex to this one, or from the previous
                        ' vertex to this one at the last vertex. MoveStation rebuilds the arc and
                        ' uses both values to place and turn the station.
                        If StartPassFlag And EndPassFlag And arch1 And arch2 Then
                            arcdistance.Add(Math.Abs(arclength - Math.Sqrt((arcpointlist(i).X - Stations(Stationnum).PointOfRef.X) ^ 2 + (arcpointlist(i).Y - Stations(Stationnum).PointOfRef.Y) ^ 2)))
                            If i < arcpointlist.Count - 1 Then
                                anglearc.Add(ATan2(arcpointlist(i).Y - arcpointlist(i + 1).Y, arcpointlist(i).X - arcpointlist(i + 1).X))
                            Else
                                anglearc.Add(ATan2(arcpointlist(i).Y - arcpointlist(i - 1).Y, arcpointlist(i).X - arcpointlist(i - 1).X))
                            End If
                            movingstationlistsArc.Add(Stationnum)
                            savestationformoveArc(Stations(Stationnum).Clone)
                            ' Skips every remaining check for this station once it is on the arc
                            ' list.
                            GoTo nextstation
                        End If
                    Next
                    ' If no vertex hit while chord1 is still set, the arc is rebuilt once from
                    ' bks2 with chord1 cleared, so this jump cannot repeat.
                    If chord1 = True Then
                        chord1 = False
                        GoTo bks2
                    End If
                    Continue For
                End If
                ' A straight point that starts an arc has had its segments tested above. Jumping
                ' to bks3 tests the following arc too: there count is 0, so Case 0 builds the arc
                ' from the selected position and the two points after it. chord1 is cleared first
                ' so line-169 logic does not jump again.
                If selectedpoint < Points.Count - 1 Then
                    If Points(selectedpoint).Shape = 0 And Points(selectedpoint + 1).Shape = 1 Then
                        chord1 = False
                        GoTo bks3
                    End If
                End If
nextstation:
            Next
        End Sub

        ''' <summary>
        ''' Stores a separate clone as the station's pre-drag snapshot. Its index matches the
        ''' movingstationlists entry added alongside it.
        ''' </summary>
        Public Sub savestationformove(ByRef station As StationTemplate)
            selectedstations.Add(New StationTemplate)
            selectedstations(selectedstations.Count - 1) = station.Clone()
        End Sub

        ''' <summary>
        ''' Same for the arc group, aligned with movingstationlistsArc, arcdistance and anglearc.
        ''' </summary>
        Public Sub savestationformoveArc(ByRef station As StationTemplate)
            selectedstationsArc.Add(New StationTemplate)
            selectedstationsArc(selectedstationsArc.Count - 1) = station.Clone()
        End Sub

        ''' <summary>
        ''' Decides whether segment point1–point2 crosses a station that should turn with it.
        ''' stationnumber indexes Stations directly, so it must refer to the same station as
        ''' station. It returns True only for a close crossing with neither segment end inside the
        ''' station's bounding box. A station whose box contains point1 is put on the translate
        ''' lists instead, and the function returns False.
        ''' </summary>
        Public Function LinePassesThroughStation(ByRef point1 As Node3D, ByRef point2 As Node3D, ByRef station As StationTemplate, ByRef stationnumber As Integer)
            Dim stationflag As Boolean = True
            Dim cutstation As Boolean = False
            Dim cutx As Double = Nothing
            Dim cuty As Double = Nothing
            ' Slope-intercept form of the segment's line; cuty below is this line evaluated at the
            ' station's reference X.
            Dim m As Double = (point1.Y - point2.Y) / (point1.X - point2.X)
            Dim n As Double = point1.Y - (m * point1.X)
            Dim SubstationStartPassFlag As Boolean = False
            Dim SubstationEndPassFlag As Boolean = False
            Dim Substationpoint1 As Boolean = False
            Dim Substationpoint2 As Boolean = False
            Dim arch1 As Boolean = False
            Dim arch2 As Boolean = False
            Dim arch3 As Boolean = False
            Dim arch4 As Boolean = False
            ' Stations with fewer than two outline points always return False.
            If station.Points.Count > 1 Then
                cutx = station.PointOfRef.X
                cuty = m * cutx + n
                ' The crossing must lie strictly inside the segment's X and Y range, so a
                ' horizontal segment, whose cuty equals both endpoint Y values, never matches.
                If (cuty < point1.Y And cuty > point2.Y Or cuty > point1.Y And cuty < point2.Y) And (cutx < point1.X And cutx > point2.X Or cutx > point1.X And cutx < point2.X) Then
                    ' cutx was taken from the reference point, so the X difference is zero and
                    ' only the vertical gap under 10 decides this branch. Example: segment
                    ' (0,0)-(20,10) and reference (10,7) give cuty 5 and a gap of 2, so the branch
                    ' is taken.
                    If Math.Abs(cuty - station.PointOfRef.Y) < 10 And Math.Abs(cutx - station.PointOfRef.X) < 10 Then
                        Dim tjs As Integer = 0

                        For Each item In station.Points
                            If item.Point.X < point1.X Then
                                SubstationStartPassFlag = True
                            End If
                            If item.Point.X > point1.X Then
                                SubstationEndPassFlag = True
                            End If
                            If item.Point.Y < point1.Y Then
                                Substationpoint1 = True
                            End If
                            If item.Point.Y > point1.Y Then
                                Substationpoint2 = True
                            End If
                            If item.Point.X < point2.X Then
                                arch1 = True
                            End If
                            If item.Point.X > point2.X Then
                                arch2 = True
                            End If
                            If item.Point.Y < point2.Y Then
                                arch3 = True
                            End If
                            If item.Point.Y > point2.Y Then
                                arch4 = True
                            End If
                            tjs = tjs + 1
                        Next
                        ' Box containing point1, the dragged end: the station goes on the
                        ' translate lists and is not rotated.
                        If SubstationStartPassFlag And SubstationEndPassFlag And Substationpoint1 And Substationpoint2 Then
                            selectedstationsWithPoint.Add(Stations(stationnumber).Clone)
                            movingstationlistspoint.Add(stationnumber)
                            stationflag = False
                        End If
                        ' Box containing point2, the pivot end: this test neither rotates nor
                        ' translates the station.
                        If arch1 And arch2 And arch3 And arch4 Then
                            stationflag = False

                        End If
                        cutstation = True
                    Else
                        ' Crossing too far from the reference: cutstation stays False so the
                        ' station is never rotated, but the point1 containment check below can
                        ' still add it to the translate lists.
                        For Each item In station.Points
                            If item.Point.X < point1.X Then
                                SubstationStartPassFlag = True
                            End If
                            If item.Point.X > point1.X Then
                                SubstationEndPassFlag = True
                            End If
                            If item.Point.Y < point1.Y Then
                                Substationpoint1 = True
                            End If
                            If item.Point.Y > point1.Y Then
                                Substationpoint2 = True
                            End If
                            If item.Point.X < point2.X Then
                                arch1 = True
                            End If
                            If item.Point.X > point2.X Then
                                arch2 = True
                            End If
                            If item.Point.Y < point2.Y Then
                                arch3 = True
                            End If
                            If item.Point.Y > point2.Y Then
                                arch4 = True
                            End If
                        Next
                        If SubstationStartPassFlag And SubstationEndPassFlag And Substationpoint1 And Substationpoint2 Then
                            selectedstationsWithPoint.Add(Stations(stationnumber).Clone)
                            movingstationlistspoint.Add(stationnumber)
                            stationflag = False
                        End If
                        If arch1 And arch2 And arch3 And arch4 Then
                            stationflag = False

                        End If
                    End If

                End If
            End If
            ' Gives False whenever an endpoint lay inside the box; otherwise it reports whether
            ' the close-crossing branch ran.
            If stationflag Then
                Return cutstation
            Else
                Return stationflag
            End If
        End Function

        ''' <summary>
        ''' Rigid translation of the whole alignment: every alignment node and every station shifts
        ''' by the same offset, Z included.
        ''' </summary>
        Public Sub Move(ByRef DX As Double, ByRef DY As Double, ByRef DZ As Double)
            For Each Pnt As AlignmentNode In Points
                Pnt.Point.Move(DX, DY, DZ)
            Next
            For Each Stn As StationTemplate In Stations
                Stn.Move(DX, DY, DZ)
            Next
        End Sub

        ''' <summary>
        ''' Repositions each station gathered by selectstation while the dragged point is at
        ''' (pointx, pointy). Every group is recomputed from its stored snapshot, so selectstation
        ''' must have run for the same selectedpoint and selectchangepoint.
        ''' </summary>
        Public Sub MoveStation(ByRef pointx As Double, ByRef pointy As Double, ByRef selectedpoint As Integer)

            Dim vector1 As New Point
            Dim mousevector As New Point
            Dim selectchangevector As New Point
            Dim vector2 As New Point
            Dim vector3 As New Point
            Dim stationtemparilist As Integer = 0
            ' Translate group: the new reference is (snapshot reference − selectchangepoint) + the
            ' new position, and each outline point keeps its offset from the reference. Example:
            ' snapshot reference (105,50), selectchangepoint (100,50) and a drag to (120,60) give
            ' a new reference of (125,60).
            For pointnum = 0 To movingstationlistspoint.Count - 1
                vector1.X = pointx
                vector1.Y = pointy
                selectchangevector.X = selectedstationsWithPoint(pointnum).PointOfRef.X - selectchangepoint.X
                selectchangevector.Y = selectedstationsWithPoint(pointnum).PointOfRef.Y - selectchangepoint.Y
                For i = 0 To selectedstationsWithPoint(pointnum).Points.Count - 1
                    Stations(movingstationlistspoint(pointnum)).Points(i).Point.X = selectchangevector.X + pointx + selectedstationsWithPoint(pointnum).Points(i).Point.X - selectedstationsWithPoint(pointnum).PointOfRef.X
                    Stations(movingstationlistspoint(pointnum)).Points(i).Point.Y = selectchangevector.Y + pointy + selectedstationsWithPoint(pointnum).Points(i).Point.Y - selectedstationsWithPoint(pointnum).PointOfRef.Y
                Next
                Stations(movingstationlistspoint(pointnum)).PointOfRef.X = selectchangevector.X + pointx
                Stations(movingstationlistspoint(pointnum)).PointOfRef.Y = selectchangevector.Y + pointy

            Next
            ' Rotate group: the old and new positions of the selected point, seen from the pivot,
            ' give a turn AngleS and a ratio scaleratio. The reference point's offset from the
            ' pivot is turned and scaled, while the outline is only turned about the new
            ' reference, so the station keeps its size. Example: pivot (0,0), old (10,0), new
            ' (0,20) give ratio 2 and a quarter turn; reference (5,0) goes to (0,10) and an
            ' outline point at (6,0) goes to (0,11).
            For Stationnum = 0 To movingstationlists.Count - 1
                ' Applied only when the selected point or the pivot is Shape 0; other entries stay
                ' where they are.
                If Points(selectedpoint).Shape = 0 Or rotatingcenters(Stationnum).Shape = 0 Then
                    vector1.X = rotatingcenters(Stationnum).Point.X
                    vector1.Y = rotatingcenters(Stationnum).Point.Y
                    vector2.X = selectchangepoint.X - vector1.X
                    vector2.Y = selectchangepoint.Y - vector1.Y
                    mousevector.X = pointx - vector1.X
                    mousevector.Y = pointy - vector1.Y
                    Dim module1 As Double = Math.Sqrt(vector2.X ^ 2 + vector2.Y ^ 2)
                    Dim module2 As Double = Math.Sqrt(mousevector.X ^ 2 + mousevector.Y ^ 2)
                    Dim scaleratio As Double = module2 / module1
                    Dim angle1 As Double = ATan2(vector2.Y, vector2.X)
                    Dim angle2 As Double = ATan2(mousevector.Y, mousevector.X)
                    Dim AngleS As Double = angle2 - angle1
                    Dim vector4 As New Point
                    vector4.X = selectedstations(Stationnum).PointOfRef.X - vector1.X
                    vector4.Y = selectedstations(Stationnum).PointOfRef.Y - vector1.Y
                    Dim angleor As Double = ATan2(vector4.Y, vector4.X)
                    Dim angle As Double = AngleS + angleor
                    Dim newstationdistance As Double = Math.Sqrt(vector4.X ^ 2 + vector4.Y ^ 2) * scaleratio
                    Dim punchtemp As Object = newstationdistance
                    vector3.X = punchtemp * Math.Cos(angle)
                    vector3.Y = punchtemp * Math.Sin(angle)
                    Stations(movingstationlists(Stationnum)).PointOfRef.X = vector3.X + rotatingcenters(Stationnum).Point.X
                    Stations(movingstationlists(Stationnum)).PointOfRef.Y = vector3.Y + rotatingcenters(Stationnum).Point.Y
                    For pointnum = 0 To Stations(movingstationlists(Stationnum)).Points.Count - 1
                        vector4.X = selectedstations(Stationnum).Points(pointnum).Point.X - selectedstations(Stationnum).PointOfRef.X
                        vector4.Y = selectedstations(Stationnum).Points(pointnum).Point.Y - selectedstations(Stationnum).PointOfRef.Y
                        Dim angleor2 As Double = ATan2(vector4.Y, vector4.X)
                        angleor2 = angleor2 + AngleS
                        Dim newstationradius As Double = Math.Sqrt(vector4.X ^ 2 + vector4.Y ^ 2)
                        vector3.X = newstationradius * Math.Cos(angleor2) + Stations(movingstationlists(Stationnum)).PointOfRef.X
                        vector3.Y = newstationradius * Math.Sin(angleor2) + Stations(movingstationlists(Stationnum)).PointOfRef.Y
                        Stations(movingstationlists(Stationnum)).Points(pointnum).Point.X = vector3.X
                        Stations(movingstationlists(Stationnum)).Points(pointnum).Point.Y = vector3.Y
                    Next
                End If
            Next
            ' Arc group: the arc is rebuilt with the same case logic as selectstation, but through
            ' the new position pointtechang.
            For Stationnum2 = 0 To movingstationlistsArc.Count - 1
                ' Any exception, such as destpoint + 1 running past the last vertex, is swallowed,
                ' and that station keeps its current position for this call.
                Try

                    Dim count As Double = 0
                    For i As Integer = 0 To selectedpoint
                        If Points(i).Shape = 1 Then
                            count = count + 1
                        End If
                        If Points(i).Shape = 0 Then
                            count = 0
                        End If
                    Next
                    Dim quotient As Integer
                    quotient = count / 2
                    Dim arcnumber As Integer
                    arcnumber = count - quotient * 2
                    Dim arcpointlist As New System.Collections.Generic.List(Of Node3D)
                    Dim pointtechang As New Node3D
                    pointtechang.X = pointx
                    pointtechang.Y = pointy
                    Select Case arcnumber

                        Case 0
                            If Points(selectedpoint).Shape = 0 Then
                                arcpointlist = ArcPoints(pointtechang, Points(selectedpoint + 2).Point, Points(selectedpoint + 1).Point, 1, Multiplier)
                            ElseIf Points(selectedpoint).Shape = 1 Then
                                arcpointlist = ArcPoints(Points(selectedpoint - 2).Point, pointtechang, Points(selectedpoint - 1).Point, 1, Multiplier)
                            End If
                        Case -1
                            arcpointlist = ArcPoints(Points(selectedpoint - 1).Point, Points(selectedpoint + 1).Point, pointtechang, 1, Multiplier)
                        Case 1
                            arcpointlist = ArcPoints(Points(selectedpoint - 1).Point, Points(selectedpoint + 1).Point, pointtechang, 1, Multiplier)

                    End Select
                    Dim arcdistancetemp As Double = Nothing

                    ' Finds the first vertex where the rebuilt arc's running length passes the
                    ' stored arcdistance. If none does, destpoint stays 0.
                    arcdistancetemp = arcdistance(Stationnum2)
                    Dim arclength As Double = Nothing
                    Dim destpoint As Integer = Nothing
                    For i As Integer = 1 To arcpointlist.Count - 1
                        arclength = arclength + Math.Sqrt((arcpointlist(i).X - arcpointlist(i - 1).X) ^ 2 + (arcpointlist(i).Y - arcpointlist(i - 1).Y) ^ 2)
                        If arclength > arcdistancetemp Then
                            destpoint = i
                            Exit For
                        End If
                    Next
                    ' arcdistance1 is the overshoot past the stored distance. For destpoint > 0
                    ' the new reference is moved that far from the vertex in the direction from
                    ' the next vertex to this one, back along the arc; with destpoint 0 it is
                    ' moved forward from vertex 0. Example: vertices 5 apart on a straight run
                    ' with 12 stored: the length reaches 15 at vertex 3, so the reference goes 3
                    ' back from vertex 3.
                    Dim arcdistance1 As Double = Math.Abs(arcdistancetemp - arclength)
                    Dim anglearc1 As Double = Nothing
                    Dim pointtemp As New Point
                    Dim ATan2temp As Double = Nothing
                    Dim pointtempstat As New Point
                    Dim point1X As Double = Nothing
                    Dim point1Y As Double = Nothing
                    Dim anglechange As Double = 0
                    Dim firstpart As Boolean = True
                    Dim datumpoint As New Point

                    If destpoint > 0 Then
                        anglearc1 = ATan2(arcpointlist(destpoint).Y - arcpointlist(destpoint + 1).Y, arcpointlist(destpoint).X - arcpointlist(destpoint + 1).X)
                        pointtempstat.X = selectedstationsArc(Stationnum2).PointOfRef.X - arcpointlist(destpoint).X
                        pointtempstat.Y = selectedstationsArc(Stationnum2).PointOfRef.Y - arcpointlist(destpoint).Y
                        ATan2temp = ATan2(pointtempstat.Y, pointtempstat.X)
                        point1X = arcdistance1 * Math.Cos(anglearc1) + arcpointlist(destpoint).X
                        point1Y = arcdistance1 * Math.Sin(anglearc1) + arcpointlist(destpoint).Y
                        datumpoint.X = point1X
                        datumpoint.Y = point1Y
                    Else
                        anglearc1 = ATan2(arcpointlist(destpoint + 1).Y - arcpointlist(destpoint).Y, arcpointlist(destpoint + 1).X - arcpointlist(destpoint).X)
                        pointtempstat.X = selectedstationsArc(Stationnum2).PointOfRef.X - arcpointlist(destpoint).X
                        pointtempstat.Y = selectedstationsArc(Stationnum2).PointOfRef.Y - arcpointlist(destpoint).Y
                        ATan2temp = ATan2(pointtempstat.Y, pointtempstat.X)
                        point1X = arcdistance1 * Math.Cos(anglearc1) + arcpointlist(destpoint).X
                        point1Y = arcdistance1 * Math.Sin(anglearc1) + arcpointlist(destpoint).Y
                        datumpoint.X = point1X
                        datumpoint.Y = point1Y
                    End If
                    anglechange = anglearc1
                    ' Each outline point keeps its distance from the reference and is turned by
                    ' the difference between the new direction anglearc1 and the direction stored
                    ' in anglearc at selection.
                    For Stationnum = 0 To Stations(movingstationlistsArc(Stationnum2)).Points.Count - 1
                        pointtemp.X = selectedstationsArc(Stationnum2).Points(Stationnum).Point.X - selectedstationsArc(Stationnum2).PointOfRef.X
                        pointtemp.Y = selectedstationsArc(Stationnum2).Points(Stationnum).Point.Y - selectedstationsArc(Stationnum2).PointOfRef.Y

                        Dim ATan2temp2 As Double = ATan2(pointtemp.Y, pointtemp.X)
                        ATan2temp2 = ATan2temp2 + (anglearc1 - anglearc(Stationnum2))
                        Dim tempstationdistance1 As Double = Math.Sqrt(pointtemp.X ^ 2 + pointtemp.Y ^ 2)
                        vector3.X = tempstationdistance1 * Math.Cos(ATan2temp2) + datumpoint.X
                        vector3.Y = tempstationdistance1 * Math.Sin(ATan2temp2) + datumpoint.Y
                        Stations(movingstationlistsArc(Stationnum2)).Points(Stationnum).Point.X = vector3.X
                        Stations(movingstationlistsArc(Stationnum2)).Points(Stationnum).Point.Y = vector3.Y
                        Stations(movingstationlistsArc(Stationnum2)).PointOfRef.X = datumpoint.X
                        Stations(movingstationlistsArc(Stationnum2)).PointOfRef.Y = datumpoint.Y
                    Next


                Catch ex As Exception

                End Try

            Next
        End Sub

        ''' <summary>
        ''' Planar distance between two nodes in X and Y, ignoring Z. No return type is declared, so
        ''' callers receive it as Object.
        ''' </summary>
        Public Function det(ByVal point1 As Node3D, ByVal point2 As Node3D)
            Dim dirtymjdistance As Double = Math.Sqrt((point1.X - point2.X) ^ 2 + (point1.Y - point2.Y) ^ 2)

            Return dirtymjdistance

        End Function

        ''' <summary>
        ''' Draws the ground profile as a polyline. Horizontal position comes from StationX and
        ''' vertical from GroundEL, using Ymax − elevation so higher ground appears higher on
        ''' screen. Fewer than two points draws nothing.
        ''' </summary>
        Public Sub DrawGround(ByVal g As System.Drawing.Graphics, ByVal MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, MyPen As Pen)

            If Points.Count <= 1 Then Exit Sub
            ' Pixel positions are rounded on assignment to Integer. Example: Xo 5, Xmin 0, ScaleX
            ' 2 and StationX 10 give x 25.
            Dim x0 As Integer = Xo + (Points(0).StationX - MyG.Xmin) * MyG.ScaleX
            Dim y0 As Integer = Yo + (MyG.Ymax - Points(0).GroundEL) * MyG.ScaleY
            Dim x1 As Integer, y1 As Integer
            For i As Integer = 1 To Points.Count - 1
                x1 = Xo + (Points(i).StationX - MyG.Xmin) * MyG.ScaleX
                y1 = Yo + (MyG.Ymax - Points(i).GroundEL) * MyG.ScaleY
                g.DrawLine(MyPen, x0, y0, x1, y1)
                ' Each segment starts where the previous one ended.
                x0 = x1 : y0 = y1
            Next

        End Sub


    End Class
End Module
End Namespace
