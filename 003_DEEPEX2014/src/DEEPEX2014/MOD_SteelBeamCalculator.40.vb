' Checks a steel beam against the HK2021 rules, writing a short text verdict into MyResult and a
' step-by-step derivation into MyCalc. HK2021_Analyze first calls HK2021_Classify_Section, which
' picks classifiers by S.Type and keeps the worst (highest) class. It then derives shear, moment
' and axial resistances and combines them into interaction ratios stored on the Beam_Check. MyCalc
' entries are appended in call order, so moving a step also moves it in the printed calculation.
Option Strict Off
Option Explicit On

Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_SteelCodes
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MOD_Loads
Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator

    Partial Public Class SteelBeamCalculator

        ''' <summary>
        ''' Results come back through B (StressCheckV, VcapXX/VcapYY, MaX/MaY, Pa, StressCheck) and
        ''' by appending to MyResult. A Class 4 section stops after classification and sets none of
        ''' these fields.
        ''' </summary>
        Private Sub HK2021_Analyze(ByRef S As SteelBeam,
                              ByRef B As Beam_Check,
                              ByRef L As BeamLoad,
                              ByRef MyI As ProjectInformation,
                              ByRef C As Steel_Code,
                              ByRef MyCalc As MyXML_Result,
                              ByRef MyResult As String,
                              ByRef IsWelded As Boolean,
                              ByRef IsColdFormed As Boolean)
            Dim WebClass As Integer
            Dim FOC As Integer
            Dim SectionClass As Integer

            Dim FyFull As Double
            Dim FyWeb As Double
            Dim FyFlange As Double
            Dim Fyy As Double

            ' All three yield strengths start equal to S.Fy, so later flange and full-section
            ' checks use the same value.
            FyFull = S.Fy
            FyWeb = S.Fy
            FyFlange = S.Fy

            Fyy = S.E / 2.6#

            MyResult = MyResult & "Steel section examine according to BS5950" & ControlChars.NewLine

            ' FOC receives the flange class. SectionClass stays 0 for an S.Type that the
            ' classifier does not handle, and that value still passes the Class 4 test below.
            Call HK2021_Classify_Section(S, L, MyI, WebClass, SectionClass, FOC, MyCalc, IsWelded, IsColdFormed)

            MyResult = MyResult & "Steel section classified as Class " & SectionClass & ControlChars.NewLine

            Dim NT As Double
            Dim Mcx As Double
            Dim Mcy As Double

            If SectionClass = 4 Then
                MyResult = MyResult & "Class 4 section cannot be analyzed." & ControlChars.NewLine
                MyCalc.Add_SimpleText("Class 4 sections cannot be analyzed.")
            Else
                MyCalc.Add_TwoParameterFraction("Shear modulus G", "", "E", "", "2(1+0.3)", "", CStr(Math.Round(Fyy, MyI.RoundF)), MyI.UnitFy)
                Dim Mx As Double
                Dim My As Double
                Dim P As Double
                Dim Vy As Double
                Dim Vz As Double

                Dim VcyPl As Double
                Dim VczPl As Double

                ' Live and dead moments are summed per axis, and only their magnitudes are used,
                ' so the sign of bending never changes the result.
                Mx = L.Mx + L.MxDL
                My = L.Myy + L.MyDL

                Mx = Math.Abs(Mx)
                My = Math.Abs(My)

                P = L.P

                Vy = HK2021_ShearArea_Avx(S, MyCalc, MyI)
                Vz = HK2021_ShearArea_Avy(S, MyCalc, MyI)

                VcyPl = HK2021_Shear_VplRD(Vy, FyFull, C, MyI, MyCalc, "y")
                VczPl = HK2021_Shear_VplRD(Vz, FyFull, C, MyI, MyCalc, "z")

                ' Othe cross sectional capacity checks

                Dim VcxC As Double
                Dim VczC As Double

                If S.Type = 0 Or S.Type = 4 Then 'I SECTION
                    Dim Pcw As Double
                    Pcw = HK_ShearBucklingWebStrength(S, FyFull, MyI, B)
                    MyCalc.Add_SimpleEqual("p", "cw", CStr(Math.Round(Pcw, MyI.RoundF + 1)), MyI.UnitFy & " compressive web buckling strength")

                    Dim Vc As Double
                    Vc = Vz * Pcw * MyI.ConvFY
                    MyCalc.Add_TwoParameterMultiply("V", "zc.web", "A", "vz", "p", "cw", CStr(Math.Round(Vc, MyI.RoundF)), MyI.UnitF)
                    VczPl = Math.Min(VczPl, Vc)
                    MyCalc.Add_TwoParameterMinComma("V", "z.RD", "V", "z.RD", "V", "zc.web", CStr(Math.Round(VczPl, MyI.RoundF)), MyI.UnitF)

                End If

                ' Each utilisation ratio is the absolute applied shear divided by its resistance.
                ' For example, |Vy| = 150 against VczPl = 300 gives 0.5. A zero resistance yields
                ' Infinity in Double arithmetic rather than an exception.
                VcxC = Math.Abs(L.Vx) / VcyPl
                VczC = Math.Abs(L.Vy) / VczPl

                MyCalc.Add_TwoParameterFractionExtended("Shear capacity stress check RAT", "vy", "V", "y.ed", "", "V", "yRD", "", CStr(Math.Round(VcxC, 3)), " ")
                MyCalc.Add_TwoParameterFractionExtended("Shear capacity stress check RAT", "vz", "V", "z.ed", "", "V", "zRD", "", CStr(Math.Round(VczC, 3)), " ")
                ' The governing shear ratio is the larger of the two axes.
                B.StressCheckV = Math.Max(VcxC, VczC)
                MyCalc.Add_TwoParameterMaxComma("Shear stress check RAT", "V", "RAT", "vy", "RAT", "vz", CStr(Math.Round(B.StressCheckV, 3)), " ")


                ' VcapXX is given the y-axis resistance and VcapYY the z-axis resistance, which is
                ' the same crossed naming used in the ratio calculation above.
                B.VcapXX = VcyPl
                B.VcapYY = VczPl

                'lat torsional buckling
                If FyFlange <= 0.0# Then
                    ' A non-positive flange yield skips all moment and axial work. The sentinel
                    ' 100 is far above 1.0, so the section is reported as overstressed.
                    B.StressCheck = 100.0#
                Else
                    Dim ZxxEff As Double
                    Dim ZyyEff As Double
                    Dim Mcxx As Double
                    Dim Mcyy As Double

                    ' Effective section moduli depend on the class. They feed both the moment
                    ' resistances and the combined check.
                    ZxxEff = HK2021_ZxxEff(S, FyFull, MyI.UnitSystem, MyCalc, MyI, SectionClass, False, IsWelded)
                    ZyyEff = HK2021_ZyyEff(S, FyFull, MyI.UnitSystem, MyCalc, MyI, SectionClass, False, IsWelded)

                    ' The applied shears and shear resistances are passed in so the moment
                    ' resistance can take account of shear.
                    Mcxx = HK2021_Moment_Mb_XX(S, FyFlange, C, MyI, SectionClass, 1.0#, MyCalc, "c", "", ZxxEff, L.Vx, VcyPl)
                    Mcyy = HK2021_Moment_Mb_YY(S, FyFlange, C, MyI, SectionClass, 1.0#, MyCalc, "c", "", ZyyEff, L.Vy, VczPl)

                    ' This squash load A·Fy is only reported. Both branches below replace NT
                    ' before it is used.
                    NT = S.A * FyFull * MyI.ConvFY
                    MyCalc.Add_TwoParameterMultiply("N", "cRD", "A", "st", "F", "y", CStr(Math.Round(NT, MyI.RoundF)), MyI.UnitF & " Eq. 6.10")

                    ' MaX/MaY are set here provisionally, and both branches overwrite them with
                    ' the moments returned by the combined check.
                    Mcx = Mcxx
                    Mcy = Mcyy
                    B.MaX = Mcx
                    B.MaY = Mcy

                    Dim BC As Double
                    Dim StressCheckC As Double
                    Dim Area As Double

                    Area = S.A
                    ' Only a negative P is treated as tension. P = 0 follows the compression path,
                    ' with buckling resistance computed but axial demand zero.
                    If P < 0.0# Then                                                                    'tension
                        Dim TensionMX As Double
                        Dim TensionMY As Double
                        Dim TensionMZ As Double
                        ' In tension, B.Pa stores the tension resistance itself, whereas the
                        ' compression branch stores a value returned by the combined check.
                        NT = EC7_Tension_NplRD(S, FyFull, C, MyI, MyCalc)
                        B.StressCheck = HK2021_CombinedCheck_General_1(P, NT, 1.0#, Math.Abs(Mx), Mcx, 1.0#, Math.Abs(My), Mcy, MyCalc, MyI, TensionMX, TensionMY, TensionMZ, FyFlange, ZxxEff, ZyyEff)
                        B.Pa = NT
                        B.MaX = TensionMX
                        B.MaY = TensionMY
                    Else
                        Dim BucklingCurveXX As Integer
                        Dim BucklingCurveYY As Integer
                        Dim LambdaXX As Double
                        Dim LambdaYY As Double
                        Dim StressCheckMX As Double
                        Dim StressCheckMY As Double
                        Dim StressCheckMZ As Double

                        ' The boolean selects the axis: False for the curve about xx, True for yy.
                        ' Both curves feed the compression resistance BC.
                        BucklingCurveXX = HK2021_ReturnBucklingCurve(S, FyFull, False, MyI, MyCalc, IsWelded, IsColdFormed)
                        BucklingCurveYY = HK2021_ReturnBucklingCurve(S, FyFull, True, MyI, MyCalc, IsWelded, IsColdFormed)
                        BC = HK2021_Pc_Force(S, Area, FyFull, SectionClass, BucklingCurveXX, BucklingCurveYY, MyI, MyCalc, B, LambdaXX, LambdaYY, S.E, ZxxEff)

                        Mcx = Mcxx
                        Mcy = Mcyy

                        ' Hollow sections (type 2) also get a BS5950 lateral-torsional buckling
                        ' moment. The smaller of the HK resistance and BMx is kept for each axis.
                        If S.Type = 2 Then
                            MyCalc.Add_SimpleText("HK code missing provisions for HS sections and lat-torsional buckling. Allows appropriate codes, use BS 5950")
                            Dim LB As Double = B.Lb
                            Dim XCF As Double = 0.95
                            Dim BMx As Double = BS5950_Mbx_Buckling(S, SectionClass, FyFlange, LB, ZxxEff, MyI)
                            MyCalc.Add_SimpleEqual("M", "xxLT.BS5950", CStr(Math.Round(BMx, MyI.RoundM)), MyI.UnitM)
                            ' The strong-axis buckling moment BMx caps the weak-axis resistance as
                            ' well.
                            Mcx = Math.Min(Mcx, BMx)
                            Mcy = Math.Min(Mcy, BMx)
                            MyCalc.Add_TwoParameterMinComma("M", "rx", "M", "rx", "M", "xxLT.BS5950", CStr(Math.Round(Mcx, MyI.RoundM)), MyI.UnitM)
                            MyCalc.Add_TwoParameterMinComma("M", "ry", "M", "ry", "M", "xxLT.BS5950", CStr(Math.Round(Mcy, MyI.RoundM)), MyI.UnitM)
                        End If

                        ' The combined check returns the overall ratio and, through its last three
                        ' ByRef outputs, the values stored into MaX, MaY and Pa.
                        StressCheckC = HK2021_CombinedCheck_General_1(P, BC, 1.0#, Math.Abs(Mx), Mcx, 1.0#, Math.Abs(My), Mcy, MyCalc, MyI, StressCheckMX, StressCheckMY, StressCheckMZ, FyFlange, ZxxEff, ZyyEff)
                        B.Pa = StressCheckMZ
                        B.MaX = StressCheckMX
                        B.MaY = StressCheckMY
                        B.StressCheck = StressCheckC
                    End If

                    MyResult = MyResult & "Strong axis moment capacity Mc.x= " & Math.Round(B.MaX, MyI.RoundM) & MyI.UnitM & ControlChars.NewLine
                    MyResult = MyResult & "Weax axis moment capacity Mc.y= " & Math.Round(B.MaY, MyI.RoundM) & MyI.UnitM & ControlChars.NewLine
                    MyResult = MyResult & "Stress check= " & Math.Round(B.StressCheck, 3) & ControlChars.NewLine
                    ' A ratio of exactly 1.0 counts as adequate; only values above 1.0 are
                    ' flagged.
                    Dim L_Adequate As String = ", section is adequate."
                    If B.StressCheck > 1.0# Then L_Adequate = ", N.G. section is overstressed!"
                    MyResult = MyResult & "Critical stress check RAT= " & Math.Round(B.StressCheck, 3) & L_Adequate & ControlChars.NewLine
                    MyCalc.Add_SimpleEqual("Critical combined stress check RAT", "", CStr(Math.Round(B.StressCheck, 3)), L_Adequate)
                End If
            End If

        End Sub


        ''' <summary>
        ''' Fills WebClass, FlangeClass and SectionClass by ByRef according to S.Type. Types 3 and 1
        ''' set only SectionClass and leave the other two outputs unchanged.
        ''' </summary>
        Private Sub HK2021_Classify_Section(ByRef S As SteelBeam,
                                            ByRef MyL As BeamLoad,
                                            ByRef MyI As ProjectInformation,
                                            ByRef WebClass As Integer,
                                            ByRef SectionClass As Integer,
                                            ByRef FlangeClass As Integer,
                                            ByRef MyCalc As MyXML_Result,
                                            ByRef IsWelded As Boolean,
                                            ByRef IsColdFormed As Boolean)

            Dim FyFull As Double

            Dim Mx As Double
            Dim My As Double
            Dim P As Double


            FyFull = S.Fy

            Mx = MyL.Mx + MyL.MxDL
            My = MyL.Myy + MyL.MyDL
            P = MyL.P

            ' Each branch takes the worst element class, because one slender element controls the
            ' whole section.
            Select Case S.Type
                Case 0, 4
                    WebClass = HK2021_Classify_WebClass(S, FyFull, MyI.UnitSystem, MyCalc, MyI)
                    FlangeClass = HK2021_Classify_FlangeClass(S, FyFull, MyI.UnitSystem, MyCalc, MyI, False, IsWelded)
                    SectionClass = Math.Max(FlangeClass, WebClass)
                Case 3
                    'new f 2021 channel class calc
                    SectionClass = HK2021_Classify_ChannelClass(S, FyFull, MyI.UnitSystem, MyCalc, MyI)
                Case 2
                    FlangeClass = HK2021_Classify_RHS_FlangeClass(S, FyFull, MyI.UnitSystem, MyCalc, MyI, IsColdFormed)
                    WebClass = HK2021_Classify_RHS_WebClass(S, FyFull, MyI.UnitSystem, MyCalc, MyI, IsColdFormed)
                    SectionClass = Math.Max(FlangeClass, WebClass)
                Case 1
                    ' A pipe with no axial load is classified for bending only. With any axial
                    ' load, in either tension or compression, the worse of the compression and
                    ' bending classes is used.
                    If P = 0.0# Then
                        SectionClass = HK2021_Classify_PipeBending(S, FyFull, MyI.UnitSystem, MyCalc, MyI)
                    Else
                        SectionClass = HK2021_Classify_PipeCompression(S, FyFull, MyI.UnitSystem, MyCalc, MyI)
                        Dim SB As Integer = HK2021_Classify_PipeBending(S, FyFull, MyI.UnitSystem, MyCalc, MyI)
                        SectionClass = Math.Max(SectionClass, SB)
                    End If
            End Select

        End Sub

        ''' <summary>
        ''' Classifies the web from the ratio T/tw against 80ε, 100ε and 120ε, where ε = √(275/Fy).
        ''' A ratio equal to a limit stays in the lower class.
        ''' </summary>
        Private Function HK2021_Classify_WebClass(ByRef S As SteelBeam, ByRef Fy As Double, ByRef MyU As Integer, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation) As Integer
            Dim B1 As Double
            Dim B2 As Double
            Dim B3 As Double
            Dim C As Double

            Dim E As Double = 275.0#                                  'MPA
            Dim epson As Double
            Dim Oclass As Integer = 1

            ' Unit system 2 uses 275 directly. Other systems rescale it by the ratio of
            ' UnitConvert(1).fc to UnitConvert(MyU-1).fc, so Fy and the reference stay in the same
            ' units.
            If MyU <> 2 Then E = E * UnitConvert(1).fc / UnitConvert(MyU - 1).fc

            ' Example: Fy = 355 gives ε = √(275/355) ≈ 0.880, so the limits are about 70.4, 88.0
            ' and 105.6. A T/tw of 90 then falls in Class 3. If Fy is 0, ε becomes Infinity and
            ' every web is Class 1.
            epson = Math.Sqrt(E / Fy)
            MyCalc.Add_TwoParameterFractionExtendedWithRoot(GREEK_Epsilon, "", "275 MPa", "", "", "F", "y", "", CStr(Math.Round(epson, 3)), " ", Math.Round(E, 3), 0.0#, 0.0#, Math.Round(Fy, 3), 1)
            B1 = 80.0# * epson
            B2 = 100.0# * epson
            B3 = 120.0# * epson

            MyCalc.Add_TwoParameterMultiply("Web class 1 limit, LIM", "1", "80", "", GREEK_Epsilon, "", CStr(Math.Round(B1, 3)), ", Table 7.1")
            MyCalc.Add_TwoParameterMultiply("Web class 2 limit, LIM", "2", "100", "", GREEK_Epsilon, "", CStr(Math.Round(B2, 3)), ", Table 7.1")
            MyCalc.Add_TwoParameterMultiply("Web class 3 limit, LIM", "3", "120", "", GREEK_Epsilon, "", CStr(Math.Round(B3, 3)), ", Table 7.1")
            ' The ratio uses T over the web thickness tw.
            C = S.T / S.tw

            MyCalc.Add_TwoParameterFractionExtended("T/tw = C/t =", "", "T", "", "", "t", "w", "", CStr(Math.Round(C, 3)), " ", Math.Round(S.T, MyI.RoundDX), 1, 1.0#, Math.Round(S.tw, MyI.RoundDX))

            ' The tests run from the lowest limit upward. Anything not above B1, including NaN
            ' from zero dimensions, reaches the final Else and stays Class 1.
            If C > B1 And C <= B2 Then
                Oclass = 2
                MyCalc.Add_SimpleText("T/tw between Web class 1 and 2 limits. Web classified as Class 2")

            ElseIf C > B2 And C <= B3 Then
                Oclass = 3
                MyCalc.Add_SimpleText("T/tw between Web class 2 and 3 limits. Web classified as Class 3")

            ElseIf C > B3 Then
                Oclass = 4
                MyCalc.Add_SimpleText("T/tw greater than Web class 3 limit. Web classified as Class 4")
            Else
                MyCalc.Add_SimpleText("T/tw smaller than Web Class 1 limit. Web classified as Class 1")

            End If

            Return Oclass

        End Function

        ''' <summary>
        ''' Classifies a flange outstand the same way as the web. The limits depend on whether the
        ''' element is internal and, if not, whether the section is welded. HK2021_Analyze always
        ''' passes False for IsInternalElement.
        ''' </summary>
        Private Function HK2021_Classify_FlangeClass(ByRef S As SteelBeam, ByRef Fy As Double, ByRef MyU As Integer, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation, ByRef IsInternalElement As Boolean, ByRef IsWelded As Boolean) As Integer
            Dim B1 As Double
            Dim B2 As Double
            Dim B3 As Double
            Dim C As Double

            Dim E As Double = 275.0#                                  'MPA
            Dim epson As Double
            Dim Oclass As Integer = 1

            If MyU <> 2 Then E = E * UnitConvert(1).fc / UnitConvert(MyU - 1).fc

            epson = Math.Sqrt(E / Fy)
            MyCalc.Add_TwoParameterFractionExtendedWithRoot(GREEK_Epsilon, "", "275 MPa", "", "", "F", "y", "", CStr(Math.Round(epson, 3)), " ", Math.Round(E, 3), 0.0#, 0.0#, Math.Round(Fy, 3), 1)
            ' Internal elements use 28ε, 32ε and 40ε. Outstands use 8ε, 9ε and 13ε when welded, or
            ' 9ε, 10ε and 15ε otherwise.
            If IsInternalElement Then
                B1 = 28.0# * epson
                B2 = 32.0# * epson
                B3 = 40.0# * epson
            Else
                If IsWelded Then
                    B1 = 8.0# * epson
                    B2 = 9.0# * epson
                    B3 = 13.0# * epson
                Else
                    B1 = 9.0# * epson
                    B2 = 10.0# * epson
                    B3 = 15.0# * epson
                End If
            End If

            MyCalc.Add_TwoParameterMultiply("Flange class 1 limit, LIM", "1", "80", "", GREEK_Epsilon, "", CStr(Math.Round(B1, 3)), ", Table 7.1")
            MyCalc.Add_TwoParameterMultiply("Flange class 2 limit, LIM", "2", "100", "", GREEK_Epsilon, "", CStr(Math.Round(B2, 3)), ", Table 7.1")
            MyCalc.Add_TwoParameterMultiply("Flange class 3 limit, LIM", "3", "120", "", GREEK_Epsilon, "", CStr(Math.Round(B3, 3)), ", Table 7.1")
            ' The outstand is half the flange width over its thickness. Example: bf = 200 and tf =
            ' 10 give C = 10. With Fy = 275 (ε = 1), a non-welded outstand has limits 9, 10 and
            ' 15, so C ≤ B2 gives Class 2.
            C = 0.5 * S.bf / S.tf

            MyCalc.Add_TwoParameterFractionExtended("b/T = 0.5 bf/tf", "", "0.5 b", "f", "", "t", "f", "", CStr(Math.Round(C, 3)), " ", Math.Round(0.5 * S.bf, MyI.RoundDX), 1, 1.0#, Math.Round(S.tf, MyI.RoundDX))

            ' Same banding as the web: a value exactly on a limit stays in the lower class.
            If C > B1 And C <= B2 Then
                Oclass = 2
                MyCalc.Add_SimpleText("b/T between flange class 1 and 2 limits. Flange classified as Class 2")
            ElseIf C > B2 And C <= B3 Then
                Oclass = 3
                MyCalc.Add_SimpleText("b/T between flange class 2 and 3 limits. Flange classified as Class 3")
            ElseIf C > B3 Then
                Oclass = 4
                MyCalc.Add_SimpleText("b/T greater than flange class 3 limit. Flange classified as Class 4")
            Else
                MyCalc.Add_SimpleText("b/T smaller than flange Class 1 limit. Flange classified as Class 1")
            End If

            Return Oclass

        End Function

    End Class

End Module
End Namespace
