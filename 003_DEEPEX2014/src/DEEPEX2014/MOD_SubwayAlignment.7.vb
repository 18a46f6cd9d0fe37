' Picks start and end stations for a subway alignment, fits the alignment to the chosen end
' station, gathers station candidates lying along its segments with a matching orientation, and
' prices the result; a second routine tests whether a road runs alongside an alignment segment.
' Data flows from p3.SubwayOptimizer.StationOptions into lists of Double records keyed by option
' index, then through sorting, duplicate clearing and GenerateStationsForGivenLine2 into a cloned
' optimizer handed to ReturnWeightedCost. The station options are shared state: their MyColor is
' overwritten in stages (red, then gold, then olive) to mark how far each candidate got, and the
' input alignment is changed in place and returned.
Imports System.Drawing
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_AutoTagging_KeyWords
Imports DEEPEX2014.MOD_Bitmap_Handler
Imports DEEPEX2014.MOD_CadMapperRoads
Imports DEEPEX2014.MOD_Geotechnical_Analysis
Imports DEEPEX2014.MOD_Geotechnical_layers
Imports DEEPEX2014.MOD_Graphics
Imports DEEPEX2014.MOD_Graphics2
Imports DEEPEX2014.MOD_Mesh_Handler
Imports DEEPEX2014.MOD_Network
Imports DEEPEX2014.MOD_RC_Slab
Imports DEEPEX2014.MOD_Railway_Network_Optimization
Imports DEEPEX2014.MOD_SubwayAlignmentOptimization
Imports DEEPEX2014.MOD_SubwayAlignmentOptimization.SubwayOptimizeCalculator
Imports DEEPEX2014.MOD_SubwayEnvironment_Optimization
Imports DEEPEX2014.MOD_TRACK_ROAD_DESIGN
Imports DEEPEX2014.MOD_TRACK_ROAD_DESIGN.MOD_FuntionsUnit
Imports DEEPEX2014.MOD_Tunneling
Imports Newtonsoft.Json


