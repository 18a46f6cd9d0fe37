' Computes the loads on one wale segment for one construction stage, solves the segment, and folds
' the results into the wale's envelope. AnalyzeStage drives the work. It fills the paired
' line-load arrays wi/wj and the point-load array QL in MyWaler.RES(MyN) from design-section
' support forces, loading patterns, adjacent walls, piles, brackets and connected walers. It then
' scales every load for a non-square section angle and picks one of three finite-element solvers
' from the end conditions and pin joints. The load helpers assign values rather than add them, so
' the order of calls decides which source wins over a range.
Imports GeometryLibNet
Imports Newtonsoft.Json
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MathFunction
Imports DEEPEX2014.MODmegaton
Imports DEEPEX2014.Mangraves
Imports DEEPEX2014.MODjsonOUT
Imports DEEPEX2014.MOD_WallPerimeters
Imports System.Text.Json
Imports DEEPEX2014.MOD_Anchors
Imports DEEPEX2014.MOD_VRSTNE_PRO
Imports DEEPEX2014.MOD_BracingLine3D
Imports DEEPEX2014.MODmegaton.SMATCH
Imports DEEPEX2014.MOD_Draw2DPlan
Imports DEEPEX2014.MODmegaton.N
Imports DEEPEX2014.MODmegaton.W
Imports DEEPEX2014.MOD_ARES
Imports SPREADSHEET_ENGINE.MODSPREADSHEET

Namespace DEEPEX2014
Partial Module MOD_Wales3D


    Partial Public Class WaleSegment
#Region "   DB"
        'new properties
