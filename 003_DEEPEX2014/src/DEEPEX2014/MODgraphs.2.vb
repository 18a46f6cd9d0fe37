' Renders graphs with GDI+: one routine turns arrays of data points into polylines, marks and
' value labels, and another draws the axes, ticks, grid lines and titles of the plotting frame.
' Both map a data value to pixels as the origin Xo or Yo plus the value's distance from the axis
' minimum (or maximum when the axis is reversed) times ScaleX or ScaleY from the GraphSetting. The
' routines do no clipping of their own, so points outside Xmin..Xmax or Ymin..Ymax are drawn
' beyond the frame. Series line up with the grid only when both routines get the same Xo, Yo and
' GraphSetting.
Namespace DEEPEX2014
    Partial Module MODgraphs


        ''' <summary>
        ''' Draws one series from PT(0) through PT(n) as joined segments, optionally with a mark at
        ''' each point, then optionally labels every point with its rounded X, Y or both. Each pixel
        ''' position is a Double expression converted to Integer by rounding before drawing. Any
        ''' exception, such as an empty PT or an index past its end, is swallowed, so drawing stops
        ''' partway and the caller gets no error.
        ''' </summary>
        Public Sub DrawDataSeries(ByRef g As Graphics, Xo As Double, Yo As Double, ByRef MyD As DataSeriesSettings, ByRef MyG As GraphSetting, ByRef PT() As Dpoint, nData1 As Integer, ByRef MyFont As Font)
            Dim Xt As Integer, Yt As Integer
            Dim Xt0 As Integer, Yt0 As Integer
            Dim i As Integer
            Dim MyPen As Pen
            Dim scaleX As Double = MyG.ScaleX, scaleY As Double = MyG.ScaleY
            Dim X1 As Integer
            Dim Y1 As Integer
            Dim X As Double
            Dim Y As Double
            Dim txt As String
            Dim brush1 As Brush = Brushes.Black
            Dim logXaxis As Double
            Dim n As Integer
            ' A negative nData1 means draw the whole array, so n becomes the last index. A value
            ' above the last index makes PT(i) throw once a loop reaches it, and the Catch ends
            ' the drawing there.
            n = nData1
            If n < 0 Then n = PT.GetUpperBound(0)
            ' logXaxis is the log10 offset for log-scale X. It stays 0 when Xmin is below 10, so
            ' the log axis then starts at 10^0 = 1. E.g. Xmin = 100 gives 2, and on an unreversed
            ' axis a point at X = 1000 lands at Xo + (3 - 2) * scaleX.
            If MyG.Xmin >= 10 Then logXaxis = Math.Log(MyG.Xmin, 10)
            Try
                ' X1 and Y1 are direction signs and X, Y are the data values placed at the origin:
                ' Xmin and Ymin normally, Xmax and Ymax when reversed. E.g. Xmin = 0, Xmax = 10,
                ' scaleX = 20, reversed: X = 4 maps to Xo + (4 - 10) * -1 * 20 = Xo + 120.
                If MyG.ReverseX = False Then
                    X1 = 1
                    X = MyG.Xmin
                Else
                    X1 = -1
                    X = MyG.Xmax
                End If
                If MyG.ReverseY = False Then
                    Y1 = 1
                    Y = MyG.Ymin
                Else
                    Y1 = -1
                    Y = MyG.Ymax
                End If
                ' The series pen is used as it is; this overload never changes its color.
                MyPen = MyD.MyPen
                ' The first point seeds the running pair Xt0, Yt0 that each segment starts from.
                Xt0 = Xo + (PT(0).X - X) * X1 * scaleX
                ' In log mode the linear position is replaced by the log10 distance. The sign X1
                ' still applies, but the offset is always from log10(Xmin) or 0, never from Xmax.
                ' An X of 0 or below gives an infinite or NaN log; converting that to Integer
                ' throws and the Catch ends drawing.
                If MyG.LogScaleX Then Xt0 = Xo + (Math.Log(PT(0).X, 10) - logXaxis) * X1 * scaleX

                Yt0 = Yo + (PT(0).Y - Y) * Y1 * scaleY
                ' Linear X branch; the Else branch repeats the same steps with log10 X positions.
                ' Y is linear in both.
                If MyG.LogScaleX = False Then
                    ' MarkStyle 0 draws only the polyline, a positive value also draws marks, and
                    ' a negative value draws neither, leaving just the labels.
                    If MyD.MarkStyle = 0 Then
                        For i = 1 To n
                            Xt = Xo + (PT(i).X - X) * X1 * scaleX
                            Yt = Yo + (PT(i).Y - Y) * Y1 * scaleY
                            ' Segment from the previous point to this one; the pair then advances
                            ' so the next segment continues from here.
                            g.DrawLine(MyPen, Xt0, Yt0, Xt, Yt)
                            Xt0 = Xt
                            Yt0 = Yt
                        Next i
                    End If
                    If MyD.MarkStyle > 0 Then
                        ' The first point is marked before the loop because the loop marks only
                        ' segment ends. With n = 0 this single mark is all that is drawn.
                        DrawMark(g, Xt0, Yt0, MyD)
                        For i = 1 To n
                            Xt = Xo + (PT(i).X - X) * X1 * scaleX
                            Yt = Yo + (PT(i).Y - Y) * Y1 * scaleY
                            g.DrawLine(MyPen, Xt0, Yt0, Xt, Yt)
                            DrawMark(g, Xt, Yt, MyD)
                            Xt0 = Xt
                            Yt0 = Yt
                        Next i
                    End If
                    ' Labels recompute positions for indices 0 to n and reuse Xt0 and Yt0, so they
                    ' must come after the line drawing, which needs those variables as its running
                    ' position. Text sits 20 px left of and 15 px above the point.
                    If MyD.ShowXvalues And MyD.ShowYvalues Then
                        For i = 0 To n
                            Xt0 = Xo + (PT(i).X - X) * X1 * scaleX
                            Yt0 = Yo + (PT(i).Y - Y) * Y1 * scaleY
                            ' Both values are rounded to 2 decimals; e.g. (12.3456, 7) gives
                            ' "(12.35,7)" where the decimal separator is a period.
                            txt = "(" & Math.Round(PT(i).X, 2) & "," & Math.Round(PT(i).Y, 2) & ")"
                            g.DrawString(txt, MyFont, brush1, Xt0 - 20, Yt0 - 15)
                        Next i
                    Else
                        ' Not binds tighter than And, so this reads (Not ShowXvalues) And
                        ' ShowYvalues: Y values only.
                        If Not MyD.ShowXvalues And MyD.ShowYvalues Then
                            For i = 0 To n
                                Xt0 = Xo + (PT(i).X - X) * X1 * scaleX
                                Yt0 = Yo + (PT(i).Y - Y) * Y1 * scaleY
                                ' The rounded Double becomes text by implicit conversion.
                                txt = Math.Round(PT(i).Y, 2)
                                g.DrawString(txt, MyFont, brush1, Xt0 - 20, Yt0 - 15)
                            Next i
                        Else
                            ' X values only; when neither flag is set the empty Else leaves the
                            ' series unlabeled.
                            If MyD.ShowXvalues And (Not MyD.ShowYvalues) Then
                                For i = 0 To n
                                    Xt0 = Xo + (PT(i).X - X) * X1 * scaleX
                                    Yt0 = Yo + (PT(i).Y - Y) * Y1 * scaleY
                                    txt = Math.Round(PT(i).X, 2).ToString
                                    g.DrawString(txt, MyFont, brush1, Xt0 - 20, Yt0 - 15)
                                Next i
                            Else
                            End If
                        End If
                    End If
                Else
                    ' Same as the linear branch except X positions use log10(PT(i).X) - logXaxis;
                    ' PT(0) was already mapped this way above.
                    If MyD.MarkStyle = 0 Then
                        For i = 1 To n
                            Xt = Xo + (Math.Log(PT(i).X, 10) - logXaxis) * X1 * scaleX
                            Yt = Yo + (PT(i).Y - Y) * Y1 * scaleY
                            g.DrawLine(MyPen, Xt0, Yt0, Xt, Yt)
                            Xt0 = Xt
                            Yt0 = Yt
                        Next i
                    End If

                    If MyD.MarkStyle > 0 Then
                        ' Marks the starting point before marking each segment end, as in the
                        ' linear branch.
                        DrawMark(g, Xt0, Yt0, MyD)
                        For i = 1 To n
                            Xt = Xo + (Math.Log(PT(i).X, 10) - logXaxis) * X1 * scaleX
                            Yt = Yo + (PT(i).Y - Y) * Y1 * scaleY
                            g.DrawLine(MyPen, Xt0, Yt0, Xt, Yt)
                            DrawMark(g, Xt, Yt, MyD)
                            Xt0 = Xt
                            Yt0 = Yt
                        Next i

                    End If
                    ' Labels show the raw X values, not their logs, placed at the log-scale
                    ' positions.
                    If MyD.ShowXvalues And MyD.ShowYvalues Then
                        For i = 0 To n
                            Xt0 = Xo + (Math.Log(PT(i).X, 10) - logXaxis) * X1 * scaleX
                            Yt0 = Yo + (PT(i).Y - Y) * Y1 * scaleY
                            txt = "(" & Math.Round(PT(i).X, 2) & "," & Math.Round(PT(i).Y, 2) & ")"
                            g.DrawString(txt, MyFont, brush1, Xt0 - 20, Yt0 - 15)
                        Next i
                    Else
                        If Not MyD.ShowXvalues And MyD.ShowYvalues Then
                            For i = 0 To n
                                Xt0 = Xo + (Math.Log(PT(i).X, 10) - logXaxis) * X1 * scaleX
                                Yt0 = Yo + (PT(i).Y - Y) * Y1 * scaleY
                                txt = Math.Round(PT(i).Y, 2)
                                g.DrawString(txt, MyFont, brush1, Xt0 - 20, Yt0 - 15)
                            Next i
                        Else
                            If MyD.ShowXvalues And (Not MyD.ShowYvalues) Then
                                For i = 0 To n
                                    Xt0 = Xo + (Math.Log(PT(i).X, 10) - logXaxis) * X1 * scaleX
                                    Yt0 = Yo + (PT(i).Y - Y) * Y1 * scaleY
                                    txt = Math.Round(PT(i).X, 2).ToString
                                    g.DrawString(txt, MyFont, brush1, Xt0 - 20, Yt0 - 15)
                                Next i
                            Else
                            End If
                        End If
                    End If
                End If

            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Same as the overload above, plus iStart and transparency. Segments start from
        ''' PT(iStart - 1), so with iStart &gt; 1 the points before it are not joined, and the
        ''' first mark is at PT(iStart - 1). Labels still cover every point from 0 to n.
        ''' </summary>
        Public Sub DrawDataSeries(ByRef g As Graphics, Xo As Double, Yo As Double, ByRef MyD As DataSeriesSettings, ByRef MyG As GraphSetting, ByRef PT() As Dpoint, nData1 As Integer, ByRef MyFont As Font, ByRef iStart As Integer, ByRef UseTransparentB As Boolean, ByRef Transparent1 As Integer)
            Dim Xt As Integer, Yt As Integer
            Dim Xt0 As Integer, Yt0 As Integer
            Dim i As Integer
            Dim MyPen As Pen
            Dim scaleX As Double = MyG.ScaleX, scaleY As Double = MyG.ScaleY
            Dim X1 As Integer
            Dim Y1 As Integer
            Dim X As Double
            Dim Y As Double
            Dim txt As String
            Dim brush1 As Brush = Brushes.Black
            Dim logXaxis As Double
            Dim n As Integer
            ' Same rule as the other overload: a negative nData1 means use the last index of PT.
            n = nData1
            If n < 0 Then n = PT.GetUpperBound(0)
            If MyG.Xmin >= 10 Then logXaxis = Math.Log(MyG.Xmin, 10)
            Try
                If MyG.ReverseX = False Then
                    X1 = 1
                    X = MyG.Xmin
                Else
                    X1 = -1
                    X = MyG.Xmax
                End If
                If MyG.ReverseY = False Then
                    Y1 = 1
                    Y = MyG.Ymin
                Else
                    Y1 = -1
                    Y = MyG.Ymax
                End If
                MyPen = MyD.MyPen
                ' Only alpha is replaced; red, green and blue are kept. A Transparent1 outside
                ' 0..255 makes Color.FromArgb throw, and the Catch then skips the whole series. If
                ' MyD.MyPen hands back a stored pen, the new alpha stays on it for later draws.
                If UseTransparentB Then
                    MyPen.Color = Color.FromArgb(Transparent1, MyPen.Color.R, MyPen.Color.G, MyPen.Color.B)
                End If
                ' Math.Max keeps the start index at 0 or above. With iStart = 0 the start is PT(0)
                ' and the loop also begins at 0, so the first segment has zero length and, with
                ' marks, PT(0) is marked twice. A negative iStart still starts at PT(0), but the
                ' loop then reads PT(iStart), which throws and ends drawing.
                Dim P0 As Dpoint = PT(Math.Max(iStart - 1, 0))
                Xt0 = Xo + (P0.X - X) * X1 * scaleX
                ' Log-scale start position, same formula as in the log loops below.
                If MyG.LogScaleX Then Xt0 = Xo + (Math.Log(P0.X, 10) - logXaxis) * X1 * scaleX

                Yt0 = Yo + (P0.Y - Y) * Y1 * scaleY
                If MyG.LogScaleX = False Then
                    If MyD.MarkStyle = 0 Then
                        ' E.g. iStart = 3, n = 5 draws PT(2)-PT(3), PT(3)-PT(4) and PT(4)-PT(5).
                        For i = iStart To n
                            Xt = Xo + (PT(i).X - X) * X1 * scaleX
                            Yt = Yo + (PT(i).Y - Y) * Y1 * scaleY
                            g.DrawLine(MyPen, Xt0, Yt0, Xt, Yt)
                            Xt0 = Xt
                            Yt0 = Yt
                        Next i
                    End If
                    If MyD.MarkStyle > 0 Then
                        ' Mark at the start point, then at each segment end inside the loop.
                        DrawMark(g, Xt0, Yt0, MyD)
                        For i = iStart To n
                            Xt = Xo + (PT(i).X - X) * X1 * scaleX
                            Yt = Yo + (PT(i).Y - Y) * Y1 * scaleY
                            g.DrawLine(MyPen, Xt0, Yt0, Xt, Yt)
                            DrawMark(g, Xt, Yt, MyD)
                            Xt0 = Xt
                            Yt0 = Yt
                        Next i
                    End If
                    ' Labels use the opaque black brush, so the transparency affects only the pen.
                    If MyD.ShowXvalues And MyD.ShowYvalues Then
                        For i = 0 To n
                            Xt0 = Xo + (PT(i).X - X) * X1 * scaleX
                            Yt0 = Yo + (PT(i).Y - Y) * Y1 * scaleY
                            txt = "(" & Math.Round(PT(i).X, 2) & "," & Math.Round(PT(i).Y, 2) & ")"
                            g.DrawString(txt, MyFont, brush1, Xt0 - 20, Yt0 - 15)
                        Next i
                    Else
                        If Not MyD.ShowXvalues And MyD.ShowYvalues Then
                            For i = 0 To n
                                Xt0 = Xo + (PT(i).X - X) * X1 * scaleX
                                Yt0 = Yo + (PT(i).Y - Y) * Y1 * scaleY
                                txt = Math.Round(PT(i).Y, 2)
                                g.DrawString(txt, MyFont, brush1, Xt0 - 20, Yt0 - 15)
                            Next i
                        Else
                            If MyD.ShowXvalues And (Not MyD.ShowYvalues) Then
                                For i = 0 To n
                                    Xt0 = Xo + (PT(i).X - X) * X1 * scaleX
                                    Yt0 = Yo + (PT(i).Y - Y) * Y1 * scaleY
                                    txt = Math.Round(PT(i).X, 2).ToString
                                    g.DrawString(txt, MyFont, brush1, Xt0 - 20, Yt0 - 15)
                                Next i
                            Else
                            End If
                        End If
                    End If
                Else
                    ' Log-scale X counterpart of the loops above, with positions from
                    ' log10(PT(i).X) - logXaxis.
                    If MyD.MarkStyle = 0 Then
                        For i = iStart To n
                            Xt = Xo + (Math.Log(PT(i).X, 10) - logXaxis) * X1 * scaleX
                            Yt = Yo + (PT(i).Y - Y) * Y1 * scaleY
                            g.DrawLine(MyPen, Xt0, Yt0, Xt, Yt)
                            Xt0 = Xt
                            Yt0 = Yt
                        Next i
                    End If
                    If MyD.MarkStyle > 0 Then
                        DrawMark(g, Xt0, Yt0, MyD)
                        For i = iStart To n
                            Xt = Xo + (Math.Log(PT(i).X, 10) - logXaxis) * X1 * scaleX
                            Yt = Yo + (PT(i).Y - Y) * Y1 * scaleY
                            g.DrawLine(MyPen, Xt0, Yt0, Xt, Yt)
                            DrawMark(g, Xt, Yt, MyD)
                            Xt0 = Xt
                            Yt0 = Yt
                        Next i

                    End If
                    ' Labels show raw X values at log-scale positions, for every index regardless
                    ' of iStart.
                    If MyD.ShowXvalues And MyD.ShowYvalues Then
                        For i = 0 To n
                            Xt0 = Xo + (Math.Log(PT(i).X, 10) - logXaxis) * X1 * scaleX
                            Yt0 = Yo + (PT(i).Y - Y) * Y1 * scaleY
                            txt = "(" & Math.Round(PT(i).X, 2) & "," & Math.Round(PT(i).Y, 2) & ")"
                            g.DrawString(txt, MyFont, brush1, Xt0 - 20, Yt0 - 15)
                        Next i
                    Else
                        If Not MyD.ShowXvalues And MyD.ShowYvalues Then
                            For i = 0 To n
                                Xt0 = Xo + (Math.Log(PT(i).X, 10) - logXaxis) * X1 * scaleX
                                Yt0 = Yo + (PT(i).Y - Y) * Y1 * scaleY
                                txt = Math.Round(PT(i).Y, 2)
                                g.DrawString(txt, MyFont, brush1, Xt0 - 20, Yt0 - 15)
                            Next i
                        Else
                            If MyD.ShowXvalues And (Not MyD.ShowYvalues) Then
                                For i = 0 To n
                                    Xt0 = Xo + (Math.Log(PT(i).X, 10) - logXaxis) * X1 * scaleX
                                    Yt0 = Yo + (PT(i).Y - Y) * Y1 * scaleY
                                    txt = Math.Round(PT(i).X, 2).ToString
                                    g.DrawString(txt, MyFont, brush1, Xt0 - 20, Yt0 - 15)
                                Next i
                            Else
                            End If
                        End If
                    End If
                End If

            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Draws the X axis, its ticks, grid and labels, but only when ReverseX is False. It then
        ''' draws the Y axis and right border for either ReverseY setting. xtEnd, the right end of
        ''' the Y grid lines, is set for either ReverseX setting.
        ''' </summary>
        Public Sub DrawGraphAxes(ByRef g As Graphics, Xo As Double, Yo As Integer, ByRef MyG As GraphSetting, ByRef MyFontTitle As Font, ByRef MyFont As Font)
            Dim i As Integer, ii As Integer
            Dim xt As Integer, yt As Integer, xt1 As Integer, yt1 As Integer, xt2 As Integer
            Dim xt0 As Integer
            Dim yt2 As Integer
            Dim yt0 As Integer, xtEnd As Integer
            Dim xaxispen As Pen, yaxispen As Pen
            Dim major_gridpenY As Pen, minor_gridpenY As Pen
            ' Scale factors are pixels per data unit; every position below is Xo or Yo plus a data
            ' distance times one of these.
            Dim scaleX As Double = MyG.ScaleX, scaleY As Double = MyG.ScaleY
            Dim brush1 As Brush = Brushes.Black
            Dim txt As String, s1 As Double, s2 As Double, linesize As Integer

            Dim major_gridpenX As Pen, minor_gridpenX As Pen
            xaxispen = MyG.XaxisPen
            major_gridpenX = MyG.MajorGridPenX
            minor_gridpenX = MyG.MinorGridPenX
            ' xtEnd, where Y grid lines stop, uses the X span whatever the direction. E.g. Xmin =
            ' 0, Xmax = 10, scaleX = 20 puts it at Xo + 200.
            xtEnd = Xo + Math.Abs(MyG.Xmax - MyG.Xmin) * scaleX
            If MyG.ReverseX = False Then
                xt = Xo
                yt = Yo
                'Draw x-axis
                xt1 = xt + Math.Abs(MyG.Xmax - MyG.Xmin) * scaleX
                yt1 = Yo
                ' yt2 is the far side of the plot from the X axis, where X grid lines end.
                yt2 = Yo + Math.Abs(MyG.Ymax - MyG.Ymin) * scaleY
                xtEnd = xt + Math.Abs(MyG.Xmax - MyG.Xmin) * scaleX
                g.DrawLine(xaxispen, xt, yt, xt1, yt1)
                If MyG.ReverseY = False Then
                    ' The title is roughly centered by taking about 6 px per character, half of it
                    ' left of the middle; it goes below the axis normally and above it when Y is
                    ' reversed.
                    g.DrawString(MyG.Xtitle, MyFontTitle, brush1, (xt + xt1) / 2 - MyG.Xtitle.Length * 3, yt + 20)
                Else
                    g.DrawString(MyG.Xtitle, MyFontTitle, brush1, (xt + xt1) / 2 - MyG.Xtitle.Length * 3, yt - 40)
                End If

                'draw the ticks
                s1 = MyG.Xmin
                xt0 = Xo
                ' Major ticks are TickSizeX long. With ReverseY they extend below Yo and minor
                ' ticks are half that length; otherwise they extend above Yo and minor ticks use
                ' TickSizeXmin.
                If MyG.ReverseY = True Then
                    yt1 = Yo + MyG.TickSizeX
                    yt0 = Yo + MyG.TickSizeX / 2
                Else
                    yt1 = Yo - MyG.TickSizeX
                    yt0 = Yo - MyG.TickSizeXmin
                End If
                ' Major positions step from Xmin by MajorGridX, so they are measured from Xmin
                ' rather than from multiples of the step. A label is drawn wherever a major tick
                ' or grid line is.
                For Y = MyG.Xmin To MyG.Xmax Step MyG.MajorGridX
                    xt0 = Xo + (Y - MyG.Xmin) * scaleX
                    If MyG.UseMajorTickX Then g.DrawLine(xaxispen, xt0, yt, xt0, yt1)
                    If MyG.UseMajorGridX Then g.DrawLine(major_gridpenX, xt0, yt, xt0, yt2)
                    If MyG.UseMajorTickX Or MyG.UseMajorGridX Then
                        ' Label below the axis normally, above it when Y is reversed, 5 px left of
                        ' the tick.
                        txt = Math.Round(Y, 2)
                        If MyG.ReverseY = True Then
                            g.DrawString(txt, MyFont, brush1, xt0 - 5, yt - 20)
                        Else
                            g.DrawString(txt, MyFont, brush1, xt0 - 5, yt + 10)
                        End If

                    End If

                    ' Minor ticks fill each gap after a major position at MinorGridX spacing,
                    ' stopping one minor step short of the next major. E.g. Xmin = 0, Xmax = 10,
                    ' MajorGridX = 5, MinorGridX = 1: majors at 0, 5, 10, minors at 1-4 and 6-9,
                    ' none after 10. The xm <= Xmax test trims the last gap when the span is not a
                    ' whole number of majors.
                    If MyG.UseMinorTickX And Y < MyG.Xmax Then
                        For xm = Y + MyG.MinorGridX To Y + MyG.MajorGridX - MyG.MinorGridX Step MyG.MinorGridX
                            xt0 = Xo + (xm - MyG.Xmin) * scaleX
                            If xm <= MyG.Xmax Then g.DrawLine(xaxispen, xt0, yt, xt0, yt0)
                        Next xm
                    End If
                    ' Minor grid lines use the minor tick positions but span the whole plot height
                    ' to yt2.
                    If MyG.UseMinorGridX And Y < MyG.Xmax Then
                        For xm = Y + MyG.MinorGridX To Y + MyG.MajorGridX - MyG.MinorGridX Step MyG.MinorGridX
                            xt0 = Xo + (xm - MyG.Xmin) * scaleX
                            If xm <= MyG.Xmax Then g.DrawLine(minor_gridpenX, xt0, yt, xt0, yt2)
                        Next xm
                    End If
                Next Y

                'draw the yaxis
                '**********************************
            End If
            ' From here the Y axis is drawn whatever ReverseX is; xaxispen is reused to hold the Y
            ' axis pen.
            xaxispen = MyG.YaxisPen
            major_gridpenY = MyG.MajorGridPenY
            minor_gridpenY = MyG.MinorGridPenY
            ' Reversed Y: Ymax sits at Yo and positions move away from Yo as values decrease.
            If MyG.ReverseY = True Then
                xt = Xo
                yt = Yo
                'draw the y-axis
                xt1 = Xo
                yt1 = yt + Math.Abs(MyG.Ymax - MyG.Ymin) * scaleY
                g.DrawLine(xaxispen, xt, yt, xt1, yt1)
                'draw the right axis
                xt2 = Xo + (MyG.Xmax - MyG.Xmin) * scaleX
                ' The right border is drawn only when major Y grid lines are on, with the axis
                ' pen.
                If MyG.UseMajorGridY Then g.DrawLine(xaxispen, xt2, yt, xt2, yt1)

                ' A title with "(" after its first character is split onto two lines before it,
                ' e.g. "Depth (m)" becomes "Depth " and "(m)". A "(" at index 0, or none, keeps
                ' one line.
                If MyG.Ytitle.IndexOf("(") > 0 Then
                    ii = MyG.Ytitle.IndexOf("(")
                    txt = MyG.Ytitle.Substring(0, ii) + vbCrLf
                    i = MyG.Ytitle.Length
                    txt = txt + MyG.Ytitle.Substring(ii, i - ii)
                Else
                    txt = MyG.Ytitle
                End If
                ' Title sits 55 px left of the axis, at the axis's mid height.
                g.DrawString(txt, MyFontTitle, brush1, xt - 55, (yt + yt1) / 2)
                'draw the ticks
                s1 = MyG.Ymax
                yt0 = Yo
                ' xt1 and xt2 are reused as the ends of the major and minor Y ticks, which point
                ' right from the axis.
                xt1 = Xo + MyG.TickSizeY
                xt2 = Xo + MyG.TickSizeYmin
                ' Major positions step down from Ymax by MajorGridY. E.g. Ymax = 100, scaleY = 2:
                ' Y = 80 lands at Yo + (100 - 80) * 2 = Yo + 40.
                For Y = MyG.Ymax To MyG.Ymin Step -MyG.MajorGridY
                    yt0 = Yo + (MyG.Ymax - Y) * scaleY
                    If MyG.UseMajorTickY Then g.DrawLine(xaxispen, xt, yt0, xt1, yt0)
                    If MyG.UseMajorGridY Then g.DrawLine(major_gridpenY, xt, yt0, xtEnd, yt0)
                    If MyG.UseMajorTickY Or MyG.UseMajorGridY Then
                        txt = Math.Round(Y, 2)
                        ' The label is right-aligned to the axis by measuring its width plus a 5
                        ' px gap, kept to at least 10 px; the -7 roughly centres the text on the
                        ' line.
                        linesize = g.MeasureString(txt, MyFont).ToPointF.X + 5
                        linesize = Math.Max(linesize, 10)
                        g.DrawString(txt, MyFont, brush1, xt - linesize, yt0 - 7)
                    End If
                    ' Minor positions run from one minor step below each major down to one step
                    ' above the next, drawn only strictly above Ymin. E.g. MajorGridY = 20,
                    ' MinorGridY = 5 gives 95, 90, 85 below 100, and the major at Ymin gets none.
                    If MyG.UseMinorTickY And Y > MyG.Ymin Then
                        For s2 = Y - MyG.MinorGridY To Y - MyG.MajorGridY + MyG.MinorGridY Step -MyG.MinorGridY
                            If s2 > MyG.Ymin Then
                                yt0 = Yo + (MyG.Ymax - s2) * scaleY
                                g.DrawLine(xaxispen, xt, yt0, xt2, yt0)
                            End If
                        Next s2

                    End If
                    ' Minor grid lines use the same positions but run across to xtEnd.
                    If MyG.UseMinorGridY And Y > MyG.Ymin Then
                        For s2 = Y - MyG.MinorGridY To Y - MyG.MajorGridY + MyG.MinorGridY Step -MyG.MinorGridY
                            If s2 > MyG.Ymin Then
                                yt0 = Yo + (MyG.Ymax - s2) * scaleY
                                g.DrawLine(minor_gridpenY, xt, yt0, xtEnd, yt0)
                            End If

                        Next s2

                    End If
                Next Y
                '**********************************
            End If
            ' Normal Y: Ymin sits at Yo, so positions are Yo + (Y - Ymin) * scaleY, the mirror of
            ' the reversed branch; title, border and loop order are otherwise the same.
            If MyG.ReverseY = False Then
                xt = Xo
                yt = Yo
                'draw the y-axis
                xt1 = Xo
                yt1 = yt + Math.Abs(MyG.Ymax - MyG.Ymin) * scaleY
                g.DrawLine(xaxispen, xt, yt, xt1, yt1)
                'draw the right axis
                xt2 = Xo + (MyG.Xmax - MyG.Xmin) * scaleX
                If MyG.UseMajorGridY Then g.DrawLine(xaxispen, xt2, yt, xt2, yt1)

                If MyG.Ytitle.IndexOf("(") > 0 Then
                    ii = MyG.Ytitle.IndexOf("(")
                    txt = MyG.Ytitle.Substring(0, ii) + vbCrLf
                    i = MyG.Ytitle.Length
                    txt = txt + MyG.Ytitle.Substring(ii, i - ii)
                Else
                    txt = MyG.Ytitle
                End If
                g.DrawString(txt, MyFontTitle, brush1, xt - 55, (yt + yt1) / 2)
                'draw the ticks
                s1 = MyG.Ymax
                yt0 = Yo
                xt1 = Xo + MyG.TickSizeY
                xt2 = Xo + MyG.TickSizeYmin
                ' The loop still runs from Ymax down, so labels are drawn from the far end of the
                ' axis toward Yo.
                For Y = MyG.Ymax To MyG.Ymin Step -MyG.MajorGridY
                    yt0 = Yo + (Y - MyG.Ymin) * scaleY
                    If MyG.UseMajorTickY Then g.DrawLine(xaxispen, xt, yt0, xt1, yt0)
                    If MyG.UseMajorGridY Then g.DrawLine(major_gridpenY, xt, yt0, xtEnd, yt0)
                    If MyG.UseMajorTickY Or MyG.UseMajorGridY Then
                        txt = Math.Round(Y, 2)
                        txt = Math.Round(Y, 2)
                        ' Unlike the reversed branch, this label offset has no 10 px minimum.
                        linesize = g.MeasureString(txt, MyFont).ToPointF.X + 5
                        g.DrawString(txt, MyFont, brush1, xt - linesize, yt0 - 7)
                    End If
                    ' Minor ticks between majors, strictly above Ymin, mapped from Ymin.
                    If MyG.UseMinorTickY And Y > MyG.Ymin Then
                        For s2 = Y - MyG.MinorGridY To Y - MyG.MajorGridY + MyG.MinorGridY Step -MyG.MinorGridY
                            If s2 > MyG.Ymin Then
                                yt0 = Yo + (s2 - MyG.Ymin) * scaleY
                                g.DrawLine(xaxispen, xt, yt0, xt2, yt0)
                            End If
                        Next s2

                    End If
                    ' Minor grid lines at the same positions, spanning from the axis to xtEnd.
                    If MyG.UseMinorGridY And Y > MyG.Ymin Then
                        For s2 = Y - MyG.MinorGridY To Y - MyG.MajorGridY + MyG.MinorGridY Step -MyG.MinorGridY
                            If s2 > MyG.Ymin Then
                                yt0 = Yo + (s2 - MyG.Ymin) * scaleY
                                g.DrawLine(minor_gridpenY, xt, yt0, xtEnd, yt0)
                            End If
                        Next s2

                    End If

                Next Y

            End If

        End Sub
    End Module
End Namespace
