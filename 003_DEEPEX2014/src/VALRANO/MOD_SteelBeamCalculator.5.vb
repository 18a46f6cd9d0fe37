' Classifies the plate elements of a steel section as compact, noncompact or slender by comparing
' width-to-thickness ratios with limits derived from E/Fy, and appends each step as a markup row
' to the shared report list MyCalc. The main routine handles three section families in turn:
' I-shapes (W, built-up or custom), pipes and rectangular tubes. It writes a compression class and
' a flexure class for both web and flange through ByRef outputs. Two standalone helpers repeat
' only the I-section web checks and return a single class. In every check the ratio and limits are
' computed first, the rows are emitted, and only then are the values compared.
Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Partial Public Class SteelBeamCalculator

        ''' <summary>
        ''' Returns the larger of the web and flange compression codes and fills four ByRef outputs:
        ''' the plain ones hold the compression class, and the "B" ones hold the flexure class. Rows
        ''' are appended to MyCalc in the order the checks run, so callers that render the report
        ''' rely on that order. MyCodeIndex is accepted but not read in this body.
        ''' </summary>
        Public Function AISC_36_16_IsCompact(ByRef MyS As SteelBeam, ByRef WebIsCompact As Integer, ByRef WebIsCompactB As Integer,
                                             ByRef FlangeIsCompact As Integer, ByRef FlangeIsCompactB As Integer,
                                             ByRef MyCalc As List(Of String), Optional MyCodeIndex As Integer = -1) As Integer

            ' Only the compression outputs are reset here; False converts to 0 for these Integer
            ' parameters. The two flexure outputs are written only inside the section branches, so
            ' for any other section type they keep whatever value the caller passed in.
            FlangeIsCompact = False
            WebIsCompact = False
            Dim lambda As Double
            Dim lambdar As Double
            Dim lambdap As Double
            Dim lambdaT As Double
            Dim Text As String
            ' The Or operators evaluate every operand, and IsCustom sends a section here whatever
            ' its Type. A custom pipe or tube therefore runs this block and then its own block
            ' below, which overwrites all four outputs while the report keeps both sets of rows.
            If MyS.Type = SteelBeam.SteelSection.W_Shape Or MyS.Type = SteelBeam.SteelSection.Built_up_I Or MyS.IsCustom Then
                Text = "Classify section flange for compact/noncompact status, Table B4.1"
                MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")

                Dim FlangeCoeff As Double = 0.5
                If MyS.Type = SteelBeam.SteelSection.Built_up_I Then
                    FlangeCoeff = 1
                End If

                ' Division here is on Doubles, so a zero tf gives an infinite ratio rather than an
                ' exception, and every comparison below then takes the slender branch.
                lambda = FlangeCoeff * MyS.bf / MyS.tf
                If MyS.Type = SteelBeam.SteelSection.Built_up_I Then
                    ' Text placed inside a v='...' attribute must not contain a single quote,
                    ' because the quote would close the attribute in the row string.
                    Text = "<x v='" & GREEK_Lamda & "= '/></c><f v='0'><n><x v='b'/><s v='f'/></n><d><x v='t'/><s v='f'/></d></f><c><x v=' = " & Math.Round(lambda, 3) & "'/>"
                    MyCalc.Add("<row><c>" & Text & "</c></row>")
                Else
                    Text = "<x v='" & GREEK_Lamda & "= '/></c><f v='0'><n><x v='0.5 b'/><s v='f'/></n><d><x v='t'/><s v='f'/></d></f><c><x v=' = " & Math.Round(lambda, 3) & "'/>"
                    MyCalc.Add("<row><c>" & Text & "</c></row>")
                End If

                Text = "Classify section flange for compression, Table B4.1"
                MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")
                ' On the rolled path Kc is never recomputed, so the flexure limit for rolled
                ' sections uses Kc = 1.0.
                Dim Kc As Double = 1.0
                If Not MyS.IsWelded Then
                    ' Example: E/Fy = 800 gives sqrt = 28.284 and lambdar = 0.56 * 28.284 = 15.84.
                    lambdar = 0.56 * (MyS.E / MyS.Fy) ^ 0.5
                    MyCalc.Add("<row><c><x v='" & GREEK_Lamda & "'/><s v='r'/><x v='= 0.56 '/></c><f v='1'><n><x v='E'/><s v='steel'/></n><d><x v='f'/><s v='y'/></d></f><c><x v=' = " & Math.Round(lambdar, 3) & " rolled I'/></c></row>")
                Else
                    ' Kc is computed from the clear web height D - 2 tf and clamped to 0.35..0.76.
                    ' Example: D = 400, tf = 10, tw = 8 gives h/tw = 47.5, sqrt = 6.892 and Kc =
                    ' 0.580. With E/Fy = 800, lambdar = 0.64 * sqrt(464) = 13.79.
                    Kc = 4 / Math.Sqrt((MyS.D - 2 * MyS.tf) / MyS.tw)
                    Kc = Math.Max(Kc, 0.35)
                    Kc = Math.Min(Kc, 0.76)

                    lambdar = 0.64 * (Kc * MyS.E / MyS.Fy) ^ 0.5
                    MyCalc.Add("<row><c><x v='Kc= " & Math.Round(Kc, 3) & "'/></c></row>")
                    MyCalc.Add("<row><c><x v='" & GREEK_Lamda & "'/><s v='r'/><x v='= 0.64 '/></c><f v='1'><n><x v='Kc E'/><s v='steel'/></n><d><x v='f'/><s v='y'/></d></f><c><x v=' = " & Math.Round(lambdar, 3) & " welded-built I'/></c></row>")
                End If

                ' Comparisons use the unrounded values, while Math.Round only shapes the report
                ' text. Example: a W-shape flange with lambda = 10 against lambdar = 15.84 is
                ' classed nonslender in compression.
                If lambda <= lambdar Then
                    FlangeIsCompact = SteelBeam.SteelCompact.Noncompact
                    Text = GREEK_Lamda & " smaller than " & GREEK_Lamda & "r flanges in compression classified as nonslender Table B4.1a, Item 1."
                Else
                    FlangeIsCompact = SteelBeam.SteelCompact.Slender
                    Text = GREEK_Lamda & " greater than " & GREEK_Lamda & "r flanges in compression classified as slender Table B4.1a, Item 1."

                End If
                MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")

                Text = "Classify flanges in compression/flexure, Table B4.1b, Item 10."
                MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")

                ' Example: E/Fy = 800 gives sqrt = 28.28 and lambdap = 10.75. lambdaT is 28.28 for
                ' rolled shapes and 0.95 * sqrt(Kc E/Fy) for welded ones (20.46 with Kc = 0.58).
                lambdap = 0.38 * (MyS.E / MyS.Fy) ^ 0.5
                ' Kc2 only supplies the coefficient printed in the lambdar row below; the value of
                ' lambdaT itself comes from the branch that follows.
                Dim Kc2 As Double = 1.0
                If MyS.IsWelded Then
                    ' This line reads the Kc computed in the compression step above, so that step
                    ' must stay before this one for welded sections.
                    lambdaT = 0.95 * (Kc * MyS.E / MyS.Fy) ^ 0.5
                    Kc2 = 0.95
                Else
                    lambdaT = 1.0 * (MyS.E / MyS.Fy) ^ 0.5
                End If

                MyCalc.Add("<row><c><x v='" & GREEK_Lamda & "'/><s v='p'/><x v='= 0.38'/></c><f v='1'><n><x v='E'/><s v='steel'/></n><d><x v='f'/><s v='y'/></d></f><c><x v=' = " & Math.Round(lambdap, 3) & ", Flanges in flexure, Table B4.1 Item 1.'/></c></row>")
                MyCalc.Add("<row><c><x v='" & GREEK_Lamda & "'/><s v='r'/><x v='= " & Kc2 & "'/></c><f v='1'><n><x v='Kc E'/><s v='steel'/></n><d><x v='f'/><s v='y'/></d></f><c><x v=' = " & Math.Round(lambdaT, 3) & ", Flanges in flexure, Table B4.1 Item 3.'/></c></row>")

                ' The three-way split covers every real ratio. Example: lambda = 10 with lambdap =
                ' 10.75 gives compact; a built-up flange with lambda = 20 and a welded lambdaT of
                ' 20.46 gives noncompact.
                If lambda <= lambdap Then
                    FlangeIsCompactB = SteelBeam.SteelCompact.Compact
                    Text = GREEK_Lamda & " smaller than " & GREEK_Lamda & "p flanges in flexure classified as compact."
                ElseIf lambda > lambdap And lambda <= lambdaT Then
                    FlangeIsCompactB = SteelBeam.SteelCompact.Noncompact
                    Text = GREEK_Lamda & " smaller than " & GREEK_Lamda & "r but greater than " & GREEK_Lamda & "p  flanges in flexure classified as noncompact."
                ElseIf lambda > lambdaT Then
                    FlangeIsCompactB = SteelBeam.SteelCompact.Slender
                    Text = GREEK_Lamda & " greater than " & GREEK_Lamda & "r flanges in flexure classified as slender."
                End If

                MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")

                'Tabla B 4.1 Case 2

                Text = "Classify webs in compression, Table 4.1a, Item 5."
                MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")

                ' The web ratio subtracts 2 k from the depth and divides by the web thickness. It
                ' overwrites the flange lambda, which later steps in this block no longer need.
                ' Example: D = 400, k = 20 and tw = 8 give (400 - 40) / 8 = 45.
                lambda = (MyS.D - MyS.k * 2.0) / MyS.tw
                lambdar = 1.49 * (MyS.E / MyS.Fy) ^ 0.5

                Text = "<x v='Examine ratio " & GREEK_Lamda & "= '/></c><f v='0'><n><x v='D - 2 k'/></n><d><x v='t'/><s v='w'/></d></f><c><x v=' = " & Math.Round(lambda, 3) & "'/>"
                MyCalc.Add("<row><c>" & Text & "</c></row>")

                MyCalc.Add("<row><c><x v='" & GREEK_Lamda & "'/><s v='r'/><x v='= 1.49'/></c><f v='1'><n><x v='E'/><s v='steel'/></n><d><x v='f'/><s v='y'/></d></f><c><x v=' = " & Math.Round(lambdar, 3) & ", webs in compression, Table B4.1 Item 10.'/></c></row>")

                ' Example: lambda = 45 against lambdar = 1.49 * 28.284 = 42.14 exceeds the limit,
                ' so with E/Fy = 800 this web is classed slender in compression.
                If lambda <= lambdar Then
                    WebIsCompact = SteelBeam.SteelCompact.Noncompact
                    Text = GREEK_Lamda & " smaller than " & GREEK_Lamda & "r webs in compression classified as nonslender."
                Else
                    WebIsCompact = SteelBeam.SteelCompact.Slender
                    Text = GREEK_Lamda & " greater than " & GREEK_Lamda & "r webs in compression classified as slender."
                End If
                MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")
                'B4.1 Item 15.
                Text = "Classify webs in bending, Table 4.1, Item 15."
                MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")

                ' Both limits are reassigned here, and the web lambda from the compression check
                ' is reused for the bending check.
                lambdar = 5.7 * (MyS.E / MyS.Fy) ^ 0.5
                lambdap = 3.76 * (MyS.E / MyS.Fy) ^ 0.5
                MyCalc.Add("<row><c><x v='" & GREEK_Lamda & "'/><s v='p'/><x v='= 3.76'/></c><f v='1'><n><x v='E'/><s v='steel'/></n><d><x v='f'/><s v='y'/></d></f><c><x v=' = " & Math.Round(lambdap, 3) & ", webs in bending, Table B4.1 Item 9.'/></c></row>")
                MyCalc.Add("<row><c><x v='" & GREEK_Lamda & "'/><s v='r'/><x v='= 5.7'/></c><f v='1'><n><x v='E'/><s v='steel'/></n><d><x v='f'/><s v='y'/></d></f><c><x v=' = " & Math.Round(lambdar, 3) & ", webs in bending, Table B4.1 Item 9.'/></c></row>")

                ' Example: with E/Fy = 800, lambdap = 106.35 and lambdar = 161.22, so a web ratio
                ' of 45 is compact in bending even though it was slender in compression.
                If lambda <= lambdap Then
                    WebIsCompactB = SteelBeam.SteelCompact.Compact
                    Text = GREEK_Lamda & " smaller than " & GREEK_Lamda & "p webs in bending classified as compact."
                ElseIf lambda > lambdap And lambda <= lambdar Then
                    WebIsCompactB = SteelBeam.SteelCompact.Noncompact
                    Text = GREEK_Lamda & " smaller than " & GREEK_Lamda & "r but greater than " & GREEK_Lamda & "p  webs in bending classified as noncompact."
                ElseIf lambda > lambdar Then
                    WebIsCompactB = SteelBeam.SteelCompact.Slender
                    Text = GREEK_Lamda & " greater than " & GREEK_Lamda & "r webs in bending classified as slender."
                End If
                MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")


            End If
            ' A pipe has one wall, so every branch below writes the same class into both the web
            ' and the flange outputs.
            If MyS.Type = SteelBeam.SteelSection.Pipe Then
                Text = "Classify pipe section for compact/noncompact status, Table B4.1a Item 9"
                MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")

                ' The ratio is outer diameter over wall thickness. Example: D = 300 and tP = 6
                ' give lambda = 50.
                lambda = MyS.D / MyS.tP
                Text = "Examine ratio " & GREEK_Lamda & "= D/ tp = " & Math.Round(MyS.D, 3) & "/(" & Math.Round(MyS.tP, 3) & ")= " & Math.Round(lambda, 3)
                MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")
                ' Pipe limits scale with E/Fy directly rather than with its square root. With E/Fy
                ' = 800, lambdar is 0.11 * 800 = 88, or 0.19 * 800 = 152 for a composite member.
                If Not MyS.IsComposite Then
                    lambdar = 0.11 * MyS.E / MyS.Fy
                    Text = "In uniform compression: " & GREEK_Lamda & "r= 0.11 E/Fy =  " & Math.Round(lambdar, 3)
                Else
                    lambdar = 0.19 * MyS.E / MyS.Fy
                    Text = "In uniform compression: " & GREEK_Lamda & "r= 0.19 E/Fy =  " & Math.Round(lambdar, 3) & " for composite member Table I1.1a"
                End If
                MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")
                ' For a non-composite pipe, compression has only two outcomes, nonslender or
                ' slender. The composite path adds a compact band below lambdap.
                If Not MyS.IsComposite Then
                    If lambda <= lambdar Then
                        WebIsCompact = SteelBeam.SteelCompact.Noncompact
                        FlangeIsCompact = SteelBeam.SteelCompact.Noncompact
                        Text = GREEK_Lamda & " smaller than " & GREEK_Lamda & "r pipe in compression classified as nonslender."
                        MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")
                    Else
                        WebIsCompact = SteelBeam.SteelCompact.Slender
                        FlangeIsCompact = SteelBeam.SteelCompact.Slender
                        Text = GREEK_Lamda & " greater than " & GREEK_Lamda & "r pipe in compression classified as slender."
                        MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")
                    End If
                Else
                    ' Example: E/Fy = 800 gives lambdap = 120. A composite pipe ratio of 50 is
                    ' then compact, 130 is noncompact and 160 is slender against lambdar = 152.
                    lambdap = 0.15 * MyS.E / MyS.Fy
                    Text = "In uniform compression: " & GREEK_Lamda & "p= 0.15 E/Fy =  " & Math.Round(lambdap, 3) & " Table I1.1a"
                    MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")
                    If lambda > lambdar Then
                        WebIsCompact = SteelBeam.SteelCompact.Slender
                        FlangeIsCompact = SteelBeam.SteelCompact.Slender
                        Text = GREEK_Lamda & " greater than " & GREEK_Lamda & "r pipe in compression classified as slender."
                        MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")
                    ElseIf lambda > lambdap And lambda <= lambdar Then
                        WebIsCompact = SteelBeam.SteelCompact.Noncompact
                        FlangeIsCompact = SteelBeam.SteelCompact.Noncompact
                        Text = GREEK_Lamda & " between " & GREEK_Lamda & "p and " & GREEK_Lamda & "r pipe in compression classified as noncompact."
                        MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")
                    Else
                        WebIsCompact = SteelBeam.SteelCompact.Compact
                        FlangeIsCompact = SteelBeam.SteelCompact.Compact
                        Text = GREEK_Lamda & " smaller than " & GREEK_Lamda & "p pipe in compression classified as slender."
                        MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")
                    End If

                End If

                ' The flexure limits replace the compression limits, and lambda is still the D/tP
                ' ratio. With E/Fy = 800, lambdap is 56 (72 when composite) and lambdar is 248 in
                ' both cases.
                If Not MyS.IsComposite Then
                    Text = "Classify pipe section for compact/noncompact status for flexure, Table B4.1b Item 20"
                    MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")
                    lambdap = 0.07 * MyS.E / MyS.Fy
                    lambdar = 0.31 * MyS.E / MyS.Fy
                    Text = "In flexure: " & GREEK_Lamda & "p= 0.07 E/Fy =  " & Math.Round(lambdap, 3)
                    MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")

                    Text = "In flexure: " & GREEK_Lamda & "r= 0.31 E/Fy =  " & Math.Round(lambdar, 3)
                    MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")
                Else
                    Text = "Classify pipe section for composite compact/noncompact status for flexure, Table I1.1b"
                    MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")
                    lambdap = 0.09 * MyS.E / MyS.Fy
                    lambdar = 0.31 * MyS.E / MyS.Fy
                    Text = "In flexure: " & GREEK_Lamda & "p= 0.09 E/Fy =  " & Math.Round(lambdap, 3)
                    MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")

                    Text = "In flexure: " & GREEK_Lamda & "r= 0.31 E/Fy =  " & Math.Round(lambdar, 3)
                    MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")
                End If

                ' The middle band uses a strict "<" against lambdar, so a ratio exactly equal to
                ' lambdar falls into the final Else here. The I-section checks above use "<=" at
                ' the same boundary. Example: lambda = 50 against lambdap = 56 is compact.
                If lambda <= lambdap Then
                    WebIsCompactB = SteelBeam.SteelCompact.Compact
                    Text = GREEK_Lamda & " smaller than " & GREEK_Lamda & "p pipe in flexure classified as compact."
                ElseIf lambda > lambdap And lambda < lambdar Then
                    WebIsCompactB = SteelBeam.SteelCompact.Noncompact
                    Text = GREEK_Lamda & " smaller than " & GREEK_Lamda & "r but greater than " & GREEK_Lamda & "p  pipe in flexure classified as noncompact."
                Else
                    WebIsCompactB = SteelBeam.SteelCompact.Slender
                    Text = GREEK_Lamda & " greater than " & GREEK_Lamda & "r pipe in flexure classified as slender."
                End If
                MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")

                ' The flange flexure output simply mirrors the web result, because the pipe wall
                ' is a single element.
                FlangeIsCompactB = WebIsCompactB
            End If
            Dim RText As String
            ' Rectangular tubes check the flange wall first and then the web wall. The composite
            ' flag selects both the limits and the table reference text.
            If MyS.Type = SteelBeam.SteelSection.Rectangular_Tube Then
                If Not MyS.IsComposite Then
                    Text = "Classify hollow structural section for compact/noncompact status, Table B4.1b, Item 17"
                    MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")
                    ' The flat flange width is bf minus two wall thicknesses. Example: bf = 200
                    ' and tP = 10 give (200 - 20) / 10 = 18.
                    lambda = (MyS.bf - 2.0 * MyS.tP) / MyS.tP
                    ' Example: E/Fy = 800 gives lambdap = 31.68 and lambdar = 39.60. In the
                    ' composite branch below, the same ratio gives 63.92 and 84.85.
                    lambdap = 1.12 * Math.Sqrt(MyS.E / MyS.Fy)
                    lambdar = 1.4 * Math.Sqrt(MyS.E / MyS.Fy)
                    Text = "Examine ratio " & GREEK_Lamda & "= (Bf-2 tp)/ tp = " & Math.Round(MyS.bf - 2.0 * MyS.tP, 3) & "/(" & Math.Round(MyS.tP, 3) & ")= " & Math.Round(lambda, 3)
                    MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")
                    Text = GREEK_Lamda & "p= 1.12 (E/Fy)^0.5 =  " & Math.Round(lambdap, 3)
                    MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")
                    Text = GREEK_Lamda & "r= 1.4 (E/Fy)^0.5 =  " & Math.Round(lambdar, 3)
                    MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")
                Else
                    Text = "Classify hollow composite structural section for compact/noncompact status, Table I1.1a"
                    MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")
                    lambda = (MyS.bf - 2.0 * MyS.tP) / MyS.tP
                    lambdap = 2.26 * Math.Sqrt(MyS.E / MyS.Fy)
                    lambdar = 3.0 * Math.Sqrt(MyS.E / MyS.Fy)
                    Text = "Examine ratio " & GREEK_Lamda & "= (Bf-2 tp)/ tp = " & Math.Round(MyS.bf - 2.0 * MyS.tP, 3) & "/(" & Math.Round(MyS.tP, 3) & ")= " & Math.Round(lambda, 3)
                    MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")
                    Text = GREEK_Lamda & "p= 2.26 (E/Fy)^0.5 =  " & Math.Round(lambdap, 3)
                    MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")
                    Text = GREEK_Lamda & "r= 3.0 (E/Fy)^0.5 =  " & Math.Round(lambdar, 3)
                    MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")
                End If

                ' The wall limit in uniform compression, kept for the web check below.
                Dim lambdarWall As Double = lambdar
                ' One lambdar serves both as the compression limit here and as the upper flexure
                ' limit below; lambdarWall keeps a copy because the web branch reassigns lambdar.
                ' Example: 18 <= 39.60 gives nonslender.
                If lambda <= lambdar Then
                    FlangeIsCompact = SteelBeam.SteelCompact.Noncompact
                    Text = GREEK_Lamda & " smaller than " & GREEK_Lamda & "r flange HSS in compression classified as nonslender, Table B4.1a, Item 6."
                Else
                    FlangeIsCompact = SteelBeam.SteelCompact.Slender
                    Text = GREEK_Lamda & " greater than " & GREEK_Lamda & "r flange HSS in compression classified as slender, Table B4.1a, Item 6."
                End If
                MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")
                ' RText carries the table reference appended to the flange flexure message; it is
                ' set before the comparison so the text matches the branch taken.
                RText = " Table B4.1b, Item 17."
                If MyS.IsComposite Then RText = " Table I1.1a"
                ' Example: a flange ratio of 18 is below lambdap = 31.68, so the flange is compact
                ' in bending. As with pipes, a ratio exactly equal to lambdar falls into the final
                ' Else.
                If lambda <= lambdap Then
                    FlangeIsCompactB = SteelBeam.SteelCompact.Compact
                    Text = GREEK_Lamda & " smaller than " & GREEK_Lamda & "p flange HSS in bending classified as compact," & RText
                ElseIf lambda > lambdap And lambda < lambdar Then
                    FlangeIsCompactB = SteelBeam.SteelCompact.Noncompact
                    Text = GREEK_Lamda & " smaller than " & GREEK_Lamda & "r but greater than " & GREEK_Lamda & "p HSS flange in bending classified as noncompact, " & RText
                Else
                    FlangeIsCompactB = SteelBeam.SteelCompact.Slender
                    Text = GREEK_Lamda & " smaller than " & GREEK_Lamda & "p HSS flange in compression classified as slender,  " & RText
                End If
                MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")
                ' RText is reset here for the web compression message, and the composite branch
                ' below replaces it with its own reference.
                RText = " Table B4.1a, Item 6."


                If Not MyS.IsComposite Then
                    Text = "Examine HSS classification web in flexure, Table B4.1b, Item 19."
                    MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")
                    ' The web ratio uses the depth minus two walls. Example: D = 300 and tP = 10
                    ' give (300 - 20) / 10 = 28.
                    lambda = (MyS.D - 2.0 * MyS.tP) / MyS.tP
                    Text = "Examine ratio " & GREEK_Lamda & "= (D-2 tp)/ tp = " & Math.Round(MyS.D - 2.0 * MyS.tP, 3) & "/(" & Math.Round(MyS.tP, 3) & ")= " & Math.Round(lambda, 3)
                    MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")
                    ' Example: E/Fy = 800 gives lambdap = 68.45 and lambdar = 161.22. The
                    ' composite branch uses lambdap = 84.85 with the same lambdar.
                    lambdap = 2.42 * Math.Sqrt(MyS.E / MyS.Fy)
                    lambdar = 5.7 * Math.Sqrt(MyS.E / MyS.Fy)
                    Text = GREEK_Lamda & "p= 2.42 (E/Fy)^0.5 =  " & Math.Round(lambdap, 3)
                    MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")
                    Text = GREEK_Lamda & "r= 5.7 (E/Fy)^0.5 =  " & Math.Round(lambdar, 3)
                    MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")
                Else
                    Text = "Examine composite HSS classification web in flexure, Table I1.1b"
                    RText = "Table I1.1b"
                    MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")
                    lambda = (MyS.D - 2.0 * MyS.tP) / MyS.tP
                    Text = "Examine ratio " & GREEK_Lamda & "= (D-2 tp)/ tp = " & Math.Round(MyS.D - 2.0 * MyS.tP, 3) & "/(" & Math.Round(MyS.tP, 3) & ")= " & Math.Round(lambda, 3)
                    MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")
                    lambdap = 3.0 * Math.Sqrt(MyS.E / MyS.Fy)
                    lambdar = 5.7 * Math.Sqrt(MyS.E / MyS.Fy)
                    Text = GREEK_Lamda & "p= 3 (E/Fy)^0.5 =  " & Math.Round(lambdap, 3)
                    MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")
                    Text = GREEK_Lamda & "r= 5.7 (E/Fy)^0.5 =  " & Math.Round(lambdar, 3)
                    MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")
                End If

                ' Web compression is judged against the wall limit in uniform compression (1.4
                ' sqrt(E/Fy), or 3.0 sqrt(E/Fy) when composite), and the same lambda is then used for
                ' the flexure check.
                If lambda <= lambdarWall Then
                    WebIsCompact = SteelBeam.SteelCompact.Noncompact
                    Text = GREEK_Lamda & " smaller than " & GREEK_Lamda & "r web HSS in compression classified as nonslender, " & RText
                Else
                    WebIsCompact = SteelBeam.SteelCompact.Slender
                    Text = GREEK_Lamda & " greater than " & GREEK_Lamda & "r web HSS in compression classified as slender, " & RText
                End If
                ' The web compression row uses whichever RText was left by the branch above, so
                ' moving either assignment changes the printed reference.
                MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")
                ' Example: a web ratio of 28 is nonslender against lambdarWall = 39.60, and
                ' compact in flexure against lambdap = 68.45.
                If lambda <= lambdap Then
                    WebIsCompactB = SteelBeam.SteelCompact.Compact
                    Text = GREEK_Lamda & " smaller than " & GREEK_Lamda & "p HSS in flexure classified as compact."
                ElseIf lambda > lambdap And lambda < lambdar Then
                    WebIsCompactB = SteelBeam.SteelCompact.Noncompact
                    Text = GREEK_Lamda & " smaller than " & GREEK_Lamda & "r but greater than " & GREEK_Lamda & "p HSS in flexure classified as noncompact."
                Else
                    WebIsCompactB = SteelBeam.SteelCompact.Slender
                    Text = GREEK_Lamda & " smaller than " & GREEK_Lamda & "p HSS in flexure classified as slender."
                End If
                MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")

            End If

            ' The returned value is the numerically larger of the two compression codes. Which
            ' class dominates therefore depends on the ordering of the SteelCompact values. For a
            ' section type matched by no branch, both codes are still 0.
            Return Math.Max(WebIsCompact, FlangeIsCompact)
        End Function

        ''' <summary>
        ''' Standalone repeat of the I-section web compression check, usable without an instance
        ''' since it is Shared. It appends its own rows to MyCalc and returns the class instead of
        ''' writing ByRef outputs.
        ''' </summary>
        Public Shared Function AISC_36_16_WebIsCompactCompression(ByRef MyS As SteelBeam, ByRef MyCalc As List(Of String)) As Integer

            '§B4.1 Tabla Section with range of width-to-thickness ratios: compression elements in flexural member; limiting width-ratio.
            Dim Text As String
            Dim Lambda As Double
            Dim Lambdar As Double

            'Tabla B 4.1 Case 2

            Text = "Classify webs in compression, Table 4.1a, Item 5."
            MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")

            ' The ratio is the same one the main routine uses for I-section webs. Example: D =
            ' 400, k = 20 and tw = 8 give 45.
            Lambda = (MyS.D - MyS.k * 2.0) / MyS.tw
            Lambdar = 1.49 * (MyS.E / MyS.Fy) ^ 0.5

            Text = "<x v='Examine ratio " & GREEK_Lamda & "= '/></c><f v='0'><n><x v='D - 2 k'/></n><d><x v='t'/><s v='w'/></d></f><c><x v=' = " & Math.Round(Lambda, 3) & "'/>"
            MyCalc.Add("<row><c>" & Text & "</c></row>")

            MyCalc.Add("<row><c><x v='" & GREEK_Lamda & "'/><s v='r'/><x v='= 1.49'/></c><f v='1'><n><x v='E'/><s v='steel'/></n><d><x v='f'/><s v='y'/></d></f><c><x v=' = " & Math.Round(Lambdar, 3) & ", webs in compression, Table B4.1 Item 10.'/></c></row>")
            Dim WebIsCompact As Integer
            ' Example: with E/Fy = 800, lambdar = 42.14, so a ratio of 45 takes the slender branch
            ' and a ratio of 40 takes the first branch.
            If Lambda <= Lambdar Then
                WebIsCompact = SteelBeam.SteelCompact.Compact
                Text = GREEK_Lamda & " smaller than " & GREEK_Lamda & "r webs in compression classified as nonslender."
            Else
                WebIsCompact = SteelBeam.SteelCompact.Slender
                Text = GREEK_Lamda & " greater than " & GREEK_Lamda & "r webs in compression classified as slender."
            End If
            MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")

            Return WebIsCompact
        End Function
        ''' <summary>
        ''' Instance helper that repeats the I-section web bending check on its own. It computes the
        ''' ratio itself, so it does not depend on the compression helper having run first.
        ''' </summary>
        Public Function AISC_36_16_WebIsCompactFlexure(ByRef MyS As SteelBeam, ByRef MyCalc As List(Of String)) As Integer
            '§B4.1 Tabla Section with range of width-to-thickness ratios: compression elements in flexural member; limiting width-ratio.
            Dim Text As String
            Dim Lambda As Double
            Dim Lambdar As Double
            Dim Lambdap As Double

            'B4.1 Item 15.
            Text = "Classify webs in bending, Table 4.1, Item 15."
            MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")

            ' Example: E/Fy = 800 gives lambdap = 106.35 and lambdar = 161.22. A ratio of 45 is
            ' then compact, 120 is noncompact and 170 is slender.
            Lambda = (MyS.D - MyS.k * 2.0) / MyS.tw
            Lambdar = 5.7 * (MyS.E / MyS.Fy) ^ 0.5
            Lambdap = 3.76 * (MyS.E / MyS.Fy) ^ 0.5
            MyCalc.Add("<row><c><x v='" & GREEK_Lamda & "'/><s v='p'/><x v='= 3.76'/></c><f v='1'><n><x v='E'/><s v='steel'/></n><d><x v='f'/><s v='y'/></d></f><c><x v=' = " & Math.Round(Lambdap, 3) & ", webs in bending, Table B4.1 Item 9.'/></c></row>")
            MyCalc.Add("<row><c><x v='" & GREEK_Lamda & "'/><s v='r'/><x v='= 5.7'/></c><f v='1'><n><x v='E'/><s v='steel'/></n><d><x v='f'/><s v='y'/></d></f><c><x v=' = " & Math.Round(Lambdar, 3) & ", webs in bending, Table B4.1 Item 9.'/></c></row>")
            Dim WebIsCompactB As Integer
            ' The three conditions cover every real ratio; only a NaN ratio, from a 0/0 division,
            ' would leave WebIsCompactB at its default 0 and Text holding the heading row.
            If Lambda <= Lambdap Then
                WebIsCompactB = SteelBeam.SteelCompact.Compact
                Text = GREEK_Lamda & " smaller than " & GREEK_Lamda & "p webs in compression classified as compact."
            ElseIf Lambda > Lambdap And Lambda <= Lambdar Then
                WebIsCompactB = SteelBeam.SteelCompact.Noncompact
                Text = GREEK_Lamda & " smaller than " & GREEK_Lamda & "r but greater than " & GREEK_Lamda & "p  webs in bending classified as noncompact."
            ElseIf Lambda > Lambdar Then
                WebIsCompactB = SteelBeam.SteelCompact.Slender
                Text = GREEK_Lamda & " greater than " & GREEK_Lamda & "r webs in compression classified as slender."
            End If
            MyCalc.Add("<row><c><x v='" & Text & "'/></c></row>")

            ' Only the flexure class is returned. The rows added above stay in MyCalc for the
            ' caller's report.
            Return WebIsCompactB
        End Function
    End Class

End Module
End Namespace
