' Provides RCsolver's concrete checks that depend on the design code: cracking tensile strength,
' punching shear strength, service crack width, and the fire reduction of slab sections and
' concrete strength. Entry points choose a code branch from ConcreteCode flags or GeneralType and
' pass project-unit values to the matching routine. For EC2, crack width runs from
' RectSectionSimpleCrackWidth through RECT_Simple_RebarStress to EC7_CrackWidth, and the
' millimetre result is turned back into project length units. For fire,
' EC2_Fire_SimplifiedReducedSectionRECT calls EC2_SlabThicknessLoss, which reads the
' EC2_SlabsReduceT* point tables; the concrete strength ratio picks a temperature table by fck
' band. ProjectInformation conversion factors are applied each time values cross between unit
' systems.
Imports System.Runtime.InteropServices
Imports DEEPEX2014.ModMain
Imports MathNet

Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations

    Partial Public Class RCsolver


        ''' <summary>
        ''' Estimates concrete tensile strength as 0.3·√fc, with fc first brought to MPa by
        ''' Return_FcMPA so the square root is always taken in MPa. SI results are returned as is;
        ''' other unit systems scale the MPa result by DetermineUnitConvertorFy(2, …). Example: fc =
        ''' 25 MPa gives 0.3·5 = 1.5 MPa. RectSectionSimpleCrackWidth uses it as the cracking
        ''' strength for the BS branch.
        ''' </summary>
        Function CSA_fctm(ByRef fc As Double, ByRef MyI As ProjectInformation) As Double

            Dim fcmpa As Double = Return_FcMPA(fc, MyI)

            Dim result As Double
            Dim convfac As Double = 1
            result = 0.3 * Math.Sqrt(fcmpa)
            ' Only non-SI projects are converted; for SI convfac stays 1.
            If MyI.UnitSystem <> UnitSystemType.SI Then
                convfac = DetermineUnitConvertorFy(2, MyI.UnitSystem)
                result = result * convfac
            End If

            Return result
        End Function

        ''' <summary>
        ''' Returns the punching shear stress capacity for the active design code. It is declared
        ''' without As, so the Double result comes back as Object. fy, d, pl_x, pl_y and IsFooting
        ''' reach only the EC2 routine. bh_ratio_AS3600, despite its name, feeds the AS3600, CSA and
        ''' IS456 routines. sigma_scp goes only to the EC2 and AS3600 ones.
        ''' </summary>
        Function PunchingShearStressStrength(ByRef fc As Double, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation, ByRef fy As Double, ByRef d As Double, ByRef pl_x As Double, ByRef pl_y As Double, IsFooting As Boolean, ByRef MyCode As ConcreteCode, ByRef sigma_scp As Double, ByRef bh_ratio_AS3600 As Double)
            Dim result As Double


            ' The flags are tested in this order, so when several are set EC2 wins, then AS3600,
            ' CSA and IS456. A code matching none of them falls through to the ACI 318 routine.
            If MyCode.IsEC2 Then
                result = EC2_PunchingStrength(pl_x, pl_y, fc, fy, MyI, MyCode, MyXML, d, IsFooting, sigma_scp)
            ElseIf MyCode.IsAS3600_2018 Or MyCode.IsAS3600 Then
                result = AS3600_2028_Vvo_ShearStrengthSlabs(fc, MyI, False, bh_ratio_AS3600, sigma_scp, MyCode.Fv)
            ElseIf MyCode.IsCSA Then
                result = CSA_23_2019_Shear_stress_vr_TwoWay(fc, MyXML, bh_ratio_AS3600, MyI)
            ElseIf MyCode.IsIS456 Then
                result = IS456_TcTwoWay(fc, MyI, bh_ratio_AS3600)
            Else


                result = ACI_318_2019_PunchingShearStressVc(fc, MyXML, MyI)

            End If


            Return result
        End Function

        ''' <summary>
        ''' Service crack width of a rectangular section under axial load P and moment MyM, chosen
        ''' by CC.GeneralType. A negative moment sets isneg, which the routines use to treat the top
        ''' bars as the tension face. ACI, BS and AS all call ACI_RectCrackWidth and differ only in
        ''' the tensile strength passed: none, CSA_fctm or AS_fctm. EC2 uses its own calculation.
        ''' For ACI318_2011 and any other type no branch assigns result, so 0 is returned.
        ''' </summary>
        Function RectSectionSimpleCrackWidth(ByRef CC As ConcreteCode, ByRef sec As ConcreteSection, ByRef MyConc As StructuralMaterial, ByRef MyRBSteel As StructuralMaterial, ByRef MyI As ProjectInformation, ByRef P As Double, ByRef MyM As Double, IsLongDuration As Boolean, Optional ByRef mfactorEconc As Double = 1) As Double
            Dim isneg As Boolean = False
            Dim result As Double
            If (MyM < 0) Then
                isneg = True
            End If
            Select Case CC.GeneralType
                Case ConcreteCodeGeneralType.ACI
                    result = ACI_RectCrackWidth(sec, MyConc, MyRBSteel, MyI, P, MyM, isneg, mfactorEconc)
                Case ConcreteCodeGeneralType.BS

                    Dim fctm As Double = CSA_fctm(MyConc.Fc, MyI)
                    result = ACI_RectCrackWidth(sec, MyConc, MyRBSteel, MyI, P, MyM, isneg, mfactorEconc, fctm)
                Case ConcreteCodeGeneralType.EC2

                    ' EC2 path: the bar stress from the simple rectangular analysis becomes a
                    ' fraction FIS of Fb·ConvFY. EC7_CrackWidth multiplies it back by
                    ' CC.FIS_Allow·fy to get σs.
                    Dim SLsigma As Double = RECT_Simple_RebarStress(sec, MyConc, MyRBSteel, MyI, P, MyM, isneg, mfactorEconc)
                    Dim FIS As Double = SLsigma / (MyRBSteel.Fb * MyI.ConvFY)
                    Dim echo As String = ""
                    Dim isadequate
                    ' IsCircularB is passed as False and CheckTopB as isneg, so hogging moments
                    ' are checked on the first top bar layer. The echo text and adequacy flag are
                    ' not used further here.
                    result = EC7_CrackWidth(CC, sec, False, isneg, FIS, MyI, IsLongDuration, echo, isadequate, MyRBSteel)

                    ' EC7_CrackWidth returns millimetres; ×0.001 gives metres, and ConvLD brings
                    ' that to the project length unit. For example, 0.28 mm becomes 0.00028 m
                    ' before ConvLD.
                    result = result * 0.001
                    result = result * MyI.ConvLD
                Case ConcreteCodeGeneralType.AS, ConcreteCodeGeneralType.AS3600_2018
                    Dim fctm As Double = AS_fctm(MyConc.Fc, MyI)
                    result = ACI_RectCrackWidth(sec, MyConc, MyRBSteel, MyI, P, MyM, isneg, mfactorEconc, fctm)
                Case ConcreteCodeGeneralType.ACI318_2011

                Case Else
            End Select


            Return result
        End Function


        ''' <summary>
        ''' Computes an EC2-style crack width wk = S_r,max·(εsm − εcm) for one bar layer, working in
        ''' MPa and metres and returning millimetres. Geometry comes from the first entry of RStop
        ''' or RSbot, stiffness and strength from SL and the rebar material, and kt and k1–k4 from
        ''' CC. Every step is written to a local text log that is appended to echo once at the end.
        ''' IsAdequate records whether wk stays within wk_allow.
        ''' </summary>
        Public Function EC7_CrackWidth( _
            ByRef CC As ConcreteCode, _
            ByRef SL As ConcreteSection, _
            ByRef IsCircularB As Boolean, _
            CheckTopB As Boolean, _
            ByRef FIS As Double, _
            ByRef MyI As ProjectInformation, _
            ByRef DurationIsLongB As Boolean, _
            ByRef echo As String, _
            ByRef IsAdequate As Boolean, ByRef MyRebarSteel As StructuralMaterial) As Double


            Dim wk_allow As Double
            Dim convConc_stress As Double = 1
            Dim convLcheck As Double = 1


            Dim fck As Double = SL.Fc
            Dim fy As Double = SL.Fy
            Dim Bc As Double
            Dim h As Double
            Dim c As Double
            Dim d As Double
            Dim fctm As Double
            Dim Ecm As Double = SL.E
            Dim Es As Double = MyRebarSteel.E
            Dim RebarDiameter As Double
            Dim Asteel As Double
            Dim sigma_s As Double
            Dim Ac As Double
            Dim rho_peff As Double
            Dim alpha_e As Double
            Dim kt As Double
            Dim eps_smeps_cm As Double
            Dim k1 As Double
            Dim k2 As Double
            Dim k3 As Double
            Dim k4 As Double
            Dim csr As Double
            Dim wk_mm_ec2 As Double


            ' Only the rectangular case fills Bc, h, c, d, the bar diameter and the steel area;
            ' with IsCircularB True they stay zero.
            If (IsCircularB = False) Then ' For RECT
                Bc = SL.Bf ' m
                h = SL.H ' m

                If (CheckTopB = True) Then
                    c = SL.RStop(0).C ' m
                    Asteel = SL.RStop(0).Ast '  'm2
                    RebarDiameter = SL.RStop(0).R.D ' assumed
                Else
                    c = SL.RSbot(0).C ' m
                    Asteel = SL.RSbot(0).Ast ' m2
                    RebarDiameter = SL.RSbot(0).R.D ' assumed
                End If


                ' c is the cover to bar centre, so d = h − c is the effective depth; for example h
                ' = 0.5 and c = 0.05 give d = 0.45.
                d = h - c
                ' m
                Bc = Bc * MyI.ConvDX
                d = d * MyI.ConvDX
                h = h * MyI.ConvDX
                c = c * MyI.ConvDX
                RebarDiameter = RebarDiameter * MyI.ConvDX
                Asteel = Asteel * (MyI.ConvDX ^ 2) ' conversion applied to realize the correct convert factor

            End If

            ' For non-SI projects a second factor converts stresses and lengths to MPa and metres
            ' so the formulas below hold. The factor is the ratio of this unit system's
            ' UnitConvert entry to the SI entry, indexed by the enum value minus one.
            If (MyI.UnitSystem <> UnitSystemType.SI) Then ' convert to SI data
                convConc_stress = UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(UnitSystemType.SI - 1).fc
                convLcheck = UnitConvert(MyI.UnitSystem - 1).L / UnitConvert(UnitSystemType.SI - 1).L

                Ecm = Ecm * convConc_stress
                Es = Es * convConc_stress
                fck = fck * convConc_stress
                fy = fy * convConc_stress
                Bc = Bc * convLcheck
                d = d * convLcheck
                h = h * convLcheck
                c = c * convLcheck
                RebarDiameter = RebarDiameter * convLcheck
                Asteel = Asteel * (convLcheck ^ 2) 'conversion applied to realize the correct convert factor

            End If

            Dim echo_check As String = ""
            echo_check = echo_check + (vbTab & "-Section width Bc = " & Bc & " m." & vbCrLf)
            echo_check = echo_check + (vbTab & "-Section Effect depth .d = " & d & " m." & vbCrLf)
            echo_check = echo_check + (vbTab & "-Section height h = " & h & " m." & vbCrLf)
            echo_check = echo_check + (vbTab & "-Cover to center of bars c = " & c & " m." & vbCrLf)
            echo_check = echo_check + (vbTab & "-Bar Diameter .PHI = " & RebarDiameter & " m." & vbCrLf)
            echo_check = echo_check + (vbTab & "-Area of Tensile Steel .Astl =" & Asteel & " m^2." & vbCrLf)


            '*******************************


            fctm = fck + 8

            echo_check = echo_check + (vbTab & "-. fcm      = fck+8(MPa)    = " & fctm & " MPa?" & vbCrLf)

            ' Up to here fctm holds fcm = fck + 8, which the fck > 50 branch reads before
            ' overwriting it. Example: fck = 30 gives 0.3·30^(2/3) ≈ 2.90 MPa. With fck = 60, fcm
            ' = 68 and 2.12·ln(7.8) ≈ 4.35 MPa.
            If (fck <= 50) Then ' fctm (1st)
                fctm = 0.3 * (fck ^ (2 / 3))
                echo_check = echo_check + (vbTab & "-. fctm     = 0.30*fck^(2/3)= " & fctm & " MPa.(fck<=C50/60) " & vbCrLf)
            Else
                fctm = 2.12 * Math.Log(1 + fctm / 10)
                echo_check = echo_check + (vbTab & "-. fctm     = 2.12 * Ln(1 + fcm / 10)= " & fctm & " MPa.(fck>C50/60) " & vbCrLf)
            End If

            Dim fcteff As Double
            ' The effective tensile strength is taken equal to fctm, with no adjustment for age.
            fcteff = fctm ' pl. verify fctm by 28 days
            echo_check = echo_check + (vbTab & "-. fct.eff  = fctm (by 28 days). " & vbCrLf)

            ' σs is rebuilt from the ratio FIS; for example FIS = 0.5, FIS_Allow = 1 and fy = 500
            ' give 250 MPa.
            sigma_s = FIS * CC.FIS_Allow * fy
            echo_check = echo_check + (vbTab & "-. Sigma_s  = " & sigma_s & " MPa." & vbCrLf)

            '''''''''''''''''''Ac_effective
            'b_ is not available.
            Ac = (2.5 * Bc * (h - d))
            echo_check = echo_check + (vbTab & "-. Ac.eff   = 2.5*Bc*(h-d)  =" & Ac & "m^2." & vbCrLf)

            ' Because d = h − c, Ac,eff = 2.5·Bc·(h − d) equals 2.5·Bc·c and depends only on the
            ' cover. Example: Bc = 1 and c = 0.05 give Ac = 0.125 m², and As = 0.0025 m² then
            ' gives ρp,eff = 0.02.
            rho_peff = Asteel / Ac
            echo_check = echo_check + (vbTab & "-. Rho_p.eff= As/Ac.eff     =   " & rho_peff & vbCrLf)

            ' Modular ratio; for example 200000/33000 ≈ 6.06.
            alpha_e = Es / Ecm
            echo_check = echo_check + (vbTab & "-. Alpha_e  = Es/Ecm        =    " & alpha_e & vbCrLf & vbCrLf)

            '''''''kt
            If (DurationIsLongB = True) Then
                ' Long-term loading takes Crack_KTL and short-term loading takes Crack_KTS, both
                ' read from the code object.
                kt = CC.Crack_KTL
                echo_check = echo_check + (vbTab & "-. kt       =  " & kt & " (for long term loading.)." & vbCrLf)

            Else
                kt = CC.Crack_KTS
                echo_check = echo_check + (vbTab & "-. kt       =  " & kt & " (for short term loading.)." & vbCrLf)

            End If

            echo_check = echo_check + (vbCrLf)

            ' Mean strain difference. Example: σs = 250, kt = 0.4, fct,eff = 2.9, ρ = 0.02, αe =
            ' 6.06 and Es = 200000. Then 0.4·2.9/0.02 = 58, ×(1 + 0.121) ≈ 65, and (250 −
            ' 65)/200000 ≈ 0.000925.
            eps_smeps_cm = (sigma_s - kt * fcteff / rho_peff * (1 + alpha_e * rho_peff)) / Es
            echo_check = echo_check + (vbTab & "-. (Eps_sm-Eps_cm) = (Sigma_s-kt*fct.eff/Rho_p.eff*(1+Alpha_e*Rho_p.eff))/Es= " & vbCrLf)
            echo_check = echo_check + (vbTab & "-                  =  " & eps_smeps_cm & vbCrLf)

            Dim Scludedgmin As Double

            ' The lower bound is 0.6·σs/Es; with σs = 250 MPa it is 0.00075, so 0.000925 stands. A
            ' smaller strain would be raised to this floor, and a second log line written.
            Scludedgmin = 0.6 * sigma_s / Es

            echo_check = echo_check + ("                   >= 0.6*Sigma_s/Es = " & Scludedgmin & vbCrLf)

            If eps_smeps_cm < Scludedgmin Then
                eps_smeps_cm = Scludedgmin
                echo_check = echo_check + (vbTab & "-                  =  " & eps_smeps_cm & vbCrLf)
            End If

            echo_check = echo_check + (vbCrLf)

            ' k1–k4 are taken directly from CC, so the spacing below follows the active code
            ' settings.
            k1 = CC.Crack_K1
            k2 = CC.Crack_K2
            k3 = CC.Crack_K3
            k4 = CC.Crack_K4

            echo_check = echo_check + (vbTab & "-. Bond coefficient(k1)                =  " & k1 & vbCrLf)
            echo_check = echo_check + (vbTab & "-. Strain distribution coefficient(k2) =  " & k2 & vbCrLf)
            echo_check = echo_check + (vbTab & "-. NAD Value (k3)                      =  " & k3 & vbCrLf)
            echo_check = echo_check + (vbTab & "-. NAD Value (k4)                      =  " & k4 & vbCrLf)


            echo_check = echo_check + (vbTab & "-. c        =     " & c & " m. " & vbCrLf)
            echo_check = echo_check + (vbTab & "-. Phi      =     " & RebarDiameter & " m. " & vbCrLf & vbCrLf)

            ' Maximum crack spacing in metres. Example: k3 = 3.4, c = 0.05, k1 = 0.8, k2 = 0.5, k4
            ' = 0.425, Φ = 0.016 and ρ = 0.02. Then 0.17 + 0.136 = 0.306 m.
            csr = k3 * c + k1 * k2 * k4 * RebarDiameter / rho_peff
            echo_check = echo_check + (vbTab & "-. S_r.max  = k3*c + k1*k2*k4*Phi/Rho_p.eff =    " & csr & " m. " & vbCrLf & vbCrLf)

            ' wk in metres ×1000 gives millimetres: 0.306·0.000925·1000 ≈ 0.28 mm.
            wk_mm_ec2 = csr * eps_smeps_cm
            wk_mm_ec2 = wk_mm_ec2 * 1000 'mm

            echo_check = echo_check + (vbTab & "-. wk       = S_r.max * ( Eps_sm-Eps_cm)    =     " & wk_mm_ec2 & " mm. " & vbCrLf)

            ' Equality counts as adequate, and in that case the log still prints "wk <".
            If wk_mm_ec2 <= wk_allow Then
                IsAdequate = True
                echo_check = echo_check + (vbTab & "  wk < " & wk_allow & " mm.   --->  O.K !" & vbCrLf)

            Else
                IsAdequate = False
                echo_check = echo_check + (vbTab & "  wk > " & wk_allow & " mm.   --->  N.G !" & vbCrLf)

            End If

            ' The log is appended rather than assigned, so text the caller already had in echo is
            ' kept.
            echo = echo + echo_check 'make Global ECHO
            Return wk_mm_ec2 'mm
        End Function

        ''' <summary>
        ''' Builds the reduced rectangular section after TfireMin of fire exposure and reports the
        ''' steel strength ratio through FyRATIO. newSec is filled from csec via Copy, and all later
        ''' changes go to newSec. Depth drops by the loss from EC2_SlabThicknessLoss, and area
        ''' scales with the depth ratio: H = 0.20 and dH = 0.02 give H = 0.18 and A × 0.9.
        ''' OptReduceBottom chooses whether the bottom or the top bar layers are the exposed ones.
        ''' </summary>
        Function EC2_Fire_SimplifiedReducedSectionRECT(ByRef TfireMin As Double, ByRef csec As ConcreteSection, ByRef MyI As ProjectInformation, OptReduceBottom As Boolean, ByRef FyRATIO As Double) As ConcreteSection

            Dim dH As Double = EC2_SlabThicknessLoss(TfireMin, csec.H, MyI)
            Dim newSec As New ConcreteSection()
            csec.Copy(newSec)

            newSec.H = newSec.H - dH
            newSec.A *= (newSec.H / csec.H)
            Dim maxT As Double = 0
            ' Each exposed layer's temperature is read at its cover before the cover is reduced by
            ' dH, and the hottest layer drives FyRATIO; with no bars, maxT stays 0.
            If (OptReduceBottom) Then

                For Each rs In newSec.RSbot
                    maxT = Math.Max(EC2_TemperatureProfileSlabCelcius(TfireMin, rs.C, MyI), maxT)
                    rs.C -= dH
                Next
            Else
                For Each rs In newSec.RStop
                    maxT = Math.Max(EC2_TemperatureProfileSlabCelcius(TfireMin, rs.C, MyI), maxT)
                    rs.C -= dH
                Next
            End If
            ' FyRATIO is returned to the caller through the ByRef argument, next to the new
            ' section.
            FyRATIO = EC2_SteelStrengthAtTemperatureRatio(maxT)
            Return newSec
        End Function

        ''' <summary>
        ''' Returns the thickness lost after Tmin of exposure, read from tabulated curves at Hmax.
        ''' Tmin ≥ 240 and Tmin ≤ 30 each use a single end curve. If Find_VALatX fails, these fall
        ''' back to 0.9·Hslab and 0 respectively. Values in between read the two bracketing curves
        ''' and pass both readings to Find_VALinBetweenX, together with their keys Temp1 and Temp2.
        ''' </summary>
        Function EC2_SlabThicknessLoss(ByRef Tmin As Double, ByRef Hslab As Double, ByRef MyI As ProjectInformation) As Double

            Dim theMaxSlabReduce As Double
            If (MyI.UnitSystem = UnitSystemType.Imperial) Then
                theMaxSlabReduce = 11.811023622047244 ' i.e.  0.3 m in inches
            Else
                theMaxSlabReduce = (300 * 0.001) * MyI.ConvLD ' i.e 300 mm)
            End If

            ' Hmax caps the lookup thickness at 300 mm in project units, or a fixed inch value for
            ' Imperial. If ConvLD is 1, a 0.25 slab is read at 0.25 and a 0.4 slab at 0.3.
            Dim Hmax As Double = Math.Min(theMaxSlabReduce, Hslab)
            Dim Plist1 As List(Of Dpoint)
            Dim Plist2 As List(Of Dpoint)
            Dim x1 As Double
            Dim x2 As Double
            Dim ResultA As Double
            Dim Temp1 As Double
            Dim Temp2 As Double

            Plist1 = New List(Of Dpoint)
            Plist2 = New List(Of Dpoint)

            If (Tmin >= 240) Then 'solve for x1
                Plist1 = EC2_SlabsReduceT240(MyI)
                If (Find_VALatX(Plist1, Hmax, ResultA)) Then
                    Return ResultA
                Else

                    Return 0.9 * Hslab 'assumed
                End If

            ElseIf (Tmin <= 30) Then 'solve for x2
                Plist2 = EC2_SlabsReduceT30(MyI)
                If (Find_VALatX(Plist2, Hmax, ResultA)) Then
                    Return ResultA
                Else
                    Return 0 'assumed
                End If

            Else

                ' Each band includes its lower bound, so Tmin = 150 and Tmin = 180 both select the
                ' 180/120 pair, with 180 landing on the 180 end. The bands cover 30 < Tmin < 240
                ' without gaps, so exactly one pair is chosen.
                If (Tmin < 240 And Tmin >= 180) Then
                    Temp1 = 240
                    Temp2 = 180
                    Plist1 = EC2_SlabsReduceT240(MyI)
                    Plist2 = EC2_SlabsReduceT180(MyI)

                End If ' 240->180C

                If (Tmin < 180 And Tmin >= 120) Then
                    Temp1 = 180
                    Temp2 = 120
                    Plist1 = EC2_SlabsReduceT180(MyI)
                    Plist2 = EC2_SlabsReduceT120(MyI)


                End If '180->120C

                If (Tmin < 120 And Tmin >= 90) Then
                    Temp1 = 120
                    Temp2 = 90
                    Plist1 = EC2_SlabsReduceT120(MyI)
                    Plist2 = EC2_SlabsReduceT90(MyI)
                End If ' 120-90C


                If (Tmin < 90 And Tmin >= 60) Then
                    Temp1 = 90
                    Temp2 = 60
                    Plist1 = EC2_SlabsReduceT90(MyI)
                    Plist2 = EC2_SlabsReduceT60(MyI)


                End If ' 90->60C

                If (Tmin < 60 And Tmin >= 30) Then
                    Temp1 = 60
                    Temp2 = 30
                    Plist1 = EC2_SlabsReduceT60(MyI)
                    Plist2 = EC2_SlabsReduceT30(MyI)


                End If '60->30C

                ' In this branch the success flag returned by Find_VALatX is not checked.
                Find_VALatX(Plist1, Hmax, x1)
                Find_VALatX(Plist2, Hmax, x2)
                ResultA = Find_VALinBetweenX(Tmin, Temp1, x1, Temp2, x2)
                Return ResultA

            End If


        End Function


        ''' <summary>
        ''' Loss curve for key 240. X is looked up with the capped thickness Hmax, and Y is returned
        ''' as the lost depth; both are table numbers multiplied by theUMM. Non-Imperial projects
        ''' scale 0.01 by ConvDX, while Imperial uses its own fixed factor. Points run in ascending
        ''' X up to 300, with Y rising from about 33 to 56 table units.
        ''' </summary>
        Function EC2_SlabsReduceT240(ByRef MyI As ProjectInformation) As List(Of Dpoint)

            Dim theList As New List(Of Dpoint)
            Dim theUMM As Double = 0.01 '1cm to m
            If (MyI.UnitSystem = UnitSystemType.Imperial) Then
                theUMM = 0.03937007874015748
            Else
                theUMM = theUMM * MyI.ConvDX
            End If

            theList.Add(New Dpoint With {.X = 49.96985563372961 * theUMM, .Y = 33.075170842824605 * theUMM})
            theList.Add(New Dpoint With {.X = 68.73494637866669 * theUMM, .Y = 33.712984054669704 * theUMM})
            theList.Add(New Dpoint With {.X = 89.42630667660588 * theUMM, .Y = 36.35535307517085 * theUMM})
            theList.Add(New Dpoint With {.X = 101.88914594922086 * theUMM, .Y = 40 * theUMM})
            theList.Add(New Dpoint With {.X = 115.12757155203393 * theUMM, .Y = 44.100227790432804 * theUMM})
            theList.Add(New Dpoint With {.X = 131.89556090795423 * theUMM, .Y = 47.5626423690205 * theUMM})
            theList.Add(New Dpoint With {.X = 149.85031762955396 * theUMM, .Y = 50.11389521640091 * theUMM})
            theList.Add(New Dpoint With {.X = 178.74614285756712 * theUMM, .Y = 53.39407744874715 * theUMM})
            theList.Add(New Dpoint With {.X = 195.54086120820995 * theUMM, .Y = 55.03416856492028 * theUMM})
            theList.Add(New Dpoint With {.X = 206.87440045379896 * theUMM, .Y = 55.67198177676538 * theUMM})
            theList.Add(New Dpoint With {.X = 249.89516294292173 * theUMM, .Y = 55.94533029612756 * theUMM})
            theList.Add(New Dpoint With {.X = 300 * theUMM, .Y = 55.76309794988611 * theUMM})

            Return theList
        End Function

        ''' <summary>
        ''' Same layout and unit scaling as EC2_SlabsReduceT240, for key 180; Y rises from about 19
        ''' to 46 table units.
        ''' </summary>
        Function EC2_SlabsReduceT180(ByRef MyI As ProjectInformation) As List(Of Dpoint)

            Dim theList As New List(Of Dpoint)
            Dim theUMM As Double = 0.01 '1cm to m
            If (MyI.UnitSystem = UnitSystemType.Imperial) Then
                theUMM = 0.03937007874015748
            Else
                theUMM = theUMM * MyI.ConvDX
            End If

            theList.Add(New Dpoint With {.X = 50.59030915312486 * theUMM, .Y = 19.461211429925797 * theUMM})
            theList.Add(New Dpoint With {.X = 96.547321018561 * theUMM, .Y = 33.46319640926126 * theUMM})
            theList.Add(New Dpoint With {.X = 100.43847304723954 * theUMM, .Y = 35.0092286725821 * theUMM})
            theList.Add(New Dpoint With {.X = 108.23322025863985 * theUMM, .Y = 36.827114225191465 * theUMM})
            theList.Add(New Dpoint With {.X = 126.95305672004383 * theUMM, .Y = 39.9158605774216 * theUMM})
            theList.Add(New Dpoint With {.X = 139.43798420904497 * theUMM, .Y = 41.4592857037048 * theUMM})
            theList.Add(New Dpoint With {.X = 160.11895062734234 * theUMM, .Y = 43.72832447005495 * theUMM})
            theList.Add(New Dpoint With {.X = 177.29228080050956 * theUMM, .Y = 45.179314737730905 * theUMM})
            theList.Add(New Dpoint With {.X = 184.7106226021005 * theUMM, .Y = 45.54111425481802 * theUMM})
            theList.Add(New Dpoint With {.X = 217.91117958137676 * theUMM, .Y = 45.80407957693276 * theUMM})
            theList.Add(New Dpoint With {.X = 300 * theUMM, .Y = 46.23449420060142 * theUMM})

            Return theList
        End Function

        ''' <summary>
        ''' Curve for key 120 with the same scaling; Y rises from about 14 and flattens near 35
        ''' table units.
        ''' </summary>
        Function EC2_SlabsReduceT120(ByRef MyI As ProjectInformation) As List(Of Dpoint)

            Dim theList As New List(Of Dpoint)
            Dim theUMM As Double = 0.01 '1cm to m
            If (MyI.UnitSystem = UnitSystemType.Imperial) Then
                theUMM = 0.03937007874015748
            Else
                theUMM = theUMM * MyI.ConvDX
            End If

            theList.Add(New Dpoint With {.X = 50.25567718903224 * theUMM, .Y = 13.727524553009317 * theUMM})
            theList.Add(New Dpoint With {.X = 65.43143673989363 * theUMM, .Y = 19.729746544802765 * theUMM})
            theList.Add(New Dpoint With {.X = 82.95273082791414 * theUMM, .Y = 25.549231931503385 * theUMM})
            theList.Add(New Dpoint With {.X = 100.88775978787385 * theUMM, .Y = 29.00226643162931 * theUMM})
            theList.Add(New Dpoint With {.X = 121.95135319300218 * theUMM, .Y = 32.09030174648555 * theUMM})
            theList.Add(New Dpoint With {.X = 140.2921178544447 * theUMM, .Y = 33.99600041477181 * theUMM})
            theList.Add(New Dpoint With {.X = 156.30156872620617 * theUMM, .Y = 34.62823114639963 * theUMM})
            theList.Add(New Dpoint With {.X = 201.22091042410415 * theUMM, .Y = 34.88764128164486 * theUMM})
            theList.Add(New Dpoint With {.X = 250.04562489815868 * theUMM, .Y = 35.23687913845972 * theUMM})
            theList.Add(New Dpoint With {.X = 300 * theUMM, .Y = 35.40409142755566 * theUMM})

            Return theList
        End Function

        ''' <summary>
        ''' Curve for key 90 with the same scaling; Y rises from about 12 and stays near 28 to 29
        ''' table units.
        ''' </summary>
        Function EC2_SlabsReduceT90(ByRef MyI As ProjectInformation) As List(Of Dpoint)

            Dim theList As New List(Of Dpoint)
            Dim theUMM As Double = 0.01 '1cm to m
            If (MyI.UnitSystem = UnitSystemType.Imperial) Then
                theUMM = 0.03937007874015748
            Else
                theUMM = theUMM * MyI.ConvDX
            End If

            theList.Add(New Dpoint With {.X = 50.27167552994504 * theUMM, .Y = 12.089294443539188 * theUMM})
            theList.Add(New Dpoint With {.X = 65.83806123809384 * theUMM, .Y = 18.09139792910365 * theUMM})
            theList.Add(New Dpoint With {.X = 72.84711215133245 * theUMM, .Y = 20.364584413468236 * theUMM})
            theList.Add(New Dpoint With {.X = 84.1530507947324 * theUMM, .Y = 22.636467329313987 * theUMM})
            theList.Add(New Dpoint With {.X = 100.53712948286844 * theUMM, .Y = 24.906809664182973 * theUMM})
            theList.Add(New Dpoint With {.X = 115.3640363221592 * theUMM, .Y = 26.631549320811175 * theUMM})
            theList.Add(New Dpoint With {.X = 135.27263839305556 * theUMM, .Y = 27.990697261024785 * theUMM})
            theList.Add(New Dpoint With {.X = 144.25704001066558 * theUMM, .Y = 27.987971617758156 * theUMM})
            theList.Add(New Dpoint With {.X = 180.58527263839304 * theUMM, .Y = 27.97695053846268 * theUMM})
            theList.Add(New Dpoint With {.X = 219.25903980327962 * theUMM, .Y = 27.783192854074386 * theUMM})
            theList.Add(New Dpoint With {.X = 248.94218377353462 * theUMM, .Y = 28.22925029996889 * theUMM})
            theList.Add(New Dpoint With {.X = 300 * theUMM, .Y = 29.12397232879553 * theUMM})

            Return theList
        End Function

        ''' <summary>
        ''' Curve for key 60 with the same scaling; Y rises from about 10 and levels off near 19
        ''' table units.
        ''' </summary>
        Function EC2_SlabsReduceT60(ByRef MyI As ProjectInformation) As List(Of Dpoint)

            Dim theList As New List(Of Dpoint)
            Dim theUMM As Double = 0.01 '1cm to m
            If (MyI.UnitSystem = UnitSystemType.Imperial) Then
                theUMM = 0.03937007874015748
            Else
                theUMM = theUMM * MyI.ConvDX
            End If

            theList.Add(New Dpoint With {.X = 50.68363280844949 * theUMM, .Y = 9.904869124683373 * theUMM})
            theList.Add(New Dpoint With {.X = 72.12629801353933 * theUMM, .Y = 14.175952123483484 * theUMM})
            theList.Add(New Dpoint With {.X = 89.67514479979852 * theUMM, .Y = 17.174041210541134 * theUMM})
            theList.Add(New Dpoint With {.X = 100.60112284651962 * theUMM, .Y = 18.353889226302456 * theUMM})
            theList.Add(New Dpoint With {.X = 118.17218955071326 * theUMM, .Y = 19.076658716873794 * theUMM})
            theList.Add(New Dpoint With {.X = 150.59238301213207 * theUMM, .Y = 19.248848267587064 * theUMM})
            theList.Add(New Dpoint With {.X = 199.80950123690872 * theUMM, .Y = 19.415942050454035 * theUMM})
            theList.Add(New Dpoint With {.X = 249.8096493696949 * theUMM, .Y = 19.400773253144123 * theUMM})
            theList.Add(New Dpoint With {.X = 300 * theUMM, .Y = 19.385604455834226 * theUMM})

            Return theList
        End Function

        ''' <summary>
        ''' Curve for key 30, the lowest one, with the same scaling; Y stays between about 8.5 and
        ''' 13.5 table units.
        ''' </summary>
        Function EC2_SlabsReduceT30(ByRef MyI As ProjectInformation) As List(Of Dpoint)

            Dim theList As New List(Of Dpoint)
            Dim theUMM As Double = 0.01 '1cm to m
            If (MyI.UnitSystem = UnitSystemType.Imperial) Then
                theUMM = 0.03937007874015748
            Else
                theUMM = theUMM * MyI.ConvDX
            End If

            theList.Add(New Dpoint With {.X = 50.30633860192276 * theUMM, .Y = 8.53979587302058 * theUMM})
            theList.Add(New Dpoint With {.X = 65.91449775578829 * theUMM, .Y = 10.26429851719081 * theUMM})
            theList.Add(New Dpoint With {.X = 85.43514005954941 * theUMM, .Y = 11.350526612055049 * theUMM})
            theList.Add(New Dpoint With {.X = 110.82139629964297 * theUMM, .Y = 11.797887626468366 * theUMM})
            theList.Add(New Dpoint With {.X = 151.055001703527 * theUMM, .Y = 11.876694268742497 * theUMM})
            theList.Add(New Dpoint With {.X = 199.88327136445105 * theUMM, .Y = 11.861880990119545 * theUMM})
            theList.Add(New Dpoint With {.X = 249.87719792021562 * theUMM, .Y = 12.483801679825788 * theUMM})
            theList.Add(New Dpoint With {.X = 300 * theUMM, .Y = 13.46977350496985 * theUMM})

            Return theList
        End Function

        ''' <summary>
        ''' Returns the ratio of concrete strength at Tcelcius to fck, with the table chosen by fck
        ''' in MPa. Up to 54 it uses the normal-concrete routine, above 54 up to 60 Class1, above 60
        ''' up to 80 Class2, and anything higher Class3. Upper bounds are inclusive, so fck = 60 MPa
        ''' uses Class1 and 80 MPa uses Class2.
        ''' </summary>
        Function EC2_FcTHETA_FckRatio(ByRef Tcelcius As Double, ByRef Fck As Double, ByRef MyI As ProjectInformation) As Double

            Dim FckMPa As Double = Return_FcMPA(Fck, MyI)
            If (FckMPa <= 54) Then 'fcK case 1
                Return EC2_FireConcrete_FckNormalConcrete(Tcelcius, MyI)

            ElseIf (FckMPa > 54 And FckMPa <= 60) Then 'fcK case 2 '54< fck <=60 MPa  - LWC
                Return EC2_FcTHETA_FckRatio_Class1(Tcelcius)
            ElseIf (FckMPa > 60 And FckMPa <= 80) Then '60< fck <=80 MPa  - LWC
                Return EC2_FcTHETA_FckRatio_Class2(Tcelcius)
            Else
                '80< fck <=90 MPa  - LWC
                Return EC2_FcTHETA_FckRatio_Class3(Tcelcius)
            End If

        End Function

        ''' <summary>
        ''' Points pair a temperature in °C with a strength ratio. The ratio is 1.0 at low
        ''' temperature, 0.9 from 100 to 250, 0.75 at 400, and falls to 0 at 1200. If Find_VALatX
        ''' reports failure, the ratio is 0.
        ''' </summary>
        Function EC2_FcTHETA_FckRatio_Class1(ByRef Tcelcius As Double) As Double

            Dim Plist As New List(Of Dpoint)
            Dim theVal As Double

            Plist.Add(New Dpoint With {.X = 0, .Y = 1.0}) 'stress
            Plist.Add(New Dpoint With {.X = 50, .Y = 1.0}) 'stress
            Plist.Add(New Dpoint With {.X = 20, .Y = 1.0}) 'stress
            Plist.Add(New Dpoint With {.X = 100, .Y = 0.9}) 'stress
            Plist.Add(New Dpoint With {.X = 250, .Y = 0.9}) 'stress
            Plist.Add(New Dpoint With {.X = 300, .Y = 0.85}) 'stress
            Plist.Add(New Dpoint With {.X = 400, .Y = 0.75}) 'stress
            Plist.Add(New Dpoint With {.X = 800, .Y = 0.15}) 'stress
            Plist.Add(New Dpoint With {.X = 900, .Y = 0.08}) 'stress
            Plist.Add(New Dpoint With {.X = 1000, .Y = 0.04}) 'stress
            Plist.Add(New Dpoint With {.X = 1100, .Y = 0.01}) 'stress
            Plist.Add(New Dpoint With {.X = 1200, .Y = 0}) 'stress

            If (Find_VALatX(Plist, Tcelcius, theVal)) Then
                Return theVal
            Else
                Return 0
            End If

        End Function

        ''' <summary>
        ''' The ratio is 1.0 up to 20 °C, holds at 0.75 from 50 to 400, then drops to 0.15 at 800
        ''' and 0 at 1200; a failed lookup returns 0.
        ''' </summary>
        Function EC2_FcTHETA_FckRatio_Class2(ByRef Tcelcius As Double) As Double

            Dim Plist As New List(Of Dpoint)
            Dim theVal As Double

            Plist.Add(New Dpoint With {.X = 0, .Y = 1.0})
            Plist.Add(New Dpoint With {.X = 20, .Y = 1.0})
            Plist.Add(New Dpoint With {.X = 50, .Y = 0.75})
            Plist.Add(New Dpoint With {.X = 400, .Y = 0.75})
            Plist.Add(New Dpoint With {.X = 800, .Y = 0.15})
            Plist.Add(New Dpoint With {.X = 1200, .Y = 0})

            If (Find_VALatX(Plist, Tcelcius, theVal)) Then
                Return theVal
            Else
                Return 0
            End If


        End Function

        ''' <summary>
        ''' This table falls faster in the middle range: 0.75 at 100, 0.45 at 400 and 0.25 at 600,
        ''' reaching 0 at 1200. A failed lookup returns 0.
        ''' </summary>
        Function EC2_FcTHETA_FckRatio_Class3(ByRef Tcelcius As Double) As Double

            Dim Plist As New List(Of Dpoint)
            Dim theVal As Double

            Plist.Add(New Dpoint With {.X = 0, .Y = 1.0}) 'stress
            Plist.Add(New Dpoint With {.X = 50, .Y = 1.0}) 'stress
            Plist.Add(New Dpoint With {.X = 20, .Y = 1.0}) 'stress
            Plist.Add(New Dpoint With {.X = 100, .Y = 0.75}) 'stress
            Plist.Add(New Dpoint With {.X = 200, .Y = 0.7}) 'stress
            Plist.Add(New Dpoint With {.X = 300, .Y = 0.65}) 'stress
            Plist.Add(New Dpoint With {.X = 400, .Y = 0.45}) 'stress
            Plist.Add(New Dpoint With {.X = 500, .Y = 0.3}) 'stress
            Plist.Add(New Dpoint With {.X = 600, .Y = 0.25}) 'stress
            Plist.Add(New Dpoint With {.X = 800, .Y = 0.15}) 'stress
            Plist.Add(New Dpoint With {.X = 900, .Y = 0.08}) 'stress
            Plist.Add(New Dpoint With {.X = 1000, .Y = 0.04}) 'stress
            Plist.Add(New Dpoint With {.X = 1100, .Y = 0.01}) 'stress
            Plist.Add(New Dpoint With {.X = 1200, .Y = 0}) 'stress

            If (Find_VALatX(Plist, Tcelcius, theVal)) Then
                Return theVal
            Else
                Return 0
            End If

        End Function

    End Class

End Module
End Namespace
