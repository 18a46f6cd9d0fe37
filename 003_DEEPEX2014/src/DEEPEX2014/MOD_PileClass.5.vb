' Draws paired result values along a pile's chain of stress points onto a GDI+ Graphics surface,
' then labels selected values. Draw_Along_Points maps each station from world X/Z into screen
' pixels using the graph's Xmin, Ymax and scale factors. It shifts each point sideways by the
' scaled value, in a direction perpendicular to the line from the first station to the last, and
' builds one path from both values at every station. When asked, it passes its drawing arguments
' on to PlotValuesLocalMaximaMin, which draws text labels. PlotValuesLocalMaximaMin_Perp picks the
' same labels but moves them horizontally only, and PassSampleDataToMomentShearDX fills a result
' set with synthetic curves.
Namespace DEEPEX2014
Partial Module MOD_PileClass
    Partial Public Class Pile
        ''' <summary>
        ''' Each station i adds two points, VALI(i) then VALJ(i), so a jump between one element's
        ''' end and the next element's start shows as a step. The upper bound of VALI sets the
        ''' station count, so W.X, W.Z and VALJ need at least as many entries. Offset is in world
        ''' units and goes through the axis scales, while values go straight to pixels through
        ''' SCLDraw.
        ''' </summary>
        Public Sub Draw_Along_Points(ByRef g As Graphics, ByRef W As MOD_HelicalPileResults.StressPoint, MyG As MODgraphs.GraphSetting, SCLDraw As Double, Xo As Double, Yo As Double, ByRef MyFillBrush As SolidBrush, MyPen As Pen, ByRef Offset As Double, ByRef VALI() As Double, ByRef VALJ() As Double, iR As Integer, MyUnit As String, ByRef OptTypeValSwitch As Boolean, ByRef Show_MinMaxB As Boolean, OptFill As Boolean)
            ' These coordinates are Integer, so each Double expression is rounded to a whole pixel
            ' when it is assigned.
            Dim i, imax, X1, Y1, X2, Y2, X3, Y3 As Integer
            Dim MyFont As New Font("Arial", 8, FontStyle.Regular)
            Dim MyBrush As New SolidBrush(Color.Black)
            Dim MyTextBrush As New SolidBrush(Color.Black)
            Dim xScale = MyG.ScaleX
            Dim yScale = MyG.ScaleY

            Dim myPath As New Drawing2D.GraphicsPath
            Try
                imax = VALI.GetUpperBound(0)
                ' The angle comes from Mod_Math.FindAnglefromX, using the last station and the
                ' first station as its two points.
                Dim Ang As Double = Mod_Math.FindAnglefromX(W.X(imax), W.Z(imax), W.X(0), W.Z(0))
                ' Adding a quarter turn makes the value shift run across that chord, as the screen
                ' vector (−cos Ang, +sin Ang). If the sum is π, cos is −1 and sin is 0, so VALI =
                ' 10 with SCLDraw = 2 moves a point 20 pixels right and not at all vertically.
                Ang = Ang + Math.PI / 2
                ' With fill, the path starts on the baseline at station 0, with zero value and
                ' only Offset applied, so the filled area is bounded by the axis.
                If OptFill Then
                    i = 0
                    Y1 = Yo + (MyG.Ymax - W.Z(i)) * yScale + Offset * Math.Sin(Ang) * yScale
                    X1 = Xo + (W.X(i) - MyG.Xmin) * xScale - Offset * Math.Cos(Ang) * xScale
                Else
                    i = 0
                    ' Without fill, the path starts on the curve at station 0 instead of on the
                    ' pile axis, so no leg is drawn from the axis.
                    Y1 = Yo + (MyG.Ymax - W.Z(i)) * yScale + VALI(i) * SCLDraw * Math.Sin(Ang) + Offset * Math.Sin(Ang) * yScale
                    X1 = Xo + (W.X(i) - MyG.Xmin) * xScale - VALI(i) * SCLDraw * Math.Cos(Ang) - Offset * Math.Cos(Ang) * xScale
                End If

                ' At each station the path runs from the previous point to the VALI point, then on
                ' to the VALJ point, and the VALJ point starts the next leg. With VALI = {0, 4}
                ' and VALJ = {4, 2}, the path goes from the baseline to 0 and then 4 at station 0,
                ' then to 4 and then 2 at station 1.
                For i = 0 To imax
                    Y2 = Yo + (MyG.Ymax - W.Z(i)) * yScale + VALI(i) * SCLDraw * Math.Sin(Ang) + Offset * Math.Sin(Ang) * yScale
                    X2 = Xo + (W.X(i) - MyG.Xmin) * xScale - VALI(i) * SCLDraw * Math.Cos(Ang) - Offset * Math.Cos(Ang) * xScale
                    myPath.AddLine(X1, Y1, X2, Y2)
                    Y3 = Yo + (MyG.Ymax - W.Z(i)) * yScale + VALJ(i) * SCLDraw * Math.Sin(Ang) + Offset * Math.Sin(Ang) * yScale
                    X3 = Xo + (W.X(i) - MyG.Xmin) * xScale - VALJ(i) * SCLDraw * Math.Cos(Ang) - Offset * Math.Cos(Ang) * xScale
                    myPath.AddLine(X2, Y2, X3, Y3)
                    X1 = X3
                    Y1 = Y3
                Next

                If OptFill Then
                    i = imax
                    Y1 = Yo + (MyG.Ymax - W.Z(i)) * yScale + Offset * Math.Sin(Ang) * yScale
                    X1 = Xo + (W.X(i) - MyG.Xmin) * xScale - Offset * Math.Cos(Ang) * xScale
                    ' X2/Y2 still hold the last station's VALI point, so this leg starts there.
                    ' GraphicsPath joins that start to the previous end point, the VALJ point,
                    ' within the same figure.
                    myPath.AddLine(X2, Y2, X1, Y1)
                End If

                ' CloseFigure adds the final edge back to the station-0 baseline point, giving
                ' FillPath a closed region.
                If OptFill Then myPath.CloseFigure()

                If OptFill Then
                    ' The fill colour comes from ReturnColor with the shared transparency
                    ' settings, and the level passed in is raised to at least 25.
                    MyBrush.Color = ReturnColor(ShowTransparentModel, Math.Max(ShowTransparentLevel, 25), MyFillBrush.Color)
                    g.FillPath(MyBrush, myPath)
                End If
                ' The outline is drawn in both modes, and without fill the path stays an open
                ' polyline.
                g.DrawPath(MyPen, myPath)

            Catch ex As Exception

            End Try
            ' Any drawing error is swallowed by the empty Catch, so these disposals still run.
            myPath.Dispose()
            MyTextBrush.Dispose()
            MyBrush.Dispose()
            MyFont.Dispose()

            ' Labels are drawn only after the path and its resources are released, and they reuse
            ' the same geometry arguments.
            If Show_MinMaxB Then
                PlotValuesLocalMaximaMin(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, MyPen, Offset, VALI, VALJ, iR, MyUnit, OptTypeValSwitch)
            End If
        End Sub
        ''' <summary>
        ''' This shared variant places labels with Y on the offset baseline and moves X horizontally
        ''' by value × SCLDraw, whatever the angle is. The rotation is applied only to Offset.
        ''' </summary>
        Public Shared Sub PlotValuesLocalMaximaMin_Perp(ByRef g As Graphics, ByRef W As MOD_HelicalPileResults.StressPoint, MyG As MODgraphs.GraphSetting, SCLDraw As Double, Xo As Double, Yo As Double, ByRef MyFillBrush As SolidBrush, MyPen As Pen, ByRef Offset As Double, ByRef VALI() As Double, ByRef VALJ() As Double, iR As Integer, ByRef MyUnit As String, ByRef OptTypeValSwitch As Boolean)
            Dim xScale = MyG.ScaleX
            Dim yScale = MyG.ScaleY
            Dim X1, Y1, imax, i As Integer, S As String, OptAtLeastOne As Boolean
            Try
                ' The station count here comes from W.Z, not from VALI.
                imax = W.Z.GetUpperBound(0)
                Dim Ang As Double = Mod_Math.FindAnglefromX(W.X(imax), W.Z(imax), W.X(0), W.Z(0))

                Ang += Math.PI / 2
                ' In False mode, interior peaks of |VALI| are labelled, and which end values of
                ' VALJ get labels depends on whether any peak exists. In True mode, every jump and
                ' both ends are labelled.
                If OptTypeValSwitch = False Then
                    For i = 1 To imax - 1
                        ' A peak must be strictly larger in magnitude than both neighbours, so
                        ' plateaus are skipped. With VALI = {1, 4, 2, 5, 3}, stations 1 and 3
                        ' qualify and get the labels 4 and 5.
                        If Math.Abs(VALI(i)) > Math.Abs(VALI(i - 1)) And Math.Abs(VALI(i)) > Math.Abs(VALI(i + 1)) Then
                            ' At station 1 the label is drawn only if it exceeds |VALJ(0)|, but
                            ' the peak still sets OptAtLeastOne.
                            If (i <> 1) Or Math.Abs(VALI(i)) > Math.Abs(VALJ(i - 1)) Then
                                Y1 = Yo + (MyG.Ymax - W.Z(i)) * yScale + Offset * Math.Sin(Ang) * yScale
                                X1 = Xo + (W.X(i) - MyG.Xmin) * xScale - VALI(i) * SCLDraw - Offset * xScale * Math.Cos(Ang)
                                S = Math.Round(VALI(i), iR) & MyUnit
                                g.DrawString(S, MyFontSmall, Brushes.Black, X1, Y1)
                            End If
                            OptAtLeastOne = True
                        End If
                    Next
                    ' With no interior peak, only the ends get labels. Station 0 needs a nonzero
                    ' VALJ(0) at least as large in magnitude as VALI(1).
                    If OptAtLeastOne = False Then
                        i = 0
                        Y1 = Yo + (MyG.Ymax - W.Z(i)) * yScale + Offset * Math.Sin(Ang) * yScale
                        X1 = Xo + (W.X(i) - MyG.Xmin) * xScale - VALJ(i) * SCLDraw - Offset * xScale * Math.Cos(Ang)
                        If VALJ(i) <> 0 And Math.Abs(VALJ(0)) >= Math.Abs(VALI(1)) Then
                            S = Math.Round(VALJ(i), iR) & MyUnit
                            g.DrawString(S, MyFontSmall, Brushes.Black, X1, Y1)
                        End If

                        i = imax
                        Y1 = Yo + (MyG.Ymax - W.Z(i)) * yScale + Offset * Math.Sin(Ang) * yScale
                        X1 = Xo + (W.X(i) - MyG.Xmin) * xScale - VALJ(i) * SCLDraw - Offset * xScale * Math.Cos(Ang)
                        If VALJ(i) <> 0 Then
                            S = Math.Round(VALJ(i), iR) & MyUnit
                            g.DrawString(S, MyFontSmall, Brushes.Black, X1, Y1)
                        End If
                    Else
                        ' When peaks exist, the start label is gated on VALI(0) being nonzero, but
                        ' VALJ(0) is what gets printed.
                        If VALI(0) <> 0 Then
                            i = 0
                            Y1 = Yo + (MyG.Ymax - W.Z(i)) * yScale + Offset * Math.Sin(Ang) * yScale
                            X1 = Xo + (W.X(i) - MyG.Xmin) * xScale - VALJ(i) * SCLDraw - Offset * xScale * Math.Cos(Ang)
                            S = Math.Round(VALJ(i), iR) & MyUnit
                            g.DrawString(S, MyFontSmall, Brushes.Black, X1, Y1)
                        End If
                        i = imax
                        Y1 = Yo + (MyG.Ymax - W.Z(i)) * yScale + Offset * Math.Sin(Ang) * yScale
                        X1 = Xo + (W.X(i) - MyG.Xmin) * xScale - VALJ(i) * SCLDraw - Offset * xScale * Math.Cos(Ang)
                        If VALJ(i) <> 0 Then
                            S = Math.Round(VALJ(i), iR) & MyUnit
                            g.DrawString(S, MyFontSmall, Brushes.Black, X1, Y1)
                        End If
                    End If
                Else
                    ' Both values are labelled wherever they differ, as at a step; VALI = 7 and
                    ' VALJ = 4 at one station give two labels. The ends print VALJ(0) first and
                    ' VALI(imax) last, even when they are zero.
                    i = 0
                    Y1 = Yo + (MyG.Ymax - W.Z(i)) * yScale + Offset * Math.Sin(Ang) * yScale
                    X1 = Xo + (W.X(i) - MyG.Xmin) * xScale - VALJ(i) * SCLDraw - Offset * xScale * Math.Cos(Ang)
                    S = Math.Round(VALJ(i), iR) & MyUnit
                    g.DrawString(S, MyFontSmall, Brushes.Black, X1, Y1)
                    For i = 1 To imax - 1
                        If VALI(i) <> VALJ(i) Then
                            Y1 = Yo + (MyG.Ymax - W.Z(i)) * yScale + Offset * Math.Sin(Ang) * yScale
                            X1 = Xo + (W.X(i) - MyG.Xmin) * xScale - VALI(i) * SCLDraw - Offset * xScale * Math.Cos(Ang)
                            S = Math.Round(VALI(i), iR) & MyUnit
                            g.DrawString(S, MyFontSmall, Brushes.Black, X1, Y1)

                            Y1 = Yo + (MyG.Ymax - W.Z(i)) * yScale + Offset * Math.Sin(Ang) * yScale
                            X1 = Xo + (W.X(i) - MyG.Xmin) * xScale - VALJ(i) * SCLDraw - Offset * xScale * Math.Cos(Ang)
                            S = Math.Round(VALJ(i), iR) & MyUnit
                            g.DrawString(S, MyFontSmall, Brushes.Black, X1, Y1)
                        End If
                    Next
                    i = imax
                    Y1 = Yo + (MyG.Ymax - W.Z(i)) * yScale + Offset * Math.Sin(Ang) * yScale
                    X1 = Xo + (W.X(i) - MyG.Xmin) * xScale - VALI(i) * SCLDraw - Offset * xScale * Math.Cos(Ang)
                    S = Math.Round(VALI(i), iR) & MyUnit
                    g.DrawString(S, MyFontSmall, Brushes.Black, X1, Y1)

                End If
            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' The label choice matches the _Perp variant, but each label sits on the curve point
        ''' itself. Its position is the value shift along the rotated direction plus Offset, as in
        ''' Draw_Along_Points. Any exception ends labelling silently.
        ''' </summary>
        Sub PlotValuesLocalMaximaMin(ByRef g As Graphics, ByRef W As MOD_HelicalPileResults.StressPoint, MyG As MODgraphs.GraphSetting, SCLDraw As Double, Xo As Double, Yo As Double, ByRef MyFillBrush As SolidBrush, MyPen As Pen, ByRef Offset As Double, ByRef VALI() As Double, ByRef VALJ() As Double, iR As Integer, ByRef MyUnit As String, ByRef OptTypeValSwitch As Boolean)
            Dim xScale = MyG.ScaleX
            Dim yScale = MyG.ScaleY
            Dim X1, Y1, imax, i As Integer, S As String, OptAtLeastOne As Boolean
            Dim first As Integer
            Dim jMAX As Double
            Dim YYBASE As Double
            Dim XX0 As Integer
            Try
                imax = W.Z.GetUpperBound(0)
                Dim Ang As Double = Mod_Math.FindAnglefromX(W.X(imax), W.Z(imax), W.X(0), W.Z(0))

                Ang += Math.PI / 2
                If OptTypeValSwitch = False Then
                    For i = 1 To imax - 1
                        ' This is the same strict peak rule on |VALI| used by the _Perp variant.
                        If Math.Abs(VALI(i)) > Math.Abs(VALI(i - 1)) And Math.Abs(VALI(i)) > Math.Abs(VALI(i + 1)) Then
                            first = i
                            XX0 = 0
                            jMAX = VALI(i)
                            YYBASE = W.Z(i)
                            'special designation to avoid double labeling in test cases where VALI(0) = VALI(n)
                            If i = 1 Then
                                ' At station 1, if |VALJ(0)| is larger, VALJ(0) is labelled
                                ' instead, at station 0's depth and raised 20 pixels. X is still
                                ' taken from station 1. For example, VALI(1) = 4 with VALJ(0) = −6
                                ' prints −6.
                                If Math.Abs(VALJ(0)) > Math.Abs(jMAX) Then
                                    jMAX = VALJ(0)
                                    YYBASE = W.Z(0)
                                    XX0 = 20
                                End If
                            End If
                            ' jMAX and YYBASE carry either the peak or the substituted end value
                            ' into this single placement formula.
                            Y1 = Yo + (MyG.Ymax - YYBASE) * yScale - XX0 + jMAX * SCLDraw * Math.Sin(Ang) + Offset * Math.Sin(Ang) * yScale
                            X1 = Xo + (W.X(i) - MyG.Xmin) * xScale - jMAX * SCLDraw * Math.Cos(Ang) - Offset * Math.Cos(Ang) * xScale
                            S = Math.Round(jMAX, iR) & MyUnit
                            g.DrawString(S, MyFontSmall, Brushes.Black, X1, Y1)
                            OptAtLeastOne = True
                        End If
                    Next
                    ' With no peak, the nonzero end values are labelled, then the interior VALJ
                    ' whose magnitude strictly beats both ends.
                    If OptAtLeastOne = False Then
                        i = 0
                        Y1 = Yo + (MyG.Ymax - W.Z(i)) * yScale + VALJ(i) * SCLDraw * Math.Sin(Ang) + Offset * Math.Sin(Ang) * yScale
                        X1 = Xo + (W.X(i) - MyG.Xmin) * xScale - VALJ(i) * SCLDraw * Math.Cos(Ang) - Offset * Math.Cos(Ang) * xScale
                        If VALJ(i) <> 0 Then
                            S = Math.Round(VALJ(i), iR) & MyUnit
                            g.DrawString(S, MyFontSmall, Brushes.Black, X1, Y1)
                        End If
                        ' For example, with VALJ = {2, −6, 3} and imax = 2, rMax = max(2, 3) = 3.
                        ' At K = 1, 6 > 3, so −6 is labelled at station 1.
                        Dim rMax As Double = Math.Abs(VALJ(i))
                        i = imax
                        Y1 = Yo + (MyG.Ymax - W.Z(i)) * yScale + VALJ(i) * SCLDraw * Math.Sin(Ang) + Offset * Math.Sin(Ang) * yScale
                        X1 = Xo + (W.X(i) - MyG.Xmin) * xScale - VALJ(i) * SCLDraw * Math.Cos(Ang) - Offset * Math.Cos(Ang) * xScale
                        If VALJ(i) <> 0 Then
                            S = Math.Round(VALJ(i), iR) & MyUnit
                            g.DrawString(S, MyFontSmall, Brushes.Black, X1, Y1)
                        End If
                        Dim EVAL As Double = Math.Abs(VALJ(i))
                        rMax = Math.Max(EVAL, rMax)
                        ' −1 means none found. Only an interior K from 1 upward can replace it, so
                        ' i > 0 means a label is due. A tie with an end value leaves only the end
                        ' label.
                        i = -1
                        For K As Integer = 1 To imax - 1
                            If Math.Abs(VALJ(K)) > rMax Then
                                i = K
                                rMax = Math.Abs(VALJ(K))
                            End If
                        Next
                        If i > 0 Then
                            Y1 = Yo + (MyG.Ymax - W.Z(i)) * yScale + VALJ(i) * SCLDraw * Math.Sin(Ang) + Offset * Math.Sin(Ang) * yScale
                            X1 = Xo + (W.X(i) - MyG.Xmin) * xScale - VALJ(i) * SCLDraw * Math.Cos(Ang) - Offset * Math.Cos(Ang) * xScale
                            If VALJ(i) <> 0 Then
                                S = Math.Round(VALJ(i), iR) & MyUnit
                                g.DrawString(S, MyFontSmall, Brushes.Black, X1, Y1)
                            End If
                        End If
                    Else
                        ' As in the _Perp variant, VALI(0) gates the start label but VALJ(0) is
                        ' printed.
                        If VALI(0) <> 0 Then
                            i = 0
                            Y1 = Yo + (MyG.Ymax - W.Z(i)) * yScale + VALJ(i) * SCLDraw * Math.Sin(Ang) + Offset * Math.Sin(Ang) * yScale
                            X1 = Xo + (W.X(i) - MyG.Xmin) * xScale - VALJ(i) * SCLDraw * Math.Cos(Ang) - Offset * Math.Cos(Ang) * xScale
                            S = Math.Round(VALJ(i), iR) & MyUnit
                            g.DrawString(S, MyFontSmall, Brushes.Black, X1, Y1)
                        End If
                        i = imax
                        Y1 = Yo + (MyG.Ymax - W.Z(i)) * yScale + VALJ(i) * SCLDraw * Math.Sin(Ang) + Offset * Math.Sin(Ang) * yScale
                        X1 = Xo + (W.X(i) - MyG.Xmin) * xScale - VALJ(i) * SCLDraw * Math.Cos(Ang) - Offset * Math.Cos(Ang) * xScale
                        If VALJ(i) <> 0 Then
                            S = Math.Round(VALJ(i), iR) & MyUnit
                            g.DrawString(S, MyFontSmall, Brushes.Black, X1, Y1)
                        End If
                    End If
                Else
                    ' True mode follows the _Perp variant, but labels sit at the shifted curve
                    ' points.
                    i = 0
                    Y1 = Yo + (MyG.Ymax - W.Z(i)) * yScale + VALJ(i) * SCLDraw * Math.Sin(Ang) + Offset * Math.Sin(Ang) * yScale
                    X1 = Xo + (W.X(i) - MyG.Xmin) * xScale - VALJ(i) * SCLDraw * Math.Cos(Ang) - Offset * Math.Cos(Ang) * xScale
                    S = Math.Round(VALJ(i), iR) & MyUnit
                    g.DrawString(S, MyFontSmall, Brushes.Black, X1, Y1)
                    For i = 1 To imax - 1
                        If VALI(i) <> VALJ(i) Then
                            Y1 = Yo + (MyG.Ymax - W.Z(i)) * yScale + VALI(i) * SCLDraw * Math.Sin(Ang) + Offset * Math.Sin(Ang) * yScale
                            X1 = Xo + (W.X(i) - MyG.Xmin) * xScale - VALI(i) * SCLDraw * Math.Cos(Ang) - Offset * Math.Cos(Ang) * xScale
                            S = Math.Round(VALI(i), iR) & MyUnit
                            g.DrawString(S, MyFontSmall, Brushes.Black, X1, Y1)

                            Y1 = Yo + (MyG.Ymax - W.Z(i)) * yScale + VALJ(i) * SCLDraw * Math.Sin(Ang) + Offset * Math.Sin(Ang) * yScale
                            X1 = Xo + (W.X(i) - MyG.Xmin) * xScale - VALJ(i) * SCLDraw * Math.Cos(Ang) - Offset * Math.Cos(Ang) * xScale
                            S = Math.Round(VALJ(i), iR) & MyUnit
                            g.DrawString(S, MyFontSmall, Brushes.Black, X1, Y1)
                        End If
                    Next
                    i = imax
                    Y1 = Yo + (MyG.Ymax - W.Z(i)) * yScale + VALI(i) * SCLDraw * Math.Sin(Ang) + Offset * Math.Sin(Ang) * yScale
                    X1 = Xo + (W.X(i) - MyG.Xmin) * xScale - VALI(i) * SCLDraw * Math.Cos(Ang) - Offset * Math.Cos(Ang) * xScale
                    S = Math.Round(VALI(i), iR) & MyUnit
                    g.DrawString(S, MyFontSmall, Brushes.Black, X1, Y1)
                End If
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Synthetic data is written to every entry of W.PYpileRES. Top and bottom are set equal,
        ''' so no jumps appear within an element. For example, with imax = 4 and i = 1, the moment
        ''' is 40·sin(π/2) = 40, the shear is 2 − 1 = 1 and DX = 2 − 0.5 = 1.5.
        ''' </summary>
        Public Sub PassSampleDataToMomentShearDX(ByRef W As MOD_HelicalPileResults.StressPoint)  ' override the existing W data for momnet shear and displacement of kinks
            Dim i As Integer
            Dim imax As Integer
            imax = W.PYpileRES.GetUpperBound(0)
            For i = 0 To imax Step 1
                ' The moment runs one full sine cycle of amplitude 40, starting and ending at 0.
                ' With imax = 0, the Double division i / imax is 0/0, which gives NaN rather than
                ' an exception.
                W.PYpileRES(i).MTOP_XX = 40 * Math.Sin(i / imax * 2 * Math.PI)
                W.PYpileRES(i).MBOT_XX = W.PYpileRES(i).MTOP_XX
                ' The shear falls linearly from imax/2 at i = 0 to −imax/2 at i = imax.
                W.PYpileRES(i).VTOP_XX = imax / 2 - i
                W.PYpileRES(i).VBOT_XX = W.PYpileRES(i).VTOP_XX
                ' DX falls linearly from 2 at i = 0 to 0 at i = imax.
                W.PYpileRES(i).DX = 2 - 2 * i / imax
            Next i
        End Sub
    End Class
End Module
End Namespace
