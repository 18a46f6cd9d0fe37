' Runs a particle swarm search over polyline sliding surfaces, looking for the surface with the
' largest active force or the smallest passive force. InitializePassiveForceSwarm fills the shared
' MyForceSwarm array. Each iteration then calls the matching Evaluate routine, which sets
' CurrentForce and IsValid per particle, then the matching Update-best routine, which reads those
' two fields and updates personal bests, GlobalBestForce and GlobalBestSurface, so evaluation must
' come first. The velocity and position updaters then move each particle toward its personal best
' and the global best, using ForcePSO_Random and the MyForcePSOParams coefficients. The statistics
' routines summarise the same swarm into MyForcePSOStats.
Option Strict Off
Option Explicit On
Imports System.Math

Namespace DEEPEX2014
Partial Module MOD_SlopeActivePassive

    Partial Public Class CriticalFailureSearch
        Inherits SlidingSurface

#Region "Create Fallback Surface"
        ''' <summary>
        ''' Builds numPoints+1 evenly spaced points across the search window, from AUTO_XLmin on the
        ''' left side (DR_Side &lt;= 0) or from AUTO_XLmax on the right side, ending at AUTO_XRmax.
        ''' Point j sits 5 + j units below the interpolated ground, so numPoints = 4 over X 0..20
        ''' gives X = 0, 5, 10, 15, 20 at depths 5, 6, 7, 8, 9. With numPoints = 0, j / numPoints is
        ''' 0/0 = NaN, but the endpoint pin still sets the single point's X.
        ''' </summary>
        Private Function CreateFallbackActiveSurface(ByRef SL As SlopeSearch, ByRef Xground() As Double, ByRef Zground() As Double, ByRef DR_Side As Integer, ByRef numPoints As Integer) As SurfaceLine
            Try
                ' Create a LINE surface with points at multiple elevations
                Dim surface As New SurfaceLine()
                ' ReDim takes an upper bound, so the array holds indices 0..numPoints, one more
                ' element than numPoints.
                ReDim surface.PT(numPoints)

                For j As Integer = 0 To numPoints
                    surface.PT(j) = New Dpoint()

                    ' Both branches use the same fraction j / numPoints, which is floating
                    ' division in VB, and differ only in the left end of the X range.
                    If DR_Side <= 0 Then ' Left side
                        Dim xProgress As Double = j / numPoints
                        surface.PT(j).X = SL.AUTO_XLmin + xProgress * (SL.AUTO_XRmax - SL.AUTO_XLmin)
                        ' Forces the last X to exactly AUTO_XRmax, so the computed value cannot
                        ' differ from the boundary through rounding.
                        If j = numPoints Then
                            surface.PT(j).X = SL.AUTO_XRmax
                        End If
                    Else ' Right side
                        Dim xProgress As Double = j / numPoints
                        surface.PT(j).X = SL.AUTO_XLmax + xProgress * (SL.AUTO_XRmax - SL.AUTO_XLmax)
                        ' Pins the first point to AUTO_XLmax, matching the right-side range start
                        ' exactly.
                        If j = 0 Then
                            surface.PT(j).X = SL.AUTO_XLmax
                        End If
                    End If

                    ' Ground elevation at this X is the reference for the point's depth. The point
                    ' is placed 5 + j below it, so each later point is one unit deeper.
                    Dim groundY As Double = InterpolateGroundElevation(surface.PT(j).X, Xground, Zground)
                    ' Create line with decreasing elevations (5, 6, 7, 8 units deep)
                    surface.PT(j).Y = groundY - 5 - (j * 1)
                Next
                Return surface
            Catch ex As Exception
                ' Any failure yields Nothing instead of a partial surface, so callers must test
                ' the result before use.
                Return Nothing
            End Try
        End Function


#End Region  'step 1 NAME:= OK BETA()  -->Design_Section_Addin Polished Nov 4,2022

#Region "step 2 OK BETA()"

        ''' <summary>
        ''' Sizes MyForceSwarm to SwarmSize and fills every particle. Particle 0 takes a separate
        ''' copy of seedSurface when one is given. All other particles come from
        ''' GenerateRandomPassiveSurface on the MyRS_Side side. The starting CurrentForce and
        ''' PersonalBestForce of 1000000 suit passive minimisation, because any valid lower force
        ''' replaces them. Returns False on the first exception, which can leave later array slots
        ''' Nothing.
        ''' </summary>
        Private Function InitializePassiveForceSwarm(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode,
                                        ByRef MyB As Boring, ByRef MySoils As List(Of Soil),
                                        ByRef SL As SlopeSearch, ByRef Windex As Integer, ByRef UserSoilCase1 As Integer,
                                        ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseSlopeCodeB As Boolean,
                                        ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByRef OptUseEQK As Boolean,
                                        ByRef MyScratch As ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As Project3D_Deep,
                                        ByRef seedSurface As SurfaceLine) As Boolean

            Try
                ' Dynamically size the array
                ReDim MyForceSwarm(MyForcePSOParams.SwarmSize - 1)

                ' CInt rounds to nearest, with halves going to even. SwarmSize 30 with ratio 0.2
                ' gives 6 scale particles (indices 0..5), while ratio 0.25 gives 7.5, which rounds
                ' to 8.
                Dim ScaleParticleCount As Integer = CInt(MyForcePSOParams.SwarmSize * MyForcePSOParams.ScaleParticleRatio)

                For i As Integer = 0 To MyForcePSOParams.SwarmSize - 1
                    MyForceSwarm(i) = New ForcePSO_Particle()
                    MyForceSwarm(i).ParticleID = i
                    MyForceSwarm(i).IsValid = False
                    ' A large start value, so the first valid passive evaluation always counts as
                    ' an improvement.
                    MyForceSwarm(i).CurrentForce = 1000000
                    MyForceSwarm(i).PersonalBestForce = 1000000
                    MyForceSwarm(i).StagnationCounter = 0
                    MyForceSwarm(i).EndpointConstraints = True

                    ' Use ratio to determine scale particles
                    MyForceSwarm(i).IsScaleParticle = (i < ScaleParticleCount) ' First X% are scale testers

                    ' When a seed exists, particle 0 starts exactly on it. If ScaleParticleCount >
                    ' 0, particle 0 is also a scale particle, and it then scales from the same
                    ' surface it starts on.
                    If i = 0 AndAlso seedSurface IsNot Nothing Then
                        ' Use the current surface as the first particle
                        MyForceSwarm(i).Surface = New SurfaceLine()
                        ' A new SurfaceLine is allocated as the target, so particle 0's surface is
                        ' a separate object from seedSurface and moving it does not move the seed.
                        seedSurface.Copy(seedSurface, MyForceSwarm(i).Surface)
                    Else

                        ' Generate ALL particles with consistent terrain constraints
                        ' Including scale particles
                        MyForceSwarm(i).Surface = GenerateRandomPassiveSurface(SL, Xground, Zground,
                                                                         MyForceSwarm(i).IsScaleParticle,
                                                                         seedSurface, MyRS_Side, DS, MyN, tempUserCode, MyB, MySoils, P3)
                    End If
                    ' Initialize velocity
                    MyForceSwarm(i).Velocity = InitializeSurfaceVelocity(MyForceSwarm(i).Surface, SL)

                    If MyForceSwarm(i).Surface.PT(0).Y <> PTbase.Y Then
                        i = i
                    End If
                    ' Set personal best
                    MyForceSwarm(i).PersonalBest = New SurfaceLine()
                    ' PersonalBest gets its own object, holding the starting geometry, so later
                    ' moves of Surface do not change the stored best.
                    MyForceSwarm(i).Surface.Copy(MyForceSwarm(i).Surface, MyForceSwarm(i).PersonalBest)


                    ' Scale particle setup
                    If MyForceSwarm(i).IsScaleParticle AndAlso seedSurface IsNot Nothing Then
                        ' Set the seed surface as the base reference for scaling
                        MyForceSwarm(i).BaseReferenceSurface = New SurfaceLine()
                        seedSurface.Copy(seedSurface, MyForceSwarm(i).BaseReferenceSurface)
                        ' Starting scale factor is uniform in [0.95, 1.05), so scale particles
                        ' begin within 5% of the seed.
                        MyForceSwarm(i).CurrentScaleFactor = 0.95 + (ForcePSO_Random.NextDouble() * 0.1)
                        ' Starting scale step is uniform in [-0.01, 0.01). Without a seed, scale
                        ' particles get no BaseReferenceSurface, and
                        ' UpdateScaleParticlePositionConstrained returns at once for them, so they
                        ' never move.
                        MyForceSwarm(i).ScaleDirection = (ForcePSO_Random.NextDouble() - 0.5) * 0.02
                    End If
                Next

                Return True

            Catch ex As Exception
                ' The swarm may be partly filled here, so callers should not run the search when
                ' this returns False.
                Return False
            End Try
        End Function

        ' Initialize velocity for a surface
        Private Function InitializeSurfaceVelocity(ByRef surface As SurfaceLine, ByRef SL As SlopeSearch) As SurfaceLine
            ' Produces one velocity point per surface point, with each X and Y component uniform
            ' in [-0.05, 0.05). A Nothing surface gives Nothing, and
            ' UpdateNormalParticlePositionConstrained then skips that particle.
            Try
                If surface Is Nothing Then Return Nothing
                Dim velocity As New SurfaceLine()
                ' Matches the surface's upper bound, so velocity index k always lines up with
                ' surface point k.
                ReDim velocity.PT(surface.PT.GetUpperBound(0))

                For j As Integer = 0 To surface.PT.GetUpperBound(0)
                    velocity.PT(j) = New Dpoint()
                    ' Small random initial velocity
                    velocity.PT(j).X = (ForcePSO_Random.NextDouble() - 0.5) * 0.1
                    velocity.PT(j).Y = (ForcePSO_Random.NextDouble() - 0.5) * 0.1
                Next
                Return velocity
            Catch ex As Exception
                Return Nothing
            End Try
        End Function


        ' Helper function to interpolate ground elevation at given X coordinate
        Private Function InterpolateGroundElevation(ByRef x As Double, ByRef Xground() As Double, ByRef Zground() As Double) As Double
            ' Piecewise linear lookup that uses the first segment bracketing x, so Xground is
            ' expected in ascending order. With Xground {0, 10, 20}, Zground {100, 90, 95} and x =
            ' 15, the second segment gives t = 0.5 and a result of 92.5. If x lies outside the
            ' data, the nearest end elevation is returned.
            Try
                ' Missing or empty ground data returns 0 rather than raising.
                If Xground Is Nothing OrElse Zground Is Nothing OrElse Xground.Length = 0 Then
                    Return 0
                End If

                ' Find the segment containing the x coordinate
                For i As Integer = 0 To Xground.Length - 2
                    ' Inclusive bounds mean an x equal to a shared vertex is taken from the
                    ' earlier segment. Both segments give the same value there.
                    If x >= Xground(i) AndAlso x <= Xground(i + 1) Then
                        ' A vertical step (equal X values) would divide by zero, so the
                        ' lower-index elevation is used.
                        If Xground(i + 1) = Xground(i) Then Return Zground(i)
                        ' Linear interpolation
                        Dim t As Double = (x - Xground(i)) / (Xground(i + 1) - Xground(i))
                        ' t runs from 0 at Xground(i) to 1 at Xground(i + 1).
                        Return Zground(i) + t * (Zground(i + 1) - Zground(i))
                    End If
                Next

                ' If x is outside the range, return the nearest endpoint
                If x < Xground(0) Then
                    ' Left of the data, the first elevation is used. A single-point profile skips
                    ' the loop and lands here or in the Else branch, both of which give
                    ' Zground(0).
                    Return Zground(0)
                Else
                    ' Right of the data, the last Zground element is used. This relies on Zground
                    ' having at least as many entries as Xground, since index errors fall to the
                    ' Catch.
                    Return Zground(Zground.Length - 1)
                End If

            Catch ex As Exception
                ' Any index or arithmetic failure also yields 0, which callers cannot tell apart
                ' from a real elevation of 0.
                Return 0
            End Try
        End Function

        ' Scale all points of a surface about its first point
        Private Sub ApplyRandomScale(ByRef surface As SurfaceLine, ByRef scaleFactor As Double)
            ' Multiplies every point's offset from PT(0) by scaleFactor, so PT(0) stays fixed.
            ' With factor 1.1, an offset of (10, -5) becomes (11, -5.5). Exceptions are swallowed,
            ' so a failure mid-loop leaves the surface partly scaled.
            Try
                If surface Is Nothing Then Return
                Dim maxIndex As Integer = surface.PT.GetUpperBound(0)
                ' A surface with one point has nothing to scale about its own origin.
                If maxIndex < 1 Then Return

                Dim originX As Double = surface.PT(0).X
                Dim originY As Double = surface.PT(0).Y

                For j As Integer = 0 To maxIndex
                    Dim dx As Double = surface.PT(j).X - originX
                    Dim dy As Double = surface.PT(j).Y - originY
                    surface.PT(j).X = originX + dx * scaleFactor
                    surface.PT(j).Y = originY + dy * scaleFactor
                Next
            Catch ex As Exception
            End Try
        End Sub


#End Region  'step 2 NAME:=  SurfaceLine with NO slices OK BETA ()   Polished Nov 4,2022

#Region "Step 3"
        ''' <summary>
        ''' Scores each active particle. Surfaces that fail the angle-limit check, or that throw,
        ''' are marked invalid with -1000000, so they can never win a maximisation. Passes DR_Side
        ''' &lt;= 0 and 1 - RC_Side to EvaluateActiveForce.
        ''' </summary>
        Private Sub EvaluateActiveForceSwarm(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode,
                                 ByRef MyB As Boring, ByRef MySoils As List(Of Soil),
                                 ByRef SL As SlopeSearch, ByRef Windex As Integer, ByRef UserSoilCase1 As Integer,
                                 ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseSlopeCodeB As Boolean,
                                 ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByRef OptUseEQK As Boolean,
                                 ByRef MyScratch As ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As Project3D_Deep)

            ' Evaluate all active surfaces

            For i As Integer = 0 To MyForcePSOParams.SwarmSize - 1
                ' The Try sits inside the loop, so one failing particle does not stop the others
                ' from being scored.
                Try
                    ' The angle-limit test runs before the force calculation, so rejected geometry
                    ' is never passed to EvaluateActiveForce.
                    If MyForceSwarm(i).Surface IsNot Nothing AndAlso
                      SlopeSurfaceMeetsAngleLimitCriteria(MyForceSwarm(i).Surface, Xground, Zground, SL) Then
                        ' Calculate Active Force with 1 - rc value
                        MyForceSwarm(i).CurrentForce = EvaluateActiveForce(MyN, DS, tempUserCode, MyB, MySoils, SL,
                                                                      MyForceSwarm(i).Surface, Windex, UserSoilCase1,
                                                                      Xground, Zground, UseSlopeCodeB,
                                                                      y3Dmin, y3Dmax, OptUseEQK, DR_Side <= 0, 0, True, 1 - RC_Side,
                                                                       P3)
                        ' A NaN force marks the particle invalid but stays in CurrentForce. The
                        ' best-solution and statistics routines read only valid particles, so the
                        ' NaN is not used there.
                        MyForceSwarm(i).IsValid = Not Double.IsNaN(MyForceSwarm(i).CurrentForce)
                    Else
                        ' Invalid particles still take part in later moves. They just cannot
                        ' become a personal or global best.
                        MyForceSwarm(i).IsValid = False
                        ' For active force, maximize (higher = more critical)
                        MyForceSwarm(i).CurrentForce = -1000000  ' Bad values get negative
                    End If
                Catch ex As Exception
                    MyForceSwarm(i).IsValid = False
                    MyForceSwarm(i).CurrentForce = -1000000
                End Try
            Next
        End Sub

        ''' <summary>
        ''' Mirror of the active evaluator for passive forces. Rejected or failing surfaces get
        ''' +1000000, so they can never win the minimisation. The flag passed to
        ''' EvaluatePassiveForce is True when MyRS_Side &gt; 0, while the active evaluator passes
        ''' True when DR_Side &lt;= 0.
        ''' </summary>
        Private Sub EvaluatePassiveForceSwarm(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode,
                                        ByRef MyB As Boring, ByRef MySoils As List(Of Soil),
                                        ByRef SL As SlopeSearch, ByRef Windex As Integer, ByRef UserSoilCase1 As Integer,
                                        ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseSlopeCodeB As Boolean,
                                        ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByRef OptUseEQK As Boolean,
                                        ByRef MyScratch As ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As Project3D_Deep)

            ' Evaluate all passive surfaces

            Dim SmoothingFactor As Boolean = False
            ' Side selection uses MyRS_Side here, not DR_Side.
            If MyRS_Side > 0 Then
                SmoothingFactor = True
            End If

            ' Each particle is evaluated on its current Surface only. PersonalBest and
            ' GlobalBestSurface are not re-scored.
            For i As Integer = 0 To MyForcePSOParams.SwarmSize - 1
                Try
                    If MyForceSwarm(i).Surface IsNot Nothing AndAlso
                   SlopeSurfaceMeetsAngleLimitCriteria(MyForceSwarm(i).Surface, Xground, Zground, SL) Then
                        ' Calculate Passive Force with 1 - rc value
                        MyForceSwarm(i).CurrentForce = EvaluatePassiveForce(MyN, DS, tempUserCode, MyB, MySoils, SL,
                                                           MyForceSwarm(i).Surface, Windex, UserSoilCase1,
                                                           Xground, Zground, UseSlopeCodeB,
                                                           y3Dmin, y3Dmax, OptUseEQK, SmoothingFactor, 0, True, 1 - RC_Side,
                                                           P3)
                        ' As in the active case, NaN marks the particle invalid and leaves it out
                        ' of best tracking.
                        MyForceSwarm(i).IsValid = Not Double.IsNaN(MyForceSwarm(i).CurrentForce)
                    Else
                        MyForceSwarm(i).IsValid = False
                        ' The penalty sign is the opposite of the active case's, because passive
                        ' search keeps the lower value.
                        MyForceSwarm(i).CurrentForce = 1000000  ' Bad values get high penalty
                    End If
                Catch ex As Exception
                    MyForceSwarm(i).IsValid = False
                    ' An exception gets the same penalty as a failed angle check, so the two cases
                    ' look identical afterwards.
                    MyForceSwarm(i).CurrentForce = 1000000
                End Try
            Next

        End Sub


