' Computes envelope values of internal forces, displacements and rotations from a helical pile's
' analysis results, and draws moment and shear diagrams along the pile. Each quantity uses a
' layered path. A per-stress-point routine scans every PYpileRES entry, and an array routine loops
' over the StressPoint array and keeps the lowest minimum and highest maximum. A Function then
' returns the larger absolute value, and parameterless overloads feed it MyRes.StressPoints. All
' envelope accumulators start at zero, so minima never exceed zero and maxima never fall below it.
' The drawing routines copy the chosen top and bottom values into arrays and hand them to
' Draw_Along_Points.
Imports DEEPEX2014
Imports OpenTK.Graphics.OpenGL

Namespace DEEPEX2014
Partial Module MOD_PileClass
    Partial Public Class Pile

#Region "moments xx"
        ''' <summary>
        ''' Returns the largest XX moment magnitude over all stress points, whatever its sign. For
        ''' example, an envelope of -80 to 50 returns 80. Cap moments never enter here, because the
        ''' envelope routine passes False for the cap option.
        ''' </summary>
        Function ReturnMaxMomentXX(ByRef S() As MOD_HelicalPileResults.StressPoint) As Double
            Dim MyMmin As Double
            Dim MyMmax As Double

            ReturnMaxMinMomentXX(MyMmin, MyMmax, S)
            Return Math.Max(Math.Abs(MyMmin), Math.Abs(MyMmax))
        End Function

        ''' <summary>
        ''' Combines per-point envelopes into one XX range. An empty array has an upper bound of -1,
        ''' so the loop does not run and both outputs stay zero. There is no Nothing check, so
        ''' callers must pass an allocated array. If all moments are positive, the minimum stays at
        ''' its zero start.
        ''' </summary>
        Sub ReturnMaxMinMomentXX(ByRef MyMmin As Double, ByRef MyMmax As Double, ByRef S() As MOD_HelicalPileResults.StressPoint)
            Dim ct As Integer
            Dim Mmin As Double
            Dim Mmax As Double
            MyMmin = 0
            MyMmax = 0

            For ct = 0 To S.GetUpperBound(0)
                ReturnMaxMinMomentXXbase(ct, Mmin, Mmax, S(ct), False)
                MyMmin = Math.Min(Mmin, MyMmin)
                MyMmax = Math.Max(Mmax, MyMmax)
            Next ct
        End Sub

        ''' <summary>
        ''' Takes both the top and bottom XX moment of every PYpileRES entry. With OptConsiderCAP,
        ''' McapXX raises the maximum and its negation lowers the minimum, so the cap acts as a
        ''' symmetric band. For example, McapXX = 40 widens the range to at least -40..40.
        ''' </summary>
        Sub ReturnMaxMinMomentXXbase(ByRef MyN As Integer, ByRef MyMmin As Double, ByRef MyMmax As Double, ByRef S As MOD_HelicalPileResults.StressPoint, OptConsiderCAP As Boolean)
            Dim ct As Integer
            MyMmin = 0
            MyMmax = 0

            For ct = 0 To S.PYpileRES.GetUpperBound(0)
                MyMmax = Math.Max(MyMmax, S.PYpileRES(ct).MBOT_XX)
                MyMmax = Math.Max(MyMmax, S.PYpileRES(ct).MTOP_XX)

                MyMmin = Math.Min(MyMmin, S.PYpileRES(ct).MBOT_XX)
                MyMmin = Math.Min(MyMmin, S.PYpileRES(ct).MTOP_XX)
            Next
            If OptConsiderCAP = True Then
                For ct = 0 To S.PYpileRES.GetUpperBound(0)
                    MyMmax = Math.Max(MyMmax, S.PYpileRES(ct).McapXX)
                    MyMmin = Math.Min(MyMmin, -S.PYpileRES(ct).McapXX)
                Next
            End If
        End Sub

        ''' <summary>
        ''' Keeps only a maximum over the top and bottom combined moments, starting from zero. If
        ''' every combined value is negative or zero, the result is 0.
        ''' </summary>
        Sub ReturnMaxMomentXXComb(ByRef MyN As Integer, ByRef MyMmax As Double, ByRef S As MOD_HelicalPileResults.StressPoint)
            Dim ct As Integer
            MyMmax = 0

            For ct = 0 To S.PYpileRES.GetUpperBound(0)
                MyMmax = Math.Max(MyMmax, S.PYpileRES(ct).MBOT_COMB)
                MyMmax = Math.Max(MyMmax, S.PYpileRES(ct).MTOP_COMB)
            Next
        End Sub

#End Region

