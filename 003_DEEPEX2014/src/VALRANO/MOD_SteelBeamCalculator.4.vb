' Checks steel members under combined bending and axial force. Each routine sums an axial term and
' two moment terms into a utilisation ratio RAT, where a value of 1 or less passes. It then finds
' the capacity left for one action by setting RAT to 1, keeping the other two terms fixed, and
' clamping the result at zero. The three private checks also write symbolic and numeric equation
' lines into MyCalc, followed by the spare capacities. The two public H-section routines only
' compute. The buckling routine turns slenderness into a bending strength, then into a moment
' resistance.
Imports DEEPEX2014.MODprojectInfo.ProjectInformation
Imports DEEPEX2014.MOD_XmlResults.MyXML_Result
Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Partial Public Class SteelBeamCalculator

        '4.8.3.3 Members subject to combination of bending and axial force
        Private Function BS5950_CombinedCheck_General_1(ByRef Ned As Double, ByRef Nrk As Double, ByRef mmxx As Double, ByRef Mxx As Double, ByRef MxRK As Double, ByRef mmyy As Double, ByRef Myy As Double, ByRef MyRK As Double, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation, ByRef MxDES As Double, ByRef MyDES As Double, ByRef FCAPdes As Double, ByRef Fy As Double, ByRef WelXX As Double, ByRef WelYY As Double) As Double
            ' RAT is computed from Doubles before any reporting call, so an error raised later
            ' while building the equations jumps to L0 and still returns the computed ratio, with
            ' MxDES, MyDES and FCAPdes already set.
            On Error GoTo L0
            Dim RAT As Double = 100.0
            ' Worked example: Ned/Nrk = 0.3, mmxx·|Mxx|/MxRK = 0.5 and mmyy·|Myy|/MyRK = 0.2 give
            ' RAT = 1.0, which is exactly at the limit. Signs are dropped, so compression and
            ' tension count the same.
            RAT = Math.Abs(Ned) / Nrk + mmxx * Math.Abs(Mxx) / MxRK + mmyy * Math.Abs(Myy) / MyRK
            ' This is the strong-axis moment that would bring RAT to 1. With Ned/Nrk = 0.3, the
            ' weak-axis term at 0.2, MxRK = 200 and mmxx = 0.8, it gives (1 − 0.5)·200/0.8 = 125.
            ' Putting 125 back in gives 0.3 + 0.8·125/200 + 0.2 = 1.
            MxDES = (1.0 - Math.Abs(Ned) / Nrk - mmyy * Math.Abs(Myy) / MyRK) * MxRK / mmxx
            ' If the other two terms already exceed 1, the bracket is negative. The clamp then
            ' reports zero spare capacity instead of a negative moment.
            MxDES = Math.Max(MxDES, 0.0)
            ' Same as above with the axes swapped: the strong-axis term is held fixed and the
            ' equation is solved for Myy.
            MyDES = (1.0 - Math.Abs(Ned) / Nrk - mmxx * Math.Abs(Mxx) / MxRK) * MyRK / mmyy
            MyDES = Math.Max(MyDES, 0.0)
            ' This is the axial force left once both moment terms are used. For example, moment
            ' terms of 0.5 and 0.2 with Nrk = 1000 leave 300.
            FCAPdes = (1.0 - mmxx * Math.Abs(Mxx) / MxRK - mmyy * Math.Abs(Myy) / MyRK) * Nrk
            FCAPdes = Math.Max(FCAPdes, 0.0)
            ' One string per term of the ratio: the axial term, then the strong-axis term, then
            ' the weak-axis term.
            Dim OutEq(2) As String
            Dim Num(0), NumPed(0), NumPotm(0), NumPb(0) As String
            Dim Den(0), DenPed(0), DenPotm(0), DenPb(0) As String
            ' The arrays are filled in index pairs: Num with Den, and NumPed with DenPed. This
            ' first line shows the symbols, with F and c in one pair and P and c in the other.
            Num(0) = "F"
            Den(0) = "c"
            NumPed(0) = "P"
            DenPed(0) = "c"
            OutEq(0) = MyCalc.Return_FractionGeneric("", "", NumPotm, Num, Den, DenPb, NumPb, NumPed, DenPed, DenPotm)
            '
            ReDim Num(1)
            ReDim Den(1)
            ReDim DenPb(1)
            ReDim NumPotm(1)
            Num(0) = "m"
            Den(0) = "x"
            Num(1) = "M"
            Den(1) = "xx"
            ReDim NumPed(1)
            ReDim DenPed(1)
            ReDim DenPotm(1)
            ReDim NumPb(1)
            NumPed(0) = "p"
            DenPed(0) = "y"
            NumPed(1) = "W"
            DenPed(1) = "el.x"
            OutEq(1) = MyCalc.Return_FractionGeneric("+", "", NumPotm, Num, Den, DenPb, NumPb, NumPed, DenPed, DenPotm)
            ' Num and Den already have two slots here, so both entries are simply overwritten
            ' without a ReDim.
            Num(0) = "m"
            Den(0) = "y"
            Num(1) = "M"
            Den(1) = "yy"
            ReDim NumPed(1)
            ReDim DenPed(1)
            ReDim DenPotm(1)
            ReDim NumPb(1)
            NumPed(0) = "p"
            DenPed(0) = "y"
            NumPed(1) = "W"
            DenPed(1) = "el.y"
            OutEq(2) = MyCalc.Return_FractionGeneric("+", "", NumPotm, Num, Den, DenPb, NumPb, NumPed, DenPed, DenPotm)
            ' The symbolic form of all three terms is recorded under equation id "1", together
            ' with RAT rounded to three places.
            MyCalc.Add_GenericEquations("Combined stress check RAT", "1", OutEq, Math.Round(RAT, 3), " 4.8.3.3.1, pg. 102")
            '
            ReDim Num(0)
            ReDim Den(0)
            ReDim DenPb(0)
            ReDim NumPotm(0)
            ReDim NumPed(1)
            ReDim DenPed(1)
            ReDim DenPotm(1)
            ReDim NumPb(1)
            Num(0) = CStr(Math.Round(Ned, MyI.RoundF)) + MyI.UnitF
            NumPed(0) = CStr(Math.Round(Nrk, MyI.RoundF)) + MyI.UnitF
            ' The second denominator slot is set to a space, so that every slot of the resized
            ' array holds a string.
            NumPed(1) = " "
            OutEq(0) = MyCalc.Return_FractionGeneric("", "", NumPotm, Num, Den, DenPb, NumPb, NumPed, DenPed, DenPotm)
            '
            ReDim Num(1)
            ReDim Den(1)
            ReDim DenPb(1)
            ReDim NumPotm(1)
            Num(0) = CStr(Math.Round(mmxx, 3))
            ' Displayed values are rounded with the project's rounding and unit settings. RAT
            ' itself was computed from the unrounded inputs.
            Num(1) = CStr(Math.Round(Mxx, MyI.RoundM)) + MyI.UnitM
            NumPed(0) = CStr(Math.Round(Fy, 3)) + MyI.UnitFy
            NumPed(1) = CStr(Math.Round(WelXX, MyI.RoundSX)) + MyI.UnitSxx
            OutEq(1) = MyCalc.Return_FractionGeneric("+", "", NumPotm, Num, Den, DenPb, NumPb, NumPed, DenPed, DenPotm)
            Num(0) = CStr(Math.Round(mmyy, 3))
            Num(1) = CStr(Math.Round(Myy, MyI.RoundM)) + MyI.UnitM
            ReDim NumPed(1)
            ReDim DenPed(1)
            ReDim DenPotm(1)
            ReDim NumPb(1)
            NumPed(0) = CStr(Math.Round(Fy, 3)) + MyI.UnitFy
            NumPed(1) = CStr(Math.Round(WelYY, MyI.RoundSX)) + MyI.UnitSxx
            OutEq(2) = MyCalc.Return_FractionGeneric("+", "", NumPotm, Num, Den, DenPb, NumPb, NumPed, DenPed, DenPotm)
            ' The numeric version goes under the label "RAT", with the same id and rounded ratio
            ' as the symbolic one.
            MyCalc.Add_GenericEquations("RAT", "1", OutEq, Math.Round(RAT, 3), " 4.8.3.3.1")
            '
            MyCalc.Add_SimpleEqual("Strong axis moment capacity from above M", "x.cap.1", CStr(Math.Round(MxDES, MyI.RoundM)), MyI.UnitM)
            MyCalc.Add_SimpleEqual("Weak axis moment capacity from above M", "y.cap.1", CStr(Math.Round(MyDES, MyI.RoundM)), MyI.UnitM)
