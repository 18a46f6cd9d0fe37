' Computes steel member capacities in kip and inch units and writes each calculation step to a
' report list as markup rows. MuY_LRFD_13 chooses a weak-axis flexure path by section type: wide
' flange, composite or custom; round pipe; or rectangular tube. It classifies slenderness against
' limit ratios, lowers the nominal moment for local buckling and returns the factored capacity in
' k-ft. Check_SteelBeam_LRFD_13 turns factored loads and the capacities already stored on the
' Beam_Check into ratios, applies an interaction formula and hands back a reduced strong-axis
' moment. AISC_360_10_BeamCheck runs a whole check and must fill MyB.Pa, MaX and MaY before the
' interaction check reads them; afterwards it overwrites MaX with the reduced moment.
Imports Elegant.Ui
Imports DeepEx2014.Mod_Enumerators
Imports DeepEx2014.MODprojectInfo

Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Partial Public Class SteelBeamCalculator


        '********************************************************************************************************************
        '******************************************** METHODS - FLEXURE *****************************************************
        '********************************************************************************************************************

        ' LRFD MIXED UNITS
        Function MuY_LRFD_13(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, ByRef MyC As Steel_Code, ByRef MyEQ As String, ByRef MyCalc As List(Of String)) As Double
            Dim MnPrime As Double
            Dim HSS_Mode As Integer
            Dim HSS_Mode_WLB As Integer
            Dim Mp As Double  ' PLASTIC MOMENT CAPACITY 
            Dim CRAW As Double
            ' Mn starts at 10 and is used below only as the residual stress Fyr, so FL = Fy - 10;
            ' with Fy = 50 ksi, FL = 40 ksi.
            Dim Mn As Double = 10
            Dim FL As Double
            Dim Mnw As Double
            Dim Fcr As Double
            Dim MnUpper As Double = 11200

            Dim hf As Double
            Dim hp As Double
            Dim hc As Double
            Dim hr As Double
            Dim Df_Dy As Double
            Dim MyTitle As String = "Examine weak axis bending:"

            ' EXAMINE WEAK AXIS BENDING *********************************************************

            MyCalc.Add("<row><c><x v='" & MyTitle & "'/></c></row>")

            ' WIDE FLANGE SECTIONS *************************************************************
            If MyS.Type = enumSecType.STEEL_SHAPE Or MyS.Type = enumSecType.COMPOSITE_SHAPE Or MyS.IsCustom = True Then
                ' Mp takes the larger of Zyy and Syy times Fy, in k-in, so a section whose Zyy is
                ' below Syy still gets Fy·Syy.
                Mp = Math.Max(MyS.Zyy, MyS.Syy) * MyS.Fy
                MyCalc.Add("<row><c><x v='M'/><s v='p.yy'/><x v='= F'/><s v='y'/><x v='Max(S'/><s v='yy'/><x v=', Z'/><s v='yy'/></c><c><x v=')= " & Math.Round(Mp, 2) & "k-in'/></c></row>")

                ' YIELDING MOMENT REMAINING CAPACITY BASED ON SPRERICA PAGE 16.1-72
                ' Df/Dr comes from Remarks Flexure know it is yield
                Df_Dy = 1

                ' YIELDING MOMENT CAPACITY 
                CRAW = Df_Dy * MyS.Fy * MyS.Syy
                ' CRAW (Df_Dy·Fy·Syy, with Df_Dy fixed at 1) only feeds the report; the limits
                ' below use Fy·Syy directly.
                MyCalc.Add("<row><c><x v='M'/><s v='r.yy'/><x v='= F'/><s v='y'/><x v='S'/><s v='yy'/></c><c><x v='= " & Math.Round(CRAW, 2) & "k-in'/></c></row>")

                ' SPRERICA PAGE 16.1-73 EQ. B5-11a LIMITS TO USE B5-6 CHECK
                FL = MyS.Fy - Mn
                ' The report shows Mn here as the residual stress, because that is the role the 10
                ' plays in FL.
                MyCalc.Add("<row><c><x v='Residual stress F'/><s v='yr'/><x v='= '/></c><c><x v='" & Math.Round(Mn, 2) & "ksi'/></c></row>")
                MyCalc.Add("<row><c><x v='F'/><s v='L'/><x v='= F'/><s v='y'/><x v='- F'/><s v='yr'/></c><c><x v='= " & Math.Round(FL, 2) & "ksi'/></c></row>")

                ' FLANGE COMPACTNESS CHECK 
                hf = MyS.bf / (2 * MyS.tf)
                ' hf is the flange ratio bf/(2tf), and hc and hp are the lower and upper limits it
                ' is compared with. With E = 29000 ksi and Fy = 50 ksi, hc = 0.38·√580 ≈ 9.15 and
                ' hp = √(29000/40) ≈ 26.93.
                hc = 0.38 * (MyS.E / MyS.Fy) ^ 0.5      ' SPRERICA PAGE 16.1-73 TABLE B5.1 HF FOR FLEXURE, LOWER HC LIMIT FOR FLEXURE
                hp = 1 * (MyS.E / FL) ^ 0.5             ' SPRERICA PAGE 16.1-73 EQ. B5-11a

                ' CHECK FLANGE LTB  SPRERICA PAGE 16.1-72 Eq. B5-6

                ' FLANGE LTB BENDING NOT HAVING VALUE LESS THAN ULTIMATE MOMENT CAPACITY   
                MnPrime = Math.Min(Mp, 1.6 * MyS.Syy * MyS.Fy)
                ' MnPrime starts at the smaller of Mp and 1.6·Fy·Syy, and each buckling branch
                ' below can only lower it.
                MyCalc.Add("<row><c><x v='M'/><s v='n.yy'/><x v='= Min(1.6 F'/><s v='y'/><x v='S'/><s v='yy'/><x v=', M'/><s v='p.yy'/></c><c><x v=')= " & Math.Round(MnPrime, 2) & "k-in'/></c></row>")
                ' This compact-flange label is the default. The noncompact branch always replaces
                ' it, but the slender branch keeps it when its moment does not govern.
                MyEQ = "LRFD 13th: Mny = Mpz, because " & GREEK_Lamda & " smaller " & GREEK_Lamda & "p"
                ' A flange with hf above hc is noncompact or slender; hf at or below hc takes the
                ' compact branch, and MnPrime stays unchanged.
                If hc < hf Then
                    ' NOT COMPACT SECTION
                    If hf <= hp Then
                        ' SMALLER THAN Hp
                        MyEQ = "Noncompact flange,  LRFD 13th: Eq. Mny F6-2 Local Flange Buckling"
                        MyCalc.Add("<row><c><x v='" & MyEQ & "'/></c></row>")
                        MyTitle = GREEK_Lamda & "p smaller than " & GREEK_Lamda & " smaller " & GREEK_Lamda & "r"
                        MyCalc.Add("<row><c><x v='" & MyTitle & "'/></c></row>")
                        ' Linear interpolation runs from Mp at hf = hc down to 0.7·Fy·Syy at hf =
                        ' hp. With hf = 10 and the example limits, the fraction is (10 −
                        ' 9.15)/(26.93 − 9.15) ≈ 0.048, so Mnw ≈ Mp − 0.048·(Mp − 0.7·Fy·Syy).
                        Mnw = Mp - (Mp - 0.7 * MyS.Syy * MyS.Fy) * (hf - hc) / (hp - hc)
                        MyCalc.Add("<row><c><x v='M'/><s v='n2.yy'/><x v='= [M'/><s v='p.yy'/><x v=' - (M'/><s v='p.yy'/><x v=' - 0.7 F'/><s v='y'/><x v='S'/><s v='yy'/><x v=')'/></c><f v='0'><n><x v='" & GREEK_Lamda & "'/><x v=' - " & GREEK_Lamda & "'/><s v='p'/></n><d><x v='" & GREEK_Lamda & "'/><s v='r'/><x v='- " & GREEK_Lamda & "'/><s v='p'/></d></f><c><x v=']= " & Math.Round(Mnw, 2) & "k-in, Eq. F6-2'/></c></row>")
                        If Mnw < MnPrime Then
                            MnPrime = Mnw
                            MyCalc.Add("<row><c><x v='M'/><s v='n.yy'/><x v='= M'/><s v='n.y2'/></c><c><x v='= " & Math.Round(MnPrime, 2) & "k-in'/></c></row>")
                        End If
                    End If
                    ' When hf is above hp, the elastic critical stress is used instead; with hf =
                    ' 30 and E = 29000, Fcr = 0.69·29000/900 ≈ 22.2 ksi.
                    If hf > hp Then
                        MyTitle = GREEK_Lamda & " greater than " & GREEK_Lamda & "r"
                        MyCalc.Add("<row><c><x v='" & MyTitle & "'/></c></row>")
                        Fcr = 0.69 * MyS.E / hf ^ 2
                        Mnw = Fcr * MyS.Syy
                        MyCalc.Add("<row><c><x v='F'/><s v='cr'/><x v='= 0.69'/></c><f v='0'><n><x v='E'/></n><d><x v='" & GREEK_Lamda & "'/><e v='2'/></d></f><c><x v='= " & Math.Round(Fcr, 3) & "ksi, Pg. 16.1-99'/></c></row>")
                        MyCalc.Add("<row><c><x v='M'/><s v='n2.yy'/><x v='= F'/><s v='cr'/><x v='S'/><s v='yy'/></c><c><x v='= " & Math.Round(Mnw, 3) & "k-in, Eq. F6-3'/></c></row>")
                        If Mnw < MnPrime Then
                            MyEQ = "LRFD 13th: Eq. Mny F6-3, F6-4 Local Flange Buckling"
                            MnPrime = Mnw
                            MyCalc.Add("<row><c><x v='M'/><s v='n.yy'/><x v='= M'/><s v='n.y2'/></c><c><x v='= " & Math.Round(MnPrime, 2) & "k-in'/></c></row>")
                        End If

                    End If

                Else
                    ' COMPACT FLANGE
                    MyCalc.Add("<row><c><x v='" & MyEQ & "'/></c></row>")
                End If

            End If

            ' HOLLOW STEEL SECTION PIPES ************************************************************
            If MyS.Type = enumSecType.STEEL_PIPE Then
                ' Pipe slenderness is the diameter-to-wall ratio D/tP, compared with three limits
                ' that scale with E/Fy; with E/Fy = 580 they are 40.6, 179.8 and 261.
                hf = MyS.D / MyS.tP
                hc = 0.07 * MyS.E / MyS.Fy   '  SPRERICA PAGE 16.1-56
                hp = 0.31 * MyS.E / MyS.Fy      '  SPRERICA PAGE 16.1-56
                hr = 0.45 * MyS.E / MyS.Fy
                ' Above hr, the pipe gets zero capacity and jumps straight to the final report
                ' line, skipping the remaining pipe and tube checks.
                If hf > hr Then
                    MnPrime = 0
                    MyEQ = "LRFD 13th: Mny Pipe Section " & GREEK_Lamda & " greater than limit Lamda Pg. 16.1-56"
                    MyCalc.Add("<row><c><x v='" & MyEQ & "'/></c></row>")

                    GoTo Exit_Mny_AISC
                End If
                ' COMPACT SECTION
                If hf <= hc Then
                    ' Eq. F8.1 Spericas
                    MyEQ = "LRFD 13th: Mny " & GREEK_Lamda & " smaller " & GREEK_Lamda & "p Eq F8.1 pg 16.1-56"
                    MyCalc.Add("<row><c><x v='" & MyEQ & "'/></c></row>")
                    MnPrime = MyS.Fy * MyS.Zyy
                    MyCalc.Add("<row><c><x v='M'/><s v='n.yy'/><x v='= F'/><s v='y'/><x v='Z'/><s v='yy'/></c><c><x v='= " & Math.Round(MnPrime, 2) & "k-in, Eq. F8.1 pg. 16.1-56'/></c></row>")
                End If

                ' The ranges hf ≤ hc, hc < hf ≤ hp and hp < hf ≤ hr do not overlap, so exactly one
                ' pipe formula sets MnPrime.
                If (hf > hc And hf <= hp) Then
                    ' SMALLER HP~ HP PLASTIC BENDING ,  Eq F8-2 Spericas
                    MyEQ = "LRFD 13th: Mny " & GREEK_Lamda & " smaller " & GREEK_Lamda & "r but greater than " & GREEK_Lamda & "p Eq F8-2 pg 16.1-56"
                    MyCalc.Add("<row><c><x v='" & MyEQ & "'/></c></row>")
                    ' The term 0.021·E/(D/t) is added to Fy and falls as the wall thins; with D/t
                    ' = 100 and E = 29000 it adds 6.09 ksi before the sum is multiplied by Syy.
                    MnPrime = (0.021 * MyS.E / (MyS.D / MyS.tP) + MyS.Fy) * MyS.Syy
                    MyCalc.Add("<row><c><x v='M'/><s v='n.yy'/><x v='= ('/></c><f v='0'><n><x v='0.021 E'/></n><d><x v='D/t'/><s v='p'/></d></f><c><x v='+ F'/><s v='y'/><x v=') S'/><s v='yy'/><x v='= " & Math.Round(MnPrime, 3) & "k-in, Eq. F8-2'/></c></row>")

                End If

                ' Between hp and hr, the capacity is the elastic stress 0.33·E/(D/t) times Syy;
                ' with D/t = 200 that stress is 47.85 ksi.
                If hf > hp And hf <= hr Then
                    ' Smaller than HR , Mny Eq. F8-3, F8-4 Spericas
                    MnPrime = 0.33 * MyS.E * MyS.Syy / (MyS.D / MyS.tP)
                    MyEQ = "LRFD 13th: Mny, " & GREEK_Lamda & "greater than Limit maximum " & GREEK_Lamda & "Eq F8-3, F8-4 pg 16.1-56"
                    MyCalc.Add("<row><c><x v='M'/><s v='n.yy'/><x v='= 0.33'/></c><f v='0'><n><x v='E S'/><s v='yy'/></n><d><x v='D/t'/><s v='p'/></d></f><c><x v='= " & Math.Round(MnPrime, 3) & "k-in, Eq. F8-4'/></c></row>")
                End If
            End If

            ' HOLLOW RECTANGULAR OR SQUARE HSS TUBES  *************************************************
            If MyS.Type = enumSecType.STEEL_HSS Then
                ' HSS capacity starts from Fy*Zyy, and Mp keeps that starting value. Both checks
                ' below only reduce MnPrime from it.
                MnPrime = MyS.Fy * MyS.Zyy
                Mp = MnPrime
                MyEQ = "LRFD 13th: EQ. F7-1"
                ' COMPACT SECTION
                hp = MyS.D - 2 * MyS.tf
                ' The first pass checks the flange: hp here is the flat width D − 2tf, and hf =
                ' hp/tf is compared with hc and hr. With E/Fy = 580, hc ≈ 26.97 and hr ≈ 33.72.
                hc = 1.12 * Math.Sqrt(MyS.E / MyS.Fy)       ' SPRERICA PAGE 16.1-47
                hr = 1.4 * Math.Sqrt(MyS.E / MyS.Fy)        ' SPRERICA PAGE 16.1-47
                hf = hp / MyS.tf                            ' SPRERICA PAGE 16-47   EQ F7-5
                ' These three Ifs set HSS_Mode to 0 (compact), 1 (noncompact) or 2 (slender).
                If hf <= hc Then HSS_Mode = 0
                If hf > hc And hf <= hr Then HSS_Mode = 1
                If hf > hr Then HSS_Mode = 2
                Dim FcrFLB As Double
                Dim FcrWLB As Double

                ' Calculate YIELDING CAPACITY RISK SPERICAS PAGE 16.1-47
                Dim FY_LB As Double = MyS.Fy * MyS.Syy
                'Yielding Moment Capacity vs. Flange Local Buckling
                Select Case HSS_Mode
                    ' Compact flange: MnPrime stays at Fy*Zyy.
                    Case 0
                        ' SPRERICA SECTION
                    Case 1
                        ' Non-Compact
                        FcrFLB = Mp - (Mp - MyS.Fy * MyS.Syy) * (3.57 * hf * Math.Sqrt(MyS.Fy / MyS.E) - 4)
                        ' The factor 3.57·hf·√(Fy/E) − 4 is 0 at hf = hc and 1 at hf = hr
                        ' (3.57·26.97·0.0415 ≈ 4.0 and 3.57·33.72·0.0415 ≈ 5.0). FcrFLB therefore
                        ' runs from Mp down to Fy·Syy, and the Min caps it at Mp.
                        FcrFLB = Math.Min(Mp, FcrFLB)
                        If FcrFLB < MnPrime Then MyEQ = "LRFD 13th: EQ. F7-2"
                        MnPrime = Math.Min(FcrFLB, MnPrime)
                    Case 2
                        ' Slender
                        Dim b As Double
                        ' For a slender flange, hw is an effective width built from tw and hf and
                        ' capped at the flat width hp, so the ineffective part hp − hw is never
                        ' negative.
                        Dim hw As Double = 1.92 * MyS.tw * Math.Sqrt(MyS.E / MyS.Fy) * (1 - 0.38 / hf * Math.Sqrt(MyS.E / MyS.Fy))
                        hw = Math.Min(hw, hp)
                        ' Ilb is the inertia of two strips of width hp − hw and thickness tw: each
                        ' strip about its own axis, plus the parallel-axis term at distance 0.5·D
                        ' − 0.5·tw.
                        Dim Ilb As Double = 2 * ((hp - hw) * MyS.tw ^ 3 / 12 + (hp - hw) * MyS.tw * (0.5 * MyS.D - 0.5 * MyS.tw) ^ 2)
                        ' Subtracting Ilb from Iyy and dividing by the half depth 0.5·D gives b as
                        ' an effective section modulus, so Fy·b is a moment in k-in.
                        b = (MyS.Iyy - Ilb) / (0.5 * MyS.D)
                        FcrFLB = MyS.Fy * b
                        ' FcrFLB is capped at the elastic yield moment Fy·Syy held in FY_LB.
                        FcrFLB = Math.Min(FcrFLB, FY_LB)

                        If FcrFLB < MnPrime Then MyEQ = "LRFD 13th: Mny EQ. F7-3, F7-4"
                        MnPrime = Math.Min(FcrFLB, MnPrime)
                End Select

                ' Web Local Buckling
                'Yielding Moment Capacity VS Web Local Buckling
                hp = MyS.bf - 2 * MyS.tf
                ' The second pass checks the web: hp is reset to bf − 2tf and hf to hp/tw, so the
                ' flange ratios above are overwritten from here on.
                hf = hp / MyS.tw
                ' With E/Fy = 580 the web limits are about 58.3 and 137.3. The noncompact factor
                ' 0.305·hf·√(Fy/E) − 0.738 is 0 at the lower limit and 1 at the upper, so FcrWLB
                ' runs from Mp down to Fy·Syy.
                hc = 2.42 * Math.Sqrt(MyS.E / MyS.Fy)
                hr = 5.7 * Math.Sqrt(MyS.E / MyS.Fy)
                If hf <= hc Then HSS_Mode_WLB = 0
                If hf > hc And hf <= hr Then HSS_Mode_WLB = 1
                If hf > hr Then HSS_Mode_WLB = 2

                Select Case HSS_Mode_WLB
                    Case 0
                    Case 1
                        ' FcrW Non-Compact
                        FcrWLB = Mp - (Mp - FY_LB) * (0.305 * hf * Math.Sqrt(MyS.Fy / MyS.E) - 0.738)
                        FcrWLB = Math.Min(FcrWLB, Mp)
                        ' Only a lower web value replaces MnPrime and the label, so the smaller of
                        ' the flange and web results governs.
                        If FcrWLB < MnPrime Then
                            MyEQ = "LRFD 13th: Mny F7-5 web local buckling"
                            MnPrime = FcrWLB
                        End If
                    ' A slender web sets the capacity to zero whatever the flange result was.
                    Case 2
                        ' FcrW Slender
                        MnPrime = 0
                        MyEQ = "LRFD 13th: Mny HSS slender web, zero moment capacity"

                End Select
            End If
