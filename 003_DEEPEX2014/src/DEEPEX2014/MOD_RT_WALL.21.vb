' Draws result diagrams for the lines of an RT_Wall onto a Graphics surface, and works out a
' diagram scale and a per-line angle. The two whole-wall drawing subs map model coordinates to
' pixels as Xo + (x − Xmin)·ScaleX and Yo + (Ymax − y)·ScaleY, and they draw only when ReverseY is
' set. Each value is shown as an offset from its line point of |value| times a pixels-per-unit
' factor, like the one Set_RT_Wall_ResultScale derives from the free space around the wall.
' B_RT_Wall returns an angle in radians from a line's endpoints and the wall outline limits at its
' midpoint. Every routine except B_RT_Wall catches exceptions and drops them, so a failing line
' silently ends the rest of that routine's work.
Namespace DEEPEX2014
Partial Module MOD_RT_WALL
    ''' <summary>
    ''' Draws the flow pressure uFlow of step MyN for each line of R.RL as a black polyline. Each
    ''' point is offset sideways from its line point by |uFlow|·SCLDraw·xDir pixels, and arrows
    ''' point back to the line. The pen, font and brushes are disposed whether or not anything was
    ''' drawn.
    ''' </summary>
    Public Sub Draw_FlowStresses_RT_Wall(ByRef g As Graphics, MyN As Integer, ByRef MyWW As WallResults, ByRef R As RT_Wall, MyG As GraphSetting, SCLDraw As Double, Xo As Double, Yo As Double, ByRef Winst As WallInstance)

        Dim L As Integer, j As Integer
        Dim p1 As New Pen(Color.Black)
        p1.Width = 1
        Dim X1 As Integer, X2 As Integer, Y1 As Integer, Y2 As Integer
        Dim XT As Integer, YT As Integer, XT1 As Integer, YT1 As Integer
        Dim MyFont As Drawing.Font = New Drawing.Font("Arial", 8, FontStyle.Regular)

        Dim solidBrushText As SolidBrush = New SolidBrush(Color.Black)
        Dim solidBrushArrow As SolidBrush = New SolidBrush(Color.Black)
        Dim sgnGen As String
        Dim Xscale As Double = MyG.ScaleX
        Dim Yscale As Double = MyG.ScaleY
        Dim L1 As Integer

        ' Inside the point loop an arrow is drawn after every tenth point with non-zero xDir,
        ' besides the arrows at the first and last points.
        Dim Lmax As Integer = 10

        ' With ReverseY false the sub only frees its drawing objects.
        If MyG.ReverseY Then
            YT = CInt(Yo + (MyG.Ymax - Winst.Top) * Yscale)
            XT = CInt(Xo + (MyWW.RES.x - MyG.Xmin) * Xscale)
            YT1 = CInt(Yo + (MyG.Ymax - Winst.L) * Yscale)

            ' An exception, such as an index past the end of yp, xp or uFlow, stops the drawing of
            ' all remaining lines without a message.
            Try

                X1 = XT
                Y1 = YT
                For j = 0 To R.RL.GetUpperBound(0)
                    If R.RL(j).xDir Is Nothing Then Continue For     'Nel caso non siano stati ancora definiti
                    ' The sign of the first point's xDir picks the branch, so a line whose first
                    ' xDir is zero draws nothing even if later points have a direction.
                    If R.RL(j).xDir(0) > 0 Then 'Direzione da sx verso dx positiva
                        L = 0
                        Y1 = CInt(Yo + (MyG.Ymax - R.RL(j).yp(L)) * Yscale)
                        ' The first point is offset by |uFlow|, as all other points are.
                        ' Example: uFlow 25, SCLDraw 2 and xDir 1 put it 50 px left
                        ' of the line point.
                        X1 = CInt(Xo + (R.RL(j).xp(L) - MyG.Xmin) * Xscale - Math.Abs(R.RL(j).uFlow(L, MyN)) * SCLDraw * R.RL(j).xDir(L))

                        ' L1 counts the points drawn since the last arrow.
                        L1 = 0
                        If R.RL(j).xDir(L) <> 0 Then
                            XT = CInt(Xo + (R.RL(j).xp(L) - MyG.Xmin) * Xscale)
                            YT = Y1
                            ' A zero flow puts the tip on the line itself, so an arrow of no
                            ' length is skipped.
                            If XT <> X1 Then
                                Draw_Arrow_FromTo(g, X1, Y1, XT, YT, CStr(Math.Round(R.RL(j).uFlow(L, MyN), 3)), False, Color.Black, MyFont, solidBrushArrow)   'Disegna il vettore della pressione
                            End If

                            If Show_MinMax Then
                                ' Values that round to zero at three decimals get no label.
                                If Math.Round(R.RL(j).uFlow(L, MyN), 3) <> 0 Then
                                    sgnGen = CStr(Math.Round(R.RL(j).uFlow(L, MyN), 3))
                                    Dim decX As Integer = X1
                                    ' For xDir > 0 the tip lies left of the line, so the label is
                                    ' moved left by its measured width plus one pixel and ends at
                                    ' the tip. Example: a tip at 50 px and text 30 px wide start
                                    ' the text at 19.
                                    If R.RL(j).xDir(L) > 0 Then decX = decX - g.MeasureString(sgnGen, MyFont).Width - 1
                                    g.DrawString(sgnGen, MyFont, solidBrushText, decX, Y1)
                                End If
                            End If
                        End If
                        ' Points run from 1 to np, so xp, yp, xDir and uFlow's first dimension
                        ' need np + 1 entries. Points with zero xDir are left out, and the
                        ' polyline joins straight across them.
                        For L = 1 To R.RL(j).np
                            If R.RL(j).xDir(L) <> 0 Then
                                L1 = L1 + 1
                                Y2 = CInt(Yo + (MyG.Ymax - R.RL(j).yp(L)) * Yscale)
                                X2 = CInt(Xo + (R.RL(j).xp(L) - MyG.Xmin) * Xscale - Math.Abs(R.RL(j).uFlow(L, MyN)) * SCLDraw * R.RL(j).xDir(L))
                                g.DrawLine(p1, X1, Y1, X2, Y2)
                                XT1 = CInt(Xo + (R.RL(j).xp(L) - MyG.Xmin) * Xscale - Math.Abs(R.RL(j).uFlow(L, MyN)) * SCLDraw * R.RL(j).xDir(L))
                                g.DrawLine(p1, X2, Y2, XT1, Y2)
                                X1 = XT1
                                Y1 = Y2


                                ' Example: with ten directed points in a row, L1 reaches 10 at the
                                ' tenth, an arrow goes from that tip to the line, and the count
                                ' restarts.
                                If L1 = Lmax Then
                                    XT = CInt(Xo + (R.RL(j).xp(L) - MyG.Xmin) * Xscale)
                                    YT = Y1
                                    Draw_Arrow_FromTo(g, X1, Y1, XT, YT, CStr(Math.Round(R.RL(j).uFlow(L, MyN), 3)), False, Color.Black, MyFont, solidBrushArrow)   'Disegna il vettore della pressione

                                    L1 = 0
                                End If
                            End If
                        Next
                        ' When point np has a direction it was the last one drawn, so X1 and Y1
                        ' are its tip, and the closing arrow runs horizontally from there to the
                        ' line.
                        L = R.RL(j).np
                        If R.RL(j).xDir(L) <> 0 Then
                            XT = CInt(Xo + (R.RL(j).xp(L) - MyG.Xmin) * Xscale)
                            YT = Y1
                            Draw_Arrow_FromTo(g, X1, Y1, XT, YT, CStr(Math.Round(R.RL(j).uFlow(L, MyN), 3)), False, Color.Black, MyFont, solidBrushArrow)   'Disegna il vettore della pressione

                            If Show_MinMax Then
                                If Math.Round(R.RL(j).uFlow(L, MyN), 3) <> 0 Then
                                    sgnGen = CStr(Math.Round(R.RL(j).uFlow(L, MyN), 3))
                                    g.DrawString(sgnGen, MyFont, solidBrushText, X1, Y1)
                                End If
                            End If

                        End If

                    ElseIf R.RL(j).xDir(0) < 0 Then 'Direction is negative
                        ' This mirrors the positive branch. With xDir < 0 the tip lies right of
                        ' the line, so the first label starts at the tip with no width shift.
                        L = 0
                        Y1 = CInt(Yo + (MyG.Ymax - R.RL(j).yp(L)) * Yscale)
                        X1 = CInt(Xo + (R.RL(j).xp(L) - MyG.Xmin) * Xscale - Math.Abs(R.RL(j).uFlow(L, MyN)) * SCLDraw * R.RL(j).xDir(L))
                        L1 = 0
                        If R.RL(j).xDir(L) <> 0 Then
                            XT = CInt(Xo + (R.RL(j).xp(L) - MyG.Xmin) * Xscale)
                            YT = Y1
                            Draw_Arrow_FromTo(g, X1, Y1, XT, YT, CStr(Math.Round(R.RL(j).uFlow(L, MyN), 3)), False, Color.Black, MyFont, solidBrushArrow)   'Disegna il vettore della pressione
                            If Show_MinMax Then
                                If Math.Round(R.RL(j).uFlow(L, MyN), 3) <> 0 Then
                                    sgnGen = CStr(Math.Round(R.RL(j).uFlow(L, MyN), 3))
                                    g.DrawString(sgnGen, MyFont, solidBrushText, X1, Y1)
                                End If
                            End If
                        End If
                        For L = 1 To R.RL(j).np
                            If R.RL(j).xDir(L) <> 0 Then
                                L1 = L1 + 1
                                Y2 = CInt(Yo + (MyG.Ymax - R.RL(j).yp(L)) * Yscale)
                                X2 = CInt(Xo + (R.RL(j).xp(L) - MyG.Xmin) * Xscale - Math.Abs(R.RL(j).uFlow(L, MyN)) * SCLDraw * R.RL(j).xDir(L))
                                g.DrawLine(p1, X1, Y1, X2, Y2)
                                XT1 = CInt(Xo + (R.RL(j).xp(L) - MyG.Xmin) * Xscale - Math.Abs(R.RL(j).uFlow(L, MyN)) * SCLDraw * R.RL(j).xDir(L))
                                g.DrawLine(p1, X2, Y2, XT1, Y2)
                                X1 = X2
                                Y1 = Y2

                                If L1 = Lmax Then
                                    XT = CInt(Xo + (R.RL(j).xp(L) - MyG.Xmin) * Xscale)

                                    YT = Y1
                                    Draw_Arrow_FromTo(g, X1, Y1, XT, YT, CStr(Math.Round(R.RL(j).uFlow(L, MyN), 3)), False, Color.Black, MyFont, solidBrushArrow)   'Disegna il vettore della pressione

                                    L1 = 0
                                End If
                            End If
                        Next
                        L = R.RL(j).np
                        If R.RL(j).xDir(L) <> 0 Then
                            XT = CInt(Xo + (R.RL(j).xp(L) - MyG.Xmin) * Xscale)

                            YT = Y1
                            Draw_Arrow_FromTo(g, X1, Y1, XT, YT, CStr(Math.Round(R.RL(j).uFlow(L, MyN), 3)), False, Color.Black, MyFont, solidBrushArrow)   'Disegna il vettore della pressione

                            If Show_MinMax Then
                                If Math.Round(R.RL(j).uFlow(L, MyN), 3) <> 0 Then
                                    sgnGen = CStr(Math.Round(R.RL(j).uFlow(L, MyN), 3))
                                    g.DrawString(sgnGen, MyFont, solidBrushText, X1, Y1)
                                End If
                            End If
                        End If
                    End If
                Next

            Catch ex As Exception
            End Try
        End If
        ' Disposal sits outside the Try, so it also runs after a caught exception.
        p1.Dispose()
        MyFont.Dispose()
        solidBrushText.Dispose()
        solidBrushArrow.Dispose()
    End Sub

    ''' <summary>
    ''' Labels the most negative and the most positive value of val(·, MyN) along RL, and optionally
    ''' the first and last values. Each label is rotated text placed at the tip of that value's
    ''' offset.
    ''' </summary>
    Public Sub Draw_MinMaxVals_RT_Line(ByRef g As System.Drawing.Graphics, ByRef MyN As Integer, ByRef RL As RT_Line,
                                        ByRef val(,) As Double, ByRef MyG As GraphSetting, ByRef SCLdraw As Double,
                                        Xo As Double, Yo As Double, showStartEnd As Boolean, ByRef MyI As ProjectInformation,
                                        ByRef BETA As Double, ByRef MyUnitS As String)
        Dim min_L As Integer
        Dim max_L As Integer
        ' min_Y and max_Y start at zero. A minimum is therefore found only if some value is below
        ' zero, and a maximum only if some value is above zero; otherwise the index stays −1 and
        ' that label is skipped.
        Dim min_Y As Double
        Dim max_Y As Double

        Try
            If RL.xp Is Nothing Then
                GoTo EndProc
            End If
            ' The point count comes from xp, so val needs at least that many rows.
            Dim maxL As Integer = RL.xp.GetUpperBound(0)

            min_L = -1
            max_L = -1

            For i As Integer = 0 To maxL
                ' The strict comparisons keep the first index on ties. Example: the values 0, −3,
                ' 5, 2 give min_L 1 and max_L 2.
                If val(i, MyN) < min_Y Then
                    min_Y = val(i, MyN)
                    min_L = i
                End If
                If val(i, MyN) > max_Y Then
                    max_L = i
                    max_Y = val(i, MyN)
                End If
            Next
            Dim betaAng As Double = BETA

            Dim L As Integer
            Dim Yt As Integer
            Dim Xt As Integer
            If min_L >= 0 Then
                L = min_L
                If min_Y <> 0 Then  'In case it is zero... no need to plot it
                    ' The label sits at the line point moved by −value·SCLdraw along (cos β, sin
                    ' β), so negative and positive values land on opposite sides of the line.
                    ' Example: min_Y −2, SCLdraw 10 and β 0 move it 20 px right.
                    Yt = CInt(Yo + (MyG.Ymax - RL.yp(L)) * MyG.ScaleY - min_Y * SCLdraw * Math.Sin(betaAng))
                    Xt = CInt(Xo + (RL.xp(L) - MyG.Xmin) * MyG.ScaleX - min_Y * SCLdraw * Math.Cos(betaAng))
                    RotateString(g, CStr(Math.Round(min_Y, MyI.RoundF)) & MyUnitS, CInt(betaAng), Xt, Yt, MyFontSmall)
                End If

            End If
            If max_L >= 0 Then
                If max_Y <> 0 Then
                    ' Draw MX
                    L = max_L
                    Yt = CInt(Yo + (MyG.Ymax - RL.yp(L)) * MyG.ScaleY - max_Y * SCLdraw * Math.Sin(betaAng))
                    Xt = CInt(Xo + (RL.xp(L) - MyG.Xmin) * MyG.ScaleX - max_Y * SCLdraw * Math.Cos(betaAng))
                    RotateString(g, CStr(Math.Round(max_Y, MyI.RoundF)) & MyUnitS, CInt(betaAng), Xt, Yt, MyFontSmall)
                End If
            End If
            If showStartEnd Then

                If val(0, MyN) <> 0 Then
                    ' An index of −1 never equals 0, so a missing min or max does not block this
                    ' label. In the example 0, −3, 5, 2 the first value is zero and gets no label.
                    ' The last value 2 is labelled, because index 3 is neither min_L nor max_L.
                    If min_L <> 0 And max_L <> 0 Then  'Draw data only if the first point is not the local max or min
                        L = 0
                        Yt = CInt(Yo + (MyG.Ymax - RL.yp(L)) * MyG.ScaleY - val(0, MyN) * SCLdraw * Math.Sin(betaAng))
                        Xt = CInt(Xo + (RL.xp(L) - MyG.Xmin) * MyG.ScaleX - val(0, MyN) * SCLdraw * Math.Cos(betaAng))
                        RotateString(g, CStr(Math.Round(val(0, MyN), MyI.RoundF)) & MyUnitS, CInt(betaAng), Xt, Yt, MyFontSmall)
                    End If
                End If
                If val(maxL, MyN) <> 0 Then
                    If min_L <> maxL And max_L <> maxL Then 'Draw data only if the last point is not the local max or min
                        L = maxL
                        Yt = CInt(Yo + (MyG.Ymax - RL.yp(L)) * MyG.ScaleY - val(L, MyN) * SCLdraw * Math.Sin(betaAng))
                        Xt = CInt(Xo + (RL.xp(L) - MyG.Xmin) * MyG.ScaleX - val(L, MyN) * SCLdraw * Math.Cos(betaAng))
                        RotateString(g, CStr(Math.Round(val(L, MyN), MyI.RoundF)) & MyUnitS, CInt(betaAng), Xt, Yt, MyFontSmall)
                    End If
                End If
            End If


' This label is also where the code jumps when RL.xp is Nothing, so then nothing is drawn.
EndProc:
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Draws the vertical load qy of step MyN along each line in red, offsetting each point
    ''' vertically by |qy|·SCLDraw·yDir pixels. The tips are joined into a polyline, with arrows
    ''' back to the line. It draws only when ReverseY is set.
    ''' </summary>
    Public Sub Draw_VerticalQy_RT_Wall(ByRef g As Graphics, MyN As Integer, ByRef MyWW As WallResults, ByRef R As RT_Wall, MyG As GraphSetting, SCLDraw As Double, Xo As Double, Yo As Double, ByRef Winst As WallInstance)

        Dim L As Integer, j As Integer
        Dim p1 As New Pen(Color.Red)
        p1.Width = 1
        Dim X1 As Integer, X2 As Integer, Y1 As Integer, Y2 As Integer
        Dim XT As Integer, YT As Integer, XT1 As Integer, YT1 As Integer
        Dim MyFont As Drawing.Font = New Drawing.Font("Arial", 8, FontStyle.Regular)

        Dim solidBrushText As SolidBrush = New SolidBrush(Color.Red)
        Dim solidBrushArrow As SolidBrush = New SolidBrush(Color.Red)
        Dim Xscale As Double = MyG.ScaleX
        Dim Yscale As Double = MyG.ScaleY
        Dim L1 As Integer

        Dim Lmax As Integer = 10

        If MyG.ReverseY Then
            YT = CInt(Yo + (MyG.Ymax - Winst.Top) * Yscale)
            XT = CInt(Xo + (MyWW.RES.x - MyG.Xmin) * Xscale)
            YT1 = CInt(Yo + (MyG.Ymax - Winst.L) * Yscale)

            Try

                X1 = XT
                Y1 = YT
                For j = 0 To R.RL.GetUpperBound(0)
                    ' The polyline always starts at point 0's tip, whatever its yDir; only the
                    ' first arrow depends on yDir.
                    L = 0
                    ' A positive yDir adds to the screen Y, which moves the tip down. Example: qy
                    ' 4, SCLDraw 5 and yDir 1 put it 20 px below the line point.
                    Y1 = CInt(Yo + (MyG.Ymax - R.RL(j).yp(L)) * Yscale + Math.Abs(R.RL(j).qy(L, MyN)) * SCLDraw * R.RL(j).yDir(L))
                    X1 = CInt(Xo + (R.RL(j).xp(L) - MyG.Xmin) * Xscale)
                    L1 = 0
                    If R.RL(j).yDir(L) <> 0 Then
                        XT = X1
                        YT = CInt(Yo + (MyG.Ymax - R.RL(j).yp(L)) * Yscale)
                        Draw_Arrow_FromTo(g, X1, Y1, XT, YT, CStr(Math.Round(R.RL(j).qy(L, MyN), 3)), False, Color.Red, MyFont, solidBrushArrow)   'Disegna il vettore della pressione
                    End If
                    ' Points with zero yDir are skipped, and an arrow is drawn after every Lmax
                    ' drawn points, as in the flow drawing.
                    For L = 1 To R.RL(j).np
                        If R.RL(j).yDir(L) <> 0 Then
                            L1 = L1 + 1
                            Y2 = CInt(Yo + (MyG.Ymax - R.RL(j).yp(L)) * Yscale + Math.Abs(R.RL(j).qy(L, MyN)) * SCLDraw * R.RL(j).yDir(L))
                            X2 = CInt(Xo + (R.RL(j).xp(L) - MyG.Xmin) * Xscale)
                            g.DrawLine(p1, X1, Y1, X2, Y2)
                            X1 = X2
                            Y1 = Y2
                            If L1 = Lmax Then
                                XT = X1
                                YT = CInt(Yo + (MyG.Ymax - R.RL(j).yp(L)) * Yscale)
                                Draw_Arrow_FromTo(g, X1, Y1, XT, YT, CStr(Math.Round(R.RL(j).qy(L, MyN), 3)), False, Color.Red, MyFont, solidBrushArrow)   'Disegna il vettore della pressione

                                L1 = 0
                            End If
                        End If
                    Next
                    L = R.RL(j).np
                    If R.RL(j).yDir(L) <> 0 Then
                        ' The closing arrow ends in column X2, the last drawn tip's X, which is
                        ' point np's X when np itself was drawn.
                        XT = X2
                        YT = CInt(Yo + (MyG.Ymax - R.RL(j).yp(L)) * Yscale)
                        Draw_Arrow_FromTo(g, X1, Y1, XT, YT, CStr(Math.Round(R.RL(j).qy(L, MyN), 3)), False, Color.Red, MyFont, solidBrushArrow)   'Disegna il vettore della pressione
                    End If

                Next
            Catch ex As Exception
            End Try
        End If
        p1.Dispose()
        MyFont.Dispose()
        solidBrushText.Dispose()
        solidBrushArrow.Dispose()
    End Sub

    ''' <summary>
    ''' Returns the pixels-per-unit factor that fits the largest result into half the free space
    ''' around the wall, and puts the largest value found into ValMax. Lines lacking xp, IsAtBot or
    ''' IsKey are ignored.
    ''' </summary>
    Public Function Set_RT_Wall_ResultScale(ByRef MyN As Integer, ByRef R As RT_Wall, ByRef ST As Stage, ByRef MyGS As GraphSetting, ByRef MyI As ProjectInformation, ByRef ValMax As Double, OptConsiderU As Boolean, OptConsiderSV As Boolean, OptConsiderWave As Boolean) As Double
        Dim L As Integer
        Dim nL As Integer
        Dim np As Integer
        Dim maxU As Double, maxSV As Double
        Dim Xscale As Double = MyGS.ScaleX
        Dim Yscale As Double = MyGS.ScaleY
        Dim LeftSpace As Double
        Dim ScaleMax As Double = 1
        Dim Xpipe1 As Double, Xpipe2 As Double, Ypipe1 As Double, Ypipe2 As Double
        Dim VerticalSpace As Double
        Dim Hspace As Double = 0.5

        Try

            nL = R.RL.GetUpperBound(0)
            ' R.x(0), R.y(0), B and H define the wall box whose horizontal and vertical gaps are
            ' measured below.
            Xpipe1 = R.x(0)
            Xpipe2 = R.x(0) + R.B
            Ypipe1 = R.y(0)
            Ypipe2 = Ypipe1 + R.H

            For L = 0 To nL
                If R.RL(L).xp Is Nothing Then Continue For
                If R.RL(L).IsAtBot Is Nothing Then Continue For
                If R.RL(L).IsKey Is Nothing Then Continue For

                np = R.RL(L).xp.GetUpperBound(0)
                ' Only the first and last point of each line are sampled. sxi, sxj, sy and up are
                ' compared signed, so negative values never raise a maximum, while uWave is taken
                ' by absolute value.
                maxU = Math.Max(R.RL(L).sxi(0, MyN), maxU)
                maxU = Math.Max(maxU, R.RL(L).sxi(np, MyN))
                maxU = Math.Max(R.RL(L).sxj(0, MyN), maxU)
                maxU = Math.Max(maxU, R.RL(L).sxj(np, MyN))
            Next
            If OptConsiderSV Then
                For L = 0 To nL
                    If R.RL(L).xp Is Nothing Then Continue For
                    If R.RL(L).IsAtBot Is Nothing Then Continue For
                    If R.RL(L).IsKey Is Nothing Then Continue For

                    np = R.RL(L).xp.GetUpperBound(0)
                    maxSV = Math.Max(R.RL(L).sy(0, MyN), maxSV)
                    maxSV = Math.Max(maxSV, R.RL(L).sy(np, MyN))
                Next
            End If

            ' up and uWave share maxU with the horizontal stresses, so enabling them can only
            ' shrink the horizontal factor.
            If OptConsiderU Then
                For L = 0 To nL
                    If R.RL(L).xp Is Nothing Then Continue For
                    If R.RL(L).IsAtBot Is Nothing Then Continue For
                    If R.RL(L).IsKey Is Nothing Then Continue For


                    np = R.RL(L).xp.GetUpperBound(0)
                    maxU = Math.Max(R.RL(L).up(0, MyN), maxU)
                    maxU = Math.Max(maxU, R.RL(L).up(np, MyN))
                Next
            End If

            If OptConsiderWave Then
                For L = 0 To nL
                    If R.RL(L).xp Is Nothing Then Continue For
                    If R.RL(L).IsAtBot Is Nothing Then Continue For
                    If R.RL(L).IsKey Is Nothing Then Continue For


                    np = R.RL(L).xp.GetUpperBound(0)
                    maxU = Math.Max(Math.Abs(R.RL(L).uWave(0, MyN)), maxU)
                    maxU = Math.Max(maxU, Math.Abs(R.RL(L).uWave(np, MyN)))
                Next
            End If

            ' The left gap runs to the larger of the left surface's first X and MyI.Left. The
            ' right gap runs to the smaller of the right surface's last X and MyI.Right. The
            ' narrower gap is kept.
            LeftSpace = Xpipe1 - Math.Max(ST.SurfaceL(0).X, MyI.Left)
            LeftSpace = Math.Min(LeftSpace, Math.Min(ST.SurfaceR(ST.SurfaceR.GetUpperBound(0)).X, MyI.Right) - Xpipe2)
            ' Hspace 0.5 uses half the gap. Example: a left gap of 8 and a right gap of 6 keep 6;
            ' with ScaleX 10 that is 30 px, and maxU 15 gives 2 px per unit.
            LeftSpace = (LeftSpace * Xscale * Hspace)
            ' The vertical gap is the smaller of the room above the box up to MyI.Top and below it
            ' down to MyI.Bottom.
            VerticalSpace = Math.Min(MyI.Top - Ypipe2, Ypipe1 - MyI.Bottom)
            VerticalSpace = (VerticalSpace * Yscale * Hspace)
            ' Zero maxima become 1 to avoid dividing by zero. Both maxima start at 0 and only
            ' grow, so on this path ValMax is never below 1.
            If maxU = 0 Then maxU = 1
            If maxSV = 0 Then maxSV = 1
            LeftSpace = LeftSpace / maxU
            VerticalSpace = VerticalSpace / maxSV

            ' A zero vertical gap would make the result zero, so the horizontal factor is used
            ' instead.
            If VerticalSpace = 0 Then VerticalSpace = LeftSpace

            ValMax = Math.Max(maxSV, maxU)
            ' The smaller factor wins, so diagrams fit in both directions.
            ScaleMax = Math.Min(LeftSpace, VerticalSpace)
        Catch ex As Exception
            ' On error the factor falls back to 1 and ValMax keeps its incoming value.
            ScaleMax = 1
        End Try
        Set_RT_Wall_ResultScale = ScaleMax
    End Function

    ''' <summary>
    ''' Returns an angle in radians for line nL of R, chosen from the line's endpoints and from
    ''' where its midpoint lies on the wall outline. The side is decided by exact equality tests
    ''' against the limits that Find_RT_Ylimits_AtX and Find_RT_Xlimits_AtEL return.
    ''' </summary>
    Public Function B_RT_Wall(ByRef R As RT_Wall, nL As Integer) As Double
        Dim np As Integer
        Dim xSTART As Double
        Dim xEND As Double
        Dim YSTART As Double
        Dim YEND As Double
        Dim xSTARTT As Double, YSTARTT As Double

        ' Jumping to ProcEnd leaves the function's default result of 0.
        If R.RL(nL).xp Is Nothing Then GoTo ProcEnd

        np = R.RL(nL).xp.GetUpperBound(0)
        xSTART = R.RL(nL).xp(0)
        xEND = R.RL(nL).xp(np)
        YSTART = R.RL(nL).yp(0)
        YEND = R.RL(nL).yp(np)

        Dim md_x As Double = (R.RL(nL).xp(0) + R.RL(nL).xp(np)) / 2
        Dim md_y As Double = (R.RL(nL).yp(0) + R.RL(nL).yp(np)) / 2
        Dim YminXmd As Double
        Dim YmaxXmd As Double
        Dim XminYmd As Double
        Dim XmaxYmd As Double

        Find_RT_Ylimits_AtX(R, md_x, YminXmd, YmaxXmd)
        Find_RT_Xlimits_AtEL(R, md_y, XminYmd, XmaxYmd)

        ' A horizontal line whose midpoint is the lowest outline point at its X gets π/2 and skips
        ' every later test.
        If md_y = YminXmd And YSTART = YEND Then   'Horizontal stress
            B_RT_Wall = Math.PI / 2
        Else
            ' This does not return at once, so any branch below that assigns a value replaces
            ' 3π/2.
            If md_y = YmaxXmd And YSTART = YEND Then B_RT_Wall = 3 * Math.PI / 2 'Horizontal stress
            ' A vertical line at the left limit returns 0, and one at the right limit returns π.
            If xSTART = xEND Then
                If md_x = XminYmd Then
                    B_RT_Wall = 0
                    Exit Function
                ElseIf md_x = XmaxYmd Then
                    B_RT_Wall = Math.PI
                    Exit Function
                End If
            End If
            ' Ordering the points so that the start is the lower one keeps YEND − YSTART at or
            ' above zero for the arctangents below.
            If YEND < YSTART Then   'Swap points
                xSTARTT = xEND : YSTARTT = YEND : xEND = xSTART : YEND = YSTART : xSTART = xSTARTT : YSTART = YSTARTT
            End If

            If md_x = XminYmd Then
                ' Example: from (0,0) to (1,2) on the left limit this gives atan(0.5) ≈ 0.464. A
                ' leftward line gives a negative arctangent, which is raised by 2π and returned.
                B_RT_Wall = Math.Atan((xEND - xSTART) / (YEND - YSTART))
                If xEND < xSTART Then B_RT_Wall = B_RT_Wall + 2 * Math.PI : Exit Function
            End If
            If md_x = XmaxYmd Then
                B_RT_Wall = Math.Atan((xSTART - xEND) / (YEND - YSTART))
                ' On the right limit the sign of dx is reversed, and a leftward line returns π
                ' minus the arctangent.
                If xEND < xSTART Then B_RT_Wall = Math.PI - B_RT_Wall : Exit Function
            End If

            ' Without IsAtBot, the value set by the tests above is returned, or 0 if none was set.
            If R.RL(nL).IsAtBot Is Nothing Then Exit Function
            ' A bottom line that is not a key line has its points sorted by x, then gets 1.5π +
            ' atan(dy/(xSTART − xEND)). Example: (0,0) to (2,1) gives 1.5π − 0.464 ≈ 4.249.
            If R.RL(nL).IsAtBot(0) And Not R.RL(nL).IsKey(0) Then
                If xEND < xSTART Then Call SwapValues(xEND, xSTART) : Call SwapValues(YEND, YSTART)
                B_RT_Wall = 1.5 * Math.PI + Math.Atan((YEND - YSTART) / (xSTART - xEND))    'Use BRT from WallKey 

            Else
                ' Otherwise the outline vertices nL and nL + 1 of R.x and R.y are used, so those
                ' arrays need an entry at nL + 1.
                xSTART = R.x(nL)
                xEND = R.x(nL + 1)
                YSTART = R.y(nL)
                YEND = R.y(nL + 1)

                B_RT_Wall = Math.PI / 2 - FindAnglefromX(xEND, YEND, xSTART, YSTART)
            End If
        End If


ProcEnd:


    End Function


End Module
End Namespace
