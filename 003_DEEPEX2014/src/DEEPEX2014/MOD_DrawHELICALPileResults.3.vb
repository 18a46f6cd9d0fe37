' Draws pile analysis results as depth diagrams beside a pile drawing. DrawLateralAnalysisResults
' places any set of selected diagrams side by side. These cover soil reaction, wave and flow
' loads, moment, shear, displacements, rotations, axial force, side shear and SuOrC. Each diagram
' is scaled so its value range spans a fixed pixel width, and a running x offset carries from one
' block to the next, so the order of the blocks fixes the left-to-right layout.
' DrawPileAndLateralResult instead draws the pile section, then one diagram picked by an option
' index, then dimensions. Both get limits from the ReturnMaxMin helpers before drawing, and each
' scale factor is a width divided by the limit range.
Imports System.Drawing.Drawing2D
Imports DeepEx2014.MODdrawResSett
Imports DeepEx2014.MODgraphs

Namespace DEEPEX2014
Partial Module MOD_DrawHelicalPileResults

    Partial Public Class DrawHelicalPileResults

#Region "results"

        ''' <summary>
        ''' Each MyDrawResults flag index also selects the fill brush in DrawResultsSettings: 0 soil
        ''' reaction, 51 wave, 52 flow, 8 moment, 9 shear, 10 lateral displacement, 49 vertical
        ''' displacement, 50 rotation, 42 axial, 44 side shear, 48 SuOrC. Pixel amounts become graph
        ''' units by dividing by MyG.ScaleX.
        ''' </summary>
        Public Shared Sub DrawLateralAnalysisResults(ByRef g As System.Drawing.Graphics,
                                             ByRef MyN As Integer,
                                             ByRef MyDrawResults() As Boolean,
                                             ByRef MyG As GraphSetting,
                                             ByRef MyXo As Integer,
                                             ByRef MyYo As Integer,
                                             ByRef Width1 As Double,
                                             ByRef OffX As Double, ByRef SP As MOD_PILE_DEEPFND.Helical_Pile,
                                             ByRef RES As MOD_HelicalPileResults.HelicalPileResults,
                                             ByRef MyGR() As GraphSetting, ByRef AxType As List(Of Integer), ByRef OptAxisType As Integer, ByRef MyI As MODprojectInfo.ProjectInformation)

            '***************************
            ' INITIAL PARAMETER SETTING

            Dim Xmom As Double
            Dim Xshear As Double
            ' Xx starts at zero, the Double default, and holds the running horizontal offset in
            ' graph units where the next diagram's baseline goes.
            Dim Xx As Double
            Dim XSIDEX As Double
            ' Xadd is the 20-pixel gap between diagrams, in graph units. It stays zero until a
            ' diagram has been placed, so the first diagram gets no gap.
            Dim Xadd As Double = 0
            Dim MaxmMin As Double
            Dim MinmMax As Double
            ' IsFirstResult is 0 until a diagram is drawn and 1 afterwards. Later blocks multiply
            ' their pre-shift by it, so the first diagram drawn is not pushed right by its maximum
            ' lobe.
            Dim IsFirstResult As Integer = 0

            ' Stress ratio overlays are drawn first and do not use the diagram offsets. The
            ' combined and moment flags share one routine.
            If Show_Ratio_Combined Or Show_Ratio_Moment Then
                Draw_StressRatioOnPile(g, MyN, SP, RES, MyG, MyXo, MyYo, MyFontSmall)
            End If

            If Show_Ratio_Shear Then
                Draw_StressRatioOnPileShear(g, MyN, SP, RES, MyG, MyXo, MyYo, MyFontSmall)
            End If

            If MyDrawResults(25) Then
                ' The geo notes are anchored at the last stress point of stage MyN.
                Dim UL As Integer = RES.StressPoints(MyN).Z.GetUpperBound(0)
                ' Graph to pixel conversion: X is measured from Xmin and scaled from origin MyXo.
                ' Y is flipped by measuring down from Ymax, then moved 5 pixels lower so the text
                ' clears the point.
                Dim XX2 As Integer = MyXo + (RES.StressPoints(MyN).X(UL) - MyG.Xmin) * MyG.ScaleX
                Dim YY2 As Integer = MyYo + (MyG.Ymax - RES.StressPoints(MyN).Z(UL)) * MyG.ScaleY + 5
                Draw_StressRatioGEONotes(g, RES, MyN, SP, XX2, YY2, MyFontSmall, Brushes.Black)
            End If

            If MyDrawResults(0) Then
                ReturnMaxMinHreact(MyN, MinmMax, MaxmMin, RES.StressPoints(MyN), OptAxisType)
                ' Axis slot 0 is adjusted before the scale is computed, so any change to the
                ' limits is reflected in XSIDEX.
                AdjustXaxisLimsForGraphSetting(MinmMax, MaxmMin, MyGR, AxType, 0)

                If MaxmMin - MinmMax <> 0 Then
                    ' The scale maps the whole range onto Width1 pixels. For example, a range of
                    ' -5 to 15 with Width1 120 gives -6 pixels per unit. A zero range falls back
                    ' to -1 to avoid dividing by zero.
                    XSIDEX = -Width1 / (MaxmMin - MinmMax)
                Else
                    XSIDEX = -1
                End If

                Draw_Pile_LateralSoilReactions(g, MyN, RES.StressPoints(MyN), MyG, XSIDEX, MyXo, MyYo, DrawResultsSettings(0).MyFillBrush, Xx, OptAxisType)
                ' This advances the offset past the minimum lobe. With XSIDEX -6 and MinmMax -5 it
                ' adds 30 pixels in graph units. Xadd is still zero here, and the 20-pixel gap is
                ' set for the next diagram.
                Xx = Xx + -Math.Abs(MinmMax) * XSIDEX / MyG.ScaleX + Xadd
                Xadd = 20 / MyG.ScaleX
                IsFirstResult = 1
            End If

            If MyDrawResults(51) Then

                Dim MinWave As Double
                Dim MaxWave As Double

                ' When soil reactions were drawn, wave loads reuse their scale with the sign
                ' flipped and keep MinmMax from the soil reaction range, so both share one scale.
                ' Otherwise the wave range sets its own positive scale.
                If MyDrawResults(0) Then
                    XSIDEX = -XSIDEX
                Else
                    ' Both the wave and flow flags are passed, so the limit search knows which of
                    ' the two loads are shown.
                    SetMaxMinWaveAndFlowPressures(MyDrawResults(51),
                                                  MyDrawResults(52),
                                                  MyN,
                                                  MinWave,
                                                  MaxWave, RES, OptAxisType)

                    If MaxWave - MinWave <> 0 Then
                        XSIDEX = Width1 / (MaxWave - MinWave)
                    Else
                        XSIDEX = 1
                    End If

                    ' MinmMax is overwritten so that the advance after drawing uses the wave
                    ' minimum.
                    MinmMax = MinWave
                    AdjustXaxisLimsForGraphSetting(MinWave, MaxWave, MyGR, AxType, 0)
                End If

                Draw_Pile_LateralWaveLoads(g, MyN, RES.StressPoints(MyN), MyG, XSIDEX, MyXo, MyYo, DrawResultsSettings(51).MyFillBrush, Xx, OptAxisType)

                ' This is the same advance as after soil reactions, using the current MinmMax and
                ' XSIDEX, followed by the 20-pixel gap.
                Xx = Xx + -Math.Abs(MinmMax) * XSIDEX / MyG.ScaleX + Xadd
                Xadd = 20 / MyG.ScaleX

                IsFirstResult = 1

            End If

            If MyDrawResults(52) Then

                Dim MinFlow As Double
                Dim MaxFlow As Double

                If MyDrawResults(0) Then
                    ' If wave loads were drawn, XSIDEX was already negated there, so it is not
                    ' flipped a second time and flow keeps the wave sign. Otherwise the soil
                    ' reaction scale is flipped here.
                    If Not MyDrawResults(51) Then XSIDEX = -XSIDEX
                Else
                    SetMaxMinWaveAndFlowPressures(MyDrawResults(51),
                                                  MyDrawResults(52),
                                                  MyN,
                                                  MinFlow,
                                                  MaxFlow, RES, OptAxisType)

                    If MaxFlow - MinFlow <> 0 Then
                        XSIDEX = Width1 / (MaxFlow - MinFlow)
                    Else
                        XSIDEX = 1
                    End If

                    MinmMax = MinFlow
                    AdjustXaxisLimsForGraphSetting(MinFlow, MaxFlow, MyGR, AxType, 0)
                End If

                Draw_Pile_LateralFlowLoads(g, MyN, RES.StressPoints(MyN), MyG, XSIDEX, MyXo, MyYo, DrawResultsSettings(52).MyFillBrush, Xx, OptAxisType)

                Xx = Xx + -Math.Abs(MinmMax) * XSIDEX / MyG.ScaleX + Xadd
                Xadd = 20 / MyG.ScaleX

                IsFirstResult = 1

            End If

            ' MOMENTS
            If MyDrawResults(8) Then

                Dim MinMoment As Double
                Dim MaxMoment As Double

                ' Show_CapacityM is passed so the limit search knows whether the capacity overlay
                ' will be drawn.
                ReturnMaxMinMoment(MyN, MinMoment, MaxMoment, RES.StressPoints(MyN), Show_CapacityM, OptAxisType)
                AdjustXaxisLimsForGraphSetting(MinMoment, MaxMoment, MyGR, AxType, 1)

                If MaxMoment - MinMoment <> 0 Then
                    Xmom = -Width1 / (MaxMoment - MinMoment)
                Else
                    Xmom = -1
                End If

                ' The offset moves past the moment's maximum lobe only when soil reactions were
                ' drawn. For example, MaxMoment 50 with Xmom -2 moves it 100 pixels. Wave or flow
                ' loads alone do not trigger this shift.
                If MyDrawResults(0) Then
                    Xx += Math.Abs(MaxMoment * Xmom / MyG.ScaleX)
                End If

                Draw_Pile_Moments(g, MyN, RES.StressPoints(MyN), MyG, Xmom, MyXo, MyYo, DrawResultsSettings(8).MyFillBrush, Xx, OptAxisType)
                ' The capacity curve is drawn in red, and only when global axes are off.
                If Show_CapacityM = True And ShowGlobalsAxes = False Then
                    Draw_PileCap_Moment(g, MyN, RES.StressPoints(MyN), MyG, Xmom, MyXo, MyYo, Brushes.Red, Xx, OptAxisType, MOD_3D_Project.Project3D.GeneralInfo)
                End If
                ' This advances past the minimum lobe. For example, MinMoment -30 with Xmom -2
                ' adds 60 pixels. The gap is then set for the next diagram.
                Xx = Xx + MinMoment * Xmom / MyG.ScaleX
                Xadd = 20 / MyG.ScaleX
                IsFirstResult = 1
            End If

            ' SHEARS
            If MyDrawResults(9) Then

                Dim ShearMin As Double
                Dim ShearMax As Double

                ReturnMaxMinShear(MyN, ShearMin, ShearMax, RES.StressPoints(MyN), OptAxisType)

                If Show_CapacityV Then
                    ' The capacity VcapTOP from the first PYpileRES entry widens the limits
                    ' symmetrically. For example, a range of -20 to 30 with VcapTOP 40 becomes -40
                    ' to 40.
                    ShearMax = Math.Max(RES.StressPoints(MyN).PYpileRES(0).VcapTOP, ShearMax)
                    ShearMin = Math.Min(-RES.StressPoints(MyN).PYpileRES(0).VcapTOP, ShearMin)
                End If

                AdjustXaxisLimsForGraphSetting(ShearMin, ShearMax, MyGR, AxType, 2)

                If ShearMax - ShearMin <> 0 Then
                    Xshear = -Width1 / (ShearMax - ShearMin)
                Else
                    Xshear = -1
                End If

                ' Worked example: Width1 100 and limits -20 to 30 give Xshear -2. The offset moves
                ' 60 pixels for the maximum lobe plus the gap, the diagram is drawn, then it moves
                ' 40 pixels for the minimum lobe. The diagram therefore occupies 100 pixels. If
                ' this is the first diagram, IsFirstResult 0 drops the 60-pixel shift.
                Xx = Xx + -IsFirstResult * Math.Abs(ShearMax) * Xshear / MyG.ScaleX + Xadd
                Draw_Pile_Shears(g, MyN, RES.StressPoints(MyN), MyG, Xshear, MyXo, MyYo, DrawResultsSettings(9).MyFillBrush, Xx, OptAxisType)
                Xx = Xx + ShearMin * Xshear / MyG.ScaleX
                IsFirstResult = 1
                Xadd = 20 / MyG.ScaleX

            End If

            'DISPLACEMENTS
            If MyDrawResults(10) Then

                Dim DispMin As Double
                Dim DispMax As Double

                ' The component follows OptAxisType: 0 X, 1 Y, 2 combined. Any other value leaves
                ' both limits at zero, so the scale falls back to 1.
                Select Case OptAxisType
                    Case 0 : ReturnMaxMinDX(MyN, DispMin, DispMax, RES.StressPoints(MyN))
                    Case 1 : ReturnMaxMinDY(MyN, DispMin, DispMax, RES.StressPoints(MyN))
                    Case 2 : ReturnMaxMinComb(MyN, DispMin, DispMax, RES.StressPoints(MyN))
                End Select

                AdjustXaxisLimsForGraphSetting(DispMin, DispMax, MyGR, AxType, 4)

                If DispMax - DispMin <> 0 Then
                    Xshear = -Width1 / (DispMax - DispMin)
                Else
                    ' Xshear is reused for displacements. A zero range falls back to +1 here,
                    ' while moments and shears use -1.
                    Xshear = 1
                End If

                Xx = Xx + -IsFirstResult * Math.Abs(DispMax) * Xshear / MyG.ScaleX + Xadd

                Draw_Pile_LateralDisplacements(g, MyN, RES.StressPoints(MyN), MyG, Xshear, MyXo, MyYo, DrawResultsSettings(10).MyFillBrush, Xx, OptAxisType)
                Xx = Xx + DispMin * Xshear / MyG.ScaleX
                Xadd = 20 / MyG.ScaleX
                IsFirstResult = 1
            End If

            ' V DISPLACEMENTS
            If MyDrawResults(49) Then

                Dim VDispMin As Double
                Dim VDispMax As Double

                ' Vertical displacements always use the Z limits, whatever OptAxisType is.
                ReturnMaxMinDZ(MyN, VDispMin, VDispMax, RES.StressPoints(MyN))

                ' Lateral displacements, vertical displacements and rotations all adjust axis slot
                ' 4.
                AdjustXaxisLimsForGraphSetting(VDispMin, VDispMax, MyGR, AxType, 4)

                If VDispMax - VDispMin <> 0 Then
                    Xshear = -Width1 / (VDispMax - VDispMin)
                Else
                    Xshear = 1
                End If

                Xx = Xx + -IsFirstResult * Math.Abs(VDispMax) * Xshear / MyG.ScaleX + Xadd

                Draw_Pile_VerticalDisplacement(g, MyN, RES.StressPoints(MyN), MyG, Xshear, MyXo, MyYo, DrawResultsSettings(49).MyFillBrush, Xx, OptAxisType)
                Xx = Xx + VDispMin * Xshear / MyG.ScaleX
                Xadd = 20 / MyG.ScaleX
                IsFirstResult = 1
            End If

            ' ROTATIONS
            If MyDrawResults(50) Then

                Dim RotMin As Double
                Dim RotMax As Double

                Select Case OptAxisType
                    Case 0 : ReturnMaxMinRX(MyN, RotMin, RotMax, RES.StressPoints(MyN))
                    Case 1 : ReturnMaxMinRY(MyN, RotMin, RotMax, RES.StressPoints(MyN))
                    Case 2 : ReturnMaxMinCombR(MyN, RotMin, RotMax, RES.StressPoints(MyN))
                End Select

                AdjustXaxisLimsForGraphSetting(RotMin, RotMax, MyGR, AxType, 4)

                If RotMax - RotMin <> 0 Then
                    Xshear = -Width1 / (RotMax - RotMin)
                Else
                    Xshear = 1
                End If

                Xx = Xx + -IsFirstResult * Math.Abs(RotMax) * Xshear / MyG.ScaleX + Xadd

                Draw_Pile_RotationDisplacements(g, MyN, RES.StressPoints(MyN), MyG, Xshear, MyXo, MyYo, DrawResultsSettings(50).MyFillBrush, Xx, OptAxisType)
                Xx = Xx + RotMin * Xshear / MyG.ScaleX
                Xadd = 20 / MyG.ScaleX
                IsFirstResult = 1
            End If

            ' AXIAL FORCES
            If MyDrawResults(42) Then

                Dim AxialMin As Double
                Dim AxialMax As Double

                ' MyDrawResults(37) goes to both the limit search and the drawing call, so both
                ' work on the same variant of the axial data.
                ReturnMaxMinP(MyN, AxialMin, AxialMax, RES.StressPoints(MyN), MyDrawResults(37))

                AdjustXaxisLimsForGraphSetting(AxialMin, AxialMax, MyGR, AxType, 3)

                Dim Xaxial As Double

                If AxialMax - AxialMin <> 0 Then
                    Xaxial = -Width1 / (AxialMax - AxialMin)
                Else
                    Xaxial = 1
                End If

                Xx = Xx + -IsFirstResult * Math.Abs(AxialMax) * Xaxial / MyG.ScaleX + Xadd

                Draw_Pile_AxialLoadDistribution(g, MyN, RES.StressPoints(MyN), MyG, Xaxial, MyXo, MyYo, DrawResultsSettings(42).MyFillBrush, Xx, MyDrawResults(37))
                Xx = Xx + AxialMin * Xaxial / MyG.ScaleX

                Xadd = 20 / MyG.ScaleX
                IsFirstResult = 1
            End If

            ' UNIT SIDE/END SHEARS
            If MyDrawResults(44) Or MyDrawResults(48) Then

                ' Both limits start at zero and are filled only by the searches that run below.
                Dim SideMin As Double
                Dim SideMax As Double

                ' find limits first
                If (MyDrawResults(44)) Then
                    ReturnMaxMinSideShear(MyN, SideMin, SideMax, RES.StressPoints(MyN))
                End If
                If (MyDrawResults(48)) Then
                    ' The side shear limits are saved before ReturnMaxMinSuOrC overwrites them,
                    ' then merged. If side shear is not shown, the saved values are zero, so the
                    ' merged range always includes zero.
                    Dim MinMax1 As Double = SideMin
                    Dim MaxMin1 As Double = SideMax

                    ReturnMaxMinSuOrC(MyN, SideMin, SideMax, RES.StressPoints(MyN))

                    SideMin = Math.Min(SideMin, MinMax1)
                    SideMax = Math.Max(SideMax, MaxMin1)
                End If

                ' The maximum is enlarged by 25% for headroom, so 40 becomes 50. This block makes
                ' no axis adjustment call, and its scale is positive.
                SideMax = SideMax * 1.25
                Dim Xaxial As Double

                If SideMax - SideMin <> 0 Then
                    Xaxial = Width1 / (SideMax - SideMin)
                Else
                    Xaxial = 1
                End If

                ' Only the gap is added before drawing. Both diagrams share the same offset and
                ' overlay each other, with SuOrC drawn first so side shear is painted on top.
                Xx = Xx + Xadd

                If (MyDrawResults(48)) Then
                    Draw_Pile_SuOrC(g, MyN, RES.StressPoints(MyN), MyG, Xaxial, MyXo, MyYo, DrawResultsSettings(48).MyFillBrush, Xx)
                End If
                ' end/soil shear
                If (MyDrawResults(44)) Then
                    Draw_Pile_SideShear(g, MyN, RES.StressPoints(MyN), MyG, Xaxial, MyXo, MyYo, DrawResultsSettings(44).MyFillBrush, Xx)
                End If

                ' For a nonzero range, the scaled width equals Width1 pixels, so the offset moves
                ' by one full diagram width.
                Xx = Xx + Math.Abs(SideMax - SideMin) * Xaxial / MyG.ScaleX
                Xadd = 20 / MyG.ScaleX

            End If

        End Sub

