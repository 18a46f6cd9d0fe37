' Sizes and checks reinforced concrete slab sections. It computes slab shear capacity from a
' concrete term plus a stirrup term, a code-based concrete shear stress, minimum and maximum steel
' areas and a temperature and shrinkage ratio, and it searches for the lightest bottom steel (and
' optionally a thicker slab) that brings a slab support's combined axial and moment ratio to one
' or less. The capacity helpers work on a copy of the section that is converted to the
' UnitConvert(0) set before stresses are scaled by 1000, and they convert the result back at the
' end. Redesign_Slab uses Concrete_Amin and Concrete_Asmax_Comp to screen each candidate. For unit
' system 2 it runs its search on converted copies of the section and supports, then converts them
' back into the caller's objects.
Imports System.Math
Imports DEEPEX2014.MOD_Report
Imports DeepEx2014.MOD_UnitConversions
Imports DEEPEX2014.MOD_Design
Imports System.Reflection.Metadata.Ecma335
Imports Elegantuidesign.CollapsableGroupBox

Namespace DEEPEX2014
Partial Module MOD_Concrete


#Region "COMMON USE CODES"


    ''' <summary>
    ''' Returns the slab shear capacity for a given stirrup area Av1 and spacing Sv1: the concrete
    ''' term 2·√fc·b·d plus the steel term Av·fy·d/s, capped at 6·√fc·b·d. The result is divided by
    ''' 1000 and converted back to the caller's force units. Any exception during the calculation
    ''' gives a result of 0.
    ''' </summary>
    Public Function Vconc_Cap_Slab(ByRef SL As ConcreteSection, ByRef Av1 As Double, ByRef Sv1 As Double, ByRef Vu As Double, ByRef MyI As ProjectInformation) As Double


        'CALCULATES SLAB CAPACITY FOR A GIVEN STIRRUP SPACING

        Dim MyU As Integer

        Dim fc1 As Double
        Dim fy1 As Double
        Dim dmin As Double
        Dim d1 As Double
        Dim s1 As Double
        Dim Vconc As Double
        Dim MyC As ConcreteSection
        Dim Uc As UnitConversion

        Dim s2 As Double
        Dim Av2 As Double


        ' s2 and Av2 are working copies, so the ByRef arguments Sv1 and Av1 are never rescaled for
        ' the caller.
        MyC = New ConcreteSection
        s2 = Sv1
        Av2 = Av1

        ' All unit changes below act on MyC, so the caller's SL section is not modified by
        ' ModifyUnits.
        SL.Copy(MyC)
        Try
            ' Unit systems 0 and 1 are used as they are. For system 2 or higher, UnitConvert(MyU -
            ' 1) is mapped onto UnitConvert(0); for example, MyU = 2 converts from UnitConvert(1).
            If Not MyI.UnitSystem < 2 Then 'need convertig units

                MyU = MyI.UnitSystem

                Uc = DetermineUnitConvertor(UnitConvert(MyU - 1), UnitConvert(0))
                MyC.ModifyUnits(Uc, False)
                ' Spacing and bar area are plain numbers, not part of MyC, so they are scaled by
                ' hand using the ratios of the Dx and A factors between the two unit sets.
                s2 = s2 * UnitConvert(MyU - 1).Dx / UnitConvert(0).Dx
                Av2 = Av2 * UnitConvert(MyU - 1).A / UnitConvert(0).A
            End If

            ' Strengths are multiplied by 1000 before the square root is taken, so √fc and the
            ' products with it are in the scaled stress units.
            fc1 = MyC.Fc * 1000

            fy1 = MyC.Fy * 1000

            'take the smallest effective depth
            If Vu >= 0 Then
                ' Zero or positive shear uses the first bottom layer and negative shear uses the
                ' first top layer. The effective depth is the thickness minus that layer's C.
                d1 = MyC.H - MyC.RSbot(0).C
                dmin = MyC.RSbot(0).Ast / (MyC.Bf * d1)
            Else
                d1 = MyC.H - MyC.RStop(0).C
                dmin = MyC.RStop(0).Ast / (MyC.Bf * d1)
            End If

            Dim Vlim As Double

            ' Upper cap on the total: 6·√fc·b·d. For example, fc1 = 4000, Bf = 12 and d1 = 10 give
            ' 6 × 63.25 × 120 ≈ 45,537.
            Vlim = 6 * Math.Sqrt(fc1) * MyC.Bf * d1

            Dim VsMax As Double
            ' Despite its name, VsMax is the concrete term 2·√fc·b·d. With the numbers above it is
            ' ≈ 15,179.
            VsMax = (2 * Math.Sqrt(fc1) * (MyC.Bf * d1))

            ' When the original section SL is marked single layer, the stirrup term is skipped and
            ' only the concrete term counts.
            If True = SL.UseSingleLayer Then

            Else

                ' Both values must be positive, which also keeps a zero spacing out of the
                ' divisor. Example: Av2 = 0.2, fy1 = 60,000, d1 = 10 and s2 = 12 give 10,000.
                If s2 > 0 And Av2 > 0 Then

                    Vconc = (Av2 * fy1 * d1 / s2)

                End If

            End If

            Vconc = Vconc + VsMax
            ' Continuing the example: 10,000 + 15,179 = 25,179, which is below the 45,537 cap, so
            ' the function returns 25,179 / 1000 ≈ 25.18 before any unit conversion.
            Vconc = Math.Min(Vconc, Vlim)

        Catch ex As Exception

            Vconc = 0
        End Try

        'RETURN CAPACITY FOR THE FIRST LAYER ONLY

        Vconc_Cap_Slab = Vconc / 1000
        If Not MyI.UnitSystem < 2 Then
            ' Undoes the earlier conversion by dividing by the converter's force factor F, giving
            ' a result in the caller's unit system.
            Vconc_Cap_Slab = Vconc_Cap_Slab * (1 / Uc.F)
        End If

    End Function

    ''' <summary>
    ''' Same capacity rule as the overload above, but the stirrup area and spacing come from the
    ''' section itself. This version also caps fy at 60,000 and ignores UseSingleLayer.
    ''' </summary>
    Public Function Vconc_Cap_Slab(ByRef SL As ConcreteSection, ByRef Vu As Double, ByRef MyI As ProjectInformation) As Double

        'CALCULATES SLAB CAPACITY

        Dim MyU As Integer


        Dim fc1 As Double
        Dim fy1 As Double
        Dim dmin As Double
        Dim d1 As Double
        Dim s1 As Double
        Dim Vconc As Double
        Dim MyC As ConcreteSection
        Dim Uc As UnitConversion

        Dim s2 As Double
        Dim Av2 As Double


        MyC = New ConcreteSection
        Av2 = 0
        s2 = SL.Sv
        Try
            ' Turns the bar area into an area per section width: Rv.Ast × Bf / Sh. For example,
            ' 0.2 × 12 / 6 = 0.4. Any failure here, such as a missing Rv, leaves Av2 at 0, so only
            ' the concrete term remains.
            Av2 = SL.Rv.Ast * SL.Bf / SL.Sh
        Catch ex As Exception
            Av2 = 0
        End Try

        ' The copy is taken after Av2 and s2 are read from SL, so those two values start in the
        ' caller's units and are converted by hand below.
        SL.Copy(MyC)
        Try
            If Not MyI.UnitSystem < 2 Then 'need convertig units

                MyU = MyI.UnitSystem

                Uc = DetermineUnitConvertor(UnitConvert(MyU - 1), UnitConvert(0))
                MyC.ModifyUnits(Uc, False)
                s2 = s2 * UnitConvert(MyU - 1).Dx / UnitConvert(0).Dx
                Av2 = Av2 * UnitConvert(MyU - 1).A / UnitConvert(0).A
            End If

            fc1 = MyC.Fc * 1000

            fy1 = MyC.Fy * 1000

            ' Caps the yield strength used in the steel term at 60,000 in the scaled units. This
            ' holds whatever fy the section carries.
            fy1 = Math.Min(fy1, 60000)

            'take the smallest effective depth

            If Vu >= 0 Then
                d1 = MyC.H - MyC.RSbot(0).C
                dmin = MyC.RSbot(0).Ast / (MyC.Bf * d1)
            Else
                d1 = MyC.H - MyC.RStop(0).C
                dmin = MyC.RStop(0).Ast / (MyC.Bf * d1)
            End If

            'get the steel contribution : ul/ (0.75*av*fy*d/s2)
            'ABOVE IS THE ACI METHOD
            Dim Vlim As Double

            Vlim = 6 * Math.Sqrt(fc1) * MyC.Bf * d1

            Dim VsMax As Double
            VsMax = (2 * Math.Sqrt(fc1) * (MyC.Bf * d1))


            ' The steel term is added only when both the spacing and the area are positive, so a
            ' section without stirrups gets the capped concrete term alone.
            If s2 > 0 And Av2 > 0 Then

                Vconc = (Av2 * fy1 * d1 / s2)

            End If

            Vconc = Vconc + VsMax
            Vconc = Math.Min(Vconc, Vlim)

        Catch ex As Exception

            Vconc = 0
        End Try

        'RETURN CAPACITY FOR THE FIRST LAYER ONLY

        Vconc_Cap_Slab = Vconc / 1000
        If Not MyI.UnitSystem < 2 Then
            Vconc_Cap_Slab = Vconc_Cap_Slab * (1 / Uc.F)
        End If

    End Function


    ''' <summary>
    ''' Returns FR times a concrete shear stress based on √fc. Only Icode 0 is computed; any other
    ''' code returns 0, which stays 0 even after the optional ConvFY scaling.
    ''' </summary>
    Public Function VFrFvc_ACI318(ByRef Icode As Integer, ByRef Fc1 As Double, ByRef FR As Double, ByRef MyU As Integer, ByRef MyI As ProjectInformation, ByVal OptReturnInForceDXunits As Boolean, Optional ByVal IsPlainConcrete As Boolean = False) As Double


        'DEFAULT Fc1 ===> Psi
        Dim Vfr As Double
        Dim fc As Double

        fc = Fc1

        Dim fcMod As Double = 1
        Dim FcFactorPsi As Double = 1000

        If Icode = 0 Then
            ' MyU = 1 keeps the plain factor of 1000. MyU of 2 or more also applies the fc ratio
            ' between UnitConvert(MyU - 1) and UnitConvert(0). Any other value falls back to the
            ' default of 1000.
            Select Case MyU
                Case 1
                    FcFactorPsi = 1000
                Case Is >= 2
                    FcFactorPsi = 1000 * UnitConvert(MyU - 1).fc / (UnitConvert(0).fc)
            End Select
            fc = fc * FcFactorPsi
            If IsPlainConcrete Then
                ' Plain concrete uses (4/3)·√fc and reinforced concrete uses 2·√fc. Example: Fc1 =
                ' 4, MyU = 1, FR = 0.75 gives fc = 4000 and √fc ≈ 63.25. That makes 0.75 × 2 ×
                ' 63.25 ≈ 94.9 for reinforced and ≈ 63.2 for plain.
                Vfr = FR * 4 * Math.Sqrt(fc) / 3
            Else
                Vfr = FR * 2 * Math.Sqrt(fc)
            End If

            ' Divides by the same 1000 used to scale fc up, so 94.9 becomes ≈ 0.0949 in the
            ' strength units of the input.
            Vfr = Vfr / 1000

            ' Reverses the fc ratio applied above, so the stress is returned in the caller's unit
            ' system.
            If MyU >= 2 Then
                Vfr = Vfr * (UnitConvert(0).fc / UnitConvert(MyU - 1).fc)
            End If

        End If

        ' With the flag set, the stress is multiplied by the project's ConvFY factor instead of
        ' being returned in stress units.
        If OptReturnInForceDXunits Then
            Vfr = Vfr * MyI.ConvFY

        End If

        VFrFvc_ACI318 = Vfr

        'RETURN IN FORCE D UNITS UF THE flag ReturnInForceDXunits is set

    End Function



    ''' <summary>
    ''' Returns the minimum tension steel for ACI (nC = 0) as the larger of 3·√(fc·1000)·A/(fy·1000)
    ''' and 200·A/(fy·1000). Example: Fc = 4, Fy = 60, A = 144 gives 0.455 and 0.48, so the result
    ''' is 0.48. Any other nC returns 0.
    ''' </summary>
    Public Function Concrete_Amin(ByVal nC As Integer, ByVal S As ConcreteSection) As Double

        'USE ACI-318 CRITERIA FOR ASmin (RETURNS IN DX UNITS)
        Dim amin1 As Double
        Dim amin2 As Double

        Select Case nC

            Case 0 'ACI 318

                amin1 = 3 * Math.Sqrt(S.Fc * 1000) * S.A / (S.Fy * 1000)
                amin2 = 200 * S.A / (1000 * (S.Fy))
                Concrete_Amin = Math.Max(amin1, amin2)

            ' No formulas exist for codes 1 and 2, so they return the default of 0. In
            ' Redesign_Slab this would let every candidate pass the minimum-steel check.
            Case 1 'Eurocode 1992, BS 8110
            Case 2 'AS 3600

        End Select


    End Function

    ''' <summary>
    ''' For ACI (nC = 0), returns 6% of the section area A as the maximum total steel; for A = 144
    ''' that is 8.64. Any other nC returns 0.
    ''' </summary>
    Public Function Concrete_Asmax_Comp(ByVal nC As Integer, ByVal S As ConcreteSection) As Double

        'USE ACI-318 CRITERIA FOR Aschoard MAX (RETURNS INM DX UNITS)'
        Dim Ascmax As Double
        Dim Beta As Double

        Select Case nC


            Case 0 'ACI 318

                Beta = 0.06

                Concrete_Asmax_Comp = Beta * S.A

            Case 1

        End Select

    End Function

    ''' <summary>
    ''' Returns the temperature and shrinkage steel ratio, and writes the maximum spacing to the
    ''' ByRef Smax. The value 18 is stored in unit system 1 and converted to MyU when MyU is not 1.
    ''' Smax is changed only on the paths that assign it.
    ''' </summary>
    Public Function ShrinkageReinforcementRatio(ByRef Icode As Integer, ByRef Fy As Double, ByRef Fc As Double, ByRef MyU As Integer, ByRef Smax As Double, ByRef IsGFRP As Boolean, ByRef M As GFRP_Material, ByRef Rs As Rebar, ByRef MyI As ProjectInformation) As Double
        'RETURN RATIO And allowable spacing Smax (in D units)

        Dim fy1 As Double
        Dim fc1 As Double
        Dim Rho As Double
        Dim Phi As Double


        'CALCULATE TEMPERATURE AND SHRINKAGE REINFORCEMENT RATIO ( FOR SLABS AND WALLS )

        fy1 = Fy
        fc1 = Fc

        If IsGFRP Then

            ' GFRP bars take their ratio from the GFRP design code routine, and the spacing limit
            ' is always set.
            Rho = GFRP_DesignCode.MinShringageReinf(M, Rs, True, MyI)
            Smax = 18
            If Not MyU = 1 Then
                Dim UC As UnitConversion = DetermineUnitConvertor(1, MyU)
                Smax = Smax * UC.Dx
            End If

        Else
            Select Case Icode
                Case 0
                    ' Converts fy into unit system 1 so it can be compared with the threshold of
                    ' 60 below.
                    If Not MyU = 1 Then

                        Dim Uc As UnitConversion = DetermineUnitConvertor(MyU, 1)
                        fy1 = fy1 * Uc.fc

                    End If

                    ' Below 60 the ratio is a flat 0.002 and Smax is left as the caller passed it.
                    ' Otherwise the ratio is 0.108/fy with a floor of 0.0014: fy = 60 gives
                    ' 0.0018, fy = 75 gives 0.00144, and fy = 80 gives 0.00135, which is raised to
                    ' 0.0014.
                    If fy1 < 60 Then
                        Rho = 0.002
                    Else
                        Rho = 0.108 / fy1
                        Rho = Math.Max(Rho, 0.0014)
                        Smax = 18
                        If Not MyU = 1 Then
                            Dim UC As UnitConversion = DetermineUnitConvertor(1, MyU)
                            Smax = Smax * UC.Dx
                        End If
                    End If
                ' Code 1 has no rule and returns a ratio of 0.
                Case 1
            End Select
        End If
        ShrinkageReinforcementRatio = Rho

    End Function

    ''' <summary>
    ''' Searches bar size and spacing for the bottom layer that uses the least steel while keeping
    ''' the interaction ratio √((1.7·P/Pu)² + (1.7·Mc/Mu)²) at or below 1. If no candidate works, it
    ''' can thicken the slab. On success it writes the section back to S and the recomputed
    ''' capacities back to the support. It returns True only when a candidate passed.
    ''' </summary>
    Public Function Redesign_Slab(ByRef S As ConcreteSection, ByVal nSP As Integer, ByRef MySP As List(Of Support), ByVal M As Double, ByVal P As Double, ByRef R() As Rebar, ByVal Smin As Double, ByVal Smax As Double, ByVal DS As Double, ByVal IncreaseThickness As Boolean, ByVal Dmax As Double, ByVal DSslab As Double, ByVal MyI As ProjectInformation, ByRef DS1 As DesignSection, ByRef MCONC() As StructuralMaterial, ByRef P3 As Project3D_Deep) As Object

        'ADJUST STEEL AND INCREASE SLAB THICKNESS TO ACHIEVE FEASIBLE SOLUTION

        'INPUT : S   = CURRENT SECTION
        '        nSP = INDEX OF SPRING TO REDESIGN
        '        M1  = MOMENT VECTOR
        '        P1  = ACTION VECTOR
        '        R() = POSSIBLE REINFORCEMENT SIZES
        '        Smin= MIN SPACING
        '        Smax= MAX SPACING
        '        DS  = SPACING INCREMENT
        '        F1  = VECTOR FORCES ON SPRINGS
        'OUTPUT : TRUE IF SOLUTION EXISTS
        '         S   = MODIFIED SECTION
        '         M1 MODIFIED ACTIONS
        '         P1  = MODIFIED SPRING FORCES

        Dim j As Integer
        Dim i As Integer
        Dim Asbest As Double
        Dim Astmp As Double
        Dim r1 As Double
        Dim MH As Double
        Dim LE As Double
        Dim ETA As Double
        Dim UC As UnitConversion
        Dim NI As Integer
        Dim X1 As Double
        Dim SOLN As Boolean
        Dim Mc As Double
        Dim Mult As Double
        Dim Wslab As Double
        Dim L1 As Double
        Dim Mu As Double
        Dim Pu As Double
        Dim Rs As Double
        Dim F1 As Double
        Dim NFOUND() As Boolean
        Dim XU() As Double
        Dim YU() As Double
        Dim NU() As Double
        Dim RU() As Rebar
        Dim L_slab As Double
        Dim AC As Double
        Dim TMPDSI As Integer
        Dim NSTEP As Double
        Dim MyW As Double
        Dim AsMin As Double
        Dim AsMaxCompression As Double

        'SHOULD WE INCREASE SLAB DEPTH
        'JUST LOOPS TO A CERTAIN THICKNESS uNTIL SOLUTION FOUND


        L_slab = MySP(nSP).Lfree
        ' The live-load factor is 1.7 and the self-weight factor is 1.4 in the moment formula. MyW
        ' also scales the axial force and the capacities written back.
        MyW = 1.7

        ' NI is the last stage index. Every per-stage array of the support (IsActive, StressCheck,
        ' Fx, wL and the capacity arrays) is indexed from 0 to NI.
        NI = MySP(nSP).IsActive.GetUpperBound(0)

        Dim MMax, Pi As Double
        MMax = 0
        Dim imax As Integer
        SOLN = False
        Dim ConcretePhi As ConcreteSection
        ConcretePhi = New ConcreteSection
        Dim RsTmp As Double
        Dim MyC As Integer
        MyC = P3.DesignSections(0).ConcCodeIndex 'pick first one 
        Dim phi_g As Double

        Try

            phi_g = MCONC(S.ConcMatIndex).g

            'get maximum moment
            For i = 0 To NI
                If MySP(nSP).IsActive(i) Then
                    If MySP(nSP).StressCheck(i) > MMax Then
                        MMax = Max(MMax, MySP(nSP).StressCheck(i))
                        Pi = MySP(nSP).Fx(i)
                        imax = i
                        j = i
                    End If
                End If
            Next
            If MMax <= 0 Then GoTo EXIT10

            ' Unit system 1 runs the direct search below. Every other system jumps ahead, but only
            ' system 2 is handled there, so any other system returns False.
            If Not MyI.UnitSystem = 1 Then GoTo ENGLISH_USER_UNITS

            If MySP(nSP).UseCustomUnbraced = True Then L_slab = MySP(nSP).LuV

            S.Copy(ConcretePhi)

