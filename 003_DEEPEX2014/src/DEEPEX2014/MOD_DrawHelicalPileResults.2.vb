' Draws pile-cap results for one calculation stage. For each active footing it draws side-wall
' results if the footing has them, then passes each pile whose Y position lies in the visible band
' to a per-pile routine. That routine places several result diagrams (soil reaction, wave and flow
' loads, moment, shear, deflections, rotation, axial load, side shear and Su/C) side by side along
' the pile. OffsetY holds the running horizontal position and deltaT the gap before the next
' diagram, so diagram order matters. Axial load reactions for all footings are drawn last, at one
' shared scale.
Imports DEEPEX2014.MOD_headings
Imports DEEPEX2014.modDEEPFoundation
Namespace DEEPEX2014
Partial Module MOD_DrawHelicalPileResults
    Partial Public Class DrawHelicalPileResults

        ''' <summary>
        ''' Returns early when the section, the stage MyN, or the footing list has nothing to draw;
        ''' otherwise draws each footing active at stage MyN and then its axial reactions.
        ''' </summary>
        Public Shared Sub DrawLateralAnalysisResultsPileCaps(ByRef g As Graphics, ByRef MyN As Integer, ByRef MyDrawResults() As Boolean, ByRef MyG As MODgraphs.GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef Width1 As Double, ByRef OffX As Double, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef yMIND3D As Double, ByRef yMAX3D As Double, ByRef MyGR As List(Of MODgraphs.GraphSetting), ByRef AxType As List(Of Integer), ByRef OptAxisType As Integer)

            If DS.IsCalculated = False Then Exit Sub
            If DS.Stages(MyN).IsCalculated = False Then Exit Sub
            If DS.Footings.Count = 0 Then Exit Sub
            ' Stays False unless some footing is active, so the reaction pass below is skipped
            ' when every footing is inactive at this stage.
            Dim AtLeastOneFtgActive As Boolean
            For I = 0 To DS.Footings.Count - 1
                Dim R As MOD_Footings.Footing = DS.Footings(I)
                If R.IsActive(MyN) Then
                    AtLeastOneFtgActive = True
                    ' Side walls are drawn through the wall-results routine with this footing
                    ' passed in, before its piles, so pile diagrams are painted over the wall
                    ' results.
                    If R.UseSideWalls = True Then
                        MOD_DrawWallResults.DrawWallResults.Draw_MyResults(MyN, g, MyXo, MyYo, Width1, DS, False, MyFontMedium, MyFontSmall, MyDrawResults, 100, yMIND3D, yMAX3D, R, MyG, -1)
                    End If
                    DrawLateralAnalysisResultsPileCapBase(g, MyN, MyDrawResults, MyG, MyXo, MyYo, Width1, OffX, R, MyGR, AxType, yMIND3D, yMAX3D, OptAxisType, DS.ProjectInfo)


                End If
            Next


            ' The reaction scale is computed once, outside the loop, so arrows on every active
            ' footing share one scale and can be compared.
            If MyDrawResults(ResultsNames.Axial_Load_Reactions) = True And AtLeastOneFtgActive = True Then
                Dim FS As Double = DetermineLoadDrawingScale(DS, MyN, MyG)
                For Each R As MOD_Footings.Footing In DS.Footings
                    If R.IsActive(MyN) = True Then
                        DrawAxialLoadReaction(g, MyN, MyG, MyXo, MyYo, R, FS, yMIND3D, yMAX3D)
                    End If
                Next
            End If

        End Sub

        ''' <summary>
        ''' Draws lateral results for each pile of footing R whose Y position lies between yMIND3D
        ''' and yMAX3D, both ends included; piles outside that band are skipped.
        ''' </summary>
        Public Shared Sub DrawLateralAnalysisResultsPileCapBase(ByRef g As Graphics, ByRef MyN As Integer, ByRef MyDrawResults() As Boolean, ByRef MyG As MODgraphs.GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef Width1 As Double, ByRef OffX As Double, ByRef R As MOD_Footings.Footing, ByRef MyGR As List(Of MODgraphs.GraphSetting), ByRef AxType As List(Of Integer), ByRef yMIND3D As Double, ByRef yMAX3D As Double, ByRef OptAxisType As Integer, ByRef MyI As MODprojectInfo.ProjectInformation)
            For J = 0 To R.Piles.Count - 1
                ' Each pile entry carries both the pile geometry (MyPile.MyPile) and its results
                ' (MyPile.MyRes); both are passed on together.
                If R.Piles(J).MyPile.MyPile.Y >= yMIND3D And R.Piles(J).MyPile.MyPile.Y <= yMAX3D Then
                    DrawLateralAnalysisResults(g, MyN, MyDrawResults, MyG, MyXo, MyYo, Width1, OffX, R.Piles(J).MyPile.MyPile, R.Piles(J).MyPile.MyRes, MyGR, AxType, OptAxisType, MyI)
                End If
            Next

        End Sub

        ''' <summary>
        ''' Draws every result diagram selected in MyDrawResults for pile SP at stage MyN, side by
        ''' side from the pile axis. Each diagram's scale factor maps its data range onto Width1
        ''' pixels. OffsetY, in model units (pixels divided by MyG.ScaleX), advances by the width of
        ''' each diagram drawn. Axis indices 0 to 4 passed to AdjustXaxisLimsForGraphSetting select
        ''' the graph setting for pressures, moment, shear, axial load and displacements.
        ''' </summary>
        Public Shared Sub DrawLateralAnalysisResults(ByRef g As Graphics, ByRef MyN As Integer, ByRef MyDrawResults() As Boolean, ByRef MyG As MODgraphs.GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef Width1 As Double, ByRef OffX As Double, ByRef SP As Helical_Pile, ByRef RES As MOD_HelicalPileResults.HelicalPileResults, ByRef MyGR As List(Of MODgraphs.GraphSetting), ByRef AxType As List(Of Integer), ByRef OptAxisType As Integer, ByRef MyI As MODprojectInfo.ProjectInformation)

            Dim DmaxDZ, DminDZ, DmaxD, DminD, FAC, FAC2 As Double
            Dim DmaxT, DminT, FACT As Double
            Dim DmaxM, DminM, FACM, DmaxV, DminV As Double
            Dim DmaxDx, DminDx, FACDx, DmaxR, DminR, FACRx, DmaxP, DminP As Double
            ' Running horizontal shift in model units; each drawn diagram adds its own width to
            ' it.
            Dim OffsetY As Double = 0
            ' Gap before the next diagram: 0 until the first diagram is drawn, then 20 pixels in
            ' model units.
            Dim deltaT As Double = 0
            ' Multiplies the leading max term in later offsets; it is 0 until a diagram is drawn,
            ' so the first diagram starts right at the axis.
            Dim MySoilFac As Integer = 0

            ' Stress-ratio labels are drawn first, under the control of the global Show_Ratio
            ' flags and not MyDrawResults.
            If Show_Ratio_Combined = True Or Show_Ratio_Moment = True Then
                Draw_StressRatioOnPile(g, MyN, SP, RES, MyG, MyXo, MyYo, MyFontSmall)
            End If
            If Show_Ratio_Shear = True Then
                Draw_StressRatioOnPileShear(g, MyN, SP, RES, MyG, MyXo, MyYo, MyFontSmall)
            End If

            Dim XLresults As Integer
            Dim YLresults As Integer

            ' The notes are anchored at the last stress point (upper bound of the Z array) for
            ' this stage.
            If MyDrawResults(ResultsNames.Axial_StressRatio_RESm) Then
                Dim SPt As Integer = RES.StressPoints(MyN).Z.GetUpperBound(0)

                ' Model to screen: X counts from MyG.Xmin times ScaleX; Z is flipped against
                ' MyG.Ymax so larger Z plots higher, and the notes sit 5 pixels below the point.
                XLresults = MyXo + (RES.StressPoints(MyN).X(SPt) - MyG.Xmin) * MyG.ScaleX
                YLresults = MyYo + (MyG.Ymax - RES.StressPoints(MyN).Z(SPt)) * MyG.ScaleY + 5
                Draw_StressRatioGEONotes(g, RES, MyN, SP, XLresults, YLresults, MyFontSmall, Brushes.Black)

            End If


            ' Lateral soil reaction, axis index 0. The min and max are passed ByRef to the axis
            ' adjuster before the scale is taken from them.
            If MyDrawResults(0) Then
                'REM xLAT BRG
                ReturnMaxMinHreact(MyN, DminD, DmaxD, RES.StressPoints(MyN), OptAxisType)
                AdjustXaxisLimsForGraphSetting(DminD, DmaxD, MyGR, AxType, 0)

                ' The negative factor makes the diagram span Width1 pixels; a zero range gives -1,
                ' so the division never runs.
                If DmaxD - DminD <> 0 Then FAC = -Width1 / (DmaxD - DminD) Else FAC = -1
                'Define FAC = Scale Graphe
                Draw_Pile_LateralSoilReactions(g, MyN, RES.StressPoints(MyN), MyG, FAC, MyXo, MyYo, DrawResultsSettings(0).MyFillBrush, OffsetY, OptAxisType)
                ' With FAC negative this adds |DminD|·Width1/range pixels in model units; for
                ' example DminD = -10, DmaxD = 30, Width1 = 80 and ScaleX = 2 give FAC = -2, so
                ' OffsetY grows by 10.
                OffsetY += -Math.Abs(DminD) * FAC / MyG.ScaleX + deltaT
                deltaT = 20 / MyG.ScaleX
                MySoilFac = 1
            End If


            ' Wave loads reuse the soil-reaction scale with its sign flipped when soil reaction is
            ' drawn; otherwise they are scaled by the combined wave and flow pressure range.
            If MyDrawResults(ResultsNames.Lateral_Wave_Load) Then
                'REM xLAT WAVE Pressures
                If MyDrawResults(ResultsNames.Lateral_Soil_Reaction) Then
                    FAC *= -1
                Else
                    Dim DmaxW, DminW As Double
                    SetMaxMinWaveAndFlowPressures(MyDrawResults(ResultsNames.Lateral_Wave_Load), MyDrawResults(ResultsNames.Lateral_Flow_Load), MyN, DminW, DmaxW, RES, OptAxisType)
                    ' With a positive factor here, the shared wave and flow range again spans
                    ' Width1 pixels, and a zero range gives 1.
                    If DmaxW - DminW <> 0 Then FAC = Width1 / (DmaxW - DminW) Else FAC = 1
                    ' DminD is replaced so the offset step after the drawing uses the wave and
                    ' flow minimum and not the soil-reaction one.
                    DminD = DminW
                    AdjustXaxisLimsForGraphSetting(DminW, DmaxW, MyGR, AxType, 0)
                End If
                Draw_Pile_LateralWaveLoads(g, MyN, RES.StressPoints(MyN), MyG, FAC, MyXo, MyYo, DrawResultsSettings(ResultsNames.Lateral_Wave_Load).MyFillBrush, OffsetY, OptAxisType)
                OffsetY += -Math.Abs(DminD) * FAC / MyG.ScaleX + deltaT
                deltaT = 20 / MyG.ScaleX
                MySoilFac = 1
            End If
            If MyDrawResults(ResultsNames.Lateral_Flow_Load) Then
                If MyDrawResults(0) Then
                    ' After wave loads FAC already has the flipped sign, so it is flipped only
                    ' when no wave loads are drawn.
                    If Not MyDrawResults(ResultsNames.Lateral_Wave_Load) Then FAC *= -1
                Else
                    ' Without soil reaction, flow loads use the same combined wave and flow range,
                    ' so when both are drawn they share one scale.
                    Dim DmaxW, DminW As Double
                    SetMaxMinWaveAndFlowPressures(MyDrawResults(ResultsNames.Lateral_Wave_Load), MyDrawResults(ResultsNames.Lateral_Flow_Load), MyN, DminW, DmaxW, RES, OptAxisType)
                    If DmaxW - DminW <> 0 Then FAC = Width1 / (DmaxW - DminW) Else FAC = 1
                    DminD = DminW
                    AdjustXaxisLimsForGraphSetting(DminW, DmaxW, MyGR, AxType, 0)
                End If
                Draw_Pile_LateralFlowLoads(g, MyN, RES.StressPoints(MyN), MyG, FAC, MyXo, MyYo, DrawResultsSettings(ResultsNames.Lateral_Flow_Load).MyFillBrush, OffsetY, OptAxisType)
                OffsetY += -Math.Abs(DminD) * FAC / MyG.ScaleX + deltaT
                deltaT = 20 / MyG.ScaleX
                MySoilFac = 1
            End If

            ' Bending moment, axis index 1. Show_CapacityM is passed to the min/max routine, so
            ' the range can account for the capacity curve drawn over it.
            If MyDrawResults(ResultsNames.Lateral_Bending_Moment) Then
                ReturnMaxMinMoment(MyN, DminM, DmaxM, RES.StressPoints(MyN), Show_CapacityM, OptAxisType)
                AdjustXaxisLimsForGraphSetting(DminM, DmaxM, MyGR, AxType, 1)

                If DmaxM - DminM <> 0 Then FACM = -Width1 / (DmaxM - DminM) Else FACM = -1
                ' When soil reaction is shown, the moment diagram is pushed past its positive side
                ' before drawing, so it does not overlap the soil diagram.
                If MyDrawResults(ResultsNames.Lateral_Soil_Reaction) Then
                    OffsetY += Math.Abs(DmaxM * FACM / MyG.ScaleX)
                End If
                Draw_Pile_Moments(g, MyN, RES.StressPoints(MyN), MyG, FACM, MyXo, MyYo, DrawResultsSettings(ResultsNames.Lateral_Bending_Moment).MyFillBrush, OffsetY, OptAxisType)
                'Draw ultimate Capacity
                If (Show_CapacityM = True) And ShowGlobalsAxes = False Then Draw_PileCap_Moment(g, MyN, RES.StressPoints(MyN), MyG, FACM, MyXo, MyYo, Brushes.Red, OffsetY, OptAxisType, MyI)


                ' After drawing, the advance covers the negative side: with DminM = -20 and FACM =
                ' -2 at ScaleX 2, OffsetY grows by 20.
                OffsetY += (DminM * FACM / MyG.ScaleX)
                deltaT = 20 / MyG.ScaleX
                MySoilFac = 1
            End If

            ' Shear force, axis index 2. When the capacity is shown, ±VcapTOP of the first p-y
            ' result widens the range so the capacity lines fit inside Width1.
            If MyDrawResults(ResultsNames.Lateral_Shear_Force) Then
                ReturnMaxMinShear(MyN, DminV, DmaxV, RES.StressPoints(MyN), OptAxisType)
                If Show_CapacityV = True Then
                    DmaxV = Math.Max(RES.StressPoints(MyN).PYpileRES(0).VcapTOP, DmaxV)
                    DminV = Math.Min(-RES.StressPoints(MyN).PYpileRES(0).VcapTOP, DminV)
                End If
                AdjustXaxisLimsForGraphSetting(DminV, DmaxV, MyGR, AxType, 2)

                If DmaxV - DminV <> 0 Then FAC2 = -Width1 / (DmaxV - DminV) Else FAC2 = -1
                ' Advances past the positive side plus the gap, then draws, then advances past the
                ' negative side. For example DmaxV = 30, DminV = -10, Width1 = 80 and ScaleX = 2
                ' give FAC2 = -2, so OffsetY grows by 30 + 10 and then 10, which is 100 pixels, or
                ' 80 of diagram plus 20 of gap.
                OffsetY += -MySoilFac * Math.Abs(DmaxV) * FAC2 / MyG.ScaleX + deltaT
                Draw_Pile_Shears(g, MyN, RES.StressPoints(MyN), MyG, FAC2, MyXo, MyYo, DrawResultsSettings(ResultsNames.Lateral_Shear_Force).MyFillBrush, OffsetY, OptAxisType)
                OffsetY += (DminV * FAC2 / MyG.ScaleX)
                deltaT = 20 / MyG.ScaleX
                MySoilFac = 1
            End If

            ' OptAxisType picks X deflection (0), Y deflection (1) or the combined value (2); any
            ' other value leaves the limits at their earlier values, which start at 0.
            If MyDrawResults(ResultsNames.Pile_Deflection_X) Then
                Select Case OptAxisType
                    Case 0
                        ReturnMaxMinDX(MyN, DminDx, DmaxDx, RES.StressPoints(MyN))
                    Case 1
                        ReturnMaxMinDY(MyN, DminDx, DmaxDx, RES.StressPoints(MyN))
                    Case 2
                        ReturnMaxMinComb(MyN, DminDx, DmaxDx, RES.StressPoints(MyN))
                End Select
                AdjustXaxisLimsForGraphSetting(DminDx, DmaxDx, MyGR, AxType, 4)

                ' Unlike the force diagrams, a zero range falls back to +1 here, and in the
                ' vertical displacement and rotation blocks too.
                If DmaxDx - DminDx <> 0 Then FACDx = -Width1 / (DmaxDx - DminDx) Else FACDx = 1
                OffsetY += -MySoilFac * Math.Abs(DmaxDx) * FACDx / MyG.ScaleX + deltaT
                Draw_Pile_LateralDisplacements(g, MyN, RES.StressPoints(MyN), MyG, FACDx, MyXo, MyYo, DrawResultsSettings(ResultsNames.Pile_Deflection_X).MyFillBrush, OffsetY, OptAxisType)
                OffsetY += (DminDx * FACDx / MyG.ScaleX)
                deltaT = 20 / MyG.ScaleX
                MySoilFac = 1
            End If

            ' Vertical displacement reuses FACDx and shares axis index 4 with lateral deflection
            ' and rotation.
            If MyDrawResults(ResultsNames.Vertical_Displacements) Then

                ReturnMaxMinDZ(MyN, DminDZ, DmaxDZ, RES.StressPoints(MyN))
                AdjustXaxisLimsForGraphSetting(DminDZ, DmaxDZ, MyGR, AxType, 4)

                If DmaxDZ - DminDZ <> 0 Then FACDx = -Width1 / (DmaxDZ - DminDZ) Else FACDx = 1
                OffsetY += -MySoilFac * Math.Abs(DmaxDZ) * FACDx / MyG.ScaleX + deltaT
                Draw_Pile_VerticalDisplacement(g, MyN, RES.StressPoints(MyN), MyG, FACDx, MyXo, MyYo, DrawResultsSettings(ResultsNames.Vertical_Displacements).MyFillBrush, OffsetY, OptAxisType)
                OffsetY += (DminDZ * FACDx / MyG.ScaleX)
                deltaT = 20 / MyG.ScaleX
                MySoilFac = 1
            End If

            'REM rot
            If MyDrawResults(ResultsNames.Pile_Rotation) Then
                ' Rotation about X, about Y or combined, chosen by OptAxisType as for deflection.
                Select Case OptAxisType
                    Case 0
                        ReturnMaxMinRX(MyN, DminR, DmaxR, RES.StressPoints(MyN))
                    Case 1
                        ReturnMaxMinRY(MyN, DminR, DmaxR, RES.StressPoints(MyN))
                    Case 2
                        ReturnMaxMinCombR(MyN, DminR, DmaxR, RES.StressPoints(MyN))
                End Select
                AdjustXaxisLimsForGraphSetting(DminR, DmaxR, MyGR, AxType, 4)

                If DmaxR - DminR <> 0 Then FACRx = -Width1 / (DmaxR - DminR) Else FACRx = 1
                OffsetY += -MySoilFac * Math.Abs(DmaxR) * FACRx / MyG.ScaleX + deltaT
                Draw_Pile_RotationDisplacements(g, MyN, RES.StressPoints(MyN), MyG, FACRx, MyXo, MyYo, DrawResultsSettings(ResultsNames.Pile_Rotation).MyFillBrush, OffsetY, OptAxisType)
                OffsetY += (DminR * FACRx / MyG.ScaleX)
                deltaT = 20 / MyG.ScaleX
                MySoilFac = 1
            End If


            ' Axial load distribution, axis index 3. The Axial_Load_DistributionAxial flag goes to
            ' both the min/max routine and the drawer, so range and drawing use the same quantity.
            If MyDrawResults(ResultsNames.Axial_LoadDistribution) Then
                ReturnMaxMinP(MyN, DminP, DmaxP, RES.StressPoints(MyN), MyDrawResults(ResultsNames.Axial_Load_DistributionAxial))
                AdjustXaxisLimsForGraphSetting(DminP, DmaxP, MyGR, AxType, 3)
                ' Compares the limits directly and not their difference, to the same effect: equal
                ' limits give a factor of 1.
                Dim FACp As Double = If(DminP <> DmaxP, -Width1 / (DmaxP - DminP), 1)
                OffsetY += -MySoilFac * Math.Abs(DmaxP) * FACp / MyG.ScaleX + deltaT

                'REM p
                Draw_Pile_AxialLoadDistribution(g, MyN, RES.StressPoints(MyN), MyG, FACp, MyXo, MyYo, DrawResultsSettings(ResultsNames.Axial_LoadDistribution).MyFillBrush, OffsetY, MyDrawResults(ResultsNames.Axial_Load_DistributionAxial))
                OffsetY += (DminP * FACp / MyG.ScaleX)
                deltaT = 20 / MyG.ScaleX
                MySoilFac = 1
            End If

            ' Side shear and Su/C share one positive scale and the same offset, so the two
            ' diagrams are drawn over each other.
            If MyDrawResults(ResultsNames.Lateral_SideShear) Or MyDrawResults(ResultsNames.Su_Or_C) Then
                If MyDrawResults(ResultsNames.Lateral_SideShear) Then ReturnMaxMinSideShear(MyN, DminT, DmaxT, RES.StressPoints(MyN))
                If MyDrawResults(ResultsNames.Su_Or_C) Then
                    Dim Tminx, Tmaxx As Double
                    ' Keeps the side-shear limits, or the zeros they start at, so the Su/C limits
                    ' only widen the combined range.
                    Tminx = DminT : Tmaxx = DmaxT
                    ReturnMaxMinSuOrC(MyN, DminT, DmaxT, RES.StressPoints(MyN))
                    DminT = Math.Min(Tminx, DminT)
                    DmaxT = Math.Max(Tmaxx, DmaxT)
                End If

                ' The max is raised by 25% as headroom; for example limits 0 and 40 become 0 and
                ' 50, so FACT = Width1 / 50.
                DmaxT *= 1.25
                If DmaxT - DminT <> 0 Then FACT = Width1 / (DmaxT - DminT) Else FACT = 1
                ' No positive-side shift here: these diagrams start right after the gap, since
                ' FACT is positive.
                OffsetY += deltaT
                If MyDrawResults(ResultsNames.Su_Or_C) Then
                    Draw_Pile_SuOrC(g, MyN, RES.StressPoints(MyN), MyG, FACT, MyXo, MyYo, DrawResultsSettings(ResultsNames.Su_Or_C).MyFillBrush, OffsetY)
                End If

                If MyDrawResults(ResultsNames.Lateral_SideShear) Then
                    Draw_Pile_SideShear(g, MyN, RES.StressPoints(MyN), MyG, FACT, MyXo, MyYo, DrawResultsSettings(ResultsNames.Lateral_SideShear).MyFillBrush, OffsetY)
                End If
                ' Advances by the full scaled range, which is Width1 pixels when the range is not
                ' zero.
                OffsetY += Math.Abs(DmaxT - DminT) * FACT / MyG.ScaleX
                deltaT = 20 / MyG.ScaleX
            End If


        End Sub

    End Class
End Module
End Namespace
