' Draws annotations on a GDI+ Graphics surface: dimension lines with end ticks and a label, a
' single leader line with one barb and a label, and text shortened and aligned inside a rectangle.
' The dimension routines shift the measured segment sideways by an offset and build tick geometry
' from the segment angle given by FindAnglefromX. They then pick a label box from the segment's
' orientation and the side of the offset, and hand sloped labels to RotateString. The dimension
' and leader routines catch every exception with an empty Catch, so a failure part-way leaves
' whatever was already drawn. On normal completion the dimension routines also set the caller's
' pen to width 1 and black.
Imports System.Math
Imports DeepEx2.DeepEx2.DeepEx2
Imports System.Drawing.Drawing2D
Imports GMap.NET.MapProviders
Imports Networker
Imports GeometryLibNet

Imports scm = System.Collections.Generic

Namespace DEEPEX2014
Partial Module MODgraphs

    ''' <summary>
    ''' Draws a dimension between (x1,y1) and (x2,y2). The base line is moved MyOffset pixels
    ''' sideways, each end gets a perpendicular tick TickSize long plus two diagonal strokes, and
    ''' MyText is placed beside the midpoint of the moved line. Coordinates are computed as Doubles
    ''' and converted to integer Points only for drawing.
    ''' </summary>
    Public Sub DrawDimension(ByRef g As Graphics, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal TickSize As Integer, ByVal MyOffset As Integer, ByVal MyText As String, ByVal MyColor As Color, ByRef MyFont As Font, ByRef MyPen As Pen)
        'Assign points
        Dim x3, y3, x4, y4, x5, y5, x6, y6, x7, y7, x8, y8 As Double
        Dim x9, y9, x10, y10, x11, y11, x12, y12 As Double
        Dim xp1, xp2, xp3, xp4, xp5, xp6, xp7, xp8, xp9, xp10 As Point

        Try
            Dim MM As Double
            ' MM is half the tick size. Every tick end and stroke end lies MM away from an end of
            ' the offset line, across the line, along it, or both.
            MM = TickSize / 2
            ' THETA is the angle FindAnglefromX returns for the points passed as (x2,y2) then
            ' (x1,y1), used in radians by Cos and Sin. PI/2 + THETA is the perpendicular direction
            ' used for both the offset and the ticks.
            Dim THETA As Double = FindAnglefromX(x2, y2, x1, y1)

            'Find the offset coordinates of the base line
            x3 = x1 + MyOffset * Cos((PI / 2) + THETA)
            ' Both ends move by the same vector, so the offset line stays parallel to the measured
            ' segment. A negative MyOffset moves it to the other side.
            y3 = y1 + MyOffset * Sin((PI / 2) + THETA)
            x4 = x2 + MyOffset * Cos((PI / 2) + THETA)
            y4 = y2 + MyOffset * Sin((PI / 2) + THETA)

            'First tick
            x5 = x3 + MM * Cos((PI / 2) + THETA)
            ' (x5,y5) and (x8,y8) are the two ends of the first tick, MM on either side of (x3,y3)
            ' across the line.
            y5 = y3 + MM * Sin((PI / 2) + THETA)

            x8 = x3 - MM * Cos((PI / 2) + THETA)
            y8 = y3 - MM * Sin((PI / 2) + THETA)

            ' x6 and x7 step MM further along THETA, so the strokes from (x3,y3) to them lean 45
            ' degrees along THETA. The second end's strokes mirror this by stepping against THETA.
            x6 = x5 + MM * Cos(THETA)
            y6 = y5 + MM * Sin(THETA)

            x7 = x8 + MM * Cos(THETA)
            y7 = y8 + MM * Sin(THETA)

            'Second tick
            x9 = x4 + MM * Cos((PI / 2) + THETA)
            y9 = y4 + MM * Sin((PI / 2) + THETA)

            x10 = x4 - MM * Cos((PI / 2) + THETA)
            y10 = y4 - MM * Sin((PI / 2) + THETA)

            x11 = x9 - MM * Cos(THETA)
            y11 = y9 - MM * Sin(THETA)

            x12 = x10 - MM * Cos(THETA)
            y12 = y10 - MM * Sin(THETA)

            'assign the points 
            xp1.X = x3
            xp1.Y = y3
            xp2.X = x4
            xp2.Y = y4
            xp3.X = x5
            xp3.Y = y5
            xp4.X = x6
            xp4.Y = y6
            xp5.X = x8
            xp5.Y = y8
            xp6.X = x7
            xp6.Y = y7

            xp7.X = x9
            xp7.Y = y9
            xp8.X = x11
            xp8.Y = y11
            xp9.X = x10
            xp9.Y = y10
            xp10.X = x12
            xp10.Y = y12

            ' Draws the base line first. The four strokes from each end follow: the strokes to xp3
            ' and xp5 (or xp7 and xp9) form the straight tick, and the other two are the
            ' diagonals.
            g.DrawLine(MyPen, xp1, xp2)
            g.DrawLine(MyPen, xp1, xp3)
            g.DrawLine(MyPen, xp1, xp5)
            g.DrawLine(MyPen, xp1, xp4)
            g.DrawLine(MyPen, xp1, xp6)

            g.DrawLine(MyPen, xp2, xp7)
            g.DrawLine(MyPen, xp2, xp9)
            g.DrawLine(MyPen, xp2, xp8)
            g.DrawLine(MyPen, xp2, xp10)

            Dim MyPoint1, MyPoint2 As New PointF
            Dim MyNewFont As Font
            Dim FontSize As Integer = CInt(MyFont.Size)
            'Specify the rectangle for the text 
            'the text will be placed between this point and the line
            Dim H1, W, H As Double
            Dim X, Y As Double
            ' W starts as half the text width, so a box starting at X - W is centred on the
            ' midpoint. The vertical case replaces it with the full width.
            W = 0.5 * g.MeasureString(MyText, MyFont).Width
            H1 = g.MeasureString(MyText, MyFont).Height
            X = (x3 + x4) / 2
            Y = (y3 + y4) / 2
            ' Vertical segment: the label is level with the midpoint. With a zero or positive
            ' MyOffset it sits left of the line and ends TickSize/2 before it. Otherwise it starts
            ' TickSize/2 to the right.
            If x1 = x2 And y1 <> y2 Then
                W = g.MeasureString(MyText, MyFont).Width
                If MyOffset >= 0 Then
                    MyPoint1.X = X - W - TickSize / 2
                    MyPoint1.Y = Y - H1 / 2
                    MyPoint2.X = (X - TickSize / 2)
                    MyPoint2.Y = (Y + H1 / 2)
                Else
                    MyPoint1.X = X + TickSize / 2
                    MyPoint1.Y = Y - H1 / 2
                    MyPoint2.X = (X + TickSize / 2 + W)
                    MyPoint2.Y = (Y + H1 / 2)
                End If

            ElseIf x2 <> x1 And y1 <> y2 Then
                ' Sloped segment: the label corner depends on the slope's sign and on whether the
                ' offset moved the line right (x3 > x1) or left. A MyOffset of 0 gives x3 = x1, so
                ' neither inner branch runs and both points keep their (0,0) defaults.
                Dim Slope As Double = (y2 - y1) / (x2 - x1)
                If Slope > 0 Then
                    If x3 > x1 Then
                        MyPoint1.X = X + TickSize / 2
                        MyPoint1.Y = Y - TickSize / 2 - H1
                        MyPoint2.X = MyPoint1.X + W
                        MyPoint2.Y = MyPoint1.Y + H1
                    ElseIf x3 < x1 Then
                        MyPoint1.X = X - TickSize / 2 - W
                        MyPoint1.Y = Y + TickSize / 2
                        MyPoint2.X = MyPoint1.X + W
                        MyPoint2.Y = MyPoint1.Y + H1
                    End If
                ElseIf Slope < 0 Then
                    If x3 > x1 Then
                        MyPoint1.X = X + TickSize / 2
                        MyPoint1.Y = Y + TickSize / 2
                        MyPoint2.X = MyPoint1.X + W
                        MyPoint2.Y = MyPoint1.Y + H1
                    ElseIf x3 < x1 Then
                        MyPoint1.X = X - TickSize - W
                        MyPoint1.Y = Y - TickSize / 2 - H1
                        MyPoint2.X = MyPoint1.X + W
                        MyPoint2.Y = MyPoint1.Y + H1
                    End If
                End If
            End If

            ' Horizontal segment: this test is separate and runs last, so it also covers x1 = x2
            ' with y1 = y2. The label is centred, TickSize toward greater Y for a zero or positive
            ' offset, otherwise above. Example: midpoint (50,20), text 40 by 12, TickSize 10 give
            ' a box from (30,30) to (50,42).
            If y1 = y2 Then
                If MyOffset >= 0 Then
                    MyPoint1.X = X - W
                    MyPoint1.Y = Y + TickSize
                    MyPoint2.X = MyPoint1.X + W
                    MyPoint2.Y = MyPoint1.Y + H1
                Else
                    MyPoint1.X = X - W
                    MyPoint1.Y = Y - TickSize / 2 - H1
                    MyPoint2.X = MyPoint1.X + W
                    MyPoint2.Y = MyPoint1.Y + H1
                End If
            End If

            ' Both colours are MyColor, so the gradient brush paints one colour; its two points
            ' are the label box computed above.
            Dim MyLinearGradientBrush As LinearGradientBrush
            MyLinearGradientBrush =
                New LinearGradientBrush(MyPoint1, MyPoint2, MyColor, MyColor)

            'Write the text
            If Round(Sin(THETA), 2) <> 0 Then
                Dim MyBrush2 As New SolidBrush(Color.Black)

                ' Runs for every segment whose sine is non-zero when rounded to two decimals; such
                ' labels go through RotateString turned by THETA in whole degrees. X moves across
                ' the line by (TickSize/2 + text height) times sin(THETA), and Y moves back by
                ' half the text width times sin(THETA).
                X = (x3 + x4) / 2
                If Sin(THETA) > 0 Then _
                X = X + TickSize / 2 * Sin(THETA) + g.MeasureString(MyText, MyFont).Height * Sin(THETA) _
                Else X = X + TickSize / 2 * Sin(THETA) + g.MeasureString(MyText, MyFont).Height * Sin(THETA)
                ' Example: THETA = PI/2 gives a 90 degree turn, X = midX + TickSize/2 + text
                ' height, and Y = midY minus half the text width.
                Y = (y3 + y4) / 2 - (g.MeasureString(MyText, MyFont).Width / 2) * Sin(THETA)

                RotateString(g, MyText, CInt((THETA) * 180 / PI), CInt(X), CInt(Y), MyFont)
                MyBrush2.Dispose()

            Else
                ' Horizontal and nearly horizontal segments draw unrotated text with its top-left
                ' corner at MyPoint1.
                g.DrawString(MyText, MyFont, MyLinearGradientBrush, _
                    MyPoint1)
            End If
            MyLinearGradientBrush.Dispose()


            ' Changes the caller's pen, which later drawing with it will see. This is reached only
            ' if nothing above threw.
            MyPen.Width = 1
            MyPen.Color = Color.Black


        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Same geometry and label box as the other overload. TextPosTop changes only where a rotated
    ''' label is anchored.
    ''' </summary>
    Public Sub DrawDimension(ByRef g As Graphics, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal TickSize As Integer, ByVal MyOffset As Integer, ByVal MyText As String, ByVal MyColor As Color, ByRef MyFont As Font, ByRef MyPen As Pen, ByRef TextPosTop As Boolean)
        'Assign points
        Dim x3, y3, x4, y4, x5, y5, x6, y6, x7, y7, x8, y8 As Double
        Dim x9, y9, x10, y10, x11, y11, x12, y12 As Double
        Dim xp1, xp2, xp3, xp4, xp5, xp6, xp7, xp8, xp9, xp10 As Point

        Try
            Dim MM As Double
            MM = TickSize / 2
            Dim THETA As Double = FindAnglefromX(x2, y2, x1, y1)

            'Find the offset coordinates of the base line
            x3 = x1 + MyOffset * Cos((PI / 2) + THETA)
            y3 = y1 + MyOffset * Sin((PI / 2) + THETA)
            x4 = x2 + MyOffset * Cos((PI / 2) + THETA)
            y4 = y2 + MyOffset * Sin((PI / 2) + THETA)

            'First tick
            x5 = x3 + MM * Cos((PI / 2) + THETA)
            y5 = y3 + MM * Sin((PI / 2) + THETA)

            x8 = x3 - MM * Cos((PI / 2) + THETA)
            y8 = y3 - MM * Sin((PI / 2) + THETA)

            x6 = x5 + MM * Cos(THETA)
            y6 = y5 + MM * Sin(THETA)

            x7 = x8 + MM * Cos(THETA)
            y7 = y8 + MM * Sin(THETA)

            'Second tick
            x9 = x4 + MM * Cos((PI / 2) + THETA)
            y9 = y4 + MM * Sin((PI / 2) + THETA)

            x10 = x4 - MM * Cos((PI / 2) + THETA)
            y10 = y4 - MM * Sin((PI / 2) + THETA)

            x11 = x9 - MM * Cos(THETA)
            y11 = y9 - MM * Sin(THETA)

            x12 = x10 - MM * Cos(THETA)
            y12 = y10 - MM * Sin(THETA)

            'assign the points 
            xp1.X = x3
            xp1.Y = y3
            xp2.X = x4
            xp2.Y = y4
            xp3.X = x5
            xp3.Y = y5
            xp4.X = x6
            xp4.Y = y6
            xp5.X = x8
            xp5.Y = y8
            xp6.X = x7
            xp6.Y = y7

            xp7.X = x9
            xp7.Y = y9
            xp8.X = x11
            xp8.Y = y11
            xp9.X = x10
            xp9.Y = y10
            xp10.X = x12
            xp10.Y = y12

            g.DrawLine(MyPen, xp1, xp2)
            g.DrawLine(MyPen, xp1, xp3)
            g.DrawLine(MyPen, xp1, xp5)
            g.DrawLine(MyPen, xp1, xp4)
            g.DrawLine(MyPen, xp1, xp6)

            g.DrawLine(MyPen, xp2, xp7)
            g.DrawLine(MyPen, xp2, xp9)
            g.DrawLine(MyPen, xp2, xp8)
            g.DrawLine(MyPen, xp2, xp10)

            Dim MyPoint1, MyPoint2 As New PointF
            Dim MyNewFont As Font
            Dim FontSize As Integer = CInt(MyFont.Size)
            'Specify the rectangle for the text 
            'the text will be placed between this point and the line
            Dim H1, W, H As Double
            Dim X, Y As Double
            W = 0.5 * g.MeasureString(MyText, MyFont).Width
            H1 = g.MeasureString(MyText, MyFont).Height
            X = (x3 + x4) / 2
            Y = (y3 + y4) / 2
            If x1 = x2 And y1 <> y2 Then
                W = g.MeasureString(MyText, MyFont).Width
                If MyOffset >= 0 Then
                    MyPoint1.X = X - W - TickSize / 2
                    MyPoint1.Y = Y - H1 / 2
                    MyPoint2.X = (X - TickSize / 2)
                    MyPoint2.Y = (Y + H1 / 2)
                Else
                    MyPoint1.X = X + TickSize / 2
                    MyPoint1.Y = Y - H1 / 2
                    MyPoint2.X = (X + TickSize / 2 + W)
                    MyPoint2.Y = (Y + H1 / 2)
                End If

            ElseIf x2 <> x1 And y1 <> y2 Then
                Dim Slope As Double = (y2 - y1) / (x2 - x1)
                If Slope > 0 Then
                    If x3 > x1 Then
                        MyPoint1.X = X + TickSize / 2
                        MyPoint1.Y = Y - TickSize / 2 - H1
                        MyPoint2.X = MyPoint1.X + W
                        MyPoint2.Y = MyPoint1.Y + H1
                    ElseIf x3 < x1 Then
                        MyPoint1.X = X - TickSize / 2 - W
                        MyPoint1.Y = Y + TickSize / 2
                        MyPoint2.X = MyPoint1.X + W
                        MyPoint2.Y = MyPoint1.Y + H1
                    End If
                ElseIf Slope < 0 Then
                    If x3 > x1 Then
                        MyPoint1.X = X + TickSize / 2
                        MyPoint1.Y = Y + TickSize / 2
                        MyPoint2.X = MyPoint1.X + W
                        MyPoint2.Y = MyPoint1.Y + H1
                    ElseIf x3 < x1 Then
                        MyPoint1.X = X - TickSize - W
                        MyPoint1.Y = Y - TickSize / 2 - H1
                        MyPoint2.X = MyPoint1.X + W
                        MyPoint2.Y = MyPoint1.Y + H1
                    End If
                End If
            End If

            If y1 = y2 Then
                If MyOffset >= 0 Then
                    MyPoint1.X = X - W
                    MyPoint1.Y = Y + TickSize
                    MyPoint2.X = MyPoint1.X + W
                    MyPoint2.Y = MyPoint1.Y + H1
                Else
                    MyPoint1.X = X - W
                    MyPoint1.Y = Y - TickSize / 2 - H1
                    MyPoint2.X = MyPoint1.X + W
                    MyPoint2.Y = MyPoint1.Y + H1
                End If
            End If

            Dim MyLinearGradientBrush As LinearGradientBrush
            MyLinearGradientBrush =
                New LinearGradientBrush(MyPoint1, MyPoint2, MyColor, MyColor)

            'Write the text
            If Round(Sin(THETA), 2) <> 0 Then
                Dim MyBrush2 As New SolidBrush(Color.Black)

                X = (x3 + x4) / 2
                ' factor is 1 by default and -1 when TextPosTop is True, which flips the sign of
                ' both Y terms below.
                Dim factor As Integer = 1
                If TextPosTop = True Then
                    factor = -1
                End If
                If Sin(THETA) > 0 Then _
                X = X + TickSize / 2 * Sin(THETA) + g.MeasureString(MyText, MyFont).Height * Sin(THETA) _
                Else X = X + TickSize / 2 * Sin(THETA) + g.MeasureString(MyText, MyFont).Height * Sin(THETA)
                ' Unlike the other overload, Y also moves by the text height times cos(THETA).
                ' Example: THETA = PI/2 leaves only the width term, so a 60-pixel-wide label is
                ' anchored at midY - 30 when factor is 1 and at midY + 30 when factor is -1.
                Y = (y3 + y4) / 2 - factor * (g.MeasureString(MyText, MyFont).Width / 2) * Sin(THETA) + factor * g.MeasureString(MyText, MyFont).Height * Cos(THETA)

                RotateString(g, MyText, CInt((THETA) * 180 / PI), CInt(X), CInt(Y), MyFont)
                MyBrush2.Dispose()

            Else
                g.DrawString(MyText, MyFont, MyLinearGradientBrush, _
                    MyPoint1)
            End If
            MyLinearGradientBrush.Dispose()

            MyPen.Width = 1
            MyPen.Color = Color.Black


        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Draws one leader line MyLength long. It starts MyOffset back from (x1,y1), against THETA1,
    ''' runs further back, has a single diagonal barb at its start, and is labelled at its far end.
    ''' THETA1 is taken in radians.
    ''' </summary>
    Public Sub DrawHalfLeader(ByRef g As Graphics, ByVal x1 As Double, ByVal y1 As Double, ByVal MyLength As Double, ByVal THETA1 As Double, ByVal MyTick As Double, ByVal MyOffset As Double, ByVal MyText As String, ByVal MyPen As Pen, ByRef MyFont As Font, IsLeft As Boolean)
        Dim x3, y3, x5, y5, X, Y As Double
        Dim xp1, xp2, xp3, xp4, xp5, xp6 As Point
        Dim MyPoint1, MyPoint2 As New PointF

        Dim MM As Double
        ' MM is half the tick size and sets both the barb size and the label gap in the steep and
        ' vertical cases.
        MM = MyTick / 2

        Try
            'Find the offset coordinates of the base line
            x3 = x1 - MyOffset * Cos(THETA1)
            ' (x3,y3) lies MyOffset pixels from (x1,y1) in the direction opposite THETA1; the
            ' drawn line starts here.
            y3 = y1 - MyOffset * Sin(THETA1)

            'First tick
            x5 = x3 + MM * Cos((PI / 2) - THETA1)
            ' cos(PI/2 - THETA1) equals sin(THETA1) and sin(PI/2 - THETA1) equals cos(THETA1). So
            ' (x5,y5) and (X,Y) lie MM on either side of (x3,y3), across the line.
            y5 = y3 - MM * Sin((PI / 2) - THETA1)

            X = x3 - MM * Cos((PI / 2) - THETA1)
            Y = y3 + MM * Sin((PI / 2) - THETA1)

            ' (x6,y6) and (x7,y7) step MM back along the line from those two points and are the
            ' ends of the two possible barbs.
            Dim x6 = x5 - MM * Cos(THETA1)
            Dim y6 = y5 - MM * Sin(THETA1)

            Dim x7 = X - MM * Cos(THETA1)
            Dim y7 = Y - MM * Sin(THETA1)

            'Second tick
            x1 = x3 - MyLength * Cos(THETA1)
            ' x1 and y1 are ByVal, so reusing them leaves the caller's values unchanged. From here
            ' on they hold the far end, MyLength beyond (x3,y3).
            y1 = y3 - MyLength * Sin(THETA1)

            'assign the points 
            xp1.X = x3
            xp1.Y = y3
            xp2.X = x5
            xp2.Y = y5
            xp3.X = x6
            xp3.Y = y6
            xp4.X = X
            xp4.Y = Y
            xp5.X = x7
            xp5.Y = y7
            xp6.X = x1
            xp6.Y = y1


            ' IsLeft chooses which side's barb is drawn. Only one barb is drawn and no straight
            ' tick crosses the line.
            If IsLeft Then g.DrawLine(MyPen, xp1, xp3)
            If Not IsLeft Then g.DrawLine(MyPen, xp1, xp5)
            g.DrawLine(MyPen, xp1, xp6)

            Dim MyRect1 As New Rectangle
            Dim MyNewFont As Font
            Dim FontSize As Integer
            'Specify the rectangle for the text 
            'the text will be placed between this point and the line
            Dim YBase, H1, W, H As Double
            ' W is half the text width and H1 the text height. The label boxes below are placed
            ' around the far end (x1,y1).
            W = 0.5 * g.MeasureString(MyText, MyFont).Width
            H1 = g.MeasureString(MyText, MyFont).Height
            ' Shallow lines (slope strictly between -1 and 1) put the label beside the far end. If
            ' the line runs leftward (x3 > x1), the box ends MyTick/2 left of the far end with a
            ' full text width (2W). Otherwise it starts MyTick/2 to the right.
            If x3 <> x1 Then
                Dim Slope As Double = (y3 - y1) / (x3 - x1)
                If Slope < 1 And Slope > -1 Then
                    If x3 > x1 Then
                        MyPoint1.X = x1 - MyTick / 2 - W * 2
                        MyPoint1.Y = y1 - H1 / 2
                        MyPoint2.X = x1 + W
                        MyPoint2.Y = y1 + H1 * 2
                    Else
                        MyPoint1.X = x1 + MyTick / 2
                        MyPoint1.Y = y1 - H1 / 2
                        MyPoint2.X = x1 + W
                        MyPoint2.Y = y1 + H1 * 2
                    End If
                End If

                Dim Slope1 As Double = (y3 - y1) / (x3 - x1)

                ' Steep lines put the label above the far end, starting a quarter of the text
                ' width to its left. Both branches compute the same box.
                If Math.Abs(Slope1) >= 1 Then
                    If y3 >= y1 Then
                        MyPoint1.X = x1 - W / 2
                        MyPoint1.Y = y1 - MM - H1
                        MyPoint2.X = MyPoint1.X + W
                        MyPoint2.Y = YBase + H1 * 2
                    Else
                        MyPoint1.X = x1 - W / 2
                        MyPoint1.Y = y1 - MM - H1
                        MyPoint2.X = MyPoint1.X + W
                        MyPoint2.Y = YBase + H1 * 2
                    End If
                End If
            End If
            ' Runs after the slope tests, so ends that match to two decimals are treated as
            ' vertical, overriding the slope branch. This also covers x3 = x1 exactly, where the
            ' slope tests are skipped. The label goes above the far end when y3 >= y1 and below it
            ' otherwise.
            If (Math.Round(x3, 2) = Math.Round(x1, 2)) Then
                If y3 >= y1 Then
                    MyPoint1.X = x1 - W / 2
                    MyPoint1.Y = y1 - MM - H1
                    MyPoint2.X = MyPoint1.X + W
                    MyPoint2.Y = YBase + H1 * 2
                Else
                    MyPoint1.X = x1 - W / 2
                    MyPoint1.Y = y1 + MM
                    MyPoint2.X = MyPoint1.X + W
                    MyPoint2.Y = YBase + H1 * 2
                End If
            End If

            ' The brush uses the pen colour at both ends, so the label matches the line; the
            ' text's top-left corner is MyPoint1.
            Dim MyLinearGradientBrush As LinearGradientBrush
            MyLinearGradientBrush =
                New LinearGradientBrush(MyPoint1, MyPoint2, MyPen.Color, MyPen.Color)
            'Write the text
            g.DrawString(MyText, MyFont, MyLinearGradientBrush, _
                    MyPoint1)
            MyLinearGradientBrush.Dispose()

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Draws SS inside the box at (X,Y), W by H, removing characters until its measured width is no
    ''' more than W - 5. It then aligns the text by ALL_X and ALL_Y. Every parameter is ByRef but
    ''' none is assigned, so the caller's values stay unchanged.
    ''' </summary>
    Public Sub DrawStringRectangle(ByRef g As Graphics, ByRef SS As String, _
       ByRef X As Integer, ByRef Y As Integer, ByRef H As Integer, _
       ByRef W As Integer, ByRef ALL_X As Integer, ByRef ALL_Y As Integer, _
       ByRef DrawBox As Boolean, ByRef MyF As Font, ByRef MyB As Brush, ByRef MyP As Pen)
        'if all_x is -1 then align the text to the left 
        'if all_x is 0 then align the text to the center 
        'if all_x is 1 then align the text to the right 
        'if all_y is has the same ranges as all_x
        'shorten the text to suit the size of the rectangle 
        Dim X1 As Integer
        Dim Y1 As Integer
        Dim Len1 As Integer
        Dim lenx As Integer = SS.Length
        Dim STR_W As Integer
        Dim SL As String = SS
        Dim STR_L As SizeF
        Dim H1 As Double
        Try
            ' If measuring fails, the error is shown in a message box and the routine carries on
            ' with an empty SizeF.
            STR_L = g.MeasureString(SL, MyF)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        STR_W = STR_L.Width
        ' Each pass removes at most one character and measures again. The If leaves a string that
        ' already fits untouched, since a Do ... Loop While body runs at least once.
        Do
            If STR_W > (W - 5) Then
                ' Left and centre alignment drop the last character. Right alignment drops the
                ' first, so the end of the string stays visible. Example: "ABCDE" becomes "ABCD"
                ' or "BCDE".
                Select Case ALL_X
                    Case -1
                        Len1 = lenx - 1
                        lenx = Len1
                        SL = SL.Substring(0, Len1)
                    Case 0
                        Len1 = lenx - 1
                        lenx = Len1
                        SL = SL.Substring(0, Len1)
                    Case 1
                        Len1 = lenx - 1
                        lenx = Len1
                        SL = SL.Substring(1, Len1)
                End Select
            End If
            STR_L = g.MeasureString(SL, MyF)
            STR_W = STR_L.Width

        Loop While (STR_W > (W - 5))

        ' The horizontal position keeps a 2-pixel margin on the aligned side. Example: X = 100, W
        ' = 80 and a 30-pixel string give X1 = 102, 125 or 148 for left, centre or right.
        Select Case ALL_X
            Case -1
                X1 = X + 2
            Case 0
                X1 = CInt(X + W / 2 - STR_W / 2)
            Case 1
                X1 = CInt(X + W - STR_W - 2)
        End Select

        H1 = STR_L.Height
        ' Vertical alignment uses the same -1, 0, 1 scheme with the measured height, keeping 2
        ' pixels from the top or bottom edge.
        Select Case ALL_Y
            Case -1
                Y1 = Y + 2
            Case 0
                Y1 = CInt(Y + H / 2 - H1 / 2)
            Case 1
                Y1 = CInt(Y + H - 2 - H1)
        End Select

        ' The outline is drawn after the text, so it lies on top wherever the two overlap.
        g.DrawString(SL, MyF, MyB, X1, Y1)
        If DrawBox = True Then
            g.DrawRectangle(MyP, X, Y, W, H)
        End If

    End Sub

    ''' <summary>
    ''' Uses the same shortening and alignment as the other overload, adding an optional background
    ''' fill painted with MyFillBR.
    ''' </summary>
    Public Sub DrawStringRectangle(ByRef g As Graphics, ByRef SS As String, _
       ByRef X As Integer, ByRef Y As Integer, ByRef H As Integer, _
       ByRef W As Integer, ByRef ALL_X As Integer, ByRef ALL_Y As Integer, _
       ByRef DrawBox As Boolean, ByRef MyF As Font, ByRef MyB As Brush, ByRef MyP As Pen, ByRef FillBox As Boolean, ByRef MyFillBR As Brush)
        'if all_x is -1 then align the text to the left 
        'if all_x is 0 then align the text to the center 
        'if all_x is 1 then align the text to the right 
        'if all_y is has the same ranges as all_x
        'shorten the text to suit the size of the rectangle 
        Dim X1 As Integer
        Dim Y1 As Integer
        Dim Len1 As Integer
        Dim lenx As Integer = SS.Length
        Dim STR_W As Integer
        Dim SL As String = SS
        Dim STR_L As SizeF
        Dim H1 As Double
        Try
            STR_L = g.MeasureString(SL, MyF)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        STR_W = STR_L.Width
        Do
            If STR_W > (W - 5) Then
                Select Case ALL_X
                    Case -1
                        Len1 = lenx - 1
                        lenx = Len1
                        SL = SL.Substring(0, Len1)
                    Case 0
                        Len1 = lenx - 1
                        lenx = Len1
                        SL = SL.Substring(0, Len1)
                    Case 1
                        Len1 = lenx - 1
                        lenx = Len1
                        SL = SL.Substring(1, Len1)
                End Select
            End If
            STR_L = g.MeasureString(SL, MyF)
            STR_W = STR_L.Width

        Loop While (STR_W > (W - 5))

        Select Case ALL_X
            Case -1
                X1 = X + 2
            Case 0
                X1 = CInt(X + W / 2 - STR_W / 2)
            Case 1
                X1 = CInt(X + W - STR_W - 2)
        End Select

        H1 = STR_L.Height
        Select Case ALL_Y
            Case -1
                Y1 = Y + 2
            Case 0
                Y1 = CInt(Y + H / 2 - H1 / 2)
            Case 1
                Y1 = CInt(Y + H - 2 - H1)
        End Select

        ' The fill is painted before the text and the outline, so it covers neither of them.
        If FillBox = True Then
            g.FillRectangle(MyFillBR, X, Y, W, H)
        End If

        g.DrawString(SL, MyF, MyB, X1, Y1)
        If DrawBox = True Then
            g.DrawRectangle(MyP, X, Y, W, H)
        End If

    End Sub

End Module
End Namespace
