' Checks a steel member: the combined axial and bending ratio, flexural buckling resistance about
' both axes, whether lateral torsional buckling must be checked, and the slenderness and buckling
' strength values that feed that check. Every function appends its working to the MyCalc report as
' it goes, so the report follows the order of the calls. MyI supplies the unit system, the
' rounding digits and the unit labels. Fixed limits are written for unit system 2 and scaled for
' other systems through UnitConvert entry UnitSystem - 1. The buckling resistance function calls
' the curve selector once for each axis.
Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator

    Partial Public Class SteelBeamCalculator

        Private Function HK2021_CombinedCheck_General_1(ByRef Ned As Double, ByRef Nrk As Double, ByRef mmxx As Double, ByRef Mxx As Double, ByRef MxRK As Double, ByRef mmyy As Double, ByRef Myy As Double, ByRef MyRK As Double,
                                   ByRef MyCalc As MOD_XmlResults.MyXML_Result, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MxDES As Double, ByRef MyDES As Double,
                                   ByRef FCAPdes As Double, ByRef Fy As Double, ByRef WelXX As Double, ByRef WelYY As Double) As Double

            ' If any later step raises an error, control jumps to L0 and the function returns the
            ' ratio already assigned, skipping the rest of the report.
            On Error GoTo L0

            HK2021_CombinedCheck_General_1 = 100
            ' Linear interaction sum. For example, Ned = 500 and Nrk = 2000 give 0.25; mmxx = 0.9,
            ' Mxx = 100 and MxRK = 400 give 0.225; mmyy = 1, Myy = 20 and MyRK = 200 give 0.1. The
            ' ratio is 0.575, and a value of 1 or less passes.
            HK2021_CombinedCheck_General_1 = Math.Abs(Ned) / Nrk + mmxx * Math.Abs(Mxx) / MxRK + mmyy * Math.Abs(Myy) / MyRK
            ' Strong axis moment that would bring the ratio to exactly 1 with the axial and weak
            ' axis terms held. With the numbers above, (1 - 0.25 - 0.1) * 400 / 0.9 = 288.9.
            MxDES = (1 - Math.Abs(Ned) / Nrk - mmyy * Math.Abs(Myy) / MyRK) * MxRK / mmxx
            ' Clamped at zero so that an already overloaded member reports no spare capacity
            ' instead of a negative one.
            MxDES = Math.Max(MxDES, 0)

            ' Same reverse solve for the weak axis: (1 - 0.25 - 0.225) * 200 / 1 = 105 with the
            ' example values.
            MyDES = (1 - Math.Abs(Ned) / Nrk - mmxx * Math.Abs(Mxx) / MxRK) * MyRK / mmyy
            MyDES = Math.Max(MyDES, 0)

            ' Axial force left once both moment terms are used up: (1 - 0.225 - 0.1) * 2000 = 1350
            ' in the example.
            FCAPdes = (1 - mmxx * Math.Abs(Mxx) / MxRK - mmyy * Math.Abs(Myy) / MyRK) * Nrk
            FCAPdes = Math.Max(FCAPdes, 0)

            ' TEMPstring holds the three terms of the equation, one per fraction. The parallel
            ' arrays give the pre text, main text, subscript and post text for each factor of a
            ' numerator or denominator.
            Dim TEMPstring(2) As String
            Dim TxtNum(0) As String
            Dim SubNum(0) As String
            Dim PostNum(0) As String
            Dim PreNum(0) As String
            Dim TxtDen(0) As String
            Dim SubDen(0) As String
            Dim PostDen(0) As String
            Dim PreDen(0) As String

            TxtNum(0) = "F"
            SubNum(0) = "c"
            TxtDen(0) = "P"
            SubDen(0) = "c"
            ' First term with empty operator and trailing text, so it opens the equation line.
            TEMPstring(0) = MyCalc.Return_FractionGeneric("", "", PreNum, TxtNum, SubNum, PostNum, PreDen, TxtDen, SubDen, PostDen)

            ' ReDim without Preserve clears the arrays. The moment terms get two factors each, the
            ' coefficient and the moment, over two denominator factors.
            ReDim TxtNum(1)
            ReDim SubNum(1)
            ReDim PostNum(1)
            ReDim PreNum(1)
            TxtNum(0) = "m"
            SubNum(0) = "x"
            TxtNum(1) = "M"
            SubNum(1) = "xx"
            ReDim TxtDen(1)
            ReDim SubDen(1)
            ReDim PostDen(1)
            ReDim PreDen(1)
            TxtDen(0) = "p"
            SubDen(0) = "y"
            TxtDen(1) = "W"
            SubDen(1) = "el.x"
            ' The "+" argument joins this term to the previous one.
            TEMPstring(1) = MyCalc.Return_FractionGeneric("+", "", PreNum, TxtNum, SubNum, PostNum, PreDen, TxtDen, SubDen, PostDen)

            ' The numerator arrays already have two slots from the previous term, so they are only
            ' overwritten. The denominators are cleared again so no subscript is carried over.
            TxtNum(0) = "m"
            SubNum(0) = "y"
            TxtNum(1) = "M"
            SubNum(1) = "yy"
            ReDim TxtDen(1)
            ReDim SubDen(1)
            ReDim PostDen(1)
            ReDim PreDen(1)
            TxtDen(0) = "p"
            SubDen(0) = "y"
            TxtDen(1) = "W"
            SubDen(1) = "el.y"
            TEMPstring(2) = MyCalc.Return_FractionGeneric("+", "", PreNum, TxtNum, SubNum, PostNum, PreDen, TxtDen, SubDen, PostDen)

            ' Writes the symbolic form of the check, with the ratio rounded to three decimals.
            MyCalc.Add_GenericEquations("Combined stress check RAT", "1", TEMPstring, Math.Round(HK2021_CombinedCheck_General_1, 3), " eq. 6.12 pg 61")

            ' Second pass writes the same equation with numbers. The denominator keeps two slots,
            ' and the second holds a single space.
            ReDim TxtNum(0)
            ReDim SubNum(0)
            ReDim PostNum(0)
            ReDim PreNum(0)
            ReDim TxtDen(1)
            ReDim SubDen(1)
            ReDim PostDen(1)
            ReDim PreDen(1)
            ' Each entry is a rounded value joined to its unit label from MyI.
            TxtNum(0) = Math.Round(Ned, MyI.RoundF) & MyI.UnitF
            TxtDen(0) = Math.Round(Nrk, MyI.RoundF) & MyI.UnitF
            TxtDen(1) = " "
            TEMPstring(0) = MyCalc.Return_FractionGeneric("", "", PreNum, TxtNum, SubNum, PostNum, PreDen, TxtDen, SubDen, PostDen)

            ReDim TxtNum(1)
            ReDim SubNum(1)
            ReDim PostNum(1)
            ReDim PreNum(1)
            TxtNum(0) = CStr(Math.Round(mmxx, 3))
            TxtNum(1) = Math.Round(Mxx, MyI.RoundM) & MyI.UnitM
            ' In the numeric line the moment denominators show Fy and the elastic modulus. The
            ' ratio itself was computed from MxRK and MyRK above.
            TxtDen(0) = Math.Round(Fy, 3) & MyI.UnitFy
            TxtDen(1) = Math.Round(WelXX, MyI.RoundSX) & MyI.UnitSxx
            TEMPstring(1) = MyCalc.Return_FractionGeneric("+", "", PreNum, TxtNum, SubNum, PostNum, PreDen, TxtDen, SubDen, PostDen)

            TxtNum(0) = CStr(Math.Round(mmyy, 3))
            TxtNum(1) = Math.Round(Myy, MyI.RoundM) & MyI.UnitM
            ReDim TxtDen(1)
            ReDim SubDen(1)
            ReDim PostDen(1)
            ReDim PreDen(1)
            TxtDen(0) = Math.Round(Fy, 3) & MyI.UnitFy
            TxtDen(1) = Math.Round(WelYY, MyI.RoundSX) & MyI.UnitSxx
            TEMPstring(2) = MyCalc.Return_FractionGeneric("+", "", PreNum, TxtNum, SubNum, PostNum, PreDen, TxtDen, SubDen, PostDen)

            MyCalc.Add_GenericEquations("RAT", "1", TEMPstring, Math.Round(HK2021_CombinedCheck_General_1, 3), " Eq. 6.12 pg. 61")


            MyCalc.Add_SimpleEqual("Strong axis moment capacity from above M", "x.cap.1", Math.Round(MxDES, MyI.RoundM), MyI.UnitM)
            MyCalc.Add_SimpleEqual("Weak axis moment capacity from above M", "y.cap.1", Math.Round(MyDES, MyI.RoundM), MyI.UnitM)


