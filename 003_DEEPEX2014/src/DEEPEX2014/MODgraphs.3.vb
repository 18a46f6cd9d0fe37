' Draws graph axes, tick marks, grid lines and labels with GDI+ for a graph described by a
' GraphSetting. DrawGraphAxesRECT handles a linear x and y axis on a Graphics it creates from the
' target control. DrawAxes_Xlog draws a base-10 logarithmic x axis and a linear y axis on a
' Graphics the caller supplies. Both compute pixel-per-unit scales when the autoscale flags are
' set and hand them back (DrawGraphAxesRECT through MyG, DrawAxes_Xlog through SCLx and SCLy) so
' later plotting can reuse them. Both branch on ReverseY to decide whether y grows downward from
' Yo or upward from it.
Namespace DEEPEX2014
Partial Module MODgraphs
    ''' <summary>
    ''' Xo and Yo are the pixel origin of the axes. target is late bound, so it must expose
    ''' CreateGraphics, Width and Height at run time. MyG is updated in place: ScaleX and ScaleY
    ''' always hold the final, equalised scales on return.
    ''' </summary>
    Public Sub DrawGraphAxesRECT(ByRef target As Object, ByVal Xo As Double, ByVal Yo As Integer, ByRef MyG As GraphSetting)
        Dim g As Graphics, i As Integer, j As Integer, k As Integer, l As Integer, m As Integer, n As Integer, o As Integer, p As Integer, q As Integer, Xaxis As Double, Yaxis As Double, idxDim As Integer, r As Integer, s As Integer, mytitle As String
        ' This Graphics is owned by this method and is disposed at the end.
        g = target.Creategraphics
        Dim MyXscale As Double = MyG.ScaleX
        Dim MyYscale As Double = MyG.ScaleY
        Dim MyFont As New Font("Tahoma", 12, FontStyle.Bold)
        Dim MyBrush As New SolidBrush(Color.Black)
        If MyG.UseAutoScaleX Then
            ' Available width is the control width minus Xo and a 40 px right margin, spread over
            ' the data range. Example: width 640, Xo 60, Xmin 0, Xmax 100 gives (640-60-40)/100 =
            ' 5.4 px per unit. A zero range divides a Double by zero and gives Infinity.
            MyXscale = (target.Width - Xo - 40) / System.Math.Abs(MyG.Xmax - MyG.Xmin)
            MyG.ScaleX = MyXscale
        End If
        If MyG.UseAutoScaleY Then
            If MyG.ReverseY Then
                ' With ReverseY the plot runs downward from Yo, so the scale is positive and uses
                ' the height below Yo minus a 50 px margin.
                MyYscale = (target.Height - Yo - 50) / System.Math.Abs(MyG.Ymax - MyG.Ymin)
            Else
                ' Otherwise Yo is the bottom baseline and y grows upward, so the scale is
                ' negative. Example: Yo 450, Ymin 0, Ymax 10 gives -(450-50)/10 = -40 px per unit.
                MyYscale = (-(Yo - 50)) / System.Math.Abs(MyG.Ymax - MyG.Ymin)
            End If
            MyG.ScaleY = MyYscale
        End If
        ' Both axes are forced to the same magnitude, the smaller one, while each keeps its sign.
        ' Example: 5.4 and -40 become 5.4 and -5.4. This runs even when autoscale is off, so user
        ' scales are also equalised. A scale of 0 yields 0/0, which is NaN.
        Dim Scl As Double = Math.Min(Math.Abs(MyXscale), Math.Abs(MyYscale))
        MyXscale = Scl * MyXscale / Math.Abs(MyXscale)
        MyYscale = Scl * MyYscale / Math.Abs(MyYscale)
        MyG.ScaleX = MyXscale
        MyG.ScaleY = MyYscale
        Dim MyPen = MyG.XaxisPen
        Dim MyGridPenX = MyG.MajorGridPenX
        Dim MyGridPenX1 = MyG.MinorGridPenX
        ' The x axis, its ticks, grid and labels are drawn only in this branch. p (right end of
        ' the plot) and o (far y edge) are set here and reused as end points for the y grid lines
        ' below.
        If MyG.ReverseX = False Then
            i = Xo
            k = Yo
            ' Doubles assigned to these Integer pixel variables are rounded by implicit
            ' conversion.
            j = i + System.Math.Abs(MyG.Xmax - MyG.Xmin) * MyXscale
            l = Yo
            o = Yo + System.Math.Abs(MyG.Ymax - MyG.Ymin) * MyYscale
            p = i + System.Math.Abs(MyG.Xmax - MyG.Xmin) * MyXscale
            g.DrawLine(MyPen, i, k, j, l) 'xaxis   
            If MyG.ReverseY = False Then
                ' The title is roughly centred at 3 px per character. It sits below the axis when
                ' y grows upward, and above it when ReverseY puts the axis at the top.
                g.DrawString(MyG.Xtitle, MyFont, MyBrush, (i + j) / 2 - MyG.Xtitle.Length * 3, k + 20)
            Else
                g.DrawString(MyG.Xtitle, MyFont, MyBrush, (i + j) / 2 - MyG.Xtitle.Length * 3, k - 40)
            End If
            MyFont.Dispose()
            MyFont = New Font("Tahoma", 10, FontStyle.Regular)
            Xaxis = MyG.Xmin
            r = Xo
            ' Ticks point into the plot area: down when ReverseY, up otherwise. Major ticks use
            ' TickSizeX and minor ticks use TickSizeXmin.
            If MyG.ReverseY = True Then
                l = Yo + MyG.TickSizeX
                n = Yo + MyG.TickSizeXmin
            Else
                l = Yo - MyG.TickSizeX
                n = Yo - MyG.TickSizeXmin
            End If
            ' r maps a data value to a pixel column: Xo + (value - Xmin) * scale. Example: value
            ' 40, Xmin 0, scale 5.4, Xo 60 gives 276.
            For Xaxis = MyG.Xmin To MyG.Xmax Step MyG.MajorGridX
                r = Xo + (Xaxis - MyG.Xmin) * MyXscale
                If MyG.UseMajorTickX Then g.DrawLine(MyPen, r, k, r, l)
                If MyG.UseMajorGridX Then g.DrawLine(MyGridPenX, r, k, r, o)
                If MyG.UseMajorTickX Or MyG.UseMajorGridX Then
                    ' The label is rounded to two decimals and converted implicitly to a string.
                    mytitle = Math.Round(Xaxis, 2)
                    If MyG.ReverseY = False Then
                        g.DrawString(mytitle, MyFont, MyBrush, r - 5, k + 10)
                    Else
                        g.DrawString(mytitle, MyFont, MyBrush, r - 5, k - 20)
                    End If
                End If
                If MyG.UseMinorTickX Then
                    ' No minor marks follow a major mark that already sits at Xmax.
                    If Xaxis < MyG.Xmax Then
                        ' Minor positions fill the gap between two majors, excluding both ends.
                        ' Example: major 0, MajorGridX 10, MinorGridX 2 gives 2, 4, 6, 8.
                        For Xaxis1 = Xaxis + MyG.MinorGridX To Xaxis + MyG.MajorGridX - MyG.MinorGridX Step MyG.MinorGridX
                            r = Xo + (Xaxis1 - MyG.Xmin) * MyXscale
                            ' Clips minors past Xmax when the range is not a whole number of major
                            ' steps.
                            If Xaxis1 <= MyG.Xmax Then
                                g.DrawLine(MyPen, r, k, r, n)
                            End If
                        Next
                    End If
                End If
                If MyG.UseMinorGridX Then
                    If Xaxis < MyG.Xmax Then
                        For Xaxis1 = Xaxis + MyG.MinorGridX To Xaxis + MyG.MajorGridX - MyG.MinorGridX Step MyG.MinorGridX
                            r = Xo + (Xaxis1 - MyG.Xmin) * MyXscale
                            If Xaxis1 <= MyG.Xmax Then
                                g.DrawLine(MyGridPenX1, r, k, r, o)
                            End If
                        Next
                    End If
                End If
            Next
        End If
        ' From here MyPen is the y axis pen, used for the axis line, its ticks and the closing
        ' right edge.
        MyPen = MyG.YaxisPen
        Dim MyGridPenY = MyG.MajorGridPenY
        Dim MyGridPenY1 = MyG.MinorGridPenY
        If MyG.ReverseY = True Then
            i = Xo
            k = Yo
            j = Xo
            l = k + System.Math.Abs(MyG.Ymax - MyG.Ymin) * MyYscale
            g.DrawLine(MyPen, i, k, j, l) 'yaxis
            ' m is the right edge of the plot. With major y grid on, a closing vertical line is
            ' drawn there in the axis pen.
            m = Xo + (MyG.Xmax - MyG.Xmin) * MyXscale
            If MyG.UseMajorGridY Then g.DrawLine(MyPen, m, k, m, l)
            MyFont.Dispose()
            MyFont = New Font("Tahoma", 12, FontStyle.Bold)
            ' The title is split before the first "(" so units go on a second line, e.g. "Depth
            ' (m)" becomes "Depth " and "(m)". A title with no "(" or one starting with "(" is
            ' kept whole.
            idxDim = MyG.Ytitle.IndexOf("(")
            If idxDim > 0 Then
                mytitle = MyG.Ytitle.Substring(0, idxDim) + vbCrLf
                r = MyG.Ytitle.Length
                mytitle += MyG.Ytitle.Substring(idxDim, r - idxDim)
            Else
                mytitle = MyG.Ytitle
            End If
            ' The y title is placed 55 px left of the axis, starting at the vertical middle of the
            ' axis.
            g.DrawString(mytitle, MyFont, MyBrush, i - 55, (k + l) / 2)
            Yaxis = MyG.Ymax
            s = Yo
            MyFont.Dispose()
            MyFont = New Font("Arial", 10, FontStyle.Regular)
            j = Xo + MyG.TickSizeY
            m = Xo + MyG.TickSizeYmin
            ' Majors are walked from Ymax down to Ymin.
            For Yaxis = MyG.Ymax To MyG.Ymin Step -MyG.MajorGridY
                ' With ReverseY, Ymax sits at Yo and larger values go downward. Example: Yo 20,
                ' Ymax 10, scale 5.4, value 4 gives 20 + 6*5.4 = 52.4, stored as 52.
                n = k + (MyG.Ymax - Yaxis) * MyYscale
                If MyG.UseMajorTickY Then g.DrawLine(MyPen, i, n, j, n)
                If MyG.UseMajorGridY Then g.DrawLine(MyGridPenY, i, n, p, n)
                If MyG.UseMajorTickY Or MyG.UseMajorGridY Then
                    mytitle = Math.Round(Yaxis, 2)
                    ' The label is right-aligned against the axis by estimating 7 px per
                    ' character, with at least 10 px. Example: "12.5" is drawn 28 px left of Xo.
                    q = mytitle.Length * 7
                    q = Math.Max(q, 10)
                    g.DrawString(mytitle, MyFont, MyBrush, i - q, n - 7)
                End If
                If MyG.UseMinorTickY Then
                    If Yaxis > MyG.Ymin Then
                        ' Minors step downward from one minor below the major to one minor above
                        ' the next major. The check on the next line drops those below Ymin.
                        For Yaxis1 = Yaxis - MyG.MinorGridY To Yaxis - MyG.MajorGridY + MyG.MinorGridY Step -MyG.MinorGridY
                            n = k + (MyG.Ymax - Yaxis1) * MyYscale
                            If Yaxis1 >= MyG.Ymin Then
                                g.DrawLine(MyPen, i, n, m, n)
                            End If
                        Next
                    End If
                End If
                If MyG.UseMinorGridY Then
                    If Yaxis > MyG.Ymin Then
                        For Yaxis1 = Yaxis - MyG.MinorGridY To Yaxis - MyG.MajorGridY + MyG.MinorGridY Step -MyG.MinorGridY
                            n = k + (MyG.Ymax - Yaxis1) * MyYscale
                            If Yaxis1 >= MyG.Ymin Then
                                g.DrawLine(MyGridPenY1, i, n, p, n)
                            End If
                        Next
                    End If
                End If
            Next
        End If
        ' Non-reversed case: the scale is negative, so k + (value - Ymin) * scale rises from Yo as
        ' the value grows. Example: Yo 450, Ymin 0, scale -5.4, value 10 gives 396.
        If MyG.ReverseY = False Then
            i = Xo
            k = Yo
            j = Xo
            l = k + System.Math.Abs(MyG.Ymax - MyG.Ymin) * MyYscale
            g.DrawLine(MyPen, i, k, j, l) 'yaxis
            m = Xo + (MyG.Xmax - MyG.Xmin) * MyXscale
            If MyG.UseMajorGridY Then g.DrawLine(MyPen, m, k, m, l)

            MyFont.Dispose()
            MyFont = New Font("Tahoma", 12, FontStyle.Bold)
            idxDim = MyG.Ytitle.IndexOf("(")
            If idxDim > 0 Then
                mytitle = MyG.Ytitle.Substring(0, idxDim) + vbCrLf
                r = MyG.Ytitle.Length
                mytitle += MyG.Ytitle.Substring(idxDim, r - idxDim)
            Else
                mytitle = MyG.Ytitle
            End If
            g.DrawString(mytitle, MyFont, MyBrush, i - 55, (k + l) / 2)
            Yaxis = MyG.Ymax
            s = Yo
            MyFont.Dispose()
            MyFont = New Font("Tahoma", 10, FontStyle.Regular)
            j = Xo + MyG.TickSizeY
            m = Xo + MyG.TickSizeYmin
            For Yaxis = MyG.Ymax To MyG.Ymin Step -MyG.MajorGridY
                n = k + (Yaxis - MyG.Ymin) * MyYscale
                If MyG.UseMajorTickY Then g.DrawLine(MyPen, i, n, j, n)
                If MyG.UseMajorGridY Then g.DrawLine(MyGridPenY, i, n, p, n)
                If MyG.UseMajorTickY Or MyG.UseMajorGridY Then
                    mytitle = Math.Round(Yaxis, 2)
                    q = mytitle.Length * 7
                    q = Math.Max(q, 10)
                    g.DrawString(mytitle, MyFont, MyBrush, i - q, n - 7)
                End If
                If MyG.UseMinorTickY Then
                    If Yaxis > MyG.Ymin Then
                        For Yaxis1 = Yaxis - MyG.MinorGridY To Yaxis - MyG.MajorGridY + MyG.MinorGridY Step -MyG.MinorGridY
                            n = k + (Yaxis1 - MyG.Ymin) * MyYscale
                            If Yaxis1 >= MyG.Ymin Then
                                g.DrawLine(MyPen, i, n, m, n)
                            End If
                        Next
                    End If
                End If
                If MyG.UseMinorGridY Then
                    If Yaxis > MyG.Ymin Then
                        For Yaxis1 = Yaxis - MyG.MinorGridY To Yaxis - MyG.MajorGridY + MyG.MinorGridY Step -MyG.MinorGridY
                            n = k + (Yaxis1 - MyG.Ymin) * MyYscale
                            If Yaxis1 >= MyG.Ymin Then
                                g.DrawLine(MyGridPenY1, i, n, p, n)
                            End If
                        Next
                    End If
                End If
            Next
        End If
        ' Only the font, brush and Graphics created here are released. The pens belong to MyG and
        ' stay alive.
        MyFont.Dispose()
        MyBrush.Dispose()
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Draws log-x and linear-y axes on the caller's Graphics, which is not disposed here. XSP and
    ''' YSP are the right and top/bottom margins. SCLx and SCLy are written back when autoscale is
    ''' on. MyG.Xmax is overwritten with the last x value the decade walk reached, and that same
    ''' value is returned.
    ''' </summary>
    Public Function DrawAxes_Xlog(ByRef g As Graphics, ByRef SCLx As Double, ByRef SCLy As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyG As GraphSetting, ByRef MyWidth As Integer, ByRef MyHeight As Integer, ByRef XSP As Integer, ByRef YSP As Integer) As Double
        Dim MyPen As Pen
        Dim PenIn, PenOut As Pen, Xbig, Xsmall, Ysmall As Integer, cnt, maxY, Xt, Xscl, Yt, Yscl, Y_, Yaxis_ As Integer, Yaxis, Xaxis1, Xaxis, Xaxis2, Xmn As Double, Xaxis_, mCount, nn, pwr As Integer
        Dim TekenFont As New Font("Arial", 12, FontStyle.Bold)
        Dim TekenBrush As New SolidBrush(Color.Black)
        Dim myTitle As String, totX, Xbig2 As Integer
        Dim A1 As Double = 1
        Xaxis = MyG.Xmin
        PenIn = MyG.MinorGridPenX
        MyPen = MyG.MajorGridPenX
        pwr = 1
        ' A log axis cannot start at 0, and the walk below starts from 1 when Xmin is below 10,
        ' so the decade search starts from 1 in that case too.
        If MyG.Xmin < 10 Then
            Xaxis1 = 1
        Else
            Xaxis1 = MyG.Xmin
        End If
        Xaxis2 = Xaxis1
        ' Multiplies by 10 until Xmax is reached or passed, counting decades in pwr. Example: Xmin
        ' 1, Xmax 500 goes 1→10→100→1000, ending with Xaxis1 1000 and pwr 4.
        While Xaxis1 < MyG.Xmax
            Xaxis2 = Xaxis1
            Xaxis1 *= 10
            pwr += 1
        End While
        If MyG.UseAutoScaleX Then
            ' Xmn is log10(Xmin), or stays 0 when Xmin is not positive, so the axis then starts at
            ' 10^0 = 1.
            If MyG.Xmin > 0 Then Xmn = Math.Log(MyG.Xmin, 10)
            ' The scale is pixels per decade. Example: width 800, Xo 60, XSP 40, log range 0 to 3
            ' gives 700/3 ≈ 233.3. Unlike DrawGraphAxesRECT, no equal-aspect adjustment is
            ' applied.
            SCLx = (MyWidth - Xo - XSP) / (Math.Log(Xaxis1, 10) - Xmn)
        End If
        If MyG.UseAutoScaleY Then
            If MyG.ReverseY = True Then
                SCLy = (MyHeight - Yo - YSP) / System.Math.Abs(MyG.Ymax - MyG.Ymin)
            Else
                SCLy = (-(Yo - YSP)) / System.Math.Abs(MyG.Ymax - MyG.Ymin)
            End If
        End If
        mCount = 1
        ' Number of decades to walk, at least 1. Example: pwr 4 gives 3.
        nn = Math.Max(pwr - 1, 1)
        Xaxis = MyG.Xmin
        Xaxis2 = MyG.Xmin
        Yt = Yo
        ' Ysmall is the far y end of every vertical grid line.
        Ysmall = Yo + System.Math.Abs(MyG.Ymax - MyG.Ymin) * SCLy
        ' A1 is the value at the start of the current decade, multiplied by 10 after each one.
        If Xaxis < 10 Then
            A1 = 1
        Else
            A1 = MyG.Xmin
        End If
        If MyG.Xmin < 10 Then Xbig2 = 1
        ' Each decade visits multiples 1..10 of A1. Multiple 1 gets a major line, multiples 2..9
        ' get minor lines, and 10 gets a major line plus a label. The first value above Xmax
        ' leaves both loops. Example: Xmin 1, Xmax 500 labels 10 and 100, then stops at 600.
        For Xbig = mCount To nn
            Xaxis2 = Xaxis
            For Xsmall = 1 To 10
                Xaxis = Xsmall * A1
                If Xaxis > MyG.Xmax Then GoTo EndXaxis
                If Xaxis < MyG.Xmin Then Continue For
                ' Pixel column is Xo + (log10(x) - Xmn) * SCLx. Example: x 100, Xmn 0, SCLx 233.3,
                ' Xo 60 gives about 527.
                Xaxis_ = Xo + (Math.Log(Xaxis, 10) - Xmn) * SCLx
                ' An exception while drawing a single line or label is discarded and the walk
                ' continues.
                Try
                    If Xsmall < 10 And Xsmall > 1 Then
                        If MyG.UseMinorGridX Then g.DrawLine(PenIn, Xaxis_, Yt, Xaxis_, Ysmall)
                    ElseIf Xsmall = 1 Then
                        If MyG.UseMajorGridX Then g.DrawLine(MyPen, Xaxis_, Yt, Xaxis_, Ysmall)
                    ElseIf Xsmall = 10 Then
                        If MyG.UseMajorGridX Then g.DrawLine(MyPen, Xaxis_, Yt, Xaxis_, Ysmall)
                        If MyG.UseMajorTickX Or MyG.UseMajorGridX Then
                            myTitle = Math.Round(Xaxis, 2)
                            ' The label is centred on its line using its measured width. It goes
                            ' below Ysmall when ReverseY, otherwise 20 px above Yt.
                            Dim mySF = g.MeasureString(myTitle, TekenFont)
                            Dim W_ As Integer = mySF.Width / 2
                            If MyG.ReverseY Then
                                g.DrawString(myTitle, TekenFont, TekenBrush, Xaxis_ - W_, Ysmall + 10)
                            Else
                                g.DrawString(myTitle, TekenFont, TekenBrush, Xaxis_ - W_, Yt - 20)
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try
            Next
            ' Xaxis2 holds the value the previous decade ended on (Xmin for the first decade). A
            ' major line is redrawn there. The positive check keeps Math.Log defined.
            If Xaxis2 > 0 Then
                Xaxis_ = Xo + (Math.Log(Xaxis2, 10) - Xmn) * SCLx
                If MyG.UseMajorGridX Then g.DrawLine(MyPen, Xaxis_, Yt, Xaxis_, Ysmall)
            End If
            A1 *= 10
        Next
EndXaxis:
        ' Xmax becomes the value that ended the walk: the first multiple above the old Xmax (600
        ' in the example above), or the last decade's top value if no multiple exceeded it.
        MyG.Xmax = Xaxis
        MyPen = MyG.YaxisPen
        PenIn = MyG.MajorGridPenY
        PenOut = MyG.MinorGridPenY
        If MyG.ReverseY = True Then
            Xt = Xo
            Yt = Yo
            Xscl = Xo
            Yscl = Yt + System.Math.Abs(MyG.Ymax - MyG.Ymin) * SCLy
            g.DrawLine(MyPen, Xt, Yt, Xscl, Yscl)
            ' The right edge uses the new Xmax. cnt keeps that column as the end point of the
            ' horizontal grid lines.
            maxY = Xo + (Math.Log(MyG.Xmax, 10) - Xmn) * SCLx
            cnt = maxY
            If MyG.UseMajorGridY Then g.DrawLine(MyPen, maxY, Yt, maxY, Yscl)
            TekenFont.Dispose()
            TekenFont = New Font("Arial", 12, FontStyle.Bold)
            mCount = MyG.Ytitle.IndexOf("(")
            If mCount > 0 Then
                myTitle = MyG.Ytitle.Substring(0, mCount) + vbCrLf
                nn = MyG.Ytitle.Length
                myTitle += MyG.Ytitle.Substring(mCount, nn - mCount)
            Else
                myTitle = MyG.Ytitle
            End If
            g.DrawString(myTitle, TekenFont, TekenBrush, Xt - 55, (Yt + Yscl) / 2)
            Yaxis = MyG.Ymax
            totX = Yo
            TekenFont.Dispose()
            TekenFont = New Font("Arial", 10, FontStyle.Regular)
            Xscl = Xo + MyG.TickSizeY
            Y_ = Xo + MyG.TickSizeYmin
            For Yaxis = MyG.Ymax To MyG.Ymin Step -MyG.MajorGridY
                ' Reversed case: Ymax sits at Yo and values grow downward, as in
                ' DrawGraphAxesRECT.
                Yaxis_ = Yo + (MyG.Ymax - Yaxis) * SCLy
                If MyG.UseMajorTickY Then g.DrawLine(MyPen, Xt, Yaxis_, Xscl, Yaxis_)
                If MyG.UseMajorGridY Then g.DrawLine(PenIn, Xt, Yaxis_, cnt, Yaxis_)
                If MyG.UseMajorTickY Or MyG.UseMajorGridY Then
                    myTitle = Math.Round(Yaxis, 2)
                    maxY = myTitle.Length * 7
                    maxY = Math.Max(maxY, 10)
                    g.DrawString(myTitle, TekenFont, TekenBrush, Xt - maxY, Yaxis_ - 7)
                End If
                If MyG.UseMinorTickY Then
                    If Yaxis > MyG.Ymin Then
                        ' Minor y positions between two majors, walked downward. Values below Ymin
                        ' are skipped by the check inside.
                        For i = Yaxis - MyG.MinorGridY To Yaxis - MyG.MajorGridY + MyG.MinorGridY Step -MyG.MinorGridY
                            If i >= MyG.Ymin Then
                                Yaxis_ = Yo + (MyG.Ymax - i) * SCLy
                                g.DrawLine(MyPen, Xt, Yaxis_, Y_, Yaxis_)
                            End If
                        Next
                    End If
                End If
                If MyG.UseMinorGridY Then
                    If Yaxis > MyG.Ymin Then
                        For i = Yaxis - MyG.MinorGridY To Yaxis - MyG.MajorGridY + MyG.MinorGridY Step -MyG.MinorGridY
                            If i >= MyG.Ymin Then
                                Yaxis_ = Yo + (MyG.Ymax - i) * SCLy
                                g.DrawLine(PenOut, Xt, Yaxis_, cnt, Yaxis_)
                            End If
                        Next
                    End If
                End If
            Next
            TekenFont.Dispose()
            TekenFont = New Font("Arial", 12, FontStyle.Bold)
            ' With ReverseY the x title goes 40 px below the bottom end of the y axis.
            Yt = Yo + (MyG.Ymax - MyG.Ymin) * SCLy + 40
            g.DrawString(MyG.Xtitle, TekenFont, TekenBrush, (Xt + cnt) / 2 - (MyG.Xtitle.Length * 3), Yt)
        End If
        If MyG.ReverseY = False Then
            Xt = Xo
            Yt = Yo
            Xscl = Xo
            Yscl = Yt + System.Math.Abs(MyG.Ymax - MyG.Ymin) * SCLy
            g.DrawLine(MyPen, Xt, Yt, Xscl, Yscl)
            maxY = Xo + (Math.Log(MyG.Xmax, 10) - Xmn) * SCLx
            cnt = maxY
            If MyG.UseMajorGridY Then g.DrawLine(MyPen, maxY, Yt, maxY, Yscl)
            TekenFont.Dispose()
            TekenFont = New Font("Arial", 12, FontStyle.Bold)
            mCount = MyG.Ytitle.IndexOf("(")
            If mCount > 0 Then
                myTitle = MyG.Ytitle.Substring(0, mCount) + vbCrLf
                nn = MyG.Ytitle.Length
                myTitle += MyG.Ytitle.Substring(mCount, nn - mCount)
            Else
                myTitle = MyG.Ytitle
            End If
            g.DrawString(myTitle, TekenFont, TekenBrush, Xt - 55, (Yt + Yscl) / 2)
            Yaxis = MyG.Ymax
            totX = Yo
            TekenFont.Dispose()
            TekenFont = New Font("Arial", 10, FontStyle.Regular)
            Xscl = Xo + MyG.TickSizeY
            Y_ = Xo + MyG.TickSizeYmin
            For Yaxis = MyG.Ymax To MyG.Ymin Step -MyG.MajorGridY
                ' Non-reversed case: SCLy is negative here when autoscaled, so larger values are
                ' placed above Yt (= Yo).
                Yaxis_ = Yt + (Yaxis - MyG.Ymin) * SCLy
                If MyG.UseMajorTickY Then g.DrawLine(MyPen, Xt, Yaxis_, Xscl, Yaxis_)
                If MyG.UseMajorGridY Then g.DrawLine(PenIn, Xt, Yaxis_, cnt, Yaxis_)
                If MyG.UseMajorTickY Or MyG.UseMajorGridY Then
                    myTitle = Math.Round(Yaxis, 2)
                    maxY = myTitle.Length * 7
                    maxY = Math.Max(maxY, 10)
                    g.DrawString(myTitle, TekenFont, TekenBrush, Xt - maxY, Yaxis_ - 7)
                End If
                If MyG.UseMinorTickY Then
                    If Yaxis > MyG.Ymin Then
                        For i = Yaxis - MyG.MinorGridY To Yaxis - MyG.MajorGridY + MyG.MinorGridY Step -MyG.MinorGridY
                            If i >= MyG.Ymin Then
                                Yaxis_ = Yt + (i - MyG.Ymin) * SCLy
                                g.DrawLine(MyPen, Xt, Yaxis_, Y_, Yaxis_)
                            End If
                        Next
                    End If
                End If
                If MyG.UseMinorGridY Then
                    If Yaxis > MyG.Ymin Then
                        For i = Yaxis - MyG.MinorGridY To Yaxis - MyG.MajorGridY + MyG.MinorGridY Step -MyG.MinorGridY
                            If i >= MyG.Ymin Then
                                Yaxis_ = Yt + (i - MyG.Ymin) * SCLy
                                g.DrawLine(PenOut, Xt, Yaxis_, cnt, Yaxis_)
                            End If
                        Next
                    End If
                End If
            Next
            TekenFont.Dispose()
            TekenFont = New Font("Arial", 12, FontStyle.Bold)
            ' Otherwise the x title sits 40 px above Yo.
            Yt = Yo - 40
            g.DrawString(MyG.Xtitle, TekenFont, TekenBrush, (Xt + cnt) / 2 - (MyG.Xtitle.Length * 3), Yt)
        End If
        ' The font and brush are released here. g and the pens belong to the caller or to MyG.
        TekenFont.Dispose()
        TekenBrush.Dispose()
        ' Returns the same value just stored in MyG.Xmax.
        Return Xaxis
    End Function


End Module
End Namespace
