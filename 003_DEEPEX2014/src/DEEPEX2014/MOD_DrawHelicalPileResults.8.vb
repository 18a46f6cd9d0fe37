' Draws value diagrams beside a chain of model points, labels chosen values on them, and draws
' force leaders at pile heads. Draw_Along_Points turns two value arrays per point (VALI and VALJ)
' into a GraphicsPath laid out across the chain. It then passes the same inputs to
' PlotValuesLocalMaximaMin, which places text labels at the same screen positions. The wave and
' flow load routines build those arrays from components held on the StressPoint and then call
' Draw_Along_Points. Every routine maps model X to screen with (X - Xmin) * ScaleX and model Z
' with (Ymax - Z) * ScaleY from the GraphSetting, added to the Xo/Yo origin.
Imports System.Windows.Forms
Imports System.IO
Imports System.Drawing
Imports DEEPEX2014.MOD_HelicalPileResults
Imports DEEPEX2014.MOD_Footings
Imports DEEPEX2014.MOD_SoilSections
Imports DEEPEX2014.MOD_Draw3D
Imports DEEPEX2014.MOD_Soil_Reinforcement
Imports DEEPEX2014.MOD_StringFormatting
Imports System.Drawing.Drawing2D
Imports DEEPEX2014.MOD_Soil_Mohr_Coulomb_Circle
Imports DEEPEX2014.MOD_Soil_Conditions
Imports DEEPEX2014.MOD_Excavations
Imports DEEPEX2014.MOD_Earth_Tunnel
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.MOD_FEMSectionResults
Imports DEEPEX2014.MOD_GeneralProject
Imports DEEPEX2014.MOD_Dimensions
Imports DEEPEX2014.MOD_DrawDeepEX2D
Namespace DEEPEX2014
Partial Module MOD_DrawHelicalPileResults
    Partial Public Class DrawHelicalPileResults


        ''' <summary>
        ''' Traces a diagram across the chain W.X/W.Z, with VALI and VALJ holding two values per
        ''' point so a point can carry a jump. The point count comes from VALI's upper bound, and
        ''' VALJ and W must have at least as many entries. The offset direction is perpendicular to
        ''' the chord from the last point to the first. Offset is in model units and is scaled by
        ''' ScaleX/ScaleY, while values are in pixels through SCLDraw.
        ''' </summary>
        Public Shared Sub Draw_Along_Points(ByRef g As System.Drawing.Graphics, ByRef W As StressPoint, ByVal MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double,
                                             ByRef MyFillBrush As SolidBrush, ByVal MyPen As System.Drawing.Pen,
                                             ByRef Offset As Double, ByRef VALI() As Double, ByRef VALJ() As Double,
                                             ByVal iR As Integer, ByVal MyUnit As String,
                                             ByRef OptTypeValSwitch As Boolean, ByRef Show_MinMaxB As Boolean, ByVal OptFill As Boolean)


            ' Screen coordinates are Integer, so each computed Double is rounded when it is
            ' assigned.
            Dim I As Integer, II As Integer, X As Integer, Z As Integer
            Dim XO_Out As Integer, YO_Out As Integer, XO_In As Integer, YO_In As Integer


            Dim MyValFont As Font = New Font("Arial", 8, FontStyle.Regular)
            Dim SB As SolidBrush = New SolidBrush(Color.Black)
            Dim SB2 As SolidBrush = New SolidBrush(Color.Black)


            ' Scales are read once so that every point, including the fill baseline, uses the same
            ' mapping.
            Dim ScaleXo As Double = MyG.ScaleX
            Dim ScaleYo As Double = MyG.ScaleY

            '*** define the path to be used with FillPath
            Dim MyPath As New GraphicsPath()
            ' Any failure, such as fewer than two points or arrays shorter than W, leaves the
            ' drawing unfinished without an error. Resources are still released after the Try.
            Try

                ' II is the last index of VALI. It also selects the end point of W used for the
                ' direction.
                II = VALI.GetUpperBound(0)
                ' The angle of the chord from the last point to the first is rotated a quarter
                ' turn. Values are pushed along this rotated direction. If ALPH ends up as 0, then
                ' cos = 1 and sin = 0, so VALI = 5 with SCLDraw = 2 moves the point 10 px toward
                ' smaller X and leaves Y unchanged.
                Dim ALPH As Double = FindAnglefromX(W.X(II), W.Z(II), W.X(0), W.Z(0))
                ALPH = ALPH + (Math.PI / 2)
                ' With fill, the path starts on the baseline (Offset only) at the first point, so
                ' the closed figure encloses the area between the baseline and the diagram.
                If OptFill Then
                    I = 0
                    YO_Out = Yo + (MyG.Ymax - W.Z(I)) * ScaleYo + Offset * Math.Sin(ALPH) * ScaleYo
                    XO_Out = Xo + (W.X(I) - MyG.Xmin) * ScaleXo - Offset * Math.Cos(ALPH) * ScaleXo
                Else
                    ' Without fill, the starting pen position is the VALI position of the second
                    ' point, so the first segment runs from there to the first point's VALI
                    ' position.
                    I = 1
                    YO_Out = Yo + (MyG.Ymax - W.Z(I)) * ScaleYo + VALI(I) * SCLDraw * Math.Sin(ALPH) + Offset * Math.Sin(ALPH) * ScaleYo
                    XO_Out = Xo + (W.X(I) - MyG.Xmin) * ScaleXo - VALI(I) * SCLDraw * Math.Cos(ALPH) - Offset * Math.Cos(ALPH) * ScaleXo
                End If


                ' For each point the path goes from the previous VALJ position to this point's
                ' VALI position, then to this point's VALJ position. Where VALI equals VALJ the
                ' second segment has zero length. Where they differ it draws the step at that
                ' point.
                For I = 0 To II
                    YO_In = Yo + (MyG.Ymax - W.Z(I)) * ScaleYo + VALI(I) * SCLDraw * Math.Sin(ALPH) + Offset * Math.Sin(ALPH) * ScaleYo
                    XO_In = Xo + (W.X(I) - MyG.Xmin) * ScaleXo - VALI(I) * SCLDraw * Math.Cos(ALPH) - Offset * Math.Cos(ALPH) * ScaleXo
                    ' GraphicsPath.AddLine joins consecutive lines into one figure, so the diagram
                    ' stays one connected outline.
                    MyPath.AddLine(XO_Out, YO_Out, XO_In, YO_In)

                    Z = Yo + (MyG.Ymax - W.Z(I)) * ScaleYo + VALJ(I) * SCLDraw * Math.Sin(ALPH) + Offset * Math.Sin(ALPH) * ScaleYo
                    X = Xo + (W.X(I) - MyG.Xmin) * ScaleXo - VALJ(I) * SCLDraw * Math.Cos(ALPH) - Offset * Math.Cos(ALPH) * ScaleXo
                    MyPath.AddLine(XO_In, YO_In, X, Z)

                    ' This point's VALJ position becomes the start of the next point's first
                    ' segment.
                    XO_Out = X : YO_Out = Z

                Next


                ' With fill, the outline drops back to the baseline at the last point before it is
                ' closed, which completes the polygon.
                If OptFill Then
                    I = II
                    YO_Out = Yo + (MyG.Ymax - W.Z(I)) * ScaleYo + Offset * Math.Sin(ALPH) * ScaleYo
                    XO_Out = Xo + (W.X(I) - MyG.Xmin) * ScaleXo - Offset * Math.Cos(ALPH) * ScaleXo
                    MyPath.AddLine(XO_In, YO_In, XO_Out, YO_Out)
                End If

                ' CloseFigure adds the edge from the last baseline point back to the first one, so
                ' FillPath fills the region between diagram and baseline.
                If OptFill Then MyPath.CloseFigure()


                If OptFill Then
                    ' The fill colour comes from the brush colour through ReturnColor, with a
                    ' transparency level of at least 25.
                    SB.Color = ReturnColor(ShowTransparentModel, Math.Max(ShowTransparentLevel, 25), MyFillBrush.Color)
                    g.FillPath(SB, MyPath)
                End If

                ' The outline is drawn in both modes. Without fill it is an open polyline.
                g.DrawPath(MyPen, MyPath)

            Catch ex As Exception
            End Try


            ' Disposal runs after the Try, so it also happens when drawing failed part way.
            MyPath.Dispose()
            SB2.Dispose()
            SB.Dispose()
            MyValFont.Dispose()

            ' Labels are placed after the path is drawn, using the same geometry arguments, so the
            ' text lands on the drawn diagram points.
            If Show_MinMaxB Then Call PlotValuesLocalMaximaMin(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, MyPen, Offset, VALI, VALJ, iR, MyUnit, OptTypeValSwitch)
        End Sub


        ''' <summary>
        ''' Labels selected values at their diagram positions, using the same offset formula as
        ''' Draw_Along_Points. The point count is taken from W.Z here, so VALI and VALJ must be at
        ''' least that long. Numbers are rounded to iR decimals with Math.Round's default to-even
        ''' rule (2.5 with iR = 0 gives "2") and are followed by MyUnit. Each text's top-left corner
        ''' sits on its point.
        ''' </summary>
        Public Shared Sub PlotValuesLocalMaximaMin(ByRef g As System.Drawing.Graphics, ByRef W As StressPoint, ByVal MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double,
                                                  ByRef MyFillBrush As SolidBrush, ByVal MyPen As System.Drawing.Pen,
                                                  ByRef Offset As Double, ByRef VALI() As Double, ByRef VALJ() As Double, ByVal iR As Integer,
                                                  ByRef MyUnit As String, ByRef OptTypeValSwitch As Boolean)



            Dim ScaleXo As Double = MyG.ScaleX
            Dim ScaleYo As Double = MyG.ScaleY
            Dim II As Integer, I As Integer, XO_In As Integer, YO_In As Integer

            Try

                I = W.Z.GetUpperBound(0)
                Dim ALPH As Double = FindAnglefromX(W.X(I), W.Z(I), W.X(0), W.Z(0))
                ALPH = ALPH + (Math.PI / 2)


                Dim MyTXt As String, bPlotAnyway As Boolean

                ' In this mode only peaks and end values are labelled. In the other mode every
                ' jump is labelled.
                If Not OptTypeValSwitch Then

                    ' An interior point is labelled when |VALI| is strictly larger than both
                    ' neighbours. For example, with VALI = {0, 3, 5, 4, 1}, only index 2 (5 > 3
                    ' and 5 > 4) is labelled. Equal neighbours form a plateau that produces no
                    ' label.
                    For II = 1 To I - 1
                        If (Math.Abs(VALI(II)) > Math.Abs(VALI(II - 1)) And Math.Abs(VALI(II)) > Math.Abs(VALI(II + 1))) Then
                            ' At the second point, the peak must also exceed the first point's
                            ' VALJ in magnitude, so the first point's own label does not compete
                            ' with a smaller neighbour.
                            If Not (II = 1) Or Math.Abs(VALI(II)) > Math.Abs(VALJ(II - 1)) Then
                                YO_In = Yo + (MyG.Ymax - W.Z(II)) * ScaleYo + VALI(II) * SCLDraw * Math.Sin(ALPH) + Offset * Math.Sin(ALPH) * ScaleYo
                                XO_In = Xo + (W.X(II) - MyG.Xmin) * ScaleXo - VALI(II) * SCLDraw * Math.Cos(ALPH) - Offset * Math.Cos(ALPH) * ScaleXo
                                ' For example, VALI = 12.346 with iR = 2 and MyUnit "kN" gives
                                ' "12.35kN".
                                MyTXt = CStr(Math.Round(VALI(II), iR)) + MyUnit
                                g.DrawString(MyTXt, MyFontSmall, Brushes.Black, CSng(XO_In), CSng(YO_In))
                            End If
                        End If
                    Next


                    ' In the taken path the end points are labelled from VALJ.
                    If Not bPlotAnyway Then


                        II = 0
                        YO_In = Yo + (MyG.Ymax - W.Z(II)) * ScaleYo + VALJ(II) * SCLDraw * Math.Sin(ALPH) + Offset * Math.Sin(ALPH) * ScaleYo
                        XO_In = Xo + (W.X(II) - MyG.Xmin) * ScaleXo - VALJ(II) * SCLDraw * Math.Cos(ALPH) - Offset * Math.Cos(ALPH) * ScaleXo
                        ' The first point is labelled only when VALJ(0) is nonzero and |VALJ(0)|
                        ' >= |VALI(1)|. For example, VALJ(0) = 3 with VALI(1) = 5 gives no label,
                        ' which leaves room for a rising peak at the next point.
                        If Not (VALJ(II) = 0 Or Not (Math.Abs(VALJ(0)) >= Math.Abs(VALI(1)))) Then

                            MyTXt = CStr(Math.Round(VALJ(II), iR)) + MyUnit

                            g.DrawString(MyTXt, MyFontSmall, Brushes.Black, CSng(XO_In), CSng(YO_In))
                        End If
                        ' The last point is labelled from its VALJ whenever that value is nonzero.
                        II = I


                        YO_In = Yo + (MyG.Ymax - W.Z(II)) * ScaleYo + VALJ(II) * SCLDraw * Math.Sin(ALPH) + Offset * Math.Sin(ALPH) * ScaleYo
                        XO_In = Xo + (W.X(II) - MyG.Xmin) * ScaleXo - VALJ(II) * SCLDraw * Math.Cos(ALPH) - Offset * Math.Cos(ALPH) * ScaleXo
                        If Not (VALJ(II) = 0) Then

                            MyTXt = CStr(Math.Round(VALJ(II), iR)) + MyUnit

                            g.DrawString(MyTXt, MyFontSmall, Brushes.Black, CSng(XO_In), CSng(YO_In))
                        End If
                    Else
                        If Not (VALI(0) = 0) Then
                            II = 0
                            YO_In = Yo + (MyG.Ymax - W.Z(II)) * ScaleYo + VALJ(II) * SCLDraw * Math.Sin(ALPH) + Offset * Math.Sin(ALPH) * ScaleYo
                            XO_In = Xo + (W.X(II) - MyG.Xmin) * ScaleXo - VALJ(II) * SCLDraw * Math.Cos(ALPH) - Offset * Math.Cos(ALPH) * ScaleXo
                            MyTXt = CStr(Math.Round(VALJ(II), iR)) + MyUnit
                            g.DrawString(MyTXt, MyFontSmall, Brushes.Black, CSng(XO_In), CSng(YO_In))
                        End If

                        II = I

                        YO_In = Yo + (MyG.Ymax - W.Z(II)) * ScaleYo + VALJ(II) * SCLDraw * Math.Sin(ALPH) + Offset * Math.Sin(ALPH) * ScaleYo
                        XO_In = Xo + (W.X(II) - MyG.Xmin) * ScaleXo - VALJ(II) * SCLDraw * Math.Cos(ALPH) - Offset * Math.Cos(ALPH) * ScaleXo
                        If Not (VALJ(II) = 0) Then

                            MyTXt = CStr(Math.Round(VALJ(II), iR)) + MyUnit

                            g.DrawString(MyTXt, MyFontSmall, Brushes.Black, CSng(XO_In), CSng(YO_In))
                        End If

                    End If


                Else


                    ' In this mode the first point is labelled from VALJ, even when it is zero.
                    II = 0

                    YO_In = Yo + (MyG.Ymax - W.Z(II)) * ScaleYo + VALJ(II) * SCLDraw * Math.Sin(ALPH) + Offset * Math.Sin(ALPH) * ScaleYo
                    XO_In = Xo + (W.X(II) - MyG.Xmin) * ScaleXo - VALJ(II) * SCLDraw * Math.Cos(ALPH) - Offset * Math.Cos(ALPH) * ScaleXo

                    MyTXt = CStr(Math.Round(VALJ(II), iR)) + MyUnit

                    g.DrawString(MyTXt, MyFontSmall, Brushes.Black, CSng(XO_In), CSng(YO_In))

                    ' Interior points are labelled only where VALI and VALJ differ, and both sides
                    ' of the jump get their own label at their own positions. Points with equal
                    ' values get none.
                    For II = 1 To I - 1

                        If Not (VALI(II) = VALJ(II)) Then


                            YO_In = Yo + (MyG.Ymax - W.Z(II)) * ScaleYo + VALI(II) * SCLDraw * Math.Sin(ALPH) + Offset * Math.Sin(ALPH) * ScaleYo
                            XO_In = Xo + (W.X(II) - MyG.Xmin) * ScaleXo - VALI(II) * SCLDraw * Math.Cos(ALPH) - Offset * Math.Cos(ALPH) * ScaleXo

                            MyTXt = CStr(Math.Round(VALI(II), iR)) + MyUnit

                            g.DrawString(MyTXt, MyFontSmall, Brushes.Black, CSng(XO_In), CSng(YO_In))
                            '***************************************************************
                            YO_In = Yo + (MyG.Ymax - W.Z(II)) * ScaleYo + VALJ(II) * SCLDraw * Math.Sin(ALPH) + Offset * Math.Sin(ALPH) * ScaleYo
                            XO_In = Xo + (W.X(II) - MyG.Xmin) * ScaleXo - VALJ(II) * SCLDraw * Math.Cos(ALPH) - Offset * Math.Cos(ALPH) * ScaleXo

                            MyTXt = CStr(Math.Round(VALJ(II), iR)) + MyUnit

                            g.DrawString(MyTXt, MyFontSmall, Brushes.Black, CSng(XO_In), CSng(YO_In))

                            '***************************************************************


                        End If

                    Next

                    ' The last point is labelled from VALI rather than VALJ in this mode.
                    II = I

                    YO_In = Yo + (MyG.Ymax - W.Z(II)) * ScaleYo + VALI(II) * SCLDraw * Math.Sin(ALPH) + Offset * Math.Sin(ALPH) * ScaleYo
                    XO_In = Xo + (W.X(II) - MyG.Xmin) * ScaleXo - VALI(II) * SCLDraw * Math.Cos(ALPH) - Offset * Math.Cos(ALPH) * ScaleXo

                    MyTXt = CStr(Math.Round(VALI(II), iR)) + MyUnit

                    g.DrawString(MyTXt, MyFontSmall, Brushes.Black, CSng(XO_In), CSng(YO_In))
                End If

            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Makes the same label selection as PlotValuesLocalMaximaMin, but positions each label
        ''' differently. The vertical position is the baseline point shifted only by Offset, and the
        ''' value moves the label horizontally by value * SCLDraw whatever the chain's direction.
        ''' For example, with VALI = 4 and SCLDraw = 3, the label sits 12 px toward smaller X from
        ''' the offset baseline point, at that point's baseline height.
        ''' </summary>
        Public Shared Sub PlotValuesLocalMaximaMin_Perp(ByRef g As System.Drawing.Graphics, ByRef W As StressPoint,
                                                        ByVal MyG As GraphSetting, ByVal SCLDraw As Double,
                                                         ByVal Xo As Double, ByVal Yo As Double,
                                                         ByRef MyFillBrush As SolidBrush, ByVal MyPen As System.Drawing.Pen,
                                                        ByRef Offset As Double, ByRef VALI() As Double, ByRef VALJ() As Double,
                                                        ByVal iR As Integer, ByRef MyUnit As String, ByRef OptTypeValSwitch As Boolean)




            Dim ScaleXo As Double = MyG.ScaleX
            Dim ScaleYo As Double = MyG.ScaleY
            Dim II As Integer, I As Integer, XO_In As Integer, YO_In As Integer

            Try

                I = W.Z.GetUpperBound(0)
                Dim ALPH As Double = FindAnglefromX(W.X(I), W.Z(I), W.X(0), W.Z(0))
                ALPH = ALPH + (Math.PI / 2)


                Dim MyTXt As String, bPlotAnyway As Boolean

                If Not OptTypeValSwitch Then

                    For II = 1 To I - 1
                        If (Math.Abs(VALI(II)) > Math.Abs(VALI(II - 1)) And Math.Abs(VALI(II)) > Math.Abs(VALI(II + 1))) Then
                            If Not (II = 1) Or Math.Abs(VALI(II)) > Math.Abs(VALJ(II - 1)) Then
                                ' Y ignores the value and keeps only the perpendicular Offset, so
                                ' labels line up with their points along the chain.
                                YO_In = Yo + (MyG.Ymax - W.Z(II)) * ScaleYo + Offset * Math.Sin(ALPH) * ScaleYo
                                ' The value term is not multiplied by cos(ALPH) here, which is
                                ' what makes the label shift purely horizontal.
                                XO_In = Xo + (W.X(II) - MyG.Xmin) * ScaleXo - VALI(II) * SCLDraw - Offset * ScaleXo * Math.Cos(ALPH)
                                MyTXt = CStr(Math.Round(VALI(II), iR)) + MyUnit
                                g.DrawString(MyTXt, MyFontSmall, Brushes.Black, CSng(XO_In), CSng(YO_In))
                            End If
                        End If
                    Next


                    If Not bPlotAnyway Then


                        II = 0
                        YO_In = Yo + (MyG.Ymax - W.Z(II)) * ScaleYo + Offset * Math.Sin(ALPH) * ScaleYo
                        XO_In = Xo + (W.X(II) - MyG.Xmin) * ScaleXo - VALJ(II) * SCLDraw - Offset * ScaleXo * Math.Cos(ALPH)

                        If Not (VALJ(II) = 0 Or Not (Math.Abs(VALJ(0)) >= Math.Abs(VALI(1)))) Then

                            MyTXt = CStr(Math.Round(VALJ(II), iR)) + MyUnit

                            g.DrawString(MyTXt, MyFontSmall, Brushes.Black, CSng(XO_In), CSng(YO_In))
                        End If
                        II = I


                        YO_In = Yo + (MyG.Ymax - W.Z(II)) * ScaleYo + Offset * Math.Sin(ALPH) * ScaleYo
                        XO_In = Xo + (W.X(II) - MyG.Xmin) * ScaleXo - VALJ(II) * SCLDraw - Offset * ScaleXo * Math.Cos(ALPH)
                        If Not (VALJ(II) = 0) Then

                            MyTXt = CStr(Math.Round(VALJ(II), iR)) + MyUnit

                            g.DrawString(MyTXt, MyFontSmall, Brushes.Black, CSng(XO_In), CSng(YO_In))
                        End If
                    Else
                        If Not (VALI(0) = 0) Then
                            II = 0
                            YO_In = Yo + (MyG.Ymax - W.Z(II)) * ScaleYo + Offset * Math.Sin(ALPH) * ScaleYo
                            XO_In = Xo + (W.X(II) - MyG.Xmin) * ScaleXo - VALJ(II) * SCLDraw - Offset * ScaleXo * Math.Cos(ALPH)
                            MyTXt = CStr(Math.Round(VALJ(II), iR)) + MyUnit
                            g.DrawString(MyTXt, MyFontSmall, Brushes.Black, CSng(XO_In), CSng(YO_In))
                        End If

                        II = I

                        YO_In = Yo + (MyG.Ymax - W.Z(II)) * ScaleYo + Offset * Math.Sin(ALPH) * ScaleYo
                        XO_In = Xo + (W.X(II) - MyG.Xmin) * ScaleXo - VALJ(II) * SCLDraw - Offset * ScaleXo * Math.Cos(ALPH)
                        If Not (VALJ(II) = 0) Then

                            MyTXt = CStr(Math.Round(VALJ(II), iR)) + MyUnit

                            g.DrawString(MyTXt, MyFontSmall, Brushes.Black, CSng(XO_In), CSng(YO_In))
                        End If

                    End If


                Else


                    II = 0

                    YO_In = Yo + (MyG.Ymax - W.Z(II)) * ScaleYo + Offset * Math.Sin(ALPH) * ScaleYo
                    XO_In = Xo + (W.X(II) - MyG.Xmin) * ScaleXo - VALJ(II) * SCLDraw - Offset * ScaleXo * Math.Cos(ALPH)

                    MyTXt = CStr(Math.Round(VALJ(II), iR)) + MyUnit

                    g.DrawString(MyTXt, MyFontSmall, Brushes.Black, CSng(XO_In), CSng(YO_In))

                    For II = 1 To I - 1

                        If Not (VALI(II) = VALJ(II)) Then

                            YO_In = Yo + (MyG.Ymax - W.Z(II)) * ScaleYo + Offset * Math.Sin(ALPH) * ScaleYo
                            XO_In = Xo + (W.X(II) - MyG.Xmin) * ScaleXo - VALI(II) * SCLDraw - Offset * ScaleXo * Math.Cos(ALPH)

                            MyTXt = CStr(Math.Round(VALI(II), iR)) + MyUnit

                            g.DrawString(MyTXt, MyFontSmall, Brushes.Black, CSng(XO_In), CSng(YO_In))
                            '***************************************************************
                            YO_In = Yo + (MyG.Ymax - W.Z(II)) * ScaleYo + Offset * Math.Sin(ALPH) * ScaleYo
                            XO_In = Xo + (W.X(II) - MyG.Xmin) * ScaleXo - VALJ(II) * SCLDraw - Offset * ScaleXo * Math.Cos(ALPH)

                            MyTXt = CStr(Math.Round(VALJ(II), iR)) + MyUnit

                            g.DrawString(MyTXt, MyFontSmall, Brushes.Black, CSng(XO_In), CSng(YO_In))

                            '***************************************************************


                        End If

                    Next

                    II = I

                    YO_In = Yo + (MyG.Ymax - W.Z(II)) * ScaleYo + Offset * Math.Sin(ALPH) * ScaleYo
                    XO_In = Xo + (W.X(II) - MyG.Xmin) * ScaleXo - VALI(II) * SCLDraw - Offset * ScaleXo * Math.Cos(ALPH)

                    MyTXt = CStr(Math.Round(VALI(II), iR)) + MyUnit

                    g.DrawString(MyTXt, MyFontSmall, Brushes.Black, CSng(XO_In), CSng(YO_In))
                End If

            Catch ex As Exception
            End Try
        End Sub


        ''' <summary>
        ''' Fills every PYpileRES entry with generated values, so the moment, shear and DX diagrams
        ''' have data to draw. With an upper bound of -1 the loop does not run. With a single entry
        ''' (N = 0), I / N is 0 / 0, so the moments and DX become NaN.
        ''' </summary>
        Public Shared Sub PassSampleDataToMomentShearDX(ByRef W As StressPoint)
            Dim I As Integer
            Dim N As Integer = W.PYpileRES.GetUpperBound(0)
            For I = 0 To N
                ' One full sine period over the entries with amplitude 40. For N = 4, entry 1 gets
                ' 40 * sin(pi / 2) = 40 and entry 2 gets about 0. Top and bottom are equal, so no
                ' steps appear.
                W.PYpileRES(I).MTOP_XX = 40 * Math.Sin((I / N) * 2 * Math.PI)
                W.PYpileRES(I).MBOT_XX = W.PYpileRES(I).MTOP_XX
                ' Shear falls linearly from N / 2 to -N / 2. For N = 4 the values are 2, 1, 0, -1,
                ' -2.
                W.PYpileRES(I).VTOP_XX = (N / 2) - I
                W.PYpileRES(I).VBOT_XX = W.PYpileRES(I).VTOP_XX
                ' DX falls linearly from 2 at the first entry to 0 at the last. For N = 4, entry 1
                ' gets 1.5.
                W.PYpileRES(I).DX = 2 - 2 * I / N 'dimensionless
            Next
        End Sub

        ''' <summary>
        ''' Draws the wave load distribution along the points of W as an unfilled diagram with peak
        ''' labels. OptAxisType selects the X component (0), the Y component (1) or their vector
        ''' magnitude (2). MyN is not read.
        ''' </summary>
        Public Shared Sub Draw_Pile_LateralWaveLoads(ByRef g As System.Drawing.Graphics, ByVal MyN As Integer, ByRef W As StressPoint, ByVal MyG As GraphSetting, ByVal SCLDraw As Double,
                                          ByVal Xo As Double, ByVal Yo As Double,
                                          ByRef MyFillBrush As SolidBrush, ByRef Offset As Double, ByRef OptAxisType As Integer)

            ' Any runtime error, such as a missing or short component array, jumps to the end, so
            ' nothing more is drawn.
            On Error GoTo L0
            Dim VALI(), VALJ() As Double
            Dim I As Integer
            Dim N As Integer = W.uWaveX.GetUpperBound(0)
            ReDim Preserve VALI(N)
            ReDim Preserve VALJ(N)
            ' Any OptAxisType other than 0 to 2 leaves both arrays at zero, which draws a line on
            ' the baseline with no peak labels.
            Select Case OptAxisType
                Case 0
                    For I = 0 To N
                        VALI(I) = W.uWaveX(I)
                        VALJ(I) = W.uWaveX(I)
                    Next

                Case 1
                    For I = 0 To N
                        VALI(I) = W.uWaveY(I)
                        VALJ(I) = W.uWaveY(I)
                    Next
                Case 2
                    For I = 0 To N
                        ' The magnitude is sqrt(x^2 + y^2). For example, x = 3 and y = 4 give 5.
                        ' All its values are non-negative, so the diagram stays on one side of the
                        ' baseline.
                        VALI(I) = Math.Sqrt(W.uWaveX(I) ^ 2 + W.uWaveY(I) ^ 2)
                        VALJ(I) = VALI(I)
                    Next
            End Select


            ' VALI and VALJ are identical, so no steps are drawn. The arguments ask for local-peak
            ' labels (False), labels shown (True) and no fill (False). The unit text is force over
            ' length, and the decimals come from the project's RoundF.
            Draw_Along_Points(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, System.Drawing.Pens.Black,
                        Offset, VALI, VALJ, MOD_3D_Project.Project3D.GeneralInfo.RoundF, MOD_3D_Project.Project3D.GeneralInfo.UnitF & "/" & MOD_3D_Project.Project3D.GeneralInfo.UnitL,
                        False, True, False)

L0:
        End Sub
        ''' <summary>
        ''' Builds the same X, Y or magnitude arrays as the wave routine from W's flow components
        ''' and draws them in the same way, as an unfilled diagram with peak labels. The array
        ''' length is read from W.uWaveX.
        ''' </summary>
        Public Shared Sub Draw_Pile_LateralFlowLoads(ByRef g As System.Drawing.Graphics, ByVal MyN As Integer, ByRef W As StressPoint, ByVal MyG As GraphSetting, ByVal SCLDraw As Double,
                                          ByVal Xo As Double, ByVal Yo As Double,
                                          ByRef MyFillBrush As SolidBrush, ByRef Offset As Double, ByRef OptAxisType As Integer)

            On Error GoTo L0
            Dim VALI(), VALJ() As Double
            Dim I As Integer
            Dim N As Integer = W.uWaveX.GetUpperBound(0)
            ReDim Preserve VALI(N)
            ReDim Preserve VALJ(N)
            Select Case OptAxisType
                Case 0
                    For I = 0 To N
                        VALI(I) = W.uFlowX(I)
                        VALJ(I) = W.uFlowX(I)
                    Next

                Case 1
                    For I = 0 To N
                        VALI(I) = W.uFlowY(I)
                        VALJ(I) = W.uFlowY(I)
                    Next
                Case 2
                    For I = 0 To N
                        ' For example, flow components of 6 and 8 give a plotted magnitude of 10.
                        VALI(I) = Math.Sqrt(W.uFlowX(I) ^ 2 + W.uFlowY(I) ^ 2)
                        VALJ(I) = VALI(I)
                    Next
            End Select


            ' Arguments and labelling match the wave load call, so both diagrams look alike apart
            ' from their values.
            Draw_Along_Points(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, System.Drawing.Pens.Black,
                        Offset, VALI, VALJ, MOD_3D_Project.Project3D.GeneralInfo.RoundF, MOD_3D_Project.Project3D.GeneralInfo.UnitF & "/" & MOD_3D_Project.Project3D.GeneralInfo.UnitL,
                        False, True, False)
