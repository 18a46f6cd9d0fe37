' Redesigns the wall section used by one design section, sizing it against the governing forces
' from the staged wall results. It returns the new section, or Nothing when no design is found. It
' first finds the critical stage and renders the old section as report text. The path then splits
' on whether the wall uses reinforced concrete. Concrete sections go to the RC optimizer with two
' factored load cases. Sheet piles, timber sheet piles, steel beams and pipes get one factored
' load from the face with the higher stress check. Results go into NewSection, a copy made with
' CopyWallSection. Each attempted optimization appends its outcome text to ECHO, and lagging
' thickness is re-optimized only when OptStatus ends True.
Namespace DEEPEX2014
    Partial Module MOD_DesignSections

        ''' <summary>
        ''' iW, IsWallElementB, MyN and DS identify the wall whose critical stage is searched.
        ''' OverrideFileNumber reaches the sheet pile optimizer only when
        ''' ModelOptimizer.SheetPileList is empty. OptAskSelectBest is handed to the sheet pile and
        ''' steel beam optimizers. ECHO is only ever appended to, never cleared.
        ''' </summary>
        Function RedesignWallNewSingleDS(ByRef iW As Integer, ByRef iD As Integer, ByRef IsWallElementB As Boolean, ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection _
                                          , ByRef OptionShowMSG As Boolean, ByRef ECHO As String, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef OptAskSelectBest As Boolean, OverrideFileNumber As Integer) As MOD_Walls.Wall

            Dim MSG As String = ""
            Dim Change_Result As String = ""
            ' TEST and ALREADYDONE are working lists shared by both critical-search routines
            ' called here, the general one below and the steel one in the non-concrete branch.
            Dim TEST As New List(Of Integer)
            Dim ALREADYDONE As New List(Of Boolean)
            Dim STR1 As String
            Dim STR2 As String
            Dim STRold As String
            Dim CriticalStage_BackV As Double
            Dim iCriticalStage As Integer
            Dim iWallElevation As Integer
            Dim iDs As Integer
            Dim RedoSheetNoPossible As Boolean
            Dim CriticalStage_BackM As Double
            Dim iStage As Integer
            Dim CriticalStage_Pt As Boolean
            Dim UsesRConcrete As Boolean = False
            Dim SheetRC As Boolean
            Dim NewSection As New MOD_Walls.Wall

            ' The stage indices, critical moments and flags declared above start unassigned, so
            ' every value read from them later comes from this call. iStage and iCriticalStage
            ' steer the concrete branch, and iCriticalStage also fixes which section is reported
            ' as the old one.
            DetermineCriticalWallOrWallementSingleDS(iW, IsWallElementB, MyN, DS, _
                            TEST, ALREADYDONE, _
                            CriticalStage_BackM, iStage, CriticalStage_Pt, iDs, _
                            CriticalStage_BackV, iCriticalStage, RedoSheetNoPossible, iWallElevation)

            Dim MomentPos() As Double
            Dim MomentNeg() As Double
            Dim AxialPos() As Double
            Dim AxialNeg() As Double
            Dim LbNeg As Double
            Dim LbPos As Double
            Dim RCValue As Double
            Dim ElemNeg() As Integer
            Dim ElemPos() As Integer
            Dim StageNeg() As Integer
            Dim StagePos() As Integer
            Dim CritIndex() As Integer
            Dim ix As Integer
            Dim NCrit As Integer
            Dim wid As Integer
            Dim RcOptimizer As New MOD_RCsolver_Calculations.RCsolver
            Dim OptStatus As Boolean 'Optimization status record
            Dim UserCodeUsedMultipleCodes As MOD_SoilCodes.General_SoilCode
            Dim UseOldSoilCode As Boolean
            Dim NewSafetyFactor As Double
            Dim user_code_index As Integer
            Dim TempDirectoryString0 As String
            Dim rID As String 'Result ID
            Dim ECHO1 As String

            ' Neutral starting values: an empty general soil code to be filled per stage by
            ' Return_TempUserCode, and a structural factor of 1 that each load case resets before
            ' looking for overrides.
            UserCodeUsedMultipleCodes = New MOD_SoilCodes.General_SoilCode(0)
            UseOldSoilCode = False
            NewSafetyFactor = 1

            STR1 = RETURN_WallStringSTR(DS.GetWallSection(iStage, P3), vbCrLf, DS.ProjectInfo.UnitSystem, DS.ProjectInfo, DS, iStage, True, P3)
            ' STRold is rendered from the critical stage's section and heads every "Old wall
            ' section was" message, whichever branch produces the new section.
            STRold = RETURN_WallStringSTR(DS.GetWallSection(iCriticalStage, P3), vbCrLf, DS.ProjectInfo.UnitSystem, DS.ProjectInfo, DS, iCriticalStage, True, P3)
            ' The returned flag alone picks the concrete branch or the steel/timber branch below.
            ' SheetRC and RCValue are also filled through their arguments.
            UsesRConcrete = MOD_Walls.WallUsesRConcrete(DS.GetWallSection(iCriticalStage, P3), SheetRC, RCValue, DS.ProjectInfo)
            ' This first pass fills all critical arrays from the critical stage's results. The
            ' concrete branch overwrites them. The steel branch recomputes them only when
            ' SteelCritFound is False, otherwise it uses these values as they are.
            MOD_Redesign.Redesign_Wall_DetCriticalFull(DS.Staging(iCriticalStage).Wres, DS, MomentPos, MomentNeg, AxialPos, AxialNeg, ElemNeg, ElemPos, StageNeg, StagePos, CritIndex, iCriticalStage, DS.GetWallSection(iCriticalStage, P3), P3.GeneralInfo)

            ' With multiple codes active on stage 0, the first included code supplies
            ' user_code_index. Otherwise the index keeps its Integer default of 0. Every later
            ' Return_TempUserCode call uses this one index.
            If DS.Staging(0).S(0).UseMultipleCodes Then
                For ix = 0 To DS.Staging(0).S(0).MultCode.Count - 1
                    If DS.Staging(0).S(0).Mult_CodesIsIncluded(ix) Then
                        user_code_index = DS.Staging(0).S(0).MultCode(ix).UserCodeIndex
                        Exit For
                    End If
                Next
            End If

            Dim CheckBothFaces As Boolean
            Dim SafetyFactorsInParts() As Double
            Dim LoadsInParts() As MOD_Loads.BeamLoad
            Dim BarDiaMIN As Double
            Dim bardiamax As Double
            Dim TempM() As Double
            Dim TempP() As Double
            Dim TempElem() As Integer
            Dim TempStage() As Integer
            Dim CSect As MOD_ConcreteSections.ConcreteSection
            Dim StressNeg As Double
            Dim StressPos As Double
            Dim FS_TEMP As Double
            Dim IBeamToUse As Integer
            Dim WCRIT As Integer
            Dim SteelCritFound As Boolean
            Dim TCL As MOD_Loads.BeamLoad
            Dim SB As MOD_SteelBeams.SteelBeam
            Dim D1 As MOD_SteelBeams.Beam_Check 'Set up deflection control
            Dim SteelMaterialIndex As Integer
            Dim ST1 As Double
            Dim SheetPile_AM1 As Double
            Dim InitialSteelObj As MOD_SteelWorld.SteelWorld
            Dim PositiveGoverns As Boolean
            Dim IsServiceCode As Boolean
            Dim FirstCOND As Boolean
            Dim CT As Boolean
            Dim DPlus As Double
            Dim DMinus As Double
            Dim MaxD As Double
            Dim MinD As Double
            Dim AdjustedSheetProfile As MOD_SheetPiles.SheetPile
            Dim KeepSameM As Boolean
            Dim CurrentMAN_Name As String
            Dim CorrosionReport As MOD_XmlResults.MyXML_Result
            Dim AdjustedBeam As MOD_SteelBeams.SteelBeam
            Dim AdjustedBeamC As MOD_SteelBeams.SteelBeam
            Dim BeamCalc As MOD_SteelBeamCalculator.SteelBeamCalculator
            Dim PreferredSizes As List(Of Double)
            Dim PipeDs As Double
            Dim PipeTmin As Double
            Dim PipeTmax As Double
            Dim PipeT As Double
            Dim PipeCond As Boolean
            Dim OldSact As Double
            Dim OldSpass As Double
            Dim OldS As Double
            Dim OldSwater As Double
            Dim OldW As Double
            Dim OldD As Double
            Dim RatioSact As Double
            Dim RatioSpass As Double
            Dim WallSizes0 As List(Of Double)
            Dim Diag0 As Double
            Dim SizeFit0 As Double
            Dim WallSizes3 As List(Of Double)
            Dim Diag3 As Double

            ' The concrete optimizer needs the project concrete code before it can check a
            ' section, so it is passed in first.
            If UsesRConcrete Then
                RcOptimizer.PassConcreteCodeSettings(MOD_Concrete.ConcreteCodes(DS.ConcCodeIndex), DS.ConcCodeIndex)
                ' Two-element arrays make one load case per bending face: index 0 carries the
                ' positive-side forces and index 1 the negative-side forces, each with its own
                ' safety factor.
                SafetyFactorsInParts = New Double(1) {}
                LoadsInParts = New MOD_Loads.BeamLoad(1) {}
                ' Negative-side moment, axial force, element and stage come from the critical
                ' stage. The positive-side outputs go to throwaway arrays.
                MOD_Redesign.Redesign_Wall_DetCriticalFull(DS.Staging(iCriticalStage).Wres, DS, TempM, MomentNeg, TempP, AxialNeg, ElemNeg, TempElem, StageNeg, TempStage, CritIndex, iCriticalStage, DS.GetWallSection(iCriticalStage, P3), P3.GeneralInfo)
                ' Positive-side values come from iStage while the negative outputs are discarded.
                ' The two faces can therefore govern in different stages. CritIndex is left as
                ' this second call set it.
                MOD_Redesign.Redesign_Wall_DetCriticalFull(DS.Staging(iStage).Wres, DS, MomentPos, TempM, AxialPos, TempP, TempElem, ElemPos, TempStage, StagePos, CritIndex, iStage, DS.GetWallSection(iStage, P3), P3.GeneralInfo)
                ' An upper bound of 0 means CritIndex holds a single entry. Only then is a
                ' concrete redesign attempted. For any other count, OptStatus stays False and the
                ' function returns Nothing without writing to ECHO.
                NCrit = CritIndex.GetUpperBound(0)
                If NCrit = 0 Then
                    CSect = New MOD_ConcreteSections.ConcreteSection(0)
                    wid = DS.MyWallIndex(iCriticalStage)
                    ' NewSection starts as a full copy of the project wall section. The diaphragm
                    ' is copied separately into CSect so the optimizer works on its own object and
                    ' the result is copied back only on success.
                    MOD_Walls.CopyWallSection(P3.WallSections(wid), NewSection, True, True, True)
                    P3.WallSections(wid).Diaphragm(0).Copy(CSect)
                    ' Wall type 4 is checked on one face with concrete section type 0. Every other
                    ' concrete wall is checked on both faces as section type 4.
                    If P3.WallSections(wid).WallType = 4 Then
                        CheckBothFaces = False
                        CSect.Type = 0
                    Else
                        CheckBothFaces = True
                        CSect.Type = 4
                    End If

                    ' Only axial force and the major-axis moment are used; minor moment, torsion
                    ' and both shears are zeroed for the concrete check.
                    ix = 0
                    LoadsInParts(ix).P = AxialPos(0)
                    LoadsInParts(ix).Mx = MomentPos(0)
                    LoadsInParts(ix).Myy = 0
                    LoadsInParts(ix).T = 0
                    LoadsInParts(ix).Vx = 0
                    LoadsInParts(ix).Vy = 0
                    NewSafetyFactor = 1
                    ' Factor precedence is: default 1, then the stage's structural wall factor if
                    ' UseWallFS is set, then the user code's F_Wall if that code's UseWallFS is
                    ' set. For example, a stage factor of 1.5 and a user code factor of 1.3 give
                    ' 1.3, because the user code is checked last.
                    If DS.Staging(0).S(StagePos(0)).UseWallFS Then NewSafetyFactor = DS.Staging(0).S(StagePos(0)).FS_STR_Wall
                    DS.Return_TempUserCode(StagePos(0), user_code_index, UserCodeUsedMultipleCodes)
                    If UserCodeUsedMultipleCodes.S(0).UseWallFS Then
                        UseOldSoilCode = True
                        NewSafetyFactor = UserCodeUsedMultipleCodes.S(0).F_Wall
                    End If
                    SafetyFactorsInParts(0) = NewSafetyFactor

                    ix = 1
                    ' This 1 is always replaced a few lines below by the factor resolved for the
                    ' negative-side stage.
                    SafetyFactorsInParts(1) = 1
                    LoadsInParts(ix).P = AxialNeg(0)
                    ' The sign of the negative-side moment is flipped for the second load case, so
                    ' the two parts load the section in opposite bending senses.
                    LoadsInParts(ix).Mx = -MomentNeg(0)
                    LoadsInParts(ix).Myy = 0
                    LoadsInParts(ix).T = 0
                    LoadsInParts(ix).Vx = 0
                    LoadsInParts(ix).Vy = 0
                    NewSafetyFactor = 1
                    If DS.Staging(0).S(StageNeg(0)).UseWallFS Then NewSafetyFactor = DS.Staging(0).S(StageNeg(0)).FS_STR_Wall
                    DS.Return_TempUserCode(StageNeg(0), user_code_index, UserCodeUsedMultipleCodes)
                    If UserCodeUsedMultipleCodes.S(0).UseWallFS Then
                        UseOldSoilCode = True
                        NewSafetyFactor = UserCodeUsedMultipleCodes.S(0).F_Wall
                    End If
                    SafetyFactorsInParts(1) = NewSafetyFactor

                    ' The minimum and maximum bars are looked up again by name in the current
                    ' rebar table, so the diameters passed to the optimizer match that table.
                    ' DS.DEEP_RED is updated in place.
                    DS.DEEP_RED.WL_MinBar = MOD_Concrete.RebarFrom(MOD_Concrete.Rebars, DS.DEEP_RED.WL_MinBar.Name)
                    DS.DEEP_RED.WL_MaxBar = MOD_Concrete.RebarFrom(MOD_Concrete.Rebars, DS.DEEP_RED.WL_MaxBar.Name)
                    BarDiaMIN = DS.DEEP_RED.WL_MinBar.D
                    bardiamax = DS.DEEP_RED.WL_MaxBar.D
                    ' A maximum diameter of 0 is replaced by the last bar in the Rebars table, so
                    ' the optimizer always gets a non-zero upper bar size.
                    If bardiamax = 0 Then bardiamax = MOD_Concrete.Rebars(MOD_Concrete.Rebars.GetUpperBound(0)).D

                    ' The optimizer works on CSect with both load cases and their factors, limited
                    ' to bars between BarDiaMIN and bardiamax. ECHO1 receives its own messages,
                    ' which are not added to ECHO.
                    OptStatus = RcOptimizer.OptimizeConcreteSection(CSect, CheckBothFaces, MOD_Concrete.ConcreteCodes(DS.ConcCodeIndex), DS.ConcCodeIndex, DS.ExamineHighSeismicReinfRequire, DS.ProjectInfo, 1, False, SafetyFactorsInParts, LoadsInParts, BarDiaMIN, bardiamax, P3.RebarSteel, P3.Concrete, ECHO1, DS.SizeStandard, False, False, 1, -1, -1, False)
                    If OptStatus Then
                        ' Only a successful design replaces the copied diaphragm. On failure
                        ' NewSection keeps the old reinforcement, but Nothing is returned anyway.
                        CSect.Copy(NewSection.Diaphragm(0))
                        STR2 = RETURN_WallStringSTR(NewSection, vbCrLf, DS.ProjectInfo.UnitSystem, DS.ProjectInfo, DS, iCriticalStage, True, P3)
                        Change_Result = "Old wall section was: " & vbCrLf & STRold & vbCrLf
                        Change_Result &= "Optimized wall section is:"
                        Change_Result = Change_Result & vbCrLf & STR2
                        If OptionShowMSG Then MsgBox(Change_Result, MsgBoxStyle.OkOnly, "Optimization: Successful")
                    Else
                        Change_Result = "Wall optimizer failed to find proper solution"
                        If OptionShowMSG Then MsgBox(Change_Result, MsgBoxStyle.OkOnly, "Optimization: Not Successful")
                    End If
                    ' The outcome text is appended to ECHO directly, with no separator before it.
                    ECHO = ECHO & Change_Result
                End If
            Else
                ' For steel and timber walls the critical wall index WCRIT replaces the stage
                ' indices. Every later read of results, sections and staging in this branch uses
                ' WCRIT.
                DetermineCriticalWallOrWallementSingleDSsteelSEC(iW, IsWallElementB, MyN, DS, TEST, ALREADYDONE, FS_TEMP, WCRIT, SteelCritFound)
                MOD_Walls.CopyWallSection(DS.GetWallSection(WCRIT, P3), NewSection, True, True, True)
                ' When the steel search already found its critical point, the arrays from the
                ' first pass are kept, and LbNeg and LbPos stay 0, which becomes a length of 1
                ' below.
                If Not SteelCritFound Then
                    MOD_Redesign.Redesign_Wall_DetCriticalFull(DS.Staging(WCRIT).Wres, DS, MomentPos, MomentNeg, AxialPos, AxialNeg, ElemNeg, ElemPos, StageNeg, StagePos, CritIndex, WCRIT, NewSection, P3.GeneralInfo)
                    DetermineUnbracedLengthsAtWallElevation(DS, WCRIT, StageNeg(0), StagePos(0), ElemNeg(0), ElemPos(0), LbNeg, LbPos, P3)
                End If

                ' The load, beam and check structures are cleared so nothing from another call
                ' carries over before the fields are set.
                TCL = Nothing
                SB = Nothing
                D1 = Nothing
                ' Neutral check defaults: moment gradient and equivalent moment factors of 1,
                ' effective length factors of 1, no angle input and self-weight excluded.
                D1.AnA = 0
                D1.AnB = 0
                D1.Cb = 1
                D1.CmX = 1
                D1.CmY = 1
                D1.Kx = 1
                D1.Ky = 1
                D1.UseAngleA = False
                D1.AnB = 0
                D1.IncludeWeight = False
                InitialSteelObj = New MOD_SteelWorld.SteelWorld
                wid = DS.MyWallIndex(WCRIT)
                ix = IBeamToUse

                ' Stress checks at the negative and positive critical elements decide which face
                ' governs. On a tie the positive face is used, because the comparison is strictly
                ' greater.
                StressNeg = DS.Staging(WCRIT).Wres.RES.StressCheck(ElemNeg(0), StageNeg(0))
                StressPos = DS.Staging(WCRIT).Wres.RES.StressCheck(ElemPos(0), StagePos(0))
                ' A service code keeps the factor at 1 in both branches below. Timber walls (type
                ' 10) take this flag from the timber code instead of the steel code.
                IsServiceCode = MOD_SteelCodes.SteelCodes(DS.SteelCodeIndex).IsService
                If P3.WallSections(wid).WallType = 10 Then IsServiceCode = MOD_TimberDesign.TimberCodes(DS.TimberCodeIndex).IsService

                If StressNeg > StressPos Then
                    NewSafetyFactor = 1
                    If Not IsServiceCode Then
                        If DS.Staging(0).S(StageNeg(0)).UseWallFS Then NewSafetyFactor = DS.Staging(0).S(StageNeg(0)).FS_STR_Wall
                        DS.Return_TempUserCode(StageNeg(0), user_code_index, UserCodeUsedMultipleCodes)
                        If UserCodeUsedMultipleCodes.S(0).UseWallFS Then
                            UseOldSoilCode = True
                            NewSafetyFactor = UserCodeUsedMultipleCodes.S(0).F_Wall
                        End If
                    End If
                    If Not IsServiceCode Then
                        If DS.Staging(0).S(StageNeg(0)).UseWallFS Then NewSafetyFactor = DS.Staging(0).S(StageNeg(0)).FS_STR_Wall
                        DS.Return_TempUserCode(StageNeg(0), user_code_index, UserCodeUsedMultipleCodes)
                        If UserCodeUsedMultipleCodes.S(0).UseWallFS Then
                            UseOldSoilCode = True
                            NewSafetyFactor = UserCodeUsedMultipleCodes.S(0).F_Wall
                        End If
                    End If
                    ' The governing moment is multiplied by the resolved factor; axial force is
                    ' not. For example, MomentNeg(0) of 200 with a factor of 1.5 gives Mx = 300
                    ' while P stays at AxialNeg(0).
                    TCL.Mx = MomentNeg(0) * NewSafetyFactor
                    TCL.Myy = 0
                    TCL.P = AxialNeg(0)
                    ' Shear is the larger magnitude at the element's two ends. For example, VI =
                    ' -40 and VJ = 25 give Vx = 40.
                    TCL.Vx = Math.Max(Math.Abs(DS.Staging(WCRIT).Wres.RES.VI(ElemNeg(0), StageNeg(0))), Math.Abs(DS.Staging(WCRIT).Wres.RES.VJ(ElemNeg(0), StageNeg(0))))
                    ' A zero unbraced length becomes 1, so the check never runs with a zero
                    ' length. Lb, Lx, Ly and Ltotal all start from this one value.
                    If LbNeg = 0 Then LbNeg = 1
                    D1.Lb = LbNeg
                    D1.Lx = LbNeg
                    D1.Ly = LbNeg
                    D1.Ltotal = LbNeg
                Else
                    NewSafetyFactor = 1
                    ' PositiveGoverns is set only here. It later picks which stage's corrosion
                    ' settings the sheet pile branch reads.
                    PositiveGoverns = True
                    If Not IsServiceCode Then
                        If DS.Staging(0).S(StagePos(0)).UseWallFS Then NewSafetyFactor = DS.Staging(0).S(StagePos(0)).FS_STR_Wall
                        DS.Return_TempUserCode(StagePos(0), user_code_index, UserCodeUsedMultipleCodes)
                        If UserCodeUsedMultipleCodes.S(0).UseWallFS Then
                            UseOldSoilCode = True
                            NewSafetyFactor = UserCodeUsedMultipleCodes.S(0).F_Wall
                        End If
                    End If
                    TCL.Mx = MomentPos(0) * NewSafetyFactor
                    TCL.Myy = 0
                    TCL.P = AxialPos(0)
                    TCL.Vx = Math.Max(Math.Abs(DS.Staging(WCRIT).Wres.RES.VI(ElemPos(0), StagePos(0))), Math.Abs(DS.Staging(WCRIT).Wres.RES.VJ(ElemPos(0), StagePos(0))))
                    If LbPos = 0 Then LbPos = 1
                    D1.Lb = LbPos
                    D1.Lx = LbPos
                    D1.Ly = LbPos
                    D1.Ltotal = LbPos
                End If

                ' KeepWithinLimits drives both the depth window for beams (through CT) and the
                ' flag passed to the beam optimizer. DPlus and DMinus are used only when it is
                ' set.
                FirstCOND = DS.DEEP_RED.WL_SP_KeepWithinLimits
                CT = FirstCOND
                DPlus = DS.DEEP_RED.WL_SP_Dplus
                DMinus = DS.DEEP_RED.WL_SP_Dminus
                SteelMaterialIndex = P3.WallSections(wid).SteelMatIndex
                TempDirectoryString0 = MOD_SteelWorld.SteelWorldTempFiles
                If ModMain.WriteTemporaryFilesInMyDocuments Then TempDirectoryString0 = MOD_SteelWorld.SteelWorldTempFiles
                ' The result ID joins IBeamToUse, "OPW" and WCRIT. For example, 0 and 3 give
                ' "0OPW3".
                rID = IBeamToUse & "OPW" & WCRIT

                ' The wall type decides which optimizer runs. Only the branches that run an
                ' optimizer can set OptStatus to True.
                Select Case P3.WallSections(wid).WallType
                    Case 1 'Steel sheet pile
                        AdjustedSheetProfile = Nothing
                        KeepSameM = DS.DEEP_RED.WL_SH_KeepSameMan
                        CurrentMAN_Name = P3.WallSections(wid).Sheet.Manufacturer
                        CorrosionReport = New MOD_XmlResults.MyXML_Result
                        AdjustedSheetProfile = P3.WallSections(wid).Sheet
                        ' For sheet piles, Lb and Ly come from the wall section. Lx and Ltotal
                        ' keep the stage-derived length set above.
                        D1.Lb = P3.WallSections(wid).Lb
                        D1.Ly = P3.WallSections(wid).Lb
                        ' When the governing stage examines corrosion, AdjustSheetBeamProperties
                        ' fills ST1. ST1 is then passed to the sheet pile optimizer, so corrosion
                        ' affects the chosen profile. Without corrosion ST1 keeps its default.
                        If Not PositiveGoverns Then
                            If DS.Staging(WCRIT).S(StageNeg(0)).SheetPileCorrosionSettings.ExamineCorrosion Then
                                AdjustedBeam = Nothing
                                SheetPile_AM1 = DS.Staging(0).S(StageNeg(0)).SheetPileCorrosionSettings.AdjustSheetBeamProperties(AdjustedBeam, DS.Staging(WCRIT).Wres.RES.EL(ElemNeg(0)), DS.Staging(WCRIT).S(StageNeg(0)), StageNeg(0), NewSection.Sheet, ST1, DS.Staging(WCRIT).MyWall.X, CorrosionReport, DS.ProjectInfo)
                            End If
                        Else
                            If DS.Staging(WCRIT).S(StagePos(0)).SheetPileCorrosionSettings.ExamineCorrosion Then
                                AdjustedBeamC = Nothing
                                SheetPile_AM1 = DS.Staging(WCRIT).S(StagePos(0)).SheetPileCorrosionSettings.AdjustSheetBeamProperties(AdjustedBeamC, DS.Staging(WCRIT).Wres.RES.EL(ElemPos(0)), DS.Staging(WCRIT).S(StagePos(0)), StagePos(0), NewSection.Sheet, ST1, DS.Staging(WCRIT).MyWall.X, CorrosionReport, DS.ProjectInfo)
                            End If
                        End If

                        ' An empty SheetPileList means the overload that takes OverrideFileNumber.
                        ' Otherwise the optimizer is given the model optimizer's list of sheet
                        ' piles.
                        If MOD_ModelOptimizer.ModelOptimizer.SheetPileList.Count = 0 Then
                            OptStatus = InitialSteelObj.Optimize_Steel_SheetPile(AdjustedSheetProfile, TCL, D1, MSG, MOD_SteelCodes.SteelCodes(DS.SteelCodeIndex), KeepSameM, CurrentMAN_Name, DS.ProjectInfo.UnitSystem, DS.ProjectInfo, SteelMaterialIndex, 1, TempDirectoryString0, rID, ST1, DS.Staging(WCRIT).MyWall.S(), P3, OptAskSelectBest, OverrideFileNumber)
                        Else
                            OptStatus = InitialSteelObj.Optimize_Steel_SheetPile(AdjustedSheetProfile, TCL, D1, MSG, MOD_SteelCodes.SteelCodes(DS.SteelCodeIndex), KeepSameM, CurrentMAN_Name, DS.ProjectInfo.UnitSystem, DS.ProjectInfo, SteelMaterialIndex, 1, TempDirectoryString0, rID, ST1, DS.Staging(WCRIT).MyWall.S(), P3, OptAskSelectBest, MOD_ModelOptimizer.ModelOptimizer.SheetPileList)
                        End If

                        If OptStatus Then
                            ' AdjustedSheetProfile was passed by the optimizer call and is taken
                            ' as the new sheet only on success.
                            NewSection.Sheet = AdjustedSheetProfile
                            STR2 = RETURN_WallStringSTR(NewSection, vbCrLf, DS.ProjectInfo.UnitSystem, DS.ProjectInfo, DS, WCRIT, True, P3)
                            Change_Result = "Old wall section was: " & vbCrLf & STRold & vbCrLf
                            Change_Result &= "Optimized wall section is:" & vbCrLf
                            Change_Result &= STR2
                            If OptionShowMSG Then MsgBox(Change_Result, MsgBoxStyle.OkOnly, "Optimization: Successful")
                        Else
                            Change_Result = "Wall optimizer failed to find proper solution"
                            If OptionShowMSG Then MsgBox(Change_Result, MsgBoxStyle.OkOnly, "Optimization: Not Successful")
                        End If
                        ECHO = ECHO & Change_Result

                    Case 8 'RC Diaphragm

                    Case 10 'Timber sheet pile
                        ' The timber redesign receives both critical points and D1.Lx as both
                        ' lengths, and writes straight into NewSection. Its result is converted to
                        ' Boolean so it can drive the same success and failure reporting.
                        OptStatus = CBool(MOD_Walls.Redesign_Wall_TimberSheetPile(NewSection, StageNeg(0), ElemNeg(0), StagePos(0), ElemPos(0), D1.Lx, D1.Lx, DS.TimberCodeIndex, DS.DEEP_RED, DS.ProjectInfo.UnitSystem, DS, WCRIT, DS.Staging(WCRIT).Wres, True, P3))
                        If OptStatus Then
                            STR2 = RETURN_WallStringSTR(NewSection, vbCrLf, DS.ProjectInfo.UnitSystem, DS.ProjectInfo, DS, WCRIT, True, P3)
                            Change_Result = "Old wall section was: " & vbCrLf & STRold & vbCrLf
                            Change_Result &= "Optimized wall section is:" & vbCrLf
                            Change_Result &= STR2
                            If OptionShowMSG Then MsgBox(Change_Result, MsgBoxStyle.OkOnly, "Optimization: Successful")
                        Else
                            Change_Result = "Wall optimizer failed to find proper solution"
                            If OptionShowMSG Then MsgBox(Change_Result, MsgBoxStyle.OkOnly, "Optimization: Not Successful")
                        End If
                        ECHO = ECHO & Change_Result

                    Case Else 'Steel beam or pipe
                        ' SB starts as the current beam and is the object the beam or pipe
                        ' optimizer works on. Lb and Ly are taken from the wall section, as for
                        ' sheet piles.
                        SB = P3.WallSections(wid).Beam
                        D1.Lb = P3.WallSections(wid).Lb
                        D1.Ly = P3.WallSections(wid).Lb
                        ' Without limits the depth window runs from STR_DPmin to twice that value.
                        ' With limits it is centred on the current depth: D = 20 with DPlus = 4
                        ' and DMinus = 2 gives MinD = 18 and MaxD = 24.
                        If Not CT Then
                            MinD = DS.DEEP_RED.STR_DPmin
                            MaxD = MinD * 2
                        Else
                            MaxD = SB.D + DPlus
                            MinD = SB.D - DMinus
                        End If
                        BeamCalc = New MOD_SteelBeamCalculator.SteelBeamCalculator
                        Dim SizeFit3 As Double
                        ' Beam types 0 and 3 go through the steel beam optimizer. With a double
                        ' channel each channel takes half the load, so Mx = 300 becomes 150 before
                        ' sizing.
                        If P3.WallSections(wid).Beam.Type = 0 Or P3.WallSections(wid).Beam.Type = 3 Then
                            If P3.WallSections(wid).UseDoubleChannel Then
                                TCL.Mx *= 0.5
                                TCL.P *= 0.5
                                TCL.Vx *= 0.5
                            End If
                            ' Preferred sizes for this wall type are passed to the beam optimizer
                            ' along with the depth window.
                            PreferredSizes = DS.ModelOptOptions.ReturnPrefferedWallSizeArray(P3.WallSections(wid).WallType, False, DS.ProjectInfo)
                            OptStatus = BeamCalc.Optimize_Steel_Beam(SB, TCL, D1, MSG, MOD_SteelCodes.SteelCodes(DS.SteelCodeIndex), FirstCOND, CT, MaxD, MinD, DS.ProjectInfo.UnitSystem, DS.ProjectInfo, DS.SizeStandard, SteelMaterialIndex, 1, P3.Steel, DS.SteelCodeIndex, OptAskSelectBest, PreferredSizes, -1)
                        End If
                        ' Pipes (beam type 1) use their own diameter and thickness limits.
                        ' PipeCond is the opposite of CT, so pipes are bounded either by these
                        ' settings or by the depth window.
                        If P3.WallSections(wid).Beam.Type = 1 Then
                            PipeDs = DS.DEEP_RED.STR_DPs
                            PipeTmin = DS.DEEP_RED.STR_Tpmin
                            PipeTmax = DS.DEEP_RED.STR_Tpmax
                            PipeCond = True
                            If CT Then PipeCond = False
                            OptStatus = BeamCalc.Optimize_Steel_Pipe(SB, TCL, D1, MSG, MOD_SteelCodes.SteelCodes(DS.SteelCodeIndex), PipeCond, CT, MaxD, MinD, PipeDs, PipeTmin, PipeTmax, PipeT, DS.ProjectInfo.UnitSystem, DS.ProjectInfo, SteelMaterialIndex, 1, TempDirectoryString0, rID, P3.Steel)
                        End If

                        ' The old spacings and width are captured before NewSection.Beam is
                        ' replaced. They set the ratios used to rescale the soldier pile spacings.
                        If OptStatus Then
                            OldSact = P3.WallSections(wid).Sact
                            OldSpass = P3.WallSections(wid).Spass
                            OldS = P3.WallSections(wid).S
                            OldSwater = P3.WallSections(wid).Swater
                            OldW = P3.WallSections(wid).W
                            ' The old beam depth is multiplied by ConvDX so it can be compared
                            ' with the wall width W. The comparison below rounds both to two
                            ' decimals.
                            OldD = P3.WallSections(wid).Beam.D * DS.ProjectInfo.ConvDX
                            If P3.WallSections(wid).WallType = 0 Then
                                If Math.Round(OldD, 2) = Math.Round(OldW, 2) Then
                                    RatioSact = OldSact / SoldierPileSact(P3.WallSections(wid), DS.ProjectInfo)
                                    RatioSpass = OldSpass / OldSact
                                Else
                                    RatioSact = OldSact / OldSact
                                    RatioSpass = OldSpass / OldSact
                                End If
                            End If
                            ' The optimized beam is stored in the copied section. The project wall
                            ' section is not assigned here.
                            NewSection.Beam = SB

                            Select Case P3.WallSections(wid).WallType
                                Case 0
                                    ' When the old pile depth matched the wall width,
                                    ' AutoDimSoldierPileWall resizes the wall from the two ratios.
                                    ' Otherwise the width is taken from the preferred size list.
                                    If Math.Round(OldD, 2) = Math.Round(OldW, 2) Then
                                        AutoDimSoldierPileWall(NewSection, DS.ProjectInfo, RatioSpass, RatioSact)
                                    Else
                                        WallSizes0 = DS.ModelOptOptions.ReturnPrefferedWallSizeArray(0, False, DS.ProjectInfo)
                                        If WallSizes0 IsNot Nothing Then
                                            ' The preferred sizes are sorted ascending before
                                            ' being handed to ReturnSmallestSizeThatFits.
                                            WallSizes0.Sort()
                                            Select Case NewSection.Beam.Type
                                                Case 0, 3
                                                    If NewSection.UseDoubleChannel Then
                                                        ' The diagonal of the steel outline sets the
                                                        ' required size. A single section with D = 12 and bf
                                                        ' = 4 gives sqrt(144 + 16) = 12.65. A double channel
                                                        ' with an offset of 1 uses a width of 9, giving 15.
                                                        ' Both are scaled by ConvDX.
                                                        Diag0 = Math.Sqrt(NewSection.Beam.D ^ 2 + (NewSection.Beam.bf * 2 + NewSection.ChannelOffset) ^ 2) * DS.ProjectInfo.ConvDX
                                                    Else
                                                        Diag0 = Math.Sqrt(NewSection.Beam.D ^ 2 + NewSection.Beam.bf ^ 2) * DS.ProjectInfo.ConvDX
                                                    End If
                                                Case 2
                                                    Diag0 = Math.Sqrt(NewSection.Beam.D ^ 2 + NewSection.Beam.bf ^ 2) * DS.ProjectInfo.ConvDX
                                            End Select
                                            ' A zero diagonal, such as a beam type not listed
                                            ' above, leaves W and the spacings unchanged.
                                            If Diag0 > 0 Then
                                                SizeFit0 = MOD_ModelOptimizer.ModelOptimizer.ReturnSmallestSizeThatFits(Diag0, WallSizes0)
                                                If SizeFit0 > 0 Then
                                                    NewSection.W = SizeFit0
                                                    ' S never drops below the new width, and Sact and
                                                    ' Spass are capped by S. For example, W = 1.5, old S
                                                    ' = 2, RatioSact = 1 and RatioSpass = 0.5 give S =
                                                    ' 2, Sact = 1.5 and Spass = 0.75. Swater takes W
                                                    ' before the ratio is applied.
                                                    NewSection.S = Math.Max(NewSection.W, NewSection.S)
                                                    NewSection.Sact = NewSection.W
                                                    NewSection.Swater = NewSection.Sact
                                                    NewSection.Sact = Math.Min(NewSection.S, NewSection.Sact * RatioSact)
                                                    NewSection.Spass = Math.Min(NewSection.S, NewSection.Sact * RatioSpass)
                                                End If
                                            End If
                                        End If
                                    End If

                                Case 2

                                Case 3
                                    ' For wall type 3 the fitted size becomes the width and every
                                    ' spacing, so the piles are set edge to edge at that size.
                                    WallSizes3 = DS.ModelOptOptions.ReturnPrefferedWallSizeArray(3, False, DS.ProjectInfo)
                                    If WallSizes3 IsNot Nothing Then
                                        WallSizes3.Sort()
                                        Select Case NewSection.Beam.Type
                                            Case 0, 3
                                                If NewSection.UseDoubleChannel Then
                                                    Diag3 = Math.Sqrt(NewSection.Beam.D ^ 2 + (NewSection.Beam.bf * 2 + NewSection.ChannelOffset) ^ 2) * DS.ProjectInfo.ConvDX
                                                Else
                                                    Diag3 = Math.Sqrt(NewSection.Beam.D ^ 2 + NewSection.Beam.bf ^ 2) * DS.ProjectInfo.ConvDX
                                                End If
                                            Case 2
                                                Diag3 = Math.Sqrt(NewSection.Beam.D ^ 2 + NewSection.Beam.bf ^ 2) * DS.ProjectInfo.ConvDX
                                        End Select
                                        If Diag3 > 0 Then
                                            SizeFit3 = MOD_ModelOptimizer.ModelOptimizer.ReturnSmallestSizeThatFits(Diag3, WallSizes3)
                                            If SizeFit3 > 0 Then
                                                NewSection.W = SizeFit3
                                                NewSection.S = SizeFit3
                                                NewSection.Sact = SizeFit3
                                                NewSection.Swater = NewSection.Sact
                                                NewSection.Spass = SizeFit3
                                            End If
                                        End If
                                    End If
                            End Select

                            ' The report is built from NewSection after the spacing changes, so
                            ' the message shows the final width and spacings.
                            STR2 = RETURN_WallStringSTR(NewSection, vbCrLf, DS.ProjectInfo.UnitSystem, DS.ProjectInfo, DS, WCRIT, True, P3)
                            Change_Result = "Old wall section was: " & vbCrLf & STRold & vbCrLf
                            Change_Result &= "Optimized wall section is:" & vbCrLf
                            Change_Result &= STR2
                            If OptionShowMSG Then MsgBox(Change_Result, MsgBoxStyle.OkOnly, "Optimization: Successful")
                        Else
                            Change_Result = "Wall optimizer failed to find proper solution"
                            If OptionShowMSG Then
                                MsgBox(Change_Result, MsgBoxStyle.OkOnly, "Optimization: Not Successful")
                            End If
                        End If
                        ECHO = ECHO & Change_Result
                End Select
            End If

            ' Lagging is re-optimized against the new section only after a successful design,
            ' since the pile size and spacing it depends on may have changed.
            If OptStatus Then MOD_Lagging.OptimizeLaggingThicknessDS(DS, iW, OptionShowMSG, NewSection, P3, True)
            ' A failed optimization returns Nothing rather than the partly copied section, so
            ' callers must check for Nothing before using the result.
            If OptStatus Then
                Return NewSection
            Else
                Return Nothing
            End If
        End Function
    End Module
End Namespace
