' Draws parts of an x-dependent graph onto a GDI+ Graphics surface from a GraphSetting's ranges,
' scales and reverse flags: the x-axis with ticks and value labels, arrows, x labels where a
' series changes, a straight line clipped to the plot range and rotated text. It also hit-tests a
' cursor point against a series polyline and fills settings with defaults. Data maps to pixels as
' origin + (value − reference) × direction × scale, where the reference is Xmax/Ymax and the
' direction −1 when that axis is reversed. DrawXAxisGR writes its auto-scales back into MyG, and
' DrawLineWithinGraphLimits and DrawTextOnGraphCoordinates read those stored scales, so the axis
' should be drawn before them. The Default routines create the pens that the drawing routines use.
Imports System.Drawing.Drawing2D
Imports DeepExLinkCsharp

Namespace DEEPEX2014
Partial Module MODgraphs
#Region "'===== X - DEPENDANT ========================================='"

    ''' <summary>
    ''' Draws the axis only when ReverseX is False; with ReverseX True it still computes and stores
    ''' the auto-scales but draws nothing. The axis runs right from (Xo, Yo), with ticks below it
    ''' and labels above it.
    ''' </summary>
    Public Sub DrawXAxisGR(ByRef g As Graphics, ByRef MyWidth As Integer, ByRef MyHeight As Integer, ByVal Xo As Double, ByVal Yo As Integer, ByRef MyG As GraphSetting, ByRef MyFontTitle As Font, ByRef MyFont As Font)
        'draw x - axis

        Dim myXaxispen As Pen
        Dim myXmajorpen As Pen
        Dim myXminorpen As Pen

        ' The stored scales are used as they are unless the matching auto-scale flag is set.
        Dim MyScaleX As Double = MyG.ScaleX
        Dim MyScaleY As Double = MyG.ScaleY

        Dim X(1) As Integer
        Dim Y(1) As Integer
        Dim Yt(1) As Integer
        Dim xXx As Integer
        Dim yXx As Integer
        Dim yyXX As Integer
        Dim xdum As Integer
        Dim YdumT As Integer

        Dim ValDum As Double

        Dim XtextString As String

        Dim SB As SolidBrush = New SolidBrush(Color.Black)

        If MyG.UseAutoScaleX Then
            ' Leaves 40 px on the right. For example, width 540, Xo 60 and range 0..4 give 440 / 4
            ' = 110 px per unit. Equal Xmax and Xmin make the divisor zero, which gives an
            ' infinite scale in Double arithmetic.
            MyScaleX = (MyWidth - Xo - 40) / (Math.Abs(MyG.Xmax - MyG.Xmin))
            ' Written back through ByRef MyG, so later calls that read MyG.ScaleX see this value.
            MyG.ScaleX = MyScaleX
        End If

        If MyG.UseAutoScaleY Then
            ' The sign of ScaleY sets the direction: positive puts larger values lower on the
            ' screen, negative puts them higher.
            If MyG.ReverseY = True Then
                ' Leaves 50 px at the bottom. For example, height 500, Yo 50 and range 0..40 give
                ' 400 / 40 = 10 px per unit, growing downward.
                MyScaleY = (MyHeight - Yo - 50) / (Math.Abs(MyG.Ymax - MyG.Ymin))
            Else
                ' This is negative, so Ymax lands at pixel row 50. For example, Yo 400 and range
                ' 0..35 give −350 / 35 = −10 px per unit.
                MyScaleY = (-((Yo - 50))) / (Math.Abs(MyG.Ymax - MyG.Ymin))
            End If
            MyG.ScaleY = MyScaleY
        End If

        ' The pens belong to MyG and are not disposed here; only the brush created above is
        ' disposed.
        myXaxispen = MyG.XaxisPen
        myXmajorpen = MyG.MajorGridPenX
        myXminorpen = MyG.MinorGridPenX

        'see which way (left to right or right to left)
        'to draw the x-axis

        If MyG.ReverseX = False Then
            X(0) = Xo
            Y(0) = Yo
            ' The Double result is rounded implicitly to an Integer pixel, so the right end is
            ' within half a pixel of the exact position.
            X(1) = X(0) + (Math.Abs(MyG.Xmax - MyG.Xmin)) * (MyScaleX)
            Y(1) = Yo

            Yt(0) = Y(0) + (Math.Abs(MyG.Ymax - MyG.Ymin)) * MyScaleY
            xdum = X(0) + (Math.Abs(MyG.Xmax - MyG.Xmin)) * MyScaleX

            '1. draw axis
            g.DrawLine(myXaxispen, X(0), Y(0), X(1), Y(1))

            '2. draw axis title.....
            g.DrawString(MyG.Xtitle, MyFontTitle, SB, CType((((X(0) + X(1)) / 2) - MyG.Xtitle.Length * 3), Single), CType((Y(0) - 40), Single))

            '3. draw ticks, major/minor grids....and associate values

            ValDum = MyG.Xmin

            xXx = Xo

            ' Major ticks reach TickSizeX pixels below the axis and minor ticks half as far.
            ' TickSizeX 10 gives 10 and 5 px.
            Y(1) = Yo + MyG.TickSizeX
            YdumT = Yo + MyG.TickSizeX / 2

            ' MajorGridX must be positive. Because the counter is a Double, accumulated rounding
            ' can make the last step pass Xmax and skip the final label. Xmin 0, Xmax 4 and step 1
            ' give labels 0 to 4 at Xo, Xo+110 … Xo+440 with a 110 px scale.
            For i As Double = MyG.Xmin To MyG.Xmax Step MyG.MajorGridX

                xXx = Xo + (i - MyG.Xmin) * (MyScaleX)

                If MyG.UseMajorTickX = True Then
                    'draw the tick
                    g.DrawLine(myXaxispen, xXx, Y(0), xXx, Y(1))

                End If
                ' UseMajorGridX only turns on the labels here; no grid lines are drawn in this
                ' routine.
                If MyG.UseMajorTickX = True Or MyG.UseMajorGridX = True Then
                    'draw the associate val....
                    XtextString = Math.Round(i, 2)
                    ' The rounded Double is turned into text implicitly. The label starts 5 px
                    ' left of the tick and 20 px above the axis.
                    g.DrawString(XtextString, MyFont, SB, CType(xXx - 5, Single), CType(Y(0) - 20, Single))
                End If

                ' The test i < Xmax stops minor ticks past the last major. With major 1 and minor
                ' 0.25, the inner loop gives j = 0.25, 0.5 and 0.75 after each major, so the minor
                ' ticks never overlap a major tick.
                If MyG.UseMinorTickX = True And i < MyG.Xmax Then
                    'draw the minor ticks
                    For j As Double = i + MyG.MinorGridX To i + MyG.MajorGridX - MyG.MinorGridX Step MyG.MinorGridX
                        'find the minor grid position along the graph
                        xXx = Xo + (j - MyG.Xmin) * (MyScaleX)

                        ' Minor ticks use the axis pen and the half-length end YdumT.
                        g.DrawLine(myXaxispen, xXx, Y(0), xXx, YdumT)
                    Next
                End If
            Next

        End If

        SB.Dispose()

    End Sub


    ''' <summary>
    ''' Takes pixel coordinates directly, with no graph scaling. It draws a segment from (x1, y1) to
    ''' (x0, y0), puts the arrowhead at (x0, y0) and writes the optional text near (x1, y1). MyPen
    ''' is created from MyCOL on each call and disposed at the end.
    ''' </summary>
    Public Sub Draw_Arrow_FromToGR(ByRef g As Graphics, ByRef MyWidth As Integer, ByRef MyHeight As Integer, ByRef x1 As Double, ByRef y1 As Double, ByRef x0 As Double, ByRef y0 As Double, ByRef VAL As String, ByRef ShowVAL As Boolean, ByRef MyCOL As Color, ByRef MyF As Font)

        Dim myPen As Pen = New Pen(MyCOL)
        Dim X1i As Integer
        Dim Y1i As Integer
        Dim X0i As Integer
        Dim Y0i As Integer

        Dim MyArrowSize As Double = 5

        Dim ang1 As Double
        Dim ang2 As Double
        Dim ang0 As Double

        Dim x1Arr As Integer
        Dim y1Arr As Integer
        Dim x2Arr As Integer
        Dim y2Arr As Integer

        Dim SB As SolidBrush = New SolidBrush(Color.Black)

        ' A zero-length arrow has no direction, so nothing is drawn when both points coincide.
        Dim L As Double = Math.Sqrt((x1 - x0) ^ 2 + (y1 - y0) ^ 2)



        If L > 0 Then

            X1i = x1
            Y1i = y1
            Y0i = y0
            X0i = x0

            '1. draw the arrow line
            g.DrawLine(myPen, X1i, Y1i, X0i, Y0i)

            '2. find angle and draw the arrow ends
            ang0 = FindAnglefromX(x0, y0, x1, y1)
            ' Each arrowhead stroke is turned 2.0943951023931953 rad (120°) from the angle that
            ' FindAnglefromX returns, one each way, and is MyArrowSize (5 px) long.
            ang1 = ang0 + 2.0943951023931953

            ' The stroke ends are built from the unrounded Double coordinates and rounded only
            ' when stored in the Integer variables.
            x1Arr = x0 + MyArrowSize * Math.Cos(ang1)
            y1Arr = y0 + MyArrowSize * Math.Sin(ang1)

            ang2 = ang0 - 2.0943951023931953

            x2Arr = x0 + MyArrowSize * Math.Cos(ang2)
            y2Arr = y0 + MyArrowSize * Math.Sin(ang2)

            'Draw arrow ends
            g.DrawLine(myPen, X0i, Y0i, x1Arr, y1Arr)
            g.DrawLine(myPen, X0i, Y0i, x2Arr, y2Arr)

            '4. show the text
            If ShowVAL = True Then g.DrawString(VAL, MyF, SB, CType(X1i + 3, Single), CType(Y1i - 12, Single))

        End If

        ' Only the objects created in this routine are disposed; g stays with the caller.
        myPen.Dispose()
        SB.Dispose()

    End Sub

    ''' <summary>
    ''' Takes a polar arrow in pixels: it starts at (x0, y0), has length L and angle THETArad
    ''' measured counterclockwise from +x, and puts the arrowhead at the far end. MyPen belongs to
    ''' the caller and is not disposed here.
    ''' </summary>
    Public Sub Draw_Arrow_From(ByRef g As Graphics, ByRef MyArrowSize As Integer, ByRef x0 As Double, ByRef y0 As Double, ByRef L As Double, ByRef THETArad As Double, ByRef VAL As String, ByRef ShowVAL As Boolean, ByRef MyPen As Pen, ByRef MyF As Font)


        Dim ang1 As Double
        Dim ang2 As Double
        Dim ang0 As Double

        Dim x1Arr As Integer
        Dim y1Arr As Integer
        Dim x2Arr As Integer
        Dim y2Arr As Integer

        Dim SB As SolidBrush = New SolidBrush(Color.Black)

        Dim X1i As Integer
        Dim Y1i As Integer
        Dim X0i As Integer
        Dim Y0i As Integer


        Dim x1 As Double = x0 + L * Math.Cos(THETArad)
        ' Screen y grows downward, so subtracting the sine makes positive angles point up.
        ' THETArad = π/2 and L = 20 put the tip at (x0, y0 − 20).
        Dim y1 As Double = y0 - L * Math.Sin(THETArad)


        ' L ≤ 0 draws nothing, so a negative length is not turned into the opposite direction.
        If L > 0 Then

            X1i = x1
            Y1i = y1
            Y0i = y0
            X0i = x0

            '1. draw the arrow line
            g.DrawLine(MyPen, X1i, Y1i, X0i, Y0i)

            '2. find angle and draw the arrow ends
            ang0 = FindAnglefromX(x1, y1, x0, y0)
            ' The head sits on the tip (x1, y1), so the angle is found from the tip back to the
            ' origin and turned by ±120°.
            ang1 = ang0 + 2.0943951023931953

            x1Arr = x1 + MyArrowSize * Math.Cos(ang1)
            y1Arr = y1 + MyArrowSize * Math.Sin(ang1)

            ang2 = ang0 - 2.0943951023931953

            x2Arr = x1 + MyArrowSize * Math.Cos(ang2)
            y2Arr = y1 + MyArrowSize * Math.Sin(ang2)

            'Draw arrow ends
            g.DrawLine(MyPen, X1i, Y1i, x1Arr, y1Arr)
            g.DrawLine(MyPen, X1i, Y1i, x2Arr, y2Arr)

            '4. show the text
            If ShowVAL = True Then g.DrawString(VAL, MyF, SB, CType(X1i + 3, Single), CType(Y1i - 12, Single))

        End If

        SB.Dispose()

    End Sub


    ''' <summary>
    ''' Writes rounded x values beside chosen points of one series. Both ends of each flat step are
    ''' labelled (neighbours with equal Y but different X), along with the point with the largest
    ''' positive X, the point with the smallest negative X and the last point. It reads the combined
    ''' UseAutoScale flag and keeps its scales local, so MyG is not changed. Any exception stops the
    ''' labels silently, and the font and brush are still disposed after the Try.
    ''' </summary>
    Public Sub DrawDataSeries_ChangeValsGR(ByRef g As Graphics, ByRef MyWidth As Integer, ByRef MyHeight As Integer, ByVal Xo As Double, ByVal Yo As Double, ByRef MyD As DataSeriesSettings, ByRef MyG As GraphSetting, ByRef Xval() As Double, ByRef Yval() As Double, ByVal nData As Integer, ByVal RoundDD As Integer)
        'write the x values next to the points where the series changes value

        Dim dum As Integer
        Dim Xi1 As Integer
        Dim Xi2 As Integer
        Dim Yi1 As Integer
        Dim Yi2 As Integer
        Dim MyMinorTicksAreVisibleX As Boolean
        Dim MyMinorTicksAreVisibleY As Boolean

        Dim np As Integer
        Dim nn As Integer

        Dim MyScaleX As Double = MyG.ScaleX
        Dim MyScaleY As Double = MyG.ScaleY

        Dim MyXdum As Integer
        Dim MyYdum As Integer

        Dim Xdum As Double
        Dim Ydum As Double

        Dim VALstring1 As String
        Dim VALstring2 As String

        ' Created on each call and disposed at the end, whatever the outcome of the Try.
        Dim MyFont As Font = New Font("Arial", 8, FontStyle.Regular)

        Dim SB As SolidBrush = New SolidBrush(Color.Black)
        Dim STRleng As Double
        Dim minX As Double
        Dim minY As Double
        Dim maxX As Double
        Dim maxY As Double

        Dim j1 As Double
        Dim j2 As Double
        Dim FLAGMAX As Boolean
        Dim nMAX As Integer
        Dim FLAGMIN As Boolean
        Dim nMIN As Integer
        Dim xVALmax As Double
        Dim xVALmin As Double



        Try
            If MyG.UseAutoScale = True Then
                ' Unlike DrawXAxisGR, the y-scale here is always positive, whatever ReverseY is.
                ' Direction comes only from MyYdum.
                MyScaleX = (MyWidth - Xo - 40) / (Math.Abs(MyG.Xmax - MyG.Xmin))
                MyScaleY = (MyHeight - Yo - 50) / (Math.Abs(MyG.Ymax - MyG.Ymin))
            End If

            ' In reverse, Xmax maps to Xo and values move right as they fall. With Xmin 0, Xmax 4
            ' and scale 110, X = 1 gives Xo + (1 − 4)(−1)(110) = Xo + 330.
            If MyG.ReverseX = False Then
                MyXdum = 1
                Xdum = MyG.Xmin
            Else
                MyXdum = -1
                Xdum = MyG.Xmax
            End If

            If MyG.ReverseY = False Then
                MyYdum = 1
                Ydum = MyG.Ymin
            Else
                MyYdum = -1
                Ydum = MyG.Ymax
            End If

            With MyD
                'define current pen 
                Dim cp As Pen = MyD.MyPen

                Xi1 = Xo + ((Xval(0)) - Xdum) * MyXdum * MyScaleX
                Yi1 = Yo + ((Yval(0)) - Ydum) * MyYdum * MyScaleY

                FLAGMAX = False
                FLAGMIN = False
                nMAX = -1
                xVALmax = Nothing

                nMIN = -1
                xVALmin = Nothing

                ' The loop runs to nData inclusive, so Xval and Yval need nData + 1 elements.
                ' xVALmax and xVALmin start at 0 (Nothing for a Double). So nMAX is set only when
                ' some X is above 0, and nMIN only when some X is below 0; otherwise both stay -1.
                For i As Integer = 0 To nData

                    ' The strict comparisons keep the first index when several points share the
                    ' extreme value.
                    If Xval(i) > xVALmax Then
                        nMAX = i
                        xVALmax = Xval(i)
                    End If
                    If Xval(i) < xVALmin Then
                        nMIN = i
                        xVALmin = Xval(i)
                    End If

                Next

                ' Tests the pairs (nn, nn + 1) up to nn + 1 = nData. The last point gets its own
                ' label after this loop.
                For nn = 0 To nData - 1
                    ' The extreme points get only the single labels below, never a step pair. If
                    ' nMAX or nMIN is nData, this loop never reaches it, and the final block
                    ' labels that point instead.
                    If Not nn = nMAX And Not nn = nMIN Then
                        ' Exact Double equality: Y values must match exactly to count as a flat
                        ' step.
                        If Yval(nn) = Yval(nn + 1) And Not Xval(nn) = Xval(nn + 1) Then

                            VALstring1 = Math.Round(Xval(nn), RoundDD)
                            ' Positive values sit 10 px right of the point. Zero or negative
                            ' values shift left by 6 px per character so the text ends near the
                            ' point; "-2.5" moves 24 px left.
                            If Xval(nn) <= 0 Then
                                STRleng = (-(VALstring1.Length)) * 6
                            ElseIf Xval(nn) > 0 Then
                                STRleng = 10
                            End If
                            Xi1 = Xo + ((Xval(nn)) - Xdum) * MyXdum * MyScaleX + STRleng
                            ' The first point of a pair is labelled 14 px above the point and the
                            ' second 3 px below, so the two labels do not collide.
                            Yi1 = Yo + ((Yval(nn)) - Ydum) * MyYdum * MyScaleY - 14


                            g.DrawString(VALstring1, MyFont, SB, CType(Xi1, Single), CType(Yi1, Single))


                            VALstring2 = Math.Round(Xval(nn + 1), RoundDD)
                            If Xval(nn + 1) <= 0 Then
                                STRleng = (-(VALstring2.Length)) * 6
                            ElseIf Xval(nn + 1) > 0 Then
                                STRleng = 10
                            End If
                            Xi2 = Xo + ((Xval(nn + 1)) - Xdum) * MyXdum * MyScaleX + STRleng
                            Yi2 = Yo + ((Yval(nn + 1)) - Ydum) * MyYdum * MyScaleY + 3

                            g.DrawString(VALstring2, MyFont, SB, CType(Xi2, Single), CType(Yi2, Single))

                        End If
                    End If
                    If nn = nMAX And Not xVALmax = 0 Then
                        VALstring1 = Math.Round(Xval(nn), RoundDD)
                        If Xval(nn) <= 0 Then
                            STRleng = (-(VALstring1.Length)) * 6
                        ElseIf Xval(nn) > 0 Then
                            STRleng = 10
                        End If
                        Xi1 = Xo + ((Xval(nn)) - Xdum) * MyXdum * MyScaleX + STRleng
                        Yi1 = Yo + ((Yval(nn)) - Ydum) * MyYdum * MyScaleY - 14

                        g.DrawString(VALstring1, MyFont, SB, CType(Xi1, Single), CType(Yi1, Single))
                    End If
                    If nn = nMIN And Not xVALmin = 0 Then
                        VALstring1 = Math.Round(Xval(nn), RoundDD)
                        If Xval(nn) <= 0 Then
                            ' The minimum label uses 4 px per character, so "-2.5" shifts only 16
                            ' px left.
                            STRleng = (-(VALstring1.Length)) * 4
                        ElseIf Xval(nn) > 0 Then
                            STRleng = 10
                        End If
                        Xi1 = Xo + ((Xval(nn)) - Xdum) * MyXdum * MyScaleX + STRleng
                        Yi1 = Yo + ((Yval(nn)) - Ydum) * MyYdum * MyScaleY - 14

                        g.DrawString(VALstring1, MyFont, SB, CType(Xi1, Single), CType(Yi1, Single))
                    End If

                Next
                ' This separate Try lets a failure on the last label end quietly without reaching
                ' the outer handler.
                Try
                    nn = nData
                    VALstring1 = Math.Round(Xval(nn), RoundDD)
                    If Xval(nn) <= 0 Then
                        STRleng = (-(VALstring1.Length)) * 6
                    ElseIf Xval(nn) > 0 Then
                        STRleng = 10
                    End If
                    Xi1 = Xo + ((Xval(nn)) - Xdum) * MyXdum * MyScaleX + STRleng
                    Yi1 = Yo + ((Yval(nn)) - Ydum) * MyYdum * MyScaleY - 14

                    g.DrawString(VALstring1, MyFont, SB, CType(Xi1, Single), CType(Yi1, Single))
                Catch ex As Exception
                End Try


            End With
        Catch ex As Exception
        End Try

        MyFont.Dispose()
        SB.Dispose()

    End Sub

    ''' <summary>
    ''' Draws the line y = m·x + c clipped to the plot rectangle. It collects boundary crossings in
    ''' a fixed order (left, then top, then bottom and right only while fewer than two are found)
    ''' and draws only when exactly two were found. It uses the stored MyG scales and ignores both
    ''' reverse flags. Example: x 0..10, y 0..5, m 0.5, c 1 gives left (0, 1) and top (8, 5), so
    ''' bottom and right are skipped.
    ''' </summary>
    Public Sub DrawLineWithinGraphLimits(ByRef g As Graphics, ByRef MyWidth As Integer, ByRef MyHeight As Integer, ByRef MyG As GraphSetting, ByRef m As Double, ByRef c As Double, ByRef Xo As Double, ByRef Yo As Double, ByRef MyD As DataSeriesSettings)

        Dim X As Double
        Dim Y As Double
        Dim yy As Double


        Dim Xp() As Double
        Dim Yp() As Double

        ' Index of the last point stored: −1 means none, 1 means two points and the segment can be
        ' drawn.
        Dim n As Integer = -1 'keeps the number of points I found on the graph coordinate axis



        'check if the line intercepts with the left boundary (xmin)--------------------
        yy = (m * MyG.Xmin + c)

        ' The bounds are inclusive, so a crossing exactly at a corner counts.
        If (yy <= MyG.Ymax And yy >= MyG.Ymin) Then
            'within limits
            'add one item to array

            n = n + 1
            ' A plain ReDim is enough because this is the first point stored.
            ReDim Xp(n)
            ReDim Yp(n)
            'enter calculated values into the arrays 
            Xp(n) = MyG.Xmin
            Yp(n) = (yy)

        End If
        'END...........................................................................

        'check if the line intercepts with the TOP boundary (ymax)---------------------
        If m <> 0 Then
            ' This is computed only for a non-zero slope; a horizontal line never crosses the top
            ' or bottom. With m = 0 and c = 2 the left and right checks give (0, 2) and (10, 2).
            X = (MyG.Ymax - c) / m
            If (X >= MyG.Xmin And X <= MyG.Xmax) Then
                'within limits
                'add one item to array

                n = n + 1
                ReDim Preserve Xp(n)
                ReDim Preserve Yp(n)
                'enter calculated values into the arrays 
                Xp(n) = X
                Yp(n) = MyG.Ymax

            End If
        End If
        'END...........................................................................

        'check if the line intercepts with the bottom boundary (ymin)-------------------

        If m <> 0 And n < 1 Then
            ' Skipped once two points exist, so at most two crossings are ever stored.
            X = (MyG.Ymin - c) / m
            If (X >= MyG.Xmin And X <= MyG.Xmax) Then
                'within limits
                'add one item to array

                n = n + 1
                ReDim Preserve Xp(n)
                ReDim Preserve Yp(n)
                'enter calculated values into the arrays 
                Xp(n) = X
                Yp(n) = MyG.Ymin

            End If
        End If
        'End..............................................................................

        'check if the line intercepts with the right boundary (xmax)--------------------
        'this will happen only if the othet two points where not found

        If n < 1 Then

            ' With two points already found this check is skipped, which keeps n from going above
            ' 1.
            yy = (m * MyG.Xmax + c)

            If (yy <= MyG.Ymax And yy >= MyG.Ymin) Then
                'within limits
                'add one item to array

                n = n + 1
                ReDim Preserve Xp(n)
                ReDim Preserve Yp(n)
                'enter calculated values into the arrays 
                Xp(n) = MyG.Xmax
                Yp(n) = yy

            End If
        End If
        'END...........................................................................
        If (n = 1) Then

            ' Pixels are Xo/Yo plus the offset from Xmin/Ymin times the stored scale; the sign of
            ' ScaleY alone sets the vertical direction.
            Dim i1 As Integer
            Dim i2 As Integer
            Dim j1 As Integer
            Dim j2 As Integer

            'get physical coordinates
            i1 = Xo + (Xp(0) - MyG.Xmin) * MyG.ScaleX
            i2 = Xo + (Xp(1) - MyG.Xmin) * MyG.ScaleX
            'note that in reverse y scale cannot be reversed because
            '1. if it is it wont show the actually thalweg line
            '2. there is no ticks or grids for thalweg, so it doesnt know which way y value is incrementing
            j1 = Yo + (Yp(0) - MyG.Ymin) * MyG.ScaleY
            j2 = Yo + (Yp(1) - MyG.Ymin) * MyG.ScaleY

            g.DrawLine(MyD.MyPen, i1, j1, i2, j2)
        End If

    End Sub
    ''' <summary>
    ''' Draws a generic text over a graph at the specified xy coords with the selected angle in degrees
    ''' </summary>
    Public Sub DrawTextOnGraphCoordinates(ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef x As Double, ByRef y As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef xSP As Integer, ByRef ySP As Integer, ByRef val As String, ByRef angleDEG As Double, ByRef MyFont As Font)
        ' Maps (x, y) to pixels with the reverse flags, measured from the origin shifted by xSP
        ' and ySP.
        Dim xx As Double
        Dim yy As Double

        'get physical coordinates
        If (MyG.ReverseX = False) Then
            xx = (Xo + xSP) + (x - MyG.Xmin) * MyG.ScaleX
        Else
            xx = (Xo + xSP) + (MyG.Xmax - x) * MyG.ScaleX
        End If

        If (MyG.ReverseY = True) Then
            ' A reversed y counts down from Ymax, so Ymax maps to Yo + ySP.
            yy = (Yo + ySP) + (MyG.Ymax - y) * MyG.ScaleY
        Else
            yy = (Yo + ySP) + (y - MyG.Ymin) * MyG.ScaleY
        End If

        'find draw string angle not the real one but proportionate to the ingnore the actual drawing angle of the line
        'because we are drawing on a non centricly scaled space
        Dim NewAngle As Double = (Math.Atan((Math.Tan(RAD(angleDEG)) * MyG.ScaleY) / MyG.ScaleX)) * 180 / Math.PI
        'Write the String
        RotateStringCentered(g, val, CInt(NewAngle), CInt(xx), CInt(yy), MyFont, False)

    End Sub

    ''' <summary>
    ''' Returns True when (Xcur, Ycur) lies on the outline of a narrow band around any segment of
    ''' the series. Segments are tested in order, and the routine returns at the first hit. target
    ''' is late-bound and needs Width and Height only when UseAutoScale is set. With nData 0 there
    ''' is no segment, so the result is False.
    ''' </summary>
    Public Function DetectDataSeries(ByRef target As Object, ByVal Xcur As Integer, ByVal Ycur As Integer, ByVal Xo As Double, ByVal Yo As Double, ByRef MyD As DataSeriesSettings, ByRef MyG As GraphSetting, ByRef Xval() As Double, ByRef Yval() As Double, ByVal nData As Integer) As Boolean
        Dim MyPath As New System.Drawing.Drawing2D.GraphicsPath
        Dim MyPen As New Pen(Color.Black)
        MyPen.Width = 1
        Dim i As Integer
        Dim Xi1 As Integer
        Dim Xi2 As Integer
        Dim Yi1 As Integer
        Dim Yi2 As Integer
        Dim MyScaleX As Double = MyG.ScaleX
        Dim MyScaleY As Double = MyG.ScaleY
        Dim myXdum As Integer
        Dim myYdum As Integer
        Dim Xdum As Double
        Dim Ydum As Double

        If MyG.UseAutoScale = True Then
            MyScaleX = (target.Width - Xo - 40) / (Math.Abs(MyG.Xmax - MyG.Xmin))
            MyScaleY = (target.Height - Yo - 50) / (Math.Abs(MyG.Ymax - MyG.Ymin))
        End If

        If MyG.ReverseX = False Then
            myXdum = 1
            Xdum = MyG.Xmin
        Else
            myXdum = (-1)
            Xdum = MyG.Xmax
        End If

        If MyG.ReverseY = False Then
            myYdum = 1
            Ydum = MyG.Ymin
        Else
            myYdum = (-1)
            Ydum = MyG.Ymax
        End If


        Xi1 = Xo + ((Xval(0)) - Xdum) * myXdum * MyScaleX
        Yi1 = Yo + ((Yval(0)) - Ydum) * myYdum * MyScaleY

        For i = 1 To nData
            Xi2 = Xo + ((Xval(i)) - Xdum) * myXdum * MyScaleX
            Yi2 = Yo + ((Yval(i)) - Ydum) * myYdum * MyScaleY

            'define the rectangle that would surround the line
            MyPath.AddLine((Xi1 - 1), Yi1, (Xi1 + 1), Yi1)
            ' The four lines join into one figure: short 2 px caps at each end and two sides
            ' offset 1 px left and right, so the segment is enclosed.
            MyPath.AddLine((Xi1 + 1), Yi1, (Xi2 + 1), Yi2)
            MyPath.AddLine((Xi2 - 1), Yi2, (Xi2 + 1), Yi2)
            MyPath.AddLine((Xi2 - 1), Yi2, (Xi1 - 1), Yi1)

            ' Tests the stroked outline with a 1 px pen, so a hit means the cursor is within about
            ' a pixel of the band's edges.
            If MyPath.IsOutlineVisible(Xcur, Ycur, MyPen) Then
                DetectDataSeries = True
                ' Both disposable objects are released before the early exit as well as at the
                ' normal end.
                MyPath.Dispose()
                MyPen.Dispose()
                Exit Function
            End If
            Xi1 = Xi2
            Yi1 = Yi2
            ' Reset clears the path, so each segment is tested on its own and earlier segments do
            ' not pile up.
            MyPath.Reset()

        Next

        DetectDataSeries = False
        MyPath.Dispose()
        MyPen.Dispose()

    End Function

    ''' <summary>
    ''' Sets the x range 0..4 with majors at 1 and minors at 0.25, a y grid of 10/2.5 and a reversed
    ''' y. Ymin and Ymax are not set here, and only UseAutoScale is set; the UseAutoScaleX/Y flags
    ''' that DrawXAxisGR reads keep their previous values. Each call creates new pens.
    ''' </summary>
    Public Sub DefaultSlurryFSGraphSettings(ByRef MyG As GraphSetting, ByVal MyN As Integer, ByVal nD As Integer)

        MyG.Xmin = 0
        MyG.Xmax = 4
        If MyN > 0 Then
            For i As Integer = 1 To MyN
            Next
        End If

        MyG.XaxisPen = New Pen(Color.Black)
        MyG.YaxisPen = New Pen(Color.Black)
        MyG.XaxisPen.Width = 1
        MyG.YaxisPen.Width = 1
        MyG.UseAutoScale = True
        MyG.ScaleX = 1
        MyG.ScaleY = 1

        MyG.UseMajorTickX = True
        MyG.UseMinorTickX = True
        MyG.TickSizeX = 10

        MyG.UseMajorTickY = True
        MyG.UseMinorTickY = True
        MyG.TickSizeY = 10

        MyG.UseMajorGridX = False
        MyG.UseMinorGridX = False
        MyG.MajorGridX = 1
        MyG.MinorGridX = 0.25

        MyG.UseMajorGridY = False
        MyG.UseMinorGridY = False
        MyG.MajorGridY = 10
        MyG.MinorGridY = (2.5)

        MyG.ReverseX = False
        MyG.ReverseY = True

        MyG.MajorGridPenX = New Pen(Color.DarkGray)
        MyG.MinorGridPenX = New Pen(Color.Gray)
        MyG.MajorGridPenX.Width = 1
        MyG.MinorGridPenX.Width = 1

        MyG.MajorGridPenY = New Pen(Color.DarkGray)
        MyG.MinorGridPenY = New Pen(Color.Gray)
        MyG.MajorGridPenY.Width = 1
        MyG.MinorGridPenY.Width = 1

        MyG.Xtitle = "Safety Factor"
        MyG.Ytitle = "El (ft)"

        MyG.ShowLegend = True
        MyG.LegendLocate = (3)

    End Sub
    ''' <summary>
    ''' Same defaults as the safety-factor setup, except the x range is 0..50 with majors at 10 and
    ''' minors at 2.5, and the x title is different.
    ''' </summary>
    Public Sub DefaultSlurryTHGraphSettings(ByRef MyG As GraphSetting, ByVal MyN As Integer, ByVal nd As Integer)

        MyG.Xmin = 0
        MyG.Xmax = 50
        If MyN > 0 Then
            For i As Integer = 1 To MyN
            Next
        End If

        MyG.XaxisPen = New Pen(Color.Black)
        MyG.YaxisPen = New Pen(Color.Black)
        MyG.XaxisPen.Width = 1
        MyG.YaxisPen.Width = 1
        MyG.UseAutoScale = True
        MyG.ScaleX = 1
        MyG.ScaleY = 1

        MyG.UseMajorTickX = True
        MyG.UseMinorTickX = True
        MyG.TickSizeX = 10

        MyG.UseMajorTickY = True
        MyG.UseMinorTickY = True
        MyG.TickSizeY = 10

        MyG.UseMajorGridX = False
        MyG.UseMinorGridX = False
        MyG.MajorGridX = 10
        MyG.MinorGridX = 2.5

        MyG.UseMajorGridY = False
        MyG.UseMinorGridY = False
        MyG.MajorGridY = 10
        MyG.MinorGridY = 2.5

        MyG.ReverseX = False
        MyG.ReverseY = True

        MyG.MajorGridPenX = New Pen(Color.DarkGray)
        MyG.MinorGridPenX = New Pen(Color.Gray)
        MyG.MajorGridPenX.Width = 1
        MyG.MinorGridPenX.Width = 1

        MyG.MajorGridPenY = New Pen(Color.DarkGray)
        MyG.MinorGridPenY = New Pen(Color.Gray)
        MyG.MajorGridPenY.Width = 1
        MyG.MinorGridPenY.Width = 1

        MyG.Xtitle = "Critical Wedge Angle (deg)"
        MyG.Ytitle = "El (ft)"

        MyG.ShowLegend = True
        MyG.LegendLocate = (3)

    End Sub

    ''' <summary>
    ''' ReDim replaces the caller's array with a single element, so any earlier series settings are
    ''' discarded. Unlike the single-series version, this routine does not set MyFont.
    ''' </summary>
    Public Sub DefaultDataSeriesSettings(ByRef MyD() As DataSeriesSettings, ByVal MyColor As Color)

        ReDim MyD(0)
        MyD(0).MyPen = New Pen(MyColor)
        MyD(0).MyPen.Width = 2
        MyD(0).MyPen.DashStyle = DashStyle.Solid
        MyD(0).UseLine = True
        MyD(0).MarkStyle = MyMarkStyle.Circle
        MyD(0).MarkSize = (5)
        MyD(0).ForeColor = Color.Blue
        MyD(0).BackColor = Color.Empty
        MyD(0).UseBackColor = False
        MyD(0).ShowXvalues = False
        MyD(0).ShowYvalues = False
        MyD(0).FillSeries = False
        MyD(0).MyFillBrush = New SolidBrush(Color.Empty)

    End Sub

    ''' <summary>
    ''' Fills one series in place with a 2 px solid line, circle marks of size 5 and blue fore
    ''' colour. It also sets the label font, which DefaultDataSeriesSettings leaves unset.
    ''' </summary>
    Public Sub DefaultSingleDataSeriesSettings(ByRef MyD As DataSeriesSettings, ByRef MyColor As Color)

        MyD.MyPen = New Pen(MyColor)
        MyD.MyPen.Width = 2
        MyD.MyPen.DashStyle = DashStyle.Solid
        MyD.UseLine = True
        MyD.MarkStyle = MyMarkStyle.Circle
        MyD.MarkSize = (5)
        MyD.ForeColor = Color.Blue
        MyD.BackColor = Color.Empty
        MyD.UseBackColor = False
        MyD.ShowXvalues = False
        MyD.ShowYvalues = False
        MyD.FillSeries = False
        MyD.MyFillBrush = New SolidBrush(Color.Empty)
        MyD.MyFont = New System.Drawing.Font("Arial", 8, FontStyle.Regular) ' the graphs' label font
    End Sub

#End Region

End Module
End Namespace
