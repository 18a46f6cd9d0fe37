' Computes per-stage results for supports: accidental strut moments added to a beam load,
' utilization ratios of support force against allowable capacities, vertical reactions and
' factored moments and shears of slab supports, strut self-weight deflection, counts of active
' supports on a wall, and an axial tieback stiffness. Support stores most stage data in arrays
' indexed by stage number, and every stage routine here reads and writes entry MyN, so those
' arrays must already be sized past MyN. SlabSupportFactoredMomentsShears calls
' SlabSupportVerticalReaction for end shears when a slab end has no wall, and writes its results
' back into the Support's arrays instead of returning them.
Imports System.Math
Imports DEEPEX2014.MOD_BaseSlabResults
Imports DEEPEX2014.MOD_ConcreteSections
Imports DEEPEX2014.MOD_Footings
Imports DEEPEX2014.MOD_HelicalPileResults
Imports DEEPEX2014.MOD_NewDrawingFunctions
Imports DEEPEX2014.MOD_RT_WALL
Imports DEEPEX2014.MOD_SoilReinforcement
Imports DEEPEX2014.MOD_WallTemplate

Namespace DEEPEX2014
Partial Module MOD_Supports
    ''' <summary>
    ''' Runs only when stage MyN has a nonzero horizontal or vertical accidental load.
    ''' Point_AccidentalLoading turns the loads into moments about the two strut axes, which are
    ''' logged, scaled by FS_Accidental when it is not exactly 1, and added onto MyL.Mx and MyL.Myy.
    ''' Example: P_ACC_xx = 10 with FS_Accidental = 1.5 adds 15 to Mx. The moments accumulate, so
    ''' calling this twice for the same stage adds the increment twice.
    ''' </summary>
    Public Sub Add_AccidentalLoadFromSupport(ByRef MyL As BeamLoad, ByRef MyBM As Beam_Check, ByRef MyS As Support, ByRef MyN As Integer, ByRef MyXML As MyXML_Result, ByRef FS_Accidental As Double, ByRef MyI As ProjectInformation)
        Dim P_ACC_xx As Double, P_ACC_yy As Double
        If MyS.PaccidentH(MyN) <> 0.0 Or MyS.PaccidentY(MyN) <> 0 Then
            MyXML.Add_SimpleText("Accidental point loads specified for struts, unfactored moments calculated:")
            ' P_ACC_xx and P_ACC_yy start at zero and are read right after this call, so the
            ' moments come back through these two arguments.
            Call Point_AccidentalLoading(MyBM, MyS.PaccidentH(MyN), MyS.PaccidentY(MyN), P_ACC_xx, P_ACC_yy)

            MyXML.Add_SimpleEqual("Accidental moment in strut axis M", "xx.acc", Math.Round(P_ACC_xx, 3), MyI.UnitM)
            MyXML.Add_SimpleEqual("Accidental moment in strut axis M", "yy.acc", Math.Round(P_ACC_yy, 3), MyI.UnitM)
            ' A factor of exactly 1 skips the factored report; both branches add to MyL in the
            ' same way.
            If FS_Accidental <> 1 Then
                MyXML.Add_SimpleEqual("Factor accidental moments by FS", "LV.acc", Math.Round(FS_Accidental, 3), " ")
                P_ACC_xx = P_ACC_xx * FS_Accidental
                P_ACC_yy = P_ACC_yy * FS_Accidental

                MyXML.Add_SimpleEqual("Factored Accidental moment in strut axis M", "xx.u.acc", Math.Round(P_ACC_xx, 3), MyI.UnitM)
                MyXML.Add_SimpleEqual("Accidental moment in strut axis M", "yy.u.acc", Math.Round(P_ACC_yy, 3), MyI.UnitM)

                MyL.Mx += P_ACC_xx
                MyL.Myy += P_ACC_yy

                MyXML.Add_SimpleEqual("Moments increased M", "xx", Math.Round(MyL.Mx, 3), MyI.UnitM)
                MyXML.Add_SimpleEqual("Moments increased M", "yy", Math.Round(MyL.Myy, 3), MyI.UnitM)
            Else
                MyL.Mx += P_ACC_xx
                MyL.Myy += P_ACC_yy

                MyXML.Add_SimpleEqual("Moments increased M", "xx", Math.Round(MyL.Mx, 3), MyI.UnitM)
                MyXML.Add_SimpleEqual("Moments increased M", "yy", Math.Round(MyL.Myy, 3), MyI.UnitM)
            End If
        End If
    End Sub
    Public Partial Class Support
        ''' <summary>
        ''' Holds one of the TYPE_ constants below, 0 through 10.
        ''' </summary>
        Public Type As Integer
        Public Const TYPE_TIEBACK As Integer = 0
        Public Const Type_STRUT As Integer = 1
        Public Const TYPE_RAKER As Integer = 2
        Public Const TYPE_SLAB As Integer = 3
        Public Const TYPE_FIXED As Integer = 4
        Public Const TYPE_SPRING As Integer = 5
        Public Const TYPE_WALESUPPORT As Integer = 6
        Public Const TYPE_PILE As Integer = 7
        Public Const TYPE_GEOTEXTILE_STEELGRID As Integer = 8
        Public Const TYPE_GEOTEXTILE_GEOGRID As Integer = 9
        Public Const TYPE_GEOTEXTILE_GEOTEXTILE As Integer = 10
        Public Tag As String
        Public Index As Integer
        Public WallIndex As Integer
        Public WallIndexEnd As Integer
        Public WaleBeamIndex As Integer
        Public WaleBeamIndexEnd As Integer
        Public Z As Double
        Public X As Double
        ''' <summary>
        ''' Per-stage flag; NumberOfActiveSupports counts a support only at stages where this is
        ''' True.
        ''' </summary>
        Public IsActive() As Boolean
        ''' <summary>
        ''' Per-stage support force; the stress checks use a nonzero value to flag 100 when the
        ''' matching allowable capacity is zero.
        ''' </summary>
        Public Fx() As Double
        Public FxBasic() As Double
        Public FxST() As Double
        Public FxEND() As Double
        Public IsPrestressed() As Boolean
        Public Prestress() As Double
        Public IsFixedatWall() As Boolean
        Public IsFixedatEnd() As Boolean
        Public AutoLength() As Boolean
        Public ResultsExist() As Boolean
        Public Flat() As Double
        ''' <summary>
        ''' Span moment of a slab support per stage, written by both slab moment routines.
        ''' </summary>
        Public M() As Double
        Public MxALL() As Double
        Public MxULT() As Double
        Public MyALL() As Double
        Public MyULT() As Double
        Public Angle As Double
        Public EI As Double
        Public EA As Double
        ''' <summary>
        ''' Multiplier applied to live load minus uplift (not to slab self weight) in the
        ''' simple-span slab moment and shear formulas.
        ''' </summary>
        Public S As Double
        ''' <summary>
        ''' Slab span for the slab routines unless UseCustomUnbraced is set, and the free length in
        ''' the tieback stiffness.
        ''' </summary>
        Public Lfree As Double
        ''' <summary>
        ''' Bonded length in the tieback stiffness, where it counts at one third against the
        ''' composite section.
        ''' </summary>
        Public Lfix As Double
        Public Rfix As Double
        Public LuH As Double
        Public LuV As Double
        ''' <summary>
        ''' When True the slab routines use LuV as the span and skip the search for the span moment
        ''' from end shears.
        ''' </summary>
        Public UseCustomUnbraced As Boolean
        Public Kx As Double
        ''' <summary>
        ''' Per-stage live load on a slab support, combined with slab self weight and uplift in the
        ''' reaction and load-factor formulas.
        ''' </summary>
        Public wL() As Double
        Public ThermalE() As Double
        Public Temperature() As Double
        Public BetaTemp As Double
        ''' <summary>
        ''' Per-stage utilization ratio; the GEO and STR variants hold -1 at stages where that check
        ''' was not requested.
        ''' </summary>
        Public StressCheck() As Double
        Public StressCheckGEO() As Double
        Public StressCheckSTR() As Double
        Public StressCheckMax As Double
        Public StressCheckMaxSTR As Double
        Public StressCheckMaxGEO As Double
        ''' <summary>
        ''' Allowable capacities per stage; a zero value is read as no capacity by the stress
        ''' checks.
        ''' </summary>
        Public Pall() As Double
        Public Pult() As Double
        Public PallSTR() As Double
        Public PallGEO() As Double
        Public PultSTR() As Double
        Public PultGEO() As Double
        Public Pthermal() As Double
        Public Rmax As Double
        Public Rmin As Double
        Public RmaxGlobal As Double
        Public RminGlobal As Double
        Public RmaxDYNAMIC() As Double
        Public RminDYNAMIC() As Double
        Public StressCheckMaxGlobal As Double
        Public StressCheckMaxSTRGlobal As Double
        Public StressCheckMaxGEOGlobal As Double
        Public iSTmaxCHK As Integer
        Public iSTmaxSTR As Integer
        Public iSTmaxGEO As Integer
        Public AllowTension As Boolean
        Public kROT As Double
        Public FSP_MAX As Double
        Public FSP_MIN As Double
        Public AnglePlane As Double
        Public ename As Double
        Public kT As Double
        Public UseElastoPlastic As Boolean
        Public UseMaterialStiff As Boolean
        Public MatIndex As Integer
        Public MatType As Integer
        Public ELPL_stiff As Double
        Public IsPile As Boolean
        Public IsPermanent As Boolean
        Public FS_ULT() As Double
        Public FS_GEO() As Double
        Public ML() As Double
        Public MR() As Double
        Public MCFactored() As Double
        Public MLfactored() As Double
        Public MRfactored() As Double
        Public MxULTtop() As Double
        Public VL() As Double
        Public VR() As Double
        Public VLfactored() As Double
        Public VRfactored() As Double
        Public VultL() As Double
        Public VultR() As Double
        ''' <summary>
        ''' Zero makes the slab routines drop the end moments and use simple-span shears; a positive
        ''' value enables locating the span moment from the end shears.
        ''' </summary>
        Public MomentEffective As Double

        Public DetectPath As DetectionPath

        Public IsHelicalAnchor As Boolean
        Public IsSlave As Boolean

        Public TreatSlabAsPlug() As Boolean
        ''' <summary>
        ''' Per-stage uplift, subtracted from the downward slab loads in every slab formula.
        ''' </summary>
        Public uBottom() As Double

        Public CapGEOcalc() As String
        Public CapSTRcalc() As String
        Public Position As Integer

        Public Rnormal() As Double

        Public HeelBlockConnectionIndex As Integer
        Public IsConnectedToHeelBlock As Boolean

        Public IncludeSecondaryPY As Boolean
        Public MyXML() As MyXML_Result
        Public StrutSectionType As Integer
        ''' <summary>
        ''' Per-stage accidental point loads read by Add_AccidentalLoadFromSupport; either being
        ''' nonzero triggers the moments.
        ''' </summary>
        Public PaccidentY() As Double
        Public PaccidentH() As Double
        Public AdjustStiffness As Boolean
        Public StiffAdjustPercent As Double
        Public ShareReactionload As Boolean
        Public SharedSupportIndex As Integer

        Public BaseSlabResults As BaseSlabResults
        Public BaseSpringMethod As Integer
        Public BaseSubgradeReaction As Double = 0
        ''' <summary>
        ''' Per-stage FEM output; the FEM slab routine reads x, Mt, Mb and Qt from the entry for the
        ''' stage.
        ''' </summary>
        Public FEMres() As supportElement_FEMresults

        Public MyPile As New FootingPile
        Public MyPileRes As New HelicalPileResults
        Public ReleaseSlabVerticalEnds As Boolean
        Public ReleaseEndReaction As Boolean

        Public SoilReinfStageParam As New List(Of SoilReinforcementStageParameters)
        Public SoilReinfResults As New List(Of SoilReinforcementStageResult)

        Public MyWidth As Double
        Public IsContinuous As Boolean
        Public MinEccentricity As Double = 0
        Public MinEccentricityY As Double = 0

        Public MSE_Eccentricity() As Double
        Public MSE_DirectFSsliding() As Double

        ''' <summary>
        ''' Takes one of the MSE_Connect_ constants below and starts at 0, the full-strength option.
        ''' </summary>
        Public MSE_ConnectionStrengthType As Integer = 0
        Public Const MSE_Connect_StrengthFull As Integer = 0
        Public Const MSE_Connect_StrengthPercent As Integer = 1
        Public Const MSE_Connect_StrengthUser As Integer = 2
        Public MSE_ConnectionPercent As Double = 100.0
        Public MSE_ConnectionStrengthUser As Double = 0.0

        ''' <summary>
        ''' Copies the listed per-stage entries from stage MyN1 to stage MyN2. Only these arrays are
        ''' copied; for example FxBasic, StressCheckGEO, StressCheckSTR and the MxULT and MyULT
        ''' arrays keep whatever stage MyN2 already held. The entries are Doubles and Booleans, so
        ''' the two stages share no objects afterwards.
        ''' </summary>
        Sub CopyStage(ByVal MyN1 As Integer, ByVal MyN2 As Integer)
            ' If an array is unallocated or too short, that single assignment is skipped and
            ' copying continues with the next line.
            On Error Resume Next
            Dim iStage1 As Integer = MyN1 : Dim iStage2 As Integer = MyN2
            Me.AutoLength(iStage2) = Me.AutoLength(iStage1)
            Me.Fx(iStage2) = Me.Fx(iStage1)
            Me.IsActive(iStage2) = Me.IsActive(iStage1)
            Me.IsFixedatEnd(iStage2) = Me.IsFixedatEnd(iStage1)
            Me.IsFixedatWall(iStage2) = Me.IsFixedatWall(iStage1)
            Me.IsPrestressed(iStage2) = Me.IsPrestressed(iStage1)
            Me.Pall(iStage2) = Me.Pall(iStage1)
            Me.PallGEO(iStage2) = Me.PallGEO(iStage1)
            Me.PallSTR(iStage2) = Me.PallSTR(iStage1)
            Me.Prestress(iStage2) = Me.Prestress(iStage1)
            Me.Pult(iStage2) = Me.Pult(iStage1)
            Me.PultGEO(iStage2) = Me.PultGEO(iStage1)
            Me.PultSTR(iStage2) = Me.PultSTR(iStage1)
            Me.ResultsExist(iStage2) = Me.ResultsExist(iStage1)
            Me.StressCheck(iStage2) = Me.StressCheck(iStage1)
            Me.wL(iStage2) = Me.wL(iStage1)
            Me.ThermalE(iStage2) = Me.ThermalE(iStage1)
            Me.Temperature(iStage2) = Me.Temperature(iStage1)
            Me.PaccidentH(iStage2) = Me.PaccidentH(iStage1)
            Me.PaccidentY(iStage2) = Me.PaccidentY(iStage1)
            Me.TreatSlabAsPlug(iStage2) = Me.TreatSlabAsPlug(iStage1)

            Me.ML(iStage2) = Me.ML(iStage1)
            Me.MR(iStage2) = Me.MR(iStage1)
            Me.MCFactored(iStage2) = Me.MCFactored(iStage1)
            Me.MLfactored(iStage2) = Me.MLfactored(iStage1)
            Me.MRfactored(iStage2) = Me.MRfactored(iStage1)
            Me.MxULTtop(iStage2) = Me.MxULTtop(iStage1)
            Me.VL(iStage2) = Me.VL(iStage1)
            Me.VR(iStage2) = Me.VR(iStage1)
            Me.VLfactored(iStage2) = Me.VLfactored(iStage1)
            Me.VRfactored(iStage2) = Me.VRfactored(iStage1)
            Me.VultL(iStage2) = Me.VultL(iStage1)
            Me.VultR(iStage2) = Me.VultR(iStage1)

            Me.uBottom(iStage2) = Me.uBottom(iStage1)
        End Sub
    End Class

    ''' <summary>
    ''' Each ratio is |ReturnFmax / allowable| rounded to 3 decimals; for example a force of 120
    ''' against Pall 200 gives 0.6. With a zero allowable the ratio becomes 100 when Fx is nonzero
    ''' and 0 otherwise. The general ratio is always computed, while GEO and STR are computed only
    ''' when requested and otherwise set to -1. An exception ends the routine, leaving any later
    ''' ratios at their previous values.
    ''' </summary>
    Public Sub Perform_SupportStressChecks(ByRef MySP As Support, ByRef MyN As Integer, ByVal CheckGEOB As Boolean, ByVal CheckSTRB As Boolean)
        Try
            If MySP.Pall(MyN) <> 0 Then
                MySP.StressCheck(MyN) = Math.Abs(Math.Round(MySP.ReturnFmax(MyN, True) / MySP.Pall(MyN), 3))
            Else
                If MySP.Fx(MyN) <> 0 Then
                    MySP.StressCheck(MyN) = 100.0
                Else
                    MySP.StressCheck(MyN) = 0.0
                End If
            End If

            If CheckGEOB = True Then
                If MySP.PallGEO(MyN) <> 0 Then
                    MySP.StressCheckGEO(MyN) = Math.Abs(Math.Round(MySP.ReturnFmax(MyN, True) / MySP.PallGEO(MyN), 3))
                Else
                    If MySP.Fx(MyN) <> 0 Then
                        MySP.StressCheckGEO(MyN) = 100.0
                    Else
                        MySP.StressCheckGEO(MyN) = 0.0
                    End If
                End If
            Else
                ' -1 marks the GEO check as not requested, so it can be told apart from a real
                ' ratio of 0.
                MySP.StressCheckGEO(MyN) = -1.0
            End If


            If CheckSTRB = True Then
                If MySP.PallSTR(MyN) <> 0 Then
                    MySP.StressCheckSTR(MyN) = Math.Abs(Math.Round(MySP.ReturnFmax(MyN, True) / MySP.PallSTR(MyN), 3))
                Else
                    If MySP.Fx(MyN) <> 0 Then
                        MySP.StressCheckSTR(MyN) = 100.0
                    Else
                        MySP.StressCheckSTR(MyN) = 0.0
                    End If
                End If
            Else
                ' -1 marks the STR check as not requested, in the same way as GEO.
                MySP.StressCheckSTR(MyN) = -1.0
            End If



        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' End reaction of a simply supported slab strip: span times the factored dead plus live load
    ''' minus the unfactored uplift, halved. Example: LU 6, WD 5, wL 2, FS_DeadLoad 1.2, FS_LiveLoad
    ''' 1.6, uBottom 1 gives 6 × (6 + 3.2 − 1) / 2 = 24.6. Slab self weight comes from W_Slab using
    ''' the slab at MySP.Index and its concrete unit weight.
    ''' </summary>
    Public Function SlabSupportVerticalReaction(ByRef MySP As Support, ByRef MyN As Integer, ByRef FS_DeadLoad As Double, ByRef FS_LiveLoad As Double, ByRef MyI As ProjectInformation, ByRef Slabs() As ConcreteSection, ByRef Concrete() As StructuralMaterial) As Double
        On Error Resume Next
        Dim LU As Double = MySP.Lfree
        Dim YL As Double = 1
        Dim wLv As Double = MySP.wL(MyN)
        Dim WD As Double
        Dim iSlab As Integer = MySP.Index
        WD = W_Slab(Slabs(iSlab), MyI.UnitSystem, MyI, Concrete(Slabs(iSlab).ConcMatIndex).g)
        If MySP.UseCustomUnbraced = True Then
            LU = MySP.LuV
        End If
        ' Uplift is subtracted unfactored here, unlike the overload below which scales it by
        ' FS_Uplift.
        Dim VL As Double = LU * (FS_DeadLoad * WD + FS_LiveLoad * wLv - MySP.uBottom(MyN)) / 2.0
        Return VL
    End Function
    ''' <summary>
    ''' Same reaction as the overload above, but the slab and concrete are taken from P3 and the
    ''' uplift is multiplied by FS_Uplift before it is subtracted.
    ''' </summary>
    Public Function SlabSupportVerticalReaction(ByRef MySP As Support, ByRef MyN As Integer, ByRef FS_DeadLoad As Double, ByRef FS_LiveLoad As Double, ByRef MyI As ProjectInformation, ByRef FS_Uplift As Double, ByRef P3 As Project3D_Deep) As Double
        On Error Resume Next
        Dim LU As Double = MySP.Lfree
        Dim YL As Double = 1
        Dim wLv As Double = MySP.wL(MyN)
        Dim WD As Double
        Dim iSlab As Integer = MySP.Index
        WD = W_Slab(P3.Slabs(iSlab), MyI.UnitSystem, MyI, P3.Concrete(P3.Slabs(iSlab).ConcMatIndex).g)
        If MySP.UseCustomUnbraced = True Then
            LU = MySP.LuV
        End If
        Dim VL As Double = LU * (FS_DeadLoad * WD + FS_LiveLoad * wLv - MySP.uBottom(MyN) * FS_Uplift) / 2.0
        Return VL
    End Function
    ''' <summary>
    ''' Sets the factored end moments, span moment and end shears of a slab support for stage MyN. A
    ''' single blended factor FS = (FSdead·WD + FSLive·wL − uBottom) / (WD + wL) is used, floored at
    ''' FSdead. Example: WD 5, wL 2, FSdead 1.2, FSLive 1.6, no uplift gives 9.2 / 7 ≈ 1.314.
    ''' </summary>
    Public Sub SlabSupportFactoredMomentsShears(ByRef SP As Support, ByRef MyN As Integer, ByRef SLB As ConcreteSection, ByRef FSLive As Double, ByRef FSdead As Double, ByRef MyI As ProjectInformation, ByRef Slabs() As ConcreteSection, ByRef Concrete() As StructuralMaterial)

        Dim WD As Double = W_Slab(SLB, MyI.UnitSystem, MyI, Concrete(SLB.ConcMatIndex).g)
        Dim FS As Double
        Try
            FS = (FSdead * WD + FSLive * SP.wL(MyN) - SP.uBottom(MyN)) / (WD + SP.wL(MyN))
            If WD - SP.wL(MyN) < WD Then

            End If
        Catch ex As Exception
            ' If the blend raises an exception, such as an index out of range on wL or uBottom,
            ' the live-load factor is used before the floor below.
            FS = FSLive
        End Try
        ' The factor is never below the dead-load factor, even when uplift makes the blend
        ' smaller.
        FS = Math.Max(FS, FSdead)
        Dim M, MF, Mmax, MmaxF, VL, VR, VLF, VRF As Double
        Dim LU As Double = SP.Lfree
        If SP.UseCustomUnbraced = True Then
            LU = SP.LuV
        End If
        ' Simple-span midspan moment wL²/8. Example: WD 5, S 1, wL 2, no uplift, LU 6 gives 7 × 36
        ' / 8 = 31.5.
        M = (WD + SP.S * (SP.wL(MyN) - SP.uBottom(MyN))) * LU ^ 2 / 8.0
        ' MF and Mmax are the factored left (ML) and right (MR) end moments.
        MF = SP.ML(MyN) * FS
        Mmax = SP.MR(MyN) * FS
        ' When either end has no wall, the end shears come from the unfactored simple-span
        ' reaction (both factors 1.0) and are equal; otherwise the stored VL and VR are kept.
        If SP.WallIndexEnd < 0 Or SP.WallIndex < 0 Then
            SP.VL(MyN) = SlabSupportVerticalReaction(SP, MyN, 1.0, 1.0, MyI, Slabs, Concrete)
            SP.VR(MyN) = SP.VL(MyN)
        End If
        VL = SP.VL(MyN) * FS
        VR = SP.VR(MyN) * FS
        ' The end moments count as present if either one is nonzero at two decimals.
        If Math.Round(MF, 2) <> 0 Or Math.Round(Mmax, 2) <> 0 Then
            If SP.MomentEffective = 0.0 Then
                MF = 0
                Mmax = 0
                ' With MomentEffective zero, the shears are reset to simple-span values that
                ' include S, which differs from SlabSupportVerticalReaction.
                SP.VL(MyN) = (WD + SP.S * (SP.wL(MyN) - SP.uBottom(MyN))) * LU / 2.0
                SP.VR(MyN) = SP.VL(MyN)
                VL = SP.VL(MyN) * FS
                VR = VL
            End If
            If SP.UseCustomUnbraced = False Then
                ' The span moment is the left end moment plus the shear-diagram area up to the
                ' zero-shear point XL = LU·VL / (VL + VR). Example: LU 6, VL 12, VR 8 gives XL 3.6
                ' and M = ML + 21.6.
                If Math.Round(VL, 2) <> 0 And Math.Round(VR, 2) <> 0 And SP.MomentEffective > 0 Then
                    Dim XL As Double
                    Try
                        If SP.VR(MyN) + SP.VL(MyN) <> 0 Then
                            XL = LU * SP.VL(MyN) / (SP.VR(MyN) + SP.VL(MyN))
                        Else
                            XL = LU / 2.0
                        End If
                        M = SP.ML(MyN) + XL * SP.VL(MyN) / 2.0
                    Catch ex As Exception
                        XL = 0
                    End Try
                End If
            End If
        Else
            ' Both end moments rounded to zero; simple-span shears are set only if both are
            ' exactly zero and MomentEffective is zero.
            If MF = 0 And Mmax = 0 Then
                If SP.MomentEffective = 0.0 Then
                    MF = 0
                    Mmax = 0
                    SP.VL(MyN) = (WD + SP.S * (SP.wL(MyN) - SP.uBottom(MyN))) * LU / 2.0
                    SP.VR(MyN) = SP.VL(MyN)
                    VL = SP.VL(MyN) * FS
                    VR = VL
                End If
            End If
        End If
        ' The span moment is factored with the same blended FS as the end moments and shears.
        MmaxF = M * FS

        SP.M(MyN) = M
        SP.MCFactored(MyN) = MmaxF
        SP.MLfactored(MyN) = MF
        SP.MRfactored(MyN) = Mmax
        SP.VLfactored(MyN) = VL
        SP.VRfactored(MyN) = VR
    End Sub
    ''' <summary>
    ''' FEM version of the routine above, using the same blended factor. End moments come from the
    ''' FEM arrays instead of stored values: the top moment at the first point and the bottom moment
    ''' at the last. The span moment is the largest interior bottom moment.
    ''' </summary>
    Public Sub SlabSupportFactoredMomentsShearsFEM(ByRef SP As Support, ByRef MyN As Integer, ByRef SLB As ConcreteSection, ByRef FSLive As Double, ByRef FSdead As Double, ByRef MyI As ProjectInformation, ByRef Concrete() As StructuralMaterial)

        Dim WD As Double = W_Slab(SLB, MyI.UnitSystem, MyI, Concrete(SLB.ConcMatIndex).g)
        Dim FS As Double
        Try
            FS = (FSdead * WD + FSLive * SP.wL(MyN) - SP.uBottom(MyN)) / (WD + SP.wL(MyN))
            If WD - SP.wL(MyN) < WD Then
            End If
        Catch ex As Exception
            FS = FSLive
        End Try
        FS = Math.Max(FS, FSdead)
        Dim M, MF, Mmax, MmaxF, VL, VR, VLF, VRF As Double

        ' NN is the last index of x; Mt, Mb and Qt are read at the same indices, so they must be
        ' at least as long.
        Dim NN As Integer = SP.FEMres(MyN).x.GetUpperBound(0)
        SP.ML(MyN) = SP.FEMres(MyN).Mt(0)
        SP.MR(MyN) = SP.FEMres(MyN).Mb(NN)

        MF = SP.ML(MyN) * FS
        Mmax = SP.MR(MyN) * FS

        If SP.WallIndexEnd < 0 Or SP.WallIndex < 0 Then
            ' Without a wall at one end, both end shears are taken from the FEM shear at the first
            ' point.
            SP.VL(MyN) = SP.FEMres(MyN).Qt(0)
            SP.VR(MyN) = SP.VL(MyN)
        End If

        VL = SP.VL(MyN) * FS
        VR = SP.VR(MyN) * FS
        Dim Mmx As Double = 0
        Dim I As Integer
        ' Interior points 1 to NN−1 only, starting from 0, so all-negative moments or fewer than
        ' three points give a span moment of 0.
        For I = 1 To NN - 1
            Mmx = Math.Max(Mmx, SP.FEMres(MyN).Mb(I))
        Next
        M = Mmx
        MmaxF = M * FS

        SP.M(MyN) = M
        SP.MCFactored(MyN) = MmaxF
        SP.MLfactored(MyN) = MF
        SP.MRfactored(MyN) = Mmax
        SP.VLfactored(MyN) = VL
        SP.VRfactored(MyN) = VR
    End Sub
    ''' <summary>
    ''' Midspan self-weight deflection of a steel strut. The weight per length is converted with
    ''' ConvWLtoF, and Ixx is used unless Rotation is exactly 90, in which case Iyy is used. Section
    ''' types 0, 1 and 2 choose identically; any other type leaves Ix at 0 before
    ''' SimpleBeam_Deflection is called.
    ''' </summary>
    Public Function StrutCenterSettlement(ByRef L As Double, ByRef STR As Strut, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation) As Double
        Dim Ix As Double
        Dim DL As Double = STR.BM.W * MyI.ConvWLtoF
        Dim Def As Double

        Select Case STR.BM.Type
            Case 0
                Ix = STR.BM.Ixx
                If STR.BM.Rotation = 90.0# Then
                    Ix = STR.BM.Iyy
                End If
            Case 1
                Ix = STR.BM.Ixx
                If STR.BM.Rotation = 90.0# Then
                    Ix = STR.BM.Iyy
                End If
            Case 2
                Ix = STR.BM.Ixx
                If STR.BM.Rotation = 90.0# Then
                    Ix = STR.BM.Iyy
                End If
        End Select
        Def = SimpleBeam_Deflection(Ix, STR.BM.E, L, DL, MyXML, MyI)
        Return Def
    End Function
    ''' <summary>
    ''' Timber version of the deflection: the section supplies its own Ixx, weight and modulus, the
    ''' last two taken from the Timber materials.
    ''' </summary>
    Public Function StrutCenterSettlementTimber(ByRef L As Double, ByRef STR As TimberSection, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation, ByRef Timber() As StructuralMaterial) As Double

        Dim Ix As Double = STR.ReturnIxx()
        Dim Def As Double
        Dim DL As Double = STR.GetWeight(Timber, MyI)
        Dim EX As Double = STR.ReturnE(MyI, Timber)
        Def = SimpleBeam_Deflection(Ix, EX, L, DL, MyXML, MyI)
        Return Def

    End Function
    ''' <summary>
    ''' Counts the supports that are active at stage MyN and attached to wall Windex at either end.
    ''' When the wall uses an RT wall, supports that SupportIsPile or SupportIsTiedown identify are
    ''' left out. An empty list returns 0.
    ''' </summary>
    Public Function NumberOfActiveSupports(ByRef MyN As Integer, ByRef MySP As List(Of Support), ByRef Windex As Integer, ByRef MyW As WallInstance, ByRef DS As DesignSection) As Integer
        Dim N As Integer = 0
        Dim I As Integer


        For I = 0 To MySP.Count - 1
            If MySP(I).IsActive(MyN) = True Then
                If MySP(I).WallIndex = Windex Or MySP(I).WallIndexEnd = Windex Then
                    If MyW.UseRT_Wall = True Then
                        If SupportIsPile(MyN, DS.Staging(Windex).RT_Wal, Windex, MySP(I), False) = True Then
                            Continue For
                        End If
                        If SupportIsTiedown(MyN, DS.Staging(Windex).RT_Wal, Windex, MySP(I), False) = True Then
                            Continue For
                        End If
                    End If
                    N += 1
                End If
            End If
        Next I
        Return N
    End Function
    ''' <summary>
    ''' Treats the free tendon and the bonded zone as springs in series: 1/K = Lfree/(Es·Af) +
    ''' Lfix/(3·Eequ·Ah), where Eequ is the area-weighted modulus of steel and grout over the hole
    ''' area from Dfix. Example: when Af fills the hole, Ac is 0, Eequ equals Es and K = Es·Af /
    ''' (Lfree + Lfix/3). With OptCalculateAbyL the Es term is dropped from the numerator and the
    ''' result is scaled by ConvDX²; otherwise it is scaled by ConvFY.
    ''' </summary>
    Public Function TiebackStiffnessCNmethod(ByRef TB As Tieback, ByRef MyI As ProjectInformation, ByRef SP As Support, ByRef OptCalculateAbyL As Boolean, ByRef P3 As Project3D_Deep) As Double
        Dim Es As Double = P3.RebarSteel(TB.RebarMatIndex).E
        Dim Ec As Double = P3.Concrete(TB.ConcMatIndex).E
        Dim Ah As Double = PI * TB.Dfix ^ 2 / 4.0
        Dim Af As Double = TB.Afree
        ' Clamped at zero so a tendon area larger than the hole gives no negative grout area.
        Dim Ac As Double = Max(Ah - Af, 0.0)
        Dim Eequ As Double = (Es * Af + Ec * Ac) / Ah
        Dim KA As Double
        If OptCalculateAbyL = True Then
            KA = 3.0 * Eequ * Af * Ah / (3.0 * Eequ * Ah * SP.Lfree + Es * Af * SP.Lfix)
            KA = KA * MyI.ConvDX ^ 2
        Else
            KA = 3.0 * Es * Eequ * Af * Ah / (3.0 * Eequ * Ah * SP.Lfree + Es * Af * SP.Lfix)
            KA = KA * MyI.ConvFY
        End If
        Return KA
    End Function
End Module
End Namespace
