' Computes the nominal flexural resistance of a rectangular hollow (box) steel section about one
' chosen axis, writes each step as a formula line into the MyXML report, and returns the result in
' kip-ft. Web slenderness sets the plastification factor Rpc; for a slender web it also replaces
' My with the yield moment of an effective section built with AASHTO_9TH_be. Flange slenderness
' then sets the reduction m. The torsional constant J gives Lp and Lr, and together with fyr and
' Rb from the other helpers the unbraced length picks either the plateau formula or the
' straight-line formula. My, Rpc and m must be final before the lateral-torsional part runs,
' because Lp and Mn both use them.
Option Strict Off
Option Explicit On

Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.Mod_Math


Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Partial Public Class SteelBeamCalculator

        ''' <summary>
        ''' IsCompactFlex is set to True only when the web is compact; the other branches leave the
        ''' caller's value unchanged. Lamda_Rweb, Lamda_Rflange and Fcr are only passed on to
        ''' AASHTO_9TH_be and AASHTO_9TH_Rb. Result units: section values in inches and ksi give
        ''' k-in, which is divided by 12 at the end.
        ''' </summary>
        Public Function AASHTO_9TH_BOX_Mnx_Mny(ByRef S As SteelBeam, ByRef MyB As Beam_Check, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result,
                                               ByRef IsXaxis As Boolean, ByRef IsCompactFlex As Boolean, ByRef Lamda_Rweb As Double, ByRef Lamda_Rflange As Double, ByRef Fcr As Double) As Double
            'the flange class is based on table 6.9.4.2.2b-1 instead of 6.9.4.1.2-1

            'Chapter 6.12.2.2.2b 
            'a=Dce/2  for symm. box, a=bf/2 for minor axis
            'b=a

            Dim a As Double
            Dim b As Double
            Dim lamda_pw As Double
            Dim lamda_y As Double
            Dim My As Double
            Dim Mp As Double
            Dim lamda_rw As Double
            Dim lamda_f As Double
            Dim lamda_rf As Double

            Dim Rpc As Double

            Dim My_test As Double

            Dim Mo As String
            Dim Limgiven As Double
            Dim Lp As Double
            Dim fyr As Double
            Dim Ao As Double
            Dim term1 As Double
            Dim term2 As Double
            Dim term3 As Double
            Dim J As Double
            Dim Lr As Double
            Dim Rb As Double
            Dim a_c As Double
            Dim Myce As Double
            Dim val1 As Double
            Dim val2 As Double
            Dim val3 As Double
            Dim m As Double
            Dim m_part As Double
            Dim Lamda_pf As Double
            Dim bf As Double

            Dim lamda_rw_web As Double
            Dim Rh As Double
            Dim m_web As Double
            Dim web_ratio As Double

            ' For the strong axis the webs are the D sides, so half of D is in compression; for
            ' the weak axis the bf sides play that role.
            If IsXaxis = True Then
                'examine strong axis 
                MyXML.Add_SimpleText("Examine strong axis for box section")
                a = S.D / 2
                MyXML.Add_TwoParameterMultiply("D", "ce", "0.5", "", "D", "", Math.Round(a, 3), " in for symmetrical section")
            Else
                'examine weak axis 
                MyXML.Add_SimpleText("Examine weak axis for box section")
                a = S.bf / 2
                MyXML.Add_TwoParameterMultiply("D", "ce", "0.5", "", "b", "f", Math.Round(a, 3), " in for symmetrical section")

            End If
            ' With b equal to a, the ratio a/b in the next formula is always 1, so lamda_y reduces
            ' to 3.1·sqrt(E/Fy).
            b = a

            MyXML.Add_SimpleEqual("D", "cpe", Math.Round(a, 3), "in same as Dce (depth in compression for plastic moment)")

            ' 2a/tP is D/tP for the strong axis and bf/tP for the weak axis; a 10 x 10 x 0.5 box
            ' gives 20.
            lamda_pw = 2 * a / S.tP

            MyXML.Add_TwoParameterFraction(GREEK_Lamda, "w", "2 D", "ce", "t", "", Math.Round(lamda_pw, 3), ", Eq. 6.12.2.2.2c-2")

            ' With E = 29000 and Fy = 50, sqrt(580) = 24.08, so lamda_y = 74.66 and the 10 x 10 x
            ' 0.5 box (20) is compact.
            lamda_y = 3.1 * (a / b) * Math.Sqrt(S.E / S.Fy)
            MyXML.Add_OneParameterMergeTwoParameterFraction(GREEK_Lamda, "pw", "3.1 Dce/Dcpe", "", "", "E", "s", "f", "y", Math.Round(lamda_y, 3), ", Eq. 6.12.2.2.2c-3", "0.5")

            'cl. 6.9.4.1.1
            If IsXaxis = True Then
                ' Mp is only used by the non-compact branch below. My may later be replaced by an
                ' effective-section value, but Mp is never recomputed.
                My = S.Fy * S.Sxx
                Mp = S.Fy * S.Zxx

                MyXML.Add_TwoParameterMultiply("M", "yce", "S", "xx", "f", "y", Math.Round(My, 3), "k-in")
                MyXML.Add_TwoParameterMultiply("M", "pe", "Z", "xx", "f", "y", Math.Round(Mp, 3), "k-in")

            Else
                My = S.Fy * S.Syy
                Mp = S.Fy * S.Zyy
                MyXML.Add_TwoParameterMultiply("M", "yce", "S", "yy", "f", "y", Math.Round(My, 3), "k-in")
                MyXML.Add_TwoParameterMultiply("M", "pe", "Z", "yy", "f", "y", Math.Round(Mp, 3), "k-in")
            End If

            ' Three-way split on web slenderness: compact (Rpc = Z/S), non-compact (interpolated
            ' Rpc), or slender (Rpc = 1 plus a reduced effective-section My).
            If lamda_pw <= lamda_y Then
                IsCompactFlex = True
                MyXML.Add_SimpleText("Section is classified as compact for flexure.")
                If IsXaxis Then
                    Rpc = S.Zxx / S.Sxx
                    MyXML.Add_FractionSimple("R", "pc", "", "Z", "xx", "", "", "S", "xx", "", "", Math.Round(Rpc, 3), ", Eq. 6.12.2.2.2c-4")
                Else
                    Rpc = S.Zyy / S.Syy
                    MyXML.Add_FractionSimple("R", "pc", "", "Z", "yy", "", "", "S", "yy", "", "", Math.Round(Rpc, 3), ", Eq. 6.12.2.2.2c-4")
                End If
            Else
                ' With E = 29000 and Fy = 50 this gives 4.6 × 24.08 = 110.78, the upper limit of
                ' the non-compact range.
                lamda_rw_web = 4.6 * Math.Sqrt(S.E / S.Fy)
                MyXML.Add_OneParameterMergeTwoParameterFraction(GREEK_Lamda, "pw", "4.6", "", "", "E", "s", "f", "y", Math.Round(lamda_rw_web, 3), ", Eq. 6.12.2.2.2c-6", "0.5")

                If lamda_pw <= lamda_rw_web Then
                    MyXML.Add_SimpleText("Section is classified as non-compact")
                    Rh = 1.0
                    MyXML.Add_SimpleEqual("R", "h", Math.Round(Rh, 3), " hybrid factor=1, 6.10.1.10.1 for symmetrical sections")

                    ' Linear interpolation between the two limits. At lamda_pw = lamda_y, m_web =
                    ' 1 and Rpc = Mp/My. At lamda_pw = lamda_rw_web, m_web = My/Mp and Rpc = 1.
                    m_web = 1 - (1 - Rh * My / Mp) * (lamda_pw - lamda_y) / (lamda_rw_web - lamda_y)
                    ' val1 and web_ratio repeat parts of m_web only for the report; m_web above is
                    ' already complete.
                    val1 = 1 - Rh * My / Mp
                    MyXML.Add_OneParameterMergeTwoParameterFraction("val", "1", "1", "", "-", "Rf M", "yce", "M", "pe", Math.Round(val1, 3), " intermediate parameter")

                    web_ratio = (lamda_pw - lamda_y) / (lamda_rw_web - lamda_y)
                    MyXML.Add_FractionTwoByTwo("val", "2", GREEK_Lamda, "w", "", "-" & GREEK_Lamda, "pw", "", GREEK_Lamda, "rw", "", "-" & GREEK_Lamda, "pw", "", Math.Round(web_ratio, 3), " interim parameter")
                    MyXML.Add_TwoParameterMultiply("m", "", "1 - val", "1", " val", "2", Math.Round(m_web, 3), " from Eq. 6.12.2.2.c-7")

                    ' Keeps m_web at or below 1 so that Rpc cannot exceed Mp/My times one.
                    m_web = Math.Min(m_web, 1)
                    MyXML.Add_TwoParameterMinComma("m", "", "m", "", "1", "", Math.Round(m_web, 3), "")

                    ' Rpc scales My, so later Mn = m·Rb·Rpc·My lies between My and Mp across the
                    ' non-compact range.
                    Rpc = m_web * Mp / My
                    MyXML.Add_FractionSimple("R", "pc", "", "m M", "pe", "", "", "M", "yce", "", "", Math.Round(Rpc, 3), ", Eq. 6.12.2.2.c-7")
                Else
                    'calculate effective width factors for flange with Table 6.9.4.2.2b-1, Rpc set to 1
                    MyXML.Add_SimpleText("Calculate effective width factors for flange with Table 6.9.4.2.2b-1, Rpc set to 1")
                    Dim d As Double
                    Dim tf As Double
                    Dim c1 As Double
                    Dim c2 As Double
                    Dim c3 As Double

                    ' Every wall uses the single thickness tP. The plate width d is the flat width
                    ' between corners, taken as the outer dimension less 3·tP, as in the flange
                    ' slenderness further down.
                    tf = S.tP
                    ' depending on x or y- axis
                    If IsXaxis = True Then
                        d = S.bf - 3 * S.tP
                    Else
                        d = S.D - 3 * S.tP
                    End If

                    ' Only c1 differs between cold-formed and hot-rolled sections; c3 is zero for
                    ' both.
                    If S.IsColdFormed Then
                        c1 = 0.22
                        c2 = 1.38
                        c3 = 0
                    Else
                        c1 = 0.2
                        c2 = 1.38
                        c3 = 0
                    End If
                    MyXML.Add_SimpleEqual("c", "1", Math.Round(c1, 3), " ")
                    MyXML.Add_SimpleEqual("c", "2", Math.Round(c2, 3), " ")
                    MyXML.Add_SimpleEqual("c", "3", Math.Round(c3, 3), " ")

                    If IsXaxis Then
                        ' The local bf receives the effective width from AASHTO_9TH_be and is
                        ' separate from S.bf. The strong axis passes Lamda_Rweb and the weak axis
                        ' passes Lamda_Rflange.
                        bf = AASHTO_9TH_be(d, tf, Lamda_Rweb, S.Fy, Fcr, c1, c2, c3, MyXML)
                    Else
                        bf = AASHTO_9TH_be(d, tf, Lamda_Rflange, S.Fy, Fcr, c1, c2, c3, MyXML)
                    End If

                    ' In the slender case the reduction is carried by the smaller
                    ' effective-section My computed below, not by Rpc.
                    Rpc = 1
                    Dim tsu As Double
                    Dim tsv As Double
                    Dim tsq As Double
                    tsu = S.tP
                    tsv = S.tP
                    tsq = S.tP

                    Dim b_eff As Double
                    Dim H As Double
                    Dim h_pw_1 As Double
                    Dim h_pw_2 As Double
                    Dim h_pw_3 As Double
                    Dim h_p As Double
                    Dim y_bar As Double
                    Dim y1 As Double

                    If IsXaxis Then
                        ' The effective width is clamped at zero so a negative result from
                        ' AASHTO_9TH_be cannot subtract area.
                        b_eff = Math.Max(bf, 0)
                        h_pw_1 = 2 * S.D * S.tw
                        h_pw_2 = b_eff * S.tP
                        h_pw_3 = 4 * S.tP * S.tP
                        h_p = S.bf * S.tP
                        H = S.D
                    Else
                        b_eff = Math.Max(bf, 0)
                        h_pw_1 = 2 * S.bf * S.tP
                        h_pw_2 = b_eff * S.tP
                        h_pw_3 = 4 * S.tP * S.tP
                        h_p = S.D * S.tP
                        H = S.bf
                    End If

                    'neutral axis of the effective section
                    y1 = h_p + h_pw_1 + h_pw_3 - h_pw_2
                    ' a is reused here as the distance from the neutral axis of the effective
                    ' section; its earlier half-depth value is no longer needed, since lamda_pw
                    ' was already computed.
                    a = (y1 + Math.Sqrt(y1 ^ 2 + 2 * h_pw_2 * h_pw_3 - 2 * h_pw_3 ^ 2)) / (8 * S.tP) - S.tP
                    ' My is overwritten on the next line, so Lp and every later Mn formula use the
                    ' effective-section yield moment, not Fy·S.
                    y_bar = a + S.tP

                    'yield moment of the effective section
                    My = S.Fy * (h_pw_2 / y_bar * (a * tsu / 2 + tsu ^ 2 / 3) + h_p * (H + tsv / 2) + tsq * (H ^ 2 + tsu ^ 2 - 7 * y_bar ^ 2 / 3 + 3 * y_bar * tsu - 3 * a ^ 3 / (3 * y_bar)))
                End If
            End If

            ' m defaults to 1; each of the three branches below assigns it again.
            m = 1
            Mo = "Classify hollow structural section for compact/noncompact status, Table 6.9.4.2.1, pg. 6-117"
            MyXML.Add_SimpleText(Mo)

            If IsXaxis = True Then
                ' The compression flange is the bf side for the strong axis and the D side for the
                ' weak axis. A 10 x 10 x 0.5 box gives (10 − 1.5)/0.5 = 17.
                lamda_f = (S.bf - 3 * S.tP) / S.tP

                MyXML.Add_FractionTwoByOne(GREEK_Lamda, "f", "b", "f", "", "- 3 t", "p", "", "t", "p", "", Math.Round(lamda_f, 3), " simplified approach assuming round corners")
            Else
                lamda_f = (S.D - 3 * S.tP) / S.tP

                MyXML.Add_FractionTwoByOne(GREEK_Lamda, "f", "D", "", "", "- 3 t", "p", "", "t", "p", "", Math.Round(lamda_f, 3), " simplified approach assuming round corners")
            End If

            '6.12.2.2.2c-11
            If S.IsColdFormed Then
                ' Although named lamda_rw, this holds the flange compactness limit; the next lines
                ' copy it to Lamda_pf.
                lamda_rw = 1.28 * Math.Sqrt(S.E / S.Fy)
                Mo = GREEK_Lamda & "rf= 1.28 (E/Fy)^0.5 =  " & Math.Round(lamda_rw, 3) & " for cold formed HSS"
                MyXML.Add_SimpleText(Mo)
            Else
                lamda_rw = 1.4 * Math.Sqrt(S.E / S.Fy)
                Mo = GREEK_Lamda & "rf= 1.4 (E/Fy)^0.5 =  " & Math.Round(lamda_rw, 3) & " for hot rolled HSS"
                MyXML.Add_SimpleText(Mo)
            End If

            ' Hot-rolled with E = 29000 and Fy = 50: Lamda_pf = 33.72 and lamda_rf = 52.60, so a
            ' flange ratio of 17 takes the compact branch.
            Lamda_pf = lamda_rw
            lamda_rf = 1.56 * Lamda_pf

            ' A ratio exactly equal to Lamda_pf falls into the interpolation branch, which gives m
            ' = 1 there.
            If lamda_f < Lamda_pf Then
                m = 1.0
                MyXML.Add_SimpleEqual("R", "f", "1", " for compact sections 6.12.2.2.2c-11")
            ElseIf lamda_f > lamda_rf Then
                m = 0.85
                MyXML.Add_SimpleEqual("R", "f", "0.85", " for slender sections 6.12.2.2.2c-16")
            Else

                MyXML.Add_TwoParameterMultiply(GREEK_Lamda, "pf", "1.56", "", GREEK_Lamda, "rf", Math.Round(Lamda_pf, 3), ", Eq. 6.12.2.2.2c-13")
                ' Inside the range the fraction lies between 0 and 1, so m runs from 1 down to
                ' 0.85, matching the slender-flange value at lamda_rf. For lamda_f = 43.16
                ' (midway), m = 0.925.
                m = 1 - 0.15 * (lamda_f - Lamda_pf) / (lamda_rf - Lamda_pf)
                m_part = 0.15 * (lamda_f - Lamda_pf) / (lamda_rf - Lamda_pf)
                ' m_part repeats the subtracted term only for the report.
                m = Math.Min(m, 1)
                MyXML.Add_FractionTwoByTwo("val", "rf", GREEK_Lamda, "f", "", "-" & GREEK_Lamda, "pf", "", GREEK_Lamda, "rf", "", "-" & GREEK_Lamda, "pf", "", Math.Round(m_part, 3), ", part of Eq. 6.12.2.2.2c-14")

                MyXML.Add_TwoParameterSubtract("R", "f", "1", "", "val", "rf", Math.Round(m, 3), " but equal or smaller than 1, Eq. 6.12.2.2.2c-14")

            End If


            '1. Check the lateral-torsional buckling resistance

            Limgiven = MyB.Lb * MyB.Kx * MyI.ConvLD
            ' Limgiven is compared directly with Lp and Lr, which are reported in inches.
            fyr = AASHTO_9TH_fyr(S, MyXML)

            ' Ao is the area enclosed by the wall centrelines, computed from the centreline
            ' dimensions.
            Ao = (S.bf - S.tP) * (S.D - S.tP)
            MyXML.Add_SimpleEqual("A", "o", "(bf - tp)(D - tp) =" & Math.Round(Ao, 3), "in2")
            term1 = S.bf - S.tP
            term2 = S.D - S.tP
            ' Sum of b/t around all four walls using centreline widths. For a 10 x 10 x 0.5 box, 2
            ' x (19 + 19) = 76. With Ao = 90.25, J = 4 x 8145.06 / 76 = 428.69.
            term3 = 2 * (term1 / S.tP + term2 / S.tP)
            J = 4 * Ao ^ 2 / term3
            MyXML.Add_SimpleEqual("J", "", "4 Ao^2/Sum(bm/t) = " & Math.Round(J, 2), "in4, Eq. 6.12.2.2.2e-3")
            ' The strong-axis length limits use rY and Sxx; the weak-axis limits use rX and Syy.
            ' Lp divides by My, so a slender web's reduced My raises Lp.
            If IsXaxis Then
                Lp = 0.1 * S.E * S.rY * (Math.Sqrt(J * S.A)) / My
                MyXML.Add_SimpleEqual("L", "p", "0.1 E rY [J A]^0.5 / Myce = " & Math.Round(Lp, 3), "in, Eq. 6.12.2.2.2e-4")
                Lr = 0.6 * S.E * S.rY * (Math.Sqrt(J * S.A)) / (fyr * S.Sxx)
                MyXML.Add_SimpleEqual("L", "r", "0.6 E rY [J A]^0.5 / (Fyr Sxx) = " & Math.Round(Lr, 3), "in, Eq. 6.12.2.2.2e-5")
            Else
                Lp = 0.1 * S.E * S.rX * (Math.Sqrt(J * S.A)) / My
                MyXML.Add_SimpleEqual("L", "p", "0.1 E rX [J A]^0.5 / Myce = " & Math.Round(Lp, 3), "in, Eq. 6.12.2.2.2e-4")
                Lr = 0.6 * S.E * S.rX * (Math.Sqrt(J * S.A)) / (fyr * S.Syy)
                MyXML.Add_SimpleEqual("L", "r", "0.6 E rX [J A]^0.5 / (Fyr Syy) = " & Math.Round(Lr, 3), "in, Eq. 6.12.2.2.2e-5")
            End If

            ' Rb is found once, before the length check, and multiplies both formulas below.
            Rb = AASHTO_9TH_Rb(S, IsXaxis, Fcr, MyXML, Lamda_Rweb, Lamda_Rflange)

            ' At or below Lp the full capacity m·Rb·Rpc·My applies, without Cb.
            If Limgiven <= Lp Then
                'Yielding
                My_test = m * Rb * Rpc * My

                MyXML.Add_SimpleText("Lb smaller equal to Lp then:")
                MyXML.Add_ThreeParameterMultiply("M", "n", "Rb R", "f", "R", "pc", "M", "yce", Math.Round(My_test, 3), " k-in, Eq. 6.12.2.2.2e-1")
            Else
                MyXML.Add_SimpleText("Lb  is greater than Lp then:")

                If IsXaxis Then
                    a_c = S.Sxx

                    MyXML.Add_SimpleEqual("S", "xce", "Sxx=" & Math.Round(a_c, 3), "in3")
                Else
                    a_c = S.Syy
                    MyXML.Add_SimpleEqual("S", "xce", "Syy=" & Math.Round(a_c, 3), "in3")
                End If

                val3 = (Limgiven - Lp) / (Lr - Lp)
                val2 = Rpc * m * My - fyr * a_c
                Myce = Rpc * m * My

                MyXML.Add_ThreeParameterMultiply("val", "1", "R", "pc", "R", "f", "M", "yce", Math.Round(Myce, 3), "k-in partial parameter")
                MyXML.Add_SimpleEqual("val", "2", "Rpc Rf Myce - Fyr Sxce = " & Math.Round(val2, 3), "k-in, partial parameter")

                MyXML.Add_FractionTwoByTwo("val", "3", "L", "b", "", "L", "p", "", "L", "r", "", "L", "p", "", Math.Round(val3, 3), " partial parameter")

                ' Straight line from Rpc·m·My at Lb = Lp down to fyr·Sce at Lb = Lr, scaled by
                ' Cb·Rb. At Lb = Lp the value is Cb·Rb·Myce.
                My_test = MyB.Cb * Rb * (Rpc * m * My - (Rpc * m * My - fyr * a_c) * (Limgiven - Lp) / (Lr - Lp))
                ' The cap keeps a Cb above 1 from raising Mn over the plateau value Rb·Myce. For
                ' example, Cb = 1.3 at Lb = Lp is cut back to Rb·Myce.
                My_test = Math.Min(My_test, Rb * Myce)
                MyXML.Add_SimpleEqual("M", "n", "Cb Rb (val1 - val2 val3) <= Rb val1 = " & Math.Round(My_test, 3), " k-in, Eq. 6.12.2.2.2e-2")

            End If

            'k-in to k-ft
            My_test = My_test * (1 / 12)

            If IsXaxis Then
                MyXML.Add_SimpleEqual("M", "nx", Math.Round(My_test, 3), " k-ft")
            Else
                MyXML.Add_SimpleEqual("M", "ny", Math.Round(My_test, 3), " k-ft")
            End If

            ' The returned value is in kip-ft, after the division by 12 above.
            AASHTO_9TH_BOX_Mnx_Mny = My_test


        End Function

    End Class

End Module
End Namespace
