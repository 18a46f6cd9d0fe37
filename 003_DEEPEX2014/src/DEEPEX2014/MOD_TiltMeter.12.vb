' Draws plan-view markers for the sensors of a SensorCollection onto a GDI+ Graphics surface,
' placed either in a local frame that is scaled and rotated or on a GMap control by latitude and
' longitude. Each drawer first works out a pixel centre. It then builds a GraphicsPath for the
' marker and regenerates the shared DetectPath from it, so later hit tests match what was drawn.
' Finally it fills and outlines the marker and writes Name beside it. The Value variants find the
' reading index for a date and draw an arrow whose length is the reading times Scale along the
' sensor's direction, which is read from a channel chosen by a type code. ReturnDrawShapeType and
' ReturnFillColor map GeneralType to the same shape codes and colours that DrawPlanGMP uses when
' it dispatches on GeneralType.
Imports Newtonsoft.Json
Imports DEEPEX2014
Imports DeepEx.MODcoordinates
Imports MathNet.Numerics
Imports GMap.NET
Imports GMap.NET.WindowsForms

Namespace DEEPEX2014
Partial Module MOD_TiltMeter

    Partial Public Class SensorCollection

        ''' <summary>
        ''' Draws a tilt meter as an orange circle of radius MarkSize with two direction ticks and
        ''' its name, and refreshes DetectPath from that circle.
        ''' </summary>
        Public Sub DrawTiltMeterPlan(ByRef g As System.Drawing.Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef Xref As Double, _
                                     ByRef Yref As Double, ByRef Scale As Double, ByRef AxAngle As Double, ByVal OptBlack As Boolean, ByVal MarkSize As Integer, ByRef OptUsePixels As Boolean, _
                                     ByVal Xpixel1 As Integer, ByVal Ypixel1 As Integer)

            Dim Xpix As Integer
            Dim Ypix As Integer
            ' In world mode the offset from (Xref, Yref) is scaled and rotated by AxAngle in
            ' radians, with y flipped because screen y grows downward; e.g. Xo=100, Yo=200,
            ' x-Xref=5, y-Yref=3, Scale=2, AxAngle=0 gives Xpix=110, Ypix=194, so larger y plots
            ' higher. The Double result is rounded to Integer on assignment.
            If OptUsePixels = False Then
                Xpix = Xo + (x - Xref) * Scale * Math.Cos(AxAngle) + (Yref - y) * Scale * Math.Sin(AxAngle)
                Ypix = Yo - (x - Xref) * Scale * Math.Sin(AxAngle) + (Yref - y) * Scale * Math.Cos(AxAngle)
            Else
                ' Pixel mode ignores the world coordinates and AxAngle and only scales the stored
                ' pixel offset about the origin, e.g. Xo=100, Xpixel1=30, Scale=0.5 gives
                ' Xpix=115.
                Xpix = Xo + Xpixel1 * Scale
                Ypix = Yo + Ypixel1 * Scale
            End If

            Dim objBrush As Brush
            Dim P1 As System.Drawing.Pen
            objBrush = New SolidBrush(Color.Black)
            ' The pen starts at width 3 in the sensor's own colour; OptBlack swaps only its
            ' colour, and the ticks below reuse it at widths 2 and 1.
            P1 = New Pen(MyColor, 3)

            If OptBlack = True Then
                P1.Color = Color.Black
            End If

            Dim MyArcPath As New System.Drawing.Drawing2D.GraphicsPath
            Dim ArcDiameter As Integer = 2 * MarkSize
            ' A 0 to 360 degree sweep closes the arc into a full circle centred on (Xpix, Ypix).
            MyArcPath.AddArc(Xpix - MarkSize, Ypix - MarkSize, ArcDiameter, ArcDiameter, 0, 360)
            'set the detection array
            If DetectPath Is Nothing Then
                ' DetectPath is created once and then regenerated on every draw, so it always
                ' describes the last marker drawn; it must be built before MyArcPath is disposed
                ' at the end.
                DetectPath = New MOD_NewDrawingFunctions.DetectionPath
            End If
            DetectPath.GenerateFromPath(MyArcPath)
            ' Filling before outlining keeps the pen stroke visible on top of the orange.
            g.FillPath(Brushes.Orange, MyArcPath)
            g.DrawArc(P1, Xpix - MarkSize, Ypix - MarkSize, ArcDiameter, ArcDiameter, 0, 360)


            'draw Normal dir of the Tilt Meter
            Dim theta_deg As Double = 0
            Dim MyCH As SensorChannel
            ' theta_deg stays 0 when no matching channel exists, so the ticks then use the
            ' unrotated default.
            MyCH = ReturnMathcingSensorChannel(1) '1 is the code of direction sensor for pitch (leveling tilt meters)
            If MyCH IsNot Nothing Then
                theta_deg = MyCH.DIRECTION
            End If


            ' The screen angle is PI/2 minus theta plus AxAngle, so theta is measured clockwise
            ' from screen-up and the ticks turn with the axis; with theta=90 and AxAngle=0 the
            ' angle is 0 and the tip lands MarkSize pixels to the right. Y subtracts because
            ' screen y points down.
            Dim X2 As Integer
            Dim Y2 As Integer


            'red arrow that points in the positive gradient dir too
            X2 = Xpix + MarkSize * Math.Cos(Math.PI / 2 - theta_deg * Math.PI / 180 + AxAngle)
            Y2 = Ypix - MarkSize * Math.Sin(Math.PI / 2 - theta_deg * Math.PI / 180 + AxAngle)
            P1.Width = 2
            g.DrawLine(P1, Xpix, Ypix, X2, Y2)

            '0 deg direction
            X2 = Xpix + MarkSize * Math.Cos(0 - theta_deg * Math.PI / 180 + AxAngle)
            ' This thinner tick drops the PI/2, so it sits 90 degrees clockwise on screen from the
            ' thick one; with theta=0 it points right while the thick one points up.
            Y2 = Ypix - MarkSize * Math.Sin(0 - theta_deg * Math.PI / 180 + AxAngle)
            P1.Width = 1
            g.DrawLine(P1, Xpix, Ypix, X2, Y2)
            ' The label offset of 25 and 5 pixels is fixed and does not grow with MarkSize.
            g.DrawString(Name, MOD_DrawDeepEX2D.MyFontLarge, objBrush, Xpix + 25, Ypix + 5)
            ' Only the brush, pen and path made here are disposed; g belongs to the caller.
            objBrush.Dispose()
            P1.Dispose()
            MyArcPath.Dispose()
        End Sub
        ''' <summary>
        ''' Draws the tilt reading at MyDateToReport as an arrow along the sensor's positive
        ''' direction, its length equal to the reading times Scale in pixels, labelled with the
        ''' reading in degrees.
        ''' </summary>
        Public Sub DrawTiltMeterPlanValue(ByRef g As System.Drawing.Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef Xref As Double, _
                                                ByRef Yref As Double, ByRef Scale As Double, ByRef AxAngle As Double, ByVal OptBlack As Boolean, ByVal MarkSize As Integer, ByRef OptUsePixels As Boolean, _
                                                ByVal Xpixel1 As Integer, ByVal Ypixel1 As Integer, ByRef MyDateToReport As Date)

            Dim Xpix As Integer
            Dim Ypix As Integer

            If OptUsePixels = False Then
                Xpix = Xo + (x - Xref) * Scale * Math.Cos(AxAngle) + (Yref - y) * Scale * Math.Sin(AxAngle)
                Ypix = Yo - (x - Xref) * Scale * Math.Sin(AxAngle) + (Yref - y) * Scale * Math.Cos(AxAngle)
            Else
                Xpix = Xo + Xpixel1 * Scale
                Ypix = Yo + Ypixel1 * Scale
            End If


            Dim theta_deg As Double = 0
            Dim MyCH As SensorChannel
            MyCH = ReturnMathcingSensorChannel(1) '1 is the code of direction sensor for pitch (leveling tilt meters)
            If MyCH IsNot Nothing Then
                theta_deg = MyCH.DIRECTION
            End If

            ' A negative index means there is no reading for that date, and then nothing is drawn.
            Dim Index As Integer = ReadingIndexAtDate(MyDateToReport)

            If Index >= 0 Then

                ' Index goes straight into this array, so whenever the array exists it must hold
                ' at least Index+1 values.
                Dim MyValueArray() As Double = ReturnProcessedResultArray(0)
                Dim X2 As Integer
                Dim Y2 As Integer
                If MyValueArray IsNot Nothing Then
                    ' The tip is placed like the thick tick in DrawTiltMeterPlan but at distance
                    ' Val; a negative reading puts the tip on the opposite side. For example a
                    ' reading of 0.5 at Scale 20 gives a 10 pixel arrow.
                    Dim Val As Double = MyValueArray(Index) * Scale
                    X2 = Xpix + (Val) * Math.Cos(Math.PI / 2 - theta_deg * Math.PI / 180 + AxAngle)
                    Y2 = Ypix - (Val) * Math.Sin(Math.PI / 2 - theta_deg * Math.PI / 180 + AxAngle)
                    ' The tip point is passed first and the sensor point second; the label rounds
                    ' to five decimals, so 0.0123456 shows as 0.01235deg.
                    MODgraphs.Draw_Arrow_FromTo(g, X2, Y2, Xpix, Ypix, Math.Round(MyValueArray(Index), 5) & "deg", True, Color.Orange, MOD_DrawDeepEX2D.MyFontMedium, Brushes.Red)
                End If

            End If
        End Sub

        ''' <summary>
        ''' Draws a filled magenta square of side 2*MarkSize centred on the sensor, with its name,
        ''' and refreshes DetectPath from that square.
        ''' </summary>
        Public Sub DrawLoadCellPlan(ByRef g As System.Drawing.Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef Xref As Double, _
                                     ByRef Yref As Double, ByRef Scale As Double, ByRef AxAngle As Double, ByVal OptBlack As Boolean, ByVal MarkSize As Integer, ByRef OptUsePixels As Boolean, _
                                     ByVal Xpixel1 As Integer, ByVal Ypixel1 As Integer)

            Dim Xpix As Integer
            Dim Ypix As Integer

            If OptUsePixels = False Then
                Xpix = Xo + (x - Xref) * Scale * Math.Cos(AxAngle) + (Yref - y) * Scale * Math.Sin(AxAngle)
                Ypix = Yo - (x - Xref) * Scale * Math.Sin(AxAngle) + (Yref - y) * Scale * Math.Cos(AxAngle)
            Else
                Xpix = Xo + Xpixel1 * Scale
                Ypix = Yo + Ypixel1 * Scale
            End If

            Dim objBrush As Brush
            Dim P1 As System.Drawing.Pen
            objBrush = New SolidBrush(Color.Black)
            P1 = New Pen(MyColor, 3)

            If OptBlack = True Then
                P1.Color = Color.Black
            End If

            Dim MyPath As New System.Drawing.Drawing2D.GraphicsPath

            Dim ArcDiameter As Integer = 2 * MarkSize
            Dim MyRect As New Rectangle
            MyRect.X = Xpix - MarkSize
            MyRect.Y = Ypix - MarkSize
            MyRect.Width = ArcDiameter
            MyRect.Height = ArcDiameter
            MyPath.AddRectangle(MyRect)

            If DetectPath Is Nothing Then
                DetectPath = New MOD_NewDrawingFunctions.DetectionPath
            End If
            ' Hit testing uses the same square that is filled, so the clickable area equals the
            ' visible marker.
            DetectPath.GenerateFromPath(MyPath)
            g.FillPath(Brushes.Magenta, MyPath)

            g.DrawString(Name, MOD_DrawDeepEX2D.MyFontLarge, objBrush, Xpix + 25, Ypix + 5)
            objBrush.Dispose()
            P1.Dispose()
            MyPath.Dispose()
        End Sub

        ''' <summary>
        ''' Draws a crack meter as a rectangle MarkSize wide and 2*MarkSize tall, turned by the
        ''' sensor's direction about its centre and crossed by a line along its normal, plus its
        ''' name.
        ''' </summary>
        Public Sub DrawCrackMeterPlan(ByRef g As System.Drawing.Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef Xref As Double, _
                                     ByRef Yref As Double, ByRef Scale As Double, ByRef AxAngle As Double, ByVal OptBlack As Boolean, ByVal MarkSize As Integer, ByRef OptUsePixels As Boolean, _
                                     ByVal Xpixel1 As Integer, ByVal Ypixel1 As Integer)

            Dim Xpix As Integer
            Dim Ypix As Integer

            If OptUsePixels = False Then
                Xpix = Xo + (x - Xref) * Scale * Math.Cos(AxAngle) + (Yref - y) * Scale * Math.Sin(AxAngle)
                Ypix = Yo - (x - Xref) * Scale * Math.Sin(AxAngle) + (Yref - y) * Scale * Math.Cos(AxAngle)
            Else
                Xpix = Xo + Xpixel1 * Scale
                Ypix = Yo + Ypixel1 * Scale
            End If

            Dim objBrush As Brush
            Dim P1 As System.Drawing.Pen
            objBrush = New SolidBrush(Color.Black)
            P1 = New Pen(MyColor, 3)

            If OptBlack = True Then
                P1.Color = Color.Black
            End If

            Dim MyPath As New System.Drawing.Drawing2D.GraphicsPath
            Dim ArcDiameter As Integer = 2 * MarkSize
            Dim MyMatrix As New Drawing2D.Matrix

            Dim MyRotPoint As New System.Drawing.PointF
            Dim theta As Double
            MyRotPoint.X = Xpix
            MyRotPoint.Y = Ypix

            Dim MyIndex As Integer = -1
            ' The direction comes from the sensor found for code 5 through its index in Sensors;
            ' with no match theta keeps its default of 0 and the rectangle stays upright.
            MyIndex = ReturnMatchingSensorIndex(5) 'load cell shift angle
            If MyIndex >= 0 Then
                theta = Sensors.Item(MyIndex).DIRECTION
            End If

            ' RotateAt takes degrees and, because screen y points down, turns clockwise on screen,
            ' so theta is used here without conversion to radians.
            MyMatrix.RotateAt(theta, MyRotPoint)

            Dim MyRect As New Rectangle
            ' MarkSize / 2 is a Double rounded on assignment; with MarkSize=6 and Xpix=100 the
            ' rectangle spans x 97 to 103 and y Ypix-6 to Ypix+6.
            MyRect.X = Xpix - (MarkSize / 2)
            MyRect.Y = Ypix - MarkSize
            MyRect.Width = ArcDiameter / 2
            MyRect.Height = ArcDiameter
            MyPath.AddRectangle(MyRect)
            ' The rotation is applied to the path before DetectPath is built, so hit testing
            ' follows the rotated shape.
            MyPath.Transform(MyMatrix)

            If DetectPath Is Nothing Then
                DetectPath = New MOD_NewDrawingFunctions.DetectionPath
            End If
            DetectPath.GenerateFromPath(MyPath)
            g.FillPath(Brushes.LightCoral, MyPath)
            g.DrawPath(P1, MyPath)

            'draw line normal to crack
            'draw Normal dir of the Crack Meter 

            Dim X1 As Integer
            Dim Y1 As Integer
            Dim X2 As Integer
            Dim Y2 As Integer

            X1 = Xpix + (MarkSize * 1.5) * Math.Cos(Math.PI / 2 - theta * Math.PI / 180 + AxAngle)
            Y1 = Ypix - (MarkSize * 1.5) * Math.Sin(Math.PI / 2 - theta * Math.PI / 180 + AxAngle)
            X2 = Xpix - (MarkSize * 1.5) * Math.Cos(Math.PI / 2 - theta * Math.PI / 180 + AxAngle)
            Y2 = Ypix + (MarkSize * 1.5) * Math.Sin(Math.PI / 2 - theta * Math.PI / 180 + AxAngle)
            P1.Width = 2
            g.DrawLine(P1, X2, Y2, X1, Y1)

            g.DrawString(Name, MOD_DrawDeepEX2D.MyFontLarge, objBrush, Xpix + 25, Ypix + 5)
            objBrush.Dispose()
            P1.Dispose()
            MyPath.Dispose()
            MyMatrix.Dispose()
        End Sub

        ''' <summary>
        ''' Draws the crack meter reading at MyDateToReport as an arrow from the sensor along its
        ''' direction, its length the reading times Scale, labelled in mm.
        ''' </summary>
        Public Sub DrawCrackMeterPlanValue(ByRef g As System.Drawing.Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef Xref As Double, _
                                                ByRef Yref As Double, ByRef Scale As Double, ByRef AxAngle As Double, ByVal OptBlack As Boolean, ByVal MarkSize As Integer, ByRef OptUsePixels As Boolean, _
                                                ByVal Xpixel1 As Integer, ByVal Ypixel1 As Integer, ByRef MyDateToReport As Date)

            Dim Xpix As Integer
            Dim Ypix As Integer

            If OptUsePixels = False Then
                Xpix = Xo + (x - Xref) * Scale * Math.Cos(AxAngle) + (Yref - y) * Scale * Math.Sin(AxAngle)
                Ypix = Yo - (x - Xref) * Scale * Math.Sin(AxAngle) + (Yref - y) * Scale * Math.Cos(AxAngle)
            Else
                Xpix = Xo + Xpixel1 * Scale
                Ypix = Yo + Ypixel1 * Scale
            End If


            Dim theta As Double = 0
            Dim MyCH As SensorChannel
            ' Uses the same direction code 5 as DrawCrackMeterPlan, but looked up as a channel;
            ' theta stays 0 if none is found.
            MyCH = ReturnMathcingSensorChannel(5) 'load cell shift direction
            If MyCH IsNot Nothing Then
                theta = MyCH.DIRECTION
            End If

            Dim Index As Integer = ReadingIndexAtDate(MyDateToReport)

            If Index >= 0 Then

                ' Values come from ReturnResultValueArray(5) rather than the processed array used
                ' for tilt meters, and Index must be a valid position in it.
                Dim MyValueArray() As Double = ReturnResultValueArray(5)
                Dim X2 As Integer
                Dim Y2 As Integer
                If MyValueArray IsNot Nothing Then
                    Dim Val As Double = MyValueArray(Index) * Scale
                    X2 = Xpix + (Val) * Math.Cos(Math.PI / 2 - theta * Math.PI / 180 + AxAngle)
                    Y2 = Ypix - (Val) * Math.Sin(Math.PI / 2 - theta * Math.PI / 180 + AxAngle)
                    ' The label rounds to five decimals, so 1.234567 reads 1.23457 mm.
                    MODgraphs.Draw_Arrow_FromTo(g, X2, Y2, Xpix, Ypix, Math.Round(MyValueArray(Index), 5) & " mm", True, Color.Orange, MOD_DrawDeepEX2D.MyFontMedium, Brushes.Red)
                End If

            End If
        End Sub

        ''' <summary>
        ''' Draws a pressure cell as a light blue circle of diameter 2*MarkSize, outlined with the
        ''' sensor pen and labelled with its name; DetectPath is rebuilt from the same ellipse.
        ''' </summary>
        Public Sub DrawPressureCellPlan(ByRef g As System.Drawing.Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef Xref As Double, _
                                            ByRef Yref As Double, ByRef Scale As Double, ByRef AxAngle As Double, ByVal OptBlack As Boolean, ByVal MarkSize As Integer, ByRef OptUsePixels As Boolean, _
                                            ByVal Xpixel1 As Integer, ByVal Ypixel1 As Integer)

            Dim Xpix As Integer
            Dim Ypix As Integer

            If OptUsePixels = False Then
                Xpix = Xo + (x - Xref) * Scale * Math.Cos(AxAngle) + (Yref - y) * Scale * Math.Sin(AxAngle)
                Ypix = Yo - (x - Xref) * Scale * Math.Sin(AxAngle) + (Yref - y) * Scale * Math.Cos(AxAngle)
            Else
                Xpix = Xo + Xpixel1 * Scale
                Ypix = Yo + Ypixel1 * Scale
            End If

            Dim objBrush As Brush
            Dim P1 As System.Drawing.Pen
            objBrush = New SolidBrush(Color.Black)
            P1 = New Pen(MyColor, 3)

            If OptBlack = True Then
                P1.Color = Color.Black
            End If

            Dim MyPath As New System.Drawing.Drawing2D.GraphicsPath

            Dim ArcDiameter As Integer = 2 * MarkSize
            Dim MyRect As New Rectangle
            MyRect.X = Xpix - MarkSize
            MyRect.Y = Ypix - MarkSize
            MyRect.Width = ArcDiameter
            MyRect.Height = ArcDiameter
            MyPath.AddEllipse(MyRect)

            If DetectPath Is Nothing Then
                DetectPath = New MOD_NewDrawingFunctions.DetectionPath
            End If
            DetectPath.GenerateFromPath(MyPath)
            g.FillPath(Brushes.LightBlue, MyPath)
            g.DrawPath(P1, MyPath)

            g.DrawString(Name, MOD_DrawDeepEX2D.MyFontLarge, objBrush, Xpix + 25, Ypix + 5)
            objBrush.Dispose()
            P1.Dispose()
            MyPath.Dispose()
        End Sub

        ''' <summary>
        ''' Maps GeneralType to the shape code that DrawPlanGMP passes as the shape argument for
        ''' that same type; a GeneralType outside the listed cases returns 0, the Integer default.
        ''' </summary>
        Public Function ReturnDrawShapeType() As Integer
            Dim MyRet As Integer
            Select Case Me.GeneralType
                Case 1
                    MyRet = 5 'icontiltmetervertical.bmp

                Case 2
                    MyRet = 4 'iconloadcell
                Case 6
                    MyRet = 8 'crack meter
                Case 4

                    MyRet = 0 'load cell
                Case 7
                    MyRet = 7 'rect fill
                Case 10
                    MyRet = 4 'iconloadcell.bmp
                Case 8
                    MyRet = 0 ' solid circle
                Case 11
                    MyRet = 9 ' springs
                Case 13
                    MyRet = 7 'rect fill
                Case 0
                    '-1 means draw both tiltmeter AND crack METER AND Load Cell
                    MyRet = 7 'rect fill
                Case 5
                    MyRet = SHAPE_TYPE_WATER
                Case 3
                    MyRet = 6 'iconTriaxsensor.bmp
                Case 12 'ratemeter
                    MyRet = 7 'rect fill
                Case 9 'generic
                    MyRet = 7 'rect fill

            End Select
            Return MyRet
        End Function
        ''' <summary>
        ''' Maps GeneralType to a fill colour; for every type DrawPlanGMP sends to
        ''' DrawPositionedChannelsBasedOnTypePlanGMP the colour here equals the one passed there, so
        ''' both lists must change together. An unlisted type returns an empty Color.
        ''' </summary>
        Public Function ReturnFillColor() As Color
            Dim MyRet As Color
            Select Case Me.GeneralType
                Case 1
                    MyRet = Color.Orange

                Case 2
                    MyRet = Color.Magenta
                Case 6
                    MyRet = Color.LightCoral
                Case 4

                    MyRet = Color.DarkOrange
                Case 7
                    MyRet = Color.White
                Case 10
                    MyRet = Color.White
                Case 8
                    MyRet = Color.Violet
                Case 11
                    MyRet = Color.Green
                Case 13
                    MyRet = Color.LightGreen
                Case 0
                    '-1 means draw both tiltmeter AND crack METER AND Load Cell AND contact stress cell
                    MyRet = MyColor 'rect fill
                Case 5
                    MyRet = Color.LightBlue
                Case 3
                    MyRet = Color.DarkGreen
                Case 12 'ratemeter
                    MyRet = Color.Gold
                Case 9
                    MyRet = Color.Orange
            End Select
            Return MyRet
        End Function
        ''' <summary>
        ''' Types 1, 2, 6 and 4 go to the dedicated map drawers; every other listed type goes to
        ''' DrawPositionedChannelsBasedOnTypePlanGMP with a type code, the shape code from
        ''' ReturnDrawShapeType and the colour from ReturnFillColor. Any other GeneralType draws
        ''' nothing.
        ''' </summary>
        Public Sub DrawPlanGMP(ByRef g As System.Drawing.Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef Xref As Double, ByRef Yref As Double, ByRef Scale As Double, ByRef AxAngle As Double, ByVal OptBlack As Boolean, ByVal MarkSize As Integer, ByRef OptUsePixels As Boolean, ByVal Xpixel1 As Integer, ByVal Ypixel1 As Integer, ByRef GMP As GMapControl, ByRef MyG As MODgraphs.GraphSetting, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef OptShowTextMode As Integer)

            Select Case GeneralType
                Case 1
                    ' The tilt meter map drawer gets no pixel-mode arguments and always places the
                    ' marker from LAT and LNG.
                    DrawTiltMeterPlanGMP(g, Xo, Yo, Xref, Yref, Scale, AxAngle, OptBlack, MarkSize, GMP)
                Case 2
                    DrawLoadCellPlanGMP(g, Xo, Yo, Xref, Yref, Scale, AxAngle, OptBlack, MarkSize, OptUsePixels, Xpixel1, Ypixel1, GMP)
                Case 6
                    DrawCrackMeterPlanGMP(g, Xo, Yo, Xref, Yref, Scale, AxAngle, OptBlack, MarkSize, OptUsePixels, Xpixel1, Ypixel1, GMP)
                Case 4
                    DrawPressureCellPlanGMP(g, Xo, Yo, Xref, Yref, Scale, AxAngle, OptBlack, MarkSize, OptUsePixels, Xpixel1, Ypixel1, GMP)

                Case 7
                    DrawPositionedChannelsBasedOnTypePlanGMP(g, 8, Scale, AxAngle, MarkSize, MyG, MyI, GMP, 7, True, Color.White, OptShowTextMode)
                Case 10 '-10  charge coupled device
                    DrawPositionedChannelsBasedOnTypePlanGMP(g, 20, Scale, AxAngle, MarkSize, MyG, MyI, GMP, 4, True, Color.White, OptShowTextMode)
                Case 8
                    DrawPositionedChannelsBasedOnTypePlanGMP(g, 0, Scale, AxAngle, MarkSize, MyG, MyI, GMP, 0, True, Color.Violet, OptShowTextMode) 'thermometer circle
                Case 11 '- springs for cables
                    DrawPositionedChannelsBasedOnTypePlanGMP(g, SHAPE_TYPE_RECT_FILL_X, Scale, AxAngle, MarkSize, MyG, MyI, GMP, 9, True, Color.Green, OptShowTextMode) 'rect with springs
                Case 13 'pore pressure
                    ' Type 13 is the only case that passes False for the argument after the shape
                    ' code.
                    DrawPositionedChannelsBasedOnTypePlanGMP(g, SHAPE_TYPE_RECT_FILL_X, Scale, AxAngle, MarkSize, MyG, MyI, GMP, 7, False, Color.LightGreen, OptShowTextMode)

                Case 0
                    '-1 means draw both tiltmeter AND crack METER AND Load Cell
                    Dim MyInt As New List(Of Integer)
                    MyInt.Add(4)
                    MyInt.Add(0)
                    MyInt.Add(6)
                    ' Case 0 passes -1 as the type code and one extra argument, Nothing.
                    DrawPositionedChannelsBasedOnTypePlanGMP(g, -1, Scale, AxAngle, MarkSize, MyG, MyI, GMP, 7, True, MyColor, OptShowTextMode, Nothing)
                Case 5 'water level
                    DrawPositionedChannelsBasedOnTypePlanGMP(g, 13, Scale, AxAngle, MarkSize, MyG, MyI, GMP, SHAPE_TYPE_WATER, True, Color.LightBlue, OptShowTextMode)
                Case 3
                    DrawPositionedChannelsBasedOnTypePlanGMP(g, 12, Scale, AxAngle, MarkSize, MyG, MyI, GMP, 6, True, Color.DarkGreen, OptShowTextMode)
                Case 12 'ratemeter
                    DrawPositionedChannelsBasedOnTypePlanGMP(g, 15, Scale, AxAngle, MarkSize, MyG, MyI, GMP, 7, True, Color.Gold, OptShowTextMode)
                Case 9
                    DrawPositionedChannelsBasedOnTypePlanGMP(g, 9, Scale, AxAngle, MarkSize, MyG, MyI, GMP, 7, True, Color.Orange, OptShowTextMode)
            End Select
        End Sub

        ''' <summary>
        ''' Draws the same marker as DrawTiltMeterPlan, except the centre comes from converting LAT
        ''' and LNG to control pixels with GMP.FromLatLngToLocal, so Xo, Yo, Xref and Yref do not
        ''' affect the position.
        ''' </summary>
        Public Sub DrawTiltMeterPlanGMP(ByRef g As System.Drawing.Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef Xref As Double, _
                                   ByRef Yref As Double, ByRef Scale As Double, ByRef AxAngle As Double, ByVal OptBlack As Boolean, ByVal MarkSize As Integer, ByRef GMP As GMapControl)


            Dim Xpix As Integer
            Dim Ypix As Integer

            Dim PL As New PointLatLng
            PL.Lat = LAT
            PL.Lng = LNG

            Dim MyGpoint As New GPoint

            ' The local point depends on the map's current view and zoom, so the marker has to be
            ' redrawn after the map moves.
            MyGpoint = GMP.FromLatLngToLocal(PL)

            ' GPoint coordinates are Long and are narrowed to Integer here.
            Xpix = MyGpoint.X
            Ypix = MyGpoint.Y

            Dim objBrush As Brush
            Dim P1 As System.Drawing.Pen
            objBrush = New SolidBrush(Color.Black)
            P1 = New Pen(MyColor, 3)

            If OptBlack = True Then
                P1.Color = Color.Black
            End If

            Dim MyArcPath As New System.Drawing.Drawing2D.GraphicsPath
            Dim ArcDiameter As Integer = 2 * MarkSize
            MyArcPath.AddArc(Xpix - MarkSize, Ypix - MarkSize, ArcDiameter, ArcDiameter, 0, 360)
            If DetectPath Is Nothing Then
                DetectPath = New MOD_NewDrawingFunctions.DetectionPath
            End If
            DetectPath.GenerateFromPath(MyArcPath)
            g.FillPath(Brushes.Orange, MyArcPath)
            g.DrawArc(P1, Xpix - MarkSize, Ypix - MarkSize, ArcDiameter, ArcDiameter, 0, 360)


            'draw Normal dir of the Tilt Meter
            Dim theta As Double = 0
            Dim MyCH As SensorChannel
            MyCH = ReturnMathcingSensorChannel(1)
            If MyCH IsNot Nothing Then
                theta = MyCH.DIRECTION
            End If


            Dim X2 As Integer
            Dim Y2 As Integer


            'red arrow that points in the positive gradient dir too
            X2 = Xpix + MarkSize * Math.Cos(Math.PI / 2 - theta * Math.PI / 180 + AxAngle)
            ' The tick geometry matches DrawTiltMeterPlan; AxAngle still rotates both ticks even
            ' though the map position ignores it.
            Y2 = Ypix - MarkSize * Math.Sin(Math.PI / 2 - theta * Math.PI / 180 + AxAngle)
            P1.Width = 2
            g.DrawLine(P1, Xpix, Ypix, X2, Y2)

            '0 deg direction
            X2 = Xpix + MarkSize * Math.Cos(0 - theta * Math.PI / 180 + AxAngle)
            Y2 = Ypix - MarkSize * Math.Sin(0 - theta * Math.PI / 180 + AxAngle)
            P1.Width = 1
            g.DrawLine(P1, Xpix, Ypix, X2, Y2)

            g.DrawString(Name, MOD_DrawDeepEX2D.MyFontLarge, objBrush, Xpix + 25, Ypix + 5)
            objBrush.Dispose()
            P1.Dispose()
            MyArcPath.Dispose()
        End Sub

        ''' <summary>
        ''' This is the map version of DrawTiltMeterPlanValue: the anchor comes from LAT and LNG
        ''' through GMP, while the arrow length is still the reading times Scale in pixels,
        ''' independent of map zoom.
        ''' </summary>
        Public Sub DrawTiltMeterPlanGMP_Value(ByRef g As System.Drawing.Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef Xref As Double, _
                                     ByRef Yref As Double, ByRef Scale As Double, ByRef AxAngle As Double, ByVal OptBlack As Boolean, ByRef GMP As GMapControl, ByRef MyDateToReport As Date)


            Dim Xpix As Integer
            Dim Ypix As Integer

            Dim PL As New PointLatLng
            PL.Lat = LAT
            PL.Lng = LNG

            Dim MyGpoint As New GPoint

            MyGpoint = GMP.FromLatLngToLocal(PL)

            Xpix = MyGpoint.X
            Ypix = MyGpoint.Y

            Dim theta_deg As Double = 0
            Dim MyCH As SensorChannel
            MyCH = ReturnMathcingSensorChannel(1) '1 is the code of direction sensor for pitch (leveling tilt meters)
            If MyCH IsNot Nothing Then
                theta_deg = MyCH.DIRECTION
            End If

            ' As in the plan version, a negative index skips drawing, and a valid index must fall
            ' inside the processed array.
            Dim Index As Integer = ReadingIndexAtDate(MyDateToReport)

            If Index >= 0 Then

                Dim MyValueArray() As Double = ReturnProcessedResultArray(0)
                Dim X2 As Integer
                Dim Y2 As Integer
                If MyValueArray IsNot Nothing Then
                    Dim Val As Double = MyValueArray(Index) * Scale
                    X2 = Xpix + (Val) * Math.Cos(Math.PI / 2 - theta_deg * Math.PI / 180 + AxAngle)
                    Y2 = Ypix - (Val) * Math.Sin(Math.PI / 2 - theta_deg * Math.PI / 180 + AxAngle)
                    MODgraphs.Draw_Arrow_FromTo(g, X2, Y2, Xpix, Ypix, Math.Round(MyValueArray(Index), 5) & "deg", True, Color.Orange, MOD_DrawDeepEX2D.MyFontMedium, Brushes.Red)
                End If

            End If
        End Sub


    End Class

End Module
End Namespace
