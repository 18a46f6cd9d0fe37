' Computes shear capacities for the wall elements of one stage and turns them into shear
' utilisation ratios. It also holds helpers that adjust and apply the factor of safety, and a
' slurry-wall capacity routine. Update_WallCapacity_V picks a capacity routine by wall type, and
' that routine fills VultL and VultR. The method may then divide both by a factor of safety
' through Vcap_DIVIDE before control reaches the shared ExamineVwall label, where StressCheckV is
' filled from VI and VJ. The FS_Wall_*_GFRP functions replace the factor of safety for GFRP walls.
' Vcapacity_SlurryWall recopies its concrete section each time the slab index changes along the
' elements.
Namespace DEEPEX2014
Partial Module MOD_Walls
    ''' <summary>
    ''' Results are written into column MyN of Wres for elements 0 to Wres.Nd. The factor FSwall is
    ''' applied only when UseWallFS is True. On steel and timber routes it is also applied only when
    ''' the matching design code is not a service code. walLRes may be Nothing, in which case the
    ''' secant lagging ratio at the end is skipped.
    ''' </summary>
    Public Sub Update_WallCapacity_V(ByRef MyW As Wall, ByRef MyP() As Double, ByVal MyN As Integer, ByRef DS As DesignSection, ByVal Windex As Integer, ByRef UseWallFS As Boolean, ByVal FSwall As Double, ByRef ConcCodeIndex1 As Integer, ByRef Wres As WallBeamResults, ByRef UseRT_Wall As Boolean, ByRef P3 As Project3D_Deep, ByRef walLRes As WallResults)
        Dim UnitSys As Integer
        Dim MyS As General_SoilCode = New General_SoilCode
        Dim LocalIsService As Boolean
        Dim UseShearSpacingSmall As Boolean = False
        Dim Fv As Double
        Dim i1 As Integer
        Dim ExamineSteelWallFC As Boolean = False
        Dim InsideSecantShear As Boolean
        ' The stage used for the code lookup is capped at DS.GetNumberOfStages, so a MyN beyond
        ' that reuses the code of the capped stage.
        Dim StageCodeIndex As Integer = Math.Min(MyN, DS.GetNumberOfStages)
        DS.Return_TempUserCode(StageCodeIndex, MyS)

        ' Only the first entry of the stage's temporary code decides service behaviour. The flag
        ' is passed to the concrete routines and to the GFRP factor helper.
        LocalIsService = MyS.S(0).IsService
        UnitSys = DS.ProjectInfo.UnitSystem
        ' This jump skips the setup below, so ExamineSteelWallFC keeps its initial False and
        ' Shear_ReinforcementIsChecked is left as it was.
        If UseRT_Wall Then
            GoTo ExamineRTwall
        End If


        InsideSecantShear = False
        ' This is only the starting value. Reinforced concrete branches force it True, and the
        ' combined steel pile branch overwrites it from the class index.
        ExamineSteelWallFC = MOD_Concrete.ConcreteCodes(ConcCodeIndex1).ExamineIfHighSeismicApplies(DS, DS.Staging(Windex).S(StageCodeIndex))
        Wres.Shear_ReinforcementIsChecked = False

        ' Cases 8, 9, 10 and 12 jump to labelled sections, and case 7 takes the retaining-wall
        ' route. Case Else computes no capacity, so the ratios later use whatever VultL and VultR
        ' already hold. Cases without a GoTo fall through to the jump after End Select.
        Select Case MyW.WallType
            Case 8
                GoTo CombinedSteelPileWithTimberLagging
            Case 9
                GoTo BoxSheetPileWallCapacity
            Case 10
                GoTo SteelPlateWallCapacity
            Case 12
                GoTo CorrugatedSheetPileWall
            Case 0
                If MyW.WallTypeClassIndex = 33 Then
                    VSPtimber_Wall(P3, Wres, MyN, UnitSys, DS, False, MyW, False)
                    If UseWallFS Then
                        If MOD_TimberDesign.TimberCodes(DS.TimberCodeIndex).IsService = False Then
                            ' Dividing by 1.0 would change nothing, so the call is skipped. This
                            ' also keeps an FS line out of the XML report.
                            If FSwall <> 1.0 Then
                                Vcap_DIVIDE(MyN, Wres, FSwall, True, P3.GeneralInfo)
                            End If
                        End If
                    End If
                Else
                    If MyW.UseReinforcement = False Then
                        VSP_Wall(Wres, MyN, UnitSys, DS, False, MyW, DS.ReturnSteelCheckASDOverstress(MyS.S(0)))
                        If UseWallFS Then
                            If MOD_SteelCodes.SteelCodes(DS.MySteelCode).IsService = False Then
                                If FSwall <> 1.0 Then
                                    Vcap_DIVIDE(MyN, Wres, FSwall, True, P3.GeneralInfo)
                                End If
                            End If
                        End If
                    Else
                        ' Fs1 may be reset to 1.0 for a GFRP wall whose first diaphragm has no
                        ' steel beams. The concrete branch divides by Fs1 without checking whether
                        ' the code is a service code.
                        Dim Fs1 As Double = FSwall
                        If MyW.UsePlainConcrete = False Then
                            VSP_CIRCOL_NEW(Wres, MyN, DS.ProjectInfo, MOD_Concrete.ConcreteCodes(DS.ConcCodeIndex), DS.Staging(0).S(StageCodeIndex).UseWallAxial, MyW, LocalIsService)
                            ExamineSteelWallFC = True
                            Fs1 = FS_Wall_Shear_GFRP(MyW, Fs1, LocalIsService)
                        Else 'Use Plain concrete design
                            Vcapacity_PlainPileWall(MyN, MyW, UnitSys, DS.ProjectInfo, Wres, True)
                        End If
                        If UseWallFS Then
                            If Fs1 <> 1.0 Then
                                Vcap_DIVIDE(MyN, Wres, Fs1, True, P3.GeneralInfo)
                            End If
                        End If
                    End If
                End If

            Case 1
                VSheetPile_Wall(MyW, MyN, UnitSys, DS, Wres, DS.ReturnSteelCheckASDOverstress(MyS.S(0)))
                If UseWallFS Then
                    If MOD_SteelCodes.SteelCodes(DS.MySteelCode).IsService = False Then
                        If FSwall <> 1.0 Then
                            Vcap_DIVIDE(MyN, Wres, FSwall, True, P3.GeneralInfo)
                        End If
                    End If
                End If
                GoTo ExamineVwall
            Case 11
                ' The vinyl routine receives the factor as an input instead of having capacities
                ' divided afterwards; 1.0 is passed when the factor is not to be applied.
                Dim VinylFSinput As Double
                VinylFSinput = 1.0
                If UseWallFS Then
                    If MOD_SteelCodes.SteelCodes(DS.MySteelCode).IsService = False Then
                        VinylFSinput = FSwall
                    End If
                End If
                VvinylSheetPile_Wall(MyW, MyN, UnitSys, DS, Wres, True, VinylFSinput)

            Case 2
                If MyW.UseReinforcement = False Then
                    VSP_Wall(Wres, MyN, UnitSys, DS, False, MyW, DS.ReturnSteelCheckASDOverstress(MyS.S(0)))
                    If MyW.HasReinforcedSecondaryPile Then
                        VSP_SECANT_SECONDARY(MyW, MyN, DS.ProjectInfo, MOD_Concrete.ConcreteCodes(DS.ConcCodeIndex), False, Wres, LocalIsService)
                    End If
                    If UseWallFS Then
                        If MOD_SteelCodes.SteelCodes(DS.MySteelCode).IsService = False Then
                            If FSwall <> 1.0 Then
                                Vcap_DIVIDE(MyN, Wres, FSwall, True, P3.GeneralInfo)
                            End If
                        End If
                    End If
                    ' Running the lagging check sets InsideSecantShear, and that flag enables the
                    ' extra secant ratio at the end of the method.
                    If DS.UseOnlySteelForSecantPileShearCheck = False Then
                        Vcapacity_SecantCheckLagging(MyN, MyW, DS.ProjectInfo.UnitSystem, DS.ProjectInfo, FSwall, DS.ConcCodeIndex, Wres, P3)
                        InsideSecantShear = True
                    End If
                Else
                    Dim Fs1 As Double = FSwall
                    If MyW.UsePlainConcrete = False Then
                        VSP_CIRCOL_NEW(Wres, MyN, DS.ProjectInfo, MOD_Concrete.ConcreteCodes(DS.ConcCodeIndex), DS.Staging(0).S(StageCodeIndex).UseWallAxial, MyW, LocalIsService)
                        ExamineSteelWallFC = True
                        Fs1 = FS_Wall_Shear_GFRP(MyW, Fs1, LocalIsService)
                        If MyW.HasReinforcedSecondaryPile Then
                            VSP_SECANT_SECONDARY(MyW, MyN, DS.ProjectInfo, MOD_Concrete.ConcreteCodes(DS.ConcCodeIndex), False, Wres, LocalIsService)
                        Else
                            ' Without a reinforced secondary pile, the lagging check runs only
                            ' when an unreinforced concrete material index is set (zero or above).
                            If MyW.UnreinforcedConcMatIndex >= 0 Then
                                If DS.UseOnlySteelForSecantPileShearCheck = False Then
                                    Vcapacity_SecantCheckLagging(MyN, MyW, DS.ProjectInfo.UnitSystem, DS.ProjectInfo, FSwall, DS.ConcCodeIndex, Wres, P3)
                                    InsideSecantShear = True
                                End If
                            End If
                        End If
                    Else 'Use Plain concrete design
                        Vcapacity_PlainPileWall(MyN, MyW, UnitSys, DS.ProjectInfo, Wres, True)
                    End If
                    If UseWallFS Then
                        If Fs1 <> 1.0 Then
                            Vcap_DIVIDE(MyN, Wres, Fs1, True, P3.GeneralInfo)
                        End If
                    End If
                End If
            Case 3
                If MyW.UseReinforcement = False Then
                    VSP_Wall(Wres, MyN, UnitSys, DS, False, MyW, DS.ReturnSteelCheckASDOverstress(MyS.S(0)))
                    If UseWallFS Then
                        If MOD_SteelCodes.SteelCodes(DS.MySteelCode).IsService = False Then
                            If FSwall <> 1.0 Then
                                Vcap_DIVIDE(MyN, Wres, FSwall, True, P3.GeneralInfo)
                            End If
                        End If
                    End If
                Else
                    Dim Fs1 As Double = FSwall
                    If MyW.UsePlainConcrete = False Then
                        VSP_CIRCOL_NEW(Wres, MyN, DS.ProjectInfo, MOD_Concrete.ConcreteCodes(DS.ConcCodeIndex), DS.Staging(0).S(StageCodeIndex).UseWallAxial, MyW, LocalIsService)
                        Fs1 = FS_Wall_Shear_GFRP(MyW, Fs1, LocalIsService)
                        ExamineSteelWallFC = True
                    Else 'Use Plain concrete design
                        Vcapacity_PlainPileWall(MyN, MyW, UnitSys, DS.ProjectInfo, Wres, True)
                    End If
                    If UseWallFS Then
                        If Fs1 <> 1.0 Then
                            Vcap_DIVIDE(MyN, Wres, Fs1, True, P3.GeneralInfo)
                        End If
                    End If
                End If
            Case 4
                ' The factor is adjusted before the capacity routine runs, but it is applied only
                ' after VSP_DIAPHRAGM_RECT has filled VultL and VultR.
                Dim Fs1 As Double = FSwall
                Fs1 = FS_Wall_Shear_GFRP(MyW, Fs1, LocalIsService)
                VSP_DIAPHRAGM_RECT(MyW, MyN, DS.ProjectInfo, MOD_Concrete.ConcreteCodes(DS.ConcCodeIndex), DS.Staging(0).S(StageCodeIndex).UseWallAxial, Wres, LocalIsService)
                If UseWallFS Then
                    If Fs1 <> 1.0 Then
                        Vcap_DIVIDE(MyN, Wres, Fs1, True, P3.GeneralInfo)
                    End If
                End If
                ExamineSteelWallFC = True
            Case 5
                VSP_Wall(Wres, MyN, UnitSys, DS, False, MyW, DS.ReturnSteelCheckASDOverstress(MyS.S(0)))
                If UseWallFS Then
                    If MOD_SteelCodes.SteelCodes(DS.MySteelCode).IsService = False Then
                        If FSwall <> 1.0 Then
                            Vcap_DIVIDE(MyN, Wres, FSwall, True, P3.GeneralInfo)
                        End If
                    End If
                End If
                GoTo ExamineVwall
            Case 7
                GoTo ExamineRTwall
            Case Else
                GoTo ExamineVwall
        End Select
        GoTo ExamineVwall
