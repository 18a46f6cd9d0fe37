' Maps plan positions onto stations along the alignment, inserts nodes by station, and builds or
' replaces vertical profile segments in VerticalProfiles. It also totals alignment, tunnel and
' station quantities, rebuilds Points from outside geometry, and holds the AlignmentNode record
' with unit scaling and XML output. Most station lookups compare against the StationX values of
' Points, so those values must be filled (SetStationXatPoints) and ascending before the lookups
' run. FindMatchingVerticalProfile is the shared lookup that both profile setters use to decide
' whether to overwrite a segment, add a new collection, or leave the profile alone.
Namespace DEEPEX2014
Partial Module MOD_SubwayAlignment

    Partial Public Class SubwayAlignment

        ''' <summary>
        ''' Sets the template's station from its reference point, then refines it by shape type. For
        ''' type 2 the reference point moves to the outline/alignment crossing with the smallest
        ''' station. For type 1 it moves to the average of the outline nodes. Any other type keeps
        ''' the first projection; the returned value always equals the station stored on the
        ''' template.
        ''' </summary>
        Public Function GetSetStationXpos(ByRef o As StationTemplate) As Double
            Dim STATIONX As Double
            STATIONX = GetNodeStationAtProjection(o.PointOfRef)
            o.StationLengthPosition = STATIONX
            Dim mypathNodes As List(Of Node3D)
            Dim mypath As List(Of Node3D)
            mypath = GenerateFullPathPointListWithElevations(0)
            mypathNodes = o.GenerateNodes()
            Select Case o.GENERAL_SHAPE_TYPE
                ' Every outline segment is tested against every path segment, so the cost grows
                ' with the product of the two node counts. If no crossing is found, the initial
                ' projection stays in place.
                Case 2 'find first intersection to the alignment
                    If mypathNodes Is Nothing = False Then
                        Dim newNodesList As New List(Of Node3D)

                        For i = 0 To mypathNodes.Count - 2
                            For j = 0 To mypath.Count - 2
                                Dim myinter As New Node3D
                                Dim Rint As Boolean = LineSegmentsIntesect(mypathNodes(i), mypathNodes(i + 1), mypath(j), mypath(j + 1), myinter)
                                If Rint = True Then
                                    newNodesList.Add(myinter.Clone)
                                End If
                            Next
                        Next

                        If newNodesList Is Nothing = False Then
                            If newNodesList.Count > 0 Then
                                ' Keeps the crossing with the lowest station, which is the first
                                ' point along the alignment where the outline meets it.
                                Dim STPOSMin As Double = GetNodeStationAtProjection(newNodesList(0))
                                Dim IndexMin As Integer = 0
                                If newNodesList.Count > 1 Then
                                    For i = 1 To newNodesList.Count - 1
                                        Dim stPos As Double = GetNodeStationAtProjection(newNodesList(i))
                                        If stPos < STPOSMin Then
                                            IndexMin = i
                                            STPOSMin = stPos
                                        End If
                                    Next
                                End If
                                o.PointOfRef = newNodesList(IndexMin).Clone
                                o.StationLengthPosition = STPOSMin
                                STATIONX = STPOSMin
                            End If
                        End If
                    End If
                Case 1

                    ' Averages X and Y of nodes 0 to Count-2, leaving the last node out. For the
                    ' outline (0,0),(4,0),(4,2),(0,2),(0,0), counter ends at 4 and the centre is
                    ' (8/4, 4/4) = (2,1). Z keeps the old reference elevation.
                    Dim cc As Node3D = mypathNodes(0).Clone
                    Dim counter As Integer = 1
                    For i = 1 To mypathNodes.Count - 2
                        counter += 1
                        cc.X += mypathNodes(i).X
                        cc.Y += mypathNodes(i).Y
                    Next

                    cc.X *= (1 / counter)
                    cc.Y *= (1 / counter)
                    cc.Z = o.PointOfRef.Z
                    o.PointOfRef = cc.Clone
                    STATIONX = GetNodeStationAtProjection(o.PointOfRef)
                    o.StationLengthPosition = STATIONX


            End Select

            Return STATIONX
        End Function
        ''' <summary>
        ''' Returns False when the station has no node, when that node coincides in plan with an
        ''' existing point, or when no pair of neighbours strictly brackets MyX. A station equal to
        ''' an existing StationX therefore inserts nothing. The new node takes the shape of the
        ''' point that follows it, and its ground elevation comes from Find_VALinBetweenX applied to
        ''' the two neighbours.
        ''' </summary>
        Public Function InsertNodeAtStationX(ByRef MyX As Double) As Boolean
            Dim MyNode As Node3D = GetNodeAtStationX(MyX)
            If MyNode Is Nothing Then Return False
            Dim exindex As Integer = GetMatchingExactNodePointIndex(MyNode)
            If exindex >= 0 Then Return False

            ' The first bracketing pair wins, so Points must be ordered by ascending StationX.
            For i = 1 To Points.Count - 1
                If MyX > Points(i - 1).StationX And MyX < Points(i).StationX Then
                    'insert item i
                    Dim newA As New AlignmentNode
                    newA.Point = MyNode.Clone
                    newA.Shape = Points(i).Shape
                    newA.StationX = MyX
                    newA.GroundEL = Find_VALinBetweenX(MyX, Points(i - 1).StationX, Points(i - 1).GroundEL, Points(i).StationX, Points(i).GroundEL)
                    Points.Insert(i, newA)
                    Return True
                End If
            Next
            Return False

        End Function
        ''' <summary>
        ''' Stations outside 0 to the last point's StationX give Nothing. Path stations come from
        ''' GenerateXpos, and a match to 4 decimals returns a copy of that path node. Otherwise the
        ''' bracketing pair is found and the node is placed lfromLast along from the earlier one.
        ''' For path stations [0, 30, 50] and MyX 40, i is 2 and the node lies 10 along from path
        ''' node 1 toward node 2.
        ''' </summary>
        Public Function GetNodeAtStationX(ByRef MyX As Double) As Node3D
            If MyX < 0 Then Return Nothing
            If MyX > Points(Points.Count - 1).StationX Then Return Nothing
            Dim myPath As List(Of Node3D) = GenereratePathPointList()
            Dim myXpos As List(Of Double) = GenerateXpos(myPath)
            For i = 0 To myXpos.Count - 1
                If Math.Round(myXpos(i), 4) = Math.Round(MyX, 4) Then Return myPath(i).Clone
            Next
            For i = 1 To myXpos.Count - 1
                If MyX < myXpos(i) And MyX > myXpos(i - 1) Then
                    Dim lfromLast As Double = MyX - myXpos(i - 1)
                    Dim newpos As New Node3D
                    Dim Pt1 As Node3D = myPath(i - 1).Clone
                    Dim pt2 As Node3D = myPath(i).Clone

                    If Find_NodeBetweenNodes3D(Pt1, pt2, lfromLast, newpos, False) = True Then

                        Return newpos
                    End If
                End If
            Next

            Return Nothing
        End Function
        ''' <summary>
        ''' Returns the index of the first point that matches MyNode in plan per NodesMatchPlan, or
        ''' -1 when there is no match or Points is empty.
        ''' </summary>
        Public Function GetMatchingExactNodePointIndex(ByRef MyNode As Node3D) As Integer
            If Points.Count = 0 Then Return -1
            For i = 0 To Points.Count - 1
                If NodesMatchPlan(MyNode, Points(i).Point, False) = True Then Return i
            Next
            Return -1
        End Function
        ''' <summary>
        ''' Compares stations rounded to 5 decimals, so 12.345678 and 12.345681 both become 12.34568
        ''' and match. This is one decimal finer than the check in GetNodeAtStationX.
        ''' </summary>
        Public Function GetMatchingExactNodeIndexAtStationpos(ByRef MyX As Double) As Integer
            If Points.Count = 0 Then Return -1
            For i = 0 To Points.Count - 1
                If Math.Round(Points(i).StationX, 5) = Math.Round(MyX, 5) Then Return i
            Next
            Return -1
        End Function
        ''' <summary>
        ''' Writes one straight segment starting at (Xpos1, EL1), with MySlopeP given as a ratio and
        ''' stored ×100 in SLOPE_PERCENT. For Xpos1 100, Xpos2 150, EL1 20 and MySlopeP -0.02, PT2
        ''' sits at Z 19 and SLOPE_PERCENT is -2.
        ''' </summary>
        Public Sub SetOrAdjustElevationProfile(ByRef Xpos1 As Double, ByRef Xpos2 As Double, ByRef EL1 As Double, ByRef MySlopeP As Double)
            Dim myfound1, myfound2 As List(Of PairItemSelection)
            myfound1 = New List(Of PairItemSelection)
            myfound2 = New List(Of PairItemSelection)
            myfound1 = FindMatchingVerticalProfile(Xpos1)
            myfound2 = FindMatchingVerticalProfile(Xpos2)



            ' Neither end lies inside any existing segment, so a new collection holding just this
            ' line is added.
            If myfound1.Count = 0 And myfound2.Count = 0 Then
                Dim mycollection As New VerticalAlignmentCollection
                Dim myLine As New VerticalAlignmentLine
                myLine.TYPE_Z = VerticalAlignmentTYPES_Z.LINE
                myLine.END_PT_DEFINITION = 1
                myLine.PT1.STATION = Xpos1
                myLine.PT1.POS.Z = EL1

                myLine.PT2.STATION = Xpos2
                myLine.PT2.POS.Z = EL1 + (Xpos2 - Xpos1) * MySlopeP
                myLine.SLOPE_PERCENT = MySlopeP * 100
                mycollection.Segment.Add(myLine)
                VerticalProfiles.Add(mycollection)
            Else
                If myfound1.Count = 1 And myfound2.Count = 1 Then
                    ' Both ends fall in the same single segment, so that segment is overwritten in
                    ' place and keeps its position in its collection.
                    If myfound1(0).Index1 = myfound2(0).Index1 And myfound1(0).Index2 = myfound2(0).Index2 Then
                        Dim mycollection As VerticalAlignmentCollection = VerticalProfiles(myfound1(0).Index1)
                        Dim myLine As VerticalAlignmentLine = mycollection.Segment(myfound1(0).Index2)

                        myLine.TYPE_Z = VerticalAlignmentTYPES_Z.LINE
                        myLine.END_PT_DEFINITION = 1
                        myLine.PT1.STATION = Xpos1
                        myLine.PT1.POS.Z = EL1

                        myLine.PT2.STATION = Xpos2
                        myLine.PT2.POS.Z = EL1 + (Xpos2 - Xpos1) * MySlopeP
                        myLine.SLOPE_PERCENT = MySlopeP * 100
                    Else

                        ' Each end falls in exactly one segment but in different ones, so the line
                        ' goes into a new collection and the existing segments stay as they are.
                        Dim mycollection As New VerticalAlignmentCollection
                        Dim myLine As New VerticalAlignmentLine
                        myLine.TYPE_Z = VerticalAlignmentTYPES_Z.LINE
                        myLine.END_PT_DEFINITION = 1
                        myLine.PT1.STATION = Xpos1
                        myLine.PT1.POS.Z = EL1

                        myLine.PT2.STATION = Xpos2
                        myLine.PT2.POS.Z = EL1 + (Xpos2 - Xpos1) * MySlopeP
                        myLine.SLOPE_PERCENT = MySlopeP * 100
                        mycollection.Segment.Add(myLine)
                        VerticalProfiles.Add(mycollection)
                    End If
                Else
                End If
            End If
        End Sub
        ''' <summary>
        ''' Builds one segment per consecutive pair of PT, with PT(i) at Xpos(i). Xpos needs at
        ''' least one entry and as many entries as PT, and three points give two segments.
        ''' END_PT_DEFINITION is 0 here and full node positions are copied, unlike the single-slope
        ''' setter. Only the first and last stations decide which case applies.
        ''' </summary>
        Public Sub SetOrAdjustElevationProfileMoveDZ(ByRef Xpos As List(Of Double), ByRef PT As List(Of Node3D), ByRef DZ As Double)
            Dim myfound1, myfound2 As List(Of PairItemSelection)
            myfound1 = New List(Of PairItemSelection)
            myfound2 = New List(Of PairItemSelection)
            Dim xpos1 As Double = Xpos(0)
            Dim xpos2 As Double = Xpos(Xpos.Count - 1)
            myfound1 = FindMatchingVerticalProfile(xpos1)
            myfound2 = FindMatchingVerticalProfile(xpos2)



            If myfound1.Count = 0 And myfound2.Count = 0 Then
                Dim mycollection As New VerticalAlignmentCollection

                For i = 0 To PT.Count - 2
                    Dim myLine As New VerticalAlignmentLine
                    myLine.TYPE_Z = VerticalAlignmentTYPES_Z.LINE
                    myLine.END_PT_DEFINITION = 0
                    myLine.PT1.STATION = Xpos(i)
                    myLine.PT1.POS = PT(i).Clone

                    myLine.PT2.STATION = Xpos(i + 1)
                    myLine.PT2.POS = PT(i + 1).Clone
                    mycollection.Segment.Add(myLine)
                Next

                VerticalProfiles.Add(mycollection)
            Else
                If myfound1.Count = 1 And myfound2.Count = 1 Then
                    ' When both ends fall in the same segment, the whole collection holding it is
                    ' cleared and refilled with the new segments, so its other segments are
                    ' removed too.
                    If myfound1(0).Index1 = myfound2(0).Index1 And myfound1(0).Index2 = myfound2(0).Index2 Then
                        Dim mycollection As VerticalAlignmentCollection = VerticalProfiles(myfound1(0).Index1)
                        mycollection.Segment.Clear()
                        For i = 0 To PT.Count - 2
                            Dim myLine As New VerticalAlignmentLine
                            myLine.TYPE_Z = VerticalAlignmentTYPES_Z.LINE
                            myLine.END_PT_DEFINITION = 0
                            myLine.PT1.STATION = Xpos(i)
                            myLine.PT1.POS = PT(i).Clone

                            myLine.PT2.STATION = Xpos(i + 1)
                            myLine.PT2.POS = PT(i + 1).Clone
                            mycollection.Segment.Add(myLine)
                        Next

                    Else

                        Dim mycollection As New VerticalAlignmentCollection
                        For i = 0 To PT.Count - 2
                            Dim myLine As New VerticalAlignmentLine
                            myLine.TYPE_Z = VerticalAlignmentTYPES_Z.LINE
                            myLine.END_PT_DEFINITION = 0
                            myLine.PT1.STATION = Xpos(i)
                            myLine.PT1.POS = PT(i).Clone

                            myLine.PT2.STATION = Xpos(i + 1)
                            myLine.PT2.POS = PT(i + 1).Clone
                            mycollection.Segment.Add(myLine)
                        Next
                        VerticalProfiles.Add(mycollection)
                    End If
                Else
                End If
            End If
        End Sub
        ''' <summary>
        ''' Lists every (collection, segment) pair whose station range contains xPos1, with both
        ''' ends inclusive. A station on the shared end of two consecutive segments returns two
        ''' hits, which the setters above treat as a no-change case. The range test assumes
        ''' PT1.STATION is not greater than PT2.STATION.
        ''' </summary>
        Public Function FindMatchingVerticalProfile(ByRef xPos1 As Double) As List(Of PairItemSelection)
            Dim myfound As New List(Of PairItemSelection)
            If VerticalProfiles.Count = 0 Then Return myfound
            Dim i11 As Integer = -1
            Dim i12 As Integer = -1
            For Each mycol As VerticalAlignmentCollection In VerticalProfiles
                i11 += 1
                i12 = -1
                For Each myline As VerticalAlignmentLine In mycol.Segment
                    i12 += 1
                    If xPos1 >= myline.PT1.STATION And xPos1 <= myline.PT2.STATION Then
                        myfound.Add(New PairItemSelection With {.Index1 = i11, .Index2 = i12})

                    End If
                Next

            Next

            Return myfound
        End Function
        ''' <summary>
        ''' Produces one running plan distance per node, starting at 0. The final entry is not the
        ''' summed last leg; it is the last point's StationX. For plan legs 10, 20, 15 across four
        ''' nodes, the result is [0, 10, 30, last StationX]. A single node still yields two entries.
        ''' </summary>
        Public Function GenerateXpos(ByRef v As List(Of Node3D)) As List(Of Double)
            Dim x As New List(Of Double)
            x.Add(0)

            For i = 1 To v.Count - 2
                x.Add(x(i - 1) + Node_DistancePlan(v(i - 1), v(i)))
            Next
            x.Add(Points(Points.Count - 1).StationX)

            Return x
        End Function

        ''' <summary>
        ''' Copies each selected option group from o to every station in Stations, o included if it
        ''' is listed there.
        ''' </summary>
        Public Sub MatchBasicOptToAllStations(ByRef o As StationTemplate, ByVal OptMatchSuppH As Boolean, ByVal OptMatchRockEmbed As Boolean, ByVal OptMatchExcMode As Boolean)
            If OptMatchExcMode = True Then
                For Each k As StationTemplate In Stations
                    k.ExcavateToCloseRock = o.ExcavateToCloseRock
                Next
            End If
            If OptMatchSuppH = True Then
                For Each k As StationTemplate In Stations
                    k.SupportUserH = o.SupportUserH

                    k.SupportElMode = o.SupportElMode
                Next
            End If

            If OptMatchRockEmbed = True Then
                For Each k As StationTemplate In Stations
                    k.WallEmbedUserRock = o.WallEmbedUserRock
                    k.WALL_EMBED_TYPE = o.WALL_EMBED_TYPE
                Next
            End If

        End Sub
        ''' <summary>
        ''' Sums plan distances between consecutive generated nodes, ignoring Z. It returns 0 when
        ''' there are no nodes or only one.
        ''' </summary>
        Public Function GetLength() As Double
            Dim mypoints As List(Of Node3D) = GenerateNodes()
            If mypoints Is Nothing Then Return 0
            If mypoints.Count <= 1 Then Return 0
            Dim xtot As Double
            For i = 1 To mypoints.Count - 1
                xtot += Node_DistancePlan(mypoints(i - 1), mypoints(i))
            Next
            Return xtot


        End Function


        ''' <summary>
        ''' A section with STATION_DEF 0 counts the full alignment length; any other value counts
        ''' STATION2 minus STATION1, and TYPE 1 doubles either. A full-length TYPE 1 section on a
        ''' 500 alignment plus a 100 to 250 section gives 1000 + 150 = 1150. A zero total, including
        ''' the no-section case, falls back to the alignment length.
        ''' </summary>
        Public Function GetTotalTunnelLength() As Double
            Dim xSubAlign As Double = GetLength()

            Dim RES As Double
            For Each oct As SubwayConstructionSection In ConstructionSections
                Dim L As Double
                If oct.STATION_DEF = 0 Then
                    L = xSubAlign
                Else
                    L = (oct.STATION2 - oct.STATION1)
                End If
                If oct.TYPE = 1 Then
                    L *= 2
                End If
                RES += L
            Next
            If RES = 0 Then RES = xSubAlign
            Return RES
        End Function

        ''' <summary>
        ''' Multiplies each station's area by a floor count of CInt(depth / DeltaZtunnel), falling
        ''' back to defFloorH when depth is not positive. UnitSystem 1 switches both constants.
        ''' </summary>
        Public Function GetTotalStationAreaForAllFloors(ByRef MyI As ProjectInformation) As Double
            Dim zTotArea As Double
            Dim DeltaZtunnel As Integer = 8
            Dim defFloorH As Double = 23
            If MyI.UnitSystem = 1 Then
                DeltaZtunnel = 25
                defFloorH = 65
            End If
            For Each o As StationTemplate In Stations

                Dim Myarea As Double = o.ReturnArea
                Dim NFloors As Double = o.Depth
                If NFloors <= 0 Then NFloors = defFloorH
                ' CInt rounds to the nearest integer, with halves going to the even one. A default
                ' depth of 23 over 8 gives 2.875 and becomes 3, while a depth of 20 gives 2.5 and
                ' becomes 2.
                Dim FloorCount As Integer = CInt(NFloors / DeltaZtunnel)

                Myarea *= FloorCount


                zTotArea += Myarea
            Next

            Return zTotArea
        End Function
        ''' <summary>
        ''' Rebuilds Points from the polyline vertices, with any nonzero bulge marking a curve node.
        ''' Stations are then recomputed from the new geometry.
        ''' </summary>
        Public Sub GenerateFromSpolyline(ByRef s As CalnotoCad.sPolylineType)
            Points.Clear()
            For Each v In s.vertex
                Dim Myp As New AlignmentNode
                Myp.Point.X = v.x
                Myp.Point.Y = v.y
                Myp.Point.Z = v.z
                If v.bulge = 0 Then
                    Myp.Shape = AlignmentNode.SHAPE_LINE
                Else
                    Myp.Shape = AlignmentNode.SHAPE_CURVE
                End If
                Points.Add(Myp)
            Next
            SetStationXatPoints()
        End Sub

        ''' <summary>
        ''' Points is cleared even when x is Nothing. z must have at least as many entries as x.
        ''' Every node takes the same Y, the first stage's wall Y. StationX and Shape are left at
        ''' their defaults because no station pass runs here.
        ''' </summary>
        Public Sub SetFromLine2D(ByVal x() As Double, ByVal z() As Double, ByRef DS As DesignSection)
            Points.Clear()
            If x Is Nothing Then Exit Sub
            Dim Imax As Integer = x.GetUpperBound(0)
            For i = 0 To Imax
                Dim MyP As New AlignmentNode
                MyP.Point.X = x(i)
                MyP.Point.Z = z(i)
                MyP.Point.Y = DS.Staging(0).MyWall.Y
                Points.Add(MyP)
            Next
        End Sub


        ''' <summary>
        ''' Builds the vertical profile of a drilled crossing as up to five elements. These are a
        ''' straight run down from the first point at ExitAngle, a curve of radius Rexit to
        ''' ELcenter, a level run at ELcenter, a curve of radius Rentry, and a straight run up to
        ''' the last point at EntryAngle. Tangent-based stations are set first, then the curve
        ''' centres are solved and the stations are reset from them.
        ''' </summary>
        Public Function SetVerticalAlignmentSectionsTypicalHDD(ByRef Lentry As Double, ByRef EntryAngle As Double, ByRef Lexit As Double, ByRef ExitAngle As Double, ByRef Rentry As Double, ByRef Rexit As Double, ByRef ELcenter As Double)
            Dim myLine1 As New VerticalAlignmentLine With {.TYPE_GENERAL = VerticalAlignmentTYPES_GENERAL.Line}
            Dim myline2 As New VerticalAlignmentLine With {.TYPE_GENERAL = VerticalAlignmentTYPES_GENERAL.Curve}
            Dim myline3 As New VerticalAlignmentLine With {.TYPE_GENERAL = VerticalAlignmentTYPES_GENERAL.Line}
            Dim myline4 As New VerticalAlignmentLine With {.TYPE_GENERAL = VerticalAlignmentTYPES_GENERAL.Curve}
            Dim myline5 As New VerticalAlignmentLine With {.TYPE_GENERAL = VerticalAlignmentTYPES_GENERAL.Line}

            Dim ilast As Integer = Points.Count - 1
            ' Stations are refreshed first so the last point's StationX is the current end
            ' station; Points must not be empty.
            SetStationXatPoints()
            Dim XlastPoint As Double = Points(ilast).StationX

            'exit Curve
            myLine1.PT1.STATION = 0
            myLine1.PT1.POS.Z = Points(0).Point.Z
            myLine1.SLOPE_PERCENT = -Math.Tan(RAD(ExitAngle)) * 100
            ' Splits the run length Lexit into its horizontal part (station) and its vertical
            ' drop, using the absolute cosine and sine.
            myLine1.PT2.STATION = Lexit * Math.Abs(Math.Cos(RAD(ExitAngle)))
            myLine1.PT2.POS.Z = myLine1.PT1.POS.Z - Lexit * Math.Abs(Math.Sin(RAD(ExitAngle)))


            myline2.PT1.STATION = myLine1.PT2.STATION
            myline2.PT1.POS.Z = myLine1.PT2.POS.Z
            myline2.SLOPE_PERCENT = myLine1.SLOPE_PERCENT
            myline2.PT1.SLOPE_PERCENT = myline2.SLOPE_PERCENT
            myline2.PT2.POS.Z = ELcenter
            myline2.PT2.STATION = myline2.PT1.STATION + Math.Abs(Rexit * Math.Cos(RAD(ExitAngle)))
            myline2.PT2.SLOPE_PERCENT = 0
            myline2.Radius = Rexit


            'entry curve
            myline5.PT2.STATION = XlastPoint
            myline5.PT2.POS.Z = Points(ilast).Point.Z
            myline5.SLOPE_PERCENT = Math.Tan(RAD(EntryAngle)) * 100

            myline5.PT1.STATION = XlastPoint - Lentry * Math.Abs(Math.Cos(RAD(EntryAngle)))
            myline5.PT1.POS.Z = myline5.PT2.POS.Z - Lentry * Math.Abs(Math.Sin(RAD(EntryAngle)))


            myline4.PT2.STATION = myline5.PT1.STATION
            myline4.PT2.POS.Z = myline5.PT1.POS.Z
            myline4.SLOPE_PERCENT = 0
            myline4.PT1.STATION = myline4.PT2.STATION - Math.Abs(Rentry * Math.Cos(RAD(EntryAngle)))
            myline4.PT1.POS.Z = ELcenter
            myline4.Radius = Rentry

            'horizontal link
            myline3.PT1.STATION = myline2.PT2.STATION
            myline3.PT1.POS.Z = ELcenter
            myline3.PT2.STATION = myline4.PT1.STATION
            myline3.PT2.POS.Z = ELcenter


            'solve circles 
            Dim L1 As Double = (myLine1.PT1.STATION + (myLine1.PT1.POS.Z - ELcenter) / Math.Tan(RAD(ExitAngle)))
            Dim MP1 As New PointF With {.X = 0, .Y = myLine1.PT1.POS.Z}
            Dim MP2 As New PointF With {.X = L1, .Y = ELcenter}
            Dim CenterofCircle As PointF
            FindCircleCenterWithRadiusDK(MP1, MP2, New PointF With {.X = L1 * 10, .Y = ELcenter}, Rexit, CenterofCircle)

            ' The exit tangent point is set Rexit·sin(angle) before the solved centre's station.
            ' The exit run is then re-ended there, and its end Z is recomputed so the run keeps
            ' its slope.
            Dim XLexit As Double = CenterofCircle.X - Math.Sin(RAD(ExitAngle)) * Rexit
            Dim XPCIexit As Double = CenterofCircle.X
            myLine1.PT1.STATION = 0
            myLine1.PT2.POS.Z = myLine1.PT1.POS.Z - XLexit * Math.Abs(Math.Tan(RAD(ExitAngle)))
            myLine1.PT2.STATION = XLexit
            myLine1.PT1.SLOPE_PERCENT = myLine1.SLOPE_PERCENT
            myLine1.PT2.SLOPE_PERCENT = myLine1.SLOPE_PERCENT

            myline2.SLOPE_PERCENT = myLine1.SLOPE_PERCENT
            myline2.PT1.STATION = XLexit
            myline2.PT1.SLOPE_PERCENT = myLine1.SLOPE_PERCENT
            myline2.PT1.POS.Z = myLine1.PT2.POS.Z

            myline2.PT2.POS.Z = ELcenter
            ' The exit curve now ends at the centre's station, where it meets ELcenter level.
            myline2.PT2.STATION = CenterofCircle.X
            myline2.Radius = Rexit

            'entry curve and line4

            Dim L2 As Double = (XlastPoint - (myline5.PT2.POS.Z - ELcenter) / Math.Tan(RAD(EntryAngle)))
            Dim MP1E As New PointF With {.X = 0, .Y = ELcenter}
            Dim MP2E As New PointF With {.X = L2, .Y = ELcenter}
            Dim CenterofCircleEntry As PointF
            FindCircleCenterWithRadiusDK(MP1E, MP2E, New PointF With {.X = XlastPoint, .Y = Points(ilast).Point.Z}, Rentry, CenterofCircleEntry)


            ' If the solved entry centre lies before the start of the exit curve, the entry curve
            ' starts there instead. Otherwise it starts at the centre's station. Either way its
            ' end is placed from the centre using Rentry and EntryAngle.
            If CenterofCircleEntry.X < myline2.PT1.STATION Then
                '==> take the exact horizontal place for line 4 and just hook it at the beggining of the second curve
                myline4.PT1.STATION = myline2.PT1.STATION
                myline4.PT1.POS.Z = ELcenter
                myline4.Radius = Rentry
                myline4.SLOPE_PERCENT = 0
                myline4.PT2.STATION = CenterofCircleEntry.X + Rentry * Math.Sin(RAD(EntryAngle))
                myline4.PT2.POS.Z = CenterofCircleEntry.Y - Rentry * Math.Cos(RAD(EntryAngle))
                myline4.PT1.SLOPE_PERCENT = 0
                myline4.PT2.SLOPE_PERCENT = myline5.SLOPE_PERCENT
            Else

                myline4.PT1.STATION = CenterofCircleEntry.X
                myline4.PT1.POS.Z = ELcenter
                myline4.Radius = Rentry
                myline4.SLOPE_PERCENT = 0
                myline4.PT2.STATION = CenterofCircleEntry.X + Rentry * Math.Sin(RAD(EntryAngle))
                myline4.PT2.POS.Z = CenterofCircleEntry.Y - Rentry * Math.Cos(RAD(EntryAngle))
                myline4.PT1.SLOPE_PERCENT = 0
                myline4.PT2.SLOPE_PERCENT = myline5.SLOPE_PERCENT


            End If
            ' The entry run is re-anchored so it starts where the entry curve ends, keeping the
            ' chain continuous.
            myline5.PT1.STATION = myline4.PT2.STATION
            myline5.PT1.POS.Z = myline4.PT2.POS.Z

            'link horizontal redefine 
            myline3.PT1.STATION = myline2.PT2.STATION
            myline3.PT1.POS.Z = ELcenter
            myline3.PT2.STATION = myline4.PT1.STATION
            myline3.PT2.POS.Z = ELcenter

            Dim lout As New List(Of VerticalAlignmentLine)
            lout.Add(myLine1)
            lout.Add(myline2)
            ' The level link is kept only when it has positive length. If the exit curve ends at
            ' 120 and the entry curve starts at 120, the result has four elements.
            If myline3.PT2.STATION > myline3.PT1.STATION Then
                lout.Add(myline3)
            End If

            lout.Add(myline4)
            lout.Add(myline5)


            Return lout
        End Function

        ''' <summary>
        ''' Returns the lowest Z among Points, or 0 when Points is empty, so an empty list cannot be
        ''' told apart from a real elevation of 0.
        ''' </summary>
        Public Function ReturnMinPointElevation() As Double
            If Points.Count > 0 Then
                Dim minEL As Double = Points(0).Point.Z
                For i = 0 To Points.Count - 1
                    minEL = Math.Min(minEL, Points(i).Point.Z)
                Next
                Return minEL
            End If
            Return 0
        End Function

        ''' <summary>
        ''' Checks stages 0 through Nst inclusive and returns the first one StageManager reports as
        ''' active, or -1 if there is none.
        ''' </summary>
        Public Function ReturnFirstActiveStage(ByRef Nst As Integer) As Integer
            For i = 0 To Nst
                If StageManager.IsActive(i) = True Then Return i

            Next

            Return -1

        End Function

    End Class
    Partial Public Class AlignmentNode

        ''' <summary>
        ''' Plan and elevation position of the node; every constructor sets it to a Node3D.
        ''' </summary>
        Public Point As Node3D

        ''' <summary>
        ''' Ground elevation at this node; InsertNodeAtStationX fills it from the two neighbouring
        ''' nodes.
        ''' </summary>
        Public GroundEL As Double
        ''' <summary>
        ''' Holds SHAPE_LINE or SHAPE_CURVE; GenerateFromSpolyline picks curve for a vertex with a
        ''' nonzero bulge.
        ''' </summary>
        Public Shape As Integer
        Public Const SHAPE_LINE As Integer = 0
        Public Const SHAPE_CURVE As Integer = 1
        ''' <summary>
        ''' Station along the alignment. The bracketing and range checks in SubwayAlignment rely on
        ''' these values ascending through Points.
        ''' </summary>
        Public StationX As Double
        Public Sub New()
            Point = New Node3D
        End Sub
        ''' <summary>
        ''' The Node3D created first is replaced by the clone of MyNode, so Point ends up holding
        ''' the result of MyNode.Clone.
        ''' </summary>
        Public Sub New(ByVal MyNode As Node3D)
            Point = New Node3D
            Point = MyNode.Clone
        End Sub
        Public Sub New(ByVal MyNode As Node3D, ByRef MyShape As Integer)
            Point = New Node3D
            Point = MyNode.Clone
            Shape = MyShape
        End Sub


        ''' <summary>
        ''' Converts every non-Nothing node in the list; a Nothing list or a Nothing entry is
        ''' skipped without error.
        ''' </summary>
        Public Shared Sub ModifyUnitList(ByRef L As List(Of AlignmentNode), ByRef u As UnitConversion, ByRef DoRound As Boolean)
            If L Is Nothing Then Exit Sub

            For Each o As AlignmentNode In L
                If o Is Nothing = False Then
                    o.ModifyUnits(u, DoRound)
                End If
            Next

        End Sub

        ''' <summary>
        ''' Scales GroundEL and StationX by u.L and passes the point to its own conversion; Shape is
        ''' not changed. With u.L equal to 2, a StationX of 12.5 becomes 25. When DoRound is set,
        ''' the two lengths are rounded to u.rL decimals.
        ''' </summary>
        Public Sub ModifyUnits(ByRef u As UnitConversion, ByRef DoRound As Boolean)
            Point.ModifyUnits(u, DoRound)
            GroundEL *= u.L
            StationX *= u.L

            If DoRound = True Then
                GroundEL = Math.Round(GroundEL, u.rL)
                StationX = Math.Round(StationX, u.rL)

            End If

        End Sub

        ''' <summary>
        ''' Writes one wrapper element named GENNAME with ID "list". Non-Nothing entries are
        ''' numbered from 0 in order, so skipped entries leave no gaps in the numbering.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As System.Xml.XmlWriter, ByRef L As List(Of AlignmentNode), Optional ByRef GENNAME As String = "AlignmentNodeList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "list")

            Dim mycount As Integer = -1
            For Each o As AlignmentNode In L
                If o Is Nothing = False Then
                    mycount += 1
                    o.WriteToXML(w, mycount, "AlignmentNode")
                End If
            Next
            w.WriteEndElement()

        End Sub

    End Class


End Module
End Namespace
