' Computes steel member design quantities and writes each step to a calculation report: an
' equivalent slenderness for lateral-torsional buckling, a web shear buckling resistance, a
' compressive buckling stress from a Perry-Robertson type curve, and an overall beam check. Every
' routine except the shear one appends formatted lines to the MyXML_Result it is given, so the
' report follows the order of calls. The beam check classifies the section first, because that
' call fills the web and flange classes and the LTX/LTY values that the compressive resistance
' needs. It then gets the bending resistances and finally the interaction ratio that decides the
' adequacy text.
Imports DEEPEX2014.MOD_Concrete
Imports DEEPEX2014.MOD_SteelBeams
Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator


    Partial Public Class SteelBeamCalculator
        ''' <summary>
        ''' Returns λLT = u·v·λ·√βw. For a section type other than 0 or 3, u and x stay 0, so λ/x is
        ''' infinite, v becomes 0 and the result is 0. A class number outside 0 to 3 leaves βw at 0
        ''' and also gives 0.
        ''' </summary>
        Public Function HK_Lamda_Lt(ByRef s As SteelBeam, ByRef Le As Double, ByRef MyI As ProjectInformation, ByRef MyClassNumber As Integer, ByRef ZxEff As Double, ByRef MyCalc As MyXML_Result) As Double

            'Number 9.8.2.1
            'Assuming Mx correspond to y grid for section and Z correspond to x grid for section
            'find section properties Zxx
            Dim ry As Double = (Le * MyI.ConvLD) / s.rY

            'title
            Dim Lamda_Lt As Double
            Call MyCalc.Add_FractionSimple(GREEK_Lamda, "", "", "L", "t", "", "", "r", "y", "", "", CStr(Math.Round(ry, 3)), "")
            ' Example: Iyy = 0.1·Ixx gives γ = 0.9. This value sits under the fourth root for u.
            Dim Gamma As Double = 1 - s.Iyy / s.Ixx
            Call MyCalc.Add_OneParameterMergeTwoParameterFraction(GREEK_GAMMA, "", "1", "", "-", "I", "yy", "I", "xx", CStr(Math.Round(Gamma, 3)), " Eq. A8.20")

            Dim d As Double
            Dim LamdaP As Double
            Dim X As Double

            'title
            Select Case s.Type
                Case 0
                    Call MyCalc.Add_SimpleText("Lt calculations for H beam")
                    ' hs is D minus one flange thickness, for example 300 - 10 = 290.
                    d = s.d - s.tf
                    Call MyCalc.Add_TwoParameterSubtract("h", "s", "D", "", "t", "f", CStr(Math.Round(d, MyI.RoundDX)), MyI.UnitD)
                    LamdaP = (4 * s.Zxx ^ 2 * Gamma / (s.A ^ 2 * d ^ 2)) ^ 0.25


                    Call MyCalc.Add_FractionTwoByTwo("u", "", "4 Z", "xx", "2", GREEK_GAMMA, "", "", "A", "", "2", "h", "s", "2", CStr(Math.Round(LamdaP, 4)), " Eq. A8.14", "", "", "0.25")

                    X = 0.566 * d * Math.Sqrt(s.A / s.J)
                    Call MyCalc.Add_TwoParameterMultiply("x", "", "0.566 h", "s", "(A/J)^0.5", "", CStr(Math.Round(X, 4)), " Eq. A8.17")
                Case 3
                    Call MyCalc.Add_SimpleText("Lt calculations for channel")
                    LamdaP = ((s.Iyy * s.Zxx ^ 2 * Gamma) / (s.A ^ 2 * s.Cw)) ^ 0.25

                    Call MyCalc.Add_FractionTwoByTwo("u", "", "Ixx Z", "xx", "2", GREEK_GAMMA, "", "", "A", "", "2", "C", "", "w", CStr(Math.Round(LamdaP, 4)), " Eq. A8.15", "", "", "0.25")
                    X = 1.132 * Math.Sqrt(s.A * s.Cw / (s.J * s.Iyy))
                    Call MyCalc.Add_TwoParameterMultiply("x", "", "1.132 ", "s", "(A/Cw)^0.5", "", CStr(Math.Round(X, 4)), " Eq. A8.18")
            End Select
            Dim Beta As Double
            ' Classes 0 and 1 take βw = 1. Class 2 uses elastic over plastic modulus. Class 3 uses
            ' the effective modulus passed in as ZxEff.
            Select Case MyClassNumber
                Case 0, 1
                    Beta = 1
                    Call MyCalc.Add_SimpleEqual(GREEK_BETA, "w", "1", " Class 1")
                Case 2
                    Beta = s.Sxx / s.Zxx
                    Call MyCalc.Add_TwoParameterFraction(GREEK_BETA, "w", "W", "el.x", "W", "pl.x", CStr(Math.Round(Beta, 3)), " Eq. 8.28")
                Case 3
                    Beta = ZxEff / s.Zxx
                    Call MyCalc.Add_TwoParameterFraction(GREEK_BETA, "w", "W", "el.x.Effective", "W", "pl.x", CStr(Math.Round(Beta, 3)), " Eq. 8.29")
            End Select
            ' Example: λ = 100 and x = 20 give (100/20)² = 25, so 1 + 1.25 = 2.25, 2.25^0.25 ≈
            ' 1.2247 and v ≈ 0.8165.
            Dim V As Double = 1 / ((1 + 0.05 * (ry / X) ^ 2) ^ 0.25)

            Call MyCalc.Add_TwoParameterFraction("v", "", "1", "", "(1+ 0.05(" & GREEK_Lamda & "/x)^2)^0.25", "", CStr(Math.Round(V, 4)), "Eq. A8.16")
            Lamda_Lt = LamdaP * V * ry * Math.Sqrt(Beta)
            Call MyCalc.Add_ThreeParameterMerge(GREEK_Lamda, "LT", "u v", "", "", "", "", GREEK_Lamda, "", "", "", GREEK_BETA, "w", "0.5", "", CStr(Math.Round(Lamda_Lt, 3)), " Eq. A8.12")
            Return Lamda_Lt
        End Function

        ''' <summary>
        ''' Returns the web shear capacity fvcr·tw·(D - 2tf). Lamda_W is the unbraced length over
        ''' the clear web depth, Sigma2 is an elastic critical shear stress, and Lamda_W2 =
        ''' √(0.6fy/Sigma2) picks the buckling branch. Nothing is written to the report.
        ''' </summary>
        Public Function HK_ShearBucklingWebStrength(ByRef S As SteelBeam, ByRef fy As Double, ByRef MyI As ProjectInformation, ByRef MyB As Beam_Check) As Double
            Dim Sigma1 As Double = 0.6 * fy
            Dim Lamda_W As Double = (MyB.Lb * MyI.ConvLD) / (S.d - 2 * S.tf)
            Dim Sigma2 = 0.0
            If Lamda_W <= 1.0 Then
                ' Example for the other branch: Lamda_W = 2 and D/tw = 50 give (1 +
                ' 0.75/4)·(1000/50)² = 1.1875·400 = 475.
                Sigma2 = (0.75 + 1 / Lamda_W ^ 2) * (1000 / (S.d / S.tw)) ^ 2
            Else
                Sigma2 = (1 + 0.75 / Lamda_W ^ 2) * (1000 / (S.d / S.tw)) ^ 2
            End If
            ' The critical stress is left unscaled only when UnitSystem is 2. Otherwise it is
            ' scaled by the ratio of UnitConvert(1).fc to the stress factor of the active system.
            If MyI.UnitSystem <> 2 Then
                Sigma2 = Sigma2 * UnitConvert(1).fc / UnitConvert(MyI.UnitSystem - 1).fc
            End If

            Dim Lamda_W2 = Math.Sqrt(Sigma1 / Sigma2)
            Dim fvCr As Double
            ' The welded branches join without jumps. At 0.8 the middle formula gives (13.48 -
            ' 4.48)/9 = 1.0·Sigma1, and at 1.25 it gives 0.72·Sigma1, which equals 0.9/1.25. The
            ' rolled curve likewise meets 0.9/λ at 0.9.
            If S.IsWelded Then
                If Lamda_W2 <= 0.8 Then
                    fvCr = Sigma1
                ElseIf Lamda_W2 > 0.8 And Lamda_W2 < 1.25 Then
                    fvCr = (13.48 - 5.6 * Lamda_W2) * Sigma1 / 9
                Else
                    fvCr = (0.9 * Sigma1) / Lamda_W2
                End If
            Else
                If Lamda_W2 <= 0.9 Then
                    fvCr = Sigma1
                Else
                    fvCr = (0.9 * Sigma1) / Lamda_W2
                End If
            End If
            Dim VW As Double = fvCr * S.tw * (S.d - 2 * S.tf)
            Return VW
        End Function

        Public Function HK_CompressiveBucklingStrenthPC(ByRef S As SteelBeam, ByRef E As Double, ByRef MyFY As Double, ByRef MyI As ProjectInformation, ByRef IsWeakAxis As Boolean, ByRef MyCalc As MyXML_Result, ByRef myLamda As Double)

            ' Curves 0 to 4 map to α from 1.8 to 8.0. Any other curve number leaves α at 0, so η
            ' becomes 0.
            Dim Curve As Integer = BS5950_ReturnBucklingCurve(S, MyFY, IsWeakAxis, MyI, MyCalc, S.IsWelded, S.IsColdFormed)
            Dim ss As String = "x"
            If IsWeakAxis = True Then
                ss = "y"
            End If
            Dim alpha As Double = 0
            Dim MyCurveName As String
            Select Case Curve
                Case 0
                    MyCurveName = "a0"
                    alpha = 1.8
                Case 1
                    MyCurveName = "A"
                    alpha = 2.0
                Case 2
                    MyCurveName = "B"
                    alpha = 3.5
                Case 3
                    alpha = 5.5
                    MyCurveName = "C"
                Case 4
                    MyCurveName = "D"
                    alpha = 8.0
            End Select
            Call MyCalc.Add_SimpleEqual(GREEK_ALPHA, "", alpha, " for curve " & MyCurveName)
            ' Example: E = 205000 and fy = 275 give π²E/fy ≈ 7357, a square root ≈ 85.8 and λ0 ≈
            ' 17.2.
            Dim LamdaP = 0.2 * Math.Sqrt(Math.PI ^ 2 * E / MyFY)

            Call MyCalc.Add_OneParameterMergeTwoParameterFractionWithExponent(GREEK_Lamda, "0", "0.2 " & GREEK_PI, "", "", "E", "", "f", "y", CStr(Math.Round(LamdaP, 3)), " Eq. A8.35", "0.5")

            Dim Eta As Double = alpha * (myLamda - LamdaP) / 1000

            Call MyCalc.Add_ThreeParameterMerge("n", "", "0.001 " & GREEK_ALPHA, "", "", "", "(", GREEK_Lamda, ss, "", "-", GREEK_Lamda, "0", "", ")", CStr(Math.Round(Eta, 6)), "")
            ' Clamping η at 0 means that slenderness below λ0 adds no imperfection. The report
            ' shows both the raw and the clamped value.
            Eta = Math.Max(Eta, 0)
            Call MyCalc.Add_TwoParameterMaxComma("n", "", "n", "", "0", "", CStr(Math.Round(Eta, 6)), "")

            Dim FE As Double = Math.PI ^ 2 * E / (myLamda ^ 2)

            Call MyCalc.Add_FractionTwoByOneExtended("p", "e", "E", "", "", GREEK_PI, "", "2", GREEK_Lamda, ss, "2", CStr(Math.Round(FE, MyI.RoundF)), MyI.UnitFy & " Eq. A8.32", Math.Round(E, 3), 1, 2, Math.Round(Math.PI, 4), 2, Math.Round(myLamda, 3))

            Dim PHI_NEW As Double = (MyFY + (Eta + 1) * FE) / 2

            Call MyCalc.Add_FractionTwoByOne(GREEK_PHI, "c", "f", "y", "", "+(n+1)p", "e", "", "2", "", "", CStr(Math.Round(PHI_NEW, MyI.RoundF)), MyI.UnitFy & " Eq. A8.33")

            ' This is the smaller root of (pe - pc)(fy - pc) = η·pe·pc, written to avoid
            ' cancellation. With η = 0, fy = 275 and pe = 400, φ = 337.5, √(113906.25 - 110000) =
            ' 62.5, and pc = 110000/400 = 275, that is the lower of fy and pe.
            Dim Sigma_cr = FE * MyFY / (PHI_NEW + Math.Sqrt(PHI_NEW ^ 2 - FE * MyFY))
            Call MyCalc.Add_FractionTwoByTwo("p", "c", "p", "e", "", "f", "y", "", GREEK_PHI, "c", "", "+(" & GREEK_PHI & ".c^2-p.e fy)^0.5", "", "", CStr(Math.Round(Sigma_cr, MyI.RoundF + 1)), " Eq. A8.31")

            Return Sigma_cr
        End Function

        Public Sub CSA_S16_19_BeamCheck(ByRef MyS As SteelBeam, ByRef MyC As Steel_Code, ByRef L As BeamLoad, ByRef MyB As Beam_Check, ByRef MyResult As String, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation)
            ' In VB an empty string also equals Nothing, so both cases start the result with a
            ' single space.
            If MyResult = Nothing Then
                MyResult = " "
            End If
            ' Live and dead moments are summed before the absolute value is taken, so only the
            ' magnitude of the combined moment is checked.
            Dim Ma As Double = L.Mx + L.MxDL
            Dim Mi As Double = L.Myy + L.MyDL
            Ma = Math.Abs(Ma)
            Mi = Math.Abs(Mi)
            Dim MyP As Double = L.P
            Dim S As String = "SECTION: " & MyS.DES & vbCrLf
            If MyS.Type = 0 Then S = S & "Section is W or I beam" & vbCrLf
            If MyS.Type = 1 Then S = S & "Section is pipe" & vbCrLf
            If MyS.Type = 2 Then S = S & "Section is hollow" & vbCrLf
            If MyS.IsCustom Then S = S & "Section is custom" & vbCrLf
            Call MyCalc.Add_SimpleText(S)

            ' The section text is added after the header has gone to the report, so it appears
            ' only in MyResult.
            S = S & MyS.Section & vbCrLf

            'Check classification
            Dim LTX As Double = -1
            Dim LTY As Double = -1
            ' Besides returning the class used for bending, this call sets the web and flange
            ' classes by reference and may overwrite LTX and LTY from their initial -1.
            Dim IsCompact As Integer = CSA_S16_19_IsCompact(MyS, MyS.WebIsCompact, MyS.FlangeIsCompact, MyCalc, MyI, Ma, Mi, MyP, MyC, LTX, LTY)
            If MyS.Type = 0 Or MyS.Type = 3 Or MyS.IsCustom = True Or MyS.Type = 2 Then
                Call MyCalc.Add_SimpleText("Section has web in class " & MyS.WebIsCompact)
                Call MyCalc.Add_SimpleText("Section has flange in class " & MyS.FlangeIsCompact)
            End If
            If MyS.Type = 1 Then
                Call MyCalc.Add_SimpleText("Pipe classified in class " & MyS.WebIsCompact)
            End If

            '9. Compressive strength.
            If MyP >= 0 Then
                MyB.Pa = CSA_S16_19_Cr(MyS, MyB, MyI, MyCalc, MyS.IsWelded, LTX, LTY)
            Else
                MyB.Fa = MyS.Fy * MyC.Rtb
                MyB.Pa = MyB.Fa * MyS.A
                Call MyCalc.Add_TwoParameterMultiply("C", "rt", Mod_Math.GREEK_PHI & " A", "", "F", "y", CStr(Math.Round(MyB.Pa, MyI.RoundF)), MyI.UnitF & " in tension")
            End If

            MyB.MaX = CSA_S16_19_Mrx(MyS, MyB, IsCompact, MyI, MyCalc)
            MyB.MaY = CSA_S16_19_Mry(MyS, MyB, IsCompact, MyI, MyCalc)
            Dim MaxPrime As Double
            MyB.StressCheck = CSA_S16_19_StressCheck(MyS, MyB, Ma, Mi, MyP, L, MyCalc, IsCompact, MyI, MaxPrime)
            ' The MaxPrime output of the stress check replaces the Mrx stored just above, so
            ' MyB.MaX ends up holding the stress check's value.
            MyB.MaX = MaxPrime
            ' A ratio of exactly 1.0 counts as adequate.
            If MyB.StressCheck > 1 Then
                S = S & ">1.0 Section not adequate."
            Else
                S = S & "<=1.0 Section adequate."
            End If
            MyResult = MyResult & S
        End Sub

    End Class
End Module
End Namespace
