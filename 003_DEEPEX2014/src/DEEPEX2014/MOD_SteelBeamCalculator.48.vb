' Computes a combined axial-plus-bending interaction ratio for a steel member and the major-axis
' moment that would bring that ratio to exactly one, while writing the working into a calculation
' report. One function chooses its formula from three things: the sign of the axial force, the
' section type and the section class. These are read from the caller's SteelBeam, Beam_Check and
' ProjectInformation objects. The capacities Pa, MaX and MaY come from the Beam_Check, so they
' must be filled in before this runs. The ratio is the return value, and the remaining moment goes
' back through the ByRef MX_DES argument.
Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Partial Public Class SteelBeamCalculator



        ''' <summary>
        ''' Returns the governing utilisation ratio, where a value above one means the combined
        ''' demand exceeds capacity. Cf of zero or above takes the compression path, which writes
        ''' its equations to MyCalc. A negative Cf takes the tension path, which writes only a
        ''' heading. Every ratio divides by MyB.Pa, MyB.MaX or MyB.MaY, and these are Double
        ''' divisions, so a zero capacity gives Infinity or NaN in the result rather than an
        ''' exception. All arguments are ByRef, but the only one assigned is MX_DES, at the very
        ''' end.
        ''' </summary>
        Public Function CSA_S16_19_StressCheck(ByRef MyS As SteelBeam,
                                               ByRef MyB As Beam_Check,
                                               ByRef MxED As Double,
                                               ByRef MyED As Double,
                                               ByRef Cf As Double,
                                               ByRef MyL As BeamLoad,
                                               ByRef MyCalc As MyXML_Result,
                                               ByRef IsClassNo As Integer,
                                               ByRef MyI As ProjectInformation,
                                               ByRef MX_DES As Double) As Double

            ' RatMaxStress is the returned ratio and RatMaxStress1 the moments-only ratio.
            ' RatMaxStress2 is the interaction with axial load, and RatMaxStressWeak is the
            ' W-section form weighted toward the weak axis. RatMaxStress3 holds a moment in the
            ' units of MaX, not a ratio, and becomes MX_DES.
            Dim RatMaxStress As Double
            Dim RatMaxStress1 As Double
            Dim RatMaxStress2 As Double
            Dim RatMaxStress3 As Double
            Dim RatMaxStressWeak As Double

            ' One-slot string arrays carrying the symbol pieces handed to Return_FractionGeneric;
            ' Mxy_Num receives the two finished fraction strings for the moments-only report
            ' equation.
            Dim Mxy_Num() As String

            Dim Mxy_Num2() As String
            Dim Mxy_NumM2() As String
            Dim Mxy_Den2() As String
            Dim Mxy_DenM2() As String

            Dim Mxy_Num3() As String
            Dim Mxy_NumM3() As String
            Dim Mxy_Den3() As String
            Dim Mxy_DenM3() As String

            ' Scratch strings for the report calls. The same variables are reused in every block
            ' and assigned in different orders, so when editing a report call, follow each
            ' argument by its position in the call, not by the number in the variable's name.
            Dim m1 As String
            Dim m2 As String
            Dim m3 As String
            Dim m4 As String
            Dim m5 As String
            Dim m6 As String
            Dim m7 As String
            Dim m8 As String
            Dim m9 As String
            Dim m10 As String
            Dim m11 As String
            Dim m12 As String
            Dim m13 As String
            Dim m14 As String
            Dim m15 As String
            Dim m16 As String
            Dim m17 As String
            Dim m18 As String
            Dim m19 As String
            Dim m20 As String
            Dim m21 As String
            Dim m22 As String
            Dim m23 As String
            Dim m24 As String
            Dim m25 As String
            Dim m26 As String
            Dim m27 As String
            Dim m28 As String

            ' Passed as zero to every two- and three-fraction report call.
            Dim mInt As Integer

            ' t1 is the minor-axis slenderness ratio and t2 the beta factor derived from it; both
            ' are set only in the class 1-2 Box/bar branch.
            Dim t1 As Double
            Dim t2 As Double


            '------------------------------------------
            '------------------------------------------
            'Compute stress check 
            '------------------------------------------
            '------------------------------------------
            If (Cf >= 0) Then
                ' COMPRESSION CHECKS
                '------------------------------------------
                '------------------------------------------
                ' if class = 1-2
                ' if class = 3-4

                ' these values are compression plus M
                ' fa/(Fa) +  1.00 fbxx/(Fbxx) +   fbyy/(Fbyy)   
                ' -  used to compute axial 
                '------------------------------------------
                '------------------------------------------

                With MyCalc
                    m1 = "Compute stress check for compression or zero axial"
                    .Add_SimpleText(m1)
                End With


                '-------------------------------------------
                ' I) work on moments only 
                '------------------------------------------


                'compute the moment only differently
                RatMaxStress1 = Math.Abs(MxED / MyB.MaX) + Math.Abs(MyED / MyB.MaY)
                ' Default for MX_DES, taken from RatMaxStress1 (just above) set equal to one:
                ' Mx/MaX + My/MaY = 1 gives Mx = (1 - |My/MaY|)·MaX. The result is clamped at zero
                ' once the minor-axis moment alone uses all capacity. For example, My/MaY = 0.3
                ' leaves 0.7·MaX. Absolute values make the moment signs irrelevant. Branches below
                ' overwrite this when an axial interaction governs.
                RatMaxStress3 = Math.Max(1 - Math.Abs(MyED / MyB.MaY), 0.0) * MyB.MaX

                'ADD CONDITION FOR ALL SECTIONS
                ' capacity
                ' is different for each section
                ReDim Mxy_Num(1)
                ' ReDim(0) gives each array a single empty slot. The M-suffixed arrays are never
                ' filled and go to the formatter with that slot unset. The repeated ReDim block
                ' just below again produces fresh one-slot arrays before any value is written.
                ReDim Mxy_Num2(0)
                ReDim Mxy_Den2(0)
                ReDim Mxy_NumM2(0)
                ReDim Mxy_DenM2(0)

                ReDim Mxy_Num3(0)
                ReDim Mxy_Den3(0)
                ReDim Mxy_NumM3(0)
                ReDim Mxy_DenM3(0)

                ReDim Mxy_Num2(0)
                ReDim Mxy_Den2(0)
                ReDim Mxy_NumM2(0)
                ReDim Mxy_DenM2(0)

                ' Pieces of the first fraction: Num2/Den2 carry the demand symbol M x, and
                ' Num3/Den3 carry the resistance symbol M rx.
                Mxy_Num2(0) = "M"
                Mxy_Den2(0) = "x"

                ReDim Mxy_Num3(0)
                ReDim Mxy_Den3(0)
                ReDim Mxy_NumM3(0)
                ReDim Mxy_DenM3(0)

                Mxy_Num3(0) = "M"
                Mxy_Den3(0) = "rx"


                ' The first term gets no leading sign and the second (below) gets "+", so Mxy_Num
                ' reads as Mx/Mrx + My/Mry in the report.
                Mxy_Num(0) = MyCalc.Return_FractionGeneric("", "", Mxy_DenM2, Mxy_Num2, Mxy_Den2, Mxy_NumM2, Mxy_DenM3, Mxy_Num3, Mxy_Den3, Mxy_NumM3)

                ' Num2/Den2 are not reallocated here, so only slot 0 is overwritten; Num3/Den3 are
                ' reallocated first.
                Mxy_Num2(0) = "M"
                Mxy_Den2(0) = "y"

                ReDim Mxy_Num3(0)
                ReDim Mxy_Den3(0)
                ReDim Mxy_NumM3(0)
                ReDim Mxy_DenM3(0)

                Mxy_Num3(0) = "M"
                Mxy_Den3(0) = "ry"


                Mxy_Num(1) = MyCalc.Return_FractionGeneric("+", "", Mxy_DenM2, Mxy_Num2, Mxy_Den2, Mxy_NumM2, Mxy_DenM3, Mxy_Num3, Mxy_Den3, Mxy_NumM3)

                With MyCalc

                    ' Reports rat1 rounded to three decimals; comparisons below all use the
                    ' unrounded value.
                    m1 = "Combined stress check RAT"
                    m2 = "1"
                    m3 = CStr(Math.Round(RatMaxStress1, 3))
                    m4 = " for moments only"
                    .Add_GenericEquations(m1, m2, Mxy_Num, m3, m4)

                End With



                ' Box/I sections and rectangular bars share one class-dependent treatment. A class
                ' number outside 1-4 matches no Case, so RatMaxStress keeps its default of zero
                ' and MX_DES keeps the moments-only value. The same holds in the W and pipe
                ' branches below.
                If (MyS.Type = enumSectionType.Box_I_Section Or MyS.Type = enumSectionType.linear_Rectangular_Bar) Then


                    '------------------------------------------
                    '------------------------------------------
                    Select Case IsClassNo
                        ' Class 1-2 uses a fixed 0.85 factor on the major-axis term and a
                        ' slenderness-dependent factor beta on the minor-axis term.
                        Case 1, 2

                            'just add together compression plus Mx plus My
                            '13.8.2

                            '------------------------------------------
                            '------------------------------------------
                            With MyCalc
                                m1 = "Class 1-2 section 13.8.2"
                                .Add_SimpleText(m1)
                            End With
                            '------------------------------------------
                            '------------------------------------------

                            t1 = (MyB.Ly * MyB.Ky * MyI.ConvLD) / MyS.rY

                            ' t1, just above, is ky·Ly scaled by MyI.ConvLD and divided by MyS.rY;
                            ' the report shows it as lambda y = ky Ly / ry.
                            With MyCalc
                                m1 = "y"
                                m2 = "k"
                                m3 = "y"
                                m4 = ""
                                m5 = "L"
                                m6 = "y"
                                m7 = ""
                                m8 = "r"
                                m9 = "y"
                                m10 = ""
                                m11 = CStr(Math.Round(t1, 3))
                                m12 = " slenderness ratio"
                                .Add_FractionTwoByOne(GREEK_Lamda, m1, m2, m3, m4, m5, m6, m7,
                                                      m8, m9, m10, m11, m12)

                            End With

                            ' Beta = 0.6 + 0.4·lambda y, capped at 0.85. Any t1 of 0.625 or more
                            ' reaches the cap, so t1 = 0.5 gives 0.8 while t1 = 40 gives 0.85.
                            t2 = Math.Min((0.6 + 0.4 * t1), 0.85)

                            'based on Lb L and K value
                            '13.8.2.1.1
                            RatMaxStress2 =
                                Math.Abs(Cf / MyB.Pa) +
                                0.85 * Math.Abs(MxED / MyB.MaX) +
                                t2 * Math.Abs(MyED / MyB.MaY)

                            'insert value 13.8.2.1.1

                            'define my equation for it
                            'combined 
                            With MyCalc
                                ' Report line for beta, showing the two added terms and the cap.
                                m7 = ""
                                m6 = "0.6 "
                                m10 = ""
                                m9 = "0.4 " + Mod_Math.GREEK_Lamda
                                m8 = "y"
                                m11 = CStr(System.Math.Round(t2, 3))
                                m12 = " not greater than 0.85"
                                .Add_TwoParameterAdd(Mod_Math.GREEK_BETA, m7, m6, m10, m9, m8,
                                                     m11, m12)

                            End With

                            ' Example for the ratio computed above: Cf/Pa = 0.3, Mx/MaX = 0.4,
                            ' My/MaY = 0.2 and beta = 0.85 give 0.3 + 0.34 + 0.17 = 0.81, against
                            ' rat1 = 0.4 + 0.2 = 0.6.
                            With MyCalc

                                ' The strings lay out as: rat with subscript 2 equals C f over C
                                ' r, plus 0.85 M x over M rx, plus beta M y over M ry, followed by
                                ' the rounded value.
                                m1 = "rat"
                                m2 = "2"
                                m3 = ""
                                mInt = 0
                                m5 = "C"
                                m6 = "f"
                                m7 = ""
                                m8 = "C"
                                m9 = "r"
                                m10 = ""
                                m11 = "+"
                                m12 = CStr(0)
                                m13 = "0.85 M"
                                m14 = "x"
                                m15 = ""
                                m16 = "M"
                                m17 = "rx"
                                m18 = ""
                                m19 = "+"
                                m20 = CStr(0)
                                m21 = GREEK_BETA + " M"
                                m22 = "y"
                                m23 = ""
                                m24 = "M"
                                m25 = "ry"
                                m26 = ""
                                m27 = CStr(Math.Round(RatMaxStress2, 3))
                                m28 = " "
                                .Add_ThreeFractionsAddSubtract(m1, m2,
                                                               m3, mInt, m5, m6,
                                                               m7, m8, m9, m10,
                                                               m11, m12, m13, m14,
                                                               m15, m16, m17, m18,
                                                               m19, m20, m21, m22,
                                                               m23, m24, m25, m26,
                                                               m27, m28)

                            End With


                            ' MX_DES switches to the axial interaction only when it exceeds the
                            ' moments-only ratio. Solving rat2 = 1 for Mx gives 0.85·Mx/MaX = 1 -
                            ' beta·|My/MaY| - |Cf/Pa|, hence the division by 0.85. With the
                            ' example values this is (1 - 0.17 - 0.3)/0.85 ≈ 0.624·MaX instead of
                            ' the default 0.8·MaX.
                            If (RatMaxStress2 > RatMaxStress1) Then

                                RatMaxStress3 = Math.Max(1 - t2 * Math.Abs(MyED / MyB.MaY) -
                                                         Math.Abs(Cf / MyB.Pa), 0.0) * MyB.MaX / 0.85

                            End If

                            ' The governing ratio is the larger of the two; 0.81 in the example.
                            RatMaxStress = Math.Max(RatMaxStress1, RatMaxStress2)
                            'summarize rat

                            With MyCalc
                                ' Summary line listing rat, rat1 and rat2 with the maximum taken
                                ' above.
                                m28 = "rat"
                                m27 = ""
                                m26 = "rat"
                                m25 = "1"
                                m24 = "rat"
                                m23 = "2"
                                m22 = CStr(Math.Round(RatMaxStress, 3))
                                m21 = ""
                                .Add_TwoParameterMinComma(m28, m27,
                                                          m26, m25, m24, m23,
                                                          m22, m21)
                            End With


                        ' Class 3-4 uses a plain linear sum with unit factors on all three terms.
                        ' It is not compared with RatMaxStress1, and MX_DES is replaced
                        ' unconditionally.
                        Case 3, 4

                            'LB and LY are subject to direct stress and bending
                            With MyCalc
                                m21 = "Class 3-4 section 13.8.2"
                                .Add_SimpleText(m21)
                            End With

                            ' Example: 0.3 + 0.4 + 0.2 = 0.9. The MX_DES line that follows sets
                            ' the same sum to one, giving (1 - 0.3 - 0.2)·MaX = 0.5·MaX.
                            RatMaxStress = Math.Abs(Cf / MyB.Pa) +
                                Math.Abs(MxED / MyB.MaX) +
                                Math.Abs(MyED / MyB.MaY)
                            'basic interaction equation 13.7

                            RatMaxStress3 = Math.Max(1 - Math.Abs(Cf / MyB.Pa) -
                                Math.Abs(MyED / MyB.MaY), 0.0) * MyB.MaX


                            ' Same layout as the class 1-2 report but with unit coefficients. The
                            ' variables are assigned in another order, and the argument list is
                            ' reordered to match.
                            With MyCalc
                                m21 = "rat"
                                m22 = ""
                                m23 = ""
                                mInt = 0
                                m25 = "C"
                                m26 = "f"
                                m27 = ""
                                m28 = "C"
                                m1 = "r"
                                m13 = ""
                                m12 = "+"
                                m11 = CStr(0)
                                m10 = "M"
                                m9 = "x"
                                m8 = ""
                                m7 = "M"
                                m6 = "rx"
                                m5 = ""
                                m4 = "+"
                                m3 = CStr(0)
                                m2 = "M"
                                m14 = "y"
                                m15 = ""
                                m16 = "M"
                                m17 = "ry"
                                m18 = ""
                                m19 = CStr(Math.Round(RatMaxStress, 3))
                                m20 = " "
                                .Add_ThreeFractionsAddSubtract(m21, m22,
                                                               m23, mInt, m25, m26,
                                                               m27, m28, m1, m13,
                                                               m12, m11, m10, m9,
                                                               m8, m7, m6, m5,
                                                               m4, m3, m2, m14,
                                                               m15, m16, m17, m18,
                                                               m19, m20)

                            End With

                    End Select
                    '------------------------------------------
                    '------------------------------------------
                ElseIf (MyS.Type = enumSectionType.W) Then

                    'Add axial force to Mxx stress
                    'compute the axial stress check by axial component plus 
                    'compute the moment interaction ratio then add final value with axial value
                    'compute the major axis demandd current

                    Select Case IsClassNo
                        ' W sections in class 1-2 evaluate two weightings: 0.85 on the major axis
                        ' with 0.5 on the minor, and the reverse. The larger one governs.
                        Case 1, 2
                            'uses strong axis Mxx Stress (my demand in source sheet)

                            'just add together compression plus Mx plus My
                            '13.8.2

                            '------------------------------------------
                            '------------------------------------------
                            With MyCalc
                                m28 = "Class 1-2 section 13.8.2"
                                .Add_SimpleText(m28)
                            End With
                            '------------------------------------------
                            '------------------------------------------


                            'based on Lb L and K value
                            '13.8.2.1.1
                            '[Cf]/Pa + 0.85 mx/mca + 0.5 my/mcy

                            'insert value 13.8.2.1.1

                            RatMaxStress2 = Math.Abs(Cf / MyB.Pa) +
                                0.85 * Math.Abs(MxED / MyB.MaX) + 0.5 * Math.Abs(MyED / MyB.MaY)

                            ' Reports rat2 with the 0.85 major and 0.5 minor weighting computed
                            ' just above.
                            With MyCalc

                                m28 = "rat"
                                m27 = "2"
                                m26 = ""
                                mInt = 0
                                m24 = "C"
                                m23 = "f"
                                m22 = ""
                                m21 = "C"
                                m1 = "r"
                                m13 = ""
                                m12 = "+"
                                m11 = CStr(0)
                                m10 = "0.85 M"
                                m9 = "x"
                                m8 = ""
                                m7 = "M"
                                m6 = "rx"
                                m5 = ""
                                m4 = "+"
                                m3 = CStr(0)
                                m2 = "0.5 M"
                                m14 = "y"
                                m15 = ""
                                m16 = "M"
                                m17 = "ry"
                                m18 = ""
                                m19 = CStr(Math.Round(RatMaxStress2, 3))
                                m20 = " "
                                .Add_ThreeFractionsAddSubtract(m28, m27,
                                                               m26, mInt, m24, m23,
                                                               m22, m21, m1, m13,
                                                               m12, m11, m10, m9,
                                                               m8, m7, m6, m5,
                                                               m4, m3, m2, m14,
                                                               m15, m16, m17, m18,
                                                               m19, m20)

                            End With

                            ' Weak-axis weighting swaps the factors to 0.5 on Mx and 0.85 on My.
                            ' Example: Cf/Pa = 0.2, Mx/MaX = 0.3 and My/MaY = 0.6 give rat2 = 0.2
                            ' + 0.255 + 0.3 = 0.755 and this value = 0.2 + 0.15 + 0.51 = 0.86.
                            RatMaxStressWeak = Math.Abs(Cf / MyB.Pa) +
                                0.5 * Math.Abs(MxED / MyB.MaX) + 0.85 * Math.Abs(MyED / MyB.MaY)

                            ' demand from moment about weak axis

                            With MyCalc

                                'with basic allowable stress interaction equation


                                m28 = "rat"
                                ' The report labels this weak-axis ratio as rat 3, although it is
                                ' held in RatMaxStressWeak.
                                m27 = "3"
                                m26 = ""
                                mInt = 0
                                m24 = "C"
                                m23 = "f"
                                m22 = ""
                                m21 = "C"
                                m1 = "r"
                                m13 = ""
                                m12 = "+"
                                m11 = CStr(0)
                                m10 = "0.5 M"
                                m9 = "x"
                                m8 = ""
                                m7 = "M"
                                m6 = "rx"
                                m5 = ""
                                m4 = "+"
                                m3 = CStr(0)
                                m2 = "0.85 M"
                                m14 = "y"
                                m15 = ""
                                m16 = "M"
                                m17 = "ry"
                                m18 = ""
                                m19 = CStr(Math.Round(RatMaxStressWeak, 3))
                                m20 = " "
                                .Add_ThreeFractionsAddSubtract(m28, m27,
                                                               m26, mInt, m24, m23,
                                                               m22, m21, m1, m13,
                                                               m12, m11, m10, m9,
                                                               m8, m7, m6, m5,
                                                               m4, m3, m2, m14,
                                                               m15, m16, m17, m18,
                                                               m19, m20)

                            End With


                            'WHICH IS LARGER
                            Dim MX_DES_Test As Double
                            ' The MX_DES candidate is solved from whichever weighting is larger,
                            ' and a tie goes to the major-axis weighting. The divisor is the
                            ' factor that weighting puts on Mx: 0.85 here, 0.5 in the Else branch.
                            If (RatMaxStress2 >= RatMaxStressWeak) Then

                                MX_DES_Test = Math.Max(1 - 0.5 * Math.Abs(MyED / MyB.MaY) -
                                                         Math.Abs(Cf / MyB.Pa), 0.0) * MyB.MaX / 0.85

                            Else

                                ' Example: the weak weighting governs, giving (1 - 0.51 - 0.2)/0.5
                                ' = 0.58·MaX.
                                MX_DES_Test = Math.Max(1 - 0.85 * Math.Abs(MyED / MyB.MaY) -
                                                         Math.Abs(Cf / MyB.Pa), 0.0) * MyB.MaX / 0.5

                            End If

                            Dim RatMaxStress3_Test As Double
                            ' Larger of the two weighted ratios: 0.86 in the example.
                            RatMaxStress3_Test = Math.Max(RatMaxStress2, RatMaxStressWeak)

                            'take max
                            With MyCalc
                                m28 = "rat"
                                m27 = "a"
                                m26 = "rat"
                                m25 = "2"
                                m24 = "rat"
                                m23 = "3"
                                m22 = CStr(Math.Round(RatMaxStress3_Test, 3))
                                m21 = ""
                                .Add_TwoParameterMinComma(m28, m27,
                                                          m26, m25, m24, m23,
                                                          m22, m21)

                            End With

                            ' The candidate replaces MX_DES only if the weighted check beats rat1.
                            ' In the example rat1 = 0.3 + 0.6 = 0.9 exceeds 0.86, so MX_DES stays
                            ' at (1 - 0.6)·MaX = 0.4·MaX and the ratio below becomes 0.9.
                            If (RatMaxStress3_Test > RatMaxStress1) Then


                                RatMaxStress3 = MX_DES_Test

                            End If

                            ' The governing ratio is the larger of the moments-only check and the
                            ' combined ratio.
                            RatMaxStress = Math.Max(RatMaxStress1, RatMaxStress3_Test)

                            'summarize rat
                            With MyCalc
                                ' Summary line for the final governing ratio.
                                m28 = "rat"
                                m27 = ""
                                m26 = "rat"
                                m25 = "a"
                                m24 = "rat"
                                m23 = ""
                                m22 = CStr(Math.Round(RatMaxStress, 3))
                                m21 = ""
                                .Add_TwoParameterMinComma(m28, m27,
                                                          m26, m25, m24, m23,
                                                          m22, m21)
                            End With


                        ' Class 3-4 W sections use the same linear sum and MX_DES formula as the
                        ' Box class 3-4 case.
                        Case 3, 4

                            'LB and LY are subject to direct stress and bending
                            With MyCalc
                                m21 = "Class 3-4 section 13.8.2"
                                .Add_SimpleText(m21)
                            End With

                            ' In the MX_DES line below, the clamp gives zero once the axial and
                            ' minor-axis ratios together reach one; for example, 0.6 + 0.5 gives
                            ' 0.
                            RatMaxStress = Math.Abs(Cf / MyB.Pa) +
                                Math.Abs(MxED / MyB.MaX) +
                                Math.Abs(MyED / MyB.MaY)
                            'basic interaction equation 13.7

                            RatMaxStress3 = Math.Max(1 - Math.Abs(Cf / MyB.Pa) -
                                Math.Abs(MyED / MyB.MaY), 0.0) * MyB.MaX


                            'comp plus moment ratios 13.6.6
                            With MyCalc

                                m21 = "rat"
                                m22 = ""
                                m23 = ""
                                mInt = 0
                                m25 = "C"
                                m26 = "f"
                                m27 = ""
                                m28 = "C"
                                m1 = "r"
                                m13 = ""
                                m12 = "+"
                                m11 = CStr(0)
                                m10 = "M"
                                m9 = "x"
                                m8 = ""
                                m7 = "M"
                                m6 = "rx"
                                m5 = ""
                                m4 = "+"
                                m3 = CStr(0)
                                m2 = "M"
                                m14 = "y"
                                m15 = ""
                                m16 = "M"
                                m17 = "ry"
                                m18 = ""
                                m19 = CStr(Math.Round(RatMaxStress, 3))
                                m20 = " "
                                .Add_ThreeFractionsAddSubtract(m21, m22,
                                                               m23, mInt, m25, m26,
                                                               m27, m28, m1, m13,
                                                               m12, m11, m10, m9,
                                                               m8, m7, m6, m5,
                                                               m4, m3, m2, m14,
                                                               m15, m16, m17, m18,
                                                               m19, m20)

                            End With


                    End Select


                ElseIf (MyS.Type = enumSectionType.Pipe_Round_Section) Then
                    ' Class 1-2 pipes use the vector resultant of the two moments against MaX
                    ' only; MaY does not enter that ratio.
                    Select Case IsClassNo
                        Case 1, 2
                            '13.102

                            'use stress in resultant axis
                            With MyCalc
                                m21 = "Class 1-2 pipe section"
                                .Add_SimpleText(m21)
                            End With


                            ' Report line naming the combined moment M comb used in the pipe
                            ' ratio.
                            With MyCalc
                                m21 = "M"
                                m22 = "comb"
                                m23 = "(Mx+My)^0.5"
                                m24 = ""
                                .Add_SimpleEqual(m21, m22, m23, m24)
                            End With


                            'uses mx + My  
                            'based on Lb L and K value
                            '13.8.2.1.1

                            'insert value 13.8.2.1.1
                            RatMaxStress2 = Math.Abs(Cf / MyB.Pa) +
                                0.85 * Math.Sqrt((MxED ^ 2) + (MyED ^ 2)) / MyB.MaX


                            ' Rat2 (just above) = |Cf/Pa| + 0.85·sqrt(Mx² + My²)/MaX. For example,
                            ' Mx = 30, My = 40, MaX = 100 and Cf/Pa = 0.2 give 0.2 + 0.85·50/100 =
                            ' 0.625. When it beats rat1, MX_DES comes from 1 - |Cf/Pa| divided by
                            ' 0.85, and no minor-axis term is subtracted.
                            If (RatMaxStress2 > RatMaxStress1) Then
                                RatMaxStress3 = Math.Max(1 -
                                                             Math.Abs(Cf / MyB.Pa), 0.0) * MyB.MaX / 0.85
                            End If


                            'define my equation for it
                            With MyCalc

                                ' Two-fraction report: C f over C r plus 0.85 M comb over M rx,
                                ' then the rounded rat2.
                                m24 = "rat"
                                m23 = "2"
                                m22 = ""
                                mInt = 0
                                m21 = "C"
                                m1 = "f"
                                m13 = ""
                                m12 = "C"
                                m11 = "r"
                                m10 = ""
                                m9 = "+"
                                m8 = CStr(0)
                                m7 = "0.85 M"
                                m6 = "comb"
                                m5 = ""
                                m4 = "M"
                                m3 = "rx"
                                m2 = ""
                                m14 = CStr(Math.Round(RatMaxStress2, 3))
                                m15 = " "
                                .Add_TwoFractionsAddSubtract(m24, m23, m22, mInt,
                                                             m21, m1, m13, m12,
                                                             m11, m10, m9, m8,
                                                             m7, m6, m5, m4, m3,
                                                             m2, m14, m15)

                            End With

                            'return larger value
                            RatMaxStress = Math.Max(RatMaxStress2, RatMaxStress1)


                            ' The max above is the larger of the moments-only check and the
                            ' resultant interaction.
                            With MyCalc

                                ' Summary line for the larger of rat1 and rat2 taken just above.
                                m15 = "rat"
                                m14 = ""
                                m13 = "rat"
                                m12 = ""
                                m11 = "rat"
                                m10 = "2"
                                m9 = CStr(Math.Round(RatMaxStress, 3))
                                m8 = ""
                                .Add_TwoParameterMinComma(m15, m14, m13, m12, m11, m10, m9, m8)
                            End With

                        ' Class 3-4 pipes go back to separate axis terms, using both MaX and MaY
                        ' in a linear sum.
                        Case 3, 4
                            'beam  subject to axial and compression

                            With MyCalc
                                m8 = "Class 3-4 pipe section"
                                .Add_SimpleText(m8)
                            End With

                            ' Same linear sum and clamped MX_DES formula as the other class 3-4
                            ' cases.
                            RatMaxStress = Math.Abs(Cf / MyB.Pa) +
                                Math.Abs(MxED / MyB.MaX) +
                                Math.Abs(MyED / MyB.MaY)
                            'basic interaction equation 13.7

                            RatMaxStress3 = Math.Max(1 - Math.Abs(Cf / MyB.Pa) -
                                Math.Abs(MyED / MyB.MaY), 0.0) * MyB.MaX


                            ' Three-fraction report for the linear sum with unit coefficients.
                            With MyCalc
                                m8 = "rat"
                                m7 = ""
                                m6 = ""
                                mInt = 0
                                m4 = "C"
                                m3 = "f"
                                m2 = ""
                                m14 = "C"
                                m13 = "r"
                                m12 = ""
                                m11 = "+"
                                m10 = CStr(0)
                                m9 = "M"
                                m1 = "x"
                                m15 = ""
                                m16 = "M"
                                m17 = "rx"
                                m18 = ""
                                m19 = "+"
                                m20 = CStr(0)
                                m21 = "M"
                                m22 = "y"
                                m23 = ""
                                m24 = "M"
                                m25 = "ry"
                                m26 = ""
                                m27 = CStr(Math.Round(RatMaxStress, 3))
                                m28 = " "
                                .Add_ThreeFractionsAddSubtract(m8, m7, m6, mInt, m4, m3, m2, m14, m13, m12, m11, m10, m9, m1, m15, m16, m17, m18, m19, m20, m21, m22, m23, m24, m25, m26, m27, m28)

                            End With


                    End Select

                ElseIf MyS.Type = enumSectionType.Solid_Square_Section Or MyS.Type = enumSectionType.Solid_Rectangle Then

                    'solid sections develop plastic properties
                    'offer no advantage for inelasitc demand
                    '------------------------------------------
                    '------------------------------------------
                    With MyCalc
                        ' Solid square and rectangular sections take the linear sum whatever
                        ' IsClassNo is; the class is not read in this branch.
                        m28 = "Solid section always develops plastic properties"
                        .Add_SimpleText(m28)
                    End With
                    '------------------------------------------
                    '------------------------------------------


                    RatMaxStress = Math.Abs(Cf / MyB.Pa) +
                                    Math.Abs(MxED / MyB.MaX) +
                                    Math.Abs(MyED / MyB.MaY)

                    'my equation
                    RatMaxStress3 = Math.Max(1 - Math.Abs(Cf / MyB.Pa) -
                        Math.Abs(MyED / MyB.MaY), 0.0) * MyB.MaX

                    ' Three-fraction report for the solid-section linear sum.
                    With MyCalc
                        m28 = "rat"
                        m27 = ""
                        m26 = ""
                        mInt = 0
                        m24 = "C"
                        m23 = "f"
                        m22 = ""
                        m21 = "C"
                        m1 = "r"
                        m13 = ""
                        m12 = "+"
                        m11 = CStr(0)
                        m10 = "M"
                        m9 = "x"
                        m8 = ""
                        m7 = "M"
                        m6 = "rx"
                        m5 = ""
                        m4 = "+"
                        m3 = CStr(0)
                        m2 = "M"
                        m14 = "y"
                        m15 = ""
                        m16 = "M"
                        m17 = "ry"
                        m18 = ""
                        m19 = CStr(Math.Round(RatMaxStress, 3))
                        m20 = " "
                        .Add_ThreeFractionsAddSubtract(m28, m27,
                                                               m26, mInt, m24, m23,
                                                               m22, m21, m1, m13,
                                                               m12, m11, m10, m9,
                                                               m8, m7, m6, m5,
                                                               m4, m3, m2, m14,
                                                               m15, m16, m17, m18,
                                                               m19, m20)

                    End With

                Else

                    '-------------------------------------------
                    'UNDEFINED CASES
                    RatMaxStress = Math.Abs(Cf / MyB.Pa) +
                                Math.Abs(MxED / MyB.MaX) +
                                Math.Abs(MyED / MyB.MaY)

                    'my equation
                    RatMaxStress3 = Math.Max(1 - Math.Abs(Cf / MyB.Pa) -
                        Math.Abs(MyED / MyB.MaY), 0.0) * MyB.MaX
                    '-------------------------------------------


                    With MyCalc

                        ' Any section type not handled above takes the same linear sum and MX_DES
                        ' formula as solid sections and reports it the same way.
                        m28 = "rat"
                        m27 = ""
                        m26 = ""
                        mInt = 0
                        m24 = "C"
                        m23 = "f"
                        m22 = ""
                        m21 = "C"
                        m1 = "r"
                        m13 = ""
                        m12 = "+"
                        m11 = CStr(0)
                        m10 = "M"
                        m9 = "x"
                        m8 = ""
                        m7 = "M"
                        m6 = "rx"
                        m5 = ""
                        m4 = "+"
                        m3 = CStr(0)
                        m2 = "M"
                        m14 = "y"
                        m15 = ""
                        m16 = "M"
                        m17 = "ry"
                        m18 = ""
                        m19 = CStr(Math.Round(RatMaxStress, 3))
                        m20 = " "
                        .Add_ThreeFractionsAddSubtract(m28, m27,
                                                               m26, mInt, m24, m23,
                                                               m22, m21, m1, m13,
                                                               m12, m11, m10, m9,
                                                               m8, m7, m6, m5,
                                                               m4, m3, m2, m14,
                                                               m15, m16, m17, m18,
                                                               m19, m20)

                    End With

                End If

            Else
                '-------------------------------------------
                '-------------------------------------------'
                ' TENSION CHECKS - CONDITIONS 
                '------------------------------------------------------------
                '------------------------------------------------------------

                Dim Do_Pure_Compres As Boolean = True

                ' Tension path, for Cf below zero. Do_Pure_Compres, declared just above as True,
                ' is switched off only for Box_I_Section with class two or less; every other case
                ' takes the linear sum further down.
                With MyCalc
                    m1 = "Compute for tension force"
                    .Add_SimpleText(m1)
                End With


                ' Only Box_I_Section is tested here. linear_Rectangular_Bar, grouped with it on
                ' the compression path, falls through to the linear sum.
                If (MyS.Type = enumSectionType.Box_I_Section) Then

                    Select Case IsClassNo


                        ' Is <= 2 also catches zero or negative class numbers, unlike Case 1, 2 on
                        ' the compression path. Classes above 2 match nothing, so the flag stays
                        ' True.
                        Case Is <= 2

                            Do_Pure_Compres = False
                            ' On this path the minor-axis factor is a fixed 0.6 rather than the
                            ' slenderness-based beta.
                            RatMaxStress2 = Math.Abs(Cf / MyB.Pa) + 0.85 * Math.Abs(MxED / MyB.MaX) +
                                0.6 * Math.Abs(MyED / MyB.MaY)
                            ' RatMaxStress has not been assigned on this path and is still zero,
                            ' so this test passes whenever rat2 is positive. RatMaxStress3 then
                            ' gets the value solved from rat2 = 1, and the Max below equals rat2.
                            If RatMaxStress2 > RatMaxStress Then
                                'recompute moment demand


                                RatMaxStress3 =
                                    Math.Max(1 - 0.6 * Math.Abs(MyED / MyB.MaY) -
                                        Math.Abs(Cf / MyB.Pa), 0.0) * MyB.MaX / 0.85

                            End If

                            'take max value for all 
                            RatMaxStress = Math.Max(RatMaxStress2, RatMaxStress)


                    End Select

                End If

                'PURE COMPRESSION CHECK
                If Do_Pure_Compres Then

                    ' Linear sum using |Cf|, so a tension force counts like a compression force of
                    ' the same size. The next statement gives MX_DES = (1 - |My/MaY| -
                    ' |Cf/Pa|)·MaX, clamped at zero.
                    RatMaxStress = Math.Abs(Cf / MyB.Pa) + Math.Abs(MxED / MyB.MaX) + Math.Abs(MyED / MyB.MaY)

                    '---------------------------------------------
                    ' recompute the section again
                    RatMaxStress3 =
                        Math.Max(1 - Math.Abs(MyED / MyB.MaY) - Math.Abs(Cf / MyB.Pa), 0.0) * MyB.MaX

                End If

                'get section modulus about major axis
                Dim dum_Sxx = MyS.Sxx

                ' Class 1-2 uses Zxx for the axial-to-moment conversion below; other classes keep
                ' Sxx from the declaration just above.
                If IsClassNo <= 2 Then

                    dum_Sxx = MyS.Zxx

                End If

                'ADD FORCE TO THE SECTION
                'STICK FORCE ON DUM STRONG MOMENT DEMAND ON TOP OF MOMENT DEMAND
                '------------------------------------------------------------
                '------------------------------------------------------------
                RatMaxStress2 = Math.Abs(MxED / MyB.MaX) + Math.Abs(MyED / MyB.MaY) +
                    Math.Abs(Cf) * dum_Sxx / Math.Abs(MyB.MaX * MyI.ConvLD * MyS.A)
                '------------------------------------------------------------


                'check if axial + moment is worse than the moment only ratio
                If (RatMaxStress2 > RatMaxStress) Then

                    ' This check runs for every tension case. The line above converts the axial
                    ' force into an extra major-axis term, |Cf|·dum_Sxx/|MaX·ConvLD·A|, and adds
                    ' it to both moment ratios. ConvLD is the same factor applied to length in the
                    ' slenderness ratio, and an area of zero gives Infinity. Example: an axial
                    ' term of 0.2 with moment ratios 0.3 and 0.4 gives 0.9. If that beats the
                    ' current ratio, MX_DES becomes (1 - 0.4 - 0.2)·MaX = 0.4·MaX, and the larger
                    ' ratio is kept below.
                    RatMaxStress3 =
                        Math.Max(1 - Math.Abs(MyED / MyB.MaY) -
                        Math.Abs(Cf) * dum_Sxx / Math.Abs(MyB.MaX * MyI.ConvLD * MyS.A), 0.0) * MyB.MaX

                End If

                'take max value
                RatMaxStress = Math.Max(RatMaxStress, RatMaxStress2)


            End If



            ' MX_DES receives whichever moment the chosen branch left in RatMaxStress3. On the
            ' compression path this is the moments-only default unless an axial interaction took
            ' over.
            MX_DES = RatMaxStress3

            ' The returned ratio is unrounded; only the report strings are rounded to three
            ' decimals.
            Return RatMaxStress

        End Function

    End Class
End Module
End Namespace