' Restart point for each thicker slab. The self-weight and the moment are recomputed from the
' current H.
L1:
            L1 = MySP(nSP).wL(imax)
            Wslab = W_Slab(ConcretePhi, 1, MyI, phi_g)

            ' Converts the width to a count of one-foot strips, so Pu is reported per foot. The
            ' moment Mc on the next line is a simply supported span moment: support spacing S ×
            ' (1.4·Wslab + 1.7·wL) × L²/8.
            AC = ConcretePhi.Bf / 12.0 'assume one foot section'

            'INITIAL VALUE OF Pu (CHECK MINIMUM CONCRETE CONTRIBUTION
            Mc = (MySP(nSP).S * (1.4 * Wslab + (MyW * L1))) * L_slab ^ 2 / 8

            'GET MAX MOMENT
            'CHECK THAT NOT ALREADY FEASIBLE FOR MINIMUM

            ''STEP THROUGH DESIGN OPTIONS : PICK X DIMENSIONS
            ''GET APPROPRIATE MOMENT CAPACITY VALUES

            TMPDSI = -1
            Dim NJ As Integer

            ' Tries every spacing from Smin to Smax in steps of DS, combined with every bar size
            ' in R. Each pair becomes one candidate, recorded at index TMPDSI.
            For NSTEP = Smin To Smax Step DS

                For i = 0 To R.GetUpperBound(0)

                    ConcretePhi.RSbot(0).R = R(i)
                    ' Area per section width = bar area × Bf / spacing. For example, 0.2 × 12 / 6
                    ' = 0.4 with 2 bars. N holds the same width-over-spacing count.
                    ConcretePhi.RSbot(0).Ast = R(i).Ast * ConcretePhi.Bf / NSTEP
                    ConcretePhi.RSbot(0).N = ConcretePhi.Bf / NSTEP
                    TMPDSI = TMPDSI + 1

                    ' TMPDSI is reset to -1 before each thickness pass, so the arrays are reused.
                    ' Only entries 0 to TMPDSI are read below, so leftovers from an earlier pass
                    ' are ignored.
                    ReDim Preserve XU(TMPDSI), NFOUND(TMPDSI), YU(TMPDSI), NU(TMPDSI), RU(TMPDSI)

                    'RETAIN VALUES
                    NU(TMPDSI) = ConcretePhi.RSbot(0).N
                    RU(TMPDSI) = ConcretePhi.RSbot(0).R
                    AsMin = Concrete_Amin(0, ConcretePhi)

                    ' A candidate is rejected if it is below the ACI minimum, or if top plus
                    ' bottom steel exceeds the 6% maximum. Rejected candidates get no ETA.
                    If ConcretePhi.RSbot(0).Ast < AsMin Then
                        NFOUND(TMPDSI) = False 'NOT ENOUGH
                    Else


                        AsMaxCompression = Concrete_Asmax_Comp(0, ConcretePhi)
                        If ConcretePhi.RSbot(0).Ast + ConcretePhi.RStop(0).Ast > AsMaxCompression Then
                            NFOUND(TMPDSI) = False 'EXCEEDS COMPRESSION CRITERIA
                        Else

                            Try
                                If ConcretePhi.Type = 0 Then
                                    Mu = Mu_RectConc(ConcretePhi, (Pi * MyW), True, 1, ConcreteCodes(MyC).Fb)
                                    Pu = Pu_RectSlab(ConcretePhi, Mc, (Pi * MyW), Mu, 1) / AC
                                    ' The candidate counts only when the capacity Pu has the same
                                    ' sign as the demand Pi. For zero or positive Pi, a Pu of 0
                                    ' also passes here.
                                    If Pi >= 0 Then
                                        If Pu >= 0 Then
                                            NFOUND(TMPDSI) = True
                                        Else
                                            NFOUND(TMPDSI) = False
                                        End If
                                    Else
                                        If Pu < 0 Then
                                            NFOUND(TMPDSI) = True
                                        Else
                                            NFOUND(TMPDSI) = False
                                        End If
                                    End If
                                End If

                            Catch ex As Exception
                                Pu = 0
                                NFOUND(TMPDSI) = False
                            End Try
                            Try

                                ' This is the combined ratio of the factored axial force over Pu
                                ' and the factored moment over Mu. A zero Pu or Mu makes the ratio
                                ' infinite, so the candidate fails the ≤ 1 test.
                                ETA = Math.Sqrt((((Pi * MyW) / Pu) ^ 2) + (((MyW * Mc) / Mu) ^ 2))

                            Catch ex As Exception
                                NFOUND(TMPDSI) = False
                                ETA = 100000

                            End Try

                            'RETAIN VALUES

                            XU(TMPDSI) = ConcretePhi.RSbot(0).Ast
                            YU(TMPDSI) = ETA

                        End If

                    End If
                Next
            Next

            ' Keeps the passing candidate with the smallest steel area. The first value of
            ' 1,000,000 is only a starting point above any real area.
            X1 = 1000000 'Min Value of Steel
            For i = 0 To TMPDSI
                If NFOUND(i) And YU(i) <= 1 Then 'PASSES EXTREME CAPACITY CURVE

                    If XU(i) < X1 Then
                        ConcretePhi.RSbot(0).R = RU(i)
                        ConcretePhi.RSbot(0).Ast = XU(i)
                        ConcretePhi.RSbot(0).N = NU(i)

                        SOLN = True
                        X1 = XU(i)

                    End If

                End If

            Next
            'MUST RETAIN M1 IN ENGLISH UNITS OR CONVERT M1 TO ENGLISH

            If SOLN = False And IncreaseThickness = True Then

                ' With no solution, the thickness grows by DSslab while H is below Dmax. Example:
                ' H = 8, DSslab = 1, Dmax = 10 tries 8, 9 and 10, then stops.
                If ConcretePhi.H < Dmax Then
                    ConcretePhi.H = ConcretePhi.H + DSslab
                    GoTo L1

                End If

            End If

            If SOLN Then
                'ALL INFORMATION IS IN DX UNITS (AS DX CHANGES)

                ConcretePhi.Copy(S)

                'GET APPROPRIATE MOMENT CAPACITY VALUES
                For i = 0 To NI
                    ' After the chosen section is copied to S, each active stage is re-evaluated
                    ' with its own Fx and wL. Allowable = Pu/1.7 and ultimate = Pu, both rounded
                    ' to 2 decimals. The geotechnical capacities are zeroed, and StressCheck is
                    ' replaced by the new ratio.
                    If MySP(nSP).IsActive(i) Then
                        Wslab = W_Slab(ConcretePhi, 1, MyI, phi_g)
                        L1 = MySP(nSP).wL(i)
                        Mc = (MySP(nSP).S * (1.4 * Wslab + (MyW * L1))) * L_slab ^ 2 / 8
                        Mult = MyW * (MySP(nSP).Fx(i))

                        'GET NEW MU VALUE BASED ON NEW SECTION

                        Mu = Mu_RectConc(ConcretePhi, Mult, True, 1, ConcreteCodes(MyC).Fb)
                        Pu = Pu_RectSlab(ConcretePhi, Mc, (MySP(nSP).Fx(i) * MyW), Mu, 1) / AC
                        Rs = Sqrt(((MySP(nSP).Fx(i) * MyW) / Pu) ^ 2 + ((MyW * Mc) / Mu) ^ 2)
                        MySP(nSP).PallSTR(i) = Math.Round(Pu / MyW, 2)
                        MySP(nSP).PultSTR(i) = Math.Round(Pu, 2)
                        MySP(nSP).Pall(i) = MySP(nSP).PallSTR(i)
                        MySP(nSP).Pult(i) = MySP(nSP).PultSTR(i)
                        MySP(nSP).PallGEO(i) = 0
                        MySP(nSP).PultGEO(i) = 0
                        MySP(nSP).StressCheck(i) = Rs
                    End If
                Next
            End If


