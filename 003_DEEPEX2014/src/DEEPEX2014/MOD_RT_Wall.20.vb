' Draws water-pressure and wave-pressure diagrams along each line of an RT wall onto a Graphics
' surface, and labels their extreme values. Each line point is mapped from model to screen
' coordinates, with Y flipped against MyG.Ymax. The point is then pushed back along the line's
' angle from B_RT_Wall by its value times SCLDraw. The offset points are joined into an outline,
' and arrows are drawn back to the line at the first point, every tenth point and the last point.
' Draw_MinMaxVals_RT_wall adds rotated labels for the most negative value, the most positive value
' and the end values.
Option Strict Off
Imports System.Math
Imports DEEPEX2014.MODgraphs
Imports MathNet.Numerics
Imports Microsoft.VisualBasic.ApplicationServices

Namespace DEEPEX2014
Partial Module MOD_RT_WALL


    ''' <summary>
    ''' Draws the water-pressure diagram (the up array for stage MyN) for every line of R, but only
    ''' when MyG.ReverseY is set; otherwise it just disposes its drawing objects.
    ''' </summary>
    Public Sub Draw_WaterStresses_RT_Wall(ByRef g As System.Drawing.Graphics, ByVal MyN As Integer, ByRef MyWW As WallResults,
                                          ByRef R As RT_WALL, ByRef MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef Winst As WallInstance, ByRef MyI As ProjectInformation)


        Dim ii, i, Np, xo2, yo2 As Integer
        Dim xPrev, yPrev, x, y As Integer
        Dim MyPen As Pen = New Pen(Color.Black)
        MyPen.Width = 1
        Dim MyFont As Font = New Font("Arial", 8, System.Drawing.FontStyle.Regular)

        Dim myBrushB As New System.Drawing.SolidBrush(Color.Blue)
        Dim MyBrushF As New System.Drawing.SolidBrush(Color.Black)
        Dim a As Double
        ' SCLX and SCLY map model coordinates to pixels, while SCLDraw separately maps a pressure
        ' value to a pixel length.
        Dim SCLX As Double = MyG.ScaleX
        Dim SCLY As Double = MyG.ScaleY
        Dim BETA_LINE As Double
        Dim cnt As Integer
        ' Spacing of the intermediate arrows: one is drawn each time ten points have been stepped
        ' over.
        Dim nm As Integer = 10
        ' One angle per line, computed once up front, so the array index matches the index into
        ' R.RL.
        Np = R.RL.GetUpperBound(0)
        Dim Betalines(Np) As Double
        For ii = 0 To Np
            Betalines(ii) = B_RT_Wall(R, ii)
        Next

        If MyG.ReverseY = True Then

            yo2 = Yo + (MyG.Ymax - Winst.Top) * SCLY
            xo2 = Xo + (MyWW.RES.x - MyG.Xmin) * SCLX


            ' Any exception stops drawing at the failing line and is discarded, so the lines after
            ' it are not drawn either.
            Try
                xPrev = xo2
                yPrev = yo2

                For i = 0 To R.RL.GetUpperBound(0)
                    ' Lines without point coordinates are skipped entirely.
                    If Not R.RL(i).xp Is Nothing Then
                        ii = 0
                        BETA_LINE = Betalines(i)
                        a = R.RL(i).up(ii, MyN) * SCLDraw
                        ' Screen Y grows downward, hence Ymax minus yp. For example, with Yo=50,
                        ' Ymax=10, yp=4 and SCLY=20 the base Y is 170. A value of 2 with SCLDraw=5
                        ' gives a=10; at angle zero only X shifts, by -10 pixels. Assigning to the
                        ' Integer variable rounds the result.
                        yPrev = Yo + (MyG.Ymax - R.RL(i).yp(ii)) * SCLY - a * Math.Sin(BETA_LINE)
                        xPrev = Xo + (R.RL(i).xp(ii) - MyG.Xmin) * SCLX - a * Math.Cos(BETA_LINE)
                        cnt = 0

                        ' The unshifted point on the line itself is the arrow's target, so each
                        ' arrow spans the value's length.
                        xo2 = Xo + (R.RL(i).xp(ii) - MyG.Xmin) * SCLX
                        yo2 = Yo + (MyG.Ymax - R.RL(i).yp(ii)) * SCLY
                        ' Arrow labels use three decimals, independent of MyI.RoundF, which the
                        ' min/max labels use.
                        Draw_Arrow_FromTo(g, xPrev, yPrev, xo2, yo2, Math.Round(R.RL(i).up(ii, MyN), 3), False, Color.Blue, MyFont, MyBrushF)
                        ' Relies on xp, yp and up holding at least np+1 entries; a shorter array
                        ' throws and ends all drawing through the Catch.
                        For ii = 1 To R.RL(i).np
                            a = R.RL(i).up(ii, MyN) * SCLDraw
                            cnt += 1
                            y = Yo + (MyG.Ymax - R.RL(i).yp(ii)) * SCLY - a * Math.Sin(BETA_LINE)
                            x = Xo + (R.RL(i).xp(ii) - MyG.Xmin) * SCLX - a * Math.Cos(BETA_LINE)
                            ' Joining consecutive offset points traces the outline of the pressure
                            ' diagram.
                            g.DrawLine(MyPen, xPrev, yPrev, x, y)
                            xPrev = x
                            yPrev = y
                            If cnt = nm Then
                                xo2 = Xo + (R.RL(i).xp(ii) - MyG.Xmin) * SCLX
                                yo2 = Yo + (MyG.Ymax - R.RL(i).yp(ii)) * SCLY
                                Draw_Arrow_FromTo(g, xPrev, yPrev, xo2, yo2, Math.Round(R.RL(i).up(ii, MyN), 3), False, Color.Blue, MyFont, MyBrushF)
                                cnt = 0
                            End If
                        Next
                        ' The last point always gets an arrow, so the diagram is closed at both
                        ' ends whatever np is.
                        ii = R.RL(i).np
                        xo2 = Xo + (R.RL(i).xp(ii) - MyG.Xmin) * SCLX
                        yo2 = Yo + (MyG.Ymax - R.RL(i).yp(ii)) * SCLY
                        Draw_Arrow_FromTo(g, xPrev, yPrev, xo2, yo2, Math.Round(R.RL(i).up(ii, MyN), 3), False, Color.Blue, MyFont, MyBrushF)
                    End If
                Next
            Catch ex As Exception

            End Try

            ' Show_MinMax is read from module state. The labels run in their own Try, so a failure
            ' there does not undo the diagrams already drawn.
            If Show_MinMax = True Then
                Try
                    For ii = 0 To R.RL.GetUpperBound(0)
                        Draw_MinMaxVals_RT_wall(g, MyN, R, R.RL(ii), R.RL(ii).up, MyG, SCLDraw, Xo, Yo, True, ii, MyI)
                    Next
                Catch ex As Exception

                End Try
            End If
        End If

        ' All pens, fonts and brushes are created per call and disposed here, on every path
        ' through the method.
        MyPen.Dispose()
        MyFont.Dispose()
        myBrushB.Dispose()
        MyBrushF.Dispose()
    End Sub

    ''' <summary>
    ''' Draws the same water-pressure outline and arrows for a single line, with the scales, origin,
    ''' angle and drawing objects supplied by the caller. It has no ReverseY check and no exception
    ''' handling, and it does not dispose what it is given.
    ''' </summary>
    Public Sub Draw_WaterPressuresRTLine(ByRef RL As RT_Line, ByRef MyN As Integer, ByRef g As Graphics,
                                                ByRef MyG As GraphSetting,
                                                ByRef SCLX As Double,
                                                ByRef SCLY As Double, ByRef SCLDraw As Double,
                                                ByRef MyPen As Pen, ByRef MyFont As Font, ByRef MyBrushF As Brush,
                                                ByRef Xo As Integer, ByRef Yo As Integer, ByRef BETA_LINE As Double)

        Dim CNT As Integer
        Dim nm As Integer = 10
        Dim ii As Integer
        Dim x As Integer
        Dim y As Integer
        Dim xPrev, yPrev As Integer
        Dim a As Double
        Dim xo2, yo2 As Integer

        ' A line without coordinates draws nothing.
        If RL.xp Is Nothing Then Exit Sub
        ii = 0
        a = RL.up(ii, MyN) * SCLDraw
        yPrev = Yo + (MyG.Ymax - RL.yp(ii)) * SCLY - a * Math.Sin(BETA_LINE)
        xPrev = Xo + (RL.xp(ii) - MyG.Xmin) * SCLX - a * Math.Cos(BETA_LINE)
        CNT = 0
        xo2 = Xo + (RL.xp(ii) - MyG.Xmin) * SCLX
        yo2 = Yo + (MyG.Ymax - RL.yp(ii)) * SCLY
        Draw_Arrow_FromTo(g, xPrev, yPrev, xo2, yo2, Math.Round(RL.up(ii, MyN), 3), False, Color.Blue, MyFont, MyBrushF)
        ' Same ten-point arrow spacing and offset formula as Draw_WaterStresses_RT_Wall, driven by
        ' the caller's BETA_LINE.
        For ii = 1 To RL.np
            a = RL.up(ii, MyN) * SCLDraw
            CNT += 1
            y = Yo + (MyG.Ymax - RL.yp(ii)) * SCLY - a * Math.Sin(BETA_LINE)
            x = Xo + (RL.xp(ii) - MyG.Xmin) * SCLX - a * Math.Cos(BETA_LINE)
            g.DrawLine(MyPen, xPrev, yPrev, x, y)
            xPrev = x
            yPrev = y
            If CNT = nm Then
                xo2 = Xo + (RL.xp(ii) - MyG.Xmin) * SCLX
                yo2 = Yo + (MyG.Ymax - RL.yp(ii)) * SCLY
                Draw_Arrow_FromTo(g, xPrev, yPrev, xo2, yo2, Math.Round(RL.up(ii, MyN), 3), False, Color.Blue, MyFont, MyBrushF)
                CNT = 0
            End If
        Next
        ii = RL.np
        xo2 = Xo + (RL.xp(ii) - MyG.Xmin) * SCLX
        yo2 = Yo + (MyG.Ymax - RL.yp(ii)) * SCLY
        Draw_Arrow_FromTo(g, xPrev, yPrev, xo2, yo2, Math.Round(RL.up(ii, MyN), 3), False, Color.Blue, MyFont, MyBrushF)
    End Sub

    ''' <summary>
    ''' Wave-pressure counterpart of Draw_WaterStresses_RT_Wall. It reads the uWave array instead of
    ''' up and draws its arrows in SlateBlue.
    ''' </summary>
    Public Sub Draw_WavePressures_RT_Wall(ByRef g As System.Drawing.Graphics, ByVal MyN As Integer, ByRef MyWW As WallResults,
                                          ByRef R As RT_WALL, ByRef MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef Winst As WallInstance, ByRef MyI As ProjectInformation)


        Dim ii, i, Np, xo2, yo2 As Integer
        Dim xPrev, yPrev, x, y As Integer
        Dim MyPen As Pen = New Pen(Color.Black)
        MyPen.Width = 1
        Dim MyFont As Font = New Font("Arial", 8, System.Drawing.FontStyle.Regular)


        Dim myBrushB As New System.Drawing.SolidBrush(Color.AliceBlue)
        Dim MyBrushF As New System.Drawing.SolidBrush(Color.Black)
        Dim a As Double
        Dim SCLX As Double = MyG.ScaleX
        Dim SCLY As Double = MyG.ScaleY
        Dim BETA_LINE As Double
        Dim cnt As Integer
        Dim nm As Integer = 10
        Np = R.RL.GetUpperBound(0)
        Dim Betalines(Np) As Double
        For ii = 0 To Np
            Betalines(ii) = B_RT_Wall(R, ii)
        Next

        ' The diagram itself is drawn only when ReverseY is set.
        If MyG.ReverseY = True Then

            yo2 = Yo + (MyG.Ymax - Winst.Top) * SCLY
            xo2 = Xo + (MyWW.RES.x - MyG.Xmin) * SCLX


            Try
                xPrev = xo2
                yPrev = yo2

                For i = 0 To R.RL.GetUpperBound(0)
                    If Not R.RL(i).xp Is Nothing Then
                        ii = 0
                        BETA_LINE = Betalines(i)
                        a = R.RL(i).uWave(ii, MyN) * SCLDraw
                        yPrev = Yo + (MyG.Ymax - R.RL(i).yp(ii)) * SCLY - a * Math.Sin(BETA_LINE)
                        xPrev = Xo + (R.RL(i).xp(ii) - MyG.Xmin) * SCLX - a * Math.Cos(BETA_LINE)
                        cnt = 0

                        xo2 = Xo + (R.RL(i).xp(ii) - MyG.Xmin) * SCLX
                        yo2 = Yo + (MyG.Ymax - R.RL(i).yp(ii)) * SCLY
                        Draw_Arrow_FromTo(g, xPrev, yPrev, xo2, yo2, Math.Round(R.RL(i).uWave(ii, MyN), 3), False, Color.SlateBlue, MyFont, MyBrushF)

                        For ii = 1 To R.RL(i).np
                            a = R.RL(i).uWave(ii, MyN) * SCLDraw
                            cnt += 1
                            y = Yo + (MyG.Ymax - R.RL(i).yp(ii)) * SCLY - a * Math.Sin(BETA_LINE)
                            x = Xo + (R.RL(i).xp(ii) - MyG.Xmin) * SCLX - a * Math.Cos(BETA_LINE)
                            g.DrawLine(MyPen, xPrev, yPrev, x, y)
                            xPrev = x
                            yPrev = y
                            If cnt = nm Then
                                xo2 = Xo + (R.RL(i).xp(ii) - MyG.Xmin) * SCLX
                                yo2 = Yo + (MyG.Ymax - R.RL(i).yp(ii)) * SCLY
                                Draw_Arrow_FromTo(g, xPrev, yPrev, xo2, yo2, Math.Round(R.RL(i).uWave(ii, MyN), 3), False, Color.SlateBlue, MyFont, MyBrushF)
                                cnt = 0
                            End If
                        Next
                        ii = R.RL(i).np
                        xo2 = Xo + (R.RL(i).xp(ii) - MyG.Xmin) * SCLX
                        yo2 = Yo + (MyG.Ymax - R.RL(i).yp(ii)) * SCLY
                        Draw_Arrow_FromTo(g, xPrev, yPrev, xo2, yo2, Math.Round(R.RL(i).uWave(ii, MyN), 3), False, Color.SlateBlue, MyFont, MyBrushF)
                    End If
                Next
            Catch ex As Exception

            End Try
        End If

        ' Unlike the water version, this test sits outside the ReverseY block, so min/max labels
        ' are drawn even when the diagram is not.
        If Show_MinMax = True Then
            Try
                For ii = 0 To R.RL.GetUpperBound(0)
                    Draw_MinMaxVals_RT_wall(g, MyN, R, R.RL(ii), R.RL(ii).uWave, MyG, SCLDraw, Xo, Yo, True, ii, MyI)
                Next
            Catch ex As Exception

            End Try
        End If
        MyPen.Dispose()
        MyFont.Dispose()
        myBrushB.Dispose()
        MyBrushF.Dispose()
    End Sub

    ''' <summary>
    ''' Labels the most negative and most positive values of val for stage MyN along RL, and
    ''' optionally its first and last values. Each label is placed at the offset diagram point and
    ''' rotated to the line's angle. Any exception is discarded.
    ''' </summary>
    Public Sub Draw_MinMaxVals_RT_wall(ByRef g As Graphics, ByRef MyN As Integer, ByRef R As RT_WALL, ByRef RL As RT_Line, ByRef val(,) As Double, ByRef MyG As GraphSetting, ByRef SCLdraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByVal showStartEnd As Boolean, ByRef iRL As Integer, ByRef MyI As ProjectInformation)

        Dim Np As Integer
        Dim i As Integer
        Dim iStart As Integer
        Dim iEnd As Integer
        Dim Vstart As Double
        Dim Vend As Double
        Dim yPos, xPos As Integer
        Dim BETA_LINE As Double
        Try
            If RL.xp Is Nothing Then
                Exit Sub
            End If

            ' The point count comes from xp's upper bound rather than RL.np, so val must have at
            ' least that many rows.
            Np = RL.xp.GetUpperBound(0)
            ' A value of -1 means no extreme was found on that side.
            iStart = -1
            iEnd = -1
            For i = 0 To Np
                ' Vstart and Vend start at zero, so only values below zero can set iStart and only
                ' values above zero can set iEnd. For values {3, -2, 5, -4}, iStart=3 with -4 and
                ' iEnd=2 with 5. An all-zero line labels nothing, and the strict comparisons keep
                ' the first index on ties.
                If val(i, MyN) < Vstart Then
                    Vstart = val(i, MyN)
                    iStart = i
                End If
                If val(i, MyN) > Vend Then
                    iEnd = i
                    Vend = val(i, MyN)
                End If
            Next

            ' Recomputed from the wall and line index, so the labels use the same angle as the
            ' diagram.
            BETA_LINE = B_RT_Wall(R, iRL)


            ' Reads as "iStart is not negative", that is, a negative extreme was found.
            If iStart < 0 = False Then
                i = iStart
                yPos = Yo + (MyG.Ymax - RL.yp(i)) * MyG.ScaleY - Vstart * SCLdraw * Math.Sin(BETA_LINE)
                xPos = Xo + (RL.xp(i) - MyG.Xmin) * MyG.ScaleX - Vstart * SCLdraw * Math.Cos(BETA_LINE)
                ' The label is rounded to the project's RoundF digits and rotated by the line
                ' angle at the tip of the diagram.
                RotateString(g, Math.Round(Vstart, MyI.RoundF), BETA_LINE, xPos, yPos, MyFontSmall)

            End If
            If iEnd < 0 = False Then
                i = iEnd
                yPos = Yo + (MyG.Ymax - RL.yp(i)) * MyG.ScaleY - Vend * SCLdraw * Math.Sin(BETA_LINE)
                xPos = Xo + (RL.xp(i) - MyG.Xmin) * MyG.ScaleX - Vend * SCLdraw * Math.Cos(BETA_LINE)
                RotateString(g, Math.Round(Vend, MyI.RoundF), BETA_LINE, xPos, yPos, MyFontSmall)

            End If

            If showStartEnd = True Then

                ' A zero start value gets no label. When index 0 is an extreme it is already
                ' labelled and is skipped here.
                If val(0, MyN) = 0 = False Then
                    If iStart <> 0 And iEnd <> 0 Then
                        i = 0
                        yPos = Yo + (MyG.Ymax - RL.yp(i)) * MyG.ScaleY - val(i, MyN) * SCLdraw * Math.Sin(BETA_LINE)
                        xPos = Xo + (RL.xp(i) - MyG.Xmin) * MyG.ScaleX - val(i, MyN) * SCLdraw * Math.Cos(BETA_LINE)
                        RotateString(g, Math.Round(val(i, MyN), MyI.RoundF), BETA_LINE, xPos, yPos, MyFontSmall)
                    End If
                End If
                ' The last point follows the same rule as the first: it is labelled when it is
                ' non-zero and not already labelled as an extreme.
                If val(Np, MyN) = 0 = False Then
                    If iStart <> Np And iEnd <> Np Then
                        i = Np
                        yPos = Yo + (MyG.Ymax - RL.yp(i)) * MyG.ScaleY - val(i, MyN) * SCLdraw * Math.Sin(BETA_LINE)
                        xPos = Xo + (RL.xp(i) - MyG.Xmin) * MyG.ScaleX - val(i, MyN) * SCLdraw * Math.Cos(BETA_LINE)
                        RotateString(g, Math.Round(val(i, MyN), MyI.RoundF), BETA_LINE, xPos, yPos, MyFontSmall)
                    End If
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub
End Module
End Namespace
