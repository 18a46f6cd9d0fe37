' Renders a graph onto a printed page: one routine draws the axes with their ticks, grids, tick
' labels and titles, another draws a data series as connected segments with optional marks and
' value labels, and two more draw single marks. All of them share one mapping from data to page
' pixels: pixel = origin + (value - reference) * scale. The scales live in the GraphSetting passed
' by reference. Auto-scaling recomputes them from the page area and stores them back, so a later
' call sees scales written by an earlier one. Xo, Yo is the origin pixel, which holds Ymin when Y
' is not reversed and Ymax when it is.
Option Explicit On
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Namespace DEEPEX2014
Partial Module MODgraphs
#Region "Print into a rectangle"

    ''' <summary>
    ''' Draws the axis frame for a plot whose origin pixel is (Xo, Yo) inside a MyWidth by myheight
    ''' area, and leaves the final scales in MyG.
    ''' </summary>
    Sub PrintGraphAxesRECT(ByRef ev As PrintPageEventArgs, ByVal Xo As Double, ByVal Yo As Integer, ByRef MyG As GraphSetting, ByRef MyWidth As Integer, ByRef myheight As Integer)
        Dim target As Graphics = ev.Graphics
        Dim pos As Integer, pose As Integer
        Dim Xp, Xm, Xf, Ym As Integer, X As Double
        Dim Ys, Ys1, Ys2 As Integer
        Dim Xscale1 As Double = MyG.ScaleX, Yscale1 As Double = MyG.ScaleY
        Dim XT1 As Integer
        Dim Y As Double, La, Lc As Integer
        Dim myfont As New Font("Arial", 12.0!, FontStyle.Bold)
        Dim mybrush As New SolidBrush(Color.Black)
        ' Auto-scale leaves a 40-pixel margin across and 50 down. Example: MyWidth 840, Xmin 0,
        ' Xmax 10 gives 800 / 10 = 80 pixels per unit.
        If MyG.UseAutoScaleX Then
            Xscale1 = (MyWidth - 40) / Math.Abs(MyG.Xmax - MyG.Xmin)
            MyG.ScaleX = Xscale1
        End If
        If MyG.UseAutoScaleY Then
            ' Page Y grows downward, so the scale is negative to plot larger values higher. With
            ' ReverseY it is positive: Ymax sits at Yo and values increase down the page.
            If (MyG.ReverseY = True) Then Yscale1 = (myheight - 50) / Math.Abs(MyG.Ymax - MyG.Ymin) Else Yscale1 = -(myheight - 50) / Math.Abs(MyG.Ymax - MyG.Ymin)
            MyG.ScaleY = Yscale1
        End If
        Dim Scale0 As Double, LaText As String, LbText As String
        Dim MyTextWidth As Integer
        ' Both scales shrink to the smaller magnitude while keeping their signs, so one unit spans
        ' the same pixels on both axes. Example: Xscale1 80 and Yscale1 -200 give Scale0 80 and
        ' Yscale1 -80.
        Scale0 = Math.Min(Math.Abs(Xscale1), Math.Abs(Yscale1))
        Xscale1 = (Scale0 * Xscale1) / Math.Abs(Xscale1)
        Yscale1 = (Scale0 * Yscale1) / Math.Abs(Yscale1)
        ' Written back so that later drawing with this MyG uses the equalised scales even when
        ' auto-scaling is off there.
        MyG.ScaleX = Xscale1
        MyG.ScaleY = Yscale1
        Dim Xpen = MyG.XaxisPen
        Dim XGridPen = MyG.MajorGridPenX
        Dim XminorGridPen = MyG.MinorGridPenX
        ' Abs of the range is used, so swapped Xmin and Xmax still give a rightward length.
        Xp = CInt(Xo + Math.Abs(MyG.Xmax - MyG.Xmin) * Xscale1)
        ' The X axis, its ticks and its grid are drawn only for an unreversed X; with ReverseX
        ' this routine draws no X axis.
        If MyG.ReverseX = False Then
            pos = CInt(Xo)
            pose = Yo
            Xf = CInt(pos + Math.Abs(MyG.Xmax - MyG.Xmin) * Xscale1)
            Ys = Yo
            Ym = CInt(Yo + Math.Abs(MyG.Ymax - MyG.Ymin) * Yscale1)
            Xp = CInt(pos + Math.Abs(MyG.Xmax - MyG.Xmin) * Xscale1)
            target.DrawLine(Xpen, pos, pose, Xf, Ys)
            ' The title is roughly centred by shifting 3 pixels per character. It goes below the
            ' axis normally, or above it when ReverseY puts the plot area under the axis.
            If (MyG.ReverseY = False) Then target.DrawString(MyG.Xtitle, myfont, mybrush, (pos + Xf) / 2 - (MyG.Xtitle.Length) * 3, pose + 20) Else target.DrawString(MyG.Xtitle, myfont, mybrush, (pos + Xf) / 2 - (MyG.Xtitle.Length) * 3, pose - 40)
            ' The bold title font is swapped for a regular 10-point one for tick labels; each swap
            ' disposes the old font, so only one is live at a time.
            myfont.Dispose()
            myfont = New Font("Arial", 10.0!, FontStyle.Regular)
            X = MyG.Xmin
            XT1 = CInt(Xo)
            ' Tick marks point into the plot area: upward from the axis normally, downward with
            ' ReverseY.
            If MyG.ReverseY Then
                Ys = Yo + MyG.TickSizeX
                Ys2 = Yo + MyG.TickSizeXmin
            Else
                Ys = Yo - MyG.TickSizeX
                Ys2 = Yo - MyG.TickSizeXmin
            End If
            Dim X2 As Double
            ' Major positions run from Xmin in MajorGridX steps, so a step that does not divide
            ' the range stops short of Xmax. Example: Xo 50, Xmin 0, Xscale1 80 puts X = 2.5 at
            ' pixel 250.
            For X = MyG.Xmin To MyG.Xmax Step MyG.MajorGridX
                XT1 = CInt(Xo + (X - MyG.Xmin) * Xscale1)
                If (MyG.UseMajorTickX) Then target.DrawLine(Xpen, XT1, pose, XT1, Ys)
                If (MyG.UseMajorGridX) Then target.DrawLine(XGridPen, XT1, pose, XT1, Ym)
                If (MyG.UseMajorTickX Or MyG.UseMajorGridX) Then
                    ' Labels are rounded to two decimals and turned into text implicitly; the -5
                    ' roughly centres short labels on the tick.
                    LaText = Math.Round(X, 2)
                    If (MyG.ReverseY) Then target.DrawString(LaText, myfont, mybrush, XT1 - 5, pose - 20) Else target.DrawString(LaText, myfont, mybrush, XT1 - 5, pose + 10)
                End If
                ' Minor ticks fill the gap after each major position and skip both ends of it.
                ' Example: major 1 and minor 0.25 give X2 = X+0.25, X+0.5, X+0.75. None is drawn
                ' past Xmax, and none follows the major tick at Xmax.
                If (MyG.UseMinorTickX And X < MyG.Xmax) Then
                    For X2 = X + MyG.MinorGridX To X + MyG.MajorGridX - MyG.MinorGridX Step MyG.MinorGridX
                        XT1 = CInt(Xo + (X2 - MyG.Xmin) * Xscale1)
                        If (X2 <= MyG.Xmax) Then target.DrawLine(Xpen, XT1, pose, XT1, Ys2)
                    Next X2
                End If
                ' Uses the same minor positions as the ticks, drawn as grid lines running to Ym,
                ' the far end of the Y range.
                If (MyG.UseMinorGridX And X < MyG.Xmax) Then
                    For X2 = X + MyG.MinorGridX To X + MyG.MajorGridX - MyG.MinorGridX Step MyG.MinorGridX
                        XT1 = CInt(Xo + (X2 - MyG.Xmin) * Xscale1)
                        If (X2 <= MyG.Xmax) Then target.DrawLine(XminorGridPen, XT1, pose, XT1, Ym)
                    Next X2
                End If
            Next X
        End If

        'y axis ReverseY=T
        Xpen = MyG.YaxisPen
        XGridPen = MyG.MajorGridPenY
        XminorGridPen = MyG.MinorGridPenY
        ' With ReverseY the origin row holds Ymax and Yscale1 is positive, so Ym runs downward to
        ' the Ymin row.
        If MyG.ReverseY Then
            pos = CInt(Xo)
            pose = Yo
            Xf = CInt(Xo)
            Ym = CInt(pose + Math.Abs(MyG.Ymax - MyG.Ymin) * Yscale1)
            target.DrawLine(Xpen, pos, pose, Xf, Ym)
            Xm = CInt(Xo + (MyG.Xmax - MyG.Xmin) * Xscale1)
            ' With the Y grid on, a vertical line in the axis pen closes the frame at the right
            ' end of the X range.
            If MyG.UseMajorGridY Then target.DrawLine(Xpen, Xm, pose, Xm, Ym)
            myfont.Dispose()
            myfont = New Font("Arial", 12.0!, FontStyle.Bold)
            ' A title with a parenthesis after its first character is split onto two lines before
            ' it, so "Depth (m)" becomes "Depth " over "(m)". An index of 0 or -1 keeps the title
            ' whole.
            Lc = MyG.Ytitle.IndexOf("(")
            If (Lc > 0) Then
                LbText = MyG.Ytitle.Substring(0, Lc) & vbCrLf
                La = MyG.Ytitle.Length
                LbText = LbText & MyG.Ytitle.Substring(Lc, La - Lc)
            Else
                LbText = MyG.Ytitle
            End If
            ' The title sits 55 pixels left of the axis, at the vertical midpoint of the Y range.
            target.DrawString(LbText, myfont, mybrush, pos - 55, (pose + Ym) / 2.0)
            Y = MyG.Ymax
            Ys1 = Yo
            myfont.Dispose()
            myfont = New Font("Arial", 10.0!, FontStyle.Regular)
            ' Xf and Xm are reused here as the right ends of the major and minor Y ticks.
            Xf = CInt(Xo + MyG.TickSizeY)
            Xm = CInt(Xo + MyG.TickSizeYmin)
            Dim Y2 As Double
            ' Ticks run from Ymax down in MajorGridY steps; the (Ymax - Y) term keeps Ymax on the
            ' origin row.
            For Y = MyG.Ymax To MyG.Ymin Step -MyG.MajorGridY
                Ym = CInt(pose + (MyG.Ymax - Y) * Yscale1)
                If MyG.UseMajorTickY Then target.DrawLine(Xpen, pos, Ym, Xf, Ym)
                ' Xp, the right end of the X axis, is set before the X axis block above. The Y
                ' grid lines run from the axis to it.
                If MyG.UseMajorGridY Then target.DrawLine(XGridPen, pos, Ym, Xp, Ym)
                If (MyG.UseMajorTickY Or MyG.UseMajorGridY) Then
                    LaText = Math.Round(Y, 2)
                    ' Label width is estimated at 7 pixels per character, with a minimum of 10, so
                    ' the text ends near the axis. Ym - 7 centres it vertically on the tick.
                    MyTextWidth = LaText.Length * 7
                    If (MyTextWidth < 10) Then MyTextWidth = 10
                    target.DrawString(LaText, myfont, mybrush, pos - MyTextWidth, Ym - 7)
                End If
                If (MyG.UseMinorTickY And Y > MyG.Ymin) Then
                    ' Minor steps go downward between major values. Example: Y 5 with major 1 and
                    ' minor 0.5 gives only Y2 = 4.5. Values below Ymin are skipped.
                    For Y2 = Y - MyG.MinorGridY To Y - MyG.MajorGridY + MyG.MinorGridY Step -MyG.MinorGridY
                        Ym = CInt(pose + (MyG.Ymax - Y2) * Yscale1)
                        If (Y2 >= MyG.Ymin) Then target.DrawLine(Xpen, pos, Ym, Xm, Ym)
                    Next Y2
                End If
                ' Minor grid lines run from the axis to Xp, at the same rows as the minor ticks.
                If (MyG.UseMinorGridY And Y > MyG.Ymin) Then
                    For Y2 = Y - MyG.MinorGridY To Y - MyG.MajorGridY + MyG.MinorGridY Step -MyG.MinorGridY
                        Ym = CInt(pose + (MyG.Ymax - Y2) * Yscale1)
                        If (Y2 >= MyG.Ymin) Then target.DrawLine(XminorGridPen, pos, Ym, Xp, Ym)
                    Next Y2
                End If
            Next Y
        End If
        'y axis ReverseY=F
        If MyG.ReverseY = False Then
            ' Unreversed Y: Yscale1 is negative, so the origin row holds Ymin and Ym climbs to the
            ' Ymax row. This block mirrors the one above except in how rows are computed.
            pos = CInt(Xo)
            pose = Yo
            Xf = CInt(Xo)
            Ym = CInt(pose + Math.Abs(MyG.Ymax - MyG.Ymin) * Yscale1)
            target.DrawLine(Xpen, pos, pose, Xf, Ym)
            Xm = CInt(Xo + (MyG.Xmax - MyG.Xmin) * Xscale1)
            If MyG.UseMajorGridY Then target.DrawLine(Xpen, Xm, pose, Xm, Ym)
            myfont.Dispose()
            myfont = New Font("Arial", 12.0!, FontStyle.Bold)
            Lc = MyG.Ytitle.IndexOf("(")
            If (Lc > 0) Then
                LbText = MyG.Ytitle.Substring(0, Lc) & vbCrLf
                La = MyG.Ytitle.Length
                LbText = LbText & MyG.Ytitle.Substring(Lc, La - Lc)
            Else
                LbText = MyG.Ytitle
            End If
            target.DrawString(LbText, myfont, mybrush, pos - 55, (pose + Ym) / 2.0)
            Y = MyG.Ymax
            Ys1 = Yo
            myfont.Dispose()
            myfont = New Font("Arial", 10.0!, FontStyle.Regular)
            Xf = CInt(Xo + MyG.TickSizeY)
            Xm = CInt(Xo + MyG.TickSizeYmin)
            Dim Y2 As Double
            For Y = MyG.Ymax To MyG.Ymin Step -MyG.MajorGridY
                ' The (Y - Ymin) term times the negative scale lifts larger values. Example: Yo
                ' 450, Ymin 0, Yscale1 -80 puts Y = 5 at row 50.
                Ym = CInt(pose + (Y - MyG.Ymin) * Yscale1)
                If MyG.UseMajorTickY Then target.DrawLine(Xpen, pos, Ym, Xf, Ym)
                If MyG.UseMajorGridY Then target.DrawLine(XGridPen, pos, Ym, Xp, Ym)
                If (MyG.UseMajorTickY Or MyG.UseMajorGridY) Then
                    LaText = Math.Round(Y, 2)
                    MyTextWidth = LaText.Length * 7
                    If (MyTextWidth < 10) Then MyTextWidth = 10
                    target.DrawString(LaText, myfont, mybrush, pos - MyTextWidth, Ym - 7)
                End If
                If (MyG.UseMinorTickY And Y > MyG.Ymin) Then
                    For Y2 = Y - MyG.MinorGridY To Y - MyG.MajorGridY + MyG.MinorGridY Step -MyG.MinorGridY
                        Ym = CInt(pose + (Y2 - MyG.Ymin) * Yscale1)
                        If (Y2 >= MyG.Ymin) Then target.DrawLine(Xpen, pos, Ym, Xm, Ym)
                    Next Y2
                End If
                If (MyG.UseMinorGridY And Y > MyG.Ymin) Then
                    For Y2 = Y - MyG.MinorGridY To Y - MyG.MajorGridY + MyG.MinorGridY Step -MyG.MinorGridY
                        Ym = CInt(pose + (Y2 - MyG.Ymin) * Yscale1)
                        If (Y2 >= MyG.Ymin) Then target.DrawLine(XminorGridPen, pos, Ym, Xp, Ym)
                    Next Y2
                End If
            Next Y
        End If
        ' Releases the last font left live by the sections above, and the brush. The pens come
        ' from MyG and are not disposed here.
        myfont.Dispose()
        mybrush.Dispose()

    End Sub
    ''' <summary>
    ''' Draws one data series, points 0 through nData of Xval and Yval, as connected segments with
    ''' optional marks and value labels, using the same pixel mapping as the axes. Any exception
    ''' inside is swallowed, so drawing simply ends at the failing point.
    ''' </summary>
    Sub PrintDataSeries(ByVal IsAuto As Boolean, ByVal Xo As Double, ByVal Yo As Double, ByVal MyWidth As Integer, ByVal MyHeight As Integer, ByRef MyD As DataSeriesSettings, ByRef MyG As GraphSetting, ByRef Xval() As Double, ByRef Yval() As Double, ByVal nData As Integer, ByRef ev As PrintPageEventArgs)
        Dim target As Graphics = ev.Graphics
        Dim count As Integer, pos As Integer, pose As Integer, Xtemp As Integer, Ytemp As Integer
        Dim Xscale1 As Double = MyG.ScaleX, Yscale1 As Double = MyG.ScaleY
        Dim D1 As Pen
        Dim Xp, Xm As Integer
        Dim mybrush As SolidBrush = New SolidBrush(Color.Black)
        Dim myfont As New Font("Arial", 8, FontStyle.Regular)
        Dim Xs As Double, Ys As Double
        Dim dl As String
        Try
            ' Same auto-scale as the axes. With LogScaleX the width is spread over log10 of the X
            ' range instead: 800 pixels over a range of 1000 gives 800 / 3, about 266.7 pixels per
            ' decade.
            If MyG.UseAutoScaleX Then
                Xscale1 = (MyWidth - 40) / Math.Abs(MyG.Xmax - MyG.Xmin)
                If MyG.LogScaleX = True Then Xscale1 = (MyWidth - 40) / Math.Log(Math.Abs(MyG.Xmax - MyG.Xmin), 10.0)
                MyG.ScaleX = Xscale1
            End If
            If MyG.UseAutoScaleY Then
                If (MyG.ReverseY = True) Then Yscale1 = (MyHeight - 50) / Math.Abs(MyG.Ymax - MyG.Ymin) Else Yscale1 = -(MyHeight - 50) / Math.Abs(MyG.Ymax - MyG.Ymin)
                MyG.ScaleY = Yscale1
            End If
            ' Scales are equalised only for a linear X, as in the axes routine; a log X keeps its
            ' own scale.
            If (MyG.UseAutoScaleX Or MyG.UseAutoScaleY) And MyG.LogScaleX = False Then
                Dim Scale0 As Double = Math.Min(Math.Abs(Xscale1), Math.Abs(Yscale1))
                Xscale1 = (Scale0 * Xscale1) / Math.Abs(Xscale1)
                Yscale1 = (Scale0 * Yscale1) / Math.Abs(Yscale1)
                MyG.ScaleX = Xscale1
                MyG.ScaleY = Yscale1
            End If
            ' Xp and Xm hold direction signs here, and Xs and Ys hold the data values placed at
            ' the origin pixel: the minimum normally, the maximum when reversed. A reversed axis
            ' therefore measures distance from its maximum.
            If MyG.ReverseX = False Then
                Xp = 1
                Xs = MyG.Xmin
            Else
                Xp = -1
                Xs = MyG.Xmax
            End If
            ' With ReverseY, sign -1 and a positive Yscale1 give Yo + (Ymax - y) * Yscale1, the
            ' same formula the axes routine uses.
            If MyG.ReverseY = False Then
                Xm = 1
                Ys = MyG.Ymin
            Else
                Xm = -1
                Ys = MyG.Ymax
            End If

            D1 = MyD.MyPen
            ' Point 0 starts the polyline. Each loop then draws a segment from the previous point
            ' to point count, so the arrays need nData + 1 entries.
            pos = CInt(Xo + (Xval(0) - Xs) * Xp * Xscale1)
            If MyG.LogScaleX = True Then
                ' Log X uses log10(x - Xs). A point equal to Xs gives negative infinity, which
                ' CInt cannot convert, so the exception is caught and nothing more is drawn.
                pos = CInt(Xo + (Math.Log((Xval(0) - Xs), 10.0)) * Xp * Xscale1)
            End If
            pose = CInt(Yo + (Yval(0) - Ys) * Xm * Yscale1)

            If MyG.LogScaleX = False Then
                ' MarkStyle 0 draws lines only; any style above 0 also puts a mark on every point,
                ' including point 0.
                If (MyD.MarkStyle = 0) Then
                    For count = 1 To nData
                        Xtemp = CInt(Xo + (Xval(count) - Xs) * Xp * Xscale1)
                        Ytemp = CInt(Yo + (Yval(count) - Ys) * Xm * Yscale1)
                        target.DrawLine(D1, pos, pose, Xtemp, Ytemp)
                        pos = Xtemp
                        pose = Ytemp
                    Next count
                End If
                If MyD.MarkStyle > 0 Then
                    ' PrintMark gets the current pixel, which at this point is still point 0.
                    PrintMark(True, pos, pose, MyWidth, MyHeight, MyD, ev)
                    For count = 1 To nData
                        Xtemp = CInt(Xo + (Xval(count) - Xs) * Xp * Xscale1)
                        Ytemp = CInt(Yo + (Yval(count) - Ys) * Xm * Yscale1)
                        target.DrawLine(D1, pos, pose, Xtemp, Ytemp)
                        PrintMark(True, Xtemp, Ytemp, MyWidth, MyHeight, MyD, ev)
                        pos = Xtemp
                        pose = Ytemp
                    Next count
                End If
                ' Labels need their own pass because pos and pose now hold the last point. Each
                ' label sits 20 pixels left of and 15 above its point, with values rounded to two
                ' decimals.
                If (MyD.ShowXvalues = True And MyD.ShowYvalues = True) Then
                    For count = 0 To nData
                        pos = CInt(Xo + (Xval(count) - Xs) * Xp * Xscale1)
                        pose = CInt(Yo + (Yval(count) - Ys) * Xm * Yscale1)
                        dl = "(" & Math.Round(Xval(count), 2) & "," & Math.Round(Yval(count), 2) & ")"
                        target.DrawString(dl, myfont, mybrush, pos - 20, pose - 15)
                    Next count
                Else
                    If (MyD.ShowXvalues = False And MyD.ShowYvalues = True) Then
                        For count = 0 To nData
                            pos = CInt(Xo + (Xval(count) - Xs) * Xp * Xscale1)
                            pose = CInt(Yo + (Yval(count) - Ys) * Xm * Yscale1)
                            dl = CStr(Math.Round(Yval(count), 2))
                            target.DrawString(dl, myfont, mybrush, pos - 20, pose - 15)
                        Next count
                    Else
                        If (MyD.ShowXvalues = True And MyD.ShowYvalues = False) Then
                            For count = 0 To nData
                                pos = CInt(Xo + (Xval(count) - Xs) * Xp * Xscale1)
                                pose = CInt(Yo + (Yval(count) - Ys) * Xm * Yscale1)
                                dl = (Math.Round(Xval(count), 2)).ToString()
                                target.DrawString(dl, myfont, mybrush, pos - 20, pose - 15)
                            Next count
                        Else
                            'don't show values
                        End If
                    End If
                End If
            Else
                'logscaleX
                If (MyD.MarkStyle = 0) Then
                    ' The log branch mirrors the linear one; only the X pixel comes from log10(x -
                    ' Xs).
                    For count = 1 To nData
                        Xtemp = CInt(Xo + Math.Log((Xval(count) - Xs), 10.0) * Xp * Xscale1)
                        Ytemp = CInt(Yo + (Yval(count) - Ys) * Xm * Yscale1)
                        target.DrawLine(D1, pos, pose, Xtemp, Ytemp)
                        pos = Xtemp
                        pose = Ytemp
                    Next count
                End If
                If MyD.MarkStyle > 0 Then
                    PrintMark(True, pos, pose, MyWidth, MyHeight, MyD, ev)
                    For count = 1 To nData
                        Xtemp = CInt(Xo + Math.Log((Xval(count) - Xs), 10.0) * Xp * Xscale1)
                        Ytemp = CInt(Yo + (Yval(count) - Ys) * Xm * Yscale1)
                        target.DrawLine(D1, pos, pose, Xtemp, Ytemp)
                        PrintMark(True, Xtemp, Ytemp, MyWidth, MyHeight, MyD, ev)
                        pos = Xtemp
                        pose = Ytemp
                    Next count
                End If

                If (MyD.ShowXvalues = True And MyD.ShowYvalues = True) Then
                    For count = 0 To nData
                        pos = CInt(Xo + Math.Log((Xval(count) - Xs), 10.0) * Xp * Xscale1)
                        pose = CInt(Yo + (Yval(count) - Ys) * Xm * Yscale1)
                        dl = "(" & Math.Round(Xval(count), 2) & "," & Math.Round(Yval(count), 2) & ")"
                        target.DrawString(dl, myfont, mybrush, pos - 20, pose - 15)
                    Next count
                Else
                    If (MyD.ShowXvalues = False And MyD.ShowYvalues = True) Then
                        For count = 0 To nData
                            pos = CInt(Xo + Math.Log((Xval(count) - Xs), 10.0) * Xp * Xscale1)
                            pose = CInt(Yo + (Yval(count) - Ys) * Xm * Yscale1)
                            dl = CStr(Math.Round(Yval(count), 2))
                            target.DrawString(dl, myfont, mybrush, pos - 20, pose - 15)
                        Next count
                    Else
                        If (MyD.ShowXvalues = True And MyD.ShowYvalues = False) Then
                            For count = 0 To nData
                                pos = CInt(Xo + Math.Log((Xval(count) - Xs), 10.0) * Xp * Xscale1)
                                pose = CInt(Yo + (Yval(count) - Ys) * Xm * Yscale1)
                                dl = (Math.Round(Xval(count), 2)).ToString()
                                target.DrawString(dl, myfont, mybrush, pos - 20, pose - 15)
                            Next count
                        Else
                            'don't show values
                        End If
                    End If
                End If

            End If
        Catch ex As Exception
        End Try
        ' Placed after the Try block so the font and brush are released even when drawing stopped
        ' on an exception. D1 comes from MyD and is left alone.
        myfont.Dispose()
        mybrush.Dispose()
    End Sub
    ''' <summary>
    ''' Draws one mark and an optional value label at (Xval, Yval), but only when the point lies
    ''' inside Xmin..Xmax and Ymin..Ymax. Points outside draw nothing, and so does every point when
    ''' Xmin &gt; Xmax or Ymin &gt; Ymax.
    ''' </summary>
    Sub PrintMarkAtXY(ByRef target As PrintPageEventArgs, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyD1 As DataSeriesSettings, ByRef MyG As GraphSetting, ByVal Xval As Double, ByVal Yval As Double, ByRef MyWidth As Integer, ByRef MyHeight As Integer)
        Dim g As Graphics = target.Graphics
        Dim MyBrush As New SolidBrush(Color.Empty)
        ' The label text is drawn with this brush, so it takes the series background colour.
        MyBrush.Color = MyD1.BackColor
        Dim YT As String
        Dim Xscale1 As Double = MyG.ScaleX, Yscale1 As Double = MyG.ScaleY, pos, pose As Integer
        Dim Ys As Double, Xs As Double
        Dim myfont As New Font("Arial", 8, FontStyle.Regular)
        Dim X0tri, Y0tri As Integer
        If (Xval <= MyG.Xmax And Xval >= MyG.Xmin And Yval <= MyG.Ymax And Yval >= MyG.Ymin) Then
            Try
                ' Auto-scale here sets each axis on its own, without the equalising step used by
                ' the other two routines.
                If MyG.UseAutoScaleX Then
                    Xscale1 = (MyWidth - 40) / Math.Abs(MyG.Xmax - MyG.Xmin)
                    MyG.ScaleX = Xscale1
                End If
                If MyG.UseAutoScaleY Then
                    If (MyG.ReverseY = True) Then Yscale1 = (MyHeight - 50) / Math.Abs(MyG.Ymax - MyG.Ymin) Else Yscale1 = -(MyHeight - 50) / Math.Abs(MyG.Ymax - MyG.Ymin)
                    MyG.ScaleY = Yscale1
                End If
                ' pos and pose hold direction signs here, not pixels, as Xp and Xm do in
                ' PrintDataSeries.
                If MyG.ReverseX = False Then
                    pos = 1
                    Xs = MyG.Xmin
                Else
                    pos = -1
                    Xs = MyG.Xmax
                End If
                If MyG.ReverseY = False Then
                    pose = 1
                    Ys = MyG.Ymin
                Else
                    pose = -1
                    Ys = MyG.Ymax
                End If
                ' Example: Xo 50, Xmin 0, Xscale1 80 and Xval 2 give X0tri 210.
                X0tri = CInt(Xo + (Xval - Xs) * pos * Xscale1)
                Y0tri = CInt(Yo + (Yval - Ys) * pose * Yscale1)
                If (MyD1.MarkStyle = 0) Then
                End If
                If (MyD1.MarkStyle > 0) Then
                    DrawMark(g, X0tri, Y0tri, MyD1)
                End If
                If (MyD1.ShowXvalues = True And MyD1.ShowYvalues = True) Then
                    X0tri = CInt(Xo + (Xval - Xs) * pos * Xscale1)
                    Y0tri = CInt(Yo + (Yval - Ys) * pose * Yscale1)
                    ' Labels that show a Y value use three decimals; the X-only label uses two.
                    YT = "(" & Math.Round(Xval, 3) & "," & Math.Round(Yval, 3) & ")"
                    g.DrawString(YT, myfont, MyBrush, X0tri - 20, Y0tri - 15)
                Else
                    If (MyD1.ShowXvalues = False And MyD1.ShowYvalues = True) Then
                        X0tri = CInt(Xo + (Xval - Xs) * pos * Xscale1)
                        Y0tri = CInt(Yo + (Yval - Ys) * pose * Yscale1)
                        YT = Math.Round(Yval, 3)
                        g.DrawString(YT, myfont, MyBrush, X0tri - 20, Y0tri - 15)
                    Else
                        If (MyD1.ShowXvalues = True And MyD1.ShowYvalues = False) Then
                            X0tri = CInt(Xo + (Xval - Xs) * pos * Xscale1)
                            Y0tri = CInt(Yo + (Yval - Ys) * pose * Yscale1)
                            YT = (Math.Round(Xval, 2)).ToString()
                            g.DrawString(YT, myfont, MyBrush, X0tri - 20, Y0tri - 15)
                        Else
                            'don't show values
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Draws one marker of MarkSize pixels centred on pixel (Xo, Yo): style 1 is a plus, 2 a cross,
    ''' 3 a square, 4 a circle and 5 a triangle; other styles draw nothing. With UseBackColor set,
    ''' the shape area is filled with BackColor before the outline is drawn in ForeColor.
    ''' </summary>
    Sub PrintMark(ByVal IsAuto As Boolean, ByVal Xo As Integer, ByVal Yo As Integer, ByVal MyWidth As Integer, ByVal MyHeight As Integer, ByRef MyD1 As DataSeriesSettings, ByRef ev As PrintPageEventArgs)
        Dim target As Graphics = ev.Graphics
        Dim n As Integer = MyD1.MarkSize, x0, y0, x1, y1, x2, y2 As Integer
        Dim scale As Integer = 1
        Dim myPen As New Pen(Color.Black)
        Dim MyBrush As New SolidBrush(Color.Empty)
        MyBrush.Color = MyD1.BackColor
        myPen.Width = 1.0F
        myPen.DashStyle = Drawing2D.DashStyle.Solid
        myPen.Color = MyD1.ForeColor
        Select Case MyD1.MarkStyle
            ' Style 0 returns early, so the pen and brush are disposed here instead of at the end.
            Case 0
                myPen.Dispose()
                MyBrush.Dispose()
                Exit Sub
            Case 1 'plus
                ' Size 6 at Xo 100 gives x0 97 and x1 103. For odd sizes CInt rounds half to even,
                ' so with size 5, 97.5 becomes 98 and 102.5 becomes 102.
                x0 = CInt(Xo - scale * n / 2)
                y0 = CInt(Yo - scale * n / 2)
                If (MyD1.UseBackColor = True) Then target.FillRectangle(MyBrush, x0, y0, n, n)
                x1 = CInt(Xo + scale * n / 2)
                y1 = CInt(Yo + scale * n / 2)
                target.DrawLine(myPen, Xo, y0, Xo, y1)
                target.DrawLine(myPen, x0, Yo, x1, Yo)
            Case 2 ' cross
                x0 = CInt(Xo - scale * n / 2)
                y0 = CInt(Yo - scale * n / 2)
                x1 = CInt(Xo + scale * n / 2)
                y1 = CInt(Yo + scale * n / 2)
                If (MyD1.UseBackColor = True) Then target.FillRectangle(MyBrush, x0, y0, n, n)
                target.DrawLine(myPen, x0, y0, x1, y1)
                target.DrawLine(myPen, x0, y1, x1, y0)
            Case 3 ' square
                x0 = CInt(Xo - scale * n / 2)
                y0 = CInt(Yo - scale * n / 2)
                If (MyD1.UseBackColor = True) Then target.FillRectangle(MyBrush, x0, y0, n, n)
                target.DrawRectangle(myPen, x0, y0, n, n)
            Case 4 ' circle
                x0 = CInt(Xo - scale * n / 2)
                y0 = CInt(Yo - scale * n / 2)
                If (MyD1.UseBackColor = True) Then target.FillEllipse(MyBrush, x0, y0, n, n)
                target.DrawEllipse(myPen, x0, y0, n, n)
            Case 5 ' triangle
                ' The apex is at the top and the base at the bottom. All three AddLine calls go
                ' into one figure, and the path joins each new segment's start to the previous
                ' end, which still traces the triangle's edges.
                Dim path As New GraphicsPath
                x0 = Xo
                y0 = CInt(Yo - scale * n / 2)
                x1 = CInt(Xo - scale * n / 2)
                y1 = CInt(Yo + scale * n / 2)
                path.AddLine(x0, y0, x1, y1)
                x2 = CInt(Xo + scale * n / 2)
                y2 = CInt(Yo + scale * n / 2)
                path.AddLine(x0, y0, x2, y2)
                path.AddLine(x1, y1, x2, y2)
                If (MyD1.UseBackColor = True) Then target.FillPath(MyBrush, path)
                target.DrawPath(myPen, path)
                path.Dispose()
        End Select
        ' Reached by styles 1 to 5 and by any unlisted style.
        myPen.Dispose()
        MyBrush.Dispose()
    End Sub

#End Region
End Module
End Namespace
