' Draws X‑Y graphs onto a GDI+ Graphics surface. Two overloads of DrawDataSeriesGR turn data
' values into pixels and draw a polyline, optional markers and optional value labels; one takes
' parallel arrays and the other a list of Dpoint. DrawGraphAxesGR draws the axes, their titles,
' tick marks, tick labels and grid lines. Every routine maps a value v to a pixel as origin + (v −
' reference) × direction × scale. When auto scale is on, each routine recomputes ScaleX and ScaleY
' and writes them back into the shared GraphSetting. The axis routine uses fixed 40 and 50 pixel
' margins, while the series routines use XSP and YSP, so whichever runs last decides the stored
' scale.
Imports System.Drawing.Drawing2D
Namespace DEEPEX2014
Partial Module MODgraphs


    ''' <summary>
    ''' Takes parallel Xval and Yval arrays. The loops run from 1 to nData inclusive, so nData is
    ''' the last index and both arrays need nData + 1 elements. The whole body sits in a Try with an
    ''' empty Catch. A bad index, a log of a non‑positive X or a coordinate that cannot become an
    ''' Integer stops drawing at that point without any error, and the lines already drawn stay on
    ''' the surface.
    ''' </summary>
    Public Sub DrawDataSeriesGR(ByRef g As Graphics, ByRef MyWidth As Integer, ByRef MyHeight As Integer, Xo As Double, Yo As Double, ByRef MyD As DataSeriesSettings, ByRef MyG As GraphSetting, ByRef Xval As Double(), ByRef Yval As Double(), ByVal nData As Integer, ByRef XSP As Integer, ByRef YSP As Integer, ByRef MyFont As Font)


        ' ScaleY is negative for a normal upward Y axis, because GDI+ y grows downward. It is
        ' positive when ReverseY is set.
        Dim ScaleX, ScaleY As Double 'number of pixel per unit of measure
        Dim x1, x2, y1, y2 As Integer 'coordinates of the point on the graph
        Dim i As Integer

        ScaleX = MyG.ScaleX
        ScaleY = MyG.ScaleY
        Dim xd As Integer
        Dim yd As Integer
        Dim Xdmin, Ydmin As Double
        Dim rescur As String
        Dim brush As New SolidBrush(Color.Black)
        ' The log X axis starts at log10(Xmin) only when Xmin is at least 10; otherwise the offset
        ' is 0 and the axis starts at 1. Example: Xmin 100, Xmax 10000 and 600 free pixels give an
        ' offset of 2 and a ScaleX of 600 / (4 − 2) = 300 pixels per decade, so X = 1000 lands at
        ' Xo + 300.
        Dim MyLogXascale As Double = 0.0
        If MyG.Xmin >= 10 Then
            MyLogXascale = Math.Log(MyG.Xmin, 10)
        End If
        'if autoscalex,aytoscaley
        Try

            If MyG.UseAutoScaleX = True Then
                ' The free width between the origin and the right margin XSP is spread over the X
                ' range. If Xmax equals Xmin, the scale becomes infinite, the Integer conversion
                ' of a coordinate then throws, and the Catch leaves the graph empty.
                ScaleX = (MyWidth - Xo - XSP) / (Math.Abs(MyG.Xmax - MyG.Xmin))
                If MyG.LogScaleX Then
                    ScaleX = (MyWidth - Xo - XSP) / (Math.Log(MyG.Xmax, 10) - MyLogXascale)
                End If
                ' MyG is passed ByRef, so the caller's settings keep this scale for later drawing
                ' calls.
                MyG.ScaleX = ScaleX
            End If
            If MyG.UseAutoScaleY = True Then
                If MyG.ReverseY Then


                    ' With a reversed Y axis, Ymax sits at Yo and values grow downward toward
                    ' MyHeight − YSP, so the scale is positive.
                    ScaleY = (MyHeight - Yo - YSP) / (Math.Abs(MyG.Ymax - MyG.Ymin))
                Else
                    ' Normal Y uses the space above Yo, and the result is negative. Example: Yo
                    ' 400, YSP 50, Ymin 0 and Ymax 10 give −350 / 10 = −35, so Y = 10 maps to 400
                    ' − 350 = 50.
                    ScaleY = (0 - (Yo - YSP)) / (Math.Abs(MyG.Ymax - MyG.Ymin))
                End If
                MyG.ScaleY = ScaleY
            End If

            ' A reversed X axis measures from Xmax with direction −1, so Xmax sits at Xo and
            ' smaller values move right. Example: range 0–10, ScaleX 60, X = 2 gives Xo + (2 − 10)
            ' × −1 × 60 = Xo + 480.
            If MyG.ReverseX Then
                xd = -1
                Xdmin = MyG.Xmax
            Else
                xd = 1
                Xdmin = MyG.Xmin
            End If

            ' A reversed Y axis measures from Ymax with direction −1. Together with the positive
            ' scale, this puts Ymax at Yo and Ymin at the bottom.
            If MyG.ReverseY Then
                yd = -1
                Ydmin = MyG.Ymax
            Else
                yd = 1
                Ydmin = MyG.Ymin
            End If


            ' The pen is owned by the series settings and is not disposed here.
            Dim currentPen As Pen = MyD.MyPen
            'Select initial point
            x1 = Xo + (Xval(0) - Xdmin) * xd * ScaleX
            If MyG.LogScaleX Then
                x1 = Xo + (Math.Log(Xval(0), 10) - MyLogXascale) * xd * ScaleX
            End If
            y1 = Yo + (Yval(0) - Ydmin) * yd * ScaleY
            ' In the linear X branch, the log result above is not used and every X goes through
            ' the reference and direction values.
            If MyG.LogScaleX = False Then
                ' Without markers, only the polyline is drawn. When nData is 0, the loop body
                ' never runs and nothing appears.
                If MyD.MarkStyle = MyMarkStyle.Empty Then
                    For i = 1 To nData
                        x2 = Xo + (Xval(i) - Xdmin) * xd * ScaleX
                        y2 = Yo + (Yval(i) - Ydmin) * yd * ScaleY
                        g.DrawLine(currentPen, x1, y1, x2, y2)

                        x1 = x2
                        y1 = y2
                    Next
                End If

                ' In this overload, the connecting line is drawn whenever markers are drawn. A
                ' marker goes on the starting point first, then one on each later point after its
                ' segment, so markers sit on top of the lines.
                If MyD.MarkStyle > 0 Then
                    Call DrawMarkGR(g, MyWidth, MyHeight, x1, y1, MyD)
                    For i = 1 To nData
                        x2 = Xo + (Xval(i) - Xdmin) * xd * ScaleX
                        y2 = Yo + (Yval(i) - Ydmin) * yd * ScaleY
                        g.DrawLine(currentPen, x1, y1, x2, y2)
                        Call DrawMarkGR(g, MyWidth, MyHeight, x2, y2, MyD)
                        x1 = x2
                        y1 = y2
                    Next
                End If

                ' The label loops start at 0 so the first point is labelled too, and they reuse x1
                ' and y1 because line drawing is finished. Text goes 20 pixels left of and 15
                ' pixels above the point, with values rounded to 2 decimals in the current
                ' culture's number format.
                If MyD.ShowXvalues And MyD.ShowYvalues Then
                    For i = 0 To nData

                        x1 = Xo + (Xval(i) - Xdmin) * xd * ScaleX
                        y1 = Yo + (Yval(i) - Ydmin) * yd * ScaleY
                        rescur = "(" & CStr(Math.Round(Xval(i), 2)) & "," & CStr(Math.Round(Yval(i), 2)) & ")"
                        g.DrawString(rescur, MyFont, brush, x1 - 20, y1 - 15)

                    Next
                Else
                    ' Y‑only labels, for the case where only ShowYvalues is set.
                    If Not MyD.ShowXvalues And MyD.ShowYvalues Then
                        For i = 0 To nData
                            x1 = Xo + (Xval(i) - Xdmin) * xd * ScaleX
                            y1 = Yo + (Yval(i) - Ydmin) * yd * ScaleY

                            rescur = CStr(Math.Round(Yval(i), 2))
                            g.DrawString(rescur, MyFont, brush, x1 - 20, y1 - 15)



                        Next

                    Else
                        ' X‑only labels, for the case where only ShowXvalues is set.
                        If MyD.ShowXvalues And Not MyD.ShowYvalues Then
                            For i = 0 To nData
                                x1 = Xo + (Xval(i) - Xdmin) * xd * ScaleX
                                y1 = Yo + (Yval(i) - Ydmin) * yd * ScaleY
                                rescur = Math.Round(Xval(i), 2).ToString
                                g.DrawString(rescur, MyFont, brush, x1 - 20, y1 - 15)

                            Next
                        Else
                            'do nothing
                        End If

                    End If

                End If


            Else

                ' The log X branch repeats the linear logic but places X at (log10(X) − offset) ×
                ' direction × ScaleX and ignores Xdmin. An X of zero or below yields an invalid
                ' coordinate, and the Catch ends drawing there.
                If MyD.MarkStyle = MyMarkStyle.Empty Then
                    For i = 1 To nData
                        x2 = Xo + (Math.Log(Xval(i), 10) - MyLogXascale) * xd * ScaleX
                        y2 = Yo + (Yval(i) - Ydmin) * yd * ScaleY

                        g.DrawLine(currentPen, x1, y1, x2, y2)
                        x1 = x2
                        y1 = y2
                    Next
                End If

                If MyD.MarkStyle > 0 Then
                    Call DrawMarkGR(g, MyWidth, MyHeight, x1, y1, MyD)
                    For i = 1 To nData
                        x2 = Xo + (Math.Log(Xval(i), 10) - MyLogXascale) * xd * ScaleX
                        y2 = Yo + (Yval(i) - Ydmin) * yd * ScaleY
                        g.DrawLine(currentPen, x1, y1, x2, y2)
                        Call DrawMarkGR(g, MyWidth, MyHeight, x2, y2, MyD)
                        x1 = x2
                        y1 = y2

                    Next

                End If

                If MyD.ShowXvalues And MyD.ShowYvalues Then
                    For i = 0 To nData

                        x1 = Xo + (Math.Log(Xval(i), 10) - MyLogXascale) * xd * ScaleX
                        y1 = Yo + (Yval(i) - Ydmin) * yd * ScaleY
                        rescur = "(" & CStr(Math.Round(Xval(i), 2)) & "," & CStr(Math.Round(Yval(i), 2)) & ")"
                        g.DrawString(rescur, MyFont, brush, x1 - 20, y1 - 15)

                    Next
                Else
                    If Not MyD.ShowXvalues And MyD.ShowYvalues Then
                        For i = 0 To nData
                            x1 = Xo + (Math.Log(Xval(i), 10) - MyLogXascale) * xd * ScaleX
                            y1 = Yo + (Yval(i) - Ydmin) * yd * ScaleY
                            rescur = CStr(Math.Round(Yval(i), 2))
                            g.DrawString(rescur, MyFont, brush, x1 - 20, y1 - 15)
                        Next
                    Else
                        If MyD.ShowXvalues And Not MyD.ShowYvalues Then
                            For i = 0 To nData
                                x1 = Xo + (Math.Log(Xval(i), 10) - MyLogXascale) * xd * ScaleX
                                y1 = Yo + (Yval(i) - Ydmin) * yd * ScaleY
                                rescur = Math.Round(Xval(i), 2).ToString
                                g.DrawString(rescur, MyFont, brush, x1 - 20, y1 - 15)

                            Next
                        Else
                            'do nothing
                        End If

                    End If

                End If

            End If
        Catch ex As Exception

        End Try
        ' The brush is disposed after the Try, so it is released even when an exception was
        ' swallowed.
        brush.Dispose()


    End Sub

    ''' <summary>
    ''' Draws a linear X axis along y = Yo and a Y axis starting at Yo, using the pens, grid steps
    ''' and tick sizes in MyG. LogScaleX is not consulted. The auto scales use fixed margins of 40
    ''' pixels on the right and 50 pixels on Y. There is no Try here, so exceptions reach the
    ''' caller.
    ''' </summary>
    Public Sub DrawGraphAxesGR(ByRef g As Graphics, ByRef MyWidth As Integer, ByRef MyHeight As Integer, Xo As Double, Yo As Integer, ByRef MyG As GraphSetting, ByRef MyFontTitle As Font, ByRef MyFont As Font)

        Dim ScaleX, ScaleY As Double 'number of pixel per unit of measure
        Dim i As Integer
        Dim j As Integer
        ' Holds the y pixel where minor X ticks end.
        Dim spazio As Integer
        ScaleX = MyG.ScaleX
        ScaleY = MyG.ScaleY
        Dim ixaxis1, ixaxis2, jyaxis1, jyaxis2, dyval As Integer
        Dim dxval As Integer
        Dim yval, xval, xvalmin, yvalmin As Double
        Dim rescur As String
        Dim brush As New SolidBrush(Color.Black)

        If MyG.UseAutoScaleX = True Then
            ' Uses a fixed 40 pixel right margin, unlike the XSP margin of the series routines.
            ScaleX = (MyWidth - Xo - 40) / (Math.Abs(MyG.Xmax - MyG.Xmin))
            MyG.ScaleX = ScaleX
        Else
            ScaleX = MyG.ScaleX
        End If
        If MyG.UseAutoScaleY = True Then
            If MyG.ReverseY Then
                ' Uses the same sign rule as the series routines, with a fixed 50 pixel margin:
                ' positive downward when reversed, negative upward otherwise.
                ScaleY = (MyHeight - Yo - 50) / (Math.Abs(MyG.Ymax - MyG.Ymin))
            Else
                ScaleY = (0 - (Yo - 50)) / (Math.Abs(MyG.Ymax - MyG.Ymin))
            End If
            MyG.ScaleY = ScaleY
        Else
            ScaleY = MyG.ScaleY
        End If
        'X axes
        Dim h1sc As Integer = CInt(Xo + Math.Abs(MyG.Xmax - MyG.Xmin) * ScaleX)
        Dim v1sc As Integer
        Dim majorGridPen, minorgridpen, xaxispen As Pen
        xaxispen = MyG.XaxisPen
        majorGridPen = MyG.MajorGridPenX
        minorgridpen = MyG.MinorGridPenX
        Dim fg As Double
        ' Nothing for X is drawn when ReverseX is set. h1sc, the right end of the horizontal Y
        ' grid lines, is set above and again in this branch.
        If Not MyG.ReverseX Then

            ixaxis1 = Xo ''X coordinate of first point
            jyaxis1 = Yo ''Y coordinate of first point
            ixaxis2 = ixaxis1 + Math.Abs(MyG.Xmax - MyG.Xmin) * ScaleX ''X coordinate of second point
            jyaxis2 = Yo 'non commenta
            ' This is the far end of the vertical X grid lines. With a negative ScaleY it lies
            ' above Yo, and with a reversed Y it lies below.
            v1sc = Yo + Math.Abs(MyG.Ymax - MyG.Ymin) * ScaleY
            h1sc = ixaxis1 + Math.Abs(MyG.Xmax - MyG.Xmin) * ScaleX

            g.DrawLine(xaxispen, ixaxis1, jyaxis1, ixaxis2, jyaxis2)

            'write x axes title
            If Not MyG.ReverseY Then
                ' The title is roughly centred by assuming 3 pixels per half character. It goes 20
                ' pixels below the axis for normal Y, and 40 pixels above it when Y is reversed,
                ' because the plot then lies below the axis.
                g.DrawString(MyG.Xtitle, MyFontTitle, brush, (ixaxis1 + ixaxis2) / 2 - MyG.Xtitle.Length * 3, CInt(jyaxis1 + 20))
            Else
                g.DrawString(MyG.Xtitle, MyFontTitle, brush, (ixaxis1 + ixaxis2) / 2 - MyG.Xtitle.Length * 3, CInt(jyaxis1 - 40))
            End If
            'write the ticks on x axes
            xvalmin = MyG.Xmin

            ' Tick ends point into the plot area: downward from Yo when Y is reversed, upward
            ' otherwise. The same holds for the shorter minor ticks in spazio.
            i = CInt(Xo)
            If MyG.ReverseY Then
                j = Yo + MyG.TickSizeX
                spazio = CInt(Yo + MyG.TickSizeXmin)
            Else
                j = Yo - MyG.TickSizeX
                spazio = Yo - MyG.TickSizeXmin
            End If
            ' Major positions run Xmin, Xmin + MajorGridX, and so on while the value is at most
            ' Xmax. MajorGridX must be positive. Example: range 0–10 with step 2 gives 0, 2, 4, 6,
            ' 8, 10. Floating‑point accumulation can push the last step just past Xmax so that it
            ' is skipped.
            For xval = MyG.Xmin To MyG.Xmax Step MyG.MajorGridX

                ixaxis1 = Xo + (xval - MyG.Xmin) * ScaleX
                If MyG.UseMajorTickX Then
                    g.DrawLine(xaxispen, ixaxis1, jyaxis1, ixaxis1, j)
                End If
                If MyG.UseMajorGridX Then
                    g.DrawLine(majorGridPen, ixaxis1, jyaxis1, ixaxis1, v1sc)
                End If

                ' A value label is written under each major position when either ticks or grid are
                ' on. It sits 5 pixels left, and 10 pixels below or 20 pixels above the axis.
                If MyG.UseMajorTickX Or MyG.UseMajorGridX Then
                    rescur = CStr(Math.Round(xval, 2))
                    If Not MyG.ReverseY Then
                        g.DrawString(rescur, MyFont, brush, CInt(ixaxis1 - 5), jyaxis1 + 10)
                    Else
                        g.DrawString(rescur, MyFont, brush, CInt(ixaxis1 - 5), jyaxis1 - 20)
                    End If
                End If

                'minor tick

                If (MyG.UseMinorTickX And xval < MyG.Xmax) Then
                    ' Minor positions fill the gap after each major position. Example: major 2,
                    ' minor 0.5, xval 4 gives 4.5, 5, 5.5. The xval < Xmax test skips the last
                    ' major position, and fg <= Xmax clips the minor positions when Xmax is not on
                    ' a major step.
                    For fg = xval + MyG.MinorGridX To xval + MyG.MajorGridX - MyG.MinorGridX Step MyG.MinorGridX
                        ixaxis1 = Xo + (fg - MyG.Xmin) * ScaleX
                        If fg <= MyG.Xmax Then
                            g.DrawLine(xaxispen, ixaxis1, jyaxis1, ixaxis1, spazio)
                        End If
                    Next

                End If


                ' Minor grid lines use the same positions as the minor ticks but run the full plot
                ' height up to v1sc.
                If (MyG.UseMinorGridX And xval < MyG.Xmax) Then

                    For fg = xval + MyG.MinorGridX To xval + MyG.MajorGridX - MyG.MinorGridX Step MyG.MinorGridX
                        If fg <= MyG.Xmax Then
                            ixaxis1 = Xo + (fg - MyG.Xmin) * ScaleX
                            g.DrawLine(minorgridpen, ixaxis1, jyaxis1, ixaxis1, v1sc)
                        End If
                    Next
                End If
            Next
        End If
        'Y axes
        xaxispen = MyG.YaxisPen
        ' From here the xaxispen variable holds the Y axis pen, and the grid pens switch to the Y
        ' versions.
        majorGridPen = MyG.MajorGridPenY
        minorgridpen = MyG.MinorGridPenY
        ' With a reversed Y axis, the Y axis runs down from Yo, with Ymax at the top.
        If MyG.ReverseY Then
            ixaxis1 = Xo 'X coordinate of first point
            jyaxis1 = Yo ''Y coordinate of first point
            ixaxis2 = Xo ''X coordinate of second point
            jyaxis2 = Yo + Math.Abs(MyG.Ymax - MyG.Ymin) * ScaleY
            g.DrawLine(xaxispen, ixaxis1, jyaxis1, ixaxis2, jyaxis2)
            ' When the major Y grid is on, a closing vertical line is drawn at the right end of
            ' the X range with the axis pen.
            dxval = Xo + (MyG.Xmax - MyG.Xmin) * ScaleX
            If MyG.UseMajorGridY Then
                g.DrawLine(xaxispen, dxval, jyaxis1, dxval, jyaxis2)
            End If


            'write y axes title
            Dim idxDim As Integer = MyG.Ytitle.IndexOf("(")
            ' The Y title is split before its first "(" so a unit goes on a second line, e.g.
            ' "Depth (m)" becomes "Depth " and "(m)". A title starting with "(" or lacking one
            ' stays on one line.
            Dim titleText As String
            If idxDim > 0 Then
                titleText = MyG.Ytitle.Substring(0, idxDim) & vbCrLf
                Dim lun As Integer = MyG.Ytitle.Length
                titleText = titleText & MyG.Ytitle.Substring(idxDim, lun - idxDim)
            Else
                titleText = MyG.Ytitle
            End If

            'write y axes title
            g.DrawString(titleText, MyFontTitle, brush, CInt(ixaxis1 - 55), (jyaxis1 + jyaxis2) / 2)
            'write the ticks on y axes

            yvalmin = MyG.Ymax
            j = Yo

            ' Major Y ticks extend right of the axis by TickSizeY, and minor ones by TickSizeYmin.
            ixaxis2 = CInt(Xo + MyG.TickSizeY)
            dxval = CInt(Xo + MyG.TickSizeYmin)
            ' Walks from Ymax down to Ymin in MajorGridY steps. MajorGridY must be positive.
            For yval = MyG.Ymax To MyG.Ymin Step -MyG.MajorGridY

                ' Measures from Ymax, so Ymax sits at Yo. Example: Ymax 100, yval 80, ScaleY 3
                ' gives Yo + 60.
                jyaxis1 = CInt(Yo + (MyG.Ymax - yval) * ScaleY)

                If MyG.UseMajorTickY Then g.DrawLine(xaxispen, ixaxis1, jyaxis1, ixaxis2, jyaxis1)
                If MyG.UseMajorGridY Then g.DrawLine(majorGridPen, ixaxis1, jyaxis1, h1sc, jyaxis1)

                If MyG.UseMajorTickY Or MyG.UseMajorGridY Then
                    rescur = CStr(Math.Round(yval, 2))
                    ' The label width is estimated at 7 pixels per character plus 7 so the text
                    ' ends left of the axis. Example: "12.5" is shifted 35 pixels left, and the −7
                    ' centres it on the tick.
                    dyval = rescur.Length * 7 + 7
                    dyval = Math.Max(dyval, 10)
                    g.DrawString(rescur, MyFont, brush, CInt(ixaxis1 - dyval), jyaxis1 - 7)
                End If


                ' Minor positions step down from each major value. Example: yval 80, major 20,
                ' minor 5 gives 75, 70, 65. Positions below Ymin are dropped.
                If (MyG.UseMinorTickY And yval > MyG.Ymin) Then

                    For fg = yval - MyG.MinorGridY To yval - MyG.MajorGridY + MyG.MinorGridY Step -MyG.MinorGridY
                        jyaxis1 = CInt(Yo + (MyG.Ymax - fg) * ScaleY)
                        If fg >= MyG.Ymin Then g.DrawLine(xaxispen, ixaxis1, jyaxis1, dxval, jyaxis1)
                    Next

                End If

                ' Minor grid lines use the same positions, running from the axis to h1sc.
                If (MyG.UseMinorGridY And yval > MyG.Ymin) Then

                    For fg = yval - MyG.MinorGridY To yval - MyG.MajorGridY + MyG.MinorGridY Step -MyG.MinorGridY
                        jyaxis1 = CInt(Yo + (MyG.Ymax - fg) * ScaleY)
                        If fg >= MyG.Ymin Then g.DrawLine(minorgridpen, ixaxis1, jyaxis1, h1sc, jyaxis1)
                    Next

                End If
            Next
        End If
        ' With a normal Y axis, ScaleY is negative, so the axis drawn from Yo to jyaxis2 rises
        ' upward.
        If Not MyG.ReverseY Then
            ixaxis1 = CInt(Xo) 'X coordinate of first point
            jyaxis1 = Yo ''Y coordinate of first point
            ixaxis2 = CInt(Xo) ''X coordinate of second point
            jyaxis2 = CInt(Yo + Math.Abs(MyG.Ymax - MyG.Ymin) * ScaleY)
            g.DrawLine(xaxispen, ixaxis1, jyaxis1, ixaxis2, jyaxis2)

            ' Adds the same closing right‑edge line as the reversed branch.
            dxval = CInt(Xo + (MyG.Xmax - MyG.Xmin) * ScaleX)
            If MyG.UseMajorGridY Then
                g.DrawLine(xaxispen, dxval, jyaxis1, dxval, jyaxis2)
            End If
            'write y axes title
            Dim idxDim As Integer = MyG.Ytitle.IndexOf("(")
            Dim titleText As String
            ' Applies the same split of the title at its first "(" as the reversed branch.
            If idxDim > 0 Then
                titleText = MyG.Ytitle.Substring(0, idxDim) & vbCrLf
                Dim lun As Integer = MyG.Ytitle.Length
                titleText = titleText & MyG.Ytitle.Substring(idxDim, lun - idxDim)
            Else
                titleText = MyG.Ytitle
            End If

            'write y axes title
            g.DrawString(titleText, MyFontTitle, brush, CInt(ixaxis1 - 55), (jyaxis1 + jyaxis2) / 2)

            'write the ticks
            yvalmin = MyG.Ymax
            j = Yo

            ' Tick ends are placed as in the reversed branch.
            ixaxis2 = CInt(Xo + MyG.TickSizeY)
            dxval = CInt(Xo + MyG.TickSizeYmin)
            For yval = MyG.Ymax To MyG.Ymin Step -MyG.MajorGridY

                ' Measures from Ymin with a negative scale, so higher values move up. Example: Yo
                ' 400, ScaleY −35, Ymin 0, yval 10 gives 50.
                jyaxis1 = CInt(Yo + (yval - MyG.Ymin) * ScaleY)
                If MyG.UseMajorTickY Then g.DrawLine(xaxispen, ixaxis1, jyaxis1, ixaxis2, jyaxis1)
                If MyG.UseMajorGridY Then g.DrawLine(majorGridPen, ixaxis1, jyaxis1, h1sc, jyaxis1)
                If MyG.UseMajorTickY Or MyG.UseMajorGridY Then
                    rescur = CStr(Math.Round(yval, 2))
                    dyval = rescur.Length * 7 + 7
                    dyval = Math.Max(dyval, 10)
                    g.DrawString(rescur, MyFont, brush, CInt(ixaxis1 - dyval), jyaxis1 - 7)
                End If

                If (MyG.UseMinorTickY And yval > MyG.Ymin) Then

                    'minor tick
                    For fg = yval - MyG.MinorGridY To yval - MyG.MajorGridY + MyG.MinorGridY Step -MyG.MinorGridY
                        ' Minor tick positions use the same measurement from Ymin as the major
                        ' positions.
                        jyaxis1 = CInt(Yo + (fg - MyG.Ymin) * ScaleY)

                        If fg >= MyG.Ymin Then g.DrawLine(xaxispen, ixaxis1, jyaxis1, dxval, jyaxis1)
                    Next

                End If

                ' The minor grid reuses the minor tick positions and runs to the right end h1sc.
                If (MyG.UseMinorGridY And yval > MyG.Ymin) Then

                    For fg = yval - MyG.MinorGridY To yval - MyG.MajorGridY + MyG.MinorGridY Step -MyG.MinorGridY
                        jyaxis1 = CInt(Yo + (fg - MyG.Ymin) * ScaleY)
                        If fg >= MyG.Ymin Then g.DrawLine(minorgridpen, ixaxis1, jyaxis1, h1sc, jyaxis1)
                    Next

                End If
            Next

            'no reverse
        End If
        ' The brush is disposed only when the method gets here without an exception.
        brush.Dispose()

    End Sub

    ''' <summary>
    ''' Takes a list of Dpoint in place of arrays; the point count comes from val.Count. When
    ''' markers are on, connecting lines are drawn only if UseLine is set, so markers can stand
    ''' alone as a scatter plot. An empty list makes val(0) throw, and the Catch leaves the graph
    ''' empty.
    ''' </summary>
    Public Sub DrawDataSeriesGR(ByRef g As Graphics, ByRef MyWidth As Integer, ByRef MyHeight As Integer, Xo As Double, Yo As Double, ByRef MyD As DataSeriesSettings, ByRef MyG As GraphSetting, ByRef val As List(Of Dpoint), ByRef XSP As Integer, ByRef YSP As Integer, ByRef MyFont As Font)
        Dim ScaleX, ScaleY As Double 'number of pixel per unit of measure
        Dim x1, x2, y1, y2 As Integer 'coordinates of the point on the graph
        Dim i As Integer
        ScaleX = MyG.ScaleX
        ScaleY = MyG.ScaleY
        Dim xd As Integer
        Dim yd As Integer
        Dim Xdmin, Ydmin As Double
        Dim rescur As String
        Dim brush As New SolidBrush(Color.Black)
        ' The log offset rule is the same as in the array overload: the axis starts at log10(Xmin)
        ' only when Xmin is at least 10.
        Dim MyLogXascale As Double = 0.0
        If MyG.Xmin >= 10 Then
            MyLogXascale = Math.Log(MyG.Xmin, 10)
        End If
        'if autoscalex,aytoscaley
        Try

            ' Auto scaling here also writes its results back into MyG, using the XSP and YSP
            ' margins.
            If MyG.UseAutoScaleX = True Then
                ScaleX = (MyWidth - Xo - XSP) / (Math.Abs(MyG.Xmax - MyG.Xmin))
                If MyG.LogScaleX Then
                    ScaleX = (MyWidth - Xo - XSP) / (Math.Log(MyG.Xmax, 10) - MyLogXascale)
                End If
                MyG.ScaleX = ScaleX
            End If
            If MyG.UseAutoScaleY = True Then
                If MyG.ReverseY Then


                    ScaleY = (MyHeight - Yo - YSP) / (Math.Abs(MyG.Ymax - MyG.Ymin))
                Else
                    ScaleY = (0 - (Yo - YSP)) / (Math.Abs(MyG.Ymax - MyG.Ymin))
                End If
                MyG.ScaleY = ScaleY
            End If

            ' The reversed X reference and direction are set the same way as in the array
            ' overload.
            If MyG.ReverseX Then
                xd = -1
                Xdmin = MyG.Xmax
            Else
                xd = 1
                Xdmin = MyG.Xmin
            End If

            If MyG.ReverseY Then
                yd = -1
                Ydmin = MyG.Ymax
            Else
                yd = 1
                Ydmin = MyG.Ymin
            End If


            Dim currentPen As Pen = MyD.MyPen
            'Select initial point
            x1 = Xo + (val(0).X - Xdmin) * xd * ScaleX
            If MyG.LogScaleX Then
                x1 = Xo + (Math.Log(val(0).X, 10) - MyLogXascale) * xd * ScaleX
            End If
            y1 = Yo + (val(0).Y - Ydmin) * yd * ScaleY
            If MyG.LogScaleX = False Then
                If MyD.MarkStyle = MyMarkStyle.Empty Then
                    ' Without markers, consecutive points are joined. A single point draws
                    ' nothing.
                    For i = 1 To val.Count - 1
                        x2 = Xo + (val(i).X - Xdmin) * xd * ScaleX
                        y2 = Yo + (val(i).Y - Ydmin) * yd * ScaleY
                        g.DrawLine(currentPen, x1, y1, x2, y2)

                        x1 = x2
                        y1 = y2
                    Next
                End If

                ' A marker is drawn on every point, while the segment between points depends on
                ' UseLine.
                If MyD.MarkStyle > 0 Then
                    Call DrawMarkGR(g, MyWidth, MyHeight, x1, y1, MyD)
                    For i = 1 To val.Count - 1
                        x2 = Xo + (val(i).X - Xdmin) * xd * ScaleX
                        y2 = Yo + (val(i).Y - Ydmin) * yd * ScaleY
                        If MyD.UseLine Then g.DrawLine(currentPen, x1, y1, x2, y2)
                        Call DrawMarkGR(g, MyWidth, MyHeight, x2, y2, MyD)
                        x1 = x2
                        y1 = y2
                    Next
                End If

                If MyD.ShowXvalues And MyD.ShowYvalues Then
                    ' Labels are drawn for every point in the list, with the same offsets and
                    ' 2‑decimal rounding as the array overload.
                    For i = 0 To val.Count - 1

                        x1 = Xo + (val(i).X - Xdmin) * xd * ScaleX
                        y1 = Yo + (val(i).Y - Ydmin) * yd * ScaleY
                        rescur = "(" & CStr(Math.Round(val(i).X, 2)) & "," & CStr(Math.Round(val(i).Y, 2)) & ")"
                        g.DrawString(rescur, MyFont, brush, x1 - 20, y1 - 15)

                    Next
                Else
                    If Not MyD.ShowXvalues And MyD.ShowYvalues Then
                        For i = 0 To val.Count - 1
                            x1 = Xo + (val(i).X - Xdmin) * xd * ScaleX
                            y1 = Yo + (val(i).Y - Ydmin) * yd * ScaleY

                            rescur = CStr(Math.Round(val(i).Y, 2))
                            g.DrawString(rescur, MyFont, brush, x1 - 20, y1 - 15)



                        Next

                    Else
                        If MyD.ShowXvalues And Not MyD.ShowYvalues Then
                            For i = 0 To val.Count - 1
                                x1 = Xo + (val(i).X - Xdmin) * xd * ScaleX
                                y1 = Yo + (val(i).Y - Ydmin) * yd * ScaleY
                                rescur = Math.Round(val(i).X, 2).ToString
                                g.DrawString(rescur, MyFont, brush, x1 - 20, y1 - 15)

                            Next
                        Else
                            'do nothing
                        End If

                    End If

                End If


            Else

                ' In the log X branch, a point with X of zero or below stops drawing through the
                ' empty Catch.
                If MyD.MarkStyle = MyMarkStyle.Empty Then
                    For i = 1 To val.Count - 1
                        x2 = Xo + (Math.Log(val(i).X, 10) - MyLogXascale) * xd * ScaleX
                        y2 = Yo + (val(i).Y - Ydmin) * yd * ScaleY

                        g.DrawLine(currentPen, x1, y1, x2, y2)
                        x1 = x2
                        y1 = y2
                    Next
                End If

                ' Markers and optional lines on the log axis follow the same UseLine rule as the
                ' linear branch.
                If MyD.MarkStyle > 0 Then
                    Call DrawMarkGR(g, MyWidth, MyHeight, x1, y1, MyD)
                    For i = 1 To val.Count - 1
                        x2 = Xo + (Math.Log(val(i).X, 10) - MyLogXascale) * xd * ScaleX
                        y2 = Yo + (val(i).Y - Ydmin) * yd * ScaleY
                        If MyD.UseLine Then g.DrawLine(currentPen, x1, y1, x2, y2)
                        Call DrawMarkGR(g, MyWidth, MyHeight, x2, y2, MyD)
                        x1 = x2
                        y1 = y2

                    Next

                End If

                ' Label placement on the log axis uses the same log mapping as the lines.
                If MyD.ShowXvalues And MyD.ShowYvalues Then
                    For i = 0 To val.Count - 1

                        x1 = Xo + (Math.Log(val(i).X, 10) - MyLogXascale) * xd * ScaleX
                        y1 = Yo + (val(i).Y - Ydmin) * yd * ScaleY
                        rescur = "(" & CStr(Math.Round(val(i).X, 2)) & "," & CStr(Math.Round(val(i).Y, 2)) & ")"
                        g.DrawString(rescur, MyFont, brush, x1 - 20, y1 - 15)

                    Next
                Else
                    If Not MyD.ShowXvalues And MyD.ShowYvalues Then
                        For i = 0 To val.Count - 1
                            x1 = Xo + (Math.Log(val(i).X, 10) - MyLogXascale) * xd * ScaleX
                            y1 = Yo + (val(i).Y - Ydmin) * yd * ScaleY
                            rescur = CStr(Math.Round(val(i).Y, 2))
                            g.DrawString(rescur, MyFont, brush, x1 - 20, y1 - 15)
                        Next
                    Else
                        If MyD.ShowXvalues And Not MyD.ShowYvalues Then
                            For i = 0 To val.Count - 1
                                x1 = Xo + (Math.Log(val(i).X, 10) - MyLogXascale) * xd * ScaleX
                                y1 = Yo + (val(i).Y - Ydmin) * yd * ScaleY
                                rescur = Math.Round(val(i).X, 2).ToString
                                g.DrawString(rescur, MyFont, brush, x1 - 20, y1 - 15)

                            Next
                        Else
                            'do nothing
                        End If

                    End If

                End If

            End If
        Catch ex As Exception

        End Try
        ' The brush is released after the Try/Catch, whether or not drawing completed.
        brush.Dispose()
    End Sub


End Module
End Namespace
