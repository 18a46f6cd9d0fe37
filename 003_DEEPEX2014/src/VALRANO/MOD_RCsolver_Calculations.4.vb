' Works out concrete shear capacities for two design codes inside the RCsolver class: IS 456
' stresses for one-way and two-way shear, and AREMA 2021 beam and slab shear stress, minimum
' stirrup area and caps on steel shear. Each public routine takes values in the project's unit
' system (MyI.UnitSystem or MyU), converts copies into the base units its equations use (index 1
' of UnitConvert for IS 456, index 0 for AREMA), and converts the result back before returning.
' Along the way each routine writes its equations and intermediate numbers into the MyXML result
' report.
Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations
    Partial Public Class RCsolver


#Region "Other Code"

        ''' <summary>
        ''' Returns a table stress for a reinforcement ratio using parallel arrays X (ratio) and Y
        ''' (stress). Both arrays must stay the same length and in ascending X order. FcMPA plays no
        ''' part in the result.
        ''' </summary>
        Private Function IS456_TcM40(ByRef AsDividedBd100 As Double, ByRef FcMPA As Double) As Double

            ' Thirteen ratio breakpoints, indices 0 to 12, from 0.15 to 3.
            Dim X(12) As Double
            X(0) = 0.15
            X(1) = 0.25
            X(2) = 0.5
            X(3) = 0.75
            X(4) = 1
            X(5) = 1.25
            X(6) = 1.5
            X(7) = 1.75
            X(8) = 2
            X(9) = 2.25
            X(10) = 2.5
            X(11) = 2.75
            X(12) = 3

            ' Stress values paired index by index with X, rising from 0.3 to 1.01.
            Dim Y(12) As Double
            Y(0) = 0.3
            Y(1) = 0.38
            Y(2) = 0.51
            Y(3) = 0.6
            Y(4) = 0.68
            Y(5) = 0.74
            Y(6) = 0.79
            Y(7) = 0.84
            Y(8) = 0.88
            Y(9) = 0.92
            Y(10) = 0.95
            Y(11) = 0.98
            Y(12) = 1.01

            Dim S As Double
            ' A ratio at or below 0.15, for example 0.1, returns 0.3 without a lookup.
            If AsDividedBd100 <= X(0) Then
                Return Y(0)
            ElseIf AsDividedBd100 >= X(Code_EC2_Finish) Then
                Return Y(Code_EC2_Finish)
            Else
                ' Between the two ends, Find_VALatX receives both tables and the ratio and writes
                ' the result into S, which is returned.
                Find_VALatX(X, Y, AsDividedBd100, S, -1)
                Return S
            End If

        End Function

        ''' <summary>
        ''' Two-way shear stress: 0.25·√fc in MPa, scaled by a factor taken from Bh_ratio, then
        ''' converted to the project's stress units. The result is not multiplied by any area.
        ''' </summary>
        Public Function IS456_TcTwoWay(ByRef fc As Double, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef Bh_ratio As Double)
            Dim BetaFactor As Double

            ' The factor is 0.5 plus the ratio, capped at 1. A ratio of 0.4 gives 0.9, and a ratio
            ' of 0.6 gives 1.1, which is cut to 1.
            BetaFactor = 0.5 + Bh_ratio
            BetaFactor = Math.Min(BetaFactor, 1)

            Dim Tc As Double 'do not multiple by area of column, ignoring that here
            Dim FcMPa As Double
            FcMPa = Return_FcMPA(fc, MyI)
            ' With 25 MPa, Tc = 0.25·5 = 1.25. With a factor of 0.9, Td = 1.125.
            Tc = 0.25 * Math.Sqrt(FcMPa)
            Dim Td As Double = Tc * BetaFactor

            ' UnitConvert is indexed by UnitSystem − 1, so system 2 maps to index 1 and needs no
            ' scaling. Any other system is rescaled by the ratio of the stress factors.
            If MyI.UnitSystem <> 2 Then Td *= UnitConvert(1).fc / UnitConvert(MyI.UnitSystem - 1).fc
            Return Td

        End Function

        ''' <summary>
        ''' One-way shear design stress: a Table 19 value from the tension-steel ratio, optionally
        ''' scaled for slab depth and axial compression, capped by TcMax and multiplied by Fv. The
        ''' result is returned in the units selected by MyU.
        ''' </summary>
        Public Function IS456_2000_vc(ByRef SL As ConcreteSection, ByVal MyU As Integer, ByRef CC As ConcreteCode,
                                      ByVal Nu As Double, ByRef OptionIncludeAxial As Boolean, ByRef MyXML As MyXML_Result, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef TreatAsSlab As Boolean, ByRef OptLookAtBot As Boolean) As Double
            Dim TcMax As Double  'N/mm^2
            Dim Asw As Double 'in^2

            ' Works on a copy so that the caller's section is not changed by ModifyUnits below.
            Dim TempSL As New ConcreteSection(0) 'in mm2, mm
            SL.Copy(TempSL)

            'get Asw
            Dim Ac As Double = TempSL.A
            Dim MinimumConcreteCover As Double 'mm
            Dim DonstrucLeg As Double 'mm
            Dim pw As Double 'ratio
            ' OptLookAtBot picks whether the first top row or the first bottom row of bars sets
            ' the cover, H − C, and the 16·D leg length.
            If OptLookAtBot = False Then
                MinimumConcreteCover = TempSL.H - TempSL.RStop(0).C
                DonstrucLeg = 16 * TempSL.RStop(0).R.D
            Else
                MinimumConcreteCover = TempSL.H - TempSL.RSbot(0).C
                DonstrucLeg = 16 * TempSL.RSbot(0).R.D
            End If
            ' pw comes from the original SL, not from the copy.
            pw = SL.Return_ACI_pw(MinimumConcreteCover)
            ' Asw and Av are found before any unit change to the copy.
            Asw = Return_Asw(TempSL, Nothing, MyI, MyXML)

            'get area in shear
            Dim Av As Double
            ' Av is the concrete area in shear and becomes the divisor of the steel ratio below.
            Av = ACI_ReturnConcreteShearArea(TempSL, True, MyXML, OptLookAtBot, MyI)

            Dim Unit_Multi As UnitConversion
            ' Unit_Multi is only assigned here, so the back-conversion at the end must stay under
            ' the same MyU <> 2 test.
            If MyU <> 2 Then
                Unit_Multi = DetermineUnitConvertor(UnitConvert(MyU - 1), UnitConvert(1))
                TempSL.ModifyUnits(Unit_Multi, False) 'actually already in mm2 and mm
                Nu = Nu * Unit_Multi.F
                Ac = Ac * Unit_Multi.A
            End If

            ' Fv is applied only once, at the final capped value.
            Dim Fv As Double = CC.Fv
            Dim Fy As Double = TempSL.Fy
            MyXML.Add_SimpleEqual(GREEK_PHI, "v", Math.Round(Fv, 3), "")

            'get Tc table 19 calculation from rebar in tension'
            Dim PiObject As New MODprojectInfo.ProjectInformation()
            ' The axial adjustment below is evaluated with a fresh metric project setup, not with
            ' the caller's MyI.
            ResetProjectInfo(PiObject, 2) 'v2 metric
            Dim TotalLongtBar As Double
            TotalLongtBar = TempSL.ReturnTotalLongBarArea()
            Dim AsDivbd100 As Double
            ' Total longitudinal bar area divided by the shear area Av. The Table 19 lookup takes
            ' this value as it is.
            AsDivbd100 = TotalLongtBar / Av
            Dim TcTable19_MPA As Double
            TcTable19_MPA = IS456_TcTable19_MPA(AsDivbd100, TempSL.Fc)
            MyXML.Add_SimpleEqual(GREEK_TAU, "c", Math.Round(TcTable19_MPA, 3), "MPa from Table 19")

            'add slab adjustment factor if needed
            If TreatAsSlab = True Then
                MyXML.Add_SimpleText("Slab section adjust tc for slab thickness")

                Dim SlabDepth As Double 'mm
                SlabDepth = TempSL.H * 10
                Dim SlabFactor As Double
                SlabFactor = IS456_SlabShearKc(SlabDepth)
                MyXML.Add_SimpleEqual("K", "c", Math.Round(SlabFactor, 3), " factor")

                TcTable19_MPA *= SlabFactor
                MyXML.Add_TwoParameterMultiply(GREEK_TAU, "c", "K", "c", GREEK_TAU, "c", Math.Round(TcTable19_MPA, 3), "MPa")
            End If

            ' Axial compression only raises the stress when the option is on and Nu is positive.
            ' Zero or negative Nu leaves the value unchanged.
            If OptionIncludeAxial Then
                If Nu > 0 Then
                    Dim AxialDeltaAdjustment As Double
                    AxialDeltaAdjustment = IS456_ShearIncreaseAxial(Nu, Ac, TempSL.Fc, PiObject)
                    MyXML.Add_SimpleEqual(GREEK_DELTA, "", Math.Round(AxialDeltaAdjustment, 3), " adjustment to shear strenth for axial compression 40.2.2")
                    TcTable19_MPA *= AxialDeltaAdjustment
                    MyXML.Add_TwoParameterMultiply(GREEK_TAU, "c", GREEK_DELTA, "", GREEK_TAU, "c", Math.Round(TcTable19_MPA, 3), "MPa")
                End If
            End If

            ' The function name holds the running value until the cap and Fv are applied.
            IS456_2000_vc = TcTable19_MPA

            'per 45.3.3, can not exceed
            TcMax = IS456_TcMaxMPa(TempSL.Fc)
            MyXML.Add_SimpleEqual(GREEK_TAU, "c.max", Math.Round(TcMax, 3), " MPa max. shear stress from Table 20")

            ' Cap, then reduce. For example, 0.682 against a 3.1 cap stays 0.682, and × 0.85 gives
            ' about 0.58 MPa.
            IS456_2000_vc = Math.Min(IS456_2000_vc, TcMax) * Fv

            ' Returns the stress to the MyU units by dividing by the same stress factor used for
            ' the inputs.
            If MyU <> 2 Then
                IS456_2000_vc = IS456_2000_vc * (1 / Unit_Multi.fc)
            End If

        End Function

        ''' <summary>
        ''' AREMA 2021 concrete shear stress, worked in psi. Beams use Eq. 2-46 without axial load
        ''' or Eq. 2-47 with it, and slabs use Eq. 2-49. The value is capped, floored at zero and
        ''' returned in project units.
        ''' </summary>
        Public Function AREMA_2021_Shear_stress_vc(ByRef fc As Double, ByRef MyXML As MyXML_Result,
                                                                             ByRef Av As Double,
                                                                             ByRef Avmin As Double,
                                                                             ByRef Nu As Double,
                                                                             ByRef Ag As Double, 'area of the gross concrete and steel in  compression in^2
                                                                             ByRef pw As Double, 'rebar ratio in dim less 
                                                                              ByRef d As Double, 'effective depth of concrete in inches
                                                                              ByRef MyI As MODprojectInfo.ProjectInformation,
                                                                              ByRef Mu As Double,
                                                                              ByVal Vu1 As Double, ByVal TreatAsSlab As Boolean) As Double

            ' Locals copy the ByRef inputs so that converting and scaling them does not change the
            ' caller's values.
            Dim f As Double = fc
            Dim N As Double = Nu
            Dim Vc As Double
            Dim Ag1 As Double = Ag
            Dim d1 As Double = d
            Dim Mu1 As Double = Mu

            ' For unit systems above 1, the inputs are converted to the base system at index 0
            ' before the equations run.
            If MyI.UnitSystem > 1 Then
                'now, adjust units
                f *= UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(0).fc
                N *= UnitConvert(MyI.UnitSystem - 1).F / UnitConvert(0).F
                Vu1 *= UnitConvert(MyI.UnitSystem - 1).F / UnitConvert(0).F
                Ag1 *= UnitConvert(MyI.UnitSystem - 1).A / UnitConvert(0).A
                d1 *= UnitConvert(MyI.UnitSystem - 1).D / UnitConvert(0).D
                Mu1 *= UnitConvert(MyI.UnitSystem - 1).M / UnitConvert(0).M
            End If

            ' Everything is scaled by 1000 so that f is in psi, as the comment marks. N, Mu1 and
            ' Vu1 are scaled alike so the ratios stay consistent.
            N *= 1000
            f *= 1000 'psi
            Mu1 *= 1000
            Vu1 = Vu1 * 1000

            MyXML.Add_SimpleEqual("converted f", "c", Math.Round(f, 2), " psi")

            Dim Less_Of_Two As Double
            ' The smaller of N/(6·Ag) and 0.05·f. Only the first term is shown in the report line.
            Less_Of_Two = Math.Min(N / (6 * Ag1), 0.05 * f) 'get the less of the two
            MyXML.Add_TwoParameterFraction("f", "vc.2", "N", "u", "6 A", "g", Math.Round(N / (6 * Ag1), 2), "psi, smaller equal to 0.05 fc")

            Dim ShearLimit As Double
            ' Beams choose between the equations by whether N is exactly zero.
            If TreatAsSlab = False Then 'for beams
                If N = 0 Then
                    ShearLimit = 3.5 * Math.Sqrt(f)
                    MyXML.Add_TwoParameterLastParenthesesPower(" v", "c.max", "3.5", "", "f", "c", "0.5", Math.Round(ShearLimit, 2), " psi (Sec. 2.35.2)")

                    Dim r As Double = 1
                    ' r = |Vu·d / (12·Mu)|, capped at 1. When Mu is zero, r stays 1, which avoids
                    ' dividing by zero.
                    If Mu <> 0 Then
                        r = Math.Abs(((Vu1 * d1) / (Mu1 * 12)))
                        r = System.Math.Min(r, 1)
                        MyXML.Add_FractionTwoByOne("r", "1", "V", "u", "", "d", "", "", "M", "u", "", Math.Round(r, 3), " but smaller than one")
                    End If

                    ' With f = 4000 psi (√f ≈ 63.25), pw = 0.01 and r = 1: Vc = 120.2 + 25 = 145.2
                    ' psi, under the 3.5√f cap of 221.4.
                    Vc = 1.9 * Math.Sqrt(f) + 2500 * pw * r
                    MyXML.Add_ThreeParameterMerge("v", "c", "1.9 f", "c", "0.5", "+", "", "2500 p", "w", "", "", "r", "1", "", "", Math.Round(Vc, 2), " psi (Eq. 2-46)")
                Else
                    ShearLimit = 4 * Math.Sqrt(f)
                    MyXML.Add_TwoParameterLastParenthesesPower(" v", "c.max", "4", "", "f", "c", "0.5", Math.Round(ShearLimit, 2), " psi (Sec. 2.35.2)")
                    ' With N = 100000 and Ag1 = 200, N/Ag1 is 500, so Vc = 2·1.25·63.25 ≈ 158.1
                    ' psi. A tensile (negative) N lowers Vc.
                    Vc = 2 * (1 + 0.0005 * N / Ag1) * Math.Sqrt(f)
                    MyXML.Add_TwoParameterLastParenthesesPower(" v", "c", "2 (1 + Nu/Ag)", "", "f", "c", "0.5", Math.Round(Vc, 2), " psi (Eq. 2-47)")
                End If
            Else
                'if a slab
                ShearLimit = 4 * Math.Sqrt(f)
                MyXML.Add_TwoParameterLastParenthesesPower(" v", "c.max", "4", "", "f", "c", "0.5", Math.Round(ShearLimit, 2), " psi (Sec. .e for slabs)")

                ' Slabs compute r the same way but write an explicit line to the report when Mu is
                ' zero.
                Dim r As Double = 1
                If Mu <> 0 Then
                    r = Math.Abs(((Vu1 * d1) / (Mu1 * 12)))
                    r = System.Math.Min(r, 1)
                    MyXML.Add_FractionTwoByOne("r", "1", "V", "u", "", "d", "", "", "M", "u", "", Math.Round(r, 3), " but smaller than one")
                Else
                    MyXML.Add_SimpleEqual("r", "1", "1", " set to 1 because moment is zero")
                End If

                ' With f = 4000, pw = 0.01 and r = 1: 135.3 + 46 = 181.3 psi, under the 4√f cap of
                ' 253 psi.
                Vc = 2.14 * Math.Sqrt(f) + 4600 * pw * Math.Abs(r)
                MyXML.Add_ThreeParameterMerge("v", "c", "2.14 f", "c", "0.5", "+", "", "4600 p", "w", "", "", "r", "1", "", "", Math.Round(Vc, 2), " psi (Eq. 2-49)")
            End If

            'check max bounds, but if not a zero
            Vc = Math.Min(Vc, ShearLimit)
            ' Vc is the lesser of the equation value and ShearLimit.
            MyXML.Add_TwoParameterMinComma("v", "c", "v", "vc", "v", "vc.max", Math.Round(Vc, 2), " psi")

            ' Undoes the ×1000 scaling. The floor at zero stops a tension-reduced Eq. 2-47 value
            ' from going negative.
            Vc *= 0.001
            Vc = Math.Max(Vc, 0)

            ' Runs for every unit system. For system 1 both factors come from index 0, so the
            ' ratio is 1.
            Vc *= UnitConvert(0).fc / UnitConvert(MyI.UnitSystem - 1).fc
            MyXML.Add_SimpleEqual("Thus f", "vc", Math.Round(Vc, MyI.RoundF), MyI.UnitFy)

            AREMA_2021_Shear_stress_vc = Vc

        End Function

        ''' <summary>
        ''' Minimum shear steel area 50·bw·s/fy, with fy capped at 60 ksi and an optional spiral
        ''' floor. It is computed in inches and psi and returned in project units. Avc, CC and d
        ''' play no part in the result.
        ''' </summary>
        Public Function AREMA_AvMin_2021_Prestressed(ByRef fc As Double, ByRef MyXML As MyXML_Result,
                                                                             ByRef Avc As Double, ByRef CC As ConcreteCode, ByRef Sv As Double, ByRef fy As Double, ByRef d As Double, ByRef bw As Double, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef IsSpiral As Double) As Double

            ' Converted copies protect the caller's ByRef arguments.
            Dim f1 As Double = fc
            Dim S As Double = Sv

            'call unit conversion first
            Dim fy1 As Double = fy
            Dim bw1 As Double = bw
            Dim English1 As Double
            ' fy is converted with the stress factor, and bw and s with the length factor.
            If MyI.UnitSystem > 1 Then
                f1 *= UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(0).fc
                fy1 *= UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(0).fc
                bw1 *= UnitConvert(MyI.UnitSystem - 1).D / UnitConvert(0).D
                S *= UnitConvert(MyI.UnitSystem - 1).D / UnitConvert(0).D
            End If

            MyXML.Add_SimpleText("AREMA 2021 min shear area calculations, english units, Sec. 17.21.3.2")

            f1 = f1 * 1000 'psi
            fy1 = fy1 * 1000 'psi

            ' Any yield above 60000 psi is limited to 60000 for this check.
            If fy1 > 60000 Then
                fy1 = 60000 'psi
                MyXML.Add_SimpleEqual("f", "sy", "60", "ksi max value per 17.21.3.4 for shear")
            End If

            MyXML.Add_SimpleEqual("converted f", "c", Math.Round(f1, 2), " psi")

            English1 = System.Math.Sqrt(f1)

            MyXML.Add_TwoParameterLastParenthesesPower("Value of f", "vc1", "", "", "f", "c", "0.5", Math.Round(English1, 1), " psi")
            Dim Avmin As Double 'in2
            ' bw = 12 in, s = 10 in and fy = 60000 psi give 50·12·10/60000 = 0.1 in².
            Avmin = 50 * bw1 * S / fy1

            MyXML.Add_FractionTwoByOne("A", "v.min", "50 s", "", "", "b", "w", "", "f", "sy", "", Math.Round(Avmin, 3), "in2 EQ. 17-36")
            Dim Avmin1 As Double = Avmin
            ' Any nonzero IsSpiral raises the area to at least 0.1104 in², so 0.1 becomes 0.1104.
            If IsSpiral <> 0 Then
                Dim AsMin As Double = 0.11044661672776616 '(3/8 inch bar)
                MyXML.Add_SimpleEqual("A", "v.min.spiral", Math.Round(AsMin, 3), " min 3/8 inch bar for spiral")
                Avmin1 = System.Math.Max(Avmin1, AsMin)
            End If

            ' Converts back only for systems above 1. In system 1 the value is already in the base
            ' units.
            If MyI.UnitSystem > 1 Then
                Avmin1 *= UnitConvert(0).A / UnitConvert(MyI.UnitSystem - 1).A
                MyXML.Add_SimpleEqual("A", "v.min", Math.Round(Avmin1, MyI.RoundA + 1), MyI.UnitA)
            End If

            AREMA_AvMin_2021_Prestressed = Avmin1

        End Function

        ''' <summary>
        ''' Matches the prestressed version except that it uses 60 in place of 50 and has no cap on
        ''' fy.
        ''' </summary>
        Public Function AREMA_AvMin_2021(ByRef fc As Double, ByRef MyXML As MyXML_Result,
                                                                             ByRef Avc As Double, ByRef CC As ConcreteCode, ByRef Sv As Double, ByRef fy As Double, ByRef d As Double, ByRef bw As Double, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef IsSpiral As Double) As Double

            Dim f1 As Double = fc
            Dim S As Double = Sv

            'call unit conversion first
            Dim fy1 As Double = fy
            Dim bw1 As Double = bw
            Dim English1 As Double
            If MyI.UnitSystem > 1 Then
                f1 *= UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(0).fc
                fy1 *= UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(0).fc
                bw1 *= UnitConvert(MyI.UnitSystem - 1).D / UnitConvert(0).D
                S *= UnitConvert(MyI.UnitSystem - 1).D / UnitConvert(0).D
            End If

            MyXML.Add_SimpleText("AREMA 2021 min shear area calculations, english units, Sec. 2.10.1 ")

            f1 = f1 * 1000 'psi
            fy1 = fy1 * 1000 'psi

            MyXML.Add_SimpleEqual("converted f", "c", Math.Round(f1, 2), " psi")

            English1 = System.Math.Sqrt(f1)

            MyXML.Add_TwoParameterLastParenthesesPower("Value of f", "vc1", "", "", "f", "c", "0.5", Math.Round(English1, 1), " psi")
            Dim Avmin As Double 'in2
            ' bw = 12 in, s = 10 in and fy = 60000 psi give 0.12 in², which is above the 0.1104
            ' spiral floor.
            Avmin = 60 * bw1 * S / fy1

            MyXML.Add_FractionTwoByOne("A", "v.min", "60 s", "", "", "b", "w", "", "f", "yt", "", Math.Round(Avmin, 3), "in2 EQ. 2=6")
            Dim Avmin1 As Double = Avmin
            ' Any nonzero IsSpiral applies the same floor as the prestressed version.
            If IsSpiral <> 0 Then
                Dim AsMin As Double = 0.11044661672776616 '(3/8 inch bar)
                MyXML.Add_SimpleEqual("A", "v.min.spiral", Math.Round(AsMin, 3), " min 3/8 inch bar for spiral")
                Avmin1 = System.Math.Max(Avmin1, AsMin)
            End If

            ' Returns to project units, as in the prestressed version.
            If MyI.UnitSystem > 1 Then
                Avmin1 *= UnitConvert(0).A / UnitConvert(MyI.UnitSystem - 1).A
                MyXML.Add_SimpleEqual("A", "v.min", Math.Round(Avmin1, MyI.RoundA + 1), MyI.UnitA)
            End If

            AREMA_AvMin_2021 = Avmin1

        End Function

        ''' <summary>
        ''' Upper limit on steel shear: 8·fVc/PHI, in the same units as fVc. For example, fVc = 40
        ''' and PHI = 0.85 give about 376.5.
        ''' </summary>
        Public Function AREMA_2021_MaxShearReinforcementStrength(ByRef fVc As Double, ByRef PHI As Double,
                                                                 ByRef MyXML As MyXML_Result, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            ' A PHI of zero gives an infinite Double rather than an exception.
            AREMA_2021_MaxShearReinforcementStrength = 8 * fVc / PHI
            MyXML.Add_TwoParameterFractionExtended("Max. permitted shear strengh On steel V", "s.max", "8 " & GREEK_PHI & " V", "c", "", GREEK_PHI, "", "", Math.Round(AREMA_2021_MaxShearReinforcementStrength, MyI.RoundF), MyI.UnitF & " Sec. 2.35.3.e")
        End Function
        ''' <summary>
        ''' Parallel-bar limit of 3·fVc/PHI. The same fVc = 40 and PHI = 0.85 give about 141.2.
        ''' </summary>
        Public Function AREMA_2021_MaxShearReinforcementStrengthParallelBars(ByRef fVc As Double, ByRef PHI As Double,
                                                                 ByRef MyXML As MyXML_Result, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            AREMA_2021_MaxShearReinforcementStrengthParallelBars = 3 * fVc / PHI
            MyXML.Add_TwoParameterFractionExtended("Max. permitted shear strengh On steel V", "s.max", "3 " & GREEK_PHI & " V", "c", "", GREEK_PHI, "", "", Math.Round(AREMA_2021_MaxShearReinforcementStrengthParallelBars, MyI.RoundF), MyI.UnitF & " Eq. 2.52")
        End Function
#End Region
    End Class
End Module
End Namespace
