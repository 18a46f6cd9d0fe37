' Computes steel member capacities under two design codes and logs each step to an XML calculation
' report (MyXML_Result) as it goes. The AS4100 part has three functions: one builds the member
' compression capacity about one axis from slenderness and the alpha_b constant, one returns
' alpha_b, and one returns the moment modification alpha_s from the elastic buckling moment.
' BS5950_Analyze runs a fixed sequence: section classification, shear capacity, reduction of yield
' strength for shear, bending and axial capacities, then combined checks. It writes its results
' into the Beam_Check fields and appends a text summary to MyResult. Classification and the
' shear-reduced FyPhi must come before the capacity steps, because the later steps depend on both.
Imports MathNet.Numerics

Imports DEEPEX2014.Mod_Math

Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator

    Partial Public Class SteelBeamCalculator

        ''' <summary>
        ''' Returns alpha_c times Ns, where Ns is the section capacity supplied by the caller. kf
        ''' comes from the effective-to-gross area ratio. kf and the yield stress in MPa scale the
        ''' modified slenderness. That slenderness gives alpha_a, and with alpha_b it gives the
        ''' slenderness lambda. Lambda gives eta and xi, and these give alpha_c, which is capped at
        ''' 1. MyAxis only labels the report lines.
        ''' </summary>
        Public Function AS4100_Nc_Axis(ByRef Ns As Double, ByRef Le As Double, ByRef r As Double, ByRef Fy As Double,
                                       ByRef MyCalc As Mod_XmlResults.MyXML_Result, ByRef MyAxis As String,
                                       ByRef MyI As ProjectInformation, ByRef MyS As SteelBeam,
                                       ByRef Lamda_Section As Double, ByRef Lamda_Section_SY As Double) As Double
            Dim As_Slenderness As Double
            Dim lamdan As Double
            Dim ay As Double, Ab As Double
            Dim Nc As Double
            Dim FyMPA As Double

            FyMPA = Fy
            ' For UnitSystem 2 the ratio UnitConvert(1).fc / UnitConvert(UnitSystem-1).fc would be
            ' 1, so skipping it leaves Fy unchanged. Every other unit system is scaled into MPa
            ' for the 250 and 700 MPa comparisons below.
            If MyI.UnitSystem = 2 Then
            Else
                FyMPA = FyMPA * UnitConvert(1).fc / UnitConvert(MyI.UnitSystem - 1).fc
            End If

            'Find effective Section Area

            Dim A_effective As Double
            ' The effective area depends on both section slenderness values. A fully effective
            ' section gives A_effective equal to MyS.A.
            A_effective = AS4100_Return_Effective_Section_Area(MyS, Lamda_Section, Lamda_Section_SY, MyI)
            ' kf is 1 for a fully effective section and below 1 otherwise. It feeds both the
            ' slenderness term below and the curve choice in AS4100_ReturnAb.
            As_Slenderness = A_effective / MyS.A

            'AS4100_Section_Stress_Capacity

            MyCalc.Add_SimpleEqual("k", "f", Math.Round(As_Slenderness, 1), " section 6.2.2")

            'Member Compression Capacity
            lamdan = Le * MyI.ConvLD / r * Math.Sqrt(As_Slenderness) * Math.Sqrt(FyMPA / 250)
            ' The slenderness computed just above converts Le to length units with ConvLD before
            ' dividing by r. For example, Le*ConvLD/r = 100 with kf = 1 and Fy = 250 MPa gives
            ' lamdan = 100.
            MyCalc.Add_ThreeParameterMerge(Mod_Math.GREEK_Lamda, "n." + MyAxis, "(Le." + MyAxis + "/r." + MyAxis + ")", "", "", "", "", "k", "f", "0.5", "", "Fy.MPA/250", "", "0.5", "", Math.Round(lamdan, 3), " section 6.2.2")

            ' With lamdan = 100: numerator 2100*86.5 = 181650, denominator 10000 - 1530 + 2050 =
            ' 10520, so alpha_a is about 17.27.
            ay = 2100 * (lamdan - 13.5) / (lamdan ^ 2 - 15.3 * lamdan + 2050)
            MyCalc.Add_FractionTwoByTwo(Mod_Math.GREEK_ALPHA, "a." + MyAxis, "2100 (" + Mod_Math.GREEK_Lamda, "n." + MyAxis, "", "-13.5)", "", "", "", Mod_Math.GREEK_Lamda, "n." + MyAxis, "2", "+2050 - 15.3 " + Mod_Math.GREEK_Lamda, "n." + MyAxis, Math.Round(ay, 3), " section 6.2.2")


            ' kf is passed as the first numeric argument, so partly effective sections (kf below
            ' 1) take the second set of alpha_b values.
            Ab = AS4100_ReturnAb(MyS, As_Slenderness, MyI, FyMPA)
            MyCalc.Add_SimpleEqual(Mod_Math.GREEK_ALPHA, "b." + MyAxis, Math.Round(Ab, 3), " from table 6.3.3.A or 6.3.3.B")

            Dim Lamda_Zero As Double
            ' With alpha_a 17.27 and alpha_b 0.5, lambda = 100 + 8.63 = 108.63.
            Lamda_Zero = lamdan + ay * Ab
            MyCalc.Add_ThreeParameterMerge(Mod_Math.GREEK_Lamda, MyAxis, Mod_Math.GREEK_Lamda, "n." + MyAxis, "", "+", "", Mod_Math.GREEK_ALPHA, "a." + MyAxis, "", "", Mod_Math.GREEK_ALPHA,
                         "b." + MyAxis, "", "", Math.Round(Lamda_Zero, 3), " 6.2.2")

            ' eta = 0.00326*(108.63 - 13.5), about 0.310. It turns negative when lambda is below
            ' 13.5.
            Dim az As Double = 0.00326 * (Lamda_Zero - 13.5)
            MyCalc.Add_TwoParameterSubtract("n", MyAxis, "0.00326 (" + Mod_Math.GREEK_Lamda, MyAxis, "13.5)", "", Math.Round(az, 7), " ")

            'Buckling Reduction
            Dim ax As Double = (((lamdan + ay * Ab) / 90) ^ 2 + 1 + az) / (2 * ((lamdan + ay * Ab) / 90) ^ 2)
            ' xi is computed just above from lambda rebuilt inline. With lambda/90 = 1.207,
            ' squared 1.457: (1.457 + 1 + 0.310)/(2*1.457) is about 0.950.
            MyCalc.Add_FractionTwoByTwo("x", MyAxis, "(" + Mod_Math.GREEK_Lamda + "." + MyAxis + "/90)", "", "2", "+ 1 + n", "", "", "2", "", "", "(" + Mod_Math.GREEK_Lamda + "." + MyAxis + "/90)", "", "2", Math.Round(ax, 3), " ")


            Dim beta As Double
            ' xi*lambda = 103.2, so 90/103.2 = 0.872, squared 0.761. Then 1 - sqrt(0.239) = 0.511,
            ' and 0.950*0.511 gives alpha_c of about 0.485.
            beta = ax * (1.0 - Math.Sqrt(1 - (90 / (ax * (lamdan + ay * Ab))) ^ 2))
            MyCalc.Add_SimpleEqual(Mod_Math.GREEK_ALPHA, "c." + MyAxis, "x." + MyAxis + " (1 - [(1 - (90 / (x." + MyAxis + " " + Mod_Math.GREEK_Lamda + "." + MyAxis + ")) ^ 2]^0.5)",
                                    Math.Round(beta, 3) & " reduction factor")

            ' The report line for the capped value rounds to one decimal, while the returned
            ' capacity uses the unrounded factor.
            beta = Math.Min(beta, 1)
            MyCalc.Add_TwoParameterMinComma(Mod_Math.GREEK_ALPHA, "c." + MyAxis, Mod_Math.GREEK_ALPHA, "c." + MyAxis, "1", "", Math.Round(beta, 1), " not permitted greater than 1")

            ' Continuing the example, Ns = 1000 gives Nc of about 485.
            Nc = beta * Ns
            MyCalc.Add_TwoParameterMultiply(Mod_Math.GREEK_PHI + "N", "c." + MyAxis, Mod_Math.GREEK_ALPHA, "c." + MyAxis, Mod_Math.GREEK_PHI + "N", "s", Math.Round(Nc, MyI.RoundF), MyI.UnitF)

            Return Nc
        End Function
        ''' <summary>
        ''' Selects alpha_b from section Type (0 I, 1 pipe, 2 tube, 3 channel, 7 angle), the welded
        ''' and cold-formed flags, FyMPA and flange thickness tf. kf at 1 or above uses the first
        ''' Select; anything lower uses the second. There, channels, angles and other types fall to
        ''' Case Else and return 1.
        ''' </summary>
        Public Function AS4100_ReturnAb(ByRef S As SteelBeam,
                                         ByRef kf As Double,
                                         ByRef MyI As ProjectInformation,
                                         ByRef FyMPA As Double) As Double

            'in AS4100 section 6.3.3, table 6.3.3.A and B
            'Ab = 0.5 is used for columns like I and tubular sections. Ab=0 or -0.5 is used for doubly or single symmetrical built up columns
            'the st is greater of tf or tw.

            Dim Thick As Double
            Thick = 62 / 39.37 'tst greater than 62 mm is considered thick.  Old Thick = 1.574803149606299
            ' For unit systems above 1, the 62/39.37 limit is replaced by 0.04 scaled by ConvLD,
            ' so tf must be in the same length unit as ConvLD produces.
            If MyI.UnitSystem > 1 Then
                Thick = MyI.ConvLD * 0.04
            End If

            If kf >= 1 Then
                'Curve a
                Select Case S.Type
                    Case 2  'tube
                        If S.IsWelded Then
                            ' Welded tubes at 700 MPa or more take -0.5; lower grades take 0.
                            If FyMPA >= 700 Then
                                Return -0.5
                            Else
                                Return 0.0
                            End If
                        Else
                            ' Hot-finished tubes (neither welded nor cold-formed) take -1, the
                            ' lowest value returned anywhere here.
                            If S.IsColdFormed Then
                                Return -0.5
                            Else
                                Return -1
                            End If

                        End If

                    Case 1  'Pipe
                        If S.IsColdFormed Then
                            Return -0.5
                        Else
                            Return -1
                        End If


                    Case 0  'I
                        If S.IsWelded Then
                            If FyMPA >= 700 Then
                                Return -0.5
                            Else
                                ' In this branch S.tf is compared with the thickness limit, as
                                ' in the kf below 1 branch.
                                If S.tf > Thick Then
                                    Return 1
                                Else
                                    Return 0.5
                                End If
                            End If
                        Else
                            If S.tf > Thick Then
                                Return 1.0
                            Else
                                Return 0.0
                            End If
                        End If

                    Case 3 'channel
                        Return 0.5

                    Case 7 '1 Angle
                        ' Angles return 0 whatever the welded, cold-formed or thickness flags are.
                        Return 0 '0.5 or 0 and -0.5 based on two curves.  This value considers the built up section
                    Case Else
                        Return 0.5 'Others
                End Select
            Else
                'Curve b
                Select Case S.Type
                    ' Pipes below full effectiveness return -0.5 even when hot-finished, unlike
                    ' the fully effective branch.
                    Case 1
                        Return -0.5
                    Case 2
                        If S.IsWelded Then 'RHS
                            Return 0

                        Else
                            Return -0.5
                        End If

                    Case 0 'I Section
                        'tf greater than 62 is thick(Kg = 1)
                        If S.IsWelded Then
                            If S.tf <= Thick Then
                                Return 0.5
                            Else
                                Return 1 'CurveC
                            End If

                        Else
                            'Not welded I section
                            If S.IsColdFormed Then
                                Return 1 'curve c
                            Else
                                If S.tf <= Thick Then
                                    Return 0 'curve a
                                Else
                                    Return 1 'curve c
                                End If
                            End If
                        End If

                    Case Else
                        Return 1
                End Select
            End If
        End Function
        ''' <summary>
        ''' Returns alpha_s = 0.6[sqrt((Ms/Moa)^2 + 3) - Ms/Moa], capped at 1. Moa is the elastic
        ''' buckling moment from the effective length, Iyy, J and the warping constant. For example,
        ''' Ms/Moa = 1 gives 0.6*(2 - 1) = 0.6. Ms/Moa near 0 gives 0.6*sqrt(3), about 1.04, which
        ''' the cap cuts to 1.
        ''' </summary>
        Public Function AS4100_alpha_s(ByRef s As SteelBeam,
                                       ByRef B As Beam_Check,
                                       ByRef MyI As ProjectInformation,
                                       ByRef Ms As Double,
                                       ByRef MyXML As MyXML_Result,
                                       Optional Leff As Double = -1) As Double  'beta Factor near equation 4.3.1.4 page 65
            'Leff must be in length unit
            'first calculate effective length between the brases
            Dim L As Double
            Dim Gj As Double
            ' Without Leff, the length is the smaller of Kx*Lx and the braced length Lb, converted
            ' by ConvLD. A positive Leff replaces it entirely.
            L = Math.Min(B.Kx * B.Lx, B.Lb) * MyI.ConvLD
            If Leff > 0 Then L = Leff * MyI.ConvLD 'in length unit

            'Determine the constant
            Dim G As Double
            Dim E As Double
            Dim Cw As Double
            Dim M1 As Double
            Dim M2 As Double
            Dim Moa As Double
            Dim alpha_s As Double

            ' G is taken as E/2.6, so E 200000 gives 76923. The report line shows G before the
            ' ConvFY scaling that follows it.
            G = s.E / 2.6
            MyXML.Add_FractionSimple("G", "", "", "E", "", "", "", "2(1 + v)", "", "", "", Math.Round(G, MyI.RoundF), MyI.UnitFy)

            G = G * MyI.ConvFY

            Cw = s.Cw
            ' Angles and RHS have Cw set to 0, so M2 becomes 0 and Moa reduces to sqrt(M1*G*J).
            If s.Type = Enums.SectionTypes.angle Then
                MyXML.Add_SimpleEqual("I", "w", "0", " for buckling equation of angle section")
                Cw = 0.0
            End If
            If s.Type = Enums.SectionTypes.RHS Then
                Cw = 0.0
                MyXML.Add_SimpleEqual("I", "w", "0", " for buckling equation of HS section")
            End If
            MyXML.Add_SimpleEqual("M", "s", Math.Round(Ms, MyI.RoundM), MyI.UnitM + " initial axis bending capacity")

            ' E is scaled by ConvFY to match the scaled G, so M1 and M2 share one unit system.
            M1 = Math.PI ^ 2 * s.E * MyI.ConvFY * s.Iyy / L ^ 2
            MyXML.Add_FractionTwoByOne("m", "1", Mod_Math.GREEK_PI, "", "2", "E I", "yy", "", "L", "e", "2", Math.Round(M1, 4), " intermediate calc. parameter")

            M2 = Math.PI ^ 2 * s.E * MyI.ConvFY * Cw / L ^ 2
            MyXML.Add_FractionTwoByOne("m", "2", Mod_Math.GREEK_PI, "", "2", "E I", "w", "", "L", "e", "2", Math.Round(M2, 4), " intermediate calc. parameter")

            ' Dividing by ConvLD brings Moa back to the moment unit of Ms before the ratio Ms/Moa
            ' is formed.
            Moa = Math.Sqrt(M1 * (G * s.J + M2)) / MyI.ConvLD
            MyXML.Add_SimpleEqual("M", "oa", "[m1 (G J + m2)]^0.5 = " & Math.Round(Moa, MyI.RoundM), MyI.UnitM & " Eq. 5.6.1.1(3)")

            alpha_s = 0.6 * (Math.Sqrt((Ms / Moa) ^ 2 + 3) - (Ms / Moa))
            MyXML.Add_SimpleEqual(Mod_Math.GREEK_ALPHA, "s", "0.6 [ [(Ms/Moa)^2 +3]^0.5 - Ms/Moa] = " & Math.Round(alpha_s, 3), " Eq. 5.6.1.1(2)")
            ' The report line shows the uncapped value, while the capped one is returned.
            alpha_s = Math.Min(alpha_s, 1)

            Return alpha_s
        End Function
        ''' <summary>
        ''' Runs the BS5950 check and stores the results in B: StressCheckV, VcapXX, VcapYY, MaX,
        ''' MaY, Pa and StressCheck. It also appends readable lines to MyResult. Section class
        ''' decides the path. Class 4 only writes a message and leaves B untouched. Classes up to 2
        ''' under P at or below 0 return early from the tension check. Everything else goes through
        ''' the buckling checks.
        ''' </summary>
        Private Sub BS5950_Analyze(ByRef S As SteelBeam,
                                   ByRef B As Beam_Check,
                                   ByRef L As BeamLoad,
                                   ByRef MyI As ProjectInformation,
                                   ByRef C As Steel_Code,
                                   ByRef MyCalc As MyXML_Result,
                                   ByRef MyResult As String,
                                   ByRef IsWelded As Boolean,
                                   ByRef IsColdFormed As Boolean)
            Dim Fy As Double
            Dim Fyf As Double
            Dim FyPhi As Double
            Dim c_section As Integer
            Dim c_web As Integer
            Dim c_flange As Integer

            Dim G As Double

            Dim Mox As Double
            Dim Moy As Double
            Dim P As Double
            Dim Vx As Double
            Dim Vy As Double

            Dim Avx As Double
            Dim Avy As Double

            Dim VplRD_x As Double
            Dim VplRD_y As Double

            Dim V_ratio_x As Double
            Dim V_ratio_y As Double

            Dim KV As Double
            Dim MVRD As Double

            Dim M_under_shear As Double

            Dim Zxx As Double
            Dim Zyy As Double

            Dim Mbxx As Double
            Dim Mbyy As Double

            Dim Capacity_Mo As Double   'This will be calculated based on each design
            Dim Capacity_Mx As Double
            Dim Capacity_My As Double

            Dim MaX As Double
            Dim MaY As Double
            Dim MaX_2 As Double
            Dim MaY_2 As Double

            Dim Stresscheck_1 As Double
            Dim Stresscheck_2 As Double


            Dim Pc As Double
            Dim Pcx As Double
            Dim Pcy As Double
            Dim CApacity_Pa As Double
            Dim Pa_2 As Double
            Dim SectionArea As Double
            Dim Mub_xx As Double
            Dim Mub_yy As Double

            Dim OutOfPlaneBucklingCoefficient As Double

            Dim Stress_1 As Double
            Dim Stress_2 As Double


            'Plane elements that possess identical values of Fy may be grouped together

            Fy = S.Fy 'Based on flange in element 4.3 from BS5950.1-2000

            Fyf = S.Fy
            FyPhi = S.Fy

            ' G uses Poisson's ratio 0.3, so E = 205000 gives G of about 78846. It is only
            ' reported, not used later in this method.
            G = S.E / (2 * (1 + 0.3))
            MyResult = MyResult & "Steel section examine according to BS5950" & vbCrLf
            'Find class of section BS5950: 3.5(Fig. 10)

            'Step 1 find class of section

            BS5950_Classify_Section(S, L, MyI, c_web, c_section, c_flange, MyCalc, IsWelded, IsColdFormed)

            MyResult = MyResult & "Steel section classified as Class " & c_section & vbCrLf

            ' c_section comes from the classification call. Types that the classifier does not
            ' handle leave it at 0, so they carry on as if class 1 or 2.
            If c_section = 4 Then
                'This is under development for Class 4 section

                MyResult = MyResult & "Class 4 section cannot be analyzed." & vbCrLf

                MyCalc.Add_SimpleText("Class 4 sections cannot be analyzed.")
            Else

                MyCalc.Add_TwoParameterFraction("Shear modulus G", "", "E", "", "2(1+0.3)", "", Math.Round(G, MyI.RoundF), MyI.UnitFy)

                'Find the maximum moment and related shear force from the design load combinations
                Mox = L.Mx + L.MxDL
                Moy = L.Myy + L.MyDL

                ' Dead-load and applied moments are summed before taking the absolute value, so
                ' opposite signs can cancel.
                Mox = Math.Abs(Mox)
                Moy = Math.Abs(Moy)

                P = L.P

                'Step 2: Find the shear capacity(Check that section is plastic or not) VPLRD
                'BS 5950-1-2000 at page 40

                'find VplRD
                Avx = BS5950_ShearArea_Avx(S, MyCalc, MyI)
                Avy = BS5950_ShearArea_Avy(S, MyCalc, MyI)

                ' The x and y shear areas are labelled "y" and "z" in the report, so report axis
                ' names differ from the variable names.
                VplRD_x = BS5950_Shear_VplRD(Avx, Fy, C, MyI, MyCalc, "y")
                VplRD_y = BS5950_Shear_VplRD(Avy, Fy, C, MyI, MyCalc, "z")

                'Step 3:
                V_ratio_x = Math.Abs(L.Vx) / VplRD_x
                V_ratio_y = Math.Abs(L.Vy) / VplRD_y


                MyCalc.Add_TwoParameterFractionExtended("Shear capacity stress check RAT", "vy", "V", "y.ed", "", "V", "yRD", "", Math.Round(V_ratio_x, 3), " ")
                MyCalc.Add_TwoParameterFractionExtended("Shear capacity stress check RAT", "vz", "V", "z.ed", "", "V", "zRD", "", Math.Round(V_ratio_y, 3), " ")

                ' The shear ratio is the larger of |V|/VplRD for the two directions. A value above
                ' 1 means shear alone exceeds capacity.
                B.StressCheckV = Math.Max(V_ratio_x, V_ratio_y)
                MyCalc.Add_TwoParameterMaxComma("Shear stress check RAT", "V", "RAT", "vy", "RAT", "vz", Math.Round(B.StressCheckV, 3), " ")


                'reduce capacity in bending under shear
                KV = BS5950_ReductionInMomentCap_DueToShear(L.Vx, VplRD_x, MyCalc, "y")
                MVRD = BS5950_ReductionInMomentCap_DueToShear(L.Vy, VplRD_y, MyCalc, "z")


                ' Each call returns a fractional reduction in bending capacity due to shear, and
                ' the larger one governs both axes.
                M_under_shear = Math.Max(KV, MVRD)
                If M_under_shear > 0 Then
                    MyCalc.Add_SimpleEqual("Maximum reduction if yield strength due to shear RED", "max", Math.Round(M_under_shear, 3), " ")
                End If

                ' For example, Fy = 275 with a 0.2 reduction gives FyPhi = 220. A reduction of 1
                ' or more is clamped to 0 on the next line.
                FyPhi = FyPhi * (1 - M_under_shear)

                FyPhi = Math.Max(FyPhi, 0.0)
                If M_under_shear > 0 Then
                    MyCalc.Add_ThreeParameterMerge("Reduced steel strength for bending F", "ym", "F", "y", "", "", "(", "1", "", "", "-", "RED", "max", "", ")", Math.Round(Fy, MyI.RoundF), 1, Math.Round(M_under_shear, 3), Math.Round(FyPhi, MyI.RoundF), MyI.UnitFy)
                End If

                B.VcapXX = VplRD_x
                B.VcapYY = VplRD_y

                'Step 4 find momXX, momYY
                If FyPhi <= 0.0 Then
                    'The section is not possible to be analyzed
                    B.StressCheck = 100
                Else

                    ' Effective moduli use the full Fy, while the bending capacities below use the
                    ' shear-reduced FyPhi.
                    Zxx = BS5950_ZxxEff(S, Fy, MyI.UnitSystem, MyCalc, MyI, c_section, False, IsWelded)
                    Zyy = BS5950_ZyyEff(S, Fy, MyI.UnitSystem, MyCalc, MyI, c_section, False, IsWelded)

                    Mbxx = BS5950_Moment_Mb_XX(S, FyPhi, C, MyI, c_section, 1, MyCalc, "c", "", Zxx)
                    Mbyy = BS5950_Moment_Mb_YY(S, FyPhi, C, MyI, c_section, 1, MyCalc, "c", "", Zyy)

                    ' Capacity_Mo holds the axial squash capacity A*Fy here, despite its name. It
                    ' is overwritten with the tension capacity when P is not positive.
                    Capacity_Mo = S.A * Fy * MyI.ConvFY

                    MyCalc.Add_TwoParameterMultiply("N", "cRD", "A", "st", "F", "y", Math.Round(Capacity_Mo, MyI.RoundF), MyI.UnitF & " Eq. 6.10")

                    ' Only classes 1 and 2 get interaction capacities here. For class 3,
                    ' Capacity_Mx and Capacity_My stay at their default of 0 until the buckling
                    ' branch assigns MaX and MaY.
                    If c_section <= 2 Then
                        BS5950_Moment_Class_1_2_MnyRD_XX(S, FyPhi, C, MyI, Mbxx, Mbyy, L.P, Capacity_Mo, Capacity_Mx, Capacity_My, MyCalc)
                    End If

                    B.MaX = Capacity_Mx
                    B.MaY = Capacity_My

                    SectionArea = S.A

                    'step 7 check stresses
                    If P <= 0.0 Then
                        ' P at or below 0 is treated as tension or no axial load.
                        Capacity_Mo = EC7_Tension_NplRD(S, Fy, C, MyI, MyCalc)
                        If c_section <= 2 Then
                            B.StressCheck = BS5950_Combined_Check_Class_1_2(S, P, Capacity_Mo, Math.Abs(Mox), Capacity_Mx, Math.Abs(Moy), Capacity_My, MyCalc, MyI, Stress_1, Stress_2)
                            B.Pa = Capacity_Mo
                            B.MaX = Stress_1
                            B.MaY = Stress_2
                            ' This early return skips the capacity and adequacy summary lines
                            ' appended to MyResult at the end of the method.
                            Exit Sub
                        End If
                    End If

                    If P <= 0.0 And c_section <> 3 Then
                        B.Pa = Capacity_Mo
                    Else
                        'Check the axial capacity with buckling
                        'Find Pcx, Pc, Pcy
                        '**********************************************************
                        Dim BucklingCoefficientX As Integer
                        Dim BucklingCoefficientY As Integer


                        ' The Boolean picks the axis, so two curve coefficients are computed: one
                        ' for Pcx and one for Pcy. BS5950_Pc_Force also fills Pcx and Pcy through
                        ' its by-reference arguments.
                        BucklingCoefficientX = BS5950_ReturnBucklingCurve(S, Fy, False, MyI, MyCalc, IsWelded, IsColdFormed)
                        BucklingCoefficientY = BS5950_ReturnBucklingCurve(S, Fy, True, MyI, MyCalc, IsWelded, IsColdFormed)

                        Pc = BS5950_Pc_Force(S, SectionArea, Fy, c_section, BucklingCoefficientX, BucklingCoefficientY, MyI, MyCalc, B, Pcx, Pcy)
                        '*************************************************
                        'it must be as reduced capacity 
                        Capacity_Mx = Mbxx
                        Capacity_My = Mbyy

                        'Web
                        Stresscheck_1 = BS5950_CombinedCheck_General_1(P, Pc, 1, Math.Abs(Mox), Capacity_Mx, 1, Math.Abs(Moy), Capacity_My, MyCalc, MyI, MaX, MaY, CApacity_Pa, FyPhi, S.Sxx, S.Syy)
                        Stresscheck_2 = Stresscheck_1

                        B.Pa = CApacity_Pa
                        B.MaX = MaX
                        B.MaY = MaY
                        'Buckling Unbraced
                        If S.Type = Enums.SectionTypes.I_Section Or S.Type = Enums.SectionTypes.channel Or S.T = 2 Then
                            Mub_xx = BS5950_Mbx_Buckling(S, c_section, FyPhi, B.Lb, Zxx, MyI)

                            Stresscheck_2 = BS5950_CombinedCheck_General_2(P, Pcy, Math.Abs(Mox), 0.95, Mub_xx, 1, Math.Abs(Moy), Capacity_My, MyCalc, MyI, MaX_2, MaY_2, Pa_2, FyPhi, S.Sxx, S.Syy)

                            ' B reports the capacities of whichever combined check gives the
                            ' higher ratio. On a tie it keeps those of the first check.
                            If Stresscheck_2 > Stresscheck_1 Then
                                B.Pa = Pa_2
                                B.MaX = MaX_2
                                B.MaY = MaY_2
                            End If
                        End If

                        ' The stored ratio is the larger of the two checks. Without the buckling
                        ' check, Stresscheck_2 equals Stresscheck_1.
                        B.StressCheck = Math.Max(Stresscheck_1, Stresscheck_2)

                    End If

                    MyResult = MyResult & "Strong axis moment capacity Mc.x= " & Math.Round(B.MaX, MyI.RoundM) & MyI.UnitM & vbCrLf
                    MyResult = MyResult & "Weax axis moment capacity Mc.y= " & Math.Round(B.MaY, MyI.RoundM) & MyI.UnitM & vbCrLf
                    MyResult = MyResult & "Stress check= " & Math.Round(B.StressCheck, 3) & vbCrLf

                    Dim c_strCheck As String
                    c_strCheck = ", section is adequate."
                    ' Only a ratio strictly above 1 is reported as overstressed, so exactly 1
                    ' counts as adequate.
                    If B.StressCheck > 1 Then c_strCheck = ", N.G. section is overstressed!"

                    MyResult = MyResult & "Critical stress check RAT= " & Math.Round(B.StressCheck, 3) & c_strCheck & vbCrLf

                    MyCalc.Add_SimpleEqual("Critical combined stress check RAT", "", Math.Round(B.StressCheck, 3), c_strCheck)

                End If

            End If


        End Sub

        Private Sub BS5950_Classify_Section(ByRef S As SteelBeam,
                                            ByRef MyL As BeamLoad,
                                            ByRef MyI As ProjectInformation,
                                            ByRef WebClass As Integer,
                                            ByRef SectionClass As Integer,
                                            ByRef FlangeClass As Integer,
                                            ByRef MyCalc As MyXML_Result,
                                            ByRef IsWelded As Boolean,
                                            ByRef IsColdFormed As Boolean)
            Dim Fy As Double

            Dim Mx As Double
            Dim My As Double
            Dim P As Double

            Fy = S.Fy

            Mx = MyL.Mx + MyL.MxDL
            My = MyL.Myy + MyL.MyDL
            P = MyL.P

            Select Case S.Type
                Case Enums.SectionTypes.I_Section
                    'BS5950-1:2000 check it at the page 30 Table 11
                    WebClass = BS5950_Classify_WebClass(S, Fy, MyI.UnitSystem, MyCalc, MyI)
                    FlangeClass = BS5950_Classify_FlangeClass(S, Fy, MyI.UnitSystem, MyCalc, MyI, False, IsWelded)
                    SectionClass = Math.Max(FlangeClass, WebClass)

                Case Enums.SectionTypes.channel
                    SectionClass = BS5950_Classify_ChannelClass(S, Fy, MyI.UnitSystem, MyCalc, MyI)

                Case Enums.SectionTypes.RHS

                    FlangeClass = BS5950_Classify_RHS_FlangeClass(S, Fy, MyI.UnitSystem, MyCalc, MyI, IsColdFormed)
                    WebClass = BS5950_Classify_RHS_WebClass(S, Fy, MyI.UnitSystem, MyCalc, MyI, IsColdFormed)
                    SectionClass = Math.Max(FlangeClass, WebClass)

                Case Enums.SectionTypes.pipe
                    ' Only P exactly 0 is classified for bending alone. Any nonzero P, tension
                    ' included, also gets the compression classification, and the higher class of
                    ' the two is kept.
                    If P = 0 Then
                        SectionClass = BS5950_Classify_PipeBending(S, Fy, MyI.UnitSystem, MyCalc, MyI)
                    Else
                        SectionClass = BS5950_Classify_PipeCompression(S, Fy, MyI.UnitSystem, MyCalc, MyI)
                        Dim SectionClass2 As Integer
                        SectionClass2 = BS5950_Classify_PipeBending(S, Fy, MyI.UnitSystem, MyCalc, MyI)
                        SectionClass = Math.Max(SectionClass, SectionClass2)
                    End If
            End Select
        End Sub
    End Class
End Module
End Namespace