#End Region ' NAME:= SlidingSurfaceSlicesLeftSIDE()

#Region "step 4"
#Region "New active Force Search methods"
        ''' <summary>
        ''' Must run after EvaluateActiveForceSwarm in the same iteration. Keeps the larger force: a
        ''' strictly greater valid force replaces the personal best and resets StagnationCounter.
        ''' Any other outcome, including an invalid particle, adds one to the counter.
        ''' </summary>
        Private Sub UpdateActiveForceBestSolutions()

            For i As Integer = 0 To MyForcePSOParams.SwarmSize - 1
                ' Update personal best
                ' update for active
                If MyForceSwarm(i).IsValid AndAlso
               MyForceSwarm(i).CurrentForce > MyForceSwarm(i).PersonalBestForce Then
                    ' Storing the force and the geometry together keeps PersonalBestForce
                    ' describing PersonalBest.
                    MyForceSwarm(i).PersonalBestForce = MyForceSwarm(i).CurrentForce
                    ' PersonalBest is filled from Surface through Copy into the particle's
                    ' existing PersonalBest object.
                    MyForceSwarm(i).Surface.Copy(MyForceSwarm(i).Surface, MyForceSwarm(i).PersonalBest)
                    MyForceSwarm(i).StagnationCounter = 0
                Else
                    ' This count feeds the converged-particle figure in the statistics, which
                    ' counts valid particles with more than 10 non-improving updates.
                    MyForceSwarm(i).StagnationCounter += 1
                End If

                ' active update global best
                If MyForceSwarm(i).IsValid AndAlso
               MyForceSwarm(i).CurrentForce > GlobalBestForce Then
                    ' The comparison is strict, so on a tie the particle with the lower index
                    ' keeps the global best.
                    GlobalBestForce = MyForceSwarm(i).CurrentForce
                    ' GlobalBestSurface is created only when first needed. Before any valid
                    ' improvement it stays Nothing, and the position updaters then skip the social
                    ' term.
                    If GlobalBestSurface Is Nothing Then GlobalBestSurface = New SurfaceLine()
                    ' The winning geometry goes into GlobalBestSurface, an object that no particle
                    ' holds, so the global best is separate from any particle's moving Surface.
                    MyForceSwarm(i).Surface.Copy(MyForceSwarm(i).Surface, GlobalBestSurface)

                End If
            Next

        End Sub

        ''' <summary>
        ''' Passive counterpart of UpdateActiveForceBestSolutions with every comparison reversed:
        ''' strictly lower valid forces become personal and global bests. Starting from 1000000, the
        ''' first valid passive force improves each personal best.
        ''' </summary>
        Private Sub UpdatePassiveForceBestSolutions()

            For i As Integer = 0 To MyForcePSOParams.SwarmSize - 1
                ' Update personal best for passive
                If MyForceSwarm(i).IsValid AndAlso
               MyForceSwarm(i).CurrentForce < MyForceSwarm(i).PersonalBestForce Then
                    ' Force and geometry are updated together, so PersonalBest always matches
                    ' PersonalBestForce.
                    MyForceSwarm(i).PersonalBestForce = MyForceSwarm(i).CurrentForce
                    MyForceSwarm(i).Surface.Copy(MyForceSwarm(i).Surface, MyForceSwarm(i).PersonalBest)
                    MyForceSwarm(i).StagnationCounter = 0
                Else
                    ' Invalid or non-improving particles count toward stagnation exactly as on the
                    ' active side.
                    MyForceSwarm(i).StagnationCounter += 1
                End If

                ' passive update global best
                If MyForceSwarm(i).IsValid AndAlso
               MyForceSwarm(i).CurrentForce < GlobalBestForce Then
                    ' Strictly less, so equal forces keep the earlier global best.
                    GlobalBestForce = MyForceSwarm(i).CurrentForce
                    ' Same lazy creation as on the active side.
                    If GlobalBestSurface Is Nothing Then GlobalBestSurface = New SurfaceLine()
                    ' Copies geometry into the shared global best used by every particle's social
                    ' pull.
                    MyForceSwarm(i).Surface.Copy(MyForceSwarm(i).Surface, GlobalBestSurface)

                End If
            Next

        End Sub
