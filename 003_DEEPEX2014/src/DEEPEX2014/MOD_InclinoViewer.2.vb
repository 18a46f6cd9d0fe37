' Draws a series of values against vertical positions as horizontal offsets from a vertical
' baseline, with optional fill, arrows, point marks and value labels; two overloads take Double or
' Integer values and otherwise run the same steps. A default style for a wall-displacement series
' sets the very fields those drawers read: ForeColor for the baseline pen, FillSeries and UseLine
' for the fill mode, ShowArrows and ArrowsPointOut for the arrows, and MarkStyle for marks.
' Helpers empty a folder into the recycle bin and select a combo box item by its text. The topo
' monitoring groups in MySite are saved to and loaded from one XML file in a _MONITORING
' subfolder. The InclinoViewer class writes a list of viewers as one XML element.
Imports System.Xml
Imports System.Text.Json
Imports Newtonsoft.Json
Imports System.IO
Imports System.Drawing.Drawing2D
Imports DeepEx2.Monitoring
Imports DeepExLink.FEM.Contours
Imports System.Linq
Imports MathNet.Numerics.Interpolation
Imports GeometryLibNet2D.Geometry.GeometryLib2D

Namespace DEEPEX2014
Partial Module MOD_InclinoViewer

    ''' <summary>
    ''' Each point is drawn at X = Xzero + VAL/DIV*SCLDraw and Y = Yo + (Ymax - Yval)*SclY. For
    ''' example, Xzero=200, VAL=20, DIV=10 and SCLDraw=15 give X=230, and Yo=50, Ymax=0, Yval=-10
    ''' and SclY=5 give Y=100. Pixel values pass through CInt, so halves round to even: 2.5 becomes
    ''' 2. The Type argument is overwritten from the series settings and the new value is returned
    ''' to the caller through ByRef.
    ''' </summary>
    Public Sub Draw_NewSinglePointGraphInst(ByRef g As Graphics, ByRef VAL() As Double, ByRef Yval() As Double, ByRef DIV As Double, ByRef MyG As MODgraphs.GraphSetting, ByRef MyDS As MODgraphs.DataSeriesSettings, ByRef SCLDraw As Double, ByRef Xplot As Double, Xo As Double, Yo As Double, ByRef Show_MinMaxB As Boolean, ByRef UnitS As String, ByRef [Type] As Integer, ByRef MyFillBrush As Brush, ByRef TurnValuesToPositive As Boolean, ByRef MyGS As MODgraphs.GraphSetting, ByRef iRound As Integer, ByRef MyFont As Font)
        Dim idx, iLast, iStep As Integer
        Dim MyPen As Pen
        MyPen = MyDS.MyPen
        Dim X1, X2, Y1, Y2, Xzero, Ystart As Integer
        Dim BackBrush As New SolidBrush(Color.Black)
        Dim TextBrush As New SolidBrush(Color.Black)
        Dim Dist As Double
        Dim SclX As Double = MyG.ScaleX
        Dim SclY As Double = MyG.ScaleY
        Dim iMinV, iMaxV As Integer
        Dim MaxV, MinV As Double
        Dim UnitStr, Txt As String
        Dim ZeroPen As New Pen(MyDS.ForeColor)
        ZeroPen.Width = 1
        Dim PathLine As New GraphicsPath
        Dim PathFill As New GraphicsPath
        Dim PathExtra As New GraphicsPath
        ' Drawing happens only when ReverseY is set. Otherwise the method just disposes its pens,
        ' brushes and paths.
        If MyG.ReverseY Then
            ' The point count comes from Yval, so VAL must have at least as many elements. This
            ' scan runs before the Try, so a shorter VAL throws to the caller here.
            iLast = Yval.GetUpperBound(0)
            ' The scan starts from zero, so MaxV only records positive values and MinV only
            ' negative ones. For VAL = {-3, -5, -1}, iMinV is 1 and iMaxV stays 0.
            If Show_MinMaxB Then
                MaxV = 0
                MinV = 0
                iMinV = 0
                iMaxV = 0
                For idx = 0 To iLast
                    If VAL(idx) > MaxV Then
                        MaxV = VAL(idx)
                        iMaxV = idx
                    End If
                    If VAL(idx) < MinV Then
                        MinV = VAL(idx)
                        iMinV = idx
                    End If
                Next
            End If
            MaxV = MaxV / DIV
            MinV = MinV / DIV
            ' Xzero is the pixel column of the baseline, derived from Xplot in graph units. A
            ' custom zero location replaces it when one is set.
            Xzero = CInt(Xo + (Xplot - MyG.Xmin) * SclX)
            If MyGS.CustomLocateZeroX Then Xzero = MyGS.CustomLocation.X
            PathLine.Reset()
            ' Any exception ends drawing at that point and is swallowed. For example, a single
            ' point fails at Yval(1). A DIV of zero makes the offsets infinite or NaN, which CInt
            ' rejects with an overflow.
            Try
                X1 = Xzero
                Y1 = Ystart
                idx = 0
                ' At least two points are needed. When the loop starts, X1 and Y1 still hold point
                ' 0. When it ends, they hold the last point, which the fill cases start from.
                Y1 = CInt(Yo + (MyG.Ymax - Yval(idx)) * SclY)
                X1 = CInt(Xzero + VAL(idx) / DIV * SCLDraw)
                idx = 1
                Y2 = CInt(Yo + (MyG.Ymax - Yval(idx)) * SclY)
                X2 = CInt(Xzero + VAL(idx) / DIV * SCLDraw)
                PathLine.AddLine(X1, Y1, X2, Y2)
                For idx = 1 To iLast
                    Y2 = CInt(Yo + (MyG.Ymax - Yval(idx)) * SclY)
                    X2 = CInt(Xzero + VAL(idx) / DIV * SCLDraw)
                    PathLine.AddLine(X1, Y1, X2, Y2)
                    X1 = X2
                    Y1 = Y2
                Next
                ' Type becomes 0 with no fill, 2 with fill plus an outline, and 1 with fill only.
                If Not MyDS.FillSeries Then
                    [Type] = 0
                Else
                    If MyDS.UseLine Then
                        [Type] = 2
                    Else
                        [Type] = 1
                    End If
                End If
                Select Case [Type]
                    Case 0
                        ' Case 0 draws the baseline from the last point's height to the first
                        ' point's height, then the curve.
                        idx = iLast
                        Y1 = CInt(Yo + (MyG.Ymax - Yval(idx)) * SclY)
                        X1 = Xzero
                        idx = 0
                        Y2 = CInt(Yo + (MyG.Ymax - Yval(idx)) * SclY)
                        X2 = Xzero
                        g.DrawLine(ZeroPen, X1, Y1, X2, Y2)
                        g.DrawPath(MyDS.MyPen, PathLine)
                    Case 1
                        ' PathFill becomes the same object as PathLine, so the closing edges are
                        ' appended to the curve itself. The edges run from the last point to the
                        ' baseline and along the baseline to the first height, and CloseFigure
                        ' joins back to point 0. Only the fill is drawn, with no curve outline.
                        PathFill.Dispose()
                        PathFill = PathLine
                        idx = iLast
                        Y2 = CInt(Yo + (MyG.Ymax - Yval(idx)) * SclY)
                        X2 = Xzero
                        PathFill.AddLine(X1, Y1, X2, Y2)
                        X1 = X2
                        Y1 = Y2
                        idx = 0
                        Y2 = CInt(Yo + (MyG.Ymax - Yval(idx)) * SclY)
                        X2 = Xzero
                        PathFill.AddLine(X1, Y1, X2, Y2)
                        PathFill.CloseFigure()
                        g.FillPath(MyFillBrush, PathFill)
                        ' Here X1 and Y1 are the baseline at the last height and X2 and Y2 the
                        ' baseline at the first height, so this draws the baseline over the filled
                        ' area.
                        g.DrawLine(ZeroPen, X1, Y1, X2, Y2)
                    Case 2
                        ' The curve is copied, which leaves PathLine without the closing edges.
                        ' The outline drawn after the fill therefore traces only the data curve.
                        PathFill.AddPath(PathLine, False)
                        idx = iLast
                        Y2 = CInt(Yo + (MyG.Ymax - Yval(idx)) * SclY)
                        X2 = Xzero
                        PathFill.AddLine(X1, Y1, X2, Y2)
                        X1 = X2
                        Y1 = Y2
                        idx = 0
                        Y2 = CInt(Yo + (MyG.Ymax - Yval(idx)) * SclY)
                        X2 = Xzero
                        PathFill.AddLine(X1, Y1, X2, Y2)
                        PathFill.CloseFigure()
                        g.FillPath(MyFillBrush, PathFill)
                        g.DrawPath(MyDS.MyPen, PathLine)
                        g.DrawLine(ZeroPen, X1, Y1, X2, Y2)
                    Case 3
                End Select
                If MyDS.ShowArrows Then
                    Dist = Math.Abs((Yval(0) - Yval(iLast)) * SclY)
                    ' iStep aims for roughly one arrow per 30 px of span. For example, Dist = 300
                    ' gives 10, and iLast = 50 then gives an arrow every 5th point. A span under
                    ' 15 px rounds this to 0, so it is raised to 1.
                    iStep = Math.Max(CInt(Dist / 30), 1)
                    ' Turns the wanted arrow count into an index stride. A count larger than iLast
                    ' gives 0, which is raised to 1 so every point is tried.
                    iStep = CInt(iLast / iStep)
                    iStep = Math.Max(iStep, 1)
                    ' Inward arrows run from the point to the baseline and are sampled from the
                    ' last point backward. Outward arrows run from the baseline to the point and
                    ' are sampled from point 0 forward.
                    If Not MyDS.ArrowsPointOut Then
                        For idx = iLast To 0 Step -iStep
                            ' The threshold uses the plotted offset, the value divided by DIV
                            ' times SCLDraw.
                            If Math.Abs(VAL(idx) / DIV * SCLDraw) > 12 Then
                                Y2 = CInt(Yo + (MyG.Ymax - Yval(idx)) * SclY)
                                X2 = CInt(Xzero + VAL(idx) / DIV * SCLDraw)
                                MODgraphs.Draw_Arrow_FromToGR(g, Type_RotB_Min, Type_RotB_Min, X2, Y2, Xzero, Y2, "", False, MyDS.MyPen.Color, MyFont)
                            End If
                        Next
                    Else
                        For idx = 0 To iLast Step iStep
                            If Math.Abs(VAL(idx) / DIV * SCLDraw) > 12 Then
                                Y2 = CInt(Yo + (MyG.Ymax - Yval(idx)) * SclY)
                                X2 = CInt(Xzero + VAL(idx) / DIV * SCLDraw)
                                MODgraphs.Draw_Arrow_FromToGR(g, Type_RotB_Min, Type_RotB_Min, Xzero, Y2, X2, Y2, "", False, MyDS.MyPen.Color, MyFont)
                            End If
                        Next
                    End If
                End If
                ' A mark is drawn at every point, independent of the arrow stride.
                If MyDS.MarkStyle > 0 Then
                    For idx = 0 To iLast
                        X1 = CInt(Xzero + VAL(idx) / DIV * SCLDraw)
                        Y1 = CInt(Yo + (MyG.Ymax - Yval(idx)) * SclY)
                        MODgraphs.DrawMarkGR(g, MyDS.MarkSize, MyDS.MarkSize, X1, Y1, MyDS)
                    Next
                End If
                If Show_MinMaxB Then
                    UnitStr = UnitS
                    ' The minimum label is drawn only for a negative value. It is right-aligned 5
                    ' px left of the point and lifted 7 px, or 14 px when the minimum is point 0.
                    Y2 = CInt(Yo + (MyG.Ymax - Yval(iMinV)) * SclY)
                    X2 = CInt(Xzero + VAL(iMinV) / DIV * SCLDraw)
                    If VAL(iMinV) < 0 Then
                        Txt = Math.Round(VAL(iMinV) / DIV, iRound) & " " & UnitStr
                        If iMinV = 0 Then Y2 = Y2 - 7
                        ' With TurnValuesToPositive the label shows the magnitude, so -3.2 reads
                        ' 3.2.
                        If TurnValuesToPositive Then Txt = Math.Abs(Math.Round(VAL(iMinV) / DIV, iRound)) & " " & UnitStr
                        Dist = g.MeasureString(Txt, MyFont).Width
                        g.DrawString(Txt, MyFont, TextBrush, CSng(X2 - 5 - Dist), Y2 - 7)
                    End If
                    Y2 = CInt(Yo + (MyG.Ymax - Yval(iMaxV)) * SclY)
                    X2 = CInt(Xzero + VAL(iMaxV) / DIV * SCLDraw)
                    ' The maximum label is drawn only for a positive value. With a non-negative
                    ' SCLDraw it starts right of the point; with a negative scale, where positive
                    ' values plot left of the baseline, it is right-aligned to the left.
                    If VAL(iMaxV) > 0 Then
                        If iMaxV = 0 Then Y2 = Y2 - 7
                        If SCLDraw >= 0 Then
                            g.DrawString(Math.Round(VAL(iMaxV) / DIV, iRound) & " " & UnitStr, MyFont, TextBrush, X2 + Type_RotB_Min, Y2 - 7)
                        Else
                            Txt = Math.Round(VAL(iMaxV) / DIV, iRound) & " " & UnitStr
                            Dist = g.MeasureString(Txt, MyFont).Width
                            g.DrawString(Txt, MyFont, TextBrush, CSng(X2 - 5 - Dist), Y2 - 7)
                        End If
                    End If
                    ' This finds consecutive points whose Yval values match to 5 decimals but
                    ' whose values differ, that is, a horizontal jump in the profile. Both ends of
                    ' the jump are labelled, except zero values and the indices already labelled
                    ' as minimum or maximum.
                    For idx = 0 To iLast - 1
                        iStep = idx + 1
                        ' iStep is reused here as the index of the next point.
                        If Math.Round(Yval(idx), 5) = Math.Round(Yval(iStep), 5) Then
                            If VAL(idx) = VAL(iStep) Then
                            Else
                                Y2 = CInt(Yo + (MyG.Ymax - Yval(idx)) * SclY)
                                X2 = CInt(Xzero + VAL(idx) / DIV * SCLDraw)
                                ' With all-negative data iMaxV stays 0, so point 0 is excluded
                                ' here as well.
                                If Not VAL(idx) = 0 And Not idx = iMaxV And Not idx = iMinV Then
                                    Txt = Math.Round(VAL(idx) / DIV, iRound) & " " & UnitStr
                                    If TurnValuesToPositive Then Txt = Math.Abs(Math.Round(VAL(idx) / DIV, iRound)) & " " & UnitStr
                                    Dist = g.MeasureString(Txt, MyFont).Width
                                    ' For a positive value, Dist of -10 places the text at X2+5,
                                    ' right of the point. A negative value is right-aligned:
                                    ' X2=100 with a text width of 40 starts at 55.
                                    If VAL(idx) > 0 Then Dist = -10
                                    g.DrawString(Txt, MyFont, TextBrush, CSng(X2 - 5 - Dist), Y2 - Type_Db_Max)
                                End If
                                ' The lower end of the jump is labelled 3 px below its point and
                                ' shifted 3 px right, while the upper end sits above by
                                ' Type_Db_Max.
                                Y2 = CInt(Yo + (MyG.Ymax - Yval(iStep)) * SclY)
                                X2 = CInt(Xzero + VAL(iStep) / DIV * SCLDraw + 3)
                                If Not VAL(iStep) = 0 And Not iStep = iMaxV And Not iStep = iMinV Then
                                    Txt = Math.Round(VAL(iStep) / DIV, iRound) & " " & UnitStr
                                    If TurnValuesToPositive Then Txt = Math.Abs(Math.Round(VAL(iStep) / DIV, iRound)) & " " & UnitStr
                                    Dist = g.MeasureString(Txt, MyFont).Width
                                    If VAL(iStep) > 0 Then Dist = -10
                                    g.DrawString(Txt, MyFont, TextBrush, CSng(X2 - 5 - Dist), Y2 + 3)
                                End If
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception
            End Try
        End If
        ' Disposal sits outside the Try, so it runs after a full draw, a swallowed failure, or no
        ' drawing at all. In fill-only mode PathLine and PathFill are the same object.
        BackBrush.Dispose()
        TextBrush.Dispose()
        ZeroPen.Dispose()
        PathLine.Dispose()
        PathFill.Dispose()
        PathExtra.Dispose()
    End Sub

    ''' <summary>
    ''' Integer overload with the same steps. VAL(idx)/DIV uses the "/" operator, which yields a
    ''' Double, so integer values are not truncated before scaling: 7/2 gives 3.5.
    ''' </summary>
    Public Sub Draw_NewSinglePointGraphInst(ByRef g As Graphics, ByRef VAL() As Integer, ByRef Yval() As Double, ByRef DIV As Double, ByRef MyG As MODgraphs.GraphSetting, ByRef MyDS As MODgraphs.DataSeriesSettings, ByRef SCLDraw As Double, ByRef Xplot As Double, Xo As Double, Yo As Double, ByRef Show_MinMaxB As Boolean, ByRef UnitS As String, ByRef [Type] As Integer, ByRef MyFillBrush As Brush, ByRef TurnValuesToPositive As Boolean, ByRef MyGS As MODgraphs.GraphSetting, ByRef iRound As Integer, ByRef MyFont As Font)
        Dim idx, iLast, iStep As Integer
        Dim MyPen As Pen
        MyPen = MyDS.MyPen
        Dim X1, X2, Y1, Y2, Xzero, Ystart As Integer
        Dim BackBrush As New SolidBrush(Color.Black)
        Dim TextBrush As New SolidBrush(Color.Black)
        Dim Dist As Double
        Dim SclX As Double = MyG.ScaleX
        Dim SclY As Double = MyG.ScaleY
        Dim iMinV, iMaxV As Integer
        Dim MaxV, MinV As Double
        Dim UnitStr, Txt As String
        Dim ZeroPen As New Pen(MyDS.ForeColor)
        ZeroPen.Width = 1
        Dim PathLine As New GraphicsPath
        Dim PathFill As New GraphicsPath
        Dim PathExtra As New GraphicsPath
        ' As in the Double overload, nothing is drawn unless ReverseY is set.
        If MyG.ReverseY Then
            iLast = Yval.GetUpperBound(0)
            If Show_MinMaxB Then
                MaxV = 0
                MinV = 0
                iMinV = 0
                iMaxV = 0
                ' The min/max scan also runs outside the Try here, so a VAL shorter than Yval
                ' throws to the caller.
                For idx = 0 To iLast
                    If VAL(idx) > MaxV Then
                        MaxV = VAL(idx)
                        iMaxV = idx
                    End If
                    If VAL(idx) < MinV Then
                        MinV = VAL(idx)
                        iMinV = idx
                    End If
                Next
            End If
            MaxV = MaxV / DIV
            MinV = MinV / DIV
            Xzero = CInt(Xo + (Xplot - MyG.Xmin) * SclX)
            If MyGS.CustomLocateZeroX Then Xzero = MyGS.CustomLocation.X
            PathLine.Reset()
            ' Failures inside are swallowed and leave a partial drawing.
            Try
                X1 = Xzero
                Y1 = Ystart
                idx = 0
                Y1 = CInt(Yo + (MyG.Ymax - Yval(idx)) * SclY)
                X1 = CInt(Xzero + VAL(idx) / DIV * SCLDraw)
                idx = 1
                Y2 = CInt(Yo + (MyG.Ymax - Yval(idx)) * SclY)
                X2 = CInt(Xzero + VAL(idx) / DIV * SCLDraw)
                PathLine.AddLine(X1, Y1, X2, Y2)
                For idx = 1 To iLast
                    Y2 = CInt(Yo + (MyG.Ymax - Yval(idx)) * SclY)
                    X2 = CInt(Xzero + VAL(idx) / DIV * SCLDraw)
                    PathLine.AddLine(X1, Y1, X2, Y2)
                    X1 = X2
                    Y1 = Y2
                Next
                If Not MyDS.FillSeries Then
                    [Type] = 0
                Else
                    If MyDS.UseLine Then
                        [Type] = 2
                    Else
                        [Type] = 1
                    End If
                End If
                Select Case [Type]
                    Case 0
                        idx = iLast
                        Y1 = CInt(Yo + (MyG.Ymax - Yval(idx)) * SclY)
                        X1 = Xzero
                        idx = 0
                        Y2 = CInt(Yo + (MyG.Ymax - Yval(idx)) * SclY)
                        X2 = Xzero
                        g.DrawLine(ZeroPen, X1, Y1, X2, Y2)
                        g.DrawPath(MyDS.MyPen, PathLine)
                    Case 1
                        PathFill.Dispose()
                        PathFill = PathLine
                        idx = iLast
                        Y2 = CInt(Yo + (MyG.Ymax - Yval(idx)) * SclY)
                        X2 = Xzero
                        PathFill.AddLine(X1, Y1, X2, Y2)
                        X1 = X2
                        Y1 = Y2
                        idx = 0
                        Y2 = CInt(Yo + (MyG.Ymax - Yval(idx)) * SclY)
                        X2 = Xzero
                        PathFill.AddLine(X1, Y1, X2, Y2)
                        PathFill.CloseFigure()
                        g.FillPath(MyFillBrush, PathFill)
                        g.DrawLine(ZeroPen, X1, Y1, X2, Y2)
                    Case 2
                        PathFill.AddPath(PathLine, False)
                        idx = iLast
                        Y2 = CInt(Yo + (MyG.Ymax - Yval(idx)) * SclY)
                        X2 = Xzero
                        PathFill.AddLine(X1, Y1, X2, Y2)
                        X1 = X2
                        Y1 = Y2
                        idx = 0
                        Y2 = CInt(Yo + (MyG.Ymax - Yval(idx)) * SclY)
                        X2 = Xzero
                        PathFill.AddLine(X1, Y1, X2, Y2)
                        PathFill.CloseFigure()
                        g.FillPath(MyFillBrush, PathFill)
                        g.DrawPath(MyDS.MyPen, PathLine)
                        g.DrawLine(ZeroPen, X1, Y1, X2, Y2)
                    Case 3
                End Select
                If MyDS.ShowArrows Then
                    Dist = Math.Abs((Yval(0) - Yval(iLast)) * SclY)
                    iStep = Math.Max(CInt(Dist / 30), 1)
                    iStep = CInt(iLast / iStep)
                    iStep = Math.Max(iStep, 1)
                    If Not MyDS.ArrowsPointOut Then
                        For idx = iLast To 0 Step -iStep
                            If Math.Abs(VAL(idx) / DIV * SCLDraw) > 12 Then
                                Y2 = CInt(Yo + (MyG.Ymax - Yval(idx)) * SclY)
                                X2 = CInt(Xzero + VAL(idx) / DIV * SCLDraw)
                                MODgraphs.Draw_Arrow_FromToGR(g, Type_RotB_Min, Type_RotB_Min, X2, Y2, Xzero, Y2, "", False, MyDS.MyPen.Color, MyFont)
                            End If
                        Next
                    Else
                        For idx = 0 To iLast Step iStep
                            If Math.Abs(VAL(idx) / DIV * SCLDraw) > 12 Then
                                Y2 = CInt(Yo + (MyG.Ymax - Yval(idx)) * SclY)
                                X2 = CInt(Xzero + VAL(idx) / DIV * SCLDraw)
                                MODgraphs.Draw_Arrow_FromToGR(g, Type_RotB_Min, Type_RotB_Min, Xzero, Y2, X2, Y2, "", False, MyDS.MyPen.Color, MyFont)
                            End If
                        Next
                    End If
                End If
                If MyDS.MarkStyle > 0 Then
                    For idx = 0 To iLast
                        X1 = CInt(Xzero + VAL(idx) / DIV * SCLDraw)
                        Y1 = CInt(Yo + (MyG.Ymax - Yval(idx)) * SclY)
                        MODgraphs.DrawMarkGR(g, MyDS.MarkSize, MyDS.MarkSize, X1, Y1, MyDS)
                    Next
                End If
                If Show_MinMaxB Then
                    UnitStr = UnitS
                    Y2 = CInt(Yo + (MyG.Ymax - Yval(iMinV)) * SclY)
                    X2 = CInt(Xzero + VAL(iMinV) / DIV * SCLDraw)
                    If VAL(iMinV) < 0 Then
                        Txt = Math.Round(VAL(iMinV) / DIV, iRound) & " " & UnitStr
                        If iMinV = 0 Then Y2 = Y2 - 7
                        If TurnValuesToPositive Then Txt = Math.Abs(Math.Round(VAL(iMinV) / DIV, iRound)) & " " & UnitStr
                        Dist = g.MeasureString(Txt, MyFont).Width
                        g.DrawString(Txt, MyFont, TextBrush, CSng(X2 - 5 - Dist), Y2 - 7)
                    End If
                    Y2 = CInt(Yo + (MyG.Ymax - Yval(iMaxV)) * SclY)
                    X2 = CInt(Xzero + VAL(iMaxV) / DIV * SCLDraw)
                    If VAL(iMaxV) > 0 Then
                        If iMaxV = 0 Then Y2 = Y2 - 7
                        If SCLDraw >= 0 Then
                            g.DrawString(Math.Round(VAL(iMaxV) / DIV, iRound) & " " & UnitStr, MyFont, TextBrush, X2 + Type_RotB_Min, Y2 - 7)
                        Else
                            Txt = Math.Round(VAL(iMaxV) / DIV, iRound) & " " & UnitStr
                            Dist = g.MeasureString(Txt, MyFont).Width
                            g.DrawString(Txt, MyFont, TextBrush, CSng(X2 - 5 - Dist), Y2 - 7)
                        End If
                    End If
                    For idx = 0 To iLast - 1
                        iStep = idx + 1
                        ' A jump means equal heights to 5 decimals with different integer values.
                        If Math.Round(Yval(idx), 5) = Math.Round(Yval(iStep), 5) Then
                            If VAL(idx) = VAL(iStep) Then
                            Else
                                Y2 = CInt(Yo + (MyG.Ymax - Yval(idx)) * SclY)
                                X2 = CInt(Xzero + VAL(idx) / DIV * SCLDraw)
                                If VAL(idx) <> 0 And Not idx = iMaxV And Not idx = iMinV Then
                                    Txt = Math.Round(VAL(idx) / DIV, iRound) & " " & UnitStr
                                    If TurnValuesToPositive Then Txt = Math.Abs(Math.Round(VAL(idx) / DIV, iRound)) & " " & UnitStr
                                    Dist = g.MeasureString(Txt, MyFont).Width
                                    If VAL(idx) > 0 Then Dist = -10
                                    g.DrawString(Txt, MyFont, TextBrush, CSng(X2 - 5 - Dist), Y2 - Type_Db_Max)
                                End If
                                Y2 = CInt(Yo + (MyG.Ymax - Yval(iStep)) * SclY)
                                X2 = CInt(Xzero + VAL(iStep) / DIV * SCLDraw + 3)
                                If VAL(iStep) <> 0 And Not iStep = iMaxV And Not iStep = iMinV Then
                                    Txt = Math.Round(VAL(iStep) / DIV, iRound) & " " & UnitStr
                                    If TurnValuesToPositive Then Txt = Math.Abs(Math.Round(VAL(iStep) / DIV, iRound)) & " " & UnitStr
                                    Dist = g.MeasureString(Txt, MyFont).Width
                                    If VAL(iStep) > 0 Then Dist = -10
                                    g.DrawString(Txt, MyFont, TextBrush, CSng(X2 - 5 - Dist), Y2 + 3)
                                End If
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception
            End Try
        End If
        BackBrush.Dispose()
        TextBrush.Dispose()
        ZeroPen.Dispose()
        PathLine.Dispose()
        PathFill.Dispose()
        PathExtra.Dispose()
    End Sub

    ''' <summary>
    ''' Starts from the shared defaults with black, then applies the wall-displacement style.
    ''' </summary>
    Public Sub SetDefaultDataSeriesWallDisplacement(ByRef MyDS As MODgraphs.DataSeriesSettings, ResultTransparency As Integer)
        MODgraphs.DefaultSingleDataSeriesSettings(MyDS, Color.Black)
        MyDS.Title = "Wall Displacement"
        MyDS.ShortTitle = "Wall Dx"
        MyDS.MarkStyle = 0
        ' The drawers use ForeColor as the baseline pen colour.
        MyDS.ForeColor = Color.LightGray
        MyDS.MyPen.Color = Color.DarkGray
        MyDS.MyFillBrush = New SolidBrush(Color.LightGray)
        ' The LightGray RGB is kept and only the alpha is replaced. ResultTransparency must be 0
        ' to 255, or FromArgb throws an ArgumentException.
        MyDS.MyFillBrush.Color = Color.FromArgb(ResultTransparency, MyDS.MyFillBrush.Color.R, MyDS.MyFillBrush.Color.G, MyDS.MyFillBrush.Color.B)
        MyDS.ShowArrows = True
        MyDS.ArrowsPointOut = True
        ' With fill on, the drawers choose Type 1 or 2 from whatever UseLine the defaults left.
        MyDS.FillSeries = True
        MyDS.CustomType = 2
    End Sub

    ''' <summary>
    ''' Deletes the files found in strDirectory for the SrchType pattern, passing "conf.xml" to
    ''' GetFilesExluded.
    ''' </summary>
    Public Sub EmptyDirectory(strDirectory As String, SrchType As String)
        Dim FileList() As String
        Try
            Dim DirInfo As DirectoryInfo = My.Computer.FileSystem.GetDirectoryInfo(strDirectory)
            Dim Files() As FileInfo = GetFilesExluded(DirInfo, "conf.xml", New String() {SrchType})
            PassFilesInfoToStrings(Files, FileList, False)
            For Each FileName As String In FileList
                ' Each file goes to the recycle bin, and a dialog appears only on error.
                My.Computer.FileSystem.DeleteFile(FileName, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)
            Next
        Catch ex As Exception
            MsgBox(ex.ToString(), MsgBoxStyle.OkOnly, Reports.lstr(416) & strDirectory)
        End Try
    End Sub

    ''' <summary>
    ''' Selects the combo box item whose text equals IntVal.
    ''' </summary>
    Public Sub UpdateCBXListtoMatchValue(ByRef CBX As ComboBox, ByRef IntVal As Integer)
        If IntVal < 0 Then
            ' Any negative value selects item 0, so the box needs at least one item.
            CBX.SelectedIndex = 0
        Else
            ' The search starts at index 1 and compares text exactly, so "05" does not match 5.
            ' With no match the current selection stays.
            For idx As Integer = 1 To CBX.Items.Count - 1
                If CBX.Items(idx).ToString() = IntVal.ToString() Then
                    CBX.SelectedIndex = idx
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Saves the whole MySite.TopoMonitoringGroups list to BaseDIR\_MONITORING\TopoMonitoring.xml,
    ''' the file layout the reader below takes back in.
    ''' </summary>
    Public Sub WriteTopoMonitoringDataFile(ByRef BaseDIR As String, ByRef ID1 As String)
        Dim MonDir As String = BaseDIR & "\_MONITORING"
        Dim FileName As String = MonDir & "\TopoMonitoring.xml"
        ' The folder is created only when it is missing, so the export always has a place to
        ' write.
        If Not My.Computer.FileSystem.DirectoryExists(MonDir) Then My.Computer.FileSystem.CreateDirectory(MonDir)
        DeepExLink.Utilities.XML.ExportToXML(MySite.TopoMonitoringGroups, FileName)
    End Sub

    ''' <summary>
    ''' Replaces MySite.TopoMonitoringGroups with the list read from the file.
    ''' </summary>
    Public Sub ReadTopoMonitoringDataFile(ByRef filename As String)
        MySite.TopoMonitoringGroups = DeepExLink.Utilities.XML.ImportFromXML(Of List(Of TopoMonitoring))(filename)
        ' The list is assigned first, then each loaded group is passed to SetTopoGroupSetInitial
        ' before anything else uses it.
        For Each TG As TopoMonitoring In MySite.TopoMonitoringGroups
            MOD_TopoPointReportGen.TopoPointReportGenerator.SetTopoGroupSetInitial(TG)
        Next
    End Sub

    Partial Public Class InclinoViewer
        Public X As Double
        Public INCL_ID As String
        Public SITE_ID As String
        Public FOLDER_LOCATION As String
        Public ReportOnRotatedAxis As Boolean
        Public RotatedAxis As Double
        Public DY As Double
        ''' <summary>
        ''' Shared, so one value serves all viewers. It starts at -1.
        ''' </summary>
        Public Shared TYPE_GRAPH As Integer = -1
        ''' <summary>
        ''' Shared by all viewers as well.
        ''' </summary>
        Public Shared ShowDX As Boolean
        Public OptionReverseScale As Boolean

        Sub New()

        End Sub
        ''' <summary>
        ''' Writes one InclinoViewerList element carrying the id attribute, with each viewer written
        ''' inside it in list order. The caller supplies an open writer.
        ''' </summary>
        Public Shared Sub WriteListToXML(ByRef w As XmlWriter, ByRef L As List(Of InclinoViewer), ByRef ID As String)
            w.WriteStartElement("InclinoViewerList")
            w.WriteAttributeString("id", ID)
            ' Starts at -1 and is incremented before each call, so items get indexes 0, 1, 2 and
            ' so on.
            Dim i As Integer = -1
            For Each ix As InclinoViewer In L
                i += 1
                ix.WriteToXML(w, i)
            Next

            ' Closes the list element. An empty list still produces the element with its id
            ' attribute.
            w.WriteEndElement()
        End Sub
    End Class
End Module
End Namespace
