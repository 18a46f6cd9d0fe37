' Renders a project plan view onto a GDI+ Graphics surface, one layer after another: background
' images, then utility and subway lines, terrain, surfaces, walls, struts, wales, connections,
' anchors, loads, result overlays, borings, dimensions and axes. Plan_Scales is called with MyG
' before any layer is drawn, and each layer is then drawn through MyG with the MyXo/MyYo origin.
' For most layer groups, a list of visible item indices kept on P3 is rebuilt from MyG only when
' optRegenExtents is set. When OptConsiderZoomExtends is set, only the indices in those stored
' lists are drawn; otherwise every item is drawn. Because the lists live on P3, a call without
' regeneration reuses the lists from an earlier call, and most layers sit in their own Try so one
' failing layer leaves the rest of the plan drawn.
Imports ValriLix

Namespace DEEPEX2014
Partial Module MOD_3D_ProjectDraw
    Partial Public Class ProjectPlanDraw

        ''' <summary>
        ''' Draws the whole plan for the given MyN into g, which is passed through to every layer
        ''' drawer. Layer order matters because GDI+ paints each later call over earlier ones, so
        ''' images and surfaces come first and results, labels and axes last. Besides drawing, it
        ''' writes the visible-index lists on P3 and GlobalSettlements3D.VisiblePTS, which later
        ''' calls may reuse, so a caller wanting fresh lists after a pan or zoom must pass
        ''' optRegenExtents = True.
        ''' </summary>
        Public Shared Sub Draw_ProjectPlan(ByRef g As Graphics, ByVal MyN As Integer, ByRef WP As List(Of WallPerimeter), ByRef DS() As DesignSection,
                                           ByRef F As List(Of Footing), ByRef B As List(Of Building), ByRef MyI As ProjectInformation,
                                           ByRef MyG As GraphSetting, ByRef MyHeight As Integer, ByRef MyWidth As Integer, ByRef MyXo As Integer, ByRef MyYo As Integer,
                                           ByRef Xc As Double, ByRef Yc As Double, ByRef SCLP As Double, ByVal ShowLoads As Boolean, ByVal ShowName As Boolean,
                                           ByRef MyCurrentLevel As Integer, ByRef OptShowAll As Boolean, ByRef MyDrawResults() As Boolean, ByRef OptDrawBlackWhite As Boolean,
                                           ByRef OptShowStrutNames As Boolean, ByRef OptShowSections As Boolean, ByRef SESTPLAN As SoilStatPlanMap, ByRef P3 As Project3D_Deep,
                                           ByRef MyFormWidth As Integer, ByRef MyFormHeight As Integer,
                                           ByRef OptConsiderZoomExtends As Boolean, ByRef optRegenExtents As Boolean)
            Dim N, B1 As Integer
            Dim P1, P2, D1 As CPoint
            Dim MyPen As Pen
            Dim Lindex, W As Integer
            Dim Dv As Double
            Dim MyDy As Double
            Dim i, j, L, L0, L1 As Integer
            Dim Dx, DY As Double
            Dim Small_FONT, MyFont As Font
            Dim MyLOWESTlevel, SS As Double
            Dim OptShowAssumptions As Boolean
            Dim OptShowWaleAssumptions As Boolean
            Dim ConvDxy, Yline As Double
            Dim tempYup, tempYdown As Single

            'background images
            If P3.MapRef.MapSourceType = 2 Then
                ' The georeferenced map image is drawn before anything else so every later layer
                ' covers it; it is placed from the origin, MyG and the form size.
                P3.MapRef.DrawImageWithGeoref(g, MyXo, MyYo, MyG, MyFormWidth, MyFormHeight, P3.GeneralInfo)
            End If

            ' Plan images follow the map and still precede all project geometry.
            ProjectPlanImage.DrawImages(PlanImages, g, MyG, 150, MyXo, MyYo)

            ' This pen and these fonts are created once per call and disposed at the end of the
            ' method.
            Dim MyNodePen As New Pen(Color.Red)
            Small_FONT = New Font("Verdana", 7)
            MyFont = New Font("Verdana", 9)
            Dim MyFont11 As New Font("Verdana", 11)

            OptShowAssumptions = True

            ' The lowest level is found once and shared by the strut, wale, connection and anchor
            ' visibility generators and drawers below, so all of them filter against the same
            ' value.
            MyLOWESTlevel = Project3D_Deep.Return_3D_LowestLevel(MyN, P3.WaleSegments, MyCurrentLevel, P3)
            ' The scale is captured before Plan_Scales so a change of scale made by that call can
            ' be detected afterwards.
            Dim dx0 As Double = MyG.ScaleX

            ' Plan_Scales runs before any drawing or visibility test; the check below compares
            ' MyG.ScaleX from before and after this call.
            Plan_Scales(MyG, Xc, Yc, SCLP, MyWidth, MyHeight)

            'list of objects to be drawn, for current extends
            'if something is drawn, regenerate lists
            If OptConsiderZoomExtends And Not optRegenExtents Then
                ' When zoom extents are used without full regeneration, only a change of scale
                ' rebuilds the extruded-structure and strut lists; for example ScaleX going from
                ' 1.0 to 2.0 rebuilds both, while an unchanged 1.0 keeps the lists from the
                ' previous call.
                If Not dx0 = MyG.ScaleX Then
                    P3.ExtrudedStructuresVisible = P3.GenerateListOfExtrudedStructuresWithinViewLimits(MyG)
                    P3.Struts3Dvisible = P3.GenerateListOfStruts3DwithinViewLimits(MyN, MyG, MyLOWESTlevel)
                End If
            End If

            ' ConvDxy combines MyI.ConvDX with SCLP, e.g. ConvDX 2 and SCLP 0.5 give 1; it is
            ' handed to the wall, strut and wale drawers.
            ConvDxy = MyI.ConvDX * SCLP


            Try
                ' Embankment lines are drawn in full through the general utility drawer, with no
                ' visibility list.
                DrawUtilityLinesPlan.DrawUtilityPlans(g, P3.EmbankmentLines, MyG, MyXo, MyYo, MyN)
            Catch ex As Exception

            End Try


            ' The utility-network visibility list is rebuilt only on regeneration; if the
            ' generator throws, no assignment happens and the previous list on P3 stays in place.
            If optRegenExtents Then
                Try
                    'case utility networks, determine visible ones
                    P3.UtilityNetworksVisible = P3.GenerateUtilityNetworksVisibleItems(MyN, MyG, P3.UtilityNetworks)

                Catch ex As Exception

                End Try
            End If

            Try
                If OptConsiderZoomExtends Then
                    ' With zoom extents only the stored visible networks are drawn; otherwise
                    ' every network is drawn regardless of view limits.
                    DrawUtilityLinesPlan.DrawUtilityPlansWithVisible(g, P3.UtilityNetworks, MyG, MyXo, MyYo, MyN, P3.UtilityNetworksVisible, P3.ShowTunnelCalcItems)
                Else
                    'all
                    DrawUtilityLinesPlan.DrawUtilityPlans(g, P3.UtilityNetworks, MyG, MyXo, MyYo, MyN)
                End If

            Catch ex As Exception

            End Try


            'after reading Subway lines
            'draw lines
            Dim MySubwayPen As Pen
            Try
                If optRegenExtents Then
                    ' The subway visibility list is rebuilt before the count check, so it is
                    ' refreshed even when there are no subway lines.
                    P3.SubwayLinesVisible = P3.GenerateSubwayLinesNetworkVisibleItems(MyN, MyG, P3.SubwayLines)
                End If

                If P3.SubwayLines.Count > 0 Then

                    If OptConsiderZoomExtends Then

                        ' Each entry of SubwayLinesVisible is an index into SubwayLines; a pen is
                        ' made and disposed per line because each line carries its own colour.
                        For Each indexLine In P3.SubwayLinesVisible
                            ' Each subway line is drawn 3 wide in its own color.
                            MySubwayPen = New Pen(P3.SubwayLines(indexLine).MyColor, 3)
                            P3.SubwayLines(indexLine).Draw(g, MyG, MySubwayPen, -1, MyXo, MyYo)
                            MySubwayPen.Dispose()
                        Next

                    Else 'all
                        ' Without zoom extents every subway line is drawn, with the same 3-wide
                        ' pen per line.
                        For i = 0 To P3.SubwayLines.Count - 1
                            MySubwayPen = New Pen(P3.SubwayLines(i).MyColor, 3)
                            P3.SubwayLines(i).Draw(g, MyG, MySubwayPen, -1, MyXo, MyYo)
                            MySubwayPen.Dispose()
                        Next i

                    End If

                End If
            Catch ex As Exception

            End Try

            'after reading Utility lines
            'draw lines the same way as subway lanes
            Dim MyUtilityPen As Pen
            Dim MyUtilityThickness As Integer

            Try
                If P3.UtilityLines.Count > 0 Then

                    'get visible Utility lines
                    If optRegenExtents Then
                        ' Utility lines reuse the subway visibility generator; because this sits
                        ' inside the count check, an empty UtilityLines leaves UtilityLinesVisible
                        ' as it was.
                        P3.UtilityLinesVisible = P3.GenerateSubwayLinesNetworkVisibleItems(MyN, MyG, P3.UtilityLines)
                    End If

                    If OptConsiderZoomExtends Then
                        For Each indexLine In P3.UtilityLinesVisible

                            ' check if line have thickness and redefine Pen thickness
                            MyUtilityThickness = 2
                            'thicker representation than utility lines 
                            If P3.UtilityLines(indexLine).DiameterDX > 0 Then
                                ' Pen width is at least 2 and grows with DiameterDX scaled by
                                ' MyI.ConvDX, with the Double result rounded into the Integer
                                ' width; e.g. DiameterDX 0.6 with ConvDX 10 gives 6, while 0.1
                                ' with ConvDX 10 gives 1 and so stays at 2.
                                MyUtilityThickness = Math.Max(MyUtilityThickness, P3.UtilityLines(indexLine).DiameterDX * MyI.ConvDX)
                            End If

                            MyUtilityPen = New Pen(P3.UtilityLines(indexLine).MyColor, MyUtilityThickness)
                            MyUtilityPen.DashStyle = Drawing2D.DashStyle.Solid
                            P3.UtilityLines(indexLine).Draw(g, MyG, MyUtilityPen, -1, MyXo, MyYo)
                            MyUtilityPen.Dispose()
                        Next
                    Else 'all
                        ' The all-items branch applies the same width rule to every utility line.
                        For i = 0 To P3.UtilityLines.Count - 1

                            ' check if line have thickness and redefine Pen thickness
                            MyUtilityThickness = 2
                            'thicker representation than utility lines 
                            If P3.UtilityLines(i).DiameterDX > 0 Then
                                MyUtilityThickness = Math.Max(MyUtilityThickness, P3.UtilityLines(i).DiameterDX * MyI.ConvDX)
                            End If

                            MyUtilityPen = New Pen(P3.UtilityLines(i).MyColor, MyUtilityThickness)
                            MyUtilityPen.DashStyle = Drawing2D.DashStyle.Solid
                            P3.UtilityLines(i).Draw(g, MyG, MyUtilityPen, -1, MyXo, MyYo)
                            MyUtilityPen.Dispose()
                        Next i
                    End If

                End If
            Catch ex As Exception

            End Try


            'subway alignment optimization results
            If SubwayPositionOptimization.ShowStations Then
                Try

                    If optRegenExtents Then
                        ' Candidate-station visibility is rebuilt only on regeneration, and this
                        ' whole optimizer block runs only while stations are shown.
                        P3.CandidateStationsVisible = P3.GenerateListOfVisibleCandidateStations(MyG, P3.SubwayOptimizer)
                    End If

                    ' The search zone outline is drawn only when its perimeter has points; the
                    ' Using block disposes the orange pen.
                    If P3.SubwayOptimizer.SearchZone.Perimeter.PT.Count > 0 Then
                        Using zonePen As New Pen(Color.Orange, 2)
                            DrawProjectRegion(g, MyXo, MyYo, Nothing, P3.SubwayOptimizer.SearchZone, MyG, zonePen)
                        End Using
                    End If

                    If P3.SubwayOptimizer.StationOptions.Count > 0 Then
                        ' Station options follow the zoom-extents switch, drawing either the
                        ' stored visible indices or every option.
                        If OptConsiderZoomExtends Then
                            'plot only visible
                            For Each indexvis In P3.CandidateStationsVisible
                                DrawListOfStationCandidatePositions(g, P3.SubwayOptimizer.StationOptions(indexvis), MyG)
                            Next indexvis
                        Else
                            'plot all
                            For i = 0 To P3.SubwayOptimizer.StationOptions.Count - 1
                                DrawListOfStationCandidatePositions(g, P3.SubwayOptimizer.StationOptions(i), MyG)
                            Next
                        End If
                    End If

                    ' Start and end stations are always drawn in full, with no visibility
                    ' filtering.
                    If P3.SubwayOptimizer.StartStations.Count > 0 Then
                        For Each InitialStation In P3.SubwayOptimizer.StartStations
                            DrawListOfStationCandidatePositions(g, InitialStation, MyG)
                        Next
                    End If

                    If P3.SubwayOptimizer.EndStations.Count > 0 Then
                        For Each EndStation In P3.SubwayOptimizer.EndStations
                            DrawListOfStationCandidatePositions(g, EndStation, MyG)
                        Next
                    End If

                Catch ex As Exception

                End Try
            End If

            Try
                ' The elevation model is drawn before surfaces, slabs and walls so these cover it.
                DrawElevationDTM(g, MyG, MyXo, MyYo, P3)

            Catch ex As Exception

            End Try

            'draw single surfaces as originally
            'draw conditional surfaces only if no solid option
            Try

                ' Surfaces are skipped entirely in black-and-white mode.
                If Not OptDrawBlackWhite Then
                    DrawPlan_3Dsurfaces(MyN, g, P3.NODES, P3.NODES_VAR, P3.Perimeters3D, P3.Surfaces3D, MyXo, MyYo, MyG, MyI, SCLP)
                End If

            Catch ex As Exception

            End Try

            Try
                DrawSoilZones3D(MyN, g, MyG, MyXo, MyYo, P3)
            Catch ex As Exception

            End Try

            Try

                DrawPlan_3DSlabs(g, MyN, P3.Slabs3D, P3.NODES, P3.NODES_VAR, P3.Perimeters3D, P3.Surfaces3D, MyXo, MyYo, MyG, MyI, SCLP, P3)

            Catch ex As Exception
            End Try

            Try
                DrawBasementWallsPlan(P3.BasementWalls, g, MyN, MyG, MyXo, MyYo, True)
            Catch ex As Exception

            End Try

            Try
                If Perimeters3Dvisible Then
                    ' The loop starts at index 1, so entry 0 of Perimeters3D is not drawn here;
                    ' this layer follows the Perimeters3Dvisible flag rather than the zoom-extents
                    ' switch.
                    For j = 1 To P3.Perimeters3D.Count - 1
                        DrawPlan_Perimeter3D(g, P3.Perimeters3D(j), P3.NODES, P3.NODES_VAR, MyG, MyI, MyXo, MyYo, SCLP, Color.Red)
                    Next
                End If
            Catch ex As Exception
            End Try


            'redraw walls
            If optRegenExtents Then
                ' The wall visibility list is rebuilt outside any Try, before the drawing branch
                ' that reads it.
                P3.WallPerimetersVisible = P3.GenerateListOfWallPerimetersViewLimits(MyN, MyG)
            End If

            Try
                If OptConsiderZoomExtends Then
                    'draw only visibles
                    For Each indexVis In P3.WallPerimetersVisible
                        Dim MyWall2 As WallPerimeter = P3.WallPerimeters(indexVis)

                        ' Only walls active for MyN are drawn, in both branches.
                        If MyWall2.IsActiveGeneral(MyN) Then
                            W = MyWall2.W_Index 'index of the current wall
                            ' The wall index is capped at the section's wall count before its wall
                            ' section is fetched; e.g. W_Index 4 with 3 walls gives 3, while
                            ' W_Index 2 stays 2.
                            W = Math.Min(W, DS(MyWall2.DS_Index).GetNumberOfWalls)
                            MyWall2.Draw(g, DS(MyWall2.DS_Index).GetWallSection(W, P3),
                                                P3.NODES, P3.NODES_VAR, MyG, MyI, MyHeight, MyWidth, MyXo, MyYo, Xc, Yc, SCLP, ConvDxy, OptDrawBlackWhite, P3, MyN)
                        End If
                    Next indexVis
                Else
                    'draw all
                    For B1 = 0 To WP.Count - 1
                        ' In the all-items branch entries come from WP rather than
                        ' P3.WallPerimeters, with the same active test and index cap.
                        If WP(B1).IsActiveGeneral(MyN) Then
                            W = WP(B1).W_Index 'index of the current wall
                            W = Math.Min(W, DS(WP(B1).DS_Index).GetNumberOfWalls)
                            WP(B1).Draw(g, DS(WP(B1).DS_Index).GetWallSection(W, P3), P3.NODES, P3.NODES_VAR, MyG,
                                       MyI, MyHeight, MyWidth, MyXo, MyYo, Xc, Yc, SCLP, ConvDxy, OptDrawBlackWhite, P3, MyN)
                        End If
                    Next B1

                End If
            Catch ex As Exception
            End Try

            'Calculate list of visible struts+frame items
            If optRegenExtents Then
                ' The strut list is rebuilt against MyLOWESTlevel and stays on P3 for the strut
                ' drawer and for later calls.
                P3.Struts3Dvisible = P3.GenerateListOfStruts3DwithinViewLimits(MyN, MyG, MyLOWESTlevel)
            End If

            Try

                ' The drawer receives OptConsiderZoomExtends together with P3, where the strut
                ' list just rebuilt is stored.
                DrawPlan_3DStruts(g, MyN, P3.Struts3D, P3.NODES, MyG, MyI, MyHeight, MyWidth, MyXo, MyYo, SCLP, ConvDxy, P3.WaleSegments, P3.WallPerimeters, P3.Perimeters3D, P3.NODES_VAR, OptShowAll,
                                  MyLOWESTlevel, MyDrawResults, OptDrawBlackWhite, OptShowStrutNames, OptShowSections, P3, OptConsiderZoomExtends)

            Catch ex As Exception
            End Try


            'draw wales with minimum and maximum results
            If optRegenExtents Then
                ' Wale segments get their own visibility list, again filtered with MyLOWESTlevel.
                P3.WaleSegmentsVisible = P3.GenerateListOfWaleSegments3DwithinViewLimits(MyN, MyG, MyLOWESTlevel)
            End If
            Try
                ' OptShowWaleAssumptions starts False and becomes True only while Show_Assumptions
                ' is set.
                If Show_Assumptions Then OptShowWaleAssumptions = True

                DrawPlan_Wales(g, MyN, P3.WaleSegments, P3.WaleSections, WP, DS, P3.NODES, MyG, MyI, MyHeight, MyWidth,
                              MyXo, MyYo, SCLP, ConvDxy, P3.NODES_VAR, OptShowAll, MyLOWESTlevel, OptDrawBlackWhite, OptShowWaleAssumptions, OptShowSections, P3, OptConsiderZoomExtends)
            Catch ex As Exception
            End Try

            'draw debug walegeneration wizard
            If ShowDebugStrutGen Then
                Try
                    ' The wale generation debug overlay is drawn only while ShowDebugStrutGen is
                    ' set.
                    DrawPlan_WalerGenWiz(g, P3, MyG, MyXo, MyYo)

                Catch ex As Exception

                End Try
            End If

            ' One steel-connection visibility list serves both connection drawers below.
            If optRegenExtents Then
                ' list of currently visible steel connections
                P3.SteelConnectionsVisible = P3.GenerateListOfSteelConnection3DwithinViewLimits(MyN, MyG, MyLOWESTlevel)
            End If

            Try 'connection results
                ' Waler-to-waler connection results also receive P3.Frame3DisCalculated in
                ' addition to the shared arguments.
                DrawPlan_ConnectionsWalerToWaler(g, MyN, P3.SteelConnections, P3.WaleSegments, MyG, MyXo, MyYo, OptShowAll, MyLOWESTlevel, OptDrawBlackWhite, P3.Frame3DisCalculated, P3, OptConsiderZoomExtends)
            Catch ex As Exception

            End Try

            Try 'connection results
                ' Base-plate weld results read the same SteelConnections and filters, in a
                ' separate Try so a failure in the first drawer does not stop this one.
                DrawPlan_ConnectionsBasePlateWelds(g, MyN, P3.SteelConnections, P3.WaleSegments, MyG, MyXo, MyYo, OptShowAll, MyLOWESTlevel, OptDrawBlackWhite, P3, OptConsiderZoomExtends)
            Catch ex As Exception

            End Try


            If optRegenExtents Then
                ' list of currently visible anchors 3d
                P3.Anchors3DVisible = P3.GenerateListOfAnchors3DwithinViewLimits(MyN, MyG, MyLOWESTlevel)
            End If

            Try
                ' Anchors3D and Tiebacks are drawn in one call, with DS and WP also supplied.
                DrawPlan_3DAnchors(g, MyN, P3.Anchors3D, P3.Tiebacks, DS, WP, P3.WaleSegments, P3.NODES, MyN, MyXo, MyYo, MyG, MyI, P3.NODES_VAR, MyDrawResults, OptShowAll, MyLOWESTlevel, P3, OptConsiderZoomExtends)
            Catch ex As Exception

            End Try


            If optRegenExtents Then
                ' list of currently visible support element groups
                P3.SupportElementGroupsVisible = P3.GenerateSupportElementGroupsVisible(MyG, P3.SupportElementGroups, MyN)
            End If

            Try
                If OptConsiderZoomExtends Then
                    ' With zoom extents the stored group list is passed; otherwise Nothing is
                    ' passed in its place.
                    DrawSupportElementGroups(g, P3, MyN, MyG, MyXo, MyYo, MyDrawResults, P3.SupportElementGroupsVisible)
                Else
                    DrawSupportElementGroups(g, P3, MyN, MyG, MyXo, MyYo, MyDrawResults, Nothing)
                End If


            Catch ex As Exception
            End Try

            Try
                ' Draw Geometric surcharges
                If P3.UniformAreaSurcharges IsNot Nothing Then
                    ' The Nothing check lets a project without area surcharges skip the loop.
                    For B1 = 0 To P3.UniformAreaSurcharges.Count - 1
                        UniformSurcharge_DrawPlan(g, P3.UniformAreaSurcharges(B1), MyN, MyG, MyXo, MyYo, Xc, Yc, 0, MyI)
                    Next
                End If
            Catch ex As Exception
            End Try

            Try
                'footings
                For B1 = 0 To F.Count - 1 'draw the footings
                    Dx = F(B1).x
                    DY = F(B1).y
                    ' A footing is drawn only when its x,y point lies inside the inclusive view
                    ' limits, tested inline rather than through a stored list; e.g. with Xmin 0
                    ' and Xmax 100, x = 100 is drawn and x = 100.1 is skipped.
                    If Dx >= MyG.Xmin And Dx <= MyG.Xmax Then
                        If DY <= MyG.Ymax And DY >= MyG.Ymin Then
                            F(B1).DrawPlan(g, System.Drawing.Color.LightGray, MyN, MyG, MyXo, MyYo, SCLP, ShowLoads, ShowName, MyI, P3)
                        End If
                    End If
                Next B1

            Catch ex As Exception
            End Try

            Try
                'BUILDINGS

                For B1 = 0 To B.Count - 1
                    ' Each building has its own Try, so one building that fails to draw does not
                    ' stop the rest.
                    Try
                        B(B1).DrawPlan(g, MyN, MyG, MyXo, MyYo, SCLP, MyI, ShowName, Xc, Yc, P3)
                    Catch ex As Exception
                    End Try

                Next B1

            Catch ex As Exception
            End Try

            ' draw Point Surcharges
            Pointloads_DrawPlan(MyN, P3.PointLoads, g, MyG, MyXo, MyYo, Xc, Yc, 0, MyI)

            ' draw vehichles
            Try
                ' Vehicles are drawn after buildings and point loads, so they appear above them.
                DrawPlan_Vehicles(g, P3.Vehicles, MyN, MyG, MyXo, MyYo, Xc, Yc, MyI)
            Catch ex As Exception

            End Try

            Try
                'draw (optional) surcharges (as text)
                If P3.DesignSections(0).Staging(0).S(MyN).IsCalculated = True Then
                    Draw_SurchargeGrids(g, 0, P3.SurchargeGrids, MyN, MyG, MyI, MyXo, MyYo)
                End If
            Catch
            End Try

            'soil static time dependence
            If Not SESTPLAN Is Nothing Then
                ' The soil-statistics colouring needs a non-null SESTPLAN set visible and a DTM
                ' from GetDtm; without the DTM only the point markers are drawn.
                If SESTPLAN.IsVisible Then
                    Dim mydtm As Dtm.sDtmLite

                    mydtm = SESTPLAN.GetDtm(False)
                    If Not mydtm Is Nothing Then

                        'prepare color gradient ranges
                        Dim mygrad As New ColorGradient With {
                            .MinColor = Color.FromArgb(100, 0, 100, 255),
                            .MaxColor = Color.FromArgb(100, 255, 255, 0),
                            .ContourColor = Color.Brown,
                            .PerimeterColor = Color.Gray,
                            .ValueStep = SESTPLAN.DIV, .MinValue = SESTPLAN.MinVal, .MaxValue = SESTPLAN.MaxVal
                            }

                        ' Every triangle of the DTM is filled from the gradient, in list order.
                        For i = 0 To mydtm.triangleList.Count - 1
                            SoilStatPlanMap.DrawTriangle(g, MyG, mydtm, i, mygrad, False, True, True, MyXo, MyYo)
                        Next

                        ' The gradient bar sits 50 pixels in x and y from MyXo, MyYo, 25 wide with
                        ' 5 divisions.
                        Dim myxbar As Double = MyXo + 50
                        Dim myybar As Double = MyYo + 50
                        Dim mywbar As Double = 25
                        Dim mydiv As Object = 5

                        SESTPLAN.DrawGradientBarPixel(g, 150, mygrad, mywbar, mydiv, myxbar, myybar)

                    End If

                    ' Point markers are drawn even when no DTM was returned.
                    SESTPLAN.DrawPTpoint(g, MyFont, MyXo, MyYo, MyG)

                End If
            End If


            'optional draw settlements point results in dv ("utility demand")
            If DrawMyResults(24) Or GlobalSettlementMaxMin.ShowDXYarrows Then 'display settlement
                If OptConsiderZoomExtends Then
                    If optRegenExtents Then
                        'regenerate current list of visible settlement contours and items
                        GlobalSettlements3D.VisiblePTS = P3.GenerateSettlementPTSvisible(MyN, MyG, GlobalSettlements3D)
                    End If
                End If

            End If

            If DrawMyResults(24) Then
                ' Settlement values and DXY arrows are independent switches, so either or both can
                ' be drawn.
                GlobalSettlements3D.DrawSettlementPointPlan_DV(g, MyG, MyXo, MyYo, MyN, True, OptConsiderZoomExtends)
            End If

            If GlobalSettlementMaxMin.ShowDXYarrows Then 'Line3000 results
                GlobalSettlements3D.DrawSettlementPointPlan_DXY_Arrows(g, MyG, MyXo, MyYo, MyN, True, OptConsiderZoomExtends)
            End If

            'draw utility network Line3000 2D
            Select Case LineResults3d.ShowContour
                Case 1
                    'settlements
                    UtilityDamageDrawing.DrawSettlements_Coloring(P3.LineDisplacementResults, MyN, g, MyG, MyXo, MyYo, True)
                Case 2
                    'axial
                    UtilityDamageDrawing.DrawAxialStrains_Coloring(P3.LineDisplacementResults, MyN, g, MyG, MyXo, MyYo, True)
                Case 3
                    'shearV
                    UtilityDamageDrawing.DrawShearStrainsV_Coloring(P3.LineDisplacementResults, MyN, g, MyG, MyXo, MyYo, True)
                Case 4
                    'shearH
                    UtilityDamageDrawing.DrawShearStrainsH_Coloring(P3.LineDisplacementResults, MyN, g, MyG, MyXo, MyYo, True)
                Case 5
                    'shearV+H
                    UtilityDamageDrawing.DrawShearStrainsC_Coloring(P3.LineDisplacementResults, MyN, g, MyG, MyXo, MyYo, True)
                Case 6
                    'score
                    UtilityDamageDrawing.DamageScorePoints_Coloring(P3.LineDisplacementResults, MyN, g, MyG, MyXo, MyYo, P3.GeneralInfo, True)
            End Select
            If LineResults3d.ShowDXY Then 'Line3000 results
                UtilityDamageDrawing.DrawSettlementPointsDXY_Arrow(P3.LineDisplacementResults, MyN, g, MyG, MyXo, MyYo, True)
            End If

            ' Nodes appear only when zoomed in; e.g. ScaleX 2.0 draws them while 1.5 does not.
            If MyG.ScaleX > 1.5 Then DrawNodes3D(P3.NODES, g, MyG, MyXo, MyYo) ' draw nodes in zoom cases

            'project Hydrofracture results
            If Not P3.HDD_FractureResults Is Nothing Then
                ' Fracture results need a non-null, non-empty list and the view option set.
                If P3.HDD_FractureResults.Count > 0 Then
                    If HYDfractureResultViewOptions.ViewAnyResults Then
                        DrawHDDresultsPlan(P3, MyN, g, MyG, MyXo, MyYo)
                    End If
                End If
            End If

            If optRegenExtents Then
                ' Borings follow the same regenerate-then-filter pattern as the layers above.
                P3.BoringsVisible = P3.GenerateBoringsVisible(MyG, P3.Borings)
            End If

            If OptConsiderZoomExtends Then
                Boring.DrawPlanBorings(P3.Borings, g, MyG, MyXo, MyYo, False, ShowTransparentLevel, P3.GeneralInfo, P3.BoringsVisible)
            Else
                Boring.DrawPlanBorings(P3.Borings, g, MyG, MyXo, MyYo, False, ShowTransparentLevel, P3.GeneralInfo)
            End If


            Dim mygpen As Pen
            'cross section lines
            For Each geosect In P3.GeoSections
                mygpen = New Pen(Color.Orange)
                mygpen.DashStyle = Drawing2D.DashStyle.Dash
                Try
                    geosect.DrawPlan(mygpen, g, MyG, MyXo, MyYo)
                Catch ex As Exception

                End Try
                mygpen.Dispose()

            Next


            If Show_Dimensions = True Then
                ' Waler dimensions are drawn only with Show_Dimensions and use MyCurrentLevel
                ' rather than the lowest level.
                DrawPlan_WalerDimensions(MyN, g, MyG, P3.WaleSegments, MyXo, MyYo, OptShowAll, MyCurrentLevel, MyDrawResults, P3, OptConsiderZoomExtends)
            End If

            ' Frame results are drawn only after the 3D frame is calculated, on top of the
            ' geometry drawn earlier.
            If P3.Frame3DisCalculated Then
                Try
                    DrawPlan_Results(MyN, g, P3.WaleSegments, MyG, MyI, MyXo, MyYo, MyDrawResults, OptShowAll, MyCurrentLevel, P3, OptConsiderZoomExtends)
                Catch ex As Exception
                End Try
            End If

            'draw Disp/Soil interaction results
            If SensorSupportResultsDraw.ResultsVisible Then
                ' Sensor and support result notes are written with MyFont in red.
                SensorSupportResultsDraw.DrawSensorSupportResultNOTES(g, MyXo, MyYo, MyFont, P3.SensorSupportResults, Brushes.Red, MyG)
            End If

            Try
                If ShowAxes Then
                    ' Axes are drawn last so they stay above every other layer.
                    DrawGraphAxesGR(g, MyWidth, MyHeight, MyXo, MyYo, MyG, MyFont, MyFont)
                End If
            Catch ex As Exception

            End Try

            ' Disposal releases the GDI+ pen and fonts created at the start of the call.
            MyNodePen.Dispose()
            Small_FONT.Dispose()
            MyFont.Dispose()
            MyFont11.Dispose()

        End Sub

    End Class

End Module
End Namespace
