Imports DEEPEX2014.MODsoils
Imports TopoMarkMapProjections.MapProjections_Class

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator
    ''' <summary>
    ''' Triangular-weighted average of the 2*(windowSize\2)+1 J springs centred on centerIndex,
    ''' written back to the centre node only. Weights fall linearly to 1/(halfWindow+1) at the
    ''' edges; windowSize 5 gives 1/3, 2/3, 1, 2/3, 1/3. Nothing is clamped, so the caller must keep
    ''' centerIndex ± halfWindow within 0..Nd. An even windowSize spans the next odd count (4 spans
    ''' 5 nodes).
    ''' </summary>
    Private Sub ApplyRollingAveragePassiveSprings(ByRef MyW As MOD_WallResults.WallResults, ByRef MyN As Integer, ByRef R_SIDE As Integer, ByRef centerIndex As Integer, ByRef windowSize As Integer)
        Dim halfWindow As Integer = windowSize \ 2
        Dim startIndex As Integer = centerIndex - halfWindow
        Dim endIndex As Integer = centerIndex + halfWindow

        Dim weightedSum As Double = 0.0
        Dim weightSum As Double = 0.0

        For j As Integer = startIndex To endIndex
            Dim weight As Double = 1.0 - (CDbl(Math.Abs(j - centerIndex)) / CDbl(halfWindow + 1))
            Dim pressure As Double

            If R_SIDE = 1 Then
                pressure = MyW.SpRJ(j).Sp(MyN)
            Else
                pressure = MyW.SpLJ(j).Sp(MyN)
            End If

            weightedSum += pressure * weight
            weightSum += weight
        Next

        Dim newPressure As Double = weightedSum / weightSum

        If R_SIDE = 1 Then
            MyW.SpRJ(centerIndex).Sp(MyN) = newPressure
        Else
            MyW.SpLJ(centerIndex).Sp(MyN) = newPressure
        End If
    End Sub
    Public Sub PassiveP_AdaptiveLayerSmoothing(ByRef MyN As Integer, ByRef R_SIDE As Integer, ByRef MyW As MOD_WallResults.WallResults)
        Dim TotalNodes As Integer = MyW.Nd

        ' Step 1: Find the first positive spring
        Dim iStart As Integer = -1
        ' Node arrays run from 0 to Nd inclusive. R_SIDE = 1 selects the right-side springs; any
        ' other value selects the left side.
        For i As Integer = 0 To TotalNodes
            If R_SIDE = 1 Then
                If MyW.SpRJ(i).Sp(MyN) > 0 Then
                    iStart = i
                    Exit For
                End If
            Else
                If MyW.SpLJ(i).Sp(MyN) > 0 Then
                    iStart = i
                    Exit For
                End If
            End If
        Next

        If iStart = -1 Then Exit Sub ' No positive springs found

        ' Step 1: Apply layer-based smoothing within each soil layer
        ' This preserves layer boundaries while reducing noise within layers
        ApplyLayerBasedSmoothing(MyW, MyN, R_SIDE, iStart)

        ' Step 2: Apply gentle smoothing at layer boundaries for stability
        ApplyBoundarySmoothing(MyW, MyN, R_SIDE, iStart)

        ' Step 3: Light final polish to remove any remaining micro-oscillations
        ApplyFinalPolish(MyW, MyN, R_SIDE, iStart)
        ApplyOscillationRemoval(MyW, MyN, R_SIDE, iStart)

        ' Finalize JSoil springs
        For i As Integer = iStart To TotalNodes
            If R_SIDE = 1 Then
                If MyW.SpRI(i).SoilIndex(MyN) = MyW.SpRJ(i).SoilIndex(MyN) Then
                    MyW.SpRI(i).Sp(MyN) = MyW.SpRJ(i).Sp(MyN)
                Else
                    Call AdjustJsoilSpringPassivePressureFromI(MyW.SpRI(i), MyN, MyW.SpRJ(i), 1.0, 1.0)
                End If
            Else
                If MyW.SpLI(i).SoilIndex(MyN) = MyW.SpLJ(i).SoilIndex(MyN) Then
                    MyW.SpLI(i).Sp(MyN) = MyW.SpLJ(i).Sp(MyN)
                Else
                    Call AdjustJsoilSpringPassivePressureFromI(MyW.SpLI(i), MyN, MyW.SpLJ(i), 1.0, 1.0)
                End If
            End If
        Next
    End Sub
    ' Identify layer boundaries and apply smoothing within each layer
    Private Sub ApplyLayerBasedSmoothing(ByRef MyW As MOD_WallResults.WallResults, ByRef MyN As Integer, ByRef R_SIDE As Integer, ByRef iStart As Integer)
        ' A layer here is a run of consecutive nodes with one SoilIndex, so a soil that reappears
        ' lower down is smoothed as a separate run. Each run gets its own window and never mixes
        ' values across its ends.
        Dim totalNodes As Integer = MyW.Nd

        Dim currentIndex As Integer = iStart

        While currentIndex <= totalNodes
            ' Find the end of current layer
            Dim currentSoilIndex As Integer
            If R_SIDE = 1 Then
                currentSoilIndex = MyW.SpRJ(currentIndex).SoilIndex(MyN)
            Else
                currentSoilIndex = MyW.SpLJ(currentIndex).SoilIndex(MyN)
            End If

            Dim layerStart As Integer = currentIndex
            Dim layerEnd As Integer = currentIndex

            ' Find layer end
            For j As Integer = currentIndex + 1 To totalNodes
                Dim nextSoilIndex As Integer
                If R_SIDE = 1 Then
                    nextSoilIndex = MyW.SpRJ(j).SoilIndex(MyN)
                Else
                    nextSoilIndex = MyW.SpLJ(j).SoilIndex(MyN)
                End If

                If nextSoilIndex = currentSoilIndex Then
                    layerEnd = j
                Else
                    Exit For
                End If
            Next

            ' Apply appropriate smoothing based on layer thickness
            Dim layerThickness As Integer = layerEnd - layerStart + 1

            Dim windowSize As Integer
            ' The window grows with run length: 7 nodes give Max(3, 4) = 4, 20 nodes give 10, 40
            ' nodes give 16. Int truncates, and the minimums 3, 5 and 7 keep halfWindow at least
            ' 1.
            If layerThickness <= 10 Then
                windowSize = Math.Max(3, Int(layerThickness * 0.6))
            ElseIf layerThickness <= 25 Then
                windowSize = Math.Max(5, Int(layerThickness * 0.5))
            Else
                windowSize = Math.Max(7, Int(layerThickness * 0.4))
            End If

            Call SmoothWithinLayer(MyW, MyN, R_SIDE, layerStart, layerEnd, windowSize)

            ' layerEnd is never below currentIndex, so the scan always advances.
            currentIndex = layerEnd + 1
        End While
    End Sub

    ''' <summary>
    ''' Gaussian smoothing of the J springs between layerStart and layerEnd, with sigma =
    ''' halfWindow/3 (floating division). Only nodes at least halfWindow from both ends are
    ''' rewritten, so the end nodes of every run keep their values and a run shorter than
    ''' 2*halfWindow+1 is left unchanged. Values are written in place, so each window already holds
    ''' the smoothed nodes above it.
    ''' </summary>
    Private Sub SmoothWithinLayer(ByRef MyW As MOD_WallResults.WallResults, ByRef MyN As Integer, ByRef R_SIDE As Integer, ByRef layerStart As Integer, ByRef layerEnd As Integer, ByRef windowSize As Integer)
        Dim halfWindow As Integer = windowSize \ 2

        ' Apply weighted smoothing with emphasis on local values
        For i As Integer = layerStart + halfWindow To layerEnd - halfWindow
            Dim weightedSum As Double = 0.0
            Dim weightSum As Double = 0.0

            ' Gaussian-style weighting for smoother results
            For j As Integer = Math.Max(layerStart, i - halfWindow) To Math.Min(layerEnd, i + halfWindow)
                Dim distance As Double = Math.Abs(j - i)
                ' Example: halfWindow 3 gives sigma 1 and weights 1, 0.61, 0.14, 0.011 for
                ' distances 0 to 3. With halfWindow 1 the neighbours get about 0.011, so that node
                ' barely changes.
                Dim weight As Double = Math.Exp(-(distance * distance) / (2 * (halfWindow / 3) ^ 2))

                Dim pressure As Double
                If R_SIDE = 1 Then
                    pressure = MyW.SpRJ(j).Sp(MyN)
                Else
                    pressure = MyW.SpLJ(j).Sp(MyN)
                End If

                weightedSum += pressure * weight
                weightSum += weight
            Next

            Dim smoothedValue As Double = weightedSum / weightSum

            If R_SIDE = 1 Then
                MyW.SpRJ(i).Sp(MyN) = smoothedValue
            Else
                MyW.SpLJ(i).Sp(MyN) = smoothedValue
            End If
        Next
    End Sub

    ''' <summary>
    ''' A node counts as a boundary when its SoilIndex differs from the node above or below, so the
    ''' nodes on both sides of a change are blended. The 5-node average spans both layers, clipped
    ''' to iStart..Nd.
    ''' </summary>
    Private Sub ApplyBoundarySmoothing(ByRef MyW As MOD_WallResults.WallResults, ByRef MyN As Integer, ByRef R_SIDE As Integer, ByRef iStart As Integer)
        Dim totalNodes As Integer = MyW.Nd
        Dim boundaryWindow As Integer = 5 ' Small window for boundary smoothing

        ' Identify and smooth transitions between different soil layers
        For i As Integer = iStart + 1 To totalNodes - 1
            Dim currentSoil As Integer
            Dim prevSoil As Integer
            Dim nextSoil As Integer

            ' i runs from iStart+1 to Nd-1, so i-1 and i+1 stay in range.
            If R_SIDE = 1 Then
                currentSoil = MyW.SpRJ(i).SoilIndex(MyN)
                prevSoil = MyW.SpRJ(i - 1).SoilIndex(MyN)
                nextSoil = MyW.SpRJ(i + 1).SoilIndex(MyN)
            Else
                currentSoil = MyW.SpLJ(i).SoilIndex(MyN)
                prevSoil = MyW.SpLJ(i - 1).SoilIndex(MyN)
                nextSoil = MyW.SpLJ(i + 1).SoilIndex(MyN)
            End If

            ' Apply light smoothing at layer boundaries
            If currentSoil <> prevSoil Or currentSoil <> nextSoil Then
                Dim halfWindow As Integer = boundaryWindow \ 2
                Dim start As Integer = Math.Max(iStart, i - halfWindow)
                Dim [end] As Integer = Math.Min(totalNodes, i + halfWindow)

                Dim avgPressure As Double = 0.0
                Dim count As Integer = 0

                For j As Integer = start To [end]
                    Dim pressure As Double
                    If R_SIDE = 1 Then
                        pressure = MyW.SpRJ(j).Sp(MyN)
                    Else
                        pressure = MyW.SpLJ(j).Sp(MyN)
                    End If

                    avgPressure += pressure
                    count += 1
                Next

                ' count is at least 1 because i lies inside start..end.
                avgPressure /= count

                ' Apply weighted combination of original and smoothed values (70% original, 30% smoothed)
                If R_SIDE = 1 Then
                    Dim origPressure As Double = MyW.SpRJ(i).Sp(MyN)
                    ' Example: an original of 20 and a window average of 10 give 0.7*20 + 0.3*10 =
                    ' 17. The update is in place, so the next boundary node averages over this
                    ' blended value.
                    MyW.SpRJ(i).Sp(MyN) = 0.7 * origPressure + 0.3 * avgPressure
                Else
                    Dim origPressure As Double = MyW.SpLJ(i).Sp(MyN)
                    MyW.SpLJ(i).Sp(MyN) = 0.7 * origPressure + 0.3 * avgPressure
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Blends each node 90/10 with its 3-node mean, ignoring soil layers. The first three nodes
    ''' from iStart and the last three up to Nd are left as they are. Example: 10, 13, 10 give a
    ''' mean of 11 and 0.9*13 + 0.1*11 = 12.8.
    ''' </summary>
    Private Sub ApplyFinalPolish(ByRef MyW As MOD_WallResults.WallResults, ByRef MyN As Integer, ByRef R_SIDE As Integer, ByRef iStart As Integer)
        Dim totalNodes As Integer = MyW.Nd
        Dim polishWindow As Integer = 3 ' Very small window for final polish

        ' Final light smoothing to remove any remaining noise
        For i As Integer = iStart + polishWindow To totalNodes - polishWindow
            Dim avgPressure As Double = 0.0

            ' Simple 3-point average for final polish
            For j As Integer = i - 1 To i + 1
                If R_SIDE = 1 Then
                    avgPressure += MyW.SpRJ(j).Sp(MyN)
                Else
                    avgPressure += MyW.SpLJ(j).Sp(MyN)
                End If
            Next

            avgPressure /= 3.0

            ' Very light smoothing (90% original, 10% averaged)
            If R_SIDE = 1 Then
                Dim origPressure As Double = MyW.SpRJ(i).Sp(MyN)
                MyW.SpRJ(i).Sp(MyN) = 0.9 * origPressure + 0.1 * avgPressure
            Else
                Dim origPressure As Double = MyW.SpLJ(i).Sp(MyN)
                MyW.SpLJ(i).Sp(MyN) = 0.9 * origPressure + 0.1 * avgPressure
            End If
        Next
    End Sub

    ''' <summary>
    ''' Checks only nodes at least 15 from iStart and from Nd; nearer nodes are never examined. A
    ''' flagged node is replaced in place by a Gaussian average over ±7 nodes of its own SoilIndex,
    ''' so later checks see corrected values.
    ''' </summary>
    Private Sub ApplyOscillationRemoval(ByRef MyW As MOD_WallResults.WallResults, ByRef MyN As Integer, ByRef R_SIDE As Integer, ByRef iStart As Integer)
        Dim totalNodes As Integer = MyW.Nd
        Dim oscillationThreshold As Double = 1.5 ' Threshold for identifying oscillations (50% deviation from local average)
        Dim localWindow As Integer = 15 ' Window for local analysis

        ' Look for oscillating patterns in the deeper regions (likely passive zone)
        For i As Integer = iStart + localWindow To totalNodes - localWindow
            Dim pressures(4) As Double

            ' Get pressure values around current point
            If R_SIDE = 1 Then
                If i >= 2 And i <= totalNodes - 2 Then
                    pressures(0) = MyW.SpRJ(i - 2).Sp(MyN)
                    pressures(1) = MyW.SpRJ(i - 1).Sp(MyN)
                    pressures(2) = MyW.SpRJ(i).Sp(MyN)
                    pressures(3) = MyW.SpRJ(i + 1).Sp(MyN)
                    pressures(4) = MyW.SpRJ(i + 2).Sp(MyN)
                Else
                    Continue For
                End If
            Else
                If i >= 2 And i <= totalNodes - 2 Then
                    pressures(0) = MyW.SpLJ(i - 2).Sp(MyN)
                    pressures(1) = MyW.SpLJ(i - 1).Sp(MyN)
                    pressures(2) = MyW.SpLJ(i).Sp(MyN)
                    pressures(3) = MyW.SpLJ(i + 1).Sp(MyN)
                    pressures(4) = MyW.SpLJ(i + 2).Sp(MyN)
                Else
                    Continue For
                End If
            End If

            ' Calculate local statistics
            Dim neighborAvg As Double = (pressures(1) + pressures(3)) / 2.0
            Dim centerValue As Double = pressures(2)

            ' Check for isolated spike or dip
            Dim isOscillating As Boolean = False

            ' Check for spike (center much higher than neighbors)
            If neighborAvg > 0.1 Then
                ' Spike example: neighbours of 10 and 12 average 11, so a centre above 16.5 is
                ' flagged. Dips are not caught here; they fall to the jump test below.
                If centerValue > neighborAvg * oscillationThreshold Then
                    isOscillating = True
                End If
            End If


            If Not isOscillating Then
                Dim leftDev As Double = Math.Abs(centerValue - pressures(1))
                Dim rightDev As Double = Math.Abs(pressures(3) - centerValue)
                Dim avgPressure As Double = (pressures(0) + pressures(1) + centerValue + pressures(3) + pressures(4)) / 5.0

                ' Jump example: a 5-node mean of 10 flags the node when it differs from either
                ' neighbour by more than 3. Both tests are skipped where the local mean is 0.1 or
                ' less, so near-zero springs are not flagged.
                If avgPressure > 0.1 And (leftDev > avgPressure * 0.3 Or rightDev > avgPressure * 0.3) Then
                    isOscillating = True
                End If
            End If

            ' Apply correction if oscillation detected
            If isOscillating Then
                ' Replace with local weighted average, but only within same layer
                Dim windowHalf As Integer = localWindow \ 2
                Dim start As Integer = Math.Max(iStart, i - windowHalf)
                Dim [end] As Integer = Math.Min(totalNodes, i + windowHalf)

                Dim weightedSum As Double = 0.0
                Dim totalWeight As Double = 0.0

                For j As Integer = start To [end]
                    ' Only use points from the same soil layer
                    Dim currentSoil As Integer
                    Dim neighborSoil As Integer

                    If R_SIDE = 1 Then
                        currentSoil = MyW.SpRJ(j).SoilIndex(MyN)
                        neighborSoil = MyW.SpRJ(i).SoilIndex(MyN)
                    Else
                        currentSoil = MyW.SpLJ(j).SoilIndex(MyN)
                        neighborSoil = MyW.SpLJ(i).SoilIndex(MyN)
                    End If

                    If currentSoil = neighborSoil Then
                        Dim distance As Double = Math.Abs(j - i)
                        ' sigma is windowHalf/2 = 3.5 nodes. The flagged node itself is included
                        ' with weight 1, so a spike is reduced rather than replaced by its
                        ' neighbours alone.
                        Dim weight As Double = Math.Exp(-(distance * distance) / (2 * (windowHalf / 2) ^ 2))

                        Dim pressure As Double
                        If R_SIDE = 1 Then
                            pressure = MyW.SpRJ(j).Sp(MyN)
                        Else
                            pressure = MyW.SpLJ(j).Sp(MyN)
                        End If

                        weightedSum += pressure * weight
                        totalWeight += weight
                    End If
                Next

                If totalWeight > 0 Then
                    Dim correctedValue As Double = weightedSum / totalWeight
                    If R_SIDE = 1 Then
                        MyW.SpRJ(i).Sp(MyN) = correctedValue
                    Else
                        MyW.SpLJ(i).Sp(MyN) = correctedValue
                    End If
                End If
            End If
        Next
    End Sub

    Public Sub PassiveP_BottomUpNoiseFitting(ByRef MyW As MOD_WallResults.WallResults, ByRef MyN As Integer, ByRef R_SIDE As Integer)
        Dim TotalNodes As Integer = MyW.Nd
        Dim iStart As Integer = -1

        ' Step 1: Find the first positive spring
        For i As Integer = 0 To MyW.Nd
            If R_SIDE = 1 Then
                If MyW.SpRJ(i).Sp(MyN) > 0 Then
                    iStart = i
                    Exit For
                End If
            Else
                If MyW.SpLJ(i).Sp(MyN) > 0 Then
                    iStart = i
                    Exit For
                End If
            End If
        Next

        If iStart < 0 Then Exit Sub

        ' Step 2: Identify zones (active vs passive, noise patterns)
        Dim minSegmentSize As Integer = 10 ' Minimum segment size for fitting (nodes)
        Dim maxSegments As Integer = 5 ' Maximum number of segments to fit between

        ' Identify noise-prone zones and active zones
        Dim activeZones() As ActiveZone
        Call IdentifyActiveZones(MyW, MyN, R_SIDE, iStart, activeZones)

        ' Step 3: Apply segmental curve fitting to noise-prone areas below active zones
        For i As Integer = 0 To UBound(activeZones)
            ' With no active zones the array is empty, UBound is -1 and nothing is fitted.
            ProcessActiveZone(MyW, MyN, R_SIDE, activeZones(i), minSegmentSize, maxSegments)
        Next

        ' Step 4: Finalize JSoil springs
        For i As Integer = iStart To TotalNodes
            If R_SIDE = 1 Then
                If MyW.SpRI(i).SoilIndex(MyN) = MyW.SpRJ(i).SoilIndex(MyN) Then
                    MyW.SpRI(i).Sp(MyN) = MyW.SpRJ(i).Sp(MyN)
                Else
                    Call AdjustJsoilSpringPassivePressureFromI(MyW.SpRI(i), MyN, MyW.SpRJ(i), 1.0, 1.0)
                End If
            Else
                If MyW.SpLI(i).SoilIndex(MyN) = MyW.SpLJ(i).SoilIndex(MyN) Then
                    MyW.SpLI(i).Sp(MyN) = MyW.SpLJ(i).Sp(MyN)
                Else
                    Call AdjustJsoilSpringPassivePressureFromI(MyW.SpLI(i), MyN, MyW.SpLJ(i), 1.0, 1.0)
                End If
            End If
        Next
    End Sub

    ' Identify active zones in the wall for analysis
    Private Sub IdentifyActiveZones(ByRef MyW As MOD_WallResults.WallResults, ByRef MyN As Integer, ByRef R_SIDE As Integer, ByRef iStart As Integer, ByRef activeZones() As ActiveZone)
        ' Scans from Nd up to iStart. A zone is a run of consecutive IsActive nodes with one
        ' SoilIndex; a soil change inside an active run closes one zone and opens the next.
        ' StartNode is always the lower index. Zones are collected bottom first and reversed at
        ' the end, so activeZones is in ascending node order.
        Dim TotalNodes As Integer = MyW.Nd
        Dim tempZones As New List(Of ActiveZone)

        Dim currentZoneStart As Integer = -1
        Dim currentZoneSoilIndex As Integer = -1

        ' Scan from the last node back to the first positive spring
        For i As Integer = TotalNodes To iStart Step -1
            Dim isActive As Boolean
            Dim soilIndex As Integer

            If R_SIDE = 1 Then
                isActive = MyW.SpRJ(i).IsActive(MyN)
                soilIndex = MyW.SpRJ(i).SoilIndex(MyN)
            Else
                isActive = MyW.SpLJ(i).IsActive(MyN)
                soilIndex = MyW.SpLJ(i).SoilIndex(MyN)
            End If

            If isActive Then
                ' This is an active zone point
                If currentZoneStart = -1 Or soilIndex <> currentZoneSoilIndex Then
                    ' Start of new active zone or soil layer change
                    If currentZoneStart <> -1 Then
                        ' Close previous zone (previous i is the start of this zone)
                        Dim zone As ActiveZone
                        ' Scanning upward, i is the first node outside the zone, so the zone
                        ' begins at i + 1.
                        zone.StartNode = i + 1
                        zone.EndNode = currentZoneStart
                        zone.SoilIndex = currentZoneSoilIndex
                        zone.NoiseLevel = CalculateZoneNoise(MyW, MyN, R_SIDE, zone.StartNode, zone.EndNode)
                        tempZones.Add(zone)
                    End If

                    ' Start new zone
                    currentZoneStart = i
                    currentZoneSoilIndex = soilIndex
                End If
            Else
                ' Not active point
                If currentZoneStart <> -1 Then
                    ' Close current active zone
                    Dim zone As ActiveZone
                    zone.StartNode = i + 1
                    zone.EndNode = currentZoneStart
                    zone.SoilIndex = currentZoneSoilIndex
                    zone.NoiseLevel = CalculateZoneNoise(MyW, MyN, R_SIDE, zone.StartNode, zone.EndNode)
                    tempZones.Add(zone)
                    currentZoneStart = -1
                End If
            End If
        Next

        ' Close the last zone if still open
        If currentZoneStart <> -1 Then
            Dim zone As ActiveZone
            ' The scan ended on an active node, which is iStart itself.
            zone.StartNode = iStart
            zone.EndNode = currentZoneStart
            zone.SoilIndex = currentZoneSoilIndex
            zone.NoiseLevel = CalculateZoneNoise(MyW, MyN, R_SIDE, zone.StartNode, zone.EndNode)
            tempZones.Add(zone)
        End If

        ' Convert to array (reverse order to be in ascending node order)
        ReDim activeZones(tempZones.Count - 1)
        For i As Integer = 0 To tempZones.Count - 1
            activeZones(tempZones.Count - 1 - i) = tempZones(i)
        Next
    End Sub

    ' Calculate noise level in a zone based on pressure variations
    Private Function CalculateZoneNoise(ByRef MyW As MOD_WallResults.WallResults, ByRef MyN As Integer, ByRef R_SIDE As Integer, ByRef startNode As Integer, ByRef endNode As Integer) As Double
        ' Coefficient of variation: sample standard deviation over mean. Example: 8, 10, 12 give
        ' mean 10, variance (308 - 300)/2 = 4 and result 0.2. A single node, or a zero or negative
        ' sum, returns 0.
        Dim sum As Double = 0.0
        Dim sumSquares As Double = 0.0
        Dim count As Integer = 0

        For i As Integer = startNode To endNode
            Dim pressure As Double
            If R_SIDE = 1 Then
                pressure = MyW.SpRJ(i).Sp(MyN)
            Else
                pressure = MyW.SpLJ(i).Sp(MyN)
            End If

            sum += pressure
            sumSquares += pressure * pressure
            count += 1
        Next

        If count > 1 And sum > 0 Then
            Dim mean As Double = sum / count
            Dim variance As Double = (sumSquares - sum * sum / count) / (count - 1)
            Return Math.Sqrt(variance) / mean ' Coefficient of variation
        End If

        Return 0.0
    End Function

    ' Process an active zone by dividing it into segments and applying curve fitting
    Private Sub ProcessActiveZone(ByRef MyW As MOD_WallResults.WallResults, ByRef MyN As Integer, ByRef R_SIDE As Integer, ByRef zone As ActiveZone, ByRef minSegmentSize As Integer, ByRef maxSegments As Integer)
        ' Zones under minSegmentSize nodes stay unfitted. Example: 34 nodes give 34\10 = 3
        ' segments, or 4 if NoiseLevel > 0.5; segmentSize is then 34\4 = 8, giving segments of 8,
        ' 8, 8 and 10, the last taking the remainder. There are never more than maxSegments. The
        ' noise bump can make segments shorter than minSegmentSize: 10 nodes give 2 segments of 5.
        Dim nodeCount As Integer = zone.EndNode - zone.StartNode + 1

        ' If zone is too small, don't segment it
        If nodeCount < minSegmentSize Then
            Exit Sub
        End If

        ' Determine number of segments based on zone size and noise level
        Dim numSegments As Integer = Math.Min(maxSegments, Math.Max(1, nodeCount \ minSegmentSize))

        ' Adjust based on noise level
        If zone.NoiseLevel > 0.5 Then ' High noise
            numSegments = Math.Min(maxSegments, numSegments + 1)
        End If

        ' Process each segment
        Dim segmentSize As Integer = nodeCount \ numSegments

        For s As Integer = 0 To numSegments - 1
            Dim segStart As Integer = zone.StartNode + s * segmentSize
            Dim segEnd As Integer

            If s = numSegments - 1 Then
                ' Last segment gets any remaining nodes
                segEnd = zone.EndNode
            Else
                segEnd = segStart + segmentSize - 1
            End If

            ' Fit this segment
            FitSegment(MyW, MyN, R_SIDE, segStart, segEnd)
        Next
    End Sub

    ' Fit a curve to a segment of pressure data
    Private Sub FitSegment(ByRef MyW As MOD_WallResults.WallResults, ByRef MyN As Integer, ByRef R_SIDE As Integer, ByRef segStart As Integer, ByRef segEnd As Integer)
        ' Segments of 3 to 5 nodes get a straight line and 6 or more a line with a small bow;
        ' segments under 3 nodes are left as they are. elevations(k) and pressures(k) both belong
        ' to node segStart + k.
        Dim nodeCount As Integer = segEnd - segStart + 1
        If nodeCount < 3 Then Exit Sub ' Need at least 3 points for fitting

        ' Extract pressures and elevations for the segment
        Dim pressures(nodeCount - 1) As Double
        Dim elevations(nodeCount - 1) As Double

        For i As Integer = 0 To nodeCount - 1
            elevations(i) = MyW.RES.EL(segStart + i)

            If R_SIDE = 1 Then
                pressures(i) = MyW.SpRJ(segStart + i).Sp(MyN)
            Else
                pressures(i) = MyW.SpLJ(segStart + i).Sp(MyN)
            End If
        Next

        ' Choose curve fitting method based on segment size
        If nodeCount < 6 Then
            ' For small segments, use simple linear fitting
            ApplyLinearFit(MyW, MyN, R_SIDE, segStart, segEnd, elevations, pressures)
        Else
            ' For larger segments, use quadratic fitting
            ApplyQuadraticFit(MyW, MyN, R_SIDE, segStart, segEnd, elevations, pressures)
        End If
    End Sub

    ' Apply linear fit to a segment
    Private Sub ApplyLinearFit(ByRef MyW As MOD_WallResults.WallResults, ByRef MyN As Integer, ByRef R_SIDE As Integer, ByRef segStart As Integer, ByRef segEnd As Integer, ByRef elevations() As Double, ByRef pressures() As Double)
        ' Least-squares slope taken about the separate medians of pressure and elevation, so the
        ' line passes through (median elevation, median pressure) rather than the means. The
        ' sorted copies serve only for the medians; the unsorted arrays keep each pressure paired
        ' with its elevation.
        Dim nodeCount As Integer = UBound(elevations) + 1

        ' Use median values for robust fitting
        Dim sortedPressures(nodeCount - 1) As Double
        Dim sortedElevations(nodeCount - 1) As Double
        Array.Copy(pressures, sortedPressures, nodeCount)
        Array.Copy(elevations, sortedElevations, nodeCount)

        Array.Sort(sortedPressures)
        Array.Sort(sortedElevations)

        Dim medianPressure As Double = GetMedian(sortedPressures)
        Dim medianElevation As Double = GetMedian(sortedElevations)

        ' Calculate linear fit through the median point
        Dim slope As Double = 0.0
        Dim intercept As Double = 0.0

        ' Simple slope calculation for linear fit (P = a*EL + b)
        Dim sumXY As Double = 0.0
        Dim sumXX As Double = 0.0

        For i As Integer = 0 To nodeCount - 1
            sumXY += (elevations(i) - medianElevation) * (pressures(i) - medianPressure)
            sumXX += (elevations(i) - medianElevation) * (elevations(i) - medianElevation)
        Next

        ' If all elevations are practically equal, the slope stays 0 and every node gets the
        ' median pressure.
        If Math.Abs(sumXX) > 0.001 Then
            slope = sumXY / sumXX
        End If

        intercept = medianPressure - slope * medianElevation

        ' Apply fit to nodes
        For i As Integer = segStart To segEnd
            Dim fitPressure As Double = slope * MyW.RES.EL(i) + intercept
            ' Fitted values below zero are clipped to 0.
            fitPressure = Math.Max(0.0, fitPressure) ' Don't allow negative pressure

            If R_SIDE = 1 Then
                MyW.SpRJ(i).Sp(MyN) = fitPressure
            Else
                MyW.SpLJ(i).Sp(MyN) = fitPressure
            End If
        Next
    End Sub

    ' Apply quadratic fit to a segment
    Private Sub ApplyQuadraticFit(ByRef MyW As MOD_WallResults.WallResults, ByRef MyN As Integer, ByRef R_SIDE As Integer, ByRef segStart As Integer, ByRef segEnd As Integer, ByRef elevations() As Double, ByRef pressures() As Double)
        ' For the large segments, we'll start with a linear fit and then blend in a small curved component
        ApplyLinearFit(MyW, MyN, R_SIDE, segStart, segEnd, elevations, pressures)

        ' We're deliberately keeping the curved component small to prevent excessive curvature
        Dim segmentLength As Integer = segEnd - segStart + 1
        ' Scales the linear fit by 1 + 0.05*sin(PI*k/L) for node k of L. The factor is 1 at the
        ' first node and at most 1.05 near the middle, and never drops below 1, so this only
        ' raises pressures. Example: L = 10 and node 5 give relPos 0.5 and +5%.
        For i As Integer = segStart To segEnd
            Dim relPos As Double = (i - segStart) / CDbl(segmentLength)

            ' Apply a gentle adjustment based on relative position within segment
            ' This creates a subtle curvature without dramatically affecting the linear trend
            Dim adjustment As Double = 0.05 * Math.Sin(relPos * Math.PI) ' Subtle sine wave

            If R_SIDE = 1 Then
                Dim currentPressure As Double = MyW.SpRJ(i).Sp(MyN)
                MyW.SpRJ(i).Sp(MyN) = Math.Max(0, currentPressure * (1 + adjustment))
            Else
                Dim currentPressure As Double = MyW.SpLJ(i).Sp(MyN)
                MyW.SpLJ(i).Sp(MyN) = Math.Max(0, currentPressure * (1 + adjustment))
            End If
        Next
    End Sub

    ' Helper function to get median value from sorted array
    Private Function GetMedian(ByRef sortedArray() As Double) As Double
        ' The array must be sorted ascending and non-empty. An even count averages the two middle
        ' values: 2, 4, 6, 8 give 5.
        Dim count As Integer = UBound(sortedArray) + 1

        If count Mod 2 = 1 Then
            Return sortedArray(count \ 2)
        Else
            Return (sortedArray(count \ 2 - 1) + sortedArray(count \ 2)) / 2
        End If
    End Function
    ''' <summary>
    ''' Passive force between ELtop and ELbot at MyX. The pressure Sv*Kp + 2c*Sqrt(Kp) is sampled at
    ''' NumberOfRectangles+1 evenly spaced elevations and integrated by the trapezoid rule, giving
    ''' pressure times height. ELtop is expected above ELbot. Pi is the local pressure array, not
    ''' Math.PI.
    ''' </summary>
    Public Function PassiveP_LevelGround(ByRef MyN As Integer, ByRef MyX As Double, ByRef ELtop As Double, ByRef ELbot As Double, ByVal DZ As Double, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Ax As Double, ByRef Ay As Double, ByRef MyW As MOD_WallTemplate.WallInstance, ByVal ELWR As Double, ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of MODsoils.Soil), ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef UseCustomLineMode As Boolean, ByRef MyST As MOD_StageClass.Stage, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double
        Dim Ktemp As Double

        Dim NumberOfRectangles As Integer
        Dim DelP As Double
        Dim i As Integer

        'Make number of rectangles
        If DZ = 0 Then
            'avoid division by zero
            NumberOfRectangles = 1
            ' With DZ = 0 a single interval is used, so the result is the mean of the top and
            ' bottom pressures times the height.
            DZ = (ELtop - ELbot)
        Else
            ' CInt rounds to the nearest whole number, and DelP is recomputed from the count, so
            ' the intervals exactly cover the range even when DZ does not divide it: a range of 6
            ' with DZ 0.7 gives 8.57, rounded to 9 intervals of 0.667.
            NumberOfRectangles = CInt((ELtop - ELbot) / DZ)
            If NumberOfRectangles = 0 Then NumberOfRectangles = 1
        End If

        Dim MyS As MODsoils.Soil
        Dim Sv, uu, ELt, CurrentC, CurrentFR As Double
        Dim Pi() As Double
        ReDim Pi(NumberOfRectangles)

        'Now we can sum all the rectangle areas
        For i = 0 To NumberOfRectangles
            'Find soil here
            ELt = ELtop - (ELtop - ELbot) * i / NumberOfRectangles
            MyS = ModMain.SoilAt_XYZ(MyN, MyX, ELt, DS, MyB, MySoils, tempUserCode, True, UseCustomLineMode, False, False, P3.Slabs, P3, 0)
            uu = MODwater.Water_UatXYZ(MyN, DS, MyX, 0, ELt, DS.ProjectInfo)

            'Calc Sv
            Sv = SVE(P3.Slabs, MyN, MyX, ELt, ELWR, uu, MyST, MyB, MyW, True, DS.ProjectInfo.UnitSystem, MySoils, DS, True, UseCustomLineMode, tempUserCode, True, P3)
            'Reduce shear strength if this is a rock mass
            CurrentC = MyS.c
            CurrentFR = MyS.FR
            ' Soil type 5 with a rock strength model takes friction and cohesion from
            ' HoekBrownConverter at the current Sv, so they vary with depth; otherwise the soil's
            ' own FR and c are used.
            If MyS.SoilType = 5 Then
                If MyS.RockStrengthModel > 0 Then MOD_HoekBrown.HoekBrownConverter.SetFrictionAndCohesion(MyS, Sv, tempUserCode.S(0).F_Su, CurrentFR, CurrentC)
            End If

            'Calc Kp
            Ktemp = ReturnKP_LevelGround(CurrentFR, MyW, MyST, Ax, Ay)
            ' Cohesion adds to passive pressure, and no clipping is applied here.
            Pi(i) = Sv * Ktemp + (2 * CurrentC * Math.Sqrt(Ktemp))
        Next i

        'OK, now calc area
        DelP = CDbl((ELtop - ELbot) / NumberOfRectangles)
        For i = 1 To NumberOfRectangles
            ' The return value starts at 0 and accumulates each trapezoid as 0.5*DelP*(upper +
            ' lower pressure).
            PassiveP_LevelGround = PassiveP_LevelGround + 0.5 * DelP * (Pi(i - 1) + Pi(i))
        Next i
    End Function
    ''' <summary>
    ''' Same sampling and trapezoid integration as PassiveP_LevelGround, with Ka from
    ''' MODsoils.Rankine_Ka.
    ''' </summary>
    Public Function ActiveP_LevelGround(ByRef MyN As Integer, ByRef MyX As Double, ByRef ELtop As Double, ByRef ELbot As Double, ByVal DZ As Double, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Ax As Double, ByRef Ay As Double, ByRef MyW As MOD_WallTemplate.WallInstance, ByVal ELWR As Double, ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of MODsoils.Soil), ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef UseCustomLineMode As Boolean, ByRef MyST As MOD_StageClass.Stage, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double
        'This calculates the total active pressure on this area.
        'Integrate Horizontal Active pressure area

        Dim NumberOfRectangles As Integer
        Dim DelP As Double

        Dim CurrentC, CurrentFr, Ka As Double

        '(Rectangle Method)
        Dim i As Integer
        If DZ = 0 Then
            'Avoid division by zero
            NumberOfRectangles = 1
            DZ = (ELtop - ELbot)
        Else
            NumberOfRectangles = CInt((ELtop - ELbot) / DZ)
            If NumberOfRectangles = 0 Then NumberOfRectangles = 1
        End If
        Dim MyS As MODsoils.Soil
        Dim Sv, uu, ELt As Double
        Dim Ah() As Double
        ReDim Ah(NumberOfRectangles)
        For i = 0 To NumberOfRectangles
            'Find soil here
            ELt = ELtop - (ELtop - ELbot) * i / NumberOfRectangles
            MyS = ModMain.SoilAt_XYZ(MyN, MyX, ELt, DS, MyB, MySoils, tempUserCode, True, UseCustomLineMode, False, False, P3.Slabs, P3, 0)
            uu = MODwater.Water_UatXYZ(MyN, DS, MyX, 0, ELt, DS.ProjectInfo)

            'Calc Sv
            Sv = SVE(P3.Slabs, MyN, MyX, ELt, ELWR, uu, MyST, MyB, MyW, True, DS.ProjectInfo.UnitSystem, MySoils, DS, True, UseCustomLineMode, tempUserCode, True, P3)

            'Reduce shear strength if this is a rock mass
            CurrentFr = MyS.FR
            CurrentC = MyS.c
            If MyS.SoilType = 5 Then
                If MyS.RockStrengthModel > 0 Then MOD_HoekBrown.HoekBrownConverter.SetFrictionAndCohesion(MyS, Sv, tempUserCode.S(0).F_Su, CurrentFr, CurrentC)
            End If

            'Calc Ka
            Ka = MODsoils.Rankine_Ka(CurrentFr, True)
            ' Where cohesion outweighs Sv*Ka the pressure is set to 0, so tension never reduces
            ' the total.
            Ah(i) = Math.Max(Sv * Ka - (2 * CurrentC * Math.Sqrt(Ka)), 0)
        Next i

        'OK, now calc area
        DelP = CDbl((ELtop - ELbot) / NumberOfRectangles)
        For i = 1 To NumberOfRectangles
            ActiveP_LevelGround = ActiveP_LevelGround + 0.5 * DelP * (Ah(i - 1) + Ah(i))
        Next i
    End Function

End Module
End Namespace