#Region "moments yy"
        ''' <summary>
        ''' Uses the stress points of the pile's current results in MyRes.
        ''' </summary>
        Function ReturnMaxMomentYY() As Double
            Return ReturnMaxMomentYY(MyRes.StressPoints)
        End Function

        ''' <summary>
        ''' Same absolute-value reduction as the XX version. The cap is likewise excluded, because
        ''' the array routine passes False.
        ''' </summary>
        Function ReturnMaxMomentYY(ByRef S() As MOD_HelicalPileResults.StressPoint) As Double
            Dim MyMmin As Double
            Dim MyMmax As Double

            ReturnMaxMinMomentYY(MyMmin, MyMmax, S)
            Return Math.Max(Math.Abs(MyMmin), Math.Abs(MyMmax))
        End Function

        ''' <summary>
        ''' Mirrors the XX envelope. It calls the five-argument overload of the same name, which VB
        ''' picks by signature, for each stress point.
        ''' </summary>
        Sub ReturnMaxMinMomentYY(ByRef MyMmin As Double, ByRef MyMmax As Double, ByRef S() As MOD_HelicalPileResults.StressPoint)
            Dim ct As Integer
            Dim Mmin As Double
            Dim Mmax As Double
            MyMmin = 0
            MyMmax = 0

            For ct = 0 To S.GetUpperBound(0)
                ReturnMaxMinMomentYY(ct, Mmin, Mmax, S(ct), False)
                MyMmin = Math.Min(Mmin, MyMmin)
                MyMmax = Math.Max(Mmax, MyMmax)
            Next ct
        End Sub

        ''' <summary>
        ''' Scans top and bottom YY moments. With the cap option, it widens the range by ±McapYY, in
        ''' the same way as the XX routine.
        ''' </summary>
        Sub ReturnMaxMinMomentYY(ByRef MyN As Integer, ByRef MyMmin As Double, ByRef MyMmax As Double, ByRef S As MOD_HelicalPileResults.StressPoint, OptConsiderCAP As Boolean)
            Dim ct As Integer
            MyMmin = 0
            MyMmax = 0

            For ct = 0 To S.PYpileRES.GetUpperBound(0)
                MyMmax = Math.Max(MyMmax, S.PYpileRES(ct).MBOT_YY)
                MyMmax = Math.Max(MyMmax, S.PYpileRES(ct).MTOP_YY)

                MyMmin = Math.Min(MyMmin, S.PYpileRES(ct).MBOT_YY)
                MyMmin = Math.Min(MyMmin, S.PYpileRES(ct).MTOP_YY)
            Next
            If OptConsiderCAP = True Then
                For ct = 0 To S.PYpileRES.GetUpperBound(0)
                    MyMmax = Math.Max(MyMmax, S.PYpileRES(ct).McapYY)
                    MyMmin = Math.Min(MyMmin, -S.PYpileRES(ct).McapYY)
                Next
            End If
        End Sub
#End Region

#Region "shear xx"
        ''' <summary>
        ''' Unlike the moment functions, the shear entry points pass the cap option through to the
        ''' per-point scan.
        ''' </summary>
        Function ReturnMaxShearXX(OptIncludeShearCap As Boolean) As Double
            Return ReturnMaxShearXX(MyRes.StressPoints, OptIncludeShearCap)
        End Function

        ''' <summary>
        ''' Reduces the XX shear envelope to one magnitude. For example, -12 and 9 give 12.
        ''' </summary>
        Function ReturnMaxShearXX(ByRef S() As MOD_HelicalPileResults.StressPoint, OptIncludeShearCap As Boolean) As Double
            Dim MyMmin As Double
            Dim MyMmax As Double

            ReturnMaxMinShearXX(MyMmin, MyMmax, S, OptIncludeShearCap)
            Return Math.Max(Math.Abs(MyMmin), Math.Abs(MyMmax))
        End Function

        ''' <summary>
        ''' Accumulates per-point shear envelopes. The same zero start and empty-array behaviour
        ''' apply as for the moment routines.
        ''' </summary>
        Sub ReturnMaxMinShearXX(ByRef MyMmin As Double, ByRef MyMmax As Double, ByRef S() As MOD_HelicalPileResults.StressPoint, OptIncludeShearCap As Boolean)
            Dim ct As Integer
            Dim Mmin As Double
            Dim Mmax As Double
            MyMmin = 0
            MyMmax = 0

            For ct = 0 To S.GetUpperBound(0)
                ReturnMaxMinShear(ct, Mmin, Mmax, S(ct), OptIncludeShearCap)
                MyMmin = Math.Min(Mmin, MyMmin)
                MyMmax = Math.Max(Mmax, MyMmax)
            Next ct
        End Sub

        ''' <summary>
        ''' Scans top and bottom XX shear for every segment entry. With the cap option, bottom cap
        ''' shears of both directions (VcapBOT and VcapBOTYY) can raise the maximum, and top cap
        ''' shears of both directions can lower the minimum. So the XX envelope then also reflects
        ''' YY cap values.
        ''' </summary>
        Sub ReturnMaxMinShear(ByRef MyN As Integer, ByRef MyVmin As Double, ByRef MyVmax As Double, ByRef S As MOD_HelicalPileResults.StressPoint, OptIncludeShearCap As Boolean)
            Dim ct As Integer
            MyVmin = 0
            MyVmax = 0

            For ct = 0 To S.PYpileRES.GetUpperBound(0)
                MyVmax = Math.Max(MyVmax, S.PYpileRES(ct).VBOT_XX)
                MyVmax = Math.Max(MyVmax, S.PYpileRES(ct).VTOP_XX)

                MyVmin = Math.Min(MyVmin, S.PYpileRES(ct).VBOT_XX)
                MyVmin = Math.Min(MyVmin, S.PYpileRES(ct).VTOP_XX)
            Next
            If OptIncludeShearCap = True Then
                For ct = 0 To S.PYpileRES.GetUpperBound(0)
                    MyVmax = Math.Max(MyVmax, S.PYpileRES(ct).VcapBOT)
                    MyVmax = Math.Max(MyVmax, S.PYpileRES(ct).VcapBOTYY)
                    MyVmin = Math.Min(MyVmin, S.PYpileRES(ct).VcapTOP)
                    MyVmin = Math.Min(MyVmin, S.PYpileRES(ct).VcapTOPYY)
                Next
                MyVmin = Math.Min(MyVmax, -Math.Abs(MyVmin))
            End If

        End Sub

