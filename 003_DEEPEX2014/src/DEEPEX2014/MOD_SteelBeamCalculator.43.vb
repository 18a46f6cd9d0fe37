' Works out the axial compression resistance of a steel member and logs every intermediate value
' as a formatted step in the MyXML_Result record. HK2021_Pc_Force forms the x and y slenderness
' values and turns them into strengths through HK_CompressiveBucklingStrenthPC. For section types
' 0 and 3 it lowers the x value to the lateral-torsional strength from HK_bendingBucklingStrength,
' which chains HK_Lamda_Lt into the Perry-type routine HK_pbuckingStress8_1. Type 2 goes through
' BS5950_Pc_Force, which shares PcX and PcY by reference. HK2021_Return_Fy_from_Lamda is a
' separate polynomial yield adjustment.
Imports System.Math
Imports DEEPEX2014.MOD_Math
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_XmlResults
Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Partial Public Class SteelBeamCalculator
        ''' <summary>
        ''' Picks a sixth-degree polynomial in Lamda by an exact match on FyMPA and caps the result
        ''' at FyMPA. A grade not listed falls through the Select, so FyMPA comes back unchanged.
        ''' For example, at Lamda 0 the 235 case gives about 254.3, which the cap cuts to 235.
        ''' </summary>
        Private Function HK2021_Return_Fy_from_Lamda(ByRef FyMPA As Double, ByRef Lamda As Double) As Double
            Dim MyFyMargin As Double = FyMPA
            Dim Mylamda As Double = Lamda
            Select Case FyMPA
                Case 235 : MyFyMargin = -8.993E-12 * Mylamda ^ 6 + 9.333362E-09 * Mylamda ^ 5 - 3.883970011E-06 * Mylamda ^ 4 + 0.00080209527738 * Mylamda ^ 3 - 0.07780856654334 * Mylamda ^ 2 + 1.41844925369222 * Mylamda + 254.321893643572
                Case 245 : MyFyMargin = -1.113E-11 * Mylamda ^ 6 + 1.1510265E-08 * Mylamda ^ 5 - 4.741321668E-06 * Mylamda ^ 4 + 0.000966463982502 * Mylamda ^ 3 - 0.093230460483941 * Mylamda ^ 2 + 1.97573908133774 * Mylamda + 256.759237019677
                Case 255 : MyFyMargin = -1.0424E-11 * Mylamda ^ 6 + 1.097279E-08 * Mylamda ^ 5 - 4.592592481E-06 * Mylamda ^ 4 + 0.000946514953819 * Mylamda ^ 3 - 0.09121813912386 * Mylamda ^ 2 + 1.74274583689359 * Mylamda + 272.159158221343
                Case 265 : MyFyMargin = -1.4083E-11 * Mylamda ^ 6 + 1.4270779E-08 * Mylamda ^ 5 - 5.770323424E-06 * Mylamda ^ 4 + 0.001156375041102 * Mylamda ^ 3 - 0.110148105163078 * Mylamda ^ 2 + 2.45607685625107 * Mylamda + 270.914907541112
                Case 275 : MyFyMargin = -1.6292E-11 * Mylamda ^ 6 + 1.6308059E-08 * Mylamda ^ 5 - 6.499875156E-06 * Mylamda ^ 4 + 0.001282333354776 * Mylamda ^ 3 - 0.120358641881839 * Mylamda ^ 2 + 2.70071864513629 * Mylamda + 279.590209025205
                Case 315 : MyFyMargin = -2.5322E-11 * Mylamda ^ 6 + 2.4758561E-08 * Mylamda ^ 5 - 9.616657021E-06 * Mylamda ^ 4 + 0.001846926978684 * Mylamda ^ 3 - 0.169956069268232 * Mylamda ^ 2 + 4.24171337124936 * Mylamda + 300.417495810911
                Case 325 : MyFyMargin = -2.5257E-11 * Mylamda ^ 6 + 2.4734651E-08 * Mylamda ^ 5 - 9.610680621E-06 * Mylamda ^ 4 + 0.00184161885878 * Mylamda ^ 3 - 0.167894932919334 * Mylamda ^ 2 + 3.92298296247234 * Mylamda + 318.282626599727
                Case 335 : MyFyMargin = -3.1074E-11 * Mylamda ^ 6 + 2.9785783E-08 * Mylamda ^ 5 - 1.1342955576E-05 * Mylamda ^ 4 + 0.002137140741362 * Mylamda ^ 3 - 0.193399034654566 * Mylamda ^ 2 + 4.86130748623571 * Mylamda + 314.090828669233
                Case 345 : MyFyMargin = -3.2341E-11 * Mylamda ^ 6 + 3.1003392E-08 * Mylamda ^ 5 - 1.1792882278E-05 * Mylamda ^ 4 + 0.002215173353865 * Mylamda ^ 3 - 0.199234079799687 * Mylamda ^ 2 + 4.90965042466733 * Mylamda + 325.252330523935
                Case 355 : MyFyMargin = -3.4055E-11 * Mylamda ^ 6 + 3.2475179E-08 * Mylamda ^ 5 - 1.2293564423E-05 * Mylamda ^ 4 + 0.002298236078804 * Mylamda ^ 3 - 0.205442257554428 * Mylamda ^ 2 + 4.97153586333598 * Mylamda + 336.696027847273
                Case 400 : MyFyMargin = -4.192E-11 * Mylamda ^ 6 + 3.9674635E-08 * Mylamda ^ 5 - 1.4835172174E-05 * Mylamda ^ 4 + 0.002722324056486 * Mylamda ^ 3 - 0.236447343726807 * Mylamda ^ 2 + 5.29374895121371 * Mylamda + 386.289464643103
                Case 410 : MyFyMargin = -4.7101E-11 * Mylamda ^ 6 + 4.4248421E-08 * Mylamda ^ 5 - 1.6422059632E-05 * Mylamda ^ 4 + 0.002993143835737 * Mylamda ^ 3 - 0.259284147446893 * Mylamda ^ 2 + 6.06632229615477 * Mylamda + 385.773012883074
                Case 430 : MyFyMargin = -5.4148E-11 * Mylamda ^ 6 + 5.0255735E-08 * Mylamda ^ 5 - 1.8415606429E-05 * Mylamda ^ 4 + 0.003311744176985 * Mylamda ^ 3 - 0.282908639522969 * Mylamda ^ 2 + 6.55380663821377 * Mylamda + 403.168845759958
                Case 440 : MyFyMargin = -5.6939E-11 * Mylamda ^ 6 + 5.2665583E-08 * Mylamda ^ 5 - 1.9223851336E-05 * Mylamda ^ 4 + 0.003441795668865 * Mylamda ^ 3 - 0.292510989586053 * Mylamda ^ 2 + 6.73194701392973 * Mylamda + 411.867572273924
                Case 460 : MyFyMargin = -6.4865E-11 * Mylamda ^ 6 + 5.9674667E-08 * Mylamda ^ 5 - 2.1633521911E-05 * Mylamda ^ 4 + 0.003841629525427 * Mylamda ^ 3 - 0.323952681247446 * Mylamda ^ 2 + 7.56825161056701 * Mylamda + 423.358498016986
            End Select
            ' The polynomials can exceed the nominal grade, so this cap keeps the returned value
            ' at or below FyMPA.
            MyFyMargin = Min(FyMPA, MyFyMargin)
            Return MyFyMargin
        End Function


        ''' <summary>
        ''' Returns the governing compression force as the smaller of PcX and PcY, and also hands
        ''' both axis values back through the ByRef arguments. Aeff, CurveX and CurveY are only
        ''' passed on in the type 2 branch.
        ''' </summary>
        Function HK2021_Pc_Force(ByRef S As SteelBeam, ByRef Aeff As Double, ByRef Fy As Double, ByRef SectionClass As Integer,
                               ByRef CurveX As Integer, ByRef CurveY As Integer, ByRef MyI As ProjectInformation,
                               ByRef MyCalc As MyXML_Result, ByRef MyBM As Beam_Check, ByRef PcX As Double,
                               ByRef PcY As Double, ByRef Esteel As Double, ByRef ZxEff As Double) As Double
            ' Effective length over radius of gyration, with the length scaled by ConvLD, gives
            ' the slenderness for each axis.
            Dim MaxRadiusX As Double = MyBM.Lx * MyBM.Kx * MyI.ConvLD / S.rX
            Dim MaxRadiusY As Double = MyBM.Ly * MyBM.Ky * MyI.ConvLD / S.rY
            MyCalc.Add_FractionTwoByOne(Mod_Math.GREEK_Lamda, "x", "L", "x", "", "K", "x", "", "r", "x", "", Math.Round(MaxRadiusX, 3), "")
            MyCalc.Add_FractionTwoByOne(Mod_Math.GREEK_Lamda, "y", "L", "y", "", "K", "y", "", "r", "y", "", Math.Round(MaxRadiusY, 3), "")
            ' The Boolean argument is False for the x axis and True for the y axis. The stress is
            ' multiplied by the gross area and ConvFY to give a force in the output unit.
            PcX = S.A * HK_CompressiveBucklingStrenthPC(S, Esteel, Fy, MyI, False, MyCalc, MaxRadiusX) * MyI.ConvFY
            MyCalc.Add_TwoParameterMultiply("P", "cx", "A", "", "p", "cx", Math.Round(PcX, MyI.RoundF), MyI.UnitF)
            PcY = S.A * HK_CompressiveBucklingStrenthPC(S, Esteel, Fy, MyI, True, MyCalc, MaxRadiusY) * MyI.ConvFY
            MyCalc.Add_TwoParameterMultiply("P", "cy", "A", "", "p", "cy", Math.Round(PcY, MyI.RoundF), MyI.UnitF)
            ' For these two section types, the log text below calls them H or C sections. Flexural
            ' buckling about x may be governed by the lateral-torsional strength instead.
            If S.Type = 0 Or S.Type = 3 Then
                Dim Pc_LT As Double = HK_bendingBucklingStrength(S, Esteel, Fy, MyI, S.IsWelded, MyCalc, MyBM, SectionClass, ZxEff)
                PcX = Min(Pc_LT, PcX)
                MyCalc.Add_TwoParameterMinComma("P", "cx", "P", "cLT", "P", "cx", Math.Round(PcX, MyI.RoundF), MyI.UnitF)
            ElseIf S.Type = 2 Then
                MyCalc.Add_SimpleText("HK code is missing provisions for HS sections, allows other codes, use BS 5950")
                ' PcX and PcY are passed ByRef, so any values this routine writes into them are
                ' the ones compared in the minimum below.
                Dim PBS_X As Double = BS5950_Pc_Force(S, Aeff, Fy, SectionClass, CurveX, CurveY, MyI, MyCalc, MyBM, PcX, PcY)
            End If
            ' The weaker axis governs, for example PcX 800 and PcY 500 give Pc 500.
            Dim Pc As Double = Min(PcX, PcY)
            MyCalc.Add_TwoParameterMinComma("P", "c", "P", "cx", "P", "cy", Math.Round(Pc, MyI.RoundF), MyI.UnitF)
            Return Pc
        End Function


        ''' <summary>
        ''' Only section types 0 and 3 are evaluated. Any other type skips the branch and returns
        ''' PcLT at its default of 0.
        ''' </summary>
        Function HK_bendingBucklingStrength(ByRef s As SteelBeam, ByRef E As Double, ByRef fy As Double, ByRef MyI As ProjectInformation, ByVal IsWelded As Boolean, ByRef MyCalc As MyXML_Result,
                                            ByRef MyB As Beam_Check, ByRef MyClassNumber As Integer, ByRef ZxEff As Double) As Double
            Dim PcLT As Double
            If s.Type = 0 Or s.Type = 3 Then
                MyCalc.Add_SimpleText("Calculate bending buckling strength for H or C section:")
                ' The lateral-torsional slenderness depends on the unbraced length Lb, the section
                ' class and the effective modulus ZxEff.
                Dim Lamda_Lt As Double = HK_Lamda_Lt(s, MyB.Lb, MyI, MyClassNumber, ZxEff, MyCalc)
                Dim pbLtFy As Double = HK_pbuckingStress8_1(Lamda_Lt, E, fy, MyI, s.IsWelded, MyCalc)
                PcLT = s.A * pbLtFy * MyI.ConvFY
                MyCalc.Add_TwoParameterMultiply("P", "C.LT", "A", "", "p", "b", Math.Round(PcLT, MyI.RoundF), MyI.UnitF)
            Else
            End If
            Return PcLT
        End Function


        Function HK_pbuckingStress8_1(ByRef lamda_lt As Double, ByRef E As Double, ByRef fy As Double, ByRef MyI As ProjectInformation, ByVal IsWelded As Boolean, ByRef MyCalc As MyXML_Result) As Double
            Dim pbSt As Double
            ' Limiting slenderness is 0.4·π·√(E/fy), so E and fy must be in the same unit. For E
            ' 205000 and fy 275 this gives about 34.31.
            Dim lambda As Double = 0.4 * Sqrt(System.Math.PI ^ 2 * E / fy)
            MyCalc.Add_SimpleEqual(Mod_Math.GREEK_Lamda, "0", "0.4 " & Mod_Math.GREEK_PI & "(E/fy)^0.5", Math.Round(lambda, 3) & " Eq. A8.10")        'Code is lamda0 kaldet
            ' Elastic critical stress from the lateral-torsional slenderness. With the same E and
            ' lamda_lt 60, pe is about 562.0.
            Dim Pe As Double = System.Math.PI ^ 2 * E / lamda_lt ^ 2
            MyCalc.Add_FractionTwoByOneExtended("p", "E", GREEK_PI, "", 2, "E", "", "", GREEK_Lamda, "LT", "2", Math.Round(Pe, MyI.RoundF + 1), MyI.UnitFy, Math.Round(PI, 4), 2, 1, Math.Round(E, MyI.RoundF), "2", Math.Round(lamda_lt, 3))
            ' The constant 7 is logged under the alpha LT symbol and scales every nLT branch.
            Dim Eta As Double = 7
            MyCalc.Add_SimpleEqual(GREEK_ALPHA, "LT", "7", " Eq. A8.11")
            Dim nLT As Double
            ' The welded branches form a continuous piecewise curve. It is zero up to λ0, rises at
            ' 0.014 per unit to 0.014·λ0 at 2λ0, stays flat to 3λ0, then follows 0.007·(λLT−λ0),
            ' which also equals 0.014·λ0 at 3λ0.
            If IsWelded = True Then
                MyCalc.Add_SimpleText("Examine perry factor nLT for welded sections:")
                If lamda_lt <= lambda Then
                    nLT = 0
                    MyCalc.Add_SimpleText("Lamda LT is smaller than Lamda 0")
                    MyCalc.Add_SimpleEqual("n", "LT", "0", " Eq. A8.6")
                ElseIf lamda_lt > lambda And lamda_lt <= 2 * lambda Then
                    MyCalc.Add_SimpleText("Lamda LT greater than Lamda0 and smaller equal than 2 Lamda0")
                    ' With λ0 34.31 and lamda_lt 60, nLT is 14·25.69/1000 ≈ 0.360.
                    nLT = 2 * Eta * (lamda_lt - lambda) / 1000
                    MyCalc.Add_ThreeParameterMerge("n", "LT", "0.001 * 2 " & Mod_Math.GREEK_ALPHA, "LT", "", "", "(", GREEK_Lamda, "LT", "", "-", GREEK_Lamda, "0", "", ")", Math.Round(nLT, 3), " Eq. A8.7")
                ElseIf lamda_lt > 2 * lambda And lamda_lt <= 3 * lambda Then
                    MyCalc.Add_SimpleText("Lamda LT greater than 2Lamda0 and smaller equal than 3 Lamda0")
                    nLT = 2 * Eta * lambda / 1000
                    MyCalc.Add_TwoParameterMultiply("n", "LT", "0.001 * 2 " & Mod_Math.GREEK_ALPHA, "LT", GREEK_Lamda, "0", Math.Round(nLT, 3), " Eq. A8.8")
                ElseIf lamda_lt > 3 * lambda Then
                    MyCalc.Add_SimpleText("Lamda LT greater than 3 Lamda0")
                    nLT = Eta * (lamda_lt - lambda) / 1000
                    MyCalc.Add_ThreeParameterMerge("n", "LT", "0.001 " & Mod_Math.GREEK_ALPHA, "LT", "", "", "(", GREEK_Lamda, "LT", "", "-", GREEK_Lamda, "0", "", ")", Math.Round(nLT, 3), " Eq. A8.9")
                End If
            Else
                MyCalc.Add_SimpleText("Examine perry factor nLT for rolled section:")
                ' Rolled sections use a single line. Below λ0 it would go negative, so the Max
                ' clamp afterwards holds nLT at zero.
                nLT = Eta * (lamda_lt - lambda) / 1000
                MyCalc.Add_ThreeParameterMerge("n", "LT", "0.001 " & Mod_Math.GREEK_ALPHA, "LT", "", "", "(", GREEK_Lamda, "LT", "", "-", GREEK_Lamda, "0", "", ")", Math.Round(nLT, 3), " Eq. A8.9")
                nLT = Max(nLT, 0)
                MyCalc.Add_TwoParameterMaxComma("n", "LT", "n", "LT", "0", "", Math.Round(nLT, 3), "")
            End If
            ' Because nLT is never negative, φLT² − pe·fy is at least ((fy−pe)/2)², so the square
            ' root below stays real. With nLT 0, pb reduces exactly to the smaller of fy and pe.
            Dim PLT As Double = (fy + (nLT + 1) * Pe) / 2
            MyCalc.Add_FractionTwoByOne(GREEK_PHI, "LT", "f", "y", "", "(nLT+1) p", "e", "", "2", "", "", Math.Round(PLT, MyI.RoundF + 1), MyI.UnitFy & " Eq. A8.4")
            ' The Perry root is written as pe·fy over (φ + √…), which avoids subtracting two
            ' nearly equal numbers. The welded example above gives φ ≈ 519.7 and pb ≈ 179.8.
            pbSt = Pe * fy / (PLT + Sqrt(PLT ^ 2 - Pe * fy))
            MyCalc.Add_FractionTwoByOne("p", "b", "p", "e", "", "f", "y", "", "" & GREEK_PHI & ".LT +(" & GREEK_PHI & ".LT^2 -pe fy)^0.5", "", "", Math.Round(pbSt, MyI.RoundF + 1), MyI.UnitFy & " Eq A8.2")
            Return pbSt
        End Function

    End Class
End Module
End Namespace
