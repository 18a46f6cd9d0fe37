' Computes steel member checks and writes each step both as numbers and as formatted equations
' into a MyXML_Result report. EC7_Interaction_Factor_Kii_Method2_Torsion derives the four
' interaction factors kyy, kzz, kyz and kzy, using the Table B.1/B.2 forms it logs. AS4100_Analyze
' runs one member check in a fixed order: load magnitudes, slenderness classification, axial
' capacity, bending capacities with alpha_s adjustment, combined ratio, then a 0.9 factor on the
' stored moment capacities. AS4100_Slenderness_Lamda_Pipe gives a tube's slenderness from its
' diameter-to-thickness ratio. Results go back mostly through ByRef arguments: the k factors, the
' Beam_Check fields and MyResult.
Imports System.Math

Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Partial Public Class SteelBeamCalculator

        ''' <summary>
        ''' Results go out only through the ByRef kyy, kzz, kyz and kzy arguments. Each factor is
        ''' also logged to MyCalc as a symbolic fraction plus its value rounded to 3 places. Every
        ''' formula divides Ned by a design axial resistance (X times NrK divided by GammaM1), so
        ''' the inputs must be in consistent force units.
        ''' </summary>
        Private Function EC7_Interaction_Factor_Kii_Method2_Torsion(
                                                  ByRef S As SteelBeam,
                                                  ByRef B As Beam_Check,
                                                  ByRef SectionClass As Integer,
                                                  ByRef MyFy As Double,
                                                  ByRef MyI As ProjectInformation,
                                                  ByRef Ned As Double, ' the axial load
                                                  ByRef NrK As Double,
                                                  ByRef Xy As Double,
                                                  ByRef Xz As Double,
                                                  ByRef GammaM1 As Double,
                                                  ByRef LamdaY As Double,
                                                  ByRef LamdaZ As Double,
                                                  ByRef kyy As Double,
                                                  ByRef kzz As Double,
                                                  ByRef kzy As Double,
                                                  ByRef kyz As Double,
                                                  ByRef MyCalc As MyXML_Result) As Double
            'finished
            Dim cmy As Double = B.CmX ' use CMx in bending about X
            Dim cmz As Double = B.CmY ' use CMy in bending about Y (different from NZ)
            Dim cmLT As Double = B.Cb ' Cb serves as CmLT, as in the IS 800 KLT factor

            ' Only section classes 1 to 4 are handled. Any other value leaves all four factors
            ' exactly as the caller passed them, and nothing is logged.
            Select Case SectionClass
                ' Worked kyy example: cmy 0.9, LamdaY 0.5, Ned 500, Xy 0.8, NrK 2000, GammaM1 1.0
                ' gives a resistance of 1600, min(0.3, 0.6) = 0.3, and 0.9 × (1 + 0.3 × 500/1600)
                ' ≈ 0.984.
                Case 3, 4
                    'case 3,4 should be used the same, eurocode does not differentiate the two.
                    kyy = cmy * (1 + Min(0.6 * LamdaY, 0.6) * Ned / (Xy * NrK / GammaM1))
                    ' Numerator and Power pairs hold each term's base text and subscript, and DEN
                    ' and Dpower hold the denominator. Value, Units, DValue and DUnits are never
                    ' filled, so the rendered fraction shows symbols only.
                    Dim Numerator(3) As String
                    Dim Power(3) As String
                    Dim Units(3) As String
                    Dim Value(3) As String
                    Dim DEN(2) As String
                    Dim Dpower(2) As String
                    Dim DUnits(2) As String
                    Dim DValue(2) As String
                    Numerator(0) = "C"
                    Power(0) = "my"
                    Numerator(1) = "(1+ min(0.6 "
                    Numerator(2) = GREEK_Lamda
                    Power(2) = "y"
                    Numerator(3) = "0.6) N"
                    Power(3) = "ed"
                    DEN(0) = "X"
                    Dpower(0) = "y"
                    DEN(1) = "N"
                    Dpower(1) = "rK"
                    DEN(2) = "/ " & GREEK_GAMMA
                    Dpower(2) = "M1"
                    Dim EQN(0) As String
                    EQN(0) = MyCalc.Return_FractionGeneric(" ", "", Value, Numerator, Power,
                                                           Units, DValue, DEN, Dpower, DUnits)

                    MyCalc.Add_GenericEquations("K", "yy", EQN, Math.Round(kyy, 3), " Table B.1, B.2")

                    kzz = cmz * (1 + Min(0.6 * LamdaZ, 0.6) * Ned / (Xz * NrK / GammaM1))

                    ' Only the subscripts change, so the same arrays render the zz form of the kyy
                    ' fraction.
                    Power(0) = "mz"
                    Power(2) = "z"
                    Dpower(0) = "z"
                    EQN(0) = MyCalc.Return_FractionGeneric(" ", "", Value, Numerator, Power,
                                                       Units, DValue, DEN, Dpower, DUnits)

                    MyCalc.Add_GenericEquations("K", "zz", EQN, Math.Round(kzz, 3), " Table B.1, B.2")

                    kyz = kzz 'table B.1 note a.

                    'use this formula (table B.1) instead of Table B.2
                    MyCalc.Add_TwoParameterMultiply("K", "yz", "K", "zz", "", "", Math.Round(kzz, 3), " Table B.1, B.2")

                    ' kzy falls as LamdaZ grows. With CmLT 1.0, Xz 0.6, NrK 2000 and GammaM1 1 the
                    ' divisor is 0.75 × 1200 = 900. LamdaZ 1.5 with Ned 500 then gives 1 − 0.0417
                    ' ≈ 0.958. A CmLT of exactly 0.25 makes this divisor zero.
                    kzy = 1 - 0.05 * LamdaZ * Ned / ((cmLT - 0.25) * Xz * NrK / GammaM1)
                    ' ReDim without Preserve clears every slot, so each string the kzy fraction
                    ' needs is assigned again below.
                    ReDim Numerator(2), Power(2), Units(2), Value(2)
                    ReDim DEN(4), Dpower(4), DUnits(4), DValue(4)
                    Numerator(0) = "0.05 " & GREEK_Lamda
                    Power(0) = "z"
                    Numerator(1) = "N"
                    Numerator(2) = "ed"
                    DEN(0) = "(C"
                    Dpower(0) = "mLT"
                    DEN(1) = " -0.25)"
                    DEN(2) = "X"
                    Dpower(2) = "z"
                    DEN(3) = "N"
                    Dpower(3) = "rK"
                    DEN(4) = "/ " & GREEK_GAMMA
                    Dpower(4) = "M1"

                    EQN(0) = MyCalc.Return_FractionGeneric("1 -", "", Value, Numerator, Power, Units, DValue, DEN, Dpower, DUnits)

                    MyCalc.Add_GenericEquations("K", "zy", EQN, Math.Round(kzy, 3), " Table B.2")
                    ' The LamdaZ term is dropped from the display, which turns the same fraction
                    ' into the lower-bound form computed next.
                    Numerator(0) = "0.05"
                    Power(0) = ""
                    EQN(0) = MyCalc.Return_FractionGeneric("1 -", "", Value, Numerator, Power, Units, DValue, DEN, Dpower, DUnits)
                    Dim kzy_min As Double = 1 - 0.05 * Ned / ((cmLT - 0.25) * Xz * NrK / GammaM1)

                    MyCalc.Add_GenericEquations("min K", "zy", EQN, Math.Round(kzy_min, 3), " Table B.2")
                    ' The lower bound applies when LamdaZ exceeds 1. In the example above, kzy_min
                    ' = 1 − 500/900 × 0.05 ≈ 0.972 replaces 0.958.
                    kzy = Max(kzy, kzy_min)
                    MyCalc.Add_SimpleEqual("K", "zy", Math.Round(kzy, 3), " Table B.2")
                Case 1, 2
                    ' min(LamdaY − 0.2, 0.8) caps the amplification once LamdaY reaches 1.0. For
                    ' example, LamdaY 1.2 uses 0.8, not 1.0. Below 0.2 the term is negative and
                    ' kyy drops under cmy.
                    kyy = cmy * (1 + Min(LamdaY - 0.2, 0.8) * Ned / (Xy * NrK / GammaM1))
                    Dim Numerator(3) As String
                    Dim Power(3) As String
                    Dim Units(3) As String
                    Dim Value(3) As String
                    Dim DEN(2) As String
                    Dim Dpower(2) As String
                    Dim DUnits(2) As String
                    Dim DValue(2) As String
                    Numerator(0) = "C"
                    Power(0) = "my"
                    Numerator(1) = "(1+ min(" & GREEK_Lamda
                    Power(1) = "y"
                    Numerator(2) = "- 0.2, 0.8)"
                    Power(2) = ""
                    Numerator(3) = "N"
                    Power(3) = "ed"
                    DEN(0) = "X"
                    Dpower(0) = "y"
                    DEN(1) = "N"
                    Dpower(1) = "rK"
                    DEN(2) = "/ " & GREEK_GAMMA
                    Dpower(2) = "M1"
                    Dim EQN(0) As String
                    EQN(0) = MyCalc.Return_FractionGeneric(" ", "", Value, Numerator, Power, Units, DValue, DEN, Dpower, DUnits)

                    MyCalc.Add_GenericEquations("K", "yy", EQN, Math.Round(kyy, 3), " Table B.1, B.2")

                    ' Types 0 and 3 use the steeper form 2LamdaZ − 0.6 capped at 1.4, and every
                    ' other type uses LamdaZ − 0.2 capped at 0.8. At LamdaZ 0.9 that is 1.2
                    ' against 0.7.
                    If S.Type = 0 Or S.Type = 3 Then
                        kzz = cmz * (1 + Min(2 * LamdaZ - 0.6, 1.4) * Ned / (Xz * NrK / GammaM1))
                        ReDim Numerator(3), Power(3), Units(3), Value(3)
                        ReDim DEN(2), Dpower(2), DUnits(2), DValue(2)
                        Numerator(0) = "C"
                        Power(0) = "mz"
                        Numerator(1) = "(1+ min(2 " & GREEK_Lamda
                        Power(1) = "z"
                        Numerator(2) = "- 0.6, 1.4)"
                        Power(2) = ""
                        Numerator(3) = "N"
                        Power(3) = "ed"
                        DEN(0) = "X"
                        Dpower(0) = "z"
                        DEN(1) = "N"
                        Dpower(1) = "rK"
                        DEN(2) = "/ " & GREEK_GAMMA
                        Dpower(2) = "M1"
                        EQN(0) = MyCalc.Return_FractionGeneric(" ", "", Value, Numerator, Power, Units, DValue, DEN, Dpower, DUnits)


                        MyCalc.Add_GenericEquations("K", "zz", EQN, Math.Round(kzz, 3), " Table B.1, B.2")
                    Else
                        kzz = cmz * (1 + Min(LamdaZ - 0.2, 0.8) * Ned / (Xz * NrK / GammaM1))
                        ReDim Numerator(3), Power(3), Units(3), Value(3)
                        ReDim DEN(2), Dpower(2), DUnits(2), DValue(2)
                        Numerator(0) = "C"
                        Power(0) = "my"
                        Numerator(1) = "(1+ min(" & GREEK_Lamda
                        Power(1) = "z"
                        Numerator(2) = "- 0.2, 0.8)"
                        Power(2) = ""
                        Numerator(3) = "N"
                        Power(3) = "ed"
                        DEN(0) = "X"
                        Dpower(0) = "z"
                        DEN(1) = "N"
                        Dpower(1) = "rK"
                        DEN(2) = "/ " & GREEK_GAMMA
                        Dpower(2) = "M1"
                        EQN(0) = MyCalc.Return_FractionGeneric(" ", "", Value, Numerator, Power, Units, DValue, DEN, Dpower, DUnits)

                        MyCalc.Add_GenericEquations("K", "zz", EQN, Math.Round(kzz, 3), " Table B.1, B.2")
                    End If

                    ' For classes 1 and 2 kyz is 0.6 × kzz, unlike the class 3/4 branch where kyz
                    ' equals kzz.
                    kyz = 0.6 * kzz
                    MyCalc.Add_TwoParameterMultiply("K", "yz", "0.6", "", "K", "zz", Math.Round(kyz, 3), " Table B.1, B.2")
                    ' For small LamdaZ, kzy starts at 0.6 + LamdaZ and is limited from above. With
                    ' LamdaZ 0.3, Ned 500 and the 900 divisor, kzy_max = 1 − 0.1 × 500/900 ≈
                    ' 0.944, so kzy stays at 0.9.
                    If LamdaZ < 0.4 Then
                        kzy = 0.6 + LamdaZ
                        Dim kzy_max As Double = 1 - 0.1 * Ned / ((cmLT - 0.25) * Xz * NrK / GammaM1)
                        ReDim Numerator(2), Power(2), Units(2), Value(2)
                        ReDim DEN(4), Dpower(4), DUnits(4), DValue(4)
                        Numerator(0) = "0.1"
                        Power(0) = ""
                        Numerator(1) = "N"
                        Numerator(2) = "ed"
                        DEN(0) = "(C"
                        Dpower(0) = "mLT"
                        DEN(1) = " -0.25)"
                        DEN(2) = "X"
                        Dpower(2) = "z"
                        DEN(3) = "N"
                        Dpower(3) = "rK"
                        DEN(4) = "/ " & GREEK_GAMMA
                        Dpower(4) = "M1"
                        EQN(0) = MyCalc.Return_FractionGeneric("1 -", "", Value, Numerator, Power, Units, DValue, DEN, Dpower, DUnits)

                        MyCalc.Add_GenericEquations("max K", "zy", EQN, Math.Round(kzy_max, 3), " Table B.2")
                        kzy = Min(kzy, kzy_max)
                        MyCalc.Add_SimpleEqual("K", "zy", Math.Round(kzy, 3), " Table B.2")
                    Else
                        ' Records the LamdaZ value that selected this branch, so the report shows
                        ' why the upper-limit form was skipped.
                        MyCalc.Add_SimpleEqual(GREEK_Lamda, "z", Math.Round(LamdaZ, 3), " 0.4 or greater")
                        ' The same formula as in the class 3/4 branch, but with coefficient 0.1
                        ' instead of 0.05. It is floored below by its LamdaZ = 1 form, applied a
                        ' few steps down.
                        kzy = 1 - 0.1 * LamdaZ * Ned / ((cmLT - 0.25) * Xz * NrK / GammaM1)
                        ReDim Numerator(2), Power(2), Units(2), Value(2)
                        ReDim DEN(4), Dpower(4), DUnits(4), DValue(4)
                        Numerator(0) = "0.1 " & GREEK_Lamda
                        Power(0) = "z"
                        Numerator(1) = "N"
                        Numerator(2) = "ed"
                        DEN(0) = "(C"
                        Dpower(0) = "mLT"
                        DEN(1) = " -0.25)"
                        DEN(2) = "X"
                        Dpower(2) = "z"
                        DEN(3) = "N"
                        Dpower(3) = "rK"
                        DEN(4) = "/ " & GREEK_GAMMA
                        Dpower(4) = "M1"
                        EQN(0) = MyCalc.Return_FractionGeneric("1 -", "", Value, Numerator, Power, Units, DValue, DEN, Dpower, DUnits)
                        MyCalc.Add_GenericEquations("K", "zy", EQN, Math.Round(kzy, 3), " Table B.2")
                        ' Removing the LamdaZ symbol redisplays the fraction as the lower-bound
                        ' expression used for kzy_min.
                        Numerator(0) = "0.1"
                        Power(0) = ""
                        EQN(0) = MyCalc.Return_FractionGeneric("1 -", "", Value, Numerator, Power, Units, DValue, DEN, Dpower, DUnits)
                        Dim kzy_min As Double = 1 - 0.1 * Ned / ((cmLT - 0.25) * Xz * NrK / GammaM1)
                        MyCalc.Add_GenericEquations("min K", "zy", EQN, Math.Round(kzy_min, 3), " Table B.2")
                        kzy = Max(kzy, kzy_min)
                        MyCalc.Add_SimpleEqual("K", "zy", Math.Round(kzy, 3), " Table B.2")
                    End If

            End Select
        End Function

        ''' <summary>
        ''' Writes its results into MyB (Pa, Fa, MaX, MaY, StressCheck) and a plain-text summary
        ''' into MyResult, while a parallel, more detailed trace goes to MyCalc. The helper calls
        ''' must run in this order: later steps read values the earlier ones stored, such as MyB.Pa
        ''' and MyB.MaX.
        ''' </summary>
        Private Sub AS4100_Analyze(
                                                  ByRef MyS As SteelBeam,
                                                  ByRef MyC As Steel_Code,
                                                  ByRef MyL As BeamLoad,
                                                  ByRef MyB As Beam_Check,
                                                  ByRef MyI As ProjectInformation,
                                                  ByRef MyCalc As MyXML_Result,
                                                  ByRef MyResult As String)
            'finished
            Dim S1 As String
            ' TEXT_OUTPUT builds the plain-text summary alongside MyCalc; some lines go to only
            ' one of the two.
            Dim TEXT_OUTPUT As String = ""
            Dim sigmax As Double
            Dim sigmay As Double
            Dim fa As Double
            Dim IsPipe = False
            ' Despite the names, these hold bending-moment magnitudes: the live and dead
            ' components are added as absolute values, so their opposite signs never cancel.
            sigmax = Abs(MyL.Mx) + Abs(MyL.MxDL)
            sigmay = Abs(MyL.Myy) + Abs(MyL.MyDL)

            ' check on tension or compression
            fa = MyL.P / MyS.A
            Dim MyFy As Double = MyS.Fy

            ' Type 0 is labelled W/I, 1 pipe and 2 hollow. Only type 1 sets IsPipe, which later
            ' steers the section modulus choice. A custom section gets its own line as well.
            S1 = "SECTION: " & MyS.DES & vbCrLf
            If MyS.Type = 0 Then S1 &= "Section is W or I beam" & vbCrLf
            If MyS.Type = 1 Then
                IsPipe = True
                S1 &= "Section is pipe" & vbCrLf
            End If
            If MyS.Type = 2 Then S1 &= "Section is hollow" & vbCrLf
            If MyS.IsCustom Then S1 &= "Section is custom" & vbCrLf
            S1 &= MyS.Section & vbCrLf
            MyCalc.Add_SimpleText(S1)
            TEXT_OUTPUT &= S1 & vbCrLf
            ' The dead-load moment line goes only into the text summary, never into MyCalc.
            S1 = "Dead Load Moments: MxDL= " & Math.Round(MyL.MxDL, 2) & MyI.UnitM & ", MyDL= " & Math.Round(MyL.MyDL, 2) & " " & MyI.UnitM
            TEXT_OUTPUT &= S1 & vbCrLf

            Dim MaX As Double
            Dim MaY As Double
            Dim lamdaLin As Double
            Dim lamdayLin As Double
            Dim lamdap As Double
            Dim Nc As Double
            Dim Ncy As Double
            Dim lse As Integer ' local slenderness effect

            ' lamdaLin, lamdap and lamdayLin have no other assignment in this method but are
            ' printed right after this call, so this call is where they get values. The
            ' compactness flags written onto MyS are read just below.
            lse = AS4100_Check_Slenderness_Is_Compact(MyS, MyFy, lamdaLin, lamdap, lamdayLin,
                                MyS.WebIsCompact, MyS.WebIsCompactB, MyS.FlangeIsCompact, MyS.FlangeIsCompactB,
                                                      MyI, MyCalc)


            MyCalc.Add_SimpleText("Slenderness limits:")
            MyCalc.Add_SimpleText("Plasticity limit: " & GREEK_Lamda & "sp = " & lamdap)
            MyCalc.Add_SimpleText("Yield limit: " & GREEK_Lamda & "sy = " & lamdayLin)

            ' Web and flange flags use 0 for compact, 1 for noncompact and 2 for slender. Both are
            ' reported for types 0 and 3 and for custom sections.
            If MyS.Type = 0 Or MyS.Type = 3 Or MyS.IsCustom Then
                Select Case MyS.WebIsCompact
                    Case 0 : S1 = "Section has compact web in compression"
                    Case 1 : S1 = "Section has noncompact web in compression"
                    Case 2 : S1 = "Section has slender web in compression"
                End Select
                MyCalc.Add_SimpleText(S1)
                TEXT_OUTPUT &= S1 & vbCrLf
                Select Case MyS.FlangeIsCompact
                    Case 0 : S1 = "Section has compact flange in compression"
                    Case 1 : S1 = "Section has noncompact flange in compression"
                    Case 2 : S1 = "Section has slender flange in compression"
                End Select
                MyCalc.Add_SimpleText(S1)
                TEXT_OUTPUT &= S1 & vbCrLf

            End If

            ' A pipe is reported from WebIsCompact alone, as one classification for the whole
            ' tube.
            If MyS.Type = 1 Then
                Select Case MyS.WebIsCompact
                    Case 0
                        S1 = "Pipe is compact"
                        MyCalc.Add_SimpleText("Pipe is compact")
                    Case 1
                        S1 = "Pipe is noncompact"
                        MyCalc.Add_SimpleText("Pipe is noncompact")
                    Case 2
                        S1 = "Pipe is slender"
                        MyCalc.Add_SimpleText("Pipe is slender")
                End Select
                TEXT_OUTPUT &= S1 & vbCrLf
            End If

            ' A non-negative fa, including zero axial load, is treated as compression. Abs only
            ' affects the displayed magnitude.
            If fa >= 0 Then
                TEXT_OUTPUT &= "Axial Compression Stress, fa= " & Math.Round(Abs(fa), 2) & MyI.UnitFy & vbCrLf
                MyCalc.Add_SimpleText("Axial Compression Stress, fa= " &
                                      Math.Round(Abs(fa), 2) & MyI.UnitF & "/" & MyI.UnitA)

            Else
                TEXT_OUTPUT &= "Axial Tensile Stress, fa= " & Math.Round(Abs(fa), 2) & MyI.UnitFy & vbCrLf
                MyCalc.Add_SimpleText("Axial Tensile Stress, fa= " &
                                      Math.Round(Abs(fa), 2) & MyI.UnitF & "/" & MyI.UnitA)

            End If


            If fa >= 0 Then 'compression

                Dim Nst As Double     'ultimate yield capacity of yielding for all paths except buckling
                ' Nst is multiplied by the area next, so it is a per-area capacity and Nc is the
                ' section capacity as a force.
                Nst = AS4100_Ns_Compression(MyS, MyB, MyC, lamdaLin, lamdayLin, MyI)
                Nc = Nst * MyS.A

                ' Ncy comes from AS4100_Nc, which receives Nc along with the slenderness values.
                ' The smaller of the two governs on the next line.
                Ncy = AS4100_Nc(Nc, MyS, MyB, MyS.Fy, MyCalc, MyI, lamdaLin, lamdayLin)

                ' Example: if Nc is 1200 and Ncy is 950, Pa is 950, and Fa becomes 950 divided by
                ' the area.
                MyB.Pa = Min(Ncy, Nc)

                MyB.Fa = MyB.Pa / MyS.A
                TEXT_OUTPUT &= "Ult. Compression Cap. f Pn= " & Math.Round(MyB.Pa, 2) & MyI.UnitF & vbCrLf
                MyCalc.Add_SimpleText("Ult. Compression Cap. f Pn= " & Math.Round(MyB.Pa, 2) & MyI.UnitF)

            Else
                ' In tension the helper returns a stress, so the force capacity is derived from it
                ' rather than the other way round.
                MyB.Fa = AS4100_NS_Tension(MyS, MyI)
                MyB.Pa = MyB.Fa * MyS.A
                TEXT_OUTPUT &= "All. Tension Cap f Pn= " & Math.Round(MyB.Pa, 2) & MyI.UnitF & vbCrLf
                MyCalc.Add_SimpleText("Ult. Tension Cap. f Pn= " & Math.Round(MyB.Pa, 2) & MyI.UnitF)

            End If


            ' The helper receives both section moduli and the slenderness values and returns the
            ' one to use. Fy and the two conversion factors turn that modulus into a moment
            ' capacity in the project's moment unit.
            MaX = AS4100_Return_Used_Section_Modulus(MyS.Sxx, MyS.Zxx, lamdaLin, lamdap, lamdayLin, IsPipe, True, MyCalc, "xx") *
                   MyS.Fy * MyI.ConvFY * MyI.ConvDX
            MyB.MaX = MaX
            ' The text summary records MaX before any alpha_s adjustment, while MyCalc later shows
            ' the adjusted value.
            TEXT_OUTPUT &= "Nominal. Bending Cap. Mnx= " & Math.Round(MaX, 2) & MyI.UnitM & vbCrLf


            Dim ALPHA_s As Double
            ' Types 0, 2, 3 and 4 get a strong-axis alpha_s, computed from the capacity already
            ' stored in MyB.MaX, with −1 as the length argument. Pipes (type 1) keep the
            ' unadjusted capacity.
            Select Case MyS.Type
                Case 0, 2, 3, 4 'alpha_s for I and C Sections from eq. 5.6.1.1.(2)
                    MyCalc.Add_SimpleText("Adjustment factor for main axis bending I, Channel, HS sections:")
                    ALPHA_s = AS4100_alpha_s(MyS, MyB, MyI, MyB.MaX, MyCalc, -1)
                    MyCalc.Add_SimpleEqual(GREEK_ALPHA, "sx", Math.Round(ALPHA_s, 3), " Eq. 5.6.1.1 (2)")
                    MyB.MaX *= ALPHA_s
                    MyCalc.Add_TwoParameterMultiply("M", "nx", GREEK_ALPHA, "sx", "M", "nx", Math.Round(MyB.MaX, 2) & MyI.UnitM, " adjusted moment capacity")
            End Select
            MyCalc.Add_SimpleText("Ult. Bending Cap. Mnx= " & Math.Round(MyB.MaX, 2) & MyI.UnitM)

            MaY = AS4100_Return_Used_Section_Modulus(MyS.Syy, MyS.Zyy, lamdaLin, lamdap, lamdayLin, IsPipe, True, MyCalc, "yy") * MyS.Fy * MyI.ConvDX * MyI.ConvFY
            MyB.MaY = MaY
            TEXT_OUTPUT &= "Ult. Bending Cap. Mny= " & Math.Round(MaY, 2) & MyI.UnitM & vbCrLf
            MyCalc.Add_SimpleText("Ult. Bending Cap. Mny= " & Math.Round(MyB.MaY, 2) & MyI.UnitM)
            ' This second adjustment applies the weak-axis factor to MyB.MaY.
            Select Case MyS.Type
                Case 2, 3 'main axis alpha_s for C Sections
                    MyCalc.Add_SimpleText("Adjustment factor for weak axis bending Channel, HS sections:")
                    ' Only types 2 and 3 get a weak-axis factor, and for it the effective length
                    ' Ky × Ly is passed instead of −1.
                    ALPHA_s = AS4100_alpha_s(MyS, MyB, MyI, MyB.MaY, MyCalc, MyB.Ky * MyB.Ly)
                    MyCalc.Add_SimpleEqual(GREEK_ALPHA, "sy", Math.Round(ALPHA_s, 3), " Eq. 5.6.1.1 (2)")
                    MyB.MaY *= ALPHA_s
                    MyCalc.Add_TwoParameterMultiply("M", "ny", GREEK_ALPHA, "sy", "M", "ny", Math.Round(MyB.MaY, 2) & MyI.UnitM, " adjusted moment capacity")
            End Select

            ' check stress ratio:
            MyB.StressCheck = Math.Round(Check_SteelBeam_AS4100(MyS, MyB, MyC, MyL.P, sigmax, sigmay, MyB.Pa, MyB.MaX, MyB.MaY, MyCalc), 3)

            ' The ratio is rounded to 3 places before this test, so 1.0004 rounds to 1.0 and is
            ' reported as adequate.
            If MyB.StressCheck > 1.0# Then
                S1 = "Section not adequate."
            Else
                S1 = "Section adequate."
            End If

            ' These 0.9 factors are applied after the stress ratio was computed, so
            ' Check_SteelBeam_AS4100 received the capacities without them. The reduced values are
            ' what MyB keeps afterwards.
            MyB.MaY *= 0.9
            MyB.MaX *= 0.9
            MyCalc.Add_TwoParameterMultiply(GREEK_PHI & "M",
                                            "nx", "0.9", "", "M", "nx", Math.Round(MyB.MaX, 2) & MyI.UnitM, "")
            MyCalc.Add_TwoParameterMultiply(GREEK_PHI & "M",
                                            "ny", "0.9", "", "M", "ny", Math.Round(MyB.MaY, 2) & MyI.UnitM, "")
            TEXT_OUTPUT &= "Combined Stress Check= " & MyB.StressCheck & " " & S1 & vbCrLf
            MyCalc.Add_SimpleText("Combined Stress Check= " & MyB.StressCheck)
            MyCalc.Add_SimpleText(S1)
            ' The caller receives the accumulated plain-text summary; MyCalc keeps the detailed
            ' trace.
            MyResult = TEXT_OUTPUT
        End Sub

        ''' <summary>
        ''' Returns the slenderness of a tube as (B / t) × (Fy / reference stress) and logs it as a
        ''' fraction.
        ''' </summary>
        Public Function AS4100_Slenderness_Lamda_Pipe(
                                        ByRef B As Double,
                                        ByRef t As Double,
                                        ByRef Fy As Double, 'in ksi or Mpa
                                        ByRef MyI As ProjectInformation,
                                        ByRef MyCalc As MyXML_Result) As Double
            'finished
            Dim Lamday As Double
            ' temp is the divisor for Fy. For UnitSystem 2 it stays 250, and for any other system
            ' the ratio of UnitConvert fc factors rescales it, so that Fy / temp is unitless.
            Dim temp As Double = 250
            Dim unitindex As Integer = 1
            MyCalc.Add_SimpleText("Classify Pipe Section for compression:")
            If MyI.UnitSystem <> 2 Then ' if not metric system, convert to ksi
                temp *= (UnitConvert(1).fc / UnitConvert(MyI.UnitSystem - 1).fc)
            End If

            ' Example in metric units: B 200, t 8 and Fy 350 give 25 × 1.4 = 35.
            Lamday = (B / t) * (Fy / temp)


            MyCalc.Add_FractionTwoByTwo(GREEK_Lamda, "s", "d", "0", "", "F", "y", "", "t", "", "", "250", "", "",
                                        Math.Round(Lamday, 3), "")

            ' Assigning to the function name sets the value the function returns.
            AS4100_Slenderness_Lamda_Pipe = Lamday

        End Function

    End Class

End Module
End Namespace
