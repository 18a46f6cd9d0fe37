' Draws the base wall of one wall instance onto a GDI+ Graphics surface as an elevation view. It
' draws the wall body as a rectangle or trimmed path and an optional second or filler pile. Inside
' the wall it draws one of these: bars with straight ties or a spiral, a Wsec.Beam outline, or
' corrugated sheeting, chosen by the section's WallType and flags. World coordinates become
' integer pixels through the offsets Xo and Yo, the extents Xmin and Ymax, and the scales in
' GraphSetting. One pen and one brush serve every step, so their colour, alpha and width changes
' carry forward. A loop of one or two passes handles the pile-offset cases, and the passes share
' the offset X and the x position X1a.
Option Strict Off

Namespace DEEPEX2014
    Partial Module MOD_DrawDeepEX2D

        Partial Class DrawDeepEX2D
            ''' <summary>
            ''' Draws one wall's base section in elevation. MyWW gives the wall's left edge X, top
            ''' elevation Top and length L; Wsec gives the section geometry and bars; MyG gives
            ''' world extents and scales; Xo and Yo shift the picture on the surface. A negative MyN
            ''' skips the wall body fills and the dashed-pen switch for inactive stages, and never
            ''' skips the reinforcement pass.
            ''' </summary>
            Shared Sub DrawMyWall_BASE(ByRef g As System.Drawing.Graphics,
                                       ByRef MyWW As WallInstance,
                                       ByRef MyG As GraphSetting, ByVal Xo As Double, ByVal Yo As Double,
                                       ByRef ShowTransparentB As Boolean, ByRef TranLevel1 As Integer,
                                       ByRef MyFont As Font, ByRef MyN As Integer, ByRef ST As Stage,
                                       ByRef DS As DesignSection, ByRef Wsec As Wall)
                ' Pixel coordinates are Integer. With Option Strict Off, each Double expression
                ' assigned to them is converted implicitly, rounding to the nearest integer with
                ' ties going to the even value.
                Dim W, X1, Y1, X2, Y2, X3, X1a, Y1a, X2a, Y2a, X3a As Integer
                Dim I, K As Integer
                ' The pen is later replaced, recoloured and widened. Every such change stays on it
                ' for all later drawing, so the order of the steps below decides how each line
                ' looks.
                Dim colPen As System.Drawing.Pen = New System.Drawing.Pen(Color.Black)
                colPen.Width = 1
                Dim MyBrush As System.Drawing.SolidBrush = New System.Drawing.SolidBrush(Color.Black)
                Dim SecBrush As System.Drawing.SolidBrush = New System.Drawing.SolidBrush(Color.Black)
                Dim ScaleX As Double = MyG.ScaleX
                Dim ScaleY As Double = MyG.ScaleY
                Dim WW, HH, WWSecAll, WWSecEmpty As Integer
                Dim QQ As Integer
                ' -1 means no filler-pile width has been computed; only the filler-pile case
                ' replaces it.
                WWSecEmpty = -1
                ' From here on, a run-time error in any statement is skipped and drawing continues
                ' with the next statement. An example is an index past an empty Diaphragm or RStop
                ' array. A bad section therefore gives a partial picture instead of stopping the
                ' draw.
                On Error Resume Next
                ' For MyN >= 0, an inactive base wall on this stage gets a dark gray dashed
                ' 1-pixel outline. Further down, it gets no body fill and no reinforcement, beam
                ' or sheeting.
                If MyN < 0 Then
                Else
                    If ST.BaseWallIsActive = False Then
                        ' The black pen is disposed before it is replaced, so its GDI+ resources
                        ' are released.
                        colPen.Dispose()
                        colPen = New Pen(Color.DarkGray, 1)
                        colPen.DashStyle = Drawing2D.DashStyle.Dash
                    End If
                End If
                Dim Tran1 As Double
                ' Alpha is the larger of ShowTransparentMinWalls and TranLevel1. Paper style then
                ' replaces it with a fixed 150 and thickens the pen to 2 pixels.
                Tran1 = Math.Max(ShowTransparentMinWalls, TranLevel1)
                If OptionDrawPaperStyle = True Then
                    Tran1 = 150
                    colPen.Width = 2
                End If
                'Base Wall
                If MyG.ReverseY = True Then
                    ' Nothing is drawn unless MyG.ReverseY is True; otherwise the method only
                    ' disposes its pen and brushes. The mapping is x_s = Xo + (x - Xmin) * ScaleX
                    ' and y_s = Yo + (Ymax - y) * ScaleY, so higher elevations sit higher on
                    ' screen. For example, Ymax 10, Top 8, ScaleY 20 and Yo 0 give Y1a = 40.
                    Y1a = Yo + (MyG.Ymax - MyWW.Top) * ScaleY
                    Y2a = Yo + (MyG.Ymax - MyWW.L) * ScaleY
                    X1a = Xo + (MyWW.X - MyG.Xmin) * ScaleX
                    ' WW is the section width in pixels, raised to at least 5 so a thin wall stays
                    ' visible, and HH is the wall length in pixels. The width comes from Wsec,
                    ' while the position and length come from MyWW.
                    WW = Wsec.W * ScaleX
                    HH = MyWW.L * ScaleY
                    WW = Math.Max(5, WW)
                    ' The fill colour follows the instance's WallType here. The section's WallType
                    ' can recolour the brush again in the type switch below.
                    MyBrush.Color = Color.LightGray 'wtUG
                    If MyWW.WallType = 10 Then
                        MyBrush.Color = Color.BurlyWood
                    End If
                    ' Transparency keeps the pen's and brush's RGB and replaces only alpha.
                    ' Because this runs before the type switch, any later recolour must apply the
                    ' alpha again, as case 10 and the beam fills do.
                    If ShowTransparentB = True Then
                        colPen.Color = Color.FromArgb(Tran1, colPen.Color.R, colPen.Color.G, colPen.Color.B)
                        MyBrush.Color = Color.FromArgb(Tran1, MyBrush.Color.R, MyBrush.Color.G, MyBrush.Color.B)
                    End If
                    Dim UsePileOffset, UseFillerPile, TrimSecant As Boolean
                    Dim PileOffset1 As Double
                    Dim QF As Integer
                    ' Section types 0 and 3 can draw a second pile. With UsePileOffset, that pile
                    ' starts PileOffset to the right of the wall's X, and QQ = 1 makes the pass
                    ' loop below run a second pass for it.
                    If Wsec.WallType = 0 Or Wsec.WallType = 3 Then
                        If Wsec.UsePileOffset = True Then
                            UsePileOffset = True
                            QQ = 1
                            X1 = Xo + (MyWW.X + Wsec.PileOffset - MyG.Xmin) * ScaleX
                        End If
                        ' A type 3 section with a filler pile swaps the positions. The main
                        ' rectangle moves right to start at X + (pile size - PileOffset), and X1
                        ' returns to the wall's own X, where the filler pile is drawn. The pile
                        ' size is Secant_EmptyPile_Size when it differs, else W. Example: X 0, W
                        ' 1, PileOffset 0.25, ScaleX 100, Xo 0 and Xmin 0 give X1a = 75 and X1 =
                        ' 0.
                        If Wsec.WallType = 3 And Wsec.HasFillerPile = True Then
                            UsePileOffset = True
                            UseFillerPile = True
                            QQ = 1
                            If Wsec.Secant_EmptyPile_Different = True Then
                                ' WWSecEmpty is the filler pile's width in pixels: its own size
                                ' when it differs, else the same WW as the wall.
                                WWSecEmpty = Wsec.Secant_EmptyPile_Size * ScaleX
                                X1a = Xo + (MyWW.X + Wsec.Secant_EmptyPile_Size - MyG.Xmin - Wsec.PileOffset) * ScaleX
                            Else
                                WWSecEmpty = WW
                                X1a = Xo + (MyWW.X + Wsec.W - MyG.Xmin - Wsec.PileOffset) * ScaleX
                            End If
                            X1 = Xo + (MyWW.X - MyG.Xmin) * ScaleX
                        End If
                    End If
                    ' TrimWall chooses between a plain rectangle and the outline path built by
                    ' SteelPileWall_GenGRP. Either shape is filled only for MyN >= 0 on an active
                    ' stage. The outline is drawn every time, except that a type 12 rectangle is
                    ' outlined only when the stage is inactive.
                    TrimSecant = TrimWall(Wsec, DS.ProjectInfo)
                    If TrimSecant = False Then
                        If Wsec.WallType <> 12 Then
                            If MyN >= 0 Then
                                If ST.BaseWallIsActive = True Then
                                    g.FillRectangle(MyBrush, X1a, Y1a, WW, HH)
                                End If
                            End If
                            g.DrawRectangle(colPen, X1a, Y1a, WW, HH)
                        Else
                            If ST.BaseWallIsActive = False Then
                                g.DrawRectangle(colPen, X1a, Y1a, WW, HH)
                            End If
                        End If
                    Else
                        Dim Grp As New System.Drawing.Drawing2D.GraphicsPath
                        SteelPileWall_GenGRP(Grp, MyWW, ST, DS, MyWW.X, MyG, Xo, Yo, Wsec)
                        If MyN >= 0 Then
                            If ST.BaseWallIsActive = True Then
                                g.FillPath(MyBrush, Grp)
                            End If
                        End If
                        g.DrawPath(colPen, Grp)
                        Grp.Dispose()
                    End If
                    ' The flags choose what goes inside the wall. ConcreteWallB draws the
                    ' Wsec.Beam block. ConcreteFaceB with Draw_LongRebar True spreads bars as if
                    ' around a circle. ConcreteFaceB with Draw_LongRebar False puts bar layers on
                    ' both faces with straight ties. Draw_Corrugated draws sheeting.
                    Dim ConcreteWallB, ConcreteFaceB, Draw_LongRebar, Draw_Corrugated, Draw_hill As Boolean
                    ConcreteWallB = False
                    ConcreteFaceB = False
                    Draw_LongRebar = False
                    Select Case Wsec.WallType
                        ' Types 0, 2 and 3 follow the same rule. Without reinforcement they get
                        ' the beam block, and with reinforcement they get the circular bar layout.
                        ' UsePlainConcrete then clears ConcreteFaceB, so a reinforced
                        ' plain-concrete section gets neither.
                        Case 0
                            ConcreteWallB = True
                            If Wsec.UseReinforcement = True Then
                                ConcreteWallB = False
                                ConcreteFaceB = True
                                Draw_LongRebar = True
                            End If
                            If Wsec.UsePlainConcrete = True Then
                                ConcreteFaceB = False
                            End If
                        Case 1
                        Case 2
                            ConcreteWallB = True
                            If Wsec.UseReinforcement = True Then
                                ConcreteWallB = False
                                ConcreteFaceB = True
                                Draw_LongRebar = True
                            End If
                            If Wsec.UsePlainConcrete = True Then
                                ConcreteFaceB = False
                            End If
                        Case 3
                            ConcreteWallB = True
                            If Wsec.UseReinforcement = True Then
                                ConcreteWallB = False
                                ConcreteFaceB = True
                                Draw_LongRebar = True
                            End If
                            If Wsec.UsePlainConcrete = True Then
                                ConcreteFaceB = False
                            End If
                        ' Type 4 takes the face-bar branch, not the circular layout. Class index
                        ' 29 adds a vertical line Tf in from the left face. Class index 30 adds
                        ' one at H - Tf from the left face. Both distances are converted to length
                        ' units through ConvDX.
                        Case 4
                            ConcreteFaceB = True
                            Draw_LongRebar = False
                            If Wsec.WallTypeClassIndex = 29 Then
                                I = Xo + (MyWW.X + Wsec.Diaphragm(0).Tf * DS.ProjectInfo.ConvDX - MyG.Xmin) * ScaleX
                                K = Y1a + HH
                                g.DrawLine(colPen, I, Y1a, I, K)
                            End If
                            If Wsec.WallTypeClassIndex = 30 Then
                                I = Xo + (MyWW.X + (Wsec.Diaphragm(0).H - Wsec.Diaphragm(0).Tf) * DS.ProjectInfo.ConvDX - MyG.Xmin) * ScaleX
                                K = Y1a + HH
                                g.DrawLine(colPen, I, Y1a, I, K)
                            End If
                        ' Types 5 and 8 get only the beam block, while types 1 and 7 leave every
                        ' flag clear, so nothing is drawn inside them.
                        Case 5
                            ConcreteWallB = True
                        Case 7
                        Case 8
                            'jet grout
                            ConcreteWallB = True
                        ' The brush is recoloured for case 10 and alpha is applied again, because
                        ' the earlier transparency step has already run. The wall body was already
                        ' filled, so the new colour only affects fills made after this point.
                        Case 10
                            MyBrush.Color = Color.BurlyWood
                            If Wsec.WallTypeClassIndex = 48 Then
                                MyBrush.Color = Color.Crimson
                            End If
                            If ShowTransparentB = True Then
                                MyBrush.Color = Color.FromArgb(Tran1, MyBrush.Color.R, MyBrush.Color.G, MyBrush.Color.B)
                            End If
                        Case 12
                            Draw_Corrugated = True
                    End Select
                    Dim TT, Tf1, DX As Double
                    ' TT converts bar data to the wall's length units by division: cover C,
                    ' diameter D, spacing Sv, beam D and tf, and sheet scale. With the default 12,
                    ' a cover C of 3 becomes 0.25. For UnitSystem >= 2, dividing by TT is the same
                    ' as multiplying by ConvDX.
                    TT = 12
                    If DS.ProjectInfo.UnitSystem >= 2 Then
                        TT = 1 / DS.ProjectInfo.ConvDX
                    End If

                    ' Ytop1 and Ybot1 hold each diaphragm section's top and bottom elevation, one
                    ' entry per Diaphragm element. X is the offset from the wall's X to the pile
                    ' being reinforced; it starts at 0 and is never reset between passes.
                    Dim LastReinfIndex As Integer = Wsec.Diaphragm.GetUpperBound(0)
                    Dim Ytop1(LastReinfIndex), Ybot1(LastReinfIndex), X As Double
                    Dim LOOPmin As Integer
                    Dim LOOPmax As Integer
                    Dim LOOPStep As Integer
                    LOOPmin = 0
                    ' The pass loop runs I1 = 0 alone, or 0 then 1 with a pile offset. With a
                    ' filler pile it runs 1 then 0, so pass 1 sets X to the reinforced pile's
                    ' offset before pass 0 draws that pile's bars at MyWW.X + X.
                    LOOPmax = QQ
                    LOOPStep = 1
                    If UseFillerPile = True And UsePileOffset = True Then
                        LOOPmin = QQ
                        LOOPmax = 0
                        LOOPStep = -1
                    End If
                    Dim I1 As Integer
                    Dim WWWall As Integer = WW
                    For I1 = LOOPmin To LOOPmax Step LOOPStep
                        Dim H1 As Integer
                        ' Pass 1 draws the second pile's rectangle at X1 and sets X for the bars.
                        ' For a filler pile, the width is WWSecEmpty and X becomes pile size -
                        ' PileOffset, which matches where the main rectangle was moved. Otherwise
                        ' the width is the wall's WW and X is PileOffset, so pass 1 draws bars for
                        ' the offset pile.
                        If I1 = 1 And UsePileOffset = True Then
                            X1a = X1
                            X = Wsec.PileOffset
                            H1 = WWWall
                            If UseFillerPile = True Then
                                H1 = WWSecEmpty
                                X = Wsec.W
                                If Wsec.Secant_EmptyPile_Different = True Then
                                    X = Wsec.Secant_EmptyPile_Size
                                End If
                                X = X - Wsec.PileOffset
                            End If
                            If MyN >= 0 Then
                                If ST.BaseWallIsActive = True Then
                                    g.FillRectangle(MyBrush, X1, Y1a, H1, HH)
                                End If
                            End If
                            g.DrawRectangle(colPen, X1, Y1a, H1, HH)
                        End If
                        ' An inactive base wall keeps only its outlines when MyN >= 0: its bars,
                        ' ties, beam and sheeting are skipped in every pass.
                        If MyN >= 0 Then
                            If ST.BaseWallIsActive = False Then
                                Continue For
                            End If
                        End If
                        ' The filler pile has no bars, beam or sheeting, so pass 1 stops after its
                        ' rectangle.
                        If UseFillerPile = True And I1 = 1 Then
                            Continue For
                        End If

                        'Longitudinal reinforcement
                        Dim YtopSlab As Double
                        If ConcreteFaceB = False Then
                            'Do nothing
                        Else
                            If Draw_LongRebar = False Then
                                ' With several slab sections, each one is stacked below the
                                ' previous one using the Lslabsection lengths and clamped at the
                                ' wall bottom, and the last one is always stretched to the bottom.
                                ' Example: Top 0, L 10 and lengths 6, 6, 6 give 0..-6, -6..-10 and
                                ' -10..-10; the empty third section is skipped.
                                If Wsec.UseMultipleSlabs = True And Wsec.Diaphragm.GetUpperBound(0) > 0 Then
                                    Ytop1(0) = MyWW.Top
                                    Ybot1(0) = Ytop1(0) - Wsec.Lslabsection(0)
                                    Ybot1(0) = Math.Max(Ybot1(0), MyWW.Top - MyWW.L)
                                    For i = 1 To Wsec.Diaphragm.GetUpperBound(0)
                                        Ytop1(i) = Ybot1(i - 1)
                                        Ybot1(i) = Ytop1(i) - Wsec.Lslabsection(i)
                                        Ybot1(i) = Math.Max(Ybot1(i), MyWW.Top - MyWW.L)
                                        If i = Wsec.Diaphragm.GetUpperBound(0) Then
                                            Ybot1(i) = MyWW.Top - MyWW.L
                                        End If
                                    Next i
                                    For I = 0 To Wsec.Diaphragm.GetUpperBound(0)
                                        If Ybot1(I) = Ytop1(I) Then
                                        Else
                                            ' RStop layers are drawn on the near face at X, and
                                            ' RSbot layers on the far face at X + W. Compared with
                                            ' the near face, the far face passes the two
                                            ' elevations in reverse order and swaps the signs of
                                            ' the cover arguments. The sign arguments always come
                                            ' from RStop(0).C.
                                            For K = 0 To Wsec.Diaphragm(I).RStop.GetUpperBound(0)
                                                Draw_Reinforcement(g, MyG, Wsec.Diaphragm(I).RStop(K).R, MyWW.X + X, MyWW.X + X, Ybot1(I), Ytop1(I), Wsec.Diaphragm(I).RStop(K).C, -Wsec.Diaphragm(I).RStop(0).C, Wsec.Diaphragm(I).RStop(0).C, Xo, Yo, DS.ProjectInfo.UnitSystem, DS.ProjectInfo)
                                            Next
                                            For K = 0 To Wsec.Diaphragm(I).RSbot.GetUpperBound(0)
                                                Draw_Reinforcement(g, MyG, Wsec.Diaphragm(I).RSbot(K).R, MyWW.X + X + Wsec.W, MyWW.X + X + Wsec.W, Ytop1(I), Ybot1(I), Wsec.Diaphragm(I).RSbot(K).C, Wsec.Diaphragm(I).RStop(0).C, -Wsec.Diaphragm(I).RStop(0).C, Xo, Yo, DS.ProjectInfo.UnitSystem, DS.ProjectInfo)
                                            Next
                                            ' Straight ties are drawn only when Rv.Ast, Sv and Sh
                                            ' are all positive. Each tie runs between points (C -
                                            ' D) / TT inside each face, and one is drawn every Sv
                                            ' / TT from the section top down to its bottom. For
                                            ' example, Sv 6 with TT 12 gives one line every 0.5
                                            ' length units.
                                            If Wsec.Diaphragm(I).Rv.Ast > 0 And Wsec.Diaphragm(I).Sv > 0 And Wsec.Diaphragm(I).Sh > 0 Then
                                                Dim Xw1, Xw2 As Double
                                                Xw1 = MyWW.X + X + (Wsec.Diaphragm(I).RStop(0).C - Wsec.Diaphragm(I).RStop(0).R.D) / TT
                                                Xw2 = MyWW.X + X + Wsec.W - (Wsec.Diaphragm(I).RSbot(0).C - Wsec.Diaphragm(I).RSbot(0).R.D) / TT
                                                X1a = Xo + (Xw1 - MyG.Xmin) * ScaleX
                                                X2a = Xo + (Xw2 - MyG.Xmin) * ScaleX
                                                Dim lwstirrup As Double = Wsec.Diaphragm(I).Rv.D * ScaleY / TT
                                                ' Ties thinner than half a pixel on screen are not
                                                ' drawn. Otherwise the pen is widened to at least 1
                                                ' pixel, and that width stays on the pen for every
                                                ' line drawn afterwards, including later sections
                                                ' and passes.
                                                If lwstirrup >= 0.5 Then
                                                    colPen.Width = Math.Max(lwstirrup, 1)
                                                    Dim y11, y12, dy As Double
                                                    y11 = Ytop1(I)
                                                    y12 = Ybot1(I)
                                                    dy = -Wsec.Diaphragm(I).Sv / TT
                                                    For y = y11 To y12 Step dy
                                                        Y1 = Yo + (MyG.Ymax - y) * ScaleY
                                                        g.DrawLine(colPen, X1a, Y1, X2a, Y1)
                                                    Next
                                                End If
                                            End If
                                        End If
                                        ' After each section, the pen's gray is set from its index
                                        ' as (I + 1) * 25, capped at 255, keeping the alpha.
                                        ' Section 0 draws in the original colour, section 1 in
                                        ' gray 25, section 2 in gray 50, and so on up to white
                                        ' from index 9.
                                        Dim GrayLevel As Integer = (I + 1) * 25
                                        GrayLevel = Math.Min(GrayLevel, 255)
                                        colPen.Color = Color.FromArgb(colPen.Color.A, GrayLevel, GrayLevel, GrayLevel)
                                    Next
                                Else
                                    ' With a single section, the bars run over the whole wall
                                    ' height from Top - L to Top, and only Diaphragm(0) is used.
                                    For K = 0 To Wsec.Diaphragm(0).RStop.GetUpperBound(0)
                                        Draw_Reinforcement(g, MyG, Wsec.Diaphragm(0).RStop(K).R, MyWW.X + X, MyWW.X + X, MyWW.Top - MyWW.L, MyWW.Top, Wsec.Diaphragm(0).RStop(K).C, -Wsec.Diaphragm(0).RStop(K).C, Wsec.Diaphragm(0).RStop(0).C, Xo, Yo, DS.ProjectInfo.UnitSystem, DS.ProjectInfo)
                                    Next
                                    For K = 0 To Wsec.Diaphragm(0).RSbot.GetUpperBound(0)
                                        Draw_Reinforcement(g, MyG, Wsec.Diaphragm(0).RSbot(K).R, MyWW.X + X + Wsec.W, MyWW.X + X + Wsec.W, MyWW.Top, MyWW.Top - MyWW.L, Wsec.Diaphragm(0).RSbot(K).C, Wsec.Diaphragm(0).RStop(0).C, -Wsec.Diaphragm(0).RStop(0).C, Xo, Yo, DS.ProjectInfo.UnitSystem, DS.ProjectInfo)
                                    Next

                                    If Wsec.Diaphragm(0).Rv.Ast > 0 And Wsec.Diaphragm(0).Sv > 0 And Wsec.Diaphragm(0).Sh > 0 Then
                                        Dim Xw1, Xw2 As Double
                                        Xw1 = MyWW.X + X + (Wsec.Diaphragm(0).RStop(0).C - Wsec.Diaphragm(0).RStop(0).R.D) / TT
                                        Xw2 = MyWW.X + X + Wsec.W - (Wsec.Diaphragm(0).RSbot(0).C - Wsec.Diaphragm(0).RSbot(0).R.D) / TT
                                        X1a = Xo + (Xw1 - MyG.Xmin) * ScaleX
                                        X2a = Xo + (Xw2 - MyG.Xmin) * ScaleX
                                        Dim lwstirrup As Double = Wsec.Diaphragm(0).Rv.D * ScaleY / TT
                                        If lwstirrup >= 0.5 Then
                                            colPen.Width = Math.Max(lwstirrup, 1)
                                            Dim y11, y12, dy As Double
                                            ' Here the first tie sits half a spacing below the
                                            ' top. For example, Top 0, Sv 6 and TT 12 put ties at
                                            ' -0.25, -0.75, -1.25 and so on down to the bottom.
                                            y11 = MyWW.Top - 0.5 * Wsec.Diaphragm(0).Sv / TT
                                            y12 = MyWW.Top - MyWW.L
                                            dy = -Wsec.Diaphragm(0).Sv / TT
                                            For y = y11 To y12 Step dy
                                                Y1 = Yo + (MyG.Ymax - y) * ScaleY
                                                g.DrawLine(colPen, X1a, Y1, X2a, Y1)
                                            Next
                                        End If
                                    End If
                                End If
                            Else
                                'draw long reinforcement of stab by striped line
                                If Wsec.UseMultipleSlabs = True And Wsec.Diaphragm.GetUpperBound(0) > 0 Then
                                    ' This branch stacks sections the same way as the face-bar
                                    ' branch, but the last section is not stretched to the wall
                                    ' bottom. Only the clamp limits it, so it covers down to Top -
                                    ' L only when the lengths add up to at least L.
                                    LastReinfIndex = Wsec.Diaphragm.GetUpperBound(0)
                                    Ytop1(0) = MyWW.Top
                                    Ybot1(0) = Ytop1(0) - Wsec.Lslabsection(0)
                                    Ybot1(0) = Math.Max(Ybot1(0), MyWW.Top - MyWW.L)
                                    For i = 1 To LastReinfIndex
                                        Ytop1(i) = Ybot1(i - 1)
                                        Ybot1(i) = Ytop1(i) - Wsec.Lslabsection(i)
                                        Ybot1(i) = Math.Max(Ybot1(i), MyWW.Top - MyWW.L)
                                    Next i
                                    For i = 0 To LastReinfIndex
                                        If Ybot1(i) = Ytop1(i) Then
                                        Else
                                            ' The first two calls draw the outermost bars at the
                                            ' two faces, X and X + W, with the cover applied.
                                            ' These stand for the angles 0 and pi of the circle
                                            ' used below.
                                            Draw_Reinforcement(g, MyG, Wsec.Diaphragm(i).RStop(0).R, MyWW.X + X, MyWW.X + X, Ybot1(i), Ytop1(i), Wsec.Diaphragm(i).RStop(0).C, -Wsec.Diaphragm(i).RStop(0).C, Wsec.Diaphragm(i).RStop(0).C, Xo, Yo, DS.ProjectInfo.UnitSystem, DS.ProjectInfo)
                                            Draw_Reinforcement(g, MyG, Wsec.Diaphragm(i).RStop(0).R, MyWW.X + X + Wsec.W, MyWW.X + X + Wsec.W, Ytop1(i), Ybot1(i), Wsec.Diaphragm(i).RStop(0).C, Wsec.Diaphragm(i).RStop(0).C, -Wsec.Diaphragm(i).RStop(0).C, Xo, Yo, DS.ProjectInfo.UnitSystem, DS.ProjectInfo)
                                            ' The other RStop(0).N bars are placed as if on a
                                            ' circle of radius W/2 - C/TT around the pile centre,
                                            ' and their x positions are projected onto the
                                            ' elevation. Example: N 8 gives d1 = pi/4 and inner
                                            ' bars at pi/4, pi/2 and 3pi/4, at xc - 0.707 dx1, xc
                                            ' and xc + 0.707 dx1.
                                            Dim d1 As Double = 2 * Math.PI / Wsec.Diaphragm(i).RStop(0).N
                                            Dim xc, dx1 As Double
                                            xc = MyWW.X + X + Wsec.W / 2
                                            dx1 = Wsec.W / 2 - Wsec.Diaphragm(i).RStop(0).C / TT
                                            For angle = d1 To Math.PI - d1 Step d1
                                                Dim xt As Double = xc - dx1 * Math.Cos(angle)
                                                Draw_Reinforcement(g, MyG, Wsec.Diaphragm(i).RStop(0).R, xt, xt, Ybot1(i), Ytop1(i), Wsec.Diaphragm(i).RStop(0).C, -Wsec.Diaphragm(i).RStop(0).C, Wsec.Diaphragm(i).RStop(0).C, Xo, Yo, DS.ProjectInfo.UnitSystem, DS.ProjectInfo)
                                            Next
                                            ' Straight ties here need Sv and Rv.D to be positive,
                                            ' while Rv.Ast is not checked. Their placement and
                                            ' width follow the face-bar branch.
                                            If Wsec.Diaphragm(i).IsSpiral = False Then
                                                If Wsec.Diaphragm(i).Sv > 0 And Wsec.Diaphragm(i).Rv.D > 0 Then
                                                    Dim Xw1, Xw2 As Double
                                                    Xw1 = MyWW.X + X + (Wsec.Diaphragm(i).RStop(0).C - Wsec.Diaphragm(i).RStop(0).R.D) / TT
                                                    Xw2 = MyWW.X + X + Wsec.W - (Wsec.Diaphragm(i).RSbot(0).C - Wsec.Diaphragm(i).RSbot(0).R.D) / TT
                                                    X1a = Xo + (Xw1 - MyG.Xmin) * ScaleX
                                                    X2a = Xo + (Xw2 - MyG.Xmin) * ScaleX
                                                    Dim lwstirrup As Double = Wsec.Diaphragm(i).Rv.D * ScaleY / TT
                                                    If lwstirrup >= 0.5 Then
                                                        colPen.Width = Math.Max(lwstirrup, 1)
                                                        Dim y11, y12, dy As Double
                                                        y11 = Ytop1(i)
                                                        y12 = Ybot1(i)
                                                        dy = -Wsec.Diaphragm(i).Sv / TT
                                                        For y = y11 To y12 Step dy
                                                            Y1 = Yo + (MyG.Ymax - y) * ScaleY
                                                            g.DrawLine(colPen, X1a, Y1, X2a, Y1)
                                                        Next
                                                    End If
                                                End If
                                            Else
                                                ' This Continue For skips only the rest of this
                                                ' section, so the sections below are still drawn.
                                                If Wsec.Diaphragm(i).Sv <= 0 Then
                                                    Continue For
                                                End If
                                                Dim lwstirrup As Double = Wsec.Diaphragm(i).Rv.D * ScaleY / TT
                                                If lwstirrup < 0.5 Then
                                                    Continue For
                                                End If
                                                Dim Xw1, Xw2 As Double
                                                Xw1 = MyWW.X + X + (Wsec.Diaphragm(i).RStop(0).C - Wsec.Diaphragm(i).RStop(0).R.D) / TT
                                                Xw2 = MyWW.X + X + Wsec.W - (Wsec.Diaphragm(i).RSbot(0).C - Wsec.Diaphragm(i).RSbot(0).R.D) / TT
                                                X1a = Xo + (Xw1 - MyG.Xmin) * ScaleX
                                                X2a = Xo + (Xw2 - MyG.Xmin) * ScaleX
                                                ' A spiral is drawn as a zigzag across the pile.
                                                ' Each step goes from the left tie edge at elevation
                                                ' y to the right edge at y - Sv/2, then back to the
                                                ' left edge at y - Sv, giving one full turn per Sv.
                                                ' The pen width is used as it stands.
                                                Dim w1 As Double = Wsec.Diaphragm(i).Sv / 2 / TT
                                                Dim y11, y12, dy As Double
                                                y11 = Ytop1(i)
                                                y12 = Ybot1(i)
                                                dy = -Wsec.Diaphragm(i).Sv / TT
                                                For y = y11 To y12 Step dy
                                                    Y1 = Yo + (MyG.Ymax - y) * ScaleY
                                                    Y2 = Yo + (MyG.Ymax - y + w1) * ScaleY
                                                    Y2a = Yo + (MyG.Ymax - y + 2 * w1) * ScaleY
                                                    g.DrawLine(colPen, X1a, Y1, X2a, Y2)
                                                    g.DrawLine(colPen, X2a, Y2, X1a, Y2a)
                                                Next
                                            End If
                                        End If
                                        colPen.Color = Color.FromArgb(colPen.Color.A, colPen.Color.R, colPen.Color.G, colPen.Color.B)
                                    Next
                                Else
                                    ' With a single section, the outer bars and the projected
                                    ' circle bars run over the whole wall height using
                                    ' Diaphragm(0) only.
                                    Draw_Reinforcement(g, MyG, Wsec.Diaphragm(0).RStop(0).R, MyWW.X + X, MyWW.X + X, MyWW.Top - MyWW.L, MyWW.Top, Wsec.Diaphragm(0).RStop(0).C, -Wsec.Diaphragm(0).RStop(0).C, Wsec.Diaphragm(0).RStop(0).C, Xo, Yo, DS.ProjectInfo.UnitSystem, DS.ProjectInfo)
                                    Draw_Reinforcement(g, MyG, Wsec.Diaphragm(0).RStop(0).R, MyWW.X + X + Wsec.W, MyWW.X + X + Wsec.W, MyWW.Top, MyWW.Top - MyWW.L, Wsec.Diaphragm(0).RStop(0).C, Wsec.Diaphragm(0).RStop(0).C, -Wsec.Diaphragm(0).RStop(0).C, Xo, Yo, DS.ProjectInfo.UnitSystem, DS.ProjectInfo)
                                    Dim d1 As Double = 2 * Math.PI / Wsec.Diaphragm(0).RStop(0).N
                                    Dim xc, dx1 As Double
                                    xc = MyWW.X + X + Wsec.W / 2
                                    dx1 = Wsec.W / 2 - Wsec.Diaphragm(0).RStop(0).C / TT
                                    For angle = d1 To Math.PI - d1 Step d1
                                        Dim xt As Double = xc - dx1 * Math.Cos(angle)
                                        Draw_Reinforcement(g, MyG, Wsec.Diaphragm(0).RStop(0).R, xt, xt, MyWW.Top - MyWW.L, MyWW.Top, Wsec.Diaphragm(0).RStop(0).C, -Wsec.Diaphragm(0).RStop(0).C, Wsec.Diaphragm(0).RStop(0).C, Xo, Yo, DS.ProjectInfo.UnitSystem, DS.ProjectInfo)
                                    Next
                                    If Wsec.Diaphragm(0).IsSpiral = False Then
                                        ' For a single section, straight ties also need Rv.Ast to
                                        ' be positive, and the first tie starts half a spacing
                                        ' below the top.
                                        If Wsec.Diaphragm(0).Sv > 0 And Wsec.Diaphragm(0).Rv.D > 0 And Wsec.Diaphragm(0).Rv.Ast > 0 Then
                                            Dim Xw1, Xw2 As Double
                                            Xw1 = MyWW.X + X + (Wsec.Diaphragm(0).RStop(0).C - Wsec.Diaphragm(0).RStop(0).R.D) / TT
                                            Xw2 = MyWW.X + X + Wsec.W - (Wsec.Diaphragm(0).RSbot(0).C - Wsec.Diaphragm(0).RSbot(0).R.D) / TT
                                            X1a = Xo + (Xw1 - MyG.Xmin) * ScaleX
                                            X2a = Xo + (Xw2 - MyG.Xmin) * ScaleX
                                            Dim lwstirrup As Double = Wsec.Diaphragm(0).Rv.D * ScaleY / TT
                                            If lwstirrup >= 0.5 Then
                                                colPen.Width = Math.Max(lwstirrup, 1)
                                                Dim y11, y12, dy As Double
                                                y11 = MyWW.Top - 0.5 * Wsec.Diaphragm(0).Sv / TT
                                                y12 = MyWW.Top - MyWW.L
                                                dy = -Wsec.Diaphragm(0).Sv / TT
                                                For y = y11 To y12 Step dy
                                                    Y1 = Yo + (MyG.Ymax - y) * ScaleY
                                                    g.DrawLine(colPen, X1a, Y1, X2a, Y1)
                                                Next
                                            End If
                                        End If
                                    Else
                                        ' Each missing or too-thin spiral value jumps to label
                                        ' 1116, the end of the bar block, so the beam and sheeting
                                        ' steps below still run.
                                        If Wsec.Diaphragm(0).Sv <= 0 Then
                                            GoTo 1116
                                        End If
                                        If Wsec.Diaphragm(0).Rv.D <= 0 Then
                                            GoTo 1116
                                        End If
                                        If Wsec.Diaphragm(0).Rv.Ast <= 0 Then
                                            GoTo 1116
                                        End If
                                        Dim lwstirrup As Double = Wsec.Diaphragm(0).Rv.D * ScaleY / TT
                                        If lwstirrup < 0.5 Then
                                            GoTo 1116
                                        End If
                                        Dim Xw1, Xw2 As Double
                                        Xw1 = MyWW.X + X + (Wsec.Diaphragm(0).RStop(0).C - Wsec.Diaphragm(0).RStop(0).R.D) / TT
                                        Xw2 = MyWW.X + X + Wsec.W - (Wsec.Diaphragm(0).RSbot(0).C - Wsec.Diaphragm(0).RSbot(0).R.D) / TT
                                        X1a = Xo + (Xw1 - MyG.Xmin) * ScaleX
                                        X2a = Xo + (Xw2 - MyG.Xmin) * ScaleX
                                        ' The spiral zigzag starts half a spacing below the top,
                                        ' and each V spans one Sv / TT down the wall.
                                        Dim w1 As Double = 0.5 * Wsec.Diaphragm(0).Sv / TT
                                        Dim y11, y12, dy As Double
                                        y11 = MyWW.Top - 0.5 * Wsec.Diaphragm(0).Sv / TT
                                        y12 = MyWW.Top - MyWW.L
                                        dy = -Wsec.Diaphragm(0).Sv / TT
                                        For y = y11 To y12 Step dy
                                            Y1 = Yo + (MyG.Ymax - y) * ScaleY
                                            Y2 = Yo + (MyG.Ymax - y + w1) * ScaleY
                                            Y2a = Yo + (MyG.Ymax - y + 2 * w1) * ScaleY
                                            g.DrawLine(colPen, X1a, Y1, X2a, Y2)
                                            g.DrawLine(colPen, X2a, Y2, X1a, Y2a)
                                        Next
                                    End If
                                End If
1116:
                            End If
                        End If
                        'Concrete Faces
                        If ConcreteWallB = False Then
                        Else
                            ' The beam block centres Wsec.Beam of depth D on the pile. It fills a
                            ' crimson rectangle of full depth from Xmid - D/2, then a chocolate
                            ' rectangle of width D - 2 tf starting tf inside it. Example: D 12, tf
                            ' 1, TT 12 and ScaleX 60 give 60 and 50 pixels. A fill 2 pixels wide
                            ' or less is skipped.
                            Dim Xmid As Double = MyWW.X + X + Wsec.W / 2
                            Dim bf, D As Double
                            bf = Xmid - Wsec.Beam.D * 0.5 / TT
                            D = Xmid - (Wsec.Beam.D * 0.5 - Wsec.Beam.tf) / TT
                            ' WW is reused here for beam widths in pixels, so after this block it
                            ' no longer holds the wall width. Later passes and the sheeting step
                            ' see the new value.
                            WW = Wsec.Beam.D * ScaleX / TT
                            ' H1 keeps the pile's left edge in pixels before X1a moves to the
                            ' beam's edge. For a filler-pile wall, pass 0 outlines a rectangle at
                            ' that saved edge using the inner beam width.
                            H1 = X1a
                            X1a = Xo + (bf - MyG.Xmin) * ScaleX
                            MyBrush.Color = Color.Crimson
                            If ShowTransparentB = True Then
                                MyBrush.Color = Color.FromArgb(Tran1, MyBrush.Color.R, MyBrush.Color.G, MyBrush.Color.B)
                            End If
                            If WW > 2 Then
                                g.FillRectangle(MyBrush, X1a, Y1a, WW, HH)
                            End If
                            X2 = Xo + (D - MyG.Xmin) * ScaleX
                            WW = (Wsec.Beam.D - 2 * Wsec.Beam.tf) * ScaleX / TT
                            ' The inner fill also needs X2 to lie right of X1a, so a flange
                            ' thickness tf that reaches the beam's centre leaves only the crimson
                            ' fill.
                            If X2 > X1a And WW > 2 Then
                                MyBrush.Color = Color.Chocolate
                                If ShowTransparentB = True Then
                                    MyBrush.Color = Color.FromArgb(Tran1, MyBrush.Color.R, MyBrush.Color.G, MyBrush.Color.B)
                                End If
                                g.FillRectangle(MyBrush, X2, Y1a, WW, HH)
                                If UseFillerPile = True Then
                                    If I1 = 0 Then
                                        g.DrawRectangle(colPen, H1, Y1a, WW, HH)
                                    End If
                                End If
                            End If
                        End If
                        If Draw_Corrugated = False Then
                        Else
                            ' One sheeting section is drawn per sheet width, stepping down from
                            ' Top to Top - L by b * ConvDX. For example, L 3 and a step of 1 give
                            ' sections at Top, Top - 1, Top - 2 and Top - 3. A design section with
                            ' ShapeType 2 sets Draw_hill, which is passed to each call.
                            Dim DXsheet As Double = Wsec.CorrugatedSheet.b * DS.ProjectInfo.ConvDX
                            If DS.ShapeType = 2 Then
                                Draw_hill = True
                            End If
                            Dim I2 As Double
                            For I2 = MyWW.Top To MyWW.Top - MyWW.L Step -DXsheet
                                I = Yo + (MyG.Ymax - I2) * ScaleY
                                ' The scale passed is ScaleX / TT and ScaleY / TT, so the sheet
                                ' dimensions are read in bar units. X1a and WW are whatever the
                                ' earlier steps left them as.
                                DrawCorrugatedSheetingSection(g, X1a, I, Wsec.CorrugatedSheet, ScaleX / TT, ScaleY / TT, Draw_hill, colPen, MyBrush, 5, WW)
                            Next
                        End If
                    Next I1
                End If
                ' The pen and brushes are disposed here, and because errors are suppressed this
                ' point is still reached after a failed statement above.
                colPen.Dispose()
                MyBrush.Dispose()
                SecBrush.Dispose()
            End Sub
        End Class
    End Module
End Namespace
