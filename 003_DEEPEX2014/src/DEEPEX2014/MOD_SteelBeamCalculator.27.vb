' Computes Eurocode-style stability resistances of a steel member: torsional-flexural buckling
' under axial load, and lateral torsional buckling under bending. EC7_TorsionalFlexural_NbRd
' combines Euler, torsional and torsional-flexural critical loads into a slenderness, then selects
' a weak-axis buckling curve and reduces A·Fy by GammaM1. EC7_LateralTorsionalBucklign_MbRd
' follows the same pattern for moments. The section class picks the modulus, the section shape
' picks the curve and alpha, and the elastic critical moment drives slenderness, PHI and the
' reduction factor. Each step appends its equation to the shared MyCalc report, in call order, and
' MyI supplies conversion factors and rounding digits.
Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Partial Public Class SteelBeamCalculator

#Region "EC7"
        ''' <summary>
        ''' Returns a buckling-curve index into EC7_Curves and logs the reasoning. For I-sections
        ''' the choice depends on the D/bf ratio, the flange thickness against a scaled threshold,
        ''' and the axis. Non-I section types get a fixed curve.
        ''' </summary>
        Private Function EC7_ReturnBucklingCurve(ByRef S As SteelBeam, ByRef MyFY As Double, ByVal isWeakAxis As Boolean,
                                                 ByRef MyI As MODprojectInfo.ProjectInformation,
                                                 ByRef MyCalc As MOD_XmlResults.MyXML_Result) As Integer

            '                               |
            '          Rolled I sections    |<=40mm          >40mm
            '        -----------------------|----------------------
            '                 h/b<=1.2      |  a                 b
            '        -----------------------|---------------------
            '                 h/b>1.2       |  a                 b
            '                           <=100mm            >100mm
            ' Weak axis, all

            '                                |
            '    Welded I sections           |<=30mm          >30mm
            '        -----------------------|----------------------
            '                 h/b<=1.2       |  c                 d
            '        -----------------------|---------------------
            '                 h/b>1.2        |  c                 d
            '                               |
            '    Tubular sections           any               any
            '      Hot finished sections     a                 a
            '      Cold formed sections      c                 c

            Dim EC7_Curve As Integer = 1
            ' Index 0 "a0" is never returned by any branch below, so results range from 1 ("a") to
            ' 4 ("d").
            Dim EC7_Curves() As String = {"a0", "a", "b", "c", "d"}
            ' These thickness limits are in the units of unit system 2 and are rescaled below for
            ' any other system.
            Dim Tck30_c As Double = 4
            Dim Tck40_d As Double = 10
            Dim Conv As Double
            ' Conv is the ratio of the Dx factor of system 2 (index 1) to that of the active
            ' system. It converts both thresholds before any comparison or report line uses them.
            If MyI.UnitSystem <> 2 Then
                Conv = UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
                Tck30_c *= Conv
                Tck40_d *= Conv
            End If
            MyCalc.Add_SimpleText("Determine buckling curve according to table 6.2:")
            ' An S.Type not listed below keeps the initial value 1, curve "a".
            Select Case S.Type
                Case 0 ' I-Section  
                    ' Example: D=300, bf=150 gives a ratio of 2, which exceeds 1.2, so this branch
                    ' compares tf against Tck30_c. The ratio is reported to three decimals.
                    If S.D / S.bf > 1.2 Then
                        MyCalc.Add_SimpleEqual("D/b", "f", Math.Round(S.D / S.bf, 3), " greater than 1.2")

                        If isWeakAxis = False Then
                            MyCalc.Add_SimpleText("Examine strong axis buckling curve:")
                            ' Strong axis with D/bf above 1.2: a thin flange (tf at or below the
                            ' limit) gives curve a (1), a thicker one gives b (2).
                            If S.tf <= Tck30_c Then
                                EC7_Curve = 1
                                MyCalc.Add_SimpleEqual("t", "f", Math.Round(S.tf, MyI.RoundDX), MyI.UnitD & " smaller equal to " & Math.Round(Tck30_c, MyI.RoundDX))
                            Else
                                EC7_Curve = 2
                                MyCalc.Add_SimpleEqual("t", "f", Math.Round(S.tf, MyI.RoundDX), MyI.UnitD & " greater than " & Math.Round(Tck30_c, MyI.RoundDX))
                            End If
                        Else
                            MyCalc.Add_SimpleText("Examine weak axis buckling curve:")
                            ' Weak-axis curves are one step worse than strong-axis ones in this
                            ' branch: b (2) or c (3).
                            If S.tf <= Tck30_c Then
                                EC7_Curve = 2
                                MyCalc.Add_SimpleEqual("t", "f", Math.Round(S.tf, MyI.RoundDX), MyI.UnitD & " smaller equal to " & Math.Round(Tck30_c, MyI.RoundDX))
                            Else
                                EC7_Curve = 3
                                MyCalc.Add_SimpleEqual("t", "f", Math.Round(S.tf, MyI.RoundDX), MyI.UnitD & " greater than " & Math.Round(Tck30_c, MyI.RoundDX))
                            End If
                        End If

                    Else
                        MyCalc.Add_SimpleEqual("D/b", "f", Math.Round(S.D / S.bf, 3), " smaller equal to 1.2")

                        If isWeakAxis = False Then
                            MyCalc.Add_SimpleText("Examine strong axis buckling curve:")
                            ' Stocky sections (D/bf at or below 1.2) use the larger Tck40_d limit.
                            ' The strong axis gives b (2), or d (4) for thick flanges.
                            If S.tf <= Tck40_d Then
                                EC7_Curve = 2
                                MyCalc.Add_SimpleEqual("t", "f", Math.Round(S.tf, MyI.RoundDX), MyI.UnitD & " smaller equal to " & Math.Round(Tck40_d, MyI.RoundDX))
                            Else
                                EC7_Curve = 4
                                MyCalc.Add_SimpleEqual("t", "f", Math.Round(S.tf, MyI.RoundDX), MyI.UnitD & " greater than " & Math.Round(Tck40_d, MyI.RoundDX))
                            End If
                        Else
                            MyCalc.Add_SimpleText("Examine weak axis buckling curve:")
                            ' For weak-axis buckling in this ratio branch tf is compared with Tck40_d.
                            If S.tf <= Tck40_d Then
                                EC7_Curve = 3
                                MyCalc.Add_SimpleEqual("t", "f", Math.Round(S.tf, MyI.RoundDX), MyI.UnitD & " smaller equal to " & Math.Round(Tck40_d, MyI.RoundDX))
                            Else
                                EC7_Curve = 4
                                MyCalc.Add_SimpleEqual("t", "f", Math.Round(S.tf, MyI.RoundDX), MyI.UnitD & " greater than " & Math.Round(Tck40_d, MyI.RoundDX))
                            End If
                        End If

                    End If

                ' Tubes, angles and channels all map to curve c (3), whatever the axis or
                ' thickness, and log no extra reasoning.
                Case 2 'tube - so far do not consider difference in hot finished and cold formed-uses welded I-section, is a conservative estimate
                    EC7_Curve = 3
                Case 1 'Angle              
                    EC7_Curve = 3
                Case 3 'channel U-chanel and C-channel
                    EC7_Curve = 3
            End Select
            ' The name is looked up by index, so the returned integer and the reported letter
            ' always agree.
            MyCalc.Add_SimpleText("Selected buckling curve " & EC7_Curves(EC7_Curve))
            Return EC7_Curve
        End Function
        ''' <summary>
        ''' Computes π²·E·I/L² with the project conversion factors and reports it as "Euler buckling
        ''' load" plus LoadDesignation. The subscript strings only label the report line.
        ''' </summary>
        Private Function Euler_Buckling_Load(ByRef E As Double, ByRef I As Double, ByRef L As Double,
                                             ByRef MyI As MODprojectInfo.ProjectInformation,
                                             ByRef MyCalc As MOD_XmlResults.MyXML_Result,
                                             ByRef subsc As String, ByRef subL As String, ByRef subscI As String,
                                             Optional LoadDesignation As String = "N") As Double
            Dim ConvE As Double = MyI.ConvE
            Dim Lloc As Double = L
            ' Replacing a zero length with 0.1 keeps the division finite. A member with no length
            ' therefore yields a very large but finite load.
            If Lloc = 0 Then Lloc = 0.1 'prevent div by zero
            ' Example with ConvFY=ConvLD=1: E=210000, I=1000, L=100 gives 9.8696·210000·1000/10000
            ' ≈ 207262.
            Euler_Buckling_Load = Math.PI ^ 2 * E * MyI.ConvFY * I / ((Lloc * MyI.ConvLD) ^ 2)
            MyCalc.Add_OneParameterMergeTwoParameterFractionExpDenum("Euler buckling load " & LoadDesignation, subsc,
                                                 GREEK_PI & " x " & GREEK_PI, "", "", "E I", subscI, "L", "u." & subL,
                                                 Math.Round(Euler_Buckling_Load, MyI.RoundF), MyI.UnitF, 2)
        End Function
        ''' <summary>
        ''' Axial buckling resistance governed by torsional or torsional-flexural modes. Critical
        ''' loads are found first, then the weak-axis curve and alpha, then PHI and the reduction
        ''' factor, and finally the design resistance divided by GammaM1.
        ''' </summary>
        Private Function EC7_TorsionalFlexural_NbRd(ByRef S As SteelBeam, ByRef B As Beam_Check,
                                                   ByRef Fy As Double,
                                                   ByRef MyI As MODprojectInfo.ProjectInformation,
                                                   ByRef GammaM1 As Double,
                                                   ByRef MyCalc As MOD_XmlResults.MyXML_Result) As Double
            '    BROJ JEDNADZBI U EUROCODE:                      6.61
            'NAVEDENO U KNJIGI
            'oznake U EU7                                       U knjizi


            'provjeri tablicu 6.1 za centrično opterečenje
            'gdje isključuje profile limene savijene i zavarene tanke presjeke

            Dim Lcr_x As Double = B.Lx * B.Kx
            ' Effective length is Lx·Kx. The flexural critical load paired with the torsional mode
            ' uses Ixx.
            Dim Ncr_Y As Double = Euler_Buckling_Load(S.E, S.Ixx, Lcr_x, MyI, MyCalc, "crY", "y", "yy", "N")
            ' E/2.6 is E/(2(1+ν)) with ν=0.3.
            Dim G As Double = S.E / 2.6
            Dim Ncr_t As Double = EC7_TorsiolalBuckling_NcrT(S, B, G, MyI, MyCalc)
            Dim Ncr_TF As Double = EC7_TorsionalFlexural_NcrTF(S, Ncr_t, Ncr_Y, MyCalc, MyI) 'EC7_Par 6.3.1.3
            ' The smaller of the pure torsional and the torsional-flexural load governs, so the
            ' lower critical load controls the slenderness.
            Dim Ncr_Dominant As Double = Math.Min(Ncr_t, Ncr_TF)
            Dim Lamda_T As Double = EC7_TorsionalFlexural_LamdaT(S.A, Fy, Ncr_Dominant, MyI)
            ' The weak-axis curve is used regardless of which mode governs. The call also writes
            ' the curve selection into the report.
            Dim BucklingCurve As Integer = EC7_ReturnBucklingCurve(S, Fy, True, MyI, MyCalc) 'use weak axis buckling curve
            Dim ALPHA As Double = EC7_ReturnImperfectionFactor_Alpha(BucklingCurve)
            MyCalc.Add_SimpleEqual("Based on buckling curve for torsional flexural in weak axis imperfection factor " & GREEK_ALPHA, "y", Math.Round(ALPHA, 3), "")
            ' The first call produces the PHI value, which the second call turns into the
            ' reduction factor for the "T" subscript.
            Dim X_T As Double = EC7_Compression_Buckling_PHIfactor(ALPHA, Lamda_T, MyCalc, "T")
            Dim Kappa_T As Double = EC7_Compression_Bucling_Xfactor(X_T, Lamda_T, MyCalc, "T")
            ' Clamping to 1 stops the reduction factor from raising the resistance above
            ' A·Fy/GammaM1 for very stocky members.
            Kappa_T = Math.Min(Kappa_T, 1.0)
            EC7_TorsionalFlexural_NbRd = Kappa_T * S.A * Fy * MyI.ConvFY / GammaM1
            MyCalc.Add_FractionTwoByOneExtended("N", "bRT", "A X", "T", "", "F", "y", "", GREEK_GAMMA, "M1", "", Math.Round(EC7_TorsionalFlexural_NbRd, MyI.RoundF), MyI.UnitF,
                                                Math.Round(Kappa_T * S.A, MyI.RoundA), 1.0, 1.0, Math.Round(Fy, MyI.RoundF), 1.0, Math.Round(GammaM1, 3))
        End Function
        ''' <summary>
        ''' Torsional-flexural critical load from the quadratic interaction of NcRT and Ncry. Ysc is
        ''' never assigned, so it stays zero.
        ''' </summary>
        Private Function EC7_TorsionalFlexural_NcrTF(ByRef S As SteelBeam,
                                                    ByRef NcRT As Double, ByRef Ncry As Double,
                                                    ByRef MyCalc As MOD_XmlResults.MyXML_Result,
                                                    ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            'If the load is assumed to act through the centroid then rho should be assumed to be zero
            Dim Ysc As Double
            Dim rs As Double = S.rT
            ' With Ysc = 0 the ratio term vanishes and Zeta is exactly 1.
            Dim Zeta As Double = 1 - (Ysc / rs) ^ 2
            MyCalc.Add_SimpleEqual("Load assumed through centroid, " & GREEK_BETA, "", "1", " thus: ")
            ' With Ysc = 0 the root becomes |1 − r|, where r = NcRT/Ncry. The expression then
            ' reduces to min(NcRT, Ncry). Example: NcRT=500, Ncry=800 gives r=0.625 and
            ' 800/2·(1.625−0.375) = 500.
            EC7_TorsionalFlexural_NcrTF = Ncry / (2 * Zeta) * (1 + NcRT / Ncry - Math.Sqrt((1 - NcRT / Ncry) ^ 2 + 4 * (Ysc / rs) ^ 2 * NcRT / Ncry))
            MyCalc.Add_ThreeParameterMerge("N", "cRTF", "0.5 N", "cRY", "", "", "(1+", "NcRT/N", "cRY", "", "-", "(1-NcRT/NcRY)", "", "0.5", ")",
                                           Math.Round(EC7_TorsionalFlexural_NcrTF, MyI.RoundF), MyI.UnitF)
        End Function
        ''' <summary>
        ''' Relative slenderness sqrt(A·Fy/Ncr), with Fy converted by ConvFY. Both NbRd and the
        ''' report depend on Ncr being non-zero here.
        ''' </summary>
        Private Function EC7_TorsionalFlexural_LamdaT(ByRef A As Double, ByRef Fy As Double, ByRef NcrDES As Double, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            EC7_TorsionalFlexural_LamdaT = Math.Sqrt(A * Fy * MyI.ConvFY / NcrDES)
        End Function
        ''' <summary>
        ''' Lateral torsional buckling moment resistance. The reduction factor is also returned
        ''' through Xlt so the caller can reuse it in interaction checks.
        ''' </summary>
        Private Function EC7_LateralTorsionalBucklign_MbRd(ByRef S As SteelBeam, ByRef MyFy As Double,
                                                           ByRef B As Beam_Check, ByRef SectionClass As Integer,
                                                           ByRef MyI As MODprojectInfo.ProjectInformation,
                                                           ByRef GammaM1 As Double,
                                                           ByRef Xlt As Double,
                                                           ByRef MyCalc As MOD_XmlResults.MyXML_Result) As Double


            Dim MomentModulus As Double
            Dim subscr As String = ""
            ' Class 1–2 sections use the plastic modulus Zxx and class 3 the elastic modulus Sxx.
            ' Any other class leaves the modulus at zero, and the returned resistance is then
            ' zero.
            If SectionClass <= 2 Then
                MomentModulus = S.Zxx
                subscr = "pl.y"
            ElseIf SectionClass = 3 Then
                MomentModulus = S.Sxx
                subscr = "el.y"
            End If
            Dim BucklingCurve As Integer = EC7_ReturnLateralTorsionalBucklingCurve(S, MyCalc)
            Dim ALphaLT As Double = EC7_LateralTorsional_ImperfectionFactor_AlphaLT(BucklingCurve)
            MyCalc.Add_SimpleEqual("Based on lateral torsional buckling curve, imperfection factor " & GREEK_ALPHA, "LT", Math.Round(ALphaLT, 3), " Table 6.3")
            ' B.Cb is passed in as the moment-gradient factor C1.
            Dim Mcr As Double = EC7_Mcr_ElasticCritMoment_LateralTorsionalBuckling(S, MyFy, MyI, B, B.Cb, MyCalc)
            Dim MLamdaLT As Double = EC7_LateralTorsional_Buck_LamdaLT(MomentModulus, MyFy, Mcr, MyI)
            Dim PHI_LT As Double = EC7_LateralTorsional_Buck_PHI_LT(ALphaLT, MLamdaLT)
            Dim Xfactor_LT As Double = EC7_LateralTorsional_Bucling_Xfactor(PHI_LT, MLamdaLT, MyCalc, "LT")
            Xlt = Xfactor_LT
            ' Resistance is X_LT·W·Fy/GammaM1. ConvDX converts the modulus and ConvFY converts the
            ' strength, so the result matches UnitM.
            EC7_LateralTorsionalBucklign_MbRd = Xfactor_LT * MomentModulus * MyI.ConvDX * MyFy * MyI.ConvFY / GammaM1
            MyCalc.Add_FractionTwoByOneExtended("M", "RLT", "W" & subscr & " X", "LT", "", "F", "y", "", GREEK_GAMMA, "M1", "", Math.Round(EC7_LateralTorsionalBucklign_MbRd, MyI.RoundM), MyI.UnitM,
                                                Math.Round(Xfactor_LT * MomentModulus * MyI.ConvDX, MyI.RoundDX), 1.0, 1.0, Math.Round(MyFy, MyI.RoundF), 1.0, Math.Round(GammaM1, 3))

        End Function
        Private Function EC7_LateralTorsional_Bucling_Xfactor(ByVal PHI As Double, ByVal LAMDA_DASH As Double, ByRef MyCalc As MOD_XmlResults.MyXML_Result, ByRef subscr As String) As Double
            ' Example: PHI=1.136, λ=1.0 gives 1/(1.136+sqrt(1.2905−1)) = 1/(1.136+0.539) ≈ 0.597.
            Dim XfactorL As Double = 1 / (PHI + Math.Sqrt(PHI ^ 2 - LAMDA_DASH ^ 2))

            MyCalc.Add_FractionOneByOneMergeParTwoPowerPower("X", subscr, "1", "", "", GREEK_PHI, subscr, "", "+", GREEK_PHI, subscr, "2", "-",
                                          GREEK_Lamda, "dash." & subscr, "2", "0.5",
                                          Math.Round(XfactorL, 3), " but not greater than 1.0, Eq. 6.56")
            'Do not assume Xl >1 based solely on a check on the initial equation
            'Consideration of bending raises the elastic critical load to the level K about which small disturbances will cause vibration of amplitude tending to zero.
            'When the critical load is reached the amplitude will tend to infinite values and collapse due to buckling will occur. 
            'Any increase of load (>NK) would result in amplitude tending to a minus value i.e. a corresponding increase in bending in other direction.
            'Since this is not the case X<1 always!

            Return Math.Min(XfactorL, 1.0)
        End Function
        ''' <summary>
        ''' Returns a curve index for lateral torsional buckling: 1 or 2 for I-sections by D/bf, and
        ''' 4 for all other types.
        ''' </summary>
        Private Function EC7_ReturnLateralTorsionalBucklingCurve(ByRef S As SteelBeam,
                                                                 ByRef MyCalc As MOD_XmlResults.MyXML_Result) As Integer
            'Table 6.3 Recommendation for value of buckling curve for lateral torsional buckling

            'Limitation h=D, b=BF
            '            		        Limits	                    		Buckling curve
            'Rolled sections	        h/b <= 2	    a	
            '		                h/b > 2	    b
            'Welded sections	        h/b <= 2	    c	
            '		                h/b > 2	    d
            'Other cross-sections	    Special investigation required	d
            'Cold formed sections	    Table 6.2 shall be used	    d

            Dim EC7_Curve As Integer = 4
            Select Case S.Type
                Case 0 ' I-Section
                    ' Example: D=500, bf=200 gives a ratio of 2.5, which exceeds 2, so curve b (2)
                    ' is returned.
                    If S.D / S.bf <= 2 Then
                        EC7_Curve = 1
                        MyCalc.Add_SimpleEqual("D /B", "f", Math.Round(S.D / S.bf, 3) & " smaller equal to 2, lateral torsional buckling curve a.", " ")
                    Else
                        EC7_Curve = 2
                        MyCalc.Add_SimpleEqual("D /B", "f", Math.Round(S.D / S.bf, 3) & " greater than 2, lateral torsional buckling curve b.", " ")
                    End If
                ' Non-I sections keep the default 4 ("d") set above.
                Case Else
                    MyCalc.Add_SimpleText("Lateral torsional buckling curve d")
            End Select
            Return EC7_Curve
        End Function
        ''' <summary>
        ''' Maps curve indices 1–4 to alpha values. Any other index falls through and the function
        ''' returns the Double default 0.
        ''' </summary>
        Private Function EC7_LateralTorsional_ImperfectionFactor_AlphaLT(ByRef BucklingCurve As Integer) As Double
            Select Case BucklingCurve
                Case 1 'a curve
                    Return 0.21
                Case 2 'b curve
                    Return 0.34
                Case 3 'c curve
                    Return 0.49
                Case 4 'd curve
                    Return 0.76
            End Select
        End Function
        Private Function EC7_Mcr_ElasticCritMoment_LateralTorsionalBuckling(ByRef S As SteelBeam, ByRef MyFy As Double, ByRef MyI As MODprojectInfo.ProjectInformation,
                                                                            ByRef B As Beam_Check, ByRef C1 As Double,
                                                                            ByRef MyCalc As MOD_XmlResults.MyXML_Result) As Double
            'https://www.globalsecurity.org/military/library/policy/army/etl/publications/1003/etl1110-9-547.pdf
            Dim G As Double = 80770 / 210000 * S.E 'shear modulus from ratio G/E of steel

            ' Elastic critical moment from the C1/C2 expression. Zg stays at its default zero, so
            ' the load-height terms drop out.
            Dim interim_param_val_1 As Double
            ' Lt already includes the ConvLD factor, which is why Mcr_ is divided by ConvLD at the
            ' end.
            Dim Lt As Double = MyI.ConvLD * B.Lb * B.Kx

            MyCalc.Add_TwoParameterMultiply("L", "T", "L", "b", "K", "y", Math.Round(Lt, MyI.RoundDX), MyI.UnitD)

            MyCalc.Add_SimpleEqual("C", "1", Math.Round(C1, 3), "")

            'Maximum value of X = (1-Ibz/Iby) = 0.75. This results in C2 = 1.0
            'If EC7 then C2 = 1
            Dim C2 As Double = 1.0
            MyCalc.Add_SimpleEqual("C", "2", Math.Round(C2, 3), "")

            ' Weak-axis Euler term C1·π²·E·Izz/Lt², with E converted by ConvE/ConvEA. This value
            ' scales the root term below.
            interim_param_val_1 = C1 * Math.PI ^ 2 * S.E * MyI.ConvE / MyI.ConvEA * S.Iyy / (Lt ^ 2)
            MyCalc.Add_FractionTwoByOne("interim parameter val", "1", "E C1 I", "zz", "", GREEK_PI, "", "2", "L", "T", "2", Math.Round(interim_param_val_1, MyI.RoundDX), MyI.UnitF)
            ' Kw = 1 means no warping-restraint benefit, so Kx/Kw is simply Kx.
            Dim Kw As Double = 1
            MyCalc.Add_SimpleEqual("K", "w", Math.Round(Kw, 3), " no provisions for end wrapping considered.")

            Dim Cw As Double = S.Cw 'S.Cw (is calculated at same iteration where others are for y and W Beam-Section (sketch));Function beamCalculator.set_SEC_CHAR
            ' Zg is never assigned, so the report shows 0 and both (C2·Zg) terms contribute
            ' nothing.
            Dim Zg As Double
            MyCalc.Add_SimpleEqual("Z", "g", Math.Round(Zg, 3), "")
            Dim interim_param_val_2 As Double
            ' Sum of the warping term (Kx/Kw)²·Cw/Iyy, the St Venant term Lt²·G·J/(π²·E·Iyy) and
            ' (C2·Zg)², which is zero here.
            interim_param_val_2 = (B.Kx / Kw) ^ 2 * (Cw / S.Iyy) + Lt ^ 2 * G * S.J / (Math.PI ^ 2 * S.E * S.Iyy) + (C2 * Zg) ^ 2
            MyCalc.Add_SimpleEqual("Interim parameter val", "2", "(Cw/Izz)(Kx/Kw)^2 + G J Lt^2/(" & GREEK_PI & "^2 E Izz) + (C2 Zg)^2)= " & Math.Round(interim_param_val_2, 3), MyI.UnitD & "2")


            Dim Mcr_ As Double
            'EC7 6.56
            Mcr_ = interim_param_val_1 * (Math.Sqrt(interim_param_val_2) - C2 * Zg)
            ' With Zg = 0 this yields interim_param_val_1·sqrt(interim_param_val_2)/ConvLD.
            Mcr_ = Mcr_ / MyI.ConvLD
            MyCalc.Add_ThreeParameterMerge("M", "crLT", "val", "1", "", "", "(", "val", "2", "0.5", "-", "C2 Z", "g", "", ")", Math.Round(Mcr_, MyI.RoundM), MyI.UnitM)
            Return Mcr_
        End Function
        ''' <summary>
        ''' Non-dimensional slenderness sqrt(W·Fy/Mcr), with Fy scaled by ConvFY and Mcr by ConvLD.
        ''' A zero Mcr makes the division infinite.
        ''' </summary>
        Private Function EC7_LateralTorsional_Buck_LamdaLT(ByRef Wy As Double, ByRef MyFY As Double, ByRef Mcr As Double, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            Dim LamdaLT As Double = Math.Sqrt((Wy * MyFY * MyI.ConvFY) / (Mcr * MyI.ConvLD))
            Return LamdaLT
        End Function
        Private Function EC7_LateralTorsional_Buck_PHI_LT(ByRef MyAlphaLT As Double, ByRef MyLamdaT As Double) As Double
            Const LamdaLT_0 As Double = 0.2  'default. UK NA to EN 1993-1-1, LTB_0=0.4
            ' Example: alpha 0.34, λ=1.0 gives 0.5·(1 + 0.34·0.8 + 1) = 1.136. Below λ=0.2 the
            ' alpha term turns negative.
            EC7_LateralTorsional_Buck_PHI_LT = 0.5 * (1 + MyAlphaLT * (MyLamdaT - LamdaLT_0) + MyLamdaT ^ 2)
        End Function

#End Region

    End Class
End Module
End Namespace
