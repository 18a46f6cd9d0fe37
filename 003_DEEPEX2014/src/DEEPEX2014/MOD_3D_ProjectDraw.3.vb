Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers


Imports System.Drawing.Drawing2D
Imports System.Drawing


Imports OpenTK
Imports OpenTK.Graphics.OpenGL
Imports OpenTK.Graphics
Imports System.Runtime.InteropServices


Namespace DEEPEX2014

Partial Module MOD_3D_ProjectDraw


    Partial Public Class ProjectPlanDraw


        '******************************************************************************************
        'THIS SUBROUTINE CAN BE USED TO DRAW THE PLAN OF THE PROJECT ON THE DEEPEX / DEEPSHP / DEEPLUMP LAYERS
        'OR / AND ON THE GMAPCONTROL . THIS PLAN OF THE PROJECT CAN BE USED TO HAVE A BACGROUND VIEW OF THE PROJECT
        'BOUND ARIES , AS WELL AS TO SHOW RESULTS WITHIN THIS PROJECT LIMITS . WITH THE OPTION THAT RESULTS ARE
        'CONTAINED IN GRIDS , THE GRIDS CAN BE DISPLAYED WITH COLOR VARIATION ACCORDING TO THEIR VALUE AS RECORDED
        'THIS OPTION IS ACTIVATED ONLY WHILE DISPLAYING ON DEEPSHP/DEEPLUMP LAYER , AND HAS NOT BEEN IMPLEMENTED
        'YET ON THE GMAPCONTROL
        'THIS SUBROUTINE WILL DRAW THE FOLLOWING ELEMENTS IN 2D PLAN VIEW ON GMAPCONTROL:
        'PROJECT REGION
        'EXTRUDED STRUCTURES ( BUILDINGS , WALL AND DEFENSE ) , WITHIN COST ARE
        'COLUMNS LOCATIONS
        'ROUTES AE15 STARTING FROM A PROJECT SOURCE POINT
        'CREATES SOME ADDITIONAL ISSUES ON THE GMAPCONTROL MANIPULATIONS< REPAINT AND EXTENTS
        'WHICH USUALLY CREATED PROBLEMS

        '--Works On Both Layers / GMAP
        '--CREATES UNMANAGEBALE F######G MESS ISSUES WITH GMAP RELATION FUNCTIONS ( RECENTERING< REPAINT
        'EXTENTS....)
        '-- PUT COMMON ISSUES TO GAITHER IN THE CALLING SUBROUTINE

        '****************************************************************************************
          Public Shared Sub DrawOnGMAPcontrol(ByRef iSTAGE As Integer, ByRef g As Graphics, ByRef GMP As GMap.NET.WindowsForms.GMapControl, ByRef P3 As Project3D_Deep, ByRef MyG As GraphSetting, ByRef MyWidth As Integer, ByRef MyHeight As Integer, ByRef SCLP As Double, ByRef MyXc As Double, ByRef MyYc As Double, ByRef ShowLetters As Boolean, OptConsiderZoomExtends As Boolean, ByRef optregenextends As Boolean)
  
        
                Dim MyScaleP As Double
                Dim D1, D2 As GMap.NET.GPoint
                Dim deltaX, deltaY As Double
                Dim pen1 As System.Drawing.Pen
                
                Dim Extrlist As List(Of ExtrudedStructure)

                Dim MyXo As Integer = 0
                Dim MyYo As Integer = 0


                ' Any exception stops drawing at the call that failed, with nothing reported.
                ' Every layer after it is left undrawn, including the cost and service summaries.
                Try


                    ' Width and height go back to the caller ByRef; whatever the caller passed is
                    ' replaced by the control's size.
                    MyWidth = GMP.Width
                    MyHeight = GMP.Height

                    ' Drawing starts at the control's top-left corner, so every routine below gets
                    ' a zero pixel origin.
                    MyXo = 0
                    MyYo = 0
                    'CALL ROUTINE TO CALCULATE  SCALE FOR PICX ,I,E, SCALE FOR PLAN/MAP VIEW DRAWING
                    'IN THIS CASE WE USE PROJECT3D DIMENSIONS , AND SIMPLIY ADD AN EXTENT TO COVER ALL EXTRUDED STRUCTURES DIMENS IONS
                    '
                    '//2018.01.08 -- GMAP TRY TO REPLACE MyScaleP with GMP :Pixel scale most accurate

                    Dim myll As PointLatLng = GMP.Position
                    MyScaleP = MapReference.PixelScaleGMAP(myll.Lat, GMP.Zoom, P3.GeneralInfo)

                    ' SCLP is the reciprocal of the pixel scale. A zero pixel scale gives Infinity
                    ' here, as Double division does not throw, and every extent below becomes
                    ' Infinity or NaN.
                    SCLP = 1 / MyScaleP
                    '

                    '   s can use radius and +-50% / I,e, size info from project REGION if 
                    '
                    '   
                    D1 = GMP.FromLatLngToLocal(New PointLatLng(P3.MapRef.RefLatitude, P3.MapRef.RefLongitude))
                    D2 = GMP.FromLatLngToLocal(GMP.Position)

                    MyG.ScaleX = SCLP
                    ' Both axes share one scale, so the plan is not stretched in either direction.
                    MyG.ScaleY = MyG.ScaleX


                    ' The view extents are anchored on the project reference point. With SCLP =
                    ' 0.5 and the reference point at local pixel (200, 100), Xmin = RefX - 400 and
                    ' Ymax = RefY + 200. Y is negated because screen Y grows downward while map Y
                    ' grows upward.
                    deltaX = (D1.X / SCLP)
                    MyG.Xmin = P3.MapRef.RefX - deltaX
                    deltaY = (-D1.Y / SCLP)
                    MyG.Ymax = P3.MapRef.RefY - deltaY

                    '
                    MyG.Xmax = MyG.Xmin + GMP.Width / SCLP
                    ' The extents span the full control size, so Ymin lies Height / SCLP below
                    ' Ymax.
                    MyG.Ymin = MyG.Ymax - GMP.Height / SCLP
                    ' 
                    '   get today layer graphic graph center , when we may need to update re center picx
                    '
                    MyXc = ((D2.X - D1.X) / SCLP) + P3.MapRef.RefX
                    ' The current map centre is turned back into project coordinates and returned
                    ' through the ByRef arguments, for callers that recentre the layer.
                    MyYc = P3.MapRef.RefY - ((D2.Y - D1.Y) / SCLP)

                    pen1 = New System.Drawing.Pen(Drawing.Color.Red)
                    pen1.DashStyle = Drawing2D.DashStyle.Dash
                    'DRAW THE PROJECT BOUNDARIES 
                    DrawProjectRegion(g, MyXo, MyYo, GMP, P3.ProjectRegion, MyG, pen1)

                    ' DRAW FROM COLLECTION OF CLASSES ABLE TO DRAW GEOMETRIES . THIS DRAW_PROJECTPLAN_FOLLOW_3D_ACTION , IN CONJUNCTION 
                    'WITH PUTTING PROJECT 2 PROJECT3D IN ACTION ( COPY ) WILL CREATE COLUMN LOCATIONS ON 3DCAD FOLLOW - UP

                    ' call with MyWidthPX for PLANVIEW

                    DRAW_PROJECTPLAN(g, iSTAGE, P3.WallPerimeters, P3.DesignSections, P3.Footings, P3.Buildings, P3.GeneralInfo, _
                                    MyG, MyHeight, MyWidth, MyXo, MyYo, MyXc, MyYc, SCLP, ShowLetters, ShowLetters, P3.D3_CurrentLevel, False, DrawMyResults, _
                                    D3_ShowBlackWhite, Show_Assumptions, Project3D_Deep.Show_3D_StructuralSections, SoilStatPlanView, P3, MyWidth, MyHeight, OptConsiderZoomExtends, optregenextends)

                    '''
                    '   GET LIST OF EXTRUDEDSRUCTURES MODIFIED , CONSIDERING THAT CLASS 
                    'VISIBLE EXTRUDEDSTRCUTURES INCLUDED AND ALSO THE MARGIN INFO
                    '   TO SIMPLIFY AND MANAGE THAT LIST EVERYWHER DRAWSBUILDING , DRAWSTRCUTURES , ALL GET
                    ' LIST EXTRUDED W/VICINITY CONTOURS - MARGIN- NOW HANDLED BY CLASS HANDLER

                    Extrlist = New List(Of ExtrudedStructure)
                    ' Filled from the visible index list before that list is regenerated further
                    ' down, so it holds the indices kept from the previous call. When zoom extents
                    ' are off it stays empty.
                    If OptConsiderZoomExtends = True Then

                        'DRAW STRUCTURES
                        For Each iEXT As Integer In P3.ExtrudedStructuresVisible
                            Extrlist.Add(P3.ExtrudedStructures(iEXT))
                        Next

                    End If
                    ' NOW COLLECT CADMAPPER ROADS VISIBDLE AND THEN DRAW THEM SOONER LATER
                    ' NO DRAW THE EXTRUDED STRUCTURES; . 0 NO STAGE IN ARGUMENT TO HAVE BOTH FROM 3D AND PLANVIEW
                    'DRAWCADMAPPER OPTION IS ACTIVATED FROM EXTRUDED STRUCTURES BUTTON - MENU , SO NO NEED TO CHECK H IT I S DRAWDIRECT. FROM GEOEVNTS.CAD/MAP.DRAW
                    '   I,E, IN DEEPEX FOR DEEPSHP/DEEPLUMP PA<
                    If MOD_CadMapperRoads.CadMapperRoads.Draw = True Then DrawCadMapperRoads(g, MyXo, MyYo, MyG, iSTAGE, P3.CadMapperRoads, P3, OptConsiderZoomExtends)



                    If P3.HideExtrudedStructures = False Then

                        ' The list is regenerated only on request. Otherwise the draw calls that
                        ' honour zoom extents reuse the visible list stored by an earlier call,
                        ' which may describe an earlier view.
                        If optregenextends = True Then P3.ExtrudedStructuresVisible = P3.GenerateListOfExtrudedStructuresWithinViewLimits(MyG)

                        If ExtrudedStructure.ShowAlertStatusColor = False Then
                            DrawExtrudedStructures(g, MyXo, MyYo, MyG, iSTAGE, P3.ExtrudedStructures, P3, OptConsiderZoomExtends)

                        Else
                            DrawExtrudedStructuresWithAlertStatus(g, MyXo, MyYo, MyG, iSTAGE, P3.ExtrudedStructures, P3, OptConsiderZoomExtends)
                        End If


                        ' Cost contours are always drawn over the full structure list, whether or
                        ' not zoom extents are considered.
                        If BuildingDamageCostAnalysisSettings.ContourResults > 0 Then
                            If OptConsiderZoomExtends = True Then
                                DrawExtrudedStructuresWithCostContours(g, MyXo, MyYo, MyG, iSTAGE, P3.ExtrudedStructures, P3)
                            Else
                                DrawExtrudedStructuresWithCostContours(g, MyXo, MyYo, MyG, iSTAGE, P3.ExtrudedStructures, P3)
                            End If

                        End If


                        ' And evaluates both sides, so TransportSourcePoints must not be Nothing
                        ' even when service-level contours are off. Otherwise the exception ends
                        ' the whole drawing with nothing reported.
                        If P3.TransportServiceLevelViewContours > 0 And P3.TransportSourcePoints.Count > 0 Then
                       
                            ' Service-level contours are drawn only with zoom extents, and receive
                            ' the visible index list rather than the structures themselves.
                            If OptConsiderZoomExtends = True Then
                                DrawExtrudedStructuresWithTransportationLevelContours(g, MyXo, MyYo, MyG, iSTAGE, P3.ExtrudedStructuresVisible, P3, P3.TransportServiceLevelViewContours)
                            End If

                        End If

                    End If


                    '  DRAW ROUTES LOCATION AS A SERIES OF LINES 
                    ' NOW from point of interest

                    If P3.draw_routes = True Then ' TO OPTIUMIZET THIS , WE NEED TO REVIEW POINT OF INTEREST VICINITY 
                        ' OPTION FOR VICINITY/VISIBLE ROUTES  ONLY , BEFORE CALLING DRAW ROUTES- SUB
                        '
                        If optregenextends = True Then
                            P3.TransportSourceVisible = New List(Of List(Of Integer))
                            ' Regenerated only on request; otherwise the per-source route indices
                            ' from an earlier call are reused below.
                            P3.TransportSourceVisible = P3.GenerateTransporRoutesVisible(MyG, P3.TransportSourcePoints)
                        End If

                        If P3.TransportSourcePoints.Count > 0 Then


                            ' With zoom extents only the routes listed as visible are drawn;
                            ' otherwise every route of every source point is drawn.
                            If OptConsiderZoomExtends = True Then
                                For ip As Integer = 0 To P3.TransportSourceVisible.Count - 1

                                    For ir As Integer = 0 To P3.TransportSourceVisible(ip).Count - 1

                                        ' TransportSourceVisible is indexed in step with
                                        ' TransportSourcePoints: entry ip holds indices into
                                        ' MyRoutes of source point ip. If it has more entries than
                                        ' there are source points, or holds a route index that no
                                        ' longer exists, the lookup throws and the rest of the
                                        ' drawing is skipped.
                                        Dim m2 As TransportationMapRouteService = P3.TransportSourcePoints(ip).MyRoutes(P3.TransportSourceVisible(ip)(ir))

                                        DrawTransportSourceMaps(MyXo, MyYo, MyG, m2, g, P3, GMP, False)

                                    Next 'Next nm below next statemernt as for each because I,E,IT IS SUPERSEDED BY VISIBLE TRANSOURCEPOINT BY POINT
                                Next
                            Else

                                Dim pen2 As System.Drawing.Pen = New System.Drawing.Pen(Drawing.Color.Red)
                                pen2.Width = 5

                                Dim ColorConstRange As Color
                                For Each s1 As TransportAvailabilityService In P3.TransportSourcePoints
                                    For Each m2 As TransportationMapRouteService In s1.MyRoutes

                                        DrawTransportSourceMaps(MyXo, MyYo, MyG, m2, g, P3, GMP, False)

                                    Next
                                Next 'Next nm below next statemernt as for each because I,E,IT IS SUPERSEDED BY VISIBLE TRANSOURCEPOINT BY POINT
                            End If
                        End If
                        '
                        ' PARAMETER OF nm< ip<IR use to include ROUTES VISIBLE . IR MAJOR = IR INDEX VISIBLE TRANSRCEPOINT ON PHYSICAL LIST <  WHICH MUST BE CURRENT  INDEX NOTE on << 

                    End If
                    '
                    '   i,e, draw all maintained point of interest with aroute access NOT  EXPECT THAT ONE WILL BE DRAWN ALSO WITH THE SERVING SOURCEPOINTS
                    '   AREA . BUT WE NOT DRAW ROUTES FROM SOURCEPOINTS< EVEN IF SERVING THE CLICKED POINTS OF INTEREST
                    ' 

                    If P3.Draw_PointsOfInterest = True Then
                        DrawTransportInterestPoints(MyXo, MyYo, MyG, g, P3, GMP, OptConsiderZoomExtends)
                    End If

                    If MOD_3D_Project.Project3D_Deep.Show_Transportation_SOURCE_POINTS = True Then
                        DrawTransportSourcePoints(MyXo, MyYo, MyG, g, P3, GMP, OptConsiderZoomExtends)
                    End If

                    'DRAW THE WORDING "TOTAL COST ON SCREEN IF REQUIRED"
                    'CHECKED IT WORKS

                    Dim MyAltStr As Double = 0
                    If P3.ShowCost3D = True Then
                        DrawTotalCost3D(g, iSTAGE, P3, MyXo, CInt(MyYo + 40), MyG)
                        ' Each summary block pushes the next one down 60 pixels. With both the
                        ' total cost and the average costs shown, the service-level summary is
                        ' drawn at offset 120.
                        MyAltStr = MyAltStr + 60
                    End If
                    '
                    If BuildingDamageCostAnalysisSettings.ShowAverageCosts = True Then
                        ' With regenerated extents and zoom extents on, the averages are taken over
                        ' the current visible structures. Otherwise they are
                        ' taken over every structure in the project.
                        If optregenextends = True And OptConsiderZoomExtends = True Then
                            Extrlist = New List(Of ExtrudedStructure)
                            For Each iEXT As Integer In P3.ExtrudedStructuresVisible
                                Extrlist.Add(P3.ExtrudedStructures(iEXT))
                            Next
                            MOD_ExtrudedStructure.ExtrudedStructure.DrawCostAtStageAllBuildings(g, Extrlist,
                                                     P3, MyG, iSTAGE, Brushes.Yellow, MyFontMedium, MyXo, MyYo, MyAltStr)
                        Else
                            MOD_ExtrudedStructure.ExtrudedStructure.DrawCostAtStageAllBuildings(g, P3.ExtrudedStructures,
                                                   P3, MyG, iSTAGE, Brushes.Yellow, MyFontMedium, MyXo, MyYo, MyAltStr)
                        End If
                        MyAltStr += 60
                    End If

                    ' The service-level summary and scale appear when either routes or
                    ' service-level contours are on. They are placed below any cost summaries
                    ' through MyAltStr.
                    If P3.draw_routes = True Or P3.TransportServiceLevelViewContours > 0 Then
                        MOD_RoutingTransportation.TransportAccessServiceLevel.DrawSummaryString(g, iSTAGE, P3, MyXo, MyAltStr, MyG)
                        DrawTransportServiceScale(MyXo, MyYo, MyG, g, P3)
                    End If
                Catch ex As Exception

                End Try


            End Sub

            '****************************************************************************************
            'DRAW THE CADMAPPER ROADS ( MAJOR / MINOR / HIGHWAY ) AND THEIR INTERSECTIONS
            '****************************************************************************************
            Public Shared Sub DrawCadMapperRoads(ByRef g As Graphics, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef MyG As GraphSetting, ByRef MyN As Integer, ByRef EXTLIST As MOD_CadMapperRoads.CadMapperRoads, ByRef P3 As Project3D_Deep, OptConsiderZoomExtends As Boolean)

                Dim penIntersection As System.Drawing.Pen = New System.Drawing.Pen(Drawing.Color.Green, 6)
                Dim penMajor As System.Drawing.Pen = New System.Drawing.Pen(Drawing.Color.Orange, 4)
                Dim penMinor As System.Drawing.Pen = New System.Drawing.Pen(Drawing.Color.Yellow, 2)
                Dim penHighway As System.Drawing.Pen = New System.Drawing.Pen(Drawing.Color.Red, 6)
                penMajor.DashStyle = Drawing2D.DashStyle.Dot
                penHighway.DashStyle = Drawing2D.DashStyle.Dot
                penMinor.DashStyle = Drawing2D.DashStyle.Dot
                penIntersection.DashStyle = Drawing2D.DashStyle.Solid
                Dim brushGreen As System.Drawing.Brush = New SolidBrush(Drawing.Color.Green)
                Dim brushOrange As System.Drawing.Brush = New SolidBrush(Drawing.Color.Orange)
                Dim brushRed As System.Drawing.Brush = New SolidBrush(Drawing.Color.Red)
                Dim halfSize As Double

                ' Nothing is drawn when zoom extents are off; roads and intersections appear only
                ' in that mode.
                If OptConsiderZoomExtends = True Then

                    For Each road As MOD_CadMapperRoads.Road In EXTLIST.Roads
                        Dim roadPath As GraphicsPath = New GraphicsPath()
                        Dim roadPoints(road.RoadPoints.Count - 1) As PointF
                        For ip As Integer = 0 To road.RoadPoints.Count - 1
                            ' World to screen: X runs right from Xmin and Y runs down from Ymax.
                            ' With Xmin = 1000, ScaleX = 2 and a point at X = 1010, the pixel X is
                            ' MyXo + 20.
                            roadPoints(ip).X = CSng(MyXo + (road.RoadPoints(ip).X - MyG.Xmin) * MyG.ScaleX)
                            roadPoints(ip).Y = CSng(MyYo + (MyG.Ymax - road.RoadPoints(ip).Y) * MyG.ScaleY)
                        Next
                        roadPath.AddLines(roadPoints)

                        ' The path is built for every road, but only roads flagged to draw and of
                        ' the major, minor or highway type are stroked. Any other type is passed
                        ' over.
                        If road.Draw = True Then
                            Select Case road.RoadType
                                Case road.RoadTypeMajor
                                    g.DrawPath(penMajor, roadPath)
                                Case road.RoadTypeMinor
                                    g.DrawPath(penMinor, roadPath)
                                Case road.RoadTypeHighWay
                                    g.DrawPath(penHighway, roadPath)
                            End Select
                        End If
                        roadPath.Dispose()
                    Next

                    'SIZE OF THE INTERSECTION MARKERS ACCORDING TO THE SCALE
                    halfSize = 3
                    ' Markers are 6 pixels across at a ScaleX of 0.2 or more, and 2 pixels across
                    ' between 0.1 and 0.2.
                    If MyG.ScaleX < 0.2 Then halfSize = 1

                    ' At a ScaleX of 0.1 or less, intersections are not drawn at all.
                    If MyG.ScaleX > 0.1 Then
                        For Each crossing As MOD_CadMapperRoads.RoadInterSection In EXTLIST.RoadInterSectionList
                            Dim crossPath As GraphicsPath = New GraphicsPath()
                            Dim center As PointF = New PointF()
                            center.X = CSng(MyXo + (crossing.center.X - MyG.Xmin) * MyG.ScaleX)
                            center.Y = CSng(MyYo + (MyG.Ymax - crossing.center.Y) * MyG.ScaleY)
                            Dim square(3) As PointF
                            square(0).X = CSng(center.X - halfSize)
                            square(0).Y = CSng(center.Y - halfSize)
                            square(1).X = CSng(center.X - halfSize)
                            square(1).Y = CSng(center.Y + halfSize)
                            square(2).X = CSng(center.X + halfSize)
                            square(2).Y = CSng(center.Y + halfSize)
                            square(3).X = CSng(center.X + halfSize)
                            square(3).Y = CSng(center.Y - halfSize)
                            crossPath.AddLines(square)
                            crossPath.CloseFigure()
                            g.DrawPath(penIntersection, crossPath)
                            crossPath.Dispose()
                        Next
                    End If

                End If

                penIntersection.Dispose()
                penMajor.Dispose()
                penMinor.Dispose()
                penHighway.Dispose()
                brushGreen.Dispose()
                brushOrange.Dispose()
                brushRed.Dispose()

            End Sub

            '****************************************************************************************
            'DRAW THE PROJECT REGION BOUNDARIES
            '****************************************************************************************
            Public Shared Sub DrawProjectRegion(ByRef g As Graphics, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef GMP As GMap.NET.WindowsForms.GMapControl, ByRef PrjArea As MOD_ProjectAreas.ProjectArea, ByRef MyG As GraphSetting, MyPen1 As System.Drawing.Pen)

                ' A missing region draws nothing and is not treated as an error.
                If PrjArea Is Nothing Then Exit Sub

                ' Errors from DrawPlan are swallowed here, so the caller goes on to draw its
                ' remaining layers.
                Try
                    ' MyPen1 is ByVal, so a default pen made here is not handed back to the
                    ' caller.
                    If MyPen1 Is Nothing Then
                        MyPen1 = New System.Drawing.Pen(Drawing.Color.Red)
                        MyPen1.DashStyle = Drawing2D.DashStyle.Dash
                    End If

                    PrjArea.DrawPlan(GMP, MyPen1, g, MyG, MyXo, MyYo, Nothing)

                Catch ex As Exception

                End Try

            End Sub

            '****************************************************************************************
            'DRAW THE EXTRUDED STRUCTURES ( ALL OR ONLY THE VISIBLE ONES )
            '****************************************************************************************
            Public Shared Sub DrawExtrudedStructures(ByRef g As Graphics, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef MyG As GraphSetting, ByRef MyN As Integer, ByRef EXTLIST As List(Of ExtrudedStructure), ByRef P3 As Project3D_Deep, OptConsiderZoomExtends As Boolean)

                Dim pen1 As System.Drawing.Pen = New System.Drawing.Pen(Drawing.Color.Orange)
                pen1.DashStyle = Drawing2D.DashStyle.Dot

                ' With zoom extents off, every structure in EXTLIST is drawn. With them on,
                ' EXTLIST is ignored and only the structures at the stored visible indices are
                ' drawn.
                If OptConsiderZoomExtends = False Then

                    For Each EXT As ExtrudedStructure In EXTLIST
                        ' A negative Deactivate means the structure is never removed. Otherwise it
                        ' is drawn in full for stages before Deactivate, and from that stage on
                        ' only its outer walls, if KeepExternalWalls is set. With Deactivate = 3,
                        ' stages 0 to 2 show loads and walls, and stage 3 onward shows walls or
                        ' nothing.
                        If EXT.Deactivate < 0 Then
                            EXT.DrawMeshTriangleLoads(g, MyG, MyXo, MyYo, P3.GeneralInfo)
                            EXT.DrawExtrudedWallPlan(g, MyG, MyXo, MyYo, P3)
                        ElseIf MyN < EXT.Deactivate Then
                            EXT.DrawMeshTriangleLoads(g, MyG, MyXo, MyYo, P3.GeneralInfo)
                            EXT.DrawExtrudedWallPlan(g, MyG, MyXo, MyYo, P3)
                        ElseIf EXT.KeepExternalWalls = True Then
                            EXT.DrawExtrudedWallPlan(g, MyG, MyXo, MyYo, P3)
                        End If
                    Next

                Else

                    For iv As Integer = 0 To P3.ExtrudedStructuresVisible.Count - 1
                        Dim EXT As ExtrudedStructure = P3.ExtrudedStructures(P3.ExtrudedStructuresVisible(iv))
                        If EXT.Deactivate < 0 Then
                            EXT.DrawMeshTriangleLoads(g, MyG, MyXo, MyYo, P3.GeneralInfo)
                            EXT.DrawExtrudedWallPlan(g, MyG, MyXo, MyYo, P3)
                        ElseIf MyN < EXT.Deactivate Then
                            EXT.DrawMeshTriangleLoads(g, MyG, MyXo, MyYo, P3.GeneralInfo)
                            EXT.DrawExtrudedWallPlan(g, MyG, MyXo, MyYo, P3)
                        ElseIf EXT.KeepExternalWalls = True Then
                            EXT.DrawExtrudedWallPlan(g, MyG, MyXo, MyYo, P3)
                        End If
                    Next

                End If

            End Sub

            '****************************************************************************************
            'DRAW THE EXTRUDED STRUCTURES COLORED ACCORDING TO THEIR ALERT STATUS
            '****************************************************************************************
            Public Shared Sub DrawExtrudedStructuresWithAlertStatus(ByRef g As Graphics, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef MyG As GraphSetting, ByRef MyN As Integer, ByRef EXTLIST As List(Of ExtrudedStructure), ByRef P3 As Project3D_Deep, OptConsiderZoomExtends As Boolean)

                Dim pen1 As System.Drawing.Pen = New System.Drawing.Pen(Drawing.Color.Orange)
                pen1.DashStyle = Drawing2D.DashStyle.Dot

                ' As in DrawExtrudedStructures: the visible indices are used with zoom extents,
                ' otherwise the whole EXTLIST.
                If OptConsiderZoomExtends = True Then
                    For Each iEXT As Integer In P3.ExtrudedStructuresVisible
                        Dim EXT As ExtrudedStructure = P3.ExtrudedStructures(iEXT)
                        DrawExtrudedStructureWithAlertStatus(g, EXT, MyXo, MyYo, MyG, MyN, P3)
                    Next
                Else
                    For Each EXT As ExtrudedStructure In EXTLIST
                        DrawExtrudedStructureWithAlertStatus(g, EXT, MyXo, MyYo, MyG, MyN, P3)
                    Next
                End If

            End Sub

            ''' <summary>
            ''' Follows the same staging rule as DrawExtrudedStructures. A structure whose alert
            ''' category is above zero is filled with its alert colour at alpha 150, about 59 %
            ''' opaque, leaving the map partly visible beneath it.
            ''' </summary>
            Public Shared Sub DrawExtrudedStructureWithAlertStatus(ByRef g As Graphics, ByRef EXT As ExtrudedStructure, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef MyG As GraphSetting, ByRef MyN As Integer, ByRef P3 As Project3D_Deep)

                If EXT.Deactivate < 0 Then
                    If EXT.AlertStatus.CATmax > 0 Then
                        EXT.DrawMeshTriangleLoads(g, MyG, MyXo, MyYo, P3.GeneralInfo, Drawing.Color.FromArgb(150, EXT.AlertStatus.MyColor), True)
                    Else
                        EXT.DrawMeshTriangleLoads(g, MyG, MyXo, MyYo, P3.GeneralInfo)
                    End If
                    EXT.DrawExtrudedWallPlan(g, MyG, MyXo, MyYo, P3)
                ElseIf MyN < EXT.Deactivate Then
                    If EXT.AlertStatus.CATmax > 0 Then
                        EXT.DrawMeshTriangleLoads(g, MyG, MyXo, MyYo, P3.GeneralInfo, Drawing.Color.FromArgb(150, EXT.AlertStatus.MyColor), True)
                    Else
                        EXT.DrawMeshTriangleLoads(g, MyG, MyXo, MyYo, P3.GeneralInfo)
                    End If
                    EXT.DrawExtrudedWallPlan(g, MyG, MyXo, MyYo, P3)
                ElseIf EXT.KeepExternalWalls = True Then
                    EXT.DrawExtrudedWallPlan(g, MyG, MyXo, MyYo, P3)
                End If

            End Sub
        End Class

    End Module

End Namespace
