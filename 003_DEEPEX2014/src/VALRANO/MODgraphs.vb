' Draws annotation marks onto a GDI+ Graphics: an angle arc with an arrowhead and label, straight
' leader arrows with a label at one end, and a dimension line with end ticks built into a
' GraphicsPath. Each routine turns an origin, one or two angles or two endpoints, and offsets into
' pixel points with sine and cosine, then draws or appends line segments between integer Points.
' It then picks a label position from the direction of the line. DrawLeaderAngle adds the sine
' term to y, so increasing angles turn clockwise on screen, while the leader routines subtract it,
' so their angles turn counter-clockwise. Every routine wraps its work in a Try with an empty
' Catch, so a failure part-way keeps whatever was already drawn and returns silently; pens passed
' in by the caller are used but not disposed.
Option Strict Off
Option Explicit On
Imports System.Drawing.Drawing2D


Namespace DEEPEX2014
Partial Module MODgraphs

    ''' <summary>
    ''' Draws a circular arc of radius MyOffset about x0,y0 from THETA1 to THETA2 (radians), an
    ''' arrowhead at the THETA2 end and MyText near the middle of the arc. The arc is approximated
    ''' by straight 5-degree chords, and the label corner is chosen from the mid-angle so the text
    ''' grows away from the arc.
    ''' </summary>
    Public Sub DrawLeaderAngle(ByRef g As Graphics, ByVal x0 As Double, ByVal y0 As Double,
                            ByVal THETA1 As Double, ByVal THETA2 As Double, ByVal MyThickness As Integer, ByVal MyTick As Double,
                            ByVal MyOffset As Double, ByVal MyText As String, ByVal MyColor As Color, ByRef MyFont As Font)

        Dim cubeA, cubeB As Double
        ' Chord step of 5 degrees in radians; its sign is set later to match the sweep direction.
        Dim DELTA As Double = 5 * Math.PI / 180
        Dim P1, P2, P3, P4 As New Point
        Dim ptick As Double
        Dim MyPen1 As New Pen(Color.Black)
        Dim X11, Y11, X12, Y12, X21, Y21, X22, Y22, X31, Y31, X32, Y32, X41, Y41, X42, Y42 As Double
        Dim tal11, tal12, tal21, tal22, tal31, tal32, tal41, tal42 As Double
        Dim TY11, TY12, TY21, TY22, TY31, TY32, TY41, TY42 As Double
        Dim Q1, Q2, Q3, Q4, Q5, Q6, Q7, Q8 As New Point
        Dim TXTX1, TXTY1, TXTYADJ, LETTERS As Double
        Dim TXTY2, TXTYADJ2, MidDimX, MidDimY As Double
        Dim TXTSZ As Integer
        Dim PTitle1, PTitle As New PointF
        Try

            ' cubeB is the mid-angle of the sweep, used only for the label; cubeA is reused as the
            ' loop variable below.
            cubeB = (THETA1 + THETA2) / 2
            cubeA = THETA1
            MyPen1.Width = MyThickness
            MyPen1.Color = MyColor
            MyPen1.DashStyle = Drawing2D.DashStyle.Solid
            ' ptick is half the tick size, multiplied by +1 or -1 according to the sweep
            ' direction; this factor needs THETA1 and THETA2 to differ, since equal angles make it
            ' 0/0.
            ptick = MyTick / 2
            ptick = ptick * (THETA2 - THETA1) / Math.Abs(THETA2 - THETA1)

            X11 = x0 + (MyOffset) * Math.Cos(THETA1)
            Y11 = y0 + (MyOffset) * Math.Sin(THETA1)
            tal11 = x0 + (MyOffset - ptick) * Math.Cos(THETA1)
            tal12 = y0 + (MyOffset - ptick) * Math.Sin(THETA1)
            TY11 = tal11 - ptick * Math.Sin(THETA1)
            TY12 = tal12 + ptick * Math.Cos(THETA1)
            tal21 = x0 + (MyOffset + ptick) * Math.Cos(THETA1)
            tal22 = y0 + (MyOffset + ptick) * Math.Sin(THETA1)
            TY21 = tal21 - ptick * Math.Sin(THETA1)
            TY22 = tal22 + ptick * Math.Cos(THETA1)

            X12 = x0 + (MyOffset) * Math.Cos(THETA2)
            Y12 = y0 + (MyOffset) * Math.Sin(THETA2)
            tal31 = x0 + (MyOffset - ptick) * Math.Cos(THETA2)
            tal32 = y0 + (MyOffset - ptick) * Math.Sin(THETA2)
            ' Offsetting by (sin, -cos) times the signed ptick steps back along the arc against
            ' the sweep, so Q7 and Q8 sit behind the arc end, one inside and one outside the
            ' radius, and the lines drawn to them form an arrowhead pointing along the sweep.
            TY31 = tal31 + ptick * Math.Sin(THETA2)
            TY32 = tal32 - ptick * Math.Cos(THETA2)
            tal41 = x0 + (MyOffset + ptick) * Math.Cos(THETA2)
            tal42 = y0 + (MyOffset + ptick) * Math.Sin(THETA2)
            TY41 = tal41 + ptick * Math.Sin(THETA2)
            TY42 = tal42 - ptick * Math.Cos(THETA2)

            ' DELTA takes the sweep's sign so the For loop below steps toward THETA2 whether the
            ' angles increase or decrease.
            DELTA = DELTA * (THETA2 - THETA1) / Math.Abs(THETA2 - THETA1)
            ' Each pass draws the chord from cubeA to cubeA+DELTA, and the loop stops before a
            ' full step would pass THETA2; e.g. THETA1=0 and THETA2=12 degrees draws chords 0-5
            ' and 5-10 here, leaving the rest to the closing chord.
            For cubeA = THETA1 To THETA2 - DELTA Step DELTA
                X21 = x0 + (MyOffset) * Math.Cos(cubeA)
                Y21 = y0 + (MyOffset) * Math.Sin(cubeA)
                X22 = x0 + (MyOffset) * Math.Cos(cubeA + DELTA)
                Y22 = y0 + (MyOffset) * Math.Sin(cubeA + DELTA)
                ' Assigning a Double to a Point's Integer field rounds to the nearest whole pixel
                ' under Option Strict Off.
                P1.X = X21
                P1.Y = Y21
                P2.X = X22
                P2.Y = Y22
                g.DrawLine(MyPen1, P1, P2)
            Next cubeA

            ' The closing chord always ends exactly at THETA2 and spans THETA2-DELTA to THETA2; in
            ' the 12-degree example it covers 7-12 and overlaps the last loop chord.
            X21 = x0 + (MyOffset) * Math.Cos(THETA2 - DELTA)
            Y21 = y0 + (MyOffset) * Math.Sin(THETA2 - DELTA)
            X22 = x0 + (MyOffset) * Math.Cos(THETA2)
            Y22 = y0 + (MyOffset) * Math.Sin(THETA2)
            P1.X = X21
            P1.Y = Y21
            P2.X = X22
            P2.Y = Y22
            g.DrawLine(MyPen1, P1, P2)

            P3.X = X11
            P3.Y = Y11

            Q1.X = tal11
            Q1.Y = tal12

            Q2.X = tal21
            Q2.Y = tal22

            Q3.X = TY11
            Q3.Y = TY12

            Q4.X = TY21
            Q4.Y = TY22

            P4.X = X12
            P4.Y = Y12

            Q5.X = tal31
            Q5.Y = tal32

            Q6.X = tal41
            Q6.Y = tal42

            Q7.X = TY31
            Q7.Y = TY32

            Q8.X = TY41
            Q8.Y = TY42

            ' P4 is the arc end at THETA2; only this end gets arrow barbs.
            g.DrawLine(MyPen1, P4, Q7)
            g.DrawLine(MyPen1, P4, Q8)

            ' The label anchor lies on the mid-angle ray one full tick beyond the arc radius.
            MidDimX = x0 + (MyOffset + MyTick) * Math.Cos(cubeB)
            MidDimY = y0 + (MyOffset + MyTick) * Math.Sin(cubeB)

            PTitle = New PointF
            PTitle1 = New PointF
            ' SizeInPoints is rounded to an Integer here.
            TXTSZ = MyFont.SizeInPoints


            ' Text width is estimated as point size times character count rather than measured,
            ' and one point size stands for the line height.
            LETTERS = TXTSZ * MyText.Length
            TXTY2 = TXTSZ

            ' One full turn is added to a negative mid-angle so the sector tests below, which
            ' cover 0 to 360 degrees, can match it; a mid-angle still outside that range matches
            ' no branch and leaves the text position at 0,0.
            If cubeB < 0 Then
                cubeB = cubeB + 2 * Math.PI
            End If


            ' Each sector picks which corner or edge of the estimated text box touches the anchor;
            ' with y growing downward 0-30 degrees lies to the right, so the box starts at the
            ' anchor and is centred vertically on it.
            If cubeB >= 0 And cubeB < 30 * Math.PI / 180 Then

                TXTX1 = MidDimX
                TXTY1 = MidDimY - TXTY2 / 2
                TXTYADJ = TXTX1 + LETTERS
                TXTYADJ2 = TXTY1 + TXTY2 * 2


            ElseIf cubeB >= 30 * Math.PI / 180 And cubeB < 60 * Math.PI / 180 Then

                ' 30-60 degrees lies down-right, so the box's top-left corner sits on the anchor;
                ' e.g. cubeB = 45 degrees puts the text right of and below MidDimX,MidDimY.
                TXTX1 = MidDimX
                TXTY1 = MidDimY
                TXTYADJ = TXTX1 + LETTERS
                TXTYADJ2 = TXTY1 + TXTY2 * 2

            ElseIf cubeB >= 60 * Math.PI / 180 And cubeB < 120 * Math.PI / 180 Then

                ' 60-120 degrees lies below the centre, so the box is centred horizontally on the
                ' anchor with its top edge on it.
                TXTX1 = MidDimX - LETTERS / 2
                TXTY1 = MidDimY
                TXTYADJ = TXTX1 + LETTERS
                TXTYADJ2 = TXTY1 + TXTY2 * 2

            ElseIf cubeB >= 120 * Math.PI / 180 And cubeB < 150 * Math.PI / 180 Then
                TXTX1 = MidDimX - LETTERS
                TXTY1 = MidDimY
                TXTYADJ = TXTX1 + LETTERS
                TXTYADJ2 = TXTY1 + TXTY2 * 2

            ElseIf cubeB >= 150 * Math.PI / 180 And cubeB < 210 * Math.PI / 180 Then
                TXTX1 = MidDimX - LETTERS / 2
                TXTY1 = MidDimY - TXTY2 / 2
                TXTYADJ = TXTX1 + LETTERS
                TXTYADJ2 = TXTY1 + TXTY2 * 2

            ElseIf cubeB >= 210 * Math.PI / 180 And cubeB < 240 * Math.PI / 180 Then
                ' 210-240 degrees lies up-left, so the bottom-right corner of the estimated box
                ' sits on the anchor.
                TXTX1 = MidDimX - LETTERS
                TXTY1 = MidDimY - TXTY2
                TXTYADJ = TXTX1 + LETTERS
                TXTYADJ2 = TXTY1 + TXTY2 * 2

            ElseIf cubeB >= 240 * Math.PI / 180 And cubeB < 300 * Math.PI / 180 Then
                TXTX1 = MidDimX - LETTERS / 2
                TXTY1 = MidDimY - TXTY2

                TXTYADJ = TXTX1 + LETTERS
                TXTYADJ2 = TXTY1 + TXTY2 * 2

            ElseIf cubeB >= 300 * Math.PI / 180 And cubeB < 330 * Math.PI / 180 Then
                TXTX1 = MidDimX
                TXTY1 = MidDimY - TXTY2

                TXTYADJ = TXTX1 + LETTERS
                TXTYADJ2 = TXTY1 + TXTY2 * 2

            ElseIf cubeB >= 330 * Math.PI / 180 And cubeB <= 360 * Math.PI / 180 Then
                TXTX1 = MidDimX
                TXTY1 = MidDimY - TXTY2 / 2

                TXTYADJ = TXTX1 + LETTERS
                TXTYADJ2 = TXTY1 + TXTY2 * 2

            End If


            ' TXTYADJ,TXTYADJ2 is a far corner of the box and only gives the brush a span between
            ' its two end points.
            PTitle.X = TXTX1
            PTitle.Y = TXTY1

            PTitle1.X = TXTYADJ
            PTitle1.Y = TXTYADJ2
            ' Both gradient colours are MyColor, so the text renders as a solid colour; the brush
            ' is disposed straight after the DrawString call.
            Dim MyBrush As New LinearGradientBrush(PTitle, PTitle1, MyColor, MyColor)
            g.DrawString(MyText, MyFont, MyBrush, New PointF(TXTX1, TXTY1))
            MyBrush.Dispose()


            ' The pen is local, so resetting and disposing it does not touch anything the caller
            ' holds.
            MyPen1.Width = 1
            MyPen1.Color = Color.Black
            MyPen1.Dispose()
        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Draws a straight leader that starts MyOffset from xC,yC along THETA1 and runs MyLength
    ''' outward, with an arrowhead at the outer end, an optional back extension and a MyText label.
    ''' MyPen supplies width and colour and is left for the caller to dispose.
    ''' </summary>
    Public Sub DrawLeaderFrom(ByRef g As Graphics, ByVal xC As Double, ByVal yC As Double, ByVal MyLength As Double, ByVal THETA1 _
                            As Double, ByVal MyTick As Double, ByVal MyOffset As Double, ByVal MyText As String _
                            , ByVal MyPen As Pen, ByRef MyFont As Font, ByRef BackExtend As Double)
        'myoffset  is the distance from the actual xc,yc
        Dim X1, Y1, X2, Y2, X11, Y11, X12, Y12, X2Ext, Y2Ext As Double
        Dim Q1, Q2, Q3, Q4, Q5 As New Point
        Dim PTitle As New PointF
        Dim PTickHalf As Double
        Dim PTitle1 As New PointF
        PTickHalf = MyTick / 2

        Try

            ' X11,Y11 is the inner start of the shaft and X12,Y12 the outer tip; subtracting the
            ' sine term makes positive angles point up the screen.
            X11 = xC + (MyOffset) * Math.Cos(THETA1)
            Y11 = yC - (MyOffset) * Math.Sin(THETA1)


            X12 = X11 + (MyLength) * Math.Cos(THETA1)
            Y12 = Y11 - (MyLength) * Math.Sin(THETA1)

            ' Barbs are PTickHalf long at THETA1 plus and minus 135 degrees from the tip, so they
            ' lean back along the shaft and the head points away from xC,yC.
            X1 = X12 + (PTickHalf) * Math.Cos(THETA1 + Math.PI / 2 + Math.PI / 4)
            Y1 = Y12 - (PTickHalf) * Math.Sin(THETA1 + Math.PI / 2 + Math.PI / 4)
            X2 = X12 + (PTickHalf) * Math.Cos(THETA1 - Math.PI / 2 - Math.PI / 4)
            Y2 = Y12 - (PTickHalf) * Math.Sin(THETA1 - Math.PI / 2 - Math.PI / 4)

            Q1.X = X12
            Q1.Y = Y12

            Q2.X = X1
            Q2.Y = Y1

            Q3.X = X2
            Q3.Y = Y2
            Q4.X = X11
            Q4.Y = Y11

            g.DrawLine(MyPen, Q1, Q2)
            g.DrawLine(MyPen, Q1, Q3)
            g.DrawLine(MyPen, Q1, Q4)

            ' A nonzero BackExtend adds a segment from the inner start toward xC,yC, or away from
            ' it when negative; the ByRef value is only read.
            If Not BackExtend = 0 Then

                X2Ext = X11 - BackExtend * Math.Cos(THETA1)
                Y2Ext = Y11 + BackExtend * Math.Sin(THETA1)
                Q5.X = X2Ext
                Q5.Y = Y2Ext

                g.DrawLine(MyPen, Q4, Q5)

            End If

            Dim LETTERS As Double
            Dim TXTY2 As Double

            ' LETTERS holds half the measured string width, so LETTERS*2 below is the full width
            ' and LETTERS/2 is a quarter of it.
            LETTERS = 0.5 * g.MeasureString(MyText, MyFont).Width
            TXTY2 = g.MeasureString(MyText, MyFont).Height
            Dim TXTX1, TXTY1, TXTY0, TXTYADJ, TXTYADJ2 As Double
            ' The label is placed around X11,Y11 as left by these SwapValues calls, and the
            ' branches below compare X12,Y12 against that point.
            SwapValues(X12, X11)
            SwapValues(Y12, Y11)


            Dim TanAngle As Double

            ' A tangent strictly between -1 and 1 means the leader lies within 45 degrees of
            ' horizontal and the label goes beside the point; exactly 45 degrees falls to the
            ' above/below case.
            If X12 <> X11 Then
                TanAngle = (Y12 - Y11) / (X12 - X11)
                If TanAngle < 1 And TanAngle > -1 Then
                    If X12 > X11 Then
                        ' The text ends half a tick left of the point, since its start is the
                        ' point minus half a tick minus the full measured width, and it is centred
                        ' vertically on the point.
                        TXTX1 = X11 - MyTick / 2 - (LETTERS) * 2
                        TXTY1 = Y11 - (TXTY2) / 2
                        TXTYADJ = X11 + (LETTERS)
                        TXTYADJ2 = Y11 + (TXTY2) * 2
                    Else
                        TXTX1 = X11 + MyTick / 2
                        TXTY1 = Y11 - (TXTY2) / 2
                        TXTYADJ = X11 + (LETTERS)
                        TXTYADJ2 = Y11 + (TXTY2) * 2
                    End If
                End If

                ' For steep leaders TXTX1 shifts left by a quarter of the width; Y12 at or below
                ' Y11 on screen puts the text above the point with a half-tick gap, otherwise its
                ' top edge sits half a tick below.
                If Math.Abs(TanAngle) >= 1 Then
                    If Y12 >= Y11 Then
                        TXTX1 = X11 - (LETTERS) / 2
                        TXTY1 = Y11 - PTickHalf - TXTY2
                        TXTYADJ = TXTX1 + LETTERS
                        TXTYADJ2 = TXTY0 + TXTY2 * 2

                    Else
                        TXTX1 = X11 - (LETTERS) / 2
                        TXTY1 = Y11 + PTickHalf
                        TXTYADJ = TXTX1 + LETTERS
                        TXTYADJ2 = TXTY0 + TXTY2 * 2

                    End If


                End If

            End If

            ' This runs after the tangent branches and overrides them when both x values agree to
            ' two decimals, and it also covers the exactly vertical case that skipped the tangent
            ' test; e.g. 100.004 and 100.001 both round to 100.00.
            If Math.Round(X12, 2) = Math.Round(X11, 2) Then

                If Y12 >= Y11 Then
                    TXTX1 = X11 - (LETTERS) / 2
                    TXTY1 = Y11 - PTickHalf - TXTY2

                    TXTYADJ = TXTX1 + LETTERS
                    TXTYADJ2 = TXTY0 + TXTY2 * 2


                Else
                    TXTX1 = X11 - (LETTERS) / 2
                    TXTY1 = Y11 + PTickHalf

                    TXTYADJ = TXTX1 + LETTERS
                    TXTYADJ2 = TXTY0 + TXTY2 * 2


                End If
            End If

            PTitle.X = TXTX1
            PTitle.Y = TXTY1

            PTitle1.X = TXTYADJ
            PTitle1.Y = TXTYADJ2
            ' A gradient with the same colour at both ends gives solid text in the pen's colour.
            Dim MyBrush As New LinearGradientBrush(PTitle, PTitle1, MyPen.Color, MyPen.Color)


            g.DrawString(MyText, MyFont, MyBrush, New PointF(TXTX1, TXTY1))
            MyBrush.Dispose()
        Catch

        End Try

    End Sub
    ''' <summary>
    ''' Same geometry and label placement as DrawLeaderFrom, but it also appends the shaft, barbs
    ''' and back extension to GRP, while the label is drawn only on g. GRP is not reset, so the
    ''' segments accumulate onto whatever the caller's path already holds.
    ''' </summary>
    Public Sub DrawLeaderFrom_AddToPath(ByRef g As Graphics, ByVal xC As Double, ByVal yC As Double,
                                        ByVal MyLength As Double, ByVal THETA1 _
                            As Double, ByVal MyTick As Double, ByVal MyOffset As Double, ByVal MyText As String _
                            , ByVal MyPen As Pen, ByRef MyFont As Font, ByRef BackExtend As Double,
                                        ByRef GRP As System.Drawing.Drawing2D.GraphicsPath)
        'myoffset  is the distance from the actual xc,yc
        Dim X1, Y1, X2, Y2, X11, Y11, X12, Y12, X2Ext, Y2Ext As Double
        Dim Q1, Q2, Q3, Q4, Q5 As New Point
        Dim PTitle As New PointF
        Dim PTickHalf As Double
        Dim PTitle1 As New PointF
        PTickHalf = MyTick / 2

        Try

            X11 = xC + (MyOffset) * Math.Cos(THETA1)
            Y11 = yC - (MyOffset) * Math.Sin(THETA1)


            X12 = X11 + (MyLength) * Math.Cos(THETA1)
            Y12 = Y11 - (MyLength) * Math.Sin(THETA1)

            X1 = X12 + (PTickHalf) * Math.Cos(THETA1 + Math.PI / 2 + Math.PI / 4)
            Y1 = Y12 - (PTickHalf) * Math.Sin(THETA1 + Math.PI / 2 + Math.PI / 4)
            X2 = X12 + (PTickHalf) * Math.Cos(THETA1 - Math.PI / 2 - Math.PI / 4)
            Y2 = Y12 - (PTickHalf) * Math.Sin(THETA1 - Math.PI / 2 - Math.PI / 4)

            Q1.X = X12
            Q1.Y = Y12

            Q2.X = X1
            Q2.Y = Y1

            Q3.X = X2
            Q3.Y = Y2
            Q4.X = X11
            Q4.Y = Y11

            g.DrawLine(MyPen, Q1, Q2)
            g.DrawLine(MyPen, Q1, Q3)
            g.DrawLine(MyPen, Q1, Q4)
            ' GraphicsPath joins each added line to the previous end point of the current figure;
            ' every segment here starts at Q1, so the joins retrace barbs already present, but if
            ' GRP already had an open figure a join runs from its last point to Q1.
            GRP.AddLine(Q1, Q2)
            GRP.AddLine(Q1, Q3)
            GRP.AddLine(Q1, Q4)

            If Not BackExtend = 0 Then

                X2Ext = X11 - BackExtend * Math.Cos(THETA1)
                Y2Ext = Y11 + BackExtend * Math.Sin(THETA1)
                Q5.X = X2Ext
                Q5.Y = Y2Ext

                g.DrawLine(MyPen, Q4, Q5)
                ' Q4 is where the shaft segment ended, so the back extension continues the figure
                ' without an extra join.
                GRP.AddLine(Q4, Q5)

            End If

            Dim LETTERS As Double
            Dim TXTY2 As Double

            LETTERS = 0.5 * g.MeasureString(MyText, MyFont).Width
            TXTY2 = g.MeasureString(MyText, MyFont).Height
            Dim TXTX1, TXTY1, TXTY0, TXTYADJ, TXTYADJ2 As Double
            SwapValues(X12, X11)
            SwapValues(Y12, Y11)


            Dim TanAngle As Double

            ' From here the label placement matches DrawLeaderFrom branch for branch.
            If X12 <> X11 Then
                TanAngle = (Y12 - Y11) / (X12 - X11)
                If TanAngle < 1 And TanAngle > -1 Then
                    If X12 > X11 Then
                        TXTX1 = X11 - MyTick / 2 - (LETTERS) * 2
                        TXTY1 = Y11 - (TXTY2) / 2
                        TXTYADJ = X11 + (LETTERS)
                        TXTYADJ2 = Y11 + (TXTY2) * 2
                    Else
                        TXTX1 = X11 + MyTick / 2
                        TXTY1 = Y11 - (TXTY2) / 2
                        TXTYADJ = X11 + (LETTERS)
                        TXTYADJ2 = Y11 + (TXTY2) * 2
                    End If
                End If

                If Math.Abs(TanAngle) >= 1 Then
                    If Y12 >= Y11 Then
                        TXTX1 = X11 - (LETTERS) / 2
                        TXTY1 = Y11 - PTickHalf - TXTY2
                        TXTYADJ = TXTX1 + LETTERS
                        TXTYADJ2 = TXTY0 + TXTY2 * 2

                    Else
                        TXTX1 = X11 - (LETTERS) / 2
                        TXTY1 = Y11 + PTickHalf
                        TXTYADJ = TXTX1 + LETTERS
                        TXTYADJ2 = TXTY0 + TXTY2 * 2

                    End If


                End If

            End If

            ' Two-decimal rounding treats nearly vertical leaders as vertical and overrides the
            ' tangent placement above.
            If Math.Round(X12, 2) = Math.Round(X11, 2) Then

                If Y12 >= Y11 Then
                    TXTX1 = X11 - (LETTERS) / 2
                    TXTY1 = Y11 - PTickHalf - TXTY2

                    TXTYADJ = TXTX1 + LETTERS
                    TXTYADJ2 = TXTY0 + TXTY2 * 2


                Else
                    TXTX1 = X11 - (LETTERS) / 2
                    TXTY1 = Y11 + PTickHalf

                    TXTYADJ = TXTX1 + LETTERS
                    TXTYADJ2 = TXTY0 + TXTY2 * 2


                End If
            End If

            PTitle.X = TXTX1
            PTitle.Y = TXTY1

            PTitle1.X = TXTYADJ
            PTitle1.Y = TXTYADJ2
            Dim MyBrush As New LinearGradientBrush(PTitle, PTitle1, MyPen.Color, MyPen.Color)

            g.DrawString(MyText, MyFont, MyBrush, New PointF(TXTX1, TXTY1))
            MyBrush.Dispose()

        Catch

        End Try

    End Sub
    ''' <summary>
    ''' Draws a leader whose arrowhead sits MyOffset from xC,yC and whose tail lies MyLength further
    ''' out along THETA1, so the arrow points toward the centre and the label goes at the tail. No
    ''' SwapValues step is used, and the horizontal/steep split uses a tangent of 0.1 instead of 1.
    ''' </summary>
    Public Sub DrawLeaderTo(ByRef g As Graphics, ByVal xC As Double, ByVal yC As Double, ByVal MyLength As Double, ByVal THETA1 _
                            As Double, ByVal MyTick As Double, ByVal MyOffset As Double, ByVal MyText As String _
                            , ByVal MyPen As Pen, ByRef MyFont As Font, ByRef BackExtend As Double)
        'myoffset  is the distance from the actual xc,yc
        Dim X1, Y1, X2, Y2, X11, Y11, X12, Y12, X2Ext, Y2Ext As Double
        Dim Q1, Q2, Q3, Q4, Q5 As New Point
        Dim PTitle As New PointF
        Dim PTickHalf As Double
        Dim PTitle1 As New PointF
        PTickHalf = MyTick / 2
        Dim Perp1, Perp2 As Double
        Try

            ' X11,Y11 is the outer tail, and X12,Y12 is the tip nearer xC,yC.
            X11 = xC + (MyOffset + MyLength) * Math.Cos(THETA1)
            Y11 = yC - (MyOffset + MyLength) * Math.Sin(THETA1)


            X12 = xC + (MyOffset) * Math.Cos(THETA1)
            Y12 = yC - (MyOffset) * Math.Sin(THETA1)

            ' Barbs at THETA1 plus and minus 45 degrees point outward from the tip, giving a head
            ' aimed at xC,yC.
            Perp1 = THETA1 + Math.PI / 4
            X1 = X12 + (PTickHalf) * Math.Cos(Perp1)
            Y1 = Y12 - (PTickHalf) * Math.Sin(Perp1)
            Perp2 = THETA1 - Math.PI / 4
            X2 = X12 + (PTickHalf) * Math.Cos(Perp2)
            Y2 = Y12 - (PTickHalf) * Math.Sin(Perp2)

            Q1.X = X12
            Q1.Y = Y12

            Q2.X = X1
            Q2.Y = Y1

            Q3.X = X2
            Q3.Y = Y2
            Q4.X = X11
            Q4.Y = Y11

            g.DrawLine(MyPen, Q1, Q2)
            g.DrawLine(MyPen, Q1, Q3)
            g.DrawLine(MyPen, Q1, Q4)

            ' The back extension starts at the tail and heads toward xC,yC, so a positive value up
            ' to MyLength lies over the shaft and a negative value extends beyond the tail.
            If Not BackExtend = 0 Then

                X2Ext = X11 - BackExtend * Math.Cos(THETA1)
                Y2Ext = Y11 + BackExtend * Math.Sin(THETA1)
                Q5.X = X2Ext
                Q5.Y = Y2Ext

                g.DrawLine(MyPen, Q4, Q5)

            End If

            Dim LETTERS As Double
            Dim TXTY2 As Double

            LETTERS = 0.5 * g.MeasureString(MyText, MyFont).Width
            TXTY2 = g.MeasureString(MyText, MyFont).Height
            Dim TXTX1, TXTY1, TXTY0, TXTYADJ, TXTYADJ2 As Double


            Dim TanAngle As Double

            If X12 <> X11 Then
                TanAngle = (Y12 - Y11) / (X12 - X11)
                ' A tangent of 0.1 is about 5.7 degrees, so only near-horizontal leaders get the
                ' label beside the tail; a tip right of the tail puts the text ending half a tick
                ' left of it, otherwise the text starts a full tick to the right.
                If TanAngle < 0.1 And TanAngle > -0.1 Then
                    If X12 > X11 Then
                        TXTX1 = X11 - MyTick / 2 - (LETTERS) * 2
                        TXTY1 = Y11 - (TXTY2) / 2
                        TXTYADJ = X11 + (LETTERS)
                        TXTYADJ2 = Y11 + (TXTY2) * 2
                    Else
                        TXTX1 = X11 + MyTick
                        TXTY1 = Y11 - (TXTY2) / 2
                        TXTYADJ = X11 + (LETTERS)
                        TXTYADJ2 = Y11 + (TXTY2) * 2
                    End If
                End If

                ' Other slopes put the label's bottom edge on the tail when the tip is lower on
                ' screen, otherwise its top edge on the tail, with no tick gap in either case.
                If Math.Abs(TanAngle) >= 0.1 Then
                    If Y12 >= Y11 Then
                        TXTX1 = X11 - (LETTERS) / 2
                        TXTY1 = Y11 - 0 * PTickHalf - TXTY2
                        TXTYADJ = TXTX1 + LETTERS
                        TXTYADJ2 = TXTY0 + TXTY2 * 2

                    Else
                        TXTX1 = X11 - (LETTERS) / 2
                        TXTY1 = Y11
                        TXTYADJ = TXTX1 + LETTERS
                        TXTYADJ2 = TXTY0 + TXTY2 * 2

                    End If


                End If

            End If

            ' Near-vertical override, which keeps a half-tick gap unlike the steep branch above.
            If Math.Round(X12, 2) = Math.Round(X11, 2) Then

                If Y12 >= Y11 Then
                    TXTX1 = X11 - (LETTERS) / 2
                    TXTY1 = Y11 - PTickHalf - TXTY2

                    TXTYADJ = TXTX1 + LETTERS
                    TXTYADJ2 = TXTY0 + TXTY2 * 2


                Else
                    TXTX1 = X11 - (LETTERS) / 2
                    TXTY1 = Y11 + PTickHalf

                    TXTYADJ = TXTX1 + LETTERS
                    TXTYADJ2 = TXTY0 + TXTY2 * 2


                End If
            End If

            PTitle.X = TXTX1
            PTitle.Y = TXTY1

            PTitle1.X = TXTYADJ
            PTitle1.Y = TXTYADJ2
            ' A single-colour gradient gives solid text in the pen's colour.
            Dim MyBrush As New LinearGradientBrush(PTitle, PTitle1, MyPen.Color, MyPen.Color)


            g.DrawString(MyText, MyFont, MyBrush, New PointF(TXTX1, TXTY1))
            MyBrush.Dispose()
        Catch

        End Try

    End Sub
    ''' <summary>
    ''' Clears GRP and fills it with a dimension line parallel to x1,y1-x2,y2, shifted by MyOffset,
    ''' with a tick and two slanted strokes at each end; Theta1 comes from FindAnglefromX, and g is
    ''' used only to measure MyText.
    ''' </summary>
    Public Sub DrawDimension(ByRef g As Graphics, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double _
                    , ByVal y2 As Double, ByVal TickSize As Integer, ByVal MyOffset As Integer,
                             ByVal MyText As String, ByVal MyColor As Color, ByRef MyFont As Font,
                             ByRef GRP As Drawing2D.GraphicsPath)
        Dim X11, Y11, X12, Y12, X21, Y21, X22, Y22 As Double
        Dim X31, Y31, X32, Y32, Y41, Y42, X41, X42, X51, Y51, X52, Y52 As Double
        Dim P1, P2, P3, P4, P5, P6, P7, P8, P9, P10 As New Point
        Dim MyPen As New Pen(Color.Black)


        MyPen.Width = 1
        MyPen.Color = MyColor
        MyPen.DashStyle = Drawing2D.DashStyle.Solid

        Try
            ' Reset discards anything the caller had in GRP, so afterwards the path holds only
            ' this dimension.
            GRP.Reset()
            Dim PTickHalf As Double
            PTickHalf = TickSize / 2
            Dim Theta1 As Double
            Theta1 = FindAnglefromX(x2, y2, x1, y1)
            ' Both endpoints move MyOffset along the normal at Theta1 + 90 degrees, with y growing
            ' downward; a negative MyOffset moves them to the other side.
            X11 = x1 + (MyOffset) * Math.Cos(Math.PI / 2 + Theta1)
            Y11 = y1 + (MyOffset) * Math.Sin(Math.PI / 2 + Theta1)
            X12 = x2 + (MyOffset) * Math.Cos(Math.PI / 2 + Theta1)
            Y12 = y2 + (MyOffset) * Math.Sin(Math.PI / 2 + Theta1)

            ' The 21/22 and 41/42 points lie half a tick either side of each end along the normal
            ' and form the cross ticks.
            X21 = X11 + (PTickHalf) * Math.Cos(Math.PI / 2 + Theta1)
            Y21 = Y11 + (PTickHalf) * Math.Sin(Math.PI / 2 + Theta1)
            X22 = X11 - (PTickHalf) * Math.Cos(Math.PI / 2 + Theta1)
            Y22 = Y11 - (PTickHalf) * Math.Sin(Math.PI / 2 + Theta1)

            ' The 3x points step half a tick along +Theta1 from the first end's tick ends, while
            ' the 5x points step along -Theta1 from the second end's, so the two end marks mirror
            ' each other.
            X31 = X21 + (PTickHalf) * Math.Cos(Theta1)
            Y31 = Y21 + (PTickHalf) * Math.Sin(Theta1)
            X32 = X22 + (PTickHalf) * Math.Cos(Theta1)
            Y32 = Y22 + (PTickHalf) * Math.Sin(Theta1)

            X41 = X12 + (PTickHalf) * Math.Cos(Math.PI / 2 + Theta1)
            Y41 = Y12 + (PTickHalf) * Math.Sin(Math.PI / 2 + Theta1)
            X42 = X12 - (PTickHalf) * Math.Cos(Math.PI / 2 + Theta1)
            Y42 = Y12 - (PTickHalf) * Math.Sin(Math.PI / 2 + Theta1)

            X51 = X41 - (PTickHalf) * Math.Cos(Theta1)
            Y51 = Y41 - (PTickHalf) * Math.Sin(Theta1)
            X52 = X42 - (PTickHalf) * Math.Cos(Theta1)
            Y52 = Y42 - (PTickHalf) * Math.Sin(Theta1)

            P1.X = X11
            P1.Y = Y11

            P2.X = X12
            P2.Y = Y12

            P3.X = X21
            P3.Y = Y21

            P4.X = X31
            P4.Y = Y31

            P5.X = X22
            P5.Y = Y22

            P6.X = X32
            P6.Y = Y32

            P7.X = X41
            P7.Y = Y41

            P8.X = X42
            P8.Y = Y42

            P9.X = X51
            P9.Y = Y51

            P10.X = X52
            P10.Y = Y52

            ' First figure: the dimension line plus the first end's tick and slanted strokes, all
            ' starting at P1, so the joins GraphicsPath adds between lines retrace existing
            ' strokes.
            GRP.AddLine(P1, P2)
            GRP.AddLine(P1, P3)
            GRP.AddLine(P1, P5)
            GRP.AddLine(P1, P4)
            GRP.AddLine(P1, P6)

            ' StartFigure prevents a join from P6 to P2; the second end's strokes all start or end
            ' at P2, and the final P2-P1 retraces the dimension line.
            GRP.StartFigure()
            GRP.AddLine(P2, P7)
            GRP.AddLine(P2, P8)
            GRP.AddLine(P2, P9)
            GRP.AddLine(P2, P10)
            GRP.AddLine(P10, P2)
            GRP.AddLine(P2, P1)


            Dim LETTERS As Double
            Dim TXTY1, TXTY2 As Double

            Dim PTitle As New PointF
            Dim PTitle1 As New PointF
            Dim TXTSZ As Integer
            TXTSZ = MyFont.Size
            ' LETTERS starts as half the measured width, and the vertical case below replaces it
            ' with the full width.
            LETTERS = 0.5 * g.MeasureString(MyText, MyFont).Width
            TXTY2 = g.MeasureString(MyText, MyFont).Height
            Dim TXTDx As Double
            Dim TXTDy As Double
            Dim TXTX1, TXTYADJ, TXTYADJ2, TXTX2 As Double


            ' TXTDx,TXTDy is the midpoint of the shifted dimension line.
            TXTDx = (X11 + X12) / 2
            TXTDy = (Y11 + Y12) / 2

            ' For a vertical line a non-negative MyOffset puts the box left of the midpoint, with
            ' its right edge half a tick away, and a negative one puts it half a tick to the
            ' right.
            If x1 = x2 And y1 <> y2 Then

                LETTERS = g.MeasureString(MyText, MyFont).Width
                If MyOffset >= 0 Then

                    TXTX1 = TXTDx - LETTERS - TickSize / 2
                    TXTY1 = TXTDy - (TXTY2) / 2

                    TXTYADJ = TXTDx - TickSize / 2
                    TXTYADJ2 = TXTDy + (TXTY2) / 2

                Else

                    TXTX1 = TXTDx + TickSize / 2
                    TXTY1 = TXTDy - (TXTY2) / 2

                    TXTYADJ = TXTDx + TickSize / 2 + LETTERS
                    TXTYADJ2 = TXTDy + (TXTY2) / 2

                End If

            ElseIf x2 <> x1 And y1 <> y2 Then

                Dim TanTheta As Double
                TanTheta = (y2 - y1) / (x2 - x1)
                ' For sloped lines, whether X11 is greater or less than x1 shows which side the
                ' shift moved the line, and the box goes on that side beyond the tick; equal
                ' values match neither branch.
                If TanTheta > 0 Then

                    If X11 > x1 Then

                        TXTX1 = TXTDx + TickSize / 2
                        TXTY1 = TXTDy - TickSize / 2 - TXTY2
                        TXTYADJ = TXTX1 + LETTERS
                        TXTYADJ2 = TXTY1 + TXTY2
                    ElseIf X11 < x1 Then

                        TXTX1 = TXTDx - TickSize / 2 - LETTERS
                        TXTY1 = TXTDy + TickSize / 2
                        TXTYADJ = TXTX1 + LETTERS
                        TXTYADJ2 = TXTY1 + TXTY2

                    End If
                ElseIf TanTheta < 0 Then

                    If X11 > x1 Then

                        TXTX1 = TXTDx + TickSize / 2
                        TXTY1 = TXTDy + TickSize / 2
                        TXTYADJ = TXTX1 + LETTERS
                        TXTYADJ2 = TXTY1 + TXTY2
                    ElseIf X11 < x1 Then

                        TXTX1 = TXTDx - TickSize - LETTERS
                        TXTY1 = TXTDy - TickSize / 2 - TXTY2
                        TXTYADJ = TXTX1 + LETTERS
                        TXTYADJ2 = TXTY1 + TXTY2
                    End If

                End If

            End If

            ' A horizontal line is handled last: a non-negative MyOffset puts the box a tick below
            ' the midpoint, a negative one a tick above, each shifted left by a quarter width.
            If y1 = y2 Then

                If MyOffset >= 0 Then

                    TXTX1 = TXTDx - LETTERS / 2
                    TXTY1 = TXTDy + TickSize
                    TXTYADJ = TXTX1 + LETTERS
                    TXTYADJ2 = TXTY1 + TXTY2

                Else

                    TXTX1 = TXTDx - LETTERS / 2
                    TXTY1 = TXTDy - TickSize - TXTY2
                    TXTYADJ = TXTX1 + LETTERS
                    TXTYADJ2 = TXTY1 + TXTY2
                End If
            End If

        Catch ex As Exception

        End Try
        ' This sits after the Try, so the pen is disposed whether or not an exception was
        ' swallowed.
        MyPen.Dispose()

    End Sub

End Module
End Namespace
