' Draws horizontal stress diagrams beside vertical wall members on a System.Drawing surface. Both
' routines map model coordinates to pixels as Xo + (x - Xmin) * ScaleX and Yo + (Ymax - y) *
' ScaleY. Each point is then shifted sideways by the absolute stress times a drawing scale, toward
' the side given by the sign of that point's xDir. Consecutive shifted points are joined into an
' outline. Arrows back to the member line are drawn at the first point, after every tenth drawn
' point and at the last point. The first routine reads one back-side result set from an RT_Wall;
' the second takes a line's geometry plus two caller-supplied value tables.
Option Explicit On

Imports System.Math
Imports System.Drawing.Drawing2D
Imports MathNet.Numerics
Imports MathNet.Numerics.Integration
Imports DEEPEX2014.MOD_SoilMaterials
Imports DEEPEX2014.MOD_WallResults

Namespace DEEPEX2014
Partial Module MOD_RT_WALL


    '*************************************************************
    Public Sub Draw_SurchargeStresses_RT_Wall_Back(ByRef g As System.Drawing.Graphics, ByVal MyN As Integer,
                                                       ByRef MyWW As WallResults,
                                                       ByRef R As RT_Wall, ByRef MyG As MODgraphs.GraphSetting,
                                                       ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef Winst As WallInstance)
        'Draws Life Pressures
        Dim MyPen As New Pen(Color.Red)
        MyPen.Width = 1
        Dim x1, x2, y1, y2 As Integer
        Dim stryy As String
        Dim MyFont As New Font("Arial", 8, FontStyle.Regular)
        Dim DimBrush As New SolidBrush(Color.Black)
        Dim MyBrush As New SolidBrush(Color.Black)
        Dim SCLX As Double = MyG.ScaleX
        Dim SCLY As Double = MyG.ScaleY
        Dim count As Integer
        ' MaxCount sets arrow spacing. An intermediate arrow follows every 10 points whose xDir is
        ' nonzero, not every 10 indices.
        Dim MaxCount As Integer = 10

        ' Nothing is drawn unless the graph uses reversed Y; with ReverseY False the routine only
        ' disposes its drawing objects.
        If MyG.ReverseY = True Then

            y2 = CInt(Yo + (MyG.Ymax - Winst.Top) * SCLY)
            x2 = CInt(Xo + (MyWW.RES.x - MyG.Xmin) * SCLX)
            y1 = CInt(Yo + (MyG.Ymax - Winst.L) * SCLY)

            ' Any exception, such as an index past the end of the xp, yp, qx or xDir arrays, is
            ' caught and discarded. Drawing then stops partway, and the disposals below still run.
            Try
                'BACK
                Dim i As Integer = 0
                ' Point 0 and point np are the ends of the member. The dashed light-gray line
                ' between their unshifted positions is the baseline that every arrow points back
                ' to.
                y1 = CInt(Yo + (MyG.Ymax - R.MyResults.BackRT(MyN).yp(i)) * SCLY)
                x1 = CInt(Xo + (R.MyResults.BackRT(MyN).xp(i) - MyG.Xmin) * SCLX)

                i = R.MyResults.BackRT(MyN).np
                y2 = CInt(Yo + (MyG.Ymax - R.MyResults.BackRT(MyN).yp(i)) * SCLY)
                x2 = CInt(Xo + (R.MyResults.BackRT(MyN).xp(i) - MyG.Xmin) * SCLX)
                Dim mypen0 As New Pen(Color.LightGray, 1)
                mypen0.DashStyle = Drawing2D.DashStyle.Dash
                g.DrawLine(mypen0, x1, y1, x2, y2)
                mypen0.Dispose()
                x1 = x2
                y1 = y2

                ' The sign of xDir(0) picks the branch, and a zero xDir(0) leaves only the
                ' baseline. The two branches compute the same geometry and differ only in the
                ' colour of the last arrow.
                If R.MyResults.BackRT(MyN).xDir(0) > 0 Then
                    'trapesius logic right
                    i = 0
                    y1 = CInt(Yo + (MyG.Ymax - R.MyResults.BackRT(MyN).yp(i)) * SCLY)
                    ' The pixel offset is -|qx| * SCLDraw * xDir, so the sign of qx is ignored and
                    ' xDir alone decides the side. With Xo=50, xp=2, Xmin=0 and SCLX=20 the member
                    ' sits at x=90. Then qx=-3, SCLDraw=5 and xDir=1 put the tail at 75, while
                    ' xDir=-1 would put it at 105.
                    x1 = CInt(Xo + (R.MyResults.BackRT(MyN).xp(i) - MyG.Xmin) * SCLX - Abs(R.MyResults.BackRT(MyN).qx(i, 0)) * SCLDraw * R.MyResults.BackRT(MyN).xDir(i))
                    count = 0
                    ' A nonzero xDir converts to True, so a point with xDir = 0 gets no arrow here
                    ' and is skipped by the loop below.
                    If R.MyResults.BackRT(MyN).xDir(i) Then
                        x2 = CInt(Xo + (R.MyResults.BackRT(MyN).xp(i) - MyG.Xmin) * SCLX)
                        y2 = y1
                        ' The arrow runs horizontally from the shifted tail back to the member
                        ' line and carries qx rounded to three decimals.
                        MODgraphs.Draw_Arrow_FromTo(g, x1, y1, x2, y2,
                                                        Math.Round(R.MyResults.BackRT(MyN).qx(i, 0), 3), False, Color.Red, MyFont, MyBrush)
                        ' Show_MinMax adds a plain text copy of the value at the arrow tail.
                        If Show_MinMax Then
                            stryy = Math.Round(R.MyResults.BackRT(MyN).qx(i, 0), 3)
                            g.DrawString(stryy, MyFont, DimBrush, x1, y1)
                        End If
                    End If
                    ' Each point with nonzero xDir extends the outline from the previous tip.
                    ' Because x1 and y1 carry the last drawn tip across iterations, skipped points
                    ' produce one straight segment between their drawn neighbours.
                    For i = 1 To R.MyResults.BackRT(MyN).np
                        If R.MyResults.BackRT(MyN).xDir(i) Then
                            count += 1
                            y2 = CInt(Yo + (MyG.Ymax - R.MyResults.BackRT(MyN).yp(i)) * SCLY)

                            x2 = CInt(Xo + (R.MyResults.BackRT(MyN).xp(i) - MyG.Xmin) * SCLX - Abs(R.MyResults.BackRT(MyN).qx(i, 0)) * SCLDraw * R.MyResults.BackRT(MyN).xDir(i))
                            g.DrawLine(MyPen, x1, y1, x2, y2)

                            ' x3 is built from the same qx as x2 here, so this horizontal step has
                            ' zero length.
                            Dim x3 As Integer = CInt(Xo + (R.MyResults.BackRT(MyN).xp(i) - MyG.Xmin) * SCLX - Abs(R.MyResults.BackRT(MyN).qx(i, 0)) * SCLDraw * R.MyResults.BackRT(MyN).xDir(i))
                            g.DrawLine(MyPen, x2, y2, x3, y2)

                            x1 = x2
                            y1 = y2

                            ' After every tenth drawn point, an arrow from the current tip to the
                            ' member line is added and the counter restarts.
                            If count = MaxCount Then
                                x2 = CInt(Xo + (R.MyResults.BackRT(MyN).xp(i) - MyG.Xmin) * SCLX)
                                y2 = y1
                                MODgraphs.Draw_Arrow_FromTo(g, x1, y1, x2, y2,
                                                        Math.Round(R.MyResults.BackRT(MyN).qx(i, 0), 3), False, Color.Red, MyFont, MyBrush)
                                count = 0
                            End If
                        End If
                    Next
                    'LAST
                    i = R.MyResults.BackRT(MyN).np
                    ' Point np was already joined to the outline in the loop; this only adds the
                    ' closing arrow. If xDir(np) is zero, the outline ends without one.
                    If R.MyResults.BackRT(MyN).xDir(i) Then
                        x2 = CInt(Xo + (R.MyResults.BackRT(MyN).xp(i) - MyG.Xmin) * SCLX)
                        y2 = y1
                        MODgraphs.Draw_Arrow_FromTo(g, x1, y1, x2, y2,
                                                        Math.Round(R.MyResults.BackRT(MyN).qx(i, 0), 3), False, Color.Red, MyFont, MyBrush)
                        If Show_MinMax Then
                            stryy = Math.Round(R.MyResults.BackRT(MyN).qx(i, 0), 3)
                            g.DrawString(stryy, MyFont, DimBrush, x1, y1)
                        End If
                    End If

                ElseIf R.MyResults.BackRT(MyN).xDir(0) < 0 Then
                    'trapesius logic left
                    i = 0
                    ' This mirrors the right-hand branch. With xDir negative the offset term adds
                    ' pixels, so the outline lies to the right of the member line.
                    y1 = CInt(Yo + (MyG.Ymax - R.MyResults.BackRT(MyN).yp(i)) * SCLY)
                    x1 = CInt(Xo + (R.MyResults.BackRT(MyN).xp(i) - MyG.Xmin) * SCLX - Abs(R.MyResults.BackRT(MyN).qx(i, 0)) * SCLDraw * R.MyResults.BackRT(MyN).xDir(i))
                    count = 0
                    If R.MyResults.BackRT(MyN).xDir(i) Then
                        x2 = CInt(Xo + (R.MyResults.BackRT(MyN).xp(i) - MyG.Xmin) * SCLX)
                        y2 = y1
                        MODgraphs.Draw_Arrow_FromTo(g, x1, y1, x2, y2,
                                                        Math.Round(R.MyResults.BackRT(MyN).qx(i, 0), 3), False, Color.Red, MyFont, MyBrush)
                        If Show_MinMax Then
                            stryy = Math.Round(R.MyResults.BackRT(MyN).qx(i, 0), 3)
                            g.DrawString(stryy, MyFont, DimBrush, x1, y1)
                        End If
                    End If
                    For i = 1 To R.MyResults.BackRT(MyN).np
                        If R.MyResults.BackRT(MyN).xDir(i) Then
                            count += 1
                            y2 = CInt(Yo + (MyG.Ymax - R.MyResults.BackRT(MyN).yp(i)) * SCLY)

                            x2 = CInt(Xo + (R.MyResults.BackRT(MyN).xp(i) - MyG.Xmin) * SCLX - Abs(R.MyResults.BackRT(MyN).qx(i, 0)) * SCLDraw * R.MyResults.BackRT(MyN).xDir(i))
                            g.DrawLine(MyPen, x1, y1, x2, y2)

                            Dim x3 As Integer = CInt(Xo + (R.MyResults.BackRT(MyN).xp(i) - MyG.Xmin) * SCLX - Abs(R.MyResults.BackRT(MyN).qx(i, 0)) * SCLDraw * R.MyResults.BackRT(MyN).xDir(i))
                            g.DrawLine(MyPen, x2, y2, x3, y2)

                            x1 = x2
                            y1 = y2

                            If count = MaxCount Then
                                x2 = CInt(Xo + (R.MyResults.BackRT(MyN).xp(i) - MyG.Xmin) * SCLX)
                                y2 = y1
                                MODgraphs.Draw_Arrow_FromTo(g, x1, y1, x2, y2,
                                                        Math.Round(R.MyResults.BackRT(MyN).qx(i, 0), 3), False, Color.Red, MyFont, MyBrush)
                                count = 0
                            End If
                        End If
                    Next
                    'LAST
                    i = R.MyResults.BackRT(MyN).np
                    If R.MyResults.BackRT(MyN).xDir(i) Then
                        x2 = CInt(Xo + (R.MyResults.BackRT(MyN).xp(i) - MyG.Xmin) * SCLX)
                        y2 = y1
                        ' Only this closing arrow is black; every other arrow in this routine is
                        ' red.
                        MODgraphs.Draw_Arrow_FromTo(g, x1, y1, x2, y2,
                                                        Math.Round(R.MyResults.BackRT(MyN).qx(i, 0), 3), False, Color.Black, MyFont, MyBrush)
                        If Show_MinMax Then
                            stryy = Math.Round(R.MyResults.BackRT(MyN).qx(i, 0), 3)
                            g.DrawString(stryy, MyFont, DimBrush, x1, y1)
                        End If
                    End If

                End If
            Catch e As Exception
            End Try
        End If
        ' Disposal runs on every path, including after a swallowed exception and when ReverseY is
        ' False.
        MyPen.Dispose()
        MyFont.Dispose()
        DimBrush.Dispose()
        MyBrush.Dispose()
    End Sub

    '*************************************************************
    Public Sub Draw_HorizontalValStresses_RTline(ByRef RL As RT_Line, ByRef MyN As Integer, ByRef g As System.Drawing.Graphics,
                                                 ByRef MyG As MODgraphs.GraphSetting, ByRef SCLX As Double, ByRef SCLY As Double, ByRef SCLDRAW As Double,
                                                          ByRef MyPen As Pen, ByRef MyFont As Font, ByRef MyBrush As Brush, ByRef MyBrushF As Brush, ByRef Xo As Integer, ByRef Yo As Integer,
                                                        ByRef vali(,) As Double, ByRef valj(,) As Double)
        'Draws Horizontal stresses apply to vertical structural members RT wall ,SB wall

        Dim x1, x2, y1, y2 As Integer
        ' The pen, fonts and brushes are borrowed from the caller and are not disposed here. MyPen
        ' draws the outline, MyBrushF goes to the arrow helper and MyBrush draws the value text.
        Dim MaxCount As Integer = 10
        Dim i As Integer
        Dim count As Integer
        Dim stryy As String
        Dim x3, y3 As Integer

        ' A line without an xDir array has no diagram, and this check also guards the xDir(0) read
        ' below. Unlike the back-surcharge routine, no ReverseY check is made.
        If RL.xDir Is Nothing Then Exit Sub

        ' MyN selects the column of vali and valj to draw, and each point has two values. The
        ' outline steps from the vali offset to the valj offset at the same height.
        If RL.xDir(0) > 0 Then

            i = 0
            y1 = CInt(Yo + (MyG.Ymax - RL.yp(i)) * SCLY)
            ' The start point takes Abs(vali), so with vali = -3 the tail sits 3 * SCLDRAW pixels
            ' from the member line, matching the label.
            x1 = CInt(Xo + (RL.xp(i) - MyG.Xmin) * SCLX - Abs(vali(i, MyN)) * SCLDRAW * RL.xDir(i))
            count = 0

            If RL.xDir(i) Then
                x2 = CInt(Xo + (RL.xp(i) - MyG.Xmin) * SCLX)
                y2 = y1
                ' A zero value puts the tail on the member line, so the arrow is skipped rather
                ' than drawn with zero length. The left-hand branch has no such check.
                If x2 <> x1 Then
                    MODgraphs.Draw_Arrow_FromTo(g, x1, y1, x2, y2, Math.Round(vali(i, MyN), 3), False, Color.Black, MyFont, MyBrushF)
                End If
                If Show_MinMax Then
                    ' A value that rounds to 0.000 gets no label; the GoTo jumps past the label
                    ' code to the loop.
                    If Math.Round(vali(i, MyN), 3) = 0.0 Then GoTo 10
                    stryy = Math.Round(vali(i, MyN), 3)
                    g.DrawString(stryy, MyFont, MyBrush, x1, y1)
                End If
            End If
