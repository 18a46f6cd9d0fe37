' Draws sensor symbols and floating time-series graph images onto design-section and project-plan
' views, and builds the curves those graphs show. The per-section entry points loop over each
' SensorConnector2D_Simple and pass it to a per-connector routine, which turns model coordinates
' into pixels using the GraphSetting offset, minimum and scale. GenerateGraphCurves fills a
' connector's GraphContainer from its linked sensors and may then append horizontal alert lines
' through AddApplicableAlertCurves. That must happen before the container is rendered, because
' rendering only reads the stored curves. Each draw rebuilds the GraphicsPath objects held on the
' connector or container so they match what was just painted.
Namespace DEEPEX2014
Module MOD_SensorConnectorDS_Drawing

    ''' <summary>
    ''' Holds only Shared methods, so it is used without an instance; all state lives on the
    ''' connectors, containers and settings passed in.
    ''' </summary>
    Public Class SensorConnectorDS_Drawing

        ''' <summary>
        ''' Draws the sensors of every connector in the section; exits early when MySite is Nothing
        ''' or the section has no connectors.
        ''' </summary>
        Public Shared Sub DrawToDesignSection(ByRef g As System.Drawing.Graphics, ByRef DS As DesignSection, ByRef MyS As Saite, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Zo As Integer) 'DRAWING ON DS VIEW!
            If MySite Is Nothing Then Exit Sub
            If DS.SensorConnects.Connectors.Count = 0 Then Exit Sub
            ' Each connector is drawn with the section's ProjectInfo, which is handed on to the
            ' sensor drawing call as its project information.
            For Each sl As SensorConnector2D_Simple In DS.SensorConnects.Connectors
                DrawToDesignSectionConnector(g, sl, MyS, MyG, Xo, Zo, DS.ProjectInfo)
            Next
        End Sub
        Public Shared Sub DrawToDesignSectionConnector(ByRef g As System.Drawing.Graphics, ByRef sl As SensorConnector2D_Simple, ByRef MyS As Saite, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Zo As Integer, ByRef MyI As ProjectInformation) 'DRAWING ON DS VIEW!
            ' The path is replaced rather than cleared, so shapes from an earlier draw never
            ' linger; it ends up holding only the outlines of channels drawn in this call.
            sl.MyDetect.GRP = New System.Drawing.Drawing2D.GraphicsPath

            For Each sc As SensorLocationConnection In sl.Connect.SENSOR_CONNECT
                ' Sensors are found by tag in MyS.Sensors; a tag with no match is skipped
                ' silently.
                Dim mySS As SensorCollection = SensorCollection.SelectSensorByTag(sc.SensorTag, MyS.Sensors)
                If mySS Is Nothing Then Continue For
                Dim sensName As String = mySS.Name
                If sc.ChannelIndex < 0 Then Continue For
                ' Only channel indexes inside the sensor's channel list are drawn, e.g. with three
                ' channels only 0, 1 and 2; a larger index is skipped rather than raising.
                If (sc.ChannelIndex <= mySS.Sensors.Count - 1) And (sc.ChannelIndex >= 0) Then
                    Dim mySSC As SensorChannel = mySS.Sensors(sc.ChannelIndex)
                    ' Model x becomes a pixel column by offsetting from Xmin and scaling: with Xo
                    ' = 10, Xmin = 100, x = 105 and ScaleX = 4, Xi = 10 + 5 * 4 = 30, rounded to
                    ' Integer on assignment.
                    Dim Xi As Integer = Xo + (sc.N3.x - MyG.Xmin) * MyG.ScaleX
                    ' The vertical axis is flipped by measuring down from Ymax, because screen y
                    ' grows downward: with Zo = 10, Ymax = 50, z = 45 and ScaleY = 4, Yi = 10 + 5
                    ' * 4 = 30, so a higher z appears higher on screen.
                    Dim Yi As Integer = Zo + (MyG.Ymax - sc.N3.z) * MyG.ScaleY
                    Dim ShapeType As Integer = mySS.ReturnDrawShapeType
                    Dim Clr As Color = mySS.ReturnFillColor

                    Dim graph As New Drawing2D.GraphicsPath
                    mySS.DrawPositionedSensorChannelPlanAtSpecifiedPixels(g, mySSC, MyG.ScaleX, Xi, Yi, 0, 15, MyG, MyI, ShapeType, True, Clr, True, graph, 0)
                    ' The channel's shape, written into the fresh path by the call above, is
                    ' appended unconnected (False), so each outline stays a separate figure.
                    sl.MyDetect.GRP.AddPath(graph, False)
                End If

            Next
        End Sub

        Public Shared Sub GenerateGraphCurvesForDS(ByRef DS As DesignSection, ByRef MyS As Saite)
            For Each sl As SensorConnector2D_Simple In DS.SensorConnects.Connectors
                GenerateGraphCurves(sl, MyS)
            Next
        End Sub
        Public Shared Sub GenerateGraphCurves(ByRef sl As SensorConnector2D_Simple, ByRef MyS As Saite)
            ' Curves are cleared first, so calling this again rebuilds the graph instead of
            ' duplicating curves.
            sl.MyGraph.Curves.Clear()
            Dim MyC As New List(Of SensorCollection)
            ' MyTYPE stays -1 unless a case that sets it is met; with several sensors it keeps the
            ' value from the last such sensor, and it decides below whether alert lines are added.
            Dim MyTYPE As Integer = -1
            ' TextTage is handed to each generator and then used for the graph titles, so the
            ' titles show whatever it holds after those calls.
            Dim TextTage As String
            For Each sc As SensorLocationConnection In sl.Connect.SENSOR_CONNECT
                Dim mySS As SensorCollection = SensorCollection.SelectSensorByTag(sc.SensorTag, MyS.Sensors)
                If mySS Is Nothing Then Continue For
                ' The sensor is recorded before its type is examined, so types that add no curves,
                ' such as 3, still count toward MyC and can be MyC(0) below.
                MyC.Add(mySS)
                Select Case mySS.GeneralType
                    Case Is = 1 'signifies tuilt meter
                        Dim IONES As New List(Of Integer)
                        IONES.Add(2)
                        IONES.Add(3)
                        IONES.Add(4)
                        Dim NoChannel As Integer
                        ' Channels 2, 3 and 4 are charted; NoChannel starts at 0 and is
                        ' incremented before each call, so the generator receives 1, 2 and 3
                        ' alongside them.
                        For Each i As Integer In IONES
                            NoChannel += 1 'signifies the channel of the tilt-metemr
                            Dim Crv As GraphCurve = SensorGraphGenerator.GenerateTiltMeterGraph(mySS, i, TextTage, NoChannel)
                            ' A generator result of Nothing is skipped, so a channel without data
                            ' adds no curve.
                            If Crv IsNot Nothing Then
                                sl.MyGraph.Curves.Add(Crv)
                            End If
                        Next

                        ' Tilt graphs get a fixed title built from Mod_Math.GREEK_DELTA instead of
                        ' TextTage.
                        sl.MyGraph.Title = Mod_Math.GREEK_DELTA & ".tilt (deg)"
                        sl.MyGraph.yTitle = Mod_Math.GREEK_DELTA & ".tilt (deg)"
                        ' The values given to MyTYPE (2, 6, 9, 8) equal the first channel index
                        ' charted in that case and are passed to the alert lookup as the graph
                        ' type.
                        MyTYPE = 2
                    Case Is = 2 'signifies load cell
                        Dim IONES As New List(Of Integer)
                        IONES.Add(6)

                        For Each i As Integer In IONES
                            Dim Crv As GraphCurve = SensorGraphGenerator.GenerateLoadCellGraph(mySS, i, TextTage)
                            If Crv IsNot Nothing Then
                                sl.MyGraph.Curves.Add(Crv)
                            End If
                        Next

                        sl.MyGraph.Title = TextTage
                        sl.MyGraph.yTitle = TextTage
                        MyTYPE = 6
                    Case Is = 3 'signifies piezometer
                        ' Continue For moves straight to the next sensor, so this type adds no
                        ' curves and leaves the titles and MyTYPE untouched.
                        Continue For
                    Case Is = 4 'signifies pressure cells
                        Dim IONES As New List(Of Integer)
                        IONES.Add(9)

                        For Each i As Integer In IONES
                            Dim Crv As GraphCurve = SensorGraphGenerator.GenereatePressureCellGraphs(mySS, i, TextTage)
                            If Crv IsNot Nothing Then
                                sl.MyGraph.Curves.Add(Crv)
                            End If
                        Next

                        sl.MyGraph.Title = TextTage
                        sl.MyGraph.yTitle = TextTage
                        MyTYPE = 9
                    Case Is = 5 'signifies water level gauge
                        Dim IONES As New List(Of Integer)
                        IONES.Add(16)

                        For Each i As Integer In IONES
                            ' This generator returns a list of curves; each is added in order, and
                            ' a Nothing list adds nothing.
                            Dim MyCurves As List(Of GraphCurve) = SensorGraphGenerator.GenerateWaterLevelGraph(mySS, i, TextTage)
                            If MyCurves IsNot Nothing Then
                                For Each Crv As GraphCurve In MyCurves
                                    sl.MyGraph.Curves.Add(Crv)
                                Next
                            End If
                        Next

                        ' This case does not set MyTYPE, so on its own it produces no alert lines.
                        sl.MyGraph.Title = TextTage
                        sl.MyGraph.yTitle = TextTage
                    Case Is = 6 'signifies crackmeters
                        Dim IONES As New List(Of Integer)
                        IONES.Add(8)

                        For Each i As Integer In IONES
                            Dim Crv As GraphCurve = SensorGraphGenerator.GenerateCrackMeterGraph(mySS, i, TextTage)
                            If Crv IsNot Nothing Then
                                sl.MyGraph.Curves.Add(Crv)
                            End If
                        Next

                        sl.MyGraph.Title = TextTage
                        sl.MyGraph.yTitle = TextTage
                        MyTYPE = 8
                    Case Is = 7 'signifies extensometers
                        Dim IONES As New List(Of Integer)
                        IONES.Add(11)
                        IONES.Add(12)

                        For Each i As Integer In IONES
                            Dim MyCurves As List(Of GraphCurve) = SensorGraphGenerator.GenerateExtensometerGraph(mySS, i, TextTage)
                            If MyCurves IsNot Nothing Then
                                For Each Crv As GraphCurve In MyCurves
                                    sl.MyGraph.Curves.Add(Crv)
                                Next
                            End If
                        Next

                        sl.MyGraph.Title = TextTage
                        sl.MyGraph.yTitle = TextTage

                    Case Is = 8 'signifies strain (Thermistors)
                        Dim IONES As New List(Of Integer)
                        IONES.Add(0)

                        For Each i As Integer In IONES
                            Dim TextTage2 As Boolean = False
                            ' This generator takes a Boolean instead of TextTage, so the titles
                            ' set just after reuse whatever TextTage held from earlier sensors.
                            Dim MyCurves As List(Of GraphCurve) = SensorGraphGenerator.GenerateThermalStringVsDateGraphs(mySS, i, TextTage2)
                            If MyCurves IsNot Nothing Then
                                For Each Crv As GraphCurve In MyCurves
                                    sl.MyGraph.Curves.Add(Crv)
                                Next
                            End If
                        Next

                        sl.MyGraph.Title = TextTage
                        sl.MyGraph.yTitle = TextTage

                    Case Is = 9 'signifies rebars / bridge monitoring
                        Dim IONES As New List(Of Integer)
                        IONES.Add(13)

                        For Each i As Integer In IONES
                            ' Type 9 charts channel 13 through the same extensometer generator
                            ' used for type 7, and like it leaves MyTYPE unchanged.
                            Dim MyCurves As List(Of GraphCurve) = SensorGraphGenerator.GenerateExtensometerGraph(mySS, i, TextTage)
                            If MyCurves IsNot Nothing Then
                                For Each Crv As GraphCurve In MyCurves
                                    sl.MyGraph.Curves.Add(Crv)
                                Next
                            End If
                        Next

                        sl.MyGraph.Title = TextTage
                        sl.MyGraph.yTitle = TextTage
                    Case Is = 10
                        ' Unlike the other cases, a single fixed channel 18 is charted directly,
                        ' without a loop.
                        Dim ChannelIndex As Integer = 18
                        Dim Crv As GraphCurve = SensorGraphGenerator.GenerateSloughGraphCurve(mySS, ChannelIndex, TextTage)
                        If Crv IsNot Nothing Then
                            sl.MyGraph.Curves.Add(Crv)
                        End If
                        sl.MyGraph.Title = TextTage
                        sl.MyGraph.yTitle = TextTage

                    Case Is = 11 'signifies convergence sensor
                        Dim IONES As New List(Of Integer)
                        IONES.Add(8)

                        For Each i As Integer In IONES
                            ' Convergence sensors chart channel 8, returned as a list of curves;
                            ' MyTYPE is not set here.
                            Dim MyCurves As List(Of GraphCurve) = SensorGraphGenerator.GenerateConvergenceGraphs(mySS, i, TextTage)
                            If MyCurves IsNot Nothing Then
                                For Each Crv As GraphCurve In MyCurves
                                    sl.MyGraph.Curves.Add(Crv)
                                Next
                            End If
                        Next

                        sl.MyGraph.Title = TextTage
                        sl.MyGraph.yTitle = TextTage
                    Case Is = 12 'signifies rebar
                        Dim IONES As New List(Of Integer)
                        IONES.Add(15)

                        For Each i As Integer In IONES
                            Dim MyCurves As List(Of GraphCurve) = SensorGraphGenerator.GenerateRebarGraphVsDate(mySS, i, TextTage)
                            If MyCurves IsNot Nothing Then
                                For Each Crv As GraphCurve In MyCurves
                                    sl.MyGraph.Curves.Add(Crv)
                                Next
                            End If
                        Next

                        sl.MyGraph.Title = TextTage
                        sl.MyGraph.yTitle = TextTage
                    Case Is = 13 'signifies tiltrod
                        Dim IONES As New List(Of Integer)
                        IONES.Add(8)

                        For Each i As Integer In IONES
                            ' Tiltrods share the crackmeter generator and channel 8 with type 6,
                            ' but do not set MyTYPE.
                            Dim Crv As GraphCurve = SensorGraphGenerator.GenerateCrackMeterGraph(mySS, i, TextTage)
                            If Crv IsNot Nothing Then
                                sl.MyGraph.Curves.Add(Crv)
                            End If
                        Next

                        sl.MyGraph.Title = TextTage
                        sl.MyGraph.yTitle = TextTage
                End Select
            Next
            ' Alert lines need at least one sensor and a graph type; the sensor type passed is
            ' that of the first sensor found, even when later sensors differ. And evaluates both
            ' sides, but MyC(0) is only read inside.
            If MyC.Count > 0 And MyTYPE >= 0 Then
                AddApplicableAlertCurves(sl, MyTYPE, MyC, MyC(0).GeneralType, MyS)
            End If
        End Sub


        Public Shared Sub AddApplicableAlertCurves(ByRef sl As SensorConnector2D_Simple, ByRef TYPE_GRAPH As Integer, ByRef L As List(Of SensorCollection), ByRef SENSOR_TYPE As Integer, ByRef MyS As Saite)
            ' Forwards to the overload below with the SensorAlerts list; MyS itself is not used.
            AddApplicableAlertCurves(sl, TYPE_GRAPH, L, SENSOR_TYPE, SensorAlerts)
        End Sub

        Public Shared Sub AddApplicableAlertCurves(ByRef sl As SensorConnector2D_Simple, ByRef TYPE_GRAPH As Integer, ByRef L As List(Of SensorCollection), ByRef SENSOR_TYPE As Integer, ByRef SA As List(Of SensorChannelAlert))
            'create a single List(Of string) list to determine if any alert is applicable
            Dim LSTR As New List(Of Integer)
            ' The lookup returns positions in SA of the alerts that apply to this graph type,
            ' sensor list and sensor type; an empty result means nothing is drawn.
            LSTR = SensorGraphGenerator.ListOfApplicableAlerts(TYPE_GRAPH, L, SENSOR_TYPE, SA)

            If LSTR.Count = 0 Then Exit Sub

            'identify the minimum/maximum values of the X values from the graph
            Dim MinX, MaxX As Double
            Dim MinMaxSet As Boolean
            ' The span comes from each curve's first and last x value, which assumes ascending x
            ' values; curves spanning 10–20 and 15–30 give 10 to 30. An empty xValues array raises
            ' here, and with no curves MinX and MaxX stay 0.
            For Each Ctmp As GraphCurve In sl.MyGraph.Curves
                If MinMaxSet Then
                    MinX = Math.Min(MinX, Ctmp.xValues(0))
                    MaxX = Math.Max(MaxX, Ctmp.xValues(Ctmp.xValues.Length - 1))
                Else
                    MinMaxSet = True
                    MinX = Ctmp.xValues(0)
                    MaxX = Ctmp.xValues(Ctmp.xValues.Length - 1)
                End If
            Next

            'plot a horizontal line for each of the alert applicable
            For Each ix As Integer In LSTR
                Dim alert As SensorChannelAlert = SA(ix)
                Dim C As GraphCurve = Nothing
                ' Two-element arrays: every alert becomes a flat line at alert.VALUE across the
                ' whole data span, e.g. VALUE 5 over 10 to 30 draws from (10, 5) to (30, 5).
                Dim xlist(1), ylist(1) As Double

                ylist(0) = alert.VALUE
                ylist(1) = alert.VALUE
                xlist(0) = MinX
                xlist(1) = MaxX
                C = New GraphCurve("Alert: " & alert.NAME, alert.MyColor, xlist, ylist)
                C.Width = 1
                C.Symbol = ZedGraph.SymbolType.Square
                ' The marker is hidden, so only the one-pixel line shows even though a symbol type
                ' is set.
                C.ShowMarker = False
                sl.MyGraph.Curves.Add(C)
            Next



        End Sub

        Public Shared Sub DrawSensorContainersOnModel(ByRef g As System.Drawing.Graphics, ByRef s2 As SensorConnectorDS, ByRef DS As DesignSection, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Zo As Integer)
            ' Exits for a missing or empty connector list; invisible containers are skipped one by
            ' one below.
            If s2.Connectors Is Nothing Then Exit Sub
            If s2.Connectors.Count = 0 Then Exit Sub
            For Each connector As SensorConnector2D_Simple In s2.Connectors
                Dim GC As GraphContainer = connector.MyGraph
                If GC.IsVisible = False Then Continue For
                ' Any failure while placing or rendering one container, such as a zero-sized
                ' bitmap, is swallowed so the remaining containers still draw.
                Try
                    Dim Upperleft As System.Drawing.RectangleF
                    ' PositionType picks how GC.x and GC.y are read; any other value leaves
                    ' Upperleft at (0, 0).
                    Select Case GC.PositionType
                        Case 0 'using model/world coordinates
                            ' Model coordinates map the same way as sensor symbols, then move 50
                            ' pixels right so the graph sits beside its anchor point.
                            Upperleft.X = Xo + ((GC.x - MyG.Xmin) * MyG.ScaleX) + 50 'put a little shift to the right
                            Upperleft.Y = Zo + ((MyG.Ymax - GC.y) * MyG.ScaleY)
                        Case 1 'use display window 
                            ' In display mode GC.x and GC.y are already pixels.
                            Upperleft.X = GC.x
                            Upperleft.Y = GC.y
                        Case 2 'use percent of graph width
                            ' Percent mode measures across ProjectInfo's Left–Right span: with
                            ' Left = 0, Right = 200 and GC.x = 25 the anchor is model x 50, then
                            ' converted with Xmin and ScaleX.
                            Upperleft.X = Xo + (((DS.ProjectInfo.Left + ((DS.ProjectInfo.Right - DS.ProjectInfo.Left) * GC.x / 100)) - MyG.Xmin) * MyG.ScaleX)
                            ' The vertical percent is measured down from ProjectInfo.Top: with Top
                            ' = 100, Bottom = 0 and GC.y = 10 the anchor is model y 90.
                            Upperleft.Y = Zo + ((MyG.Ymax - (DS.ProjectInfo.Top - ((DS.ProjectInfo.Top - DS.ProjectInfo.Bottom) * GC.y / 100))) * MyG.ScaleY)
                    End Select

                    'get graph image
                    Dim Myimage As System.Drawing.Bitmap = GenerateGraphImageFromGraphContainer(GC, DS, MyG)
                    'insert graph 
                    GC.MyDetectPath.GRP = New System.Drawing.Drawing2D.GraphicsPath
                    ' The container's path was just reset and receives a rectangle matching the
                    ' drawn image's position and size, so it stays empty when no image is
                    ' produced.
                    If Myimage IsNot Nothing Then
                        g.DrawImage(Myimage, Upperleft.Location.X, Upperleft.Location.Y)
                        Upperleft.Width = Myimage.Width
                        Upperleft.Height = Myimage.Height
                        GC.MyDetectPath.GRP.AddRectangle(Upperleft)
                        ' The bitmap is disposed right after painting because a new one is built
                        ' on every draw.
                        Myimage.Dispose()
                    End If
                Catch ex As Exception

                End Try
            Next
        End Sub

        Public Shared Function GenerateGraphImageFromGraphContainer(ByRef gc As GraphContainer, ByRef DS As DesignSection, ByRef MyG As GraphSetting) As System.Drawing.Bitmap
            Dim M1 As New correlationControl.CorrelationValuePicker
            Dim WidthI, HeightI As Integer
            ' DimensionType chooses where the pixel size comes from; other values leave both at 0,
            ' which makes the Bitmap constructor throw.
            Select Case gc.DimensionType
                Case 1 'use pixels
                    WidthI = gc.WidthPixels
                    HeightI = gc.HeightPixels
                Case 2 'use percent of graph width
                    'find out width is equals to how many model units
                    WidthI = ((DS.ProjectInfo.Right - DS.ProjectInfo.Left) * MyG.ScaleX) * gc.WidthPercent / 100
                    ' Example: a section 200 units wide at ScaleX 2 with WidthPercent 30 gives 200
                    ' * 2 * 30 / 100 = 120 pixels.
                    HeightI = ((DS.ProjectInfo.Top - DS.ProjectInfo.Bottom) * MyG.ScaleY) * gc.HeightPercent / 100
                Case 0 'actual size based on model coordinates
                    ' Model-size mode scales lengths directly: WidthL 40 at ScaleX 2 gives 80
                    ' pixels.
                    WidthI = gc.WidthL * MyG.ScaleX
                    HeightI = gc.HeightL * MyG.ScaleY
            End Select

            Dim bmp2 As New Drawing.Bitmap(WidthI, HeightI)

            M1.Width = WidthI
            M1.Height = HeightI
            ' The chart control is 100 pixels narrower than the bitmap, but never below 50, so the
            ' area it does not cover stays white after the Clear below.
            M1.GraphControl.Width = Math.Max(WidthI - 100, 50)
            M1.GraphControl.Height = HeightI
            ' The Date type set here is overridden just below according to xAxisIsDate.
            M1.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Date 'sets the axis type
            M1.GraphControl.GraphPane.GraphObjList.Clear()
            M1.GraphControl.GraphPane.XAxis.Scale.MagAuto = False


            'SETS X AXIS
            If gc.xAxisIsDate Then
                M1.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Date 'sets the axis type
            Else
                M1.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Linear
            End If

            'Sets Y AXIS title
            If gc.yTitle IsNot Nothing Then
                M1.GraphControl.GraphPane.YAxis.Title.Text = gc.yTitle
            Else
                ' When yTitle is Nothing the axis title is left alone and a single space is
                ' written back into the container, so later renders see a non-null title.
                gc.yTitle = " "
            End If

            'sets X AXIS TITLE
            M1.GraphControl.GraphPane.XAxis.Title.Text = "Date"

            M1.cmbCurves.Visible = False
            M1.cmbCurves.Editable = False
            M1.showPanel(False)
            M1.GraphTitle = gc.Title
            For Each Crv As correlationControl.GraphCurve In gc.Curves
                Try
                    ' If the control's addCurve fails, the curve goes straight onto the ZedGraph
                    ' pane with its name, values and colour; a failure there is ignored too, so
                    ' one bad curve does not stop the rest.
                    M1.addCurve(Crv, False)
                Catch ex As Exception
                    Try
                        M1.GraphControl.GraphPane.AddCurve(Crv.CurveName, Crv.xValues, Crv.yValues, Crv.CurveColor)
                    Catch ex2 As Exception

                    End Try

                End Try

            Next
            ' ZoomOutAll resets the pane's zoom so the full data range shows before the image is
            ' taken.
            M1.GraphControl.ZoomOutAll(M1.GraphControl.GraphPane) 'sets and view the zoom all data
            M1.AutoSize = True
            M1.Refresh()
            ' The chart image is painted onto a white background at the requested size and framed
            ' in violet; the helper control, graphics and image are disposed, and only the bitmap
            ' is returned for the caller to dispose.
            Dim g1 As Graphics = Graphics.FromImage(bmp2)
            Dim iiA As Image = M1.GraphControl.GetImage()
            g1.Clear(Color.White)
            g1.DrawImage(iiA, 0, 0)
            g1.DrawRectangle(Pens.Violet, 0, 0, WidthI, HeightI)
            g1.Dispose() : iiA.Dispose() : M1.Dispose()
            Return bmp2
        End Function

        'drawing in project plan

        Public Shared Sub DrawSensorContainersOnProjectPlan(ByRef g As System.Drawing.Graphics, ByRef s2 As SensorConnectorDS, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Zo As Integer)
            ' Same flow as DrawSensorContainersOnModel, but positions and sizes come from
            ' GraphSetting extents instead of ProjectInfo, and model positions get no 50-pixel
            ' shift.
            If s2.Connectors Is Nothing Then Exit Sub
            If s2.Connectors.Count = 0 Then Exit Sub
            For Each connector As SensorConnector2D_Simple In s2.Connectors
                Dim GC As GraphContainer = connector.MyGraph
                If GC.IsVisible = False Then Continue For
                Try
                    Dim Upperleft As System.Drawing.RectangleF
                    Select Case GC.PositionType
                        Case 0 'using model/world coordinates
                            Upperleft.X = Xo + ((GC.x - MyG.Xmin) * MyG.ScaleX)
                            Upperleft.Y = Zo + ((MyG.Ymax - GC.y) * MyG.ScaleY)
                        Case 1 'use display window 
                            Upperleft.X = GC.x
                            Upperleft.Y = GC.y
                        Case 2 'use percent of graph width
                            ' Percent mode reduces to Xo + (Xmax - Xmin) * GC.x / 100 * ScaleX:
                            ' with Xmin 0, Xmax 400, GC.x 25 and ScaleX 2 the graph starts 200
                            ' pixels right of Xo.
                            Upperleft.X = Xo + ((MyG.Xmin + ((MyG.Xmax - MyG.Xmin) * GC.x / 100)) - MyG.Xmin) * MyG.ScaleX
                            ' Likewise this reduces to Zo + (Ymax - Ymin) * GC.y / 100 * ScaleY,
                            ' so the percentage is measured down from the top of the visible
                            ' range.
                            Upperleft.Y = Zo + (MyG.Ymax - (MyG.Ymax - ((MyG.Ymax - MyG.Ymin) * GC.y / 100))) * MyG.ScaleY
                    End Select

                    'get graph image
                    Dim Myimage As System.Drawing.Bitmap = GenerateGraphImageFromGraphContainer(GC, MyG)
                    'insert graph 
                    GC.MyDetectPath.GRP = New System.Drawing.Drawing2D.GraphicsPath
                    If Myimage IsNot Nothing Then
                        g.DrawImage(Myimage, Upperleft.Location.X, Upperleft.Location.Y)
                        Upperleft.Width = Myimage.Width
                        Upperleft.Height = Myimage.Height
                        GC.MyDetectPath.GRP.AddRectangle(Upperleft)
                        Myimage.Dispose()
                    End If
                Catch ex As Exception

                End Try
            Next
        End Sub


        Public Shared Function GenerateGraphImageFromGraphContainer(ByRef gc As GraphContainer, ByRef MyG As GraphSetting) As System.Drawing.Bitmap
            Dim M1 As New correlationControl.CorrelationValuePicker
            Dim WidthI, HeightI As Integer

            Select Case gc.DimensionType
                Case 1 'use pixels
                    WidthI = gc.WidthPixels
                    HeightI = gc.HeightPixels
                Case 2 'use percent of graph width
                    'find out width is equals to how many model units
                    WidthI = ((MyG.Xmax - MyG.Xmin) * MyG.ScaleX) * gc.WidthPercent / 100
                    ' Sizes come from the visible GraphSetting range: Ymax - Ymin = 100 at ScaleY
                    ' 3 with HeightPercent 50 gives 150 pixels.
                    HeightI = ((MyG.Ymax - MyG.Ymin) * MyG.ScaleY) * gc.HeightPercent / 100
                Case 0 'actual size based on model coordinates
                    WidthI = gc.WidthL * MyG.ScaleX
                    HeightI = gc.HeightL * MyG.ScaleY
            End Select

            Dim bmp2 As New Drawing.Bitmap(WidthI, HeightI)


            ' The control is kept at least 50 by 50 pixels, and the chart inside is 50 smaller in
            ' each direction with the same floor, even when the bitmap itself is smaller.
            M1.Width = Math.Max(WidthI, 50)
            M1.Height = Math.Max(HeightI, 50)
            M1.GraphControl.Width = Math.Max(WidthI - 50, 50)
            M1.GraphControl.Height = Math.Max(HeightI - 50, 50)
            M1.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Date 'sets the axis type
            M1.GraphControl.GraphPane.GraphObjList.Clear()
            M1.GraphControl.GraphPane.XAxis.Scale.MagAuto = False


            'SETS X AXIS

            If gc.xAxisIsDate Then
                M1.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Date 'sets the axis type
                M1.GraphControl.GraphPane.XAxis.Title.Text = "Date"
            Else
                M1.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Linear
                ' In Visual Basic comparing with "" also matches Nothing, so a missing x title
                ' becomes a single space.
                If gc.xTitle <> "" Then
                    M1.GraphControl.GraphPane.XAxis.Title.Text = gc.xTitle
                Else
                    M1.GraphControl.GraphPane.XAxis.Title.Text = " " 'ensures that the title is not lost
                End If
            End If

            'sets yAxe Title
            If gc.yTitle IsNot Nothing Then
                If gc.yTitle <> "" Then
                    M1.GraphControl.GraphPane.YAxis.Title.Text = gc.yTitle
                Else
                    M1.GraphControl.GraphPane.YAxis.Title.Text = " " 'ensures that the title is not lost
                End If
            End If


            M1.cmbCurves.Visible = False
            M1.cmbCurves.Editable = False
            M1.showPanel(False)
            M1.GraphTitle = gc.Title
            ' A Nothing curve list or entry is skipped; addCurve is called with one argument here,
            ' and any exception it raises reaches the caller's Try.
            If gc.Curves IsNot Nothing Then
                For Each Crv As correlationControl.GraphCurve In gc.Curves
                    If Crv Is Nothing Then Continue For
                    M1.addCurve(Crv)
                Next
            End If

            M1.AutoSize = True
            M1.Refresh()
            ' The painting and disposal steps match the other overload; the returned bitmap
            ' belongs to the caller.
            Dim g1 As Graphics = Graphics.FromImage(bmp2)
            Dim iiA As Image = M1.GraphControl.GetImage()
            g1.Clear(Color.White)
            g1.DrawImage(iiA, 0, 0)
            g1.DrawRectangle(Pens.Violet, 0, 0, WidthI, HeightI)
            g1.Dispose() : iiA.Dispose() : M1.Dispose()
            Return bmp2
        End Function

    End Class

End Module
End Namespace