#End Region

#Region "shear yy"
        ''' <summary>
        ''' YY shear has no cap option; only member shears contribute.
        ''' </summary>
        Function ReturnMaxShearYY() As Double
            Return ReturnMaxShearYY(MyRes.StressPoints)
        End Function

        ''' <summary>
        ''' Returns the larger magnitude of the YY shear envelope over MyRes or a given array.
        ''' </summary>
        Function ReturnMaxShearYY(ByRef S() As MOD_HelicalPileResults.StressPoint) As Double
            Dim MyMmin As Double
            Dim MyMmax As Double

            ReturnMaxMinShearYY(MyMmin, MyMmax, S)
            Return Math.Max(Math.Abs(MyMmin), Math.Abs(MyMmax))
        End Function

        ''' <summary>
        ''' Loops over stress points and merges each point's YY shear range, starting from zero.
        ''' </summary>
        Sub ReturnMaxMinShearYY(ByRef MyMmin As Double, ByRef MyMmax As Double, ByRef S() As MOD_HelicalPileResults.StressPoint)
            Dim ct As Integer
            Dim Mmin As Double
            Dim Mmax As Double
            MyMmin = 0
            MyMmax = 0

            For ct = 0 To S.GetUpperBound(0)
                ReturnMaxMinShearYY(ct, Mmin, Mmax, S(ct))
                MyMmin = Math.Min(Mmin, MyMmin)
                MyMmax = Math.Max(Mmax, MyMmax)
            Next ct
        End Sub

        ''' <summary>
        ''' Takes top and bottom YY shears of every PYpileRES entry; cap shears are not considered.
        ''' </summary>
        Sub ReturnMaxMinShearYY(ByRef MyN As Integer, ByRef MyVmin As Double, ByRef MyVmax As Double, ByRef S As MOD_HelicalPileResults.StressPoint)
            Dim ct As Integer
            MyVmin = 0
            MyVmax = 0

            For ct = 0 To S.PYpileRES.GetUpperBound(0)
                MyVmax = Math.Max(MyVmax, S.PYpileRES(ct).VBOT_YY)
                MyVmax = Math.Max(MyVmax, S.PYpileRES(ct).VTOP_YY)

                MyVmin = Math.Min(MyVmin, S.PYpileRES(ct).VBOT_YY)
                MyVmin = Math.Min(MyVmin, S.PYpileRES(ct).VTOP_YY)
            Next


        End Sub
#End Region

