' Evaluates the design of one support for one construction stage and prepares the steel or timber
' strut member checks. UpdateSingleSupportDesign resets the stage's result slots on the Support,
' takes design factors from SetDesignFactorsForSupport, and then hands off to the check routine
' for the support type. Each routine writes its results back into the Support's arrays indexed by
' the stage number MyN. StrutClearLength measures a strut between wale faces. Check_Steel_Strut
' and StrutSupportPassBeamLoads use that length as the unbraced length, then build the axial load
' and the dead-load and settlement moments for a beam-column check.
Namespace DEEPEX2014
Partial Module MOD_Supports


    ''' <summary>
    ''' Recomputes stage MyN for one support. The stage's result and XML slots are always cleared
    ''' first. An inactive support then has its force, capacity and moment results zeroed. An active
    ''' support is routed by Type to the matching check, and each branch sets ResultsExist(MyN) and
    ''' the capacity fields its own way.
    ''' </summary>
    Public Sub UpdateSingleSupportDesign(ByRef MySP As Support, ByRef MyN As Integer, ByRef MyW As MOD_WallTemplate.WallInstance, ByRef MyB As MOD_BoringClass.Boring, ByRef MyU As Integer,
                                        ByRef MySoils As List(Of MODsoils.Soil),
                                        ByRef tempUserCode As MOD_SoilCodes.General_SoilCode,
                                        ByRef DS As MOD_DesignSectionClass.DesignSection,
                                        ByRef DSindex As Integer,
                                        ByRef UseCustomLineMode As Boolean,
                                       ByRef UseSlopeCodeB As Boolean,
                                       ByRef tempECHO As String,
                                       ByRef MySpaceS As String,
                                       ByRef P3 As MOD_3D_Project.Project3D_Deep,
                                       Optional UseFEMresults As Boolean = False)
        ' These are starting values for the design factors handed to SetDesignFactorsForSupport.
        ' The values read afterwards are whatever that call leaves in these variables.
        Dim DesignPhi As Double = 1.0
        Dim DesignFS_Anchors As Double = 1.0
        Dim DesignFS_Strut As Double = 1.0
        Dim IsCodeSpecifiedLoadFactors As Boolean = False
        Dim DesignLFD As Double = 1.6
        Dim DesignLFL As Double = 1.2
        Dim DesignPhiC As Double = 1.0
        Dim DesignPhiS As Double = 1.0
        Dim DesignPhiB As Double = 1.0
        Dim DesignPhiV As Double = 1.0
        Dim FS_Accidental As Double = 1.0
        ' Held as a Double and turned into a Boolean below with CBool: 0 gives False and any
        ' nonzero value, such as 1, gives True.
        Dim IsEurocode As Double = 0
        SetDesignFactorsForSupport(DS, MyN, tempUserCode, DesignPhi, DesignFS_Anchors, DesignFS_Strut,
                IsCodeSpecifiedLoadFactors, DesignLFD, DesignLFL,
                DesignPhiC, DesignPhiS, DesignPhiB, DesignPhiV, FS_Accidental, IsEurocode)

        Dim IsEurocode_Bool As Boolean = CBool(IsEurocode)

        ' convert design intended structural/geotechnical factors of loads to Pressure and 
        'APPLY LOADS TO WALL ******************
        MySP.MyXML(MyN).MyRow.Clear()

        If MySP.uBottom Is Nothing Then
            ' The per-stage arrays are created on demand with the same upper bound as IsActive, so
            ' that indexing by MyN below stays in range. ReDim Preserve on a Nothing array simply
            ' allocates it.
            ReDim Preserve MySP.uBottom(MySP.IsActive.GetUpperBound(0))
        End If
        MySP.uBottom(MyN) = 0

        MySP.StressCheckGEO(MyN) = -1 ' initialize the value to be an invalid value of 0 to 1, -1 is used to signal that it was not set or that the support is disabled
        MySP.StressCheckSTR(MyN) = -1

        ' StressCheckGEO and StressCheckSTR start at -1, but this older combined ratio starts at
        ' 0.
        MySP.StressCheck(MyN) = 0 ' default value - this is deprecated and not preffered
        If MySP.CapGEOcalc Is Nothing Then
            ReDim Preserve MySP.CapGEOcalc(MySP.IsActive.GetUpperBound(0))
        End If
        If MySP.CapSTRcalc Is Nothing Then
            ReDim Preserve MySP.CapSTRcalc(MySP.IsActive.GetUpperBound(0))
        End If
        ' A single space marks "no capacity text yet" for this stage; only the
        ' RockAnchor/SoilNail/UserFenderSystem branch passes on MyXML(MyN), and none of the
        ' branches write these fields directly.
        MySP.CapGEOcalc(MyN) = " "
        MySP.CapSTRcalc(MyN) = " "


        If MySP.IsActive(MyN) = True Then
            Dim MyTBChecks As Support_New
            Dim MyStrutSTRChecks As Support_New
            Dim MyRakerSTRChecks As Support_New
            Dim SLnum As Integer

            ' FSanchor stays 1 and Banchor stays unset unless the code specifies load factors.
            ' Only the tieback branch uses either of them.
            Dim FSanchor As Double = 1 ' this is by a default set to 1
            Dim Banchor As String = ""
            ' In this case we are multiplying the design value with a code specified factor
            If IsCodeSpecifiedLoadFactors = True Then
                ' loads on wall are divided by design FS - this is because in the case of permanent and temporary 
                ' loads, we do not design phi * DL + FS * LL but we design + phi * DL + phi * LL / FS instead
                ' DesignFS_Anchors receives the temporary anchor factor and DesignFS_Strut the
                ' permanent one (SetDesignFactorsForSupport's M_AnchT and M_AnchP).
                If MySP.IsPermanent = False Then
                    FSanchor = DesignFS_Anchors
                    ' The note is passed to PerformTiebackChecks so the factor shows in its
                    ' output. For example, a factor of 1.1 reads "M_Anch = 1.1".
                    Banchor = "* Support is temporary, code specified factor M_Anch = " & Math.Round(FSanchor, 3)
                Else
                    FSanchor = DesignFS_Strut
                    Banchor = "* Support is permanent, code specified factor M_Anch = " & Math.Round(FSanchor, 3)
                End If
            End If


            ' Each case stores its own stage results on MySP. Type values not listed here change
            ' nothing beyond the resets made above.
            Select Case MySP.Type
                Case MOD_Supports.SupportType.Anchor


                    ' Tiebacks get the geotechnical and structural phi factors and FSanchor. The
                    ' module-level MOD_3D_Project.Project3D is passed to this check, not the P3
                    ' parameter.
                    MyTBChecks = New Support_New
                    ' perform the analysis for tiebacks
                    MyTBChecks.PerformTiebackChecks(MySP, SLnum, MyN, DS, DesignPhiB, tempUserCode, UseSlopeCodeB, FSanchor, DesignPhiS, DesignPhiV, MyW, MySoils, MyB, UseCustomLineMode, tempECHO, MySpaceS, Banchor, MOD_3D_Project.Project3D)

                Case MOD_Supports.SupportType.Strut


                    ' Struts and rakers are checked with the Eurocode flag and the accidental
                    ' factor rather than the phi factors.
                    MyStrutSTRChecks = New Support_New

                    'perfotm strut checks
                    MyStrutSTRChecks.PerformStrutSTRchecks(MySP, MyN, SLnum, DS, IsEurocode_Bool, FS_Accidental, P3)

                Case MOD_Supports.SupportType.Raker

                    MyRakerSTRChecks = New Support_New

                    'perfotm Raker checks
                    MyRakerSTRChecks.PerformRakerSTRchecks(MySP, MyN, SLnum, DS, IsEurocode_Bool, FS_Accidental, P3)


                Case SupportType.Slab
                    Dim SlbSNum As Integer
                    Dim SlabBanchor As String
                    Dim SlabEcho As String
                    ' Index selects this slab in P3.Slabs for both the factored-moment step and
                    ' the output step.
                    SlbSNum = MySP.Index
                    MySP.ResultsExist(MyN) = True
                    ' The bottom displacement of the slab is stored for this stage before any
                    ' factors are applied.
                    MySP.uBottom(MyN) = MODwater.Slab_CalculateUbottom(MyN, MySP, DS, P3)

                    Dim FS_temp As Double = 1

                    ' The factor defaults to 1, then takes the wall structural FS when stage 0
                    ' enables it. Eurocode is tested last, so it wins. For example, UseWallFS with
                    ' FS_STR_Wall 1.5, combined with Eurocode and FS_Accidental 1.0, gives 1.0.
                    If DS.Staging(0).S(MyN).UseWallFS = True Then FS_temp = DS.Staging(0).S(MyN).FS_STR_Wall

                    If IsEurocode_Bool = True Then FS_temp = FS_Accidental
                    MySP.FS_ULT(MyN) = FS_temp


                    Dim SlabWidth As Double = P3.Slabs(SlbSNum).Bf / DS.ProjectInfo.ConvLD
                    ' UseFEMresults picks the source of the factored slab moments and shears. The
                    ' FEM variant is not given the P3.Slabs list. Both variants use the dead and
                    ' live load factors from SetDesignFactorsForSupport.
                    If UseFEMresults = False Then
                        SlabSupportFactoredMomentsShears(MySP, MyN, P3.Slabs(MySP.Index), DesignLFD, DesignLFL, DS.ProjectInfo, P3.Slabs, P3.Concrete)
                    Else

                        SlabSupportFactoredMomentsShearsFEM(MySP, MyN, P3.Slabs(MySP.Index), DesignLFD, DesignLFL, DS.ProjectInfo, P3.Concrete)

                    End If


                    ' this analysis calculates design moments of slab shear and moment and Kd factors etc


                    Dim TSC As Support_New
                    ' The slab output is generated only after the factored moments have been set
                    ' on MySP. It writes into this stage's MyXML entry and uses the concrete code
                    ' chosen by DS.ConcCodeIndex.
                    TSC = New Support_New()
                    'this analysis should occur after the design section
                    TSC.GenerateFiles_SlabSupportOneStage(DS, SLnum, P3.Concrete, P3.RebarSteel,
                                                MOD_Concrete.ConcreteCodes(DS.ConcCodeIndex), SlabBanchor, DSindex,
                                                SlabEcho, MyN, True, FS_temp, MySP.MyXML(MyN), P3.Slabs, MySP)


                ' Wall and UserCustom supports get no capacity check. Results are flagged as
                ' existing so later steps read them, but every capacity, ratio and moment is 0.
                Case SupportType.Wall
                    MySP.ResultsExist(MyN) = True
                    MySP.PultGEO(MyN) = 0
                    MySP.PallGEO(MyN) = 0
                    MySP.PallSTR(MyN) = 0
                    MySP.PultSTR(MyN) = 0
                    MySP.StressCheck(MyN) = 0
                    MySP.M(MyN) = 0

                Case SupportType.UserCustom
                    MySP.ResultsExist(MyN) = True
                    MySP.PultGEO(MyN) = 0
                    MySP.PallGEO(MyN) = 0
                    MySP.PallSTR(MyN) = 0
                    MySP.PultSTR(MyN) = 0
                    MySP.StressCheck(MyN) = 0
                    MySP.M(MyN) = 0

                ' Wales zero their results like walls do, except StressCheckSTR is also set to 0
                ' instead of staying -1. Their loads and capacity are then recomputed below.
                Case SupportType.Wale


                    MySP.ResultsExist(MyN) = True
                    MySP.PultGEO(MyN) = 0
                    MySP.PallGEO(MyN) = 0
                    MySP.PallSTR(MyN) = 0
                    MySP.PultSTR(MyN) = 0
                    MySP.StressCheck(MyN) = 0
                    MySP.StressCheckSTR(MyN) = 0
                    MySP.M(MyN) = 0
                    Dim FSstruct As Double = 1
                    ' The FS is chosen as in the slab case: 1, then the wall FS if stage 0 enables
                    ' it, and Eurocode FS_Accidental overrides both. The result is stored in
                    ' FS_ULT(MyN) and passed to both wale calls.
                    If DS.Staging(0).S(MyN).UseWallFS = True Then FSstruct = DS.Staging(0).S(MyN).FS_STR_Wall

                    If IsEurocode_Bool = True Then FSstruct = FS_Accidental
                    MySP.FS_ULT(MyN) = FSstruct
                    ' Support loads and moments are calculated before the capacity, and the same
                    ' FSstruct is used in both calls.
                    MOD_WaleBeams.WaleSupports(MySP.Index).CalculateSupportLoadsAndMoments(MySP, MyN, P3.WaleSections, FSstruct, DS)

                    MOD_WaleBeams.WaleSupports(MySP.Index).CalculateCapacity(MySP, P3.WaleSections, MyN, DSindex, SLnum, MOD_SteelCodes.SteelCodes(DS.MySupportSteelCodeALL), MOD_Concrete.ConcreteCodes(DS.ConcCodeIndex),
                                                    P3.Concrete, P3.Steel, P3.RebarSteel, DS.ProjectInfo, DS, FSstruct, P3.HydraulicWalers)


                Case SupportType.SupportElement

                    ' The design-side flag is taken from the staging of the support's own wall,
                    ' not from wall 0 as in the FS lookups, and its sign is flipped. For example,
                    ' a DR_Side of 1 gives UseLeft = -1.
                    Dim UseLeft As Integer = -DS.Staging(MySP.WallIndex).S(MyN).DR_Side

                    ' The pile analysis returns a results object with per-stage arrays. Only the
                    ' entries at index MyN are copied onto MySP, and the detailed stage results go
                    ' into MyPileRes.
                    Dim PHR As MOD_HelicalPileResults.HelicalPileResults = MOD_SupportElementCalculator.SupportElementCalculator.PerformSupportPileAnalysisOneStage(DS, MySP, MySoils, MyN, DS.UseFE, P3, UseLeft)

                    MySP.PallGEO(MyN) = PHR.PallGEO(MyN)
                    MySP.PultGEO(MyN) = PHR.PultGEO(MyN)
                    MySP.PultSTR(MyN) = PHR.PultSTR(MyN)
                    MySP.PallSTR(MyN) = PHR.PallSTR(MyN)
                    MySP.StressCheck(MyN) = PHR.StressCheck(MyN)
                    MySP.StressCheckGEO(MyN) = PHR.StressCheckGEO(MyN)
                    MySP.StressCheckSTR(MyN) = PHR.StressCheckSTR(MyN)
                    MySP.ResultsExist(MyN) = PHR.ResultsExist(MyN)
                    PHR.CopyStageResults(MySP.MyPileRes, MyN)

                Case SupportType.RockAnchor, SupportType.SoilNail, SupportType.UserFenderSystem

                    ' For these types the Support computes its own capacities and writes them into
                    ' this stage's XML. ResultsExist is then set unconditionally.
                    MySP.SetSoilReinforcementCapacities(MyN, DS, tempUserCode, P3, MyB, MySP.MyXML(MyN))
                    MySP.ResultsExist(MyN) = True

            End Select

        Else
            ' An inactive support keeps StressCheckGEO and StressCheckSTR at -1 and its capacity
            ' texts at " " from the resets above. Every force, moment and capacity listed here
            ' goes to 0.
            MySP.Pall(MyN) = 0
            MySP.Pult(MyN) = 0
            MySP.PultGEO(MyN) = 0
            MySP.PallGEO(MyN) = 0
            MySP.PallSTR(MyN) = 0
            MySP.PultSTR(MyN) = 0
            MySP.StressCheck(MyN) = 0
            MySP.M(MyN) = 0
            MySP.MxALL(MyN) = 0
            MySP.MxULT(MyN) = 0
            MySP.MyALL(MyN) = 0
            MySP.MyULT(MyN) = 0
            MySP.Rnormal(MyN) = 0

        End If

    End Sub
    ''' <summary>
    ''' Clears WallIndexEnd where it cannot name a separate end wall. With nW = 0, every support
    ''' loses its end wall. With nW = 1, a support whose end wall equals its start wall (0 or 1) is
    ''' cleared. Other nW values change nothing. An empty list returns at once, and any exception is
    ''' swallowed.
    ''' </summary>
    Public Sub Check_Support_WallIndexes(ByRef SP As List(Of Support), ByRef nW As Integer)
        If SP.Count = 0 Then Exit Sub
        Try
            'clean slab wall end index
            Dim i As Integer
            Dim wi As Integer
            If nW = 0 Then
                For i = 0 To SP.Count - 1

                    SP(i).WallIndexEnd = -1
                Next
            ElseIf nW = 1 Then
                wi = 0
                For i = 0 To SP.Count - 1
                    If SP(i).WallIndex = wi Then
                        If SP(i).WallIndexEnd = wi Then
                            SP(i).WallIndexEnd = -1
                        End If
                    End If
                Next
                ' A second pass applies the same rule to supports that start on wall 1.
                wi = 1
                For i = 0 To SP.Count - 1
                    If SP(i).WallIndex = wi Then
                        If SP(i).WallIndexEnd = wi Then
                            SP(i).WallIndexEnd = -1
                        End If
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Returns the strut length between its two wall or wale faces. When the right wall is off, the
    ''' support is not a strut, or either wall index is negative, Exit Function returns the default
    ''' 0. Callers treat 0 as "use Lfree".
    ''' </summary>
    Public Function StrutClearLength(ByRef MySP As Support, ByRef DS As MOD_DesignSectionClass.DesignSection) As Double
        Dim Lfree As Double = MySP.Lfree
        If DS.UseRightWall = False Then
            Exit Function
        End If
        If MySP.Type <> SupportType.Strut Then Exit Function
        If MySP.WallIndex < 0 Or MySP.WallIndexEnd < 0 Then Exit Function
        Dim Xr As Double
        Dim XL As Double
        Xr = MySP.X
        XL = MySP.X + MySP.Lfree
        ' A nonzero angle means the strut runs from X to X + Lfree. With a start wale, the start
        ' moves to the wale face and the end works out to X + Lfree again. For example, X = 10,
        ' Lfree = 30 and face 12 give 12 to 40, a length of 28.
        If MySP.Angle <> 0 Then
            Try
                If MySP.WaleBeamIndex >= 0 Then
                    Xr = DS.WaleBeams(MySP.WaleBeamIndex).tempXface
                    XL = Xr + MySP.Lfree - (DS.WaleBeams(MySP.WaleBeamIndex).tempXface - MySP.X)
                End If
            Catch ex As Exception

            End Try
            ' An end wale replaces the far end with that wale's face. A failed lookup is ignored
            ' and keeps the earlier end.
            Try
                If MySP.WaleBeamIndexEnd >= 0 Then XL = DS.WaleBeams(MySP.WaleBeamIndexEnd).tempXface
            Catch ex As Exception

            End Try
        Else
            ' A zero angle means the strut runs from X - Lfree to X. With a start wale, both ends
            ' shift by X - face. For example, X = 50, Lfree = 30 and face 48 give 18 to 48, still
            ' a length of 30.
            Xr = MySP.X - MySP.Lfree
            XL = MySP.X
            Try
                If MySP.WaleBeamIndex >= 0 Then
                    XL = DS.WaleBeams(MySP.WaleBeamIndex).tempXface
                    Xr = Xr - (MySP.X - DS.WaleBeams(MySP.WaleBeamIndex).tempXface)
                End If
            Catch ex As Exception

            End Try
            Try
                If MySP.WaleBeamIndexEnd >= 0 Then Xr = DS.WaleBeams(MySP.WaleBeamIndexEnd).tempXface
            Catch ex As Exception

            End Try
        End If
        ' The absolute value makes the result independent of which end is numerically larger.
        Lfree = Math.Abs(XL - Xr)
        Return Lfree
    End Function


    ''' <summary>
    ''' Prepares the beam-column check of a steel strut for stage MyN, runs it, and marks the stage
    ''' results as existing. PassBeamParam sets the lengths and factors, and PassBeamLoads builds
    ''' axial load and moments. A double member is analysed as one member at half load, and its
    ''' capacity is then doubled.
    ''' </summary>
    Public Sub Check_Steel_Strut(ByVal MyN As Integer, ByRef MyBM As MOD_SteelBeams.Beam_Check, ByRef MyL As MOD_Loads.BeamLoad, ByRef MyS As MOD_Supports.Support,
                   ByRef MySTRS As MOD_Struts.Strut, ByRef MyC As MOD_SteelCodes.Steel_Code,
                   ByVal PassBeamParam As Boolean, ByVal PassBeamLoads As Boolean,
                   ByRef TextR As String, ByRef MyU As Integer, ByRef iSP As Integer, ByRef MyI As MODprojectInfo.ProjectInformation,
                    ByRef PassToAllowableB As Boolean,
                    ByRef DS As MOD_DesignSectionClass.DesignSection,
                    ByRef MyXML As MOD_XmlResults.MyXML_Result,
                    ByRef OptIncludeSecondaryDY As Boolean, ByRef FS_Accidental As Double)

        ' we will use the steel beam analysis to anlayze how much length consider beam braced
        'assume infinite length for braced
        Dim IxIndex As Integer = MyS.Index

        'control element - based on double member or single we assign different Ao
        Dim BW As Double
        Dim L As Double

        ' Effective length factors, Cb and Cm are all 1. Every unbraced length starts at the clear
        ' length between wale faces, or at Lfree when StrutClearLength returns 0.
        If PassBeamParam = True Then
            L = MyS.Lfree
            If StrutClearLength(MyS, DS) > 0 Then
                L = StrutClearLength(MyS, DS)
            End If
            MyBM.AnA = 0
            MyBM.AnB = 0
            MyBM.Cb = 1
            MyBM.CmX = 1
            MyBM.CmY = 1
            MyBM.Kx = 1.0#
            MyBM.Ky = 1.0#
            MyBM.Lb = L
            MyBM.Lx = L
            MyBM.Ly = L
            MyBM.UseAngleA = True
            MyBM.IncludeWeight = True

            ' User unbraced lengths map LuV to Lx and LuH to Ly unless the section is rotated 90,
            ' which swaps them. Lb is the smaller of the two. For example, LuV 20 and LuH 12 at
            ' rotation 90 give Lx 12, Ly 20 and Lb 12.
            If MyS.UseCustomUnbraced = True Then
                If MySTRS.BM.Rotation = 0 Then
                    MyBM.Lx = MyS.LuV
                    MyBM.Ly = MyS.LuH
                    MyBM.Lb = System.Math.Min(MyS.LuV, MyS.LuH)
                ElseIf MySTRS.BM.Rotation = 90 Then
                    MyBM.Lx = MyS.LuH
                    MyBM.Ly = MyS.LuV
                    MyBM.Lb = System.Math.Min(MyS.LuV, MyS.LuH)
                Else
                    MyBM.Lx = MyS.LuV
                    MyBM.Ly = MyS.LuH
                    MyBM.Lb = System.Math.Min(MyS.LuV, MyS.LuH)
                End If
            End If

            ' Only section types 0, 2 and 3 laid flat get a 90 angle for AnB; every other case
            ' uses 0.
            If MySTRS.BM.Type = 0 Or MySTRS.BM.Type = 3 Or MySTRS.BM.Type = 2 Then

                If MySTRS.BM.IsFlat = True Then
                    MyBM.AnB = 90
                Else
                    MyBM.AnB = 0
                End If
            Else
                MyBM.AnB = 0
            End If

        End If

        ' BM in imperial units was changed to KLB/FT and metric kN/m
        ' however in all db files, they were kept imperial
        ' the BW is now showing imperial values and needs to be converted
        ' starting from v24 we use imperial units for Steel shapes
        BW = MySTRS.BM.W
        BW = BW * MyI.ConvWLtoF ' convert it 

        ' The axial load is the larger of the basic force plus the factored thermal force, and the
        ' stage force Fx. For example, FxBasic 100, Pthermal 10 and FS_Accidental 1.5 give 115,
        ' against an Fx of 110, so P is 115. Under FE, the initial prestress maximum can raise it
        ' further.
        If PassBeamLoads = True Then
            'no dimensionality check for forces
            MyL.P = Math.Max(MyS.FxBasic(MyN) + MyS.Pthermal(MyN) * FS_Accidental, MyS.Fx(MyN))
            If DS.UseFE = True Then
                'here only get the initial value of prestressing
                MyL.P = Math.Max(MyL.P, MyS.ReturnFmax(MyN, False))
            End If
            'no dimensional check for moments

            MyL.Mx = 0.0#
            MyL.Myy = 0.0#
            MyL.MxDL = 0
            MyL.MyDL = 0
            ' Self-weight moments from BW over the set lengths are written into MxDL and MyDL.
            ' They are then scaled by the code's dead load factor.
            Call MOD_SteelBeams.DL_Moments(MyBM, BW, MyL.MxDL, MyL.MyDL)

            MyL.MxDL *= MyC.LF_DL
            MyL.MyDL *= MyC.LF_DL

            If MyC.LF_DL <> 1 Then
                MyXML.Add_SimpleEqual("Dead load moments multiplied by load factor LF", "dl", Math.Round(MyC.LF_DL, 3), " ")
            End If

            ' The moment stored on the support is the dead-load moment about the axis set by
            ' rotation. It is recorded before any settlement or accidental moment is added.
            If MySTRS.BM.Rotation = 0.0# Then
                MyS.M(MyN) = MyL.MxDL
            Else
                MyS.M(MyN) = MyL.MyDL
            End If

            'strut settlement secondary moments generated by strut settlement in addition to the strut moments

            MyL.Vx = 0.0#
            MyL.Vy = 0.0#
            MyL.T = 0.0#
            ' The midspan settlement over Lx can be raised to the user's minimum eccentricity when
            ' that is nonzero. Its P-delta moment is added to Mx. For example, with ConvDX of 1,
            ' Dy 0.02 and P 200 give dM 4.
            If OptIncludeSecondaryDY = True Then
                MyXML.Add_SimpleText("Consider secondary moments due to beam settlement")

                Dim Dy As Double
                Dy = StrutCenterSettlement(MyBM.Lx, MySTRS, MyXML, MyI)
                If MyS.MinEccentricity <> 0 Then
                    ' here we considering that the strut might at a slant and have minimum eccentricity is an implementation
                    'of the required eccentricity of loading in case the walls are attached at deifferent depths on a strut
                    MyXML.Add_SimpleEqual(Mod_Math.GREEK_DELTA, "y.min", Math.Round(MyS.MinEccentricity, MyI.RoundDX), MyI.UnitD & " min eccentricity")

                    Dy = Math.Max(Dy, MyS.MinEccentricity)
                    MyXML.Add_TwoParameterMinComma(Mod_Math.GREEK_DELTA, "y", Mod_Math.GREEK_DELTA, "y.min", Mod_Math.GREEK_DELTA, "y.settlement", Math.Round(Dy, MyI.RoundDX), MyI.UnitD)
                End If
                ' userdefined minimum eccentricity case for a strut with the possibility of horizontal movement.
                'with braced struts no horizontal movement is as solid as a concrete which is assumed
                Dim dM As Double = Math.Abs(Dy * MyI.ConvDX * MyL.P)
                MyL.Mx += dM
                MyXML.Add_TwoParameterMultiply("Due to self settlement M", "x.Dy", Mod_Math.GREEK_DELTA, "y", "P", "axial", Math.Round(dM, MyI.RoundM), MyI.UnitM)
                MyXML.Add_SimpleEqual("Moments increased M", "xx", Math.Round(MyL.MxDL, 3), MyI.UnitM)

                'Moment M.yy
                'MYY is affected only by user defined eccentricity terms. Similarly the settlement induced bending repeats 
                If MyS.MinEccentricityY <> 0 Then
                    'impose minimum eccentricity on loading in y direction
                    MyL.Myy = MyL.P * Math.Abs(MyS.MinEccentricityY * MyI.ConvDX)
                    ' Myy is set only when secondary settlement moments are enabled and a Y
                    ' eccentricity is given. In that case it equals P times that eccentricity and
                    ' is not added to any other Myy term.
                    MyXML.Add_SimpleEqual("User defined horizontal strut eccentricity " & Mod_Math.GREEK_DELTA, "ecc.y", Math.Round(MyS.MinEccentricityY, MyI.RoundDX), MyI.UnitD)
                    MyXML.Add_TwoParameterMultiply("Eccentricity M", "y.Dy", Mod_Math.GREEK_DELTA, "ecc.y", "P", "axial", Math.Round(MyL.Myy, MyI.RoundM), MyI.UnitM & " user specified")
                End If

            End If

            ' Add load due to Fx induced temperature change in prestressed strut.
            Add_AccidentalLoadFromSupport(MyL, MyBM, MyS, MyN, MyXML, FS_Accidental, MyI)
        End If
        '- convert the MY steel beam to STEEL BEAM OBJECT

        Dim MyBeam As MOD_SteelBeams.SteelBeam
        ' The section properties are copied into a separate SteelBeam object, because the
        ' calculator takes that type rather than the strut's own beam record.
        MyBeam = New MOD_SteelBeams.SteelBeam()
        MyBeam.A = MySTRS.BM.A
        MyBeam.bf = MySTRS.BM.bf
        MyBeam.Cw = MySTRS.BM.Cw
        MyBeam.D = MySTRS.BM.D
        MyBeam.E = MySTRS.BM.E
        MyBeam.Fy = MySTRS.BM.Fy
        MyBeam.Type = MySTRS.BM.Type
        MyBeam.IsCustom = MySTRS.BM.IsCustom
        MyBeam.IsFlat = MySTRS.BM.IsFlat

        MyBeam.Ixx = MySTRS.BM.Ixx
        MyBeam.Iyy = MySTRS.BM.Iyy
        MyBeam.J = MySTRS.BM.J
        MyBeam.k = MySTRS.BM.k
        MyBeam.rT = MySTRS.BM.rT
        MyBeam.rX = MySTRS.BM.rX
        MyBeam.rY = MySTRS.BM.rY

        MyBeam.Section = MySTRS.BM.Section
        MyBeam.Sxx = MySTRS.BM.Sxx
        MyBeam.Syy = MySTRS.BM.Syy
        MyBeam.T = MySTRS.BM.T
        MyBeam.tf = MySTRS.BM.tf
        MyBeam.tP = MySTRS.BM.tP
        MyBeam.tw = MySTRS.BM.tw
        MyBeam.W = MySTRS.BM.W
        MyBeam.Zxx = MySTRS.BM.Zxx
        MyBeam.Zyy = MySTRS.BM.Zyy

        MyBeam.DES = MySTRS.BM.DES
        MyBeam.Section = MySTRS.BM.Section
        ' A double member splits the axial load between two members. For example, P 300 is checked
        ' as 150 per member. A braced flange uses the strut's own Lb.
        If MySTRS.IsDoubleMember = True Then
            MyXML.Add_SimpleEqual("Axial load on double steel member P", "2", Math.Round(MyL.P, MyI.RoundF), MyI.UnitF)
            MyL.P *= 0.5
            MyXML.Add_TwoParameterMultiply("Load on single member load P", "1", "0.5", "", "P", "2", Math.Round(MyL.P, MyI.RoundF), MyI.UnitF)

            'User defined unbraced length input ***************************
            If MySTRS.FlangeIsBraced = True Then
                MyBM.Lb = MySTRS.Lb
            End If


        End If


        Dim SBC As MOD_SteelBeamCalculator.SteelBeamCalculator
        SBC = New MOD_SteelBeamCalculator.SteelBeamCalculator()
        ' The analysis fills MyBM with the results, including the axial capacity Pa. The strut's
        ' steel material index picks the material.
        SBC.Analyze_SteelBeamComb(MyBeam, MyL, MyBM, TextR, MyC, MyU, MySTRS.SteelMatIndex, False, MyXML, MyI)

        If MySTRS.IsDoubleMember Then
            MyXML.Add_SimpleEqual("Design axial capacity for single member of strut P", "cap.1", Math.Round(MyBM.Pa, MyI.RoundF), MyI.UnitF)

            ' The single-member capacity is doubled back for the pair. For example, Pa 180 becomes
            ' 360, which can be compared with the full axial load.
            MyBM.Pa *= 2
            MyXML.Add_TwoParameterMultiply("Design axial capacity for double member of strut P", "cap", "2", "", "P", "cap.1", Math.Round(MyBM.Pa, MyI.RoundF), MyI.UnitF)

        End If

        ' This is set for every call, even when neither loads nor parameters were passed.
        MyS.ResultsExist(MyN) = True

    End Sub

    ''' <summary>
    ''' Timber counterpart of the steel strut preparation. It fills MyBM and MyL but runs no member
    ''' analysis. The load factor and section rotation come in as arguments. Self weight comes from
    ''' the timber unit weight times the section area, and settlement comes from a simple-beam
    ''' deflection with the timber E.
    ''' </summary>
    Public Sub StrutSupportPassBeamLoads(ByVal MyN As Integer, ByRef MyBM As MOD_SteelBeams.Beam_Check,
                                         ByRef MyL As MOD_Loads.BeamLoad, ByRef MyS As MOD_Supports.Support,
                                         ByRef MySTRS As MOD_TimberSections.TimberSection,
                                         ByVal PassBeamParam As Boolean, ByVal PassBeamLoads As Boolean,
                               ByRef iSP As Integer, ByRef MyI As MODprojectInfo.ProjectInformation,
                                ByRef PassToAllowableB As Boolean,
                                ByRef DS As MOD_DesignSectionClass.DesignSection,
                                ByRef MyXML As MOD_XmlResults.MyXML_Result,
                                ByRef OptIncludeSecondaryDY As Boolean,
                                ByRef FS_Accidental As Double,
                                 ByRef LF_DL As Double,
                                 ByRef BMrotation As Double,
                                     ByRef P3 As MOD_3D_Project.Project3D_Deep)
        ' we will use the steel beam analysis to anlayze how much length consider beam braced
        'assume infinite length for braced

        'control element - based on double member or single we assign different Ao
        Dim BW As Double = 0.0# ' in imperial units
        ' Same length setup as the steel strut, except user unbraced lengths are never swapped for
        ' rotation and AnB is always 0.
        If PassBeamParam = True Then
            Dim L As Double = MyS.Lfree
            If StrutClearLength(MyS, DS) > 0 Then
                L = StrutClearLength(MyS, DS)
            End If
            MyBM.AnA = 0
            MyBM.AnB = 0
            MyBM.Cb = 1
            MyBM.CmX = 1
            MyBM.CmY = 1
            MyBM.Kx = 1.0#
            MyBM.Ky = 1.0#
            MyBM.Lb = L
            MyBM.Lx = L
            MyBM.Ly = L
            MyBM.UseAngleA = True
            MyBM.IncludeWeight = True

            If MyS.UseCustomUnbraced = True Then
                MyBM.Lx = MyS.LuV
                MyBM.Ly = MyS.LuH
                MyBM.Lb = System.Math.Min(MyS.LuV, MyS.LuH)
            End If

            MyBM.AnB = 0

        End If

        'strut weight per length
        BW = P3.Timber(MySTRS.TimbMatIndex).g * MySTRS.A * (MyI.ConvDX ^ 2) ' per unit ft - imperial


        ' The axial load rule matches the steel strut: the larger of basic plus factored thermal
        ' force and Fx, raised to the initial prestress under FE.
        If PassBeamLoads = True Then
            'no dimensionality check for forces
            MyL.P = Math.Max(MyS.FxBasic(MyN) + MyS.Pthermal(MyN) * FS_Accidental, MyS.Fx(MyN))
            If DS.UseFE = True Then
                'here only get the initial value of prestressing
                MyL.P = Math.Max(MyL.P, MyS.ReturnFmax(MyN, False))
            End If
            'no dimensional check for moments

            MyL.Mx = 0.0#
            MyL.Myy = 0.0#
            MyL.MxDL = 0
            MyL.MyDL = 0
            Call MOD_SteelBeams.DL_Moments(MyBM, BW, MyL.MxDL, MyL.MyDL)

            MyL.MxDL *= LF_DL
            MyL.MyDL *= LF_DL

            If LF_DL <> 1 Then
                MyXML.Add_SimpleEqual("Dead load moments multiplied by load factor LF", "dl", Math.Round(LF_DL, 3), " ")
            End If
            ' The stored support moment follows the rotation passed in. It is taken before
            ' settlement and accidental moments are added.
            If BMrotation = 0.0# Then
                MyS.M(MyN) = MyL.MxDL
            Else
                MyS.M(MyN) = MyL.MyDL
            End If

            'strut settlement secondary moments generated by strut settlement in addition to the strut moments

            MyL.Vx = 0.0#
            MyL.Vy = 0.0#
            MyL.T = 0.0#
            If OptIncludeSecondaryDY = True Then
                MyXML.Add_SimpleText("Consider secondary moments due to beam settlement")

                Dim Dy As Double
                Dim Ixx As Double = MySTRS.ReturnIxx()
                ' The deflection uses the timber Ixx, the modulus of the material, Lx and the self
                ' weight BW. There is no minimum eccentricity floor and no Y eccentricity here,
                ' unlike the steel strut.
                Dy = MOD_SteelBeams.SimpleBeam_Deflection(Ixx, P3.Timber(MySTRS.TimbMatIndex).E, MyBM.Lx, BW, MyXML, MyI)
                Dim dM As Double = Math.Abs(Dy * MyI.ConvDX * MyL.P)
                MyL.Mx += dM
                MyXML.Add_TwoParameterMultiply("Due to self settlement M", "x.Dy", Mod_Math.GREEK_DELTA, "y", "P", "axial", Math.Round(dM, MyI.RoundM), MyI.UnitM)
                MyXML.Add_SimpleEqual("Moments increased M", "xx", Math.Round(MyL.MxDL, 3), MyI.UnitM)

            End If

            ' The accidental load is added last, after the axial load and all moment terms are in
            ' place.
            Add_AccidentalLoadFromSupport(MyL, MyBM, MyS, MyN, MyXML, FS_Accidental, MyI)
        End If

    End Sub
End Module
End Namespace
