' Computes a steel beam's design bending capacity about each axis after reduction for axial force,
' and a factor for the loss of moment strength under high shear, writing each intermediate step to
' the MyXML_Result report as it goes. The two axis functions share one pattern: they form the
' axial capacity Npl from area, yield stress and GammaM0, and take the ratio n of the applied
' axial force to it. They then pick a reduction formula by section class and by S.Type. Class 3
' sections, and channels on the compact path, use an elastic modulus times MyFyM, while class 4
' gives zero. Rounding is applied only to reported figures; returned values stay unrounded.
Option Strict Off
Option Explicit On
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_SteelCodes
Imports DEEPEX2014.modProjectInfo
Imports System.Math
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.Mod_Math

Namespace DEEPEX2014

    Partial Module MOD_SteelBeamCalculator

        Partial Public Class SteelBeamCalculator


#Region "ECP180"

            ''' <summary>
            ''' Returns the weak-axis capacity Mndy from the unreduced capacity Mdy and the axial
            ''' force Naxial. All ByRef arguments are only read here, never reassigned. On the class
            ''' 1–2 path, any S.Type not matched by the Select Case leaves the result at its default
            ''' of zero.
            ''' </summary>
            Private Function IS800_Moment_Mndy_weakAxis(ByRef S As SteelBeam, ByRef MyFy As Double,
                                               ByRef MyFyM As Double, ByRef C As Steel_Code, ByRef MyI As ProjectInformation,
                                               ByRef MySectionClass As Integer, ByRef GammaM0 As Double,
                                               ByRef MyCalc As MyXML_Result, ByRef Mdy As Double, ByRef Naxial As Double) As Double
                Dim Mydycapacity As Double
                Dim CONV As Double
                Dim Npl As Double
                Dim n As Double
                Dim SectionReduction As Double

                MyCalc.Add_SimpleText("For weak axis determine Mndy")

                ' Elastic moment results are scaled by both unit factors, while Npl below uses
                ' only ConvFY.
                CONV = (MyI.ConvFY * MyI.ConvDX)
                ' Plastic axial capacity. If it comes out zero, the Double division for n gives
                ' infinity or NaN rather than raising an error.
                Npl = S.A * MyFy * MyI.ConvFY / GammaM0

                MyCalc.Add_FractionTwoByOne("N", "d", "A", "", "", "f", "y", "", GREEK_GAMMA, "m0", "",
                                Round(Npl, MyI.RoundF), MyI.UnitF)

                'Reduction moment
                If MySectionClass <= 2 Then 'Compact or plastic section
                    MyCalc.Add_SimpleText("For plastic and compact sections, Mdny:")
                    ' The absolute value makes tension and compression reduce the moment alike;
                    ' for example, Naxial = -300 with Npl = 1000 gives n = 0.3.
                    n = Abs(Naxial / Npl)
                    MyCalc.Add_FractionSimple("n", "", "", "N", "axial", "", "", "N", "d", "", "", Round(n, 3), " ")
                    Select Case S.Type 'Selects the section type to connnect
                        Case 5, 6 'Plate girder
                            MyCalc.Add_SimpleText("Plate section 9.3.1.2-a")
                            ' No cap against Mdy is applied here; for n between 0 and 1 the factor
                            ' 1 - n² stays at or below 1, so n = 0.5 gives 0.75 Mdy.
                            Mydycapacity = Mdy * (1 - n ^ 2)
                            MyCalc.Add_ThreeParameterMerge("M", "ndy", "M", "dy", "", "", "(", "1", "", "", "-", "n", "", "2", ")", Round(Mydycapacity, MyI.RoundM), MyI.UnitM)

                        Case 0 'Standard I and H
                            If S.IsWelded Then 'Welded sections
                                MyCalc.Add_SimpleText("Welded I or H follow section 9.3.1.2-b")
                                ' Alpha is the fraction of area outside the two flanges; for
                                ' example, A = 100 and bf·tf = 30 give (100 - 60)/100 = 0.4.
                                SectionReduction = (S.A - 2 * S.bf * S.tf) / S.A
                                MyCalc.Add_FractionTwoByOne(GREEK_ALPHA, "", "A -", "", "", "b t", "f", "", "A", "", "", Round(SectionReduction, 3), "")
                                ' Capping alpha at 0.5 keeps the denominator 1 - alpha in the
                                ' formula below at 0.5 or more.
                                SectionReduction = Min(SectionReduction, 0.5)
                                MyCalc.Add_TwoParameterMinComma(GREEK_ALPHA, "", GREEK_ALPHA, "", "0.5", "", Round(SectionReduction, 3), "")
                                ' Raising n to at least alpha makes n - alpha non-negative, so any
                                ' axial ratio up to alpha leaves the full Mdy: with alpha = 0.4, n
                                ' = 0.3 becomes 0.4 and the squared term is zero.
                                n = Max(n, SectionReduction)
                                MyCalc.Add_TwoParameterMaxComma("n", "", "n", "", GREEK_ALPHA, "", Round(n, 3), "")
                                ' Worked case: alpha = 0.4 and n = 0.7 give (0.3/0.6)² = 0.25, so
                                ' Mndy = 0.75 Mdy.
                                Mydycapacity = Mdy * (1 - ((n - SectionReduction) / (1 - SectionReduction)) ^ 2)
                                MyCalc.Add_OneParameterMergeOneParamMergeTwoParameterFraction("M", "ndy", "M", "dy", "1", "", "-", "", "n - " & GREEK_ALPHA, "", "1 - " & GREEK_ALPHA, "", "2", Round(Mydycapacity, MyI.RoundM), MyI.UnitM)
                                Mydycapacity = Min(Mydycapacity, Mdy)
                                MyCalc.Add_TwoParameterMinComma("M", "ndy", "M", "ndy", "M", "dy", Round(Mydycapacity, MyI.RoundM), MyI.UnitM)
                            Else 'Rolled sections
                                MyCalc.Add_SimpleText("Rolled I or H follow section 9.3.1.2-c")
                                ' At or below the 0.2 threshold, the full capacity applies with no
                                ' reduction.
                                If n <= 0.2 Then
                                    Mydycapacity = Mdy
                                    MyCalc.Add_SimpleEqual("M", "ndy", "Mdy = " & Round(Mydycapacity, MyI.RoundM), MyI.UnitM & " for n=0.2 or smaller")
                                Else
                                    ' The product (1-n)(n+0.6) peaks at n = 0.2, so above the
                                    ' threshold the result stays below Mdy without a cap. The two
                                    ' branches nearly meet at the threshold: n = 0.2 gives
                                    ' 1.56·0.8·0.8 = 0.998 Mdy, and n = 0.5 gives 1.56·0.5·1.1 =
                                    ' 0.858 Mdy.
                                    Mydycapacity = 1.56 * Mdy * (1 - n) * (n + 0.6)
                                    MyCalc.Add_ThreeParameterMerge("M", "ndy", "1.56 M", "dy", "", "", "", "(1-n)", "", "", "", "(n+0.6)", "", "", "", Round(Mydycapacity, MyI.RoundM), MyI.UnitM & " for n greater than 0.2")
                                End If
                            End If


                        Case 2 'Box sections (Also welded) 9.3.1.2-d
                            MyCalc.Add_SimpleText("Box sections follow section 9.3.1.2-d")
                            ' The weak-axis box alpha uses the depth S.D with tf, whereas the
                            ' strong-axis box case uses S.bf.
                            SectionReduction = (S.A - 2 * S.D * S.tf) / S.A
                            MyCalc.Add_FractionTwoByOne(GREEK_ALPHA, "f", "A -", "", "", "H t", "f", "", "A", "", "", Round(SectionReduction, 3), "")
                            SectionReduction = Min(SectionReduction, 0.5)
                            MyCalc.Add_TwoParameterMinComma(GREEK_ALPHA, "f", GREEK_ALPHA, "", "0.5", "", Round(SectionReduction, 3), "")
                            ' Example: alpha = 0.5 and n = 0.2 give 0.8/0.75 = 1.067 Mdy, which
                            ' the Min two lines down brings back to Mdy.
                            Mydycapacity = Mdy * (1 - n) / (1 - 0.5 * SectionReduction)
                            MyCalc.Add_OneParameterMergeTwoParameterFraction("M", "ndy", "M", "dy", "", "1-n", "", "1-0.5 " & GREEK_ALPHA, "f", Round(Mydycapacity, MyI.RoundM), MyI.UnitM)
                            Mydycapacity = Min(Mydycapacity, Mdy)
                            MyCalc.Add_TwoParameterMinComma("M", "ndy", "M", "ndy", "M", "dy", Round(Mydycapacity, MyI.RoundM), MyI.UnitM)

                        Case 1
                            MyCalc.Add_SimpleText("Pipe sections follow section 9.3.1.2-e")
                            ' Example: n = 0.5 gives 0.5^1.7 ≈ 0.308, so 1.04·0.692 ≈ 0.72 Mdy.
                            ' For small n the 1.04 factor lifts the result above Mdy, which the
                            ' following Min clips.
                            Mydycapacity = 1.04 * Mdy * (1 - n ^ 1.7)
                            MyCalc.Add_ThreeParameterMerge("M", "ndy", "M", "dy", "", "", "(", "1", "", "", "-", "n", "", "1.7", ")", Round(Mydycapacity, MyI.RoundM), MyI.UnitM)
                            Mydycapacity = Min(Mydycapacity, Mdy)
                            MyCalc.Add_TwoParameterMinComma("M", "ndy", "M", "ndy", "M", "dy", Round(Mydycapacity, MyI.RoundM), MyI.UnitM)

                        Case 3 'Channel sections

                            MyCalc.Add_SimpleText("Channels treated as class 3")
                            ' Channels skip the axial reduction and use the elastic modulus Syy
                            ' with MyFyM, so n does not affect this result.
                            Mydycapacity = S.Syy * MyFyM * CONV / GammaM0
                            MyCalc.Add_FractionTwoByOneExtended("M", "ndy", "W", "el.y", "", "F", "y", "", GREEK_GAMMA, "M0", "", Round(Mydycapacity, MyI.RoundM), MyI.UnitM & " ", Round(S.Syy, MyI.RoundSX), 1.0, 1.0, Round(MyFy, MyI.RoundF), 1.0, Round(GammaM0, 3))


                    End Select
                Else 'Class 3 or 4 section
                    ' Class 3 uses the same elastic capacity whatever S.Type is, and n is never
                    ' computed on this path.
                    If MySectionClass = 3 Then 'Class 3
                        Mydycapacity = S.Syy * MyFyM * CONV / GammaM0
                        MyCalc.Add_FractionTwoByOneExtended("M", "ndy", "W", "el.y", "", "F", "ym", "", GREEK_GAMMA, "M0", "", Round(Mydycapacity, MyI.RoundM), MyI.UnitM & " ", Round(S.Syy, MyI.RoundSX), 1.0, 1.0, Round(MyFy, MyI.RoundF), 1.0, Round(GammaM0, 3))
                    Else 'Class 4
                        ' Class 4 capacity is reported and returned as zero.
                        Mydycapacity = 0
                        MyCalc.Add_SimpleEqual("M", "ndy", Round(Mydycapacity, MyI.RoundM), MyI.UnitM & " Class 4.")
                    End If
                End If


                ' Returned unrounded; only the report entries use Round.
                Return Mydycapacity

            End Function

            ''' <summary>
            ''' Strong-axis counterpart of the weak-axis function. It takes Mdz and uses Sxx for
            ''' elastic capacity, with the same class and S.Type branching; unmatched types on the
            ''' compact path again return zero.
            ''' </summary>
            Private Function IS800_Moment_Mndz_StrongAxis(ByRef S As SteelBeam, ByRef MyFy As Double,
                                               ByRef MyFyM As Double, ByRef C As Steel_Code, ByRef MyI As ProjectInformation,
                                               ByRef MySectionClass As Integer, ByRef GammaM0 As Double,
                                               ByRef MyCalc As MyXML_Result, ByRef Mdz As Double, ByRef Naxial As Double) As Double

                Dim Mydzcapacity As Double
                Dim CONV As Double
                Dim Npl As Double
                Dim n As Double
                Dim SectionReduction As Double


                MyCalc.Add_SimpleText("For strong axis determine Mndz")

                CONV = (MyI.ConvFY * MyI.ConvDX)
                Npl = S.A * MyFy * MyI.ConvFY / GammaM0

                MyCalc.Add_FractionTwoByOne("N", "d", "A", "", "", "f", "y", "", GREEK_GAMMA, "m0", "",
                                Round(Npl, MyI.RoundF), MyI.UnitF)

                'Reduction moment
                If MySectionClass <= 2 Then 'Compact or plastic section
                    MyCalc.Add_SimpleText("For plastic and compact sections, Mdnz:")
                    n = Abs(Naxial / Npl) 'Take the absolute value for the moment reduction
                    'add n parameater
                    MyCalc.Add_FractionSimple("n", "", "", "N", "axial", "", "", "N", "d", "", "", Round(n, 3), " ")

                    Select Case S.Type 'Selects the section type to connnect

                        Case 5, 6 'Plate girder
                            MyCalc.Add_SimpleText("Plate section 9.3.1.2-a")
                            ' Same formula as the weak-axis plate case; n = 0.3 gives 0.91 Mdz.
                            Mydzcapacity = Mdz * (1 - n ^ 2)
                            MyCalc.Add_ThreeParameterMerge("M", "ndz", "M", "dz", "", "", "(", "1", "", "", "-", "n", "", "2", ")", Round(Mydzcapacity, MyI.RoundM), MyI.UnitM)
                        Case 0 'Standard I and H
                            If S.IsWelded Then 'Welded sections
                                MyCalc.Add_SimpleText("Welded I or H follow section 9.3.1.2-b")
                                ' As in the weak-axis welded case, alpha is capped at 0.5
                                ' here.
                                SectionReduction = (S.A - 2 * S.bf * S.tf) / S.A 'Web rect / A
                                MyCalc.Add_FractionTwoByOne(GREEK_ALPHA, "", "A -", "", "", "b t", "f", "", "A", "", "", Round(SectionReduction, 3), "")
                                'alpha calculation
                                SectionReduction = Min(SectionReduction, 0.5)
                                MyCalc.Add_TwoParameterMinComma(GREEK_ALPHA, "", GREEK_ALPHA, "", "0.5", "", Round(SectionReduction, 3), "")
                                ' Unlike the weak-axis welded case, n is not raised to alpha and
                                ' the reduction is linear: alpha = 0.4 and n = 0.3 give 0.7/0.8 =
                                ' 0.875 Mdz.
                                Mydzcapacity = Mdz * (1 - n) / (1 - 0.5 * SectionReduction)
                                MyCalc.Add_FractionTwoByOne("M", "ndz", "M", "dz", "", "(1-n)", "", "", "1 - " & GREEK_ALPHA, "", "", Round(Mydzcapacity, MyI.RoundM), MyI.UnitM)
                                Mydzcapacity = Min(Mydzcapacity, Mdz)
                                MyCalc.Add_TwoParameterMinComma("M", "ndz", "M", "ndz", "M", "dz", Round(Mydzcapacity, MyI.RoundM), MyI.UnitM)

                            Else 'Rolled sections
                                MyCalc.Add_SimpleText("Rolled I or H follow section 9.3.1.2-c")
                                ' For n below about 0.1 the factor 1.11 pushes the result above
                                ' Mdz (n = 0.05 gives 1.054 Mdz), which the Min on the next line
                                ' clips; n = 0.3 gives 0.777 Mdz.
                                Mydzcapacity = 1.11 * Mdz * (1 - n)
                                MyCalc.Add_TwoParameterMultiply("M", "ndz", "1.11 M", "dz", "(1-n)", "", Round(Mydzcapacity, MyI.RoundM), MyI.UnitM)
                                Mydzcapacity = Min(Mydzcapacity, Mdz)
                                MyCalc.Add_TwoParameterMinComma("M", "ndz", "M", "ndz", "M", "dz", Round(Mydzcapacity, MyI.RoundM), MyI.UnitM)
                            End If

                        Case 2 'Box sections (Also welded) 9.3.1.2-d
                            MyCalc.Add_SimpleText("Box sections follow section 9.3.1.2-d")
                            ' The strong-axis box alpha uses the flange width bf; for example, A =
                            ' 100 and bf·tf = 20 give 0.6, which the next step caps to 0.5.
                            SectionReduction = (S.A - 2 * S.bf * S.tf) / S.A 'Web rect / A
                            MyCalc.Add_FractionTwoByOne(GREEK_ALPHA, "f", "A -", "", "", "b t", "f", "", "A", "", "", Round(SectionReduction, 3), "")
                            SectionReduction = Min(SectionReduction, 0.5)
                            MyCalc.Add_TwoParameterMinComma(GREEK_ALPHA, "f", GREEK_ALPHA, "", "0.5", "", Round(SectionReduction, 3), "")
                            Mydzcapacity = Mdz * (1 - n) / (1 - 0.5 * SectionReduction)
                            MyCalc.Add_OneParameterMergeTwoParameterFraction("M", "ndz", "M", "dz", "", "1-n", "", "1-0.5 " & GREEK_ALPHA, "f", Round(Mydzcapacity, MyI.RoundM), MyI.UnitM)
                            Mydzcapacity = Min(Mydzcapacity, Mdz)
                            MyCalc.Add_TwoParameterMinComma("M", "ndz", "M", "ndz", "M", "dz", Round(Mydzcapacity, MyI.RoundM), MyI.UnitM)

                        Case 1
                            MyCalc.Add_SimpleText("Pipe sections follow section 9.3.1.2-e")
                            Mydzcapacity = 1.04 * Mdz * (1 - n ^ 1.7)
                            MyCalc.Add_ThreeParameterMerge("M", "ndz", "M", "dz", "", "", "(", "1", "", "", "-", "n", "", "1.7", ")", Round(Mydzcapacity, MyI.RoundM), MyI.UnitM)
                            Mydzcapacity = Min(Mydzcapacity, Mdz)
                            MyCalc.Add_TwoParameterMinComma("M", "ndz", "M", "ndz", "M", "dz", Round(Mydzcapacity, MyI.RoundM), MyI.UnitM)

                        Case 3 'Channel sections
                            MyCalc.Add_SimpleText("Channels treated as class 3")
                            ' The strong axis uses the elastic modulus Sxx, where the weak axis
                            ' uses Syy.
                            Mydzcapacity = S.Sxx * MyFyM * CONV / GammaM0
                            MyCalc.Add_FractionTwoByOneExtended("M", "ndz", "W", "el.z", "", "F", "y", "", GREEK_GAMMA, "M0", "", Round(Mydzcapacity, MyI.RoundM), MyI.UnitM & " ", Round(S.Sxx, MyI.RoundSX), 1.0, 1.0, Round(MyFy, MyI.RoundF), 1.0, Round(GammaM0, 3))
                    End Select
                Else 'Class 3 or 4 section
                    If MySectionClass = 3 Then 'Class 3
                        Mydzcapacity = S.Sxx * MyFyM * CONV / GammaM0
                        MyCalc.Add_FractionTwoByOneExtended("M", "ndz", "W", "el.z", "", "F", "ym", "", GREEK_GAMMA, "M0", "", Round(Mydzcapacity, MyI.RoundM), MyI.UnitM & " ", Round(S.Sxx, MyI.RoundSX), 1.0, 1.0, Round(MyFy, MyI.RoundF), 1.0, Round(GammaM0, 3))
                    Else 'Class 4
                        Mydzcapacity = 0
                        MyCalc.Add_SimpleEqual("M", "ndz", Round(Mydzcapacity, MyI.RoundM), MyI.UnitM & " Class 4.")
                    End If

                End If

                Return Mydzcapacity
            End Function

            ''' <summary>
            ''' Returns the shear reduction factor for moment strength from the design shear Ved and
            ''' the plastic shear resistance VplRD. subsc only labels the report entries for the
            ''' axis in question.
            ''' </summary>
            Private Function IS800_ReductionInMomentCap_DueToShear(ByRef Ved As Double, ByRef VplRD As Double,
                                     ByRef MyCalc As MyXML_Result, ByRef subsc As String) As Double

                Dim ro As Double = 0

                MyCalc.Add_SimpleText("Examine if strength needs to be reduced due to shear forces:")

                ' Below 0.6 VplRD there is no reduction. At or above it the factor is (2 Ved/VplRD
                ' - 1)²: Ved = 0.8 VplRD gives 0.36 and Ved = VplRD gives 1, while at the
                ' threshold the factor starts at 0.04, not zero. Ved is not made absolute, so a
                ' negative value always takes this first branch.
                If Ved < 0.6 * VplRD Then

                    ro = 0

                    'CALCULATION 1
                    MyCalc.Add_TwoParameterMultiply("Shear force V", "ed." & subsc, " smaller than 0.6", "", "V", "pl." & subsc & ".RD", 0, "")
                Else

                    'CALCULATION 1
                    ro = (2 * Ved / VplRD - 1) ^ 2


                    ' The factor is rounded to three places only in the report entry; the returned
                    ' value keeps full precision.
                    MyCalc.Add_ParenthesesTwoParameterFractionMergeParameterParPower("Reduction in steel strength due to shear RED",
                                            "v." & subsc, "2 V", "ed." & subsc, "", "V", "pl." & subsc & "RD", "", "-", "1", "", "2", Round(ro, 3), " Section 9.2.2")
                End If

                Return ro
            End Function

#End Region


        End Class

    End Module

End Namespace
