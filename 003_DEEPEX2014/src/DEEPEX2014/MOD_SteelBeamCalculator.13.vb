' Computes the nominal axial compression capacity of a steel member and writes each intermediate
' value to a shared MyXML_Result report as it goes. AASHTO_9TH_Pn drives the path:
' AASHTO_9TH_Pcr_Pn combines the yield load Po with the governing elastic buckling load from
' AASHTO_9TH_Pe. That load is the minimum of the flexural, torsional and flexural-torsional checks
' chosen by section type. Fcr is then Pcr over gross area, and AASHTO_9th_A_EFFECTIVE uses it to
' reduce the gross area for slender web or flange elements through AASHTO_9TH_be and
' AASHTO_9TH_Fel. Because every method appends to the same report, the call order fixes the order
' of the printed steps.
Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Partial Public Class SteelBeamCalculator

        ''' <summary>
        ''' Returns the effective area used by AASHTO_9TH_Pn. Fcr must already be set, because every
        ''' width reduction below compares against it. The result is never negative: it is either
        ''' the gross area, zero, or the gross area minus the lost strip areas, clamped at zero.
        ''' </summary>
        Public Function AASHTO_9th_A_EFFECTIVE(ByRef S As SteelBeam, ByRef WebIsCompact As Integer, ByRef FlangeIsCompact As Integer,
                                               ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation,
                                               ByRef LamdaR_flange As Double,
                                               ByRef LamdaR_Web As Double, ByRef Fcr As Double) As Double
            Dim Aeff As Double
            Aeff = S.A
            Dim L1 As Boolean
            ' Solid round bars and rectangular tubes keep the full gross area and skip the report
            ' entirely.
            If S.Type = SteelShape.Solid_Round_Bar Or S.Type = SteelShape.Rectangular_Tube Then Return Aeff
            If S.Type = SteelShape.PipeSection Then L1 = True
            If L1 Then
                ' Pipe sections use a diameter-to-thickness ratio instead of element widths. For
                ' example, with E = 29000 and Fy = 50, lamdar is 63.8 and lamda2 is 261.
                Dim m1 As Double = S.D / S.tP
                Dim lamdar As Double = 0.11 * S.E / S.Fy
                Dim lamda2 As Double = 0.45 * S.E / S.Fy

                MyXML.Add_FractionSimple(GREEK_Lamda, "r", "", "0.11 E", "", "", "", "f", "y", "", "", Math.Round(lamdar, 3), " ")
                MyXML.Add_FractionSimple(GREEK_Lamda, "2", "", "0.45 E", "", "", "", "f", "y", "", "", Math.Round(lamda2, 3), " ")
                MyXML.Add_FractionSimple("m", "1", "", "D", "", "", "", "t", "p", "", "", Math.Round(m1, 3), "")

                ' A stocky pipe returns the gross area at once and never reaches the web or flange
                ' reductions.
                If m1 <= lamdar Then
                    MyXML.Add_SimpleText("m1 is smaller equal to " & GREEK_Lamda & "r")
                    MyXML.Add_SimpleEqual("A", "eff", Math.Round(S.A, MyI.RoundA), MyI.UnitA & " gross area for non-slender sections")
                    Return Aeff
                ElseIf m1 > lamdar And m1 <= lamda2 Then
                    MyXML.Add_SimpleText("m1 greater than " & GREEK_Lamda & "r and smaller than " & GREEK_Lamda & "2")
                    MyXML.Add_FractionSimple("rat", "2", "", "D", "", "", "", "t", "p", "", "", Math.Round(m1, 3), "")
                Else
                    ' A very slender pipe gets zero area, so AASHTO_9TH_Pn then reports Pn = 0.
                    MyXML.Add_SimpleText("m1 is greater than " & GREEK_Lamda & "2, Aeff set to zero")
                    Return 0
                End If
            End If
            ' The three lists are parallel: index i holds the full width, the effective width and
            ' the thickness of one element. The loop at the end walks them together.
            Dim b_prvious As List(Of Double) = New List(Of Double)
            Dim b_new As List(Of Double) = New List(Of Double)
            Dim t_stored As List(Of Double) = New List(Of Double)

            Dim C1 As Double
            Dim C2 As Double
            Dim C3 As Double

            ' A web is reduced only when WebIsCompact is positive. Zero or a negative value leaves
            ' the web at full area.
            If WebIsCompact > 0 Then
                Dim tw_app = S.tw
                MyXML.Add_SimpleText("Calculate effective width factors for web with Table 6.9.4.2.2b-1")
                Dim d3 As Boolean
                Dim tw_red As Double
                ' This helper fills C1, C2, C3, the width tw_red and the d3 flag by reference.
                ' tw_app starts at S.tw and is also passed by reference, so whatever it holds
                ' after the call becomes the element thickness.
                AASHTO_9TH_SET_C1C2C3(S, True, C1, C2, C3, tw_red, tw_app, d3)
                MyXML.Add_SimpleEqual("c", "1", Math.Round(C1, 3), " ")
                MyXML.Add_SimpleEqual("c", "2", Math.Round(C2, 3), " ")
                MyXML.Add_SimpleEqual("c", "3", Math.Round(C3, 3), " ")
                ' The web uses its own limiting ratio, LamdaR_Web, together with the Fcr that
                ' AASHTO_9TH_Pn computed before this call.
                Dim beff As Double = AASHTO_9TH_be(tw_red, tw_app, LamdaR_Web, S.Fy, Fcr, C1, C2, C3, MyXML)
                b_new.Add(beff)
                b_prvious.Add(tw_red)
                t_stored.Add(tw_app)
                ' When d3 is set, the same element is recorded a second time, so its area loss is
                ' subtracted twice.
                If d3 = True Then
                    b_new.Add(beff)
                    b_prvious.Add(tw_red)
                    t_stored.Add(tw_app)
                End If
            End If
            ' The flange step mirrors the web step but passes False to the helper and uses
            ' LamdaR_flange. Its entries are appended after any web entries.
            If FlangeIsCompact > 0 Then
                Dim tw_app = S.tw
                MyXML.Add_SimpleText("Calculate effective width factors for flange with Table 6.9.4.2.2b-1")
                Dim d3 As Boolean
                Dim tw_red As Double
                AASHTO_9TH_SET_C1C2C3(S, False, C1, C2, C3, tw_red, tw_app, d3)
                MyXML.Add_SimpleEqual("c", "1", Math.Round(C1, 3), " ")
                MyXML.Add_SimpleEqual("c", "2", Math.Round(C2, 3), " ")
                MyXML.Add_SimpleEqual("c", "3", Math.Round(C3, 3), " ")
                Dim beff As Double = AASHTO_9TH_be(tw_red, tw_app, LamdaR_flange, S.Fy, Fcr, C1, C2, C3, MyXML)
                b_new.Add(beff)
                b_prvious.Add(tw_red)
                t_stored.Add(tw_app)

                If d3 = True Then
                    b_new.Add(beff)
                    b_prvious.Add(tw_red)
                    t_stored.Add(tw_app)
                End If
            End If
            ' Each element removes (full width minus effective width) times thickness. For
            ' example, with A = 10, width 8, effective width 6 and t = 0.5, the result is 10 - 2 ×
            ' 0.5 = 9.
            Dim Aeff_jobs = Aeff
            If b_new.Count = 0 Then Return Aeff_jobs
            For i = 0 To b_new.Count - 1
                Aeff_jobs = Aeff_jobs - (b_prvious(i) - b_new(i)) * t_stored(i)
            Next i
            Return Math.Max(Aeff_jobs, 0)
        End Function
        ''' <summary>
        ''' Gives the elastic local buckling stress of a plate element. It is used only as an input
        ''' to AASHTO_9TH_be.
        ''' </summary>
        Public Function AASHTO_9TH_Fel(ByRef b As Double, ByRef t As Double, ByRef Fy As Double, ByRef lamdar As Double, ByRef c2 As Double, ByRef myxml As MyXML_Result) As Double
            Dim FEL As Double
            ' For example, with c2 = 1.0, lamdar = 1.4 and b/t = 20, FEL = (1.4/20)^2 × Fy =
            ' 0.0049 Fy. A zero thickness makes b/t infinite and FEL zero.
            FEL = ((c2 * lamdar) / (b / t)) ^ 2 * Fy
            myxml.Add_SimpleText("Fel=Fy (c2 " & GREEK_Lamda & "r  / (b / t))^2 =" & Math.Round(FEL, 3) & "ksi")
            Return FEL
        End Function
        ''' <summary>
        ''' Returns an effective width. It equals the full width b when the element is not slender
        ''' at stress Fcr; otherwise it is a reduced width. The reduced width is not floored here,
        ''' but AASHTO_9th_A_EFFECTIVE clamps the final area at zero.
        ''' </summary>
        Public Function AASHTO_9TH_be(ByRef b As Double, ByRef t As Double,
            ByRef lamda_r As Double, ByRef Fy As Double, ByRef Fcr As Double,
            ByRef c1 As Double, ByRef c2 As Double, ByRef c3 As Double, ByRef Myxml As MyXML_Result) As Double
            Dim FEL As Double = AASHTO_9TH_Fel(b, t, Fy, lamda_r, c2, Myxml)
            Dim bt As Double = b / t
            ' The slenderness limit grows as Fcr falls below Fy, so a member that buckles at a low
            ' stress keeps more elements at full width.
            If bt <= lamda_r * Math.Sqrt(Fy / Fcr) Then
                Return (b)
            Else
                ' With s = sqrt(FEL/Fcr), the width becomes b × ((1 - c1·s)·s - c3). For example,
                ' with s = 0.5, c1 = 0.22 and c3 = 0, this gives (1 - 0.11) × 0.5 = 0.445 b.
                Return (b * ((1 - c1 * Math.Sqrt(FEL / Fcr)) * Math.Sqrt(FEL / Fcr) - c3))
            End If
        End Function
        ''' <summary>
        ''' Fcr is passed by reference and is overwritten here, so the caller receives the critical
        ''' stress together with the returned Pn.
        ''' </summary>
        Public Function AASHTO_9TH_Pn(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result,
                                      ByRef WebIsCompact As Integer, ByRef FlangeIsCompact As Integer,
                                      ByRef lamda_r_flange As Double,
                                      ByRef lamda_r_web As Double, ByRef Fcr As Double) As Double
            Dim Aeff = MyS.A
            Dim Pn As Double
            MyXML.Add_SimpleText("Calculate nominal axial compression capacity with Eq. 6.9.4.2.2a-1")
            Dim Pcr As Double = AASHTO_9TH_Pcr_Pn(MyS, MyB, MyI, MyXML)
            ' Fcr is computed on the gross area before the effective area exists, because
            ' AASHTO_9th_A_EFFECTIVE needs Fcr to size the reduced widths.
            Fcr = Pcr / MyS.A
            MyXML.Add_FractionSimple("F", "cr", "", "P", "cr", "", "", "A", "g", "", "", Math.Round(Fcr, 2), " ksi")

            Aeff = AASHTO_9th_A_EFFECTIVE(MyS, WebIsCompact, FlangeIsCompact, MyXML, MyI, lamda_r_flange, lamda_r_web, Fcr)
            Pn = Fcr * Aeff

            MyXML.Add_TwoParameterMultiply("P", "n", "F", "cr", "A", "eff", Math.Round(Pn, 3), MyI.UnitF & " Eq. 6.9.4.2.2a-1")
            Return Pn
        End Function

        ''' <summary>
        ''' Returns the critical buckling load from the ratio Po/Pe. The inelastic curve applies up
        ''' to a ratio of 2.25, and the elastic 0.877 Pe form applies above it.
        ''' </summary>
        Public Function AASHTO_9TH_Pcr_Pn(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result) As Double
            Dim Po As Double = MyS.Fy * MyS.A
            MyXML.Add_TwoParameterMultiply("P", "o", "f", "y", "A", "g", Math.Round(Po, 3), MyI.UnitF)
            Dim Pe = AASHTO_9TH_Pe(MyS, MyB, MyI, MyXML)
            ' Pe comes from the minimum over all buckling modes checked. If Pe is zero, this ratio
            ' divides by zero.
            Dim A1 As Double = Po / Pe
            MyXML.Add_FractionSimple("a", "1", "", "P", "o", "", "", "P", "e", "", "", Math.Round(A1, 3), " pg. 6-110")
            Dim Pcr As Double
            ' For example, A1 = 1 gives Pcr = 0.658 Po, while A1 = 3 takes the other branch and
            ' gives Pcr = 0.877 Pe.
            If A1 <= 2.25 Then
                MyXML.Add_SimpleText("a1 smaller equal than 2.25")
                Pcr = ((0.658) ^ A1) * Po
                MyXML.Add_OneParameterMultiplyLastParenthesesPower("P", "cr", "P", "o", "0.658", "", "a1", Math.Round(Pcr, MyI.RoundF), " Eq. 6.9.4.1-1")
            Else
                MyXML.Add_SimpleText("a1 greater than 2.25")
                Pcr = 0.877 * Pe
                MyXML.Add_TwoParameterMultiply("P", "cr", "0.877", "", "P", "e", Math.Round(Pcr, MyI.RoundF), " Eq. 6.9.4.1-2")
            End If
            Return Pcr
        End Function
        ''' <summary>
        ''' Builds a list of mode codes from the section type, evaluates each one, and returns the
        ''' smallest. Code 0 is flexural buckling about x and y, code 1 is Eq. 6.9.4.1.3-1, and code
        ''' 2 is Eq. 6.9.4.1.3-2.
        ''' </summary>
        Public Function AASHTO_9TH_Pe(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result) As Double
            Dim ToCheck As List(Of Integer) = New List(Of Integer)
            Dim RESULTS As List(Of Double) = New List(Of Double)
            Dim Pe As Double
            Dim P_EX As Double
            Dim P_ey As Double
            ' A shape not listed here adds no codes, so both loops do nothing and Pe stays at its
            ' default of 0.
            Select Case MyS.Type
                Case SteelShape.I_Beam_Double
                    ToCheck.Add(0)
                    Dim lx As Double = MyB.Lb * MyB.Kx
                    Dim ly As Double = MyB.Ly * MyB.Ky
                    ' Double I-beams add the torsional check only when Lb·Kx exceeds Ly·Ky.
                    If lx > ly Then
                        ToCheck.Add(1)
                    End If
                Case SteelShape.Channel, SteelShape.All_Thread_Rod
                    ToCheck.Add(0)
                    ToCheck.Add(2)
                Case SteelShape.I_Beam_Single
                    ToCheck.Add(0)
                Case SteelShape.PipeSection, SteelShape.Solid_Round_Bar
                    ToCheck.Add(0)
                Case SteelShape.Corona
                    ToCheck.Add(0)
                Case SteelShape.Rectangular_Tube
                    ToCheck.Add(0)
            End Select
            For Each Pe_Type In ToCheck
                Dim P_eTemp As Double
                Select Case Pe_Type
                    Case 0
                        MyXML.Add_SimpleText("Examine elastic flexural resistance with Eq. 6.9.4.1.2-1 for both x And y axes.")
                        MyXML.Add_SimpleText("Note: Ixx = Ag rx^2, Iyy= Ag ry^2")
                        P_EX = Euler_Buckling_Load(MyS.E, MyS.Ixx, MyB.Lx * MyB.Kx, MyI, MyXML, "e.x", "x", "xx", "P")
                        P_ey = Euler_Buckling_Load(MyS.E, MyS.Iyy, MyB.Ly * MyB.Ky, MyI, MyXML, "e.y", "y", "yy", "P")
                        P_eTemp = Math.Min(P_EX, P_ey)
                    Case 1
                        MyXML.Add_SimpleText("Examine elastic torsional and flex-torsional buckling resistance with Eq. 6.9.4.1.3-1")
                        P_eTemp = AASHTO_9TH_PE_TB_FTB(MyS, MyS.Fy, MyI, MyB, MyXML)
                    Case 2
                        MyXML.Add_SimpleText("Examine elastic torsional and flex-torsional buckling resistance with Eq. 6.9.4.1.3-2")
                        P_eTemp = AASHTO_9TH_PE_TB_FTB_EQ_6_9_4_1_3_2(MyS, MyB, MyI, MyXML)

                End Select
                RESULTS.Add(P_eTemp)
                ' Pe is seeded with the latest result, so the minimum below starts from a real
                ' load rather than from zero.
                Pe = P_eTemp
            Next
            For Each Result In RESULTS
                Pe = Math.Min(Result, Pe)
            Next

            Return Pe
        End Function
        ''' <summary>
        ''' Computes the torsional buckling load: (π²·E·Cw/Lu² + G·J) × Ag/(Ixx + Iyy), with G =
        ''' 0.385 E. ConstC2 is only printed to the report and takes no part in the result.
        ''' </summary>
        Public Function AASHTO_9TH_PE_TB_FTB(ByRef S As SteelBeam, ByRef MyFy As Double, ByRef MyI As ProjectInformation, ByRef B As Beam_Check, ByRef MyCalc As MyXML_Result) As Double
            Dim PE_2, PE As Double
            Dim C_Beam As Double = 0.385 * S.E
            ' Lu applies the project length-conversion factor to Lb·Kx, so Cw/Lu² is evaluated in
            ' the units the conversion factors expect.
            Dim LD As Double = MyI.ConvLD * B.Lb * B.Kx
            MyCalc.Add_TwoParameterMultiply("L", "u", "L", "b", "K", "x", Math.Round(LD, MyI.RoundDX), MyI.UnitD)
            Dim ConstC2 As Double = 1.0


            MyCalc.Add_SimpleEqual("C", "2", Math.Round(ConstC2, 3), "")
            MyCalc.Add_TwoParameterMultiply("G", "", "0.385", "", "E", "", Math.Round(C_Beam, 3), MyI.UnitE)
            ' ConvE and ConvEA rescale E for the warping term only. The G·J term uses the
            ' unconverted C_Beam.
            PE_2 = (Math.PI ^ 2 * S.E * MyI.ConvE / MyI.ConvEA) * S.Cw / (LD ^ 2) + C_Beam * S.J
            MyCalc.Add_FractionTwoByOneMergeParameter("Interim parameter val", "1", "E C", "w", "", GREEK_PI, "", "2", "L", "u", "2", "+", "G J", "", Math.Round(PE_2, MyI.RoundDX), MyI.UnitF & " " & MyI.UnitD & "2")
            Dim ConstACR As Double = S.A / (S.Ixx + S.Iyy)
            MyCalc.Add_FractionOneByTwo("Interim fraction val", "2", "A", "g", "", "I", "xx", "", "I", "yy", "", Math.Round(ConstACR, MyI.RoundDX), " ")
            PE = PE_2 * ConstACR
            MyCalc.Add_TwoParameterMultiply("P", "e", "val", "1", "val", "2", Math.Round(PE, 3), " Eq. 6.9.4.1.3-1")
            Return PE
        End Function

        ''' <summary>
        ''' Combines Pey and Pez into a single flexural-torsional load. For a threaded rod, ro stays
        ''' at its default of 0, which gives H = 1.
        ''' </summary>
        Public Function AASHTO_9TH_PE_TB_FTB_EQ_6_9_4_1_3_2(ByRef S As SteelBeam, ByRef MyB As Beam_Check, ByRef MyI As ProjectInformation, ByRef MyCalc As MyXML_Result) As Double
            Dim Pex = Euler_Buckling_Load(S.E, S.Ixx, MyB.Lx * MyB.Kx, MyI, MyCalc, "e.x", "x", "xx", "P")
            Dim Pey = Euler_Buckling_Load(S.E, S.Iyy, MyB.Ly * MyB.Ky, MyI, MyCalc, "e.y", "y", "yy", "P")
            ' ro is the shear-center offset xo from the centroid. A threaded rod has its shear center
            ' at the centroid (0). A channel has the centroid and the shear center on either side of
            ' its web line (thin-walled, b' = bf - tw/2 and h = D - tf).
            Dim ro As Double
            If S.Type = SteelShape.Channel Then
                Dim bw As Double = S.bf - S.tw / 2
                Dim h As Double = S.D - S.tf
                ro = bw ^ 2 * S.tf / (2 * bw * S.tf + h * S.tw) + 3 * bw ^ 2 * S.tf / (6 * bw * S.tf + h * S.tw)
            End If
            ' This is the squared polar radius of gyration about the shear center: the offset
            ' squared plus (Ixx + Iyy)/A.
            Dim ro2 As Double = ro ^ 2 + (S.Ixx + S.Iyy) / S.A
            Dim Pez As Double = AASHTO_9TH_Pez_6_9_4_1_3_5(S, S.Fy, MyI, MyB, MyCalc, ro2)
            ' Ho is 1 when ro is 0, and it drops toward 0 as the offset grows relative to the
            ' polar radius.
            Dim Ho As Double = 1 - ro ^ 2 / ro2
            ' Ha, Hb and Hc implement ((Pey + Pez)/2H) × (1 - √(1 - 4·Pey·Pez·H/(Pey + Pez)²)).
            Dim Ha As Double = (Pey + Pez) / (2 * Ho)
            MyCalc.Add_FractionTwoByOne("Interim parameter val", "1", "P", "ex", "", "+ P", "ey", "", "2 H", "", "", Math.Round(Ha, 3), MyI.UnitF)
            Dim Hb As Double = 4 * Pey * Pez * Ho / (Pey + Pez) ^ 2
            MyCalc.Add_SimpleText("Interim parameter val2= 4 Pey Pez H /(Pey+Pez)^2= " & Math.Round(Hb, 3))
            ' Hb cannot exceed 1 when H ≤ 1, because 4·Pey·Pez ≤ (Pey + Pez)². The square root
            ' therefore gets a non-negative argument.
            Dim Hc As Double = 1 - Math.Sqrt((1 - Hb))
            MyCalc.Add_SimpleText("Interim parameter val3= 1-(1-val2)^0.5 =" & Math.Round(Hc, 3))
            ' For example, with H = 1, Pey = 100 and Pez = 300: Ha = 200, Hb = 0.75 and Hc = 0.5.
            ' This gives Pe = 100, the smaller of the two loads, as expected when there is no
            ' offset.
            Dim Pe As Double = Ha * Hc
            MyCalc.Add_TwoParameterMultiply("P", "e", "val", "1", "val", "3", Math.Round(Pe, 3), " Eq. 6.9.4.1.3-2")
            Return Pe
        End Function

        ''' <summary>
        ''' Uses the same warping-plus-St-Venant sum as AASHTO_9TH_PE_TB_FTB, but divides by the
        ''' polar radius squared instead of multiplying by Ag/(Ixx + Iyy). MyFy is accepted but not
        ''' read.
        ''' </summary>
        Public Function AASHTO_9TH_Pez_6_9_4_1_3_5(ByRef S As SteelBeam, ByRef MyFy As Double, ByRef MyI As ProjectInformation, ByRef B As Beam_Check, ByRef MyCalc As MyXML_Result, ByRef ro2 As Double) As Double
            Dim PE_2, PEZ As Double
            Dim C_Beam As Double = 0.385 * S.E
            Dim LD As Double = MyI.ConvLD * B.Lb * B.Kx
            MyCalc.Add_TwoParameterMultiply("L", "u", "L", "b", "K", "x", Math.Round(LD, MyI.RoundDX), MyI.UnitD)
            Dim ConstC2 As Double = 1.0
            MyCalc.Add_SimpleEqual("C", "2", Math.Round(ConstC2, 3), "")
            MyCalc.Add_TwoParameterMultiply("G", "", "0.385", "", "E", "", Math.Round(C_Beam, 3), MyI.UnitE)
            PE_2 = (Math.PI ^ 2 * S.E * MyI.ConvE / MyI.ConvEA) * S.Cw / (LD ^ 2) + C_Beam * S.J
            MyCalc.Add_FractionTwoByOneMergeParameter("Interim parameter val", "1", "E C", "w", "", GREEK_PI, "", "2", "L", "u", "2", "+", "G J", "", Math.Round(PE_2, MyI.RoundDX), MyI.UnitF & " " & MyI.UnitD & "2")
            ' ro2 must be positive. A zero value makes ConstRo infinite, and that value flows into
            ' Pez and Eq. 6.9.4.1.3-2.
            Dim ConstRo As Double = 1 / ro2
            MyCalc.Add_FractionSimple("Interim parameter val", "2", "", "1", "", "", "", "r", "o", "2", "", Math.Round(ConstRo, 4), " ")
            PEZ = PE_2 * ConstRo
            MyCalc.Add_TwoParameterMultiply("P", "e", "val", "1", "val", "2", Math.Round(PEZ, 3), " Eq. 6.9.4.1.3-5")

            Return PEZ
        End Function
    End Class
End Module
End Namespace
