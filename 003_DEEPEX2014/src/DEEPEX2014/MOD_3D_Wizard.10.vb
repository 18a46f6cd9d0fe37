' Builds 3D excavation geometry for subway work in two ways.
' Generate3DExcavationFromStationTemplate turns a station template into a node perimeter and,
' unless an existing design section index is given, sizes a new 2D design section: its ground
' level, wall embedment against the first rock layer, water level, benches and supports. Both
' paths then hand the perimeter and section to Gen3D_ModelWizard and reconnect the wale segments.
' GenerateTunnelItemLinesFromSubwayLine walks the alignment's node paths twice, once per
' construction-section plane. It returns a UtilityNetwork of item line segments split wherever the
' applicable construction section changes.
Option Strict Off
Option Explicit On


Namespace DEEPEX2014
Partial Module MOD_3D_Wizard
    Partial Public Class WizardDeepEX3D


#Region "Generate DeepEx 3D Excavation From Station Template"

        ''' <summary>
        ''' Appends nodes, one perimeter and possibly a design section to P3; passing DS_INDEX &gt;=
        ''' 0 reuses that design section as-is and skips all sizing, while the default -1 creates
        ''' and sizes a new one.
        ''' </summary>
        Public Shared Sub Generate3DExcavationFromStationTemplate(ByRef u As SubwayAlignment, ByRef o As StationTemplate, ByRef MyN0 As Integer,
                                                           ByRef P3 As Project3D_Deep, ByVal OptAddStationStruct As Boolean, Optional ByRef DS_INDEX As Integer = -1)

            ' Last wale segment index before anything is generated; the tail of the method uses it
            ' to reconnect only from the segments this call added.
            Dim IC As Integer = P3.WaleSegments.Count - 1

            Dim Grand_Perim As New Perimeter3D(True)
            'build The Perimeter

            Dim N3Ds As List(Of Node3D) = o.GenerateNodes()

            Dim N3D_Counter As Integer = -1
            ' The node counter starts at the current last node index and is bumped once per node,
            ' so it matches the slot where P3.AddNode places the node; Grand_Perim.AddNode then
            ' reads the TAG back from P3.NODES at that index, which relies on AddNode appending.
            Dim ND0 As Integer = P3.NODES.Count - 1
            Dim no As Integer = ND0

            Dim PindxFB As Integer
            Dim ds As Integer
            Dim MyDS As DesignSection
            Dim IS_INSIDE As Boolean
            Dim W_Count As Integer
            Dim S_CNT As Integer


            Dim Expi As Double
            Dim sPIndx As Integer

            If o.GENERAL_SHAPE_TYPE <> 1 Then

                ' The loop stops one short of the last generated node, so that node is neither
                ' added to P3 nor put on the perimeter.
                For Nci As Integer = 0 To N3Ds.Count - 2

                    N3D_Counter += 1
                    N3Ds(Nci).Name = "N" & o.Name & "-" & N3D_Counter
                    no += 1

                    P3.AddNode(N3Ds(Nci))

                    'Add Wall Node
                    'Add The Node Path To The Perimeters

                    Grand_Perim.AddNode(no, P3.NODES(no).TAG, False)

                Next

                ' Perimeter orientation is normalised to clockwise before it is stored and passed
                ' to the model generator.
                If Not Grand_Perim.IsClockWise(P3.NODES, P3.NODES_VAR) Then
                    Grand_Perim.ReverseOrder(False, "")
                End If

            Else


                ' Shape type 1 builds the perimeter around PointOfRef with o.Radius instead of
                ' from the generated nodes.
                Gen3D_WizardCircularPerimeter(Grand_Perim, P3.NODES, P3.NODES_VAR, o.PointOfRef.X, o.PointOfRef.Y, 0.0, o.Radius, 12, True)

            End If

            Grand_Perim.Name = "Station " & o.Name
            ' Topography adjustment is applied before the perimeter is added, so the stored
            ' perimeter already carries adjusted elevations.
            Project3D_Deep.AdjustPerimeterElevationsForTopo(Grand_Perim, P3)
            'end it
            P3.Perimeters3D.Add(Grand_Perim)
            ' Index of the perimeter just added; Gen3D_ModelWizard receives it as its first
            ' argument.
            PindxFB = P3.Perimeters3D.Count - 1

            ds = DS_INDEX


            Dim FirstStageElev As Double
            Dim EL_BOT As Double

            Dim EL_TOP_EXC As Double

            If DS_INDEX < 0 Then
                'Add the Design Section
                ADD_DesignSectionEmpty(P3.DesignSections, False, P3)
                'Assign the last 2D project 
                ds = P3.DesignSections.GetUpperBound(0)

                ' The first stage elevation is the highest Z of all perimeter nodes, rounded to 2
                ' decimals; for example Zs of 101.234 and 102.567 give 102.57.
                FirstStageElev = P3.NODES(Grand_Perim.N1(0)).Z

                If Grand_Perim.PTS.Count - 1 > 0 Then

                    For II As Integer = 1 To Grand_Perim.PTS.Count - 1
                        FirstStageElev = Math.Max(FirstStageElev, P3.NODES(Grand_Perim.N1(II)).Z)
                    Next

                End If

                FirstStageElev = Math.Round(FirstStageElev, 2)

                ' EL_BOT and EL_TOP_EXC start equal, so benches are set up later only if
                ' TopElevation below overrides the excavation top.
                EL_BOT = FirstStageElev
                EL_TOP_EXC = FirstStageElev

                'When we have the option for programatic design to set 
                '   The excavation elevation for the retaining walls  we will use it
                If o.TopElevation > -9000# Then
                    EL_TOP_EXC = o.TopElevation
                    FirstStageElev = o.TopElevation
                End If

                'Assign the last 2D project 
                MyDS = P3.DesignSections(ds)

                'assign the boring 
                Dim J3 As List(Of Integer)
                ' The boring is chosen from the closest ones to the first generated node; if the
                ' list is empty the section keeps whatever BoringIndex it already had.
                J3 = P3.GetBoringListClosest(N3Ds(0).X, N3Ds(0).Y, 3)

                'assign the closest three boreings
                If J3.Count > 0 Then
                    'set them 
                    MyDS.BoringIndex = J3(0)
                End If

                Dim SectionIndex As Integer


                ' Wall section defaults to the first stage's wall index and is replaced only when
                ' the tag lookup returns a non-negative index.
                SectionIndex = MyDS.Staging(0).MyWall.MyWallIndex

                If o.WALL_SECTION_TAG <> "" Then
                    Dim fii As Integer = GetWallSectionIndexByTag(P3.WallSections, o.WALL_SECTION_TAG)
                    If fii >= 0 Then
                        SectionIndex = fii
                    End If

                End If

                Dim BenchSizeArr As New List(Of Double)

                Dim H_Segment As Double = 10.0
                Dim A_Segment As Double = 8.0

                sPIndx = -1
                ' Initial excavation depth is ground minus base elevation, clamped at zero; for
                ' example 100 - 70 gives 30.
                Expi = Math.Max(FirstStageElev - o.EL_BASE, 0.0)
                Dim UserRock As Double = 5.0
                Dim UserEm As Double
                'Setup Preliminary System for three systems to test 

                'Calcuate Layers in soil unit

                'Assign the L
                If P3.GeneralInfo.UnitSystem > 1 Then
                    H_Segment = 3.5
                    A_Segment = 3.0
                    UserRock = 1.5
                End If

                If o.WallEmbedUserRock > 0.0 Then
                    UserRock = o.WallEmbedUserRock
                End If

                ' Only SupportElMode 2 with a positive SupportUserH replaces the vertical support
                ' spacing.
                If o.SupportElMode = 2 Then
                    If o.SupportUserH > 0.0 Then
                        Dim extra As Double = H_Segment - A_Segment
                        H_Segment = o.SupportUserH
                    End If

                End If
                ' MaxH keeps the original depth so the 15% floor in the rock case is taken from
                ' it, not from the shortened depth.
                Dim MaxH As Double = Expi

                Dim Found As Boolean = False
                ' Embed type 0 scans layers from index 1 (layer 0 is never tested) and stops at
                ' the first one whose soil type is 5, setting Found.
                If o.WALL_EMBED_TYPE = 0 Then

                    Dim onlyborNuvm As Boring = P3.Borings(MyDS.BoringIndex)
                    For II As Integer = 1 To onlyborNuvm.MyLayers.Count - 1

                        If P3.Soils(onlyborNuvm.MyLayers(II).LayerIndx).SoilType = 5 Then

                            Select Case o.ExcavateToCloseRock
                                Case 0
                                    ' With a depth of 30 from ground 100 and the type-5 layer top
                                    ' at 90, the depth becomes 10, floored at 0.15 * 30 = 4.5, so
                                    ' 10.
                                    Expi = FirstStageElev - onlyborNuvm.MyLayers(II).EL
                                    Expi = Math.Max(Expi, 0.15 * MaxH)
                                    UserEm = UserRock

                                Case 1
                                    ' Adds to UserRock any gap between the excavation bottom and
                                    ' the layer top; ground 100, depth 30, layer at 60 gives 5 +
                                    ' 10 = 15, and a layer at 90 gives 5 + 0 = 5.
                                    UserEm = UserRock + Math.Max(FirstStageElev - Expi - onlyborNuvm.MyLayers(II).EL, 0.0)

                            End Select

                            Found = True
                            Exit For

                        End If

                    Next

                Else
                    'Embedded Length Defined by User

                    UserEm = Math.Max(Expi * 0.35, H_Segment)
                    Dim onlyborNuvm As Boring = P3.Borings(MyDS.BoringIndex)
                    For II As Integer = 1 To onlyborNuvm.MyLayers.Count - 1

                        If P3.Soils(onlyborNuvm.MyLayers(II).LayerIndx).SoilType = 5 Then
                            ' The wall tip elevation is ground minus excavation depth minus
                            ' embedment; only a type-5 layer whose top is above that tip shortens
                            ' the embedment, and the result is floored at UserRock.
                            Dim Ex_TO_EL As Double = FirstStageElev - (Expi + UserEm)


                            If Ex_TO_EL < onlyborNuvm.MyLayers(II).EL Then
                                Dim newEX As Double = Math.Min(FirstStageElev - (Expi + UserRock), FirstStageElev - onlyborNuvm.MyLayers(II).EL - UserRock)

                                UserEm = FirstStageElev - Expi - newEX
                                UserEm = Math.Max(UserEm, UserRock)

                                Exit For

                            End If

                        End If
                    Next
                End If

                'Assign the first wall to the bench size
                S_CNT = CInt((Expi - A_Segment) / H_Segment)
                ' Water depth below the left surface is kept so the water keeps the same depth
                ' once the surfaces move; surface 100 with water 95 gives 5, and a ground of 110
                ' then puts water at 105.
                Dim PLevelL As Double = MyDS.Staging(0).S(0).GetSurfaceELleft - MyDS.Staging(0).S(0).Water.Z

                ' Walls are indexed 0 through GetNumberOfWalls inclusive, so each stage-0 wall,
                ' surface and water level is set.
                For II As Integer = 0 To MyDS.GetNumberOfWalls
                    MyDS.SetDpointArrayY(MyDS.Staging(II).S(0).SurfaceL, FirstStageElev)
                    MyDS.SetDpointArrayY(MyDS.Staging(II).S(0).SurfaceR, FirstStageElev)

                    MyDS.Staging(II).S(0).Water.Z = FirstStageElev - PLevelL
                    MyDS.Staging(II).S(0).Water.Zexc = FirstStageElev - PLevelL

                    MyDS.Staging(II).MyWall.Top = FirstStageElev
                    MyDS.Staging(II).MyWall.MyWallIndex = SectionIndex
                    ' Wall length is depth plus embedment rounded to a whole number, for example
                    ' 30 + 5.4 gives 35.
                    MyDS.Staging(II).MyWall.L = Math.Round(Expi + UserEm, 0)

                Next

                ' A water elevation above -8000 overrides the depth-preserved level on every wall.
                If o.WaterElevation > -8000.0 Then
                    For II As Integer = 0 To MyDS.GetNumberOfWalls
                        MyDS.Staging(II).S(0).Water.Z = o.WaterElevation
                        MyDS.Staging(II).S(0).Water.Zexc = o.WaterElevation
                    Next

                End If

                ' These flags go to FRM_Wizard: TYPE_SUPPORT 1 means anchored, a specific width
                ' only for shape 0, and support type -1 for the circular shape.
                Dim SupportAsAnchored As Boolean = False
                If o.TYPE_SUPPORT = 1 Then
                    SupportAsAnchored = True
                End If

                Dim SpecificWidth As Double = -1.0
                If o.GENERAL_SHAPE_TYPE = 0 Then
                    SpecificWidth = o.Width
                End If


                Dim SupportType As Integer = o.TYPE_SUPPORT
                If o.GENERAL_SHAPE_TYPE = 1 Then
                    SupportType = -1
                End If
                Dim P1 As New Node3D
                Dim ANG As Double = 0


                Select Case o.GENERAL_SHAPE_TYPE
                    Case 0

                        ' Shape 0 places the first wall half the template length along AngleFromX
                        ' from generated node 3, so the template must yield at least four nodes.
                        Dim Fst_W As New FRM_Wizard(ds, Expi, S_CNT, SupportType, SupportAsAnchored, SpecificWidth, Nothing, Nothing, -1)
                        P1 = N3Ds(3).Clone
                        P1.X += o.Length * 0.5 * Math.Cos(o.AngleFromX)
                        P1.Y += o.Length * 0.5 * Math.Sin(o.AngleFromX)
                        ' ANG holds an X shift, not an angle: MoveDX moves the section so its
                        ' first wall X lands on P1.X.
                        ANG = P1.X - MyDS.MyWall(0).X
                        MyDS.MoveDX(ANG)
                        MyDS.Staging(0).MyWall.Y = P1.Y
                        ' AngleFromX is in radians (it feeds Math.Cos and Math.Sin); DEG converts
                        ' it, so an angle of pi/2 gives AngleFromY 0.
                        MyDS.AngleFromY = DEG(o.AngleFromX) - 90
                    Case 1

                        MyDS.ShapeType = 2
                        Dim Fst_W As New FRM_Wizard(ds, Expi, S_CNT, SupportType, SupportAsAnchored, SpecificWidth, Nothing, Nothing, -1)
                        P1 = o.PointOfRef.Clone
                        ANG = P1.X - MyDS.MyWall(0).X
                        MyDS.MoveDX(ANG)
                        ' The circular shape puts the wall Y one radius below the centre point.
                        MyDS.Staging(0).MyWall.Y = o.PointOfRef.Y - o.Radius
                        MyDS.AngleFromY = DEG(o.AngleFromX) - 90
                        MyDS.ShapeType = 2
                    Case 2
                        Dim Fst_W As New FRM_Wizard(ds, Expi, S_CNT, SupportType, SupportAsAnchored, SpecificWidth, Nothing, Nothing, -1)


                End Select

                ' Found is set only in the embed type 0 branch, so the user-defined embed path and
                ' a boring with no type-5 layer both take this path; depth is re-read from the
                ' last stage's excavation level.
                If Not [Found] Then
                    Expi = FirstStageElev - MyDS.GetExcavationLevel(0, MyDS.GetNumberOfStages)
                    ' Ground 100 with final level 72 gives depth 28, embedment max(9.8, 10) = 10
                    ' and wall length 38.
                    UserEm = Math.Max(Expi * 0.35, H_Segment)
                    For W_Count = 0 To MyDS.GetNumberOfWalls
                        MyDS.Staging(W_Count).MyWall.L = Math.Round(Expi + UserEm, 0)
                    Next


                    ' The model bottom is lowered to at least three segment spacings below the
                    ' wall tip; top 100, length 38, spacing 10 puts it at 32 when it is currently
                    ' at or above 32.
                    If MyDS.ProjectInfo.Bottom >= MyDS.Staging(0).MyWall.Top - MyDS.Staging(0).MyWall.L - H_Segment * 3.0 Then
                        MyDS.ProjectInfo.Bottom = MyDS.Staging(0).MyWall.Top - MyDS.Staging(0).MyWall.L - H_Segment * 3.0
                    End If

                End If

                'Now Set Elevations for Benches on surfaces
                If EL_TOP_EXC <> EL_BOT Then
                    For W_Count = 0 To MyDS.GetNumberOfWalls()

                        MyDS.SetLevelSurface(EL_BOT, -1, W_Count, 0, 0, P3)
                        MyDS.SetLevelSurface(EL_BOT, 1, W_Count, 0, 0, P3)
                    Next

                    ' A bench is added only when the ground is above the excavation top. The right
                    ' side gets one only when GetNumberOfWalls exceeds 0.
                    If EL_BOT > EL_TOP_EXC Then

                        'set the bench to Segment Size H


                        MyDS.SetBenchSurface(EL_TOP_EXC, EL_BOT, -1, 25.0, 0, 1, MyDS.GetNumberOfStages)
                        ' Bench width 25.0 is applied on the left of wall 0 from stage 1 to the
                        ' last stage.
                        If MyDS.GetNumberOfWalls > 0 Then
                            W_Count = MyDS.GetNumberOfWalls
                            MyDS.SetBenchSurface(EL_TOP_EXC, EL_BOT, 1, 25.0, W_Count, 1, MyDS.GetNumberOfStages)
                        End If

                    End If

                End If
                'Now Assign Elevations for Benches on Surfaces

                If OptAddStationStruct Then
                    ' Station slabs and walls are generated only when OptAddStationStruct is set,
                    ' followed by a command update on the new section.
                    WizardDEEP2D.GenerateStationSlabsWallsSubwaySettings(MyDS, ds, P3)

                    DeepCommandCenters.Update_Calc_CommandNewDS(MyDS, 0, 63, False, 0, True, True, 0, 0)
                End If


            Else

                'we are overriding the E.
                MyDS = P3.DesignSections(ds)

            End If

            ' IS_INSIDE is set False for shape 0; the other cases leave it at its Boolean default,
            ' which is also False.
            Select Case o.GENERAL_SHAPE_TYPE
                Case 0
                    IS_INSIDE = False
                Case 1

                Case 2

            End Select

            ' Both indices start at -1 before Gen3D_ModelWizard; O_Offset 50.0 is passed as its
            ' offset argument.
            Dim Indx_Success As Integer = -1
            Dim TRY_Indx As Integer = -1
            Dim O_Offset As Double = 50.0
            'Generate the model Inside and Outside 

            Gen3D_ModelWizard(PindxFB, TRY_Indx, Indx_Success, MyDS, ds, 0, P3.Perimeters3D, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, P3.Surfaces3D, False, MyN0, IS_INSIDE, True, O_Offset, 0, False, True, 0, True, False, Nothing, Nothing, False, 0, 0, P3, True, False, False, 10.0, 25.0, 0)

            If OptAddStationStruct Then

                ' Basement walls are added to the perimeter at Indx_Success only when station
                ' structure was requested.
                AddBasementWallsToPerimeter(Indx_Success, P3, -1.0)
            End If


            'PUT THE PROCESS BACK TO BOTH SIDES
            If P3.WaleSegments.Count - 1 > IC Then
                IC += 1
            End If

            P3.ReconnectWaleSegments(IC)

        End Sub
        ''' <summary>
        ''' Builds an unsaved UtilityNetwork: the first pass uses construction plane 0 and emits one
        ''' line per section run on the path itself, and the second pass uses plane 1 and emits a
        ''' left and a right line offset by each tunnel's side widths.
        ''' </summary>
        Public Shared Function GenerateTunnelItemLinesFromSubwayLine(ByRef u As SubwayAlignment, ByRef OffSet As Double, ByRef MyN0 As Integer,
                                                           ByRef P3 As Project3D_Deep) As UtilityNetwork
            'Create 3D model based on the perimeter
            'One line at a time, bores a the pointers to tunnrleitems 
            'Timer is cloning nodepaths instead of just reading them?
            'To reduce computations can get the 3D points that include Offset[0]
            'But these are grabbed for the Horizontal Alignment, more than once?
            Dim Pts3DOffset As New List(Of Node3D)
            Dim Pts3D As New List(Of Node3D)
            Dim St3Ds As New List(Of Double)
            'stores
            ''Returns a list of Node paths(run intope)
            ''Populates Pts3DOffset which is a list of all 3D Nodes at Offset
            ''Pts3D with Original Alignment 3D nodes
            ''and Sta3D Array[i]= station for each Pts3D

            Dim AllPth As List(Of NodePath3D) = GenerateSubwayAlignmentLinePaths(u, OffSet, P3, Pts3DOffset, Pts3D, St3Ds)

            ' These two values are set to zero and not read further on in this function.
            Dim InParamsA As Integer = 0 'to writein future read out
            Dim InParamsB As Integer = 0
            'Alignmnet 1 is 
            Dim Indexerimax As Integer
            'instantiate Utility Line from Subwayalignment
            Dim myUNT As New UtilityNetwork(True)

            'Get DSlist array of application for each line
            Dim PlaneIndx As New List(Of Integer)

            'Use Construction Sections of Alignemnt 1
            PlaneIndx.Add(0)

            ' SI is shared by both passes so point numbers keep counting up; names are unique
            ' across the whole network.
            Dim SI As Integer = -1

            For Each Pth As NodePath3D In AllPth
                ' Paths with fewer than two points cannot form a segment and are skipped.
                If Pth.PT.Count > 1 Then
                    'Iterate through all nodepaths


                    Dim LineN1Offset As New List(Of Integer)
                    Dim LineN1 As New List(Of Integer)

                    GenerateSubwayAlignmentNodePathMatch(u, Pth, Pts3D, St3Ds, LineN1Offset, LineN1,
                                             PlaneIndx)
                    'Add each line for vals in betwwn
                    Indexerimax = LineN1Offset.Count - 1
                    ' The loop stops one before the last matched node so each start node has a
                    ' successor.
                    For III As Integer = 0 To Indexerimax - 1

                        ' Add new line for each  construction section
                        Dim StaII As Double = St3Ds(LineN1Offset(III)) + 0.1
                        Dim IndxStaCI As Integer = SubwayConstructionSection.ReturnApplicableIndexAtStation(StaII, u.ConstructionSections, PlaneIndx)
                        If IndxStaCI >= 0 Then
                            'ADD SEGMENT FROM JJ to JJJ+1
                            Dim NextCIndx As Integer = SubwayAlignmentFindNextMatchingNode(u, III, St3Ds, LineN1Offset,
                                                                                       PlaneIndx, IndxStaCI)

                            ' A segment is emitted only when a later matching node exists;
                            ' otherwise the loop moves on to the next node.
                            If NextCIndx > III Then
                                'ADD SEGMENT BEGININ STATION iii
                                Dim ILN1 As New ItemLineSegment(True)
                                ' The name holds the start and end stations rounded to 3 decimals,
                                ' for example "ST: 1200.123-1350.5".
                                ILN1.NAME = "ST: " & Math.Round(St3Ds(LineN1Offset(III)), 3) &
                                    "-" & Math.Round(St3Ds(LineN1Offset(NextCIndx)), 3)
                                ILN1.UseSameSection = True
                                ILN1.SECTION_TAG = u.ConstructionSections(IndxStaCI).TUNNEL_SECTION_TAG
                                'Loop Appropriate range and add points
                                For JJJ As Integer = III To NextCIndx
                                    SI += 1
                                    Dim ILP As New ItemLinePoint(True)
                                    ILP.SCLX = 1.0
                                    ILP.SCLY = 1.0
                                    ILP.SECTION_TAG = ILN1.SECTION_TAG

                                    ILP.Name = "P" & SI & ", ST: " & Math.Round(St3Ds(LineN1Offset(JJJ)), 3)


                                    ' Point coordinates are read from the path by the same index
                                    ' used for the station lookup.
                                    ILP.N1.x = Pth.PT(JJJ).X
                                    ILP.N1.y = Pth.PT(JJJ).Y
                                    ILP.N1.z = Pth.PT(JJJ).Z
                                    ILN1.Items.Add(ILP)

                                Next
                                ' After adding, III is set to NextCIndx - 1 so the loop's own
                                ' increment resumes at NextCIndx, skipping the nodes just covered.
                                myUNT.Items.Add(ILN1)
                                'Adjust Index for next loop iteration
                                III = NextCIndx - 1
                            End If
                        End If
                    Next
                End If

            Next
            'ILINE SEGMENT DEFINE FIRST

            'define next line offset
            'Alignment line 2

            PlaneIndx.Clear()
            ' The second pass reuses the same paths and stations, switched to construction plane
            ' 1.
            PlaneIndx.Add(1)
            'Reset the station
            For Each Pth As NodePath3D In AllPth
                'we have list of 3D 
                If Pth.PT.Count > 1 Then
                    Dim LineN2Offset As New List(Of Integer)
                    Dim LineN2 As New List(Of Integer)
                    'generate line Nodepath connections to normal line
                    GenerateSubwayAlignmentNodePathMatch(u, Pth, Pts3D, St3Ds, LineN2Offset, LineN2, PlaneIndx)

                    Indexerimax = LineN2Offset.Count - 1
                    For III As Integer = 0 To Indexerimax - 1

                        ' Add new line for each  construction section
                        Dim StaII As Double = St3Ds(LineN2Offset(III)) + 0.1
                        Dim IndxStaCI As Integer = SubwayConstructionSection.ReturnApplicableIndexAtStation(StaII, u.ConstructionSections, PlaneIndx)
                        If IndxStaCI >= 0 Then
                            'ADD SEGMENT FROM JJ to JJJ+1

                            Dim NextCIndx As Integer = SubwayAlignmentFindNextMatchingNode(u, III, St3Ds, LineN2Offset,
                                                                                       PlaneIndx, IndxStaCI)

                            If NextCIndx > III Then
                                'ADD SEGMENT BEGININ STATION iii
                                'we have reached the end - add it and complete alignment
                                'Add the second tunnel alignment
                                'Add the left tunnel offset
                                Dim LNodeLeft As New List(Of Node3D)

                                Dim LNodeRight As New List(Of Node3D)


                                ' The tunnel section is looked up by tag and its regions are
                                ' generated only to read the side widths.
                                Dim BorT As TunnelSection = TunnelSection.ReturnBasedOnTag(u.ConstructionSections(IndxStaCI).TUNNEL_SECTION_TAG, P3.TunnelSections)
                                Dim TunMo As New TunnelInstance
                                TunMo.GenerateRegions(BorT, P3.GeneralInfo, P3.Linings)

                                ' Each offset is the tunnel's side offset plus half the clearance;
                                ' a left offset 3.0 with clearance 2.0 gives 4.0.
                                Dim LeftDistance As Double = TunMo.GetLeftSideXoffset + u.ConstructionSections(IndxStaCI).ClearananceDoubleTunnels / 2.0
                                Dim RightDistance As Double = TunMo.GetRightSideXoffset + u.ConstructionSections(IndxStaCI).ClearananceDoubleTunnels / 2.0
                                ' The whole path is offset, negative distance to one side and
                                ' positive to the other, and indexed with the same JJJ as the
                                ' path.
                                LNodeLeft = Mod_Math.Offset_NodePathXYplane(Pth.PT, -LeftDistance, True)
                                LNodeRight = Mod_Math.Offset_NodePathXYplane(Pth.PT, RightDistance, True)

                                'ADD SEGMENT BEGININ STATION iii
                                Dim ILN2 As New ItemLineSegment(True)
                                ILN2.NAME = "LN1 ST: " & Math.Round(St3Ds(LineN2Offset(III)), 3) &
                                "-" & Math.Round(St3Ds(LineN2Offset(NextCIndx)), 3)
                                ILN2.UseSameSection = True
                                ILN2.SECTION_TAG = u.ConstructionSections(IndxStaCI).TUNNEL_SECTION_TAG
                                For JJJ As Integer = III To NextCIndx
                                    SI += 1
                                    Dim ILP As New ItemLinePoint(True)
                                    ILP.SCLX = 1.0
                                    ILP.SCLY = 1.0
                                    ILP.SECTION_TAG = ILN2.SECTION_TAG
                                    ILP.Name = "PL" & SI & ", ST: " & Math.Round(St3Ds(LineN2Offset(JJJ)), 3)

                                    ILP.N1.x = LNodeLeft(JJJ).X
                                    ILP.N1.y = LNodeLeft(JJJ).Y
                                    ILP.N1.z = LNodeLeft(JJJ).Z
                                    ILN2.Items.Add(ILP)
                                Next

                                myUNT.Items.Add(ILN2)

                                'Add Three Line For the Right Side
                                Dim ILN3 As New ItemLineSegment(True)
                                ILN3.NAME = "LN2 ST: " & Math.Round(St3Ds(LineN2Offset(III)), 3) &
                        "-" & Math.Round(St3Ds(LineN2Offset(NextCIndx)), 3)
                                ILN3.UseSameSection = True
                                ILN3.SECTION_TAG = u.ConstructionSections(IndxStaCI).TUNNEL_SECTION_TAG
                                For JJJ As Integer = III To NextCIndx
                                    SI += 1
                                    Dim ILP As New ItemLinePoint(True)
                                    ILP.SCLX = 1.0
                                    ILP.SCLY = 1.0
                                    ILP.SECTION_TAG = ILN2.SECTION_TAG
                                    ILP.Name = "PR" & SI & ", ST: " & Math.Round(St3Ds(LineN2Offset(JJJ)), 3)

                                    ILP.N1.x = LNodeRight(JJJ).X
                                    ILP.N1.y = LNodeRight(JJJ).Y
                                    ILP.N1.z = LNodeRight(JJJ).Z
                                    ILN3.Items.Add(ILP)
                                Next

                                myUNT.Items.Add(ILN3)
                                ' Skips the loop past the nodes this section run already covered.
                                III = NextCIndx - 1
                            End If
                        End If
                    Next
                End If

            Next


            myUNT.NAME = u.Name
            If myUNT.NAME = "" Then
                myUNT.NAME = "Line " & P3.UtilityNetworks.Count + 1
            End If


            ' The network is only returned; this function does not add it to P3.UtilityNetworks.
            Return myUNT
        End Function


#End Region

    End Class


End Module


End Namespace
