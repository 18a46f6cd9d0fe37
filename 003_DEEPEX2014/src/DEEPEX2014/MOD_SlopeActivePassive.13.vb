Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports System.Drawing

Namespace DEEPEX2014
Partial Module MOD_SlopeActivePassive

    Partial Public Class ActivePassivePressureCalculator

        Private Sub ApplyLinearInterpolationsInLayerSimplified(ByRef MyN As Integer, ByRef MyW As WallResults,
                                                        ByRef currentside As Integer, ByRef layerTop As Integer, ByRef LayerBottom As Integer)
            ' Validate layer bounds - but use them as defaults, not constraints

            ' Find actual endpoints: first and last predetermined nodes within the layer
            Dim firstPredeterminedNode As Integer = layerTop  ' Default to layer boundaries
            Dim lastPredeterminedNode As Integer = LayerBottom

            ' Find first predetermined node (search from top of layer downward)
            If currentside > 0 Then
                For i = layerTop To LayerBottom
                    If MyW.SpRJ(i).R(MyN) > 0 Then
                        firstPredeterminedNode = i
                        Exit For
                    End If
                Next

                ' Find last predetermined node (search from bottom of layer upward)
                For i = LayerBottom To layerTop Step -1
                    If MyW.SpRI(i).R(MyN) > 0 Then
                        lastPredeterminedNode = i
                        Exit For
                    End If
                Next
            Else
                For i = layerTop To LayerBottom
                    If MyW.SpLJ(i).R(MyN) > 0 Then
                        firstPredeterminedNode = i
                        Exit For
                    End If
                Next

                ' Find last predetermined node (search from bottom of layer upward)
                For i = LayerBottom To layerTop Step -1
                    If MyW.SpLI(i).R(MyN) > 0 Then
                        lastPredeterminedNode = i
                        Exit For
                    End If
                Next
            End If

            ' If no predetermined nodes found, fall back to layer boundaries
            If firstPredeterminedNode = layerTop And lastPredeterminedNode = LayerBottom Then
                ' Check if we actually found any predetermined values
                Dim hasAnyPredetermined As Boolean = False

                For i = layerTop To LayerBottom

                    If currentside > 0 Then
                        If MyW.SpRJ(i).R(MyN) > 0 Or MyW.SpRI(i).R(MyN) > 0 Then
                            hasAnyPredetermined = True
                            Exit For
                        End If
                    Else
                        If MyW.SpLJ(i).R(MyN) > 0 Or MyW.SpLI(i).R(MyN) > 0 Then
                            hasAnyPredetermined = True
                            Exit For
                        End If
                    End If


                Next

                If Not hasAnyPredetermined Then
                    Return  ' No predetermined values found, nothing to interpolate
                End If
            End If

            ' Collect control points: ALL nodes from first to last predetermined node
            Dim controlElevations As New List(Of Double)
            Dim controlPressures As New List(Of Double)

            If currentside > 0 Then
                ' Start from first predetermined node
                controlPressures.Add(MyW.SpRJ(firstPredeterminedNode).R(MyN))
                controlElevations.Add(MyW.RES.EL(firstPredeterminedNode))

                ' Add ALL nodes between first and last predetermined node
                For i = firstPredeterminedNode + 1 To lastPredeterminedNode - 1
                    ' Add nodes with mixed relationships using averaging
                    If MyW.SpRI(i).Sa(MyN) <> MyW.SpRJ(i).Sa(MyN) Then
                        controlElevations.Add(MyW.RES.EL(i))
                        controlPressures.Add(0.5 * (MyW.SpRI(i).Sa(MyN) + MyW.SpRJ(i).Sa(MyN)))
                    End If
                    ' skip if same, because you add them automatically after it is found that it is different
                Next

                ' End with last predetermined node
                controlPressures.Add(MyW.SpRI(lastPredeterminedNode).Sa(MyN))
                controlElevations.Add(MyW.RES.EL(lastPredeterminedNode))

                ' Apply interpolation to ALL nodes between first and last predetermined node (inclusive)
                For i = firstPredeterminedNode To lastPredeterminedNode
                    Dim targetElevation As Double = MyW.RES.EL(i)
                    Dim newPressure As Double = InterpolateFromControlPoints(targetElevation, controlElevations, controlPressures)

                    ' Apply the interpolated pressure
                    If i = firstPredeterminedNode Then
                        ' When first and last are the same node, only the J spring is written. The
                        ' two control points then share one elevation, and
                        ' InterpolateFromControlPoints returns their mean; for example, 100 and
                        ' 120 give 110.
                        MyW.SpRJ(i).R(MyN) = newPressure
                        MyW.SpRJ(i).Sa(MyN) = newPressure
                    ElseIf i = lastPredeterminedNode Then
                        MyW.SpRI(i).R(MyN) = newPressure
                        MyW.SpRI(i).Sa(MyN) = newPressure
                    Else ' i is mixed, use average pressure 
                        ' Interior nodes get the same value on both springs and in both R and Sa.
                        MyW.SpRI(i).R(MyN) = newPressure
                        MyW.SpRJ(i).R(MyN) = newPressure
                        MyW.SpRI(i).Sa(MyN) = newPressure
                        MyW.SpRJ(i).Sa(MyN) = newPressure
                    End If

                Next
            Else
                ' Start from first predetermined node
                controlPressures.Add(MyW.SpLJ(firstPredeterminedNode).Sa(MyN))
                controlElevations.Add(MyW.RES.EL(firstPredeterminedNode))

                ' Add ALL nodes between first and last predetermined node
                For i = firstPredeterminedNode + 1 To lastPredeterminedNode - 1
                    ' Add nodes with mixed relationships using averaging
                    If MyW.SpLI(i).Sa(MyN) <> MyW.SpLJ(i).Sa(MyN) Then
                        controlElevations.Add(MyW.RES.EL(i))
                        controlPressures.Add(0.5 * (MyW.SpLI(i).Sa(MyN) + MyW.SpLJ(i).Sa(MyN)))
                    End If
                    ' skip if same, because you add them automatically after it is found that it is different
                Next

                ' End with last predetermined node
                controlPressures.Add(MyW.SpLI(lastPredeterminedNode).Sa(MyN))
                controlElevations.Add(MyW.RES.EL(lastPredeterminedNode))

                ' Apply interpolation to ALL nodes between first and last predetermined node (inclusive)
                For i = firstPredeterminedNode To lastPredeterminedNode
                    Dim targetElevation As Double = MyW.RES.EL(i)
                    Dim newPressure As Double = InterpolateFromControlPoints(targetElevation, controlElevations, controlPressures)

                    ' Apply the interpolated pressure
                    If i = firstPredeterminedNode Then
                        MyW.SpLJ(i).R(MyN) = newPressure
                        MyW.SpLJ(i).Sa(MyN) = newPressure
                    ElseIf i = lastPredeterminedNode Then
                        MyW.SpLI(i).R(MyN) = newPressure
                        MyW.SpLI(i).Sa(MyN) = newPressure
                    Else ' i is mixed, use average pressure 
                        MyW.SpLI(i).R(MyN) = newPressure
                        MyW.SpLJ(i).R(MyN) = newPressure
                        MyW.SpLI(i).Sa(MyN) = newPressure
                        MyW.SpLJ(i).Sa(MyN) = newPressure

                    End If

                Next
            End If

        End Sub

        ''' <summary>
        ''' elevations and pressures are parallel lists of equal length. An empty list returns 0 and
        ''' a single point returns its value. Segments are checked in list order, so the first
        ''' segment that contains the target wins.
        ''' </summary>
        Private Function InterpolateFromControlPoints(
                    ByRef targetElevation As Double,
                    ByRef elevations As List(Of Double),
                    ByRef pressures As List(Of Double)) As Double
            ' Basic validation
            If elevations.Count = 0 Then
                Return 0.0

            ElseIf elevations.Count = 1 Then
                Return pressures(0)

            End If

            ' Normal interpolation between two or more points
            For i As Integer = 0 To elevations.Count - 2
                Dim elev1 As Double = elevations(i)
                Dim elev2 As Double = elevations(i + 1)
                Dim pressure1 As Double = pressures(i)
                Dim pressure2 As Double = pressures(i + 1)

                ' Check if target is between these elevations (assuming descending order)
                If (targetElevation <= elev1 And targetElevation >= elev2) Or
           (targetElevation >= elev1 And targetElevation <= elev2) Then

                    ' Handle consecutive nodes with same elevation (vertical gap)
                    If Math.Abs(elev1 - elev2) < 0.001 Then
                        ' Points closer than 0.001 in elevation return their mean, which avoids
                        ' dividing by a near-zero span.
                        Return (pressure1 + pressure2) / 2 ' Average for vertical gaps
                    End If

                    ' Normal linear interpolation
                    Dim fraction As Double = (targetElevation - elev1) / (elev2 - elev1)
                    ' Example: elev1 10, elev2 8 and target 9 give fraction 0.5 and the midpoint
                    ' pressure.
                    Return pressure1 + (fraction * (pressure2 - pressure1))
                End If
            Next

            ' Target elevation is outside the range of control points
            If targetElevation > elevations(0) Then
                ' Beyond the list, the end value taken is pressures(0) above the first point and
                ' the last pressure otherwise. This picks the nearest end when points are listed
                ' top to bottom.
                Return pressures(0)
            Else
                Return pressures(elevations.Count - 1)
            End If
        End Function

        Private Sub AdjustPressuresOnWallEnhancedSingleLayer(ByRef MyN As Integer, ByRef MyW As WallResults,
                                                   ByRef iTOP As Integer, ByRef MySide As Integer, ByRef IsActiveB As Boolean)

            ' A simplified, efficient smoothing implementation that prioritizes performance

            Dim bUpperN As Integer = MyW.RES.EL.GetUpperBound(0)
            ' With fewer than three nodes there is nothing to smooth.
            If bUpperN < 2 Then Return ' Need at least a few nodes to smooth

            ' Simple configuration
            Dim wallBottomIndex As Integer = bUpperN
            ' A negative iTOP is clamped to node 0.
            Dim wallTopIndex As Integer = System.Math.Max(0, iTOP)

            ' Process the wall side(s) - minimal loop overhead
            Dim sides() As Integer = If(MySide = 0, New Integer() {-1, 1}, New Integer() {MySide})

            ' MySide 0 processes both sides, left (-1) first. Any other value processes only that
            ' side.
            For Each side As Integer In sides
                ' Apply a single-pass smoothing operation
                ApplyFinalIterativeSmoothing(MyN, MyW, side, wallTopIndex, wallBottomIndex, IsActiveB)

            Next

        End Sub

        ''' <summary>
        ''' Smooths one side over topNode..bottomNode in at most three passes and keeps total thrust
        ''' within 2% of its value before smoothing. It stops early only when thrust is within
        ''' tolerance and oscillation has fallen by at least 15%.
        ''' </summary>
        Private Sub ApplyFinalIterativeSmoothing(ByRef MyN As Integer, ByRef MyW As WallResults,
                                                                     ByRef currentSide As Integer, ByRef topNode As Integer, ByRef bottomNode As Integer, ByRef IsActiveB As Boolean)
            ' 1. Calculate initial total thrust
            Dim originalThrust As Double = CalculateWallThrust(MyN, MyW, currentSide, topNode, bottomNode)

            ' 2. Get all MyCFS critical elevations - these serve as natural layer boundaries
            Dim criticalElevations() As Double = GetAllMyCFSCriticalElevations()

            ' 3. Run a set number of iterations (multiple but limited)
            Dim maxIterations As Integer = 3
            Dim thrustToleranceThreshold As Double = 0.02 ' 2% tolerance
            Dim oscillationReductionThreshold As Double = 0.15 ' 15% reduction target

            ' Measure initial oscillation level
            Dim originalOscillation As Double = MeasureOscillationLevel(
                                                 MyW, currentSide, topNode, bottomNode, MyN)


            ' 4. Run iterations with additional smoothing on each
            For iteration As Integer = 1 To maxIterations
                ' 4a. Apply MyCFS-aware smoothing based on multiple layer boundary types
                ApplyMyCFSLayerAwareSmoothing(MyN, MyW, currentSide, topNode, bottomNode, IsActiveB, iteration, criticalElevations)

                ' 4b. Calculate total thrust after each iteration
                Dim newThrust As Double = CalculateWallThrust(MyN, MyW, currentSide, topNode, bottomNode)
                ' Deviation is measured before any scaling in this pass. An iteration that needed
                ' scaling therefore never meets the exit test below. Example: original 500 and new
                ' 515 give 0.03, which is above the 2% limit, so scaling by 500 / 515 ≈ 0.971
                ' follows.
                Dim thrustDeviation As Double = Math.Abs(newThrust - originalThrust) / originalThrust

                ' 4c. If thrust deviation is too high, apply correction
                If thrustDeviation > thrustToleranceThreshold Then

                    ' Apply simple scaling factor correction
                    Dim scalingFactor As Double = originalThrust / newThrust
                    ApplyThrustScaling(MyN, MyW, currentSide, topNode, bottomNode, scalingFactor)

                End If

                ' 4d. Check if we've achieved sufficient oscillation reduction
                Dim newOscillation As Double = MeasureOscillationLevel(
                                                    MyW, currentSide, topNode, bottomNode, MyN)

                Dim oscillationReduction As Double = (originalOscillation - newOscillation) / originalOscillation

                ' 4e. Stop if we've achieved both thrust preservation and sufficient oscillation reduction
                If thrustDeviation <= thrustToleranceThreshold AndAlso
       oscillationReduction >= oscillationReductionThreshold Then

                    Exit For
                End If
            Next

        End Sub

        Private Function GetAllMyCFSCriticalElevations() As Double()
            ' Get the total number of critical failure surfaces
            Dim bupper As Integer = MyCFS.GetUpperBound(0)
            Dim elevList As New List(Of Double)

            ' Extract ALL critical elevations from the MyCFS array
            ' We don't filter based on force values - we want ALL boundaries
            For i As Integer = 0 To bupper
                elevList.Add(MyCFS(i).PTbase.Y)
            Next

            ' Sort the elevations for easier use
            elevList.Sort()

            Return elevList.ToArray()
        End Function

        Private Sub ApplyMyCFSLayerAwareSmoothing(ByRef MyN As Integer, ByRef MyW As WallResults,
                                                     ByRef currentSide As Integer, ByRef topNode As Integer, ByRef bottomNode As Integer, ByRef IsActiveB As Boolean,
                                                     ByRef iteration As Integer, ByRef criticalElevations() As Double)

            ' Identify soil index ranges for each layer defined by MySurfaces indices
            Dim layerRanges As New List(Of Integer())
            IdentifySoilIndexRanges(MyN, MyW, currentSide, topNode, bottomNode, layerRanges)

            ' Set smoothing intensity based on iteration and active/passive state
            Dim smoothingIntensity As Double

            Select Case iteration
                Case 1 ' First iteration - stronger smoothing
                    ' Passive sides get 0.1 more intensity than active sides in every iteration.
                    ' Intensity drops by 0.1 per iteration until the third.
                    smoothingIntensity = If(IsActiveB, 0.3, 0.4)
                Case 2 ' Second iteration - moderate smoothing
                    smoothingIntensity = If(IsActiveB, 0.2, 0.3)
                Case Else ' Later iterations - gentle smoothing
                    smoothingIntensity = If(IsActiveB, 0.1, 0.2)
            End Select

            ' Apply layer-aware smoothing to each layer separately
            For Each range As Integer() In layerRanges
                ' Ranges of one or two nodes have no interior node to smooth.
                If range(1) - range(0) >= 2 Then ' Only smooth ranges with at least 3 nodes
                    ApplyLayerAwareMyCFSSmoothing(MyN, MyW, currentSide,
                                   range(0), range(1), smoothingIntensity, criticalElevations)
                End If
            Next

        End Sub


        Private Sub ApplyLayerAwareMyCFSSmoothing(ByRef MyN As Integer, ByRef MyW As WallResults,
                       ByRef currentSide As Integer, ByRef startIdx As Integer, ByRef endIdx As Integer,
                       ByRef smoothingIntensity As Double, ByRef criticalElevations() As Double)

            Dim SVpres As Double

            Dim rangeSize As Integer = endIdx - startIdx + 1
            Dim originalPressures(rangeSize - 1) As Double
            Dim smoothedPressures(rangeSize - 1) As Double
            Dim soilIndices(rangeSize - 1) As Integer


            ' Extract original pressures and soil indices
            For i As Integer = startIdx To endIdx
                Dim relIdx As Integer = i - startIdx ' Relative index in our arrays

                ' Store original pressure value
                Select Case currentSide
                    Case -1 ' Left side
                        soilIndices(relIdx) = MyW.SpLI(i).SoilIndex(MyN)
                    Case 1 ' Right side
                        soilIndices(relIdx) = MyW.SpRI(i).SoilIndex(MyN)
                End Select


                Select Case currentSide
                    Case -1 ' Left side
                        If i = startIdx Then
                            originalPressures(relIdx) = MyW.SpLJ(i).R(MyN)
                        ElseIf i = endIdx Then
                            originalPressures(relIdx) = MyW.SpLI(i).R(MyN)
                        Else  ' i is small gap node
                            originalPressures(relIdx) = 0.5 * (MyW.SpLI(i).R(MyN) + MyW.SpLJ(i).R(MyN))
                        End If
                    Case 1 ' Right side
                        If i = startIdx Then
                            originalPressures(relIdx) = MyW.SpRJ(i).R(MyN)
                        ElseIf i = endIdx Then
                            originalPressures(relIdx) = MyW.SpRI(i).R(MyN)
                        Else  ' i is small gap node 
                            originalPressures(relIdx) = 0.5 * (MyW.SpRI(i).R(MyN) + MyW.SpRJ(i).R(MyN))
                        End If
                End Select

            Next

            ' Create a copy for modifications
            Array.Copy(originalPressures, smoothedPressures, rangeSize)

            ' STEP 1: Apply smoothing only within continuous soil layers
            ' This preserves pressure differences between different soil types

            For i As Integer = 1 To rangeSize - 2
                ' Step 1 reads only originalPressures, so each result does not depend on
                ' neighbours already smoothed in this pass. Nodes next to a soil change keep their
                ' value. Example: intensity 0.4 with 10, 16, 12 gives 0.6 * 16 + 0.4 * 11 = 14.
                If soilIndices(i - 1) = soilIndices(i) AndAlso soilIndices(i) = soilIndices(i + 1) Then
                    ' Only smooth if we're in the same soil type (no layer change)
                    smoothedPressures(i) = (1 - smoothingIntensity) * originalPressures(i) +
                                           smoothingIntensity * 0.5 * (originalPressures(i - 1) + originalPressures(i + 1))
                End If
            Next


            ' Calculate boundary extensions with small tolerance
            Dim upperBoundExtension As Double = criticalElevations(criticalElevations.Length - 1) + 0.5
            ' criticalElevations is sorted ascending, so index 0 is the lowest base and the last
            ' entry is the highest. The band is widened by 0.5 on each side. An empty MyCFS would
            ' leave this array empty, so at least one critical surface is required here.
            Dim lowerBoundExtension As Double = criticalElevations(0) - 0.5


            ' STEP 2: Detect and smooth excessive peaks from bottom to top
            For i As Integer = rangeSize - 2 To 0 Step -1
                ' The loop runs bottom to top and compares each node with the node below after
                ' that node was already adjusted. A cap therefore carries upward through the
                ' layer.
                Dim elevation As Double = MyW.RES.EL(startIdx + i)
                Dim nextIdx As Integer = startIdx + (i + 1)

                Dim currentInBoundary As Boolean =
                    elevation <= upperBoundExtension And elevation >= lowerBoundExtension
                Dim inTheSameLayer As Boolean = (soilIndices(i) = soilIndices(i + 1))


                If currentInBoundary And inTheSameLayer Then
                    ' Inside the band, pressure within one soil layer may not grow going up.
                    ' Example: 100 below and 104 here gives 99.8.
                    If smoothedPressures(i) > smoothedPressures(i + 1) Then
                        smoothedPressures(i) = smoothedPressures(i + 1) * 0.998
                    End If

                ElseIf currentInBoundary And Not inTheSameLayer Then
                    'this is a layer interface
                    Continue For

                ElseIf Not currentInBoundary And inTheSameLayer Then
                    ' in layer but out of boundary
                    If smoothedPressures(i) > smoothedPressures(i + 1) * 1.25 Then

                        ' Outside the band, only a jump of more than 25% over the node below is
                        ' changed. It is pulled a fifth of the way toward 1.15 times that node.
                        ' Example: 100 below and 140 here gives 0.2 * 115 + 0.8 * 140 = 135.
                        Dim bottomline As Double = smoothedPressures(i + 1) * 1.15
                        Dim weight As Double = 0.2  ' 20% bottomline, 80% original (tiny smoothing)
                        smoothedPressures(i) = weight * bottomline + (1 - weight) * smoothedPressures(i)

                    End If

                End If
            Next


            ' STEP 3 : define maximum layerwise lateral pressures 
            For i As Integer = 0 To rangeSize - 1
                Dim elevation As Double = MyW.RES.EL(startIdx + i)
                Dim inBoundaryExtension As Boolean =
                    elevation <= upperBoundExtension And elevation >= lowerBoundExtension

                Select Case currentSide
                    Case -1 ' Left side
                        SVpres = MyW.SvL(startIdx + i, MyN)
                    Case 1 ' Right side
                        SVpres = MyW.SvR(startIdx + i, MyN)
                End Select

                Dim UppBound As Double

                If inBoundaryExtension Then
                    ' Example: SVpres 50 gives 3.5 * 50 + 120 = 295 inside the band and 2 * 50 +
                    ' 60 = 160 outside it.
                    UppBound = 3.5 * SVpres + 120
                Else
                    UppBound = 2 * SVpres + 60
                End If

                ' Min keeps the smaller value, so this limit is a cap. It only lowers pressures.
                ' Because Step 3 runs after Step 2, the cap has the final say over the values that
                ' Step 2 produced.
                smoothedPressures(i) = Math.Min(smoothedPressures(i), UppBound)

            Next


            ' Apply smoothed values back to the wall
            For i As Integer = startIdx To endIdx
                Dim newPressure As Double = smoothedPressures(i - startIdx)


                ' Set smoothed value for the current side
                Select Case currentSide
                    Case -1 ' Left side
                        ' All four values get one number, so any I/J difference at a node is gone
                        ' after this. Sa is not written here.
                        MyW.SpLI(i).R(MyN) = newPressure
                        MyW.SpLJ(i).R(MyN) = newPressure
                        MyW.SpLI(i).Sp(MyN) = newPressure
                        MyW.SpLJ(i).Sp(MyN) = newPressure
                    Case 1 ' Right side
                        MyW.SpRI(i).R(MyN) = newPressure
                        MyW.SpRJ(i).R(MyN) = newPressure
                        MyW.SpRI(i).Sp(MyN) = newPressure
                        MyW.SpRJ(i).Sp(MyN) = newPressure
                End Select

            Next

        End Sub

        Private Function CalculateWallThrust(ByRef MyN As Integer, ByRef MyW As WallResults,
                             ByRef currentSide As Integer, ByRef topNode As Integer, ByRef bottomNode As Integer) As Double

            ' If topNode is not above bottomNode the loop is empty and the thrust is zero.
            Dim totalThrust As Double = 0

            ' Calculate pressures and thrust
            For i As Integer = topNode To bottomNode - 1
                ' This is positive only when elevations fall as index rises. Example: EL 10 and 9
                ' with pressures 20 and 30 add 25.
                Dim currentElevation As Double = MyW.RES.EL(i) - MyW.RES.EL(i + 1)
                Dim upperPressure As Double
                Dim lowerPressure As Double


                Select Case currentSide
                    Case -1 ' Left side
                        upperPressure = MyW.SpLI(i).R(MyN)
                        lowerPressure = MyW.SpLI(i + 1).R(MyN)
                    Case 1 ' Right side
                        upperPressure = MyW.SpRI(i).R(MyN)
                        lowerPressure = MyW.SpRI(i + 1).R(MyN)
                End Select


                ' Trapezoidal rule for thrust calculation
                Dim averagePressure As Double = 0.5 * (upperPressure + lowerPressure)
                totalThrust += averagePressure * currentElevation
            Next

            Return totalThrust
        End Function

        Private Sub ApplyThrustScaling(ByRef MyN As Integer, ByRef MyW As WallResults,
                        ByRef currentSide As Integer, ByRef topNode As Integer, ByRef bottomNode As Integer, ByRef scalingFactor As Double)
            ' Apply scaling factor to all pressures in the active range
            For i As Integer = topNode To bottomNode

                Select Case currentSide


                    Case -1 ' Left side
                        MyW.SpLI(i).R(MyN) *= scalingFactor
                        MyW.SpLJ(i).R(MyN) *= scalingFactor
                        MyW.SpLI(i).Sp(MyN) *= scalingFactor
                        MyW.SpLJ(i).Sp(MyN) *= scalingFactor
                    Case 1 ' Right side
                        MyW.SpRI(i).R(MyN) *= scalingFactor
                        MyW.SpRJ(i).R(MyN) *= scalingFactor
                        MyW.SpRI(i).Sp(MyN) *= scalingFactor
                        MyW.SpRJ(i).Sp(MyN) *= scalingFactor
                End Select


            Next

        End Sub

        Private Function MeasureOscillationLevel(ByRef MyW As WallResults,
                            ByRef currentSide As Integer, ByRef topNode As Integer, ByRef bottomNode As Integer, ByRef MyN As Integer) As Double
            ' Measures the level of oscillation in the pressure distribution
            ' Higher values indicate more oscillation (greater V-shape patterns)

            Dim totalOscillation As Double = 0
            Dim pointCount As Integer = 0

            ' Calculate oscillation as sum of deviations from expected smooth curve
            For i As Integer = topNode + 1 To bottomNode - 1
                Dim prevPressure, currPressure, nextPressure As Double

                Select Case currentSide
                    Case -1 ' Left side
                        prevPressure = MyW.SpLI(i - 1).R(MyN)
                        currPressure = MyW.SpLI(i).R(MyN)
                        nextPressure = MyW.SpLI(i + 1).R(MyN)
                    Case 1 ' Right side
                        prevPressure = MyW.SpRI(i - 1).R(MyN)
                        currPressure = MyW.SpRI(i).R(MyN)
                        nextPressure = MyW.SpRI(i + 1).R(MyN)
                End Select

                ' Measure oscillation by comparing to neighboring points
                ' For a smooth progression, value should be close to average of neighbors
                If (currPressure > prevPressure And currPressure > nextPressure) OrElse
              (currPressure < prevPressure And currPressure < nextPressure) Then

                    ' Example: prev 10, curr 14, next 12 is a peak with expected value 11, adding
                    ' 3 / 11 ≈ 0.27. A node whose neighbour mean is not positive adds nothing.
                    Dim expectedValue As Double = 0.5 * (prevPressure + nextPressure)
                    If expectedValue > 0 Then  ' Avoid division by zero or negative
                        Dim relativeDeviation As Double = Math.Abs(currPressure - expectedValue) / expectedValue
                        totalOscillation += relativeDeviation
                    End If
                End If

                ' Every interior node is counted, not just peaks and valleys, so the summed
                ' deviation is averaged over all interior nodes.
                pointCount += 1
            Next

            ' Return average oscillation level
            Return If(pointCount > 0, totalOscillation / pointCount, 0)
        End Function

        Private Sub IdentifySoilIndexRanges(ByRef MyN As Integer, ByRef MyW As WallResults,
                         ByRef currentSide As Integer, ByRef topNode As Integer, ByRef bottomNode As Integer, ByRef ranges As List(Of Integer()))
            Dim currentSoilIndex, prevSoilIndex As Integer

            ' Start from bottom and work up
            Dim rangeEnd As Integer = bottomNode

            ' Initial soil index for the bottom-most segment
            Select Case currentSide
                Case -1 ' Left side
                    prevSoilIndex = MyW.SpLI(bottomNode).SoilIndex(MyN)
                Case 1 ' Right side
                    prevSoilIndex = MyW.SpRI(bottomNode).SoilIndex(MyN)
            End Select

            ' Loop from bottom to top to identify soil type changes
            For i As Integer = bottomNode - 1 To topNode Step -1
                Select Case currentSide
                    Case -1 ' Left side
                        currentSoilIndex = MyW.SpLI(i).SoilIndex(MyN)
                    Case 1 ' Right side
                        currentSoilIndex = MyW.SpRI(i).SoilIndex(MyN)
                End Select

                ' If soil index changes, record the current range
                If currentSoilIndex <> prevSoilIndex Then
                    ' Record range from top+1 to bottom
                    ranges.Add(New Integer() {i + 1, rangeEnd})
                    ' Start new range
                    rangeEnd = i
                    prevSoilIndex = currentSoilIndex
                End If
            Next

            ' Add the final top layer
            ranges.Add(New Integer() {topNode, rangeEnd})
        End Sub

        ''' <summary>
        ''' Smooths one layer with ApplyMonotonicSmoothingWithinLayer, blends the result with the
        ''' original values and clamps each node to its bound. It writes R and Sp on both springs.
        ''' </summary>
        Private Sub ApplyPolynomialTrendline(ByRef MyN As Integer, ByRef MyW As WallResults,
                                        ByRef currentSide As Integer, ByRef startIdx As Integer, ByRef endIdx As Integer,
                                        ByRef IsActiveB As Boolean)
            ' Extract elevations and pressures for the layer
            Dim rangeSize As Integer = endIdx - startIdx + 1
            Dim elevations(rangeSize - 1) As Double
            Dim originalPressures(rangeSize - 1) As Double
            Dim smoothedPressures(rangeSize - 1) As Double
            Dim svValues(rangeSize - 1) As Double
            Dim soilIndices(rangeSize - 1) As Integer

            ' Get the data and identify the soil index
            For i As Integer = startIdx To endIdx
                elevations(i - startIdx) = MyW.RES.EL(i)

                Select Case currentSide
                    Case -1 ' Left side
                        soilIndices(i - startIdx) = MyW.SpLI(i).SoilIndex(MyN)
                        svValues(i - startIdx) = MyW.SvL(i, MyN)
                        If i = startIdx Then
                            originalPressures(i - startIdx) = MyW.SpLJ(i).R(MyN)
                        ElseIf i = endIdx Then
                            originalPressures(i - startIdx) = MyW.SpLI(i).R(MyN)
                        Else  ' i is small gap node
                            originalPressures(i - startIdx) = 0.5 * (MyW.SpLI(i).R(MyN) + MyW.SpLJ(i).R(MyN))
                        End If
                    Case 1 ' Right side
                        soilIndices(i - startIdx) = MyW.SpRI(i).SoilIndex(MyN)
                        svValues(i - startIdx) = MyW.SvR(i, MyN)
                        If i = startIdx Then
                            originalPressures(i - startIdx) = MyW.SpRJ(i).R(MyN)
                        ElseIf i = endIdx Then
                            originalPressures(i - startIdx) = MyW.SpRI(i).R(MyN)
                        Else  ' i is small gap node 
                            originalPressures(i - startIdx) = 0.5 * (MyW.SpRI(i).R(MyN) + MyW.SpRJ(i).R(MyN))
                        End If
                End Select

            Next

            ' Step 1: Calculate physical pressure bounds for each elevation
            Dim physicalPressureBounds(rangeSize - 1) As Double

            For i As Integer = 0 To rangeSize - 1
                ' Base the maximum pressure on vertical stress with a factor
                Dim verticalStressFactor As Double = 3
                Dim bottomStressFactor As Double = 8
                Dim BottomPressure As Double = 4 * 40
                Dim verticalStressLimit As Double = verticalStressFactor * svValues(i) + BottomPressure * 0.7
                Dim bottomStressLimit As Double = bottomStressFactor * svValues(i) + BottomPressure * 1.3

                ' Example with sv 20: the floor is 3 * 20 + 112 = 172 and the cap is 8 * 20 + 208
                ' = 368. With an original of 150 the bound is min(368, 300) = 300. The floor wins
                ' whenever twice the original falls below it.
                physicalPressureBounds(i) = Math.Max(verticalStressLimit, Math.Min(bottomStressLimit, originalPressures(i) * 2))
            Next

            ' Step 2: First apply monotonic local smoothing to eliminate unwanted bumps
            ApplyMonotonicSmoothingWithinLayer(originalPressures, smoothedPressures, physicalPressureBounds, soilIndices)

            ' Step 3: Blend original and smoothed data
            Dim blendFactor As Double
            ' blendFactor is the share of the original value, so passive keeps 30% of the original
            ' and active keeps 50%.
            If IsActiveB Then
                blendFactor = 0.5 ' 50% smoothed data
            Else
                blendFactor = 0.3 ' 70% smoothed data  
            End If

            ' Apply the final blended result
            For i As Integer = startIdx To endIdx
                Dim original As Double = originalPressures(i - startIdx)
                Dim smoothed As Double = smoothedPressures(i - startIdx)


                ' Blend original and smoothed values
                Dim blendedValue As Double = blendFactor * original + (1 - blendFactor) * smoothed


                ' Ensure we stay within physical bounds
                blendedValue = Math.Max(0, Math.Min(blendedValue, physicalPressureBounds(i - startIdx)))

                ' Apply to the appropriate side
                Select Case currentSide
                    Case -1 ' Left side
                        MyW.SpLI(i).R(MyN) = blendedValue
                        MyW.SpLJ(i).R(MyN) = blendedValue
                        MyW.SpLI(i).Sp(MyN) = blendedValue
                        MyW.SpLJ(i).Sp(MyN) = blendedValue
                    Case 1 ' Right side
                        MyW.SpRI(i).R(MyN) = blendedValue
                        MyW.SpRJ(i).R(MyN) = blendedValue
                        MyW.SpRI(i).Sp(MyN) = blendedValue
                        MyW.SpRJ(i).Sp(MyN) = blendedValue
                End Select


            Next

        End Sub


        Private Sub ApplyMonotonicSmoothingWithinLayer(
                    ByRef originalPressures() As Double,
                    ByRef smoothedPressures() As Double,
                    ByRef physicalBounds() As Double,
                    ByRef soilIndices() As Integer)

            ' First, apply light 3-point smoothing to smooth out small oscillations
            Dim count As Integer = originalPressures.Length
            Array.Copy(originalPressures, smoothedPressures, count)


            ' Apply 3-point smoothing: new[i] = 0.25*old[i-1] + 0.5*old[i] + 0.25*old[i+1]
            For i As Integer = 1 To count - 2
                ' Only smooth if we're in the same soil type (no layer change)
                If soilIndices(i - 1) = soilIndices(i) AndAlso soilIndices(i) = soilIndices(i + 1) Then
                    ' This update is in place: smoothedPressures(i - 1) is already smoothed, so
                    ' results depend on the top-down order.
                    Dim smoothedValue As Double = 0.25 * smoothedPressures(i - 1) + 0.5 * smoothedPressures(i) + 0.25 * smoothedPressures(i + 1)
                    smoothedPressures(i) = smoothedValue
                End If
            Next


            ' Now apply monotonic constraint: from bottom to top, prevent increases   
            For i As Integer = count - 2 To 0 Step -1
                ' If we're still in the same soil layer and the value increases when going up
                If soilIndices(i) = soilIndices(i + 1) AndAlso
                       smoothedPressures(i) > smoothedPressures(i + 1) Then

                    ' Don't allow increase - use value from node below, slightly reduced
                    Dim factor As Double = 0.98 ' Tiny reduction
                    ' The pass runs bottom up, so each node is capped by the already capped node
                    ' below it. Within one soil layer, every node ends at or below the one under
                    ' it.
                    smoothedPressures(i) = smoothedPressures(i + 1) * factor
                End If
            Next


            ' Finally, detect and smooth excessive peaks
            For i As Integer = 1 To count - 2
                If soilIndices(i - 1) = soilIndices(i) AndAlso soilIndices(i) = soilIndices(i + 1) Then
                    Dim isPeak As Boolean = smoothedPressures(i) > smoothedPressures(i - 1) AndAlso
                                            smoothedPressures(i) > smoothedPressures(i + 1)
                    Dim isValley As Boolean = smoothedPressures(i) < smoothedPressures(i - 1) AndAlso
                                              smoothedPressures(i) < smoothedPressures(i + 1)

                    If isPeak = True Or isValley = True Then
                        ' Simple averaging works best for peaks and valleys
                        smoothedPressures(i) = (smoothedPressures(i - 1) + smoothedPressures(i + 1)) / 2
                    End If
                End If
            Next


            ' Apply physical bounds to ensure we don't exceed limits
            For i As Integer = 0 To count - 1
                ' This runs last, so the bound wins wherever it conflicts with the monotonic
                ' ordering.
                smoothedPressures(i) = Math.Max(0, Math.Min(smoothedPressures(i), physicalBounds(i)))
            Next

        End Sub

        ''' <summary>
        ''' Computes passive pressures on side RS_SIDE for one stage. IsCalculated becomes True only
        ''' when every step has finished.
        ''' </summary>
        Public Sub AnalyzeWallThrustsPassive(ByRef MyN As Integer,
                                    ByRef MyW As WallResults,
                                    ByRef RS_SIDE As Integer,
                                    ByRef ST As Stage,
                                    ByRef DS As DesignSection,
                                    ByRef MyB As Boring,
                                    ByRef MySoils As List(Of Soil),
                                    ByRef TXT_Up As TextBox,
                                    ByRef MyFRM As FormMainNew,
                                    ByRef OptAllowTensionCrack As Boolean,
                                    ByRef OptRefreshForm As Boolean,
                                    ByRef OptUseEQK As Boolean,
                                    ByRef P3 As Project3D_Deep,
                                    ByRef Windex As Integer)

            IsCalculated = False

            Dim iW_Top As Integer ' the top node index above the wall where thrust will be measured
            Dim iW_Bottom As Integer    ' the bottom node index below the wall where thrust will be measured
            Dim iHEEL As Integer

            Dim MyEL_SLOPE As Double

            If RS_SIDE > 0 Then
                MyEL_SLOPE = ST.SurfaceR(0).Y
            Else
                MyEL_SLOPE = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y
            End If

            iW_Top = Find_iAtEL(MyW, ST.WallTopActive)
            iW_Bottom = Find_iAtEL(MyW, ST.WallBottomActive)
            iHEEL = Find_iAtEL(MyW, MyEL_SLOPE)
            ' Elevations fall as index rises, as the span check below requires. The larger index
            ' is the deeper node, so the span starts at whichever of wall top and slope heel is
            ' lower.
            iW_Top = Math.Max(iW_Top, iHEEL)
            Dim iWallThickness As Double = MyW.RES.EL(iW_Top) - MyW.RES.EL(iW_Bottom)
            ' A span with no positive height returns with IsCalculated still False.
            If iWallThickness <= 0.0 Then Exit Sub

            Dim MyDummyBoring As Boring = New Boring(True, False)

            Dim MyX As Double = MyW.RES.x
            If RS_SIDE > 0 Then MyX = ST.SurfaceR(0).X

            If DS.UseCustomLineMode Then
                DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, MyX, DS, MyDummyBoring, MySoils, P3)
            Else
                MyB.CopyTo(MyDummyBoring, False, False)
            End If

            Dim MyTopEL As Double = Math.Min(ST.WallTopActive, MyEL_SLOPE)
            Dim MyELs() As Double = Nothing

            SplitLayerElevationsInActiveWall(MyTopEL, ST.WallBottomActive, MyELs,
                                             MyDummyBoring, True)
            CheckElevationSpacings(MyELs, DZ, MyTopEL)

            'this is required to provide the expanded surface to be considered by the critical surfaces analysis
            ResetSearchSurfaces(MyELs, MyTopEL, RS_SIDE, MyX,
                                DS.ProjectInfo)

            ' Set only in 3D mode. Otherwise the value from the previous call remains.
            If Is3D Then SVEmaxLIM3D = MaxLimitingSVE3D_Passive(MyW, ST, MyN)

            'does not need to use the same soil! for the left and right walls

            AnalyzeCriticalSurfacesPassive(
                                    MyN,
                                    DS,
                                    MyDummyBoring,
                                    MySoils,
                                    TXT_Up,
                                    MyFRM,
                                    OptAllowTensionCrack,
                                    OptRefreshForm,
                                    RS_SIDE,
                                    OptUseEQK,
                                    P3,
                                    Windex)

            'NEW MAR 21, 2022
            AdjustPassiveWedgeForceForLowerForce(MyN, MyW, iW_Top)

            ' Writes Rankine values into Sa and R of every active spring on this side over the
            ' full node range, after the critical-surface search.
            SetUpLateralSoilPressuresPassive(MyN, MyW, RS_SIDE, ST)

            AdjustPressuresOnWall(MyN, MyW, iW_Top, RS_SIDE, False)

            ' Enhanced smoothing runs only when SmoothingMethod is above zero, and with IsActiveB
            ' False, so the passive intensities apply.
            If ST.PassiveCFS.SmoothingMethod > 0 Then
                AdjustPressuresOnWallEnhanced(MyN, MyW, iW_Top, RS_SIDE, False, P3, DS, Windex)
            End If

            IsCalculated = True
        End Sub


        Private Sub SetUpLateralSoilPressuresPassive(ByRef MyN As Integer, ByRef MyW As WallResults,
                                                     ByRef MySIDE As Integer, ByRef ST As Stage)

            Dim i_contact As Integer ' index of surface contact 
            Dim i_heel As Integer ' index of slope
            Dim I As Integer

            Dim MyEL_SLOPE As Double

            If MySIDE > 0 Then
                MyEL_SLOPE = ST.SurfaceR(0).Y
            Else
                MyEL_SLOPE = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y
            End If


            i_contact = Find_iAtEL(MyW, ST.WallTopActive)
            i_heel = Find_iAtEL(MyW, ST.WallBottomActive)

            Select Case MySIDE
                Case -1 ' left side 
                    For I = 0 To MyW.RES.EL.GetUpperBound(0)
                        SetSpringKpRankine(MyW.SpLI(I), MyN, MyW.SvL(I, MyN))
                        SetSpringKpRankine(MyW.SpLJ(I), MyN, MyW.SvL(I, MyN))
                    Next
                Case 1 ' right side 
                    For I = 0 To MyW.RES.EL.GetUpperBound(0)
                        SetSpringKpRankine(MyW.SpRI(I), MyN, MyW.SvR(I, MyN))
                        SetSpringKpRankine(MyW.SpRJ(I), MyN, MyW.SvR(I, MyN))
                    Next
            End Select

        End Sub

        Private Sub SetSpringKpRankine(ByRef SP As SoilSpring, ByRef MyN As Integer, ByRef MySVE As Double)

            ' Inactive springs keep their previous Sa and R.
            If Not SP.IsActive(MyN) Then Exit Sub
            Dim MyKp As Double = Rankine_Kp(SP.Fr(MyN), True)
            ' Rankine passive pressure is Kp * σv + 2c√Kp. Example: Kp 3, σv 50 and c 10 give 150
            ' + 34.6 = 184.6. A negative result is clamped to zero, and R copies Sa.
            SP.Sa(MyN) = MyKp * MySVE + 2 * SP.c(MyN) * Math.Sqrt(MyKp)
            SP.Sa(MyN) = Math.Max(SP.Sa(MyN), 0.0)
            SP.R(MyN) = SP.Sa(MyN)

        End Sub

    End Class

End Module
End Namespace
