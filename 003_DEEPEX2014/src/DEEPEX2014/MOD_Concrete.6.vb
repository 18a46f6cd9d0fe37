' Draws concrete slab and T-section cross sections with GDI+. Each section outline is built as
' vertices in a local frame centred on the origin, with X running through the depth H and Y across
' the width. The vertices are rotated about that centre when THETA is non-zero, then scaled and
' shifted to the screen point Xo, Yo. The outline is filled and stroked, and then the
' reinforcement is drawn. The horizontal and vertical placement helpers repeat the same rotate,
' scale and shift for each bar and finish in Draw_Rebar. The two GeneratePath routines only add
' the rectangular outline to a path the caller owns.
Imports DeepEx2014
Imports DeepEx2014.MOD_ConcreteSections
Imports System.Drawing.Drawing2D
Namespace DEEPEX2014
Partial Module MOD_Concrete


    ''' <summary>
    ''' Draws a rectangular slab section whose X and Y screen scales can differ, then its top and
    ''' bottom bar sets, each spread evenly across Bf. Bars are sized with SCLX only, so with
    ''' unequal scales a bar circle does not stretch the way the concrete does.
    ''' </summary>
    Public Sub Draw_SlabSectionDistortedScale(ByRef g As Graphics, ByRef S As ConcreteSection, ByRef THETA As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCLX As Double, ByRef SCLY As Double, ByRef Fcolor As Color, ByRef Lcolor As Color, ByRef UseDashB As Boolean, ByRef MyI As ProjectInformation)
        Dim X1, Y1, X2, Y2, X3, y3 As Integer
        Dim BFWX(3) As Integer
        Dim BFWY(3) As Integer
        Dim i, BdimX, BdimY As Integer
        Dim dy, yr As Double


        ' The brush, pen and path exist only for the outline and are disposed right after the fill
        ' and stroke, before any bars are drawn.
        Dim Fb As New SolidBrush(Fcolor)
        Dim Fr As New Pen(Lcolor)
        If UseDashB Then Fr.DashStyle = Drawing2D.DashStyle.Dash
        Dim grp As New Drawing2D.GraphicsPath
        Dim CONVTOFT As Double = 12
        If MyI.UnitSystem >= 2 Then CONVTOFT = MyI.ConvLD
        Dim ROTANG As Double
        Dim SCL As Double
        SCL = SCLX / CONVTOFT

        Dim XC(3), YC(3) As Double

        ' define vertices
        'top left
        XC(0) = -0.5 * S.H
        YC(0) = -0.5 * S.Bf

        'top right
        XC(1) = +0.5 * S.H
        YC(1) = YC(0)

        'bottom right
        XC(2) = XC(1)
        YC(2) = +0.5 * S.Bf

        'bottom left
        XC(3) = XC(0)
        YC(3) = YC(2)



        ' The rotation is about the local origin, so the section turns about its own centre before
        ' it is moved to Xo, Yo. For example, THETA = 90 gives ROTANG = π/2. ROTANG stays zero
        ' when THETA is zero, and the bar loops read it only under the same condition.
        If THETA <> 0 Then
            ROTANG = THETA * Math.PI / 180
            Mod_Math.Rotate_CoordinatesMult(XC, YC, 0, 0, ROTANG)
        End If
        'transform section
        i = 0
        ' Screen point = origin + local coordinate × axis scale. Storing the result in the Integer
        ' arrays rounds it to a whole pixel.
        BFWX(i) = Xo + XC(i) * SCLX
        BFWY(i) = Yo + YC(i) * SCLY

        BdimX = S.Bf * SCLX
        BdimY = S.H * SCLY
        X1 = BFWX(i)
        Y1 = BFWY(i)
        For i = 1 To 3
            BFWX(i) = Xo + XC(i) * SCLX
            BFWY(i) = Yo + YC(i) * SCLY
            grp.AddLine(X1, Y1, BFWX(i), BFWY(i))
            X1 = BFWX(i)
            Y1 = BFWY(i)
        Next i
        ' The last edge returns to vertex 0 so the path encloses the rectangle for FillPath.
        grp.AddLine(X1, Y1, BFWX(0), BFWY(0))
        g.FillPath(Fb, grp)
        g.DrawPath(Fr, grp)
        Fb.Dispose()
        Fr.Dispose()
        grp.Dispose()


        ' Each top set is spaced Bf/N apart, starting half a space in from the +Y edge. For
        ' example, Bf = 12 and N = 4 give dy = 3 and yr = 4.5, 1.5, -1.5, -4.5; the next value,
        ' -7.5, reaches -Bf/2 and ends the loop, so exactly N bars are drawn.
        For i = 0 To S.RStop.GetUpperBound(0)
            If S.RStop(i).N > 0 And S.Bf > 0 Then
                dy = S.Bf / S.RStop(i).N
                yr = 0.5 * S.Bf - 0.5 * dy
                ' draw reinforcement
                X3 = Xo - (S.H * 0.5 - S.RStop(i).C) * SCLX
                Do Until yr <= -0.5 * S.Bf
                    y3 = Yo + yr * SCLY
                    ' XC(0) and YC(0) are reused as scratch for the bar centre. This is only
                    ' possible because the outline path was already drawn from them. The rotated
                    ' values read back from them give the bar's screen point.
                    XC(0) = -(0.5 * S.H - S.RStop(i).C)
                    YC(0) = yr
                    If THETA <> 0 Then
                        Rotate_Coordinates(XC(0), YC(0), 0, 0, ROTANG)
                        X3 = Xo + XC(0) * SCLX
                        y3 = Yo + YC(0) * SCLY
                    End If
                    Draw_Rebar(g, S.RStop(i).R, X3, y3, SCLX, Color.Black)
                    yr = yr - dy
                Loop
            End If
        Next i
        ' Bottom sets mirror the top ones at +(H/2 - C), with the same spacing rule across Bf.
        For i = 0 To S.RSbot.GetUpperBound(0)
            If S.RSbot(i).N > 0 And S.Bf > 0 Then


                dy = S.Bf / S.RSbot(i).N
                yr = 0.5 * S.Bf - 0.5 * dy
                ' draw reinforcement

                X2 = (Xo + (S.H * 0.5 - S.RSbot(i).C) * SCLX)
                Do Until yr <= -0.5 * S.Bf
                    y3 = Yo + yr * SCLY
                    XC(0) = 0.5 * S.H - S.RSbot(i).C
                    YC(0) = yr
                    If THETA <> 0 Then
                        Rotate_Coordinates(XC(0), YC(0), 0, 0, ROTANG)
                        X2 = Xo + XC(0) * SCLX
                        y3 = Yo + YC(0) * SCLY
                    End If
                    Draw_Rebar(g, S.RSbot(i).R, X2, y3, SCLX, Color.Black)
                    yr = yr - dy
                Loop
            End If
        Next i

    End Sub

    ''' <summary>
    ''' Draws a T-section whose flange, Bf wide and Tf thick, sits on the -X side and whose web, Tw
    ''' wide, runs to +H/2. It then places the top and bottom bars, optional inner-flange bars, an
    ''' optional second web layer and optional web side bars. One scale, SCL, serves both axes and
    ''' the bar size.
    ''' </summary>
    Public Sub Draw_TSlabSection(ByRef g As Graphics, ByRef S As ConcreteSection, ByRef THETA As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCL As Double, ByRef Fcolor As Color, ByRef MyI As ProjectInformation)
        Dim X1 As Integer
        Dim y1 As Integer
        Dim BFWX(7) As Integer
        Dim BFWY(7) As Integer
        Dim i As Integer
        Dim BdimX As Integer
        Dim BdimY As Integer


        Dim Fb As New SolidBrush(Fcolor)
        Dim Fr As New Pen(Color.Black)
        Dim grp As New Drawing2D.GraphicsPath
        Dim CONVTOFT As Double = 12
        If MyI.UnitSystem >= 2 Then CONVTOFT = MyI.ConvLD
        Dim ROTANG As Double
        Dim SCLX As Double
        SCLX = SCL / CONVTOFT

        ' The eight vertices trace the T clockwise from the flange's top-left corner. Vertices 2/7
        ' and 3/6 are the flange-to-web re-entrant corners at X = -H/2 + Tf.
        Dim XC() As Double = New Double(7) {}
        Dim YC() As Double = New Double(7) {}

        ' define vertices

        'top left
        XC(0) = -0.5 * S.H
        YC(0) = -0.5 * S.Bf

        'top right
        XC(1) = XC(0)
        YC(1) = +0.5 * S.Bf

        'top right
        XC(2) = XC(1) + S.Tf
        YC(2) = YC(1)

        'bottom right
        XC(3) = XC(2)
        YC(3) = 0.5 * S.Tw

        'bottom right
        XC(4) = +0.5 * S.H
        YC(4) = YC(3)

        'bottom left
        XC(5) = XC(4)
        YC(5) = -0.5 * S.Tw

        'bottom left
        XC(6) = XC(3)
        YC(6) = YC(5)

        'bottom left
        XC(7) = XC(3)
        YC(7) = YC(0)

        If THETA <> 0 Then
            ROTANG = THETA * Math.PI / 180
            Mod_Math.Rotate_CoordinatesMult(XC, YC, 0, 0, ROTANG)
        End If


        'transform section
        i = 0
        ' Unlike the slab routine, X and Y both use SCL, so the T keeps its true proportions.
        BFWX(i) = Xo + XC(i) * SCL
        BFWY(i) = Yo + YC(i) * SCL

        BdimX = S.Bf * SCL
        BdimY = S.H * SCL
        X1 = BFWX(i)
        y1 = BFWY(i)
        For i = 1 To 7
            BFWX(i) = Xo + XC(i) * SCL
            BFWY(i) = Yo + YC(i) * SCL
            grp.AddLine(X1, y1, BFWX(i), BFWY(i))
            X1 = BFWX(i)
            y1 = BFWY(i)
        Next i
        grp.AddLine(X1, y1, BFWX(0), BFWY(0))
        g.FillPath(Fb, grp)
        g.DrawPath(Fr, grp)
        Fb.Dispose()
        Fr.Dispose()
        grp.Dispose()


        For i = 0 To S.RStop.GetUpperBound(0)

            ' Top sets sit at cover C inside the -H/2 face and span the full flange width Bf.
            DrawHorizontalReinforcementSet(g, S.RStop(i), -0.5 * S.H + S.RStop(i).C, S.Bf, Xo, Yo, THETA, ROTANG, SCL, 0, S.RStop(i).N)
        Next
        For i = 0 To S.RSbot.GetUpperBound(0)
            ' Bottom sets sit at cover C inside the +H/2 face and span only the web width Tw.
            DrawHorizontalReinforcementSet(g, S.RSbot(i), 0.5 * S.H - S.RSbot(i).C, S.Tw, Xo, Yo, THETA, ROTANG, SCL, 0, S.RSbot(i).N)
        Next
        ' Inner-flange bars lie just inside the underside of the flange, at depth Tf less the
        ' first top set's cover. Half of nBars goes on each overhang, and the Yinit offset shifts
        ' each row to one side of the web. An odd count is rounded when it is halved, because the
        ' Integer parameter takes a rounded Double.
        If S.Tsection_HasInnerFlangeReinf Then
            '1st row
            DrawHorizontalReinforcementLayer(g, S.Tsection_InnerFlange, -0.5 * S.H + S.Tf - S.RStop(0).C, (S.Bf - S.Tw) / 2 - S.RStop(0).C, Xo, Yo, THETA, ROTANG, SCL, S.Bf / 2 - S.Tw / 2 - S.RStop(0).C, S.Tsection_InnerFlange.nBars / 2)

            '2nd row
            DrawHorizontalReinforcementLayer(g, S.Tsection_InnerFlange, -0.5 * S.H + S.Tf - S.RStop(0).C, (S.Bf - S.Tw) / 2 - S.RStop(0).C, Xo, Yo, THETA, ROTANG, SCL, -S.Bf / 2 + S.Tw / 2 + S.RStop(0).C, S.Tsection_InnerFlange.nBars / 2)

        End If

        ' The second web layer is drawn only when there is a single bottom set. It is stepped
        ' inward from the bottom face by the cover and then by the Rv, bottom-bar and layer bar
        ' diameters.
        If S.RSbot.GetUpperBound(0) = 0 Then
            If S.Tsection_UseWeb2ndLayer Then
                DrawHorizontalReinforcementLayer(g, S.Tsection_Web2ndLayer, 0.5 * S.H - S.RSbot(0).C - S.Rv.D - S.RSbot(0).R.D - S.Tsection_Web2ndLayer.R.D, S.Tw, Xo, Yo, THETA, ROTANG, SCL, 0, S.Tsection_Web2ndLayer.nBars)
            End If
        End If
        'only for upper bar
        If S.Tsection_DefineSideBars And S.Tsection_RBspace > 0 Then
            ' Side bars run up both web faces, from the innermost bottom row (Yup) to the
            ' underside of the flange.
            Dim dZ As Double
            'evaluate space
            Dim Yup As Double
            dZ = S.H - S.Tf
            i = S.RSbot.GetUpperBound(0)
            ' Yup starts at the last bottom set's centre line. It moves inward to the second web
            ' layer's line when that layer is drawn.
            Yup = 0.5 * S.H - S.RSbot(i).C
            If i = 0 Then
                If S.Tsection_UseWeb2ndLayer Then
                    Yup = 0.5 * S.H - S.RSbot(0).C - S.Rv.D - S.RSbot(0).R.D - S.Tsection_Web2ndLayer.R.D
                End If
            End If
            ' dZ is the signed distance from Yup to the flange underside, which is negative here
            ' because the flange is on the -X side.
            dZ = -0.5 * S.H + S.Tf
            dZ = dZ - Yup
            'nBar
            Dim NBar As Integer

            ' Int floors toward negative infinity, so a negative quotient rounds away from zero
            ' before Abs. For example, H = 24, Tf = 6 and C = 2 give Yup = 10 and dZ = -16. With a
            ' spacing of 5, -3.2 becomes -4, so NBar = 4, and the drawn pitch becomes 16/3 rather
            ' than 5.
            NBar = Math.Abs(Int(dZ / S.Tsection_RBspace))
            'barlenght
            'firstbar

            DrawVerticalReinforcementAtSpace(g, S.Tsection_RBside, Yup, dZ, Xo, Yo, THETA, ROTANG, SCL, -S.Tw / 2 + S.RSbot(0).C, NBar)
            ' The two calls differ only in the lateral offset ±(Tw/2 - C). This puts one column of
            ' side bars on each web face, using the first bottom set's cover.
            DrawVerticalReinforcementAtSpace(g, S.Tsection_RBside, Yup, dZ, Xo, Yo, THETA, ROTANG, SCL, S.Tw / 2 - S.RSbot(0).C, NBar)


        End If
    End Sub

    ''' <summary>
    ''' Lays nBar bars of one set along Y at a fixed X = xDraw. The outer bars are at cover RS.C
    ''' from each edge of a width Twidth centred on Yinit. Nothing is drawn when nBar is outside
    ''' 1..199 or when the cover leaves no width.
    ''' </summary>
    Public Sub DrawHorizontalReinforcementSet(ByRef g As Graphics, ByRef RS As ReinforcementSet, ByRef xDraw As Double, ByRef Twidth As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef THETA As Double, ByRef THETArad As Double, ByRef SCL As Double, ByRef Yinit As Double, ByRef nBar As Integer)
        If nBar > 0 And Twidth - 2 * RS.C > 0 And nBar < 200 Then
            Dim dy As Double
            ' Spacing = clear width / (nBar - 1), so the end bars land on both cover lines. For
            ' example, Twidth = 12, C = 2 and nBar = 3 give dy = 4 and Y = -4, 0, 4. With nBar =
            ' 1, dy stays zero and the single bar sits at the starting edge, not the middle.
            If nBar > 1 Then dy = (Twidth - 2 * RS.C) / (nBar - 1)
            Dim YR As Double
            YR = -(0.5 * Twidth - RS.C) + Yinit

            Dim Xr, YY As Double
            Dim BarX As Integer
            Dim BarY As Integer
            ' The unrotated screen X is the same for every bar in the set, so it is computed once
            ' outside the loop.
            BarX = Xo + xDraw * SCL
            For i = 1 To nBar
                BarY = Yo + YR * SCL + (i - 1) * dy * SCL

                Xr = xDraw
                YY = YR + (i - 1) * dy

                ' With rotation, the local point (xDraw, Y) is turned about the section centre,
                ' and both screen coordinates are rebuilt from the rotated values.
                If THETA <> 0 Then
                    Rotate_Coordinates(Xr, YY, 0, 0, THETArad)
                    BarX = Xo + Xr * SCL
                    BarY = Yo + YY * SCL
                End If
                Draw_Rebar(g, RS.R, BarX, BarY, SCL, Color.Black)

            Next


        End If

    End Sub

    ''' <summary>
    ''' Follows the same placement rule as DrawHorizontalReinforcementSet, but for a
    ''' ReinforcementLayer, whose cover field is c.
    ''' </summary>
    Public Sub DrawHorizontalReinforcementLayer(ByRef g As Graphics, ByRef RS As ReinforcementLayer, ByRef xDraw As Double, ByRef Twidth As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef THETA As Double, ByRef THETArad As Double, ByRef SCL As Double, ByRef Yinit As Double, ByRef nBar As Integer)
        If nBar > 0 And Twidth - 2 * RS.c > 0 And nBar < 200 Then
            Dim dy As Double
            If nBar > 1 Then dy = (Twidth - 2 * RS.c) / (nBar - 1)
            Dim YR As Double
            YR = -(0.5 * Twidth - RS.c) + Yinit

            Dim Xr, YY As Double
            Dim BarX As Integer
            Dim BarY As Integer
            BarX = Xo + xDraw * SCL
            For i = 1 To nBar
                BarY = Yo + YR * SCL + (i - 1) * dy * SCL

                Xr = xDraw
                YY = YR + (i - 1) * dy

                If THETA <> 0 Then
                    Rotate_Coordinates(Xr, YY, 0, 0, THETArad)
                    BarX = Xo + Xr * SCL
                    BarY = Yo + YY * SCL
                End If
                Draw_Rebar(g, RS.R, BarX, BarY, SCL, Color.Black)

            Next


        End If

    End Sub

    ''' <summary>
    ''' Lays nBar bars along X, starting at xDraw and spanning the signed length Twidth, at a fixed
    ''' lateral Y = Yinit. A negative Twidth steps toward -X. The count limits match the horizontal
    ''' helpers.
    ''' </summary>
    Public Sub DrawVerticalReinforcementAtSpace(ByRef g As Graphics, ByRef RS As Rebar, ByRef xDraw As Double, ByRef Twidth As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef THETA As Double, ByRef THETArad As Double, ByRef SCL As Double, ByRef Yinit As Double, ByRef nBar As Integer)
        If nBar > 0 And Math.Abs(Twidth) > 0 And nBar < 200 Then
            'lenght
            Dim dy As Double
            ' The pitch is chosen so that the last bar lands exactly at xDraw + Twidth. For
            ' example, Twidth = -16 and nBar = 4 give dy = -16/3 and X = 10, 4.67, -0.67, -6.
            If nBar > 1 Then dy = Twidth / (nBar - 1)
            Dim YR As Double
            YR = Yinit

            Dim Xr, YY As Double
            Dim BarX As Integer
            Dim BarY As Integer

            BarX = Xo + xDraw * SCL

            For i = 1 To nBar

                BarY = YR
                YY = YR
                ' Each bar's local X is recomputed from the pitch. This overwrites the BarX and
                ' BarY set before the loop and at the top of each pass.
                Xr = xDraw + dy * (i - 1)
                BarX = Xo + Xr * SCL
                BarY = Yo + YR * SCL
                If THETA <> 0 Then
                    Rotate_Coordinates(Xr, YY, 0, 0, THETArad)
                    BarX = Xo + Xr * SCL
                    BarY = Yo + YY * SCL
                End If

                Draw_Rebar(g, RS, BarX, BarY, SCL, Color.Black)

            Next


        End If

    End Sub
    ''' <summary>
    ''' Draws the mirror-image T, with the web on the -X side and a flange Bf wide and Tf thick
    ''' ending at +H/2. The top bars therefore span Tw and the bottom bars span Bf. The bar
    ''' placement otherwise follows Draw_TSlabSection with the faces swapped.
    ''' </summary>
    Public Sub Draw_TSlabSectionReversed(ByRef g As Graphics, ByRef S As ConcreteSection, ByRef THETA As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCL As Double, ByRef Fcolor As Color, ByRef MyI As ProjectInformation)
        Dim X1 As Integer
        Dim y1 As Integer
        Dim BFWX(7) As Integer
        Dim BFWY(7) As Integer
        Dim i As Integer
        Dim BdimX As Integer
        Dim BdimY As Integer

        Dim Fb As New SolidBrush(Fcolor)
        Dim Fr As New Pen(Color.Black)
        Dim grp As New Drawing2D.GraphicsPath
        Dim CONVTOFT As Double = 12
        If MyI.UnitSystem >= 2 Then CONVTOFT = MyI.ConvLD
        Dim ROTANG As Double
        Dim SCLX As Double
        SCLX = SCL / CONVTOFT

        ' The vertices trace the web's top edge at -H/2, step out to the flange at X = H/2 - Tf,
        ' and run around the flange back to the web.
        Dim XC() As Double = New Double(7) {}
        Dim YC() As Double = New Double(7) {}

        ' define vertices

        'top left
        XC(0) = -0.5 * S.H
        YC(0) = -0.5 * S.Tw

        'top right
        XC(1) = XC(0)
        YC(1) = +0.5 * S.Tw

        'top right
        XC(2) = 0.5 * S.H - S.Tf
        YC(2) = YC(1)

        'bottom right
        XC(3) = XC(2)
        YC(3) = 0.5 * S.Bf

        'bottom right
        XC(4) = 0.5 * S.H
        YC(4) = YC(3)

        'bottom left
        XC(5) = XC(4)
        YC(5) = -0.5 * S.Bf

        'bottom left
        XC(6) = XC(3)
        YC(6) = YC(5)

        'bottom left
        XC(7) = XC(3)
        YC(7) = YC(0)

        If THETA <> 0 Then
            ROTANG = THETA * Math.PI / 180
            Mod_Math.Rotate_CoordinatesMult(XC, YC, 0, 0, ROTANG)
        End If


        'transform section
        i = 0
        BFWX(i) = Xo + XC(i) * SCL
        BFWY(i) = Yo + YC(i) * SCL

        BdimX = S.Bf * SCL
        BdimY = S.H * SCL
        X1 = BFWX(i)
        y1 = BFWY(i)
        For i = 1 To 7
            BFWX(i) = Xo + XC(i) * SCL
            BFWY(i) = Yo + YC(i) * SCL
            grp.AddLine(X1, y1, BFWX(i), BFWY(i))
            X1 = BFWX(i)
            y1 = BFWY(i)
        Next i
        grp.AddLine(X1, y1, BFWX(0), BFWY(0))
        g.FillPath(Fb, grp)
        g.DrawPath(Fr, grp)
        Fb.Dispose()
        Fr.Dispose()
        grp.Dispose()


        '' stopbar
        For i = 0 To S.RStop.GetUpperBound(0)

            ' Top sets are limited to the web width Tw, because the web is on the -H/2 side here.
            DrawHorizontalReinforcementSet(g, S.RStop(i), -0.5 * S.H + S.RStop(i).C, S.Tw, Xo, Yo, THETA, ROTANG, SCL, 0, S.RStop(i).N)

        Next i
        For i = 0 To S.RSbot.GetUpperBound(0)

            ' Bottom sets span the full flange width Bf at cover inside the +H/2 face.
            DrawHorizontalReinforcementSet(g, S.RSbot(i), 0.5 * S.H - S.RSbot(i).C, S.Bf, Xo, Yo, THETA, ROTANG, SCL, 0, S.RSbot(i).N)

        Next i

        ' Inner-flange bars sit just inside the flange's inner face at H/2 - Tf, offset by the
        ' first bottom set's cover. Half of nBars goes on each side of the web.
        If S.Tsection_HasInnerFlangeReinf Then
            '1st row
            DrawHorizontalReinforcementLayer(g, S.Tsection_InnerFlange, 0.5 * S.H - S.Tf + S.RSbot(0).C, (S.Bf - S.Tw) / 2 - S.RSbot(0).C, Xo, Yo, THETA, ROTANG, SCL, S.Bf / 2 - S.Tw / 2 - S.RSbot(0).C, S.Tsection_InnerFlange.nBars / 2)

            DrawHorizontalReinforcementLayer(g, S.Tsection_InnerFlange, 0.5 * S.H - S.Tf + S.RSbot(0).C, (S.Bf - S.Tw) / 2 - S.RSbot(0).C, Xo, Yo, THETA, ROTANG, SCL, -S.Bf / 2 + S.Tw / 2 + S.RSbot(0).C, S.Tsection_InnerFlange.nBars / 2)

        End If

        ' The second web layer is stepped in from the top face by the top cover, then by the Rv,
        ' top-bar and layer bar diameters.
        If S.RSbot.GetUpperBound(0) = 0 Then
            If S.Tsection_UseWeb2ndLayer Then
                DrawHorizontalReinforcementLayer(g, S.Tsection_Web2ndLayer, -0.5 * S.H + S.RStop(0).C + S.Rv.D + S.RStop(0).R.D + S.Tsection_Web2ndLayer.R.D, S.Tw, Xo, Yo, THETA, ROTANG, SCL, 0, S.Tsection_Web2ndLayer.nBars)
            End If
        End If
        'only for upper bar
        If S.Tsection_DefineSideBars And S.Tsection_RBspace > 0 Then
            Dim dZ As Double
            'evaluate space
            Dim Yup As Double
            dZ = S.H - S.Tf
            i = S.RSbot.GetUpperBound(0)
            ' Yup starts at the centre line of the last top set, unless it is replaced by the
            ' second layer's position just below.
            Yup = -0.5 * S.H + S.RStop(S.RStop.GetUpperBound(0)).C
            If i = 0 Then
                If S.Tsection_UseWeb2ndLayer Then
                    Yup = -0.5 * S.H + S.RStop(0).C + S.Rv.D + S.RStop(0).R.D + S.Tsection_Web2ndLayer.R.D
                End If
            End If
            ' Here dZ is positive, running from Yup toward the flange's inner face at H/2 - Tf.
            dZ = 0.5 * S.H - S.Tf
            dZ = dZ - Yup
            'nBar
            Dim NBar As Integer

            ' A positive quotient simply floors. For example, H = 24, Tf = 6 and C = 2 give Yup =
            ' -10 and dZ = 16. With a spacing of 5, 3.2 becomes 3 bars at X = -10, -2 and 6.
            NBar = Math.Abs(Int(dZ / S.Tsection_RBspace))
            'barlenght
            'firstbar

            DrawVerticalReinforcementAtSpace(g, S.Tsection_RBside, Yup, dZ, Xo, Yo, THETA, ROTANG, SCL, -S.Tw / 2 + S.RStop(0).C, NBar)
            DrawVerticalReinforcementAtSpace(g, S.Tsection_RBside, Yup, dZ, Xo, Yo, THETA, ROTANG, SCL, S.Tw / 2 - S.RStop(0).C, NBar)


        End If
    End Sub
    ''' <summary>
    ''' Adds the rectangular slab outline, rotated and scaled with one SCL for both axes, to a path
    ''' the caller supplies. Nothing is drawn or disposed here; filling or hit-testing the path is
    ''' left to the caller.
    ''' </summary>
    Public Sub GeneratePath_SlabSection(ByRef grp As Drawing2D.GraphicsPath, ByRef S As ConcreteSection, ByRef THETA As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCL As Double, ByRef MyI As ProjectInformation)
        Dim X1 As Integer
        Dim y1 As Integer
        Dim BFWX(3) As Integer
        Dim BFWY(3) As Integer
        Dim i As Integer
        Dim BdimX As Integer
        Dim BdimY As Integer

        Dim CONVTOFT As Double = 12
        If MyI.UnitSystem >= 2 Then CONVTOFT = MyI.ConvLD
        Dim ROTANG As Double
        Dim SCLX As Double
        SCLX = SCL / CONVTOFT

        Dim XC(3) As Double
        Dim YC(3) As Double
        ' define vertices
        'top left
        XC(0) = -0.5 * S.H
        YC(0) = -0.5 * S.Bf
        'top right
        XC(1) = 0.5 * S.H
        YC(1) = YC(0)
        'bottom right
        XC(2) = XC(1)
        YC(2) = +0.5 * S.Bf
        'bottom left
        XC(3) = XC(0)
        YC(3) = YC(2)
        If THETA <> 0 Then
            ROTANG = THETA * Math.PI / 180
            Mod_Math.Rotate_CoordinatesMult(XC, YC, 0, 0, ROTANG)
        End If
        'transform section
        i = 0
        BFWX(i) = Xo + XC(i) * SCL
        BFWY(i) = Yo + YC(i) * SCL
        BdimX = S.Bf * SCL
        BdimY = S.H * SCL
        X1 = BFWX(i)
        y1 = BFWY(i)
        For i = 1 To 3
            BFWX(i) = Xo + XC(i) * SCL
            BFWY(i) = Yo + YC(i) * SCL
            grp.AddLine(X1, y1, BFWX(i), BFWY(i))
            X1 = BFWX(i)
            y1 = BFWY(i)
        Next i
        ' The closing segment back to vertex 0 completes the figure without calling CloseFigure.
        grp.AddLine(X1, y1, BFWX(0), BFWY(0))
    End Sub
    ''' <summary>
    ''' Builds the same rectangular outline as GeneratePath_SlabSection, but with separate X and Y
    ''' screen scales, matching Draw_SlabSectionDistortedScale.
    ''' </summary>
    Public Sub GeneratePath_SlabSectionDistortedSlace(ByRef grp As Drawing2D.GraphicsPath, ByRef S As ConcreteSection, ByRef THETA As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCLX As Double, ByRef SCLY As Double, ByRef MyI As ProjectInformation)
        Dim X1 As Integer
        Dim y1 As Integer
        Dim BFWX(3) As Integer
        Dim BFWY(3) As Integer
        Dim i As Integer
        Dim BdimX As Integer
        Dim BdimY As Integer

        Dim CONVTOFT As Double = 12
        If MyI.UnitSystem >= 2 Then CONVTOFT = MyI.ConvLD
        Dim ROTANG As Double
        Dim SCL As Double
        SCL = SCLX / CONVTOFT

        Dim XC(3) As Double
        Dim YC(3) As Double
        ' define vertices
        'top left
        XC(0) = -0.5 * S.H
        YC(0) = -0.5 * S.Bf
        'top right
        XC(1) = 0.5 * S.H
        YC(1) = YC(0)
        'bottom right
        XC(2) = XC(1)
        YC(2) = +0.5 * S.Bf
        'bottom left
        XC(3) = XC(0)
        YC(3) = YC(2)
        If THETA <> 0 Then
            ROTANG = THETA * Math.PI / 180
            Mod_Math.Rotate_CoordinatesMult(XC, YC, 0, 0, ROTANG)
        End If
        'transform section
        i = 0
        BFWX(i) = Xo + XC(i) * SCLX
        BFWY(i) = Yo + YC(i) * SCLY
        BdimX = S.Bf * SCLX
        BdimY = S.H * SCLY
        X1 = BFWX(i)
        y1 = BFWY(i)
        For i = 1 To 3
            BFWX(i) = Xo + XC(i) * SCLX
            BFWY(i) = Yo + YC(i) * SCLY
            grp.AddLine(X1, y1, BFWX(i), BFWY(i))
            X1 = BFWX(i)
            y1 = BFWY(i)
        Next i
        grp.AddLine(X1, y1, BFWX(0), BFWY(0))
    End Sub
    ''' <summary>
    ''' Fills a circle of the rebar's scaled diameter centred on the given screen point.
    ''' </summary>
    Public Sub Draw_Rebar(ByRef g As Graphics, ByRef R As Rebar, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCL As Double, ByRef Fcolor As Color)
        Dim DDR As Double
        Dim DR As Integer
        ' The radius is rounded to whole pixels when it is stored in DR. For example, D = 0.5 and
        ' SCL = 3 give 0.75, which becomes 1.
        DDR = R.D * SCL / 2
        DR = DDR
        Dim Fb As New SolidBrush(Fcolor)
        ' Radii below one pixel are skipped entirely. For example, D = 0.25 and SCL = 3 give
        ' 0.375, which rounds to 0, so no bar is drawn at small zoom.
        If DR >= 1 Then g.FillEllipse(Fb, Xo - DR, Yo - DR, 2 * DR, 2 * DR)
        Fb.Dispose()
    End Sub


End Module
End Namespace
