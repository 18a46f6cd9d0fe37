' Builds a subway alignment between two stations by chaining road polylines, and provides the
' plane-geometry helpers that step uses. getpointsfromroad seeds the point list with the first
' station's reference point and picks a destination on the second station. It then calls
' getnextpoint repeatedly; each call greedily appends one allowed road that leads toward the
' destination, or backtracks one road when none fits. The calls share ban lists keyed by each
' road's position in the road list, and an index list recording where each appended road's points
' end. The angle, projection and proximity helpers compare directions and distances in X and Y
' only.
Imports DEEPEX2014.MOD_3D_Project

Namespace DEEPEX2014
Partial Module MOD_SubwayAlignment

    Partial Public Class SubwayOptionNodes
        ''' <summary>
        ''' Walks the road network from station1's reference point until getnextpoint stops, then
        ''' appends the chosen station2 point; the point list is returned without a declared return
        ''' type. exceptionslist is passed on as Bannedroads, so roads rejected by
        ''' ManageExceptionsForAligment stay in the caller's list for later calls.
        ''' </summary>
        Public Shared Function getpointsfromroad(ByRef p3 As Project3D_Deep, ByRef station1 As StationTemplate, ByRef station2 As StationTemplate, ByRef exceptionslist As List(Of Integer), ByRef Branches As List(Of List(Of Integer)), ByRef subwayaligment As SubwayAlignment)

            Dim aligmentpoints As List(Of Node3D) = New List(Of Node3D)
            Dim endpt As Node3D = New Node3D


            Dim stationpoints1 As List(Of Node3D) = New List(Of Node3D)
            Dim stationpoints2 As List(Of Node3D) = New List(Of Node3D)

            ' Each call appends two midpoints taken from the first four station points: entry at
            ' index 0 and exit at index 1.
            returnptin_ptout(station1.Points, stationpoints1)
            returnptin_ptout(station2.Points, stationpoints2)
            Dim startpuntchosen As Boolean = False


            ' The destination is whichever of station2's two midpoints lies nearer station1's
            ' entry midpoint; e.g. with distances 80 and 120, the entry midpoint at index 0 is
            ' used.
            If Node_Distance(stationpoints2.Item(0), stationpoints1.Item(0)) < Node_Distance(stationpoints2.Item(1), stationpoints1.Item(0)) Then
                endpt = stationpoints2.Item(0)

            Else
                endpt = stationpoints2.Item(1)

            End If
            aligmentpoints.Add(station1.PointOfRef)

            Dim indexes As List(Of Integer) = New List(Of Integer)
            Dim branchedchoseindexes As List(Of Integer) = New List(Of Integer)
            ' pointlist starts as the same list object as aligmentpoints; getnextpoint may replace
            ' it with a shorter copy when it backtracks, hence the reassignment after the loop.
            Dim pointlist = aligmentpoints
            Dim stationLoop1 As Boolean = True
            Dim individualbannedroads As List(Of Integer) = New List(Of Integer)

            ' Receives the index of the last road chosen.
            Dim inicialIndex As Integer
            Dim copypoint As Boolean = False

            Dim exceptionsindexes As List(Of Integer) = New List(Of Integer)

            ' Each pass appends at most one road or backtracks one step, and ends once
            ' getnextpoint leaves stationLoop1 False. individualbannedroads and exceptionsindexes
            ' live only for this run, so a road is appended at most once per alignment.
            Do While stationLoop1
                getnextpoint(roads:=p3.CadMapperRoads.Roads, points:=pointlist,
                             endpoint:=endpt, IndexList:=branchedchoseindexes, Bannedroads:=exceptionslist,
                             bannedIndividualRoads:=individualbannedroads,
                             BannedIndexes:=exceptionsindexes, finishingindex:=inicialIndex,
                             subwayaligment:=p3.SubwayLines.Item(0), continueLoop:=stationLoop1, SubwayLineIsAccepted:=copypoint)
            Loop
            aligmentpoints = pointlist


            Dim repeatedpts As List(Of Boolean) = New List(Of Boolean)
            For index = 0 To pointlist.Count - 1
                repeatedpts.Add(True)
            Next

            For index = 0 To pointlist.Count - 1
                For index2 = index + 1 To pointlist.Count - 1
                    If pointlist.Item(index).X = pointlist.Item(index2).X And pointlist.Item(index).Y = pointlist.Item(index2).Y Then
                        repeatedpts.Item(index2) = False

                    End If

                Next
            Next
            ' The destination is appended after the road points whether or not the search came
            ' within EndingErrorDistance of it.
            aligmentpoints.Add(endpt)
            Return aligmentpoints
        End Function

        ''' <summary>
        ''' Considers each road not listed in any of the three ban lists, and not minor when
        ''' majorroads is set, that has an end within errordistance of the current last point. Of
        ''' these it keeps the one whose opposite end is nearest endpoint. It appends that road's
        ''' points or, if none qualifies, backtracks. Roads are identified only by their index in
        ''' roads, so that list must keep its order across calls. The result is also written to
        ''' continueLoop.
        ''' </summary>
        Public Shared Function getnextpoint(ByRef roads As List(Of MOD_CadMapperRoads.Road), ByRef points As List(Of Node3D), ByRef endpoint As Node3D, ByRef IndexList As List(Of Integer),
                                            ByRef Bannedroads As List(Of Integer), ByRef bannedIndividualRoads As List(Of Integer),
                                            ByRef BannedIndexes As List(Of Integer),
                                            ByRef finishingindex As Integer,
                                            ByRef subwayaligment As SubwayAlignment,
                                            ByRef continueLoop As Boolean, ByRef SubwayLineIsAccepted As Boolean,
                                            Optional EndingErrorDistance As Double = 100, Optional errordistance As Double = 100, Optional majorroads As Boolean = True)

            Dim islasubwayline As Boolean = False
            Dim endcondition As Boolean = False
            Dim smalerdiference As Double = -1
            Dim index2 As Integer = -1
            Dim copyroadToAligment As Boolean = False
            ' Defaults to stopping; only a backtrack or an append without end condition sets it
            ' back to True.
            continueLoop = False
            Dim errordistb2 As Double = 100
            For index = 0 To roads.Count - 1

                Dim allowedroad As Boolean = True
                If BannedIndexes.Count > 0 Then

                    For index3 = 0 To BannedIndexes.Count - 1
                        If BannedIndexes.Item(index3) = index Then allowedroad = False
                    Next
                End If
                If Bannedroads.Count > 0 Then
                    For index3 = 0 To Bannedroads.Count - 1
                        If Bannedroads.Item(index3) = index Then allowedroad = False
                    Next
                End If

                If bannedIndividualRoads.Count > 0 Then
                    For index3 = 0 To bannedIndividualRoads.Count - 1
                        If bannedIndividualRoads.Item(index3) = index Then allowedroad = False
                    Next
                End If

                If majorroads = True Then
                    If roads.Item(index).RoadType = roads.Item(index).RoadTypeMinor Then allowedroad = False

                End If


                If allowedroad Then

                    ' nodataroad3D is the road's first point and lastpointroad3D its last; dista
                    ' and distb4 measure from location and destination to the road start, distb3
                    ' and distb2 to the road end.
                    Dim nodataroad3D As NODE = roads.Item(index).RoadPoints.Item(0)
                    Dim lastpointroad3D As NODE = roads.Item(index).RoadPoints.Item(roads.Item(index).RoadPoints.Count - 1)
                    Dim loactionnode As NODE = points.Item(points.Count - 1).ToNode
                    Dim nextpoint As NODE = endpoint.ToNode
                    Dim dista As Double = Node_Distance(loactionnode, nodataroad3D)
                    Dim distb2 As Double = Node_Distance(nextpoint, lastpointroad3D)
                    Dim distb3 As Double = Node_Distance(loactionnode, lastpointroad3D)
                    Dim distb4 As Double = Node_Distance(nextpoint, nodataroad3D)

                    ' Forward case: the road start is near the current location. The reversed case
                    ' below is tried only when the start is farther than errordistance, so a road
                    ' with both ends near is judged forward only.
                    If dista <= errordistance Then
                        ' The road must bring the route closer: its end must be nearer the
                        ' destination than its start, e.g. start 900 and end 400 away passes.
                        If Node_Distance(nextpoint, nodataroad3D) > distb2 Then
                            ' And binds tighter than Or, so this reads (closer than the best so
                            ' far And more than one point) Or nothing chosen yet; the first
                            ' qualifying road is kept even with a single point.
                            If distb2 < smalerdiference And roads(index).RoadPoints.Count > 1 Or smalerdiference = -1 Then
                                ' Once the alignment has more than two points, the angle
                                ' FindAngle_From3Points computes from the road's first point, the
                                ' alignment's second-to-last point and the road's second point
                                ' must lie within 0.6 rad of π.
                                If points.Count > 2 Then
                                    If acceptible_angle(FindAngle_From3Points(roads.Item(index).RoadPoints.Item(0), points.Item(points.Count - 2).ToNode, roads.Item(index).RoadPoints.Item(1)), 0.6) Then
                                        islasubwayline = True
                                        index2 = index
                                        smalerdiference = distb2

                                        ' Reaching EndingErrorDistance of the destination ends the
                                        ' search at once; this road's points are still appended
                                        ' below.
                                        If distb2 < EndingErrorDistance Then
                                            endcondition = True
                                            continueLoop = False
                                            BannedIndexes.Add(index)
                                            Exit For
                                        End If
                                    End If
                                Else
                                    ' With two or fewer alignment points the angle test is
                                    ' skipped.
                                    islasubwayline = True
                                    index2 = index
                                    smalerdiference = distb2

                                    If distb2 < EndingErrorDistance Then
                                        endcondition = True
                                        continueLoop = False
                                        BannedIndexes.Add(index)
                                        Exit For
                                    End If
                                End If
                            End If
                        End If

                    Else

                        ' Reversed case: the road end lies within errordistance of the location,
                        ' so the road is walked backwards; the tests mirror the forward case with
                        ' start and end swapped, and the angle uses the road's last two points.
                        If distb3 <= errordistance Then
                            If Node_Distance(nextpoint, lastpointroad3D) > distb4 Then
                                'NOTA == me confundo con 1 y 2 pero es practicamente lo mismo y es solo relevante si hay un gran angulo junto a otra carretera (no pasa siempre)
                                If distb4 < smalerdiference And roads(index).RoadPoints.Count > 1 Or smalerdiference = -1 Then
                                    If points.Count > 2 Then
                                        If acceptible_angle(FindAngle_From3Points(roads.Item(index).RoadPoints.Item(roads.Item(index).RoadPoints.Count - 1), points.Item(points.Count - 2).ToNode, roads.Item(index).RoadPoints.Item(roads.Item(index).RoadPoints.Count - 2)), 0.6) Then
                                            islasubwayline = True
                                            index2 = index
                                            smalerdiference = distb4

                                            If distb4 < EndingErrorDistance Then
                                                endcondition = True
                                                continueLoop = False
                                                BannedIndexes.Add(index)
                                                Exit For
                                            End If

                                        End If
                                    Else
                                        islasubwayline = True
                                        index2 = index
                                        smalerdiference = distb4

                                        If distb4 < EndingErrorDistance Then
                                            endcondition = True
                                            continueLoop = False
                                            BannedIndexes.Add(index)
                                            Exit For
                                        End If
                                    End If
                                End If
                            End If
                        End If

                    End If
                End If
            Next

            ' A chosen road is banned for the rest of this alignment through
            ' bannedIndividualRoads; if ManageExceptionsForAligment rejects it with tolerance 100
            ' it also goes into Bannedroads, which the caller keeps.
            If index2 > -1 Then
                finishingindex = index2
                bannedIndividualRoads.Add(index2)

                If ManageExceptionsForAligment(roads(index2), subwayaligment, 100) = False Then

                    Bannedroads.Add(index2)

                End If

            End If

            ' Backtracking: IndexList holds, for each appended road, the index of its last point.
            ' With zero or one entry the search stops. Otherwise the last entry is dropped and
            ' points are cut back to the previous road's end, e.g. IndexList [4, 9, 12] becomes
            ' [4, 9] and points keeps indices 0 to 9. The abandoned road stays banned, so the next
            ' pass picks another.
            If islasubwayline = False Then
                If IndexList.Count > 0 Then
                    Dim newlist As List(Of Integer) = New List(Of Integer)

                    If IndexList.Count = 1 Then
                        continueLoop = False

                    Else
                        For index = 0 To IndexList.Count - 2
                            newlist.Add(IndexList.Item(index))
                        Next

                        Dim newpointlist As List(Of Node3D) = New List(Of Node3D)

                        For index = 0 To newlist.Item(newlist.Count - 1)
                            If Not index > points.Count - 1 Then newpointlist.Add(points.Item(index))
                        Next
                        ' The ByRef assignments hand the truncated list and shortened history back
                        ' to the caller's variables.
                        points = newpointlist
                        IndexList = newlist
                        continueLoop = True

                    End If
                End If
            Else

                ' Skips the road end that lay within errordistance of the current location;
                ' points are copied in travel order and Z is left at its default.
                Dim reversedroad As Boolean = Node_Distance(points.Item(points.Count - 1).ToNode, roads.Item(index2).RoadPoints.Item(0)) > errordistance
                For index = 1 To roads.Item(index2).RoadPoints.Count - 1

                    ' For a reversed five-point road, index 1 to 4 maps to road points 3, 2, 1, 0.
                    Dim roadpointindex As Integer = If(reversedroad, roads.Item(index2).RoadPoints.Count - 1 - index, index)
                    Dim nodedata3D As Node3D = New Node3D
                    nodedata3D.X = roads.Item(index2).RoadPoints.Item(roadpointindex).X
                    nodedata3D.Y = roads.Item(index2).RoadPoints.Item(roadpointindex).Y


                    points.Add(nodedata3D)
                    continueLoop = False


                Next

                ' Records where this road's points end, the cut point the backtracking branch
                ' uses.
                IndexList.Add(points.Count - 1)

                ' On an end condition continueLoop is still False, so the caller's Do While stops.
                If endcondition Then
                    GoTo endloop
                End If
                continueLoop = True
            End If

