' Builds candidate subway alignments that follow a given polyline by chaining existing station
' options of the project's optimizer, then stores, prices and colours each result as a generated
' line in the project. CreateSubwayAlignmentsNearAligment drives the process. It takes options
' near the first and last points as start and end candidates, keeps options lying near the
' polyline's segments, and chains a route between one start and one end candidate. It adds that
' route to p3.SubwayLines and attaches stations through generatestationsforaligment and
' AddStationToAligment. On a top-level call it then reruns itself on two diagonally shifted copies
' of the input. GenerateStationsForGivenLine separately enumerates chains of option indexes
' between two options under minimum and maximum spacing.
Imports OpenTK
Imports DEEPEX2014.MOD_RC_Slab
Imports DEEPEX2014.MOD_SubwayAlignmentOptimization
Imports DeepExLinkCsharp

Namespace DEEPEX2014
Partial Module MOD_SubwayAlignment


    Partial Class SubwayOptionNodes


        ''' <summary>
        ''' Searches p3.SubwayOptimizer.StationOptions for start, end and intermediate options along
        ''' InputSubwayalignment, writes a new line into p3.SubwayLines and shows its weighted cost
        ''' in a message box. minimumdistances is the radius for start and end candidates, and twice
        ''' it is the diagonal shift used for the two extra runs. MaxdistanceFromAligment is doubled
        ''' on the single retry made when no route is found. CreatedAligmentCount picks the name and
        ''' colour of the line written.
        ''' </summary>
        Public Shared Sub CreateSubwayAlignmentsNearAligment(ByRef InputSubwayalignment As SubwayAlignment, ByRef p3 As MOD_3D_Project.Project3D_Deep, Optional MindistanceFromAligment As Double = 0, Optional MaxdistanceFromAligment As Double = 100.0, Optional minimumdistances As Double = 200, Optional SmoothingRadius As Double = 200, Optional minimumTriangleDistanse As Double = 500, Optional maximumtriagledistance As Double = 1500, Optional isrecalculated As Boolean = False, Optional calculationcost As Double = -1, Optional CreatedAligmentCount As Integer = 0)
            ''find if there is a subway alaignment and if there is find the index of the aligment
            Dim GeneratedLineIndex As Integer = -1
            For iii = 0 To p3.SubwayLines.Count - 1
                If p3.SubwayLines(iii).Name = "GeneratedLine" Then

                    GeneratedLineIndex = iii

                End If

            Next


            Dim StationLengthorWidth As Double = 0
            Dim StartNodeStation As New Node3D
            Dim EndNodeStation As New Node3D
            Dim FStationList As New List(Of Integer)
            Dim InitialStartStations As New List(Of StationPositionCandidate)
            Dim InitialEndStations As New List(Of StationPositionCandidate)
            Dim InitialGeneratedStations As New List(Of StationPositionCandidate)
            Dim InitialAligment As SubwayAlignment
            ' A copy of the input with points and stations emptied; it receives the chained route
            ' and is the very object later added to p3.SubwayLines.
            InitialAligment = InputSubwayalignment.Clone(True)
            InitialAligment.Points.Clear()
            InitialAligment.Stations.Clear()

            StartNodeStation = InputSubwayalignment.Points(0).Point
            ' The first and last input points anchor the search; with a single point both anchors
            ' coincide, so the same options can become start and end candidates.
            EndNodeStation = InputSubwayalignment.Points(InputSubwayalignment.Points.Count - 1).Point
            Dim MinThreshold As Double
            Dim MaxThreshold As Double
            Dim ClosestStationsToStartNode As New List(Of List(Of Double))
            Dim ClosestStationsToStartNodeSorted As New List(Of List(Of Double))
            Dim ClosestStationsToEndNodeSorted As New List(Of List(Of Double))
            Dim startstationsCount As Integer = 0
            Dim EndStationCount As Integer = 0
            Dim OppositesidesList As New List(Of List(Of Double))
            ' Each option is located by the reference point of its first template ST(0). Options
            ' within minimumdistances of the first point become start candidates, and those within
            ' it of the last point become end candidates, each stored as [option index, distance].
            ' One option may appear in both lists.
            For ik = 0 To p3.SubwayOptimizer.StationOptions.Count - 1
                Dim OptionPoint As Node3D = p3.SubwayOptimizer.StationOptions(ik).ST(0).PointOfRef
                If Node_Distance(StartNodeStation, OptionPoint) <= minimumdistances Then
                    'DistancofstationoptionofStartNode
                    Dim DistofstationoptionofStartNode As Double = Node_Distance(StartNodeStation, OptionPoint)
                    Dim PairStartDist As New List(Of Double)
                    PairStartDist.Add(ik)
                    PairStartDist.Add(DistofstationoptionofStartNode)
                    ClosestStationsToStartNodeSorted.Add(PairStartDist)
                End If
                If Node_Distance(EndNodeStation, OptionPoint) <= minimumdistances Then
                    'DistofstationOptionofEndNode
                    Dim DistofstationOptionofEndNode As Double = Node_Distance(EndNodeStation, OptionPoint)
                    Dim PairEndDist As New List(Of Double)
                    PairEndDist.Add(ik)
                    PairEndDist.Add(DistofstationOptionofEndNode)
                    OppositesidesList.Add(PairEndDist)
                End If
            Next

            ' Swap sort into ascending distance, so index 0 is the nearest candidate and ixc walks
            ' outward from it. Example: distances 150, 40, 90 end up as 40, 90, 150.
            For q1 = 0 To ClosestStationsToStartNodeSorted.Count - 1
                For q2 = q1 To ClosestStationsToStartNodeSorted.Count - 1
                    If ClosestStationsToStartNodeSorted(q1)(1) > ClosestStationsToStartNodeSorted(q2)(1) Then
                        Dim PairStartD As New List(Of Double)
                        PairStartD.Add(ClosestStationsToStartNodeSorted(q1)(0))
                        PairStartD.Add(ClosestStationsToStartNodeSorted(q1)(1))
                        ClosestStationsToStartNodeSorted(q1) = ClosestStationsToStartNodeSorted(q2)
                        ClosestStationsToStartNodeSorted(q2) = PairStartD
                    End If
                Next
            Next
            For q1 = 0 To OppositesidesList.Count - 1
                For q2 = q1 To OppositesidesList.Count - 1
                    If OppositesidesList(q1)(1) > OppositesidesList(q2)(1) Then
                        Dim PairEndD As New List(Of Double)
                        PairEndD.Add(OppositesidesList(q1)(0))
                        PairEndD.Add(OppositesidesList(q1)(1))
                        OppositesidesList(q1) = OppositesidesList(q2)
                        OppositesidesList(q2) = PairEndD
                    End If
                Next
            Next
            ''Transform side lists to initial  stations
            For q1 = 0 To ClosestStationsToStartNodeSorted.Count - 1
                ' Filled in the same order as the sorted lists, so InitialStartStations(ixc) and
                ' InitialEndStations(oxc) are the same options as the ixc-th and oxc-th sorted
                ' entries used after the search.
                InitialStartStations.Add(p3.SubwayOptimizer.StationOptions(ClosestStationsToStartNodeSorted(q1)(0)))
            Next
            For q1 = 0 To OppositesidesList.Count - 1
                InitialEndStations.Add(p3.SubwayOptimizer.StationOptions(OppositesidesList(q1)(0)))
            Next
            ' Walks each segment between consecutive input points. FStationList lets every option
            ' be accepted at most once, by the first segment whose nearness test passes.
            For i0 = 1 To InputSubwayalignment.Points.Count - 1
                Dim StartNode As Node3D
                Dim EndNode As Node3D
                StartNode = InputSubwayalignment.Points(i0 - 1).Point
                EndNode = InputSubwayalignment.Points(i0).Point

                Dim NodeClearDistance As Double

                NodeClearDistance = 0
                ''find the closest options to the node
                For ik = 0 To p3.SubwayOptimizer.StationOptions.Count - 1

                    If p3.SubwayOptimizer.StationOptions(ik).ST(0).width >= p3.SubwayOptimizer.StationOptions(ik).ST(0).Length Then NodeClearDistance = p3.SubwayOptimizer.StationOptions(ik).ST(0).width Else NodeClearDistance = p3.SubwayOptimizer.StationOptions(ik).ST(0).Length


                    Dim bisclosethanminimumdistance As Boolean
                    bisclosethanminimumdistance = True
                    For Each ix In FStationList
                        If ix = ik Then
                            bisclosethanminimumdistance = False
                        End If
                    Next
                    If bisclosethanminimumdistance Then
                        Dim StationOptionCenter As Node3D
                        StationOptionCenter = p3.SubwayOptimizer.StationOptions(ik).ST(0).PointOfRef
                        ' GetAligmentsNearAligment decides whether this option's centre counts as
                        ' near the current segment, given the minimum and maximum distance band.
                        If GetAligmentsNearAligment(p3, StartNode, EndNode, StationOptionCenter, MindistanceFromAligment, MaxdistanceFromAligment, 0) Then
                            Dim pointonaligment As Node3D
                            ' The distance from the centre to its projection on the segment line
                            ' is the value the survivors are later sorted by.
                            pointonaligment = ProjectPointToLine(StartNode, EndNode, StationOptionCenter)
                            Dim DistancefromLine As Double
                            DistancefromLine = Math.Abs(Node_Distance(StationOptionCenter, pointonaligment))
                            Dim anglessubtraction As New List(Of Double)
                            ' For each template of the option, compares the direction from PT_OUT
                            ' to PT_IN with the segment's direction. The template with the
                            ' smallest absolute difference is kept; foundconrol stays -1 only if
                            ' no difference is below 200 in magnitude.
                            For i7 = 0 To p3.SubwayOptimizer.StationOptions(ik).ST.Count - 1
                                Dim StationOptionSideAngle, angleIncoming As Double
                                StationOptionSideAngle = FindAnglefromX(p3.SubwayOptimizer.StationOptions(ik).PT_OUT(i7), p3.SubwayOptimizer.StationOptions(ik).PT_IN(i7))
                                angleIncoming = FindAnglefromX(StartNode, EndNode)
                                anglessubtraction.Add(AnglesDif(StationOptionSideAngle, angleIncoming))
                            Next
                            Dim minangdif As Double = 200
                            Dim foundconrol As Integer = -1
                            For i78 = 0 To anglessubtraction.Count - 1
                                If Math.Abs(anglessubtraction(i78)) < Math.Abs(minangdif) Then
                                    foundconrol = i78
                                    minangdif = anglessubtraction(i78)
                                End If

                            Next
                            ' Entry layout relied on by all later code: [option index, distance
                            ' from the segment line, chosen template index, signed angle
                            ' difference].
                            Dim DistOfstationOptionsCst As New List(Of Double)
                            DistOfstationOptionsCst.Add(ik)
                            DistOfstationOptionsCst.Add(DistancefromLine)
                            DistOfstationOptionsCst.Add(foundconrol)
                            DistOfstationOptionsCst.Add(minangdif)
                            ClosestStationsToStartNode.Add(DistOfstationOptionsCst)
                            InitialGeneratedStations.Add(p3.SubwayOptimizer.StationOptions(ik))
                            FStationList.Add(ik)

                        End If
                    End If
                Next
            Next
            '' Chack for stations too near to each other

            For i0 = 0 To ClosestStationsToStartNode.Count - 1
                ' An entry survives unless its own signed angle difference is above 0.300, or
                ' unless ClearCloseStations returns 2 against another entry whose difference is at
                ' most 0.300. With a single entry the inner loop meets only itself, so that entry
                ' survives whatever its angle.
                Dim calculated As Boolean = True
                For i1 = 0 To ClosestStationsToStartNode.Count - 1
                    If Not i0 = i1 Then
                        If ClosestStationsToStartNode(i0)(3) > 0.300 Then
                            calculated = False
                            Exit For
                        Else
                            If ClosestStationsToStartNode(i1)(3) > 0.300 Then

                            Else
                                ' The threshold 50 is passed with both options and their angle
                                ' differences. A result of 2 rejects only the outer entry; the
                                ' inner one is judged on its own turn of the outer loop.
                                Dim profa As Integer = ClearCloseStations(p3.SubwayOptimizer.StationOptions(ClosestStationsToStartNode(i0)(0)), p3.SubwayOptimizer.StationOptions(ClosestStationsToStartNode(i1)(0)), ClosestStationsToStartNode(i0)(3), ClosestStationsToStartNode(i1)(3), 50)
                                If profa = 2 Then
                                    calculated = False
                                    Exit For

                                End If
                            End If
                        End If
                    End If
                Next
                If calculated Then
                    ClosestStationsToEndNodeSorted.Add(ClosestStationsToStartNode(i0))
                End If
            Next
            ' Survivors are sorted ascending by distance from the line. All four fields are copied
            ' on a swap so the entry stays intact.
            For i0 = 0 To ClosestStationsToEndNodeSorted.Count - 1
                For i02 = i0 To ClosestStationsToEndNodeSorted.Count - 1
                    If ClosestStationsToEndNodeSorted(i0)(1) > ClosestStationsToEndNodeSorted(i02)(1) Then
                        Dim Pairepa As New List(Of Double)
                        Pairepa.Add(ClosestStationsToEndNodeSorted(i0)(0))
                        Pairepa.Add(ClosestStationsToEndNodeSorted(i0)(1))
                        Pairepa.Add(ClosestStationsToEndNodeSorted(i0)(2))
                        Pairepa.Add(ClosestStationsToEndNodeSorted(i0)(3))

                        ClosestStationsToEndNodeSorted(i0) = ClosestStationsToEndNodeSorted(i02)
                        ClosestStationsToEndNodeSorted(i02) = Pairepa

                    End If
                Next
            Next
            For i0 = 0 To ClosestStationsToEndNodeSorted.Count - 1
                ' Marks each survivor's chosen template olive on the shared option itself, not on
                ' a copy made here.
                p3.SubwayOptimizer.StationOptions(ClosestStationsToEndNodeSorted(i0)(0)).ST(ClosestStationsToEndNodeSorted(i0)(2)).MyColor = Color.Olive
            Next

            MinThreshold = p3.SubwayOptimizer.MinDistanceBetweenStations
            If p3.SubwayOptimizer.StationWidth > p3.SubwayOptimizer.StationLength Then StationLengthorWidth = p3.SubwayOptimizer.StationWidth Else StationLengthorWidth = p3.SubwayOptimizer.StationLength
            ' MinstationClosestDistance starts at 8000/32 = 250 and is doubled after each failure:
            ' 250, 500, 1000, 2000, 4000, 8000. A start–end pair therefore gets six attempts
            ' before the search moves on.
            MaxThreshold = 8000
            Dim MinstationClosestDistance As Object = MaxThreshold / 32
            Dim scount As Integer = 0
            ' The passed SmoothingRadius is overwritten. The value 500 is used for the radius
            ' analysis and is also forwarded to the retry call.
            SmoothingRadius = 500
            Dim ixc As Integer = 0
            Dim oxc As Integer = 0
            Dim KkList As New List(Of Integer)
            Dim idexList As New List(Of Integer)
            Dim robust As Boolean = False
            ' With no option near the start or near the end the search is skipped, Points stays
            ' empty and the cost block is skipped.
            While ClosestStationsToStartNodeSorted.Count > 0 AndAlso OppositesidesList.Count > 0
                ' ixc and oxc index the sorted start and end candidates. The nearest pair is tried
                ' first, then every end candidate for that start, then the next start with oxc
                ' reset to 0.
                Dim startStation As Integer = ClosestStationsToStartNodeSorted(ixc)(0)
                Dim endstation As Integer = OppositesidesList(oxc)(0)
                KkList.Add(startStation)
                While scount < 1
                    ' Called from the last chained option. The result holds the next option index
                    ' at position 0 and a status at position 1. Chaining continues while the
                    ' status is below 1; this method treats 1 as a finished route and 2 as a
                    ' failure. The index is appended even on the final call.
                    Dim KList As List(Of Integer) = CreateCloserAligment2(p3, KkList(KkList.Count - 1), endstation, ClosestStationsToEndNodeSorted, idexList, 0, MinstationClosestDistance)

                    scount = KList(1)

                    KkList.Add(KList(0))
                End While
                ' Failure handling, in order: first widen the distance, then move to the next end
                ' candidate, then to the next start candidate. Each step clears KkList, so the
                ' next pass starts again from the start station.
                If scount = 2 And MinstationClosestDistance <> MaxThreshold Then
                    scount = 0
                    MinstationClosestDistance *= 2
                    KkList.Clear()
                Else

                    If scount = 2 And oxc <> OppositesidesList.Count - 1 Then
                        scount = 0
                        oxc += 1
                        MinstationClosestDistance = MaxThreshold / 32
                        KkList.Clear()
                    Else
                        If scount = 2 And ixc <> ClosestStationsToStartNodeSorted.Count - 1 Then
                            scount = 0
                            oxc = 0
                            ixc += 1
                            MinstationClosestDistance = MaxThreshold / 32
                            KkList.Clear()
                        Else
                            ' A finished route: each chained option's reference point becomes one
                            ' alignment point, in chain order.
                            If scount = 1 Then

                                ''admissable path 
                                For i0 = 0 To KkList.Count - 1
                                    Dim astationopt As New AlignmentNode
                                    Dim snode1 As Node3D

                                    snode1 = p3.SubwayOptimizer.StationOptions(KkList(i0)).ST(0).PointOfRef
                                    astationopt.Point = snode1.Clone()
                                    InitialAligment.Points.Add(astationopt)
                                Next
                                ' Provisional colour by count. It is overwritten with DarkBlue
                                ' just below, and again after costing.
                                Select Case CreatedAligmentCount
                                    Case 0
                                        InitialAligment.MyColor = Color.SpringGreen
                                    Case 1
                                        InitialAligment.MyColor = Color.LightGoldenrodYellow
                                    Case 2
                                        InitialAligment.MyColor = Color.IndianRed
                                End Select
                                Dim newradius As Double = SmoothingRadius * 2
                                Dim radsp2 As SubwayAlignment

                                ' Radius analysis on the freshly chained points, using the 500
                                ' radius.
                                radsp2 = FRM_RadiusAnalysis.CalculateAllAnglesCalled(SmoothingRadius, InitialAligment)

                                If Not InitialAligment Is Nothing Then

                                    InitialAligment.MyColor = Color.DarkBlue
                                    Dim IscreatedBefore As Boolean = False
                                    Dim found As New List(Of Boolean)
                                    For iii = 0 To p3.SubwayLines.Count - 1
                                        If p3.SubwayLines(iii).Name.Contains("Generated Line " & CreatedAligmentCount) Then
                                            found.Add(True)
                                        Else
                                            found.Add(False)
                                        End If
                                    Next
                                    For iii = found.Count - 1 To 0 Step -1
                                        If found(iii) Then
                                            p3.SubwayLines.Remove(p3.SubwayLines(iii))
                                        End If
                                    Next
                                    ' Everything after the loop refers to this alignment as the
                                    ' last entry of SubwayLines, so nothing may be added to that
                                    ' list in between.
                                    p3.SubwayLines.Add(InitialAligment)
                                End If
                            Else

                                ' if recalculation didnt improve the performance skip this and do recursion again
                                If isrecalculated = False Then
                                    ' A single retry with double the distance band. isrecalculated
                                    ' True makes a second failure show the message instead of
                                    ' recursing. The retry uses the default count 0. After it
                                    ' returns, this call still goes on past the loop, with an
                                    ' empty InitialAligment.
                                    SubwayOptionNodes.CreateSubwayAlignmentsNearAligment(InputSubwayalignment, p3, MindistanceFromAligment, MaxdistanceFromAligment * 2, minimumdistances, SmoothingRadius, minimumTriangleDistanse, maximumtriagledistance, True)
                                Else
                                    ''repeating recursion with other inputs didnt find the solution
                                    Dim aaa = MsgBox("The subway line is not close enough to the roads, in order, to find the correct stations", MsgBoxStyle.Question)
                                End If
                            End If
                            ' Success and final failure both leave the loop here; the three
                            ' earlier branches go round again.
                            Exit While
                        End If
                    End If
                End If
            End While

            Dim NewCalculationCost As Double = 0

            ' Reached only after a successful route. ixc and oxc still hold the pair that produced
            ' it.
            If InitialAligment.Points.Count > 0 Then
                Dim minimumdistancebetweenstationss As Double
                Dim maximumdistancebetweenstationss As Double
                minimumdistancebetweenstationss = p3.SubwayOptimizer.MinDistanceBetweenStations
                maximumdistancebetweenstationss = p3.SubwayOptimizer.MaxDistanceBetweenStations
                '''generate all possible stations
                Dim allgeneratedstaionsids As List(Of Integer)
                ' Returns positions into the survivor list ClosestStationsToEndNodeSorted, not
                ' option indexes. Entries of -1 are skipped below.
                allgeneratedstaionsids = SubwayOptionNodes.GenerateStationsForGivenLine2(p3, ClosestStationsToEndNodeSorted, ClosestStationsToStartNodeSorted(ixc)(0), OppositesidesList(oxc)(0), minimumdistancebetweenstationss, maximumdistancebetweenstationss)
                Dim generatedStations As New List(Of StationPositionCandidate)
                If allgeneratedstaionsids.Count = 0 Then
                    Dim ae = MsgBox("Please make sure that you have inputed the correct minimum maximum distance", MsgBoxStyle.Question)
                Else
                    ''make generated stations
                    For i1 = 0 To allgeneratedstaionsids.Count - 1
                        ' Each generated candidate carries only the survivor's chosen template,
                        ' with its road reference and in/out points, so its ST(0) is that
                        ' template. ST, PT_IN and PT_OUT are cloned from the shared option.
                        If allgeneratedstaionsids(i1) > -1 Then
                            Dim genetatedstation As New StationPositionCandidate
                            genetatedstation.ST.Add(p3.SubwayOptimizer.StationOptions(ClosestStationsToEndNodeSorted(allgeneratedstaionsids(i1))(0)).ST(ClosestStationsToEndNodeSorted(allgeneratedstaionsids(i1))(2)).Clone)
                            genetatedstation.RoadRef.Add(p3.SubwayOptimizer.StationOptions(ClosestStationsToEndNodeSorted(allgeneratedstaionsids(i1))(0)).RoadRef(ClosestStationsToEndNodeSorted(allgeneratedstaionsids(i1))(2)))
                            genetatedstation.PT_IN.Add(p3.SubwayOptimizer.StationOptions(ClosestStationsToEndNodeSorted(allgeneratedstaionsids(i1))(0)).PT_IN(ClosestStationsToEndNodeSorted(allgeneratedstaionsids(i1))(2)).Clone)
                            genetatedstation.PT_OUT.Add(p3.SubwayOptimizer.StationOptions(ClosestStationsToEndNodeSorted(allgeneratedstaionsids(i1))(0)).PT_OUT(ClosestStationsToEndNodeSorted(allgeneratedstaionsids(i1))(2)).Clone)

                            generatedStations.Add(genetatedstation)
                        End If
                    Next
                End If

                Dim asubwayoptimizer As SubwayPositionOptimization
                ' Costing uses the optimizer copy returned by Clone; the start, end and option
                ' lists below are assigned to that copy.
                asubwayoptimizer = p3.SubwayOptimizer.Clone

                Dim asubwayaligment As SubwayAlignment
                ''make the start end and optionstations to include the nodes and the generated stations
                ''add generated stations
                generatestationsforaligment(p3.SubwayLines(p3.SubwayLines.Count - 1), InitialStartStations(ixc), InitialEndStations(oxc), generatedStations)
                asubwayaligment = p3.SubwayLines(p3.SubwayLines.Count - 1).Clone(True)
                asubwayoptimizer.EndStations = InitialEndStations
                asubwayoptimizer.StartStations = InitialStartStations
                asubwayoptimizer.StationOptions = generatedStations

                ' The message shows the absolute value of the cost, formatted as currency.
                Dim alignment_Cost As Double = SubwayOptimizeCalculator.ReturnWeightedCost(asubwayoptimizer, p3.SubwayLines(p3.SubwayLines.Count - 1), p3, True, True)


                MsgBox("Constraction Cost:  " & FormatCurrency(Math.Abs(alignment_Cost)))
                ' This is the name a later call with the same count searches for and removes.
                p3.SubwayLines(p3.SubwayLines.Count - 1).Name = "Generated Line " & CreatedAligmentCount
                p3.SubwayLines(p3.SubwayLines.Count - 1).TAG = "Generated Line " & CreatedAligmentCount
                ' Counts above 10 match no case and keep the DarkBlue set on success.
                Select Case CreatedAligmentCount
                    Case 0
                        p3.SubwayLines(p3.SubwayLines.Count - 1).MyColor = Color.SpringGreen
                    Case 1
                        p3.SubwayLines(p3.SubwayLines.Count - 1).MyColor = Color.LightGoldenrodYellow
                    Case 2
                        p3.SubwayLines(p3.SubwayLines.Count - 1).MyColor = Color.IndianRed
                    Case 3
                        p3.SubwayLines(p3.SubwayLines.Count - 1).MyColor = Color.Yellow
                    Case 4
                        p3.SubwayLines(p3.SubwayLines.Count - 1).MyColor = Color.Red
                    Case 5
                        p3.SubwayLines(p3.SubwayLines.Count - 1).MyColor = Color.DarkCyan
                    Case 6
                        p3.SubwayLines(p3.SubwayLines.Count - 1).MyColor = Color.DarkBlue
                    Case 7
                        p3.SubwayLines(p3.SubwayLines.Count - 1).MyColor = Color.DarkGray
                    Case 8
                        p3.SubwayLines(p3.SubwayLines.Count - 1).MyColor = Color.DarkGreen
                    Case 9
                        p3.SubwayLines(p3.SubwayLines.Count - 1).MyColor = Color.DarkKhaki
                    Case 10
                        p3.SubwayLines(p3.SubwayLines.Count - 1).MyColor = Color.DarkOrange

                End Select

                ' The cost is computed again after renaming and recolouring. Only this second
                ' value is kept, in NewCalculationCost, and only on a top-level call.
                alignment_Cost = SubwayOptimizeCalculator.ReturnWeightedCost(asubwayoptimizer, p3.SubwayLines(p3.SubwayLines.Count - 1), p3, True, True)

                If isrecalculated = False Then NewCalculationCost = alignment_Cost

            End If
            Dim othersubwayalignment1 As SubwayAlignment
            Dim othersubwayalignment2 As SubwayAlignment
            ' Two copies shifted diagonally by twice minimumdistances on both X and Y. With the
            ' default 200, each point moves 400 on each axis, about 566 along the diagonal, one
            ' copy each way.
            othersubwayalignment1 = InputSubwayalignment.Clone(True)
            othersubwayalignment2 = InputSubwayalignment.Clone(True)
            For i86 = 0 To othersubwayalignment1.Points.Count - 1
                othersubwayalignment1.Points(i86).Point.X += minimumdistances * 2
                othersubwayalignment1.Points(i86).Point.Y += minimumdistances * 2
            Next

            For i86 = 0 To othersubwayalignment2.Points.Count - 1
                othersubwayalignment2.Points(i86).Point.X -= minimumdistances * 2
                othersubwayalignment2.Points(i86).Point.Y -= minimumdistances * 2
            Next
            If isrecalculated = False Then

                CreateSubwayAlignmentsNearAligment(othersubwayalignment2, p3, MindistanceFromAligment, MaxdistanceFromAligment, minimumdistances, SmoothingRadius, minimumTriangleDistanse, maximumtriagledistance, True, NewCalculationCost, 1)
                CreateSubwayAlignmentsNearAligment(othersubwayalignment1, p3, MindistanceFromAligment, MaxdistanceFromAligment, minimumdistances, SmoothingRadius, minimumTriangleDistanse, maximumtriagledistance, True, NewCalculationCost, 2)

            End If

        End Sub


        ''' <summary>
        ''' Enumerates chains of option indexes from startStation to endStation in which each hop is
        ''' longer than mindistance and shorter than maxdistance. Each intermediate option, taken
        ''' from the first field of a MidList entry, must lie nearer endStation than the station
        ''' before it. Chains grow one station per pass for at most 10 passes. A chain is closed by
        ''' appending endStation and the marker -1, and only closed chains are returned, without the
        ''' marker.
        ''' </summary>
        Public Shared Function GenerateStationsForGivenLine(ByRef p3 As MOD_3D_Project.Project3D_Deep, ByRef MidList As List(Of List(Of Double)), ByRef startStation As Integer, ByRef endStation As Integer, ByRef mindistance As Double, ByRef maxdistance As Double) As List(Of List(Of Integer))
            ''starStation index, enstation dex all generated stations created on the subway line index, 
            ''Create the different paths that go from start station

            Dim icounter As Integer = 0
            Dim combinationnodesfound As New List(Of List(Of Integer)) ''create a list of list of integers that represent optionindexes for stations resulting to nodes
            Dim KindexList As New List(Of List(Of Integer))
            Dim first As New List(Of Integer)
            first.Add(startStation)
            combinationnodesfound.Add(first)
            ' Passes run with icounter from 1 to 10. When no chain is open, icounter is set to -1,
            ' which ends the loop early.
            While icounter >= 0 And icounter < 10
                icounter += 1
                Dim flag As Boolean = False
                For i55 = 0 To combinationnodesfound.Count - 1
                    If combinationnodesfound(i55)(combinationnodesfound(i55).Count - 1) <> -1 Then flag = True
                Next
                If flag Then

                    ''add to all not find stations the nodes that are close to endstation
                    ''if start distance with end station is less than the min distance between stations then add end station
                    For i16 = 0 To combinationnodesfound.Count - 1
                        ' An open chain whose last station is within the spacing band of
                        ' endStation is closed. Closed chains end in -1, so the checks below skip
                        ' them.
                        If combinationnodesfound(i16)(combinationnodesfound(i16).Count - 1) <> -1 Then

                            Dim Dist As Double = Node_Distance(p3.SubwayOptimizer.StationOptions(combinationnodesfound(i16)(combinationnodesfound(i16).Count - 1)).ST(0).PointOfRef, p3.SubwayOptimizer.StationOptions(endStation).ST(0).PointOfRef)
                            If Dist > mindistance And Dist < maxdistance Then
                                combinationnodesfound(i16).Add(endStation)
                                combinationnodesfound(i16).Add(-1)
                            End If
                        End If
                    Next

                    ' Open chains are extended only when their length equals icounter, so pass n
                    ' extends chains of n stations. Extensions are copies, and the shorter chain
                    ' stays open. The For bound is fixed on entry, so chains added during a pass
                    ' wait for the next one.
                    For i3 = 0 To combinationnodesfound.Count - 1
                        If combinationnodesfound(i3)(combinationnodesfound(i3).Count - 1) >= 0 Then
                            Dim lastnodedistanceendnode As Double
                            lastnodedistanceendnode = Node_Distance(p3.SubwayOptimizer.StationOptions(combinationnodesfound(i3)(combinationnodesfound(i3).Count - 1)).ST(0).PointOfRef, p3.SubwayOptimizer.StationOptions(endStation).ST(0).PointOfRef)
                            ''find the closest stations to the subway line
                            For i8 = 0 To MidList.Count - 1

                                Dim distancemidendnode As Double = Node_Distance(p3.SubwayOptimizer.StationOptions(MidList(i8)(0)).ST(0).PointOfRef, p3.SubwayOptimizer.StationOptions(endStation).ST(0).PointOfRef)

                                ' Example with mindistance 500 and maxdistance 1500: start S is
                                ' 2500 from end E, too far to close. A mid M that is 1200 from S
                                ' and 1300 from E is nearer E and inside the band, giving [S, M].
                                ' On the next pass [S, M] is 1300 from E, closes, and is returned
                                ' as [S, M, E].
                                If ((combinationnodesfound(i3).Count) = icounter And lastnodedistanceendnode > distancemidendnode) Then
                                    ''get distance from last node
                                    Dim midstationdistancefromlastnode As Double
                                    midstationdistancefromlastnode = Node_Distance(p3.SubwayOptimizer.StationOptions(MidList(i8)(0)).ST(0).PointOfRef, p3.SubwayOptimizer.StationOptions(combinationnodesfound(i3)(combinationnodesfound(i3).Count - 1)).ST(0).PointOfRef)
                                    If ((midstationdistancefromlastnode > mindistance) And (midstationdistancefromlastnode < maxdistance)) Then
                                        Dim midstationdistancefromlastnode2 As Double
                                        midstationdistancefromlastnode2 = Node_Distance(p3.SubwayOptimizer.StationOptions(MidList(i8)(0)).ST(0).PointOfRef, p3.SubwayOptimizer.StationOptions(combinationnodesfound(i3)(combinationnodesfound(i3).Count - 1)).ST(0).PointOfRef)
                                        Dim MidIndex As New List(Of Integer)
                                        For Each nodeindex In combinationnodesfound(i3)
                                            MidIndex.Add(nodeindex)
                                        Next
                                        MidIndex.Add(MidList(i8)(0))
                                        ' Scans existing chains of the same length in order and
                                        ' stops at the first one that differs. The copy is added
                                        ' unless the last chain compared before the scan stops
                                        ' equals it; with no chain of that length it is always
                                        ' added.
                                        Dim flag3 As Boolean = False
                                        For i70 = 0 To combinationnodesfound.Count - 1
                                            If MidIndex.Count - 1 = combinationnodesfound(i70).Count - 1 Then
                                                flag3 = True
                                                For iz = 0 To MidIndex.Count - 1
                                                    If Not MidIndex(iz) = combinationnodesfound(i70)(iz) Then
                                                        flag3 = False
                                                        Exit For
                                                    End If
                                                Next
                                                If flag3 = False Then Exit For
                                            End If
                                        Next
                                        If flag3 = False Then
                                            combinationnodesfound.Add(MidIndex)
                                        End If

                                    End If

                                End If
                            Next
                        End If
                    Next
                Else
                    icounter = -1
                End If

            End While
            ' Only chains ending in -1 are returned, with the marker dropped, so each result
            ' begins with startStation and ends with endStation.
            For Each nodelist2 In combinationnodesfound
                If nodelist2(nodelist2.Count - 1) = -1 Then
                    Dim activenodelist As New List(Of Integer)
                    For k00 = 0 To nodelist2.Count - 2
                        activenodelist.Add(nodelist2(k00))
                    Next
                    KindexList.Add(activenodelist)
                End If
            Next

            Return KindexList

        End Function
        ''' <summary>
        ''' Appends to Aligment.Stations, in order: the start station in red, each mid station in
        ''' cyan, and the end station in red, using each candidate's first template.
        ''' </summary>
        Public Shared Sub generatestationsforaligment(ByRef Aligment As SubwayAlignment, ByRef StartStation As StationPositionCandidate, ByRef EndStation As StationPositionCandidate, ByRef MidStations As List(Of StationPositionCandidate))

            AddStationToAligment(Aligment, StartStation)
            For Each station In MidStations
                AddStationToAligment(Aligment, station, Color.Cyan)

            Next
            AddStationToAligment(Aligment, EndStation)

        End Sub
        Public Shared Sub AddStationToAligment(ByRef Aligment As SubwayAlignment, ByRef Station As StationPositionCandidate, Optional c As Color = Nothing)
            ' Color is a structure, so Nothing is its default value here. An omitted colour, or
            ' one passed as that default value, becomes red.
            If c = Nothing Then c = Color.Red
            Dim ast As New StationTemplate
            ' Only ST(0) is cloned. For the candidates built in
            ' CreateSubwayAlignmentsNearAligment, that is the template chosen for best direction
            ' match.
            ast = Station.ST(0).Clone
            ast.MyColor = c
            Aligment.Stations.Add(ast)


        End Sub


    End Class


End Module
End Namespace
