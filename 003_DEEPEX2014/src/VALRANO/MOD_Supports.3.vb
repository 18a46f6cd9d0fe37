' Computes structural stress ratios and capacities for supports, one construction stage at a time.
' The first method checks each load point of a concrete section, either against separate axial and
' moment envelopes or against a combined load vector. The second condenses prepared ratio and
' capacity arrays into a stage's overall stress check, left and right shear capacities and top
' moment capacity. The third runs a steel, hydraulic or timber strut check, turns ultimate results
' into allowable ones with a safety factor where needed, and logs each step to the support's
' report. All three write into the support's stage-indexed arrays.
Option Strict Off
Option Explicit On

Namespace DEEPEX2014
Partial Module MOD_Supports

    Partial Public Class Support_New


        ''' <summary>
        ''' For each index of FX this fills MxULT, Pult and STRrat, so those arrays and MX must be
        ''' at least as long as FX. A point with both loads zero keeps a ratio of 0 and gets the
        ''' global envelope values: PultMIN as stored and MxULT_MAX.
        ''' </summary>
        Public Sub UltimateMoments_STRChecksStageMultiplePoints(ByRef MySLB As ConcreteSection, ByRef UseCombinedMethodB As Boolean, ByRef FX() As Double, ByRef MX() As Double, ByRef MxULT() As Double,
                                                        ByRef Pult() As Double, ByRef STRrat() As Double)
            Dim i As Integer, PultMAX As Double, PultMIN As Double, MxULT_MAX As Double, MxULT_MIN As Double
            Try
                ' Global envelope limits are taken at zero companion load. A failure is swallowed
                ' and leaves the limits at 0.
                Call DetermineAllowableAxialLoadFromEnvelope(MySLB, PultMAX, PultMIN, 0, False)
            Catch ex As Exception
            End Try

            Try
                Call DetermineAllowableMomentsFromEnvelope(MySLB, MxULT_MAX, MxULT_MIN, 0, True)
            Catch ex As Exception
            End Try


            Try
                ' An exception anywhere in the loop ends it silently, so later points keep
                ' whatever values their output arrays already held.
                For i = 0 To FX.GetUpperBound(0)

                    Dim PP As Double, MMx As Double
                    Dim StagePultMAX As Double, StagePultMIN As Double, StageMxMAX As Double, StageMxMIN As Double
                    ' Each point starts from the global limits, so failures or skipped branches
                    ' fall back to them.
                    StageMxMIN = MxULT_MIN
                    StageMxMAX = MxULT_MAX
                    StagePultMIN = PultMIN
                    StagePultMAX = PultMAX
                    PP = StagePultMIN
                    MMx = StageMxMAX
                    Dim MaxLOADCheck As Double = 0, ratAX As Double = 0, ratMX As Double = 0
                    If Not (FX(i) = 0) Or Not (MX(i) = 0) Then
                        If Not UseCombinedMethodB Then
                            Try


                                ' Moment capacity is taken at this point's axial load, and axial
                                ' capacity below at this point's moment.
                                Call DetermineAllowableMomentsFromEnvelope(MySLB, StageMxMAX, StageMxMIN, FX(i), True)
                            Catch ex As Exception
                                StageMxMIN = 0
                                StageMxMAX = 0
                            End Try

                            Try
                                Call DetermineAllowableAxialLoadFromEnvelope(MySLB, StagePultMAX, StagePultMIN, MX(i), True)

                            Catch ex As Exception
                                StagePultMAX = 0
                                StagePultMIN = 0
                            End Try
                            ' The sign of the load picks the envelope branch: zero or positive
                            ' moment uses the maximum moment limit, negative uses the minimum.
                            If MX(i) >= 0 Then
                                MMx = StageMxMAX
                            Else
                                MMx = StageMxMIN
                            End If
                            ' Positive or zero axial load uses the magnitude of the minimum axial
                            ' limit, negative uses the maximum. Example: FX=200 and
                            ' StagePultMIN=-1000 give PP=1000 and ratAX=0.2; with MX=100 and
                            ' MMx=250, ratMX=0.4, so the point's ratio is 0.4.
                            If FX(i) >= 0 Then
                                PP = Math.Abs(StagePultMIN)
                            Else
                                PP = Math.Abs(StagePultMAX)
                            End If
                            Try


                                ratAX = Math.Abs(FX(i) / PP)
                                ratMX = Math.Abs(MX(i) / MMx)
                                MaxLOADCheck = Math.Max(ratAX, ratMX)
                            Catch ex As Exception
                                ' The value 100 is used only if the division itself throws.
                                MaxLOADCheck = 100
                            End Try
                        Else
                            Try
                                ' The combined method returns PP and MMx as the capacity pair for
                                ' the direction of this point's load vector. If it fails, both are
                                ' set to zero.
                                Call DetermineAllowableAxialAndMomentsFromEnvelopeAndLoadVector(MySLB, PP, MMx, StagePultMAX, StageMxMIN, MX(i), FX(i), True)
                            Catch ex As Exception
                                PP = 0
                                MMx = 0
                            End Try

                            Try
                                ' The ratio is the length of the load vector over the length of
                                ' the capacity vector. Example: MX=30 and FX=40 give 50; PP=80 and
                                ' MMx=60 give 100; so the ratio is 0.5.
                                MaxLOADCheck = Math.Sqrt(MX(i) ^ 2 + FX(i) ^ 2) / Math.Sqrt(PP ^ 2 + MMx ^ 2)
                            Catch ex As Exception
                                MaxLOADCheck = 100
                            End Try
                        End If
                    End If

                    ' Written for every point, including zero-load points, which receive the
                    ' default capacities.
                    MxULT(i) = MMx
                    Pult(i) = PP
                    STRrat(i) = MaxLOADCheck

                Next
            Catch ex As Exception
            End Try


        End Sub


        ''' <summary>
        ''' For an active stage, the stress check is the largest of all horizontal and eccentric
        ''' ratios and of STRV rows 3 to 8 in column 0. Rows 3–5 feed the left side and rows 6–8 the
        ''' right side. STRratECC must be at least as long as STRatHOR.
        ''' </summary>
        Public Sub DetermineSlabSupportRatios(ByRef SP As Support, ByRef iST As Integer, ByRef STRatHOR() As Double, ByRef STRratECC() As Double, ByRef STRV(,) As Double, ByRef CAPV(,) As Double, ByRef MCAPU() As Double, ByRef PCAPU() As Double)

            Dim i As Integer
            Dim StRatCAP As Double
            If SP.IsActive(iST) Then
                Dim MxINNER As Double
                Dim CapINNER As Double
                Dim MCAPinner As Double
                Dim STRatMax As Double = 0
                For i = 0 To STRatHOR.GetUpperBound(0)
                    STRatMax = Math.Max(STRatHOR(i), STRratECC(i))
                    ' StRatCAP starts at the Double default of 0, so the result is never below 0.
                    StRatCAP = Math.Max(STRatMax, StRatCAP)
                Next
                For i = 3 To 8
                    StRatCAP = Math.Max(STRV(i, 0), StRatCAP)
                Next
                ' Seeds the left group with row 3, so the loop below compares row 3 with itself
                ' first and keeps it on ties.
                i = 3
                MxINNER = STRV(i, 0)
                CapINNER = CAPV(i, 0)
                MCAPinner = Math.Abs(MCAPU(i))
                For i = 3 To 5
                    ' The shear capacity kept is the one from the row with the highest ratio, not
                    ' the smallest capacity. On equal ratios the earlier row wins.
                    If STRV(i, 0) > MxINNER Then
                        MxINNER = STRV(i, 0)
                        CapINNER = CAPV(i, 0)
                    End If
                    ' The moment capacity is the smallest magnitude in the group. Example:
                    ' MCAPU(3..5) = -120, 90, 150 gives 90.
                    MCAPinner = Math.Min(MCAPinner, Math.Abs(MCAPU(i)))
                Next
                ' Only the inner capacity for the stage is written here. MxINNER is used only for
                ' the comparison.
                SP.VultL(iST) = CapINNER
                i = 6
                MxINNER = STRV(i, 0)
                CapINNER = CAPV(i, 0)
                ' The right group is handled the same way. Example: MCAPU(6..8) = 80, -200, 100
                ' gives 80, so with 90 from the left group MxULTtop becomes 80.
                Dim MCAPOUTER As Double = Math.Abs(MCAPU(i))
                For i = 6 To 8
                    If STRV(i, 0) > MxINNER Then
                        MxINNER = STRV(i, 0)
                        CapINNER = CAPV(i, 0)
                    End If
                    MCAPOUTER = Math.Min(MCAPOUTER, Math.Abs(MCAPU(i)))
                Next
                SP.VultR(iST) = CapINNER
                SP.MxULTtop(iST) = Math.Min(MCAPOUTER, MCAPinner)
            Else
                ' An inactive stage gets a ratio of 0, while VultL, VultR and MxULTtop keep their
                ' earlier values.
                StRatCAP = 0
            End If

            SP.StressCheckSTR(iST) = StRatCAP

        End Sub

        ''' <summary>
        ''' Results go into MySP's arrays at the stage clamped to DS's stage count, not at MyN1
        ''' directly. The whole check sits in one Try, so a failure part way leaves some of those
        ''' fields updated and others not.
        ''' </summary>
        Public Sub PerformStrutSTRchecks(ByRef MySP As Support, ByRef MyN1 As Integer, ByRef i As Integer, ByRef DS As DesignSection, ByRef UseDA_FS_STR As Boolean, ByRef MyDesignApproachFSTR As Double, ByRef P3 As Project3D_Deep)
            Dim STRres As Beam_Check = New MOD_SteelBeams.Beam_Check()
            Dim Loads As New MOD_Loads.BeamLoad
            Dim descr As String = ""
            Dim UnitSystem As Integer = DS.ProjectInfo.UnitSystem

            Dim MyFSstr As Double = 1
            Dim MyFSservice As Double = 1
            ' MyN1 above the last stage is clamped to the last stage.
            Dim MyStage = Math.Min(MyN1, DS.GetNumberOfStages)
            If DS.Staging(0).S(MyStage).UseWallFS Then
                MyFSstr = DS.Staging(0).S(MyStage).FS_STR_Wall
            End If
            ' A design-approach factor overrides the wall factor set just above.
            If UseDA_FS_STR Then
                MyFSstr = MyDesignApproachFSTR
            End If
            ' When soil codes apply, the first combination of the selected user code gives the
            ' service factor F_LV, and the code's overstress settings are applied to STRres.
            If DS.Staging(0).S(MyStage).SoilCode_Use Or DS.Staging(0).S(MyStage).UseMultipleCodes Then
                Dim tempCode As New MOD_SoilCodes.General_SoilCode
                Call MOD_SoilCodes.Reset_SoilCode(tempCode)
                Dim SelectedManualCombinationIndex As Integer = DS.Return_UserCodeIndex()

                Call DS.Return_TempUserCode(MyStage, SelectedManualCombinationIndex, tempCode)
                MyFSservice = tempCode.S(0).F_LV

                Call DS.SetBeamCheckOverstress(tempCode.S(0), STRres)
            End If

            STRres.IncludeWeight = True
            STRres.IsEQK = DS.IsSeismic(MyStage)
            Try

                MySP.MyXML(MyStage).Add_SimpleText("Examine ultimate structural capacity for steel strut at Elev. " & Math.Round(MySP.Z, 3) & DS.ProjectInfo.UnitL & " stage" & MyStage)
                ' Type 0 is checked with P3.Struts, type 1 with the main section of a hydraulic
                ' strut plus its rated strengths, and type 2 with a timber strut section.
                Select Case MySP.StrutSectionType
                    Case 0
                        Call Check_Steel_Strut(MyStage, STRres, Loads, MySP, P3.Struts(MySP.Index), SteelCodes(DS.MySupportSteelCodeULT), True, True, descr, UnitSystem, i, DS.ProjectInfo, False, DS, MySP.MyXML(MyStage), MySP.IncludeSecondaryPY, MyFSservice)

                    Case 1
                        Call Check_Steel_Strut(MyStage, STRres, Loads, MySP, P3.HydraulicStruts(MySP.Index).MainStrutSection, SteelCodes(DS.MySupportSteelCodeULT), True, True, descr, UnitSystem, i, DS.ProjectInfo, False, DS, MySP.MyXML(MyStage), MySP.IncludeSecondaryPY, MyFSservice)
                        P3.HydraulicStruts(MySP.Index).CheckAgainstRatedStrengths(STRres, False, MySP.Lfree, SteelCodes(DS.MySupportSteelCodeULT).IsService, Loads)
                    Case 2
                        Dim TDS As New TimberPileSTRdesign
                        Call StrutSupportPassBeamLoads(MyStage, STRres, Loads, MySP, P3.TimberStrutSections(MySP.Index), True, True, i, DS.ProjectInfo, True, DS, MySP.MyXML(MyStage), MySP.IncludeSecondaryPY, MyFSservice, SteelCodes(DS.MySupportConcCodeULT).LF_DL, 0, P3) 'determine loads and results of the section
                        TDS.AnalyzePost(P3.TimberStrutSections(MySP.Index), Loads, STRres, DS.ProjectInfo, P3.Timber(P3.TimberStrutSections(MySP.Index).TimbMatIndex), TimberCodes(DS.TimberCodeIndex), True, True, MySP.MyXML(MyStage))

                End Select

                MySP.ResultsExist(MyStage) = True


                ' Ultimate values are stored before any safety-factor reduction below changes
                ' STRres.
                MySP.Pult(MyStage) = STRres.Pa
                MySP.PultSTR(MyStage) = STRres.Pa
                MySP.MxULT(MyStage) = STRres.MaX
                MySP.MyULT(MyStage) = STRres.MaY


                If MySP.StrutSectionType <> 2 Then 'timber is already working at ASD stress
                    ' If the allowable code differs, STRres is recomputed directly under that code
                    ' with a factor of 1. The results are already allowable, so FS_ULT is 1.
                    If DS.MySupportSteelCodeULT <> DS.MySupportSteelCodeALL Then 'Ultimate Capacity is different than the the allowable so we need an ultimate check
                        MySP.MyXML(MyStage).Add_SimpleText("Allowable structural design code is different from code for defining ultimate strut capacity.")
                        MySP.MyXML(MyStage).Add_SimpleText("Examine service structural capacity for steel strut at Elev. " & Math.Round(MySP.Z, 3) & DS.ProjectInfo.UnitL & " stage" & MyStage)


                        Select Case MySP.StrutSectionType
                            Case 0
                                Call Check_Steel_Strut(MyStage, STRres, Loads, MySP, P3.Struts(MySP.Index), SteelCodes(DS.MySupportSteelCodeALL), True, True, descr, UnitSystem, i, DS.ProjectInfo, True, DS, MySP.MyXML(MyStage), MySP.IncludeSecondaryPY, 1)
                            Case 1
                                Call Check_Steel_Strut(MyStage, STRres, Loads, MySP, P3.HydraulicStruts(MySP.Index).MainStrutSection, SteelCodes(DS.MySupportSteelCodeALL), True, True, descr, UnitSystem, i, DS.ProjectInfo, True, DS, MySP.MyXML(MyStage), MySP.IncludeSecondaryPY, 1)
                                P3.HydraulicStruts(MySP.Index).CheckAgainstRatedStrengths(STRres, True, MySP.Lfree, SteelCodes(DS.MySupportSteelCodeALL).IsService, Loads)
                        End Select
                        MySP.ResultsExist(MyStage) = True
                        MySP.FS_ULT(MyStage) = 1
                    Else
                        ' Otherwise the ultimate capacities are divided by FS and the ratio is
                        ' multiplied by it. Example: MaX=300 and FS=1.5 give 200, and a ratio of
                        ' 0.4 becomes 0.6.
                        MySP.MyXML(MyStage).Add_SimpleText("Determine allowable strut loads and stress ratio using a safety factor FS= " & Math.Round(MyFSstr, 3))

                        MySP.FS_ULT(MyStage) = MyFSstr
                        Dim Mtemp As Double = STRres.MaX
                        STRres.MaX = STRres.MaX / MyFSstr
                        MySP.MyXML(MyStage).Add_TwoParameterFractionExtended("Design moment capacity in x M", "x.all", "M", "x.ult", "", "FS", "", "", Math.Round(STRres.MaX, DS.ProjectInfo.RoundM), DS.ProjectInfo.UnitM, Mtemp, 1, 1, MyFSstr)
                        STRres.MaY = STRres.MaY / MyFSstr
                        Mtemp = STRres.Pa
                        STRres.Pa = STRres.Pa / MyFSstr
                        MySP.MyXML(MyStage).Add_TwoParameterFractionExtended("Design axial load capacity in x P", "all", "P", "ult", "", "FS", "", "", Math.Round(STRres.Pa, DS.ProjectInfo.RoundM), DS.ProjectInfo.UnitM, Mtemp, 1, 1, MyFSstr)
                        STRres.StressCheck *= MyFSstr
                        ' A zero ratio on a hydraulic strut with rated strength is rebuilt as
                        ' axial force over Pa. With FS above 1, Pa is first capped at the rated
                        ' Pall, and the rated check runs again before the ratio is recomputed.
                        If STRres.StressCheck = 0 And MySP.StrutSectionType = 1 Then 'this is a rated strength member
                            If P3.HydraulicStruts(MySP.Index).HasRatedStrength Then
                                If STRres.Pa > 0 Then
                                    STRres.StressCheck = MySP.Fx(MyStage) / STRres.Pa
                                    If MyFSstr > 1 Then
                                        STRres.Pa = Math.Min(STRres.Pa, P3.HydraulicStruts(MySP.Index).Pall)
                                        Call P3.HydraulicStruts(MySP.Index).CheckAgainstRatedStrengths(STRres, True, MySP.Lfree, False, Loads)
                                        STRres.StressCheck = MySP.Fx(MyStage) / STRres.Pa
                                    End If
                                Else
                                    ' A capacity that is zero or negative is reported with a ratio
                                    ' of 100.
                                    STRres.StressCheck = 100
                                End If
                            End If
                        End If
                        MySP.MyXML(MyStage).Add_TwoParameterMultiply("Stress check STR", "all", "STR", "ult", "FS", "", Math.Round(STRres.StressCheck, 3), " ")

                        MySP.ResultsExist(MyStage) = True
                    End If
                Else
                    'there can be no ultimate check on the timber section
                    If MOD_TimberDesign.TimberCodes(DS.TimberCodeIndex).IsService = False Then
                        ' Timber results are scaled by FS only when the timber code is not a
                        ' service code. For a service code they are kept as computed, and
                        ' ResultsExist is not set here.
                        MySP.MyXML(MyStage).Add_SimpleText("Determine allowable strut loads and stress ratio using a safety factor FS= " & Math.Round(MyFSstr, 3))
                        MySP.FS_ULT(MyStage) = MyFSstr
                        Dim Mtemp As Double = STRres.MaX
                        STRres.MaX = STRres.MaX / MyFSstr
                        MySP.MyXML(MyStage).Add_TwoParameterFractionExtended("Design moment capacity in x M", "x.all", "M", "x.ult", "", "FS", "", "", Math.Round(STRres.MaX, DS.ProjectInfo.RoundM), DS.ProjectInfo.UnitM, Mtemp, 1, 1, MyFSstr)
                        STRres.MaY = STRres.MaY / MyFSstr
                        Mtemp = STRres.Pa
                        STRres.Pa = STRres.Pa / MyFSstr
                        MySP.MyXML(MyStage).Add_TwoParameterFractionExtended("Design axial load capacity in x P", "all", "P", "ult", "", "FS", "", "", Math.Round(STRres.Pa, DS.ProjectInfo.RoundM), DS.ProjectInfo.UnitM, Mtemp, 1, 1, MyFSstr)
                        STRres.StressCheck *= MyFSstr
                        MySP.MyXML(MyStage).Add_TwoParameterMultiply("Stress check STR", "all", "STR", "ult", "FS", "", Math.Round(STRres.StressCheck, 3), " ")

                        MySP.ResultsExist(MyStage) = True
                    End If
                End If
                ' The reported moment is the larger of the x and y totals, each including its
                ' dead-load part.
                MySP.M(MyStage) = Math.Max(Loads.Mx + Loads.MxDL, Loads.Myy + Loads.MyDL)
                ' Allowable values come from STRres after whichever path ran above.
                MySP.MxALL(MyStage) = STRres.MaX
                MySP.MyALL(MyStage) = STRres.MaY
                MySP.Pall(MyStage) = STRres.Pa
                MySP.PallSTR(MyStage) = STRres.Pa
                MySP.StressCheck(MyStage) = Math.Round(STRres.StressCheck, 3)
                MySP.StressCheckSTR(MyStage) = MySP.StressCheck(MyStage)
                ' Geotechnical capacities are cleared, since only a structural check is done here.
                MySP.PallGEO(MyStage) = 0
                MySP.PultGEO(MyStage) = 0
            Catch ex As Exception
            End Try
        End Sub

    End Class

End Module
End Namespace