ENGLISH_USER_UNITS:
            ' Unit system 2 repeats the same search on a converted copy of every support and of
            ' the section. Results are converted back with UnitConvert(1) afterwards.
            If MyI.UnitSystem = 2 Then 'convert to English units, design, then convert back

                Dim DSslabI, DmaxI As Double
                Dim MySPI() As Support
                Dim nspan As Integer

                ' The thickness increment, the maximum thickness, and later Smin, Smax and DS are
                ' divided by 2.54 to match the converted section.
                DSslabI = (DSslab / 2.54)
                DmaxI = (Dmax / 2.54)

                nspan = MySP.Count - 1
                ' Each copy is sized to the stage count of support 0 before the data is copied in.
                ' This assumes every support has the same number of stages.
                ReDim MySPI(nspan)
                NI = MySP(0).IsActive.GetUpperBound(0)

                For i = 0 To nspan
                    MySPI(i) = New Support
                    REDIM_Support_Parameters(NI, MySPI(i))
                Next

                For i = 0 To nspan

                    CopySupport(MySP(i), MySPI(i), False, True, True)
                Next

                S.Copy(ConcretePhi)

                For i = 0 To nspan

                    ModifyUnits_Supports(MySPI(i), UnitConvert(0), False, DS1.GetNumberOfStages, False, False)

                Next

                ConcretePhi.ModifyUnits(UnitConvert(0), False)

                ' Pi is re-read from the converted support at the same imax found earlier, so the
                ' search uses converted forces.
                If MySPI(nSP).UseCustomUnbraced Then L_slab = MySPI(nSP).LuV Else L_slab = MySPI(nSP).Lfree
                Pi = MySPI(nSP).Fx(imax)

                'PERFORM ENGLSH DESIGN - THEN CONVERT IF FEASIBLE SOLUTION

