' Computes design capacities of corrugated steel sheeting built from back-to-back shapes and
' combines them into a beam check. PerformCheck drives it in a fixed order: axial buckling
' capacity, then moment capacity, then the interaction ratio, then shear capacity, with the
' results written into the Beam_Check. The moment capacity path is chosen by MomentCalcType. The
' four-shape case goes through a skin-and-bolt force couple, optionally reduced by prying through
' tc_Prying. Each capacity is factored the same way: service codes scale by a code factor, and
' other codes divide by the structural factor FS. Only the moment path writes lines to the
' MyXML_Result report, so the report order follows its steps.
Namespace DEEPEX2014
Module MOD_CorrugatedSheetingCalculator
    Public Class CorrugatedSheetingCalculator
        ''' <summary>
        ''' Picks the resistance factor Rb first, then derives the capacity by MomentCalcType. A
        ''' MomentCalcType other than 0 to 2, or a Type other than 0 or 1 under type 0, leaves Mcap
        ''' at its Double default of zero.
        ''' </summary>
        Public Shared Function CalculateMomentCapacity(ByRef s As CorrugatedSheeting, ByRef MyI As ProjectInformation, ByRef c As Steel_Code, ByRef FS As Double, ByRef MyXML As MyXML_Result, OptReverseBending As Boolean, ByRef IsEQK As Boolean) As Double
            Dim Mcap As Double
            Dim Rb = c.RbX
            If c.IsEC3code Then
                ' Eurocode codes replace the code factor with 1/GammaM0; for example, GammaM0 =
                ' 1.25 gives Rb = 0.8.
                Rb = 1 / c.GammaM0
                MyXML.Add_FractionSimple(GREEK_PHI, "c", "", "1", "", "", "", GREEK_GAMMA, "m0", "", "", Math.Round(Rb, 3), " from steel code")
            Else
                MyXML.Add_SimpleEqual(GREEK_PHI, "c", Math.Round(Rb, 3), " from steel code")
                ' Only steel code index 35, and only for seismic cases, raises Rb by half; for
                ' example, 0.55 becomes 0.825.
                If c.Index = 35 Then
                    If IsEQK Then
                        Rb *= 1.5
                        MyXML.Add_SimpleEqual(GREEK_PHI, "c", Math.Round(Rb, 3), " increased by 50% for seismic per chapter AREMA Chapter 9")
                    End If
                End If
            End If
            '
            Select Case s.MomentCalcType
                Case 0 'NORMAL for 2L or 4L Bolted back to back C-Shapes
                    Select Case s.Type
                        Case 0 '=2L Back to Back
                            ' Elastic capacity Sxx·Fy·Rb, with ConvFY and ConvDX bringing stress
                            ' and section modulus into the project's moment units.
                            Dim M As Double = s.Sxx * s.FySkin * Rb * MyI.ConvFY * MyI.ConvDX
                            ' Service codes keep the value as is, while other codes divide by FS;
                            ' for example, M = 120 with FS = 1.5 gives 80.
                            If c.IsService Then
                                MyXML.Add_ThreeParameterMultiply("M", "cap.des", GREEK_PHI, "c", "F", "y.skin", "S", "xx.elastic", Math.Round(M, MyI.RoundM), " 2L basic moment capacity")
                            Else
                                M = M * 1 / FS
                                MyXML.Add_FractionTwoByOne("M", "cap.des", GREEK_PHI & ".cF", "y.skin", "", "S", "xx.elastic", "", "FS", "str", "", Math.Round(M, MyI.RoundM), " 2L basic moment capacity")
                            End If
                            Mcap = M
                        Case 1 '=4L Back to Back
                            Mcap = CalculateMomentCapacity4L(s, MyI, c, FS, MyXML, OptReverseBending)
                    End Select
                Case 1 'Test institute method without tensile flange
                    ' Same elastic formula as the 2L case; only the report label differs.
                    Dim M As Double = s.Sxx * s.FySkin * Rb * MyI.ConvFY * MyI.ConvDX
                    If c.IsService Then
                        MyXML.Add_ThreeParameterMultiply("M", "cap.des", GREEK_PHI, "c", "F", "y.skin", "S", "xx.elastic", Math.Round(M, MyI.RoundM), " based on Sxx calc.")
                    Else
                        M = M * 1 / FS
                        MyXML.Add_FractionTwoByOne("M", "cap.des", GREEK_PHI & ".cF", "y.skin", "", "S", "xx.elastic", "", "FS", "str", "", Math.Round(M, MyI.RoundM), " based on Sxx calc.")
                    End If
                    Mcap = M
                Case 2 'User Defined Capacity
                    ' User capacities bypass Rb entirely. The allowable value is used as is for
                    ' service codes, and the ultimate value is divided by FS otherwise.
                    If c.IsService Then
                        MyXML.Add_SimpleEqual("M", "cap.des", Math.Round(s.McapALL, MyI.RoundM), " based on allowable user defined capacity")
                        Mcap = s.McapALL
                    Else
                        Dim m As Double = s.McapULT / FS
                        MyXML.Add_FractionSimple("M", "cap.des", "", "M", "cap.ult", "", "", "FS", "STR", "", "", Math.Round(m, MyI.RoundM), " based on ultimate user defined capacity")
                        Mcap = m
                    End If
            End Select
            '
            CalculateMomentCapacity = Mcap
        End Function
        ''' <summary>
        ''' Treats four back-to-back shapes as a force couple. The tension side is limited by the
        ''' weaker of the bolt and the skin strip within one bolt spacing, optionally cut further by
        ''' prying, and that force is multiplied by the lever arm.
        ''' </summary>
        Public Shared Function CalculateMomentCapacity4L(ByRef s As CorrugatedSheeting, ByRef MyI As ProjectInformation, ByRef c As Steel_Code, ByRef FS As Double, ByRef MyXML As MyXML_Result, OptReverseBending As Boolean) As Double
            MyXML.Add_SimpleText("Examine moment couple between skin and bolts")
            Dim tbolt, Rb, Fskin As Double
            ' Bolt tension stress comes from the bolt object with 0.75 passed as its factor;
            ' multiplying by Ast turns it into a force per bolt.
            tbolt = s.MyBolt.FTensionBoltLRFD(s.MyBolt.ASTM_Type, 0, 0.75, MyXML, MyI)
            tbolt *= s.MyBolt.Ast * MyI.ConvFY
            MyXML.Add_TwoParameterMultiply("F", "tbolt", "f", "t", "A", "bolt", Math.Round(tbolt, MyI.RoundF + 1), MyI.UnitF)
            '
            Rb = 1
            If c.IsService = False Then Rb = 0.9
            If c.IsEC3code Then Rb = 1 / c.GammaM0
            '
            Fskin = s.Sbolt * s.tSkin * s.FySkin * Rb * MyI.ConvFY
            MyXML.Add_SimpleEqual("s", "bolt", Math.Round(s.Sbolt, MyI.RoundDX), MyI.UnitD & " bolt spacing")
            MyXML.Add_SimpleEqual("f", "yskin", Math.Round(s.FySkin, MyI.RoundF), MyI.UnitFy & " skin yield strength")
            MyXML.Add_ThreeParameterMultiply("F", "skin", GREEK_PHI & " t", "skin", "s", "bolt", "f", "yskin", Math.Round(Fskin, MyI.RoundF + 1), MyI.UnitF)

            If OptReverseBending Then
                MyXML.Add_SimpleText("Examine 2 flange reverse bending:")
                ' Openings start at the bolt diameter and are only enlarged by a larger hole,
                ' never reduced below the diameter.
                Dim d1 As Double = s.MyBolt.Diam, d2 As Double = s.MyBolt.Diam
                If s.BoltOpenV > 0 Then d1 = Math.Max(d1, s.BoltOpenV)
                If s.BoltOpenH > 0 Then d2 = Math.Max(d2, s.BoltOpenH)
                MyXML.Add_SimpleEqual("d", "open.v", Math.Round(d1, MyI.RoundDX), MyI.UnitD & " ver. bolt opening")
                MyXML.Add_SimpleEqual("d", "open.h", Math.Round(d2, MyI.RoundDX), MyI.UnitD & " hor. bolt opening")
                '
                Dim delta As Double = 1 - d2 / s.Sbolt
                MyXML.Add_SimpleEqual("S", "bolt", Math.Round(s.Sbolt, MyI.RoundDX), MyI.UnitD & " bolt spacing")
                MyXML.Add_OneParameterMergeTwoParameterFraction(GREEK_DELTA, "", "1", "", "-", "d", "open.h", "S", "bolt", Math.Round(delta, 3), "")
                '
                Dim bprime As Double = s.BoltDist - s.tSkin - d1
                MyXML.Add_ThreeParameterMerge("b", "prime", "Bolt", "dist", "", "-", "", "t", "skin", "", "-", "d", "open.v", "", "", Math.Round(bprime, MyI.RoundDX), MyI.UnitD)
                Dim alpha As Double
                'There are two formulas for alpha, chose smaller of either 1 or 2.  2 is only in case bolts are very far apart.
                alpha = Math.Min(s.h - s.tSkin - bprime, 1.25 * (s.BoltDist - s.tSkin))
                MyXML.Add_TwoParameterMinComma(GREEK_ALPHA, "prime", "h - t.skin - b.prime", "", "1.25(Bolt.dist - t.skin)", "", Math.Round(alpha, MyI.RoundDX), " ")
                Dim p As Double
                ' Ratio of b' to alpha; it feeds both the tc thickness and ap.
                p = bprime / alpha
                MyXML.Add_FractionSimple("p", "", "", "b", "prime", "", "", GREEK_ALPHA, "prime", "", "", Math.Round(p, 3), " ")

                Dim tc As Double = tc_Prying(s, MyI, tbolt, p, bprime, MyXML)
                'Pg. 4-90 Calc 2
                MyXML.Add_SimpleText("Examine Method 2")
                ' ap measures how far the skin thickness falls short of tc. For example, tc = 2t,
                ' delta = 0.8 and p = 0.5 give (1/1.2)·3 = 2.5.
                Dim ap As Double = (1 / (delta * (1 + p))) * ((tc / s.tSkin) ^ 2 - 1)
                MyXML.Add_FractionTwoByTwo("a", "p", "(t", "c", "", "/t.skin)^2-1", "", "", GREEK_DELTA, "", "", "(1+p)", "", "", Math.Round(ap, 3), " ")

                Dim tbolt2 As Double
                ' Three ranges apply. Above 1, the full (1+delta) term is used, so the example
                ' gives 0.25·1.8 = 0.45 of the bolt force. Below 0, prying is ignored. Between 0
                ' and 1, delta is scaled by ap.
                If ap > 1 Then
                    tbolt2 = tbolt * (s.tSkin / tc) ^ 2 * (1 + delta)
                    MyXML.Add_SimpleEqual("T", "all", "Ft.bolt (t.skin/t.c)^2 (1+" & GREEK_DELTA & ")= " & Math.Round(tbolt2, MyI.RoundF), MyI.UnitF & " for ap greater than 1")
                ElseIf ap < 0 Then
                    tbolt2 = tbolt
                    MyXML.Add_SimpleEqual("T", "all", "Ft.bolt = " & Math.Round(tbolt2, MyI.RoundF), MyI.UnitF & " for ap smaller than 1")
                Else
                    tbolt2 = tbolt * (s.tSkin / tc) ^ 2 * (1 + delta * ap)
                    MyXML.Add_SimpleEqual("T", "all", "Ft.bolt (t.skin/t.c)^2 (1+" & GREEK_DELTA & " x a.p)= " & Math.Round(tbolt2, MyI.RoundF), MyI.UnitF & " for ap 0 to 1")
                End If
                '
                tbolt = Math.Min(tbolt, tbolt2)
            End If
            '
            Dim T As Double = Math.Min(tbolt, Fskin)
            MyXML.Add_TwoParameterMinComma("F", "min", "F", "tbolt", "F", "skin", Math.Round(T, MyI.RoundF), MyI.UnitF)
            '
            Dim M4L As Double = T * (s.BoltDist - s.tSkin / 2) * MyI.ConvDX / s.Sbolt * MyI.ConvLD
            MyXML.Add_FractionTwoByOne("M", "cap.y", "F", "min", "", "(d- 0.5 t.skin)", "", "", "s", "bolt", "", Math.Round(M4L, MyI.RoundM + 1), MyI.UnitM & " per " & MyI.UnitL)
            '
            If c.IsService Then
                ' The unfactored moment is kept so the report line can show it next to Ra.
                Dim Mcap2 As Double = M4L
                M4L *= c.Ra
                MyXML.Add_TwoParameterMultiply("M", "cap.des", GREEK_PHI, "all", "M", "cap.y", Math.Round(M4L, MyI.RoundM + 1), MyI.UnitM & " per " & MyI.UnitL, Math.Round(c.Ra, 3), Math.Round(Mcap2, MyI.RoundM + 1))
            Else
                ' With FS equal to 1, the division and its report line are skipped because the
                ' value would not change.
                If FS <> 1 Then
                    M4L = M4L * 1 / FS
                    MyXML.Add_FractionSimple("M", "cap.des", "", "M", "cap.y", "", "", "FS", "", "", "", Math.Round(M4L, MyI.RoundM + 1), MyI.UnitM & " per " & MyI.UnitL)
                End If
            End If
            '
            CalculateMomentCapacity4L = M4L
        End Function
        ''' <summary>
        ''' Finds the thickness tc from sqrt(8 F b' / (p fy)), evaluated in the units of
        ''' UnitConvert(0), which the report line labels kips, inches and ksi. For unit systems
        ''' above 1, local copies of the inputs are converted into those units and the result is
        ''' converted back, leaving the caller's values untouched. For example, F = 10, b' = 1, p =
        ''' 0.5 and fy = 50 give sqrt(3.2) ≈ 1.789. A p of zero divides by zero.
        ''' </summary>
        Public Shared Function tc_Prying(ByRef s As CorrugatedSheeting, ByRef MyI As ProjectInformation, ByRef Ftbolt As Double, ByRef p As Double, ByRef bp As Double, ByRef MyXML As MyXML_Result) As Double
            Dim F = Ftbolt, fy = s.FySkin, db = bp
            If MyI.UnitSystem > 1 Then
                F = F * UnitConvert(MyI.UnitSystem - 1).F / UnitConvert(0).F
                fy = fy * UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(0).fc
                db = db * UnitConvert(MyI.UnitSystem - 1).D / UnitConvert(0).D
            End If
            '
            Dim tck = (8 * F * db / (p * fy)) ^ 0.5
            MyXML.Add_SimpleEqual("t", "c", "[8 Ft.bolt.kips bp.inches/(p fy.skin.kSI)]^0.5 =" & Math.Round(tck, 3), " inch (Eq. pg 4-90 prying force arm)")
            If MyI.UnitSystem > 1 Then
                tck = tck * UnitConvert(0).D / UnitConvert(MyI.UnitSystem - 1).D
                MyXML.Add_SimpleEqual("t", "c", Math.Round(tck, MyI.RoundF), MyI.UnitD & "  (prying arm)")
            End If
            tc_Prying = (tck)
        End Function
        ''' <summary>
        ''' Shear capacity per unit length is the smaller of skin shear (t·h·Rv·Fy) and one bolt's
        ''' shear force, spread over one bolt spacing and divided by FS for non-service codes. Rv
        ''' follows the same Eurocode and seismic rules as Rb, with 0.6 for shear yield.
        ''' </summary>
        Public Shared Function CalculateShearCapacity(ByRef s As CorrugatedSheeting, ByRef MyI As ProjectInformation, ByRef c As Steel_Code, ByRef FS As Double, ByRef MyXML As MyXML_Result, OptReverseBending As Boolean, IsEQK As Boolean) As Double
            Dim Rv As Double = c.Rv
            If c.IsEC3code Then Rv = 0.6 / c.GammaM0
            If c.Index = 35 Then
                If IsEQK Then Rv *= 1.5
            End If

            Dim Vcap As Double = s.tSkin * s.h * Rv * s.FySkin * MyI.ConvFY
            Dim Vcap2 As Double = s.MyBolt.FShearBoltLRFD(s.MyBolt.ASTM_Type, Rv, MyI) * s.MyBolt.Ast * MyI.ConvFY
            Dim Vcap_bolt As Double = Math.Min(Vcap, Vcap2) / s.Sbolt * MyI.ConvLD
            If c.IsService = False Then Vcap_bolt *= 1 / FS
            CalculateShearCapacity = Vcap_bolt
        End Function
        ''' <summary>
        ''' Axial capacity from soil-braced buckling, using effective length factor kSoil (0.22
        ''' unless given).
        ''' </summary>
        Public Shared Function CriticalBucklingLoad(ByRef s As CorrugatedSheeting, ByRef MyI As ProjectInformation, ByRef Diam_span As Double, ByRef c As Steel_Code, ByRef FS As Double, Optional ByRef kSoil As Double = 0.22) As Double
            '6.3.7.1.2 LRFD for BOTH sheetings.
            Dim Pcr As Double, Pcr_sad As Double, Lsoil As Double
            Dim P As Double
            Dim Ly As Double
            ' rxSoil is the span where the two Pcr branches meet. At kL/r = sqrt(24E/Fu), the
            ' parabola gives Fu − Fu/2 and the elastic branch gives 12E/(24E/Fu), both Fu/2, so
            ' the curve is continuous.
            Dim rxSoil = s.rx / kSoil * Math.Sqrt(24 * s.E / s.Fu)
            rxSoil *= MyI.ConvDX

            Ly = Diam_span * MyI.ConvLD
            ' Spans up to rxSoil use the inelastic parabola; longer spans use the elastic branch.
            If Diam_span <= rxSoil Then
                Pcr = s.Fu - (s.Fu * kSoil * Ly / s.rx) ^ 2 / (48 * s.E)
            Else
                Pcr = 12 * s.E / (kSoil * Ly / s.rx) ^ 2
            End If
            ' Stress is capped at the skin yield and applied to the effective share of the area;
            ' for example, PercentEffective = 60 uses 0.6·A.
            P = Math.Min(s.FySkin, Pcr) * s.A * s.PercentEffective / 100 * MyI.ConvFY
            '
            If c.IsService Then
                P *= c.Ra
            Else
                P *= c.Ra / FS
            End If
            CriticalBucklingLoad = P
        End Function
        '
        Public Shared Function ReturnCombinedCheck(ByRef M As Double, ByRef P As Double, ByRef Mcap As Double, ByRef Pcap As Double) As Double
            ' Axial ratio squared plus moment ratio, with signs dropped. For example, P/Pcap = 0.5
            ' and M/Mcap = 0.6 give 0.25 + 0.6 = 0.85. A zero capacity makes the result infinite
            ' or NaN.
            Dim Fs As Double = (Math.Abs(P / Pcap)) ^ 2 + Math.Abs(M / (Mcap))
            ReturnCombinedCheck = Fs
        End Function
        ''' <summary>
        ''' Fills BMC with axial, moment and shear capacities and the combined ratio for the given M
        ''' and P. The order matters only for the report, since the moment step is the only one that
        ''' writes lines.
        ''' </summary>
        Public Shared Sub PerformCheck(ByRef s As CorrugatedSheeting, ByRef M As Double, ByRef P As Double, ByRef BMC As Beam_Check, ByRef c As Steel_Code, ByRef FS As Double, ByRef MyI As ProjectInformation, ByRef diam_span As Double, ByRef MyXML As MyXML_Result, OptCheckReverseBending As Boolean, ByRef IsEQK As Boolean)
            Dim Pcap As Double = CriticalBucklingLoad(s, MyI, diam_span, c, FS)
            Dim Mcap As Double = CalculateMomentCapacity(s, MyI, c, FS, MyXML, OptCheckReverseBending, IsEQK)
            Dim Mc As Double = M
            Dim Pc As Double = P
            Dim StressCheck As Double = ReturnCombinedCheck(M, P, Mcap, Pcap)
            BMC.Pa = Pcap '[KIPS]
            BMC.MaX = Mcap '[kips-FT]
            BMC.StressCheck = StressCheck
            BMC.VcapXX = CalculateShearCapacity(s, MyI, c, FS, MyXML, OptCheckReverseBending, IsEQK)
            ' Weak-axis shear is set equal to strong-axis shear rather than computed separately.
            BMC.VcapYY = BMC.VcapXX
        End Sub
    End Class

End Module
End Namespace