ExamineRTwall:


        ' The retaining-wall route applies Fs without any service-code check; only the GFRP rule
        ' can turn it into 1.0.
        Dim Fs As Double = FSwall
        Fs = FS_Wall_Shear_GFRP(MyW, Fs, LocalIsService)


        MOD_RT_WALL.Vcapacity_RetainingWall(Wres, MyP, MyN, UnitSys, DS, DS.Staging(Windex).RT_Wal, MOD_Concrete.ConcreteCodes(DS.ConcCodeIndex), P3)
        If UseWallFS Then
            If Fs <> 1.0 Then
                Vcap_DIVIDE(MyN, Wres, Fs, True, P3.GeneralInfo)
            End If
        End If
        GoTo ExamineVwall

CombinedSteelPileWithTimberLagging:

        ' The stage's wall instance goes along; the capacity comes from the king piles of MyW.
        VCombinedSheetPile_Wall(MyW, MyN, UnitSys, DS, Wres, DS.Staging(Windex).MyWall)
        If UseWallFS Then
            If MOD_SteelCodes.SteelCodes(DS.MySteelCode).IsService = False Then
                If FSwall <> 1.0 Then
                    Vcap_DIVIDE(MyN, Wres, FSwall, True, P3.GeneralInfo)
                End If
            End If
        End If
        ' This overrides the seismic result from the setup: only class index 46 enables the
        ' minimum-reinforcement and spacing checks here.
        If MyW.WallTypeClassIndex = 46 Then
            ExamineSteelWallFC = True
        Else
            ExamineSteelWallFC = False
        End If
        GoTo ExamineVwall