L0:
        End Function

        ''' <summary>
        ''' Returns an index into T from 0 to 4, which the caller passes to
        ''' EC7_ReturnImperfectionFactor_Alpha. The value starts at 1, so a section type not handled
        ''' below gets curve "a".
        ''' </summary>
        Private Function HK2021_ReturnBucklingCurve(ByRef S As MOD_SteelBeams.SteelBeam, ByRef MyFY As Double, isWeakAxis As Boolean, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyCalc As MOD_XmlResults.MyXML_Result, ByRef IsWelded As Boolean, ByRef IsColdFormed As Boolean) As Integer
            Dim Myct As Integer = 1
            Dim T(4) As String

            T(0) = "a0"
            T(1) = "a"
            T(2) = "b"
            T(3) = "c"
            T(4) = "d"

            Dim tf0s, fsyb As Double

            ' Flange thickness limit in unit system 2 units. The block below rescales it before
            ' any comparison.
            tf0s = 4

            If Not MyI.UnitSystem = 2 Then
                ' The thickness limit is given for unit system 2 (entry 1 of UnitConvert). Other
                ' systems scale it by the ratio of the length factors.
                fsyb = UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx

                tf0s *= fsyb

            End If

            MyCalc.Add_SimpleText("Determine buckling curve according to table 23:")
            ' Type 0 is the only case that uses the flange thickness, the welded flag, the axis
            ' and the section name. In each branch a thicker flange moves one curve later.
            Select Case S.Type
                Case 0

                    If Not isWeakAxis Then
                        ' Strong Axis
                        If Not IsWelded Then
                            MyCalc.Add_SimpleText("Examine strong axis buckling curve rolled section:")

                            'Table 23

                            If S.tf <= tf0s Then
                                'Cond 1
                                Myct = 1
                                ' StartsWith is case-sensitive here, so only names beginning with
                                ' an uppercase H move to the next curve.
                                If S.Section.StartsWith("H") Then
                                    MyCalc.Add_SimpleText("Based on name section is classified as H")
                                    Myct = 2
                                End If
                                MyCalc.Add_SimpleEqual("t", "f", Math.Round(S.tf, MyI.RoundDX), MyI.UnitD & " smaller equal to " & Math.Round(tf0s, MyI.RoundDX))
                            Else
                                'Cond 2
                                Myct = 2
                                If S.Section.StartsWith("H") Then
                                    MyCalc.Add_SimpleText("Based on name section is classified as H")
                                    Myct = 3
                                End If
                                MyCalc.Add_SimpleEqual("t", "f", Math.Round(S.tf, MyI.RoundDX), MyI.UnitD & " greater than " & Math.Round(tf0s, MyI.RoundDX))
                            End If

                        Else
                            'Welded two flanges
                            MyCalc.Add_SimpleText("Examine strong axis buckling curve welded section:")
                            ' Welded sections ignore the section name: curve 2 up to the thickness
                            ' limit and 3 above it.
                            If S.tf <= tf0s Then
                                'Cond 1
                                Myct = 2
                                MyCalc.Add_SimpleEqual("t", "f", Math.Round(S.tf, MyI.RoundDX), MyI.UnitD & " smaller equal to " & Math.Round(tf0s, MyI.RoundDX))
                            Else
                                'Cond 2
                                Myct = 3
                                MyCalc.Add_SimpleEqual("t", "f", Math.Round(S.tf, MyI.RoundDX), MyI.UnitD & " greater than " & Math.Round(tf0s, MyI.RoundDX))
                            End If

                        End If
                    Else
                        'Weak Axis
                        If Not IsWelded Then
                            MyCalc.Add_SimpleText("Examine weak axis buckling curve rolled section:")

                            ' Within each flange thickness band, the rolled weak axis curve is one
                            ' later than the rolled strong axis curve.
                            If S.tf <= tf0s Then
                                'Cond 1
                                Myct = 2
                                If S.Section.StartsWith("H") Then
                                    MyCalc.Add_SimpleText("Based on name section is classified as H")
                                    Myct = 3
                                End If
                                MyCalc.Add_SimpleEqual("t", "f", Math.Round(S.tf, MyI.RoundDX), MyI.UnitD & " smaller equal to " & Math.Round(tf0s, MyI.RoundDX))
                            Else
                                'Cond 2
                                Myct = 3
                                If S.Section.StartsWith("H") Then
                                    MyCalc.Add_SimpleText("Based on name section is classified as H")
                                    Myct = 4
                                End If
                                MyCalc.Add_SimpleEqual("t", "f", Math.Round(S.tf, MyI.RoundDX), MyI.UnitD & " greater than " & Math.Round(tf0s, MyI.RoundDX))
                            End If

                        Else
                            'Welded two flanges
                            MyCalc.Add_SimpleText("Examine weak axis buckling curve welded section:")
                            If S.tf <= tf0s Then
                                'Cond 1
                                Myct = 3
                                MyCalc.Add_SimpleEqual("t", "f", Math.Round(S.tf, MyI.RoundDX), MyI.UnitD & " smaller equal to " & Math.Round(tf0s, MyI.RoundDX))
                            Else
                                'Cond 2
                                Myct = 4
                                MyCalc.Add_SimpleEqual("t", "f", Math.Round(S.tf, MyI.RoundDX), MyI.UnitD & " greater than " & Math.Round(tf0s, MyI.RoundDX))
                            End If
                        End If

                    End If

                ' Types 1 and 2 ignore the axis and the flange thickness. Cold-formed sections get
                ' curve 3 and all other sections curve 1.
                Case 2
                    If IsColdFormed Then
                        Myct = 3
                    Else
                        Myct = 1
                    End If
                Case 1
                    If IsColdFormed Then
                        Myct = 3
                    Else
                        Myct = 1
                    End If
                ' Type 3 always gets curve 3, whatever the axis or forming.
                Case 3


                    Myct = 3

            End Select

            ' T(Myct) turns the index back into the curve label for the report.
            MyCalc.Add_SimpleText("Selected buckling curve " & T(Myct))

            Return Myct

        End Function

        Private Function HK2021_Design_CompressionBuckling_NbRd(ByRef S As MOD_SteelBeams.SteelBeam, ByRef B As MOD_SteelBeams.Beam_Check,
                                                           ByRef Ned As Double, ByRef MyFY As Double, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef GammaM1 As Double, ByRef NbRX As Double,
                                                           ByRef NbRY As Double, ByRef LamdaYC As Double, ByRef LamdaZC As Double, ByRef XyC As Double, ByRef XzC As Double,
                                                           ByRef MyCalc As MOD_XmlResults.MyXML_Result, ByRef OptIsWelded As Boolean, ByRef IsColdFormed As Boolean) As Double


            'Step 1:   Imperfection factor
            Dim Myct As Integer = HK2021_ReturnBucklingCurve(S, MyFY, False, MyI, MyCalc, OptIsWelded, IsColdFormed)
            ' The curve is selected twice, once per axis, so the curve selection text appears
            ' twice in the report.
            Dim Mzt As Integer = HK2021_ReturnBucklingCurve(S, MyFY, True, MyI, MyCalc, OptIsWelded, IsColdFormed)

            Dim AlfaVal As Double = EC7_ReturnImperfectionFactor_Alpha(Myct)
            MyCalc.Add_SimpleEqual("Based on buckling curve in strong axis imperfection factor " & GREEK_ALPHA, "y", Math.Round(AlfaVal, 3), "")

            Dim AlfaZ As Double = EC7_ReturnImperfectionFactor_Alpha(Mzt)
            MyCalc.Add_SimpleEqual("Based on buckling curve in weak axis imperfection factor " & GREEK_ALPHA, "z", Math.Round(AlfaZ, 3), "")

            'Step 2:  Effective yield stress
            'Step 3:  Euler Buckling load

            'Search  Compression BucklingYC
            Dim LC As Double = B.Lx * B.Kx
            ' Buckling lengths are the member lengths times their effective length factors: Lx and
            ' Kx for the strong (y) axis, Ly and Ky for the weak (z) axis.
            Dim LZ As Double = B.Ly * B.Ky

            Dim TC As Double = Euler_Buckling_Load(S.E, S.Ixx, LC, MyI, MyCalc, "crY", "Y", "yy", "N")
            Dim TZ As Double = Euler_Buckling_Load(S.E, S.Iyy, LZ, MyI, MyCalc, "crZ", "z", "zz", "N")

            'Step 4:  Relative slerderness factor
            'Search EC7_Compression_FlexuralBuckling_Lamda1

            Dim TH1 As Double = EC7_Compression_FlexuralBuckling_Lamda1(S.E, MyFY, MyI, MyCalc)

            'Search  EC7_Compression_Bucling_LamdaDash()
            Dim LamdaYCcal As Double = EC7_Compression_Bucling_LamdaDash(S.A, LC, S.rX, TH1, MyI, MyCalc, "yc")
            ' Weak axis slenderness uses rY and LZ, while the strong axis uses rX and LC. Both
            ' share the reference slenderness TH1 from the elastic modulus and MyFY.
            Dim LamdazCcal As Double = EC7_Compression_Bucling_LamdaDash(S.A, LZ, S.rY, TH1, MyI, MyCalc, "zc")

            'Return LamdaYC, LamdazC
            LamdaYC = LamdaYCcal
            ' Slenderness values are handed back to the caller through the ByRef parameters.
            LamdaZC = LamdazCcal

            'Step 5 Search EC7_Compression_Buckling_PHIfactor
            Dim mPHI_Y As Double = EC7_Compression_Buckling_PHIfactor(AlfaVal, LamdaYCcal, MyCalc, "yc")
            Dim mPHI_z As Double = EC7_Compression_Buckling_PHIfactor(AlfaZ, LamdazCcal, MyCalc, "zc")

            'Step 6 Search EC7_Compression_Bucling_Xfactor
            XyC = EC7_Compression_Bucling_Xfactor(mPHI_Y, LamdaYCcal, MyCalc, "yC")
            ' The reduction factor is capped at 1, so buckling never raises the resistance above
            ' the squash load.
            XyC = Math.Min(XyC, 1)

            'Return XzC
            XzC = EC7_Compression_Bucling_Xfactor(mPHI_z, LamdazCcal, MyCalc, "zC")
            XzC = Math.Min(XzC, 1)

            'Step 7 Buckling resistance
            NbRX = XyC * S.A * MyFY * MyI.ConvFY / GammaM1
            ' Resistance is chi * A * fy * ConvFY / GammaM1. For example, chi = 0.8, A = 5000, fy
            ' = 275, ConvFY = 0.001 and GammaM1 = 1 give 1100. NbRX holds the y-axis value and
            ' NbRY the z-axis value.
            NbRY = XzC * S.A * MyFY * MyI.ConvFY / GammaM1

            ' The report shows chi * A as a single rounded factor, then fy, over gamma M1.
            MyCalc.Add_FractionTwoByOneExtended("N", "bRY", "A X", "yC", "", "F", "y", "", GREEK_GAMMA, "M1", "", Math.Round(NbRX, MyI.RoundF), MyI.UnitF, Math.Round(XyC * S.A, MyI.RoundA), 1, 1, Math.Round(MyFY, MyI.RoundF), 1, Math.Round(GammaM1, 3))
            MyCalc.Add_FractionTwoByOneExtended("N", "bRZ", "A X", "zC", "", "F", "y", "", GREEK_GAMMA, "M1", "", Math.Round(NbRY, MyI.RoundF), MyI.UnitF, Math.Round(XzC * S.A, MyI.RoundA), 1, 1, Math.Round(MyFY, MyI.RoundF), 1, Math.Round(GammaM1, 3))

            'Return Lowest Value 
            Return Math.Min(NbRX, NbRY)

        End Function


        ''' <summary>
        ''' Returns True only when a section type branch finds the check required. Types 0 and 3
        ''' with Mxx = 0, and types not listed, fall out of the Select and return the Boolean
        ''' default, False.
        ''' </summary>
        Private Function HK2021_LTBCheckRequired(ByRef S As MOD_SteelBeams.SteelBeam, ByRef MyCalc As MOD_XmlResults.MyXML_Result, ByRef Mxx As Double, ByRef Myy As Double, ByRef Leff As Double, ByRef MyI As MODprojectInfo.ProjectInformation, fy As Double) As Boolean


            'Step 1: Stability to lateral torsional buckling is not required if any of the conditions hold
            MyCalc.Add_SimpleText("Examine if LTB checks are required according to 4.3.6.1:")

            Select Case S.Type
                Case 0
                    If Not Mxx = 0 Then
                        MyCalc.Add_SimpleText("Strong axis moment is present, LTB check required for I or H beam")
                        Return True
                    Else
                        'Cond2 bending about weak axis
                        'bending action is solely in minor axis
                    End If
                Case 3
                    If Not Mxx = 0 Then
                        MyCalc.Add_SimpleText("Strong axis moment is present, LTB check required for channels")
                        Return True
                    Else
                        'Cond2 bending about weak axis
                        'bending action is solely in minor axis
                    End If

                Case 2
                    'Tubes never have weak axis bending requirenments

                    Dim RetVal As Boolean = False
                    ' Sections with D equal to bf skip the table. They return False and write
                    ' nothing to the report.
                    If Not S.D = S.bf Then
                        Dim M0 As Double() = {770, 770, 670, 580, 550, 515, 435, 410, 395, 340, 275, 225, 170}
                        Dim M1 As Double() = {1, 1.25, 1.33, 1.4, 1.44, 1.5, 1.67, 1.75, 1.8, 2, 2.5, 3, 4}
                        ' Depth to width ratio looked up against M1, with M0 as the matching
                        ' limiting slenderness values.
                        Dim XX As Double = S.D / S.bf
                        ' BNS is the effective length over the weak axis radius of gyration, with
                        ' ConvDX bringing the radius into the length units of Leff.
                        Dim BNS As Double = Leff / (S.rY * MyI.ConvDX)
                        Dim Mm As Double

                        Dim ANs As Double
                        Dim RetX As Integer = 0
                        ' Mm is read only when the lookup reports success. If the lookup fails,
                        ' nothing is reported and the result stays False.
                        If Find_VALatX(M1, M0, XX, Mm, RetX) Then

                            'Found
                            Dim FYb As Double = 275
                            If Not MyI.UnitSystem = 2 Then FYb *= UnitConvert(1).fc / UnitConvert(MyI.UnitSystem - 1).fc
                            ' The limit scales by 275 over fy, with 275 converted into the current
                            ' stress units. For example, a looked-up value of 340 with fy = 355
                            ' gives 340 * 275 / 355 = 263.4.
                            Dim FACa As Double = FYb / fy

                            ANs = Mm * FACa

                            MyCalc.Add_SimpleEqual("D/B", "f", Math.Round(XX, 3), " ")
                            MyCalc.Add_FractionTwoByOne("Limiting value m", "LeRy", Math.Round(Mm, 1), "", "", "275 MPa", "", "", "f", "y", "", Math.Round(ANs, 3), " Table 15")

                            ' Strictly greater than: a slenderness exactly at the limit does not
                            ' require the check.
                            If BNS > ANs Then
                                RetVal = True
                                MyCalc.Add_TwoParameterFraction("m", "LeRy", "L", "effective", "r", "y", Math.Round(BNS, 3), " exceeds limit LTB check required.")
                            Else
                                MyCalc.Add_TwoParameterFraction("m", "LeRy", "L", "effective", "r", "y", Math.Round(BNS, 3), " below limit LTB check not required.")
                            End If
                        End If
                    End If

                    Return RetVal
                ' Type 1 always returns False without writing to the report.
                Case 1
                    Return False
            End Select

        End Function

        ''' <summary>
        ''' Type 1 and any unlisted type leave the result unassigned, so the function returns 0.
        ''' </summary>
        Private Function HK2021_LamdaLT(ByRef S As MOD_SteelBeams.SteelBeam, ByRef Leff As Double, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef SectionClass As Integer, ByRef ZxEff As Double) As Double

            Dim A0 As Double = 0.9    ' For rolled and welded sections

            Dim chiLT As Double
            Dim BNS As Double = Leff / (S.rY * MyI.ConvDX)
            Dim FACzz As Double

            ' Class 1 and 2 sections use the full modulus. Higher classes scale by the effective
            ' to gross ratio, so ZxEff/Zxx = 0.81 multiplies the type 0 and 3 result by 0.9.
            If SectionClass <= 2 Then
                FACzz = 1
            Else
                FACzz = ZxEff / S.Zxx
            End If

            BNS = Leff / (S.rY * MyI.ConvDX)

            Select Case S.Type

                Case 0, 3

                    'eq. 6.57
                    Dim xxx As Double = S.D / S.tf
                    ' For example, D = 220 and tf = 10 give xxx = 22. With BNS = 100 that gives
                    ' chiLT = 1 / 2.033^0.25 = 0.8375 and a lambda of 0.9 * 0.8375 * 100 = 75.37.
                    chiLT = 1 / ((1 + 0.05 * (BNS / xxx) ^ 2) ^ 0.25)

                    HK2021_LamdaLT = A0 * chiLT * BNS * Math.Sqrt(FACzz)


                ' For type 2 the slenderness comes from the section constants, not from D/tf. When
                ' Iyy equals Ixx, bbb is 0 and the result is 0.
                Case 2   'Conservative for none circular cross sections

                    Dim bbb As Double = (1 - S.Iyy / S.Ixx) * (1 - S.J / (2.6 * S.Ixx))
                    Dim Nu As Double = (S.Sxx ^ 2 * bbb / (S.A * S.J)) ^ 0.5
                    HK2021_LamdaLT = 2.25 * (Nu * BNS * FACzz) ^ 0.5


                Case 1

            End Select

        End Function

        ''' <summary>
        ''' MyU is the unit system number. The stress is converted to unit system 2 units before the
        ''' polynomial is evaluated, so the coefficients apply only in those units.
        ''' </summary>
        Private Function HK2021_LamdaL0(ByRef fy As Double, ByRef MyU As Integer) As Double
            'Step2 Table 24

            Dim Fy_B As Double = fy
            If Not MyU = 2 Then Fy_B *= UnitConvert(1).fc / UnitConvert(MyU - 1).fc

            Dim XXX As Double = Fy_B
            ' Fifth degree polynomial in the converted yield stress. The result is dimensionless
            ' and needs no conversion back.
            HK2021_LamdaL0 = -1.3101E-11 * XXX ^ 5 + 2.3254606E-08 * XXX ^ 4 - 1.6486969723E-05 * XXX ^ 3 + 0.005930497217881 * XXX ^ 2 - 1.14223914131804 * XXX + 130.433293727613


        End Function

        ''' <summary>
        ''' Converts Fy to unit system 2, interpolates between results of
        ''' HK2021_Return_Fy_from_Lamda computed for fixed steel grades, and converts the result
        ''' back to the caller's units.
        ''' </summary>
        Public Function HK2021_Return_Buckling_Fy(ByRef Lamda As Double, ByRef Fy As Double, ByRef MyI As MODprojectInfo.ProjectInformation) As Double

            Dim FyK As Double = Fy
            If Not MyI.UnitSystem = 2 Then FyK *= UnitConvert(1).fc / UnitConvert(MyI.UnitSystem - 1).fc

            Dim Fyb As Double
            Dim FCAP1 As Double
            Dim FCAP2 As Double


            ' Grades must stay in ascending order, because the bracket search and the
            ' interpolation below rely on it.
            Dim Fy0() As Double = {235, 245, 255, 265, 275, 315, 325, 335, 345, 355, 400, 410, 430, 440, 460}

            Dim FyMax As Integer = Fy0.GetUpperBound(0)
            Dim FCAP As Integer
            Dim FCAP3 As Integer

            ' Stresses outside the table use the nearest end grade without extrapolation, so a
            ' value below 235 is treated as 235.
            If FyK <= Fy0(0) Then
                FCAP = 0
                FCAP3 = 0
                FCAP1 = HK2021_Return_Fy_from_Lamda(Fy0(FCAP), Lamda)
                Fyb = FCAP1
            ElseIf FyK >= Fy0(FyMax) Then
                FCAP = FyMax
                FCAP3 = FyMax
                FCAP1 = HK2021_Return_Fy_from_Lamda(Fy0(FCAP), Lamda)
                Fyb = FCAP1
            Else
                ' The returned index is used as the lower bracket, with FCAP + 1 as the upper one.
                FCAP = Mod_Math.Find_StartPointInX(Fy0, FyK)
                FCAP3 = FCAP + 1
                FCAP1 = HK2021_Return_Fy_from_Lamda(Fy0(FCAP), Lamda)
                FCAP2 = HK2021_Return_Fy_from_Lamda(Fy0(FCAP3), Lamda)
                ' Linear interpolation between the two grades. For FyK = 300 between 275 and 315,
                ' with grade results of 200 and 220, Fyb = 200 + 25 * 20 / 40 = 212.5.
                Fyb = FCAP1 + (FyK - Fy0(FCAP)) * (FCAP2 - FCAP1) / (Fy0(FCAP3) - Fy0(FCAP))
            End If

            ' Applies the inverse of the ratio used at the start, so the result is in the same
            ' units as Fy.
            If Not MyI.UnitSystem = 2 Then Fyb *= UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(1).fc

            HK2021_Return_Buckling_Fy = Fyb

        End Function

    End Class
End Module
End Namespace
