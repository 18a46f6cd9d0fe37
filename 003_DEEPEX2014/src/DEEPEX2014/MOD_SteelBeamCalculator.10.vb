' Computes the design flexural strength about the x-x axis of a steel beam section using the AISC
' 360-10 chapter F equations. It returns the strength in k-ft and writes each step as a markup row
' into MyCalc. I-shaped, channel and custom sections are first classified by flange and web
' slenderness into the flags fl and il (0 compact, 1 non-compact, 2 slender), which choose among
' the F2, F3, F4 and F5 blocks; round pipe and HSS sections take their own blocks keyed on
' MyS.Type. Each block starts from a yielding strength in Mn and lowers it with Math.Min as
' further limit states are checked, updating MyEQ to name the equation that governs. Every path
' meets at ExitCalc, where Mn is scaled by MyC.RbX and divided by 12.
Option Strict Off
Option Explicit On
Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator

    Partial Public Class SteelBeamCalculator
        ''' <summary>
        ''' MyEQ and MyCalc act as outputs: MyEQ receives a label for the governing equation, and
        ''' MyCalc gains one row per step. Each row is a &lt;row&gt; of &lt;c&gt; cells holding
        ''' &lt;x&gt; text runs, &lt;s&gt; and &lt;e&gt; runs that carry subscripts and exponents,
        ''' and &lt;f&gt; fractions split into &lt;n&gt; and &lt;d&gt; parts. MyB.Lb, Lp and Lr are
        ''' in feet, section properties in inches and stresses in ksi, so moments stay in k-in until
        ''' the final division by 12. A MyS.Type that matches none of the handled shapes leaves Mn
        ''' at its default of zero, and so does the result.
        ''' </summary>
        Public Function MuX_AISC_360_10(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, ByRef MyC As Steel_Code, ByRef MyEQ As String, ByRef MyCalc As List(Of String)) As Double
            Dim Lamdaf As Double
            Dim AwLimit As Double = 10
            Dim G As Double = 11200
            Dim Phi As Double = 0.9
            Dim LamdaP As Double
            Dim LamdaR As Double
            Dim LamdaPw As Double
            Dim LamdaRw As Double
            Dim Mp As Double
            Dim Lr As Double
            Dim Lp As Double
            Dim Co As Double
            Dim rts As Double
            Dim Mn As Double
            Dim Fcr As Double
            Dim F_L As Double
            Dim LamdaS As Double
            Dim kc As Double
            Dim Mn2 As Double
            Dim Mn3 As Double
            Dim Rpc As Double
            Dim Ro As Double
            Dim Lamdaw As Double
            Dim Lamdawc As Double
            Dim Rpg As Double
            Dim Rt As Double
            Dim J1 As Double
            Dim il As Integer
            Dim fl As Integer
            Dim StrTemp As String
            Dim Lamdaweb As Double
            Dim My1 As Double
            ' fl classifies the compression flange and il the web: 0 compact, 1 non-compact, 2
            ' slender. Both start at 0 and are raised only by the classification tests below.
            fl = 0
            il = 0
            'Flexural Capacity
            'Sect. F 2&3-Shapes not subject to tensional or compressional flange local instability
            'Plastic moment capacity in the x-x
            Mp = MyS.Zxx * MyS.Fy
            'Yield moment capacity in the x-x
            My1 = MyS.Sxx * MyS.Fy
            ' Mp (plastic, Zxx Fy) and My1 (first yield, Sxx Fy) are computed for every section
            ' type. The F2 to F5 blocks cap or interpolate against them, and the pipe and HSS
            ' blocks reuse them as caps.
            StrTemp = "Plastic moment capacity in X-X Mp.x= Zxx x Fy= " & Math.Round(Mp, 2) & "k-in"
            MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
            StrTemp = "Yield moment capacity in X-X My.x= Sxx x Fy= " & Math.Round(My1, 2) & "k-in"
            MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
            ' Uses Or rather than OrElse, so all three tests run. A custom section of any Type
            ' enters this block and is handled with the I-shape and channel equations.
            If MyS.Type = SteelBeamType.I Or
                    MyS.Type = SteelBeamType.Channel Or
                    MyS.IsCustom = True Then 'it is a channel or I beam section
                Dim KL As Double
                'Compression Flange slenderness ratio
                'Table B4.1
                KL = 0.5
                If MyS.Type = SteelBeamType.Channel Then
                    KL = 1
                End If
                Lamdaf = KL * MyS.bf / MyS.tf
                'Limiting Slenderness Ratio Lamda P
                LamdaP = 0.38 * (MyS.E / MyS.Fy) ^ 0.5
                'Limiting Slenderness Ratio Lamda R
                LamdaR = 1 * (MyS.E / MyS.Fy) ^ 0.5
                'Flange classification
                StrTemp = GREEK_Lamda & "f= " & Math.Round(KL, 3) & "bf/tf= " & Math.Round(Lamdaf, 2)
                MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                StrTemp = GREEK_Lamda & "p= 0.38(E/Fy)^0.5= " & Math.Round(LamdaP, 2)
                MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                StrTemp = GREEK_Lamda & "r= 1.0(E/Fy)^0.5= " & Math.Round(LamdaR, 2)
                MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                ' With E = 29000 and Fy = 50, (E/Fy)^0.5 is about 24.08, so LamdaP is about 9.15
                ' and LamdaR about 24.08. A ratio exactly at LamdaP counts as compact and one
                ' exactly at LamdaR as non-compact, because the strict and non-strict comparisons
                ' split the boundaries that way.
                If (Lamdaf > LamdaP And Lamdaf <= LamdaR) = True Then
                    fl = 1
                    StrTemp = "Flange is non-compact, " & GREEK_Lamda & "f, between " & GREEK_Lamda & "p and " & GREEK_Lamda & "r"
                ElseIf Lamdaf > LamdaR Then 'Slender Flange
                    fl = 2
                    StrTemp = "Flange is slender, " & GREEK_Lamda & "f, greater than " & GREEK_Lamda & "r"
                Else
                    StrTemp = "Flange is compact, " & GREEK_Lamda & "f, smaller equal than " & GREEK_Lamda & "p"
                End If
                MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                'Web Classification
                Lamdaweb = MyS.T / MyS.tw
                'Limiting Slenderness Ratio Lamda P
                LamdaPw = 3.76 * (MyS.E / MyS.Fy) ^ 0.5
                'Limiting Slenderness Ratio Lamda R
                LamdaRw = 5.7 * (MyS.E / MyS.Fy) ^ 0.5
                ' The web ratio uses MyS.T as the web depth over tw. For E = 29000 and Fy = 50 the
                ' limits are about 90.6 and 137.3, so T/tw = 100 gives il = 1 and leads to the F4
                ' block below.
                If (Lamdaweb > LamdaPw And Lamdaweb <= LamdaRw) = True Then
                    il = 1
                    StrTemp = "Web is non-compact."
                ElseIf Lamdaweb > LamdaRw Then
                    il = 2
                    StrTemp = "Web is slender."
                Else
                    StrTemp = "Web is compact."
                End If
                MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                ' ho is the distance between flange centroids, taken as the full depth less one
                ' flange thickness, which assumes both flanges share the same tf. It feeds the Lr,
                ' Fcr and c expressions of F2 and F4.
                Dim ho As Double
                ho = (MyS.D - MyS.tf)
                ' fl is never negative, so this test selects every section with a compact web,
                ' whatever its flange class. For a non-compact or slender flange the F3 block runs
                ' after this one and can only lower Mn.
                If il = 0 And fl >= 0 Then 'Doubly symmetric compact I beam sections and channels
                    'Sect F 2 Doubly  symmetric compact I beam sections and channels
                    'Lr
                    StrTemp = "Section F2 applies: Doubly symmetric compact I-Shaped members and channels with compact webs."
                    MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                    StrTemp = "Examine lateral torsional buckling."
                    MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                    ' Lp is found in inches from ry and then divided by 12 so it can be compared
                    ' with MyB.Lb in feet. Example: ry = 2 in with E/Fy = 580 gives 1.76 x 2 x
                    ' 24.08 = 84.8 in, or about 7.07 ft.
                    Lp = 1.76 * MyS.rY * (MyS.E / MyS.Fy) ^ 0.5
                    Lp = Lp / 12
                    MyCalc.Add("<row><c><x v='L'/><s v='p'/><x v='= 1.76 r'/><s v='y'/></c><f v='1'><n><x v='E'/><s v='steel'/></n><d><x v='F'/><s v='y'/></d></f><c><x v=' = " & Math.Round(Lp, 2) & "ft'/></c></row>")
                    ' With Lb within Lp, lateral torsional buckling cannot govern, so Mn is Mp. A
                    ' compact flange ends the calculation here. Otherwise the F2 steps below still
                    ' run and write their rows; when Lr exceeds Lp, neither Lb branch matches, so
                    ' Mn stays Mp and the F3 block decides whether flange buckling reduces it.
                    If MyB.Lb <= Lp Then
                        Mn = Mp
                        MyEQ = "AISC 360-10: F2-1"
                        StrTemp = "Lb is smaller than Lp, lateral torsional buckling is not applicable."
                        MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                        StrTemp = "Mnx= Mpx= " & Math.Round(Mn, 2) & "k-in"
                        MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                        If fl = 0 Then GoTo ExitCalc
                    End If
                    ' rts is computed as the square root of (Iyy Cw)^0.5 / Sxx, so the first row
                    ' prints rts squared and the next row prints rts itself. rts is in inches,
                    ' which is why Lb is multiplied by 12 wherever it is divided by rts.
                    rts = ((MyS.Iyy * MyS.Cw) ^ 0.5 / MyS.Sxx) ^ 0.5
                    StrTemp = "rts= (Iyy x Cw)^0.25/Sxx^0.5=" & Math.Round(rts, 3) & ", Eq. F2-7"
                    MyCalc.Add("<row><c><x v='r'/><s v='ts'/><e v='2'/><x v='='/></c><f v='2'><n><x v='(I'/><s v='yy'/><x v=' C'/><s v='w'/><x v=')'/></n><d><x v='S'/><s v='xx'/></d></f><c><x v=' = " & Math.Round(rts ^ 2, 2) & ", Eq. F2-7'/></c></row>")
                    MyCalc.Add("<row><c><x v='r'/><s v='ts'/><x v='= " & Math.Round(rts, 2) & "'/></c></row>") 'F2-7
                    Co = 1
                    If MyS.Type = SteelBeamType.Channel Then
                        Co = ho * 0.5 * (MyS.Iyy / MyS.Cw) ^ 0.5
                        StrTemp = "Co= 0.5 Ho (Iyy/Cw)^0.5, Eq. F2-8B"
                        MyCalc.Add("<row><c><x v='c'/><x v='= 0.5 h'/><s v='o'/></c><f v='1'><n><x v='I'/><s v='xx'/></n><d><x v='C'/><s v='w'/></d></f><c><x v=' = " & Math.Round(Co, 2) & ", Eq. F2-8b'/></c></row>")
                    Else
                        StrTemp = "c= 1, Eq. F2-8A"
                        MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                    End If
                    ' Lr is built in three steps. J1 first holds 1 + 6.76 (0.7 Fy Sxx ho / (E J
                    ' c))^2 and is then replaced by (1 + J1^0.5)^0.5. Lr multiplies that by 1.95
                    ' rts (E/0.7Fy) (J c/(Sxx ho))^0.5 before inches are converted to feet. The
                    ' two J1 lines must stay in this order because the second reads the first.
                    J1 = 1 + 6.76 * (0.7 * MyS.Fy * MyS.Sxx * ho / (MyS.E * MyS.J * Co)) ^ 2
                    J1 = (1 + J1 ^ 0.5) ^ 0.5
                    Lr = 1.95 * rts * (MyS.E / (0.7 * MyS.Fy)) * ((MyS.J * Co) / (MyS.Sxx * ho)) ^ 0.5 * J1
                    Lr = Lr / 12
                    MyCalc.Add("<row><c><x v='L'/><s v='r'/><x v='= 1.95 r'/><s v='ts'/></c><f v='0'><n><x v='E'/><s v='steel'/></n><d><x v='0.7 F'/><s v='y'/></d></f><f v='1'><n><x v='        J c'/></n><d><x v='S'/><s v='xx'/><x v='h'/><s v='o'/></d></f><c><x v='[1+(1+6.76('/></c><f v='0'><n><x v='0.7 F'/><s v='y'/><x v='S'/><s v='xx'/><x v='h'/><s v='o'/></n><d><x v='E'/><s v='steel'/><x v='J c'/></d></f><c><x v=')'/><e v='2'/></c><c><x v=')'/><e v='0.5'/></c><c><x v=']'/><e v='0.5'/></c><c><x v=' = " & Math.Round(Lr, 2) & "ft, Eq. F2-6'/></c></row>")
                    ' Between Lp and Lr the strength falls linearly from Mp at Lp to 0.7 Fy Sxx at
                    ' Lr and is then scaled by Cb. Example: Mp = 1000, 0.7 Fy Sxx = 600, Lp = 5
                    ' ft, Lr = 15 ft, Lb = 10 ft and Cb = 1 give 1000 - 400 x 0.5 = 800 k-in.
                    If MyB.Lb > Lp And MyB.Lb <= Lr Then
                        StrTemp = "Lb is greater than Lp and smaller than Lr, Eq. F2-1 applies."
                        MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                        'Eq F2-2
                        Mn = MyB.Cb * (Mp - (Mp - 0.7 * MyS.Fy * MyS.Sxx) * ((MyB.Lb - Lp) / (Lr - Lp)))
                        MyCalc.Add("<row><c><x v='M'/><s v='n'/><x v='= Cb [M'/><s v='p'/><x v=' - (M'/><s v='p'/><x v=' - 0.7 F'/><s v='y'/><x v='S'/><s v='xx'/><x v=')'/></c><f v='0'><n><x v='L'/><s v='b'/><x v=' - L'/><s v='p'/></n><d><x v='L'/><s v='r'/><x v='- L'/><s v='p'/></d></f><c><x v=']= " & Math.Round(Mn, 2) & "k-in, Eq. F2-2'/></c></row>")
                        MyEQ = "AISC 360-10: F2-2,  Lp<Lb<=Lr"
                    ElseIf MyB.Lb > Lr Then
                        ' Beyond Lr the elastic critical stress uses Lb x 12 / rts as the
                        ' slenderness, inches over inches, and Mn becomes Fcr Sxx. Because Cb
                        ' multiplies Fcr, a large Cb can lift this above Mp, which the later cap
                        ' removes.
                        StrTemp = "Lb is greater than Lr, Eq. F2-4 applies."
                        MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                        Fcr = MyB.Cb * (System.Math.PI ^ 2 * MyS.E / (MyB.Lb * 12 / rts) ^ 2) * (1 + 0.078 * (MyS.J * Co / (MyS.Sxx * ho)) * ((MyB.Lb * 12 / rts) ^ 2)) ^ 0.5
                        MyCalc.Add("<row><c><x v='F'/><s v='cr'/><x v='='/></c><f v='0'><n><x v='C'/><s v='b'/><x v='" & GREEK_PI & "'/><e v='2'/><x v='E'/></n><d><x v='(L'/><s v='b'/><x v='/r'/><s v='ts'/><x v=')'/><e v='2'/></d></f><c><x v='[1 + 0.078'/></c><f v='0'><n><x v='J c'/></n><d><x v='S'/><s v='xx'/><x v='h'/><s v='o'/></d></f><c><x v='('/></c><f v='0'><n><x v='L'/><s v='b'/></n><d><x v='r'/><s v='ts'/></d></f><c><x v=')'/><e v='2'/></c><c><x v=']'/><e v='0.5'/></c><c><x v=' = " & Math.Round(Fcr, 2) & "ksi, Eq. F2-4'/></c></row>")
                        'Eq F2.3
                        Mn = Fcr * MyS.Sxx
                        MyCalc.Add("<row><c><x v='M'/><s v='n'/><x v='= F'/><s v='cr'/><x v='S'/><s v='xx'/></c><c><x v='= " & Math.Round(Mn, 2) & "k-in, Eq. F2-3'/></c></row>")
                        MyEQ = "AISC 36-10: F2-4, Lb>Lr"
                    End If
                    ' The cap keeps Cb from raising the strength above Mp in either branch. When
                    ' Lb is within Lp, it leaves Mn equal to Mp.
                    Mn = Math.Min(Mn, Mp)
                    MyCalc.Add("<row><c><x v='However M'/><s v='nx'/><x v=' must be  smaller than M'/><s v='p'/><x v=', thus '/><x v=' M'/><s v='nx'/></c><c><x v='= " & Math.Round(Mn, 2) & "k-in'/></c></row>")
                End If
                ' Runs after the F2 block for compact webs with non-compact or slender flanges. Mn
                ' here already holds the lateral torsional result from F2, so this block only
                ' takes the smaller of that and the flange local buckling strength Mn2.
                If il = 0 And fl >= 1 Then
                    'Sect F 3-Compression Flange Local Buckling
                    StrTemp = "Examine compression flange local buckling per section F3 for compact web and non-compact or slender flanges."
                    MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                    ' Lamdaweb is reused to hold the flange ratio Lamdaf from here on; it is
                    ' interpolated against the flange limits LamdaP and LamdaR.
                    Lamdaweb = Lamdaf
                    StrTemp = GREEK_Lamda & "= bf/(2 tf)= " & Math.Round(Lamdaweb, 2)
                    MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                    'Fcr3
                    StrTemp = "<x v='" & GREEK_Lamda & "= '/></c><f v='0'><n><x v='b'/><s v='f'/></n><d><x v='2 t'/><s v='f'/></d></f><c><x v=' = " & Math.Round(Lamdaweb, 3) & "'/>"
                    MyCalc.Add("<row><c>" & StrTemp & "</c></row>")
                    ' Case 1 interpolates linearly from Mp at LamdaP to 0.7 Fy Sxx at LamdaR.
                    ' Example: Mp = 1000, 0.7 Fy Sxx = 600, LamdaP = 9.15, LamdaR = 24.08 and a
                    ' ratio of 16.6, about halfway, give Mn2 of roughly 800 k-in.
                    Select Case fl
                        Case 1 'Non-compact flange
                            'Eq. F3-1
                            Mn2 = (Mp - (Mp - 0.7 * MyS.Fy * MyS.Sxx) * ((Lamdaweb - LamdaP) / (LamdaR - LamdaP)))
                            StrTemp = "Non-compact flange, EQ. F3-1 applies."
                            MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                            StrTemp = "Mn2=  Mpx - (Mpx - 0.7 Fy Sxx)  (" & GREEK_Lamda & " - " & GREEK_Lamda & "p/(" & GREEK_Lamda & "r - " & GREEK_Lamda & "p)= " & Math.Round(Mn2, 2) & "k-in,  EQ. F3-1"
                            MyCalc.Add("<row><c><x v='M'/><s v='n2'/><x v='= [M'/><s v='p'/><x v=' - (M'/><s v='p'/><x v=' - 0.7 F'/><s v='y'/><x v='S'/><s v='xx'/><x v=')'/></c><f v='0'><n><x v='" & GREEK_Lamda & "'/><x v=' - " & GREEK_Lamda & "'/><s v='p'/></n><d><x v='" & GREEK_Lamda & "'/><s v='r'/><x v='- " & GREEK_Lamda & "'/><s v='p'/></d></f><c><x v=']= " & Math.Round(Mn2, 2) & "k-in, Eq. F3-1'/></c></row>")
                            MyEQ = "AISC 3601-10: F3-1"
                        Case 2 'Slender flange
                            StrTemp = "Flange is slender, EQ. F3-2 applies."
                            MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                            ' kc = 4 / (T/tw)^0.5 is clamped to the range 0.36 to 0.76 before use.
                            ' T/tw = 100 gives 0.4, which stays, while T/tw = 200 gives about
                            ' 0.283, which is raised to 0.36. The slender flange strength 0.9 E kc
                            ' Sxx / ratio^2 then falls with the square of the flange ratio.
                            kc = 4 / (MyS.T / MyS.tw) ^ 0.5
                            MyCalc.Add("<row><c><x v='k'/><s v='c'/><x v='= '/></c><f v='0'><n><x v='4'/></n><d><x v='(h'/><x v='t'/><s v='w'/><x v=')'/><e v='0.5'/></d></f><c><x v='= " & Math.Round(kc, 3) & ", but greater than 0.36 and smaller than 0.76'/></c></row>")
                            kc = Math.Max(kc, 0.36)
                            kc = Math.Min(kc, 0.76)
                            MyCalc.Add("<row><c><x v='k'/><s v='c'/></c><c><x v='= " & Math.Round(kc, 3) & "'/></c></row>")
                            Mn2 = 0.9 * MyS.E * kc * MyS.Sxx / (Lamdaweb ^ 2)
                            MyCalc.Add("<row><c><x v='M'/><s v='n2'/><x v='='/></c><f v='0'><n><x v='0.9 E '/><x v='k'/><s v='c'/><x v='S'/><s v='xx'/></n><d><x v='" & GREEK_Lamda & "'/><e v='2'/></d></f><c><x v='= " & Math.Round(Mn2, 2) & "k-in, Eq. F3-2'/></c></row>")
                            MyEQ = "AISC 360-10: F3-2"
                    End Select
                    ' The combined result closes the calculation by jumping to ExitCalc, so the F4
                    ' and F5 blocks and the pipe and HSS checks are skipped for this section.
                    Mn = Math.Min(Mn, Mn2)
                    MyCalc.Add("<row><c><x v='However M'/><s v='nx'/><x v=' must be  smaller than M'/><s v='p'/><x v=', thus '/><x v=' M'/><s v='nx'/></c><c><x v='= " & Math.Round(Mn, 2) & "k-in'/></c></row>")
                    MyEQ &= ", Lateral torsional also examined according to F2"
                    GoTo ExitCalc
                End If
                'Sect F 4-Other I-Shaped and Channels Members subject to flexure about their strong axis
                'Examine compression flange yielding
                If il = 1 And fl >= 0 Then 'known as rho comp
                    StrTemp = "Non-compact webs, examine compression flange yielding according to section F4"
                    MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                    If MyS.T / MyS.tw > LamdaPw Then 'web is non-compact
                        ' Rpc is interpolated from Mp/My1 at LamdaPw down to 1 at LamdaRw. It uses
                        ' Lamdaweb, which still holds T/tw here because only the F3 block reuses
                        ' that variable and F3 always exits. Example: Mp/My1 = 1.12 and a ratio
                        ' midway between the web limits give Rpc = 1.12 - 0.12 x 0.5 = 1.06. The
                        ' following Min keeps Rpc no larger than Mp/My1.
                        Rpc = Mp / My1 - (Mp / My1 - 1) * ((Lamdaweb - LamdaPw) / (LamdaRw - LamdaPw))  'F4-9B
                        'Limit
                        StrTemp = "Rpc = [Mp / Myc - (Mp / Myc - 1) * (" & GREEK_Lamda & "- " & GREEK_Lamda & "pw)/(" & GREEK_Lamda & "rw - " & GREEK_Lamda & "pw)]= " & Math.Round(Rpc, 3) & " Eq. F4-9b"
                        MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                        MyCalc.Add("<row><c><x v='R'/><s v='pc'/><x v='='/></c><f v='0'><n><x v='M'/><s v='p'/></n><d><x v='M'/><s v='yc'/></d></f><c><x v='-('/></c><f v='0'><n><x v='M'/><s v='p'/></n><d><x v='M'/><s v='yc'/></d></f><c><x v='-1)('/></c><f v='0'><n><x v='" & GREEK_Lamda & "'/><x v=' - " & GREEK_Lamda & "'/><s v='p'/></n><d><x v='" & GREEK_Lamda & "'/><s v='r'/><x v='- " & GREEK_Lamda & "'/><s v='p'/></d></f><c><x v=')= " & Math.Round(Rpc, 2) & " Eq. F4-9b'/></c></row>")

                        Rpc = Math.Min(Rpc, Mp / My1)
                        StrTemp = "Rpc must be smaller than Mp/Myc= " & Math.Round(Mp / My1, 3) & ", Rpc= " & Math.Round(Rpc, 3)
                        MyCalc.Add("<row><c><x v='R'/><s v='pc'/><x v=' must be smaller than '/></c><f v='0'><n><x v='M'/><s v='p'/></n><d><x v='M'/><s v='yc'/></d></f><c><x v=')= " & Math.Round(Rpc, 2) & " Eq. F4-9b'/></c></row>")
                        MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                    Else 'web is compact
                        Rpc = Mp / My1
                        StrTemp = "Rpc= Mp/My.x = " & Math.Round(Rpc, 3) & " EQ. F4-9a for hc/tw smaller than " & GREEK_Lamda & "pweb"
                        MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                        MyCalc.Add("<row><c><x v='R'/><s v='pc'/><x v='= '/></c><f v='0'><n><x v='M'/><s v='p'/></n><d><x v='M'/><s v='yc'/></d></f><c><x v='= " & Math.Round(Rpc, 2) & " Eq. F4-9a'/></c></row>")
                    End If
                    ' Compression flange yielding gives Mn = Rpc Fy Sxx, which equals Rpc My1.
                    ' This is the ceiling that the lateral torsional and flange local buckling
                    ' checks below may only lower.
                    Mn = Rpc * MyS.Fy * MyS.Sxx
                    MyEQ = "AISC 360-10: F4-1"
                    StrTemp = "Mnx= Rpc x Fy x Sxx= " & Math.Round(Mn, 2) & "k-in, Eq. F4-1"
                    MyCalc.Add("<row><c><x v='M'/><s v='n'/><x v='= R'/><s v='pc'/></c><x v=' F'/><s v='y'/><x v=' S'/><s v='xx'/><c><x v='= " & Math.Round(Mn, 2) & "k-in, Eq. F4-1'/></c></row>")

                    'Examine lateral-torsional buckling
                    StrTemp = "Examine lateral torsional buckling"
                    MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                    'Eq F4-6a, FL=0.7Fy

                    F_L = 0.7 * MyS.Fy
                    ' F_L is fixed at 0.7 Fy and is the stress at which the F4 interpolations end,
                    ' at Lr or at LamdaR.
                    StrTemp = "FL= 0.7 Fy= " & Math.Round(F_L, 2) & "ksi, EQ. F4-6a"
                    MyCalc.Add("<row><c><x v='F'/><s v='L'/><x v='= 0.7'/></c><x v=' F'/><s v='y'/><c><x v='= " & Math.Round(F_L, 2) & "ksi, Eq. F4-6a'/></c></row>")
                    'compression flange slenderness factor
                    'EQ. F4-7
                    Ro = MyS.T * MyS.tw / (0.5 * (MyS.A - MyS.T * MyS.tw))
                    ' Ro estimates aw as the web area T tw over half of the remaining area, so one
                    ' compression flange is taken as half of A - T tw. Example: A = 20, T = 10 and
                    ' tw = 0.5 give 5 / 7.5 = 0.667.
                    StrTemp = GREEK_ALPHA & "w= T x tw /(0.5(A - T x tw))= " & Math.Round(Ro, 3) & " approximated."
                    MyCalc.Add("<row><c><x v='" & GREEK_ALPHA & "'/><s v='w'/><x v='= '/></c><f v='0'><n><x v='T x t'/><s v='w'/></n><d><x v='0.5 (A - T x t'/><s v='w'/><x v=')'/></d></f><c><x v='= " & Math.Round(Ro, 3) & " approximated.'/></c></row>")
                    ' Rt is the radius of gyration used for F4 and F5 lateral torsional buckling,
                    ' bf / (12 (1 + aw/6))^0.5. Example: bf = 8 and aw = 0.667 give 8 / 13.33^0.5,
                    ' about 2.19 in.
                    Rt = MyS.bf / ((12 * (1 + Ro / 6)) ^ 0.5)
                    MyCalc.Add("<row><c><x v='R'/><s v='t'/><x v='= '/></c><f v='0'><n><x v='b'/><s v='f'/></n><d><x v='[12 (1 + " & GREEK_ALPHA & "'/><s v='w'/><x v='/6)]'/><e v='0.5'/></d></f><c><x v='= " & Math.Round(Rt, 3) & "in, Eq.pg. 16.1-52 '/></c></row>")

                    'Eq F4-6 and lateral torsional buckling
                    'Limiting laterally unbranced length for the limit state of yielding
                    Lp = 1.1 * Rt * (MyS.E / MyS.Fy) ^ 0.5
                    ' Lp here uses 1.1 Rt instead of 1.76 ry and is again converted from inches to
                    ' feet. With Rt = 2.19 and E/Fy = 580 it is about 58.0 in, or 4.83 ft.
                    Lp = Lp / 12
                    MyCalc.Add("<row><c><x v='L'/><s v='p'/><x v='= 1.1 R'/><s v='t'/></c><f v='1'><n><x v='E'/><s v='steel'/></n><d><x v='F'/><s v='y'/></d></f><c><x v='= " & Math.Round(Lp, 3) & "ft, Eq. F4-7'/></c></row>")

                    'Eq. F4-8
                    J1 = 1 + 6.76 * ((F_L * MyS.Sxx * ho) / (MyS.E * MyS.J)) ^ 2
                    ' As in F2, J1 is built in two steps, but here F_L takes the place of 0.7 Fy
                    ' and there is no c factor. Lr is again converted from inches to feet.
                    J1 = (1 + J1 ^ 0.5) ^ 0.5
                    Lr = 1.95 * Rt * (MyS.E / F_L) * (MyS.J / (MyS.Sxx * ho)) ^ 0.5 * J1
                    Lr = Lr / 12
                    MyCalc.Add("<row><c><x v='L'/><s v='r'/><x v='= 1.95 R'/><s v='t'/></c><f v='0'><n><x v='E'/><s v='steel'/></n><d><x v='0.7 F'/><s v='L'/></d></f><f v='1'><n><x v='          J'/></n><d><x v='S'/><s v='xx'/><x v='h'/><s v='o'/></d></f><c><x v='[1+(1+6.76('/></c><f v='0'><n><x v='F'/><s v='L'/><x v=' S'/><s v='xx'/><x v='h'/><s v='o'/></n><d><x v='E'/><s v='steel'/><x v='J'/></d></f><c><x v=')'/><e v='2'/></c><c><x v=')'/><e v='0.5'/></c><c><x v=']'/><e v='0.5'/></c><c><x v='= " & Math.Round(Lr, 3) & "ft, Eq. F4-8'/></c></row>")

                    ' Between Lp and Lr the strength falls linearly from Rpc My1 at Lp to F_L Sxx
                    ' at Lr and is scaled by Cb. MyEQ is switched only when this value is below
                    ' the flange yielding Mn, so the label follows whichever of the two governs.
                    If MyB.Lb > Lp And MyB.Lb <= Lr Then
                        'When MyB.Lb satisfy Eq F4-8
                        'Eq F4-2
                        StrTemp = "Case b) Lb greater than Lp, and smaller than Lr, Eq. F4-2 applies"
                        MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                        Mn2 = MyB.Cb * (Rpc * My1 - (Rpc * My1 - F_L * MyS.Sxx) * (MyB.Lb - Lp) / (Lr - Lp))
                        StrTemp = "Mn2= Cb (Rpc x Myc - (Rpc x Myc - FL x Sxx) x (Lb - Lp)/(Lr - Lp))= " & Math.Round(Mn2, 2) & "ksi, Eq. F4-2"
                        MyCalc.Add("<row><c><x v='M'/><s v='n2'/><x v='= Cb [R'/><s v='pc'/><x v='M'/><s v='yc'/><x v=' - (R'/><s v='pc'/><x v=' M'/><s v='yc'/><x v=' - F'/><s v='L'/><x v='S'/><s v='xx'/><x v=')'/></c><f v='0'><n><x v='L'/><s v='b'/><x v=' - L'/><s v='p'/></n><d><x v='L'/><s v='r'/><x v='- L'/><s v='p'/></d></f><c><x v=']= " & Math.Round(Mn2, 2) & "k-in, Eq. F4-2'/></c></row>")
                        If Mn2 < Mn Then MyEQ = "AISC 360-10: EQ. F4-2"
                        Mn = Math.Min(Mn2, Mn)
                        StrTemp = "Mnx= minimum from Mn EQ. F4-4 (same as F4-1) and Mn2 = " & Math.Round(Mn, 2) & "ksi "
                        MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                    ElseIf MyB.Lb > Lr Then
                        ' Mn2 first holds the elastic critical stress Fcr in ksi, using Lb x 12 /
                        ' Rt, and becomes a moment only when multiplied by Sxx on a later line.
                        ' The Min afterwards keeps Mn at or below Rpc My1. An Lb at or below Lp
                        ' matches neither branch and leaves Mn unchanged.
                        StrTemp = "Case c) Lb greater than Lr, Eq. F4-4 applies"
                        MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                        'When MyB.Lb > Lr
                        'Eq F4.4
                        Mn2 = MyB.Cb * ((System.Math.PI ^ 2) * MyS.E / ((MyB.Lb * 12 / Rt) ^ 2)) * (1 + 0.078 * (MyS.J / (MyS.Sxx * ho)) * ((MyB.Lb * 12 / Rt) ^ 2)) ^ 0.5
                        MyCalc.Add("<row><c><x v='F'/><s v='cr'/><x v='='/></c><f v='0'><n><x v='C'/><s v='b'/><x v='" & GREEK_PI & "'/><e v='2'/><x v='E'/></n><d><x v='(L'/><s v='b'/><x v='/r'/><s v='t'/><x v=')'/><e v='2'/></d></f><c><x v='[1 + 0.078'/></c><f v='0'><n><x v='J'/></n><d><x v='S'/><s v='xx'/><x v='h'/><s v='o'/></d></f><c><x v='('/></c><f v='0'><n><x v='L'/><s v='b'/></n><d><x v='r'/><s v='t'/></d></f><c><x v=')'/><e v='2'/></c><c><x v=']'/><e v='0.5'/></c><c><x v=' = " & Math.Round(Mn2, 2) & "ksi, Eq. F4-5'/></c></row>")
                        Mn2 = Mn2 * MyS.Sxx
                        MyCalc.Add("<row><c><x v='M'/><s v='n2'/><x v='= F'/><s v='cr'/><x v='S'/><s v='xx'/></c><c><x v='= " & Math.Round(Mn2, 2) & "k-in, Eq. F4-4'/></c></row>")
                        If Mn2 < Mn Then MyEQ = "AISC 360-10: EQ. F4-4"
                        Mn = Math.Min(Mn2, Mn)
                        StrTemp = "Mnx= minimum from Mn EQ. F4-4 (same as F4-1) and Mn2 = " & Math.Round(Mn, 2) & "ksi "
                        MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                    End If

                    'Examine compression flange local buckling
                    StrTemp = "Examine compression flange local buckling"
                    MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                    ' Flange local buckling in F4 reuses Lamdaf, LamdaP and LamdaR from the
                    ' classification above. It interpolates from Rpc My1 down to F_L Sxx, the same
                    ' shape as the F3 formula but with these end points.
                    If fl = 1 Then 'Flange is non-compact, examine eq F4-12
                        StrTemp = "Flange is non-compact, examine equation F4-13"
                        MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                        Mn3 = Rpc * My1 - (Rpc * My1 - F_L * MyS.Sxx) * ((Lamdaf - LamdaP) / (LamdaR - LamdaP))
                        MyCalc.Add("<row><c><x v='M'/><s v='n3'/><x v='= R'/><s v='pc'/><x v='M'/><s v='yc'/><x v=' - (R'/><s v='pc'/><x v=' M'/><s v='yc'/><x v=' - F'/><s v='L'/><x v='S'/><s v='xx'/><x v=')'/></c><f v='0'><n><x v='" & GREEK_Lamda & "'/><x v=' - " & GREEK_Lamda & "'/><s v='p'/></n><d><x v='" & GREEK_Lamda & "'/><s v='r'/><x v='- " & GREEK_Lamda & "'/><s v='p'/></d></f><c><x v='= " & Math.Round(Mn3, 2) & "k-in, Eq. F4-12'/></c></row>")
                        If Mn3 < Mn Then MyEQ = "AISC 360-10: EQ. F4-13"
                        Mn = Math.Min(Mn, Mn3)
                        StrTemp = "Mnx= minimum from Mn and Mn3 = " & Math.Round(Mn, 2) & "k-in"
                        MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                    ElseIf fl = 2 Then 'slender compression flange
                        StrTemp = "Compression flange local for slender flange, examine Eq. F4-14"
                        MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                        kc = 4 / (MyS.T / MyS.tw) ^ 0.5
                        StrTemp = "Kc = 4/ (T/tw)^0.5= " & Math.Round(kc, 3) & ", but must be greater than 0.35 and smaller than 0.76"
                        MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                        kc = Math.Max(0.35, kc)
                        kc = Math.Min(kc, 0.76)
                        StrTemp = "Kc = " & Math.Round(kc, 3)
                        MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                        Mn3 = 0.9 * MyS.E * MyS.Sxx * kc / (Lamdaf ^ 2)
                        StrTemp = "Mn3= 0.9 E Sxx Kc/" & GREEK_Lamda & "^2= " & Math.Round(Mn3, 2) & "k-in, Eq. F4-13"
                        MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                        If Mn3 < Mn Then MyEQ = "AISC 360-10: EQ. F4-14"
                        Mn = Math.Min(Mn, Mn3)
                        StrTemp = "Mnx= minimum from Mn and Mn3 = " & Math.Round(Mn, 2) & "k-in"
                        MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                    Else
                        StrTemp = "Compression flange local buckling does not apply for compact flanges."
                        MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                    End If
                End If

                ' The F5 block covers slender webs, il = 2. Because fl is never negative, it runs
                ' for every flange class. It first sets Mn from compression flange yielding,
                ' reduced by the factor Rpg.
                If il >= 2 And fl >= 0 Then
                    'SECT F 5-Doubly Symmetric and Singly Symmetric I-Shape Members with Slender Webs bent about their major axis
                    StrTemp = "Section has slender web sections, examine loading according to Section F5"
                    MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                    StrTemp = "Examine compression flange yielding first."
                    MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")

                    'Eq F5-5
                    'Compression flange slenderness factor
                    Ro = MyS.T * MyS.tw / (0.5 * (MyS.A - MyS.T * MyS.tw))
                    ' Rt is computed from Ro before Ro is limited to 10, so only Rpg sees the
                    ' limited value. Example: Ro = 12 gives an Rt based on 12, while Rpg uses 10.
                    Rt = MyS.bf / ((12 * (1 + Ro / 6)) ^ 0.5)
                    StrTemp = GREEK_ALPHA & "w= T x tw /(0.5(A - T x tw))= " & Math.Round(Ro, 3) & " approximated."
                    MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                    Ro = Math.Min(Ro, 10)
                    StrTemp = GREEK_ALPHA & "w must be smaller than 10, " & GREEK_ALPHA & "w= " & Math.Round(Ro, 3)
                    MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                    StrTemp = "Rt= bf/[12 (1 + " & GREEK_ALPHA & "w/6)]^0.5 = " & Math.Round(Rt, 3) & " Pg. 16.1-52"
                    MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")

                    'EQ. F5-6
                    Rpg = 1 - ((Ro / (1200 + 300 * Ro)) * (MyS.T / MyS.tw - 5.7 * (MyS.E / MyS.Fy) ^ 0.5))
                    ' Rpg = 1 - aw/(1200 + 300 aw) (T/tw - 5.7 (E/Fy)^0.5). Since il = 2 means
                    ' T/tw exceeds 5.7 (E/Fy)^0.5, the bracket is positive and Rpg is below 1.
                    ' Example: aw = 1, T/tw = 160 and a limit of 137.3 give 1 - 22.7 / 1500, about
                    ' 0.985.
                    StrTemp = "rpg= 1 - " & GREEK_ALPHA & "W/(1200 + 300 " & GREEK_ALPHA & "W) (T/tw - 5.7 (E/Fy)^0.5)= " & Math.Round(Rpg, 3) & ",Eq. F5-6"
                    MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")

                    'Eq F5-1
                    Mn = Rpg * MyS.Fy * MyS.Sxx
                    ' Mn = Rpg Fy Sxx is the compression flange yielding strength. Every later F5
                    ' check can only lower it through Math.Min.
                    MyEQ = "AISC 360-10: F5-1"
                    StrTemp = "Mn= rpg x Fy x Sxx = " & Math.Round(Mn, 2) & "k-in, Eq. F5-1"
                    MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")

                    'Examine lateral torsional buckling
                    StrTemp = "Examine lateral torsional buckling."
                    MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                    ' Lp uses the same 1.1 Rt (E/Fy)^0.5 as F4. Lr is computed only when Lb
                    ' exceeds Lp, here as pi Rt (E / 0.7 Fy)^0.5 with no torsional term. Mn2 is
                    ' then set by one of the two branches below.
                    Lp = 1.1 * Rt * (MyS.E / MyS.Fy) ^ 0.5
                    Lp = Lp / 12 'in to ft
                    StrTemp = "Lp= 1.1 Rt (E/Fy)^0.5= " & Math.Round(Lp, 3) & "ft, Eq. F4-7"
                    MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")

                    If MyB.Lb > Lp Then
                        'Eq. F5-2 and Eq. F5-4
                        'Rt * pi*( (E/0.7.Fy)^0.5)
                        Lr = System.Math.PI * Rt * ((MyS.E / (0.7 * MyS.Fy)) ^ 0.5)
                        Lr = Lr / 12 'in to ft
                        StrTemp = "Lr= " & GREEK_PI & " Rt [E/(0.7 Fy)]^0.5] = " & Math.Round(Lr, 3) & "ft"
                        MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")

                        ' Fcr falls linearly from Cb Fy at Lp to 0.7 Cb Fy at Lr and is capped at
                        ' Fy. With Cb = 1 and Lb midway it is 0.85 Fy, and Mn2 is then Rpg Fcr
                        ' Sxx.
                        If MyB.Lb > Lp And MyB.Lb <= Lr Then 'Eq F5-3 applies
                            StrTemp = "Lb between Lp and Lr, Eq. F5-3 applies."
                            MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                            'EQ F5-3
                            Fcr = MyB.Cb * (MyS.Fy - 0.3 * MyS.Fy * ((MyB.Lb - Lp) / (Lr - Lp)))
                            StrTemp = "Fcr= Cb (Fy - 0.3Fy (Lb-Lp)/(Lr-Lp))= " & Math.Round(Fcr, 2) & "ksi, Eq. F5-3"
                            MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                            Fcr = Math.Min(Fcr, MyS.Fy)
                            StrTemp = "Fcr must be smaller than Fy, Fcr= " & Math.Round(Fcr, 2) & "ksi"
                            MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                            'Eq F5-2
                            Mn2 = Rpg * Fcr * MyS.Sxx
                            StrTemp = "Mn2= rpg Fcr Sxx = " & Math.Round(Mn2, 2) & "k-in, Eq. F5-2"
                            MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                            If Mn2 < Mn Then MyEQ = "AISC 360-10: F5-2, F5-3"

                        ElseIf MyB.Lb > Lr Then 'Eq F5-4 applies
                            ' Beyond Lr, Fcr is the elastic value Cb pi^2 E / (Lb x 12 / Rt)^2,
                            ' capped at Fy. Example: Lb = 20 ft, Rt = 2 in, E = 29000 and Cb = 1
                            ' give a slenderness of 120 and an Fcr of about 19.9 ksi.
                            StrTemp = "Lb is greater than Lr Eq. F5-4 applies."
                            MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                            'EQ F5-4
                            Fcr = MyB.Cb * ((System.Math.PI ^ 2) * MyS.E / ((MyB.Lb * 12 / Rt) ^ 2))
                            StrTemp = "Fcr= Cb " & GREEK_PI & "^2 E/(Lb/Rt)^2 = " & Math.Round(Fcr, 2) & "k-in, Eq. F5-4"
                            MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                            Fcr = Math.Min(Fcr, MyS.Fy)
                            StrTemp = "Fcr must be smaller than Fy, Fcr= " & Math.Round(Fcr, 2) & "ksi"
                            MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                            'Eq F5-2
                            Mn2 = Rpg * Fcr * MyS.Sxx
                            StrTemp = "Mn2= rpg Fcr Sxx = " & Math.Round(Mn2, 2) & "k-in, Eq. F5-2"
                            MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                            If Mn2 < Mn Then MyEQ = "AISC 360-10: F5-2, F5-4"
                        End If
                        ' Every Lb above Lp matches one of the two branches, so Mn2 is set before
                        ' this Min.
                        Mn = Math.Min(Mn2, Mn)
                        StrTemp = "Mnx set as smaller of Mn and Mn2, Mnx= " & Math.Round(Mn, 2) & "k-in"
                        MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                    Else
                        StrTemp = "Lateral torsional buckling does not apply for Lb<Lp"
                        MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                    End If

                    'Examine compression flange local buckling
                    If fl > 0 Then
                        ' For non-compact and slender flanges, Ro, Rt and Rpg are recomputed with
                        ' the same formulas as above and give the same values. kc is clamped to
                        ' the range 0.35 to 0.76 for the slender case.
                        StrTemp = GREEK_ALPHA & "Examine compression flange yielding for non-compact or slender flanges."
                        MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                        'Compression flange slenderness factor
                        Ro = MyS.T * MyS.tw / (0.5 * (MyS.A - MyS.T * MyS.tw))
                        Rt = MyS.bf / ((12 * (1 + Ro / 6)) ^ 0.5)
                        Ro = Math.Min(Ro, 10)
                        'EQ. F5-6
                        Rpg = 1 - ((Ro / (1200 + 300 * Ro)) * (MyS.T / MyS.tw - 5.7 * (MyS.E / MyS.Fy) ^ 0.5))
                        kc = 4 / (MyS.T / MyS.tw) ^ 0.5
                        StrTemp = "Kc= 4/(T/tw)^0.5= " & Math.Round(kc, 3)
                        MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                        kc = Math.Max(kc, 0.35)
                        kc = Math.Min(kc, 0.76)
                        StrTemp = "Kc must be between 0.35 and 0.76, Kc= " & Math.Round(kc, 3)
                        MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                        Select Case fl 'Compression flange local buckling
                            ' Case 1 interpolates Fcr from Fy at LamdaP to 0.7 Fy at LamdaR using
                            ' Lamdaf. Case 2 uses 0.9 E kc / (0.5 bf/tf)^2, taking half the flange
                            ' width whatever KL was. Both become moments through Rpg Fcr Sxx, and
                            ' MyEQ changes only if Mn3 is below the current Mn.
                            Case 1 'noncompact flange
                                'Eq F5-8
                                Fcr = MyS.Fy - 0.3 * MyS.Fy * ((Lamdaf - LamdaP) / (LamdaR - LamdaP))
                                StrTemp = "Fcr= Fy - 0.3 Fy(" & GREEK_Lamda & "f - " & GREEK_Lamda & "p)/(" & GREEK_Lamda & "r - " & GREEK_Lamda & "p)=" & Math.Round(Fcr, 2) & "ksi, Eq. F5-8"
                                MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                                Mn3 = Rpg * Fcr * MyS.Sxx
                                StrTemp = "Mn3= rpg x Fcr x Sxx= " & Math.Round(Mn3, 2) & "k-in, Eq. F5-8"
                                MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                                If Mn3 < Mn Then MyEQ = "AISC 360-10: F5-7, F5-8"
                            Case 2 'Slender flange
                                Fcr = 0.9 * MyS.E * kc / ((0.5 * MyS.bf / MyS.tf) ^ 2)
                                StrTemp = "Fcr= 0.9 E Kc/(0.5 bf/tf)^2 =" & Math.Round(Fcr, 2) & "ksi, Eq. F5-9"
                                MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                                Mn3 = Rpg * Fcr * MyS.Sxx
                                StrTemp = "Mn3= rpg x Fcr x Sxx= " & Math.Round(Mn3, 2) & "k-in, Eq. F5-8"
                                MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                                If Mn3 < Mn Then MyEQ = "AISC 360-10: F5-7, F5-9"
                        End Select
                        ' fl can only be 1 or 2 here, so one Case has set Mn3 before this Min.
                        Mn = Math.Min(Mn, Mn3)
                        StrTemp = "Mnx set as smaller of Mn and Mn3, Mnx= " & Math.Round(Mn, 2) & "k-in"
                        MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                    End If
                End If
            End If
            'Sect F 8 Round HSS Pipe
            'Cold formed steel pipe sections
            If MyS.Type = SteelBeamType.CSPipe Then
                ' Round pipe sections compare the wall ratio D/tP with limits that scale with E/Fy
                ' rather than its square root. With E/Fy = 580, LamdaP is 40.6, LamdaR is 179.8
                ' and the largest accepted ratio is 261.
                StrTemp = "Examine steel pipe section, according to Section F8"
                MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                Lamdaweb = MyS.D / MyS.tP 'Pg. 16.1-56
                LamdaP = 0.07 * MyS.E / MyS.Fy 'EQ F8-1
                LamdaR = 0.31 * MyS.E / MyS.Fy 'EQ F8-3
                'Limit
                LamdaS = 0.45 * MyS.E / MyS.Fy
                StrTemp = GREEK_Lamda & "= D/tp= " & Math.Round(Lamdaweb, 3)
                MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                StrTemp = GREEK_Lamda & "p= 0.07 E/Fy= " & Math.Round(LamdaP, 3)
                MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                StrTemp = GREEK_Lamda & "r= 0.31 E/Fy= " & Math.Round(LamdaR, 3)
                MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                StrTemp = "Max. permitted " & GREEK_Lamda & "r= 0.45 E/Fy= " & Math.Round(LamdaS, 3)
                MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                ' A ratio beyond LamdaS is outside the range these equations cover. Mn is set to
                ' zero and control jumps to ExitCalc, so the returned strength is zero.
                If Lamdaweb > LamdaS Then
                    Mn = 0
                    MyEQ = "LRFD 13th: Pipe Section Lamda>limit Lamda Pg. 16.1-56"
                    StrTemp = GREEK_Lamda & " is greater than permissible limit 0.45 E/Fy= " & Math.Round(LamdaS, 3) & "moment strength set to zero."
                    MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                    GoTo ExitCalc
                ElseIf Lamdaweb <= LamdaP Then 'Eq F8-1
                    ' Compact pipes reach the full plastic moment Fy Zxx.
                    Mn = MyS.Fy * MyS.Zxx
                    MyEQ = "AISC 360-10: Mnx Lamda < LamdaP Eq 8.1 pg 16.1-57"
                    StrTemp = GREEK_Lamda & " smaller than " & GREEK_Lamda & "p, Eq. F8-1 applies pg. 16.1-57"
                    MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                    MyCalc.Add("<row><c><x v='M'/><s v='n.xx'/><x v='= F'/><s v='y'/><x v='Z'/><s v='xx'/></c><c><x v='= " & Math.Round(Mn, 2) & "k-in, Eq. F8.1 pg. 16.1-56'/></c></row>")
                ElseIf Lamdaweb > LamdaP And Lamdaweb <= LamdaR Then 'Eq F8-2
                    ' Non-compact pipes use (0.021 E / (D/tP) + Fy) Sxx, capped at Mp. Example: E
                    ' = 29000, Fy = 50 and D/tP = 100 give (6.09 + 50) Sxx = 56.09 Sxx.
                    Mn = (0.021 * MyS.E / (MyS.D / MyS.tP) + MyS.Fy) * MyS.Sxx
                    MyEQ = "AISC 360-10: Mnx LamdaP < Lamda < LamdaR Eq F8-2 pg 16.1-57"
                    StrTemp = GREEK_Lamda & " smaller than " & GREEK_Lamda & "r, but greater than " & GREEK_Lamda & "p, Eq. F8.2 applies pg. 16.1-57"
                    MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                    MyCalc.Add("<row><c><x v='M'/><s v='n.xx'/><x v='= ('/></c><f v='0'><n><x v='0.021 E'/></n><d><x v='D/t'/><s v='p'/></d></f><c><x v='+ F'/><s v='y'/><x v=') S'/><s v='xx'/><x v='= " & Math.Round(Mn, 3) & "k-in, Eq. F8-2'/></c></row>")
                    If Mn > Mp Then
                        Mn = Math.Min(Mn, Mp)
                        StrTemp = "But smaller than Mp, Mn= " & Math.Round(Mn, 3) & "k-in"
                        MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                    End If
                ElseIf Lamdaweb > LamdaR And Lamdaweb <= LamdaS Then 'Eq F8-4
                    ' Slender pipes use 0.33 E Sxx / (D/tP), also capped at Mp. MyEQ is written
                    ' twice in this branch and keeps the second label.
                    Mn = 0.33 * MyS.E * MyS.Sxx / (MyS.D / MyS.tP)
                    MyEQ = "AISC 360-10: Mnx Lamda > LamdaR Eq F8-3, F8-4 pg 16.1-57"
                    StrTemp = GREEK_Lamda & " greater than " & GREEK_Lamda & "r, Eq. F8-4 applies pg. 16.1-57"
                    MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                    MyEQ = "AISC 360-10: Mnx, " & GREEK_Lamda & "greater than Limit maximum " & GREEK_Lamda & " Eq F8-3, F8-4 pg 16.1-57"
                    MyCalc.Add("<row><c><x v='M'/><s v='n.xx'/><x v='= 0.33'/></c><f v='0'><n><x v='E S'/><s v='xx'/></n><d><x v='D/t'/><s v='p'/></d></f><c><x v='= " & Math.Round(Mn, 3) & "k-in, Eq. F8-4'/></c></row>")


                    If Mn > Mp Then
                        Mn = Math.Min(Mn, Mp)
                        StrTemp = "But smaller than Mp, Mn= " & Math.Round(Mn, 3) & "k-in"
                        MyCalc.Add("<row><c><x v='" & StrTemp & "'/></c></row>")
                    End If
                End If
            End If
            'F7-Rectangular and Round HSS
            If MyS.Type = SteelBeamType.AISCHSS Then
                'hss sections moment capacity
                'Sect F7 HSS
                Mn = MyS.Fy * MyS.Zxx   'F7-1
                ' For HSS, Mn starts at the plastic moment Fy Zxx and Mp is reset to that same
                ' value. The flange and web reductions below are measured from it.
                Mp = Mn
                MyEQ = "AISC 360-10: EQ. F7-1"
                'Flange instability
                'Flange local buckling limit states
                'Based on table B4.1b
                'Rectangular HSS flexure compression flange slenderness
                Lamdaf = MyS.bf - 2 * MyS.tw
                'flange classification limit
                LamdaP = 1.12 * (MyS.E / MyS.Fy) ^ 0.5
                ' The flange ratio is the flat width bf - 2 tw over tf, with tw taken as the
                ' thickness of the side walls. With E/Fy = 580 the limits are about 26.97 and
                ' 33.7, so a ratio of 30 gives fl = 1.
                LamdaR = 1.4 * (MyS.E / MyS.Fy) ^ 0.5
                Lamdaf = Lamdaf / MyS.tf
                If Lamdaf <= LamdaP Then  'compact slenderness
                    fl = 0
                ElseIf Lamdaf > LamdaP And Lamdaf <= LamdaR Then 'noncompact
                    fl = 1
                ElseIf Lamdaf > LamdaR Then 'slender
                    fl = 2
                End If
                Select Case fl
                    Case 0 'compact
                    Case 1 'non compact
                        ' Non-compact flanges interpolate with the factor 3.57 ratio (Fy/E)^0.5 -
                        ' 4, which is about 0 at LamdaP and about 1 at LamdaR for E/Fy = 580.
                        ' Example: a ratio of 30 gives 3.57 x 30 x 0.0415 - 4, about 0.45, so Mn2
                        ' is Mp - 0.45 (Mp - Fy Sxx).
                        Mn2 = Mp - (Mp - MyS.Fy * MyS.Sxx) * (3.57 * Lamdaf * (MyS.Fy / MyS.E) ^ (0.5) - 4)
                        Mn2 = Math.Min(Mp, Mn2)
                        If Mn2 < Mn Then MyEQ = "AISC 360-10: EQ. F7-2"
                        Mn = Math.Min(Mn2, Mn)
                    Case 2 'slender section
                        Dim Sxx As Double
                        Dim beff As Double
                        Dim Ieff As Double
                        ' For slender flanges the effective width beff is capped at the flat
                        ' width. The ineffective strip, bf - 2 tw - beff, of both flanges is
                        ' removed from Ixx: each strip contributes its own inertia plus its area
                        ' times the square of (D/2 - tf/2), the distance from mid-depth to the
                        ' flange centre. The local Sxx, separate from MyS.Sxx, is that reduced
                        ' inertia over D/2.
                        beff = 1.92 * MyS.tf * (MyS.E / MyS.Fy) ^ 0.5 * (1 - 0.38 / Lamdaf * (MyS.E / MyS.Fy) ^ 0.5)
                        beff = Math.Min(beff, (MyS.bf - 2 * MyS.tw))
                        Ieff = 2 * ((MyS.bf - 2 * MyS.tw - beff) * (MyS.tf ^ 3) / 12 + (MyS.bf - 2 * MyS.tw - beff) * MyS.tf * ((MyS.D / 2 - MyS.tf / 2) ^ 2))
                        Sxx = (MyS.Ixx - Ieff) / (MyS.D / 2)

                        'rectangular HSS  flanges subject to flexure, use 360 F3
                        'rectangular HSS  flanges subject to flexure, use 360 F3
                        Mn2 = MyS.Fy * Sxx  'Eq F7-3
                        ' The effective section strength Fy Sxx is capped at My1, so a slender
                        ' flange never gives more than first yield of the full section.
                        Mn2 = Math.Min(Mn2, My1)
                        If Mn2 < Mn Then MyEQ = "AISC 360-10: EQ. F7-3, F7-4"
                        Mn = Math.Min(Mn2, Mn)
                End Select
                'web slenderness classification
                Lamdaw = (MyS.D - 2 * MyS.tf)
                ' The web ratio is the clear height D - 2 tf over tw. It is classified with 2.42
                ' and 5.7 times (E/Fy)^0.5, which are about 58.3 and 137.3 for E/Fy = 580.
                Lamdawc = Lamdaw / MyS.tw
                LamdaP = 2.42 * (MyS.E / MyS.Fy) ^ 0.5
                LamdaR = 5.7 * (MyS.E / MyS.Fy) ^ 0.5
                If Lamdawc <= LamdaP Then
                    il = 0
                ElseIf Lamdawc > LamdaP And Lamdawc <= LamdaR Then
                    il = 1
                ElseIf Lamdawc > LamdaR Then
                    il = 2
                End If
                Select Case il
                    Case 0 'Compact web sections for flexure, Sect F7
                    Case 1 'noncompact web sections
                        ' Non-compact webs reduce the strength from Mp toward My1 by 0.305 ratio
                        ' (Fy/E)^0.5 - 0.738, which is about 0 at LamdaP. The result replaces Mn
                        ' only when it is lower than the flange result.
                        Mn3 = Mp - (Mp - My1) * (0.305 * Lamdawc * (MyS.Fy / MyS.E) ^ 0.5 - 0.738)
                        Mn3 = Math.Min(Mn3, Mp)
                        If Mn3 < Mn Then
                            MyEQ = "AISC 360-10: F7-5 web local buckling"
                            Mn = Mn3
                        End If
                    Case 2 'slender web sections
                        ' A slender HSS web sets Mn to zero outright, overriding any flange
                        ' result.
                        Mn = 0
                        MyEQ = "AISC 360-10: HSS slender web, zero moment capacity"
                End Select

            End If
ExitCalc:
            ' Every path reaches this point with Mn in k-in. The row shows MyC.RbX times Mn over
            ' 12, and the returned value is that same product in k-ft. Example: RbX = 0.9 and Mn =
            ' 1000 k-in give 75 k-ft.
            MyCalc.Add("<row><c><x v='" & GREEK_PHI & "M'/><s v='n.x'/><x v='= " & Math.Round(MyC.RbX, 3) & " x " & Math.Round(Mn, 2) & "k-in/12 in/ft'/></c><c><x v='= " & Math.Round(MyC.RbX * Mn / 12, 2) & "k-ft'/></c></row>")

            MuX_AISC_360_10 = MyC.RbX * Mn / 12 '2 sided bending
        End Function
    End Class


End Module
End Namespace
