' Turns site monitoring data into a colour-contoured movement map and draws it, either in local
' plot coordinates through a GraphSetting or on a GMap control. MoveDataPoint's shared generators
' collect one value per inclinometer, topographic target or sensor channel at a date. A
' MovementPlanMap Generate… method copies those values into PT, sets MinVal, MaxVal and the tick
' step DIV, and rebuilds the cached triangle mesh through GetDtm. The drawing methods then read
' that shared state. DrawTriangle and DrawTriangleGMP paint mesh triangles, the gradient bars draw
' the legend, and the DrawPTpoint family labels or circles the points in PT. Each Generate… call
' clears PT and rebuilds the mesh, so drawing always shows the data of the last such call.
Imports System.Drawing.Drawing2D
Imports DeepEx2.Monitoring
Imports GeometryLibNet
Imports GMap.NET
Imports ValriLix
Imports ValriLix.CoordinatesOperations
Imports ValriLix.Dtm
Imports ValriLix.Entities
Namespace DEEPEX2014
Public Module MOD_MovementPlan
#Region "Main"
    ''' <summary>
    ''' Holds one map's points, value range and cached mesh; every Generate… method fills the same
    ''' fields, so one instance shows one data set at a time.
    ''' </summary>
    Public Class MovementPlanMap
        Public ItemType As Int32
        Public SetIndex As Int32
        Public IsVisible As Boolean
        ''' <summary>
        ''' Points that are triangulated and labelled: x and y are longitude/latitude or local
        ''' coordinates depending on the UseLatLong flag of the last Generate… call, and z is the
        ''' plotted value.
        ''' </summary>
        Public PT As New List(Of sTopoPoint)
        ''' <summary>
        ''' Positions of inclinometers that produced no value, filled by GetEmptyPTS; GetDtm
        ''' triangulates PT only, not these.
        ''' </summary>
        Public PTEMPTY As New List(Of sTopoPoint)
        Public EMPTYRADIUS As Double = 3.0
        Public EMPTYRESOLUTION As Int32 = 8
        ''' <summary>
        ''' Value range shared by the legends and circle drawers; SetMaxMinVals rounds it to
        ''' multiples of DIV, while the sensor generator leaves it unrounded.
        ''' </summary>
        Public MaxVal As Double
        Public MinVal As Double
        ''' <summary>
        ''' Legend tick step in value units; DrawGradientBarPixel draws nothing while it is zero or
        ''' negative.
        ''' </summary>
        Public DIV As Double = 10
        ''' <summary>
        ''' Mesh built from PT by the last regenerating GetDtm call; Nothing until then.
        ''' </summary>
        Private cachedDTM As Dtm.sDtmLite
