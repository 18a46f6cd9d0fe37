' Computes the nominal strong-axis flexural strength of a steel section under AISC 360-16 Chapter
' F and returns it factored and converted from kip-inches to kip-feet. MyS.Type selects the
' branch. Types 0 and 3, and any custom section, take the I-shape and channel path through
' Sections F2 to F5. Types 1 and 9 take the round pipe path of F8, and type 2 takes the
' rectangular HSS path of F7. Each branch appends report rows to the caller's MyCalc list as it
' goes and writes the governing equation label into MyEQ. Control then jumps or falls through to
' the Final label, which applies MyC.RbX and divides by 12.
Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator



    Partial Public Class SteelBeamCalculator
        ''' <summary>
        ''' MyS supplies the section properties, MyB supplies the unbraced length Lb in feet and Cb,
        ''' and MyC supplies RbX. MyEQ and MyCalc are outputs. MyCalc is appended to and never
        ''' cleared. Strengths are built in kip-inches, so Lb is multiplied by 12 wherever it enters
        ''' a slenderness ratio. If no type branch matches, the function value keeps its Double
        ''' default of zero, and the method returns zero.
        ''' </summary>
        Public Function MuX_AISC_360_16(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, ByRef MyC As Steel_Code, ByRef MyEQ As String, ByRef MyCalc As List(Of String)) As Double

            Dim LPD As Double
            Dim LRD As Double
            Dim PHI_b As Double = 0.9
            Dim Flange_Slenderness As Double
            Dim Web_Slenderness As Double
            Dim LamdaP As Double
            Dim LamdaR As Double
            Dim FL As Double

            Dim rts As Double
            Dim ho As Double
            Dim Fcr As Double
            Dim Mr As Double
            Dim c As Double
            Dim JC As Double
            ' Flange_Check and Web_Check encode 0 for compact, 1 for non-compact and 2 for
            ' slender. The F2 to F5 dispatch below and the HSS Select Case blocks read these
            ' codes.
            Dim Flange_Check As Integer = 0
            Dim Web_Check As Integer = 0
            Dim Line As String


            Dim Lamda3 As Double
            Dim Ar As Double
            Dim Rt As Double
            Dim aw As Double
            Dim Rpg As Double

            ' In the I-shape branch this variable is overwritten with the flange compact limit
            ' before any use. From there on, Limit_BF plays the role of the flange λp.
            Dim Limit_BF As Double = 11200
            Dim Lamda As Double
            Dim Web_Limit As Double

            ' Mr holds the second or third limit-state moment candidate, Mn2 or Mn3. Each
            ' candidate is compared against the running function value with Math.Min.
            Mr = 0


            Dim MpX As Double
            Dim MyX As Double


            ' Both moments are section modulus times Fy, so the results are in kip-inches when the
            ' moduli are in in³ and Fy is in ksi. MpX caps several later results, and the ratio
            ' MpX/MyX feeds Rpc.
            MpX = MyS.Zxx * MyS.Fy
            MyX = MyS.Sxx * MyS.Fy
            Line = "Plastic moment capacity in X-X Mp.x= Zxx x Fy= " & Math.Round(MpX, 2) & "k-in"
            MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
            Line = "Yield moment capacity in X-X My.x= Sxx x Fy= " & Math.Round(MyX, 2) & "k-in"
            MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")

            ' Any custom section enters this branch whatever its Type. Because the type checks
            ' below are separate If blocks rather than ElseIf, a custom section of type 1, 2 or 9
            ' also runs that type's block afterwards.
            If MyS.Type = 0 Or MyS.Type = 3 Or MyS.IsCustom = True Then
                Dim KF As Double = 0.5
                If MyS.Type = 3 Then KF = 1
                ' For Type 0 the flange ratio is bf/(2 tf), which suits a flange that projects on
                ' both sides of the web. For Type 3 it is the full bf/tf.
                Lamda = KF * MyS.bf / MyS.tf
                ' As an example, E = 29000 ksi and Fy = 50 ksi give (E/Fy)^0.5 = 24.08. That makes
                ' λp = 9.15 and λr = 24.08.
                Limit_BF = 0.38 * (MyS.E / MyS.Fy) ^ 0.5
                LamdaR = 1 * (MyS.E / MyS.Fy) ^ 0.5
                Line = Mod_Math.GREEK_Lamda & "f= " & Math.Round(KF, 3) & "bf/tf= " & Math.Round(Lamda, 2)
                MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                Line = Mod_Math.GREEK_Lamda & "p= 0.38(E/Fy)^0.5= " & Math.Round(Limit_BF, 2)
                MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                Line = Mod_Math.GREEK_Lamda & "r= 1.0(E/Fy)^0.5= " & Math.Round(LamdaR, 2)
                MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")

                ' The classification is strict on the lower side. A ratio exactly equal to λp is
                ' compact, and one exactly equal to λr is non-compact.
                If Lamda > Limit_BF And Lamda <= LamdaR Then
                    Flange_Check = 1
                    Line = "Flange is non-compact, " & Mod_Math.GREEK_Lamda & "f, between " & Mod_Math.GREEK_Lamda & "p and " & Mod_Math.GREEK_Lamda & "r"
                ElseIf Lamda > LamdaR Then
                    Flange_Check = 2
                    Line = "Flange is slender, " & Mod_Math.GREEK_Lamda & "f, greater than " & Mod_Math.GREEK_Lamda & "r"
                Else
                    Line = "Flange is compact, " & Mod_Math.GREEK_Lamda & "f, smaller equal than " & Mod_Math.GREEK_Lamda & "p"

                End If
                MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                'Examine the Web
                Web_Slenderness = MyS.T / MyS.tw
                ' Web_Limit is the compact web limit and LamdaP, despite its name, is the slender
                ' web limit. With E/Fy = 580 they come to 90.55 and 137.27.
                Web_Limit = 3.76 * Math.Sqrt(MyS.E / MyS.Fy)
                LamdaP = 5.7 * Math.Sqrt(MyS.E / MyS.Fy)
                If Web_Slenderness > Web_Limit And Web_Slenderness <= LamdaP Then
                    Web_Check = 1
                    Line = "Web is non-compact."
                ElseIf Web_Slenderness > LamdaP Then
                    Web_Check = 2
                    Line = "Web is slender."
                Else
                    Line = "Web is compact."
                End If

                MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                ' ho, the distance between flange centroids, is computed once here. The F2, F4 and
                ' F5 formulas below all reuse it.
                ho = MyS.D - MyS.tf

                ' Flange_Check can only be 0, 1 or 2, so this test and the F4 and F5 tests below
                ' reduce to a check of Web_Check alone. A compact web with any flange therefore
                ' runs the F2 lateral-torsional check first.
                If Web_Check = 0 And Flange_Check >= 0 Then
                    'F2.
                    'Doubly symmetric compact I-Shaped members and channels with compact webs
                    Line = "Section F2 applies: Doubly symmetric compact I-Shaped members and channels with compact webs."
                    MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                    Line = "Examine lateral torsional buckling."
                    MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                    LPD = (1.76 * MyS.rY * Math.Sqrt(MyS.E / MyS.Fy))
                    ' Lp is converted to feet so that it can be compared directly with MyB.Lb. For
                    ' example, rY = 2 in gives 1.76 × 2 × 24.08 = 84.8 in, which is 7.06 ft.
                    LPD = LPD * (1 / 12)

                    MyCalc.Add("<row><c><x v='L'/><s v='p'/><x v='= 1.76 r'/><s v='y'/></c><f v='1'><n><x v='E'/><s v='steel'/></n><d><x v='F'/><s v='y'/></d></f><c><x v=' = " & Math.Round(LPD, 2) & "ft'/></c></row>")


                    ' When Lb ≤ Lp and the flange is compact, the result is Mp and the jump to
                    ' Final skips every later check. With a non-compact or slender flange,
                    ' execution continues, and neither buckling case below fires, so the value
                    ' stays Mp until the F3 check.
                    If MyB.Lb <= LPD Then
                        MuX_AISC_360_16 = MpX
                        MyEQ = "AISC 360-16: F2-1"
                        Line = "Lb is smaller than Lp, lateral torsional buckling is not applicable."
                        MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                        Line = "Mnx= Mpx= " & Math.Round(MuX_AISC_360_16, 2) & "k-in"
                        MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                        If Flange_Check = 0 Then GoTo Final
                    End If


                    ' rts is computed as the square root of (Iyy Cw)^0.5 / Sxx, matching the rts²
                    ' row written to the report.
                    rts = Math.Sqrt(Math.Sqrt(MyS.Iyy * MyS.Cw) / MyS.Sxx)
                    Line = "rts= (Iyy x Cw)^0.25/Sxx^0.5=" & Math.Round(rts, 3) & ", Eq. F2-7"
                    MyCalc.Add("<row><c><x v='r'/><s v='ts'/><e v='2'/><x v='='/></c><f v='2'><n><x v='(I'/><s v='yy'/><x v=' C'/><s v='w'/><x v=')'/></n><d><x v='S'/><s v='xx'/></d></f><c><x v=' = " & Math.Round(rts ^ 2, 2) & ", Eq. F2-7'/></c></row>")
                    MyCalc.Add("<row><c><x v='r'/><s v='ts'/><x v='= " & Math.Round(rts, 2) & "'/></c></row>")
                    ' c is 1 for Type 0. For Type 3 it uses 0.5 ho (Iyy/Cw)^0.5, and that value
                    ' scales the J terms in Lr and in Fcr below.
                    If MyS.Type = 3 Then
                        c = ho * 0.5 * Math.Sqrt(MyS.Iyy / MyS.Cw)
                        Line = "Co= 0.5 Ho (Iyy/Cw)^0.5, Eq. F2-8B"
                        MyCalc.Add("<row><c><x v='c'/><x v='= 0.5 h'/><s v='o'/></c><f v='1'><n><x v='I'/><s v='xx'/></n><d><x v='C'/><s v='w'/></d></f><c><x v=' = " & Math.Round(c, 2) & ", Eq. F2-8b'/></c></row>")
                    Else
                        c = 1
                        Line = "c= 1, Eq. F2-8A"
                        MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                    End If
                    JC = 1 + 6.76 * (0.7 * MyS.Fy * MyS.Sxx * ho / (MyS.E * MyS.J * c)) ^ 2
                    ' JC temporarily holds the bracketed square-root factor of Eq. F2-6. The same
                    ' variable is reused later for kc.
                    JC = Math.Sqrt(1 + Math.Sqrt(JC))
                    LRD = 1.95 * rts * (MyS.E / (0.7 * MyS.Fy)) * Math.Sqrt((MyS.J * c) / (MyS.Sxx * ho)) * JC
                    LRD = LRD * (1 / 12)
                    MyCalc.Add("<row><c><x v='L'/><s v='r'/><x v='= 1.95 r'/><s v='ts'/></c><f v='0'><n><x v='E'/><s v='steel'/></n><d><x v='0.7 F'/><s v='y'/></d></f><f v='1'><n><x v='        J c'/></n><d><x v='S'/><s v='xx'/><x v='h'/><s v='o'/></d></f><c><x v='[1+(1+6.76('/></c><f v='0'><n><x v='0.7 F'/><s v='y'/><x v='S'/><s v='xx'/><x v='h'/><s v='o'/></n><d><x v='E'/><s v='steel'/><x v='J c'/></d></f><c><x v=')'/><e v='2'/></c><c><x v=')'/><e v='0.5'/></c><c><x v=']'/><e v='0.5'/></c><c><x v=' = " & Math.Round(LRD, 2) & "ft, Eq. F2-6'/></c></row>")

                    ' Between Lp and Lr the strength runs linearly from Mp down to 0.7 Fy Sxx,
                    ' scaled by Cb. For example, Mp = 5000, 0.7 Fy Sxx = 3150, Lb = 15, Lp = 7 and
                    ' Lr = 23 give a fraction of 0.5. With Cb = 1 that yields Mn = 5000 − 1850 ×
                    ' 0.5 = 4075 k-in.
                    If MyB.Lb > LPD And MyB.Lb <= LRD Then
                        Line = "Lb is greater than Lp and smaller than Lr, Eq. F2-2 applies."
                        MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                        MuX_AISC_360_16 = MyB.Cb * (MpX - (MpX - 0.7 * MyS.Fy * MyS.Sxx) * ((MyB.Lb - LPD) / (LRD - LPD)))
                        MyCalc.Add("<row><c><x v='M'/><s v='n'/><x v='= Cb [M'/><s v='p'/><x v=' - (M'/><s v='p'/><x v=' - 0.7 F'/><s v='y'/><x v='S'/><s v='xx'/><x v=')'/></c><f v='0'><n><x v='L'/><s v='b'/><x v=' - L'/><s v='p'/></n><d><x v='L'/><s v='r'/><x v='- L'/><s v='p'/></d></f><c><x v=']= " & Math.Round(MuX_AISC_360_16, 2) & "k-in, Eq. F2-2'/></c></row>")
                        MyEQ = "AISC 360-16: F2-2,  Lp<Lb<=Lr"

                    ElseIf MyB.Lb > LRD Then
                        Line = "Lb is greater than Lr, Eq. F2-4 applies."
                        MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")

                        'Lb is greater than Lr, Fcr is
                        Fcr = MyB.Cb * Math.PI ^ 2 * MyS.E / (MyB.Lb * 12 / rts) ^ 2 * Math.Sqrt(1 + 0.078 * MyS.J * c / (MyS.Sxx * ho) * (MyB.Lb * 12 / rts) ^ 2)
                        MyCalc.Add("<row><c><x v='F'/><s v='cr'/><x v='='/></c><f v='0'><n><x v='C'/><s v='b'/><x v='" & GREEK_PI & "'/><e v='2'/><x v='E'/></n><d><x v='(L'/><s v='b'/><x v='/r'/><s v='ts'/><x v=')'/><e v='2'/></d></f><c><x v='[1 + 0.078'/></c><f v='0'><n><x v='J c'/></n><d><x v='S'/><s v='xx'/><x v='h'/><s v='o'/></d></f><c><x v='('/></c><f v='0'><n><x v='L'/><s v='b'/></n><d><x v='r'/><s v='ts'/></d></f><c><x v=')'/><e v='2'/></c><c><x v=']'/><e v='0.5'/></c><c><x v=' = " & Math.Round(Fcr, 2) & "ksi, Eq. F2-4'/></c></row>")
                        MuX_AISC_360_16 = Fcr * MyS.Sxx
                        MyCalc.Add("<row><c><x v='M'/><s v='n'/><x v='= F'/><s v='cr'/><x v='S'/><s v='xx'/></c><c><x v='= " & Math.Round(MuX_AISC_360_16, 2) & "k-in, Eq. F2-3'/></c></row>")
                        MyEQ = "AISC 360-16: F2-4, Lb>Lr"
                    End If
                    ' Cb can push either buckling formula above Mp. This cap keeps the F2 result
                    ' at or below the plastic moment.
                    MuX_AISC_360_16 = Math.Min(MuX_AISC_360_16, MpX)
                    MyCalc.Add("<row><c><x v='However M'/><s v='nx'/><x v=' must be  smaller than M'/><s v='p'/><x v=', thus '/><x v=' M'/><s v='nx'/></c><c><x v='= " & Math.Round(MuX_AISC_360_16, 2) & "k-in'/></c></row>")

                End If
                ' This block runs after F2 for a compact web with a non-compact or slender flange.
                ' Its result is the smaller of the F2 value and the flange local buckling moment.
                If Web_Check = 0 And Flange_Check >= 1 Then
                    'Check compression flange local buckling
                    Line = "Examine compression flange local buckling per section F3 for compact web and non-compact or slender flanges."
                    MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                    ' Here the slenderness is bf/(2 tf) for every type, while the classification
                    ' above used KF. Both are compared against the same Limit_BF and LamdaR
                    ' values.
                    Flange_Slenderness = MyS.bf / (2 * MyS.tf)

                    Line = Mod_Math.GREEK_Lamda & "= bf/(2 tf)= " & Math.Round(Flange_Slenderness, 2)
                    MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                    Line = "<x v='" & Mod_Math.GREEK_Lamda & "= '/></c><f v='0'><n><x v='b'/><s v='f'/></n><d><x v='2 t'/><s v='f'/></d></f><c><x v=' = " & Math.Round(Flange_Slenderness, 3) & "'/>"
                    MyCalc.Add("<row><c>" & Line & "</c></row>")

                    Select Case Flange_Check
                        Case 1
                            ' Mn2 runs linearly from Mp at λp to 0.7 Fy Sxx at λr.
                            ' Example: Mp = 5000 k-in, 0.7 Fy Sxx = 3150 k-in, λ = 10, λp = 9.15
                            ' and λr = 24.08 give 0.85 / 14.93 = 0.057, so Mn2 = 5000 - 1850 x
                            ' 0.057 = 4895 k-in.
                            Mr = (MpX - (MpX - 0.7 * MyS.Fy * MyS.Sxx) * ((Flange_Slenderness - Limit_BF) / (LamdaR - Limit_BF)))
                            Line = "Non-compact flange, EQ. F3-1 applies."
                            MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                            Line = "Mn2=  Mpx - (Mpx - 0.7 Fy Sxx)  (" & Mod_Math.GREEK_Lamda & " - " & Mod_Math.GREEK_Lamda & "p/(" & Mod_Math.GREEK_Lamda & "r - " & Mod_Math.GREEK_Lamda & "p)= " & Math.Round(Mr, 2) & "k-in,  EQ. F3-1"
                            MyCalc.Add("<row><c><x v='M'/><s v='n2'/><x v='= [M'/><s v='p'/><x v=' - (M'/><s v='p'/><x v=' - 0.7 F'/><s v='y'/><x v='S'/><s v='xx'/><x v=')'/></c><f v='0'><n><x v='" & Mod_Math.GREEK_Lamda & "'/><x v=' - " & Mod_Math.GREEK_Lamda & "'/><s v='p'/></n><d><x v='" & Mod_Math.GREEK_Lamda & "'/><s v='r'/><x v='- " & Mod_Math.GREEK_Lamda & "'/><s v='p'/></d></f><c><x v=']= " & Math.Round(Mr, 2) & "k-in, Eq. F3-1'/></c></row>")
                            MyEQ = "AISC 360-16: F3-1"
                        Case 2
                            Line = "Flange is slender, EQ. F3-2 applies."
                            MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                            ' kc = 4/(T/tw)^0.5 is stored in JC and then clamped to the range 0.36
                            ' to 0.76. For example, T/tw = 64 gives 0.5, which needs no clamping.
                            JC = 4 / Math.Sqrt(MyS.T / MyS.tw)
                            MyCalc.Add("<row><c><x v='k'/><s v='c'/><x v='= '/></c><f v='0'><n><x v='4'/></n><d><x v='(h'/><x v='t'/><s v='w'/><x v=')'/><e v='0.5'/></d></f><c><x v='= " & Math.Round(JC, 3) & ", but greater than 0.36 and smaller than 0.76'/></c></row>")
                            JC = Math.Max(JC, 0.36)
                            JC = Math.Min(JC, 0.76)
                            MyCalc.Add("<row><c><x v='k'/><s v='c'/></c><c><x v='= " & Math.Round(JC, 3) & "'/></c></row>")

                            ' Mn2 falls with the square of the flange slenderness, so doubling the
                            ' slenderness cuts it to a quarter.
                            Mr = 0.9 * MyS.E * JC * MyS.Sxx / Flange_Slenderness ^ 2
                            MyCalc.Add("<row><c><x v='M'/><s v='n2'/><x v='='/></c><f v='0'><n><x v='0.9 E '/><x v='k'/><s v='c'/><x v='S'/><s v='xx'/></n><d><x v='" & GREEK_Lamda & "'/><e v='2'/></d></f><c><x v='= " & Math.Round(Mr, 2) & "k-in, Eq. F3-2'/></c></row>")
                            MyEQ = "AISC 360-16: F3-2"
                    End Select

                    MuX_AISC_360_16 = Math.Min(MuX_AISC_360_16, Mr)

                    MyCalc.Add("<row><c><x v='However M'/><s v='nx'/><x v=' must be  smaller than M'/><s v='p'/><x v=', thus '/><x v=' M'/><s v='nx'/></c><c><x v='= " & Math.Round(MuX_AISC_360_16, 2) & "k-in'/></c></row>")

                    MyEQ = MyEQ & ", Lateral torsional also examined according to F2"
                    ' Jumping to Final here skips the F4 and F5 blocks and the pipe and HSS
                    ' blocks.
                    GoTo Final
                End If

                ' For a non-compact web, compression flange yielding gives Mn = Rpc Fy Sxx. That
                ' value is then lowered by lateral-torsional buckling and, where applicable, by
                ' flange local buckling.
                If Web_Check = 1 And Flange_Check >= 0 Then
                    Line = "Non-compact webs, examine compression flange yielding according to section F4"
                    MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")


                    Dim Rpc As Double
                    ' Rpc interpolates between Mp/My at the compact web limit and 1 at the slender
                    ' limit. For example, Mp/My = 1.12, λ = 110, λpw = 90.55 and λrw = 137.27 give
                    ' a fraction of 0.416. That yields Rpc = 1.12 − 0.12 × 0.416 = 1.07.
                    If MyS.T / MyS.tw > Web_Limit Then
                        Rpc = MpX / MyX - (MpX / MyX - 1) * (Web_Slenderness - Web_Limit) / (LamdaP - Web_Limit)
                        Line = "Rpc = [Mp / Myc - (Mp / Myc - 1) * (" & GREEK_Lamda & "- " & Mod_Math.GREEK_Lamda & "pw)/(" & Mod_Math.GREEK_Lamda & "rw - " & Mod_Math.GREEK_Lamda & "pw)]= " & Math.Round(Rpc, 3) & " Eq. F4-9b"
                        MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                        MyCalc.Add("<row><c><x v='R'/><s v='pc'/><x v='='/></c><f v='0'><n><x v='M'/><s v='p'/></n><d><x v='M'/><s v='yc'/></d></f><c><x v='-('/></c><f v='0'><n><x v='M'/><s v='p'/></n><d><x v='M'/><s v='yc'/></d></f><c><x v='-1)('/></c><f v='0'><n><x v='" & Mod_Math.GREEK_Lamda & "'/><x v=' - " & Mod_Math.GREEK_Lamda & "'/><s v='p'/></n><d><x v='" & Mod_Math.GREEK_Lamda & "'/><s v='r'/><x v='- " & Mod_Math.GREEK_Lamda & "'/><s v='p'/></d></f><c><x v=')= " & Math.Round(Rpc, 2) & " Eq. F4-9b'/></c></row>")
                        ' The cap stops Rpc from exceeding Mp/My, which would happen if the web
                        ' ratio fell below the compact limit.
                        Rpc = Math.Min(Rpc, MpX / MyX)
                        Line = "Rpc must be smaller than Mp/Myc= " & Math.Round(MpX / MyX, 3) & ", Rpc= " & Math.Round(Rpc, 3)
                        MyCalc.Add("<row><c><x v='R'/><s v='pc'/><x v=' must be smaller than '/></c><f v='0'><n><x v='M'/><s v='p'/></n><d><x v='M'/><s v='yc'/></d></f><c><x v=')= " & Math.Round(Rpc, 2) & " Eq. F4-9b'/></c></row>")
                        MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                    Else
                        Rpc = MpX / MyX
                        Line = "Rpc= Mp/My.x = " & Math.Round(Rpc, 3) & " EQ. F4-9a for hc/tw smaller than " & Mod_Math.GREEK_Lamda & "pweb"
                        MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                        MyCalc.Add("<row><c><x v='R'/><s v='pc'/><x v='= '/></c><f v='0'><n><x v='M'/><s v='p'/></n><d><x v='M'/><s v='yc'/></d></f><c><x v='= " & Math.Round(Rpc, 2) & " Eq. F4-9a'/></c></row>")

                    End If


                    'Mn1 is given by F4-1

                    MuX_AISC_360_16 = Rpc * MyS.Fy * MyS.Sxx
                    ' At this point MyEQ names F4-1. The buckling cases below replace it only when
                    ' their moment is lower.
                    MyEQ = "AISC 360-16: F4-1"
                    Line = "Mnx= Rpc x Fy x Sxx= " & Math.Round(MuX_AISC_360_16, 2) & "k-in, Eq. F4-1"
                    MyCalc.Add("<row><c><x v='M'/><s v='n'/><x v='= R'/><s v='pc'/></c><x v=' F'/><s v='y'/><x v=' S'/><s v='xx'/><c><x v='= " & Math.Round(MuX_AISC_360_16, 2) & "k-in, Eq. F4-1'/></c></row>")


                    'For lateral_torsional buckling check which case of Mn2 equations will apply
                    'Find FL
                    Line = "Examine lateral torsional buckling"
                    MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                    ' FL is fixed at 0.7 Fy. It sets the lower end of the Mn2 interpolation and
                    ' appears in the Lr formula.
                    FL = 0.7 * MyS.Fy
                    Line = "FL= 0.7 Fy= " & Math.Round(FL, 2) & "ksi, EQ. F4-6a"
                    MyCalc.Add("<row><c><x v='F'/><s v='L'/><x v='= 0.7'/></c><x v=' F'/><s v='y'/><c><x v='= " & Math.Round(FL, 2) & "ksi, Eq. F4-6a'/></c></row>")
                    ' aw is approximated from the section as web area T × tw over half of the
                    ' remaining area.
                    aw = MyS.T * MyS.tw / (0.5 * (MyS.A - MyS.T * MyS.tw))
                    Line = Mod_Math.GREEK_ALPHA & "w= T x tw /(0.5(A - T x tw))= " & Math.Round(aw, 3) & " approximated."
                    MyCalc.Add("<row><c><x v='" & Mod_Math.GREEK_ALPHA & "'/><s v='w'/><x v='= '/></c><f v='0'><n><x v='T x t'/><s v='w'/></n><d><x v='0.5 (A - T x t'/><s v='w'/><x v=')'/></d></f><c><x v='= " & Math.Round(aw, 3) & " approximated.'/></c></row>")
                    ' For example, bf = 10 in and aw = 1 give 12 × (1 + 1/6) = 14. Its root is
                    ' 3.742, so Rt = 2.67 in.
                    Rt = MyS.bf / Math.Sqrt(12 * (1 + aw / 6))
                    MyCalc.Add("<row><c><x v='R'/><s v='t'/><x v='= '/></c><f v='0'><n><x v='b'/><s v='f'/></n><d><x v='[12 (1 + " & Mod_Math.GREEK_ALPHA & "'/><s v='w'/><x v='/6)]'/><e v='0.5'/></d></f><c><x v='= " & Math.Round(Rt, 3) & "in, Eq.pg. 16.1-52 '/></c></row>")

                    ' This is Lp in feet. Rt, the radius of gyration found above, replaces the ry
                    ' used in F2.
                    LPD = 1.1 * Rt * Math.Sqrt(MyS.E / MyS.Fy)
                    LPD = LPD * (1 / 12)
                    MyCalc.Add("<row><c><x v='L'/><s v='p'/><x v='= 1.1 R'/><s v='t'/></c><f v='1'><n><x v='E'/><s v='steel'/></n><d><x v='F'/><s v='y'/></d></f><c><x v='= " & Math.Round(LPD, 3) & "ft, Eq. F4-7'/></c></row>")

                    ' This Lr formula uses Rt, FL and J without the c factor. JC again holds the
                    ' square-root factor, which is overwritten later.
                    JC = 1 + 6.76 * (FL * MyS.Sxx * ho / (MyS.E * MyS.J)) ^ 2
                    JC = Math.Sqrt(1 + Math.Sqrt(JC))
                    LRD = 1.95 * Rt * (MyS.E / FL) * Math.Sqrt(MyS.J / (MyS.Sxx * ho)) * JC
                    LRD = LRD * (1 / 12)
                    MyCalc.Add("<row><c><x v='L'/><s v='r'/><x v='= 1.95 R'/><s v='t'/></c><f v='0'><n><x v='E'/><s v='steel'/></n><d><x v='0.7 F'/><s v='L'/></d></f><f v='1'><n><x v='          J'/></n><d><x v='S'/><s v='xx'/><x v='h'/><s v='o'/></d></f><c><x v='[1+(1+6.76('/></c><f v='0'><n><x v='F'/><s v='L'/><x v=' S'/><s v='xx'/><x v='h'/><s v='o'/></n><d><x v='E'/><s v='steel'/><x v='J'/></d></f><c><x v=')'/><e v='2'/></c><c><x v=')'/><e v='0.5'/></c><c><x v=']'/><e v='0.5'/></c><c><x v='= " & Math.Round(LRD, 3) & "ft, Eq. F4-8'/></c></row>")


                    If MyB.Lb > LPD And MyB.Lb <= LRD Then
                        'Case b) Lb greater than Lp, and smaller than Lr
                        Line = "Case b) Lb greater than Lp, and smaller than Lr, Eq. F4-2 applies"
                        MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                        ' Mn2 interpolates from Rpc My at Lp down to FL Sxx at Lr and is then
                        ' scaled by Cb. Unlike F2, no separate Mp cap follows here.
                        Mr = MyB.Cb * ((Rpc * MyX) - (Rpc * MyX - FL * MyS.Sxx) * (MyB.Lb - LPD) / (LRD - LPD))
                        Line = "Mn2= Cb (Rpc x Myc - (Rpc x Myc - FL x Sxx) x (Lb - Lp)/(Lr - Lp))= " & Math.Round(Mr, 2) & "ksi, Eq. F4-2"
                        MyCalc.Add("<row><c><x v='M'/><s v='n2'/><x v='= Cb [R'/><s v='pc'/><x v='M'/><s v='yc'/><x v=' - (R'/><s v='pc'/><x v=' M'/><s v='yc'/><x v=' - F'/><s v='L'/><x v='S'/><s v='xx'/><x v=')'/></c><f v='0'><n><x v='L'/><s v='b'/><x v=' - L'/><s v='p'/></n><d><x v='L'/><s v='r'/><x v='- L'/><s v='p'/></d></f><c><x v=']= " & Math.Round(Mr, 2) & "k-in, Eq. F4-2'/></c></row>")

                        ' MyEQ is changed only when the new candidate is lower, so it names the
                        ' limit state that governs.
                        If Mr < MuX_AISC_360_16 Then MyEQ = "AISC 360-16: EQ. F4-2"
                        MuX_AISC_360_16 = Math.Min(Mr, MuX_AISC_360_16)
                        Line = "Mnx= minimum from Mn EQ. F4-4 (same as F4-1) and Mn2 = " & Math.Round(MuX_AISC_360_16, 2) & "ksi "
                        MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")


                    ElseIf MyB.Lb > LRD Then
                        'Case c) Lb greater than Lr
                        Line = "Case c) Lb greater than Lr, Eq. F4-4 applies"
                        MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                        ' This is the F2 elastic buckling formula with Rt in place of rts and with
                        ' no c factor. Lb is converted from feet to inches inside the ratio.
                        Fcr = MyB.Cb * Math.PI ^ 2 * MyS.E / (MyB.Lb * 12 / Rt) ^ 2 * Math.Sqrt(1 + 0.078 * MyS.J / (MyS.Sxx * ho) * (MyB.Lb * 12 / Rt) ^ 2)
                        MyCalc.Add("<row><c><x v='F'/><s v='cr'/><x v='='/></c><f v='0'><n><x v='C'/><s v='b'/><x v='" & GREEK_PI & "'/><e v='2'/><x v='E'/></n><d><x v='(L'/><s v='b'/><x v='/r'/><s v='t'/><x v=')'/><e v='2'/></d></f><c><x v='[1 + 0.078'/></c><f v='0'><n><x v='J'/></n><d><x v='S'/><s v='xx'/><x v='h'/><s v='o'/></d></f><c><x v='('/></c><f v='0'><n><x v='L'/><s v='b'/></n><d><x v='r'/><s v='t'/></d></f><c><x v=')'/><e v='2'/></c><c><x v=']'/><e v='0.5'/></c><c><x v=' = " & Math.Round(Fcr, 2) & "ksi, Eq. F4-5'/></c></row>")

                        Mr = Fcr * MyS.Sxx
                        MyCalc.Add("<row><c><x v='M'/><s v='n2'/><x v='= F'/><s v='cr'/><x v='S'/><s v='xx'/></c><c><x v='= " & Math.Round(Mr, 2) & "k-in, Eq. F4-4'/></c></row>")
                        If Mr < MuX_AISC_360_16 Then MyEQ = "AISC 360-16: EQ. F4-4"
                        MuX_AISC_360_16 = Math.Min(Mr, MuX_AISC_360_16)
                        Line = "Mnx= minimum from Mn EQ. F4-4 (same as F4-1) and Mn2 = " & Math.Round(MuX_AISC_360_16, 2) & "ksi "
                        MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                    End If
                    'Check for compression flange local buckling
                    Line = "Examine compression flange local buckling"
                    MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")

                    If Flange_Check = 1 Then
                        Line = "Flange is non-compact, examine equation F4-13"
                        MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                        ' From here on Rt holds Mn3, the flange local buckling moment, not the
                        ' radius of gyration. The interpolation uses the KF-based Lamda from the
                        ' classification step.
                        Rt = Rpc * MyX - (Rpc * MyX - FL * MyS.Sxx) * (Lamda - Limit_BF) / (LamdaR - Limit_BF)

                        MyCalc.Add("<row><c><x v='M'/><s v='n3'/><x v='= R'/><s v='pc'/><x v='M'/><s v='yc'/><x v=' - (R'/><s v='pc'/><x v=' M'/><s v='yc'/><x v=' - F'/><s v='L'/><x v='S'/><s v='xx'/><x v=')'/></c><f v='0'><n><x v='" & Mod_Math.GREEK_Lamda & "'/><x v=' - " & Mod_Math.GREEK_Lamda & "'/><s v='p'/></n><d><x v='" & Mod_Math.GREEK_Lamda & "'/><s v='r'/><x v='- " & Mod_Math.GREEK_Lamda & "'/><s v='p'/></d></f><c><x v='= " & Math.Round(Rt, 2) & "k-in, Eq. F4-12'/></c></row>")
                        If Rt < MuX_AISC_360_16 Then MyEQ = "AISC 360-16: EQ. F4-13"
                        MuX_AISC_360_16 = Math.Min(MuX_AISC_360_16, Rt)
                        Line = "Mnx= minimum from Mn and Mn3 = " & Math.Round(MuX_AISC_360_16, 2) & "k-in"
                        MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                    ElseIf Flange_Check = 2 Then

                        Line = "Compression flange local for slender flange, examine Eq. F4-14"
                        MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                        ' Ar is reused to hold kc, which is clamped to the range 0.35 to 0.76
                        ' before use.
                        Ar = 4 / Math.Sqrt(MyS.T / MyS.tw)
                        Line = "Kc = 4/ (T/tw)^0.5= " & Math.Round(Ar, 3) & ", but must be greater than 0.35 and smaller than 0.76"
                        MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                        Ar = Math.Max(0.35, Ar)
                        Ar = Math.Min(Ar, 0.76)
                        Line = "Kc = " & Math.Round(Ar, 3)
                        MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")

                        ' Mn3 for a slender flange is 0.9 E Sxx kc / λ², with λ again being the
                        ' KF-based Lamda.
                        Rt = 0.9 * MyS.E * MyS.Sxx * Ar / Lamda ^ 2
                        Line = "Mn3= 0.9 E Sxx Kc/" & Mod_Math.GREEK_Lamda & "^2= " & Math.Round(Rt, 2) & "k-in, Eq. F4-13"
                        MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                        If Rt < MuX_AISC_360_16 Then MyEQ = "AISC 360-16: EQ. F4-14"
                        MuX_AISC_360_16 = Math.Min(MuX_AISC_360_16, Rt)
                        Line = "Mnx= minimum from Mn and Mn3 = " & Math.Round(MuX_AISC_360_16, 2) & "k-in"
                        MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")

                    Else
                        Line = "Compression flange local buckling does not apply for compact flanges."
                        MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                    End If

                End If

                ' For a slender web, the flange yield moment is reduced by the bending strength
                ' reduction factor Rpg. It is then checked against lateral-torsional buckling and,
                ' for non-compact or slender flanges, against flange local buckling.
                If Web_Check >= 2 And Flange_Check >= 0 Then


                    Line = "Section has slender web sections, examine loading according to Section F5"
                    MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                    Line = "Examine compression flange yielding first."
                    MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                    ' The order of steps matters here. Rt is computed from aw before the cap of 10
                    ' below, while Rpg uses the capped value.
                    aw = MyS.T * MyS.tw / (0.5 * (MyS.A - MyS.T * MyS.tw))
                    Rt = MyS.bf / Math.Sqrt(12 * (1 + aw / 6))
                    Line = Mod_Math.GREEK_ALPHA & "w= T x tw /(0.5(A - T x tw))= " & Math.Round(aw, 3) & " approximated."
                    MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                    aw = Math.Min(aw, 10)
                    Line = Mod_Math.GREEK_ALPHA & "w must be smaller than 10, " & Mod_Math.GREEK_ALPHA & "w= " & Math.Round(aw, 3)
                    MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")

                    Line = "Rt= bf/[12 (1 + " & Mod_Math.GREEK_ALPHA & "w/6)]^0.5 = " & Math.Round(Rt, 3) & " Pg. 16.1-52"
                    MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                    ' Rpg falls as T/tw rises past the 5.7 (E/Fy)^0.5 limit. For example, aw = 2
                    ' and T/tw = 160 against a limit of 137.27 give 2/1800 × 22.73 = 0.025, so Rpg
                    ' = 0.975.
                    Rpg = 1 - aw / (1200 + 300 * aw) * (MyS.T / MyS.tw - 5.7 * Math.Sqrt(MyS.E / MyS.Fy))
                    Line = "rpg= 1 - " & Mod_Math.GREEK_ALPHA & "W/(1200 + 300 " & Mod_Math.GREEK_ALPHA & "W) (T/tw - 5.7 (E/Fy)^0.5)= " & Math.Round(Rpg, 3) & ",Eq. F5-6"
                    MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                    ' This replaces any value set earlier. F5 starts from Rpg Fy Sxx.
                    MuX_AISC_360_16 = Rpg * MyS.Fy * MyS.Sxx
                    MyEQ = "AISC 360-16: F5-1"
                    Line = "Mn= rpg x Fy x Sxx = " & Math.Round(MuX_AISC_360_16, 2) & "k-in, Eq. F5-1"
                    MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")

                    Line = "Examine lateral torsional buckling."
                    MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                    ' Lp is given in feet, as in F4.
                    LPD = 1.1 * Rt * Math.Sqrt(MyS.E / MyS.Fy) / 12
                    Line = "Lp= 1.1 Rt (E/Fy)^0.5= " & Math.Round(LPD, 3) & "ft, Eq. F4-7"
                    MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")

                    ' Both cases below set Mr whenever Lb > Lp, so the Math.Min after them always
                    ' compares a fresh Mn2.
                    If MyB.Lb > LPD Then
                        ' Lr = π Rt (E/(0.7 Fy))^0.5 in feet. For Rt = 2.67 in and E/Fy = 580 this
                        ' gives π × 2.67 × 28.78 / 12 = 20.1 ft.
                        LRD = Math.PI * Rt * Math.Sqrt(MyS.E / (0.7 * MyS.Fy)) / 12
                        Line = "Lr= " & Mod_Math.GREEK_PI & " Rt [E/(0.7 Fy)]^0.5] = " & Math.Round(LRD, 3) & "ft"
                        MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                        If MyB.Lb > LPD And MyB.Lb <= LRD Then
                            Line = "Lb between Lp and Lr, Eq. F5-3 applies."
                            MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")

                            ' Fcr drops linearly from Cb Fy at Lp to 0.7 Cb Fy at Lr. The next
                            ' step caps it at Fy, so Cb can never lift it above yield.
                            Fcr = MyB.Cb * (MyS.Fy - 0.3 * MyS.Fy * (MyB.Lb - LPD) / (LRD - LPD))
                            Line = "Fcr= Cb (Fy - 0.3Fy (Lb-Lp)/(Lr-Lp))= " & Math.Round(Fcr, 2) & "ksi, Eq. F5-3"
                            MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                            Fcr = Math.Min(Fcr, MyS.Fy)
                            Line = "Fcr must be smaller than Fy, Fcr= " & Math.Round(Fcr, 2) & "ksi"
                            MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                            Mr = Rpg * Fcr * MyS.Sxx
                            Line = "Mn2= rpg Fcr Sxx = " & Math.Round(Mr, 2) & "k-in, Eq. F5-2"
                            MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")

                            If Mr < MuX_AISC_360_16 Then MyEQ = "AISC 360-16: F5-2, F5-3"
                        ElseIf MyB.Lb > LRD Then

                            Line = "Lb is greater than Lr Eq. F5-4 applies."
                            MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                            ' Past Lr the stress is purely elastic, Cb π² E / (Lb/Rt)², again
                            ' capped at Fy.
                            Fcr = MyB.Cb * Math.PI ^ 2 * MyS.E / (MyB.Lb * 12 / Rt) ^ 2
                            Line = "Fcr= Cb " & Mod_Math.GREEK_PI & "^2 E/(Lb/Rt)^2 = " & Math.Round(Fcr, 2) & "k-in, Eq. F5-4"
                            MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                            Fcr = Math.Min(Fcr, MyS.Fy)
                            Line = "Fcr must be smaller than Fy, Fcr= " & Math.Round(Fcr, 2) & "ksi"
                            MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")

                            Mr = Rpg * Fcr * MyS.Sxx
                            Line = "Mn2= rpg Fcr Sxx = " & Math.Round(Mr, 2) & "k-in, Eq. F5-2"
                            MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                            If Mr < MuX_AISC_360_16 Then MyEQ = "AISC 360-16: F5-2, F5-4"
                        End If
                        ' The result is the smaller of the flange yielding value and Mn2.
                        MuX_AISC_360_16 = Math.Min(Mr, MuX_AISC_360_16)
                        Line = "Mnx set as smaller of Mn and Mn2, Mnx= " & Math.Round(MuX_AISC_360_16, 2) & "k-in"
                        MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                    Else
                        Line = "Lateral torsional buckling does not apply for Lb<Lp"
                        MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                    End If

                    ' These lines recompute aw, Rt and Rpg from scratch before the flange local
                    ' buckling check. This matters because Rt may still hold Mn3 or the F4 radius
                    ' from earlier steps.
                    If Flange_Check > 0 Then
                        Line = GREEK_ALPHA & "Examine compression flange yielding for non-compact or slender flanges."
                        MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                        aw = MyS.T * MyS.tw / (0.5 * (MyS.A - MyS.T * MyS.tw))
                        Rt = MyS.bf / Math.Sqrt(12 * (1 + aw / 6))
                        aw = Math.Min(aw, 10)
                        Rpg = 1 - aw / (1200 + 300 * aw) * (MyS.T / MyS.tw - 5.7 * Math.Sqrt(MyS.E / MyS.Fy))
                        JC = 4 / Math.Sqrt(MyS.T / MyS.tw)
                        Line = "Kc= 4/(T/tw)^0.5= " & Math.Round(JC, 3)
                        MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                        JC = Math.Max(JC, 0.35)
                        JC = Math.Min(JC, 0.76)
                        Line = "Kc must be between 0.35 and 0.76, Kc= " & Math.Round(JC, 3)
                        MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                        ' Rt is reused once more, this time to hold Mn3. Case 1 interpolates Fcr
                        ' from Fy down to 0.7 Fy across λp to λr. Case 2 uses the elastic flange
                        ' formula with the clamped kc.
                        Select Case Flange_Check
                            Case 1
                                Fcr = MyS.Fy - 0.3 * MyS.Fy * (Lamda - Limit_BF) / (LamdaR - Limit_BF)
                                Line = "Fcr= Fy - 0.3 Fy(" & Mod_Math.GREEK_Lamda & "f - " & Mod_Math.GREEK_Lamda & "p)/(" & Mod_Math.GREEK_Lamda & "r - " & Mod_Math.GREEK_Lamda & "p)=" & Math.Round(Fcr, 2) & "ksi, Eq. F5-8"
                                MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                                Rt = Rpg * Fcr * MyS.Sxx
                                Line = "Mn3= rpg x Fcr x Sxx= " & Math.Round(Rt, 2) & "k-in, Eq. F5-7"
                                MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                                If Rt < MuX_AISC_360_16 Then MyEQ = "AISC 360-10: F5-7, F5-8"
                            Case 2
                                Fcr = 0.9 * MyS.E * JC / ((0.5 * MyS.bf / MyS.tf) ^ 2)
                                Line = "Fcr= 0.9 E Kc/(0.5 bf/tf)^2 =" & Math.Round(Fcr, 2) & "ksi, Eq. F5-9"
                                MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                                Rt = Rpg * Fcr * MyS.Sxx
                                Line = "Mn3= rpg x Fcr x Sxx= " & Math.Round(Rt, 2) & "k-in, Eq. F5-7"
                                MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                                If Rt < MuX_AISC_360_16 Then MyEQ = "AISC 360-10: F5-7, F5-9"
                        End Select
                        ' Only flange codes 1 and 2 reach this point, and each case sets Rt, so
                        ' the minimum uses a fresh Mn3.
                        MuX_AISC_360_16 = Math.Min(MuX_AISC_360_16, Rt)
                        Line = "Mnx set as smaller of Mn and Mn3, Mnx= " & Math.Round(MuX_AISC_360_16, 2) & "k-in"
                        MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                    End If
                End If
            End If

            ' The round pipe strength follows Section F8, with slenderness taken as D/tP.
            If MyS.Type = 1 Or MyS.Type = 9 Then
                'Pipe section, Sec F8
                Line = "Examine steel pipe section, according to Section F8"
                MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                Lamda = MyS.D / MyS.tP
                ' In this block LRD, LPD and Lamda3 hold slenderness limits rather than lengths.
                ' With E/Fy = 580 they are 40.6, 179.8 and 261.
                LRD = 0.07 * MyS.E / MyS.Fy
                LPD = 0.31 * MyS.E / MyS.Fy
                Lamda3 = 0.45 * MyS.E / MyS.Fy

                Line = Mod_Math.GREEK_Lamda & "= D/tp= " & Math.Round(Lamda, 3)
                MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")

                Line = Mod_Math.GREEK_Lamda & "p= 0.07 E/Fy= " & Math.Round(LRD, 3)
                MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")

                Line = Mod_Math.GREEK_Lamda & "r= 0.31 E/Fy= " & Math.Round(LPD, 3)
                MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")

                Line = "Max. permitted " & Mod_Math.GREEK_Lamda & "r= 0.45 E/Fy= " & Math.Round(Lamda3, 3)
                MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                ' A pipe past the 0.45 E/Fy limit gets a strength of zero, and the jump to Final
                ' skips the other checks.
                If Lamda > Lamda3 Then
                    'Pipe slenderness exceeds the permitted limit, set capacity to zero
                    MuX_AISC_360_16 = 0
                    MyEQ = "Pipe Section Lamda>limit Lamda Pg. 16.1-56"
                    Line = Mod_Math.GREEK_Lamda & " is greater than permissible limit 0.45 E/Fy= " & Math.Round(Lamda3, 3) & "moment strength set to zero."
                    MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                    GoTo Final
                End If
                If Lamda <= LRD Then
                    MuX_AISC_360_16 = MyS.Fy * MyS.Zxx
                    MyEQ = "AISC 360-16: Mnx Lamda < LamdaP Eq F8.1"
                    Line = Mod_Math.GREEK_Lamda & " smaller than " & GREEK_Lamda & "p, Eq. F8-1 applies"
                    MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                    MyCalc.Add("<row><c><x v='M'/><s v='n.xx'/><x v='= F'/><s v='y'/><x v='Z'/><s v='xx'/></c><c><x v='= " & Math.Round(MuX_AISC_360_16, 2) & "k-in, Eq. F8.1'/></c></row>")
                ElseIf Lamda > LRD And Lamda <= LPD Then
                    ' For example, D/t = 60 with E = 29000 and Fy = 50 gives 0.021 × 29000 / 60 +
                    ' 50 = 60.15 ksi, which is then multiplied by Sxx. The cap below keeps the
                    ' result at or below Mp.
                    MuX_AISC_360_16 = (0.021 * MyS.E / (MyS.D / MyS.tP) + MyS.Fy) * MyS.Sxx
                    MyEQ = "AISC 360-16: Mnx LamdaP < Lamda < LamdaR Eq F8-2"
                    Line = Mod_Math.GREEK_Lamda & " smaller than " & Mod_Math.GREEK_Lamda & "r, but greater than " & Mod_Math.GREEK_Lamda & "p, Eq. F8.2 applies"
                    MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                    MyCalc.Add("<row><c><x v='M'/><s v='n.xx'/><x v='= ('/></c><f v='0'><n><x v='0.021 E'/></n><d><x v='D/t'/><s v='p'/></d></f><c><x v='+ F'/><s v='y'/><x v=') S'/><s v='xx'/><x v='= " & Math.Round(MuX_AISC_360_16, 3) & "k-in, Eq. F8-2'/></c></row>")
                    If MuX_AISC_360_16 > MpX Then
                        MuX_AISC_360_16 = Math.Min(MuX_AISC_360_16, MpX)
                        Line = "But smaller than Mp, Mn= " & Math.Round(MuX_AISC_360_16, 3) & "k-in"
                        MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                    End If
                ElseIf Lamda > LPD And Lamda <= Lamda3 Then
                    ' Past λr, the strength is the elastic local buckling moment 0.33 E Sxx /
                    ' (D/t), capped at Mp.
                    MuX_AISC_360_16 = 0.33 * MyS.E * MyS.Sxx / (MyS.D / MyS.tP)
                    MyEQ = "AISC 360-16: Mnx Lamda > LamdaR Eq F8-3, F8-4"
                    Line = Mod_Math.GREEK_Lamda & " greater than " & Mod_Math.GREEK_Lamda & "r, Eq. F8-4 applies7"
                    MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                    MyEQ = "AISC 360-16: Mnx, " & Mod_Math.GREEK_Lamda & "greater than Limit maximum " & Mod_Math.GREEK_Lamda & " Eq F8-3, F8-4"
                    MyCalc.Add("<row><c><x v='M'/><s v='n.xx'/><x v='= 0.33'/></c><f v='0'><n><x v='E S'/><s v='xx'/></n><d><x v='D/t'/><s v='p'/></d></f><c><x v='= " & Math.Round(MuX_AISC_360_16, 3) & "k-in, Eq. F8-4'/></c></row>")
                    If MuX_AISC_360_16 > MpX Then
                        MuX_AISC_360_16 = Math.Min(MuX_AISC_360_16, MpX)
                        Line = "But smaller than Mp, Mn= " & Math.Round(MuX_AISC_360_16, 3) & "k-in"
                        MyCalc.Add("<row><c><x v='" & Line & "'/></c></row>")
                    End If

                End If

            End If

            ' The rectangular HSS path starts from the plastic moment Fy Zxx. Flange and web local
            ' buckling can then only lower it.
            If MyS.Type = 2 Then
                MuX_AISC_360_16 = MyS.Fy * MyS.Zxx
                ' MpX is reassigned from the same product Zxx × Fy computed at the top, so its
                ' value does not change.
                MpX = MuX_AISC_360_16
                MyEQ = "AISC 360-16: EQ. F7-1"

                Dim bF As Double
                Dim LPU As Double
                Dim LRU As Double
                Dim Int_Lamda As Double
                Dim Mu_Buckling As Double
                Dim dF74 As Double
                Dim A74 As Double
                Dim B_Dimension As Double

                'Compact flanges
                bF = MyS.bf - 2 * MyS.tw
                ' The flange ratio uses the flat width bf − 2 tw. With E/Fy = 580 the limits are
                ' 26.97 and 33.71.
                LPU = 1.12 * Math.Sqrt(MyS.E / MyS.Fy)
                LRU = 1.4 * Math.Sqrt(MyS.E / MyS.Fy)
                Int_Lamda = bF / MyS.tf
                ' Flange_Check is recomputed here from the HSS ratio and does not depend on the
                ' I-shape classification.
                If Int_Lamda <= LPU Then Flange_Check = 0
                If Int_Lamda > LPU _
            And Int_Lamda <= LRU Then Flange_Check = 1
                If Int_Lamda > LRU _
            Then Flange_Check = 2
                Select Case Flange_Check
                    Case 0
                        '(1) For compact flanges
                    Case 1

                        ' For example, λ = 30 gives 3.57 × 30 × 0.0415 − 4 = 0.45. With that
                        ' fraction, Mn = Mp − 0.45 (Mp − Fy Sxx), capped at Mp.
                        Mu_Buckling = MpX - (MpX - MyS.Fy * MyS.Sxx) _
                    * ((3.57 * Int_Lamda) * Math.Sqrt(MyS.Fy / MyS.E) - 4)
                        Mu_Buckling = Math.Min(MpX, Mu_Buckling)
                        If Mu_Buckling < MuX_AISC_360_16 Then MyEQ = "AISC 360-16: EQ. F7-2"
                        MuX_AISC_360_16 = Math.Min(Mu_Buckling, MuX_AISC_360_16)

                    Case 2

                        'EQ F7-3, F7-4

                        B_Dimension = 1.92 _
                  * MyS.tf * Math.Sqrt(MyS.E / MyS.Fy) * (1 - 0.38 / Int_Lamda _
                  * Math.Sqrt(MyS.E / MyS.Fy))
                        ' The effective flange width cannot exceed the flat width. When it equals
                        ' bF, dF74 is zero and the full Ixx is used.
                        B_Dimension = Math.Min(B_Dimension, bF)
                        ' dF74 is the second moment of area of two flange strips of width
                        ' bF - B_Dimension and thickness tf about mid-depth. Each strip counts b
                        ' tf^3/12 plus b tf (D/2 - tf/2)^2.
                        dF74 = 2 * ((bF - B_Dimension) * MyS.tf ^ 3 / 12 _
                + (bF - B_Dimension) * MyS.tf * (0.5 * MyS.D - 0.5 * MyS.tf) ^ 2)
                        ' Dividing the reduced moment of inertia by half the depth gives an
                        ' effective section modulus. Fy times that modulus is then capped at the
                        ' yield moment MyX.
                        A74 = (MyS.Ixx - dF74) / (0.5 * MyS.D)
                        Mu_Buckling = MyS.Fy * A74
                        Mu_Buckling = Math.Min(Mu_Buckling, MyX)
                        If Mu_Buckling < MuX_AISC_360_16 Then MyEQ = "AISC 360-16: EQ. F7-3, F7-4"
                        MuX_AISC_360_16 = Math.Min(Mu_Buckling, MuX_AISC_360_16)


                End Select
                'Examine Web
                Dim Int_Web_Lamda As Double
                Dim bW As Double

                'For Web
                bW = MyS.D - 2 * MyS.tf
                ' The web ratio uses the flat depth D − 2 tf. With E/Fy = 580 the limits are 58.27
                ' and 137.27.
                Int_Web_Lamda = bW / MyS.tw
                LPU = 2.42 * Math.Sqrt(MyS.E / MyS.Fy)
                LRU = 5.7 * Math.Sqrt(MyS.E / MyS.Fy)
                If Int_Web_Lamda <= LPU Then Web_Check = 0
                If Int_Web_Lamda > LPU And Int_Web_Lamda <= LRU Then Web_Check = 1
                If Int_Web_Lamda > LRU Then Web_Check = 2
                Select Case Web_Check

                    Case 0
                        'Compact web HSS sections
                    Case 1
                        'Non-compact web HSS sections
                        'EQ F7-6
                        Dim Mu_HSS As Double
                        ' For example, λw = 80 gives 0.305 × 80 × 0.0415 − 0.738 = 0.275. With
                        ' that fraction, Mn = Mp − 0.275 (Mp − My).
                        Mu_HSS = MpX - (MpX - MyX) _
               * ((0.305 * Int_Web_Lamda) * Math.Sqrt(MyS.Fy / MyS.E) - 0.738)
                        Mu_HSS = Math.Min(Mu_HSS, MpX)
                        ' The web result replaces the flange-governed value only when it is lower.
                        If Mu_HSS < MuX_AISC_360_16 Then
                            MyEQ = "AISC 360-16: F7-6 web local buckling"
                            MuX_AISC_360_16 = Mu_HSS
                        End If
                    ' A slender HSS web overrides any earlier value with zero.
                    Case 2
                        'Slender web HSS sections
                        MuX_AISC_360_16 = 0
                        MyEQ = "AISC 360-16: HSS slender web, zero moment capacity"
                End Select
            End If

' Every path reaches this label, whether by a jump or by falling through. It is the single exit
' point that applies the factor and converts units.
Final:
            MyCalc.Add("<row><c><x v='" & GREEK_PHI & "M'/><s v='n.x'/><x v='= " & Math.Round(MyC.RbX, 3) & " x " & Math.Round(MuX_AISC_360_16, 2) & "k-in/12 in/ft'/></c><c><x v='= " & Math.Round(MyC.RbX * MuX_AISC_360_16 / 12, 2) & "k-ft'/></c></row>")
            ' The kip-inch strength is multiplied by MyC.RbX and divided by 12, so the returned
            ' value is in kip-feet.
            Return (MyC.RbX * MuX_AISC_360_16 / 12)

        End Function


    End Class 'SteelBeamCalculator

End Module
End Namespace