#End Region 'NAME:GENERAL()


#Region "step 7 OK BETA -->Polished Nov 4,2022"
        ' Calculate statistics for real-time display
        Private Sub CalculateActiveForcePSOStatistics()
            ' Summarises only valid particles. For example, 20 valid particles whose forces sum to
            ' 4000 give AverageForce 200, and an all-invalid swarm gives 0. Converged counts valid
            ' particles with StagnationCounter above 10. The body is the same as the passive
            ' version, since averaging does not depend on the search direction.
            MyForcePSOStats.GlobalBestForce = GlobalBestForce

            MyForcePSOStats.ValidParticles = 0
            MyForcePSOStats.ConvergedParticles = 0
            Dim totalForce As Double = 0
            Dim validCount As Integer = 0

            For i As Integer = 0 To MyForcePSOParams.SwarmSize - 1
                If MyForceSwarm(i).IsValid Then
                    MyForcePSOStats.ValidParticles += 1
                    totalForce += MyForceSwarm(i).CurrentForce
                    validCount += 1

                    If MyForceSwarm(i).StagnationCounter > 10 Then
                        MyForcePSOStats.ConvergedParticles += 1
                    End If
                End If
            Next

            ' The guard avoids 0/0, which would give NaN in a display field.
            MyForcePSOStats.AverageForce = If(validCount > 0, totalForce / validCount, 0)

            ' Calculate swarm diversity (how spread out particles are)
            MyForcePSOStats.SwarmDiversity = CalculateSwarmDiversity()
        End Sub

        ' Calculate statistics for real-time display
        Private Sub CalculatePassiveForcePSOStatistics()
            ' Copies the current global best into the stats before the per-particle pass, so the
            ' display matches what the last Update-best call left.
            MyForcePSOStats.GlobalBestForce = GlobalBestForce

            MyForcePSOStats.ValidParticles = 0
            MyForcePSOStats.ConvergedParticles = 0
            Dim totalForce As Double = 0
            Dim validCount As Integer = 0

            ' Invalid particles are left out of all three figures, so ValidParticles and the
            ' average describe the same set.
            For i As Integer = 0 To MyForcePSOParams.SwarmSize - 1
                If MyForceSwarm(i).IsValid Then
                    MyForcePSOStats.ValidParticles += 1
                    totalForce += MyForceSwarm(i).CurrentForce
                    validCount += 1

                    If MyForceSwarm(i).StagnationCounter > 10 Then
                        MyForcePSOStats.ConvergedParticles += 1
                    End If
                End If
            Next

            ' Returns 0 when no particle is valid, as on the active side.
            MyForcePSOStats.AverageForce = If(validCount > 0, totalForce / validCount, 0)

            ' Calculate swarm diversity (how spread out particles are)
            MyForcePSOStats.SwarmDiversity = CalculateSwarmDiversity()
        End Sub

        ' Calculate average distance between particles (diversity measure)
        Private Function CalculateSwarmDiversity() As Double
            ' Averages CalculateSurfaceDistance over every pair of valid particles, making
            ' n(n-1)/2 calls. With 3 valid particles there are 3 pairs, and the result is their
            ' mean. A swarm below two particles, or with fewer than two valid ones, gives 0.
            If MyForcePSOParams.SwarmSize < 2 Then Return 0

            Dim totalDistance As Double = 0
            Dim comparisonCount As Integer = 0

            For i As Integer = 0 To MyForcePSOParams.SwarmSize - 2
                For j As Integer = i + 1 To MyForcePSOParams.SwarmSize - 1
                    If MyForceSwarm(i).IsValid AndAlso MyForceSwarm(j).IsValid Then
                        totalDistance += CalculateSurfaceDistance(MyForceSwarm(i).Surface, MyForceSwarm(j).Surface)
                        comparisonCount += 1
                    End If
                Next
            Next

            ' comparisonCount counts valid pairs only, so invalid particles do not dilute the
            ' average.
            Return If(comparisonCount > 0, totalDistance / comparisonCount, 0)
        End Function


        ' Calculate distance between two surfaces (for diversity measurement)
        Private Function CalculateSurfaceDistance(ByRef surface1 As SurfaceLine, ByRef surface2 As SurfaceLine) As Double
            ' Mean point-to-point Euclidean distance between two surfaces matched by index. Two
            ' 2-point surfaces, each point offset by (3, 4), give distances of 5 and 5, so the
            ' result is 5.
            If surface1 Is Nothing OrElse surface2 Is Nothing Then Return 0

            ' Holds the upper bound, not the count. The division below adds 1 to get the count.
            Dim minPoints As Integer = surface1.PT.GetUpperBound(0)
            Dim point2Count As Integer = surface2.PT.GetUpperBound(0)

            ' Surfaces with different point counts cannot be paired by index, so a fixed 1000 is
            ' returned. This can dominate the diversity average.
            If minPoints <> point2Count Then Return 1000 ' Maximum distance for incompatible surfaces

            Dim totalDistance As Double = 0
            For k As Integer = 0 To minPoints
                Dim dx As Double = surface1.PT(k).X - surface2.PT(k).X
                Dim dy As Double = surface1.PT(k).Y - surface2.PT(k).Y
                totalDistance += Math.Sqrt(dx * dx + dy * dy)
            Next

            ' Divides by the number of points (upper bound + 1).
            Return totalDistance / (minPoints + 1)
        End Function
