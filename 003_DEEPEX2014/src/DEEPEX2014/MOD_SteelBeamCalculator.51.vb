' Classifies steel section elements by width-to-thickness ratio and works out compression buckling
' resistance for IS800-named checks. Every step is also written to a MyXML_Result report as it
' goes. Each classifier builds a material factor from a reference stress (235 or 250), rescaled to
' the project unit system and divided by the yield strength. It turns that factor into ratio
' limits and places the section's c/t or D/t between them to return a class from 1 to 4. The
' buckling routine chains EC-prefixed helpers in a fixed order: buckling curve, imperfection
' factor, effective length, slenderness, Φ, reduction factor, then resistance per axis. Results
' come back both as return values and through ByRef arguments.
Option Explicit On
Option Strict On
Imports System.Math
Imports GMap.NET.MapProviders
Imports Microsoft.VisualBasic.FileIO.FileSystem
Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Partial Public Class SteelBeamCalculator
        ''' <summary>
        ''' Returns the class (1 to 4) of the flange outstand under axial force plus weak-axis
        ''' bending. The compressed fraction αc comes from a plastic neutral-axis position. Three
        ''' limits are built from ε and αc, with a stress factor Kσ for limit 3, and the section's
        ''' c/t is then placed between them.
        ''' </summary>
        Public Function IS800_Classify_FlangeWeakAxialAndBending(ByRef S As SteelBeam, ByRef Fy As Double, ByRef Myy As Double, ByRef Mxx As Double, ByRef N As Double, ByRef MyI As ProjectInformation, ByRef MyCalc As MyXML_Result) As Integer
            Dim IS800_ApproxLimit1 As Double
            Dim IS800_ApproxLimit2 As Double
            Dim IS800_ApproxLimit3 As Double
            'if ec3 classification calculations are the same as is800. IS800 is complicated and 
            ' cannot be bothered with trying to explain it. Therefore uses EC3

            Dim ApproxLimitC1 As Double
            Dim ApproxLimitC2 As Double
            Dim AlphaTemp As Double

            Dim Ec As Double

            Dim ClassFlange1 As Double

            Dim ClassFlange As Integer
            Dim Kf As Double
            ' Set True here, so limits 1 and 2 below take the 9ε/αc and 10ε/αc form.
            Dim ClasssificationEC3 As Boolean = True
            MyCalc.Add_SimpleText("Classify flange in axial load and bending:")
            MyCalc.Add_SimpleText("IS800 missing specs, use EC3 classification:")

            'read table 2-a
            AlphaTemp = EC7_Return_Hbeam_WeakNA_Plastic(S, Myy, N, MyI, 0)
            MyCalc.Add_SimpleEqual("Approx. location of NA from plastic analysis " & GREEK_ALPHA, "temp", CStr(Round(AlphaTemp, 3)), " ")
            'centroid
            If AlphaTemp >= 0.5 Then
                ApproxLimitC1 = 1 - AlphaTemp
                MyCalc.Add_TwoParameterSubtract("alphatemp greater than 0.5, flange region in compression " & GREEK_ALPHA, "c", "1", "", GREEK_ALPHA, "temp", CStr(Round(ApproxLimitC1, 3)), " Table 5.2")
            Else
                ApproxLimitC1 = 0.5 - AlphaTemp
                MyCalc.Add_TwoParameterSubtract("alphatemp 0.5 or smaller, flange region in compression " & GREEK_ALPHA, "c", "0.5", "", GREEK_ALPHA, "temp", CStr(Round(ApproxLimitC1, 3)), " Table 5.2")
            End If

            ClassFlange = 1
            ' 235 is in the stress units of unit system 2, and other systems rescale it by the
            ' ratio of UnitConvert fc factors so that Ec/Fy is dimensionless. With Fy = 355 in
            ' system 2, ε = sqrt(235/355) ≈ 0.814.
            Ec = 235 'classification of elastic flanges
            If MyI.UnitSystem <> 2 Then Ec = Ec * UnitConvert(1).fc / UnitConvert(MyI.UnitSystem - 1).fc
            ApproxLimitC2 = Sqrt(Ec / Fy)
            If ClasssificationEC3 = True Then
                ' Example: ε ≈ 0.814 and αc = 0.3 give limit 1 = 9 × 0.814 / 0.3 ≈ 24.4 and limit
                ' 2 ≈ 27.1.
                IS800_ApproxLimit1 = 9 * ApproxLimitC2 / ApproxLimitC1
                IS800_ApproxLimit2 = 10 * ApproxLimitC2 / ApproxLimitC1
                MyCalc.Add_TwoParameterFractionExtended("Flange class limit 1 LIM", "1F", "9 " & GREEK_Epsilon, "", "", GREEK_ALPHA, "c", "", CStr(Round(IS800_ApproxLimit1, 3)), " Table 5.2", Round(9 * ApproxLimitC2, 3), 0, 0, Round(ApproxLimitC1, 4))
                MyCalc.Add_TwoParameterFractionExtended("Flange class limit 2 LIM", "2F", "10 " & GREEK_Epsilon, "", "", GREEK_ALPHA, "c", "", CStr(Round(IS800_ApproxLimit2, 3)), " Table 5.2", Round(10 * ApproxLimitC2, 3), 0, 0, Round(ApproxLimitC1, 4))
            Else
                IS800_ApproxLimit1 = 9 * ApproxLimitC2 / (ApproxLimitC1 * Sqrt(ApproxLimitC1))
                IS800_ApproxLimit2 = 10 * ApproxLimitC2 / (ApproxLimitC1 * Sqrt(ApproxLimitC1))
                MyCalc.Add_FractionOneByTwoExtended("Flange class limit 1 LIM", "1F", "9 " & GREEK_Epsilon, "", "", GREEK_ALPHA, "c", "", GREEK_ALPHA, "c", "0.5", CStr(Round(IS800_ApproxLimit1, 3)), ", Table 5.2", Round(9 * ApproxLimitC2, 3), 0, 0, Round(ApproxLimitC1, 3), 0.5, Round(ApproxLimitC1, 3))
                MyCalc.Add_FractionOneByTwoExtended("Flange class limit 2 LIM", "2F", "10 " & GREEK_Epsilon, "", "", GREEK_ALPHA, "c", "", GREEK_ALPHA, "c", "0.5", CStr(Round(IS800_ApproxLimit2, 3)), ", Table 5.2", Round(10 * ApproxLimitC2, 3), 0, 0, Round(ApproxLimitC1, 3), 0.5, Round(ApproxLimitC1, 3))
            End If
            ' Kσ comes from the stress state of N, Myy and Mxx, and limit 3 grows with its square
            ' root. For example, Kσ = 0.43 and ε = 1 give 21 × 0.656 ≈ 13.8.
            Kf = CDbl(EC7_Return_FlangeKc(S, N, Myy, Mxx, MyI, MyCalc))
            IS800_ApproxLimit3 = 21 * ApproxLimitC2 * Sqrt(Kf)
            MyCalc.Add_TwoParameterMultiplyLastParenthesesPower("Flange class limit 3 LIM", "3F", "0.21", "", GREEK_Epsilon, "", "", "", "K", GREEK_Sigma, "0.5", CStr(Round(IS800_ApproxLimit3, 3)), " ")
            'calc c/t ratio

            If S.Type = 3 Then
                ClassFlange1 = (S.bf - (S.k - S.tf) - S.tw) / S.tf
                MyCalc.Add_SimpleText("Channel flange C/T= (bf - (k-tf) - tw)/tf = " & CStr(Round(ClassFlange1, 3)))
            Else
                ClassFlange1 = (0.5 * S.bf - (S.k - S.tf) - 0.5 * S.tw) / S.tf
                MyCalc.Add_SimpleText("H Section flange C/T= (0.5 bf - (k-tf) - 0.5 tw)/tf = " & CStr(Round(ClassFlange1, 3)))
            End If
            ' Class 2 is tested first, so a ratio between limits 1 and 2 stays class 2 even when
            ' limit 3 is lower. Class 4 needs the ratio above both limits 2 and 3. Anything at or
            ' below limit 1 falls through to class 1.
            If ClassFlange1 > IS800_ApproxLimit1 And ClassFlange1 <= IS800_ApproxLimit2 Then
                ClassFlange = 2
                MyCalc.Add_SimpleText("Flange C/T between class 1 and 2 limits. Flange classified for axial and bending as Class 2")
            ElseIf ClassFlange1 > IS800_ApproxLimit2 And ClassFlange1 <= IS800_ApproxLimit3 Then
                ClassFlange = 3
                MyCalc.Add_SimpleText("Flange C/T between class 2 and 3 limits. Flange classified for axial and bending as Class 3")
            ElseIf ClassFlange1 > IS800_ApproxLimit2 And ClassFlange1 > IS800_ApproxLimit3 Then
                ClassFlange = 4
                MyCalc.Add_SimpleText("Flange C/T greater than class 3 limit. Flange classified for axial and bending as Class 4")
            Else
                MyCalc.Add_SimpleText("Flange C/T smaller than class limit. Flange classified for axial and bending as Class 1")
            End If
            IS800_Classify_FlangeWeakAxialAndBending = ClassFlange
        End Function


        ''' <summary>
        ''' Classifies a circular hollow section by D/tp against limits proportional to ε². When
        ''' Paxial is positive (compression), that result is replaced by a compression-only check.
        ''' MyU selects the unit system used to rescale the 250 reference stress.
        ''' </summary>
        Private Function IS800_Classify_Pipe(ByRef S As SteelBeam, ByRef Fy As Double, ByRef MyU As Integer, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation, ByRef Paxial As Double) As Integer
            Dim IS800_ApproxLimit1 As Double
            Dim IS800_ApproxLimit2 As Double
            Dim IS800_ApproxLimit3 As Double
            Dim ApproxLimitC2 As Double
            Dim OutClass As Integer
            Dim Ec As Double
            Dim Tempi As Double
            OutClass = 1
            Ec = 250

            If MyU <> 2 Then Ec = Ec * UnitConvert(1).fc / UnitConvert(MyU - 1).fc

            ' ApproxLimitC2 holds ε² rather than ε, and the report line prints its square root as
            ' ε. Fy = 250 in system 2 gives ε² = 1 and limits 42, 52 and 146. Fy = 350 gives ε² ≈
            ' 0.714 and limits of about 30.0, 37.1 and 104.3.
            ApproxLimitC2 = Ec / Fy

            MyCalc.Add_TwoParameterFractionExtendedWithRoot(GREEK_Epsilon, "", "250 MPa", "", "", "F", "y", "", CStr(Round(Sqrt(ApproxLimitC2), 3)), " ", Round(Ec, 3), 0, 0, Round(Fy, 3), 1)

            IS800_ApproxLimit1 = 42 * ApproxLimitC2
            IS800_ApproxLimit2 = 52 * ApproxLimitC2
            IS800_ApproxLimit3 = 146 * ApproxLimitC2
            MyCalc.Add_TwoParameterLastParenthesesPower("Pipe limit class 1 LIM", "1", "42", "", GREEK_Epsilon, "", "2", CStr(Round(IS800_ApproxLimit1, 3)), "")
            MyCalc.Add_TwoParameterLastParenthesesPower("Pipe limit class 2 LIM", "2", "52", "", GREEK_Epsilon, "", "2", CStr(Round(IS800_ApproxLimit2, 3)), "")
            MyCalc.Add_TwoParameterLastParenthesesPower("Pipe limit class 3 LIM", "3", "146", "", GREEK_Epsilon, "", "2", CStr(Round(IS800_ApproxLimit3, 3)), "")
            Tempi = S.D / S.tP


            MyCalc.Add_TwoParameterFractionExtended("D/tp = C/T", "", "D", "", "", "t", "p", "", CStr(Round(Tempi, MyI.RoundDX)), " ", Round(S.D, MyI.RoundDX), 0, 0, Round(S.tP, MyI.RoundDX))
            ' The tests run upward from limit 1, so a D/tp exactly equal to a limit stays in the
            ' lower class.
            If Tempi > IS800_ApproxLimit1 And Tempi <= IS800_ApproxLimit2 Then
                OutClass = 2
                MyCalc.Add_SimpleText("C/T for pipe between class 1 and 2 limits. Pipe section classified as Class 2")
            ElseIf Tempi > IS800_ApproxLimit2 And Tempi <= IS800_ApproxLimit3 Then
                OutClass = 3
                MyCalc.Add_SimpleText("Pipe C/T between class 2 and 3 limits. Pipe secction classified as Class 3.")
            ElseIf Tempi > IS800_ApproxLimit3 Then
                OutClass = 4
                MyCalc.Add_SimpleText("Pipe C/T greater than class 3 limit. Pipe section classified as Class 4")
            Else
                MyCalc.Add_SimpleText("Pipe C/T smaller than class 1 limit. Pipe section classified as Class 1")
            End If

            ' A positive Paxial discards the bending class: the pipe becomes class 3 if D/tp ≤
            ' 88ε² and class 4 otherwise, so even a class 1 pipe reports class 3. With ε² = 1,
            ' D/tp = 100 is class 3 in bending but class 4 here. Zero or negative Paxial keeps the
            ' bending class.
            If Paxial > 0 Then    'tensile force has no effect on flange's class
                'Compression tube
                IS800_ApproxLimit3 = 88 * ApproxLimitC2
                MyCalc.Add_TwoParameterLastParenthesesPower("Pipe limit class 3 LIM", "3", "88", "", GREEK_Epsilon, "", "2", CStr(Round(IS800_ApproxLimit3, 3)), " for compression")
                OutClass = 3
                If Tempi <= IS800_ApproxLimit3 Then
                    MyCalc.Add_SimpleText("Pipe C/T smaller than class 3 limits for compression (Only class 3 is available)")
                Else
                    OutClass = 4
                    MyCalc.Add_SimpleText("Pipe C/T greater than class 3 limit. Pipe section classified as Class 4 for compression")
                End If
            End If


            IS800_Classify_Pipe = OutClass
        End Function

        ''' <summary>
        ''' Returns the smaller of the flexural buckling resistances about the two axes. It also
        ''' writes the slendernesses to LamdaYC/LamdaZC and the reduction factors to XyC/XzC. The
        ''' resistances go to NbRX (strong axis, from XyC) and NbRY (weak axis, from XzC), for the
        ''' caller to read after the call.
        ''' </summary>
        Private Function IS800_Design_CompressionBuckling_NbRd(ByRef S As SteelBeam, ByRef B As Beam_Check, ByRef Ned As Double, ByRef MyFY As Double, ByRef MyI As ProjectInformation, ByRef GammaM1 As Double, ByRef NbRX As Double, ByRef NbRY As Double, ByRef LamdaYC As Double, ByRef LamdaZC As Double, ByRef XyC As Double, ByRef XzC As Double, ByRef MyCalc As MyXML_Result) As Double
            Dim BucklingCurve_Axis_Y As Integer, BucklingCurve_Axis_Z As Integer
            Dim ImperfectionFactor_Y As Double, ImperfectionFactor_Z As Double
            Dim NcrY As Double, NcrZ As Double, LamdaZ As Double, LamdaDashY As Double, LamdaDashZ As Double
            Dim PhiY As Double, PhiZ As Double, KLY As Double, KLZ As Double

            ' The boolean chooses the axis: False for the strong (y) axis and True for the weak
            ' (z) axis. Each axis then gets its own imperfection factor from its curve.
            BucklingCurve_Axis_Y = EC7_ReturnBucklingCurve(S, MyFY, False, MyI, MyCalc)
            BucklingCurve_Axis_Z = EC7_ReturnBucklingCurve(S, MyFY, True, MyI, MyCalc)

            ImperfectionFactor_Y = EC7_ReturnImperfectionFactor_Alpha(BucklingCurve_Axis_Y)

            MyCalc.Add_SimpleEqual("Based on buckling curve in strong axis imperfection factor " & GREEK_ALPHA, "y", CStr(Round(ImperfectionFactor_Y, 3)), "")
            ImperfectionFactor_Z = EC7_ReturnImperfectionFactor_Alpha(BucklingCurve_Axis_Z)

            MyCalc.Add_SimpleEqual("Based on buckling curve in weak axis imperfection factor " & GREEK_ALPHA, "z", CStr(Round(ImperfectionFactor_Z, 3)), "")

            'EULR elastic critical force K= 1 for buckling around y, K =0.5 for buckling around zin fixed end conditions
            KLY = B.Lx * B.Kx
            KLZ = B.Ly * B.Ky
            'critical elastic force
            NcrY = Euler_Buckling_Load(S.E, S.Ixx, KLY, MyI, MyCalc, "crY", "Y", "yy", "N")
            NcrZ = Euler_Buckling_Load(S.E, S.Iyy, KLZ, MyI, MyCalc, "crZ", "z", "zz", "N")

            ' λ1 depends only on E and Fy and is shared by both axes. Each λ̄ then combines it
            ' with that axis's effective length and radius of gyration.
            LamdaZ = EC7_Compression_FlexuralBuckling_Lamda1(S.E, MyFY, MyI, MyCalc)

            LamdaDashY = EC7_Compression_Bucling_LamdaDash(S.A, KLY, S.rX, LamdaZ, MyI, MyCalc, "yc")
            LamdaDashZ = EC7_Compression_Bucling_LamdaDash(S.A, KLZ, S.rY, LamdaZ, MyI, MyCalc, "zc")

            LamdaYC = LamdaDashY
            LamdaZC = LamdaDashZ

            PhiY = EC7_Compression_Buckling_PHIfactor(ImperfectionFactor_Y, LamdaDashY, MyCalc, "yc")
            PhiZ = EC7_Compression_Buckling_PHIfactor(ImperfectionFactor_Z, LamdaDashZ, MyCalc, "zc")
            XyC = EC7_Compression_Bucling_Xfactor(PhiY, LamdaDashY, MyCalc, "yC")
            ' Capping the reduction factor at 1 keeps the buckling resistance from exceeding
            ' A·Fy·ConvFY/γM1.
            XyC = Min(XyC, 1)
            XzC = EC7_Compression_Bucling_Xfactor(PhiZ, LamdaDashZ, MyCalc, "zC")
            XzC = Min(XzC, 1)

            ' ConvFY is a conversion factor applied to A·Fy. Example with ConvFY = 1: A = 5000, Fy
            ' = 275, γM1 = 1.1, χy = 0.8 and χz = 0.5 give NbRX = 1,000,000 and NbRY = 625,000, so
            ' the function returns 625,000.
            NbRX = XyC * S.A * MyFY * MyI.ConvFY / GammaM1
            NbRY = XzC * S.A * MyFY * MyI.ConvFY / GammaM1

            MyCalc.Add_FractionTwoByOneExtended("N", "bRY", "A X", "yC", "", "F", "y", "", GREEK_GAMMA, "M1", "", CStr(Round(NbRX, MyI.RoundF)), MyI.UnitF, Round(XyC * S.A, MyI.RoundA), 1, 1, Round(MyFY, MyI.RoundF), 1, Round(GammaM1, 3))
            MyCalc.Add_FractionTwoByOneExtended("N", "bRZ", "A X", "zC", "", "F", "y", "", GREEK_GAMMA, "M1", "", CStr(Round(NbRY, MyI.RoundF)), MyI.UnitF, Round(XzC * S.A, MyI.RoundA), 1, 1, Round(MyFY, MyI.RoundF), 1, Round(GammaM1, 3))

            IS800_Design_CompressionBuckling_NbRd = Min(NbRX, NbRY)
        End Function
    End Class
End Module
End Namespace
