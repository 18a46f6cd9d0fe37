' Computes the nominal X-X flexural strength of one steel section over one unbraced length and
' returns the design value in k-ft. Along the way it appends each step as a formatted row to
' MyXML.MyRow and stores the label of the governing equation in MyEQ. The section Type picks the
' path: I-shapes and channels (Type 0 or 3, or any custom section) are classified by flange and
' web and then run the F2, F3, F4 or F5 branch; pipes (Type 1 or 9) use F8; rectangular HSS (Type
' 2) use F7; Types 5 and 6 take Fy times Sxx. Each branch lowers a running Mnx by taking minima of
' candidate strengths. Every path reaches the Final_Moment_X label, where the resistance factor
' RbX is applied.
Imports Newtonsoft.Json
Imports VB = Microsoft.VisualBasic

Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Partial Public Class SteelBeamCalculator
        ''' <summary>
        ''' Of the ByRef arguments, only MyEQ and MyXML are changed: MyEQ receives the governing
        ''' equation label and MyXML gets rows appended in calculation order. MyB.Lb is in feet,
        ''' section properties in inches and stresses in ksi, so moments stay in k-in until the
        ''' final division by 12. A non-custom section whose Type is not 0, 1, 2, 3, 5, 6 or 9
        ''' leaves Mnx at its default of zero, so the method returns 0.
        ''' </summary>
        Public Function MuX_AISC_360_22(ByRef MyS As MOD_SteelBeams.SteelBeam, ByRef MyB As MOD_SteelBeams.Beam_Check, ByRef MyC As MOD_SteelCodes.Steel_Code, ByRef MyEQ As String, ByRef MyXML As MOD_XmlResults.MyXML_Result) As Double


            'Koef. Lateral-Torsional Strength
            Dim Mnx, Mn2, Mn3 As Double
            ' Phi1 holds the plastic moment Mp and Phi1a the yield moment My about X-X. Both serve
            ' as upper bounds and as interpolation end points throughout the method.
            Dim Phi1, Phi1a As Double
            Dim Lamda2 As Double
            Dim Lamda_Flange, Lamda_Web As Double
            Dim Limit_Flange, Limit_Web, Limit_Web_p, Limit_Web_r As Double
            Dim MyMessage As String
            ' Slenderness classes shared by the branches are 0 compact, 1 non-compact and 2
            ' slender. They start at 0, so a path that never classifies an element treats it as
            ' compact.
            Dim FlangeType, WebType As Integer
            FlangeType = 0
            WebType = 0
            ' Example: Zxx = 100 in3 and Fy = 50 ksi give Mp = 5000 k-in, and Sxx = 88 in3 gives
            ' My = 4400 k-in.
            Phi1 = MyS.Zxx * MyS.Fy
            Phi1a = MyS.Sxx * MyS.Fy
            '----------------------------------------------------------------------
            MyMessage = "Plastic moment capacity in X-X Mp.x= Zxx x Fy= " & Math.Round(Phi1, 2) & "k-in"
            ' Each row is a markup string with the plain text in an x element inside a c cell.
            ' Later rows build formulas from x text mixed with s and e elements and with f
            ' elements whose n and d children hold the two parts of a fraction.
            MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
            '----------------------------------------------------------------------
            MyMessage = "Yield moment capacity in X-X My.x= Sxx x Fy= " & Math.Round(Phi1a, 2) & "k-in"
            MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
            '----------------------------------------------------------------------
            If MyS.Type = 0 Or MyS.Type = 3 Or MyS.IsCustom = True Then

                'Flange Local buckling ------------------------------------------------------
                'Class F. Member under flexural compression ---------------------------------
                Dim k_flange As Double = 0.5
                ' Custom sections take this I-shape path whatever their Type. A custom section of
                ' Type 1, 9 or 2 that is not sent ahead by a GoTo also runs the pipe or HSS block
                ' further down, and that block overwrites Mnx. Type 3 uses the full bf/tf as
                ' flange slenderness, other types use half of it, and only Type 3 gets a computed
                ' Co below.
                If MyS.Type = 3 Then k_flange = 1
                ' Example: bf = 8 in and tf = 0.5 in give λf = 0.5·8/0.5 = 8 when Type is not 3,
                ' or 16 for Type 3.
                Lamda_Flange = (k_flange * MyS.bf / MyS.tf)
                Dim ho, Fcr_F4, Rt, Alpha_w, Rpg, Lp, Lr As Double


                ' Rolled sections (neither welded nor custom) use a fixed Kc of 1 in the flange
                ' λr; welded or custom sections derive Kc from T/tw. Limit_Web holds this flange
                ' λr throughout the I-shape branches, while the web limits are kept in Limit_Web_p
                ' and Limit_Web_r.
                If MyS.IsWelded = False And MyS.IsCustom = False Then
                    ' With E = 29000 ksi and Fy = 50 ksi, (E/Fy)^0.5 = 24.08, so λp = 9.15 and the
                    ' rolled-section λr = 24.08.
                    Limit_Flange = 0.38 * (MyS.E / MyS.Fy) ^ 0.5
                    Limit_Web = 1 * (MyS.E / MyS.Fy) ^ 0.5 'Kc=1 for rolled sections
                    MyMessage = GREEK_Lamda & "f= " & Math.Round(k_flange, 3) & "bf/tf= " & Math.Round(Lamda_Flange, 2)
                    MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                    MyMessage = GREEK_Lamda & "p= 0.38(E/Fy)^0.5= " & Math.Round(Limit_Flange, 2)
                    MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                    MyMessage = GREEK_Lamda & "r= 1.0(E/Fy)^0.5= " & Math.Round(Limit_Web, 2)
                    MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                Else
                    ' Kc is clamped to 0.35–0.76. Example: T/tw = 100 gives 4/10 = 0.40, which is
                    ' kept; T/tw = 16 gives 1.0, clamped to 0.76. In double arithmetic tw = 0
                    ' gives 4/∞ = 0, raised to 0.35, and T = 0 gives +∞, lowered to 0.76.
                    Dim k_c As Object = 4 / Math.Sqrt(MyS.T / MyS.tw)
                    k_c = Math.Min(Math.Max(CDbl(k_c), 0.35), 0.76)
                    MyMessage = "Kc = 4/ (T/tw)^0.5= " & Math.Round(k_c, 3) & ", but must be greater than 0.35 and smaller than 0.76"
                    MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                    Limit_Flange = 0.38 * (MyS.E / MyS.Fy) ^ 0.5
                    ' Example: Kc = 0.4 with E/Fy = 580 gives 0.95·(232)^0.5 ≈ 14.47 as the flange
                    ' λr.
                    Limit_Web = 0.95 * ((k_c * MyS.E / MyS.Fy) ^ 0.5)
                    MyMessage = GREEK_Lamda & "f= " & Math.Round(k_flange, 3) & "bf/tf= " & Math.Round(Lamda_Flange, 2)
                    MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                    MyMessage = GREEK_Lamda & "p= 0.38(E/Fy)^0.5= " & Math.Round(Limit_Flange, 2)
                    MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                    MyMessage = GREEK_Lamda & "r= 0.95(Kc E/Fy)^0.5= " & Math.Round(Limit_Web, 2)
                    MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                End If

                ' λf is compared with λp (Limit_Flange) and λr (Limit_Web). A value exactly at λp
                ' counts as compact and one exactly at λr as non-compact. Example with λp = 9.15
                ' and λr = 24.08: λf = 8 is compact, 16 is non-compact and 30 is slender.
                If Lamda_Flange > Limit_Flange And Lamda_Flange <= Limit_Web Then
                    FlangeType = 1
                    MyMessage = "Flange is non-compact, " & GREEK_Lamda & "f, between " & GREEK_Lamda & "p and " & GREEK_Lamda & "r"
                ElseIf Lamda_Flange > Limit_Web Then
                    FlangeType = 2
                    MyMessage = "Flange is slender, " & GREEK_Lamda & "f, greater than " & GREEK_Lamda & "r"
                Else
                    MyMessage = "Flange is compact, " & GREEK_Lamda & "f, smaller equal than " & GREEK_Lamda & "p"
                End If
                MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")

                'Web Local buckling ------------------------------------------------------
                'completely homogeneous elements under flexural compression
                Lamda_Web = MyS.T / MyS.tw
                ' Web slenderness T/tw is checked against 3.76 and 5.7 times (E/Fy)^0.5, about
                ' 90.5 and 137.3 for E/Fy = 580, so T/tw = 100 is non-compact. WebType alone
                ' decides which of the F2/F3, F4 or F5 blocks runs.
                Limit_Web_p = 3.76 * Math.Sqrt(MyS.E / MyS.Fy)
                Limit_Web_r = 5.7 * Math.Sqrt(MyS.E / MyS.Fy)
                If Lamda_Web > Limit_Web_p And Lamda_Web <= Limit_Web_r Then
                    WebType = 1
                    MyMessage = "Web is non-compact."
                ElseIf Lamda_Web > Limit_Web_r Then
                    WebType = 2
                    MyMessage = "Web is slender."
                Else
                    MyMessage = "Web is compact."
                End If
                MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")


                'Lateral Torsional Buckling --------------------------------------------
                ho = MyS.D - MyS.tf
                ' FlangeType is never negative, so this F2 block runs for every compact web. ho,
                ' set just above as D − tf, feeds the Lr and Fcr terms below.
                If WebType = 0 And FlangeType >= 0 Then
                    '--------------------------------------
                    MyMessage = "Section F2 applies: Doubly symmetric compact I-Shaped members and channels with compact webs."
                    MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                    MyMessage = "Examine lateral torsional buckling."
                    MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                    ' Lp is computed in inches and then converted to feet, because MyB.Lb is
                    ' compared in feet. Example: rY = 2 in and E/Fy = 580 give 1.76·2·24.08 = 84.8
                    ' in, which is 7.06 ft.
                    Lp = 1.76 * MyS.rY * Math.Sqrt(MyS.E / MyS.Fy) 'EQ. F2-5
                    Lp *= 1 / 12
                    MyXML.MyRow.Add("<row><c><x v='L'/><s v='p'/><x v='= 1.76 r'/><s v='y'/></c>" _
                                    & "<f v='1'><n><x v='E'/><s v='steel'/></n><d><x v='F'/><s v='y'/></d></f>" _
                                    & "<c><x v=' = " & Math.Round(Lp, 2) & "ft'/></c></row>")
                    ' With Lb ≤ Lp the plastic moment governs. A compact flange jumps straight to
                    ' the final step. A non-compact or slender flange carries on so that F3 can
                    ' still lower Mnx; neither Lb branch below matches in that case, so Mnx stays
                    ' at Mp.
                    If MyB.Lb <= Lp Then
                        Mnx = Phi1
                        MyEQ = "AISC 360-22: F2-1" 'Final equation used in check
                        MyMessage = "Lb is smaller than Lp, lateral torsional buckling is not applicable."
                        MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                        MyMessage = "Mnx= Mpx= " & Math.Round(Mnx, 2) & "k-in"
                        MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                        If FlangeType = 0 Then GoTo Final_Moment_X
                    End If

                    'Calculate other values if lateral torsional buckling applies
                    Dim Rts As Double
                    ' rts² = (Iyy·Cw)^0.5/Sxx, and its square root is taken here. Example: Iyy =
                    ' 50, Cw = 2000 and Sxx = 50 give rts² = 316.2/50 = 6.32 and rts ≈ 2.51 in.
                    Rts = Math.Sqrt(Math.Sqrt(MyS.Iyy * MyS.Cw) / MyS.Sxx)
                    MyMessage = "rts= (Iyy x Cw)^0.25/Sxx^0.5=" & Math.Round(Rts, 3) & ", Eq. F2-7"
                    MyXML.MyRow.Add("<row><c><x v='r'/><s v='ts'/><e v='2'/><x v='='/></c>" _
                                    & "<f v='2'><n><x v='(I'/><s v='yy'/><x v=' C'/><s v='w'/><x v=')'/></n><d><x v='S'/><s v='xx'/></d></f>" _
                                    & "<c><x v=' = " & Math.Round(Rts ^ 2, 2) & ", Eq. F2-7'/></c></row>")

                    MyXML.MyRow.Add("<row><c><x v='r'/><s v='ts'/><x v='= " & Math.Round(Rts, 2) & "'/></c></row>")

                    ' Co multiplies J in the Lr and Fcr expressions and stays 1 except for Type 3
                    ' sections.
                    Dim Co As Double
                    Co = 1
                    If MyS.Type = 3 Then
                        Co = ho * 0.5 * Math.Sqrt(MyS.Iyy / MyS.Cw)
                        MyMessage = "Co= 0.5 Ho (Iyy/Cw)^0.5, Eq. F2-8B"
                        MyXML.MyRow.Add("<row><c><x v='c'/><x v='= 0.5 h'/><s v='o'/></c><f v='1'>" _
                        & "<n><x v='I'/><s v='xx'/></n><d><x v='C'/><s v='w'/></d></f><c><x v=' = " & Math.Round(Co, 2) & ", Eq. F2-8b'/></c></row>")
                    Else
                        MyMessage = "c= 1, Eq. F2-8A"
                        MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                    End If


                    Dim Lamda_Parameter As Double
                    ' This is the bracket [1 + (1 + 6.76(0.7Fy·Sxx·ho/(E·J·Co))²)^0.5]^0.5 used in
                    ' Lr, built from the inside out over two lines, so it is never below √2.
                    Lamda_Parameter = 1 + 6.76 * (0.7 * MyS.Fy * MyS.Sxx * ho / (MyS.E * MyS.J * Co)) ^ 2
                    Lamda_Parameter = Math.Sqrt(1 + Math.Sqrt(Lamda_Parameter))

                    'calculate Lp and Lr values for Lateral Torsional Buckling check 
                    Lr = 1.95 * Rts * (MyS.E / (0.7 * MyS.Fy)) * Math.Sqrt(MyS.J * Co / (MyS.Sxx * ho)) * Lamda_Parameter 'EQ. F2-6
                    ' Lr is converted to feet like Lp. Lr must exceed Lp for the F2-2
                    ' interpolation to stay between Mp and 0.7Fy·Sxx.
                    Lr *= 1 / 12
                    MyXML.MyRow.Add("<row><c><x v='L'/><s v='r'/><x v='= 1.95 r'/><s v='ts'/></c>" _
                                    & "<f v='0'><n><x v='E'/><s v='steel'/></n><d><x v='0.7 F'/><s v='y'/></d></f>" _
                                    & "<f v='1'><n><x v='        J c'/></n><d><x v='S'/><s v='xx'/><x v='h'/><s v='o'/></d></f>" _
                                    & "<c><x v='[1+(1+6.76('/></c>" _
                                    & "<f v='0'><n><x v='0.7 F'/><s v='y'/><x v='S'/><s v='xx'/><x v='h'/><s v='o'/></n><d><x v='E'/><s v='steel'/><x v='J c'/></d></f>" _
                                    & "<c><x v=')'/><e v='2'/></c><c><x v=')'/><e v='0.5'/></c><c><x v=']'/><e v='0.5'/></c>" _
                                    & "<c><x v=' = " & Math.Round(Lr, 2) & "ft, Eq. F2-6'/></c></row>")

                    ' Lb exactly equal to Lr still uses the linear interpolation; beyond Lr the
                    ' elastic Fcr formula applies. Example: Mp = 5000, 0.7FySxx = 3080, Lp = 7, Lr
                    ' = 21, Lb = 14 and Cb = 1 give 5000 − 1920·0.5 = 4040 k-in.
                    If MyB.Lb > Lp And MyB.Lb <= Lr Then
                        MyMessage = "Lb is greater than Lp and smaller than Lr, Eq. F2-2 applies."
                        MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                        Mnx = MyB.Cb * (Phi1 - (Phi1 - 0.7 * MyS.Fy * MyS.Sxx) * ((MyB.Lb - Lp) / (Lr - Lp))) 'EQ. F2-2
                        MyXML.MyRow.Add("<row><c><x v='M'/><s v='n'/><x v='= Cb [M'/><s v='p'/><x v=' - (M'/><s v='p'/><x v=' - 0.7 F'/><s v='y'/><x v='S'/><s v='xx'/><x v=')'/>" _
                                    & "</c><f v='0'><n><x v='L'/><s v='b'/><x v=' - L'/><s v='p'/></n><d><x v='L'/><s v='r'/><x v='- L'/><s v='p'/></d></f>" _
                                    & "<c><x v=']= " & Math.Round(Mnx, 2) & "k-in, Eq. F2-2'/></c></row>")
                        MyEQ = "AISC 360-22: F2-2,  Lp<Lb<=Lr" 'Final equation used in check
                    ElseIf MyB.Lb > Lr Then
                        MyMessage = "Lb is greater than Lr, Eq. F2-4 applies."
                        MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                        ' Lb is multiplied by 12 so that the slenderness Lb/rts is in inches on
                        ' both sides. Cb scales the whole stress before the cap at Mp is applied
                        ' below.
                        Fcr_F4 = MyB.Cb * Math.PI ^ 2 * MyS.E / ((MyB.Lb * 12 / Rts) ^ 2) * Math.Sqrt(1 + 0.078 * MyS.J * Co / (MyS.Sxx * ho) * ((MyB.Lb * 12 / Rts) ^ 2)) 'EQ. F2-4
                        MyXML.MyRow.Add("<row><c><x v='F'/><s v='cr'/><x v='='/></c><f v='0'>" _
                                        & "<n><x v='C'/><s v='b'/><x v='" & GREEK_PI & "'/><e v='2'/><x v='E'/></n><d><x v='(L'/><s v='b'/><x v='/r'/><s v='ts'/><x v=')'/><e v='2'/></d></f>" _
                                        & "<c><x v='[1 + 0.078'/></c><f v='0'><n><x v='J c'/></n><d><x v='S'/><s v='xx'/><x v='h'/><s v='o'/></d></f><c><x v='('/></c><f v='0'><n><x v='L'/><s v='b'/></n><d><x v='r'/><s v='ts'/></d></f><c><x v=')'/><e v='2'/></c><c><x v=']'/><e v='0.5'/></c>" _
                                        & "<c><x v=' = " & Math.Round(Fcr_F4, 2) & "ksi, Eq. F2-4'/></c></row>")
                        Mnx = Fcr_F4 * MyS.Sxx 'Eq. F2-3
                        MyXML.MyRow.Add("<row><c><x v='M'/><s v='n'/><x v='= F'/><s v='cr'/><x v='S'/><s v='xx'/></c>" _
                                    & "<c><x v='= " & Math.Round(Mnx, 2) & "k-in, Eq. F2-3'/></c></row>")
                        MyEQ = "AISC 360-22: F2-4, Lb>Lr" 'Final equation used in check
                    End If
                    ' This caps every F2 result at Mp, so a Cb above 1 can never lift Mnx over the
                    ' plastic moment.
                    Mnx = Math.Min(Mnx, Phi1)
                    MyXML.MyRow.Add("<row><c><x v='However M'/><s v='nx'/><x v=' must be  smaller than M'/><s v='p'/><x v=', thus '/><x v=' M'/><s v='nx'/></c><c><x v='= " _
                                    & Math.Round(Mnx, 2) & "k-in'/></c></row>")
                End If

                'Compression Flagne Local Buckling if Necessary for Compact Web Section----------------------------
                If WebType = 0 And FlangeType >= 1 Then
                    ' This block is reached only for a compact web with a non-compact or slender
                    ' flange, after F2 has already set Mnx, so the F3 result can only lower it.
                    MyMessage = "Examine compression flange local buckling per section F3 for compact web and non-compact or slender flanges."
                    MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                    ' Lamda_Flange is recomputed as bf/(2tf) for the F3 formulas, replacing the
                    ' classification value, which halves it for Type 3. λp and λr still come from
                    ' Limit_Flange and Limit_Web.
                    Lamda_Flange = MyS.bf / (2 * MyS.tf)
                    MyMessage = GREEK_Lamda & "= bf/(2 tf)= " & Math.Round(Lamda_Flange, 2)
                    MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                    MyMessage = "<x v='" & GREEK_Lamda & "= '/></c><f v='0'><n><x v='b'/><s v='f'/></n><d><x v='2 t'/><s v='f'/></d></f><c><x v=' = " & Math.Round(Lamda_Flange, 3) & "'/>"
                    MyXML.MyRow.Add("<row><c>" & MyMessage & "</c></row>")

                    Select Case FlangeType
                        Case 1
                            ' Interpolates linearly from Mp at λ = λp down to 0.7FySxx at λ = λr.
                            ' Example: Mp = 5000, 0.7FySxx = 3080, λp = 9.15, λr = 24.08 and λ =
                            ' 16.6 give a fraction of about 0.5 and about 4040 k-in.
                            Mn2 = (Phi1 - (Phi1 - 0.7 * MyS.Fy * MyS.Sxx) * ((Lamda_Flange - Limit_Flange) / (Limit_Web - Limit_Flange))) 'EQ. F3-1
                            MyMessage = "Non-compact flange, EQ. F3-1 applies."
                            MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                            MyMessage = "Mn2=  Mpx - (Mpx - 0.7 Fy Sxx)  (" & GREEK_Lamda & " - " & GREEK_Lamda & "pf/(" & GREEK_Lamda & "rf - " & GREEK_Lamda & "pf)= " & Math.Round(Mn2, 2) & "k-in,  EQ. F3-1"
                            MyXML.MyRow.Add("<row><c><x v='M'/><s v='n2'/><x v='= [M'/><s v='p'/><x v=' - (M'/><s v='p'/><x v=' - 0.7 F'/><s v='y'/><x v='S'/><s v='xx'/><x v=')'/>" _
                                            & "</c><f v='0'><n><x v='" & GREEK_Lamda & "'/><x v=' - " & GREEK_Lamda & "'/><s v='pf'/></n><d><x v='" & GREEK_Lamda & "'/><s v='rf'/><x v='- " & GREEK_Lamda & "'/><s v='pf'/></d></f>" _
                                            & "<c><x v=']= " & Math.Round(Mn2, 2) & "k-in, Eq. F3-1'/></c></row>")
                            MyEQ = "AISC 360-22: F3-1"
                        Case 2
                            MyMessage = "Flange is slender, EQ. F3-2 applies."
                            MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                            Dim k_c_F3 As Double
                            ' This Kc is clamped to 0.36–0.76 on the following lines,
                            ' independently of the Kc computed during classification.
                            k_c_F3 = 4 / Math.Sqrt(MyS.T / MyS.tw)
                            MyXML.MyRow.Add("<row><c><x v='k'/><s v='c'/><x v='= '/></c><f v='0'><n><x v='4'/></n><d><x v='(h'/><x v='t'/><s v='w'/><x v=')'/><e v='0.5'/></d></f><c><x v='= " & Math.Round(k_c_F3, 3) & ", but greater than 0.36 and smaller than 0.76'/></c></row>")
                            k_c_F3 = Math.Max(k_c_F3, 0.36)
                            k_c_F3 = Math.Min(k_c_F3, 0.76)
                            MyXML.MyRow.Add("<row><c><x v='k'/><s v='c'/></c>" _
                                            & "<c><x v='= " & Math.Round(k_c_F3, 3) & "'/></c></row>")
                            ' Elastic flange buckling moment, which falls with the square of λ.
                            ' Example: E = 29000, Kc = 0.4, Sxx = 88 and λ = 30 give
                            ' 0.9·29000·0.4·88/900 ≈ 1021 k-in.
                            Mn2 = 0.9 * MyS.E * k_c_F3 * MyS.Sxx / (Lamda_Flange ^ 2)  'Eq. F3-2
                            MyXML.MyRow.Add("<row><c><x v='M'/><s v='n2'/><x v='='/></c>" _
                                            & "<f v='0'><n><x v='0.9 E '/><x v='k'/><s v='c'/><x v='S'/><s v='xx'/></n><d><x v='" & GREEK_Lamda & "'/><e v='2'/></d></f>" _
                                            & "<c><x v='= " & Math.Round(Mn2, 2) & "k-in, Eq. F3-2'/></c></row>")
                            MyEQ = "AISC 360-22: F3-2"
                    End Select

                    ' Mnx still holds the F2 value here (Mp when Lb ≤ Lp), so the smaller of
                    ' lateral-torsional and flange local buckling governs.
                    Mnx = Math.Min(Mnx, Mn2)
                    MyXML.MyRow.Add("<row><c><x v='However M'/><s v='nx'/><x v=' must be  smaller than M'/><s v='p'/><x v=', thus '/><x v=' M'/><s v='nx'/></c><c><x v='= " _
                                    & Math.Round(Mnx, 2) & "k-in'/></c></row>")
                    ' MyEQ keeps the F3 label set in the Select Case, whether or not Mn2 came out
                    ' lower, and gains a suffix recording that F2 was also checked.
                    MyEQ = MyEQ & ", Lateral torsional also examined according to F2"
                    ' Jumps past F4, F5 and the pipe and HSS blocks. F4 and F5 need a non-compact
                    ' or slender web and would not run anyway.
                    GoTo Final_Moment_X
                End If

                'Yielding of Compression Flage under flexure
                If WebType = 1 And FlangeType >= 0 Then
                    ' For a non-compact web, Mnx starts from compression flange yielding
                    ' (Rpc·Fy·Sxx) and is then lowered by the lateral-torsional candidate Mn2 and
                    ' the flange local buckling candidate Mn3.
                    MyMessage = "Non-compact webs, examine compression flange yielding according to section F4"
                    MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                    Dim Rpc, Lamda1, Ixx_local As Double
                    Rpc = 1
                    ' RectIxx is given tf and bf, and its result divided by Iyy is the ratio m.
                    ' Comparing m with 0.23 picks the Rpc formula here and decides whether J is
                    ' dropped in F4-5 below.
                    Ixx_local = RectIxx(MyS.tf, MyS.bf)
                    Lamda1 = Ixx_local / MyS.Iyy
                    MyMessage = "m= Iyc/Iyy = " & Math.Round(Lamda1, 3)
                    MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                    If Lamda1 > 0.23 Then
                        MyXML.MyRow.Add("<row><c><x v='Ratio exceeds 0.23 use F4-9a or F4-9b'/></c></row>")
                        ' T/tw is the same quantity as Lamda_Web, compared with the web λp from
                        ' classification.
                        If MyS.T / MyS.tw > Limit_Web_p Then
                            ' Rpc is interpolated from Mp/My at the web λp down to 1 at λr.
                            ' Example: Mp/My = 5000/4400 = 1.136, λw = 114, λpw = 90.5 and λrw =
                            ' 137.3 give 1.136 − 0.136·0.5 ≈ 1.068.
                            Rpc = Phi1 / Phi1a - (Phi1 / Phi1a - 1) * (Lamda_Web - Limit_Web_p) / (Limit_Web_r - Limit_Web_p)
                            MyMessage = "Rpc = [Mp / Myc - (Mp / Myc - 1) * (" & GREEK_Lamda & "- " & GREEK_Lamda & "pw)/(" & GREEK_Lamda & "rw - " & GREEK_Lamda & "pw)]= " & Math.Round(Rpc, 3) & " Eq. F4-9b"
                            MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                            MyXML.MyRow.Add("<row><c><x v='R'/><s v='pc'/><x v='='/></c>" _
                                            & "<f v='0'><n><x v='M'/><s v='p'/></n><d><x v='M'/><s v='yc'/></d></f><c><x v='-('/></c><f v='0'><n><x v='M'/><s v='p'/></n><d><x v='M'/><s v='yc'/></d></f><c><x v='-1)('/></c>" _
                                            & "<f v='0'><n><x v='" & GREEK_Lamda & "'/><x v=' - " & GREEK_Lamda & "'/><s v='p'/></n><d><x v='" & GREEK_Lamda & "'/><s v='r'/><x v='- " & GREEK_Lamda & "'/><s v='p'/></d></f>" _
                                            & "<c><x v=')= " & Math.Round(Rpc, 2) & " Eq. F4-9b'/></c></row>")
                            ' The cap at Mp/My keeps Rpc·My from exceeding Mp.
                            Rpc = Math.Min(Rpc, Phi1 / Phi1a)
                            MyMessage = "Rpc must be smaller than Mp/Myc= " & Math.Round(Phi1 / Phi1a, 3) & ", Rpc= " & Math.Round(Rpc, 3)
                            MyXML.MyRow.Add("<row><c><x v='R'/><s v='pc'/><x v=' must be smaller than '/></c><f v='0'><n><x v='M'/><s v='p'/></n><d><x v='M'/><s v='yc'/></d></f>" _
                                             & "<c><x v=')= " & Math.Round(Rpc, 2) & " Eq. F4-9b'/></c></row>")
                            MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                        Else
                            Rpc = (Phi1 / Phi1a) 'EQ. F4-9a for hc/tw smaller than EQ. F4-8
                            MyMessage = "Rpc= Mp/My.x = " & Math.Round(Rpc, 3) & " EQ. F4-9a for hc/tw smaller than " & GREEK_Lamda & "pweb"
                            MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                            MyXML.MyRow.Add("<row><c><x v='R'/><s v='pc'/><x v='= '/></c>" _
                                            & "<f v='0'><n><x v='M'/><s v='p'/></n><d><x v='M'/><s v='yc'/></d></f>" _
                                            & "<c><x v='= " & Math.Round(Rpc, 2) & " Eq. F4-9a'/></c></row>")
                        End If
                    Else
                        ' With m ≤ 0.23, Rpc stays 1, so F4-1 reduces to Fy·Sxx.
                        MyMessage = "Rpc= 1 because m is smaller than 0.23 Eq. F4-10"
                        MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                    End If
                    ' This yielding value is the baseline. The lateral-torsional and flange local
                    ' buckling candidates below can only reduce it, and MyEQ changes only when one
                    ' of them is lower.
                    Mnx = Rpc * MyS.Fy * MyS.Sxx 'Eq. F4-1
                    MyEQ = "AISC 360-22: F4-1" 'Final equation used in check
                    MyMessage = "Mnx= Rpc x Fy x Sxx= " & Math.Round(Mnx, 2) & "k-in, Eq. F4-1"
                    MyXML.MyRow.Add("<row><c><x v='M'/><s v='n'/><x v='= R'/><s v='pc'/></c><x v=' F'/><s v='y'/><x v=' S'/><s v='xx'/><c><x v='= " _
                                    & Math.Round(Mnx, 2) & "k-in, Eq. F4-1'/></c></row>")

                    'Lateral Torsional Buckling Only for Class b ------------------
                    MyMessage = "Examine lateral torsional buckling"
                    MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                    Dim FL As Double
                    ' FL is fixed at 0.7Fy here. The same FL sets the lower end of both the F4-2
                    ' and F4-13 interpolations and replaces 0.7Fy in Lr.
                    FL = 0.7 * MyS.Fy 'is between 0.7Fy and 0.5Fy
                    MyMessage = "FL= 0.7 Fy= " & Math.Round(FL, 2) & "ksi, EQ. F4-6a"
                    MyXML.MyRow.Add("<row><c><x v='F'/><s v='L'/><x v='= 0.7'/></c><x v=' F'/><s v='y'/><c><x v='= " & Math.Round(FL, 2) & "ksi, Eq. F4-6a'/></c></row>")

                    ' aw divides the web area T·tw by one flange area, taken as half of what
                    ' remains of A. Example: A = 20, T = 16 and tw = 0.4 give 6.4/6.8 ≈ 0.94.
                    Alpha_w = MyS.T * MyS.tw / (0.5 * (MyS.A - MyS.T * MyS.tw))
                    MyMessage = GREEK_ALPHA & "w= T x tw /(0.5(A - T x tw))= " & Math.Round(Alpha_w, 3) & " approximated."
                    MyXML.MyRow.Add("<row><c><x v='" & GREEK_ALPHA & "'/><s v='w'/><x v='= '/></c><f v='0'><n><x v='T x t'/><s v='w'/></n><d><x v='0.5 (A - T x t'/><s v='w'/><x v=')'/></d></f><c><x v='= " & Math.Round(Alpha_w, 3) & " Eq. F4-12'/></c></row>")
                    Dim Rt_f4 As Double
                    ' Example: bf = 8 and aw = 0.94 give 8/√(12·1.157) ≈ 2.15 in.
                    Rt_f4 = MyS.bf / Math.Sqrt(12 * (1 + Alpha_w / 6))
                    MyXML.MyRow.Add("<row><c><x v='R'/><s v='t'/><x v='= '/></c><f v='0'><n><x v='b'/><s v='f'/></n><d><x v='[12 (1 + " & GREEK_ALPHA & "'/><s v='w'/><x v='/6)]'/><e v='0.5'/></d></f><c><x v='= " & Math.Round(Rt_f4, 3) & "in, Eq. F4-11'/></c></row>")
                    Dim Lp_F4 As Double
                    ' Computed in inches and converted to feet to match Lb. Example: Rt = 2.15 in
                    ' and E/Fy = 580 give 1.1·2.15·24.08 = 56.9 in, which is 4.75 ft.
                    Lp_F4 = 1.1 * Rt_f4 * Math.Sqrt(MyS.E / MyS.Fy)
                    Lp_F4 *= 1 / 12
                    MyXML.MyRow.Add("<row><c><x v='L'/><s v='p'/><x v='= 1.1 R'/><s v='t'/></c><f v='1'><n><x v='E'/><s v='steel'/></n><d><x v='F'/><s v='y'/></d></f><c><x v='= " & Math.Round(Lp_F4, 3) & "ft, Eq. F4-7'/></c></row>")

                    ' The same nested bracket as in F2, but with FL in place of 0.7Fy and without
                    ' Co.
                    Lamda2 = 1 + 6.76 * ((FL * MyS.Sxx * ho / (MyS.E * MyS.J)) ^ 2)
                    Lamda2 = Math.Sqrt(1 + Math.Sqrt(Lamda2))
                    Dim Lr_F4 As Double
                    Lr_F4 = 1.95 * Rt_f4 * (MyS.E / FL) * Math.Sqrt(MyS.J / (MyS.Sxx * ho)) * Lamda2
                    Lr_F4 *= 1 / 12
                    MyXML.MyRow.Add("<row><c><x v='L'/><s v='r'/><x v='= 1.95 R'/><s v='t'/></c><f v='0'><n><x v='E'/><s v='steel'/></n><d><x v='0.7 F'/><s v='L'/></d></f><f v='1'><n><x v='          J'/></n><d><x v='S'/><s v='xx'/><x v='h'/><s v='o'/></d></f><c><x v='[1+(1+6.76('/></c><f v='0'><n><x v='F'/><s v='L'/><x v=' S'/><s v='xx'/><x v='h'/><s v='o'/></n><d><x v='E'/><s v='steel'/><x v='J'/></d></f><c><x v=')'/><e v='2'/></c><c><x v=')'/><e v='0.5'/></c><c><x v=']'/><e v='0.5'/></c><c><x v='= " & Math.Round(Lr_F4, 3) & "ft, Eq. F4-8'/></c></row>")

                    ' For Lb ≤ Lp_F4 neither case runs, and Mnx keeps the F4-1 yielding value.
                    If MyB.Lb > Lp_F4 And MyB.Lb <= Lr_F4 Then
                        'Case b)
                        MyMessage = "Case b) Lb greater than Lp, and smaller than Lr, Eq. F4-2 applies"
                        MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                        ' Interpolates from Rpc·My at Lp down to FL·Sxx at Lr, scaled by Cb. The
                        ' label changes only when this candidate is the smaller one.
                        Mn2 = MyB.Cb * (Rpc * Phi1a - (Rpc * Phi1a - FL * MyS.Sxx) * (MyB.Lb - Lp_F4) / (Lr_F4 - Lp_F4)) 'EQ. F4-2
                        MyMessage = "Mn2= Cb (Rpc x Myc - (Rpc x Myc - FL x Sxx) x (Lb - Lp)/(Lr - Lp))= " & Math.Round(Mn2, 2) & "ksi, Eq. F4-2"
                        MyXML.MyRow.Add("<row><c><x v='M'/><s v='n2'/><x v='= Cb [R'/><s v='pc'/><x v='M'/><s v='yc'/><x v=' - (R'/><s v='pc'/><x v=' M'/><s v='yc'/><x v=' - F'/><s v='L'/><x v='S'/><s v='xx'/><x v=')'/></c>" _
                                        & "<f v='0'><n><x v='L'/><s v='b'/><x v=' - L'/><s v='p'/></n><d><x v='L'/><s v='r'/><x v='- L'/><s v='p'/></d></f>" _
                                        & "<c><x v=']= " & Math.Round(Mn2, 2) & "k-in, Eq. F4-2'/></c></row>")
                        If Mn2 < Mnx Then MyEQ = "AISC 360-22: EQ. F4-2"
                        Mnx = Math.Min(Mn2, Mnx)
                        MyMessage = "Mnx= minimum from Mn EQ. F4-4 (same as F4-1) and Mn2 = " & Math.Round(Mnx, 2) & "ksi "
                        MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                    ElseIf MyB.Lb > Lr_F4 Then
                        MyMessage = "Case c) Lb greater than Lr, Eq. F4-4 applies"
                        MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                        Dim J_f4 As Double = MyS.J
                        ' Lamda1 is the ratio m from above. When it is 0.23 or less the torsion
                        ' term is dropped, leaving only Cb·π²E/(Lb/Rt)².
                        If Lamda1 <= 0.23 Then
                            J_f4 = 0
                            MyMessage = "Iyc/Iy smaller equal to 0.23 use J=0 in Eq. F4-5"
                            MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                        End If

                        Fcr_F4 = MyB.Cb * Math.PI ^ 2 * MyS.E / ((MyB.Lb * 12 / Rt_f4) ^ 2) * Math.Sqrt(1 + 0.078 * J_f4 / (MyS.Sxx * ho) * ((MyB.Lb * 12 / Rt_f4) ^ 2)) 'EQ. F4-5
                        MyXML.MyRow.Add("<row><c><x v='F'/><s v='cr'/><x v='='/></c><f v='0'><n><x v='C'/><s v='b'/><x v='" & GREEK_PI & "'/><e v='2'/><x v='E'/></n><d><x v='(L'/><s v='b'/><x v='/r'/><s v='t'/><x v=')'/><e v='2'/></d></f>" _
                                        & "<c><x v='[1 + 0.078'/></c><f v='0'><n><x v='J'/></n><d><x v='S'/><s v='xx'/><x v='h'/><s v='o'/></d></f><c><x v='('/></c><f v='0'><n><x v='L'/><s v='b'/></n><d><x v='r'/><s v='t'/></d></f><c><x v=')'/><e v='2'/></c><c><x v=']'/><e v='0.5'/></c>" _
                                        & "<c><x v=' = " & Math.Round(Fcr_F4, 2) & "ksi, Eq. F4-5'/></c></row>")
                        ' The F4 candidates are bounded only by the minimum with the yielding
                        ' value, which Rpc ≤ Mp/My already keeps at or below Mp.
                        Mn2 = Fcr_F4 * MyS.Sxx 'Eq. F4-5
                        MyXML.MyRow.Add("<row><c><x v='M'/><s v='n2'/><x v='= F'/><s v='cr'/><x v='S'/><s v='xx'/></c>" _
                                    & "<c><x v='= " & Math.Round(Mn2, 2) & "k-in, Eq. F4-4'/></c></row>") 'Eq. F4-4
                        If Mn2 < Mnx Then MyEQ = "AISC 360-22: EQ. F4-4"
                        Mnx = Math.Min(Mn2, Mnx)
                        MyMessage = "Mnx= minimum from Mn EQ. F4-4 (same as F4-1) and Mn2 = " & Math.Round(Mnx, 2) & "ksi "
                        MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                    End If

                    'Flange local buckling
                    MyMessage = "Examine compression flange local buckling"
                    MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                    ' Lamda_Flange here is the classification value from the start, with
                    ' Limit_Flange and Limit_Web as λp and λr.
                    If FlangeType = 1 Then
                        MyMessage = "Flange is non-compact, examine equation F4-13"
                        MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                        ' Interpolates from Rpc·My at λp down to FL·Sxx at λr, without Cb.
                        Mn3 = Rpc * Phi1a - (Rpc * Phi1a - FL * MyS.Sxx) * (Lamda_Flange - Limit_Flange) / (Limit_Web - Limit_Flange) 'EQ. F4-13'
                        MyXML.MyRow.Add("<row><c><x v='M'/><s v='n3'/><x v='= R'/><s v='pc'/><x v='M'/><s v='yc'/><x v=' - (R'/><s v='pc'/><x v=' M'/><s v='yc'/><x v=' - F'/><s v='L'/><x v='S'/><s v='xx'/><x v=')'/></c>" _
                                        & "<f v='0'><n><x v='" & GREEK_Lamda & "'/><x v=' - " & GREEK_Lamda & "'/><s v='p'/></n><d><x v='" & GREEK_Lamda & "'/><s v='r'/><x v='- " & GREEK_Lamda & "'/><s v='p'/></d></f>" _
                                        & "<c><x v='= " & Math.Round(Mn3, 2) & "k-in, Eq. F4-12'/></c></row>")
                        If Mn3 < Mnx Then MyEQ = "AISC 360-22: EQ. F4-13"
                        Mnx = Math.Min(Mnx, Mn3)
                        MyMessage = "Mnx= minimum from Mn and Mn3 = " & Math.Round(Mnx, 2) & "k-in"
                        MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                    ElseIf FlangeType = 2 Then
                        MyMessage = "Compression flange local for slender flange, examine Eq. F4-14"
                        MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                        Dim Kc_F4 As Double
                        ' Kc is recomputed and clamped to 0.35–0.76 in the same way as during
                        ' classification.
                        Kc_F4 = 4 / Math.Sqrt(MyS.T / MyS.tw)
                        MyMessage = "Kc = 4/ (T/tw)^0.5= " & Math.Round(Kc_F4, 3) & ", but must be greater than 0.35 and smaller than 0.76"
                        MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                        Kc_F4 = Math.Max(0.35, Kc_F4)
                        Kc_F4 = Math.Min(Kc_F4, 0.76)
                        MyMessage = "Kc = " & Math.Round(Kc_F4, 3)
                        MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                        ' Example: Kc = 0.4, Sxx = 88 and λ = 30 give about 1021 k-in, which would
                        ' govern over a yielding value near 4700 k-in.
                        Mn3 = 0.9 * MyS.E * MyS.Sxx * Kc_F4 / (Lamda_Flange ^ 2) 'EQ. F4-14
                        MyMessage = "Mn3= 0.9 E Sxx Kc/" & GREEK_Lamda & "^2= " & Math.Round(Mn3, 2) & "k-in, Eq. F4-13"
                        MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                        If Mn3 < Mnx Then MyEQ = "AISC 360-22: EQ. F4-14"
                        Mnx = Math.Min(Mnx, Mn3)
                        MyMessage = "Mnx= minimum from Mn and Mn3 = " & Math.Round(Mnx, 2) & "k-in"
                        MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                    Else
                        MyMessage = "Compression flange local buckling does not apply for compact flanges."
                        MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                    End If
                End If

                'Apply Section F5 for Slender web sections --------------------------------------
                If WebType >= 2 And FlangeType >= 0 Then
                    ' For a slender web, every candidate (yielding, lateral-torsional and flange)
                    ' is multiplied by the reduction factor Rpg computed below.
                    MyMessage = "Section has slender web sections, examine loading according to Section F5"
                    MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")

                    MyMessage = "Examine compression flange yielding first."
                    MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")

                    ' Rt is computed from the uncapped aw; only Rpg uses the value after the cap
                    ' at 10.
                    Alpha_w = MyS.T * MyS.tw / (0.5 * (MyS.A - MyS.T * MyS.tw))
                    Rt = MyS.bf / Math.Sqrt(12 * (1 + Alpha_w / 6))
                    MyMessage = GREEK_ALPHA & "w= T x tw /(0.5(A - T x tw))= " & Math.Round(Alpha_w, 3) & " approximated."
                    MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                    Alpha_w = Math.Min(Alpha_w, 10)
                    MyMessage = GREEK_ALPHA & "w must be smaller than 10, " & GREEK_ALPHA & "w= " & Math.Round(Alpha_w, 3) & " EQ. F4-12"
                    MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                    MyMessage = "Rt= bf/[12 (1 + " & GREEK_ALPHA & "w/6)]^0.5 = " & Math.Round(Rt, 3) & "Eq. F4-11"
                    MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")

                    ' Rpg falls as T/tw rises above 5.7(E/Fy)^0.5. Example: aw = 0.94, T/tw = 160
                    ' and a limit of 137.3 give 1 − (0.94/1482)·22.7 ≈ 0.986.
                    Rpg = (1 - ((Alpha_w) / (1200 + 300 * Alpha_w)) * ((MyS.T / MyS.tw) - 5.7 * Math.Sqrt(MyS.E / MyS.Fy)))
                    MyMessage = "rpg= 1 - " & GREEK_ALPHA & "W/(1200 + 300 " & GREEK_ALPHA & "W) (T/tw - 5.7 (E/Fy)^0.5)= " & Math.Round(Rpg, 3) & ",Eq. F5-6"
                    MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")

                    ' Option (1) Plastic Capacity Compression flange yielding
                    Mnx = Rpg * MyS.Fy * MyS.Sxx 'EQ. F5-1
                    MyEQ = "AISC 360-22: F5-1"
                    MyMessage = "Mn= rpg x Fy x Sxx = " & Math.Round(Mnx, 2) & "k-in, Eq. F5-1"
                    MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                    '-----------------------------------------------------------------------------------------------------------------------------------
                    ' option (2) Lateral Torsional Buckling
                    MyMessage = "Examine lateral torsional buckling."
                    MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")

                    ' Dividing by 12 puts Lp and Lr in feet, so they compare directly with Lb.
                    Lp = 1.1 * Rt * Math.Sqrt(MyS.E / MyS.Fy) / 12 'EQ. F5-5
                    MyMessage = "Lp= 1.1 Rt (E/Fy)^0.5= " & Math.Round(Lp, 3) & "ft, Eq. F4-7"
                    MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")

                    If MyB.Lb > Lp Then
                        ' Example: Rt = 2.15 in and E/(0.7Fy) = 828.6 give π·2.15·28.79/12 ≈ 16.2
                        ' ft.
                        Lr = Math.PI * Rt * Math.Sqrt(MyS.E / (0.7 * MyS.Fy)) / 12 ' EQ. F5-5
                        MyMessage = "Lr= " & GREEK_PI & " Rt [E/(0.7 Fy)]^0.5] = " & Math.Round(Lr, 3) & "ft"
                        MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                        If MyB.Lb > Lp And MyB.Lb <= Lr Then
                            MyMessage = "Lb between Lp and Lr, Eq. F5-3 applies."
                            MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                            ' Before Cb is applied, Fcr drops linearly from Fy at Lp to 0.7Fy at
                            ' Lr. The cap that follows stops a Cb above 1 from pushing it over
                            ' yield.
                            Fcr_F4 = MyB.Cb * (MyS.Fy - 0.3 * MyS.Fy * (MyB.Lb - Lp) / (Lr - Lp)) 'EQ. F5-3
                            MyMessage = "Fcr= Cb (Fy - 0.3Fy (Lb-Lp)/(Lr-Lp))= " & Math.Round(Fcr_F4, 2) & "ksi, Eq. F5-3"
                            MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                            Fcr_F4 = Math.Min(Fcr_F4, MyS.Fy)
                            MyMessage = "Fcr must be smaller than Fy, Fcr= " & Math.Round(Fcr_F4, 2) & "ksi"
                            MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                            Mn2 = Rpg * Fcr_F4 * MyS.Sxx 'EQ. F5-2
                            MyMessage = "Mn2= rpg Fcr Sxx = " & Math.Round(Mn2, 2) & "k-in, Eq. F5-2"
                            MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                            If Mn2 < Mnx Then MyEQ = "AISC 360-22: F5-2, F5-3"
                        ElseIf MyB.Lb > Lr Then
                            MyMessage = "Lb is greater than Lr Eq. F5-4 applies."
                            MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                            ' Elastic stress, with Lb converted to inches. It is capped at Fy like
                            ' the interpolated case.
                            Fcr_F4 = MyB.Cb * Math.PI ^ 2 * MyS.E / ((MyB.Lb * 12 / Rt) ^ 2) 'EQ. F5-4
                            MyMessage = "Fcr= Cb " & GREEK_PI & "^2 E/(Lb/Rt)^2 = " & Math.Round(Fcr_F4, 2) & "k-in, Eq. F5-4"
                            MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                            Fcr_F4 = Math.Min(Fcr_F4, MyS.Fy)
                            MyMessage = "Fcr must be smaller than Fy, Fcr= " & Math.Round(Fcr_F4, 2) & "ksi"
                            MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                            Mn2 = Rpg * Fcr_F4 * MyS.Sxx 'EQ. F5-2
                            MyMessage = "Mn2= rpg Fcr Sxx = " & Math.Round(Mn2, 2) & "k-in, Eq. F5-2"
                            MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                            If Mn2 < Mnx Then MyEQ = "AISC 360-22: F5-2, F5-4"
                        End If
                        ' Lb > Lp guarantees that one of the two branches above has just set Mn2,
                        ' so this minimum uses a fresh value.
                        Mnx = Math.Min(Mn2, Mnx)
                        MyMessage = "Mnx set as smaller of Mn and Mn2, Mnx= " & Math.Round(Mnx, 2) & "k-in"
                        MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                    Else
                        MyMessage = "Lateral torsional buckling does not apply for Lb<Lp"
                        MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                    End If

                    'Option compression flange buckling local flange ---------------
                    If FlangeType > 0 Then
                        MyMessage = GREEK_ALPHA & "Examine compression flange yielding for non-compact or slender flanges."
                        MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                        ' aw, Rt and Rpg are recomputed with the same formulas and inputs, so they
                        ' match the values used above.
                        Alpha_w = MyS.T * MyS.tw / (0.5 * (MyS.A - MyS.T * MyS.tw))
                        Rt = MyS.bf / Math.Sqrt(12 * (1 + Alpha_w / 6))
                        Alpha_w = Math.Min(Alpha_w, 10)
                        Rpg = (1 - ((Alpha_w) / (1200 + 300 * Alpha_w)) * ((MyS.T / MyS.tw) - 5.7 * Math.Sqrt(MyS.E / MyS.Fy)))
                        Dim k_c_f5 As Double
                        k_c_f5 = 4 / Math.Sqrt(MyS.T / MyS.tw)
                        MyMessage = "Kc= 4/(T/tw)^0.5= " & Math.Round(k_c_f5, 3)
                        MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                        k_c_f5 = Math.Max(k_c_f5, 0.35)
                        k_c_f5 = Math.Min(k_c_f5, 0.76)
                        MyMessage = "Kc must be between 0.35 and 0.76, Kc= " & Math.Round(k_c_f5, 3)
                        MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                        'EQ. F4-14
                        Select Case FlangeType
                            Case 1
                                ' The flange Fcr interpolates from Fy at λp to 0.7Fy at λr, using
                                ' the classification λf and limits. Example: λf = 16.6, λp = 9.15
                                ' and λr = 24.08 give 50 − 15·0.5 ≈ 42.5 ksi.
                                Fcr_F4 = MyS.Fy - 0.3 * MyS.Fy * (Lamda_Flange - Limit_Flange) / (Limit_Web - Limit_Flange)
                                MyMessage = "Fcr= Fy - 0.3 Fy(" & GREEK_Lamda & "f - " & GREEK_Lamda & "p)/(" & GREEK_Lamda & "r - " & GREEK_Lamda & "p)=" & Math.Round(Fcr_F4, 2) & "ksi, Eq. F5-8"
                                MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                                Mn3 = Rpg * Fcr_F4 * MyS.Sxx 'EQ. F5-7
                                MyMessage = "Mn3= rpg x Fcr x Sxx= " & Math.Round(Mn3, 2) & "k-in, Eq. F5-7"
                                MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                                If Mn3 < Mnx Then MyEQ = "AISC 360-22: F5-7, F5-8"
                            Case 2
                                ' Uses half of bf/tf directly, not Lamda_Flange, together with the
                                ' clamped Kc.
                                Fcr_F4 = 0.9 * MyS.E * k_c_f5 / ((0.5 * MyS.bf / MyS.tf) ^ 2) 'EQ F5-9
                                MyMessage = "Fcr= 0.9 E Kc/(0.5 bf/tf)^2 =" & Math.Round(Fcr_F4, 2) & "ksi, Eq. F5-9"
                                MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                                Mn3 = Rpg * Fcr_F4 * MyS.Sxx
                                MyMessage = "Mn3= rpg x Fcr x Sxx= " & Math.Round(Mn3, 2) & "k-in, Eq. F5-7"
                                MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                                If Mn3 < Mnx Then MyEQ = "AISC 360-22: F5-7, F5-9"
                        End Select
                        ' The surrounding condition makes FlangeType 1 or 2, so one of the cases
                        ' above has set Mn3 before this minimum.
                        Mnx = Math.Min(Mnx, Mn3)
                        MyMessage = "Mnx set as smaller of Mn and Mn3, Mnx= " & Math.Round(Mnx, 2) & "k-in"
                        MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                    End If

                End If

            End If

            'Apply Section F8 for pipe sections
            If MyS.Type = 1 Or MyS.Type = 9 Then

                MyMessage = "Examine steel pipe section, according to Section F8"
                MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                Dim Limit_Buckling As Double
                ' Pipes reuse Lamda_Web for D/tP and Limit_Flange and Limit_Web for λp and λr. For
                ' E/Fy = 580, λp = 40.6, λr = 179.8 and the maximum is 261.
                Lamda_Web = MyS.D / MyS.tP
                Limit_Flange = 0.07 * MyS.E / MyS.Fy
                Limit_Web = 0.31 * MyS.E / MyS.Fy
                Limit_Buckling = 0.45 * MyS.E / MyS.Fy
                MyMessage = GREEK_Lamda & "= D/tp= " & Math.Round(Lamda_Web, 3)
                MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                MyMessage = GREEK_Lamda & "p= 0.07 E/Fy= " & Math.Round(Limit_Flange, 3)
                MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                MyMessage = GREEK_Lamda & "r= 0.31 E/Fy= " & Math.Round(Limit_Web, 3)
                MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                MyMessage = "Max. permitted " & GREEK_Lamda & "r= 0.45 E/Fy= " & Math.Round(Limit_Buckling, 3)
                MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")

                ' Beyond 0.45E/Fy the section gets zero strength. The jump skips the remaining
                ' type blocks, so the returned design moment is 0.
                If Lamda_Web > Limit_Buckling Then
                    Mnx = 0
                    MyEQ = "Pipe Section Lamda>limit Lamda Table 4.1"
                    MyMessage = GREEK_Lamda & " is greater than permissible limit 0.45 E/Fy= " & Math.Round(Limit_Buckling, 3) & "moment strength set to zero."
                    MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                    GoTo Final_Moment_X
                End If

                ' λ exactly at λp still uses the plastic moment.
                If Lamda_Web <= Limit_Flange Then
                    Mnx = MyS.Fy * MyS.Zxx
                    MyEQ = "AISC 360-22: Mnx Lamda < LamdaP Eq F8.1"
                    MyMessage = GREEK_Lamda & " smaller than " & GREEK_Lamda & "p, Eq. F8-1 applies"
                    MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                    MyXML.MyRow.Add("<row><c><x v='M'/><s v='n.xx'/><x v='= F'/><s v='y'/><x v='Z'/><s v='xx'/></c><c><x v='= " & Math.Round(Mnx, 2) & "k-in, Eq. F8.1'/></c></row>")
                ElseIf Lamda_Web > Limit_Flange And Lamda_Web <= Limit_Web Then
                    ' Example: D/tP = 100, E = 29000, Fy = 50 and Sxx = 10 give (6.09 + 50)·10 =
                    ' 560.9 k-in, which is then capped at Mp below.
                    Mnx = (((0.021 * MyS.E / (MyS.D / MyS.tP)) + MyS.Fy) * MyS.Sxx) ' AISC 360-16 EQ. F8-2
                    MyEQ = "AISC 360-16: Mnx LamdaP < Lamda < LamdaR Eq F8-2"
                    MyMessage = GREEK_Lamda & " smaller than " & GREEK_Lamda & "r, but greater than " & GREEK_Lamda & "p, Eq. F8.2 applies"
                    MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                    MyXML.MyRow.Add("<row><c><x v='M'/><s v='n.xx'/><x v='= ('/></c>" _
                        & "<f v='0'><n><x v='0.021 E'/></n><d><x v='D/t'/><s v='p'/></d></f>" _
                        & "<c><x v='+ F'/><s v='y'/><x v=') S'/><s v='xx'/><x v='= " & Math.Round(Mnx, 3) & "k-in, Eq. F8-2'/></c></row>")
                    If Mnx > Phi1 Then
                        Mnx = Math.Min(Mnx, Phi1)
                        MyMessage = "But smaller than Mp, Mn= " & Math.Round(Mnx, 3) & "k-in"
                        MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                    End If
                ElseIf Lamda_Web > Limit_Web And Lamda_Web <= Limit_Buckling Then
                    ' Example: D/tP = 200 and Sxx = 10 give 0.33·29000·10/200 = 478.5 k-in, which
                    ' is also capped at Mp.
                    Mnx = 0.33 * MyS.E * (MyS.Sxx) / ((MyS.D / MyS.tP)) 'AISC 360-16 EQ. F8-4
                    MyEQ = "AISC 360-22: Mnx Lamda > LamdaR Eq F8-3, F8-4"
                    MyMessage = GREEK_Lamda & " greater than " & GREEK_Lamda & "r, Eq. F8-4 applies7"
                    MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                    ' This assignment replaces the label set a few lines above.
                    MyEQ = "AISC 360-22: Mnx, " & GREEK_Lamda & "greater than Limit maximum " & GREEK_Lamda & " Eq F8-3, F8-4"
                    MyXML.MyRow.Add("<row><c><x v='M'/><s v='n.xx'/><x v='= 0.33'/></c>" _
                        & "<f v='0'><n><x v='E S'/><s v='xx'/></n><d><x v='D/t'/><s v='p'/></d></f>" _
                        & "<c><x v='= " & Math.Round(Mnx, 3) & "k-in, Eq. F8-4'/></c></row>")
                    If Mnx > Phi1 Then
                        Mnx = Math.Min(Mnx, Phi1)
                        MyMessage = "But smaller than Mp, Mn= " & Math.Round(Mnx, 3) & "k-in"
                        MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                    End If
                End If
            End If

            'HSS comprising of rectangular and square sections-------------------
            If MyS.Type = 2 Then

                ' HSS start from Mp = Fy·Zxx as the bound. Phi1 is reassigned the same product
                ' that was computed at the start.
                Mnx = MyS.Fy * MyS.Zxx
                Phi1 = Mnx
                MyEQ = "AISC 360-22: EQ. F7-1"
                Dim Ch As Double
                ' Ch is the flange width clear of both walls. For E/Fy = 580 the flange limits are
                ' about 26.97 and 33.7.
                Ch = MyS.bf - 2 * MyS.tw
                Limit_Flange = 1.12 * Math.Sqrt(MyS.E / MyS.Fy)
                Limit_Web = 1.4 * Math.Sqrt(MyS.E / MyS.Fy)
                Lamda_Flange = Ch / MyS.tf
                If Lamda_Flange <= Limit_Flange Then
                    FlangeType = 0
                ElseIf Lamda_Flange > Limit_Flange And Lamda_Flange <= Limit_Web Then
                    FlangeType = 1
                ElseIf Lamda_Flange > Limit_Web Then
                    FlangeType = 2
                End If
                ' Case 0 leaves Mnx at Mp.
                Select Case FlangeType
                    Case 0
                    Case 1
                        ' Interpolates from Mp to Fy·Sxx as λ goes from λp to λr, then caps the
                        ' result at Mp.
                        Mn2 = (Phi1 - (Phi1 - MyS.Fy * MyS.Sxx) * (Lamda_Flange - Limit_Flange) / (Limit_Web - Limit_Flange)) 'EQ. F7-2
                        MyMessage = "Mn2= Mp - (Mp - Fy Sxx) * (Lamda - LamdaP) / (LamdaR - LamdaP) = " & Math.Round(Mn2, 3) & " EQ. F7-2"
                        MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                        Mn2 = Math.Min(Phi1, Mn2)
                        If Mn2 < Mnx Then MyEQ = "AISC 360-22: EQ. F7-2 controls"
                        Mnx = Math.Min(Mn2, Mnx)

                    Case 2
                        Dim Be, Ixx_m, Se_xx As Double
                        ' The effective width be is capped at the clear width Ch. Example: tf =
                        ' 0.25 and λ = 40 give 11.56·(1 − 9.15/40) ≈ 8.91 in, below Ch = 10 in.
                        Be = 1.92 * MyS.tf * Math.Sqrt(MyS.E / MyS.Fy) * (1 - (0.38 / Lamda_Flange) * Math.Sqrt(MyS.E / (MyS.Fy))) 'EQ. F7-4
                        Be = Math.Min(Be, Ch)
                        MyMessage = "be= 1.92 tf Sqrt(E/Fy)(1 - (0.38 / Lamda) Sqrt(E / MyS.Fy)) = " & Math.Round(Be, 3) & " inch Eq. F7-4 not greater b Table 4.1"
                        MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                        ' The removed strip, (bf − be) wide and tf thick, is placed at half of D −
                        ' 0.5tf from the axis. Its Ixx is subtracted from the gross Ixx, and the
                        ' remainder over half the depth gives an effective Se.xx.
                        Ixx_m = MyS.tf * (MyS.bf - Be) * ((0.5 * (MyS.D - 0.5 * MyS.tf)) ^ 2)
                        MyMessage = "reduction in compression flange Ixx.m = tf (bf - be)(0.5 * (D - 0.5tf)) ^ 2= " & Math.Round(Ixx_m, 3) & " in4"
                        MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                        Se_xx = (MyS.Ixx - Ixx_m) / (0.5 * MyS.D)
                        MyMessage = "Se.xx= (Ixx - Ixx.m)/0.5D = " & Math.Round(Se_xx, 3) & " in3 approximate"
                        Mn2 = MyS.Fy * Se_xx 'EQ. F7-3
                        ' The flange local buckling moment is also capped at My (Phi1a).
                        Mn2 = Math.Min(Mn2, Phi1a)
                        MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                        If Mn2 < Mnx Then MyEQ = "AISC 360-22: EQ. F7-3, F7-4"
                        Mnx = Math.Min(Mn2, Mnx)

                End Select

                ' Ch is reused as the clear web height. Limit_Web and Limit_Flange are reused as
                ' the web λp and λr, about 58.3 and 137.3 for E/Fy = 580.
                Ch = MyS.D - 2 * MyS.tf
                Lamda_Web = Ch / MyS.tw
                Limit_Web = 2.42 * Math.Sqrt(MyS.E / MyS.Fy)
                Limit_Flange = 5.7 * Math.Sqrt(MyS.E / MyS.Fy)

                If Lamda_Web <= Limit_Web Then
                    WebType = 0
                ElseIf Lamda_Web > Limit_Web And Lamda_Web <= Limit_Flange Then
                    WebType = 1
                ElseIf Lamda_Web > Limit_Flange Then
                    WebType = 2
                End If
                Select Case WebType
                    Case 0
                    Case 1
                        ' Interpolates from Mp to My across the web limits. It replaces Mnx only
                        ' if lower.
                        Mn3 = Phi1 - (Phi1 - Phi1a) * (Lamda_Web - Limit_Web) / (Limit_Flange - Limit_Web) 'EQ. F7-3
                        MyMessage = "Mn3= Mp - (Mp - Fy Sxx) * (Lamdaw - LamdaPW) / (LamdaRW - LamdaPW) = " & Math.Round(Mn3, 3) & " EQ. F7-3"
                        MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                        Mn3 = Math.Min(Mn3, Phi1)
                        If Mn3 < Mnx Then
                            MyEQ = "AISC 360-22: F7-6 web local buckling controls"
                            Mnx = Mn3
                        End If
                    Case 2
                        ' Mnx is zeroed here and then set to Rpg·Fy·Sxx a few lines later, so this
                        ' case replaces any earlier flange result.
                        Mnx = 0 'the tube shall be reshaped or reinforced
                        Dim R_PG As Double
                        ' Here aw is 2·T·tw over bf·tf, a different ratio from the one in the
                        ' I-shape branches.
                        Dim Alpha_w As Double = (2 * MyS.T * MyS.tw) / (MyS.bf * MyS.tf)
                        MyMessage = GREEK_ALPHA & "w= 2 h tw / (bf tf) = " & Math.Round(Alpha_w, 3) & " for slender HSS"
                        MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                        R_PG = (1 - ((Alpha_w) / (1200 + 300 * Alpha_w)) * ((MyS.T / MyS.tw) - 5.7 * Math.Sqrt(MyS.E / MyS.Fy)))
                        MyMessage = "rpg= 1 - " & GREEK_ALPHA & "W/(1200 + 300 " & GREEK_ALPHA & "W) (T/tw - 5.7 (E/Fy)^0.5)= " & Math.Round(R_PG, 3) & ",Eq. F5-6"
                        MyXML.MyRow.Add("<row><c><x v='" & MyMessage & "'/></c></row>")
                        Mnx = R_PG * MyS.Fy * MyS.Sxx
                        MyMessage = "Mn = Rpg Fy Sxx = " & Math.Round(Mnx, 3) & " k-in"
                        MyEQ = "AISC 360-22: EQ F7-7"
                End Select

                'Lateral Torsional Buckling for HSS section types
                Dim Lp, Lr As Double
                ' The HSS Lp stays in inches, and Lr here holds Lb converted to inches, so both
                ' are compared in inches. Example: E = 29000, rY = 2, J·A = 400 and Mp = 5000 give
                ' 0.13·29000·2·20/5000 ≈ 30.2 in.
                Lp = 0.13 * MyS.E * MyS.rY * Math.Sqrt(MyS.J * MyS.A) / Phi1 'EQ F7-8
                Lr = MyB.Lb * 12
                If Lr > Lp Then
                    Dim Lt As Double
                    ' Lengths beyond Lt use the elastic moment; shorter ones interpolate from Mp
                    ' down to 0.7·My. With the values above plus Fy = 50 and Sxx = 88, Lt =
                    ' 2·29000·2·20/3080 ≈ 753 in.
                    Lt = 2 * MyS.E * MyS.rY * Math.Sqrt(MyS.J * MyS.A) / (0.7 * MyS.Fy * MyS.Sxx) 'EQ F7-9
                    If Lr > Lt Then
                        Dim Ph11 As Double
                        ' The elastic moment is proportional to Cb and inversely proportional to
                        ' Lb/rY. It replaces Mnx only if lower.
                        Ph11 = 2 * MyS.E * MyB.Cb * Math.Sqrt(MyS.J * MyS.A) / (Lr / MyS.rY) 'EQ F7-9
                        If Ph11 < Mnx Then
                            Mnx = Ph11
                            MyEQ = "AISC 360-22: EQ F7-11"
                        End If
                    Else
                        Dim Ph11 As Double
                        ' Interpolates from Mp at Lp to 0.7·My at Lt, scaled by Cb and capped at
                        ' Mp.
                        Ph11 = MyB.Cb * (Phi1 - (Phi1 - 0.7 * Phi1a) * (Lr - Lp) / (Lt - Lp))
                        Ph11 = Math.Min(Ph11, Phi1)
                        If Ph11 < Mnx Then
                            Mnx = Ph11
                            MyEQ = "AISC 360-22: EQ F7-10"
                        End If
                    End If
                End If
            End If

            ' Types 5 and 6 use first yield Fy·Sxx only, with no stability checks.
            If MyS.Type = 6 Or MyS.Type = 5 Then Mnx = MyS.Fy * MyS.Sxx
            '----------------------------------------------------------------------------
Final_Moment_X:
            '----------------------------------------------------------------------
            MyXML.MyRow.Add("<row><c><x v='" & GREEK_PHI & "M'/><s v='n.x'/><x v='= " & Math.Round(MyC.RbX, 3) & " x " & Math.Round(Mnx, 2) & "k-in/12 in/ft'/></c><c><x v='= " & Math.Round(MyC.RbX * Mnx / 12, 2) & "k-ft'/></c></row>")
            ' The return value is the same quantity printed in the last row.
            MuX_AISC_360_22 = MyC.RbX * Mnx / 12


        End Function

    End Class
End Module
End Namespace