L0:
            Return RAT
        End Function
        ''' <summary>
        ''' Same structure as the first check. Here the strong-axis term uses mLT and the buckling
        ''' resistance MbRK, and the axial term uses Nrky.
        ''' </summary>
        Private Function BS5950_CombinedCheck_General_2(ByRef Ned As Double, ByRef Nrky As Double, ByRef Mxx As Double, ByRef mLT As Double, ByRef MbRK As Double, ByRef mmyy As Double, ByRef Myy As Double, ByRef MyRK As Double, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation, ByRef MxDES As Double, ByRef MyDES As Double, ByRef FCAPdes As Double, ByRef Fy As Double, ByRef WelXX As Double, ByRef WelYY As Double) As Double
            On Error GoTo L0
            Dim RAT As Double = 100.0
            ' Example: Ned/Nrky = 0.4, mLT·|Mxx|/MbRK = 0.3 and a weak-axis term of 0.2 give RAT =
            ' 0.9.
            RAT = Math.Abs(Ned) / Nrky + mLT * Math.Abs(Mxx) / MbRK + mmyy * Math.Abs(Myy) / MyRK
            ' With the example above and MbRK = 150, mLT = 1, this gives (1 − 0.4 − 0.2)·150 = 60,
            ' the strong-axis moment that makes RAT equal 1.
            MxDES = (1.0 - Math.Abs(Ned) / Nrky - mmyy * Math.Abs(Myy) / MyRK) * MbRK / mLT
            MxDES = Math.Max(MxDES, 0.0)
            MyDES = (1.0 - Math.Abs(Ned) / Nrky - mLT * Math.Abs(Mxx) / MbRK) * MyRK / mmyy
            MyDES = Math.Max(MyDES, 0.0)
            ' This is the axial force left after both moment terms, based on Nrky.
            FCAPdes = (1.0 - mLT * Math.Abs(Mxx) / MbRK - mmyy * Math.Abs(Myy) / MyRK) * Nrky
            FCAPdes = Math.Max(FCAPdes, 0.0)

            Dim OutEq(2) As String
            Dim Num(0), NumPed(0), NumPotm(0), NumPb(0) As String
            Dim Den(0), DenPed(0), DenPotm(0), DenPb(0) As String
            Num(0) = "F"
            Den(0) = "c"
            NumPed(0) = "P"
            DenPed(0) = "cy"
            OutEq(0) = MyCalc.Return_FractionGeneric("", "", NumPotm, Num, Den, DenPb, NumPb, NumPed, DenPed, DenPotm)
            '
            ReDim Num(1)
            ReDim Den(1)
            ReDim DenPb(1)
            ReDim NumPotm(1)
            Num(0) = "m"
            Den(0) = "LT"
            Num(1) = "M"
            Den(1) = "LT"
            ' The strong-axis denominator is a single symbol pair, so the denominator arrays
            ' shrink back to one slot.
            ReDim NumPed(0)
            ReDim DenPed(0)
            ReDim DenPotm(0)
            ReDim NumPb(0)
            NumPed(0) = "M"
            DenPed(0) = "b"
            OutEq(1) = MyCalc.Return_FractionGeneric("+", "", NumPotm, Num, Den, DenPb, NumPb, NumPed, DenPed, DenPotm)
            Num(0) = "m"
            Den(0) = "y"
            Num(1) = "M"
            Den(1) = "yy"
            ReDim NumPed(1)
            ReDim DenPed(1)
            ReDim DenPotm(1)
            ReDim NumPb(1)
            NumPed(0) = "p"
            DenPed(0) = "y"
            NumPed(1) = "W"
            DenPed(1) = "el.y"
            OutEq(2) = MyCalc.Return_FractionGeneric("+", "", NumPotm, Num, Den, DenPb, NumPb, NumPed, DenPed, DenPotm)
            MyCalc.Add_GenericEquations("Combined stress check RAT", "1", OutEq, Math.Round(RAT, 3), " 4.8.3.3.1, pg. 102")
            '
            ReDim Num(0)
            ReDim Den(0)
            ReDim DenPb(0)
            ReDim NumPotm(0)
            ReDim NumPed(0)
            ReDim DenPed(0)
            ReDim DenPotm(0)
            ReDim NumPb(0)
            Num(0) = CStr(Math.Round(Ned, MyI.RoundF)) + MyI.UnitF
            NumPed(0) = CStr(Math.Round(Nrky, MyI.RoundF)) + MyI.UnitF
            OutEq(0) = MyCalc.Return_FractionGeneric("", "", NumPotm, Num, Den, DenPb, NumPb, NumPed, DenPed, DenPotm)
            '
            ReDim Num(1)
            ReDim Den(1)
            ReDim DenPb(1)
            ReDim NumPotm(1)
            Num(0) = CStr(Math.Round(mLT, 3))
            Num(1) = CStr(Math.Round(Mxx, MyI.RoundM)) + MyI.UnitM
            ' MbRK is printed directly as one value, which matches the single-slot denominator set
            ' just above.
            NumPed(0) = CStr(Math.Round(MbRK, MyI.RoundM)) + MyI.UnitM
            OutEq(1) = MyCalc.Return_FractionGeneric("+", "", NumPotm, Num, Den, DenPb, NumPb, NumPed, DenPed, DenPotm)
            Num(0) = CStr(Math.Round(mmyy, 3))
            Num(1) = CStr(Math.Round(Myy, MyI.RoundM)) + MyI.UnitM
            ReDim NumPed(1)
            ReDim DenPed(1)
            ReDim DenPotm(1)
            ReDim NumPb(1)
            NumPed(0) = CStr(Math.Round(Fy, 3)) + MyI.UnitFy
            NumPed(1) = CStr(Math.Round(WelYY, MyI.RoundSX)) + MyI.UnitSxx
            OutEq(2) = MyCalc.Return_FractionGeneric("+", "", NumPotm, Num, Den, DenPb, NumPb, NumPed, DenPed, DenPotm)
            ' Id "2" keeps this numeric line apart from the first check's output in the same
            ' result.
            MyCalc.Add_GenericEquations("RAT", "2", OutEq, Math.Round(RAT, 3), " 4.8.3.3.1")
            '
            MyCalc.Add_SimpleEqual("Strong axis moment capacity from above M", "x.cap.2", CStr(Math.Round(MxDES, MyI.RoundM)), MyI.UnitM)
            MyCalc.Add_SimpleEqual("Weak axis moment capacity from above M", "y.cap.2", CStr(Math.Round(MyDES, MyI.RoundM)), MyI.UnitM)
