' Draws lateral stress and lateral surcharge diagrams for RT wall lines onto a GDI+ Graphics
' surface. Both routines map model coordinates to pixels the same way: x = Xo + (xp - Xmin)*ScaleX
' and y = Yo + (Ymax - yp)*ScaleY, so a larger model y is drawn higher on screen. Each diagram
' point is then shifted horizontally away from the line by |value|*SCLDRAW*xDir. The sign of
' xDir(0) picks the branch, and a line whose first xDir is zero draws nothing. Along a line,
' labelled horizontal arrows run from diagram to line at the first point, after every tenth
' counted point, and at the last point.
Imports System.Drawing.Drawing2D

Namespace DEEPEX2014
Partial Module MOD_RT_WALL

    ''' <summary>
    ''' Draws the stepped sxi/sxj profile for column MyN of one RT_Line. The arrays xp, yp, xDir,
    ''' sxi and sxj are read at rows 0 to np, so each needs at least np+1 rows. Only locals are
    ''' assigned, so the ByRef arguments come back unchanged.
    ''' </summary>
    Public Sub Draw_LateralStresses_RTline(ByRef RL As RT_Line, ByRef MyN As Integer, ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef SCLX As Double, ByRef SCLY As Double, ByRef SCLDRAW As Double, _
                                            ByRef MyPen As Pen, ByRef MyFont As Font, ByRef MyBrush As Brush, ByRef MyBrushF As Brush, _
                                            ByRef Xo As Integer, ByRef Yo As Integer)
        Dim n As Integer
        Dim TestString As String
        Dim xi As Integer
        Dim yi As Integer
        Dim xj As Integer
        Dim yj As Integer
        Dim xk As Integer
        Dim xf As Integer
        Dim xkk As Integer
        Dim cont As Integer
        ' Only points with nonzero xDir are counted, so a periodic arrow appears after every tenth
        ' such point rather than every tenth index.
        Dim MaxArrowDraw As Integer = 10
        ' With no direction array there is nothing to draw, and xDir(0) = 0 falls through both
        ' branches below.
        If IsNothing(RL.xDir) Then Exit Sub
        If (RL.xDir(0) > 0) Then
            n = 0
            yi = Yo + (MyG.Ymax - RL.yp(n)) * SCLY
            ' Example: Xo=50, xp=2, Xmin=0, SCLX=20 puts the line at x=90; with sxi=-15, SCLDRAW=2
            ' and xDir=1, xi = 90 - 15*2*1 = 60, so the arrow runs from 60 to 90.
            xi = Xo + (RL.xp(n) - MyG.Xmin) * SCLX - Math.Abs(RL.sxi(n, MyN)) * SCLDRAW * RL.xDir(n)
            cont = 0
            If RL.xDir(n) <> 0 Then
                xk = Xo + (RL.xp(n) - MyG.Xmin) * SCLX
                xf = yi
                ' A start stress too small to move the point off the line gives xk = xi, and no
                ' arrow is drawn; the end arrow further down has no such check.
                If (xk <> xi) Then
                    Draw_Arrow_FromTo(g, xi, yi, xk, xf, CStr(Math.Round(RL.sxi(n, MyN), 3)), False, Color.Black, MyFont, MyBrushF)
                End If
                ' The label appears only if the value is nonzero after rounding to three decimals,
                ' so 0.0004 shows no text.
                If Show_MinMax = True Then
                    If Math.Round(RL.sxi(n, MyN), 3) <> 0 Then
                        TestString = CStr(Math.Round(RL.sxi(n, MyN), 3))
                        g.DrawString(TestString, MyFont, MyBrush, xi, yi)
                    End If
                End If
            End If
            For n = 1 To RL.np
                If RL.xDir(n) <> 0 Then
                    cont = cont + 1
                    yj = Yo + (MyG.Ymax - RL.yp(n)) * SCLY
                    ' Each point yields two offsets at the same depth: xj from sxj, reached by a
                    ' sloped line from the previous point, and xkk from sxi, reached by the
                    ' horizontal line below. A jump between the two values therefore shows as a
                    ' step.
                    xj = Xo + (RL.xp(n) - MyG.Xmin) * SCLX - Math.Abs(RL.sxj(n, MyN)) * SCLDRAW * RL.xDir(n)
                    g.DrawLine(MyPen, xi, yi, xj, yj) 'disegna la prima linea del profilo del carico che va a seguire lo spessore in alto
                    xkk = Xo + (RL.xp(n) - MyG.Xmin) * SCLX - Math.Abs(RL.sxi(n, MyN)) * SCLDRAW * RL.xDir(n)
                    g.DrawLine(MyPen, xj, yj, xkk, yj)
                    ' The next sloped segment starts from the sxj point xj, not from the
                    ' horizontal tick end xkk.
                    xi = xj
                    yi = yj
                    If cont = MaxArrowDraw Then  'TO DRAW VALUES OF SX
                        xk = Xo + (RL.xp(n) - MyG.Xmin) * SCLX
                        xf = yi
                        Draw_Arrow_FromTo(g, xi, yi, xk, xf, CStr(Math.Round(RL.sxj(n, MyN), 3)), False, Color.Black, MyFont, MyBrushF)
                        ' Resetting the counter spaces the next arrow another ten counted points
                        ' on.
                        cont = 0
                    End If

                End If
            Next n
            ' xi and yi still hold the last point with nonzero xDir, which is point np itself when
            ' the check below passes.
            n = RL.np
            If RL.xDir(n) <> 0 Then
                xk = Xo + (RL.xp(n) - MyG.Xmin) * SCLX
                xf = yi
                Draw_Arrow_FromTo(g, xi, yi, xk, xf, CStr(Math.Round(RL.sxj(n, MyN), 3)), False, Color.Black, MyFont, MyBrushF)
                If Show_MinMax = True Then
                    If Math.Round(RL.sxj(n, MyN), 3) <> 0 Then
                        TestString = CStr(Math.Round(RL.sxj(n, MyN), 3))
                        g.DrawString(TestString, MyFont, MyBrush, xi, yi)
                    End If
                End If
            End If
        ElseIf (RL.xDir(0) < 0) Then
            n = 0
            yi = Yo + (MyG.Ymax - RL.yp(n)) * SCLY
            xi = Xo + (RL.xp(n) - MyG.Xmin) * SCLX - Math.Abs(RL.sxj(n, MyN)) * SCLDRAW * RL.xDir(n)
            cont = 0
            If RL.xDir(n) <> 0 Then
                xk = Xo + (RL.xp(n) - MyG.Xmin) * SCLX
                xf = yi
                Draw_Arrow_FromTo(g, xi, yi, xk, xf, CStr(Math.Round(RL.sxj(n, MyN), 3)), False, Color.Black, MyFont, MyBrushF)
                If Show_MinMax = True Then
                    If Math.Round(RL.sxj(n, MyN), 3) <> 0 Then
                        TestString = CStr(Math.Round(RL.sxj(n, MyN), 3))
                        g.DrawString(TestString, MyFont, MyBrush, xi, yi)
                    End If
                End If
            End If
            For n = 1 To RL.np
                If RL.xDir(n) <> 0 Then
                    cont = cont + 1
                    yj = Yo + (MyG.Ymax - RL.yp(n)) * SCLY
                    xj = Xo + (RL.xp(n) - MyG.Xmin) * SCLX - Math.Abs(RL.sxi(n, MyN)) * SCLDRAW * RL.xDir(n)
                    g.DrawLine(MyPen, xi, yi, xj, yj) 'disegna la prima linea del profilo del carico che va a seguire lo spessore in alto
                    xkk = Xo + (RL.xp(n) - MyG.Xmin) * SCLX - Math.Abs(RL.sxj(n, MyN)) * SCLDRAW * RL.xDir(n)
                    g.DrawLine(MyPen, xj, yj, xkk, yj)
                    xi = xj
                    yi = yj
                    If cont = MaxArrowDraw Then  'TO DRAW VALUES OF SX
                        xk = Xo + (RL.xp(n) - MyG.Xmin) * SCLX
                        xf = yi
                        Draw_Arrow_FromTo(g, xi, yi, xk, xf, CStr(Math.Round(RL.sxi(n, MyN), 3)), False, Color.Black, MyFont, MyBrushF)
                        cont = 0
                    End If

                End If
            Next n
            n = RL.np
            If RL.xDir(n) <> 0 Then
                xk = Xo + (RL.xp(n) - MyG.Xmin) * SCLX
                xf = yi
                Draw_Arrow_FromTo(g, xi, yi, xk, xf, CStr(Math.Round(RL.sxi(n, MyN), 3)), False, Color.Black, MyFont, MyBrushF)
                If Show_MinMax = True Then
                    If Math.Round(RL.sxi(n, MyN), 3) <> 0 Then
                        TestString = CStr(Math.Round(RL.sxi(n, MyN), 3))
                        g.DrawString(TestString, MyFont, MyBrush, xi, yi)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loops over every RT line in R and draws its qx column MyN in red as one polyline, with no
    ''' horizontal steps. The two sign branches hold the same code, so the sign of xDir(0) only
    ''' decides whether a line is drawn at all. The side each point falls on comes from xDir(i) in
    ''' the offset.
    ''' </summary>
    Public Sub Draw_LateralSurcharge_RT_Wall(ByRef g As Graphics, MyN As Integer, ByRef MyWW As WallResults, ByRef R As RT_Wall, _
                                        MyG As GraphSetting, SCLDraw As Double, Xo As Double, Yo As Double)
        ' The pen, font and brushes made here belong to this method and are disposed at its end.
        Dim myPen As New Pen(Color.Red)
        myPen.Width = 1
        Dim i, w As Integer
        Dim h As Integer
        Dim MyFont As New Font("Arial", 8, FontStyle.Regular)
        Dim MyBrush As SolidBrush = New SolidBrush(Color.Black)
        Dim MyBrushF As SolidBrush = New SolidBrush(Color.Black)
        Dim TestString As String
        Dim SCLX As Double
        Dim SCLY As Double
        SCLX = MyG.ScaleX
        SCLY = MyG.ScaleY
        Dim LateralSurcharge_number As Integer
        ' This uses the same ten-point arrow spacing as the stress diagram.
        Dim AnchorsArrow_Draw As Integer = 10
        w = Yo + (MyG.Ymax - MyWW.RES.Top) * SCLY
        h = Xo + (MyWW.RES.x - MyG.Xmin) * SCLX
        Dim xf As Integer = Yo + (MyG.Ymax - MyWW.RES.L) * SCLY
        ' Any exception, such as a missing xDir array or a row past np, ends drawing for all
        ' remaining lines without a message.
        Try
            Dim xi, yk, xk, yi As Integer
            xi = h : yi = w

            ' GetUpperBound(0) makes z cover every element of R.RL from 0 to its upper bound.
            For z = 0 To R.RL.GetUpperBound(0)
                If (R.RL(z).xDir(0) > 0) Then
                    i = 0
                    yi = Yo + (MyG.Ymax - R.RL(z).yp(i)) * SCLY
                    ' The offset sign comes from the per-point xDir(i), so points on one line may
                    ' sit on different sides of it.
                    xi = Xo + (R.RL(z).xp(i) - MyG.Xmin) * SCLX - Math.Abs(R.RL(z).qx(i, MyN)) * SCLDraw * R.RL(z).xDir(i)
                    LateralSurcharge_number = 0
                    If R.RL(z).xDir(i) <> 0 Then
                        h = Xo + (R.RL(z).xp(i) - MyG.Xmin) * SCLX
                        w = yi
                        ' Unlike the stress diagram, this arrow is drawn even when qx is zero and
                        ' the two ends coincide.
                        Draw_Arrow_FromTo(g, xi, yi, h, w, CStr(Math.Round(R.RL(z).qx(i, MyN), 3)), False, Color.Red, MyFont, MyBrushF)
                        If Show_MinMax = True Then
                            ' The raw value is compared here, not the rounded one, so qx = 0.0002
                            ' passes and prints as "0".
                            If Not R.RL(z).qx(i, MyN) = 0 Then
                                TestString = CStr(Math.Round(R.RL(z).qx(i, MyN), 3))
                                g.DrawString(TestString, MyFont, MyBrush, xi, yi)
                            End If
                        End If
                    End If
                    For i = 1 To R.RL(z).np
                        If R.RL(z).xDir(i) <> 0 Then
                            LateralSurcharge_number = LateralSurcharge_number + 1
                            yk = Yo + (MyG.Ymax - R.RL(z).yp(i)) * SCLY
                            xk = Xo + (R.RL(z).xp(i) - MyG.Xmin) * SCLX - Math.Abs(R.RL(z).qx(i, MyN)) * SCLDraw * R.RL(z).xDir(i)
                            ' Each point adds a single sloped segment, because the surcharge has
                            ' one value per point.
                            g.DrawLine(myPen, xi, yi, xk, yk)
                            xi = xk : yi = yk
                            If LateralSurcharge_number = AnchorsArrow_Draw Then  'TO DRAW VALUES OF SX
                                h = Xo + (R.RL(z).xp(i) - MyG.Xmin) * SCLX
                                w = yi
                                Draw_Arrow_FromTo(g, xi, yi, h, w, CStr(Math.Round(R.RL(z).qx(i, MyN), 3)), False, Color.Red, MyFont, MyBrushF)
                                LateralSurcharge_number = 0
                            End If
                        End If
                    Next i
                    i = R.RL(z).np
                    If R.RL(z).xDir(i) <> 0 Then
                        h = Xo + (R.RL(z).xp(i) - MyG.Xmin) * SCLX
                        w = yi
                        Draw_Arrow_FromTo(g, xi, yi, h, w, CStr(Math.Round(R.RL(z).qx(i, MyN), 3)), False, Color.Red, MyFont, MyBrushF)
                        If Show_MinMax = True Then
                            If Not R.RL(z).qx(i, MyN) = 0 Then
                                TestString = CStr(Math.Round(R.RL(z).qx(i, MyN), 3))
                                g.DrawString(TestString, MyFont, MyBrush, xi, yi)
                            End If
                        End If
                    End If

                ElseIf (R.RL(z).xDir(0) < 0) Then
                    i = 0
                    yi = Yo + (MyG.Ymax - R.RL(z).yp(i)) * SCLY
                    xi = Xo + (R.RL(z).xp(i) - MyG.Xmin) * SCLX - Math.Abs(R.RL(z).qx(i, MyN)) * SCLDraw * R.RL(z).xDir(i)
                    LateralSurcharge_number = 0
                    If R.RL(z).xDir(i) <> 0 Then
                        h = Xo + (R.RL(z).xp(i) - MyG.Xmin) * SCLX
                        w = yi
                        Draw_Arrow_FromTo(g, xi, yi, h, w, CStr(Math.Round(R.RL(z).qx(i, MyN), 3)), False, Color.Red, MyFont, MyBrushF)
                        If Show_MinMax = True Then
                            If Not R.RL(z).qx(i, MyN) = 0 Then
                                TestString = CStr(Math.Round(R.RL(z).qx(i, MyN), 3))
                                g.DrawString(TestString, MyFont, MyBrush, xi, yi)
                            End If
                        End If
                    End If
                    ' The counter was reset at the start of this line, so arrow spacing restarts
                    ' for every RT line.
                    For i = 1 To R.RL(z).np
                        If R.RL(z).xDir(i) <> 0 Then
                            LateralSurcharge_number = LateralSurcharge_number + 1
                            yk = Yo + (MyG.Ymax - R.RL(z).yp(i)) * SCLY
                            xk = Xo + (R.RL(z).xp(i) - MyG.Xmin) * SCLX - Math.Abs(R.RL(z).qx(i, MyN)) * SCLDraw * R.RL(z).xDir(i)
                            g.DrawLine(myPen, xi, yi, xk, yk)
                            xi = xk : yi = yk
                            If LateralSurcharge_number = AnchorsArrow_Draw Then  'TO DRAW VALUES OF SX
                                h = Xo + (R.RL(z).xp(i) - MyG.Xmin) * SCLX
                                w = yi
                                Draw_Arrow_FromTo(g, xi, yi, h, w, CStr(Math.Round(R.RL(z).qx(i, MyN), 3)), False, Color.Red, MyFont, MyBrushF)
                                LateralSurcharge_number = 0
                            End If
                        End If
                    Next i
                    i = R.RL(z).np
                    ' i is np, while xi and yi hold the last point with nonzero xDir drawn above.
                    If R.RL(z).xDir(i) <> 0 Then
                        h = Xo + (R.RL(z).xp(i) - MyG.Xmin) * SCLX
                        w = yi
                        Draw_Arrow_FromTo(g, xi, yi, h, w, CStr(Math.Round(R.RL(z).qx(i, MyN), 3)), False, Color.Red, MyFont, MyBrushF)
                        If Show_MinMax = True Then
                            If Not R.RL(z).qx(i, MyN) = 0 Then
                                TestString = CStr(Math.Round(R.RL(z).qx(i, MyN), 3))
                                g.DrawString(TestString, MyFont, MyBrush, xi, yi)
                            End If
                        End If
                    End If
                End If
            Next

        Catch ex As Exception

        End Try
        ' These calls follow End Try, so the GDI objects are released even after a caught
        ' exception.
        myPen.Dispose()
        MyFont.Dispose()
        MyBrush.Dispose()
        MyBrushF.Dispose()
    End Sub

End Module
End Namespace