#End Region
#Region "    Analysis functions"
        Private Sub AnalyzeStage(ByRef MyN As Integer, ByRef DS() As DesignSection, ByVal MyIndex As Integer, ByRef WP As List(Of WallPerimeter), ByRef P3 As Project3D_Deep,
                                 OptConsiderWalerExtensions As Boolean)

            ' XML1 is only handed to whichever solver runs below.
            Dim XML1 As New MyXML_Result
            Dim loffset As Double
            Dim iIs, iIe As Integer
            ' iIs and iIe stay at -1 unless extensions are considered; then they hold the index
            ' range of this segment inside the extended waler and are passed to the arching and
            ' solver steps.
            iIs = -1
            iIe = -1
            If Name.StartsWith("WL-5") Then
                Dim a As Integer = 1
            End If

            ' A segment tied to a bracing line takes its loads from that line's pattern classes
            ' and pile loads, and skips the support-reaction path entirely.
            If ConnectToBracingLine Then

                Dim BL As BracingLine3D = GetBracingLineByTag(ConnectedBracingLineTag, WP)
                If BL IsNot Nothing Then
                    PassLoadFromLoadPatternsClass(BL.LoadingPatterns, DS, MyN)
                    PlacePilePointLoadsForBracingLine(MyN, P3.WallPerimeters, P3.NODES, P3.NODES_VAR, BL, DS, P3.Anchors3D, P3.Struts3D, P3.WaleSegments, P3, False)

                End If

                PerformArchingAnalysis(P3.WallPerimeters, MyN, P3.Surfaces3D, P3.NODES, P3.NODES_VAR)
            Else


                ' QQ is the support force per unit length for this stage, already angle-corrected
                ' and divided by spacing.
                Dim QQ As Double = PassLoadFromSupport(P3.WallPerimeters(WP_Index), DS, MyN, P3)
                Dim y2, y1 As Integer
                y1 = 0
                ' Without extensions the uniform load covers every station of the waler.
                y2 = MyWaler.RES(MyN).MI.GetUpperBound(0)
                If OptConsiderWalerExtensions Then
                    ' With extensions only the stations y1..y2 of this segment's own span are
                    ' loaded. loffset starts at zero and is passed on, so later pattern positions
                    ' can be shifted by it.
                    y1 = PositionIndexStartPoint(P3.NODES, P3.NODES_VAR, WP, P3.WaleSegments, True, loffset)
                    y2 = PositionIndexENDPoint(P3.NODES, P3.NODES_VAR, WP, P3.WaleSegments, True)
                    iIs = y1
                    iIe = y2
                End If
                For IX = y1 To y2
                    MyWaler.RES(MyN).wi(IX) = QQ
                    MyWaler.RES(MyN).wj(IX) = QQ
                Next
                If OptConsiderWalerExtensions Then
                    ' Parallel wall segments lying inside the extension receive the same QQ.
                    Dim PDSsegs As List(Of WallSegment) = GenerateParallelWallSegmentsWithinExtensions(P3, MyIndex, MyN, WP(WP_Index))
                    If PDSsegs IsNot Nothing Then
                        If PDSsegs.Count > 0 Then
                            For Each WS As WallSegment In PDSsegs
                                PassParallelWallSegmentDistributedLoad(MyN, WS, P3, QQ)
                            Next
                        End If
                    End If
                End If

                If OptConsiderWalerExtensions Then
                    ' Clears the start value at y1 and the end value at y2, so each boundary
                    ' element keeps only its inner load value.
                    MyWaler.RES(MyN).wi(y1) = 0
                    MyWaler.RES(MyN).wj(y2) = 0
                End If

                ' Patterns run after the uniform load and overwrite wi/wj over their range instead
                ' of adding to it.
                PassLoadFromLoadPatterns(LoadingPatterns, DS, MyN, loffset)
                CalculateLineLoadsDueToAdjacentWallSegments(MyN, P3.WallPerimeters, P3.NODES, P3.NODES_VAR, y1, y2)

                PlacePilePointLoads(MyN, P3.WallPerimeters, P3.NODES, P3.NODES_VAR, P3, loffset, y1, y2)
                ' Bracket point loads are placed only when the waler sits at a positive offset
                ' from the wall.
                If OffsetFromWallType > 0 Then
                    PlaceBracketPointLoads(MyN, P3.WallPerimeters, P3.NODES, P3.NODES_VAR, P3, 0, y1, y2)
                End If
                ' Arching runs after all loads are placed and receives the own-span range
                ' iIs..iIe.
                PerformArchingAnalysis(P3.WallPerimeters, MyN, P3.Surfaces3D, P3.NODES, P3.NODES_VAR, loffset, iIs, iIe)

                If OptConsiderWalerExtensions Then
                    PassLoadOnExtendedWalerFromConnectedWalers(MyN, P3)
                End If
            End If
            ' Must follow every loading step: it scales wi, wj and QL together, so anything added
            ' later would stay unscaled.
            AdjustLoadsForWalerCustomAngle(MyN, DS, WP, P3.WaleSections)


            Dim UseDirectSolution As Boolean = False 'true for hydraulic waler as the determination of pin joint poisiton is easy
            'positions of between pin Joints
            If Me.WalerSectionType = 1 Then 'hydaulic  walers
                ' Hydraulic walers use the direct pin-joint solver if any pin-joint location is
                ' found. Extra locations from HYDpinJointLocationsnl are gathered only when
                ' JointCapMout_ALL is zero.
                Dim HY_PJ As List(Of Double) = HYDpinJointLocations()
                Dim JC As New List(Of Double)

                If P3.HydraulicWalers(Me.WL_Index).JointCapMout_ALL = 0 Then
                    JC = HYDpinJointLocationsnl(HY_PJ, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, OptConsiderWalerExtensions)
                End If
                If HY_PJ.Count > 0 Or JC.Count > 0 Then UseDirectSolution = True

            Else
                ' Other section types use the direct solver as soon as MC_L holds any entry.
                If MC_L.Count > 0 Then UseDirectSolution = True
            End If
            'GET AND SET BOUNDARY CONDITION OF THE STOTH WALER CONNECTIONS->
            Dim iWSstart, iWSend As Integer
            ' A negative end index is treated below as a free end. -3 marks an end that is loaded
            ' from the previous waler.
            iWSstart = Me.StartWalerIndex
            iWSend = Me.EndWalerIndex


            Dim iWSstartExt As Integer = iWSstart 'start waler inex of waler consedering rhe extension
            Dim iWSendExt As Integer = iWSend 'end waler inex of waler consedering rhe extension

            If OptConsiderWalerExtensions = False Then
                If Me.StartConnectionIsLoadedFromPreviousWaler Then iWSstart = -3
                If Me.EndConnectionIsLoadedFromPreviousWaler Then iWSend = -3
                iWSstartExt = iWSstart
                iWSendExt = iWSend
            Else
                ' With extensions an end is marked -3 only when the extended index equals the own
                ' index, that is, when no extension exists at that end.
                iWSstartExt = GetStartWalerIndex(P3.WaleSegments, True) 'index conmsiderong waler extension at rthis z plane walers
                iWSendExt = GetEndWalerIndex(P3.WaleSegments, True)
                If iWSstartExt = iWSstart Then If Me.StartConnectionIsLoadedFromPreviousWaler Then iWSstart = -3
                If iWSendExt = iWSend Then If Me.EndConnectionIsLoadedFromPreviousWaler Then iWSend = -3
            End If


            ' If either end is negative, the free-end solver runs whether or not pin joints exist.
            ' It receives both the own and the extended end indexes.
            If iWSstart < 0 Or iWSend < 0 Then ' one end is  free // modified 09.09.2018 to take into account athe extension of walers 
                FEM_SolutionFreeEndsNewTest(MyN, False, XML1, MyIndex, iWSstart, iWSend, Me.MyWaler.RES(MyN), P3, OptConsiderWalerExtensions, iWSstartExt, iWSendExt, loffset, iIs, iIe, False)
            Else
                If UseDirectSolution = True Then
                    FEM_SolutionWithPinJointsNewTest(MyN, False, XML1, MyIndex, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3, OptConsiderWalerExtensions, iWSstartExt, iWSendExt, loffset, iIs, iIe)
                Else
                    FEM_SolutionNewTest(MyN, False, XML1, MyIndex, P3, OptConsiderWalerExtensions, iWSstartExt, iWSendExt, loffset, iIs, iIe)
                End If
            End If
            ' The overall maxima keep the largest value across all stages analysed so far.
            SetMaxMomentShearStage(Me.MyWaler.RES(MyN))
            Me.MyWaler.MMax = Math.Max(Me.MyWaler.MMax, Me.MyWaler.RES(MyN).Mmax)
            Me.MyWaler.Vmax = Math.Max(Me.MyWaler.Vmax, Me.MyWaler.RES(MyN).Vmax)
            Me.MyWaler.Wmax = Math.Max(Me.MyWaler.Wmax, Me.MyWaler.RES(MyN).Wmax)
            Me.MyWaler.QLmax = Math.Max(Me.MyWaler.QLmax, Me.MyWaler.RES(MyN).QLmax)

        End Sub
        ''' <summary>
        ''' Adds point loads on an extended waler where the adjoining walers meet it. lextS and
        ''' lextE are the plan distances from the extended start node to this segment's own start
        ''' and end nodes, so they locate the two junctions along the extended axis. An adjoining
        ''' waler contributes only if its touching end is not extended itself and its end index is
        ''' -4 or non-negative. Its end reaction r is taken as PJ(0) at its start or PI(last) at its
        ''' end. The node nearest the junction then gets |r·sin(aa)| added to QL. For example, r =
        ''' 100 with aa = 30° (in radians) adds 50.
        ''' </summary>
        Private Sub PassLoadOnExtendedWalerFromConnectedWalers(ByRef MyN As Integer, ByRef P3 As Project3D_Deep)
            Dim Pstart0 As List(Of NODE) = GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, False) 'PLAN node for extension calculation
            Dim Pstart1 As List(Of NODE) = GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, True) 'PLAN node for extension calculation

            Dim lextS As Double = Mod_Math.Node_DistancePlan(Pstart1(0), Pstart0(0))
            Dim lextE As Double = Mod_Math.Node_DistancePlan(Pstart1(0), Pstart0(1))

            Dim MYE1, MYE2 As WaleSegment
            Dim r As Double
            Dim iA As Integer
            Dim aa As Double
            Dim iB As Integer
            If Me.HasExtensionStart(P3.WaleSegments) Then
                MYE1 = GetStartWaler(P3.WaleSegments, False)

                If MYE1 IsNot Nothing Then
                    If Me.WaleStartMatchesW2PlanNodesOnStart(MYE1) Then
                        If MYE1.HasExtensionStart(P3.WaleSegments) = False Then
                            If MYE1.StartWalerIndex = -4 Or MYE1.StartWalerIndex >= 0 Then
                                r = MYE1.MyWaler.RES(MyN).PJ(0)
                                iA = Find_iAtX(lextS)
                                aa = GetAngleBetweenMatchingWales(P3.WaleSegments, MYE1, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, False, True, False)
                                MyWaler.RES(MyN).QL(iA) += Math.Abs(r * Math.Sin(aa))
                            End If
                        End If
                    ElseIf Me.WaleStartMatchesW2PlanNodesOnEnd(MYE1) Then
                        If MYE1.HasExtensionEnd(P3.WaleSegments) = False Then
                            If MYE1.EndWalerIndex = -4 Or MYE1.EndWalerIndex >= 0 Then
                                iB = MYE1.MyWaler.x.GetUpperBound(0)
                                r = MYE1.MyWaler.RES(MyN).PI(iB)
                                iA = Find_iAtX(lextS)
                                aa = GetAngleBetweenMatchingWales(P3.WaleSegments, MYE1, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, False, True, False)
                                MyWaler.RES(MyN).QL(iA) += Math.Abs(r * Math.Sin(aa))
                            End If
                        End If
                    End If
                End If
            End If
            If Me.HasExtensionEnd(P3.WaleSegments) Then
                MYE2 = GetEndWaler(P3.WaleSegments, False)
                If MYE2 IsNot Nothing Then
                    If Me.WaleEndMatchesW2PlanNodesOnStart(MYE2) Then
                        If MYE2.HasExtensionStart(P3.WaleSegments) = False Then
                            If MYE2.StartWalerIndex = -4 Or MYE2.StartWalerIndex >= 0 Then
                                r = MYE2.MyWaler.RES(MyN).PJ(0)
                                iA = Find_iAtX(lextE)
                                aa = GetAngleBetweenMatchingWales(P3.WaleSegments, MYE2, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, False, True, False)
                                MyWaler.RES(MyN).QL(iA) += Math.Abs(r * Math.Sin(aa))
                            End If
                        End If
                    ElseIf Me.WaleEndMatchesW2PlanNodesOnEnd(MYE2) Then
                        If MYE2.HasExtensionEnd(P3.WaleSegments) = False Then
                            If MYE2.EndWalerIndex = -4 Or MYE2.EndWalerIndex >= 0 Then
                                iB = MYE2.MyWaler.x.GetUpperBound(0)
                                r = MYE2.MyWaler.RES(MyN).PI(iB)
                                iA = Find_iAtX(lextE)
                                aa = GetAngleBetweenMatchingWales(P3.WaleSegments, MYE2, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, False, True, False)
                                MyWaler.RES(MyN).QL(iA) += Math.Abs(r * Math.Sin(aa))
                            End If
                        End If
                    End If
                End If
            End If
        End Sub
        ''' <summary>
        ''' Returns this segment's support force per unit length at stage MyN. The design section is
        ''' the wall segment's custom one if set, otherwise the perimeter's. SP_Index is clamped to
        ''' the last support, and the stage is clamped to the support's IsActive bound, so MyN = 7
        ''' with bound 5 reads stage 5. No supports returns 0, and a negative support index also
        ''' returns 0. Exceptions are swallowed, so a failed lookup leaves the value at 0.
        ''' </summary>
        Private Function PassLoadFromSupport(ByRef WP As WallPerimeter, ByRef DS() As DesignSection, ByRef MyN As Integer, ByRef P3 As Project3D_Deep) As Double


            Dim MyOut As Double
            Dim iT As Integer
            Dim iDS As Integer
            Dim LoadPosition As Integer
            Try ' To find out my design Section Index
                If WP.SEGS(Me.WS_Index).UseCustomDS = True Then
                    iDS = WP.SEGS(Me.WS_Index).DSindex
                Else
                    iDS = WP.DS_Index
                End If

                LoadPosition = Me.SP_Index
                If (DS(iDS).Supports.Count = 0) Then Return MyOut
                LoadPosition = Math.Min(LoadPosition, DS(iDS).Supports.Count - 1)
                If LoadPosition < 0 Then
                    Return 0
                End If
                iT = Math.Min(MyN, DS(iDS).Supports(LoadPosition).IsActive.GetUpperBound(0))
                MyOut = DS(iDS).Supports(LoadPosition).Fx(iT)
            Catch ex As Exception
            End Try
            ' When linked sections pass the worst load and more than one is linked, it keeps the
            ' largest absolute Fx at the same support position and stage.
            If WP.SEGS(Me.WS_Index).LinkedDSpassWorstLoad Then
                Dim LinkedList As New List(Of Integer)
                LinkedList = DesignSection.ListOfLinkedDS(P3.DesignSections, iDS)
                If LinkedList.Count > 1 Then
                    'we have to pick the design section for each stage seperately
                    MyOut = Math.Abs(MyOut)
                    For Each i As Integer In LinkedList
                        Try
                            MyOut = Math.Max(MyOut, Math.Abs(DS(i).Supports(LoadPosition).Fx(iT)))
                        Catch ex As Exception
                        End Try
                    Next
                End If
            End If
            Try
                ' Projects to the waler normal and divides by spacing. For example, Fx = 200 at
                ' 60° with S = 2 gives |200·0.5/2| = 50. If this step throws, the unprojected
                ' value is returned.
                MyOut = MyOut * Math.Cos(DS(iDS).Supports(LoadPosition).Angle * Math.PI / 180.0)
                MyOut = Math.Abs(MyOut / DS(iDS).Supports(LoadPosition).S)
            Catch

            End Try

            Return MyOut
        End Function
        ''' <summary>
        ''' Spreads the support load uniformly over all stations, the same as the non-extension path
        ''' of AnalyzeStage.
        ''' </summary>
        Private Sub DistributeLoad(ByRef WP As WallPerimeter, ByRef DS() As DesignSection, ByRef MyN As Integer, ByRef P3 As Project3D_Deep)
            Dim LoadValue As Double = PassLoadFromSupport(WP, DS, MyN, P3)

            For IX = 0 To MyWaler.RES(MyN).wi.GetUpperBound(0)
                Me.MyWaler.RES(MyN).wi(IX) = LoadValue
                Me.MyWaler.RES(MyN).wj(IX) = LoadValue
            Next

        End Sub


        Private Sub PassLoadFromLoadPatterns(ByRef L As List(Of WaleLoadingPattern), ByRef DS() As DesignSection, ByRef MyN As Integer, ByRef Loffset As Double)
            If Not L Is Nothing Then
                For Each P As WaleLoadingPattern In L
                    PassLoadFromLoadPattern(P, DS, MyN, Loffset)
                Next
            End If
        End Sub
        ''' <summary>
        ''' Maps the pattern's start and end distances, shifted by Loffset, to station indexes. A
        ''' distance at or past the last station clamps to the last index; that check uses the
        ''' unshifted L1/L2. The indexes are ordered and floored at 0. The force comes from the
        ''' pattern's own design section and support, converted exactly as in PassLoadFromSupport
        ''' but with no exception handling.
        ''' </summary>
        Private Sub PassLoadFromLoadPattern(ByRef L As WaleLoadingPattern, ByRef DS() As DesignSection, ByRef MyN As Integer, ByRef Loffset As Double)
            Dim i1, i2 As Integer
            Dim maxi As Integer = MyWaler.l.GetUpperBound(0)
            Dim maxL As Double = (MyWaler.l(maxi))


            i1 = Find_iAtX(L.L1 + Loffset)
            i2 = Find_iAtX(L.L2 + Loffset)
            If L.L1 >= maxL Then i1 = maxi
            If L.L2 >= maxL Then i2 = maxi

            If i2 < i1 Then SwapValues(i1, i2)
            If i1 < 0 Then i1 = 0
            If i2 < 0 Then i2 = 0

            Dim MyOut As Double
            Dim iDS As Integer
            Dim LoadPosition As Integer

            iDS = L.DSindex  ' To find out my design Section Index
            LoadPosition = L.SPindex
            If (DS(iDS).Supports.Count = 0) Then Exit Sub
            LoadPosition = Math.Min(LoadPosition, DS(iDS).Supports.Count - 1)
            Dim iT As Integer = Math.Min(MyN, DS(iDS).Supports(LoadPosition).IsActive.GetUpperBound(0))
            MyOut = DS(iDS).Supports(LoadPosition).Fx(iT)

            MyOut = MyOut * Math.Cos(DS(iDS).Supports(LoadPosition).Angle * Math.PI / 180.0)
            MyOut = Math.Abs(MyOut / DS(iDS).Supports(LoadPosition).S)

            DistributeLoadCustom(MyOut, i1, i2, MyN)

        End Sub
        Private Sub PassLoadFromLoadPatternsClass(ByRef L As List(Of WaleLoadingPatternClass), ByRef DS() As DesignSection, ByRef MyN As Integer)
            If L Is Nothing Then Exit Sub
            For i As Integer = 0 To L.Count - 1
                PassLoadFromLoadPatternClass(L(i), DS, MyN)
            Next
        End Sub
        ''' <summary>
        ''' Same as PassLoadFromLoadPattern with no offset. ApplyToFullLength loads every station
        ''' from 0 to the last.
        ''' </summary>
        Private Sub PassLoadFromLoadPatternClass(ByRef L As WaleLoadingPatternClass, ByRef DS() As DesignSection, ByRef MyN As Integer)
            Dim i1, i2 As Integer
            Dim maxi As Integer = MyWaler.l.GetUpperBound(0)
            Dim maxL As Double = (MyWaler.l(maxi))
            If L.ApplyToFullLength = True Then
                i1 = 0
                i2 = maxi
            Else
                i1 = Find_iAtX(L.L1)
                i2 = Find_iAtX(L.L2)
                If L.L1 >= maxL Then i1 = maxi
                If L.L2 >= maxL Then i2 = maxi

                If i2 < i1 Then SwapValues(i1, i2)
                If i1 < 0 Then i1 = 0
                If i2 < 0 Then i2 = 0
            End If


            Dim MyOut As Double
            Dim iDS As Integer
            Dim LoadPosition As Integer

            iDS = L.DSindex  ' To find out my design Section Index
            LoadPosition = L.SPindex
            If (DS(iDS).Supports.Count = 0) Then Exit Sub
            LoadPosition = Math.Min(LoadPosition, DS(iDS).Supports.Count - 1)
            Dim iT As Integer = Math.Min(MyN, DS(iDS).Supports(LoadPosition).IsActive.GetUpperBound(0))
            MyOut = DS(iDS).Supports(LoadPosition).Fx(iT)

            MyOut = MyOut * Math.Cos(DS(iDS).Supports(LoadPosition).Angle * Math.PI / 180.0)
            MyOut = Math.Abs(MyOut / DS(iDS).Supports(LoadPosition).S)

            DistributeLoadCustom(MyOut, i1, i2, MyN)

        End Sub

        ''' <summary>
        ''' Assigns VAL, overwriting earlier loads. The first station gets only its wj, the last
        ''' only its wi, and the stations in between get both. For example, i1 = 2 and i2 = 5 sets
        ''' wj(2), wi/wj at 3 and 4, and wi(5). When i1 equals i2, both values of that one station
        ''' are set. It does nothing when i1 is at or past the last station.
        ''' </summary>
        Private Sub DistributeLoadCustom(ByRef VAL As Double, ByRef i1 As Integer, ByRef i2 As Integer, ByRef MyN As Integer)
            If i1 >= MyWaler.x.GetUpperBound(0) Then Exit Sub
            Dim Ix As Integer
            Ix = i1
            MyWaler.RES(MyN).wj(Ix) = VAL

            For Ix = i1 + 1 To i2 - 1
                MyWaler.RES(MyN).wi(Ix) = VAL
                MyWaler.RES(MyN).wj(Ix) = VAL
            Next
            MyWaler.RES(MyN).wi(i2) = VAL
        End Sub

        ''' <summary>
        ''' alpha is the section angle's deviation from 90°. Loads are divided by |cos alpha|, so
        ''' 120° gives alpha = 30 and a factor of about 1.155. It returns at once for a square
        ''' section.
        ''' </summary>
        Private Sub AdjustLoadsForWalerCustomAngle(ByRef MyN As Integer, ByRef DS() As DesignSection, ByRef WP As List(Of WallPerimeter), ByRef WSEC As List(Of WaleSection))
            Dim alpha As Double = Return_WalerSectionAngle(DS, WP, WSEC) - 90
            If alpha = 0 Then Exit Sub
            Dim MyF As Double = 1 / Math.Abs(Math.Cos(Mod_Math.RAD(alpha)))
            '   ON THE LOADS                    

            For i As Integer = 0 To MyWaler.RES(MyN).wi.GetUpperBound(0)
                MyWaler.RES(MyN).wi(i) *= MyF
                MyWaler.RES(MyN).wj(i) *= MyF
                MyWaler.RES(MyN).QL(i) *= MyF
            Next

        End Sub
        ''' <summary>
        ''' Applies the reverse of the load scaling: reactions are multiplied by |cos alpha|, for
        ''' example 0.866 at alpha = 30, to return them to the horizontal. A square section or a
        ''' null array leaves FX unchanged.
        ''' </summary>
        Private Sub AdjustReactionsToHorizontal(ByRef FX() As Double, ByRef DS() As DesignSection, ByRef WP As List(Of WallPerimeter), ByRef WSEC As List(Of WaleSection))

            Dim alpha As Double = Return_WalerSectionAngle(DS, WP, WSEC) - 90
            If alpha = 0 Then Exit Sub
            If FX Is Nothing Then Exit Sub
            Dim MyF As Double = Math.Abs(Math.Cos(Mod_Math.RAD(alpha)))
            '   ON THE REACTIONS                  
            For i As Integer = 0 To FX.GetUpperBound(0)
                FX(i) *= MyF
            Next

        End Sub

#End Region

    End Class
End Module
End Namespace
