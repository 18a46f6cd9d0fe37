' Particle swarm search for the sliding surface with the lowest rotational factor of safety,
' within the SlidingSurface class. InitializePSOParameters sizes the swarm and resets the global
' best. GenerateInitialSurfaces builds the starting polylines. InitializeParticleSearchSet gives
' each particle its own copies of the section, soil and ground data. Candidate surfaces are point
' lists that must keep minimum slice widths and bounded segment angles, and moves that break these
' checks are rolled back. CalculatePSOStatistics relies on the IsValid flags set by
' UpdateBestSolutions, and UpdateAdaptiveParameters and CheckConvergence read the statistics it
' stores, so those calls must run in that order.
Imports System.Security.Cryptography
Imports System.Windows.Forms.ComponentModel.Com2Interop
Imports System.Windows.Forms.LinkLabel
Imports DEEPEX2014.ModBorings
Imports DEEPEX2014.ModCPT
Imports DEEPEX2014.ModMain
Imports MathNet.Numerics

Namespace DEEPEX2014
Partial Module MOD_SlopeStabl

    Partial Public Class SlidingSurface

        ''' <summary>
        ''' Shallow copy of the last evaluated surface that beat GlobalBestFS, written only by
        ''' EvaluateSingleSurface in this code.
        ''' </summary>
        Private LocalRefinementSlidingSurface As SlidingSurface
        ''' <summary>
        ''' Swarm members, indexed 0 to MyPSOParams.SwarmSize - 1 by every loop here, so the array
        ''' must hold at least SwarmSize particles.
        ''' </summary>
        Private MyPSOSwarm() As PSO_Particle
        Private MyPSOParams As PSO_Parameters
        Private MyPSOStats As PSO_Statistics
        ''' <summary>
        ''' Point list of the best particle position, copied in by UpdateBestSolutions.
        ''' </summary>
        Private GlobalBestSurface As SurfaceLine
        ''' <summary>
        ''' Lowest valid FS seen so far. It starts at 1000000 so that the first valid result, which
        ''' EvaluateSingleSurface bounds below 10, always replaces it.
        ''' </summary>
        Private GlobalBestFS As Double
        ''' <summary>
        ''' Single generator shared by the initial perturbations and the scale-particle updates,
        ''' created in InitializePSOParameters.
        ''' </summary>
        Private PSO_Random As System.Random
        ''' <summary>
        ''' Analysis result matching the global best. Both EvaluateSingleSurface and
        ''' UpdateBestSolutions overwrite it with a MemberwiseClone, so reference-type members are
        ''' shared with the source object.
        ''' </summary>
        Private GlobalBestSlidingSurface As SlidingSurface

        ''' <summary>
        ''' Runs one full slope analysis on a fresh SlidingSurface and returns FSrot, or -1.0 when
        ''' the result is unusable. A_act and A_pas are copied from SL into locals, so any change
        ''' the analysis makes to them does not reach SL. The analysis runs with loads on, a
        ''' starting FS of 1.0 and no boundary check.
        ''' </summary>
        Private Function EvaluateSingleSurface(ByRef surface As SurfaceLine, ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef DR_Side As Integer, ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of Soil), ByRef SL As MOD_SlopeStabl.SlopeSearch, ByRef Windex As Integer, ByRef UserSoilCase1 As Integer, ByRef UseCustomLineMode As Boolean, ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double
            Try
                Dim MySur As New MOD_SlopeStabl.SlidingSurface
                Dim SLP As New MOD_SlopeStabl.SlopePoint
                Dim MyRotID As Double = 0, A_act As Double = SL.A_act, A_pas As Double = SL.A_pas
                Dim USEACTLOADONLY As Boolean = False
                Dim exactPT As New Dpoint, refPT As New Dpoint, exitPT As New Dpoint
                Dim FactOfSaf As Double = 1.0, UseLoads As Boolean = True
                Dim CheckBC As Boolean = False
                Dim outCode As Integer

                outCode = MySur.AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, SLP, MyRotID, Windex, _
                            UserSoilCase1, Xground, Zground, UseCustomLineMode, exactPT, refPT, _
                            A_act, A_pas, surface, UseSlopeCodeB, y3Dmin, y3Dmax, FactOfSaf, USEACTLOADONLY, _
                            exitPT, CheckBC, UseLoads, MyScratch, OptRecordScratch, P3.WallSections, P3)

                ' A result counts only if the analysis code is non-negative, FSrot exists, and 0.5
                ' < FSrot < 10. For example, a completed analysis with FSrot = 0.4 still returns
                ' -1.0.
                If (outCode >= 0) AndAlso MySur.FSrotExists AndAlso MySur.FSrot > 0.5 AndAlso MySur.FSrot < 10.0 Then
                    ' This is a valid analysis result
                    If MySur.FSrot < GlobalBestFS Then
                        ' This is a new global best, store it for potential refinement
                        LocalRefinementSlidingSurface = DirectCast(MySur.MemberwiseClone(), SlidingSurface)
                        ' GlobalBestFS itself is not updated here. Every later surface that beats
                        ' the stored value therefore overwrites both clones again until
                        ' UpdateBestSolutions lowers GlobalBestFS.
                        GlobalBestSlidingSurface = DirectCast(MySur.MemberwiseClone(), SlidingSurface)
                    End If
                    Return MySur.FSrot
                Else
                    ' Invalid analysis result
                    Return -1.0
                End If

            Catch ex As Exception
                ' Any exception from the analysis is swallowed and reported as an invalid result,
                ' so callers only ever see -1.0 for failures.
                Debug.WriteLine("EvaluateSingleSurface exception: " & ex.Message)
                Return -1.0
            End Try
        End Function

        ''' <summary>
        ''' Jitters the interior points of a surface by small random amounts scaled from the search
        ''' slice width, then repairs it. The surface is restored to its original points if the
        ''' result fails IsSurfaceGeometryReasonable. The first and last points are never moved. A
        ''' null point array leaves the surface untouched.
        ''' </summary>
        Public Sub ApplyMicroPerturbation(ByRef surface As SurfaceLine, ByRef SL As SlopeSearch, ByRef Xground() As Double, ByRef Zground() As Double, ByRef perturbationLevel As Double, Optional ByRef DR_Side As Integer = 0)
            If surface.PT Is Nothing Then Return

            Dim rnd As New System.Random()

            ' Store original surface for potential rollback
            Dim originalSurface As New SurfaceLine()
            ' Copy takes the source first and the destination second; the rollback below uses the
            ' same pairing in reverse.
            surface.Copy(surface, originalSurface)

            Dim U As Integer = surface.PT.GetUpperBound(0)

            ' Base step size. For example, AUTO_DXi = 2 and perturbationLevel = 0.5 give 1.0. When
            ' AUTO_DXi is 0, 0.5 is used in its place.
            Dim minSliceWidth As Double = If(SL.AUTO_DXi <> 0, SL.AUTO_DXi * perturbationLevel, 0.5 * perturbationLevel)

            ' Store original X spacings
            Dim originalSpacing(U) As Double
            ' Spacings come from the unperturbed points, so each X check below measures against
            ' the original neighbours rather than points already moved earlier in this loop.
            For i As Integer = 1 To U
                originalSpacing(i) = surface.PT(i).X - surface.PT(i - 1).X
            Next

            ' Perturb interior points with STRICT geometry preservation
            For i As Integer = 1 To U - 1
                ' More conservative zone-based perturbation factors
                Dim zoneFactor As Double = 1.0

                ' Zone factors enlarge moves on one half of the surface, chosen by DR_Side, and
                ' moderately in the middle third. With U = 6 and DR_Side > 0, points 1 to 3 get
                ' 1.8, point 4 gets 1.3 and point 5 keeps 1.0. With DR_Side <= 0, points 4 and 5
                ' get 1.8, points 2 and 3 get 1.3 and point 1 keeps 1.0. U / 2 is floating
                ' division here.
                If DR_Side > 0 Then
                    If i <= U / 2 Then
                        zoneFactor = 1.8
                    ElseIf i >= U / 3 AndAlso i <= (2 * U) / 3 Then
                        zoneFactor = 1.3
                    End If
                Else
                    If i > U / 2 Then
                        zoneFactor = 1.8
                    ElseIf i >= U / 3 AndAlso i <= (2 * U) / 3 Then
                        zoneFactor = 1.3
                    End If
                End If

                ' Calculate perturbation amounts with more conservative scaling
                Dim horizontalPerturbation As Double = minSliceWidth * zoneFactor * 0.08
                ' Vertical moves are allowed about eleven times the horizontal ones. With a base
                ' of 1.0 and zone 1.8, X moves within ±0.072 and Y within ±0.81.
                Dim verticalPerturbation As Double = minSliceWidth * zoneFactor * 0.9

                ' Perturb X coordinate with strict geometric validation for micro-perturbations
                Dim xOffset As Double = (rnd.NextDouble() - 0.5) * horizontalPerturbation

                ' Enhanced geometry check before applying X perturbation
                Dim newSliceWidth As Double = originalSpacing(i) + xOffset
                ' Shifting point i right widens slice i and narrows slice i+1 by the same amount,
                ' so both are tested.
                Dim nextSliceWidth As Double = If(i < U, originalSpacing(i + 1) - xOffset, 1.0)

                ' STRICT: Apply X perturbation only if both slice widths meet absolute minimum
                If newSliceWidth >= 1.0 AndAlso nextSliceWidth >= 1.0 Then
                    ' If either slice would drop below 1.0, X is left unchanged, but Y is still
                    ' perturbed below.
                    surface.PT(i).X += xOffset
                End If

                ' Perturb Y coordinate (elevation) independently
                Dim yOffset As Double = (rnd.NextDouble() - 0.5) * verticalPerturbation
                surface.PT(i).Y += yOffset
            Next

            ' ENHANCED: Validate and repair surface after perturbation with strict checks
            ValidateAndRepairSurface(surface, Xground, Zground, DR_Side)

            ' STRICT GEOMETRIC VALIDATION: Check if perturbed surface is reasonable
            If Not IsSurfaceGeometryReasonable(surface, DR_Side) Then
                ' Revert to original surface if perturbation created unrealistic geometry
                originalSurface.Copy(originalSurface, surface)
                ' After rollback the surface is exactly the copy taken on entry, including any
                ' change ValidateAndRepairSurface would have made.
                System.Diagnostics.Debug.WriteLine("Micro-perturbation rolled back - failed strict geometry validation")
            End If
        End Sub

        ''' <summary>
        ''' Cheap filter run before the slope analysis. It returns False for a null point list or
        ''' for any slice narrower than 0.6, which includes negative widths where X runs backwards.
        ''' A surface with a single point passes because the loop never runs.
        ''' </summary>
        Private Function PreAnalysisSliceValidation(ByRef surface As SurfaceLine) As Boolean
            ' Pre-analysis validation to reject surfaces before expensive GARC analysis
            If surface.PT Is Nothing Then Return False

            Dim U As Integer = surface.PT.GetUpperBound(0)
            ' Looser than the 0.75 limit in IsSurfaceGeometryReasonable, so any surface passing
            ' that check also passes this one.
            Dim criticalThreshold As Double = 0.6  ' Absolute minimum - catches obviously invalid surfaces

            ' Quick scan for obviously problematic slices before running GARC
            For i As Integer = 1 To U
                ' Slice width is the X distance between consecutive points; Y plays no part in
                ' this filter.
                Dim sliceWidth As Double = surface.PT(i).X - surface.PT(i - 1).X

                ' REJECT if any slice is below critical threshold - will cause analysis failures
                If sliceWidth < criticalThreshold Then
                    Debug.WriteLine("PRE-ANALYSIS REJECTION: Thin slice detected (width=" & Math.Round(sliceWidth, 3).ToString() & ") at point " & i.ToString())
                    Return False
                End If
            Next

            Return True
        End Function

        ''' <summary>
        ''' Returns True only when the surface has at least three points, and every segment is at
        ''' least 0.75 wide, rises or falls no more than eight times its width, and lies between
        ''' -83° and the zone's upper angle limit. The first failing segment is logged and ends the
        ''' check.
        ''' </summary>
        Private Function IsSurfaceGeometryReasonable(ByRef surface As SurfaceLine, Optional ByRef DR_Side As Integer = 0) As Boolean
            If surface.PT Is Nothing Then Return False

            ' U is the last point index, so U + 1 points form U segments.
            Dim U As Integer = surface.PT.GetUpperBound(0)

            ' STRICT: First ensure minimum number of segments exists
            If U < 2 Then Return False ' Need at least 2 segments for valid geometry

            ' STRICT: Check each segment for reasonable geometry with crisp threshold
            For i As Integer = 1 To U
                ' A negative or zero dx fails the width test below, so the angle tests later
                ' always see dx > 0.
                Dim dx As Double = surface.PT(i).X - surface.PT(i - 1).X
                Dim dy As Double = surface.PT(i).Y - surface.PT(i - 1).Y

                ' ABSOLUTE MINIMUM: No slice should be narrower than this regardless of context
                Dim absoluteMinWidth As Double = 0.75

                ' REJECT if any slice is below absolute minimum width - prevents thin slivers
                If dx < absoluteMinWidth Then
                    Debug.WriteLine("REJECTED: Slice too narrow at segment " & i.ToString() & ": width = " & Math.Round(dx, 3).ToString())
                    Return False
                End If

                ' STRICT: If vertical change is more than 8x horizontal distance, reject
                ' This prevents extreme escarpments that cannot be realistic failure planes
                If Math.Abs(dy) > dx * 8.0 Then
                    ' A ratio of 8 is a segment steeper than roughly 83°, whichever way it slopes.
                    Debug.WriteLine("REJECTED: Unrealistic slice geometry at segment " & i.ToString() & ": width=" & Math.Round(dx, 2).ToString() & ", height change=" & Math.Round(Math.Abs(dy), 2).ToString())
                    Return False
                End If

                ' ADDITIONAL CHECK: Reasonable slope angle
                If dx > 0 Then
                    ' Atan gives the signed angle, positive when Y increases with X, so rising and
                    ' falling segments get different limits.
                    Dim slopeAngle As Double = Math.Atan(dy / dx)
                    Dim maxAngleDeg As Double = 78.0
                    Dim minAngleDeg As Double = -83.0

                    ' The half of the surface picked by DR_Side, the same half
                    ' ApplyMicroPerturbation perturbs most, gets the tighter 72° limit. For
                    ' example, dx = 1 and dy = 4 give 76.0°, which passes elsewhere but fails in
                    ' that half.
                    If DR_Side > 0 Then
                        If i <= U / 2 Then
                            maxAngleDeg = 72.0
                        End If
                    Else
                        If i > U / 2 Then
                            maxAngleDeg = 72.0
                        End If
                    End If
                    Dim slopeAngleDeg As Double = slopeAngle * 180 / Math.PI
                    If slopeAngleDeg > maxAngleDeg OrElse slopeAngleDeg < minAngleDeg Then
                        Debug.WriteLine("REJECTED: Unreasonable slope: " & Math.Round(slopeAngleDeg, 1).ToString() & "° at segment " & i.ToString())
                        Return False
                    End If
                End If
            Next

            Return True
        End Function

        ''' <summary>
        ''' Must run before GenerateInitialSurfaces and the swarm updates, because they read
        ''' SwarmSize, PSO_Random and GlobalBestFS set here.
        ''' </summary>
        Private Sub InitializePSOParameters(ByRef SL As SlopeSearch)
            ' Set default PSO parameters for 1-point and 2-point mode
            ' Should be researched again if really better than the basic DeepEX version!

            MyPSOParams.SwarmSize = Math.Max(20, Math.Min(50, SL.AUTO_MaxIter \ 8))
            MyPSOParams.MaxIterations = SL.AUTO_MaxIter
            MyPSOParams.InertiaWeight = 0.7
            MyPSOParams.CognitiveCoeff = 2.5
            MyPSOParams.SocialCoeff = 1.5
            MyPSOParams.VelocityClamp = 3.0
            MyPSOParams.ConvergenceThreshold = 0.001
            MyPSOParams.AdaptiveParameters = True
            ' For example, 25 particles give 2 elites and 50 give 5.
            MyPSOParams.ElitismCount = Math.Max(2, MyPSOParams.SwarmSize \ 10)

            PSO_Random = New System.Random()
            ' Resetting the best FS to the sentinel also means EvaluateSingleSurface will store
            ' the next valid result it sees.
            GlobalBestFS = 1000000
            GlobalBestSurface = New SurfaceLine()
            GlobalBestSlidingSurface = New SlidingSurface()
            GlobalBestSlidingSurface.FSrotExists = False

        End Sub

        ''' <summary>
        ''' Builds a separate search set per particle. The design section, soils and ground arrays
        ''' are cloned so particles do not write into each other's data, while tempUserCode, MyB and
        ''' SL are assigned as the same references. particle.Surface must already hold the
        ''' particle's polyline, because it is copied into both custom lines. On any exception the
        ''' particle is marked invalid and its search set cleared.
        ''' </summary>
        Private Sub InitializeParticleSearchSet(ByRef particle As PSO_Particle, ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef DR_Side As Integer, ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of Soil), ByRef SL As MOD_SlopeStabl.SlopeSearch, ByRef Windex As Integer, ByRef UserSoilCase1 As Integer, ByRef UseCustomLineMode As Boolean, ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double)
            Try
                particle.SearchSet = New AutoSlopeSlidingSurfaceSet()
                ' Copy basic parameters
                particle.SearchSet.MyN = MyN
                particle.SearchSet.DR_Side = DR_Side
                particle.SearchSet.Windex = Windex
                particle.SearchSet.UserSoilCase1 = UserSoilCase1
                particle.SearchSet.UseSlopeCodeB = UseSlopeCodeB
                particle.SearchSet.y3Dmin = y3Dmin
                particle.SearchSet.y3Dmax = y3Dmax
                ' The particle ID doubles as the search set index, so IDs need to be unique within
                ' the swarm.
                particle.SearchSet.Indx = particle.ParticleID
                particle.SearchSet.Calculated = False

                ' Copy design section parameters
                particle.SearchSet.DS = DS.Clone(MOD_3D_Project.Project3D)

                particle.SearchSet.tempUserCode = tempUserCode
                particle.SearchSet.MyB = MyB

                ' Copy boring and soil data
                particle.SearchSet.MySoils = New List(Of Soil)
                For Each soilItem As Soil In MySoils
                    particle.SearchSet.MySoils.Add(soilItem.Clone(False, False))
                Next

                ' Copy slope search parameters
                particle.SearchSet.SL = SL

                ' Copy ground surface data
                If Xground IsNot Nothing Then
                    ' ReDim to the source's upper bound gives the same length, so Array.Copy fills
                    ' the whole array.
                    ReDim particle.SearchSet.Xground(Xground.GetUpperBound(0))
                    Array.Copy(Xground, particle.SearchSet.Xground, Xground.Length)
                End If
                If Zground IsNot Nothing Then
                    ReDim particle.SearchSet.Zground(Zground.GetUpperBound(0))
                    Array.Copy(Zground, particle.SearchSet.Zground, Zground.Length)
                End If

                ' Initialize other search set fields
                particle.SearchSet.CustomSL1 = New SurfaceLine()
                particle.SearchSet.CustomSL2 = New SurfaceLine()
                particle.Surface.Copy(particle.Surface, particle.SearchSet.CustomSL1)
                particle.Surface.Copy(particle.Surface, particle.SearchSet.CustomSL2)
                particle.SearchSet.SF = New SlidingSurface()
                particle.SearchSet.MySur = New SlidingSurface()
                ' A one-element SlopePoint array, index 0 only.
                particle.SearchSet.SLP = New SlopePoint(0, 0) {}
                particle.SearchSet.MyFRM = Nothing

            Catch ex As Exception
                particle.IsValid = False
                particle.SearchSet = Nothing
                Return
            End Try
        End Sub

        ''' <summary>
        ''' Fills the list with starting surfaces in two phases: freshly generated ones swept across
        ''' the search range, then perturbed copies of those. Both phases keep only surfaces meeting
        ''' the angle criteria. Returns True when at least one surface exists, and False on any
        ''' exception.
        ''' </summary>
        Private Function GenerateInitialSurfaces(ByRef surfaces As List(Of SurfaceLine), ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef SL As MOD_SlopeStabl.SlopeSearch, ByRef DR_Side As Integer, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of Soil), ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef Xground() As Double, ByRef Zground() As Double) As Boolean
            Try
                surfaces.Clear()

                ' Generate fewer but higher quality surfaces with angle validation
                Dim validSurfacesNeeded As Integer = Math.Min(20, MyPSOParams.SwarmSize)
                ' With SwarmSize at least 20 after InitializePSOParameters, this asks for 20
                ' surfaces in up to 60 attempts.
                Dim maxAttempts As Integer = validSurfacesNeeded * 3  ' Allow for some rejected surfaces

                ' Calculate reasonable X-range with moderate buffer to avoid invalid geometry
                Dim leftRange As Double = Math.Abs(SL.AUTO_XLmax - SL.AUTO_XLmin)
                Dim rightRange As Double = Math.Abs(SL.AUTO_XRmax - SL.AUTO_XRmin)
                ' Each entry range is widened by 10% on both sides. For example, XLmin = 0 and
                ' XLmax = 10 give a left range of -1 to 11.
                Dim leftMin As Double = SL.AUTO_XLmin - 0.1 * leftRange  ' More balanced expansion
                Dim leftMax As Double = SL.AUTO_XLmax + 0.1 * leftRange  ' More balanced expansion
                Dim rightMin As Double = SL.AUTO_XRmin - 0.1 * rightRange  ' More balanced expansion
                Dim rightMax As Double = SL.AUTO_XRmax + 0.1 * rightRange  ' More balanced expansion

                ' Generate high-quality surfaces focused on diverse but realistic configurations
                Dim attempts As Integer = 0

                ' Stops as soon as enough surfaces are accepted or the attempts run out, whichever
                ' comes first.
                While surfaces.Count < validSurfacesNeeded AndAlso attempts < maxAttempts

                    ' Use balanced distribution focusing on reasonable regions
                    Dim fraction As Double = CDbl(attempts) / CDbl(maxAttempts)

                    ' Progressive X-range: move from the outer towards the inner limits
                    Dim currentLeftMin As Double = leftMin + fraction * (leftMax - leftMin)
                    ' As attempts advance, the left start moves from the outer left limit toward
                    ' the inner one and the right end moves inward the same way. In the example
                    ' above, attempt 30 of 60 uses a left limit of 5.
                    Dim currentRightMax As Double = rightMax - fraction * (rightMax - rightMin)

                    Dim newSurface As New SurfaceLine()

                    ' Generate surface with moderate expansion factor
                    Dim result As Boolean = GenerateReasonableCustomSurfaceNew(MyN, DS, currentLeftMin, currentRightMax,
                                             newSurface, SL.AUTO_nP, DR_Side, tempUserCode, MyB, MySoils, SL, P3)

                    ' CRITICAL: Check angle criteria before adding
                    If result AndAlso newSurface.PT IsNot Nothing AndAlso newSurface.PT.GetUpperBound(0) > 2 Then
                        ' Only surfaces with more than three points that the generator reports as
                        ' successful reach the angle check.
                        If SlopeSurfaceMeetsAngleLimitCriteria(newSurface, Xground, Zground, SL) Then
                            surfaces.Add(newSurface)
                            System.Diagnostics.Debug.WriteLine($"Added valid initial surface {surfaces.Count}: XL={currentLeftMin:F2}, XR={currentRightMax:F2}")
                        Else
                            System.Diagnostics.Debug.WriteLine($"Rejected surface due to angle criteria: XL={currentLeftMin:F2}, XR={currentRightMax:F2}")
                        End If
                    End If

                    attempts += 1
                End While

                ' Limited perturbation generation to prevent cluster flooding
                Dim baseCount As Integer = surfaces.Count
                attempts = 0
                Dim maxAttempts2 As Integer = MyPSOParams.SwarmSize * 2

                ' Only generate perturbations if we have fewer than needed valid surfaces
                While surfaces.Count < Math.Min(validSurfacesNeeded + 10, MyPSOParams.SwarmSize) AndAlso attempts < maxAttempts2
                    ' When the first phase produced nothing, this loop just uses up its attempts
                    ' and the function returns False.
                    If surfaces.Count > 0 Then
                        ' Create gentle perturbations of existing good surfaces
                        Dim baseIndex As Integer = attempts Mod surfaces.Count
                        Dim basePT As New SurfaceLine()
                        surfaces(baseIndex).Copy(surfaces(baseIndex), basePT)

                        ' Apply gentler random perturbation
                        Dim perturbationFactor As Double = 0.1 + PSO_Random.NextDouble() * 0.2
                        ' Perturbation strength is drawn uniformly from 0.1 to 0.3 and applied to
                        ' a copy, so the base surface stays unchanged.
                        PerturbSurface(basePT, SL, Xground, Zground, perturbationFactor)

                        ' CRITICAL: Check angle criteria for perturbed surface
                        If SlopeSurfaceMeetsAngleLimitCriteria(basePT, Xground, Zground, SL) Then
                            surfaces.Add(basePT)
                            System.Diagnostics.Debug.WriteLine($"Added valid perturbed surface {surfaces.Count}")
                        Else
                            System.Diagnostics.Debug.WriteLine("Rejected perturbed surface due to angle criteria")
                        End If
                    End If
                    attempts += 1
                End While

                System.Diagnostics.Debug.WriteLine($"Total valid initial surfaces generated: {surfaces.Count}")

                ' Return True only if we have at least one surface
                Return surfaces.Count > 0

            Catch ex As Exception
                System.Diagnostics.Debug.WriteLine($"GenerateInitialSurfaces exception: {ex.Message}")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Moves every valid particle one step. Scale particles only rescale their reference
        ''' surface; the others update velocity first so the position step uses this iteration's
        ''' velocity.
        ''' </summary>
        Private Sub UpdateSwarmVelocitiesAndPositions(ByRef iteration As Integer, ByRef xground As Double(), ByRef zground As Double(), ByRef sl As SlopeSearch)

            For i As Integer = 0 To MyPSOParams.SwarmSize - 1
                If Not MyPSOSwarm(i).IsValid Then Continue For

                If MyPSOSwarm(i).IsScaleParticle Then
                    UpdateScaleParticle(MyPSOSwarm(i), iteration, xground, zground)
                Else
                    UpdateParticleVelocity(MyPSOSwarm(i), iteration)
                    UpdateParticlePosition(MyPSOSwarm(i), xground, zground, sl)
                End If
            Next

        End Sub

        ''' <summary>
        ''' One-dimensional swarm update on a particle's scale factor. Its step mixes inertia, a
        ''' weak pull toward a scale of 1.0, and a pull toward the first scale particle whose FS is
        ''' within 1% of the global best. The step is capped at ±0.01 and the factor kept within
        ''' 0.92 to 1.08.
        ''' </summary>
        Private Sub UpdateScaleParticle(ByRef particle As PSO_Particle, ByRef iteration As Integer, ByRef xground() As Double, ByRef zground() As Double)
            ' Clear trend for scale particles with slow adaptation near optimum
            Dim inertiaTerm As Double = MyPSOParams.InertiaWeight * particle.ScaleDirection

            ' Social component: weak attraction to optimal scale
            Dim targetScale As Double = 1.0
            ' Worked step: with inertia 0.7 and direction 0.005 the inertia term is 0.0035. Scale
            ' 1.05 and a random 0.4 give 2.5 × 0.4 × (-0.05) × 0.1 = -0.005, for a new direction
            ' of -0.0015 and a scale of 1.0485.
            Dim cognitiveTerm As Double = MyPSOParams.CognitiveCoeff * PSO_Random.NextDouble() * _
                (targetScale - particle.CurrentScaleFactor) * 0.1

            ' If another scale particle found a better solution, adapt slowly
            Dim socialTerm As Double = 0.0
            For i As Integer = 0 To MyPSOParams.SwarmSize - 1
                ' Only the lowest-indexed qualifying particle is used. If that is this particle
                ' itself, the social term is zero.
                If MyPSOSwarm(i).IsScaleParticle AndAlso MyPSOSwarm(i).CurrentFS < GlobalBestFS * 1.01 Then
                    socialTerm = MyPSOParams.SocialCoeff * PSO_Random.NextDouble() * _
                                (MyPSOSwarm(i).CurrentScaleFactor - particle.CurrentScaleFactor) * 0.05
                    Exit For
                End If
            Next

            ' Update scale direction with very slow adaptation
            particle.ScaleDirection = inertiaTerm + cognitiveTerm + socialTerm

            ' Very light clamping to prevent aggressive changes
            If Math.Abs(particle.ScaleDirection) > 0.01 Then
                ' Any step larger than 0.01 in size is replaced by exactly ±0.01 with its sign
                ' kept.
                particle.ScaleDirection = Math.Sign(particle.ScaleDirection) * 0.01
            End If

            ' Update scale factor with very slow steps
            particle.CurrentScaleFactor += particle.ScaleDirection

            ' Keep scale factor within reasonable bounds for gradual changes
            If particle.CurrentScaleFactor < 0.92 Then particle.CurrentScaleFactor = 0.92
            ' The surface is always rebuilt from BaseReferenceSurface, so scales do not compound
            ' across iterations; 1.08 means 8% larger than the reference.
            If particle.CurrentScaleFactor > 1.08 Then particle.CurrentScaleFactor = 1.08

            ' Apply scale transformation
            ApplyScaleTransformation(particle.BaseReferenceSurface, particle.Surface, _
                             particle.CurrentScaleFactor, DR_Side, xground, zground)

            System.Diagnostics.Debug.WriteLine($"Updated scale particle {particle.ParticleID}: scale = {particle.CurrentScaleFactor:F3}")

        End Sub

        ''' <summary>
        ''' Scales the whole vector rather than each component, so its direction is kept. For
        ''' example, (3, 4) with a clamp of 3 has magnitude 5 and becomes (1.8, 2.4).
        ''' </summary>
        Private Sub ClampVelocity(ByRef velocity As Dpoint)
            Dim velocityMagnitude As Double = Math.Sqrt(velocity.X * velocity.X + velocity.Y * velocity.Y)
            If velocityMagnitude > MyPSOParams.VelocityClamp Then
                Dim scaleFactor As Double = MyPSOParams.VelocityClamp / velocityMagnitude
                velocity.X *= scaleFactor
                velocity.Y *= scaleFactor
            End If
        End Sub

        ''' <summary>
        ''' Adds the velocity to each surface point, repairs the result, and keeps it only if it
        ''' meets the angle criteria. Otherwise the old points are restored and every velocity
        ''' component is halved, so repeated rejections shrink the step geometrically. The velocity
        ''' must have at least as many points as the surface.
        ''' </summary>
        Private Sub UpdateParticlePosition(ByRef particle As PSO_Particle, ByRef xground() As Double, ByRef zground() As Double, ByRef SL As MOD_SlopeStabl.SlopeSearch)
            ' Store original position for validation
            Dim originalPosition As New SurfaceLine()
            ' This copy is the only way back if the moved surface is rejected.
            particle.Surface.Copy(particle.Surface, originalPosition)

            ' Apply position update
            For j As Integer = 0 To particle.Surface.PT.GetUpperBound(0)
                particle.Surface.PT(j).X += particle.Velocity.PT(j).X
                particle.Surface.PT(j).Y += particle.Velocity.PT(j).Y
            Next
            ' Validate and repair new position
            ValidateAndRepairSurface(particle.Surface, xground, zground, DR_Side)

            ' CRITICAL: Check angle criteria and revert if necessary
            Dim anglesAreFine As Boolean = SlopeSurfaceMeetsAngleLimitCriteria(particle.Surface, xground, zground, SL)
            ' Only the angle criteria decide rejection here; IsSurfaceGeometryReasonable is not
            ' applied to swarm moves.
            If Not anglesAreFine Then
                ' Revert to original position and reduce velocity
                originalPosition.Copy(originalPosition, particle.Surface)
                For j As Integer = 0 To particle.Surface.PT.GetUpperBound(0)
                    particle.Velocity.PT(j).X *= 0.5
                    particle.Velocity.PT(j).Y *= 0.5
                Next
                System.Diagnostics.Debug.WriteLine($"Particle {particle.ParticleID}: Position update rejected, velocity reduced")
            End If

        End Sub

        Private Sub EvaluateSwarmParallel(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef DR_Side As Integer, ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of Soil), ByRef SL As MOD_SlopeStabl.SlopeSearch, ByRef Windex As Integer, ByRef UserSoilCase1 As Integer, ByRef UseCustomLineMode As Boolean, ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            ' Parallel evaluation of particles in the swarm
            System.Threading.Tasks.Parallel.For(0, MyPSOParams.SwarmSize, Sub(i)
                                                                           End Sub)
        End Sub

        ''' <summary>
        ''' Recomputes each particle's validity from its current analysis result, so a particle
        ''' marked invalid earlier becomes valid again once it has an FS. It then updates personal
        ''' and global bests using strict less-than comparisons, so on ties the earlier best and the
        ''' lower index are kept.
        ''' </summary>
        Private Sub UpdateBestSolutions()
            For i As Integer = 0 To MyPSOParams.SwarmSize - 1
                Dim isValidResult As Boolean = MyPSOSwarm(i).CurrentSlidingSurface IsNot Nothing AndAlso MyPSOSwarm(i).CurrentSlidingSurface.FSrotExists
                MyPSOSwarm(i).IsValid = isValidResult

                If isValidResult Then
                    ' Update personal best
                    If MyPSOSwarm(i).CurrentFS < MyPSOSwarm(i).PersonalBestFS Then
                        MyPSOSwarm(i).PersonalBestFS = MyPSOSwarm(i).CurrentFS
                        MyPSOSwarm(i).Surface.Copy(MyPSOSwarm(i).Surface, MyPSOSwarm(i).PersonalBest)
                        ' The analysis result is stored as a shallow clone alongside the copied
                        ' points so that the best FS and its surface stay paired.
                        MyPSOSwarm(i).PersonalBestSlidingSurface = DirectCast(MyPSOSwarm(i).CurrentSlidingSurface.MemberwiseClone(), SlidingSurface)
                        MyPSOSwarm(i).StagnationCounter = 0
                    Else
                        ' Equal or worse FS counts as stagnation. CalculatePSOStatistics treats
                        ' more than 10 such updates in a row as converged.
                        MyPSOSwarm(i).StagnationCounter += 1
                    End If

                    ' Update global best
                    If MyPSOSwarm(i).CurrentFS < GlobalBestFS Then
                        GlobalBestFS = MyPSOSwarm(i).CurrentFS
                        MyPSOSwarm(i).Surface.Copy(MyPSOSwarm(i).Surface, GlobalBestSurface)
                        GlobalBestSlidingSurface = DirectCast(MyPSOSwarm(i).CurrentSlidingSurface.MemberwiseClone(), SlidingSurface)
                    End If
                End If
            Next

        End Sub

        ''' <summary>
        ''' Counts valid particles and converged ones, meaning valid with more than 10 non-improving
        ''' updates, and averages their current FS. The average is 1000000 when none are valid,
        ''' matching the sentinel used for the best FS.
        ''' </summary>
        Private Sub CalculatePSOStatistics()
            MyPSOStats.GlobalBestFS = GlobalBestFS
            MyPSOStats.ValidParticles = 0
            MyPSOStats.ConvergedParticles = 0

            Dim sumFS As Double = 0
            Dim validCount As Integer = 0

            For i As Integer = 0 To MyPSOParams.SwarmSize - 1
                ' Validity is recomputed here by the same rule UpdateBestSolutions uses. The
                ' diversity call below, however, reads the stored IsValid flags.
                Dim isValidResult As Boolean = MyPSOSwarm(i).CurrentSlidingSurface IsNot Nothing AndAlso MyPSOSwarm(i).CurrentSlidingSurface.FSrotExists

                If isValidResult Then
                    MyPSOStats.ValidParticles += 1
                    sumFS += MyPSOSwarm(i).CurrentFS
                    validCount += 1

                    If MyPSOSwarm(i).StagnationCounter > 10 Then
                        MyPSOStats.ConvergedParticles += 1
                    End If
                End If
            Next

            MyPSOStats.AverageFS = If(validCount > 0, sumFS / validCount, 1000000.0)

            ' Calculate swarm diversity
            MyPSOStats.SwarmDiversity = CalculateSwarmDiversity()

        End Sub

        ''' <summary>
        ''' Mean distance between every pair of valid particles. With 50 particles that is up to
        ''' 1225 surface comparisons per call. Returns 0 when fewer than two particles exist or no
        ''' valid pair is found.
        ''' </summary>
        Private Function CalculateSwarmDiversity() As Double
            If MyPSOParams.SwarmSize < 2 Then Return 0.0

            Dim totalDistance As Double = 0
            Dim pairCount As Integer = 0

            For i As Integer = 0 To MyPSOParams.SwarmSize - 2
                For j As Integer = i + 1 To MyPSOParams.SwarmSize - 1
                    If MyPSOSwarm(i).IsValid And MyPSOSwarm(j).IsValid Then
                        totalDistance += CalculateSurfaceDistance(MyPSOSwarm(i).Surface, MyPSOSwarm(j).Surface)
                        pairCount += 1
                    End If
                Next
            Next

            Return If(pairCount > 0, totalDistance / pairCount, 0.0)

        End Function

        ''' <summary>
        ''' Average point-to-point distance over the indices both surfaces share. Points are matched
        ''' by index, not by X. For example, surfaces with 5 and 7 points compare the first 5 and
        ''' divide by 5. A null point list on either side gives 0.
        ''' </summary>
        Private Function CalculateSurfaceDistance(ByRef surface1 As SurfaceLine, ByRef surface2 As SurfaceLine) As Double
            If surface1.PT Is Nothing Or surface2.PT Is Nothing Then Return 0

            Dim n As Integer = Math.Min(surface1.PT.GetUpperBound(0), surface2.PT.GetUpperBound(0))
            Dim totalDist As Double = 0

            For h As Integer = 0 To n
                Dim dx As Double = surface1.PT(h).X - surface2.PT(h).X
                Dim dy As Double = surface1.PT(h).Y - surface2.PT(h).Y
                totalDist += Math.Sqrt(dx * dx + dy * dy)
            Next

            Return totalDist / (n + 1)

        End Function

        ''' <summary>
        ''' Sets inertia and coefficients from iteration / MaxIterations in three linear phases
        ''' whose values join at the boundaries. At 0.3 the values are 0.7, 2.5 and 1.5; at 0.7 they
        ''' are 0.5, 2.0 and 2.0; at the end they are 0.4, 2.0 and 2.5. For example, progress 0.5
        ''' gives inertia 0.6, cognitive 2.25 and social 1.75.
        ''' </summary>
        Private Sub UpdateAdaptiveParameters(ByRef iteration As Integer)
            Dim progress As Double = CDbl(iteration) / CDbl(MyPSOParams.MaxIterations)

            ' Adaptive inertia weight (linear decrease with adjustments)
            If progress < 0.3 Then
                ' Exploration phase
                MyPSOParams.InertiaWeight = 0.9 - 0.2 * (progress / 0.3)
                MyPSOParams.CognitiveCoeff = 2.5
                MyPSOParams.SocialCoeff = 1.0 + 0.5 * (progress / 0.3)

            ElseIf progress < 0.7 Then
                ' Transition phase
                Dim phaseProgress As Double = (progress - 0.3) / 0.4
                MyPSOParams.InertiaWeight = 0.7 - 0.2 * phaseProgress
                MyPSOParams.CognitiveCoeff = 2.5 - 0.5 * phaseProgress
                MyPSOParams.SocialCoeff = 1.5 + 0.5 * phaseProgress

            Else
                ' Exploitation phase
                Dim phaseProgress As Double = (progress - 0.7) / 0.3
                MyPSOParams.InertiaWeight = 0.5 - 0.1 * phaseProgress
                MyPSOParams.CognitiveCoeff = 2.0
                MyPSOParams.SocialCoeff = 2.0 + 0.5 * phaseProgress

            End If

            ' Adaptive velocity clamping based on diversity
            If MyPSOStats.SwarmDiversity < 0.05 Then
                ' Low diversity - increase exploration
                MyPSOParams.InertiaWeight = Math.Min(0.8, MyPSOParams.InertiaWeight + 0.1)
                ' The velocity clamp is only ever raised here, never reset, so it climbs by 0.5 on
                ' each low-diversity iteration up to 5.0.
                MyPSOParams.VelocityClamp = Math.Min(5.0, MyPSOParams.VelocityClamp + 0.5)
            ElseIf MyPSOStats.SwarmDiversity > 3 Then
                ' High diversity - increase exploitation
                MyPSOParams.SocialCoeff = Math.Min(3.0, MyPSOParams.SocialCoeff + 0.2)
            End If

            System.Diagnostics.Debug.WriteLine($"Iter {iteration}: Inertia={MyPSOParams.InertiaWeight:F3}, Cog={MyPSOParams.CognitiveCoeff:F3}, Soc={MyPSOParams.SocialCoeff:F3}")

        End Sub

        ''' <summary>
        ''' Reports convergence after more than 20 consecutive calls in which the global best stayed
        ''' within the threshold of the last recorded value, or when over 80% of the swarm counts as
        ''' converged. The counters are Static locals, so they persist between calls on this object,
        ''' including into any later search on it.
        ''' </summary>
        Private Function CheckConvergence() As Boolean
            Static previousBest As Double = 1000000
            Static stagnationCount As Integer = 0

            If Math.Abs(GlobalBestFS - previousBest) < MyPSOParams.ConvergenceThreshold Then
                stagnationCount += 1
            Else
                stagnationCount = 0
                ' The reference value moves only when the change reaches the threshold, so slow
                ' drift is measured against it. For example, 1.2000 then 1.2006 counts as a stall,
                ' then 1.2012 resets the count.
                previousBest = GlobalBestFS
            End If

            ' CDbl forces floating division. For example, 21 of 25 converged particles is 0.84,
            ' which ends the search.
            Return stagnationCount > 20 Or MyPSOStats.ConvergedParticles / CDbl(MyPSOParams.SwarmSize) > 0.8

        End Function

    End Class

End Module
End Namespace
