' Builds the per-layer text labels that report the active (Ka) and passive (Kp) earth-pressure
' coefficients on the left and right of a wall for one stage, and writes them into four string
' arrays indexed from zero by layer. With springs enabled it first asks
' PARATIE_GenerateAutomaticEQ_KaKP_Comments for equation-based coefficients; if that succeeds, it
' copies them and stops. Otherwise it walks each boring layer. For each layer it adjusts the
' friction angle for undrained analysis and copies the governing soil-code factors into Y.S(0).
' The coefficients then come from the PARATIE layer routines (springs) or from Determine_KpStage
' and Determine_KaStage (no springs). DR_Side decides whether left and right results are swapped
' in the labels.
Imports System.Math

Namespace DEEPEX2014
Partial Module MOD_DesignSections
    ''' <summary>
    ''' Returns True only when the springs path gets True from
    ''' PARATIE_GenerateAutomaticEQ_KaKP_Comments. Every other path, including a caught exception,
    ''' leaves the default False, even though the layer-by-layer path still fills the label arrays.
    ''' The ReDim statements below replace the caller's ByRef arrays, so their earlier contents are
    ''' discarded.
    ''' </summary>
    Function Determine_KpKaWallNotes(ByRef MyN As Integer, ByRef ST As MOD_StageClass.Stage, _
                                        ByRef MyW As MOD_WallTemplate.WallInstance, ByRef SL As List(Of MODsoils.Soil), ByRef FStanFR As Double, ByRef MyB As MOD_BoringClass.Boring, _
                                      ByRef tempKPLs As String(), ByRef tempKPRs As String(), ByRef tempKALs As String(), ByRef tempKARs As String(), ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef GWT As MODwater.GroundWater, _
                                      ByRef WarningSlopeExceedsFRupB As Boolean(), ByRef WarningSlopeExceedsFRdownB As Boolean(), ByRef UseCustomLineMode As Boolean, _
                         ByRef DR_Side As Integer, ByRef STcode As MOD_StageClass.Stage, ByRef Windex As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep, STwallfriction As MOD_StageClass.Stage, ByRef MyWwallFriction As MOD_WallTemplate.WallInstance) As Boolean

        Dim k, itop, ibottom, I, NLayer, indx As Integer
        Dim FR, FRd As Double
        ' These factors default to 1, which means no scaling. They are set back to 1 at the start
        ' of every layer.
        Dim dFR As Double = 1
        Dim ratio As Double = 1
        Dim FRup As Double
        Dim FSfr As Double = 1
        Dim fSTAB As Double = 1
        Dim Kp_Firstlayer, Kp_2ndlayer, Ka_Firstlayer, Ka_2ndlayer As Double
        Dim DoActive, DoPassive As Boolean

        Dim Y As MOD_SoilCodes.General_SoilCode
        Dim FStanFR_Stage As Integer = 0
        ' Y is built for stage 0 and reset before use. Its S(0) entry later receives a clone of
        ' the governing soil-code case, is passed into the PARATIE routines, and is read for the
        ' multiplier labels.
        Y = New MOD_SoilCodes.General_SoilCode(FStanFR_Stage)
        Dim tempRatEnd As Double = 1
        Dim N_Ratios As Integer
        Dim LayerShift As Integer = 0
        Dim PCfs As Boolean = True
        Dim SCIt As New MOD_SoilCodes.SoilCodeCase()
        Dim fixedRESv As Double
        Dim DivideRatEnd As Boolean
        If DS.UseSprings Then PCfs = False
        Dim FsPercent As String

        Dim tempTstrings(), tempFstrings(), tempPassStrings(), tempActStrings(), tempTstringLstage(), tempFstringLstage(), tempPassStringLstage() As String
        Dim RHSwall(), UseGWTprob() As Boolean
        Dim TopPiezLayer(), BottomPiezLayer(), tempKa(), tempFtot(), tempKp(), tempM(), tempKaQ(), tempFtotQ(), MbigQ() As Double
        Dim KpBL(), KpBR(), KaBL(), KaBR(), TstringsBig(), FstrBig(), PassStrBig(), FstrLstageBig() As Double
        Dim tempKpBL(), tempKpBR(), tempKaBL(), tempKaBR() As Double
        Dim PassstrLstageBig(), FsTotBig(), FsTotBigEt(), FsTotBigLstage(), FsTotBigLstageEt(), KaBigNQ(), KpBigNQ() As Double
        Dim NegLayerOverHangs(), NegLayerErectProc(), KaBeforeInclination(), Mq_Erection(), Ka_Erection(), BigMqa_Erection(), PotProp() As Double
        Dim EqKaL(), EqKpL(), EqFtotL(), EqML(), EqFtotR(), EqMR(), EqKaR(), EqKpR() As Double

        Try
            ' NLayer is the last zero-based slot, so each output array gets one entry per layer.
            ' Example: a boring with 4 layers gives NLayer 3, arrays 0..3, and a layer loop of I =
            ' 1..4 with itop = 0..3.
            NLayer = MyB.Nlayers - 1
            Call Reset_SoilCode(Y)
            ReDim tempKPLs(NLayer), tempKPRs(NLayer), tempKALs(NLayer), tempKARs(NLayer)
            ReDim WarningSlopeExceedsFRupB(NLayer), WarningSlopeExceedsFRdownB(NLayer)

            ' The working arrays are allocated only when springs are used; the no-springs branch
            ' never reads them.
            If DS.UseSprings Then
                ReDim tempTstrings(NLayer), tempFstrings(NLayer), tempPassStrings(NLayer), tempActStrings(NLayer), tempTstringLstage(NLayer), tempFstringLstage(NLayer), tempPassStringLstage(NLayer)
                ReDim RHSwall(NLayer), UseGWTprob(NLayer)
                ReDim TopPiezLayer(NLayer), BottomPiezLayer(NLayer), tempKa(NLayer), tempFtot(NLayer), tempKp(NLayer), tempM(NLayer), tempKaQ(NLayer), tempFtotQ(NLayer), MbigQ(NLayer)
                ReDim KpBL(NLayer), KpBR(NLayer), KaBL(NLayer), KaBR(NLayer), TstringsBig(NLayer), FstrBig(NLayer), PassStrBig(NLayer), FstrLstageBig(NLayer)
                ReDim tempKpBL(NLayer), tempKpBR(NLayer), tempKaBL(NLayer), tempKaBR(NLayer)
                ReDim FsTotBigEt(NLayer), FsTotBigLstage(NLayer), FsTotBigLstageEt(NLayer), KaBigNQ(NLayer), PassstrLstageBig(NLayer), KpBigNQ(NLayer), FsTotBig(NLayer)
                ReDim NegLayerOverHangs(NLayer), KaBeforeInclination(NLayer), Mq_Erection(NLayer), BigMqa_Erection(NLayer), PotProp(NLayer), NegLayerErectProc(NLayer), Ka_Erection(NLayer)
                ReDim NegLayerErectProc(NLayer), Ka_Erection(NLayer)

                ' The Boolean result goes straight into the function's return value. The Eq arrays
                ' are passed unallocated and are read afterwards from index 1.
                Determine_KpKaWallNotes = PARATIE_GenerateAutomaticEQ_KaKP_Comments(MyN, MyW, ST, GWT, MyB, P3.Soils, DS.ProjectInfo, DS, FsPercent, Windex, UseCustomLineMode, _
                                            EqKaL, EqKpL, EqFtotL, EqML, EqFtotR, EqMR, EqKaR, EqKpR, DR_Side, STwallfriction, MyWwallFriction)

                If Determine_KpKaWallNotes Then
                    If DR_Side <= 0 Then
                        For I = 0 To NLayer
                            ibottom = I + 1
                            tempKALs(I) = Math.Round(EqKaL(ibottom), 3)
                            tempKPLs(I) = Math.Round(EqKpL(ibottom), 3)
                            tempKARs(I) = Math.Round(EqKaR(ibottom), 3)
                            tempKPRs(I) = Math.Round(EqKpR(ibottom), 3)
                        Next
                    Else
                        For I = 0 To NLayer
                            ibottom = I + 1
                            tempKALs(I) = Math.Round(EqKaR(ibottom), 3)
                            tempKPLs(I) = Math.Round(EqKpR(ibottom), 3)
                            tempKARs(I) = Math.Round(EqKaL(ibottom), 3)
                            tempKPRs(I) = Math.Round(EqKpL(ibottom), 3)
                        Next
                    End If
                    ' Leaving here keeps the equation-based labels from being overwritten. When
                    ' the call returns False, control falls through to the per-layer computation
                    ' below.
                    Exit Function
                End If

            End If

            ' The soil-code set and case chosen for the stage, used only on the single-code lookup
            ' into SoilCodes.
            Dim NT_Index As Integer = STcode.SoilCode_Index
            Dim NTC_Index As Integer = STcode.SoilCode_Case
            For I = 1 To NLayer + 1
                indx = MyB.MyLayers(I).LayerIndx
                itop = I - 1
                ' Friction angles are stored in degrees and converted to radians. FR keeps the
                ' unfactored angle, which is passed beside the factored FRd to Determine_KpStage
                ' and Determine_KaStage.
                FRd = SL(indx).FR

                FRd = FRd * (PI / 180)
                FR = FRd
                N_Ratios = -1
                ' For CS soils, UndrainedAnalysis 0 keeps the drained angle. A value of 1 zeroes
                ' FRd for every such layer, and 2 zeroes it only when the soil is not drained;
                ' cases 1 and 2 leave FR at the drained angle. A value of 3 switches both FRd and
                ' FR to FRu.
                If SL(indx).SoilType = soiltypes.CS Then
                    Select Case ST.UndrainedAnalysis
                        Case 0
                        Case 1
                            FRd = 0
                        Case 2
                            If Not SL(indx).IsDrained Then FRd = 0
                        Case 3
                            FRd = SL(indx).FRu
                            FRd = FRd * (PI / 180)
                            FR = FRd
                    End Select
                End If

                ' Resetting per layer stops the factors and prefix chosen for the previous layer's
                ' soil from carrying over.
                FSfr = 1
                ratio = 1
                dFR = 1
                fSTAB = 1
                FsPercent = ""
                tempRatEnd = 1
                DivideRatEnd = False

                ' Single-code path, taken only for layers flagged UseInVariation when the stage
                ' uses one code. ratio = 1 / F_RES later scales the passive value: F_RES 1.4 gives
                ' ratio ≈ 0.714, so a Kp of 3.0 is shown as 2.143.
                If SL(indx).UseInVariation And STcode.SoilCode_Use And Not STcode.UseMultipleCodes Then
                    FSfr = SoilCodes(NT_Index).S(NTC_Index).F_Fr
                    dFR = SoilCodes(NT_Index).S(NTC_Index).F_gDSTAB
                    fSTAB = SoilCodes(NT_Index).S(NTC_Index).F_gSTAB
                    tempRatEnd = SoilCodes(NT_Index).S(NTC_Index).F_DriveEarth
                    ratio = 1 / SoilCodes(NT_Index).S(NTC_Index).F_RES
                    Y.S(0) = SoilCodes(NT_Index).S(NTC_Index).Clone()
                    If DS.UseSprings Then
                        ' With springs and DivideRatEnd, the resistance factor is not multiplied
                        ' in. ratio stays 1 and F_RES is kept so the passive label can show it as
                        ' a divisor.
                        If SoilCodes(NT_Index).S(NTC_Index).DivideRatEnd Then 'set for special case for End Ratio = 1.0 (divided rather than multiplied)
                            ratio = 1
                            fixedRESv = SoilCodes(NT_Index).S(NTC_Index).F_RES
                            DivideRatEnd = True
                        End If
                    End If
                ElseIf SL(indx).UseInVariation And STcode.UseMultipleCodes Then ''FStanFR = 1, but if we use multiple codes the use the smallest resistances, need to loop through all soilcodes for current stage to find it
                    ' Multiple-code path, where only codes ticked in ST.Mult_Codes count. FSfr
                    ' keeps the largest F_Fr, never below 1; dFR, fSTAB and tempRatEnd end with
                    ' the last ticked code's values. ratio keeps the smallest 1/F_RES starting
                    ' from 1, so only codes with F_RES of at least 1 replace it. Y.S(0) gets that
                    ' code. Example: F_RES 1.0 and 1.3 give ratio ≈ 0.769 from the second code; on
                    ' a tie the later code wins.
                    For k = 0 To UserSoilCodes.Count - 1
                        If ST.Mult_Codes(k) Then
                            FSfr = Math.Max(UserSoilCodes(k).S(0).F_Fr, FSfr)
                            dFR = UserSoilCodes(k).S(0).F_gDSTAB
                            fSTAB = UserSoilCodes(k).S(0).F_gSTAB
                            tempRatEnd = UserSoilCodes(k).S(0).F_DriveEarth
                            FRup = 1 / UserSoilCodes(k).S(0).F_RES
                            If FRup <= ratio Then
                                ratio = FRup
                                Y.S(0) = UserSoilCodes(k).S(0).Clone()
                                If UserSoilCodes(k).S(0).DivideRatEnd And DS.UseSprings Then ' need to perform separate calcs for R/a.5, pressures and T forces.
                                    ratio = 1
                                    fixedRESv = UserSoilCodes(k).S(0).F_RES
                                    DivideRatEnd = True
                                End If
                            End If
                            ' N_Ratios starts at -1 and only exceeds 0 once a second code is
                            ' ticked. From then on, labels are prefixed "min. " to show the value
                            ' is the minimum across codes.
                            N_Ratios = N_Ratios + 1
                        End If
                        If N_Ratios > 0 Then FsPercent = "min. "
                    Next k
                End If

                ' Springs path, where each layer's results land in slot itop of the working
                ' arrays. RHSwall marks CS-soil layers so their labels are rebuilt from the temp
                ' arrays further down.
                If DS.UseSprings Then
                    ''''' link to springs and enter values for the springs and links panel in DS.
                    RHSwall(itop) = False
                    If SL(indx).SoilType = soiltypes.CS Then RHSwall(itop) = True
                    PCfs = False

                    'Now account for case when we link Wall friction to DS:
                    If DS.LinkToDesignSection And DS.DoNotLinkWallFriction Then
                        If Not MyW.WallIsInclined Then
                            Call PARATIE_SetLayerKpKaForStage(MyN, MyB, I, SL, STwallfriction, MyWwallFriction, LayerShift, DS.ProjectInfo, Y, DS, GWT, RHSwall(itop), UseGWTprob(itop), TopPiezLayer(itop), BottomPiezLayer(itop), _
                                        tempKa(itop), tempFtot(itop), tempKp(itop), tempM(itop), tempKaQ(itop), tempFtotQ(itop), tempKaQ(itop), KpBL(itop), KpBR(itop), KaBL(itop), KaBR(itop), TstringsBig(itop), FstrBig(itop), _
                                         tempTstrings(itop), tempFstrings(itop), tempPassStrings(itop), tempActStrings(itop), tempTstringLstage(itop), tempFstringLstage(itop), tempPassStringLstage(itop), _
                                         Y.S(0).UseGlobalMultiplierInParatie, PassStrBig(itop), FstrLstageBig(itop), DS.UseActualKpEquationsInParatie, PCfs, _
                                         WarningSlopeExceedsFRupB(itop), WarningSlopeExceedsFRdownB(itop), UseCustomLineMode, tempKpBL(itop), tempKpBR(itop), tempKaBL(itop), tempKaBR(itop), _
                                         PassstrLstageBig(itop), FsTotBig(itop), FsTotBigEt(itop), FsTotBigLstage(itop), FsTotBigLstageEt(itop), KaBigNQ(itop), KpBigNQ(itop), _
                                         NegLayerOverHangs(itop), NegLayerErectProc(itop), KaBeforeInclination(itop), Mq_Erection(itop), Ka_Erection(itop), BigMqa_Erection(itop), PotProp(itop), _
                                         vbTab, STcode, Windex, DS.Staging(Windex).Wres, P3, Nothing)

                        Else
                            Call PARATIE_SetLayerKpKaForStage_InclinedWall(MyN, MyB, I, SL, STwallfriction, MyWwallFriction, LayerShift, DS.ProjectInfo, Y, DS, GWT, RHSwall(itop), UseGWTprob(itop), TopPiezLayer(itop), BottomPiezLayer(itop), _
                                        tempKa(itop), tempFtot(itop), tempKp(itop), tempM(itop), tempKaQ(itop), tempFtotQ(itop), tempKaQ(itop), KpBL(itop), KpBR(itop), KaBL(itop), KaBR(itop), TstringsBig(itop), FstrBig(itop), _
                                         tempTstrings(itop), tempFstrings(itop), tempPassStrings(itop), tempActStrings(itop), tempTstringLstage(itop), tempFstringLstage(itop), tempPassStringLstage(itop), _
                                         Y.S(0).UseGlobalMultiplierInParatie, PassStrBig(itop), FstrLstageBig(itop), DS.UseActualKpEquationsInParatie, PCfs, _
                                         WarningSlopeExceedsFRupB(itop), WarningSlopeExceedsFRdownB(itop), UseCustomLineMode, tempKpBL(itop), tempKpBR(itop), tempKaBL(itop), tempKaBR(itop), _
                                         PassstrLstageBig(itop), FsTotBig(itop), FsTotBigEt(itop), FsTotBigLstage(itop), FsTotBigLstageEt(itop), KaBigNQ(itop), KpBigNQ(itop), _
                                         NegLayerOverHangs(itop), NegLayerErectProc(itop), KaBeforeInclination(itop), Mq_Erection(itop), Ka_Erection(itop), BigMqa_Erection(itop), PotProp(itop), _
                                         vbTab, STcode, Windex, DS.Staging(Windex).Wres, P3)

                        End If
                    Else
                        If Not MyW.WallIsInclined Then
                            Call PARATIE_SetLayerKpKaForStage(MyN, MyB, I, SL, ST, MyW, LayerShift, DS.ProjectInfo, Y, DS, GWT, RHSwall(itop), UseGWTprob(itop), TopPiezLayer(itop), BottomPiezLayer(itop), _
                                        tempKa(itop), tempFtot(itop), tempKp(itop), tempM(itop), tempKaQ(itop), tempFtotQ(itop), tempKaQ(itop), KpBL(itop), KpBR(itop), KaBL(itop), KaBR(itop), TstringsBig(itop), FstrBig(itop), _
                                         tempTstrings(itop), tempFstrings(itop), tempPassStrings(itop), tempActStrings(itop), tempTstringLstage(itop), tempFstringLstage(itop), tempPassStringLstage(itop), _
                                         Y.S(0).UseGlobalMultiplierInParatie, PassStrBig(itop), FstrLstageBig(itop), DS.UseActualKpEquationsInParatie, PCfs, _
                                         WarningSlopeExceedsFRupB(itop), WarningSlopeExceedsFRdownB(itop), UseCustomLineMode, tempKpBL(itop), tempKpBR(itop), tempKaBL(itop), tempKaBR(itop), _
                                         PassstrLstageBig(itop), FsTotBig(itop), FsTotBigEt(itop), FsTotBigLstage(itop), FsTotBigLstageEt(itop), KaBigNQ(itop), KpBigNQ(itop), _
                                         NegLayerOverHangs(itop), NegLayerErectProc(itop), KaBeforeInclination(itop), Mq_Erection(itop), Ka_Erection(itop), BigMqa_Erection(itop), PotProp(itop), _
                                         vbTab, STcode, Windex, DS.Staging(Windex).Wres, P3, Nothing)

                        Else
                            Call PARATIE_SetLayerKpKaForStage_InclinedWall(MyN, MyB, I, SL, ST, MyW, LayerShift, DS.ProjectInfo, Y, DS, GWT, RHSwall(itop), UseGWTprob(itop), TopPiezLayer(itop), BottomPiezLayer(itop), _
                                        tempKa(itop), tempFtot(itop), tempKp(itop), tempM(itop), tempKaQ(itop), tempFtotQ(itop), tempKaQ(itop), KpBL(itop), KpBR(itop), KaBL(itop), KaBR(itop), TstringsBig(itop), FstrBig(itop), _
                                         tempTstrings(itop), tempFstrings(itop), tempPassStrings(itop), tempActStrings(itop), tempTstringLstage(itop), tempFstringLstage(itop), tempPassStringLstage(itop), _
                                         Y.S(0).UseGlobalMultiplierInParatie, PassStrBig(itop), FstrLstageBig(itop), DS.UseActualKpEquationsInParatie, PCfs, _
                                         WarningSlopeExceedsFRupB(itop), WarningSlopeExceedsFRdownB(itop), UseCustomLineMode, tempKpBL(itop), tempKpBR(itop), tempKaBL(itop), tempKaBR(itop), _
                                         PassstrLstageBig(itop), FsTotBig(itop), FsTotBigEt(itop), FsTotBigLstage(itop), FsTotBigLstageEt(itop), KaBigNQ(itop), KpBigNQ(itop), _
                                         NegLayerOverHangs(itop), NegLayerErectProc(itop), KaBeforeInclination(itop), Mq_Erection(itop), Ka_Erection(itop), BigMqa_Erection(itop), PotProp(itop), _
                                         vbTab, STcode, Windex, DS.Staging(Windex).Wres, P3)
                        End If
                    End If

                    ' With DR_Side at or below zero, left labels come from KaBL/KpBL and right
                    ' labels from KaBR/KpBR. When UseGlobalMultiplierInParatie is set, the left
                    ' active label shows the drive factor, e.g. KaBL 0.3333 with F_DriveEarth 1.25
                    ' gives "(0.333)x1.25".
                    If DR_Side <= 0 Then
                        If Y.S(0).UseGlobalMultiplierInParatie Then

                            tempKALs(itop) = FsPercent & "(" & Math.Round(KaBL(itop), 3) & ")x" & Math.Round(Y.S(0).F_DriveEarth, 3)
                        Else
                            tempKALs(itop) = FsPercent & Math.Round(KaBL(itop), 3)
                        End If
                        tempKPLs(itop) = FsPercent & Math.Round(KpBL(itop), 3)
                        tempKARs(itop) = FsPercent & Math.Round(KaBR(itop), 3)
                        tempKPRs(itop) = FsPercent & Math.Round(KpBR(itop), 3)

                        ' Appends F_RES as a divisor to the right passive label, e.g. "2.5/1.4",
                        ' because ratio was kept at 1 for this case.
                        If DivideRatEnd Then tempKPRs(itop) = FsPercent & Math.Round(KpBR(itop), 3) & "/" & Math.Round(fixedRESv, 3) ' convert to pressures and T forces.

                    Else
                        ' Mirror of the branch above: the right-side values feed the left labels,
                        ' and the multiplier and divisor text follow the swapped sides.
                        tempKPLs(itop) = FsPercent & Math.Round(KpBR(itop), 3)
                        tempKALs(itop) = FsPercent & Math.Round(KaBR(itop), 3)
                        If DivideRatEnd Then tempKPLs(itop) = FsPercent & Math.Round(KpBR(itop), 3) & "/" & Math.Round(fixedRESv, 3) ' convert to pressures and T forces.

                        tempKARs(itop) = FsPercent & Math.Round(KaBL(itop), 3)
                        If Y.S(0).UseGlobalMultiplierInParatie Then
                            tempKARs(itop) = FsPercent & "(" & Math.Round(KaBL(itop), 3) & ")x" & Math.Round(Y.S(0).F_DriveEarth, 3)
                        Else
                            tempKARs(itop) = FsPercent & Math.Round(KaBL(itop), 3)
                        End If
                        tempKPRs(itop) = FsPercent & Math.Round(KpBL(itop), 3)
                    End If

                    ' For CS-soil layers, the labels just written are overwritten from the
                    ' tempKa/tempKp side arrays, with the same side swapping and divisor suffix.
                    If RHSwall(itop) Then
                        If DR_Side <= 0 Then
                            If Y.S(0).UseGlobalMultiplierInParatie Then
                                tempKALs(itop) = FsPercent & "(" & Math.Round(tempKaBL(itop), 3) & ")x" & Math.Round(Y.S(0).F_DriveEarth, 3)
                            Else
                                tempKALs(itop) = FsPercent & Math.Round(tempKaBL(itop), 3)
                            End If
                            tempKPLs(itop) = FsPercent & Math.Round(tempKpBL(itop), 3)
                            tempKARs(itop) = FsPercent & Math.Round(tempKaBR(itop), 3)
                            tempKPRs(itop) = FsPercent & Math.Round(tempKpBR(itop), 3)
                            If DivideRatEnd Then tempKPRs(itop) = tempKPRs(itop) & "/" & Math.Round(fixedRESv, 3)
                        Else
                            If Not Y.S(0).UseGlobalMultiplierInParatie Then
                                tempKARs(itop) = FsPercent & Math.Round(KaBL(itop), 3)
                            Else
                                tempKARs(itop) = FsPercent & "(" & Math.Round(tempKaBL(itop), 3) & ")x" & Math.Round(Y.S(0).F_DriveEarth, 3)
                            End If
                            If Not Y.S(0).UseGlobalMultiplierInParatie Then tempKARs(itop) = FsPercent & Math.Round(tempKaBL(itop), 3)
                            tempKPLs(itop) = FsPercent & Math.Round(tempKpBR(itop), 3)
                            If DivideRatEnd Then tempKPLs(itop) = tempKPLs(itop) & "/" & Math.Round(fixedRESv, 3)
                            tempKALs(itop) = FsPercent & Math.Round(tempKaBR(itop), 3)
                            tempKPRs(itop) = FsPercent & Math.Round(tempKpBL(itop), 3)
                        End If
                    End If
                Else
                    ' The ByRef FStanFR receives this layer's friction factor, so after the loop
                    ' it holds the last layer's value.
                    FStanFR = FSfr

                    ' Factored angle atan(tan φ / FSfr). Example: 30° with FSfr 1.25 gives tan
                    ' 0.577 / 1.25 = 0.462, about 24.8°. An FSfr of 1 leaves the angle unchanged.
                    FRd = Atan(Tan(FRd) / FStanFR)
                    DoActive = False
                    DoPassive = False

                    ' Fills the Kp for both sides and sets the two flags. Here DoActive governs
                    ' the left passive label and DoPassive the right one; a flag left False makes
                    ' that label show method text instead of a number.
                    Call Determine_KpStage(FRd, True, ST, MyW, Kp_Firstlayer, Kp_2ndlayer, DoActive, DoPassive, True, SL(indx).KpP, FR, Y, DS.UseSprings)

                    ' Text used when no numeric coefficient is available: "Wedge", or "Auto
                    ' search" for the auto-search wedge type. Active labels use FR_String_AA,
                    ' which becomes the theta text with THETA rounded to 1 decimal when a
                    ' distribution angle is used.
                    Dim FR_String As String = "Wedge"
                    If ST.WedgeSettings.WedgeAnalysisType = eWedgeAnalysisType.AutoSearch Then FR_String = "Auto search"
                    Dim FR_String_AA As String = FR_String
                    If ST.WedgeSettings.UseDistributionAngleActive Then FR_String_AA = GREEK_THETA & ".h= " & Math.Round(ST.WedgeSettings.THETA, 1) & "deg"

                    ' Rock layers (soil type 5) with a strength model above 0 get "Hoek-Brown"
                    ' labels. FsPercent is replaced and the flags are cleared, so the branches
                    ' below write "Hoek-Brown" plus FR_String. Blanking FR_String when DoActive
                    ' was set leaves exactly "Hoek-Brown".
                    If P3.Soils(MyB.MyLayers(I).LayerIndx).SoilType = 5 Then
                        If P3.Soils(MyB.MyLayers(I).LayerIndx).RockStrengthModel > 0 Then
                            tempKALs(itop) = "Hoek-Brown"
                            tempKPLs(itop) = "Hoek-Brown"
                            tempKARs(itop) = "Hoek-Brown"
                            tempKPRs(itop) = "Hoek-Brown"
                            FsPercent = "Hoek-Brown"
                            If DoActive Then FR_String = ""
                            DoActive = False
                            DoPassive = False
                        End If
                    End If

                    If Not DoActive Then
                        tempKPLs(itop) = FsPercent & FR_String
                    Else
                        ' Passive values are scaled by ratio before rounding to 3 decimals.
                        tempKPLs(itop) = FsPercent & Math.Round(Kp_Firstlayer * ratio, 3)
                    End If

                    If Not DoPassive Then
                        tempKPRs(itop) = FsPercent & FR_String
                    Else
                        tempKPRs(itop) = FsPercent & Math.Round(Kp_2ndlayer * ratio, 3)
                    End If
                    ' The flags are cleared because Determine_KaStage reuses them for the active
                    ' side.
                    DoActive = False
                    DoPassive = False

                    ' Unlike the Kp call, Y is not passed here. The rock check repeats because the
                    ' flags were just reset.
                    Call Determine_KaStage(FRd, True, ST, MyW, Ka_Firstlayer, Ka_2ndlayer, DoActive, DoPassive, True, SL(indx).KaP, FR, DS.UseSprings)
                    If P3.Soils(MyB.MyLayers(I).LayerIndx).SoilType = 5 Then
                        If P3.Soils(MyB.MyLayers(I).LayerIndx).RockStrengthModel > 0 Then
                            tempKALs(itop) = "Hoek-Brown"
                            tempKPLs(itop) = "Hoek-Brown"
                            tempKARs(itop) = "Hoek-Brown"
                            tempKPRs(itop) = "Hoek-Brown"
                            FsPercent = "Hoek-Brown"
                            If DoActive Then FR_String_AA = ""
                            DoActive = False
                            DoPassive = False
                        End If
                    End If

                    If Not DoActive Then
                        tempKALs(itop) = FsPercent & FR_String_AA
                    Else
                        ' A drive factor other than 1 is only shown as a multiplier, with the
                        ' prefix inside the parentheses, e.g. "(0.333)x 1.35"; it is not applied
                        ' to the value.
                        If tempRatEnd = 1 Then
                            tempKALs(itop) = FsPercent & Math.Round(Ka_Firstlayer, 3)
                        Else
                            tempKALs(itop) = "(" & FsPercent & Math.Round(Ka_Firstlayer, 3) & ")x " & Math.Round(tempRatEnd, 3)
                        End If
                    End If
                    If Not DoPassive Then
                        tempKARs(itop) = FsPercent & FR_String_AA
                    Else
                        If tempRatEnd = 1 Then
                            tempKARs(itop) = FsPercent & Math.Round(Ka_2ndlayer, 3)
                        Else
                            tempKARs(itop) = "(" & FsPercent & Math.Round(Ka_2ndlayer, 3) & ")x " & Math.Round(tempRatEnd, 3)
                        End If
                    End If
                End If

            Next I

        Catch myerror As Exception
        End Try
    End Function

End Module
End Namespace
