Option Strict Off
Option Explicit On
#Region "Imports"
Imports ValriLix

#End Region
Namespace DEEPEX2014
Partial Module MOD_3D_ProjectDraw

    Partial Public Class ProjectPlanDraw

        ''' <summary>
        ''' Draws the project's initial terrain surface only when the shared SurfaceContourView mode
        ''' is not 0; the surface options from the project set the colour range.
        ''' </summary>
        Public Shared Sub DrawElevationDTM(ByRef g As System.Drawing.Graphics, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef P3 As Project3D_Deep)

            If Project3D_Deep.SurfaceContourView = 0 Then Return

            DrawElevationDTMBase(g, MyG, MyXo, MyYo, P3.InitialSurface, P3.TopoViewOptions)


        End Sub

        ''' <summary>
        ''' Draws every triangle of a terrain model with a semi-transparent green-to-yellow
        ''' elevation gradient, then optionally its vertices. Returns at once for a Nothing model.
        ''' </summary>
        Public Shared Sub DrawElevationDTMBase(ByRef g As System.Drawing.Graphics, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef DTM As Dtm.sDtmLite, ByRef TVIEW As TopoSurfaceShadeOptions)

            Dim MyShowTri As Boolean
            Dim MyShowEdge As Boolean

            Dim X1, Y1, X2 As Double
            Dim EL

            Dim OPT_SHOWPOINTS As Boolean

            If DTM Is Nothing Then Return

            ' Colour ramp runs from MinEL to MaxEL in steps of DV taken from the view options, so
            ' contour spacing and colour limits come from the caller rather than from the data.
            Dim MyC As New ColorGradient
            MyC.MinColor = System.Drawing.Color.FromArgb(100, 0, 100, 0)
            MyC.MaxColor = System.Drawing.Color.FromArgb(100, 255, 255, 0)
            MyC.ContourColor = System.Drawing.Color.Gray
            MyC.PerimeterColor = Color.Brown
            MyC.ValueStep = TVIEW.DV
            MyC.MinValue = TVIEW.MinEL
            MyC.MaxValue = TVIEW.MaxEL

            ' Mode 1 shows edges only, 2 shows filled triangles only, 3 shows both. Mode 0 and any
            ' other value leave both flags False, so each triangle is drawn with neither option
            ' set.
            Select Case Project3D_Deep.SurfaceContourView

                Case 0

                Case 1
                    MyShowEdge = True
                Case 2
                    MyShowTri = True
                Case 3
                    MyShowTri = True
                    MyShowEdge = True

            End Select

            OPT_SHOWPOINTS = Project3D_Deep.SurfaceViewPoints

            ' Triangulation
            For n As Integer = 0 To DTM.triangleList.Count - 1

                ' Each triangle is drawn by index against the whole model, so the index must stay
                ' within triangleList.
                SoilStatPlanMap.DrawTriangle(g, MyG, DTM, n, MyC, Project3D_Deep.ShowTriangulationDTM, MyShowTri, MyShowEdge, MyXo, MyYo)


            Next n


            X1 = MyXo + 50
            Y1 = MyYo + 50
            X2 = 25
            EL = 5

            If OPT_SHOWPOINTS Then
                ' Vertex markers appear only when point display is on and the plan is zoomed past
                ' 2 pixels per unit; below that they would crowd the view.
                If MyG.ScaleX > 2 Then

                    SoilStatPlanMap.DrawPointList(g, MyFontMedium, MyXo, MyYo, MyG, "", DTM.vertexList)
                End If
            End If


        End Sub

        ''' <summary>
        ''' Prepares a GMap.NET control and a matching plan GraphSetting around a focus point, then
        ''' draws project overlays, design sections and the site master plan on top. The focus point
        ''' may be local X,Y or longitude/latitude; the project's map reference converts one into
        ''' the other. Control settings change only when OptResetGMP is True, and Width may be
        ''' changed through ByRef by the scaling step.
        ''' </summary>
        Public Shared Sub GenerateGMAPimage(ByRef P3 As Project3D_Deep, ByRef MyN As Integer, ByRef MyS As Saite, _
                                      ByRef Width As Integer, ByRef Height As Integer, _
                                      ByRef FocusPT As Dpoint, ByVal FocusPTisLatLong As Boolean, ByVal ViewWindowX As Double,
                                      ByRef gmp As GMap.NET.WindowsForms.GMapControl, ByRef g As System.Drawing.Graphics,
                                      ByVal OptResetGMP As Boolean, ByRef MyZoom As Double,
                                      ByRef ViewFiltrs As SensorFilterOptions, ByVal OptConsiderZoomExtends As Boolean, ByRef optregenextends As Boolean)


            Dim ViewWindowY As Double
            Dim GridSizeX, GridSizeY As Double
            Dim tempX, tempZ As Double
            Dim MyMapRef As MapReference
            Dim MyG As GraphSetting = Nothing
            Dim MyScale As Double
            Dim MyXc, Myyc As Double
            Dim dLong, dLat, [LONG], LAT As Double
            Dim MyDX, MyDY As Double

            ' Define a proper focus point on the map
            If Not FocusPTisLatLong Then
                ' Find from X,Y
                MyXc = FocusPT.X
                Myyc = FocusPT.Y

                ' Find LONG,LAT from X,Y
                dLong = MapReference.DistanceToLongitudeDifferenceDegrees(P3.MapRef.RefLatitude, FocusPT.X - P3.MapRef.RefX, P3.GeneralInfo)
                dLat = MapReference.DistanceToLatitude(FocusPT.Y - P3.MapRef.RefY, P3.GeneralInfo)
                [LONG] = P3.MapRef.RefLongitude + dLong
                LAT = P3.MapRef.RefLatitude + dLat

                If OptResetGMP Then gmp.Position = New GMap.NET.PointLatLng(LAT, [LONG])


            Else
                ' Reached Here, Focus Point is Expressed in LONG,LAT
                ' Find X,Y relative to reference

                MyDX = MapReference.LongitudeToLength(FocusPT.X - P3.MapRef.RefLongitude, P3.GeneralInfo, FocusPT.Y)

                MyDY = MapReference.LatitudeToLength(FocusPT.Y - P3.MapRef.RefLatitude, P3.GeneralInfo)

                If OptResetGMP Then gmp.Position = New GMap.NET.PointLatLng(FocusPT.Y, FocusPT.X)

                ' Local centre is the reference X,Y plus the converted offsets, so both branches
                ' end with MyXc,Myyc in plan coordinates.
                MyXc = P3.MapRef.RefX + MyDX
                Myyc = P3.MapRef.RefY + MyDY

            End If
            If OptResetGMP Then gmp.Visible = True

            GridSizeX = 10
            GridSizeY = GridSizeX
            ' Keeps the window's aspect ratio equal to the pixel area. For example, ViewWindowX
            ' 200 at 800 by 600 pixels gives ViewWindowY 150.
            ViewWindowY = ViewWindowX * Height / Width

            MyG.MinorGridPenY = New Pen(Color.Black)
            MyG.MajorGridPenY = New Pen(Color.Black)
            MyG.MinorGridPenX = New Pen(Color.Black)
            MyG.MajorGridPenX = New Pen(Color.Black)
            MyG.XaxisPen = New Pen(Color.Black)
            MyG.YaxisPen = New Pen(Color.Black)

            MyG.TickSizeX = 10
            MyG.TickSizeXmin = 5
            MyG.TickSizeY = 10
            MyG.TickSizeYmin = 5
            MyG.UseMajorTickX = True
            MyG.UseMajorTickY = True

            MyG.ReverseY = True

            ' Width goes through a Double so the scaling routine can return an adjusted width,
            ' which is then written back to the ByRef Width.
            tempX = Width
            SetPlan_ZoomReasonableScaleUser(MyG, ViewWindowX, ViewWindowY, MyXc, Myyc, tempX, Height, 0, 0, P3.GeneralInfo)
            Width = tempX

            MyScale = MyG.ScaleX

            ' Centre is recomputed from the extents chosen by the scaling routine, which may
            ' differ from the requested focus point.
            MyXc = (MyG.Xmax + MyG.Xmin) / 2
            Myyc = (MyG.Ymax + MyG.Ymin) / 2


            MyMapRef = New MapReference
            ' Converts the plan scale to an elevation value through MapReference and stores it as
            ' RefZm on a fresh map reference.
            tempZ = MapReference.ReturnElevationMeters(MyScale, P3.GeneralInfo)
            MyMapRef.RefZm = tempZ

            If OptResetGMP Then
                gmp.MapProvider = GMap.NET.MapProviders.GMapProviders.TryGetProvider(P3.MapRef.MapProvider)
                gmp.MaxZoom = 100
                gmp.MinZoom = 1

                ' A stored zoom of 0 means none was saved, so the default of 18 is used.
                If MyZoom <> 0 Then
                    gmp.Zoom = MyZoom
                Else
                    gmp.Zoom = 18
                End If
                ' Map bearing is the negative of the reference rotation, so the map turns to match
                ' the rotated local plan axes.
                gmp.Bearing = -P3.MapRef.RefTheta

                gmp.Dock = DockStyle.Fill

                gmp.Visible = True

                gmp.Refresh()
            End If


            ' Overlays are drawn after the control is set up, so they use the final scale, centre
            ' and width.
            DrawOnGMAPcontrol(MyN, g, gmp, P3, MyG, Width, Height, MyScale, MyXc, Myyc, False, OptConsiderZoomExtends, optregenextends)

            Dim MypenSection As New Pen(Color.Red, 3)
            ' Sections are drawn with origin 0,0 and a 3-pixel red pen on top of the map.
            DesignSection.DrawSectionsOnPlan(g, MyG, MypenSection, 0, 0, P3.DesignSections)

            DrawSiteMasterPlan.DrawOnGMAP(g, gmp, MySite, True, MyG, ViewFiltrs)

        End Sub

        ''' <summary>
        ''' Writes the total cost for stage MyN at the horizontal middle of the plot's top edge,
        ''' with a separate SOE and tunnel split when tunnel cost is positive.
        ''' </summary>
        Public Shared Sub DrawTotalCost3D(ByRef g As System.Drawing.Graphics, ByRef MyN As Integer, ByRef P3 As Project3D_Deep, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyG As GraphSetting)

            Dim S, ss As String
            Dim X1, Y1 As Single
            Dim MyBrush As SolidBrush

            If Cost3D.MyCost Is Nothing Then Return

            ' Clamps the stage to the last stored cost. For example, MyN 7 with upper bound 4
            ' shows stage 4; a negative MyN, or an empty array (upper bound -1), returns without
            ' drawing.
            Dim n As Integer = Math.Min(MyN, Cost3D.MyCost.GetUpperBound(0))
            If n < 0 Then Return
            Dim C As StageCost = Cost3D.MyCost(n)

            ' Currency label always comes from the first cost entry, whatever stage is shown.
            S = "Cost@Stage: " & Math.Round(C.C_Total, 2) & " " & P3.DEEP_COST(0).CUR.DES & vbCrLf
            If C.CostTunnels > 0 Then
                ' SOE figure is derived as total minus tunnel cost rather than read separately.
                S = S & "SOE    : " & Math.Round(C.C_Total - C.CostTunnels, 2) & " " & P3.DEEP_COST(0).CUR.DES & vbCrLf
                S = S & "Tunnels: " & Math.Round(C.CostTunnels, 2) & " " & P3.DEEP_COST(0).CUR.DES & vbCrLf
            End If

            X1 = Xo + MyG.ScaleX * (MyG.Xmax - MyG.Xmin) / 2
            Y1 = Yo

            ' Text sits on a nearly opaque light gray box (alpha 235) so it stays readable over
            ' the plan.
            MyBrush = New SolidBrush(Color.FromArgb(235, Color.LightGray))
            DrawCenterTextAt(g, S, MyFontLarge, Brushes.Black, X1, Y1, MyBrush)

        End Sub

        ''' <summary>
        ''' Draws each basement wall in the list through DrawBasementWallPlan, with identical work
        ''' in both branches of OptLookLimits.
        ''' </summary>
        Public Shared Sub DrawBasementWallsPlan(ByRef L As List(Of BasementWall), ByRef g As Graphics, ByRef MyN As Integer, ByRef MyG As GraphSetting, ByRef xo As Integer, ByRef yo As Integer, ByVal OptLookLimits As Boolean)


            If OptLookLimits Then

                For Each s As BasementWall In L
                    DrawBasementWallPlan(s, g, MyN, MyG, xo, yo)
                Next s
            Else
                For Each s As BasementWall In L
                    DrawBasementWallPlan(s, g, MyN, MyG, xo, yo)
                Next s

            End If

        End Sub

        ''' <summary>
        ''' Draws one basement wall as a closed polygon from its points, needing at least two
        ''' points. It also replaces the wall's detection path with a copy of the outline for later
        ''' hit-testing.
        ''' </summary>
        Public Shared Sub DrawBasementWallPlan(ByRef b As BasementWall, ByRef g As Graphics, ByRef MyN As Integer, ByRef MyG As GraphSetting, ByRef xo As Integer, ByRef yo As Integer)

            Dim GRP As System.Drawing.Drawing2D.GraphicsPath
            Dim Index As Integer
            Dim P() As Point
            Dim MyPen As Pen

            'Draw Path
            If b.PT.Count > 1 Then
                GRP = New System.Drawing.Drawing2D.GraphicsPath
                Index = b.PT.Count - 1

                ReDim P(Index)


                For j = 0 To Index
                    ' World X to pixels from the left extent; Y is flipped from the top extent so
                    ' north points up on screen.
                    P(j).X = xo + (b.PT(j).X - MyG.Xmin) * MyG.ScaleX

                    P(j).Y = yo + (MyG.Ymax - b.PT(j).Y) * MyG.ScaleY
                Next

                GRP.AddLines(P)

                ' Closing the figure joins the last point back to the first, so the points are
                ' listed without repeating the start.
                GRP.CloseAllFigures()

                b.MyDetect.GRP = New System.Drawing.Drawing2D.GraphicsPath
                b.MyDetect.GRP.AddPath(GRP, True)


                MyPen = New Pen(Brushes.DarkGray)
                MyPen.DashStyle = Drawing2D.DashStyle.Dash

                ' Fill appears only for stages where the wall is active; inactive walls show only
                ' the dashed outline.
                If b.IsActive(MyN) Then
                    g.FillPath(Brushes.DarkSlateGray, GRP)
                End If

                g.DrawPath(MyPen, GRP)


            End If


        End Sub

        ''' <summary>
        ''' Draws one transport route with a colour set by its service level on a red/green scale,
        ''' then hands it to the routing calculator.
        ''' </summary>
        Public Shared Sub DrawTransportSourceMaps(ByRef xo As Double, ByRef yo As Double, ByRef myG As GraphSetting, ByRef tp As TransportationMapRouteService,
                                                 ByRef g As System.Drawing.Graphics, ByRef P3 As Project3D_Deep, ByRef GMP As GMap.NET.WindowsForms.GMapControl, ByVal OptConsiderZoomExtends As Boolean)

            Dim MyPen As New Pen(Color.Black)
            Dim MyRatio As Double
            Dim MyRed As Integer
            Dim MyGreen As Integer
            Dim MyColor As Color


            ' Ratio is the level divided by the highest level index. With 3 levels, level 0 gives
            ' 0 (pure green) and level 2 gives 1 (pure red). With exactly one level the ratio
            ' stays 0, avoiding division by zero.
            If P3.TransportServiceLevels.Count <> 1 Then MyRatio = tp.MyServiceLevel / (P3.TransportServiceLevels.Count - 1)
            MyRed = 255 * MyRatio
            MyGreen = 255 - 255 * MyRatio

            MyColor = Color.FromArgb(MyRed, MyGreen, 30)
            MyPen.Color = MyColor


            RoutingCalculator.Draw_Route_3d(xo, yo, myG, GMP, tp, MyPen, g, Nothing, "",
                                            OptConsiderZoomExtends)

        End Sub

        ''' <summary>
        ''' Marks each point of interest as a red square with its zero-based list index in yellow.
        ''' The square's top-left corner is at the point.
        ''' </summary>
        Public Shared Sub DrawTransportInterestPoints(ByRef xo As Double, ByRef yo As Double, ByRef myG As GraphSetting,
                                                      ByRef g As System.Drawing.Graphics, ByRef P3 As Project3D_Deep, ByRef GMP As GMap.NET.WindowsForms.GMapControl, ByVal OptConsiderZoomExtends As Boolean)

            Dim xx, yy As Single
            Dim SideXpix As Integer
            Dim n As Integer


            n = -1
            ' Square side is 10 world units in pixels, but at least 4 pixels. For example, ScaleX
            ' 0.2 gives 2, raised to 4.
            SideXpix = 10 * myG.ScaleX
            SideXpix = Math.Max(SideXpix, 4)

            For Each mp As PointOfInterest In P3.TransportStationPoints

                n += 1

                xx = xo + (mp.PT.X - myG.Xmin) * myG.ScaleX
                yy = yo + (myG.Ymax - mp.PT.Y) * myG.ScaleY

                g.FillRectangle(Brushes.Red, xx, yy, SideXpix, SideXpix)
                g.DrawString(n, MyFontSmall, Brushes.Yellow, xx, yy)
            Next

        End Sub

        ''' <summary>
        ''' Marks each transport source as an orange square labelled with its index and the rounded
        ''' number of people it serves.
        ''' </summary>
        Public Shared Sub DrawTransportSourcePoints(ByRef xo As Double, ByRef yo As Double, ByRef myG As GraphSetting,
           ByRef g As System.Drawing.Graphics, ByRef P3 As Project3D_Deep, ByRef GMP As GMap.NET.WindowsForms.GMapControl, ByVal OptConsiderZoomExtends As Boolean)

            Dim xx, yy As Single
            Dim SideXpix As Integer
            Dim n As Integer
            Dim MyColor(3) As Color


            n = -1
            SideXpix = 10 * myG.ScaleX
            SideXpix = Math.Max(SideXpix, 4)

            ' Position comes from each source's own map reference point, not from a field on the
            ' source itself.
            For Each mp As TransportAvailabilityService In P3.TransportSourcePoints

                n += 1

                xx = xo + (mp.MapRef.PT.X - myG.Xmin) * myG.ScaleX
                yy = yo + (myG.Ymax - mp.MapRef.PT.Y) * myG.ScaleY

                g.FillRectangle(Brushes.Orange, xx, yy, SideXpix, SideXpix)
                g.DrawString(n & ": PPL" & Math.Round(mp.PeopleServed, 0), MyFontSmall, Brushes.Yellow, xx, yy)
            Next


        End Sub

        ''' <summary>
        ''' Builds a legend with one coloured band per service level plus a final red band for times
        ''' beyond the last level's limit, placed 150 pixels left of the plot's right edge.
        ''' </summary>
        Public Shared Sub DrawTransportServiceScale(ByRef xo As Integer, ByRef yo As Integer, ByRef myG As GraphSetting,
                                               ByRef g As System.Drawing.Graphics, ByRef P3 As Project3D_Deep)

            If P3.TransportServiceLevels.Count = 0 Then Return

            Dim MyC As New List(Of System.Drawing.Color)
            Dim MyH As New List(Of Integer)
            Dim MY_DESCRIPTION As New List(Of String)
            Dim TotLevels As Integer
            Dim xx2, yy2 As Integer
            Dim n As Integer
            Dim F As Double
            Dim Alpha As Integer
            Dim i As Integer
            Dim s As TransportAccessServiceLevel

            ' Dividing by count + 1 keeps every level's fraction below 1, leaving the far end of
            ' the scale to the red band. For example, 3 levels give F = 0.25, 0.5 and 0.75.
            TotLevels = P3.TransportServiceLevels.Count + 1
            n = 0
            Alpha = 150
            ' Service Level
            For Each s In P3.TransportServiceLevels
                n += 1
                F = n / TotLevels
                MyC.Add(Color.FromArgb(Alpha, interpolatedColor(F)))
                MyH.Add(25)

                MY_DESCRIPTION.Add(s.Name & ": " & s.TimeLimitMin & " min")
            Next s

            ' Default inaccessible
            MyC.Add(Color.FromArgb(Alpha, Color.Red))
            MyH.Add(25)
            ' Last band's label reuses the final level's time limit with a plus sign, so the list
            ' order decides which limit marks "inaccessible".
            i = P3.TransportServiceLevels.Count - 1
            MY_DESCRIPTION.Add(P3.TransportServiceLevels(i).TimeLimitMin & "+ min")


            xx2 = xo + (myG.Xmax - myG.Xmin) * myG.ScaleX - 150
            yy2 = 100

            DrawBarLimitLegend(g, MyC, MyH, xx2, yy2, 25, "Service Levels", MY_DESCRIPTION, "")


        End Sub

        ''' <summary>
        ''' Stacks coloured bands downward from 15 pixels below the title. The bottom edge of each
        ''' band gets a short tick and the matching label. MyC, MyH and Describe are read by the
        ''' same index, so MyH and Describe need at least MyC.Count entries.
        ''' </summary>
        Public Shared Sub DrawBarLimitLegend(ByRef g As System.Drawing.Graphics, ByRef MyC As List(Of Color), ByRef MyH As List(Of Integer), ByRef xo As Integer, ByRef yo As Integer,
                                            ByRef MyWidth As Integer, ByRef TitleString As String, ByRef Describe As List(Of String), ByRef describeStart As String)

            ' MyC   = Stage Color
            ' MyH() = Stage Heights


            Dim xx As Integer
            ' For example, yo 100 with 25-pixel bands places the bands at 115-140, 140-165 and so
            ' on.
            Dim yy As Integer = yo + 15

            ' Optional starting label aligns with the top edge of the first band, beside where the
            ' ticks go.
            If describeStart <> "" Then g.DrawString(describeStart, MyFontMedium, Brushes.Black, xo + MyWidth + 7, yy - 5)

            ' Here xx holds a vertical pixel position: the bottom edge of the current band, which
            ' becomes the top edge of the next.
            For i = 0 To MyC.Count - 1
                ' Update xx,yy
                xx = yy + MyH(i)

                ' Draw Filler
                Dim MyBrush As New SolidBrush(MyC(i))
                g.FillRectangle(MyBrush, xo, yy, MyWidth, MyH(i))

                ' Draw frame
                g.DrawRectangle(Pens.Black, xo, yy, MyWidth, MyH(i))

                ' Draw a line showing the limit
                g.DrawLine(Pens.Black, xo + MyWidth, xx, xo + MyWidth + 5, xx)

                ' Put the Height as a descriptor
                g.DrawString(Describe(i), MyFontMedium, Brushes.Black, xo + MyWidth + 7, xx - 5)
                ' Save Previous value
                yy = xx


            Next i
            ' Draw Title
            g.DrawString(TitleString, MyFontMedium, Brushes.Black, xo, yo)

        End Sub

        ''' <summary>
        ''' Draws each station candidate with a colour by position: red, violet, green, then yellow
        ''' for the fourth and all later ones.
        ''' </summary>
        Public Shared Sub DrawListOfStationCandidatePositions(ByRef g As Graphics, ByRef o As StationPositionCandidate, ByRef MyG As GraphSetting)

            If o.ST.Count = 0 Then Return

            Dim myStationCandidateColor As New List(Of Color)
            myStationCandidateColor.Add(Color.Red)
            myStationCandidateColor.Add(Color.Violet)
            myStationCandidateColor.Add(Color.Green)
            myStationCandidateColor.Add(Color.Yellow)

            Dim Index As Integer

            For j = 0 To o.ST.Count - 1
                Index = Math.Min(j, 3)
                o.ST(j).Draw(g, MyG, myStationCandidateColor(Index))

            Next j


        End Sub

        ''' <summary>
        ''' Draws support element groups for stage MyN. Without ViewItems, only groups inside the
        ''' current view limits are drawn. With ViewItems, the listed indices are drawn without the
        ''' limit check, so each index must be valid for SupportElementGroups.
        ''' </summary>
        Public Shared Sub DrawSupportElementGroups(ByRef g As System.Drawing.Graphics, ByRef P As Project3D_Deep, ByRef MyN As Integer,
                                   ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyDrawResults() As Boolean,
                                   Optional ViewItems As List(Of Integer) = Nothing)

            If ViewItems Is Nothing Then
                For Each SSG As SupportElementGroup In P.SupportElementGroups
                    If SSG.IsWithinViewLimits(MyG) Then
                        DrawSupportElementGroup(g, SSG, P, MyN, MyG, Xo, Yo, MyDrawResults)


                    End If
                Next SSG

            Else
                For Each i As Integer In ViewItems
                    DrawSupportElementGroup(g, P.SupportElementGroups(i), P, MyN, MyG, Xo, Yo, MyDrawResults)

                Next

            End If


        End Sub

        ''' <summary>
        ''' Draws every element of one group in plan through DrawSupportElementPlan.
        ''' </summary>
        Public Shared Sub DrawSupportElementGroup(ByRef g As System.Drawing.Graphics, ByRef s As SupportElementGroup, ByRef P As Project3D_Deep,
                                                  ByRef MyN As Integer, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyDrawResults() As Boolean)


            For Each ss As SupportElement In s.Items
                DrawSupportElementPlan(g, ss, P, MyN, MyG, Xo, Yo, MyDrawResults)

            Next ss

        End Sub

        ''' <summary>
        ''' Chooses the plan drawing by support type: tiebacks through the routine below, piles
        ''' through their own Draw, and struts as a rotated steel beam section. Other types draw
        ''' nothing.
        ''' </summary>
        Public Shared Sub DrawSupportElementPlan(ByRef g As System.Drawing.Graphics, ByRef s As SupportElement, ByRef P As Project3D_Deep,
                                                  ByRef MyN As Integer, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyDrawResults() As Boolean)


            Select Case s.Type

                Case SupportType.TIEBACKgeo
                    DrawSupportElementPlanTiebackType(s, g, Xo, Yo, MyG, P.GeneralInfo, MyN, MyDrawResults, P)

                Case SupportType.PILE
                    s.MyPILE.Draw(g, MyG, MyN, Xo, Yo, P.GeneralInfo, P, 0, True)

                Case SupportType.STRUT

                    ' Strut properties come from the project list at the element's support index,
                    ' so that index must be valid for P.Struts.
                    Dim myStrut As Strut = P.Struts(s.MySupport.Index)
                    Dim Theta As Double = s.RotationFromX

                    ' Draw Beam
                    Dim Mars As Double = MyG.ScaleX * P.GeneralInfo.ConvDX
                    Dim MyTransparent As Boolean = False
                    If Not s.IsActive(MyN) Then
                        MyTransparent = True

                    End If

                    Dim xx1 As Integer = Xo + (s.x1 - MyG.Xmin) * MyG.ScaleX
                    Dim yy1 As Integer = Yo + (MyG.Ymax - s.y1) * MyG.ScaleY

                    Dim MyGRP As System.Drawing.Drawing2D.GraphicsPath = s.MyDetect.GRP
                    ' Detection path is reset and passed in so the beam drawing can rebuild it
                    ' with the shape just drawn; without the reset, outlines from earlier draws
                    ' would pile up.
                    MyGRP.Reset()

                    Draw_SteelBeamSection(myStrut.BM, Theta, g, Mars, xx1, yy1, Color.Crimson, Color.Empty,
                                          False, 0, MyTransparent, Color.Black, MyGRP)


            End Select

        End Sub

        ''' <summary>
        ''' Draws a tieback in plan either as a filled square (a vertical active anchor) or as a
        ''' bonded line plus free-length line. It follows the plot's axis-reversal flags, unlike the
        ''' other routines here, which always flip Y.
        ''' </summary>
        Public Shared Sub DrawSupportElementPlanTiebackType(ByRef o As SupportElement, ByRef g As System.Drawing.Graphics, ByRef Xo As Integer,
                                    ByRef Yo As Integer, ByRef MyG As GraphSetting, MyI As ProjectInformation, ByRef MyN As Integer,
                                    ByRef MyDrawResults() As Boolean, ByRef P3 As Project3D_Deep)

            Dim XX1, YY1, XX2, YY2, XX3, YY3, I As Integer
            Dim MyPen As Pen
            Dim MyBrush As Brush

            MyPen = New Pen(Color.DimGray)
            MyBrush = New SolidBrush(Color.Black)

            Dim MyScaleX, MyScaleY As Double
            MyScaleX = MyG.ScaleX
            MyScaleY = MyG.ScaleY

            Dim XdirScale As Integer
            Dim YdirScale As Integer

            Dim XminScale, YminScale As Double


            ' When an axis is reversed, the mapping starts from the opposite extent with a
            ' negative direction, so pixel offsets still grow from the plot origin.
            If Not MyG.ReverseX Then
                XdirScale = 1
                XminScale = MyG.Xmin
            Else
                XdirScale = -1
                XminScale = MyG.Xmax
            End If


            If Not MyG.ReverseY Then
                YdirScale = 1
                YminScale = MyG.Ymin
            Else
                YdirScale = -1
                YminScale = MyG.Ymax
            End If

            Dim REB As List(Of MOD_NodeClass.NODE)
            ' Drawing nodes from the tieback: the square uses node 0; the line form uses nodes 0,
            ' 1 and 2, so at least three are needed there.
            REB = o.GetDrawNodesTieback()
            Dim ICASE As Integer = o.ConnectionTypeStart

            Select Case ICASE
                Case TiebackConnectionType.ACTIVE
                    ' ACTIVE keeps the square symbol only when the angle rounds to 90 to three
                    ' decimals; any other angle falls back to the line form.
                    If Math.Round(o.Angle, 3) <> 90 Then
                        ICASE = TiebackConnectionType.STANDARD
                    End If
            End Select


            Select Case ICASE

                Case TiebackConnectionType.ACTIVE

                    I = o.MySupport.Index

                    Dim MY_SQUARE_SIZE As Integer
                    ' Square side is the fixed diameter in pixels, at least 2 pixels. It is
                    ' centred on node 0 by offsetting half the side.
                    MY_SQUARE_SIZE = Math.Max(P3.Tiebacks(I).Dfix * MyScaleX * MyI.ConvDX, 2)

                    XX1 = Xo + (REB(0).X - XminScale) * XdirScale * MyScaleX - MY_SQUARE_SIZE / 2
                    YY1 = Yo + (REB(0).Y - YminScale) * YdirScale * MyScaleY - MY_SQUARE_SIZE / 2
                    Dim MyP As New System.Drawing.Drawing2D.GraphicsPath
                    Dim MyRect As New System.Drawing.Rectangle

                    MyRect.X = XX1
                    MyRect.Y = YY1
                    MyRect.Width = MY_SQUARE_SIZE
                    MyRect.Height = MY_SQUARE_SIZE
                    MyP.AddRectangle(MyRect)

                    MyPen.Color = o.MySupport.ReturnGEOcolor(MyN, P3.Tiebacks(I), MyDrawResults, P3.Frame3DisCalculated)


                    MyBrush = New SolidBrush(MyPen.Color)

                    g.FillPath(MyBrush, MyP)
                    g.DrawPath(Pens.Black, MyP)

                    ' Detection path is created when missing and its outline replaced with this
                    ' square, so hit-testing matches the symbol just drawn.
                    If o.MySupport.DetectPath Is Nothing Then o.MySupport.DetectPath = New MOD_NewDrawingFunctions.DetectionPath(0, 0, 0, 0)
                    o.MySupport.DetectPath.GRP = New System.Drawing.Drawing2D.GraphicsPath
                    o.MySupport.DetectPath.GRP.AddPath(MyP, True)


                Case Else

                    XX1 = Xo + (REB(0).X - XminScale) * XdirScale * MyScaleX
                    YY1 = Yo + (REB(0).Y - YminScale) * YdirScale * MyScaleY

                    XX2 = Xo + (REB(1).X - XminScale) * XdirScale * MyScaleX
                    YY2 = Yo + (REB(1).Y - YminScale) * YdirScale * MyScaleY

                    XX3 = Xo + (REB(2).X - XminScale) * XdirScale * MyScaleX
                    YY3 = Yo + (REB(2).Y - YminScale) * YdirScale * MyScaleY

                    MyPen.DashStyle = Drawing2D.DashStyle.Solid


                    MyPen.Color = Color.Black


                    I = o.MySupport.Index


                    ' Unit system 1 scales Dfix by ScaleX divided by 12; other systems use the
                    ' project length conversion. Both end at least 1 pixel wide.
                    If MyI.UnitSystem = 1 Then
                        MyPen.Width = MyScaleX * P3.Tiebacks(I).Dfix / 12
                        MyPen.Width = Math.Max(1, MyPen.Width)
                    Else
                        MyPen.Width = Math.Max(1.0, P3.Tiebacks(I).Dfix * MyScaleX * MyI.ConvDX)

                    End If

                    ' Bonded segment from node 2 to node 1 is drawn twice: first a black outline,
                    ' then a colour stroke 2 pixels narrower but at least 6. For example, width 10
                    ' gives 8, while width 3 gives 6, so the colour can then cover the outline.
                    g.DrawLine(MyPen, XX3, YY3, XX2, YY2)
                    MyPen.Color = o.MySupport.ReturnGEOcolor(MyN, P3.Tiebacks(I), MyDrawResults, P3.Frame3DisCalculated)
                    MyPen.Width = Math.Max(MyPen.Width - 2, 6)
                    g.DrawLine(MyPen, XX3, YY3, XX2, YY2)

                    MyPen.Width = 2
                    ' Free length from node 2 to node 0 is a 2-pixel line whose colour comes from
                    ' the support's structural colour for this stage.
                    MyPen.Color = o.MySupport.ReturnSTRcolor(MyN, P3.Tiebacks(I), MyDrawResults, P3.Frame3DisCalculated)
                    g.DrawLine(MyPen, XX3, YY3, XX1, YY1)

            End Select


            Dim McalF As Double

            McalF = 3
            ' McalF is 3, or 10 in unit system 1, and is tested against the plan scale.
            If MyI.UnitSystem = 1 Then McalF = 10

            If McalF * MyG.ScaleX < 30 Then

            End If


        End Sub

        ''' <summary>
        ''' Draws every 3D soil zone of the project in plan for stage MyN, in list order.
        ''' </summary>
        Public Shared Sub DrawSoilZones3D(ByRef MyN As Integer, ByRef g As System.Drawing.Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef P3 As Project3D_Deep)

            For Each SoilZ As SoilZone3D In P3.SoilZones3D
                DrawSoilZone3Dplan(SoilZ, MyN, g, MyG, Xo, Yo, P3)
            Next
        End Sub


    End Class

End Module
End Namespace
