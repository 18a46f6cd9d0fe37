' Computes nominal flexural resistances Mnx and Mny of steel members in kip-feet, and writes the
' intermediate values as report rows through MyXML. AASHTO_9TH_Mnx and AASHTO_9TH_Mny pick a
' shape-specific routine from SteelBeam.Type. For type 0, the strong-axis value is the smaller of
' a local-buckling result and a lateral-torsional result. The routines shown compare a slenderness
' ratio with compact and noncompact limits, compute a moment in kip-inches, cap it, and divide by
' 12 before returning. Compactness and box-section limits go back to the caller through ByRef
' arguments.
Imports System.Reflection

Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Partial Public Class SteelBeamCalculator
        Public Function AASHTO_9TH_Mnx(ByRef S As SteelBeam, ByRef MyB As Beam_Check, _
                                       ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result, _
                                       ByRef Rpc As Double, ByRef IsCompactFlex As Boolean, _
                                       ByRef Lamda_Rweb As Double, ByRef Lamda_Rflange As Double, ByRef Fcr As Double) As Double
            ' The result comes only from the routine chosen by S.Type. Any type without a Return
            ' branch reaches End Function and yields the Double default of 0.
            Select Case S.Type
                Case 1 'PIPE_HSS
                    Return AASHTO_9TH_PIPE_HSS_Mnx_Mny(S, MyB, MyI, MyXML, True, IsCompactFlex)
                Case 5, 6
                    Return AASHTO_9TH_RECT_BARS_Mnx(S, MyB, MyI, MyXML, True)

                Case 3 'AISC_Channels
                    Return AASHTO_9TH_Channel_Mnx(S, MyB, MyI, MyXML)
                Case 0
                    MyXML.Add_SimpleText("Examine local buckling:")
                    ' The local routine runs before the LTB routine, so the "Examine local
                    ' buckling" heading and its rows come first in the report. IsCompactFlex is
                    ' passed ByRef to the local routine, and the LTB routine writes to its own
                    ' flag.
                    Dim IsCompactFlexLTB As Boolean
                    Dim Mnx As Double = AASHTO_9TH_H_Mnx(S, MyB, MyI, MyXML, Rpc, IsCompactFlex)
                    Dim Mnx_LTB As Double = AASHTO_9TH_H_Mnx_LTB(S, MyB, MyI, Rpc, MyXML, IsCompactFlexLTB)
                    Mnx = Math.Min(Mnx, Mnx_LTB)
                    ' Either check can clear compactness, but the LTB flag can never set it back
                    ' to True.
                    If (IsCompactFlexLTB = False) Then IsCompactFlex = False
                    MyXML.Add_TwoParameterMinComma("M", "nx", "M", "nx.loc", "M", "nx.LTB", Math.Round(Mnx, 3), "k-ft")
                    Return Mnx
                ' This branch is empty, so type 7 returns 0.
                Case 7 'GENERAL_SECTION
                Case 2
                    Return AASHTO_9TH_BOX_Mnx_Mny(S, MyB, MyI, MyXML, True, IsCompactFlex, Lamda_Rweb, Lamda_Rflange, Fcr)
            End Select
        End Function
        Public Function AASHTO_9TH_Mny(ByRef S As SteelBeam, ByRef MyB As Beam_Check, _
                                       ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result, _
                                       ByRef Rpc As Double, ByRef IsCompactFlexY As Boolean, _
                                       ByRef Lamda_Rweb As Double, ByRef Lamda_Rflange As Double, ByRef Fcr As Double) As Double
            Select Case S.Type
                Case 1 'PIPE_HSS
                    Return AASHTO_9TH_PIPE_HSS_Mnx_Mny(S, MyB, MyI, MyXML, False, IsCompactFlexY)
                Case 5, 6
                    Return AASHTO_9TH_RECT_BARS_Mnx(S, MyB, MyI, MyXML, False)
                Case 3 'aisc_channels
                    ' Channels go to the I-section weak-axis routine, which switches to bf/tf for
                    ' type 3 instead of a separate channel routine.
                    Return AASHTO_9TH_H_Mny(S, MyB, MyI, MyXML, Rpc, IsCompactFlexY)
                Case 0
                    Return AASHTO_9TH_H_Mny(S, MyB, MyI, MyXML, Rpc, IsCompactFlexY)
                Case 7 'GENERAL_SECTION
                Case 2
                    Return AASHTO_9TH_BOX_Mnx_Mny(S, MyB, MyI, MyXML, False, IsCompactFlexY, Lamda_Rweb, Lamda_Rflange, Fcr)
            End Select
        End Function
        ''' <summary>
        ''' Returns the weak-axis nominal moment in k-ft. It classifies flange slenderness, picks
        ''' the compact or noncompact formula, and then caps the result at 1.6 (channels) or 1.5
        ''' (others) times Syy Fy.
        ''' </summary>
        Public Function AASHTO_9TH_H_Mny(ByRef s As SteelBeam, ByRef MyB As Beam_Check, _
                                             ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result, ByRef Rpc As Double, ByRef IsCompactFlexY As Boolean) As Double
            MyXML.Add_SimpleText("Examine local buckling resistance Articles 6.12.2.2.1")
            Dim LamdaF As Double
            If (s.Type = 3) Then 'aisc-channels
                LamdaF = s.bf / s.tf
                MyXML.Add_TwoParameterFraction(Mod_Math.GREEK_Lamda, "f", "b", "f", "t", "f", Math.Round(LamdaF, 3), " for channels")
            Else
                LamdaF = s.bf / (2 * s.tf)
                MyXML.Add_TwoParameterFraction(Mod_Math.GREEK_Lamda, "f", "b", "f", "2 t", "f", Math.Round(LamdaF, 3), " for I sections")
            End If
            ' With E = 29000 and Fy = 50 ksi, sqrt(E/Fy) = 24.083, so LamdaPF = 9.152 and
            ' LamdaRF_2 (0.83 factor) = 19.99.
            Dim LamdaPF As Double = 0.38 * Math.Sqrt(s.E / s.Fy)
            Dim LamdaRF As Double = 0.45
            Dim Comp_Flex As Boolean = True
            Dim LamdaRF_2 As Double
            Dim Mny As Double
            MyXML.Add_SimpleText("I-H section weak axis bending")
            LamdaRF_2 = 0.83 * Math.Sqrt(s.E / s.Fy)
            MyXML.MyRow.Add("<row><c><x v='" & Mod_Math.GREEK_Lamda & "'/><s v='rf'/><x v='= 0.83 '/></c><f v='1'><n><x v='E'/><s v='s'/></n><d><x v='f'/><s v='y'/></d></f><c><x v=' = " & Math.Round(LamdaRF_2, 3) & "'/></c></row>")
            MyXML.Add_FractionSimple(Mod_Math.GREEK_Lamda, "f", "", "b", "f", "", "", "2 t", "f", "", "", Math.Round(LamdaF, 3), " Eq. 6.12.2.2.1-3")
            MyXML.MyRow.Add("<row><c><x v='" & Mod_Math.GREEK_Lamda & "'/><s v='pf'/><x v='= 0.38 '/></c><f v='1'><n><x v='E'/><s v='s'/></n><d><x v='f'/><s v='y'/></d></f><c><x v=' = " & Math.Round(LamdaPF, 3) & "'/></c></row>")

            ' IsCompactFlexY is set to True only in this branch. In the other branches it keeps
            ' whatever value the caller passed in.
            If (LamdaF <= LamdaPF) Then
                IsCompactFlexY = True
                MyXML.Add_SimpleText("Compact section for flexure")
                Mny = s.Fy * s.Zyy
                MyXML.Add_TwoParameterMultiply("M", "n.yy", "Z", "yy", "f", "y", Math.Round(Mny, 3), "k-in Eq. 6.12.2.2.1-1")
            ElseIf (LamdaF > LamdaPF And LamdaF <= LamdaRF_2) Then
                MyXML.Add_SimpleText("Noncompact section for flexure (rolled section)")
                Dim Rh As Double
                ' Rh is the fraction of plastic modulus lost at first yield. For example, Syy/Zyy
                ' = 0.65 gives Rh = 0.35.
                Rh = 1 - s.Syy / s.Zyy
                Dim Kc As Double
                ' Kc grows linearly from 0 at LamdaPF. With the numbers above and LamdaF = 12, Kc
                ' = (12 - 9.152) / 10.837 = 0.263, so Mny = (1 - 0.35 * 0.263) Fy Zyy = 0.908 Fy
                ' Zyy.
                Kc = (LamdaF - LamdaPF) / (0.45 * Math.Sqrt(s.E / s.Fy))
                Mny = (1 - Rh * Kc) * s.Fy * s.Zyy
                MyXML.Add_OneParameterMergeTwoParameterFraction("val", "1", "1", "", "-", "S", "yy", "Z", "yy", Math.Round(Rh, 3), " intermediate parameter")
                MyXML.Add_FractionTwoByOne("val", "2", GREEK_Lamda, "f", "", "-" & Mod_Math.GREEK_Lamda, "pf", "", _
                   "0.45 (E/fy)", "", "0.5", Math.Round(Kc, 3), " intermediate parameter")
                MyXML.Add_ThreeParameterMerge("M", "n.yy", "(1 - val1 val2)", "", "", "", "", "f", "y", "", "", "Z", "yy", "", "", _
                    Math.Round(Mny, 3), "k-in, Eq. 6.12.2.2.1-2")
            Else
                MyXML.Add_SimpleText("Slender section for flexure, equations not included in AASHTO")
                ' A zero here stays zero through the cap below, because Math.Min keeps the smaller
                ' value.
                Mny = 0
            End If

            'Check Section For Yielding
            If (s.Type = 3) Then 'aisc channels
                ' The yield cap is applied after the slenderness branch, so a compact Fy Zyy above
                ' 1.6 Syy Fy is reduced to the cap.
                Dim Mny_Y As Double = 1.6 * (s.Syy * s.Fy)
                MyXML.Add_TwoParameterMultiply("M", "nymax", "1.6 S", "yy", "f", "y", Math.Round(Mny_Y, 3), "k-in for channel sections")
                Mny = Math.Min(Mny, Mny_Y)
                MyXML.Add_TwoParameterMinComma("M", "ny", "M", "ny", "M", "n.ymax", Math.Round(Mny, 3), "k-in limit for channel sections")
            Else
                Dim Mny_Y As Double = 1.5 * (s.Syy * s.Fy)
                MyXML.Add_TwoParameterMultiply("M", "nymax", "1.5 S", "yy", "f", "y", Math.Round(Mny_Y, 3), "k-in for H sections")
                Mny = Math.Min(Mny, Mny_Y)
                MyXML.Add_TwoParameterMinComma("M", "ny", "M", "ny", "M", "n.ymax", Math.Round(Mny, 3), "k-in limit for H sections")
            End If
            'unit Conversion to k-ft
            Mny *= (12 / 144)
            ' The scaling by 12/144 above equals 1/12, so 1200 k-in becomes 100 k-ft.
            MyXML.Add_SimpleEqual("M", "ny", Math.Round(Mny, 3), "k-ft")
            'Return
            Return Mny
        End Function
        ''' <summary>
        ''' Returns the strong-axis flange local-buckling moment in k-ft. It builds Kc and the
        ''' noncompact limit from the yield stress given by AASHTO_9TH_fyr, then interpolates
        ''' between Rpc times the yield moment and fyr Sxx.
        ''' </summary>
        Public Function AASHTO_9TH_H_MnxLocal(ByRef s As SteelBeam, ByRef MyB As Beam_Check, _
                                             ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result, ByRef Rpc As Double) As Double

            MyXML.Add_SimpleText("Examine local buckling resistance Articles 6.12 and A6.3.2")
            Dim LamdaPF As Double = 0.38 * Math.Sqrt(s.E / s.Fy)

            Dim K_c As Double
            Dim LamdaF As Double
            Dim LamdaRF As Double
            Dim fyr As Double
            Dim Mnx As Double
            Dim Zero As String
            If (s.IsWelded Or s.IsCustom) Then
                'Built and welded i-shapes
                MyXML.Add_SimpleText("Welded-Built I-H section weak axis bending")
                ' For built or custom sections, Kc = 4 / sqrt(D/tw). For example, D/tw = 64 gives
                ' 4/8 = 0.5.
                K_c = 4 / ((s.D / s.tw) ^ 0.5)
                MyXML.Add_SimpleEqual("K", "c", "4 (tw/D)^0.5= " & Math.Round(K_c, 4), ", built sections Eq. A6.3.2-6")
            Else
                K_c = 0.76
                MyXML.Add_SimpleEqual("K", "c", "0.76", " for rolled sections")
            End If
            fyr = AASHTO_9TH_fyr(s, MyXML)
            ' For example, with Kc = 0.76 and fyr = 35 ksi, sqrt(29000 * 0.76 / 35) = 25.09, so
            ' LamdaRF = 23.84. A smaller Kc lowers this limit.
            LamdaRF = 0.95 * ((s.E * K_c) / fyr) ^ 0.5
            Zero = ", Eq. A6.3.2-5"
            MyXML.MyRow.Add("<row><c><x v='" & Mod_Math.GREEK_Lamda & "'/><s v='rf'/><x v='= 0.95 '/></c><f v='1'><n><x v='Kc E'/><s v='s'/></n><d><x v='f'/><s v='yr'/></d></f><c><x v=' = " & Math.Round(LamdaRF, 3) & Zero & "'/></c></row>")

            ' As in the weak-axis routine, a channel uses the full bf over tf.
            If (s.Type = 3) Then
                'Channel sections
                LamdaF = s.bf / (s.tf)
                MyXML.Add_FractionSimple(Mod_Math.GREEK_Lamda, "f", "", "b", "f", "", "", "t", "f", "", "", Math.Round(LamdaF, 3), " Eq. 6.12.2.2.1-3")
            Else
                LamdaF = s.bf / (2 * s.tf)
                MyXML.Add_FractionSimple(Mod_Math.GREEK_Lamda, "f", "", "b", "f", "", "", "2 t", "f", "", "", Math.Round(LamdaF, 3), " Eq. 6.12.2.2.1-3")

            End If
            MyXML.MyRow.Add("<row><c><x v='" & Mod_Math.GREEK_Lamda & "'/><s v='pf'/><x v='= 0.38 '/></c><f v='1'><n><x v='E'/><s v='s'/></n><d><x v='f'/><s v='y'/></d></f><c><x v=' = " & Math.Round(LamdaPF, 3) & "'/></c></row>")

            If (LamdaF <= LamdaPF) Then
                MyXML.Add_SimpleText("Compact section for flexure")
                Mnx = s.Fy * s.Zxx
                MyXML.Add_TwoParameterMultiply("M", "nc.loc", "Z", "xx", "f", "y", Math.Round(Mnx, 3), "k-in Eq. 6.12.2.2.1-1")
            ElseIf (LamdaF > LamdaPF And LamdaF <= LamdaRF) Then
                ' Despite its name, Mp here is the yield moment Fy Sxx, not the plastic moment.
                Dim Mp As Double = s.Fy * s.Sxx
                MyXML.Add_TwoParameterMultiply("M", "yc", "S", "xx", "f", "y", Math.Round(Mp, 3), "k-in, Elastic moment capacity for compression flange")
                Dim Rh As Double
                ' Because Mp = Fy Sxx, this reduces to 1 - fyr / (Rpc Fy).
                Rh = 1 - (fyr * s.Sxx) / (Rpc * Mp)
                MyXML.Add_OneParameterMergeTwoParameterFraction("val", "1", "1", "", "-", "Fyr S", "xx", "Rpc M", "yc", Math.Round(Rh, 3), " intermediate parameter")
                Dim Kc As Double
                Kc = (LamdaF - LamdaPF) / (LamdaRF - LamdaPF)
                MyXML.Add_FractionTwoByOne("val", "2", GREEK_Lamda, "f", "", "-" & GREEK_Lamda, "pf", "", _
                                            GREEK_Lamda & "rf - " & GREEK_Lamda, "pf", "", Math.Round(Kc, 3), " intermediate parameter")

                ' At LamdaF = LamdaPF, Kc = 0 and Mnx = Rpc Mp. At LamdaF = LamdaRF, Kc = 1 and
                ' Mnx = fyr Sxx, so the result moves linearly between those two values.
                Mnx = (1 - Rh * Kc) * Rpc * Mp
                MyXML.Add_ThreeParameterMerge("M", "nc.loc", "(1 - val1 val2)", "", "", "", "", "f", "y", "", "", "Z", "yy", "", "", _
                     Math.Round(Mnx, 3), "k-in, Eq. A6.3.2-2")
            Else
                MyXML.Add_SimpleText("Slender section for flexure, equations not included in AASHTO")
                ' Slender flanges return 0 from this routine.
                Mnx = 0
            End If

            ' Converts kip-inches to kip-feet.
            Mnx *= (1 / 12)
            MyXML.Add_SimpleEqual("M", "nc.loc", Math.Round(Mnx, 3), "k-ft")
            'Return
            Return Mnx

        End Function

        ''' <summary>
        ''' Returns the channel strong-axis moment in k-ft from lateral-torsional buckling. It
        ''' compares the effective unbraced length with Lr, uses the inelastic or elastic formula,
        ''' and then limits the result to Mp = Fy Zxx.
        ''' </summary>
        Public Function AASHTO_9TH_Channel_Mnx(ByRef s As SteelBeam, ByRef MyB As Beam_Check, _
                                                ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result) As Double
            ' The unbraced length is multiplied by Kx, and ConvLD scales it to the units used with
            ' rY, which the formulas treat as inches.
            Dim Lb As Double = MyB.Lb * MyB.Kx * MyI.ConvLD
            Dim Lp As Double = 1.76 * s.rY * Math.Sqrt(s.E / s.Fy)
            MyXML.MyRow.Add("<row><c><x v='L'/><s v='rp'/><x v='= 1.76 ry '/></c><f v='1'><n><x v='Kc E'/><s v='s'/></n><d><x v='f'/><s v='yr'/></d></f><c><x v=' = " & Math.Round(Lp, 3) & ", Eq. 6.12.2.2.5-7'/></c></row>")
            ' rts = sqrt(sqrt(Iyy Cw) / Sxx). It is used both for Lr and for the elastic buckling
            ' stress.
            Dim rts As Double = (((s.Iyy * s.Cw) ^ 0.5) / s.Sxx) ^ 0.5
            MyXML.Add_SimpleEqual("r", "ts", "((Iyy Cw)^0.5/Sxx)^0.5 = " & Math.Round(rts, 3), "in, Eq. 6.12.2.2.5-9")
            Dim ho As Double = (s.D - s.tf)
            MyXML.Add_TwoParameterSubtract("h", "o", "D", "", "t", "f", Math.Round(ho, 3), "in")
            ' C = 0.5 ho sqrt(Iyy/Cw) scales the torsional term J in both Lr and the elastic
            ' stress.
            Dim C As Double = 0.5 * ho * (s.Iyy / s.Cw) ^ 0.5
            MyXML.MyRow.Add("<row><c><x v='c'/><x v='= 0.5 ho '/></c><f v='1'><n><x v='I'/><s v='yy'/></n><d><x v='C'/><s v='w'/></d></f><c><x v=' = " & Math.Round(C, 3) & ", Eq. 6.12.2.2.5-5'/></c></row>")

            Dim Mp As Double = s.Fy * s.Zxx
            Dim Lr As Double
            Dim Fcr As Double
            ' Although it is named Fcr, this variable holds the dimensionless term under the root
            ' in Lr, not a stress.
            Fcr = 1 + 6.76 * ((0.7 * s.Fy * s.Sxx * ho) / (s.E * s.J * C)) ^ 2
            MyXML.Add_SimpleEqual("val", "1", "1 + 6.76 (0.7 Fy Sxx ho /(E J c))^2", "= " & Math.Round(Fcr, 3))
            MyXML.Add_TwoParameterMultiply("M", "p", "f", "y", "Z", "xx", Math.Round(Mp, 3), "k-in")
            Lr = 1.95 * rts * (s.E / (0.7 * s.Fy)) * (((s.J * C) / (s.Sxx * ho)) ^ 0.5) * (1 + (Fcr) ^ 0.5) ^ 0.5
            MyXML.Add_SimpleEqual("L", "r", "1.95 rts (E/(0.7 Fy)) (J c/(Sxx ho))^0.5 * ((1 + (val1)^0.5))^0,5 =", Math.Round(Lr, 3) & "in, Eq. 6.12.2.2.5-8")
            Dim Mnx As Double
            If (Lb <= Lr) Then
                ' There is no separate branch for Lb <= Lp. A shorter length makes (Lb - Lp)/(Lr -
                ' Lp) negative and pushes the result above Mp, which the Math.Min below then
                ' reduces to Mp. Cb multiplies the whole expression.
                Mnx = MyB.Cb * (Mp - (Mp - 0.7 * s.Fy * s.Sxx) * ((Lb - Lp) / (Lr - Lp)))
                MyXML.Add_SimpleEqual("M", "nx", "Cb (Mp - (Mp - 0.7 Fy Sxx) (Lb - Lp)/(Lr - Lp)) = " & Math.Round(Mnx, 3), "k-in, Eq. 6.12.2.2.5-2")
            Else
                ' Beyond Lr, this elastic stress falls with (Lb/rts)^2, and the J term under the
                ' root partly offsets that drop.
                Dim FcrLTB As Double = MyB.Cb * ((Math.PI ^ 2) * s.E / ((Lb / rts) ^ 2)) * (1 + 0.078 * ((s.J * C) / (s.Sxx * ho)) * ((Lb / rts) ^ 2)) ^ 0.5
                MyXML.Add_SimpleEqual("F", "cr", "(Cb " & Mod_Math.GREEK_PI & "^2 E/(Lb /rts)^ 2) [1 + 0.078 (J c/(Sxx ho)) (Lb / rts)^ 2]^0.5= " & Math.Round(FcrLTB, 3), "ksi, Eq. 6.12.2.2.5-4")
                Mnx = FcrLTB * (s.Sxx)
                MyXML.Add_TwoParameterMultiply("M", "nx", "F", "cr", "S", "xx", Math.Round(Mnx, 3), "k-in, Eq. 6.12.2.2.5-3")
            End If
            'Check Case for Yielding
            Mnx = Math.Min(Mnx, Mp)
            ' Yielding governs whenever the buckling result exceeds Fy Zxx, for example when a
            ' large Cb is used.
            MyXML.Add_TwoParameterMinComma("M", "nx", "M", "nx", "M", "p", Math.Round(Mnx, 3), "k-in")

            'Unit Conversion to k-ft
            Mnx *= (1 / 12)
            MyXML.Add_SimpleEqual("M", "nx", Math.Round(Mnx, 3), "k-ft")

            'Return
            Return Mnx
        End Function
    End Class

End Module
End Namespace
