' Holds the shared display settings for a site plan drawn over a GMap control, and the routines
' that fill and draw its layers. DrawOnGMAP works out a world-coordinate window from the map's
' zoom and the site reference point. It then calls UpdateSitePlan, which draws the two contour
' layers, the sensor alerts and the plan image with its inclinometers and sensors.
' UpdateContourValsInclinometers and UpdateContourValsSensors load the shared MovementPlanMap
' objects, so the contours on screen are whatever was last generated into them. Every option is a
' shared field, so all callers see one state, and WriteToXML and ReadXML save and restore most of
' it by element name.
Imports System.Drawing.Drawing2D
Imports ValriLix

Namespace DEEPEX2014
Module MOD_DrawSiteMasterPlan
    ''' <summary>
    ''' Module-wide sensor filter. Its elevation limits bound the sensor contour data, and it is
    ''' also passed to the alert bubble drawing.
    ''' </summary>
    Public MyViewFltrs As New SensorFilterOptions

    Public Class DrawSiteMasterPlan
        Public Shared ShowDisplacements As Boolean
        Public Shared ShowTilts As Boolean
        ''' <summary>
        ''' Read by UpdateSitePlan: 0, 1 and 2 pick a total-displacement code, and 0 or 1 also turns
        ''' on META_LINES. Other values pick no code.
        ''' </summary>
        Public Shared DisplacementType As Integer = 1
        ''' <summary>
        ''' -1 means no selection. Zero or more makes the timeline drawing plot only that one
        ''' inclinometer.
        ''' </summary>
        Public Shared SelectedInclIndex As Integer = -1
        ''' <summary>
        ''' One-based selector. After subtracting one, 0 to 3 pick Total, Y, X or Z, and 0 or less
        ''' turns inclinometer contours off.
        ''' </summary>
        Public Shared ContourGraphType As Integer = -1

        ''' <summary>
        ''' Selector values for TopoMonitoring_Results, where 0 means none.
        ''' </summary>
        Public Const TopoMonitoring_Results_None As Integer = 0
        Public Const TopoMonitoring_Results_Total As Integer = 1
        Public Const TopoMonitoring_Results_Settlement As Integer = 2
        Public Const TopoMonitoring_Results_Dxy As Integer = 3
        Public Const TopoMonitoring_Results_Dx As Integer = 4
        Public Const TopoMonitoring_Results_Dy As Integer = 5

        Public Shared ShowAlerts As Boolean
        ''' <summary>
        ''' One-based. One is subtracted before it is passed as the result index, and when
        ''' SENSOR_CONTOURS is 4 it also decides the legend units.
        ''' </summary>
        Public Shared Sensor_Processed_Result As Integer
        ''' <summary>
        ''' Channel types used for the sensor contours. Only the first entry sets the legend units,
        ''' and an empty list stops the sensor contour drawing.
        ''' </summary>
        Public Shared CHAN_TYPES As New List(Of Integer)
        ''' <summary>
        ''' Zero means not yet computed, and UpdateSitePlan then fills it through SetMaxDX. It
        ''' divides the symbol size, so larger displacements give smaller symbols.
        ''' </summary>
        Public Shared MyMaxDX As Double
        ''' <summary>
        ''' Contour data for inclinometer displacements, filled by UpdateContourValsInclinometers
        ''' and drawn by DrawContourVals.
        ''' </summary>
        Public Shared MovementPlanView As MovementPlanMap = New MovementPlanMap()
        ''' <summary>
        ''' Contour data for sensor values, filled by UpdateContourValsSensors and drawn by
        ''' DrawSensorContourVals.
        ''' </summary>
        Public Shared SensorContourPlanView As MovementPlanMap = New MovementPlanMap()
        Public Shared ShowTimeLine As Boolean
        ''' <summary>
        ''' -1 draws no triangles, 0 draws triangles only, 1 draws circles only, and 2 draws both.
        ''' </summary>
        Public Shared SENSOR_RESULT_VIEW_OPTS As Integer
        ''' <summary>
        ''' One-based selector for sensor contours; 0 or less disables them.
        ''' </summary>
        Public Shared SENSOR_CONTOURS As Integer
        Public Shared Show_Alert_Circles As Boolean
        Public Shared ShowMaxVals As Boolean = True
        ''' <summary>
        ''' Depth used for contours only when ShowMaxVals is False.
        ''' </summary>
        Public Shared DepthToShow As Double = 2
        Public Shared ShowTopoPoints As Boolean = True
        Public Shared ContoursIncludeTopoPoints As Boolean = True
        Public Shared ContoursIncludeInclinometers As Boolean = True
        Public Shared TopoMonitoring_Results As Integer = 0

        ''' <summary>
        ''' Errors are skipped by On Error Resume Next, so a failing generation just leaves v as it
        ''' was.
        ''' </summary>
        Public Shared Sub UpdateContourValsInclinometers(ByRef v As MovementPlanMap, ByRef s As Saite)
            On Error Resume Next
            Dim CODE As Integer

            ' For example, ContourGraphType 2 gives case 1, which is Coordinate.Y. Zero, negative
            ' or out-of-range values return without touching v.
            Select Case ContourGraphType - 1
                Case 0 : CODE = MODprojectInfo.Coordinate.Total
                Case 1 : CODE = MODprojectInfo.Coordinate.Y
                Case 2 : CODE = MODprojectInfo.Coordinate.X
                Case 3 : CODE = MODprojectInfo.Coordinate.Z
                Case Else : Return
            End Select
            ' The maximum-over-depth path is the only one that honours the two ContoursInclude
            ' flags.
            If ShowMaxVals Then
                v.GenerateFromSiteInclinometersMaxVals(s, s.GeneralInfo, MyOptions.DisplayDate, CODE, True, ContoursIncludeTopoPoints, ContoursIncludeInclinometers)
            Else
                v.GenerateFromSiteInclinometersAtDepth(s, s.GeneralInfo, DepthToShow, MyOptions.DisplayDate, CODE, True)
            End If
        End Sub

        ''' <summary>
        ''' Rebuilds the sensor contour points from MySite's sensors, using the project info of s.
        ''' </summary>
        Public Shared Sub UpdateContourValsSensors(ByRef v As MovementPlanMap, ByRef s As Saite)
            On Error Resume Next
            Dim CODE As Integer = SENSOR_CONTOURS - 1
            ' Values are taken at the current time unless the timeline is on, in which case the
            ' display date is used.
            Dim MyDat As Date = Now
            If CODE < 0 Then Exit Sub

            ' Elevation band from the module filter, passed as maximum then minimum.
            Dim MyFX As Double = MyViewFltrs.ElevMax
            Dim MyFN As Double = MyViewFltrs.ElevMin

            If ShowTimeLine Then
                MyDat = MyOptions.DisplayDate
            End If

            Dim MyRES As Integer = Sensor_Processed_Result - 1

            ' Clears the old points first, so sensors that no longer pass the filters do not
            ' linger.
            v.PT.Clear()
            v.GenerateFromSiteSensorsAtElevationRange(MySite, s.GeneralInfo, MyFX, MyFN, MyDat, CHAN_TYPES, CODE, True, MyRES, MyViewFltrs)
        End Sub

        ''' <summary>
        ''' Builds a GraphSetting that maps the control's pixels to site coordinates, then draws the
        ''' plan layers and the detected items on g.
        ''' </summary>
        Public Shared Sub DrawOnGMAP(ByRef g As Graphics, ByRef GMP As GMap.NET.WindowsForms.GMapControl, ByRef S As Saite, UseMyG1 As Boolean, ByRef MyG1 As GraphSetting, ByRef Viewfiltrs As SensorFilterOptions)
            Try
                Dim MyG As GraphSetting
                Dim MyW As Integer = GMP.Width
                Dim MyH As Integer = GMP.Height
                Dim CX As Integer
                Dim CY As Integer
                Dim CXS As Integer = 0
                Dim CYS As Integer = 0

                Dim MyScaleXY As Double

                ' PixelScaleGMAP gives the scale at the map's latitude and zoom. Inverting it
                ' yields world units per pixel, which later lines multiply by pixel offsets.
                MyScaleXY = MOD_MapReferences.MapReference.PixelScaleGMAP(GMP.Position.Lat, GMP.Zoom, S.GeneralInfo)
                MyScaleXY = 1 / (MyScaleXY)

                ' P0 is the site reference point in control pixels, and P1 is the map centre in
                ' control pixels.
                Dim P0 As GMap.NET.GPoint = GMP.FromLatLngToLocal(New GMap.NET.PointLatLng(S.MapRef.RefLatitude, S.MapRef.RefLongitude)) ' image location
                Dim P1 As GMap.NET.GPoint = GMP.FromLatLngToLocal(GMP.Position) ' the origin
                Dim fX As Double, fY As Double

                ' The left edge (pixel 0) is RefX minus P0.X pixels, and the top edge is RefY plus
                ' P0.Y pixels because the y axis is flipped. Example: scale 0.5, P0 (200,100),
                ' RefX 1000, RefY 5000, control 800x600 gives X 900 to 1300 and Y 4750 to 5050.
                fX = P0.X * MyScaleXY

                MyG.ScaleX = MyScaleXY
                MyG.ScaleY = MyG.ScaleX

                MyG.Xmin = S.MapRef.RefX - fX
                fY = -P0.Y * MyScaleXY
                MyG.Ymax = S.MapRef.RefY - fY
                MyG.Xmax = MyG.Xmin + (GMP.Width * MyScaleXY)
                MyG.Ymin = MyG.Ymax - (GMP.Height * MyScaleXY)

                ' Only the scales are replaced; the extents worked out above are kept.
                If UseMyG1 Then
                    MyG.ScaleX = MyG1.ScaleX
                    MyG.ScaleY = MyG1.ScaleY
                End If
                ' World coordinates of the map centre, rounded because CX and CY are Integers.
                CX = (P1.X - P0.X) * (MyScaleXY) + S.MapRef.RefX
                CY = (S.MapRef.RefY - (P1.Y - P0.Y) * (MyScaleXY))

                Plan_Scales(MyG, CX, CY, MyScaleXY, MyW, MyH)
                Dim OFFX As Double
                Dim OFFY As Double

                OFFX = 0
                OFFY = 0
                ' For a DXF plan, a yellow cross inside a 20-pixel circle marks the plan's own
                ' reference latitude and longitude.
                If S.MySitePlan IsNot Nothing Then
                    If S.MySitePlan.ImageIsDXF = True Then
                        Dim LOCP As GMap.NET.GPoint
                        Dim DxfPen As Pen


                        LOCP = GMP.FromLatLngToLocal(New GMap.NET.PointLatLng(S.MySitePlan.RefLat, S.MySitePlan.RefLng))
                        DxfPen = New Pen(Color.Yellow, 2)
                        g.DrawLine(DxfPen, CSng(LOCP.X - 10), CSng(LOCP.Y - 10), CSng(LOCP.X + 10), CSng(LOCP.Y + 10))
                        g.DrawLine(DxfPen, CSng(LOCP.X + 10), CSng(LOCP.Y - 10), CSng(LOCP.X - 10), CSng(LOCP.Y + 10))
                        g.DrawEllipse(DxfPen, CSng(LOCP.X - 10), CSng(LOCP.Y - 10), 20, 20)
                        DxfPen.Dispose()


                        OFFX = (LOCP.X * MyScaleXY) - fX
                        OFFY = (LOCP.Y * MyScaleXY) - fY
                    End If
                End If

                ' Plan layers are drawn first, and the detected inclinometers, sensors and topo
                ' points are drawn on top.
                UpdateSitePlan(g, False, GMP, S.GeneralInfo, S.GeneralInfo, MyG, S, Viewfiltrs)
                S.DrawDetectedInclinometers(MySite, g)
                SensorCollection.DrawDetectedSensors(S.Sensors, g)
                MOD_TopoMonitoringDrawing.TopoMeasurementSetDetectionPath.DrawDetectedSensors(S.TopoDetection, g)

            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Sets a floor of 1 when depth units are millimetres and 25 otherwise, then raises it to
        ''' the site's largest displacement.
        ''' </summary>
        Public Shared Sub SetMaxDX(ByRef MyS As Saite)

            If MyS.UnitsDepth = MODprojectInfo.Unit.MilliMetre Then
                MyMaxDX = 1
            Else
                MyMaxDX = 25
            End If
            MyMaxDX = Math.Max(MyS.GetMaxDisplacement(), MyMaxDX)

        End Sub

        ''' <summary>
        ''' Draws contours, alerts and the plan image in that order; any exception ends the drawing
        ''' silently, leaving what is already on g.
        ''' </summary>
        Public Shared Sub UpdateSitePlan(ByRef g As Graphics, OptReloadImg As Boolean, ByRef GMP As GMap.NET.WindowsForms.GMapControl, ByRef MyLocalInfo As MODprojectInfo.ProjectInformation, ByRef GeneralInfo As MODprojectInfo.ProjectInformation,
        ByRef MyG As GraphSetting, ByRef S As Saite, ByRef Viewfiltrs As SensorFilterOptions)
            Try
                ' Computed lazily on first draw. A nonzero value loaded by ReadXML is kept as it
                ' is.
                If MyMaxDX = 0 Then
                    SetMaxDX(S)
                End If

                Dim DRAWTILTS As Boolean = ShowTilts
                Dim InclinometerDisplacementCode As Integer = -1

                ' Types 3 to 6 leave the code at -1.
                If ShowDisplacements Then
                    Select Case DisplacementType
                        Case 0 ' TOTAL
                            InclinometerDisplacementCode = MODprojectInfo.Coordinate.Total
                        Case 1
                            InclinometerDisplacementCode = MODprojectInfo.Coordinate.Total_Ignore
                        Case 2
                            InclinometerDisplacementCode = MODprojectInfo.Coordinate.Total_Ignore_Proj
                        Case 3
                        Case 4
                        Case 5
                        Case 6

                    End Select
                End If


                Dim JustOnePlotPoint As Boolean = False
                Dim JustPlotPoint As Integer = 0

                If SelectedInclIndex >= 0 Then
                    JustOnePlotPoint = True
                    JustPlotPoint = SelectedInclIndex
                End If

                Dim PTS As Double = 15
                Dim LP0, LP1 As GMap.NET.PointLatLng
                Dim LP0L, LP1L As GMap.NET.PointLatLng
                Dim DLP As Double

                LP0 = New GMap.NET.PointLatLng
                LP1 = New GMap.NET.PointLatLng

                LP0 = GMP.FromLocalToLatLng(1, 1)
                LP1 = GMP.FromLocalToLatLng(GMP.Width - 1, GMP.Height - 1)

                LP0L = New GMap.NET.PointLatLng(LP0.Lat,
                        MOD_MapReferences.MapReference.LongitudeToLength(LP0.Lng,
                         MyLocalInfo, LP0.Lat))

                LP1L = New GMap.NET.PointLatLng(LP1.Lat, MOD_MapReferences.MapReference.LongitudeToLength(LP1.Lng,
                         MyLocalInfo, LP1.Lat))

                DLP = LP0L.Lng - LP1L.Lng
                DLP = Math.Abs(DLP)
                PTS = DLP / GMP.Height
                ' Symbol size shrinks with the largest displacement and grows with the square of
                ' zoom. Example: MyMaxDX 25 at zoom 15 gives 4, and at zoom 18 gives 5.76.
                PTS = (100 / MyMaxDX) * (GMP.Zoom / 15) ^ 2

                Dim DrawContours As Boolean = True
                Dim DrawSensors As Boolean = True
                ' With no filter, both contours and sensors are drawn.
                If Viewfiltrs IsNot Nothing Then
                    DrawContours = Viewfiltrs.Opts.ShowContours
                    DrawSensors = Viewfiltrs.Opts.ShowSensors
                End If

                ' Contours go down first so that symbols and the plan image sit over them.
                If DrawContours Then
                    DrawContourVals(g, MovementPlanView, GMP)
                    DrawSensorContourVals(g, SensorContourPlanView, GMP, GeneralInfo)
                End If

                Dim META_LINES As Boolean = False
                ' META_LINES is on only for DisplacementType 0 or 1 while inclinometer contours
                ' are off (ContourGraphType 0 or less).
                If DisplacementType <= 1 Then
                    META_LINES = True
                End If
                If DisplacementType < 0 Then META_LINES = False

                If ContourGraphType > 0 Then META_LINES = False
                Dim MyDat As Date
                Dim DrawAlerts As Boolean = ShowAlerts

                ' Alerts are checked at the current time, or at the display date when the timeline
                ' is shown.
                If DrawAlerts = True Then
                    MyDat = Now
                    If ShowTimeLine Then MyDat = MyOptions.DisplayDate

                    If DrawSensors Then
                        SensorCollection.DrawAlertsSensorListGMP(g, MySite.Sensors, -1, PTS, 0, 10, MyG, GeneralInfo, GMP, False, MyDat, Viewfiltrs)
                    End If
                End If
                ' Only the timeline path uses the single-inclinometer selection and the
                ' displacement code.
                If ShowTimeLine = False Then
                    SiteImage.DrawMyPlanImageGMP(g, MySite, PTS, False, 0, 0, False, GMP, 1, META_LINES, DRAWTILTS, MyG, Viewfiltrs)
                Else
                    SiteImage.DrawMyPlanImageWithTimeLimitGMAP(g, MySite, PTS, False, 0, 0, False, MyOptions.DisplayDate, JustOnePlotPoint, JustPlotPoint, GMP, InclinometerDisplacementCode, 1, DRAWTILTS, MyG, Viewfiltrs, InclinometerDisplacementCode)
                End If

            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Draws the inclinometer contour triangles, a labelled gradient bar and the data points.
        ''' ContourGraphType 0 or less draws nothing.
        ''' </summary>
        Public Shared Sub DrawContourVals(ByRef g As Graphics, ByRef SESTPLAN As MovementPlanMap, ByRef GMP As GMap.NET.WindowsForms.GMapControl)
            Dim CODE As Integer = ContourGraphType - 1

            If CODE < 0 Then Exit Sub
            Dim MYDTM As Dtm.sDtmLite

            If Not (SESTPLAN Is Nothing) Then
                MYDTM = SESTPLAN.GetDtm(False)

                If MYDTM IsNot Nothing Then

                    ' Caps the contour bands at 50 by widening the step. Example: range 0 to 10
                    ' with DIV 0.1 is 100 bands, so DIV becomes 0.2. This changes SESTPLAN itself.
                    If (SESTPLAN.MaxVal - SESTPLAN.MinVal) / SESTPLAN.DIV > 50 Then
                        SESTPLAN.DIV = (SESTPLAN.MaxVal - SESTPLAN.MinVal) / 50
                    End If

                    Dim MYLEG As New ColorGradient
                    Dim I As Integer

                    ' Alpha 100 keeps the blue-to-yellow fill see-through over the map.
                    MYLEG.MinColor = Color.FromArgb(100, 0, 100, 255)
                    MYLEG.MaxColor = Color.FromArgb(100, 255, 255, 0)
                    MYLEG.ContourColor = Color.Brown
                    MYLEG.PerimeterColor = Color.Gray

                    MYLEG.ValueStep = SESTPLAN.DIV
                    MYLEG.MinValue = SESTPLAN.MinVal
                    MYLEG.MaxValue = SESTPLAN.MaxVal
                    For I = 0 To MYDTM.triangleList.Count - 1
                        SESTPLAN.DrawTriangleGMP(g, GMP, MYDTM, I, MYLEG, False, True, True, 0, 0)
                    Next

                    Dim SXY As Double
                    Dim SVal As Double
                    Dim SV2 As Double

                    SXY = 150
                    SVal = 50
                    SV2 = 50
                    Dim FDIV As Object = 5
                    Dim S3 As String = ""
                    ' Type 4 (Z) gets no prefix, so the label shows only the units taken from
                    ' MySite.UnitsDx.
                    Select Case ContourGraphType
                        Case 1
                            S3 = GREEK_DELTA & ".total "
                        Case 2
                            S3 = GREEK_DELTA & ".y "
                        Case 3
                            S3 = GREEK_DELTA & ".x "
                    End Select
                    S3 = S3 & "(" & MOD_InclinoViewer.UnitDescribeString(MySite.UnitsDx) & ")"
                    SESTPLAN.DrawGradientBarPixel(g, 250, MYLEG, SV2, SXY, SVal, S3)
                End If

                ' Points are drawn even when no triangulation could be made.
                SESTPLAN.DrawPTpointGMAP(g, MyFontMedium, GMP)
            End If
        End Sub

        ''' <summary>
        ''' Draws sensor contours as triangles, value circles or both, depending on
        ''' SENSOR_RESULT_VIEW_OPTS. Alert bubbles can be added in circle mode.
        ''' </summary>
        Public Shared Sub DrawSensorContourVals(ByRef g As Graphics, ByRef SESTPLAN As MovementPlanMap, ByRef GMP As GMap.NET.WindowsForms.GMapControl, ByRef MyI As MODprojectInfo.ProjectInformation)
            Dim CODE As Integer = SENSOR_CONTOURS - 1
            If CODE < 0 Then Exit Sub
            Dim MyUnits As String

            ' Mode 4 takes its units from the processed result. Other modes use the first channel
            ' type, and an empty CHAN_TYPES exits before anything is drawn.
            Select Case SENSOR_CONTOURS
                Case 4
                    MyUnits = SensorProcessedResults.GetUnits(Sensor_Processed_Result)
                Case Else
                    Dim CL As New List(Of Integer)
                    CL.AddRange(CHAN_TYPES)
                    If CL IsNot Nothing Then
                        If CL.Count > 0 Then
                            MyUnits = SensorChannel.ReturnSuggestedUnits(CL(0), MyI)
                        Else
                            Exit Sub
                        End If
                    Else : Exit Sub
                    End If
            End Select

            If SESTPLAN Is Nothing Then Exit Sub

            Dim DrawTriangles As Boolean = True
            Dim DrawCircles As Boolean = False

            Dim MyLEG As ColorGradient
            Dim SXY As Double
            Dim SVal As Double
            Dim SV2 As Double
            Dim MyDTM As Dtm.sDtmLite
            Dim I As Integer

            Select Case SENSOR_RESULT_VIEW_OPTS
                Case -1
                    DrawTriangles = False
                Case 0
                Case 1
                    DrawCircles = True
                    DrawTriangles = False
                Case 2
                    DrawCircles = True
            End Select

            ' Plain values mode never triangulates, whatever SENSOR_RESULT_VIEW_OPTS says.
            If SENSOR_CONTOURS - 1 = SensorGraphDataNames.N_VALUES Then DrawTriangles = False

            If DrawTriangles = True Then
                MyDTM = SESTPLAN.GetDtm(False)

                If MyDTM IsNot Nothing Then
                    MyLEG = New ColorGradient
                    MyLEG.MinColor = Color.FromArgb(100, 0, 100, 255)
                    MyLEG.MaxColor = Color.FromArgb(100, 255, 255, 0)
                    MyLEG.ContourColor = Color.Brown
                    MyLEG.PerimeterColor = Color.Gray
                    MyLEG.ValueStep = SESTPLAN.DIV
                    MyLEG.MinValue = SESTPLAN.MinVal
                    MyLEG.MaxValue = SESTPLAN.MaxVal
                    For I = 0 To MyDTM.triangleList.Count - 1
                        SESTPLAN.DrawTriangleGMP(g, GMP, MyDTM, I, MyLEG, False, True, True, 0, 0)
                    Next
                    SXY = 250
                    SVal = 50
                    SV2 = 50
                    Dim FDIV As Object = 5
                    Dim S3 As String = ""
                    Select Case SENSOR_CONTOURS - 1
                        Case SensorGraphDataNames.N_VALUES
                            S3 = "Values"
                        Case SensorGraphDataNames.N_SETTLEMENT_VALUES
                            S3 = GREEK_DELTA_CAP & ".values"
                        Case SensorGraphDataNames.N_RAW_VALUES
                            S3 = "Raw values"
                        Case SensorGraphDataNames.N_PROCESSED_RESULTS
                            S3 = "Processed"
                    End Select
                    ' The units suffix is added only when units are known.
                    If Not MyUnits = "" Then
                        S3 = S3 & "(" & MyUnits & ")"
                    End If
                    ' Uses 300 where the inclinometer legend uses 250.
                    SESTPLAN.DrawGradientBarPixel(g, 300, MyLEG, SV2, SXY, SVal, S3)
                End If
                ' In this routine, points are drawn only when triangles are enabled.
                SESTPLAN.DrawPTpointGMAP(g, MyFontMedium, GMP)
            End If

            If DrawCircles = True Then
                Dim N0 As Integer = 5
                Dim CIRCLESIZE As Double = 125
                ' Circle size scales with the fourth power of zoom. Zoom 19 gives 125, and zoom 17
                ' gives about 125 × 0.641 ≈ 80.
                CIRCLESIZE = CIRCLESIZE * (GMP.Zoom / 19) ^ 4
                SESTPLAN.DrawPTpointGMAP_CircleFillGraph(g, MyFontMedium, GMP, N0, 125, CIRCLESIZE, True)

                ' Bubbles need at least one alert, and SENSOR_CONTOURS must be 1 or 2 (code 0 or
                ' 1).
                If Show_Alert_Circles Then
                    If MOD_TiltMeter.SensorAlerts.Count > 0 Then
                        Dim ccode As Integer = SENSOR_CONTOURS - 1
                        Dim DrawAlerts As Boolean
                        Select Case SENSOR_CONTOURS - 1
                            Case 0 : DrawAlerts = True
                            Case 1 : DrawAlerts = True
                        End Select

                        If DrawAlerts Then
                            SensorCollection.DrawApplicableAlertsBubblesSensorListGMP(g, MySite.Sensors, Nothing, CHAN_TYPES, ccode, _
                                     MOD_TiltMeter.SensorAlerts, GMP, False, MyViewFltrs, SESTPLAN, CIRCLESIZE, True, MyI)
                        End If
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Writes one child element per setting under GENNAME, tagged with an ID attribute. Values
        ''' become text through implicit conversion, so Booleans appear as True or False.
        ''' </summary>
        Public Shared Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef GENNAME As String, ByRef ID As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("ShowDisplacements", ShowDisplacements)
            w.WriteElementString("ShowTilts", ShowTilts)
            w.WriteElementString("DisplacementType", DisplacementType)
            w.WriteElementString("SelectedInclIndex", SelectedInclIndex)
            w.WriteElementString("ContourGraphType", ContourGraphType)
            w.WriteElementString("ShowAlerts", ShowAlerts)
            w.WriteElementString("Sensor_Processed_Result", Sensor_Processed_Result)
            w.WriteElementString("MyMaxDX", MyMaxDX)
            w.WriteElementString("ShowTimeLine", ShowTimeLine)
            w.WriteElementString("SENSOR_RESULT_VIEW_OPTS", SENSOR_RESULT_VIEW_OPTS)
            w.WriteElementString("SENSOR_CONTOURS", SENSOR_CONTOURS)
            w.WriteElementString("Show_Alert_Circles", Show_Alert_Circles)

            w.WriteElementString("ShowMaxVals", ShowMaxVals)
            w.WriteElementString("DepthToShow", DepthToShow)
            MOD_XML.WriteIntegerListToXML(w, "CHAN_TYPES", CHAN_TYPES, "List")
            w.WriteElementString("ShowTopoPoints", ShowTopoPoints)
            w.WriteElementString("ContoursIncludeTopoPoints", ContoursIncludeTopoPoints)
            w.WriteElementString("ContoursIncludeInclinometers", ContoursIncludeInclinometers)

            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Matches child elements by name and ignores unknown ones. Settings that are missing keep
        ''' their current values, but CHAN_TYPES is always emptied first. Text is converted back by
        ''' implicit conversion, so a malformed value throws.
        ''' </summary>
        Public Shared Sub ReadXML(ByRef wl As Xml.XmlNode)
            CHAN_TYPES.Clear()
            For Each w1 As Xml.XmlNode In wl
                Select Case w1.LocalName
                    Case "ShowDisplacements" : ShowDisplacements = w1.InnerText
                    Case "ShowTilts" : ShowTilts = w1.InnerText
                    Case "DisplacementType" : DisplacementType = w1.InnerText
                    Case "SelectedInclIndex" : SelectedInclIndex = w1.InnerText
                    Case "ContourGraphType" : ContourGraphType = w1.InnerText
                    Case "ShowAlerts" : ShowAlerts = w1.InnerText
                    Case "Sensor_Processed_Result" : Sensor_Processed_Result = w1.InnerText
                    Case "MyMaxDX" : MyMaxDX = w1.InnerText
                    Case "ShowTimeLine" : ShowTimeLine = w1.InnerText
                    Case "SENSOR_RESULT_VIEW_OPTS" : SENSOR_RESULT_VIEW_OPTS = w1.InnerText
                    Case "SENSOR_CONTOURS" : SENSOR_CONTOURS = w1.InnerText
                    Case "Show_Alert_Circles" : Show_Alert_Circles = w1.InnerText

                    Case "ShowMaxVals" : ShowMaxVals = w1.InnerText
                    Case "DepthToShow" : DepthToShow = w1.InnerText
                    Case "CHAN_TYPES" : MOD_XML.ReadIntegerListFromXML(w1, CHAN_TYPES)
                    Case "ShowTopoPoints" : ShowTopoPoints = w1.InnerText
                    Case "ContoursIncludeTopoPoints" : ContoursIncludeTopoPoints = w1.InnerText
                    Case "ContoursIncludeInclinometers" : ContoursIncludeInclinometers = w1.InnerText
                End Select
            Next
        End Sub


    End Class

End Module
End Namespace