#Region "Generate From Source"
        ''' <summary>
        ''' Builds the map from inclinometer values at one depth on MyDate; see GenerateListFromSite
        ''' for how each value is found.
        ''' </summary>
        Public Sub GenerateFromSiteInclinometersAtDepth(ByRef S As MOD_InclinoViewer.Saite, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyDepth As Double, ByRef MyDate As Date, ByRef VAL_TYPE As Int32, ByVal UseLatLong As Boolean)

            PT.Clear()
            PTEMPTY.Clear()
            Dim L As New List(Of MoveDataPoint) 'LIST CHUA TUTTI I PUNTI

            ' Nothing converts to False for a Boolean, so only VAL_TYPE 4 makes SetMaxMinVals pin
            ' MinVal to zero.
            Dim opt_include_zero As Boolean = Nothing
            If VAL_TYPE = 4 Then opt_include_zero = True

            L = MoveDataPoint.GenerateListFromSite(S, MyDate, MyDepth, VAL_TYPE)

            If L.Count > 0 Then

                ' With UseLatLong the mesh is built in longitude/latitude so the GMap drawers,
                ' which read x as longitude and y as latitude, can project it; otherwise the local
                ' X_Point/Y_Point feed the GraphSetting drawers.
                If UseLatLong Then
                    For Each mPT In L
                        Dim PTT As New sTopoPoint
                        ' GenerateListFromSite does not set ItemName but sets ItemIndex to the
                        ' position in S.Inclinometers, so the name is looked up there.
                        PTT.Name = S.Inclinometers(mPT.ItemIndex).Name
                        PTT.x = mPT.LON
                        PTT.y = mPT.LAT
                        PTT.z = mPT.VAL
                        PT.Add(PTT)
                    Next
                Else

                    For Each mPT In L
                        Dim PTT As New sTopoPoint
                        PTT.Name = S.Inclinometers(mPT.ItemIndex).Name
                        PTT.x = mPT.x
                        PTT.y = mPT.y
                        PTT.z = mPT.VAL
                        PT.Add(PTT)
                    Next

                End If

            End If
            'SET UNITS 
            If S.UnitsDepth = 0 Then DIV = 3.5  'FEET

            ' Runs after PT is filled because the range starts from the z values in PT; it also
            ' sets DIV.
            SetMaxMinVals(S, MyI, opt_include_zero, VAL_TYPE)

            ' Compares against L, the raw data points, using local X_Point/Y_Point even when PT
            ' holds longitude/latitude.
            PTEMPTY = GetEmptyPTS(L, S.Inclinometers)
            ' Forces a new mesh because PT has just been replaced; a cached mesh would still show
            ' the previous data.
            GetDtm(True)
        End Sub
        ''' <summary>
        ''' Builds the map from each instrument's extreme value on MyDate instead of a value at one
        ''' depth; inclinometers and topographic targets are included per their two flags, and with
        ''' both False PT ends up empty.
        ''' </summary>
        Public Sub GenerateFromSiteInclinometersMaxVals(ByRef S As MOD_InclinoViewer.Saite, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyDate As Date, ByRef VAL_TYPE As Int32, ByVal UseLatLong As Boolean, ByVal OptIncludeTopo As Boolean, ByVal OptIncludeINCL As Boolean)
            PT.Clear()
            PTEMPTY.Clear()

            Dim L As New List(Of MoveDataPoint) 'LIST CHUA TUTTI I PUNTI

            Dim opt_include_zero As Boolean = Nothing
            If VAL_TYPE = 4 Then opt_include_zero = True
            If OptIncludeINCL Then
                L = MoveDataPoint.GenerateListFromSiteMaxVals(S, MyDate, VAL_TYPE)
            End If

            If OptIncludeTopo Then
                Dim TopoList As New List(Of MoveDataPoint)
                TopoList = MoveDataPoint.GenerateListFromSiteTopoMaxVals(S, MyDate, VAL_TYPE)
                ' Topographic points follow the inclinometer points in L; their ItemIndex counts
                ' topographic measurement sets, not inclinometers.
                L.AddRange(TopoList)
            End If
            If L.Count > 0 Then

                If UseLatLong Then
                    For Each mPT In L
                        Dim PTT As New sTopoPoint
                        ' ItemName is used here because a topographic point's ItemIndex would not
                        ' index S.Inclinometers.
                        PTT.Name = mPT.ItemName
                        PTT.x = mPT.LON
                        PTT.y = mPT.LAT
                        PTT.z = mPT.VAL
                        PT.Add(PTT)
                    Next
                Else

                    For Each mPT In L
                        Dim PTT As New sTopoPoint
                        PTT.Name = mPT.ItemName
                        PTT.x = mPT.x
                        PTT.y = mPT.y
                        PTT.z = mPT.VAL
                        PT.Add(PTT)
                    Next

                End If

            End If

            'SET UNITS
            If S.UnitsDepth = 0 Then DIV = 3.5  'FEET

            SetMaxMinVals(S, MyI, opt_include_zero, VAL_TYPE)

            ' L may include topographic points; an inclinometer counts as having data when any
            ' point in L sits at its exact X_Point/Y_Point.
            PTEMPTY = GetEmptyPTS(L, S.Inclinometers)
            GetDtm(True)
        End Sub

        ''' <summary>
        ''' Builds the map from sensor channels whose elevation lies between MyELmin and MyELmax
        ''' inclusive; CheckPreviousPT is passed as True, so consecutive channels at one position
        ''' become one point.
        ''' </summary>
        Public Sub GenerateFromSiteSensorsAtElevationRange(ByRef S As MOD_InclinoViewer.Saite, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyELmax As Double, ByRef MyELmin As Double, ByRef MyDate As Date, ByRef VAL_CHANNEL_TYPES As List(Of Int32), ByRef TYP_VAL_TO_SHOW As Int32, ByVal UseLatLong As Boolean, ByRef PROCESSED_DATA_TYPE As Int32, ByRef MyViewFLTRS As MOD_TiltMeter.SensorFilterOptions)

            PT.Clear()
            PTEMPTY.Clear()
            Dim L As New List(Of MoveDataPoint) 'LIST CHUA TUTTI I PUNTI

            L = MoveDataPoint.GenerateListFromSiteSensors(S, MyDate, MyELmax, MyELmin, VAL_CHANNEL_TYPES, TYP_VAL_TO_SHOW, PROCESSED_DATA_TYPE, True, UseLatLong)

            If L.Count > 0 Then

                If UseLatLong Then

                    For Each mPT In L
                        ' Comparing a Double with Nothing compares with 0, so a point whose
                        ' latitude or longitude is exactly 0 is left out of the map.
                        If mPT.LON <> Nothing And mPT.LAT <> Nothing Then
                            Dim PTT As New sTopoPoint
                            PTT.Name = S.Sensors(mPT.ItemIndex).Name

                            PTT.x = mPT.LON
                            PTT.y = mPT.LAT
                            PTT.z = mPT.VAL
                            PT.Add(PTT)
                        End If

                    Next
                Else

                    For Each mPT In L
                        Dim PTT As New sTopoPoint
                        PTT.Name = S.Sensors(mPT.ItemIndex).Name
                        PTT.x = mPT.x
                        PTT.y = mPT.y
                        PTT.z = mPT.VAL
                        PT.Add(PTT)
                    Next

                End If

            End If

            'SET UNITS
            DIV = 0.0
            ' The tick step comes from the processed-result type when processed values are shown,
            ' otherwise from the first channel type in VAL_CHANNEL_TYPES, so that list needs at
            ' least one entry.
            Select Case TYP_VAL_TO_SHOW
                Case 3
                    DIV = SensorProcessedResults.ReturnSuggestedUnitDivisions(PROCESSED_DATA_TYPE, MyI)
                Case Else
                    DIV = SensorChannel.ReturnSuggestedUnitDivisions(VAL_CHANNEL_TYPES(0), MyI)
            End Select

            ' A zero suggestion falls back to one unit per tick so the legend still draws.
            If DIV = 0.0 Then DIV = 1.0

            ' The range starts from the first point with zero folded in: z = 4 gives 0..4, z = -3
            ' gives -3..0. Later points only widen it, e.g. values 4, -1, 6 end at -1..6. With no
            ' points the previous range is kept.
            If PT.Count > 0 Then
                MinVal = 0
                MaxVal = PT(0).z
                If MaxVal < 0 Then
                    MinVal = MaxVal
                    MaxVal = 0
                End If

                For Each e As sTopoPoint In PT
                    MinVal = Math.Min(MinVal, e.z)
                    MaxVal = Math.Max(MaxVal, e.z)
                Next
            End If

            ' Only TYP_VAL_TO_SHOW 0 (channel VALUE) and 1 (DELTA) pass MaxVal and MinVal on to
            ' the SensorCollection helpers, using the plain and delta variants respectively; other
            ' types keep the point-derived range.
            Select Case TYP_VAL_TO_SHOW
                Case 0
                    SensorCollection.ReturnMaxMinSelectedChannels(S.Sensors, VAL_CHANNEL_TYPES, MaxVal, MinVal)
                    SensorCollection.MaximumApplicableAlertsValue(S.Sensors, Nothing, VAL_CHANNEL_TYPES, TYP_VAL_TO_SHOW, SensorAlerts, MyViewFLTRS, MaxVal)
                Case 1
                    SensorCollection.ReturnMaxMinDeltaSelectedChannels(S.Sensors, VAL_CHANNEL_TYPES, MaxVal, MinVal)
                    SensorCollection.MaximumApplicableAlertsValue(S.Sensors, Nothing, VAL_CHANNEL_TYPES, TYP_VAL_TO_SHOW, SensorAlerts, MyViewFLTRS, MaxVal)
            End Select

            ' Mesh rebuilt from the new PT; PTEMPTY stays empty for sensor maps.
            GetDtm(True)

        End Sub

#End Region
        ''' <summary>
        ''' Returns the cached mesh when regenerate is False and one exists; otherwise triangulates
        ''' the current PT and caches the result, so repaint code can pass False to avoid
        ''' triangulating again.
        ''' </summary>
        Public Function GetDtm(ByVal regenerate As Boolean) As Dtm.sDtmLite
            If regenerate = False Then
                If Me.cachedDTM IsNot Nothing Then
                    Return Me.cachedDTM
                End If
            End If
            Me.cachedDTM = StatPointTriangulation(PT)
            Return Me.cachedDTM

        End Function
        ''' <summary>
        ''' The steps run in a fixed order: points imported, triangulated, poor triangles disabled,
        ''' then the compact sDtmLite built and its triangles normalized. DrawTriangle and
        ''' DrawTriangleGMP skip lite triangles whose isActive is False.
        ''' </summary>
        Public Function StatPointTriangulation(ByVal pointList As List(Of sTopoPoint)) As sDtmLite
            Dim tmpDTM As New Dtm.sDtm
            tmpDTM.importFromTopoPoints(pointList)
            tmpDTM.Triangulate()
            tmpDTM.DisableBadTriangles()
            Dim tmpLite = tmpDTM.generateDTMlite
            tmpLite.normalizeTriangles(True)
            Return tmpLite
        End Function
#Region "MaxMin"
#End Region

        ''' <summary>
        ''' Lists the positions of inclinometers with no data point at exactly the same local
        ''' X_Point/Y_Point. Index 0 of B is never examined, and a one-element array returns an
        ''' empty list. Example: B has four entries and vs has a point at B(2)'s position, so the
        ''' result holds B(1) and B(3). Only x and y are set on the returned points.
        ''' </summary>
        Public Function GetEmptyPTS(ByRef vs As List(Of MoveDataPoint), ByRef B() As MOD_InclinoViewer.Inclino) As List(Of sTopoPoint)

            Dim O As New List(Of sTopoPoint)
            Dim L As New List(Of Int32)

            If B.Length = 1 Then Return O

            For Ind As Int32 = 1 To B.Length - 1
                Dim addme As Boolean = True
                For Each vPT In vs
                    ' Exact Double equality; inclinometer points match because their x and y are
                    ' copied straight from X_Point/Y_Point.
                    If vPT.x = B(Ind).X_Point And vPT.y = B(Ind).Y_Point Then addme = False : Exit For
                Next
                If addme Then L.Add(Ind)
            Next

            'CREATE PUNTI EMPTY PER IL TRIANGOLATORE
            For Each aa In L
                Dim APT As New sTopoPoint
                APT.x = B(aa).X_Point
                APT.y = B(aa).Y_Point
                O.Add(APT)
            Next
            Return O
        End Function