L0:
            Return RAT
        End Function

        ''' <summary>
        ''' This variant has no moment factors. Each moment term adds a design moment to its extra
        ''' moment, as in MyED + DMyED, before taking the absolute value.
        ''' </summary>
        Private Function BS5950_CombinedCheck_General_Tension(ByRef Ned As Double, ByRef Nrk As Double, ByRef MyED As Double, ByRef DMyED As Double, ByRef MyRK As Double, ByRef MzEd As Double, ByRef DMzED As Double, ByRef MzRK As Double, ByRef MyCalc As MyXML_Result, ByRef MyI As ProjectInformation, ByRef MxDES As Double, ByRef MyDES As Double, ByRef FCAPdes As Double) As Double
            On Error GoTo L0
            Dim RAT As Double = 100.0
            ' Example: Ned/Nrk = 0.2, |MyED + DMyED| = 40 with MyRK = 100, and |MzEd + DMzED| = 10
            ' with MzRK = 50, give 0.2 + 0.4 + 0.2 = 0.8.
            RAT = Math.Abs(Ned) / Nrk + Math.Abs(MyED + DMyED) / MyRK + Math.Abs(MzEd + DMzED) / MzRK
            ' MxDES is solved against MyRK and MyDES against MzRK. With the example above, MxDES =
            ' (1 − 0.2 − 0.2)·100 = 60, which is the total y moment including DMyED.
            MxDES = (1.0 - Math.Abs(Ned) / Nrk - Math.Abs(MzEd + DMzED) / MzRK) * MyRK
            MxDES = Math.Max(MxDES, 0.0)
            MyDES = (1.0 - Math.Abs(Ned) / Nrk - Math.Abs(MyED + DMyED) / MyRK) * MzRK
            MyDES = Math.Max(MyDES, 0.0)
            ' With both moment terms at 0.4 and 0.2 and Nrk = 500, this leaves 0.4·500 = 200 of
            ' axial capacity.
            FCAPdes = (1.0 - Math.Abs(MyED + DMyED) / MyRK - Math.Abs(MzEd + DMzED) / MzRK) * Nrk
            FCAPdes = Math.Max(FCAPdes, 0.0)
            Dim OutEq(2) As String
            ' The denominator arrays start with three slots, because the axial term's denominator
            ' has three symbol pairs.
            Dim Num(0), NumPed(2), NumPotm(0), NumPb(2) As String
            Dim Den(0), DenPed(2), DenPotm(2), DenPb(0) As String
            Num(0) = "N"
            Den(0) = "ed"
            NumPed(0) = "X"
            DenPed(0) = "y"
            NumPed(1) = "N"
            DenPed(1) = "rk"
            NumPed(2) = "/" + GREEK_GAMMA
            DenPed(2) = "M1"
            OutEq(0) = MyCalc.Return_FractionGeneric("", "", NumPotm, Num, Den, DenPb, NumPb, NumPed, DenPed, DenPotm)
            '
            ReDim Num(3)
            ReDim Den(3)
            ReDim DenPb(3)
            ReDim NumPotm(3)
            Num(0) = "K"
            Den(0) = "yy"
            Num(1) = "(M"
            Den(1) = "yED"
            Num(2) = "+ " + GREEK_DELTA_CAP + "M"
            Den(2) = "yED"
            Num(3) = ")"
            NumPed(0) = "X"
            DenPed(0) = "LT"
            NumPed(1) = "M"
            DenPed(1) = "yRK"
            '
            OutEq(1) = MyCalc.Return_FractionGeneric("+", "", NumPotm, Num, Den, DenPb, NumPb, NumPed, DenPed, DenPotm)
            Num(0) = "K"
            Den(0) = "yz"
            Num(1) = "(M"
            Den(1) = "zED"
            Num(2) = "+ " + GREEK_DELTA_CAP + "M"
            Den(2) = "zED"
            Num(3) = ")"
            ReDim NumPed(1)
            ReDim DenPed(1)
            ReDim DenPotm(1)
            ReDim NumPb(1)
            NumPed(0) = "M"
            DenPed(0) = "zRK"
            NumPed(1) = "/" + GREEK_GAMMA
            DenPed(1) = "M1"
            '
            OutEq(2) = MyCalc.Return_FractionGeneric("+", "", NumPotm, Num, Den, DenPb, NumPb, NumPed, DenPed, DenPotm)
            ' The symbolic form is recorded under id "1" and labelled with the Eq. 6.61 reference.
            MyCalc.Add_GenericEquations("Combined stress check RAT", "1", OutEq, Math.Round(RAT, 3), " Eq. 6.61")
            '
            '
            ReDim Num(0)
            ReDim Den(0)
            ReDim DenPb(0)
            ReDim NumPotm(0)
            ReDim NumPed(2)
            ReDim DenPed(2)
            ReDim DenPotm(2)
            ReDim NumPb(2)
            Num(0) = CStr(Math.Round(Ned, MyI.RoundF)) + MyI.UnitF
            ' In the numeric line, the factor slots on either side of Nrk are left empty, so only
            ' the forces appear.
            NumPed(0) = ""
            NumPed(1) = CStr(Math.Round(Nrk, MyI.RoundF)) + MyI.UnitF
            NumPed(2) = ""
            OutEq(0) = MyCalc.Return_FractionGeneric("", "", NumPotm, Num, Den, DenPb, NumPb, NumPed, DenPed, DenPotm)
            '
            ReDim Num(3)
            ReDim Den(3)
            ReDim DenPb(3)
            ReDim NumPotm(3)
            ' The leading factor slot is empty because this check applies no moment factor to the
            ' numbers.
            Num(0) = ""
            Num(1) = "(" + CStr(Math.Round(MyED, MyI.RoundM)) + MyI.UnitM
            Num(2) = "+ " + CStr(Math.Round(DMyED, MyI.RoundM)) + MyI.UnitM
            Num(3) = ")"
            NumPed(0) = ""
            NumPed(1) = CStr(Math.Round(MyRK, MyI.RoundM)) + MyI.UnitM
            OutEq(1) = MyCalc.Return_FractionGeneric("+", "", NumPotm, Num, Den, DenPb, NumPb, NumPed, DenPed, DenPotm)
            Num(0) = ""
            Num(1) = "(" + CStr(Math.Round(MzEd, MyI.RoundM)) + MyI.UnitM
            Num(2) = "+ " + CStr(Math.Round(DMzED, MyI.RoundM)) + MyI.UnitM
            Num(3) = ")"
            ReDim NumPed(1)
            ReDim DenPed(1)
            ReDim DenPotm(1)
            ReDim NumPb(1)
            NumPed(0) = CStr(Math.Round(MzRK, MyI.RoundM)) + MyI.UnitM
            NumPed(1) = ""
            OutEq(2) = MyCalc.Return_FractionGeneric("+", "", NumPotm, Num, Den, DenPb, NumPb, NumPed, DenPed, DenPotm)
            MyCalc.Add_GenericEquations("RAT", "1", OutEq, Math.Round(RAT, 3), " Eq. 6.61")
            '
            MyCalc.Add_SimpleEqual("Strong axis moment capacity from 6.61 M", "y.cap.61", CStr(Math.Round(MxDES, MyI.RoundM)), MyI.UnitM)
            MyCalc.Add_SimpleEqual("Weak axis moment capacity from 6.61 M", "z.cap.61", CStr(Math.Round(MyDES, MyI.RoundM)), MyI.UnitM)
