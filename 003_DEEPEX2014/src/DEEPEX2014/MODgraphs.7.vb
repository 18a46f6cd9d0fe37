' Draws angle dimensions on a GDI+ Graphics surface: an arc of radius MyOffset centred on (x0,
' y0), end marks at one or both ends, and a text label placed beyond the arc at the mid angle. The
' two DrawDimensionAngle overloads derive both end angles from two points, draw arrowhead ticks at
' both ends and differ only in where the label font comes from. DrawLeaderAngle takes the two
' angles directly, keeps their direction and marks only the THETA2 end. No state is shared between
' the methods. Each call builds its own pen and brush, and any exception ends that call silently.
' Angles follow cos/sin with screen y pointing down, so a growing angle turns clockwise on screen.
Imports DEEPEX2014
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Threading.Thread

Namespace DEEPEX2014
Partial Module MODgraphs
    ''' <summary>
    ''' Draws a dimension arc between the rays from (x0, y0) through (x1, y1) and through (x2, y2).
    ''' The arc always runs from the smaller to the larger ray angle in the 0 to 2π range. Both ends
    ''' get an arrowhead plus a radial bar, and the label is set in 10-point Arial created and
    ''' disposed here.
    ''' </summary>
    Public Sub DrawDimensionAngle(ByRef g As System.Drawing.Graphics, x0 As Double, y0 As Double, x1 As Double, y1 As Double, x2 As Double, y2 As Double, ByVal MyThickness As Integer, ByVal MyTick As Double, MyOffset As Double, ByVal MyText As String, ByVal MyColor As Color)
        ' Any exception, such as a Nothing MyText, ends the call with no message. Whatever was
        ' already drawn stays on the surface.
        Try
            ' The arc is drawn as straight chords of π/36 (5°), so a 90° arc takes about 18 of them.
            Dim ArcStep As Double = Math.PI / 36 '5 grad
            ' Acos of the x component over the ray length gives only 0 to π, which is the angle
            ' measured without regard to the side of y. If a point equals the centre, the
            ' expression is 0/0, which yields NaN rather than an exception.
            Dim THETA0 As Double = Math.Acos((x1 - x0) / (((x1 - x0) ^ 2 + (y1 - y0) ^ 2) ^ 0.5))
            Dim THETA1 As Double = Math.Acos((x2 - x0) / (((x2 - x0) ^ 2 + (y2 - y0) ^ 2) ^ 0.5))
            ' A point with a smaller y than the centre is reflected to 2π − θ, which puts every
            ' angle in 0 to 2π. For example, (x0+1, y0−1) gives Acos(0.707) = 0.785, which becomes
            ' 5.498. When x equals x0, Acos already returns π/2, so the explicit 3π/2 matches the
            ' reflection.
            If y2 < y0 Then
                If x2 < x0 Then
                    THETA1 = Math.PI * 2 - THETA1
                End If
                If x2 > x0 Then
                    THETA1 = Math.PI * 2 - THETA1
                End If
                If x2 = x0 Then
                    THETA1 = Math.PI * 3 / 2
                End If
            End If
            ' The same reflection is applied to the first ray, so both angles are on the same 0 to
            ' 2π scale before they are compared.
            If y1 < y0 Then
                If x1 < x0 Then
                    THETA0 = Math.PI * 2 - THETA0
                End If
                If x1 > x0 Then
                    THETA0 = Math.PI * 2 - THETA0
                End If
                If x1 = x0 Then
                    THETA0 = Math.PI * 3 / 2
                End If
            End If

            ' The mid angle is a plain average, so swapping the two angles does not change it. Two
            ' rays at 0.17 and 6.11 give 3.14, which points away from the short gap between them.
            Dim THETA3 As Double = (THETA0 + THETA1) / 2
            ' Sorting makes the arc always sweep upward from the smaller angle and never across
            ' angle 0. With the rays at 0.17 and 6.11, the arc covers the long way round (5.94
            ' rad), which matches the label placed at 3.14.
            Dim k As Double = Math.Min(THETA0, THETA1)
            THETA1 = Math.Max(THETA0, THETA1)
            THETA0 = k

            Dim myPen As Pen = New Pen(Color.Black)
            myPen.Width = MyThickness
            myPen.Color = MyColor
            myPen.DashStyle = DashStyle.Solid


            'tick direita
            Dim x0T0 As Double = x0 + MyOffset * Math.Cos(THETA0)
            Dim y0T0 As Double = y0 + MyOffset * Math.Sin(THETA0)
            Dim x1T0 As Double = x0 + (MyOffset - MyTick / 2) * Math.Cos(THETA0)
            Dim y1T0 As Double = y0 + (MyOffset - MyTick / 2) * Math.Sin(THETA0)
            ' (−sin, cos) is the direction of growing angle, so the sideways points lean into the
            ' arc from its THETA0 end.
            Dim x2T0 As Double = x1T0 - MyTick / 2 * Math.Sin(THETA0)
            Dim y2T0 As Double = y1T0 + MyTick / 2 * Math.Cos(THETA0)
            Dim x3T0 As Double = x0 + (MyOffset + MyTick / 2) * Math.Cos(THETA0)
            Dim y3T0 As Double = y0 + (MyOffset + MyTick / 2) * Math.Sin(THETA0)
            Dim x4T0 As Double = x3T0 - MyTick / 2 * Math.Sin(THETA0)
            Dim y4T0 As Double = y3T0 + MyTick / 2 * Math.Cos(THETA0)


            'tick esquerda
            Dim x0T1 As Double = x0 + MyOffset * Math.Cos(THETA1)
            Dim y0T1 As Double = y0 + MyOffset * Math.Sin(THETA1)
            Dim x1T1 As Double = x0 + (MyOffset - MyTick / 2) * Math.Cos(THETA1)
            Dim y1T1 As Double = y0 + (MyOffset - MyTick / 2) * Math.Sin(THETA1)
            ' Here the sideways sign is reversed to (sin, −cos), so these points also lean into
            ' the arc, this time from the THETA1 end.
            Dim x2T1 As Double = x1T1 + MyTick / 2 * Math.Sin(THETA1)
            Dim y2T1 As Double = y1T1 - MyTick / 2 * Math.Cos(THETA1)
            Dim x3T1 As Double = x0 + (MyOffset + MyTick / 2) * Math.Cos(THETA1)
            Dim y3T1 As Double = y0 + (MyOffset + MyTick / 2) * Math.Sin(THETA1)
            Dim x4T1 As Double = x3T1 + MyTick / 2 * Math.Sin(THETA1)
            Dim y4T1 As Double = y3T1 - MyTick / 2 * Math.Cos(THETA1)


            ' The Point fields are integers, so every Double written to X or Y below is converted
            ' to a whole pixel by VB's implicit rounding.
            Dim Pen0 As New System.Drawing.Point
            Dim Pen0p1 As New System.Drawing.Point
            Dim Pen0T0 As New System.Drawing.Point
            Dim Pen1T0 As New System.Drawing.Point
            Dim Pen2T0 As New System.Drawing.Point
            Dim Pen3T0 As New System.Drawing.Point
            Dim Pen4T0 As New System.Drawing.Point

            Dim Pen0T1 As New System.Drawing.Point
            Dim Pen1T1 As New System.Drawing.Point
            Dim Pen2T1 As New System.Drawing.Point
            Dim Pen3T1 As New System.Drawing.Point
            Dim Pen4T1 As New System.Drawing.Point

            ' The end value THETA1 − ArcStep is evaluated once. An arc shorter than 5° skips the loop
            ' entirely.
            For THETA2 = THETA0 To THETA1 - ArcStep Step ArcStep
                ' Each pass draws one chord from THETA2 to THETA2 + ArcStep on the circle of
                ' radius MyOffset.
                Pen0.X = x0 + MyOffset * Math.Cos(THETA2)
                Pen0.Y = y0 + MyOffset * Math.Sin(THETA2)
                Pen0p1.X = x0 + MyOffset * Math.Cos(THETA2 + ArcStep)
                Pen0p1.Y = y0 + MyOffset * Math.Sin(THETA2 + ArcStep)
                g.DrawLine(myPen, Pen0, Pen0p1)
            Next
            ' This closing chord always ends exactly at THETA1, because loop steps rarely land on
            ' it. With THETA0 = 0 and THETA1 = 0.2, the loop stops before 0.1127 and draws
            ' 0–0.0873 and 0.0873–0.1745. This chord then covers 0.1127–0.2 and overlaps the
            ' previous one. When the loop is skipped, this chord starts before THETA0.
            Pen0.X = x0 + MyOffset * Math.Cos(THETA1 - ArcStep)
            Pen0.Y = y0 + MyOffset * Math.Sin(THETA1 - ArcStep)
            Pen0p1.X = x0 + MyOffset * Math.Cos(THETA1)
            Pen0p1.Y = y0 + MyOffset * Math.Sin(THETA1)
            g.DrawLine(myPen, Pen0, Pen0p1)


            Pen0T0.X = x0T0
            Pen0T0.Y = y0T0
            Pen1T0.X = x1T0
            Pen1T0.Y = y1T0
            Pen2T0.X = x2T0
            Pen2T0.Y = y2T0
            Pen3T0.X = x3T0
            Pen3T0.Y = y3T0
            Pen4T0.X = x4T0
            Pen4T0.Y = y4T0


            Pen0T1.X = x0T1
            Pen0T1.Y = y0T1
            Pen1T1.X = x1T1
            Pen1T1.Y = y1T1
            Pen2T1.X = x2T1
            Pen2T1.Y = y2T1
            Pen3T1.X = x3T1
            Pen3T1.Y = y3T1
            Pen4T1.X = x4T1
            Pen4T1.Y = y4T1

            ' The lines to points 1 and 3 form a radial bar MyTick long, crossing the arc. The
            ' lines to points 2 and 4 form the arrowhead, with its tip on the arc.
            g.DrawLine(myPen, Pen0T0, Pen1T0)
            g.DrawLine(myPen, Pen0T0, Pen2T0)
            g.DrawLine(myPen, Pen0T0, Pen3T0)
            g.DrawLine(myPen, Pen0T0, Pen4T0)

            g.DrawLine(myPen, Pen0T1, Pen1T1)
            g.DrawLine(myPen, Pen0T1, Pen2T1)
            g.DrawLine(myPen, Pen0T1, Pen3T1)
            g.DrawLine(myPen, Pen0T1, Pen4T1)


            'mytext

            Dim x3 As Double = x0 + (MyOffset + MyTick) * Math.Cos(THETA3)
            Dim y3 As Double = y0 + (MyOffset + MyTick) * Math.Sin(THETA3)

            Dim gradientStart As New System.Drawing.PointF
            Dim gradientEnd As New System.Drawing.PointF


            ' The same value 10 sets the font size and drives the text-box estimate below.
            Dim MyFontSize As Integer = 10
            Dim MyFont As Single = MyFontSize
            Dim MyFont1 As Font = New System.Drawing.Font("Arial", MyFont)


            Dim scalling As Double = MyFontSize
            Dim y4 As Double = scalling
            ' The box size is estimated at 10 pixels per character and 10 pixels high, not
            ' measured. For example, "45°" gives a box 30 wide and 10 high.
            Dim x4 As Double = MyFontSize * MyText.Length


            Dim X5 As Double
            Dim Y5 As Double
            Dim X6 As Double
            Dim Y6 As Double


            ' The bands choose which corner or edge of the text box sits on the anchor, so the
            ' text extends away from the centre. For example, THETA3 = 1.2 falls in the third
            ' band, where sin is positive and the ray points down on screen. The box is then
            ' centred horizontally (X5 = x3 − 15 for a 30-wide box) and hangs below y3.
            If THETA3 >= 0 And THETA3 < 0.5235987755982988 Then


                X5 = x3
                Y5 = y3 - y4 / 2
                X6 = X5 + x4
                Y6 = Y5 + y4 * 2

            ElseIf THETA3 >= 0.5235987755982988 And THETA3 < 1.0471975511965976 Then
                X5 = x3
                Y5 = y3
                X6 = X5 + x4
                Y6 = Y5 + y4 * 2


            ElseIf THETA3 >= 1.0471975511965976 And THETA3 < 2.0943951023931953 Then
                X5 = x3 - x4 / 2
                Y5 = y3
                X6 = X5 + x4
                Y6 = Y5 + y4 * 2


            ElseIf THETA3 >= 2.0943951023931953 And THETA3 < 2.6179938779914944 Then
                X5 = x3 - x4
                Y5 = y3
                X6 = X5 + x4
                Y6 = Y5 + y4 * 2

            ElseIf THETA3 >= 2.6179938779914944 And THETA3 < 3.665191429188092 Then
                X5 = x3 - x4 / 2
                Y5 = y3 - y4 / 2
                X6 = X5 + x4
                Y6 = Y5 + y4 * 2


            ElseIf THETA3 >= 3.665191429188092 And THETA3 < 4.1887902047863905 Then
                X5 = x3 - x4
                Y5 = y3 - y4
                X6 = X5 + x4
                Y6 = Y5 + y4 * 2


            ElseIf THETA3 >= 4.1887902047863905 And THETA3 < 5.235987755982989 Then
                X5 = x3 - x4 / 2
                Y5 = y3 - y4
                X6 = X5 + x4
                Y6 = Y5 + y4 * 2


            ElseIf THETA3 >= 5.235987755982989 And THETA3 < 5.759586531581287 Then
                X5 = x3
                Y5 = y3 - y4
                X6 = X5 + x4
                Y6 = Y5 + y4 * 2

            ElseIf THETA3 >= 5.759586531581287 And THETA3 <= 6.283185307179586 Then
                X5 = x3
                Y5 = y3 - y4 / 2
                X6 = X5 + x4
                Y6 = Y5 + y4 * 2
            End If


            ' X6 and Y6 are used only as the gradient end point, and Y6 is always 20 below Y5, so
            ' the start and end points never coincide once a band has matched.
            gradientStart.X = X5
            gradientStart.Y = Y5
            gradientEnd.X = X6
            gradientEnd.Y = Y6

            ' Both gradient colours are MyColor, so the brush fills the text with one flat colour.
            Dim mybrush As System.Drawing.Drawing2D.LinearGradientBrush = New System.Drawing.Drawing2D.LinearGradientBrush(gradientStart, gradientEnd, MyColor, MyColor)

            ' DrawString places the text's top-left corner at (X5, Y5). The real text size depends
            ' on the font metrics, not on the estimated box.
            g.DrawString(MyText, MyFont1, mybrush, New System.Drawing.PointF(X5, Y5))
            myPen.Width = 1
            myPen.Color = Color.Black
            mybrush.Dispose()
            MyFont1.Dispose()
            myPen.Dispose()
        Catch terr As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same drawing as the first overload, except the label uses the caller's font. That font is
    ''' neither created nor disposed here, so the caller keeps it.
    ''' </summary>
    Public Sub DrawDimensionAngle(ByRef g As System.Drawing.Graphics, x0 As Double, y0 As Double, _
                                  x1 As Double, y1 As Double, x2 As Double, y2 As Double, ByVal MyThickness As Integer, ByVal MyTick As Double, _
                                  MyOffset As Double, ByVal MyText As String, ByVal MyColor As Color, ByRef MyFont As System.Drawing.Font)
        Try
            ' Here PI holds the 5° chord step, the same value as ArcStep in the first overload,
            ' not π itself.
            Dim PI As Double = Math.PI / 36 '5 grad
            Dim THETA0 As Double = Math.Acos((x1 - x0) / (((x1 - x0) ^ 2 + (y1 - y0) ^ 2) ^ 0.5))
            Dim THETA1 As Double = Math.Acos((x2 - x0) / (((x2 - x0) ^ 2 + (y2 - y0) ^ 2) ^ 0.5))
            If y2 < y0 Then
                If x2 < x0 Then
                    THETA1 = Math.PI * 2 - THETA1
                End If
                If x2 > x0 Then
                    THETA1 = Math.PI * 2 - THETA1
                End If
                If x2 = x0 Then
                    THETA1 = Math.PI * 3 / 2
                End If
            End If
            If y1 < y0 Then
                If x1 < x0 Then
                    THETA0 = Math.PI * 2 - THETA0
                End If
                If x1 > x0 Then
                    THETA0 = Math.PI * 2 - THETA0
                End If
                If x1 = x0 Then
                    THETA0 = Math.PI * 3 / 2
                End If
            End If

            Dim THETA3 As Double = (THETA0 + THETA1) / 2
            Dim k As Double = Math.Min(THETA0, THETA1)
            THETA1 = Math.Max(THETA0, THETA1)
            THETA0 = k

            Dim myPen As Pen = New Pen(Color.Black)
            myPen.Width = MyThickness
            myPen.Color = MyColor
            myPen.DashStyle = DashStyle.Solid

            'tick direita
            Dim x0T0 As Double = x0 + MyOffset * Math.Cos(THETA0)
            Dim y0T0 As Double = y0 + MyOffset * Math.Sin(THETA0)
            Dim x1T0 As Double = x0 + (MyOffset - MyTick / 2) * Math.Cos(THETA0)
            Dim y1T0 As Double = y0 + (MyOffset - MyTick / 2) * Math.Sin(THETA0)
            Dim x2T0 As Double = x1T0 - MyTick / 2 * Math.Sin(THETA0)
            Dim y2T0 As Double = y1T0 + MyTick / 2 * Math.Cos(THETA0)
            Dim x3T0 As Double = x0 + (MyOffset + MyTick / 2) * Math.Cos(THETA0)
            Dim y3T0 As Double = y0 + (MyOffset + MyTick / 2) * Math.Sin(THETA0)
            Dim x4T0 As Double = x3T0 - MyTick / 2 * Math.Sin(THETA0)
            Dim y4T0 As Double = y3T0 + MyTick / 2 * Math.Cos(THETA0)


            'tick esquerda
            Dim x0T1 As Double = x0 + MyOffset * Math.Cos(THETA1)
            Dim y0T1 As Double = y0 + MyOffset * Math.Sin(THETA1)
            Dim x1T1 As Double = x0 + (MyOffset - MyTick / 2) * Math.Cos(THETA1)
            Dim y1T1 As Double = y0 + (MyOffset - MyTick / 2) * Math.Sin(THETA1)
            Dim x2T1 As Double = x1T1 + MyTick / 2 * Math.Sin(THETA1)
            Dim y2T1 As Double = y1T1 - MyTick / 2 * Math.Cos(THETA1)
            Dim x3T1 As Double = x0 + (MyOffset + MyTick / 2) * Math.Cos(THETA1)
            Dim y3T1 As Double = y0 + (MyOffset + MyTick / 2) * Math.Sin(THETA1)
            Dim x4T1 As Double = x3T1 + MyTick / 2 * Math.Sin(THETA1)
            Dim y4T1 As Double = y3T1 - MyTick / 2 * Math.Cos(THETA1)


            Dim Pen0 As New System.Drawing.Point
            Dim Pen0p1 As New System.Drawing.Point
            Dim Pen0T0 As New System.Drawing.Point
            Dim Pen1T0 As New System.Drawing.Point
            Dim Pen2T0 As New System.Drawing.Point
            Dim Pen3T0 As New System.Drawing.Point
            Dim Pen4T0 As New System.Drawing.Point

            Dim Pen0T1 As New System.Drawing.Point
            Dim Pen1T1 As New System.Drawing.Point
            Dim Pen2T1 As New System.Drawing.Point
            Dim Pen3T1 As New System.Drawing.Point
            Dim Pen4T1 As New System.Drawing.Point

            ' Same chord loop as the first overload: the end value is evaluated once, and the
            ' closing chord after the loop finishes the arc exactly at THETA1.
            For THETA2 = THETA0 To THETA1 - PI Step PI
                Pen0.X = x0 + MyOffset * Math.Cos(THETA2)
                Pen0.Y = y0 + MyOffset * Math.Sin(THETA2)
                Pen0p1.X = x0 + MyOffset * Math.Cos(THETA2 + PI)
                Pen0p1.Y = y0 + MyOffset * Math.Sin(THETA2 + PI)
                g.DrawLine(myPen, Pen0, Pen0p1)
            Next
            Pen0.X = x0 + MyOffset * Math.Cos(THETA1 - PI)
            Pen0.Y = y0 + MyOffset * Math.Sin(THETA1 - PI)
            Pen0p1.X = x0 + MyOffset * Math.Cos(THETA1)
            Pen0p1.Y = y0 + MyOffset * Math.Sin(THETA1)
            g.DrawLine(myPen, Pen0, Pen0p1)


            Pen0T0.X = x0T0
            Pen0T0.Y = y0T0
            Pen1T0.X = x1T0
            Pen1T0.Y = y1T0
            Pen2T0.X = x2T0
            Pen2T0.Y = y2T0
            Pen3T0.X = x3T0
            Pen3T0.Y = y3T0
            Pen4T0.X = x4T0
            Pen4T0.Y = y4T0


            Pen0T1.X = x0T1
            Pen0T1.Y = y0T1
            Pen1T1.X = x1T1
            Pen1T1.Y = y1T1
            Pen2T1.X = x2T1
            Pen2T1.Y = y2T1
            Pen3T1.X = x3T1
            Pen3T1.Y = y3T1
            Pen4T1.X = x4T1
            Pen4T1.Y = y4T1

            g.DrawLine(myPen, Pen0T0, Pen1T0)
            g.DrawLine(myPen, Pen0T0, Pen2T0)
            g.DrawLine(myPen, Pen0T0, Pen3T0)
            g.DrawLine(myPen, Pen0T0, Pen4T0)

            g.DrawLine(myPen, Pen0T1, Pen1T1)
            g.DrawLine(myPen, Pen0T1, Pen2T1)
            g.DrawLine(myPen, Pen0T1, Pen3T1)
            g.DrawLine(myPen, Pen0T1, Pen4T1)


            'mytext

            Dim x3 As Double = x0 + (MyOffset + MyTick) * Math.Cos(THETA3)
            Dim y3 As Double = y0 + (MyOffset + MyTick) * Math.Sin(THETA3)

            Dim gradientStart As New System.Drawing.PointF
            Dim gradientEnd As New System.Drawing.PointF


            ' The box estimate still assumes size 10 per character, whatever size MyFont actually
            ' has, so a larger font can overrun the chosen side.
            Dim MyFontSize As Integer = 10

            Dim scalling As Double = MyFontSize
            Dim y4 As Double = scalling
            Dim x4 As Double = MyFontSize * MyText.Length


            Dim X5 As Double
            Dim Y5 As Double
            Dim X6 As Double
            Dim Y6 As Double


            If THETA3 >= 0 And THETA3 < 0.5235987755982988 Then


                X5 = x3
                Y5 = y3 - y4 / 2
                X6 = X5 + x4
                Y6 = Y5 + y4 * 2

            ElseIf THETA3 >= 0.5235987755982988 And THETA3 < 1.0471975511965976 Then
                X5 = x3
                Y5 = y3
                X6 = X5 + x4
                Y6 = Y5 + y4 * 2


            ElseIf THETA3 >= 1.0471975511965976 And THETA3 < 2.0943951023931953 Then
                X5 = x3 - x4 / 2
                Y5 = y3
                X6 = X5 + x4
                Y6 = Y5 + y4 * 2


            ElseIf THETA3 >= 2.0943951023931953 And THETA3 < 2.6179938779914944 Then
                X5 = x3 - x4
                Y5 = y3
                X6 = X5 + x4
                Y6 = Y5 + y4 * 2

            ElseIf THETA3 >= 2.6179938779914944 And THETA3 < 3.665191429188092 Then
                X5 = x3 - x4 / 2
                Y5 = y3 - y4 / 2
                X6 = X5 + x4
                Y6 = Y5 + y4 * 2


            ElseIf THETA3 >= 3.665191429188092 And THETA3 < 4.1887902047863905 Then
                X5 = x3 - x4
                Y5 = y3 - y4
                X6 = X5 + x4
                Y6 = Y5 + y4 * 2


            ElseIf THETA3 >= 4.1887902047863905 And THETA3 < 5.235987755982989 Then
                X5 = x3 - x4 / 2
                Y5 = y3 - y4
                X6 = X5 + x4
                Y6 = Y5 + y4 * 2


            ElseIf THETA3 >= 5.235987755982989 And THETA3 < 5.759586531581287 Then
                X5 = x3
                Y5 = y3 - y4
                X6 = X5 + x4
                Y6 = Y5 + y4 * 2

            ElseIf THETA3 >= 5.759586531581287 And THETA3 <= 6.283185307179586 Then
                X5 = x3
                Y5 = y3 - y4 / 2
                X6 = X5 + x4
                Y6 = Y5 + y4 * 2
            End If


            gradientStart.X = X5
            gradientStart.Y = Y5
            gradientEnd.X = X6
            gradientEnd.Y = Y6

            Dim mybrush As System.Drawing.Drawing2D.LinearGradientBrush = New System.Drawing.Drawing2D.LinearGradientBrush(gradientStart, gradientEnd, MyColor, MyColor)

            ' The label is drawn with the font passed in by reference. The method does not
            ' reassign it.
            g.DrawString(MyText, MyFont, mybrush, New System.Drawing.PointF(X5, Y5))
            myPen.Width = 1
            myPen.Color = Color.Black
            mybrush.Dispose()
            myPen.Dispose()
        Catch terr As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Draws an arc from THETA1 to THETA2 (radians, in either order and unrestricted in range) in
    ''' the direction given. Only the THETA2 end gets an arrowhead, and the label uses a 10-point
    ''' Arial font created and disposed here.
    ''' </summary>
    Public Sub DrawLeaderAngle(ByRef g As System.Drawing.Graphics, x0 As Double, y0 As Double, THETA1 As Double, THETA2 As Double, ByVal MyThickness As Integer, ByVal MyTick As Double, MyOffset As Double, ByVal MyText As String, ByVal MyColor As Color)
        Try
            Dim PI As Double = Math.PI / 36 '5 grad
            Dim THETA0 As Double
            Dim THETA3 As Double


            Dim myPen As Pen = New Pen(Color.Black)
            myPen.Width = MyThickness
            myPen.Color = MyColor
            myPen.DashStyle = DashStyle.Solid
            Dim HalfTick As Double = MyTick / 2
            ' The factor is +1 or −1 by the sweep direction, which flips the ticks to match. Equal
            ' angles make it 0/0, which is NaN.
            HalfTick = HalfTick * (THETA2 - THETA1) / Math.Abs(THETA2 - THETA1)
            'tick direita
            Dim x0T0 As Double = x0 + MyOffset * Math.Cos(THETA1)
            Dim y0T0 As Double = y0 + MyOffset * Math.Sin(THETA1)
            Dim x1T0 As Double
            Dim y1T0 As Double
            Dim x2T0 As Double
            Dim y2T0 As Double
            Dim x3T0 As Double
            Dim y3T0 As Double
            Dim x4T0 As Double
            Dim y4T0 As Double


            'tick esquerda
            Dim x0T1 As Double = x0 + MyOffset * Math.Cos(THETA2)
            Dim y0T1 As Double = y0 + MyOffset * Math.Sin(THETA2)
            Dim x1T1 As Double
            Dim y1T1 As Double
            Dim x2T1 As Double
            Dim y2T1 As Double
            Dim x3T1 As Double
            Dim y3T1 As Double
            Dim x4T1 As Double
            Dim y4T1 As Double


            'tick direita
            x0T0 = x0 + MyOffset * Math.Cos(THETA1)
            y0T0 = y0 + MyOffset * Math.Sin(THETA1)
            ' When HalfTick is negative, the inward and outward points swap places, which leaves
            ' the same bar. The sideways offset also flips, so the arrowhead at THETA2 still leans
            ' back into the arc.
            x1T0 = x0 + (MyOffset - HalfTick) * Math.Cos(THETA1)
            y1T0 = y0 + (MyOffset - HalfTick) * Math.Sin(THETA1)
            x2T0 = x1T0 - HalfTick * Math.Sin(THETA1)
            y2T0 = y1T0 + HalfTick * Math.Cos(THETA1)
            x3T0 = x0 + (MyOffset + HalfTick) * Math.Cos(THETA1)
            y3T0 = y0 + (MyOffset + HalfTick) * Math.Sin(THETA1)
            x4T0 = x3T0 - HalfTick * Math.Sin(THETA1)
            y4T0 = y3T0 + HalfTick * Math.Cos(THETA1)


            'tick esquerda
            x0T1 = x0 + MyOffset * Math.Cos(THETA2)
            y0T1 = y0 + MyOffset * Math.Sin(THETA2)
            x1T1 = x0 + (MyOffset - HalfTick) * Math.Cos(THETA2)
            y1T1 = y0 + (MyOffset - HalfTick) * Math.Sin(THETA2)
            x2T1 = x1T1 + HalfTick * Math.Sin(THETA2)
            y2T1 = y1T1 - HalfTick * Math.Cos(THETA2)
            x3T1 = x0 + (MyOffset + HalfTick) * Math.Cos(THETA2)
            y3T1 = y0 + (MyOffset + HalfTick) * Math.Sin(THETA2)
            x4T1 = x3T1 + HalfTick * Math.Sin(THETA2)
            y4T1 = y3T1 - HalfTick * Math.Cos(THETA2)


            ' The mid angle is the average of the inputs as given, so it can be negative or above
            ' 2π.
            THETA3 = (THETA1 + THETA2) / 2
            THETA0 = THETA1

            ' The step takes the sweep's sign, so the loop counts down when THETA2 is smaller. For
            ' example, THETA1 = 1.0 and THETA2 = 0.5 step by −0.0873, down to 0.587.
            PI = PI * (THETA2 - THETA1) / Math.Abs(THETA2 - THETA1)

            Dim Pen0 As New System.Drawing.Point
            Dim Pen0p1 As New System.Drawing.Point
            Dim Pen0T0 As New System.Drawing.Point
            Dim Pen1T0 As New System.Drawing.Point
            Dim Pen2T0 As New System.Drawing.Point
            Dim Pen3T0 As New System.Drawing.Point
            Dim Pen4T0 As New System.Drawing.Point

            Dim Pen0T1 As New System.Drawing.Point
            Dim Pen1T1 As New System.Drawing.Point
            Dim Pen2T1 As New System.Drawing.Point
            Dim Pen3T1 As New System.Drawing.Point
            Dim Pen4T1 As New System.Drawing.Point

            ' THETA0 is reused as the loop counter, so the value assigned just above is
            ' overwritten immediately.
            For THETA0 = THETA1 To THETA2 - PI Step PI
                Pen0.X = x0 + MyOffset * Math.Cos(THETA0)
                Pen0.Y = y0 + MyOffset * Math.Sin(THETA0)
                Pen0p1.X = x0 + MyOffset * Math.Cos(THETA0 + PI)
                Pen0p1.Y = y0 + MyOffset * Math.Sin(THETA0 + PI)
                g.DrawLine(myPen, Pen0, Pen0p1)
            Next
            ' The closing chord runs from THETA2 − PI to THETA2 in the signed direction. With the
            ' descending example, that is 0.587 down to 0.5.
            Pen0.X = x0 + MyOffset * Math.Cos(THETA2 - PI)
            Pen0.Y = y0 + MyOffset * Math.Sin(THETA2 - PI)
            Pen0p1.X = x0 + MyOffset * Math.Cos(THETA2)
            Pen0p1.Y = y0 + MyOffset * Math.Sin(THETA2)
            g.DrawLine(myPen, Pen0, Pen0p1)


            Pen0T0.X = x0T0
            Pen0T0.Y = y0T0
            Pen1T0.X = x1T0
            Pen1T0.Y = y1T0
            Pen2T0.X = x2T0
            Pen2T0.Y = y2T0
            Pen3T0.X = x3T0
            Pen3T0.Y = y3T0
            Pen4T0.X = x4T0
            Pen4T0.Y = y4T0


            Pen0T1.X = x0T1
            Pen0T1.Y = y0T1
            Pen1T1.X = x1T1
            Pen1T1.Y = y1T1
            Pen2T1.X = x2T1
            Pen2T1.Y = y2T1
            Pen3T1.X = x3T1
            Pen3T1.Y = y3T1
            Pen4T1.X = x4T1
            Pen4T1.Y = y4T1

            ' Only the two arrowhead lines at the THETA2 end are drawn, with no radial bar and
            ' nothing at the THETA1 end.
            g.DrawLine(myPen, Pen0T1, Pen2T1)
            g.DrawLine(myPen, Pen0T1, Pen4T1)


            'mytext

            Dim x3 As Double = x0 + (MyOffset + MyTick) * Math.Cos(THETA3)
            Dim y3 As Double = y0 + (MyOffset + MyTick) * Math.Sin(THETA3)

            Dim gradientStart As New System.Drawing.PointF
            Dim gradientEnd As New System.Drawing.PointF


            Dim MyFontSize As Integer = 10
            Dim MyFont As Single = MyFontSize
            Dim MyFont1 As Font = New System.Drawing.Font("Arial", MyFont)


            Dim scalling As Double = MyFontSize
            Dim y4 As Double = scalling
            Dim x4 As Double = MyFontSize * MyText.Length


            Dim X5 As Double
            Dim Y5 As Double
            Dim X6 As Double
            Dim Y6 As Double

            ' A single 2π is added, so −0.3 becomes 5.98 and falls in the last band. A mid angle
            ' above 6.283185307179586 matches no band, and X5 and Y5 then stay 0.
            If THETA3 < 0 Then
                THETA3 = THETA3 + 2 * Math.PI
            End If


            If THETA3 >= 0 And THETA3 < 0.5235987755982988 Then


                X5 = x3
                Y5 = y3 - y4 / 2
                X6 = X5 + x4
                Y6 = Y5 + y4 * 2

            ElseIf THETA3 >= 0.5235987755982988 And THETA3 < 1.0471975511965976 Then
                X5 = x3
                Y5 = y3
                X6 = X5 + x4
                Y6 = Y5 + y4 * 2


            ElseIf THETA3 >= 1.0471975511965976 And THETA3 < 2.0943951023931953 Then
                X5 = x3 - x4 / 2
                Y5 = y3
                X6 = X5 + x4
                Y6 = Y5 + y4 * 2


            ElseIf THETA3 >= 2.0943951023931953 And THETA3 < 2.6179938779914944 Then
                X5 = x3 - x4
                Y5 = y3
                X6 = X5 + x4
                Y6 = Y5 + y4 * 2

            ElseIf THETA3 >= 2.6179938779914944 And THETA3 < 3.665191429188092 Then
                X5 = x3 - x4 / 2
                Y5 = y3 - y4 / 2
                X6 = X5 + x4
                Y6 = Y5 + y4 * 2


            ElseIf THETA3 >= 3.665191429188092 And THETA3 < 4.1887902047863905 Then
                X5 = x3 - x4
                Y5 = y3 - y4
                X6 = X5 + x4
                Y6 = Y5 + y4 * 2


            ElseIf THETA3 >= 4.1887902047863905 And THETA3 < 5.235987755982989 Then
                X5 = x3 - x4 / 2
                Y5 = y3 - y4
                X6 = X5 + x4
                Y6 = Y5 + y4 * 2


            ElseIf THETA3 >= 5.235987755982989 And THETA3 < 5.759586531581287 Then
                X5 = x3
                Y5 = y3 - y4
                X6 = X5 + x4
                Y6 = Y5 + y4 * 2

            ElseIf THETA3 >= 5.759586531581287 And THETA3 <= 6.283185307179586 Then
                X5 = x3
                Y5 = y3 - y4 / 2
                X6 = X5 + x4
                Y6 = Y5 + y4 * 2
            End If


            gradientStart.X = X5
            gradientStart.Y = Y5
            gradientEnd.X = X6
            gradientEnd.Y = Y6

            Dim mybrush As System.Drawing.Drawing2D.LinearGradientBrush = New System.Drawing.Drawing2D.LinearGradientBrush(gradientStart, gradientEnd, MyColor, MyColor)

            ' The label's top-left corner goes at (X5, Y5) as chosen by the band. The brush is
            ' again a flat MyColor fill.
            g.DrawString(MyText, MyFont1, mybrush, New System.Drawing.PointF(X5, Y5))
            myPen.Width = 1
            myPen.Color = Color.Black
            mybrush.Dispose()
            MyFont1.Dispose()
            myPen.Dispose()
        Catch terr As Exception
        End Try
    End Sub
End Module
End Namespace
