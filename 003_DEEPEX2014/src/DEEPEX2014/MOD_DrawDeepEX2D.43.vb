' Draws per-element values as a band of filled quadrilaterals along a 2D polyline of points on a
' GDI+ Graphics, writes selected values as text labels, and separately draws wave run-up profile
' lines. Draw_Along_PointsHDD_2D copies the point coordinates, draws the band and then, when
' asked, hands the same arrays to PlotValuesLocalMaximaMin, so the labels land on the band tips.
' Both use one model-to-screen mapping built from the GraphSetting scales and limits and the Xo/Yo
' origin. Both also call LabelAngleR for the side toward which values are pushed.
' DrawWaveRunUpProfile works on its own, reading its lines from a DesignSection.
Imports GeometryLibNet
Imports System.Drawing.Drawing2D
Imports ZedGraph

Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D
    Partial Class DrawDeepEX2D
#Region "Hydraulic Fracturing in MicroTunneling Method"

        ''' <summary>
        ''' Each element spans points i and i+1. Two corners lie on a base line Offset model units
        ''' off the path. The other two lie a further VALI(i)·SCLDraw and VALJ(i+1)·SCLDraw pixels
        ''' out. So VALI holds each element's start value at its first point and VALJ its end value
        ''' at its next point. The upper bound of VALI sets the element count, so XX and VALJ must
        ''' be at least as long as VALI.
        ''' </summary>
        Public Shared Sub Draw_Along_PointsHDD_2D(ByRef RES As MOD_MicroTunnelHYDcalculator.HydFractureStageResults, ByRef g As System.Drawing.Graphics, ByVal MyG As GraphSetting, ByVal SCLDraw As Double, Xo As Double, Yo As Double, ByRef MyFillBrush As System.Drawing.SolidBrush, MyPen As System.Drawing.Pen, ByRef Offset As Double, ByRef VALI() As Double, ByRef VALJ() As Double, ByVal iR As Integer, ByVal MyUnit As String, ByRef OptTypeValSwitch As Boolean, ByRef Show_MinMaxB As Boolean, ByRef fixAngle As Integer, Optional optfill As Boolean = True)
            Dim i, j, x1, y1, x2, y2, x3, y3, x4, y4 As Integer
            Dim MyFontSmall As New Font("Arial", 8, FontStyle.Regular)
            Dim nullBrush As New SolidBrush(Color.Black)
            Dim lineBrush As New SolidBrush(Color.Black)
            Dim mx As Double = MyG.ScaleX
            Dim my As Double = MyG.ScaleY

            ' The point coordinates are copied into plain arrays so that the band code and the
            ' label code can index X and the vertical Z directly.
            j = RES.PT.Count - 1
            Dim XX(j) As Double
            Dim ZZ(j) As Double
            For i = 0 To j
                XX(i) = RES.PT(i).PT.X
                ZZ(i) = RES.PT(i).PT.Z
            Next i
            Try
                ' The loop stops at j-1 because each element also reads point i+1, so a VALI with
                ' fewer than two entries draws nothing. An exception in any element ends the
                ' remaining elements without a message, and the labels below still run.
                j = VALI.GetUpperBound(0)
                Dim myGP As System.Drawing.Drawing2D.GraphicsPath


                For i = 0 To j - 1

                    'Draw rectangular elements
                    myGP = New GraphicsPath
                    ' After the quarter turn, 0 gives 0 rad, which moves values along screen x
                    ' only. 1 gives π/2, which moves them along screen y only. 2 follows the
                    ' segment direction returned by FindAnglefromX.
                    Dim myAngeBUfferR As Double = LabelAngleR(XX, ZZ, i, fixangle)

                    ' Model to screen is x = Xo + (X − Xmin)·ScaleX and y = Yo + (Ymax −
                    ' Z)·ScaleY, so a higher Z lands higher on screen. Offset is scaled by these
                    ' factors, while the value terms use SCLDraw alone as pixels per value unit.
                    ' Assigning to Integer rounds each corner to a whole pixel.
                    y2 = Yo + (MyG.Ymax - ZZ(i)) * my + Offset * Math.Sin(myAngeBUfferR) * my
                    x2 = Xo + (XX(i) - MyG.Xmin) * mx - Offset * Math.Cos(myAngeBUfferR) * mx
                    ' Example: with fixAngle 0 (angle 0), Offset 0, SCLDraw 2 and VALI(i) = 5,
                    ' this tip sits 10 pixels left of the point at the same height. A negative
                    ' value or a negative SCLDraw moves it to the other side.
                    y1 = Yo + (MyG.Ymax - ZZ(i)) * my + VALI(i) * SCLDraw * Math.Sin(myAngeBUfferR) + Offset * Math.Sin(myAngeBUfferR) * my
                    x1 = Xo + (XX(i) - MyG.Xmin) * mx - VALI(i) * SCLDraw * Math.Cos(myAngeBUfferR) - Offset * Math.Cos(myAngeBUfferR) * mx
                    myGP.AddLine(x2, y2, x1, y1)

                    ' The far tip uses VALJ(i+1) but still the angle of point i. So with fixAngle
                    ' 2, two elements meeting at a bend are pushed in different directions at
                    ' their shared point.
                    y4 = Yo + (MyG.Ymax - ZZ(i + 1)) * my + VALJ(i + 1) * SCLDraw * Math.Sin(myAngeBUfferR) + Offset * Math.Sin(myAngeBUfferR) * my
                    x4 = Xo + (XX(i + 1) - MyG.Xmin) * mx - VALJ(i + 1) * SCLDraw * Math.Cos(myAngeBUfferR) - Offset * Math.Cos(myAngeBUfferR) * mx

                    myGP.AddLine(x1, y1, x4, y4)

                    y1 = Yo + (MyG.Ymax - ZZ(i + 1)) * my + Offset * Math.Sin(myAngeBUfferR) * my
                    x1 = Xo + (XX(i + 1) - MyG.Xmin) * mx - Offset * Math.Cos(myAngeBUfferR) * mx

                    myGP.AddLine(x4, y4, x1, y1)

                    ' Closing the figure joins the last base corner back to the first, completing
                    ' the four-sided element.
                    myGP.CloseFigure()
                    If optfill Then
                        ' The transparency level passed to ReturnColor is never below 25. The
                        ' outline is drawn after the fill so it stays visible on top of it.
                        nullBrush.Color = MODgraphs.ReturnColor(DEEPEX2014.MOD_DrawDeepEX2D.ShowTransparentModel, Math.Max(ShowTransparentLevel, 25), MyFillBrush.Color)
                        g.FillPath(nullBrush, myGP)
                    End If
                    g.DrawPath(MyPen, myGP)
                    myGP.Dispose()
                Next i

            Catch ex As Exception

            End Try

            If Show_MinMaxB Then
                PlotValuesLocalMaximaMin(XX, ZZ, g, MyG, SCLDraw, Xo, Yo, MyFillBrush, MyPen, Offset, VALI, VALJ, iR, MyUnit, OptTypeValSwitch, fixAngle)
            End If
            ' These disposals run even when an element fails to draw, because the Try above
            ' catches the error.
            MyFontSmall.Dispose()
            nullBrush.Dispose()
            lineBrush.Dispose()

        End Sub
        ''' <summary>
        ''' Writes rounded labels at band tips, placed with the same formula as the outer corners of
        ''' the band. When OptTypeValSwitch is False it labels peaks and the overall extremes of
        ''' VALI; when True it labels every point where the value steps. Each label is
        ''' Math.Round(value, iR) followed by MyUnit, e.g. 12.34 with iR 1 gives 12.3 then the unit.
        ''' </summary>
        Public Shared Sub PlotValuesLocalMaximaMin(ByRef X() As Double, ByRef Z() As Double, ByRef g As System.Drawing.Graphics, ByVal MyG As GraphSetting, ByVal SCLDraw As Double, Xo As Double, Yo As Double, ByRef MyFillBrush As System.Drawing.SolidBrush, MyPen As System.Drawing.Pen, ByRef Offset As Double, ByRef VALI() As Double, ByRef VALJ() As Double, ByVal iR As Integer, ByRef MyUnit As String, ByRef OptTypeValSwitch As Boolean, ByRef fixangle As Integer)
            Dim ArrayMax As Integer
            Dim c, c1 As Integer
            Dim y, xP As Integer
            Dim mx As Double = MyG.ScaleX
            Dim my As Double = MyG.ScaleY
            Dim myValue As String
            Dim MyKNAflag As Boolean
            Dim myAngeBUfferR As Double

            Try
                ' The point count comes from Z, so VALI and VALJ must reach index ArrayMax. A
                ' shorter array throws, and the catch ends all remaining labelling quietly.
                ArrayMax = Z.GetUpperBound(0)

                If Not OptTypeValSwitch Then

                    Dim MaxPoint As Integer = Mod_Math.Array_FindMaxPoint(VALI)
                    Dim MinPoint As Integer = Mod_Math.Array_FindMinPoint(VALI)
                    ' A negative index from either search becomes 0, which the interior loop never
                    ' visits, so it adds no label there.
                    MaxPoint = Math.Max(0, MaxPoint)
                    MinPoint = Math.Max(0, MinPoint)

                    ' Only interior points are tested, since each test needs both neighbours.
                    For c = 1 To ArrayMax - 1
                        myAngeBUfferR = LabelAngleR(X, Z, c, fixangle)
                        ' This is a strict local peak of |VALI|. For example, 1, 3, 2 labels the
                        ' 3, but the plateau 1, 3, 3, 1 labels neither 3 unless one of them is the
                        ' overall max or min index.
                        If Math.Abs(VALI(c)) > Math.Abs(VALI(c - 1)) And Math.Abs(VALI(c)) > Math.Abs(VALI(c + 1)) Then
                            y = Yo + (MyG.Ymax - Z(c)) * my + VALI(c) * SCLDraw * Math.Sin(myAngeBUfferR) + Offset * Math.Sin(myAngeBUfferR) * my
                            xP = Xo + (X(c) - MyG.Xmin) * mx - VALI(c) * SCLDraw * Math.Cos(myAngeBUfferR) - Offset * Math.Cos(myAngeBUfferR) * mx
                            myValue = Math.Round(VALI(c), iR) & MyUnit
                            g.DrawString(myValue, MyFontSmall, Brushes.Black, xP, y)
                            MyKNAflag = True
                        Else
                            If c = MaxPoint Or c = MinPoint Then
                                If Not VALI(c) = 0 Then
                                    y = Yo + (MyG.Ymax - Z(c)) * my + VALI(c) * SCLDraw * Math.Sin(myAngeBUfferR) + Offset * Math.Sin(myAngeBUfferR) * my
                                    xP = Xo + (X(c) - MyG.Xmin) * mx - VALI(c) * SCLDraw * Math.Cos(myAngeBUfferR) - Offset * Math.Cos(myAngeBUfferR) * mx
                                    If c = MaxPoint Then
                                        ' The max label moves by twice the font size (16 for size
                                        ' 8): down when SCLDraw is positive, up when negative. A
                                        ' SCLDraw of zero gives NaN, whose Integer conversion
                                        ' throws and ends labelling.
                                        y += 2 * MyFontSmall.Size * SCLDraw / Math.Abs(SCLDraw)
                                    End If
                                    myValue = Math.Round(VALI(c), iR) & MyUnit
                                    g.DrawString(myValue, MyFontSmall, Brushes.Black, xP, y)
                                    MyKNAflag = True
                                End If
                            End If
                        End If
                    Next
                    ' Each end label takes the angle of its end segment.
                    If Not MyKNAflag Then
                        'At tunnel's left side
                        c = 0
                        ' This branch is reached only when no interior point got a label. Both
                        ' ends then read VALJ and skip zero values.
                        myAngeBUfferR = LabelAngleR(X, Z, c, fixangle)
                        y = Yo + (MyG.Ymax - Z(c)) * my + VALJ(c) * SCLDraw * Math.Sin(myAngeBUfferR) + Offset * Math.Sin(myAngeBUfferR) * my
                        xP = Xo + (X(c) - MyG.Xmin) * mx - VALJ(c) * SCLDraw * Math.Cos(myAngeBUfferR) - Offset * Math.Cos(myAngeBUfferR) * mx
                        If Not VALJ(c) = 0 Then
                            myValue = Math.Round(VALJ(c), iR) & MyUnit
                            g.DrawString(myValue, MyFontSmall, Brushes.Black, xP, y)
                        End If

                        'At tunnel's right side
                        c = ArrayMax
                        myAngeBUfferR = LabelAngleR(X, Z, c, fixangle)
                        y = Yo + (MyG.Ymax - Z(c)) * my + VALJ(c) * SCLDraw * Math.Sin(myAngeBUfferR) + Offset * Math.Sin(myAngeBUfferR) * my
                        xP = Xo + (X(c) - MyG.Xmin) * mx - VALJ(c) * SCLDraw * Math.Cos(myAngeBUfferR) - Offset * Math.Cos(myAngeBUfferR) * mx
                        If Not VALJ(c) = 0 Then
                            myValue = Math.Round(VALJ(c), iR) & MyUnit
                            g.DrawString(myValue, MyFontSmall, Brushes.Black, xP, y)
                        End If
                    Else
                        'At tunnel's left side
                        If Not VALI(0) = 0 Then
                            ' Once interior labels exist, the left end shows the start value
                            ' VALI(0) and the right end the end value VALJ(ArrayMax), each only
                            ' when nonzero.
                            c = 0
                            myAngeBUfferR = LabelAngleR(X, Z, c, fixangle)
                            y = Yo + (MyG.Ymax - Z(c)) * my + VALI(c) * SCLDraw * Math.Sin(myAngeBUfferR) + Offset * Math.Sin(myAngeBUfferR) * my
                            xP = Xo + (X(c) - MyG.Xmin) * mx - VALI(c) * SCLDraw * Math.Cos(myAngeBUfferR) - Offset * Math.Cos(myAngeBUfferR) * mx
                            myValue = Math.Round(VALI(c), iR) & MyUnit
                            g.DrawString(myValue, MyFontSmall, Brushes.Black, xP, y)
                        End If

                        'At tunnel's right side
                        c = ArrayMax
                        myAngeBUfferR = LabelAngleR(X, Z, c, fixangle)
                        y = Yo + (MyG.Ymax - Z(c)) * my + VALJ(c) * SCLDraw * Math.Sin(myAngeBUfferR) + Offset * Math.Sin(myAngeBUfferR) * my
                        xP = Xo + (X(c) - MyG.Xmin) * mx - VALJ(c) * SCLDraw * Math.Cos(myAngeBUfferR) - Offset * Math.Cos(myAngeBUfferR) * mx
                        If Not VALJ(c) = 0 Then
                            myValue = Math.Round(VALJ(c), iR) & MyUnit
                            g.DrawString(myValue, MyFontSmall, Brushes.Black, xP, y)
                        End If
                    End If
                Else

                    'At tunnel's left side
                    c = 0
                    ' In this branch each label takes the angle of the segment at its point.
                    myAngeBUfferR = LabelAngleR(X, Z, c, fixangle)
                    ' Unlike the other mode, the left end is labelled here even when its value is
                    ' zero.
                    y = Yo + (MyG.Ymax - Z(c)) * my + VALI(c) * SCLDraw * Math.Sin(myAngeBUfferR) + Offset * Math.Sin(myAngeBUfferR) * my
                    xP = Xo + (X(c) - MyG.Xmin) * mx - VALI(c) * SCLDraw * Math.Cos(myAngeBUfferR) - Offset * Math.Cos(myAngeBUfferR) * mx
                    myValue = Math.Round(VALI(c), iR) & MyUnit
                    g.DrawString(myValue, MyFontSmall, Brushes.Black, xP, y)

                    For c = 1 To ArrayMax - 1
                        myAngeBUfferR = LabelAngleR(X, Z, c, fixangle)
                        ' A differing pair means the band steps at point c, so both values are
                        ' written, each at its own tip, and equal values draw nothing. E.g.
                        ' VALJ(3) = 6 and VALI(3) = 4 with angle 0 and SCLDraw 2 put two labels 12
                        ' and 8 pixels out from point 3.
                        If Not VALI(c) = VALJ(c) Then
                            y = Yo + (MyG.Ymax - Z(c)) * my + VALI(c) * SCLDraw * Math.Sin(myAngeBUfferR) + Offset * Math.Sin(myAngeBUfferR) * my
                            xP = Xo + (X(c) - MyG.Xmin) * mx - VALI(c) * SCLDraw * Math.Cos(myAngeBUfferR) - Offset * Math.Cos(myAngeBUfferR) * mx
                            myValue = Math.Round(VALI(c), iR) & MyUnit
                            g.DrawString(myValue, MyFontSmall, Brushes.Black, xP, y)
                            'now print below
                            y = Yo + (MyG.Ymax - Z(c)) * my + VALJ(c) * SCLDraw * Math.Sin(myAngeBUfferR) + Offset * Math.Sin(myAngeBUfferR) * my
                            xP = Xo + (X(c) - MyG.Xmin) * mx - VALJ(c) * SCLDraw * Math.Cos(myAngeBUfferR) - Offset * Math.Cos(myAngeBUfferR) * mx
                            myValue = Math.Round(VALJ(c), iR) & MyUnit
                            g.DrawString(myValue, MyFontSmall, Brushes.Black, xP, y)
                        End If
                    Next

                    'At tunnel's right side
                    c = ArrayMax
                    ' Each end shows the value the band is drawn from at that point.
                    myAngeBUfferR = LabelAngleR(X, Z, c, fixangle)
                    y = Yo + (MyG.Ymax - Z(c)) * my + VALJ(c) * SCLDraw * Math.Sin(myAngeBUfferR) + Offset * Math.Sin(myAngeBUfferR) * my
                    xP = Xo + (X(c) - MyG.Xmin) * mx - VALJ(c) * SCLDraw * Math.Cos(myAngeBUfferR) - Offset * Math.Cos(myAngeBUfferR) * mx
                    myValue = Math.Round(VALJ(c), iR) & MyUnit
                    g.DrawString(myValue, MyFontSmall, Brushes.Black, xP, y)

                End If
            Catch ex As Exception

            End Try


        End Sub
        ' Band and label angle at point c, taken from the segment that starts at c, or ends at c
        ' for the last point.
        Private Shared Function LabelAngleR(ByVal X() As Double, ByVal Z() As Double, ByVal c As Integer, ByVal fixangle As Integer) As Double
            Dim myAngeBUfferR As Double
            ' Any fixangle other than 0 and 2, and 2 with a single point, leaves the buffer at 0,
            ' so the result is π/2.
            If fixangle = 0 Then 'make always down
                myAngeBUfferR = -90 / 180 * Math.PI
            ElseIf fixangle = 2 AndAlso Z.GetUpperBound(0) > 0 Then
                ' Clamping k to the second-last index makes the last point reuse the final
                ' segment; e.g. with points 0 to 4, c = 4 gives k = 3.
                Dim k As Integer = Math.Min(c, Z.GetUpperBound(0) - 1)
                myAngeBUfferR = Mod_Math.FindAnglefromX(X(k + 1), Z(k + 1), X(k), Z(k))
            End If
            Return myAngeBUfferR + Math.PI / 2
        End Function
        ''' <summary>
        ''' Loops over stagings from 0 to GetNumberOfWalls inclusive. For section MyN it draws the
        ''' wave surface profile and the saturation line as dashed dark-blue lines, only where that
        ''' staging uses the WaveRunUp method and its run-up height is nonzero.
        ''' </summary>
        Public Shared Sub DrawWaveRunUpProfile(ByRef g As System.Drawing.Graphics, ByRef DS As DesignSection, ByRef MyN As Integer, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Zo As Integer, ByRef TransparentLevel As Integer)
            Dim i As Integer
            Dim MyNs As Integer
            MyNs = DS.GetNumberOfWalls
            For i = 0 To MyNs
                If DS.Staging(i).S(MyN).WaveSettings.DesignMethod = DeepEx2014.eWaveSettings.WaveRunUp Then
                    ' A zero run-up height skips both lines, even when their point lists exist.
                    If Not DS.Staging(i).Wres.RunupHeight(MyN) = 0 Then
                        If DS.Staging(i).Wres.WaveSurfaceProfile(MyN) IsNot Nothing Then
                            If DS.Staging(i).Wres.WaveSurfaceProfile(MyN).PT IsNot Nothing Then
                                ' An upper bound above 0 means at least two points, the fewest a
                                ' line needs.
                                If DS.Staging(i).Wres.WaveSurfaceProfile(MyN).PT.GetUpperBound(0) > 0 Then
                                    ' TransparentLevel is the pen's alpha, and FromArgb throws for
                                    ' values outside 0 to 255. A new pen is made for each line and
                                    ' disposed right after its draw.
                                    Dim myPen As New System.Drawing.Pen(System.Drawing.Color.FromArgb(TransparentLevel, System.Drawing.Color.DarkBlue), 1)
                                    myPen.DashStyle = Drawing2D.DashStyle.Dash
                                    DS.Staging(i).Wres.WaveSurfaceProfile(MyN).Draw(g, Xo, Zo, MyG, myPen)
                                    myPen.Dispose()
                                End If
                            End If
                        End If

                        If DS.Staging(i).Wres.WaveSaturationLine(MyN) IsNot Nothing Then
                            If DS.Staging(i).Wres.WaveSaturationLine(MyN).PT IsNot Nothing Then
                                If DS.Staging(i).Wres.WaveSaturationLine(MyN).PT.GetUpperBound(0) > 0 Then
                                    Dim myPen As New System.Drawing.Pen(System.Drawing.Color.FromArgb(TransparentLevel, System.Drawing.Color.DarkBlue), 1)
                                    myPen.DashStyle = Drawing2D.DashStyle.Dash
                                    DS.Staging(i).Wres.WaveSaturationLine(MyN).Draw(g, Xo, Zo, MyG, myPen)
                                    myPen.Dispose()
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        End Sub

#End Region
    End Class
End Module
End Namespace