L0:
            Return RAT
        End Function
#Region "Members in axial compression and bending BS5950-1 2000"
        'Abaco pag 110
        Public Function BS5950_CombinedCheck_Hsection_aXX_1(ByRef Ned As Double, ByRef Pcx As Double, ByRef mmxx As Double, ByRef Mxx As Double, ByRef Mcx As Double, ByRef MxDES As Double, ByRef Ndes As Double) As Double
            Dim RAT As Double = 100.0
            ' The moment term is amplified by (1 + 0.5·|Ned|/Pcx). For example, Ned/Pcx = 0.4,
            ' mmxx = 1, Mxx = 150 and Mcx = 300 give 0.4 + 0.5·1.2 = 1.0.
            RAT = Math.Abs(Ned / Pcx) + mmxx * Math.Abs(Mxx) / Mcx * (1.0 + 0.5 * Math.Abs(Ned) / Pcx)
            ' This solves the ratio for Mxx. With the numbers above, (0.6/1.2)·300/1 = 150, which
            ' is the moment that gives RAT = 1.
            MxDES = ((1.0 - Math.Abs(Ned / Pcx)) / (1.0 + 0.5 * Math.Abs(Ned) / Pcx)) * Mcx / mmxx
            MxDES = Math.Max(MxDES, 0.0)
            ' The amplification factor is evaluated at the current Ned and held fixed here, rather
            ' than solved together with the axial force.
            Ndes = (1.0 - mmxx * Math.Abs(Mxx) / Mcx * (1.0 + 0.5 * Math.Abs(Ned) / Pcx)) * Pcx
            Ndes = Math.Max(Ndes, 0.0)

            Return RAT
        End Function
        ''' <summary>
        ''' This is the lateral-torsional form: a plain linear sum of the axial term over Pcy and
        ''' the moment term over Mb.
        ''' </summary>
        Public Function BS5950_CombinedCheck_Hsection_aXX_2(ByRef Ned As Double, ByRef Pcy As Double, ByRef Mxx As Double, ByRef Mb As Double, ByRef mLT As Double, ByRef MxDES As Double, ByRef Ndes As Double) As Double
            Dim RAT As Double = 100.0
            ' Example: Ned/Pcy = 0.5 and mLT·|Mxx|/Mb = 0.3 give RAT = 0.8.
            RAT = Math.Abs(Ned / Pcy) + mLT * Math.Abs(Mxx) / Mb
            ' Example: Ned/Pcy = 0.5, Mb = 200 and mLT = 0.8 give 0.5·200/0.8 = 125.
            MxDES = (1.0 - Math.Abs(Ned / Pcy)) * Mb / mLT
            MxDES = Math.Max(MxDES, 0.0)
            Ndes = (1.0 - mLT * Math.Abs(Mxx) / Mb) * Pcy
            Ndes = Math.Max(Ndes, 0.0)

            Return RAT
        End Function

#End Region
        '------------------------------------------------------------------------------------------------------------
        Private Function BS5950_Mbx_Buckling(ByRef S As SteelBeam, ByRef SectionClass As Integer, ByRef Fy As Double, ByRef Leff As Double, ByRef ZxEff As Double, ByRef MyI As ProjectInformation) As Double
            Dim mb As Double = BS5950_LamdaLT(S, Leff, MyI, SectionClass, ZxEff)
            Dim lamdalo As Double = BS5950_LamdaL0(Fy, MyI.UnitSystem)
            Dim Pbc As Double = Fy
            ' Up to the limiting slenderness, the full Fy is used. Above it, the reduced strength
            ' comes from BS5950_Return_Buckling_Fy.
            If mb > lamdalo Then
                Pbc = BS5950_Return_Buckling_Fy(mb, Fy, MyI)
            End If
            ' ConvFY and ConvDX are multiplied into the product of modulus and strength, so the
            ' result is expressed in the project's unit settings.
            Dim MbRk As Double = ZxEff * Pbc * MyI.ConvFY * MyI.ConvDX
            Return MbRk
        End Function
    End Class
End Module
End Namespace
