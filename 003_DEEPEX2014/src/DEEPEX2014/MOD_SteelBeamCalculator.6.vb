' Classifies a steel section's slenderness and works out LRFD design stresses for axial
' compression and tension. Each step is appended to a caller-supplied log as a markup row built
' from cells (c), text (x), subscripts (s), superscripts (e) and fractions (f). LRFD_13_IsCompact
' picks width-to-thickness limits by section Type and reports codes 0 (compact), 1 (noncompact) or
' 2 (slender) through ByRef flags, kept separately for compression and flexure. Fu_Comp_LRFD_13
' does not take those flags; it reads WebIsCompact and FlangeIsCompact stored on the beam, so the
' classification must be stored there before it is called. It then takes the governing kL/r,
' reduces slender sections by Qs, and returns 0.9 Fcr.
Imports System.Security.Cryptography
Imports DEEPEX2014.MOD_SteelCodes
Imports DEEPEX2014.MOD_SteelCodes.STEEL_DATABASE

Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator

    Partial Public Class SteelBeamCalculator

        ''' <summary>
        ''' Returns the worse of the web and flange compression codes, so 2 means at least one
        ''' element is slender in compression. The flexure codes come back only through the two "B"
        ''' ByRef arguments.
        ''' </summary>
        Public Function LRFD_13_IsCompact(ByRef MyS As MOD_SteelBeams.SteelBeam, fa As Double, ByRef WebIsCompact As Integer, ByRef WebIsCompactB As Integer, ByRef FlangeIsCompact As Integer, ByRef FlangeIsCompactB As Integer, ByRef MyCalc As List(Of String)) As Integer

            ' Only the compression flags are reset here. The flexure flags keep whatever the
            ' caller passed unless a Type branch below assigns them.
            FlangeIsCompact = 0
            WebIsCompact = 0

            Dim Lamda As Double
            Dim LamdaP As Double
            Dim LamdaR As Double

            Dim ST As String

            ' A custom section enters this branch whatever its Type. A custom Type 1 or 2 is
            ' therefore logged here first, and the pipe or HSS branch below then overwrites all
            ' four flags.
            If MyS.Type = 0 Or MyS.Type = 3 Or MyS.IsCustom Then 'Wide Flange

                ST = "Classify section flange for compact/noncompact status, Table B4.1"
                MyCalc.Add("<row><c><x v='" & ST & "'/></c></row>")

                ' Type 0 and custom sections use half the flange width; Type 3 uses the full
                ' width.
                Dim Coeff As Double = 0.5

                If MyS.Type = 3 Then Coeff = 1.0

                ' Worked example: bf = 8, tf = 0.5 on a Type 0 gives 0.5 × 8 / 0.5 = 8. Because
                ' the operands are Double, a zero tf gives Infinity, which lands in the slender
                ' case below.
                Lamda = Coeff * MyS.bf / MyS.tf 'flange class, AISC table 3.6 (AISC table B4.1a)
                If MyS.Type = 3 Then
                    ST = "<x v='" & GREEK_Lamda & "= '/></c><f v='0'><n><x v='b'/><s v='f'/></n><d><x v='t'/><s v='f'/></d></f><c><x v=' = " & Math.Round(Lamda, 3) & "'/>"
                    MyCalc.Add("<row><c>" & ST & "</c></row>")
                Else
                    ST = "<x v='" & GREEK_Lamda & "= '/></c><f v='0'><n><x v='0.5 b'/><s v='f'/></n><d><x v='t'/><s v='f'/></d></f><c><x v=' = " & Math.Round(Lamda, 3) & "'/>"
                    MyCalc.Add("<row><c>" & ST & "</c></row>")
                End If
                ' With E = 29000 and Fy = 50, (E/Fy)^0.5 = 24.08, so this limit is 13.49. The same
                ' root appears in every later limit for the I-shape branch.
                LamdaR = 0.56 * (MyS.E / MyS.Fy) ^ 0.5
                MyCalc.Add("<row><c><x v='" & GREEK_Lamda & "'/><s v='r'/><x v='= 0.56 '/></c><f v='1'><n><x v='E'/><s v='steel'/></n><d><x v='f'/><s v='y'/></d></f><c><x v=' = " & Math.Round(LamdaR, 3) & "'/></c></row>")
                ' Compression flange classification has only two outcomes here, 0 or 2; there is
                ' no noncompact band.
                If Lamda <= LamdaR Then
                    FlangeIsCompact = 0
                    ST = GREEK_Lamda & " smaller than " & GREEK_Lamda & "r flanges in compression classified as compact."
                Else
                    FlangeIsCompact = 2
                    ST = GREEK_Lamda & " greater than " & GREEK_Lamda & "r flanges in compression classified as slender."
                End If
                MyCalc.Add("<row><c><x v='" & ST & "'/></c></row>")

                ST = "Classify flanges in flexure, Table 4.1, Item 1."
                MyCalc.Add("<row><c><x v='" & ST & "'/></c></row>")
                LamdaP = 0.38 * (MyS.E / MyS.Fy) ^ 0.5
                LamdaR = 1.0 * (MyS.E / MyS.Fy) ^ 0.5
                MyCalc.Add("<row><c><x v='" & GREEK_Lamda & "'/><s v='p'/><x v='= 0.38'/></c><f v='1'><n><x v='E'/><s v='steel'/></n><d><x v='f'/><s v='y'/></d></f><c><x v=' = " & Math.Round(LamdaP, 3) & ", Flanges in flexure, Table B4.1 Item 1.'/></c></row>")
                MyCalc.Add("<row><c><x v='" & GREEK_Lamda & "'/><s v='r'/><x v='= 1.0'/></c><f v='1'><n><x v='E'/><s v='steel'/></n><d><x v='f'/><s v='y'/></d></f><c><x v=' = " & Math.Round(LamdaR, 3) & ", Flanges in flexure, Table B4.1 Item 3.'/></c></row>")
                ' The middle band includes its upper bound, so a ratio exactly equal to LamdaR
                ' counts as noncompact, not slender.
                If Lamda <= LamdaP Then
                    FlangeIsCompactB = 0
                    ST = GREEK_Lamda & " smaller than " & GREEK_Lamda & "p flanges in flexure classified as compact."
                ElseIf Lamda > LamdaP And Lamda <= LamdaR Then
                    FlangeIsCompactB = 1
                    ST = GREEK_Lamda & " smaller than " & GREEK_Lamda & "r but greater than " & GREEK_Lamda & "p  flanges in flexure classified as noncompact."
                ElseIf Lamda > LamdaR Then
                    FlangeIsCompactB = 2
                    ST = GREEK_Lamda & " greater than " & GREEK_Lamda & "r flanges in flexure classified as slender."
                End If

                MyCalc.Add("<row><c><x v='" & ST & "'/></c></row>")

                ST = "Classify webs in compression, Table 4.1, Item 10."
                MyCalc.Add("<row><c><x v='" & ST & "'/></c></row>")

                ' Lamda is reused for the web: clear depth between the two k distances over web
                ' thickness. For example, D = 12, k = 1 and tw = 0.25 gives 40.
                Lamda = (MyS.D - MyS.k * 2) / MyS.tw ' web class AISC table 3.6
                LamdaR = 1.49 * (MyS.E / MyS.Fy) ^ 0.5
                ST = "<x v='Examine ratio " & GREEK_Lamda & "= '/></c><f v='0'><n><x v='D - 2 k'/></n><d><x v='t'/><s v='w'/></d></f><c><x v=' = " & Math.Round(Lamda, 3) & "'/>"
                MyCalc.Add("<row><c>" & ST & "</c></row>")
                MyCalc.Add("<row><c><x v='" & GREEK_Lamda & "'/><s v='r'/><x v='= 1.49'/></c><f v='1'><n><x v='E'/><s v='steel'/></n><d><x v='f'/><s v='y'/></d></f><c><x v=' = " & Math.Round(LamdaR, 3) & ", webs in compression, Table B4.1 Item 10.'/></c></row>")
                ' For (E/Fy)^0.5 = 24.08 the limit is 35.88, so the web ratio of 40 from the
                ' example above would be slender in compression.
                If Lamda <= LamdaR Then
                    WebIsCompact = 0
                    ST = GREEK_Lamda & " smaller than " & GREEK_Lamda & "r webs in compression classified as compact."
                Else
                    WebIsCompact = 2
                    ST = GREEK_Lamda & " greater than " & GREEK_Lamda & "r webs in compression classified as slender."
                End If

                MyCalc.Add("<row><c><x v='" & ST & "'/></c></row>")

                ST = "Classify webs in bending, Table 4.1, Item 9."
                MyCalc.Add("<row><c><x v='" & ST & "'/></c></row>")

                ' Web bending limits for (E/Fy)^0.5 = 24.08 are 90.55 (LamdaP) and 137.27
                ' (LamdaR). The ratio of 40 from the example above is compact in bending.
                LamdaR = 5.7 * (MyS.E / MyS.Fy) ^ 0.5
                LamdaP = 3.76 * (MyS.E / MyS.Fy) ^ 0.5
                MyCalc.Add("<row><c><x v='" & GREEK_Lamda & "'/><s v='p'/><x v='= 3.76'/></c><f v='1'><n><x v='E'/><s v='steel'/></n><d><x v='f'/><s v='y'/></d></f><c><x v=' = " & Math.Round(LamdaP, 3) & ", webs in bending, Table B4.1 Item 9.'/></c></row>")
                MyCalc.Add("<row><c><x v='" & GREEK_Lamda & "'/><s v='r'/><x v='= 5.7'/></c><f v='1'><n><x v='E'/><s v='steel'/></n><d><x v='f'/><s v='y'/></d></f><c><x v=' = " & Math.Round(LamdaR, 3) & ", webs in bending, Table B4.1 Item 9.'/></c></row>")
                ' Same three-way split as the flanges: the upper bound is inclusive for
                ' noncompact.
                If Lamda <= LamdaP Then
                    WebIsCompactB = 0
                    ST = GREEK_Lamda & " smaller than " & GREEK_Lamda & "p webs in compression classified as compact."
                ElseIf Lamda > LamdaP And Lamda <= LamdaR Then
                    WebIsCompactB = 1
                    ST = GREEK_Lamda & " smaller than " & GREEK_Lamda & "r but greater than " & GREEK_Lamda & "p  webs in bending classified as noncompact."
                ElseIf Lamda > LamdaR Then
                    WebIsCompactB = 2
                    ST = GREEK_Lamda & " greater than " & GREEK_Lamda & "r webs in compression classified as slender."
                End If

                MyCalc.Add("<row><c><x v='" & ST & "'/></c></row>")

            End If

            ' Pipe limits use E/Fy directly, without a square root. With E/Fy = 580 they are 63.8
            ' in compression and 40.6 and 179.8 in flexure.
            If MyS.Type = 1 Then 'Pipe

                ST = "Classify pipe section for compact/noncompact status, Table B4.1"
                MyCalc.Add("<row><c><x v='" & ST & "'/></c></row>")

                ' A single diameter-to-wall ratio classifies the whole pipe, so the web and flange
                ' flags always receive the same value.
                Lamda = MyS.D / MyS.tP '  AISC table 3.6
                LamdaR = 0.11 * MyS.E / MyS.Fy
                ST = "Examine ratio " & GREEK_Lamda & "= D/ tp = " & Math.Round(MyS.D, 3) & "/(" & Math.Round(MyS.tP, 3) & ")= " & Math.Round(Lamda, 3)  'web class is same as flange class for pipe flange class, AISC table 3.6
                MyCalc.Add("<row><c><x v='" & ST & "'/></c></row>")
                ST = "In uniform compression: " & GREEK_Lamda & "r= 0.11 E/Fy =  " & Math.Round(LamdaR, 3)
                MyCalc.Add("<row><c><x v='" & ST & "'/></c></row>")
                ' A pipe within the compression limit is coded 1 rather than 0, so the method
                ' returns at least 1 for any pipe. The message built here is replaced before it is
                ' logged.
                If Lamda <= LamdaR Then
                    WebIsCompact = 1
                    FlangeIsCompact = 1
                    ST = GREEK_Lamda & " smaller than " & GREEK_Lamda & "r pipe in compression classified as noncompact."
                Else
                    WebIsCompact = 2
                    FlangeIsCompact = 2
                    ST = GREEK_Lamda & " greater than " & GREEK_Lamda & "r pipe in compression classified as slender."
                End If
                ST = "Classify pipe section for compact/noncompact status for flexure, Table B4.1"

                LamdaP = 0.07 * MyS.E / MyS.Fy
                LamdaR = 0.31 * MyS.E / MyS.Fy
                ST = "In flexure: " & GREEK_Lamda & "p= 0.07 E/Fy =  " & Math.Round(LamdaP, 3)
                MyCalc.Add("<row><c><x v='" & ST & "'/></c></row>")
                ST = "In flexure: " & GREEK_Lamda & "r= 0.31 E/Fy =  " & Math.Round(LamdaR, 3)
                MyCalc.Add("<row><c><x v='" & ST & "'/></c></row>")
                ' Unlike the I-shape branch, the noncompact band here excludes LamdaR. A ratio
                ' exactly at the limit, or a NaN ratio, falls to the Else and is coded slender.
                If Lamda <= LamdaP Then
                    WebIsCompactB = 0
                    ST = GREEK_Lamda & " smaller than " & GREEK_Lamda & "p pipe in flexure classified as compact."
                ElseIf Lamda > LamdaP And Lamda < LamdaR Then
                    WebIsCompactB = 1
                    ST = GREEK_Lamda & " smaller than " & GREEK_Lamda & "r but greater than " & GREEK_Lamda & "p  pipe in flexure classified as noncompact."
                Else
                    WebIsCompactB = 2
                    ST = GREEK_Lamda & " greater than " & GREEK_Lamda & "r pipe in flexure classified as slender."
                End If
                MyCalc.Add("<row><c><x v='" & ST & "'/></c></row>")

                ' Flexure flags are mirrored from web to flange, matching the compression case.
                FlangeIsCompactB = WebIsCompactB
            End If

            ' HSS uses the same D/tP ratio as the pipe but square-root limits. For (E/Fy)^0.5 =
            ' 24.08 these are 26.97 and 33.72 in compression, and 58.28 and 137.27 in flexure.
            If MyS.Type = 2 Then 'HSS

                ST = "Classify hollow structural section for compact/noncompact status, Table B4.1"
                MyCalc.Add("<row><c><x v='" & ST & "'/></c></row>")

                Lamda = MyS.D / MyS.tP '  AISC table 3.6
                LamdaP = 1.12 * Math.Sqrt(MyS.E / MyS.Fy)
                LamdaR = 1.4 * Math.Sqrt(MyS.E / MyS.Fy)
                ST = "Examine ratio " & GREEK_Lamda & "= D/ tp = " & Math.Round(MyS.D, 3) & "/(" & Math.Round(MyS.tP, 3) & ")= " & Math.Round(Lamda, 3)  'web class is same as flange class for pipe flange class, AISC table 3.6
                MyCalc.Add("<row><c><x v='" & ST & "'/></c></row>")
                ST = "" & GREEK_Lamda & "p= 1.12 (E/Fy)^0.5 =  " & Math.Round(LamdaP, 3)
                MyCalc.Add("<row><c><x v='" & ST & "'/></c></row>")
                ST = "" & GREEK_Lamda & "r= 1.4 (E/Fy)^0.5 =  " & Math.Round(LamdaR, 3)
                MyCalc.Add("<row><c><x v='" & ST & "'/></c></row>")
                ' Compression here has all three outcomes. A ratio equal to LamdaR is coded
                ' slender because the middle test is strict.
                If Lamda <= LamdaP Then
                    WebIsCompact = 0
                    ST = GREEK_Lamda & " smaller than " & GREEK_Lamda & "p HSS in compression classified as compact, Table B.4-1, Item 12."
                ElseIf Lamda > LamdaP And Lamda < LamdaR Then
                    WebIsCompact = 1
                    ST = GREEK_Lamda & " smaller than " & GREEK_Lamda & "r but greater than " & GREEK_Lamda & "p HSS in compression classified as noncompact, Table B.4-1, Item 12."
                Else
                    WebIsCompact = 2
                    ST = GREEK_Lamda & " greater than " & GREEK_Lamda & "r HSS in compression classified as slender, Table B.4-1, Item 12."
                End If
                MyCalc.Add("<row><c><x v='" & ST & "'/></c></row>")

                ' Flange compression code copies the web code, so the return value equals
                ' WebIsCompact for this type.
                FlangeIsCompact = WebIsCompact
                ST = "Examine HSS classification in flexure, Table B.4-1, Item 13."

                LamdaP = 2.42 * Math.Sqrt(MyS.E / MyS.Fy)
                LamdaR = 5.7 * Math.Sqrt(MyS.E / MyS.Fy)
                ST = "" & GREEK_Lamda & "p= 2.42 (E/Fy)^0.5 =  " & Math.Round(LamdaP, 3)
                MyCalc.Add("<row><c><x v='" & ST & "'/></c></row>")
                ST = "" & GREEK_Lamda & "r= 5.7 (E/Fy)^0.5 =  " & Math.Round(LamdaR, 3)
                MyCalc.Add("<row><c><x v='" & ST & "'/></c></row>")
                ' Same strict upper bound as above. For example, D/tP = 60 falls between 58.28 and
                ' 137.27 and gives 1.
                If Lamda <= LamdaP Then
                    WebIsCompactB = 0
                    ST = GREEK_Lamda & " smaller than " & GREEK_Lamda & "p HSS in flexure classified as compact."
                ElseIf Lamda > LamdaP And Lamda < LamdaR Then
                    WebIsCompactB = 1
                    ST = GREEK_Lamda & " smaller than " & GREEK_Lamda & "r but greater than " & GREEK_Lamda & "p HSS in flexure classified as noncompact."
                Else
                    WebIsCompactB = 2
                    ST = GREEK_Lamda & " greater than " & GREEK_Lamda & "r HSS in flexure classified as slender."
                End If
                MyCalc.Add("<row><c><x v='" & ST & "'/></c></row>")

                FlangeIsCompactB = WebIsCompactB
            End If


            ' Types other than 0 to 3 that are not custom skip every branch and return 0.
            Return Math.Max(WebIsCompact, FlangeIsCompact)
        End Function

        ''' <summary>
        ''' Returns the design compressive stress in ksi and sets MyEQ to the label of the equation
        ''' used. The branch chosen depends on MyS.WebIsCompact and MyS.FlangeIsCompact, not on the
        ''' return of LRFD_13_IsCompact, so those fields must be current before this runs.
        ''' </summary>
        Public Function Fu_Comp_LRFD_13(ByRef MyS As MOD_SteelBeams.SteelBeam, ByRef MyB As MOD_SteelBeams.Beam_Check, ByRef MyC As MOD_SteelCodes.Steel_Code, fa As Double, ByRef MyEQ As String, ByRef MyCalc As List(Of String)) As Double

            Dim Lu As Double = Math.Max(MyB.Lx, MyB.Ly)
            Lu = Math.Max(Lu, MyB.Lb)
            Lu *= 12 'in
            Dim KlrX As Double
            Dim KlrY As Double
            Dim KlrXB As Double
            Dim CriticalKlr As Double
            Dim Fe As Double
            Dim FE2 As Double
            Dim Fa_2 As Double
            Dim T1 As Double
            Dim ST As String = ""
            Dim Qs As Double

            ST = "Determine kL/r ratios for all directions."
            MyCalc.Add("<row><c><x v='" & ST & "'/></c></row>")
            ' Lengths are multiplied by 12 to match radii of gyration in inches. KlrX pairs the
            ' strong-axis factor and radius with the length Lb, while KlrXB pairs them with Lx.
            KlrX = MyB.Kx * MyB.Lb * 12 / MyS.rX 'LRFD 13th Ed E2 pg 16.1-38
            KlrY = MyB.Ky * MyB.Ly * 12 / MyS.rY 'LRFD 13th Ed E2 pg 16.1-38
            KlrXB = MyB.Kx * MyB.Lx * 12 / MyS.rX 'LRFD 13th Ed E2 pg 16.1-38

            MyCalc.Add("<row><c><x v='for flange k'/><s v='x'/></c><f v='0'><n><x v='L'/><s v='b'/></n><d><x v='r'/><s v='x'/></d></f><c><x v=' = " & Math.Round(KlrX, 3) & "'/></c></row>")
            MyCalc.Add("<row><c><x v='for weak axis k'/><s v='y'/></c><f v='0'><n><x v='L'/><s v='y'/></n><d><x v='r'/><s v='y'/></d></f><c><x v=' = " & Math.Round(KlrY, 3) & "'/></c></row>")
            MyCalc.Add("<row><c><x v='for strong axis k'/><s v='x'/></c><f v='0'><n><x v='L'/><s v='x'/></n><d><x v='r'/><s v='x'/></d></f><c><x v=' = " & Math.Round(KlrXB, 3) & "'/></c></row>")

            ' The largest of the three ratios governs. For example, 80, 100 and 90 give 100.
            CriticalKlr = Math.Max(KlrX, KlrY)
            CriticalKlr = Math.Max(CriticalKlr, KlrXB)
            ' Fe holds the governing slenderness, not a stress. FE2 is the elastic buckling stress
            ' that the equations below use as Fe.
            Fe = CriticalKlr
            ST = "Critical kL/r= " & Math.Round(CriticalKlr, 3)
            MyCalc.Add("<row><c><x v='" & ST & "'/></c></row>")
            ' Worked example: kL/r = 100 and E = 29000 give π² × 29000 / 10000 = 28.62 ksi. A zero
            ' radius makes kL/r infinite and this stress 0.
            FE2 = Math.PI ^ 2 * MyS.E / Fe ^ 2
            ST = "Examine flexural buckling, Section C-E2"
            MyCalc.Add("<row><c><x v='" & ST & "'/></c></row>")

            ' Fa_2 first holds the slenderness limit, 4.71 × 24.08 = 113.4 for E = 29000 and Fy =
            ' 50. It is then overwritten with the critical stress.
            Fa_2 = 4.71 * (MyS.E / MyS.Fy) ^ 0.5
            MyCalc.Add("<row><c><x v='F'/><s v='e'/><x v='=" & GREEK_PI & "'/><e v='2'/></c><f v='0'><n><x v='E'/></n><d><x v='(kL/r)'/><e v='2'/></d></f><c><x v=' = " & Math.Round(FE2, 2) & "ksi, Eq. E3-4'/></c></row>")

            ' The two section checks are complementary for integer codes, so exactly one of them
            ' runs and Fa_2 always ends as a stress.
            If MyS.WebIsCompact <= 1 And MyS.FlangeIsCompact <= 1 Then

                'Kl/r check
                MyCalc.Add("<row><c><x v='Compact or noncompact section, limit for flexural buckling kL/r= 4.71'/></c><f v='1'><n><x v='E'/><s v='steel'/></n><d><x v='F'/><s v='y'/></d></f><c><x v=' = " & Math.Round(Fa_2, 2) & "'/></c></row>")

                ' Inelastic range. With kL/r = 100, Fy = 50 and FE2 = 28.62, Fy/Fe = 1.747 and Fcr
                ' = 0.658^1.747 × 50 = 24.07 ksi.
                If Fe <= Fa_2 Then
                    ST = "kL/r smaller than " & Math.Round(Fa_2, 2) & ", Equation E3-2 applies."
                    MyCalc.Add("<row><c><x v='" & ST & "'/></c></row>")
                    T1 = MyS.Fy / FE2
                    Fa_2 = (0.658 ^ T1) * MyS.Fy
                    MyCalc.Add("<row><c><x v='F'/><s v='cr'/><x v='= 0.658'/><e v='(Fy/Fe)'/></c><x v='F'/><s v='y'/><c><x v=' = " & Math.Round(Fa_2, 2) & "ksi, Eq. E3-2'/></c></row>")
                    MyEQ = "LRFD 13: E3-2"
                Else
                    ST = "kL/r greater than " & Math.Round(Fa_2, 2) & ", Equation E3-3 applies."
                    MyCalc.Add("<row><c><x v='" & ST & "'/></c></row>")
                    ' Elastic range: the critical stress is a fixed fraction of the buckling
                    ' stress and does not depend on Fy.
                    Fa_2 = 0.877 * FE2
                    ST = "Fcr= 0.877 Fe= " & Math.Round(Fa_2, 2) & "ksi, Eq. E3-3."
                    MyCalc.Add("<row><c><x v='" & ST & "'/></c></row>")
                    MyEQ = "LRFD 13: E3-3"
                End If

            End If

            If MyS.WebIsCompact > 1 Or MyS.FlangeIsCompact > 1 Then

                ST = "Section is slender for flexural buckling."
                MyCalc.Add("<row><c><x v='" & ST & "'/></c></row>")
                ' Qs starts at 1 so that no reduction applies unless a branch below lowers it.
                Qs = 1.0

                Dim Lamda As Double
                Dim LamdaP As Double
                Dim LamdaR As Double

                ' These unstiffened-element limits apply to every section type but the pipe,
                ' which takes Eq. E7-7. For (E/Fy)^0.5 = 24.08 they are 13.49 and 24.80.
                LamdaP = 0.56 * Math.Sqrt(MyS.E / MyS.Fy)
                LamdaR = 1.03 * Math.Sqrt(MyS.E / MyS.Fy)
                MyCalc.Add("<row><c><x v='" & GREEK_Lamda & "'/><s v='p'/><x v='= 0.56'/></c><f v='1'><n><x v='E'/><s v='steel'/></n><d><x v='f'/><s v='y'/></d></f><c><x v=' = " & Math.Round(LamdaP, 3) & "'/></c></row>")
                MyCalc.Add("<row><c><x v='" & GREEK_Lamda & "'/><s v='r'/><x v='= 1.03'/></c><f v='1'><n><x v='E'/><s v='steel'/></n><d><x v='f'/><s v='y'/></d></f><c><x v=' = " & Math.Round(LamdaR, 3) & "'/></c></row>")

                ' A Type outside 0 to 2 leaves Lamda at its default 0. That value falls in the
                ' Lamda <= LamdaP case, so such a section gets Qs = 1.
                If MyS.Type = 0 Or MyS.Type = 3 Then
                    ' As during classification, wide flanges use half the flange width and Type 3
                    ' uses the full width.
                    Lamda = MyS.bf / MyS.tf '  (case 4) AISC 3.6, flanges in compression of maximum width of sections compoed of plates with uniform thickness, I shapes
                    If MyS.Type = 0 Then Lamda = 0.5 * Lamda
                    ST = "" & GREEK_Lamda & "= bf/tf = " & Math.Round(Lamda, 2)
                    MyCalc.Add("<row><c><x v='" & GREEK_Lamda & "'/>><x v='='/></c><f v='0'><n><x v='b'/><s v='f'/></n><d><x v='t'/><s v='f'/></d></f><c><x v=' = " & Math.Round(Lamda, 2) & "'/></c></row>")
                ElseIf MyS.Type = 1 Then 'PIPE (case 9) AISC 3.6
                    Lamda = MyS.D / MyS.tP
                    ST = "" & GREEK_Lamda & "= D/tp = " & Math.Round(Lamda, 2)
                    MyCalc.Add("<row><c><x v='" & GREEK_Lamda & "'/>><x v='='/></c><f v='0'><n><x v='D'/></n><d><x v='t'/><s v='p'/></d></f><c><x v=' = " & Math.Round(Lamda, 2) & "'/></c></row>")
                ElseIf MyS.Type = 2 Then 'RECTANGULAR STRUCTURAL SHAPE(case 8) AISC 3.6
                    ' The ratio deducts four wall thicknesses from D. For example, D = 8 and tP =
                    ' 0.25 gives (8 − 1) / 0.25 = 28.
                    Lamda = (MyS.D - 4 * MyS.tP) / MyS.tP
                    ST = "" & GREEK_Lamda & "= (D-4/tp)/tp = " & Math.Round(Lamda, 2)
                    MyCalc.Add("<row><c><x v='" & GREEK_Lamda & "'/>><x v='='/></c><f v='0'><n><x v='D - 4 t'/><s v='p'/></n><d><x v='t'/><s v='p'/></d></f><c><x v=' = " & Math.Round(Lamda, 2) & "'/></c></row>")
                End If

                ST = "Determine Qs for unstiffened elements"
                MyCalc.Add("<row><c><x v='" & ST & "'/></c></row>")
                ' The pipe is tested first, so its Qs ignores LamdaP and LamdaR. For example, D/tP
                ' = 70 with E/Fy = 580 gives 0.038 × 580 / 70 + 2/3 = 0.981.
                If MyS.Type = 1 Then
                    Qs = 0.038 * MyS.E / (MyS.Fy * Lamda) + 2.0 / 3.0
                    ST = "Q= 0.038 E/(Fy " & GREEK_Lamda & ") + 2/3= " & Math.Round(Qs, 3) & " Eq. E7-7"
                    MyCalc.Add("<row><c><x v='" & ST & "'/></c></row>")
                ElseIf Lamda <= LamdaP Then
                    Qs = 1.0
                    MyCalc.Add("<row><c><x v='Q'/><s v='s'/><x v='= 1.0 Eq. E7-4'/></c></row>")
                ElseIf Lamda > LamdaP And Lamda < LamdaR Then
                    ' Linear reduction between the limits. λ = 20 with (Fy/E)^0.5 = 0.0415 gives
                    ' Qs = 1.415 − 0.614 = 0.801. At λ = 13.49 it returns about 1.0.
                    Qs = 1.415 - 0.74 * Lamda * Math.Sqrt(MyS.Fy / MyS.E)
                    ST = "Qs= 1.415 - 0.74 " & GREEK_Lamda & " (Fy/E)^0.5= " & Math.Round(Qs, 3) & " Eq. E7-5"
                    MyCalc.Add("<row><c><x v='Q'/><s v='s'/><x v='= 1.415 - 0.74 " & GREEK_Lamda & "'/></c><f v='1'><n><x v='   F'/><s v='y'/></n><d><x v='E'/><s v='s'/></d></f><c><x v=' = " & Math.Round(Qs, 3) & ", Eq. E7-5'/></c></row>")
                Else
                    ' Reached for λ at or above LamdaR. At λ = 24.80 this gives 0.69 × 580 / 615 =
                    ' 0.651, close to the 0.653 the line above gives at the same point.
                    Qs = 0.69 * MyS.E / (MyS.Fy * Lamda ^ 2)
                    MyCalc.Add("<row><c><x v='Q'/><s v='s'/><x v='= 0.69'/></c><f v='0'><n><x v='   E'/></n><d><x v='F'/><s v='y'/><x v='" & GREEK_Lamda & "'/><e v='2'/></d></f><c><x v=' = " & Math.Round(Qs, 3) & ", Eq. E7-6'/></c></row>")
                End If

                ' The slenderness limit grows as Qs drops. With Qs = 0.8 and E/Fy = 580 it is 4.71
                ' × √725 = 126.8.
                Fa_2 = 4.71 * (MyS.E / (Qs * MyS.Fy)) ^ 0.5
                MyCalc.Add("<row><c><x v='Limit kL/r= 4.71'/></c><f v='1'><n><x v='  E'/><s v='steel'/></n><d><x v='Qs F'/><s v='y'/></d></f><c><x v=' = " & Math.Round(Fa_2, 2) & "'/></c></row>")

                If Fe <= Fa_2 Then
                    ST = "kL/r smaller than " & Math.Round(Fa_2, 2) & ", Eq. E7-2 applies"
                    MyCalc.Add("<row><c><x v='" & ST & "'/></c></row>")
                    ' Qs scales both the exponent and the result. With Qs = 0.8, Fy = 50 and FE2 =
                    ' 28.62, the exponent is 1.398 and Fcr = 0.8 × 0.557 × 50 = 22.3 ksi.
                    T1 = Qs * MyS.Fy / FE2
                    Fa_2 = Qs * (0.658 ^ T1) * MyS.Fy
                    MyCalc.Add("<row><c><x v='F'/><s v='cr'/><x v='= Q'/><s v='s'/></c><x v='0.658'/><e v='(Qs Fy/Fe)'/><c><x v='F'/><s v='y'/><x v=' = " & Math.Round(Fa_2, 2) & " ksi, Eq. E7-2'/></c></row>")
                    MyEQ = "LRFD 13: E7-2"
                Else
                    ST = "kL/r greater than " & Math.Round(Fa_2, 2) & ", Eq. E7-3 applies"
                    MyCalc.Add("<row><c><x v='" & ST & "'/></c></row>")
                    ' Qs does not enter the elastic case, so a slender section past the limit gets
                    ' the same stress as a compact one.
                    Fa_2 = 0.877 * FE2
                    MyCalc.Add("<row><c><x v='F'/><s v='cr'/><x v='= 0.877 F'/><s v='e'/><x v='= " & Math.Round(Fa_2, 2) & "ksi, Eq. E7-3'/></c></row>")
                    MyEQ = "LRFD 13: E7-3"
                End If

            End If

            ' The logged design stress and the returned value both apply the factor 0.9 to the
            ' same Fa_2.
            MyCalc.Add("<row><c><x v='Design F'/><s v='u'/><x v='= 0.9 F'/><s v='cr'/><x v='= " & Math.Round(0.9 * Fa_2, 2) & "ksi'/></c></row>")
            Return Fa_2 * 0.9

        End Function

        ''' <summary>
        ''' Tension depends only on yield: for example, Fy = 50 gives 45 ksi. No section or length
        ''' data is read.
        ''' </summary>
        Public Function Fu_Tens_LRFD_13(ByRef MyS As MOD_SteelBeams.SteelBeam, ByRef MyCalc As List(Of String))
            Dim ST As String = ""
            ST = "Design tensile stress Fut= 0.9 x Fy= 0.9 x " & Math.Round(MyS.Fy, 2) & "ksi= " & Math.Round(MyS.Fy * 0.9, 2) & "ksi"
            MyCalc.Add("<row><c><x v='" & ST & "'/></c></row>")

            Return MyS.Fy * 0.9
        End Function
    End Class
End Module
End Namespace
