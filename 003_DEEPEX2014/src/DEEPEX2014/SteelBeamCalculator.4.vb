' Runs combined axial-plus-biaxial-bending interaction checks for a steel member and writes each
' step to a MyXML_Result as a readable calculation trail. Each check first computes a utilization
' ratio numerically. It then builds equation terms by filling small top/bottom string arrays,
' turning them into term strings with Return_FractionGeneric, and grouping the terms with
' Add_GenericEquations. The private checks also write reduced capacities back through ByRef
' arguments (MXdes/MYdes, FCAPdes). Each reduced capacity is the room left on one axis or in axial
' load once the other actions are held fixed. The buckling check derives Klt, Ky and Kz, runs
' IS800_Check9322_1 and a second check, and keeps the larger ratio.
Option Strict Off
Option Explicit On
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_XmlResults
Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Partial Public Class SteelBeamCalculator
        Private Function IS800_Combined_Check_Class_1_2(ByRef S As SteelBeam, ByRef Ned As Double, ByRef NplRd As Double, ByRef MyEd As Double, ByRef MnyRd As Double, ByRef MzEd As Double, ByRef MnZRD As Double, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation, ByRef MXdes As Double, ByRef MYdes As Double) As Double
            Dim Alfa As Double, Beta As Double
            Dim rho As Double, RAT_Unity As Double
            ' The absolute value makes tension and compression give the same n.
            rho = Math.Abs(Ned / NplRd)

            MyCalc.Add_TwoParameterFraction("n", "", "N", "ed", "N", "plRD", Math.Round(rho, 3), "")
            Select Case S.Type
                Case 0 'I Section
                    Alfa = 2
                    ' Beta grows with axial load but never drops below 1; for example n = 0.1
                    ' gives 0.5, which is raised to 1.
                    Beta = 5 * rho
                    Beta = Math.Max(Beta, 1)
                    MyCalc.Add_SimpleText("I and H type sections, from Table 17:")
                    MyCalc.Add_SimpleEqual(GREEK_ALPHA, "", "2", "")
                    MyCalc.Add_TwoParameterMaxComma(GREEK_BETA, "", "5 n", "", "1", "", Math.Round(Beta, 3), "")
                Case 2 'HS
                    ' The denominator reaches zero near n = 0.94 and turns negative beyond it, so
                    ' a negative Alfa is forced to 6 and any result is capped at 6. Example: n =
                    ' 0.5 gives 1.66 / (1 - 0.2825) = 2.314.
                    Alfa = 1.66 / (1.0 - 1.13 * rho ^ 2)
                    If Alfa < 0 Then Alfa = 6
                    Alfa = Math.Min(Alfa, 6)
                    Beta = Alfa
                    MyCalc.Add_SimpleText("HS type sections, from Table 17:")
                    MyCalc.Add_SimpleEqual(GREEK_ALPHA, "", GREEK_BETA, "")
                    MyCalc.Add_TwoParameterFractionExtended(GREEK_ALPHA, "", "1.66", "", "", "1 - 1.13 n", "", "2", Math.Round(Alfa, 3), "")
                ' Types 1 and 5 share the pipe exponents. Any S.Type not listed here leaves Alfa
                ' and Beta at their default zero, and the formulas below then use that zero as is.
                Case 1, 5  'Pipes
                    Alfa = 2
                    Beta = 2
                    MyCalc.Add_SimpleText("Pipe section, from  Table 17:")
                    MyCalc.Add_SimpleEqual(GREEK_ALPHA, "", "2", "")
                    MyCalc.Add_SimpleEqual(GREEK_BETA, "", "2", "")
                Case 3 'Chanel
                    Alfa = 2
                    Beta = 1
                    MyCalc.Add_SimpleText("Channel section, from Table 17:")
                    MyCalc.Add_SimpleEqual(GREEK_ALPHA, "", "2", "")
                    MyCalc.Add_SimpleEqual(GREEK_BETA, "", "1", "")
                Case 6 'Angle RHS
                    ' Example: n = 0.5 gives 1.73 + 1.8 × 0.25 = 2.18, and Beta takes the same
                    ' value.
                    Alfa = 1.73 + 1.8 * rho ^ 2
                    Beta = Alfa
                    MyCalc.Add_SimpleText("Channel section, from Table 17:")
                    MyCalc.Add_ThreeParameterMerge(GREEK_ALPHA, "", "1.73", "", "", "+", "", "1.8", "", "", "", "n", "", "2", "", Math.Round(Alfa, 3), " Table 17")
                    MyCalc.Add_SimpleEqual(GREEK_BETA, "", GREEK_ALPHA, "")
            End Select

            'Class 1 & 2
            Dim MySUM(1) As String
            ' Beta is the exponent on the y-moment term and Alfa on the z-moment term, the reverse
            ' of their order in the Select branches.
            RAT_Unity = (Math.Abs(MyEd) / MnyRd) ^ Beta + (Math.Abs(MzEd) / MnZRD) ^ Alfa

            Dim MyEqTOp(0) As String
            Dim MyEqTOPhead(0) As String
            Dim MyEqTOPtail(0) As String
            Dim MyEqTOPpre(0) As String

            Dim MyEqBOTTOMhead(0) As String
            Dim MyEqBOTTOM(0) As String
            Dim MyEqBOTTOMTail(0) As String
            Dim MyEqBOTTOMpre(0) As String
            MyEqTOp(0) = "M"
            MyEqTOPhead(0) = "yEd"
            MyEqBOTTOM(0) = "M"
            MyEqBOTTOMhead(0) = "ndy"
            MyEqTOPtail(0) = GREEK_ALPHA & ".1"
            MyEqBOTTOMTail(0) = GREEK_ALPHA & ".1"
            ' The same arrays serve both terms: the second term only overwrites the head and tail
            ' strings and is prefixed with "+", while the first term has an empty operator.
            MySUM(0) = MyCalc.Return_FractionGeneric("", "", MyEqTOPpre, MyEqTOp, MyEqTOPhead, MyEqTOPtail, MyEqBOTTOMpre, MyEqBOTTOM, MyEqBOTTOMhead, MyEqTOPtail, GREEK_ALPHA)

            MyEqTOPhead(0) = "zEd"
            MyEqBOTTOMhead(0) = "ndz"
            MyEqTOPtail(0) = GREEK_ALPHA & ".2"
            MyEqBOTTOMTail(0) = GREEK_ALPHA & ".2"
            MySUM(1) = MyCalc.Return_FractionGeneric("+", "", MyEqTOPpre, MyEqTOp, MyEqTOPhead, MyEqTOPtail, MyEqBOTTOMpre, MyEqBOTTOM, MyEqBOTTOMhead, MyEqTOPtail, GREEK_BETA)

            MyCalc.Add_GenericEquations("Biaxial bending stress check RAT", "bx", MySUM, Math.Round(RAT_Unity, 3), " section 9.3.1.1")
            'Weak Axis check
            MYdes = MnyRd * Math.Max(1.0 - (Math.Abs(MzEd) / MnZRD) ^ Alfa, 0) ^ (1 / Beta)
            MYdes = Math.Max(MYdes, 0)
            MyCalc.Add_SimpleEqual("Weak axis bending capacity, M", "yCAP", Math.Round(MYdes, MyI.RoundM), MyI.UnitM & " section 9.3.1.1")
            'Strong Axis check
            MXdes = MnZRD * Math.Max(1.0 - (Math.Abs(MyEd) / MnyRd) ^ Beta, 0) ^ (1 / Alfa)
            MXdes = Math.Max(MXdes, 0)
            MyCalc.Add_SimpleEqual("Strong axis bending capacity, M", "zCAP", Math.Round(MXdes, MyI.RoundM), MyI.UnitM & " section 9.3.1.1")

            IS800_Combined_Check_Class_1_2 = RAT_Unity
        End Function
        ''' <summary>
        ''' Linear interaction Pn = |N|/Nd + |Mxx|/Mdz + |Myy|/Mdy; note that Mxx pairs with Mdz and
        ''' Myy with Mdy. Example: 0.2 + 0.3 + 0.1 = 0.6. The remaining capacities are then MxDES =
        ''' 0.7 × Mdz, MyDES = 0.5 × Mdy and FCAPdes = 0.6 × Nd.
        ''' </summary>
        Private Function IS800_CombinedCheck_Simplified(ByRef Ned As Double, ByRef Nd As Double, ByRef Mxx As Double, ByRef Mdy As Double, ByRef Myy As Double, ByRef Mdz As Double, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation, ByRef MxDES As Double, ByRef MyDES As Double, ByRef FCAPdes As Double) As Double
            'MxDES = Strong axis, MyDES = Weak axis
            On Error GoTo L0
            ' The start value 100 is returned only if an error is raised before the sum below is
            ' assigned.
            Dim Pn As Double = 100
            Pn = Math.Abs(Ned) / Nd + Math.Abs(Mxx) / Mdz + Math.Abs(Myy) / Mdy
            MxDES = (1.0 - Math.Abs(Ned) / Nd - Math.Abs(Myy) / Mdy) * Mdz
            ' When the other two actions already use more than the full capacity, the remaining
            ' capacity is clamped to zero rather than left negative.
            MxDES = Math.Max(MxDES, 0)
            MyDES = (1.0 - Math.Abs(Ned) / Nd - Math.Abs(Mxx) / Mdz) * Mdy
            MyDES = Math.Max(MyDES, 0)
            FCAPdes = (1.0 - Math.Abs(Mxx) / Mdz - Math.Abs(Myy) / Mdy) * Nd
            FCAPdes = Math.Max(FCAPdes, 0)
            'OUTPUT
            Dim RAT() As String = {"", "", ""}

            Dim MyEqTOp(0) As String
            Dim MyEqTOPhead(0) As String
            Dim MyEqTOPtail(0) As String
            Dim MyEqTOPpre(0) As String

            Dim MyEqBOTTOMhead(0) As String
            Dim MyEqBOTTOM(0) As String
            Dim MyEqBOTTOMTail(0) As String
            Dim MyEqBOTTOMpre(0) As String
            MyEqTOp(0) = "N"
            MyEqTOPhead(0) = ""
            MyEqBOTTOM(0) = "N"
            MyEqBOTTOMhead(0) = "d"
            RAT(0) = MyCalc.Return_FractionGeneric("", "", MyEqTOPpre, MyEqTOp, MyEqTOPhead, MyEqTOPtail, MyEqBOTTOMpre, MyEqBOTTOM, MyEqBOTTOMhead, MyEqBOTTOMTail)

            ' ReDim without Preserve creates fresh empty arrays, so the head strings from the
            ' previous term do not carry into this one.
            ReDim MyEqTOp(0), MyEqTOPhead(0), MyEqTOPtail(0), MyEqTOPpre(0)
            ReDim MyEqBOTTOMhead(0), MyEqBOTTOM(0), MyEqBOTTOMTail(0), MyEqBOTTOMpre(0)
            MyEqTOp(0) = "M"
            MyEqTOPhead(0) = "y"
            MyEqBOTTOM(0) = "M"
            MyEqBOTTOMhead(0) = "dy"
            RAT(1) = MyCalc.Return_FractionGeneric("+", "", MyEqTOPpre, MyEqTOp, MyEqTOPhead, MyEqTOPtail, MyEqBOTTOMpre, MyEqBOTTOM, MyEqBOTTOMhead, MyEqBOTTOMTail)

            ReDim MyEqTOp(0), MyEqTOPhead(0), MyEqTOPtail(0), MyEqTOPpre(0)
            ReDim MyEqBOTTOMhead(0), MyEqBOTTOM(0), MyEqBOTTOMTail(0), MyEqBOTTOMpre(0)
            MyEqTOp(0) = "M"
            MyEqTOPhead(0) = "z"
            MyEqBOTTOM(0) = "M"
            MyEqBOTTOMhead(0) = "dz"
            RAT(2) = MyCalc.Return_FractionGeneric("+", "", MyEqTOPpre, MyEqTOp, MyEqTOPhead, MyEqTOPtail, MyEqBOTTOMpre, MyEqBOTTOM, MyEqBOTTOMhead, MyEqBOTTOMTail)

            MyCalc.Add_GenericEquations("Combined stress check RAT", "1", RAT, Math.Round(Pn, 3), " simple check pg 70")
            'Weak Section
            ReDim MyEqTOp(0), MyEqTOPhead(0), MyEqTOPtail(0), MyEqTOPpre(0)
            ReDim MyEqBOTTOMhead(0), MyEqBOTTOM(0), MyEqBOTTOMTail(0), MyEqBOTTOMpre(0)
            ' Numeric pass: values are rounded with the project precision and the unit is
            ' appended. The head arrays stay empty, so no subscripts are printed.
            MyEqTOp(0) = Math.Round(Ned, MyI.RoundF) & MyI.UnitF
            MyEqBOTTOM(0) = Math.Round(Nd, MyI.RoundF) & MyI.UnitF
            RAT(0) = MyCalc.Return_FractionGeneric("", "", MyEqTOPpre, MyEqTOp, MyEqTOPhead, MyEqTOPtail, MyEqBOTTOMpre, MyEqBOTTOM, MyEqBOTTOMhead, MyEqBOTTOMTail)

            ReDim MyEqTOp(0), MyEqTOPhead(0), MyEqTOPtail(0), MyEqTOPpre(0)
            ReDim MyEqBOTTOMhead(0), MyEqBOTTOM(0), MyEqBOTTOMTail(0), MyEqBOTTOMpre(0)
            MyEqTOp(0) = Math.Round(Mxx, MyI.RoundM) & MyI.UnitM
            MyEqBOTTOM(0) = Math.Round(Mdz, MyI.RoundM) & MyI.UnitM
            RAT(1) = MyCalc.Return_FractionGeneric("+", "", MyEqTOPpre, MyEqTOp, MyEqTOPhead, MyEqTOPtail, MyEqBOTTOMpre, MyEqBOTTOM, MyEqBOTTOMhead, MyEqBOTTOMTail)

            ' The top arrays are not re-dimensioned here; only the value is overwritten, and the
            ' other top arrays are still empty from the previous ReDim.
            MyEqTOp(0) = Math.Round(Myy, MyI.RoundM) & MyI.UnitM
            ReDim MyEqBOTTOMhead(0), MyEqBOTTOM(0), MyEqBOTTOMTail(0), MyEqBOTTOMpre(0)
            MyEqBOTTOM(0) = Math.Round(Mdy, MyI.RoundM) & MyI.UnitM
            RAT(2) = MyCalc.Return_FractionGeneric("+", "", MyEqTOPpre, MyEqTOp, MyEqTOPhead, MyEqTOPtail, MyEqBOTTOMpre, MyEqBOTTOM, MyEqBOTTOMhead, MyEqBOTTOMTail)
            'Make RAT output
            MyCalc.Add_GenericEquations("RAT", "1", RAT, Math.Round(Pn, 3), " conservative check")
            MyCalc.Add_SimpleEqual("Strong axis moment capacity from above M", "y.cap", Math.Round(MxDES, MyI.RoundM), MyI.UnitM)
            MyCalc.Add_SimpleEqual("Weak axis moment capacity from above M", "z.cap", Math.Round(MyDES, MyI.RoundM), MyI.UnitM)
' Target of the error handler; the normal path also falls through to it.
L0:
            IS800_CombinedCheck_Simplified = Pn
        End Function
        ''' <summary>
        ''' Member check under axial buckling plus biaxial bending. It uses signed ratios n_y =
        ''' Ned/Nrby and n_z = Ned/Nrbz; unlike the other checks, Ned is not made absolute here. The
        ''' method derives Klt, Ky and Kz and evaluates two interaction equations. It returns the
        ''' larger ratio and fills the capacities from whichever equation governs.
        ''' </summary>
        Private Function IS800_CombinedCheck_CompressionBucklingAndBending_9322(ByRef S As SteelBeam, ByRef MyFy As Double, ByRef SectionClass As Integer, ByRef Ned As Double, ByRef Nrby As Double, ByRef Nrbz As Double, ByRef Mxx As Double, ByRef Mdy As Double, ByRef Myy As Double, ByRef Mdz As Double, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation, ByRef MxDES As Double, ByRef MyDES As Double, ByRef FCAPdes As Double, ByRef B As Beam_Check, ByRef lamda_y As Double, ByRef lamda_z As Double) As Double
            ' Esf is the product of two project conversion factors, and it is used only in
            ' LamdaMax.
            Dim Esf As Double = MyI.ConvFY * MyI.ConvDX
            Dim Pn As Double
            'COMPRESSION AND BENDING
            Dim RArbY As Double = Ned / Nrby
            Dim RArbZ As Double = Ned / Nrbz

            MyCalc.Add_TwoParameterFraction("n", "y", "P", "", "P", "dy", Math.Round(RArbY, 3), " for weak axis")
            MyCalc.Add_TwoParameterFraction("n", "z", "P", "", "P", "dz", Math.Round(RArbZ, 3), " for strong axis")
            MyCalc.Add_SimpleText("Pdy and Pdz design strength governed by buckling (flexural) for weak and strong axes")
            'CALCULATIONS
            Dim nrbym As Double = Nrby
            Dim nrbzm As Double = Nrbz
            Dim CmY As Double = B.CmY
            Dim CmX As Double = B.CmX
            Dim Cb As Double = B.Cb
            Dim Zxx As Double
            ' Class 1/2 uses the plastic modulus and class 3 the elastic one. Any other class
            ' value leaves Zxx at zero.
            If SectionClass <= 2 Then Zxx = S.Zxx
            If SectionClass = 3 Then Zxx = S.Sxx 'check if asection is class 3 bending
            'Determine effective slendnerness ratio for lateral-torsional buckling
            'Calculate the Euler load for elastic lateral torsional buckling
            Dim McrLT As Double
            Dim LamdaLT As Double
            Dim Klt As Double
            'Check is H,I,Pipe, Round, Angle
            If S.Type <> 1 And S.Type <> 6 And S.Type <> 5 Then
                MyCalc.Add_SimpleText("Establish Klt, equations match EC3")
                McrLT = EC7_Mcr_ElasticCritMoment_LateralTorsionalBuckling(S, MyFy, MyI, B, B.Cb, MyCalc)
                LamdaLT = EC7_LateralTorsional_Buck_LamdaLT(Zxx, MyFy, McrLT, MyI)
                ' LamdaMax = sqrt(1.2 × Sxx × Esf × Fy / McrLT) caps the lateral-torsional
                ' slenderness returned above.
                Dim LamdaMax As Double = Math.Sqrt(1.2 * S.Sxx * Esf * MyFy / McrLT)
                MyCalc.Add_ParenthesesTwoParameterFractionExternalPower(GREEK_Lamda, "LT.MAX", "1.2 Fy Z", "ey", "M", "cr", "0.5", Math.Round(LamdaMax, 3), " ")
                LamdaLT = Math.Min(LamdaLT, LamdaMax)
                MyCalc.Add_TwoParameterMinComma(GREEK_Lamda, "LT", GREEK_Lamda, "LT", GREEK_Lamda, "LT.MAX", Math.Round(LamdaLT, 3), " ")
                ' Example: LamdaLT = 0.8, n_y = 0.3 and Cb = 1.0 give 1 - 0.024 / 0.75 = 0.968. A
                ' Cb of exactly 0.25 makes the denominator zero.
                Klt = 1 - 0.1 * LamdaLT * RArbY / (Cb - 0.25)
                MyCalc.Add_OneParameterMergeTwoParameterFraction("K", "LT", "1", "", "-", "0.1 ny " & GREEK_Lamda, "LT", "Cmlt - 0.25", "", Math.Round(Klt, 3), " factor for lat-torsional buckling")
            Else
                MyCalc.Add_SimpleEqual("K", "LT", "1", " for section not suscceptible to lateral torsional buckling")
                Klt = 1.0
            End If

            'Calculate KY and Kz
            Dim Ky As Double = 1.0 + (lamda_y - 0.2) * RArbY
            MyCalc.Add_ThreeParameterMerge("K", "y", "1 + (" & GREEK_Lamda, "y", "", "-", "", "0.2)", "", "", "", "n", "y", "", "", Math.Round(Ky, 3), " weak axis")
            Ky = Math.Min(Ky, 1 + 0.8 * RArbY)
            MyCalc.Add_TwoParameterMinComma("K", "y", "K", "y", "1 + 0.8 n", "y", Math.Round(Ky, 3), "")
            ' Kz follows the same form and cap as Ky, using lamda_z and n_z.
            Dim Kz As Double = 1.0 + (lamda_z - 0.2) * RArbZ
            MyCalc.Add_ThreeParameterMerge("K", "z", "1 + (" & GREEK_Lamda, "z", "", "-", "", "0.2)", "", "", "", "n", "y", "", "", Math.Round(Kz, 3), " strong axis")
            Kz = Math.Min(Kz, 1 + 0.8 * RArbZ)
            MyCalc.Add_TwoParameterMinComma("K", "z", "K", "z", "1 + 0.8 n", "z", Math.Round(Kz, 3), "")


            ' The first check uses Ky, CmY and Klt. The second is given both Ky/CmY and Kz/CmX,
            ' together with the strong-axis buckling resistance.
            Dim Pn1 As Double = IS800_Check9322_1(Ned, nrbym, Ky, CmY, Myy, Mdy, Klt, Mxx, Mdz, MyCalc, MyI)
            Dim Pn2 As Double = IS800_Check9322_2(Ned, nrbzm, Ky, CmY, Myy, Mdy, Kz, Mxx, Mdz, MyCalc, MyI, CmX)

            Pn = Math.Max(Pn1, Pn2)
            ' Each capacity comes from setting the governing equation to 1, holding the other two
            ' actions fixed, and solving for the remaining one. For example, MxDES = (1 - N/Pdy -
            ' Ky × CmY × My/Mdy) × Mdz / Klt. Negative results are clamped to zero.
            If Pn1 >= Pn2 Then 'Bending about Weak axis, Major Moment load
                MxDES = (1 - Math.Abs(Ned) / nrbym - Ky * CmY * Math.Abs(Myy) / Mdy) * Mdz / Klt
                MxDES = Math.Max(MxDES, 0)
                MyDES = (1 - Math.Abs(Ned) / nrbym - Klt * Math.Abs(Mxx) / Mdz) * Mdy / (Ky * CmY)
                MyDES = Math.Max(MyDES, 0)
                FCAPdes = (1 - Ky * CmY * Math.Abs(Myy) / Mdy - Klt * Math.Abs(Mxx) / Mdz) * nrbym
                FCAPdes = Math.Max(FCAPdes, 0)
            Else
                ' This branch solves an equation that weights the weak-axis term by 0.6 × Ky × CmY
                ' and the strong-axis term by Kz × CmX, using nrbzm as the axial resistance.
                MxDES = (1 - Math.Abs(Ned) / nrbzm - 0.6 * Ky * CmY * Math.Abs(Myy) / Mdy) * Mdz / (Kz * CmX)
                MxDES = Math.Max(MxDES, 0)
                MyDES = (1 - Math.Abs(Ned) / nrbzm - CmX * Kz * Math.Abs(Mxx) / Mdz) * Mdy / (0.6 * Ky * CmY)
                MyDES = Math.Max(MyDES, 0)
                FCAPdes = (1 - 0.6 * Ky * CmY * Math.Abs(Myy) / Mdy - Kz * CmX * Math.Abs(Mxx) / Mdz) * nrbzm
                FCAPdes = Math.Max(FCAPdes, 0)
            End If
            IS800_CombinedCheck_CompressionBucklingAndBending_9322 = Pn
        End Function
        ''' <summary>
        ''' Ratio = Ned/Pdy + Ky × Cmy × |Myy|/Mdy + Klt × |Mxx|/Mdz, with Ned kept signed. Example:
        ''' 0.3 + 1.24 × 0.9 × 0.2 + 0.968 × 0.4 = 0.3 + 0.223 + 0.387 = 0.910. The method writes a
        ''' symbolic line and a numeric line, and returns only the ratio.
        ''' </summary>
        Public Function IS800_Check9322_1(ByRef Ned As Double, ByRef Pdy As Double, ByRef Ky As Double, ByRef Cmy As Double, ByRef Myy As Double, ByRef Mdy As Double, ByRef Klt As Double, ByRef Mxx As Double, ByRef Mdz As Double, ByRef MyCalc As MOD_XmlResults.MyXML_Result, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            'EQ. 95 DESIGN OF STEEL STRUCTURES EC3
            Dim Pn As Double = Ned / Pdy + Ky * Cmy * Math.Abs(Myy) / Mdy + Klt * Math.Abs(Mxx) / Mdz
            Dim RAT(2) As String

            Dim MyEqTOp(0) As String
            Dim MyEqTOPhead(0) As String
            Dim MyEqTOPtail(0) As String
            Dim MyEqTOPpre(0) As String

            Dim MyEqBOTTOMhead(0) As String
            Dim MyEqBOTTOM(0) As String
            Dim MyEqBOTTOMTail(0) As String
            Dim MyEqBOTTOMpre(0) As String
            MyEqTOp(0) = "N"
            MyEqTOPhead(0) = "ed"
            MyEqBOTTOM(0) = "P"
            MyEqBOTTOMhead(0) = "dy"
            RAT(0) = MyCalc.Return_FractionGeneric("", "", MyEqTOPpre, MyEqTOp, MyEqTOPhead, MyEqTOPtail, MyEqBOTTOMpre, MyEqBOTTOM, MyEqBOTTOMhead, MyEqBOTTOMTail)

            ' Three top elements make the term print as a product of k, C and M over a single
            ' denominator.
            ReDim MyEqTOp(2), MyEqTOPhead(2), MyEqTOPtail(2), MyEqTOPpre(2)
            MyEqTOp(0) = "k"
            MyEqTOPhead(0) = "y"
            MyEqTOp(1) = "C"
            MyEqTOPhead(1) = "my"
            MyEqTOp(2) = "M"
            MyEqTOPhead(2) = "yy"
            ReDim MyEqBOTTOM(0), MyEqBOTTOMhead(0), MyEqBOTTOMTail(0), MyEqBOTTOMpre(0)
            MyEqBOTTOM(0) = "M"
            MyEqBOTTOMhead(0) = "dy"
            RAT(1) = MyCalc.Return_FractionGeneric("+", "", MyEqTOPpre, MyEqTOp, MyEqTOPhead, MyEqTOPtail, MyEqBOTTOMpre, MyEqBOTTOM, MyEqBOTTOMhead, MyEqBOTTOMTail)

            ' Two factors, K and M, form the lateral-torsional term.
            ReDim MyEqTOp(1), MyEqTOPhead(1), MyEqTOPtail(1), MyEqTOPpre(1)
            MyEqTOp(0) = "K"
            MyEqTOPhead(0) = "LT"
            MyEqTOp(1) = "M"
            MyEqTOPhead(1) = "zz"
            ReDim MyEqBOTTOM(0), MyEqBOTTOMhead(0), MyEqBOTTOMTail(0), MyEqBOTTOMpre(0)
            MyEqBOTTOM(0) = "M"
            MyEqBOTTOMhead(0) = "dz"
            RAT(2) = MyCalc.Return_FractionGeneric("+", "", MyEqTOPpre, MyEqTOp, MyEqTOPhead, MyEqTOPtail, MyEqBOTTOMpre, MyEqBOTTOM, MyEqBOTTOMhead, MyEqBOTTOMTail)


            MyCalc.Add_GenericEquations("Combined stress check RAT", "1", RAT, Math.Round(Pn, 3), " pg. 71 weak axis check")
            'NED
            ReDim MyEqTOp(0), MyEqTOPhead(0), MyEqTOPtail(0), MyEqTOPpre(0)
            ReDim MyEqBOTTOMhead(0), MyEqBOTTOM(0), MyEqBOTTOMTail(0), MyEqBOTTOMpre(0)
            ' The numeric substitution repeats the same term layout with rounded values in place
            ' of the symbols.
            MyEqTOp(0) = Math.Round(Ned, MyI.RoundF) & MyI.UnitF
            MyEqBOTTOM(0) = Math.Round(Pdy, MyI.RoundF) & MyI.UnitF
            RAT(0) = MyCalc.Return_FractionGeneric("", "", MyEqTOPpre, MyEqTOp, MyEqTOPhead, MyEqTOPtail, MyEqBOTTOMpre, MyEqBOTTOM, MyEqBOTTOMhead, MyEqBOTTOMTail)
            'ky, Cmy, My,yy, LT, Mxx/Mz
            ReDim MyEqTOp(2), MyEqTOPhead(2), MyEqTOPtail(2), MyEqTOPpre(2)
            ' Ky and Cmy have no units and are rounded to 3 places, while the moment uses the
            ' project rounding and unit.
            MyEqTOp(0) = Math.Round(Ky, 3)
            MyEqTOp(1) = Math.Round(Cmy, 3)
            MyEqTOp(2) = Math.Round(Myy, MyI.RoundM) & MyI.UnitM
            ReDim MyEqBOTTOMhead(0), MyEqBOTTOM(0), MyEqBOTTOMTail(0), MyEqBOTTOMpre(0)
            MyEqBOTTOM(0) = Math.Round(Mdy, MyI.RoundM) & MyI.UnitM
            RAT(1) = MyCalc.Return_FractionGeneric("+", "", MyEqTOPpre, MyEqTOp, MyEqTOPhead, MyEqTOPtail, MyEqBOTTOMpre, MyEqBOTTOM, MyEqBOTTOMhead, MyEqBOTTOMTail)

            ReDim MyEqTOp(1), MyEqTOPhead(1), MyEqTOPtail(1), MyEqTOPpre(1)
            MyEqTOp(0) = Math.Round(Klt, 3)
            MyEqTOp(1) = Math.Round(Mxx, MyI.RoundM) & MyI.UnitM
            ReDim MyEqBOTTOMhead(0), MyEqBOTTOM(0), MyEqBOTTOMTail(0), MyEqBOTTOMpre(0)
            MyEqBOTTOM(0) = Math.Round(Mdz, MyI.RoundM) & MyI.UnitM
            RAT(2) = MyCalc.Return_FractionGeneric("+", "", MyEqTOPpre, MyEqTOp, MyEqTOPhead, MyEqTOPtail, MyEqBOTTOMpre, MyEqBOTTOM, MyEqBOTTOMhead, MyEqBOTTOMTail)

            MyCalc.Add_GenericEquations("RAT", "1", RAT, Math.Round(Pn, 3), " ")
            IS800_Check9322_1 = Pn
        End Function
    End Class
End Module
End Namespace
