' Draws a helical pile's results for stage MyN onto a GDI+ surface. DrawLateralAnalysisResults
' places each enabled profile side by side along the pile, sizes each to Width1 pixels, and moves
' a shared horizontal offset forward so the plots do not overlap. The profiles are net soil
' reaction, moment, shear, lateral displacement, axial load, and side shear with Su or c.
' DetermineLoadDrawingScale turns the largest active pile load into pixels per unit force.
' SetMaxMinWaveAndFlowPressures merges the wave and flow pressure ranges. DrawDepthCapGraph builds
' its own graph setting with a rounded capacity axis, plots geotechnical capacity against
' elevation beside the section, and adds constant-load lines.
Imports System.Drawing.Drawing2D
Imports DEEPEX2014.Mod_Math

Namespace DEEPEX2014
Partial Module MOD_DrawHelicalPileResults

    Partial Public Class DrawHelicalPileResults


        ''' <summary>
        ''' Most blocks follow one pattern: get the min and max, scale that range to Width1 pixels,
        ''' advance offsetQ by the positive part, draw, then advance by the negative part. The scale
        ''' is negative, so -|max|*SCL and min*SCL are both positive pixel widths. Example: max 50,
        ''' min -50 and Width1 100 give SCL -1, a 50 pixel shift before the graph and another 50
        ''' after.
        ''' </summary>
        Public Shared Sub DrawLateralAnalysisResults(ByRef g As Graphics, ByRef MyN As Integer, ByRef MyDrawResults() As Boolean, ByRef MyG As MODgraphs.GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef Width1 As Double, ByRef OffX As Double, ByRef SP As MOD_PILE_DEEPFND.Helical_Pile, ByRef RES As MOD_HelicalPileResults.HelicalPileResults, ByRef MyGR() As MODgraphs.GraphSetting, ByRef AxType() As Integer, ByRef OptAxisType As Integer, ByRef MyI As MODprojectInfo.ProjectInformation)


            Dim SCLq, SCLM As Double
            ' offsetQ is the running horizontal shift passed to every Draw_Pile_ call, kept in
            ' model X units by dividing pixel widths by MyG.ScaleX. OffsetV is the 20 pixel gap in
            ' those units, and it stays 0 until a graph has been drawn.
            Dim OffsetV, offsetQ As Double
            ' InXo is 0 until a graph is drawn, so the leading shift is suppressed for whichever
            ' of the shear, displacement or axial graphs comes first.
            Dim InXo As Integer = 0
            If MOD_DrawDeepEX2D.Show_Ratio_Combined = True Or MOD_DrawDeepEX2D.Show_Ratio_Moment = True Then
                Draw_StressRatioOnPile(g, MyN, SP, RES, MyG, MyXo, MyYo, MOD_DrawDeepEX2D.MyFontSmall)
            End If

            If MOD_DrawDeepEX2D.Show_Ratio_Shear = True Then
                Draw_StressRatioOnPileShear(g, MyN, SP, RES, MyG, MyXo, MyYo, MOD_DrawDeepEX2D.MyFontSmall)
            End If
            Dim x1, y1, Iz As Integer

            ' Places the geotechnical ratio notes at the last stress point, the deepest Z. Its
            ' model X and Z are converted to pixels from the graph's Xmin and Ymax, then moved 5
            ' pixels lower.
            If MyDrawResults(25) = True Then
                Iz = RES.StressPoints(MyN).Z.GetUpperBound(0)
                x1 = MyXo + ((RES.StressPoints(MyN).X(Iz) - MyG.Xmin) * MyG.ScaleX)
                y1 = MyYo + ((MyG.Ymax - RES.StressPoints(MyN).Z(Iz)) * MyG.ScaleY) + 5
                Draw_StressRatioGEONotes(g, RES, MyN, SP, x1, y1, MOD_DrawDeepEX2D.MyFontSmall, Brushes.Black)
            End If


            ' ========= DRAW THE RESULTS =================

            '/// NET PRESSURE

            If MyDrawResults(0) = True Then
                Dim Ytip, xTip2, SCLp As Double
                ReturnMaxMinHreact(MyN, Ytip, xTip2, RES.StressPoints(MyN), OptAxisType)
                ' A zero range would divide by zero, so a fixed scale of -1 is used instead.
                If (xTip2 - Ytip <> 0) Then
                    SCLp = -Width1 / (xTip2 - Ytip)
                Else
                    SCLp = -1
                End If

                Draw_Pile_LateralSoilReactions(g, MyN, RES.StressPoints(MyN), MyG, SCLp, MyXo, MyYo, MOD_DrawDeepEX2D.DrawResultsSettings(0).MyFillBrush, offsetQ, OptAxisType)


                '/// INCREMENT OFFSET SO GRAPHS DON'T OVERLAP 
                offsetQ += (-Math.Abs(Ytip) * SCLp / MyG.ScaleX) + OffsetV
                ' From here on, every later graph is preceded by the 20 pixel gap.
                OffsetV = (20 / MyG.ScaleX)
                InXo = 1
            End If


            '/// MFPILE



            If MyDrawResults(8) = True Then



                Dim yTip As Double
                Dim xTip As Double
                ReturnMaxMinMoment(MyN, xTip, yTip, RES.StressPoints(MyN), MOD_DrawDeepEX2D.Show_CapacityM, OptAxisType)
                If (yTip - xTip <> 0) Then
                    SCLM = -Width1 / (yTip - xTip)
                Else
                    SCLM = -1
                End If
                ' The moment graph gets a leading shift only when the net pressure graph came
                ' first. It does not use InXo, so when drawn alone it starts at offset 0.
                If MyDrawResults(0) = True Then
                    offsetQ += Math.Abs(yTip * SCLM / MyG.ScaleX)
                End If
                Draw_Pile_Moments(g, MyN, RES.StressPoints(MyN), MyG, SCLM, MyXo, MyYo, MOD_DrawDeepEX2D.DrawResultsSettings(8).MyFillBrush, offsetQ, OptAxisType)

                If MOD_DrawDeepEX2D.Show_CapacityM = True Then
                    Draw_PileCap_Moment(g, MyN, RES.StressPoints(MyN), MyG, SCLM, MyXo, MyYo, CType(Brushes.Red, SolidBrush), offsetQ, OptAxisType, MyI)
                End If
                '/// INCREMENT OFFSET SO GRAPHS DON'T OVERLAP 
                offsetQ += (xTip * SCLM) / MyG.ScaleX
                OffsetV = (20 / MyG.ScaleX)
                InXo = 1
            End If


            '/// SHEAR


            If MyDrawResults(9) = True Then



                Dim yTip, xTip, SCL As Double

                ReturnMaxMinShear(MyN, xTip, yTip, RES.StressPoints(MyN), OptAxisType)


                ' Widens the range to plus and minus the first PY result's VcapTOP so the capacity
                ' limits fit inside Width1.
                If MOD_DrawDeepEX2D.Show_CapacityV = True Then
                    yTip = Math.Max(RES.StressPoints(MyN).PYpileRES(0).VcapTOP, yTip)
                    xTip = Math.Min(-RES.StressPoints(MyN).PYpileRES(0).VcapTOP, xTip)
                End If

                If (yTip - xTip <> 0) Then
                    SCL = -Width1 / (yTip - xTip)
                Else
                    SCL = -1
                End If



                ' Uses the shared pattern. With shear first, InXo and OffsetV are both 0, so
                ' offsetQ is unchanged.
                offsetQ += ((-Math.Abs(yTip) * SCL * InXo) / MyG.ScaleX) + OffsetV

                Draw_Pile_Shears(g, MyN, RES.StressPoints(MyN), MyG, SCL, MyXo, MyYo, MOD_DrawDeepEX2D.DrawResultsSettings(9).MyFillBrush, offsetQ, OptAxisType)

                '/// INCREMENT OFFSET SO GRAPHS DON'T OVERLAP 
                offsetQ += (xTip * SCL) / MyG.ScaleX
                OffsetV = (20 / MyG.ScaleX)
                InXo = 1
            End If


            '/// DX

            If MyDrawResults(10) = True Then


                Dim yTip, xTip As Double
                ReturnMaxMinDX(MyN, xTip, yTip, RES.StressPoints(MyN))
                Dim Ip As Integer
                ' Widens the displacement range with every extra graph tagged axis type 3. The
                ' profile and those graphs then share one scale.
                If MyGR IsNot Nothing Then
                    For i = 0 To AxType.GetUpperBound(0)
                        If AxType(i) = 3 Then
                            Ip = i
                            yTip = Math.Max(yTip, MyGR(i).Xmax)
                            xTip = Math.Min(xTip, MyGR(i).Xmin)
                        End If
                    Next


                End If
                If (yTip - xTip <> 0) Then
                    SCLq = -Width1 / (yTip - xTip)
                Else
                    ' Unlike the earlier blocks, a zero range here falls back to a scale of +1.
                    SCLq = 1
                End If

                offsetQ += ((-Math.Abs(yTip) * SCLq * InXo) / MyG.ScaleX) + OffsetV
                Draw_Pile_LateralDisplacements(g, MyN, RES.StressPoints(MyN), MyG, SCLq, MyXo, MyYo, MOD_DrawDeepEX2D.DrawResultsSettings(10).MyFillBrush, offsetQ, OptAxisType)
                '/// INCREMENT OFFSET SO GRAPHS DON'T OVERLAP 
                offsetQ += (xTip * SCLq) / MyG.ScaleX
                OffsetV = (20 / MyG.ScaleX)
                InXo = 1


            End If
            If MyDrawResults(28) = True Then

                Dim yTip, xTip, SCLp As Double
                ' MyDrawResults(37) goes both to the range search and to the drawing call, so both
                ' see the same option.
                ReturnMaxMinP(MyN, xTip, yTip, RES.StressPoints(MyN), MyDrawResults(37))
                Dim Ip As Integer
                If MyGR IsNot Nothing Then
                    For i = 0 To AxType.GetUpperBound(0)
                        ' Axis type 4 graphs widen the axial load range the same way type 3 widens
                        ' displacement.
                        If AxType(i) = 4 Then
                            Ip = i
                            yTip = Math.Max(yTip, MyGR(i).Xmax)
                            xTip = Math.Min(xTip, MyGR(i).Xmin)
                        End If
                    Next


                End If
                If (yTip - xTip <> 0) Then
                    SCLp = -Width1 / (yTip - xTip)
                Else
                    SCLp = 1
                End If

                offsetQ += ((-Math.Abs(yTip) * SCLp * InXo) / MyG.ScaleX) + OffsetV
                ' The fill brush comes from settings slot 42 while the visibility flag is 28.
                Draw_Pile_AxialLoadDistribution(g, MyN, RES.StressPoints(MyN), MyG, SCLp, MyXo, MyYo, MOD_DrawDeepEX2D.DrawResultsSettings(42).MyFillBrush, offsetQ, MyDrawResults(37))

                '/// INCREMENT OFFSET SO GRAPHS DON'T OVERLAP 
                offsetQ += (xTip * SCLp) / MyG.ScaleX
                OffsetV = (20 / MyG.ScaleX)
                InXo = 1


            End If

            ' ==================side shear SIDE SHEAR===========================
            If MyDrawResults(44) = True Or MyDrawResults(48) = True Then
                Dim ySIT, ySIB, SCLc As Double
                ' Without flag 44, ySIB and ySIT stay 0, so the Su or c range below is merged with
                ' zero.
                If MyDrawResults(44) = True Then ReturnMaxMinSideShear(MyN, ySIB, ySIT, RES.StressPoints(MyN))


                If MyDrawResults(48) = True Then
                    Dim ySUB, SuT As Double
                    ' Saves the side shear range so it can be combined with the Su or c range.
                    ' Both are drawn with one scale at the same offset, overlaid.
                    ySUB = ySIB
                    SuT = ySIT
                    ReturnMaxMinSuOrC(MyN, ySIB, ySIT, RES.StressPoints(MyN))
                    ySIB = Math.Min(ySIB, ySUB)
                    ySIT = Math.Max(ySIT, SuT)
                End If
                ' Adds 25% headroom above the top value. Example: ySIT 40 and ySIB 0 become 50,
                ' and Width1 100 gives SCLc 2.
                ySIT = 1.25 * ySIT

                If (ySIT - ySIB <> 0) Then
                    ' This scale is positive, so these plots grow to the right of offsetQ without
                    ' a leading shift.
                    SCLc = Width1 / (ySIT - ySIB)
                Else
                    SCLc = 1
                End If
                ' Only the gap is added before drawing. The full plotted width is added
                ' afterwards.
                offsetQ += OffsetV

                If MyDrawResults(48) = True Then Draw_Pile_SuOrC(g, MyN, RES.StressPoints(MyN), MyG, SCLc, MyXo, MyYo, MOD_DrawDeepEX2D.DrawResultsSettings(48).MyFillBrush, offsetQ)
                If MyDrawResults(44) = True Then Draw_Pile_SideShear(g, MyN, RES.StressPoints(MyN), MyG, SCLc, MyXo, MyYo, MOD_DrawDeepEX2D.DrawResultsSettings(44).MyFillBrush, offsetQ)
                '/// INCREMENT OFFSET SO GRAPHS DON'T OVERLAP 
                offsetQ += (Math.Abs(ySIT - ySIB) * SCLc) / MyG.ScaleX
                OffsetV = (20 / MyG.ScaleX)
            End If


        End Sub

        ''' <summary>
        ''' Returns pixels per unit force. The largest absolute pile Fx at stage MyN is drawn at
        ''' least 30 pixels long, or twice the thickest active footing in pixels if that is longer.
        ''' </summary>
        Public Shared Function DetermineLoadDrawingScale(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyN As Integer, ByRef MyG As MODgraphs.GraphSetting) As Double
            '/// CALCULATES VALUE TO DETERMINE HOW MANY INCHES IS REACPUT FOR 1k OR UNIT FORCE

            Dim MyScaleL As Double = 0.1
            Dim MaxLoad, H, L As Double
            MaxLoad = 0 : H = 0
            ' Only footings active at stage MyN count toward the load and thickness maxima.
            For c1 = 0 To DS.Footings.Count - 1
                If DS.Footings(c1).IsActive(MyN) = True Then
                    If DS.Footings(c1).Piles.Count > 0 Then
                        For i = 0 To DS.Footings(c1).Piles.Count - 1
                            MaxLoad = Math.Max(MaxLoad, Math.Abs(DS.Footings(c1).Piles(i).MyPile.MyRes.Fx(MyN)))
                            L = Math.Max(L, DS.Footings(c1).Piles(i).MyPile.MyPile.GetLength)
                        Next i
                    End If
                    H = Math.Max(H, DS.Footings(c1).T)
                End If

            Next

            If L = 0 Then L = 10
            ' With no load the default of 0.1 is kept. Example: H 2, ScaleY 10 and MaxLoad 200
            ' give max(40, 30)/200 = 0.2.
            If MaxLoad <> 0 Then
                MyScaleL = Math.Max(2 * H * MyG.ScaleY, 30) / MaxLoad
            End If
            Return MyScaleL
        End Function


        Public Shared Sub SetMaxMinWaveAndFlowPressures(ByRef ShowWaveB As Boolean, ByRef ShowFlowB As Boolean, ByRef MyN As Integer, ByRef RHmin2 As Double, ByRef RHmax2 As Double, ByRef RES As MOD_HelicalPileResults.HelicalPileResults, ByRef OptAxisType As Integer)
            '/// CHECK IF WAVE OR FLOW EFFECTS THE START OR END VALUES OF R VALUES

            Dim UwaveMax, UwaveMin, UflowMax, UflowMin As Double

            ' When a flag is off, its pair stays at 0, so zero is part of the merged minimum and
            ' maximum.
            If ShowWaveB = True Then ReturnMaxMinUwave(MyN, UwaveMin, UwaveMax, RES.StressPoints(MyN), OptAxisType)

            If ShowFlowB = True Then ReturnMaxMinUflow(MyN, UflowMin, UflowMax, RES.StressPoints(MyN), OptAxisType)

            RHmin2 = Math.Min(UflowMin, UwaveMin)
            RHmax2 = Math.Max(UflowMax, UwaveMax)

        End Sub


        Public Shared Sub DrawDepthCapGraph(ByRef MyN As Integer, ByRef g As Graphics, MyInfo As MODprojectInfo.ProjectInformation, ByRef SCLy As Double, ByRef Ymax As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyFontTitle As Font, ByRef MyFont As Font, ByRef MyWidth As Integer, ByRef MyGS As MODgraphs.GraphSetting, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef HP As MOD_PILE_DEEPFND.Helical_Pile, ByRef RES As MOD_HelicalPileResults.HelicalPileResults)

            ' Any error jumps to L0, which still draws the constant-load lines when the elevation
            ' array exists.
            On Error GoTo L0
            Dim MyMaxDepthCap As Double
            Dim MyTitle As String
            Dim MyTX As String
            MyTitle = "Comp. GEO Cap."
            ' Zero or positive Fx is treated as compression; negative Fx selects the tension
            ' arrays and title. Either way the applied load is kept within the axis.
            If RES.Fx(MyN) >= 0 Then
                MyMaxDepthCap = Mod_Math.Array_FindMax(RES.FdepthCOMP)
                MyMaxDepthCap = Math.Max(MyMaxDepthCap, RES.PultGEO(MyN))
                If MOD_DrawDeepEX2D.DrawMyResults(41) = True Then
                    MyMaxDepthCap = Math.Max(MyMaxDepthCap, Mod_Math.Array_FindMax(RES.FdepthCOMP_ULT))
                End If
                MyMaxDepthCap = Math.Max(MyMaxDepthCap, RES.Fx(MyN))
            Else
                MyMaxDepthCap = Mod_Math.Array_FindMax(RES.FdepthTEN)
                MyMaxDepthCap = Math.Max(MyMaxDepthCap, RES.PultGEOtension(MyN))
                MyMaxDepthCap = Math.Max(MyMaxDepthCap, Math.Abs(RES.Fx(MyN)))
                MyTitle = "Tension GEO Cap."
            End If

            ' The maximum PY response P is included so it also fits on the capacity axis.
            If RES.PYresponse IsNot Nothing Then
                If RES.PYresponse(MyN).P IsNot Nothing Then
                    Dim MyMaxPY As Double = Mod_Math.Array_FindMax(RES.PYresponse(MyN).P)

                    MyMaxDepthCap = Math.Max(MyMaxDepthCap, MyMaxPY)

                End If
            End If

            If MOD_DrawDeepEX2D.DrawMyResults(37) = True Then MyMaxDepthCap = Math.Max(MyMaxDepthCap, RES.PallSTR(MyN))
            If MOD_DrawDeepEX2D.DrawMyResults(38) = True Then MyMaxDepthCap = Math.Max(MyMaxDepthCap, RES.PultSTR(MyN))


            Dim GSD As New MODgraphs.GraphSetting
            GSD.Xmax = MyMaxDepthCap
            GSD.Xmin = 0
            GSD.MajorGridX = 10
            GSD.MinorGridX = 5
            Dim MinDepthCap As Double
            ' English units use 10/5 grid steps, and unit systems 2 and up use 50/10. Any other
            ' value keeps the 10/5 set above.
            Select Case MyInfo.UnitSystem
                Case 1 '/// ENGLISH
                    MinDepthCap = 0
                    GSD.MajorGridX = 10
                    GSD.MinorGridX = 5

                Case Is >= 2 '/// METRIC
                    MinDepthCap = 0
                    GSD.MajorGridX = 50
                    GSD.MinorGridX = 10
            End Select


            ' Rounds Xmax up to a whole minor step. Example: 123 with minor 5 gives Int(24.6)*5 =
            ' 120, which is below 123, so 125.
            GSD.Xmax = Int(MyMaxDepthCap / GSD.MinorGridX) * GSD.MinorGridX : If GSD.Xmax < MyMaxDepthCap Then GSD.Xmax += GSD.MinorGridX


            ' Doubles both grid steps until at most 5 major intervals span the range, rounding the
            ' limits to major steps each time. Example: 620 with major 50 is 12.4 intervals, so
            ' major 100 gives 700, then major 200 gives 800 and stops at 4.
            If ((MyMaxDepthCap - MinDepthCap) / GSD.MajorGridX) > 5 Then
                Do While ((MyMaxDepthCap - MinDepthCap) / GSD.MajorGridX) > 5
                    GSD.MajorGridX *= 2 : GSD.MinorGridX *= 2
                    ' MinDepthCap starts at 0, so this branch keeps it at 0.
                    If -Int(Math.Abs(MinDepthCap / GSD.MajorGridX)) * GSD.MajorGridX <> MinDepthCap Then
                        MinDepthCap = -Int(Math.Abs(MinDepthCap / GSD.MajorGridX)) * GSD.MajorGridX - GSD.MajorGridX
                    Else
                        MinDepthCap = -Int(Math.Abs(MinDepthCap / GSD.MajorGridX)) * GSD.MajorGridX
                    End If
                    If Int(MyMaxDepthCap / GSD.MajorGridX) * GSD.MajorGridX <> MyMaxDepthCap Then
                        MyMaxDepthCap = Int(MyMaxDepthCap / GSD.MajorGridX) * GSD.MajorGridX + GSD.MajorGridX
                    Else
                        MyMaxDepthCap = Int(MyMaxDepthCap / GSD.MajorGridX) * GSD.MajorGridX
                    End If
                Loop
            End If
            ' Rounds Xmax up to a whole number of major steps above Xmin. Example: Xmax 130,
            ' major 40 gives 3.25 and so 160.
            GSD.Xmax = Math.Ceiling((GSD.Xmax - GSD.Xmin) / GSD.MajorGridX) * GSD.MajorGridX + GSD.Xmin
            GSD.XaxisPen = New Pen(Color.Black)
            GSD.XaxisPen.Width = 1
            GSD.UseAutoScale = False
            GSD.MajorGridPenX = New Pen(Color.DarkGray)
            GSD.MajorGridPenX.Width = 1
            GSD.MajorGridPenY = New Pen(Color.LightGray)
            GSD.MajorGridPenY.Width = 1
            GSD.MinorGridPenX = New Pen(Color.LightGray)
            GSD.MinorGridPenX.Width = 1
            GSD.MinorGridPenY = New Pen(Color.DarkGray)
            GSD.MinorGridPenY.Width = 1

            GSD.LegendLocate = 3
            GSD.ShowLegend = True

            GSD.TickSizeX = 8
            GSD.TickSizeY = 10
            GSD.UseMajorGridX = True
            GSD.UseMajorGridY = True
            GSD.UseMajorTickX = True
            GSD.UseMajorTickY = True
            GSD.UseMinorGridX = False
            GSD.UseMinorGridY = False
            GSD.UseMinorTickX = True
            GSD.UseMinorTickY = False
            GSD.ReverseY = True
            MyTX = MyTitle & MyInfo.UnitF
            GSD.Xtitle = MyTX
            GSD.ScaleY = SCLy

            GSD.UseAutoScale = False
            GSD.ReverseX = False
            GSD.Ymax = MyGS.Ymax
            GSD.Ymin = MyGS.Ymin
            GSD.CustomLocateZeroX = True

            Dim MyX, MyY As Integer
            ' Sets the graph's right edge 30 pixels left of the project's right boundary, then
            ' moves left by MyWidth to get the left edge.
            MyX = Xo + ((DS.ProjectInfo.Right - MyGS.Xmin) * MyGS.ScaleX) - 30
            MyX = MyX - MyWidth
            ' Y is the pile head elevation HP.Z measured down from the project top at the vertical
            ' scale of the main section.
            MyY = Yo + ((MyInfo.Top - HP.Z) * SCLy)
            GSD.CustomLocation.X = MyX
            GSD.CustomLocation.Y = MyY
            Dim MyRight As Double
            MyRight = MyGS.Xmin + ((MyX - Xo) / MyGS.ScaleX)

            ' Uses the final rounded Xmax, so the capacity range fills MyWidth pixels.
            GSD.ScaleX = MyWidth / (GSD.Xmax - GSD.Xmin)
            If RES.Fx(MyN) < 0 Then GSD.Xtitle = "Tension GEO Cap." & MyInfo.UnitF

            ' The axis is drawn 20 pixels above the pile head.
            MODgraphs.DrawXAxis(g, MyX, MyY - 20, GSD, MyFontTitle, MyFont)
            Dim NZ As Integer = RES.Zdepth.GetUpperBound(0)
            Dim ZO(NZ) As Double
            For NL = 0 To NZ
                ' Converts each depth along the pile to an elevation using HP.Angle in degrees. At
                ' 90 the full depth is vertical; at 60 a depth of 10 lowers the point by 8.66.
                ZO(NL) = HP.Z - (RES.Zdepth(NL) * Math.Sin((HP.Angle * Math.PI) / 180))
            Next
            ' The ultimate curve is drawn first so the allowable curve from slot 28 lies over it.
            If RES.Fx(MyN) >= 0 Then
                If MOD_DrawDeepEX2D.DrawMyResults(41) = True Then
                    MODgraphs.Draw_NewSingleArrayGraph(g, RES.FdepthCOMP_ULT, ZO, 1, GSD, MOD_DrawDeepEX2D.DrawResultsSettings(41), GSD.ScaleX, MyX, Xo, Yo, False, "", 2, MOD_DrawDeepEX2D.DrawResultsSettings(41).MyFillBrush, False, GSD, 2, MyFont)
                End If
                MODgraphs.Draw_NewSingleArrayGraph(g, RES.FdepthCOMP, ZO, 1, GSD, MOD_DrawDeepEX2D.DrawResultsSettings(28), GSD.ScaleX, MyX, Xo, Yo, False, "", 2, MOD_DrawDeepEX2D.DrawResultsSettings(28).MyFillBrush, False, GSD, 2, MyFont)
            Else
                If MOD_DrawDeepEX2D.DrawMyResults(41) = True Then MODgraphs.Draw_NewSingleArrayGraph(g, RES.FdepthTEN_ULT, ZO, 1, GSD, MOD_DrawDeepEX2D.DrawResultsSettings(41), GSD.ScaleX, MyX, Xo, Yo, False, "", 2, MOD_DrawDeepEX2D.DrawResultsSettings(41).MyFillBrush, False, GSD, 2, MyFont)
                MODgraphs.Draw_NewSingleArrayGraph(g, RES.FdepthTEN, ZO, 1, GSD, MOD_DrawDeepEX2D.DrawResultsSettings(28), GSD.ScaleX, MyX, Xo, Yo, False, "", 2, MOD_DrawDeepEX2D.DrawResultsSettings(28).MyFillBrush, False, GSD, 2, MyFont)
            End If


L0:
            ' ZO is set only after the axis is ready. An error before that point ends the routine
            ' with nothing more drawn.
            If ZO Is Nothing Then Exit Sub
            Dim ZLine(1) As Double
            Dim PLine(1) As Double
            ' Each constant-load line runs from the pile head to the elevation of the last depth
            ' point.
            ZLine(0) = HP.Z
            ZLine(1) = ZO(NZ)
            If MOD_DrawDeepEX2D.DrawMyResults(26) = True Then
                ' The absolute value keeps tension loads on the positive capacity axis.
                PLine(0) = Math.Abs(RES.Fx(MyN))
                PLine(1) = PLine(0)
                MODgraphs.Draw_NewSingleArrayGraph(g, PLine, ZLine, 1, GSD, MOD_DrawDeepEX2D.DrawResultsSettings(26), GSD.ScaleX, MyX, Xo, Yo, True, "", 2, Brushes.LightBlue, False, GSD, 2, MyFont)
            End If
            If MOD_DrawDeepEX2D.DrawMyResults(37) = True Then
                ' The structural allowable and ultimate lines use flags 37 and 38, the same flags
                ' that widened the axis maximum.
                PLine(0) = Math.Abs(RES.PallSTR(MyN))
                PLine(1) = PLine(0)
                MODgraphs.Draw_NewSingleArrayGraph(g, PLine, ZLine, 1, GSD, MOD_DrawDeepEX2D.DrawResultsSettings(37), GSD.ScaleX, MyX, Xo, Yo, True, "", 2, Brushes.LightBlue, False, GSD, 2, MyFont)
            End If
            If MOD_DrawDeepEX2D.DrawMyResults(38) = True Then
                PLine(0) = Math.Abs(RES.PultSTR(MyN))
                PLine(1) = PLine(0)
                MODgraphs.Draw_NewSingleArrayGraph(g, PLine, ZLine, 1, GSD, MOD_DrawDeepEX2D.DrawResultsSettings(38), GSD.ScaleX, MyX, Xo, Yo, True, "", 2, Brushes.LightBlue, False, GSD, 2, MyFont)
            End If

        End Sub

    End Class

End Module
End Namespace
