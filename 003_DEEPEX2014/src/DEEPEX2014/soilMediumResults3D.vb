' Holds per-node results of a 3D soil mesh as parallel lists indexed by node number:
' displacements, stresses, pore pressures, head, flow, and the post-processed failure ratio and
' Lode angle, each with a min/max pair for color scaling. clearStress sizes the stress-side lists
' to the node count and fills them with zeros. SmoothingStresses lets each active element add into
' those lists and then divides each node's sums by its number of contributing elements.
' getDuMinMax and getStressMinMax then scan the lists to set the ranges. getDesctiption,
' getminValue and getmaxValue share one index table (0–17), which must stay in step across the
' three.
Imports MOD_3D_Project

Namespace DEEPEX2014
Public Class soilMediumResults3D
    Public Dxmax As Double
    Public Dxmin As Double
    Public Dymax As Double
    Public Dymin As Double
    Public Dzmax As Double
    Public Dzmin As Double
    Public UnormMax As Double
    Public UnormMin As Double

    Public sxxmax As Double
    Public sxxmin As Double
    Public syymax As Double
    Public syymin As Double
    Public szzmax As Double
    Public szzmin As Double
    Public txymax As Double
    Public txymin As Double
    Public txzmax As Double
    Public txzmin As Double
    Public tyzmax As Double
    Public tyzmin As Double

    Public PsteadyMax As Double
    Public PsteadyMin As Double
    Public PexcessMax As Double
    Public PexcessMin As Double
    Public HeadMax As Double
    Public HeadMin As Double

    Public qabsMax As Double
    Public qabsMin As Double
    Public qxMax As Double
    Public qxMin As Double
    Public qyMax As Double
    Public qyMin As Double

    ''' <summary>
    ''' clearStress does not touch the displacement lists, so they are filled elsewhere; getDuMinMax
    ''' reads Dx and Dy at each index of Dz.
    ''' </summary>
    Public Dx As New List(Of Double)
    Public Dy As New List(Of Double)
    Public Dz As New List(Of Double)

    ''' <summary>
    ''' Indexed by node number. During SmoothingStresses these lists hold sums over adjacent
    ''' elements until the division step turns them into averages.
    ''' </summary>
    Public sxx As New List(Of Double)
    Public syy As New List(Of Double)
    Public szz As New List(Of Double)
    Public txy As New List(Of Double)
    Public txz As New List(Of Double)
    Public tyz As New List(Of Double)


    Public Psteadystate As New List(Of Double)
    Public Pexcess As New List(Of Double)
    Public Head As New List(Of Double)

    Public qabs As New List(Of Double)
    Public qx As New List(Of Double)
    Public qy As New List(Of Double)



    ' post-processing
    Public failureRatio As New List(Of Double)
    Public FailureRatioMax As Double
    Public FailureRatioMin As Double
    Public lodeAngle As New List(Of Double)
    Public lodeAngleMax As Double
    Public lodeAngleMin As Double


    ''' <summary>
    ''' Scans each displacement list for its extremes, starting from -1e7/1e7 sentinels; an empty
    ''' list leaves its min above its max, and values beyond ±1e7 are captured on only one side.
    ''' UnormMax and UnormMin come from the node-wise length of (Dx, Dy, Dz), so (1, 2, 2) gives 3.
    ''' </summary>
    Sub getDuMinMax()
        Dxmax = -10000000
        Dxmin = 10000000
        For i As Integer = 0 To Dx.Count - 1
            Dxmax = Math.Max(Dxmax, Dx.Item(i))
            Dxmin = Math.Min(Dxmin, Dx.Item(i))
        Next
        Dymax = -10000000
        Dymin = 10000000
        For i As Integer = 0 To Dy.Count - 1
            Dymax = Math.Max(Dymax, Dy.Item(i))
            Dymin = Math.Min(Dymin, Dy.Item(i))
        Next
        Dzmax = -10000000
        Dzmin = 10000000
        For i As Integer = 0 To Dz.Count - 1
            Dzmax = Math.Max(Dzmax, Dz.Item(i))
            Dzmin = Math.Min(Dzmin, Dz.Item(i))
        Next
        UnormMax = -10000000
        UnormMin = 100000000
        ' The norm loop is bounded by Dz.Count and reads Dx and Dy at the same index, so those two
        ' lists must be at least as long as Dz or Item throws ArgumentOutOfRangeException.
        For i As Integer = 0 To Dz.Count - 1
            UnormMax = Math.Max(UnormMax, Math.Sqrt(Dx.Item(i) ^ 2 + Dy.Item(i) ^ 2 + Dz.Item(i) ^ 2))
            UnormMin = Math.Min(UnormMin, Math.Sqrt(Dx.Item(i) ^ 2 + Dy.Item(i) ^ 2 + Dz.Item(i) ^ 2))
        Next
    End Sub

    ''' <summary>
    ''' Same scan for stresses, pore pressures, head, flow components, Lode angle and failure ratio.
    ''' Run it after SmoothingStresses so the ranges reflect averaged nodal values rather than
    ''' element sums.
    ''' </summary>
    Sub getStressMinMax()
        sxxmax = -10000000
        sxxmin = 10000000
        For i As Integer = 0 To sxx.Count - 1
            sxxmax = Math.Max(sxxmax, sxx.Item(i))
            sxxmin = Math.Min(sxxmin, sxx.Item(i))
        Next
        syymax = -10000000
        syymin = 10000000
        For i As Integer = 0 To syy.Count - 1
            syymax = Math.Max(syymax, syy.Item(i))
            syymin = Math.Min(syymin, syy.Item(i))
        Next
        szzmax = -10000000
        szzmin = 10000000
        For i As Integer = 0 To szz.Count - 1
            szzmax = Math.Max(szzmax, szz.Item(i))
            szzmin = Math.Min(szzmin, szz.Item(i))
        Next
        txymax = -10000000
        txymin = 10000000
        For i As Integer = 0 To txy.Count - 1
            txymax = Math.Max(txymax, txy.Item(i))
            txymin = Math.Min(txymin, txy.Item(i))
        Next
        txzmax = -10000000
        txzmin = 10000000
        For i As Integer = 0 To txz.Count - 1
            txzmax = Math.Max(txzmax, txz.Item(i))
            txzmin = Math.Min(txzmin, txz.Item(i))
        Next
        tyzmax = -10000000
        tyzmin = 10000000
        For i As Integer = 0 To tyz.Count - 1
            tyzmax = Math.Max(tyzmax, tyz.Item(i))
            tyzmin = Math.Min(tyzmin, tyz.Item(i))
        Next


        ' steady water
        PsteadyMax = -10000000
        PsteadyMin = 10000000
        For i As Integer = 0 To Psteadystate.Count - 1
            PsteadyMax = Math.Max(PsteadyMax, Psteadystate.Item(i))
            PsteadyMin = Math.Min(PsteadyMin, Psteadystate.Item(i))
        Next
        PexcessMax = -10000000
        PexcessMin = 10000000
        For i As Integer = 0 To Pexcess.Count - 1
            PexcessMax = Math.Max(PexcessMax, Pexcess.Item(i))
            PexcessMin = Math.Min(PexcessMin, Pexcess.Item(i))
        Next
        HeadMax = -10000000
        HeadMin = 10000000
        For i As Integer = 0 To Head.Count - 1
            HeadMax = Math.Max(HeadMax, Head.Item(i))
            HeadMin = Math.Min(HeadMin, Head.Item(i))
        Next

        qabsMax = -10000000
        qabsMin = 10000000
        For i As Integer = 0 To qabs.Count - 1
            qabsMax = Math.Max(qabsMax, qabs.Item(i))
            qabsMin = Math.Min(qabsMin, qabs.Item(i))
        Next

        qxMax = -10000000
        qxMin = 10000000
        For i As Integer = 0 To qx.Count - 1
            qxMax = Math.Max(qxMax, qx.Item(i))
            qxMin = Math.Min(qxMin, qx.Item(i))
        Next
        qyMax = -10000000
        qyMin = 10000000
        For i As Integer = 0 To qy.Count - 1
            qyMax = Math.Max(qyMax, qy.Item(i))
            qyMin = Math.Min(qyMin, qy.Item(i))
        Next
        lodeAngleMax = -10000000
        lodeAngleMin = 10000000
        For i As Integer = 0 To lodeAngle.Count - 1
            lodeAngleMax = Math.Max(lodeAngleMax, lodeAngle.Item(i))
            lodeAngleMin = Math.Min(lodeAngleMin, lodeAngle.Item(i))
        Next

        FailureRatioMax = -10000000
        FailureRatioMin = 10000000
        For i As Integer = 0 To failureRatio.Count - 1
            FailureRatioMax = Math.Max(FailureRatioMax, failureRatio.Item(i))
            FailureRatioMin = Math.Min(FailureRatioMin, failureRatio.Item(i))
        Next
        ' Pins the failure ratio range to 0..1 after the scan, so index 16 is always colored on
        ' that fixed scale and getminValue and getmaxValue return 0 and 1 for it.
        FailureRatioMax = 1.0
        FailureRatioMin = 0.0
    End Sub

    ''' <summary>
    ''' Resets every stress-side list to Nnodes zeros so that element contributions can be summed
    ''' into them. Nnodes must cover the soil node count later passed to SmoothingStresses, because
    ''' that method indexes these lists by node number up to soilnodes.Count - 1. The displacement
    ''' lists are left as they are.
    ''' </summary>
    Sub clearStress(ByRef Nnodes As Integer)
        'clear structure results
        sxx.Clear()
        syy.Clear()
        szz.Clear()
        txy.Clear()
        tyz.Clear()
        txz.Clear()

        Psteadystate.Clear()
        Head.Clear()
        Pexcess.Clear()

        qabs.Clear()
        qx.Clear()
        qy.Clear()

        failureRatio.Clear()
        lodeAngle.Clear()

        For j As Integer = 0 To Nnodes - 1

            sxx.Add(0.0)
            syy.Add(0.0)
            szz.Add(0.0)
            txy.Add(0.0)
            tyz.Add(0.0)
            txz.Add(0.0)

            Psteadystate.Add(0.0)
            Head.Add(0.0)
            failureRatio.Add(0.0)
            lodeAngle.Add(0.0)

            Pexcess.Add(0.0)
            qabs.Add(0.0)
            qx.Add(0.0)
            qy.Add(0.0)
        Next
    End Sub
    ''' <summary>
    ''' Turns element stresses into nodal values by averaging. clearStress must run first so that
    ''' the lists start at zero with one entry per node. stg selects the stage whose active elements
    ''' and nodes take part.
    ''' </summary>
    Sub SmoothingStresses(ByRef soilnodes As List(Of FEnode3D), ByRef soilElements As List(Of FEquadTetrahedral3D), ByRef stg As Integer, ByRef updateSteadyWater As Boolean)
        '   Didive to get nodal stress: Stressi = Sum(stress from elements) / number of adjacent elements  ]

        'write the calculated stresses to nodes
        Dim elementCount(soilnodes.Count - 1) As Integer
        ' elementCount has one slot per node, starting at 0, and is passed with this object to
        ' each active element's UpdateStresses. The division below treats the lists as sums and
        ' elementCount(j) as the number of contributions at node j. Inactive elements add nothing.
        For i As Integer = 0 To soilElements.Count - 1
            If soilElements(i).Active(stg) = True Then
                soilElements.Item(i).UpdateStresses(Me, elementCount, updateSteadyWater)
            End If
        Next
        'divide smoothed stresses by number of counts
        For j As Integer = 0 To soilnodes.Count - 1
            ' Skips nodes that are inactive in this stage or received no contribution, which
            ' avoids dividing by zero. Example: three active elements adding sxx 10, 20 and 30 at
            ' a node give 60 / 3 = 20.
            If soilnodes(j).Active(stg) = True And elementCount(j) <> 0 Then
                sxx(j) = sxx(j) / elementCount(j)
                syy(j) = syy(j) / elementCount(j)
                szz(j) = szz(j) / elementCount(j)
                txy(j) = txy(j) / elementCount(j)
                txz(j) = txz(j) / elementCount(j)
                tyz(j) = tyz(j) / elementCount(j)

                ' Steady-state pressure and head are averaged only when updateSteadyWater is set;
                ' otherwise they are left undivided here.
                If updateSteadyWater Then
                    Psteadystate(j) = Psteadystate(j) / elementCount(j)
                    Head(j) = Head(j) / elementCount(j)
                End If
                Pexcess(j) = Pexcess(j) / elementCount(j)
                failureRatio(j) = failureRatio(j) / elementCount(j)
                lodeAngle(j) = lodeAngle(j) / elementCount(j)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Legend text per index: stresses and pore pressures use the stress unit, displacements and
    ''' their norm use the displacement unit, flow uses length per day, head uses length, 16 has no
    ''' unit and 17 is in radians. An unknown index gives an empty string. getminValue and
    ''' getmaxValue follow this order rather than the field order, so head is 14, after the flow
    ''' components.
    ''' </summary>
    Friend Function getDesctiption(ByRef soilFEMresults As Integer, ByRef project As Project3D_Deep) As Object
        If soilFEMresults = 0 Then
            Return "sxx (" & project.GeneralInfo.UnitS & ")"
        ElseIf soilFEMresults = 1 Then
            Return "syy (" & project.GeneralInfo.UnitS & ")"
        ElseIf soilFEMresults = 2 Then
            Return "szz (" & project.GeneralInfo.UnitS & ")"
        ElseIf soilFEMresults = 3 Then
            Return "txy (" & project.GeneralInfo.UnitS & ")"
        ElseIf soilFEMresults = 4 Then
            Return "txz (" & project.GeneralInfo.UnitS & ")"
        ElseIf soilFEMresults = 5 Then
            Return "tyz (" & project.GeneralInfo.UnitS & ")"
        ElseIf soilFEMresults = 6 Then
            Return "ux (" & project.GeneralInfo.UnitD & ")"
        ElseIf soilFEMresults = 7 Then
            Return "uy (" & project.GeneralInfo.UnitD & ")"
        ElseIf soilFEMresults = 8 Then
            Return "uz (" & project.GeneralInfo.UnitD & ")"
        ElseIf soilFEMresults = 9 Then
            Return "Psteadystate (" & project.GeneralInfo.UnitS & ")"
        ElseIf soilFEMresults = 10 Then
            Return "Pexcess (" & project.GeneralInfo.UnitS & ")"
        ElseIf soilFEMresults = 11 Then
            Return " |q| (" & project.GeneralInfo.UnitL & "/day)"
        ElseIf soilFEMresults = 12 Then
            Return "qx (" & project.GeneralInfo.UnitL & "/day)"
        ElseIf soilFEMresults = 13 Then
            Return "qy (" & project.GeneralInfo.UnitL & "/day)"
        ElseIf soilFEMresults = 14 Then
            Return "Head (" & project.GeneralInfo.UnitL & ")"
        ElseIf soilFEMresults = 15 Then
            Return "||u||  (" & project.GeneralInfo.UnitD & ")"
        ElseIf soilFEMresults = 16 Then
            Return "FR=tshear/tcap "

        ElseIf soilFEMresults = 17 Then
            Return "Lode Angle (rad)"
        Else
            Return ""
        End If

    End Function

    ''' <summary>
    ''' Returns the lower bound for the index as a boxed Double, or a boxed Integer 0 outside 0–17;
    ''' index 16 gives 0 once getStressMinMax has run.
    ''' </summary>
    Function getminValue(ByRef soilFEMresults As Integer) As Object
        If soilFEMresults = 0 Then
            Return sxxmin
        ElseIf soilFEMresults = 1 Then
            Return syymin
        ElseIf soilFEMresults = 2 Then
            Return szzmin
        ElseIf soilFEMresults = 3 Then
            Return txymin
        ElseIf soilFEMresults = 4 Then
            Return txzmin
        ElseIf soilFEMresults = 5 Then
            Return tyzmin
        ElseIf soilFEMresults = 6 Then
            Return Dxmin
        ElseIf soilFEMresults = 7 Then
            Return Dymin
        ElseIf soilFEMresults = 8 Then
            Return Dzmin
        ElseIf soilFEMresults = 9 Then
            Return PsteadyMin
        ElseIf soilFEMresults = 10 Then
            Return PexcessMin
        ElseIf soilFEMresults = 11 Then
            Return qabsMin
        ElseIf soilFEMresults = 12 Then
            Return qxMin
        ElseIf soilFEMresults = 13 Then
            Return qyMin
        ElseIf soilFEMresults = 14 Then
            Return HeadMin
        ElseIf soilFEMresults = 15 Then
            Return UnormMin
        ElseIf soilFEMresults = 16 Then
            Return FailureRatioMin
        ElseIf soilFEMresults = 17 Then
            Return lodeAngleMin
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Upper-bound counterpart with the same table; 15 is the displacement norm from getDuMinMax
    ''' and 16 is the fixed 1.
    ''' </summary>
    Function getmaxValue(ByRef soilFEMresults As Integer) As Object
        If soilFEMresults = 0 Then
            Return sxxmax
        ElseIf soilFEMresults = 1 Then
            Return syymax
        ElseIf soilFEMresults = 2 Then
            Return szzmax
        ElseIf soilFEMresults = 3 Then
            Return txymax
        ElseIf soilFEMresults = 4 Then
            Return txzmax
        ElseIf soilFEMresults = 5 Then
            Return tyzmax
        ElseIf soilFEMresults = 6 Then
            Return Dxmax
        ElseIf soilFEMresults = 7 Then
            Return Dymax
        ElseIf soilFEMresults = 8 Then
            Return Dzmax
        ElseIf soilFEMresults = 9 Then
            Return PsteadyMax
        ElseIf soilFEMresults = 10 Then
            Return PexcessMax
        ElseIf soilFEMresults = 11 Then
            Return qabsMax
        ElseIf soilFEMresults = 12 Then
            Return qxMax
        ElseIf soilFEMresults = 13 Then
            Return qyMax
        ElseIf soilFEMresults = 14 Then
            Return HeadMax
        ElseIf soilFEMresults = 15 Then
            Return UnormMax
        ElseIf soilFEMresults = 16 Then
            Return FailureRatioMax
         ElseIf soilFEMresults = 17 Then
            Return lodeAngleMax
        Else
            Return 0
        End If
    End Function

End Class
End Namespace
