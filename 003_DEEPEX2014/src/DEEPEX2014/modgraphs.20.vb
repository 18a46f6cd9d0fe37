' Draws plots onto a GDI+ Graphics. The main routine draws one data column as a curve: each value
' is offset sideways from a vertical zero line, at the height of its matching Yval entry. It can
' add a fill, arrows, markers and value labels. The other routines draw a single labelled marker,
' convert a colour to a transparent one, write rotated or centred text, and fill a polygon from
' data arrays. Data values become pixels the same way throughout: an origin (Xo, Yo) plus the
' distance from an axis limit in MyG (Xmin, Ymax or Ymin), times ScaleX or ScaleY. Marker and
' arrow shapes come from DrawMarkGR and Draw_Arrow_FromToGR.
Imports DEEPEX_LINK
Imports System.Drawing.Drawing2D
Imports DevExpress.XtraPrinting

Imports System.Math

Namespace DEEPEX2014
Partial Module MODgraphs


    ''' <summary>
    ''' Plots column MyN of VAL against Yval. The horizontal offset from the zero line is VAL / DIV
    ''' * SCLDraw pixels. It first builds the curve as a path, then closes or fills it against the
    ''' zero line, then adds arrows and markers. With Show_MinMaxB it also labels the overall
    ''' extremes, the extremes among the first IcheckAbove + 1 points, and both values at every step
    ''' where two neighbouring points share a height.
    ''' </summary>
    Public Sub Draw_NewSinglePointGraph_WithMaxAboveI(ByRef g As System.Drawing.Graphics, ByVal MyN As Integer, ByRef VAL(,) As Double, ByRef Yval() As Double, ByRef DIV As Double, ByRef MyG As GraphSetting, ByRef MyDS As DataSeriesSettings, ByRef SCLDraw As Double, ByRef Xplot As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef Show_MinMaxB As Boolean, ByRef UnitS As String, ByRef Type As Integer, ByRef MyFillBrush As System.Drawing.Brush, ByRef TurnValuesToPositive As Boolean, ByRef MyGS As GraphSetting, ByRef iRound As Integer, ByRef MyFont As Font, ByRef IcheckAbove As Integer)
        Dim MyMaxN As Integer
        Dim I As Integer
        Dim MyPen As System.Drawing.Pen

        MyPen = MyDS.MyPen
        Dim MyX1, MyX2, MyY1, MyY2, Xc As Integer
        Dim MySolidBrushWriteValue As New System.Drawing.SolidBrush(Drawing.Color.Black)
        Dim MyFontSize As Double

        Dim G1, G2, G_Width As Double
        Dim ScaleX As Double = MyG.ScaleX
        Dim ScaleY As Double = MyG.ScaleY
        Dim MyIndexMaxX, MyIndexMinX As Integer
        Dim MyMaxX, MyMinX As Double
        Dim MyUnitY, MyString As String
        Dim APen As New Pen(MyDS.ForeColor)
        APen.Width = 1
        Dim APath As New GraphicsPath
        Dim FillPath As New GraphicsPath

        Dim TempIndexMaxX, TempIndexMinX As Integer
        TempIndexMaxX = -1
        TempIndexMinX = -1
        Dim TempMaxX, TempMinX As Double

        ' Nothing is drawn unless ReverseY is set; in that case the method only releases its pens,
        ' brush and paths.
        If MyG.ReverseY = True Then
            ' The point count comes from Yval, so every row up to MyMaxN must also exist in VAL
            ' for column MyN.
            MyMaxN = Yval.GetUpperBound(0)
            'Montar caminho

            If Show_MinMaxB = True Then
                ' Both extremes start at zero, so a maximum is recorded only if some value is
                ' positive and a minimum only if some value is negative. Otherwise the index stays
                ' 0, and the label checks below (> 0, < 0) skip it.
                MyMaxX = 0
                MyMinX = 0
                MyIndexMaxX = 0
                MyIndexMinX = 0
                For I = 0 To MyMaxN
                    If VAL(I, MyN) > MyMaxX Then
                        MyMaxX = VAL(I, MyN)
                        MyIndexMaxX = I
                    End If
                    If VAL(I, MyN) < MyMinX Then
                        MyMinX = VAL(I, MyN)
                        MyIndexMinX = I
                    End If
                Next
                ' This second scan covers rows 0 through IcheckAbove inclusive, so IcheckAbove = 3
                ' checks four points. The temporary indexes stay -1 when that range holds no
                ' positive (or no negative) value, and -1 suppresses those labels later.
                If IcheckAbove > 0 Then
                    For I = 0 To IcheckAbove
                        If VAL(I, MyN) > TempMaxX Then
                            TempMaxX = VAL(I, MyN)
                            TempIndexMaxX = I
                        End If
                        If VAL(I, MyN) < TempMinX Then
                            TempMinX = VAL(I, MyN)
                            TempIndexMinX = I
                        End If
                    Next
                End If
            End If


            MyMaxX = MyMaxX / DIV
            MyMinX = MyMinX / DIV
            TempMaxX = TempMaxX / DIV
            TempMinX = TempMinX / DIV


            ' The zero line is placed at Xplot on the x axis. Example: Xo 50, Xplot 0, Xmin -10
            ' and ScaleX 3 give Xc = 50 + 10 * 3 = 80. A custom zero location overrides this.
            Xc = Xo + (Xplot - MyG.Xmin) * ScaleX
            If MyGS.CustomLocateZeroX = True Then
                Xc = MyGS.CustomLocation.X
            End If


            APath.Reset()
            ' The empty Catch ends drawing silently at the first exception, for example reading
            ' Yval(1) when there is only one point. The disposal after End If still runs.
            Try

                Dim x0, y0, x1, y1 As Integer
                I = 0
                ' Yval maps to pixels with Ymax at Yo. Example: Yo 20, Ymax 100, Yval 40 and
                ' ScaleY 2 give y = 20 + 60 * 2 = 140.
                y0 = Yo + (MyG.Ymax - Yval(I)) * ScaleY
                x0 = Xc + VAL(I, MyN) / DIV * SCLDraw


                I = 1
                y1 = Yo + (MyG.Ymax - Yval(I)) * ScaleY
                x1 = Xc + VAL(I, MyN) / DIV * SCLDraw

                APath.AddLine(x0, y0, x1, y1)

                ' Each pass joins the previous point, carried in x0/y0, to point I. After the
                ' loop, x0/y0 hold the last point, which the fill cases use as their starting
                ' corner.
                For I = 1 To MyMaxN
                    y1 = Yo + (MyG.Ymax - Yval(I)) * ScaleY
                    x1 = Xc + VAL(I, MyN) / DIV * SCLDraw
                    APath.AddLine(x0, y0, x1, y1)
                    x0 = x1
                    y0 = y1
                Next


                ' Type is ByRef and is overwritten here from the series settings, so the caller
                ' sees 0 (no fill), 1 (fill only) or 2 (fill plus curve line). Case 3 is never
                ' chosen by this code.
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
                    Case 0
                        ' Without a fill, the zero line runs from the height of the last point to
                        ' that of the first, and then the curve is drawn over it.
                        I = MyMaxN
                        y0 = Yo + (MyG.Ymax - Yval(I)) * ScaleY
                        x0 = Xc
                        I = 0
                        y1 = Yo + (MyG.Ymax - Yval(I)) * ScaleY
                        x1 = Xc

                        g.DrawLine(APen, x0, y0, x1, y1)
                        g.DrawPath(MyDS.MyPen, APath)

                    Case 1
                        ' FillPath becomes the same object as APath, so the closing segments are
                        ' added to the curve path itself. This aliasing is why the cleanup at the
                        ' end tests IsNot before disposing FillPath.
                        FillPath.Dispose()
                        FillPath = APath
                        I = MyMaxN
                        y1 = Yo + (MyG.Ymax - Yval(I)) * ScaleY
                        x1 = Xc
                        ' The path closes from the last point across to the zero line, then along
                        ' the zero line to the first point's height. CloseFigure joins it back to
                        ' the first point, so the fill covers the area between the curve and the
                        ' zero line.
                        FillPath.AddLine(x0, y0, x1, y1)
                        x0 = x1
                        y0 = y1


                        I = 0
                        y1 = Yo + (MyG.Ymax - Yval(I)) * ScaleY
                        x1 = Xc
                        FillPath.AddLine(x0, y0, x1, y1)
                        FillPath.CloseFigure()


                        g.FillPath(MyFillBrush, FillPath)
                        ' After the closing steps, x0/y0 is the zero line at the last height and
                        ' x1/y1 is the zero line at the first height, so this line is the zero
                        ' axis itself.
                        g.DrawLine(APen, x0, y0, x1, y1)
                    Case 2
                        ' Fill-plus-line copies the curve into the separate FillPath, so APath
                        ' stays an open curve and can still be outlined with the series pen after
                        ' the fill.
                        FillPath.AddPath(APath, False)
                        I = MyMaxN
                        y1 = Yo + (MyG.Ymax - Yval(I)) * ScaleY
                        x1 = Xc
                        FillPath.AddLine(x0, y0, x1, y1)
                        x0 = x1
                        y0 = y1
                        I = 0
                        y1 = Yo + (MyG.Ymax - Yval(I)) * ScaleY
                        x1 = Xc
                        FillPath.AddLine(x0, y0, x1, y1)
                        FillPath.CloseFigure()


                        g.FillPath(MyFillBrush, FillPath)
                        g.DrawPath(MyDS.MyPen, APath)
                        g.DrawLine(APen, x0, y0, x1, y1)
                    Case 3
                End Select

                'DO Arrows
                If MyDS.ShowArrows = True Then
                    ' MyFontSize is reused as the pixel length of the depth span, and MyStep
                    ' becomes the number of points per arrow, so arrows fall roughly every 30
                    ' pixels. Example: a span of 10 with ScaleY 30 gives 300 pixels and 10 arrows,
                    ' and 50 points then give a step of 5.
                    MyFontSize = Abs((Yval(0) - Yval(MyMaxN)) * ScaleY)
                    Dim MyStep As Integer = Max(CInt(MyFontSize / 30), 1)
                    MyStep = CInt(MyMaxN / MyStep)
                    If MyStep <= 0 Then
                        MyStep = 1
                    End If
                    ' Both branches skip MyStep points at a time; one runs from the last point
                    ' upward and the other from the first point downward. They pass the point and
                    ' its zero-line position to Draw_Arrow_FromToGR in opposite order.
                    If MyDS.ArrowsPointOut = False Then
                        For I = MyMaxN To 0 Step -MyStep
                            ' Points whose plotted offset is 12 or less get no arrow.
                            If Abs(VAL(I, MyN) / DIV * SCLDraw) > 12 Then
                                y1 = Yo + (MyG.Ymax - Yval(I)) * ScaleY
                                x1 = Xc + VAL(I, MyN) / DIV * SCLDraw
                                Draw_Arrow_FromToGR(g, 10, 10, x1, y1, Xc, y1, "", False, MyDS.MyPen.Color, MyFont)
                            End If
                        Next
                    Else
                        For I = 0 To MyMaxN Step MyStep
                            If Abs(VAL(I, MyN) / DIV * SCLDraw) > 12 Then
                                y1 = Yo + (MyG.Ymax - Yval(I)) * ScaleY
                                x1 = Xc + VAL(I, MyN) / DIV * SCLDraw
                                Draw_Arrow_FromToGR(g, 10, 10, Xc, y1, x1, y1, "", False, MyDS.MyPen.Color, MyFont)
                            End If
                        Next
                    End If
                End If
                'END DO ARROWS
                If MyDS.MarkStyle > 0 Then
                    ' When a marker style is set, every point gets a marker, drawn after the curve
                    ' and the arrows so it sits on top.
                    For I = 0 To MyMaxN
                        x0 = Xc + VAL(I, MyN) / DIV * SCLDraw
                        y0 = Yo + (MyG.Ymax - Yval(I)) * ScaleY
                        DrawMarkGR(g, MyDS.MarkSize, MyDS.MarkSize, x0, y0, MyDS)
                    Next
                End If


                If Show_MinMaxB = True Then
                    ' MyUnitY is set only inside this block, and every label below is drawn here.
                    MyUnitY = UnitS
                    y1 = Yo + (MyG.Ymax - Yval(MyIndexMinX)) * ScaleY
                    x1 = Xc + VAL(MyIndexMinX, MyN) / DIV * SCLDraw

                    ' The minimum is labelled only when it is negative. The text is measured so
                    ' that its right edge ends 5 pixels left of the point. A label for the first
                    ' point is raised a further 7 pixels.
                    If VAL(MyIndexMinX, MyN) < 0 Then
                        MyString = CStr(Round(VAL(MyIndexMinX, MyN) / DIV, iRound)) & " " & MyUnitY

                        If MyIndexMinX = 0 Then
                            y1 = y1 - 7
                        End If

                        If TurnValuesToPositive = True Then
                            MyString = CStr(Abs(Round(VAL(MyIndexMinX, MyN) / DIV, iRound))) & " " & MyUnitY
                        End If

                        G_Width = g.MeasureString(MyString, MyFont).Width
                        g.DrawString(MyString, MyFont, MySolidBrushWriteValue, x1 - 5 - G_Width, y1 - 7)
                    End If

                    y1 = Yo + (MyG.Ymax - Yval(MyIndexMaxX)) * ScaleY
                    x1 = Xc + VAL(MyIndexMaxX, MyN) / DIV * SCLDraw

                    If VAL(MyIndexMaxX, MyN) > 0 Then
                        If MyIndexMaxX = 0 Then
                            y1 = y1 - 7
                        End If

                        ' A non-negative SCLDraw plots positive values right of the zero line, so
                        ' the label starts 10 pixels right of the point. A negative scale mirrors
                        ' them to the left, so the label is right-aligned like the minimum.
                        If SCLDraw >= 0 Then
                            g.DrawString(CStr(Round(VAL(MyIndexMaxX, MyN) / DIV, iRound)) & " " & MyUnitY, MyFont, MySolidBrushWriteValue, x1 + 10, y1 - 7)
                        Else
                            MyString = CStr(Round(VAL(MyIndexMaxX, MyN) / DIV, iRound)) & " " & MyUnitY
                            G_Width = g.MeasureString(MyString, MyFont).Width
                            g.DrawString(MyString, MyFont, MySolidBrushWriteValue, x1 - 5 - G_Width, y1 - 7)
                        End If
                    End If

                    ' The extremes found in the first rows are labelled only when they are
                    ' different points from the overall extremes already labelled above.
                    If TempIndexMinX >= 0 And TempIndexMinX <> MyIndexMinX Then
                        If VAL(TempIndexMinX, MyN) < 0 Then
                            MyString = CStr(Round(VAL(TempIndexMinX, MyN) / DIV, iRound)) & " " & MyUnitY
                            y1 = Yo + (MyG.Ymax - Yval(TempIndexMinX)) * ScaleY
                            x1 = Xc + VAL(TempIndexMinX, MyN) / DIV * SCLDraw
                            If TempIndexMinX = 0 Then
                                y1 = y1 - 7
                            End If

                            If TurnValuesToPositive = True Then
                                MyString = CStr(Abs(Round(VAL(TempIndexMinX, MyN) / DIV, iRound))) & " " & MyUnitY
                            End If

                            G_Width = g.MeasureString(MyString, MyFont).Width
                            g.DrawString(MyString, MyFont, MySolidBrushWriteValue, x1 - 5 - G_Width, y1 - 7)
                        End If
                    End If

                    If TempIndexMaxX >= 0 And TempIndexMaxX <> MyIndexMaxX Then
                        y1 = Yo + (MyG.Ymax - Yval(TempIndexMaxX)) * ScaleY
                        x1 = Xc + VAL(TempIndexMaxX, MyN) / DIV * SCLDraw

                        If VAL(TempIndexMaxX, MyN) > 0 Then
                            If TempIndexMaxX = 0 Then
                                y1 = y1 - 7
                            End If

                            If SCLDraw >= 0 Then
                                g.DrawString(CStr(Round(VAL(TempIndexMaxX, MyN) / DIV, iRound)) & " " & MyUnitY, MyFont, MySolidBrushWriteValue, x1 + 10, y1 - 7)
                            Else
                                MyString = CStr(Round(VAL(TempIndexMaxX, MyN) / DIV, iRound)) & " " & MyUnitY
                                G_Width = g.MeasureString(MyString, MyFont).Width
                                g.DrawString(MyString, MyFont, MySolidBrushWriteValue, x1 - 5 - G_Width, y1 - 7)
                            End If
                        End If
                    End If

                    ' This loop finds steps in the profile: neighbouring points whose heights
                    ' match to five decimals but whose values differ. Example: Yval 10, 10 with
                    ' values 3 and 7 gets a label for each value, one on either side of the step.
                    For I = 0 To MyMaxN - 1
                        Dim II As Integer
                        II = I + 1
                        If Round(Yval(I), 5) = Round(Yval(II), 5) Then
                            If VAL(I, MyN) <> VAL(II, MyN) Then
                                y1 = Yo + (MyG.Ymax - Yval(I)) * ScaleY
                                x1 = Xc + VAL(I, MyN) / DIV * SCLDraw
                                ' The zero test rounds the raw value, not the value divided by
                                ' DIV. Points already labelled as the overall extremes are
                                ' skipped.
                                If Round(VAL(I, MyN), iRound) <> 0.0 And I <> MyIndexMaxX And I <> MyIndexMinX Then
                                    MyString = CStr(Round(VAL(I, MyN) / DIV, iRound)) & " " & MyUnitY
                                    If TurnValuesToPositive = True Then
                                        MyString = CStr(Abs(Round(VAL(I, MyN) / DIV, iRound))) & " " & MyUnitY
                                    End If
                                    G_Width = g.MeasureString(MyString, MyFont).Width
                                    ' Setting G_Width to -10 places a positive value's text at x1
                                    ' - 5 + 10 = x1 + 5, to the right of the point. A negative
                                    ' value keeps its measured width, so its text ends 5 pixels
                                    ' left of the point.
                                    If VAL(I, MyN) > 0 Then
                                        G_Width = -10
                                    End If
                                    ' The upper point's label sits 15 pixels above its height, and
                                    ' the lower point's label sits 3 pixels below, so the pair
                                    ' stays apart at the step.
                                    g.DrawString(MyString, MyFont, MySolidBrushWriteValue, x1 - 5 - G_Width, y1 - 15)
                                End If

                                y1 = Yo + (MyG.Ymax - Yval(II)) * ScaleY
                                x1 = Xc + VAL(II, MyN) / DIV * SCLDraw + 3
                                If Round(VAL(II, MyN), iRound) <> 0.0 And II <> MyIndexMaxX And II <> MyIndexMinX Then
                                    MyString = CStr(Round(VAL(II, MyN) / DIV, iRound)) & " " & MyUnitY
                                    If TurnValuesToPositive = True Then
                                        MyString = CStr(Abs(Round(VAL(II, MyN) / DIV, iRound))) & " " & MyUnitY
                                    End If
                                    G_Width = g.MeasureString(MyString, MyFont).Width
                                    If VAL(II, MyN) > 0 Then
                                        G_Width = -10
                                    End If
                                    g.DrawString(MyString, MyFont, MySolidBrushWriteValue, x1 - 5 - G_Width, y1 + 3)
                                End If

                            End If

                        End If

                    Next
                End If


            Catch ex As Exception
            End Try
        End If

        ' Cleanup runs whether or not ReverseY allowed any drawing.
        MySolidBrushWriteValue.Dispose()
        APen.Dispose()
        APath.Dispose()
        ' In the fill-only case FillPath is APath, which was just disposed, so it is disposed only
        ' when it is a separate path.
        If FillPath IsNot APath Then FillPath.Dispose()
    End Sub

    ''' <summary>
    ''' Draws one marker at (VAL / DIV, Yval) relative to the same zero line as the curve routine,
    ''' with an optional text label. The only difference between the two branches is the vertical
    ''' mapping: with ReverseY, Ymax sits at Yo; otherwise Ymin sits at Yo.
    ''' </summary>
    Public Sub Draw_NewSingleMarker(ByRef g As System.Drawing.Graphics, ByRef VAL As Double, ByRef Yval As Double, ByRef DIV As Double, ByRef MyG As GraphSetting, ByRef MyDS As DataSeriesSettings, ByRef SCLDraw As Double, ByVal Xplot As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef Show_MinMaxB As Boolean, ByRef UnitS As String, ByRef Type As Integer, ByRef UnitY As String, ByRef MyGS As GraphSetting, ByRef iRound As Integer, ByRef MyFont As Font, ByRef ShowVAL As Boolean, ByRef AddText As String)
        Dim MyPen As System.Drawing.Pen
        MyPen = MyDS.MyPen
        ' MyPen refers to the series's own pen object, so raising its width to at least 1 also
        ' changes MyDS.MyPen for later drawing.
        MyPen.Width = Math.Max(MyPen.Width, 1)

        Dim MyX1, MyX2, MyY1, MyY2, Xc As Integer
        Dim MySolidBrushWriteValue As New System.Drawing.SolidBrush(Drawing.Color.Black)

        Dim ScaleX As Double = MyG.ScaleX
        Dim ScaleY As Double = MyG.ScaleY

        Dim MyString As String

        If MyG.ReverseY = True Then

            Xc = Xo + (Xplot - MyG.Xmin) * ScaleX
            If MyGS.CustomLocateZeroX = True Then
                Xc = MyGS.CustomLocation.X
            End If

            Try

                If MyDS.MarkStyle > 0 Then
                    MyX1 = Xc + VAL / DIV * SCLDraw
                    MyY1 = Yo + (MyG.Ymax - Yval) * ScaleY
                    DrawMarkGR(g, MyDS.MarkSize, MyDS.MarkSize, MyX1, MyY1, MyDS)
                    If (ShowVAL) Then
                        ' Example: VAL 12.34, DIV 10 and iRound 2 give 1.23, followed by UnitS, a
                        ' space, Yval rounded to iRound, UnitY and AddText. The label starts 10
                        ' pixels right of the marker and 7 pixels above it.
                        MyString = CStr(Round(VAL / DIV, iRound)) & UnitS & " " & CStr(Round(Yval, iRound)) & UnitY & AddText
                        g.DrawString(MyString, MyFont, MySolidBrushWriteValue, MyX1 + 10, MyY1 - 7)
                    End If

                End If

            Catch ex As Exception
            End Try
        Else

            Xc = Xo + (Xplot - MyG.Xmin) * ScaleX
            If MyGS.CustomLocateZeroX = True Then
                Xc = MyGS.CustomLocation.X
            End If

            Try

                If MyDS.MarkStyle > 0 Then
                    MyX1 = Xc + VAL / DIV * SCLDraw
                    ' Without ReverseY, y grows with Yval - Ymin. Example: Yo 20, Ymin 0, Yval 40
                    ' and ScaleY 2 give 100.
                    MyY1 = Yo + (Yval - MyG.Ymin) * ScaleY
                    DrawMarkGR(g, MyDS.MarkSize, MyDS.MarkSize, MyX1, MyY1, MyDS)
                    If (ShowVAL) Then
                        MyString = CStr(Round(VAL / DIV, iRound)) & UnitS & " " & CStr(Round(Yval, iRound)) & UnitY & AddText
                        g.DrawString(MyString, MyFont, MySolidBrushWriteValue, MyX1 + 10, MyY1 - 7)
                    End If

                End If

            Catch ex As Exception
            End Try
        End If

        MySolidBrushWriteValue.Dispose()
    End Sub


    ''' <summary>
    ''' With transparency on, keeps the colour's RGB and replaces its alpha with TranLEVEL. FromArgb
    ''' throws if TranLEVEL lies outside 0 to 255.
    ''' </summary>
    Function ReturnColor(ByRef ShowTransparentB As Boolean, ByRef TranLEVEL As Integer, ByRef MyColor As Color) As Color
        If ShowTransparentB = True Then
            Return System.Drawing.Color.FromArgb(TranLEVEL, MyColor.R, MyColor.G, MyColor.B)
        Else
            Return MyColor
        End If
    End Function


    ''' <summary>
    ''' Draws MyText roughly centred on (MyX, MyY) at angle degrees. Angles more than about 1.8
    ''' degrees from 0 or 180 are drawn as a rotated outline path. Angles near 0 or 180 are drawn as
    ''' plain horizontal text.
    ''' </summary>
    Public Sub DrawRotatedText(ByRef g As Graphics, ByRef MyText As String, ByRef angle As Double, ByRef MyX As Integer, ByRef MyY As Integer, ByRef MyFont As Font, ByRef MyBrush As SolidBrush)
        Dim myGP As New GraphicsPath(FillMode.Winding)
        Dim MySize As Integer = g.MeasureString(MyText, MyFont).ToSize.Width

        Dim MyXnew, MyYNew As Integer
        Dim MyRad As Double = angle * PI / 180.0
        ' Cos rounds to ±1.000 only when its size is at least 0.9995, which is within about 1.8
        ' degrees of 0 or 180.
        If Abs(Math.Round(Cos(MyRad), 3)) <> 1.0 Then

            ' The start point is shifted back by half the text width along the angle's cosine, and
            ' by half the text height times its sine.
            MyXnew = MyX - MySize * 0.5 * Cos(MyRad)
            MyYNew = MyY - g.MeasureString(MyText, MyFont).ToSize.Height / 2.0 * Sin(MyRad)

            myGP.AddString(MyText, MyFont.FontFamily, CInt(MyFont.Style), MyFont.Size, New Point(MyXnew, MyYNew), StringFormat.GenericDefault)

            Dim myMatr As New Matrix
            Dim Xrot, Yrot As Integer

            Xrot = MyX - MySize * 0.5 * Cos(MyRad) + g.MeasureString(MyText, MyFont).ToSize.Height / 2.0 * Sin(MyRad)
            Yrot = MyY - g.MeasureString(MyText, MyFont).ToSize.Height / 2.0 * Sin(MyRad)

            myMatr.RotateAt(angle, New PointF(Xrot, Yrot))
            Dim AddPen As New Pen(MyBrush.Color)
            myGP.Transform(myMatr)
            ' The rotated text is stroked with a pen of the brush colour rather than filled, so it
            ' appears as outlined glyphs.
            g.DrawPath(AddPen, myGP)
            AddPen.Dispose()
            myMatr.Dispose()
        Else
            ' Near-horizontal text is centred horizontally. At 0 degrees it is raised by half its
            ' height; at 180 degrees, where cos is -1, it is lowered instead and not turned over.
            MyXnew = MyX - MySize * 0.5
            MyYNew = MyY - g.MeasureString(MyText, MyFont).ToSize.Height / 2.0 * Cos(MyRad)
            g.DrawString(MyText, MyFont, MyBrush, MyXnew, MyYNew)
        End If

        myGP.Dispose()
    End Sub

    ''' <summary>
    ''' Draws text whose top-left corner is at (x, y), rotated by angle degrees about that point.
    ''' Angles near 0 or 180 are drawn unrotated.
    ''' </summary>
    Public Sub RotateString(ByRef g As System.Drawing.Graphics, Text As String, angle As Integer, x As Integer, y As Integer, ByRef MyFont As Font)
        Dim MyBrush As New System.Drawing.SolidBrush(Drawing.Color.Black)
        Dim rotateMatrix As System.Drawing.Drawing2D.Matrix
        rotateMatrix = New System.Drawing.Drawing2D.Matrix
        Const PiConst As Double = 3.141592653589793
        Dim MyAngle As Double = angle * PiConst / 180.0
        If Abs(Math.Round(Cos(MyAngle), 3)) <> 1.0 Then
            rotateMatrix.RotateAt(CSng(angle), New Point(x, y))
            g.Transform = rotateMatrix
            g.DrawString(Text, MyFont, MyBrush, x, y)
            ' Rotating the same matrix back by -angle about the same point cancels the first
            ' rotation. g.Transform therefore ends as an identity matrix, not as whatever it held
            ' before the call.
            rotateMatrix.RotateAt(CSng(-angle), New Point(x, y))
            g.Transform = rotateMatrix
        Else
            g.DrawString(Text, MyFont, MyBrush, x, y)
        End If
        MyBrush.Dispose()
        rotateMatrix.Dispose()
    End Sub

    ''' <summary>
    ''' Same as RotateString, but the text is centred on (x, y) through DrawCenterTextAt. It can
    ''' optionally keep the text from reading upside down.
    ''' </summary>
    Public Sub RotateStringCentered(ByRef g As System.Drawing.Graphics, Text As String, angle As Integer,
                                    x As Integer, y As Integer, ByRef MyFont As Font, Optional TurnUpRight As Boolean = False)
        Dim MyBrush As New System.Drawing.SolidBrush(Drawing.Color.Black)
        Dim rotateMatrix As System.Drawing.Drawing2D.Matrix
        rotateMatrix = New System.Drawing.Drawing2D.Matrix
        If TurnUpRight = True Then
            ' Angles strictly between 90 and 270 are turned by 180 so the text does not read
            ' upside down; for example, 135 becomes 315. angle is passed by value, so the caller's
            ' angle is unchanged.
            If angle > 90 And angle < 270 Then
                angle = angle + 180
            End If
        End If
        Const PiConst As Double = 3.141592653589793
        Dim MyAngle As Double = angle * PiConst / 180.0
        ' As in RotateString, angles within about 1.8 degrees of 0 or 180 skip rotation. After a
        ' rotated draw, g.Transform is left as identity.
        If Abs(Math.Round(Cos(MyAngle), 3)) <> 1.0 Then
            rotateMatrix.RotateAt(CSng(angle), New Point(x, y))
            g.Transform = rotateMatrix
            DrawCenterTextAt(g, Text, MyFont, MyBrush, x, y)
            rotateMatrix.RotateAt(CSng(-angle), New Point(x, y))
            g.Transform = rotateMatrix
        Else
            DrawCenterTextAt(g, Text, MyFont, MyBrush, x, y)
        End If
        MyBrush.Dispose()
        rotateMatrix.Dispose()
    End Sub


    ''' <summary>
    ''' Centres txt both ways on (x, y). Any drawing exception is swallowed.
    ''' </summary>
    Public Sub DrawCenterTextAt(gr As Graphics, txt As String, ByRef MyFont As Font, ByRef MyColor As Brush, x As Single, y As Single)
        Try
            ' Create string formatting options.
            Dim sf As New StringFormat()
            sf.LineAlignment = StringAlignment.Center
            sf.Alignment = StringAlignment.Center

            gr.DrawString(txt, MyFont, MyColor, x, y, sf)
            sf.Dispose()
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Same centring as the other overload, but first fills a background rectangle around the text.
    ''' </summary>
    Public Sub DrawCenterTextAt(gr As Graphics, txt As String, ByRef MyFont As Font, ByRef MyColor As Brush, x As Single, y As Single, ByRef MyBackColor As Brush)
        Try
            ' Create string formatting options.
            Dim sf As New StringFormat()
            sf.LineAlignment = StringAlignment.Center
            sf.Alignment = StringAlignment.Center

            Dim Siz As SizeF = gr.MeasureString(txt, MyFont)
            Dim MyRect As New Rectangle
            ' The box is 10 pixels wider and taller than the measured text and is centred on the
            ' same point. Example: 40 by 12 text gives a 50 by 22 box at (x - 25, y - 11).
            MyRect.Width = Siz.Width + 10
            MyRect.Height = Siz.Height + 10
            MyRect.X = x - MyRect.Width / 2.0
            MyRect.Y = y - MyRect.Height / 2.0
            gr.FillRectangle(MyBackColor, MyRect)
            gr.DrawString(txt, MyFont, MyColor, x, y, sf)

            sf.Dispose()
        Catch ex As Exception
        End Try
    End Sub
    

    ''' <summary>
    ''' Fills the polygon formed by the paired x/y data points, and outlines it when a pen is given.
    ''' It uses the Xmin-at-Xo and Ymax-at-Yo mapping. y must have at least as many elements as x.
    ''' </summary>
    Public Sub DrawFillPath(ByRef g As System.Drawing.Graphics, ByRef x() As Double, ByRef y() As Double, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyBR As System.Drawing.Brush, Optional MyPen As System.Drawing.Pen = Nothing)
        If x Is Nothing = True Then Exit Sub 'make sure there is values
        ' Returns early only when x is Nothing; this loop has no exception handler.
        Dim MaxN As Integer = x.GetUpperBound(0)
        Dim MyPoints(MaxN) As Point

        For I = 0 To MaxN
            MyPoints(I).X = Xo + (x(I) - MyG.Xmin) * MyG.ScaleX
            MyPoints(I).Y = Yo + (MyG.Ymax - y(I)) * MyG.ScaleY
        Next

        Dim GP As New GraphicsPath

        ' AddPolygon closes the shape from the last point back to the first, so the arrays need
        ' not repeat the start point.
        GP.AddPolygon(MyPoints)
        g.FillPath(MyBR, GP)
        If MyPen Is Nothing = False Then
            g.DrawPath(MyPen, GP)
        End If
        GP.Dispose()

    End Sub

End Module
End Namespace
