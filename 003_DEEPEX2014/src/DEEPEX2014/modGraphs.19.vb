' Draws depth profiles onto a GDI+ Graphics, with depth on the vertical axis and values plotted
' sideways from a zero line at XP1. Draw_NewDoublePointGraph plots two values per depth as a
' stepped outline. Draw_NewSinglePointGraph plots one value per depth and can colour each interval
' by its ratio to reference values. Both build the outline in Area1, then stroke, fill or close it
' according to the series settings. Then, in order, they add arrows, point marks, min/max labels
' and labels at depth steps. Drawing only happens when MyG.ReverseY is set; otherwise each routine
' just releases its pens, brushes and paths.
Imports System.Drawing.Drawing2D

Namespace DEEPEX2014
Partial Module MODgraphs


    ''' <summary>
    ''' Column MyN of VAL1 and VAL2 holds the values. Row i of both is plotted at depth Yval(i), so
    ''' both arrays need at least Yval.GetUpperBound(0)+1 rows. Type is ByRef and is overwritten, so
    ''' the caller gets back the style that was used.
    ''' </summary>
    Public Sub Draw_NewDoublePointGraph(ByRef g As Graphics, ByVal MyN As Integer, ByRef VAL1(,) As Double, ByRef VAL2(,) As Double, ByRef Yval() As Double, ByRef DIV As Double, ByRef MyG As GraphSetting, ByRef MyDS As DataSeriesSettings, ByRef SCLDraw As Double, ByRef Xplot As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef Show_MinMaxB As Boolean, ByRef UnitS As String, ByRef Type As Integer, ByRef MyFillBrush As Brush, ByRef TurnValuesToPositive As Boolean, ByRef MyGS As GraphSetting, ByRef iRound As Integer, ByRef MyFont As Font)

        Dim i, ii, ii2 As Integer
        Dim MyPen As Pen
        MyPen = MyDS.MyPen
        Dim X1, X2, Y1, Y2, YP, XP1, XP2 As Integer
        Dim MySBrush2 As New SolidBrush(Color.Black)
        Dim Y, ScaleX, ScaleY As Double
        ScaleX = MyG.ScaleX
        ScaleY = MyG.ScaleY
        Dim MinP, MaxP As Integer
        Dim MinV, MaxV As Double
        Dim S1, S2 As String

        ' This 1-px pen in the series fore colour draws only the zero-line segment from the last
        ' depth to the first. The curve itself uses MyDS.MyPen.
        Dim MyPenSeries As New Pen(MyDS.ForeColor)
        MyPenSeries.Width = 1

        Dim Area1 As New GraphicsPath
        Dim Area2 As New GraphicsPath


        If MyG.ReverseY Then

            ii = Yval.GetUpperBound(0)

            If Show_MinMaxB Then
                MaxV = 0
                MinV = 0
                MinP = 0
                MaxP = 0
                ' Extremes start at 0, so MaxP stays 0 when no value is positive, and MinP stays 0
                ' when none is negative. The labels below check the sign before drawing. Both
                ' series are searched, and the labels show the extreme MaxV or MinV at MaxP or
                ' MinP, from whichever series held it.
                For i = 0 To ii
                    If VAL1(i, MyN) > MaxV Then
                        MaxV = VAL1(i, MyN)
                        MaxP = i
                    End If
                    If VAL1(i, MyN) < MinV Then
                        MinV = VAL1(i, MyN)
                        MinP = i
                    End If
                    If VAL2(i, MyN) > MaxV Then
                        MaxV = VAL2(i, MyN)
                        MaxP = i
                    End If
                    If VAL2(i, MyN) < MinV Then
                        MinV = VAL2(i, MyN)
                        MinP = i
                    End If
                Next
            End If
            ' Dividing here puts MaxV and MinV in display units, the same scale as VAL/DIV used
            ' below. That is why the labels later multiply them only by SCLDraw.
            MaxV /= DIV
            MinV /= DIV

            ' XP1 is the pixel column of the zero line. For example, Xo=50, Xplot=0, Xmin=−10 and
            ' ScaleX=4 give 90. A custom zero location replaces it outright. Every plotted x below
            ' is XP1 plus VAL/DIV·SCLDraw.
            XP1 = Xo + (Xplot - MyG.Xmin) * ScaleX
            If MyGS.CustomLocateZeroX Then XP1 = MyGS.CustomLocation.X


            Area1.Reset()

            ' Any exception inside this block ends the drawing at that point. The disposal after
            ' End If still runs.
            Try

                X1 = XP1
                Y1 = YP

                i = 0
                ' Depth maps to a pixel row as Yo + (Ymax − Yval)·ScaleY, truncated to Integer by
                ' assignment. For example, Yo=30, Ymax=20, Yval=5 and ScaleY=10 give row 180.
                Y1 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                X1 = XP1 + VAL1(i, MyN) / DIV * SCLDraw
                XP2 = XP1 + VAL2(i, MyN) / DIV * SCLDraw
                ' At each depth a horizontal segment joins the VAL1 point to the VAL2 point. The
                ' following depth then starts from the VAL2 end, so the outline becomes a
                ' staircase.
                Area1.AddLine(X1, Y1, XP2, Y1)
                X1 = XP2

                For i = 1 To ii
                    Y2 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                    X2 = XP1 + VAL1(i, MyN) / DIV * SCLDraw
                    XP2 = XP1 + VAL2(i, MyN) / DIV * SCLDraw
                    ' This segment links the previous depth's VAL2 point to this depth's VAL1
                    ' point. The next line then adds the horizontal VAL1→VAL2 segment at this
                    ' depth.
                    Area1.AddLine(X1, Y1, X2, Y2)
                    Area1.AddLine(X2, Y2, XP2, Y2)
                    X1 = XP2
                    Y1 = Y2
                Next


                ' The incoming Type is ignored here. No fill gives 0, fill with an outline gives
                ' 2, and fill alone gives 1.
                If Not MyDS.FillSeries Then
                    Type = 0
                ElseIf MyDS.UseLine Then
                    Type = 2
                Else
                    Type = 1
                End If


                Select Case Type
                    Case 0 ' line
                        ' The outline is left open. Only the zero-line segment between the last
                        ' and first depths is drawn, and then the curve.
                        i = ii
                        Y1 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                        X1 = XP1

                        i = 0
                        Y2 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                        X2 = XP1

                        g.DrawLine(MyPenSeries, X1, Y1, X2, Y2)
                        g.DrawPath(MyDS.MyPen, Area1)


                    Case 1 ' Area_bottom
                        ' Area2 is made the same object as Area1, so the closing lines extend the
                        ' curve path itself. The disposal at the end therefore guards against
                        ' disposing it twice.
                        Area2.Dispose()
                        Area2 = Area1
                        ' From the curve's last point, the path drops to the zero line at the last
                        ' depth and runs up the zero line to the first depth. CloseFigure then
                        ' joins it back to the first curve point, enclosing the area between curve
                        ' and axis.
                        i = ii
                        Y2 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                        X2 = XP1
                        Area2.AddLine(X1, Y1, X2, Y2)
                        X1 = X2
                        Y1 = Y2
                        i = 0
                        Y2 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                        X2 = XP1
                        Area2.AddLine(X1, Y1, X2, Y2)
                        Area2.CloseFigure()
                        g.FillPath(MyFillBrush, Area2)
                        g.DrawLine(MyPenSeries, X1, Y1, X2, Y2)

                    Case 2 ' Area_line
                        ' Copying Area1 into Area2 leaves Area1 open. That lets it be stroked with
                        ' the series pen after the fill without also outlining the zero line.
                        Area2.AddPath(Area1, False)
                        i = ii
                        Y2 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                        X2 = XP1
                        Area2.AddLine(X1, Y1, X2, Y2)
                        X1 = X2
                        Y1 = Y2
                        i = 0
                        Y2 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                        X2 = XP1
                        Area2.AddLine(X1, Y1, X2, Y2)
                        Area2.CloseFigure()
                        g.FillPath(MyFillBrush, Area2)
                        g.DrawPath(MyDS.MyPen, Area1)
                        g.DrawLine(MyPenSeries, X1, Y1, X2, Y2)


                    Case 3

                End Select

                If MyDS.ShowArrows Then
                    ' About one arrow per 30 px of the span |Yval(0) − Yval(ii)|·ScaleY. ii2 first
                    ' holds the arrow count, then the index step. For example, a 300 px span gives
                    ' 10 arrows, and with ii = 200 the step is 20. The count and the step are at
                    ' least 1.
                    Y = Math.Abs((Yval(0) - Yval(ii)) * ScaleY)
                    ' The Y/30 conversion rounds to the nearest integer.
                    ii2 = Math.Max(CInt(Y / 30), 1)

                    ii2 = Math.Max(CInt(ii / ii2), 1)
                    ' Inward arrows run from the curve to the axis, starting at the last depth.
                    ' Outward arrows run from the axis to the curve, starting at the first depth.
                    ' Points where |VAL/DIV·SCLDraw| is 12 or less get no arrow.
                    If Not MyDS.ArrowsPointOut Then
                        For i = ii To 0 Step -ii2
                            If Math.Abs(VAL1(i, MyN) / DIV * SCLDraw) > 12 Then
                                Y2 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                                X2 = XP1 + VAL1(i, MyN) / DIV * SCLDraw
                                Draw_Arrow_FromToGR(g, 10, 10, X2, Y2, XP1, Y2, "", False, MyDS.MyPen.Color, MyFont)
                            End If
                        Next
                    Else
                        For i = 0 To ii Step ii2
                            If Math.Abs(VAL1(i, MyN) / DIV * SCLDraw) > 12 Then
                                Y2 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                                X2 = XP1 + VAL1(i, MyN) / DIV * SCLDraw
                                Draw_Arrow_FromToGR(g, 10, 10, XP1, Y2, X2, Y2, "", False, MyDS.MyPen.Color, MyFont)
                            End If
                        Next
                    End If
                End If

                ' Marks are placed on the VAL1 points only. The VAL2 ends of the steps get none.
                If MyDS.MarkStyle > 0 Then
                    For i = 0 To ii
                        X1 = XP1 + VAL1(i, MyN) / DIV * SCLDraw
                        Y1 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                        DrawMarkGR(g, MyDS.MarkSize, MyDS.MarkSize, X1, Y1, MyDS)
                    Next
                End If



                If Show_MinMaxB Then
                    S1 = UnitS
                    ' These labels are only drawn when a negative (or, below, positive) extreme
                    ' was found. Otherwise the index is 0 and the value is still 0.
                    Y2 = Yo + (MyG.Ymax - Yval(MinP)) * ScaleY
                    X2 = XP1 + MinV * SCLDraw
                    If MinV < 0 Then
                        S2 = CStr(Math.Round(MinV, iRound)) & " " & S1
                        ' At the first depth the label is lifted another 7 px, ending 14 px above
                        ' the point. This keeps it clear of whatever is drawn at the top of the
                        ' plot.
                        If MinP = 0 Then Y2 = Y2 - 7
                        If TurnValuesToPositive Then S2 = CStr(Math.Abs(Math.Round(MinV, iRound))) & " " & S1
                        Y = g.MeasureString(S2, MyFont).Width
                        ' Negative labels end 5 px left of the point. Subtracting the measured
                        ' text width right-aligns them there.
                        g.DrawString(S2, MyFont, MySBrush2, X2 - 5 - Y, Y2 - 7)
                    End If

                    Y2 = Yo + (MyG.Ymax - Yval(MaxP)) * ScaleY
                    X2 = XP1 + MaxV * SCLDraw
                    If MaxV > 0 Then
                        If MaxP = 0 Then Y2 = Y2 - 7
                        ' A negative SCLDraw mirrors the plot, so positive values lie left of the
                        ' zero line. The max label is then right-aligned to the left of the point
                        ' instead of starting 10 px to its right.
                        If SCLDraw >= 0 Then
                            g.DrawString(CStr(Math.Round(MaxV, iRound)) & " " & S1, MyFont, MySBrush2, X2 + 10, Y2 - 7)
                        Else
                            S2 = CStr(Math.Round(MaxV, iRound)) & " " & S1
                            Y = g.MeasureString(S2, MyFont).Width
                            g.DrawString(S2, MyFont, MySBrush2, X2 - 5 - Y, Y2 - 7)
                        End If
                    End If

                    ' Two consecutive rows at the same depth (rounded to 5 decimals) with
                    ' different VAL1 mark a step. The value above the step is labelled above the
                    ' point, and the value below it is labelled below. Zero values and the point
                    ' already carrying a min or max label are skipped.
                    For i = 0 To ii - 1
                        ii2 = i + 1
                        If Math.Round(Yval(i), 5) = Math.Round(Yval(ii2), 5) Then
                            If VAL1(i, MyN) <> VAL1(ii2, MyN) Then
                                Y2 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                                X2 = XP1 + VAL1(i, MyN) / DIV * SCLDraw
                                If VAL1(i, MyN) <> 0 And Not (i = MaxP And VAL1(i, MyN) > 0) And Not (i = MinP And VAL1(i, MyN) < 0) Then
                                    S2 = CStr(Math.Round(VAL1(i, MyN) / DIV, iRound)) & " " & S1
                                    If TurnValuesToPositive Then S2 = CStr(Math.Abs(Math.Round(VAL1(i, MyN) / DIV, iRound))) & " " & S1
                                    Y = g.MeasureString(S2, MyFont).Width
                                    ' Setting the width to −10 turns X2 − 5 − Y into X2 + 5.
                                    ' Positive values are therefore labelled just right of the
                                    ' point, and negative ones end just left of it.
                                    If VAL1(i, MyN) > 0 Then Y = -10
                                    g.DrawString(S2, MyFont, MySBrush2, X2 - 5 - Y, Y2 - 15)
                                End If
                                Y2 = Yo + (MyG.Ymax - Yval(ii2)) * ScaleY
                                ' The extra 3 px shifts the lower label of the step slightly right
                                ' of the upper one.
                                X2 = XP1 + VAL1(ii2, MyN) / DIV * SCLDraw + 3
                                If VAL1(ii2, MyN) <> 0 And Not (ii2 = MaxP And VAL1(ii2, MyN) > 0) And Not (ii2 = MinP And VAL1(ii2, MyN) < 0) Then
                                    S2 = CStr(Math.Round(VAL1(ii2, MyN) / DIV, iRound)) & " " & S1
                                    If TurnValuesToPositive Then S2 = CStr(Math.Abs(Math.Round(VAL1(ii2, MyN) / DIV, iRound))) & " " & S1
                                    Y = g.MeasureString(S2, MyFont).Width
                                    If VAL1(ii2, MyN) > 0 Then Y = -10
                                    g.DrawString(S2, MyFont, MySBrush2, X2 - 5 - Y, Y2 + 3)
                                End If
                            End If
                        End If
                    Next
                End If


            Catch ex As Exception

            End Try
        End If

        MyPenSeries.Dispose()
        MySBrush2.Dispose()
        Area1.Dispose()
        ' After Case 1, Area2 and Area1 are the same object, which was already disposed on the
        ' line above.
        If Area2 IsNot Area1 Then Area2.Dispose()
    End Sub

    ''' <summary>
    ''' Works like Draw_NewDoublePointGraph but with one value per depth in column MyN of VAL.
    ''' DoNotInclude(i, MyN) drops point i to the zero line and suppresses its arrow and mark.
    ''' VALminR and VALmaxR are read only when the style is 3.
    ''' </summary>
    Public Sub Draw_NewSinglePointGraph(ByRef g As Graphics, ByVal MyN As Integer, ByRef VAL(,) As Double, ByRef Yval() As Double, ByRef DIV As Double, ByRef MyG As GraphSetting, ByRef MyDS As DataSeriesSettings, ByRef SCLDraw As Double, ByRef Xplot As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef Show_MinMaxB As Boolean, ByRef UnitS As String, ByRef Type As Integer, ByRef MyFillBrush As Brush, ByRef TurnValuesToPositive As Boolean, ByRef MyGS As GraphSetting, ByRef iRound As Integer, ByRef VALminR(,) As Double, ByRef VALmaxR(,) As Double, ByRef MyFont As Font, ByRef ShowOnlyNegativePositiveChangesB As Boolean, DoNotInclude(,) As Boolean)
        Dim i, ii, ii2 As Integer
        Dim MyPen As Pen
        MyPen = MyDS.MyPen
        Dim X1, X2, Y1, Y2, YP, XP1 As Integer
        Dim MySBrush2 As New SolidBrush(Color.Black)
        Dim Y, ScaleX, ScaleY As Double
        ScaleX = MyG.ScaleX
        ScaleY = MyG.ScaleY
        Dim MinP, MaxP As Integer
        Dim MinV, MaxV As Double
        Dim S1, S2 As String

        Dim MyPenSeries As New Pen(MyDS.ForeColor)
        MyPenSeries.Width = 1

        Dim Area1 As New GraphicsPath
        Dim Area2 As New GraphicsPath
        Dim Area3 As New GraphicsPath


        If MyG.ReverseY Then

            ii = Yval.GetUpperBound(0)
            If Show_MinMaxB Then
                MaxV = 0
                MinV = 0
                MinP = 0
                MaxP = 0

                ' Unlike the double graph, the extremes stay in raw units. The labels below divide
                ' VAL(MinP) and VAL(MaxP) by DIV themselves.
                For i = 0 To ii
                    If VAL(i, MyN) > MaxV Then
                        MaxV = VAL(i, MyN)
                        MaxP = i
                    End If
                    If VAL(i, MyN) < MinV Then
                        MinV = VAL(i, MyN)
                        MinP = i
                    End If
                Next
            End If

            XP1 = Xo + (Xplot - MyG.Xmin) * ScaleX
            If MyGS.CustomLocateZeroX Then XP1 = MyGS.CustomLocation.X

            Area1.Reset()

            Try

                X1 = XP1
                Y1 = YP

                i = 0
                Y1 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                X1 = XP1 + VAL(i, MyN) / DIV * SCLDraw

                ' Index 1 is read before the loop, so Yval needs at least two entries. With one
                ' entry the read fails, the exception is caught, and nothing is plotted.
                i = 1
                Y2 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                X2 = XP1 + VAL(i, MyN) / DIV * SCLDraw

                If Not DoNotInclude(i, MyN) Then Area1.AddLine(X1, Y1, X2, Y2)


                For i = 1 To ii
                    Y2 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                    X2 = XP1 + VAL(i, MyN) / DIV * SCLDraw
                    If Not DoNotInclude(i, MyN) Then
                        Area1.AddLine(X1, Y1, X2, Y2)
                    Else
                        ' An excluded point is drawn on the zero line at its depth. The next
                        ' segment then starts from the axis, because X1 takes this X2.
                        X2 = XP1
                        Area1.AddLine(X1, Y1, X2, Y2)
                    End If
                    X1 = X2
                    Y1 = Y2
                Next


                ' Type 3 survives only when the series is filled and the caller asked for 3. Any
                ' other filled request becomes 2 or 1 as in the double graph.
                If Not MyDS.FillSeries Then
                    Type = 0
                ElseIf Type <> 3 Then

                    If MyDS.UseLine Then
                        Type = 2
                    Else
                        Type = 1
                    End If

                End If

                Select Case Type
                    Case 0 ' line
                        i = ii
                        Y1 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                        X1 = XP1
                        i = 0
                        Y2 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                        X2 = XP1
                        g.DrawLine(MyPenSeries, X1, Y1, X2, Y2)
                        g.DrawPath(MyDS.MyPen, Area1)

                    Case 1 ' Area_bottom

                        Area2.Dispose()
                        Area2 = Area1
                        i = ii
                        Y2 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                        X2 = XP1
                        Area2.AddLine(X1, Y1, X2, Y2)
                        X1 = X2
                        Y1 = Y2
                        i = 0
                        Y2 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                        X2 = XP1
                        Area2.AddLine(X1, Y1, X2, Y2)
                        Area2.CloseFigure()
                        g.FillPath(MyFillBrush, Area2)
                        g.DrawLine(MyPenSeries, X1, Y1, X2, Y2)

                    Case 2 ' Area_line

                        Area2.AddPath(Area1, False)
                        i = ii
                        Y2 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                        X2 = XP1
                        Area2.AddLine(X1, Y1, X2, Y2)
                        X1 = X2
                        Y1 = Y2
                        i = 0
                        Y2 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                        X2 = XP1
                        Area2.AddLine(X1, Y1, X2, Y2)
                        Area2.CloseFigure()
                        g.FillPath(MyFillBrush, Area2)
                        g.DrawPath(MyDS.MyPen, Area1)
                        g.DrawLine(MyPenSeries, X1, Y1, X2, Y2)

                    Case 3 'indicate changes

                        Dim ColorScale As New SolidBrush(Color.Blue)

                        Dim VR As Double
                        For i = 1 To ii

                            ' VR is the value's share of its reference: VALmaxR for non-negative
                            ' values, VALminR for negative ones. For example, VAL=30 and
                            ' VALmaxR=60 give 0.5. A zero reference gives 0 for a zero value and
                            ' 10 otherwise.
                            VR = 10
                            Try
                                If VAL(i, MyN) >= 0 Then
                                    If VALmaxR(i, MyN) = 0 Then Throw New Exception
                                    VR = Math.Abs(VAL(i, MyN) / VALmaxR(i, MyN))
                                Else
                                    If VALminR(i, MyN) = 0 Then Throw New Exception
                                    VR = Math.Abs(VAL(i, MyN) / VALminR(i, MyN))
                                End If

                            Catch ex As Exception
                                If VAL(i, MyN) = 0 Then
                                    VR = 0
                                Else
                                    VR = 10
                                End If
                            End Try


                            ' Each interval from depth i−1 to i gets its own quadrilateral between
                            ' the zero line and the curve, filled in the colour for VR at row i.
                            ' Area3 is reset each time, so an excluded row leaves it empty and
                            ' nothing is filled.
                            Area3.Reset()
                            Y1 = Yo + (MyG.Ymax - Yval(i - 1)) * ScaleY
                            Y2 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                            X1 = XP1 + VAL(i - 1, MyN) / DIV * SCLDraw
                            X2 = XP1 + VAL(i, MyN) / DIV * SCLDraw
                            If Not DoNotInclude(i, MyN) Then
                                Area3.AddLine(XP1, Y1, X1, Y1)
                                Area3.AddLine(X1, Y1, X2, Y2)
                                Area3.AddLine(X2, Y2, XP1, Y2)
                                Area3.CloseFigure()
                            End If


                            ColorScale.Color = interpolatedColor(VR)
                            g.FillPath(ColorScale, Area3)

                        Next
                        ColorScale.Dispose()

                End Select


                If MyDS.ShowArrows Then
                    Y = Math.Abs((Yval(0) - Yval(ii)) * ScaleY)
                    ii2 = Math.Max(CInt(Y / 30), 1)

                    ii2 = Math.Max(CInt(ii / ii2), 1)
                    If Not MyDS.ArrowsPointOut Then
                        For i = ii To 0 Step -ii2
                            If Math.Abs(VAL(i, MyN) / DIV * SCLDraw) > 12 Then
                                Y2 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                                X2 = XP1 + VAL(i, MyN) / DIV * SCLDraw
                                If Not DoNotInclude(i, MyN) Then Draw_Arrow_FromToGR(g, 10, 10, X2, Y2, XP1, Y2, "", False, MyDS.MyPen.Color, MyFont)
                            End If
                        Next
                    Else
                        For i = 0 To ii Step ii2
                            If Math.Abs(VAL(i, MyN) / DIV * SCLDraw) > 12 Then
                                Y2 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                                X2 = XP1 + VAL(i, MyN) / DIV * SCLDraw
                                If Not DoNotInclude(i, MyN) Then Draw_Arrow_FromToGR(g, 10, 10, XP1, Y2, X2, Y2, "", False, MyDS.MyPen.Color, MyFont)
                            End If
                        Next
                    End If
                End If


                If MyDS.MarkStyle > 0 Then
                    For i = 0 To ii
                        X1 = XP1 + VAL(i, MyN) / DIV * SCLDraw
                        Y1 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                        If Not DoNotInclude(i, MyN) Then DrawMarkGR(g, MyDS.MarkSize, MyDS.MarkSize, X1, Y1, MyDS)
                    Next
                End If


                If Show_MinMaxB Then
                    S1 = UnitS
                    Y2 = Yo + (MyG.Ymax - Yval(MinP)) * ScaleY
                    X2 = XP1 + VAL(MinP, MyN) / DIV * SCLDraw
                    ' Only a negative minimum or positive maximum is labelled. When none exists
                    ' the index stays 0, and the sign test on VAL(0) fails.
                    If VAL(MinP, MyN) < 0 Then
                        S2 = CStr(Math.Round(VAL(MinP, MyN) / DIV, iRound)) & " " & S1
                        If TurnValuesToPositive Then S2 = CStr(Math.Abs(Math.Round(VAL(MinP, MyN) / DIV, iRound))) & " " & S1
                        Y = g.MeasureString(S2, MyFont).Width
                        g.DrawString(S2, MyFont, MySBrush2, X2 - 5 - Y, Y2 - 7)
                    End If

                    Y2 = Yo + (MyG.Ymax - Yval(MaxP)) * ScaleY
                    X2 = XP1 + VAL(MaxP, MyN) / DIV * SCLDraw
                    If VAL(MaxP, MyN) > 0 Then
                        If SCLDraw >= 0 Then
                            g.DrawString(CStr(Math.Round(VAL(MaxP, MyN) / DIV, iRound)) & " " & S1, MyFont, MySBrush2, X2 + 10, Y2 - 7)
                        Else
                            S2 = CStr(Math.Round(VAL(MaxP, MyN) / DIV, iRound)) & " " & S1
                            Y = g.MeasureString(S2, MyFont).Width
                            g.DrawString(S2, MyFont, MySBrush2, X2 - 5 - Y, Y2 - 7)
                        End If
                    End If

                    For i = 0 To ii - 1
                        ii2 = i + 1
                        If Math.Round(Yval(i), 5) = Math.Round(Yval(ii2), 5) Then
                            If VAL(i, MyN) <> VAL(ii2, MyN) Then
                                ' With this option only steps that cross zero are labelled. For
                                ' example, 5 → −3 is labelled, while 5 → 2 is not. Zero counts as
                                ' non-negative.
                                If ShowOnlyNegativePositiveChangesB Then
                                    If (VAL(i, MyN) >= 0 And VAL(ii2, MyN) >= 0) Then Continue For
                                    If (VAL(i, MyN) < 0 And VAL(ii2, MyN) < 0) Then Continue For
                                End If
                                Y2 = Yo + (MyG.Ymax - Yval(i)) * ScaleY
                                X2 = XP1 + VAL(i, MyN) / DIV * SCLDraw
                                If VAL(i, MyN) <> 0 And Not (i = MaxP And VAL(i, MyN) > 0) And Not (i = MinP And VAL(i, MyN) < 0) Then
                                    S2 = CStr(Math.Round(VAL(i, MyN) / DIV, iRound)) & " " & S1
                                    If TurnValuesToPositive Then S2 = CStr(Math.Abs(Math.Round(VAL(i, MyN) / DIV, iRound))) & " " & S1
                                    Y = g.MeasureString(S2, MyFont).Width
                                    If VAL(i, MyN) > 0 Then Y = -10
                                    g.DrawString(S2, MyFont, MySBrush2, X2 - 5 - Y, Y2 - 15)
                                End If
                                Y2 = Yo + (MyG.Ymax - Yval(ii2)) * ScaleY
                                X2 = XP1 + VAL(ii2, MyN) / DIV * SCLDraw + 3
                                If VAL(ii2, MyN) <> 0 And Not (ii2 = MaxP And VAL(ii2, MyN) > 0) And Not (ii2 = MinP And VAL(ii2, MyN) < 0) Then
                                    S2 = CStr(Math.Round(VAL(ii2, MyN) / DIV, iRound)) & " " & S1
                                    If TurnValuesToPositive Then S2 = CStr(Math.Abs(Math.Round(VAL(ii2, MyN) / DIV, iRound))) & " " & S1
                                    Y = g.MeasureString(S2, MyFont).Width
                                    If VAL(ii2, MyN) > 0 Then Y = -10
                                    g.DrawString(S2, MyFont, MySBrush2, X2 - 5 - Y, Y2 + 3)
                                End If
                            End If
                        End If
                    Next
                End If


            Catch ex As Exception

            End Try
        End If
        MyPenSeries.Dispose()
        MySBrush2.Dispose()
        Area1.Dispose()
        If Area2 IsNot Area1 Then Area2.Dispose()
        ' Area3 is only ever used by style 3, but it is always created, so it is always disposed.
        Area3.Dispose()
    End Sub

End Module
End Namespace