10:
            'MIDDLE----------------------------------------
            For i = 1 To RL.np
                If RL.xDir(i) Then
                    count += 1
                    y2 = CInt(Yo + (MyG.Ymax - RL.yp(i)) * SCLY)
                    ' At each point the outline first runs to the vali offset, then horizontally
                    ' to the valj offset. With the member at x=90, SCLDRAW=5, xDir=1, vali=2 and
                    ' valj=4, the segment ends at 80 and the step continues to 70.
                    x2 = CInt(Xo + (RL.xp(i) - MyG.Xmin) * SCLX - Abs(vali(i, MyN)) * SCLDRAW * RL.xDir(i))
                    g.DrawLine(MyPen, x1, y1, x2, y2)

                    x3 = CInt(Xo + (RL.xp(i) - MyG.Xmin) * SCLX - Abs(valj(i, MyN)) * SCLDRAW * RL.xDir(i))
                    g.DrawLine(MyPen, x2, y2, x3, y2)

                    ' The next segment starts from the valj end, so the outline is one continuous
                    ' stepped line.
                    x1 = x3
                    y1 = y2

                    If count = MaxCount Then
                        x2 = CInt(Xo + (RL.xp(i) - MyG.Xmin) * SCLX)
                        y2 = y1
                        ' Intermediate arrows start at the valj end and carry the valj value.
                        MODgraphs.Draw_Arrow_FromTo(g, x1, y1, x2, y2, Math.Round(valj(i, MyN), 3), False, Color.Black, MyFont, MyBrushF)
                        count = 0
                    End If
                End If
            Next
            'LAST
            i = RL.np

            If RL.xDir(i) Then

                x2 = CInt(Xo + (RL.xp(i) - MyG.Xmin) * SCLX)
                y2 = y1
                ' The closing arrow starts at the last tip, the valj offset of point np, and shows
                ' valj(np).
                MODgraphs.Draw_Arrow_FromTo(g, x1, y1, x2, y2, Math.Round(valj(i, MyN), 3), False, Color.Black, MyFont, MyBrushF)

                If Show_MinMax Then
                    ' As at the start, a closing value that rounds to zero is drawn as an arrow
                    ' but gets no text label.
                    If Math.Round(valj(i, MyN), 3) = 0.0 Then GoTo 20
                    stryy = Math.Round(valj(i, MyN), 3)
                    g.DrawString(stryy, MyFont, MyBrush, x1, y1)
                End If
            End If
