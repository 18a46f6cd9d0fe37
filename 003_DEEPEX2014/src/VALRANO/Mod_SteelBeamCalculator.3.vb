' Implements AS 4100 style steel checks: element slenderness, section classification, effective
' section modulus and effective area, axial capacities, a combined axial and bending ratio, moment
' amplification and member compression capacity. The classifier calls the slenderness routine for
' flange and web, or a pipe routine, and takes its limits from the limit subs. It hands back the
' governing slenderness and its two limits through ByRef arguments. The modulus and effective-area
' routines consume those three values, so classification must run first. Each routine that
' receives MyCalc appends its steps to that shared report in call order.
Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Partial Public Class SteelBeamCalculator
#Region "AS 4100"
        ''' <summary>
        ''' Returns the plate slenderness λe = (b/t)·√(Fy/ε), with ε starting at 250 and rescaled
        ''' into the project's unit system. Example in unit system 2: b = 95, t = 12, Fy = 300 gives
        ''' 7.917 × 1.095 ≈ 8.67. The CheckFlange flag only chooses the heading written to MyCalc;
        ''' the arithmetic is the same for flange and web.
        ''' </summary>
        Public Function AS4100_Slenderness_Lamda(ByRef B As Double, ByRef t As Double, ByRef Fy As Double, ByRef MyI As ProjectInformation, ByRef MyCalc As MyXML_Result, ByRef CheckFlange As Boolean) As Double
            Dim Section_Lamda As Double
            Dim epsilon As Double = 250.0#
            Dim unitCaseMultFy As Integer = 1

            If CheckFlange Then
                MyCalc.Add_SimpleText("Classify section Flange for compression:")
            Else
                MyCalc.Add_SimpleText("Classify section Web for compression:")
            End If

            ' Unit system 2 keeps ε = 250 unchanged. Any other system multiplies it by the fc
            ' factor of UnitConvert(1) over that of the entry indexed by UnitSystem − 1, so Fy
            ' must already be in that system's units.
            If MyI.UnitSystem <> 2 Then
                epsilon *= UnitConvert(1).fc / UnitConvert(MyI.UnitSystem - 1).fc
            End If
            Section_Lamda = B / t * Math.Sqrt(Fy / epsilon)

            ' The report line shows the formula with a literal 250 under Fy and the slenderness
            ' rounded to three places; the returned value is not rounded.
            MyCalc.Add_OneParameterMergeTwoParameterFraction(GREEK_Lamda, "e", "(b/t)", "", "", "F", "y", "250", "", Math.Round(Section_Lamda, 3), "", 1)


            Return Section_Lamda
        End Function
        ''' <summary>
        ''' Returns the interaction sum of the axial ratio P/Psd and the two moment ratios, where
        ''' Psd, MsdXX and MsdYY are capacities supplied by the caller. The 0.9 factor applies only
        ''' to the two moment terms; the axial term uses Psd as given.
        ''' </summary>
        Public Function Check_SteelBeam_AS4100(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, ByRef MyC As Steel_Code, ByVal P As Double, ByVal Mx As Double, ByVal Myy As Double, ByRef Psd As Double, ByRef MsdXX As Double, ByRef MsdYY As Double, ByRef MyCalc As MyXML_Result) As Double

            ' Writes φ = 0.9 into the report before the ratio, so the reader sees the factor that
            ' the lines below apply to the moment denominators.
            MyCalc.Add_SimpleEqual(GREEK_PHI, "bending", "0.9", " for following equation")

            Dim R_semi_rigid1 As Double
            Dim R_semi_rigid2 As Double
            Dim SectionCapacity As Double
            Dim Check_1 As Double
            Dim Check_2 As Double
            Dim Check_3 As Double
            Dim Check_4 As Double

            '1 - Tension/Compression
            R_semi_rigid1 = Math.Abs((P / (MyS.A)))

            '2 - bending 501.3.2-1 
            R_semi_rigid2 = 0.0
            Try
                ' With Double operands a zero Psd gives an infinite ratio, or NaN when P is also
                ' zero, and that value flows unchanged into the sum.
                R_semi_rigid2 = P / (Psd)
            Catch ex As Exception
            End Try

            '3 - axial and bending 501.4.2
            Check_1 = 0.0

            Try
                ' Moment demand over φ times moment capacity about the x axis; e.g. Mx = 45, MsdXX
                ' = 100 gives 45 / 90 = 0.5.
                Check_1 = Mx / (0.9 * MsdXX)
            Catch ex As Exception
            End Try

            Check_2 = 0.0
            Try
                ' Same ratio about the second axis; the report terms built below label this axis z
                ' although the arguments use y.
                Check_2 = Myy / (0.9 * MsdYY)
            Catch ex As Exception
            End Try
            ' This is a sum of the magnitudes of the three ratios, so a negative P or moment
            ' adds to the total as a positive one does. Example: 100/500 + 50/(0.9×100) + 10/(0.9×50) = 0.2 + 0.556 +
            ' 0.222 = 0.978.
            Check_3 = Math.Abs(R_semi_rigid2) + Math.Abs(Check_1) + Math.Abs(Check_2)

            ' The three slots hold the report terms N_ed/N_rd, M_x,sd/(φ M_x,rd) and M_z,sd/(φ
            ' M_z,rd), which are joined into one displayed equation at the end.
            Dim CheckFinalArr(2) As String
            ' Each term is described by eight parallel one-element arrays; only the symbol parts
            ' are filled, and the value, numerator, calculation and visibility slots stay Nothing.
            Dim P1 = New String(0) {}
            Dim den1 = New String(0) {}
            Dim num1 = New String(0) {}
            Dim value1 = New String(0) {}
            Dim calc1 = New String(0) {}
            Dim symbol1 = New String(0) {}
            Dim index1 = New String(0) {}
            Dim showVC1 = New String(0) {}

            P1(0) = "N"
            den1(0) = "ed"
            symbol1(0) = "N"
            index1(0) = "rd"

            ' The first term passes an empty operator so the equation starts with N_ed/N_rd; the
            ' later terms pass "+".
            CheckFinalArr(0) = MyCalc.Return_FractionGeneric("", "", value1, P1, den1, num1, calc1, symbol1, index1, showVC1)

            ' Fresh arrays are created before each term so no entries from the previous term are
            ' shared with the next call.
            P1 = New String(0) {}
            den1 = New String(0) {}
            num1 = New String(0) {}
            value1 = New String(0) {}
            calc1 = New String(0) {}
            symbol1 = New String(0) {}
            index1 = New String(0) {}
            showVC1 = New String(0) {}

            P1(0) = "M"
            den1(0) = "x,sd"
            symbol1(0) = GREEK_PHI & " M"
            index1(0) = "x,rd"

            CheckFinalArr(1) = MyCalc.Return_FractionGeneric("+", "", value1, P1, den1, num1, calc1, symbol1, index1, showVC1)

            P1 = New String(0) {}
            den1 = New String(0) {}
            num1 = New String(0) {}
            value1 = New String(0) {}
            calc1 = New String(0) {}
            symbol1 = New String(0) {}
            index1 = New String(0) {}
            showVC1 = New String(0) {}

            P1(0) = "M"
            den1(0) = "z,sd"
            symbol1(0) = GREEK_PHI & " M"
            index1(0) = "z,rd"

            CheckFinalArr(2) = MyCalc.Return_FractionGeneric("+", "", value1, P1, den1, num1, calc1, symbol1, index1, showVC1)

            ' The report gets the sum rounded to three places, while the caller receives the
            ' unrounded Check_3.
            MyCalc.Add_GenericEquations("RAT", "1", CheckFinalArr, Math.Round(Check_3, 3), " ")

            Return Check_3
        End Function
        ''' <summary>
        ''' Classifies the section as 0 (compact), 1 (non-compact) or 2 (slender) by comparing the
        ''' governing element slenderness with its plasticity limit λsp and yield limit λsy. It
        ''' returns that class and writes the governing λs, λsp and λsy to the ByRef outputs. Types
        ''' 0, 2, 3 and custom sections check flange and web; Type 1 uses the pipe routine. A
        ''' section matching none of these leaves all three values at 0, and 0 ≤ 0 classifies it as
        ''' compact.
        ''' </summary>
        Public Function AS4100_Check_Slenderness_Is_Compact(ByRef MyS As SteelBeam, ByRef My_Fy As Double, ByRef Section_Lamda_S As Double, ByRef Section_Lamda_SP As Double, ByRef Section_Lamda_SY As Double, ByRef WebIsCompact As Integer, ByRef WebIsCompactB As Integer, ByRef FlangeIsCompact As Integer, ByRef FlangeIsCompactB As Integer, ByRef MyI As ProjectInformation, ByRef MyCalc As MyXML_Result) As Integer
            Dim Lambda_Section_f As Double
            Dim Lambda_Section_w As Double
            Dim Lambda_Section_SPf As Double = 0.0
            Dim Lambda_Section_SYf As Double = 0.0
            Dim Lambda_Section_SPw As Double = 0.0
            Dim Lambda_Section_SYw As Double = 0.0
            Dim Lambda_ratio_w As Double
            Dim Lambda_ratio_f As Double
            Dim Section_lamda As Double = 0.0
            Dim Governing_Lamda_SP As Double = 0.0
            Dim Governing_Lamda_SY As Double = 0.0
            Dim tF As Double
            Dim tW As Double
            Dim BF As Double
            Dim bW As Double
            Dim pipeD As Double
            Dim pipeT As Double
            Dim AS_FH_Lambda_Check As Boolean

            ' Or evaluates every operand. A Type 1 section flagged custom runs this block and then
            ' the pipe block below, whose results replace these.
            If MyS.Type = 0 Or MyS.Type = 3 Or MyS.Type = 2 Or MyS.IsCustom Then
                'Flange
                tF = MyS.tf
                tW = MyS.tw
                If MyS.Type = 0 Then
                    ' For Type 0 the flange width is one outstand, half of bf less the web
                    ' thickness; e.g. bf = 200, tw = 10 gives 95. Other types use the full bf.
                    BF = (MyS.bf - tW) / 2
                Else
                    BF = MyS.bf
                End If
                ' The web's clear depth excludes both flanges; e.g. D = 400, tF = 12 gives 376.
                bW = MyS.D - 2 * tF
                Lambda_Section_f = AS4100_Slenderness_Lamda(BF, tF, My_Fy, MyI, MyCalc, True)
                ' A Type 0 flange outstand takes the limits for a plate supported on one edge in
                ' uniform compression; other flanges and the web take the limits for a plate
                ' supported on both edges. Only the cold-formed flag picks them: 30/40 if cold-formed,
                ' 30/45 otherwise for both-edge plates.
                If MyS.Type = 0 Then
                    AS_Slenderness_Limits_Flat_One_Edge_Sup_Uniform_Comp(MyS, True, False, Lambda_Section_SPf, Lambda_Section_SYf)
                Else
                    AS_Slenderness_Limits_Flat_Both_Edges_Sup_Uniform_Comp(MyS, True, False, Lambda_Section_SPf, Lambda_Section_SYf)
                End If
                ' Dividing each element's slenderness by its own yield limit puts flange and web
                ' on a common scale, so the one nearer its limit can be chosen in the comparison
                ' below.
                Lambda_ratio_f = Lambda_Section_f / Lambda_Section_SYf
                ' Per-element class: at or below λsp is 0, above λsp up to λsy is 1, and beyond
                ' λsy is 2. The block further down overwrites these with the governing class.
                If Lambda_Section_f <= Lambda_Section_SPf Then
                    FlangeIsCompact = 0
                ElseIf Lambda_Section_SPf < Lambda_Section_f And Lambda_Section_f <= Lambda_Section_SYf Then
                    FlangeIsCompact = 1
                Else
                    FlangeIsCompact = 2
                End If
                'web
                Lambda_Section_w = AS4100_Slenderness_Lamda(bW, tW, My_Fy, MyI, MyCalc, False)
                ' The web always takes the both-edges-supported uniform compression limits.
                AS_Slenderness_Limits_Flat_Both_Edges_Sup_Uniform_Comp(MyS, True, False, Lambda_Section_SPw, Lambda_Section_SYw)
                Lambda_ratio_w = Lambda_Section_w / Lambda_Section_SYw
                If Lambda_Section_w <= Lambda_Section_SPw Then
                    WebIsCompact = 0
                ElseIf Lambda_Section_SPw < Lambda_Section_w And Lambda_Section_w <= Lambda_Section_SYw Then
                    WebIsCompact = 1
                Else
                    WebIsCompact = 2
                End If

                ' Worked case in unit system 2 with Fy = 300, Type 0, bf = 200, tf = 12, tw = 10,
                ' D = 400. The flange gives 8.67 against 9/16, a ratio of 0.54, and the web gives
                ' 41.19 against 30/45, a ratio of 0.92. The web governs and the section is class
                ' 1. On a tie the web is chosen.
                If Lambda_ratio_f > Lambda_ratio_w Then
                    Governing_Lamda_SP = Lambda_Section_SPf
                    Governing_Lamda_SY = Lambda_Section_SYf
                    Section_lamda = Lambda_Section_f
                Else
                    Governing_Lamda_SP = Lambda_Section_SPw
                    Governing_Lamda_SY = Lambda_Section_SYw
                    Section_lamda = Lambda_Section_w
                End If
            End If
            ' For circular hollow sections the slenderness comes from the pipe routine with D and
            ' tP, and the CHS limits 50/120 are used directly without any flange/web comparison.
            If MyS.Type = 1 Then
                pipeD = MyS.D
                pipeT = MyS.tP
                Section_lamda = AS4100_Slenderness_Lamda_Pipe(pipeD, pipeT, My_Fy, MyI, MyCalc)
                AS_Slenderness_Limits_Circular_Hollow_Sections(MyS, True, False, Governing_Lamda_SP, Governing_Lamda_SY)
            End If

            ' All four flags, including the B variants, are set from the governing element alone.
            ' The earlier per-element flags do not survive, and the value returned below equals
            ' this single class.
            If Section_lamda <= Governing_Lamda_SP Then
                WebIsCompact = 0
                FlangeIsCompact = 0
                WebIsCompactB = 0
                FlangeIsCompactB = 0
            ElseIf Governing_Lamda_SP < Section_lamda And Section_lamda <= Governing_Lamda_SY Then
                WebIsCompact = 1
                FlangeIsCompact = 1
                WebIsCompactB = 1
                FlangeIsCompactB = 1
            Else
                WebIsCompact = 2
                FlangeIsCompact = 2
                WebIsCompactB = 2
                FlangeIsCompactB = 2
            End If

            Section_Lamda_S = Section_lamda
            Section_Lamda_SP = Governing_Lamda_SP
            Section_Lamda_SY = Governing_Lamda_SY

            Return Math.Max(FlangeIsCompact, WebIsCompact)
        End Function
        ''' <summary>
        ''' Returns the effective section modulus about one axis from the governing λs, λsp and λsy
        ''' produced by the classifier. Compact sections take the lesser of Z and 1.5S. Non-compact
        ''' sections interpolate linearly from S at λsy up to that lesser value at λsp. Slender
        ''' sections reduce S by λsy/λs, squared for flat plates with peak compression at the free
        ''' edge; circular sections take the lesser of a root form and a squared form.
        ''' DirectionSubscript only labels report lines.
        ''' </summary>
        Public Function AS4100_Return_Used_Section_Modulus(ByRef Beam_Selastic As Double, ByRef Beam_Zplastic As Double, ByRef Section_Lamda_S As Double, ByRef Section_Lamda_SP As Double, ByRef Section_Lamda_SY As Double, ByRef IsCircular As Boolean, ByRef IsUniformCompression As Boolean, ByRef MyCalc As MyXML_Result, ByRef DirectionSubscript As String) As Double
            Dim Section_Modulus_Zc As Double
            Dim Section_Modulus_Zs As Double = 0.0
            Dim Section_Modulus_Z As Double = 0.0
            Dim Section_Modulus_ZielLtb1 As Double = 0.0
            Dim Section_Modulus_ZielLtb2 As Double = 0.0
            Dim Section_Modulus_1_4Z As Double = 0.0

            MyCalc.Add_SimpleText("Section Modulus calculations according to slenderness:")
            AS4100_Return_Used_Section_Modulus = Beam_Selastic
            If Section_Lamda_S <= Section_Lamda_SP Then
                Section_Modulus_Zc = 1.5 * Beam_Selastic
                MyCalc.Add_TwoParameterMultiply("Z", "1", "1.5", "", "S", DirectionSubscript, Math.Round(Section_Modulus_Zc, 6), "")
                Section_Modulus_Z = Math.Min(Beam_Zplastic, Section_Modulus_Zc)
                MyCalc.Add_SimpleText("Section is compact, so, the section modulus will be the lesser of Z" & DirectionSubscript & " and 1.5*S" & DirectionSubscript & "= " & Math.Round(Section_Modulus_Z, 5))
            ElseIf Section_Lamda_S > Section_Lamda_SP And Section_Lamda_S <= Section_Lamda_SY Then
                Section_Modulus_Zc = 1.5 * Beam_Selastic
                Section_Modulus_Zs = Math.Min(Beam_Zplastic, Section_Modulus_Zc)
                MyCalc.Add_TwoParameterMultiply("Z", "1", "1.5", "", "S", DirectionSubscript, Math.Round(Section_Modulus_Zc, 6), "")
                MyCalc.Add_SimpleText("Zc lesser of Z" & DirectionSubscript & " and 1.5*S" & DirectionSubscript & "= " & Math.Round(Section_Modulus_Zs, 5))
                ' Example: S = 100, Z = 120, λsp = 30, λsy = 45, λs = 35 gives Zc = min(120, 150)
                ' = 120 and Z = 100 + (10/15)·20 ≈ 113.3. At λs = λsp this reaches Zc, and at λs =
                ' λsy it falls to S.
                Section_Modulus_Z = Beam_Selastic + ((Section_Lamda_SY - Section_Lamda_S) / (Section_Lamda_SY - Section_Lamda_SP)) * (Section_Modulus_Zs - Beam_Selastic)
                MyCalc.Add_OneParameterMergeFractionFourParamTimesTwoParamMerge("Z", "r." & DirectionSubscript, "S", "el." & DirectionSubscript,
                    "+", GREEK_Lamda, "sy", "", "-", GREEK_Lamda, "s", "",
                    GREEK_Lamda, "sy", "", "-", GREEK_Lamda, "sp", "",
                    "Z", "c", "-", "S", "el." & DirectionSubscript, Math.Round(Section_Modulus_Z, 5), " Non compact")
                MyCalc.Add_SimpleText("Section is non-compact. The used section modulus in " & DirectionSubscript & " direction will be Z" & DirectionSubscript & "= " & Math.Round(Section_Modulus_Z, 5))
            Else
                If IsCircular Then
                    ' Example: S = 100, λsy = 120, λs = 150 gives 100·√0.8 ≈ 89.4 from the first
                    ' form and 100·(240/150)² = 256 from the second, so 89.4 is used.
                    Section_Modulus_ZielLtb1 = Beam_Selastic * Math.Sqrt(Section_Lamda_SY / Section_Lamda_S)
                    Section_Modulus_ZielLtb2 = Beam_Selastic * (2 * Section_Lamda_SY / Section_Lamda_S) ^ 2
                    MyCalc.Add_OneParameterMergeTwoParameterFractionWithExponent("Z", "1" & DirectionSubscript, "S", "el." & DirectionSubscript, "", GREEK_Lamda, "sy", GREEK_Lamda, "s", Math.Round(Section_Modulus_ZielLtb1, 5), "", "0.5")
                    MyCalc.Add_OneParameterMergeTwoParameterFractionWithExponent("Z", "2" & DirectionSubscript, "2 S", "el." & DirectionSubscript, "", GREEK_Lamda, "sy", GREEK_Lamda, "s", Math.Round(Section_Modulus_ZielLtb2, 5), "", "2")
                    Section_Modulus_Z = Math.Min(Section_Modulus_ZielLtb1, Section_Modulus_ZielLtb2)
                    MyCalc.Add_TwoParameterMinComma("Z", "used." & DirectionSubscript, "Z", "1", "Z", "2", Math.Round(Section_Modulus_Z, 5), " slender circular section")
                Else
                    If IsUniformCompression Then
                        ' Uniform compression reduces S linearly by λsy/λs; e.g. λsy = 40, λs = 50
                        ' gives 0.8S, whereas the squared form below would give 0.64S.
                        Section_Modulus_Z = Beam_Selastic * Section_Lamda_SY / Section_Lamda_S
                        MyCalc.Add_OneParameterMergeTwoParameterFraction("Z", "used." & DirectionSubscript, "S", "el." & DirectionSubscript, "", GREEK_Lamda, "sy", GREEK_Lamda, "s", Math.Round(Section_Modulus_Z, 5), " slender under uniform compression")
                    Else
                        Section_Modulus_Z = Beam_Selastic * ((Section_Lamda_SY / Section_Lamda_S) ^ 2)
                        MyCalc.Add_OneParameterMergeTwoParameterFractionWithExponent("Z", "used." & DirectionSubscript, "S", "el." & DirectionSubscript, "", GREEK_Lamda, "sy", GREEK_Lamda, "s", Math.Round(Section_Modulus_Z, 5), " slender section", "2")
                        MyCalc.Add_SimpleText("Section is slender with maximum compression at unsupported edge. The used section modulus in " & DirectionSubscript & " direction will be Z" & DirectionSubscript & "= " & Math.Round(Section_Modulus_Z, 5))
                    End If
                End If
            End If
            Return Section_Modulus_Z
        End Function

        ''' <summary>
        ''' Writes the λep and λey limits for a flat element supported on one edge under uniform
        ''' compression. The first flag picks 8/15 for cold-formed sections and 9/16 otherwise. The
        ''' second flag, when also true, runs later and replaces those with 8/14 for welded sections
        ''' or 8/15 otherwise. With both flags false each limit stays 1.0.
        ''' </summary>
        Public Sub AS_Slenderness_Limits_Flat_One_Edge_Sup_Uniform_Comp(ByRef MyS As SteelBeam, ByRef Check_HotRolled_ColdFormed As Boolean, ByRef Check_Heavy_Light_Welded As Boolean, ByRef Lamda_Ep As Double, ByRef Lamda_Ey As Double)
            Dim Lamda_Ep_1 As Double = 1.0
            Dim Lamda_Ey_1 As Double = 1.0

            If Check_HotRolled_ColdFormed = True Then
                If MyS.IsColdFormed Then
                    Lamda_Ep_1 = 8
                    Lamda_Ey_1 = 15
                Else
                    Lamda_Ep_1 = 9
                    Lamda_Ey_1 = 16
                End If
            End If
            If Check_Heavy_Light_Welded = True Then
                If MyS.IsWelded Then
                    Lamda_Ep_1 = 8
                    Lamda_Ey_1 = 14
                Else
                    Lamda_Ep_1 = 8
                    Lamda_Ey_1 = 15
                End If
            End If
            Lamda_Ep = Lamda_Ep_1
            Lamda_Ey = Lamda_Ey_1
        End Sub
        ''' <summary>
        ''' Same pattern for a one-edge-supported element with peak compression at the unsupported
        ''' edge. The first flag gives 8/22 for cold-formed sections or 9/25 otherwise. The second
        ''' flag gives 8/22 whether welded or not, and overrides the first.
        ''' </summary>
        Public Sub AS_Slenderness_Limits_Flat_One_Edge_Sup_Max_Comp_as_unsuported_edge(ByRef MyS As SteelBeam, ByRef Check_HotRolled_ColdFormed As Boolean, ByRef Check_Heavy_Light_Welded As Boolean, ByRef Lamda_Ep As Double, ByRef Lamda_Ey As Double)
            Dim Lamda_Ep_1 As Double = 1.0
            Dim Lamda_Ey_1 As Double = 1.0

            If Check_HotRolled_ColdFormed = True Then
                If MyS.IsColdFormed Then
                    Lamda_Ep_1 = 8
                    Lamda_Ey_1 = 22
                Else
                    Lamda_Ep_1 = 9
                    Lamda_Ey_1 = 25
                End If
            End If
            If Check_Heavy_Light_Welded = True Then
                If MyS.IsWelded Then
                    Lamda_Ep_1 = 8
                    Lamda_Ey_1 = 22
                Else
                    Lamda_Ep_1 = 8
                    Lamda_Ey_1 = 22
                End If
            End If
            Lamda_Ep = Lamda_Ep_1
            Lamda_Ey = Lamda_Ey_1
        End Sub
        ''' <summary>
        ''' Both-edges-supported uniform compression. The first flag gives 30/40 for cold-formed
        ''' sections or 30/45 otherwise. The second flag, applied after it, gives 30/35 for welded
        ''' sections or 30/40 otherwise. With both flags false, both limits stay 1.0.
        ''' </summary>
        Public Sub AS_Slenderness_Limits_Flat_Both_Edges_Sup_Uniform_Comp(ByRef MyS As SteelBeam, ByRef Check_HotRolled_ColdFormed As Boolean, ByRef Check_Heavy_Light_Welded As Boolean, ByRef Lamda_Ep As Double, ByRef Lamda_Ey As Double)
            Dim Lamda_Ep_1 As Double = 1.0
            Dim Lamda_Ey_1 As Double = 1.0

            If Check_HotRolled_ColdFormed = True Then
                If MyS.IsColdFormed Then
                    Lamda_Ep_1 = 30
                    Lamda_Ey_1 = 40
                Else
                    Lamda_Ep_1 = 30
                    Lamda_Ey_1 = 45
                End If
            End If
            If Check_Heavy_Light_Welded = True Then
                If MyS.IsWelded Then
                    Lamda_Ep_1 = 30
                    Lamda_Ey_1 = 35
                Else
                    Lamda_Ep_1 = 30
                    Lamda_Ey_1 = 40
                End If
            End If
            Lamda_Ep = Lamda_Ep_1
            Lamda_Ey = Lamda_Ey_1
        End Sub
        ''' <summary>
        ''' Fixed limits 82 and 115 for an element supported on both edges, with compression on one
        ''' edge and tension on the other; neither flag nor MyS changes the result.
        ''' </summary>
        Public Sub AS_Slenderness_Limits_Flat_Both_Edges_Sup_One_Edge_Comp_Other_Tension(ByRef MyS As SteelBeam, ByRef Check_HotRolled_ColdFormed As Boolean, ByRef Check_Heavy_Light_Welded As Boolean, ByRef Lamda_Ep As Double, ByRef Lamda_Ey As Double)
            Dim Lamda_Ep_1 As Double = 1.0
            Dim Lamda_Ey_1 As Double = 1.0

            Lamda_Ep_1 = 82
            Lamda_Ey_1 = 115
            Lamda_Ep = Lamda_Ep_1
            Lamda_Ey = Lamda_Ey_1
        End Sub
        ''' <summary>
        ''' Circular hollow section limits: 50/120 under the first flag. When the second flag is
        ''' true it runs afterwards and sets 42/120. The classifier calls this with only the first
        ''' flag set.
        ''' </summary>
        Public Sub AS_Slenderness_Limits_Circular_Hollow_Sections(ByRef MyS As SteelBeam, ByRef Check_HotRolled_ColdFormed As Boolean, ByRef Check_Heavy_Light_Welded As Boolean, ByRef Lamda_Ep As Double, ByRef Lamda_Ey As Double)
            Dim Lamda_Ep_1 As Double = 1.0
            Dim Lamda_Ey_1 As Double = 1.0

            If Check_HotRolled_ColdFormed = True Then
                Lamda_Ep_1 = 50
                Lamda_Ey_1 = 120
            End If
            If Check_Heavy_Light_Welded = True Then
                Lamda_Ep_1 = 42
                Lamda_Ey_1 = 120
            End If
            Lamda_Ep = Lamda_Ep_1
            Lamda_Ey = Lamda_Ey_1
        End Sub
        ''' <summary>
        ''' Scales Fy, converted by ConvFY, by the effective-area ratio Aeff/A and applies 0.9.
        ''' Example: Aeff/A = 0.8 and Fy·ConvFY = 300 give 0.8·300·0.9 = 216. The two slenderness
        ''' arguments go straight to the effective-area routine, so they must come from the
        ''' classifier.
        ''' </summary>
        Public Function AS4100_Ns_Compression(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, ByRef MyC As Steel_Code, ByVal Lamda_Section As Double, Lamda_Section_SY As Double, ByRef MyI As ProjectInformation) As Double
            Dim Section_Area_Effective As Double
            Dim Beam_Fact As Double
            Dim Beam_Fact2 As Double
            Section_Area_Effective = AS4100_Return_Effective_Section_Area(MyS, Lamda_Section, Lamda_Section_SY, MyI)
            Beam_Fact = Section_Area_Effective / MyS.A
            Beam_Fact2 = Beam_Fact * MyS.Fy * MyI.ConvFY
            Return Beam_Fact2 * 0.9
        End Function
        ''' <summary>
        ''' Returns 0.9·Fy·ConvFY. With no As clause the declared return type is Object, so callers
        ''' receive a boxed Double.
        ''' </summary>
        Public Function AS4100_NS_Tension(ByRef MyS As SteelBeam, ByRef MyI As ProjectInformation)
            Dim Beam_Fact As Double
            Beam_Fact = MyS.Fy * MyI.ConvFY
            Return Beam_Fact * 0.9
        End Function
        ''' <summary>
        ''' Plastic tension resistance A·Fy·ConvFY/γM0, taking Fy from the argument rather than the
        ''' section. It writes the formula with the result rounded to MyI.RoundF and labelled with
        ''' MyI.UnitF.
        ''' </summary>
        Private Function AS4100_Tension_NplRD(ByRef S As SteelBeam, ByRef MyFy As Double, ByRef C As Steel_Code, ByRef MyI As ProjectInformation, ByRef MyCalc As MyXML_Result) As Double
            Dim NplRd As Double

            NplRd = (S.A * MyFy * MyI.ConvFY) / (C.GammaM0)
            MyCalc.Add_FractionTwoByOne("N", "plRD", "A", "", "", "F", "y", "", GREEK_GAMMA, "M0", "", Math.Round(NplRd, MyI.RoundF), MyI.UnitF)
            Return NplRd
        End Function
        ''' <summary>
        ''' Same A·Fy·ConvFY/γM0 value as the tension routine, without any report output.
        ''' </summary>
        Private Function AS4100_Comp_NcRD(ByRef S As SteelBeam, ByRef MyFy As Double, ByRef C As Steel_Code, ByRef MyI As ProjectInformation) As Double
            Return (S.A * MyFy * MyI.ConvFY) / (C.GammaM0)
        End Function
        ''' <summary>
        ''' Reduces widths or area by λey/λ, with each part capped at its gross size and the total
        ''' capped at A. Type 0 sums two flanges and one web, Type 2 sums two flanges and two webs,
        ''' Type 1 uses an effective diameter, and a custom section scales A directly. The custom
        ''' test runs last, so it replaces any type-based result. Any other section returns 0.
        ''' </summary>
        Private Function AS4100_Return_Effective_Section_Area(ByRef MyS As SteelBeam, ByRef Lamda_Section As Double, ByRef Lamda_Section_EY As Double, ByRef MyI As ProjectInformation) As Double
            Dim Section_Area_Effective As Double = 0.0
            Dim FLCF As Double
            Dim WLCF As Double
            Dim CHS_De As Double
            Dim CHS_De1 As Double
            Dim CHS_De2 As Double
            Dim CHS_ti As Double

            If MyS.Type = 0 Then
                ' Example: λ = 50, λey = 40 gives 0.8, so a flange 200 wide counts as 160.
                FLCF = MyS.bf * (Lamda_Section_EY / Lamda_Section)
                FLCF = Math.Min(FLCF, MyS.bf)
                WLCF = MyS.D * (Lamda_Section_EY / Lamda_Section)
                WLCF = Math.Min(WLCF, MyS.D)

                Section_Area_Effective = 2 * (FLCF * MyS.tf) + WLCF * MyS.tw
                Section_Area_Effective = Math.Min(Section_Area_Effective, MyS.A)
            End If

            If MyS.Type = 1 Then
                ' The effective diameter is the lesser of D·√(λey/λ), capped at D, and
                ' D·(3λey/λ)². For example, λey = 120 and λ = 150 give 0.894D and 5.76D, so 0.894D
                ' is used. The wall thickness tP is kept, and the annulus between De and De − 2tP
                ' gives the area.
                CHS_De1 = MyS.D * Math.Sqrt(Lamda_Section_EY / Lamda_Section)
                CHS_De1 = Math.Min(CHS_De1, MyS.D)
                CHS_De2 = MyS.D * (3 * Lamda_Section_EY / Lamda_Section) ^ 2
                CHS_De = Math.Min(CHS_De1, CHS_De2)
                CHS_ti = CHS_De - 2 * MyS.tP
                Section_Area_Effective = (CHS_De ^ 2 - CHS_ti ^ 2) * Math.PI / 4
                Section_Area_Effective = Math.Min(Section_Area_Effective, MyS.A)
            End If
            If MyS.Type = 2 Then
                FLCF = MyS.bf * (Lamda_Section_EY / Lamda_Section)
                FLCF = Math.Min(FLCF, MyS.bf)
                WLCF = MyS.D * (Lamda_Section_EY / Lamda_Section)
                WLCF = Math.Min(WLCF, MyS.D)

                Section_Area_Effective = 2 * (FLCF * MyS.tf) + 2 * (WLCF * MyS.tw)
                Section_Area_Effective = Math.Min(Section_Area_Effective, MyS.A)
            End If
            If MyS.IsCustom Then
                Section_Area_Effective = MyS.A * (Lamda_Section_EY / Lamda_Section)
                Section_Area_Effective = Math.Min(Section_Area_Effective, MyS.A)
            End If
            Return Section_Area_Effective
        End Function
        ''' <summary>
        ''' Returns the larger of the two axis amplification factors δ = Cm/(1 − P/No), each floored
        ''' at 1, where No is the Euler load over K·L for that axis. The end-rotation ratio is fixed
        ''' at −1, so Cm = 0.6 + 0.4 = 1.0. Example: P = 100 with Nox = 1000 and Noy = 400 gives
        ''' 1.111 and 1.333, so 1.333 is returned.
        ''' </summary>
        Private Function AS4100_Return_Moment_Amplification_Factor(ByRef S As SteelBeam, ByRef L As BeamLoad, ByRef MyI As ProjectInformation, ByRef C As Steel_Code, ByRef MyCalc As MyXML_Result, ByRef MyResult As String, ByRef MyB As Beam_Check) As Double
            Dim AAA As Double = -1.0 'Rotation at end of beam as described in 5.3.4
            Dim Beam_Cm_xx As Double = 0.6 - 0.4 * AAA
            Beam_Cm_xx = Math.Min(Beam_Cm_xx, 1.0)
            Dim Beam_Cm As Double
            Dim P As Double = L.P
            Dim Beam_N_OIxx As Double
            Dim Beam_N_OIzz As Double
            Dim kxx_Lex As Double = MyB.Kx * MyB.Lx
            Dim kzz_Ley As Double = MyB.Ky * MyB.Ly
            Beam_N_OIxx = AS4100_Return_Euler_Buckling_Load(S.E, S.Ixx, kxx_Lex, MyI, MyCalc, MyResult)
            Beam_N_OIzz = AS4100_Return_Euler_Buckling_Load(S.E, S.Iyy, kzz_Ley, MyI, MyCalc, MyResult)
            ' When P equals No the denominator is 0 and δ becomes infinite. When P exceeds No the
            ' value is negative and the floor below turns it into 1.
            Dim Beam_Delta_xx As Double = Beam_Cm_xx / (1 - (P / Beam_N_OIxx))
            Beam_Delta_xx = Math.Max(Beam_Delta_xx, 1.0)
            Dim Beam_Delta_zz As Double = Beam_Cm_xx / (1 - (P / Beam_N_OIzz))
            Beam_Delta_zz = Math.Max(Beam_Delta_zz, 1.0)
            Beam_Cm = Math.Max(Beam_Delta_xx, Beam_Delta_zz)
            Return Beam_Cm
        End Function
        Public Function AS4100_Return_Euler_Buckling_Load(ByRef E As Double, ByRef I_axis As Double, ByRef Le_axis As Double, ByRef MyI As ProjectInformation, ByRef MyCalc As MyXML_Result, ByRef MyResult As String) As Double
            Dim Beam_N_OI As Double

            Beam_N_OI = (Math.PI ^ 2 * E * I_axis) / Le_axis ^ 2
            Return Beam_N_OI
        End Function
        ''' <summary>
        ''' Effective length kt·L; the remaining parameters do not enter the result.
        ''' </summary>
        Public Function AS4100_Return_Effective_Length(ByRef kt As Double, ByRef L As Double, ByRef MyI As ProjectInformation, ByRef MyCalc As MyXML_Result, ByRef MyResult As String) As Double
            Dim Le As Double = kt * L
            Return Le
        End Function

        ''' <summary>
        ''' Member compression capacity. Each axis capacity comes from AS4100_Nc_Axis using the
        ''' unfactored lengths Lx and Ly with the radii of gyration. The lesser of these is compared
        ''' with 0.9 times the smaller Euler load over Kx·Lx and Ky·Ly. Example: Nc.x = 800, Nc.y =
        ''' 600 and Euler loads 700 and 500 give min(450, 600) = 450.
        ''' </summary>
        Public Function AS4100_Nc(ByRef Ns As Double, ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, ByRef Fy As Double, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation, ByRef Lamda_Section As Double, ByRef Lamda_Section_SY As Double) As Double
            '5.3
            Dim Nc_xx As Double
            Dim Nc_yy As Double
            Dim Nc_Euler_x As Double
            Dim Nc_Euler_y As Double
            Dim Nc_Euler As Double
            Dim Nc_euler_1 As Double
            Dim Nc_euler_2 As Double
            Dim Nc As Double

            'Check Ncx and Ncy
            Nc_xx = AS4100_Nc_Axis(Ns, MyB.Lx, MyS.rX, Fy, MyCalc, ".xx", MyI, MyS, Lamda_Section, Lamda_Section_SY)
            Nc_yy = AS4100_Nc_Axis(Ns, MyB.Ly, MyS.rY, Fy, MyCalc, ".yy", MyI, MyS, Lamda_Section, Lamda_Section_SY)

            Nc_euler_1 = Math.Min(Nc_xx, Nc_yy)

            MyCalc.Add_TwoParameterMinComma("N", "c", "N", "c.x", "N", "c.y", Math.Round(Nc_euler_1, MyI.RoundF) & MyI.UnitF, " without Euler checks")
            Nc_Euler_x = Euler_Buckling_Load(MyS.E, MyS.Ixx, MyB.Kx * MyB.Lx, MyI, MyCalc, ".euler.x", "x", "x", "N")
            Nc_Euler_y = Euler_Buckling_Load(MyS.E, MyS.Iyy, MyB.Ky * MyB.Ly, MyI, MyCalc, ".euler.y", "y", "y", "N")
            Nc_Euler = Math.Min(Nc_Euler_x, Nc_Euler_y)

            MyCalc.Add_TwoParameterMinComma("N", "euler", "N", "euler.x", "N", "euler.y", Math.Round(Nc_Euler, MyI.RoundF) & MyI.UnitF, " ")
            ' The Euler load is reduced by 0.9 before the comparison, so it governs only when
            ' 0.9·Neuler is below both axis capacities.
            Nc = Math.Min(0.9 * Nc_Euler, Nc_euler_1)
            MyCalc.Add_TwoParameterMinComma("N", "c", "N", "c", "0.9 N", "euler", Math.Round(Nc, MyI.RoundF), "  ")
            Return Nc
        End Function
#End Region
    End Class
End Module
End Namespace
