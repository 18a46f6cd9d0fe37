' Sorts steel cross-section elements into classes 1 to 4 by comparing a width-to-thickness ratio
' against limits scaled from a 275 reference strength. It covers webs and flanges of I-shapes,
' channels, circular pipes in bending and in compression, and rectangular hollow webs. Each
' function builds epsilon from the yield strength and the unit system, then derives the limits and
' the section ratio, then picks a class. Each step is appended to the shared MyCalc report, so a
' classification always leaves its working in the report in the order it was computed. The
' functions share no other state and can be called in any order.
Imports System.Math
Imports DEEPEX2014.Mod_Math

Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Partial Public Class SteelBeamCalculator

        '******************************************************************************************************************************************************************************
        '*****************************************************************************************************************************************************************************
        ' compression Classiifaction functions
        '*****************************************************************************************************************************************************************************
        '******************************************************************************************************************************************************************************
        Private Function BS5950_Classify_WebClass(ByRef S As SteelBeam, ByRef Fy As Double, ByRef MyU As Integer, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation) As Integer
            ' Classifies a web from T/tw against three limits of 80, 100 and 120 times epsilon. It
            ' returns 1 to 4 and writes the epsilon line, the three limits, the ratio and a
            ' verdict line to MyCalc. None of the ByRef arguments is reassigned, so callers see no
            ' change to S or Fy.
            Dim WebClass As Integer = 1 ' class one yield limit
            Dim __LimClass1 As Double
            Dim __LimClass2 As Double
            Dim __LimClass3 As Double
            Dim WebFactor As Double
            Dim WebQuotient As Double

            ' The 275 reference is held in MPa and stays unchanged when MyU is 2.
            Dim EpsilonStandard As Double = 275.0# ' standard limit

            ' For other unit systems the reference is rescaled by the ratio of the fc factors at
            ' index 1 and at index MyU - 1. With MyU = 2 that ratio would be the fc factor at
            ' index 1 over itself, which is 1, so skipping it gives the same result. Fy must be in
            ' the same units as the rescaled reference.
            If MyU <> 2 Then
                EpsilonStandard *= UnitConvert(1).fc / UnitConvert(MyU - 1).fc
            End If

            ' If Fy is 0, the Double division gives infinity and so do all the limits, so any
            ' finite ratio ends as Class 1. A negative Fy gives NaN from Sqrt, every comparison is
            ' False, and the Else branch also returns Class 1.
            WebFactor = (EpsilonStandard / Fy)
            WebFactor = Math.Sqrt(WebFactor)

            ' Only the report copy is rounded to 3 places. The unrounded epsilon feeds the limits,
            ' so the class can differ from what hand-checking the rounded report values would
            ' suggest.
            MyCalc.Add_TwoParameterFractionExtendedWithRoot(
            GREEK_Epsilon, "", "275 MPa", "", "", "F", "y", "", Round(WebFactor, 3), " ", Round(EpsilonStandard, 3), 0.0#, 0.0#, Round(Fy, 3), 1)
            ' Worked case with MyU = 2 and Fy = 355: 275/355 = 0.7746 and epsilon = 0.8801. The
            ' limits are then 70.41, 88.01 and 105.61.
            __LimClass1 = 80.0# * WebFactor
            __LimClass2 = 100.0# * WebFactor
            __LimClass3 = 120.0# * WebFactor
            MyCalc.Add_TwoParameterMultiply("Web class 1 limit, LIM", "1", "80", "", GREEK_Epsilon, "", Round(__LimClass1, 3), ", Table 11")
            MyCalc.Add_TwoParameterMultiply("Web class 2 limit, LIM", "2", "100", "", GREEK_Epsilon, "", Round(__LimClass2, 3), ", Table 11")
            MyCalc.Add_TwoParameterMultiply("Web class 3 limit, LIM", "3", "120", "", GREEK_Epsilon, "", Round(__LimClass3, 3), ", Table 11")
            ' A zero tw with a positive T gives an infinite ratio, which lands in Class 4.
            WebQuotient = S.T / S.tw
            MyCalc.Add_TwoParameterFractionExtended("T/tw = C/t =", "", "T", "", "", "t", "w", "", Round(WebQuotient, 3), " ", Round(S.T, MyI.RoundDX), 1.0#, 1.0#, Round(S.tw, MyI.RoundDX))

            ' Each band includes its upper limit, so a ratio exactly equal to a limit takes the
            ' lower class. With the limits above, T/tw = 90 is over 88.01 and at most 105.61,
            ' giving Class 3.
            If WebQuotient > __LimClass1 And WebQuotient <= __LimClass2 Then
                WebClass = 2
                MyCalc.Add_SimpleText("T/tw between Web class 1 and 2 limits. Web classified as Class 2")
            ElseIf WebQuotient > __LimClass2 And WebQuotient <= __LimClass3 Then
                WebClass = 3
                MyCalc.Add_SimpleText("T/tw between Web class 2 and 3 limits. Web classified as Class 3")
            ElseIf WebQuotient > __LimClass3 Then
                WebClass = 4
                MyCalc.Add_SimpleText("T/tw greater than Web class 3 limit. Web classified as Class 4")
            Else
                ' This branch takes ratios at or below the class 1 limit, and also a NaN ratio,
                ' because every comparison above is False for NaN.
                MyCalc.Add_SimpleText("T/tw smaller than Web Class 1 limit. Web classified as Class 1")
            End If

            ' The initial value of 1 is the result only when the Else branch ran.
            Return WebClass

        End Function

        ''' <summary>
        ''' Classifies a flange by the outstand ratio 0.5·bf/tf. The limit factors are chosen by two
        ''' flags: internal elements use 28/32/40 and override IsWelded. Outstands use 8/9/13 when
        ''' welded and 9/10/15 otherwise.
        ''' </summary>
        Private Function BS5950_Classify_FlangeClass(ByRef S As SteelBeam, ByRef Fy As Double, ByRef MyU As Integer, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation, ByRef IsInternalElement As Boolean, ByRef IsWelded As Boolean) As Integer

            Dim FlangeClass As Integer = 1 ' class one yield limit
            Dim __LimClass1 As Double
            Dim __LimClass2 As Double
            Dim __LimClass3 As Double
            Dim FlangeFactor As Double
            Dim FlangeQuotient As Double
            Dim EpsilonStandard As Double = 275.0# ' standard limit

            If MyU <> 2 Then
                EpsilonStandard *= UnitConvert(1).fc / UnitConvert(MyU - 1).fc
            End If

            FlangeFactor = (EpsilonStandard / Fy)
            FlangeFactor = Math.Sqrt(FlangeFactor)

            MyCalc.Add_TwoParameterFractionExtendedWithRoot(GREEK_Epsilon, "", "275 MPa", "", "", "F", "y", "", Round(FlangeFactor, 3), " ", Round(EpsilonStandard, 3), 0.0#, 0.0#, Round(Fy, 3), 1)
            ' perform classification fefore proceeding

            If IsInternalElement Then
                ' When IsInternalElement is True, IsWelded is not read.
                __LimClass1 = 28.0# * FlangeFactor
                __LimClass2 = 32.0# * FlangeFactor
                __LimClass3 = 40.0# * FlangeFactor

            Else
                ' Welded outstands get tighter factors than the other outstands, so the same
                ' flange can move up a class when IsWelded is set.
                If IsWelded Then
                    ' Worked case with Fy = 355 in MPa, where epsilon = 0.8801: the welded limits
                    ' are 7.04, 7.92 and 11.44.
                    __LimClass1 = 8.0# * FlangeFactor
                    __LimClass2 = 9.0# * FlangeFactor
                    __LimClass3 = 13.0# * FlangeFactor
                Else
                    __LimClass1 = 9.0# * FlangeFactor
                    __LimClass2 = 10.0# * FlangeFactor
                    __LimClass3 = 15.0# * FlangeFactor
                End If
            End If

            MyCalc.Add_TwoParameterMultiply("Flange class 1 limit, LIM", "1", "80", "", GREEK_Epsilon, "", Round(__LimClass1, 3), ", Table 11")
            MyCalc.Add_TwoParameterMultiply("Flange class 2 limit, LIM", "2", "100", "", GREEK_Epsilon, "", Round(__LimClass2, 3), ", Table 11")
            MyCalc.Add_TwoParameterMultiply("Flange class 3 limit, LIM", "3", "120", "", GREEK_Epsilon, "", Round(__LimClass3, 3), ", Table 11")

            ' Half of bf is taken as the outstand width. With bf = 200 and tf = 12, b/T = 8.333,
            ' which falls between 7.92 and 11.44, so a welded outstand is Class 3.
            FlangeQuotient = 0.5 * S.bf / S.tf
            MyCalc.Add_TwoParameterFractionExtended("b/T = 0.5 bf/tf", "", "0.5 b", "f", "", "t", "f", "", Round(FlangeQuotient, 3), " ", Round(0.5 * S.bf, MyI.RoundDX), 1.0#, 1.0#, Round(S.tf, MyI.RoundDX))
            ' A ratio equal to a limit stays in the lower class, the same as in the web check.
            If FlangeQuotient > __LimClass1 And FlangeQuotient <= __LimClass2 Then
                FlangeClass = 2
                MyCalc.Add_SimpleText("b/T between flange class 1 and 2 limits. Flange classified as Class 2")
            ElseIf FlangeQuotient > __LimClass2 And FlangeQuotient <= __LimClass3 Then
                FlangeClass = 3
                MyCalc.Add_SimpleText("b/T between flange class 2 and 3 limits. Flange classified as Class 3")
            ElseIf FlangeQuotient > __LimClass3 Then
                FlangeClass = 4
                MyCalc.Add_SimpleText("b/T greater than flange class 3 limit. Flange classified as Class 4")
            Else
                MyCalc.Add_SimpleText("b/T smaller than flange Class 1 limit. Flange classified as Class 1")
            End If
            Return FlangeClass

        End Function

        ''' <summary>
        ''' Returns only 3 or 4 for a channel, using one combined limit of 40 times epsilon. The
        ''' ratios are reported before the single comparison.
        ''' </summary>
        Private Function BS5950_Classify_ChannelClass(ByRef S As SteelBeam, ByRef Fy As Double, ByRef MyU As Integer, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation) As Integer

            Dim ChannelClass As Integer = 1 ' class one yield limit
            Dim __Lim As Double
            Dim WebQuotient As Double
            Dim FlangeQuotient As Double
            Dim ChannelQuotient As Double
            Dim EpsilonStandard As Double = 275.0# ' standard limit
            Dim ChannelFactor As Double

            If MyU <> 2 Then
                EpsilonStandard *= UnitConvert(1).fc / UnitConvert(MyU - 1).fc
            End If

            ChannelFactor = (EpsilonStandard / Fy)
            ChannelFactor = Math.Sqrt(ChannelFactor)

            MyCalc.Add_TwoParameterFractionExtendedWithRoot(GREEK_Epsilon, "", "275 MPa", "", "", "F", "y", "", Round(ChannelFactor, 3), " ", Round(EpsilonStandard, 3), 0.0#, 0.0#, Round(Fy, 3), 1)


            ' With Fy = 355 in MPa the combined limit is 40 × 0.8801 = 35.20.
            __Lim = 40.0# * ChannelFactor
            MyCalc.Add_TwoParameterMultiply("Channel class 3 combined limit, LIM", "3", "40", "", GREEK_Epsilon, "", Round(__Lim, 3), ", Table 11")
            ' Here the full bf is used rather than half, unlike the I-section flange check.
            FlangeQuotient = S.bf / S.tf
            MyCalc.Add_TwoParameterFractionExtended("b/t", "", "B", "f", "", "t", "f", "", Round(FlangeQuotient, 3), " ", Round(S.bf, MyI.RoundDX), 1.0#, 1.0#, Round(S.tf, MyI.RoundDX))
            WebQuotient = S.T / S.tw
            MyCalc.Add_TwoParameterFractionExtended("d/t = T/tw", "", "T", "", "", "t", "w", "", Round(WebQuotient, 3), " ", Round(S.T, MyI.RoundDX), 1.0#, 1.0#, Round(S.tw, MyI.RoundDX))
            ' The web depth T and the flange width bf are summed over tw.
            ChannelQuotient = (S.T + S.bf) / S.tw
            MyCalc.Add_TwoParameterFractionExtended("(b+T)/tw", "", "T", "", "", "t", "w", "", Round(ChannelQuotient, 3), " ", Round(S.T, MyI.RoundDX), 1.0#, 1.0#, Round(S.tw, MyI.RoundDX))
            ' Only Class 3 or 4 can result, and only WebQuotient decides which. FlangeQuotient and
            ' ChannelQuotient are written to the report but never compared.
            If (WebQuotient > __Lim) Then
                ' Worked case: T/tw = 40 is over 35.20, giving Class 4. A ratio exactly equal to
                ' 35.20 gives Class 3.
                ChannelClass = 4
                MyCalc.Add_SimpleText("T/tw greater than Web class 3 limit. Web classified as Class 4")
            Else
                ChannelClass = 3
                MyCalc.Add_SimpleText("Section classified as Class 3")
            End If

            Return ChannelClass

        End Function

        ''' <summary>
        ''' Classifies a circular pipe in bending from D/tP against three limits. These scale with
        ''' 275/Fy itself rather than with its square root.
        ''' </summary>
        Private Function BS5950_Classify_PipeBending(ByRef S As SteelBeam, ByRef Fy As Double, ByRef MyU As Integer, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation) As Integer
            Dim StandardQuotient As Double
            Dim __LimClass1 As Double
            Dim __LimClass2 As Double
            Dim __LimClass3 As Double
            Dim PipeFactor As Double
            Dim PipeQuotient As Double
            Dim EpsilonStandard As Double = 275.0# ' standard limit
            Dim PipeClass As Integer = 1 ' class one yield limit

            If MyU <> 2 Then
                EpsilonStandard *= UnitConvert(1).fc / UnitConvert(MyU - 1).fc
            End If

            ' StandardQuotient is kept separate because it, not PipeFactor, drives the limits.
            ' PipeFactor is only reported.
            StandardQuotient = EpsilonStandard / Fy
            PipeFactor = Math.Sqrt(StandardQuotient)

            MyCalc.Add_TwoParameterFractionExtendedWithRoot(GREEK_Epsilon, "", "235 MPa", "", "", "F", "y", "", Round(PipeFactor, 3), " ", Round(EpsilonStandard, 3), 0.0#, 0.0#, Round(Fy, 3), 1)

            ' perform classification fefore proceeding

            __LimClass1 = 40.0# * StandardQuotient
            ' Because the limits scale with epsilon squared, a higher Fy tightens them faster than
            ' in the plate checks. The class 2 limit is 50 × StandardQuotient.
            __LimClass2 = 50.0# * StandardQuotient
            __LimClass3 = 140.0# * StandardQuotient

            ' Worked case with Fy = 355 in MPa: StandardQuotient = 0.7746, so the class 1 limit is
            ' 40 × 0.7746 = 30.98, the class 2 limit is 38.73 and the class 3 limit is 108.45.
            MyCalc.Add_TwoParameterLastParenthesesPower("Pipe limit class 1 LIM", "1", "50", "", GREEK_Epsilon, "", "2", Round(__LimClass1, 3), "")
            MyCalc.Add_TwoParameterLastParenthesesPower("Pipe limit class 2 LIM", "2", "70", "", GREEK_Epsilon, "", "2", Round(__LimClass2, 3), "")
            MyCalc.Add_TwoParameterLastParenthesesPower("Pipe limit class 3 LIM", "3", "90", "", GREEK_Epsilon, "", "2", Round(__LimClass3, 3), "")
            ' With D = 200 and tP = 5, D/tP = 40. That is over 38.73 and at most 108.45, so the
            ' pipe is Class 3. The report rounds this ratio with RoundDX rather than 3 places.
            PipeQuotient = S.D / S.tP
            MyCalc.Add_TwoParameterFractionExtended("D/tp = C/T", "", "D", "", "", "t", "p", "", Round(PipeQuotient, MyI.RoundDX), " ", Round(S.D, MyI.RoundDX), 0.0#, 0.0#, Round(S.tP, MyI.RoundDX))

            ' Band edges belong to the lower class, as in the other classifiers.
            If PipeQuotient > __LimClass1 And PipeQuotient <= __LimClass2 Then
                PipeClass = 2
                MyCalc.Add_SimpleText("C/T for pipe between class 1 and 2 limits. Pipe section classified as Class 2")
            ElseIf PipeQuotient > __LimClass2 And PipeQuotient <= __LimClass3 Then
                PipeClass = 3
                MyCalc.Add_SimpleText("Pipe C/T between class 2 and 3 limits. Pipe secction classified as Class 3.")
            ElseIf PipeQuotient > __LimClass3 Then
                PipeClass = 4
                MyCalc.Add_SimpleText("Pipe C/T greater than class 3 limit. Pipe section classified as Class 4")
            Else
                MyCalc.Add_SimpleText("Pipe C/T smaller than class 1 limit. Pipe section classified as Class 1")
            End If
            Return PipeClass

        End Function

        ''' <summary>
        ''' Classifies a pipe in compression as Class 3 or 4 only. It compares D/tP with a single
        ''' limit of 80 times 275/Fy.
        ''' </summary>
        Private Function BS5950_Classify_PipeCompression(ByRef S As SteelBeam, ByRef Fy As Double, ByRef MyU As Integer, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation) As Integer

            Dim StandardQuotient As Double
            Dim __Lim As Double
            Dim PipeQuotient As Double
            Dim EpsilonStandard As Double = 275.0# ' standard limit
            Dim PipeFactor As Double
            Dim PipeClass As Integer = 1 ' class one yield limit

            If MyU <> 2 Then
                EpsilonStandard *= UnitConvert(1).fc / UnitConvert(MyU - 1).fc
            End If

            ' StandardQuotient scales the limit, and the square-root PipeFactor appears only in
            ' the report.
            StandardQuotient = EpsilonStandard / Fy
            PipeFactor = Math.Sqrt(StandardQuotient)

            MyCalc.Add_TwoParameterFractionExtendedWithRoot(GREEK_Epsilon, "", "235 MPa", "", "", "F", "y", "", Round(PipeFactor, 3), " ", Round(EpsilonStandard, 3), 0.0#, 0.0#, Round(Fy, 3), 1)
            ' perform classification fefore proceeding

            __Lim = 80.0# * StandardQuotient

            ' With Fy = 355 in MPa the limit works out to 80 × 0.7746 = 61.97.
            MyCalc.Add_TwoParameterLastParenthesesPower("Pipe compression limit class 3 LIM", "3", "90", "", GREEK_Epsilon, "", "2", Round(__Lim, 3), "")
            PipeQuotient = S.D / S.tP
            MyCalc.Add_TwoParameterFractionExtended("D/tp", "", "D", "", "", "t", "p", "", Round(PipeQuotient, MyI.RoundDX), " ", Round(S.D, MyI.RoundDX), 0.0#, 0.0#, Round(S.tP, MyI.RoundDX))

            ' A ratio equal to the limit stays Class 3. A NaN ratio, such as 0/0, also falls to
            ' Class 3 because the comparison is False.
            If PipeQuotient > __Lim Then
                PipeClass = 4
                MyCalc.Add_SimpleText("Pipe D/t greater than class 3 limit. Pipe section classified as Class 4")
            Else
                PipeClass = 3
                MyCalc.Add_SimpleText("Pipe D/t smaller than class 3 limits. Pipe secction classified as Class 3.")
            End If
            Return PipeClass

        End Function

        ''' <summary>
        ''' Classifies a rectangular hollow section web from T/tw. IsColdFormed selects factors of
        ''' 56/70/105 times epsilon; otherwise it uses 64/80/120. The report lines name which set
        ''' was used.
        ''' </summary>
        Private Function BS5950_Classify_RHS_WebClass(ByRef S As SteelBeam, ByRef Fy As Double, ByRef MyU As Integer, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation, ByRef IsColdFormed As Boolean) As Integer
            Dim WebClass As Integer = 1 ' class one yield limit
            Dim __LimClass1 As Double
            Dim __LimClass2 As Double
            Dim __LimClass3 As Double
            Dim WebFactor As Double
            Dim WebQuotient As Double
            Dim EpsilonStandard As Double = 275.0# ' standard limit

            If MyU <> 2 Then
                EpsilonStandard *= UnitConvert(1).fc / UnitConvert(MyU - 1).fc
            End If

            WebFactor = (EpsilonStandard / Fy)
            WebFactor = Math.Sqrt(WebFactor)
            MyCalc.Add_TwoParameterFractionExtendedWithRoot(GREEK_Epsilon, "", "275 MPa", "", "", "F", "y", "", Round(WebFactor, 3), " ", Round(EpsilonStandard, 3), 0.0#, 0.0#, Round(Fy, 3), 1)
            ' The cold-formed factors are lower, so a given web reaches a higher class sooner when
            ' the flag is True.
            If IsColdFormed Then
                ' Worked case with Fy = 355 in MPa and epsilon = 0.8801: the cold-formed limits
                ' are 49.29, 61.61 and 92.41.
                __LimClass1 = 56.0# * WebFactor
                __LimClass2 = 70.0# * WebFactor
                __LimClass3 = 105.0# * WebFactor
                MyCalc.Add_TwoParameterMultiply("Web class 1 limit, LIM", "1", "56", "", GREEK_Epsilon, "", Round(__LimClass1, 3), ", CF Table 11")
                MyCalc.Add_TwoParameterMultiply("Web class 2 limit, LIM", "2", "70", "", GREEK_Epsilon, "", Round(__LimClass2, 3), ", CF Table 11")
                MyCalc.Add_TwoParameterMultiply("Web class 3 limit, LIM", "3", "105", "", GREEK_Epsilon, "", Round(__LimClass3, 3), ", CF Table 11")
            Else
                ' With the same epsilon, the other set gives 56.33, 70.41 and 105.61.
                __LimClass1 = 64.0# * WebFactor
                __LimClass2 = 80.0# * WebFactor
                __LimClass3 = 120.0# * WebFactor
                MyCalc.Add_TwoParameterMultiply("Web class 1 limit, LIM", "1", "64", "", GREEK_Epsilon, "", Round(__LimClass1, 3), ", HF Table 11")
                MyCalc.Add_TwoParameterMultiply("Web class 2 limit, LIM", "2", "80", "", GREEK_Epsilon, "", Round(__LimClass2, 3), ", HF Table 11")
                MyCalc.Add_TwoParameterMultiply("Web class 3 limit, LIM", "3", "120", "", GREEK_Epsilon, "", Round(__LimClass3, 3), ", HF Table 11")
            End If

            ' With T = 300 and tw = 5, T/tw = 60. That is Class 2 when cold formed, because 49.29
            ' < 60 <= 61.61. It is Class 2 otherwise as well, because 56.33 < 60 <= 70.41.
            WebQuotient = S.T / S.tw
            MyCalc.Add_TwoParameterFractionExtended("T/tw", "", "T", "", "", "t", "w", "", Round(WebQuotient, 3), " ", Round(S.T, MyI.RoundDX), 1.0#, 1.0#, Round(S.tw, MyI.RoundDX))

            If WebQuotient > __LimClass1 And WebQuotient <= __LimClass2 Then
                WebClass = 2
                MyCalc.Add_SimpleText("T/tw between Web class 1 and 2 limits. Web classified as Class 2")
            ElseIf WebQuotient > __LimClass2 And WebQuotient <= __LimClass3 Then
                WebClass = 3
                MyCalc.Add_SimpleText("T/tw between Web class 2 and 3 limits. Web classified as Class 3")
            ElseIf WebQuotient > __LimClass3 Then
                WebClass = 4
                MyCalc.Add_SimpleText("T/tw greater than Web class 3 limit. Web classified as Class 4")
            Else
                MyCalc.Add_SimpleText("T/tw smaller than Web Class 1 limit. Web classified as Class 1")
            End If

            ' This returns 1 only when T/tw is at or below the class 1 limit, or when the ratio is
            ' NaN.
            Return WebClass
        End Function

    End Class
End Module
End Namespace
