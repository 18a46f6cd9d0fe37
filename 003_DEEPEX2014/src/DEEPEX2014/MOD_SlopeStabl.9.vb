' Converts slope-stability search settings, points and computed slip surfaces between unit
' systems, and draws slope-stability results: one slice's force polygon onto a graph control, and
' the search region and radius range onto a Graphics canvas. Conversion multiplies each stored
' length, stress or force by a factor from UnitConversion and, only when asked, then rounds it to
' that unit's digit count, so rounding always acts on converted values. The drawing routines map
' model coordinates to pixels with x' = Xo + (x − Xmin)·ScaleX and y' = Yo + (Ymax − y)·ScaleY,
' flipping y so higher elevations draw higher. DrawSlopeGrid and DrawSlopeCircleRegion derive the
' same anchor point, either the wall's X and Top plus the xL/yT offsets or the exact Xc/Yc, so the
' radius centre matches the grid's anchor corner.
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.Integration
Imports DEEPEX2014.MODsettings
Imports DEEPEX2014.MODGRAPHS
Imports System.Math

Namespace DEEPEX2014
Partial Module MOD_SlopeStabl

    ''' <summary>
    ''' Every field touched here is a length, including the AUTO_ bounds, so all take U.L. S is
    ''' changed in place, so calling this twice applies the factor twice.
    ''' </summary>
    Public Sub ModifyUnits_SlopeSearch(ByRef S As SlopeSearch, ByVal U As UnitConversion, ByVal DoRound As Boolean)

        S.DX *= U.L
        S.Rf_EL *= U.L
        S.Rf_StrP *= U.L
        S.Rs_FromBot *= U.L
        S.Rs_FromSub *= U.L
        S.xL *= U.L
        S.xR *= U.L
        S.yB *= U.L
        S.yT *= U.L
        S.L3D_Ymin *= U.L
        S.L3D_Yplus *= U.L
        S.rSingle *= U.L
        S.AUTO_DXi *= U.L
        S.AUTO_DYi *= U.L
        S.AUTO_XLmax *= U.L
        S.AUTO_XLmin *= U.L
        S.AUTO_XRmax *= U.L
        S.AUTO_XRmin *= U.L

        ' Rounding follows all multiplications; e.g. with rL = 2, a converted 4.9212 is stored as
        ' 4.92.
        If DoRound Then
            S.AUTO_DXi = Math.Round(S.AUTO_DXi, U.rL)
            S.AUTO_DYi = Math.Round(S.AUTO_DYi, U.rL)
            S.AUTO_XLmax = Math.Round(S.AUTO_XLmax, U.rL)
            S.AUTO_XLmin = Math.Round(S.AUTO_XLmin, U.rL)
            S.AUTO_XRmax = Math.Round(S.AUTO_XRmax, U.rL)
            S.AUTO_XRmin = Math.Round(S.AUTO_XRmin, U.rL)

            S.Rf_EL = Math.Round(S.Rf_EL, U.rL)
            S.Rf_StrP = Math.Round(S.Rf_StrP, U.rL)
            S.Rs_FromBot = Math.Round(S.Rs_FromBot, U.rL)
            S.Rs_FromSub = Math.Round(S.Rs_FromSub, U.rL)
            S.xL = Math.Round(S.xL, U.rL)
            S.xR = Math.Round(S.xR, U.rL)
            S.yB = Math.Round(S.yB, U.rL)
            S.yT = Math.Round(S.yT, U.rL)
            S.DX = Math.Round(S.DX, U.rL)
            S.L3D_Ymin = Math.Round(S.L3D_Ymin, U.rL)
            S.L3D_Yplus = Math.Round(S.L3D_Yplus, U.rL)
            S.rSingle = Math.Round(S.rSingle, U.rL)
        End If

    End Sub
    ''' <summary>
    ''' Both coordinates are lengths, converted and optionally rounded to U.rL digits.
    ''' </summary>
    Public Sub ModifyUnits_SlopePoint(ByRef S As SlopePoint, ByVal U As UnitConversion, ByVal DoRound As Boolean)
        S.X *= U.L
        S.Y *= U.L

        If DoRound Then
            S.X = Math.Round(S.X, U.rL)
            S.Y = Math.Round(S.Y, U.rL)
        End If


    End Sub
    ''' <summary>
    ''' Node arrays (xs, ys, xt, ytL, ytR, c, ut, ub) run 0..I1 from xs's upper bound, while
    ''' per-slice arrays (Wn, UtF, UlF, UlR, Tr, Nr, Qy, Qx, Ln) run only 0..I1−1; each array must
    ''' be at least that long or the loops throw.
    ''' </summary>
    Public Sub ModifyUnits_SlopeSurface(ByRef S As SlopeSurface, ByVal U As UnitConversion, ByVal DoRound As Boolean)

        Dim i As Integer
        Dim f As Double
        Dim I1 As Integer = S.xs.GetUpperBound(0)
        'Prepare snails's coordinates to display
        f = U.F / U.L

        ' c, ut and ub scale with the stress factor U.S, the coordinates with U.L.
        For i = 0 To I1
            S.xs(i) *= U.L
            S.ys(i) *= U.L
            S.xt(i) *= U.L
            S.ytL(i) *= U.L
            S.ytR(i) *= U.L
            S.c(i) *= U.S
            S.ut(i) *= U.S
            S.ub(i) *= U.S
        Next
        ' Slice forces are per unit length, so they scale by f = U.F/U.L; e.g. a force factor of 2
        ' and a length factor of 4 give f = 0.5.
        For i = 0 To I1 - 1
            S.Wn(i) *= f
            S.UtF(i) *= f
            S.UlF(i) *= f
            S.UlR(i) *= f
            S.Tr(i) *= f
            S.Nr(i) *= f

            S.Qy(i) *= f
            S.Qx(i) *= f
            ' Ln is a length per slice, so it takes U.L rather than f.
            S.Ln(i) *= U.L
        Next

        ' Each quantity rounds to the digit count of its own unit: rL, rS or rF.
        If DoRound Then
            For i = 0 To I1
                S.xs(i) = Math.Round(S.xs(i), U.rL)
                S.ys(i) = Math.Round(S.ys(i), U.rL)
                S.xt(i) = Math.Round(S.xt(i), U.rL)
                S.ytL(i) = Math.Round(S.ytL(i), U.rL)
                S.ytR(i) = Math.Round(S.ytR(i), U.rL)
                S.c(i) = Math.Round(S.c(i), U.rS)
                S.ut(i) = Math.Round(S.ut(i), U.rS)
                S.ub(i) = Math.Round(S.ub(i), U.rS)
            Next
            For i = 0 To I1 - 1
                S.Wn(i) = Math.Round(S.Wn(i), U.rF)
                S.UtF(i) = Math.Round(S.UtF(i), U.rF)
                S.UlF(i) = Math.Round(S.UlF(i), U.rF)
                S.UlR(i) = Math.Round(S.UlR(i), U.rF)
                S.Tr(i) = Math.Round(S.Tr(i), U.rF)
                S.Nr(i) = Math.Round(S.Nr(i), U.rF)
                S.Qy(i) = Math.Round(S.Qy(i), U.rF)
                S.Qx(i) = Math.Round(S.Qx(i), U.rF)
                S.Ln(i) = Math.Round(S.Ln(i), U.rL)
            Next
        End If

    End Sub
    ''' <summary>
    ''' Adds the Force Polygon of a given Slope Slice to the input graph
    ''' </summary>
    Public Sub GenerateSliceForcePolygon(ByRef graph As correlationControl.CorrelationValuePicker, ByRef S As SlopeSurface, ByRef nI As Integer, ByRef MyI As ProjectInformation)

        ' tempx/tempY hold one segment, index 0 the start and index 1 the end; each force after
        ' the weight starts where the previous one ended, so the vectors chain head to tail.
        Dim tempx(1) As Double, tempY(1) As Double
        Dim a As Double, alphaBot As Double

        Dim LB As String
        ' Legend unit is force per length, matching the U.F/U.L scaling in
        ' ModifyUnits_SlopeSurface.
        LB = " " + MyI.UnitF + "/" + MyI.UnitL

        ' a is taken from the slice's right top corner (xt(nI+1), ytR(nI+1)) to its left (xt(nI),
        ' ytL(nI)); slice nI lies between boundaries nI and nI+1, so node arrays and Pn/Tn need
        ' index nI+1.
        a = FindAnglefromX(S.xt(nI + 1), S.ytR(nI + 1), S.xt(nI), S.ytL(nI))
        alphaBot = S.an(nI)

        ' The weight is drawn downward from (0, Wn) to the origin; e.g. Wn = 50 gives a segment
        ' from (0, 50) to (0, 0), and the next vector starts at (0, 0).
        tempx(0) = 0
        tempY(0) = S.Wn(nI)
        tempx(1) = 0
        tempY(1) = 0
        Dim tmpGraph As New correlationControl.GraphCurve("Weight= " & Math.Round(S.Wn(nI), 3) & LB, Color.Violet, tempx, tempY)
        graph.addCurve(tmpGraph)

        ' Zero-valued forces are skipped, so no zero-length curve or legend entry appears and the
        ' next vector continues from the last drawn end.
        If S.PySUP(nI) <> 0 Then
            tempx(0) = tempx(1)
            tempY(0) = tempY(1)
            tempx(1) = tempx(0)
            tempY(1) = tempY(0) - S.PySUP(nI)
            tmpGraph = New correlationControl.GraphCurve("Support force Y at slice base= " & Math.Round(S.PySUP(nI), 3) & LB, Color.Violet, tempx, tempY)
            graph.addCurve(tmpGraph)
        End If

        If S.PxSUP(nI) <> 0 Then
            tempx(0) = tempx(1)
            tempY(0) = tempY(1)
            tempx(1) = tempx(0) - S.PxSUP(nI)
            tempY(1) = tempY(0)
            tmpGraph = New correlationControl.GraphCurve("Support Fx at slice base= " & Math.Round(S.PxSUP(nI), 3) & LB, Color.Violet, tempx, tempY)
            graph.addCurve(tmpGraph)
        End If


        If S.UtF(nI) <> 0 Then
            ' The top water force starts from the end of the previous segment. Its direction
            ' comes from the angle a of the slice top.
            tempx(0) = tempx(1)
            tempY(0) = tempY(1)
            ' With a = 0 the step is (0, −UtF), straight down; with a = π/2 it is (−UtF, 0).
            tempx(1) = tempx(0) - S.UtF(nI) * Sin(a)
            tempY(1) = tempY(0) - S.UtF(nI) * Cos(a)
            tmpGraph = New correlationControl.GraphCurve("Top water force= " & Math.Round(S.UtF(nI), 3) & LB, Color.Blue, tempx, tempY)
            graph.addCurve(tmpGraph)
        End If


        If S.UlR(nI) <> 0 Then
            tempx(0) = tempx(1)
            tempY(0) = tempY(1)
            tempx(1) = tempx(1) - S.UlR(nI)
            tempY(1) = tempY(0)
            tmpGraph = New correlationControl.GraphCurve("Right hor. water force= " & Math.Round(S.UlR(nI), 3) & LB, Color.LightBlue, tempx, tempY)
            graph.addCurve(tmpGraph)
        End If


        ' Right-side interslice forces at boundary nI+1 are drawn with negative signs and
        ' left-side ones at boundary nI with positive signs, so the pair points in opposite
        ' directions.
        If S.Pn(nI + 1) <> 0 Then
            tempx(0) = tempx(1)
            tempY(0) = tempY(1)
            tempx(1) = tempx(0) - S.Pn(nI + 1)
            tempY(1) = tempY(0)
            tmpGraph = New correlationControl.GraphCurve("Right hor. Interslice force= " & Math.Round(S.Pn(nI + 1), 3) & LB, Color.BurlyWood, tempx, tempY)
            graph.addCurve(tmpGraph)
        End If


        If S.Tn(nI + 1) <> 0 Then
            tempx(0) = tempx(1)
            tempY(0) = tempY(1)
            tempx(1) = tempx(0)
            tempY(1) = tempY(0) - S.Tn(nI + 1)
            tmpGraph = New correlationControl.GraphCurve("Right vertical Interslice Shear= " & Math.Round(S.Tn(nI + 1), 3) & LB, Color.BurlyWood, tempx, tempY)
            graph.addCurve(tmpGraph)
        End If

        ' The normal base reaction is drawn unconditionally, even when zero, along (sin an, cos
        ' an) of the base angle.
        tempx(0) = tempx(1)
        tempY(0) = tempY(1)
        tempx(1) = tempx(0) + S.Nr(nI) * Sin(S.an(nI))
        tempY(1) = tempY(0) + S.Nr(nI) * Cos(S.an(nI))

        tmpGraph = New correlationControl.GraphCurve("Normal slice reaction= " & Math.Round(S.Nr(nI), 3) & LB, Color.Brown, tempx, tempY)
        graph.addCurve(tmpGraph)


        If S.UlF(nI) <> 0 Then
            tempx(0) = tempx(1)
            tempY(0) = tempY(1)
            tempx(1) = tempx(0) + S.UlF(nI)
            tempY(1) = tempY(0)
            tmpGraph = New correlationControl.GraphCurve("Left hor. water force= " & Math.Round(S.UlF(nI), 3) & LB, Color.Cyan, tempx, tempY)
            graph.addCurve(tmpGraph)
        End If


        If S.Pn(nI) <> 0 Then
            tempx(0) = tempx(1)
            tempY(0) = tempY(1)
            tempx(1) = tempx(0) + S.Pn(nI)
            tempY(1) = tempY(0)
            tmpGraph = New correlationControl.GraphCurve("Left hor. Interslice force= " & Math.Round(S.Pn(nI), 3) & LB, Color.Brown, tempx, tempY)
            graph.addCurve(tmpGraph)
        End If


        If S.Tn(nI) <> 0 Then
            tempx(0) = tempx(1)
            tempY(0) = tempY(1)
            tempx(1) = tempx(0)
            tempY(1) = tempY(0) + S.Tn(nI)
            tmpGraph = New correlationControl.GraphCurve("Left vertical Interslice Shear= " & Math.Round(S.Tn(nI), 3) & LB, Color.BurlyWood, tempx, tempY)
            graph.addCurve(tmpGraph)
        End If


        tempx(0) = tempx(1)
        tempY(0) = tempY(1)
        ' The x step always takes the sign of DR_Side, while the y step flips with Tr's sign too;
        ' e.g. Tr = 10, alphaBot = 30°, DR_Side = −1 gives an x step of −8.66 and a y step of +5.
        tempx(1) = tempx(0) + Math.Abs(S.Tr(nI) * Cos(alphaBot)) * S.DR_Side
        'we need the abs, cause when DR_Side is negative, Tr is anyways positive
        tempY(1) = tempY(0) - S.Tr(nI) * Sin(alphaBot) * S.DR_Side

        tmpGraph = New correlationControl.GraphCurve("Bottom mobilized shear= " & Math.Round(S.Tr(nI), 3), Color.Red, tempx, tempY)
        graph.addCurve(tmpGraph)

        ' Unlike the other forces, the base water force is drawn only when positive, along the
        ' same direction as the normal reaction.
        If S.UbF(nI) > 0 Then
            tempx(0) = tempx(1)
            tempY(0) = tempY(1)
            tempx(1) = tempx(0) + S.UbF(nI) * Sin(alphaBot)
            tempY(1) = tempY(0) + S.UbF(nI) * Cos(alphaBot)

            tmpGraph = New correlationControl.GraphCurve("Bottom water force= " & Math.Round(S.UbF(nI), 3) & LB, Color.Blue, tempx, tempY)
            graph.addCurve(tmpGraph)
        End If

        'add on top surcharges
        If S.Qy(nI) <> 0 Then
            tempx(0) = tempx(1)
            tempY(0) = tempY(1)
            tempx(1) = tempx(0)
            tempY(1) = tempY(0) - S.Qy(nI)
            tmpGraph = New correlationControl.GraphCurve("Surcharge Z= " & Math.Round(S.Qy(nI), 3) & LB, Color.Orange, tempx, tempY)
            graph.addCurve(tmpGraph)
        End If
        If S.Qx(nI) <> 0 Then
            tempx(0) = tempx(1)
            tempY(0) = tempY(1)
            tempx(1) = tempx(0) + S.Qx(nI)
            tempY(1) = tempY(0)
            tmpGraph = New correlationControl.GraphCurve("Surcharge X= " & Math.Round(S.Qx(nI), 3) & LB, Color.Orange, tempx, tempY)
            graph.addCurve(tmpGraph)
        End If

        'add DeltaP for seismic vertical ends
        If S.DP(nI) <> 0 Then
            ' This segment runs horizontally from the current end back to x = 0, so its drawn
            ' length is the chain's remaining x offset, while its label shows DP.
            tempx(0) = tempx(1)
            tempY(0) = tempY(1)
            tempx(1) = 0
            tempY(1) = tempY(0)
            Dim tmpG As New correlationControl.GraphCurve("Delta Fx on Vertical ends= " & Math.Round(S.DP(nI), 3) & LB, Color.Green, tempx, tempY)
            graph.addCurve(tmpG)
        End If

        graph.XAxisTitle = "Horizontal Force" + LB
        graph.YAxisTitle = "Vertical Force" + LB
        ' alphaBot is in radians; e.g. 0.5236 shows as 30 deg.
        graph.GraphTitle = "Slope Stability Slice " & nI & ": Force Polygon, bot angle= " & Math.Round(alphaBot * 180 / Math.PI, 2) & "deg."
    End Sub

    ''' <summary>
    ''' Draws the search region as a rectangle subdivided into nX by nY cells, or, for a user
    ''' surface or single-radius method, a cross marker at the anchor corner. The outline or cross
    ''' goes into one GraphicsPath that is closed, stroked in dark blue and disposed at the end.
    ''' </summary>
    Public Sub DrawSlopeGrid(ByRef g As Graphics, ByRef SL As SlopeSearch, ByRef MyG As GraphSetting, MyI As ProjectInformation, ByVal Xo As Integer, ByVal Yo As Integer, ByRef DS As DesignSection, ByRef Windex As Integer, ByRef OptionShowCoord As Boolean, ByRef MyFont As Font, ByRef ShowSlopeAssumptionsB As Boolean, ByRef MyN As Integer)

        Dim SP As SlopePoint

        Dim tx(3) As Double
        Dim ty(3) As Double
        Dim xS(3) As Integer  'screen x
        Dim yS(3) As Integer  'screen y
        Dim i, j, k As Integer
        Dim pen As New Pen(Color.DarkBlue, 1)

        Dim xmin, ymin, xmax, ymax As Double
        Dim Scx As Double = MyG.ScaleX
        Dim Scy As Double = MyG.ScaleY
        Dim xDist, yDist As Double, mDist As Double

        Dim dx, dy, TReverse As Double

        Dim isExactCoord, isSingleRadius As Boolean
        isExactCoord = SlopeReturnUseExactCoord(SL.CenterSearchMethod, True)

        isSingleRadius = SlopeReturnUseSingleCenterRad(SL.CenterSearchMethod, False)
        'Set initial values

        If isExactCoord = False Then
            ' Bounds are offsets from the wall's X and top elevation in this stage, so the region
            ' moves with the wall.
            xmin = DS.Staging(Windex).MyWall.X + SL.xL
            xmax = DS.Staging(Windex).MyWall.X + SL.xR
            ymax = DS.Staging(Windex).MyWall.Top + SL.yT
            ymin = DS.Staging(Windex).MyWall.Top + SL.yB

            ' dx and dy project the diagonal length xDist along TReverse, which combines the
            ' diagonal's angle from FindAnglefromX with SL.Rotation converted to radians.
            TReverse = FindAnglefromX(xmax, ymin, xmin, ymax)
            TReverse = TReverse - 3 * Math.PI / 2 + SL.Rotation * Math.PI / 180       '270° - clockwise angle
            xDist = Math.Sqrt((xmax - xmin) ^ 2 + (ymin - ymax) ^ 2)
            dx = xDist * Math.Sin(TReverse)
            dy = -xDist * Math.Cos(TReverse)
        Else
            ' Exact coordinates: anchor (Xc, Yc), width DXX and height DZZ; ymin = Yc + DZZ, so a
            ' negative DZZ extends the region downward.
            xmin = SL.Xc
            xmax = xmin + SL.DXX
            ymax = SL.Yc
            ymin = ymax + SL.DZZ

            dy = ymin - ymax
            dx = xmax - xmin
        End If

        ' Corner 0 is the anchor, 1 is offset by dx along x, 3 by dy along y and 2 by both, so
        ' 0→1→2→3 traces a continuous outline.
        tx(0) = xmin
        ty(0) = ymax
        tx(1) = xmin + dx
        ty(1) = ty(0)
        tx(2) = tx(1)
        ty(2) = ymax + dy
        tx(3) = tx(0)
        ty(3) = ymax + dy


        ' Corner 0 is passed as the pivot, with −Rotation degrees converted to radians.
        TReverse = (-SL.Rotation) * Math.PI / 180
        Call Rotate_CoordinatesMult(tx, ty, tx(0), ty(0), TReverse)

        k = 0
        'Plot coordinates on screen

        Dim mPath As System.Drawing.Drawing2D.GraphicsPath
        Dim msg As String
        Dim xEnd, yEnd As Integer

        mPath = New Drawing2D.GraphicsPath()

        If SL.UseUserSurface = False AndAlso isSingleRadius = False Then

            ' Pixel mapping flips y: e.g. Xo = 50, Xmin = 0, Scx = 10 puts x = 2.5 at pixel 75; Yo
            ' = 20, Ymax = 10, Scy = 10 puts y = 7 at pixel 50.
            xS(k) = CInt(Xo + (tx(k) - MyG.Xmin) * Scx)
            yS(k) = CInt(Yo + (MyG.Ymax - ty(k)) * Scy)
            For k = 1 To 3
                xS(k) = CInt(Xo + (tx(k) - MyG.Xmin) * Scx)
                yS(k) = CInt(Yo + (MyG.Ymax - ty(k)) * Scy)
                Call mPath.AddLine(xS(k - 1), yS(k - 1), xS(k), yS(k))
            Next

            ' Lines start at points dividing edge 0→1 and run parallel to edge 0→3, giving nX−1
            ' interior lines; e.g. a 200-px edge with nX = 10 spaces them 20 px apart, while nX =
            ' 100 gives 2 px, fails the > 4 test and draws none.
            xDist = (xS(1) - xS(0)) / SL.nX
            yDist = (yS(1) - yS(0)) / SL.nX
            mDist = Math.Sqrt(xDist ^ 2 + yDist ^ 2)
            If mDist > 4 Then                 'too small and the system will crash
                For k = 1 To SL.nX - 1
                    i = CInt(xS(0) + xDist * k)
                    j = CInt(yS(0) + yDist * k)
                    xEnd = CInt(xS(3) + xDist * k)
                    yEnd = CInt(yS(3) + yDist * k)
                    g.DrawLine(Pens.LightGray, i, j, xEnd, yEnd)
                Next
            End If
            ' Same for the other direction: nY−1 lines parallel to edge 0→1.
            xDist = (xS(3) - xS(0)) / SL.nY
            yDist = (yS(3) - yS(0)) / SL.nY
            mDist = Math.Sqrt(xDist ^ 2 + yDist ^ 2)
            If mDist > 4 Then            'too small and the system will crash
                For k = 1 To SL.nY - 1
                    i = CInt(xS(0) + xDist * k)
                    j = CInt(yS(0) + yDist * k)
                    xEnd = CInt(xS(1) + xDist * k)
                    yEnd = CInt(yS(1) + yDist * k)
                    g.DrawLine(Pens.LightGray, i, j, xEnd, yEnd)
                Next
            End If

            'write coordinates
            If OptionShowCoord Then
                k = 0
                msg = "(" & Math.Round(tx(k), 3) & ", " & Math.Round(ty(k), 3) & ")"
                ' The label's measured width plus 10 px puts it left of corner 0, clear of the
                ' outline; corner 2's label goes 10 px to its right.
                i = g.MeasureString(msg, MyFont, 100).ToSize.Width
                i = i + 10
                g.DrawString(msg, MyFont, Brushes.Black, xS(k) - 1 * i, yS(k) - 5)
                k = 2
                msg = "(" & Math.Round(tx(k), 3) & ", " & Math.Round(ty(k), 3) & ")"
                g.DrawString(msg, MyFont, Brushes.Black, xS(k) + 10, yS(k) - 5)
            End If

        Else
            Dim BX As Integer = 5
            ' Twelve vertices trace a plus sign 2 px thick with arms reaching BX = 5 px from the
            ' centre; e.g. a centre at (100, 100) starts at (99, 99) then (99, 95).
            Dim pnts(11) As Point               'build a cross-shaped marker

            xS(k) = CInt(Xo + (tx(k) - MyG.Xmin) * Scx)
            yS(k) = CInt(Yo + (MyG.Ymax - ty(k)) * Scy)

            pnts(0).X = xS(k) - 1
            pnts(0).Y = yS(k) - 1
            pnts(1).X = xS(k) - 1
            pnts(1).Y = yS(k) - BX


            pnts(2).X = xS(k) + 1
            pnts(2).Y = pnts(1).Y

            pnts(3).X = pnts(2).X
            pnts(3).Y = pnts(0).Y

            pnts(4).X = xS(k) + BX
            pnts(4).Y = pnts(3).Y

            pnts(5).X = pnts(4).X
            pnts(5).Y = yS(k) + 1

            pnts(6).X = pnts(2).X
            pnts(6).Y = pnts(5).Y

            pnts(7).X = pnts(2).X
            pnts(7).Y = yS(k) + BX

            pnts(8).X = pnts(0).X
            pnts(8).Y = pnts(7).Y

            pnts(9).X = pnts(0).X
            pnts(9).Y = yS(k) + 1

            pnts(10).X = xS(k) - BX
            pnts(10).Y = pnts(9).Y

            pnts(11).X = pnts(10).X
            pnts(11).Y = pnts(0).Y

            mPath.AddLines(pnts)

            ' Coordinates and the assumptions block exclude each other; the assumptions block wins
            ' whenever ShowSlopeAssumptionsB is set.
            If OptionShowCoord And (ShowSlopeAssumptionsB = False) Then
                k = 0
                msg = "(" & Math.Round(tx(k), 3) & ", " & Math.Round(ty(k), 3) & ")"
                i = g.MeasureString(msg, MyFont, 100).ToSize.Width
                i = i + 10

                g.DrawString(msg, MyFont, Brushes.Black, xS(k) - i, yS(k))
            ElseIf ShowSlopeAssumptionsB Then
                With SP
                    .X = xmin
                    .Y = ymax
                End With
                ' The assumptions block is drawn 20 px right of and 20 px above the marker, for
                ' the unrotated anchor (xmin, ymax).
                xS(k) += 20
                yS(k) -= 20
                Call DrawSlopeGeneralAssumptionsBase(g, SP, SL, MyG, MyFont, xS(k), yS(k), DS, MyN)
            End If ' ShowSlopeAssumptions
        End If ' option surface : single radius A/B
        ' CloseAllFigures joins corner 3 back to corner 0 for the rectangle and closes the cross
        ' outline.
        mPath.CloseAllFigures()
        g.DrawPath(pen, mPath)
        mPath.Dispose()
        pen.Dispose()
    End Sub
    ''' <summary>
    ''' Draws the range of radii as a dimension line between a start and finish point, with nR+1
    ''' dots spread evenly along it, and optionally labels both ends in model coordinates. The ends
    ''' come from user radii points, from the wall line down to a chosen finish rule, or straight
    ''' below the centre by the exact radii.
    ''' </summary>
    Public Sub DrawSlopeCircleRegion(ByRef g As Graphics, ByRef SL As SlopeSearch, ByRef MyN As Integer, ByRef MyG As GraphSetting, MyI As ProjectInformation, ByVal Xo As Integer, ByVal Yo As Integer, ByRef DS As DesignSection, ByRef Windex As Integer, ByRef MyFont As Font, ByRef OptionShowCoord As Boolean)


        Dim xs, ys, xmin, ymin, xmax, ymax, rstart, rfinis As Double
        Dim xc, yc As Double
        Dim isExactCoord As Boolean
        isExactCoord = SlopeReturnUseExactCoord(SL.CenterSearchMethod, True)

        ' The centre matches corner 0 of DrawSlopeGrid.
        If isExactCoord = False Then
            xc = DS.Staging(Windex).MyWall.X + SL.xL
            yc = DS.Staging(Windex).MyWall.Top + SL.yT
        Else
            xc = SL.Xc
            yc = SL.Yc
        End If

        'used to draw radii
        xs = xc
        ys = yc
        'Also determine rstart and rfinis
        If SL.UseRadiiPoints Then

            ' User radii points give the two ends directly: start as (xmin, ymax), finish as
            ' (xmax, ymin).
            rstart = Sqrt((SL.RPstart.X - xs) ^ 2 + (SL.RPstart.Y - ys) ^ 2)
            rfinis = Sqrt((SL.RPfinish.X - xs) ^ 2 + (SL.RPfinish.Y - ys) ^ 2)
            xmin = SL.RPstart.X
            ymax = SL.RPstart.Y
            xmax = SL.RPfinish.X
            ymin = SL.RPfinish.Y

        ElseIf (SL.UseSingleRadius = False) And (SL.UseExactRadius = False) Then

            ' The start sits on the wall's X: type 0 is Rs_FromBot below the wall bottom (Top −
            ' L), type 1 is Rs_FromSub below the excavation elevation for stage MyN; e.g. Top = 0,
            ' L = 12, Rs_FromBot = 2 gives ymax = −14.
            Select Case SL.R_StartType
                Case 0 'relative to base
                    rstart = Math.Sqrt((xs - DS.Staging(Windex).MyWall.X) ^ 2 + (ys - (DS.Staging(Windex).MyWall.Top - DS.Staging(Windex).MyWall.L - SL.Rs_FromBot)) ^ 2)
                    xmin = DS.Staging(Windex).MyWall.X
                    ymax = DS.Staging(Windex).MyWall.Top - DS.Staging(Windex).MyWall.L - SL.Rs_FromBot
                Case 1
                    rstart = Math.Sqrt((xs - DS.Staging(Windex).MyWall.X) ^ 2 + (ys - (DS.Staging(Windex).Wres.RES.EL(DS.Staging(Windex).Wres.RES.iExc(MyN)) - SL.Rs_FromSub)) ^ 2)
                    xmin = DS.Staging(Windex).MyWall.X
                    ymax = DS.Staging(Windex).Wres.RES.EL(DS.Staging(Windex).Wres.RES.iExc(MyN)) - SL.Rs_FromSub
            End Select

            ' Finish depth: type 0 the project bottom, type 1 Rf_StrP below the start (ymax −
            ' Rf_StrP), type 2 the fixed elevation Rf_EL.
            Select Case SL.R_FinType
                Case 0 'relative to base
                    rfinis = Math.Sqrt((xs - DS.Staging(Windex).MyWall.X) ^ 2 + (ys - (DS.ProjectInfo.Bottom)) ^ 2)
                    ymin = DS.ProjectInfo.Bottom
                Case 1 'straight
                    rfinis = rstart + SL.Rf_StrP
                    ymin = ymax - SL.Rf_StrP
                Case 2 'to elevation
                    rfinis = Math.Sqrt((xs - DS.Staging(Windex).MyWall.X) ^ 2 + (ys - (SL.Rf_EL)) ^ 2)
                    ymin = SL.Rf_EL
            End Select

            ' Both ends share the wall's X, so this dimension line is vertical.
            xmax = xmin

        ElseIf SL.UseExactRadius Then
            ' Exact radii hang straight below the centre: ymax = yc − R_Start and ymin = yc −
            ' R_Fin.
            rstart = SL.R_Start
            rfinis = SL.R_Fin
            xmin = xs
            ymax = ys - rstart
            xmax = xs
            ymin = ys - rfinis
        Else
            rstart = SL.rSingle
        End If

        Dim pen As New Pen(Color.DarkGreen, 1)
        Dim k As Integer
        ' Labels are built before the pixel conversion below, so they show model coordinates.
        Dim msg As String = "(" & Math.Round(xmin, 3) & ", " & Math.Round(ymax, 3) & ")"
        Dim msg2 As String = "(" & Math.Round(xmax, 3) & ", " & Math.Round(ymin, 3) & ")"

        ' From here xmin, xmax, ymax and ymin hold pixel positions.
        xmin = Xo + (xmin - MyG.Xmin) * MyG.ScaleX
        xmax = Xo + (xmax - MyG.Xmin) * MyG.ScaleX
        ymax = Yo + (MyG.Ymax - ymax) * MyG.ScaleY
        ymin = Yo + (MyG.Ymax - ymin) * MyG.ScaleY
        Call DrawDimension(g, xmin, ymax, xmax, ymin, 10, 0, " ", Color.DarkGreen, MyFontSmall)

        Dim Dx, dy As Double

        Dx = (xmax - xmin)
        dy = (ymin - ymax)

        Dim i, j As Integer

        ' k runs 0..nR inclusive, so both ends get a dot, and the −1 offset centres each 2×2
        ' ellipse; e.g. a vertical 100-px line with nR = 4 gives dots every 25 px.
        For k = 0 To SL.nR
            i = CInt(xmin + k * Dx / SL.nR - 1)
            j = CInt(ymax + k * dy / SL.nR - 1)
            g.DrawEllipse(pen, i, j, 2, 2)
        Next
        If OptionShowCoord Then
            g.DrawString(msg, MyFont, Brushes.Black, xmin + 5, ymax)
            g.DrawString(msg2, MyFont, Brushes.Black, xmax + 5, ymin)
        End If
        pen.Dispose()
    End Sub

End Module
End Namespace
