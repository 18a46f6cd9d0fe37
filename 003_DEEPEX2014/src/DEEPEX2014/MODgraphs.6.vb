' Draws chart annotations with GDI+ straight onto a supplied Graphics: value labels next to the
' points of a data series, a boxed legend of series samples, dimension lines with end ticks, and
' leader arrows with text. The node-based overloads turn model coordinates into pixels as offset
' plus scaled distance from the left edge and from the top edge, so y grows downward on screen.
' They then hand the pixels to the pixel-level DrawDimension, which does the geometry. The label,
' dimension and leader routines swallow errors inside empty Catch blocks, so a failure only leaves
' part of the drawing missing.
Option Strict Off
Option Explicit On

Imports System.Math
Imports ZedGraph
Imports GMap.NET
Imports GMap.NET.WindowsForms

Namespace DEEPEX2014
Partial Module MODgraphs

#Region "Draw Data"
    ''' <summary>
    ''' Draws only text, no lines. It labels the X value at both ends of each step where Y stays the
    ''' same but X changes, and at the largest positive X, the most negative X and the last point.
    ''' nData is the last index, not a count, so Xval and Yval need at least nData + 1 entries.
    ''' </summary>
    Public Sub DrawDataSeries_ChangeVals(ByRef g As Graphics, ByVal Xo As Double, ByVal Yo As Double, ByRef MyD As DataSeriesSettings, ByRef MyG As GraphSetting, ByRef Xval() As Double, ByRef Yval() As Double, ByVal nData As Integer, ByVal RoundDD As Integer, ByRef MyFont As Font)
        Dim i As Integer, X1 As Integer, X2 As Integer, Y1 As Integer, Y2 As Integer, Y0 As Integer, nX1 As Integer, nY1 As Integer
        Dim SCLx As Double = MyG.ScaleX
        Dim SCLy As Double = MyG.ScaleY
        Dim MyPAPER0 As System.Drawing.Printing.PageSettings
        Dim sX As Integer, sY As Integer, XMIN As Double, Ymin As Double

        Dim MyPen As Pen
        Dim MyP As New SolidBrush(Color.Black)
        Dim IDX As Double, IDY As Double

        Dim Yplot As Double, nXplot As Double, nYplot As Double
        Dim StringToDraw As String, StringToDrawN As String
        Dim CritVal As Double
        Dim vUp As Double, vDw As Double, ixUp As Double, ixDw As Double

        Try
            ' A reversed axis measures from the opposite limit and negates the distance. Example:
            ' Xmin 0, Xmax 10, SCLx 20, Xo 40 and value 3 give 40 + 3*20 = 100 normally, and 40 +
            ' (3 - 10)*(-1)*20 = 180 when reversed.
            If Not (MyG.ReverseX) Then
                sX = 1
                XMIN = MyG.Xmin
            Else
                sX = -1
                XMIN = MyG.Xmax
            End If
            If Not (MyG.ReverseY) Then
                sY = 1
                Ymin = MyG.Ymin
            Else
                sY = -1
                Ymin = MyG.Ymax
            End If
            MyPen = MyD.MyPen
            ' This first-point position is overwritten before it is ever used to draw.
            X1 = Xo + (Xval(0) - XMIN) * sX * SCLx
            Y1 = Yo + (Yval(0) - Ymin) * sY * SCLy

            'find max and min x ***
            ixUp = -1
            ixDw = -1

            For i = 0 To nData
                ' vUp and vDw start at 0, so ixUp is set only if some X is above zero, and ixDw
                ' only if some X is below zero. Otherwise they stay -1, and the vUp=0 and vDw=0
                ' tests below suppress those labels. The strict comparisons keep the first index
                ' on ties.
                If (Xval(i) > vUp) Then
                    ixUp = i
                    vUp = Xval(i)
                End If

                If (Xval(i) < vDw) Then
                    ixDw = i
                    vDw = Xval(i)
                End If
            Next i

            ' Tests the pairs (i, i+1) up to i+1 = nData. The last point gets its own label
            ' after the loop.
            For i = 0 To nData - 1
                ' Only index i is compared with the extreme indices, not i + 1, so an extreme
                ' point can still get a label here as the second end of a pair.
                If (Not (i = ixUp) And Not (i = ixDw)) Then
                    ' A step is equal Y with different X. Its start label goes 14 px above the
                    ' point and its end label 3 px below it, so the two labels on the same row do
                    ' not sit on top of each other.
                    If (Yval(i) = Yval(i + 1) And (Xval(i) <> Xval(i + 1))) Then
                        ' Under Option Strict Off the rounded Double is converted to its string
                        ' form implicitly, and its Length is the character count used for the
                        ' shift below.
                        StringToDraw = Math.Round(Xval(i), RoundDD)
                        ' The horizontal nudge puts non-positive values to the left, 6 px per
                        ' character, so the text ends near the point. Positive values move 10 px
                        ' to the right. Example: -12.5 with RoundDD = 1 gives "-12.5", five
                        ' characters, so -30 px. Zero takes the left branch.
                        If Xval(i) <= 0 Then
                            CritVal = (-1 * StringToDraw.Length) * 6
                        Else
                            If (Xval(i) > 0) Then
                                CritVal = 10
                            End If
                        End If

                        X1 = Xo + (Xval(i) - XMIN) * sX * SCLx + CritVal
                        Y1 = Yo + (Yval(i) - Ymin) * sY * SCLy - 14
                        g.DrawString(StringToDraw, MyFont, MyP, X1, Y1)

                        StringToDrawN = Math.Round(Xval(i + 1), RoundDD)
                        If (Xval(i + 1) <= 0) Then
                            CritVal = (-1 * StringToDrawN.Length) * 6
                        Else
                            If (Xval(i + 1) > 0) Then
                                CritVal = 10
                            End If
                        End If
                        X2 = Xo + (Xval(i + 1) - XMIN) * sX * SCLx + CritVal
                        Y2 = Yo + (Yval(i + 1) - Ymin) * sY * SCLy + 3
                        g.DrawString(StringToDrawN, MyFont, MyP, X2, Y2)
                    End If
                End If

                ' The largest positive X gets its label above the point. vUp = 0 means no X was
                ' above zero.
                If (i = ixUp) And Not (vUp = 0) Then
                    StringToDraw = Math.Round(Xval(i), RoundDD)
                    If (Xval(i) <= 0) Then
                        CritVal = (-1 * StringToDraw.Length) * 6
                    Else
                        If (Xval(i) > 0) Then
                            CritVal = 10
                        End If
                    End If
                    X1 = Xo + (Xval(i) - XMIN) * sX * SCLx + CritVal
                    Y1 = Yo + (Yval(i) - Ymin) * sY * SCLy - 14
                    g.DrawString(StringToDraw, MyFont, MyP, X1, Y1)
                End If

                ' The most negative X uses 4 px per character instead of 6, so "-12.5" shifts only
                ' 20 px left.
                If (i = ixDw) And Not (vDw = 0) Then
                    StringToDraw = Math.Round(Xval(i), RoundDD)
                    If (Xval(i) <= 0) Then
                        CritVal = (-1 * StringToDraw.Length) * 4
                    Else
                        If (Xval(i) > 0) Then
                            CritVal = 10
                        End If
                    End If
                    X1 = Xo + (Xval(i) - XMIN) * sX * SCLx + CritVal
                    Y1 = Yo + (Yval(i) - Ymin) * sY * SCLy - 14
                    g.DrawString(StringToDraw, MyFont, MyP, X1, Y1)
                End If
            Next i

            ' The pair loop stops at nData - 1, so the last point is labelled here, above the
            ' point. This happens even if it is an extreme or was already labelled as the end of a
            ' pair. It also covers ixUp or ixDw equal to nData, which the loop never reaches. With
            ' nData = 0 only this label is drawn.
            Try
                i = nData
                StringToDraw = Math.Round(Xval(i), RoundDD)
                If (Xval(i) <= 0) Then
                    CritVal = (-1 * StringToDraw.Length) * 6
                Else
                    If (Xval(i) > 0) Then
                        CritVal = 10
                    End If
                End If
                X1 = Xo + (Xval(i) - XMIN) * sX * SCLx + CritVal
                Y1 = Yo + (Yval(i) - Ymin) * sY * SCLy - 14
                g.DrawString(StringToDraw, MyFont, MyP, X1, Y1)
            Catch ex As Exception
            End Try

        Catch ex As Exception
        End Try

    End Sub

#End Region

#Region "Draw Legend"

    ''' <summary>
    ''' Draws a white, black-framed box with one row per series whose IncludeB entry is True. Each
    ''' row holds a line sample with marks at both ends, an optional fill swatch, and the full or
    ''' short title. IncludeB must have at least as many entries as MyD. Xo, Yo and the scales are
    ''' not used for placement.
    ''' </summary>
    Public Sub DrawLegendAtXY_Custom(ByRef g As Graphics, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting, ByRef MyD() As DataSeriesSettings, ByVal MyX0 As Integer, ByVal MyY0 As Integer, ByRef IncludeB() As Boolean, ByRef UseShortDescriptionB As Boolean, ByRef AllignToRight As Boolean, ByRef AllignToBottom As Boolean, ByRef MyFont As Font)
        Dim i As Integer, nSeries As Integer, X1 As Integer, Y1 As Integer, X2 As Integer
        Dim MyPen As New Pen(Color.Black)
        Dim SCLx As Double = MyG.ScaleX, SCLy As Double = MyG.ScaleY
        Dim MyFontBlack As New SolidBrush(Color.Black)
        Dim MyFontWhite As New SolidBrush(Color.White)
        Dim maxSer As Integer = MyD.GetUpperBound(0)
        Dim maxWidth As Integer = 0
        Dim myHeight As Integer
        Dim MyStringLegent As SizeF
        Dim W, XSR, YSR, DY, DX, maxHeight As Integer

        nSeries = 0
        ' First pass: only measure. Text width plus 40 px leaves room for the 25 px sample and the
        ' gap before the text, and included rows are counted for the box height.
        For i = 0 To maxSer
            If (IncludeB(i)) Then
                If (Not UseShortDescriptionB) Then
                    MyStringLegent = g.MeasureString(MyD(i).Title, MyFont)
                Else
                    MyStringLegent = g.MeasureString(MyD(i).ShortTitle, MyFont)
                End If

                maxWidth = Max(maxWidth, MyStringLegent.Width + 40)
                nSeries = nSeries + 1
            End If
        Next
        ' The box is at least 60 px wide.
        maxWidth = Max(maxWidth, 60)
        ' The row height comes from the last string measured. With no series included the size
        ' stays zero, giving a 60-px-wide box of height 0 and no rows.
        myHeight = MyStringLegent.Height
        ' Derived sizes for a 15 px text height: swatch height W = 10 and inset DY = 5. Each row
        ' is budgeted 15 + 2 = 17 px plus one 5 px margin, so three series give 56 px. Rows
        ' actually advance by only 15 px. Integer assignment rounds the Single results.
        W = myHeight * 2 / 3
        DY = myHeight / 3
        maxHeight = nSeries * (MyStringLegent.Height + 2 * myHeight / 15) + myHeight / 3

        ' With alignment set, the given point acts as the right and/or bottom corner of the box.
        ' MyX0 and MyY0 are ByVal, so the caller's values are unchanged.
        If AllignToRight Then
            MyX0 = MyX0 - maxWidth
        End If
        If AllignToBottom Then
            MyY0 = MyY0 - maxHeight
        End If
        X1 = MyX0
        Y1 = MyY0
        MyPen.Width = 2.0!
        g.FillRectangle(MyFontWhite, X1, Y1, maxWidth, maxHeight)
        g.DrawRectangle(MyPen, X1, Y1, maxWidth, maxHeight)
        ' Only the pen and brush created here are disposed. The same variables then take each
        ' series' pen and fill brush, which belong to MyD and are left undisposed.
        MyPen.Dispose()
        MyFontWhite.Dispose()

        ' Each row's sample runs from the DY inset to X1 + 25, with its line at YSR + DY. The
        ' title starts W px after the sample end.
        XSR = X1 + DY
        YSR = Y1 + DY
        X2 = X1 + 25
        For i = 0 To maxSer
            If (IncludeB(i)) Then
                MyPen = MyD(i).MyPen
                ' Filled series get a swatch of height W behind the sample line, using the series'
                ' own fill brush.
                If (MyD(i).FillSeries) Then
                    MyFontWhite = MyD(i).MyFillBrush
                    g.FillRectangle(MyFontWhite, XSR, YSR, X2 - XSR, W)
                End If

                g.DrawLine(MyD(i).MyPen, XSR, YSR + DY, X2, YSR + DY)
                DrawMark(g, XSR, YSR + DY, MyD(i))
                DrawMark(g, X2, YSR + DY, MyD(i))

                If (Not UseShortDescriptionB) Then
                    g.DrawString(MyD(i).Title, MyFont, MyFontBlack, X2 + W, YSR)
                Else
                    g.DrawString(MyD(i).ShortTitle, MyFont, MyFontBlack, X2 + W, YSR)
                End If

                YSR = YSR + myHeight
            End If
        Next
        MyFontBlack.Dispose()

    End Sub

#End Region

#Region "Dimension"

    ''' <summary>
    ''' Maps two section nodes to pixels and delegates. Example: Left 0, Top 10, SCL 20, Xo 50, Yo
    ''' 30 puts node (2, 4) at (50 + 2*20, 30 + 6*20) = (90, 150).
    ''' </summary>
    Public Sub DrawDimension(ByRef g As Graphics, ByVal P1 As MOD_ConcreteDetailSection.sNode, ByVal P2 As MOD_ConcreteDetailSection.sNode, ByVal TickSize As Integer, ByVal MyOffset As Integer, ByVal MyText As String, ByVal MyColor As Color, ByRef MyFont As Font, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCL As Double, ByRef MyG As MODprojectInfo.ProjectInformation)

        DrawDimension(g, Xo + (P1.x - MyG.Left) * SCL, Yo + (MyG.Top - P1.y) * SCL, Xo + (P2.x - MyG.Left) * SCL, Yo + (MyG.Top - P2.y) * SCL, TickSize, MyOffset, MyText, MyColor, MyFont)
    End Sub
    ''' <summary>
    ''' Same mapping as the overload above, for sNodeCl points.
    ''' </summary>
    Public Sub DrawDimension(ByRef g As Graphics, ByVal P1 As sNodeCl, ByVal P2 As sNodeCl, ByVal TickSize As Integer, ByVal MyOffset As Integer, ByVal MyText As String, ByVal MyColor As Color, ByRef MyFont As Font, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCL As Double, ByRef MyG As MODprojectInfo.ProjectInformation)

        DrawDimension(g, Xo + (P1.x - MyG.Left) * SCL, Yo + (MyG.Top - P1.y) * SCL, Xo + (P2.x - MyG.Left) * SCL, Yo + (MyG.Top - P2.y) * SCL, TickSize, MyOffset, MyText, MyColor, MyFont)
    End Sub


    ''' <summary>
    ''' Works entirely in pixel coordinates. It offsets the segment sideways by MyOffset and draws
    ''' the shifted line. At each end it draws a perpendicular tick of length TickSize plus two
    ''' slanted strokes, then places MyText beside the line's midpoint. The pen is created here and
    ''' disposed after the Try, even when drawing throws.
    ''' </summary>
    Public Sub DrawDimension(ByRef g As Graphics, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal TickSize As Integer, ByVal MyOffset As Integer, ByVal MyText As String, ByVal MyColor As Color, ByRef MyFont As Font)
        Dim xp1 As Double, yp1 As Double
        Dim xp2 As Double, yp2 As Double
        Dim xp3 As Double, yp3 As Double
        Dim xs1 As Double, ys1 As Double
        Dim xs2 As Double, ys2 As Double
        Dim xs3 As Double, ys3 As Double
        Dim xsp1 As Double, ysp1 As Double
        Dim xsp2 As Double, ysp2 As Double
        Dim xsp3 As Double, ysp3 As Double
        Dim xsp4 As Double, ysp4 As Double
        Dim MyP1 As Point, MyP2 As Point, Mys1 As Point, Myp2a As Point, Myp3 As Point
        Dim Mys2 As Point, Mys3 As Point, Mysp1 As Point, Mysp2 As Point, Mysp3 As Point
        Dim MyPen As System.Drawing.Pen = New System.Drawing.Pen(MyColor)
        Dim TkS As Double
        Dim MyAngle As Double
        MyPen.Width = 1
        MyPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
        Dim xDimText As Double
        Dim YDimText As Double
        Dim tmpWidth As Double
        Dim tmpHeight As Double
        Dim newX1 As Double, newY1 As Double, newX2 As Double, newY2 As Double

        Try
            TkS = TickSize / 2
            ' The code treats MyAngle as the line direction: sideways offsets use MyAngle + PI/2
            ' and steps along the line use MyAngle.
            MyAngle = FindAnglefromX(x2, y2, x1, y1)
            ' Both endpoints shift by the same MyOffset along the perpendicular, so the dimension
            ' line stays parallel to the measured segment. A negative offset puts it on the other
            ' side.
            xp1 = x1 + MyOffset * Cos(PI / 2 + MyAngle)
            yp1 = y1 + MyOffset * Sin(PI / 2 + MyAngle)
            xp2 = x2 + MyOffset * Cos(PI / 2 + MyAngle)
            yp2 = y2 + MyOffset * Sin(PI / 2 + MyAngle)

            ' These are the two ends of the tick at the first end, half a tick on each side of the
            ' line.
            xs1 = xp1 + TkS * Cos(PI / 2 + MyAngle)
            ys1 = yp1 + TkS * Sin(PI / 2 + MyAngle)
            xs2 = xp1 - TkS * Cos(PI / 2 + MyAngle)
            ys2 = yp1 - TkS * Sin(PI / 2 + MyAngle)

            ' Stepping those tick ends TkS along the line gives the two slanted strokes at the
            ' first end.
            xsp1 = xs1 + TkS * Cos(MyAngle)
            ysp1 = ys1 + TkS * Sin(MyAngle)
            xsp2 = xs2 + TkS * Cos(MyAngle)
            ysp2 = ys2 + TkS * Sin(MyAngle)

            ' The second end mirrors the first, but its slanted points step TkS back along the
            ' line.
            xs3 = xp2 + TkS * Cos(PI / 2 + MyAngle)
            ys3 = yp2 + TkS * Sin(PI / 2 + MyAngle)
            xp3 = xp2 - TkS * Cos(PI / 2 + MyAngle)
            yp3 = yp2 - TkS * Sin(PI / 2 + MyAngle)

            xsp3 = xs3 - TkS * Cos(MyAngle)
            ysp3 = ys3 - TkS * Sin(MyAngle)
            xsp4 = xp3 - TkS * Cos(MyAngle)
            ysp4 = yp3 - TkS * Sin(MyAngle)

            ' Assigning Doubles to Point coordinates converts them to Integer by rounding under
            ' Option Strict Off.
            MyP1.X = xp1
            MyP1.Y = yp1
            MyP2.X = xp2
            MyP2.Y = yp2
            Mys1.X = xs1
            Mys1.Y = ys1
            Mys3.X = xsp1
            Mys3.Y = ysp1
            Myp2a.X = xs2
            Myp2a.Y = ys2
            Mysp1.X = xsp2
            Mysp1.Y = ysp2
            Myp3.X = xs3
            Myp3.Y = ys3
            Mysp2.X = xsp3
            Mysp2.Y = ysp3
            Mys2.X = xp3
            Mys2.Y = yp3
            Mysp3.X = xsp4
            Mysp3.Y = ysp4

            ' Nine lines in all: the dimension line, then four strokes fanning out from each end
            ' point.
            g.DrawLine(MyPen, MyP1, MyP2)
            g.DrawLine(MyPen, MyP1, Mys1)
            g.DrawLine(MyPen, MyP1, Myp2a)
            g.DrawLine(MyPen, MyP1, Mys3)
            g.DrawLine(MyPen, MyP1, Mysp1)
            g.DrawLine(MyPen, MyP2, Myp3)
            g.DrawLine(MyPen, MyP2, Mys2)
            g.DrawLine(MyPen, MyP2, Mysp2)
            g.DrawLine(MyPen, MyP2, Mysp3)

            Dim tmpPoint As New PointF
            Dim tmpPoint2 As New PointF
            Dim rectf As Rectangle, sizi As Integer
            sizi = MyFont.Size
            ' Placement normally uses half the text width, and only the vertical case measures the
            ' full width again.
            tmpWidth = 0.5 * g.MeasureString(MyText, MyFont).Width
            tmpHeight = g.MeasureString(MyText, MyFont).Height

            xDimText = (xp1 + xp2) / 2
            YDimText = (yp1 + yp2) / 2

            ' For a vertical segment the text is centred vertically at the midpoint. It sits left
            ' of the line when the offset is non-negative and right of it otherwise.
            If x1 = x2 And y1 <> y2 Then
                tmpWidth = g.MeasureString(MyText, MyFont).Width

                If MyOffset >= 0 Then
                    newX1 = xDimText - tmpWidth - TickSize / 2
                    newY1 = YDimText - tmpHeight / 2
                    newX2 = xDimText - TickSize / 2
                    newY2 = YDimText + tmpHeight / 2
                Else
                    newX1 = xDimText + TickSize / 2
                    newY1 = YDimText - tmpHeight / 2
                    newX2 = xDimText + TickSize / 2 + tmpWidth
                    newY2 = YDimText + tmpHeight / 2
                End If
            Else
                ' For a slanted segment the slope of the original points picks the quadrant.
                ' Comparing xp1 with x1 tells which side the offset moved the line to, and the
                ' text goes on that side, clear of the tick.
                If x2 <> x1 And y1 <> y2 Then
                    Dim myMoo As Double = (y2 - y1) / (x2 - x1)
                    If myMoo > 0 Then
                        If xp1 > x1 Then
                            newX1 = xDimText + TickSize / 2
                            newY1 = YDimText - TickSize / 2 - tmpHeight
                            newX2 = newX1 + tmpWidth
                            newY2 = newY1 + tmpHeight
                        Else
                            If xp1 < x1 Then
                                newX1 = xDimText - TickSize / 2 - tmpWidth
                                newY1 = YDimText + TickSize / 2
                                newX2 = newX1 + tmpWidth
                                newY2 = newY1 + tmpHeight
                            End If
                        End If
                    ElseIf myMoo < 0 Then
                        If xp1 > x1 Then
                            newX1 = xDimText + TickSize / 2
                            newY1 = YDimText + TickSize / 2
                            newX2 = newX1 + tmpWidth
                            newY2 = newY1 + tmpHeight
                        Else
                            If xp1 < x1 Then
                                newX1 = xDimText - TickSize - tmpWidth
                                newY1 = YDimText - TickSize / 2 - tmpHeight
                                newX2 = newX1 + tmpWidth
                                newY2 = newY1 + tmpHeight
                            End If
                        End If
                    End If
                End If
            End If

            ' The horizontal test runs last, so it overrides the earlier choices for horizontal
            ' and zero-length segments. The text goes below the line for a non-negative offset and
            ' above it otherwise.
            If y1 = y2 Then
                If MyOffset >= 0 Then
                    newX1 = xDimText - tmpWidth / 2
                    newY1 = YDimText + TickSize
                    newX2 = newX1 + tmpWidth
                    newY2 = newY1 + tmpHeight
                Else
                    newX1 = xDimText - tmpWidth / 2
                    newY1 = YDimText - TickSize - tmpHeight
                    newX2 = newX1 + tmpWidth
                    newY2 = newY1 + tmpHeight
                End If
            End If
            tmpPoint.X = newX1
            tmpPoint.Y = newY1
            tmpPoint2.X = newX2
            tmpPoint2.Y = newY2

            Dim MyBrush As New SolidBrush(MyColor)
            g.DrawString(MyText, MyFont, MyBrush, New PointF(newX1, newY1))
            MyBrush.Dispose()
            MyPen.Width = 1
        Catch

        End Try
        MyPen.Dispose()

    End Sub

    ''' <summary>
    ''' Maps mesh nodes with the graph window: x is measured from Xmin and y down from Ymax, with
    ''' one scale for both axes.
    ''' </summary>
    Public Sub DrawDimensionNodes(ByRef g As Graphics, ByVal P1 As MOD_NodeClass.NODE, ByVal P2 As MOD_NodeClass.NODE, ByVal TickSize As Integer, ByVal MyOffset As Integer, ByVal MyText As String, ByVal MyColor As Color, ByRef MyFont As Font, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCL As Double, ByRef MyG As GraphSetting)

        DrawDimension(g, Xo + (P1.X - MyG.Xmin) * SCL, Yo + (MyG.Ymax - P1.Y) * SCL, Xo + (P2.X - MyG.Xmin) * SCL, Yo + (MyG.Ymax - P2.Y) * SCL, TickSize, MyOffset, MyText, MyColor, MyFont)
    End Sub

    ''' <summary>
    ''' Only X and Y of the 3D nodes are used. Each axis uses its own scale from MyG.
    ''' </summary>
    Public Sub DrawDimensionNodes3D(ByRef g As Graphics, ByVal P1 As MOD_RC_Slab.Node3D, ByVal P2 As MOD_RC_Slab.Node3D, ByVal TickSize As Integer, ByVal MyOffset As Integer, ByVal MyText As String, ByVal MyColor As Color, ByRef MyFont As Font, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyG As GraphSetting)

        DrawDimension(g, Xo + (P1.X - MyG.Xmin) * MyG.ScaleX, Yo + (MyG.Ymax - P1.Y) * MyG.ScaleY, Xo + (P2.X - MyG.Xmin) * MyG.ScaleX, Yo + (MyG.Ymax - P2.Y) * MyG.ScaleY, TickSize, MyOffset, MyText, MyColor, MyFont)
    End Sub

    ''' <summary>
    ''' Draws an arrow whose tip is P1, set back MyOffset from (x1, y1) against THETA1. A shaft runs
    ''' MyLength further back to P2, and the text goes near P2.
    ''' </summary>
    Public Sub DrawLeader(ByRef g As Graphics, ByVal x1 As Double, ByVal y1 As Double, ByVal MyLength As Double, ByVal THETA1 As Double, ByVal MyTick As Double, ByVal MyOffset As Double, ByVal MyText As String, ByVal MyPen As System.Drawing.Pen, ByRef MyFont As Font)
        ' A NaN angle would turn every computed point into NaN, so nothing is drawn.
        If Double.IsNaN(THETA1) Then Exit Sub
        Dim xp1 As Double, yp1 As Double
        Dim xp2 As Double, yp2 As Double
        Dim xp3 As Double, yp3 As Double
        Dim xs1 As Double, ys1 As Double
        Dim xs2 As Double, ys2 As Double
        Dim xs3 As Double, ys3 As Double
        Dim xsp1 As Double, ysp1 As Double
        Dim xsp2 As Double, ysp2 As Double
        Dim xsp3 As Double, ysp3 As Double
        Dim MyP1 As Point, MyP2 As Point, Mys1 As Point, Myp2a As Point, Myp3 As Point
        Dim Mys2 As Point, Mys3 As Point, Mysp1 As Point, Mysp2 As Point, Mysp3 As Point
        Dim TkS As Double
        Dim TutP1 As New PointF
        Dim TutP2 As New PointF

        TkS = MyTick / 2

        Dim newX1 As Double, newY1 As Double, yDirText As Double, newX2 As Double, newY2 As Double

        Try

            xp1 = x1 - MyOffset * Cos(THETA1)
            yp1 = y1 - MyOffset * Sin(THETA1)

            ' Cos(PI/2 - THETA1) equals Sin(THETA1), so these two points sit TkS to either side of
            ' the tip, perpendicular to the shaft.
            xs1 = xp1 + TkS * Cos(PI / 2 - THETA1)
            ys1 = yp1 - TkS * Sin(PI / 2 - THETA1)
            xs2 = xp1 - TkS * Cos(PI / 2 - THETA1)
            ys2 = yp1 + TkS * Sin(PI / 2 - THETA1)

            ' Each side point moves back TkS against THETA1, giving the two barb ends. Lines from
            ' the tip to them form the arrowhead.
            xsp1 = xs1 - TkS * Cos(THETA1)
            ysp1 = ys1 - TkS * Sin(THETA1)
            xsp2 = xs2 - TkS * Cos(THETA1)
            ysp2 = ys2 - TkS * Sin(THETA1)

            ' P2 is the far end of the shaft. A negative MyLength puts it ahead of the tip
            ' instead.
            xp2 = xp1 - MyLength * Cos(THETA1)
            yp2 = yp1 - MyLength * Sin(THETA1)

            MyP1.X = xp1
            MyP1.Y = yp1
            Myp2a.X = xs1
            Myp2a.Y = ys1
            Myp3.X = xsp1
            Myp3.Y = ysp1
            Mys2.X = xs2
            Mys2.Y = ys2
            Mys3.X = xsp2
            Mys3.Y = ysp2
            MyP2.X = xp2
            MyP2.Y = yp2

            g.DrawLine(MyPen, MyP1, Myp3)
            g.DrawLine(MyPen, MyP1, Mys3)
            g.DrawLine(MyPen, MyP1, MyP2)

            Dim tmpWidth As Double
            Dim tmpHeight As Double
            tmpWidth = 0.5 * g.MeasureString(MyText, MyFont).Width
            tmpHeight = g.MeasureString(MyText, MyFont).Height

            Dim MyDY As Double
            ' The text position depends on the shaft's slope in screen pixels. A shallow shaft,
            ' with slope magnitude under 1, puts the text beside P2: left of P2 by the full width
            ' plus half a tick when the shaft runs leftward, and just right of P2 otherwise. It is
            ' vertically centred in both cases.
            If xp1 <> xp2 Then
                Dim MyMoo As Double

                MyMoo = (yp1 - yp2) / (xp1 - xp2)
                If MyMoo < 1 And MyMoo > -1 Then
                    If xp1 > xp2 Then
                        newX1 = xp2 - (MyTick / 2) - tmpWidth * 2
                        newY1 = yp2 - tmpHeight / 2
                        newX2 = xp2 + tmpWidth
                        newY2 = yp2 + tmpHeight * 2
                    Else
                        newX1 = xp2 + (MyTick / 2)
                        newY1 = yp2 - tmpHeight / 2
                        newX2 = xp2 + tmpWidth
                        newY2 = yp2 + tmpHeight * 2
                    End If
                End If
                ' A steep shaft centres the text above P2. Both branches give the same position.
                If Math.Abs(MyMoo) >= 1 Then
                    If yp1 >= yp2 Then
                        newX1 = xp2 - tmpWidth / 2
                        newY1 = yp2 - TkS - tmpHeight
                        newX2 = newX1 + tmpWidth
                        newY2 = yDirText + tmpHeight * 2
                    Else
                        newX1 = xp2 - tmpWidth / 2
                        newY1 = yp2 - TkS - tmpHeight
                        newX2 = newX1 + tmpWidth
                        newY2 = yDirText + tmpHeight * 2
                    End If
                End If
            End If

            ' Rounding catches shafts that are vertical except for floating-point error. For
            ' THETA1 = PI/2, Cos gives about 6e-17, so xp1 <> xp2 holds but both round equal. The
            ' text then goes above P2 or below it, depending on which way the shaft runs.
            If Round(xp1, 2) = Round(xp2, 2) Then
                If yp1 >= yp2 Then
                    newX1 = xp2 - tmpWidth / 2
                    newY1 = yp2 - TkS - tmpHeight
                    newX2 = newX1 + tmpWidth
                    newY2 = yDirText + tmpHeight * 2
                Else
                    newX1 = xp2 - tmpWidth / 2
                    newY1 = yp2 + TkS
                    newX2 = newX1 + tmpWidth
                    newY2 = yDirText + tmpHeight * 2
                End If
            End If

            TutP1.X = newX1
            TutP1.Y = newY1
            TutP2.X = newX2
            TutP2.Y = newY2
            ' Both gradient colours are the pen colour, so the text is painted in one solid
            ' colour. The two points only set the gradient's span.
            Dim MyBrush As New System.Drawing.Drawing2D.LinearGradientBrush(TutP1, TutP2, MyPen.Color, MyPen.Color)
            g.DrawString(MyText, MyFont, MyBrush, New PointF(newX1, newY1))
            MyBrush.Dispose()

        Catch

        End Try

    End Sub


    ''' <summary>
    ''' Same as the leader above, but without the NaN check. Side text uses a narrower horizontal
    ''' band, and negative lengths can be normalised.
    ''' </summary>
    Public Sub DrawLeader(ByRef g As Graphics, ByVal x1 As Double, ByVal y1 As Double, ByVal MyLength As Double, ByVal THETA1 As Double, ByVal MyTick As Double, ByVal MyOffset As Double, ByVal MyText As String, ByVal MyPen As System.Drawing.Pen, ByRef MyFont As Font, ByRef TurnToPositiveB As Boolean)
        Dim xp1 As Double, yp1 As Double
        Dim xp2 As Double, yp2 As Double
        Dim xp3 As Double, yp3 As Double
        Dim xs1 As Double, ys1 As Double
        Dim xs2 As Double, ys2 As Double
        Dim xs3 As Double, ys3 As Double
        Dim xsp1 As Double, ysp1 As Double
        Dim xsp2 As Double, ysp2 As Double
        Dim xsp3 As Double, ysp3 As Double
        Dim MyP1 As Point, MyP2 As Point, Mys1 As Point, Myp2a As Point, Myp3 As Point
        Dim Mys2 As Point, Mys3 As Point, Mysp1 As Point, Mysp2 As Point, Mysp3 As Point
        Dim TkS As Double
        Dim TutP1 As New PointF
        Dim TutP2 As New PointF
        TkS = MyTick / 2

        ' Making the length positive and turning the angle by PI keeps P2 where it was, but flips
        ' the arrowhead. Example: tip at (100, 50), offset 0, length -20, angle 0. P2 is at x =
        ' 120 either way. Without the flip the barbs point to x = 100 - TkS, away from the shaft.
        ' After it they point to x = 100 + TkS, along the shaft. The caller's values are
        ' unchanged.
        If TurnToPositiveB Then
            If MyLength < 0 Then
                MyLength = Math.Abs(MyLength)
                THETA1 += PI
            End If
        End If

        Dim newX1 As Double, newY1 As Double, yDirText As Double, newX2 As Double, newY2 As Double

        Try

            xp1 = x1 - MyOffset * Cos(THETA1)
            yp1 = y1 - MyOffset * Sin(THETA1)

            xs1 = xp1 + TkS * Cos(PI / 2 - THETA1)
            ys1 = yp1 - TkS * Sin(PI / 2 - THETA1)
            xs2 = xp1 - TkS * Cos(PI / 2 - THETA1)
            ys2 = yp1 + TkS * Sin(PI / 2 - THETA1)

            xsp1 = xs1 - TkS * Cos(THETA1)
            ysp1 = ys1 - TkS * Sin(THETA1)
            xsp2 = xs2 - TkS * Cos(THETA1)
            ysp2 = ys2 - TkS * Sin(THETA1)

            xp2 = xp1 - MyLength * Cos(THETA1)
            yp2 = yp1 - MyLength * Sin(THETA1)

            MyP1.X = xp1
            MyP1.Y = yp1
            Myp2a.X = xs1
            Myp2a.Y = ys1
            Myp3.X = xsp1
            Myp3.Y = ysp1
            Mys2.X = xs2
            Mys2.Y = ys2
            Mys3.X = xsp2
            Mys3.Y = ysp2
            MyP2.X = xp2
            MyP2.Y = yp2

            g.DrawLine(MyPen, MyP1, Myp3)
            g.DrawLine(MyPen, MyP1, Mys3)
            g.DrawLine(MyPen, MyP1, MyP2)

            Dim tmpWidth As Double
            Dim tmpHeight As Double
            tmpWidth = 0.5 * g.MeasureString(MyText, MyFont).Width
            tmpHeight = g.MeasureString(MyText, MyFont).Height

            Dim MyDY As Double
            If xp1 <> xp2 Then
                Dim MyMoo As Double
                MyMoo = (yp1 - yp2) / (xp1 - xp2)

                ' Here only slopes within ±0.1 count as horizontal enough for side text. Anything
                ' steeper centres the text above P2.
                If MyMoo < 0.1 And MyMoo > -0.1 Then
                    If xp1 > xp2 Then
                        newX1 = xp2 - (MyTick / 2) - tmpWidth * 2
                        newY1 = yp2 - tmpHeight / 2
                        newX2 = xp2 + tmpWidth
                        newY2 = yp2 + tmpHeight * 2
                    Else
                        ' On the right side the gap is a full tick here, not half.
                        newX1 = xp2 + (MyTick)
                        newY1 = yp2 - tmpHeight / 2
                        newX2 = xp2 + tmpWidth
                        newY2 = yp2 + tmpHeight * 2
                    End If
                End If
                If Math.Abs(MyMoo) >= 0.1 Then
                    If yp1 >= yp2 Then
                        newX1 = xp2 - tmpWidth / 2
                        newY1 = yp2 - TkS - tmpHeight
                        newX2 = newX1 + tmpWidth
                        newY2 = yDirText + tmpHeight * 2
                    Else
                        newX1 = xp2 - tmpWidth / 2
                        newY1 = yp2 - TkS - tmpHeight
                        newX2 = newX1 + tmpWidth
                        newY2 = yDirText + tmpHeight * 2
                    End If
                End If
            End If


            ' The same near-vertical override as in the other overload.
            If Round(xp1, 2) = Round(xp2, 2) Then
                If yp1 >= yp2 Then
                    newX1 = xp2 - tmpWidth / 2
                    newY1 = yp2 - TkS - tmpHeight
                    newX2 = newX1 + tmpWidth
                    newY2 = yDirText + tmpHeight * 2
                Else
                    newX1 = xp2 - tmpWidth / 2
                    newY1 = yp2 + TkS
                    newX2 = newX1 + tmpWidth
                    newY2 = yDirText + tmpHeight * 2
                End If
            End If

            TutP1.X = newX1
            TutP1.Y = newY1
            TutP2.X = newX2
            TutP2.Y = newY2
            Dim MyBrush As New System.Drawing.Drawing2D.LinearGradientBrush(TutP1, TutP2, MyPen.Color, MyPen.Color)
            g.DrawString(MyText, MyFont, MyBrush, New PointF(newX1, newY1))
            MyBrush.Dispose()

        Catch

        End Try

    End Sub


#End Region

End Module
End Namespace