#Region "dz & dx"
        ''' <summary>
        ''' Convenience overload that reads the current results' stress points.
        ''' </summary>
        Sub ReturnMaxMinDZ(ByRef MyDzmin As Double, ByRef MyDZmax As Double)
            Call ReturnMaxMinDZ(MyDzmin, MyDZmax, MyRes.StressPoints)
        End Sub

        ''' <summary>
        ''' Reads only the first entry, PYpileRES(0), of each stress point rather than every segment
        ''' entry. For example, first-entry DZ values of 2 and -5 give -5..2 whatever later entries
        ''' hold. There is no Nothing check on S here.
        ''' </summary>
        Sub ReturnMaxMinDZ(ByRef MyDzmin As Double, ByRef MyDZmax As Double, ByRef S() As MOD_HelicalPileResults.StressPoint)

            Dim ct As Integer
            MyDzmin = 0
            MyDZmax = 0

            For ct = 0 To S.GetUpperBound(0)


                MyDZmax = Math.Max(MyDZmax, S(ct).PYpileRES(0).DZ)
                MyDzmin = Math.Min(MyDzmin, S(ct).PYpileRES(0).DZ)

            Next

        End Sub

        ''' <summary>
        ''' Despite the shared name, this per-point overload scans DZ across every segment entry of
        ''' one stress point, unlike the array overload above.
        ''' </summary>
        Sub ReturnMaxMinDZ(ByRef MyN As Integer, ByRef MyDXmin As Double, ByRef MyDXmax As Double, ByRef S As MOD_HelicalPileResults.StressPoint)
            Dim ct As Integer
            MyDXmin = 0
            MyDXmax = 0

            For ct = 0 To S.PYpileRES.GetUpperBound(0)
                MyDXmax = Math.Max(MyDXmax, S.PYpileRES(ct).DZ)
                MyDXmin = Math.Min(MyDXmin, S.PYpileRES(ct).DZ)



            Next

        End Sub


        ''' <summary>
        ''' Per-point DX range over all segment entries, with zero as the starting bound on both
        ''' sides.
        ''' </summary>
        Sub ReturnMaxMinDX(ByRef MyN As Integer, ByRef MyDXmin As Double, ByRef MyDXmax As Double, ByRef S As MOD_HelicalPileResults.StressPoint)
            Dim ct As Integer
            MyDXmin = 0
            MyDXmax = 0

            For ct = 0 To S.PYpileRES.GetUpperBound(0)
                MyDXmax = Math.Max(MyDXmax, S.PYpileRES(ct).DX)
                MyDXmin = Math.Min(MyDXmin, S.PYpileRES(ct).DX)



            Next

        End Sub

        ''' <summary>
        ''' Largest lateral DX displacement magnitude for the current results.
        ''' </summary>
        Function ReturnMaxDispDX() As Double
            Return ReturnMaxDispDX(MyRes.StressPoints)
        End Function

        ''' <summary>
        ''' Returns the larger of |min| and |max|. For example, -3 and 7 give 7.
        ''' </summary>
        Function ReturnMaxDispDX(ByRef S() As MOD_HelicalPileResults.StressPoint) As Double
            Dim myDxMin As Double
            Dim myDxmax As Double

            ReturnMaxMinDX(myDxMin, myDxmax, S)
            Return Math.Max(Math.Abs(myDxMin), Math.Abs(myDxmax))
        End Function


        ''' <summary>
        ''' A Nothing array returns 0..0 instead of failing, so this is callable before results
        ''' exist.
        ''' </summary>
        Sub ReturnMaxMinDX(ByRef MyDXmin As Double, ByRef MyDXmax As Double, ByRef S() As MOD_HelicalPileResults.StressPoint)
            Dim ct As Integer
            Dim Dxmin As Double
            Dim DXmax As Double
            MyDXmax = 0
            MyDXmin = 0

            If S Is Nothing Then Exit Sub

            For ct = 0 To S.GetUpperBound(0)
                ReturnMaxMinDX(ct, Dxmin, DXmax, S(ct))
                MyDXmax = Math.Max(DXmax, MyDXmax)
                MyDXmin = Math.Min(Dxmin, MyDXmin)
            Next ct
        End Sub

#End Region

#Region "dy"
        ''' <summary>
        ''' Largest DY displacement magnitude for the current results.
        ''' </summary>
        Function ReturnMaxDispDY() As Double
            Return ReturnMaxDispDY(MyRes.StressPoints)
        End Function

        ''' <summary>
        ''' Same absolute-value reduction as for DX, applied to the DY envelope.
        ''' </summary>
        Function ReturnMaxDispDY(ByRef S() As MOD_HelicalPileResults.StressPoint) As Double
            Dim myDymin As Double
            Dim myDymax As Double

            ReturnMaxMinDy(myDymin, myDymax, S)
            Return Math.Max(Math.Abs(myDymin), Math.Abs(myDymax))
        End Function

        ''' <summary>
        ''' Returns 0..0 for a Nothing array; otherwise it merges each point's DY range.
        ''' </summary>
        Sub ReturnMaxMinDy(ByRef MyDymin As Double, ByRef MyDymax As Double, ByRef S() As MOD_HelicalPileResults.StressPoint)
            Dim ct As Integer
            Dim Dxmin As Double
            Dim DXmax As Double
            MyDymax = 0
            MyDymin = 0

            If S Is Nothing Then Exit Sub

            For ct = 0 To S.GetUpperBound(0)
                ReturnMaxMinDy(ct, Dxmin, DXmax, S(ct))
                MyDymax = Math.Max(DXmax, MyDymax)
                MyDymin = Math.Min(Dxmin, MyDymin)
            Next ct
        End Sub

        ''' <summary>
        ''' Scans DY over all segment entries of one stress point.
        ''' </summary>
        Sub ReturnMaxMinDy(ByRef MyN As Integer, ByRef MyDYmin As Double, ByRef MyDYmax As Double, ByRef S As MOD_HelicalPileResults.StressPoint)
            Dim ct As Integer
            MyDYmin = 0
            MyDYmax = 0

            For ct = 0 To S.PYpileRES.GetUpperBound(0)
                MyDYmax = Math.Max(MyDYmax, S.PYpileRES(ct).DY)
                MyDYmin = Math.Min(MyDYmin, S.PYpileRES(ct).DY)
            Next

        End Sub
