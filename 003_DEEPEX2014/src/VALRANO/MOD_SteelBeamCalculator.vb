' Performs an AASHTO LRFD-style strength check of a steel member under axial load and biaxial
' bending. Each step is written both as rows in an XML result and as lines in a plain-text report.
' AASHTO_9TH_LRFD_BeamCheck drives the flow: it picks resistance factors, computes stresses and
' calls AASHTO_9TH_IS_SLENDER to classify the section. It then gets nominal axial and bending
' capacities from AASHTO_9TH_Pn, AASHTO_9TH_Mnx and AASHTO_9TH_Mny, factors them, and passes them
' to AASHTO_9TH_COMBINED_CHECKS for the interaction ratio. Slenderness flags and limit ratios
' travel through ByRef arguments and the SteelBeam object, so classification must run before the
' capacity calls that read them.
Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Partial Public Class SteelBeamCalculator

        ''' <summary>
        ''' Fills MyB.Pa, MyB.Fa, MyB.MaX, MyB.MaY and MyB.StressCheck, and sets MyResult to the
        ''' accumulated text report. XML rows are appended in the order the steps run, so reordering
        ''' the steps reorders the report. Positive MyL.P is treated as compression and negative as
        ''' tension.
        ''' </summary>
        Public Sub AASHTO_9TH_LRFD_BeamCheck(ByRef MyS As MOD_SteelBeams.SteelBeam, ByRef MyC As MOD_SteelCodes.Steel_Code, ByRef MyL As MOD_Loads.BeamLoad, ByRef MyB As MOD_SteelBeams.Beam_Check, ByRef MyResult As String, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef MyI As MODprojectInfo.ProjectInformation)
            ' The 0.95 defaults for Phi and PhiB stay in force when MyB.TypeAASHTO is anything
            ' other than 1, 2 or 3. PhiV stays 1, so the flexural factoring further down leaves
            ' Mnx and Mny unchanged.
            Dim Phi As Double = 0.95
            Dim PhiB As Double = 0.95
            Dim PhiV As Double = 1
            ' Each case raises the factor by 0.1 for TUBE sections; for example, case 2 gives 0.6
            ' for a W shape and 0.7 for a pipe. PhiB is kept equal to Phi, so compression and
            ' tension use the same factor.
            Select Case MyB.TypeAASHTO
                Case 1
                    Phi = 0.5
                    If MyS.Type = MyEnums.eSteelType.TUBE Then Phi = 0.6
                    PhiB = Phi
                Case 2
                    Phi = 0.6
                    If MyS.Type = MyEnums.eSteelType.TUBE Then Phi = 0.7
                    PhiB = Phi
                Case 3
                    Phi = 0.7
                    If MyS.Type = MyEnums.eSteelType.TUBE Then Phi = 0.8
                    PhiB = Phi
            End Select



            Dim U_X As Double = Math.Abs(MyL.Mx) + Math.Abs(MyL.MxDL)
            Dim U_Y As Double = Math.Abs(MyL.Myy) + Math.Abs(MyL.MyDL)
            ' The stress is signed because P/A keeps the sign of P, so tension gives a negative
            ' fa. A zero area yields infinity or NaN rather than an exception, since these are
            ' Doubles.
            Dim fa As Double = MyL.P / MyS.A
            ' Dead and live moments are added as absolute values, so opposing signs never cancel.
            ' The 12 converts k-ft to k-in: for example, |10|+|2| = 12 k-ft, and 12*12/24 gives 6
            ' ksi when Sxx is 24.
            Dim FB_x As Double = (Math.Abs(MyL.Mx) + Math.Abs(MyL.MxDL)) * 12 / MyS.Sxx
            Dim FB_y As Double = (Math.Abs(MyL.Myy) + Math.Abs(MyL.MyDL)) * 12 / MyS.Syy
            Dim mes As String = "Axial stress: fa= P/A = " & Math.Round(MyL.P, MyI.RoundF) & "/" & Math.Round(MyS.A, MyI.RoundA) & "= " & Math.Round(fa, MyI.RoundF) & MyI.UnitF & "/" & MyI.UnitA
            MyXML.MyRow.Add("<row><c><x v='" & mes & "'/></c></row>")
            mes = "Bending stress in X-X: fbx= |Mxx + MxxDL|/Sxx = |" & Math.Round(Math.Abs(MyL.Mx), MyI.RoundM) & "+" & Math.Round(Math.Abs(MyL.MxDL), MyI.RoundM) & "| x 12 in/ft /" & Math.Round(MyS.Sxx, MyI.RoundSX) & MyI.UnitSxx & "= " & Math.Round(FB_x, MyI.RoundF) & MyI.UnitF & "/" & MyI.UnitA
            MyXML.MyRow.Add("<row><c><x v='" & mes & "'/></c></row>")
            mes = "Bending stress in Y-Y: fby |Myy + MyyDL|/Syy = |" & Math.Round(Math.Abs(MyL.Myy), MyI.RoundM) & "+" & Math.Round(Math.Abs(MyL.MyDL), MyI.RoundM) & "| x 12 in/ft /" & Math.Round(MyS.Syy, MyI.RoundSX) & MyI.UnitSxx & "= " & Math.Round(FB_y, MyI.RoundF) & MyI.UnitF & "/" & MyI.UnitA
            MyXML.MyRow.Add("<row><c><x v='" & mes & "'/></c></row>")

            ' mes restarts here. The section heading and type lines go into one XML row, and the
            ' next step extends the same string with MyS.Section for the plain-text report only.
            mes = "SECTION: " & MyS.DES & vbCrLf
            If MyS.Type = MyEnums.eSteelType.WBEAM Then mes = mes & "Section is W or I beam" & vbCrLf
            If MyS.Type = MyEnums.eSteelType.TUBE Then mes = mes & "Section is pipe" & vbCrLf
            If MyS.Type = MyEnums.eSteelType.HSS Then mes = mes & "Section is hollow" & vbCrLf
            If MyS.IsCustom Then mes = mes & "Section is custom" & vbCrLf
            MyXML.MyRow.Add("<row><c><x v='" & mes & "'/></c></row>")

            mes = mes & MyS.Section & vbCrLf
            Dim Text As String = mes & vbCrLf
            mes = "Dead Load Moments: MxDL= " & Math.Round(MyL.MxDL, 2) & " k-ft, MyDL= " & Math.Round(MyL.MyDL, 2) & " k-ft"
            MyXML.MyRow.Add("<row><c><x v='" & mes & "'/></c></row>")
            Text = Text & mes & vbCrLf
            ' The Check_KLR output goes only into the text report, not into the XML.
            mes = Check_KLR(MyS, MyL, MyB)
            Text = Text & mes
            Dim LamdaR_Flange As Double
            Dim LamdaR_Web As Double
            Dim LamdaP As Double
            ' A tensile (negative) fa is clamped to 0 before classification. The flag arguments
            ' are MyS members passed ByRef, so the classification writes WebIsCompact,
            ' FlangeIsCompact and their B variants back into MyS, where the checks below and the
            ' capacity calls read them. LamdaR_Flange and LamdaR_Web come back the same way.
            Dim Slender As Integer = AASHTO_9TH_IS_SLENDER(MyS, Math.Max(fa, 0.0), MyS.WebIsCompact, MyS.WebIsCompactB, MyS.FlangeIsCompact, MyS.FlangeIsCompactB, MyXML, LamdaR_Flange, LamdaR_Web)
            ' Only the zero/nonzero distinction of the flags matters here, so flange code 2 and
            ' HSS code 1 both read as slender.
            If MyS.Type = MyEnums.eSteelType.WBEAM Or MyS.Type = MyEnums.eSteelType.UNKNW Or MyS.IsCustom Or MyS.Type = MyEnums.eSteelType.HSS Then
                If MyS.WebIsCompact = 0 Then
                    mes = "Section has non-slender compression"
                Else
                    mes = "Section has slender web in compression"
                End If
                Text = Text & mes & vbCrLf
                If MyS.FlangeIsCompact = 0 Then
                    mes = "Section has non-slender flange in compression"
                Else
                    mes = "Section has slender flange in compression"
                End If
                MyXML.Add_SimpleText(mes)
                Text = Text & mes & vbCrLf
            End If
            ' For pipes the web flag mirrors the flange flag, so one message covers the whole
            ' tube.
            If MyS.Type = MyEnums.eSteelType.TUBE Then
                If MyS.WebIsCompact = 0 Then
                    mes = "Pipe is nonslender"
                Else
                    mes = "Pipe is slender"
                End If
                MyXML.Add_SimpleText(mes)
                Text = Text & mes & vbCrLf
            End If
            If fa >= 0 Then
                Text = Text & "Axial Compression Stress, fa= " & Math.Round(Math.Abs(fa), 2) & " ksi" & vbCrLf
            Else
                Text = Text & "Axial Tensile Stress, fa= " & Math.Round(Math.Abs(fa), 2) & " ksi" & vbCrLf
            End If
            Text = Text & "Bending Stress in X-X, fbx= " & Math.Round(Math.Abs(FB_x), 2) & " ksi" & vbCrLf
            Text = Text & "Bending Stress in Y-Y, fby= " & Math.Round(Math.Abs(FB_y), 2) & " ksi" & vbCrLf

            Dim Fa_Eq As String
            ' The flags and limit ratios from the classification step are handed on here. LamdaP
            ' is declared without a value and passed by reference.
            MyB.Pa = AASHTO_9TH_Pn(MyS, MyB, MyI, MyXML, MyS.WebIsCompact, MyS.FlangeIsCompact, LamdaR_Flange, LamdaR_Web, LamdaP)
            ' MyB.Fa keeps the unfactored nominal stress. Pn_raw keeps the unfactored force for
            ' the report, because MyB.Pa is overwritten with the factored value below.
            MyB.Fa = MyB.Pa / MyS.A
            Dim Pn_raw As Double = MyB.Pa
            If MyL.P >= 0 Then
                Text = Text & "Nominal Compression Cap. Pn= " & Math.Round(MyB.Pa, 2) & " k, Eq. " & Fa_Eq & vbCrLf
                MyB.Pa = MyB.Pa * Phi
                MyXML.Add_TwoParameterMultiply("P", "r", GREEK_PHI, "c", "P", "n", Math.Round(MyB.Pa, 3), "kips", Phi, Math.Round(Pn_raw, 3) & "k")
            Else
                ' Fa*A reproduces Pn, so the tension capacity is PhiB*Pn. Because PhiB equals Phi
                ' on every path through the Select, both branches give the same number, which is
                ' why the factor is labelled with Phi in either case.
                MyB.Pa = MyB.Fa * MyS.A * PhiB
                MyXML.Add_TwoParameterMultiply("P", "r", GREEK_PHI, "t", "P", "n", Math.Round(MyB.Pa, 3), "kips", Phi, Math.Round(Pn_raw, 3) & "k")
                Text = Text & "All. Tension Cap f Pn= " & Math.Round(MyB.Pa, 2) & " k" & vbCrLf
            End If

            Dim Lamda As Double
            Dim Is_Compact As Boolean
            Dim Mx_Compact As Boolean
            Dim My_Compact As Boolean
            ' Lamda is shared by both calls, so whatever Mnx leaves in it is passed into Mny.
            ' Mx_Compact and My_Compact report compactness per axis.
            MyB.MaX = AASHTO_9TH_Mnx(MyS, MyB, MyI, MyXML, Lamda, Mx_Compact, LamdaR_Web, LamdaR_Flange, LamdaP)
            Text = Text & "Nominal Bending Cap. Mnx= " & Math.Round(MyB.MaX, 2) & " k-ft, Eq. " & Fa_Eq & vbCrLf
            MyB.MaY = AASHTO_9TH_Mny(MyS, MyB, MyI, MyXML, Lamda, My_Compact, LamdaR_Web, LamdaR_Flange, LamdaP)
            Text = Text & "Nominal Bending Cap. Mny= " & Math.Round(MyB.MaY, 2) & " k-ft, Eq. " & Fa_Eq & vbCrLf
            ' The nominal values are saved so the report can show both sides of Mr = PhiV*Mn.
            Dim mnxBefore As Double = MyB.MaX
            Dim mnyBefore As Double = MyB.MaY
            MyB.MaX = MyB.MaX * PhiV
            MyXML.Add_TwoParameterMultiply("M", "rx", GREEK_PHI, "f", "M", "nx", Math.Round(MyB.MaX, 3), "k-ft", PhiV, Math.Round(mnxBefore, 3) & "k-ft")
            MyB.MaY = MyB.MaY * PhiV
            MyXML.Add_TwoParameterMultiply("M", "ry", GREEK_PHI, "f", "M", "ny", Math.Round(MyB.MaY, 3), "k-ft", PhiV, Math.Round(mnyBefore, 3) & "k-ft")

            ' Is_Compact becomes True only when both axes report compact; otherwise it keeps its
            ' Boolean default of False.
            If Mx_Compact = True And My_Compact = True Then Is_Compact = True

            'comprobacion de esfuerzos combinados
            Dim MrX As Double
            Dim MrY As Double
            ' The total moments are passed again as the same absolute sums used for FB_x and FB_y.
            ' The ratio is rounded to 3 decimals before the >1 test, so 1.0004 becomes 1.0 and is
            ' reported adequate. MrX and MrY come back by reference and replace the factored
            ' capacities stored just above.
            MyB.StressCheck = Math.Round(AASHTO_9TH_COMBINED_CHECKS(MyS, Is_Compact, MyB, MyC, Fa_Eq, MyL.P, Math.Abs(MyL.Mx) + Math.Abs(MyL.MxDL), Math.Abs(MyL.Myy) + Math.Abs(MyL.MyDL), MyXML, MrX, MrY), 3)
            MyB.MaX = MrX
            MyB.MaY = MrY
            If MyB.StressCheck > 1 Then
                mes = ">1.0 Section not adequate."
            Else
                mes = "<=1.0 Section adequate."
            End If
            Text = Text & "Combined Stress Check= " & MyB.StressCheck & " " & mes & " Eq. " & Fa_Eq & vbCrLf
            ' MyResult is written only at the end, so if an exception is thrown midway, the
            ' caller's string is left as it was passed in.
            MyResult = Text
        End Sub

        ''' <summary>
        ''' Returns the larger of the web and flange codes. It is 0 when both are non-slender, and
        ''' otherwise 1 or 2 depending on the section family.
        ''' </summary>
        Public Function AASHTO_9TH_IS_SLENDER(ByRef MyS As MOD_SteelBeams.SteelBeam, fa As Double, ByRef WebIsCompact As Integer, ByRef WebIsCompactB As Integer, ByRef FlangeIsCompact As Integer, ByRef FlangeIsCompactB As Integer, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef LamdaR_Flange As Double, ByRef LamdaR_Web As Double) As Integer
            ' These resets make a plate, bar or any type that matches no branch below report
            ' non-slender. In those cases the B flags and the limit ratios keep whatever values
            ' the caller already had.
            FlangeIsCompact = 0
            WebIsCompact = 0
            If MyS.Type = MyEnums.eSteelType.PLATE Or MyS.Type = MyEnums.eSteelType.BAR Then Return 0
            'Revisar los flanges, tables 6.9.4.2.1 para comprobar slenderness

            Dim Lamda As Double
            Dim LamdaR As Double
            Dim Text As String
            ' Custom sections enter this branch whatever their type. A custom TUBE or HSS then
            ' also runs its own branch below, whose results overwrite the ones set here.
            If MyS.Type = MyEnums.eSteelType.WBEAM Or MyS.Type = MyEnums.eSteelType.UNKNW Or MyS.IsCustom Then
                Text = "Classify section flange for slenderness status, Table 6.9.4.2.1"
                MyXML.MyRow.Add("<row><c><x v='" & Text & "'/></c></row>")
                ' kf halves bf for W shapes and uses the full width for UNKNW shapes.
                Dim kf As Double = 0.5
                If MyS.Type = MyEnums.eSteelType.UNKNW Then kf = 1.0
                Lamda = kf * MyS.bf / MyS.tf
                If MyS.Type = MyEnums.eSteelType.UNKNW Then
                    Text = "<x v='" & GREEK_Lamda & "= '/></c><f v='0'><n><x v='b'/><s v='f'/></n><d><x v='t'/><s v='f'/></d></f><c><x v=' = " & Math.Round(Lamda, 3) & "'/>"
                    MyXML.MyRow.Add("<row><c>" & Text & "</c></row>")
                    ' For example, with E=29000 and Fy=50, sqrt(580) is about 24.08, so LamdaR is
                    ' about 10.84.
                    LamdaR = 0.45 * (MyS.E / MyS.Fy) ^ 0.5
                    LamdaR_Flange = LamdaR
                    MyXML.MyRow.Add("<row><c><x v='" & GREEK_Lamda & "'/><s v='r'/><x v='= 0.45 '/></c><f v='1'><n><x v='E'/><s v='steel'/></n><d><x v='f'/><s v='y'/></d></f><c><x v=' = " & Math.Round(LamdaR, 3) & "'/></c></row>")

                Else
                    Text = "<x v='" & GREEK_Lamda & "= '/></c><f v='0'><n><x v='0.5 b'/><s v='f'/></n><d><x v='t'/><s v='f'/></d></f><c><x v=' = " & Math.Round(Lamda, 3) & "'/>"
                    MyXML.MyRow.Add("<row><c>" & Text & "</c></row>")
                    If MyS.IsWelded = True Then
                        MyXML.Add_SimpleText("Equations for welded member")
                        ' kc depends on the web ratio D/tw. D/tw=100 gives 4/10 = 0.4, which is
                        ' inside the range; D/tw=25 gives 0.8, which is clamped to 0.76.
                        Dim k As Double = 4 / Math.Sqrt(MyS.D / MyS.tw)
                        MyXML.Add_FractionTwoByOne("k", "c", "4", "", "", "t", "w", "0.5", "D", "", "0.5", Math.Round(k, 3), " Eq. 6.9.4.2.1-2")
                        k = Math.Max(k, 0.35)
                        k = Math.Min(k, 0.76)
                        MyXML.Add_SimpleText("Kc must be between 0.35 and 0.76")
                        MyXML.Add_SimpleEqual("k", "c", Math.Round(k, 3), "Eq. 6.9.4.2.1-3")
                        LamdaR = 0.64 * (MyS.E * k / MyS.Fy) ^ 0.5
                        LamdaR_Flange = LamdaR
                        MyXML.MyRow.Add("<row><c><x v='" & GREEK_Lamda & "'/><s v='r'/><x v='= 0.64 '/></c><f v='1'><n><x v='Kc E'/><s v='steel'/></n><d><x v='f'/><s v='y'/></d></f><c><x v=' = " & Math.Round(LamdaR, 3) & "'/></c></row>")
                    Else
                        ' This is the limit for non-welded flanges; with E/Fy=580 it is
                        ' 0.56*24.08, about 13.49.
                        LamdaR = 0.56 * (MyS.E / MyS.Fy) ^ 0.5
                        LamdaR_Flange = LamdaR
                        MyXML.MyRow.Add("<row><c><x v='" & GREEK_Lamda & "'/><s v='r'/><x v='= 0.56 '/></c><f v='1'><n><x v='E'/><s v='steel'/></n><d><x v='f'/><s v='y'/></d></f><c><x v=' = " & Math.Round(LamdaR, 3) & "'/></c></row>")
                    End If
                End If

                ' Flange codes in this branch are 0 for non-slender and 2 for slender; the tube
                ' and HSS branches use 1 instead of 2.
                If Lamda <= LamdaR Then
                    FlangeIsCompact = 0
                    Text = GREEK_Lamda & " smaller than " & GREEK_Lamda & "r flanges in compression classified as non-slender."
                Else
                    FlangeIsCompact = 2
                    Text = GREEK_Lamda & " greater than " & GREEK_Lamda & "r flanges in compression classified as slender"
                End If
                MyXML.Add_SimpleText(Text)


                Text = "Classify webs in compression, Table 6.9.4.2.1-1, pg. 6-111"
                MyXML.MyRow.Add("<row><c><x v='" & Text & "'/></c></row>")
                ' The web ratio uses D minus twice MyS.k, which is the section member, not the
                ' local kc above. With E/Fy=580 the limit is 1.49*24.08, about 35.88.
                Lamda = (MyS.D - (MyS.k * 2)) / MyS.tw
                LamdaR = 1.49 * (MyS.E / MyS.Fy) ^ 0.5

                Text = "<x v='Examine ratio " & GREEK_Lamda & "= '/></c><f v='0'><n><x v='D - 2 k'/></n><d><x v='t'/><s v='w'/></d></f><c><x v=' = " & Math.Round(Lamda, 3) & "'/>"
                MyXML.MyRow.Add("<row><c>" & Text & "</c></row>")

                MyXML.MyRow.Add("<row><c><x v='" & GREEK_Lamda & "'/><s v='r'/><x v='= 1.49'/></c><f v='1'><n><x v='E'/><s v='steel'/></n><d><x v='f'/><s v='y'/></d></f><c><x v=' = " & Math.Round(LamdaR, 3) & ", webs in compression, Table B4.1 Item 10.'/></c></row>")

                If Lamda <= LamdaR Then
                    WebIsCompact = 0
                    Text = GREEK_Lamda & " smaller than " & GREEK_Lamda & "r webs in compression classified as compact."
                Else
                    WebIsCompact = 2
                    Text = GREEK_Lamda & " greater than " & GREEK_Lamda & "r webs in compression classified as slender."
                End If
                MyXML.MyRow.Add("<row><c><x v='" & Text & "'/></c></row>")
                ' This branch sets neither WebIsCompactB nor FlangeIsCompactB, so those keep the
                ' values MyS already had.
                LamdaR_Web = LamdaR
            End If
            If MyS.Type = MyEnums.eSteelType.TUBE Then
                Text = "Classify section flange for slenderness status, Table 6.9.4.2.1"
                MyXML.Add_SimpleText(Text)
                ' The pipe limit is a straight E/Fy ratio with no square root. For example,
                ' 0.11*580 = 63.8, so D/tP = 40 is non-slender.
                Lamda = MyS.D / MyS.tP
                LamdaR = 0.11 * MyS.E / MyS.Fy
                Text = "Examine ratio " & GREEK_Lamda & "= D/ tp = " & Math.Round(MyS.D, 3) & "/(" & Math.Round(MyS.tP, 3) & ")= " & Math.Round(Lamda, 3)
                MyXML.Add_SimpleText(Text)
                Text = "In uniform compression: " & GREEK_Lamda & "r= 0.11 E/Fy =  " & Math.Round(LamdaR, 3)
                MyXML.Add_SimpleText(Text)
                If Lamda <= LamdaR Then
                    WebIsCompact = 0
                    FlangeIsCompact = 0
                    Text = GREEK_Lamda & " smaller than " & GREEK_Lamda & "r pipe in compression classified as nonslender."
                Else
                    WebIsCompact = 1
                    FlangeIsCompact = 1
                    Text = GREEK_Lamda & " greater than " & GREEK_Lamda & "r pipe in compression classified as slender."
                End If
                ' Both limit ratios and both B flags take the same pipe values, so a slender pipe
                ' gives code 1 for web and flange alike.
                LamdaR_Flange = LamdaR
                LamdaR_Web = LamdaR
                FlangeIsCompactB = FlangeIsCompact
                WebIsCompactB = FlangeIsCompact


            End If
            If MyS.Type = MyEnums.eSteelType.HSS Then
                Text = "Classify hollow structural section for compact/noncompact status, Table 6.9.4.2.1, pg. 6-117"
                MyXML.Add_SimpleText(Text)
                ' The flat width subtracts three wall thicknesses. For example, bf=8 and tP=0.25
                ' give 7.25/0.25 = 29, which is under the hot-rolled limit of 1.4*24.08 (about
                ' 33.7), so the flange is non-slender.
                Lamda = (MyS.bf - 3 * MyS.tP) / MyS.tP
                Text = "Examine ratio " & GREEK_Lamda & "= (Bf-3 tp)/ tp = " & Math.Round(MyS.bf - 3 * MyS.tP, 3) & "/(" & Math.Round(MyS.tP, 3) & ")= " & Math.Round(Lamda, 3)
                MyXML.Add_SimpleText(Text)
                If MyS.IsColdFormed Then
                    LamdaR = 1.28 * Math.Sqrt(MyS.E / MyS.Fy)
                    Text = GREEK_Lamda & "r= 1.28 (E/Fy)^0.5 =  " & Math.Round(LamdaR, 3) & " for cold formed HSS"
                    MyXML.Add_SimpleText(Text)
                Else
                    LamdaR = 1.4 * Math.Sqrt(MyS.E / MyS.Fy)
                    Text = GREEK_Lamda & "r= 1.4 (E/Fy)^0.5 =  " & Math.Round(LamdaR, 3) & " for hot rolled HSS"
                    MyXML.Add_SimpleText(Text)
                End If
                LamdaR_Flange = LamdaR
                ' If Lamda is NaN, neither comparison holds: the flag stays 0 and the previously
                ' logged Text is added again.
                If Lamda <= LamdaR Then
                    FlangeIsCompact = 0
                    Text = GREEK_Lamda & " smaller, equal than " & GREEK_Lamda & "p flange HSS in compression classified as non-slender"
                ElseIf Lamda > LamdaR Then
                    FlangeIsCompact = 1
                    Text = GREEK_Lamda & " greater than " & GREEK_Lamda & "p flange HSS in compression classified as slender"
                End If
                MyXML.Add_SimpleText(Text)
                FlangeIsCompactB = FlangeIsCompact

                Text = "Examine HSS classification web in flexure, Table 6.9.4.2.1, pg. 6-117"

                ' The web ratio uses the same LamdaR as the flange, with D in place of bf.
                Lamda = (MyS.D - 3 * MyS.tP) / MyS.tP
                Text = "Examine ratio " & GREEK_Lamda & "= (D-3 tp)/ tp = " & Math.Round(MyS.D, 3) & "/(" & Math.Round(MyS.tP, 3) & ")= " & Math.Round(Lamda, 3)
                MyXML.Add_SimpleText(Text)

                If Lamda <= LamdaR Then
                    WebIsCompact = 0
                    Text = GREEK_Lamda & " smaller, equal than " & GREEK_Lamda & "r web HSS in compression classified as non-slender"
                ElseIf Lamda > LamdaR Then
                    WebIsCompact = 1
                    Text = GREEK_Lamda & " greater than " & GREEK_Lamda & "r web  HSS in compression classified as slender"
                End If
                MyXML.Add_SimpleText(Text)
                WebIsCompactB = WebIsCompact
                LamdaR_Web = LamdaR
            End If

            ' For example, an HSS with a slender web and a non-slender flange returns Max(1, 0) =
            ' 1.
            Return Math.Max(WebIsCompact, FlangeIsCompact)
        End Function


    End Class
End Module
End Namespace
