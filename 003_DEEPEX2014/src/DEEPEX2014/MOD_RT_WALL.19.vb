' Draws diagrams of computed results along the RT lines of a wall onto a GDI+ Graphics surface,
' using the graph settings to map model coordinates to pixels. Every routine follows the same
' path: each point of a line is pushed out from its base position by its value times SCLDraw,
' successive pushed points are joined into an outline, and arrows from outline to base are drawn
' at the first point, at every tenth point and at the last. Lines flagged as starting at the
' bottom are offset along the inclination angle. Lines starting at the top are offset vertically
' by the absolute value, signed by yDir. Drawing happens only when MyG.ReverseY is set, and
' numeric labels depend on the shared SHOW_MinMax flag.
Option Strict Off
Option Explicit On

Imports System.Math
Imports MOD_WallResults
Imports MOD_WallTemplate
Imports MODsettings
Imports MOD_DeepEX_DLL
Imports TsunamiClientWrapper
Imports MathNet.Numerics.LinearAlgebra
Imports MODgraphs
Imports MOD_ZG
Imports MODprojectInfo
Imports MODsoilmaterial
Imports MODmain


Namespace DEEPEX2014
Partial Module MOD_RT_WALL
#Region "RT Structure functions"

#Region "Draw RT"


    ''' <summary>
    ''' Draws the st values (bottom-start layers) or sy values (top-start layers) for result step
    ''' MyN on every layer of R. It owns and disposes its pen, font and brushes. Any exception
    ''' inside the layer loop stops the remaining layers and is discarded, so a partly drawn diagram
    ''' is possible.
    ''' </summary>
    Public Sub Draw_VerticalStresses_RT_Wall(ByRef g As System.Drawing.Graphics, ByVal MyN As Integer, ByRef MyWW As WallResults, ByRef R As RT_Wall, ByRef MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef Winst As WallInstance)
        Dim i, j As Integer
        Dim wp As Pen = New Pen(Drawing.Color.Black)
        wp.Width = 1

        Dim xf, xi, yf, yi, yv, xv As Integer
        Dim myfont As System.Drawing.Font = New Font("Arial", 8, FontStyle.Regular) 'Draw station labels
        Dim myBrush As New SolidBrush(Color.Black)
        Dim myBrushF As New SolidBrush(Color.Black)
        Dim msg As String
        Dim msx, msy As Double
        ' Pixels per model unit. A model point (x, y) maps to Xo + (x - Xmin)*msx and Yo + (Ymax -
        ' y)*msy, so larger y plots higher on screen. For example, Yo=50, Ymax=10, y=4, msy=20
        ' gives pixel y 170.
        msx = MyG.ScaleX
        msy = MyG.ScaleY
        Dim cnt, CntMax As Integer
        ' Arrows are drawn every CntMax points. With np=25, arrows appear at j=0, 10, 20 and the
        ' last one at 25.
        CntMax = 10

        'create array of angles. One angle for each layer
        Dim MyBETA As Double
        ' Angles are precomputed once per layer from B_RT_Wall so the inner loops only take Sin
        ' and Cos. The array has the same bounds as R.RL, so index i matches the layer.
        Dim MyBetaArray(R.RL.GetUpperBound(0)) As Double
        For i = 0 To R.RL.GetUpperBound(0)
            MyBetaArray(i) = B_RT_Wall(R, i)
        Next

        ' With ReverseY off nothing is drawn, but the drawing objects are still disposed below.
        If MyG.ReverseY = True Then

            ' yv, xi and yi computed here are overwritten before use in every branch, since each
            ' layer sets its own start point.
            yv = CInt(Yo + (MyG.Ymax - Winst.Top) * msy) 'y position of vertical axis
            xi = CInt(Xo + (MyWW.RES.x - MyG.Xmin) * msx) 'x position of presure bulbs
            yi = CInt(Yo + (MyG.Ymax - Winst.L) * msy)

            '************** Draw Vertical stresses  ***********
            Try
                Dim VAL As Double
                xf = xi
                yf = yv


                ' Each layer is drawn independently. xf/yf carry the previous outline point only
                ' within one layer.
                For i = 0 To R.RL.GetUpperBound(0) 'Sets and draw the next layer

                    ' Layers whose point, key or bottom-flag arrays were never filled are skipped
                    ' rather than raising.
                    If R.RL(i).xp Is Nothing Then Continue For
                    If R.RL(i).IsKey Is Nothing Then Continue For
                    If R.RL(i).IsAtBot Is Nothing Then Continue For

                    ' The first entry of IsAtBot decides how the whole layer is drawn. Bottom
                    ' layers offset along the layer angle and use st. Top layers offset vertically
                    ' and use sy.
                    If R.RL(i).IsAtBot(0) = True Then '******* This new layer starts at the Bottom *********

                        j = 0
                        MyBETA = MyBetaArray(i)

                        ' Offset length in pixels. For example, st=2 and SCLDraw=5 give VAL=10.
                        VAL = R.RL(i).st(j, MyN) * SCLDraw
                        ' The outline point is moved back along the angle from the base pixel.
                        ' With VAL=10 and beta=0, xf is 10 px left of the base and yf unchanged.
                        ' With beta=pi/2, yf is 10 px higher on screen and xf unchanged.
                        yf = CInt(Yo + (MyG.Ymax - R.RL(i).yp(j)) * msy - VAL * Sin(MyBETA))
                        xf = CInt(Xo + (R.RL(i).xp(j) - MyG.Xmin) * msx - VAL * Cos(MyBETA))
                        xi = CInt(Xo + (R.RL(i).xp(j) - MyG.Xmin) * msx)
                        ' Labels are printed only for values that stay nonzero after rounding to
                        ' three decimals, and only when the global SHOW_MinMax is on. The label
                        ' sits at the base x and the outline's y.
                        If Math.Round(R.RL(i).st(j, MyN), 3) <> 0 And SHOW_MinMax = True Then
                            msg = Math.Round(R.RL(i).st(j, MyN), 3)
                            yi = yf
                            ' For points flagged yDir = -1 the label is raised 10 px.
                            If R.RL(i).yDir(j) = -1 Then
                                yi = yi + -10
                            End If
                            g.DrawString(msg, myfont, myBrush, xi, yi)
                        End If
                        cnt = 0
                        ' yi is reset to the base pixel so the arrow runs from the outline point
                        ' (xf, yf) to the unshifted wall point.
                        yi = CInt(Yo + (MyG.Ymax - R.RL(i).yp(j)) * msy)
                        Call Draw_Arrow_FromTo(g, xf, yf, xi, yi, Math.Round(R.RL(i).st(j, MyN), 3), False, Color.Black, myfont, myBrushF)

                        ' Each point is joined to the previous outline point, then becomes the new
                        ' previous point. cnt counts points since the last arrow.
                        For j = 1 To R.RL(i).np
                            VAL = R.RL(i).st(j, MyN) * SCLDraw
                            cnt = cnt + 1
                            yv = CInt(Yo + (MyG.Ymax - R.RL(i).yp(j)) * msy - VAL * Sin(MyBETA))
                            xv = CInt(Xo + (R.RL(i).xp(j) - MyG.Xmin) * msx - VAL * Cos(MyBETA))
                            g.DrawLine(wp, xf, yf, xv, yv)
                            xf = xv 'new point becomes old point 
                            yf = yv 'new point becomes old point 
                            ' Every tenth point gets an arrow from the current outline point to
                            ' its base. The counter then restarts.
                            If cnt = CntMax Then
                                xi = CInt(Xo + (R.RL(i).xp(j) - MyG.Xmin) * msx) 'x position of number
                                yi = CInt(Yo + (MyG.Ymax - R.RL(i).yp(j)) * msy)
                                Call Draw_Arrow_FromTo(g, xf, yf, xi, yi, Math.Round(R.RL(i).st(j, MyN), 3), False, Color.Black, myfont, myBrushF)
                                cnt = 0
                            End If
                        Next j

                        ' After the loop j is reset to np so the closing arrow and label use the
                        ' last point. A tenth-point arrow may already have been drawn there.
                        j = R.RL(i).np  'print last value
                        xi = CInt(Xo + (R.RL(i).xp(j) - MyG.Xmin) * msx) 'x position of presure bulbs
                        yi = CInt(Yo + (MyG.Ymax - R.RL(i).yp(j)) * msy)
                        Call Draw_Arrow_FromTo(g, xf, yf, xi, yi, Math.Round(R.RL(i).st(j, MyN), 3), False, Color.Black, myfont, myBrushF)

                        ' Same label rule as the first point: nonzero after rounding, SHOW_MinMax
                        ' on, 10 px higher when yDir = -1.
                        If Math.Round(R.RL(i).st(j, MyN), 3) <> 0 And SHOW_MinMax = True Then
                            msg = Math.Round(R.RL(i).st(j, MyN), 3)
                            yi = yf
                            If R.RL(i).yDir(j) = -1 Then
                                yi = yi + -10
                            End If
                            g.DrawString(msg, myfont, myBrush, xi, yi)
                        End If

                    Else '******* This new layer starts at the Top *********
                        ' Top-start layers ignore the angle and shift each point vertically by
                        ' |sy|*SCLDraw*yDir pixels. yDir thus sets the side of the offset and the
                        ' sign of sy is dropped.
                        j = 0
                        yf = CInt(Yo + (MyG.Ymax - R.RL(i).yp(j)) * msy + Abs(R.RL(i).sy(j, MyN)) * SCLDraw * R.RL(i).yDir(j))
                        xf = CInt(Xo + (R.RL(i).xp(j) - MyG.Xmin) * msx)
                        cnt = 0
                        ' A first point with yDir = 0 gets no arrow or label, but it still seeds
                        ' xf/yf as the start of the outline.
                        If R.RL(i).yDir(j) <> 0 Then '***If yDir(j) = 0 then, show no arrows, except for the first and the last.
                            xi = xf
                            yi = CInt(Yo + (MyG.Ymax - R.RL(i).yp(j)) * msy)
                            Call Draw_Arrow_FromTo(g, xf, yf, xi, yi, Math.Round(R.RL(i).sy(j, MyN), 3), False, Color.Black, myfont, myBrushF)
                            If Math.Round(R.RL(i).sy(j, MyN), 3) <> 0 And SHOW_MinMax = True Then
                                msg = Math.Round(R.RL(i).sy(j, MyN), 3)
                                yi = yf
                                If R.RL(i).yDir(j) = -1 Then
                                    yi = yi + -10
                                End If
                                g.DrawString(msg, myfont, myBrush, xi, yi)
                            End If
                        End If
                        ' Points with yDir = 0 are skipped entirely: no line, no counting. The
                        ' outline jumps straight from the last drawn point to the next one with
                        ' nonzero yDir.
                        For j = 1 To R.RL(i).np
                            If R.RL(i).yDir(j) = 0 Then '***If yDir(j) = 0 then, show no arrows, except for the first and the last.
                            Else
                                cnt = cnt + 1
                                yv = CInt(Yo + (MyG.Ymax - R.RL(i).yp(j)) * msy + Abs(R.RL(i).sy(j, MyN)) * SCLDraw * R.RL(i).yDir(j))
                                xv = CInt(Xo + (R.RL(i).xp(j) - MyG.Xmin) * msx)
                                g.DrawLine(wp, xf, yf, xv, yv)
                                xf = xv 'new point becomes old point 
                                yf = yv 'new point becomes old point 
                                ' Here cnt counts only drawn points, so arrows come every ten
                                ' drawn points rather than every ten indices.
                                If cnt = CntMax Then
                                    xi = xv
                                    yi = CInt(Yo + (MyG.Ymax - R.RL(i).yp(j)) * msy)
                                    Call Draw_Arrow_FromTo(g, xf, yf, xi, yi, Math.Round(R.RL(i).sy(j, MyN), 3), False, Color.Black, myfont, myBrushF)
                                    cnt = 0
                                End If
                            End If
                        Next j

                        ' The closing arrow needs a nonzero yDir on the last point. Its x comes
                        ' from xv, the last point reached in the loop.
                        j = R.RL(i).np 'Last part
                        If R.RL(i).yDir(j) <> 0 Then '***If yDir(j) = 0 then, show no arrows, except for the first and the last.
                            xi = xv
                            yi = CInt(Yo + (MyG.Ymax - R.RL(i).yp(j)) * msy)
                            Call Draw_Arrow_FromTo(g, xf, yf, xi, yi, Math.Round(R.RL(i).sy(j, MyN), 3), False, Color.Black, myfont, myBrushF)
                            If Math.Round(R.RL(i).sy(j, MyN), 3) <> 0 And SHOW_MinMax = True Then
                                msg = Math.Round(R.RL(i).sy(j, MyN), 3)
                                yi = yf
                                If R.RL(i).yDir(j) = -1 Then
                                    yi = yi + -10
                                End If
                                g.DrawString(msg, myfont, myBrush, xi, yi)
                            End If
                        End If
                    End If 'End of new layer from bottom of top
                Next i
            Catch e As Exception
            End Try

        End If
        ' The pen, font and brushes are created by this routine and released here. The Try
        ' swallows errors, so this line is reached after a failed layer too.
        wp.Dispose()
        myfont.Dispose()
        myBrush.Dispose()
        myBrushF.Dispose()

    End Sub
    ''' <summary>
    ''' Single-line form of the drawing above for any value table val(point, step). The caller
    ''' supplies the angle, pen, font and brushes and keeps ownership of them. ShowAbsValues changes
    ''' only the printed labels. Arrows still get the signed rounded value.
    ''' </summary>
    Public Sub Draw_VerticalParameter_RT_Line(ByRef g As System.Drawing.Graphics, ByVal MyN As Integer, ByRef RL As RT_Line, ByRef MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef BETA As Double, ByRef MyPen As Pen, ByRef MyFont As Font, ByRef MyBrush As SolidBrush, ByRef MyBrushF As SolidBrush, ByRef val(,) As Double, Optional ShowAbsValues As Boolean = False)
        Dim i, j As Integer
        Dim xf, xi, yf, yi, yv, xv As Integer
        Dim msg As String
        Dim msx, msy As Double
        Dim cnt, CntMax As Integer

        msx = MyG.ScaleX
        msy = MyG.ScaleY
        'MyBrushF is used to draw filled arrows
        CntMax = 10
        Dim MyBETA As Double
        ' One angle is used for every point of this line, unlike the per-layer array in the wall
        ' routine.
        MyBETA = BETA

        ' Outside ReverseY mode the routine does nothing.
        If MyG.ReverseY = True Then
            Try
                Dim ScaledVal As Double
                ' Returns without drawing when the line's arrays are unset.
                If RL.xp Is Nothing Then Exit Sub
                If RL.IsKey Is Nothing Then Exit Sub
                If RL.IsAtBot Is Nothing Then Exit Sub
                ' Arrows take the caller's pen colour so they match the outline.
                Dim DrawColor As Color = MyPen.Color

                ' Same choice as in the wall routine. The first IsAtBot flag picks angle
                ' offsetting (bottom) or vertical offsetting with yDir (top) for the whole line.
                If RL.IsAtBot(0) = True Then '******* This new layer starts at the Bottom *********

                    j = 0
                    ' val is indexed as (point, step), so it needs at least np+1 rows and a column
                    ' MyN.
                    ScaledVal = val(j, MyN) * SCLDraw
                    yf = CInt(Yo + (MyG.Ymax - RL.yp(j)) * msy - ScaledVal * Sin(MyBETA))
                    xf = CInt(Xo + (RL.xp(j) - MyG.Xmin) * msx - ScaledVal * Cos(MyBETA))
                    xi = CInt(Xo + (RL.xp(j) - MyG.Xmin) * msx)
                    If Math.Round(val(j, MyN), 3) <> 0 And SHOW_MinMax = True Then
                        ' With ShowAbsValues, a value of -1.2345 is labelled 1.235 while its arrow
                        ' is still given -1.235.
                        If ShowAbsValues Then
                            msg = Math.Round(Math.Abs(val(j, MyN)), 3)
                        Else
                            msg = Math.Round(val(j, MyN), 3)
                        End If

                        yi = yf
                        If RL.yDir(j) = -1 Then
                            yi = yi + -10
                        End If
                        g.DrawString(msg, MyFont, MyBrush, xi, yi)
                    End If
                    cnt = 0
                    yi = CInt(Yo + (MyG.Ymax - RL.yp(j)) * msy)
                    ' First arrow from the outline point to the base point. Unlike the label, it
                    ' does not depend on SHOW_MinMax.
                    Call Draw_Arrow_FromTo(g, xf, yf, xi, yi, Math.Round(val(j, MyN), 3), False, DrawColor, MyFont, MyBrushF)

                    ' Outline segments join consecutive offset points, and every tenth point gets
                    ' an arrow, as in the wall routine.
                    For j = 1 To RL.np
                        ScaledVal = val(j, MyN) * SCLDraw
                        cnt = cnt + 1
                        yv = CInt(Yo + (MyG.Ymax - RL.yp(j)) * msy - ScaledVal * Sin(MyBETA))
                        xv = CInt(Xo + (RL.xp(j) - MyG.Xmin) * msx - ScaledVal * Cos(MyBETA))
                        g.DrawLine(MyPen, xf, yf, xv, yv)
                        xf = xv 'new point becomes old point 
                        yf = yv 'new point becomes old point 
                        If cnt = CntMax Then
                            xi = CInt(Xo + (RL.xp(j) - MyG.Xmin) * msx) 'x position of number
                            yi = CInt(Yo + (MyG.Ymax - RL.yp(j)) * msy)
                            Call Draw_Arrow_FromTo(g, xf, yf, xi, yi, Math.Round(val(j, MyN), 3), False, DrawColor, MyFont, MyBrushF)
                            cnt = 0
                        End If
                    Next j

                    ' Closing arrow and label at the last point, even if the loop already placed
                    ' an arrow there.
                    j = RL.np  'print last value
                    xi = CInt(Xo + (RL.xp(j) - MyG.Xmin) * msx) 'x position of presure bulbs
                    yi = CInt(Yo + (MyG.Ymax - RL.yp(j)) * msy)
                    Call Draw_Arrow_FromTo(g, xf, yf, xi, yi, Math.Round(val(j, MyN), 3), False, DrawColor, MyFont, MyBrushF)

                    If Math.Round(val(j, MyN), 3) <> 0 And SHOW_MinMax = True Then
                        If ShowAbsValues Then
                            msg = Math.Round(Math.Abs(val(j, MyN)), 3)
                        Else
                            msg = Math.Round(val(j, MyN), 3)
                        End If
                        yi = yf
                        If RL.yDir(j) = -1 Then
                            yi = yi + -10
                        End If
                        g.DrawString(msg, MyFont, MyBrush, xi, yi)

                    End If

                Else '******* This new layer starts at the Top *********
                    ' Top-start form: vertical offset of |val|*SCLDraw in the yDir direction, with
                    ' the angle unused.
                    j = 0
                    ' For example, val=-3, SCLDraw=4 and yDir=-1 give a shift of -12 px from the
                    ' base pixel.
                    yf = CInt(Yo + (MyG.Ymax - RL.yp(j)) * msy + Abs(val(j, MyN)) * SCLDraw * RL.yDir(j))
                    xf = CInt(Xo + (RL.xp(j) - MyG.Xmin) * msx)
                    cnt = 0

                    If RL.yDir(j) <> 0 Then '***If yDir(j) = 0 then, show no arrows, except for the first and the last.
                        xi = xf
                        yi = CInt(Yo + (MyG.Ymax - RL.yp(j)) * msy)
                        Call Draw_Arrow_FromTo(g, xf, yf, xi, yi, Math.Round(val(j, MyN), 3), False, DrawColor, MyFont, MyBrushF)
                        If Math.Round(val(j, MyN), 3) <> 0 And SHOW_MinMax = True Then
                            If ShowAbsValues Then
                                msg = Math.Round(Math.Abs(val(j, MyN)), 3)
                            Else
                                msg = Math.Round(val(j, MyN), 3)
                            End If
                            yi = yf
                            If RL.yDir(j) = -1 Then
                                yi = yi + -10
                            End If
                            g.DrawString(msg, MyFont, MyBrush, xi, yi)
                        End If
                    End If
                    ' Points with yDir = 0 are neither connected nor counted, so arrows come every
                    ' ten drawn points.
                    For j = 1 To RL.np
                        If RL.yDir(j) = 0 Then '***If yDir(j) = 0 then, show no arrows, except for the first and the last.
                        Else
                            cnt = cnt + 1
                            yv = CInt(Yo + (MyG.Ymax - RL.yp(j)) * msy + Abs(val(j, MyN)) * SCLDraw * RL.yDir(j))
                            xv = CInt(Xo + (RL.xp(j) - MyG.Xmin) * msx)
                            g.DrawLine(MyPen, xf, yf, xv, yv)
                            xf = xv 'new point becomes old point 
                            yf = yv 'new point becomes old point 
                            If cnt = CntMax Then
                                xi = xv
                                yi = CInt(Yo + (MyG.Ymax - RL.yp(j)) * msy)
                                Call Draw_Arrow_FromTo(g, xf, yf, xi, yi, Math.Round(val(j, MyN), 3), False, DrawColor, MyFont, MyBrushF)
                                cnt = 0
                            End If
                        End If
                    Next j

                    j = RL.np 'Last part
                    ' The last arrow is drawn only if the last point has nonzero yDir. It starts
                    ' at the last drawn outline point.
                    If RL.yDir(j) <> 0 Then '***If yDir(j) = 0 then, show no arrows, except for the first and the last.
                        xi = xv
                        yi = CInt(Yo + (MyG.Ymax - RL.yp(j)) * msy)
                        Call Draw_Arrow_FromTo(g, xf, yf, xi, yi, Math.Round(val(j, MyN), 3), False, DrawColor, MyFont, MyBrushF)
                        If Math.Round(val(j, MyN), 3) <> 0 And SHOW_MinMax = True Then
                            If ShowAbsValues Then
                                msg = Math.Round(Math.Abs(val(j, MyN)), 3)
                            Else
                                msg = Math.Round(val(j, MyN), 3)
                            End If
                            yi = yf
                            If RL.yDir(j) = -1 Then
                                yi = yi + -10
                            End If
                            g.DrawString(msg, MyFont, MyBrush, xi, yi)
                        End If
                    End If
                End If 'End of new layer from bottom of top

            Catch e As Exception
            End Try
        End If


    End Sub

    ''' <summary>
    ''' Draws val along the line always offset along BETA, with no bottom/top distinction and no
    ''' labels inside the main pass. Labels come afterwards from Draw_MinMaxVals_RT_Line, using the
    ''' project's UnitFy.
    ''' </summary>
    Public Sub Draw_NormalParameter_RT_Line(ByRef g As System.Drawing.Graphics, ByVal MyN As Integer, ByRef RL As RT_Line, ByRef MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef BETA As Double, ByRef MyPen As Pen, ByRef MyFont As Font, ByRef MyBrush As SolidBrush, ByRef MyBrushF As SolidBrush, ByRef val(,) As Double, ByRef MyI As ProjectInformation, Optional ShowAbsValues As Boolean = False)
        Dim i, j, l As Integer
        Dim xf, xi, yf, yi, yv, xv As Integer
        Dim msx, msy As Double
        Dim cnt, CntMax As Integer
        Dim ScaledVal As Double
        Dim MyBETA As Double

        msx = MyG.ScaleX
        msy = MyG.ScaleY
        CntMax = 10
        ' l and i are both zero, so this one-element array holds BETA and MyBETA below ends up
        ' equal to BETA.
        Dim myBETA_ARRAY(l) As Double
        For j = 0 To l
            myBETA_ARRAY(j) = BETA
        Next
        ' Builds the arrow colour from the pen colour's ARGB value.
        Dim DrawColor As Color = Drawing.Color.FromArgb(MyPen.Color.ToArgb)

        If MyG.ReverseY = True Then
            Try

                xf = xi
                yf = yi
                ' Only xp is checked here. Exit Try skips the drawing, but the min/max labelling
                ' below is still attempted.
                If RL.xp Is Nothing Then Exit Try

                j = 0
                MyBETA = myBETA_ARRAY(i)
                ' The first outline point is moved back from the base pixel by val*SCLDraw along
                ' the angle, and an arrow joins it to the base.
                ScaledVal = val(j, MyN) * SCLDraw
                yf = CInt(Yo + (MyG.Ymax - RL.yp(j)) * msy - ScaledVal * Sin(MyBETA))
                xf = CInt(Xo + (RL.xp(j) - MyG.Xmin) * msx - ScaledVal * Cos(MyBETA))

                cnt = 0

                xi = CInt(Xo + (RL.xp(j) - MyG.Xmin) * msx)
                yi = CInt(Yo + (MyG.Ymax - RL.yp(j)) * msy)
                Call Draw_Arrow_FromTo(g, xf, yf, xi, yi, Math.Round(val(j, MyN), 3), False, DrawColor, MyFont, MyBrushF)

                ' Successive offset points are joined, with an arrow to the base every tenth
                ' point.
                For j = 1 To RL.np
                    ScaledVal = val(j, MyN) * SCLDraw
                    cnt = cnt + 1
                    yv = CInt(Yo + (MyG.Ymax - RL.yp(j)) * msy - ScaledVal * Sin(MyBETA))
                    xv = CInt(Xo + (RL.xp(j) - MyG.Xmin) * msx - ScaledVal * Cos(MyBETA))
                    g.DrawLine(MyPen, xf, yf, xv, yv)
                    xf = xv 'new point becomes old point 
                    yf = yv 'new point becomes old point 
                    If cnt = CntMax Then
                        xi = CInt(Xo + (RL.xp(j) - MyG.Xmin) * msx) 'x position of number
                        yi = CInt(Yo + (MyG.Ymax - RL.yp(j)) * msy)
                        Call Draw_Arrow_FromTo(g, xf, yf, xi, yi, Math.Round(val(j, MyN), 3), False, DrawColor, MyFont, MyBrushF)
                        cnt = 0
                    End If
                Next j

                ' The closing arrow is always drawn at the last point, which may repeat a
                ' tenth-point arrow.
                j = RL.np  'print last value
                xi = CInt(Xo + (RL.xp(j) - MyG.Xmin) * msx) 'x position of presure bulbs
                yi = CInt(Yo + (MyG.Ymax - RL.yp(j)) * msy)
                Call Draw_Arrow_FromTo(g, xf, yf, xi, yi, Math.Round(val(j, MyN), 3), False, DrawColor, MyFont, MyBrushF)

            Catch e As Exception
            End Try
            ' Labels are handled in their own Try, so an error in the outline pass does not
            ' suppress them, and an error here is discarded.
            If SHOW_MinMax = True Then
                Try
                    ' Passes the same scale, origin and angle so the labels line up with the
                    ' outline drawn above.
                    Draw_MinMaxVals_RT_Line(g, MyN, RL, val, MyG, SCLDraw, Xo, Yo, True, MyI, BETA, MyI.UnitFy)
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub


#End Region



#End Region


End Module
End Namespace