BoxSheetPileWallCapacity:

        VBoxSheetPile_Wall(MyW, MyN, UnitSys, DS, Wres)
        If UseWallFS Then
            If MOD_SteelCodes.SteelCodes(DS.MySteelCode).IsService = False Then
                If FSwall <> 1.0 Then
                    Vcap_DIVIDE(MyN, Wres, FSwall, True, P3.GeneralInfo)
                End If
            End If
        End If
        GoTo ExamineVwall

SteelPlateWallCapacity:
        If MyW.WallTypeClassIndex = 48 Then 'Steel Plate wall
            VSPsteelPlate_Wall(P3, Wres, MyN, UnitSys, DS, False, MyW, True)

            If UseWallFS Then
                If MOD_SteelCodes.SteelCodes(DS.SteelCodeIndex).IsService = False Then
                    If FSwall <> 1.0 Then
                        Vcap_DIVIDE(MyN, Wres, FSwall, True, P3.GeneralInfo)
                    End If
                End If
            End If
        Else
            VSPtimber_Wall(P3, Wres, MyN, UnitSys, DS, False, MyW, True)
            If UseWallFS Then
                If MOD_TimberDesign.TimberCodes(DS.TimberCodeIndex).IsService = False Then
                    If FSwall <> 1.0 Then
                        Vcap_DIVIDE(MyN, Wres, FSwall, True, P3.GeneralInfo)
                    End If
                End If
            End If
        End If

        GoTo ExamineVwall