#End Region '  NAME:=  PSO Functions

#End Region  'FOLDER:=PSO_Search_Functions

#Region "Step 8:"

#Region "Active Sliding forces swarm update methods"

        ''' <summary>
        ''' Moves every active particle once. Scale particles rescale from their reference surface,
        ''' and the others nudge single points toward their bests, with DR_Side as the side
        ''' constraint. Particles with no Surface are skipped.
        ''' </summary>
        Private Sub UpdateActiveForceSwarmVelocitiesAndPositionsConstrained(ByRef iteration As Integer, ByRef Xground() As Double,
                                                          ByRef Zground() As Double, ByRef SL As SlopeSearch,
                                                          ByRef DS As DesignSection, ByRef MyN As Integer,
                                                          ByRef P3 As Project3D_Deep)

            ' Inertia falls linearly with the iteration number and is floored at 0.4. With
            ' InertiaWeight 0.9 and MaxIterations 100, iteration 50 gives 0.45, and iteration 60
            ' gives 0.36, which is raised to 0.4.
            Dim inertia As Double = MyForcePSOParams.InertiaWeight * (1.0 - (iteration / MyForcePSOParams.MaxIterations))
            inertia = Math.Max(inertia, 0.4) ' Don't let inertia go too low

            ' Nine slots (indices 0..8) for the direction table filled by
            ' AUTO_SetDirectionVectors. The move routine later picks an option from 1 to 8.
            Dim Nx1(8) As Integer
            Dim Ny1(8) As Integer
            AUTO_SetDirectionVectors(Nx1, Ny1)

            For i As Integer = 0 To MyForcePSOParams.SwarmSize - 1
                ' Check surface instead of slices
                If MyForceSwarm(i).Surface Is Nothing Then Continue For

                ' Different behavior for scale particles vs normal particles
                If MyForceSwarm(i).IsScaleParticle Then
                    ' The active search passes DR_Side, and the passive search passes MyRS_Side,
                    ' as the side constraint.
                    UpdateScaleParticlePositionConstrained(MyForceSwarm(i), inertia, Xground, Zground, SL, DS, MyN, P3, DR_Side)
                Else
                    UpdateNormalParticlePositionConstrained(MyForceSwarm(i), inertia, Xground, Zground, SL, DS, MyN, P3, DR_Side, Nx1, Ny1)
                End If
            Next
        End Sub

#End Region

#Region "Passive Sliding forces swarm update methods"

        ''' <summary>
        ''' Same loop as the active updater, but passes MyRS_Side as the side constraint. The
        ''' inertia schedule and the direction vectors are built identically.
        ''' </summary>
        Private Sub UpdatePassiveForceSwarmVelocitiesAndPositionsConstrained(ByRef iteration As Integer, ByRef Xground() As Double,
                                                          ByRef Zground() As Double, ByRef SL As SlopeSearch,
                                                          ByRef DS As DesignSection, ByRef MyN As Integer,
                                                          ByRef P3 As Project3D_Deep)

            ' The same decay and 0.4 floor as the active search, so both searches slow down at the
            ' same rate.
            Dim inertia As Double = MyForcePSOParams.InertiaWeight * (1.0 - (iteration / MyForcePSOParams.MaxIterations))
            inertia = Math.Max(inertia, 0.4) ' Don't let inertia go too low

            Dim Nx1(8) As Integer
            Dim Ny1(8) As Integer
            ' The table is rebuilt on every call, and all particles in this iteration share it.
            AUTO_SetDirectionVectors(Nx1, Ny1)

            For i As Integer = 0 To MyForcePSOParams.SwarmSize - 1
                ' Check surface instead of slices
                If MyForceSwarm(i).Surface Is Nothing Then Continue For

                ' Different behavior for scale particles vs normal particles
                If MyForceSwarm(i).IsScaleParticle Then
                    ' MyRS_Side reaches the scale transform as MySide.
                    UpdateScaleParticlePositionConstrained(MyForceSwarm(i), inertia, Xground, Zground, SL, DS, MyN, P3, MyRS_Side)
                Else
                    ' MyRS_Side becomes sideConstraint, which decides which end point is held
                    ' fixed.
                    UpdateNormalParticlePositionConstrained(MyForceSwarm(i), inertia, Xground, Zground, SL, DS, MyN, P3, MyRS_Side, Nx1, Ny1)
                End If
            Next
        End Sub

#End Region

#End Region  'FOLDER:=PSO_Surface_Updater

#Region "NORMAL particle update"
        ' Normal particle movement: works exactly like current system
        Private Sub UpdateNormalParticlePositionConstrained(ByRef particle As ForcePSO_Particle,
                                                  ByRef inertia As Double, ByRef Xground() As Double,
                                                  ByRef Zground() As Double, ByRef SL As SlopeSearch,
                                                  ByRef DS As DesignSection, ByRef MyN As Integer,
                                                  ByRef P3 As Project3D_Deep, ByRef sideConstraint As Integer,
                                                  ByRef Nx1() As Integer, ByRef Ny1() As Integer)

            ' A particle needs both a surface and a velocity. A missing velocity comes from
            ' InitializeSurfaceVelocity returning Nothing.
            If particle.Surface Is Nothing Or particle.Velocity Is Nothing Then Return

            ' Upper bound of the point array, so the surface has maxPoints + 1 points.
            Dim maxPoints As Integer = particle.Surface.PT.GetUpperBound(0)
            Dim minPoint As Integer = 0
            Dim maxPoint As Integer = maxPoints
            ' One end stays fixed. A positive side excludes point 0, and any other side excludes
            ' the last point. With maxPoints 6, the movable indices are 1..6 or 0..5.
            If sideConstraint > 0 Then minPoint = 1 Else maxPoint = maxPoints - 1

            ' Find the most promising point to move (largest velocity magnitude)
            ' Use surface points instead of slice points
            Dim pointsToConsider As Integer = Math.Max(3, maxPoints \ 3)
            ' attempts counts accepted moves only. The loop tries max(3, maxPoints \ 3) times,
            ' which is 4 tries for maxPoints 12, and stops after two moves are accepted.
            Dim attempts As Integer = 0

            For moveAttempt As Integer = 1 To pointsToConsider
                ' Caps each call at two accepted point moves, however many tries remain.
                If attempts >= 2 Then Exit Sub

                Dim k As Integer
                ' About 70% of picks favour fast-moving points, and the rest are uniform so that
                ' slow points still get moved.
                If ForcePSO_Random.NextDouble() < 0.7 Then
                    ' Use partial velocity-based selection
                    k = SelectPointByVelocityMagnitude(particle, minPoint, maxPoint)
                Else
                    ' Random point with same constraints as velocity selection
                    If maxPoint > minPoint Then
                        ' Random.Next excludes its upper bound, hence the +1, so maxPoint itself
                        ' can be chosen.
                        k = minPoint + ForcePSO_Random.Next(0, maxPoint - minPoint + 1)
                    Else
                        ' When the range is a single index, that index is the only choice.
                        k = minPoint ' fallback
                    End If
                End If
                ' Safety clamp
                k = Math.Max(minPoint, Math.Min(maxPoint, k))

                ' Calculate movement velocities
                ' Generate velocity (same logic for all points, constraints handled by movement system)
                Dim velocityX As Double = 0
                ' Y starts from zero like X, and both collect the cognitive and social pulls
                ' below.
                Dim velocityY As Double = 0
                Dim r1 As Double = ForcePSO_Random.NextDouble()
                ' r1 and r2 are shared by the X and Y components, so the pull toward each best
                ' keeps its direction.
                Dim r2 As Double = ForcePSO_Random.NextDouble()

                ' The cognitive term pulls point k toward the same point of the personal best. The
                ' bound check skips it if the best has fewer points.
                If particle.PersonalBest IsNot Nothing AndAlso k <= particle.PersonalBest.PT.GetUpperBound(0) Then
                    velocityX += MyForcePSOParams.CognitiveCoeff * r1 * (particle.PersonalBest.PT(k).X - particle.Surface.PT(k).X)
                End If

                ' The social term is skipped until some valid particle has set GlobalBestSurface.
                If GlobalBestSurface IsNot Nothing AndAlso k <= GlobalBestSurface.PT.GetUpperBound(0) Then
                    velocityX += MyForcePSOParams.SocialCoeff * r2 * (GlobalBestSurface.PT(k).X - particle.Surface.PT(k).X)
                End If

                ' Same cognitive pull for the vertical component, with the same r1.
                If particle.PersonalBest IsNot Nothing AndAlso k <= particle.PersonalBest.PT.GetUpperBound(0) Then
                    velocityY += MyForcePSOParams.CognitiveCoeff * r1 * (particle.PersonalBest.PT(k).Y - particle.Surface.PT(k).Y)
                End If

                ' Same social pull for the vertical component, with the same r2.
                If GlobalBestSurface IsNot Nothing AndAlso k <= GlobalBestSurface.PT.GetUpperBound(0) Then
                    velocityY += MyForcePSOParams.SocialCoeff * r2 * (GlobalBestSurface.PT(k).Y - particle.Surface.PT(k).Y)
                End If

                ' Only point k's stored velocity carries over. Other points keep their velocities
                ' until they are chosen.
                velocityX = inertia * particle.Velocity.PT(k).X + velocityX
                velocityY = inertia * particle.Velocity.PT(k).Y + velocityY

                ' Each component is clamped separately. With VelocityClamp 0.5, an X velocity of
                ' 1.2 becomes 0.5 and -0.7 becomes -0.5.
                Dim clamp As Double = MyForcePSOParams.VelocityClamp
                velocityX = Math.Max(-clamp, Math.Min(clamp, velocityX))
                velocityY = Math.Max(-clamp, Math.Min(clamp, velocityY))

                ' Store original position for fallback
                Dim originalSurface As New SurfaceLine()
                ' A full snapshot taken before the move, so any rejected or failed move restores
                ' every point, not just point k.
                particle.Surface.Copy(particle.Surface, originalSurface)
                ' The old position of point k is given to the mover and later used to measure how
                ' far the point actually moved.
                Dim oldPoint As New Dpoint()
                oldPoint.X = particle.Surface.PT(k).X
                oldPoint.Y = particle.Surface.PT(k).Y
                ' Calculate constraints for MovePoints - SURFACE-BASED VERSION
                Dim YLCons As Boolean = (sideConstraint > 0)  ' Left boundary (DR_Side > 0)
                ' YLCons and YRCons are always opposite, so exactly one end is passed as
                ' constrained, with PTbase.Y as its level.
                Dim YRCons As Boolean = (sideConstraint <= 0)   ' Right boundary (DR_Side <= 0)
                ' PeriodicBout is passed to the mover and tested afterwards. A True value rolls
                ' the surface back.
                Dim PeriodicBout As Boolean = False

                ' Random direction per particle
                Dim RmatrixOpt As Integer = ForcePSO_Random.Next(1, 9)
                ' Errors from either mover, or from the angle test, restore the snapshot instead
                ' of leaving a half-moved surface.
                Try
                    ' SURFACE MOVEMENT VERSION
                    If MyRS_Side <> 0 Then
                        ' A nonzero MyRS_Side uses the surface-following mover. Otherwise
                        ' AUTO_MovePoints is used, which also receives P3. After either mover, the
                        ' fixed end's X is reset to the window boundary.
                        AUTO_MovePointsFollowSurface(particle.Surface, DS, MyN, k,
                                           velocityX, velocityY, SL, Nx1, Ny1,
                                           RmatrixOpt, PeriodicBout, Xground, Zground,
                                           oldPoint, YLCons, PTbase.Y, YRCons, PTbase.Y)
                        ' The end being pinned is chosen by MyRS_Side here, not by sideConstraint.
                        If MyRS_Side <= 0 Then
                            Dim lastIndex As Integer = particle.Surface.PT.GetUpperBound(0)
                            particle.Surface.PT(lastIndex).X = SL.AUTO_XRmax

                        Else ' Left weird side fix 10/14/2019
                            ' A right side re-pins the first point's X to AUTO_XLmax.
                            particle.Surface.PT(0).X = SL.AUTO_XLmax
                        End If
                    Else
                        AUTO_MovePoints(particle.Surface, DS, MyN, k,
                                           velocityX, velocityY, SL, Nx1, Ny1,
                                           RmatrixOpt, PeriodicBout, Xground, Zground,
                                           oldPoint, YLCons, PTbase.Y, YRCons, PTbase.Y, P3)
                        ' In this branch the pinned end follows DR_Side.
                        If DR_Side <= 0 Then
                            Dim lastIndex As Integer = particle.Surface.PT.GetUpperBound(0)
                            particle.Surface.PT(lastIndex).X = SL.AUTO_XRmax

                        Else ' Left weird side fix 10/14/2019
                            ' Same first-point pin as in the surface-following branch.
                            particle.Surface.PT(0).X = SL.AUTO_XLmax
                        End If
                    End If

                    ' A move is kept only if the mover left PeriodicBout False and the surface
                    ' passes the angle-limit test.
                    If Not PeriodicBout Then
                        ' Check if surface still meets constraints
                        If SlopeSurfaceMeetsAngleLimitCriteria(particle.Surface, Xground, Zground, SL) Then
                            ' The stored velocity is the actual displacement of point k after
                            ' constraints, not the computed value. A move from (10, -5) to (10.3,
                            ' -5.2) stores (0.3, -0.2).
                            particle.Velocity.PT(k).X = particle.Surface.PT(k).X - oldPoint.X
                            particle.Velocity.PT(k).Y = particle.Surface.PT(k).Y - oldPoint.Y
                            ' Only accepted moves count toward the two-move cap.
                            attempts += 1
                        Else
                            ' Failing the angle limit restores the whole snapshot and leaves the
                            ' velocity unchanged.
                            originalSurface.Copy(originalSurface, particle.Surface)
                        End If
                    Else
                        ' A True PeriodicBout restores the surface the same way.
                        originalSurface.Copy(originalSurface, particle.Surface)
                    End If
                Catch ex As Exception
                    ' Movement failed - put it back like the slices do
                    originalSurface.Copy(originalSurface, particle.Surface)
                End Try
            Next
        End Sub

        ' Velocity-based point selection helper
        Private Function SelectPointByVelocityMagnitude(ByRef particle As ForcePSO_Particle, minPoint As Integer, maxPoint As Integer) As Integer
            ' Returns the index in [minPoint, maxPoint] whose velocity magnitude, plus noise in
            ' [0, 0.1), is largest. With magnitudes 0.02, 0.3 and 0.05, the 0.3 point wins
            ' whatever the noise, because noise only reorders points within 0.1 of each other.
            Try
                ' Defaults to minPoint, which is returned if the range is empty.
                Dim bestPoint As Integer = minPoint
                Dim maxMagnitude As Double = 0.0

                For k As Integer = minPoint To maxPoint
                    ' Indices past the velocity array are skipped, so a shorter velocity cannot
                    ' raise an out-of-range error here.
                    If k <= particle.Velocity.PT.GetUpperBound(0) Then
                        Dim magnitude As Double = Math.Sqrt(Math.Pow(particle.Velocity.PT(k).X, 2) + Math.Pow(particle.Velocity.PT(k).Y, 2))
                        ' Add small random factor to prevent always picking same points
                        magnitude += ForcePSO_Random.NextDouble() * 0.1
                        If magnitude > maxMagnitude Then
                            maxMagnitude = magnitude
                            bestPoint = k
                        End If
                    End If
                Next

                ' minPoint and maxPoint are passed by value, so the caller's range is not changed.
                Return bestPoint
            Catch ex As Exception
                ' Fallback to random if anything goes wrong
                If maxPoint > minPoint Then
                    ' A Nothing velocity or any other error falls back to a uniform pick over the
                    ' same range.
                    Return minPoint + ForcePSO_Random.Next(0, maxPoint - minPoint + 1)
                Else
                    ' A one-index range returns that index.
                    Return minPoint
                End If
            End Try
        End Function

#End Region  'FOLDER Normal_Particle_Update

#Region "Scale particle update"
        ' Scale particle movement: treat surface as moving ruler, scale all points by same factor
        Private Sub UpdateScaleParticlePositionConstrained(ByRef particle As ForcePSO_Particle, ByRef inertia As Double,
                                             ByRef Xground() As Double, ByRef Zground() As Double,
                                             ByRef SL As SlopeSearch, ByRef DS As DesignSection,
                                             ByRef MyN As Integer, ByRef P3 As Project3D_Deep, ByVal MySide As Integer)

            ' Scale particles move only by rescaling BaseReferenceSurface. Without it, which is
            ' the case when no seed was supplied, the particle stays where it is.
            If particle.BaseReferenceSurface Is Nothing Then Return

            ' Generate velocity for scale factor
            Dim r1 As Double = ForcePSO_Random.NextDouble()
            ' Two random weights, one for the personal pull and one for the global pull.
            Dim r2 As Double = ForcePSO_Random.NextDouble()

            ' Get current best scale factors
            Dim personalOptimalScale As Double = 1.0
            ' If a best is missing, its target scale is 1.0, which pulls toward the unscaled
            ' reference.
            Dim globalOptimalScale As Double = 1.0

            ' Use surface scale calculation instead of slice area
            If Not particle.PersonalBest Is Nothing Then
                ' The personal target is the scale that CalculateOptimalScale derives from
                ' PersonalBest and the reference surface.
                personalOptimalScale = CalculateOptimalScale(particle.PersonalBest, particle.BaseReferenceSurface)
            End If

            If Not GlobalBestSurface Is Nothing Then
                ' The global target uses the shared GlobalBestSurface against this particle's own
                ' reference.
                globalOptimalScale = CalculateOptimalScale(GlobalBestSurface, particle.BaseReferenceSurface)
            End If

            ' Calculate velocity to move scale factor toward improvement
            Dim personalVelocity As Double = MyForcePSOParams.CognitiveCoeff * r1 * (personalOptimalScale - particle.CurrentScaleFactor)
            ' Both pulls are damped by 0.01 before they change the step. With factor 1.0, target
            ' 1.1, CognitiveCoeff 2 and r1 0.5, personalVelocity is 0.1 and adds 0.001. An old
            ' step of 0.01 at inertia 0.5 then becomes 0.006, moving the factor to 1.006 within
            ' its [0.8, 1.2] limits.
            Dim globalVelocity As Double = MyForcePSOParams.SocialCoeff * r2 * (globalOptimalScale - particle.CurrentScaleFactor)

            ' Update scale direction with velocity and inertia
            particle.ScaleDirection = inertia * particle.ScaleDirection + personalVelocity * 0.01 + globalVelocity * 0.01

            ' Clamp scale direction to reasonable bounds
            Dim maxScaleStep As Double = 0.02
            ' Limits the step to ±0.02 per iteration. The factor itself is then clamped to [0.8,
            ' 1.2] before ApplyScaleTransformationConstrained rebuilds Surface from the reference,
            ' the factor and MySide.
            particle.ScaleDirection = Math.Max(-maxScaleStep, Math.Min(maxScaleStep, particle.ScaleDirection))

            ' Apply scale direction to current scale factor
            particle.CurrentScaleFactor += particle.ScaleDirection

            ' Clamp scale factor to reasonable bounds
            particle.CurrentScaleFactor = Math.Max(0.8, Math.Min(1.2, particle.CurrentScaleFactor))

            ' Apply the scale transformation using consistent constraints - SURFACE VERSION
            ' Scale particles use the same constrained generator as normal particles
            ApplyScaleTransformationConstrained(particle.BaseReferenceSurface, particle.Surface,
                                      particle.CurrentScaleFactor, MySide, Xground, Zground, SL)

        End Sub

#End Region
    End Class

End Module
End Namespace
