' Redesigns one wall across the design sections array, choosing a new section from the critical
' design actions found in the wall results. The single routine first locates the governing design
' sections and staging positions, then pulls the extreme moments, axial forces, nodes and stages
' for them. It then takes one of two paths. Reinforced-concrete and RT_Wal walls go through
' concrete reinforcement optimization; steel, sheet pile and timber walls get a factored beam load
' and unbraced lengths and call the matching optimizer. Accepted results are written back into the
' shared P3 wall sections, an old/new description is appended to the caller's ECHO text, and
' lagging thickness is optimized last unless an earlier exit leaves first.
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MODLoads
Imports System.Math
Imports DEEPEX2014.MOD_RT_WALL
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_SteelSections
Imports DEEPEX2014.MOD_DoubleSymm_SteelSections
Imports DEEPEX2014.MOD_Loads
Imports DEEPEX2014.MOD_RCsolver_Calculations
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MOD_ModelOptimizer
Imports DEEPEX2014.MOD_Redesign
Imports DEEPEX2014.MOD_3D_StructuralEngine
Imports DEEPEX2014.MOD_ConcreteSections
Imports DEEPEX2014.MOD_SteelCodes
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_Stages
Imports DEEPEX2014.MOD_ConcreteCode
Imports DEEPEX2014.MOD_Materials
Imports DEEPEX2014.MOD_Concrete
Imports DEEPEX2014.MOD_Flexible_Buildings_Manager
Imports DEEPEX2014.MOD_SteelWorld
Imports DEEPEX2014.MOD_SteelBeamDesignCodes
Imports DEEPEX2014.MOD_TimberDesignCodes
Imports DEEPEX2014.MOD_TimberDesign
Imports DEEPEX2014.MOD_SectionTriangulator
Imports DEEPEX2014.MOD_SheetPiles
Imports DEEPEX2014.MOD_SteelBeamCalculator
Imports DEEPEX2014.MOD_GravityWallOptimizer
Imports DEEPEX2014.MOD_Lagging
Namespace DEEPEX2014
Partial Module MOD_DesignSections
    ''' <summary>
    ''' Redesigns the wall picked by iD and iW in place on P3 and DS and appends its result text to
    ''' ECHO. OptionShowMSG governs every message box raised in this routine.
    ''' OptAskToSelectFromBestOpts and OverrideFileNumber only pass through to the steel and sheet
    ''' pile optimizers.
    ''' </summary>
    Public Sub RedesignWallNew(ByRef iW As Int32, ByRef iD As Int32, ByRef IsWallElementB As Boolean, ByRef MyN As Int32, ByRef DS() As DesignSection, _
                              ByRef OptionShowMSG As Boolean, ByRef ECHO As String, ByRef P3 As Project3D_Deep, ByRef OptAskToSelectFromBestOpts As Boolean, Optional OverrideFileNumber As Integer = -1)
        Dim MsgTxt As String = ""
        ' RT_Wal sections ask for confirmation first. Type 14 is offered block-dimension
        ' optimization instead of reinforcement; the gravity wall optimizer handles it entirely,
        ' and nothing else here runs. Without messages no prompt appears, and type 14 leaves at
        ' the check further down.
        If DS(iD).Staging(iW).MyWall.UseRT_Wall Then
            If OptionShowMSG Then
                If DS(iD).Staging(iW).RT_Wal.Type = 14 Then
                    MsgTxt = "This action will optimize the wall block dimensions. Do you want to proceed?"
                    If MsgBox(MsgTxt, MsgBoxStyle.YesNo, MyProgName + ": Optimize segmental wall dimensions?") = MsgBoxResult.No Then
                        Exit Sub
                    Else
                        'optimize wall block dimensions
                        Call GravityWallOptimizer.OptimizeGravityWall(iD, iW, P3)
                        Return
                    End If
                End If
                MsgTxt = "This action will optimize the gravity wall reinforcement. Do you want to proceed?"
                If MsgBox(MsgTxt, MsgBoxStyle.YesNo, MyProgName + ": Optimize reinforcement?") = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If
        End If
        ' ECHO2 holds only this run's message; each branch appends it to ECHO once its outcome is
        ' known.
        MsgTxt = "" : Dim ECHO2 As String = ""
        Dim OLDwall As String, NEWwall As String, OLDwallN As String
        Dim HasBeam As Boolean = False
        Dim WW() As Int32, WD() As Int32, selected() As Boolean
        Dim critSMOM As Double, critDirMin As Int32, critWidMin As Int32, critSect As Int32, critElev As Double
        Dim critBenDir As Int32, critWid As Int32, DPitem As Int32
        Dim critWayX As Boolean, ApplyDeepSoilFoundationLoad As Boolean
        ' Fixes two governing positions, critDirMin/critWidMin and critBenDir/critWid, each a
        ' design section index with its staging index. In the concrete branch the maximum-side
        ' actions come from the first and the minimum-side actions from the second.
        Call DetermineCriticalWallOrWallement(iW, iD, IsWallElementB, MyN, DS, WW, WD, selected, critSMOM, critDirMin, critWidMin, critWayX, _
                                              critSect, critElev, critBenDir, critWid, ApplyDeepSoilFoundationLoad, DPitem)
        Dim MYt As Boolean = False, Myh As Double = 0, MyL As Int32 = 0, MyCIndex As Int32 = 0, ages As Double = 0
        Dim G As Double, F As Double, PinP As Double
        Dim RCflag As Boolean, RCsize As Double
        Dim MomMax() As Double, MomMin() As Double, AxMax() As Double, AxMin() As Double
        Dim NodeMin() As Int32, NodeMax() As Int32, StageMin() As Int32, StageMax() As Int32, CritStages() As Int32
        Dim dumMom() As Double, dumAx() As Double, dumNode() As Int32, dumStage() As Int32
        Dim optRESULT As Boolean

        ' RCW1 is used only in the concrete branch. myUserCode3 is a scratch object that each
        ' Return_TempUserCode call refills before its F_Wall is read.
        Dim RCW1 As RCsolver = New RCsolver
        Dim myUserCode3 As New General_SoilCode(0)
        Dim UsesCodes As Boolean = False, CodeFS As Double = 1
        If ApplyDeepSoilFoundationLoad Then
        End If

        'store the old section
        Dim OldSect As Wall = DS(critDirMin).GetWallSection(critWidMin, P3)

        ' OLDwallN describes the critDirMin section. OLDwall, from critBenDir, is the text quoted
        ' as the old section in every result message, the steel branch included.
        OLDwallN = RETURN_WallStringSTR(OldSect, vbNewLine, DS(critDirMin).ProjectInfo.UnitSystem, DS(critDirMin).ProjectInfo, DS(critDirMin), critWidMin, True, P3)
        OLDwall = RETURN_WallStringSTR(DS(critBenDir).GetWallSection(critWid, P3), vbNewLine, DS(critBenDir).ProjectInfo.UnitSystem, DS(critBenDir).ProjectInfo, DS(critBenDir), critWid, True, P3)

        ' The concrete test on the bending-direction section sets HasBeam, RCflag and RCsize;
        ' HasBeam selects the concrete path below.
        HasBeam = WallUsesRConcrete(DS(critBenDir).GetWallSection(critWid, P3), RCflag, RCsize, DS(critBenDir).ProjectInfo)

        ' Fills the extreme-action arrays and CritStages for the bending-direction wall; index 0
        ' is the governing entry used throughout. Either branch below may overwrite these arrays.
        Call Redesign_Wall_DetCriticalFull(DS(critBenDir).Staging(critWid).Wres, DS(critBenDir), MomMax, MomMin, AxMax, AxMin, _
                  NodeMin, NodeMax, StageMin, StageMax, CritStages, critWid, DS(critBenDir).GetWallSection(critWid, P3), P3.GeneralInfo)

        'determine critical stage of beam
        Dim BEAMCritStage As Int32 = 0
        ' BEAMCritStage becomes the UserCodeIndex of the first included entry in stage 0's
        ' multiple-code list. It stays 0 when multiple codes are off or none is included, and it
        ' picks the temporary user code read for every factor of safety below.
        If DS(critBenDir).Staging(0).S(0).UseMultipleCodes Then
            For I As Int32 = 0 To DS(critBenDir).Staging(0).S(0).MultCode.Count - 1
                If DS(critBenDir).Staging(0).S(0).Mult_CodesIsIncluded(I) Then
                    BEAMCritStage = DS(critBenDir).Staging(0).S(0).MultCode(I).UserCodeIndex
                    Exit For
                End If
            Next
        End If

        'find critical safety factors
        'beam F.S. 
        Dim BeamFS As String = "", WallFS As String = ""
        Dim StageFS As String = ""

        ' RT_Wal sections are forced onto the concrete path whatever the concrete test returned.
        If DS(iD).Staging(iW).MyWall.UseRT_Wall Then
            HasBeam = True
        End If
        ' Any section with RT_Wal.Type 14 that reaches this point leaves without optimizing and
        ' without the lagging step.
        If DS(iD).Staging(iW).RT_Wal.Type = 14 Then Exit Sub

        If HasBeam Then
            ' The solver needs the concrete code settings before any reinforcement or section
            ' optimization below uses it.
            Call RCW1.PassConcreteCodeSettings(ConcreteCodes(DS(critBenDir).ConcCodeIndex), DS(critBenDir).ConcCodeIndex)

            Dim opt5 As Boolean = DS(critBenDir).DEEP_RED.IgnoreMinColumnReinforcement

            ' There are two load cases, each with its own factor: LD(0)/FS(0) for the maximum side
            ' and LD(1)/FS(1) for the minimum side. Both go to the optimizer together, so the
            ' section is sized for both.
            Dim FS(1) As Double, LD(1) As BeamLoad : LD(0) = New BeamLoad : LD(1) = New BeamLoad
            ' An RT_Wal wall is reinforced at the governing points. Any other wall gets its
            ' minimum-side actions recomputed for the bending-direction wall, with the maximum
            ' side dropped into the dum arrays.
            If DS(critBenDir).Staging(critWid).MyWall.UseRT_Wall Then
                Call OptimizeReinforcementBasedOnPoint(DS(critBenDir).Staging(critWid).Wres, DS(critBenDir), DS(critBenDir).Staging(iW).RT_Wal, _
                                                       Nothing, NodeMin(0), StageMin(0), _
                                                       NodeMax(0), _
                                                       StageMax(0), _
                                                       DS(critBenDir).DEEP_RED, P3, P3.RT_WallSections(DS(iD).Staging(iW).MyWall.MyRT_WallIndex))
            Else
                Call Redesign_Wall_DetCriticalFull(DS(critBenDir).Staging(critWid).Wres, DS(critBenDir), dumMom, MomMin, dumAx, AxMin, _
                      NodeMin, dumNode, StageMin, dumStage, CritStages, critWid, DS(critBenDir).GetWallSection(critWid, P3), P3.GeneralInfo)

            End If
            ' The same is done for the critDirMin wall, which supplies the maximum side. An RT_Wal
            ' wall already handled above is skipped when both indices match.
            If DS(critDirMin).Staging(critWidMin).MyWall.UseRT_Wall Then
                If critDirMin <> critBenDir Then
                    Call OptimizeReinforcementBasedOnPoint(DS(critDirMin).Staging(critWidMin).Wres, DS(critDirMin), DS(critDirMin).Staging(iW).RT_Wal, _
                                                       Nothing, NodeMin(0), StageMin(0), _
                                                       NodeMax(0), _
                                                       StageMax(0), _
                                                       DS(critDirMin).DEEP_RED, P3, P3.RT_WallSections(DS(iD).Staging(iW).MyWall.MyRT_WallIndex))
                End If
            Else
                Call Redesign_Wall_DetCriticalFull(DS(critDirMin).Staging(critWidMin).Wres, DS(critDirMin), MomMax, dumMom, AxMax, dumAx, _
                      dumNode, NodeMax, dumStage, StageMax, CritStages, critWidMin, DS(critDirMin).GetWallSection(critWidMin, P3), P3.GeneralInfo)
            End If
            ' RT_Wal walls finish with heel and toe reinforcement and exit here, so the lagging
            ' step at the end does not run for them.
            If DS(iD).Staging(iW).MyWall.UseRT_Wall Then
                Call OptimizeRTheelToeReinforcement(DS, iW, iD, P3)
                Exit Sub
            End If

            ' Concrete optimization runs only when CritStages has a single entry (upper bound 0).
            ' With more entries the branch does nothing, ECHO is left as is, and the routine goes
            ' on to lagging.
            Dim StageUB As Int32 = CritStages.GetUpperBound(0)

            If StageUB = 0 Then

                ' critDiaph is a working section filled from the first diaphragm of P3 wall
                ' section D1. The project changes only if the optimizer succeeds.
                Dim critDiaph As New ConcreteSection(0)
                Dim D1 As Int32 = DS(critBenDir).MyWallIndex(critWid)
                P3.WallSections(D1).Diaphragm(0).Copy(critDiaph)
                Dim GOVERNSBotTrue As Boolean
                If P3.WallSections(D1).WallType = 4 Then
                    GOVERNSBotTrue = False
                    critDiaph.Type = 0
                Else
                    GOVERNSBotTrue = True
                    critDiaph.Type = 4
                End If
                'first apply top steel
                Dim T1 As Int32 = 0
                ' Case 0 pairs the maximum axial force with the maximum moment; minor-axis moment,
                ' torsion and shears are zero.
                LD(T1).P = AxMax(0)
                LD(T1).Mx = MomMax(0)
                LD(T1).Myy = 0 : LD(T1).T = 0 : LD(T1).Vx = 0 : LD(T1).Vy = 0
                ' The factor is resolved in this order: 1 by default, then the stage's FS_STR_Wall
                ' when UseWallFS is set, then the temporary user code's F_Wall when that code
                ' enables it. So the user code wins: a stage factor of 1.2 and a user code factor
                ' of 1.5 give 1.5.
                CodeFS = 1
                'determine the governing F.S.
                If DS(critDirMin).Staging(0).S(StageMax(0)).UseWallFS Then
                    CodeFS = DS(critDirMin).Staging(0).S(StageMax(0)).FS_STR_Wall
                End If
                Call DS(critDirMin).Return_TempUserCode(StageMax(0), BEAMCritStage, myUserCode3)
                If myUserCode3.S(0).UseWallFS Then
                    UsesCodes = True
                    CodeFS = myUserCode3.S(0).F_Wall
                End If
                FS(0) = CodeFS
                '
                T1 = 1
                FS(1) = 1
                LD(T1).P = AxMin(0)
                ' The minimum moment enters with its sign reversed, so -80 becomes an Mx of 80 for
                ' this case.
                LD(T1).Mx = -MomMin(0)
                LD(T1).Myy = 0 : LD(T1).T = 0 : LD(T1).Vx = 0 : LD(T1).Vy = 0
                'determine the governing F.S.
                CodeFS = 1
                If DS(critBenDir).Staging(0).S(StageMin(0)).UseWallFS Then
                    CodeFS = DS(critBenDir).Staging(0).S(StageMin(0)).FS_STR_Wall
                End If
                ' For this case the temporary user code is looked up at StageMax(0), while the
                ' stage factor above is read at StageMin(0).
                Call DS(critBenDir).Return_TempUserCode(StageMax(0), BEAMCritStage, myUserCode3)
                If myUserCode3.S(0).UseWallFS Then
                    UsesCodes = True
                    CodeFS = myUserCode3.S(0).F_Wall
                End If
                FS(1) = CodeFS
                ' These are the bar diameter limits for the optimizer. WDmin stays 0 when no
                ' minimum bar is named.
                Dim WDmin As Double, WDmax As Double
                'pass code limits
                If DS(critBenDir).DEEP_RED.WL_MinBar.Name IsNot Nothing Then
                    ' Reloads the named bar from the Rebars catalog so that its diameter is the
                    ' catalog value.
                    DS(critBenDir).DEEP_RED.WL_MinBar = RebarFrom(Rebars, DS(critBenDir).DEEP_RED.WL_MinBar.Name)
                    WDmin = DS(critBenDir).DEEP_RED.WL_MinBar.D
                End If
                If DS(critBenDir).DEEP_RED.WL_MaxBar.Name IsNot Nothing Then
                    DS(critBenDir).DEEP_RED.WL_MaxBar = RebarFrom(Rebars, DS(critBenDir).DEEP_RED.WL_MaxBar.Name)
                    WDmax = DS(critBenDir).DEEP_RED.WL_MaxBar.D
                End If
                ' With no maximum bar, the largest diameter in the catalog becomes the limit; bars
                ' of 16, 20 and 25 give 25.
                If WDmax = 0 Then
                    For Each iRebar As Rebar In Rebars
                        WDmax = Max(WDmax, iRebar.D)
                    Next
                End If

                'optimize the concrete section
                optRESULT = RCW1.OptimizeConcreteSection(critDiaph, GOVERNSBotTrue, ConcreteCodes(DS(critBenDir).ConcCodeIndex), _
                                                         DS(critBenDir).ConcCodeIndex, DS(critBenDir).ExamineHighSeismicReinfRequire, _
                                                         DS(critBenDir).ProjectInfo, 1.0, False, FS, LD, WDmin, WDmax, _
                                                         P3.RebarSteel, P3.Concrete, StageFS, _
                                                         DS(critBenDir).SizeStandard, _
                                                         False, False, 1, -1, -1.0, opt5)
                ' On success the section is written into both the P3 wall section and the section
                ' that the design section returns. It is then described afresh for the message.
                If optRESULT Then 'assign new values to our P3 wall
                    critDiaph.Copy(P3.WallSections(D1).Diaphragm(0))
                    critDiaph.Copy(DS(critBenDir).GetWallSection(critWid, P3).Diaphragm(0))
                    NEWwall = RETURN_WallStringSTR(DS(critBenDir).GetWallSection(critWid, P3), vbNewLine, DS(critBenDir).ProjectInfo.UnitSystem, DS(critBenDir).ProjectInfo, DS(critBenDir), critWid, True, P3)
                    ECHO2 = "Old wall section was: " + vbNewLine + OLDwall + vbNewLine
                    ECHO2 = ECHO2 + "Optimized wall section is:"
                    ECHO2 = ECHO2 + vbNewLine + NEWwall
                    If OptionShowMSG Then
                        MsgBox(ECHO2, MsgBoxStyle.OkOnly, "Optimization: Successful")
                    End If
                Else
                    ' On failure the routine exits before appending to ECHO and before the lagging
                    ' step.
                    ECHO2 = "Wall optimizer failed to find proper solution"
                    If OptionShowMSG Then
                        MsgBox(ECHO2, MsgBoxStyle.OkOnly, "Optimization: Not Successful")
                    End If
                    Exit Sub
                End If
                ECHO = ECHO + ECHO2
            Else
            End If
        Else
            ' Steel, sheet pile and timber path: this overload returns the governing design
            ' section MyCIndex and staging index MyL, which are used from here on.
            Call DetermineCriticalWallOrWallement(iW, iD, IsWallElementB, MyN, DS, WW, WD, selected, _
                                  Myh, MyCIndex, MyL, MYt)

            ' For a non-element wall the actions are recomputed for MyCIndex/MyL, and G and F
            ' receive the unbraced lengths at the minimum and maximum points. For a wall element
            ' the arrays from the first lookup stay in use, and G and F stay 0.
            If Not IsWallElementB Then
                Call Redesign_Wall_DetCriticalFull(DS(MyCIndex).Staging(MyL).Wres, DS(MyCIndex), MomMax, MomMin, AxMax, AxMin, _
      NodeMin, NodeMax, StageMin, StageMax, CritStages, MyL, DS(MyCIndex).GetWallSection(MyL, P3), P3.GeneralInfo)
                'DetermineF1 and F2
                Call DetermineUnbracedLengthsAtWallElevation(DS(MyCIndex), MyL, StageMin(0), _
                                                             StageMax(0), NodeMin(0), NodeMax(0), G, F, P3)
            Else
            End If

            ' us1ss0 stays False unless the maximum side governs; the sheet pile corrosion step
            ' reads it to pick the governing stage.
            Dim Meth As Int32 = 0, us1ss0 As Boolean
            Dim MYbeam As New BeamLoad : MYbeam = Nothing
            Dim MYsteel As New SteelBeam : MYsteel = Nothing
            Dim MBcheck As New Beam_Check
            ' The default member check uses unit moment factors and effective length factors of 1,
            ' with no self weight.
            MBcheck.AnA = 0 : MBcheck.AnB = 0 : MBcheck.Cb = 1 : MBcheck.CmX = 1 : MBcheck.CmY = 1 : MBcheck.Kx = 1 : MBcheck.Ky = 1 : MBcheck.UseAngleA = False : MBcheck.AnB = 0 : MBcheck.IncludeWeight = False
            Dim UserSteel As Int32, pdsect As Double, S1 As SteelWorld = New SteelWorld

            ' myISmsMOM indexes the P3 wall section that every result below is written to. Meth is
            ' the same index as MyCIndex.
            Dim myISmsMOM As Int32 = DS(MyCIndex).MyWallIndex(MyL)
            Meth = MyCIndex

            ' The governing side is the one with the larger stress check value. For example, 0.92
            ' at the minimum point against 0.85 at the maximum point selects the minimum side; a
            ' tie selects the maximum side.
            Dim Mupper As Double = DS(Meth).Staging(MyL).Wres.RES.StressCheck(NodeMin(0), StageMin(0)), _
                Mlower As Double = DS(Meth).Staging(MyL).Wres.RES.StressCheck(NodeMax(0), StageMax(0))
            ' Service codes keep the factor at 1. Wall type 10 takes this flag from the timber
            ' code instead.
            Dim IsServiceCode As Boolean = SteelCodes(DS(MyCIndex).SteelCodeIndex).IsService
            If P3.WallSections(myISmsMOM).WallType = 10 Then
                IsServiceCode = TimberCodes(DS(MyCIndex).TimberCodeIndex).IsService
            End If
            If Mupper > Mlower Then
                CodeFS = 1
                If Not IsServiceCode Then
                    If DS(MyCIndex).Staging(0).S(StageMin(0)).UseWallFS Then
                        CodeFS = DS(MyCIndex).Staging(0).S(StageMin(0)).FS_STR_Wall
                    End If
                    DS(MyCIndex).Return_TempUserCode(StageMax(0), BEAMCritStage, myUserCode3)
                    If myUserCode3.S(0).UseWallFS Then
                        UsesCodes = True
                        CodeFS = myUserCode3.S(0).F_Wall
                    End If


                End If
                If Not IsServiceCode Then
                    If DS(MyCIndex).Staging(0).S(StageMin(0)).UseWallFS Then
                        CodeFS = DS(MyCIndex).Staging(0).S(StageMin(0)).FS_STR_Wall
                    End If
                    DS(MyCIndex).Return_TempUserCode(StageMax(0), BEAMCritStage, myUserCode3)
                    If myUserCode3.S(0).UseWallFS Then
                        UsesCodes = True
                        CodeFS = myUserCode3.S(0).F_Wall
                    End If
                End If
                ' The design load is the factored moment and the unfactored axial force. The shear
                ' is the larger absolute end shear of the element at the governing node and stage.
                With MYbeam
                    .Mx = MomMin(0) * CodeFS
                    .Myy = 0
                    .P = AxMin(0)
                    .Vx = Max(Abs(DS(Meth).Staging(MyL).Wres.RES.VI(NodeMin(0), StageMin(0))), Abs(DS(Meth).Staging(MyL).Wres.RES.VJ(NodeMin(0), StageMin(0))))
                End With
                ' An unbraced length of 0, as in the wall-element case, falls back to 1 for all
                ' four lengths.
                If G = 0 Then G = 1
                With MBcheck
                    .Lb = G : .Lx = G : .Ly = G : .Ltotal = G
                End With
            Else
                CodeFS = 1
                us1ss0 = True
                If Not IsServiceCode Then
                    If DS(MyCIndex).Staging(0).S(StageMax(0)).UseWallFS Then
                        CodeFS = DS(MyCIndex).Staging(0).S(StageMax(0)).FS_STR_Wall
                    End If
                    DS(MyCIndex).Return_TempUserCode(StageMax(0), BEAMCritStage, myUserCode3)
                    If myUserCode3.S(0).UseWallFS Then
                        UsesCodes = True
                        CodeFS = myUserCode3.S(0).F_Wall
                    End If
                End If
                With MYbeam
                    .Mx = MomMax(0) * CodeFS
                    .Myy = 0
                    .P = AxMax(0)
                    .Vx = Max(Abs(DS(Meth).Staging(MyL).Wres.RES.VI(NodeMax(0), StageMax(0))), Abs(DS(Meth).Staging(MyL).Wres.RES.VJ(NodeMax(0), StageMax(0))))
                End With
                ' The same fallback to 1 applies to the maximum-side length F.
                If F = 0 Then F = 1
                With MBcheck
                    .Lb = F : .Lx = F : .Ly = F : .Ltotal = F
                End With
            End If
            ' These redesign settings control depth: whether it stays within limits, and the
            ' allowed increase and decrease.
            Dim wtdln As Boolean = DS(Meth).DEEP_RED.WL_SP_KeepWithinLimits
            Dim SubGovDln As Boolean = wtdln
            Dim DplusM As Double = DS(Meth).DEEP_RED.WL_SP_Dplus
            Dim DminusM As Double = DS(Meth).DEEP_RED.WL_SP_Dminus
            UserSteel = P3.WallSections(myISmsMOM).SteelMatIndex
            Dim TDTF As String = SteelWorldTempFiles
            If WriteTemporaryFilesInMyDocuments Then
                TDTF = SteelWorldTempFiles
            End If
            ' This tag names the temporary files; section 2 and staging 5 give "2OPW5".
            Dim TOTF As String = CStr(MyCIndex) + "OPW" + CStr(MyL)
            Select Case P3.WallSections(myISmsMOM).WallType
                Case 1

                    'sheet piles
                    Dim MySpileArray As New SheetPile, XmlRes As New MyXML_Result, KeepSame As Boolean = DS(Meth).DEEP_RED.WL_SH_KeepSameMan
                    ' Sheet piles: the optimizer starts from the current sheet and receives
                    ' KeepSame and the current manufacturer.
                    Dim manu As String = P3.WallSections(myISmsMOM).Sheet.Manufacturer
                    MySpileArray = P3.WallSections(myISmsMOM).Sheet
                    ' Lb and Ly are replaced by the section's own Lb, while Lx keeps the value
                    ' from the stress analysis.
                    MBcheck.Lb = P3.WallSections(myISmsMOM).Lb : MBcheck.Ly = P3.WallSections(myISmsMOM).Lb
                    ' With corrosion checking on at the governing stage, the sheet properties are
                    ' adjusted at the governing node elevation. ages starts at 0, goes into that
                    ' adjustment and then into the optimizer.
                    If Not us1ss0 Then
                        If DS(Meth).Staging(MyL).S(StageMin(0)).SheetPileCorrosionSettings.ExamineCorrosion Then
                            Dim MySpile As New SteelBeam
                            pdsect = DS(Meth).Staging(0).S(StageMin(0)).SheetPileCorrosionSettings.AdjustSheetBeamProperties( _
                                MySpile, DS(Meth).Staging(MyL).Wres.RES.EL(NodeMin(0)), DS(Meth).Staging(MyL).S(StageMin(0)), _
                                StageMin(0), _
                                DS(Meth).GetWallSection(MyL, P3).Sheet, _
                                ages, DS(Meth).Staging(MyL).MyWall.X, XmlRes, DS(Meth).ProjectInfo)
                        End If
                    Else
                        If DS(Meth).Staging(MyL).S(StageMax(0)).SheetPileCorrosionSettings.ExamineCorrosion Then

                            Dim MySpile As New SteelBeam
                            pdsect = DS(Meth).Staging(MyL).S(StageMax(0)).SheetPileCorrosionSettings.AdjustSheetBeamProperties( _
                                MySpile, DS(Meth).Staging(MyL).Wres.RES.EL(NodeMax(0)), DS(Meth).Staging(MyL).S(StageMax(0)), _
                                StageMax(0), _
                                DS(Meth).GetWallSection(MyL, P3).Sheet, _
                                ages, DS(Meth).Staging(MyL).MyWall.X, XmlRes, DS(Meth).ProjectInfo)
                        End If
                    End If

                    ' An empty ModelOptimizer.SheetPileList lets the optimizer run with
                    ' OverrideFileNumber; otherwise the list is passed in its place.
                    If ModelOptimizer.SheetPileList.Count = 0 Then


                        optRESULT = S1.Optimize_Steel_SheetPile(MySpileArray, MYbeam, MBcheck, MsgTxt, _
                                              SteelCodes(DS(Meth).SteelCodeIndex), KeepSame, manu, _
                                              DS(Meth).ProjectInfo.UnitSystem, DS(Meth).ProjectInfo, _
                                              UserSteel, 1, TDTF, TOTF, ages, (DS(Meth).Staging(MyL).MyWall.S), _
                                              P3, OptAskToSelectFromBestOpts, OverrideFileNumber)
                    Else
                        optRESULT = S1.Optimize_Steel_SheetPile(MySpileArray, MYbeam, MBcheck, MsgTxt, _
                                              SteelCodes(DS(Meth).SteelCodeIndex), KeepSame, manu, _
                                              DS(Meth).ProjectInfo.UnitSystem, DS(Meth).ProjectInfo, _
                                              UserSteel, 1, TDTF, TOTF, ages, (DS(Meth).Staging(MyL).MyWall.S), _
                                              P3, OptAskToSelectFromBestOpts, ModelOptimizer.SheetPileList)
                    End If

                    ' Only a successful result replaces the P3 sheet; a failure leaves the section
                    ' unchanged and is reported.
                    If optRESULT Then
                        P3.WallSections(myISmsMOM).Sheet = MySpileArray
                        NEWwall = RETURN_WallStringSTR(DS(MyCIndex).GetWallSection(MyL, P3), vbNewLine, DS(MyCIndex).ProjectInfo.UnitSystem, DS(MyCIndex).ProjectInfo, DS(MyCIndex), MyL, True, P3)
                        ECHO2 = "Old wall section was: " + vbNewLine + OLDwall + vbNewLine
                        ECHO2 = ECHO2 + "Optimized wall section is:" + vbNewLine
                        ECHO2 = ECHO2 + NEWwall
                        If OptionShowMSG Then
                            MsgBox(ECHO2, MsgBoxStyle.OkOnly, "Optimization: Successful")
                        End If
                    Else
                        ECHO2 = "Wall optimizer failed to find proper solution"
                        If OptionShowMSG Then
                            MsgBox(ECHO2, MsgBoxStyle.OkOnly, "Optimization: Not Successful")
                        End If
                    End If
                    ECHO = ECHO + ECHO2

                ' Wall type 8 gets no optimization here; ECHO is left as is and the routine goes
                ' on to lagging.
                Case 8
                Case 10
                    Dim MyS = DS(MyCIndex).GetWallSection(MyL, P3)
                    ' Timber sheet piles receive MBcheck.Lx for both length arguments, and the
                    ' Integer result is read as success or failure.
                    optRESULT = CBool(Redesign_Wall_TimberSheetPile(MyS, StageMin(0), NodeMin(0), StageMax(0), NodeMax(0), MBcheck.Lx, MBcheck.Lx, DS(MyCIndex).TimberCodeIndex, DS(MyCIndex).DEEP_RED, DS(MyCIndex).ProjectInfo.UnitSystem, DS(MyCIndex), MyL, DS(MyCIndex).Staging(MyL).Wres, True, P3))

                    If optRESULT Then
                        NEWwall = RETURN_WallStringSTR(DS(MyCIndex).GetWallSection(MyL, P3), vbNewLine, DS(MyCIndex).ProjectInfo.UnitSystem, DS(MyCIndex).ProjectInfo, DS(MyCIndex), MyL, True, P3)
                        ECHO2 = "Old wall section was: " + vbNewLine + OLDwall + vbNewLine
                        ECHO2 = ECHO2 + "Optimized wall section is:" + vbNewLine
                        ECHO2 = ECHO2 + NEWwall
                        If OptionShowMSG Then
                            MsgBox(ECHO2, MsgBoxStyle.OkOnly, "Optimization: Successful")
                        End If
                    Else
                        ECHO2 = "Wall optimizer failed to find proper solution"
                        If OptionShowMSG Then
                            MsgBox(ECHO2, MsgBoxStyle.OkOnly, "Optimization: Not Successful")
                        End If
                    End If
                    ECHO = ECHO + ECHO2

                ' Every other wall type is designed as a steel beam. Only W, PW and pipe sections
                ' are optimized; any other beam type leaves optRESULT at its default False and
                ' takes the failure path.
                Case Else
                    'beam is either a pipe, wide flange or PW
                    Dim MyBeam2 As SteelBeam
                    MyBeam2 = P3.WallSections(myISmsMOM).Beam
                    MBcheck.Lb = P3.WallSections(myISmsMOM).Lb : MBcheck.Ly = P3.WallSections(myISmsMOM).Lb
                    Dim dinplusHess As Double, dinminusHess As Double
                    ' Without the keep-within-limits option the depth window runs from STR_DPmin
                    ' to twice that, so 10 gives 10 to 20. With it the window surrounds the
                    ' current depth, so D 24, plus 6 and minus 4 give 20 to 30.
                    If Not SubGovDln Then
                        dinminusHess = DS(Meth).DEEP_RED.STR_DPmin
                        dinplusHess = dinminusHess * 2
                    Else
                        dinplusHess = MyBeam2.D + DplusM
                        dinminusHess = MyBeam2.D - DminusM
                    End If
                    Dim S2 As New SteelBeamCalculator
                    'beam types
                    'W Sections
                    If P3.WallSections(myISmsMOM).Beam.Type = SteelBeamType.W_section Or P3.WallSections(myISmsMOM).Beam.Type = SteelBeamType.PW Then
                        ' Double-channel sections split moment, axial force and shear equally, so
                        ' each member is checked for half.
                        If P3.WallSections(myISmsMOM).UseDoubleChannel Then
                            MYbeam.Mx = MYbeam.Mx * 0.5
                            MYbeam.P = MYbeam.P * 0.5
                            MYbeam.Vx = MYbeam.Vx * 0.5
                        End If
                        ' The preferred sizes for this wall type are passed to the beam search.
                        Dim PrefferedSizes As List(Of Double) = DS(Meth).ModelOptOptions.ReturnPrefferedWallSizeArray(P3.WallSections(myISmsMOM).WallType, False, DS(Meth).ProjectInfo)
                        optRESULT = (S2.Optimize_Steel_Beam(MyBeam2, MYbeam, MBcheck, MsgTxt, SteelCodes(DS(Meth).SteelCodeIndex), wtdln, SubGovDln, _
                                                       dinplusHess, dinminusHess, DS(Meth).ProjectInfo.UnitSystem, _
                                                       DS(Meth).ProjectInfo, DS(Meth).SizeStandard, UserSteel, 1, P3.Steel, DS(Meth).SteelCodeIndex, OptAskToSelectFromBestOpts, PrefferedSizes, -1))
                    End If
                    'pipe sections
                    If P3.WallSections(myISmsMOM).Beam.Type = SteelBeamType.Pipe_section Then
                        Dim DPs As Double, DPin As Double, DPax As Double
                        DPs = DS(Meth).DEEP_RED.STR_DPs : DPin = DS(Meth).DEEP_RED.STR_Tpmin : DPax = DS(Meth).DEEP_RED.STR_Tpmax
                        ' The pipe search gets lockPtic True unless SubGovDln is set. PinP has not
                        ' been assigned at this point, so it goes in as 0.
                        Dim lockPtic As Boolean = True
                        If SubGovDln Then lockPtic = False
                        optRESULT = S2.Optimize_Steel_Pipe(MyBeam2, MYbeam, MBcheck, MsgTxt, SteelCodes(DS(Meth).SteelCodeIndex), _
                                          lockPtic, SubGovDln, _
                                          dinplusHess, dinminusHess, DPs, DPin, DPax, _
                                          PinP, DS(Meth).ProjectInfo.UnitSystem, _
                                          DS(Meth).ProjectInfo, UserSteel, 1, TDTF, TOTF, P3.Steel)
                    End If

                    If optRESULT Then

                        ' The old spacing and width values are captured before the new beam is
                        ' assigned. imsD converts the old depth with ConvDX so that it can be
                        ' compared with W.
                        Dim imsS = P3.WallSections(myISmsMOM).Sact
                        Dim imsSp = P3.WallSections(myISmsMOM).Spass
                        Dim imsS2 = P3.WallSections(myISmsMOM).S
                        Dim swater = P3.WallSections(myISmsMOM).Swater
                        Dim iMsW = P3.WallSections(myISmsMOM).W
                        Dim imsD = P3.WallSections(myISmsMOM).Beam.D * DS(Meth).ProjectInfo.ConvDX
                        'redetermine S, Sp and SA
                        Dim SMact As Double, SMpass As Double
                        ' For soldier piles (type 0) spacing ratios are kept so that spacings can
                        ' be rescaled. When the old depth equals W to two decimals, SMact relates
                        ' Sact to the SoldierPileSact value; otherwise SMact is 1. SMpass is
                        ' Spass/Sact in both cases, so 1.5 over 1.0 gives 1.5.
                        If P3.WallSections(myISmsMOM).WallType = 0 Then
                            If Round(imsD, 2) = Round(iMsW, 2) Then
                                SMact = imsS / SoldierPileSact(P3.WallSections(myISmsMOM), DS(Meth).ProjectInfo)
                                SMpass = imsSp / imsS
                            Else
                                SMact = imsS / imsS
                                SMpass = imsSp / imsS
                            End If
                        End If
                        'scale the pass width and act width
                        P3.WallSections(myISmsMOM).Beam = MyBeam2
                        ' When the width tracked the depth, AutoDimSoldierPileWall re-dimensions
                        ' the wall with the saved ratios. The type 0 case below makes the same
                        ' call again.
                        If P3.WallSections(myISmsMOM).WallType = 0 Then
                            If Round(imsD, 2) = Round(iMsW, 2) Then
                                Call AutoDimSoldierPileWall(P3.WallSections(myISmsMOM), DS(Meth).ProjectInfo, SMpass, SMact)
                            End If
                        End If

                        Select Case P3.WallSections(myISmsMOM).WallType
                            'soldier pile
                            Case 0
                                If Round(imsD, 2) = Round(iMsW, 2) Then
                                    Call AutoDimSoldierPileWall(P3.WallSections(myISmsMOM), DS(Meth).ProjectInfo, SMpass, SMact)
                                Else
                                    ' When the width did not track the depth, the preferred
                                    ' soldier pile sizes are sorted ascending. The width is then
                                    ' set from ReturnSmallestSizeThatFits for the member's
                                    ' footprint diagonal.
                                    Dim UsePrefferedDimensions As List(Of Double) = _
                                        DS(Meth).ModelOptOptions.ReturnPrefferedWallSizeArray(WallTypeEnum.Soldierpile, False, DS(Meth).ProjectInfo)
                                    If UsePrefferedDimensions IsNot Nothing Then
                                        UsePrefferedDimensions.Sort()
                                        Dim MYtf As Double
                                        Select Case P3.WallSections(myISmsMOM).Beam.Type
                                            Case SteelBeamType.W_section, SteelBeamType.PW
                                                If P3.WallSections(myISmsMOM).UseDoubleChannel Then

                                                    ' The footprint diagonal is sqrt(D² + width²) scaled
                                                    ' by ConvDX, where width is 2·bf plus ChannelOffset
                                                    ' for double channels. D 12 and bf 8 on a single
                                                    ' member give about 14.42 before scaling.
                                                    MYtf = Sqrt((P3.WallSections(myISmsMOM).Beam.D) ^ 2 + _
                                                               (P3.WallSections(myISmsMOM).Beam.bf * 2 + P3.WallSections(myISmsMOM).ChannelOffset) ^ 2) _
                                                               * DS(Meth).ProjectInfo.ConvDX
                                                Else
                                                    MYtf = Sqrt((P3.WallSections(myISmsMOM).Beam.D) ^ 2 + _
                                                               (P3.WallSections(myISmsMOM).Beam.bf) ^ 2) _
                                                               * DS(Meth).ProjectInfo.ConvDX
                                                End If
                                            Case SteelBeamType.Box_section
                                                MYtf = Sqrt((P3.WallSections(myISmsMOM).Beam.D) ^ 2 + _
                                                           (P3.WallSections(myISmsMOM).Beam.bf) ^ 2) _
                                                           * DS(Meth).ProjectInfo.ConvDX
                                        End Select
                                        ' Pipe and other beam types leave MYtf at 0 and skip
                                        ' resizing; a pwt of 0 also leaves the section as is.
                                        If MYtf > 0 Then
                                            Dim pwt As Double = _
                                                ModelOptimizer.ReturnSmallestSizeThatFits(MYtf, UsePrefferedDimensions)
                                            If pwt > 0 Then
                                                ' S never drops below the new width, and Swater is
                                                ' set to W. Sact starts at W and is scaled by SMact,
                                                ' then Spass is scaled from the new Sact by SMpass,
                                                ' both capped at S. W 0.9, S 2, SMact 1 and SMpass
                                                ' 1.5 give Sact 0.9 and Spass 1.35.
                                                P3.WallSections(myISmsMOM).W = pwt
                                                P3.WallSections(myISmsMOM).S = Max(P3.WallSections(myISmsMOM).W, P3.WallSections(myISmsMOM).S)
                                                P3.WallSections(myISmsMOM).Sact = P3.WallSections(myISmsMOM).W
                                                P3.WallSections(myISmsMOM).Swater = P3.WallSections(myISmsMOM).Sact
                                                P3.WallSections(myISmsMOM).Sact = Min(P3.WallSections(myISmsMOM).S, P3.WallSections(myISmsMOM).Sact * SMact)
                                                P3.WallSections(myISmsMOM).Spass = Min(P3.WallSections(myISmsMOM).S, P3.WallSections(myISmsMOM).Sact * SMpass)
                                            End If
                                        End If
                                    End If
                                End If
                            ' Type 2 keeps its dimensions.
                            Case 2

                            Case 3
                                ' Concrete slurry walls take the chosen size for the width and all
                                ' spacings, without the ratios.
                                Dim UsePrefferedDimensions As List(Of Double) = _
                                      DS(Meth).ModelOptOptions.ReturnPrefferedWallSizeArray(WallTypeEnum.ConcreteSlurry, False, DS(Meth).ProjectInfo)
                                If UsePrefferedDimensions IsNot Nothing Then
                                    UsePrefferedDimensions.Sort()
                                    Dim MYtf As Double
                                    Select Case P3.WallSections(myISmsMOM).Beam.Type
                                        Case SteelBeamType.W_section, SteelBeamType.PW
                                            If P3.WallSections(myISmsMOM).UseDoubleChannel Then

                                                MYtf = Sqrt((P3.WallSections(myISmsMOM).Beam.D) ^ 2 + _
                                                           (P3.WallSections(myISmsMOM).Beam.bf * 2 + P3.WallSections(myISmsMOM).ChannelOffset) ^ 2) _
                                                           * DS(Meth).ProjectInfo.ConvDX
                                            Else
                                                MYtf = Sqrt((P3.WallSections(myISmsMOM).Beam.D) ^ 2 + _
                                                           (P3.WallSections(myISmsMOM).Beam.bf) ^ 2) _
                                                           * DS(Meth).ProjectInfo.ConvDX
                                            End If
                                        Case SteelBeamType.Box_section
                                            MYtf = Sqrt((P3.WallSections(myISmsMOM).Beam.D) ^ 2 + _
                                                        (P3.WallSections(myISmsMOM).Beam.bf) ^ 2) _
                                                        * DS(Meth).ProjectInfo.ConvDX
                                    End Select
                                    If MYtf > 0 Then
                                        Dim pwt As Double = _
                                            ModelOptimizer.ReturnSmallestSizeThatFits(MYtf, UsePrefferedDimensions)
                                        If pwt > 0 Then
                                            P3.WallSections(myISmsMOM).W = pwt
                                            P3.WallSections(myISmsMOM).S = pwt
                                            P3.WallSections(myISmsMOM).Sact = pwt
                                            P3.WallSections(myISmsMOM).Swater = P3.WallSections(myISmsMOM).Sact
                                            P3.WallSections(myISmsMOM).Spass = pwt
                                        End If
                                    End If
                                End If
                        End Select


                        NEWwall = RETURN_WallStringSTR(DS(MyCIndex).GetWallSection(MyL, P3), vbNewLine, DS(MyCIndex).ProjectInfo.UnitSystem, DS(MyCIndex).ProjectInfo, DS(MyCIndex), MyL, True, P3)
                        ECHO2 = "Old wall section was: " + vbNewLine + OLDwall + vbNewLine
                        ECHO2 = ECHO2 + "Optimized wall section is:" + vbNewLine
                        ECHO2 = ECHO2 + NEWwall
                        If OptionShowMSG Then
                            MsgBox(ECHO2, MsgBoxStyle.OkOnly, "Optimization: Successful")
                        End If
                    Else
                        ' When messages are off, a failure leaves ECHO2 empty, so nothing is added
                        ' to ECHO.
                        If OptionShowMSG Then
                            ECHO2 = "Wall optimizer failed to find proper solution"
                            MsgBox(ECHO2, MsgBoxStyle.OkOnly, "Optimization: Not Successful")
                        End If
                    End If
                    ECHO = ECHO + ECHO2


            End Select
        End If
        ' Lagging thickness is optimized on every path that reaches this line. That includes
        ' failed steel, sheet pile and timber designs, wall types 2 and 8, and the multi-stage
        ' concrete case left untouched above.
        Call OptimizeLaggingThickness(DS, iD, iW, OptionShowMSG, P3.WallSections, P3)
    End Sub

End Module
End Namespace