#End Region

#Region "Ry"
        ''' <summary>
        ''' Per-point RY rotation range. The same zero start applies, so one-signed rotations still
        ''' report 0 on the other side.
        ''' </summary>
        Sub ReturnMaxMinRY(ByRef MyN As Integer, ByRef MyDXmin As Double, ByRef MyDXmax As Double, ByRef S As MOD_HelicalPileResults.StressPoint)
            Dim ct As Integer
            MyDXmin = 0
            MyDXmax = 0

            For ct = 0 To S.PYpileRES.GetUpperBound(0)
                MyDXmax = Math.Max(MyDXmax, S.PYpileRES(ct).RY)
                MyDXmin = Math.Min(MyDXmin, S.PYpileRES(ct).RY)

            Next

        End Sub

        ''' <summary>
        ''' Largest RY rotation magnitude for the current results.
        ''' </summary>
        Function ReturnMaxDispRY() As Double
            Return ReturnMaxDispRY(MyRes.StressPoints)
        End Function

        ''' <summary>
        ''' Reduces the RY envelope to the larger absolute value.
        ''' </summary>
        Function ReturnMaxDispRY(ByRef S() As MOD_HelicalPileResults.StressPoint) As Double
            Dim myDXmin As Double
            Dim myDXmax As Double

            ReturnMaxMinRY(myDXmin, myDXmax, S)
            Return Math.Max(Math.Abs(myDXmin), Math.Abs(myDXmax))
        End Function

        ''' <summary>
        ''' Merges per-point RY ranges, returning 0..0 when S is Nothing.
        ''' </summary>
        Sub ReturnMaxMinRY(ByRef MyDXmin As Double, ByRef MyDXmax As Double, ByRef S() As MOD_HelicalPileResults.StressPoint)
            Dim ct As Integer
            Dim Dxmin As Double
            Dim DXmax As Double
            MyDXmax = 0
            MyDXmin = 0

            If S Is Nothing Then Exit Sub

            For ct = 0 To S.GetUpperBound(0)
                ReturnMaxMinRY(ct, Dxmin, DXmax, S(ct))
                MyDXmax = Math.Max(DXmax, MyDXmax)
                MyDXmin = Math.Min(Dxmin, MyDXmin)
            Next ct
        End Sub
#End Region

#Region "rX"
        ''' <summary>
        ''' Per-point RX rotation range over all segment entries, starting from zero.
        ''' </summary>
        Sub ReturnMaxMinRX(ByRef MyN As Integer, ByRef MyDXmin As Double, ByRef MyDXmax As Double, ByRef S As MOD_HelicalPileResults.StressPoint)
            Dim ct As Integer
            MyDXmin = 0
            MyDXmax = 0

            For ct = 0 To S.PYpileRES.GetUpperBound(0)
                MyDXmax = Math.Max(MyDXmax, S.PYpileRES(ct).RX)
                MyDXmin = Math.Min(MyDXmin, S.PYpileRES(ct).RX)

            Next

        End Sub

        ''' <summary>
        ''' Largest RX rotation magnitude for the current results.
        ''' </summary>
        Function ReturnMaxDispRX() As Double
            Return ReturnMaxDispRX(MyRes.StressPoints)
        End Function

        ''' <summary>
        ''' Reduces the RX envelope to the larger absolute value.
        ''' </summary>
        Function ReturnMaxDispRX(ByRef S() As MOD_HelicalPileResults.StressPoint) As Double
            Dim myDXmin As Double
            Dim myDXmax As Double

            ReturnMaxMinRX(myDXmin, myDXmax, S)
            Return Math.Max(Math.Abs(myDXmin), Math.Abs(myDXmax))
        End Function


        ''' <summary>
        ''' Merges per-point RX ranges, returning 0..0 when S is Nothing.
        ''' </summary>
        Sub ReturnMaxMinRX(ByRef MyDXmin As Double, ByRef MyDXmax As Double, ByRef S() As MOD_HelicalPileResults.StressPoint)
            Dim ct As Integer
            Dim Dxmin As Double
            Dim DXmax As Double
            MyDXmax = 0
            MyDXmin = 0

            If S Is Nothing Then Exit Sub

            For ct = 0 To S.GetUpperBound(0)
                ReturnMaxMinRX(ct, Dxmin, DXmax, S(ct))
                MyDXmax = Math.Max(DXmax, MyDXmax)
                MyDXmin = Math.Min(Dxmin, MyDXmin)
            Next ct
        End Sub
#End Region

#Region "dxMax"
        ''' <summary>
        ''' Keeps only the highest DxMax of one stress point. Because it starts at zero, negative
        ''' values are never reported.
        ''' </summary>
        Sub ReturnMaxDxMax(ByRef MyN As Integer, ByRef MyDXmax As Double, ByRef S As MOD_HelicalPileResults.StressPoint)
            Dim ct As Integer
            MyDXmax = 0

            For ct = 0 To S.PYpileRES.GetUpperBound(0)
                MyDXmax = Math.Max(MyDXmax, S.PYpileRES(ct).DxMax)
            Next
        End Sub
#End Region

#Region "Rot Max"
        ''' <summary>
        ''' Uses the resultant rotation, the square root of RX squared plus RY squared. For example,
        ''' RX = 3 and RY = 4 give 5, so the result is never negative.
        ''' </summary>
        Sub ReturnMaxRotMax(ByRef MyN As Integer, ByRef MyDXmax As Double, ByRef S As MOD_HelicalPileResults.StressPoint)
            Dim ct As Integer
            MyDXmax = 0

            For ct = 0 To S.PYpileRES.GetUpperBound(0)
                MyDXmax = Math.Max(MyDXmax, Math.Sqrt((S.PYpileRES(ct).RX ^ 2 + S.PYpileRES(ct).RY ^ 2)))
            Next
        End Sub
#End Region

        ''' <summary>
        ''' Returns the signed axial force with the larger magnitude, so compression versus tension
        ''' is kept. For example, Pmax = 120 and Pmin = -150 return -150. A tie such as 100 and -100
        ''' returns Pmax.
        ''' </summary>
        Function ReturnMaxMinAxialCritical() As Double
            Dim Pmin As Double
            Dim Pmax As Double
            ReturnMaxMinAxial(Pmin, Pmax, MyRes.StressPoints)
            If Pmax >= Math.Abs(Pmin) Then
                Return Pmax
            Else
                Return Pmin
            End If
        End Function

        ''' <summary>
        ''' Overload over the current results' stress points.
        ''' </summary>
        Sub ReturnMaxMinAxial(ByRef Pmin As Double, ByRef Pmax As Double)
            ReturnMaxMinAxial(Pmin, Pmax, MyRes.StressPoints)
        End Sub

        ''' <summary>
        ''' Merges per-point axial ranges without the cap contribution (False). A Nothing array
        ''' gives 0..0.
        ''' </summary>
        Sub ReturnMaxMinAxial(ByRef MyDymin As Double, ByRef MyDymax As Double, ByRef S() As MOD_HelicalPileResults.StressPoint)
            Dim ct As Integer
            Dim Dxmin As Double
            Dim DXmax As Double
            MyDymax = 0
            MyDymin = 0

            If S Is Nothing Then Exit Sub

            For ct = 0 To S.GetUpperBound(0)
                ReturnMaxMinP(ct, Dxmin, DXmax, S(ct), False)
                MyDymax = Math.Max(DXmax, MyDymax)
                MyDymin = Math.Min(Dxmin, MyDymin)
            Next ct
        End Sub

        ''' <summary>
        ''' The maximum comes from Paxial and the minimum from PaxialBot of each entry. With the cap
        ''' option, Pcap is added on the side matching the sign of Paxial. For example, Paxial = -20
        ''' and Pcap = 50 let -50 lower the minimum. A Paxial of exactly 0 counts as the positive
        ''' side.
        ''' </summary>
        Sub ReturnMaxMinP(ByRef MyN As Integer, ByRef MyPmin As Double, ByRef MyPmax As Double, ByRef S As MOD_HelicalPileResults.StressPoint, OptConsiderCap As Boolean)
            Dim ct As Integer
            MyPmin = 0
            MyPmax = 0

            If OptConsiderCap = True Then
                For ct = 0 To S.PYpileRES.GetUpperBound(0)
                    MyPmax = Math.Max(MyPmax, S.PYpileRES(ct).Paxial)

                    MyPmin = Math.Min(MyPmin, S.PYpileRES(ct).PaxialBot)
                    If S.PYpileRES(ct).Paxial >= 0 Then
                        MyPmax = Math.Max(MyPmax, S.PYpileRES(ct).Pcap)
                    Else
                        MyPmin = Math.Min(MyPmin, -S.PYpileRES(ct).Pcap)
                    End If
                Next
            Else
                For ct = 0 To S.PYpileRES.GetUpperBound(0)
                    MyPmax = Math.Max(MyPmax, S.PYpileRES(ct).Paxial)
                    MyPmin = Math.Min(MyPmin, S.PYpileRES(ct).PaxialBot)

                Next
            End If

        End Sub


        ''' <summary>
        ''' Takes the range straight from the tf_shaft array through Array_FindMin and
        ''' Array_FindMax, with no zero baseline, unlike the other envelopes.
        ''' </summary>
        Sub ReturnMaxMinSideShear(ByRef MyN As Integer, ByRef MyMmin As Double, ByRef MyMmax As Double, ByRef S As MOD_HelicalPileResults.StressPoint)

            MyMmin = Array_FindMin(S.tf_shaft)
            MyMmax = Array_FindMax(S.tf_shaft)




        End Sub

        ''' <summary>
        ''' Range of the c array of one stress point, obtained the same way as side shear with no
        ''' zero baseline.
        ''' </summary>
        Sub ReturnMaxMinSuOrC(ByRef MyN As Integer, ByRef MyMmin As Double, ByRef MyMmax As Double, ByRef S As MOD_HelicalPileResults.StressPoint)


            MyMmin = Array_FindMin(S.c)
            MyMmax = Array_FindMax(S.c)


        End Sub

        ''' <summary>
        ''' Builds top and bottom moment arrays, one value per PYpileRES entry, and draws them as
        ''' one diagram. Any runtime error, including a Nothing PYpileRES, jumps to l0 and skips
        ''' drawing.
        ''' </summary>
        Sub Draw_Pile_Moments(ByRef g As System.Drawing.Graphics, ByVal MyN As Integer, ByRef W As MOD_HelicalPileResults.StressPoint, ByVal MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFillBrush As System.Drawing.SolidBrush, ByRef Offset As Double, ByRef OptAxisType As Integer)
            On Error GoTo l0

            Dim myBot As Double()
            Dim MyTop As Double()
            Dim ii As Integer

            ' Arrays get Nmax + 1 slots, matching the entries. ReDim fills them with zeros, so an
            ' OptAxisType other than 0, 1 or 2 draws a flat zero diagram.
            Dim Nmax As Integer = W.PYpileRES.GetUpperBound(0)
            ReDim myBot(Nmax)
            ReDim MyTop(Nmax)

            Select Case OptAxisType
                Case 0

                    ' ShowGlobalsAxes selects global-axis moments instead of the local ones for
                    ' the XX and YY cases.
                    If DrawHelicalPileResults.ShowGlobalsAxes = True Then
                        For ii = 0 To Nmax
                            MyTop(ii) = W.PYpileRES(ii).MTOP_XX_global
                            myBot(ii) = W.PYpileRES(ii).MBOT_XX_global
                        Next
                    Else
                        For ii = 0 To Nmax
                            MyTop(ii) = W.PYpileRES(ii).MTOP_XX
                            myBot(ii) = W.PYpileRES(ii).MBOT_XX
                        Next
                    End If

                Case 1
                    If DrawHelicalPileResults.ShowGlobalsAxes = True Then
                        For ii = 0 To Nmax
                            MyTop(ii) = W.PYpileRES(ii).MTOP_YY_global
                            myBot(ii) = W.PYpileRES(ii).MBOT_YY_global
                        Next
                    Else
                        For ii = 0 To Nmax
                            MyTop(ii) = W.PYpileRES(ii).MTOP_YY
                            myBot(ii) = W.PYpileRES(ii).MBOT_YY
                        Next
                    End If

                ' The combined case has no global variant and ignores ShowGlobalsAxes.
                Case 2
                    For ii = 0 To Nmax
                        MyTop(ii) = W.PYpileRES(ii).MTOP_COMB
                        myBot(ii) = W.PYpileRES(ii).MBOT_COMB
                    Next
            End Select

            ' Moments use the RoundM and UnitM settings for labelling; shears use RoundF and UnitF
            ' below.
            Draw_Along_Points(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, System.Drawing.Pens.Black, Offset, MyTop, myBot, MOD_3D_Project.Project3D.GeneralInfo.RoundM, MOD_3D_Project.Project3D.GeneralInfo.UnitM, False, True)

