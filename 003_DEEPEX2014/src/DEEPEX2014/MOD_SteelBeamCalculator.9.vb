' Classifies steel sections as compact, noncompact or slender, then turns that classification into
' design compression and tension stresses, logging each step as markup rows appended to MyCalc.
' AISC_36_10_IsCompact writes codes 0 (compact), 1 (noncompact) and 2 (slender) into ByRef flags
' for compression and for bending. Fu_Comp_AISC_360_10 reads the compression classification from
' the section's own WebIsCompact and FlangeIsCompact fields, so those fields must hold a
' classification before it is called. Each stress function scales its result by a factor from the
' steel code object: Ra for compression, Rtb for tension. The rows are built by concatenation, so
' the order of Add calls is the order of the printed calculation.
Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Partial Class SteelBeamCalculator



        ''' <summary>
        ''' Each width-to-thickness ratio lamda is compared against limits scaled by the square root
        ''' of E/Fy, or by E/Fy itself for round pipes. Only the two compression flags feed the
        ''' return value, their maximum, so the result is 2 whenever either element is slender in
        ''' compression. A section type that matches none of the three branches returns 0 and leaves
        ''' the two bending flags holding whatever the caller passed in, because only the
        ''' compression flags are reset on entry.
        ''' </summary>
        Public Function AISC_36_10_IsCompact(ByRef MyS As MOD_SteelBeams.SteelBeam, fa As Double,
                                             ByRef WebIsCompact As Integer, ByRef WebIsCompactB As Integer,
                                             ByRef FlangeIsCompact As Integer, ByRef FlangeIsCompactB As Integer, ByRef MyCalc As List(Of String)) As Integer

            'reviewed
            '   AISC 360-10, Table B4.1, Chapter F, Chapter G.

            '9/13/16 checks on round pipes are different between compression and bending.

            FlangeIsCompact = 0 'used for axial compression only.  Flanges in compression for I sectios checked as defined in AISC 360-05 Table B4.1.  Comprresion in pipes is used when LtB < kl/r

            WebIsCompact = 0

            Dim lamda As Double, lamdaP As Double, lamdaR As Double, myEXP As String

            'this part is used for compression/bending of I sections or rectangles')********************************************************************************************
            If MyS.Type = 0 Or MyS.Type = 3 Or MyS.IsCustom Then

                'first determine slenderness for axial compression.
                myEXP = "Classify section flange for compact/noncompact status, Table B4.1"
                ' Rows use a small markup: c wraps text cells, x holds literal text, s a
                ' subscript, e an exponent, and f a fraction with numerator n over denominator d.
                MyCalc.Add("<row><c><x v='" & myEXP & "'/></c></row>")

                ' The flange ratio uses half of bf for every type in this branch except tees,
                ' which use the full bf.
                Dim ce0 As Double = 0.5
                If MyS.Type = MOD_SteelBeams.E_SteelSection.AISC_T_SECTION Then
                    ce0 = 1
                End If


                lamda = ce0 * MyS.bf / MyS.tf
                If MyS.Type = MOD_SteelBeams.E_SteelSection.AISC_T_SECTION Then
                    myEXP = "<x v='" & GREEK_Lamda & "= '/></c><f v='0'><n><x v='b'/><s v='f'/></n><d><x v='t'/><s v='f'/></d></f><c><x v=' = " &
                                    Math.Round(lamda, 3) & "'/>"
                    MyCalc.Add("<row><c>" & myEXP & "</c></row>")
                Else
                    'Table B4.1 I sections in axial compression
                    myEXP = "<x v='" & GREEK_Lamda & "= '/></c><f v='0'><n><x v='0.5 b'/><s v='f'/></n><d><x v='t'/><s v='f'/></d></f><c><x v=' = " &
                                    Math.Round(lamda, 3) & "'/>"
                    MyCalc.Add("<row><c>" & myEXP & "</c></row>")
                End If


                ' With E = 29000 ksi and Fy = 50 ksi, sqrt(E/Fy) = 24.083, so this limit is 0.56 *
                ' 24.083 = 13.487.
                lamdaR = 0.56 * (MyS.E / MyS.Fy) ^ 0.5
                MyCalc.Add("<row><c><x v='" & GREEK_Lamda & "'/><s v='r'/><x v='= 0.56 '/></c><f v='1'><n><x v='E'/><s v='steel'/></n><d><x v='f'/><s v='y'/></d></f><c><x v=' = " & Math.Round(lamdaR, 3) & "'/></c></row>")

                'row 1 in table for I sections in axial compression
                If lamda <= lamdaR Then

                    ' The flange compression check has only two outcomes, 0 or 2; no noncompact
                    ' code is set here. A ratio of 10 against 13.487 gives 0.
                    FlangeIsCompact = 0
                    myEXP = GREEK_Lamda & " smaller than " & GREEK_Lamda &
                            "r flanges in compression classified as compact."

                Else
                    FlangeIsCompact = 2
                    myEXP = GREEK_Lamda & " greater than " & GREEK_Lamda &
                            "r flanges in compression classified as slender."

                End If
                MyCalc.Add("<row><c><x v='" & myEXP & "'/></c></row>")


                'now check for pure bending
                myEXP = "Classify flanges in flexure, Table 4.1, Item 1."
                MyCalc.Add("<row><c><x v='" & myEXP & "'/></c></row>")

                ' The same flange ratio lamda is reused for flexure. With sqrt(E/Fy) = 24.083 the
                ' limits are 9.152 and 24.083, so a ratio of 10 lands between them and sets
                ' FlangeIsCompactB to 1.
                lamdaP = 0.38 * (MyS.E / MyS.Fy) ^ 0.5
                lamdaR = 1 * (MyS.E / MyS.Fy) ^ 0.5
                MyCalc.Add("<row><c><x v='" & GREEK_Lamda & "'/><s v='p'/><x v='= 0.38'/></c><f v='1'><n><x v='E'/><s v='steel'/></n><d><x v='f'/><s v='y'/></d></f><c><x v=' = " & Math.Round(lamdaP, 3) & ", Flanges in flexure, Table B4.1 Item 1.'/></c></row>")
                MyCalc.Add("<row><c><x v='" & GREEK_Lamda & "'/><s v='r'/><x v='= 1.0'/></c><f v='1'><n><x v='E'/><s v='steel'/></n><d><x v='f'/><s v='y'/></d></f><c><x v=' = " & Math.Round(lamdaR, 3) & ", Flanges in flexure, Table B4.1 Item 3.'/></c></row>")

                'row 1 in table for I sections in bending
                If lamda <= lamdaP Then
                    FlangeIsCompactB = 0
                    myEXP = GREEK_Lamda & " smaller than " & GREEK_Lamda &
                            "p flanges in flexure classified as compact."

                ElseIf lamda > lamdaP And lamda <= lamdaR Then
                    FlangeIsCompactB = 1
                    myEXP = GREEK_Lamda & " smaller than " & GREEK_Lamda &
                            "r but greater than " & GREEK_Lamda & "p  flanges in flexure classified as noncompact."

                ElseIf lamda > lamdaR Then
                    FlangeIsCompactB = 2
                    myEXP = GREEK_Lamda & " greater than " & GREEK_Lamda &
                            "r flanges in flexure classified as slender."
                End If
                MyCalc.Add("<row><c><x v='" & myEXP & "'/></c></row>")

                'now check webs for axial compression
                myEXP = "Classify webs in compression, Table 4.1, Item 5."
                MyCalc.Add("<row><c><x v='" & myEXP & "'/></c></row>")

                ' The web ratio uses the clear height D minus 2k. Example: D = 20, k = 1 and tw =
                ' 0.4 give lamda = 45, which exceeds 1.49 * 24.083 = 35.88, so the web is slender
                ' (2) in compression.
                lamda = (MyS.D - MyS.k * 2) / MyS.tw
                lamdaR = 1.49 * (MyS.E / MyS.Fy) ^ 0.5
                myEXP = "<x v='Examine ratio " & GREEK_Lamda & "= '/></c><f v='0'><n><x v='D - 2 k'/></n><d><x v='t'/><s v='w'/></d></f><c><x v=' = " &
                         Math.Round(lamda, 3) & "'/>"
                MyCalc.Add("<row><c>" & myEXP & "</c></row>")


                MyCalc.Add("<row><c><x v='" & GREEK_Lamda & "'/><s v='r'/><x v='= 1.49'/></c><f v='1'><n><x v='E'/><s v='steel'/></n><d><x v='f'/><s v='y'/></d></f><c><x v=' = " & Math.Round(lamdaR, 3) & ", webs in compression, Table B4.1 Item 10.'/></c></row>")

                'row 1 in table for I sections in bending
                If lamda <= lamdaR Then

                    WebIsCompact = 0
                    myEXP = GREEK_Lamda & " smaller than " & GREEK_Lamda &
                            "r webs in compression classified as compact."

                Else
                    WebIsCompact = 2
                    myEXP = GREEK_Lamda & " greater than " & GREEK_Lamda &
                            "r webs in compression classified as slender."

                End If
                MyCalc.Add("<row><c><x v='" & myEXP & "'/></c></row>")


                'now check webs for pure bending
                myEXP = "Classify webs in bending, Table 4.1, Item 15."
                MyCalc.Add("<row><c><x v='" & myEXP & "'/></c></row>")

                ' lamda still holds the web ratio from the compression check above. The same web
                ' of ratio 45 falls below 3.76 * 24.083 = 90.55 and is compact (0) in bending,
                ' while 5.7 * 24.083 = 137.27 marks the slender limit.
                lamdaR = 5.7 * (MyS.E / MyS.Fy) ^ 0.5
                lamdaP = 3.76 * (MyS.E / MyS.Fy) ^ 0.5
                MyCalc.Add("<row><c><x v='" & GREEK_Lamda & "'/><s v='p'/><x v='= 3.76'/></c><f v='1'><n><x v='E'/><s v='steel'/></n><d><x v='f'/><s v='y'/></d></f><c><x v=' = " & Math.Round(lamdaP, 3) & ", webs in bending, Table B4.1 Item 9.'/></c></row>")
                MyCalc.Add("<row><c><x v='" & GREEK_Lamda & "'/><s v='r'/><x v='= 5.7'/></c><f v='1'><n><x v='E'/><s v='steel'/></n><d><x v='f'/><s v='y'/></d></f><c><x v=' = " & Math.Round(lamdaR, 3) & ", webs in bending, Table B4.1 Item 9.'/></c></row>")

                'row 1 in table for I sections in bending
                If lamda <= lamdaP Then

                    WebIsCompactB = 0
                    myEXP = GREEK_Lamda & " smaller than " & GREEK_Lamda & "p webs in compression classified as compact."
                ElseIf lamda > lamdaP And lamda <= lamdaR Then
                    WebIsCompactB = 1
                    myEXP = GREEK_Lamda & " smaller than " & GREEK_Lamda &
                            "r but greater than " & GREEK_Lamda & "p  webs in bending classified as noncompact."

                ElseIf lamda > lamdaR Then
                    WebIsCompactB = 2
                    myEXP = GREEK_Lamda & " greater than " & GREEK_Lamda &
                            "r webs in compression classified as slender."
                End If
                MyCalc.Add("<row><c><x v='" & myEXP & "'/></c></row>")

            End If
            'this is the end of the code for I section')********************************************************************************************


            'this part is used for compression in round pipes and tubes')********************************************************************************************
            If MyS.Type = MOD_SteelBeams.E_SteelSection.ROUND_PIPE Then
                myEXP = "Classify pipe section for compact/noncompact status, Table B4.1"
                MyCalc.Add("<row><c><x v='" & myEXP & "'/></c></row>")

                'this part is used for compression in round pipes and tubes
                lamda = MyS.D / MyS.tP
                lamdaR = 0.11 * MyS.E / MyS.Fy
                myEXP = "Examine ratio " & GREEK_Lamda & "= D/ tp = " & Math.Round(MyS.D, 3) & "/(" & Math.Round(MyS.tP, 3) & ")= " & Math.Round(lamda, 3)
                MyCalc.Add("<row><c><x v='" & myEXP & "'/></c></row>")
                myEXP = "In uniform compression: " & GREEK_Lamda & "r= 0.11 E/Fy =  " & Math.Round(lamdaR, 3)
                MyCalc.Add("<row><c><x v='" & myEXP & "'/></c></row>")


                ' A pipe has one wall ratio, so both compression flags are set together. A ratio
                ' above lamdaR sets them to slender (2).
                If lamda <= lamdaR Then
                    ' In compression a pipe gets only 1 or 2, never 0.
                    WebIsCompact = 1
                    FlangeIsCompact = 1
                    myEXP = GREEK_Lamda & " smaller than " & GREEK_Lamda &
                            "r pipe in compression classified as noncompact."
                Else
                    WebIsCompact = 2
                    FlangeIsCompact = 2
                    myEXP = GREEK_Lamda & " greater than " & GREEK_Lamda &
                            "r pipe in compression classified as slender."
                End If

                'this part is used for bending in round pipes and tubes
                myEXP = "Classify pipe section for compact/noncompact status for flexure, Table B4.1"
                ' With E/Fy = 580 the flexure limits are 40.6 and 179.8.
                lamdaP = 0.07 * MyS.E / MyS.Fy
                lamdaR = 0.31 * MyS.E / MyS.Fy
                myEXP = "In flexure: " & GREEK_Lamda & "p= 0.07 E/Fy =  " & Math.Round(lamdaP, 3)
                MyCalc.Add("<row><c><x v='" & myEXP & "'/></c></row>")
                myEXP = "In flexure: " & GREEK_Lamda & "r= 0.31 E/Fy =  " & Math.Round(lamdaR, 3)
                MyCalc.Add("<row><c><x v='" & myEXP & "'/></c></row>")


                ' The upper test is strict here, so a ratio exactly equal to lamdaR falls to
                ' slender, while the I-section branch uses <= at the same limit. Example: D/tP =
                ' 50 exceeds 40.6 and is below 179.8, so the pipe is noncompact (1) in flexure.
                If lamda <= lamdaP Then
                    WebIsCompactB = 0
                    myEXP = GREEK_Lamda & " smaller than " & GREEK_Lamda &
                            "p pipe in flexure classified as compact."
                ElseIf lamda > lamdaP And lamda < lamdaR Then
                    WebIsCompactB = 1
                    myEXP = GREEK_Lamda & " smaller than " & GREEK_Lamda &
                            "r but greater than " & GREEK_Lamda & "p  pipe in flexure classified as noncompact."
                Else
                    WebIsCompactB = 2
                    myEXP = GREEK_Lamda & " greater than " & GREEK_Lamda &
                            "r pipe in flexure classified as slender."
                End If
                MyCalc.Add("<row><c><x v='" & myEXP & "'/></c></row>")

                ' A pipe has one wall ratio, so the flange bending flag simply mirrors the web
                ' bending flag.
                FlangeIsCompactB = WebIsCompactB

            End If

            'this is the end of the code for round pipe and tube')********************************************************************************************

            'this part is used for compression / pure bending in hollow structural sections
            If MyS.Type = MOD_SteelBeams.E_SteelSection.HOLLOW_RECT_SECTION Then

                myEXP = "Classify hollow structural section for compact/noncompact status, Table B4.1, Item 17"
                MyCalc.Add("<row><c><x v='" & myEXP & "'/></c></row>")
                ' With sqrt(E/Fy) = 24.083 the compression limits are 26.97 and 33.72, so D/tP =
                ' 30 gives noncompact (1).
                lamda = MyS.D / MyS.tP  'MyS.D = flat to flat
                lamdaP = 1.12 * Math.Sqrt(MyS.E / MyS.Fy)
                lamdaR = 1.4 * Math.Sqrt(MyS.E / MyS.Fy)
                myEXP = "Examine ratio " & GREEK_Lamda & "= D/ tp = " & Math.Round(MyS.D, 3) & "/(" & Math.Round(MyS.tP, 3) & ")= " & Math.Round(lamda, 3)
                MyCalc.Add("<row><c><x v='" & myEXP & "'/></c></row>")
                myEXP = GREEK_Lamda & "p= 1.12 (E/Fy)^0.5 =  " & Math.Round(lamdaP, 3)
                MyCalc.Add("<row><c><x v='" & myEXP & "'/></c></row>")
                myEXP = GREEK_Lamda & "r= 1.4 (E/Fy)^0.5 =  " & Math.Round(lamdaR, 3)
                MyCalc.Add("<row><c><x v='" & myEXP & "'/></c></row>")


                If lamda <= lamdaP Then
                    WebIsCompact = 0

                    myEXP = GREEK_Lamda & " smaller than " & GREEK_Lamda &
                            "p HSS in compression classified as compact, Table B.4-1, Item 17."
                ElseIf lamda > lamdaP And lamda < lamdaR Then
                    WebIsCompact = 1
                    myEXP = GREEK_Lamda & " smaller than " & GREEK_Lamda &
                            "r but greater than " & GREEK_Lamda & "p HSS in compression classified as noncompact, Table B.4-1, Item 17."
                Else
                    WebIsCompact = 2
                    myEXP = GREEK_Lamda & " smaller than " & GREEK_Lamda &
                            "p HSS in compression classified as slender, Table B.4-1, Item 17."

                End If

                MyCalc.Add("<row><c><x v='" & myEXP & "'/></c></row>")

                ' Both compression flags are set equal for the hollow section, so the return value
                ' equals WebIsCompact here.
                FlangeIsCompact = WebIsCompact

                'this part is used for pure bending in HSS sections
                myEXP = "Examine HSS classification in flexure, Table B.4-1, Item 18."
                ' The same ratio is reused for flexure. Example: 30 is at most 2.42 * 24.083 =
                ' 58.28, so the section is compact (0) in flexure.
                lamdaP = 2.42 * Math.Sqrt(MyS.E / MyS.Fy)
                lamdaR = 5.7 * Math.Sqrt(MyS.E / MyS.Fy)


                myEXP = GREEK_Lamda & "p= 2.42 (E/Fy)^0.5 =  " & Math.Round(lamdaP, 3)
                MyCalc.Add("<row><c><x v='" & myEXP & "'/></c></row>")
                myEXP = GREEK_Lamda & "r= 5.7 (E/Fy)^0.5 =  " & Math.Round(lamdaR, 3)
                MyCalc.Add("<row><c><x v='" & myEXP & "'/></c></row>")

                If lamda <= lamdaP Then

                    WebIsCompactB = 0
                    myEXP = GREEK_Lamda & " smaller than " & GREEK_Lamda &
                            "p HSS in flexure classified as compact."
                ElseIf lamda > lamdaP And lamda < lamdaR Then
                    WebIsCompactB = 1
                    myEXP = GREEK_Lamda & " smaller than " & GREEK_Lamda &
                            "r but greater than " & GREEK_Lamda & "p HSS in flexure classified as noncompact."
                Else
                    WebIsCompactB = 2
                    myEXP = GREEK_Lamda & " smaller than " & GREEK_Lamda &
                            "p HSS in flexure classified as slender."
                End If
                MyCalc.Add("<row><c><x v='" & myEXP & "'/></c></row>")

                ' As with pipes, the flange bending flag copies the web bending flag.
                FlangeIsCompactB = WebIsCompactB

            End If


            'this is the end of the code for HSS sections in flexure and compression
            AISC_36_10_IsCompact = Math.Max(WebIsCompact, FlangeIsCompact)


        End Function

        ''' <summary>
        ''' The function takes the largest of three kL/r ratios and computes the elastic buckling
        ''' stress Fe from it. Non-slender sections then use the Section E3 equations, while slender
        ''' ones use the E7 equations with a reduction factor Qs. The two If blocks test
        ''' complementary conditions on the integer flags, so exactly one of them sets FeS and MyEQ.
        ''' The returned stress is Fcr multiplied by MyC.Ra.
        ''' </summary>
        Public Function Fu_Comp_AISC_360_10(ByRef MyS As MOD_SteelBeams.SteelBeam, ByRef MyB As MOD_SteelBeams.Beam_Check, ByRef MyC As MOD_SteelCodes.Steel_Code, fa As Double, ByRef MyEQ As String, ByRef MyCalc As List(Of String)) As Double
            'very tested and okay.
            'Calculates the allowable stress based on AISC 36-05 Section E3.
            Dim lamdaP As Double, Lamdar As Double, maxL As Double, kl_r As Double, FeS As Double, lamda As Double, myExp As String

            Dim FeC As Double 'this is the buckling strength

            'First calculate the max l/rs to qualify as a compression member.
            maxL = Math.Max(MyB.Lx, MyB.Ly)
            maxL = Math.Max(maxL, MyB.Lb)
            maxL = maxL * 12.0

            myExp = "Determine kL/r ratios for all directions."
            MyCalc.Add("<row><c><x v='" & myExp & "'/></c></row>")


            ' FeX, FeY and FeT_2 hold slenderness ratios, not stresses. The factor 12 puts the
            ' lengths in the units of the radii of gyration. Example: Kx = 1, Lb = 10 and rX = 4
            ' give 1 * 10 * 12 / 4 = 30.
            Dim FeX As Double = MyB.Kx * MyB.Lb * 12.0 / MyS.rX
            Dim FeY As Double = MyB.Ky * MyB.Ly * 12.0 / MyS.rY
            Dim FeT_2 As Double = MyB.Kx * MyB.Lx * 12.0 / MyS.rX

            MyCalc.Add("<row><c><x v='for flange k'/><s v='x'/></c><f v='0'><n><x v='L'/><s v='b'/></n><d><x v='r'/><s v='x'/></d></f><c><x v=' = " & Math.Round(FeX, 3) & "'/></c></row>")
            MyCalc.Add("<row><c><x v='for weak axis k'/><s v='y'/></c><f v='0'><n><x v='L'/><s v='y'/></n><d><x v='r'/><s v='y'/></d></f><c><x v=' = " & Math.Round(FeY, 3) & "'/></c></row>")
            MyCalc.Add("<row><c><x v='for strong axis k'/><s v='x'/></c><f v='0'><n><x v='L'/><s v='x'/></n><d><x v='r'/><s v='x'/></d></f><c><x v=' = " & Math.Round(FeT_2, 3) & "'/></c></row>")

            ' The largest ratio governs. A radius of zero makes a Double ratio infinite, and FeC
            ' then becomes 0.
            kl_r = Math.Max(FeX, FeY)
            kl_r = Math.Max(kl_r, FeT_2)

            Dim Fe As Double = kl_r

            myExp = "Critical kL/r= " & Math.Round(kl_r, 3)
            MyCalc.Add("<row><c><x v='" & myExp & "'/></c></row>")


            myExp = "Examine flexural buckling, Section E3"
            MyCalc.Add("<row><c><x v='" & myExp & "'/></c></row>")

            ' With sqrt(E/Fy) = 24.083 this limit is 4.71 * 24.083 = 113.43.
            Lamdar = 4.71 * (MyS.E / MyS.Fy) ^ 0.5
            ' Example: kL/r = 100 and E = 29000 give Fe = 9.8696 * 29000 / 10000 = 28.62 ksi.
            FeC = Math.PI ^ 2.0 * MyS.E / ((kl_r) ^ 2.0) 'buckling strength
            MyCalc.Add("<row><c><x v='F'/><s v='e'/><x v='=" & GREEK_PI & "'/><e v='2'/></c><f v='0'><n><x v='E'/></n><d><x v='(kL/r)'/><e v='2'/></d></f><c><x v=' = " & Math.Round(FeC, 2) & "ksi, Eq. E3-4'/></c></row>")

            ' Flag values 0 and 1 both count as non-slender here, so noncompact sections use the
            ' same E3 path as compact ones.
            If MyS.WebIsCompact <= 1 And MyS.FlangeIsCompact <= 1 Then

                'all must be classified as compact category.
                MyCalc.Add("<row><c><x v='Compact or noncompact section, limit for flexural buckling kL/r= 4.71'/></c><f v='1'><n><x v='E'/><s v='steel'/></n><d><x v='F'/><s v='y'/></d></f><c><x v=' = " & Math.Round(Lamdar, 2) & "'/></c></row>")

                If kl_r <= Lamdar Then
                    myExp = "kL/r smaller than " & Math.Round(Lamdar, 2) & ", Equation E3-2 applies."
                    MyCalc.Add("<row><c><x v='" & myExp & "'/></c></row>")
                    ' Example: Fy = 50 and Fe = 28.62 give Fy/Fe = 1.747, so Fcr = 0.658^1.747 *
                    ' 50 = 24.07 ksi.
                    FeS = (0.658 ^ (MyS.Fy / FeC)) * MyS.Fy  'critical strength
                    MyCalc.Add("<row><c><x v='F'/><s v='cr'/><x v='= 0.658'/><e v='(Fy/Fe)'/></c><x v='F'/><s v='y'/><c><x v=' = " & Math.Round(FeS, 2) & "ksi, Eq. E3-2'/></c></row>")

                    MyEQ = "AISC 360-10: E3-2"
                Else
                    myExp = "kL/r greater than " & Math.Round(Lamdar, 2) & ", Equation E3-3 applies."
                    MyCalc.Add("<row><c><x v='" & myExp & "'/></c></row>")

                    ' Example: kL/r = 150 gives Fe = 12.72 ksi and Fcr = 0.877 * 12.72 = 11.16
                    ' ksi.
                    FeS = 0.877 * FeC 'Elastic CR.  Has to also be less than the tensile strength of the member.
                    myExp = "Fcr= 0.877 Fe= " & Math.Round(FeS, 2) & "ksi, Eq. E3-3."
                    MyCalc.Add("<row><c><x v='" & myExp & "'/></c></row>")
                    MyEQ = "AISC 360-10: E3-3"
                End If
            End If

            ' This test is the exact complement of the one above, since the flags are integers; a
            ' flag of 2 on either element selects the E7 path.
            If MyS.WebIsCompact > 1 Or MyS.FlangeIsCompact > 1 Then
                'slender web or flange, 360-10 equations E7-2, E7-3
                myExp = "Section is slender for flexural buckling."
                MyCalc.Add("<row><c><x v='" & myExp & "'/></c></row>")
                'now figure the Qs for I girders
                Dim qs As Double = 1
                ' With sqrt(E/Fy) = 24.083 these limits are 13.49 and 24.81.
                lamdaP = 0.56 * Math.Sqrt(MyS.E / MyS.Fy)
                Lamdar = 1.03 * Math.Sqrt(MyS.E / MyS.Fy)
                MyCalc.Add("<row><c><x v='" & GREEK_Lamda & "'/><s v='p'/><x v='= 0.56'/></c><f v='1'><n><x v='E'/><s v='steel'/></n><d><x v='f'/><s v='y'/></d></f><c><x v=' = " & Math.Round(lamdaP, 3) & "'/></c></row>")
                MyCalc.Add("<row><c><x v='" & GREEK_Lamda & "'/><s v='r'/><x v='= 1.03'/></c><f v='1'><n><x v='E'/><s v='steel'/></n><d><x v='f'/><s v='y'/></d></f><c><x v=' = " & Math.Round(Lamdar, 3) & "'/></c></row>")

                ' Here the flange ratio uses half of bf for wide flanges and the full bf for tees.
                ' A type not listed leaves lamda at 0, which gives Qs = 1.
                If MyS.Type = MOD_SteelBeams.E_SteelSection.WIDE_FLG_SECTION Or MyS.Type = MOD_SteelBeams.E_SteelSection.AISC_T_SECTION Then
                    lamda = MyS.bf / MyS.tf
                    If MyS.Type = MOD_SteelBeams.E_SteelSection.WIDE_FLG_SECTION Then lamda = 0.5 * lamda
                    myExp = GREEK_Lamda & "= bf/tf = " & Math.Round(lamda, 2)
                    MyCalc.Add("<row><c><x v='" & GREEK_Lamda & "'/>><x v='='/></c><f v='0'><n><x v='b'/><s v='f'/></n><d><x v='t'/><s v='f'/></d></f><c><x v=' = " & Math.Round(lamda, 2) & "'/></c></row>")
                ElseIf MyS.Type = MOD_SteelBeams.E_SteelSection.ROUND_PIPE Then
                    lamda = MyS.D / MyS.tP
                    myExp = GREEK_Lamda & "= D/tp = " & Math.Round(lamda, 2)
                    MyCalc.Add("<row><c><x v='" & GREEK_Lamda & "'/>><x v='='/></c><f v='0'><n><x v='D'/></n><d><x v='t'/><s v='p'/></d></f><c><x v=' = " & Math.Round(lamda, 2) & "'/></c></row>")
                ElseIf MyS.Type = MOD_SteelBeams.E_SteelSection.HOLLOW_RECT_SECTION Then

                    ' The hollow-section ratio subtracts four wall thicknesses from D. Example: D
                    ' = 8 and tP = 0.25 give (8 - 1) / 0.25 = 28.
                    lamda = (MyS.D - 4.0 * MyS.tP) / MyS.tP
                    myExp = GREEK_Lamda & "= (D-4/tp)/tp = " & Math.Round(lamda, 2)
                    MyCalc.Add("<row><c><x v='" & GREEK_Lamda & "'/>><x v='='/></c><f v='0'><n><x v='D - 4 t'/><s v='p'/></n><d><x v='t'/><s v='p'/></d></f><c><x v=' = " & Math.Round(lamda, 2) & "'/></c></row>")
                End If
                myExp = "Determine Qs for unstiffened elements"
                MyCalc.Add("<row><c><x v='" & myExp & "'/></c></row>")

                ' Pipes take Eq. E7-7 whatever their ratio and skip the lamdaP and lamdaR limits.
                ' Example: D/tP = 80 with E/Fy = 580 gives 0.038 * 580 / 80 + 0.667 = 0.942.
                If MyS.Type = MOD_SteelBeams.E_SteelSection.ROUND_PIPE Then
                    qs = 0.038 * MyS.E / (MyS.Fy * lamda) + 2.0 / 3.0
                    myExp = "Q= 0.038 E/(Fy " & GREEK_Lamda & ") + 2/3= " & Math.Round(qs, 3) & " Eq. E7-7"
                    MyCalc.Add("<row><c><x v='" & myExp & "'/></c></row>")
                ElseIf lamda <= lamdaP Then

                    ' Ratios up to lamdaP need no reduction.
                    qs = 1.0
                    MyCalc.Add("<row><c><x v='Q'/><s v='s'/><x v='= 1.0 Eq. E7-4'/></c></row>")
                ElseIf lamda > lamdaP And lamda < Lamdar Then

                    ' Example: lamda = 16 and sqrt(Fy/E) = 0.04152 give Qs = 1.415 - 0.74 * 16 *
                    ' 0.04152 = 0.923.
                    qs = 1.415 - 0.74 * lamda * Math.Sqrt(MyS.Fy / MyS.E)
                    myExp = "Qs= 1.415 - 0.74 " & GREEK_Lamda & " (Fy/E)^0.5= " & Math.Round(qs, 3) & " Eq. E7-5"   'Critical strength
                    MyCalc.Add("<row><c><x v='Q'/><s v='s'/><x v='= 1.415 - 0.74 " & GREEK_Lamda & "'/></c><f v='1'><n><x v='   F'/><s v='y'/></n><d><x v='E'/><s v='s'/></d></f><c><x v=' = " & Math.Round(qs, 3) & ", Eq. E7-5'/></c></row>")
                Else
                    ' Example: lamda = 30 gives Qs = 0.69 * 29000 / (50 * 900) = 0.445.
                    qs = 0.69 * MyS.E / (MyS.Fy * lamda ^ 2.0)
                    MyCalc.Add("<row><c><x v='Q'/><s v='s'/><x v='= 0.69'/></c><f v='0'><n><x v='   E'/></n><d><x v='F'/><s v='y'/><x v='" & GREEK_Lamda & "'/><e v='2'/></d></f><c><x v=' = " & Math.Round(qs, 3) & ", Eq. E7-6'/></c></row>")

                End If


                ' A Qs below 1 raises the inelastic limit by 1/sqrt(Qs). Example: Qs = 0.923 gives
                ' 4.71 * sqrt(29000 / 46.15) = 118.04.
                Lamdar = 4.71 * (MyS.E / (qs * MyS.Fy)) ^ 0.5
                MyCalc.Add("<row><c><x v='Limit kL/r= 4.71'/></c><f v='1'><n><x v='  E'/><s v='steel'/></n><d><x v='Qs F'/><s v='y'/></d></f><c><x v=' = " & Math.Round(Lamdar, 2) & "'/></c></row>")

                If kl_r <= Lamdar Then
                    myExp = "kL/r smaller than " & Math.Round(Lamdar, 2) & ", Eq. E7-2 applies"
                    MyCalc.Add("<row><c><x v='" & myExp & "'/></c></row>")
                    ' Qs reduces Fy both inside the exponent and in the leading factor, which
                    ' lowers the critical stress more than scaling alone would.
                    FeS = qs * (0.658 ^ ((qs * MyS.Fy / FeC))) * MyS.Fy
                    MyCalc.Add("<row><c><x v='F'/><s v='cr'/><x v='= Q'/><s v='s'/></c><x v='0.658'/><e v='(Qs Fy/Fe)'/><c><x v='F'/><s v='y'/><x v=' = " & Math.Round(FeS, 2) & " ksi, Eq. E7-2'/></c></row>")
                    MyEQ = "AISC 360-10: E7-2"
                Else
                    myExp = "kL/r greater than " & Math.Round(Lamdar, 2) & ", Eq. E7-3 applies"
                    MyCalc.Add("<row><c><x v='" & myExp & "'/></c></row>")
                    ' In the elastic range Qs is not applied, so the result matches the E3-3 value
                    ' for the same kL/r.
                    FeS = 0.877 * FeC
                    MyCalc.Add("<row><c><x v='F'/><s v='cr'/><x v='= 0.877 F'/><s v='e'/><x v='= " & Math.Round(FeS, 2) & "ksi, Eq. E7-3'/></c></row>")
                    MyEQ = "AISC 360-10: E7-3"
                End If
            End If

            ' The printed design stress uses the same product that is returned below.
            MyCalc.Add("<row><c><x v='Design F'/><s v='u'/><x v='= " & Math.Round(MyC.Ra, 3) & " F'/><s v='cr'/><x v='= " & Math.Round(MyC.Ra * FeS, 2) & "ksi'/></c></row>")



            ' Example: Fcr = 24.07 ksi and Ra = 0.9 return 21.66 ksi.
            Return FeS * MyC.Ra ' this is the critical strength Fcr.


        End Function

        ''' <summary>
        ''' No As clause is given, so the function is typed Object under Visual Basic rules and
        ''' returns the Double product of Fy and MyC.Rtb. Example: Fy = 50 ksi and Rtb = 0.9 give 45
        ''' ksi.
        ''' </summary>
        Public Function Fu_Tens_AISC_360_10(ByRef MyS As MOD_SteelBeams.SteelBeam, ByRef MyCalc As List(Of String), ByRef MyC As MOD_SteelCodes.Steel_Code)
            ' tested last and passed.  Including the forturn factors on tensile stresses required to meet the capacities of the shear lag factors for Urx.
            Dim myexp As String = "Design tensile stress Fut= " & Math.Round(MyC.Rtb, 3) & " x Fy= " & Math.Round(MyC.Rtb, 3) & " x " &
                    Math.Round(MyS.Fy, 2) & "ksi= " & Math.Round(MyS.Fy * MyC.Rtb, 2) & "ksi"
            ' The row repeats the factor once as a label and once in the product, with the yield
            ' stress and the result rounded to two places.
            MyCalc.Add("<row><c><x v='" & myexp & "'/></c></row>")


            Return MyS.Fy * MyC.Rtb


        End Function

    End Class

End Module
End Namespace