#Region "DISEGNA SUBGRAFICO DELLA MAPPA"
        ''' <summary>
        ''' Maps local coordinates to pixels: x grows right from Xmin at Xo, and y is flipped so
        ''' Ymax sits at Yo. Example: Xmin 100, ScaleX 2, Xo 50, x 110 gives 70; Ymax 200, ScaleY 2,
        ''' Yo 30, y 190 gives 50.
        ''' </summary>
        Public Sub AdjustVertex(ByRef v As CalnotoCad.sVertexType, ByRef Xo As Int32, ByRef Yo As Int32, ByRef MyG As MODgraphs.GraphSetting)
            v.x = Xo + (v.x - MyG.Xmin) * MyG.ScaleX
            v.y = Yo + (MyG.Ymax - v.y) * MyG.ScaleY
        End Sub
        ''' <summary>
        ''' Map overload: v.x is read as longitude and v.y as latitude, and the control's projection
        ''' gives local pixels. Xo and Yo are not used, so the result depends on the control's
        ''' current view.
        ''' </summary>
        Public Sub AdjustVertex(ByRef v As CalnotoCad.sVertexType, ByRef Xo As Int32, ByRef Yo As Int32, ByRef GMP As GMap.NET.WindowsForms.GMapControl)
            Dim wvPoint As New GMap.NET.PointLatLng
            wvPoint.Lng = v.x
            wvPoint.Lat = v.y
            Dim nPT = GMP.FromLatLngToLocal(wvPoint)
            v.x = nPT.X
            v.y = nPT.Y
        End Sub
        ''' <summary>
        ''' Copies already transformed coordinates into a GDI Point, so call it after AdjustVertex.
        ''' </summary>
        Public Function GetScreenPoint(ByRef v As CalnotoCad.sVertexType) As Point
            Return New Point With {
                .X = v.x,
                .Y = v.y
            }
        End Function
        ''' <summary>
        ''' Draws a vertical legend in local graph units: one rectangle per ValueStep, from the
        ''' contour level below gradient.MinValue to the one above MaxValue. Each band is
        ''' verticalScale graph units tall per value unit and is mapped through the same transform
        ''' as the map. ValueStep must be greater than zero, since a For loop with Step 0 never
        ''' ends.
        ''' </summary>
        Public Sub DrawGradientBar(ByRef g As Graphics, ByRef MyG As MODgraphs.GraphSetting, insX As Double, insY As Double, ByRef gradient As ColorGradient, width As Double, verticalScale As Double, ByRef Xo As Int32, ByRef Yo As Int32)
            Dim minHeight As Double = ValriLix.Dtm.sDtmTriangleL.GetBelowContourHeight(gradient.MinValue, gradient.ValueStep)
            Dim maxHeight As Double = ValriLix.Dtm.sDtmTriangleL.GetAboveContourHeight(gradient.MaxValue, gradient.ValueStep)
            Dim adjustVertices = True
            For pHeight = minHeight To maxHeight Step gradient.ValueStep
                ' Bands stack upward in graph units, and AdjustVertex's y flip draws higher values
                ' higher on screen when ScaleY is positive.
                Dim y As Double = insY + (pHeight - minHeight) * verticalScale
                Dim v0 As New CalnotoCad.sVertexType(insX, y, 0)
                Dim v1 As New CalnotoCad.sVertexType(insX + width, y, 0)
                Dim v2 As New CalnotoCad.sVertexType(insX + width, y + gradient.ValueStep * verticalScale, 0)
                Dim v3 As New CalnotoCad.sVertexType(insX, y + gradient.ValueStep * verticalScale, 0)
                If adjustVertices Then
                    AdjustVertex(v0, Xo, Yo, MyG)
                    AdjustVertex(v1, Xo, Yo, MyG)
                    AdjustVertex(v2, Xo, Yo, MyG)
                    AdjustVertex(v3, Xo, Yo, MyG)
                End If
                Dim list() As Point = {GetScreenPoint(v0), GetScreenPoint(v1), GetScreenPoint(v2), GetScreenPoint(v3)}
                Dim gpr As New Drawing2D.GraphicsPath()
                gpr.AddPolygon(list)
                ' Each band is coloured by its lower value, as the contour fill is coloured by its
                ' lowest vertex value.
                g.FillPath(New SolidBrush(gradient.InterpolateColor(pHeight)), gpr)
                g.DrawPath(Pens.Black, gpr)
            Next
        End Sub
        ''' <summary>
        ''' Draws a pixel-space legend: a title above, then bands from MinVal at Yo downward to
        ''' MaxVal at Yo + Height, one per DIV, each with a tick and, where room allows, a white
        ''' label. Returns early when DIV is not positive or the range is zero.
        ''' </summary>
        Public Sub DrawGradientBarPixel(ByRef g As Graphics, ByRef Height As Int32, ByRef gradient As ColorGradient, width As Int32, ByRef Xo As Int32, ByRef Yo As Int32, ByVal TITLE As String)
            If DIV <= 0.0 Then Exit Sub
            'CHECK FOR UNITS DEFINED
            Dim x0, x1, y, y0, x2 As Int32
            Dim dv As Double = (MaxVal - MinVal)
            ' Nothing equals 0 for a Double, so a zero range exits here before the division below.
            If dv = Nothing Then Exit Sub
            Dim TXT As String = TITLE
            Dim Dig As Int32 = 2
            ' This text height drives title spacing, label centring and the spacing test between
            ' labels.
            Dim TxtSz As Int32 = g.MeasureString(TXT, MyFontMedium).Height
            Dim TitleH As Int32 = TxtSz

            ' The title sits two and a half text heights above the bar top.
            g.DrawString(TXT, MyFontMedium, Brushes.Black, Xo, Yo - TitleH * 2.5)

            x0 = Xo
            x1 = Xo + width
            y = Yo
            ' The tick ends at x2, 5 px right of the bar, and labels start 3 px after that.
            x2 = x1 + 5
            g.DrawLine(Pens.Black, x1, y, x2, y)

            Dim xTxt As Int32 = x2 + 3
            ' Labels are vertically centred on their tick.
            Dim yTxt As Int32 = y - TxtSz / 2

            ' The minimum is always labelled at the bar top.
            Dim TXT1 = Math.Round(MinVal, Dig)
            g.DrawString(TXT1, MyFontMedium, Brushes.White, xTxt, yTxt)

            ' Example: MinVal 0, MaxVal 20, DIV 5, Height 200 gives bands ending at Yo+50, +100,
            ' +150 and +200; y carries each band's lower edge into the next.
            For pHeight = MinVal + DIV To MaxVal Step DIV
                y0 = Yo + Height * (pHeight - MinVal) / (dv)

                Dim gpr As New Drawing2D.GraphicsPath() 'DRAW RECT SX
                gpr.AddLine(x0, y, x1, y)
                gpr.AddLine(x1, y, x1, y0)
                gpr.AddLine(x1, y0, x0, y0)
                gpr.CloseFigure()

                ' The band is coloured by its lower value, pHeight - DIV.
                g.FillPath(New SolidBrush(gradient.InterpolateColor(pHeight - DIV)), gpr)
                g.DrawPath(Pens.Black, gpr)

                g.DrawLine(Pens.Black, x1, y0, x2, y0)

                ' A label is drawn only when the tick lies below the bottom of the last drawn
                ' label, so crowded ticks stay unlabelled.
                If y0 > yTxt + TxtSz Then 'Then PRINT
                    yTxt = y0 - TxtSz / 2
                    TXT1 = Math.Round(pHeight, Dig)
                    g.DrawString(TXT1, MyFontMedium, Brushes.White, xTxt, yTxt)

                End If
                y = y0
            Next

        End Sub
        ''' <summary>
        ''' Paints one mesh triangle in local graph coordinates: optional filled iso-bands, contour
        ''' segments and outline, in that order, so lines sit on top of the fill. Inactive triangles
        ''' are skipped entirely.
        ''' </summary>
        Public Sub DrawTriangle(ByRef g As Graphics, ByRef MyG As MODgraphs.GraphSetting, ByRef dtm As Dtm.sDtmLite, trigIndex As Int32, ByRef gradient As ColorGradient, drawTriangle As Boolean, drawContour As Boolean, fillContour As Boolean, ByRef Xo As Int32, ByRef Yo As Int32)

            Dim CurrentTriangle As Dtm.sDtmTriangleL = dtm.triangleList(trigIndex)
            If CurrentTriangle.isActive = False Then Exit Sub

            If fillContour Then
                ' Each polygon's colour comes from its lowest vertex value, the band's lower edge.
                Dim isoPolyLines = CurrentTriangle.GetIsoPolys(gradient.ValueStep, dtm.vertexList)
                For Each IsoLine In isoPolyLines
                    Dim ll = New List(Of Point)
                    Dim elev = IsoLine(0).z
                    For Each v In IsoLine
                        Dim v2 = New CalnotoCad.sVertexType(v.x, v.y, v.z)
                        AdjustVertex(v2, Xo, Yo, MyG)
                        Dim apt As Point
                        apt.X = v2.x
                        apt.Y = v2.y
                        ll.Add(apt)
                        elev = Math.Min(v.z, elev)
                    Next

                    Dim gpr As New Drawing2D.GraphicsPath()

                    ' Fewer than three points leave the path empty, so nothing is filled.
                    If ll.Count > 2 Then gpr.AddPolygon(ll.ToArray)

                    g.FillPath(New SolidBrush(gradient.InterpolateColor(elev)), gpr)
                Next
            End If
            ' Contour segments are computed even when drawContour is False.
            Dim contourL = CurrentTriangle.GetContourLines(gradient.ValueStep, dtm.vertexList)


            If drawContour Then
                Dim pen2 = New Pen(gradient.ContourColor)
                For Each contourLine In contourL
                    ' Only the first two points of each contour line are drawn, as a single
                    ' segment.
                    If contourLine.Count > 1 Then
                        Dim v0 = New CalnotoCad.sVertexType(contourLine(0).x, contourLine(0).y, contourLine(0).z)
                        Dim v1 = New CalnotoCad.sVertexType(contourLine(1).x, contourLine(1).y, contourLine(1).z)
                        '2D line
                        AdjustVertex(v0, Xo, Yo, MyG)
                        AdjustVertex(v1, Xo, Yo, MyG)
                        Dim p0 As Point = New Point()
                        Dim p1 As Point = New Point()
                        p0.X = v0.x
                        p0.Y = v0.y
                        p1.X = v1.x
                        p1.Y = v1.y
                        g.DrawLine(pen2, p0, p1)

                    End If
                Next
            End If
            If drawTriangle Then
                ' The outline uses only x and y; z is set to 0 because AdjustVertex ignores it.
                Dim v0 = New CalnotoCad.sVertexType(dtm.vertexList(CurrentTriangle.v0).x, dtm.vertexList(CurrentTriangle.v0).y, 0)
                Dim v1 = New CalnotoCad.sVertexType(dtm.vertexList(CurrentTriangle.v1).x, dtm.vertexList(CurrentTriangle.v1).y, 0)
                Dim v2 = New CalnotoCad.sVertexType(dtm.vertexList(CurrentTriangle.v2).x, dtm.vertexList(CurrentTriangle.v2).y, 0)
                AdjustVertex(v0, Xo, Yo, MyG)
                AdjustVertex(v1, Xo, Yo, MyG)
                AdjustVertex(v2, Xo, Yo, MyG)
                Dim path = New Drawing2D.GraphicsPath()
                Dim ll As Point() = New Point(2) {}
                ll(0).X = v0.x
                ll(0).Y = v0.y
                ll(1).X = v1.x
                ll(1).Y = v1.y
                ll(2).X = v2.x
                ll(2).Y = v2.y
                path.AddPolygon(ll)
                g.DrawPath(New Pen(gradient.PerimeterColor), path)
            End If
        End Sub
        ''' <summary>
        ''' Same as DrawTriangle but projected through the GMap control, so the mesh must have been
        ''' built with UseLatLong. Xo and Yo are passed on, but the map overload of AdjustVertex
        ''' ignores them.
        ''' </summary>
        Public Sub DrawTriangleGMP(ByRef g As Graphics, ByRef GMP As GMap.NET.WindowsForms.GMapControl, ByRef dtm As Dtm.sDtmLite, trigIndex As Int32, ByRef gradient As ColorGradient, drawTriangle As Boolean, drawContour As Boolean, fillContour As Boolean, ByRef Xo As Int32, ByRef Yo As Int32)

            Dim CurrentTriangle As Dtm.sDtmTriangleL = dtm.triangleList(trigIndex)
            If CurrentTriangle.isActive = False Then Exit Sub

            If fillContour Then
                Dim isoPolyLines = CurrentTriangle.GetIsoPolys(gradient.ValueStep, dtm.vertexList)
                For Each IsoLine In isoPolyLines
                    Dim ll = New List(Of Point)
                    Dim elev = IsoLine(0).z
                    For Each v In IsoLine
                        Dim v2 = New CalnotoCad.sVertexType(v.x, v.y, v.z)
                        AdjustVertex(v2, Xo, Yo, GMP)
                        Dim apt As New Point
                        apt.X = v2.x
                        apt.Y = v2.y
                        ll.Add(apt)
                        elev = Math.Min(v.z, elev)
                    Next

                    Dim gpr As New Drawing2D.GraphicsPath()

                    If ll.Count > 2 Then gpr.AddPolygon(ll.ToArray)

                    g.FillPath(New SolidBrush(gradient.InterpolateColor(elev)), gpr)
                Next
            End If
            Dim contourL = CurrentTriangle.GetContourLines(gradient.ValueStep, dtm.vertexList)


            If drawContour Then
                Dim pen2 = New Pen(gradient.ContourColor)
                For Each contourLine In contourL
                    If contourLine.Count > 1 Then
                        Dim v0 = New CalnotoCad.sVertexType(contourLine(0).x, contourLine(0).y, contourLine(0).z)
                        Dim v1 = New CalnotoCad.sVertexType(contourLine(1).x, contourLine(1).y, contourLine(1).z)
                        '2D line
                        AdjustVertex(v0, Xo, Yo, GMP)
                        AdjustVertex(v1, Xo, Yo, GMP)
                        Dim p0 As Point = New Point()
                        Dim p1 As Point = New Point()
                        p0.X = v0.x
                        p0.Y = v0.y
                        p1.X = v1.x
                        p1.Y = v1.y
                        g.DrawLine(pen2, p0, p1)

                    End If
                Next
            End If
            If drawTriangle Then
                Dim v0 = New CalnotoCad.sVertexType(dtm.vertexList(CurrentTriangle.v0).x, dtm.vertexList(CurrentTriangle.v0).y, 0)
                Dim v1 = New CalnotoCad.sVertexType(dtm.vertexList(CurrentTriangle.v1).x, dtm.vertexList(CurrentTriangle.v1).y, 0)
                Dim v2 = New CalnotoCad.sVertexType(dtm.vertexList(CurrentTriangle.v2).x, dtm.vertexList(CurrentTriangle.v2).y, 0)
                AdjustVertex(v0, Xo, Yo, GMP)
                AdjustVertex(v1, Xo, Yo, GMP)
                AdjustVertex(v2, Xo, Yo, GMP)
                Dim path = New Drawing2D.GraphicsPath()
                Dim ll As Point() = New Point(2) {}
                ll(0).X = v0.x
                ll(0).Y = v0.y
                ll(1).X = v1.x
                ll(1).Y = v1.y
                ll(2).X = v2.x
                ll(2).Y = v2.y
                path.AddPolygon(ll)
                g.DrawPath(New Pen(gradient.PerimeterColor), path)
            End If
        End Sub
#End Region
        ''' <summary>
        ''' Sets MinVal, MaxVal and DIV for inclinometer and topographic maps. The range always
        ''' includes zero and can be widened by included inclinometer zones. It is then snapped
        ''' outward to whole tick steps, with at most about twenty ticks.
        ''' </summary>
        Public Sub SetMaxMinVals(ByRef S As MOD_InclinoViewer.Saite, ByRef MyI As MODprojectInfo.ProjectInformation, ByVal OptForceZeroMin As Boolean, ByRef VAL_TYP As Int32)
            MaxVal = 0
            MinVal = 0

            ' Both ends start at 0, so all-positive values 2..7 still give a range of 0..7.
            For Each e As sTopoPoint In PT
                MaxVal = Math.Max(MaxVal, e.z)
                MinVal = Math.Min(MinVal, e.z)
            Next

            ' Zone values widen the range beyond the plotted points: type 4 raises only MaxVal
            ' with RotA_ABS, and 102 and 103 widen both ends with Xpos or Ypos. Other types use
            ' the points alone.
            Select Case VAL_TYP
                Case 4
                    For Each AXIS In S.Inclinometers
                        If AXIS.IncludeInReport Then
                            For Each QU In AXIS.MyZones
                                MaxVal = Math.Max(MaxVal, QU.RotA_ABS)

                            Next
                        End If
                    Next
                Case 102
                    For Each AXIS In S.Inclinometers
                        If AXIS.IncludeInReport Then
                            For Each QU In AXIS.MyZones
                                MaxVal = Math.Max(MaxVal, QU.Xpos)
                                MinVal = Math.Min(MinVal, QU.Xpos)
                            Next
                        End If
                    Next

                Case 103
                    For Each AXIS In S.Inclinometers
                        If AXIS.IncludeInReport Then
                            For Each QU In AXIS.MyZones
                                MaxVal = Math.Max(MaxVal, QU.Ypos)
                                MinVal = Math.Min(MinVal, QU.Ypos)
                            Next
                        End If
                    Next

            End Select


            ' A flat range, e.g. every value 0, becomes 0..1, so the divisions below are never by
            ' zero.
            If MaxVal = MinVal Then
                MaxVal += 1.0
            End If

            'set unit divs
            DIV = ReturnDisplacementDiv(S)

            'SET DIVISION WRT UNIT
            Dim Divz As Int32 = (MaxVal - MinVal) / DIV
            ' With too many base steps, DIV becomes the largest multiple of the base step not
            ' above range/20. Example: range 0..40 with base 0.25 gives Divz 160, then Int(2 /
            ' 0.25) * 0.25 = 2, i.e. 20 ticks. Since Divz exceeds 20, the multiple is at least one
            ' base step, so DIV stays positive.
            If Divz > 20 Then
                Dim xPosSz As Double = (MaxVal - MinVal) / 20
                DIV = Int(xPosSz / DIV) * DIV
            End If
            ' Int rounds toward negative infinity, so a negative minimum moves further down:
            ' MinVal -3.3 with DIV 2 becomes -4, and 3.3 becomes 2.
            MinVal = Int(MinVal / DIV) * DIV 'TRONCA MINIMO
            ' Forcing comes after flooring. The next step always lifts MaxVal one whole step above
            ' its floor, so 40 with DIV 2 becomes 42.
            If OptForceZeroMin Then MinVal = 0.0 'DIAGRAMMA DEFORMAZIONI TUTTE POSITIVE VALORI ABS

            'TRONCA AD UNITA MASSIMA SUCCESSIVA
            MaxVal = (Int(MaxVal / DIV) + 1) * DIV

        End Sub

        ''' <summary>
        ''' Writes each point's value, rounded to two decimals, followed by ReturnDisplacementDiv of
        ''' MOD_InclinoViewer.MySite, beside its local position.
        ''' </summary>
        Public Sub DrawPTpoint(ByRef gr As Graphics, ByRef MyFont As Font, ByRef Xo As Int32, ByRef Yo As Int32, ByRef MyG As MODgraphs.GraphSetting)
            Dim x, y, ac As Int32
            Dim txt As String
            Dim txt2 As String = ""
            Dim TXTDIV As String = " " & ReturnDisplacementDiv(MOD_InclinoViewer.MySite)
            ac = 2
            For Each a In PT
                ' Uses the same transform as AdjustVertex, plus 5 px right and 10 px down so the
                ' text does not cover the point.
                x = Xo + (a.x - MyG.Xmin) * MyG.ScaleX + 5
                y = Yo + (MyG.Ymax - a.y) * MyG.ScaleY + 10

                txt = txt2 & Math.Round(a.z, ac) & TXTDIV

                gr.DrawString(txt, MyFont, Brushes.Black, x, y)
            Next
        End Sub
        ''' <summary>
        ''' Map version of DrawPTpoint: PT x and y are read as longitude and latitude and projected
        ''' by the control, with the same offsets and text.
        ''' </summary>
        Public Sub DrawPTpointGMAP(ByRef gr As Graphics, ByRef MyFont As Font, ByRef MyG As GMap.NET.WindowsForms.GMapControl)
            Dim x, y, ac As Int32
            Dim txt As String
            Dim txt2 As String = ""
            Dim TXTDIV As String = " " & ReturnDisplacementDiv(MOD_InclinoViewer.MySite)
            ac = 2
            For Each a In PT
                Dim pt1 As New GMap.NET.PointLatLng
                pt1.Lng = a.x
                pt1.Lat = a.y
                x = MyG.FromLatLngToLocal(pt1).X + 5
                y = MyG.FromLatLngToLocal(pt1).Y + 10

                txt = txt2 & Math.Round(a.z, ac) & TXTDIV

                gr.DrawString(txt, MyFont, Brushes.Black, x, y)
            Next
        End Sub
        ''' <summary>
        ''' Draws a translucent disc per point whose diameter and colour scale with its value, at
        ''' most MAX_SIZE_PIXELS. With UseZeroPTforsizeReference the scale is |z| over the larger of
        ''' |MaxVal| and |MinVal|; otherwise it is z's position between MinVal and MaxVal, so the
        ''' minimum gets a zero-size disc. Example: MinVal -4, MaxVal 10, z -2, MAX_SIZE_PIXELS 50
        ''' gives 0.2 and a 10 px disc, or 2/14 and a 7 px disc. TransparentCol is the alpha, which
        ''' Color.FromArgb requires to be 0..255.
        ''' </summary>
        Public Sub DrawPTpointGMAP_CircleFillGraph(ByRef gr As Graphics, ByRef MyFont As Font, ByRef MyG As GMap.NET.WindowsForms.GMapControl, iR As Integer, ByRef TransparentCol As Int32, ByRef MAX_SIZE_PIXELS As Int32, ByRef UseZeroPTforsizeReference As Boolean)

            Dim x, y As Int32
            Dim rad As Double
            Dim cx, cy As Int32
            If UseZeroPTforsizeReference Then
                For Each a In PT
                    Dim pt1 As New GMap.NET.PointLatLng
                    pt1.Lng = a.x
                    pt1.Lat = a.y
                    x = MyG.FromLatLngToLocal(pt1).X
                    y = MyG.FromLatLngToLocal(pt1).Y

                    rad = Math.Abs(a.z - 0.0) / Math.Max(Math.Abs(MaxVal), Math.Abs(MinVal))

                    Dim xR As Int32 = rad * MAX_SIZE_PIXELS
                    Dim rCol As Color = interpolatedColor(rad)
                    Dim SB As New SolidBrush(Color.FromArgb(TransparentCol, rCol))
                    ' Offsets by half the diameter so the disc is centred on the projected point.
                    cx = x - xR / 2
                    cy = y - xR / 2
                    gr.FillEllipse(SB, cx, cy, xR, xR)
                Next
            Else
                For Each a In PT
                    Dim pt1 As New GMap.NET.PointLatLng
                    pt1.Lng = a.x
                    pt1.Lat = a.y
                    x = MyG.FromLatLngToLocal(pt1).X
                    y = MyG.FromLatLngToLocal(pt1).Y

                    rad = (a.z - MinVal) / (MaxVal - MinVal)

                    Dim xR As Int32 = rad * MAX_SIZE_PIXELS
                    Dim rCol As Color = interpolatedColor(rad)
                    Dim SB As New SolidBrush(Color.FromArgb(TransparentCol, rCol))
                    cx = x - xR / 2
                    cy = y - xR / 2
                    gr.FillEllipse(SB, cx, cy, xR, xR)
                Next
            End If

        End Sub


        ''' <summary>
        ''' Outline counterpart of the disc drawer for one value val at pt1, drawn with a 2 px pen;
        ''' the size and colour rules match DrawPTpointGMAP_CircleFillGraph.
        ''' </summary>
        Public Sub DrawPTpointGMAP_CircleNoFill(ByRef gr As Graphics, ByRef MyFont As Font, ByRef MyG As GMap.NET.WindowsForms.GMapControl, ByRef TransparentCol As Int32, ByRef MyColor As Color, ByRef val As Double, ByRef MAX_SIZE_PIXELS As Int32, ByRef UseZeroPTforsizeReference As Boolean, ByRef pt1 As GMap.NET.PointLatLng)
            Dim x, y As Int32
            Dim rad As Double
            Dim cx, cy As Int32
            If UseZeroPTforsizeReference Then
                x = MyG.FromLatLngToLocal(pt1).X
                y = MyG.FromLatLngToLocal(pt1).Y
                rad = Math.Abs(val - 0.0) / Math.Max(Math.Abs(MaxVal), Math.Abs(MinVal))
                Dim xR As Int32 = rad * MAX_SIZE_PIXELS
                Dim rCol As Color = interpolatedColor(rad)
                Dim pn As New Pen((Color.FromArgb(TransparentCol, rCol)), 2)
                cx = x - xR / 2
                cy = y - xR / 2
                gr.DrawEllipse(pn, cx, cy, xR, xR)
            Else
                x = MyG.FromLatLngToLocal(pt1).X
                y = MyG.FromLatLngToLocal(pt1).Y
                rad = (val - MinVal) / (MaxVal - MinVal)
                Dim xR As Int32 = rad * MAX_SIZE_PIXELS
                Dim rCol As Color = interpolatedColor(rad)
                Dim pn As New Pen((Color.FromArgb(TransparentCol, rCol)), 2)
                cx = x - xR / 2
                cy = y - xR / 2
                gr.DrawEllipse(pn, cx, cy, xR, xR)
            End If
        End Sub
