' Computes the ultimate bearing pressure of a footing as the sum of a cohesion term, a surcharge
' term and a unit-weight term. Each term is a bearing factor multiplied by shape, depth and
' inclination factors. BearingCapacityEquation_qU derives the load angle and the strip width, then
' calls the factor functions with the integer case from BC_EQUATION. It writes every factor back
' to the caller through its ByRef argument, traces the numbers to an optional scratch writer and
' returns the total. Most factor functions come in pairs: a plain one, and one taking a
' MyXML_Result that computes the same value and also appends a formatted equation entry. Further
' overloads take a flag saying whether the friction angle is already in radians. The formula that
' a case number selects is set separately inside each function, so the same number can pick
' differently shaped formulas for different factors.
Option Strict Off
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MOD_ScratchWriter
Imports DEEPEX2014.MOD_General
Namespace DEEPEX2014
Partial Module MOD_Footings
    Partial Class Footing
        '<COPY THIS EVERYTIME YOU HAVE NEW PART
        Function BearingCapacityEquation_qU(ByRef MyScratch As ScratchWriter, ByVal B As Double, ByVal L As Double, ByVal IsStrip As Boolean, ByVal IsCircle As Boolean, ByRef Df As Double, ByRef BetaDeg As Double, ByRef gAVE As Double, ByRef C As Double, ByRef FR As Double, ByRef q As Double _
                                                , ByRef Nc As Double, ByRef Nq As Double, ByRef Ng As Double, ByRef Fcs As Double, ByRef Fqs As Double, ByRef Fgs As Double, ByRef Fcd As Double, ByRef Fqd As Double, ByRef Fgd As Double _
                                                , ByRef Fci As Double, ByRef Fqi As Double, ByRef Fgi As Double, ByRef a_c_cotPHI As Double, ByRef Fx As Double, ByRef Nres As Double, ByRef BC_EQUATION As Integer, ByRef MyXML As MyXML_Result, Optional ByVal bq As Double = 1.0#, Optional ByVal bg As Double = 1.0#) As Double
            '<STANDARD FOR EACH NEW PART
            Dim qU As Double
            ' The result of this product is consumed only by FOOT_Fci below.
            Dim tTAN2 As Double
            Dim ForceDirection As Double
            Dim MyCase As Integer
            Dim Bstar As Double

            '<PRELIMINARY COMPUTATIONS GO HERE

            tTAN2 = a_c_cotPHI * Math.Tan(FR * Math.PI / 180.0#) 'Project Mohr C Back to Zero Normal Stress
            ' Load inclination in radians, from the horizontal force over the normal force plus
            ' a_c_cotPHI. Abs makes the signs of both forces irrelevant. Example: Fx = 10, Nres =
            ' 100 and a_c_cotPHI = 0 give Atan(0.1) ≈ 0.0997 rad, about 5.7 deg. Only FOOT_Fqi and
            ' FOOT_Fgi receive it.
            ForceDirection = Math.Atan(Math.Abs(Fx) / (Math.Abs(Nres) + a_c_cotPHI))

            MyCase = BC_EQUATION
            Bstar = B
            ' A strip passes a zero width to the three inclination factors through Bstar. The
            ' shape factors receive the IsStrip flag instead, and the unit-weight term of qU still
            ' uses the real B.
            If IsStrip = True Then Bstar = 0.0#

            '<EQUATION COMPUTATIONS HERE
            'Factors
            Nc = FOOT_Nc(FR)
            Nq = FOOT_Nq(FR)
            ' Nc and Nq depend only on the friction angle, while Ng also depends on the case. A
            ' case outside 0 to 3 leaves Ng at 0, which drops the unit-weight term. The Object
            ' result converts to the ByRef Double because Option Strict is Off.
            Ng = FOOT_Ng(MyCase, FR)
            Fcs = FOOT_Fcs(MyCase, B, L, IsStrip, FR, Nq, Nc)
            Fqs = FOOT_Fqs(MyCase, B, L, IsStrip, FR)
            Fgs = FOOT_Fgs(MyCase, B, L, IsStrip, FR)
            ' This override runs after FOOT_Fgs. A circular footing therefore gets Fgs = 0.6
            ' whatever the case and whatever B/L, even when IsStrip is also set.
            If IsCircle = True Then
                Fgs = 0.6
            End If
            Fcd = FOOT_Fcd(MyCase, B, Df, IsStrip, FR, Nq, Nc)
            Fqd = FOOT_Fqd(MyCase, B, Df, FR)
            Fgd = FOOT_Fgd(MyCase, B, Df, FR)
            Fqi = FOOT_Fqi(MyCase, BetaDeg, ForceDirection, Bstar, L, Fx, Nres, a_c_cotPHI)
            ' Fci must come after Fqi because Fqi is one of its inputs.
            Fci = FOOT_Fci(MyCase, BetaDeg, Fqi, Nq, FR, tTAN2, Fx, Bstar, L, Nc)
            Fgi = FOOT_Fgi(MyCase, BetaDeg, FR, Bstar, L, ForceDirection, Fx, Nres, a_c_cotPHI)
            'Solve BC Equation
            '<SCRATCH COMMENTS HERE
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("    ")
            ' Each scratch line is guarded separately, so a Nothing writer simply skips the trace.
            ' The printed values are rounded to 3 decimals for display only; qU below uses the
            ' full-precision factors.
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("     Qu = Nc * Fcs * Fcd * Fci * C + Nq * q * Fqs * Fqd * Fqi * bq + Ng * 0.5 * gAVE * B * Fgs * Fgd * Fgi * bg , where: ")
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("    ")

            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("     Nc = " & (Math.Round(Nc, 3)))
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("     Fcs = " & (Math.Round(Fcs, 3)))
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("     Fcd = " & (Math.Round(Fcd, 3)))
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("     Fci = " & (Math.Round(Fci, 3)))
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("     C = " & (Math.Round(C, 3)))
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("     FR = " & (Math.Round(FR, 3)) & " deg")
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("     Nq = " & (Math.Round(Nq, 3)))
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("     q = " & (Math.Round(q, 3)))
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("     Fqs = " & (Math.Round(Fqs, 3)))
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("     Fqd = " & (Math.Round(Fqd, 3)))
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("     Fqi = " & (Math.Round(Fqi, 3)))
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("     Ng = " & (Math.Round(Ng, 3)))
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("     gAVE = " & (Math.Round(gAVE, 3)))
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("     B = " & (Math.Round(B, 3)))
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("     Fgs = " & (Math.Round(Fgs, 3)))
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("     Fgd = " & (Math.Round(Fgd, 3)))
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("     Fgi = " & (Math.Round(Fgi, 3)))
            ' bq and bg default to 1, so a caller that omits them gets the equation with both
            ' terms unchanged.
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("     bq = " & (Math.Round(bq, 3)) & " factor for tilted footing")
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("     bg = " & (Math.Round(bg, 3)) & " factor for tilted footing")
            ' Worked example, assuming the depth and inclination factors come out as 1: a strip
            ' with case 0, FR = 30, C = 0, q = 20, gAVE = 18 and B = 2 has Nq ≈ 18.40 and Ng ≈
            ' 22.40. That gives 18.40 × 20 = 368 plus 22.40 × 0.5 × 18 × 2 ≈ 403, so qU ≈ 771.
            qU = Nc * Fcs * Fcd * Fci * C + Nq * q * Fqs * Fqd * Fqi * bq + Ng * 0.5 * gAVE * B * Fgs * Fgd * Fgi * bg 'Hansen case 1  2002 IF and width interference added
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("    ")
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("     So, Qu = " & (Math.Round(qU, 3)))
            Return qU
        End Function
        ''' <summary>
        ''' Converts degrees to radians, then computes exp(π tan φ) · tan²(45° + φ/2). For FR = 30,
        ''' exp(1.814) ≈ 6.13 times tan²(60°) = 3 gives Nq ≈ 18.40. FR = 0 gives exactly 1, which is
        ''' why FOOT_Nc and the Vesic branch of FOOT_Fcs need guards at zero.
        ''' </summary>
        Function FOOT_Nq(ByRef FR As Double) As Double
            Dim FAI As Double
            FAI = FR * Math.PI / 180.0#
            FOOT_Nq = Math.Exp(Math.PI * Math.Tan(FAI)) * Math.Pow(Math.Tan(Math.PI / 4.0# + FAI / 2.0#), 2#)
        End Function
        ''' <summary>
        ''' Returns the same value as the plain FOOT_Nq, then appends one equation entry to MyXML,
        ''' so MyXML must not be Nothing.
        ''' </summary>
        Function FOOT_Nq(ByRef FR As Double, ByRef MyXML As MyXML_Result) As Double
            Dim FAI As Double
            FAI = FR * Math.PI / 180.0#
            FOOT_Nq = Math.Exp(Math.PI * Math.Tan(FAI)) * Math.Pow(Math.Tan(Math.PI / 4.0# + FAI / 2.0#), 2#)
            MyXML.Add_SimpleEqual("N", "q", "Tan(45 + FR/2))^ 2 (Exp(PI Tan(FR)))= " & CStr(Math.Round(FOOT_Nq, 3)), " Vesic 1973 (DAS pg 143)")

        End Function
        ''' <summary>
        ''' Nc comes from Nq as (Nq − 1) · cot φ. For FR = 30 this is 17.40 × 1.732 ≈ 30.14.
        ''' </summary>
        Function FOOT_Nc(ByRef FR As Double) As Double
            Dim FAI As Double
            Dim Temp As Double
            FAI = FR * Math.PI / 180.0#
            ' At FR = 0 the general formula evaluates 0 / 0 and gives NaN, so the limiting value
            ' 5.14 is used instead. Both Ifs test FR, so exactly one of them assigns the result.
            If FR = 0.0# Then FOOT_Nc = 5.14
            Temp = FOOT_Nq(FR)
            If FR <> 0.0# Then FOOT_Nc = (Temp - 1) * Math.Cos(FAI) / Math.Sin(FAI)
        End Function

        ''' <summary>
        ''' This logging variant routes Nq through the XML overload too, so one call adds both an Nq
        ''' entry and an Nc entry, with Nq first.
        ''' </summary>
        Function FOOT_Nc(ByRef FR As Double, ByRef MyXML As MyXML_Result) As Double
            Dim FAI As Double
            Dim Temp As Double
            FAI = FR * Math.PI / 180.0#
            If FR = 0.0# Then FOOT_Nc = 5.14
            Temp = FOOT_Nq(FR, MyXML)
            If FR <> 0.0# Then FOOT_Nc = (Temp - 1) * Math.Cos(FAI) / Math.Sin(FAI)
            MyXML.Add_FractionTwoByOne("N", "c", "N", "q", "", "-1) cos(" & GREEK_PHI & ")", "", "", "sin(" & GREEK_PHI & ")", "", "", CStr(Math.Round(FOOT_Nc, 3)), " Vesic 1973")
        End Function
        ''' <summary>
        ''' Ng is built from Nq with the formula picked by MyCase: 0 gives 2(Nq+1)tanφ, 1 gives
        ''' (Nq−1)tan(1.4φ), 2 gives 1.5(Nq−1)tanφ and 3 gives 2(Nq−1)tanφ. For FR = 30 these are
        ''' about 22.40, 15.67, 15.07 and 20.09. Any other case returns 0.
        ''' </summary>
        Function FOOT_Ng(ByVal MyCase As Integer, ByRef FR As Double) As Object
            Dim FAI As Double
            Dim Temp As Double
            Dim OutputValue As Double
            FAI = FR * Math.PI / 180.0#
            Temp = FOOT_Nq(FR)
            Select Case MyCase
                Case 0 '----------------------(Vesic) 2002 IF
                    OutputValue = 2.0# * (Temp + 1) * Math.Tan(FAI)
                Case 1 'Meyerhof
                    OutputValue = (Temp - 1) * Math.Tan(1.4 * FAI)
                Case 2 'Hansen
                    OutputValue = 1.5 * (Temp - 1) * Math.Tan(FAI)
                Case 3 '-----------------------EC-7
                    OutputValue = 2.0# * (Temp - 1) * Math.Tan(FAI)
            End Select
            FOOT_Ng = OutputValue
        End Function
        ''' <summary>
        ''' Makes the same selection as the plain FOOT_Ng and adds one MyXML entry per matched case.
        ''' Nq comes from the plain overload, so no Nq entry is added here. An unmatched case adds
        ''' nothing and returns 0.
        ''' </summary>
        Function FOOT_Ng(ByVal MyCase As Integer, ByRef FR As Double, ByRef MyXML As MyXML_Result) As Object
            Dim FAI As Double
            Dim Temp As Double
            Dim OutputValue As Double
            FAI = FR * Math.PI / 180.0#
            Temp = FOOT_Nq(FR)
            Select Case MyCase
                Case 0 '----------------------(Vesic) 2002 IF
                    OutputValue = 2.0# * (Temp + 1) * Math.Tan(FAI)
                    MyXML.Add_TwoParameterMultiply("N", "g", "2 (N", "q", " +1) tan(" & GREEK_PHI & ")", "", CStr(Math.Round(OutputValue, 3)), " Vesic 1973")
                Case 1 'Meyerhof
                    OutputValue = (Temp - 1) * Math.Tan(1.4 * FAI)
                    MyXML.Add_TwoParameterMultiply("N", "g", "(N", "q", " -1) tan(1.4 " & GREEK_PHI & ")", "", CStr(Math.Round(OutputValue, 3)), " Meyerhof 1963")
                Case 2 'Hansen
                    OutputValue = 1.5 * (Temp - 1) * Math.Tan(FAI)
                    MyXML.Add_TwoParameterMultiply("N", "g", "1.5 (N", "q", " -1) tan(" & GREEK_PHI & ")", "", CStr(Math.Round(OutputValue, 3)), " Hansen 1970")
                Case 3 '-----------------------EC-7
                    OutputValue = 2.0# * (Temp - 1) * Math.Tan(FAI)
                    MyXML.Add_TwoParameterMultiply("N", "g", "2 (N", "q", " -1) tan(" & GREEK_PHI & ")", "", CStr(Math.Round(OutputValue, 3)), " EC7-1996")
            End Select
            FOOT_Ng = OutputValue
        End Function
        'Overloaded case with Boolean for units
        Function FOOT_Nq(ByRef FR As Double, ByRef isRad As Boolean) As Object
            Dim FAI As Double
            FAI = FR
            ' FR is converted only when the flag is False; otherwise it is taken as radians as
            ' given.
            If isRad = False Then
                FAI = FAI * (Math.PI / 180.0#)
            End If
            FOOT_Nq = Math.Exp(Math.PI * Math.Tan(FAI)) * Math.Pow(Math.Tan(Math.PI / 4.0# + FAI / 2.0#), 2#)
        End Function
        Function FOOT_Nc(ByRef FR As Double, ByRef IsRad As Boolean) As Double
            Dim FAI As Double
            Dim Temp As Double
            FAI = FR
            If IsRad = False Then
                FAI = FAI * (Math.PI / 180.0#)
            End If
            ' The zero test works in either unit because 0 degrees and 0 radians coincide. IsRad
            ' is forwarded so that Nq is computed in the same unit as FAI.
            If FR = 0.0# Then
                FOOT_Nc = 5.14
            Else
                Temp = FOOT_Nq(FR, IsRad)
                FOOT_Nc = (Temp - 1) * Math.Cos(FAI) / Math.Sin(FAI)
            End If
        End Function
        ''' <summary>
        ''' Unlike the other flag overloads, this one converts radians up to degrees and then defers
        ''' to the degree-based FOOT_Ng, so the case selection lives in one place. Example: FR =
        ''' 0.5236 with IsRAD True becomes 30 deg.
        ''' </summary>
        Function FOOT_Ng(ByVal MyCase As Integer, ByRef FR As Double, ByRef IsRAD As Boolean) As Object
            Dim FAI As Double
            Dim Temp As Double
            FAI = FR
            If IsRAD = True Then
                FAI = FAI * (180.0# / Math.PI)
            End If
            Temp = FOOT_Ng(MyCase, FAI)

            FOOT_Ng = Temp
        End Function
        '======================================================================================================================================================
        Function FOOT_Fcs(ByVal MyCase As Integer, ByRef B As Double, ByRef L As Double, ByVal IsStrip As Boolean, ByVal FR As Double, ByRef Nq As Double, ByRef Nc As Double) As Double
            Dim FAI As Double
            ' Every path starts from 1, so strips and any case not listed below keep a shape
            ' factor of 1.
            FOOT_Fcs = 1.0#
            ' Strips leave before B / L is formed, so L may be zero only for a strip.
            If IsStrip = True Then Exit Function
            ' Values for a square footing (B = L) at FR = 30, with Nq ≈ 18.40 and Nc ≈ 30.14:
            ' cases 7 and 0 give 1 + 18.40/30.14 ≈ 1.61, case 2 gives 1.5, case 1 gives 1 + 0.2 ×
            ' tan²60° = 1.6, and case 3 gives about 1.53.
            Select Case MyCase
                Case 7 '----------------------EC-7
                    FOOT_Fcs = 1 + B * Nq / (L * Nc)
                Case 2 'HANSEN
                    FAI = FR
                    FAI = FAI * (Math.PI / 180.0#)
                    FOOT_Fcs = 1 + B / L * Math.Sin(FAI)
                Case 1 'MEYERHOF f
                    ' The 10-degree threshold switches between a fixed 0.2·B/L term and one scaled
                    ' by tan²(45° + φ/2).
                    If FR < 10.0# Then
                        FOOT_Fcs = 1 + 0.2 * B / L
                    Else
                        FAI = 45.0# + FR / 2.0#
                        FAI = FAI * (Math.PI / 180.0#)
                        FOOT_Fcs = 1.0# + 0.2 * (B / L) * Math.Pow(Math.Tan(FAI), 2)
                    End If
                Case 3 'VESIC
                    ' FR = 0 makes Nq = 1, so (Sq·Nq − 1)/(Nq − 1) would divide by zero; the
                    ' linear form is used instead.
                    If FR = 0.0# Then
                        FOOT_Fcs = 1 + 0.2 * B / L
                    Else
                        Dim Sq As Double
                        'Circular conditon updated 1/11/2020
                        FAI = FR
                        FAI = FAI * (Math.PI / 180.0#)
                        Sq = 1 + B * Math.Sin(FAI) / (L)
                        ' Worked example: B = L and FR = 30 give Sq = 1.5, and (1.5 × 18.40 −
                        ' 1)/17.40 ≈ 1.53.
                        FOOT_Fcs = (Sq * Nq - 1) / (Nq - 1)
                    End If
                Case 0 'DeBEER 1970 is 0 ADDED  12/9/2020
                    FOOT_Fcs = 1 + Nq * B / (Nc * L)
            End Select
        End Function
        '======================================================================================================================================================
        'Overloaded case with XML inputs
        Function FOOT_Fcs(ByVal MyCase As Integer, ByRef B As Double, ByRef L As Double, ByVal IsStrip As Boolean, ByVal FR As Double, ByRef Nq As Double, ByRef Nc As Double, ByRef MyXML As MyXML_Result) As Double
            ' Returns the same values as the plain FOOT_Fcs, with each branch also adding its
            ' equation to MyXML. The Vesic branch adds an Sq entry before the Fcs entry.
            Dim FAI As Double
            FOOT_Fcs = 1.0#
            Dim Sq As Double
            ' Strips return 1 before any entry is written, so a strip adds nothing to MyXML. A
            ' non-strip footing with an unlisted case records Fcs = 1 through Case Else.
            If IsStrip = True Then Exit Function
            Select Case MyCase
                Case 7 '----------------------EC-7
                    FOOT_Fcs = 1 + B * Nq / (L * Nc)
                    MyXML.Add_OneParameterMergeTwoParameterFraction("F", "cs", "1", "", "+", "B N", "q", "L N", "c", CStr(Math.Round(FOOT_Fcs, 3)), " De Beer 1970")
                Case 2 'HANSEN
                    FAI = FR
                    FAI = FAI * (Math.PI / 180.0#)
                    FOOT_Fcs = 1 + B / L * Math.Sin(FAI)
                    MyXML.Add_OneParameterMergeTwoParameterFraction("F", "cs", "1", "", "+", "B sin(" & GREEK_PHI & ")", "", "L", "", CStr(Math.Round(FOOT_Fcs, 3)), " Hansen 1970")
                Case 1 'MEYERHOF f
                    If FR < 10.0# Then
                        FOOT_Fcs = 1 + 0.2 * B / L
                        MyXML.Add_OneParameterMergeTwoParameterFraction("F", "cs", "1", "", "+", "B", "", "L", "", CStr(Math.Round(FOOT_Fcs, 3)), " Meyerhof 1963 for friction angle smaller than 10 deg")
                    Else
                        FAI = 45.0# + FR / 2.0#
                        FAI = FAI * (Math.PI / 180.0#)
                        FOOT_Fcs = 1.0# + 0.2 * (B / L) * Math.Pow(Math.Tan(FAI), 2)
                        MyXML.Add_OneParameterMergeTwoParameterFraction("F", "cs", "1", "", "+", " 0.2 B tan(45/2 +" & GREEK_PHI & ")^2", "", "L", "", CStr(Math.Round(FOOT_Fcs, 3)), " Meyerhof 1963 for friction 10 deg+")
                    End If
                Case 3 'VESIC
                    If FR = 0.0# Then
                        FOOT_Fcs = 1 + 0.2 * B / L
                        MyXML.Add_OneParameterMergeTwoParameterFraction("F", "cs", "1", "", "+", "0.2 B", "", "L", "", CStr(Math.Round(FOOT_Fcs, 3)), " EC7 for zero friction angle")
                    Else
                        'Circular conditon updated 1/11/2020
                        FAI = FR
                        FAI = FAI * (Math.PI / 180.0#)
                        Sq = 1 + B * Math.Sin(FAI) / (L)
                        MyXML.Add_OneParameterMergeTwoParameterFraction("S", "q", "1", "", "+", "B sin(" & GREEK_PHI & ")", "", "L", "", CStr(Math.Round(Sq, 3)), " EC7")
                        FOOT_Fcs = (Sq * Nq - 1) / (Nq - 1)
                        MyXML.Add_FractionTwoByTwo("F", "cs", "Sq N", "q", "", "-1", "", "", "N", "q", "", "-1", "", "", CStr(Math.Round(FOOT_Fcs, 3)), " EC7 for friction angle>0")
                    End If
                Case 0 'DeBEER 1970 is 0 ADDED  12/9/2020
                    FOOT_Fcs = 1 + Nq * B / (Nc * L)
                    MyXML.Add_OneParameterMergeTwoParameterFraction("F", "cs", "1", "", "+", "B N", "q", "L N", "c", CStr(Math.Round(FOOT_Fcs, 3)), " Vesic 1973")
                Case Else
                    MyXML.Add_SimpleEqual("F", "cs", "1", " ")
            End Select
        End Function
        ''' <summary>
        ''' Only cases 0 and 1 change the surcharge shape factor; every other case, and every strip,
        ''' returns 1. For B = L and FR = 30, case 0 gives 1 + tan30° ≈ 1.58 and case 1 gives 1 +
        ''' 0.1 × 3 = 1.3. Case 1 below 10 degrees stays at 1.
        ''' </summary>
        Function FOOT_Fqs(ByVal MyCase As Integer, ByRef B As Double, ByRef L As Double, ByVal IsStrip As Boolean, ByVal FR As Double) As Double
            Dim FAI As Double
            FOOT_Fqs = 1.0#
            If IsStrip = True Then Exit Function
            Select Case MyCase
                Case 0 '----------------------HANSEN
                    FAI = FR * Math.PI / 180.0#
                    FOOT_Fqs = 1 + B * Math.Tan(FAI) / L
                Case 1 'MEYERHOF
                    If FR < 10.0# Then
                        FOOT_Fqs = 1.0#
                    Else
                        FAI = 45.0# + FR / 2.0#
                        FAI = FAI * (Math.PI / 180.0#)
                        FOOT_Fqs = 1.0# + 0.1 * (B / L) * Math.Pow(Math.Tan(FAI), 2)
                    End If
            End Select
        End Function
        'Overload
        Function FOOT_Fqs(ByVal MyCase As Integer, ByRef B As Double, ByRef L As Double, ByVal IsStrip As Boolean, ByVal FR As Double, ByRef MyXML As MyXML_Result) As Double
            ' Matches the plain FOOT_Fqs value for value and records one MyXML entry per non-strip
            ' call, including the Case Else default.
            Dim FAI As Double
            FOOT_Fqs = 1.0#
            If IsStrip = True Then Exit Function
            Select Case MyCase
                Case 0 '----------------------HANSEN
                    FAI = FR * Math.PI / 180.0#
                    FOOT_Fqs = 1 + B * Math.Tan(FAI) / L
                    MyXML.Add_OneParameterMergeTwoParameterFraction("F", "qs", "1", "", "+", "B tan(" & GREEK_PHI & ")", "", "L", "", CStr(Math.Round(FOOT_Fqs, 3)), " De Beer 1970")
                Case 1 'MEYERHOF
                    If FR < 10.0# Then
                        FOOT_Fqs = 1.0#
                        MyXML.Add_SimpleEqual("F", "qs", "1", " Meyerhof 1953 for friction smaller than 10 deg")
                    Else
                        FAI = 45.0# + FR / 2.0#
                        FAI = FAI * (Math.PI / 180.0#)
                        FOOT_Fqs = 1.0# + 0.1 * (B / L) * Math.Pow(Math.Tan(FAI), 2)
                        MyXML.Add_OneParameterMergeTwoParameterFraction("F", "cs", "1", "", "+", " 0.1 B tan(45/2 +" & GREEK_PHI & ")^2", "", "L", "", CStr(Math.Round(FOOT_Fqs, 3)), " Meyerhof 1963 for friction 10 deg+")
                    End If
                Case Else
                    MyXML.Add_SimpleEqual("F", "qs", "1", " ")
            End Select
        End Function
        ''' <summary>
        ''' Unit-weight shape factor. Case 7 gives 1 − B/L, which is 0 for a square. Cases 0 and 2
        ''' give 1 − 0.4·B/L; B/L = 0.5 gives 0.8. Case 3 gives 1 − 0.3·B/L, which is 0.7 for a
        ''' square. Case 1 repeats the Meyerhof form of FOOT_Fqs, and anything else returns 1.
        ''' </summary>
        Function FOOT_Fgs(ByVal MyCase As Integer, ByRef B As Double, ByRef L As Double, ByVal IsStrip As Boolean, ByVal FR As Double) As Double
            Dim FAI As Double
            FOOT_Fgs = 1.0#
            If IsStrip = True Then Exit Function
            Select Case MyCase
                Case 7 '----------------------EC-7
                    FOOT_Fgs = 1 - B / L
                Case 1 'MEYERHOF
                    If FR < 10.0# Then
                        FOOT_Fgs = 1.0#
                    Else
                        FAI = 45.0# + FR / 2.0#
                        FAI = FAI * (Math.PI / 180.0#)
                        FOOT_Fgs = 1.0# + 0.1 * (B / L) * Math.Pow(Math.Tan(FAI), 2)
                    End If
                Case 0, 2 '----------------------(Vesic) 2002 IF & HANSEN. 2/4/2018
                    ' Math.Max keeps the factor at 0.6 or above, so a square footing or any B/L of
                    ' 1 or more lands exactly on 0.6.
                    FOOT_Fgs = Math.Max(1 - 0.4 * B / L, 0.6)
                Case 3 'VESIC
                    FOOT_Fgs = 1 - 0.3 * B / L
            End Select
        End Function
        Function FOOT_Fgs(ByVal MyCase As Integer, ByRef B As Double, ByRef L As Double, ByVal IsStrip As Boolean, ByVal FR As Double, ByRef MyXML As MyXML_Result) As Double
            Dim FAI As Double
            FOOT_Fgs = 1.0#
            ' Returns the same values as the plain FOOT_Fgs. MyXML entries are written only for
            ' non-strip footings, with Case Else recording 1.
            If IsStrip = True Then Exit Function
            Select Case MyCase
                Case 7 '----------------------EC-7
                    FOOT_Fgs = 1 - B / L
                    MyXML.Add_OneParameterMergeTwoParameterFraction("F", "cs", "1", "", "+", "B", "", "L", "c", CStr(Math.Round(FOOT_Fgs, 3)), " De Beer 1970")
                Case 1 'MEYERHOF
                    If FR < 10.0# Then
                        FOOT_Fgs = 1.0#
                        MyXML.Add_SimpleEqual("F", "gs", "1", " Meyerhof 1953 for friction smaller than 10 deg")
                    Else
                        FAI = 45.0# + FR / 2.0#
                        FAI = FAI * (Math.PI / 180.0#)
                        FOOT_Fgs = 1.0# + 0.1 * (B / L) * Math.Pow(Math.Tan(FAI), 2)
                        MyXML.Add_OneParameterMergeTwoParameterFraction("F", "gs", "1", "", "+", " 0.1 B tan(45/2 +" & GREEK_PHI & ")^2", "", "L", "", CStr(Math.Round(FOOT_Fgs, 3)), " Meyerhof 1963 for friction 10 deg+")
                    End If
                Case 0, 2 '----------------------(Vesic) 2002 IF & HANSEN. 2/4/2018
                    FOOT_Fgs = Math.Max(1 - 0.4 * B / L, 0.6)
                    MyXML.Add_OneParameterMergeTwoParameterFraction("F", "qs", "1", "", "-", "0.3 B", "", "L", "", CStr(Math.Round(FOOT_Fgs, 3)), " not smaller than 0.6 (Hansen 1960, Vesic 1973)")
                Case 3 'VESIC
                    FOOT_Fgs = 1 - 0.3 * B / L
                    MyXML.Add_OneParameterMergeTwoParameterFraction("F", "cs", "1", "", "-", "0.3 B", "", "L", "c", CStr(Math.Round(FOOT_Fgs, 3)), " EC7")
                Case Else
                    MyXML.Add_SimpleEqual("F", "gs", "1", " ")
            End Select
        End Function
    End Class
End Module
End Namespace
