' Derives drawing scales, search limits, analysis flags, wall friction values, exports and text
' summaries from a design section's walls, stages, supports and footings. Walls and stages are
' walked with 0 To GetNumberOfWalls() and 0 To GetNumberOfStages(), so those calls return the last
' index, and a value of 0 means one wall or one stage. Coordinate helpers read the project bounds
' in ProjectInfo and write back into Staging, MyWall or the slope search entries.
' GenerateDescription combines most of the other helpers into an ordered list of plain text lines.
' The ExportJSONsingleWall method uses Newtonsoft.Json to write per-stage support data to a file.
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_Stages

Namespace DEEPEX2014
Partial Module MOD_DesignSectionClass
    Partial Public Class DesignSection

        ''' <summary>
        ''' Finds the extremes of one result quantity across all footings, returns them through
        ''' yAxisMin and yAxisMax, and returns MyHeight divided by their range so values map onto a
        ''' drawing height. MySlabFEMresults selects the quantity: 3 reads Dzmax/Dzmin, 4 and 5 read
        ''' q1 and q2 together, 6 and 7 read m11 and m22 together, and 8 reads rMax. For any other
        ''' code the method returns 1 and leaves both axis arguments unchanged. Example: Dz from
        ''' -0.02 to 0.01 with MyHeight 300 gives 300 / 0.03 = 10000.
        ''' </summary>
        Public Function ReturnResultDrawScalePileCaps(ByRef MySlabFEMresults As Integer, ByRef MyHeight As Integer,
                                       ByRef yAxisMin As Double, ByRef yAxisMax As Double) As Double


            ' This stays the result whenever the range test below fails, which avoids a division
            ' by zero.
            Dim ResultsScale As Double = 1
            Dim myMaxY, maxYi As Double
            Dim myMaxQ1, myMaxQ2, maxQi, maxQi2 As Double
            Dim myMaxM11, myMaxM22, maxMi, maxMi2 As Double
            Dim mymaxR, maxRi As Double

            Select Case MySlabFEMresults
                Case 3
                    ' The maximum starts at 0 and the minimum variables default to 0, so every
                    ' axis range produced here includes zero.
                    myMaxY = 0
                    If ModelType = 0 Then
                        For Each C In Footings
                            myMaxY = Math.Max(C.RES.CapSummaryResults.Dzmax, myMaxY)
                            maxYi = Math.Min(C.RES.CapSummaryResults.Dzmin, maxYi)
                        Next
                    Else
                        For Each C In Footings

                        Next
                    End If

                    yAxisMin = maxYi
                    yAxisMax = myMaxY
                    ' Because both limits include zero, this test fails only when every value read
                    ' is zero, and the scale then stays 1.
                    If yAxisMax > yAxisMin Then
                        ResultsScale = MyHeight / Math.Abs(yAxisMax - yAxisMin)
                    End If
                Case 4, 5
                    myMaxQ1 = 0
                    If ModelType = 0 Then
                        For Each C In Footings
                            myMaxQ1 = Math.Max(C.RES.CapSummaryResults.q1max, myMaxQ1)
                            maxQi = Math.Min(C.RES.CapSummaryResults.q1min, maxQi)
                        Next

                        ' A second pass folds q2 into the same two variables, so q1 and q2 share
                        ' one axis and one scale. Example: q1 from -5 to 12 and q2 from -9 to 4
                        ' give an axis from -9 to 12.
                        For Each C In Footings
                            myMaxQ1 = Math.Max(C.RES.CapSummaryResults.q2max, myMaxQ1)
                            maxQi = Math.Min(C.RES.CapSummaryResults.q2min, maxQi)
                        Next
                    Else
                        For Each C In Footings

                        Next

                        For Each C In Footings

                        Next
                    End If

                    yAxisMin = maxQi
                    yAxisMax = myMaxQ1
                    If yAxisMax > yAxisMin Then
                        ResultsScale = MyHeight / Math.Abs(yAxisMax - yAxisMin)

                    End If
                Case 6, 7

                    myMaxM11 = 0

                    If ModelType = 0 Then
                        For Each C In Footings
                            myMaxM11 = Math.Max(C.RES.CapSummaryResults.m11max, myMaxM11)
                            maxMi = Math.Min(C.RES.CapSummaryResults.m11min, maxMi)
                        Next

                        ' m22 is folded into the same extremes as m11, so codes 6 and 7 draw both
                        ' moments on a common scale.
                        For Each C In Footings
                            myMaxM11 = Math.Max(C.RES.CapSummaryResults.m22max, myMaxM11)
                            maxMi = Math.Min(C.RES.CapSummaryResults.m22min, maxMi)
                        Next
                    Else
                        For Each C In Footings

                        Next

                        For Each C In Footings

                        Next
                    End If


                    yAxisMin = maxMi
                    yAxisMax = myMaxM11
                    If yAxisMax > yAxisMin Then
                        ResultsScale = MyHeight / Math.Abs(yAxisMax - yAxisMin)

                    End If

                Case 8
                    mymaxR = 0
                    ' Unlike the other cases, this one reads the footings whatever ModelType is.
                    For Each C In Footings
                        mymaxR = Math.Max(C.RES.CapSummaryResults.rMax, mymaxR)
                        maxRi = Math.Min(C.RES.CapSummaryResults.rMin, maxRi)
                    Next

                    ' The lower limit is pinned at 0, so the axis runs from 0 up to the largest
                    ' rMax whatever rMin holds.
                    maxRi = 0
                    yAxisMin = maxRi
                    yAxisMax = mymaxR
                    If yAxisMax > yAxisMin Then
                        ResultsScale = MyHeight / Math.Abs(yAxisMax - yAxisMin)
                    End If
                    ' The scale is returned negative for this case. Example: rMax 500 with
                    ' MyHeight 250 gives 250 / 500 = 0.5, which is returned as -0.5.
                    ResultsScale *= -1

            End Select


            Return ResultsScale
        End Function

        ''' <summary>
        ''' Returns True as soon as any entry in any HydFractureRES group carries the requested MyN,
        ''' and stops searching there. Returns False when the collection is Nothing, empty, or has
        ''' no match.
        ''' </summary>
        Public Function HasHYDfractrureResults(ByVal MyN As Integer) As Boolean
            If HydFractureRES Is Nothing Then
                Return False
            ElseIf HydFractureRES.Count = 0 Then
                Return False
            Else
                For Each x In HydFractureRES
                    For Each X1 In x.RES
                        If X1.MyN = MyN Then
                            Return True
                        End If
                    Next
                Next
            End If
            Return False
        End Function

        ''' <summary>
        ''' Applies the limits only to the first slope search entry. GetUpperBound(0) is -1 for a
        ''' zero-length array, so an empty array also exits.
        ''' </summary>
        Public Sub SetAutoSearchlimits()
            If SlopeSR Is Nothing Then Exit Sub
            If SlopeSR.GetUpperBound(0) < 0 Then Exit Sub
            SetAutoSearchlimits(SlopeSR(0))
        End Sub

        ''' <summary>
        ''' Resets the automatic search ranges only on a side where they fall outside the project
        ''' bounds. On the left, the range becomes Left up to wall 0's X minus the smaller of 35% of
        ''' its distance to Left and 35% of its length. Example: Left 0, X 20 and L 10 give min(7,
        ''' 3.5) = 3.5, so AUTO_XLmax is 16.5. The right side mirrors this from the last wall,
        ''' starting at its stage 0 first right-surface point. Results are rounded to 3 decimals.
        ''' </summary>
        Public Sub SetAutoSearchlimits(ByRef s As SlopeSearch)
            Dim LLbar = ProjectInfo.Left
            Dim RRbar = ProjectInfo.Right

            If s.AUTO_XLmax < LLbar Then
                s.AUTO_XLmin = LLbar
                s.AUTO_XLmax = Math.Round(MyWall(0).X - Math.Min(0.35 * (MyWall(0).X - LLbar), 0.35 * MyWall(0).L), 3)
            End If

            If s.AUTO_XRmin >= RRbar Then
                s.AUTO_XRmax = RRbar
                ' N is the index of the last wall, which is used for both Staging and MyWall.
                Dim N = GetNumberOfWalls()
                s.AUTO_XRmin = Math.Round(Staging(N).S(0).SurfaceR(0).X + Math.Min(0.35 * (RRbar - MyWall(N).X), 0.35 * MyWall(N).L), 3)
            End If

        End Sub

        Public Function HasMissingFittedType() As Integer
            'returns 0 if no inclinometer data, 1 if inclinometer data and fittedtype and 2
            'if inclinometer data but fittedtype is missing

            Dim MyHas As Boolean = False

            ' Stages form the outer loop and walls the inner loop. The first wall and stage that
            ' has inclinometer data but no fitted data returns 2 at once, so a 2 outranks any 1.
            For myN = 0 To GetNumberOfStages()

                For ii = 0 To GetNumberOfWalls()

                    If Staging(ii).S(myN).HasInclinoDX() Then
                        MyHas = True
                        If Not Staging(ii).S(myN).HasInclinoDXfitted() Then
                            Return 2
                        End If
                    End If


                Next

            Next

            If MyHas Then
                Return 1
            Else
                Return 0
            End If

        End Function

        ''' <summary>
        ''' Builds an AIWall holding one AIwallStage for each stage from 0 to Nstages. Each stage
        ''' receives the Z and EA of every support active in it, in Supports order. Indexing
        ''' stages(C) works only while the stages list holds exactly C entries before each Add.
        ''' </summary>
        Public Sub ExportJSONsingleWall(ByRef url As String)


            Dim MyWall As AIWall
            Dim MyString As String
            ' This local variable shadows the class's MyWall member for the rest of the method.
            MyWall = New AIWall(0, 0, 0)


            For C As Integer = 0 To Nstages
                MyWall.stages.Add(New AIwallStage)

                For CC As Integer = 0 To Supports.Count - 1
                    If Supports(CC).IsActive(C) = True Then
                        MyWall.stages(C).supports.Add(New AIwallsupport)
                        Dim LastIndex = MyWall.stages(C).supports.Count - 1
                        MyWall.stages(C).supports(LastIndex).Z = Supports(CC).Z
                        MyWall.stages(C).supports(LastIndex).EA = Supports(CC).EA
                    End If
                Next
            Next

            MyString = Newtonsoft.Json.JsonConvert.SerializeObject(MyWall, Newtonsoft.Json.Formatting.Indented) ' Formatting of JSON is written in Indented (easily readable)
            ' url is treated as a folder, and WriteAllText replaces any existing ex1.json in it.
            System.IO.File.WriteAllText(url & "\ex1.json", MyString)
        End Sub

        ''' <summary>
        ''' Rechecks the section-level stages once with ProjectInfo before rechecking stages and
        ''' items wall by wall.
        ''' </summary>
        Public Sub RecheckSurfacesAndItems(ByRef P3 As Project3D_Deep)
            Recheck_Stages(ProjectInfo, Me, P3)
            For myN = 0 To GetNumberOfWalls()
                Recheck_StagesAndItems(Me, myN, P3)
            Next
        End Sub

        ''' <summary>
        ''' Collects distinct wall section indexes: first those assigned to each wall in Staging
        ''' order, then any new ones found in WallElements' WallProperty lists. Elements whose list
        ''' is Nothing are skipped. Example: walls using 2 and 2, plus an element carrying {2, 5},
        ''' give [2, 5].
        ''' </summary>
        Public Function ListOfWallSections() As List(Of Integer)
            Dim MyList = New List(Of Integer)
            Dim i As Integer
            For i = 0 To GetNumberOfWalls()
                If MyList.Contains(Staging(i).MyWall.MyWallIndex) = False Then
                    MyList.Add(Staging(i).MyWall.MyWallIndex)
                End If
            Next

            For Each W In WallElements
                If Not W.WallProperty Is Nothing Then
                    For Each Wi In W.WallProperty
                        If MyList.Contains(Wi) = False Then
                            MyList.Add(Wi)
                        End If
                    Next
                End If
            Next

            Return MyList
        End Function

        ''' <summary>
        ''' Acts only when there are at least two walls, and then only on Staging(1). If Right lies
        ''' beyond wall 1's X + W, the last right-surface point of every stage is moved to Right.
        ''' Interior points whose X is at or beyond that last point are then erased. Example: points
        ''' at X 10, 30, 50 and 40 with Right 45 become 10, 30 and 45.
        ''' </summary>
        Public Sub RecheckSurfaceCoordinatesForTwoWalls(ByRef MyI As ProjectInformation)
            If GetNumberOfWalls() = 0 Then Exit Sub


            If MyI.Right > Staging(1).MyWall.X + Staging(1).MyWall.W Then
                Dim i, j As Integer
                For N = 0 To GetNumberOfStages()
                    i = Staging(1).S(N).SurfaceR.GetUpperBound(0)
                    Staging(1).S(N).SurfaceR(i).X = MyI.Right
                Next
                Try
                    ' Each erasure shifts the point indexes, so GoTo 1 restarts the scan from
                    ' stage 0. Exit Do is reached only after a full pass erases nothing. An
                    ' exception ends the cleanup and keeps whatever changes were already made.
                    Do
                        For N = 0 To GetNumberOfStages()
                            j = Staging(1).S(N).SurfaceR.GetUpperBound(0)
                            ' Only points 1 to j-1 are candidates, so the first point and the last
                            ' point are never erased.
                            If j > 1 Then
                                For k = 1 To j - 1
                                    If Staging(1).S(N).SurfaceR(k).X >= Staging(1).S(N).SurfaceR(j).X Then
                                        Erase_SurfacePoint(Staging(1).S(N), k, False)
                                        GoTo 1
                                    End If
                                Next
                            End If
                        Next
                        Exit Do
1:
                    Loop
                Catch ex As Exception

                End Try
            End If
        End Sub

        ''' <summary>
        ''' Copies the project boundaries into the GlobalXY extents.
        ''' </summary>
        Public Sub ResetGlobalXY()
            GlobalXY.Xmax = ProjectInfo.Right
            GlobalXY.Xmin = ProjectInfo.Left
            GlobalXY.Ymax = ProjectInfo.Top
            GlobalXY.Ymin = ProjectInfo.Bottom
        End Sub

        ''' <summary>
        ''' Returns 0 when neither flag is set, 1 for springs only, and 2 whenever UseFE is set,
        ''' because that check runs last.
        ''' </summary>
        Public Function GeneneralAnalysisTypeIndex() As Integer
            Dim resV As Double = 0
            If UseSprings = True Then
                resV = 1
            End If
            'it is possible for a section both to use springs and 3D FE as they are in two separate analysis groups.
            If UseFE = True Then
                resV = 2
            End If
            Return resV
        End Function

        ''' <summary>
        ''' Sets only the flag of the chosen method and never clears the others, so flags set
        ''' earlier remain. Codes outside 0 to 2 change nothing.
        ''' </summary>
        Public Sub ApplyGeneralHigherOrderAnalysis(ByRef MyMethod As Integer)
            'analysis code index 0:convnetional,1:winkler nonlinear springs, 2:explicit 3D FE
            Select Case MyMethod
                Case 0
                    UseConventional = True
                Case 1
                    UseSprings = True
                Case 2
                    UseFE = True
            End Select
        End Sub

        ''' <summary>
        ''' For each wall, gets an interface ratio from the wall type class using the width
        ''' converted by ConvLD and the beam D. It converts that ratio to a whole percent and writes
        ''' friction settings into Staging's wall. Method 1 caps the value at 50 and sets a separate
        ''' active value of half. Method 2 keeps one uncapped value. Other methods change nothing.
        ''' Example: 0.67 becomes 67; method 1 gives DFRP 50 and DFR_AP 25, and method 2 gives DFRP
        ''' 67.
        ''' </summary>
        Public Sub ApplyWallFrictionBasedOnAnalysisAndWAll(ByRef MyMethod As Integer, ByRef P3 As Project3D_Deep)

            For C = 0 To GetNumberOfWalls()

                Dim MyWall = GetWallSection(C, P3)
                Dim MyD = MyWall.Beam.D
                Dim MyW = MyWall.W * ProjectInfo.ConvLD
                Dim MyRR = WallTypeClasses(MyWall.WallTypeClassIndex).ReturnInterfaceR(MyW, MyD, ProjectInfo.RoundDX)
                MyRR *= 100
                MyRR = Math.Round(MyRR, 0)

                Select Case MyMethod

                    Case 1
                        MyRR = Math.Min(MyRR, 50)
                        Staging(C).MyWall.DFrictionType = 1
                        Staging(C).MyWall.OptUseDifferentActiveDelta = True
                        Staging(C).MyWall.DFRP = MyRR
                        Staging(C).MyWall.DFR_AP = Math.Round(0.5 * MyRR, 0)

                    Case 2
                        Staging(C).MyWall.DFrictionType = 1
                        Staging(C).MyWall.OptUseDifferentActiveDelta = False
                        Staging(C).MyWall.DFRP = MyRR
                End Select


            Next

        End Sub

        ''' <summary>
        ''' Builds readable summary lines in a fixed order: coordinates, train and AASHTO notes, a
        ''' geometry block chosen by wall count, support details, then tunnels. Wall type and class
        ''' are looked up in P3.WallSections through each wall's MyWallIndex. The per-wall lists are
        ''' filled so that position i matches wall i.
        ''' </summary>
        Public Function GenerateDescription(ByRef P3 As Project3D_Deep) As List(Of String)
            Dim MyList = New List(Of String)

            Dim N = GetNumberOfWalls()
            Dim MytypeIndex = New List(Of Integer), MywallTypeClassIndex = New List(Of Integer), wallTypeClassDescribe = New List(Of String)

            For i = 0 To N
                MytypeIndex.Add(P3.WallSections(Staging(i).MyWall.MyWallIndex).WallType) 'wall section property of each wall used
                MywallTypeClassIndex.Add(P3.WallSections(Staging(i).MyWall.MyWallIndex).WallTypeClassIndex)
                wallTypeClassDescribe.Add(WallTypeClasses(MywallTypeClassIndex(i)).Describe)
            Next

            Dim MyNstages = GetNumberOfStages()

            ' Both lines describe index 0 and differ only in their label.
            MyList.Add(GenerateCoordinateDescriptions(0, "Initial "))
            MyList.Add(GenerateCoordinateDescriptions(0, "Final stage "))

            If Trains.Count > 0 Then MyList.Add("Train loads present")

            For Each D In P3.DesignSections
                ' ToUpper makes the match case-insensitive, and Exit For stops after the first
                ' matching section so the line is added at most once.
                If D.Name.ToUpper.Contains("AASHTO") Then
                    MyList.Add("Highway project with AASHTO load combinations in US")
                    Exit For
                End If
            Next

            ' N is the last wall index, so Case 0 handles a single wall, Case 1 two walls, and
            ' Case Else three or more.
            Select Case N
                Case 0

                    Dim ExcavationMax = GetExcavationMax(0)
                    Dim Wall_L = GetMaxWallL(0)
                    Dim MyRect = ReturnExcavationShapeDecribe(True)
                    If MyRect <> "" Then MyList.Add(MyRect)
                    MyList.Add("Excavation depth: " & Math.Round(ExcavationMax, 3) & " " & ProjectInfo.UnitL)
                    MyList.Add("Wall depth: " & Math.Round(Wall_L, 3) & " " & ProjectInfo.UnitL)
                    MyList.Add("Top of wall elevation: " & Staging(0).MyWall.Top & " " & ProjectInfo.UnitL)
                    MyList.Add("Wall x coordinate: " & Math.Round(Staging(0).MyWall.X, 3) & " " & ProjectInfo.UnitL)
                    ' The reported level is the lower of Water.Z and Water.Zexc at the final
                    ' stage.
                    MyList.Add("Final minimum water elevation: " & Math.Min(Staging(0).S(MyNstages).Water.Z, Staging(0).S(MyNstages).Water.Zexc) & " " & ProjectInfo.UnitL)

                    ' The marine bulkhead line needs ShapeType 0, wall type 1 or 8, and a final
                    ' Zexc above the Y of the first right-surface point.
                    If ShapeType = 0 Then
                        Select Case MytypeIndex(0)
                            Case 1, 8
                                If Staging(0).S(MyNstages).Water.Zexc > Staging(0).S(MyNstages).SurfaceR(0).Y Then
                                    MyList.Add("Description: Bulkhead project in marine environment")
                                End If
                        End Select
                    End If

                    MyList.Add("Recommended wall data: " & GetWallString(0, P3))

                    ' Wall type class lines are added only for walls with UseRT_Wall set to False.
                    If UseRT_Wall(0) = False Then
                        MyList.Add("Recommended wall: " & wallTypeClassDescribe(0))
                        MyList.Add("Recommended wall type class index: " & MywallTypeClassIndex(0))
                    End If


                    Dim MyResults = GetSupportMethodDescription()

                    MyList.AddRange(MyResults)


                Case 1
                    ' The two-wall layouts are tested in order: tiered, deadman, bin, then an
                    ' ordinary excavation. The first match decides the lines added.
                    If IsTieredExcavation() Then
                        MyList.Add("Tiered excavation with " & N + 1 & " wall tiers")
                        ' For tiers, the total depth is the sum of both walls' maxima. Example: 4
                        ' + 3 = 7.
                        Dim ExcavationMax = GetExcavationMax(1) + GetExcavationMax(0)

                        MyList.Add("Excavation depth: " & Math.Round(ExcavationMax, 3) & " " & ProjectInfo.UnitL)
                        Dim Wall_L_U = GetMaxWallL(1)
                        MyList.Add("Upper wall length: " & Math.Round(GetMaxWallL(0), 3) & " " & ProjectInfo.UnitL)
                        MyList.Add("Upper wall x coordinate: " & Math.Round(Staging(0).MyWall.X, 3) & " " & ProjectInfo.UnitL)
                        MyList.Add("Lower wall length: " & Math.Round(GetMaxWallL(1), 3) & " " & ProjectInfo.UnitL)
                        MyList.Add("Lower wall x coordinate: " & Math.Round(Staging(1).MyWall.X, 3) & " " & ProjectInfo.UnitL)
                    Else
                        If IsDeadManWall() Then
                            MyList.Add("deadman wall project (back wall and excavation/dredging on right wall)")

                            MyList.Add("Excavation depth: " & Math.Round(GetExcavationMax(1), 3) & " " & ProjectInfo.UnitL)

                            MyList.Add("Front wall length: " & Math.Round(GetMaxWallL(1), 3) & " " & ProjectInfo.UnitL)
                            MyList.Add("Front wall x coordinate: " & Math.Round(Staging(1).MyWall.X, 3) & " " & ProjectInfo.UnitL)
                            MyList.Add("Deadman wall length: " & Math.Round(GetMaxWallL(0), 3) & " " & ProjectInfo.UnitL)
                            MyList.Add("Deadman wall x coordinate: " & Math.Round(Staging(0).MyWall.X, 3) & " " & ProjectInfo.UnitL)
                        Else
                            If IsBinType() Then
                                MyList.Add("bin type wall project (center level higher, walls connected with tierods)")
                                MyList.Add("Excavation depth on left wall: " & Math.Round(GetExcavationMax(0), 3) & " " & ProjectInfo.UnitL)
                                MyList.Add("Left wall depth: " & Math.Round(GetMaxWallL(0), 3) & " " & ProjectInfo.UnitL)
                                MyList.Add("Top of left wall elevation: " & Staging(0).MyWall.Top & " " & ProjectInfo.UnitL)
                                MyList.Add("Excavation depth on right wall: " & Math.Round(GetExcavationMax(1), 3) & " " & ProjectInfo.UnitL)
                                MyList.Add("Right wall depth: " & Math.Round(GetMaxWallL(1), 3) & " " & ProjectInfo.UnitL)
                                MyList.Add("Top of right wall elevation: " & Staging(1).MyWall.Top & " " & ProjectInfo.UnitL)

                            Else
                                Dim MyResults = GetSupportMethodDescription()
                                MyList.AddRange(MyResults)

                                MyList.Add("Excavation depth: " & Math.Round(GetExcavationMax(0), 3) & " " & ProjectInfo.UnitL)
                                MyList.Add("Wall depth: " & Math.Round(GetMaxWallL(0), 3) & " " & ProjectInfo.UnitL)
                                MyList.Add("Top of wall elevation: " & Staging(0).MyWall.Top & " " & ProjectInfo.UnitL)
                                MyList.Add("Left wall x coordinate: " & Math.Round(Staging(0).MyWall.X, 3) & " " & ProjectInfo.UnitL)
                                MyList.Add("Right wall x coordinate: " & Math.Round(Staging(1).MyWall.X, 3) & " " & ProjectInfo.UnitL)
                                ' The width is the right wall's X minus the first right-surface
                                ' point of wall 0 at the final stage. Example: 25 - 5 = 20.
                                MyList.Add("Excavation width: " & Math.Round(Staging(1).MyWall.X - Staging(0).S(MyNstages).SurfaceR(0).X, 3) & " " & ProjectInfo.UnitL)
                            End If
                        End If
                    End If

                    MyList.Add("Number of walls in excavation: " & N + 1)
                    MyList.Add("Initial water elevation: " & Staging(0).S(0).Water.Z & " " & ProjectInfo.UnitL)

                    For I = 0 To N
                        MyList.Add("Top of wall elevation for wall for wall number " & I + 1 & ": " & Staging(I).MyWall.Top & " " & ProjectInfo.UnitL)
                    Next


                    ' For two walls, the final water line reads wall 1's values.
                    MyList.Add("Final water elevation on right wall: " & Math.Min(Staging(1).S(MyNstages).Water.Z, Staging(1).S(MyNstages).Water.Zexc) & " " & ProjectInfo.UnitL)

                    For I = 0 To N
                        MyList.Add("Wall recommendations for wall number: " & I + 1)
                        MyList.Add("Recommended wall data: " & GetWallString(I, P3))
                        If UseRT_Wall(I) = False Then
                            MyList.Add("Recommended wall: " & wallTypeClassDescribe(I))
                            MyList.Add("Recommended wall type class index: " & MywallTypeClassIndex(I))

                            MyList.Add("Recommended wall type DeepEX: " & WallTypeClass.GetTypeDescription(MywallTypeClassIndex(I)))
                        End If

                    Next


                Case Else
                    If IsTieredExcavation() Then
                        MyList.Add("Tiered excavation with " & N + 1 & " wall tiers")
                    End If
                    Dim MyResults = GetSupportMethodDescription()
                    MyList.AddRange(MyResults)

                    For i = 0 To N
                        MyList.Add("Top of wall elevation for wall for wall number " & i + 1 & ": " & Staging(i).MyWall.Top & " " & ProjectInfo.UnitL)
                        MyList.Add("Wall length for wall number " & i + 1 & ": " & Math.Round(GetMaxWallL(i), 3) & " " & ProjectInfo.UnitL)
                        MyList.Add("Wall x coordinate: " & Math.Round(Staging(i).MyWall.X, 3) & " " & ProjectInfo.UnitL)
                    Next

                    For i = 0 To N
                        MyList.Add("Wall recommendations for wall number: " & i + 1)
                        MyList.Add("Recommended wall data: " & GetWallString(i, P3))
                        If UseRT_Wall(i) = False Then
                            MyList.Add("Recommended wall: " & wallTypeClassDescribe(i))
                            MyList.Add("Recommended wall type class index: " & MywallTypeClassIndex(i))

                            MyList.Add("Recommended wall type DeepEX: " & WallTypeClass.GetTypeDescription(MywallTypeClassIndex(i)))
                        End If
                    Next

            End Select

            ' Supports are numbered from 1 in list order. A support with no active stage (firstD
            ' below 0) adds no lines but still uses up its number.
            If Supports.Count > 0 Then
                Dim myN = 0
                MyList.Add("* The following section provides detailed information for each support such tiebacks, struts, slabs, etc:")
                For Each S In Supports

                    myN += 1
                    Dim firstD = S.ReturnFirstActiveStage()
                    Dim AAP = ""
                    If firstD >= 0 Then
                        AAP = S.ReturnDeactivatedAfterInteger(firstD)
                        MyList.Add("Support " & myN & ": installed on stage " & firstD & AAP)
                        AAP = "Support " & myN & " detailed info: " & S.GetDetailedDescription(P3, True)
                        MyList.Add(AAP)
                    End If
                Next

                MyList.Add("* End of detailed information for each support such tiebacks, struts, slabs, etc:")
            End If

            If TunnelInstances.Count > 0 Then
                MyList.Add("Existing or new tunnels are present in the model.")
            End If

            Return MyList
        End Function

        ''' <summary>
        ''' When OptOnlyBoxCircular is True, plain 2D and corner shapes return an empty string, so
        ''' GenerateDescription adds no shape line for them. Box size is ExcavationLength by the
        ''' distance from wall 0's first stage 0 surface point to Right, rounded to 2 decimals. A
        ''' circle's diameter is twice the distance from Left to wall 0's X; for example, X 8 and
        ''' Left 0 give 16. A ShapeType outside 0 to 3 returns Nothing.
        ''' </summary>
        Public Function ReturnExcavationShapeDecribe(ByVal OptOnlyBoxCircular As Boolean) As String
            Dim MyResults As String
            If OptOnlyBoxCircular = True Then


                Select Case ShapeType
                    Case 0
                        MyResults = ""
                    Case 1
                        MyResults = "box excavation " & ExcavationLength & ProjectInfo.UnitL & " x " & Math.Round(ProjectInfo.Right - Staging(0).S(0).SurfaceR(0).X, 2) & ProjectInfo.UnitL
                    Case 2
                        MyResults = "circular excavation diameter " & Math.Round((Staging(0).MyWall.X - ProjectInfo.Left) * 2, 2) & " " & ProjectInfo.UnitL
                    Case 3
                        MyResults = ""
                End Select


            Else


                Select Case ShapeType
                    Case 0
                        MyResults = "Long 2D excavation"
                    Case 1
                        MyResults = "box excavation " & ExcavationLength & ProjectInfo.UnitL & " x " & Math.Round(ProjectInfo.Right - Staging(0).S(0).SurfaceR(0).X, 2) & ProjectInfo.UnitL
                    Case 2
                        MyResults = "circular excavation diameter " & Math.Round((Staging(0).MyWall.X - ProjectInfo.Left) * 2, 2) & " " & ProjectInfo.UnitL
                    Case 3
                        MyResults = "Corner excavation"
                End Select

            End If
            Return MyResults

        End Function

    End Class

End Module
End Namespace
