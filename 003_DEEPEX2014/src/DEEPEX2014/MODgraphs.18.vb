' Draws one data series as a vertical profile. Each value VAL(i, MyN) is offset sideways from a
' baseline column Xm, at the screen row given by Yval(i). Both routines follow the same order: map
' points to pixels, build a GraphicsPath, pick a fill mode, draw, then add arrows, marks and
' labels, so the text lands on top. The dashed routine forces outline mode with its own dashed
' black pen; the other follows the fill settings and can limit step labels to sign changes.
' Nothing is drawn unless MyG.ReverseY is set, and any exception in the drawing block silently
' ends drawing before disposal.
Imports Microsoft
Imports Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.Runtime.InteropServices.Marshal
Imports System.Diagnostics
Imports Microsoft.Win32.SafeHandles
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Math
Imports DeepEx2014.MODGeo
Imports System.Drawing.Drawing2D
Namespace DEEPEX2014
Partial Module MODgraphs
#Region "Data Series and Graph Settings"

    ''' <summary>
    ''' Plots column MyN of VAL against Yval. The curve uses a dashed black pen, and the baseline
    ''' uses a dashed ThinPen in the series colour. Yval must hold at least two entries, because the
    ''' first segment reads Yval(1); with fewer, the Try swallows the IndexOutOfRangeException and
    ''' nothing is drawn.
    ''' </summary>
    Public Sub Draw_NewSinglePointGraphDashed(ByRef g As System.Drawing.Graphics, ByVal MyN As Integer, ByRef VAL(,) As Double, ByRef Yval() As Double, ByRef DIV As Double, ByRef MyG As GraphSetting, ByRef MyDS As DataSeriesSettings, ByRef SCLDraw As Double, ByRef Xplot As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef Show_MinMaxB As Boolean, ByRef UnitS As String, ByRef Type As Integer, ByRef MyFillBrush As System.Drawing.Brush, ByRef TurnValuesToPositive As Boolean, ByRef MyGS As GraphSetting, ByRef iRound As Integer, ByRef VALminR(,) As Double, ByRef VALmaxR(,) As Double, ByRef MyFont As System.Drawing.Font)
        Dim i As Integer, Iupperbound As Integer, ii As Integer
        Dim MyPen As New System.Drawing.Pen(System.Drawing.Color.Black)

        ' This pen is created here, so it is disposed at the end, unlike the series pen borrowed
        ' by Draw_NewSinglePointGraph.
        MyPen.DashStyle = Drawing2D.DashStyle.Dash
        Dim x1 As Integer, X2 As Integer, y2 As Integer, y1 As Integer, Xm As Integer, Ym As Integer

        Dim MyBrushText As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
        Dim MyBrushTextR As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
        Dim dXX As Double
        Dim ScaleX As Double
        Dim ScaleY As Double
        ' Pixels per data unit on each axis. ScaleX only places the baseline, while ScaleY maps
        ' every depth to a row.
        ScaleX = MyG.ScaleX
        ScaleY = MyG.ScaleY

        Dim iMIN As Integer, iMAX As Integer

        Dim MaxV As Double, MINV As Double
        Dim SRU As String
        Dim Str1 As String

        Dim ThinPen As Pen
        ThinPen = New System.Drawing.Pen(MyDS.ForeColor)
        ThinPen.DashStyle = Drawing2D.DashStyle.Dash
        ThinPen.Width = 1
        ' GpA holds the open polyline through all points, GpATop the closed area used by the fill
        ' modes, and GpB one quadrilateral per interval in the pseudocolour mode.
        Dim GpA As New Drawing2D.GraphicsPath
        Dim GpATop As New Drawing2D.GraphicsPath
        Dim GpB As New Drawing2D.GraphicsPath

        ' With ReverseY false the whole body is skipped and only the disposal at the end runs.
        If MyG.ReverseY Then
            ' The point count comes from Yval, so VAL needs at least as many rows for column MyN;
            ' a shorter VAL throws partway through drawing.
            Iupperbound = Yval.GetUpperBound(0)


            ' Both extremes start at 0, so MaxV only moves for positive values and MINV only for
            ' negative ones. With no positive value iMAX stays 0, and the max label is then
            ' suppressed by its > 0 test. Strict comparisons keep the first index of a tie. This
            ' scan runs before the Try, so an index error here leaves the sub and skips the
            ' disposal.
            If Show_MinMaxB Then
                MaxV = 0
                MINV = 0
                iMIN = 0
                iMAX = 0
                For i = 0 To Iupperbound
                    If VAL(i, MyN) > MaxV Then MaxV = VAL(i, MyN) : iMAX = i
                    If VAL(i, MyN) < MINV Then MINV = VAL(i, MyN) : iMIN = i
                Next i
            End If

            ' Baseline pixel column for this series' zero, placed at Xplot on the shared x axis.
            ' Example: Xo=50, Xmin=0, Xplot=2, ScaleX=40 gives Xm=130. A custom zero location
            ' replaces it outright.
            Xm = Xo + ((Xplot + 0) - MyG.Xmin) * ScaleX
            If MyGS.CustomLocateZeroX Then XM = MyGS.CustomLocation.X

            GpA.Reset()

            Try
                x1 = Xm
                y1 = Ym
                i = 0
                ' Each point maps as y = Yo + (Ymax - Yval)*ScaleY and x = Xm + VAL/DIV*SCLDraw,
                ' rounded into Integers. Example: Yo=20, Ymax=100, Yval=40, ScaleY=2 gives y=140;
                ' VAL=30, DIV=10, SCLDraw=5, Xm=130 gives x=145. A DIV of 0 yields an infinite or
                ' NaN offset, whose conversion throws and ends drawing through the Catch.
                y1 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                x1 = Xm + (VAL(i, MyN) / DIV * SCLDraw)

                i = 1
                y2 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                X2 = Xm + (VAL(i, MyN) / DIV * SCLDraw)

                GpA.AddLine(x1, y1, X2, y2)

                ' The loop starts at 1 while x1, y1 still hold point 0, so afterwards x1, y1 hold
                ' the last point. The fill branches rely on this to close the area from the last
                ' point back to the baseline.
                For i = 1 To Iupperbound
                    y2 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                    X2 = Xm + (VAL(i, MyN) / DIV * SCLDraw)
                    GpA.AddLine(x1, y1, X2, y2)
                    x1 = X2
                    y1 = y2
                Next i

                ' Fill modes: 0 draws the outline only, 1 the area only, 2 the area with the curve
                ' on top, and 3 a pseudocolour band per interval. Mode 3 survives only if the
                ' caller passed it and the series is filled.
                If Not MyDS.FillSeries Then
                    Type = 0
                Else
                    If (Type <> 3) Then
                        If MyDS.UseLine Then
                            Type = 2
                        Else
                            Type = 1
                        End If
                    End If
                End If


                ' This overrides the choice above, so this routine always takes the outline branch
                ' and the caller's Type comes back as 0 through ByRef.
                Type = 0

                Select Case Type
                    Case 0 'draw just the line
                        ' The baseline runs vertically at Xm from the depth of the last point to
                        ' that of the first, spanning exactly the plotted range.
                        i = Iupperbound
                        y1 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                        x1 = Xm
                        i = 0
                        y2 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                        X2 = Xm
                        g.DrawLine(ThinPen, x1, y1, X2, y2)
                        g.DrawPath(MyPen, GpA)
                    Case 1 'draw just an area with black outline lines

                        ' GpATop now names the same path object as GpA, so the closing lines
                        ' extend the curve itself. They run from the last point to the baseline,
                        ' then along it to the first depth, and CloseFigure joins back to point 0.
                        GpATop = GpA
                        i = Iupperbound
                        y2 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                        X2 = Xm
                        GpATop.AddLine(x1, y1, X2, y2)
                        x1 = X2
                        y1 = y2

                        i = 0
                        y2 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                        X2 = Xm
                        GpATop.AddLine(x1, y1, X2, y2)
                        GpATop.CloseFigure()

                        g.FillPath(MyFillBrush, GpATop)

                        ' x1, y1 now sit on the baseline at the last depth, so this strokes the
                        ' baseline edge of the filled area.
                        g.DrawLine(ThinPen, x1, y1, X2, y2)
                    Case 2 'draw area AND single line
                        ' Unlike mode 1, the curve is copied into GpATop, so GpA stays an open
                        ' polyline that is stroked over the fill afterwards.
                        GpATop.AddPath(GpA, False)
                        'this section draws a region enclosed between line and x axis
                        i = Iupperbound
                        y2 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                        X2 = Xm
                        GpATop.AddLine(x1, y1, X2, y2)
                        x1 = X2
                        y1 = y2
                        i = 0
                        y2 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                        X2 = Xm
                        GpATop.AddLine(x1, y1, X2, y2)
                        GpATop.CloseFigure()

                        g.FillPath(MyFillBrush, GpATop)
                        'then draws just the line on top of fill
                        'I have to draw over things now
                        g.DrawPath(MyDS.MyPen, GpA)
                        ' The baseline is stroked last, over both the fill and the curve.
                        g.DrawLine(ThinPen, x1, y1, X2, y2)
                    Case 3 'fill series to draw as a matrix - pseudocolor grid
                        Dim MyBrush As New SolidBrush(Color.Blue)
                        ' One band per interval between points i-1 and i; the band's colour
                        ' depends on point i alone.
                        For i = 1 To Iupperbound
                            'need Alpha = 255 * transparencyPctAsDecimal
                            'if blank value in matrix value is a lot less than zero and can not draw.
                            'let is just equal 10 and draw in black as error - change color in real data
                            Dim Alpha As Double

                            ' Alpha handed to interpolatedColor is a ratio: the value over the
                            ' maximum (for values >= 0) or over the minimum (for negatives) at the
                            ' same cell of VALmaxR or VALminR. Example: VAL=5 with VALmaxR=20
                            ' gives 0.25; VAL=-6 with VALminR=-12 gives 0.5.
                            Alpha = 10
                            Try
                                If VAL(i, MyN) >= 0 Then
                                    ' A zero reference is routed to the Catch instead of dividing.
                                    ' There a zero point gets 0 and any other point gets 10, as
                                    ' does a point whose reference arrays are too short to index.
                                    If (VALmaxR(i, MyN) = 0) Then Throw New System.Exception
                                    Alpha = Abs(VAL(i, MyN) / VALmaxR(i, MyN))
                                Else
                                    If (VALminR(i, MyN) = 0) Then Throw New System.Exception
                                    Alpha = Abs(VAL(i, MyN) / VALminR(i, MyN))
                                End If
                            Catch ex As Exception

                                If VAL(i, MyN) = 0 Then
                                    Alpha = 0
                                Else
                                    Alpha = 10
                                End If
                            End Try


                            GpB.Reset()

                            ' The band is a quadrilateral. It starts on the baseline at the depth
                            ' of i-1, goes out to point i-1, along the segment to point i, and
                            ' back to the baseline at the depth of i, then closes.
                            y1 = Yo + (MyG.Ymax - Yval(i - 1)) * ScaleY
                            y2 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                            x1 = Xm + (VAL(i - 1, MyN) / DIV * SCLDraw)
                            X2 = Xm + (VAL(i, MyN) / DIV * SCLDraw)

                            GpB.AddLine(Xm, y1, x1, y1)
                            GpB.AddLine(x1, y1, X2, y2)

                            'need this ordering to make conditional color fills
                            GpB.AddLine(X2, y2, Xm, y2)
                            GpB.CloseFigure()

                            ' One brush is recoloured for every band and disposed once after the
                            ' loop.
                            MyBrush.Color = interpolatedColor(Alpha)

                            g.FillPath(MyBrush, GpB)
                        Next i
                        MyBrush.Dispose()
                    Case Else
                End Select

                If MyDS.ShowArrows Then
                    ' Arrow spacing aims at about one arrow per 30 pixels of profile height.
                    ' Example: a 300-pixel profile gives 10, and with Iupperbound=99 the step
                    ' 99/10=9.9 rounds to 10 on assignment to the Integer ii. A step that rounds
                    ' below 1 is raised to 1.
                    dXX = Abs((Yval(0) - Yval(Iupperbound)) * ScaleY)
                    ii = Math.Max(CInt(dXX / 30), 1)
                    ii = Iupperbound / ii
                    If ii < 1 Then ii = 1
                    ' Inward arrows run from the curve to the baseline and are stepped from the
                    ' last point down. Outward arrows run from the baseline to the curve and are
                    ' stepped from point 0 up, so the two directions can land on different points.
                    If Not MyDS.ArrowsPointOut Then
                        For i = Iupperbound To 0 Step -(ii)
                            ' Only points whose horizontal pixel offset exceeds 12 get an arrow.
                            If Abs(VAL(i, MyN) / DIV * SCLDraw) > 12 Then
                                y1 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                                x1 = Xm + (VAL(i, MyN) / DIV * SCLDraw)
                                Draw_Arrow_FromToGR(g, 10, 10, x1, y1, Xm, y1, "", False, MyDS.MyPen.Color, MyFont)
                            End If
                        Next i
                    Else    'pointing out
                        For i = 0 To Iupperbound Step ii
                            If Abs(VAL(i, MyN) / DIV * SCLDraw) > 12 Then
                                y1 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                                x1 = Xm + (VAL(i, MyN) / DIV * SCLDraw)
                                Draw_Arrow_FromToGR(g, 10, 10, Xm, y1, x1, y1, "", False, MyDS.MyPen.Color, MyFont)
                            End If
                        Next i
                    End If
                End If

                ' Marks go on every point, not only on the stepped points used for arrows.
                If MyDS.MarkStyle > 0 Then

                    For i = 0 To Iupperbound
                        x1 = Xm + (VAL(i, MyN) / DIV * SCLDraw)
                        y1 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                        DrawMarkGR(g, MyDS.MarkSize, MyDS.MarkSize, X1, Y1, MyDS)
                    Next i
                End If

                ' Labels come after arrows and marks so the text is painted over them.
                If Show_MinMaxB Then
                    SRU = UnitS
                    ' min value
                    y1 = Yo + (MyG.Ymax - Yval(iMIN)) * ScaleY
                    x1 = Xm + (VAL(iMIN, MyN) / DIV * SCLDraw)
                    ' The minimum is labelled only if negative. The text is right-aligned to end 5
                    ' pixels left of the point and raised 7 pixels.
                    If VAL(iMIN, MyN) < 0 Then
                        Str1 = Math.Round(VAL(iMIN, MyN) / DIV, iRound) & " " & SRU
                        If TurnValuesToPositive Then
                            Str1 = Math.Abs(Math.Round(VAL(iMIN, MyN) / DIV, iRound)) & " " & SRU
                        End If
                        dXX = g.MeasureString(Str1, MyFont).Width
                        g.DrawString(Str1, MyFont, MyBrushTextR, x1 - 5 - dXX, y1 - 7)
                    End If
                    ' max value
                    y1 = Yo + (MyG.Ymax - Yval(iMAX)) * ScaleY
                    x1 = Xm + (VAL(iMAX, MyN) / DIV * SCLDraw)
                    ' The maximum is labelled only if positive. It goes 10 pixels right of the
                    ' point when SCLDraw is non-negative; otherwise it is right-aligned on the
                    ' left, since a negative SCLDraw puts positive values left of the baseline.
                    If VAL(iMAX, MyN) > 0 Then
                        If SCLDraw >= 0 Then
                            g.DrawString(Math.Round(VAL(iMAX, MyN) / DIV, iRound) & " " & SRU, MyFont, MyBrushTextR, x1 + 10, y1 - 7)
                        Else
                            Str1 = Math.Round(VAL(iMAX, MyN) / DIV, iRound) & " " & SRU
                            dXX = g.MeasureString(Str1, MyFont).Width
                            g.DrawString(Str1, MyFont, MyBrushTextR, x1 - 5 - dXX, y1 - 7)
                        End If
                    End If
                    ' Labels step changes: two consecutive points at the same depth (compared to 5
                    ' decimals) with different values. Pairs at different depths, or exact
                    ' repeats, are skipped.
                    For i = 0 To Iupperbound - 1
                        ii = i + 1
                        If Math.Round(Yval(i), 5) = Math.Round(Yval(ii), 5) Then
                            If VAL(i, MyN) = VAL(ii, MyN) Then Continue For
                        Else
                            Continue For
                        End If
                        y1 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                        x1 = Xm + (VAL(i, MyN) / DIV * SCLDraw)
                        ' The first point of the step is labelled 15 pixels above its row, unless
                        ' it is zero or already carries the min or max label.
                        If VAL(i, MyN) <> 0 And Not (i = iMAX And VAL(i, MyN) > 0) And Not (i = iMIN And VAL(i, MyN) < 0) Then
                            Str1 = Math.Round(VAL(i, MyN) / DIV, iRound) & " " & SRU
                            If TurnValuesToPositive Then
                                Str1 = Math.Abs(Math.Round(VAL(i, MyN) / DIV, iRound)) & " " & SRU
                            End If
                            dXX = g.MeasureString(Str1, MyFont).Width
                            ' Setting dXX to -10 turns x1 - 5 - dXX into x1 + 5, so positive
                            ' values are written right of the point. Negative values end 5 pixels
                            ' left of it.
                            If VAL(i, MyN) > 0 Then dXX = -10
                            g.DrawString(Str1, MyFont, MyBrushTextR, x1 - 5 - dXX, y1 - 15)
                        End If

                        y1 = Yo + (MyG.Ymax - Yval(ii)) * ScaleY
                        ' The second point is shifted 3 pixels further right and labelled 3 pixels
                        ' below its row, under the first label.
                        x1 = Xm + (VAL(ii, MyN) / DIV * SCLDraw) + 3

                        If VAL(ii, MyN) <> 0 And Not (ii = iMAX And VAL(ii, MyN) > 0) And Not (ii = iMIN And VAL(ii, MyN) < 0) Then
                            Str1 = Math.Round(VAL(ii, MyN) / DIV, iRound) & " " & SRU
                            If TurnValuesToPositive Then
                                Str1 = Math.Abs(Math.Round(VAL(ii, MyN) / DIV, iRound)) & " " & SRU
                            End If
                            dXX = g.MeasureString(Str1, MyFont).Width
                            If VAL(ii, MyN) > 0 Then dXX = -10
                            g.DrawString(Str1, MyFont, MyBrushTextR, x1 - 5 - dXX, y1 + 3) '    Draw the string.
                        End If
                    Next i
                End If
            Catch ex As Exception

            End Try
        End If

        ' Disposal runs even after a drawing failure, because the Catch above swallows it; only a
        ' failure in the min/max scan bypasses this.
        MyPen.Dispose()
        ThinPen.Dispose()
        MyBrushText.Dispose()
        MyBrushTextR.Dispose()
        GpA.Dispose()
        GpATop.Dispose()
        GpB.Dispose()

    End Sub

    ''' <summary>
    ''' Follows the same pipeline as the dashed routine, but strokes the curve with the series pen,
    ''' honours the fill mode, and can restrict step labels to changes of sign. Yval again needs at
    ''' least two entries, because the first segment reads Yval(1).
    ''' </summary>
    Public Sub Draw_NewSinglePointGraph(ByRef g As System.Drawing.Graphics, ByVal MyN As Integer, ByRef VAL(,) As Double, ByRef Yval() As Double, ByRef DIV As Double, ByRef MyG As GraphSetting, ByRef MyDS As DataSeriesSettings, ByRef SCLDraw As Double, ByRef Xplot As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef Show_MinMaxB As Boolean, ByRef UnitS As String, ByRef Type As Integer, ByRef MyFillBrush As System.Drawing.Brush, ByRef TurnValuesToPositive As Boolean, ByRef MyGS As GraphSetting, ByRef iRound As Integer, ByRef VALminR(,) As Double, ByRef VALmaxR(,) As Double, ByRef MyFont As System.Drawing.Font, ByRef ShowOnlyNegativePositiveChangesB As Boolean)
        Dim i As Integer, Iupperbound As Integer, ii As Integer
        Dim MyPen As System.Drawing.Pen
        ' The series settings own this pen; it is used here but never disposed.
        MyPen = MyDS.MyPen
        Dim x1 As Integer, X2 As Integer, y2 As Integer, y1 As Integer, Xm As Integer, Ym As Integer

        Dim MyBrushText As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
        Dim MyBrushTextR As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
        Dim dXX As Double
        Dim ScaleX As Double
        Dim ScaleY As Double
        ScaleX = MyG.ScaleX
        ScaleY = MyG.ScaleY

        Dim iMIN As Integer, iMAX As Integer

        Dim MaxV As Double, MINV As Double
        Dim SRU As String
        Dim Str1 As String

        Dim ThinPen As Pen
        ' A solid 1-pixel pen in the series foreground colour, used only for the baseline.
        ThinPen = New System.Drawing.Pen(MyDS.ForeColor)
        ThinPen.Width = 1
        Dim GpA As New Drawing2D.GraphicsPath
        Dim GpATop As New Drawing2D.GraphicsPath
        Dim GpB As New Drawing2D.GraphicsPath

        ' When ReverseY is false nothing is drawn and only the disposal runs.
        If MyG.ReverseY Then
            Iupperbound = Yval.GetUpperBound(0)


            ' Only positive maxima and negative minima are recorded, because both start from zero.
            ' The scan is outside the Try, so an index error propagates to the caller.
            If Show_MinMaxB Then
                MaxV = 0
                MINV = 0
                iMIN = 0
                iMAX = 0
                For i = 0 To Iupperbound
                    If VAL(i, MyN) > MaxV Then MaxV = VAL(i, MyN) : iMAX = i
                    If VAL(i, MyN) < MINV Then MINV = VAL(i, MyN) : iMIN = i
                Next i
            End If

            ' CustomLocateZeroX replaces the computed baseline column with MyGS.CustomLocation.X.
            Xm = Xo + ((Xplot + 0) - MyG.Xmin) * ScaleX
            If MyGS.CustomLocateZeroX Then XM = MyGS.CustomLocation.X

            GpA.Reset()

            Try
                x1 = Xm
                y1 = Ym
                i = 0
                ' Example: Ymax=50, Yval=30, ScaleY=3, Yo=10 gives y1=70. VAL=-8, DIV=2,
                ' SCLDraw=10, Xm=200 gives x1=160, left of the baseline.
                y1 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                x1 = Xm + (VAL(i, MyN) / DIV * SCLDraw)

                i = 1
                y2 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                X2 = Xm + (VAL(i, MyN) / DIV * SCLDraw)

                GpA.AddLine(x1, y1, X2, y2)

                ' The loop leaves the last point in x1, y1, where the fill branches pick it up.
                For i = 1 To Iupperbound
                    y2 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                    X2 = Xm + (VAL(i, MyN) / DIV * SCLDraw)
                    GpA.AddLine(x1, y1, X2, y2)
                    x1 = X2
                    y1 = y2
                Next i

                ' Type is ByRef, so the resolved mode is written back. FillSeries off gives 0;
                ' otherwise UseLine gives 2 and no line gives 1, and a requested 3 is kept.
                ' Example: FillSeries on, UseLine off, Type 0 passed in returns 1.
                If Not MyDS.FillSeries Then
                    Type = 0
                Else
                    If (Type <> 3) Then
                        If MyDS.UseLine Then
                            Type = 2
                        Else
                            Type = 1
                        End If
                    End If
                End If

                Select Case Type
                    Case 0 'draw just the line
                        ' The baseline spans the last depth to the first, then the series pen
                        ' strokes the curve over it.
                        i = Iupperbound
                        y1 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                        x1 = Xm
                        i = 0
                        y2 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                        X2 = Xm
                        g.DrawLine(ThinPen, x1, y1, X2, y2)
                        g.DrawPath(MyDS.MyPen, GpA)
                    Case 1 'draw just an area with black outline lines

                        ' The unused GpATop is disposed, then aimed at GpA, so both names share
                        ' one path and the closing lines extend the curve itself.
                        GpATop.Dispose()
                        GpATop = GpA
                        i = Iupperbound
                        y2 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                        X2 = Xm
                        GpATop.AddLine(x1, y1, X2, y2)
                        x1 = X2
                        y1 = y2

                        i = 0
                        y2 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                        X2 = Xm
                        GpATop.AddLine(x1, y1, X2, y2)
                        GpATop.CloseFigure()

                        g.FillPath(MyFillBrush, GpATop)

                        ' After the closing steps x1, y1 lie on the baseline, so this strokes the
                        ' area's baseline edge.
                        g.DrawLine(ThinPen, x1, y1, X2, y2)
                    Case 2 'draw area AND single line
                        ' Copies the curve, leaving GpA open so it can be stroked over the filled
                        ' area.
                        GpATop.AddPath(GpA, False)
                        'this section draws a region enclosed between line and x axis
                        i = Iupperbound
                        y2 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                        X2 = Xm
                        GpATop.AddLine(x1, y1, X2, y2)
                        x1 = X2
                        y1 = y2
                        i = 0
                        y2 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                        X2 = Xm
                        GpATop.AddLine(x1, y1, X2, y2)
                        GpATop.CloseFigure()

                        g.FillPath(MyFillBrush, GpATop)
                        'then draws just the line on top of fill
                        'I have to draw over things now
                        g.DrawPath(MyDS.MyPen, GpA)
                        g.DrawLine(ThinPen, x1, y1, X2, y2)
                    Case 3 'fill series to draw as a matrix - pseudocolor grid
                        Dim MyBrush As New SolidBrush(Color.Blue)
                        ' The pseudocolour bands start at 1 because each needs the previous point.
                        For i = 1 To Iupperbound
                            'need Alpha = 255 * transparencyPctAsDecimal
                            'if blank value in matrix value is a lot less than zero and can not draw.
                            'let is just equal 10 and draw in black as error - change color in real data
                            Dim Alpha As Double

                            Alpha = 10
                            Try
                                If VAL(i, MyN) >= 0 Then
                                    ' Dividing by a zero reference is avoided by jumping to the
                                    ' Catch, which yields 0 for a zero value and 10 otherwise.
                                    If (VALmaxR(i, MyN) = 0) Then Throw New System.Exception
                                    Alpha = Abs(VAL(i, MyN) / VALmaxR(i, MyN))
                                Else
                                    If (VALminR(i, MyN) = 0) Then Throw New System.Exception
                                    Alpha = Abs(VAL(i, MyN) / VALminR(i, MyN))
                                End If
                            Catch ex As Exception

                                If VAL(i, MyN) = 0 Then
                                    Alpha = 0
                                Else
                                    Alpha = 10
                                End If
                            End Try


                            GpB.Reset()

                            ' The quadrilateral runs baseline, point i-1, point i, baseline, and
                            ' then closes.
                            y1 = Yo + (MyG.Ymax - Yval(i - 1)) * ScaleY
                            y2 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                            x1 = Xm + (VAL(i - 1, MyN) / DIV * SCLDraw)
                            X2 = Xm + (VAL(i, MyN) / DIV * SCLDraw)

                            GpB.AddLine(Xm, y1, x1, y1)
                            GpB.AddLine(x1, y1, X2, y2)

                            'need this ordering to make conditional color fills
                            GpB.AddLine(X2, y2, Xm, y2)
                            GpB.CloseFigure()

                            ' The band colour comes from this point's ratio alone.
                            MyBrush.Color = interpolatedColor(Alpha)

                            g.FillPath(MyBrush, GpB)
                        Next i
                        MyBrush.Dispose()
                    Case Else
                End Select

                If MyDS.ShowArrows Then
                    ' Example: a 150-pixel profile gives 5 arrows, and with Iupperbound=40 the
                    ' step is 8.
                    dXX = Abs((Yval(0) - Yval(Iupperbound)) * ScaleY)
                    ii = Math.Max(CInt(dXX / 30), 1)
                    ii = Iupperbound / ii
                    If ii < 1 Then ii = 1
                    If Not MyDS.ArrowsPointOut Then
                        ' Inward arrows are stepped from the last index down to 0.
                        For i = Iupperbound To 0 Step -(ii)
                            ' Points where |VAL/DIV*SCLDraw| is 12 or less get no arrow.
                            If Abs(VAL(i, MyN) / DIV * SCLDraw) > 12 Then
                                y1 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                                x1 = Xm + (VAL(i, MyN) / DIV * SCLDraw)
                                Draw_Arrow_FromToGR(g, 10, 10, x1, y1, Xm, y1, "", False, MyDS.MyPen.Color, MyFont)
                            End If
                        Next i
                    Else    'pointing out
                        ' Outward arrows are stepped from index 0 upward, drawn from the baseline
                        ' out to the curve.
                        For i = 0 To Iupperbound Step ii
                            If Abs(VAL(i, MyN) / DIV * SCLDraw) > 12 Then
                                y1 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                                x1 = Xm + (VAL(i, MyN) / DIV * SCLDraw)
                                Draw_Arrow_FromToGR(g, 10, 10, Xm, y1, x1, y1, "", False, MyDS.MyPen.Color, MyFont)
                            End If
                        Next i
                    End If
                End If

                ' When MarkStyle is above 0, every point gets a mark of MarkSize.
                If MyDS.MarkStyle > 0 Then

                    For i = 0 To Iupperbound
                        x1 = Xm + (VAL(i, MyN) / DIV * SCLDraw)
                        y1 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                        DrawMarkGR(g, MyDS.MarkSize, MyDS.MarkSize, X1, Y1, MyDS)
                    Next i
                End If

                ' Labels are drawn after arrows and marks so the text sits on top.
                If Show_MinMaxB Then
                    SRU = UnitS
                    ' min value
                    y1 = Yo + (MyG.Ymax - Yval(iMIN)) * ScaleY
                    x1 = Xm + (VAL(iMIN, MyN) / DIV * SCLDraw)
                    ' Example: a minimum of -3.456 with DIV=1 and iRound=2 prints -3.46, or 3.46
                    ' when TurnValuesToPositive is set, followed by a space and UnitS.
                    If VAL(iMIN, MyN) < 0 Then
                        Str1 = Math.Round(VAL(iMIN, MyN) / DIV, iRound) & " " & SRU
                        If TurnValuesToPositive Then
                            Str1 = Math.Abs(Math.Round(VAL(iMIN, MyN) / DIV, iRound)) & " " & SRU
                        End If
                        dXX = g.MeasureString(Str1, MyFont).Width
                        g.DrawString(Str1, MyFont, MyBrushTextR, x1 - 5 - dXX, y1 - 7)
                    End If
                    ' max value
                    y1 = Yo + (MyG.Ymax - Yval(iMAX)) * ScaleY
                    x1 = Xm + (VAL(iMAX, MyN) / DIV * SCLDraw)
                    ' The maximum label sits right of the point, or left of it when SCLDraw is
                    ' negative.
                    If VAL(iMAX, MyN) > 0 Then
                        If SCLDraw >= 0 Then
                            g.DrawString(Math.Round(VAL(iMAX, MyN) / DIV, iRound) & " " & SRU, MyFont, MyBrushTextR, x1 + 10, y1 - 7)
                        Else
                            Str1 = Math.Round(VAL(iMAX, MyN) / DIV, iRound) & " " & SRU
                            dXX = g.MeasureString(Str1, MyFont).Width
                            g.DrawString(Str1, MyFont, MyBrushTextR, x1 - 5 - dXX, y1 - 7)
                        End If
                    End If
                    ' Example: two points at depth 10 with values 4 and -2 form a step and are
                    ' both labelled.
                    For i = 0 To Iupperbound - 1
                        ii = i + 1
                        If Math.Round(Yval(i), 5) = Math.Round(Yval(ii), 5) Then
                            If VAL(i, MyN) = VAL(ii, MyN) Then Continue For
                        Else
                            Continue For
                        End If

                        ' Keeps only steps that cross zero; zero counts as non-negative. Example:
                        ' 4 to -2 is kept, 4 to 1 is skipped, 0 to 3 is skipped and 0 to -3 is
                        ' kept.
                        If ShowOnlyNegativePositiveChangesB Then
                            If VAL(i, MyN) >= 0 And VAL(ii, MyN) >= 0 Then
                                Continue For
                            ElseIf VAL(i, MyN) < 0 And VAL(ii, MyN) < 0 Then
                                Continue For
                            End If
                        End If

                        y1 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                        x1 = Xm + (VAL(i, MyN) / DIV * SCLDraw)
                        ' The first point of the pair goes above its row, unless it is zero or
                        ' already labelled as min or max.
                        If VAL(i, MyN) <> 0 And Not (i = iMAX And VAL(i, MyN) > 0) And Not (i = iMIN And VAL(i, MyN) < 0) Then
                            Str1 = Math.Round(VAL(i, MyN) / DIV, iRound) & " " & SRU
                            If TurnValuesToPositive Then
                                Str1 = Math.Abs(Math.Round(VAL(i, MyN) / DIV, iRound)) & " " & SRU
                            End If
                            dXX = g.MeasureString(Str1, MyFont).Width
                            ' Positive values start 5 pixels right of the point; negative ones are
                            ' right-aligned ending 5 pixels left of it.
                            If VAL(i, MyN) > 0 Then dXX = -10
                            g.DrawString(Str1, MyFont, MyBrushTextR, x1 - 5 - dXX, y1 - 15)
                        End If

                        y1 = Yo + (MyG.Ymax - Yval(ii)) * ScaleY
                        ' The second point is nudged 3 pixels right and written below its row.
                        x1 = Xm + (VAL(ii, MyN) / DIV * SCLDraw) + 3

                        If VAL(ii, MyN) <> 0 And Not (ii = iMAX And VAL(ii, MyN) > 0) And Not (ii = iMIN And VAL(ii, MyN) < 0) Then
                            Str1 = Math.Round(VAL(ii, MyN) / DIV, iRound) & " " & SRU
                            If TurnValuesToPositive Then
                                Str1 = Math.Abs(Math.Round(VAL(ii, MyN) / DIV, iRound)) & " " & SRU
                            End If
                            dXX = g.MeasureString(Str1, MyFont).Width
                            If VAL(ii, MyN) > 0 Then dXX = -10
                            g.DrawString(Str1, MyFont, MyBrushTextR, x1 - 5 - dXX, y1 + 3) '    Draw the string.
                        End If
                    Next i
                End If
            Catch ex As Exception

            End Try
        End If

        ' MyPen is absent from this disposal because it belongs to MyDS.
        ThinPen.Dispose()
        MyBrushText.Dispose()
        MyBrushTextR.Dispose()
        GpA.Dispose()
        GpATop.Dispose()
        GpB.Dispose()

    End Sub
#End Region


End Module
End Namespace