endloop:


            ' The same flag is returned and also written through the ByRef parameter.
            Return continueLoop


        End Function

        ''' <summary>
        ''' True when the angle, reduced by Mod 2π, lies strictly within angledif of π. Example: 3.0
        ''' with angledif 0.6 passes (2.54 &lt; 3.0 &lt; 3.74); 2.5 fails. Mod keeps the dividend's
        ''' sign, so a negative input such as -π stays negative and fails.
        ''' </summary>
        Public Shared Function acceptible_angle(ByRef angle As Double, Optional angledif As Double = Math.PI / 8)
            Dim angle_act As Double = angle Mod (2 * Math.PI)

            If angle_act > Math.PI - angledif And angle_act < Math.PI + angledif Then
                Return True

            End If
            Return False

        End Function

        ''' <summary>
        ''' Averages X and Y over all station points, leaving Z at its default; with no points the
        ''' Double division 0/0 yields NaN rather than an exception.
        ''' </summary>
        Public Function getcenterpoint(ByRef station As StationTemplate)
            Dim x As Double
            Dim Y As Double


            For index = 0 To station.Points.Count - 1
                x = x + station.Points.Item(index).Point.X
                Y = Y + station.Points.Item(index).Point.Y
            Next

            x = x / station.Points.Count
            Y = Y / station.Points.Count

            Dim aligmentpoint As Node3D = New Node3D
            aligmentpoint.X = x
            aligmentpoint.Y = Y
            Return aligmentpoint

        End Function

        ''' <summary>
        ''' Points are read by position, so at least four are needed: entry is the midpoint of
        ''' points 1 and 2, exit of points 0 and 3. Results are appended, so callers pass an empty
        ''' list to get entry at index 0 and exit at index 1.
        ''' </summary>
        Public Shared Sub ReturnPtIN_PTOUT(ByRef points As List(Of AlignmentNode), ByRef stationpoints As List(Of Node3D))
            ' translate points from alignement node to 3dnodes

            Dim ptwayIN As Node3D = New Node3D
            Dim ptwayOUT As Node3D = New Node3D

            ptwayIN.X = (points.Item(2).Point.X + points.Item(1).Point.X) / 2
            ptwayIN.Y = (points.Item(2).Point.Y + points.Item(1).Point.Y) / 2


            ptwayOUT.X = (points.Item(0).Point.X + points.Item(3).Point.X) / 2
            ptwayOUT.Y = (points.Item(0).Point.Y + points.Item(3).Point.Y) / 2

            stationpoints.Add(ptwayIN)
            stationpoints.Add(ptwayOUT)


        End Sub
        Public Function calculatecosts(ByRef p3 As Project3D_Deep, ByRef midlist As List(Of List(Of Integer)), ByRef subwayaligment As SubwayAlignment)


            Dim optimazer As SubwayPositionOptimization = p3.SubwayOptimizer.Clone

            For Each branch As List(Of Integer) In midlist

            Next


        End Function

        ''' <summary>
        ''' True when two directions are parallel or opposite within angleDiferrence. Because the
        ''' parameters are ByRef, the caller's angle1 and angle2 are replaced by their Mod 2π
        ''' values.
        ''' </summary>
        Public Shared Function AnglesWithinSelected(ByRef angle1 As Double, ByRef angle2 As Double, Optional angleDiferrence As Double = Math.PI / 8) As Boolean
            angle1 = angle1 Mod (2 * Math.PI)
            angle2 = angle2 Mod (2 * Math.PI)
            Dim diferentAngle1 As Double
            Dim diferentAngle2 As Double

            ' diferentAngle2 is how far the larger angle is from the smaller plus π; e.g. 0.1 and
            ' 3.2 give |3.2416 - 3.2| ≈ 0.04, within π/8, so the pair counts as opposite.
            If angle1 < angle2 Then

                diferentAngle1 = angle1 + Math.PI
                diferentAngle2 = Math.Abs(diferentAngle1 - angle2)


            Else
                diferentAngle1 = angle2 + Math.PI
                diferentAngle2 = Math.Abs(diferentAngle1 - angle1)

            End If

            angleDiferrence = angleDiferrence Mod (2 * Math.PI)


            ' Wrapped difference in 0 to π, e.g. 0.1 and 6.2 give 6.1, wrapped to about 0.18.
            Dim dif1ANgle As Double = Math.Abs(angle1 - angle2)
            If dif1ANgle > Math.PI Then dif1ANgle = (2 * Math.PI) - dif1ANgle

            If dif1ANgle <= angleDiferrence Then
                Return True

            End If
            If diferentAngle2 <= angleDiferrence Then
                Return True
            End If

            Return False


        End Function
        ''' <summary>
        ''' Wrapped absolute difference in 0 to π; the final Mod π turns an exact π into 0, so
        ''' exactly opposite directions report 0. Example: -0.5 and 0.5 give 1.0. ByRef also
        ''' rewrites the caller's arguments.
        ''' </summary>
        Public Shared Function AnglesDif(ByRef angle1 As Double, ByRef angle2 As Double) As Double

            angle1 = angle1 Mod (2 * Math.PI)
            angle2 = angle2 Mod (2 * Math.PI)
            Dim diref = Math.Abs(angle1 - angle2)
            If diref > Math.PI Then diref = (2 * Math.PI) - diref
            Return Math.Abs(diref Mod (Math.PI))
        End Function
        ''' <summary>
        ''' True if the station lies within MaxdistanceFromAligment of either segment end, or if its
        ''' perpendicular distance to the line lies between the min and max and it is nearer both
        ''' ends than the segment is long. Example: for segment (0,0)-(1000,0), station (500,50)
        ''' passes; (1500,50) fails since 1500.8 &gt; 1000.
        ''' </summary>
        Public Shared Function GetAligmentsNearAligment(ByRef p3 As Project3D_Deep, ByRef AligmentNodeStart As Node3D, AligmentNodeEnd As Node3D, ByRef StationNode As Node3D,
                                                        Optional MindistanceFromAligment As Double = 0,
                                                        Optional MaxdistanceFromAligment As Double = 100,
                                                        Optional StationWidthError As Double = 100)

            Dim projectionpoint As Node3D = ProjectPointToLine(AligmentNodeStart, AligmentNodeEnd, StationNode)
            Dim distance As Double = Math.Abs(Node_Distance(StationNode, projectionpoint))

            If Node_Distance(StationNode, AligmentNodeStart) <= MaxdistanceFromAligment Or Node_Distance(StationNode, AligmentNodeEnd) <= MaxdistanceFromAligment Then
                Return True

            End If

            If distance <= MaxdistanceFromAligment And distance >= MindistanceFromAligment Then
                Dim StationToNode0 = Node_Distance(StationNode, AligmentNodeStart)
                Dim StationToNode1 = Node_Distance(StationNode, AligmentNodeEnd)
                Dim confirmcases As Double = Node_Distance(AligmentNodeStart, AligmentNodeEnd)
                ' Nearer both ends than the segment length keeps stations whose projection falls
                ' well beyond an end from passing on perpendicular distance alone.
                If StationToNode0 < confirmcases And StationToNode1 < confirmcases Then
                    Return True
                End If
            End If
            Return False

        End Function

        ''' <summary>
        ''' Projects onto the infinite line through the two nodes using X and Y only: unit
        ''' direction, dot product, then offset from LineNode1. Example: line (0,0)-(10,0) and
        ''' target (3,4) give l = 3 and (3,0). Coincident nodes make mag 0 and the coordinates NaN;
        ''' Z stays at its default.
        ''' </summary>
        Public Shared Function ProjectPointToLine(ByRef LineNode1 As Node3D, ByRef LineNode2 As Node3D, ByRef targetPoint As Node3D) As Node3D

            Dim dirx = LineNode2.X - LineNode1.X
            Dim diry = LineNode2.Y - LineNode1.Y

            Dim mag = Math.Sqrt(dirx ^ 2 + diry ^ 2)
            dirx /= mag
            diry /= mag

            Dim pvx = targetPoint.X - LineNode1.X
            Dim pvy = targetPoint.Y - LineNode1.Y


            Dim l = pvx * dirx + pvy * diry


            Dim projx = LineNode1.X + l * dirx
            Dim projy = LineNode1.Y + l * diry

            Dim projetionPoint As Node3D = New Node3D With {.X = projx, .Y = projy}
            Return projetionPoint

        End Function

        Public Function createStationFromoOPTION()

        End Function

        ''' <summary>
        ''' True if any structure's centre lies within its Radius of the infinite line through the
        ''' two points; the projection is not clamped, so structures beyond either end can still
        ''' count. An empty list gives False.
        ''' </summary>
        Public Shared Function LineIntersectsPolygon(ByVal point1 As Node3D, ByVal point2 As Node3D,
                                              ByVal ExtrudedStructures As List(Of ExtrudedStructure)) As Boolean

            Dim intersectat As Boolean = False
            Dim ExtrudedStructuresNode3D As List(Of Node3D) = New List(Of Node3D)
            For index As Integer = 0 To ExtrudedStructures.Count - 1
                Dim aveLocationDepth As Node3D = New Node3D
                aveLocationDepth.X = ExtrudedStructures.Item(index).AveLocation.X
                aveLocationDepth.Y = ExtrudedStructures.Item(index).AveLocation.Y
                ' Z carries the radius for the distance test below.
                aveLocationDepth.Z = ExtrudedStructures.Item(index).Radius
                ExtrudedStructuresNode3D.Add(aveLocationDepth.Clone)
            Next
            For index = 0 To ExtrudedStructures.Count - 1

                Dim projectionpoint As Node3D = ProjectPointToLine(point1, point2, ExtrudedStructuresNode3D.Item(index))
                Dim distance As Double = Math.Abs(Node_Distance(projectionpoint, ExtrudedStructuresNode3D.Item(index)))

                ' Stops at the first structure within reach.
                If distance <= ExtrudedStructuresNode3D.Item(index).Z Then
                    intersectat = True
                    Exit For
                End If

            Next
            Return intersectat

        End Function

    End Class
End Module
End Namespace
