' Draws the hydraulic-fracture results for one stage number MyN of a design section as overlaid 2D
' layers. The main routine gathers the matching stage results and sizes a secondary GraphSetting
' from their maxima and the section's elevation span. It then calls per-layer routines (pressures,
' pull thrust, settlement, surcharges, FE pipe results, stress checks) according to the view
' options. The Adjust routines snap the secondary Y axis to a grid that suits the unit system and
' the graph's pixel height. The per-series routines share one pattern: take X from each result
' point, fill a value array, plot it with DrawDataSeriesGR and draw a Y axis left of CrossY_X.
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.DrawDeepEX2D
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.Mod_Math
Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D

    Partial Public Class DrawDeepEX2D


        ''' <summary>
        ''' Returns without drawing when no stage result has MyN. The pressure block must run before
        ''' the pull-thrust and settlement blocks, because it raises AdditionalYaxisOffset and so
        ''' moves their Y axes 100 px further left, clear of the pressure axis.
        ''' </summary>
        Public Shared Sub Draw_HydfractureResultsDesignSection(ByRef g As Graphics, ByVal MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, _
                                          ByRef MyG As GraphSetting, _
                                          ByVal Xo As Double, ByVal Yo As Double, ByRef MyFont As Font, _
                                          ByRef MyI As ProjectInformation, _
                                          ByRef vOPTS As MOD_MicroTunnelHYDcalculator.HYDfractureViewResults, _
                                          ByRef sclPressure As Double, ByRef sclPileSettlement As Double, ByRef sclPipeMoment As Double, ByRef sclAxialOper As Double)

            ' Gathers the results of stage MyN from every result set of the section, keeping their
            ' order.
            Dim RES As New List(Of MOD_MicroTunnelHYDcalculator.HydFractureStageResults)
            For Each itm In DS.HydFractureRES
                For Each s In itm.RES
                    If s.MyN = MyN Then RES.Add(s)
                Next
            Next
            If RES.Count = 0 Then Exit Sub
            Dim MyG2 As New GraphSetting : MyG2 = MyG
            MyG2.ShowY = True
            MyG2.YaxisPen = New Pen(Brushes.Black)

            MyG2.Xmin = MyG.Xmin
            MyG2.Xmax = MyG.Xmax
            MyG2.ScaleX = MyG.ScaleX

            Dim YLow As Double = DS.ProjectInfo.Bottom
            Dim MAXp As Double, MAXdelta As Double, YMAX As Double
            Dim xV As New List(Of Double)
            Dim k As Integer = -1
            ' Takes the extremes over all gathered stages, so one shared scale fits every overlaid
            ' curve.
            For Each s In RES
                k = k + 1
                ' The pressure axis must cover the largest of the maximum pressure, the fluid
                ' pressure and the vertical stress of the stage.
                MAXp = Math.Max(s.Pmax, s.UfluidMax) : MAXp = Math.Max(s.svMAX, MAXp) 'surcharge & Uf
                ' The first stage seeds Ymax, so a Ymax taken over from MyG does not enlarge the
                ' axis.
                If k = 0 Then MyG2.Ymax = MAXp
                ' MAXdelta starts at 0, so pull-force maxima that are all zero or negative leave
                ' it 0 and skip the pull-thrust layer.
                MAXdelta = Math.Max(MAXdelta, s.PullForceMax)
                YMAX = Math.Max(YMAX, s.SettlementMax)
                MyG2.Ymax = Math.Max(MyG2.Ymax, MAXp)
                YLow = Math.Max(YLow, s.ELmaxStartEnd)
                xV.Add(s.PT(0).PT.X)
            Next
            ' Guards the ScaleY division below. Example: with every maximum 0, Ymax becomes 1.
            If MyG2.Ymax = 0 Then MyG2.Ymax = 1

            Dim xLOW As Double
            ' The smallest first-point X over the stages is where the secondary Y axis crosses.
            xLOW = Mod_Math.List_FindMIN(xV)

            MyG2.Ytitle = "p" & " (" & DS.ProjectInfo.UnitS & ")"
            MyG2.Xtitle = "x" & " (" & DS.ProjectInfo.UnitL & ")"
            ' Provisional grid step, which the Adjust routine replaces when UnitSystem is 1 or
            ' more.
            MyG2.MajorGridY = MyG2.Ymax / 5
            MyG2.CrossY_X = xLOW
            MyG2.Ymin = 0
            ' Graph height in model units is the span from the section top down to the lowest
            ' relevant elevation. If that span is 0, 35% of the drop from the top to the first
            ' wall's top is used.
            Dim DD As Double = Math.Abs(DS.ProjectInfo.Top - YLow)
            If DD = 0 Then DD = 0.35 * (DS.ProjectInfo.Top - DS.MyWall(0).Top)
            Dim tmpELstart As Double = DD
            ' Example: DD = 10 and MyG.ScaleY = 20 give hGRAPH = 200 px. With Ymax = 400,
            ' MyG2.ScaleY = 0.5 px per pressure unit.
            Dim hGRAPH As Integer = DD * MyG.ScaleY
            MyG2.ScaleY = DD * MyG.ScaleY / MyG2.Ymax

            Dim tmp As Double = MyG.ScaleX
            MyG2.Xmin = MyG.Xmin
            MyG2.Xmax = MyG.Xmax
            MyG2.UseAutoScale = False
            MyG2.UseAutoScaleX = False
            MyG2.UseAutoScaleY = False
            MyG2.ScaleX = MyG.ScaleX

            Dim AdditionalYaxisOffset As Integer = 0

            ' ScaleY here comes from the unrounded maximum; the Adjust call then rounds Ymax up to
            ' a whole grid step.
            If vOPTS.ViewResults(False, False) Then
                AdjustGraphSettingForPressuresYaxis(MyG2, DS.ProjectInfo, hGRAPH)
                For Each s In RES
                    Draw_HydfractureResults2D_Pressures(g, MyN, s, MyG, tmp, Xo, Yo, MyG2, MyFontMedium, MyI, vOPTS)
                Next
                AdditionalYaxisOffset = AdditionalYaxisOffset + 100
            End If

            ' The MAXdelta check avoids dividing by zero when the scale is rebuilt.
            If vOPTS.ViewPullForce And MAXdelta <> 0 Then
                MyG2.Ymin = 0
                MyG2.Ymax = MAXdelta
                ' Rescales to the same pixel height as the pressure layer, using the stored DD, so
                ' the force curve fills the same band.
                MyG2.ScaleY = tmpELstart * MyG.ScaleY / MyG2.Ymax
                MyG2.Ytitle = "Pull thrust" & " (" & MyI.UnitF & ")"
                AdjustGraphSettingForForceYaxis(MyG2, DS.ProjectInfo, hGRAPH)
                For Each s In RES
                    Draw_HydfractureResults2D_PullThrust(g, MyN, s, MyG, tmp, Xo, Yo, MyG2, MyFontMedium, MyI, vOPTS, AdditionalYaxisOffset)
                Next
            End If

            If vOPTS.ViewSettlement Then
                If YMAX <> 0 Then
                    Dim yZERO As Integer = Yo + tmpELstart
                    ' Settlement gets its own range and scale and reuses the DD-based height.
                    MyG2.Ymin = 0 : MyG2.Ymax = YMAX : hGRAPH = tmpELstart * MyG.ScaleY : MyG2.ScaleY = tmpELstart * MyG.ScaleY / MyG2.Ymax
                    MyG2.Ytitle = GREEK_DELTA & ".z" & " (" & MyI.UnitD & ")"
                    AdjustGraphSettingForSettlementYaxis(MyG2, DS.ProjectInfo, hGRAPH)
                    ' Reversing the scale sign plots settlement in the opposite screen direction
                    ' from pressure and force. The baseline yZERO is moved hGRAPH pixels from Yo.
                    MyG2.ScaleY = MyG2.ScaleY * -1
                    yZERO = Yo + hGRAPH
                    For Each s In RES
                        Draw_HydfractureResults2D_Settlement(g, MyN, s, MyG, tmp, Xo, yZERO, MyG2, MyFontMedium, MyI, vOPTS, AdditionalYaxisOffset)
                    Next
                End If
            End If

            ' Surcharge and FE layers are drawn with the main MyG and their own scale factors, not
            ' with MyG2.
            If vOPTS.ViewSurcharge Then
                For Each s In RES
                    Draw_HDD_2D_Surcharges(g, s, MyG, sclPressure, Xo, Yo, MyFontMedium, MyI)
                Next
            End If

            ' Pipe settlement, moment and axial-force layers exist only for sections that use FE.
            If DS.UseFE Then
                If vOPTS.ViewDisplacementZ Then
                    For Each s In RES
                        Draw_HDD_2D_PipeSettlement(g, s, MyG, sclPileSettlement, Xo, Yo, MyFontMedium, MyI)
                    Next
                End If
                If vOPTS.ViewBendingMomentsFEM Then
                    For Each s In RES
                        Draw_HDD_2D_PipeMomentMz(g, s, MyG, sclPipeMoment, Xo, Yo, MyFontMedium, MyI)
                    Next
                End If
                If vOPTS.ViewAxialForceFEM Then
                    For Each s In RES
                        Draw_HDD_2D_PipeAxial(g, s, MyG, sclAxialOper, Xo, Yo, MyFontMedium, MyI)
                    Next
                End If
            End If

            ' Only values 1, 2 and 3 draw stress checks; any other value draws none.
            Select Case vOPTS.ViewStressCheckType
                Case 1
                    For Each s In RES
                        Draw_HDD_StressChecks_Max(g, s, MyG, tmp, Xo, Yo, MyFontMedium, MyI)
                    Next
                Case 2
                    For Each s In RES
                        Draw_HDD_StressChecks(g, s, MyG, tmp, Xo, Yo, MyFontMedium, MyI)
                    Next
                Case 3
                    For Each s In RES
                        Draw_HDD_StressChecks_Operational(g, s, MyG, tmp, Xo, Yo, MyFontMedium, MyI)
                    Next
            End Select
            ' Frees the pen created for the secondary Y axis at the start.
            MyG2.YaxisPen.Dispose()

        End Sub

        ''' <summary>
        ''' Plots whichever of the maximum, allowable, fluid and minimum pressure series are enabled
        ''' against point X, then one Y axis for all of them.
        ''' </summary>
        Public Shared Sub Draw_HydfractureResults2D_Pressures(ByRef g As Graphics, ByVal MyN As Integer, ByRef RES As MOD_MicroTunnelHYDcalculator.HydFractureStageResults, ByRef MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyGS As GraphSetting, ByRef MyFont As Font, ByRef MyI As ProjectInformation, ByRef vOPTS As MOD_MicroTunnelHYDcalculator.HYDfractureViewResults)
            Dim MyBrush As New SolidBrush(Color.Blue)
            Dim LW As Integer = 1, DSHWDT As Double = 1
            ' N is the last point index. An empty point list gives N = -1 and zero-length arrays.
            Dim SS As String = MyI.UnitS, i As Integer, N As Integer = RES.PT.Count - 1

            Dim p(N) As Double, u(N) As Double, p1(N) As Double, ul(N) As Double, X(N) As Double
            For i = 0 To N : X(i) = RES.PT(i).PT.X : Next
            Dim comNdx As Integer, DDNdx As Integer, YAXS As Integer
            ' comNdx picks the DrawResultsSettings entry that styles each series. Each enabled
            ' series sets its own index before plotting.
            comNdx = 51 : DDNdx = 400 : YAXS = 0
            ' Pixel X of the axis crossing, 15 px to its left. Example: Xo = 50, CrossY_X = 12,
            ' Xmin = 2, ScaleX = 10 give 50 + 100 - 15 = 135.
            Dim xZero As Integer = Xo + (MyGS.CrossY_X - MyG.Xmin) * MyG.ScaleX - 15
            If vOPTS.ViewPmax Then
                ' The one array p is refilled before each series, so only the values of the
                ' current series are plotted.
                For i = 0 To N : p(i) = RES.PT(i).pMAX : Next
                DrawDataSeriesGR(g, 1000, 100, Xo, Yo, DrawResultsSettings(comNdx), MyGS, X, p, X.GetUpperBound(0), YAXS, DDNdx, MyFontMedium)
            End If
            If vOPTS.ViewPallow Then
                comNdx = 58 : For i = 0 To N : p(i) = RES.PT(i).pALLOW : Next
                DrawDataSeriesGR(g, 1000, 100, Xo, Yo, DrawResultsSettings(comNdx), MyGS, X, p, X.GetUpperBound(0), YAXS, DDNdx, MyFontMedium)
            End If
            If vOPTS.ViewFluidPressure Then
                comNdx = 52 : For i = 0 To N : p(i) = RES.PT(i).uFluid : Next
                DrawDataSeriesGR(g, 1000, 100, Xo, Yo, DrawResultsSettings(comNdx), MyGS, X, p, X.GetUpperBound(0), YAXS, DDNdx, MyFontMedium)
            End If

            If vOPTS.ViewPmin Then
                comNdx = 57 : For i = 0 To N : p(i) = RES.PT(i).pMIN : Next
                DrawDataSeriesGR(g, 1000, 100, Xo, Yo, DrawResultsSettings(comNdx), MyGS, X, p, X.GetUpperBound(0), YAXS, DDNdx, MyFontMedium)
            End If
            ' The axis is drawn after the series with the final MyGS, so its labels match the
            ' scale used for the curves.
            DrawYAxis(g, xZero, Yo, MyGS, MyFontLarge, MyFontSmall, MyI.RoundF)
            MyBrush.Dispose()
        End Sub

        ''' <summary>
        ''' Plots the cumulative thrust at each point with style entry 45, with the Y axis moved
        ''' left by AdditionalYaxisOffset.
        ''' </summary>
        Public Shared Sub Draw_HydfractureResults2D_PullThrust(ByRef g As Graphics, ByVal MyN As Integer, ByRef RES As MOD_MicroTunnelHYDcalculator.HydFractureStageResults, ByRef MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyGS As GraphSetting, ByRef MyFont As Font, ByRef MyI As ProjectInformation, ByRef vOPTS As MOD_MicroTunnelHYDcalculator.HYDfractureViewResults, ByVal AdditionalYaxisOffset As Integer)
            Dim MyBrush As New SolidBrush(Color.Blue)
            Dim LW As Integer = 1, DSHWDT As Double = 1
            Dim SS As String = MyI.UnitS, i As Integer, N As Integer = RES.PT.Count - 1

            Dim p(N) As Double, u(N) As Double, p1(N) As Double, ul(N) As Double, X(N) As Double
            For i = 0 To N : X(i) = RES.PT(i).PT.X : Next
            Dim comNdx As Integer, DDNdx As Integer, YAXS As Integer
            comNdx = 45 : DDNdx = 400 : YAXS = 0
            ' Same crossing position as the pressure axis, less the extra offset. Example: 135 -
            ' 100 = 35.
            Dim xZero As Integer = Xo + (MyGS.CrossY_X - MyG.Xmin) * MyG.ScaleX - 15 - AdditionalYaxisOffset


            For i = 0 To N : p(i) = RES.PT(i).INST.TotalThrustToPoint : Next
            DrawDataSeriesGR(g, 1000, 100, Xo, Yo, DrawResultsSettings(comNdx), MyGS, X, p, X.GetUpperBound(0), YAXS, DDNdx, MyFontMedium)

            DrawYAxis(g, xZero, Yo, MyGS, MyFontLarge, MyFontSmall, MyI.RoundF)
            MyBrush.Dispose()
        End Sub

        ''' <summary>
        ''' Plots SettlementDX per point with style entry 8. MyGS arrives with a negative ScaleY and
        ''' Yo at the settlement baseline.
        ''' </summary>
        Public Shared Sub Draw_HydfractureResults2D_Settlement(ByRef g As Graphics, ByVal MyN As Integer, ByRef RES As MOD_MicroTunnelHYDcalculator.HydFractureStageResults, ByRef MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyGS As GraphSetting, ByRef MyFont As Font, ByRef MyI As ProjectInformation, ByRef vOPTS As MOD_MicroTunnelHYDcalculator.HYDfractureViewResults, ByVal AdditionalYaxisOffset As Integer)
            Dim MyBrush As New SolidBrush(Color.Blue)
            Dim LW As Integer = 1, DSHWDT As Double = 1
            Dim SS As String = MyI.UnitS, i As Integer, N As Integer = RES.PT.Count - 1

            Dim p(N) As Double, u(N) As Double, p1(N) As Double, ul(N) As Double, X(N) As Double
            For i = 0 To N : X(i) = RES.PT(i).PT.X : Next
            Dim comNdx As Integer, DDNdx As Integer, YAXS As Integer
            comNdx = 8 : DDNdx = 400 : YAXS = 0
            Dim xZero As Integer = Xo + (MyGS.CrossY_X - MyG.Xmin) * MyG.ScaleX - 15 - AdditionalYaxisOffset

            For i = 0 To N : p(i) = RES.PT(i).SettlementDX : Next
            DrawDataSeriesGR(g, 1000, 100, Xo, Yo, DrawResultsSettings(comNdx), MyGS, X, p, X.GetUpperBound(0), YAXS, DDNdx, MyFontMedium)
            DrawYAxis(g, xZero, Yo, MyGS, MyFontLarge, MyFontSmall, MyI.RoundF)
            MyBrush.Dispose()
        End Sub
        ''' <summary>
        ''' Chooses a grid step for the pressure axis, then adjusts Ymin and Ymax to whole steps
        ''' while keeping every major division more than 10 px tall where possible.
        ''' </summary>
        Public Shared Sub AdjustGraphSettingForPressuresYaxis(ByRef MyG As GraphSetting, ByRef MyInfo As ProjectInformation, ByRef Hgraph As Integer)
            Dim n As Integer
            ' For UnitSystem 1 the step is 1 (minor 0.25). For UnitSystem 2 or more it is 50
            ' (minor 10). Values below 1 keep the caller's step.
            Select Case MyInfo.UnitSystem
                Case 1
                    MyG.MajorGridY = 1
                    MyG.MinorGridY = 0.25
                Case Is >= 2
                    MyG.MajorGridY = 50
                    MyG.MinorGridY = 10
                    ' For unit systems above 2, the system-2 steps are converted with the stress
                    ' conversion factor.
                    If MyInfo.UnitSystem > 2 Then
                        Dim FO As Double = MOD_UnitConversions.DetermineUnitConvertorStress(2, MyInfo.UnitSystem)
                        MyG.MajorGridY = MyG.MajorGridY * FO
                        MyG.MinorGridY = MyG.MinorGridY * FO
                    End If
            End Select
            ' n is the count of major divisions, rounded to an Integer on assignment.
            n = (MyG.Ymax - MyG.Ymin) / MyG.MajorGridY
            ' A range under about half a step becomes exactly one step from a floored Ymin. A
            ' negative Ymin becomes the span from -step to +step.
            If n = 0 Then
                If MyG.Ymin >= 0 Then MyG.Ymin = Int(MyG.Ymin / MyG.MajorGridY) * MyG.MajorGridY : MyG.Ymax = MyG.Ymin + MyG.MajorGridY
                If MyG.Ymin < 0 Then MyG.Ymin = -MyG.MajorGridY : MyG.Ymax = MyG.Ymin + MyG.MajorGridY * 2
            Else
                ' Pixels per division. Example: Hgraph = 200, range 0 to 430, step 50 give n = 9
                ' and ph = 22, so the step is kept.
                Dim ph As Integer = Hgraph / n
                If ph > 10 Then
                Else
                    ' Doubles the steps until divisions exceed 10 px. Example: Hgraph = 60 gives
                    ' ph = 7, so the step becomes 100, n = 4 and ph = 15. The n <= 0 exit stops a
                    ' division by zero.
                    Do While ph <= 10
                        MyG.MajorGridY = MyG.MajorGridY * 2
                        MyG.MinorGridY = MyG.MinorGridY * 2
                        n = (MyG.Ymax - MyG.Ymin) / MyG.MajorGridY
                        If n <= 0 Then Exit Do
                        ph = Hgraph / n
                    Loop
                End If
                ' Floors Ymin to the grid and raises Ymax to the next multiple. Example: 430 with
                ' step 100 becomes 500.
                If MyG.Ymin >= 0 Then MyG.Ymin = Int(MyG.Ymin / MyG.MajorGridY) * MyG.MajorGridY
                Dim tmpY As Double = MyG.Ymax
                MyG.Ymax = Int(MyG.Ymax / MyG.MajorGridY) * MyG.MajorGridY
                If MyG.Ymax < tmpY Then MyG.Ymax = MyG.Ymax + MyG.MajorGridY
            End If
        End Sub
        ''' <summary>
        ''' Same snapping as the pressure axis, but for UnitSystem above 2 the steps are converted
        ''' with the force factor.
        ''' </summary>
        Public Shared Sub AdjustGraphSettingForForceYaxis(ByRef MyG As GraphSetting, ByRef MyInfo As ProjectInformation, ByRef Hgraph As Integer)
            Dim n As Integer
            Select Case MyInfo.UnitSystem
                Case 1
                    MyG.MajorGridY = 1
                    MyG.MinorGridY = 0.25
                Case Is >= 2
                    MyG.MajorGridY = 50
                    MyG.MinorGridY = 10
                    If MyInfo.UnitSystem > 2 Then
                        Dim FO As Double = MOD_UnitConversions.DetermineUnitConvertorForce(2, MyInfo.UnitSystem)
                        MyG.MajorGridY = MyG.MajorGridY * FO
                        MyG.MinorGridY = MyG.MinorGridY * FO
                    End If
            End Select
            n = (MyG.Ymax - MyG.Ymin) / MyG.MajorGridY
            If n = 0 Then
                If MyG.Ymin >= 0 Then MyG.Ymin = Int(MyG.Ymin / MyG.MajorGridY) * MyG.MajorGridY : MyG.Ymax = MyG.Ymin + MyG.MajorGridY
                If MyG.Ymin < 0 Then MyG.Ymin = -MyG.MajorGridY : MyG.Ymax = MyG.Ymin + MyG.MajorGridY * 2
            Else
                Dim ph As Integer = Hgraph / n
                If ph > 10 Then
                Else
                    Do While ph <= 10
                        MyG.MajorGridY = MyG.MajorGridY * 2
                        MyG.MinorGridY = MyG.MinorGridY * 2
                        n = (MyG.Ymax - MyG.Ymin) / MyG.MajorGridY
                        If n <= 0 Then Exit Do
                        ph = Hgraph / n
                    Loop
                End If
                If MyG.Ymin >= 0 Then MyG.Ymin = Int(MyG.Ymin / MyG.MajorGridY) * MyG.MajorGridY
                Dim tmpY As Double = MyG.Ymax
                MyG.Ymax = Int(MyG.Ymax / MyG.MajorGridY) * MyG.MajorGridY
                If MyG.Ymax < tmpY Then MyG.Ymax = MyG.Ymax + MyG.MajorGridY
            End If
        End Sub
        ''' <summary>
        ''' Same snapping as the pressure axis, with settlement-sized grid steps.
        ''' </summary>
        Public Shared Sub AdjustGraphSettingForSettlementYaxis(ByRef MyG As GraphSetting, ByRef MyInfo As ProjectInformation, ByRef Hgraph As Integer)
            Dim n As Integer
            Select Case MyInfo.UnitSystem
                Case 1
                    MyG.MajorGridY = 1
                    MyG.MinorGridY = 0.25
                Case Is >= 2
                    ' For UnitSystem 2 or more the steps are 0.01 and 0.005 scaled by ConvLD, with
                    ' no other conversion for systems above 2.
                    MyG.MajorGridY = 0.01 * MyInfo.ConvLD
                    MyG.MinorGridY = 0.005 * MyInfo.ConvLD
            End Select
            n = (MyG.Ymax - MyG.Ymin) / MyG.MajorGridY
            If n = 0 Then
                If MyG.Ymin >= 0 Then MyG.Ymin = Int(MyG.Ymin / MyG.MajorGridY) * MyG.MajorGridY : MyG.Ymax = MyG.Ymin + MyG.MajorGridY
                If MyG.Ymin < 0 Then MyG.Ymin = -MyG.MajorGridY : MyG.Ymax = MyG.Ymin + MyG.MajorGridY * 2
            Else
                Dim ph As Integer = Hgraph / n
                If ph > 10 Then
                Else
                    Do While ph <= 10
                        MyG.MajorGridY = MyG.MajorGridY * 2
                        MyG.MinorGridY = MyG.MinorGridY * 2
                        n = (MyG.Ymax - MyG.Ymin) / MyG.MajorGridY
                        If n <= 0 Then Exit Do
                        ph = Hgraph / n
                    Loop
                End If
                If MyG.Ymin >= 0 Then MyG.Ymin = Int(MyG.Ymin / MyG.MajorGridY) * MyG.MajorGridY
                Dim tmpY As Double = MyG.Ymax
                MyG.Ymax = Int(MyG.Ymax / MyG.MajorGridY) * MyG.MajorGridY
                If MyG.Ymax < tmpY Then MyG.Ymax = MyG.Ymax + MyG.MajorGridY
            End If
        End Sub

    End Class
End Module
End Namespace
