' Draws graph pieces and text tables with GDI+: a framed legend for the data series, a horizontal
' X axis with ticks and labels, X-value labels beside chosen data points, and grid tables built
' from a two-dimensional string array indexed column first, then row. The graph routines share a
' GraphSetting; their auto-scaling branch derives ScaleX and ScaleY from the plot size and writes
' them back into it. A later call with auto-scaling off, or a legend printed with IsAuto False,
' reuses the scales an earlier call stored. Data values become pixels as origin plus (value minus
' reference value) times scale. The three table routines first size every column over all rows,
' then draw column by column, each starting where the previous one ended, and return a height or
' bottom coordinate for placing what follows.
Imports ZedGraph
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Speech
Namespace DEEPEX2014
Partial Module MODgraphs
    ''' <summary>
    ''' Prints a white, framed legend box with one 15 px row per series: a 20 px sample of the
    ''' series pen, a mark at each end via PrintMark, then the title. When IsAuto is True, it also
    ''' recomputes the enabled scales and stores them in MyG, the same way DrawXAxisP does.
    ''' </summary>
    Public Sub PrintLegend(IsAuto As Boolean, Xo As Integer, Yo As Integer, MyWidth As Integer, MyHeight As Integer, MyG As GraphSetting, MyD() As DataSeriesSettings, ByRef ev As System.Drawing.Printing.PrintPageEventArgs) 'print legend
        Dim g As Graphics = ev.Graphics
        Dim j As Integer
        Dim Xleg As Integer, Yleg As Integer, LegWidth As Integer
        Dim PenP1 As Pen = New Pen(Drawing.Color.Black)
        Dim ScaleX As Double = MyG.ScaleX ' number of pixels per unit (1. =1 inch=96 pixels)
        Dim ScaleY As Double = MyG.ScaleY
        Dim XpixBegHorizScale As Integer, XpixEndHorizScale As Integer, YpixEndVertScale As Integer
        Dim Ymin As Integer, Ymax As Integer


        Dim Font1 As New Font("Arial", 8, FontStyle.Regular)
        Dim brush1 As New SolidBrush(Drawing.Color.Black)
        Dim brush2 As New SolidBrush(Drawing.Color.White)
        ' This is the upper bound, not a count, so the loops include the last series. An empty
        ' array gives -1, so no rows are drawn and the box is 10 px tall.
        Dim nDataSers As Integer = MyD.GetUpperBound(0)
        Dim LegHeigth As Integer
        Dim Xtmp As Integer, Ytmp As Integer, XtmpE As Integer, YtmpE As Integer
        Dim MaxTitleLength As Integer


        If IsAuto Then
            If MyG.UseAutoScaleX Then
                ' A 40 px margin is left. For example, MyWidth 840 and X from 0 to 100 give (840 -
                ' 40) / 100 = 8 px per unit.
                ScaleX = (MyWidth - 40) / Math.Abs(MyG.Xmax - MyG.Xmin)
                MyG.ScaleX = ScaleX
            End If
            If MyG.UseAutoScaleY Then
                ' GDI+ y grows downward, so the scale is made negative unless ReverseY is set,
                ' which moves larger values up the page. For example, MyHeight 550 and Y from 0 to
                ' 10 give -50 px per unit.
                If MyG.ReverseY Then
                    ScaleY = (MyHeight - 50) / Math.Abs(MyG.Ymax - MyG.Ymin)
                Else
                    ScaleY = -(MyHeight - 50) / Math.Abs(MyG.Ymax - MyG.Ymin)
                End If
                MyG.ScaleY = ScaleY
            End If
        Else
            ScaleX = MyG.ScaleX
            ScaleY = MyG.ScaleY
        End If
        'select legend position
        'select orz markings
        MaxTitleLength = 0
        For j = 0 To nDataSers
            ' The box width is set by the longest title at 10 px per character plus 48 px for the
            ' pen sample and padding. For example, a 5-character title gives 98 px.
            MaxTitleLength = Math.Max(MaxTitleLength, MyD(j).Title.Length * 10 + 48)
        Next j
        ' Each series row is 15 px, plus 10 px of padding. For example, three series (upper bound
        ' 2) give 55 px.
        LegHeigth = (nDataSers + 1) * 15 + 10

        ' Without ReverseY, Yo is the bottom of the plot and its top is Yo - MyHeight, so the box
        ' is measured up from Yo. With ReverseY, Yo is the top and the box is measured down from
        ' it.
        Select Case MyG.LegendLocate
            Case 0 ' topright
                ' The right edge of the box sits 50 px inside the right side of the plot area.
                Xleg = Xo + MyWidth - MaxTitleLength - 50
                If MyG.ReverseY Then
                    Yleg = Yo + 60
                Else
                    Yleg = Yo - MyHeight + 50 + 10
                End If
            Case 1 ' topleft
            Case 2 ' botleft
            Case 3 ' botright
                Xleg = Xo + MyWidth - MaxTitleLength - 50
                If MyG.ReverseY Then
                    Yleg = Yo + MyHeight - 60 - LegHeigth
                Else
                    ' In the normal orientation, the box bottom sits 60 px above Yo.
                    Yleg = Yo - LegHeigth - 60
                End If
        End Select
        PenP1.Width = 2
        ' The box is filled white before it is framed, so gridlines and curves under it are
        ' hidden. Series rows are then drawn over the fill.
        g.FillRectangle(brush2, Xleg, Yleg, MaxTitleLength, LegHeigth)
        g.DrawRectangle(PenP1, Xleg, Yleg, MaxTitleLength, LegHeigth)
        ' Only this black pen is created here, so only it is disposed. The series pens assigned to
        ' PenP1 in the loop belong to MyD and are left alone.
        PenP1.Dispose()
        Xtmp = Xleg + 5
        Ytmp = Yleg + 5
        XtmpE = Xleg + 25
        For j = 0 To nDataSers
            PenP1 = MyD(j).MyPen
            ' The sample line runs from 5 to 25 px inside the box, 5 px below the row top, so it
            ' sits level with the text.
            g.DrawLine(MyD(j).MyPen, Xtmp, Ytmp + 5, XtmpE, Ytmp + 5)
            PrintMark(IsAuto, Xtmp, Ytmp + 5, MyWidth, MyHeight, MyD(j), ev)
            PrintMark(IsAuto, XtmpE, Ytmp + 5, MyWidth, MyHeight, MyD(j), ev)
            ' The title starts 10 px to the right of the sample line's end mark.
            g.DrawString(MyD(j).Title, Font1, brush1, XtmpE + 10, Ytmp)
            Ytmp += 15
        Next
        Font1.Dispose()
        brush1.Dispose()
        brush2.Dispose()
    End Sub


    ''' <summary>
    ''' Draws the same legend layout as PrintLegend, but at the explicit corner MyX0, MyY0, and
    ''' never touches the scales. Titles are measured more tightly here, at 6 px per character plus
    ''' 30, with a minimum width of 60 px.
    ''' </summary>
    Sub DrawLegendAtXYP(ByRef target As System.Drawing.Printing.PrintPageEventArgs, Xo As Integer, Yo As Integer, ByRef MyG As GraphSetting, ByRef MyD() As DataSeriesSettings, ByRef MyX0 As Integer, MyY0 As Integer, MyWidth As Integer, MyHeight As Integer) 'print legend
        Dim g As Graphics = target.Graphics
        Dim j As Integer
        Dim Xleg As Integer, Yleg As Integer, LegWidth As Integer
        Dim PenP1 As Pen = New Pen(Drawing.Color.Black)
        Dim ScaleX As Double = MyG.ScaleX ' number of pixels per unit (1. =1 inch=96 pixels)
        Dim ScaleY As Double = MyG.ScaleY
        Dim XpixBegHorizScale As Integer, XpixEndHorizScale As Integer, YpixEndVertScale As Integer
        Dim Ymin As Integer, Ymax As Integer


        Dim Font1 As New Font("Arial", 8, FontStyle.Regular)
        Dim brush1 As New SolidBrush(Drawing.Color.Black)
        Dim brush2 As New SolidBrush(Drawing.Color.White)
        Dim nDataSers As Integer = MyD.GetUpperBound(0)
        Dim LegHeigth As Integer
        Dim Xtmp As Integer, Ytmp As Integer, XtmpE As Integer, YtmpE As Integer
        Dim MaxTitleLength As Integer

        'select orz markings
        MaxTitleLength = 0
        For j = 0 To nDataSers
            MaxTitleLength = Math.Max(MaxTitleLength, MyD(j).Title.Length * 6 + 30)
        Next j
        ' For example, a 5-character title measures 60 px and stays at 60, while a 10-character
        ' title gives 90 px.
        MaxTitleLength = Math.Max(MaxTitleLength, 60)
        LegHeigth = (nDataSers + 1) * 15 + 10

        Xleg = MyX0
        Yleg = MyY0
        PenP1.Width = 2
        g.FillRectangle(brush2, Xleg, Yleg, MaxTitleLength, LegHeigth)
        g.DrawRectangle(PenP1, Xleg, Yleg, MaxTitleLength, LegHeigth)
        PenP1.Dispose()
        Xtmp = Xleg + 5
        Ytmp = Yleg + 5
        XtmpE = Xleg + 25
        For j = 0 To nDataSers
            PenP1 = MyD(j).MyPen
            g.DrawLine(MyD(j).MyPen, Xtmp, Ytmp + 5, XtmpE, Ytmp + 5)
            ' IsAuto is passed as False, so the marks use the scales already stored in the series
            ' and graph settings.
            PrintMark(False, Xtmp, Ytmp + 5, MyWidth, MyHeight, MyD(j), target)
            PrintMark(False, XtmpE, Ytmp + 5, MyWidth, MyHeight, MyD(j), target)
            g.DrawString(MyD(j).Title, Font1, brush1, XtmpE + 10, Ytmp)
            Ytmp = Ytmp + 15
        Next
        Font1.Dispose()
        brush1.Dispose()
        brush2.Dispose()

    End Sub


    ''' <summary>
    ''' Prints a horizontal X axis starting at (Xo, Yo), with a bold title 40 px above it. A tick
    ''' and a 2-decimal label go at every MajorGridX step, and shorter minor ticks go between major
    ''' ticks. Enabled auto-scales are recomputed and written back into MyG before drawing.
    ''' </summary>
    Public Sub DrawXAxisP(ByRef target As System.Drawing.Printing.PrintPageEventArgs, Xo As Double, Yo As Integer, ByRef MyG As GraphSetting, MyWidth As Integer, MyHeight As Integer) 'print X axis horizontal
        ' In a 'normal' situation, X min=start,X max=end,Y min=bottom,Y max=top
        'If reverseY is true, then top becomes bottom, etc. So inverse Y algoritmen
        Dim g As Graphics = target.Graphics
        Dim PenP1 As Pen, PenP2 As Pen, PenP3 As Pen
        Dim ScaleX As Double = MyG.ScaleX ' number of pixels per unit (1. =1 inch=96 pixels)
        Dim ScaleY As Double = MyG.ScaleY
        Dim Xp1 As Integer, Yp1 As Integer, XpAxisEnd As Integer, XpixEndHorizScale As Integer
        Dim Ymin As Integer, Xp2 As Integer, YpixEndVertScale As Integer, Yp2 As Integer, Xp3 As Integer, Yp3 As Integer, Xmax As Integer, Ymax As Integer
        Dim Yinv As Integer, YinvMin As Integer, YInvMax As Integer, YVminInv As Integer
        Dim Xtitle As String
        Dim XminValue As Double
        Dim fontF As New Font("Arial", 12, FontStyle.Bold)
        Dim brush1 As New SolidBrush(Drawing.Color.Black)
        Dim HorizVertical As Boolean 'True horizontal. False:Vertical
        Dim InvXmin As Integer, InvXmax As Integer
        If MyG.UseAutoScaleX Then
            ScaleX = (MyWidth - 40) / Math.Abs(MyG.Xmax - MyG.Xmin)
            MyG.ScaleX = ScaleX
        End If
        If MyG.UseAutoScaleY Then
            If MyG.ReverseY Then
                ScaleY = (MyHeight - 50) / Math.Abs(MyG.Ymax - MyG.Ymin)
            Else
                ScaleY = -(MyHeight - 50) / Math.Abs(MyG.Ymax - MyG.Ymin)
            End If
            MyG.ScaleY = ScaleY
        End If

        ' Axis and tick strokes use the graph's own X axis pen, so its width and colour come from
        ' MyG.
        PenP1 = MyG.XaxisPen
        PenP2 = MyG.MajorGridPenX
        PenP3 = MyG.MinorGridPenX

        If Not MyG.ReverseX Then
            'normally from left to right
            Xp1 = CInt(Xo)
            Yp1 = Yo
            ' XpAxisEnd holds the pixel x of the right end of the axis: Xo plus the X
            ' range times ScaleX.
            XpAxisEnd = CInt(Xp1 + Math.Abs(MyG.Xmax - MyG.Xmin) * ScaleX) ' maximum width
            Ymin = Yo
            Yp2 = CInt(Yo + Math.Abs(MyG.Ymax - MyG.Ymin) * ScaleY) 'maximum height
            Xmax = CInt(Xp1 + Math.Abs(MyG.Xmax - MyG.Xmin) * ScaleX)
            g.DrawLine(PenP1, Xp1, Yp1, XpAxisEnd, Ymin)
            ' The title is roughly centred: 3 px per character are taken off the axis midpoint.
            g.DrawString(MyG.Xtitle, fontF, brush1, (Xp1 + XpAxisEnd) / 2 - MyG.Xtitle.Length * 3, Yp1 - 40)
            ' Tick labels use a smaller regular font than the title.
            fontF = New Font("Arial", 10, FontStyle.Regular)
            XminValue = MyG.Xmin
            XpixEndHorizScale = CInt(Xo) ' is equal to xmin
            ' Major ticks reach TickSizeX px below the axis line. Minor ticks, through Yinv, reach
            ' half as far.
            YpixEndVertScale = Yo + MyG.TickSizeX ' it is + because a yreversed (we draw in negative y direction)
            Yinv = CInt(Yo + MyG.TickSizeX / 2)
            Dim j As Double, i As Double
            ' Major positions are Xmin plus whole steps. For example, Xmin 0, Xmax 10 and
            ' MajorGridX 2.5 give 0, 2.5, 5, 7.5 and 10.
            For j = MyG.Xmin To MyG.Xmax Step MyG.MajorGridX  ' for X-axes
                XpixEndHorizScale = CInt(Xo + (j - MyG.Xmin) * ScaleX)
                If MyG.UseMajorTickX Then g.DrawLine(PenP1, XpixEndHorizScale, Yp1, XpixEndHorizScale, YpixEndVertScale)
                ' A value label is written when either major ticks or the major grid are enabled.
                ' It sits 5 px left of the tick and 20 px above the axis.
                If MyG.UseMajorTickX Or MyG.UseMajorGridX Then
                    Xtitle = Math.Round(j, 2)
                    g.DrawString(Xtitle, fontF, brush1, XpixEndHorizScale - 5, Yp1 - 20)
                End If
                ' No minor ticks follow the last major tick, so none are drawn past Xmax.
                If MyG.UseMinorTickX And j < MyG.Xmax Then
                    ' The range stops one minor step short of the next major position, so no minor
                    ' tick lands on a major one. For example, major 10 and minor 2 at j = 0 give
                    ' ticks at 2, 4, 6 and 8.
                    For i = j + MyG.MinorGridX To j + MyG.MajorGridX - MyG.MinorGridX Step MyG.MinorGridX
                        XpixEndHorizScale = CInt(Xo + (i - MyG.Xmin) * ScaleX)
                        g.DrawLine(PenP1, XpixEndHorizScale, Yp1, XpixEndHorizScale, Yinv)
                    Next
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Prints rounded X values beside chosen points of one series: both ends of each horizontal
    ''' run, the points with the largest positive and most negative X, and the final point. Values
    ''' round to RoundDD decimals. Any exception ends the routine quietly, so a bad index leaves
    ''' only the labels drawn so far.
    ''' </summary>
    Public Sub DrawDataSeries_ChangeValsP(ByRef ev As System.Drawing.Printing.PrintPageEventArgs, Xo As Double, Yo As Double, ByRef MyD As DataSeriesSettings, ByRef MyG As GraphSetting, ByRef Xval() As Double, ByRef Yval() As Double, nData As Integer, RoundDD As Integer, IsAuto As Boolean, MyWidth As Integer, MyHeight As Integer) 'Print numbers behind symbols
        ' list of float (X,Y)
        Dim g As Graphics = ev.Graphics
        Dim Xp1 As Integer, Xp2 As Integer, Yp1 As Integer, Yp2 As Integer, j As Integer
        Dim pn As Pen
        Dim ScaleX As Double = MyG.ScaleX ' number of pixels per unit (1. =1 inch=96 pixels)
        Dim ScaleY As Double = MyG.ScaleY
        'scale and Orz axis
        Dim XstartPos As Integer, YStartPos As Integer
        Dim nCorrxX As Integer, nCorrxY As Integer 'correction for mirror situation X axis mirrored.y axis normal
        Dim xmn As Double, ymn As Double
        Dim Xvalue As String, Yvalue As String
        Dim fontNorm As New Font("Arial", 8, FontStyle.Regular)
        Dim brush1 As New SolidBrush(Drawing.Color.Black)
        Dim Xf As Double, Yf As Double, XMAX As Double = -1, YMAX As Double = 0, XMIN As Double = -1, YMIN As Double = 0, tmp1 As Double, tmp2 As Double
        ' CAREFUL- AS A METHOD IS CALLED FROM POINTER X
        Try
            ' The same auto-scale rule as DrawXAxisP is used, so labels line up with an axis drawn
            ' from the same MyG.
            If MyG.UseAutoScaleX Then
                ScaleX = (MyWidth - 40) / Math.Abs(MyG.Xmax - MyG.Xmin)
                MyG.ScaleX = ScaleX
            End If
            If MyG.UseAutoScaleY Then
                If MyG.ReverseY Then
                    ScaleY = (MyHeight - 50) / Math.Abs(MyG.Ymax - MyG.Ymin)
                Else
                    ScaleY = -(MyHeight - 50) / Math.Abs(MyG.Ymax - MyG.Ymin)
                End If
                MyG.ScaleY = ScaleY
            End If

            ' A value maps to origin + (value - reference) * sign * scale. For example, Xo 100,
            ' Xmin 0 and ScaleX 8 put X = 5 at 140. Reversed with Xmax 100, it maps to 100 + (5 -
            ' 100) * -1 * 8 = 860.
            If Not MyG.ReverseX Then 'normally from left to right
                nCorrxX = 1
                xmn = MyG.Xmin
            Else
                nCorrxX = -1
                xmn = MyG.Xmax
            End If
            If Not MyG.ReverseY Then 'normally y axia from bottom top upward
                nCorrxY = 1
                ymn = MyG.Ymin
            Else
                nCorrxY = -1
                ymn = MyG.Ymax
            End If
            pn = MyD.MyPen
            ' If Xval is empty, this throws, and the outer Catch exits with nothing drawn.
            Xp1 = CInt(Xo + (Xval(0) - xmn) * nCorrxX * ScaleX) 'left side (line/symbol left symbol offset)
            Yp1 = CInt(Yo + (Yval(0) - ymn) * nCorrxY * ScaleY) 'bottom
            For j = 0 To nData
                ' tmp1 and tmp2 start at 0, so XMAX only moves to the index of the largest
                ' positive X and XMIN to that of the most negative X. If no X is positive (or
                ' negative), the index stays -1 and tmp stays 0, and the test further down then
                ' skips that label.
                If Xval(j) > tmp1 Then XMAX = j : tmp1 = Xval(j)
                If Xval(j) < tmp2 Then XMIN = j : tmp2 = Xval(j)
            Next
            ' nData is the last index, not a count. Pairs up to (nData - 1, nData) are checked for
            ' a horizontal run, and the final point is labelled after this loop.
            For j = 0 To nData - 1
                ' Points that are the X extremes are skipped here and labelled once by the blocks
                ' below.
                If j <> XMAX And j <> XMIN Then  'not min or max
                    ' A horizontal run is two neighbours with equal Y and different X. Its start
                    ' is labelled 14 px above the line and its end 3 px below, so the two labels
                    ' do not overlap.
                    If Yval(j) = Yval(j + 1) And Xval(j) <> Xval(j + 1) Then 'horizontal case
                        Xvalue = Math.Round(Xval(j), RoundDD)
                        ' Labels for values of zero or less are shifted left by 6 px per
                        ' character, so the text ends near the point. Positive values start 10 px
                        ' to the right. For example, "-12.5" shifts left by 30 px.
                        If Xval(j) <= 0 Then Xf = -Xvalue.Length * 6 Else If Xval(j) > 0 Then Xf = 10
                        Xp1 = CInt(Xo + (Xval(j) - xmn) * nCorrxX * ScaleX + Xf)
                        Yp1 = CInt(Yo + (Yval(j) - ymn) * nCorrxY * ScaleY - 14)
                        g.DrawString(Xvalue, fontNorm, brush1, CSng(Xp1), CSng(Yp1))
                        ' Despite its name, Yvalue here holds the rounded X of point j + 1.
                        Yvalue = Math.Round(Xval(j + 1), RoundDD)
                        If Xval(j + 1) <= 0 Then Xf = -Yvalue.Length * 6 Else If Xval(j + 1) > 0 Then Xf = 10
                        Xp2 = CInt(Xo + (Xval(j + 1) - xmn) * nCorrxX * ScaleX + Xf)
                        Yp2 = CInt(Yo + (Yval(j + 1) - ymn) * nCorrxY * ScaleY + 3)
                        g.DrawString(Yvalue, fontNorm, brush1, CSng(Xp2), CSng(Yp2))
                    End If
                End If
                ' A value of 0 in tmp1 or tmp2 means no positive or negative X was found, so no
                ' extreme label is drawn.
                If j = XMAX And tmp1 <> 0 Then
                    Xvalue = Math.Round(Xval(j), RoundDD)
                    If Xval(j) <= 0 Then Xf = -Xvalue.Length * 6 Else If Xval(j) > 0 Then Xf = 10
                    Xp1 = CInt(Xo + (Xval(j) - xmn) * nCorrxX * ScaleX + Xf)
                    Yp1 = CInt(Yo + (Yval(j) - ymn) * nCorrxY * ScaleY - 14)
                    g.DrawString(Xvalue, fontNorm, brush1, CSng(Xp1), CSng(Yp1))
                End If
                If j = XMIN And tmp2 <> 0 Then
                    Xvalue = Math.Round(Xval(j), RoundDD)
                    ' Labels at the minimum are shifted left by only 4 px per character.
                    If Xval(j) <= 0 Then Xf = -Xvalue.Length * 4 Else If Xval(j) > 0 Then Xf = 10
                    Xp1 = CInt(Xo + (Xval(j) - xmn) * nCorrxX * ScaleX + Xf)
                    Yp1 = CInt(Yo + (Yval(j) - ymn) * nCorrxY * ScaleY - 14)
                    g.DrawString(Xvalue, fontNorm, brush1, CSng(Xp1), CSng(Yp1))
                End If
            Next
            ' The loop above stops at nData - 1, so the last point, including an extreme at that
            ' index, is labelled only here.
            Try
                'print last pair
                j = nData
                Xvalue = Math.Round(Xval(j), RoundDD)
                If Xval(j) <= 0 Then Xf = -Xvalue.Length * 6 Else If Xval(j) > 0 Then Xf = 10
                Xp1 = CInt(Xo + (Xval(j) - xmn) * nCorrxX * ScaleX + Xf)
                Yp1 = CInt(Yo + (Yval(j) - ymn) * nCorrxY * ScaleY - 14)
                g.DrawString(Xvalue, fontNorm, brush1, CSng(Xp1), CSng(Yp1))
            Catch ex As Exception
            End Try
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Draws a bordered table on the Graphics obtained from target.CreateGraphics, through late
    ''' binding, so target must expose that method. Columns get widths from their longest text. A
    ''' title is added if ShowTitle is set, then each column is drawn top to bottom in 20 px rows.
    ''' Returns the table height without the title, 20 * (rows).
    ''' </summary>
    Public Function DrawTable(ByRef target As Object, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef TableS(,) As String, ByRef ShowTitle As Boolean, ByRef Title As String, FontSize As Integer) As Integer ' insert a plain table function
        ' This Graphics is created here, so it is disposed before returning.
        Dim g As Graphics = target.creategraphics
        Dim nCols As Integer = TableS.GetUpperBound(0)
        Dim nRows As Integer = TableS.GetUpperBound(1)
        Dim nRow As Integer = nRows ' first row with header
        Dim nCol As Integer = nCols
        Dim piIndex As Integer
        Dim Memory As New PointF
        Dim Marker As New PointF
        Dim TFont1 As Integer = FontSize
        Dim CellHeigth As Single
        Dim CellBeg As Double = MyYo
        Dim CellBegsaveX As Double = MyXo
        Dim f As Font = New Font("Arial", TFont1, FontStyle.Bold)
        Dim TablePen As Pen = New Pen(Color.Black)
        Dim CheckCellHeigth As Single
        Dim CellBegCheck As Single
        Dim CellWidth As Single, CellBeginCol As Single
        Dim nc As Integer
        Dim TitleS As String
        Dim MyBrush As New SolidBrush(Color.Black)
        Dim j As Integer, i As Integer, k As Integer
        Dim CellWidthS(nCols) As Integer
        For j = 0 To nCols ' for each column
            For i = 0 To nRows ' for each row
                Try
                    ' About FontSize - 3 px per character, e.g. FontSize 10 and an 8-character
                    ' cell give 56 px. A Nothing cell throws and keeps the running width at least 30.
                    ' Every column ends at least 35 px wide.
                    CellWidthS(j) = Math.Max(CellWidthS(j), TableS(j, i).Length * (FontSize - 3))
                Catch ex As Exception
                    ' A cell whose text cannot be measured counts as 30 px wide.
                    CellWidthS(j) = Math.Max(CellWidthS(j), 30)
                End Try
            Next
            CellWidthS(j) = Math.Max(CellWidthS(j), 35)
        Next

        If ShowTitle Then 'title
            f.Dispose()
            ' The title uses 12 pt underlined Times New Roman at the table's top-left corner. The
            ' grid moves 25 px down to make room.
            f = New Font("Times New Roman", 12, FontStyle.Underline)
            TitleS = Title
            g.DrawString(TitleS, f, MyBrush, CSng(CellBegsaveX), CSng(CellBeg))
            CellBeg = CellBeg + 25
        End If
        f.Dispose()
        ' Cell text uses Times New Roman at FontSize.
        f = New Font("Times New Roman", FontSize, FontStyle.Regular)
        CellBeginCol = CellBegsaveX
        nc = CInt(CellBegsaveX)
        For piIndex = 0 To nCols 'columns
            CellWidth = CellWidthS(piIndex)
            CellHeigth = 20
            CellBeginCol = nc
            CellBegCheck = CellBeg
            For nRow = 0 To nRows ' rows
                ' Row n of every column starts 20 * n px below the table top. Text is inset 5 px
                ' from the cell's left and top edges.
                CheckCellHeigth = CellBegCheck + 20 * nRow
                g.DrawRectangle(TablePen, CSng(nc), CheckCellHeigth, CellWidth, CellHeigth)
                k = CInt(CellBeginCol + 5)
                g.DrawString(TableS(piIndex, nRow), f, MyBrush, CSng(k), CheckCellHeigth + 5)
            Next
            ' Columns sit edge to edge: the next one starts where this column's width ends.
            nc = nc + CellWidthS(piIndex)
        Next
        f.Dispose()
        TablePen.Dispose()
        MyBrush.Dispose()
        g.Dispose()
        ' For example, four rows (upper bound 3) return 20 + 60 = 80.
        Return CInt(CellHeigth + 20 * nRows) 'return diff
    End Function


    ''' <summary>
    ''' Print version of DrawTable, drawing on the page's Graphics with rows 2 * FontSize tall. With
    ''' PrintALL False, it draws header rows 0 to HEADERrow plus rows ROW1 to ROW2. Each row stays
    ''' at its full-table position, 2 * FontSize * row below the top.
    ''' </summary>
    Public Function DrawTableP(ByRef target As System.Drawing.Printing.PrintPageEventArgs, PrintALL As Boolean, ByRef ROW1 As Integer, ByRef ROW2 As Integer, ByRef HEADERrow As Integer, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef TableS(,) As String, ByRef ShowTitle As Boolean, ByRef Title As String, FontSize As Integer) As Integer ' insert a plain table function
        ' This Graphics belongs to the print page event, so it is not disposed here.
        Dim g As Graphics = target.Graphics
        Dim nCols As Integer = TableS.GetUpperBound(0)
        Dim nRows As Integer = TableS.GetUpperBound(1)
        Dim nRow As Integer = nRows ' first row with header
        Dim nCol As Integer = nCols
        Dim piIndex As Integer
        Dim Memory As New PointF
        Dim Marker As New PointF
        Dim TFont1 As Integer = FontSize
        Dim CellHeigth As Single
        Dim CellBeg As Double = MyYo
        Dim CellBegsaveX As Double = MyXo
        Dim f As Font = New Font("Arial", TFont1, FontStyle.Bold)
        Dim TablePen As Pen = New Pen(Color.Black)
        Dim CheckCellHeigth As Single
        Dim CellBegCheck As Single
        Dim CellWidth As Single, CellBeginCol As Single
        Dim nc As Integer
        Dim TitleS As String
        Dim MyBrush As New SolidBrush(Color.Black)
        Dim j As Integer, i As Integer, k As Integer
        Dim CellWidthS(nCols) As Integer
        For j = 0 To nCols ' for each column
            For i = 0 To nRows ' for each row
                Try
                    ' Each character is estimated at three quarters of FontSize, plus 10 px of
                    ' padding. For example, FontSize 12 and an 8-character cell give 8 * 9 + 10 =
                    ' 82 px. The widest cell wins, and columns are never narrower than 35 px.
                    CellWidthS(j) = CInt(Math.Max(CellWidthS(j), TableS(j, i).Length * (FontSize - FontSize / 4) + 10))
                Catch ex As Exception
                    CellWidthS(j) = Math.Max(CellWidthS(j), 30)
                End Try
            Next
            CellWidthS(j) = Math.Max(CellWidthS(j), 35)
        Next

        If ShowTitle Then 'title
            f.Dispose()
            f = New Font("Times New Roman", 12, FontStyle.Underline)
            TitleS = Title
            g.DrawString(TitleS, f, MyBrush, CSng(CellBegsaveX), CSng(CellBeg))
            CellBeg = CellBeg + 25
        End If
        f.Dispose()
        f = New Font("Times New Roman", FontSize, FontStyle.Regular)
        CellBeginCol = CellBegsaveX
        nc = CInt(CellBegsaveX)
        For piIndex = 0 To nCols 'columns
            CellWidth = CellWidthS(piIndex)
            CellHeigth = FontSize * 2
            CellBeginCol = nc
            CellBegCheck = CellBeg
            If PrintALL Then
                For nRow = 0 To nRows ' rows
                    CheckCellHeigth = CellBegCheck + FontSize * 2 * nRow
                    g.DrawRectangle(TablePen, CSng(nc), CheckCellHeigth, CellWidth, CellHeigth)
                    k = CInt(CellBeginCol + 5)
                    g.DrawString(TableS(piIndex, nRow), f, MyBrush, CSng(k), CheckCellHeigth + 5)
                Next
            Else ' only from row1 to row2 plus header
                For nRow = 0 To HEADERrow ' rows
                    CheckCellHeigth = CellBegCheck + FontSize * 2 * nRow
                    g.DrawRectangle(TablePen, CSng(nc), CheckCellHeigth, CellWidth, CellHeigth)
                    k = CInt(CellBeginCol + 5)
                    g.DrawString(TableS(piIndex, nRow), f, MyBrush, CSng(k), CheckCellHeigth + 5)
                Next
                ' Starting after HEADERrow keeps header rows from being drawn twice. ROW2 must not
                ' exceed the last row index, as nothing here catches an out-of-range row.
                For nRow = Math.Max(ROW1, HEADERrow + 1) To ROW2 ' rows
                    CheckCellHeigth = CellBegCheck + FontSize * 2 * nRow
                    g.DrawRectangle(TablePen, CSng(nc), CheckCellHeigth, CellWidth, CellHeigth)
                    k = CInt(CellBeginCol + 5)
                    g.DrawString(TableS(piIndex, nRow), f, MyBrush, CSng(k), CheckCellHeigth + 5)
                Next

            End If
            nc = nc + CellWidthS(piIndex)
        Next
        f.Dispose()
        TablePen.Dispose()
        MyBrush.Dispose()
        ' Returns the full-table height, (rows) * 2 * FontSize, whether or not PrintALL is set.
        Return CInt(CellHeigth + FontSize * 2 * nRows) 'return diff
    End Function

    ''' <summary>
    ''' Draws a table on a caller-supplied Graphics, using the caller's fonts. Widths come from
    ''' MeasureString plus 10 px, rows are FontSize + 5 tall, and each cell is drawn through
    ''' DrawStringRectangle. When UseFillColorB is set, the table area is first filled white.
    ''' Returns an absolute y just below the last row drawn, not a height.
    ''' </summary>
    Public Function DrawTableGR(ByRef g As Graphics, PrintALL As Boolean, ByRef ROW1 As Integer, ByRef ROW2 As Integer, ByRef HEADERrow As Integer, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef TableS(,) As String, ByRef ShowTitle As Boolean, ByRef Title As String, FontSize As Integer, ByRef MyPageWidth As Integer, MyFontTitle As Font, MyFontCells As Font, ByRef UseFillColorB As Boolean) As Integer ' insert a plain table function
        Dim nCols As Integer = TableS.GetUpperBound(0)
        Dim nRows As Integer = TableS.GetUpperBound(1)
        Dim nRow As Integer = nRows ' first row with header
        Dim nCol As Integer = nCols
        Dim piIndex As Integer
        Dim Memory As New PointF
        Dim Marker As New PointF
        Dim TFont1 As Integer = FontSize
        Dim CellBeg As Double = MyYo
        Dim CellBegsaveX As Double = MyXo
        Dim TablePen As Pen = New Pen(Color.Black)
        Dim CheckCellHeigth As Single
        Dim CellBegCheck As Single
        Dim CellWidth As Single, CellBeginCol As Single
        Dim nc As Integer
        Dim TitleS As String, CellText As String
        Dim MyBrush As New SolidBrush(Color.Black)
        Dim MyBrush2 As New SolidBrush(Color.White)
        Dim j As Integer, i As Integer, k As Integer, RowNum As Integer, ColNum As Integer
        Dim CellWidthS(nCols) As Integer
        Dim PaperWidth As Double, RectHeight As Single
        PaperWidth = MyPageWidth / (nCols + 1)
        If (nCols + 1) * 40 < MyPageWidth Then PaperWidth = Math.Max(PaperWidth, 40)
        Dim XSisePage As Integer, YSisePage As Integer
        Dim CheckCellWidth As Integer
        Dim MyWidth As Integer
        For j = 0 To nCols ' for each column
            For i = 0 To nRows ' for each row
                Try
                    XSisePage = CInt(g.MeasureString(TableS(j, i), MyFontCells).Width)
                    CellWidthS(j) = Math.Max(CellWidthS(j), XSisePage + 10)
                Catch ex As Exception
                    ' If a cell cannot be measured, its column width is set to exactly 30 px.
                    CellWidthS(j) = 30
                End Try
            Next
        Next
        'fillcolor the rectangle starting point
        If UseFillColorB Then
            Dim MyXstart As Integer = 0 ' offset due to filling
            Dim MyYstart As Integer = 0
            Dim MyHeigth As Integer
            ' The total column width sets the width of the white background fill.
            For j = 0 To nCols ' for each column
                MyWidth = MyWidth + CellWidthS(j)
            Next
        End If

        If ShowTitle Then 'title
            TitleS = Title
            g.DrawString(TitleS, MyFontTitle, MyBrush, CSng(CellBegsaveX), CSng(CellBeg))
            CellBeg = CellBeg + 25
        End If
        ' Header cells use a bold copy of the title font. Only this copy is disposed here, and the
        ' caller's fonts are left alone.
        Dim tFont As New Font(MyFontTitle.FontFamily.Name, MyFontTitle.Size, FontStyle.Bold)
        CellBeginCol = CellBegsaveX
        nc = CInt(CellBegsaveX)
        Dim y1 As Integer = CInt(CellBeg)
        RectHeight = FontSize + 5
        If UseFillColorB Then
            If PrintALL Then
                ' The fill covers every row. For example, FontSize 10 and five rows (upper bound
                ' 4) give 15 * 5 = 75 px.
                Dim HeigthFillCol As Integer = RectHeight * (nRows + 1)
                g.FillRectangle(MyBrush2, nc, y1, MyWidth, HeigthFillCol)
            Else
                ' Rows keep their full-table positions, so the fill reaches down through the later
                ' of ROW2 and HEADERrow.
                Dim HeigthFillCol As Integer = RectHeight * (Math.Max(ROW2, HEADERrow) + 1)
                g.FillRectangle(MyBrush2, nc, y1, MyWidth, HeigthFillCol)
            End If
        End If
        For piIndex = 0 To nCols 'columns
            CellWidth = CellWidthS(piIndex)
            RectHeight = FontSize + 5
            CellBeginCol = nc
            CellBegCheck = CellBeg
            If PrintALL = True Then
                For nRow = 0 To nRows ' rows
                    CheckCellHeigth = CellBegCheck + (FontSize + 5) * nRow
                    CellText = TableS(piIndex, nRow)
                    ' Body cells pass True as the flag argument and header cells pass False. The
                    ' cell font is MyFontCells for body rows and the bold tFont for header rows.
                    DrawStringRectangle(g, CellText, nc, CheckCellHeigth, RectHeight, CellWidth, 0, 0, True, MyFontCells, MyBrush, TablePen)
                Next
            Else ' only from row1 to row2 plus header
                CheckCellHeigth = CellBegCheck
                ' One outer rectangle around the whole header block is drawn before its cells,
                ' with height RectHeight * (HEADERrow + 1).
                g.DrawRectangle(TablePen, CSng(nc), CheckCellHeigth, CellWidth, RectHeight * (HEADERrow + 1))
                For nRow = 0 To HEADERrow ' rows
                    CheckCellHeigth = CellBegCheck + (FontSize + 5) * nRow
                    k = CInt(CellBeginCol + 5)
                    CellText = TableS(piIndex, nRow)
                    DrawStringRectangle(g, CellText, nc, CheckCellHeigth, RectHeight, CellWidth, 0, 0, False, tFont, MyBrush, TablePen)
                Next
                For nRow = Math.Max(ROW1, HEADERrow + 1) To ROW2 ' rows
                    CheckCellHeigth = CellBegCheck + (FontSize + 5) * nRow
                    CellText = TableS(piIndex, nRow)
                    DrawStringRectangle(g, CellText, nc, CheckCellHeigth, RectHeight, CellWidth, 0, 0, True, MyFontCells, MyBrush, TablePen)
                Next

            End If
            ' The next column starts where this one ends, using the measured width.
            nc = nc + CellWidthS(piIndex)
        Next
        tFont.Dispose()
        TablePen.Dispose()
        MyBrush.Dispose()
        MyBrush2.Dispose()
        ' For example, MyYo 100, no title, FontSize 10, PrintALL and five rows give a last row at
        ' 100 + 15 * 4 = 160, so 175 is returned. The result includes MyYo and any 25 px title
        ' offset.
        Return CInt(CheckCellHeigth + RectHeight) 'return diff
    End Function
End Module
End Namespace
