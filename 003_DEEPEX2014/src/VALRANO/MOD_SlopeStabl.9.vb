Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.ModBorings
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_NodeClass
Imports DEEPEX2014.MOD_ScratchWriter
Imports DEEPEX2014.Mod_Math

Namespace DEEPEX2014
Partial Module MOD_SlopeStabl
    Partial Public Class SlidingSurface
        Private SurfaceValidationMap As Dictionary(Of SurfaceLine, Boolean)

        Public Shared Sub ForceExplorationOfBoundaries(ByRef TrialSurface As SurfaceLine, ByRef SL As SlopeSearch, iteration As Integer, maxIterations As Integer)
            Try
                ' Force trial surfaces to explore boundary regions
                Dim NPT = TrialSurface.PT.GetUpperBound(0)
                ' Boundary pushes happen only in the last 40% of the run. With maxIterations 100,
                ' this starts at iteration 61.
                Dim boundaryExplorationZone = iteration > maxIterations * 0.6

                If boundaryExplorationZone Then
                    ' Increase chance of boundary sliding
                    If Rnd() < 0.15 Then
                        Dim leftPoint = TrialSurface.PT(0)
                        Dim leftMax = SL.AUTO_XLmax - leftPoint.X
                        Dim leftMin = leftPoint.X - SL.AUTO_XLmin
                        ' Moves the entry toward whichever bound is farther, by at most 30% of
                        ' that gap, so it cannot pass the bound. Example: XLmin 0, XLmax 10, X 2
                        ' gives leftMax 8, so X moves right by up to 2.4.
                        If leftMax > leftMin Then
                            TrialSurface.PT(0).X = leftPoint.X + (leftMax * 0.3 * Rnd())
                        Else
                            TrialSurface.PT(0).X = leftPoint.X - (leftMin * 0.3 * Rnd())
                        End If
                    End If

                    ' Consider similar logic for the right boundary point if not fixed
                    If Rnd() < 0.15 Then
                        Dim rightPoint = TrialSurface.PT(NPT)
                        ' Abs and Sign make this work whether XRmin is below or above XRmax. The
                        ' point still moves toward the farther bound by at most 30% of the gap.
                        Dim rightMax = Math.Abs(SL.AUTO_XRmax - rightPoint.X)
                        Dim rightMin = Math.Abs(rightPoint.X - SL.AUTO_XRmin)
                        If rightMax > rightMin Then
                            TrialSurface.PT(NPT).X = rightPoint.X + (Math.Sign(SL.AUTO_XRmax - rightPoint.X) * (rightMax * 0.3 * Rnd()))
                        Else
                            TrialSurface.PT(NPT).X = rightPoint.X + (Math.Sign(SL.AUTO_XRmin - rightPoint.X) * (rightMin * 0.3 * Rnd()))
                        End If
                    End If
                End If
            Catch ex As Exception
                ' Handle any exceptions silently
            End Try
        End Sub

        Public Shared Function IsSearchTrappedNearBoundaries(ByRef BestSurface As SurfaceLine, ByRef SL As SlopeSearch) As Boolean
            Try
                ' Check if best surfaces are consistently near boundaries
                Dim NPT = BestSurface.PT.GetUpperBound(0)
                Dim leftPointX = BestSurface.PT(0).X
                Dim rightPointX = BestSurface.PT(NPT).X
                Dim leftBoundaryRange = SL.AUTO_XLmax - SL.AUTO_XLmin
                Dim rightBoundaryRange = Math.Abs(SL.AUTO_XRmax - SL.AUTO_XRmin)
                ' Distance to the nearer bound as a fraction of the range: 0 at a bound and 0.5 at
                ' the middle. Example: range 0 to 10 with X at 1 gives 0.1.
                Dim leftNormalizedDist = Math.Min(leftPointX - SL.AUTO_XLmin, SL.AUTO_XLmax - leftPointX) / leftBoundaryRange
                Dim rightNormalizedDist = Math.Min(Math.Abs(rightPointX - SL.AUTO_XRmin), Math.Abs(SL.AUTO_XRmax - rightPointX)) / rightBoundaryRange

                ' If best surfaces are consistently within 20% of boundaries, we might be trapped
                Return (leftNormalizedDist < 0.2 AndAlso rightNormalizedDist < 0.2)
            Catch ex As Exception
                ' Any exception, such as a surface without points, reports the search as not
                ' trapped.
                Return False
            End Try
        End Function

        Public Shared Sub GenerateExplorationSurfacesAcrossFullRange(
    ByRef SL As SlopeSearch,
    ByRef DS As DesignSection,
    ByVal MyN As Integer,
    ByRef DR_Side As Integer,
    ByRef tempUserCode As General_SoilCode,
    ByRef MyB As Boring,
    ByRef MySoils As List(Of Soil),
    ByRef P3 As Project3D_Deep,
    ByVal NumVertices As Integer,
    ByRef explorationSurfaces As List(Of SurfaceLine),
    ByVal numSurfaces As Integer,
    ByVal ExpandedSearch As Boolean,
    ByRef xgr() As Double,
    ByRef ygr() As Double)

            Try
                ' Clear any existing surfaces
                explorationSurfaces.Clear()

                ' Generate surfaces systematically across full range
                For i As Integer = 0 To numSurfaces - 1
                    Try
                        ' Create systematic spread across XLmin to XLmax and XRmin to XRmax
                        Dim leftPosition = If(numSurfaces > 1, CDbl(i) / CDbl(numSurfaces - 1), 0.5) ' 0 to 1
                        Dim rightPosition = If(numSurfaces > 1, CDbl(numSurfaces - 1 - i) / CDbl(numSurfaces - 1), 0.5) ' 1 to 0 (inverse)

                        ' Add some randomness to avoid perfect grid pattern
                        Dim leftRandomness = (Rnd() - 0.5) * (SL.AUTO_XLmax - SL.AUTO_XLmin) * 0.1
                        Dim rightRandomness = (Rnd() - 0.5) * (SL.AUTO_XRmax - SL.AUTO_XRmin) * 0.1

                        Dim leftEntryX = SL.AUTO_XLmin + (leftPosition * (SL.AUTO_XLmax - SL.AUTO_XLmin)) + leftRandomness
                        Dim rightExitX = SL.AUTO_XRmin + (rightPosition * (SL.AUTO_XRmax - SL.AUTO_XRmin)) + rightRandomness

                        ' Bound the positions within valid ranges
                        leftEntryX = Math.Max(SL.AUTO_XLmin, Math.Min(SL.AUTO_XLmax, leftEntryX))
                        ' Clamped between the smaller and larger of XRmin and XRmax, because the
                        ' right range may be given in either order.
                        rightExitX = Math.Max(Math.Min(SL.AUTO_XRmin, SL.AUTO_XRmax), Math.Min(Math.Max(SL.AUTO_XRmin, SL.AUTO_XRmax), rightExitX))

                        ' Create a new surface using this method
                        Dim newSurface As New SurfaceLine()
                        Dim surfaceGenerated = GenerateReasonableCustomSurfaceNew(MyN, DS, leftEntryX, rightExitX, newSurface, NumVertices, DR_Side, tempUserCode, MyB, MySoils, SL, P3)

                        ' A failed surface is dropped rather than retried with new positions, so
                        ' fewer than numSurfaces surfaces may be added.
                        If Not surfaceGenerated Then
                            ' Try alternate method
                            surfaceGenerated = GenerateReasonableCustomSurface(MyN, DS, leftEntryX, rightExitX, newSurface, NumVertices, DR_Side, tempUserCode, MyB, MySoils, SL, P3)
                        End If

                        If surfaceGenerated Then
                            explorationSurfaces.Add(newSurface)
                        End If

                    Catch ex As Exception
                        ' Skip this surface if generation fails
                    End Try
                Next

            Catch ex As Exception
                ' Handle any exceptions silently
            End Try

            ' Generate additional exploration surfaces for Enhanced Search Level
            If ExpandedSearch Then
                ' This runs outside the Try, so an exception here reaches the caller. Its surfaces
                ' are appended after the systematic ones.
                GenerateEnhancedSoftLayerExplorationSurfaces(SL, DS, MyN, DR_Side, tempUserCode, MyB, MySoils, P3, NumVertices, explorationSurfaces, xgr, ygr)
            End If
        End Sub

        Public Shared Function GetMaxGroundElevation(ByRef Xground() As Double, ByRef Zground() As Double) As Double
            ' Find maximum ground elevation
            Dim maxGroundElev As Double = Double.MinValue
            ' The loop is sized by Xground, so Zground must be at least as long. Empty arrays
            ' return Double.MinValue.
            Dim numPoints As Integer = Xground.GetUpperBound(0)
            For i As Integer = 0 To numPoints
                If Zground(i) > maxGroundElev Then
                    maxGroundElev = Zground(i)
                End If
            Next
            Return maxGroundElev
        End Function

        Private Function GetMinGroundElevation(ByRef Xground() As Double, ByRef Zground() As Double) As Double
            ' Empty arrays return Double.MaxValue.
            Dim minGroundElev As Double = Double.MaxValue
            Dim numPoints As Integer = Xground.GetUpperBound(0)
            For i As Integer = 0 To numPoints
                If Zground(i) < minGroundElev Then
                    minGroundElev = Zground(i)
                End If
            Next
            Return minGroundElev
        End Function

        Public Shared Sub GenerateExplorationSurfacesForSteepTerrain(
    ByRef SL As SlopeSearch,
    ByRef DS As DesignSection,
    ByVal MyN As Integer,
    ByRef DR_Side As Integer,
    ByRef tempUserCode As General_SoilCode,
    ByRef MyB As Boring,
    ByRef MySoils As List(Of Soil),
    ByRef P3 As Project3D_Deep,
    ByVal NumVertices As Integer,
    ByRef explorationSurfaces As List(Of SurfaceLine),
    ByVal numSurfaces As Integer,
    ByRef xgr() As Double,
    ByRef ygr() As Double)

            Try
                ' This sub creates a full range of entry and exit points across a steep surface
                ' by distributing entry points systematically
                Dim entryPoints As New List(Of NODE)()
                Dim exitPoints As New List(Of NODE)()

                ' Number of potential entry points to consider
                Dim numPotentialPoints As Integer = Math.Max(numSurfaces, 10)

                ' Create a SlidingSurface instance to use its helper function
                Dim tempSlidingSurface As New SlidingSurface()

                ' Generate entry and exit points across the steep surface
                If tempSlidingSurface.GenerateEntryExitPointsForSteepSurface(MyN, DS, SL, DR_Side, P3, xgr, ygr, numPotentialPoints, entryPoints, exitPoints) Then

                    ' Number of exploration surfaces to create
                    Dim surfaceCount As Integer = 0

                    ' We'll use a systematic approach to ensure full coverage of the steep surface
                    For i As Integer = 0 To (numSurfaces * 3) - 1
                        If surfaceCount >= numSurfaces Then Exit For

                        Try
                            ' Select entry and exit points based on a pattern that ensures distribution
                            Dim entryIndex As Integer
                            Dim exitIndex As Integer

                            ' Use different distribution patterns for variety
                            Select Case i Mod 5
                                Case 0 ' Distribute evenly
                                    ' Spreads the index over the whole list. Example: numSurfaces
                                    ' 4, count 10, i 5 gives 50 \ 12 = 4.
                                    entryIndex = (i * entryPoints.Count) \ (numSurfaces * 3)
                                    exitIndex = (i * exitPoints.Count) \ (numSurfaces * 3)
                                Case 1 ' Reverse distribution
                                    entryIndex = (entryPoints.Count - 1) - ((i * entryPoints.Count) \ (numSurfaces * 3))
                                    exitIndex = (exitPoints.Count - 1) - ((i * exitPoints.Count) \ (numSurfaces * 3))
                                Case 2 ' Alternate from ends
                                    ' i here is 2, 7, 12 and so on, so its parity alternates. Even
                                    ' i takes the entry from the start and the exit from the end;
                                    ' odd i does the reverse.
                                    entryIndex = If(i Mod 2 = 0, i \ 2, entryPoints.Count - 1 - (i \ 2))
                                    exitIndex = If(i Mod 2 = 1, i \ 2, exitPoints.Count - 1 - (i \ 2))
                                Case 3 ' Bias toward certain areas
                                    entryIndex = ((i \ 3) * 2) Mod entryPoints.Count
                                    exitIndex = ((i \ 3) * 2) Mod exitPoints.Count
                                Case 4 ' Random placement but still distributed
                                    ' CInt rounds, so the last index is reached only when Rnd
                                    ' rounds up to count-1.
                                    entryIndex = CInt(Rnd() * (entryPoints.Count - 1))
                                    exitIndex = CInt(Rnd() * (exitPoints.Count - 1))
                            End Select

                            ' Ensure indices are within bounds
                            entryIndex = Math.Max(0, Math.Min(entryIndex, entryPoints.Count - 1))
                            exitIndex = Math.Max(0, Math.Min(exitIndex, exitPoints.Count - 1))

                            ' Create a surface using the selected entry and exit points
                            Dim surface As New SurfaceLine()

                            ' Use the GenerateReasonableCustomSurfaceFromNodes method to create the surface
                            ' from the selected entry and exit points
                            If tempSlidingSurface.GenerateReasonableCustomSurfaceFromNodes(
                        MyN, DS, entryPoints(entryIndex), exitPoints(exitIndex),
                        surface, NumVertices, DR_Side, tempUserCode, MyB, MySoils, SL, P3,
                        xgr, ygr, True) AndAlso SlopeSurfaceMeetsAngleLimitCriteria(surface, xgr, ygr, SL) Then

                                ' Add the resulting surface if it was successfully created
                                explorationSurfaces.Add(surface)
                                surfaceCount += 1
                            End If
                        Catch ex As Exception
                            ' Skip failed surface creation attempts
                        End Try
                    Next
                End If
            Catch ex As Exception
                ' Handle any exceptions silently
            End Try
        End Sub

        Private Sub SetSurfaceValidity(ByRef surface As SurfaceLine, ByRef isValid As Boolean)
            ' Store validity state in dictionary rather than modifying SurfaceLine object
            If surface IsNot Nothing Then
                ' Entries are keyed by the SurfaceLine object. A Nothing surface is ignored.
                If SurfaceValidationMap.ContainsKey(surface) Then
                    SurfaceValidationMap(surface) = isValid
                Else
                    SurfaceValidationMap.Add(surface, isValid)
                End If
            End If
        End Sub

        Private Sub UpdateParticleVelocity(ByRef particle As PSO_Particle, ByRef iteration As Integer)
            Dim NPT = particle.Surface.PT.GetUpperBound(0)

            ' Additional null checks for dynamic variables
            If GlobalBestSurface Is Nothing OrElse GlobalBestSurface.PT Is Nothing Then
                ' Can't update velocity without global best
                If particle.PersonalBest IsNot Nothing AndAlso particle.PersonalBest.PT IsNot Nothing Then
                    ' At least use personal best if available
                    GlobalBestSurface = particle.PersonalBest
                Else
                    Return
                End If
            End If

            ' If the stored global best has a different point count, it is replaced by this
            ' particle's current points. The social pull is then zero for this call, and indexing
            ' by i cannot go out of range.
            If GlobalBestSurface.PT.GetUpperBound(0) <> NPT Then
                GlobalBestSurface = New SurfaceLine
                ReDim GlobalBestSurface.PT(NPT)
                For i = 0 To NPT
                    GlobalBestSurface.PT(i) = particle.Surface.PT(i)
                Next
            End If

            ' Update velocity vectors
            For i = 0 To NPT
                Dim weightedInertia As Double = MyPSOParams.InertiaWeight * particle.Velocity.PT(i).X
                ' Standard PSO update: v = w*v + c1*r1*(pbest - x) + c2*r2*(gbest - x), with a
                ' fresh random draw for each term. PersonalBest must already hold NPT+1 points.
                Dim weightedCognitive As Double = MyPSOParams.CognitiveCoeff * PSO_Random.NextDouble() * (particle.PersonalBest.PT(i).X - particle.Surface.PT(i).X)
                Dim weightedSocial As Double = MyPSOParams.SocialCoeff * PSO_Random.NextDouble() * (GlobalBestSurface.PT(i).X - particle.Surface.PT(i).X)

                particle.Velocity.PT(i).X = weightedInertia + weightedCognitive + weightedSocial

                ' Update Y velocity (but keep endpoints fixed)
                If i > 0 And i < NPT Then
                    weightedInertia = MyPSOParams.InertiaWeight * particle.Velocity.PT(i).Y
                    weightedCognitive = MyPSOParams.CognitiveCoeff * PSO_Random.NextDouble() * (particle.PersonalBest.PT(i).Y - particle.Surface.PT(i).Y)
                    weightedSocial = MyPSOParams.SocialCoeff * PSO_Random.NextDouble() * (GlobalBestSurface.PT(i).Y - particle.Surface.PT(i).Y)

                    particle.Velocity.PT(i).Y = weightedInertia + weightedCognitive + weightedSocial
                Else
                    ' Keep endpoint Y velocity at zero
                    particle.Velocity.PT(i).Y = 0.0
                End If

                ' Apply velocity clamping
                ClampVelocity(particle.Velocity.PT(i))
            Next
        End Sub

        Private Sub PerturbSurface(ByRef surface As SurfaceLine, ByRef SL As SlopeSearch, ByRef Xground() As Double, ByRef Zground() As Double, ByRef perturbationFactor As Double)
            If surface.PT Is Nothing Then Return

            ' Safe copy for potential rollback
            Dim backupSurface As New SurfaceLine
            surface.Copy(surface, backupSurface)

            Dim NPT = surface.PT.GetUpperBound(0)

            ' Increase perturbation factors to encourage exploration
            Dim perturbationFactorX As Double = 1.0
            If SL.AUTO_DXi <> 0 Then
                perturbationFactorX = SL.AUTO_DXi * perturbationFactor
            Else
                perturbationFactorX = 1.0 * perturbationFactor
            End If

            ' Perturb interior points
            For i = 1 To NPT - 1
                ' Each interior point moves by up to +/-0.25*perturbationFactorX in each
                ' direction. Example: DXi 2 and factor 1 give +/-0.5. Endpoints are not touched.
                Dim deltaX As Double = (PSO_Random.NextDouble() - 0.5) * perturbationFactorX * 0.5
                Dim deltaY As Double = (PSO_Random.NextDouble() - 0.5) * perturbationFactorX * 0.5
                surface.PT(i).X += deltaX
                surface.PT(i).Y += deltaY
            Next

            ' Call enhanced validation
            ValidateAndRepairSurface(surface, Xground, Zground, DR_Side)

            ' Validate the repaired surface
            If Xground IsNot Nothing AndAlso Zground IsNot Nothing Then
                ' The angle check runs on the repaired surface. Without ground arrays the repaired
                ' surface is kept unchecked.
                If Not SlopeSurfaceMeetsAngleLimitCriteria(surface, Xground, Zground, SL) Then
                    ' Restore original surface if validation fails
                    backupSurface.Copy(backupSurface, surface)
                    Debug.WriteLine("Perturbation rejected - restored original surface")
                End If
            End If
        End Sub

        Private Sub InitializeParticleVelocity(ByRef particle As PSO_Particle, ByRef SL As SlopeSearch)
            particle.Velocity = New SurfaceLine
            Dim NPT = particle.Surface.PT.GetUpperBound(0)
            ReDim particle.Velocity.PT(NPT)

            ' Increase initial velocity for better exploration
            Dim baseVelocity As Double = 0.5
            If SL.AUTO_DXi <> 0 Then baseVelocity = SL.AUTO_DXi

            For i = 0 To NPT
                particle.Velocity.PT(i) = New Dpoint

                ' Increase initial velocity range
                particle.Velocity.PT(i).X = (PSO_Random.NextDouble() - 0.5) * baseVelocity
                particle.Velocity.PT(i).Y = (PSO_Random.NextDouble() - 0.5) * baseVelocity

                ' Keep endpoint Y velocity at zero
                If i = 0 Or i = NPT Then
                    particle.Velocity.PT(i).Y = 0.0
                End If
            Next
        End Sub

        Private Sub EvaluateParticle(ByRef particle As PSO_Particle, ByRef MyN As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef DR_Side As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil),
                          ByRef SL As SlopeSearch, ByRef Windex As Integer, ByRef UserSoilCase1 As Integer, ByRef UseCustomLineMode As Boolean,
                          ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double,
                          ByRef MyScratch As ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As Project3D_Deep)
            Try
                ' Start every particle as invalid with a huge FS, so that any path that does not
                ' reach the success branch leaves it ranked behind every real factor of safety.
                particle.IsValid = False  ' Default to FALSE
                particle.CurrentFS = 1000000  ' Default to failure

                If particle.Surface Is Nothing OrElse particle.Surface.PT Is Nothing Then
                    Debug.WriteLine($"Particle {particle.ParticleID}: Surface is null")
                ElseIf Not SlopeSurfaceMeetsAngleLimitCriteria(particle.Surface, Xground, Zground, SL) Then
                    ' Early validation check
                    Debug.WriteLine($"Particle {particle.ParticleID}: Failed angle limit criteria")
                Else
                    ' Create a temporary sliding surface for evaluation
                    Dim tempSS As New SlidingSurface
                    Dim dummySlice As New SlopePoint
                    Dim dummyUSB As Double = 0.0
                    Dim dummyUSF As New Dpoint
                    Dim dummyUSX As New Dpoint
                    Dim useActive As Double = SL.A_act
                    Dim usePassive As Double = SL.A_pas
                    Dim randomApplied As Boolean = False
                    Dim dummyRnd As New Dpoint
                    Dim OKtoDelFSDA As Boolean = False

                    ' Pass the entire particle surface
                    Dim vc = tempSS.AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side, MyB, MySoils,
                          SL, dummySlice, dummyUSB, Windex, UserSoilCase1,
                          Xground, Zground, UseCustomLineMode, dummyUSF, dummyUSX,
                          useActive, usePassive, particle.Surface,
                          UseSlopeCodeB, y3Dmin, y3Dmax, 1.0, randomApplied, dummyRnd, OKtoDelFSDA, True, MyScratch, OptRecordScratch, P3.WallSections, P3)

                    ' Only a nonnegative vc with FSrot strictly between 0.5 and 10 counts as a
                    ' result. Anything else, including a missing FSrot, falls through to the
                    ' failure marking below.
                    If vc >= 0 AndAlso tempSS.FSrotExists AndAlso tempSS.FSrot > 0.5 AndAlso tempSS.FSrot < 10.0 Then
                        particle.CurrentFS = tempSS.FSrot
                        particle.IsValid = True  ' Only valid if we have a reasonable FS
                        ' Store the current sliding surface results
                        particle.CurrentSlidingSurface = CType(tempSS.MemberwiseClone(), SlidingSurface)
                        Debug.WriteLine($"Particle {particle.ParticleID} VALID: FS = {particle.CurrentFS:F3}")
                        If particle.SearchSet IsNot Nothing Then
                            tempSS.CopyTo(particle.SearchSet.MySur)
                            tempSS.CopySlicesTo(particle.SearchSet.MySur)
                            particle.SearchSet.SF = CType(tempSS.MemberwiseClone(), SlidingSurface)
                            particle.SearchSet.Calculated = True
                        End If
                        ' Returning here skips the failure marking below, which would otherwise
                        ' overwrite the valid result.
                        Return
                    End If
                    Debug.WriteLine($"Particle {particle.ParticleID}: Analysis failed - vc={vc}, FSrotExists={tempSS.FSrotExists}, FSrot={tempSS.FSrot:F3}")
                End If

                particle.IsValid = False  ' Mark failed particles as invalid
                particle.CurrentFS = 1000000  ' High value for failed particles
                ' CurrentSlidingSurface is never left Nothing after a failure, so callers can
                ' always read FSrotExists without a null check.
                If particle.CurrentSlidingSurface Is Nothing Then
                    particle.CurrentSlidingSurface = New SlidingSurface
                End If
                particle.CurrentSlidingSurface.FSrotExists = False
            Catch ex As Exception
                particle.IsValid = False  ' Explicitly mark failed particles as invalid
                particle.CurrentFS = 1000000  ' High value for failed particles
                If particle.CurrentSlidingSurface Is Nothing Then
                    particle.CurrentSlidingSurface = New SlidingSurface
                End If
                particle.CurrentSlidingSurface.FSrotExists = False
                Debug.WriteLine($"Particle {particle.ParticleID} EXCEPTION: {ex.Message}")
                ' Error evaluating particle
            End Try
        End Sub

        Public Sub ValidateAndRepairSurface(ByRef surface As SurfaceLine, ByRef Xground() As Double, ByRef zGround() As Double, Optional ByRef DR_Side As Integer = 0)
            ' Add extensive validation to ensure the surface can be analyzed properly
            If surface.PT Is Nothing Then Return

            Dim NPT = surface.PT.GetUpperBound(0)

            ' LAYER 1: GEOMETRIC VALIDATION
            ' Check for and repair overlapping or too-close points
            Dim minAllowableDX As Double = 1.2 ' Minimum horizontal distance between points
            ' A forward pass. Pushing point i right also widens the check for point i+1, so shifts
            ' can cascade and move the last point's X. Example: X 0, 0.5, 3 becomes 0, 1.2, 3.
            For i = 1 To NPT
                Dim dX As Double = surface.PT(i).X - surface.PT(i - 1).X
                If dX < minAllowableDX Then
                    ' If points are too close, force minimum spacing
                    surface.PT(i).X = surface.PT(i - 1).X + minAllowableDX
                    Debug.WriteLine("Layer 1: Fixed thin slice at point " & i.ToString & ": width was " & Math.Round(dX, 3).ToString)
                End If
            Next

            ' LAYER 2: CROSSOVER DETECTION 
            ' Explicit check for twisted surfaces with negative slice widths
            For passK = 1 To 2  ' Do two passes to catch cascading issues
                For i = 1 To NPT - 1
                    Dim dX1 As Double = surface.PT(i).X - surface.PT(i - 1).X
                    Dim dX2 As Double = surface.PT(i + 1).X - surface.PT(i).X

                    If dX1 < 1.0 Then
                        ' Borrow space from adjacent slices to maintain minimum width
                        If i < NPT - 1 Then
                            If dX2 > 1.5 Then
                                ' Borrow space from the next slice
                                Dim borrowAmount As Double = Math.Min(0.5, dX2 - 1.0)
                                surface.PT(i).X += borrowAmount
                                Debug.WriteLine("Layer 2: Borrowed space for slice at point " & i.ToString)
                            Else
                                ' Force minimum width if borrowing isn't possible
                                surface.PT(i).X = surface.PT(i - 1).X + 1.0
                                Debug.WriteLine("Layer 2: Forced minimum width at point " & i.ToString)
                            End If
                        End If
                    End If
                Next
            Next

            ' LAYER 3: SECOND PASS - Force absolute minimums (catches cascading effects)
            For i = 1 To NPT
                Dim dX As Double = surface.PT(i).X - surface.PT(i - 1).X
                If dX < 0.9 Then
                    surface.PT(i).X = surface.PT(i - 1).X + 0.9
                    Debug.WriteLine("Layer 3: Absolute minimum enforced at point " & i.ToString)
                End If
            Next

            ' LAYER 4: GROUND SNAPPING
            ' Fix boundary points
            If DR_Side <= 0 Then
                Dim relY As Double = 0.0
                If Find_VALatX(Xground, zGround, surface.PT(NPT).X, relY, 0) Then
                    surface.PT(NPT).Y = relY
                End If
            Else
                Dim relY As Double = 0.0
                If Find_VALatX(Xground, zGround, surface.PT(0).X, relY, 0) Then
                    surface.PT(0).Y = relY
                End If
            End If

            ' LAYER 5: SLOPE ANGLE VALIDATION
            ' Check for impossible slope angles - but with proper handling
            For i = 1 To NPT
                Dim dX As Double = surface.PT(i).X - surface.PT(i - 1).X
                Dim dY As Double = surface.PT(i).Y - surface.PT(i - 1).Y

                If dX > 0 Then  ' Avoid division by zero
                    Dim slopeRadians As Double = Math.Atan(dY / dX)
                    Dim slopeDegrees As Double = slopeRadians * 180 / Math.PI

                    ' We're looking for unreasonably steep references
                    ' For RIGHT-side triangles, the first half gets a lower limit
                    ' For LEFT-side triangles, the second half gets a lower limit

                    Dim limitAngle As Double = 75.0 ' Default slope limit
                    Dim minNegativeAngle As Double = -82.0 ' Steep down slope limit

                    If DR_Side <= 0 Then  ' For LEFT side triangles
                        ' NPT / 2 is floating division. With NPT 5 this is 2.5, so points 3 to 5
                        ' form the second half.
                        If i > (NPT / 2) Then
                            limitAngle = 70.0 ' Still allow up to 70 in the second half
                        End If
                    Else  ' For RIGHT side triangles
                        If i <= (NPT / 2) Then
                            limitAngle = 70.0 ' Still allow up to 70 in the first half
                        End If
                    End If

                    If slopeDegrees > limitAngle Then
                        Dim adjustedSlope As Double = Math.Tan((limitAngle * Math.PI / 180))
                        ' Caps the rise to the limit angle over the same dX. At 70 deg, tan is
                        ' about 2.747, so dX 1.2 gives dY about 3.30. Later segments are measured
                        ' from this new Y.
                        ' On the left side the ground-snapped exit point keeps its Y, and the
                        ' point before it is moved instead.
                        If DR_Side <= 0 AndAlso i = NPT Then
                            surface.PT(i - 1).Y = surface.PT(i).Y - (dX * adjustedSlope)
                        Else
                            surface.PT(i).Y = surface.PT(i - 1).Y + (dX * adjustedSlope)
                        End If
                        Debug.WriteLine("Layer 4: Fixed steep upward slope at point " & i.ToString)
                    ElseIf slopeDegrees < minNegativeAngle Then
                        ' tan(-82 deg) is about -7.115, so the steepest allowed drop over dX 1.2
                        ' is about 8.54.
                        Dim adjustedSlope As Double = Math.Tan((minNegativeAngle * Math.PI / 180))
                        surface.PT(i).Y = surface.PT(i - 1).Y + (dX * adjustedSlope)
                        Debug.WriteLine("Layer 4: Fixed steep downward slope at point " & i.ToString)
                    End If
                End If
            Next

            ' LAYER 6: POST-ADJUSTMENT VERIFICATION
            ' Add a final check of all slope widths to ensure they meet minimum requirements
            ' after all other adjustments have been made
            ValidateSliceWidths(surface)

            ' LAYER 7: GEOMETRY REPAIR
            ' Add a final smoothing pass to improve surface geometry
            SmoothSurfaceTransitions(surface, DR_Side)
        End Sub

        Private Sub ValidateSliceWidths(ByRef surface As SurfaceLine)
            ' Function to validate and fix all slice widths in the surface
            If surface.PT Is Nothing Then Return

            Dim NPT = surface.PT.GetUpperBound(0)
            Dim minAllowableWidth As Double = 0.8 ' Ensures stable slices

            ' First validate all slice widths
            For i = 1 To NPT
                Dim sliceWidth As Double = surface.PT(i).X - surface.PT(i - 1).X
                If sliceWidth < minAllowableWidth Then
                    ' Handle points differently based on position
                    If i = NPT Then ' Final point
                        ' For the final point, always increase width
                        surface.PT(i).X = surface.PT(i - 1).X + minAllowableWidth
                        Debug.WriteLine("ValidateSliceWidths: Extended final slice to " & Math.Round(minAllowableWidth, 1).ToString)
                    Else
                        ' For interior points, try to preserve the overall shape:
                        ' Check if next slice is wider that can be borrowed from
                        Dim nextSliceWidth As Double = surface.PT(i + 1).X - surface.PT(i).X
                        If nextSliceWidth > 1.5 Then
                            Dim borrowAmount As Double = minAllowableWidth - sliceWidth
                            ' Closes 70% of the shortfall. Example: width 0.5 with next slice 2.0
                            ' gives a shortfall of 0.3, so the point moves 0.21, leaving 0.71 and
                            ' 1.79.
                            surface.PT(i).X = surface.PT(i).X + borrowAmount * 0.7 ' Borrow 70% to avoid too much distortion
                            Debug.WriteLine("ValidateSliceWidths: Redistributed space at point " & i.ToString)
                        Else
                            ' Otherwise just enforce minimum directly
                            surface.PT(i).X = surface.PT(i - 1).X + minAllowableWidth
                            Debug.WriteLine("ValidateSliceWidths: Forced minimum at point " & i.ToString)
                        End If
                    End If
                End If
            Next

            ' Check again to make sure all slice widths are meeting requirements
            ' This catches scenarios where the initial borrowing approach doesn't fix everything
            For i = 1 To NPT
                Dim sliceWidth As Double = surface.PT(i).X - surface.PT(i - 1).X
                ' The threshold of 0.7 lets a 0.71 result from the 70% borrow stand. Anything
                ' narrower is set to 0.9.
                If sliceWidth < 0.7 Then
                    ' Emergency enforcement - stronger adjustment
                    surface.PT(i).X = surface.PT(i - 1).X + 0.9
                    Debug.WriteLine("ValidateSliceWidths: Emergency fix at point " & i.ToString)
                End If
            Next
        End Sub

        Private Sub SmoothSurfaceTransitions(ByRef surface As SurfaceLine, Optional ByRef DR_Side As Integer = 0)
            ' Function to smooth sharp transitions in the surface geometry
            If surface.PT Is Nothing Then Return

            Dim NPT = surface.PT.GetUpperBound(0)
            ' NPT below 3 means fewer than 4 points; such surfaces are returned unchanged.
            If NPT < 3 Then Return ' Need at least 4 points for smoothing

            ' For each interior point, check for extreme angle changes
            For i = 1 To NPT - 1
                If i = 0 Or i = NPT Then Continue For ' Don't modify endpoints

                Dim incoming_dX As Double = surface.PT(i).X - surface.PT(i - 1).X
                Dim incoming_dY As Double = surface.PT(i).Y - surface.PT(i - 1).Y
                Dim outgoing_dX As Double = surface.PT(i + 1).X - surface.PT(i).X
                Dim outgoing_dY As Double = surface.PT(i + 1).Y - surface.PT(i).Y

                ' Calculate slope of each segment (avoid division by zero)
                Dim incomingSlope As Double = If(incoming_dX > 0, incoming_dY / incoming_dX, 0)
                Dim outgoingSlope As Double = If(outgoing_dX > 0, outgoing_dY / outgoing_dX, 0)

                ' Check if slope change is extreme - handle differently based on side
                Dim apply_smoothing As Boolean = False

                If DR_Side <= 0 Then  ' For LEFT side triangles
                    ' This uses >= while the angle limits use >, so the middle point with an even
                    ' NPT gets the lower threshold here but not there.
                    If i >= NPT / 2 Then
                        ' Lower threshold in second half
                        apply_smoothing = Math.Abs(incomingSlope - outgoingSlope) > 2.0
                    Else
                        ' Normal smoothing everywhere else
                        apply_smoothing = Math.Abs(incomingSlope - outgoingSlope) > 4.0
                    End If
                Else  ' For RIGHT side triangles
                    If i <= NPT / 2 Then
                        ' Lower threshold in first half
                        apply_smoothing = Math.Abs(incomingSlope - outgoingSlope) > 2.0
                    Else
                        ' Normal smoothing in other areas
                        apply_smoothing = Math.Abs(incomingSlope - outgoingSlope) > 4.0
                    End If
                End If


                If apply_smoothing Then
                    ' Smooth by adjusting Y coordinate
                    Dim avgY As Double = (surface.PT(i - 1).Y + surface.PT(i + 1).Y) / 2
                    ' Moves 20% toward the neighbours' mean. Example: Y 0, 5, 0 becomes 4 in the
                    ' middle. Point i-1 may already have been smoothed in this pass.
                    surface.PT(i).Y = 0.8 * surface.PT(i).Y + 0.2 * avgY ' Weight toward average but less aggressively
                    Debug.WriteLine("Directional smoothing at point " & i.ToString & " (DR_Side=" & DR_Side.ToString & ")")

                End If
            Next
        End Sub
    End Class
End Module
End Namespace
