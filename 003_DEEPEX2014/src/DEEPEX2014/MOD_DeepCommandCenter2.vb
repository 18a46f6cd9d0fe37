' Applies settings chosen by calculation commands to a design section and its walls.
' Apply_CalculationCommand maps a numeric command code to one setting. That setting lives in the
' per-stage staging data of wall 0 (Staging(0)), or of wall 1 (Staging(1)) when the section uses a
' right wall, or in the Water data. It covers one stage or every stage. The wall friction helpers
' reset or rewrite the friction settings held in each wall's MyWall. ApplyStatistical sets the
' statistical flag on one section and on the sections linked directly to it. Every method changes
' the passed objects in place and returns nothing.
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MODwater
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_Methodology
Imports DEEPEX2014.MODsettings_and_Loading


Namespace DEEPEX2014
Partial Module MOD_DeepCommandCenter
    Partial Public Class DeepCommandCenters


        ''' <summary>
        ''' nB is the command code and VALID is the on/off value for switch-type codes.
        ''' ValueParameterInteger carries the value for codes 37 and 38. MySIDE selects wall 0 (0),
        ''' wall 1 (1) or both (2). MyN1 is the stage used when ApplyToAllStagesB is False. A code
        ''' that matches no branch leaves the section unchanged.
        ''' </summary>
        Public Sub Apply_CalculationCommand(ByRef DS As MOD_DesignSectionClass.DesignSection, ByVal MyN1 As Integer, ByVal nB As Integer, _
        ByVal VALID As Boolean, ByVal MySIDE As Integer, ByVal ApplyToAllStagesB As Boolean, ByVal ApplyToAllWallsB As Boolean, _
        ByVal WallNumber As Integer, ByRef ValueParameterInteger As Integer)
            ' onethird is reused: it is the base 26 for the below-grade pressure codes, and for
            ' code 21 it is the last stage index. i_A1 holds a stage index for codes 21 to 25.
            ' stg# is a Double that holds the larger water value for code 35.
            Dim i_A1, onethird As Integer
            Dim stg#
            Dim s1 As Integer = MyN1
            Dim s2 As Integer = MyN1
            Dim MyN As Integer = MyN1


            ' With ApplyToAllStagesB, the loop covers stages 0 through GetNumberOfStages
            ' inclusive, so a return of 4 gives 5 passes. Otherwise s1 and s2 both equal MyN1 and
            ' the body runs once.
            If ApplyToAllStagesB = True Then
                s1 = 0
                s2 = DS.GetNumberOfStages
            End If

            For MyN = s1 To s2

                ' WALL ACTIVITIES
                If WallNumber = 0 Or ApplyToAllWallsB = True Then
                    ' Codes 33 and 34 toggle UseWallKaC and UseWallKpC on wall 0. They apply only
                    ' when WallNumber is 0 or all walls are requested, and they ignore MySIDE.
                    Select Case nB
                        Case 33
                            DS.Staging(0).S(MyN).UseWallKaC = VALID
                        Case 34
                            DS.Staging(0).S(MyN).UseWallKpC = VALID
                    End Select
                End If
                ' MySIDE 0 or 2 lets the following per-stage settings reach wall 0, and MySIDE 1
                ' skips them. Codes handled after this block reach wall 0 whatever MySIDE is: 20
                ' to 25, 32 and 35 to 37.
                If MySIDE = 0 Or MySIDE = 2 Then

                    ' And binds tighter than Or, so the test reads as 0 to 6, or 70, or 75. The
                    ' stored method number is not always the code. Code 4 stores 5 and code 5
                    ' stores 4, code 70 stores 8 and code 75 stores 9, and codes 0 to 3 and 6
                    ' store themselves.
                    If nB >= 0 And nB <= 6 Or nB = 70 Or nB = 75 Then ' 0=coulomb;1=rankine;2=log sprial;3=coulomb curved;4=updated Rankine;5=nonlinear coulomb multiwedge;6=updated rankine Bica Clayton 2002
                        Select Case nB
                            Case 0
                                DS.Staging(0).S(MyN).Drive_PressureMethod = 0
                            Case 1
                                DS.Staging(0).S(MyN).Drive_PressureMethod = 1
                            Case 2 ' 5 determined with revised logspiral method
                                DS.Staging(0).S(MyN).Drive_PressureMethod = 2
                            Case 3
                                DS.Staging(0).S(MyN).Drive_PressureMethod = 3
                            Case 4
                                DS.Staging(0).S(MyN).Drive_PressureMethod = 5
                            Case 5
                                DS.Staging(0).S(MyN).Drive_PressureMethod = 4
                            Case 6
                                DS.Staging(0).S(MyN).Drive_PressureMethod = 6
                            Case 70
                                DS.Staging(0).S(MyN).Drive_PressureMethod = 8
                            Case 75
                                DS.Staging(0).S(MyN).Drive_PressureMethod = 9

                        End Select
                    End If
                    ' Code 60 stores drive method 7 here, and code 81 further down stores 15.
                    ' These are the only other codes that write Drive_PressureMethod.
                    If nB = 60 Then DS.Staging(0).S(MyN).Drive_PressureMethod = 7
                    If nB = 7 Then DS.Staging(0).S(MyN).UseWallFRA = VALID
                    ' The resist codes are remapped. Code 8 stores 1, code 9 stores 0, and codes
                    ' 10 and 11 store 2 and 3. Codes 61 and 62 below add methods 4 and 5.
                    If nB >= 8 And nB <= 11 Then
                        Select Case nB
                            Case 8
                                DS.Staging(0).S(MyN).Resist_PressureMethod = 1
                            Case 9
                                DS.Staging(0).S(MyN).Resist_PressureMethod = 0
                            Case 10
                                DS.Staging(0).S(MyN).Resist_PressureMethod = 2
                            Case 11
                                DS.Staging(0).S(MyN).Resist_PressureMethod = 3
                        End Select
                    End If
                    If nB = 61 Then DS.Staging(0).S(MyN).Resist_PressureMethod = 4
                    If nB = 62 Then DS.Staging(0).S(MyN).Resist_PressureMethod = 5
                    If nB = 63 Then DS.Staging(0).S(MyN).ArchingSettingsNL.ConsiderArching = VALID
                    If nB = 64 Then DS.Staging(0).S(MyN).UseRowesMomentReduction = VALID
                    If nB = 73 Then DS.Staging(0).S(MyN).Drive_Use3D = VALID
                    If nB = 74 Then DS.Staging(0).S(MyN).RES_Use3D = VALID

                    If nB = 12 Then
                        DS.Staging(0).S(MyN).UseWallFRP = VALID

                        If VALID = False Then DS.Staging(0).S(MyN).RESIST_KP_EQUATION_DFR = 0 ' failure plane should revert to automatic if user is turning off wall friction on passive side.
                    End If
                    ' Water modes: codes 13 to 16 give modes 1 to 4, code 72 gives 5, code 76
                    ' gives 6 and code 88 gives 8.
                    If (nB >= 13 And nB <= 16) Or nB = 72 Or nB = 76 Or nB = 88 Then
                        Select Case nB
                            Case 13
                                DS.Water(0, MyN).Mode = 1
                            Case 14
                                DS.Water(0, MyN).Mode = 2
                            Case 15
                                DS.Water(0, MyN).Mode = 3
                            Case 16
                                DS.Water(0, MyN).Mode = 4
                            Case 72
                                DS.Water(0, MyN).Mode = 5
                            Case 76
                                DS.Water(0, MyN).Mode = 6
                            Case 88
                                DS.Water(0, MyN).Mode = 8
                        End Select
                        ' The mode goes into Water(0, stage) first. When a right wall exists and
                        ' GetNumberOfWalls is above 0, it is copied to Water(1, stage), so both
                        ' sides share it even when only wall 0 passed the MySIDE test.
                        If DS.UseRightWall = True And DS.GetNumberOfWalls > 0 Then
                            DS.Water(1, MyN).Mode = DS.Water(0, MyN).Mode
                        End If

                    End If
                    If nB = 77 Then DS.Staging(0).S(MyN).UseNetWaterForceMethod = VALID
                    If nB = 78 Then DS.Staging(0).S(MyN).EQ_UseAutoActiveSearchFX_EQ = VALID
                    If nB = 79 Then DS.Staging(0).S(MyN).EQ_MO_TO_ROCK = VALID
                    If nB = 80 Then DS.Staging(0).S(MyN).CALTRANS_Settings.UseCantileverDeflectionMethod = VALID
                    If nB = 81 Then DS.Staging(0).S(MyN).Drive_PressureMethod = 15
                    If nB = 82 Then DS.Staging(0).S(MyN).IncludeRTsoilRESM = VALID
                    If nB = 83 Then
                        DS.Staging(0).S(MyN).WallModelAsLaggingBetweenWalers = VALID
                    End If
                    ' Code 17 sets EQ_Use on wall 0. Under the same right-wall test it also sets
                    ' wall 1, so MySIDE 0 still reaches both walls for this code.
                    If nB = 17 Then
                        DS.Staging(0).S(MyN).EQ_Use = VALID
                        If DS.UseRightWall = True And DS.GetNumberOfWalls > 0 Then
                            DS.Staging(1).S(MyN).EQ_Use = VALID
                        End If
                    End If
                    If nB = 18 Then DS.Staging(0).S(MyN).AnalyzeSlopeStability = VALID
                    ' Code 19 sets a flag on the section, not on a stage, so the stage loop writes
                    ' the same value on every pass.
                    If nB = 19 Then DS.Auto_Redesign_Supports = VALID

                    ' Codes 26, 27 and 28 store 0, 2 and 1 in DriveType_PressuresBelowGrade, and
                    ' code 39 stores 3.
                    onethird = 26
                    If nB >= onethird And nB <= onethird + 2 Then
                        Select Case nB
                            Case onethird
                                DS.Staging(0).S(MyN).DriveType_PressuresBelowGrade = 0
                            Case onethird + 1
                                DS.Staging(0).S(MyN).DriveType_PressuresBelowGrade = 2
                            Case onethird + 2
                                DS.Staging(0).S(MyN).DriveType_PressuresBelowGrade = 1
                        End Select
                    End If
                    If nB = 39 Then DS.Staging(0).S(MyN).DriveType_PressuresBelowGrade = 3

                    ' Codes 29 and 30 share RESIST_KP_EQUATION_DFR. Turning code 29 on stores 1
                    ' and turning code 30 on stores 3. Turning either off stores 0, so applying 29
                    ' off after 30 on also clears the value set by 30.
                    If nB = 29 Then
                        If VALID = True Then
                            DS.Staging(0).S(MyN).RESIST_KP_EQUATION_DFR = 1
                        Else
                            DS.Staging(0).S(MyN).RESIST_KP_EQUATION_DFR = 0
                        End If
                    End If
                    If nB = 30 Then
                        If VALID = True Then
                            DS.Staging(0).S(MyN).RESIST_KP_EQUATION_DFR = 3
                        Else
                            DS.Staging(0).S(MyN).RESIST_KP_EQUATION_DFR = 0
                        End If
                    End If

                    If nB = 31 Then DS.Staging(0).S(MyN).Use_UserTiebackGEOFS = VALID

                    ' Code 38 takes its value from ValueParameterInteger instead of VALID, so the
                    ' caller must fill that argument for this code and for code 37.
                    If nB = 38 Then
                        DS.Staging(0).S(MyN).TiebackSTRmode = ValueParameterInteger
                    End If

                    ' Codes 50 to 53 store wall beam analysis types 0 to 3.
                    Select Case nB
                        Case 50 ' wall beam analysis type (pinned-pinned)
                            DS.Staging(0).S(MyN).WallBeamAnalysisType = 0
                        Case 51 ' cantilever
                            DS.Staging(0).S(MyN).WallBeamAnalysisType = 1
                        Case 52 ' fixed end
                            DS.Staging(0).S(MyN).WallBeamAnalysisType = 2
                        Case 53
                            DS.Staging(0).S(MyN).WallBeamAnalysisType = 3
                    End Select
                End If
                ' From here to the wall 1 block, codes act whatever MySIDE is. Code 20 writes
                ' Use_Toe_FS in the section's DEEP_RED.
                If nB = 20 Then DS.DEEP_RED.Use_Toe_FS = VALID

                ' Code 21 sets UseCost on every stage of wall 0, not only on MyN, and it repeats
                ' this on each pass of the outer loop. Each stage's value is copied to wall 1 when
                ' a right wall exists and GetNumberOfWalls is above 0.
                If nB = 21 Then
                    onethird = DS.GetNumberOfStages
                    For i_A1 = 0 To onethird
                        DS.Staging(0).S(i_A1).UseCost = VALID

                        If DS.UseRightWall = True And DS.GetNumberOfWalls > 0 Then
                            DS.Staging(1).S(i_A1).UseCost = DS.Staging(0).S(i_A1).UseCost
                        End If
                    Next

                End If

                ' Codes 22 to 25 act on DS.StageCur, not on the loop stage MyN, so
                ' ApplyToAllStagesB does not spread them to other stages.
                If nB = 22 Then
                    i_A1 = DS.StageCur
                    DS.Staging(0).S(i_A1).UseAutoSchedule = VALID
                    If DS.UseRightWall = True And DS.GetNumberOfWalls > 0 Then
                        DS.Staging(1).S(i_A1).UseAutoSchedule = DS.Staging(0).S(i_A1).UseAutoSchedule
                    End If
                End If


                If nB >= 23 And nB <= 25 Then
                    i_A1 = DS.StageCur
                    Select Case nB
                        Case 23
                            DS.Staging(0).S(i_A1).UndrainedAnalysis = UndrainedAnalysisCode.Drained
                        Case 24
                            DS.Staging(0).S(i_A1).UndrainedAnalysis = UndrainedAnalysisCode.UndrainedAll
                        Case 25
                            DS.Staging(0).S(i_A1).UndrainedAnalysis = UndrainedAnalysisCode.Soil
                    End Select
                    If DS.UseRightWall = True And DS.GetNumberOfWalls > 0 Then
                        DS.Staging(1).S(i_A1).UndrainedAnalysis = DS.Staging(0).S(i_A1).UndrainedAnalysis
                    End If
                    ' After a drained/undrained change, when IsCalculated is set, ResetCalculated
                    ' is called with wall 0's stage array, 0 and True.
                    If IsCalculated = True Then
                        ResetCalculated(DS.Staging(0).S, 0, True)
                    End If
                End If
                If nB = 32 Then DS.Staging(0).S(MyN).WedgeSettings.UseWedgeOptimization = VALID ' USE WEDGE METHOD
                If nB = 35 Then ' use liner option (also applies for ground water)
                    DS.Water(0, MyN).UseLining = VALID
                    ' For code 35, Zexc and Z are both raised to the larger of the two, and Type
                    ' is then set to 2. For example, Zexc 12 and Z 8 give 12 for both.
                    stg = Math.Max(DS.Water(0, MyN).Zexc, DS.Water(0, MyN).Z)
                    DS.Water(0, MyN).Zexc = stg
                    DS.Water(0, MyN).Z = stg
                    DS.Water(0, MyN).Type = 2
                End If
                If nB = 36 Then
                    DS.Staging(0).S(MyN).IncludeWallFrictionForClays = VALID
                End If
                If nB = 37 Then
                    DS.Staging(0).S(MyN).SlopeCharacterize = ValueParameterInteger
                End If

                ' The wall 1 block repeats the wall 0 logic against Staging(1) and runs only when
                ' UseRightWall is set. Inside it, codes 17 and 18 and the water codes differ from
                ' the wall 0 path.
                If DS.UseRightWall = True Then
                    ' WALL ACTIVITIES
                    If WallNumber = 0 Or ApplyToAllWallsB = True Then
                        ' In this block, codes 36 and 37 are also gated by WallNumber or
                        ' ApplyToAllWallsB. For wall 0, those two codes are applied without that
                        ' test.
                        Select Case nB
                            Case 33
                                DS.Staging(1).S(MyN).UseWallKaC = VALID

                            Case 34
                                DS.Staging(1).S(MyN).UseWallKpC = VALID

                            Case 36
                                DS.Staging(1).S(MyN).IncludeWallFrictionForClays = VALID

                            Case 37
                                DS.Staging(1).S(MyN).SlopeCharacterize = ValueParameterInteger

                        End Select
                    End If

                    ' MySIDE 1 or 2 selects wall 1 here. With MySIDE 0, wall 1's per-stage
                    ' settings change only through the copies made from wall 0 for code 17, the
                    ' water codes and codes 21 to 25.
                    If MySIDE = 1 Or MySIDE = 2 Then

                        If nB >= 0 And nB <= 6 Or nB = 70 Or nB = 75 Then ' 0=coulomb;1=rankine;2=log sprial;3=coulomb curved;4=updated Rankine;5=nonlinear coulomb multiwedge;6=updated rankine Bica Clayton 2002
                            Select Case nB
                                Case 0
                                    DS.Staging(1).S(MyN).Drive_PressureMethod = 0
                                Case 1
                                    DS.Staging(1).S(MyN).Drive_PressureMethod = 1
                                Case 2 ' 5 determined with revised logspiral method
                                    DS.Staging(1).S(MyN).Drive_PressureMethod = 2
                                Case 3
                                    DS.Staging(1).S(MyN).Drive_PressureMethod = 3
                                Case 4
                                    DS.Staging(1).S(MyN).Drive_PressureMethod = 5
                                Case 5
                                    DS.Staging(1).S(MyN).Drive_PressureMethod = 4
                                Case 6
                                    DS.Staging(1).S(MyN).Drive_PressureMethod = 6
                                Case 70
                                    DS.Staging(1).S(MyN).Drive_PressureMethod = 8

                                Case 75
                                    DS.Staging(1).S(MyN).Drive_PressureMethod = 9

                            End Select
                        End If
                        If nB = 60 Then DS.Staging(1).S(MyN).Drive_PressureMethod = 7
                        If nB = 7 Then DS.Staging(1).S(MyN).UseWallFRA = VALID
                        If nB >= 8 And nB <= 11 Then
                            Select Case nB
                                Case 8
                                    DS.Staging(1).S(MyN).Resist_PressureMethod = 1
                                Case 9
                                    DS.Staging(1).S(MyN).Resist_PressureMethod = 0
                                Case 10
                                    DS.Staging(1).S(MyN).Resist_PressureMethod = 2
                                Case 11
                                    DS.Staging(1).S(MyN).Resist_PressureMethod = 3
                            End Select
                        End If
                        If nB = 61 Then DS.Staging(1).S(MyN).Resist_PressureMethod = 4
                        If nB = 62 Then DS.Staging(1).S(MyN).Resist_PressureMethod = 5
                        If nB = 63 Then DS.Staging(1).S(MyN).ArchingSettingsNL.ConsiderArching = VALID
                        If nB = 64 Then DS.Staging(1).S(MyN).UseRowesMomentReduction = VALID
                        If nB = 73 Then DS.Staging(1).S(MyN).Drive_Use3D = VALID
                        If nB = 74 Then DS.Staging(1).S(MyN).RES_Use3D = VALID

                        If nB = 12 Then
                            DS.Staging(1).S(MyN).UseWallFRP = VALID

                            If VALID = False Then DS.Staging(1).S(MyN).RESIST_KP_EQUATION_DFR = 0 ' failure plane should revert to automatic if user is turning off wall friction on passive side.
                        End If

                        ' These water codes also write Water(0, stage) and then copy it to
                        ' Water(1, stage). Code 88 is not in this list.
                        If (nB >= 13 And nB <= 16) Or nB = 72 Or nB = 76 Then
                            Select Case nB
                                Case 13
                                    DS.Water(0, MyN).Mode = 1
                                Case 14
                                    DS.Water(0, MyN).Mode = 2
                                Case 15
                                    DS.Water(0, MyN).Mode = 3
                                Case 16
                                    DS.Water(0, MyN).Mode = 4
                                Case 72
                                    DS.Water(0, MyN).Mode = 5
                                Case 76
                                    DS.Water(0, MyN).Mode = 6
                            End Select

                            If DS.UseRightWall = True And DS.GetNumberOfWalls > 0 Then
                                DS.Water(1, MyN).Mode = DS.Water(0, MyN).Mode
                            End If

                        End If
                        If nB = 77 Then DS.Staging(1).S(MyN).UseNetWaterForceMethod = VALID
                        If nB = 78 Then DS.Staging(1).S(MyN).EQ_UseAutoActiveSearchFX_EQ = VALID
                        If nB = 79 Then DS.Staging(1).S(MyN).EQ_MO_TO_ROCK = VALID
                        If nB = 80 Then DS.Staging(1).S(MyN).CALTRANS_Settings.UseCantileverDeflectionMethod = VALID
                        If nB = 81 Then DS.Staging(1).S(MyN).Drive_PressureMethod = 15
                        If nB = 82 Then DS.Staging(1).S(MyN).IncludeRTsoilRESM = VALID

                        If nB = 83 Then
                            DS.Staging(1).S(MyN).WallModelAsLaggingBetweenWalers = VALID
                        End If

                        ' On this path, code 17 sets wall 1 only, while code 18 sets
                        ' AnalyzeSlopeStability on both walls for the stage.
                        If nB = 17 Then DS.Staging(1).S(MyN).EQ_Use = VALID
                        If nB = 18 Then
                            DS.Staging(1).S(MyN).AnalyzeSlopeStability = VALID
                            DS.Staging(0).S(MyN).AnalyzeSlopeStability = VALID
                        End If
                        ' Codes 19 and 20 write the same section-level flags as in the wall 0
                        ' path, so either side selection sets them.
                        If nB = 19 Then DS.Auto_Redesign_Supports = VALID ' "Auto Redesign Support Loading" "This action applies to all stages"

                        If nB = 20 Then DS.DEEP_RED.Use_Toe_FS = VALID

                        ' The below-grade codes 26 to 28 and code 39 use the same stored values as
                        ' for wall 0.
                        onethird = 26
                        If nB >= onethird And nB <= onethird + 2 Then
                            Select Case nB
                                Case onethird
                                    DS.Staging(1).S(MyN).DriveType_PressuresBelowGrade = 0
                                Case onethird + 1
                                    DS.Staging(1).S(MyN).DriveType_PressuresBelowGrade = 2
                                Case onethird + 2
                                    DS.Staging(1).S(MyN).DriveType_PressuresBelowGrade = 1
                            End Select
                        End If
                        If nB = 39 Then DS.Staging(1).S(MyN).DriveType_PressuresBelowGrade = 3

                        ' Codes 29 and 30 share one field here too, so turning either off resets
                        ' it to 0.
                        If nB = 29 Then
                            If VALID = True Then
                                DS.Staging(1).S(MyN).RESIST_KP_EQUATION_DFR = 1
                            Else
                                DS.Staging(1).S(MyN).RESIST_KP_EQUATION_DFR = 0
                            End If
                        End If
                        If nB = 30 Then
                            If VALID = True Then
                                DS.Staging(1).S(MyN).RESIST_KP_EQUATION_DFR = 3
                            Else
                                DS.Staging(1).S(MyN).RESIST_KP_EQUATION_DFR = 0
                            End If
                        End If


                        If nB = 31 Then DS.Staging(1).S(MyN).Use_UserTiebackGEOFS = VALID

                        If nB = 38 Then
                            DS.Staging(1).S(MyN).TiebackSTRmode = ValueParameterInteger
                        End If


                        Select Case nB
                            Case 50 ' wall beam analysis type (pinned-pinned)
                                DS.Staging(1).S(MyN).WallBeamAnalysisType = 0
                            Case 51 ' cantilever
                                DS.Staging(1).S(MyN).WallBeamAnalysisType = 1
                            Case 52 ' fixed end
                                DS.Staging(1).S(MyN).WallBeamAnalysisType = 2
                            Case 53
                                DS.Staging(1).S(MyN).WallBeamAnalysisType = 3
                        End Select
                    End If
                    If nB = 32 Then DS.Staging(1).S(MyN).WedgeSettings.UseWedgeOptimization = VALID ' USE WEDGE METHOD

                    ' Wall 1's Zexc and Z are first levelled to their larger value. If wall 0's
                    ' Zexc then differs from wall 1's Z, both are set to the larger. For example,
                    ' wall 0 Zexc 10 and wall 1 Z 14 give 14 to both.
                    If nB = 35 Then ' use liner option (also applies for ground water)
                        DS.Water(1, MyN).UseLining = VALID
                        stg = Math.Max(DS.Water(1, MyN).Zexc, DS.Water(1, MyN).Z)
                        DS.Water(1, MyN).Zexc = stg
                        DS.Water(1, MyN).Z = stg
                        DS.Water(1, MyN).Type = 2
                        If DS.Water(0, MyN).Zexc <> (DS.Water(1, MyN).Z) Then
                            stg = Math.Max(DS.Water(0, MyN).Zexc, DS.Water(1, MyN).Z)
                            DS.Water(0, MyN).Zexc = stg
                            DS.Water(1, MyN).Z = stg
                        End If
                    End If
                End If


                ' This and the next two blocks sit outside the UseRightWall test and write
                ' Staging(1) directly. When a right wall exists and GetNumberOfWalls is above 0,
                ' they copy the result back to Staging(0), the reverse of the copy direction used
                ' earlier.
                If nB = 21 Then
                    onethird = DS.GetNumberOfStages
                    For i_A1 = 0 To onethird
                        DS.Staging(1).S(i_A1).UseCost = VALID
                        If DS.UseRightWall = True And DS.GetNumberOfWalls > 0 Then
                            DS.Staging(0).S(i_A1).UseCost = DS.Staging(1).S(i_A1).UseCost
                        End If
                    Next

                End If

                If nB = 22 Then
                    i_A1 = DS.StageCur
                    DS.Staging(1).S(i_A1).UseAutoSchedule = VALID
                    If DS.UseRightWall = True And DS.GetNumberOfWalls > 0 Then
                        DS.Staging(0).S(i_A1).UseAutoSchedule = DS.Staging(1).S(i_A1).UseAutoSchedule
                    End If
                End If


                If nB >= 23 And nB <= 25 Then
                    i_A1 = DS.StageCur
                    Select Case nB
                        Case 23
                            DS.Staging(1).S(i_A1).UndrainedAnalysis = UndrainedAnalysisCode.Drained
                        Case 24
                            DS.Staging(1).S(i_A1).UndrainedAnalysis = UndrainedAnalysisCode.UndrainedAll
                        Case 25
                            DS.Staging(1).S(i_A1).UndrainedAnalysis = UndrainedAnalysisCode.Soil
                    End Select
                    If DS.UseRightWall = True And DS.GetNumberOfWalls > 0 Then
                        DS.Staging(0).S(i_A1).UndrainedAnalysis = DS.Staging(1).S(i_A1).UndrainedAnalysis
                    End If
                    ' As in the wall 0 block, ResetCalculated is given wall 0's stage array, 0 and
                    ' True.
                    If IsCalculated = True Then
                        ResetCalculated(DS.Staging(0).S, 0, True)
                    End If
                End If

            Next

        End Sub


        ''' <summary>
        ''' Walks wall indexes 0 through GetNumberOfWalls inclusive and sets DFrictionType to 0 on
        ''' each Staging entry's MyWall. The overload below does the same for a single WallInstance.
        ''' </summary>
        Sub Apply_WallFrictionToZero(ByRef DS As MOD_DesignSectionClass.DesignSection)

            For i As Integer = 0 To DS.GetNumberOfWalls
                DS.Staging(i).MyWall.DFrictionType = 0
            Next
        End Sub


        Sub Apply_WallFrictionToZero(ByRef MyW As MOD_WallTemplate.WallInstance)

            MyW.DFrictionType = 0
        End Sub

        ''' <summary>
        ''' Without OptCheckIfApplicable, every wall is processed. With it, only conventional
        ''' sections change, and then only walls where some stage uses Drive_PressureMethod 14. On
        ''' both paths, a wall whose DFrictionType is 0 keeps it, and any other wall gets type 1,
        ''' DFR_AP 0 and OptUseDifferentActiveDelta True.
        ''' </summary>
        Sub Apply_AASHTO17_GSBTW2_WallFriction(ByRef DS As MOD_DesignSectionClass.DesignSection, ByVal OptCheckIfApplicable As Boolean)

            If OptCheckIfApplicable = True Then
                If DS.UseConventional = True Then
                    For iw As Integer = 0 To DS.GetNumberOfWalls
                        Dim gwapplicable As Boolean = False
                        ' The stage search runs from 0 through GetNumberOfStages and stops at the
                        ' first stage using method 14.
                        For iST As Integer = 0 To DS.GetNumberOfStages
                            If DS.Staging(iw).S(iST).Drive_PressureMethod = 14 Then
                                gwapplicable = True
                                Exit For
                            End If
                        Next
                        If DS.Staging(iw).MyWall.DFrictionType > 0 And gwapplicable = True Then
                            DS.Staging(iw).MyWall.DFrictionType = 1
                            DS.Staging(iw).MyWall.DFR_AP = 0.0#
                            DS.Staging(iw).MyWall.OptUseDifferentActiveDelta = True
                        End If
                    Next
                End If
            Else
                ' Here no method check is made, so every wall with a nonzero DFrictionType is
                ' rewritten.
                For iw As Integer = 0 To DS.GetNumberOfWalls
                    If DS.Staging(iw).MyWall.DFrictionType > 0 Then
                        DS.Staging(iw).MyWall.DFrictionType = 1
                        DS.Staging(iw).MyWall.DFR_AP = 0.0#
                        DS.Staging(iw).MyWall.OptUseDifferentActiveDelta = True
                    End If
                Next
            End If


        End Sub

        ''' <summary>
        ''' Sets STAT_Use on DS(nDES) and on each other section whose LinkToDesignSection is True
        ''' and whose LinkIndex equals nDES. Links are followed one level only. For example, if
        ''' DS(2) links to 0 and DS(3) links to 2, a call with nDES 0 changes sections 0 and 2 but
        ''' not 3. nDES must be a valid index into DS.
        ''' </summary>
        Sub ApplyStatistical(ByVal nDES As Integer, ByRef DS() As DesignSection, ByVal VAL As Boolean)
            DS(nDES).STAT_Use = VAL
            For i As Integer = 0 To DS.GetUpperBound(0)
                If i <> nDES Then
                    If DS(i).LinkToDesignSection = True Then
                        If DS(i).LinkIndex = nDES Then DS(i).STAT_Use = VAL
                    End If
                End If
            Next
        End Sub
    End Class
End Module

End Namespace