' Error target: leaving here ends the routine quietly, with whatever was drawn so far.
l0:

        End Sub

        ''' <summary>
        ''' Draws the cap moment capacity as two curves, positive then negated, forming a symmetric
        ''' band around the member moment diagram. Top and bottom receive the same value, so each
        ''' entry is a constant step.
        ''' </summary>
        Sub Draw_PileCap_Moment(ByRef g As System.Drawing.Graphics, ByVal MyN As Integer, ByRef W As MOD_HelicalPileResults.StressPoint, ByVal MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFillBrush As System.Drawing.SolidBrush, ByRef Offset As Double, ByRef OptAxisType As Integer)
            On Error GoTo l0
            ' A red two-pixel pen distinguishes the cap band from the black member diagram.
            Dim MyPenRos1 As New System.Drawing.Pen(Brushes.Red, 2)
            Dim myBot As Double()
            Dim MyTop As Double()
            Dim ii As Integer
            Dim Nmax As Integer = W.PYpileRES.GetUpperBound(0)
            ReDim myBot(Nmax)
            ReDim MyTop(Nmax)

            Select Case OptAxisType
                Case 0
                    For ii = 0 To Nmax
                        MyTop(ii) = W.PYpileRES(ii).McapXX
                        myBot(ii) = W.PYpileRES(ii).McapXX
                    Next
                Case 1
                    For ii = 0 To Nmax
                        MyTop(ii) = W.PYpileRES(ii).McapYY
                        myBot(ii) = W.PYpileRES(ii).McapYY
                    Next
                Case 2
                    For ii = 0 To Nmax
                        ' The combined case uses the vector magnitude. For example, McapXX = 30
                        ' and McapYY = 40 give 50, drawn as +50 here and -50 in the second pass.
                        MyTop(ii) = Math.Sqrt(W.PYpileRES(ii).McapXX ^ 2 + W.PYpileRES(ii).McapYY ^ 2)
                        myBot(ii) = MyTop(ii)
                    Next
            End Select

            Draw_Along_Points(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, MyPenRos1, Offset, MyTop, myBot, MOD_3D_Project.Project3D.GeneralInfo.RoundM, MOD_3D_Project.Project3D.GeneralInfo.UnitM, False, True, False)


            ' Second pass: the arrays are reused and filled with negated values to draw the mirror
            ' curve.
            Select Case OptAxisType
                Case 0
                    For ii = 0 To Nmax
                        MyTop(ii) = -W.PYpileRES(ii).McapXX
                        myBot(ii) = -W.PYpileRES(ii).McapXX
                    Next
                Case 1
                    For ii = 0 To Nmax
                        MyTop(ii) = -W.PYpileRES(ii).McapYY
                        myBot(ii) = -W.PYpileRES(ii).McapYY
                    Next
                Case 2
                    For ii = 0 To Nmax
                        MyTop(ii) = -Math.Sqrt(W.PYpileRES(ii).McapXX ^ 2 + W.PYpileRES(ii).McapYY ^ 2)
                        myBot(ii) = MyTop(ii)
                    Next
            End Select
            Draw_Along_Points(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, MyPenRos1, Offset, MyTop, myBot, MOD_3D_Project.Project3D.GeneralInfo.RoundM, MOD_3D_Project.Project3D.GeneralInfo.UnitM, False, True, False)

l0:

        End Sub


        ''' <summary>
        ''' Same array-filling and drawing pattern as the moment diagram, applied to shears.
        ''' </summary>
        Sub Draw_Pile_Shears(ByRef g As System.Drawing.Graphics, ByVal MyN As Integer, ByRef W As MOD_HelicalPileResults.StressPoint, ByVal MyG As MODgraphs.GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFillBrush As System.Drawing.SolidBrush, ByRef Offset As Double, ByRef OptAxisType As Integer)
            On Error GoTo l0

            Dim myBot As Double() 'Taglio in punta
            Dim MyTop As Double() ' Taglio in testa
            Dim ii As Integer

            Dim Nmax As Integer = W.PYpileRES.GetUpperBound(0)
            ReDim myBot(Nmax)
            ReDim MyTop(Nmax)

            ' Case order has no effect; case 0 is XX, 1 is YY and 2 is combined. The global switch
            ' again applies to XX and YY only.
            Select Case OptAxisType
                Case 1
                    If DrawHelicalPileResults.ShowGlobalsAxes = True Then
                        For ii = 0 To Nmax
                            MyTop(ii) = W.PYpileRES(ii).VTOP_YY_global
                            myBot(ii) = W.PYpileRES(ii).VBOT_YY_global
                        Next
                    Else
                        For ii = 0 To Nmax
                            MyTop(ii) = W.PYpileRES(ii).VTOP_YY
                            myBot(ii) = W.PYpileRES(ii).VBOT_YY
                        Next
                    End If

                Case 0
                    If DrawHelicalPileResults.ShowGlobalsAxes = True Then
                        For ii = 0 To Nmax
                            MyTop(ii) = W.PYpileRES(ii).VTOP_XX_global
                            myBot(ii) = W.PYpileRES(ii).VBOT_XX_global
                        Next
                    Else
                        For ii = 0 To Nmax
                            MyTop(ii) = W.PYpileRES(ii).VTOP_XX
                            myBot(ii) = W.PYpileRES(ii).VBOT_XX
                        Next
                    End If

                Case 2
                    For ii = 0 To Nmax
                        MyTop(ii) = W.PYpileRES(ii).VTOP_COMB
                        myBot(ii) = W.PYpileRES(ii).VBOT_COMB
                    Next
            End Select

            ' Shear labels use the force rounding and unit settings instead of the moment ones.
            Draw_Along_Points(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, System.Drawing.Pens.Black, Offset, MyTop, myBot, MOD_3D_Project.Project3D.GeneralInfo.RoundF, MOD_3D_Project.Project3D.GeneralInfo.UnitF, False, True)

l0:
        End Sub

    End Class

End Module
End Namespace