L1CONVERT_R10ENGLISH:

                Wslab = W_Slab(ConcretePhi, 1, MyI, phi_g)

                AC = ConcretePhi.Bf / 12.0 'assume one foot section'

                'SLAB
                L1 = MySPI(nSP).wL(imax)
                'INITIAL VALUE OF Pu (CHECK MINIMUM CONCRETE CONTRIBUTION
                Mc = (MySPI(nSP).S * (1.4 * Wslab + (MyW * L1))) * L_slab ^ 2 / 8

                ''STEP THROUGH DESIGN OPTIONS : PICK X DIMENSIONS
                ''GET APPROPRIATE MOMENT CAPACITY VALUES


                TMPDSI = -1

                ' Same candidate grid as the first branch, in the converted units. Here the sign
                ' test for zero or positive Pi needs Pu strictly above 0.
                For NSTEP = Smin / 2.54 To Smax / 2.54 Step DS / 2.54

                    For i = 0 To R.GetUpperBound(0)

                        ConcretePhi.RSbot(0).R = R(i)
                        ConcretePhi.RSbot(0).Ast = R(i).Ast * ConcretePhi.Bf / NSTEP
                        ConcretePhi.RSbot(0).N = ConcretePhi.Bf / NSTEP
                        TMPDSI = TMPDSI + 1
                        ReDim Preserve XU(TMPDSI), NFOUND(TMPDSI), YU(TMPDSI), NU(TMPDSI), RU(TMPDSI)

                        'RETAIN VALUES
                        NU(TMPDSI) = ConcretePhi.RSbot(0).N
                        RU(TMPDSI) = ConcretePhi.RSbot(0).R


                        AsMin = Concrete_Amin(0, ConcretePhi)

                        If ConcretePhi.RSbot(0).Ast < AsMin Then
                            NFOUND(TMPDSI) = False 'NOT ENOUGH
                        Else

                            AsMaxCompression = Concrete_Asmax_Comp(0, ConcretePhi)

                            If ConcretePhi.RSbot(0).Ast + ConcretePhi.RStop(0).Ast > AsMaxCompression Then
                                NFOUND(TMPDSI) = False 'EXCEEDS COMPRESSION CRITERIA
                            Else
                                Try

                                    If ConcretePhi.Type = 0 Then
                                        Mu = Mu_RectConc(ConcretePhi, (Pi * MyW), True, 1, ConcreteCodes(MyC).Fb) 'AT MAXIMUM LOCATION
                                        Pu = Pu_RectSlab(ConcretePhi, Mc, (Pi * MyW), Mu, 1) / AC

                                        If Pi >= 0 Then
                                            If Pu > 0 Then
                                                NFOUND(TMPDSI) = True
                                            Else
                                                NFOUND(TMPDSI) = False
                                            End If
                                        Else
                                            If Pu < 0 Then
                                                NFOUND(TMPDSI) = True
                                            Else
                                                NFOUND(TMPDSI) = False
                                            End If
                                        End If
                                    End If

                                Catch ex As Exception
                                    Pu = 0
                                    NFOUND(TMPDSI) = False
                                End Try

                                Try
                                    ETA = Math.Sqrt((((Pi * MyW) / Pu) ^ 2) + (((MyW * Mc) / Mu) ^ 2))
                                Catch ex As Exception
                                    NFOUND(TMPDSI) = False

                                    ETA = 100000

                                End Try

                                'RETAIN VALUES

                                XU(TMPDSI) = ConcretePhi.RSbot(0).Ast
                                YU(TMPDSI) = ETA

                            End If

                        End If
                    Next
                Next

                X1 = 1000000 'Min Value of Steel

                For i = 0 To TMPDSI
                    If NFOUND(i) And YU(i) <= 1 Then 'PASSES EXTREME CAPACITY CURVE

                        If XU(i) < X1 Then
                            ConcretePhi.RSbot(0).R = RU(i)
                            ConcretePhi.RSbot(0).Ast = XU(i)
                            ConcretePhi.RSbot(0).N = NU(i)
                            SOLN = True
                            X1 = XU(i)

                        End If

                    End If

                Next


                If SOLN = False And IncreaseThickness = True Then

                    ' Same thickening rule, using the converted maximum thickness and increment.
                    If ConcretePhi.H < DmaxI Then
                        ConcretePhi.H = ConcretePhi.H + DSslabI
                        GoTo L1CONVERT_R10ENGLISH

                    End If

                End If

                If SOLN Then
                    'ALL INFORMATION IS IN DX UNITS (AS DX CHANGES)

                    'GET APPROPRIATE MOMENT CAPACITY VALUES(ALSEO CONTINUE CONVERT TO ENGLISH UNITS)
                    For i = 0 To NI
                        ' The recomputed capacities are written to the converted supports MySPI
                        ' and are carried into MySP by the conversion and assignment below.
                        If MySPI(nSP).IsActive(i) Then
                            Wslab = W_Slab(ConcretePhi, 1, MyI, phi_g)
                            'SLAB
                            L1 = MySPI(nSP).wL(i)
                            Mc = (MySPI(nSP).S * (1.4 * Wslab + (MyW * L1))) * L_slab ^ 2 / 8
                            Mult = MyW * (MySPI(nSP).Fx(i))

                            'GET NEW MU VALUE BASED ON NEW SECTION'

                            Mu = Mu_RectConc(ConcretePhi, Mult, True, 1, ConcreteCodes(MyC).Fb)

                            Pu = Pu_RectSlab(ConcretePhi, Mc, (MySPI(nSP).Fx(i) * MyW), Mu, 1) / (AC)
                            Rs = Sqrt(((MySPI(nSP).Fx(i) * MyW) / Pu) ^ 2 + ((MyW * Mc) / Mu) ^ 2)
                            MySPI(nSP).PallSTR(i) = Math.Round(Pu / MyW, 2)
                            MySPI(nSP).PultSTR(i) = Math.Round(Pu, 2)
                            MySPI(nSP).Pall(i) = MySPI(nSP).PallSTR(i)
                            MySPI(nSP).Pult(i) = MySPI(nSP).PultSTR(i)
                            MySPI(nSP).PallGEO(i) = 0
                            MySPI(nSP).PultGEO(i) = 0
                            MySPI(nSP).StressCheck(i) = Rs

                        End If
                    Next

                End If

                'CONVERT ALL UNITS

                Try

                    ' This conversion and the copy back run whether or not SOLN is set, so S and
                    ' the supports receive the working copies in either case.
                    ConcretePhi.ModifyUnits(UnitConvert(1), False)

                    nspan = MySPI.GetUpperBound(0)
                    For i = 0 To nspan
                        ModifyUnits_Supports(MySPI(i), UnitConvert(1), True, DS1.GetNumberOfStages, False, False)
                    Next

                Catch ex As Exception
                    MsgBox(ex.ToString, , MyProgName & ": ERROR CONVERTING UNITS TEMP SLABS")
                End Try

                Try

                    ConcretePhi.Copy(S)

                    For i = 0 To nspan
                        ' Replaces each list entry with the converted Support object. Code still
                        ' holding the old objects does not see these values.
                        MySP(i) = MySPI(i)
                    Next

                Catch ex As Exception
                    MsgBox(ex.ToString, , MyProgName & ": ERROR PASSING PARAMETERS TO PERMANENT SLABS")
                End Try


            End If
EXIT10:
        Catch ex As Exception
            ' Any unhandled error shows a message and returns SOLN as it stood when the error
            ' happened.
            MsgBox(ex.ToString, , MyProgName & ": REDESIGN CONCRETE ERROR")
        End Try

        Redesign_Slab = SOLN

    End Function

#End Region


End Module

End Namespace
