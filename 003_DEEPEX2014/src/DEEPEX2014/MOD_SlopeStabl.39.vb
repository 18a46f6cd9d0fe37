Option Strict Off
Option Explicit On
Imports System.Math


Namespace DEEPEX2014
Partial Module MOD_SlopeStabl

    Partial Public Class SlidingSurface

        'Variable to say if initialization completed ok


        'Local refinement using Pattern Search - global variables

        ' PSO variables

        '------------------
        Private Sub MaintainSwarmDiversity()
            ' Reinitialize stagnant particles to maintain exploration
            Dim stuckParticles As Integer = 0

            For i = 0 To MyPSOParams.SwarmSize - 1
                If MyPSOSwarm(i).StagnationCounter > 12 Then
                    ' Particles 0 to 2 are counted as stuck but are not reset here, so they can
                    ' keep counting toward the 60% test on later calls.
                    stuckParticles += 1

                    ' More conservative reinitialization - don't completely reinitialize
                    If i > 2 Then ' Only replace if not one of the top performers
                        ' Create a slight perturbation of a good solution instead of complete reinitialization
                        PerturbSurface(MyPSOSwarm(i).Surface, Nothing, Nothing, Nothing, 0.3)
                        ' The velocity is reset after the surface moves, and the counter is
                        ' cleared, so this particle's stagnation count restarts from 0.
                        InitializeParticleVelocity(MyPSOSwarm(i), Nothing)
                        MyPSOSwarm(i).StagnationCounter = 0
                        Debug.WriteLine(String.Format("Reinitializing stagnant particle {0}", i))
                    End If
                End If
            Next

            Debug.WriteLine(String.Format("Diversity maintenance: {0} stagnant particles found", stuckParticles))

            ' Add random velocity to the second half of the swarm if too many are stuck
            If stuckParticles > MyPSOParams.SwarmSize * 0.6 Then
                Debug.WriteLine("High stagnation detected - adding exploration boost")
                ' Integer division selects the upper half of the swarm, so a SwarmSize of 15
                ' boosts particles 7 to 14. Each velocity coordinate gains a value in [-0.25,
                ' 0.25), since NextDouble is in [0, 1). The boost fires only when more than 60% of
                ' the swarm is stuck, for example more than 12 of 20.
                For i = MyPSOParams.SwarmSize \ 2 To MyPSOParams.SwarmSize - 1
                    For j = 0 To MyPSOSwarm(i).Surface.PT.GetUpperBound(0)
                        MyPSOSwarm(i).Velocity.PT(j).X += (PSO_Random.NextDouble() - 0.5) * 0.5
                        MyPSOSwarm(i).Velocity.PT(j).Y += (PSO_Random.NextDouble() - 0.5) * 0.5
                    Next
                Next
            End If
        End Sub


        '----------------------------
        Private Sub FinalizePSOResults(ByRef SF As SlidingSurface, ByRef MyN As Integer, ByRef DS As DesignSection, ByRef SL As SlopeSearch)
            ' Final results setup
            DS.Stages(MyN).SlopeStabIsCalculated = False

            ' Use the best surface found (prioritize local refinement results)
            If LocalRefinementSlidingSurface IsNot Nothing AndAlso LocalRefinementSlidingSurface.FSrotExists Then
                ' Use refinement results
                LocalRefinementSlidingSurface.CopyTo(SF)
                LocalRefinementSlidingSurface.CopySlicesTo(SF)
                ' The stored FS is GlobalBestFS, not the FSrot carried by the copied surface.
                ' GlobalBestFS has to hold this surface's value for the reported FS to match the
                ' geometry.
                SF.FSrot = GlobalBestFS
                SF.FSrotExists = True
                DS.Stages(MyN).SlopeStabIsCalculated = True
                SetSlopeStabilityResultsForDS(DS, MyN, SL, SF)
                Debug.WriteLine("Finalized results using LOCAL REFINEMENT surface: FS = " & Math.Round(GlobalBestFS, 4).ToString)

            Else
                ' Find the particle that achieved the global best fitness and use its surface
                Dim bestParticleIndex As Integer = -1
                For i = 0 To MyPSOParams.SwarmSize - 1
                    ' A PersonalBestFS of 100000 or more never matches. Matching uses a tolerance
                    ' of 0.0001, and the first matching index wins.
                    If MyPSOSwarm(i).CurrentSlidingSurface IsNot Nothing AndAlso
                       MyPSOSwarm(i).PersonalBestFS < 100000 AndAlso
                       Math.Abs(MyPSOSwarm(i).PersonalBestFS - GlobalBestFS) < 0.0001 Then

                        bestParticleIndex = i
                        Exit For
                    End If
                Next

                If bestParticleIndex >= 0 AndAlso MyPSOSwarm(bestParticleIndex).SearchSet IsNot Nothing Then
                    ' Use the best particle's surface
                    MyPSOSwarm(bestParticleIndex).SearchSet.MySur.CopyTo(SF)
                    MyPSOSwarm(bestParticleIndex).SearchSet.MySur.CopySlicesTo(SF)
                    SF.FSrot = GlobalBestFS
                    SF.FSrotExists = True

                    DS.Stages(MyN).SlopeStabIsCalculated = True
                    SetSlopeStabilityResultsForDS(DS, MyN, SL, SF)
                    Debug.WriteLine("Finalized results using PARTICLE surface: FS = " & Math.Round(GlobalBestFS, 4).ToString)
                Else
                    ' Fallback: Use the global best surface
                    If GlobalBestSlidingSurface IsNot Nothing AndAlso GlobalBestSlidingSurface.FSrotExists Then
                        GlobalBestSlidingSurface.CopyTo(SF)
                        SF.FSrot = GlobalBestFS
                        SF.FSrotExists = True
                        DS.Stages(MyN).SlopeStabIsCalculated = True
                        SetSlopeStabilityResultsForDS(DS, MyN, SL, SF)
                        Debug.WriteLine("Finalized results using GLOBAL BEST surface: FS = " & Math.Round(GlobalBestFS, 4).ToString)

                    Else
                        ' Reaching here leaves SF unchanged and the stage marked as not
                        ' calculated, because the flag was cleared before any branch ran.
                        Debug.WriteLine("WARNING: No valid surface found for finalization")
                    End If
                End If
            End If
        End Sub


        '-----------------------------------
        Private Sub DisplayBestSolution(ByRef MyFRM As FormMainNew)
            ' Show current best surface in GUI

            Try
                If MyFRM IsNot Nothing Then
                    ' Check if we have a valid surface to display
                    Dim BestParticle As New PSO_Particle
                    For i As Integer = 0 To MyPSOParams.SwarmSize - 1
                        ' This matches on CurrentFS, whereas finalization matches on
                        ' PersonalBestFS. With no match, BestParticle stays the newly constructed
                        ' particle, and the display changes only if its SearchSet passes the
                        ' checks below.
                        If MyPSOSwarm(i).IsValid AndAlso Math.Abs(MyPSOSwarm(i).CurrentFS - GlobalBestFS) < 0.0001 Then
                            BestParticle = MyPSOSwarm(i)
                            Exit For
                        End If
                    Next

                    ' MySur is preferred. SF is shown only when MySur is missing or has no FS.
                    If BestParticle.SearchSet IsNot Nothing AndAlso
                BestParticle.SearchSet.MySur IsNot Nothing AndAlso
                BestParticle.SearchSet.MySur.FSrotExists Then

                        ' Use the sliding surface object (different from SearchSet)
                        MyFRM.SetTemporarySurfaceForAutoIteration(BestParticle.SearchSet.MySur)
                    ElseIf BestParticle.SearchSet IsNot Nothing AndAlso
                       BestParticle.SearchSet.SF IsNot Nothing AndAlso
                       BestParticle.SearchSet.SF.FSrotExists Then

                        MyFRM.SetTemporarySurfaceForAutoIteration(BestParticle.SearchSet.SF)
                    End If
                End If
            Catch ex As Exception
                ' Silently ignore display errors
            End Try
        End Sub

        ''' <summary>
        ''' This is True only when a current surface exists and its FS was computed. FSrot itself is
        ''' not checked.
        ''' </summary>
        Public Function IsParticleValid(ByRef particle As PSO_Particle) As Boolean
            Return particle.CurrentSlidingSurface IsNot Nothing AndAlso particle.CurrentSlidingSurface.FSrotExists
        End Function


        '----------------------
        Public Shared Sub GenerateSoftLayerExplorationSurfaces(ByRef SL As SlopeSearch, ByRef DS As DesignSection, ByVal MyN As Integer, ByRef DR_Side As Integer,
                                             ByRef tempUserCode As General_SoilCode, ByRef MyB As Boring, ByRef MySoils As List(Of Soil),
                                             ByRef P3 As Project3D_Deep, ByVal NumVertices As Integer,
                                             ByRef explorationSurfaces As List(Of SurfaceLine),
                                             ByRef xgr() As Double, ByRef ygr() As Double)
            ' Surfaces are only ever appended to explorationSurfaces, never cleared. Every failure
            ' is swallowed, so the caller gets whatever was generated before an error.
            Try
                ' Step 1: Identify soft layers and their elevation ranges using DEPTH-AWARE analysis
                Dim softDepthRanges As New List(Of Double())
                IdentifySoftDepthRangesDepthAware(MyB, P3, DS, MyN, tempUserCode, SL, MySoils, softDepthRanges)

                ' With no soft ranges, explorationSurfaces is left untouched.
                If softDepthRanges.Count = 0 Then
                    Return
                End If

                ' Step 2: Get valid x-boundaries for surface generation
                Dim minGroundX As Double = xgr(0)
                ' The first and last entries of xgr are taken as the ground extent. An empty xgr
                ' throws at this point, and the outer Catch returns with nothing added.
                Dim maxGroundX As Double = xgr(xgr.GetUpperBound(0))

                ' Get ground elevation range for bounds checking
                Dim maxGroundY As Double = GetMaxGroundElevation(xgr, ygr)

                ' Step 3: Generate surfaces for each identified depth range
                For Each depthRange In softDepthRanges
                    ' A failing range is skipped without stopping the others.
                    Try
                        ' The layout comes from IdentifySoftDepthRangesDepthAware: top elevation,
                        ' bottom elevation, then average softness. The midpoint below is an
                        ' elevation, so top 4 and bottom -2 give 1. Ranges arrive softest first,
                        ' so their surfaces are appended in that order.
                        Dim topElevation As Double = depthRange(0)
                        Dim bottomElevation As Double = depthRange(1)
                        Dim softnessFactor As Double = depthRange(2)

                        ' Calculate the actual depth (midpoint between top and bottom)
                        Dim centerDepth As Double = (topElevation + bottomElevation) / 2

                        ' Generate depth-targeted surfaces for this range
                        GenerateSurfacesTargetingDepthRange(topElevation, bottomElevation, centerDepth, softnessFactor,
                                                  SL, DS, MyN, DR_Side, tempUserCode, MyB, MySoils, P3, NumVertices,
                                                  explorationSurfaces, minGroundX, maxGroundX, maxGroundY, xgr, ygr)

                    Catch ex As Exception
                    End Try
                Next

                ' Step 4: Generate surfaces that span multiple depth ranges if appropriate
                If softDepthRanges.Count > 1 Then
                    Try
                        GenerateMultiDepthRangeSurfaces(softDepthRanges, SL, DS, MyN, DR_Side, tempUserCode, MyB, MySoils, P3, NumVertices,
                                              explorationSurfaces, minGroundX, maxGroundX, maxGroundY, xgr, ygr)
                    Catch ex As Exception
                    End Try
                End If

            Catch ex As Exception
            End Try
        End Sub

        '------------------
        Public Shared Sub IdentifySoftDepthRangesDepthAware(ByRef MyB As Boring, ByRef P3 As Project3D_Deep, ByRef DS As DesignSection, ByVal MyN As Integer,
                                                          ByRef tempUserCode As General_SoilCode, ByRef SL As SlopeSearch, ByRef MySoils As List(Of Soil),
                                                          ByRef softDepthRanges As List(Of Double()))


            Try
                ' The list is cleared here and again in the Catch. The caller therefore never sees
                ' ranges from an earlier call, or a partial list after an error.
                softDepthRanges.Clear()

                ' Default threshold values
                Dim CohesionThreshold As Double = 35.0      ' Soils with c below 35 kPa are considered soft
                Dim FrictionThreshold As Double = 0.4363323129985824 ' Soils with FR below 25 degrees (in radians) are considered soft

                ' Convert unit system if needed
                If DS.ProjectInfo.UnitSystem <> eUnits.eSiUnits Then
                    ' Only cohesion depends on the unit system. The angle threshold is in radians,
                    ' so soil FR must be in radians for the comparisons in
                    ' CalculateSoftnessFactor.
                    CohesionThreshold *= DetermineUnitConvertorStress(eUnits.eSiUnits, DS.ProjectInfo.UnitSystem)
                End If

                ' Sample the soil profile to find elevation ranges
                Dim minX As Double = Math.Min(SL.AUTO_XLmin, SL.AUTO_XRmin) - 5.0
                ' Sampling reaches 5 beyond both search windows, so soils just outside the entry
                ' and exit limits are included.
                Dim maxX As Double = Math.Max(SL.AUTO_XLmax, SL.AUTO_XRmax) + 5.0
                Dim profileBottom As Double = DS.ProjectInfo.Bottom

                ' Get some reference ground elevation at center
                Dim centerX As Double = (minX + maxX) / 2
                Dim centerGroundY As Double = Y_SurfaceGeneral(MyN, centerX, DS, P3)
                ' Abs keeps the depth positive whichever of the ground and Bottom is higher.
                Dim profileDepth As Double = Math.Abs(centerGroundY - profileBottom)

                ' Get strategic elevations using existing Boring method
                Dim layerAwareElevations As List(Of Double) = MyB.GenerateLayerAwareSearchElevations(centerGroundY, profileDepth)

                ' With no search elevations there can be no ranges, and the list stays empty.
                If layerAwareElevations.Count = 0 Then
                    Return
                End If

                ' For each elevation, sample the soil at multiple x-locations to find soft areas
                Dim numXSamples As Integer = 10
                ' There are eleven positions with both ends included, since the loop runs from 0
                ' to numXSamples. Example: minX -25 and maxX 35 give a step of 6 and x = -25, -19,
                ' ..., 35.
                Dim xStep As Double = (maxX - minX) / numXSamples
                Dim softnessByElevation(layerAwareElevations.Count - 1) As Double

                ' Sample soil properties at different x but same elevations
                For xIndex = 0 To numXSamples
                    Dim xPos As Double = minX + xIndex * xStep

                    ' For this x-position, check each elevation
                    For i = 0 To layerAwareElevations.Count - 1
                        Try
                            Dim elevation As Double = layerAwareElevations(i)
                            If elevation < profileBottom Then Continue For

                            ' Get ground elevation at this x-position
                            Dim groundY As Double = Y_SurfaceGeneral(MyN, xPos, DS, P3)
                            ' Elevations below Bottom or within 2 of the local ground are skipped,
                            ' so near-surface soil never marks a range as soft.
                            If elevation > groundY - 2 Then Continue For

                            ' Sample soil at this position
                            Dim testSoil As Soil = SoilAt_XYZ(MyN, xPos, elevation, DS, MyB, MySoils,
                                                        tempUserCode, True, DS.UseCustomLineMode, False, False, Nothing, P3, 0.0)

                            If testSoil IsNot Nothing Then
                                ' Convert units if needed
                                testSoil.c *= DS.ProjectInfo.ConvC

                                ' Calculate softness factor for this sample
                                Dim sampleSoftness As Double = CalculateSoftnessFactor(testSoil, CohesionThreshold, FrictionThreshold)

                                ' Add to accumulate softness at this elevation
                                softnessByElevation(i) += sampleSoftness
                            End If
                        Catch ex As Exception
                            ' Continue to next sample
                        End Try
                    Next
                Next

                ' Average the softness values
                For i = 0 To layerAwareElevations.Count - 1
                    ' Skipped or failed samples add 0, but the divisor stays at 11, so an
                    ' elevation that is valid at only some x-positions is diluted. Example: a
                    ' factor of 1.0 at 5 of 11 positions averages 0.45 and passes the 0.3
                    ' threshold. At 3 positions it averages 0.27 and drops out.
                    softnessByElevation(i) = softnessByElevation(i) / (numXSamples + 1)
                Next

                ' Identify contiguous soft depth ranges
                Dim softnessThreshold As Double = 0.3 ' Consider depth range 'soft' if factor >= 0.3
                ' The index rangeStart is labelled top and the run's last index is labelled
                ' bottom. This holds only if GenerateLayerAwareSearchElevations returns elevations
                ' from highest to lowest, because GenerateSurfacesTargetingDepthRange takes top
                ' minus bottom as the range height.
                Dim inSoftRange As Boolean = False
                Dim rangeStart As Integer = -1
                ' A run of a single elevation has a height of 0, so it is never kept however soft
                ' it is. A run needs its first and last elevations to be at least 1.0 apart.
                Dim minDepthRange As Double = 1.0 ' Min depth range height (1m)

                For i = 0 To layerAwareElevations.Count - 1
                    If softnessByElevation(i) >= softnessThreshold Then
                        ' This is a soft elevation
                        If Not inSoftRange Then
                            ' Start of a new soft depth range
                            inSoftRange = True
                            rangeStart = i
                        End If
                    Else
                        ' This is not a soft elevation
                        If inSoftRange Then
                            ' End of a soft depth range
                            inSoftRange = False

                            ' Check if this range meets minimum height
                            Dim topElev As Double = layerAwareElevations(rangeStart)
                            Dim bottomElev As Double = layerAwareElevations(i - 1)
                            Dim rangeHeight As Double = Math.Abs(topElev - bottomElev)

                            If rangeHeight >= minDepthRange Then
                                ' Calculate average softness for this range
                                Dim avgSoftness As Double = 0
                                For j = rangeStart To i - 1
                                    avgSoftness += softnessByElevation(j)
                                Next
                                ' This divides by the number of elevations in the run. For
                                ' example, indices 3 to 5 closed at i = 6 give a count of 3.
                                avgSoftness /= (i - rangeStart)

                                ' Add this depth range to the list
                                Dim depthRange(2) As Double
                                depthRange(0) = topElev
                                depthRange(1) = bottomElev
                                depthRange(2) = avgSoftness

                                softDepthRanges.Add(depthRange)
                            End If
                        End If
                    End If
                Next

                ' Handle case where soft range extends to the bottom
                If inSoftRange Then
                    ' Check if this range meets minimum height
                    Dim topElev As Double = layerAwareElevations(rangeStart)
                    Dim bottomElev As Double = layerAwareElevations(layerAwareElevations.Count - 1)
                    Dim rangeHeight As Double = Math.Abs(topElev - bottomElev)

                    If rangeHeight >= minDepthRange Then
                        ' Calculate average softness for this range
                        Dim avgSoftness As Double = 0
                        For j = rangeStart To layerAwareElevations.Count - 1
                            avgSoftness += softnessByElevation(j)
                        Next
                        avgSoftness /= (layerAwareElevations.Count - rangeStart)

                        ' Add this depth range to the list
                        Dim depthRange(2) As Double
                        depthRange(0) = topElev
                        depthRange(1) = bottomElev
                        depthRange(2) = avgSoftness

                        softDepthRanges.Add(depthRange)
                    End If
                End If

                ' Sort depth ranges by softness (highest first)
                softDepthRanges.Sort(Function(a, b) b(2).CompareTo(a(2)))

            Catch ex As Exception
                softDepthRanges.Clear()
            End Try
        End Sub

        '-------------------------
        Private Shared Function CalculateSoftnessFactor(ByRef soil As Soil, cohesionThreshold As Double, frictionThreshold As Double) As Double
            ' Returns a factor from 0.0 (strong) to 1.0 (very soft)

            Try
                Dim SoftnessFactor As Double = 0.0

                ' Check cohesion value for cohesive soils (like clay)
                If soil.SoilType = eSoilType.eCohesive Then
                    ' Example with a threshold of 35: c = 14 gives 21/35 = 0.6. Drained cohesive
                    ' soils and granular soils use the angle instead, so an FR of 15 degrees
                    ' against 25 gives 0.4. A c or FR at or above the threshold adds nothing.
                    If soil.FR = 0 Then ' Undrained analysis
                        If soil.c < cohesionThreshold Then
                            ' Linear scale: 0 at threshold, 1.0 at c=0
                            SoftnessFactor += (cohesionThreshold - soil.c) / cohesionThreshold * 1.0
                        End If
                    Else ' Drained analysis
                        ' Check friction angle for soil softness
                        If soil.FR < frictionThreshold Then
                            ' Linear scale: 0 at threshold, 1.0 at FR=0
                            SoftnessFactor += (frictionThreshold - soil.FR) / frictionThreshold * 1.0
                        End If
                    End If
                Else ' Granular soil
                    ' Check friction angle for soil softness
                    If soil.FR < frictionThreshold Then
                        ' Linear scale: 0 at threshold, 1.0 at FR=0
                        SoftnessFactor += (frictionThreshold - soil.FR) / frictionThreshold * 1.0
                    End If
                End If

                ' Additional check for specific soft soil names/descriptions
                If soil.Name.ToLower.Contains("soft") Or soil.Name.ToLower.Contains("loose") Or
                    soil.Name.ToLower.Contains("organic") Or soil.Name.ToLower.Contains("peat") Then
                    SoftnessFactor += 0.2 ' Bonus for explicitly described soft soils
                ElseIf soil.Description.ToLower.Contains("soft") Or soil.Description.ToLower.Contains("loose") Or
                        soil.Description.ToLower.Contains("organic") Or soil.Description.ToLower.Contains("peat") Then
                    ' At most one 0.2 bonus is added, with the Name test taking precedence over
                    ' Description. The result is capped at 1.0, so c = 0 plus a matching name
                    ' still gives 1.0. A Nothing Name throws on ToLower, as does a Nothing
                    ' Description when Name does not match. The Catch then returns 0.0, even when
                    ' the strength values are weak.
                    SoftnessFactor += 0.2 ' Bonus for explicitly described soft soils
                End If

                ' Cap at 1.0
                Return Math.Min(1.0, SoftnessFactor)

            Catch ex As Exception
                Return 0.0
            End Try
        End Function

        '------------------
        Public Shared Sub GenerateSurfacesTargetingDepthRange(ByVal topElevation As Double, ByVal bottomElevation As Double,
                                    ByVal centerDepth As Double, ByVal softnessFactor As Double,
                                    ByRef SL As SlopeSearch, ByRef DS As DesignSection, ByVal MyN As Integer, ByRef DR_Side As Integer,
                                    ByRef tempUserCode As General_SoilCode, ByRef MyB As Boring, ByRef MySoils As List(Of Soil),
                                    ByRef P3 As Project3D_Deep, ByVal NumVertices As Integer,
                                    ByRef explorationSurfaces As List(Of SurfaceLine),
                                    ByVal minGroundX As Double, ByVal maxGroundX As Double, ByVal maxGroundY As Double,
                                    ByRef xgr() As Double, ByRef ygr() As Double)


            Try
                ' Generate 3 surfaces targeting this depth range with different approaches
                Dim numSurfaces As Integer = 3

                ' Calculate the height of the depth range
                Dim depthRangeHeight As Double = topElevation - bottomElevation

                For j = 0 To numSurfaces - 1
                    Try
                        ' Vary the depth within the range for different surfaces
                        Dim depthOffset As Double = ((j / (numSurfaces)) - 0.5) * depthRangeHeight * 0.8
                        ' VB "/" is floating division here, so j/3 gives 0, 1/3 and 2/3, and the
                        ' offsets are -0.4, -0.133 and +0.133 times the range height. Example: top
                        ' 4, bottom -2 and center 1 give targets of -1.4, 0.2 and 1.8, all inside
                        ' the range.
                        Dim targetDepth As Double = centerDepth + depthOffset

                        ' Generate x-boundaries with spread
                        Dim xLeftOffset As Double = (SL.AUTO_XLmax - SL.AUTO_XLmin) * (j * 0.3)
                        ' The offsets are 0, 30% and 60% of each window, so the j = 0 surface
                        ' starts and ends at the window minimums.
                        Dim xRightOffset As Double = (SL.AUTO_XRmax - SL.AUTO_XRmin) * (j * 0.3)

                        Dim xLeft As Double = SL.AUTO_XLmin + xLeftOffset
                        Dim xRight As Double = SL.AUTO_XRmin + xRightOffset

                        ' Ensure proper bounds
                        xLeft = Math.Max(SL.AUTO_XLmin, Math.Min(SL.AUTO_XLmax, xLeft))
                        ' The bounds are ordered with Min and Max first, so the clamp works
                        ' whichever of XRmin and XRmax is larger.
                        xRight = Math.Max(Math.Min(SL.AUTO_XRmin, SL.AUTO_XRmax), Math.Min(Math.Max(SL.AUTO_XRmin, SL.AUTO_XRmax), xRight))


                        ' Create a new surface intended to pass through the target depth
                        Dim explorationSurface As New SurfaceLine

                        ' Generate the surface using enhanced line to pass through target depth
                        Dim isValidSurface As Boolean = GenerateDepthTargetedSurface(xLeft, xRight, targetDepth,
                                                                  topElevation, bottomElevation,
                                                                  MyN, DS, NumVertices, DR_Side,
                                                                  tempUserCode, MyB, MySoils, SL, P3,
                                                                  explorationSurface, xgr, ygr)

                        ' Rejected surfaces are dropped, so a range can contribute fewer than
                        ' three surfaces.
                        If isValidSurface Then
                            explorationSurfaces.Add(explorationSurface)
                        End If

                    Catch ex As Exception
                    End Try
                Next

            Catch ex As Exception
            End Try
        End Sub


        '----------------
        Public Shared Function GenerateDepthTargetedSurface(ByVal XL As Double, ByVal XR As Double, ByVal targetDepth As Double,
                                 ByVal softLayerTop As Double, ByVal softLayerBottom As Double, ByVal MyN As Integer,
                                 ByRef DS As DesignSection, ByVal nP As Integer, ByRef DR_Side As Integer, ByRef tempUserCode As General_SoilCode,
                                 ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef SL As SlopeSearch, ByRef P3 As Project3D_Deep,
                                   ByRef S As SurfaceLine, ByRef xgr() As Double, ByRef ygr() As Double) As Boolean

            ' Generate a surface that passes through a specified target depth
            Try
                ' The arrays hold nP + 1 points, at indices 0 to nP. An nP of 1 leaves no interior
                ' vertex to shape.
                Dim XX(nP) As Double
                Dim YY(nP) As Double
                Dim xgrtop As Double
                Dim ygrtop As Double

                ' S is ByRef and is replaced here, so the SurfaceLine the caller created is
                ' discarded. On any later False return, S is this empty line.
                S = New SurfaceLine
                XX(0) = XL

                ' Generate x values
                Dim i As Integer
                For i = 1 To nP - 1
                    ' The spacing is even. For example, XL 0, XR 20 and nP 10 put the vertices 2
                    ' apart.
                    XX(i) = XL + (i * (XR - XL) / nP)
                Next
                XX(nP) = XR

                ' Get ground elevations
                Dim gyg(nP) As Double
                Dim j As Integer
                For j = 0 To nP
                    gyg(j) = Y_SurfaceGeneral(MyN, XX(j), DS, P3)
                Next

                ' Initialize endpoints at the ground surface
                YY(0) = gyg(0)
                YY(nP) = gyg(nP)
                xgrtop = gyg(0)
                ygrtop = gyg(nP)

                ' Create a circle-based surface that passes through target depth

                ' Define three critical points for circle calculation:
                ' 1. Left end point at ground surface
                ' 2. Right end point at ground surface
                ' 3. Critical point at the target depth (center of soft layer)

                ' Calculate midpoint x-coordinate for the target depth
                Dim midpointX As Double = (XL + XR) / 2.0

                Dim centerX As Double
                Dim centerY As Double
                Dim radius As Double

                ' Calculate radius to pass through the three points
                Dim success As Boolean = CalculateThreePointCircle(XL, YY(0), XR, YY(nP), midpointX, targetDepth,
                                                                 centerX, centerY, radius)

                ' When the three-point method returns False, the center and radius may already
                ' hold partial values. All three are overwritten here, so nothing from the failed
                ' attempt is used.
                If Not success Then
                    ' Fallback to simpler circle calculation if three-point method fails
                    ' Place center above target depth to create downward curve
                    centerX = (XL + XR) / 2.0
                    ' This arc does not pass through the target, and its radius is fitted to the
                    ' left end only. Example: XL 0, XR 20, target -5 and left ground 3 give a
                    ' center of (10, 1) and a radius of about 10.2, so the arc's lowest point is
                    ' near -9.2.
                    centerY = targetDepth + Math.Abs(XR - XL) * 0.3
                    radius = Math.Sqrt((centerX - XL) ^ 2 + (centerY - YY(0)) ^ 2)
                End If

                ' Generate intermediate points along the circular arc
                For i = 1 To nP - 1
                    Try
                        Dim deltaX As Double = XX(i) - centerX
                        Dim discriminant As Double = radius ^ 2 - deltaX ^ 2

                        If discriminant >= 0 Then
                            ' Calculate Y coordinate on circle (use lower branch for downward curve)
                            Dim yPositiveBranch As Double = centerY + Math.Sqrt(discriminant)
                            Dim yNegativeBranch As Double = centerY - Math.Sqrt(discriminant)

                            ' Use the negative branch (lower Y values) to create downward curve
                            YY(i) = yNegativeBranch
                        Else
                            ' If circle doesn't extend to this X, fall back to linear interpolation
                            YY(i) = YY(0) + (YY(nP) - YY(0)) * i / nP
                        End If

                    Catch ex As Exception
                        ' Fallback to linear interpolation on error
                        YY(i) = YY(0) + (YY(nP) - YY(0)) * i / nP
                    End Try
                Next

                ' Example: ground at 3.0 caps an interior vertex at 2.0. After these clamps, the
                ' surface no longer has to pass through the target.
                Dim minDepthClearance As Double = 1.0 ' Minimum clearance below the ground surface

                For i = 1 To nP - 1
                    ' Keep the surface at least the minimum clearance below the ground
                    If YY(i) >= gyg(i) - minDepthClearance Then
                        YY(i) = gyg(i) - minDepthClearance
                    End If

                    ' Ensure surface doesn't go below slope bottom
                    ' If circular arc goes below slope bottom, adjust it
                    If YY(i) < DS.ProjectInfo.Bottom Then
                        ' This runs after the clearance rule, so it wins. Where the ground is less
                        ' than 2 above Bottom, the vertex ends up less than 1 below the ground.
                        ' Example: ground at Bottom + 1.5 is first capped to Bottom + 0.5 and then
                        ' raised to Bottom + 1.0.
                        YY(i) = DS.ProjectInfo.Bottom + 1.0 ' Just 1 meter above bottom
                    End If
                Next

                ' Check for intersection with ground line array (like TensionCrack_AdjustSurface)
                ' Test line segments from YY(i-1) to YY(i) for intersections
                Dim xInt As Double
                Dim yInt As Double
                ' Starting at 2 means the first segment from the left end is never tested, only
                ' vertices 1 to nP - 2 can be lowered, and the end points never move. Each hit
                ' lowers a vertex by 2.0 in a single pass. A lowered segment is not retested, and
                ' only a drop below Bottom is rejected, not a drop into the last metre above it.
                For i = 2 To nP - 1
                    If Mod_Math.Path_Segment_Intersect_Array(xgr, ygr, XX(i - 1), YY(i - 1), XX(i), YY(i), xInt, yInt) Then
                        ' Found intersection - adjust previous interior vertex rather than the i'th point
                        ' This maintains more of the circular arc's intended shape
                        YY(i - 1) -= 2.0

                        ' Recheck bottom boundary after adjustment
                        If YY(i - 1) < DS.ProjectInfo.Bottom Then
                            Return False ' Cannot create valid surface that stays within bounds
                        End If
                    End If
                Next

                gyg(0) = xgrtop
                gyg(nP) = ygrtop

                ' This runs after all clamping and intersection checks, so anything it changes is
                ' not rechecked here against ground clearance or Bottom.
                TensionCrack_AdjustSurface(XX, YY, DS, tempUserCode, MyB, MyN, MySoils, SL, DR_Side, DS.UseCustomLineMode, False, P3)

                S.GenerateFromXYvalues(XX, YY, False, 0, 0)
                Return True

            Catch ex As Exception
                Return False
            End Try
        End Function


        '------------------
        Public Shared Function CalculateThreePointCircle(ByVal x1 As Double, ByVal y1 As Double,
                                                         ByVal x2 As Double, ByVal y2 As Double,
                                                         ByVal x3 As Double, ByVal y3 As Double,
                                                         ByRef xCenter As Double, ByRef yCenter As Double,
                                                         ByRef radius As Double) As Boolean
            Try
                ' Calculate circle center and radius through three points

                ' Check for collinear points
                Dim area As Double = 0.5 * Abs(x1 * (y2 - y3) + x2 * (y3 - y1) + x3 * (y1 - y2))
                ' The test is on triangle area, so it scales with the span. With ends 20 apart on
                ' a level chord, a target less than 0.0001 off that chord is treated as collinear.
                If area < 0.001 Then
                    Return False ' Points are collinear
                End If

                ' Calculate circle center
                Dim d1 As Double = x1 ^ 2 + y1 ^ 2
                Dim d2 As Double = x2 ^ 2 + y2 ^ 2
                Dim d3 As Double = x3 ^ 2 + y3 ^ 2

                Dim denominator As Double = 2 * (x1 * (y2 - y3) + x2 * (y3 - y1) + x3 * (y1 - y2))

                If Math.Abs(denominator) < 0.0001 Then
                    Return False
                End If

                xCenter = (d1 * (y2 - y3) + d2 * (y3 - y1) + d3 * (y1 - y2)) / denominator
                ' This is the circumcentre of the three points. Example: (0,0), (4,0) and (2,-2)
                ' give d values of 0, 16 and 8, a denominator of -16, a center of (2, 0) and a
                ' radius of 2.
                yCenter = (d1 * (x3 - x2) + d2 * (x1 - x3) + d3 * (x2 - x1)) / denominator

                ' Calculate radius
                radius = Math.Sqrt((xCenter - x1) ^ 2 + (yCenter - y1) ^ 2)

                ' Verify the circle passes through the other two points
                Dim dist2 As Double = Math.Sqrt((xCenter - x2) ^ 2 + (yCenter - y2) ^ 2)
                Dim dist3 As Double = Math.Sqrt((xCenter - x3) ^ 2 + (yCenter - y3) ^ 2)

                ' A circle is rejected if its distance to either of the other two points differs
                ' from the radius by more than 0.1. The caller then uses its fallback circle.
                If Math.Abs(radius - dist2) > 0.1 Or Math.Abs(radius - dist3) > 0.1 Then
                    Return False
                End If

                Return True

            Catch ex As Exception
                Return False
            End Try
        End Function


        '-----------------
        Public Shared Sub GenerateMultiDepthRangeSurfaces(ByRef softDepthRanges As List(Of Double()),
                                     ByRef SL As SlopeSearch, ByRef DS As DesignSection, ByVal MyN As Integer, ByRef DR_Side As Integer,
                                     ByRef tempUserCode As General_SoilCode, ByRef MyB As Boring, ByRef MySoils As List(Of Soil),
                                     ByRef P3 As Project3D_Deep, ByVal NumVertices As Integer,
                                     ByRef explorationSurfaces As List(Of SurfaceLine),
                                     ByVal minGroundX As Double, ByVal maxGroundX As Double, ByVal maxGroundY As Double,
                                     ByRef xgr() As Double, ByRef ygr() As Double)
            Try
                ' If we have multiple depth ranges, create surfaces that transition between them
                Dim maxMultiRangeSurfaces As Integer = Math.Min(2, softDepthRanges.Count - 1) ' Limit pairs

                For i = 0 To maxMultiRangeSurfaces - 1
                    ' Because j runs only to i + 1, the pairs are (0,1) and, with three or more
                    ' ranges, (1,2), so at most two surfaces are made. The list arrives sorted by
                    ' softness, so each pair is neighbouring in softness rank, not necessarily in
                    ' elevation.
                    For j = i + 1 To Math.Min(i + 1, softDepthRanges.Count - 1) ' Only adjacent ranges
                        Try
                            Dim depthRange1 As Double() = softDepthRanges(i)
                            Dim depthRange2 As Double() = softDepthRanges(j)

                            ' Create a surface that transitions from one depth range to another
                            Dim transitionDepth As Double = ((depthRange1(0) + depthRange1(1)) / 2 +
                                                      (depthRange2(0) + depthRange2(1)) / 2) / 2 ' Average of centers

                            ' Get x boundaries
                            Dim xLeft As Double = SL.AUTO_XLmin + (SL.AUTO_XLmax - SL.AUTO_XLmin) * 0.2
                            ' The left end sits 20% into the left window and the right end 80%
                            ' into the right window. For example, XRmin 30 and XRmax 40 give 38.
                            Dim xRight As Double = SL.AUTO_XRmin + (SL.AUTO_XRmax - SL.AUTO_XRmin) * 0.8

                            ' Create a new surface that transitions between depth ranges
                            Dim transitionSurface As New SurfaceLine
                            Dim isValidSurface As Boolean = GenerateDepthTargetedSurface(xLeft, xRight, transitionDepth,
                                                                     depthRange1(0), depthRange2(1),
                                                                     MyN, DS, NumVertices, DR_Side,
                                                                     tempUserCode, MyB, MySoils, SL, P3,
                                                                     transitionSurface, xgr, ygr)

                            If isValidSurface Then
                                explorationSurfaces.Add(transitionSurface)
                            End If

                        Catch ex As Exception
                        End Try
                    Next
                Next

            Catch ex As Exception
            End Try
        End Sub

    End Class

End Module

End Namespace
