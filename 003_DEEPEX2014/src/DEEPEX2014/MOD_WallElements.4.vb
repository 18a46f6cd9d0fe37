' Renders one wall element of a 2D section view onto a GDI+ Graphics surface, mapping model
' coordinates to pixels with the GraphSetting origin offsets, scales and extents. The wall record
' is taken from MyWW at the index WallProperty(MyN) gives, and IsActive(MyN) decides between a
' filled body with details and a dashed gray outline only. When ReverseY is set, an inclined wall
' is drawn as a rotated polygon and nothing else. Otherwise the wall is drawn as one rectangle, or
' two when a pile offset applies, followed by the detail its wall type selects: reinforcement
' through MOD_RT_WALL.Draw_Reinforcement, a steel beam, or corrugated sheeting through
' DrawDeepEX2D. Regardless of ReverseY, slave elements under the no-tension option then get green
' dashed face lines, and the pen and brushes are disposed at the end.
Imports System.Drawing.Drawing2D

Namespace DEEPEX2014
Partial Module MOD_WallElements

    Partial Class WallElement

        'Active/unactive elements (through the WallID)

        ' 0  Constant
        '-1  AtTheLeft
        ' 1  AtTheRight
        ' 2  Left and Right

        Sub Draw(ByRef g As Graphics,
                 ByRef MyN As Integer,
                 ByRef MyWW() As Wall,
                 ByRef MyG As GraphSetting,
                 Xo As Double,
                 Yo As Double,
                 ByRef ShowTransparentB As Boolean,
                 ByRef TranLevel1 As Integer,
                 ByRef MyFont As Font,
                 ByRef DS As DesignSection
        )

            ' Clamp the wall index into MyWW's bounds so the MyWW(W) reads below stay in range:
            ' with MyWW(0 To 4), a property of 7 becomes 4 and -1 becomes 0.
            Dim W As Integer = WallProperty(MyN)
            W = Math.Min(W, MyWW.GetUpperBound(0))
            W = Math.Max(W, 0)

            Dim i As Integer
            Dim MyPen As New Pen(Color.Black)

            ' An inactive element is drawn as a 1-pixel dashed dark-gray outline, and later
            ' branches skip fills and details for it; the black pen is disposed before it is
            ' replaced.
            If IsActive(MyN) = False Then
                MyPen.Dispose()
                MyPen = New Pen(Color.DarkGray, 1)
                MyPen.DashStyle = Drawing2D.DashStyle.Dash
            End If
            MyPen.Width = 1

            Dim X0, Y0, X1, Y1, Y2, Y3 As Integer
            ' MyBrush0 is reused for every fill: light gray for the body, then crimson and
            ' chocolate for a beam, and it is also passed to the corrugated sheeting routine.
            Dim MyBrush0 As New SolidBrush(Color.Black)
            Dim myBrush1 As New SolidBrush(Color.Black)

            Dim ScaleX, ScaleY As Double
            ScaleX = MyG.ScaleX
            ScaleY = MyG.ScaleY

            ' From here on, any runtime error, such as an index past the end of Diaphragm, RStop
            ' or Lslabsection, is skipped and execution continues at the next statement, so the
            ' paint keeps going.
            On Error Resume Next

            Dim dH, dL, MyY As Integer
            ' The alpha used for transparent drawing is never below
            ' MOD_DrawDeepEX2D.ShowTransparentMinWalls, even when the caller passes a lower
            ' TranLevel1.
            Dim TranspLevel As Double = Math.Max(MOD_DrawDeepEX2D.ShowTransparentMinWalls, TranLevel1)

            Dim XPile, NPile As Integer
            Dim UsePile As Boolean
            Dim dXPile As Double
            Dim IsCorrugated, IsShape2 As Boolean

            If MyG.ReverseY Then
                ' Y0 is the pixel row of Top and Y1 that of Top - L. For example, with Ymax = 0,
                ' Top = -2, L = 10, ScaleY = 20 and Yo = 30, Y0 = 70 and Y1 = 270, and dH below is
                ' 200.
                Y0 = CInt(Yo + (MyG.Ymax - Top) * ScaleY)
                Y1 = CInt(Yo + (MyG.Ymax - (Top - L)) * ScaleY)
                X0 = CInt(Xo + (X - MyG.Xmin) * ScaleX)
                dL = CInt(MyWW(W).W * ScaleX)
                dH = CInt(L * ScaleY)
                ' The rectangle is never narrower than 5 pixels, so a thin wall remains visible at
                ' small scales.
                dL = Math.Max(5, dL)
                MyBrush0.Color = Color.LightGray
                If ShowTransparentB Then
                    ' Transparency replaces only the alpha channel and keeps the RGB of the
                    ' current pen (black or dark gray) and of the light-gray brush.
                    MyPen.Color = Color.FromArgb(CInt(TranspLevel), MyPen.Color.R, MyPen.Color.G, MyPen.Color.B)
                    MyBrush0.Color = Color.FromArgb(CInt(TranspLevel), MyBrush0.Color.R, MyBrush0.Color.G, MyBrush0.Color.B)
                End If

                ' Only wall types 0 and 3 with UsePileOffset get a second copy shifted by
                ' PileOffset. NPile = 1 makes the loop below run twice, and otherwise it runs
                ' once.
                If MyWW(W).WallType = 0 Or MyWW(W).WallType = 3 Then
                    If MyWW(W).UsePileOffset Then
                        UsePile = True
                        NPile = 1
                        XPile = CInt(Xo + (X + MyWW(W).PileOffset - MyG.Xmin) * ScaleX)
                    End If
                End If

                Dim DrawBeam, DrawRebars, CircularRebars As Boolean
                Dim ConvU, tmp, Rbar, Xc, Xb, Xa As Double
                Dim jS, NS, iGray As Integer
                Dim jR As Integer

                ' An inclined wall is drawn as a four-corner polygon spanning X to X + W and Top
                ' to Bottom. It uses Bottom instead of Top - L.
                If DS.Staging(WallIndex).MyWall.WallIsInclined Then
                    Dim Xp(3), Yp(3) As Double
                    Xp(0) = X
                    Xp(1) = Xp(0) + MyWW(W).W
                    Xp(2) = Xp(1)
                    Xp(3) = Xp(0)
                    Yp(0) = Top
                    Yp(1) = Yp(0)
                    Yp(2) = Bottom
                    Yp(3) = Yp(2)
                    ' All four corners are rotated about the top-left corner (Xp(0), Yp(0)) by
                    ' BetaWall, which is passed through Mod_Math.RAD, before being mapped to
                    ' pixels.
                    Mod_Math.Rotate_CoordinatesMult(Xp, Yp, Xp(0), Yp(0), Mod_Math.RAD(DS.Staging(WallIndex).MyWall.BetaWall))
                    Dim PP(3) As PointF
                    For i = 0 To 3
                        PP(i).X = Xo + (Xp(i) - MyG.Xmin) * ScaleX
                        PP(i).Y = Yo + (MyG.Ymax - Yp(i)) * ScaleY
                    Next
                    Dim GP As New GraphicsPath
                    GP.AddPolygon(PP)
                    GP.CloseFigure()
                    ' Active inclined walls are filled and outlined, while inactive ones are
                    ' outlined only with the dashed pen.
                    If IsActive(MyN) Then
                        g.FillPath(MyBrush0, GP)
                        g.DrawPath(MyPen, GP)
                    Else
                        g.DrawPath(MyPen, GP)
                    End If
                    ' Resources are released before the early exit because this path returns
                    ' before the cleanup at the end. Inclined walls therefore get no pile copy,
                    ' reinforcement, beam, sheeting or no-tension lines.
                    GP.Dispose()
                    MyPen.Dispose()
                    MyBrush0.Dispose()
                    myBrush1.Dispose()
                    Exit Sub
                End If

                ' Type 12 (corrugated) gets no body rectangle when active, because the sheeting
                ' profile drawn later stands in for it. When inactive it still gets the dashed
                ' outline.
                If MyWW(W).WallType <> 12 Then
                    If IsActive(MyN) Then
                        g.FillRectangle(MyBrush0, X0, Y0, dL, dH)
                    End If
                    g.DrawRectangle(MyPen, X0, Y0, dL, dH)
                Else
                    If IsActive(MyN) = False Then
                        g.DrawRectangle(MyPen, X0, Y0, dL, dH)
                    End If
                End If

                ' Detail chosen per type: types 0, 2 and 3 draw a beam, or circular rebars instead
                ' when UseReinforcement is set. Type 4 always draws straight rebars, type 5 draws
                ' a beam, and type 12 draws corrugated sheeting. Types 1, 11, 7 and any other
                ' value draw no detail.
                DrawBeam = False
                DrawRebars = False
                CircularRebars = False
                Select Case MyWW(W).WallType
                    Case 0
                        DrawBeam = True
                        If MyWW(W).UseReinforcement Then
                            DrawBeam = False
                            DrawRebars = True
                            CircularRebars = True
                        End If
                    Case 1, 11
                    Case 2
                        DrawBeam = True
                        If MyWW(W).UseReinforcement Then
                            DrawBeam = False
                            DrawRebars = True
                            CircularRebars = True
                        End If
                    Case 3
                        DrawBeam = True
                        If MyWW(W).UseReinforcement Then
                            DrawBeam = False
                            DrawRebars = True
                            CircularRebars = True
                        End If
                    Case 4
                        DrawRebars = True
                        CircularRebars = False
                    Case 5
                        DrawBeam = True
                    Case 7
                    Case 12
                        IsCorrugated = True
                End Select

                ' ConvU is the divisor that brings reinforcement and beam dimensions into drawing
                ' units. It is 12 for UnitSystem below 2 and 1/ConvDX otherwise, so a cover of 3
                ' with ConvU = 12 becomes 0.25.
                ConvU = 12
                If DS.ProjectInfo.UnitSystem >= 2 Then
                    ConvU = 1 / DS.ProjectInfo.ConvDX
                End If
                ' Ytop and Ybot hold one vertical interval per diaphragm section, and their size
                ' follows Diaphragm's upper bound.
                NS = MyWW(W).Diaphragm.GetUpperBound(0)
                Dim Ytop(NS) As Double
                Dim Ybot(NS) As Double

                ' Pass kP = 0 draws the main wall. Pass kP = 1 runs only with a pile offset: it
                ' moves X0 and dXPile to the shifted copy and draws that rectangle first. dXPile
                ' then shifts every detail drawn in that pass.
                For kP As Integer = 0 To NPile
                    If kP = 1 And UsePile Then
                        X0 = XPile
                        dXPile = MyWW(W).PileOffset
                        If IsCorrugated = False Then
                            If IsActive(MyN) Then
                                g.FillRectangle(MyBrush0, XPile, Y0, dL, dH)
                            End If
                            g.DrawRectangle(MyPen, XPile, Y0, dL, dH)
                        Else
                            If IsActive(MyN) = False Then
                                g.DrawRectangle(MyPen, XPile, Y0, dL, dH)
                            End If
                        End If
                    End If

                    ' Inactive elements keep only their outlines, so all rebar, beam and sheeting
                    ' drawing is skipped.
                    If IsActive(MyN) = False Then Continue For

                    If DrawRebars Then
                        If CircularRebars = False Then
                            ' Straight (type 4) bars in stacked sections: each section starts
                            ' where the previous one ended and runs down by its Lslabsection
                            ' length, clamped at Top - L.
                            If MyWW(W).UseMultipleSlabs And MyWW(W).Diaphragm.GetUpperBound(0) > 0 Then
                                Ytop(0) = Top
                                Ybot(0) = Ytop(0) - MyWW(W).Lslabsection(0)
                                Ybot(0) = Math.Max(Ybot(0), Top - L)
                                For i = 1 To NS
                                    Ytop(i) = Ybot(i - 1)
                                    Ybot(i) = Ytop(i) - MyWW(W).Lslabsection(i)
                                    Ybot(i) = Math.Max(Ybot(i), Top - L)
                                    ' The last section is forced down to Top - L whatever its own
                                    ' length. With Top = 0, L = 10 and lengths 3, 3, 3, the
                                    ' intervals are 0 to -3, -3 to -6 and -6 to -10.
                                    If i = NS Then
                                        Ybot(i) = Top - L
                                    End If
                                Next
                                For jS = 0 To NS
                                    ' A section with zero height, which happens once the clamp at
                                    ' Top - L has been reached, draws nothing. Its gray step below
                                    ' still applies.
                                    If Ybot(jS) <> Ytop(jS) Then
                                        ' RStop bars are drawn along the left face and RSbot bars
                                        ' along the right face, with the end points and the two
                                        ' cover arguments swapped in sign between the faces.
                                        For jR = 0 To MyWW(W).Diaphragm(jS).RStop.GetUpperBound(0)
                                            MOD_RT_WALL.Draw_Reinforcement(g, MyG, MyWW(W).Diaphragm(jS).RStop(jR).R, X + dXPile, X + dXPile, Ybot(jS), Ytop(jS), MyWW(W).Diaphragm(jS).RStop(jR).C, -MyWW(W).Diaphragm(jS).RStop(0).C, MyWW(W).Diaphragm(jS).RStop(0).C, CInt(Xo), CInt(Yo), DS.ProjectInfo.UnitSystem, DS.ProjectInfo)
                                        Next
                                        For jR = 0 To MyWW(W).Diaphragm(jS).RSbot.GetUpperBound(0)
                                            MOD_RT_WALL.Draw_Reinforcement(g, MyG, MyWW(W).Diaphragm(jS).RSbot(jR).R, X + dXPile + MyWW(W).W, X + dXPile + MyWW(W).W, Ytop(jS), Ybot(jS), MyWW(W).Diaphragm(jS).RSbot(jR).C, MyWW(W).Diaphragm(jS).RStop(0).C, -MyWW(W).Diaphragm(jS).RStop(0).C, CInt(Xo), CInt(Yo), DS.ProjectInfo.UnitSystem, DS.ProjectInfo)
                                        Next
                                        ' Horizontal bars are drawn only when area, vertical
                                        ' spacing and horizontal spacing are all positive. They
                                        ' span from (C - R.D)/ConvU inside the left face to the
                                        ' same inset from the right face.
                                        If MyWW(W).Diaphragm(jS).Rv.Ast > 0 And MyWW(W).Diaphragm(jS).Sv > 0 And MyWW(W).Diaphragm(jS).Sh > 0 Then
                                            Xa = X + dXPile + (MyWW(W).Diaphragm(jS).RStop(0).C - MyWW(W).Diaphragm(jS).RStop(0).R.D) / ConvU
                                            Xb = X + dXPile + MyWW(W).W - (MyWW(W).Diaphragm(jS).RSbot(0).C - MyWW(W).Diaphragm(jS).RSbot(0).R.D) / ConvU
                                            X0 = CInt(Xo + (Xa - MyG.Xmin) * ScaleX)
                                            X1 = CInt(Xo + (Xb - MyG.Xmin) * ScaleX)
                                            tmp = MyWW(W).Diaphragm(jS).Rv.D * ScaleY / ConvU
                                            ' tmp is the bar diameter in pixels. Bars thinner than
                                            ' half a pixel are not drawn, and drawn lines are at
                                            ' least 1 pixel wide.
                                            If tmp >= 0.5 Then
                                                MyPen.Width = Math.Max(tmp, 1)
                                                ' Xb is reused here as the elevation counter,
                                                ' stepping down by Sv/ConvU from the section top to
                                                ' its bottom, with one line per step.
                                                For Xb = Ytop(jS) To Ybot(jS) Step -MyWW(W).Diaphragm(jS).Sv / ConvU
                                                    Y1 = CInt(Yo + (MyG.Ymax - Xb) * ScaleY)
                                                    g.DrawLine(MyPen, X0, Y1, X1, Y1)
                                                Next
                                            End If
                                        End If
                                    End If
                                    ' The pen gets lighter after each section, so section 0 uses
                                    ' the original pen, section 1 uses gray 25, section 2 uses
                                    ' gray 50, and so on. The level is capped at 255 from section
                                    ' 10 on, and alpha is kept.
                                    iGray = (jS + 1) * 25
                                    iGray = Math.Min(iGray, 255)
                                    MyPen.Color = Color.FromArgb(MyPen.Color.A, iGray, iGray, iGray)
                                Next
                            Else
                                ' Single-section case: only Diaphragm(0) is used, and its bars run
                                ' over the full height from Top - L to Top.
                                For jR = 0 To MyWW(W).Diaphragm(0).RStop.GetUpperBound(0)
                                    MOD_RT_WALL.Draw_Reinforcement(g, MyG, MyWW(W).Diaphragm(0).RStop(jR).R, X + dXPile, X + dXPile, Top - L, Top, MyWW(W).Diaphragm(0).RStop(jR).C, -MyWW(W).Diaphragm(0).RStop(jR).C, MyWW(W).Diaphragm(0).RStop(0).C, CInt(Xo), CInt(Yo), DS.ProjectInfo.UnitSystem, DS.ProjectInfo)
                                Next
                                For jR = 0 To MyWW(W).Diaphragm(0).RSbot.GetUpperBound(0)
                                    MOD_RT_WALL.Draw_Reinforcement(g, MyG, MyWW(W).Diaphragm(0).RSbot(jR).R, X + dXPile + MyWW(W).W, X + dXPile + MyWW(W).W, Top, Top - L, MyWW(W).Diaphragm(0).RSbot(jR).C, MyWW(W).Diaphragm(0).RStop(0).C, -MyWW(W).Diaphragm(0).RStop(0).C, CInt(Xo), CInt(Yo), DS.ProjectInfo.UnitSystem, DS.ProjectInfo)
                                Next
                                If MyWW(W).Diaphragm(0).Rv.Ast > 0 And MyWW(W).Diaphragm(0).Sv > 0 And MyWW(W).Diaphragm(0).Sh > 0 Then
                                    Xa = X + dXPile + (MyWW(W).Diaphragm(0).RStop(0).C - MyWW(W).Diaphragm(0).RStop(0).R.D) / ConvU
                                    Xb = X + dXPile + MyWW(W).W - (MyWW(W).Diaphragm(0).RSbot(0).C - MyWW(W).Diaphragm(0).RSbot(0).R.D) / ConvU
                                    X0 = CInt(Xo + (Xa - MyG.Xmin) * ScaleX)
                                    X1 = CInt(Xo + (Xb - MyG.Xmin) * ScaleX)
                                    tmp = MyWW(W).Diaphragm(0).Rv.D * ScaleY / ConvU
                                    If tmp >= 0.5 Then
                                        MyPen.Width = Math.Max(tmp, 1)
                                        ' The first horizontal bar sits half a spacing below Top.
                                        ' With Sv = 6 and ConvU = 12, lines fall at Top - 0.25,
                                        ' Top - 0.75, and so on, down to Top - L.
                                        For Xb = Top - 0.5 * MyWW(W).Diaphragm(0).Sv / ConvU To Top - L Step -MyWW(W).Diaphragm(0).Sv / ConvU
                                            Y1 = CInt(Yo + (MyG.Ymax - Xb) * ScaleY)
                                            g.DrawLine(MyPen, X0, Y1, X1, Y1)
                                        Next
                                    End If
                                End If
                            End If
                        Else
                            ' Circular-bar sections are stacked as in the straight case, but here
                            ' the last section is not forced to Top - L: it ends where its own
                            ' length runs out, or at the clamp.
                            If MyWW(W).UseMultipleSlabs And MyWW(W).Diaphragm.GetUpperBound(0) > 0 Then
                                NS = MyWW(W).Diaphragm.GetUpperBound(0)
                                Ytop(0) = Top
                                Ybot(0) = Ytop(0) - MyWW(W).Lslabsection(0)
                                Ybot(0) = Math.Max(Ybot(0), Top - L)
                                For i = 1 To NS
                                    Ytop(i) = Ybot(i - 1)
                                    Ybot(i) = Ytop(i) - MyWW(W).Lslabsection(i)
                                    Ybot(i) = Math.Max(Ybot(i), Top - L)
                                Next
                                For jS = 0 To NS
                                    If Ybot(jS) <> Ytop(jS) Then
                                        ' Both face bars use RStop(0), and RSbot is read only for
                                        ' the hoop inset below.
                                        MOD_RT_WALL.Draw_Reinforcement(g, MyG, MyWW(W).Diaphragm(jS).RStop(0).R, X + dXPile, X + dXPile, Ybot(jS), Ytop(jS), MyWW(W).Diaphragm(jS).RStop(0).C, -MyWW(W).Diaphragm(jS).RStop(0).C, MyWW(W).Diaphragm(jS).RStop(0).C, CInt(Xo), CInt(Yo), DS.ProjectInfo.UnitSystem, DS.ProjectInfo)
                                        MOD_RT_WALL.Draw_Reinforcement(g, MyG, MyWW(W).Diaphragm(jS).RStop(0).R, X + dXPile + MyWW(W).W, X + dXPile + MyWW(W).W, Ytop(jS), Ybot(jS), MyWW(W).Diaphragm(jS).RStop(0).C, MyWW(W).Diaphragm(jS).RStop(0).C, -MyWW(W).Diaphragm(jS).RStop(0).C, CInt(Xo), CInt(Yo), DS.ProjectInfo.UnitSystem, DS.ProjectInfo)
                                        ' N bars around the circle are drawn in elevation at angle
                                        ' steps of 2π/N. The bars at angles 0 and π are the two
                                        ' face bars already drawn.
                                        tmp = 2 * Math.PI / MyWW(W).Diaphragm(jS).RStop(0).N
                                        Xc = X + dXPile + MyWW(W).W / 2
                                        Rbar = MyWW(W).W / 2 - MyWW(W).Diaphragm(jS).RStop(0).C / ConvU
                                        ' Each interior bar is projected onto the section plane at
                                        ' Xc - Rbar·cos(angle). With N = 8 the step is π/4, giving
                                        ' bars at Xc - 0.707·Rbar, Xc and Xc + 0.707·Rbar.
                                        For Xb = tmp To Math.PI - tmp Step tmp
                                            Xa = Xc - Rbar * Math.Cos(Xb)
                                            MOD_RT_WALL.Draw_Reinforcement(g, MyG, MyWW(W).Diaphragm(jS).RStop(0).R, Xa, Xa, Ybot(jS), Ytop(jS), MyWW(W).Diaphragm(jS).RStop(0).C, -MyWW(W).Diaphragm(jS).RStop(0).C, MyWW(W).Diaphragm(jS).RStop(0).C, CInt(Xo), CInt(Yo), DS.ProjectInfo.UnitSystem, DS.ProjectInfo)
                                        Next
                                        ' Hoops are drawn as straight horizontal lines at spacing
                                        ' Sv, starting at the section top. They need a positive
                                        ' spacing, a positive diameter and at least half a pixel
                                        ' of thickness.
                                        If Not MyWW(W).Diaphragm(jS).IsSpiral Then
                                            If MyWW(W).Diaphragm(jS).Sv > 0 And MyWW(W).Diaphragm(jS).Rv.D > 0 Then
                                                Xa = X + dXPile + (MyWW(W).Diaphragm(jS).RStop(0).C - MyWW(W).Diaphragm(jS).RStop(0).R.D) / ConvU
                                                Xb = X + dXPile + MyWW(W).W - (MyWW(W).Diaphragm(jS).RSbot(0).C - MyWW(W).Diaphragm(jS).RSbot(0).R.D) / ConvU
                                                X0 = CInt(Xo + (Xa - MyG.Xmin) * ScaleX)
                                                X1 = CInt(Xo + (Xb - MyG.Xmin) * ScaleX)
                                                tmp = MyWW(W).Diaphragm(jS).Rv.D * ScaleY / ConvU
                                                If tmp >= 0.5 Then
                                                    MyPen.Width = Math.Max(tmp, 1)
                                                    For Xb = Ytop(jS) To Ybot(jS) Step -MyWW(W).Diaphragm(jS).Sv / ConvU
                                                        Y1 = CInt(Yo + (MyG.Ymax - Xb) * ScaleY)
                                                        g.DrawLine(MyPen, X0, Y1, X1, Y1)
                                                    Next
                                                End If
                                            End If
                                        Else
                                            ' A spiral with no spacing, or thinner than half a
                                            ' pixel, is not drawn for this section.
                                            If MyWW(W).Diaphragm(jS).Sv > 0 Then
                                            tmp = MyWW(W).Diaphragm(jS).Rv.D * ScaleY / ConvU
                                            If tmp >= 0.5 Then
                                            Xa = X + dXPile + (MyWW(W).Diaphragm(jS).RStop(0).C - MyWW(W).Diaphragm(jS).RStop(0).R.D) / ConvU
                                            Xb = X + dXPile + MyWW(W).W - (MyWW(W).Diaphragm(jS).RSbot(0).C - MyWW(W).Diaphragm(jS).RSbot(0).R.D) / ConvU
                                            X0 = CInt(Xo + (Xa - MyG.Xmin) * ScaleX)
                                            X1 = CInt(Xo + (Xb - MyG.Xmin) * ScaleX)
                                            Dim dYs As Double = 0.5 * MyWW(W).Diaphragm(jS).Sv / ConvU
                                            ' A spiral is drawn as a zigzag. Each pitch goes from
                                            ' the left inset at Y1 to the right inset half a
                                            ' spacing lower (Y2), then back to the left a full
                                            ' spacing lower (Y3). The pen width is whatever was
                                            ' last set.
                                            For Xb = Ytop(jS) To Ybot(jS) Step -MyWW(W).Diaphragm(jS).Sv / ConvU
                                                Y1 = CInt(Yo + (MyG.Ymax - Xb) * ScaleY)
                                                Y2 = CInt(Yo + (MyG.Ymax - Xb + dYs) * ScaleY)
                                                Y3 = CInt(Yo + (MyG.Ymax - Xb + 2 * dYs) * ScaleY)
                                                g.DrawLine(MyPen, X0, Y1, X1, Y2)
                                                g.DrawLine(MyPen, X1, Y2, X0, Y3)
                                            Next
                                            End If
                                            End If
                                        End If
                                    End If
                                    MyPen.Color = Color.FromArgb(MyPen.Color.A, MyPen.Color.R, MyPen.Color.G, MyPen.Color.B)
                                Next
                            Else
                                ' Single-section circular case: the same face bars, interior
                                ' projected bars and hoops or spiral as above, but over the full
                                ' height Top - L to Top using Diaphragm(0).
                                MOD_RT_WALL.Draw_Reinforcement(g, MyG, MyWW(W).Diaphragm(0).RStop(0).R, X + dXPile, X + dXPile, Top - L, Top, MyWW(W).Diaphragm(0).RStop(0).C, -MyWW(W).Diaphragm(0).RStop(0).C, MyWW(W).Diaphragm(0).RStop(0).C, CInt(Xo), CInt(Yo), DS.ProjectInfo.UnitSystem, DS.ProjectInfo)
                                MOD_RT_WALL.Draw_Reinforcement(g, MyG, MyWW(W).Diaphragm(0).RStop(0).R, X + dXPile + MyWW(W).W, X + dXPile + MyWW(W).W, Top, Top - L, MyWW(W).Diaphragm(0).RStop(0).C, MyWW(W).Diaphragm(0).RStop(0).C, -MyWW(W).Diaphragm(0).RStop(0).C, CInt(Xo), CInt(Yo), DS.ProjectInfo.UnitSystem, DS.ProjectInfo)
                                tmp = 2 * Math.PI / MyWW(W).Diaphragm(0).RStop(0).N
                                Xc = X + dXPile + MyWW(W).W / 2
                                Rbar = MyWW(W).W / 2 - MyWW(W).Diaphragm(0).RStop(0).C / ConvU
                                For Xb = tmp To Math.PI - tmp Step tmp
                                    Xa = Xc - Rbar * Math.Cos(Xb)
                                    MOD_RT_WALL.Draw_Reinforcement(g, MyG, MyWW(W).Diaphragm(0).RStop(0).R, Xa, Xa, Top - L, Top, MyWW(W).Diaphragm(0).RStop(0).C, -MyWW(W).Diaphragm(0).RStop(0).C, MyWW(W).Diaphragm(0).RStop(0).C, CInt(Xo), CInt(Yo), DS.ProjectInfo.UnitSystem, DS.ProjectInfo)
                                Next
                                If Not MyWW(W).Diaphragm(0).IsSpiral Then
                                    If MyWW(W).Diaphragm(0).Sv > 0 And MyWW(W).Diaphragm(0).Rv.D > 0 Then
                                        Xa = X + dXPile + (MyWW(W).Diaphragm(0).RStop(0).C - MyWW(W).Diaphragm(0).RStop(0).R.D) / ConvU
                                        Xb = X + dXPile + MyWW(W).W - (MyWW(W).Diaphragm(0).RSbot(0).C - MyWW(W).Diaphragm(0).RSbot(0).R.D) / ConvU
                                        X0 = CInt(Xo + (Xa - MyG.Xmin) * ScaleX)
                                        X1 = CInt(Xo + (Xb - MyG.Xmin) * ScaleX)
                                        tmp = MyWW(W).Diaphragm(0).Rv.D * ScaleY / ConvU
                                        If tmp >= 0.5 Then
                                            MyPen.Width = Math.Max(tmp, 1)
                                            For Xb = Top - 0.5 * MyWW(W).Diaphragm(0).Sv / ConvU To Top - L Step -MyWW(W).Diaphragm(0).Sv / ConvU
                                                Y1 = CInt(Yo + (MyG.Ymax - Xb) * ScaleY)
                                                g.DrawLine(MyPen, X0, Y1, X1, Y1)
                                            Next
                                        End If
                                    End If
                                Else
                                    ' Single-section spiral: it needs a positive spacing and a
                                    ' pixel thickness of at least 0.5. The zigzag starts half a
                                    ' spacing below Top, as the hoops do.
                                    If Not (MyWW(W).Diaphragm(0).Sv <= 0) Then
                                        tmp = MyWW(W).Diaphragm(0).Rv.D * ScaleY / ConvU
                                        If Not (tmp < 0.5) Then
                                            Xa = X + dXPile + (MyWW(W).Diaphragm(0).RStop(0).C - MyWW(W).Diaphragm(0).RStop(0).R.D) / ConvU
                                            Xb = X + dXPile + MyWW(W).W - (MyWW(W).Diaphragm(0).RSbot(0).C - MyWW(W).Diaphragm(0).RSbot(0).R.D) / ConvU
                                            X0 = CInt(Xo + (Xa - MyG.Xmin) * ScaleX)
                                            X1 = CInt(Xo + (Xb - MyG.Xmin) * ScaleX)
                                            Dim dYs As Double = 0.5 * MyWW(W).Diaphragm(0).Sv / ConvU
                                            For Xb = Top - 0.5 * MyWW(W).Diaphragm(0).Sv / ConvU To Top - L Step -MyWW(W).Diaphragm(0).Sv / ConvU
                                                Y1 = CInt(Yo + (MyG.Ymax - Xb) * ScaleY)
                                                Y2 = CInt(Yo + (MyG.Ymax - Xb + dYs) * ScaleY)
                                                Y3 = CInt(Yo + (MyG.Ymax - Xb + 2 * dYs) * ScaleY)
                                                g.DrawLine(MyPen, X0, Y1, X1, Y2)
                                                g.DrawLine(MyPen, X1, Y2, X0, Y3)
                                            Next
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' The beam is centered in the wall. Xa is its outer left edge (D/2 from the
                    ' center), Xb is the inner edge of the left flange (D/2 - tf), and dL becomes
                    ' the full beam depth in pixels.
                    If DrawBeam Then
                        Xc = X + dXPile + MyWW(W).W / 2
                        Xa = Xc - MyWW(W).Beam.D * 0.5 / ConvU
                        Xb = Xc - (MyWW(W).Beam.D * 0.5 - MyWW(W).Beam.tf) / ConvU
                        dL = CInt(MyWW(W).Beam.D * ScaleX / ConvU)
                        X0 = CInt(Xo + (Xa - MyG.Xmin) * ScaleX)
                        MyBrush0.Color = Color.Crimson
                        If ShowTransparentB Then
                            MyBrush0.Color = Color.FromArgb(CInt(TranspLevel), MyBrush0.Color.R, MyBrush0.Color.G, MyBrush0.Color.B)
                        End If
                        ' The full depth is filled crimson over the wall height, and beams 2
                        ' pixels wide or narrower are skipped.
                        If dL > 2 Then
                            g.FillRectangle(MyBrush0, X0, Y0, dL, dH)
                        End If
                        ' Y2 holds a pixel X here, the left edge of the region between the
                        ' flanges.
                        Y2 = CInt(Xo + (Xb - MyG.Xmin) * ScaleX)
                        ' The chocolate fill covers D - 2·tf, which leaves crimson strips tf wide
                        ' at each side. For example, with D = 12, tf = 1, ConvU = 12 and ScaleX =
                        ' 50, the outer width is 50 pixels and the inner about 42.
                        dL = CInt((MyWW(W).Beam.D - 2 * MyWW(W).Beam.tf) * ScaleX / ConvU)
                        If Y2 > X0 And dL > 2 Then
                            MyBrush0.Color = Color.Chocolate
                            If ShowTransparentB Then
                                MyBrush0.Color = Color.FromArgb(CInt(TranspLevel), MyBrush0.Color.R, MyBrush0.Color.G, MyBrush0.Color.B)
                            End If
                            g.FillRectangle(MyBrush0, Y2, Y0, dL, dH)
                        End If
                    End If

                    ' Corrugated sheeting repeats a section profile every CorrugatedSheet.b·ConvDX
                    ' of depth, going from Top down to Bottom. ShapeType 2 selects the alternate
                    ' profile through IsShape2.
                    If IsCorrugated Then
                        Dim dYc As Double = MyWW(W).CorrugatedSheet.b * DS.ProjectInfo.ConvDX
                        If DS.ShapeType = 2 Then
                            IsShape2 = True
                        End If
                        For Yc As Double = Top To Bottom Step -dYc
                            MyY = CInt(Yo + (MyG.Ymax - Yc) * ScaleY)
                            ' X0 and dL are still the wall rectangle's left pixel and width here
                            ' (or the pile copy's X0 on the second pass), because no beam is drawn
                            ' for type 12.
                            MOD_DrawDeepEX2D.DrawDeepEX2D.DrawCorrugatedSheetingSection(g, X0, MyY, MyWW(W).CorrugatedSheet, ScaleX / ConvU, ScaleY / ConvU, IsShape2, MyPen, MyBrush0, 5, dL)
                        Next
                    End If
                Next
            End If

            ' This block runs for every wall, whether or not ReverseY is set, and marks active
            ' slave elements under the no-tension option.
            If DS.OptionNoTension Then
                If IsSlave And IsActive(MyN) Then
                    MyPen.Color = Color.LightGreen
                    MyPen.DashStyle = DashStyle.Dash
                    ' The geometry is recomputed because X0, Y1, Y2 and dL may have been
                    ' overwritten by the rebar and beam drawing above.
                    Y0 = CInt(Yo + (MyG.Ymax - Top) * ScaleY)
                    Y1 = CInt(Yo + (MyG.Ymax - (Top - L)) * ScaleY)
                    X0 = CInt(Xo + (X - MyG.Xmin) * ScaleX)
                    dL = CInt(MyWW(W).W * ScaleX)
                    dH = CInt(L * ScaleY)
                    dL = Math.Max(5, dL)
                    Y2 = X0 + dL
                    ' PositionOption -1 draws a line on the right face only (Y2 = X0 + dL), 1
                    ' draws one on the left face only, and 0, 2 and 3 draw both. Any other value
                    ' draws nothing.
                    Select Case PositionOption
                        Case -1
                            g.DrawLine(MyPen, Y2, Y0, Y2, Y1)
                        Case 1
                            g.DrawLine(MyPen, X0, Y0, X0, Y1)
                        Case 0, 2, 3
                            g.DrawLine(MyPen, X0, Y0, X0, Y1)
                            g.DrawLine(MyPen, Y2, Y0, Y2, Y1)
                    End Select
                End If
            End If
            ' The pen and both brushes are created in this method and released here on the normal
            ' exit path.
            MyPen.Dispose()
            MyBrush0.Dispose()
            myBrush1.Dispose()
        End Sub

    End Class

End Module
End Namespace
