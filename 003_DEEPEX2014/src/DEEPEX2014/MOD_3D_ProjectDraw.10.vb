' Draws the plan-view cross section of one wall element centred at pixel (x1, y1) and turned by
' THETA degrees, picking the shape from MyW.WallType and, for some types, from WallTypeClassIndex.
' Pile-like types draw a circle sized with SCLP, then overlay either a steel beam through
' Draw_SteelBeamSection, sized with SCL, or the reinforcement of MyW.Diaphragm(0). Sheet,
' corrugated, slab, polygonal and box types hand the whole drawing to their own routines, while
' types 5 and 10 build a rectangular GraphicsPath here. With OptConsiderBounds set, types 0, 2 and
' 3 skip their shapes when the centre falls outside MyG's limits, and type 5 clips its path
' against CuttingPath and InnerCuttingPath. The pen, brushes and path made at the start are
' disposed after the Select ends, whichever branch ran.
Imports System.Drawing.Drawing2D

Namespace DEEPEX2014
Partial Module MOD_3D_ProjectDraw
    Partial Public Class ProjectPlanDraw

        Public Shared Sub DrawPlan_WallSingle(ByRef g As Graphics, ByRef MyW As Wall, ByRef THETA As Double, ByRef x1 As Integer, ByRef y1 As Integer, ByRef UpperSection As Boolean, _
           ByRef SCL As Double, ByRef SCLP As Double, ByRef FcolorIn As Color, ByRef OptDrawBlackWhite As Boolean, ByRef OptConsiderBounds As Boolean, _
           ByRef CuttingPath As GraphicsPath, ByRef InnerCuttingPath As GraphicsPath, _
           ByRef P3 As Project3D_Deep, ByRef MyG As GraphSetting)
            Dim i As Integer
            Dim DEPTHN As Integer
            ' Default fills: light grey for concrete shading, khaki for the steel-beam fill in
            ' case 0, and dark grey for sheet sections in case 1/11 and box sheets in case 9.
            Dim FcolorSH As Color = Color.LightGray
            Dim FColorConc As Color = Color.Khaki
            Dim FColorAX As Color = Color.DarkGray
            Dim FCOLORPILE As Color

            ' In black-and-white mode all three fills become white, so only the black outlines
            ' separate the parts.
            If OptDrawBlackWhite Then
                FcolorSH = Color.White
                FColorConc = Color.White
                FColorAX = Color.White

            End If

            Dim pennera As New System.Drawing.Pen(Color.Black)

            ' BrushLightGrey follows FcolorSH, so it also turns white in black-and-white mode.
            ' BrushYellow paints DarkOrange and ignores that mode.
            Dim BrushLightGrey As New SolidBrush(FcolorSH)
            Dim BrushYellow As New SolidBrush(Color.DarkOrange)
            Dim Ycc1, Ycc11 As Integer
            Dim Xcc1, Xcc11 As Integer

            Dim DX As Integer
            Dim DY As Integer
            Dim XX, YY As Integer

            Dim DI As Double

            Dim DEG As Double
            Dim PICENTS() As Double
            Dim PICENTSR() As Double
            Dim XTIRO(3) As Integer
            Dim YTIRO(3) As Integer
            Dim rad As Double


            ' Only cases 5 and 10 add figures to this path. Every other branch leaves it empty
            ' until it is disposed.
            Dim MyPath As New GraphicsPath

            Dim SCLOC As Double


            ' SCLOC scales Beam.D before it is compared with W in case 0, and it is passed to
            ' Draw_CIRCOLreinf. Unit systems 2 and above replace the default with ConvDX.
            SCLOC = 0.08333333333333333
            If P3.GeneralInfo.UnitSystem >= 2 Then SCLOC = P3.GeneralInfo.ConvDX


            ' Wall types without a Case here (7, for example) draw nothing and go straight to
            ' disposal.
            Select Case MyW.WallType
                Case 0 'CIRCULAR


                    Dim OkDraw1 As Boolean = True
                    ' Without OptConsiderBounds the shape is always drawn. With it, only the
                    ' centre point is tested, not the shape's extent.
                    If OptConsiderBounds = True Then
                        OkDraw1 = IsWithinGraphLimits(MyG, x1, y1)
                    End If
                    If OkDraw1 Then


                        ' Class index 33 gives an orange circle and 42 an orange square of the
                        ' same side. Both are W*SCLP wide, centred by moving half a width up and
                        ' left.
                        If (MyW.WallTypeClassIndex = 33) Then

                            XX = CInt(x1 - (((MyW.W) * 0.5) * SCLP))
                            YY = CInt(y1 - (((MyW.W) * 0.5) * SCLP))
                            DX = CInt(((MyW.W) * SCLP))
                            g.FillEllipse(BrushYellow, XX, YY, DX, DX)
                            g.DrawEllipse(pennera, XX, YY, DX, DX)

                        ElseIf (MyW.WallTypeClassIndex = 42) Then

                            XX = CInt(x1 - (((MyW.W) * 0.5) * SCLP))
                            YY = CInt(y1 - (((MyW.W) * 0.5) * SCLP))
                            DX = CInt(((MyW.W) * SCLP))
                            g.FillRectangle(BrushYellow, XX, YY, DX, DX)
                            g.DrawRectangle(pennera, XX, YY, DX, DX)

                        Else

                            If MyW.UseReinforcement = False Then
                                ' Both sides are rounded to two decimals first, so the grey pile
                                ' circle appears only when W is clearly larger than the scaled
                                ' beam depth. If W equals the scaled depth, only the beam is
                                ' drawn.
                                If (Math.Round(MyW.W, 2) > Math.Round(MyW.Beam.D * SCLOC, 2)) Then

                                    XX = CInt(x1 - (((MyW.W) * 0.5) * SCLP))
                                    YY = CInt(y1 - (((MyW.W) * 0.5) * SCLP))
                                    DX = CInt(((MyW.W) * SCLP))
                                    g.FillEllipse(BrushLightGrey, XX, YY, DX, DX)
                                    g.DrawEllipse(pennera, XX, YY, DX, DX)

                                End If

                                ' FillWConcrete = False fills the beam with the concrete colour
                                ' and True with the shading colour. Both follow the
                                ' black-and-white override.
                                If MyW.FillWConcrete = False Then
                                    Draw_SteelBeamSection(MyW.Beam, THETA, g, SCL, x1, y1, Color.Black, FColorConc, MyW.UseDoubleChannel, MyW.ChannelOffset, False, Color.Black)
                                Else
                                    Draw_SteelBeamSection(MyW.Beam, THETA, g, SCL, x1, y1, Color.Black, FcolorSH, MyW.UseDoubleChannel, MyW.ChannelOffset, False, Color.Black)
                                End If
                            End If

                            ' A reinforced pile always gets its grey circle, whatever W is
                            ' compared with the beam.
                            If MyW.UseReinforcement = True Then
                                XX = CInt(x1 - (((MyW.W) * 0.5) * SCLP))
                                YY = CInt(y1 - (((MyW.W) * 0.5) * SCLP))
                                DX = CInt(((MyW.W) * SCLP))

                                g.FillEllipse(BrushLightGrey, XX, YY, DX, DX)
                                g.DrawEllipse(pennera, XX, YY, DX, DX)


                                ' Any exception while building or drawing the reinforcement is
                                ' swallowed. The circle stays drawn, and the rebars and beams may
                                ' be missing or partial.
                                Try

                                    If MyW.UsePlainConcrete = False Then

                                        ' Without user rebars the generic circular layout is
                                        ' drawn. Otherwise a detailed section is built from
                                        ' Diaphragm(0) and its positioned bars are drawn.
                                        If MyW.Diaphragm(0).UseUserRebars = False Then
                                            Draw_CIRCOLreinf(g, x1, y1, MyW.Diaphragm(0), SCLOC, SCLP, SCL)
                                        Else


                                            Dim CONCSECCOMP As New ConcreteDetailedSection
                                            CONCSECCOMP.SetFromConcreteSection(MyW.Diaphragm(0), 0.0F, True, False, True, 0, True, 1, P3.Concrete, P3.RebarSteel, P3.GeneralInfo)
                                            ' DEG works out to 3π/2 minus THETA in radians, e.g.
                                            ' THETA = 0 gives about 4.712 and THETA = 90 gives π.
                                            ' The steel beams below take RAD(THETA) instead, so
                                            ' rebars and beams use different angle conventions.
                                            DEG = -((THETA * Math.PI / 180) - Math.PI / 2) + Math.PI


                                            CONCSECCOMP.DrawPositionedRebarsRotated(g, CONCSECCOMP.MyRB, False, x1, y1, SCLP, SCL, DEG, Color.Black, P3.GeneralInfo)
                                            CONCSECCOMP.DrawPositionedSteelBeamsRotated(g, MyW.Diaphragm(0), MyW.Diaphragm(0).SteelBMS, False, x1, y1, SCLP, SCL, Mod_Math.RAD(THETA), P3.GeneralInfo)

                                        End If
                                    End If

                                Catch exch As Exception

                                End Try

                            End If

                        End If


                    End If

                ' Types 1 and 11 share one sheet-pile drawing. UpperSection is passed on
                ' unchanged, and no bounds test applies.
                Case 1, 11 'SHEET PILE
                    Draw_SheetPileSection(g, MyW.Sheet, SCL, x1, y1, UpperSection, FColorAX, FcolorIn, THETA)

                Case 12 ' Corrugated Sheeting
                    DrawDeepEX2D.DrawCorrugatedSheetingSectionPlan(g, x1, y1, MyW.CorrugatedSheet, P3.GeneralInfo, SCL, False, Pens.Black, Brushes.LightGray, 5, 5, THETA)

                ' A secant-style pile: in the lower section, an empty pile marked as different is
                ' drawn with Secant_EmptyPile_Size instead of W.
                Case 2
                    Dim Wfin As Double = MyW.W
                    If UpperSection = False Then
                        If MyW.Secant_EmptyPile_Different = True Then
                            Wfin = MyW.Secant_EmptyPile_Size
                        End If
                    End If


                    Dim OkDraw2 As Boolean = True
                    If OptConsiderBounds = True Then
                        OkDraw2 = IsWithinGraphLimits(MyG, x1, y1)
                    End If
                    If OkDraw2 Then

                        XX = CInt(x1 - (((Wfin) * 0.5) * SCLP))
                        YY = CInt(y1 - (((Wfin) * 0.5) * SCLP))
                        DX = CInt(((Wfin) * SCLP))
                        g.FillEllipse(BrushLightGrey, XX, YY, DX, DX)
                        g.DrawEllipse(pennera, XX, YY, DX, DX)

                        ' Only the upper section gets the beam or reinforcement overlay. The lower
                        ' section is just the plain circle.
                        If UpperSection Then
                            If MyW.UseReinforcement = False Then
                                Draw_SteelBeamSection(MyW.Beam, THETA, g, SCL, x1, y1, Color.Black, FcolorSH, MyW.UseDoubleChannel, MyW.ChannelOffset, False, Color.Black)
                            Else


                                Try

                                    If MyW.UsePlainConcrete = False Then

                                        If MyW.Diaphragm(0).UseUserRebars = False Then
                                            Draw_CIRCOLreinf(g, x1, y1, MyW.Diaphragm(0), SCLOC, SCLP, SCL)
                                        Else


                                            Dim CONCSECCOMP As New ConcreteDetailedSection
                                            CONCSECCOMP.SetFromConcreteSection(MyW.Diaphragm(0), 0.0F, True, False, True, 0, True, 1, P3.Concrete, P3.RebarSteel, P3.GeneralInfo)
                                            DEG = -((THETA * Math.PI / 180) - Math.PI / 2) + Math.PI




                                            CONCSECCOMP.DrawPositionedRebarsRotated(g, CONCSECCOMP.MyRB, False, x1, y1, SCLP, SCL, DEG, Color.Black, P3.GeneralInfo)
                                            CONCSECCOMP.DrawPositionedSteelBeamsRotated(g, MyW.Diaphragm(0), MyW.Diaphragm(0).SteelBMS, False, x1, y1, SCLP, SCL, Mod_Math.RAD(THETA), P3.GeneralInfo)

                                        End If
                                    End If

                                Catch exch As Exception

                                End Try


                            End If
                        End If

                    End If


                Case 3
                    Dim Wfin As Double = MyW.W


                    ' The lower-section size swap applies only when the wall has a filler pile.
                    If MyW.HasFillerPile = True Then
                        If UpperSection = False Then
                            If MyW.Secant_EmptyPile_Different = True Then
                                Wfin = MyW.Secant_EmptyPile_Size
                            End If
                        End If
                    End If

                    ' Position and size are worked out before the bounds test, so they are ready
                    ' for the circle drawn below.
                    DX = CInt((Wfin) * SCLP)
                    XX = CInt(x1 - (((Wfin) * 0.5) * SCLP))
                    YY = CInt(y1 - (((Wfin) * 0.5) * SCLP))
                    DX = CInt((Wfin) * SCLP)


                    Dim OkDraw3 As Boolean = True
                    If OptConsiderBounds = True Then
                        OkDraw3 = IsWithinGraphLimits(MyG, x1, y1)
                    End If
                    If OkDraw3 Then

                        g.FillEllipse(BrushLightGrey, XX, YY, DX, DX)
                        g.DrawEllipse(pennera, XX, YY, DX, DX)

                        ' A filler pile in the lower section stops after the plain circle. Exit
                        ' Select jumps straight to disposal.
                        If MyW.HasFillerPile = True Then
                            If UpperSection = False Then
                                Exit Select
                            End If
                        End If

                        If MyW.UseReinforcement = False Then
                            Draw_SteelBeamSection(MyW.Beam, THETA, g, SCL, x1, y1, Color.Black, FcolorSH, MyW.UseDoubleChannel, MyW.ChannelOffset, False, Color.Black)
                        Else

                            Try

                                If MyW.UsePlainConcrete = False Then

                                    If MyW.Diaphragm(0).UseUserRebars = False Then
                                        Draw_CIRCOLreinf(g, x1, y1, MyW.Diaphragm(0), SCLOC, SCLP, SCL)
                                    Else


                                        Dim CONCSECCOMP As New ConcreteDetailedSection
                                        CONCSECCOMP.SetFromConcreteSection(MyW.Diaphragm(0), 0.0F, True, False, True, 0, True, 1, P3.Concrete, P3.RebarSteel, P3.GeneralInfo)
                                        DEG = -((THETA * Math.PI / 180) - Math.PI / 2) + Math.PI




                                        CONCSECCOMP.DrawPositionedRebarsRotated(g, CONCSECCOMP.MyRB, False, x1, y1, SCLP, SCL, DEG, Color.Black, P3.GeneralInfo)
                                        CONCSECCOMP.DrawPositionedSteelBeamsRotated(g, MyW.Diaphragm(0), MyW.Diaphragm(0).SteelBMS, False, x1, y1, SCLP, SCL, Mod_Math.RAD(THETA), P3.GeneralInfo)
                                    End If
                                End If

                            Catch exch As Exception

                            End Try


                        End If

                    End If


                Case 4 'RC SLABS

                    ' Slab class 20 is turned by -THETA, and classes 29 and 30 by -THETA + 180.
                    ' Any other class index draws nothing.
                    Select Case MyW.WallTypeClassIndex
                        Case 20
                            Call Draw_SlabSection(g, MyW.Diaphragm(0), -THETA, x1, y1, SCL, FcolorSH, P3.GeneralInfo)
                        Case 29
                            Call Draw_TSlabSection(g, MyW.Diaphragm(0), -THETA + 180, x1, y1, SCL, FcolorSH, P3.GeneralInfo)
                        Case 30
                            Call Draw_TSlabSectionReversed(g, MyW.Diaphragm(0), -THETA + 180, x1, y1, SCL, FcolorSH, P3.GeneralInfo)
                    End Select


                Case 5

                    ReDim PICENTS(3), PICENTSR(3), XTIRO(3), YTIRO(3)


                    ' The corner x values run ±W/2 around the centre, in order left, right, right,
                    ' left.
                    PICENTS(0) = -MyW.W * 0.5
                    PICENTS(1) = MyW.W * 0.5
                    PICENTS(2) = PICENTS(1)
                    PICENTS(3) = PICENTS(0)
                    ' The y values start at -S/2, -S/2, +S/2, +S/2. The shift below moves all four
                    ' down by S/2.
                    PICENTSR(0) = -MyW.S * 0.5
                    PICENTSR(1) = PICENTSR(0)
                    PICENTSR(2) = (-MyW.S * 0.5) * -1
                    PICENTSR(3) = PICENTSR(2)

                    ' After the shift the rectangle spans y from -S to 0, so it hangs wholly on
                    ' one side of the wall line. For example, W = 2 and S = 1 gives corners
                    ' (-1,-1), (1,-1), (1,0), (-1,0).
                    For i = 0 To 3
                        PICENTSR(i) = PICENTSR(i) + (-MyW.S * 0.5)
                    Next

                    ' Rotation about the local origin happens only for a nonzero THETA, in
                    ' radians, before scaling.
                    If Not (THETA = 0.0F) Then
                        rad = (THETA * Math.PI / 180)
                        Rotate_CoordinatesMult(PICENTS, PICENTSR, 0.0F, 0.0F, rad)
                    End If

                    ' Screen y is y1 minus the local y, so a negative local y, like the
                    ' rectangle's far edge, lands below the centre on screen.
                    XTIRO(0) = CInt(x1 + PICENTS(0) * SCLP)
                    YTIRO(0) = CInt(y1 - PICENTSR(0) * SCLP)

                    ' Three lines join the four corners. The figure is left open, and FillPath
                    ' fills it as if closed.
                    For i = 1 To 3
                        XTIRO(i) = CInt(x1 + PICENTS(i) * SCLP)
                        YTIRO(i) = CInt(y1 - PICENTSR(i) * SCLP)
                        MyPath.AddLine(XTIRO(i - 1), YTIRO(i - 1), XTIRO(i), YTIRO(i))
                    Next

                    ' With bounds on, the rectangle is replaced by its intersection with the
                    ' cutting paths, so only the visible part is filled.
                    If OptConsiderBounds = True Then
                        MyPath = ReturnIntersectedGraphicsPath(MyPath, CuttingPath, InnerCuttingPath)
                    End If

                    ' The case 5 rectangle is filled but never outlined.
                    g.FillPath(BrushLightGrey, MyPath)


                    ' The beam is drawn with Color.Empty as fill. With bounds on, it needs its
                    ' centre inside the graph limits.
                    If OptConsiderBounds = False Then

                        Draw_SteelBeamSection(MyW.Beam, THETA, g, SCL, x1, y1, Color.Black, Color.Empty, MyW.UseDoubleChannel, MyW.ChannelOffset, False, Color.Black)

                    Else

                        If IsWithinGraphLimits(MyG, x1, y1) Then
                            Draw_SteelBeamSection(MyW.Beam, THETA, g, SCL, x1, y1, Color.Black, Color.Empty, MyW.UseDoubleChannel, MyW.ChannelOffset, False, Color.Black)
                        End If
                    End If


                ' Polygonal sections are scaled with SCLP and filled light coral, whatever the
                ' black-and-white option says.
                Case 6 'POLYGONAL SECTION
                    Call DrawTopViewDeepEX.Draw_CustomSection(g, MyW, THETA, x1, y1, SCLP, Color.LightCoral, P3.GeneralInfo)

                ' Two sheet piles are set on either side of a central beam. Beam types other than
                ' 0 and 1 draw nothing in this case.
                Case 8
                    Dim X, Y, YF, XF, DIF As Double
                    If MyW.Beam.Type = 0 Then
                        If MyW.UseDoubleChannel = False Then


                            ' DIF is the gap left in spacing S after two sheet widths and the
                            ' flange width, converted back through ConvDX. It is clamped at zero.
                            ' For example, ConvDX = 1, S = 10, b = 2 and bf = 3 give DIF = 3.
                            DIF = ((MyW.S - (((2.0F * MyW.Sheet.b + MyW.Beam.bf)) * P3.GeneralInfo.ConvDX)) / P3.GeneralInfo.ConvDX)
                            DIF = Math.Max(DIF, 0.0F)

                            ' Moves the sheet along x by half the beam depth less half the sheet
                            ' height, so the sheet sits against the beam face.
                            X = x1 - ((MyW.Beam.D / 2.0F) - (MyW.Sheet.h / 2.0F)) * SCL

                            ' The first sheet lies half a flange plus half the gap above the
                            ' centre. The second, YF, is one sheet width further out.
                            Y = y1 - ((((MyW.Beam.bf * SCL) / 2.0F) + ((DIF * SCL) / 2.0F)))

                            YF = Y - (MyW.Sheet.b * SCL)

                            XF = X

                            ' Both sheet origins are turned by -THETA about the beam centre. The
                            ' double-channel beams below reuse this rad.
                            rad = -THETA * Math.PI / 180
                            Rotate_Coordinates(X, Y, x1, y1, rad)
                            Rotate_Coordinates(XF, YF, x1, y1, rad)

                        Else

                            ' With double channels, four sheet widths are taken from S, and the
                            ' offset uses the full flange width, since the two channels sit side
                            ' by side.
                            DIF = ((MyW.S - (((2.0F * MyW.Sheet.b * 2 + MyW.Beam.bf)) * P3.GeneralInfo.ConvDX)) / P3.GeneralInfo.ConvDX)
                            DIF = Math.Max(DIF, 0.0F)

                            X = x1 - ((MyW.Beam.D / 2.0F) - (MyW.Sheet.h / 2.0F)) * SCL

                            Y = y1 - ((((MyW.Beam.bf * SCL) / 1.0F) + ((DIF * SCL) / 2.0F)))

                            YF = Y - (MyW.Sheet.b * SCL)

                            XF = X

                            rad = -THETA * Math.PI / 180
                            Rotate_Coordinates(X, Y, x1, y1, rad)
                            Rotate_Coordinates(XF, YF, x1, y1, rad)

                        End If

                        ' The first sheet is drawn as the upper section and the second as the
                        ' lower one. For beam type 1 the flags are swapped.
                        Draw_SheetPileSection(g, MyW.Sheet, SCL, X, Y, True, FcolorSH, Color.Empty, THETA)
                        Draw_SheetPileSection(g, MyW.Sheet, SCL, XF, YF, False, FcolorSH, Color.Empty, THETA)

                    ElseIf MyW.Beam.Type = 1 Then

                        ' For beam type 1 the beam depth D stands in for the flange width in the
                        ' gap and the offset.
                        DIF = ((MyW.S - (((2.0F * MyW.Sheet.b + MyW.Beam.D)) * P3.GeneralInfo.ConvDX)) / P3.GeneralInfo.ConvDX)
                        DIF = Math.Max(DIF, 0.0F)

                        X = x1 - ((MyW.Beam.D / 2.0F) - (MyW.Sheet.h / 2.0F)) * SCL

                        Y = y1 - (((MyW.Beam.D * SCL) / 2.0F) + ((DIF * SCL) / 2.0F))

                        YF = Y - (MyW.Sheet.b * SCL)

                        XF = X

                        rad = -THETA * Math.PI / 180
                        Rotate_Coordinates(X, Y, x1, y1, rad)
                        Rotate_Coordinates(XF, YF, x1, y1, rad)

                        Draw_SheetPileSection(g, MyW.Sheet, SCL, X, Y, False, FcolorSH, Color.Empty, THETA)
                        Draw_SheetPileSection(g, MyW.Sheet, SCL, XF, YF, True, FcolorSH, Color.Empty, THETA)

                    End If


                    ' A single type-0 beam is drawn at the centre with no fill. A type-1 beam gets
                    ' a white fill instead.
                    If MyW.Beam.Type = 0 Then
                        If MyW.UseDoubleChannel = False Then
                            Draw_SteelBeamSection(MyW.Beam, THETA, g, SCL, x1, y1, Color.Black, Color.Empty, MyW.UseDoubleChannel, MyW.ChannelOffset, False, System.Drawing.Color.Black)
                        Else

                            ' Each channel is centred half a flange width either side of y1, then
                            ' turned with the rad set above.
                            Dim XD, YD, YDF, XDF As Double

                            YD = y1 - ((MyW.Beam.bf / 2.0F) * SCL)
                            YDF = y1 + ((MyW.Beam.bf / 2.0F) * SCL)

                            XD = x1
                            XDF = x1

                            Rotate_Coordinates(XD, YD, x1, y1, rad)
                            Rotate_Coordinates(XDF, YDF, x1, y1, rad)


                            Draw_SteelBeamSection(MyW.Beam, THETA, g, SCL, XD, YD, Color.Black, Color.Empty, MyW.UseDoubleChannel, MyW.ChannelOffset, False, Color.Black)

                            YD = YDF
                            XD = XDF

                            Draw_SteelBeamSection(MyW.Beam, THETA, g, SCL, XD, YD, Color.Black, Color.Empty, MyW.UseDoubleChannel, MyW.ChannelOffset, False, Color.Black)

                            YDF = YD
                            XDF = XD

                        End If
                    ElseIf MyW.Beam.Type = 1 Then

                        Draw_SteelBeamSection(MyW.Beam, THETA, g, SCL, x1, y1, Color.Black, Color.White, MyW.UseDoubleChannel, MyW.ChannelOffset, False, System.Drawing.Color.Black)

                    End If


                ' Box sheets draw themselves with the dark grey and caller colours, using SCL
                ' only.
                Case 9
                    Call MyW.MyBoxSheet.Draw(g, x1, y1, FColorAX, FcolorIn, THETA, SCL)

                ' Draws the same one-sided rectangle as case 5, but closed, filled orange and
                ' outlined. It is never clipped and has no beam.
                Case 10

                    ReDim PICENTS(3), PICENTSR(3), XTIRO(3), YTIRO(3)


                    PICENTS(0) = -MyW.W * 0.5
                    PICENTS(1) = MyW.W * 0.5
                    PICENTS(2) = PICENTS(1)
                    PICENTS(3) = PICENTS(0)
                    PICENTSR(0) = -MyW.S * 0.5
                    PICENTSR(1) = PICENTSR(0)
                    PICENTSR(2) = (-MyW.S * 0.5) * -1
                    PICENTSR(3) = PICENTSR(2)

                    For i = 0 To 3
                        PICENTSR(i) = PICENTSR(i) + (-MyW.S * 0.5)
                    Next

                    If Not (THETA = 0.0F) Then
                        rad = (THETA * Math.PI / 180)
                        Rotate_CoordinatesMult(PICENTS, PICENTSR, 0.0F, 0.0F, rad)
                    End If

                    XTIRO(0) = CInt(x1 + PICENTS(0) * SCLP)
                    YTIRO(0) = CInt(y1 - PICENTSR(0) * SCLP)

                    For i = 1 To 3
                        XTIRO(i) = CInt(x1 + PICENTS(i) * SCLP)
                        YTIRO(i) = CInt(y1 - PICENTSR(i) * SCLP)
                        MyPath.AddLine(XTIRO(i - 1), YTIRO(i - 1), XTIRO(i), YTIRO(i))
                    Next

                    MyPath.CloseFigure()
                    g.FillPath(BrushYellow, MyPath)
                    g.DrawPath(pennera, MyPath)

            End Select

            ' MyPath is disposed here even in case 5, where clipping may have replaced it with the
            ' returned path.
            pennera.Dispose()
            BrushLightGrey.Dispose()
            BrushYellow.Dispose()
            MyPath.Dispose()

        End Sub


    End Class

End Module
End Namespace