#Region "LOCI"
        ''' <summary>
        ''' Base legend step for displacements: 5 when the site's UnitsDx is 2, otherwise 0.25.
        ''' SetMaxMinVals starts from it, and the point labels append it.
        ''' </summary>
        Public Shared Function ReturnDisplacementDiv(ByRef MyS As MOD_InclinoViewer.Saite) As Double
            If MyS.UnitsDx = 2 Then
                'micron  10-e6
                'mm      10-e3
                Return 5
            Else
                Return 0.25
            End If
        End Function
#End Region
    End Class
#End Region
#Region "CLASSES"
    ''' <summary>
    ''' One sample from an inclinometer, topographic target or sensor channel: local or world x/y,
    ''' LAT/LON and the value VAL. The shared generators below build lists of these, which
    ''' MovementPlanMap copies into PT, taking PT's z from VAL.
    ''' </summary>
    Public Class MoveDataPoint
        ''' <summary>
        ''' z holds the sensor elevation in GenerateListFromSiteSensors and a measured value in the
        ''' other generators.
        ''' </summary>
        Public x, y, z, Depth, LAT, LON As Double
        Public VAL As Double
        ''' <summary>
        ''' Set from a running counter: for inclinometers it is the index in s.Inclinometers, and
        ''' for topographic targets it is the count across all groups' measurement sets.
        ''' </summary>
        Public ItemIndex As Int32  'ID SCAX TUTTO
        Public Type As Int32  'ID SCAX TUTTO
        Public ItemName As String
        ''' <summary>
        ''' Collects one value per reported inclinometer at MyDepth. The reading chosen by
        ''' ReturnLastValidReadingIndex for DT supplies a depth array Z and a series: PolarDX for
        ''' types 4 and 7, Xpos for 102, Ypos for 103. Find_VALatX must return True for a point to
        ''' be added. Other types give an empty list.
        ''' </summary>
        Public Shared Function GenerateListFromSite(ByRef s As MOD_InclinoViewer.Saite, ByRef DT As Date, ByRef MyDepth As Double, ByRef VAL_TYP As Int32) As List(Of MoveDataPoint)
            Dim L As New List(Of MoveDataPoint)
            Dim uID As Int32 = -1
            Dim VV As Double
            For Each a In s.Inclinometers
                ' Incremented before the IncludeInReport check, so skipped inclinometers still use
                ' up an index and ItemIndex matches the array position.
                uID += 1
                If a.IncludeInReport Then
                    Dim ind As Int32 = a.ReturnLastValidReadingIndex(DT)
                    If ind >= 0 Then
                        Select Case VAL_TYP
                            Case 4, 7
                                If Mod_Math.Find_VALatX(a.Readings(ind).Z, a.Readings(ind).PolarDX, MyDepth, VV, 0) Then
                                    Dim ao As New MoveDataPoint
                                    ao.x = a.X_Point
                                    ao.y = a.Y_Point
                                    ao.z = VV 'QUI METTE IL BEARING
                                    ao.LAT = a.LAT
                                    ao.LON = a.LON
                                    ao.VAL = VV
                                    ao.ItemIndex = uID
                                    L.Add(ao)
                                End If
                            Case 102
                                If Mod_Math.Find_VALatX(a.Readings(ind).Z, a.Readings(ind).Xpos, MyDepth, VV, 0) Then
                                    Dim ao As New MoveDataPoint
                                    ao.x = a.X_Point
                                    ao.y = a.Y_Point
                                    ao.z = VV 'QUI METTE IL BEARING
                                    ao.LAT = a.LAT
                                    ao.LON = a.LON
                                    ao.VAL = VV
                                    ao.ItemIndex = uID
                                    L.Add(ao)
                                End If
                            Case 103
                                If Mod_Math.Find_VALatX(a.Readings(ind).Z, a.Readings(ind).Ypos, MyDepth, VV, 0) Then
                                    Dim ao As New MoveDataPoint
                                    ao.x = a.X_Point
                                    ao.y = a.Y_Point
                                    ao.z = VV 'QUI METTE IL BEARING
                                    ao.LAT = a.LAT
                                    ao.LON = a.LON
                                    ao.VAL = VV
                                    ao.ItemIndex = uID
                                    L.Add(ao)
                                End If
                        End Select
                    End If
                End If
            Next
            'COME GENERATE CONTOUR
            Return L
        End Function
        ''' <summary>
        ''' Collects each reported inclinometer's extreme over its whole profile at DT, instead of a
        ''' value at one depth.
        ''' </summary>
        Public Shared Function GenerateListFromSiteMaxVals(ByRef s As MOD_InclinoViewer.Saite, ByRef DT As Date, ByRef VAL_TYP As Int32) As List(Of MoveDataPoint)
            Dim L As New List(Of MoveDataPoint)
            Dim uID As Int32 = -1
            Dim maxBear, minBear As Double
            For Each a In s.Inclinometers
                uID += 1
                If a.IncludeInReport Then
                    Dim ind As Int32 = a.ReturnLastValidReadingIndex(DT)
                    If ind >= 0 Then
                        Select Case VAL_TYP
                            Case 4, 7
                                ' Types 4 and 7 use the maximum of PolarDX for both z and VAL.
                                Mod_Math.FindMaxMinOfArray(a.Readings(ind).PolarDX, maxBear, minBear)

                                Dim ao As New MoveDataPoint
                                ao.x = a.X_Point
                                ao.y = a.Y_Point
                                ao.z = maxBear
                                ao.LAT = a.LAT
                                ao.LON = a.LON
                                ao.VAL = maxBear
                                ao.ItemIndex = uID
                                ao.ItemName = a.Name
                                L.Add(ao)

                            Case 102
                                Mod_Math.FindMaxMinOfArray(a.Readings(ind).Xpos, maxBear, minBear)

                                Dim ao As New MoveDataPoint
                                Dim valZ As Double = maxBear
                                ' z takes the extreme with the larger magnitude: max 3 and min -5
                                ' give -5; max 6 and min -2 give 6.
                                If Math.Abs(minBear) > maxBear Then valZ = minBear
                                ao.x = a.X_Point
                                ao.y = a.Y_Point
                                ao.z = valZ
                                ao.LAT = a.LAT
                                ao.LON = a.LON
                                ao.VAL = minBear
                                ao.ItemIndex = uID
                                ao.ItemName = a.Name
                                L.Add(ao)

                            Case 103
                                Mod_Math.FindMaxMinOfArray(a.Readings(ind).Ypos, maxBear, minBear)
                                Dim valZ As Double = maxBear
                                If Math.Abs(minBear) > maxBear Then valZ = minBear
                                Dim ao As New MoveDataPoint
                                ao.x = a.X_Point
                                ao.y = a.Y_Point
                                ao.z = valZ
                                ao.LAT = a.LAT
                                ao.LON = a.LON
                                ao.VAL = minBear
                                ao.ItemIndex = uID
                                ao.ItemName = a.Name
                                L.Add(ao)
                        End Select
                    End If
                End If
            Next
            'COME GENERATE CONTOUR
            Return L
        End Function
        ''' <summary>
        ''' Collects one value per topographic measurement set not excluded from the report, using
        ''' the measurement GetLastMeasurementBeforeTime returns for DT; Nothing skips the set. Each
        ''' point is placed at its initial position transformed to world coordinates. Displacements
        ''' are scaled by UnitZ: 12, or 1000 when GeneralInfo.UnitSystem is above 1.
        ''' </summary>
        Public Shared Function GenerateListFromSiteTopoMaxVals(ByRef s As MOD_InclinoViewer.Saite, ByRef DT As Date, ByRef VAL_TYP As Int32) As List(Of MoveDataPoint)
            Dim L As New List(Of MoveDataPoint)
            Dim UID As Int32 = -1
            Dim UnitZ As Double = 12.0
            If s.GeneralInfo.UnitSystem > 1 Then UnitZ = 1000.0

            For Each topoGroup In s.TopoMonitoringGroups
                For Each LL As TopoMeasurementSet In topoGroup.Measurements
                    ' Counts every measurement set in every group, excluded ones too.
                    UID += 1
                    If LL.ExcludeFromReport = False Then
                        Dim lastMeasure = LL.GetLastMeasurementBeforeTime(DT)
                        If lastMeasure IsNot Nothing Then
                            Select Case VAL_TYP
                                Case 4, 7
                                    Dim ao As New MoveDataPoint
                                    Dim opt = topoGroup.GeoRef.TransformLocalCoordsToWorld(LL.InitialPosition)

                                    ao.x = opt.x
                                    ao.y = opt.y
                                    ' Horizontal magnitude: displacement x 0.003 and y 0.004 give
                                    ' 0.005, times UnitZ 1000 gives 5.
                                    Dim val As Double = Math.Sqrt(lastMeasure.Displacement.x ^ 2 + lastMeasure.Displacement.y ^ 2) * UnitZ
                                    ao.z = val

                                    ao.LAT = LL.Latitude
                                    ao.LON = LL.Longitude
                                    ao.VAL = val
                                    ao.ItemName = LL.Name
                                    ao.ItemIndex = UID
                                    L.Add(ao)

                                Case 102
                                    Dim ao As New MoveDataPoint
                                    Dim opt = topoGroup.GeoRef.TransformLocalCoordsToWorld(LL.InitialPosition)

                                    ao.x = opt.x
                                    ao.y = opt.y
                                    ' Types 102 and 103 use the absolute x or y displacement, so
                                    ' these topographic values are never negative.
                                    Dim val As Double = Math.Abs(lastMeasure.Displacement.x) * UnitZ
                                    ao.z = val
                                    ao.LAT = LL.Latitude
                                    ao.LON = LL.Longitude
                                    ao.VAL = val
                                    ao.ItemIndex = UID
                                    ao.ItemName = LL.Name
                                    L.Add(ao)
                                Case 103
                                    Dim ao As New MoveDataPoint
                                    Dim opt = topoGroup.GeoRef.TransformLocalCoordsToWorld(LL.InitialPosition)

                                    ao.x = opt.x
                                    ao.y = opt.y
                                    Dim val As Double = Math.Abs(lastMeasure.Displacement.y) * UnitZ
                                    ao.z = val
                                    ao.LAT = LL.Latitude
                                    ao.LON = LL.Longitude
                                    ao.VAL = val
                                    ao.ItemName = LL.Name
                                    ao.ItemIndex = UID
                                    L.Add(ao)
                                Case 105
                                    Dim ao As New MoveDataPoint
                                    Dim opt = topoGroup.GeoRef.TransformLocalCoordsToWorld(LL.InitialPosition)

                                    ao.x = opt.x
                                    ao.y = opt.y
                                    ' The sign is flipped: a z displacement of -0.002 with UnitZ
                                    ' 1000 gives 2.
                                    Dim val As Double = (-lastMeasure.Displacement.z) * UnitZ
                                    ao.z = val
                                    ao.LAT = LL.Latitude
                                    ao.LON = LL.Longitude
                                    ao.VAL = val
                                    ao.ItemIndex = UID
                                    ao.ItemName = LL.Name
                                    L.Add(ao)


                                ' Type 104 adds no point.
                                Case 104

                            End Select

                        End If
                    End If

                Next
            Next
            'COME GENERATE CONTOUR
            Return L
        End Function

        ''' <summary>
        ''' Collects values of sensor channels whose type is in VAL_CHANNEL_TYPES and whose
        ''' elevation lies in MyELmin..MyELmax inclusive, on the reading ReturnReadingIndexOnDate
        ''' picks for DT. TYP_VAL_RETURN chooses VALUE (0), DELTA (1), RAW (2) or a processed result
        ''' (3). With CheckPreviousPT, a point at the same position as the last one added is merged
        ''' into it.
        ''' </summary>
        Public Shared Function GenerateListFromSiteSensors(ByRef s As MOD_InclinoViewer.Saite, ByRef DT As Date, ByRef MyELmax As Double, ByRef MyELmin As Double, ByRef VAL_CHANNEL_TYPES As List(Of Int32), ByRef TYP_VAL_RETURN As Int32, ByRef PROCESSED_DATA_TYPE As Int32, ByRef CheckPreviousPT As Boolean, ByRef USE_LAT_LONG As Boolean) As List(Of MoveDataPoint)
            Dim L As New List(Of MoveDataPoint)
            Dim uID As Int32 = -1
            Dim uD As Int32 = -1
            Dim VV As Double
            For Each SENS In s.Sensors
                uD += 1
                Dim CHAX As New List(Of Int32)
                ' Nothing means the sensor has none of the requested channel types, so it is
                ' skipped.
                CHAX = SENS.ReturnMatchingSensorIndexList(VAL_CHANNEL_TYPES)

                If CHAX IsNot Nothing Then
                    Dim ind As Int32 = SENS.ReturnReadingIndexOnDate(DT)
                    uID += 1
                    If ind >= 0 Then
                        VV = 0.0
                        For Each CxRD In CHAX
                            Dim elevation As Double = SENS.z
                            ' A channel with its own coordinates uses its own elevation and
                            ' position; otherwise the sensor's are used.
                            If SENS.Sensors(CxRD).HasCoordinates Then
                                elevation = SENS.Sensors(CxRD).z
                            End If
                            If elevation <= MyELmax And elevation >= MyELmin Then
                                Dim ao As New MoveDataPoint

                                Dim oPI_OK As Boolean = True
                                If SENS.Sensors(CxRD).HasCoordinates Then
                                    'sensore
                                    ao.x = SENS.Sensors(CxRD).x
                                    ao.y = SENS.Sensors(CxRD).y
                                    ao.z = SENS.Sensors(CxRD).z
                                    ao.LAT = SENS.Sensors(CxRD).LAT
                                    ao.LON = SENS.Sensors(CxRD).LNG
                                Else
                                    'pozzo
                                    ao.x = SENS.x
                                    ao.y = SENS.y
                                    ao.z = SENS.z
                                    ao.LAT = SENS.LAT
                                    ao.LON = SENS.LNG
                                End If

                                Select Case TYP_VAL_RETURN
                                    Case 0
                                        VV = SENS.Readings(ind).READ(CxRD).VALUE

                                    Case 1
                                        VV = SENS.Readings(ind).READ(CxRD).DELTA

                                    Case 2
                                        VV = SENS.Readings(ind).READ(CxRD).RAW
                                    Case 3
                                        'extract dal vvar
                                        Dim PROC_AX As New List(Of Integer)
                                        ' Among processed results of PROCESSED_DATA_TYPE, the one
                                        ' tied to this channel wins. Without such a match the
                                        ' largest absolute value among them is used. With no list
                                        ' at all the channel is skipped.
                                        PROC_AX = SENS.ReturnListOfMatchingProcessedResults(PROCESSED_DATA_TYPE)
                                        If PROC_AX Is Nothing Then
                                            oPI_OK = False
                                        Else
                                            oPI_OK = False
                                            For Each PROX In PROC_AX
                                                If SENS.ProcessedData(PROX).MatchingChannel = CxRD Then
                                                    oPI_OK = True
                                                    VV = SENS.ProcessedData(PROX).val(ind)
                                                    Exit For
                                                End If
                                            Next
                                            If oPI_OK = False Then
                                                For Each PROX In PROC_AX
                                                    ' Takes the largest absolute value, compared also
                                                    ' with VV's current value, which was last reset to 0
                                                    ' at the start of this sensor.
                                                    VV = Math.Max(VV, Math.Abs(SENS.ProcessedData(PROX).val(ind)))
                                                Next
                                                oPI_OK = True
                                            End If
                                        End If
                                End Select

                                If oPI_OK Then
                                    ao.VAL = VV
                                    ao.ItemIndex = uID
                                    ' Merging looks only at the last point in L, so equal
                                    ' positions separated by another position stay separate. The
                                    ' kept point's signed VAL is replaced only by a larger
                                    ' magnitude: last -4, new 3 keeps -4; new -6 replaces it. The
                                    ' earlier point's other fields stay as they were.
                                    If CheckPreviousPT Then
                                        ' Position equality is tested on LAT/LON or on x/y,
                                        ' matching the coordinates the caller will plot.
                                        If USE_LAT_LONG Then
                                            If L.Count > 0 Then
                                                Dim indxLIST As Int32 = L.Count - 1
                                                'CHECK PRECEDENTE
                                                If L(indxLIST).LAT = ao.LAT And L(indxLIST).LON = ao.LON Then
                                                    Dim vn As Double = Math.Abs(ao.VAL)
                                                    Dim vs As Double = Math.Abs(L(indxLIST).VAL)
                                                    If vn > vs Then L(indxLIST).VAL = ao.VAL
                                                Else
                                                    L.Add(ao)
                                                End If
                                            Else
                                                L.Add(ao)
                                            End If
                                        Else
                                            If L.Count > 0 Then
                                                'CHECK PRECEDENTE
                                                Dim indxLIST As Int32 = L.Count - 1
                                                If L(indxLIST).x = ao.x And L(indxLIST).y = ao.y Then
                                                    Dim vn As Double = Math.Abs(ao.VAL)
                                                    Dim vs As Double = Math.Abs(L(indxLIST).VAL)
                                                    If vn > vs Then L(indxLIST).VAL = ao.VAL
                                                Else
                                                    L.Add(ao)
                                                End If
                                            Else
                                                L.Add(ao)
                                            End If
                                        End If
                                    Else
                                        L.Add(ao)
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            Next
            'COME GENERATE CONTOUR
            Return L
        End Function

    End Class
#End Region
End Module
End Namespace
