' Computes steel member capacities and stress checks to AISC 360-10 and AASHTO allowable-stress
' rules. MuY_AISC_360_10 picks a path by section type and returns the factored weak-axis moment in
' k-ft. While it works, it appends report rows to MyCalc and leaves the governing equation label
' in MyEQ. Check_SteelBeam_AISC_360_10 uses the capacities already stored on Beam_Check (Pa, MaX,
' MaY) to form the H1 interaction ratio and the x-x moment still available. AASHTO_ALL_BeamCheck
' builds a text report, fills MyB with allowable stresses and the combined ratio, and relies on
' the web-compactness flag being set on MyS before FbX_AASHTO_ALL reads it.
Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator

    Partial Class SteelBeamCalculator


        ''' <summary>
        ''' Mrx keeps the lowest capacity found so far in k-in, and only the last line converts it.
        ''' Types 0 and 3 and custom sections go through the flange-buckling path, type 1 the pipe
        ''' path and type 2 the HSS path. A custom section whose Type is 1 or 2 runs two paths, and
        ''' the later one overwrites Mrx. Any other type leaves Mrx at its default of 0, so the
        ''' function returns 0.
        ''' </summary>
        Public Function MuY_AISC_360_10(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, ByRef MyC As Steel_Code, ByRef MyEQ As String, ByRef MyCalc As List(Of String)) As Double
            Dim Mny1, Mny, Mny2, Lamda, lambdaR, lambdaRF, test_Mny2 As Double
            Dim Comp, WebComp As Integer
            Dim Mcr, Fl, Mrx, lambdaP, lambdaPF, BF_Tf, frl As Double
            ' Fr is a residual stress of 10 ksi, so FL = Fy − 10; with Fy = 50, FL = 40 ksi.
            Dim Fr As Double = 10
            Dim BetaX As Double
            Dim FYRL As Double = 11200
            Dim result As String
            result = "Examine weak axis bending:"
            ' Each report line is one "<row>" string of "<c>" cells holding "<x>" text runs and
            ' "<s>" runs; this function only ever appends to MyCalc.
            MyCalc.Add("<row>" & "<c><x v='" & result & "'/></c>" & "</row>")
            If MyS.Type = 0 Or MyS.Type = 3 Or MyS.IsCustom = True Then
                ' LATERAL TORSIONAL BUCKLING SECTIONS NOT INCLUDING HOLLOW SECTIONS
                Mny1 = Math.Max(MyS.Zyy, MyS.Syy) * MyS.Fy
                MyCalc.Add("<row>" & "<c><x v='" & "M" & "'/><s v='p.yy'/><x v='= F'/><s v='y'/><x v='Max(S'/><s v='yy'/><x v=', Z'/><s v='yy'/>" & "</c>" & "<c><x v='" & ")= " & Math.Round(Mny1, 2) & "k-in" & "'/></c>" & "</row>")
                BetaX = 1
                ' With BetaX = 1 this is the plain yield moment Fy·Syy, and it is only printed.
                ' The interpolation below recomputes 0.7·Fy·Syy itself.
                Mny = BetaX * MyS.Fy * MyS.Syy
                MyCalc.Add("<row>" & "<c><x v='" & "M" & "'/><s v='r.yy'/><x v='= F'/><s v='y'/><x v='S'/><s v='yy'/>" & "</c>" & "<c><x v='= " & Math.Round(Mny, 2) & "k-in" & "'/></c>" & "</row>")
                Fl = MyS.Fy - Fr
                MyCalc.Add("<row>" & "<c><x v='" & "Residual stress F" & "'/><s v='yr'/><x v='= '/>" & "</c>" & "<c><x v='" & Math.Round(Fr, 2) & "ksi" & "'/></c>" & "</row>")
                MyCalc.Add("<row>" & "<c><x v='" & "F" & "'/><s v='L'/><x v='= F'/><s v='y'/><x v='- F'/><s v='yr'/>" & "</c>" & "<c><x v='= " & Math.Round(Fl, 2) & "ksi" & "'/></c>" & "</row>")

                ' The ratio uses half the flange width over thickness (a channel's full width),
                ' and frl and lambdaPF are compared against that same ratio.
                BF_Tf = MyS.bf / (2 * MyS.tf)
                ' Channels (type 3) use the full flange width over its thickness, not half of it.
                If MyS.Type = 3 Then BF_Tf = MyS.bf / MyS.tf
                ' frl is the lower slenderness bound. With E = 29000 and Fy = 50, √580 ≈ 24.08, so
                ' frl ≈ 9.15. The upper bound lambdaPF = √(E/FL) = √725 ≈ 26.93.
                frl = 0.38 * (MyS.E / (MyS.Fy)) ^ 0.5
                'Compactness check
                lambdaPF = 1 * (MyS.E / Fl) ^ 0.5

                ' This is the starting capacity before flange buckling. Example: Mny1 = 750 and
                ' 1.6·10·50 = 800, so Mrx = 750.
                Mrx = Math.Min(Mny1, 1.6 * MyS.Syy * MyS.Fy)
                MyCalc.Add("<row>" & "<c><x v='" & "M" & "'/><s v='n.yy'/><x v='= Min(1.6 F'/><s v='y'/><x v='S'/><s v='yy'/><x v=', M'/><s v='p.yy'/>" & "</c>" & "<c><x v='" & ")= " & Math.Round(Mrx, 2) & "k-in" & "'/></c>" & "</row>")

                ' This default label survives only when BF_Tf ≤ frl; both slender branches below
                ' overwrite it.
                MyEQ = "AISC 360-10: Mny = Mpz, because " & GREEK_Lamda & " smaller " & GREEK_Lamda & "p"

                ' There are three zones. At or below frl, Mrx stays at the plastic cap. Between
                ' frl and lambdaPF, capacity drops linearly. Above lambdaPF, the elastic stress
                ' formula applies.
                If frl < BF_Tf Then
                    If BF_Tf <= lambdaPF Then
                        ' MyEQ is set here whether or not the F6-2 value ends up governing.
                        MyEQ = "Noncompact flange,  AISC 360-10: Eq. Mny F6-2 Local Flange Buckling"
                        MyCalc.Add("<row>" & "<c><x v='" & MyEQ & "'/>" & "</c>" & "</row>")
                        result = GREEK_Lamda & "p smaller than " & GREEK_Lamda & " smaller " & GREEK_Lamda & "r"
                        MyCalc.Add("<row>" & "<c><x v='" & result & "'/>" & "</c>" & "</row>")

                        ' Linear interpolation runs from Mp at frl down to 0.7·Fy·Syy at lambdaPF.
                        ' Example: BF_Tf = 18, Mny1 = 750, 0.7·500 = 350, so the fraction is (18 −
                        ' 9.15)/(26.93 − 9.15) ≈ 0.498 and Mny2 ≈ 750 − 400·0.498 ≈ 550.9 k-in.
                        Mny2 = Mny1 - (Mny1 - 0.7 * MyS.Syy * MyS.Fy) * (BF_Tf - frl) / (lambdaPF - frl)
                        MyCalc.Add("<row>" & "<c><x v='" & "M" & "'/><s v='n2.yy'/><x v='= [M'/><s v='p.yy'/><x v=' - (M'/><s v='p.yy'/><x v=' - 0.7 F'/><s v='y'/><x v='S'/><s v='yy'/><x v=')'/>" & "</c>" & "<f v='0'><n><x v='" & GREEK_Lamda & "'/><x v=' - " & GREEK_Lamda & "'/><s v='p'/></n><d><x v='" & GREEK_Lamda & "'/><s v='r'/><x v='- " & GREEK_Lamda & "'/><s v='p'/></d></f>" & "<c><x v=']= " & Math.Round(Mny2, 2) & "k-in" & ", Eq. F6-2'/></c>" & "</row>")
                        ' The buckling value can only lower Mrx, never raise it above the plastic
                        ' cap.
                        If Mny2 < Mrx Then
                            Mrx = Mny2
                            MyCalc.Add("<row>" & "<c><x v='" & "M" & "'/><s v='n.yy'/><x v='= M'/><s v='n.y2'/>" & "</c>" & "<c><x v='= " & Math.Round(Mrx, 2) & "k-in" & "'/></c>" & "</row>")
                        End If
                    End If
                    If BF_Tf > lambdaPF Then
                        result = GREEK_Lamda & " greater than " & GREEK_Lamda & "r"
                        MyCalc.Add("<row>" & "<c><x v='" & result & "'/>" & "</c>" & "</row>")
                        ' Mcr holds a stress in ksi, not a moment, and the next line turns it into
                        ' one. Example: BF_Tf = 30 gives 0.69·29000/900 ≈ 22.23 ksi, and with Syy
                        ' = 10 that is 222.3 k-in.
                        Mcr = 0.69 * MyS.E / (BF_Tf ^ 2)
                        Mny2 = Mcr * MyS.Syy
                        MyCalc.Add("<row>" & "<c><x v='" & "F" & "'/><s v='cr'/><x v='= 0.69'/></c><f v='0'><n><x v='E'/></n><d><x v='" & GREEK_Lamda & "'/><e v='2'/></d></f>" & "<c><x v='= " & Math.Round(Mcr, 3) & "ksi, Pg. 16.1-99" & "'/></c>" & "</row>")
                        MyCalc.Add("<row>" & "<c><x v='" & "M" & "'/><s v='n2.yy'/><x v='= F'/><s v='cr'/><x v='S'/><s v='yy'/>" & "</c>" & "<c><x v='= " & Math.Round(Mny2, 3) & "k-in" & ", Eq. F6-3'/></c>" & "</row>")
                        If Mny2 < Mrx Then
                            ' Unlike the F6-2 branch, this label is set only when the elastic
                            ' value actually governs.
                            MyEQ = "AISC 360-10: Eq. Mny F6-3, F6-4 Local Flange Buckling"
                            Mrx = Mny2
                            MyCalc.Add("<row>" & "<c><x v='" & "M" & "'/><s v='n.yy'/><x v='= M'/><s v='n.y2'/>" & "</c>" & "<c><x v='= " & Math.Round(Mrx, 2) & "k-in" & "'/></c>" & "</row>")
                        End If
                    End If
                Else
                    ' For a compact flange, only the default label is written to the report.
                    MyCalc.Add("<row>" & "<c><x v='" & MyEQ & "'/>" & "</c>" & "</row>")
                End If

            End If

            ' PIPE SECTIONS

            If MyS.Type = 1 Then

                ' Pipe slenderness is D/tP. With E = 29000 and Fy = 50, the bounds are frl = 40.6,
                ' lambdaP = 179.8 and lambdaPF = 261.
                BF_Tf = MyS.D / MyS.tP
                frl = (0.07 * MyS.E / MyS.Fy)
                lambdaP = (0.31 * MyS.E / MyS.Fy)
                lambdaPF = (0.45 * MyS.E / MyS.Fy)

                ' Past lambdaPF the pipe is given zero capacity, so the function returns 0.
                If BF_Tf > lambdaPF Then
                    ' slenderness condition
                    Mrx = 0
                    MyEQ = "AISC 360-10: Mny Pipe Section " & GREEK_Lamda & " greater limit Lamda for slender pg. 16.1-57"
                    MyCalc.Add("<row>" & "<c><x v='" & MyEQ & "'/>" & "</c>" & "</row>")
                Else
                    ' At or below frl, the full plastic moment Fy·Zyy is used.
                    If BF_Tf <= frl Then
                        MyEQ = "AISC 360-10: Mny " & GREEK_Lamda & " smaller " & GREEK_Lamda & "p Eq F8.1 pg 16.1-57"
                        MyCalc.Add("<row>" & "<c><x v='" & MyEQ & "'/>" & "</c>" & "</row>")
                        Mrx = MyS.Fy * MyS.Zyy
                        MyCalc.Add("<row>" & "<c><x v='" & "M" & "'/><s v='n.yy'/><x v='= F'/><s v='y'/><x v='Z'/><s v='yy" & "'/></c>" & "<c><x v='= " & Math.Round(Mrx, 2) & "k-in" & ", Eq. F8.1 pg. 16.1-57" & "'/></c>" & "</row>")
                    Else
                        If BF_Tf > frl And BF_Tf <= lambdaP Then
                            ' Inelastic buckling condition across frl(no compactness) to lambdaP
                            MyEQ = "AISC 360-10: Mny " & GREEK_Lamda & " smaller " & GREEK_Lamda & "r but greater than " & GREEK_Lamda & "p Eq F8-2 pg 16.1-57"
                            MyCalc.Add("<row>" & "<c><x v='" & MyEQ & "'/>" & "</c>" & "</row>")
                            ' Example: D/tP = 100 gives 0.021·29000/100 = 6.09, and adding Fy
                            ' gives 56.09 ksi, which is then multiplied by Syy.
                            Mrx = (0.021 * MyS.E / (MyS.D / MyS.tP) + MyS.Fy) * MyS.Syy
                            MyCalc.Add("<row>" & "<c><x v='" & "M" & "'/><s v='n.yy'/><x v='= ('/></c><f v='0'><n><x v='0.021 E'/></n><d><x v='D/t'/><s v='p'/></d></f><c><x v='+ F'/><s v='y" & "'/><x v=') S'/><s v='yy'/><x v='= " & Math.Round(Mrx, 3) & "k-in" & ", Eq. F8-2'/></c>" & "</row>")
                        ElseIf BF_Tf > lambdaP And BF_Tf <= lambdaPF Then
                            ' Example: D/tP = 200 gives 0.33·29000/200 = 47.85 ksi, which is
                            ' multiplied by Syy.
                            Mrx = 0.33 * MyS.E * MyS.Syy / ((MyS.D / MyS.tP))
                            MyEQ = "AISC 360-10: Mny, " & GREEK_Lamda & "greater than Limit maximum " & GREEK_Lamda & "Eq F8-3, F8-4 pg 16.1-56"
                            MyCalc.Add("<row>" & "<c><x v='" & "M" & "'/><s v='n.yy'/><x v='= 0.33'/></c><f v='0'><n><x v='E S'/><s v='yy'/></n><d><x v='D/t'/><s v='p'/></d></f>" & "<c><x v='= " & Math.Round(Mrx, 3) & "k-in" & ", Eq. F8-4'/></c>" & "</row>")
                        End If
                    End If
                End If
            End If

            ' HSS sections

            If MyS.Type = 2 Then
                ' HSS starts from the plastic moment. Mny1 keeps that value as the upper end of
                ' both interpolations below.
                Mrx = MyS.Fy * MyS.Zyy
                Mny1 = Mrx
                MyEQ = "AISC 360-10: EQ. F7-1"
                ' Lamda is the flat width D − 2·tf, and BF_Tf is that width over tf. Example: D =
                ' 8 and tf = 0.25 give 7.5/0.25 = 30. Against lambdaR ≈ 26.97 and lambdaRF ≈ 33.7
                ' (Fy = 50), this gives Comp = 1.
                Lamda = MyS.D - 2 * MyS.tf
                lambdaR = 1.12 * Math.Sqrt(MyS.E / MyS.Fy)
                lambdaRF = 1.4 * Math.Sqrt(MyS.E / MyS.Fy)
                BF_Tf = Lamda / MyS.tf
                'Compactness check
                If BF_Tf <= lambdaR Then
                    Comp = 0
                Else
                    If BF_Tf > lambdaR And BF_Tf <= lambdaRF Then
                        Comp = 1
                    Else
                        If BF_Tf > lambdaRF Then
                            Comp = 2
                        End If
                    End If
                End If

                ' Mny2 = Fy·Syy is the cap in the slender-flange case and the lower end of the web
                ' interpolation.
                Mny2 = MyS.Fy * MyS.Syy
                Select Case Comp
                    Case 0
                    Case 1
                        ' The factor is 3.57·b/t·√(Fy/E) − 4. At b/t = 30, √(50/29000) ≈ 0.04152,
                        ' so the factor is 3.57·30·0.04152 − 4 ≈ 0.447. The result is Mp −
                        ' 0.447·(Mp − Fy·Syy). Near lambdaR the factor can dip slightly below 0,
                        ' which is why the next line caps the result at Mp.
                        test_Mny2 = Mny1 - (Mny1 - MyS.Fy * MyS.Syy) * (3.57 * BF_Tf * Math.Sqrt(MyS.Fy / MyS.E) - 4)
                        test_Mny2 = Math.Min(Mny1, test_Mny2)
                        ' The label changes only when this value is lower than the current Mrx.
                        If test_Mny2 < Mrx Then
                            MyEQ = "AISC 360-10: EQ. F7-2"
                        End If
                        Mrx = Math.Min(test_Mny2, Mrx)

                    Case 2
                        Dim bef As Double
                        ' The effective width is capped at the flat width Lamda. Ie is the inertia
                        ' of two strips Lamda less howe wide and tw thick, centred half a wall in from each
                        ' face. It is taken out of Iyy, and the rest is divided by half of D to
                        ' give an effective modulus.
                        Dim howe = 1.92 * MyS.tw * Math.Sqrt(MyS.E / MyS.Fy) * (1 - (0.38 / BF_Tf) * Math.Sqrt(MyS.E / MyS.Fy))
                        ' If howe came out wider than the flat width, it is held at Lamda, so Ie
                        ' becomes 0 and nothing is removed from Iyy.
                        howe = Math.Min(howe, Lamda)
                        Dim Ie = 2 * (((Lamda - howe) * MyS.tw ^ 3 / 12) + ((Lamda - howe) * MyS.tw * (0.5 * MyS.D - 0.5 * MyS.tw) ^ 2))
                        ' bef is an effective section modulus in in³, so Fy·bef gives a moment in
                        ' k-in.
                        bef = (MyS.Iyy - Ie) / (0.5 * MyS.D)
                        test_Mny2 = MyS.Fy * bef
                        ' The slender-flange value is also held to the yield moment Fy·Syy.
                        test_Mny2 = Math.Min(test_Mny2, Mny2)
                        If test_Mny2 < Mrx Then
                            MyEQ = "AISC 360-10: Mny EQ. F7-3, F7-4"
                        End If
                        Mrx = Math.Min(test_Mny2, Mrx)

                End Select
                ' The web check measures bf − 2·tf over tw, with limits 2.42 and 5.7 times
                ' √(E/Fy). For Fy = 50 these are about 58.3 and 137.3.
                Lamda = MyS.bf - 2 * MyS.tf
                BF_Tf = Lamda / MyS.tw
                'Compactness check
                lambdaP = 2.42 * Math.Sqrt(MyS.E / MyS.Fy)
                lambdaPF = 5.7 * Math.Sqrt(MyS.E / MyS.Fy)
                If BF_Tf <= lambdaP Then
                    WebComp = 0
                Else
                    If BF_Tf > lambdaP And BF_Tf <= lambdaPF Then
                        WebComp = 1
                    Else
                        If BF_Tf > lambdaPF Then
                            WebComp = 2
                        End If
                    End If
                End If
                Select Case WebComp
                    Case 0
                    Case 1
                        ' At BF_Tf = lambdaP the factor is 0.305·58.3·0.04152 − 0.738 ≈ 0, giving
                        ' Mp. The curve therefore starts continuously from the compact case and
                        ' falls toward Mny2 as the web gets more slender.
                        Dim Mnyf = Mny1 - (Mny1 - Mny2) * (0.305 * BF_Tf * Math.Sqrt(MyS.Fy / MyS.E) - 0.738)
                        Mnyf = Math.Min(Mnyf, Mny1)
                        If Mnyf < Mrx Then
                            MyEQ = "AISC 360-10: Mny F7-5 web local buckling"
                            ' Mrx changes only if the web value is lower than the flange result.
                            Mrx = Mnyf
                        End If

                    Case 2
                        ' A slender web sets the capacity to zero regardless of any flange result
                        ' above.
                        Mrx = 0
                        MyEQ = "AISC 360-10: Mny HSS slender web, zero moment capacity"
                End Select
            End If

            ' MyC.RbY is the resistance factor applied to Mrx (k-in), and dividing by 12 gives
            ' k-ft. Example: RbY = 0.9 and Mrx = 550.9 give about 41.32 k-ft.
            MyCalc.Add("<row>" & "<c><x v='" & GREEK_PHI & "M" & "'/><s v='n.y'/><x v='= " & Math.Round(MyC.RbY, 3) & " x " & Math.Round(Mrx, 2) & "k-in" & "/12 in/ft'" & "/></c>" & "<c><x v='= " & Math.Round(MyC.RbY * Mrx / 12, 2) & "k-ft" & "'/></c>" & "</row>")
            MuY_AISC_360_10 = MyC.RbY * Mrx / 12
        End Function
        ''' <summary>
        ''' Returns the combined ratio Qg. Mdes_xx is written as the x-x moment that would bring the
        ''' ratio to 1, given the axial and y-y usage, and it falls back to MyB.MaX. The ratios
        ''' divide by MyB.Pa, MaX and MaY, so these must already hold the capacities. A zero Pa with
        ''' P = 0 makes RatA NaN, which fails every test below, takes the last branch and reports
        ''' overstress.
        ''' </summary>
        Public Function Check_SteelBeam_AISC_360_10(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, ByRef MyC As Steel_Code, ByRef MyEQ As String, ByVal P As Double, ByVal Mx As Double, ByVal Myy As Double, ByRef MyCalc As List(Of String), ByRef Mdes_xx As Double) As Double
            'This Function checks the code AISC 10 standard double acting bending and axial tension stresses
            MyCalc.Add("<row>" & "<c><x v='" & "Examine combined axial-bending stress check:" & "'/></c>" & "</row>")
            Dim PY As Double = MyS.A * MyS.Fy
            Dim fa As Double = Math.Abs(P / MyS.A)
            ' Moments arrive in k-ft and are multiplied by 12 to give k-in, so dividing by the
            ' moduli gives ksi. These stresses are only reported and do not enter Qg.
            Dim fbx As Double = Math.Abs(Mx * 12 / MyS.Sxx)
            Dim fbY As Double = Math.Abs(Myy * 12 / MyS.Syy)

            Dim RatA, RatBX, RatBY As Double
            MyCalc.Add("<row>" & "<c><x v='" & "Axial force P" & "'/><x v='= " & Math.Round(P, 2) & " k" & "'/></c>" & "</row>")
            MyCalc.Add("<row>" & "<c><x v='" & "Bending moment in x-x M" & "'/><s v='x'/><x v='= " & Math.Round(Mx, 2) & " k-ft" & "'/></c>" & "</row>")
            MyCalc.Add("<row>" & "<c><x v='" & "Bending moment in y-y M" & "'/><s v='y'/><x v='= " & Math.Round(Myy, 2) & " k-ft" & "'/></c>" & "</row>")
            MyCalc.Add("<row>" & "<c><x v='" & GREEK_Sigma & "'/><s v='a" & "'/><x v='= " & "'/></c>" & "<f v='0'><n><x v='" & "P'/></n><d><x v='" & "A'/><s v='st'/></d></f>" & "<c><x v='" & " = " & Math.Round(fa, 3) & " ksi, axial stress'/></c>" & "</row>")
            MyCalc.Add("<row>" & "<c><x v='" & GREEK_Sigma & "'/><s v='bx" & "'/><x v='= " & "'/></c>" & "<f v='0'><n><x v='" & "M'/><s v='x'/></n><d><x v='" & "S'/><s v='xx'/></d></f>" & "<c><x v='" & " = " & Math.Round(fbx, 3) & " ksi, bending stress in x-x" & "'/></c>" & "</row>")
            MyCalc.Add("<row>" & "<c><x v='" & GREEK_Sigma & "'/><s v='by" & "'/><x v='= " & "'/></c>" & "<f v='0'><n><x v='" & "M'/><s v='y'/></n><d><x v='" & "S'/><s v='yy'/></d></f>" & "<c><x v='" & " = " & Math.Round(fbY, 3) & " ksi, bending stress in y-y" & "'/></c>" & "</row>")

            ' Absolute values are used, so tension and compression count alike, as do either sign
            ' of moment.
            RatA = Math.Abs(P / MyB.Pa)
            RatBX = Math.Abs(Mx) / MyB.MaX
            RatBY = Math.Abs(Myy) / MyB.MaY
            ' This default stays whenever the branch below does not lower it.
            Mdes_xx = MyB.MaX
            MyCalc.Add("<row>" & "<c><x v='" & "RAT" & "'/><s v='a" & "'/><x v='= " & "'/></c>" & "<f v='0'><n><x v='" & "P'/></n><d><x v='" & GREEK_PHI & "P'/><s v='n'/></d></f>" & "<c><x v='" & "='/></c>" & "<f v='0'><n><x v='" & Math.Round(Math.Abs(P), 2) & "k'/></n><d><x v='" & Math.Round(MyB.Pa, 2) & "k'/></d></f>" & "<c><x v='" & " = " & Math.Round(RatA, 3) & " , axial stress ratio'/></c>" & "</row>")
            MyCalc.Add("<row>" & "<c><x v='" & "RAT" & "'/><s v='bx" & "'/><x v='= " & "'/></c>" & "<f v='0'><n><x v='" & "M'/><s v='x'/></n><d><x v='" & GREEK_PHI & "M'/><s v='nx'/></d></f>" & "<c><x v='" & "='/></c>" & "<f v='0'><n><x v='" & Math.Round(Math.Abs(Mx), 2) & "k-ft'/></n><d><x v='" & Math.Round(MyB.MaX, 2) & "k-ft'/></d></f>" & "<c><x v='" & " = " & Math.Round(RatBX, 3) & " , bending stress ratio in x-x'/></c>" & "</row>")
            MyCalc.Add("<row>" & "<c><x v='" & "RAT" & "'/><s v='by" & "'/><x v='= " & "'/></c>" & "<f v='0'><n><x v='" & "M'/><s v='y'/></n><d><x v='" & GREEK_PHI & "M'/><s v='ny'/></d></f>" & "<c><x v='" & "='/></c>" & "<f v='0'><n><x v='" & Math.Round(Math.Abs(Myy), 2) & "k-ft'/></n><d><x v='" & Math.Round(MyB.MaY, 2) & "k-ft'/></d></f>" & "<c><x v='" & " = " & Math.Round(RatBY, 3) & " , bending stress ratio in y-y'/></c>" & "</row>")
            Dim Qg As Double
            ' RatA from 0.2 to 1 uses H1-1a, below 0.2 uses H1-1b, and anything else (above 1, or
            ' NaN) uses the plain sum.
            If (RatA >= 0.2 And RatA <= 1) Then
                MyCalc.Add("<row>" & "<c><x v='" & "RAT" & "'/><s v='a" & "'/><x v='= " & Math.Round(RatA, 3) & "'/></c>" & "<c><x v='" & " greater or equal to 0.2, Eq. H1-1a applies:'/></c>" & "</row>")
                ' Example: RatA = 0.3, RatBX = 0.5 and RatBY = 0.2 give 0.3 + 0.444 + 0.178 =
                ' 0.922.
                Qg = RatA + 8 * (RatBX) / 9 + 8 * (RatBY) / 9
                MyCalc.Add("<row>" & "<c><x v='" & "RAT" & "'/><x v='= RAT'/><s v='a" & "'/><x v='+'/></c>" & _
                "<f v='0'><n><x v='8 RAT'/><s v='bx" & "'/></n><d><x v='9'/></d></f>" & "<c><x v='+'/></c> " & _
                "<f v='0'><n><x v='8 RAT'/><s v='by" & "'/></n><d><x v='9'/></d></f>" & "<c><x v='" & " = " & Math.Round(Qg, 3) & " , combined stress ratio'/></c>" & "</row>")
                MyEQ = "Pu/f Pn>= 0.2 AISC 360-10: H1-1a"
                ' This solves RatA + 8/9·Mx/MaX + 8/9·RatBY = 1 for Mx. With the numbers above,
                ' 1.125·(1 − 0.3 − 0.178) ≈ 0.587·MaX. If axial plus y-y usage already exceeds 1,
                ' Mdes_xx stays at MaX.
                If (RatA + 8 * RatBY / 9 <= 1) Then Mdes_xx = ((9 * (1 - (RatA + 8 * RatBY / 9))) / 8) * MyB.MaX
            ElseIf RatA < 0.2 Then
                MyCalc.Add("<row>" & "<c><x v='" & "RAT" & "'/><s v='a" & "'/><x v='= " & Math.Round(RatA, 3) & "'/></c>" & "<c><x v='" & " smaller than 0.2, Eq. H1-1b applies:'/></c>" & "</row>")
                Qg = RatA / 2 + (RatBX) + (RatBY)
                MyCalc.Add("<row>" & "<c><x v='" & "RAT" & "'/><x v='='/></c>" & _
                "<f v='0'><n><x v='" & "RAT" & "'/><s v='a'/></n><d><x v='2'/></d></f>" & "<c><x v='" & "+'/><x v='RAT'/><s v='bx'/></c> " & _
                "<c><x v='" & "+'/><x v='RAT'/><s v='by" & "'/></c> " & "<c><x v='" & " = " & Math.Round(Qg, 3) & " , combined stress ratio'/></c>" & "</row>")
                MyEQ = "Pu/f Pn< 0.2 AISC 360-10 H1-1b"
                ' Example: RatA = 0.1 and RatBY = 0.2 give Mdes_xx = (1 − 0.05 − 0.2)·MaX =
                ' 0.75·MaX. This test is strict, unlike the ≤ test in the H1-1a branch.
                If 0.5 * RatA + RatBY < 1 Then Mdes_xx = (1 - 0.5 * RatA - RatBY) * MyB.MaX
            Else
                Qg = RatA + (RatBX) + (RatBY)
                MyCalc.Add("<row>" & "<c><x v='" & "RAT" & "'/><s v='a" & "'/><x v='= " & Math.Round(RatA, 3) & "'/></c>" & "<c><x v='" & " exceeds 1, Combined stress ration expressed as:" & "'/></c>" & "</row>")
                MyCalc.Add("<row>" & "<c><x v='" & "RAT" & "'/><x v='= RAT'/><s v='a" & "'/><x v='+'/><x v='RAT'/><s v='bx" & _
                "'/><x v='+ RAT'/><s v='by" & "'/></c>" & "<c><x v='" & " = " & Math.Round(Qg, 3) & " , combined stress ratio'/></c>" & "</row>")
                MyEQ = "WARNING: AXIAL FORCE EXCEEDS MAX. ALLOWABLE"
                ' Here, too, Mdes_xx is the x-x share left once the axial and y-y ratios are
                ' summed.
                If RatA + RatBY < 1 Then Mdes_xx = (1 - RatA - RatBY) * MyB.MaX
            End If
            ' A ratio of exactly 1 counts as adequate.
            If Qg <= 1 Then
                MyCalc.Add("<row>" & "<c><x v='" & "Combined stress ratio is smaller than 1.0 section is adequate." & "'/></c>" & "</row>")
            Else
                MyCalc.Add("<row>" & "<c><x v='" & "Combined stress ratio is greater than 1.0 section is overstressed." & "'/></c>" & "</row>")
            End If

            Check_SteelBeam_AISC_360_10 = Qg
        End Function
        ''' <summary>
        ''' Builds the report text in TotString, step by step: section type, compactness,
        ''' slenderness, acting stresses, allowable stresses, then the combined check. Along the way
        ''' it stores MyB.Fa, Fbx, Fby and StressCheck, and hands the whole text back in MyResult. A
        ''' positive or zero fa is treated as compression.
        ''' </summary>
        Public Sub AASHTO_ALL_BeamCheck(ByRef MyS As SteelBeam, ByRef MyC As Steel_Code, ByRef MyL As BeamLoad, ByRef MyB As Beam_Check, ByRef MyResult As String, ByRef MyCalc As List(Of String))
            ' AASHTO STANDARD SPECIFICATIONS'
            Dim fa As Double = MyL.P / MyS.A
            ' Live and dead moment magnitudes are added, so moments of opposite sign do not
            ' cancel.
            Dim fbx As Double = (Math.Abs(MyL.Mx) + Math.Abs(MyL.MxDL)) * 12 / MyS.Sxx
            Dim fbY As Double = (Math.Abs(MyL.Myy) + Math.Abs(MyL.MyDL)) * 12 / MyS.Syy
            Dim Eq As String
            Dim Istring As String
            Dim ForceString As String
            Dim TotString As String

            Istring = "SECTION: " & MyS.DES & vbCrLf
            ' Type 3 gets no type line. A custom section also gets a "custom" line after any type
            ' line.
            If MyS.Type = 0 Then Istring = Istring & "Section is W or I beam" & vbCrLf
            If MyS.Type = 2 Then Istring = Istring & "Section is hollow" & vbCrLf
            If MyS.Type = 1 Then Istring = Istring & "Section is pipe" & vbCrLf
            If MyS.IsCustom = True Then Istring = Istring & "Section is custom" & vbCrLf
            Istring = Istring & MyS.Section & vbCrLf
            ' TotString starts as Nothing, which VB concatenates as an empty string.
            TotString = TotString & Istring & vbCrLf

            'Write force to screen
            ForceString = "Dead Load Moments: MxDL= " & Math.Round(MyL.MxDL, 2) & " k-ft, MyDL= " & Math.Round(MyL.MyDL, 2) & " k-ft"
            TotString = TotString & ForceString & vbCrLf

            ' Tension is passed as zero axial stress, so only compression can change the
            ' classification. MyS.WebIsCompact and MyS.FlangeIsCompact are passed ByRef and read
            ' by the messages below.
            Dim ITESt As Integer = ASD_IsCompact(MyS, Math.Max(fa, 0), MyS.WebIsCompact, MyS.FlangeIsCompact, MyCalc)

            If MyS.Type = 0 Or MyS.Type = 3 Or MyS.IsCustom = True Then
                ' A flag other than 0, 1 or 2 leaves Istring unchanged, so the previous text would
                ' be appended again.
                Select Case MyS.WebIsCompact
                    Case 0
                        Istring = "Section has compact web"
                    Case 1
                        Istring = "Section has noncompact web"
                    Case 2
                        Istring = "Section has slender web"
                End Select
                TotString = TotString & Istring & vbCrLf
                Select Case MyS.FlangeIsCompact
                    Case 0
                        Istring = "Section has compact flange"
                    Case 1
                        Istring = "Section has noncompact flange"
                    Case 2
                        Istring = "Section has slender flange"
                End Select
                TotString = TotString & Istring & vbCrLf
            End If
            If MyS.Type = 1 Then
                Select Case MyS.WebIsCompact
                    Case 0
                        Istring = "Pipe is compact"
                    Case 1
                        Istring = "Pipe is noncompact"
                    Case 2
                        Istring = "Pipe is slender"
                End Select
                TotString = TotString & Istring & vbCrLf
            End If
            ' CHECK SLENDERNESS OF MEMBER
            Istring = Check_KLR(MyS, MyL, MyB)
            ' The slenderness text is appended as returned, with no line break added here.
            TotString = TotString & Istring

            'Verify load type and add to Totstring
            If fa >= 0 Then
                TotString = TotString & "Axial Compression Stress, fa= " & Math.Round(Math.Abs(fa), 2) & " ksi" & vbCrLf
            Else
                TotString = TotString & "Axial Tensile Stress, fa= " & Math.Round(Math.Abs(fa), 2) & " ksi" & vbCrLf
            End If

            TotString = TotString & "Bending Stress in X-X, fbx= " & Math.Round(Math.Abs(fbx), 2) & " ksi" & vbCrLf
            TotString = TotString & "Bending Stress in Y-Y, fby= " & Math.Round(Math.Abs(fbY), 2) & " ksi" & vbCrLf

            'All.  Stresses
            If fa >= 0 Then
                ' Eq is filled ByRef by each allowable-stress call and printed straight after, so
                ' each line shows its own call's label.
                MyB.Fa = Fa_Comp_AASHTO_ALL(MyS, MyB, MyC, 2.12, Eq)
                TotString = TotString & "All. Compression Fa= " & Math.Round(MyB.Fa, 2) & " ksi, Eq. " & Eq & vbCrLf
            Else
                MyB.Fa = Fa_Tens_AASHTO_ALL(MyS, MyB, MyC)
                TotString = TotString & "All. Tension Fa= " & Math.Round(MyB.Fa, 2) & " ksi" & vbCrLf
            End If
            MyB.Fbx = FbX_AASHTO_ALL(MyS, MyB, MyC, Eq)
            TotString = TotString & "All. Bending Fbx= " & Math.Round(MyB.Fbx, 2) & " ksi, Eq. " & Eq & vbCrLf
            MyB.Fby = FbY_AASHTO_ALL(MyS, MyB, MyC, Eq)
            TotString = TotString & "All. Bending Fby= " & Math.Round(MyB.Fby, 2) & " ksi, Eq. " & Eq & vbCrLf

            'stress Check
            MyB.StressCheck = Math.Round(Check_SteelBeam_AASHTO_ALL(MyS, MyB, MyC, Eq, MyL.P, Math.Abs(MyL.Mx) + Math.Abs(MyL.MxDL), Math.Abs(MyL.Myy) + Math.Abs(MyL.MyDL)), 3)
            If (MyB.StressCheck > 1) Then
                Istring = ">1.0 Section not adequate."
            Else
                Istring = "<=1.0 Section adequate."
            End If

            TotString = TotString & "Combined Stress Check= " & MyB.StressCheck & " " & Istring & " Eq. " & Eq & vbCrLf

            MyResult = TotString
        End Sub

        ''' <summary>
        ''' Returns the worse of the two flags: 0 compact, 1 noncompact, 2 slender. Both flags are
        ''' reset to 0 first, so a type not handled below returns 0.
        ''' </summary>
        Public Function AASHTO_ALL_IsCompact(ByRef MyS As SteelBeam, ByVal fa As Double, ByRef WebIsCompact As Integer, ByRef FlangeIsCompact As Integer) As Integer
            ' Lamda'p 
            FlangeIsCompact = 0
            WebIsCompact = 0
            Dim pl, rl, yp As Double
            If MyS.Type = 0 Or MyS.Type = 3 Or MyS.IsCustom = True Then
                'Compactness check
                pl = MyS.bf / (2 * MyS.tf)

                ' Flange limits are 65/√Fy and 95/√Fy. With Fy = 36 they are 10.83 and 15.83; with
                ' Fy = 50 they are about 9.19 and 13.43.
                yp = 65 / (MyS.Fy ^ 0.5)
                rl = 95 / (MyS.Fy ^ 0.5)
                If pl <= yp Then
                    FlangeIsCompact = 0
                Else
                    If pl > yp And pl <= rl Then
                        FlangeIsCompact = 1
                    Else
                        If pl > rl Then
                            FlangeIsCompact = 2
                        End If
                    End If
                End If
                ' Web
                pl = (MyS.D - MyS.k * 2) / MyS.tw
                Dim fafy = fa / MyS.Fy
                If fafy <= 0.16 Then
                    ' Example: Fy = 50 and fa = 5 give fa/Fy = 0.1, so the limit is 640·(1 −
                    ' 0.374)/7.071 ≈ 56.7. In this branch the web can only be 0 or 1.
                    rl = 640 * (1 - 3.74 * fa / MyS.Fy) / (MyS.Fy ^ 0.5)
                    If pl <= rl Then
                        WebIsCompact = 0
                    Else
                        WebIsCompact = 1
                    End If
                End If
                If fafy > 0.16 Then
                    ' With Fy = 50 this limit is about 36.3.
                    rl = 257 / (MyS.Fy ^ 0.5)
                    If pl <= rl Then
                        WebIsCompact = 0
                    Else
                        WebIsCompact = 1
                    End If
                    ' When fa/Fy exceeds 0.16, this T/tw test can only raise the flag just set
                    ' to slender.
                    pl = MyS.T / MyS.tw
                    ' With Fy = 50, 760/√Fy is about 107.5.
                    yp = 760 / (MyS.Fy ^ 0.5)
                    If pl > yp Then
                        WebIsCompact = 2
                    End If
                End If
            End If
            ' Pipes and hollow sections share the D/tP test, and both flags are always set to the
            ' same value, 0 or 1. With Fy = 50 the limit is 3330/50 = 66.6.
            If MyS.Type = 1 Or MyS.Type = 2 Then
                ' SOLID BAR PIPES
                pl = MyS.D / MyS.tP
                yp = 3330 / MyS.Fy

                If pl <= yp Then
                    WebIsCompact = 0
                    FlangeIsCompact = 0
                Else
                    WebIsCompact = 1
                    FlangeIsCompact = 1
                End If
            End If
            AASHTO_ALL_IsCompact = Math.Max(WebIsCompact, FlangeIsCompact)
        End Function

        ''' <summary>
        ''' Returns a Double boxed as Object. For types 0 and 3 and custom sections, it uses the
        ''' lateral-torsional formula capped at 0.55·Fy. Types 1 and 2 get 0.55·Fy directly. For any
        ''' other non-custom type, Fbx stays 0 and MyEQ is left unchanged.
        ''' </summary>
        Public Function FbX_AASHTO_ALL(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, ByRef MyC As Steel_Code, ByRef MyEQ As String) As Object
            Dim Fbx, BF_Tf, LB, JAy, SxC, TFAy As Double
            ' Lb is in feet and is converted to inches, matching the in-based section properties.
            LB = MyB.Lb * 12
            If MyS.Type = 0 Or MyS.Type = 3 Or MyS.IsCustom = True Then
                TFAy = MyS.bf * MyS.tf
                BF_Tf = Math.Min(76 * MyS.bf / (MyS.Fy ^ 0.5), 20000 / ((MyS.D * MyS.Fy / TFAy))) / 12
                ' JAy comes from MOD_Struts.Iyc_Beam, computed from the section's area,
                ' thicknesses, depth, k and flange width, and is used both as a ratio term and
                ' inside the root.
                JAy = MOD_Struts.Iyc_Beam(MyS.Iyy, MyS.A, MyS.tw, MyS.T, MyS.D, MyS.k, MyS.bf)
                SxC = MyS.Sxx
                ' The result is divided by 1000 on the next line to give ksi. A longer LB lowers
                ' both the leading term and the root term, and Cb = 0 makes Fbx 0.
                Fbx = 50000000 * MyB.Cb * (JAy / (SxC * LB)) * Math.Sqrt(0.772 * MyS.J / JAy + 9.87 * ((MyS.D / LB) ^ 2))
                Fbx = Fbx / 1000
                ' The cap means Fbx never exceeds 0.55·Fy, which is 27.5 ksi for Fy = 50.
                Fbx = Math.Min(Fbx, 0.55 * MyS.Fy)
                MyEQ = "AASHTO-Table 10.32.1A"
            End If
            If MyS.Type = 1 Or MyS.Type = 2 Then

                If (MyS.WebIsCompact = 0) Then
                    Fbx = 0.55 * MyS.Fy
                    MyEQ = "AASHTO-Table 10.32.1A"
                Else
                    Fbx = 0.55 * MyS.Fy
                    MyEQ = "AASHTO-Table 10.32.1A"
                End If
            End If
            Return Fbx
        End Function

    End Class

End Module
End Namespace
