' Reads graph settings from a tab- and line-delimited text layout, copies them into a
' GraphSettingsClass, and draws one data column as a profile hung off a vertical baseline.
' StringToGraphSetting walks the text with a shared cursor, and StringToPen takes that same cursor
' between rows, so the field order must match the text exactly. Draw_NewSinglePointGraph maps each
' Y position to a screen row and each value to a horizontal offset from the baseline. It then
' strokes, fills or both, and adds arrows, markers and value labels to the same Graphics.
Imports System.Drawing.Drawing2D
Imports System.Speech
Imports DEEPEX2014.Elegant.Ui
Imports System.Math
Imports GeometryLibNet
Imports OpenTK.Graphics.OpenGL
Imports DeepExLinkCsharp.PlotService
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports DeepExLinkCsharp

Imports System.Drawing.Imaging
Imports DeepEx.MODtoro


Namespace DEEPEX2014
Partial Module MODgraphs
    ''' <summary>
    ''' Parses settings from e, starting at index n. On return n sits just past the last CRLF it
    ''' consumed, so a caller can keep reading. Fields within a row are split by vbTab (n moves past
    ''' it by 1) and rows end with vbCrLf (n moves by 2). If an expected delimiter is missing,
    ''' IndexOf returns -1, the length becomes negative and Substring throws
    ''' ArgumentOutOfRangeException, leaving G partly filled.
    ''' </summary>
    Public Sub StringToGraphSetting(ByRef e As String, ByRef n As Integer, ByRef G As GraphSetting)
        Dim myVal As String
        ' Worked case: e = "1" & vbTab & "0" & vbTab & "Top" & vbCrLf and n = 0 give CrossX_Y "1"
        ' with n = 2, then CrossY_X "0" with n = 4, then LegendLocate "Top" with n = 9.
        Dim nn As Integer = e.IndexOf(vbTab, n)
        myVal = e.Substring(n, nn - n)
        ' Each value is assigned as the raw substring, so the type of the receiving field decides
        ' the implicit conversion. Text that does not convert raises InvalidCastException.
        G.CrossX_Y = myVal
        n = nn + 1
        nn = e.IndexOf(vbTab, n)
        myVal = e.Substring(n, nn - n)
        G.CrossY_X = myVal
        n = nn + 1
        nn = e.IndexOf(vbCrLf, n)
        myVal = e.Substring(n, nn - n)
        G.LegendLocate = myVal
        n = nn + 2

        ' The shared cursor n is handed to StringToPen between rows, so pens and scalar rows must
        ' appear in this exact order in the text.
        StringToPen(e, G.MajorGridPenX, n)
        StringToPen(e, G.MajorGridPenY, n)

        nn = e.IndexOf(vbTab, n)
        myVal = e.Substring(n, nn - n)
        G.MajorGridX = myVal
        n = nn + 1
        nn = e.IndexOf(vbCrLf, n)
        myVal = e.Substring(n, nn - n)
        G.MajorGridY = myVal
        n = nn + 2

        StringToPen(e, G.MinorGridPenX, n)
        StringToPen(e, G.MinorGridPenY, n)

        nn = e.IndexOf(vbTab, n)
        myVal = e.Substring(n, nn - n)
        G.MinorGridX = myVal
        n = nn + 1
        nn = e.IndexOf(vbCrLf, n)
        myVal = e.Substring(n, nn - n)
        G.MinorGridY = myVal
        n = nn + 2

        nn = e.IndexOf(vbTab, n)
        myVal = e.Substring(n, nn - n)
        G.ReverseX = myVal
        n = nn + 1
        nn = e.IndexOf(vbCrLf, n)
        myVal = e.Substring(n, nn - n)
        G.ReverseY = myVal
        n = nn + 2

        ' This row holds five fields: both scales, then the legend and axis visibility flags.
        nn = e.IndexOf(vbTab, n)
        myVal = e.Substring(n, nn - n)
        G.ScaleX = myVal
        n = nn + 1
        nn = e.IndexOf(vbTab, n)
        myVal = e.Substring(n, nn - n)
        G.ScaleY = myVal
        n = nn + 1
        nn = e.IndexOf(vbTab, n)
        myVal = e.Substring(n, nn - n)
        G.ShowLegend = myVal
        n = nn + 1
        nn = e.IndexOf(vbTab, n)
        myVal = e.Substring(n, nn - n)
        G.ShowX = myVal
        n = nn + 1
        nn = e.IndexOf(vbCrLf, n)
        myVal = e.Substring(n, nn - n)
        G.ShowY = myVal
        n = nn + 2

        nn = e.IndexOf(vbTab, n)
        myVal = e.Substring(n, nn - n)
        G.TickSizeX = myVal
        n = nn + 1
        nn = e.IndexOf(vbTab, n)
        myVal = e.Substring(n, nn - n)
        G.TickSizeXmin = myVal
        n = nn + 1
        nn = e.IndexOf(vbTab, n)
        myVal = e.Substring(n, nn - n)
        G.TickSizeY = myVal
        n = nn + 1
        nn = e.IndexOf(vbCrLf, n)
        myVal = e.Substring(n, nn - n)
        G.TickSizeYmin = myVal
        n = nn + 2

        ' Eleven tab-separated flags share one row and only the last one ends at vbCrLf. Adding or
        ' removing a flag means changing the writer of this text as well.
        nn = e.IndexOf(vbTab, n)
        myVal = e.Substring(n, nn - n)
        G.UseAutoScale = myVal
        n = nn + 1
        nn = e.IndexOf(vbTab, n)
        myVal = e.Substring(n, nn - n)
        G.UseAutoScaleX = myVal
        n = nn + 1
        nn = e.IndexOf(vbTab, n)
        myVal = e.Substring(n, nn - n)
        G.UseAutoScaleY = myVal
        n = nn + 1
        nn = e.IndexOf(vbTab, n)
        myVal = e.Substring(n, nn - n)
        G.UseMajorGridX = myVal
        n = nn + 1
        nn = e.IndexOf(vbTab, n)
        myVal = e.Substring(n, nn - n)
        G.UseMajorGridY = myVal
        n = nn + 1
        nn = e.IndexOf(vbTab, n)
        myVal = e.Substring(n, nn - n)
        G.UseMajorTickX = myVal
        n = nn + 1
        nn = e.IndexOf(vbTab, n)
        myVal = e.Substring(n, nn - n)
        G.UseMajorTickY = myVal
        n = nn + 1
        nn = e.IndexOf(vbTab, n)
        myVal = e.Substring(n, nn - n)
        G.UseMinorGridX = myVal
        n = nn + 1
        nn = e.IndexOf(vbTab, n)
        myVal = e.Substring(n, nn - n)
        G.UseMinorGridY = myVal
        n = nn + 1
        nn = e.IndexOf(vbTab, n)
        myVal = e.Substring(n, nn - n)
        G.UseMinorTickX = myVal
        n = nn + 1
        nn = e.IndexOf(vbCrLf, n)
        myVal = e.Substring(n, nn - n)
        G.UseMinorTickY = myVal
        n = nn + 2

        ' Each axis block is a pen followed by a row of max, min and title. LogScaleX is not part
        ' of this layout.
        StringToPen(e, G.XaxisPen, n)
        nn = e.IndexOf(vbTab, n)
        myVal = e.Substring(n, nn - n)
        G.Xmax = myVal
        n = nn + 1
        nn = e.IndexOf(vbTab, n)
        myVal = e.Substring(n, nn - n)
        G.Xmin = myVal
        n = nn + 1
        nn = e.IndexOf(vbCrLf, n)
        myVal = e.Substring(n, nn - n)
        G.Xtitle = myVal
        n = nn + 2

        StringToPen(e, G.YaxisPen, n)
        nn = e.IndexOf(vbTab, n)
        myVal = e.Substring(n, nn - n)
        G.Ymax = myVal
        n = nn + 1
        nn = e.IndexOf(vbTab, n)
        myVal = e.Substring(n, nn - n)
        G.Ymin = myVal
        n = nn + 1
        nn = e.IndexOf(vbCrLf, n)
        myVal = e.Substring(n, nn - n)
        G.Ytitle = myVal
        n = nn + 2

    End Sub

    ''' <summary>
    ''' Copies the scalar fields of gs into a new GraphSettingsClass. No pens and no custom zero
    ''' location are carried over, so the result cannot rebuild a complete GraphSetting.
    ''' </summary>
    Public Function DumpGraphicSettings(ByVal gs As GraphSetting) As GraphSettingsClass
        Dim gsc As New GraphSettingsClass
        gsc.CrossX_Y = gs.CrossX_Y
        gsc.CrossY_X = gs.CrossY_X
        gsc.LegendLocate = gs.LegendLocate
        gsc.LogScaleX = gs.LogScaleX
        gsc.MajorGridX = gs.MajorGridX
        gsc.MajorGridY = gs.MajorGridY
        gsc.MinorGridX = gs.MinorGridX
        gsc.MinorGridY = gs.MinorGridY
        gsc.ReverseX = gs.ReverseX
        gsc.ReverseY = gs.ReverseY
        gsc.ScaleX = gs.ScaleX
        gsc.ScaleY = gs.ScaleY
        gsc.ShowLegend = gs.ShowLegend
        gsc.ShowX = gs.ShowX
        gsc.ShowY = gs.ShowY
        gsc.TickSizeX = gs.TickSizeX
        gsc.TickSizeXmin = gs.TickSizeXmin
        gsc.TickSizeY = gs.TickSizeY
        gsc.TickSizeYmin = gs.TickSizeYmin
        gsc.UseAutoScale = gs.UseAutoScale
        gsc.UseAutoScaleX = gs.UseAutoScaleX
        gsc.UseAutoScaleY = gs.UseAutoScaleY
        gsc.UseMajorGridX = gs.UseMajorGridX
        gsc.UseMajorGridY = gs.UseMajorGridY
        gsc.UseMajorTickX = gs.UseMajorTickX
        gsc.UseMajorTickY = gs.UseMajorTickY
        gsc.UseMinorGridX = gs.UseMinorGridX
        gsc.UseMinorGridY = gs.UseMinorGridY
        gsc.UseMinorTickX = gs.UseMinorTickX
        gsc.UseMinorTickY = gs.UseMinorTickY
        gsc.Xmax = gs.Xmax
        gsc.Xmin = gs.Xmin
        gsc.Xtitle = gs.Xtitle
        gsc.Ymax = gs.Ymax
        gsc.Ymin = gs.Ymin
        gsc.Ytitle = gs.Ytitle
        Return gsc
    End Function


    ''' <summary>
    ''' Draws column MyN of VAL against Yval, and only does so when MyG.ReverseY is True. Otherwise
    ''' it just frees its own objects. Type is overwritten as an output: 0 for line only, 1 for fill
    ''' only, 2 for fill plus outline. VAL must have at least as many rows as Yval, and at least two
    ''' points are needed.
    ''' </summary>
    Public Sub Draw_NewSinglePointGraph(ByRef g As Graphics, ByVal MyN As Integer, ByRef VAL(,) As Double,
                                        ByRef Yval() As Double, ByRef DIV As Double,
                                        ByRef MyG As GraphSetting, ByRef MyDS As DataSeriesSettings,
                                        ByRef SCLDraw As Double, ByRef Xplot As Double,
                                        ByVal Xo As Double, ByVal Yo As Double, ByRef Show_MinMaxB As Boolean,
                                        ByRef UnitS As String, ByRef Type As Integer, ByRef MyFillBrush As Brush,
                                        ByRef TurnValuesToPositive As Boolean, ByRef MyGS As GraphSetting, ByRef iRound As Integer, ByRef MyFont As Font)
        Dim i, j, n As Integer
        Dim MyPen As Pen
        MyPen = MyDS.MyPen
        Dim x2, x1, y2, y1, z0, y0 As Integer
        Dim MyBrush As New SolidBrush(Color.Black)
        Dim MyBrushX As New SolidBrush(Color.Black)
        Dim Len As Double
        ' Sclx and Scly convert graph units to pixels for the baseline position and for the Y
        ' rows. SCLDraw scales the values themselves.
        Dim Sclx As Double = MyG.ScaleX
        Dim Scly As Double = MyG.ScaleY
        Dim Imax, Imin As Integer
        Dim vmax, vmin As Double
        Dim Unit, ss As String
        Dim myPenForeColor As New Pen(MyDS.ForeColor)
        ' This one-pixel pen in the series fore colour draws the baseline at z0.
        myPenForeColor.Width = 1

        Dim gp As New GraphicsPath
        Dim gp2 As New GraphicsPath
        Dim gpplot As New GraphicsPath

        If MyG.ReverseY = True Then
            ' n is the last index, so every loop runs over Yval(0) to Yval(n) and reads the
            ' matching VAL rows.
            n = Yval.GetUpperBound(0)

            If Show_MinMaxB = True Then
                vmax = 0
                vmin = 0
                Imax = 0
                Imin = 0

                ' The search starts from 0, so vmax is never below 0 and vmin never above 0. If no
                ' value is positive, Imax stays 0, and if none is negative, Imin stays 0. The
                ' labels further down skip those cases by checking the sign.
                For i = 0 To n
                    If VAL(i, MyN) > vmax Then
                        vmax = VAL(i, MyN)
                        Imax = i
                    End If
                    If VAL(i, MyN) < vmin Then
                        vmin = VAL(i, MyN)
                        Imin = i
                    End If
                Next
            End If

            'Offseting everything to right scale.
            vmax = vmax / DIV
            vmin = vmin / DIV

            ' Baseline x in pixels. Example: Xo = 50, Xplot = 2, MyG.Xmin = 0 and Sclx = 20 give
            ' z0 = 90. CustomLocateZeroX replaces this with a fixed pixel column.
            z0 = Xo + (Xplot - MyG.Xmin) * Sclx
            If MyGS.CustomLocateZeroX = True Then
                z0 = MyGS.CustomLocation.X
            End If

            gp.Reset()

            ' Any exception stops drawing at that point and is discarded, so a short VAL or fewer
            ' than two points leaves a partial or empty plot. The disposals after End Try still
            ' run.
            Try

                x2 = z0
                y2 = y0
                i = 0
                ' Rows grow downward from MyG.Ymax. Example: Yo = 30, Ymax = 0, Yval = -5 and Scly
                ' = 10 give y = 80.
                y2 = Yo + (MyG.Ymax - Yval(i)) * Scly
                ' The value becomes a horizontal offset from the baseline. Example: VAL = 200, DIV
                ' = 100, SCLDraw = 15 and z0 = 90 give x = 120. A negative SCLDraw or a negative
                ' value plots to the left.
                x2 = CInt(z0 + VAL(i, MyN) / DIV * SCLDraw)

                i = 1
                y1 = Yo + (MyG.Ymax - Yval(i)) * Scly
                x1 = CInt(z0 + VAL(i, MyN) / DIV * SCLDraw)
                gp.AddLine(x2, y2, x1, y1)

                ' After this loop x2 and y2 hold the last point, and the fill cases start their
                ' closing edges from there.
                For i = 1 To n
                    y1 = Yo + (MyG.Ymax - Yval(i)) * Scly
                    x1 = CInt(z0 + VAL(i, MyN) / DIV * SCLDraw)
                    gp.AddLine(x2, y2, x1, y1)
                    x2 = x1
                    y2 = y1
                Next

                ' FillSeries and UseLine pick the drawing mode, and the choice is written back to
                ' the caller through Type.
                If MyDS.FillSeries = False Then
                    Type = 0
                Else
                    If MyDS.UseLine = True Then
                        Type = 2
                    Else
                        Type = 1
                    End If
                End If

                Select Case Type
                    ' Line only: the baseline spans from the last row to the first row, and then
                    ' the curve is stroked.
                    Case 0
                        'Plot the line.
                        i = n
                        y2 = Yo + (MyG.Ymax - Yval(i)) * Scly
                        x2 = z0

                        i = 0
                        y1 = Yo + (MyG.Ymax - Yval(i)) * Scly
                        x1 = z0

                        'make zero line
                        g.DrawLine(myPenForeColor, x2, y2, x1, y1)
                        g.DrawPath(MyDS.MyPen, gp)

                    ' Fill only: the closing edges run from the last point to the baseline, then
                    ' up the baseline to the first row. CloseFigure joins that back to the first
                    ' data point, so the filled region lies between the curve and the baseline.
                    Case 1
                        'Fill series, must construct so filling doesnt go wild.
                        gpplot.Dispose()
                        ' gpplot now refers to gp itself, so the closing edges are appended to gp,
                        ' and no separate outline is drawn in this case.
                        gpplot = gp
                        i = n
                        y1 = Yo + (MyG.Ymax - Yval(i)) * Scly
                        x1 = z0
                        gpplot.AddLine(x2, y2, x1, y1)

                        x2 = x1
                        y2 = y1

                        i = 0
                        y1 = Yo + (MyG.Ymax - Yval(i)) * Scly
                        x1 = z0

                        'Fill close
                        gpplot.AddLine(x2, y2, x1, y1)
                        gpplot.CloseFigure()
                        'Fill the series
                        g.FillPath(MyFillBrush, gpplot)

                        'make zero line
                        g.DrawLine(myPenForeColor, x2, y2, x1, y1)

                    ' Fill plus outline: the curve is copied into gpplot so that only the copy
                    ' gets the closing edges. Stroking the untouched gp afterwards outlines the
                    ' curve without tracing the baseline edges.
                    Case 2
                        'Fill series, must construct so filling doesnt go wild.
                        gpplot.AddPath(gp, False)
                        i = n
                        y1 = Yo + (MyG.Ymax - Yval(i)) * Scly
                        x1 = z0
                        gpplot.AddLine(x2, y2, x1, y1)

                        x2 = x1
                        y2 = y1

                        i = 0
                        y1 = Yo + (MyG.Ymax - Yval(i)) * Scly
                        x1 = z0

                        gpplot.AddLine(x2, y2, x1, y1)
                        gpplot.CloseFigure()
                        'Fill the series
                        g.FillPath(MyFillBrush, gpplot)
                        'Draw the outline for the series
                        g.DrawPath(MyDS.MyPen, gp)

                        'make zero line
                        g.DrawLine(myPenForeColor, x2, y2, x1, y1)

                    Case 3

                End Select


                ' Arrows are spaced about 30 pixels apart. Example: Yval(0) = 0, Yval(n) = -10 and
                ' Scly = 30 give Len = 300 and j = 10. With n = 100 the step becomes 10, so every
                ' tenth point gets an arrow.
                If MyDS.ShowArrows = True Then
                    Len = Abs((Yval(0) - Yval(n)) * Scly)
                    j = CInt(Len / 30)
                    ' Max(j, 1) guards against dividing by zero on very short profiles, and the
                    ' floor of 1 keeps the Step loops from stalling.
                    j = CInt(n / Max(j, 1))
                    If j < 1 Then j = 1

                    ' The two branches walk the points in opposite order and reverse the arrow
                    ' direction. Inward arrows run from each point to the baseline, and outward
                    ' ones run from the baseline to each point.
                    If MyDS.ArrowsPointOut = False Then
                        For i = n To 0 Step -j
                            ' Points within 12 pixels of the baseline are skipped because the
                            ' arrow would be too short to draw.
                            If Abs(VAL(i, MyN) / DIV * SCLDraw) > 12 Then

                                y1 = Yo + (MyG.Ymax - Yval(i)) * Scly
                                x1 = CInt(z0 + VAL(i, MyN) / DIV * SCLDraw)


                                Draw_Arrow_FromToGR(g, 10, 10, x1, y1, z0, y1, "", False, MyDS.MyPen.Color, MyFont)

                            End If
                        Next i

                    Else
                        For i = 0 To n Step j
                            If Abs(VAL(i, MyN) / DIV * SCLDraw) > 12 Then

                                y1 = Yo + (MyG.Ymax - Yval(i)) * Scly
                                x1 = CInt(z0 + VAL(i, MyN) / DIV * SCLDraw)


                                Draw_Arrow_FromToGR(g, 10, 10, z0, y1, x1, y1, "", False, MyDS.MyPen.Color, MyFont)

                            End If
                        Next i

                    End If

                End If

                ' A marker is drawn at every point, with no thinning, whenever MarkStyle is
                ' positive.
                If MyDS.MarkStyle > 0 Then
                    For i = 0 To n
                        x2 = CInt(z0 + VAL(i, MyN) / DIV * SCLDraw)
                        y2 = Yo + (MyG.Ymax - Yval(i)) * Scly
                        DrawMarkGR(g, MyDS.MarkSize, MyDS.MarkSize, x2, y2, MyDS)
                    Next i
                End If

                ' Labels go on the extreme negative value, the extreme positive value, and the two
                ' sides of every jump. Text is rounded to iRound decimals with Math.Round, which
                ' by default rounds midpoints to even.
                If Show_MinMaxB = True Then
                    Unit = UnitS
                    y1 = Yo + (MyG.Ymax - Yval(Imin)) * Scly
                    x1 = CInt(z0 + VAL(Imin, MyN) / DIV * SCLDraw)
                    ' The minimum is labelled only when it is negative, with its text ending 5
                    ' pixels left of the point. When it falls on the first row it is lifted 7
                    ' pixels so it stays clear of that row's top edge.
                    If VAL(Imin, MyN) < 0 Then
                        ss = CStr(Math.Round(VAL(Imin, MyN) / DIV, iRound)) & " " & Unit
                        If Imin = 0 Then y1 = y1 - 7
                        If TurnValuesToPositive = True Then ss = CStr(Math.Abs(Math.Round(VAL(Imin, MyN) / DIV, iRound))) & " " & Unit
                        Len = g.MeasureString(ss, MyFont).Width
                        g.DrawString(ss, MyFont, MyBrushX, x1 - 5 - Len, y1 - 7)
                    End If

                    y1 = Yo + (MyG.Ymax - Yval(Imax)) * Scly
                    x1 = CInt(z0 + VAL(Imax, MyN) / DIV * SCLDraw)
                    ' The maximum is labelled only when it is positive. When SCLDraw is negative,
                    ' positive values lie left of the baseline, so the text is right-aligned to
                    ' the left of the point. Otherwise it starts 10 pixels to the right.
                    If VAL(Imax, MyN) > 0 Then
                        If Imax = 0 Then y1 = y1 - 7
                        If SCLDraw < 0 Then
                            ss = CStr(Math.Round(VAL(Imax, MyN) / DIV, iRound)) & " " & Unit
                            Len = g.MeasureString(ss, MyFont).Width
                            g.DrawString(ss, MyFont, MyBrushX, x1 - 5 - Len, y1 - 7)
                        Else
                            g.DrawString(CStr(Math.Round(VAL(Imax, MyN) / DIV, iRound)) & " " & Unit, MyFont, MyBrushX, x1 + 10, y1 - 7)
                        End If
                    End If


                    ' Two neighbours whose Y values agree to 5 decimals but whose values differ
                    ' mark a jump at a single row. The upper value is labelled above the row and
                    ' the lower one below it.
                    For i = 0 To n - 1
                        j = i + 1
                        If Round(Yval(i), 5) = Round(Yval(j), 5) Then
                            If VAL(i, MyN) = VAL(j, MyN) Then Continue For
                            y1 = Yo + (MyG.Ymax - Yval(i)) * Scly
                            x1 = CInt(z0 + VAL(i, MyN) / DIV * SCLDraw)

                            ' Zero values are not labelled, and neither is a point already
                            ' labelled as the min or max above, so no label is drawn twice.
                            If VAL(i, MyN) = 0 Or (i = Imax And VAL(i, MyN) > 0) Or (i = Imin And VAL(i, MyN) < 0) Then
                            Else
                                ss = CStr(Math.Round(VAL(i, MyN) / DIV, iRound)) & " " & Unit
                                If TurnValuesToPositive = True Then ss = CStr(Math.Abs(Math.Round(VAL(i, MyN) / DIV, iRound))) & " " & Unit
                                Len = g.MeasureString(ss, MyFont).Width
                                ' Setting Len to -10 makes positive labels start 5 pixels right of
                                ' the point. Negative labels end 5 pixels left of it, for example
                                ' at x1 - 35 for text 30 pixels wide.
                                If VAL(i, MyN) > 0 Then Len = -10
                                g.DrawString(ss, MyFont, MyBrushX, x1 - 5 - Len, y1 - 15)
                            End If

                            y1 = Yo + (MyG.Ymax - Yval(j)) * Scly
                            ' The lower point is shifted 3 pixels right before placement, and its
                            ' text is drawn 3 pixels below the row.
                            x1 = CInt(z0 + VAL(j, MyN) / DIV * SCLDraw + 3)

                            If VAL(j, MyN) = 0 Or (j = Imax And VAL(j, MyN) > 0) Or (j = Imin And VAL(j, MyN) < 0) Then
                            Else
                                ss = CStr(Math.Round(VAL(j, MyN) / DIV, iRound)) & " " & Unit
                                If TurnValuesToPositive = True Then ss = CStr(Math.Abs(Math.Round(VAL(j, MyN) / DIV, iRound))) & " " & Unit
                                Len = g.MeasureString(ss, MyFont).Width
                                If VAL(j, MyN) > 0 Then Len = -10
                                g.DrawString(ss, MyFont, MyBrushX, x1 - 5 - Len, y1 + 3)
                            End If
                        End If
                    Next

                End If

            Catch ex As Exception

            End Try

        End If

        ' Only objects created here are disposed. MyDS.MyPen, MyFillBrush, MyFont and g belong to
        ' the caller and stay usable.
        myPenForeColor.Dispose()
        MyBrush.Dispose()
        MyBrushX.Dispose()
        gp.Dispose()
        gp2.Dispose()
        gpplot.Dispose()

    End Sub

End Module
End Namespace
