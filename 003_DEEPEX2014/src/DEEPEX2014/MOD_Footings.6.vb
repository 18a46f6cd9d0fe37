' Draws a footing's results and geometry in plan with GDI+ and works out the scales those drawings
' use. It covers a uniform edge load with leader arrows, pile and slab-spring reactions,
' slab-strip outlines with moment and shear diagrams, placed top and bottom rebars with labels,
' and punching-shear perimeters. Apart from the load edge, every routine maps world points to
' pixels as Xo + (X - Xmin) * ScaleX and Yo + (Ymax - Y) * ScaleY, so world Y grows upward on
' screen. ReturnPlanReactScale turns the largest reaction into a pixels-per-force factor of the
' kind DrawAllPlanReactions takes as SCLLOAD.
Imports DEEPEX2014.MOD_PileCapResults
Imports System.Windows.Forms
Imports Newtonsoft.Json
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.MOD_SpringConnections
Namespace DEEPEX2014
Partial Module MOD_Footings
    Partial Class Footing




        ''' <summary>
        ''' Draws the line load q along z1 from x1 to x2 as force arrows joined at their tails and
        ''' bases. Unlike the rest of the class, Y here is measured from Ymin and is not flipped,
        ''' and either axis can be reversed.
        ''' </summary>
        Public Sub DrawFullAreaLoadSide(ByRef g As Graphics, ByRef q As Double, Xo As Integer, Yo As Integer, ByRef MyG As GraphSetting, ByVal MyI As ProjectInformation, SCLLoad As Double, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef MyFont As Font, MyC As Color, ByRef x1 As Double, ByRef x2 As Double, ByRef z1 As Double, ByRef IsActiveB As Boolean)
            Dim x As Integer, y As Integer, I As Integer, j As Integer, A As Integer, b As Integer, MyS As Integer = 8, SCLL As Double = SCLLoad, RES As Integer = 8
            Dim n1xp As Integer, n2xp As Integer, n1yp As Integer, n2yp As Integer, t As Integer
            Dim TipX As Integer, TipY As Integer, BaseX As Integer, BaseY As Integer
            Dim MyPEN As New Pen(Color.DimGray)
            Dim MyBrush As New SolidBrush(MyC)
            Dim Scx As Double = MyG.ScaleX, Scy As Double = MyG.ScaleY
            Dim x_dir As Integer = 0
            Dim y_dir As Integer = 0
            Dim Xmin_eff As Double = 0
            Dim Ymin_eff As Double = 0

            ' A reversed axis measures from the opposite limit and negates the direction. For
            ' example, with Xmin 0, Xmax 10 and Scx 20 reversed, x = 2 maps to Xo + (2 - 10) * -1
            ' * 20 = Xo + 160.
            If MyG.ReverseX = False Then
                x_dir = 1
                Xmin_eff = MyG.Xmin
            Else
                x_dir = -1
                Xmin_eff = MyG.Xmax
            End If

            If MyG.ReverseY = False Then
                y_dir = 1
                Ymin_eff = MyG.Ymin
            Else
                y_dir = -1
                Ymin_eff = MyG.Ymax
            End If

            MyPEN.Width = 1.0F
            n1xp = Xo + (x1 - Xmin_eff) * x_dir * Scx
            n1yp = Yo + (z1 - Ymin_eff) * y_dir * Scy
            MyPEN.Color = MyC
            ' Inactive loads are greyed out whatever colour MyC is.
            If IsActiveB = False Then
                MyPEN.Color = Color.DimGray
                MyBrush.Color = Color.DimGray

            End If

            ' Transparency keeps the current RGB and replaces only the alpha with TranLevel.
            If ShowTransparentB = True Then
                MyPEN.Color = Color.FromArgb(TranLevel, CInt(MyPEN.Color.R), CInt(MyPEN.Color.G), CInt(MyPEN.Color.B))
                MyBrush.Color = Color.FromArgb(TranLevel, CInt(MyBrush.Color.R), CInt(MyBrush.Color.G), CInt(MyBrush.Color.B))
            End If
            Dim Force As Double
            Dim Mag As Double
            Dim alpha As Double

            Dim xpos(1) As Double
            Dim ypos(1) As Double
            Dim F2(1) As Double
            Dim F3(1) As Double

            ' Both ends carry the same purely vertical force q and sit at the same depth z1. The
            ' 'ideal case' further down therefore always holds for this input.
            xpos(0) = x1
            ypos(0) = z1
            F2(0) = 0
            F3(0) = q
            xpos(1) = x2
            ypos(1) = z1
            F2(1) = 0
            F3(1) = q

            '1)DRAW FORCES

            TipX = Xo + (xpos(0) - Xmin_eff) * x_dir * Scx
            ' Tip and base start on the first point, so the connecting lines drawn on the first
            ' pass have zero length. Later passes join the previous tail to this tail and the
            ' previous base to this base.
            TipY = Yo + (ypos(0) - Ymin_eff) * y_dir * Scy
            BaseX = TipX
            BaseY = TipY
            ' The pen is styled again for the arrows: active loads are 2 px solid, inactive ones 1
            ' px dashed grey. That reset removes any alpha set earlier, so it is applied again
            ' just below.
            If IsActiveB = True Then
                MyPEN.Color = MyC
                MyPEN.Width = 2.0F
                MyPEN.DashStyle = Drawing2D.DashStyle.Solid
            Else
                MyPEN.Color = Color.DimGray
                MyPEN.Width = 1.0F
                MyPEN.DashStyle = Drawing2D.DashStyle.Dash
            End If
            If ShowTransparentB = True Then
                MyPEN.Color = Color.FromArgb(TranLevel, CInt(MyPEN.Color.R), CInt(MyPEN.Color.G), CInt(MyPEN.Color.B))
            End If

            For i = 0 To 1
                n1xp = Xo + (xpos(i) - Xmin_eff) * x_dir * Scx
                n1yp = Yo + (ypos(i) - Ymin_eff) * y_dir * Scy
                ' The tail sits opposite the force direction. With q = 10 and SCLL = 2, the tail
                ' is 20 px above the base (a smaller screen y).
                n2xp = CInt(n1xp - F2(i) * SCLL)
                n2yp = CInt(n1yp - F3(i) * SCLL)

                ' With no horizontal component, alpha is 0. The check below turns it to pi when
                ' the vertical force is negative, so the leader points the other way.
                alpha = Math.Atan(F2(i) / F3(i))
                Mag = Math.Round((F2(i) ^ 2 + F3(i) ^ 2) ^ 0.5, 3)

                If alpha = 0 And F3(i) < 0 Then alpha = Math.PI


                ' The leader length is the force magnitude times the load scale, and its label is
                ' the magnitude rounded to three decimals.
                DrawLeader(g, n1xp, n1yp, Mag * SCLL, Math.PI / 2 - alpha, RES, 0, "" & Mag, MyPEN, MyFont)
                g.DrawLine(MyPEN, n2xp, n2yp, TipX, TipY)
                g.DrawLine(MyPEN, n1xp, n1yp, BaseX, BaseY)

                ' This point's tail and base become the start of the joining lines on the next
                ' pass.
                TipX = n2xp
                TipY = n2yp
                BaseX = n1xp
                BaseY = n1yp

            Next


            'CHECK FOR THE IDEAL CASE

            If F2(0) = 0 And F2(1) = 0 Then
                If ypos(0) = ypos(1) And F3(0) = F3(1) Then
                    i = 0
                    ' Here n2 is the first end and n1 the second, both at the same screen y. The
                    ' extra arrows share the end arrows' magnitude and angle.
                    n2xp = Xo + (xpos(i) - Xmin_eff) * x_dir * Scx
                    n2yp = Yo + (ypos(i) - Ymin_eff) * y_dir * Scy
                    alpha = Math.Atan(F2(i) / F3(i))
                    If alpha = 0 And F3(i) < 0 Then alpha = Math.PI
                    n1xp = Xo + (xpos(1) - Xmin_eff) * x_dir * Scx
                    n1yp = n2yp
                    Mag = Math.Round((F2(0) ^ 2 + F3(0) ^ 2) ^ 0.5, 3)
                    ' Unlabelled arrows are placed every 50 px, keeping 50 px clear of each end.
                    ' The loop runs only when the span is at least 100 px. The ends are ordered
                    ' first, so a reversed axis still draws them.
                    For I = Math.Min(n1xp, n2xp) + 50 To Math.Max(n1xp, n2xp) - 50 Step 50
                        DrawLeader(g, I, n1yp, Mag * SCLL, Math.PI / 2 - alpha, RES, 0, "", MyPEN, MyFont)

                    Next

                End If
            End If

            MyPEN.Dispose()
            MyBrush.Dispose()

        End Sub

        ''' <summary>
        ''' For stage MyN, hands each pile's stress-point results and each slab spring's Rx, Ry and
        ''' Rz to the DrawHelicalPileResults plan routines. SCLLOAD is the pixels-per-force factor,
        ''' for example from ReturnPlanReactScale.
        ''' </summary>
        Public Sub DrawAllPlanReactions(ByRef g As Graphics, MyN As Integer, ByRef MyG As GraphSetting, Xo As Double, Yo As Double, ByRef LAT_RES As Integer, ByRef MyPEN As Pen, ByRef SCLLOAD As Double, ByRef MyI As ProjectInformation, OptShowLocalReactions As Boolean)

            For Each P As FootingPile In Piles
                Call DrawHelicalPileResults.DrawShearsOnPlan(g, MyN, P.MyPile.MyRes.StressPoints(MyN), MyG, Xo, Yo, P, LAT_RES, MyPEN, SCLLOAD, MyI, OptShowLocalReactions)
            Next

            For Each S In RestrainSlabSprings
                Call DrawHelicalPileResults.DrawSpringReactionsOnPlan(g, MyN, S.xc, S.yc, S.Rx(MyN), S.Ry(MyN), S.Rz(MyN), MyG, Xo, Yo, LAT_RES, MyPEN, SCLLOAD, MyI)
            Next


        End Sub

        Public Function ReturnPlanReactScale(ByRef MyN As Integer) As Double
            Dim Vmax As Double = 0

            For Each P As FootingPile In Piles
                ' Scale sizing uses each pile's first stress point, index 0. Horizontal shear is
                ' the plan magnitude, so VBOT_XX 30 and VBOT_YY 40 give 50. A quarter of the axial
                ' force times cos(Angle) is added to each pile's shear before the Max, so piles
                ' are compared on that sum.
                Vmax = Math.Max(Vmax, Math.Sqrt(P.MyPile.MyRes.StressPoints(MyN).PYpileRES(0).VBOT_XX ^ 2 + P.MyPile.MyRes.StressPoints(MyN).PYpileRES(0).VBOT_YY ^ 2) + 0.25 * Math.Abs(Math.Cos(RAD(P.MyPile.MyPile.Angle)) * P.MyPile.MyRes.StressPoints(MyN).PYpileRES(0).Paxial))
            Next

            ' Springs are compared on their horizontal resultant only; Rz is not counted.
            For Each s In RestrainSlabSprings
                Vmax = Math.Max(Vmax, Math.Sqrt(s.Rx(MyN) ^ 2 + s.Ry(MyN) ^ 2))
            Next

            ' The largest value maps to 50 px. For example, Vmax 25 gives a scale of 2 px per
            ' unit. When every reaction is zero, a fixed 10 is returned so the scale never divides
            ' by zero.
            If Vmax > 0 Then
                Return 50.0 / Vmax   '(25*2)
            Else
                Return 10
            End If
        End Function


        ''' <summary>
        ''' Finds the largest pile value over a list of footings, using the same
        ''' shear-plus-quarter-axial measure as ReturnPlanReactScale. It returns the raw maximum,
        ''' not a scale, and slab springs are not included.
        ''' </summary>
        Public Shared Function ReturnPlanReactScaleGetVmax(ByRef MyN As Integer, ByRef L As List(Of Footing)) As Double
            Dim Vmax As Double = 0
            Dim MySI As Integer


            For Each F In L
                ' The stage is clamped to the footing's last IsActive index. For example, MyN 5
                ' with an upper bound of 3 reads stage 3.
                MySI = Math.Min(MyN, F.IsActive.GetUpperBound(0))

                If F.IsActive(MySI) = True Then
                    ' Any exception, such as missing stress points, is swallowed. That footing
                    ' then adds only the piles read before the failure, and the loop goes on to
                    ' the next footing.
                    Try
                        For Each P As FootingPile In F.Piles
                            Vmax = Math.Max(Vmax, Math.Sqrt(P.MyPile.MyRes.StressPoints(MySI).PYpileRES(0).VBOT_XX ^ 2 + P.MyPile.MyRes.StressPoints(MySI).PYpileRES(0).VBOT_YY ^ 2) + 0.25 * Math.Abs(Math.Cos(RAD(P.MyPile.MyPile.Angle)) * P.MyPile.MyRes.StressPoints(MySI).PYpileRES(0).Paxial))
                        Next
                    Catch ex As Exception
                    End Try
                End If

            Next

            Return Vmax

        End Function

        ''' <summary>
        ''' Outlines every slab strip with a red pen, without results.
        ''' </summary>
        Public Sub DrawSlabStipsBasic(ByRef g As Graphics, ByRef MyG As GraphSetting, Xo As Integer, ByRef Yo As Integer)
            For Each S In SlabStrips
                Call DrawSlabStrip(S, g, MyG, Xo, Yo, Pens.Red)
            Next
        End Sub

        ''' <summary>
        ''' Builds the strip as a rectangle centred on the origin, rotates it to the strip
        ''' direction, then moves it to the midpoint of its end nodes. For example, nodes (0,0) and
        ''' (4,0) with width 1 give corners x = -2..2 and y = -0.5..0.5, which then shift to x =
        ''' 0..4 around y = 0.
        ''' </summary>
        Public Sub DrawSlabStrip(ByRef o As SlabStrip, ByRef g As Graphics, ByRef MyG As GraphSetting, Xo As Integer, ByRef Yo As Integer, ByRef MyPen As Pen)
            Dim LL As Double = Node_DistancePlan(o.N1global, o.N2global)
            Dim x(3) As Double, y(3) As Double
            x(0) = -LL / 2
            x(1) = x(0)
            x(2) = LL / 2
            x(3) = x(2)
            y(0) = -o.Width / 2
            y(1) = o.Width / 2
            y(2) = y(1)
            y(3) = y(0)
            Dim A As Double = FindAnglefromX(o.N1global, o.N2global)


            If x Is Nothing Then Exit Sub
            ' The rotation is skipped for a strip already aligned with X.
            If A <> 0 Then
                Rotate_CoordinatesMult(x, y, 0, 0, A)
            End If

            Call Move_Coordinates(x, y, 0.5 * (o.N1global.X + o.N2global.X), 0.5 * (o.N1global.Y + o.N2global.Y))

            ' A fill at alpha 25 keeps whatever is drawn beneath visible through the strip.
            Dim MyBrush As New SolidBrush(Color.FromArgb(25, Color.Orange))
            DrawFillPath(g, x, y, MyG, Xo, Yo, MyBrush, MyPen)
            Dim xp1, xp2, yp1, yp2 As Integer
            ' The strip's centre line is drawn dashed and 2 px wide in the outline pen's colour.
            xp1 = CInt(Xo + (o.N1global.X - MyG.Xmin) * MyG.ScaleX)
            yp1 = CInt(Yo + (MyG.Ymax - o.N1global.Y) * MyG.ScaleY)
            xp2 = CInt(Xo + (o.N2global.X - MyG.Xmin) * MyG.ScaleX)
            yp2 = CInt(Yo + (MyG.Ymax - o.N2global.Y) * MyG.ScaleY)
            Dim MY2pen As New Pen(MyPen.Color, 2)
            MY2pen.DashStyle = Drawing2D.DashStyle.Dash
            g.DrawLine(MY2pen, xp1, yp1, xp2, yp2)
            MY2pen.Dispose()
            MyBrush.Dispose()

        End Sub

        ''' <summary>
        ''' Recomputes each strip's segment positions from this footing's x, y and THETA.
        ''' </summary>
        Public Sub GenerateSlabStripGlobalCoordinates()
            For I = 0 To SlabStrips.Count - 1
                SlabStrips(I).RegenerateSegmentPositions(x, y, THETA)
            Next
        End Sub

        ''' <summary>
        ''' ResToView 1 draws bending moments and 2 draws shear forces; any other value draws
        ''' nothing. Segments holding fewer than MyN + 1 results are skipped.
        ''' </summary>
        Public Sub DrawSlabStripResults(ByRef MyN As Integer, ByRef ResToView As Integer, ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef DS As DesignSection)
            Dim MaxScale As Double = 100
            Dim DX As Double = 0.1
            Dim X1 As Integer = 0
            Dim Y1 As Integer = 0

            Select Case ResToView
                Case 1   'BENDING MOMENT
                    ' The cap on the diagram size is 1.5 × ScaleX for moments and 3 × ScaleX for
                    ' shear, never below 5. The design section turns it into a force scale, and a
                    ' tenth of that scale becomes the offset factor DX.
                    MaxScale = 3 * MyG.ScaleX * 0.5
                    MaxScale = Math.Max(MaxScale, 5)

                    Dim SCLF As Double = DS.ReturnResultDrawScalePileCaps(6, MaxScale, 0, 0)
                    ' DX is negated for moments only, so the moment diagram's offset sign is the
                    ' opposite of the shear diagram's.
                    DX = -SCLF / 10
                    For Each S In SlabStrips
                        For Each sg In S.Strips
                            If sg.RES.Count - 1 >= MyN Then
                                Call DrawHelicalPileResults.Draw_SlabStripResultsMoment(g, sg.RES(MyN), MyG, DX, Xo, Yo, DrawResultsSettings(8).MyFillBrush, DrawResultsSettings(8).MyPen, X1, 1, Project3D.GeneralInfo.UnitM, False, True)
                            End If
                        Next
                    Next
                Case 2   'SHEAR FORCE
                    MaxScale = 3 * MyG.ScaleX
                    MaxScale = Math.Max(MaxScale, 5)
                    Dim SCLF As Double = DS.ReturnResultDrawScalePileCaps(4, MaxScale, 0, 0)
                    DX = SCLF / 10

                    For Each S In SlabStrips
                        For Each sg In S.Strips
                            If sg.RES.Count - 1 >= MyN Then
                                Call DrawHelicalPileResults.Draw_SlabStripResultsShear(g, sg.RES(MyN), MyG, DX, Xo, Yo, DrawResultsSettings(9).MyFillBrush, DrawResultsSettings(9).MyPen, X1, 1, Project3D.GeneralInfo.UnitF, False, True)
                            End If
                        Next
                    Next

            End Select

        End Sub

        '---------------------------------------------------------------------------------
        '---------------------------------------------------------------------------------
        '---------------------------------------------------------------------------------

        '---------------------------------------------------------------------------------
        '---------------------------------------------------------------------------------
        '---------------------------------------------------------------------------------

        Public Sub DrawBotRebars3D(ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyColor As Color)
            ' Draws every placed bottom bar of every segment of every strip; the top-bar routine
            ' below does the same for RPLACEDtop.
            For Each S In SlabStrips
                For Each s1 In S.Strips
                    For Each R As MOD_SlabStrip.Rebar3D In s1.RPLACEDbot
                        Call DrawRebar3D(R, g, MyG, Xo, Yo, MyColor)
                    Next
                Next
            Next
        End Sub

        Public Sub DrawTopRebars3D(ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyColor As Color)
            For Each S In SlabStrips
                For Each s1 In S.Strips
                    For Each R As MOD_SlabStrip.Rebar3D In s1.RPLACEDtop
                        Call DrawRebar3D(R, g, MyG, Xo, Yo, MyColor)
                    Next
                Next
            Next
        End Sub

        Public Sub DrawRebar3D(ByRef R3 As Rebar3D, ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyColor As Color)
            If R3.N.Count < 1 Then Exit Sub

            ' The stroke width is the bar diameter converted to drawing units and scaled to
            ' pixels, with a minimum of 1 px so thin bars stay visible. Bars with no nodes are
            ' skipped.
            Dim LW As Integer = CInt(R3.R.D * Project3D.GeneralInfo.ConvDX * MyG.ScaleX)
            LW = Math.Max(LW, 1)
            Dim myP As New Pen(MyColor, LW)
            Dim N As Integer = R3.N.Count - 1
            Dim pts(N) As PointF
            For j = 0 To N
                pts(j).X = CSng(Xo + (R3.N(j).X - MyG.Xmin) * MyG.ScaleX)
                pts(j).Y = CSng(Yo + (MyG.Ymax - R3.N(j).Y) * MyG.ScaleY)
            Next
            Dim LP As New Drawing2D.GraphicsPath
            LP.AddLines(pts)
            g.DrawPath(myP, LP)
            LP.Dispose()
            myP.Dispose()

        End Sub

        ''' <summary>
        ''' Places the bar name at the midpoint of the bar's first two nodes. The label is pushed
        ''' offset px along the normal, pulled 20 px back along the bar, and rotated to the bar
        ''' angle in degrees.
        ''' </summary>
        Public Sub DrawRebar3Dname(ByRef R3 As Rebar3D, ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyBrush As Brush, offset As Integer)
            If R3.N.Count < 1 Then Exit Sub
            Dim N As Integer = R3.N.Count - 1
            Dim pts(N) As PointF
            For j = 0 To N
                pts(j).X = CSng(Xo + (R3.N(j).X - MyG.Xmin) * MyG.ScaleX)
                pts(j).Y = CSng(Yo + (MyG.Ymax - R3.N(j).Y) * MyG.ScaleY)
            Next
            Dim A As Double = FindAnglefromX(R3.N(0), R3.N(1))
            Dim AC As Double = A
            Dim ANG As Double = AC * 180 / Math.PI
            AC = AC + Math.PI / 2         'normal angle
            Dim x2 As Single = 0.5 * (pts(0).X + pts(1).X) + offset * Math.Cos(AC) - 20 * Math.Cos(A)
            Dim y2 As Single = 0.5 * (pts(0).Y + pts(1).Y) + offset * Math.Sin(AC) - 20 * Math.Sin(A)
            Call RotateStringCentered(g, R3.R.Name, ANG, x2, y2, MyFontMedium, False)
        End Sub

        ''' <summary>
        ''' Only the first bottom bar of each segment is labelled, because of the Exit For. Bottom
        ''' labels use offset -10 and top labels +10, so the two sets fall on opposite sides of
        ''' their bars.
        ''' </summary>
        Public Sub DrawBotRebars3Dname(ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyBrush As Brush)
            For Each S In SlabStrips
                For Each s1 In S.Strips
                    For Each R As MOD_SlabStrip.Rebar3D In s1.RPLACEDbot
                        Call DrawRebar3Dname(R, g, MyG, Xo, Yo, MyBrush, -10)
                        Exit For
                    Next
                Next
            Next
        End Sub

        Public Sub DrawTopRebars3Dname(ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyBrush As Brush)
            For Each S In SlabStrips
                For Each s1 In S.Strips
                    For Each R As MOD_SlabStrip.Rebar3D In s1.RPLACEDtop
                        Call DrawRebar3Dname(R, g, MyG, Xo, Yo, MyBrush, 10)
                        Exit For
                    Next
                Next
            Next
        End Sub


        'PUNCHING SHEAR RESULTS

        Public Sub DrawPunchingShearLines(ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyColor As Color, ByRef MyN As Integer, OptTensionOnly As Boolean)
            ' OptTensionOnly chooses the tension results, drawn dashed orange-red; otherwise the
            ' standard results are drawn dashed red. Any exception, such as a stage index with no
            ' results, stops the drawing silently and the pen is still disposed.
            If OptTensionOnly = False Then
                Dim MyPEN As New Pen(Color.Red)
                MyPEN.DashStyle = Drawing2D.DashStyle.Dash
                Try

                    With PunchingResults.StageRes(MyN)
                        For Each P As PunchingShearPerimeter In .Cases
                            ' Cases without perimeters are passed over, and each remaining
                            ' perimeter is drawn as its own polyline.
                            If P.PERS Is Nothing = False Then
                                If P.PERS.Count > 0 Then
                                    For Each PG In P.PERS
                                        Call DrawLinePath(PG, g, MyG, Xo, Yo, MyPEN)
                                    Next
                                End If
                            End If
                        Next
                    End With
                Catch ex As Exception

                End Try
                MyPEN.Dispose()
            Else
                Dim MyPEN As New Pen(Color.OrangeRed)
                MyPEN.DashStyle = Drawing2D.DashStyle.Dash
                Try
                    With PunchingResults.StageResTension(MyN)
                        For Each P As PunchingShearPerimeter In .Cases
                            If P.PERS Is Nothing = False Then
                                If P.PERS.Count > 0 Then
                                    For Each PG In P.PERS
                                        Call DrawLinePath(PG, g, MyG, Xo, Yo, MyPEN)
                                    Next
                                End If
                            End If
                        Next
                    End With
                Catch ex As Exception

                End Try
                MyPEN.Dispose()

            End If
        End Sub

        ''' <summary>
        ''' Draws the points as one open polyline with the caller's pen. The caller keeps that pen
        ''' and disposes it.
        ''' </summary>
        Public Sub DrawLinePath(ByRef R3 As LinePath, ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyPEN As Pen)
            If R3.PTS.Count < 1 Then Exit Sub
            Dim N As Integer = R3.PTS.Count - 1
            Dim pts(N) As PointF
            For j = 0 To N
                pts(j).X = CSng(Xo + (R3.PTS(j).X - MyG.Xmin) * MyG.ScaleX)
                pts(j).Y = CSng(Yo + (MyG.Ymax - R3.PTS(j).Y) * MyG.ScaleY)
            Next
            Dim LP As New Drawing2D.GraphicsPath
            LP.AddLines(pts)
            g.DrawPath(MyPEN, LP)
            LP.Dispose()

        End Sub

        ''' <summary>
        ''' Checks that every vertex of the footing outline lies inside the box, returning False at
        ''' the first vertex outside. The limits are inclusive: in a box 0..10, a vertex at x = 10
        ''' passes and one at 10.01 fails. Checking vertices is enough because the box is convex.
        ''' </summary>
        Public Function IsWithinBoxLimits(ByRef xMIN As Double, ByRef xMAX As Double, ByRef yMIN As Double, ByRef Ymax As Double) As Boolean
            Dim x() As Double
            Dim y() As Double
            GenerateCoordinatePath(x, y)
            For I = 0 To x.GetUpperBound(0)
                If x(I) < xMIN Then Return False
                If x(I) > xMAX Then Return False
                If y(I) > Ymax Then Return False
                If y(I) < yMIN Then Return False
            Next
            Return True
        End Function


    End Class


End Module
End Namespace
