Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MOD_USDInfiniteSlope

Namespace DEEPEX2014
Partial Module MOD_SlopeActivePassive

    Partial Public Class ActivePassivePressureCalculator

        ''' <summary>
        ''' Streamlined oscillation cleanup using targeted monotonic enforcement
        ''' Merges best practices from both existing methods while avoiding excessive smoothing
        ''' </summary>
        Private Sub ApplyOscillationFocusedSmoothing(ByRef MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef currentSide As Integer, ByRef topNode As Integer, ByRef bottomNode As Integer, ByRef IsActiveB As Boolean, ByRef P3 As Project3D_Deep, ByRef DS As DesignSection, ByRef Windex As Integer)

            ' STEP 0: Store original thrust before any modifications
            Dim originalThrust As Double = CalculateWallThrustUpward(MyN, MyW, currentSide, topNode, bottomNode)

            ' STEP 1: Get critical elevations for context awareness
            Dim criticalElevations As Double() = GetAllMyCFSCriticalElevations()

            ' STEP 2: Remove non-physical oscillations (with layer awareness)
            RemoveOscillationsWithLayerAwareness(MyN, MyW, currentSide, topNode, bottomNode, criticalElevations)

            ' STEP 3: Eliminate negative pressures (simple clipping only)
            EliminateNegativePressuresOnly(MyN, MyW, currentSide, topNode, bottomNode, False)

            ' STEP 4: Apply targeted monotonic enforcement to obvious kinks
            ApplyTargetedMonotonicEnforcement(MyN, MyW, currentSide, topNode, bottomNode, criticalElevations, P3, DS, Windex)

            ' STEP 5: Only restore thrust balance if necessary (conservative threshold)
            Dim postSmoothingThrust As Double = CalculateWallThrustUpward(MyN, MyW, currentSide, topNode, bottomNode)
            ' The relative change is measured against the thrust before smoothing. A thrust of 100
            ' that becomes 97.5 is a 2.5% change and triggers rescaling; 98.5 is a 1.5% change and
            ' the smoothed shape is kept as it is.
            If Math.Abs(postSmoothingThrust - originalThrust) / originalThrust > 0.02 Then
                ' IsActive is left at its default of False, so Sp is scaled along with R.
                RestoreThrustBalance(MyN, MyW, currentSide, topNode, bottomNode, originalThrust)
            End If

        End Sub

        ''' <summary>
        ''' Remove oscillations by detecting local maxima/minima and smoothing between them
        ''' Target only obvious problems in OSL zone with adaptive tolerance
        ''' </summary>
        Private Sub RemoveOscillationsWithLayerAwareness(ByRef MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef currentSide As Integer, ByRef topNode As Integer, ByRef bottomNode As Integer, ByRef criticalElevations As Double())

            ' Get soil layer boundaries for layer-specific treatment
            Dim soilLayerRanges As New List(Of Integer())
            ' Each entry holds an inclusive start and end node index. Smoothing works inside one
            ' entry at a time and never reads across entries.
            IdentifySoilIndexRanges(MyN, MyW, currentSide, topNode, bottomNode, soilLayerRanges)

            ' Define OSL zone (CFS to bottom critical elevation)
            Dim oslTopElevation As Double = If(criticalElevations.Length > 0, criticalElevations(criticalElevations.Length - 1) + 1.0, Double.MaxValue)
            ' The last critical elevation is taken as the top and the first as the bottom, each
            ' widened by 1.0. With no critical elevations the band covers every elevation, so
            ' every layer gets the light treatment.
            Dim oslBottomElevation As Double = If(criticalElevations.Length > 0, criticalElevations(0) - 1.0, Double.MinValue)

            ' Process each soil layer separately to preserve layer characteristics
            For Each layerRange In soilLayerRanges
                ' A layer with fewer than three nodes is skipped, since both smoothers change only
                ' interior nodes.
                Dim startIdx As Integer = layerRange(0)
                Dim endIdx As Integer = layerRange(1)

                ' Skip small layers (not enough points for oscillation detection)
                If endIdx - startIdx < 2 Then Continue For

                ' Apply oscillation removal within this layer only
                ApplyLayerSpecificOscillationRemoval(MyN, MyW, currentSide, startIdx, endIdx, oslTopElevation, oslBottomElevation)
            Next

        End Sub

        ''' <summary>
        ''' Apply oscillation removal within a specific soil layer, preserving layer boundaries
        ''' </summary>
        Private Sub ApplyLayerSpecificOscillationRemoval(ByRef MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef currentSide As Integer, ByRef startIdx As Integer, ByRef endIdx As Integer, ByRef criticalZoneTop As Double, ByRef criticalZoneBottom As Double)

            ' Extract layer pressures and elevations
            Dim layerSize As Integer = endIdx - startIdx + 1
            ' Local index 0 maps to startIdx, and all three arrays share that mapping.
            Dim originalPressures(layerSize - 1) As Double
            Dim elevations(layerSize - 1) As Double
            Dim smoothedPressures(layerSize - 1) As Double

            For i As Integer = startIdx To endIdx

                Dim localIdx As Integer = i - startIdx
                elevations(localIdx) = MyW.RES.EL(i)

                ' Get current pressure
                Select Case currentSide
                    Case -1
                        If i = startIdx Then
                            originalPressures(localIdx) = MyW.SpLJ(i).R(MyN)
                        ElseIf i = endIdx Then
                            originalPressures(localIdx) = MyW.SpLI(i).R(MyN)
                        Else
                            originalPressures(localIdx) = (MyW.SpLI(i).R(MyN) + MyW.SpLJ(i).R(MyN)) / 2
                        End If
                    Case 1
                        If i = startIdx Then
                            originalPressures(localIdx) = MyW.SpRJ(i).R(MyN)
                        ElseIf i = endIdx Then
                            originalPressures(localIdx) = MyW.SpRI(i).R(MyN)
                        Else
                            originalPressures(localIdx) = (MyW.SpRI(i).R(MyN) + MyW.SpRJ(i).R(MyN)) / 2
                        End If
                End Select
            Next

            ' Copy for processing
            Array.Copy(originalPressures, smoothedPressures, layerSize)

            ' Determine if this layer is in critical zone for adaptive smoothing
            Dim avgElevation As Double = (elevations(0) + elevations(layerSize - 1)) / 2
            ' Only the midpoint of the end elevations is tested. A layer that straddles the band
            ' edge is judged by where its middle lies.
            Dim inCriticalZone As Boolean = (avgElevation <= criticalZoneTop) And (avgElevation >= criticalZoneBottom)

            ' STEP 1: Apply moderate smoothing WITHIN this layer only
            Dim intensity As Double
            ' Inside the band, only extremes that deviate by more than 10% are nudged, by 15%.
            ' Outside it, every interior point is blended by 35% and any extremes left are then
            ' flattened.
            If inCriticalZone Then
                ' Gentle smoothing in critical zone to preserve engineering characteristics
                intensity = 0.15
                ApplyLightOscillationSmoothing(originalPressures, smoothedPressures, intensity)
            Else
                ' More aggressive smoothing for non-critical areas
                intensity = 0.35
                ApplyModerateOscillationSmoothing(originalPressures, smoothedPressures, intensity)
            End If

            ' STEP 2: Apply smoothed values back, preserving layer boundaries
            For i As Integer = startIdx To endIdx
                Dim localIdx As Integer = i - startIdx
                Dim smoothedValue As Double = smoothedPressures(localIdx)

                Select Case currentSide
                    Case -1
                        ' The end nodes carry the value read above unchanged, because both
                        ' smoothers touch only interior indices. Each node gets one value on both
                        ' faces, and Sp is kept equal to R.
                        MyW.SpLI(i).R(MyN) = smoothedValue
                        MyW.SpLJ(i).R(MyN) = smoothedValue
                        MyW.SpLI(i).Sp(MyN) = smoothedValue
                        MyW.SpLJ(i).Sp(MyN) = smoothedValue
                    Case 1
                        MyW.SpRI(i).R(MyN) = smoothedValue
                        MyW.SpRJ(i).R(MyN) = smoothedValue
                        MyW.SpRI(i).Sp(MyN) = smoothedValue
                        MyW.SpRJ(i).Sp(MyN) = smoothedValue
                End Select
            Next

        End Sub

        ''' <summary>
        ''' Apply light oscillation smoothing to preserve engineering characteristics in critical zones
        ''' </summary>
        Private Sub ApplyLightOscillationSmoothing(ByRef originalPressures As Double(), ByRef smoothedPressures As Double(), ByRef intensity As Double)

            ' With fewer than three points the loop below does not run.
            Dim totalPoints As Integer = originalPressures.Length

            ' Only smooth obvious local extrema (peaks and valleys), preserve gradual transitions
            For i As Integer = 1 To totalPoints - 2

                ' The comparisons are strict, so a point equal to either neighbour is not an
                ' extremum and plateaus pass through unchanged.
                Dim isLocalMaximum As Boolean = (originalPressures(i) > originalPressures(i - 1) And originalPressures(i) > originalPressures(i + 1))
                Dim isLocalMinimum As Boolean = (originalPressures(i) < originalPressures(i - 1) And originalPressures(i) < originalPressures(i + 1))

                If isLocalMaximum Or isLocalMinimum Then
                    ' The deviation is taken relative to the neighbour average, with the divisor
                    ' floored at 0.1 so a near-zero average cannot inflate it. For example,
                    ' neighbours of 10 and 12 with a point of 14 give 3/11 ≈ 0.27.
                    Dim neighborAverage As Double = (originalPressures(i - 1) + originalPressures(i + 1)) / 2

                    ' Only smooth if the extremum is significant relative to neighbors
                    Dim relativeDeviation As Double = Math.Abs(originalPressures(i) - neighborAverage) / Math.Max(neighborAverage, 0.1)

                    If relativeDeviation > 0.1 Then ' Only smooth if deviation > 10%
                        ' At intensity 0.15 that point becomes 0.85*14 + 0.15*11 = 13.55. It moves
                        ' toward its neighbours but keeps most of its value.
                        smoothedPressures(i) = (1 - intensity) * originalPressures(i) + intensity * neighborAverage
                    End If
                End If
            Next

        End Sub

        ''' <summary>
        ''' Apply moderate oscillation smoothing for non-critical zones
        ''' </summary>
        Private Sub ApplyModerateOscillationSmoothing(ByRef originalPressures As Double(), ByRef smoothedPressures As Double(), ByRef intensity As Double)

            Dim totalPoints As Integer = originalPressures.Length

            ' More aggressive smoothing for interior points
            For i As Integer = 1 To totalPoints - 2
                ' This pass reads only originalPressures, so each result is independent of loop
                ' order. For example, at 0.35 the sequence 10, 14, 12 gives 0.65*14 + 0.35*11 =
                ' 12.95 for the middle point.
                Dim neighborAverage As Double = 0.5 * (originalPressures(i - 1) + originalPressures(i + 1))
                smoothedPressures(i) = (1 - intensity) * originalPressures(i) + intensity * neighborAverage
            Next

            ' Second pass: eliminate remaining local oscillations
            For i As Integer = 1 To totalPoints - 2
                ' This pass reads and writes smoothedPressures in place. A replaced value is
                ' already in use when the next node down is tested, so the result depends on the
                ' top-to-bottom order.
                Dim isLocalMaximum As Boolean = (smoothedPressures(i) > smoothedPressures(i - 1) And smoothedPressures(i) > smoothedPressures(i + 1))
                Dim isLocalMinimum As Boolean = (smoothedPressures(i) < smoothedPressures(i - 1) And smoothedPressures(i) < smoothedPressures(i + 1))

                If isLocalMaximum Or isLocalMinimum Then
                    ' Replace extremum with local average
                    smoothedPressures(i) = (smoothedPressures(i - 1) + smoothedPressures(i + 1)) / 2
                End If
            Next

        End Sub

        ''' <summary>
        ''' Simple negative pressure elimination (clipping only, no decay)
        ''' </summary>
        Private Sub EliminateNegativePressuresOnly(ByRef MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef currentSide As Integer, ByRef topNode As Integer, ByRef bottomNode As Integer, Optional IsActive As Boolean = False)

            ' Passive mode, the default, mirrors the clipped R into Sp; active mode mirrors it
            ' into Sa. Each face is clipped on its own, and the mirror is written even where R was
            ' not negative.
            If Not (IsActive) Then

                For i As Integer = topNode To bottomNode

                    Select Case currentSide
                        Case -1
                            If MyW.SpLI(i).R(MyN) < 0 Then MyW.SpLI(i).R(MyN) = 0.0
                            If MyW.SpLJ(i).R(MyN) < 0 Then MyW.SpLJ(i).R(MyN) = 0.0
                            MyW.SpLI(i).Sp(MyN) = MyW.SpLI(i).R(MyN)
                            MyW.SpLJ(i).Sp(MyN) = MyW.SpLJ(i).R(MyN)
                        Case 1
                            If MyW.SpRI(i).R(MyN) < 0 Then MyW.SpRI(i).R(MyN) = 0.0
                            If MyW.SpRJ(i).R(MyN) < 0 Then MyW.SpRJ(i).R(MyN) = 0.0
                            MyW.SpRI(i).Sp(MyN) = MyW.SpRI(i).R(MyN)
                            MyW.SpRJ(i).Sp(MyN) = MyW.SpRJ(i).R(MyN)
                    End Select

                Next

            Else

                For i As Integer = topNode To bottomNode

                    Select Case currentSide
                        Case -1
                            If MyW.SpLI(i).R(MyN) < 0 Then MyW.SpLI(i).R(MyN) = 0.0
                            If MyW.SpLJ(i).R(MyN) < 0 Then MyW.SpLJ(i).R(MyN) = 0.0
                            MyW.SpLI(i).Sa(MyN) = MyW.SpLI(i).R(MyN)
                            MyW.SpLJ(i).Sa(MyN) = MyW.SpLJ(i).R(MyN)
                        Case 1
                            If MyW.SpRI(i).R(MyN) < 0 Then MyW.SpRI(i).R(MyN) = 0.0
                            If MyW.SpRJ(i).R(MyN) < 0 Then MyW.SpRJ(i).R(MyN) = 0.0
                            MyW.SpRI(i).Sa(MyN) = MyW.SpRI(i).R(MyN)
                            MyW.SpRJ(i).Sa(MyN) = MyW.SpRJ(i).R(MyN)
                    End Select

                Next

            End If

        End Sub

        ''' <summary>
        ''' Apply targeted monotonic enforcement to anomalous kinks
        ''' Focus on soft soil layers and large anomalous increases
        ''' </summary>
        Private Sub ApplyTargetedMonotonicEnforcement(ByRef MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef currentSide As Integer, ByRef topNode As Integer, ByRef bottomNode As Integer, ByRef criticalElevations As Double(), ByRef P3 As Project3D_Deep, ByRef DS As DesignSection, ByRef Windex As Integer)

            ' Get soil layer information for adaptive tolerance
            Dim hasSoftLayers As Boolean = False
            Dim SurfaceElementX As Double

            ' Any exception in the boring lookup or the soft-layer test falls back to the
            ' simplified check below.
            Try

                ' The sample point is moved 0.01 onto the side being processed: to the right of
                ' the first right-surface point, or to the left of the wall's x.
                If currentSide > 0 Then SurfaceElementX = DS.Staging(Windex).S(MyN).SurfaceR(0).X + 0.01 Else SurfaceElementX = MyW.RES.x - 0.01

                Dim myB As Boring = DS.BoringAtX(SurfaceElementX, MyN, P3.Soils, P3.Borings, P3, True)
                hasSoftLayers = MOD_SlopeStabl.SlidingSurface.HasSoftLayersAtBoring(myB, MyW, topNode, bottomNode, DS, P3)
            Catch ex As Exception
                ' Fall back to a simplified soil analysis
                hasSoftLayers = DetectSoftLayersSimplified(MyN, MyW, topNode, bottomNode, P3)
            End Try

            ' Get soil layer boundaries to respect them
            Dim soilLayerRanges As New List(Of Integer())
            IdentifySoilIndexRanges(MyN, MyW, currentSide, topNode, bottomNode, soilLayerRanges)

            ' Define critical zone (CFS to bottom critical elevation)
            Dim criticalZoneTop As Double = If(criticalElevations.Length > 0, criticalElevations(criticalElevations.Length - 1) + 2.0, Double.MaxValue)
            ' This band is widened by 2.0 on each side, more than the 1.0 used for oscillation
            ' removal.
            Dim criticalZoneBottom As Double = If(criticalElevations.Length > 0, criticalElevations(0) - 2.0, Double.MinValue)

            ' Process each soil layer with wider tolerance
            For Each layerRange In soilLayerRanges
                ' Layers with fewer than five nodes are skipped.
                Dim startIdx As Integer = layerRange(0)
                Dim endIdx As Integer = layerRange(1)

                ' Skip small layers (not enough points for monotonic enforcement)
                If endIdx - startIdx < 4 Then Continue For

                ' Apply SAFE monotonic enforcement within this layer
                ApplyMonotonicToSafeZone(MyN, MyW, currentSide, startIdx, endIdx, criticalZoneTop, criticalZoneBottom, hasSoftLayers, P3)
            Next

        End Sub

        ''' <summary>
        ''' Apply monotonic enforcement within layer boundaries, focusing on anomalous kinks
        ''' </summary>
        Private Sub ApplyMonotonicToSafeZone(ByRef MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef currentSide As Integer, ByRef startIdx As Integer, ByRef endIdx As Integer, ByRef criticalZoneTop As Double, ByRef criticalZoneBottom As Double, ByRef hasSoftLayers As Boolean, ByRef P3 As Project3D_Deep)

            ' Extract layer pressures, elevations, and soil properties
            Dim layerSize As Integer = endIdx - startIdx + 1
            Dim pressures(layerSize - 1) As Double
            Dim elevations(layerSize - 1) As Double
            Dim soilStrengths(layerSize - 1) As Double

            For i As Integer = startIdx To endIdx
                Dim localIdx As Integer = i - startIdx
                elevations(localIdx) = MyW.RES.EL(i)

                Select Case currentSide
                    Case -1
                        pressures(localIdx) = MyW.SpLI(i).R(MyN)
                    Case 1
                        pressures(localIdx) = MyW.SpRI(i).R(MyN)
                End Select

                ' Get soil strength for this node
                soilStrengths(localIdx) = EstimateSoilStrengthAtNode(MyN, MyW, i, currentSide, P3)
            Next

            ' Calculate layer thickness and average strength
            Dim layerThickness As Double = elevations(0) - elevations(layerSize - 1)
            ' The same value, in elevation units, is both the minimum layer thickness and the
            ' minimum distance a node must keep from both ends of the layer. With 5.0, a node can
            ' only qualify in a layer at least 10.0 thick.
            Dim toleranceThreshold As Double = If(hasSoftLayers, 8.0, 5.0)
            Dim avgSoilStrength As Double = soilStrengths.Average()
            ' Enforcement continues only when the average estimated strength exceeds 25 and the
            ' layer is thick enough. Otherwise the method returns before writing anything back.
            Dim isSoftLayer As Boolean = avgSoilStrength > 25 ' Lower values = softer soil

            ' Only apply monotonic enforcement to thick layers with significant anomalies
            If Not isSoftLayer OrElse layerThickness < toleranceThreshold Then Exit Sub

            ' Apply selective monotonic enforcement working upward from bottom
            For i As Integer = layerSize - 2 To 1 Step -1

                ' The loop runs upward from the second-lowest node and skips both end nodes.
                ' pressures(i + 1) has already been adjusted when node i is reached, so reductions
                ' can carry upward.
                Dim actualIndex As Integer = startIdx + i
                Dim currentElevation As Double = elevations(i)

                ' Calculate distances to layer boundaries
                Dim distanceToTop As Double = Math.Abs(currentElevation - elevations(0))
                Dim distanceToBottom As Double = Math.Abs(currentElevation - elevations(layerSize - 1))
                Dim minDistanceToBoundary As Double = Math.Min(distanceToTop, distanceToBottom)

                ' Only apply monotonic enforcement if:
                ' 1. We're far from layer boundaries (respect layer transitions)
                ' 2. Not in critical design zone
                ' 3. Significant kink detected (anomalous increase)
                Dim inCriticalZone As Boolean = (currentElevation <= criticalZoneTop) And (currentElevation >= criticalZoneBottom)

                ' All three conditions must hold, so a node inside the widened critical band is
                ' never changed.
                If minDistanceToBoundary >= toleranceThreshold And Not inCriticalZone And isSoftLayer Then

                    ' Check for significant anomalous kink
                    If pressures(i) > pressures(i + 1) Then

                        ' Apply gentle monotonic enforcement
                        Dim enforcementStrength As Double = 0.98 ' Very gentle - only 2% reduction
                        ' For example, a node at 110 above a node at 100 gets a target of 98 and
                        ' blends to 0.3*98 + 0.7*110 = 106.4. One pass reduces the kink but does
                        ' not remove it.
                        Dim targetPressure As Double = pressures(i + 1) * enforcementStrength

                        Dim blendFactor As Double = 0.3 ' Conservative blending
                        pressures(i) = blendFactor * targetPressure + (1 - blendFactor) * pressures(i)

                    End If
                End If
            Next

            ' Apply corrected pressures back to main arrays
            For i As Integer = startIdx To endIdx
                ' Every node in the layer is written back, end nodes included, with one value on
                ' both faces and Sp equal to R.
                Dim correctedPressure As Double = pressures(i - startIdx)

                Select Case currentSide
                    Case -1
                        MyW.SpLI(i).R(MyN) = correctedPressure
                        MyW.SpLJ(i).R(MyN) = correctedPressure
                        MyW.SpLI(i).Sp(MyN) = correctedPressure
                        MyW.SpLJ(i).Sp(MyN) = correctedPressure
                    Case 1
                        MyW.SpRI(i).R(MyN) = correctedPressure
                        MyW.SpRJ(i).R(MyN) = correctedPressure
                        MyW.SpRI(i).Sp(MyN) = correctedPressure
                        MyW.SpRJ(i).Sp(MyN) = correctedPressure
                End Select
            Next

        End Sub

        ''' <summary>
        ''' Estimate soil strength (friction angle) at a specific node for anomaly threshold calculation
        ''' </summary>
        Private Function EstimateSoilStrengthAtNode(ByRef MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef nodeIndex As Integer, ByRef currentSide As Integer, ByRef P3 As Project3D_Deep) As Double

            ' Any exception returns the same 30-degree default used when data is missing.
            Try
                ' Get soil index at this node
                Dim soilIndex As Integer
                Dim vs As Double
                Dim FrRad As Double
                Dim c As Double
                Dim SoilType As Integer

                Select Case currentSide
                    Case -1
                        soilIndex = MyW.SpLI(nodeIndex).SoilIndex(MyN)
                        vs = MyW.SvL(nodeIndex, MyN)
                        FrRad = MyW.SpLI(nodeIndex).Fr(MyN)
                        c = MyW.SpLI(nodeIndex).c(MyN)
                        SoilType = MyW.SpLI(nodeIndex).SoilType(MyN)
                    Case 1
                        soilIndex = MyW.SpRI(nodeIndex).SoilIndex(MyN)
                        vs = MyW.SvR(nodeIndex, MyN)
                        FrRad = MyW.SpRI(nodeIndex).Fr(MyN)
                        c = MyW.SpRI(nodeIndex).c(MyN)
                        SoilType = MyW.SpRI(nodeIndex).SoilType(MyN)
                End Select

                ' Return friction angle in degrees as proxy for soil strength
                ' Higher angle = stronger soil, lower angle = softer soil
                If soilIndex >= 0 AndAlso soilIndex < P3.Soils.Count Then
                    ' Only an in-range soil index with a non-null soil yields a computed value;
                    ' anything else falls through to the 30-degree default.
                    Dim mySoil As Soil = P3.Soils(soilIndex)
                    If mySoil IsNot Nothing Then

                        Dim frictionAngleDeg As Double = Mod_Math.DEG(FrRad)

                        ' For clay soils, use cohesion as additional strength indicator
                        If frictionAngleDeg < 5 AndAlso mySoil.SoilType = 1 Then ' Clay
                            ' Estimate strength from cohesion
                            Dim estimatedStrength As Double = Math.Atan(c / Math.Max(vs, 1.0)) * 180 / Math.PI
                            ' For clay under 5 degrees of friction, the proxy is atan(c / vs) in
                            ' degrees, with vs floored at 1.0 to avoid dividing by zero. For
                            ' example, c = 20 and vs = 40 give atan(0.5) ≈ 26.6.
                            Return Math.Min(estimatedStrength, 35.0) ' Cap clay strength estimate
                        End If

                        Return frictionAngleDeg
                    End If
                End If

                ' Default moderate strength if data unavailable
                Return 30.0

            Catch ex As Exception
                Return 30.0
            End Try

        End Function

        ''' <summary>
        ''' Simplified soft layer detection based on soil strength at sample nodes
        ''' </summary>
        Private Function DetectSoftLayersSimplified(ByRef MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef topNode As Integer, ByRef bottomNode As Integer, ByRef P3 As Project3D_Deep) As Boolean

            ' Any exception counts as having soft layers, which raises the tolerance to 8.0.
            Try
                ' Analyze soil parameters at several sample points
                Dim softCount As Integer = 0
                Dim totalSamples As Integer = 0

                For i As Integer = topNode To bottomNode

                    ' Sample every 5th node
                    If i Mod 5 = 0 Then

                        ' Nodes are chosen by absolute index divisible by 5, not by offset from
                        ' topNode. Both sides are averaged whichever side is being processed. A
                        ' range that contains no multiple of 5 gives no samples and returns False.
                        Dim leftStrength As Double = EstimateSoilStrengthAtNode(MyN, MyW, i, -1, P3)
                        Dim rightStrength As Double = EstimateSoilStrengthAtNode(MyN, MyW, i, 1, P3)
                        Dim avgStrength As Double = (leftStrength + rightStrength) / 2

                        ' Soft layer if strength < 20 degrees
                        If avgStrength < 20.0 Then softCount += 1
                        ' The result needs more than 20% soft samples: 2 soft out of 10 is not
                        ' enough, but 3 is.
                        totalSamples += 1

                    End If

                Next

                ' Consider section as having soft layers if >20% of samples are soft
                Return totalSamples > 0 AndAlso (CDbl(softCount) / CDbl(totalSamples)) > 0.2

            Catch ex As Exception
                ' Conservative assumption
                Return True
            End Try

        End Function

        ''' <summary>
        ''' Calculate total wall thrust using trapezoidal integration (same as existing methods)
        ''' </summary>
        Private Function CalculateWallThrustUpward(ByRef MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef currentSide As Integer, ByRef topNode As Integer, ByRef bottomNode As Integer) As Double

            Dim totalThrust As Double = 0

            ' Segments run from the bottom pair upward, and each uses only the I-face pressures at
            ' its two nodes. For example, elevations 10 and 8 with pressures 5 and 15 add
            ' 0.5*(5+15)*2 = 20. When topNode equals bottomNode the result is 0.
            For i As Integer = bottomNode - 1 To topNode Step -1

                ' The height is positive only while elevation falls as the index rises.
                Dim height As Double = MyW.RES.EL(i) - MyW.RES.EL(i + 1)
                Dim pressureTop As Double
                Dim pressureBottom As Double

                Select Case currentSide
                    Case -1
                        pressureTop = MyW.SpLI(i).R(MyN)
                        pressureBottom = MyW.SpLI(i + 1).R(MyN)
                    Case 1
                        pressureTop = MyW.SpRI(i).R(MyN)
                        pressureBottom = MyW.SpRI(i + 1).R(MyN)
                End Select

                totalThrust += 0.5 * (pressureTop + pressureBottom) * height

            Next

            Return totalThrust

        End Function

        ''' <summary>
        ''' Restore thrust balance with conservative scaling
        ''' </summary>
        Private Sub RestoreThrustBalance(ByRef MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef currentSide As Integer,
                                     ByRef topNode As Integer, ByRef bottomNode As Integer, ByRef targetThrust As Double,
                                     Optional IsActive As Boolean = False)

            Dim currentThrust As Double = CalculateWallThrustUpward(MyN, MyW, currentSide, topNode, bottomNode)

            If Not (IsActive) Then

                ' A zero or negative current thrust leaves the pressures unchanged.
                If currentThrust > 0 Then

                    ' For example, a target of 100 and a current thrust of 94 give a factor of
                    ' 1.0638, applied uniformly. The smoothed shape is kept and only its magnitude
                    ' changes.
                    Dim scalingFactor As Double = targetThrust / currentThrust

                    ' Scale passive pressures over the whole range
                    For i As Integer = topNode To bottomNode

                        Select Case currentSide
                            Case -1
                                MyW.SpLI(i).R(MyN) *= scalingFactor
                                MyW.SpLJ(i).R(MyN) *= scalingFactor
                                MyW.SpLI(i).Sp(MyN) *= scalingFactor
                                MyW.SpLJ(i).Sp(MyN) *= scalingFactor
                            Case 1
                                MyW.SpRI(i).R(MyN) *= scalingFactor
                                MyW.SpRJ(i).R(MyN) *= scalingFactor
                                MyW.SpRI(i).Sp(MyN) *= scalingFactor
                                MyW.SpRJ(i).Sp(MyN) *= scalingFactor
                        End Select

                    Next

                End If

            Else

                If currentThrust > 0 Then

                    ' This follows the same rule as the passive branch, but Sa is scaled instead
                    ' of Sp.
                    Dim scalingFactor As Double = targetThrust / currentThrust

                    ' Scale active pressures over the whole range
                    For i As Integer = topNode To bottomNode

                        Select Case currentSide
                            Case -1
                                MyW.SpLI(i).R(MyN) *= scalingFactor
                                MyW.SpLJ(i).R(MyN) *= scalingFactor
                                MyW.SpLI(i).Sa(MyN) *= scalingFactor
                                MyW.SpLJ(i).Sa(MyN) *= scalingFactor
                            Case 1
                                MyW.SpRI(i).R(MyN) *= scalingFactor
                                MyW.SpRJ(i).R(MyN) *= scalingFactor
                                MyW.SpRI(i).Sa(MyN) *= scalingFactor
                                MyW.SpRJ(i).Sa(MyN) *= scalingFactor
                        End Select

                    Next

                End If

            End If

        End Sub

        ''' <summary>
        ''' Simplified active pressure smoothing using linear interpolation within soil layers
        ''' </summary>
        Private Sub AdjustPressuresOnWallEnhancedActive(ByRef MyN As Integer, ByRef MyW As MOD_WallResults.WallResults,
                                                    ByRef iTOP As Integer, ByRef MySide As Integer,
                                                    ByRef ST As Stage, ByRef P3 As Project3D_Deep,
                                                    ByRef DS As DesignSection, ByRef Windex As Integer)

            ' Get array bounds
            Dim upperLimit As Integer = MyW.RES.EL.GetUpperBound(0)
            ' With fewer than three nodes nothing is smoothed.
            If upperLimit < 2 Then Exit Sub

            ' Set processing bounds - from top of critical zone to bottom of wall
            Dim bottomLimit As Integer = upperLimit
            ' A negative iTOP is clamped to the first node, and the range always extends to the
            ' last node.
            Dim topLimit As Integer = Math.Max(0, iTOP)

            ' Determine which sides to process
            Dim sidesToProcess As Integer() = If(MySide = 0,
                                             New Integer() {-1, 1},
                                             New Integer() {MySide})


            For Each side As Integer In sidesToProcess
                ' MySide 0 processes both sides, left first. Each side's thrust is measured and
                ' restored on its own.
                ApplyLinearInterpolationSmoothing(MyN, MyW, side, topLimit, bottomLimit)
            Next


        End Sub

        ''' <summary>
        ''' Simplified active smoothing: apply linear interpolation within layers, then clip negative pressures
        ''' </summary>
        Private Sub ApplyLinearInterpolationSmoothing(ByRef MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef currentSide As Integer, ByRef topNode As Integer, ByRef bottomNode As Integer)

            ' Store original thrust for validation
            Dim originalThrust As Double = CalculateWallThrustUpward(MyN, MyW, currentSide, topNode, bottomNode)

            ' STEP 1: Apply linear interpolation within each soil layer
            Dim soilLayerRanges As New List(Of Integer())
            IdentifySoilIndexRanges(MyN, MyW, currentSide, topNode, bottomNode, soilLayerRanges)

            For Each layerRange In soilLayerRanges
                ApplyLinearInterpolationsInLayerSimplified(MyN, MyW, currentSide, layerRange(0), layerRange(1))
            Next

            ' STEP 2: Eliminate negative active pressures
            EliminateNegativePressuresOnly(MyN, MyW, currentSide, topNode, bottomNode, True)

            ' Validate thrust balance and restore if needed
            Dim postSmoothingThrust As Double = CalculateWallThrustUpward(MyN, MyW, currentSide, topNode, bottomNode)
            ' This uses the same 2% rule as the passive path. True is passed so that Sa, not Sp,
            ' is rescaled.
            If Math.Abs(postSmoothingThrust - originalThrust) / originalThrust > 0.02 Then ' Only if thrust change > 2%
                RestoreThrustBalance(MyN, MyW, currentSide, topNode, bottomNode, originalThrust, True)
            End If

        End Sub

        ''' <summary>
        ''' Apply linear interpolation between the first and last nodes with positive pressure within the layer
        ''' </summary>
        Private Sub ApplyLinearInterpolationToLayer(ByRef MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef currentSide As Integer, ByRef layerTop As Integer, ByRef layerBottom As Integer)

            Dim layerSize As Integer = layerBottom - layerTop + 1
            ' Single-node layers are left untouched.
            If layerSize < 2 Then Exit Sub

            ' Find the highest node with positive pressure
            Dim cfsNodeIndex As Integer = -1
            Dim cfsPressure As Double = 0
            Dim topPressure As Double
            For i As Integer = layerTop To layerBottom
                Select Case currentSide
                    Case -1
                        topPressure = MyW.SpLJ(i).R(MyN)
                    Case 1
                        topPressure = MyW.SpRJ(i).R(MyN)
                End Select
                If topPressure > 0 Then
                    cfsNodeIndex = i
                    cfsPressure = topPressure
                    Exit For
                End If
            Next

            ' Find the lowest node with positive pressure
            Dim criticalNodeIndex As Integer = -1
            Dim layerCriticalZonePressure As Double = 0
            Dim bottomPressure As Double
            For i As Integer = layerBottom To layerTop Step -1
                Select Case currentSide
                    Case -1
                        bottomPressure = MyW.SpLI(i).R(MyN)
                    Case 1
                        bottomPressure = MyW.SpRI(i).R(MyN)
                End Select
                If bottomPressure > 0 Then
                    criticalNodeIndex = i
                    layerCriticalZonePressure = bottomPressure
                    Exit For
                End If
            Next

            ' A layer with no positive pressure on the searched faces is left as it is.
            If cfsNodeIndex = -1 Or criticalNodeIndex = -1 Then Exit Sub

            If cfsNodeIndex = criticalNodeIndex Then

                ' Single node: use the average of both values
                Dim averagePressure As Double = (cfsPressure + layerCriticalZonePressure) / 2

                Select Case currentSide
                    Case -1
                        MyW.SpLI(cfsNodeIndex).R(MyN) = averagePressure
                        MyW.SpLJ(cfsNodeIndex).R(MyN) = averagePressure
                        MyW.SpLI(cfsNodeIndex).Sp(MyN) = averagePressure
                        MyW.SpLJ(cfsNodeIndex).Sp(MyN) = averagePressure
                    Case 1
                        MyW.SpRI(cfsNodeIndex).R(MyN) = averagePressure
                        MyW.SpRJ(cfsNodeIndex).R(MyN) = averagePressure
                        MyW.SpRI(cfsNodeIndex).Sp(MyN) = averagePressure
                        MyW.SpRJ(cfsNodeIndex).Sp(MyN) = averagePressure
                End Select

            Else

                ' Calculate thickness for interpolation
                Dim cfsElevation As Double = MyW.RES.EL(cfsNodeIndex)
                Dim criticalElevation As Double = MyW.RES.EL(criticalNodeIndex)
                Dim layerThickness As Double = cfsElevation - criticalElevation
                ' This relies on elevation falling as the index rises; a zero or negative span
                ' leaves the layer unchanged.
                If layerThickness <= 0 Then Exit Sub

                ' Apply interpolation to all nodes between the two positive nodes
                For i As Integer = cfsNodeIndex To criticalNodeIndex

                    Dim nodeElevation As Double = MyW.RES.EL(i)
                    Dim distanceFromCFS As Double = cfsElevation - nodeElevation
                    ' The fraction is 0 at the upper positive node and 1 at the lower one. For
                    ' example, 4 at elevation 10 and 12 at elevation 6 give 8 at elevation 8.
                    Dim interpolationPercent As Double = distanceFromCFS / layerThickness

                    Dim smoothedPressure As Double = cfsPressure + interpolationPercent * (layerCriticalZonePressure - cfsPressure)

                    ' Apply smoothed pressure maintaining layer boundaries
                    If i = layerTop Then

                        Select Case currentSide
                            Case -1
                                MyW.SpLJ(i).R(MyN) = smoothedPressure
                                MyW.SpLJ(i).Sp(MyN) = smoothedPressure
                            Case 1
                                MyW.SpRJ(i).R(MyN) = smoothedPressure
                                MyW.SpRJ(i).Sp(MyN) = smoothedPressure
                        End Select

                    ElseIf i = layerBottom Then

                        Select Case currentSide
                            Case -1
                                MyW.SpLI(i).R(MyN) = smoothedPressure
                                MyW.SpLI(i).Sp(MyN) = smoothedPressure
                            Case 1
                                MyW.SpRI(i).R(MyN) = smoothedPressure
                                MyW.SpRI(i).Sp(MyN) = smoothedPressure
                        End Select

                    Else

                        Select Case currentSide
                            Case -1
                                MyW.SpLI(i).R(MyN) = smoothedPressure
                                MyW.SpLJ(i).R(MyN) = smoothedPressure
                                MyW.SpLI(i).Sp(MyN) = smoothedPressure
                                MyW.SpLJ(i).Sp(MyN) = smoothedPressure
                            Case 1
                                MyW.SpRI(i).R(MyN) = smoothedPressure
                                MyW.SpRJ(i).R(MyN) = smoothedPressure
                                MyW.SpRI(i).Sp(MyN) = smoothedPressure
                                MyW.SpRJ(i).Sp(MyN) = smoothedPressure
                        End Select

                    End If

                Next

            End If

        End Sub

    End Class

End Module
End Namespace
