' Computes EN 1993-1-1 steel member checks: flexural buckling resistance in compression, and the
' Eq. 6.62 interaction of axial force with bending about both axes. Each step is written into a
' MyXML_Result report as it is computed. The buckling path runs in a fixed order: an imperfection
' factor α from a buckling-curve index, the reference slenderness λ1, a non-dimensional
' slenderness λ̄ per axis, Φ, and then the reduction factor χ. Callers cap χ at 1 and form Nb,Rd =
' χ·A·fy·ConvFY/γM1 per axis. Report entries are appended in call order, so reordering statements
' reorders the report.
Imports DEEPEX2014.MOD_XmlResults

Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator


    Partial Public Class SteelBeamCalculator

#Region "PRIVATE"

        ''' <summary>
        ''' Returns the Eq. 6.62 utilisation ratio and back-solves three remaining capacities into
        ''' MxDES, MyDES and FCAPdes. Each capacity is the value of one term that would bring the
        ''' ratio to exactly 1 while the other two terms stay fixed. The equation is reported twice,
        ''' first with symbols and then with rounded numbers, using paired arrays: Num/Den hold the
        ''' main text and subscript, and ParA/ParB hold the denominator text and subscript.
        ''' </summary>
        Private Function EC7_CombinedCheck_General_EQ_662(ByRef Nedinit As Double, ByRef Xz As Double, ByRef Nrk As Double, ByRef Kzy As Double,
                                                  ByRef MyED As Double, ByRef DMyED As Double, ByRef Xlt As Double, ByRef MyRK As Double,
                                                  ByRef Kzz As Double, ByRef MzEd As Double, ByRef DMzED As Double, ByRef MzRK As Double,
                                                  ByRef GammaM1 As Double, ByRef mycalc As MyXML_Result, ByRef MyI As ProjectInformation, ByRef MxDES As Double, ByRef MyDES As Double, ByRef FCAPdes As Double)
            ' Any runtime error jumps straight to the return, so ByRef outputs not yet assigned
            ' keep their incoming values.
            On Error GoTo Err_

            Dim ned As Double = Math.Abs(Nedinit)
            Dim Radiusout As Double = 100.0
            ' Worked example: N=100, χz=0.8, NRk=500 and γM1=1 give 0.25; Kzy=1, |My+ΔMy|=50,
            ' χLT=1 and MyRk=200 give 0.25; Kzz=1, |Mz+ΔMz|=20 and MzRk=100 give 0.2. The ratio is
            ' 0.7.
            Radiusout = Math.Abs(ned) / (Xz * Nrk / GammaM1) + Kzy * Math.Abs(MyED + DMyED) / (Xlt * MyRK / GammaM1) + Kzz * Math.Abs(MzEd + DMzED) / (MzRK / GammaM1)
            Dim AllGenericEquations(2) As String
            Dim NumA(0), DenA(0), ParA() As String
            Dim NumB(0), ParB() As String
            Dim DenC(0), ParC() As String

            ReDim ParA(2)
            ReDim ParB(2)
            ReDim ParC(2)
            Dim ParValues(2) As String
            'First Check
            NumA(0) = "N"
            DenA(0) = "ed"
            ParA(0) = "X"
            ParB(0) = "z"
            ParA(1) = "N"
            ParB(1) = "rk"
            ParA(2) = "/" & GREEK_GAMMA
            ParB(2) = "M1"
            AllGenericEquations(0) = mycalc.Return_FractionGeneric(" ", " ", DenC, NumA, DenA, NumB, ParValues, ParA, ParB, ParC)
            ' ReDim without Preserve clears every entry, so the earlier "N"/"ed" text does not
            ' leak into the moment terms.
            ReDim NumA(3)
            ReDim DenA(3)
            ReDim NumB(3)
            ReDim DenC(3)
            NumA(0) = "K"
            DenA(0) = "zy"
            NumA(1) = "(M"
            DenA(1) = "yED"
            NumA(2) = "+ " & GREEK_DELTA_CAP & "M"
            DenA(2) = "yED"
            NumA(3) = ")"
            ' ParA(2)/ParB(2) are not resized here, so the second term's denominator keeps the "/γ
            ' M1" written for the first term.
            ParA(0) = "X"
            ParB(0) = "LT"
            ParA(1) = "M"
            ParB(1) = "yRK"
            AllGenericEquations(1) = mycalc.Return_FractionGeneric("+", " ", DenC, NumA, DenA, NumB, ParValues, ParA, ParB, ParC)
            NumA(0) = "K"
            DenA(0) = "zz"
            NumA(1) = "(M"
            DenA(1) = "zED"
            NumA(2) = "+ " & GREEK_DELTA_CAP & "M"
            DenA(2) = "zED"
            NumA(3) = ")"
            ' Shrinking to two entries drops the χ slot, because the Mz term in this formula has
            ' no reduction factor.
            ReDim ParA(1)
            ReDim ParB(1)
            ReDim ParC(1)
            ReDim ParValues(1)
            ParA(0) = "M"
            ParB(0) = "zRK"
            ParA(1) = "/" & GREEK_GAMMA
            ParB(1) = "M1"
            AllGenericEquations(2) = mycalc.Return_FractionGeneric("+", " ", DenC, NumA, DenA, NumB, ParValues, ParA, ParB, ParC)
            mycalc.Add_GenericEquations("Combined stress check RAT", "2", AllGenericEquations, Math.Round(Radiusout, 3), " Eq. 6.62")
            ' Resets all arrays for the numeric pass. ParB stays empty from here on, so numeric
            ' denominators show values without subscripts.
            ReDim NumA(0)
            ReDim DenA(0)
            ReDim NumB(0)
            ReDim DenC(0)
            ReDim ParA(2)
            ReDim ParB(2)
            ReDim ParC(2)
            ReDim ParValues(2)
            NumA(0) = Math.Round(ned, MyI.RoundF) & MyI.UnitF
            ParA(0) = Math.Round(Xz, 3)
            ParA(1) = Math.Round(Nrk, MyI.RoundF) & MyI.UnitF
            ParA(2) = "/" & Math.Round(GammaM1, 3)
            AllGenericEquations(0) = mycalc.Return_FractionGeneric(" ", " ", DenC, NumA, DenA, NumB, ParValues, ParA, ParB, ParC)
            ReDim DenA(3)
            ReDim NumB(3)
            ReDim DenC(3)
            ' New String() replaces NumA outright; the rounded Double values are converted to text
            ' implicitly.
            NumA = New String() {Math.Round(Kzy, 3), "(" & Math.Round(MyED, MyI.RoundM) & MyI.UnitM, "+ " & Math.Round(DMyED, MyI.RoundM) & MyI.UnitM, ")"}
            ' ParA(2) still holds the "/γM1" value set for the first numeric term, so it appears
            ' again in this denominator.
            ParA(0) = Math.Round(Xlt, 3)
            ParA(1) = Math.Round(MyRK, MyI.RoundM) & MyI.UnitM
            AllGenericEquations(1) = mycalc.Return_FractionGeneric("+", " ", DenC, NumA, DenA, NumB, ParValues, ParA, ParB, ParC)
            NumA = New String() {Math.Round(Kzz, 3), "(" & Math.Round(MzEd, MyI.RoundM) & MyI.UnitM, "+ " & Math.Round(DMzED, MyI.RoundM) & MyI.UnitM, ")"}
            ReDim ParA(1)
            ReDim ParB(1)
            ReDim ParC(1)
            ReDim ParValues(1)
            ParA(0) = Math.Round(MzRK, MyI.RoundM) & MyI.UnitM
            ParA(1) = "/" & Math.Round(GammaM1, 3)
            AllGenericEquations(2) = mycalc.Return_FractionGeneric("+", " ", DenC, NumA, DenA, NumB, ParValues, ParA, ParB, ParC)

            mycalc.Add_GenericEquations("RAT", "2", AllGenericEquations, Math.Round(Radiusout, 3), " Eq. 6.62")

            ' Solves the ratio for the y-axis moment: (1 − axial term − z term)·χLT·MyRk/γM1/Kzy.
            ' With the example above this is (1−0.25−0.2)·200 = 110. A negative result, meaning
            ' the other terms alone exceed 1, is clamped to 0.
            Dim MY As Double = (1.0 - (Math.Abs(ned) / (Xz * Nrk / GammaM1)) - Kzz * Math.Abs(MzEd + DMzED) / (MzRK / GammaM1)) * (Xlt * MyRK / GammaM1) / Kzy
            MxDES = MY
            MxDES = Math.Max(MxDES, 0)
            ' The same solve for the z-axis moment; the example gives (1−0.25−0.25)·100 = 50. The
            ' strong-axis result goes to MxDES and the weak-axis result to MyDES.
            Dim MZDES As Double = (1.0 - (Math.Abs(ned) / (Xz * Nrk / GammaM1)) - Kzy * Math.Abs(MyED + DMyED) / (Xlt * MyRK / GammaM1)) * (MzRK / GammaM1) / Kzz
            MyDES = MZDES
            MyDES = Math.Max(MyDES, 0)
            mycalc.Add_SimpleEqual("Strong axis moment capacity from 6.62 M", "y.cap.62", Math.Round(MxDES, MyI.RoundM), MyI.UnitM)
            mycalc.Add_SimpleEqual("Weak axis moment capacity from 6.62 M", "z.cap.62", Math.Round(MyDES, MyI.RoundM), MyI.UnitM)

            ' Axial capacity left after both bending terms: the example gives (1−0.25−0.2)·400 =
            ' 220. Unlike the moments, it is returned but not written to the report.
            Dim FCAP As Double = (1.0 - Kzy * Math.Abs(MyED + DMyED) / (Xlt * MyRK / GammaM1) - Kzz * Math.Abs(MzEd + DMzED) / (MzRK / GammaM1)) * (Xz * Nrk / GammaM1)
            FCAPdes = FCAP
            FCAPdes = Math.Max(FCAPdes, 0)

Err_:
            Return Radiusout
        End Function
        ''' <summary>
        ''' Per-axis compression buckling resistance using effective lengths L·K. Fills slenderness,
        ''' χ and Nb,Rd for both axes through ByRef parameters and returns the smaller resistance.
        ''' Curve selection, α, the Euler loads and every factor are written to MyCalc.
        ''' </summary>
        Private Function EC7_Design_CompressionBuckling_NbRd _
            (ByRef S As SteelBeam, ByRef B As Beam_Check, ByRef Ned As Double,
             ByRef MyFY As Double, ByRef MyI As ProjectInformation, ByRef GammaM1 As Double,
              ByRef NbRX As Double, ByRef NbRY As Double,
               ByRef LamdaYC As Double, ByRef LamdaZC As Double,
             ByRef XyC As Double, ByRef XzC As Double, ByRef MyCalc As MyXML_Result) As Double

            'SEction 6.3.1 EN 1993-1-1: Members in pure compression (Class 1, 2, 3 and 4 cross - sections)
            Dim yy As Integer = EC7_ReturnBucklingCurve(S, MyFY, False, MyI, MyCalc)
            ' False selects the strong-axis curve and True the weak axis; the integer is the curve
            ' index that the α lookup expects.
            Dim zz As Integer = EC7_ReturnBucklingCurve(S, MyFY, True, MyI, MyCalc)
            Dim AlphaY As Double = EC7_ReturnImperfectionFactor_Alpha(yy)
            mycalc.Add_SimpleEqual("Based on buckling curve in strong axis imperfection factor " & GREEK_ALPHA, "y", Math.Round(AlphaY, 3), "")
            Dim AlphaZ As Double = EC7_ReturnImperfectionFactor_Alpha(zz)
            mycalc.Add_SimpleEqual("Based on buckling curve in weak axis imperfection factor " & GREEK_ALPHA, "z", Math.Round(AlphaZ, 3), "")
            ' Effective length = member length × effective-length factor; X pairs with Ixx and rX,
            ' and Y with Iyy and rY below.
            Dim LX As Double = B.Lx * B.Kx
            Dim LY As Double = B.Ly * B.Ky

            Dim NcrY As Double = Euler_Buckling_Load(S.E, S.Ixx, LX, MyI, MyCalc, "crY", "Y", "yy", "N")
            Dim NcrZ As Double = Euler_Buckling_Load(S.E, S.Iyy, LY, MyI, MyCalc, "crZ", "z", "zz", "N")


            Dim LAMDA_1 As Double = EC7_Compression_FlexuralBuckling_Lamda1(S.E, MyFY, MyI, MyCalc)
            Dim LAMDAC_Ydash As Double = EC7_Compression_Bucling_LamdaDash(S.A, LX, S.rX, LAMDA_1, MyI, MyCalc, "yc")
            Dim LAMDAC_Zdash As Double = EC7_Compression_Bucling_LamdaDash(S.A, LY, S.rY, LAMDA_1, MyI, MyCalc, "zc")
            LamdaYC = LAMDAC_Ydash
            LamdaZC = LAMDAC_Zdash

            Dim PHIc_Y As Double = EC7_Compression_Buckling_PHIfactor(AlphaY, LAMDAC_Ydash, MyCalc, "yc")
            Dim PHIc_Z As Double = EC7_Compression_Buckling_PHIfactor(AlphaZ, LAMDAC_Zdash, MyCalc, "zc")

            XyC = EC7_Compression_Bucling_Xfactor(PHIc_Y, LAMDAC_Ydash, MyCalc, "yC")
            ' χ from Eq. 6.49 can exceed 1 at small slenderness (λ̄=0.1 with α=0.34 gives about
            ' 1.036), so it is capped.
            XyC = Math.Min(XyC, 1.0)
            XzC = EC7_Compression_Bucling_Xfactor(PHIc_Z, LAMDAC_Zdash, MyCalc, "zC")
            XzC = Math.Min(XzC, 1.0)
            ' ConvFY converts the product A·fy into the force unit used by UnitF.
            NbRX = XyC * S.A * MyFY * MyI.ConvFY / GammaM1
            NbRY = XzC * S.A * MyFY * MyI.ConvFY / GammaM1

            mycalc.Add_FractionTwoByOneExtended("N", "bRY", "A X", "yC", "", "F", "y", "", GREEK_GAMMA, "M1", "",
                                               Math.Round(NbRX, MyI.RoundF), MyI.UnitF, Math.Round(XyC * S.A, MyI.RoundA), 1.0, 1.0, Math.Round(MyFY, MyI.RoundF), 1.0, Math.Round(GammaM1, 3))
            mycalc.Add_FractionTwoByOneExtended("N", "bRZ", "A X", "zC", "", "F", "y", "", GREEK_GAMMA, "M1", "",
                                               Math.Round(NbRY, MyI.RoundF), MyI.UnitF, Math.Round(XzC * S.A, MyI.RoundA), 1.0, 1.0, Math.Round(MyFY, MyI.RoundF), 1.0, Math.Round(GammaM1, 3))

            ' The governing resistance is the weaker axis.
            Return Math.Min(NbRX, NbRY)

        End Function
        ''' <summary>
        ''' χ = 1/(Φ+√(Φ²−λ̄²)). For the α values used here and λ̄ ≥ 0, Φ exceeds λ̄, so the root is
        ''' real. Example: λ̄=1, α=0.34 gives Φ=1.136 and χ≈0.597.
        ''' </summary>
        Private Function EC7_Compression_Bucling_Xfactor(ByVal PHI As Double, ByVal LAMDA_DASH As Double, ByRef MyCalc As MyXML_Result, ByRef subscr As String) As Double
            Dim X As Double = 1.00 / (PHI + Math.Sqrt(PHI ^ 2 - LAMDA_DASH ^ 2))

            MyCalc.Add_FractionOneByOneMergeParTwoPowerPower("X", subscr, "1", "", "", GREEK_PHI, subscr, "", "+", GREEK_PHI, subscr, "2", "-", GREEK_Lamda, "dash." & subscr, "2", "0.5",
                                                         Math.Round(X, 3), " Eq. 6.49")
            Return X
        End Function
        ''' <summary>
        ''' Slenderness from the elastic critical force: √(A·fy·ConvEA/Ncr), where ConvEA reconciles
        ''' the units of A·fy with Ncr. Nothing is reported.
        ''' </summary>
        Private Function EC7_Compression_Bucling_LamdaDash(ByRef A As Double, ByRef MyFy As Double, ByRef Ncr As Double, ByRef MyI As ProjectInformation) As Double
            Dim ConvEA As Double = MyI.ConvEA

            Dim Lamda As Double = Math.Sqrt((A * MyFy * ConvEA) / Ncr)
            Return Lamda
        End Function
        ''' <summary>
        ''' Slenderness from geometry: Lcr·ConvLD/(r·λ1), where ConvLD brings the length into the
        ''' units of the radius of gyration r. The A argument does not enter the result.
        ''' </summary>
        Private Function EC7_Compression_Bucling_LamdaDash _
            (ByRef A As Double, ByRef Lcr As Double, ByRef r As Double, ByRef Lamda1 As Double, ByRef MyI As ProjectInformation, ByRef MyCalc As MyXML_Result, ByRef Subscr As String) As Double
            Dim Lamda As Double = Lcr * MyI.ConvLD / (r * Lamda1)
            MyCalc.Add_FractionOneByTwoExtended(GREEK_Lamda, "dash." & Subscr, "L", "cr." & Subscr, "", "r", Subscr, "", GREEK_Lamda, "1", "",
                                               Math.Round(Lamda, 3), " Eq. 6.50", Math.Round(Lcr, 3), 1.0, 1.0, Math.Round(r, MyI.RoundDX), 1.0, Math.Round(Lamda1, 3))
            Return Lamda

        End Function
        ''' <summary>
        ''' Same χ and Nb,Rd flow as the compression routine, but slenderness is computed inline
        ''' from L·K/r and the values are labelled "Fb".
        ''' </summary>
        Private Function EC7_FlexuralBuckling_NbRd _
            (ByRef S As SteelBeam, ByRef B As Beam_Check, ByRef Ned As Double,
            ByRef MyFY As Double, ByRef MyI As ProjectInformation, ByRef GammaM1 As Double,
            ByRef Xy As Double, ByRef Xz As Double, ByRef NbRX As Double, ByRef NbRY As Double,
            ByRef LamdaYF As Double, ByRef LamdaZF As Double, ByRef MyCalc As MyXML_Result) As Double

            'SEction 6.3.1 EN 1993-1-1: Members in pure compression (Class 1,2,3 and 4 cross -section)
            Dim LAMDA_1 As Double = EC7_Compression_FlexuralBuckling_Lamda1(S.E, MyFY, MyI, MyCalc)
            Dim LAMDA_Ydash As Double = B.Lx * MyI.ConvLD * B.Kx / (S.rX * LAMDA_1)
            Dim LAMDA_Zdash As Double = B.Ly * MyI.ConvLD * B.Ky / (S.rY * LAMDA_1)

            mycalc.Add_FractionTwoByTwo(GREEK_Lamda, "dash.yFb", "L", "y", "", "K", "y", "", "r", "y", "", GREEK_Lamda, "1", "", Math.Round(LAMDA_Ydash, 3), " Eq. 6.50")
            mycalc.Add_FractionTwoByTwo(GREEK_Lamda, "dash.zFb", "L", "z", "", "K", "z", "", "r", "z", "", GREEK_Lamda, "1", "", Math.Round(LAMDA_Zdash, 3), " Eq. 6.50")
            LamdaYF = LAMDA_Ydash
            LamdaZF = LAMDA_Zdash
            ' The curve selection writes into this throwaway result, so its steps stay out of
            ' MyCalc; α is not reported here either.
            Dim CurveCalc As New MyXML_Result
            Dim yy As Integer = EC7_ReturnBucklingCurve(S, MyFY, False, MyI, CurveCalc)
            Dim zz As Integer = EC7_ReturnBucklingCurve(S, MyFY, True, MyI, CurveCalc)
            Dim AlphaY As Double = EC7_ReturnImperfectionFactor_Alpha(yy)
            Dim AlphaZ As Double = EC7_ReturnImperfectionFactor_Alpha(zz)
            Dim PHI_Y As Double = EC7_Compression_Buckling_PHIfactor(AlphaY, LAMDA_Ydash, MyCalc, "yFb")
            Dim PHI_Z As Double = EC7_Compression_Buckling_PHIfactor(AlphaZ, LAMDA_Zdash, MyCalc, "zFb")

            Xy = EC7_Compression_Bucling_Xfactor(PHI_Y, LAMDA_Ydash, MyCalc, "yFb")
            Xy = Math.Min(Xy, 1.0)
            Xz = EC7_Compression_Bucling_Xfactor(PHI_Z, LAMDA_Zdash, MyCalc, "zFb")
            Xz = Math.Min(Xz, 1.0)
            NbRX = Xy * S.A * MyFY * MyI.ConvFY / GammaM1
            NbRY = Xz * S.A * MyFY * MyI.ConvFY / GammaM1

            mycalc.Add_FractionTwoByOneExtended("N", "FbRY", "A X", "yFb", "", "F", "y", "", GREEK_GAMMA, "M1", "",
                                               Math.Round(NbRX, MyI.RoundF), MyI.UnitF, Math.Round(Xy * S.A, MyI.RoundA), 1.0, 1.0, Math.Round(MyFY, MyI.RoundF), 1.0, Math.Round(GammaM1, 3))
            mycalc.Add_FractionTwoByOneExtended("N", "FbRZ", "A X", "zFb", "", "F", "y", "", GREEK_GAMMA, "M1", "",
                                           Math.Round(NbRY, MyI.RoundF), MyI.UnitF, Math.Round(Xz * S.A, MyI.RoundA), 1.0, 1.0, Math.Round(MyFY, MyI.RoundF), 1.0, Math.Round(GammaM1, 3))

            Return Math.Min(NbRX, NbRY)
        End Function
        ''' <summary>
        ''' λ1 = π·√(E/fy), with no unit conversion, so E and fy must share units. For example,
        ''' 210000 and 235 give about 93.9.
        ''' </summary>
        Private Function EC7_Compression_FlexuralBuckling_Lamda1(ByRef E As Double, ByVal MyFy As Double, ByRef MyI As ProjectInformation, ByRef MyCalc As MyXML_Result) As Double
            Dim LAMDA1 As Double = Math.PI * Math.Sqrt(E / MyFy)
            MyCalc.Add_OneParameterMergeTwoParameterFraction(GREEK_Lamda, "1", GREEK_PI, "", "", "E", "", "F", "y",
                                                             Math.Round(LAMDA1, 3), "", 1)
            Return LAMDA1
        End Function
        ''' <summary>
        ''' Φ = 0.5(1 + α(λ̄−0.2) + λ̄²). Example: α=0.34 and λ̄=1 give 0.5·(1+0.272+1) = 1.136.
        ''' </summary>
        Private Function EC7_Compression_Buckling_PHIfactor(ByVal alpha As Double, ByRef LAMDA_DASH As Double, ByRef MyCalc As MyXML_Result, ByRef subscr As String) As Double
            Dim PHI As Double = 0.5 * (1 + alpha * (LAMDA_DASH - 0.2) + LAMDA_DASH ^ 2)
            MyCalc.Add_SimpleEqual(GREEK_PHI, subscr, "0.5(1 + " & GREEK_ALPHA & "(" & GREEK_Lamda & ".dash -0.2) + " & GREEK_Lamda & ".dash x " & GREEK_Lamda & ".dash)= " & Math.Round(PHI, 3), " ")
            Return PHI
        End Function
        ''' <summary>
        ''' Maps a curve index to α and reports it with the curve's letter. An index outside 0–4
        ''' makes str(BucklingCurve) raise an index error.
        ''' </summary>
        Private Function EC7_ReturnImperfectionFactor_Alpha(ByRef BucklingCurve As Integer, ByRef MyCalc As MyXML_Result, ByRef subscr As String) As Double
            Dim alpha As Double = 0
            Dim str(4) As String
            str(0) = "a0"
            str(1) = "a"
            str(2) = "b"
            str(3) = "c"
            str(4) = "d"
            Select Case BucklingCurve
                Case 0 'a0
                    alpha = 0.13
                Case 1 'a
                    alpha = 0.21
                Case 2 'b
                    alpha = 0.34
                Case 3 'c
                    alpha = 0.49
                Case 4 'd
                    alpha = 0.76
            End Select
            MyCalc.Add_SimpleEqual("Buckling curve " & str(BucklingCurve) & " imperfection factor " & GREEK_ALPHA, subscr, alpha, " ")

            Return alpha
        End Function
        ''' <summary>
        ''' Unreported variant of the same lookup. An index outside 0–4 returns 0, which drops the
        ''' imperfection term from Φ.
        ''' </summary>
        Private Function EC7_ReturnImperfectionFactor_Alpha(ByRef BucklingCurve As Integer) As Double
            Dim alpha As Double = 0

            Select Case BucklingCurve
                Case 0 'a0
                    alpha = 0.13
                Case 1 'a
                    alpha = 0.21
                Case 2 'b
                    alpha = 0.34
                Case 3 'c
                    alpha = 0.49
                Case 4 'd
                    alpha = 0.76
            End Select

            Return alpha
        End Function

#End Region

    End Class

End Module
End Namespace
