' Computes Eurocode 3 stability quantities for a steel beam and records each step as a formatted
' equation line in the MyXML_Result passed in as MyCalc. One routine derives the reference
' lateral-torsional slenderness λ0 from the elastic critical moment, the section modulus for the
' section class and a uniform-moment C1 factor. Another returns the torsional critical force from
' the polar radius of gyration, the St Venant and warping stiffness and the unbraced length. The
' third sets the Annex B Method 2 interaction factors kyy, kzz, kyz and kzy for the section class
' and writes them back through its ByRef arguments. Each result is computed first and then logged
' with a rounded value and its table reference, so every display step follows its calculation.
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_XmlResults

Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator

    Partial Public Class SteelBeamCalculator


        ''' <summary>
        ''' Works out λ0 for a uniform-moment case: Nc feeds C1, C1 feeds Mcr, and Mcr together with
        ''' Wy and MyFy gives the slenderness that is returned. The buckling curve and αLT are only
        ''' written to the report here and play no part in the returned value.
        ''' </summary>
        Private Function EC7_LateralTorsional_Lamda0(ByRef S As SteelBeam, ByRef MyFy As Double, ByRef B As Beam_Check, ByRef SectionClass As Integer, _
                                                 ByRef MyI As ProjectInformation, ByRef Ned As Double, ByRef MyCalc As MyXML_Result) As Double

            Dim IM As New MyXML_Result
            ' Euler load about the y axis, using the effective length Lx·Kx. Here it is used only
            ' in the Ned/Nc ratio inside C1.
            Dim Nc As Double = Euler_Buckling_Load(S.E, S.Ixx, B.Lx * B.Kx, MyI, MyCalc, "criY", "y", "yy", "N")

            Dim Wy As Double

            ' Plastic modulus Zxx for class 1 or 2 and elastic modulus Sxx for class 3. Whichever
            ' is chosen sets the Wy that divides into the slenderness at the end.
            If SectionClass <= 2 Then 'Class 1 or 2 cross-section
                '----------------------------------------------------------------
                'section modulus of Class 1 or 2 cross section
                '----------------------------------------------------------------
                Wy = S.Zxx
                MyCalc.Add_ThreeParameterMerge("Class 1 or 2, W", "y", "W", "pl.y", "", "", "", "", "", "", "", "", "", "", "", Math.Round(Wy, MyI.RoundSX), MyI.UnitSxx)

            ElseIf SectionClass = 3 Then
                '----------------------------------------------------------------
                'section modulus of Class 3 cross section
                '----------------------------------------------------------------
                Wy = S.Sxx
                MyCalc.Add_ThreeParameterMerge("Class 3, W", "y", "W", "el.y", "", "", "", "", "", "", "", "", "", "", "", Math.Round(Wy, MyI.RoundSX), MyI.UnitSxx)

            End If

            Dim BuckCurve As Integer = EC7_ReturnLateralTorsionalBucklingCurve(S, MyCalc)
            Dim AlphaLT As Double = EC7_LateralTorsional_ImperfectionFactor_AlphaLT(BuckCurve)
            MyCalc.Add_SimpleEqual("Based on lateral torsional buckling curve for " & GREEK_Lamda & "0 , imperfection factor " & GREEK_ALPHA, "LT", Math.Round(AlphaLT, 3), " Table 6.3")

            ' Lamda0 of Table A.1 is the slenderness under uniform moment, psi = 1 in Table A.2.
            Dim Ber As Double = 1
            ' With ψ fixed at 1 this reduces to 1.0 + 0.2412·Ned/Nc. For Ned/Nc = 0.5, C1 = 1.0 +
            ' 0.1206 = 1.1206. With no axial force it is exactly 1.
            Dim C1 As Double = 0.79 + 0.21 * Ber + 0.36 * (Ber - 0.33) * Ned / Nc
            MyCalc.Add_OneParameterMergeTwoParameterFraction("C", "m0", "0.79 + 0.21" & GREEK_PSI, "", "+", "0.36(" & GREEK_PSI & " - 0.33) N", "ed", "N", "cri", Math.Round(C1, 3), " Table A.2")

            ' The elastic critical moment grows with C1, so a larger axial ratio here gives a
            ' larger Mcr and a lower slenderness.
            Dim Mcr As Double = EC7_Mcr_ElasticCritMoment_LateralTorsionalBuckling(S, MyFy, MyI, B, C1, MyCalc)
            Dim MyLamda0 As Double = EC7_LateralTorsional_Buck_LamdaLT(Wy, MyFy, Mcr, MyI)

            Return MyLamda0

        End Function

        Private Function EC7_TorsiolalBuckling_NcrT(ByRef S As SteelBeam, ByRef B As Beam_Check, ByRef G As Double, ByRef MyI As ProjectInformation, ByRef MyCalc As MyXML_Result) As Double

            ' Squared polar radius of gyration about the shear centre, built from the radii about
            ' both axes. It divides the whole stiffness sum, so it must be nonzero.
            Dim i02 As Double = (S.rX ^ 2 + S.rY ^ 2)
            MyCalc.Add_ThreeParameterMergePower("i", "0", "2", "r", "2", "2", "+", "", "r", "z", "2", "", "", "", "", "", Math.Round(i02, MyI.RoundDX), "")

            ' Only the unbraced length Lb is converted by ConvLD before it is squared in the
            ' warping term. ConvFY then scales the bracketed sum of St Venant stiffness G·J and
            ' warping stiffness π²·E·Cw/L² before the division by i0².
            Dim NcrT As Double = 1 / i02 * MyI.ConvFY * (G * S.J + Math.PI ^ 2 * S.E * S.Cw / (MyI.ConvLD * B.Lb) ^ 2)
            MyCalc.Add_SimpleEqual("N", "crT", "1/i0^2 (G J + " & GREEK_PI & "^2 E Cw / Lb^2)= " & Math.Round(NcrT, MyI.RoundF), MyI.UnitF)

            Return NcrT

        End Function

        '---------------------------------------------------------------------------------------------------------------------------------
        ' PERFORM EUROCODE 3 combined bending and compression interaction factors - Method 2
        '---------------------------------------------------------------------------------------------------------------------------------
        Private Function EC7_Interaction_Factor_Kii_Method2_NoTorsion(ByRef S As SteelBeam, ByRef B As Beam_Check, ByRef SectionClass As Integer, ByRef MyFy As Double, ByRef MyI As ProjectInformation, ByRef Ned As Double, ByRef NrK As Double, ByRef Xy As Double, ByRef Xz As Double, ByRef GammaM1 As Double, _
                                                                      ByRef LamdaY As Double, ByRef LamdaZ As Double, ByRef kyy As Double, ByRef kzz As Double, ByRef kzy As Double, ByRef kyz As Double, ByRef MyCalc As MyXML_Result) As Double
            'use Annex B, 2 - no torsion

            Dim i02 As Double
            ' CmX is applied to the y-axis factors and CmY to the z-axis factors. Results go back
            ' through the ByRef kyy, kzz, kyz and kzy. Section classes outside 1 to 4 match no
            ' case, so those arguments keep whatever values the caller passed in.
            Dim Cmy As Double = B.CmX
            Dim Cmz As Double = B.CmY
            ' The fraction arrays are parallel: each index holds one text fragment with its
            ' prefix, subscript and superscript. ReDim without Preserve allocates and clears them
            ' before every equation that is built.
            Dim NumPre(), NumTxt(), NumSub(), NumSup() As String
            Dim DenPre(), DenTxt(), DenSub(), DenSup() As String
            Dim Eq(0) As String

            Select Case SectionClass
                Case 3, 4
                    '-----------------------------------------------------------------
                    'CHECK FOR SECTION CLASS 3 or 4
                    '-----------------------------------------------------------------
                    MyCalc.Add_SimpleText("Class 3 or 4 interaction factors considered:")
                    ' The amplification is capped at 0.6. For example, with Cmy = 0.9, λy = 0.5
                    ' and Ned/(χy·NrK/γM1) = 0.4, min(0.3, 0.6) = 0.3, so kyy = 0.9 × 1.12 =
                    ' 1.008.
                    kyy = Cmy * (1 + Math.Min(0.6 * LamdaY, 0.6) * Ned / (Xy * NrK / GammaM1))
                    ReDim NumTxt(3), NumSub(3), NumSup(3), NumPre(3), DenTxt(2), DenSub(2), DenSup(2), DenPre(2)
                    NumTxt(0) = "C"
                    NumSub(0) = "my"
                    NumTxt(1) = "(1+ min(0.6 "
                    NumTxt(2) = GREEK_Lamda
                    NumSub(2) = "y"
                    NumTxt(3) = "0.6) N"
                    NumSub(3) = "ed"
                    DenTxt(0) = "X"
                    DenSub(0) = "y"
                    DenTxt(1) = "N"
                    DenSub(1) = "rK"
                    DenTxt(2) = "/ " & GREEK_GAMMA
                    DenSub(2) = "M1"
                    Eq(0) = MyCalc.Return_FractionGeneric(" ", "", NumPre, NumTxt, NumSub, NumSup, DenPre, DenTxt, DenSub, DenSup)
                    MyCalc.Add_GenericEquations("K", "yy", Eq, Math.Round(kyy, 3), " Table B.1")

                    kzz = Cmz * (1 + Math.Min(0.6 * LamdaZ, 0.6) * Ned / (Xz * NrK / GammaM1))
                    ' The kzz expression has the same shape as kyy, so only the subscripts are
                    ' swapped. The text fragments from the kyy equation are reused as they stand.
                    NumSub(0) = "mz"
                    NumSub(2) = "z"
                    DenSub(0) = "z"
                    Eq(0) = MyCalc.Return_FractionGeneric(" ", "", NumPre, NumTxt, NumSub, NumSup, DenPre, DenTxt, DenSub, DenSup)
                    MyCalc.Add_GenericEquations("K", "zz", Eq, Math.Round(kzz, 3), " Table B.1")
                    ' For class 3 or 4, kyz equals kzz and kzy is 0.8·kyy, which ties both cross
                    ' factors to the direct factors just computed.
                    kyz = kzz

                    MyCalc.Add_TwoParameterMultiply("K", "yz", "K", "zz", "", "", Math.Round(kzz, 3), " Table B.1")
                    kzy = 0.8 * kyy
                    MyCalc.Add_TwoParameterMultiply("K", "zy", "0.8", "", "K", "yy", Math.Round(kzy, 3), " Table B.1")

                Case 1, 2
                    '-----------------------------------------------------------------
                    'CHECK FOR SECTION CLASS 1 or 2
                    '-----------------------------------------------------------------
                    MyCalc.Add_SimpleText("Class 1 or 2 interaction factors considered:")
                    ' Class 1 or 2 uses λy − 0.2, capped at 0.8. For example, with λy = 1.2 the
                    ' term is min(1.0, 0.8) = 0.8; with Cmy = 0.9 and an axial ratio of 0.4, kyy =
                    ' 0.9 × 1.32 = 1.188.
                    kyy = Cmy * (1 + Math.Min(LamdaY - 0.2, 0.8) * Ned / (Xy * NrK / GammaM1))
                    ReDim NumTxt(3), NumSub(3), NumSup(3), NumPre(3), DenTxt(2), DenSub(2), DenSup(2), DenPre(2)
                    NumTxt(0) = "C"
                    NumSub(0) = "my"
                    NumTxt(1) = "(1+ min(" & GREEK_Lamda
                    NumSub(1) = "y"
                    NumTxt(2) = "- 0.2, 0.8)"
                    NumSub(2) = ""
                    NumTxt(3) = "N"
                    NumSub(3) = "ed"
                    DenTxt(0) = "X"
                    DenSub(0) = "y"
                    DenTxt(1) = "N"
                    DenSub(1) = "rK"
                    DenTxt(2) = "/ " & GREEK_GAMMA
                    DenSub(2) = "M1"
                    Eq(0) = MyCalc.Return_FractionGeneric(" ", "", NumPre, NumTxt, NumSub, NumSup, DenPre, DenTxt, DenSub, DenSup)
                    MyCalc.Add_GenericEquations("K", "yy", Eq, Math.Round(kyy, 3), " Table B.1")

                    ' Section types 1 and 2 take the same z-axis form as kyy. Every other type
                    ' takes the steeper 2λz − 0.6 form, capped at 1.4.
                    If S.Type = 2 Or S.Type = 1 Then 'hot rolled
                        kzz = Cmz * (1 + Math.Min(LamdaZ - 0.2, 0.8) * Ned / (Xz * NrK / GammaM1))
                        ReDim NumTxt(3), NumSub(3), NumSup(3), NumPre(3), DenTxt(2), DenSub(2), DenSup(2), DenPre(2)
                        NumTxt(0) = "C"
                        NumSub(0) = "mz"
                        NumTxt(1) = "(1+ min(" & GREEK_Lamda
                        NumSub(1) = "z"
                        NumTxt(2) = "- 0.2, 0.8)"
                        NumSub(2) = ""
                        NumTxt(3) = "N"
                        NumSub(3) = "ed"
                        DenTxt(0) = "X"
                        DenSub(0) = "z"
                        DenTxt(1) = "N"
                        DenSub(1) = "rK"
                        DenTxt(2) = "/ " & GREEK_GAMMA
                        DenSub(2) = "M1"
                        Eq(0) = MyCalc.Return_FractionGeneric(" ", "", NumPre, NumTxt, NumSub, NumSup, DenPre, DenTxt, DenSub, DenSup)
                        MyCalc.Add_GenericEquations("K", "zz", Eq, Math.Round(kzz, 3), " Table B.1")
                    Else 'built-up
                        ' For example, with λz = 0.5 the term is 2 × 0.5 − 0.6 = 0.4. The cap of
                        ' 1.4 is first reached at λz = 1.0.
                        kzz = Cmz * (1 + Math.Min(2 * LamdaZ - 0.6, 1.4) * Ned / (Xz * NrK / GammaM1))
                        ReDim NumTxt(3), NumSub(3), NumSup(3), NumPre(3), DenTxt(2), DenSub(2), DenSup(2), DenPre(2)
                        NumTxt(0) = "C"
                        NumSub(0) = "mz"
                        NumTxt(1) = "(1+ min(2 " & GREEK_Lamda
                        NumSub(1) = "z"
                        NumTxt(2) = "- 0.6, 1.4)"
                        NumSub(2) = ""
                        NumTxt(3) = "N"
                        NumSub(3) = "ed"
                        DenTxt(0) = "X"
                        DenSub(0) = "z"
                        DenTxt(1) = "N"
                        DenSub(1) = "rK"
                        DenTxt(2) = "/ " & GREEK_GAMMA
                        DenSub(2) = "M1"
                        Eq(0) = MyCalc.Return_FractionGeneric(" ", "", NumPre, NumTxt, NumSub, NumSup, DenPre, DenTxt, DenSub, DenSup)
                        MyCalc.Add_GenericEquations("K", "zz", Eq, Math.Round(kzz, 3), " Table B.1")
                    End If
                    ' Both class 1 or 2 branches share these cross factors, each 0.6 of the
                    ' matching direct factor. For example, kyy = 1.188 gives kzy = 0.713.
                    kyz = 0.6 * kzz
                    MyCalc.Add_TwoParameterMultiply("K", "yz", "0.6", "", "K", "zz", Math.Round(kyz, 3), " Table B.1")
                    kzy = 0.6 * kyy
                    MyCalc.Add_TwoParameterMultiply("K", "zy", "0.6", "", "K", "yy", Math.Round(kzy, 3), " Table B.1")
            End Select

            Return i02

        End Function


    End Class
End Module
End Namespace
