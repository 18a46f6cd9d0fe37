' Draws sensor collections and their channels in plan view, hit-tests them, places channels in
' space and finds readings and list entries. A channel's plan position comes from its own stored
' coordinates. Failing that, it comes from the collection's position, offset along the
' collection's direction vector (or its azimuth and dip) by the channel depth.
' SetSensorChannelCoordinates stores that result so later lookups reuse it. Each drawn marker's
' GraphicsPath is appended to the collection's DetectPath, which DetectedList hit-tests against a
' point and DrawDetectedSensors outlines when selected. The date searches assume Readings is in
' ascending date order.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports DevExpress.Utils.Drawing
Imports System.Net.Http
Imports System.Text.Json

Namespace DEEPEX2014
Partial Module MOD_TiltMeter


    Partial Public Class SensorCollection



        ''' <summary>
        ''' Draws one channel's marker at its map position and adds the marker's outline to this
        ''' collection's hit-test path, so clicking any of the collection's channels selects the
        ''' whole collection.
        ''' </summary>
        Sub DrawPositionedSensorChannelPlan(ByRef g As Graphics,
                                            ByRef mychan As SensorChannel,
                                            ByRef Scale As Double,
                                            ByRef Xo As Integer,
                                            ByRef Yo As Integer,
                                            ByRef AxAngle As Double,
                                            ByVal MarkSize As Integer,
                                            ByRef MyG As GraphSetting,
                                            ByRef MyI As ProjectInformation,
                                            ByRef SHAPE_TYPE As Integer,
                                            ByRef OptFill As Boolean,
                                            ByRef FillCol As Color, ByVal OptShowText As Boolean)

            ' Plan (x, y) coordinates are requested here, not latitude and longitude, because the
            ' pixel mapping below works in the graph's projected units.
            Dim C1 As Node = GetSensorChannelCoordinates(mychan, False, MyI)

            ' World to pixel: x grows to the right from MyG.Xmin, and y is flipped from MyG.Ymax
            ' because screen y grows downward. With Xo = 50, Xmin = 100, ScaleX = 2 and C1.X =
            ' 110, X1 = 50 + 10 * 2 = 70.
            Dim X1 As Integer = Xo + (C1.X - MyG.Xmin) * MyG.ScaleX
            Dim Y1 As Integer = Yo + (MyG.Ymax - C1.Y) * MyG.ScaleY

            ' Only the box and rectangle shapes use this rotation. The circle shapes ignore it.
            Dim AngDeg1 As Double = -azimuth

            ' mychan.DetectPath.GRP is passed ByRef, so the callee's new GraphicsPath replaces the
            ' channel's path, and the channel path then holds just this marker.
            DrawPositionedSensorChannelPlanAtSpecifiedPixels(g, mychan, Scale, X1, Y1,
                                                             AxAngle, MarkSize, MyG, MyI, SHAPE_TYPE, OptFill, FillCol,
                                                             OptShowText, mychan.DetectPath.GRP, AngDeg1)
            ' The channel's marker path is appended to the collection path with connect = True;
            ' DetectedList later hit-tests that combined path.
            DetectPath.GRP.AddPath(mychan.DetectPath.GRP, True)
        End Sub

        ''' <summary>
        ''' Draws a channel marker centred on pixel (X1, Y1), choosing the shape from SHAPE_TYPE. A
        ''' fresh outline is returned through MyGRP, and each shape routine adds its outline there
        ''' for hit testing.
        ''' </summary>
        Sub DrawPositionedSensorChannelPlanAtSpecifiedPixels(ByRef g As Graphics,
                                                             ByRef mychan As SensorChannel,
                                                             ByRef Scale As Double,
                                                             ByRef X1 As Integer, ByRef Y1 As Integer,
                                                             ByRef AxAngle As Double,
                                                             ByVal MarkSize As Integer,
                                                             ByRef MyG As GraphSetting,
                                                             ByRef MyI As ProjectInformation,
                                                             ByRef SHAPE_TYPE As Integer,
                                                             ByRef OptFill As Boolean,
                                                             ByRef FillCol As Color,
                                                             ByVal OptShowText As Boolean,
                                                             ByRef MyGRP As GraphicsPath,
                                                             ByRef AngDEG1 As Double)


            ' Marker colour defaults to the collection's colour; a channel with its own graph
            ' settings overrides it.
            Dim BackColor As Color = Me.MyColor
            If mychan.HasGraphSettings = True Then BackColor = mychan.MyColor

            ' The caller's path is replaced, not extended, so repeated draws do not pile up old
            ' outlines in the channel path.
            MyGRP = New GraphicsPath
            ' Codes 0 to 3 draw circles, 4 to 8 draw boxes, 9 a filled rectangle and 16 a water
            ' symbol. Any code without a case, including 15, leaves MyGRP empty, so that channel
            ' cannot be hit.
            Select Case SHAPE_TYPE

                Case 0
                    ' The label is "collection:channel". FillCol fills the first colour parameter
                    ' of the shape routine and the channel or collection colour fills the second.
                    DrawPlanCircle(g, FillCol, BackColor, MyG, MyI, X1, Y1, MyGRP, Scale, OptShowText, Name & ":" & mychan.Name)
                Case 3
                    DrawPlanCircleFillDiagX(g, FillCol, BackColor, MyG, MyI, X1, Y1, MyGRP, Scale, OptShowText, Name & ":" & mychan.Name)
                Case 1
                    DrawPlanCircleNoFillCross(g, FillCol, BackColor, MyG, MyI, X1, Y1, MyGRP, Scale, OptShowText, Name & ":" & mychan.Name)
                Case 2
                    DrawPlanCircleNoFillX(g, FillCol, BackColor, MyG, MyI, X1, Y1, MyGRP, Scale, OptShowText, Name & ":" & mychan.Name)
                Case 4
                    DrawPlanBoxNoFill(g, FillCol, BackColor, MyG, MyI, X1, Y1, MyGRP, Scale, OptShowText, Name & ":" & mychan.Name, AngDEG1)
                Case 5
                    ' Codes 5 and 8 use the same routine and differ only in the final Boolean
                    ' flag; codes 6 and 7 pair the same way below.
                    DrawPlanBoxFillCross(g, FillCol, BackColor, MyG, MyI, X1, Y1, MyGRP, Scale, OptShowText, Name & ":" & mychan.Name, AngDEG1, False)
                Case 6
                    DrawPlanBoxNoFillDiagX(g, FillCol, BackColor, MyG, MyI, X1, Y1, MyGRP, Scale, OptShowText, Name & ":" & mychan.Name, AngDEG1, False)
                Case 7
                    DrawPlanBoxNoFillDiagX(g, FillCol, BackColor, MyG, MyI, X1, Y1, MyGRP, Scale, OptShowText, Name & ":" & mychan.Name, AngDEG1, True)
                Case 8
                    DrawPlanBoxFillCross(g, FillCol, BackColor, MyG, MyI, X1, Y1, MyGRP, Scale, OptShowText, Name & ":" & mychan.Name, AngDEG1, True)

                Case 9
                    DrawPlanRectFill(g, FillCol, BackColor, MyG, MyI, X1, Y1, MyGRP, Scale, OptShowText, Name & ":" & mychan.Name, AngDEG1, False)
                Case 15

                Case 16
                    DrawPlanWater(g, FillCol, BackColor, MyG, MyI, X1, Y1, MyGRP, Scale, OptShowText, Name & ":" & mychan.Name, AngDEG1, False)

            End Select
        End Sub

        ''' <summary>
        ''' Outlines every collection flagged IsSelected with a 4-pixel light blue pen, drawn over
        ''' the combined marker path built by DrawPositionedSensorChannelPlan.
        ''' </summary>
        Shared Sub DrawDetectedSensors(ByRef L As List(Of SensorCollection),
                                           ByRef g As Graphics)
            ' With On Error Resume Next, a run-time error in one collection skips that statement
            ' and drawing carries on with the rest.
            On Error Resume Next
            If L Is Nothing Then Exit Sub
            Dim p As New Pen(Color.LightBlue, 4)

            Dim MyCollection As SensorCollection
            For Each MyCollection In L


                If MyCollection.DetectPath IsNot Nothing Then

                    If MyCollection.DetectPath.IsSelected = True Then

                        g.DrawPath(p, MyCollection.DetectPath.GRP)
                    End If


                End If

            Next

            p.Dispose()
        End Sub

        ''' <summary>
        ''' Hit-tests pixel (MyX, MyY) against each collection's DetectPath. It sets IsSelected on
        ''' hits, clears it on misses, and returns the indices of all hits in list order. An empty
        ''' list is returned when L is Nothing.
        ''' </summary>
        Shared Function DetectedList(ByRef MyX As Integer, ByRef MyY As Integer, ByRef L As List(Of SensorCollection)) As List(Of Integer)
            Dim IND As New List(Of Integer)

            If L IsNot Nothing Then

                Dim i As Integer = 0
                For i = 0 To L.Count - 1

                    ' Every collection in L must have a DetectPath here; DrawDetectedSensors
                    ' checks for Nothing, this loop does not.
                    If L(i).DetectPath.IsDetected(MyX, MyY) = True Then
                        L(i).DetectPath.IsSelected = True
                        IND.Add(i)
                    Else
                        L(i).DetectPath.IsSelected = False
                    End If
                Next
            End If
            Return IND
        End Function
        ''' <summary>
        ''' Returns a channel's position, either in plan units (x, y, z) or as longitude in X and
        ''' latitude in Y. Stored channel coordinates win; otherwise the collection's own position
        ''' is offset along the collection's direction by the channel depth.
        ''' </summary>
        Function GetSensorChannelCoordinates(ByRef s As SensorChannel, ByRef ReportLatLong As Boolean, ByRef MyI As ProjectInformation) As Node
            Dim BASE As New Node
            ' Starts from the collection's own location so a channel with no coordinates and no
            ' depth sits exactly on the collection.
            BASE.Z = z

            If ReportLatLong = True Then
                BASE.X = LNG
                BASE.Y = LAT
            Else
                BASE.X = x
                BASE.Y = y
            End If
            Dim myD As Double
            Dim SensorVector As New Node

            ' Once HasCoordinates is set, later changes to the collection's position, azimuth or
            ' dip do not move this channel until SetSensorChannelCoordinates runs again.
            If s.HasCoordinates = True Then
                BASE.Z = s.z
                If ReportLatLong = True Then
                    BASE.X = s.LNG
                    BASE.Y = s.LAT
                Else
                    BASE.X = s.x
                    BASE.Y = s.y
                End If

            Else
                SensorVector.Z = -1
                ' Without a depth, myD stays 0, so all offsets below are zero.
                If s.HasDepth = True Then
                    myD = s.Depth
                End If


                ' An explicit direction vector takes priority over azimuth and dip.
                If Me.HasDirectionVector = True Then
                    SensorVector.X = Vector.X
                    SensorVector.Y = Vector.Y
                    SensorVector.Z = Vector.Z
                Else
                    ' Converts a compass azimuth (clockwise from north) to a maths angle
                    ' (anticlockwise from east). Azimuth 90 gives theta 0, a unit step of (1, 0),
                    ' due east; azimuth 0 gives (0, 1), due north.
                    Dim theta As Double = Math.PI / 2 - RAD(Me.azimuth)
                    SensorVector.X = Cos(theta)
                    SensorVector.Y = Sin(theta)

                    ' Dip of exactly plus or minus 90 is handled apart because Tan is unbounded
                    ' there. Those cases give a purely vertical unit step, down for 90 and up for
                    ' -90.
                    If Me.dip = 90 Then
                        SensorVector.Z = -1
                        SensorVector.X = 0
                        SensorVector.Y = 0
                    ElseIf Me.dip = -90 Then
                        SensorVector.Z = 1
                        SensorVector.X = 0
                        SensorVector.Y = 0
                    Else
                        ' The horizontal step stays unit length, so depth is a horizontal distance
                        ' and the vertical drop is depth times tan(dip). Azimuth 90, dip 45 and
                        ' depth 10 give dx = 10, dy = 0, dz = -10.
                        SensorVector.Z = -Tan(RAD(Me.dip))
                    End If
                End If
                Dim dx As Double = (SensorVector.X * myD)
                Dim dy As Double = (SensorVector.Y * myD)
                Dim dz As Double = (SensorVector.Z * myD)
                If ReportLatLong = True Then
                    ' The east offset is divided by cos(latitude) because a degree of longitude
                    ' spans less ground away from the equator, so more degrees are needed for the
                    ' same distance.
                    dx = MapReference.DistanceToLatitude(dx / Cos(RAD(LAT)), MyI)
                    dy = MapReference.DistanceToLatitude(dy, MyI)
                    BASE.X += dx
                    BASE.Y += dy
                Else
                    BASE.X += dx
                    BASE.Y += dy
                End If
                BASE.Z += dz


            End If

            Return BASE
        End Function
        ''' <summary>
        ''' Computes and stores coordinates for every channel in this collection.
        ''' </summary>
        Sub SetAllSensorChannelCoordinates(ByRef MyI As ProjectInformation)
            For Each mychan In Me.Sensors
                SetSensorChannelCoordinates(mychan, MyI)
            Next

        End Sub
        ''' <summary>
        ''' Computes a channel's plan and geographic position from the collection's location and
        ''' direction, using the same vector rules as GetSensorChannelCoordinates. It stores the
        ''' result and marks the channel as having coordinates.
        ''' </summary>
        Sub SetSensorChannelCoordinates(ByRef s As SensorChannel, ByRef MyI As ProjectInformation)
            Dim myD As Double
            Dim SensorVector As New Node
            SensorVector.Z = -1
            If s.HasDepth = True Then
                myD = s.Depth
            End If


            If Me.HasDirectionVector = True Then
                SensorVector.X = Vector.X
                SensorVector.Y = Vector.Y
                SensorVector.Z = Vector.Z
            Else
                Dim theta As Double = Math.PI / 2 - RAD(Me.azimuth)
                SensorVector.X = Cos(theta)
                SensorVector.Y = Sin(theta)

                If Me.dip = 90 Then
                    SensorVector.Z = -1
                    SensorVector.X = 0
                    SensorVector.Y = 0
                ElseIf Me.dip = -90 Then
                    SensorVector.Z = 1
                    SensorVector.X = 0
                    SensorVector.Y = 0
                Else
                    SensorVector.Z = -Tan(RAD(Me.dip))
                End If
            End If
            Dim dx As Double = (SensorVector.X * myD)
            Dim dy As Double = (SensorVector.Y * myD)
            Dim dz As Double = (SensorVector.Z * myD)
            ' Plan coordinates are rounded to 5 decimal places before storage.
            s.x = Math.Round(x + dx, 5)
            s.y = Math.Round(y + dy, 5)
            s.z = Math.Round(z + dz, 5)

            ' Latitude and longitude are set only when both of the collection's values are
            ' non-zero; otherwise the channel keeps whatever LAT and LNG it already had.
            If Me.LAT <> 0.0# And Me.LNG <> 0.0# Then
                dx = MapReference.DistanceToLatitude(dx / Cos(RAD(LAT)), MyI)
                dy = MapReference.DistanceToLatitude(dy, MyI)

                s.LNG = LNG + dx
                s.LAT = LAT + dy
            End If
            ' Set in every case, so later GetSensorChannelCoordinates calls use the stored values
            ' rather than recomputing.
            s.HasCoordinates = True
        End Sub
        ''' <summary>
        ''' Draws an orange arrow whose length is the processed result at the given date times
        ''' Scale, pointing along the sensor's azimuth, and labels it with the rounded value and
        ''' units. Position and direction come from the matching channel when that channel has
        ''' coordinates.
        ''' </summary>
        Sub DrawSensorPlanProcessedValueArrow(ByRef g As Graphics,
                                                  ByRef Xo As Integer, ByRef Yo As Integer,
                                                  ByRef Xref As Double, ByRef Yref As Double,
                                                  ByRef Scale As Double,
                                                  ByRef AxAngle As Double,
                                                  ByRef OptUsePixels As Boolean, ByVal Xpixel1 As Integer, ByVal Ypixel1 As Integer,
                                                  ByRef MyDateToReport As Date, ByRef CHANNEL_TYPE_TO_MATCH As Integer, ByRef PROCESSED_RESULT_TO_SHOW As Integer,
                                                  ByRef UNITS_TO_SHOW As String, ByVal iRound As Integer, ByRef MyBrush As Brush)

            Dim x1 As Integer
            Dim y1 As Integer


            If OptUsePixels = False Then
                ' Rotates the offset from reference point (Xref, Yref) by the axis angle AxAngle
                ' (radians) and scales it to pixels. At AxAngle = 0 this reduces to x1 = Xo + (x -
                ' Xref) * Scale and y1 = Yo + (Yref - y) * Scale.
                x1 = Xo + ((x - Xref) * Scale * Math.Cos(AxAngle)) + ((Yref - y) * Scale * Math.Sin(AxAngle))
                y1 = Yo - ((x - Xref) * Scale * Math.Sin(AxAngle)) + ((Yref - y) * Scale * Math.Cos(AxAngle))
            Else
                ' In pixel mode, the given pixel offsets are scaled and added to the origin,
                ' ignoring world coordinates.
                x1 = Xo + (Xpixel1 * Scale)
                y1 = Yo + (Ypixel1 * Scale)

            End If
            Dim azimuthtoplot As Double = Me.azimuth
            Dim thischan As SensorChannel = ReturnMathcingSensorChannel(CHANNEL_TYPE_TO_MATCH)
            If thischan IsNot Nothing Then
                If thischan.HasCoordinates = True Then
                    ' A positioned channel supplies its own DIRECTION in place of the collection
                    ' azimuth.
                    azimuthtoplot = thischan.DIRECTION
                    If OptUsePixels = False Then
                        x1 = Xo + ((thischan.x - Xref) * Scale * Math.Cos(AxAngle)) + ((Yref - thischan.y) * Scale * Math.Sin(AxAngle))
                        y1 = Yo - ((thischan.x - Xref) * Scale * Math.Sin(AxAngle)) + ((Yref - thischan.y) * Scale * Math.Cos(AxAngle))
                    Else
                        x1 = Xo + (Xpixel1 * Scale)
                        y1 = Yo + (Ypixel1 * Scale)

                    End If
                End If
            End If

            ' A negative index means no usable reading for that date, and nothing is drawn.
            Dim ResultIndex As Integer = ReadingIndexAtDate(MyDateToReport)

            If ResultIndex >= 0 Then
                Dim res() As Double = ReturnProcessedResultArray(PROCESSED_RESULT_TO_SHOW)
                If res IsNot Nothing Then

                    ' A negative result gives a negative length, which reverses the arrow's
                    ' direction.
                    Dim draw_dist As Double = res(ResultIndex) * Scale
                    ' The angle has the same compass-to-maths conversion as in
                    ' GetSensorChannelCoordinates, plus the axis rotation. y is subtracted because
                    ' screen y grows downward.
                    Dim x2 As Integer = x1 + (draw_dist * Math.Cos(Math.PI / 2 - azimuthtoplot * Math.PI / 180 + AxAngle))
                    Dim y2 As Integer = y1 - (draw_dist * Math.Sin(Math.PI / 2 - azimuthtoplot * Math.PI / 180 + AxAngle))
                    ' The arrow runs from the far end (x2, y2) to the sensor point (x1, y1).
                    Draw_Arrow_FromTo(g, x2, y2, x1, y1, Math.Round(res(ResultIndex), iRound) & UNITS_TO_SHOW, True, Color.Orange, MyFontMedium, MyBrush)
                End If
            End If

        End Sub
        ''' <summary>
        ''' Draws a filled circle at the sensor whose diameter is the selected reading value times
        ''' Scale. Its colour comes from where the value falls between valMin and ValMax.
        ''' </summary>
        Sub DrawSensorPlanValueCircle(ByRef g As Graphics,
                                                  ByRef Xo As Integer, ByRef Yo As Integer,
                                                  ByRef Xref As Double, ByRef Yref As Double,
                                                  ByRef Scale As Double,
                                                  ByRef AxAngle As Double,
                                                  ByRef OptUsePixels As Boolean, ByVal Xpixel1 As Integer, ByVal Ypixel1 As Integer,
                                                  ByRef MyDateToReport As Date, ByRef CHANNEL_NUM As Integer, ByRef RESULT_TYPE_TO_SHOW As Integer,
                                                  ByRef UNITS_TO_SHOW As String, ByVal iRound As Integer, ByRef valMin As Double, ByRef ValMax As Double)

            Dim x1 As Integer
            Dim y1 As Integer

            If OptUsePixels = False Then

                x1 = Xo + ((x - Xref) * Scale * Math.Cos(AxAngle)) + ((Yref - y) * Scale * Math.Sin(AxAngle))
                y1 = Yo - ((x - Xref) * Scale * Math.Sin(AxAngle)) + ((Yref - y) * Scale * Math.Cos(AxAngle))
            Else
                x1 = Xo + (Xpixel1 * Scale)
                y1 = Yo + (Ypixel1 * Scale)

            End If
            Dim azimuthtoplot As Double = Me.azimuth
            ' CHANNEL_NUM both picks the channel used for position and indexes READ in each
            ' reading.
            Dim thischan As SensorChannel = ReturnMathcingSensorChannel(CHANNEL_NUM)
            If thischan IsNot Nothing Then
                If thischan.HasCoordinates = True Then
                    azimuthtoplot = thischan.DIRECTION
                    If OptUsePixels = False Then
                        x1 = Xo + ((thischan.x - Xref) * Scale * Math.Cos(AxAngle)) + ((Yref - thischan.y) * Scale * Math.Sin(AxAngle))
                        y1 = Yo - ((thischan.x - Xref) * Scale * Math.Sin(AxAngle)) + ((Yref - thischan.y) * Scale * Math.Cos(AxAngle))
                    Else
                        x1 = Xo + (Xpixel1 * Scale)
                        y1 = Yo + (Ypixel1 * Scale)

                    End If
                End If
            End If

            Dim ResultIndex As Integer = ReadingIndexAtDate(MyDateToReport)


            If ResultIndex >= 0 Then



                Dim MyValue As Double


                ' 0 = raw, 1 = value, 2 = delta, 3 = alert level. Any other code leaves MyValue at
                ' 0, giving a zero-size circle.
                Select Case RESULT_TYPE_TO_SHOW

                    Case 0
                        MyValue = Readings(ResultIndex).READ(CHANNEL_NUM).RAW
                    Case 1
                        MyValue = Readings(ResultIndex).READ(CHANNEL_NUM).VALUE

                    Case 2
                        MyValue = Readings(ResultIndex).READ(CHANNEL_NUM).DELTA

                    Case 3
                        MyValue = Readings(ResultIndex).READ(CHANNEL_NUM).AlertLevel


                End Select

                Dim draw_dist As Double = MyValue * Scale

                ' Normalises the value to the colour range: with valMin = 0, ValMax = 10 and a
                ' value of 5, myprop = 0.5.
                Dim myprop As Double = (MyValue - valMin) / (ValMax - valMin)
                Dim mycol As Color = interpolatedColor(myprop)
                Dim mybrush As New SolidBrush(mycol)

                ' Shifts the top-left corner by half the diameter so the circle is centred on (x1,
                ' y1).
                Dim Xr As Integer = x1 - (draw_dist / 2)
                Dim Yr As Integer = y1 - (draw_dist / 2)

                g.FillEllipse(mybrush, Xr, Yr, CSng(draw_dist), CSng(draw_dist))
                mybrush.Dispose()


            End If

        End Sub

        ''' <summary>
        ''' Returns the indices of every collection whose GeneralType equals TYPE_TO_MATCH, in list
        ''' order; the result is empty when none match.
        ''' </summary>
        Public Shared Function ReturnMatchingInstrumentListIndex(ByRef TYPE_TO_MATCH As Integer, ByRef L As List(Of SensorCollection)) As List(Of Integer)
            Dim IND As New List(Of Integer)

            For i = 0 To L.Count - 1

                If L(i).GeneralType = TYPE_TO_MATCH Then
                    IND.Add(i)

                End If

            Next

            Return IND
        End Function

        ''' <summary>
        ''' Returns the indices of every collection whose Name equals NAME_TO_MATCH, using exact
        ''' comparison; duplicates all appear.
        ''' </summary>
        Public Shared Function ReturnMatchingNameListIndex(ByRef NAME_TO_MATCH As String, ByRef L As List(Of SensorCollection)) As List(Of Integer)
            Dim IND As New List(Of Integer)

            For i = 0 To L.Count - 1

                If L(i).Name = NAME_TO_MATCH Then
                    IND.Add(i)

                End If

            Next

            Return IND
        End Function

        ''' <summary>
        ''' Returns the index of the first collection whose NodeID or ID equals ID_TO_MATCH, or -1
        ''' when none does.
        ''' </summary>
        Public Shared Function ReturnMatchingID_Index(ByRef ID_TO_MATCH As String, ByRef L As List(Of SensorCollection)) As Integer


            For i = 0 To L.Count - 1

                If L(i).NodeID = ID_TO_MATCH Or L(i).ID = ID_TO_MATCH Then
                    Return i

                End If

            Next

            Return -1
        End Function

        ''' <summary>
        ''' Removes from L every collection whose Name already appears in Lexist; Lexist itself is
        ''' left as it is.
        ''' </summary>
        Shared Sub RemoveExistingSensorList(ByRef Lexist As List(Of SensorCollection), ByRef L As List(Of SensorCollection))

            If L Is Nothing Then Exit Sub
            If Lexist Is Nothing Then Exit Sub
            If Lexist.Count = 0 Then Exit Sub
            If L.Count = 0 Then Exit Sub

            Dim n2 As Integer = L.Count - 1
            If n2 < 0 Then Exit Sub

            ' The loop walks backwards so that RemoveAt shifts only entries already checked.
            For i = n2 To 0 Step -1
                Dim myindex As New List(Of Integer)
                myindex = ReturnMatchingNameListIndex(L(i).Name, Lexist)

                If myindex.Count > 0 Then
                    L.RemoveAt(i)
                End If

            Next


        End Sub
        ''' <summary>
        ''' Returns the latest reading dated on or before mydate1. It returns Nothing when there are
        ''' no readings or the date is earlier than the first reading.
        ''' </summary>
        Function ReturnReadingOnDate(ByRef mydate1 As Date) As SensorCompleteReading


            If Me.Readings Is Nothing Then Return Nothing
            If Me.Readings.Count = 0 Then Return Nothing

            Dim Ndisp As Integer = Me.ReturnReadingIndexOnDate(mydate1)
            If Ndisp < 0 Then Return Nothing

            Return Me.Readings(Ndisp)


        End Function

        ''' <summary>
        ''' Returns the index of the last reading dated on or before myDT; dates are compared as OLE
        ''' Automation doubles.
        ''' </summary>
        Public Function ReturnReadingIndexOnDate(ByRef myDT As Date) As Integer

            If Readings Is Nothing Then Return -1
            If Readings.Count = 0 Then Return -1

            'Return -1 if mydate1 is before the startdate
            Dim myOADATE As Double = myDT.ToOADate
            If Readings(0).MyDate.ToOADate > myOADATE Then Return -1

            'Return last array index if mydate1 is on or after the enddate
            Dim N2 As Integer = Readings.Count - 1
            If myOADATE >= Readings(N2).MyDate.ToOADate Then Return N2

            ' Up to 501 readings get a plain backward scan; larger lists are searched in blocks.
            If N2 <= 500 Then

                'For Each chronology event after array start, check if it is after mydate1.  If so, return the previous chronology array index
                'note:  This routine works best for small readings arrays, less than 500 datapoints.  For larger readings arrays, a search in blocks of 100 is applied to increase speed
                For i = N2 To 0 Step -1
                    If Readings(i).MyDate.ToOADate <= myOADATE Then

                        Return i
                    End If
                Next
            Else
                'Search of large array in blocks of 100
                Dim jstart As Integer
                ' Each block spans i down to i - 100; the block is scanned only if its lowest
                ' entry is not after the target. With N2 = 750 and the target between readings 420
                ' and 421, blocks 750, 650, 550 and 450 are skipped, block 350 to 450 is entered
                ' at i = 450, and 420 is returned.
                For i = N2 To 0 Step -100
                    jstart = Math.Max(i - 100, 0)
                    If Readings(jstart).MyDate.ToOADate <= myOADATE Then
                        For j = i To jstart Step -1
                            If Readings(j).MyDate.ToOADate <= myOADATE Then
                                Return j

                            End If
                        Next
                    End If
                Next


            End If

            Return -1

        End Function
        ''' <summary>
        ''' Orders Sensors by ascending Depth with a pairwise exchange sort. Equal depths are never
        ''' swapped, and entries are swapped as clones.
        ''' </summary>
        Sub SortSensorsBasedOnDepth()

            If Sensors Is Nothing Then Exit Sub
            If Sensors.Count <= 1 Then Exit Sub
            For i = 0 To Sensors.Count - 2
                For j = i + 1 To Sensors.Count - 1
                    If Sensors(i).Depth > Sensors(j).Depth Then
                        Dim MyTempReading As New SensorChannel
                        MyTempReading = Sensors(j).Clone
                        Sensors(j) = Sensors(i).Clone
                        Sensors(i) = MyTempReading.Clone
                    End If
                Next
            Next


        End Sub
        ''' <summary>
        ''' Maps a strain percentage to a force using a piecewise-linear curve. The curve is linear
        ''' up to the elastic limit, then has linear segments to the plastic and ultimate limits,
        ''' then stays flat at the ultimate force. An input of zero returns 0.
        ''' </summary>
        Function ForceRebarYieldPoint(ByRef evalPCT As Double) As Double

            Dim plim_pct = Me.plastic_limit_pct
            Dim ulim_pct = Me.ultimate_limit_pct

            Dim plim_fce = Me.plastic_limit_fce
            Dim ulim_fce = Me.ultimate_limit_fce

            ' Missing (zero) limits get defaults from the elastic limit. Elastic 0.2 % at force
            ' 100 gives plastic 1.0 % at 110, and ultimate 20 % at 150.
            If plim_pct = 0 Then plim_pct = elastic_limit_pct * 5
            If plim_fce = 0 Then plim_fce = elastic_limit_fce * 1.1

            If ulim_pct = 0 Then ulim_pct = 20
            If ulim_fce = 0 Then ulim_fce = elastic_limit_fce * 1.5

            Dim evalFCE As Double
            If evalPCT <> 0.0# Then
                If evalPCT <= Me.elastic_limit_pct Then
                    evalFCE = evalPCT * Me.elastic_limit_fce / Me.elastic_limit_pct

                ElseIf evalPCT > Me.elastic_limit_pct And evalPCT <= plim_pct Then
                    ' With the defaults above, 0.6 % lies halfway between 0.2 and 1.0, so the
                    ' force is 100 + 10 * 0.5 = 105.
                    evalFCE = Me.elastic_limit_fce + (plim_fce - Me.elastic_limit_fce) * (evalPCT - Me.elastic_limit_pct) / (plim_pct - Me.elastic_limit_pct)


                ElseIf evalPCT > plim_pct And evalPCT <= ulim_pct Then
                    evalFCE = plim_fce + (ulim_fce - plim_fce) * (evalPCT - plim_pct) / (ulim_pct - plim_pct)
                Else
                    ' Strains beyond the ultimate limit are capped at the ultimate force.
                    evalFCE = ulim_fce

                End If

            End If
            Return evalFCE
        End Function
        ''' <summary>
        ''' Draws a circle marker split into quadrants, with a cross through it, and adds the circle
        ''' outline to GRP for hit testing. The label, if shown, is sized from the diameter.
        ''' </summary>
        Sub DrawPlanCircle(ByRef g As Graphics,
                            ByRef BackColor As Color, ByRef FrontColor As Color,
                            ByRef MyG As GraphSetting,
                            ByRef MyI As ProjectInformation,
                            ByRef x1 As Integer, ByRef y1 As Integer,
                            ByRef GRP As GraphicsPath,
                            ByRef PlanDrawScale As Double,
                            ByRef OptShowText As Boolean, ByRef TextToDraw As String)

            ' Marker radius in world units is half of 0.15, or half of 0.5 when UnitSystem = 1. It
            ' is then scaled by PlanDrawScale and ScaleX to pixels and clamped between 2 and
            ' PixelSizeMax. With UnitSystem 0, PlanDrawScale 1 and ScaleX 200, the radius is 15
            ' px, the diameter 30 px and the cross arms 19 px.
            Dim tempRMAX = 0.15 ' in METER or FEET
            If MyI.UnitSystem = 1 Then tempRMAX = 0.5
            tempRMAX *= 0.5
            tempRMAX *= PlanDrawScale
            Dim x3 As Integer = Math.Max(tempRMAX * MyG.ScaleX, 2)
            x3 = Math.Min(x3, SensorCollection.PixelSizeMax)
            Dim xtemp As Integer = x3
            Dim solidbrush As Brush = New SolidBrush(FrontColor)
            Dim solidBrushBkGround As Brush = New SolidBrush(BackColor)
            Dim p As Pen = New Pen(FrontColor)
            ' The cross arms reach at least one pixel past the circle edge, so they stay visible
            ' on small markers.
            Dim xEndbar As Integer = Math.Max(x3 * 1.25, x3 + 1)
            x3 *= 2 'double it because it is the diameter

            ' GDI+ measures angles clockwise from the x-axis, so FrontColor fills the lower-right
            ' and upper-left quadrants and BackColor fills the other two.
            g.FillPie(solidbrush, x1 - xtemp, y1 - xtemp, x3, x3, 0, 90)
            g.FillPie(solidBrushBkGround, x1 - xtemp, y1 - xtemp, x3, x3, 90, 90)
            g.FillPie(solidbrush, x1 - xtemp, y1 - xtemp, x3, x3, 180, 90)
            g.FillPie(solidBrushBkGround, x1 - xtemp, y1 - xtemp, x3, x3, 270, 90)
            g.DrawLine(p, x1 - xEndbar, y1, x1 + xEndbar, y1)
            g.DrawLine(p, x1, y1 - xEndbar, x1, y1 + xEndbar)
            g.DrawEllipse(p, x1 - xtemp, y1 - xtemp, x3, x3)
            GRP.AddEllipse(x1 - xtemp, y1 - xtemp, x3, x3)
            If OptShowText = True Then DrawScaledText(g, x3, x1, y1, TextToDraw, solidbrush)
            solidbrush.Dispose()
            solidBrushBkGround.Dispose()
            p.Dispose()
        End Sub
        ''' <summary>
        ''' Draws a circle filled entirely with BackColor and outlined in FrontColor, with rFactor
        ''' scaling the radius. FrontColor is also used for the optional label.
        ''' </summary>
        Sub DrawPlanCircleWithFill(ByRef g As Graphics,
                                    ByRef BackColor As Color, ByRef FrontColor As Color,
                                    ByRef MyG As GraphSetting,
                                    ByRef MyI As ProjectInformation,
                                   ByRef x1 As Integer, ByRef y1 As Integer,
                                    ByRef GRP As GraphicsPath,
                                    ByRef PlanDrawScale As Double,
                                    ByRef OptShowText As Boolean, ByRef TextToDraw As String, ByRef rFactor As Double)

            Dim tempRMAX = 0.15 * rFactor 'in METER or FEET
            If MyI.UnitSystem = 1 Then tempRMAX = 0.5 * rFactor
            tempRMAX *= 0.5
            tempRMAX *= PlanDrawScale
            Dim x3 As Integer = Math.Max(tempRMAX * MyG.ScaleX, 2)
            x3 = Math.Min(x3, SensorCollection.PixelSizeMax)
            Dim xtemp As Integer = x3
            Dim solidbrush As Brush = New SolidBrush(FrontColor)
            Dim solidBrushBkGround As Brush = New SolidBrush(BackColor)
            Dim p As Pen = New Pen(FrontColor)
            Dim xEndbar As Integer = Math.Max(x3 * 1.25, x3 + 1)
            x3 *= 2 'double it because it is the diameter

            g.FillEllipse(solidBrushBkGround, x1 - xtemp, y1 - xtemp, x3, x3)

            g.DrawEllipse(p, x1 - xtemp, y1 - xtemp, x3, x3)
            GRP.AddEllipse(x1 - xtemp, y1 - xtemp, x3, x3)
            If OptShowText = True Then DrawScaledText(g, x3, x1, y1, TextToDraw, solidbrush)
            solidbrush.Dispose()
            solidBrushBkGround.Dispose()
            p.Dispose()
        End Sub
    End Class

End Module
End Namespace