#End Region

        ''' <summary>
        ''' A single diagram, picked by OptResultIntg, is drawn with its baseline at XX1, which is
        ''' zero by default. The scale uses myGRAPHwidth, and the limits are not passed through any
        ''' axis adjustment.
        ''' </summary>
        Public Shared Sub DrawPileAndLateralResult(ByRef g As System.Drawing.Graphics,
                                                   MySP As MOD_PileClass.Pile,
                                                   ByRef MyG As GraphSetting,
                                                   MyI As MODprojectInfo.ProjectInformation,
                                                   ByVal MyXo As Integer,
                                                   ByVal MyYo As Integer,
                                                   ByVal SCLLOAD As Double,
                                                   ByRef StageCur As Integer,
                                                   ByRef ShowTransparentB As Boolean,
                                                   ByRef TranLevel1 As Integer,
                                                   ByRef ShowStressCheckB As Boolean,
                                                   ByRef ResultOptionB As Integer,
                                                   ByRef MyFont As Font,
                                                   ByRef DS As MOD_DesignSectionClass.DesignSection,
                                                   ByRef OptShowOnlyCriticalFailureB As Boolean,
                                                   ByRef OptShow_AllGEOvalues As Boolean,
                                                   ByRef OptResultIntg As Integer,
                                                   ByRef myGRAPHwidth As Integer,
                                                   ByRef RES As MOD_HelicalPileResults.HelicalPileResults,
                                                   ByRef OptAxisType As Integer)


            Dim Xmom As Double
            Dim Xshear As Double
            Dim XX1 As Integer
            Dim MaxmMin As Double
            Dim MinmMax As Double

            Dim TransP As Integer

            ' always draw pile section
            TransP = Math.Max(ShowTransparentMinSupports, TranLevel1)
            ' DRAWING PROPERTIES

            If OptionDrawPaperStyle Then
                TransP = 150
                ' In paper style, a pile that is inactive in the current stage returns before
                ' anything is drawn, including its section.
                If Not MySP.IsActive(StageCur) Then Exit Sub
            End If

            ' Helical piles draw from their HelicalAnchors entry at MyPile.Index. Other piles use
            ' the NonHelicalSections collection.
            If MySP.IsHelical Then
                MySP.Draw(g, MOD_3D_Project.Project3D.HelicalAnchors(MySP.MyPile.Index),
                          StageCur, MyXo, MyYo, MyG, MyI, ShowTransparentB, TransP,
                          ShowStressCheckB, ResultOptionB, MyFont, False, 0, 0, 0)
            Else
                MySP.MyPile.drawNH(g, MOD_3D_Project.Project3D.NonHelicalSections, StageCur, MyXo, MyYo, MyG, MyI, ShowTransparentB, TransP, ShowStressCheckB, ResultOptionB, MyFont, True, False)
            End If


            ' DRAWING RESULTS
            Select Case OptResultIntg

                ' OptResultIntg values other than 0 to 3 draw no diagram, only the section and
                ' dimensions.
                Case 0 ' DISPLACEMENTS

                    ' The limits follow OptAxisType, as the drawn component does.
                    Select Case OptAxisType
                        Case 0 : ReturnMaxMinDX(StageCur, MinmMax, MaxmMin, RES.StressPoints(StageCur))
                        Case 1 : ReturnMaxMinDY(StageCur, MinmMax, MaxmMin, RES.StressPoints(StageCur))
                        Case 2 : ReturnMaxMinComb(StageCur, MinmMax, MaxmMin, RES.StressPoints(StageCur))
                    End Select

                    ' A zero displacement range falls back to +1, while the other cases below use
                    ' -1.
                    If MaxmMin - MinmMax <> 0 Then
                        Xshear = -myGRAPHwidth / (MaxmMin - MinmMax)
                    Else
                        Xshear = 1
                    End If

                    Draw_Pile_LateralDisplacements(g, StageCur, RES.StressPoints(StageCur), MyG, Xshear, MyXo, MyYo, DrawResultsSettings(10).MyFillBrush, XX1, OptAxisType)

                Case 1 ' MOMENTS

                    ReturnMaxMinMoment(StageCur, MinmMax, MaxmMin, RES.StressPoints(StageCur), Show_CapacityM, OptAxisType)

                    If MaxmMin - MinmMax <> 0 Then
                        Xmom = -myGRAPHwidth / (MaxmMin - MinmMax)
                    Else
                        Xmom = -1
                    End If

                    Draw_Pile_Moments(g, StageCur, RES.StressPoints(StageCur), MyG, Xmom, MyXo, MyYo, DrawResultsSettings(8).MyFillBrush, XX1, OptAxisType)

                Case 2 ' shears

                    ' Here MaxmMin receives the minimum and MinmMax the maximum, so the difference
                    ' on the next line is still maximum minus minimum.
                    ReturnMaxMinShear(StageCur, MaxmMin, MinmMax, RES.StressPoints(StageCur), OptAxisType)

                    If MinmMax - MaxmMin <> 0 Then
                        Xshear = -myGRAPHwidth / (MinmMax - MaxmMin)
                    Else

                        Xshear = -1
                    End If

                    Draw_Pile_Shears(g, StageCur, RES.StressPoints(StageCur), MyG, Xshear, MyXo, MyYo, DrawResultsSettings(9).MyFillBrush, XX1, OptAxisType)

                Case 3 ' soil reactions

                    ReturnMaxMinHreact(StageCur, MinmMax, MaxmMin, RES.StressPoints(StageCur), OptAxisType)

                    Dim Xden As Double
                    ' MaxmMin = max del asse x
                    ' MinmMax = min del asse x

                    If MaxmMin - MinmMax <> 0 Then
                        ' Xden plays the same scaling role as Xmom and Xshear in the other cases.
                        Xden = -myGRAPHwidth / (MaxmMin - MinmMax)
                    Else
                        Xden = -1
                    End If

                    Draw_Pile_LateralSoilReactions(g, StageCur, RES.StressPoints(StageCur), MyG, Xden, MyXo, MyYo, DrawResultsSettings(0).MyFillBrush, XX1, OptAxisType)

            End Select

            ' Dimensions come last so they are drawn over the diagram. The same helical or
            ' non-helical split applies as for the section.
            If Show_Dimensions Then
                If MySP.IsHelical Then
                    MySP.MyPile.DrawDimensions(g, MOD_3D_Project.Project3D.HelicalAnchors(MySP.MyPile.Index),
                                               StageCur, MyXo, MyYo, MyG, MyI,
                                               ShowTransparentB, TransP, ShowStressCheckB, ResultOptionB, MyFont)
                Else
                    MySP.MyPile.drawdimensionsNH(g, MOD_3D_Project.Project3D.NonHelicalSections, StageCur, MyXo, MyYo, MyG, MyI, ShowTransparentB, TransP, ShowStressCheckB, ResultOptionB, MyFont)
                End If
            End If

        End Sub


    End Class
End Module
End Namespace
