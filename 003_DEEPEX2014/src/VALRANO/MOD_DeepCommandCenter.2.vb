' Applies numbered calculation options to a design section across chosen walls and stages, adds a
' new right-hand tieback wall tier with its excavation and tieback stages, and builds project
' areas and cross sections from surface lines and map points. Update_Calc_CommandNewDS maps an
' integer option code to one stage or section property. The two ...DS wrappers resolve the parent
' section with GetMyDSparent, apply the change, reset its results, then repeat the change on each
' section linked to that parent. The first AddTiebackWallTierOnRight overload builds elevation
' lists and hands them to the second, which adds the wall and calls AddTiebacksAndStagesToWall and
' then SetWaterTablesTieredWalls. The area and cross-section builders copy points into a new
' object and keep it only when its dialog's getVals or GetVals returns True.
Option Strict Off
Imports Clipper2Lib
Imports System.Diagnostics.Eventing.Reader
Imports DEEPEX2014.MOD_Hydro
Imports Geometry
Namespace DEEPEX2014

Partial Module MOD_DeepCommandCenter
Partial Public Class DeepCommandCenters

    ''' <summary>
    ''' Sets one option, chosen by the code nB, on a range of walls and stages. The stage range is
    ''' MyN1 alone, or 0 to GetNumberOfStages inclusive when ApplyToAllStagesB is set. The wall
    ''' range is WallNumber alone, or 0 to GetNumberOfWalls inclusive. VALID supplies the value for
    ''' on/off codes, and ValueParameterInteger supplies it for codes 37 and 38. Several codes
    ''' ignore the ranges and write to wall 0 or to every wall, as noted below.
    ''' </summary>
    Public Shared Sub Update_Calc_CommandNewDS(ByRef DS As DesignSection,
                                               ByVal MyN1 As Integer,
                                               ByVal nB As Integer,
                                               ByVal VALID As Boolean,
                                               ByVal MySIDE As Integer,
                                               ApplyToAllStagesB As Boolean,
                                               ApplyToAllWallsB As Boolean,
                                               WallNumber As Integer,
                                               ByRef ValueParameterInteger As Integer)
        Dim t As Double
        Dim iC, iC1, iC2, nC, nc2, iW1, iW2, nW As Integer
        Dim i, j, k As Integer
        Dim val As Boolean

        ' iC1 and iC2 are the inclusive stage bounds. iC is only the loop variable after this
        ' point.
        iC = MyN1
        iC1 = MyN1
        iC2 = MyN1
        If ApplyToAllStagesB = True Then
            iC1 = 0
            iC2 = DS.GetNumberOfStages
        End If

        ' nW is reassigned inside the loop. The wall bounds iW2 and iW1 are fixed here, so those
        ' later assignments do not change how many walls are visited.
        nW = DS.GetNumberOfWalls
        iW1 = WallNumber
        iW2 = WallNumber
        If ApplyToAllWallsB Then
            iW1 = 0
            iW2 = nW
        End If

        For i = iW1 To iW2

            ' nC is overwritten by code 21 below. Resetting it for each wall makes the next wall
            ' start from the same stage bound. The running For loop has already evaluated its
            ' bounds, so that overwrite does not change the current loop.
            nC = iC1
            nc2 = iC2

            For iC = nC To nc2

                ' Codes 33 and 34 are applied whatever MySIDE is, as long as a wall index is given
                ' or all walls are chosen.
                If WallNumber >= 0 Or ApplyToAllWallsB Then
                    Select Case nB
                        Case 33
                            DS.Staging(i).S(iC).UseWallKaC = VALID
                        Case 34
                            DS.Staging(i).S(iC).UseWallKpC = VALID
                    End Select

                End If

                ' Only sides 0 and 2 reach the driving-side, resisting-side, water and analysis
                ' codes in this block. Codes 20 to 25, 32 and 35 to 37 come after it and apply for
                ' every side.
                If MySIDE = 0 Or MySIDE = 2 Then
                    ' Codes 0 to 6, 70, 75 and 79 choose the driving pressure method. Code 60 is
                    ' handled separately on the next line.
                    If (nB >= 0 And nB <= 6) Or nB = 70 Or nB = 75 Or nB = 79 Then
                        Select Case nB
                            Case 0
                                DS.Staging(i).S(iC).Drive_PressureMethod = PressureMethods.Rankine
                            Case 1
                                DS.Staging(i).S(iC).Drive_PressureMethod = PressureMethods.Coulomb
                            Case 2
                                DS.Staging(i).S(iC).Drive_PressureMethod = PressureMethods.ConsolidationPressures
                            Case 3
                                DS.Staging(i).S(iC).Drive_PressureMethod = PressureMethods.Terzaghi2
                            Case 4
                                DS.Staging(i).S(iC).Drive_PressureMethod = PressureMethods.Tschebotarioff
                            Case 5
                                DS.Staging(i).S(iC).Drive_PressureMethod = PressureMethods.Terzaghi
                            Case 6
                                DS.Staging(i).S(iC).Drive_PressureMethod = PressureMethods.Standard
                            Case 70
                                DS.Staging(i).S(iC).Drive_PressureMethod = PressureMethods.IteratedCoulomb
                            Case 75
                                DS.Staging(i).S(iC).Drive_PressureMethod = PressureMethods.Inclined_Rankine
                            Case 79
                                DS.Staging(i).S(iC).Drive_PressureMethod = PressureMethods.Brake
                        End Select
                    End If

                    If nB = 60 Then DS.Staging(i).S(iC).Drive_PressureMethod = PressureMethods.CapeRecon


                    If nB = 7 Then DS.Staging(i).S(iC).UseWallFRA = VALID

                    ' Codes 8 to 11, 61 and 62 choose the resisting pressure method.
                    If nB >= 8 And nB <= 11 Then
                        Select Case nB
                            Case 8
                                DS.Staging(i).S(iC).Resist_PressureMethod = PressureMethods.Coulomb
                            Case 9
                                DS.Staging(i).S(iC).Resist_PressureMethod = PressureMethods.Rankine
                            Case 10
                                DS.Staging(i).S(iC).Resist_PressureMethod = PressureMethods.ConsolidationPressures
                            Case 11
                                DS.Staging(i).S(iC).Resist_PressureMethod = LEMmethods.Resist_KpMult
                        End Select
                    End If
                    If nB = 61 Then DS.Staging(i).S(iC).Resist_PressureMethod = PressureMethods.CapeResist
                    If nB = 62 Then DS.Staging(i).S(iC).Resist_PressureMethod = PressureMethods.AnchBlock

                    If nB = 63 Then DS.Staging(i).S(iC).ArchingSettingsNL.ConsiderArching = VALID
                    If nB = 64 Then DS.Staging(i).S(iC).UseRowesMomentReduction = VALID

                    If nB = 73 Then DS.Staging(i).S(iC).Drive_Use3D = VALID
                    If nB = 74 Then DS.Staging(i).S(iC).RES_Use3D = VALID
                    If nB = 12 Then DS.Staging(i).S(iC).UseWallFRP = VALID

                    ' Water mode is written to wall 0 only, then copied to walls 1 to nW. Every
                    ' wall therefore ends up with the same mode for stage iC. For example, nB = 14
                    ' with two extra walls sets Complex on Staging(0), Staging(1) and Staging(2).
                    If (nB >= 13 And nB <= 16) Or nB = 72 Or nB = 76 Or nB = 83 Or nB = 88 Then


                        Select Case nB
                            Case 13
                                DS.Staging(0).S(iC).Water.Mode = WaterMode.Simple
                            Case 14
                                DS.Staging(0).S(iC).Water.Mode = WaterMode.Complex
                            Case 15
                                DS.Staging(0).S(iC).Water.Mode = WaterMode.None
                            Case 16
                                DS.Staging(0).S(iC).Water.Mode = WaterMode.EquilibrateFlow
                            Case 72
                                DS.Staging(0).S(iC).Water.Mode = WaterMode.PoreUplift
                            Case 76
                                DS.Staging(0).S(iC).Water.Mode = WaterMode.BoreHoleMode
                            Case 83
                                DS.Staging(0).S(iC).Water.Mode = WaterMode.NETWORKMODE
                            Case 88
                                DS.Staging(0).S(iC).Water.Mode = WaterMode.SeepageGradientsMode
                        End Select

                        If DS.GetNumberOfWalls > 0 Then
                            nW = DS.GetNumberOfWalls
                            For j = 1 To nW
                                DS.Staging(j).S(iC).Water.Mode = DS.Staging(0).S(iC).Water.Mode
                            Next
                        End If

                    End If
                    If nB = 77 Then
                        DS.Staging(i).S(iC).UseNetWaterForceMethod = VALID
                    End If
                    ' Codes 78, 80, 81 and 84 select the resisting Kp equation. Code 80 also sets
                    ' DriveType_PressuresBelowGrade further down, so it changes two properties.
                    If nB = 78 Then
                        DS.Staging(i).S(iC).RESIST_KP_EQUATION_DFR = DFRdefinitions.KpExp
                    End If
                    If nB = 80 Then
                        DS.Staging(i).S(iC).RESIST_KP_EQUATION_DFR = DFRdefinitions.KpRes
                    End If
                    If nB = 81 Then
                        DS.Staging(i).S(iC).RESIST_KP_EQUATION_DFR = DFRdefinitions.TerzRes
                    End If
                    If nB = 84 Then
                        DS.Staging(i).S(iC).RESIST_KP_EQUATION_DFR = DFRdefinitions.PohlRes
                    End If

                    If nB = 85 Then
                        DS.Staging(i).S(iC).Use_FS_AxialGeotech_ForOpt = VALID
                    End If

                    If nB = 86 Then
                        DS.Staging(i).S(iC).Calculate_AxialGEO = VALID

                    End If
                    If nB = 87 Then
                        DS.Staging(i).S(iC).USE_FS_HYD_ForOpt = VALID

                    End If


                    ' Earthquake use is set on wall i and then on every wall 0 to nW, so one call
                    ' switches it for the whole stage.
                    If nB = 17 Then
                        DS.Staging(i).S(iC).EQ_Use = VALID
                        If DS.GetNumberOfWalls > 0 Then
                            nW = DS.GetNumberOfWalls
                            For j = 0 To nW
                                DS.Staging(j).S(iC).EQ_Use = VALID
                            Next
                        End If
                    End If

                    If nB = 18 Then
                        DS.Staging(i).S(iC).AnalyzeSlopeStability = VALID
                    End If
                    If nB = 19 Then
                        ' This is a section-level flag. It is simply rewritten with the same value
                        ' on each pass of the loops.
                        DS.Auto_Redesign_Supports = VALID
                    End If
                    ' Codes 26 to 28 choose the below-grade driving pressure type. Codes 80 and 39
                    ' set the same property a few lines later.
                    If nB >= 26 And nB <= 28 Then
                        Select Case nB
                            Case 26
                                DS.Staging(i).S(iC).DriveType_PressuresBelowGrade = TypeKaKp.ConstantP1 '0
                            Case 27
                                DS.Staging(i).S(iC).DriveType_PressuresBelowGrade = TypeKaKp.PressuresAtDrivingSide_Triangular '2
                            Case 28
                                DS.Staging(i).S(iC).DriveType_PressuresBelowGrade = TypeKaKp.ConstantP2 '1
                        End Select
                    End If
                    If nB = 80 Then
                        DS.Staging(i).S(iC).DriveType_PressuresBelowGrade = TypeKaKp.KaBelowGrade
                    End If
                    If nB = 39 Then
                        DS.Staging(i).S(iC).DriveType_PressuresBelowGrade = TypeKaKp.AVERAGE_SOIL
                    End If
                    ' Codes 29 and 30 switch between KpLinear or Custom when VALID is True and
                    ' Coulomb when it is False. Turning either option off therefore always falls
                    ' back to Coulomb.
                    If nB = 29 Then
                        If VALID Then
                            DS.Staging(i).S(iC).RESIST_KP_EQUATION_DFR = DFRdefinitions.KpLinear

                        Else
                            DS.Staging(i).S(iC).RESIST_KP_EQUATION_DFR = DFRdefinitions.Coulomb
                        End If
                    End If

                    If nB = 30 Then
                        If VALID Then
                            DS.Staging(i).S(iC).RESIST_KP_EQUATION_DFR = DFRdefinitions.Custom
                        Else
                            DS.Staging(i).S(iC).RESIST_KP_EQUATION_DFR = DFRdefinitions.Coulomb
                        End If
                    End If
                    If nB = 31 Then
                        DS.Staging(i).S(iC).Use_UserTiebackGEOFS = VALID
                    End If
                    ' Code 38 copies ValueParameterInteger, not VALID, so callers must fill that
                    ' argument for this code.
                    If nB = 38 Then
                        DS.Staging(i).S(iC).TiebackSTRmode = ValueParameterInteger
                    End If

                    ' Codes 50 to 54 choose the wall beam analysis type. Any other code leaves it
                    ' unchanged.
                    Select Case nB
                        Case 50
                            DS.Staging(i).S(iC).WallBeamAnalysisType = BeamWallAnalysis.Cracking
                        Case 51
                            DS.Staging(i).S(iC).WallBeamAnalysisType = BeamWallAnalysis.Anchoredwall
                        Case 52
                            DS.Staging(i).S(iC).WallBeamAnalysisType = BeamWallAnalysis.FixedConditions
                        Case 53
                            DS.Staging(i).S(iC).WallBeamAnalysisType = BeamWallAnalysis.PinnedConditions
                        Case 54
                            DS.Staging(i).S(iC).WallBeamAnalysisType = BeamWallAnalysis.GeneralOptimization
                    End Select

                End If
                ' Use_Toe_FS lives on DEEP_RED for the whole section, not per stage or wall.
                If nB = 20 Then
                    DS.DEEP_RED.Use_Toe_FS = VALID
                End If
                ' Code 21 ignores the chosen stage and wall ranges. It sets UseCost on every stage
                ' 0 to GetNumberOfStages of wall 0 and copies it to walls 1 to nW. Repeating this
                ' on every loop pass gives the same result each time.
                If nB = 21 Then

                    nC = DS.GetNumberOfStages
                    For j = 0 To nC

                        DS.Staging(0).S(j).UseCost = VALID
                        If DS.GetNumberOfWalls > 0 Then
                            nW = DS.GetNumberOfWalls
                            For k = 1 To nW
                                DS.Staging(k).S(j).UseCost = DS.Staging(0).S(j).UseCost
                            Next
                        End If
                    Next

                End If

                ' Code 22 affects only stage iC, but on every wall 0 to nW, whatever wall range
                ' was chosen.
                If nB = 22 Then
                    j = iC
                    nW = DS.GetNumberOfWalls

                    For k = 0 To nW
                        DS.Staging(k).S(j).UseAutoSchedule = VALID
                    Next
                End If


                ' Codes 23, 24 and 25 store UndrainedAnalysis as 0, 1 and 2 on wall 0 and copy the
                ' value to walls 1 to nW. When IsCalculated is set, ResetCalculated is then called
                ' on wall 0's stage array.
                If nB >= 23 And nB <= 25 Then

                    j = iC
                    Select Case nB
                        Case 23
                            DS.Staging(0).S(j).UndrainedAnalysis = 0
                        Case 24
                            DS.Staging(0).S(j).UndrainedAnalysis = 1
                        Case 25
                            DS.Staging(0).S(j).UndrainedAnalysis = 2
                    End Select
                    If DS.GetNumberOfWalls > 0 Then
                        nW = DS.GetNumberOfWalls
                        For k = 1 To nW
                            DS.Staging(k).S(j).UndrainedAnalysis = DS.Staging(0).S(j).UndrainedAnalysis
                        Next
                    End If

                    If IsCalculated Then
                        Call ResetCalculated(DS.Staging(0).S, 0, True)
                    End If
                End If

                If nB = 32 Then
                    DS.Staging(i).S(iC).WedgeSettings.UseWedgeOptimization = VALID


                End If
                ' Code 35 raises both water levels to the higher of the two and sets Type to 2.
                ' For example, Zexc 95 and Z 100 both become 100. The lining flags are then passed
                ' on by the loop after all walls are done.
                If nB = 35 Then
                    DS.Staging(i).S(iC).Water.UseLining = VALID
                    t = Math.Max(DS.Staging(i).S(iC).Water.Zexc, DS.Staging(i).S(iC).Water.Z)
                    DS.Staging(i).S(iC).Water.Zexc = t
                    DS.Staging(i).S(iC).Water.Z = t
                    DS.Staging(i).S(iC).Water.Type = 2
                End If

                If nB = 36 Then
                    DS.Staging(i).S(iC).IncludeWallFrictionForClays = VALID
                End If

                If nB = 37 Then

                    ' Code 37 stores the integer parameter as the slope characterization value.
                    DS.Staging(i).S(iC).SlopeCharacterize = ValueParameterInteger
                End If



            Next
        Next
        ' This runs once per stage after every wall has been updated, so
        ' Pass_LiningBooleansOnModel sees the final lining state of all walls.
        For iC = iC1 To iC2
            Select Case nB
                Case 35
                    Call Pass_LiningBooleansOnModel(DS, iC)
            End Select
        Next

    End Sub

    ''' <summary>
    ''' OptApplyToAllStages and OptApplyToAllWalls are local copies here. ApplyWallCondition takes
    ''' them ByRef, so a Yes answer to its prompts updates these copies, and the linked sections
    ''' below then get the same wall and stage range without being asked again.
    ''' </summary>
    Public Sub ApplyWallConditionDS(ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef DSIndex As Integer, ByRef Windex As Integer,
                                ByRef iST As Integer,
                                ByRef MyCondition As Integer,
                                OptAskApplyToAllStages As Boolean,
                                OptApplyToAllStages As Boolean,
                                OptApplyToAllWalls As Boolean,
                                OptAskApplyToAllWalls As Boolean)


        ' Changes are always made on the parent section, even when DSIndex points at a linked
        ' section.
        Dim nID As Integer = GetMyDSparent(DS, DSIndex)

        Call ApplyWallCondition(DS(nID), Windex, iST, MyCondition, OptAskApplyToAllStages, OptApplyToAllStages, OptApplyToAllWalls, OptAskApplyToAllWalls)
        'reset calcs
        Call ResetCalculatedDesignSection(DS(nID), False)

        ' Linked sections exist only when the array holds more than one section. The parent itself
        ' is skipped so it is not updated twice.
        If DS.GetUpperBound(0) > 0 Then
            For i = 0 To DS.GetUpperBound(0)
                If i <> nID Then
                    If DS(i).LinkToDesignSection And DS(i).LinkIndex = nID Then
                        'RE-APPLY ALL OUT WALL CONDITIONS, not stage creation
                        Call ApplyWallCondition(DS(i), Windex, iST, MyCondition, False, OptApplyToAllStages, OptApplyToAllWalls, False)
                        Call ResetCalculatedDesignSection(DS(i), False)

                    End If
                End If
            Next
        End If

    End Sub




    ''' <summary>
    ''' Writes MyCondition into WallConditions for every wall and stage in the chosen ranges. The
    ''' wall range widens to 0 to GetNumberOfWalls when OptApplyToAllWalls is set, or when the user
    ''' answers Yes. The user is asked only when OptAskAllWalls is set and the section has more than
    ''' wall 0. A Yes answer sets OptApplyToAllWalls back in the caller.
    ''' </summary>
    Public Sub ApplyWallCondition(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Windex As Integer,
                                ByRef iST As Integer,
                                ByRef MyCondition As Integer,
                                ByRef OptAskApplyToAllStages As Boolean,
                                ByRef OptApplyToAllStages As Boolean,
                                ByRef OptApplyToAllWalls As Boolean,
                                ByRef OptAskAllWalls As Boolean)

        Dim STR As String
        Dim i, iST1, iST2, nSTR, iW1, iW2, nW As Integer


        iW1 = Windex
        iW2 = Windex

        If OptApplyToAllWalls Then
            iW1 = 0
            iW2 = DS.GetNumberOfWalls
        Else
            If OptAskAllWalls = True Then
                nW = DS.GetNumberOfWalls
                If nW > 0 Then
                    STR = "Would you like to apply the same wall conditions for all walls?"
                    If MsgBox(STR, MsgBoxStyle.YesNo, MyProgName + ":  Warning?") = MsgBoxResult.Yes Then
                        iW1 = 0
                        iW2 = DS.GetNumberOfWalls
                        OptApplyToAllWalls = True
                    End If
                End If
            End If
        End If


        iST1 = iST
        iST2 = iST
        nSTR = DS.GetNumberOfStages

        ' AskApplyToAllStages may widen iST1 and iST2 to the full range 0 to nSTR and update
        ' OptApplyToAllStages for the caller.
        Call AskApplyToAllStages(OptAskApplyToAllStages, OptApplyToAllStages, iST, iST1, iST2, nSTR)


        For i = iW1 To iW2
            For iSTR = iST1 To iST2
                DS.Staging(i).S(iSTR).WallConditions = MyCondition

            Next
        Next


    End Sub
    ''' <summary>
    ''' Settles the stage range iST1 to iST2. When asking, the prompt appears only if nST1 is above
    ''' zero. Yes sets the range to 0 to nST1 and the flag to True. No sets the flag to False and
    ''' leaves the bounds as they were. When not asking, a set flag alone widens the range. iST is
    ''' not read.
    ''' </summary>
    Public Sub AskApplyToAllStages(ByRef OptAskApplyToAllStages As Boolean,
                                   ByRef OptApplyToAllStages As Boolean,
                                   ByRef iST As Integer, ByRef iST1 As Integer, ByRef iST2 As Integer, ByRef nST1 As Integer)

        Dim STR As String

        If OptAskApplyToAllStages Then
            If nST1 > 0 Then
                STR = "Would you like to apply the same wall conditions for all stages?"
                If MsgBox(STR, MsgBoxStyle.YesNo, MyProgName + ":  Warning?") = MsgBoxResult.Yes Then
                    iST1 = 0
                    iST2 = nST1
                    OptApplyToAllStages = True
                Else
                    OptApplyToAllStages = False
                End If
            End If

        Else

            If OptApplyToAllStages Then
                iST1 = 0
                iST2 = nST1
            End If

        End If

    End Sub

    ''' <summary>
    ''' The stage range is settled once, from the parent's stage count. The same i1 to i2 is then
    ''' used on the parent and on every linked section, so linked sections must have stages up to
    ''' i2.
    ''' </summary>
    Public Sub ApplyPerformConsolidationDS(ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef DSIndex As Integer, ByRef iST1 As Integer, ByRef iST2 As Integer,
                                           ByRef MyVAL As Boolean,
                                           OptAskApplyToAllStages As Boolean,
                                           OptApplyToAllStages As Boolean)

        Dim nID As Integer = GetMyDSparent(DS, DSIndex)

        Dim i1 As Integer = iST1
        Dim i2 As Integer = iST2
        Dim iiST1 = DS(nID).GetNumberOfStages

        Call AskApplyToAllStages(OptAskApplyToAllStages, OptApplyToAllStages, iST1, i1, i2, iiST1)

        Call ApplyPerformConsolidation(DS(nID), i1, i2, MyVAL)
        'reset calcs
        Call ResetCalculatedDesignSection(DS(nID), False)

        If DS.GetUpperBound(0) > 0 Then
            For i = 0 To DS.GetUpperBound(0)
                If i <> nID Then
                    If DS(i).LinkToDesignSection And DS(i).LinkIndex = nID Then
                        'RE-APPLY ALL OUT WALL CONDITIONS, not stage creation
                        Call ApplyPerformConsolidation(DS(i), i1, i2, MyVAL)
                        Call ResetCalculatedDesignSection(DS(i), False)

                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Sets PerformConsolidation on every wall for the given stages. Turning it on also forces
    ''' AnalysisType to 1 and turns off strength reduction analysis. Turning it off leaves those two
    ''' settings as they were.
    ''' </summary>
    Public Sub ApplyPerformConsolidation(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef iST1 As Integer, ByRef iST2 As Integer, ByRef val As Boolean)


        For iST = iST1 To iST2
            For i = 0 To DS.GetNumberOfWalls
                DS.Staging(i).S(iST).PerformConsolidation = val
                If val = True Then
                    DS.Staging(i).S(iST).AnalysisType = 1
                    DS.Staging(i).S(iST).PerformStrengthReductionAnalysis = False
                End If


            Next
        Next

    End Sub


    ''' <summary>
    ''' Builds evenly spaced levels downward from the right-hand surface end of the last wall at the
    ''' last stage, lowered by InitialDepth. TBvSpace must be positive for the Step to descend.
    ''' Levels stop once they come within 1.5 times Dstep of ELexcFinal, and ELexcFinal is then
    ''' added as the last excavation level.
    ''' </summary>
    Public Sub AddTiebackWallTierOnRight(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef DS As DesignSection, ByRef nDES As Integer,
                                         ByRef ELexcFinal As Double,
                                         ByRef Lwall As Double,
                                         ByRef InitialDepth As Double,
                                         ByRef TBvSpace As Double,
                                         ByRef Dstep As Double,
                                         ByRef Xoff As Double,
                                         Optional ByRef MyExcSide As Integer = 1)
        Dim n, iW As Integer
        Dim j As Integer

        Dim i, EL1, EL1step, xf As Double
        Dim EL1Excall As New List(Of Double)
        Dim EL1tball As New List(Of Double)
        Dim EL1fall As New List(Of Double)
        Dim LtbFix As Double = 18
        Dim LtbFree As Double = 21

        Dim LtbFixall As New List(Of Double)
        Dim LtbFreeall As New List(Of Double)
        Dim TBsec As New List(Of Integer)


        n = DS.GetNumberOfStages
        iW = DS.GetNumberOfWalls
        EL1 = DS.Staging(iW).S(n).SurfaceR(DS.Staging(iW).S(n).SurfaceR.GetUpperBound(0)).Y
        ' For example, with EL1 100, InitialDepth 5, TBvSpace 10, Dstep 2 and ELexcFinal 70, the
        ' loop visits 95, 85 and 75. This gives tieback levels 95, 85 and 75, and excavation
        ' levels 93, 83, 73 and then 70.
        EL1step = EL1 - InitialDepth


        ' Default tieback fixed and free lengths are 18 and 21. They become 6 and 7 when
        ' UnitSystem is above 1.
        If DS.ProjectInfo.UnitSystem > 1 Then
            LtbFix = 6
            LtbFree = 7

        End If

        For i = EL1step To ELexcFinal Step -TBvSpace

            If i <= ELexcFinal + (Dstep * 1.5) Then
                Exit For
            End If
            EL1fall.Add(i - Dstep)
            EL1Excall.Add(i)
            LtbFixall.Add(LtbFix)
            LtbFreeall.Add(LtbFree)
            TBsec.Add(0)
        Next
        EL1fall.Add(ELexcFinal)

        ' The lowered list is passed as the excavation levels and the spacing points as the
        ' tieback levels. The angle is fixed at 20.
        Call AddTiebackWallTierOnRight(P3, DS, nDES, Lwall, 20, EL1fall, EL1Excall, LtbFixall, LtbFreeall, TBsec, Xoff, MyExcSide)

    End Sub

    ''' <summary>
    ''' Adds a new wall to the right of the current last wall. It first moves the last point of that
    ''' wall's right surface to the wall's X plus Xoff in every stage. The new wall then gets a flat
    ''' right surface at its left surface level, with water copied from the previous wall's
    ''' excavation-side level. Its stages and tiebacks are added next, it is marked inactive, and
    ''' finally the water tables of all tiered walls are clamped.
    ''' </summary>
    Public Sub AddTiebackWallTierOnRight(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef DS As DesignSection, ByRef nDES As Integer,
                                         ByRef Lwall As Double,
                                         ByRef angle As Double,
                                         ByRef ELexc As List(Of Double),
                                         ByRef ELtb As List(Of Double),
                                         ByRef LtbFix As List(Of Double),
                                         ByRef LtbFree As List(Of Double),
                                         ByRef TBsecIndex As List(Of Integer),
                                         ByRef Xoff As Double,
                                         Optional ByRef MyExcSide As Integer = 1)
        Dim n, xi, xf, EL1, EL1step As Double
        Dim nPT, iW, i, nSTR, iSTR As Integer
        Dim j As Integer
        Dim EL1wallatExc, EL1WallatTB, EL1WallatFR As Double

        iW = DS.GetNumberOfWalls

        nSTR = DS.GetNumberOfStages

        For iSTR = 0 To nSTR

            nPT = DS.Staging(iW).S(iSTR).SurfaceR.GetUpperBound(0)
            DS.Staging(iW).S(iSTR).SurfaceR(nPT).X = DS.Staging(iW).MyWall.X + Xoff

        Next

        DeepCommandCenter.ADD_WALL_TO_RIGHT(DS, P3)

        'Add Walls
        nSTR = DS.GetNumberOfStages
        ' After ADD_WALL_TO_RIGHT, GetNumberOfWalls is the index of the new wall. The code relies
        ' on this from here on.
        iW = DS.GetNumberOfWalls

        DS.Staging(iW).MyWall.Top = DS.Staging(iW).S(nSTR).GetSurfaceELleft
        DS.Staging(iW).MyWall.L = Lwall
        For iSTR = 0 To nSTR
            EL1 = DS.Staging(iW).S(iSTR).GetSurfaceELleft
            Call SetSurfaceLevelRight(DS, EL1, iSTR, iW, P3, True)
        Next
        'Set EL water
        For iSTR = 0 To nSTR
            ' Both water levels of the new wall start at the previous wall's excavation-side
            ' level, so water is continuous across the tier.
            DS.Staging(iW).S(iSTR).Water.Z = DS.Staging(iW - 1).S(iSTR).Water.Zexc
            DS.Staging(iW).S(iSTR).Water.Zexc = DS.Staging(iW - 1).S(iSTR).Water.Zexc
        Next
        'now add tiebacks
        Call AddTiebacksAndStagesToWall(P3, DS, nDES, iW, angle, nSTR, ELexc, ELtb, LtbFix, LtbFree, TBsecIndex, MyExcSide)

        'set inactive
        For iSTR = 0 To nSTR
            DS.Staging(iW).S(iSTR).BaseWallIsActive = False
        Next

        ' Wall 0's stage 0 water level is the reference that SetWaterTablesTieredWalls clamps
        ' every other wall against.
        Call SetWaterTablesTieredWalls(DS, DS.Staging(0).S(0).Water.Z)
    End Sub

    ''' <summary>
    ''' For each excavation level, adds one stage that lowers the right surface of wall iW, when
    ''' MyExcSide is 1. If a tieback level is still left, it then adds a second stage holding a new
    ''' tieback. Stages therefore alternate excavation and tieback. With 4 excavation and 3 tieback
    ''' levels, 7 stages are added and the last stage is excavation only. MyN1 is not read.
    ''' </summary>
    Public Sub AddTiebacksAndStagesToWall(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef DS As DesignSection, ByRef nDES As Integer, ByRef iW As Integer,
                                         ByRef angle As Double,
                                         ByRef MyN1 As Integer,
                                          ByRef ELexc As List(Of Double),
                                         ByRef ELtb As List(Of Double),
                                         ByRef LtbFix As List(Of Double),
                                         ByRef LtbFree As List(Of Double),
                                         ByRef TBsecIndex As List(Of Integer), Optional ByRef MyExcSide As Integer = 1)

        Dim n, nSTR, iSTR, i1tb, nTB, nEL1 As Integer
        Dim WLelref, TBx, TBy, TBfx, TBfy, EL1 As Double
        Dim i, j As Integer
        Dim EL1wallatExc, EL1WallatTB, EL1WallatFR As Double


        n = DS.GetNumberOfStages
        nSTR = n

        ' With no tieback levels, no stages are added at all, even if excavation levels were
        ' given.
        If ELtb.Count = 0 Then Exit Sub
        i1tb = -1 ' index tieback
        nTB = ELtb.Count - 1
        ' Water is taken from the previous wall's last existing stage, so iW must be at least 1.
        ' It is read before any stage is added.
        WLelref = DS.Staging(iW - 1).S(nSTR).Water.Zexc

        nEL1 = ELexc.Count - 1
        For iSTR = 0 To nEL1
            Call DS.AddStage(P3, "")
            nSTR = DS.GetNumberOfStages

            If MyExcSide = 1 Then
                Call SetSurfaceLevelRight(DS, ELexc(iSTR), nSTR, iW, P3, True)
                Call SetWaterLevelMultWalls(DS, -1, nSTR, WLelref, 0, iW)

                DS.Staging(iW).S(nSTR).Water.Z = WLelref
                ' The same reference level is written on both sides of the boundary between the
                ' previous wall and this wall.
                DS.Staging(iW - 1).S(nSTR).Water.Zexc = WLelref
            End If
            'add stage
            i1tb += 1
            If i1tb <= nTB Then
                Call DS.AddStage(P3, "")
                nSTR = DS.GetNumberOfStages

                ' The tieback head sits on the wall face at the tieback level. The far end lies
                ' back along the angle by the total length, fixed plus free. For example, at angle
                ' 20 with lengths 18 and 21 (39 in total), the end is about 36.65 lower in x and
                ' 13.34 lower in elevation than the head.
                EL1wallatTB = DS.Staging(iW).MyWall.xAtElev(ELtb(i1tb), 1, P3.WallSections(DS.Staging(iW).MyWall.MyWallIndex))
                EL1WallatFR = EL1wallatTB - (LtbFix(i1tb) + LtbFree(i1tb)) * Math.Cos(RAD(angle))
                EL1 = ELtb(i1tb) - (LtbFix(i1tb) + LtbFree(i1tb)) * Math.Sin(RAD(angle))

                Call AddNewTieback(DS.Supports, EL1wallatTB, ELtb(i1tb), EL1WallatFR, EL1,
                                   LtbFix(i1tb), nDES,
                                   iW, -1, nSTR, -1, DS, P3)

            End If

        Next


    End Sub

    ''' <summary>
    ''' Clamps water on walls 1 to nW at every stage. Wall 0 is left unchanged. The driving level
    ''' becomes the lower of the left surface and ELwater, and the excavation level the lower of the
    ''' right surface and ELwater. For example, ELwater 90 with a left surface at 100 and a right
    ''' surface at 85 gives 90 and 85.
    ''' </summary>
    Public Sub SetWaterTablesTieredWalls(ByRef DS As DesignSection, ByRef ELwater As Double)
        Dim nSTR, iSTR, nW, j As Integer
        Dim EL1, EL2, EL3 As Double


        nSTR = DS.GetNumberOfStages
        For iSTR = 0 To nSTR
            nW = DS.GetNumberOfWalls
            For j = 1 To nW
                EL1 = DS.Staging(j).S(iSTR).GetSurfaceELleft
                EL2 = DS.Staging(j).S(iSTR).GetSurfaceELright


                DS.Staging(j).S(iSTR).Water.Z = Math.Min(EL1, ELwater)
                DS.Staging(j).S(iSTR).Water.Zexc = Math.Min(EL2, ELwater)

            Next
        Next

    End Sub
        ''' <summary>
        ''' Copies every surface point except the last into a plan-type perimeter. For example, five
        ''' points (upper bound 4) give four nodes. The area is returned only when the dialog's
        ''' getVals is True, otherwise Nothing. A line without points gives an empty perimeter.
        ''' </summary>
        Public Shared Function AddProjectAreaPerimeter(ByRef s As SurfaceLine) As ProjectArea

        Dim p As New ProjectArea
        p.Name = "Project area"
        p.Type = ProjectArea.AreaType.plan


        If s.PT IsNot Nothing Then
            Dim n As Integer = s.PT.GetUpperBound(0)

            For i = 0 To n - 1
                Dim SN As New sNodeCl
                SN.x = s.PT(i).X
                SN.y = s.PT(i).Y
                p.Perimeter.PT.Add(SN)
            Next
        End If

        Dim setProj As New FRM_ProjectArea(p)
        If setProj.getVals Then
            Return p
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Builds an xyz-type area from map points (longitude into x, latitude into y) and from local
    ''' surface points. When the first and last map points match to 10 decimal places, the ring
    ''' counts as closed and OffSet becomes 1. That drops the repeated last map point and one more
    ''' local point. The local list always skips its last point.
    ''' </summary>
    Public Shared Function AddProjectAreaPerimeter(ByRef s As List(Of GMap.NET.PointLatLng), ByRef s2 As SurfaceLine) As ProjectArea

        Dim p As New ProjectArea
        p.Name = "Project area"
        p.Type = ProjectArea.AreaType.xyz

        Dim OffSet As Integer = 0

        If s.Count > 0 Then
            Dim n As Integer = s.Count - 1
            Dim nplaces = 10
            If Math.Round(s(0).Lat, nplaces) = Math.Round(s(n).Lat, nplaces) Then
                If Math.Round(s(0).Lng, nplaces) = Math.Round(s(n).Lng, nplaces) Then
                    OffSet = 1
                End If
            End If

            For i = 0 To n - OffSet
                Dim SN As New sNodeCl
                SN.x = s(i).Lng 'long
                SN.y = s(i).Lat 'lat
                p.Perimeter.PT_GLOBAL.Add(SN)
            Next
        End If

        If s2.PT IsNot Nothing Then
            Dim n As Integer = s2.PT.GetUpperBound(0)

            For i = 0 To n - 1 - OffSet
                Dim SN As New sNodeCl
                SN.x = s2.PT(i).X
                SN.y = s2.PT(i).Y
                p.Perimeter.PT.Add(SN)
            Next
        End If

        Dim setProj As New FRM_ProjectArea(p)
        If setProj.getVals Then
            Return p
        Else
            Return Nothing
        End If

    End Function


        ''' <summary>
        ''' Numbers the new cross section as the current section count plus one and appends that
        ''' number to the path name. The path type is PLAN unless ForceType is zero or more. Local
        ''' points skip the last one, while all map points are copied. s2 must be a list, since its
        ''' Count is read without a check. The section is added to GeoSections only when the
        ''' dialog's GetVals returns True.
        ''' </summary>
        Public Shared Sub AddCrossSection(ByRef s As SurfaceLine, ByRef g As Project3D_Deep, ByRef s2 As List(Of GMap.NET.PointLatLng), Optional ForceType As Integer = -1)
        Dim id As Integer = g.GeoSections.Count
        id += 1

        Dim p As New CrossSectionPlan(g.GetNextGeoSectionTag)
        p.Name = id
        If id > 0 Then

            p.Path.Name += " " + CStr(id)
        End If
        p.Path.Type = PathType.PLAN
        If ForceType >= 0 Then
            p.Path.Type = ForceType
        End If
        If s.PT IsNot Nothing Then
            Dim n As Integer = s.PT.GetUpperBound(0)

            For i = 0 To n - 1
                Dim SN As New sNodeCl
                SN.x = s.PT(i).X
                SN.y = s.PT(i).Y
                p.Path.PT.Add(SN)
            Next
        End If

        If s2.Count > 0 Then 'GLOBAL
            Dim n As Integer = s2.Count
            For i = 0 To n - 1
                Dim SN As New sNodeCl
                SN.x = s2(i).Lng
                SN.y = s2(i).Lat
                p.Path.PT_GLOBAL.Add(SN)
            Next
        End If

        p.Path.IsOpen = True

        Dim setWall As New FRM_CrossSectionPlan(p)

        If setWall.GetVals Then
            g.GeoSections.Add(p)
            p.Path.IsOpen = True
        End If

    End Sub

End Class
End Module
End Namespace