CorrugatedSheetPileWall:
        ' As on the vinyl route, the factor is handed to the capacity routine, and 1.0 means no
        ' reduction.
        Dim UseWallFSinput As Double
        UseWallFSinput = 1.0
        If UseWallFS Then
            If MOD_SteelCodes.SteelCodes(DS.MySteelCode).IsService = False Then
                UseWallFSinput = FSwall
            End If
        End If

        VcorrugatedSheetPile_Wall(MyW, MyN, DS, Wres, UseWallFSinput)
ExamineVwall:
        ' Errors from the reinforcement and spacing checks are swallowed so that the utilisation
        ' ratios below are still computed.
        Try
            If ExamineSteelWallFC Then
                MOD_Concrete.ShearCap_ExamineMinReinforcement(MyW, Fv, DS.ProjectInfo, Wres)
                MOD_ConcreteCalcsDeepEX.ConcreteCalcsDeepEX.ExamineWallShearSpacing(MyW, DS.ProjectInfo, UseShearSpacingSmall, MOD_Concrete.ConcreteCodes(DS.ConcCodeIndex), Wres)

            End If
        Catch ex As Exception

        End Try


        Try

            ' Negative shear is compared with VultL and positive shear with VultR, at both ends of
            ' each element, and the larger ratio is kept. For example, VI = -30 with VultL = 150
            ' gives 0.2, and VJ = 40 with VultR = 100 gives 0.4, so StressCheckV becomes 0.4.
            For i1 = 0 To Wres.Nd
                Dim V1 As Double
                Dim V2 As Double
                'check shear
                V1 = -1.0
                ' -1 marks a ratio that was never set. A ratio stays negative when the shear is
                ' NaN or when the division yields NaN (0/0), because NaN fails every comparison.
                V2 = -1.0
                Try


                    If Wres.VI(i1, MyN) <= 0 Then
                        V1 = Math.Abs(Wres.VI(i1, MyN) / Wres.VultL(i1, MyN))
                    ElseIf Wres.VI(i1, MyN) > 0 Then
                        V1 = Math.Abs(Wres.VI(i1, MyN) / Wres.VultR(i1, MyN))

                    End If
                    If Wres.VJ(i1, MyN) <= 0 Then
                        V2 = Math.Abs(Wres.VJ(i1, MyN) / Wres.VultL(i1, MyN))
                    ElseIf Wres.VJ(i1, MyN) > 0 Then
                        V2 = Math.Abs(Wres.VJ(i1, MyN) / Wres.VultR(i1, MyN))

                    End If
                    If V2 >= 0 And V1 >= 0 Then
                        Wres.StressCheckV(i1, MyN) = Math.Max(V1, V2)
                    ElseIf V2 >= 0 Then
                        Wres.StressCheckV(i1, MyN) = V2
                    ElseIf V1 >= 0 Then
                        Wres.StressCheckV(i1, MyN) = V1
                    Else
                        ' When neither end gives a usable ratio, 100 flags the element. An element
                        ' whose elevation lies above the wall top or below the top minus L gets 0
                        ' instead.
                        Wres.StressCheckV(i1, MyN) = 100.0
                        If Wres.EL(i1) > DS.Staging(Windex).MyWall.Top Or Wres.EL(i1) < DS.Staging(Windex).MyWall.Top - DS.Staging(Windex).MyWall.L Then
                            Wres.StressCheckV(i1, MyN) = 0.0
                        End If
                    End If
                Catch ex As Exception
                    ' An exception for one element flags only that element with 100, and the loop
                    ' goes on.
                    Wres.StressCheckV(i1, MyN) = 100.0
                End Try
            Next
        Catch ex As Exception

        End Try

        Try
            If walLRes IsNot Nothing Then
                ' The extra lagging ratio applies only to wall type 2 when the lagging check
                ' actually ran and steel-only secant shear is off.
                If MyW.WallType = 2 And (DS.UseOnlySteelForSecantPileShearCheck = False) And InsideSecantShear = True Then
                    For i1 = 0 To Wres.Nd
                        If Wres.DoNotUseBaseWall(i1, MyN) = False Then
                            ' The larger end value of WI or WJ is scaled by SecantSpan over MyW.S.
                            ' For example, WJ = -25, span 0.6 and S 1.2 give 12.5. With SecantVcap
                            ' = 50 that is 0.25, which replaces the ratio only if it is larger.
                            Dim V1 As Double = Math.Max(Math.Abs(walLRes.WI(i1, MyN)), Math.Abs(walLRes.WJ(i1, MyN))) * Wres.SecantSpan(i1, MyN) / MyW.S
                            If Wres.SecantVcap(i1, MyN) > 0 Then
                                Dim V2 As Double = V1 / Wres.SecantVcap(i1, MyN)
                                Wres.StressCheckV(i1, MyN) = Math.Max(Wres.StressCheckV(i1, MyN), V2)
                            Else
                                ' A zero or negative secant capacity cannot give a ratio, so the
                                ' element is flagged with 100.
                                Wres.StressCheckV(i1, MyN) = 100.0
                            End If

                        End If

                    Next
                End If
            End If
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Returns FS_WALL_INITIAL unchanged unless the wall uses GFRP and its first diaphragm has no
    ''' steel beams, in which case shear gets no factor (1.0). IsSLS does not affect the result.
    ''' </summary>
    Public Function FS_Wall_Shear_GFRP(ByRef MyW As Wall, ByRef FS_WALL_INITIAL As Double, ByRef IsSLS As Double) As Double
        FS_Wall_Shear_GFRP = FS_WALL_INITIAL
        'check for GFRP
        If MyW.Diaphragm(0).HasSteelBeams = False And MyW.UseGFRP = True Then
            FS_Wall_Shear_GFRP = 1.0
        End If
    End Function
    ''' <summary>
    ''' Unlike the shear version, this ignores steel beams. Any GFRP wall gets 1.33 when IsSLS is 0
    ''' and 1.0 otherwise, and a non-GFRP wall keeps FS_WALL_INITIAL.
    ''' </summary>
    Public Function FS_Wall_Moment_GFRP(ByRef MyW As Wall, ByRef FS_WALL_INITIAL As Double, ByRef IsSLS As Double) As Double
        FS_Wall_Moment_GFRP = FS_WALL_INITIAL
        'check for GFRP
        If MyW.UseGFRP = True Then
            FS_Wall_Moment_GFRP = 1.0
            If IsSLS = 0 Then FS_Wall_Moment_GFRP = 1.33
        End If
    End Function


    ''' <summary>
    ''' Divides both capacities in place for elements 0 to Nd in column MyN, with no reporting.
    ''' </summary>
    Public Sub Vcap_DIVIDE(ByVal MyN As Integer, ByRef MyW As WallBeamResults, ByVal FS As Double)
        Dim I1 As Integer
        For I1 = 0 To MyW.Nd
            MyW.VultL(I1, MyN) = MyW.VultL(I1, MyN) / FS
            MyW.VultR(I1, MyN) = MyW.VultR(I1, MyN) / FS
        Next
    End Sub

    ''' <summary>
    ''' With OptUseXML True, each element also gets an XML entry that records the new capacity, the
    ''' old capacity and the factor rounded to three decimals. For example, VultL = 300 and FS = 1.5
    ''' store 200, and the entry shows 300 and 1.5. Only VultL is logged, although VultR is divided
    ''' as well.
    ''' </summary>
    Public Sub Vcap_DIVIDE(ByVal MyN As Integer, ByRef MyW As WallBeamResults, ByVal FS As Double, ByRef OptUseXML As Boolean, ByRef MyI As MODprojectInfo.ProjectInformation)
        If OptUseXML = True Then
            Dim i As Integer
            Dim vOld As Double
            Dim MAX_WALL_BEAM_ELEV As Integer = MyW.VultL.GetUpperBound(0)
            For i = 0 To MyW.Nd
                ' The old capacity is read before dividing so that the report can show the value
                ' before the factor.
                vOld = MyW.VultL(i, MyN)
                MyW.VultL(i, MyN) = MyW.VultL(i, MyN) / FS
                MyW.VultR(i, MyN) = MyW.VultR(i, MyN) / FS
                MyW.MyXML(i, MyN).Add_TwoParameterFractionExtended("Design shear capacity V", "cap.des", "V", "cap.ult", "", "FS", "", "", CStr(Math.Round(MyW.VultL(i, MyN), MyI.RoundF)), MyI.UnitF, Math.Round(vOld, MyI.RoundF), 1.0, 1.0, Math.Round(FS, 3))


            Next
        Else
            ' Without XML, the call delegates to the plain overload so the arithmetic stays the
            ' same.
            Vcap_DIVIDE(MyN, MyW, FS)
        End If
    End Sub

    ''' <summary>
    ''' Fills MyW.RES.VultL and VultR for every used element of stage MyN from the concrete section
    ''' of the wall's diaphragm, scaled by the code's Fv. Both sides always receive the same value.
    ''' FS and MyP do not enter the calculation.
    ''' </summary>
    Public Sub Vcapacity_SlurryWall(ByRef MyW As WallResults, ByVal MyP() As Double, ByVal MyN As Integer, ByVal FS As Double, ByVal MyU As Integer, ByVal IncludeAxialB As Boolean, ByRef CC As ConcreteCode, ByRef MyWsec As Wall)

        Dim i1 As Integer
        Dim M, V, V1, V2, F1 As Double
        Dim MySec As ConcreteSection
        Dim MyConvert As UnitConversion
        Dim UnitMult, UnitMultF, UnitMultV, UnitMultM As Double
        Dim Fv As Double
        MySec = New ConcreteSection(0)
        UnitMult = 1.0
        UnitMultF = 1.0
        UnitMultV = 1.0
        UnitMultM = 1.0
        Fv = CC.Fv
        MyWsec.Diaphragm(0).Copy(MySec)
        ' For unit systems 2 and above, the section is converted before the capacity formulas run.
        ' Loads are scaled into the converted units through F and M, and the result is scaled back
        ' by 1/F.
        If MyU >= 2 Then
            MyConvert = DetermineUnitConvertor(UnitConvert(MyU - 1), UnitConvert(0))
            MySec.ModifyUnits(MyConvert, False)
            UnitMult = 1.0 / MyConvert.F
            UnitMultV = MyConvert.F
            UnitMultM = MyConvert.M

        End If

        Dim Asv As Double
        ' Asv is the stirrup area spread over width Bf per spacing Sh. It stays 0 when Sh is not
        ' positive.
        If MySec.Sh > 0 Then Asv = MySec.Rv.Ast * MySec.Bf / MySec.Sh

        Dim Sv As Double = MySec.Sv
        Dim MyZ As Double
        Dim SlabIndex1 As Integer = MyW.RES.SlabIndex(0)
        For i1 = 0 To MyW.Nd
            If MyW.RES.DoNotUseBaseWall(i1, MyN) = True Then GoTo NextItem1
            ' MyZ becomes the signed end shear with the larger magnitude, and VI wins a tie. For
            ' example, VI = -40 and VJ = 30 give V = 40, V1 = 1 and MyZ = -40. Zero shear at both
            ' ends gives MyZ = 0.
            V = Math.Max(Math.Abs(MyW.RES.VI(i1, MyN)), Math.Abs(MyW.RES.VJ(i1, MyN)))
            If V > 0 Then
                V1 = Math.Abs(MyW.RES.VI(i1, MyN)) / V
                V2 = Math.Abs(MyW.RES.VJ(i1, MyN)) / V
                If V1 = 1 Then
                    MyZ = MyW.RES.VI(i1, MyN)
                Else
                    MyZ = MyW.RES.VJ(i1, MyN)
                End If
            Else
                MyZ = 0
            End If

            M = MyW.RES.M(i1, MyN)
            F1 = MyW.RES.P(i1, MyN)


            ' A new slab index means a different diaphragm section. The section is recopied and
            ' converted again, and Asv and Sv are recomputed.
            If MyW.RES.SlabIndex(i1) <> SlabIndex1 Then
                SlabIndex1 = MyW.RES.SlabIndex(i1)
                MyWsec.Diaphragm(SlabIndex1).Copy(MySec)
                If MyU >= 2 Then
                    MySec.ModifyUnits(MyConvert, False)
                End If
                ' Asv is reset first so that a section with no positive Sh does not keep the
                ' previous section's stirrup area.
                Asv = 0.0
                If MySec.Sh > 0 Then Asv = MySec.Rv.Ast * MySec.Bf / MySec.Sh
                Sv = MySec.Sv
            End If
            ' Without axial load, the slab formula uses the shear alone. With axial load, the
            ' rectangular formula also takes the element moment and axial force.
            If Not IncludeAxialB Then
                MyW.RES.VultL(i1, MyN) = Fv * UnitMult * Vconc_Cap_Slab(MySec, Asv, Sv, UnitMultV * MyZ)
                MyW.RES.VultR(i1, MyN) = Fv * UnitMult * Vconc_Cap_Slab(MySec, Asv, Sv, UnitMultV * MyZ)
            Else
                MyW.RES.VultL(i1, MyN) = Fv * UnitMult * Vconc_Cap_Rect(MySec, Asv, Sv, UnitMultM * M, UnitMultV * MyZ, UnitMultV * F1, True, False)
                MyW.RES.VultR(i1, MyN) = Fv * UnitMult * Vconc_Cap_Rect(MySec, Asv, Sv, UnitMultM * M, UnitMultV * MyZ, UnitMultV * F1, True, False)
            End If
NextItem1:
        Next
    End Sub

End Module
End Namespace
