' Redesigns a wall's structural section from two critical analysis results, one labelled left and
' one right, each given as a point index and a stage index into the moment and axial arrays of
' MyWres.RES. For a steel member, both sides are checked and the optimizer runs only for the more
' stressed side. For plain concrete, the required concrete strength is computed instead. For
' diaphragm and reinforced pile walls, a combined axial and bending utilization is computed per
' side, and then two rebar redesign passes run on a working copy of the section. In the steel and
' reinforced routines, the wall's beam or section is replaced only when the final redesign call
' reports success.
Imports DEEPEX2014.MOD_SheetPileWalls
Imports DEEPEX2014.MOD_SheetPiles
Imports DEEPEX2014.MOD_ConcreteSections
Imports DEEPEX2014.MOD_Concrete
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_StageClass.MOD_SoilCodes
Imports DEEPEX2014.MOD_Anchors
Imports DEEPEX2014.MOD_SteelBeamCalculator
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MOD_ModelOptimizer
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_Loads
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_SteelCodes
Imports DEEPEX2014.MOD_WallResults

Namespace DEEPEX2014
Partial Module MOD_Walls


    ''' <summary>
    ''' Builds a beam check and a load for each side and runs the steel code check for the left side
    ''' and then the right side against the wall's current beam. It then sends the side with the
    ''' higher stress ratio to Optimize_Steel_Beam. Indexing is RES.M(point, stage), so iCrit
    ''' selects the point and nCrit selects the stage.
    ''' </summary>
    Public Function Redesign_SecantPileWall(ByRef MyW As Wall, ByVal nCritL As Integer, ByVal iCritL As Integer, ByVal nCritR As Integer, ByVal iCritR As Integer, ByVal LuXL As Double, ByVal LuXR As Double, ByVal MyS_Code As Integer, ByVal MyR As DEEP_Redesign, ByRef MyU As Integer, ByRef MyI As ProjectInformation, ByRef MySizeStandard As Integer, ByRef MyWres As WallResults, ByRef P3 As Project3D_Deep, ByRef DiagonalSizeLimits As List(Of Double), ByRef DS As DesignSection, ByRef UserSoilCodeIndex1 As Integer) As Boolean
        Dim SteelBeamCalculator As SteelBeamCalculator = New SteelBeamCalculator()
        Dim ML As SteelBeam = New SteelBeam
        Dim BL As Beam_Check = New Beam_Check, BR As Beam_Check = New Beam_Check
        Dim LL As BeamLoad = New BeamLoad, LR As BeamLoad = New BeamLoad
        Dim OverStresL As String = "", OverStresR As String = "", OverStres As String = ""
        Dim iOK As Boolean

        Dim MyUL As New MyXML_Result

        ML = MyW.Beam
        ' Both sides use the same factors, all set to one. Only the strong-axis unbraced length is
        ' given; Ly and Lb are zero and self weight is excluded, so the check is driven by the
        ' analysis Mx and P alone.
        BL.Kx = 1 : BL.Ky = 1 : BL.CmX = 1 : BL.CmY = 1 : BL.Cb = 1 : BL.AnA = 90 : BL.AnB = 0
        BL.Lx = LuXL : BL.Ly = 0 : BL.Lb = 0
        ' The seismic flag and the allowable overstress come from the critical stage's soil code,
        ' read through the user code index. Only its first S entry is used.
        BL.IsEQK = DS.IsSeismic(nCritL)
        Dim TempCode As New General_SoilCode
        DS.Return_TempUserCode(nCritL, UserSoilCodeIndex1, TempCode)
        DS.SetBeamCheckOverstress(TempCode.S(0), BL)
        BL.IncludeWeight = False
        ' The moment is taken as an absolute value, so the bending direction does not matter; the
        ' axial force keeps its sign.
        LL.Mx = Math.Abs(MyWres.RES.M(iCritL, nCritL))
        LL.P = MyWres.RES.P(iCritL, nCritL)
        ' This fills BL.StressCheck and OverStresL for the left side. The same beam ML is checked
        ' again below with the right-side load.
        SteelBeamCalculator.Analyze_SteelBeamComb(ML, LL, BL, OverStresL, SteelCodes(MyS_Code), MyU, MyW.SteelMatIndex, MyW.UseDoubleChannel, MyUL, MyI)
        BR.Kx = 1 : BR.Ky = 1 : BR.CmX = 1 : BR.CmY = 1 : BR.Cb = 1 : BR.AnA = 90 : BR.AnB = 0
        BR.Lx = LuXR : BR.Ly = 0 : BR.Lb = 0 : BR.IncludeWeight = False
        BR.IsEQK = DS.IsSeismic(nCritR)
        Dim TempCode2 As New General_SoilCode
        DS.Return_TempUserCode(nCritR, UserSoilCodeIndex1, TempCode2)
        DS.SetBeamCheckOverstress(TempCode2.S(0), BR)
        LR.Mx = Math.Abs(MyWres.RES.M(iCritR, nCritR))
        LR.P = MyWres.RES.P(iCritR, nCritR)
        SteelBeamCalculator.Analyze_SteelBeamComb(ML, LR, BR, OverStresR, SteelCodes(MyS_Code), MyU, MyW.SteelMatIndex, MyW.UseDoubleChannel, MyUL, MyI)

        Dim B As Beam_Check, L As BeamLoad
        ' On a tie the right side governs. For example, BR 0.90 and BL 0.90 picks right, while BR
        ' 0.80 and BL 0.95 picks left.
        If BR.StressCheck >= BL.StressCheck Then B = BR : L = LR Else B = BL : L = LL


        ' With no preset candidate list, the overload that takes the OverStres text is used.
        ' Otherwise the optimizer searches the list of steel beams held for secant pile walls.
        ' WL_SP_KeepWithinLimits is passed for two consecutive arguments.
        If ModelOptimizer.SteelBeamsForSecantPileWalls.Count = 0 Then
            iOK = Optimize_Steel_Beam(ML, L, B, OverStres, SteelCodes(MyS_Code), MyR.WL_SP_KeepWithinLimits, MyR.WL_SP_KeepWithinLimits, MyR.WL_SP_Dplus, MyR.WL_SP_Dminus, MyU, MyI, MySizeStandard, MyW.SteelMatIndex, 1, 0, "Optimize secant pile wall with steel pile: " & MyW.Name, P3.Steel, DiagonalSizeLimits)
        Else
            iOK = Optimize_Steel_Beam(ML, L, B, ModelOptimizer.SteelBeamsForSecantPileWalls, SteelCodes(MyS_Code), MyR.WL_SP_KeepWithinLimits, MyR.WL_SP_KeepWithinLimits, MyR.WL_SP_Dplus, MyR.WL_SP_Dminus, MyU, MyI, MySizeStandard, MyW.SteelMatIndex, 1, 0, "Optimize secant pile wall with steel pile: " & MyW.Name, P3.Steel, DiagonalSizeLimits)
        End If
        ' The wall's beam is assigned ML only when the optimizer reports success.
        If iOK Then MyW.Beam = ML

        Return iOK

    End Function


    ''' <summary>
    ''' Sets MyW.Fc to the larger of the minimum concrete strengths needed at the left and right
    ''' critical points. The section modulus is Ixx divided by half the depth; for example, Ixx
    ''' 0.0833 and H 1.0 give 0.1667.
    ''' </summary>
    Public Function Redesign_PlainConcreteWall(ByRef MyW As Wall, ByRef nCritL As Integer, ByVal iCritL As Integer, ByRef nCritR As Integer, ByVal iCritR As Integer, ByRef ST As List(Of Stage), ByRef MyU As Integer, ByRef MyI As ProjectInformation, ByRef MyWres As WallResults) As Boolean
        Dim R As Double = 0.0#
        Dim iOK As Boolean = False
        Try

            Dim ILx As Double = MyW.Diaphragm(0).Ixx / (0.5 * MyW.Diaphragm(0).H)
            Dim Mx As Double = Math.Abs(MyWres.RES.M(iCritL, nCritL))
            Dim tmpFS As Double = 1
            ' The stage's structural factor of safety is used only when that stage enables it;
            ' otherwise the demand is unfactored (factor 1).
            If ST(nCritL).UseWallFS Then tmpFS = ST(nCritL).FS_STR_Wall
            Dim FcL As Double = PlainConcrete_McapMinFc(ILx, MyW.Diaphragm(0).A, MyWres.RES.P(iCritL, nCritL), Mx, MyW.FcTP, MyU, tmpFS, MyI)
            Mx = Math.Abs(MyWres.RES.M(iCritR, nCritR))
            tmpFS = 1
            If ST(nCritR).UseWallFS Then tmpFS = ST(nCritR).FS_STR_Wall
            Dim FcR As Double = PlainConcrete_McapMinFc(ILx, MyW.Diaphragm(0).A, MyWres.RES.P(iCritR, nCritR), Mx, MyW.FcTP, MyU, tmpFS, MyI)
            ' The larger strength governs, so FcL 20 and FcR 25 set Fc to 25.
            MyW.Fc = Math.Max(FcR, FcL)
            iOK = True
        Catch ex As Exception

        End Try
        ' Any exception inside the Try, such as a bad index or a failure in the strength
        ' calculation, is swallowed. Fc is then left unchanged and False is returned.
        Return iOK
    End Function

    ''' <summary>
    ''' Computes a combined axial and moment utilization for each side of a diaphragm wall section.
    ''' It then redesigns the bottom reinforcement against the right-side load and the top
    ''' reinforcement against the left-side load, working on a copy of the section.
    ''' </summary>
    Public Function Redesign_DiaphragmWall(ByRef MyW As Wall, ByRef ST As List(Of Stage), ByVal nCritL As Integer, ByVal iCritL As Integer, ByVal nCritR As Integer, ByVal iCritR As Integer, ByVal LuXL As Double, ByVal LuXR As Double, ByVal MyS_Code As Integer, ByVal MyR As DEEP_Redesign, ByVal MyI As ProjectInformation, ByRef MyWres As WallResults, ByRef P3 As Project3D_Deep) As Boolean
        Dim BL As Beam_Check = New Beam_Check, BR As Beam_Check = New Beam_Check
        Dim LL As BeamLoad = New BeamLoad, LR As BeamLoad = New BeamLoad
        Dim iOK As Boolean
        Dim FL As Double, FR As Double, CheckL As Boolean, CheckR As Boolean
        Dim Concrete As New ConcreteSection(0), Fb As Double
        ' Concrete is a separate copy used only for capacity calculations. Unit conversion is
        ' applied to this copy, not to MyW.Diaphragm(0).
        MyW.Diaphragm(0).Copy(Concrete)
        ' Fb is always taken from the concrete code of the first design section.
        Fb = ConcreteCodes(P3.DesignSections(0).ConcCodeIndex).Fb
        If ST(nCritL).UseWallFS Then FL = ST(nCritL).FS_STR_Wall Else FL = 1
        If ST(nCritR).UseWallFS Then FR = ST(nCritR).FS_STR_Wall Else FR = 1
        ' For unit system 1, forces are used as stored. Otherwise M and F are scaled by
        ' UnitConvert(0) and the section is converted as well, so capacities and loads share one
        ' set of units.
        If MyI.UnitSystem = 1 Then
            LL.Mx = Math.Abs(MyWres.RES.M(iCritL, nCritL)) : LL.P = MyWres.RES.P(iCritL, nCritL)
            LR.Mx = Math.Abs(MyWres.RES.M(iCritR, nCritR)) : LR.P = MyWres.RES.P(iCritR, nCritR)
        Else
            LL.Mx = Math.Abs(MyWres.RES.M(iCritL, nCritL)) * UnitConvert(0).M : LL.P = MyWres.RES.P(iCritL, nCritL) * UnitConvert(0).F
            LR.Mx = Math.Abs(MyWres.RES.M(iCritR, nCritR)) * UnitConvert(0).M : LR.P = MyWres.RES.P(iCritR, nCritR) * UnitConvert(0).F
            Concrete.ModifyUnits(UnitConvert(0), False)
        End If
        BL.Kx = 1 : BL.Ky = 1 : BL.CmX = 1 : BL.CmY = 1 : BL.Cb = 1 : BL.AnA = 90 : BL.AnB = 0
        BL.Lx = LuXL : BL.Ly = 0 : BL.Lb = 0 : BL.IncludeWeight = False
        ' Capacities are computed only for sections typed Diaphragm_Wall. For any other type,
        ' CheckL stays at its default False and the choice below falls back to comparing moments.
        If MyW.Diaphragm(0).Type = ConcreteSectionType.Diaphragm_Wall Then
            ' With axial load, the moment capacity is found at the factored P and the axial
            ' capacity is derived from it. With zero P, the pure bending capacity is used and Pa
            ' is set to 1, so the axial term becomes 0/1 instead of a division by zero.
            If LL.P <> 0 Then
                BL.MaX = Mu_RectConc(Concrete, LL.P * FL, False, MyI.UnitSystem, Fb)
                BL.Pa = Pu_RectSlab(Concrete, BL.MaX, LL.P * FL, BL.MaX, MyI.UnitSystem)
            Else
                BL.MaX = Mn_Conc_Rect(Concrete, True, Fb, MyI.UnitSystem) : BL.Pa = 1
            End If
            If BL.Pa <> 0 And BL.MaX <> 0 Then
                ' Utilization is the square root of the axial ratio squared plus the moment ratio
                ' squared. For example, ratios of 0.6 and 0.8 give 1.0.
                BL.StressCheck = Math.Sqrt(((LL.P * FL) / BL.Pa) ^ 2 + (FL * LL.Mx / BL.MaX) ^ 2)
                CheckL = True
            Else
                CheckL = False
            End If
        End If
        BR.Kx = 1 : BR.Ky = 1 : BR.CmX = 1 : BR.CmY = 1 : BR.Cb = 1 : BR.AnA = 90 : BR.AnB = 0
        BR.Lx = LuXR : BR.Ly = 0 : BR.Lb = 0 : BR.IncludeWeight = False
        If MyW.Diaphragm(0).Type = ConcreteSectionType.Diaphragm_Wall Then
            If LR.P <> 0 Then
                BR.MaX = Mu_RectConc(Concrete, LR.P * FR, False, MyI.UnitSystem, Fb)
                BR.Pa = Pu_RectSlab(Concrete, BR.MaX, LR.P * FR, BR.MaX, MyI.UnitSystem)
            Else
                BR.MaX = Mn_Conc_Rect(Concrete, True, Fb, MyI.UnitSystem) : BR.Pa = 1
            End If
            ' A zero capacity leaves CheckR False, which routes the choice below to the moment
            ' comparison.
            If BR.Pa <> 0 And BR.MaX <> 0 Then
                BR.StressCheck = Math.Sqrt(((LR.P * FR) / BR.Pa) ^ 2 + (FR * LR.Mx / BR.MaX) ^ 2)
                CheckR = True
            Else
                CheckR = False
            End If
        End If

        ' Temp_Concrete is a second copy, without unit conversion, that the redesign routines
        ' modify. The wall keeps its old section unless the redesign succeeds.
        Dim Temp_Concrete As New ConcreteSection(0) : MyW.Diaphragm(0).Copy(Temp_Concrete)
        ' In every branch the more utilized side is redesigned last. Right always goes to the
        ' bottom routine and left to the top routine. For example, left 1.2 and right 0.7 runs
        ' bottom first and then top; a tie runs top first and then bottom.
        If CheckL And CheckR Then
            If BL.StressCheck > BR.StressCheck Then
                ' iOK is overwritten by the second call, so only that call's result decides
                ' whether Temp_Concrete is written back.
                iOK = Redesign_WallSlab_Bottom(Temp_Concrete, LR.Mx, LR.P, FR, LuXR, Rebars, MyR.SLB_Smin, MyR.SLB_Smax, MyR.SLB_DS, MyR.WL_SLW_Increase, MyR.WL_SLW_Dmax, MyR.WL_SP_Dminus, MyI, P3.Concrete, P3)
                iOK = Redesign_WallSlab_Top(Temp_Concrete, LL.Mx, LL.P, FL, LuXL, Rebars, MyR.SLB_Smin, MyR.SLB_Smax, MyR.SLB_DS, MyR.WL_SLW_Increase, MyR.WL_SLW_Dmax, MyR.WL_SP_Dminus, MyI, P3.Concrete, P3)
            Else
                iOK = Redesign_WallSlab_Top(Temp_Concrete, LL.Mx, LL.P, FL, LuXL, Rebars, MyR.SLB_Smin, MyR.SLB_Smax, MyR.SLB_DS, MyR.WL_SLW_Increase, MyR.WL_SLW_Dmax, MyR.WL_SP_Dminus, MyI, P3.Concrete, P3)
                iOK = Redesign_WallSlab_Bottom(Temp_Concrete, LR.Mx, LR.P, FR, LuXR, Rebars, MyR.SLB_Smin, MyR.SLB_Smax, MyR.SLB_DS, MyR.WL_SLW_Increase, MyR.WL_SLW_Dmax, MyR.WL_SP_Dminus, MyI, P3.Concrete, P3)
            End If
        Else
            ' When either utilization is missing, the larger absolute moment is redesigned last.
            ' With equal moments the right side goes last.
            If LL.Mx > LR.Mx Then
                iOK = Redesign_WallSlab_Bottom(Temp_Concrete, LR.Mx, LR.P, FR, LuXR, Rebars, MyR.SLB_Smin, MyR.SLB_Smax, MyR.SLB_DS, MyR.WL_SLW_Increase, MyR.WL_SLW_Dmax, MyR.WL_SP_Dminus, MyI, P3.Concrete, P3)
                iOK = Redesign_WallSlab_Top(Temp_Concrete, LL.Mx, LL.P, FL, LuXL, Rebars, MyR.SLB_Smin, MyR.SLB_Smax, MyR.SLB_DS, MyR.WL_SLW_Increase, MyR.WL_SLW_Dmax, MyR.WL_SP_Dminus, MyI, P3.Concrete, P3)
            Else
                iOK = Redesign_WallSlab_Top(Temp_Concrete, LL.Mx, LL.P, FL, LuXL, Rebars, MyR.SLB_Smin, MyR.SLB_Smax, MyR.SLB_DS, MyR.WL_SLW_Increase, MyR.WL_SLW_Dmax, MyR.WL_SP_Dminus, MyI, P3.Concrete, P3)
                iOK = Redesign_WallSlab_Bottom(Temp_Concrete, LR.Mx, LR.P, FR, LuXR, Rebars, MyR.SLB_Smin, MyR.SLB_Smax, MyR.SLB_DS, MyR.WL_SLW_Increase, MyR.WL_SLW_Dmax, MyR.WL_SP_Dminus, MyI, P3.Concrete, P3)
            End If
        End If
        If iOK = True Then
            ' The redesigned copy replaces the wall's first section only on success.
            MyW.Diaphragm(0) = Temp_Concrete
        End If
        Return iOK
    End Function

    ''' <summary>
    ''' Follows the same flow as the diaphragm wall routine. Both sides go through
    ''' Redesign_WallSlab_CIRcolTop with the rebar steel material. The combined utilization is still
    ''' computed only for sections typed Diaphragm_Wall; for other types the choice falls to the
    ''' moment comparison.
    ''' </summary>
    Public Function Redesign_ReinforcedPileWall(ByRef MyW As Wall, ByRef ST As List(Of Stage), ByVal nCritL As Integer, ByVal iCritL As Integer, ByVal nCritR As Integer, ByVal iCritR As Integer, ByVal LuXL As Double, ByVal LuXR As Double, ByVal MyS_Code As Integer, ByVal MyR As DEEP_Redesign, ByVal MyI As ProjectInformation, ByRef MyWres As WallResults, ByRef P3 As Project3D_Deep) As Boolean
        Dim BL As Beam_Check = New Beam_Check, BR As Beam_Check = New Beam_Check
        Dim LL As BeamLoad = New BeamLoad, LR As BeamLoad = New BeamLoad
        Dim iOK As Boolean
        Dim FL As Double, FR As Double, CheckL As Boolean, CheckR As Boolean
        Dim Concrete As New ConcreteSection(0), Fb As Double
        MyW.Diaphragm(0).Copy(Concrete)
        Fb = ConcreteCodes(P3.DesignSections(0).ConcCodeIndex).Fb
        If ST(nCritL).UseWallFS Then FL = ST(nCritL).FS_STR_Wall Else FL = 1
        If ST(nCritR).UseWallFS Then FR = ST(nCritR).FS_STR_Wall Else FR = 1

        ' Loads and the capacity copy are converted to a common unit system, exactly as in the
        ' diaphragm wall routine.
        If MyI.UnitSystem = 1 Then
            LL.Mx = Math.Abs(MyWres.RES.M(iCritL, nCritL)) : LL.P = MyWres.RES.P(iCritL, nCritL)
            LR.Mx = Math.Abs(MyWres.RES.M(iCritR, nCritR)) : LR.P = MyWres.RES.P(iCritR, nCritR)
        Else
            LL.Mx = Math.Abs(MyWres.RES.M(iCritL, nCritL)) * UnitConvert(0).M : LL.P = MyWres.RES.P(iCritL, nCritL) * UnitConvert(0).F
            LR.Mx = Math.Abs(MyWres.RES.M(iCritR, nCritR)) * UnitConvert(0).M : LR.P = MyWres.RES.P(iCritR, nCritR) * UnitConvert(0).F
            Concrete.ModifyUnits(UnitConvert(0), False)
        End If
        BL.Kx = 1 : BL.Ky = 1 : BL.CmX = 1 : BL.CmY = 1 : BL.Cb = 1 : BL.AnA = 90 : BL.AnB = 0
        BL.Lx = LuXL : BL.Ly = 0 : BL.Lb = 0 : BL.IncludeWeight = False
        ' The capacity and axial ratios are computed only for Diaphragm_Wall sections. Zero axial
        ' load switches to the pure bending capacity, with Pa set to 1.
        If MyW.Diaphragm(0).Type = ConcreteSectionType.Diaphragm_Wall Then
            If LL.P <> 0 Then
                BL.MaX = Mu_RectConc(Concrete, LL.P * FL, False, MyI.UnitSystem, Fb)
                BL.Pa = Pu_RectSlab(Concrete, BL.MaX, LL.P * FL, BL.MaX, MyI.UnitSystem)
            Else
                BL.MaX = Mn_Conc_Rect(Concrete, True, Fb, MyI.UnitSystem) : BL.Pa = 1
            End If
            If BL.Pa <> 0 And BL.MaX <> 0 Then
                ' Combined utilization is the square root of the sum of the squared axial and
                ' moment ratios.
                BL.StressCheck = Math.Sqrt(((LL.P * FL) / BL.Pa) ^ 2 + (FL * LL.Mx / BL.MaX) ^ 2)
                CheckL = True
            Else
                CheckL = False
            End If
        End If
        BR.Kx = 1 : BR.Ky = 1 : BR.CmX = 1 : BR.CmY = 1 : BR.Cb = 1 : BR.AnA = 90 : BR.AnB = 0
        BR.Lx = LuXR : BR.Ly = 0 : BR.Lb = 0 : BR.IncludeWeight = False
        If MyW.Diaphragm(0).Type = ConcreteSectionType.Diaphragm_Wall Then
            If LR.P <> 0 Then
                BR.MaX = Mu_RectConc(Concrete, LR.P * FR, False, MyI.UnitSystem, Fb)
                BR.Pa = Pu_RectSlab(Concrete, BR.MaX, LR.P * FR, BR.MaX, MyI.UnitSystem)
            Else
                BR.MaX = Mn_Conc_Rect(Concrete, True, Fb, MyI.UnitSystem) : BR.Pa = 1
            End If
            If BR.Pa <> 0 And BR.MaX <> 0 Then
                BR.StressCheck = Math.Sqrt(((LR.P * FR) / BR.Pa) ^ 2 + (FR * LR.Mx / BR.MaX) ^ 2)
                CheckR = True
            Else
                CheckR = False
            End If
        End If
        ' A fresh copy without unit conversion receives both redesign passes, so the second pass
        ' starts from the first pass's result.
        Dim Temp_Concrete As New ConcreteSection(0) : MyW.Diaphragm(0).Copy(Temp_Concrete)
        ' Order rule: the higher utilization, or when a check is missing the larger moment, is
        ' processed last, and ties put the right side last. Both passes call the same routine, so
        ' only the load, factor and length differ between them.
        If CheckL And CheckR Then
            If BL.StressCheck > BR.StressCheck Then
                iOK = Redesign_WallSlab_CIRcolTop(Temp_Concrete, LR.Mx, LR.P, FR, LuXR, Rebars, MyR.SLB_Smin, MyR.SLB_Smax, MyR.SLB_DS, MyR.WL_SLW_Increase, MyR.WL_SLW_Dmax, MyR.WL_SP_Dminus, MyI, P3.Concrete, P3.RebarSteel)
                ' Only this final call's result is returned and decides the write-back.
                iOK = Redesign_WallSlab_CIRcolTop(Temp_Concrete, LL.Mx, LL.P, FL, LuXL, Rebars, MyR.SLB_Smin, MyR.SLB_Smax, MyR.SLB_DS, MyR.WL_SLW_Increase, MyR.WL_SLW_Dmax, MyR.WL_SP_Dminus, MyI, P3.Concrete, P3.RebarSteel)
            Else
                iOK = Redesign_WallSlab_CIRcolTop(Temp_Concrete, LL.Mx, LL.P, FL, LuXL, Rebars, MyR.SLB_Smin, MyR.SLB_Smax, MyR.SLB_DS, MyR.WL_SLW_Increase, MyR.WL_SLW_Dmax, MyR.WL_SP_Dminus, MyI, P3.Concrete, P3.RebarSteel)
                iOK = Redesign_WallSlab_CIRcolTop(Temp_Concrete, LR.Mx, LR.P, FR, LuXR, Rebars, MyR.SLB_Smin, MyR.SLB_Smax, MyR.SLB_DS, MyR.WL_SLW_Increase, MyR.WL_SLW_Dmax, MyR.WL_SP_Dminus, MyI, P3.Concrete, P3.RebarSteel)
            End If
        Else
            If LL.Mx > LR.Mx Then
                iOK = Redesign_WallSlab_CIRcolTop(Temp_Concrete, LR.Mx, LR.P, FR, LuXR, Rebars, MyR.SLB_Smin, MyR.SLB_Smax, MyR.SLB_DS, MyR.WL_SLW_Increase, MyR.WL_SLW_Dmax, MyR.WL_SP_Dminus, MyI, P3.Concrete, P3.RebarSteel)
                iOK = Redesign_WallSlab_CIRcolTop(Temp_Concrete, LL.Mx, LL.P, FL, LuXL, Rebars, MyR.SLB_Smin, MyR.SLB_Smax, MyR.SLB_DS, MyR.WL_SLW_Increase, MyR.WL_SLW_Dmax, MyR.WL_SP_Dminus, MyI, P3.Concrete, P3.RebarSteel)
            Else
                iOK = Redesign_WallSlab_CIRcolTop(Temp_Concrete, LL.Mx, LL.P, FL, LuXL, Rebars, MyR.SLB_Smin, MyR.SLB_Smax, MyR.SLB_DS, MyR.WL_SLW_Increase, MyR.WL_SLW_Dmax, MyR.WL_SP_Dminus, MyI, P3.Concrete, P3.RebarSteel)
                iOK = Redesign_WallSlab_CIRcolTop(Temp_Concrete, LR.Mx, LR.P, FR, LuXR, Rebars, MyR.SLB_Smin, MyR.SLB_Smax, MyR.SLB_DS, MyR.WL_SLW_Increase, MyR.WL_SLW_Dmax, MyR.WL_SP_Dminus, MyI, P3.Concrete, P3.RebarSteel)
            End If
        End If
        ' The wall's first section is replaced only when the last redesign pass succeeded.
        If iOK = True Then
            MyW.Diaphragm(0) = Temp_Concrete
        End If
        Return iOK
    End Function

End Module
End Namespace
