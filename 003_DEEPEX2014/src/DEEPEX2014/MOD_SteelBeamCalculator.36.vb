' Implements BS 5950 member checks for steel beams: choosing a buckling curve, the compressive
' buckling resistance, whether lateral-torsional buckling (LTB) must be checked, the LTB
' slenderness, and the compressive strength pc with its axial force. Curve selection, the
' compression resistance and the LTB-requirement check write their working into the MyXML_Result
' passed in, so the order of calls sets the order of lines in the report. Stresses and lengths are
' converted into the unit system of UnitConvert(1) before tabulated constants or fitted
' polynomials are applied, then converted back to the project's units. Buckling curves are the
' integers 1 to 4 (a to d) that BS5950_ReturnBucklingCurve returns and BS5950_Return_pc reads.
' BS5950_Pc_Force evaluates both axes through BS5950_Pc_Force_BasicEquation, which picks a
' slenderness for the section class and calls BS5950_Return_pc.
Imports System.Math
Imports DEEPEX2014.MOD_Sections
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_Math
Imports DEEPEX2014.MOD_XmlResults


Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Partial Class SteelBeamCalculator

#Region "BS5950 Beam"

        'BS5950 buckling curve
        Private Function BS5950_ReturnBucklingCurve(ByRef S As SteelBeam, ByRef MyFY As Double, ByVal isWeakAxis As Boolean,
                                    ByRef MyI As ProjectInformation, ByRef MyCalc As MyXML_Result,
                                    ByRef IsWelded As Boolean, ByRef IsColdFormed As Boolean) As Integer

            ' Picks the strong- or weak-axis curve from S.Type, whether the section is welded or
            ' cold formed, flange thickness tf against a limit, and a leading "H" in the section
            ' name, logging each decision to MyCalc. The result starts at 1 (a) and stays there
            ' for any S.Type not listed; every branch lands on 1 to 4, so the MyBuckelLet lookup
            ' at the end never reaches past "d".
            Dim MyBuckelSel As Integer = 1
            ' Index 0 ("a0") is never produced by this method; the letters only label the chosen
            ' number in the report.
            Dim MyBuckelLet As String() = {"a0", "a", "b", "c", "d"}

            'unit strong axis for i/h beam
            Dim MyB, MyT As Double
            ' Flange-thickness limit in the length unit of UnitConvert(1), scaled below into the
            ' project's unit so it can be compared with S.tf directly.
            MyB = 4
            MyT = 10
            Dim MyCf As Double
            ' With UnitSystem 2 the ratio UnitConvert(1)/UnitConvert(UnitSystem - 1) would be 1,
            ' so the scaling is skipped.
            If Not MyI.UnitSystem = 2 Then
                MyCf = (UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx)
                MyB *= (MyCf)
                MyT *= (MyCf)
            End If
            'unit strong axis for i/h beam
            MyCalc.Add_SimpleText("Determine buckling curve according to table 23:")
            Select Case S.Type
                Case 0 'IPE/IPN/HE/HN

                    If isWeakAxis = False Then
                        If Not IsWelded Then
                            MyCalc.Add_SimpleText("Examine strong axis buckling curve rolled section:")
                            'strong axis
                            If S.tf <= MyB Then
                                ' Rolled section, strong axis, thin flange: curve a, moved one
                                ' curve down to b when the name starts with "H".
                                MyBuckelSel = 1
                                'Add based on h/a naming of beam
                                If S.Section.StartsWith("H") Then
                                    MyCalc.Add_SimpleText("Based on name section is classified as H")
                                    MyBuckelSel += 1
                                End If
                                MyCalc.Add_SimpleEqual("t", "f", Round(S.tf, MyI.RoundDX), MyI.UnitD & " smaller equal to " & Round(MyB, MyI.RoundDX))
                            Else
                                ' A thick flange starts one curve lower (b), and an "H" name moves
                                ' it to c.
                                MyBuckelSel = 2
                                'Add based on h/a naming of beam
                                If S.Section.StartsWith("H") Then
                                    MyCalc.Add_SimpleText("Based on name section is classified as H")
                                    MyBuckelSel += 1
                                End If
                                MyCalc.Add_SimpleEqual("t", "f", Round(S.tf, MyI.RoundDX), MyI.UnitD & " greater than " & Round(MyB, MyI.RoundDX))
                            End If
                        Else
                            'welded sections
                            MyCalc.Add_SimpleText("Examine strong axis buckling curve welded section:")
                            'strong axis
                            If S.tf <= MyB Then
                                ' Welded sections ignore the name and sit one curve below the
                                ' rolled ones: b for thin flanges, c for thick.
                                MyBuckelSel = 2
                                MyCalc.Add_SimpleEqual("t", "f", Round(S.tf, MyI.RoundDX), MyI.UnitD & " smaller equal to " & Round(MyB, MyI.RoundDX))
                            Else
                                MyBuckelSel = 3
                                MyCalc.Add_SimpleEqual("t", "f", Round(S.tf, MyI.RoundDX), MyI.UnitD & " greater than " & Round(MyB, MyI.RoundDX))
                            End If
                        End If
                    Else
                        'weak axis checks
                        If Not IsWelded Then
                            MyCalc.Add_SimpleText("Examine weak axis buckling curve rolled section:")
                            'weak axis
                            If S.tf <= MyB Then
                                ' The weak axis of a rolled section is one curve below its strong
                                ' axis: b for a thin flange, or c for an "H" name.
                                MyBuckelSel = 2
                                'Add based on h/a naming of beam
                                If S.Section.StartsWith("H") Then
                                    MyCalc.Add_SimpleText("Based on name section is classified as H")
                                    MyBuckelSel += 1
                                End If
                                MyCalc.Add_SimpleEqual("t", "f", Round(S.tf, MyI.RoundDX), MyI.UnitD & " smaller equal to " & Round(MyB, MyI.RoundDX))
                            Else
                                ' Example: a section named "HE..." with tf above the limit gets 3
                                ' + 1 = 4, curve d.
                                MyBuckelSel = 3
                                'Add based on h/a naming of beam
                                If S.Section.StartsWith("H") Then
                                    MyCalc.Add_SimpleText("Based on name section is classified as H")
                                    MyBuckelSel += 1
                                End If
                                MyCalc.Add_SimpleEqual("t", "f", Round(S.tf, MyI.RoundDX), MyI.UnitD & " greater than " & Round(MyB, MyI.RoundDX))
                            End If
                        Else
                            'Welded sectons
                            MyCalc.Add_SimpleText("Examine weak axis buckling curve welded section:")
                            'weak axis
                            If S.tf <= MyB Then
                                ' Welded weak axis: c for thin flanges, d for thick, whatever the
                                ' name.
                                MyBuckelSel = 3
                                MyCalc.Add_SimpleEqual("t", "f", Round(S.tf, MyI.RoundDX), MyI.UnitD & " smaller equal to " & Round(MyB, MyI.RoundDX))
                            Else
                                MyBuckelSel = 4
                                MyCalc.Add_SimpleEqual("t", "f", Round(S.tf, MyI.RoundDX), MyI.UnitD & " greater than " & Round(MyB, MyI.RoundDX))
                            End If
                        End If
                    End If
                ' Tubes and box sections (cases 2 and 1) use curve c when cold formed and curve a
                ' otherwise, with no flange-thickness test.
                Case 2
                    'hss sections (round tubes) used of cold-formed hss curve of EC3
                    If IsColdFormed Then
                        MyBuckelSel = 3
                    Else
                        MyBuckelSel = 1
                    End If
                Case 1 ' RHS or SHS used of cold-formed hss curve of EC3
                    If IsColdFormed Then
                        MyBuckelSel = 3
                    Else
                        MyBuckelSel = 1
                    End If
                ' Channels always use curve c, whatever the axis or fabrication.
                Case 3 'channels
                    MyBuckelSel = 3
            End Select
            ' Example: a result of 3 prints "c".
            MyCalc.Add_SimpleText("Selected buckling curve " + MyBuckelLet(MyBuckelSel))
            Return MyBuckelSel
        End Function
        'this function calculates the compression bucklin NBRDs according to BS5950-2000
        Private Function BS5950_Design_CompressionBuckling_NbRd(ByRef S As SteelBeam, ByRef B As Beam_Check,
                                                                  ByRef Ned As Double, ByRef MyFY As Double,
                                                                  ByRef MyI As ProjectInformation,
                                                                  ByRef GammaM1 As Double, ByRef NbRX As Double, ByRef NbRY As Double,
                                                                  ByRef LamdaYC As Double, ByRef LamdaZC As Double,
                                                                  ByRef XyC As Double, ByRef XzC As Double,
                                                                  ByRef MyCalc As MyXML_Result,
                                                                  ByRef OptIsWelded As Boolean, ByRef IsColdFormed As Boolean) As Double

            'define buckling curve
            Dim AlphaX, AlphaY, PhiY, PhiZ, LeY, LeZ, CRY, CRZ As Double
            ' Both curves are chosen first, and each call writes its own reasoning to MyCalc, so
            ' the strong-axis text comes before the weak-axis text. Each axis then follows the
            ' same chain: effective length, Euler load, relative slenderness, Phi factor and
            ' reduction factor X, giving NbRX (strong) and NbRY (weak). The slenderness values,
            ' the reduction factors and both resistances go back through the ByRef parameters, and
            ' the smaller resistance is returned.
            Dim BuckelCurveX As Integer = BS5950_ReturnBucklingCurve(S, MyFY, False, MyI, MyCalc, OptIsWelded, IsColdFormed)
            Dim BuckelCurveY As Integer = BS5950_ReturnBucklingCurve(S, MyFY, True, MyI, MyCalc, OptIsWelded, IsColdFormed)
            'define buckling curve

            AlphaX = EC7_ReturnImperfectionFactor_Alpha(BuckelCurveX)
            MyCalc.Add_SimpleEqual("Based on buckling curve in strong axis imperfection factor " + GREEK_ALPHA, "y", Round(AlphaX, 3), "")
            AlphaY = EC7_ReturnImperfectionFactor_Alpha(BuckelCurveY)
            MyCalc.Add_SimpleEqual("Based on buckling curve in weak axis imperfection factor " + GREEK_ALPHA, "z", Round(AlphaY, 3), "")
            ' Effective length is member length times effective-length factor: Lx·Kx about the
            ' strong axis and Ly·Ky about the weak axis. For example, Lx 6 with Kx 0.85 gives LeY
            ' 5.1 in the same unit.
            LeY = B.Lx * B.Kx
            LeZ = B.Ly * B.Ky

            'EC7 Critical buckling force strong and weak axis
            CRY = Euler_Buckling_Load(S.E, S.Ixx, LeY, MyI, MyCalc, "crY", "Y", "yy", "N")
            CRZ = Euler_Buckling_Load(S.E, S.Iyy, LeZ, MyI, MyCalc, "crZ", "z", "zz", "N")
            'EC7 Critical buckling force strong and weak axis
            ' EC7 slenderness
            'EC7
            Dim Lamda1, MyLamdaYC, MyLamdaZC As Double
            ' Lamda1 depends only on E and the yield strength, so one value serves the relative
            ' slenderness of both axes.
            Lamda1 = EC7_Compression_FlexuralBuckling_Lamda1(S.E, MyFY, MyI, MyCalc)
            MyLamdaYC = EC7_Compression_Bucling_LamdaDash(S.A, LeY, S.rX, Lamda1, MyI, MyCalc, "yc")
            MyLamdaZC = EC7_Compression_Bucling_LamdaDash(S.A, LeZ, S.rY, Lamda1, MyI, MyCalc, "zc")
            ' Copied to the ByRef outputs so the caller receives the slenderness values used here.
            LamdaYC = MyLamdaYC
            LamdaZC = MyLamdaZC
            ' EC7 slenderness
            ' EC7 PHI- factor strong and weak axis
            PhiY = EC7_Compression_Buckling_PHIfactor(AlphaX, MyLamdaYC, MyCalc, "yc")
            PhiZ = EC7_Compression_Buckling_PHIfactor(AlphaY, MyLamdaZC, MyCalc, "zc")
            ' EC7 PHI- factor strong and weak axis
            ' EC7 X- factor strong and weak axis
            XyC = EC7_Compression_Bucling_Xfactor(PhiY, MyLamdaYC, MyCalc, "yC")
            ' Capping each factor at 1.0 keeps the buckling resistance at or below
            ' A·fy·ConvFY/GammaM1.
            XyC = Min(XyC, 1.0)
            XzC = EC7_Compression_Bucling_Xfactor(PhiZ, MyLamdaZC, MyCalc, "zC")
            XzC = Min(XzC, 1.0)
            ' EC7 X- factor strong and weak axis
            'EC7


            NbRX = (XyC * S.A * MyFY * MyI.ConvFY) / GammaM1
            ' Example: XzC 0.6, A 5000, fy 275, ConvFY 1 and GammaM1 1.0 give NbRY = 0.6·5000·275
            ' = 825000.
            NbRY = (XzC * S.A * MyFY * MyI.ConvFY) / GammaM1
            ' NbRX, the strong-axis value, is reported under the label bRY, and NbRY under bRZ,
            ' matching the y/z axis names used in the report.
            MyCalc.Add_FractionTwoByOneExtended("N", "bRY", "A X", "yC", "", "F", "y", "", GREEK_GAMMA, "M1", "", Round(NbRX, MyI.RoundF), MyI.UnitF, Round(XyC * S.A, MyI.RoundA), 1.0, 1.0, Round(MyFY, MyI.RoundF), 1.0, Round(GammaM1, 3))
            MyCalc.Add_FractionTwoByOneExtended("N", "bRZ", "A X", "zC", "", "F", "y", "", GREEK_GAMMA, "M1", "", Round(NbRY, MyI.RoundF), MyI.UnitF, Round(XzC * S.A, MyI.RoundA), 1.0, 1.0, Round(MyFY, MyI.RoundF), 1.0, Round(GammaM1, 3))
            ' The weaker axis governs.
            Return Min(NbRX, NbRY)
        End Function
        'this function checks if LTB check is required
        Private Function BS5950_LTBCheckRequired(ByRef S As SteelBeam, ByRef MyCalc As MyXML_Result, ByRef Mxx As Double, ByRef Myy As Double, ByRef Leff As Double, ByRef MyI As ProjectInformation, fy As Double) As Boolean
            ' Returns whether LTB must be checked. I/H sections and channels need it whenever Mxx
            ' is non-zero, and because the test is an exact comparison any tiny moment counts. Box
            ' sections (type 1) never need it. Tubes of type 2 need it only when they are not
            ' square and their Leff/rY exceeds a limit taken from a D/B table and scaled by
            ' 275/fy. Any other type, or a zero Mxx, leaves the Boolean at its default False.
            Dim MressLTB As Boolean
            MyCalc.Add_SimpleText("Examine if LTB checks are required according to 4.3.6.1:")
            Select Case S.Type
                Case 0 'IPE/IPN/HE/HN
                    If Not Mxx = 0.0 Then
                        MyCalc.Add_SimpleText("Strong axis moment is present, LTB check required for I or H beam")
                        MressLTB = True
                    Else

                    End If
                Case 3 'Channels
                    If Not Mxx = 0.0 Then
                        MyCalc.Add_SimpleText("Strong axis moment is present, LTB check required for channels")
                        MressLTB = True
                    Else

                    End If
                Case 2
                    'Tube cold form or hot
                    MressLTB = False
                    ' Square tubes (D equal to bf) skip the table and stay False.
                    If S.D <> S.bf Then
                        ' Limiting slenderness values, paired entry by entry with the D/B ratios
                        ' in MyArr_DB, for the reference strength of 275 that the report labels
                        ' 275 MPa.
                        Dim MyArr_fc As Double() = {770, 770, 670, 580, 550, 515, 435, 410,
                                                    395, 340, 275, 225, 170}
                        Dim MyArr_DB As Double() = {1.0, 1.25, 1.33, 1.4, 1.44, 1.5, 1.67, 1.75,
                                                    1.8, 2.0, 2.5, 3.0, 4.0}
                        Dim MyArr_DB_m As Double
                        Dim MyDB As Double = S.D / S.bf
                        ' Actual slenderness Leff/rY, with rY scaled by ConvDX.
                        Dim MLangr As Double = Leff / (S.rY * MyI.ConvDX)
                        ' If Find_VALatX reports failure, nothing is logged and the result stays
                        ' False.
                        If Find_VALatX(MyArr_DB, MyArr_fc, MyDB, MyArr_DB_m, 0) Then
                            ' The table's reference strength, converted into project stress units
                            ' so it can be divided by fy.
                            Dim Myfc As Double = 275
                            Dim MyfY As Double = 1
                            If Not MyI.UnitSystem = 2 Then
                                Myfc *= UnitConvert(1).fc / UnitConvert(MyI.UnitSystem - 1).fc
                            End If
                            MyfY = Myfc / fy
                            ' The limit is scaled by 275/fy. For example, D/B 2.0 pairs with 340,
                            ' so with fy 355 the limit is 340 × 275/355 ≈ 263.4, and an Leff/rY of
                            ' 300 requires the check.
                            Dim ML0 = MyArr_DB_m * MyfY
                            'write calc details
                            MyCalc.Add_SimpleEqual("D/B", "f", Round(MyDB, 3), " ")
                            MyCalc.Add_FractionTwoByOne("Limiting value m", "LeRy", Round(MyArr_DB_m, 1), "", "", "275 MPa", "", "", "f", "y", "", Round(ML0, 3), " Table 15")
                            ' The comparison is strictly greater, so a slenderness equal to the
                            ' limit does not require the LTB check.
                            If MLangr > ML0 Then
                                MressLTB = True
                                'write calc details
                                MyCalc.Add_TwoParameterFraction("m", "LeRy", "L", "effective", "r", "y", Round(MLangr, 3), " exceeds limit LTB check required.")
                            Else
                                'write calc details
                                MyCalc.Add_TwoParameterFraction("m", "LeRy", "L", "effective", "r", "y", Round(MLangr, 3), " below limit LTB check not required.")
                            End If
                        End If

                    End If
                Case 1 'Box Sections
                    MressLTB = False
            End Select
            Return (MressLTB)
        End Function
        'this function calculates the slenderness related to LTB
        Private Function BS5950_LamdaLT(ByRef S As SteelBeam, ByRef Leff As Double, ByRef MyI As ProjectInformation, ByRef SectionClass As Integer, ByRef ZxEff As Double) As Double
            'equation 5.5.3
            Dim C1 As Double = 0.9 ' value for 1.2.17 (all beams
            ' The value returned is AlphaLT, the LTB slenderness after the C1, C2 and Beta
            ' modifiers; the bare Leff/rY held in LamdaLT is only an input to it. Beta is 1 for
            ' class 1 and 2 sections and ZxEff/Zxx otherwise. Box sections (type 1) and any
            ' unlisted type return 0, the Double default.
            Dim C2 As Double
            Dim AlphaLT As Double
            Dim LamdaLT As Double = Leff / (S.rY * MyI.ConvDX)
            Dim Beta As Double
            If SectionClass <= 2 Then
                Beta = 1
            Else
                ' For class 3 or 4, a smaller effective modulus lowers Beta, and so lowers AlphaLT
                ' through Sqrt(Beta) or the square root in the tubular formula.
                Beta = ZxEff / S.Zxx
            End If
            LamdaLT = Leff / (S.rY * MyI.ConvDX)
            Select Case S.Type
                Case 0, 3 'IPE/IPN/HE/HN CHANNELS
                    'Value of alpha m shall be 1.0 for rolled sections, But, to avoid slight discontinuity, modify alpha m for rolled sections including welded section

                    Dim AlphaMrolled As Double = S.D / (S.D - 2.0 * S.k)
                    ' C2 uses the ratio AlphaMrolled = D/(D − 2k). Example: LamdaLT 100, D 300 and
                    ' k 20 give AlphaMrolled 1.154 and 1 + 0.05·86.67² = 376.6. Its fourth root is
                    ' 4.405, so C2 is 0.227, and a class 1 section gets AlphaLT = 0.9·0.227·100 ≈
                    ' 20.4.
                    C2 = 1.0 / (1.0 + 0.05 * (LamdaLT / AlphaMrolled) ^ 2) ^ 0.25
                    AlphaLT = C1 * C2 * LamdaLT * Sqrt(Beta)
                Case 2 ' Tubulars
                    ' The tubular factor uses the ratio of second moments and the torsion constant
                    ' J. For a square tube, Ixx = Iyy makes MyDD zero, so Tw and AlphaLT are zero
                    ' as well.
                    Dim MyDD As Double = (1.0 - S.Iyy / S.Ixx) * (1.0 - S.J / (2.6 * S.Ixx))
                    Dim Tw As Double = (S.Sxx ^ 2 * MyDD / (S.A * S.J)) ^ 0.5
                    AlphaLT = 2.25 * (Tw * LamdaLT * Beta) ^ 0.5
                Case 1 'box section

            End Select

            Return AlphaLT
        End Function
        'TABLE 49 ( note "class one fy values " 5.5.1
        Private Function BS5950_LamdaL0(ByRef fy As Double, ByRef MyU As Integer) As Double
            ' Converts fy into the stress unit of UnitConvert(1) and evaluates a fifth-order
            ' polynomial in it. For example, fy 275 in that unit gives about 34.3. The input range
            ' is not checked.
            Dim Myfc As Double = fy
            If Not MyU = 2 Then
                Myfc *= UnitConvert(1).fc / UnitConvert(MyU - 1).fc
            End If
            Dim MyX As Double = Myfc
            Return -0.000000000013101 * MyX ^ 5 + 0.000000023254606 * MyX ^ 4 - 0.000016486969723 * MyX ^ 3 + 0.005930497217881 * MyX ^ 2 - 1.14223914131804 * MyX + 130.433293727613
        End Function


        'define fy with buckling
        Public Function BS5950_Return_Buckling_Fy(ByRef Lamda As Double, ByRef Fy As Double, ByRef MyI As ProjectInformation) As Double
            ' Reduces the strength for slenderness Lamda. Fy is converted into the stress unit of
            ' UnitConvert(1) and placed among fifteen tabulated grades. The per-grade curves from
            ' BS5950_Return_Fy_from_Lamda are then interpolated linearly in fy between the two
            ' neighbouring grades. Values at or beyond either end of the table use that end
            ' grade's curve alone, without extrapolation, and the result is converted back to
            ' project units.
            Dim MyFy_MPA As Double = Fy
            Dim MyBucklingFy_MPA As Double
            If Not MyI.UnitSystem = 2 Then
                MyFy_MPA *= UnitConvert(1).fc / UnitConvert(MyI.UnitSystem - 1).fc
            End If
            Dim MyArrFy As Double() = {235, 245, 255, 265, 275, 315, 325, 335, 345, 355, 400, 410, 430, 440, 460}
            Dim Uy As Integer = MyArrFy.GetUpperBound(0)
            Dim StartItem As Integer
            Dim EndItem As Integer
            Dim Fy_START As Double
            Dim Fy_END As Double
            ' At or below 235 the 235 curve is used as it stands, so a lower fy still gets the 235
            ' values.
            If MyFy_MPA <= MyArrFy(0) Then
                StartItem = 0
                EndItem = 0
                Fy_START = BS5950_Return_Fy_from_Lamda(MyArrFy(StartItem), Lamda)
                MyBucklingFy_MPA = Fy_START
            Else
                If MyFy_MPA >= MyArrFy(Uy) Then
                    StartItem = Uy
                    EndItem = Uy
                    Fy_START = BS5950_Return_Fy_from_Lamda(MyArrFy(StartItem), Lamda)
                    MyBucklingFy_MPA = Fy_START
                Else
                    ' Example: if Find_StartPointInX returns 4 (grade 275) for fy 300, EndItem is
                    ' 5 (grade 315). The result is then f275 + 25·(f315 − f275)/40, where f is
                    ' each curve's value at this Lamda.
                    StartItem = Find_StartPointInX(MyArrFy, MyFy_MPA)
                    EndItem = StartItem + 1
                    Fy_START = BS5950_Return_Fy_from_Lamda(MyArrFy(StartItem), Lamda)
                    Fy_END = BS5950_Return_Fy_from_Lamda(MyArrFy(EndItem), Lamda)
                    MyBucklingFy_MPA = Fy_START + (MyFy_MPA - MyArrFy(StartItem)) * (Fy_END - Fy_START) / (MyArrFy(EndItem) - MyArrFy(StartItem))
                End If
            End If
            ' Reverses the earlier conversion, so the caller gets the value in the same unit as
            ' Fy.
            If Not MyI.UnitSystem = 2 Then
                MyBucklingFy_MPA *= UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(1).fc
            End If
            Return MyBucklingFy_MPA
        End Function

        ''' <summary>
        ''' Evaluates a fitted sixth-order polynomial in Lamda for each tabulated grade. Min caps
        ''' the result at the grade value itself, so slenderness can only lower the strength. A
        ''' grade not listed matches no Case and returns FyMPA unchanged; the caller above passes
        ''' only entries of its grade table, and each of those has a Case.
        ''' </summary>
        Private Function BS5950_Return_Fy_from_Lamda(ByRef FyMPA As Double, ByRef Lamda As Double) As Double
            Dim MyX As Double = Lamda

            Dim Returnvalue As Double = FyMPA
            Select Case FyMPA
                Case 235
                    Returnvalue = -0.000000000008993 * MyX ^ 6 +
                        0.000000009333362 * MyX ^ 5 -
                        0.000003883970011 * MyX ^ 4 +
                        0.000802095277380 * MyX ^ 3 -
                        0.077808566543340 * MyX ^ 2 +
                        1.418449253692220 * MyX +
                        254.321893643572
                Case 245
                    Returnvalue = -0.00000000001113 * MyX ^ 6 +
                        0.00000001151026500 * MyX ^ 5 -
                        0.00000474132166800 * MyX ^ 4 +
                        0.00096646398250200 * MyX ^ 3 -
                        0.09323046048394100 * MyX ^ 2 +
                        1.97573908133774 * MyX +
                        256.759237019677
                Case 255
                    Returnvalue = -0.00000000001042400 * MyX ^ 6 +
                        0.00000001097279000 * MyX ^ 5 -
                        0.00000459259248100 * MyX ^ 4 +
                        0.00094651495381900 * MyX ^ 3 -
                        0.09121813912386 * MyX ^ 2 +
                        1.74274583689359 * MyX +
                        272.159158221343
                Case 265
                    Returnvalue = -0.00000000001408300 * MyX ^ 6 +
                        0.00000001427077900 * MyX ^ 5 -
                        0.00000577032342400 * MyX ^ 4 +
                        0.00115637504110200 * MyX ^ 3 -
                        0.11014810516307800 * MyX ^ 2 +
                        2.45607685625107 * MyX +
                        270.914907541112
                Case 275
                    Returnvalue = -0.00000000001629200 * MyX ^ 6 +
                        0.00000001630805900 * MyX ^ 5 -
                        0.00000649987515600 * MyX ^ 4 +
                        0.00128233335477600 * MyX ^ 3 -
                        0.12035864188183900 * MyX ^ 2 +
                        2.70071864513629 * MyX +
                        279.590209025205
                Case 315
                    Returnvalue = -0.00000000002532200 * MyX ^ 6 +
                        0.00000002475856100 * MyX ^ 5 -
                        0.00000961665702100 * MyX ^ 4 +
                        0.00184692697868400 * MyX ^ 3 -
                        0.16995606926823200 * MyX ^ 2 +
                        4.24171337124936 * MyX +
                        300.417495810911
                Case 325
                    Returnvalue = -0.00000000002525700 * MyX ^ 6 +
                        0.00000002473465100 * MyX ^ 5 -
                        0.00000961068062100 * MyX ^ 4 +
                        0.00184161885878000 * MyX ^ 3 -
                        0.16789493291933400 * MyX ^ 2 +
                        3.92298296247234 * MyX +
                        318.282626599727
                Case 335
                    Returnvalue = -0.00000000003107400 * MyX ^ 6 +
                        0.00000002978578300 * MyX ^ 5 -
                        0.00001134295557600 * MyX ^ 4 +
                        0.00213714074136200 * MyX ^ 3 -
                        0.19339903465456600 * MyX ^ 2 +
                        4.86130748623571 * MyX +
                        314.090828669233
                Case 345
                    Returnvalue = -0.00000000003234100 * MyX ^ 6 +
                        0.00000003100339200 * MyX ^ 5 -
                        0.00001179288227800 * MyX ^ 4 +
                        0.00221517335386500 * MyX ^ 3 -
                        0.19923407979968700 * MyX ^ 2 +
                        4.90965042466733 * MyX +
                        325.252330523935
                Case 355
                    Returnvalue = -0.00000000003405500 * MyX ^ 6 +
                        0.00000003247517900 * MyX ^ 5 -
                        0.00001229356442300 * MyX ^ 4 +
                        0.00229823607880400 * MyX ^ 3 -
                        0.20544225755442800 * MyX ^ 2 +
                        4.97153586333598 * MyX +
                        336.696027847273
                Case 400
                    Returnvalue = -0.00000000004192000 * MyX ^ 6 +
                        0.00000003967463500 * MyX ^ 5 -
                        0.00001483517217400 * MyX ^ 4 +
                        0.00272232405648600 * MyX ^ 3 -
                        0.23644734372680700 * MyX ^ 2 +
                        5.29374895121371 * MyX +
                        386.289464643103
                Case 410
                    Returnvalue = -0.00000000004710100 * MyX ^ 6 +
                        0.00000004424842100 * MyX ^ 5 -
                        0.00001642205963200 * MyX ^ 4 +
                        0.00299314383573700 * MyX ^ 3 -
                        0.25928414744689300 * MyX ^ 2 +
                        6.06632229615477 * MyX +
                        385.773012883074
                Case 430
                    Returnvalue = -0.00000000005414800 * MyX ^ 6 +
                        0.00000005025573500 * MyX ^ 5 -
                        0.00001841560642900 * MyX ^ 4 +
                        0.00331174417698500 * MyX ^ 3 -
                        0.28290863952296900 * MyX ^ 2 +
                        6.55380663821377 * MyX +
                        403.168845759958
                Case 440
                    Returnvalue = -0.00000000005693900 * MyX ^ 6 +
                        0.00000005266558300 * MyX ^ 5 -
                        0.00001922385133600 * MyX ^ 4 +
                        0.00344179566886500 * MyX ^ 3 -
                        0.29251098958605300 * MyX ^ 2 +
                        6.73194701392973 * MyX +
                        411.867572273924
                Case 460
                    Returnvalue = -0.00000000006486500 * MyX ^ 6 +
                        0.00000005967466700 * MyX ^ 5 -
                        0.00002163352191100 * MyX ^ 4 +
                        0.00384162952542700 * MyX ^ 3 -
                        0.32395268124744600 * MyX ^ 2 +
                        7.56825161056701 * MyX +
                        423.358498016986
            End Select
            Return Min(FyMPA, Returnvalue)
        End Function

        ''' <summary>
        ''' Compressive strength pc of BS 5950-1 Annex C (Perry strut formula) for slenderness Lamda,
        ''' design strength Fy (user units) and buckling curve Curve (1 a, 2 b, 3 c, 4 d as
        ''' BS5950_ReturnBucklingCurve numbers them; 0 is taken as a). Returned in the units of Fy.
        ''' </summary>
        Public Function BS5950_Return_pc(ByRef Lamda As Double, ByRef Fy As Double, ByRef Curve As Integer, ByRef MyI As ProjectInformation) As Double
            Dim py As Double = Fy
            If Not MyI.UnitSystem = 2 Then
                py *= UnitConvert(1).fc / UnitConvert(MyI.UnitSystem - 1).fc
            End If
            ' Robertson constants of Annex C.2 per curve
            Dim aRob As Double() = {2.0, 2.0, 3.5, 5.5, 8.0}
            Dim a As Double = aRob(Math.Min(Math.Max(Curve, 0), 4))
            ' Elastic modulus fixed in the stress unit of UnitConvert(1); a section's own E does
            ' not enter this method.
            Const E As Double = 205000.0
            Dim pc As Double = py
            ' Zero or negative slenderness skips the formula and returns the full py, which also
            ' avoids dividing by zero in pE.
            If Lamda > 0 Then
                ' Worked example: py 275, Lamda 100, curve 2 (a = 3.5). Then pE = π²·205000/100² ≈
                ' 202.3, Lamda0 ≈ 17.2, eta ≈ 0.290 and phi ≈ 268.0, giving pc ≈ 140.8.
                Dim pE As Double = PI ^ 2 * E / Lamda ^ 2
                Dim Lamda0 As Double = 0.2 * Sqrt(PI ^ 2 * E / py)
                ' Eta is floored at 0 below Lamda0. This keeps phi at least (py + pE)/2 ≥
                ' √(py·pE), so the square root below never gets a negative argument.
                Dim eta As Double = Math.Max(a * (Lamda - Lamda0) / 1000, 0)
                Dim phi As Double = (py + (eta + 1) * pE) / 2
                pc = pE * py / (phi + Sqrt(phi ^ 2 - pE * py))
            End If
            If Not MyI.UnitSystem = 2 Then
                pc *= UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(1).fc
            End If
            Return pc
        End Function
        'Basic force calculation return value in N
        Public Function BS5950_Pc_Force_BasicEquation(ByRef S As SteelBeam, ByRef Lamda As Double, ByRef Aeff As Double, ByRef Fy As Double, ByRef SectionClass As Integer, ByRef Curve As Integer, ByRef MyI As ProjectInformation, ByRef MyCalc As MyXML_Result) As Double
            ' Returns the force Aeff × pc × ConvFY. Classes up to 3 use the given slenderness.
            ' Class 4 first reduces it by √(Aeff/A); for example, Aeff = 0.81·A gives 0.9·Lamda.
            ' Any class above 4 returns 0, the Double default.
            Dim MyPC, Pc_BasicForce As Double
            If Not SectionClass > 3 Then
                'class 1 2 3
                MyPC = BS5950_Return_pc(Lamda, Fy, Curve, MyI)
                Pc_BasicForce = (Aeff * MyPC * MyI.ConvFY)

            ElseIf SectionClass = 4 Then
                'class 4
                Dim MyLamdae As Double = Lamda * Sqrt(Aeff / S.A)
                MyPC = BS5950_Return_pc(MyLamdae, Fy, Curve, MyI)
                Pc_BasicForce = (Aeff * MyPC * MyI.ConvFY)
            End If
            Return Pc_BasicForce
        End Function
        ''' <summary>
        ''' Slenderness about each axis is the effective length (L·K, scaled by ConvLD) over the
        ''' matching radius of gyration. Both forces go back through PcX and PcY, and the smaller
        ''' one is returned. Unlike BS5950_Design_CompressionBuckling_NbRd, this method takes its
        ''' curves from the caller, numbered 1 to 4 for a to d as BS5950_Return_pc expects.
        ''' </summary>
        Public Function BS5950_Pc_Force(ByRef S As SteelBeam, ByRef Aeff As Double, ByRef Fy As Double, ByRef SectionClass As Integer, ByRef CurveX As Integer, ByRef CurveY As Integer, ByRef MyI As ProjectInformation, ByRef MyCalc As MyXML_Result, ByRef MyBM As Beam_Check, ByRef PcX As Double, ByRef PcY As Double) As Double
            Dim MyLamdaX, MyLamdaY As Double
            MyLamdaX = MyBM.Lx * MyBM.Kx * MyI.ConvLD / S.rX
            MyLamdaY = MyBM.Ly * MyBM.Ky * MyI.ConvLD / S.rY
            PcX = BS5950_Pc_Force_BasicEquation(S, MyLamdaX, Aeff, Fy, SectionClass, CurveX, MyI, MyCalc)
            PcY = BS5950_Pc_Force_BasicEquation(S, MyLamdaY, Aeff, Fy, SectionClass, CurveY, MyI, MyCalc)
            Dim PcMin As Double = Min(PcX, PcY)
            Return PcMin
        End Function

#End Region

    End Class
End Module
End Namespace