Exit_Mny_AISC:
            ' Every path reaches this point, either by falling through or through the GoTo for
            ' oversized pipes. A section type matching none of the blocks arrives with MnPrime
            ' still 0. A custom section whose Type is also STEEL_PIPE or STEEL_HSS runs the
            ' wide-flange block first, and the later block then overwrites MnPrime.
            MyCalc.Add("<row><c><x v='" & GREEK_PHI & "M'/><s v='n.y'/><x v='= " & MyC.RbY & " x " & Math.Round(MnPrime, 2) & "k-in/12 in/ft'/></c><c><x v='= " & Math.Round(MyC.RbY * MnPrime / 12, 2) & "k-ft'/></c></row>")

            ' The nominal moment in k-in is multiplied by MyC.RbY, shown as φ in the report, and
            ' divided by 12 to give k-ft; RbY = 0.9 and MnPrime = 1200 k-in give 90 k-ft.
            Return MyC.RbY * MnPrime / 12
        End Function
        ' LRFD CHECK

        Function Check_SteelBeam_LRFD_13(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, ByRef MyC As Steel_Code,
                                          ByRef MyEQ As String, P As Double, Mx As Double, Myy As Double,
                                          ByRef MyCalc As List(Of String), ByRef Mdes_xx As Double) As Double

            ' The check combines factored axial force and moments with the capacities already on
            ' MyB (Pa, MaX, MaY), which the caller must fill first.
            MyCalc.Add("<row><c><x v='Examine combined axial-bending stress check:'/></c></row>")

            Dim fa, fbx, fby As Double
            Dim Ra, Rbx, Rby As Double
            Dim Fy As Double = MyS.A * MyS.Fy
            ' These stresses use absolute values and the 12 in/ft factor. They only feed the
            ' report; the ratios below work from forces and moments directly.
            fa = Math.Abs(P / MyS.A)
            fbx = Math.Abs(Mx * 12 / MyS.Sxx)
            fby = Math.Abs(Myy * 12 / MyS.Syy)
            'ALLOWABLE RATIOS
            MyCalc.Add("<row><c><x v='Axial force P'/><x v='= " & Math.Round(P, 2) & " k'/></c></row>")
            MyCalc.Add("<row><c><x v='Bending moment in x-x M'/><s v='x'/><x v='= " & Math.Round(Mx, 2) & " k-ft'/></c></row>")
            MyCalc.Add("<row><c><x v='Bending moment in y-y M'/><s v='y'/><x v='= " & Math.Round(Myy, 2) & " k-ft'/></c></row>")

            MyCalc.Add("<row><c><x v='" & GREEK_Sigma & "'/><s v='a'/><x v='= '/></c><f v='0'><n><x v='P'/></n><d><x v='A'/><s v='st'/></d></f><c><x v=' = " & Math.Round(fa, 3) & " ksi, axial stress'/></c></row>")
            MyCalc.Add("<row><c><x v='" & GREEK_Sigma & "'/><s v='bx'/><x v='= '/></c><f v='0'><n><x v='M'/><s v='x'/></n><d><x v='S'/><s v='xx'/></d></f><c><x v=' = " & Math.Round(fbx, 3) & " ksi, bending stress in x-x'/></c></row>")
            MyCalc.Add("<row><c><x v='" & GREEK_Sigma & "'/><s v='by'/><x v='= '/></c><f v='0'><n><x v='M'/><s v='y'/></n><d><x v='S'/><s v='yy'/></d></f><c><x v=' = " & Math.Round(fby, 3) & " ksi, bending stress in y-y'/></c></row>")

            ' Each ratio is demand over capacity, taken as an absolute value.
            Ra = Math.Abs(P / MyB.Pa)
            Rbx = Math.Abs(Mx) / MyB.MaX
            Rby = Math.Abs(Myy) / MyB.MaY

            ' Mdes_xx defaults to the full strong-axis capacity and is lowered below only when the
            ' other terms leave room under 1.
            Mdes_xx = MyB.MaX
            MyCalc.Add("<row><c><x v='RAT'/><s v='a'/><x v='= '/></c><f v='0'><n><x v='P'/></n><d><x v='" & GREEK_PHI & "P'/><s v='n'/></d></f><c><x v='='/></c><f v='0'><n><x v='" & Math.Round(Math.Abs(P), 2) & "k'/></n><d><x v='" & Math.Round(MyB.Pa, 2) & "k'/></d></f><c><x v=' = " & Math.Round(Ra, 3) & " , axial stress ratio'/></c></row>")
            MyCalc.Add("<row><c><x v='RAT'/><s v='bx'/><x v='= '/></c><f v='0'><n><x v='M'/><s v='x'/></n><d><x v='" & GREEK_PHI & "M'/><s v='nx'/></d></f><c><x v='='/></c><f v='0'><n><x v='" & Math.Round(Math.Abs(Mx), 2) & "k-ft'/></n><d><x v='" & Math.Round(MyB.MaX, 2) & "k-ft'/></d></f><c><x v=' = " & Math.Round(Rbx, 3) & " , bending stress ratio in x-x'/></c></row>")
            MyCalc.Add("<row><c><x v='RAT'/><s v='by'/><x v='= '/></c><f v='0'><n><x v='M'/><s v='y'/></n><d><x v='" & GREEK_PHI & "M'/><s v='ny'/></d></f><c><x v='='/></c><f v='0'><n><x v='" & Math.Round(Math.Abs(Myy), 2) & "k-ft'/></n><d><x v='" & Math.Round(MyB.MaY, 2) & "k-ft'/></d></f><c><x v=' = " & Math.Round(Rby, 3) & " , bending stress ratio in y-y'/></c></row>")

            Dim RatTotal As Double

            ' Ra from 0.2 to 1 uses H1-1a and Ra below 0.2 uses H1-1b. Anything else, including Ra
            ' above 1, falls to a plain sum of the three ratios.
            If Ra >= 0.2 And Ra <= 1 Then
                MyCalc.Add("<row><c><x v='RAT'/><s v='a'/><x v='= " & Math.Round(Ra, 3) & "'/></c><c><x v=' greater or equal to 0.2, Eq. H1-1a applies:'/></c></row>")
                RatTotal = Ra + 8 * Rbx / 9 + 8 * Rby / 9
                MyCalc.Add("<row><c><x v='RAT'/><x v='= RAT'/><s v='a'/><x v='+'/></c><f v='0'><n><x v='8 RAT'/><s v='bx'/></n><d><x v='9'/></d></f><c><x v='+'/></c> <f v='0'><n><x v='8 RAT'/><s v='by'/></n><d><x v='9'/></d></f><c><x v=' = " & Math.Round(RatTotal, 3) & " , combined stress ratio'/></c></row>")
                MyEQ = "Pu/f Pn>= 0.2 LRFD-3 H1-1a"
                ' Solving Ra + 8/9·Rbx + 8/9·Rby = 1 for Rbx gives the strong-axis moment still
                ' available. With Ra = 0.3, Rbx = 0.4 and Rby = 0.2, RatTotal ≈ 0.833 and Mdes_xx
                ' = 9·(1 − 0.478)/8·MaX ≈ 0.587·MaX.
                If Ra + 8 * Rby / 9 <= 1 Then Mdes_xx = 9 * (1 - (Ra + 8 * Rby / 9)) / 8 * MyB.MaX
            ElseIf Ra < 0.2 Then
                MyCalc.Add("<row><c><x v='RAT'/><s v='a'/><x v='= " & Math.Round(Ra, 3) & "'/></c><c><x v=' smaller than 0.2, Eq. H1-1b applies:'/></c></row>")
                ' H1-1b halves the axial ratio; with Ra = 0.1, Rbx = 0.5 and Rby = 0.2, RatTotal =
                ' 0.75.
                RatTotal = Ra / 2 + Rbx + Rby
                MyCalc.Add("<row><c><x v='RAT'/><x v='='/></c><f v='0'><n><x v='RAT'/><s v='a'/></n><d><x v='2'/></d></f><c><x v='+'/><x v='RAT'/><s v='bx'/></c> <c><x v='+'/><x v='RAT'/><s v='by'/></c> <c><x v=' = " _
                           & Math.Round(RatTotal, 3) & " , combined stress ratio'/></c></row>")
                MyEQ = "Pu/f Pn< 0.2 LRFD-3 H1-1b"
                ' Solving Ra/2 + Rbx + Rby = 1 for Rbx with the same numbers gives Mdes_xx = (1 −
                ' 0.05 − 0.2)·MaX = 0.75·MaX.
                If 0.5 * Ra + Rby < 1 Then Mdes_xx = (1 - 0.5 * Ra - Rby) * MyB.MaX
            Else
                ' With the axial ratio above 1, the check still returns the simple sum and marks
                ' the label as a warning.
                RatTotal = Ra + Rbx + Rby
                MyCalc.Add("<row><c><x v='RAT'/><s v='a'/><x v='= " & Math.Round(Ra, 3) & "'/></c><c><x v=' exceeds 1, Combined stress ration expressed as:'/></c></row>")
                MyCalc.Add("<row><c><x v='RAT'/><x v='= RAT'/><s v='a'/><x v='+'/><x v='RAT'/><s v='bx'/><x v='+ RAT'/><s v='by'/></c><c><x v=' = " _
                           & Math.Round(RatTotal, 3) & " , combined stress ratio'/></c></row>")
                MyEQ = "WARNING: AXIAL FORCE EXCEEDS MAX. ALLOWABLE"
                If Ra + Rby < 1 Then Mdes_xx = (1 - Ra - Rby) * MyB.MaX
            End If

            ' A ratio of exactly 1.0 counts as adequate.
            If RatTotal <= 1 Then
                MyCalc.Add("<row><c><x v='Combined stress ratio is smaller than 1.0 section is adequate.'/></c></row>")
            Else
                MyCalc.Add("<row><c><x v='Combined stress ratio is greater than 1.0 section is overstressed.'/></c></row>")
            End If
            Return RatTotal

        End Function
        ' LRFD CHECK
        Sub AISC_360_10_BeamCheck(ByRef MyS As SteelBeam, ByRef MyC As Steel_Code, ByRef MyL As BeamLoad, ByRef MyB As Beam_Check,
                                  ByRef MyResult As String, ByRef MyCalc As List(Of String), ByRef MyI As ProjectInformation)
            ' OUTLINE FOR LRFD 
            Dim fa As Double = MyL.P / MyS.A                        ' CALCULATES AXIAL COMPRESSION OR TENSILE STRESS
            Dim MySectionLimits As Integer        '   RETURNS A PASS FAIL RESPONSE TO AISC 14TH SECTION COMPACNTNESS REQ.
            Dim EQ_Code As String                 ' RETURNED EQUATION REFERENCE FROM EACH CAPACITY CHECK
            Dim MyResult1 As String
            Dim MyResultsSum As String       ' HOLDS STRINGS FOR FINAL RESULTS REPORT
            ' Live and dead moments are added as absolute values, so opposing signs never cancel.
            ' fa keeps its sign: positive or zero later selects compression and negative selects
            ' tension.
            Dim fbX As Double = (Math.Abs(MyL.Mx) + Math.Abs(MyL.MxDL)) * 12 / MyS.Sxx      ' CALCULATES BENDING STRESS IN X-X   AXIS
            Dim fby As Double = (Math.Abs(MyL.Myy) + Math.Abs(MyL.MyDL)) * 12 / MyS.Syy      ' CALCULATES BENDING STRESS IN Y-Y   AXIS

            ' These report lines round with the digits and unit labels from MyI, while the summary
            ' text further down uses fixed two-place rounding and ksi.
            Dim MyCalcLine As String = "Axial stress: fa= P/A = " & Math.Round(MyL.P, MyI.RoundF) & "/" & Math.Round(MyS.A, MyI.RoundA) & "= " & Math.Round(fa, MyI.RoundF) & MyI.UnitF & "/" & MyI.UnitA
            MyCalc.Add("<row><c><x v='" & MyCalcLine & "'/></c></row>")
            MyCalcLine = "Bending stress in X-X: fbx= |Mxx + MxxDL|/Sxx = |" & Math.Round(Math.Abs(MyL.Mx), MyI.RoundM) & "+" & Math.Round(Math.Abs(MyL.MxDL), MyI.RoundM) & "| x 12 in/ft /" & Math.Round(MyS.Sxx, MyI.RoundSX) & MyI.UnitSxx & "= " & Math.Round(fbX, MyI.RoundF) & MyI.UnitF & "/" & MyI.UnitA
            MyCalc.Add("<row><c><x v='" & MyCalcLine & "'/></c></row>")
            MyCalcLine = "Bending stress in Y-Y: fby |Myy + MyyDL|/Syy = |" & Math.Round(Math.Abs(MyL.Myy), MyI.RoundM) & "+" & Math.Round(Math.Abs(MyL.MyDL), MyI.RoundM) & "| x 12 in/ft /" & Math.Round(MyS.Syy, MyI.RoundSX) & MyI.UnitSxx & "= " & Math.Round(fby, MyI.RoundF) & MyI.UnitF & "/" & MyI.UnitA
            MyCalc.Add("<row><c><x v='" & MyCalcLine & "'/></c></row>")

            ' SECTION DESCRIPTION
            MyResult1 = "SECTION: " & MyS.DES & vbNewLine
            ' The type lines are independent Ifs, so a custom section can be described twice.
            If MyS.Type = enumSecType.STEEL_SHAPE Then MyResult1 += "Section is W or I beam" & vbNewLine
            If MyS.Type = enumSecType.STEEL_PIPE Then MyResult1 += "Section is pipe" & vbNewLine
            If MyS.Type = enumSecType.STEEL_HSS Then MyResult1 += "Section is hollow" & vbNewLine
            If MyS.IsCustom Then MyResult1 += "Section is custom" & vbNewLine
            MyCalc.Add("<row><c><x v='" & MyResult1 & "'/></c></row>")
            ' MyS.Section is appended only to the summary copy, after the description has already
            ' gone to the report.
            MyResult1 = MyResult1 & MyS.Section & vbNewLine
            MyResultsSum += MyResult1 + vbNewLine
            MyResult1 = "Dead Load Moments: MxDL= " & Math.Round(MyL.MxDL, 2) & " k-ft, MyDL= " & Math.Round(MyL.MyDL, 2) & " k-ft"
            MyCalc.Add("<row><c><x v='" & MyResult1 & "'/></c></row>")
            MyResultsSum += MyResult1 + vbNewLine
            ' The text returned by Check_KLR is appended as is, with no added line break.
            MyResult1 = Check_KLR(MyS, MyL, MyB)
            MyResultsSum += MyResult1

            ' A negative (tensile) fa is passed to the compactness routine as 0. The four
            ' compactness fields read just below are also arguments to this call.
            MySectionLimits = AISC_36_10_IsCompact(MyS, Math.Max(fa, 0), MyS.WebIsCompact, MyS.WebIsCompactB, MyS.FlangeIsCompact, MyS.FlangeIsCompactB, MyCalc)


            ' Each flag is read as 0 compact, 1 noncompact or 2 slender. Any other value leaves
            ' MyResult1 holding its previous text, which is then appended again.
            If MyS.Type = enumSecType.STEEL_SHAPE Or MyS.Type = enumSecType.COMPOSITE_SHAPE Or MyS.IsCustom = True Then ' AISC 14TH SECTION COMPACTNESS REQ.
                Select Case MyS.WebIsCompact
                    Case 0
                        MyResult1 = "Section has compact web in compression"
                    Case 1
                        MyResult1 = "Section has noncompact web in compression"
                    Case 2
                        MyResult1 = "Section has slender web in compression"
                End Select

                MyResultsSum += MyResult1 + vbNewLine
                Select Case MyS.WebIsCompactB
                    Case 0
                        MyResult1 = "Section has compact web in flexure"
                    Case 1
                        MyResult1 = "Section has noncompact web in flexure"
                    Case 2
                        MyResult1 = "Section has slender web in flexure"
                End Select

                MyResultsSum += MyResult1 + vbNewLine

                Select Case MyS.FlangeIsCompact
                    Case 0
                        MyResult1 = "Section has compact flange in compression"
                    Case 1
                        MyResult1 = "Section has noncompact flange in compression"
                    Case 2
                        MyResult1 = "Section has slender flange in compression"
                End Select

                MyResultsSum += MyResult1 + vbNewLine

                Select Case MyS.FlangeIsCompactB
                    Case 0
                        MyResult1 = "Section has compact flange in flexure"
                    Case 1
                        MyResult1 = "Section has noncompact flange in flexure"
                    Case 2
                        MyResult1 = "Section has slender flange in flexure"
                End Select

                MyResultsSum += MyResult1 + vbNewLine
            End If

            ' Pipes report only the WebIsCompact flag.
            If MyS.Type = enumSecType.STEEL_PIPE Then ' IF SECTION IS PIPE SET LIMIT CHECKS 
                Select Case MyS.WebIsCompact
                    Case 0
                        MyResult1 = "Pipe is compact"
                    Case 1
                        MyResult1 = "Pipe is noncompact"
                    Case 2
                        MyResult1 = "Pipe is slender"
                End Select

                MyResultsSum += MyResult1 + vbNewLine
            End If
            If fa >= 0 Then
                MyResultsSum += "Axial Compression Stress, fa= " & Math.Round(Math.Abs(fa), 2) & " ksi" + vbNewLine

            Else
                MyResultsSum += "Axial Tensile Stress, fa= " & Math.Round(Math.Abs(fa), 2) & " ksi" + vbNewLine
            End If
            MyResultsSum += "Bending Stress in X-X, fbx= " & Math.Round(Math.Abs(fbX), 2) & " ksi" + vbNewLine
            MyResultsSum += "Bending Stress in Y-Y, fby= " & Math.Round(Math.Abs(fby), 2) & " ksi" + vbNewLine
            '****************************************************
            If fa >= 0 Then
                ' Fa is a stress, and multiplying it by A gives the axial capacity Pa that the
                ' interaction check divides by. Every capacity call reuses EQ_Code, so each
                ' summary line must read it right after its own call.
                MyB.Fa = Fu_Comp_AISC_360_10(MyS, MyB, MyC, fa, EQ_Code, MyCalc)
                MyB.Pa = MyB.Fa * MyS.A                                          ' COMPUTE AXIAL CAPACITY FOR COMPRESSION
                MyResultsSum += "Ult. Compression Cap. f Pn= " & Math.Round(MyB.Pa, 2) & " k, Eq. " & EQ_Code + vbNewLine


                MyCalc.Add("<row><c><x v='" & GREEK_PHI & "P'/><s v='n'/><x v='= F'/><s v='u'/><x v='A'/><s v='st'/><x v='= " & Math.Round(MyB.Pa, 2) & " k'/></c></row>")
            Else
                ' Tension capacity follows the same stress-times-area route into Pa.
                MyB.Fa = CDbl(Fu_Tens_AISC_360_10(MyS, MyCalc, MyC))                      ' COMPUTE TENSILE FORCE ALLOWABLE 
                MyB.Pa = MyB.Fa * MyS.A                                          ' COMPUTE AXIAL CAPACITY FOR TENSION
                MyResultsSum += "All. Tension Cap f Pn= " & Math.Round(MyB.Pa, 2) & " k" + vbNewLine

            End If

            '************************************************************************************************************
            '************************************** CONTROL MOMENTS FOR COMPACT SHAPES **********************************
            '************************************************************************************************************

            MyB.MaX = MuX_AISC_360_10(MyS, MyB, MyC, EQ_Code, MyCalc)
            ' MaX and MaY must both be set here, before the interaction check reads them.
            MyResultsSum += "Ult. Bending Cap. fMnx= " & Math.Round(MyB.MaX, 2) & " k-ft, " + "Eq. " & EQ_Code + vbNewLine
            MyB.MaY = MuY_AISC_360_10(MyS, MyB, MyC, EQ_Code, MyCalc)
            MyResultsSum += "Ult. Bending Cap. fMny= " & Math.Round(MyB.MaY, 2) & " k-ft" + ", " + "Eq. " & EQ_Code + vbNewLine
            Dim Mdes_xx As Double    ' Allowable provides a max flexural allowable defined by the Axial force P/PA+LHS MNX+LHS MNY <=1

            ' The summed live-plus-dead moments are passed as demands, and the ratio is rounded to
            ' three places before it is compared with 1.0.
            MyB.StressCheck = Math.Round(Check_SteelBeam_AISC_360_10(MyS, MyB, MyC, EQ_Code, MyL.P, Math.Abs(MyL.Mx) + Math.Abs(MyL.MxDL), Math.Abs(MyL.Myy) + Math.Abs(MyL.MyDL), MyCalc, Mdes_xx), 3)
            ' MaX is replaced by the reduced strong-axis moment, so later readers of MyB see the
            ' capacity left over after the axial and weak-axis demands.
            MyB.MaX = Mdes_xx
            If MyB.StressCheck > 1.0 Then
                MyResult1 = ">1.0 Section not adequate."
            Else
                MyResult1 = "<=1.0 Section adequate."
            End If
            MyResultsSum += "Combined Stress Check= " & MyB.StressCheck & " " & MyResult1 & " Eq. " & EQ_Code + vbNewLine


            ' MyResult receives the whole summary; MyResult1 only held the line being built.
            MyResult = MyResultsSum

        End Sub
    End Class
End Module
End Namespace
