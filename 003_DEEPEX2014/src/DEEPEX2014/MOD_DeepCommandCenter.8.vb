' Turns numeric command codes from a voice command result into calculation settings on
' DesignSection objects and their per-wall, per-stage Stage records. HandleCalculationMethods
' chooses the stage range and wall selector, and Apply_CalculationMethod sends each code to the
' setter for its family. Most setters come in pairs: a section-level overload walks
' Staging(wall).S(stage) over an inclusive stage range, and a stage-level overload maps the code
' to a stored value. The array-taking entry points find the parent section, may widen the stage
' range, apply the value, reset the section, then repeat this for linked sections.
Imports DEEPEX2014.MOD_DesignSections
Imports DEEPEX2014.CIV_CORE

Namespace DEEPEX2014
Partial Module MOD_DeepCommandCenter

    Partial Public Class DeepCommandCenters

        ''' <summary>
        ''' Applies every code in MyVC.MyReasonActs, in list order, to the single section
        ''' DS(DSindex). MyN is the one stage to change unless the list holds -10. A later code in
        ''' the list overwrites a field that an earlier code set when both target the same setting.
        ''' </summary>
        Public Sub HandleCalculationMethods(ByRef MyVC As MOD_DeepSpeech.MyVoiceCommandActionResult, ByRef DS() As DesignSection, ByRef DSindex As Integer, ByRef MyN As Integer)

            ' An empty list means there is nothing to apply, so the section is left untouched.
            If MyVC.MyReasonActs.Count = 0 Then Exit Sub

            Dim MyIndex As Integer = 0
            ' Wall selector: 0 targets the left or only wall. -1 lets the setters below cover both
            ' walls when the section has a right wall.
            If DS(DSindex).UseRightWall Then MyIndex = -1
            Dim N1 As Integer = MyN
            Dim N2 As Integer = MyN

            ' -10 acts as an all-stages flag, and the range becomes 0 through GetNumberOfStages()
            ' inclusive. The -10 entry is still passed on in the loop, but no Select Case branch
            ' matches it, so it sets nothing by itself.
            If MyVC.MyReasonActs.Contains(-10) Then
                N1 = 0
                N2 = DS(DSindex).GetNumberOfStages()
            End If

            ' Every code is applied with the same stage range and wall selector.
            For i = 0 To MyVC.MyReasonActs.Count - 1
                Apply_CalculationMethod(MyVC.MyReasonActs(i), DS(DSindex), MyIndex, N1, N2)
            Next

        End Sub

        ''' <summary>
        ''' Routes one code to its family's setter: 900-902 analysis mode, the listed 1000-1083
        ''' codes driving pressure, 1008-1011 and 1061-1062 resisting pressure, 1100-1103 wall LEM,
        ''' 11-13 water mode. Two presets, 1504 and 1505, set several families at once. Codes with
        ''' no matching Case do nothing. Analysis mode and water mode ignore Windex.
        ''' </summary>
        Public Sub Apply_CalculationMethod(ByRef MyChoice As Integer, ByRef DS As DesignSection, ByRef Windex As Integer, ByRef MyN1 As Integer, ByRef MyN2 As Integer)

            Select Case MyChoice
                Case 900, 901, 902
                    Apply_AnalysisMode(DS, MyChoice)
                Case 1000
                    Apply_DrivingPressureMethods(DS, MyChoice, MyN1, MyN2, Windex)
                Case 1001
                    Apply_DrivingPressureMethods(DS, MyChoice, MyN1, MyN2, Windex)
                Case 1002
                    Apply_DrivingPressureMethods(DS, MyChoice, MyN1, MyN2, Windex)
                Case 1003
                    Apply_DrivingPressureMethods(DS, MyChoice, MyN1, MyN2, Windex)
                Case 1005, 1004
                    Apply_DrivingPressureMethods(DS, MyChoice, MyN1, MyN2, Windex)
                Case 1006, 1012
                    Apply_DrivingPressureMethods(DS, MyChoice, MyN1, MyN2, Windex)
                Case 1013
                    Apply_DrivingPressureMethods(DS, MyChoice, MyN1, MyN2, Windex)
                Case 1060, 1075, 1078, 1079, 1080, 1081, 1082, 1083
                    Apply_DrivingPressureMethods(DS, MyChoice, MyN1, MyN2, Windex)
                Case 1008, 1009, 1010, 1011, 1061, 1062
                    Apply_ResistingPressureMethods(DS, MyChoice, MyN1, MyN2, Windex)
                Case 1100
                    Apply_WallAnalysisLEMmethod(DS, MyChoice, MyN1, MyN2, Windex)
                Case 1101
                    Apply_WallAnalysisLEMmethod(DS, MyChoice, MyN1, MyN2, Windex)
                Case 1102
                    Apply_WallAnalysisLEMmethod(DS, MyChoice, MyN1, MyN2, Windex)
                Case 1103
                    Apply_WallAnalysisLEMmethod(DS, MyChoice, MyN1, MyN2, Windex)
                ' Water codes are passed without Windex because ApplyWaterAnalysisMethod updates
                ' every wall from 0 to GetNumberOfWalls() over the stage range.
                Case 11
                    ApplyWaterAnalysisMethod(DS, MyChoice, MyN1, MyN2)
                Case 12
                    ApplyWaterAnalysisMethod(DS, MyChoice, MyN1, MyN2)
                Case 13
                    ApplyWaterAnalysisMethod(DS, MyChoice, MyN1, MyN2)
                ' Preset 1504 passes fixed codes instead of MyChoice. Code 1079 gives
                ' Drive_PressureMethod 11 on the selected walls, and 1063 gives
                ' Resist_PressureMethod 3 with Resist_KpDIV 1.5. The LEM method and wall friction
                ' are then set.
                Case 1504 'Preset_ObservationalMethod
                    Apply_DrivingPressureMethods(DS, 1079, MyN1, MyN2, Windex)
                    Apply_ResistingPressureMethods(DS, 1063, MyN1, MyN2, Windex)
                    Apply_WallAnalysisLEMmethod(DS, 1104, MyN1, MyN2, Windex)
                    Apply_WallFrictionToZero(DS)
                ' Preset 1505 sets Drive_PressureMethod 15 (code 1081) and LEM code 1103 on the
                ' selected walls. It then passes -1 to the next three setters, so min driving
                ' pressure type 7, negative moment 20 and the passive delta cap 25 reach every
                ' wall whatever Windex is.
                Case 1505 'Preset_EuroCode
                    Apply_DrivingPressureMethods(DS, 1081, MyN1, MyN2, Windex)
                    Apply_WallAnalysisLEMmethod(DS, 1103, MyN1, MyN2, Windex)
                    Apply_MinDrivingPressureMethod(DS, 7, MyN1, MyN2, -1)
                    Apply_NegativeMomentPercent(DS, 20, MyN1, MyN2, -1)
                    Apply_MaxPassiveDeltaPercent(DS, 25, MyN1, MyN2, -1)

                    ' These two settings ignore the stage range. The surcharge option is
                    ' section-wide, and Apply_mElastic writes mElasticLoads = 2 on every wall and
                    ' every stage.
                    DS.OptUseDistributionSurchargeApproachLEM = 0
                    Apply_mElastic(DS, 2)

            End Select

        End Sub

        ''' <summary>
        ''' Overload without a wall selector: it runs the full dispatch for wall 0, then again for
        ''' wall 1 only when UseRightWall is set. In that case presets run twice, and their -1 steps
        ''' write the same values both times.
        ''' </summary>
        Public Sub Apply_CalculationMethod(ByRef MyChoice As Integer, ByRef DS As DesignSection, ByRef MyN1 As Integer, ByRef MyN2 As Integer)

            Apply_CalculationMethod(MyChoice, DS, 0, MyN1, MyN2)
            If DS.UseRightWall Then Apply_CalculationMethod(MyChoice, DS, 1, MyN1, MyN2)

        End Sub

        ''' <summary>
        ''' Applies the mode code to every section from index 0 to the array's upper bound.
        ''' </summary>
        Public Sub Apply_AnalysisMode(ByRef DS() As DesignSection, ByRef MyChoice As Integer) 'InputVERBS = 900
            For i = 0 To DS.GetUpperBound(0)
                Apply_AnalysisMode(DS(i), MyChoice)
            Next
        End Sub
        ''' <summary>
        ''' 900 selects conventional analysis alone, 901 springs alone, and 902 both; all three
        ''' clear UseFE. Any other code leaves all three flags as they were.
        ''' </summary>
        Public Sub Apply_AnalysisMode(ByRef DS As DesignSection, ByRef MyChoice As Integer) 'InputVERBS = 900

            Select Case MyChoice
                Case 900
                    DS.UseConventional = True
                    DS.UseSprings = False
                    DS.UseFE = False
                Case 901
                    DS.UseConventional = False
                    DS.UseSprings = True
                    DS.UseFE = False
                Case 902
                    DS.UseConventional = True
                    DS.UseSprings = True
                    DS.UseFE = False
            End Select
        End Sub

        ''' <summary>
        ''' Sets Drive_PressureMethod on stages MyN1 through MyN2 inclusive; if MyN1 &gt; MyN2, no
        ''' stage changes. Windex 0 or -1 covers wall 0. The other walls are covered by the
        ''' UseRightWall branch below.
        ''' </summary>
        Public Sub Apply_DrivingPressureMethods(ByRef DS As DesignSection, ByRef MyChoice As Integer, ByRef MyN1 As Integer, ByRef MyN2 As Integer, ByRef Windex As Integer)
            'NOTE: Windex: 0 = left or gravity wall; -1 is both left and right
            'NOTE: if Windex = -1 then Disturbing on both walls 

            If Windex = 0 Or Windex = -1 Then
                For iST = MyN1 To MyN2
                    Apply_DrivingPressureMethods(DS.Staging(0).S(iST), MyChoice)
                Next
            End If
            ' Right-wall branches run only when UseRightWall is set. Inside, -1 or 1 covers wall
            ' 1, and a value above 1 addresses Staging(Windex) directly.
            If DS.UseRightWall Then
                If Windex = 1 Or Windex = -1 Then
                    For iST = MyN1 To MyN2
                        Apply_DrivingPressureMethods(DS.Staging(1).S(iST), MyChoice)
                    Next
                End If
                If Windex > 1 Then
                    For iST = MyN1 To MyN2
                        Apply_DrivingPressureMethods(DS.Staging(Windex).S(iST), MyChoice)
                    Next
                End If
            End If

            ' For codes 1002, 1003, 1006 and 1060, stages with no supports are put back to code
            ' 1000, which is Drive_PressureMethod 0. Example: with MyN1 = 0, MyN2 = 2 and supports
            ' only at stage 2, code 1002 leaves method 2 on stage 2 and method 0 on stages 0 and
            ' 1.
            If MyChoice = 1002 Or MyChoice = 1006 Or MyChoice = 1003 Or MyChoice = 1060 Then
                If Windex < 0 Then
                    ' With a negative selector, the reset visits every wall from 0 to
                    ' GetNumberOfWalls(), and the support list is queried with wall index 0 for
                    ' each of them.
                    For iW = 0 To DS.GetNumberOfWalls()
                        For iST = MyN1 To MyN2
                            If DS.ListOfSupportsAtWall(0, iST, False, False).Count = 0 Then Apply_DrivingPressureMethods(DS.Staging(iW).S(iST), 1000)
                        Next
                    Next
                Else
                    ' Otherwise only Staging(Windex) is reset, using the same support test.
                    For iST = MyN1 To MyN2
                        If DS.ListOfSupportsAtWall(0, iST, False, False).Count = 0 Then Apply_DrivingPressureMethods(DS.Staging(Windex).S(iST), 1000)
                    Next
                End If
            End If

        End Sub

        ''' <summary>
        ''' Maps a driving code to the stored method number. The numbering is not in order: 1004
        ''' gives 5 while 1005 gives 4, 1012 gives 14 and 1013 gives 18. Example: 1080 stores 13.
        ''' </summary>
        Public Sub Apply_DrivingPressureMethods(ByRef ST As Stage, ByRef MyChoice As Integer)
            Select Case MyChoice
                Case 1000
                    ST.Drive_PressureMethod = 0
                Case 1001
                    ST.Drive_PressureMethod = 1
                Case 1002
                    ST.Drive_PressureMethod = 2
                Case 1003
                    ST.Drive_PressureMethod = 3
                Case 1004
                    ST.Drive_PressureMethod = 5
                Case 1005
                    ST.Drive_PressureMethod = 4
                Case 1006
                    ST.Drive_PressureMethod = 6
                Case 1012
                    ST.Drive_PressureMethod = 14
                Case 1070
                    ST.Drive_PressureMethod = 8
                Case 1075
                    ST.Drive_PressureMethod = 9
                Case 1060
                    ST.Drive_PressureMethod = 7
                Case 1078
                    ST.Drive_PressureMethod = 10
                Case 1079
                    ST.Drive_PressureMethod = 11
                Case 1080
                    ST.Drive_PressureMethod = 13
                Case 1081
                    ST.Drive_PressureMethod = 15
                Case 1082
                    ST.Drive_PressureMethod = 16
                Case 1083
                    ST.Drive_PressureMethod = 17
                Case 1013
                    ST.Drive_PressureMethod = 18
                ' These codes match but assign nothing, so the stage keeps the method it had. The
                ' same holds for codes outside every Case.
                Case 1007
                Case 1008
                Case 1009
                Case 1010
                Case 1011


                Case 1071
                Case 1072
                Case 1073
                Case 1074
                Case 1076
                Case 1077
            End Select

        End Sub
        ''' <summary>
        ''' Sets MinPressureOpts.Type over the stage range. -1 covers every wall from 0 to
        ''' GetNumberOfWalls() without checking UseRightWall. 0 covers the left wall. 1 or more
        ''' reaches Staging(Windex) only when UseRightWall is set.
        ''' </summary>
        Public Sub Apply_MinDrivingPressureMethod(ByRef DS As DesignSection, ByRef MyChoice As Integer, ByRef MyN1 As Integer, ByRef MyN2 As Integer, ByRef Windex As Integer)

            If Windex = -1 Then
                For iW = 0 To DS.GetNumberOfWalls()
                    For iST = MyN1 To MyN2
                        Apply_MinDrivingPressureMethod(DS.Staging(iW).S(iST), MyChoice)
                    Next
                Next
            Else
                If Windex = 0 Or Windex = -1 Then
                    For iST = MyN1 To MyN2
                        Apply_MinDrivingPressureMethod(DS.Staging(0).S(iST), MyChoice)
                    Next
                End If
                If DS.UseRightWall Then
                    If Windex >= 1 Or Windex = -1 Then
                        For iST = MyN1 To MyN2
                            Apply_MinDrivingPressureMethod(DS.Staging(Windex).S(iST), MyChoice)
                        Next
                    End If
                End If
            End If

        End Sub
        ''' <summary>
        ''' The code is stored as the type unchanged, with no mapping, so the caller passes the
        ''' final type value (the 1505 preset uses 7).
        ''' </summary>
        Public Sub Apply_MinDrivingPressureMethod(ByRef ST As Stage, ByRef MyChoice As Integer)
            ST.MinPressureOpts.Type = MyChoice
        End Sub

        ''' <summary>
        ''' Writes NegPercent to WallBeam_NegativeMomentPercent on each selected stage, using the
        ''' same wall selection rules as Apply_MinDrivingPressureMethod. NegPercent is taken ByVal,
        ''' so a literal such as 20 can be passed.
        ''' </summary>
        Public Sub Apply_NegativeMomentPercent(ByRef DS As DesignSection, ByVal NegPercent As Double, ByRef MyN1 As Integer, ByRef MyN2 As Integer, ByRef Windex As Integer)

            If Windex = -1 Then
                For iW = 0 To DS.GetNumberOfWalls()
                    For iST = MyN1 To MyN2
                        DS.Staging(iW).S(iST).WallBeam_NegativeMomentPercent = NegPercent
                    Next
                Next
            Else
                If Windex = 0 Or Windex = -1 Then
                    For iST = MyN1 To MyN2
                        DS.Staging(0).S(iST).WallBeam_NegativeMomentPercent = NegPercent
                    Next
                End If
                If DS.UseRightWall Then
                    If Windex >= 1 Or Windex = -1 Then
                        For iST = MyN1 To MyN2
                            DS.Staging(Windex).S(iST).WallBeam_NegativeMomentPercent = NegPercent
                        Next
                    End If
                End If
            End If

        End Sub

        ''' <summary>
        ''' Caps the wall-level DFRP, which lives on MyWall rather than on a stage, at MaxPercent.
        ''' Math.Min can only lower it. Example: DFRP 40 with MaxPercent 25 becomes 25, while DFRP
        ''' 10 stays 10.
        ''' </summary>
        Public Sub Apply_MaxPassiveDeltaPercent(ByRef DS As DesignSection, ByVal MaxPercent As Double, ByRef MyN1 As Integer, ByRef MyN2 As Integer, ByRef Windex As Integer)

            If Windex = -1 Then
                For iW = 0 To DS.GetNumberOfWalls()
                    For iST = MyN1 To MyN2
                        ' Repeating the Min for each stage gives the same value as a single pass.
                        ' The stage range matters only in that an empty range (MyN1 > MyN2) leaves
                        ' DFRP unchanged.
                        DS.Staging(iW).MyWall.DFRP = Math.Min(DS.Staging(iW).MyWall.DFRP, MaxPercent)
                    Next
                Next
            Else
                If Windex = 0 Or Windex = -1 Then
                    For iST = MyN1 To MyN2
                        DS.Staging(0).MyWall.DFRP = Math.Min(DS.Staging(0).MyWall.DFRP, MaxPercent)
                    Next
                End If
                If DS.UseRightWall Then
                    If Windex >= 1 Or Windex = -1 Then
                        For iST = MyN1 To MyN2
                            DS.Staging(Windex).MyWall.DFRP = Math.Min(DS.Staging(Windex).MyWall.DFRP, MaxPercent)
                        Next
                    End If
                End If
            End If

        End Sub

        ''' <summary>
        ''' Sets mElasticLoads on every wall and every stage from 0 to GetNumberOfStages(), with no
        ''' stage range or wall selector.
        ''' </summary>
        Public Sub Apply_mElastic(ByRef DS As DesignSection, ByRef m As Double)
            For iW = 0 To DS.GetNumberOfWalls()
                For iST = 0 To DS.GetNumberOfStages()
                    DS.Staging(iW).S(iST).mElasticLoads = m
                Next
            Next

        End Sub

        ''' <summary>
        ''' Sets Resist_PressureMethod on stages MyN1 through MyN2 for wall 0 when Windex is 0 or
        ''' -1. It sets wall 1 when Windex is 1 or -1 and UseRightWall is set. Only walls 0 and 1
        ''' are addressed, and there is no stage-support reset like the one in the driving setter.
        ''' </summary>
        Public Sub Apply_ResistingPressureMethods(ByRef DS As DesignSection, ByRef MyChoice As Integer, ByRef MyN1 As Integer, ByRef MyN2 As Integer, ByRef Windex As Integer)
            'NOTE: if Windex = -1 then Disturbing walls will be both left and right

            If Windex = 0 Or Windex = -1 Then
                For iST = MyN1 To MyN2
                    Apply_ResistingPressureMethods(DS.Staging(0).S(iST), MyChoice)
                Next
            End If

            If DS.UseRightWall Then
                If Windex = 1 Or Windex = -1 Then
                    For iST = MyN1 To MyN2
                        Apply_ResistingPressureMethods(DS.Staging(1).S(iST), MyChoice)
                    Next
                End If
            End If

        End Sub
        ''' <summary>
        ''' Maps resisting codes to method numbers: 1009 gives 0, 1008 gives 1, 1010 gives 2, 1011
        ''' gives 3, 1061 gives 4 and 1062 gives 5. Unmatched codes leave the stage unchanged.
        ''' </summary>
        Public Sub Apply_ResistingPressureMethods(ByRef ST As Stage, ByRef MyChoice As Integer)
            Select Case MyChoice
                Case 1009
                    ST.Resist_PressureMethod = 0
                Case 1010
                    ST.Resist_PressureMethod = 2
                Case 1008
                    ST.Resist_PressureMethod = 1
                Case 1011
                    ST.Resist_PressureMethod = 3
                Case 1062
                    ST.Resist_PressureMethod = 5
                Case 1061
                    ST.Resist_PressureMethod = 4
                ' 1063 is the only code here that writes Resist_KpDIV, so a later resisting code
                ' changes the method but leaves the 1.5 divisor in place.
                Case 1063
                    ST.Resist_PressureMethod = 3 ' Apply LEM with Kp/1.5 method the recommended one for observational method
                    ST.Resist_KpDIV = 1.5

            End Select
        End Sub

        ''' <summary>
        ''' Applies the water mode to every wall from 0 to GetNumberOfWalls(), with no wall
        ''' selector.
        ''' </summary>
        Public Sub ApplyWaterAnalysisMethod(ByRef DS As DesignSection, ByRef MyChoice As Integer, ByRef MyN1 As Integer, ByRef MyN2 As Integer)
            For iW = 0 To DS.GetNumberOfWalls()
                ApplyWaterAnalysisMethod(DS.Staging(iW).S, MyChoice, MyN1, MyN2)
            Next

        End Sub

        ''' <summary>
        ''' Walks stages MyN1 through MyN2 inclusive of one wall's stage list.
        ''' </summary>
        Public Sub ApplyWaterAnalysisMethod(ByRef S As List(Of Stage), ByRef MyChoice As Integer, ByRef MyN1 As Integer, ByRef MyN2 As Integer)
            For iST = MyN1 To MyN2
                ApplyWaterAnalysisMethod(S(iST).Water, MyChoice)
            Next

        End Sub

        ''' <summary>
        ''' 11 sets Drained, 12 Inter_Hydrostatic and 13 UnDrained; other codes leave Mode as it
        ''' was.
        ''' </summary>
        Public Sub ApplyWaterAnalysisMethod(ByRef W As MODwater.GroundWaterStageData, ByRef MyChoice As Integer)
            Select Case MyChoice
                Case 11
                    W.Mode = MODwater.HydrostaticMode.Drained
                Case 12
                    W.Mode = MODwater.HydrostaticMode.Inter_Hydrostatic
                Case 13
                    W.Mode = MODwater.HydrostaticMode.UnDrained
            End Select

        End Sub



        ''' <summary>
        ''' Sets the tidal flag on the parent of DS(DSindex) and on each section linked to DSindex,
        ''' calling ResetCalculatedDesignSection after each one is changed. The flooding, bearing
        ''' capacity, gravity wall and MSE entry points below follow the same flow.
        ''' </summary>
        Public Sub ApplyWaterTidalConditions(ByRef DS() As DesignSection, ByRef DSindex As Integer, ByRef MyChoice As Boolean, ByRef iST As Integer, OptAskApplyToAllStages As Boolean)

            ' The stage range starts as the single stage iST.
            Dim IN1 As Integer = iST
            Dim IN2 As Integer = iST
            ' Changes go to the section that GetMyDSparent returns for DSindex, which need not be
            ' DS(DSindex) itself.
            Dim iDS As Integer = GetMyDSparent(DS, DSindex)

            Dim NST As Integer = DS(iDS).GetNumberOfStages
            ' With the option on and at least one stage, IN1 and IN2 are handed to
            ' AskApplyToAllStages before use, so the range they hold afterwards is what the loops
            ' cover. With NST = 0 the range stays iST to iST.
            If OptAskApplyToAllStages And NST > 0 Then AskApplyToAllStages(OptAskApplyToAllStages, False, iST, IN1, IN2, NST)

            ApplyWaterTidalConditions(DS(iDS), MyChoice, IN1, IN2)
            ResetCalculatedDesignSection(DS(iDS), False)

            ' A linked section is one with LinkToDesignSection set and LinkIndex equal to DSindex
            ' as passed in. The parent is skipped by index, so it is not updated twice.
            For iCK = 0 To DS.GetUpperBound(0)
                If iCK <> iDS Then
                    If DS(iCK).LinkToDesignSection Then
                        If DS(iCK).LinkIndex = DSindex Then
                            ApplyWaterTidalConditions(DS(iCK), MyChoice, IN1, IN2)
                            ResetCalculatedDesignSection(DS(iCK), False)
                        End If
                    End If
                End If
            Next

        End Sub
        ''' <summary>
        ''' Sets Water.IsTidal on every wall for stages MyN1 through MyN2 inclusive.
        ''' </summary>
        Public Sub ApplyWaterTidalConditions(ByRef DS As DesignSection, ByRef MyChoice As Boolean, ByRef MyN1 As Integer, ByRef MyN2 As Integer)

            For iST = MyN1 To MyN2
                For iW = 0 To DS.GetNumberOfWalls()
                    DS.Staging(iW).S(iST).Water.IsTidal = MyChoice
                Next
            Next

        End Sub


        ''' <summary>
        ''' Same parent, stage-range and linked-section flow as ApplyWaterTidalConditions, applied
        ''' to the wave flooding flag.
        ''' </summary>
        Public Sub ApplyWaveFloodingConditions(ByRef DS() As DesignSection, ByRef DSindex As Integer, ByRef MyChoice As Boolean, ByRef iST As Integer, OptAskApplyToAllStages As Boolean)

            Dim IN1 As Integer = iST
            Dim IN2 As Integer = iST
            Dim iDS As Integer = GetMyDSparent(DS, DSindex)

            Dim NST As Integer = DS(iDS).GetNumberOfStages
            If OptAskApplyToAllStages And NST > 0 Then AskApplyToAllStages(OptAskApplyToAllStages, False, iST, IN1, IN2, NST)

            ApplyWaveFloodingConditions(DS(iDS), MyChoice, IN1, IN2)
            ResetCalculatedDesignSection(DS(iDS), False)

            For iCK = 0 To DS.GetUpperBound(0)
                If iCK <> iDS Then
                    If DS(iCK).LinkToDesignSection Then
                        If DS(iCK).LinkIndex = DSindex Then
                            ApplyWaveFloodingConditions(DS(iCK), MyChoice, IN1, IN2)
                            ResetCalculatedDesignSection(DS(iCK), False)
                        End If
                    End If
                End If
            Next

        End Sub
        ''' <summary>
        ''' Sets Water.WavesAreFloodLoads on every wall for the stage range.
        ''' </summary>
        Public Sub ApplyWaveFloodingConditions(ByRef DS As DesignSection, ByRef MyChoice As Boolean, ByRef MyN1 As Integer, ByRef MyN2 As Integer)

            For iST = MyN1 To MyN2
                For iW = 0 To DS.GetNumberOfWalls()
                    DS.Staging(iW).S(iST).Water.WavesAreFloodLoads = MyChoice
                Next
            Next

        End Sub

        ''' <summary>
        ''' Same flow as the tidal entry point, applied to the water-flow flooding flag.
        ''' </summary>
        Public Sub ApplyFlowFloodingConditions(ByRef DS() As DesignSection, ByRef DSindex As Integer, ByRef MyChoice As Boolean, ByRef iST As Integer, OptAskApplyToAllStages As Boolean)

            Dim IN1 As Integer = iST
            Dim IN2 As Integer = iST
            Dim iDS As Integer = GetMyDSparent(DS, DSindex)

            Dim NST As Integer = DS(iDS).GetNumberOfStages
            If OptAskApplyToAllStages And NST > 0 Then AskApplyToAllStages(OptAskApplyToAllStages, False, iST, IN1, IN2, NST)

            ApplyFlowFloodingConditions(DS(iDS), MyChoice, IN1, IN2)
            ResetCalculatedDesignSection(DS(iDS), False)

            For iCK = 0 To DS.GetUpperBound(0)
                If iCK <> iDS Then
                    If DS(iCK).LinkToDesignSection Then
                        If DS(iCK).LinkIndex = DSindex Then
                            ApplyFlowFloodingConditions(DS(iCK), MyChoice, IN1, IN2)
                            ResetCalculatedDesignSection(DS(iCK), False)
                        End If
                    End If
                End If
            Next

        End Sub
        ''' <summary>
        ''' Sets Water.WaterFlowAreFloodLoads on every wall for the stage range.
        ''' </summary>
        Public Sub ApplyFlowFloodingConditions(ByRef DS As DesignSection, ByRef MyChoice As Boolean, ByRef MyN1 As Integer, ByRef MyN2 As Integer)

            For iST = MyN1 To MyN2
                For iW = 0 To DS.GetNumberOfWalls()
                    DS.Staging(iW).S(iST).Water.WaterFlowAreFloodLoads = MyChoice
                Next
            Next

        End Sub


        ''' <summary>
        ''' Same flow as the tidal entry point, storing the bearing capacity equation number
        ''' MyChoice unchanged.
        ''' </summary>
        Public Sub ApplyBearingCapEquation(ByRef DS() As DesignSection, ByRef DSindex As Integer, ByRef MyChoice As Integer, ByRef iST As Integer, OptAskApplyToAllStages As Boolean)

            Dim IN1 As Integer = iST
            Dim IN2 As Integer = iST
            Dim iDS As Integer = GetMyDSparent(DS, DSindex)

            Dim NST As Integer = DS(iDS).GetNumberOfStages
            If OptAskApplyToAllStages And NST > 0 Then AskApplyToAllStages(OptAskApplyToAllStages, False, iST, IN1, IN2, NST)

            ApplyBearingCapEquation(DS(iDS), MyChoice, IN1, IN2)
            ResetCalculatedDesignSection(DS(iDS), False)

            For iCK = 0 To DS.GetUpperBound(0)
                If iCK <> iDS Then
                    If DS(iCK).LinkToDesignSection Then
                        If DS(iCK).LinkIndex = DSindex Then
                            ApplyBearingCapEquation(DS(iCK), MyChoice, IN1, IN2)
                            ResetCalculatedDesignSection(DS(iCK), False)
                        End If
                    End If
                End If
            Next

        End Sub
        ''' <summary>
        ''' Writes Bearing_Capacity_Equation on every wall for stages MyN1 through MyN2.
        ''' </summary>
        Public Sub ApplyBearingCapEquation(ByRef DS As DesignSection, ByRef MyChoice As Integer, ByRef MyN1 As Integer, ByRef MyN2 As Integer)

            For iST = MyN1 To MyN2
                For iW = 0 To DS.GetNumberOfWalls()
                    DS.Staging(iW).S(iST).Bearing_Capacity_Equation = MyChoice
                Next
            Next

        End Sub
        ''' <summary>
        ''' Same parent and linked-section flow, but the value goes through Apply_CalculationCommand
        ''' with command 82, one call per stage rather than one call per range.
        ''' </summary>
        Public Sub ApplyBearingCapSoilResMOPT(ByRef DS() As DesignSection, ByRef DSindex As Integer, ByRef MyVAL As Boolean, ByRef iST As Integer, OptAskApplyToAllStages As Boolean)

            Dim IN1 As Integer = iST
            Dim IN2 As Integer = iST
            Dim iDS As Integer = GetMyDSparent(DS, DSindex)

            Dim NST As Integer = DS(iDS).GetNumberOfStages
            If OptAskApplyToAllStages And NST > 0 Then AskApplyToAllStages(OptAskApplyToAllStages, False, iST, IN1, IN2, NST)


            'NOTE: SOIL Default = FALSE
            For iWST = IN1 To IN2
                ' Command 82 is applied with MyVAL to each stage in IN1..IN2. The other arguments
                ' are fixed and match the linked-section call below.
                Apply_CalculationCommand(DS(iDS), iWST, 82, MyVAL, 0, False, True, 0, 0)
            Next

            ' The parent is reset once, after all its stages have been updated.
            ResetCalculatedDesignSection(DS(iDS), False)
            For iCK = 0 To DS.GetUpperBound(0)
                If iCK <> iDS Then
                    If DS(iCK).LinkToDesignSection Then
                        If DS(iCK).LinkIndex = DSindex Then
                            For iWST = IN1 To IN2
                                Apply_CalculationCommand(DS(iCK), iWST, 82, MyVAL, 0, False, True, 0, 0) 'true = let soil take resistance
                            Next
                            ResetCalculatedDesignSection(DS(iCK), False)
                        End If
                    End If
                End If
            Next

        End Sub

        ''' <summary>
        ''' Writes GravityWallSupportMoments on every wall for stages MyN1 through MyN2.
        ''' </summary>
        Public Sub ApplyGravityWallFSrotMethod(ByRef DS As DesignSection, ByRef MyChoice As Integer, ByRef MyN1 As Integer, ByRef MyN2 As Integer)

            For iST = MyN1 To MyN2
                For iW = 0 To DS.GetNumberOfWalls()
                    DS.Staging(iW).S(iST).GravityWallSupportMoments = MyChoice
                Next
            Next

        End Sub
        ''' <summary>
        ''' Same parent, stage-range and linked-section flow as the other entry points, applied to
        ''' the gravity wall rotation setting.
        ''' </summary>
        Public Sub ApplyGravityWallFSrotMethod(ByRef DS() As DesignSection, ByRef DSindex As Integer, ByRef MyVAL As Integer, ByRef iST As Integer, OptAskApplyToAllStages As Boolean)  '885

            Dim IN1 As Integer = iST
            Dim IN2 As Integer = iST
            Dim iDS As Integer = GetMyDSparent(DS, DSindex)

            Dim NST As Integer = DS(iDS).GetNumberOfStages
            If OptAskApplyToAllStages And NST > 0 Then AskApplyToAllStages(OptAskApplyToAllStages, False, iST, IN1, IN2, NST)

            ApplyGravityWallFSrotMethod(DS(iDS), MyVAL, IN1, IN2)
            ResetCalculatedDesignSection(DS(iDS), False)

            For iCK = 0 To DS.GetUpperBound(0)
                If iCK <> iDS Then
                    If DS(iCK).LinkToDesignSection Then
                        If DS(iCK).LinkIndex = DSindex Then
                            ' Each pass of this loop rewrites the whole IN1..IN2 range with the
                            ' same value, so the result equals a single call.
                            For iWST = IN1 To IN2
                                ApplyGravityWallFSrotMethod(DS(iCK), MyVAL, IN1, IN2)
                            Next
                            ResetCalculatedDesignSection(DS(iCK), False)
                        End If
                    End If
                End If
            Next

        End Sub

        ''' <summary>
        ''' Same flow for the MSE sliding setting, written through ApplyMSEslidingMethod.
        ''' </summary>
        Public Sub ApplyMSEFSslidingMethod(ByRef DS() As DesignSection, ByRef DSindex As Integer, ByRef MyVAL As Integer, ByRef iST As Integer, OptAskApplyToAllStages As Boolean)

            Dim IN1 As Integer = iST
            Dim IN2 As Integer = iST
            Dim iDS As Integer = GetMyDSparent(DS, DSindex)

            Dim NST As Integer = DS(iDS).GetNumberOfStages
            If OptAskApplyToAllStages And NST > 0 Then AskApplyToAllStages(OptAskApplyToAllStages, False, iST, IN1, IN2, NST)

            ApplyMSEslidingMethod(DS(iDS), MyVAL, IN1, IN2)
            ResetCalculatedDesignSection(DS(iDS), False)

            For iCK = 0 To DS.GetUpperBound(0)
                If iCK <> iDS Then
                    If DS(iCK).LinkToDesignSection Then
                        If DS(iCK).LinkIndex = DSindex Then
                            ' As in the gravity wall entry point, every pass writes the full range
                            ' with the same value.
                            For iWST = IN1 To IN2
                                ApplyMSEslidingMethod(DS(iCK), MyVAL, IN1, IN2)
                            Next
                            ResetCalculatedDesignSection(DS(iCK), False)
                        End If
                    End If
                End If
            Next

        End Sub
        ''' <summary>
        ''' Writes MSE_Sliding_METHOD on every wall for stages MyN1 through MyN2.
        ''' </summary>
        Public Sub ApplyMSEslidingMethod(ByRef DS As DesignSection, ByRef MyChoice As Integer, ByRef MyN1 As Integer, ByRef MyN2 As Integer)  'COMMAND 884

            For iST = MyN1 To MyN2
                For iW = 0 To DS.GetNumberOfWalls()
                    DS.Staging(iW).S(iST).MSE_Sliding_METHOD = MyChoice
                Next
            Next
        End Sub

    End Class

End Module
End Namespace