L0:

        End Sub
        ''' <summary>
        ''' Draws a dark green leader for each pile of footing R whose Y lies within [yMIN3D,
        ''' yMAX3D]. Each leader starts at the pile head, points along the pile's inclination as
        ''' seen on screen, and has a length of force times SCCLOAD. The load case is MyN.
        ''' </summary>
        Public Shared Sub DrawAxialLoadReaction(ByRef g As System.Drawing.Graphics, ByRef MyN As Integer,
                                          ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer,
                                          ByRef R As Footing, ByRef SCCLOAD As Double, ByRef yMIN3D As Double, ByRef yMAX3D As Double)

            ' A footing without piles draws nothing and creates no pen.
            If R.Piles.Count = 0 Then Exit Sub
            Dim Xp As Double, Yp As Double
            Dim Fpen As New System.Drawing.Pen(Color.DarkGreen, 2)

            For I = 0 To R.Piles.Count - 1

                ' Both bounds are inclusive, so a pile exactly at yMIN3D or yMAX3D is drawn.
                If R.Piles(I).MyPile.MyPile.Y >= yMIN3D And _
                   R.Piles(I).MyPile.MyPile.Y <= yMAX3D Then

                    ' The pile head is mapped to screen with the same origin and scales as the
                    ' other diagrams.
                    Xp = MyXo + (R.Piles(I).MyPile.MyPile.X - MyG.Xmin) * MyG.ScaleX
                    Yp = MyYo + (MyG.Ymax - R.Piles(I).MyPile.MyPile.Z) * MyG.ScaleY
                    ' The default length and label use the axial force Fx for the load case.
                    Dim FORCE As Double = (R.Piles(I).MyPile.MyRes.Fx(MyN) * SCCLOAD)
                    Dim ALPHA As Double = RAD(R.Piles(I).MyPile.MyPile.Angle)
                    ' Inclination and plan angle are combined as acos(cos(Angle) *
                    ' cos(AnglePlan)). The result lies between 0 and pi. For example, 10 and 0
                    ' degrees give 10 degrees, while any inclination with a 90 degree plan angle
                    ' gives 90 degrees.
                    ALPHA = Math.Acos(Math.Cos(ALPHA) * Math.Cos(RAD(R.Piles(I).MyPile.MyPile.AnglePlan)))
                    Dim txt As String

                    Dim SinAlpha As Double = Math.Sin(ALPHA)
                    ' The angle is corrected for unequal X and Y scales through its tangent. Atan
                    ' returns only -pi/2 to pi/2.
                    ALPHA = Math.Atan(Math.Tan(ALPHA) * MyG.ScaleY / MyG.ScaleX)
                    Dim SinALPHA2 As Double = Math.Sin(ALPHA)
                    ' This restores angles above pi/2 that atan folded back. For example, 2.0 rad
                    ' with equal scales gives atan(tan 2.0) of about -1.14, whose sine is negative
                    ' while sin(2.0) is positive, so adding pi gives 2.0 again.
                    If SinALPHA2 < 0 And SinAlpha > 0 Then
                        ALPHA = ALPHA + Math.PI
                    End If

                    ' Tension takes over when its negative value is larger in magnitude than Fx.
                    ' For example, Fx = 50 and FxTension = -80 gives -80 < -50, so an 80 leader is
                    ' drawn pointing the opposite way.
                    If R.Piles(I).MyPile.MyRes.FxTension(MyN) < -R.Piles(I).MyPile.MyRes.Fx(MyN) Then
                        FORCE = Math.Abs((R.Piles(I).MyPile.MyRes.FxTension(MyN) * SCCLOAD))
                        ALPHA = ALPHA + Math.PI
                        ' The tension label shows the magnitude without a sign, rounded to the
                        ' project's RoundF decimals, followed by the force unit.
                        txt = Math.Round(Math.Abs(R.Piles(I).MyPile.MyRes.FxTension(MyN)), Project3D.GeneralInfo.RoundF) & Project3D.GeneralInfo.UnitF
                    Else
                        ' The compression label keeps Fx's sign. For example, 123.456 with RoundF
                        ' = 1 gives "123.5" followed by the unit.
                        txt = Math.Round(R.Piles(I).MyPile.MyRes.Fx(MyN), Project3D.GeneralInfo.RoundF) & Project3D.GeneralInfo.UnitF
                    End If
                    ' The same pen and font are used for every pile in the footing.
                    MODgraphs.DrawLeaderTo(g, Xp, Yp, FORCE, ALPHA, 10, 0, txt, Fpen, MyFontSmall, 0)

                End If
            Next
            ' The pen is created inside this routine and released here after the last pile.
            Fpen.Dispose()
        End Sub


    End Class

End Module
End Namespace