20:


        ElseIf RL.xDir(0) < 0 Then

            ' For negative xDir the end values swap. The first arrow and its label use valj(0),
            ' and the last use vali(np).
            i = 0
            y1 = CInt(Yo + (MyG.Ymax - RL.yp(i)) * SCLY)
            x1 = CInt(Xo + (RL.xp(i) - MyG.Xmin) * SCLX - Abs(valj(i, MyN)) * SCLDRAW * RL.xDir(i))
            count = 0

            If RL.xDir(i) Then
                x2 = CInt(Xo + (RL.xp(i) - MyG.Xmin) * SCLX)
                y2 = y1
                MODgraphs.Draw_Arrow_FromTo(g, x1, y1, x2, y2, Math.Round(valj(i, MyN), 3), False, Color.Black, MyFont, MyBrushF)
                If Show_MinMax Then
                    If Math.Round(valj(i, MyN), 3) = 0.0 Then GoTo 40
                    stryy = Math.Round(valj(i, MyN), 3)
                    g.DrawString(stryy, MyFont, MyBrush, x1, y1)
                End If
            End If
40:
            'MIDDLE----------------------------------------
            For i = 1 To RL.np
                If RL.xDir(i) Then
                    count += 1
                    y2 = CInt(Yo + (MyG.Ymax - RL.yp(i)) * SCLY)
                    x2 = CInt(Xo + (RL.xp(i) - MyG.Xmin) * SCLX - Abs(vali(i, MyN)) * SCLDRAW * RL.xDir(i))
                    g.DrawLine(MyPen, x1, y1, x2, y2)

                    x3 = CInt(Xo + (RL.xp(i) - MyG.Xmin) * SCLX - Abs(valj(i, MyN)) * SCLDRAW * RL.xDir(i))
                    g.DrawLine(MyPen, x2, y2, x3, y2)

                    ' Here the chain continues from x2, the vali offset. Each horizontal step to
                    ' x3 is therefore a separate stub, and the next segment starts at the vali
                    ' point.
                    x1 = x2
                    y1 = y2

                    If count = MaxCount Then
                        x2 = CInt(Xo + (RL.xp(i) - MyG.Xmin) * SCLX)
                        y2 = y1
                        ' Intermediate arrows in this branch start at the vali end and show vali.
                        MODgraphs.Draw_Arrow_FromTo(g, x1, y1, x2, y2, Math.Round(vali(i, MyN), 3), False, Color.Black, MyFont, MyBrushF)
                        count = 0
                    End If
                End If
            Next
            'LAST
            i = RL.np

            If RL.xDir(i) Then
                x2 = CInt(Xo + (RL.xp(i) - MyG.Xmin) * SCLX)
                y2 = y1
                ' The last tip is the vali offset of point np, matching the vali value on this
                ' arrow.
                MODgraphs.Draw_Arrow_FromTo(g, x1, y1, x2, y2, Math.Round(vali(i, MyN), 3), False, Color.Black, MyFont, MyBrushF)
                If Show_MinMax Then
                    If Math.Round(vali(i, MyN), 3) = 0.0 Then GoTo 50
                    stryy = Math.Round(vali(i, MyN), 3)
                    g.DrawString(stryy, MyFont, MyBrush, x1, y1)
                End If
            End If
50:
        End If

    End Sub

End Module
End Namespace
