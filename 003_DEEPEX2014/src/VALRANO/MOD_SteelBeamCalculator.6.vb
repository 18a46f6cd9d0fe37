' Computes AISC 360-22 nominal flexural strengths for steel members and writes each intermediate
' step to the result report as an XML row. MuY_AISC_360_22 picks a weak-axis procedure from the
' section type code. Each limit state can only lower a running minimum, and the label of the
' governing equation goes into the caller's MyEQ string. The function then applies the resistance
' factor RbY and divides by 12 to return kip-feet. The two composite-filled functions choose a
' compact, noncompact or slender formula from a class code supplied by the caller, call shared
' slenderness helpers with a flag that selects the axis, and return the factored value in the
' project's moment unit.
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.Constant_CodeVariables
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MOD_SteelCodes
Imports DEEPEX2014.Calculate_BeamCalculatorModule
Imports DEEPEX2014.Constant_CodeVariables.AISC_360_16_G3
Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Partial Class SteelBeamCalculator
        ''' <summary>
        ''' Returns φMn about the weak axis in k-ft. Type codes 0 and 3 and any custom section take
        ''' the flange local buckling path, 1 takes the round-pipe path, 2 takes the rectangular HSS
        ''' path, and 5 or 6 take Fy·Syy. The blocks run one after another, so a later matching
        ''' block overwrites an earlier result. A type code that matches none leaves the result at
        ''' zero.
        ''' </summary>
        Function MuY_AISC_360_22(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, ByRef MyC As Steel_Code, ByRef MyEQ As String, ByRef MyXML As MyXML_Result) As Double

            Dim RTSect As Double
            Dim RTflange As Double
            Dim RTWeb As Double
            Dim FlangeClass As Integer
            Dim WebClass As Integer

            ' KK is the residual stress in ksi that is subtracted from Fy to get FL, which sets
            ' the upper slenderness limit of the flange path.
            Dim KK As Double = 10
            Dim Mnc As Double
            Dim Mnc2 As Double
            Dim Mnc3 As Double
            Dim FL As Double
            Dim Fcr As Double
            Dim MyCaptionX As String
            Dim MyV As Double
            Dim MyC122 As Double

            Dim be As Double

            MyCaptionX = "Examine weak axis bending:"
            MyXML.MyRow.Add("<row><c><x v='" & MyCaptionX & "'/></c></row>")

            ' Flange local buckling path. Type 3 uses the full flange width over thickness as
            ' slenderness; the other types use half the width.
            If MyS.Type = 0 Or MyS.Type = 3 Or MyS.IsCustom Then



                ' Mp is the larger of the plastic and elastic moduli times Fy, in kip-inches since
                ' Fy is in ksi.
                Mnc = Math.Max(MyS.Zyy, MyS.Syy) * MyS.Fy
                MyXML.MyRow.Add("<row><c><x v='M'/><s v='p.yy'/><x v='= F'/><s v='y'/><x v='Max(S'/><s v='yy'/><x v=', Z'/><s v='yy'/></c><c><x v=')= " & Math.Round(Mnc, 2) & "k-in'/></c></row>")


                ' Fy·Syy is only reported here; Mnc2 is overwritten before it is ever compared
                ' with the result.
                MyV = 1.0#
                Mnc2 = MyV * MyS.Fy * MyS.Syy
                MyXML.MyRow.Add("<row><c><x v='M'/><s v='r.yy'/><x v='= F'/><s v='y'/><x v='S'/><s v='yy'/></c><c><x v='= " & Math.Round(Mnc2, 2) & "k-in'/></c></row>")

                ' FL = Fy − 10, e.g. 40 ksi for Fy = 50 ksi.
                FL = MyS.Fy - KK
                MyXML.MyRow.Add("<row><c><x v='Residual stress F'/><s v='yr'/><x v='= '/></c><c><x v='" & Math.Round(KK, 2) & "ksi'/></c></row>")

                MyXML.MyRow.Add("<row><c><x v='F'/><s v='L'/><x v='= F'/><s v='y'/><x v='- F'/><s v='yr'/></c><c><x v='= " & Math.Round(FL, 2) & "ksi'/></c></row>")

                RTflange = MyS.bf / (2 * MyS.tf)
                If MyS.Type = 3 Then RTflange = MyS.bf / MyS.tf

                ' λp = 0.38√(E/Fy); with E = 29000 and Fy = 50 ksi, √580 ≈ 24.08 gives λp ≈ 9.15.
                RTSect = 0.38 * (MyS.E / MyS.Fy) ^ 0.5

                ' This upper limit is √(E/FL); with FL = 40 ksi it is √725 ≈ 26.93.
                RTWeb = 1.0# * (MyS.E / FL) ^ 0.5
                'F6-2 or F6-4 need to analyze
                MuY_AISC_360_22 = Math.Min(Mnc, 1.6 * MyS.Syy * MyS.Fy)
                ' The starting value caps Mp at 1.6 Fy Syy, and the buckling branches below can
                ' only lower it.
                MyXML.MyRow.Add("<row><c><x v='M'/><s v='n.yy'/><x v='= Min(1.6 F'/><s v='y'/><x v='S'/><s v='yy'/><x v=', M'/><s v='p.yy'/></c><c><x v=')= " & Math.Round(MuY_AISC_360_22, 2) & "k-in'/></c></row>")
                ' Default label, kept and reported by the Else branch when the flange is not
                ' beyond λp.
                MyEQ = "AISC 360-16: Mny = Mpz, because " & GREEK_Lamda & " smaller " & GREEK_Lamda & "p"
                ' λ ≤ λp leaves the capped plastic value in place.
                If RTSect < RTflange Then
                    If RTflange <= RTWeb Then '6.2.3j
                        MyEQ = "Noncompact flange,  AISC 360-22: Eq. Mny F6-2 Local Flange Buckling"
                        MyXML.MyRow.Add("<row><c><x v='" & MyEQ & "'/></c></row>")
                        MyCaptionX = GREEK_Lamda & "p smaller than " & GREEK_Lamda & " smaller " & GREEK_Lamda & "r"
                        MyXML.MyRow.Add("<row><c><x v='" & MyCaptionX & "'/></c></row>")

                        ' Linear interpolation from Mp at λp down to 0.7 Fy Syy at the upper
                        ' limit. Example: λ = 15 with the limits above takes (15 − 9.15)/(26.93 −
                        ' 9.15) ≈ 0.33 of the drop.
                        Mnc2 = Mnc - (Mnc - 0.7 * MyS.Syy * MyS.Fy) * (RTflange - RTSect) / (RTWeb - RTSect)
                        MyXML.MyRow.Add("<row><c><x v='M'/><s v='n2.yy'/><x v='= [M'/><s v='p.yy'/><x v=' - (M'/><s v='p.yy'/><x v=' - 0.7 F'/><s v='y'/><x v='S'/><s v='yy'/><x v=')'/></c><f v='0'><n><x v='" & GREEK_Lamda & "'/><x v=' - " & GREEK_Lamda & "'/><s v='p'/></n><d><x v='" & GREEK_Lamda & "'/><s v='r'/><x v='- " & GREEK_Lamda & "'/><s v='p'/></d></f><c><x v=']= " & Math.Round(Mnc2, 2) & "k-in, Eq. F6-2'/></c></row>")


                        ' MyEQ is not changed inside this If, so the F6-2 label set above remains
                        ' even when the capped value governs.
                        If Mnc2 < MuY_AISC_360_22 Then
                            MuY_AISC_360_22 = Mnc2
                            MyXML.MyRow.Add("<row><c><x v='M'/><s v='n.yy'/><x v='= M'/><s v='n.y2'/></c><c><x v='= " & Math.Round(MuY_AISC_360_22, 2) & "k-in'/></c></row>")
                        End If
                    End If
                    ' Slender flange uses the elastic stress 0.7E/λ²; λ = 30 gives 0.7·29000/900 ≈
                    ' 22.6 ksi, which is then multiplied by Syy.
                    If RTflange > RTWeb Then
                        MyCaptionX = GREEK_Lamda & " greater than " & GREEK_Lamda & "r"
                        MyXML.MyRow.Add("<row><c><x v='" & MyCaptionX & "'/></c></row>")
                        Fcr = (0.7 * MyS.E) / (RTflange ^ 2)
                        Mnc2 = Fcr * MyS.Syy

                        MyXML.MyRow.Add("<row><c><x v='F'/><s v='cr'/><x v='= 0.70'/></c><f v='0'><n><x v='E'/></n><d><x v='" & GREEK_Lamda & "'/><e v='2'/></d></f><c><x v='= " & Math.Round(Fcr, 3) & "ksi, Eq. F6-4'/></c></row>")
                        MyXML.MyRow.Add("<row><c><x v='M'/><s v='n2.yy'/><x v='= F'/><s v='cr'/><x v='S'/><s v='yy'/></c><c><x v='= " & Math.Round(Mnc2, 3) & "k-in, Eq. F6-3'/></c></row>")


                        If Mnc2 < MuY_AISC_360_22 Then
                            MyEQ = "AISC 360-22: Eq. Mny F6-3, F6-4 Local Flange Buckling"
                            MuY_AISC_360_22 = Mnc2
                            MyXML.MyRow.Add("<row><c><x v='M'/><s v='n.yy'/><x v='= M'/><s v='n.y2'/></c><c><x v='= " & Math.Round(MuY_AISC_360_22, 2) & "k-in'/></c></row>")
                        End If
                    End If

                Else
                    'shape is compact, plastic bending
                    MyXML.MyRow.Add("<row><c><x v='" & MyEQ & "'/></c></row>")
                End If

            End If
            ' Round HSS path with D/t as slenderness and limits that scale with E/Fy. For E/Fy =
            ' 580, λp ≈ 40.6, λr ≈ 179.8 and the upper limit 0.45E/Fy = 261. Fcr holds that upper
            ' limit here, not a stress.
            If MyS.Type = 1 Then 'AISC 360-22
                ' Round
                RTflange = MyS.D / MyS.tP
                RTSect = 0.07 * MyS.E / MyS.Fy
                RTWeb = 0.31 * MyS.E / MyS.Fy
                Fcr = 0.45 * MyS.E / MyS.Fy
                '2. Check Slenderness for Local Buckling
                If RTflange > Fcr Then
                    ' Beyond the upper limit the strength is set to zero, and the jump to L0 skips
                    ' every remaining type block, so only the factoring and the final row follow.
                    MuY_AISC_360_22 = 0.0#
                    MyEQ = "AISC 360-12: Mny Pipe Section " & GREEK_Lamda & " greater limit Lamda for slender members"
                    MyXML.MyRow.Add("<row><c><x v='" & MyEQ & "'/></c></row>")
                    GoTo L0
                End If

                If RTflange <= RTSect Then
                    MyEQ = "AISC 360-22: Mny " & GREEK_Lamda & " smaller " & GREEK_Lamda & "p Eq F8.1"
                    MyXML.MyRow.Add("<row><c><x v='" & MyEQ & "'/></c></row>")
                    'shape is compact, plastic bending
                    MuY_AISC_360_22 = MyS.Fy * MyS.Zyy
                    MyXML.MyRow.Add("<row><c><x v='M'/><s v='n.yy'/><x v='= F'/><s v='y'/><x v='Z'/><s v='yy'/></c><c><x v='= " & Math.Round(MuY_AISC_360_22, 2) & "k-in, Eq. F8.1'/></c></row>")
                ElseIf RTflange > RTSect And RTflange <= RTWeb Then
                    MyEQ = "AISC 360-22: Mny " & GREEK_Lamda & " smaller " & GREEK_Lamda & "r but greater than " & GREEK_Lamda & "p Eq F8-2"
                    MyXML.MyRow.Add("<row><c><x v='" & MyEQ & "'/></c></row>")
                    ' With D/t = 100 and E = 29000, 0.021E/(D/t) ≈ 6.09 ksi, so Mn = (6.09 +
                    ' Fy)·Syy.
                    MuY_AISC_360_22 = (0.021 * MyS.E / (MyS.D / MyS.tP) + MyS.Fy) * MyS.Syy
                    MyXML.MyRow.Add("<row><c><x v='M'/><s v='n.yy'/><x v='= ('/></c><f v='0'><n><x v='0.021 E'/></n><d><x v='D/t'/><s v='p'/></d></f><c><x v='+ F'/><s v='y'/><x v=') S'/><s v='yy'/><x v='= " & Math.Round(MuY_AISC_360_22, 3) & "k-in, Eq. F8-2'/></c></row>")
                ElseIf RTflange > RTWeb And RTflange <= Fcr Then 'limit shape is maximum allowed for pipe sections

                    ' The slender pipe stress is 0.33E/(D/t); D/t = 200 gives 47.85 ksi, which is
                    ' then multiplied by Syy.
                    MuY_AISC_360_22 = 0.33 * MyS.E * MyS.Syy / (MyS.D / MyS.tP)
                    MyEQ = "AISC 360-22: Mny, " & GREEK_Lamda & "greater than Limit maximum " & GREEK_Lamda & "Eq F8-3, F8-4"
                    MyXML.MyRow.Add("<row><c><x v='M'/><s v='n.yy'/><x v='= 0.33'/></c><f v='0'><n><x v='E S'/><s v='yy'/></n><d><x v='D/t'/><s v='p'/></d></f><c><x v='= " & Math.Round(MuY_AISC_360_22, 3) & "k-in, Eq. F8-4'/></c></row>")
                End If

            End If
            ' Rectangular HSS path. It starts from Mp = Fy Zyy, then lowers it for flange local
            ' buckling, web local buckling and lateral-torsional buckling in that order. Mnc keeps
            ' Mp for the later interpolations.
            If MyS.Type = 2 Then 'HSS Rectangular
                'AISC 360-22
                MuY_AISC_360_22 = MyS.Fy * MyS.Zyy
                Mnc = MuY_AISC_360_22 'plastic bending
                MyEQ = "AISC 360-22: EQ. F7-1"
                'check flange bfree = D - 2 * MyS.tf
                MyV = (MyS.D - 2.0# * MyS.tf)
                ' Flange limits are λp = 1.12√(E/Fy) and λr = 1.4√(E/Fy), about 27.0 and 33.7 for
                ' E/Fy = 580.
                RTSect = 1.12 * Math.Sqrt(MyS.E / (MyS.Fy))
                'If 1.4 boundary for no inelastic rotation for compact seismic hss section
                RTWeb = 1.4 * (Math.Sqrt(MyS.E / MyS.Fy))
                RTflange = MyV / MyS.tf

                ' A slenderness exactly on a limit falls into the lower class.
                If RTflange <= RTSect Then
                    FlangeClass = 0
                ElseIf RTflange > RTSect And RTflange <= RTWeb Then
                    FlangeClass = 1
                ElseIf RTflange > RTWeb Then
                    FlangeClass = 2
                End If

                ' Fc = Fy Syy is the yield moment. It is the lower end of both interpolations and
                ' the cap in the slender-flange case.
                Dim Fc As Double = MyS.Syy * MyS.Fy

                Select Case FlangeClass

                    Case 0
                        'shape is compact, plastic bending
                    Case 1 'eulerin F7-3
                        ' Interpolates from Mp at λp to Fy Syy at λr; e.g. λ = 30 between 27.0 and
                        ' 33.7 takes about 45% of the drop.
                        Mnc2 = Mnc - (Mnc - MyS.Fy * MyS.Syy) * (RTflange - RTSect) / (RTWeb - RTSect)
                        MyCaptionX = "Mn2= Mp - (Mp - Fy Syy) * (Lamda - LamdaP) / (LamdaR - LamdaP) = " & Math.Round(Mnc2, 3) & " EQ. F7-2"
                        MyXML.MyRow.Add("<row><c><x v='" & MyCaptionX & "'/></c></row>")
                        Mnc2 = Math.Min(Mnc, Mnc2)
                        If Mnc2 < MuY_AISC_360_22 Then MyEQ = "AISC 360-22: EQ. F7-2 controls"
                        MuY_AISC_360_22 = Math.Min(Mnc2, MuY_AISC_360_22)

                    Case 2 'elastic buckling F7-4
                        Dim SE As Double

                        ' The effective width expression uses tw and is capped at the clear width
                        ' b, so it never exceeds the actual flange.
                        be = (1.92 * MyS.tw * (Math.Sqrt(MyS.E / MyS.Fy))) * (1 - ((0.38 / RTflange) * (Math.Sqrt(MyS.E / MyS.Fy))))
                        be = Math.Min(be, MyV)
                        MyCaptionX = "be= 1.92 tf Sqrt(E/Fy)(1 - (0.38 / Lamda) Sqrt(E / MyS.Fy)) = " & Math.Round(be, 3) & " inch Eq. F7-4 not greater b Table 4.1"
                        MyXML.MyRow.Add("<row><c><x v='" & MyCaptionX & "'/></c></row>")
                        ' MyV now becomes the inertia lost from the ineffective strip, taken at a
                        ' lever arm of 0.5(bf − tf).
                        MyV = MyS.tf * (MyV - be) * (0.5 * (MyS.bf - MyS.tf)) ^ 2
                        MyCaptionX = "reduction in compression flange Iyy.m = tf (b - be)(0.5 * (bf - tf)) ^ 2= " & Math.Round(MyV, 3) & " in4"
                        MyXML.MyRow.Add("<row><c><x v='" & MyCaptionX & "'/></c></row>")
                        ' This is an approximate elastic modulus taken at half width after
                        ' removing the lost flange width. The result is then capped at Fy Syy.
                        SE = (MyS.Syy * 0.5 * MyS.bf - MyV) / (0.5 * MyS.bf)

                        MyCaptionX = "Se.yy= (Iyy - Iyy.m)/0.5bf = " & Math.Round(SE, 3) & " in3 approximate"
                        ' Syy·0.5bf in SE recovers Iyy, so SE is the reduced inertia divided by
                        ' the half width.
                        Mnc2 = MyS.Fy * SE
                        Mnc2 = Math.Min(Mnc2, Fc)
                        MyXML.MyRow.Add("<row><c><x v='" & MyCaptionX & "'/></c></row>")

                        If Mnc2 < MuY_AISC_360_22 Then MyEQ = "AISC 360-22: EQ. F7-3, F7-4"
                        MuY_AISC_360_22 = Math.Min(Mnc2, MuY_AISC_360_22)


                End Select


                ' Web check uses h = bf − 2tw divided by tf. RTflange and RTWeb are reused for the
                ' web limits 2.42√(E/Fy) and 5.7√(E/Fy), about 58.3 and 137.3 for E/Fy = 580.
                MyV = (MyS.bf - 2.0# * MyS.tw)
                MyC122 = MyV / MyS.tf

                RTflange = 2.42 * Math.Sqrt(MyS.E / (MyS.Fy))
                RTWeb = 5.7 * (Math.Sqrt(MyS.E / MyS.Fy))

                If MyC122 <= RTflange Then
                    WebClass = 0
                ElseIf MyC122 > RTflange And MyC122 <= RTWeb Then
                    WebClass = 1
                ElseIf MyC122 > RTWeb Then
                    WebClass = 2
                End If

                Select Case WebClass
                    Case 0
                    Case 1 'eulerin F7-3 F7-4
                        ' Interpolates from Mp down to Fy Syy across the web limits, then caps the
                        ' value at Mp.
                        Mnc3 = Mnc - (Mnc - Fc) * (MyC122 - RTflange) / (RTWeb - RTflange)
                        MyCaptionX = "Mn3= Mp - (Mp - Fy Sxx) * (Lamdaw - LamdaPW) / (LamdaRW - LamdaPW) = " & Math.Round(Mnc3, 3) & " EQ. F7-3"
                        MyXML.MyRow.Add("<row><c><x v='" & MyCaptionX & "'/></c></row>")
                        Mnc3 = Math.Min(Mnc3, Mnc)
                        If Mnc3 < MuY_AISC_360_22 Then
                            MyEQ = "AISC 360-22: F7-6 web local buckling controls"
                            MuY_AISC_360_22 = Mnc3
                        End If

                    Case 2 'elastic buckling F7-4
                        ' The slender-web result is compared with any flange-governed value and
                        ' the lesser is kept, so it must stay computed after the flange Select.
                        Dim MnFlange As Double = MuY_AISC_360_22
                        'F7-4
                        Mnc3 = 2 * (MyS.bf - 2.0# * MyS.tw) * MyS.tw / (MyS.D * MyS.tw)
                        ' Mnc3 holds aw = 2(bf − 2tw)/D, because tw cancels; it feeds the
                        ' reduction factor below.
                        MyCaptionX = GREEK_ALPHA & "w= 2 (bf -2 tw) * tw / (D tw) = " & Math.Round(Mnc3, 3) & " for slender HSS but calculated for flange"
                        MyXML.MyRow.Add("<row><c><x v='" & MyCaptionX & "'/></c></row>")
                        ' Rpg reduces Fy Syy according to how far h/tf exceeds 5.7√(E/Fy).
                        ' Example: aw = 1 gives aw/(1200 + 300aw) = 1/1500, so an excess of 30
                        ' yields Rpg = 0.98.
                        Mnc2 = 1.0# - (Mnc3 / (1200.0# + 300.0# * Mnc3)) * (((MyS.bf - (2.0# * MyS.tw)) / MyS.tf) - (5.7 * Math.Sqrt(MyS.E / MyS.Fy)))
                        MyCaptionX = "rpg= 1 - " & GREEK_ALPHA & "W/(1200 + 300 " & GREEK_ALPHA & "W) (T/tw - 5.7 (E/Fy)^0.5)= " & Math.Round(Mnc2, 3) & ",Eq. F5-6"
                        MyXML.MyRow.Add("<row><c><x v='" & MyCaptionX & "'/></c></row>")
                        Dim MnWeb As Double = Mnc2 * MyS.Fy * MyS.Syy
                        ' MyEQ changes only when the web value is strictly lower than the flange
                        ' value.
                        MuY_AISC_360_22 = Math.Min(MnWeb, MnFlange)
                        MyCaptionX = "Mn = Rpg Fy Syy = " & Math.Round(MnWeb, 3) & " k-in"
                        If MnWeb < MnFlange Then MyEQ = "AISC 360-22: EQ F7-7"
                End Select

                'lateral torsial buckling F7-10 n Plastic
                'use L = Lb in inch
                'F7-9
                Mnc2 = 0.13 * MyS.E * MyS.rX * Math.Sqrt(MyS.J * MyS.A) / Mnc
                ' The unbraced length is the smaller of Lb and Ly, converted from feet to inches;
                ' be is reused to hold it.
                be = (Math.Min(MyB.Lb * 12.0#, MyB.Ly * 12.0#))
                ' Lengths up to Lp leave the local-buckling result unchanged.
                If be > Mnc2 Then
                    ' Fcr is reused as Lr = 2 E rX √(JA)/(0.7 Fy Syy).
                    Fcr = 2.0# * MyS.E * MyS.rX * Math.Sqrt(MyS.J * MyS.A) / (0.7 * MyS.Fy * MyS.Syy)
                    If be > Fcr Then
                        ' Elastic lateral-torsional buckling uses 2 E Cb √(JA)/(L/rY). This line
                        ' overwrites Mnc, so no later step can use it as Mp.
                        Mnc = 2.0# * MyS.E * MyB.Cb * Math.Sqrt(MyS.J * MyS.A) / (be / MyS.rY)
                        If Mnc < MuY_AISC_360_22 Then
                            MuY_AISC_360_22 = Mnc
                            MyEQ = "AISC 360-22: EQ F7-11"
                        End If
                    Else 'inelastic torsial buckling F7-10
                        ' Interpolates the drop from Mp to 0.7 Fy Syy between Lp and Lr and
                        ' multiplies by Cb. It then caps the value at Mp, so a Cb above 1 cannot
                        ' lift it past the plastic moment.
                        Mnc3 = MyB.Cb * (Mnc - (Mnc - 0.7 * Fc) * (be - Mnc2) / (Fcr - Mnc2))

                        Mnc3 = Math.Min(Mnc3, Mnc)
                        If Mnc3 < MuY_AISC_360_22 Then
                            MuY_AISC_360_22 = Mnc3
                            MyEQ = "AISC 360-22: EQ F7-10"
                        End If
                    End If
                End If

            End If
            ' Types 5 and 6 take the yield moment with no buckling check.
            If MyS.Type = 6 Or MyS.Type = 5 Then
                MuY_AISC_360_22 = MyS.Fy * MyS.Syy
            End If
' Both the normal flow and the slender-pipe jump arrive here.
L0:

            ' Applies RbY and converts k-in to k-ft; e.g. 1200 k-in with RbY = 0.9 returns 90
            ' k-ft. The row is written before the result is replaced, so it can still show the
            ' unfactored value.
            MyXML.MyRow.Add("<row><c><x v='" & GREEK_PHI & "M'/><s v='n.y'/><x v='= " & Math.Round(MyC.RbY, 3) & " x " & Math.Round(MuY_AISC_360_22, 2) & "k-in/12 in/ft'/></c><c><x v='= " & Math.Round(MyC.RbY * MuY_AISC_360_22 / 12.0#, 2) & "k-ft'/></c></row>")
            MuY_AISC_360_22 = MyC.RbY * MuY_AISC_360_22 / 12.0#
        End Function

        ''' <summary>
        ''' Strong-axis moment of a filled composite member, chosen by ClassType: 0 is compact, 1 is
        ''' noncompact, and any other value is slender. The False flag passed to the helpers selects
        ''' the xx axis. The result is multiplied by RbX with no unit conversion.
        ''' </summary>
        Public Function AISC_360_Mnuxx_CompositeFilled(ByRef MyS As SteelBeam, ByRef ClassType As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyXML As MyXML_Result, ByRef MyC As Steel_Code) As Double
            'AISC 360-22 Section I3-pg.131
            ' Compact, Noncompact, Slender sections subject to flexure about xx axis based on wall b/t ratio
            'M.	Composite Members

            Dim K As Double

            Select Case ClassType
                Case 0
                    'I3.2.a. acohere with AISC 13th rule 4.5, page 1-52 v 1.0
                    K = MyS.Mpls_xx
                    MyXML.Add_SimpleEqual("M", "u.xx", "Mpls.xx = " & Math.Round(K, MyI.RoundM), MyI.UnitM & " for compact section")

                Case 1
                    MyXML.Add_SimpleText("Section is non-compact:")
                    Dim LamdaRP As Double
                    Dim LamdaR As Double
                    Dim LamdaP As Double
                    Dim rat As Double

                    LamdaRP = AISC_360_22_LamdaComposite(MyS, False, MyXML)
                    LamdaP = AISC_360_22_Composite_LamdaP_Bending(MyS, False, MyXML)
                    LamdaR = AISC_360_22_Composite_LamdaR_Bending(MyS, False, MyXML)

                    ' rat places the slenderness between λp and λr; e.g. λ = 40, λp = 30, λr = 50
                    ' gives 0.5, which takes half the drop from Mpls to Mel. λr must differ from
                    ' λp.
                    rat = (LamdaRP - LamdaP) / (LamdaR - LamdaP)

                    MyXML.Add_FractionTwoByTwo("rat", "1", GREEK_Lamda, "comp", "", "-" & GREEK_Lamda, "pf", "", GREEK_Lamda, "rf", "", GREEK_Lamda, "pf", "", Math.Round(rat, 3), " ")

                    K = MyS.Mpls_xx - (MyS.Mpls_xx - MyS.Mel_xx) * rat

                    MyXML.Add_ThreeParameterMerge("M", "u.xx", "M", "pls.xx", "", "-", "rat.1 (", "M", "pls.xx", "", "-", "M", "el.xx", "", ")", Math.Round(K, MyI.RoundM), MyI.UnitM & " Eq. I3-5b")
                Case Else ' slender section
                    Dim LamdaRP As Double
                    Dim LamdaR As Double

                    LamdaRP = AISC_360_22_LamdaComposite(MyS, False, MyXML)
                    ' In the slender case LamdaR holds the value returned by
                    ' AISC_360_22_FnComposite, which is then compared against Fy.
                    LamdaR = AISC_360_22_FnComposite(MyS, LamdaRP, MyXML)
                    ' Mel is scaled by Fn/Fy capped at 1, so an Fn above Fy never raises the
                    ' moment.
                    K = MyS.Mel_xx * Math.Min(LamdaR / MyS.Fy, 1.0#)
                    MyXML.Add_FractionTwoByOne("M", "u.xx", "M", "el.xx", "", "f", "n", "", "f", "y", "", Math.Round(K, MyI.RoundM), MyI.UnitM & " approximate equation, fn smaller equal to fy")

            End Select
            ' Applies the resistance factor; the returned value stays in MyI.UnitM.
            K = K * MyC.RbX
            MyXML.Add_TwoParameterMultiply("M", "nu.xx", GREEK_PHI, "b", "M", "u.xx", Math.Round(K, MyI.RoundM), " ")
            AISC_360_Mnuxx_CompositeFilled = K
        End Function
        ''' <summary>
        ''' Weak-axis counterpart of the strong-axis function: the same class logic, but with the
        ''' True flag, the yy section moments and RbY.
        ''' </summary>
        Public Function AISC_360_Mnuyy_CompositeFilled(ByRef MyS As SteelBeam, ByRef ClassType As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyXML As MyXML_Result, ByRef MyC As Steel_Code) As Double

            Dim K As Double

            Select Case ClassType
                Case 0
                    K = MyS.Mpls_yy
                    MyXML.Add_SimpleEqual("M", "u.yy", "Mpls.yy = " & Math.Round(K, MyI.RoundM), MyI.UnitM & " for compact section")

                Case 1
                    MyXML.Add_SimpleText("Section is non-compact:")
                    Dim LamdaRP As Double
                    Dim LamdaR As Double
                    Dim LamdaP As Double
                    Dim rat As Double

                    LamdaRP = AISC_360_22_LamdaComposite(MyS, True, MyXML)
                    LamdaP = AISC_360_22_Composite_LamdaP_Bending(MyS, True, MyXML)
                    LamdaR = AISC_360_22_Composite_LamdaR_Bending(MyS, True, MyXML)

                    rat = (LamdaRP - LamdaP) / (LamdaR - LamdaP)

                    MyXML.Add_FractionTwoByTwo("rat", "1y", GREEK_Lamda, "comp", "", "-" & GREEK_Lamda, "pf", "", GREEK_Lamda, "rf", "", GREEK_Lamda, "pf", "", Math.Round(rat, 3), " ")

                    ' Uses the same fraction as rat, recomputed inline.
                    K = MyS.Mpls_yy - (MyS.Mpls_yy - MyS.Mel_yy) * (LamdaRP - LamdaP) / (LamdaR - LamdaP)
                    MyXML.Add_ThreeParameterMerge("M", "u.yy", "M", "pls.yy", "", "-", "rat.1y (", "M", "pls.yy", "", "-", "M", "el.yy", "", ")", Math.Round(K, MyI.RoundM), MyI.UnitM & " Eq. I3-5b")
                Case Else
                    Dim LamdaRP As Double
                    Dim LamdaR As Double

                    LamdaRP = AISC_360_22_LamdaComposite(MyS, True, MyXML)
                    LamdaR = AISC_360_22_FnComposite(MyS, LamdaRP, MyXML)
                    K = MyS.Mel_yy * Math.Min(LamdaR / MyS.Fy, 1.0#)
                    MyXML.Add_FractionTwoByOne("M", "u.yy", "M", "el.yy", "", "f", "n", "", "f", "y", "", Math.Round(K, MyI.RoundM), MyI.UnitM & " approximate equation, fn smaller equal to fy")

            End Select
            ' RbY applies here, where the strong-axis version uses RbX.
            K *= MyC.RbY
            MyXML.Add_TwoParameterMultiply("M", "nu.yy", GREEK_PHI, "b", "M", "u.yy", Math.Round(K, MyI.RoundM), " ")
            AISC_360_Mnuyy_CompositeFilled = K
        End Function
    End Class

End Module
End Namespace
