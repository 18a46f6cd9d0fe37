' Computes the factored major-axis bending strength of a steel section by the LRFD 13th-edition
' Chapter F limit states and returns it in kip-ft. MuX_LRFD_13 reads section properties from MyS,
' the unbraced length Lb and factor Cb from MyB, and the factor RbX from MyC. It first classifies
' the flange and web. Sections of Type 0, Type 3 or custom sections then pass through the F2, F3,
' F4 and F5 regions in that order, Type 1 goes through F8 and Type 2 through F7, and each region
' lowers the running nominal moment My_Mn with Math.Min. Every step appends a formatted row to
' MyCalc, which builds a step-by-step report, and MyEQ is left holding the label of the governing
' equation. All paths end at label 10, where My_Mn in kip-in is scaled by RbX and divided by 12.
Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Partial Public Class SteelBeamCalculator

#Region "V. F2, F3, F4, F5 CODE CHECK"
        ''' <summary>
        ''' Lb is handled in feet: it is compared with Lp and Lr only after their division by 12,
        ''' and it is multiplied by 12 inside the Fcr formulas. Stresses are in ksi and section
        ''' moduli in in^3, so every intermediate moment is in kip-in. MyCalc must already exist.
        ''' Rows are only ever appended to it, so a reused list keeps its earlier rows ahead of the
        ''' new report. MyEQ is overwritten by each limit state that governs.
        ''' </summary>
        Public Function MuX_LRFD_13(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, ByRef MyC As Steel_Code,
                            ByRef MyEQ As String, ByRef MyCalc As List(Of String)) As Double

            '*************************************************
            '   F. BEAMS
            '       F2. Doubly Symmetric Compact I-Shaped members and Channels bent about their major axis
            'page 16.1-43

            '####################################################################################
            '   F2. LATERAL TORSIONAL BUCKLING
            '       1.             Lb <= Lp: Eq. F2-1, Lp EQ. F2-5
            '       2.      Lp < Lb <= Lr: Eq. F2-2, Lr Eq. F2-6
            '       3.             Lb > Lr: Eq. F2-3, Eq. F2-4

            '   F3. FLANGE LOCAL BUCKLING: compact web
            '       1. Non compact flanges, use Eq. F3-1, page 16.1-45
            '       2. Slender flanges, use EQ. F3-2, page 16.1-45

            '   F4. OTHER I-SHAPED MEMBERS WITH COMPACT AND NONCOMPACT WEBS bent about their major axis

            '   F5. DOUBLY SYMMETRIC AND SINGLY SYMMETRIC I-SHAPED MEMBERS WITH SLENDER WEB

            '   F7. HSS sections, F8. Pipe sections
            '*************************************************
            Dim My_Mn As Double
            Dim Mn2 As Double
            Dim Mn3 As Double
            Dim Mp As Double 'Plastic moment; Mp= Fy*Zxx
            Dim Myx As Double 'Yield Moment; Myx= Fy*Sxx
            Dim Lp As Double 'lateral torsional Buckling limit
            Dim Lr As Double
            Dim FL As Double ' limit state buckling factor
            Dim Lr_factor As Double
            Dim lamda_max As Double
            Dim h_tw As Double
            Dim lamda_r As Double
            Dim lamda_p As Double
            Dim lamda_rw As Double
            Dim lamda_pw As Double
            Dim ele_name As String
            Dim bf_2tf As Double 'Flange width to thickness ratio
            Dim b_tf As Double
            ' Both codes mean 0 = compact, 1 = non-compact and 2 = slender. Each one is set once
            ' by classification and then selects which regions below run. The HSS block
            ' reclassifies both with its own limits.
            Dim Webflage As Integer = 0
            Dim flangeslender As Integer = 0

            Const CONSTANT_0_9 As Double = 0.9
            Const CONSTANT_0_7 As Double = 0.7
            Const CONSTANT_0_5 As Double = 0.5
            Const CONSTANT_1 As Double = 1.0
            Const CONSTANT_2 As Double = 2.0
            Const CONSTANT_12_00 As Double = 12.0
            Const CONSTANT_9_869604401089358 As Double = 9.869604401089358    'pi^2
            Const CONSTANT_1_95 As Double = 1.95

            ' Mp and Myx are computed for every section type because the later regions use them as
            ' caps or interpolation end points. For example, Zxx = 20 in^3 and Fy = 50 ksi give Mp
            ' = 1000 k-in, and Sxx = 18 in^3 gives Myx = 900 k-in.
            Mp = MyS.Zxx * MyS.Fy
            Myx = MyS.Sxx * MyS.Fy

            ele_name = "Plastic moment capacity in X-X" & " Mp.x=" & " Zxx" & " x" & " Fy" & "= " & Math.Round(Mp, 2) & "k-in"
            ' Each report row is one string appended to MyCalc. Plain text goes in <x v=...>,
            ' subscript labels go in <s>, and <f> holds a fraction built from <n> and <d> parts.
            ' The values are concatenated straight into the v='...' attribute.
            MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

            ele_name = "Yield moment capacity in X-X" & " My.x=" & " Sxx" & " x" & " Fy" & "= " & Math.Round(Myx, 2) & "k-in"
            MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

            ' Only these sections go through classification and the F2 to F5 regions. A custom
            ' section enters here whatever its Type value.
            If MyS.Type = 0 Or MyS.Type = 3 Or MyS.IsCustom = True Then
                'HSS and Pipe cross sections are checked in sections F7 and F8
                '---------------------------------------------------------------------------------------
                'Check local buckling of compression flanges, Table 4.1
                Dim KLimit As Double = 0.5
                ' The flange ratio normally uses half the flange width, bf/(2 tf). Type 3 uses the
                ' full bf/tf instead. For example, bf = 8 in and tf = 0.5 in give 8 normally and
                ' 16 for Type 3.
                If MyS.Type = 3 Then
                    KLimit = CONSTANT_1
                End If

                bf_2tf = KLimit * MyS.bf / MyS.tf
                ' With E = 29000 ksi and Fy = 50 ksi, (E/Fy)^0.5 = 24.08, so lamda_p = 9.15 and
                ' lamda_r = 24.08.
                lamda_p = 0.38 * (MyS.E / MyS.Fy) ^ 0.5        'flange lamdap table 4.1 pg. 16.1-19, 16.1-21
                lamda_r = CONSTANT_1 * (MyS.E / MyS.Fy) ^ 0.5        'flange limit lamdar

                ele_name = GREEK_Lamda & "f= " & Math.Round(KLimit, 3) & "bf/tf= " & Math.Round(bf_2tf, 2)
                MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                ele_name = GREEK_Lamda & "p= 0.38(E/Fy)^0.5" & "= " & Math.Round(lamda_p, 2)
                MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                ele_name = GREEK_Lamda & "r= 1.0(E/Fy)^0.5" & "= " & Math.Round(lamda_r, 2)
                MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                ' A ratio exactly equal to lamda_p counts as compact, and one exactly equal to
                ' lamda_r counts as non-compact. Only a ratio strictly above lamda_r is slender.
                If bf_2tf > lamda_p And bf_2tf <= lamda_r Then
                    flangeslender = 1
                    ele_name = "Flange is non-compact, " & GREEK_Lamda & "f," & " between " & GREEK_Lamda & "p and " & GREEK_Lamda & "r"
                ElseIf bf_2tf > lamda_r Then
                    flangeslender = 2
                    ele_name = "Flange is slender, " & GREEK_Lamda & "f" & ", greater than " & GREEK_Lamda & "r"
                Else
                    ele_name = "Flange is compact, " & GREEK_Lamda & "f" & ", smaller equal than " & GREEK_Lamda & "p"
                End If
                MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                '---------------------------------------------------------------------------------------
                'Web limits
                h_tw = MyS.T / MyS.tw
                ' The web ratio h_tw is MyS.T / tw. For Fy = 50 ksi the limits are 90.55 (compact)
                ' and 137.3 (non-compact). A web with T = 20 in and tw = 0.2 in, giving 100, is
                ' therefore non-compact.
                lamda_pw = 3.76 * Math.Sqrt(MyS.E / MyS.Fy)     'compact web limit
                lamda_rw = 5.7 * Math.Sqrt(MyS.E / MyS.Fy)     'noncompact web limit

                If h_tw > lamda_pw And h_tw <= lamda_rw Then
                    Webflage = 1
                    ele_name = "Web is non-compact."
                ElseIf h_tw > lamda_rw Then
                    Webflage = 2
                    ele_name = "Web is slender."
                Else
                    ele_name = "Web is compact."
                End If
                MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                ' ho is the distance between the flange centroids. It feeds Lr, Fcr and the Type 3
                ' value of c.
                Dim ho As Double = MyS.D - MyS.tf
                Dim Fcr As Double
                Dim bL As Double 'Rt
                Dim ALPHA_W As Double   'factor aw
                Dim kc As Double
                Dim rpg As Double

#Region "Section F2: compact web"
                ' Because flangeslender only takes the values 0, 1 or 2, this region runs for
                ' every compact web. It leaves the lateral-torsional value in My_Mn, which the F3
                ' region then lowers for non-compact or slender flanges.
                If Webflage = 0 And flangeslender >= 0 Then

                    ele_name = "Section F2 applies: Doubly symmetric compact I-Shaped members and channels with compact webs."
                    MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                    ele_name = "Examine lateral torsional buckling."
                    MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                    ' For rY = 2 in and Fy = 50 ksi, Lp = 1.76 x 2 x 24.08 = 84.8 in. The next
                    ' line converts this to 7.06 ft so it can be compared with Lb.
                    Lp = 1.76 * MyS.rY * Math.Sqrt(MyS.E / MyS.Fy)    ' F2-5, pg 16.1-43
                    Lp = Lp * (1 / 12)        'change from inches to ft
                    MyCalc.Add("<row><c><x v='L'/><s v='p'/><x v='= 1.76 r'/><s v='y'/></c><f v='1'><n><x v='E'/><s v='steel'/></n><d><x v='F'/><s v='y'/></d></f><c><x v=' = " & Math.Round(Lp, 2) & "ft'/></c></row>")

                    ' With a compact flange, the GoTo skips every later region. With a non-compact
                    ' or slender flange, execution falls through instead: rts and Lr are still
                    ' computed and reported, but neither Lb branch matches, so My_Mn stays at Mp
                    ' until F3 reduces it.
                    If MyB.Lb <= Lp Then
                        My_Mn = Mp
                        MyEQ = "LRFD 13th: F2-1"
                        ele_name = "Lb is smaller than Lp, lateral torsional buckling is not applicable."
                        MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                        ele_name = "Mnx= Mpx=" & " " & Math.Round(My_Mn, 2) & "k-in"
                        MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")
                        If flangeslender = 0 Then
                            GoTo 10
                        End If
                    End If

                    ' rts is the fourth root of Iyy Cw divided by the square root of Sxx. For
                    ' example, Iyy = 50 in^4, Cw = 2000 in^6 and Sxx = 18 in^3 give (100000)^0.5 /
                    ' 18 = 17.57, and the square root of that is 4.19 in.
                    Dim rts As Double = Math.Sqrt(Math.Sqrt(MyS.Iyy * MyS.Cw) / MyS.Sxx)   ' F2-7, pg 16.1-42
                    ele_name = "rts=" & " (Iyy" & " x" & " Cw)" & "^0.25/Sxx" & "^0.5=" & Math.Round(rts, 3) & ", Eq. F2-7"
                    MyCalc.Add("<row><c><x v='r'/><s v='ts'/><e v='2'/><x v='='/></c><f v='2'><n><x v='(I'/><s v='yy'/><x v=' C'/><s v='w'/><x v=')'/></n><d><x v='S'/><s v='xx'/></d></f><c><x v=' = " & Math.Round(rts ^ 2, 2) & ", Eq. F2-7" & "'/></c></row>")
                    MyCalc.Add("<row><c><x v='r'/><s v='ts'/><x v='= " & Math.Round(rts, 2) & "'/></c></row>")

                    ' c stays 1 for every type except Type 3, where Eq. F2-8b replaces it. c
                    ' appears in Lr and in the elastic Fcr through the ratio J c / (Sxx ho).
                    Dim c_multp As Double = CONSTANT_1     'equation F2-8a and b pg. 16.1-43
                    If MyS.Type = 3 Then
                        c_multp = ho * CONSTANT_0_5 * Math.Sqrt(MyS.Iyy / MyS.Cw)
                        ele_name = "Co= 0.5 Ho (Iyy/Cw)^0.5, Eq. F2-8B"
                        MyCalc.Add("<row><c><x v='c'/><x v='= 0.5 h'/><s v='o'/></c><f v='1'><n><x v='I'/><s v='xx'/></n><d><x v='C'/><s v='w'/></d></f><c><x v=' = " & Math.Round(c_multp, 2) & ", Eq. F2-8b'/></c></row>") 'Eq. F2-8b
                    Else
                        ele_name = "c= 1, Eq. F2-8A"
                        MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")
                    End If

                    ' This builds the quantity under the inner root, and the next line wraps it in
                    ' the outer root. The F4 version further down leaves out c.
                    Lr_factor = 1.0 + 6.76 * (CONSTANT_0_7 * MyS.Fy * MyS.Sxx * ho / (MyS.E * MyS.J * c_multp)) ^ CONSTANT_2
                    Lr_factor = Math.Sqrt(CONSTANT_1 + Math.Sqrt(Lr_factor))
                    ' This multiplies the outer factor built above by 1.95 rts (E / 0.7 Fy) and
                    ' the square root of J c / (Sxx ho). The result is in inches until the next
                    ' line.
                    Lr = CONSTANT_1_95 * rts * (MyS.E / (0.7 * MyS.Fy)) * Math.Sqrt(MyS.J * c_multp / (MyS.Sxx * ho)) * Lr_factor
                    Lr = Lr * (1 / 12)        'change from inches to ft
                    MyCalc.Add("<row><c><x v='L'/><s v='r'/><x v='= 1.95 r'/><s v='ts'/></c><f v='0'><n><x v='E'/><s v='steel'/></n><d><x v='0.7 F'/><s v='y'/></d></f><f v='1'><n><x v='        J c'/></n><d><x v='S'/><s v='xx'/><x v='h'/><s v='o'/></d></f><c><x v='[1+(1+6.76('/></c><f v='0'><n><x v='0.7 F'/><s v='y'/><x v='S'/><s v='xx'/><x v='h'/><s v='o'/></n><d><x v='E'/><s v='steel'/><x v='J c'/></d></f><c><x v=')'/><e v='2'/></c><c><x v=')'/><e v='0.5'/></c><c><x v=']'/><e v='0.5'/></c><c><x v=' = " & Math.Round(Lr, 2) & "ft, Eq. F2-6'/></c></row>")

                    ' Mn falls linearly from Mp at Lb = Lp to 0.7 Fy Sxx at Lb = Lr, then is
                    ' scaled by Cb. For example, Mp = 1000 k-in, 0.7 x 50 x 18 = 630 k-in, Lp = 7
                    ' ft, Lr = 21 ft and Lb = 14 ft give 1000 - 370 x 0.5 = 815 k-in when Cb = 1.
                    ' With Cb = 1.3 the result is 1059.5 k-in, which the Math.Min after this block
                    ' caps back to Mp.
                    If MyB.Lb > Lp And MyB.Lb <= Lr Then

                        ele_name = "Lb is greater than Lp and smaller than Lr, Eq. F2-1 applies."
                        MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                        My_Mn = MyB.Cb * (Mp - (Mp - 0.7 * MyS.Fy * MyS.Sxx) * ((MyB.Lb - Lp) / (Lr - Lp)))
                        MyCalc.Add("<row><c><x v='M'/><s v='n'/><x v='= Cb [M'/><s v='p'/><x v=' - (M'/><s v='p'/><x v=' - 0.7 F'/><s v='y'/><x v='S'/><s v='xx'/><x v=')'/></c><f v='0'><n><x v='L'/><s v='b'/><x v=' - L'/><s v='p'/></n><d><x v='L'/><s v='r'/><x v='- L'/><s v='p'/></d></f><c><x v=']= " & Math.Round(My_Mn, 2) & "k-in, Eq. F2-2'/></c></row>")
                        MyEQ = "LRFD 13th: F2-2,  Lp<Lb<=Lr"

                    ElseIf MyB.Lb > Lr Then
                        ele_name = "Lb is greater than Lr, Eq. F2-4 applies."
                        MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                        ' Lb * 12 / rts turns feet into a dimensionless slenderness. For example,
                        ' Lb = 25 ft and rts = 2 in give 150, so the first factor is 9.87 x 29000
                        ' / 22500 = 12.7 ksi for Cb = 1. The square-root term then raises it.
                        Fcr = MyB.Cb * CONSTANT_9_869604401089358 * MyS.E / (MyB.Lb * CONSTANT_12_00 / rts) ^ CONSTANT_2 * Math.Sqrt(1.0 + 0.078 * MyS.J * c_multp / (MyS.Sxx * ho) * (MyB.Lb * CONSTANT_12_00 / rts) ^ CONSTANT_2)

                        MyCalc.Add("<row><c><x v='F'/><s v='cr'/><x v='='/></c><f v='0'><n><x v='C'/><s v='b'/><x v='" & GREEK_PI & "'/><e v='2'/><x v='E'/></n><d><x v='(L'/><s v='b'/><x v='/r'/><s v='ts'/><x v=')'/><e v='2'/></d></f><c><x v='[1 + 0.078'/></c><f v='0'><n><x v='J c'/></n><d><x v='S'/><s v='xx'/><x v='h'/><s v='o'/></d></f><c><x v='('/></c><f v='0'><n><x v='L'/><s v='b'/></n><d><x v='r'/><s v='ts'/></d></f><c><x v=')'/><e v='2'/></c><c><x v=']'/><e v='0.5'/></c><c><x v=' = " & Math.Round(Fcr, 2) & "ksi, Eq. F2-4'/></c></row>")
                        My_Mn = Fcr * MyS.Sxx
                        MyCalc.Add("<row><c><x v='M'/><s v='n'/><x v='= F'/><s v='cr'/><x v='S'/><s v='xx'/></c><c><x v='= " & Math.Round(My_Mn, 2) & "k-in, Eq. F2-3'/></c></row>")
                        MyEQ = "LRFD 13th: F2-4, Lb>Lr"
                    End If
                    'Mn must not exceed Mp
                    My_Mn = Math.Min(My_Mn, Mp)
                    MyCalc.Add("<row><c><x v='However M'/><s v='nx'/><x v=' must be  smaller than M'/><s v='p'/><x v=', thus '/><x v=' M'/><s v='nx'/></c><c><x v='= " & Math.Round(My_Mn, 2) & "k-in'/></c></row>")

                End If
#End Region

#Region "Section F3: compact web, non-compact or slender flanges"
                ' This region starts from the My_Mn left by F2, so the final value is the smaller
                ' of lateral-torsional buckling and flange local buckling. It must stay after the
                ' F2 region.
                If Webflage = 0 And flangeslender >= 1 Then
                    ele_name = "Examine compression flange local buckling per section F3 for compact web and non-compact or slender flanges."
                    MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                    ' lamda_f reuses the ratio from the classification step. For Type 3 it is
                    ' therefore bf/tf, even though the report label says bf/(2 tf).
                    Dim lamda_f As Double = bf_2tf

                    ele_name = GREEK_Lamda & "= bf/(2 tf)= " & Math.Round(lamda_f, 2)
                    MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                    ele_name = "<x v='" & GREEK_Lamda & "= '/></c><f v='0'><n><x v='b'/><s v='f'/></n><d><x v='2 t'/><s v='f'/></d></f><c><x v=' = " & Math.Round(lamda_f, 3) & "'/>"
                    MyCalc.Add("<row><c>" & ele_name & "</c></row>")

                    Select Case flangeslender
                        ' For example, lamda_f = 12 with lamda_p = 9.15 and lamda_r = 24.08 gives
                        ' a fraction of 2.85 / 14.93 = 0.191. With Mp = 1000 and 0.7 Fy Sxx = 630
                        ' k-in, Mn2 = 1000 - 370 x 0.191 = 929.4 k-in.
                        Case 1
                            ' This interpolates from Mp at lamda_p to 0.7 Fy Sxx at lamda_r.
                            Mn2 = (Mp - (Mp - 0.7 * MyS.Fy * MyS.Sxx) * ((lamda_f - lamda_p) / (lamda_r - lamda_p)))

                            ele_name = "Non-compact flange, EQ. F3-1 applies."
                            MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                            ele_name = "Mn2=  Mpx - (Mpx - 0.7 Fy Sxx) " & " (" & GREEK_Lamda & " - " & GREEK_Lamda & "p" & "/(" & GREEK_Lamda & "r - " & GREEK_Lamda & "p)= " & Math.Round(Mn2, 2) & "k-in" & ",  EQ. F3-1"
                            MyCalc.Add("<row><c><x v='M'/><s v='n2'/><x v='= [M'/><s v='p'/><x v=' - (M'/><s v='p'/><x v=' - 0.7 F'/><s v='y'/><x v='S'/><s v='xx'/><x v=')'/></c><f v='0'><n><x v='" & GREEK_Lamda & "'/><x v=' - " & GREEK_Lamda & "'/><s v='p'/></n><d><x v='" & GREEK_Lamda & "'/><s v='r'/><x v='- " & GREEK_Lamda & "'/><s v='p'/></d></f><c><x v=']= " & Math.Round(Mn2, 2) & "k-in, Eq. F3-1" & "'/></c></row>")

                            MyEQ = "LRFD 13th: F3-1"

                        Case 2
                            ele_name = "Flange is slender, EQ. F3-2 applies."
                            MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                            ' kc depends on the web ratio T/tw and is then held between 0.36 and
                            ' 0.76. For example, T/tw = 100 gives 4 / 10 = 0.40, which is kept,
                            ' while T/tw = 20 gives 0.894, which is reduced to 0.76.
                            kc = 4.0 / Math.Sqrt(MyS.T / MyS.tw)
                            MyCalc.Add("<row><c><x v='k'/><s v='c'/><x v='= '/></c><f v='0'><n><x v='4'/></n><d><x v='(h'/><x v='t'/><s v='w'/><x v=')'/><e v='0.5'/></d></f><c><x v='= " & Math.Round(kc, 3) & ", but greater than 0.36 and smaller than 0.76'/></c></row>")

                            kc = Math.Max(kc, 0.36)
                            kc = Math.Min(kc, 0.76)
                            MyCalc.Add("<row><c><x v='k'/><s v='c'/></c><c><x v='= " & Math.Round(kc, 3) & "'/></c></row>")

                            ' For example, E = 29000 ksi, kc = 0.4, Sxx = 18 in^3 and lamda_f = 30
                            ' give 0.9 x 29000 x 0.4 x 18 / 900 = 208.8 k-in.
                            Mn2 = CONSTANT_0_9 * MyS.E * kc * MyS.Sxx / lamda_f ^ 2
                            MyCalc.Add("<row><c><x v='M'/><s v='n2'/><x v='='/></c><f v='0'><n><x v='0.9 E '/><x v='k'/><s v='c'/><x v='S'/><s v='xx'/></n><d><x v='" & GREEK_Lamda & "'/><e v='2'/></d></f><c><x v='= " & Math.Round(Mn2, 2) & "k-in, Eq. F3-2" & "'/></c></row>")
                            MyEQ = "LRFD 13th: F3-2"
                    End Select

                    ' The Math.Min keeps whichever is lower: the lateral-torsional value from F2
                    ' or the flange-buckling value.
                    My_Mn = Math.Min(My_Mn, Mn2)
                    MyCalc.Add("<row><c><x v='However M'/><s v='nx'/><x v=' must be  smaller than M'/><s v='p'/><x v=', thus '/><x v=' M'/><s v='nx'/></c><c><x v='= " & Math.Round(My_Mn, 2) & "k-in'/></c></row>")

                    MyEQ = MyEQ & ", Lateral torsional also examined according to F2"
                    ' Jumping to 10 skips the F4 and F5 regions, which could not match a compact
                    ' web anyway, and also skips the pipe and HSS blocks.
                    GoTo 10

                End If
#End Region

#Region "Section F4: non-compact web"
                ' In this region My_Mn starts at compression-flange yielding (Eq. F4-1).
                ' Lateral-torsional buckling and then flange local buckling can each lower it.
                ' MyEQ changes only when the new value is smaller.
                If Webflage = 1 And flangeslender >= 0 Then
                    ele_name = "Non-compact webs, examine compression flange yielding according to section F4"
                    MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                    Dim Rpc As Double
                    If (MyS.T / MyS.tw) > lamda_pw Then

                        ' Rpc runs linearly from Mp/Myx at lamda_pw down to 1 at lamda_rw. For
                        ' example, Mp/Myx = 1.1 and h_tw = 114, between 90.55 and 137.3, give 1.1
                        ' - 0.1 x 23.45 / 46.75 = 1.050.
                        Rpc = Mp / Myx - (Mp / Myx - 1.0) * (h_tw - lamda_pw) / (lamda_rw - lamda_pw)

                        ele_name = "Rpc = [Mp / Myc - (Mp / Myc - 1) * (" & GREEK_Lamda & "- " & GREEK_Lamda & "pw)/(" & GREEK_Lamda & "rw - " & GREEK_Lamda & "pw)]= " & Math.Round(Rpc, 3) & " Eq. F4-9b"
                        MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                        MyCalc.Add("<row><c><x v='R'/><s v='pc'/><x v='='/></c><f v='0'><n><x v='M'/><s v='p'/></n><d><x v='M'/><s v='yc'/></d></f><c><x v='-('/></c><f v='0'><n><x v='M'/><s v='p'/></n><d><x v='M'/><s v='yc'/></d></f><c><x v='-1)('/></c><f v='0'><n><x v='" & GREEK_Lamda & "'/><x v=' - " & GREEK_Lamda & "'/><s v='p'/></n><d><x v='" & GREEK_Lamda & "'/><s v='r'/><x v='- " & GREEK_Lamda & "'/><s v='p'/></d></f><c><x v=')= " & Math.Round(Rpc, 2) & " Eq. F4-9b" & "'/></c></row>")

                        ' The cap at Mp/Myx only takes effect if h_tw is below lamda_pw, because
                        ' there the interpolation would exceed the upper end point.
                        Rpc = Math.Min(Rpc, Mp / Myx)
                        ele_name = "Rpc must be smaller than Mp/Myc= " & Math.Round(Mp / Myx, 3) & ", Rpc= " & Math.Round(Rpc, 3)
                        MyCalc.Add("<row><c><x v='R'/><s v='pc'/><x v=' must be smaller than '/></c><f v='0'><n><x v='M'/><s v='p'/></n><d><x v='M'/><s v='yc'/></d></f><c><x v=')= " & Math.Round(Rpc, 2) & " Eq. F4-9b" & "'/></c></row>")
                        MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")
                    Else
                        Rpc = Mp / Myx
                        ele_name = "Rpc=" & " Mp" & "/" & "My" & ".x" & " = " & Math.Round(Rpc, 3) & " EQ. F4-9a for hc/tw smaller than " & GREEK_Lamda & "pweb"
                        MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")
                        MyCalc.Add("<row><c><x v='R'/><s v='pc'/><x v='= '/></c><f v='0'><n><x v='M'/><s v='p'/></n><d><x v='M'/><s v='yc'/></d></f><c><x v='= " & Math.Round(Rpc, 2) & " Eq. F4-9a" & "'/></c></row>")
                    End If
                    'Eq. F4-1: compression flange yielding
                    My_Mn = Rpc * MyS.Fy * MyS.Sxx
                    ' This label and value are the starting point. The branches below replace them
                    ' only with smaller results.
                    MyEQ = "LRFD 13th: F4-1"

                    ele_name = "Mnx= Rpc x Fy x Sxx= " & Math.Round(My_Mn, 2) & "k-in, Eq. F4-1"
                    MyCalc.Add("<row><c><x v='M'/><s v='n'/><x v='= R'/><s v='pc'/></c><x v=' F'/><s v='y'/><x v=' S'/><s v='xx'/><c><x v='= " & Math.Round(My_Mn, 2) & "k-in, Eq. F4-1'/></c></row>")

                    ele_name = "Examine lateral torsional buckling"
                    MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                    ' FL = 0.7 Fy; EQ. F4-6a
                    FL = 0.7 * MyS.Fy
                    ' FL is the stress at the end of the inelastic range. Both the F4-2
                    ' interpolation and the F4-12 interpolation run down to FL Sxx.
                    ele_name = "FL= 0.7" & " Fy" & "= " & Math.Round(FL, 2) & "ksi, EQ. F4-6a"
                    MyCalc.Add("<row><c><x v='F'/><s v='L'/><x v='= 0.7'/></c><x v=' F'/><s v='y'/><c><x v='= " & Math.Round(FL, 2) & "ksi, Eq. F4-6a'/></c></row>")

                    ' T x tw is taken as the web area, and half of what remains of A is taken as
                    ' one flange. For example, T = 20 in, tw = 0.5 in and A = 26 in^2 give 10 / 8
                    ' = 1.25.
                    ALPHA_W = MyS.T * MyS.tw / (CONSTANT_0_5 * (MyS.A - MyS.T * MyS.tw))
                    ele_name = GREEK_ALPHA & "w=" & " T" & " x" & " tw" & " /(0.5(A - T x tw))= " & Math.Round(ALPHA_W, 3) & " approximated."
                    MyCalc.Add("<row><c><x v='" & GREEK_ALPHA & "'/><s v='w'/><x v='= '/></c><f v='0'><n><x v='T x t'/><s v='w'/></n><d><x v='0.5 (A - T x t'/><s v='w'/><x v=')'/></d></f><c><x v='= " & Math.Round(ALPHA_W, 3) & " approximated.'/></c></row>")

                    ' bL stands for Rt. For example, aw = 1.25 gives 12 x (1 + 0.208) = 14.5, and
                    ' with bf = 8 in, Rt = 8 / 3.81 = 2.10 in.
                    bL = MyS.bf / Math.Sqrt(CONSTANT_12_00 * (CONSTANT_1 + ALPHA_W / 6.0))
                    MyCalc.Add("<row><c><x v='R'/><s v='t'/><x v='= '/></c><f v='0'><n><x v='b'/><s v='f'/></n><d><x v='[12 (1 + " & GREEK_ALPHA & "'/><s v='w'/><x v='/6)]'/><e v='0.5'/></d></f><c><x v='= " & Math.Round(bL, 3) & "in, Eq.pg. 16.1-52 '/></c></row>")

                    ' Unlike F2, Lp here is based on Rt. For example, Rt = 2.10 in and Fy = 50 ksi
                    ' give 1.1 x 2.10 x 24.08 = 55.6 in, or 4.63 ft after the next line.
                    Lp = 1.1 * bL * Math.Sqrt(MyS.E / MyS.Fy)
                    Lp = Lp * (1 / 12)
                    MyCalc.Add("<row><c><x v='L'/><s v='p'/><x v='= 1.1 R'/><s v='t'/></c><f v='1'><n><x v='E'/><s v='steel'/></n><d><x v='F'/><s v='y'/></d></f><c><x v='= " & Math.Round(Lp, 3) & "ft, Eq. F4-7'/></c></row>")

                    'Eq. F4-8
                    Lr_factor = 1.0 + 6.76 * (FL * MyS.Sxx * ho / (MyS.E * MyS.J)) ^ CONSTANT_2
                    ' This has the same nested-root form as F2, but uses FL in place of 0.7 Fy and
                    ' leaves out c.
                    Lr_factor = Math.Sqrt(1.0 + Math.Sqrt(Lr_factor))

                    ' This uses Rt in place of rts and E/FL in place of E/0.7Fy. The result is
                    ' converted to feet on the next line.
                    Lr = 1.95 * bL * (MyS.E / FL) * Math.Sqrt(MyS.J / (MyS.Sxx * ho)) * Lr_factor
                    Lr = Lr * (1 / 12)

                    MyCalc.Add("<row><c><x v='L'/><s v='r'/><x v='= 1.95 R'/><s v='t'/></c><f v='0'><n><x v='E'/><s v='steel'/></n><d><x v='0.7 F'/><s v='L'/></d></f><f v='1'><n><x v='          J'/></n><d><x v='S'/><s v='xx'/><x v='h'/><s v='o'/></d></f><c><x v='[1+(1+6.76('/></c><f v='0'><n><x v='F'/><s v='L'/><x v=' S'/><s v='xx'/><x v='h'/><s v='o'/></n><d><x v='E'/><s v='steel'/><x v='J'/></d></f><c><x v=')'/><e v='2'/></c><c><x v=')'/><e v='0.5'/></c><c><x v=']'/><e v='0.5'/></c><c><x v='= " & Math.Round(Lr, 3) & "ft, Eq. F4-8'/></c></row>")

                    ' When Lb <= Lp, neither branch matches and My_Mn keeps the F4-1 yielding
                    ' value.
                    If MyB.Lb > Lp And MyB.Lb <= Lr Then
                        ele_name = "Case b) Lb greater than Lp, and smaller than Lr, Eq. F4-2 applies"
                        MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                        Mn2 = MyB.Cb * (Rpc * Myx - (Rpc * Myx - FL * MyS.Sxx) * (MyB.Lb - Lp) / (Lr - Lp))
                        ele_name = "Mn2= Cb (Rpc x Myc - (Rpc x Myc - FL x Sxx) x (Lb - Lp)/(Lr - Lp))= " & Math.Round(Mn2, 2) & "ksi, Eq. F4-2"
                        MyCalc.Add("<row><c><x v='M'/><s v='n2'/><x v='= Cb [R'/><s v='pc'/><x v='M'/><s v='yc'/><x v=' - (R'/><s v='pc'/><x v=' M'/><s v='yc'/><x v=' - F'/><s v='L'/><x v='S'/><s v='xx'/><x v=')'/></c><f v='0'><n><x v='L'/><s v='b'/><x v=' - L'/><s v='p'/></n><d><x v='L'/><s v='r'/><x v='- L'/><s v='p'/></d></f><c><x v=']= " & Math.Round(Mn2, 2) & "k-in, Eq. F4-2'/></c></row>")
                        If Mn2 < My_Mn Then
                            MyEQ = "LRFD 13th: EQ. F4-2"
                        End If

                        My_Mn = Math.Min(Mn2, My_Mn)
                        ele_name = "Mnx= minimum from Mn EQ. F4-4 (same as F4-1) and Mn2 = " & Math.Round(My_Mn, 2) & "ksi "
                        MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                    ElseIf MyB.Lb > Lr Then
                        ele_name = "Case c) Lb greater than Lr, Eq. F4-4 applies"
                        MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                        ' This is the same elastic form as F2-4, except that Rt replaces rts and c
                        ' is left out. Lb * 12 converts feet to inches.
                        Fcr = MyB.Cb * CONSTANT_9_869604401089358 * MyS.E / (MyB.Lb * CONSTANT_12_00 / bL) ^ CONSTANT_2 * Math.Sqrt(1.0 + 0.078 * MyS.J / (MyS.Sxx * ho) * (MyB.Lb * CONSTANT_12_00 / bL) ^ CONSTANT_2)

                        MyCalc.Add("<row><c><x v='F'/><s v='cr'/><x v='='/></c><f v='0'><n><x v='C'/><s v='b'/><x v='" & GREEK_PI & "'/><e v='2'/><x v='E'/></n><d><x v='(L'/><s v='b'/><x v='/r'/><s v='t'/><x v=')'/><e v='2'/></d></f><c><x v='[1 + 0.078'/></c><f v='0'><n><x v='J'/></n><d><x v='S'/><s v='xx'/><x v='h'/><s v='o'/></d></f><c><x v='('/></c><f v='0'><n><x v='L'/><s v='b'/></n><d><x v='r'/><s v='t'/></d></f><c><x v=')'/><e v='2'/></c><c><x v=']'/><e v='0.5'/></c><c><x v=' = " & Math.Round(Fcr, 2) & "ksi, Eq. F4-5'/></c></row>")
                        Mn2 = Fcr * MyS.Sxx
                        MyCalc.Add("<row><c><x v='M'/><s v='n2'/><x v='= F'/><s v='cr'/><x v='S'/><s v='xx'/></c><c><x v='= " & Math.Round(Mn2, 2) & "k-in, Eq. F4-4'/></c></row>")

                        If Mn2 < My_Mn Then
                            MyEQ = "LRFD 13th: EQ. F4-4"
                        End If
                        My_Mn = Math.Min(Mn2, My_Mn)
                        ele_name = "Mnx= minimum from Mn EQ. F4-4 (same as F4-1) and Mn2 = " & Math.Round(My_Mn, 2) & "ksi "
                        MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")
                    End If

                    'Compression flange local buckling, EQ. F4-12, F4-13
                    ele_name = "Examine compression flange local buckling"
                    MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                    ' Mn3 runs linearly from Rpc Myx at lamda_p down to FL Sxx at lamda_r, using
                    ' the same flange ratio as the classification step.
                    If flangeslender = 1 Then
                        ele_name = "Flange is non-compact, examine equation F4-12"
                        MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")
                        Mn3 = Rpc * Myx - (Rpc * Myx - FL * MyS.Sxx) * (bf_2tf - lamda_p) / (lamda_r - lamda_p)
                        MyCalc.Add("<row><c><x v='M'/><s v='n3'/><x v='= R'/><s v='pc'/><x v='M'/><s v='yc'/><x v=' - (R'/><s v='pc'/><x v=' M'/><s v='yc'/><x v=' - F'/><s v='L'/><x v='S'/><s v='xx'/><x v=')'/></c><f v='0'><n><x v='" & GREEK_Lamda & "'/><x v=' - " & GREEK_Lamda & "'/><s v='p'/></n><d><x v='" & GREEK_Lamda & "'/><s v='r'/><x v='- " & GREEK_Lamda & "'/><s v='p'/></d></f><c><x v='= " & Math.Round(Mn3, 2) & "k-in, Eq. F4-12'/></c></row>")
                        If Mn3 < My_Mn Then
                            MyEQ = "LRFD 13th: EQ. F4-12"
                        End If
                        My_Mn = Math.Min(My_Mn, Mn3)
                        ele_name = "Mnx= minimum from Mn and Mn3 = " & Math.Round(My_Mn, 2) & "k-in"
                        MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                    ElseIf flangeslender = 2 Then
                        ele_name = "Compression flange local for slender flange, examine Eq. F4-13"
                        MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                        ' Here kc is held between 0.35 and 0.76, using T/tw as the web ratio.
                        kc = 4.0 / Math.Sqrt(MyS.T / MyS.tw)
                        ele_name = "Kc = 4/ (T/tw)^0.5= " & Math.Round(kc, 3) & ", but must be greater than 0.35 and smaller than 0.76"
                        MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                        kc = Math.Max(0.35, kc)
                        kc = Math.Min(kc, 0.76)
                        ele_name = "Kc = " & Math.Round(kc, 3)
                        MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                        ' For example, E = 29000 ksi, Sxx = 18 in^3, kc = 0.4 and a flange ratio
                        ' of 30 give 208.8 k-in.
                        Mn3 = CONSTANT_0_9 * MyS.E * MyS.Sxx * kc / bf_2tf ^ CONSTANT_2

                        ele_name = "Mn3= 0.9 E Sxx Kc/" & GREEK_Lamda & "^2= " & Math.Round(Mn3, 2) & "k-in, Eq. F4-13"
                        MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                        If Mn3 < My_Mn Then
                            MyEQ = "LRFD 13th: EQ. F4-13"
                        End If
                        My_Mn = Math.Min(My_Mn, Mn3)
                        ele_name = "Mnx= minimum from Mn and Mn3 = " & Math.Round(My_Mn, 2) & "k-in"
                        MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")
                    Else
                        ele_name = "Compression flange local buckling does not apply for compact flanges."
                        MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")
                    End If
                End If
#End Region

#Region "Section F5: slender web"
                ' This region is reached only when h_tw > lamda_rw. That makes the bracket in rpg
                ' positive, so rpg stays below 1 and reduces every F5 moment.
                If Webflage >= 2 And flangeslender >= 0 Then
                    ele_name = "Section has slender web sections, examine loading according to Section F5"
                    MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                    ele_name = "Examine compression flange yielding first."
                    MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                    ' The web area is again approximated as T x tw. ALPHA_W is capped at 10 before
                    ' rpg uses it.
                    ALPHA_W = MyS.T * MyS.tw / (CONSTANT_0_5 * (MyS.A - MyS.T * MyS.tw))
                    bL = MyS.bf / Math.Sqrt(CONSTANT_12_00 * (CONSTANT_1 + ALPHA_W / 6.0))
                    ele_name = GREEK_ALPHA & "w= T x tw /(0.5(A - T x tw))= " & Math.Round(ALPHA_W, 3) & " approximated."
                    MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                    ALPHA_W = Math.Min(ALPHA_W, 10.0)
                    ele_name = GREEK_ALPHA & "w must be smaller than 10, " & GREEK_ALPHA & "w= " & Math.Round(ALPHA_W, 3)
                    MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                    ele_name = "Rt= bf/[12 (1 + " & GREEK_ALPHA & "w/6)]^0.5 = " & Math.Round(bL, 3) & "in Eq. pg.16.1-52"
                    MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                    'Eq. F5-6
                    rpg = 1.0 - ALPHA_W / (1200.0 + 300.0 * ALPHA_W) * (MyS.T / MyS.tw - 5.7 * Math.Sqrt(MyS.E / MyS.Fy))
                    ' For example, aw = 1.25, T/tw = 150 and 5.7 (E/Fy)^0.5 = 137.3 give 1 - (1.25
                    ' / 1575) x 12.7 = 0.990.
                    ele_name = "rpg= 1 - " & GREEK_ALPHA & "W/(1200 + 300 " & GREEK_ALPHA & "W) (T/tw - 5.7 (E/Fy)^0.5)= " & Math.Round(rpg, 3) & ",Eq. F5-6"
                    MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                    ' Compression-flange yielding sets the starting value. The lateral-torsional
                    ' and flange checks below can only lower it.
                    My_Mn = rpg * MyS.Fy * MyS.Sxx
                    MyEQ = "LRFD 13th: F5-1"
                    ele_name = "Mn= rpg x Fy x Sxx = " & Math.Round(My_Mn, 2) & "k-in, Eq. F5-1"
                    MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                    ele_name = "Examine lateral torsional buckling."
                    MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                    ' Dividing by 12 inside this expression gives Lp directly in feet.
                    Lp = 1.1 * bL * Math.Sqrt(MyS.E / MyS.Fy) / CONSTANT_12_00
                    ele_name = "Lp= 1.1 Rt (E/Fy)^0.5= " & Math.Round(Lp, 3) & "ft, Eq. F4-7"
                    MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                    ' Lr and Mn2 are computed only when Lb > Lp. In that case one of the two inner
                    ' branches always matches, so Mn2 is set before the Math.Min below.
                    If MyB.Lb > Lp Then
                        ' For example, Rt = 2.10 in and Fy = 50 ksi give (29000 / 35)^0.5 = 28.79,
                        ' so Lr = 3.1416 x 2.10 x 28.79 = 189.9 in, or 15.8 ft.
                        Lr = Math.PI * bL * Math.Sqrt(MyS.E / (0.7 * MyS.Fy)) / CONSTANT_12_00
                        ele_name = "Lr= " & GREEK_PI & " Rt [E/(0.7 Fy)]^0.5] = " & Math.Round(Lr, 3) & "ft"
                        MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                        If MyB.Lb > Lp And MyB.Lb <= Lr Then
                            ele_name = "Lb between Lp and Lr, Eq. F5-3 applies."
                            MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                            ' Fcr falls linearly from Fy at Lp to 0.7 Fy at Lr, then is scaled by
                            ' Cb and capped at Fy. For example, with Lb midway between Lp and Lr
                            ' and Cb = 1, Fcr = 50 - 7.5 = 42.5 ksi.
                            Fcr = MyB.Cb * (MyS.Fy - 0.3 * MyS.Fy * (MyB.Lb - Lp) / (Lr - Lp))
                            ele_name = "Fcr= Cb (Fy - 0.3Fy (Lb-Lp)/(Lr-Lp))= " & Math.Round(Fcr, 2) & "ksi, Eq. F5-3"
                            MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                            Fcr = Math.Min(Fcr, MyS.Fy)
                            ele_name = "Fcr must be smaller than Fy, Fcr= " & Math.Round(Fcr, 2) & "ksi"
                            MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                            Mn2 = rpg * Fcr * MyS.Sxx
                            ele_name = "Mn2= rpg Fcr Sxx = " & Math.Round(Mn2, 2) & "k-in, Eq. F5-2"
                            MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                            If Mn2 < My_Mn Then
                                MyEQ = "LRFD 13th: F5-2, F5-3"
                            End If

                        ElseIf MyB.Lb > Lr Then
                            ele_name = "Lb is greater than Lr Eq. F5-4 applies."
                            MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                            ' This is the elastic buckling stress, with Lb in feet turned to
                            ' inches. It is capped at Fy on the next lines.
                            Fcr = MyB.Cb * CONSTANT_9_869604401089358 * MyS.E / (MyB.Lb * CONSTANT_12_00 / bL) ^ CONSTANT_2
                            ele_name = "Fcr= Cb " & GREEK_PI & "^2 E/(Lb/Rt)^2 = " & Math.Round(Fcr, 2) & "k-in, Eq. F5-4"
                            MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                            Fcr = Math.Min(Fcr, MyS.Fy)
                            ele_name = "Fcr must be smaller than Fy, Fcr= " & Math.Round(Fcr, 2) & "ksi"
                            MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                            Mn2 = rpg * Fcr * MyS.Sxx
                            ele_name = "Mn2= rpg Fcr Sxx = " & Math.Round(Mn2, 2) & "k-in, Eq. F5-2"
                            MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                            If Mn2 < My_Mn Then
                                MyEQ = "LRFD 13th: F5-2, F5-4"
                            End If
                        End If

                        My_Mn = Math.Min(Mn2, My_Mn)
                        ele_name = "Mnx set as smaller of Mn and Mn2, Mnx= " & Math.Round(My_Mn, 2) & "k-in"
                        MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")
                    Else
                        ele_name = "Lateral torsional buckling does not apply for Lb<Lp"
                        MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")
                    End If

                    ' Flange checks run only for non-compact or slender flanges. The lines that
                    ' follow recompute ALPHA_W, Rt and rpg with the same formulas as above.
                    If flangeslender > 0 Then
                        ele_name = GREEK_ALPHA & "Examine compression flange yielding for non-compact or slender flanges."
                        MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                        ALPHA_W = MyS.T * MyS.tw / (CONSTANT_0_5 * (MyS.A - MyS.T * MyS.tw))
                        bL = MyS.bf / Math.Sqrt(CONSTANT_12_00 * (CONSTANT_1 + ALPHA_W / 6.0))
                        ALPHA_W = Math.Min(ALPHA_W, 10.0)
                        rpg = 1.0 - ALPHA_W / (1200.0 + 300.0 * ALPHA_W) * (MyS.T / MyS.tw - 5.7 * Math.Sqrt(MyS.E / MyS.Fy))

                        kc = 4.0 / Math.Sqrt(MyS.T / MyS.tw)
                        ele_name = "Kc= 4/(T/tw)^0.5= " & Math.Round(kc, 3)
                        MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                        kc = Math.Max(kc, 0.35)
                        kc = Math.Min(kc, 0.76)
                        ele_name = "Kc must be between 0.35 and 0.76, Kc= " & Math.Round(kc, 3)
                        MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                        Select Case flangeslender
                            Case 1
                                ' Fcr falls from Fy at lamda_p to 0.7 Fy at lamda_r. For example,
                                ' a flange ratio of 12 with lamda_p = 9.15 and lamda_r = 24.08
                                ' gives 50 - 15 x 0.191 = 47.1 ksi.
                                Fcr = MyS.Fy - 0.3 * MyS.Fy * (bf_2tf - lamda_p) / (lamda_r - lamda_p)
                                ele_name = "Fcr= Fy - 0.3 Fy(" & GREEK_Lamda & "f - " & GREEK_Lamda & "p)/(" & GREEK_Lamda & "r - " & GREEK_Lamda & "p)=" & Math.Round(Fcr, 2) & "ksi, Eq. F5-8"
                                MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")
                                Mn3 = rpg * Fcr * MyS.Sxx
                                ele_name = "Mn3= rpg x Fcr x Sxx= " & Math.Round(Mn3, 2) & "k-in, Eq. F5-8"
                                MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                                If Mn3 < My_Mn Then
                                    MyEQ = "LRFD 13th: F5-7, F5-8"
                                End If
                            Case 2
                                ' This uses the half-width ratio 0.5 bf/tf directly. For example,
                                ' bf = 12 in, tf = 0.4 in and kc = 0.4 give 0.9 x 29000 x 0.4 /
                                ' 225 = 46.4 ksi.
                                Fcr = CONSTANT_0_9 * MyS.E * kc / (CONSTANT_0_5 * MyS.bf / MyS.tf) ^ CONSTANT_2
                                ele_name = "Fcr= 0.9 E Kc/(0.5 bf/tf)^2 =" & Math.Round(Fcr, 2) & "ksi, Eq. F5-9"
                                MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")
                                Mn3 = rpg * Fcr * MyS.Sxx
                                ele_name = "Mn3= rpg x Fcr x Sxx= " & Math.Round(Mn3, 2) & "k-in, Eq. F5-8"
                                MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                                If Mn3 < My_Mn Then
                                    MyEQ = "LRFD 13th: F5-7, F5-9"
                                End If
                        End Select

                        ' The result is the smallest of flange yielding, lateral-torsional
                        ' buckling and flange local buckling.
                        My_Mn = Math.Min(My_Mn, Mn3)
                        ele_name = "Mnx set as smaller of Mn and Mn3, Mnx= " & Math.Round(My_Mn, 2) & "k-in"
                        MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")
                    End If
                End If
#End Region
            End If

#Region "Section F8: steel pipe"
            ' The pipe limits use D/tP and E/Fy without a square root. For example, E/Fy = 580
            ' gives lamda_p = 40.6, lamda_r = 179.8 and a maximum of 261.
            If MyS.Type = 1 Then
                ele_name = "Examine steel pipe section, according to Section F8"
                MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                Dim lamda_pipe As Double = MyS.D / MyS.tP
                lamda_p = 0.07 * MyS.E / MyS.Fy
                lamda_r = 0.31 * MyS.E / MyS.Fy
                lamda_max = 0.45 * MyS.E / MyS.Fy

                ele_name = GREEK_Lamda & "= D/tp= " & Math.Round(lamda_pipe, 3)
                MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")
                ele_name = GREEK_Lamda & "p= 0.07 E/Fy= " & Math.Round(lamda_p, 3)
                MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")
                ele_name = GREEK_Lamda & "r= 0.31 E/Fy= " & Math.Round(lamda_r, 3)
                MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")
                ele_name = "Max. permitted " & GREEK_Lamda & "r= 0.45 E/Fy= " & Math.Round(lamda_max, 3)
                MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")

                ' A ratio above the maximum makes the method return zero strength. The GoTo skips
                ' the HSS block and goes straight to the final row.
                If lamda_pipe > lamda_max Then
                    My_Mn = 0.0
                    MyEQ = "LRFD 13th: Pipe Section Lamda>limit Lamda Pg. 16.1-56"
                    ele_name = GREEK_Lamda & " is greater than permissible limit 0.45 E/Fy= " & Math.Round(lamda_max, 3) & "moment strength set to zero."
                    MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")
                    GoTo 10
                End If

                If lamda_pipe <= lamda_p Then
                    My_Mn = MyS.Fy * MyS.Zxx
                    MyEQ = "LRFD 13th: Mnx Lamda < LamdaP Eq 8.1 pg 16.1-56"
                    ele_name = GREEK_Lamda & " smaller than " & GREEK_Lamda & "p, Eq. F8-1 applies pg. 16.1-56"
                    MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")
                    MyCalc.Add("<row><c><x v='M'/><s v='n.xx'/><x v='= F'/><s v='y'/><x v='Z'/><s v='xx'/></c><c><x v='= " & Math.Round(My_Mn, 2) & "k-in, Eq. F8.1 pg. 16.1-56'/></c></row>")
                ElseIf lamda_pipe > lamda_p And lamda_pipe <= lamda_r Then
                    ' For example, D/tP = 50 with E = 29000 ksi and Fy = 50 ksi gives 0.021 x
                    ' 29000 / 50 + 50 = 62.2 ksi, which is multiplied by Sxx.
                    My_Mn = (0.021 * MyS.E / (MyS.D / MyS.tP) + MyS.Fy) * MyS.Sxx
                    MyEQ = "LRFD 13th: Mnx LamdaP < Lamda < LamdaR Eq F8-2 pg 16.1-56"
                    ele_name = GREEK_Lamda & " smaller than " & GREEK_Lamda & "r, but greater than " & GREEK_Lamda & "p, Eq. F8.2 applies pg. 16.1-56"
                    MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")
                    MyCalc.Add("<row><c><x v='M'/><s v='n.xx'/><x v='= ('/></c><f v='0'><n><x v='0.021 E'/></n><d><x v='D/t'/><s v='p'/></d></f><c><x v='+ F'/><s v='y'/><x v=') S'/><s v='xx'/><x v='= " & Math.Round(My_Mn, 3) & "k-in, Eq. F8-2'/></c></row>")
                ElseIf lamda_pipe > lamda_r And lamda_pipe <= lamda_max Then
                    ' For example, D/tP = 200 gives 0.33 x 29000 / 200 = 47.9 ksi, which is
                    ' multiplied by Sxx.
                    My_Mn = 0.33 * MyS.E * MyS.Sxx / (MyS.D / MyS.tP)
                    MyEQ = "LRFD 13th: Mnx Lamda > LamdaR Eq F8-3, F8-4 pg 16.1-56"
                    ele_name = GREEK_Lamda & " greater than " & GREEK_Lamda & "r, Eq. F8-4 applies pg. 16.1-56"
                    MyCalc.Add("<row><c><x v='" & ele_name & "'/></c></row>")
                    MyEQ = "LRFD 13th: Mnx, " & GREEK_Lamda & "greater than Limit maximum " & GREEK_Lamda & " Eq F8-3, F8-4 pg 16.1-56"
                    MyCalc.Add("<row><c><x v='M'/><s v='n.xx'/><x v='= 0.33'/></c><f v='0'><n><x v='E S'/><s v='xx'/></n><d><x v='D/t'/><s v='p'/></d></f><c><x v='= " & Math.Round(My_Mn, 3) & "k-in, Eq. F8-4'/></c></row>")
                End If
            End If
#End Region

#Region "Section F7: HSS"
            ' The HSS block adds no report rows of its own, so only the final strength row shows
            ' its result. It starts from Fy Zxx and lowers the value through flange and then web
            ' local buckling.
            If MyS.Type = 2 Then
                My_Mn = MyS.Fy * MyS.Zxx
                Mp = My_Mn
                MyEQ = "LRFD 13th: EQ. F7-1"

                'Flange local buckling
                Dim b_flat As Double = MyS.bf - CONSTANT_2 * MyS.tw
                ' The flat flange width is bf minus two wall thicknesses, taken as tw. For Fy = 50
                ' ksi the limits are 26.97 and 33.71.
                lamda_p = 1.12 * Math.Sqrt(MyS.E / MyS.Fy)
                lamda_r = 1.4 * Math.Sqrt(MyS.E / MyS.Fy)
                b_tf = b_flat / MyS.tf

                If b_tf <= lamda_p Then
                    flangeslender = 0
                ElseIf b_tf > lamda_p And b_tf <= lamda_r Then
                    flangeslender = 1
                ElseIf b_tf > lamda_r Then
                    flangeslender = 2
                End If

                Select Case flangeslender
                    Case 0
                    Case 1
                        ' The multiplier is about 0 at b_tf = lamda_p, because 3.57 x 1.12 ≈ 4.
                        ' For example, b_tf = 30 gives 3.57 x 30 / 24.08 - 4 = 0.447, so Mn2 = Mp
                        ' - 0.447 (Mp - Fy Sxx).
                        Mn2 = Mp - (Mp - MyS.Fy * MyS.Sxx) * (3.57 * b_tf * Math.Sqrt(MyS.Fy / MyS.E) - 4.0)
                        Mn2 = Math.Min(Mp, Mn2)
                        If Mn2 < My_Mn Then
                            MyEQ = "LRFD 13th: EQ. F7-2"
                        End If
                        My_Mn = Math.Min(Mn2, My_Mn)
                    Case 2
                        Dim Se As Double 'effective section modulus
                        ' be is the effective flat width, limited to b_flat. For example, tf = 0.5
                        ' in, b_tf = 40 and (E/Fy)^0.5 = 24.08 give 23.12 x (1 - 0.229) = 17.8 in.
                        Dim be As Double = 1.92 * MyS.tf * Math.Sqrt(MyS.E / MyS.Fy) * (1.0 - 0.38 / b_tf * Math.Sqrt(MyS.E / MyS.Fy))
                        be = Math.Min(be, b_flat)
                        ' I_removed is the inertia of two strips, each b_flat - be wide and tf thick,
                        ' centred 0.5(D - tf) from the axis. Se divides the reduced Ixx by half
                        ' the depth, and the result is capped at Myx.
                        Dim I_removed As Double = CONSTANT_2 * ((b_flat - be) * MyS.tf ^ 3 / CONSTANT_12_00 + (b_flat - be) * MyS.tf * (CONSTANT_0_5 * MyS.D - CONSTANT_0_5 * MyS.tf) ^ 2)
                        Se = (MyS.Ixx - I_removed) / (CONSTANT_0_5 * MyS.D)
                        Mn2 = MyS.Fy * Se
                        Mn2 = Math.Min(Mn2, Myx)
                        If Mn2 < My_Mn Then
                            MyEQ = "LRFD 13th: EQ. F7-3, F7-4"
                        End If
                        My_Mn = Math.Min(Mn2, My_Mn)
                End Select

                'Web local buckling
                Dim h_flat As Double = MyS.D - CONSTANT_2 * MyS.tf
                ' The flat web height is D minus two flange thicknesses. For Fy = 50 ksi, lamda_pw
                ' = 58.3 and lamda_rw = 137.3.
                h_tw = h_flat / MyS.tw
                lamda_pw = 2.42 * Math.Sqrt(MyS.E / MyS.Fy)
                lamda_rw = 5.7 * Math.Sqrt(MyS.E / MyS.Fy)

                If h_tw <= lamda_pw Then
                    Webflage = 0
                ElseIf h_tw > lamda_pw And h_tw <= lamda_rw Then
                    Webflage = 1
                ElseIf h_tw > lamda_rw Then
                    Webflage = 2
                End If

                Select Case Webflage
                    Case 0
                    Case 1
                        ' Because 0.305 x 2.42 ≈ 0.738 and 0.305 x 5.7 - 0.738 ≈ 1.0, Mn3 runs
                        ' linearly from Mp at lamda_pw to Myx at lamda_rw.
                        Mn3 = Mp - (Mp - Myx) * (0.305 * h_tw * Math.Sqrt(MyS.Fy / MyS.E) - 0.738)
                        Mn3 = Math.Min(Mn3, Mp)
                        If Mn3 < My_Mn Then
                            MyEQ = "LRFD 13th: F7-5 web local buckling"
                            My_Mn = Mn3
                        End If
                    Case 2
                        ' A slender HSS web sets the strength to zero, replacing any flange
                        ' result.
                        My_Mn = 0.0
                        MyEQ = "LRFD 13th: HSS slender web, zero moment capacity"
                End Select
            End If
#End Region

10:
            ' For example, RbX = 0.9 and My_Mn = 900 k-in give 0.9 x 900 / 12 = 67.5 k-ft.
            MyCalc.Add("<row><c><x v='" & GREEK_PHI & "M'/><s v='n.x'/><x v='= " & MyC.RbX & " x " & Math.Round(My_Mn, 2) & "k-in/12 in/ft'/></c><c><x v='= " & Math.Round(MyC.RbX * My_Mn / 12.0, 2) & "k-ft'/></c></row>")
            ' The returned value applies the same factor and the same inch-to-foot division as the
            ' report row above, so the two always agree.
            Return MyC.RbX * My_Mn / 12.0 'in terms of ft-kip
        End Function
#End Region

    End Class
End Module
End Namespace