Namespace DEEPEX2014
Partial Module MOD_SubwayAlignment

    Partial Public Class SubwayOptionNodes

        ''' <summary>
        ''' Returns True (boxed as Object) for the first segment where both road end points lie, in
        ''' plan (X and Y only), closer to each segment end than the segment length and within
        ''' ErrorFromaligment of the segment's line. Otherwise it returns False, including for an
        ''' alignment with fewer than two points. Example: for segment (0,0)-(1000,0) and road ends
        ''' (100,50) and (900,-30), the four end distances are about 112, 901, 900 and 104, all
        ''' under 1000. The offsets 50 and 30 are within 200, so it returns True.
        ''' </summary>
        Public Shared Function ManageExceptionsForAligment(ByRef road As Road, ByRef subwayaligment As SubwayAlignment, Optional ByVal ErrorFromaligment As Double = 200) As Object

            For i = 1 To subwayaligment.Points.Count - 1
                Dim nstart As New Node3D
                nstart.X = road.RoadPoints(0).X
                nstart.Y = road.RoadPoints(0).Y
                Dim nend As New Node3D
                nend.X = road.RoadPoints(road.RoadPoints.Count - 1).X
                nend.Y = road.RoadPoints(road.RoadPoints.Count - 1).Y
                ' Projection is onto the infinite line through the segment, so the end-distance
                ' checks below are what stop a road lying beyond either end of the segment from
                ' matching.
                Dim npstart As Node3D = ProjectPointToLine(subwayaligment.Points(i - 1).Point, subwayaligment.Points(i).Point, nstart)
                Dim npend As Node3D = ProjectPointToLine(subwayaligment.Points(i - 1).Point, subwayaligment.Points(i).Point, nend)
                Dim startlineDistance As Double = Math.Abs(Node_Distance(nstart, npstart))
                Dim endlineDistance As Double = Math.Abs(Node_Distance(nend, npend))

                Dim distancestartpt As Double = Node_Distance(subwayaligment.Points(i).Point, nstart)
                Dim distancestartptlast As Double = Node_Distance(subwayaligment.Points(i - 1).Point, nstart)
                Dim distanceptpt As Double = Node_Distance(subwayaligment.Points(i).Point, subwayaligment.Points(i - 1).Point)
                Dim distanceendptpt As Double = Node_Distance(subwayaligment.Points(i).Point, nend)
                Dim distanceendptptlast As Double = Node_Distance(subwayaligment.Points(i - 1).Point, nend)
                ' Each road end must fall in the lens-shaped region where it is nearer to both
                ' segment ends than they are to each other.
                If distancestartpt < distanceptpt And distancestartptlast < distanceptpt And
                    distanceendptpt < distanceptpt And distanceendptptlast < distanceptpt Then
                    If startlineDistance <= ErrorFromaligment And endlineDistance <= ErrorFromaligment Then Return True
                End If

            Next

            Return False
        End Function
        ''' <summary>
        ''' Chooses the candidates nearest the first and last alignment points as start and end,
        ''' returning them through the ByRef arguments. It then cuts or extends InputSubwayalignment
        ''' so it finishes at the end station and gathers candidate orientations near each segment.
        ''' Finally GenerateStationsForGivenLine2 supplies a station sequence, and its weighted cost
        ''' goes into calculationcost. Throws if no candidate lies within minimumdistances of the
        ''' first point or of the last point, because the nearest entries are read at index 0
        ''' without a check.
        ''' </summary>
        Public Shared Function CreateSubwayAligmentStations(ByRef startstation As StationPositionCandidate,
                                                             ByRef endstation As StationPositionCandidate,
                                                             ByRef StartingStationIndex As Integer,
                                                             ByRef EndStationIndex As Integer,
                                                             ByRef InputSubwayalignment As SubwayAlignment,
                                                             ByRef p3 As Project3D_Deep, ByRef calculationcost As Double,
                                                             Optional ByVal MindistanceFromAligment As Double = 0.0,
                                                             Optional ByVal MaxdistanceFromAligment As Double = 50,
                                                             Optional ByVal minimumdistances As Double = 200,
                                                             Optional ByVal SmoothingRadius As Double = 200, Optional ByVal minimumTriangleDistanse As Double = 500, Optional ByVal maximumtriagledistance As Double = 1500, Optional ByVal isrecalculated As Boolean = False, Optional ByVal CreatedAligmentCount As Integer = 0)

            Dim AlreadyExistSubwayLine As Integer = -1
            For i = 0 To p3.SubwayLines.Count - 1
                If p3.SubwayLines(i).Name = "GeneratedLine" Then AlreadyExistSubwayLine = i

            Next

            Dim minimumDistanceFromLine As Double = 0.0
            Dim stationwidth As Double
            Dim NV1, NV2 As New Node3D
            Dim StationsWithinAligment As New List(Of Integer)

            Dim Fully As New List(Of StationPositionCandidate)
            Dim filteredStartLeft As New List(Of StationPositionCandidate)
            Dim filteredStartRight As New List(Of StationPositionCandidate)

            Dim createdalignment As SubwayAlignment = InputSubwayalignment.Clone(True)
            createdalignment.Points.Clear()
            createdalignment.Stations.Clear()

            NV1 = InputSubwayalignment.Points(0).Point
            NV2 = InputSubwayalignment.Points(InputSubwayalignment.Points.Count - 1).Point

            Dim filterstartfromRight As New List(Of List(Of Double))
            Dim filterstartfromLeft As New List(Of List(Of Double))

            Dim filterendFromRight As New List(Of List(Of Double))
            Dim NFilterEndFromRight As Integer = 0
            Dim nFilterEndFromLeft As Integer = 0

            Dim filterendSofar As New List(Of List(Of Double))

            ' Each candidate is located by the reference point of its first orientation, ST(0);
            ' one candidate can enter both the start and the end list.
            For i = 0 To p3.SubwayOptimizer.StationOptions.Count - 1
                Dim POiint2D As Node3D
                POiint2D = p3.SubwayOptimizer.StationOptions(i).ST(0).PointOfRef
                If Node_Distance(NV1, POiint2D) <= minimumdistances Then
                    Dim lg As New List(Of Double)
                    ' Records are [option index, distance]; the index is held as a Double and
                    ' converted back to Integer wherever it is used for indexing.
                    lg.Add(i)
                    Dim dist As Double = Node_Distance(NV1, POiint2D)
                    lg.Add(dist)
                    filterstartfromLeft.Add(lg)
                End If
                If Node_Distance(NV2, POiint2D) <= minimumdistances Then
                    Dim lgg As New List(Of Double)
                    lgg.Add(i)
                    Dim distt As Double = Node_Distance(NV2, POiint2D)

                    lgg.Add(distt)
                    filterendSofar.Add(lgg)
                End If

            Next

            ' Swap sort into ascending distance, so element 0 is the nearest candidate; the swap
            ' copies only the two fields these records carry.
            For i = 0 To filterstartfromLeft.Count - 1
                For J = i To filterstartfromLeft.Count - 1
                    If filterstartfromLeft(i)(1) > filterstartfromLeft(J)(1) Then
                        Dim ldl As New List(Of Double)
                        ldl.Add(filterstartfromLeft(i)(0))
                        ldl.Add(filterstartfromLeft(i)(1))
                        filterstartfromLeft(i) = filterstartfromLeft(J)
                        filterstartfromLeft(J) = ldl

                    End If
                Next
            Next
            For i = 0 To filterendSofar.Count - 1
                For J = i To filterendSofar.Count - 1
                    If filterendSofar(i)(1) > filterendSofar(J)(1) Then
                        Dim ldl As New List(Of Double)
                        ldl.Add(filterendSofar(i)(0))
                        ldl.Add(filterendSofar(i)(1))
                        filterendSofar(i) = filterendSofar(J)
                        filterendSofar(J) = ldl

                    End If
                Next
            Next




            'start
            For i = 0 To p3.SubwayOptimizer.StationOptions.Count - 1
                ' Resets every orientation to red so the gold and olive marks set later show only
                ' this run's survivors.
                For j = 0 To p3.SubwayOptimizer.StationOptions(i).ST.Count - 1
                    p3.SubwayOptimizer.StationOptions(i).ST(j).MyColor = Color.Red
                Next
            Next

            For i = 0 To filterstartfromLeft.Count - 1
                filteredStartLeft.Add(p3.SubwayOptimizer.StationOptions(filterstartfromLeft(i)(0)))
            Next
            For i = 0 To filterendSofar.Count - 1
                Fully.Add(p3.SubwayOptimizer.StationOptions(filterendSofar(i)(0)))

            Next
            ' Nearest end and start candidates; indexing element 0 throws when the matching list
            ' is empty.
            EndStationIndex = filterendSofar(0)(0)
            StartingStationIndex = filterstartfromLeft(0)(0)
            startstation = filteredStartLeft(0)
            endstation = Fully(0)

            ' Finds where the alignment should stop: an exact X and Y match with an alignment
            ' point, overridden below by any segment the end station sits beside; in both loops
            ' the last match wins.
            Dim indexofendstAtion As Integer = -1
            For i = 0 To InputSubwayalignment.Points.Count - 1
                If endstation.ST(0).PointOfRef.X = InputSubwayalignment.Points(i).Point.X And endstation.ST(0).PointOfRef.Y = InputSubwayalignment.Points(i).Point.Y Then indexofendstAtion = i
            Next
            For i = 1 To InputSubwayalignment.Points.Count - 1
                Dim Pp As Node3D = ProjectPointToLine(InputSubwayalignment.Points(i).Point, InputSubwayalignment.Points(i - 1).Point, endstation.ST(0).PointOfRef)
                Dim d1 As Double = Node_Distance(Pp, endstation.ST(0).PointOfRef)
                Dim d2 As Double = Node_Distance(InputSubwayalignment.Points(i).Point, endstation.ST(0).PointOfRef)
                Dim d3 As Double = Node_Distance(InputSubwayalignment.Points(i - 1).Point, endstation.ST(0).PointOfRef)
                Dim d4 As Double = Node_Distance(InputSubwayalignment.Points(i - 1).Point, InputSubwayalignment.Points(i).Point)
                ' The end station counts as beside segment i when it lies inside that segment's
                ' lens region and its offset from the line is less than its length or its width;
                ' the alignment is then kept up to point i, the far end of that segment.
                If d4 > d2 And d4 > d3 And (d1 < endstation.ST(0).Length Or d1 < endstation.ST(0).width) Then
                    indexofendstAtion = i
                End If
            Next
            ' With no match, the end station's reference point is appended in plan, with Z left at
            ' its default. Otherwise the alignment is truncated after the matched index, and a
            ' clone holds the points while the list is cleared. Either way the caller's alignment
            ' object is changed.
            If indexofendstAtion = -1 Then
                Dim newpoint As New Node3D
                newpoint.X = endstation.ST(0).PointOfRef.X
                newpoint.Y = endstation.ST(0).PointOfRef.Y
                Dim newonodealigment As New AlignmentNode
                newonodealigment.Point = newpoint
                InputSubwayalignment.Points.Add(newonodealigment)

            Else
                Dim alignment1 As SubwayAlignment = InputSubwayalignment.Clone(True)
                InputSubwayalignment.Points.Clear()
                For i = 0 To indexofendstAtion
                    InputSubwayalignment.Points.Add(alignment1.Points(i))
                Next

            End If
            ' Scans segments of the adjusted alignment; a candidate is examined on the first
            ' segment that accepts it and skipped on later ones.
            For i = 1 To InputSubwayalignment.Points.Count - 1


                Dim nv11, nv22 As Node3D
                nv11 = InputSubwayalignment.Points(i - 1).Point
                nv22 = InputSubwayalignment.Points(i).Point
                Dim StartDistance As Double = 0.0
                For j = 0 To p3.SubwayOptimizer.StationOptions.Count - 1
                    ' StartDistance is reset per candidate, so the radius around segment ends is
                    ' always MindistanceFromAligment. With the default of 0, only a candidate
                    ' sitting exactly on an end point passes that test, and the rest rely on
                    ' GetAligmentsNearAligment.
                    StartDistance = MindistanceFromAligment
                    Dim boolvalue As Boolean = True
                    Dim isnewStation As Boolean = True
                    For Each k As Integer In StationsWithinAligment
                        If k = j Then
                            isnewStation = False
                        End If

                    Next
                    If isnewStation = True Then
                        Dim node3D_central As Node3D

                        node3D_central = p3.SubwayOptimizer.StationOptions(j).ST(0).PointOfRef


                        Dim DISTANCEFROMFIRSTSUBWAYALIGMENt As Double = Math.Abs(Node_Distance(node3D_central, nv11))
                        Dim DISTANCEFROMSECONDSUBWAYALIGMENt As Double = Math.Abs(Node_Distance(node3D_central, nv22))
                        Dim PPT As Node3D = ProjectPointToLine(nv11, nv22, node3D_central)
                        Dim currentdistancefromPPT As Double = Math.Abs(Node_Distance(node3D_central, PPT))
                        If DISTANCEFROMFIRSTSUBWAYALIGMENt <= StartDistance Or DISTANCEFROMSECONDSUBWAYALIGMENt <= StartDistance _
                       Or GetAligmentsNearAligment(p3, nv11, nv22, node3D_central, MindistanceFromAligment, StartDistance, 0) Then
                            boolvalue = True
                        Else
                            boolvalue = False
                        End If
                        If boolvalue = True Then
                            Dim angles As New List(Of Double)
                            For m = 0 To p3.SubwayOptimizer.StationOptions(j).ST.Count - 1
                                ' Compares each orientation's direction from PT_OUT to PT_IN with
                                ' the segment direction; AnglesDif yields the signed difference
                                ' tested below.
                                Dim umask As Double = FindAnglefromX(p3.SubwayOptimizer.StationOptions(j).PT_OUT(m), p3.SubwayOptimizer.StationOptions(j).PT_IN(m))
                                Dim umask1 As Double = umask
                                Dim umask2 = FindAnglefromX(nv11, nv22)
                                angles.Add(AnglesDif(umask1, umask2))
                            Next

                            Dim codeangleval As Double = 200
                            Dim mindestiine As Integer = -1
                            For t = 0 To angles.Count - 1

                                ' Only orientations whose absolute difference reaches this
                                ' threshold are recorded, so one candidate can add several
                                ' records, one per qualifying orientation.
                                If Math.Abs(angles(t)) >= 2.6179938779914944 Then
                                    p3.SubwayOptimizer.StationOptions(j).ST(t).MyColor = Color.Gold
                                    mindestiine = t
                                    codeangleval = angles(t)
                                    Dim f As New List(Of Double)
                                    f.Add(j)
                                    f.Add(currentdistancefromPPT)
                                    f.Add(mindestiine)
                                    f.Add(codeangleval)
                                    ' Records here are [option index, offset from the segment
                                    ' line, orientation index, signed angle difference].
                                    ' GenerateStationsForGivenLine2 and the carrier loop below
                                    ' index into this list rather than the filtered copy.
                                    filterstartfromRight.Add(f)
                                    filteredStartRight.Add(p3.SubwayOptimizer.StationOptions(j))
                                End If
                            Next
                            ' Marked as assessed whether or not any orientation qualified, so a
                            ' candidate rejected on orientation is not retried on a later segment.
                            StationsWithinAligment.Add(j)
                        End If

                    End If


                Next
            Next

            'cleare dublicates
            For i = 0 To filterstartfromRight.Count - 1
                ' Staying True means record i is copied into filterendFromRight; any branch below
                ' that sets it False also stops the comparisons.
                Dim omitcustomer As Boolean = True

                For j = 0 To filterstartfromRight.Count - 1
                    If i <> j Then
                        ' A record whose signed difference exceeds 0.3 is dropped whenever any
                        ' other record exists. A lone record is kept whatever its value, because
                        ' the inner loop then makes no comparison.
                        If filterstartfromRight(i)(3) > 0.3 Then
                            omitcustomer = False
                            Exit For
                        Else

                            ' Partner records above 0.3 are skipped, so only records at or below
                            ' 0.3 can cause one another to be dropped.
                            If filterstartfromRight(j)(3) > 0.3 Then
                                Continue For
                            End If
                            ' ClearCloseStations judges the two candidates using their angle
                            ' differences and a distance of 50; a result of 2 drops record i, and
                            ' any other result keeps it in play.
                            Dim clearCode As Integer = ClearCloseStations(p3.SubwayOptimizer.StationOptions(filterstartfromRight(i)(0)), p3.SubwayOptimizer.StationOptions(filterstartfromRight(j)(0)), filterstartfromRight(i)(3), filterstartfromRight(j)(3), 50)
                            Select Case clearCode
                                Case 2
                                    omitcustomer = False

                                    Exit For
                                Case Else

                            End Select
                        End If
                    End If
                Next
                If omitcustomer = True Then


                    filterendFromRight.Add(filterstartfromRight(i))

                End If

            Next

            ' Orders survivors by ascending offset from the alignment, copying all four fields in
            ' each swap, before olive marks their orientations.
            For i = 0 To filterendFromRight.Count - 1
                For j = i To filterendFromRight.Count - 1
                    If filterendFromRight(i)(1) > filterendFromRight(j)(1) Then
                        Dim ldl As New List(Of Double)
                        ldl.Add(filterendFromRight(i)(0))
                        ldl.Add(filterendFromRight(i)(1))
                        ldl.Add(filterendFromRight(i)(2))
                        ldl.Add(filterendFromRight(i)(3))
                        filterendFromRight(i) = filterendFromRight(j)
                        filterendFromRight(j) = ldl
                    End If

                Next
            Next


            For i = 0 To filterendFromRight.Count - 1
                p3.SubwayOptimizer.StationOptions(filterendFromRight(i)(0)).ST(filterendFromRight(i)(2)).MyColor = Color.Olive
            Next


            Dim max_dist As Double = p3.SubwayOptimizer.MinDistanceBetweenStations

            Dim realstatoion As List(Of Integer)

            If p3.SubwayOptimizer.StationWidth > p3.SubwayOptimizer.StationLength Then stationwidth = p3.SubwayOptimizer.StationWidth Else stationwidth = p3.SubwayOptimizer.StationLength
            Dim TunnelLength As Double = 8000
            Dim minimumRadius As Object = TunnelLength / 32
            Dim counter As Integer = 0

            SmoothingRadius = 500
            Dim startingIndex As Integer = 0
            Dim endIndexationIndex As Integer = 0
            Dim StationsThatAreAssessed As New List(Of Integer)
            Dim StationsThatAreAssessed2 As New List(Of Integer)
            Dim isInsidegaephase As Boolean = False
            Dim distancendTrraveleddsofar As Double = 0
            ' Always true here, since the alignment was either extended or truncated to keep at
            ' least its first point.
            If InputSubwayalignment.Points.Count > 0 Then
                Dim min_dist1 As Double = p3.SubwayOptimizer.MinDistanceBetweenStations
                Dim max_dist1 As Double = p3.SubwayOptimizer.MaxDistanceBetweenStations
                ' Chooses records from filterstartfromRight between the nearest start and end
                ' candidates, spaced by the optimizer's minimum and maximum station distances; the
                ' returned values are positions in filterstartfromRight.
                Dim sreamedstations As List(Of Integer) = GenerateStationsForGivenLine2(p3, filterstartfromRight, filterstartfromLeft(startingIndex)(0), filterendSofar(endIndexationIndex)(0), min_dist1, max_dist1)
                realstatoion = sreamedstations

                If realstatoion.Count = 0 Then
                    ' Retries once with a looser window when nothing was found; for example,
                    ' limits of 800 and 1500 become 400 and 3000.
                    sreamedstations = GenerateStationsForGivenLine2(p3, filterstartfromRight, filterstartfromLeft(startingIndex)(0), filterendSofar(endIndexationIndex)(0), min_dist1 / 2, 2 * max_dist1)
                    realstatoion = sreamedstations


                End If

                Dim movinsubwaylineoptiizeroptions As New List(Of StationPositionCandidate)

                If realstatoion.Count = 0 Then

                Else
                    For i = 0 To realstatoion.Count - 1
                        If realstatoion(i) <= -1 Then
                            Continue For
                        End If
                        Dim createStationCarrier As New StationPositionCandidate
                        ' Each chosen record becomes a new single-orientation candidate built from
                        ' the station, road reference and in/out points at the record's
                        ' orientation index; the station and points are cloned, and the road
                        ' reference is added as it stands.
                        createStationCarrier.ST.Add(p3.SubwayOptimizer.StationOptions(filterstartfromRight(realstatoion(i))(0)).ST(filterstartfromRight(realstatoion(i))(2)).Clone) 'initiates
                        createStationCarrier.RoadRef.Add(p3.SubwayOptimizer.StationOptions(filterstartfromRight(realstatoion(i))(0)).RoadRef(filterstartfromRight(realstatoion(i))(2)))
                        createStationCarrier.PT_IN.Add(p3.SubwayOptimizer.StationOptions(filterstartfromRight(realstatoion(i))(0)).PT_IN(filterstartfromRight(realstatoion(i))(2)).Clone)
                        createStationCarrier.PT_OUT.Add(p3.SubwayOptimizer.StationOptions(filterstartfromRight(realstatoion(i))(0)).PT_OUT(filterstartfromRight(realstatoion(i))(2)).Clone)
                        movinsubwaylineoptiizeroptions.Add(createStationCarrier)

                    Next
                End If
                ' Start, end and the new station options are set on this clone, which
                ' ReturnWeightedCost then evaluates against the adjusted alignment.
                Dim subwayline As SubwayPositionOptimization = p3.SubwayOptimizer.Clone

                generatestationsforaligment(InputSubwayalignment, startstation, endstation, movinsubwaylineoptiizeroptions)
                subwayline.EndStations.Add(endstation)
                subwayline.StartStations.Add(startstation)
                subwayline.StationOptions = movinsubwaylineoptiizeroptions
                ' The cost reaches the caller through the ByRef calculationcost, while the
                ' alignment is recoloured and named with CreatedAligmentCount.
                Dim returncost As Double = SubwayOptimizeCalculator.ReturnWeightedCost(subwayline, InputSubwayalignment, p3, True, True)
                InputSubwayalignment.MyColor = Color.Orange
                InputSubwayalignment.Name = "Optimized Line " & CreatedAligmentCount.ToString
                InputSubwayalignment.TAG = "Optimized Line " & CreatedAligmentCount.ToString
                calculationcost = returncost


            End If
            ' Returns the same alignment object the caller passed in, after the changes made
            ' above.
            Return InputSubwayalignment

        End Function

    End Class
End Module
End Namespace
