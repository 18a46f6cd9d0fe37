' Both routines draw a depth-style profile onto a GDI+ Graphics: each point sits at a vertical
' pixel taken from Yval and a horizontal offset from a zero line proportional to its value, and
' nothing is drawn unless MyG.ReverseY is set. Each call scans for the extreme values, places the
' zero line, builds the curve as a GraphicsPath, then draws it by the chosen Type (outline, fill,
' fill plus outline, or a per-segment heat fill in the point variant). Arrows, markers,
' extreme-value labels and labels at horizontal jumps are drawn over it, using
' Draw_Arrow_FromToGR, DrawMarkGR and interpolatedColor. Every pen, brush and path is created and
' disposed inside the call, and the caller's Type is overwritten with the style actually used.
Imports System.Math
Imports System.Drawing.Drawing2D
Namespace DEEPEX2014
Partial Module MODgraphs


    ''' <summary>
    ''' Draws one series held in a one-dimensional VAL, with VAL(i) plotted at depth Yval(i), so VAL
    ''' needs at least as many items as Yval.
    ''' </summary>
    Sub Draw_NewSingleArrayGraph(ByRef g As Graphics, ByRef VAL() As Double, ByRef Yval() As Double, ByRef DIV As Double, ByRef MyG As GraphSetting, ByRef MyDS As DataSeriesSettings, ByRef SCLDraw As Double, ByVal Xplot As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef Show_MinMaxB As Boolean, ByRef UnitS As String, ByRef Type As Integer, ByRef MyFillBrush As Brush, ByRef TurnValuesToPositive As Boolean, ByRef MyGS As GraphSetting, ByRef iRound As Integer, ByRef MyFont As System.Drawing.Font)

        Dim i, j, k As Integer
        Dim Mypen As System.Drawing.Pen
        Mypen = MyDS.MyPen

        ' Mypen refers to the same Pen object as MyDS.MyPen, so the series' own pen is widened to
        ' at least 1 and stays that way after return.
        Mypen.Width = Math.Max(Mypen.Width, 1)
        Dim x As Integer, y As Integer, xn As Integer, yn As Integer, xZero As Integer
        Dim myTextBrush As New System.Drawing.SolidBrush(Drawing.Color.Black)
        Dim myTextBrushTicks As New System.Drawing.SolidBrush(Drawing.Color.Black)
        Dim LenText As Double
        Dim ScaleX, ScaleY As Double
        ScaleX = MyG.ScaleX
        ScaleY = MyG.ScaleY
        Dim iMINY, iMAXY As Integer
        Dim iSmallY As Double, iBigY As Double
        Dim MT_S, NLT_S As String
        Dim PPLine As New Pen(MyDS.ForeColor)
        PPLine.Width = 1
        Dim PP As New Drawing2D.GraphicsPath
        Dim PPf As New Drawing2D.GraphicsPath
        Dim pp_pie As New Drawing2D.GraphicsPath
        Dim Ar As Integer
        ' With ReverseY off, the routine only disposes the objects it created.
        If MyG.ReverseY Then

            Ar = Yval.GetUpperBound(0)
            ' iSmallY tracks the largest positive value and iBigY the most negative, both starting
            ' at 0, so an index stays 0 when no value crosses zero. For VAL = {0, -5, 8, 3}, iMAXY
            ' ends at 2 and iMINY at 1.
            If Show_MinMaxB Then
                iSmallY = 0
                iBigY = 0
                iMINY = 0
                iMAXY = 0
                For i = 0 To Ar
                    If VAL(i) > iSmallY Then iSmallY = VAL(i) : iMAXY = i
                    If VAL(i) < iBigY Then iBigY = VAL(i) : iMINY = i
                Next i
            End If
            iSmallY /= DIV : iBigY /= DIV

            ' The zero line is the pixel x of data value Xplot. For example, Xo 40, Xplot 0, Xmin
            ' -100 and ScaleX 2 give 240. CustomLocateZeroX replaces this with a fixed pixel.
            xZero = CInt(Xo + (Xplot - MyG.Xmin) * ScaleX)
            If MyGS.CustomLocateZeroX Then xZero = MyGS.CustomLocation.X
            PP.Reset()
            ' Any exception stops the drawing at that point and is swallowed. Examples are fewer
            ' than two points (Yval(1) out of range), CInt overflowing when DIV is 0 and gives
            ' infinity, or iRound outside 0..15 in Math.Round. The disposals below still run.
            Try

                x = xZero
                y = k
                i = 0
                ' Depth maps downward from Ymax. With Yo 50, Ymax 0, Yval -10 and ScaleY 5, y is
                ' 100. The value maps across from the zero line: VAL 200, DIV 10 and SCLDraw 3 put
                ' x 60 px right of xZero.
                y = CInt(Yo + (MyG.Ymax - Yval(i)) * ScaleY)
                x = CInt(xZero + VAL(i) / DIV * SCLDraw)


                i = 1
                yn = CInt(Yo + (MyG.Ymax - Yval(i)) * ScaleY)
                xn = CInt(xZero + VAL(i) / DIV * SCLDraw)
                PP.AddLine(x, y, xn, yn)
                ' After the loop, x and y hold the last point, which the closing segments in Cases
                ' 1 and 2 start from.
                For i = 1 To Ar
                    yn = CInt(Yo + (MyG.Ymax - Yval(i)) * ScaleY)
                    xn = CInt(xZero + VAL(i) / DIV * SCLDraw)
                    PP.AddLine(x, y, xn, yn)
                    x = xn
                    y = yn
                Next i
                ' Without fill the style is 0. With fill it is 2 when UseLine is set, otherwise 1.
                ' CustomType 4 forces 4, which matches no Case, so no curve or fill is drawn but
                ' arrows, marks and labels still are.
                If MyDS.FillSeries = False Then
                    Type = 0
                Else
                    If MyDS.UseLine Then
                        Type = 2
                    Else
                        Type = 1
                    End If
                End If
                If MyDS.CustomType = 4 Then Type = 4
                Select Case Type
                    ' Draws the zero line between the first and last depths, then the curve as an
                    ' open path.
                    Case 0
                        i = Ar
                        y = CInt(Yo + (MyG.Ymax - Yval(i)) * ScaleY)
                        x = xZero
                        i = 0
                        yn = CInt(Yo + (MyG.Ymax - Yval(i)) * ScaleY)
                        xn = xZero
                        g.DrawLine(PPLine, x, y, xn, yn)
                        g.DrawPath(MyDS.MyPen, PP)
                    Case 1

                        ' PPf drops its own empty path and takes PP's object, so the curve's
                        ' figure continues across to the zero line at the last depth and up it to
                        ' the first depth. CloseFigure then joins it back to the first point. Only
                        ' the fill and the zero-line edge are drawn, not the curve outline.
                        PPf.Dispose()
                        PPf = PP
                        i = Ar
                        yn = CInt(Yo + (MyG.Ymax - Yval(i)) * ScaleY)
                        xn = xZero
                        PPf.AddLine(x, y, xn, yn)
                        x = xn
                        y = yn
                        i = 0
                        yn = CInt(Yo + (MyG.Ymax - Yval(i)) * ScaleY)
                        xn = xZero
                        PPf.AddLine(x, y, xn, yn)
                        PPf.CloseFigure()
                        g.FillPath(MyFillBrush, PPf)
                        g.DrawLine(PPLine, x, y, xn, yn)
                    Case 2
                        ' PPf gets a copy of the curve and closes that copy as in Case 1, leaving
                        ' PP open so it can be stroked without the closing edges.
                        PPf.AddPath(PP, False)
                        i = Ar
                        yn = CInt(Yo + (MyG.Ymax - Yval(i)) * ScaleY)
                        xn = xZero
                        PPf.AddLine(x, y, xn, yn)
                        x = xn
                        y = yn
                        i = 0
                        yn = CInt(Yo + (MyG.Ymax - Yval(i)) * ScaleY)
                        xn = xZero
                        PPf.AddLine(x, y, xn, yn)
                        PPf.CloseFigure()
                        g.FillPath(MyFillBrush, PPf)
                        g.DrawPath(MyDS.MyPen, PP)
                        g.DrawLine(PPLine, x, y, xn, yn)

                    Case 3

                End Select

                ' LenText is reused here as the vertical pixel span between the first and last
                ' points.
                If MyDS.ShowArrows Then
                    LenText = Abs((Yval(0) - Yval(Ar)) * ScaleY)

                    ' Roughly one arrow per 30 px of span: a span of 300 gives 10 arrows, so with
                    ' Ar 50 every 5th point gets one. Max keeps the count and the step at 1 or more
                    ' when CInt rounds down to 0.
                    Dim K2 As Integer = Max(CInt(LenText / 30), 1)
                    K2 = CInt(Ar / K2)
                    K2 = Max(K2, 1)
                    ' Arrows run from each point in to the zero line, walking back from the last
                    ' point. Otherwise they run out from the zero line to the point. With Ar 50
                    ' and step 5 the inward pass visits 50, 45, ..., 0.
                    If MyDS.ArrowsPointOut = False Then
                        For i = Ar To 0 Step -K2
                            ' Points whose plotted offset stays within 12 get no arrow, which keeps
                            ' the 10 px head from overrunning a short shaft.
                            If Abs(VAL(i) / DIV * SCLDraw) > 12 Then
                                yn = CInt(Yo + (MyG.Ymax - Yval(i)) * ScaleY)
                                xn = CInt(xZero + VAL(i) / DIV * SCLDraw)
                                Draw_Arrow_FromToGR(g, 10, 10, xn, yn, xZero, yn, "", False, MyDS.MyPen.Color, MyFont)
                            End If
                        Next i
                    Else
                        For i = 0 To Ar Step K2
                            If Abs(VAL(i) / DIV * SCLDraw) > 12 Then
                                yn = CInt(Yo + (MyG.Ymax - Yval(i)) * ScaleY)
                                xn = CInt(xZero + VAL(i) / DIV * SCLDraw)
                                Draw_Arrow_FromToGR(g, 10, 10, xZero, yn, xn, yn, "", False, MyDS.MyPen.Color, MyFont)
                            End If
                        Next i
                    End If

                End If
                ' Marks go on every point, including zero values.
                If MyDS.MarkStyle > 0 Then

                    For i = 0 To Ar

                        x = CInt(xZero + VAL(i) / DIV * SCLDraw)
                        y = CInt(Yo + (MyG.Ymax - Yval(i)) * ScaleY)
                        DrawMarkGR(g, MyDS.MarkSize, MyDS.MarkSize, x, y, MyDS)

                    Next i
                End If


                ' Labels use the value divided by DIV, rounded to iRound places, followed by the
                ' unit text.
                If Show_MinMaxB Then
                    NLT_S = UnitS

                    yn = CInt(Yo + (MyG.Ymax - Yval(iMINY)) * ScaleY)
                    xn = CInt(xZero + VAL(iMINY) / DIV * SCLDraw)
                    ' The negative minimum is labelled to the left of its point, right-aligned 5
                    ' px short of it. For xn 200 and text width 40, the text starts at 155. On the
                    ' first point it is lifted 14 px instead of 7.
                    If VAL(iMINY) < 0 Then
                        MT_S = CDbl(Math.Round(VAL(iMINY) / DIV, iRound)) & " " & NLT_S
                        If iMINY = 0 Then yn = CInt(yn - 7)
                        If TurnValuesToPositive Then MT_S = CDbl(Abs(Math.Round(VAL(iMINY) / DIV, iRound))) & " " & NLT_S
                        LenText = g.MeasureString(MT_S, MyFont).Width
                        g.DrawString(MT_S, MyFont, myTextBrushTicks, xn - 5 - LenText, yn - 7)
                    End If

                    yn = CInt(Yo + (MyG.Ymax - Yval(iMAXY)) * ScaleY)
                    xn = CInt(xZero + VAL(iMAXY) / DIV * SCLDraw)

                    ' A positive maximum is labelled 10 px right of its point. With a negative
                    ' SCLDraw, positive values plot left of the zero line, so the label is
                    ' right-aligned on the left instead.
                    If VAL(iMAXY) > 0 Then
                        If iMAXY = 0 Then yn = CInt(yn - 7)
                        If SCLDraw >= 0 Then
                            g.DrawString(Math.Round(VAL(iMAXY) / DIV, iRound) & " " & NLT_S, MyFont, myTextBrushTicks, xn + 10, yn - 7)
                        Else
                            MT_S = Math.Round(VAL(iMAXY) / DIV, iRound) & " " & NLT_S
                            LenText = g.MeasureString(MT_S, MyFont).Width
                            g.DrawString(MT_S, MyFont, myTextBrushTicks, xn - 5 - LenText, yn - 7)
                        End If
                    End If


                    ' Two neighbours at the same depth (compared to 5 decimals) with different
                    ' values form a horizontal jump. Both ends are labelled, the upper one above
                    ' its point and the lower one below. Zero values and points already labelled
                    ' as the maximum or minimum are skipped.
                    For i = 0 To Ar - 1
                        j = i + 1
                        If Math.Round(Yval(i), 5) = Math.Round(Yval(j), 5) Then
                            If VAL(i) = VAL(j) Then
                            Else
                                yn = CInt(Yo + (MyG.Ymax - Yval(i)) * ScaleY)
                                xn = CInt(xZero + VAL(i) / DIV * SCLDraw)
                                If Not (VAL(i) = 0) And Not (i = iMAXY And VAL(i) > 0) And Not (i = iMINY And VAL(i) < 0) Then
                                    MT_S = Math.Round(VAL(i) / DIV, iRound) & " " & NLT_S

                                    If TurnValuesToPositive Then MT_S = CDbl(Abs(Math.Round(VAL(i) / DIV, iRound))) & " " & NLT_S

                                    LenText = g.MeasureString(MT_S, MyFont).Width
                                    ' Setting LenText to -10 puts a positive label at xn + 5,
                                    ' right of the point. A negative label ends 5 px left of it:
                                    ' xn 100 and width 36 give x 59.
                                    If VAL(i) > 0 Then LenText = -10
                                    g.DrawString(MT_S, MyFont, myTextBrushTicks, xn - 5 - LenText, yn - 15)
                                End If


                                yn = CInt(Yo + (MyG.Ymax - Yval(j)) * ScaleY)
                                ' The lower end of a jump is nudged 3 px further right than its
                                ' plotted point.
                                xn = CInt(xZero + VAL(j) / DIV * SCLDraw + 3)
                                If Not (VAL(j) = 0) And Not (j = iMAXY And VAL(j) > 0) And Not (j = iMINY And VAL(j) < 0) Then
                                    MT_S = Math.Round(VAL(j) / DIV, iRound) & " " & NLT_S

                                    If TurnValuesToPositive Then MT_S = CDbl(Abs(Math.Round(VAL(j) / DIV, iRound))) & " " & NLT_S

                                    LenText = g.MeasureString(MT_S, MyFont).Width
                                    If VAL(j) > 0 Then LenText = -10
                                    g.DrawString(MT_S, MyFont, myTextBrushTicks, xn - 5 - LenText, yn + 3)
                                End If
                            End If
                        End If
                    Next i

                End If


            Catch ex As Exception
            End Try
        End If


        ' These disposals run on every path through the routine, including when ReverseY is off or
        ' drawing stopped in the Try.
        myTextBrush.Dispose()
        myTextBrushTicks.Dispose()
        PPLine.Dispose()
        PP.Dispose()
        PPf.Dispose()
        pp_pie.Dispose()
    End Sub

    ''' <summary>
    ''' Draws series column MyN of the two-dimensional VAL against Yval. Type 3 fills each segment
    ''' with a colour from that point's ratio to VALmaxR or VALminR at the same position. Unlike the
    ''' array variant, it leaves the pen width alone, honours Type 3, has no CustomType override,
    ''' skips arrows unless the step exceeds 1, and never lifts first-point extreme labels.
    ''' </summary>
    Sub Draw_NewSinglePointGraph(ByRef g As Graphics, ByVal MyN As Integer, ByRef VAL(,) As Double, ByRef Yval() As Double, ByRef DIV As Double, ByRef MyG As GraphSetting, ByRef MyDS As DataSeriesSettings, ByRef SCLDraw As Double, ByRef Xplot As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef Show_MinMaxB As Boolean, ByRef UnitS As String, ByRef Type As Integer, ByRef MyFillBrush As Brush, ByRef TurnValuesToPositive As Boolean, ByRef MyGS As GraphSetting, ByRef iRound As Integer, ByRef VALminR(,) As Double, ByRef VALmaxR(,) As Double, ByRef MyFont As System.Drawing.Font)

        Dim i, j, k As Integer
        Dim Mypen As System.Drawing.Pen
        Mypen = MyDS.MyPen
        Dim x As Integer, y As Integer, xn As Integer, yn As Integer, xZero As Integer
        Dim myTextBrush As New System.Drawing.SolidBrush(Drawing.Color.Black)
        Dim myTextBrushTicks As New System.Drawing.SolidBrush(Drawing.Color.Black)
        Dim LenText As Double
        Dim ScaleX, ScaleY As Double
        ScaleX = MyG.ScaleX
        ScaleY = MyG.ScaleY
        Dim iMINY, iMAXY As Integer
        Dim iSmallY, iBigY As Double
        Dim MT_S, NLT_S As String
        Dim PPLine As New Pen(MyDS.ForeColor)
        PPLine.Width = 1
        Dim PP As New Drawing2D.GraphicsPath
        Dim PPf As New Drawing2D.GraphicsPath
        Dim pp_pie As New Drawing2D.GraphicsPath
        Dim Ar As Integer
        If MyG.ReverseY Then

            Ar = Yval.GetUpperBound(0)
            If Show_MinMaxB Then
                iSmallY = 0
                iBigY = 0
                iMINY = 0
                iMAXY = 0
                For i = 0 To Ar
                    ' Row i of column MyN pairs with Yval(i), so VAL needs at least Ar + 1 rows
                    ' and more than MyN columns.
                    If VAL(i, MyN) > iSmallY Then iSmallY = VAL(i, MyN) : iMAXY = i
                    If VAL(i, MyN) < iBigY Then iBigY = VAL(i, MyN) : iMINY = i
                Next i
            End If
            xZero = CInt(Xo + (Xplot - MyG.Xmin) * ScaleX)
            If MyGS.CustomLocateZeroX Then xZero = MyGS.CustomLocation.X
            PP.Reset()
            Try

                x = xZero
                y = k
                i = 0
                y = CInt(Yo + (MyG.Ymax - Yval(i)) * ScaleY)
                x = CInt(xZero + VAL(i, MyN) / DIV * SCLDraw)


                i = 1
                yn = CInt(Yo + (MyG.Ymax - Yval(i)) * ScaleY)
                xn = CInt(xZero + VAL(i, MyN) / DIV * SCLDraw)
                PP.AddLine(x, y, xn, yn)

                For i = 1 To Ar
                    yn = CInt(Yo + (MyG.Ymax - Yval(i)) * ScaleY)
                    xn = CInt(xZero + VAL(i, MyN) / DIV * SCLDraw)
                    PP.AddLine(x, y, xn, yn)
                    x = xn
                    y = yn
                Next i
                ' A caller-supplied Type 3 survives only when the series is filled. FillSeries off
                ' always forces 0.
                If MyDS.FillSeries = False Then
                    Type = 0
                Else
                    If Not Type = 3 Then
                        If MyDS.UseLine Then
                            Type = 2
                        Else
                            Type = 1
                        End If
                    End If

                End If

                Select Case Type
                    Case 0
                        i = Ar
                        y = CInt(Yo + (MyG.Ymax - Yval(i)) * ScaleY)
                        x = xZero
                        i = 0
                        yn = CInt(Yo + (MyG.Ymax - Yval(i)) * ScaleY)
                        xn = xZero
                        g.DrawLine(PPLine, x, y, xn, yn)
                        g.DrawPath(MyDS.MyPen, PP)
                    Case 1
                        PPf.Dispose()
                        PPf = PP
                        i = Ar
                        yn = CInt(Yo + (MyG.Ymax - Yval(i)) * ScaleY)
                        xn = xZero
                        PPf.AddLine(x, y, xn, yn)
                        x = xn
                        y = yn
                        i = 0
                        yn = CInt(Yo + (MyG.Ymax - Yval(i)) * ScaleY)
                        xn = xZero
                        PPf.AddLine(x, y, xn, yn)
                        PPf.CloseFigure()
                        g.FillPath(MyFillBrush, PPf)
                        g.DrawLine(PPLine, x, y, xn, yn)
                    Case 2
                        PPf.AddPath(PP, False)
                        i = Ar
                        yn = CInt(Yo + (MyG.Ymax - Yval(i)) * ScaleY)
                        xn = xZero
                        PPf.AddLine(x, y, xn, yn)
                        x = xn
                        y = yn
                        i = 0
                        yn = CInt(Yo + (MyG.Ymax - Yval(i)) * ScaleY)
                        xn = xZero
                        PPf.AddLine(x, y, xn, yn)
                        PPf.CloseFigure()
                        g.FillPath(MyFillBrush, PPf)
                        g.DrawPath(MyDS.MyPen, PP)
                        g.DrawLine(PPLine, x, y, xn, yn)
                    ' Heat mode draws neither the curve outline nor the zero line, only coloured
                    ' bands.
                    Case 3
                        'heat
                        Dim SB As New SolidBrush(Color.Blue)
                        Dim interper As Double
                        For i = 1 To Ar
                            ' The ratio is the value over the range bound on its own side of zero.
                            ' VAL 30 with VALmaxR 60 gives 0.5, and VAL -20 with VALminR -80 gives
                            ' 0.25.
                            interper = 10
                            Try
                                If VAL(i, MyN) >= 0 Then
                                    If VALmaxR(i, MyN) = 0 Then Throw New Exception()
                                    interper = Math.Abs(VAL(i, MyN) / VALmaxR(i, MyN))
                                Else
                                    If VALminR(i, MyN) = 0 Then Throw New Exception()
                                    interper = Math.Abs(VAL(i, MyN) / VALminR(i, MyN))
                                End If

                            Catch ex As Exception
                                ' A zero bound is thrown to here: a zero value then gets 0 and any
                                ' other value gets 10.
                                If VAL(i, MyN) = 0 Then interper = 0 Else interper = 10
                            End Try

                            pp_pie.Reset()
                            ' Each band is the quadrilateral zero line at depth i-1, point i-1,
                            ' point i, zero line at depth i. Its colour comes from point i alone,
                            ' so point 0 only serves as the start of the first band.
                            y = CInt(Yo + (MyG.Ymax - Yval(i - 1)) * ScaleY)
                            yn = CInt(Yo + (MyG.Ymax - Yval(i)) * ScaleY)
                            x = CInt(xZero + VAL(i - 1, MyN) / DIV * SCLDraw)
                            xn = CInt(xZero + VAL(i, MyN) / DIV * SCLDraw)

                            pp_pie.AddLine(xZero, y, x, y)
                            pp_pie.AddLine(x, y, xn, yn)
                            pp_pie.AddLine(xn, yn, xZero, yn)
                            pp_pie.CloseFigure()
                            SB.Color = interpolatedColor(interper)
                            g.FillPath(SB, pp_pie)

                        Next i
                        SB.Dispose()
                End Select

                If MyDS.ShowArrows Then
                    LenText = Abs((Yval(0) - Yval(Ar)) * ScaleY)

                    ' The step is not clamped here, and arrows appear only when it exceeds 1. With
                    ' a span of 300 px (10 arrows), Ar 10 gives a step of 1 and no arrows. Ar 15
                    ' gives CInt(1.5) = 2 under banker's rounding, so every second point gets one.
                    Dim K2 As Integer = Max(CInt(LenText / 30), 1)
                    K2 = CInt(Ar / K2)
                    If K2 > 1 Then
                        If MyDS.ArrowsPointOut = False Then
                            For i = Ar To 0 Step -K2

                                If Abs(VAL(i, MyN) / DIV * SCLDraw) > 12 Then
                                    yn = CInt(Yo + (MyG.Ymax - Yval(i)) * ScaleY)
                                    xn = CInt(xZero + VAL(i, MyN) / DIV * SCLDraw)
                                    Draw_Arrow_FromToGR(g, 10, 10, xn, yn, xZero, yn, "", False, MyDS.MyPen.Color, MyFont)
                                End If

                            Next i
                        Else
                            For i = 0 To Ar Step K2
                                If Abs(VAL(i, MyN) / DIV * SCLDraw) > 12 Then
                                    yn = CInt(Yo + (MyG.Ymax - Yval(i)) * ScaleY)
                                    xn = CInt(xZero + VAL(i, MyN) / DIV * SCLDraw)
                                    Draw_Arrow_FromToGR(g, 10, 10, xZero, yn, xn, yn, "", False, MyDS.MyPen.Color, MyFont)
                                End If
                            Next i
                        End If
                    End If
                End If
                If MyDS.MarkStyle > 0 Then

                    For i = 0 To Ar
                        x = CInt(xZero + VAL(i, MyN) / DIV * SCLDraw)
                        y = CInt(Yo + (MyG.Ymax - Yval(i)) * ScaleY)
                        DrawMarkGR(g, MyDS.MarkSize, MyDS.MarkSize, x, y, MyDS)

                    Next i

                End If



                If Show_MinMaxB Then
                    NLT_S = UnitS

                    yn = CInt(Yo + (MyG.Ymax - Yval(iMINY)) * ScaleY)
                    xn = CInt(xZero + VAL(iMINY, MyN) / DIV * SCLDraw)
                    ' No extra lift is applied when the extreme sits on the first point.
                    If VAL(iMINY, MyN) < 0 Then

                        MT_S = CDbl(Math.Round(VAL(iMINY, MyN) / DIV, iRound)) & " " & NLT_S
                        If TurnValuesToPositive Then MT_S = CDbl(Abs(Math.Round(VAL(iMINY, MyN) / DIV, iRound))) & " " & NLT_S

                        LenText = g.MeasureString(MT_S, MyFont).Width
                        g.DrawString(MT_S, MyFont, myTextBrushTicks, xn - 5 - LenText, yn - 7)
                    End If

                    yn = CInt(Yo + (MyG.Ymax - Yval(iMAXY)) * ScaleY)
                    xn = CInt(xZero + VAL(iMAXY, MyN) / DIV * SCLDraw)
                    If VAL(iMAXY, MyN) > 0 Then
                        If SCLDraw >= 0 Then
                            g.DrawString(CDbl(Math.Round(VAL(iMAXY, MyN) / DIV, iRound)) & " " & NLT_S, MyFont, myTextBrushTicks, xn + 10, yn - 7)

                        Else
                            MT_S = CDbl(Math.Round(VAL(iMAXY, MyN) / DIV, iRound)) & " " & NLT_S
                            LenText = g.MeasureString(MT_S, MyFont).Width
                            g.DrawString(MT_S, MyFont, myTextBrushTicks, xn - 5 - LenText, yn - 7)

                        End If


                    End If

                    ' Same jump labelling as the array variant, reading column MyN.
                    For i = 0 To Ar - 1
                        j = i + 1
                        If Math.Round(Yval(i), 5) = Math.Round(Yval(j), 5) Then
                            If VAL(i, MyN) = VAL(j, MyN) Then

                            Else

                                yn = CInt(Yo + (MyG.Ymax - Yval(i)) * ScaleY)
                                xn = CInt(xZero + VAL(i, MyN) / DIV * SCLDraw)
                                If Not (VAL(i, MyN) = 0) And Not (i = iMAXY And VAL(i, MyN) > 0) And Not (i = iMINY And VAL(i, MyN) < 0) Then
                                    MT_S = Math.Round(VAL(i, MyN) / DIV, iRound) & " " & NLT_S

                                    If TurnValuesToPositive Then MT_S = CDbl(Abs(Math.Round(VAL(i, MyN) / DIV, iRound))) & " " & NLT_S

                                    LenText = g.MeasureString(MT_S, MyFont).Width
                                    If VAL(i, MyN) > 0 Then LenText = -10
                                    g.DrawString(MT_S, MyFont, myTextBrushTicks, xn - 5 - LenText, yn - 15)
                                End If

                                yn = CInt(Yo + (MyG.Ymax - Yval(j)) * ScaleY)
                                xn = CInt(xZero + VAL(j, MyN) / DIV * SCLDraw + 3)
                                If Not (VAL(j, MyN) = 0) And Not (j = iMAXY And VAL(j, MyN) > 0) And Not (j = iMINY And VAL(j, MyN) < 0) Then
                                    MT_S = Math.Round(VAL(j, MyN) / DIV, iRound) & " " & NLT_S

                                    If TurnValuesToPositive Then MT_S = CDbl(Abs(Math.Round(VAL(j, MyN) / DIV, iRound))) & " " & NLT_S

                                    LenText = g.MeasureString(MT_S, MyFont).Width
                                    If VAL(j, MyN) > 0 Then LenText = -10
                                    g.DrawString(MT_S, MyFont, myTextBrushTicks, xn - 5 - LenText, yn + 3)
                                End If
                            End If
                        End If

                    Next i

                End If


            Catch ex As Exception
            End Try
        End If


        myTextBrush.Dispose()
        myTextBrushTicks.Dispose()
        PPLine.Dispose()
        PP.Dispose()
        PPf.Dispose()
        pp_pie.Dispose()
    End Sub
End Module
End Namespace
