Option Strict Off

Imports System.Math
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.ModBorings
Imports DEEPEX2014.MOD_SlopeStabl
Imports DEEPEX2014.ModThrustsCDM
Imports DEEPEX2014.CriticalFailureSearch

Namespace DEEPEX2014

Partial Module MOD_SlopeActivePassive

    Partial Public Class CriticalFailureSearch
        Inherits SlidingSurface

        ' ===============================
        ' ENHANCED ACTIVE FORCE PSO DATA STRUCTURES
        ' ===============================

        ''' <summary>
        ''' Active force optimization parameters
        ''' </summary>
        Public Structure ForcePSO_Parameters
            Public SwarmSize As Integer
            Public MaxIterations As Integer
            Public InertiaWeight As Double              ' w
            Public CognitiveCoeff As Double             ' c1  
            Public SocialCoeff As Double                ' c2
            Public VelocityClamp As Double              ' Maximum velocity magnitude
            Public ConvergenceThreshold As Double       ' Force convergence criteria
            Public AdaptiveParameters As Boolean        ' Enable adaptive inertia/coefficients
            Public ElitismCount As Integer              ' Number of best particles to preserve
            Public ScaleParticleRatio As Double         ' Ratio of scale-optimized particles (0.3-0.4)
            Public ForceToleranceRatio As Double        ' Multiplier for force tolerance exploration (1.2-2.0)
        End Structure

        ''' <summary>
        ''' Enhanced particle structure for force-focused optimization
        ''' </summary>
        Public Structure ForcePSO_Particle
            ''' <summary>
            ''' SurfaceLine is a reference type. Copying a particle structure shares its surfaces
            ''' instead of duplicating them, so use Copy when an independent surface is needed.
            ''' </summary>
            Public Surface As SurfaceLine               ' Current surface configuration
            Public Velocity As SurfaceLine              ' Velocity vector (surface changes)
            Public PersonalBest As SurfaceLine          ' Particle's best surface seen so far
            Public PersonalBestForce As Double          ' Best force achieved by this particle
            Public CurrentForce As Double               ' Current force value
            Public IsValid As Boolean                   ' Surface meets angle limit criteria
            Public ParticleID As Integer                ' For tracking and diversity
            Public StagnationCounter As Integer         ' For anti-stagnation mechanisms

            ' Scale-specific properties for enhanced optimization
            Public IsScaleParticle As Boolean ' Flag for scale-optimized particles
            Public CurrentScaleFactor As Double ' Current scale factor (1.0-1.25)
            Public ScaleDirection As Double ' Scale direction (-1.0 or +1.0)
            Public BaseReferenceSurface As SurfaceLine ' Reference surface for scaling
            Public EndpointConstraints As Boolean ' Flag for endpoint constraints
        End Structure

        ''' <summary>
        ''' Active force PSO convergence statistics
        ''' </summary>
        Public Structure ForcePSO_Statistics
            Public CurrentIteration As Integer
            Public GlobalBestForce As Double
            Public AverageForce As Double
            Public SwarmDiversity As Double             ' Surface configuration variance
            Public ConvergedParticles As Integer        ' Particles within threshold of global best
            Public ValidParticles As Integer            ' Particles with valid surfaces
            Public ElapsedTime As TimeSpan
            Public ForceImprovement As Double           ' Change in global best since last iteration
        End Structure

        ' ===============================
        ' SECTION 1: ENHANCED PSO GLOBAL VARIABLES
        ' ===============================

        ' Enhanced PSO optimization variables

        ' ===============================
        ' APPLY SCALE TRANSFORMATION FUNCTION
        ' ===============================


        Private Sub ApplyScaleTransformationConstrained(ByRef baseSurface As SurfaceLine, ByRef targetSurface As SurfaceLine,
                                             ByRef scaleFactor As Double, ByRef sideConstraint As Integer,
                                             ByRef Xground() As Double, ByRef Zground() As Double,
                                             ByRef SL As SlopeSearch)

            Try
                If baseSurface Is Nothing Then Return

                ' Copy base surface
                Dim Num_Slices As Integer = baseSurface.PT.GetUpperBound(0)
                ' The target gets new Dpoint objects, so scaling never moves the base surface's
                ' points. targetSurface must already exist: if it is Nothing, this line throws,
                ' and the fallback below skips the copy.
                ReDim targetSurface.PT(Num_Slices)

                For iPT As Integer = 0 To Num_Slices
                    targetSurface.PT(iPT) = New Dpoint
                    targetSurface.PT(iPT).X = baseSurface.PT(iPT).X
                    targetSurface.PT(iPT).Y = baseSurface.PT(iPT).Y
                Next

                ' Determine fixed endpoint based on side constraint
                Dim iFixed As Integer = If(sideConstraint > 0, 0, Num_Slices)
                ' The endpoint at index 0 stays fixed when sideConstraint is positive; otherwise
                ' the last point stays fixed. Its coordinates are read here, before any point is
                ' scaled, so every other point scales about the original position of that
                ' endpoint.
                Dim XF As Double = targetSurface.PT(iFixed).X
                Dim YF As Double = targetSurface.PT(iFixed).Y

                ' Apply scale transformation
                For iPT As Integer = 0 To Num_Slices
                    If iPT <> iFixed Then
                        Dim deltaX As Double = targetSurface.PT(iPT).X - XF
                        Dim deltaY As Double = targetSurface.PT(iPT).Y - YF

                        ' Each point is scaled about the fixed endpoint. For example, with the
                        ' fixed point at (10, 0), the point (14, -3) and a factor of 1.25, the new
                        ' point is (15, -3.75). A factor of 1.0 leaves the surface unchanged.
                        targetSurface.PT(iPT).X = XF + deltaX * scaleFactor
                        targetSurface.PT(iPT).Y = YF + deltaY * scaleFactor
                    End If
                Next

                ' Apply search limits to selected endpoint
                If sideConstraint > 0 Then
                    ' Only X is replaced, and only on the fixed endpoint, after scaling. Y keeps
                    ' its original value. The same side rule is used in
                    ' ApplyPassiveEndpointConstraints.
                    targetSurface.PT(0).X = SL.AUTO_XLmax
                Else
                    targetSurface.PT(Num_Slices).X = SL.AUTO_XRmax
                End If

                ' Validate result
                ValidateAndRepairSurface(targetSurface, Xground, Zground, 0)

            Catch ex As Exception
                ' Fallback to original surface
                If baseSurface IsNot Nothing AndAlso targetSurface IsNot Nothing Then
                    ' Copy takes the source first and the destination second. On any exception,
                    ' the target is overwritten with the unscaled base surface, so a partly scaled
                    ' result is never kept.
                    baseSurface.Copy(baseSurface, targetSurface)
                End If
            End Try
        End Sub


        ' ===============================
        ' MODIFIED: ApplyPassiveEndpointConstraints WITH SEARCH LIMITS
        ' ===============================

        Private Sub ApplyPassiveEndpointConstraints(ByRef surface As SurfaceLine, ByRef SL As SlopeSearch)
            ' ENHANCED FOR ACTIVE/PASSIVE: Apply search boundaries to fixed endpoint
            If surface Is Nothing Then Return

            Dim Num_Slices As Integer = surface.PT.GetUpperBound(0)

            ' Apply search limits to the fixed endpoint instead of retaining existing coordinate
            If MyRS_Side <= 0 Then
                ' This side rule matches ApplyScaleTransformationConstrained: a side of 0 or less
                ' pins the last point to AUTO_XRmax, and a positive side pins the first point to
                ' AUTO_XLmax.
                surface.PT(Num_Slices).X = SL.AUTO_XRmax
            Else
                surface.PT(0).X = SL.AUTO_XLmax
            End If
        End Sub


        Private Function CheckActiveForceConvergence() As Boolean
            ' FORCE-FOCUSED CONVERGENCE CRITERIA: Primary focus on force convergence

            Static PreviousGlobalBest As Double = -1000000.0
            ' A Static local in an instance method keeps its value across calls on the same
            ' object. On the first call, the improvement is the global best plus 1e6, so the
            ' search cannot converge on its first check. A later search on the same object starts
            ' from the previous run's last value.
            Dim forceImprovement As Double = Me.GlobalBestForce - PreviousGlobalBest

            ' Update tracking variables
            PreviousGlobalBest = Me.GlobalBestForce
            MyForcePSOStats.ForceImprovement = forceImprovement

            ' PRIMARY: Force convergence (main criterion) + secondary criteria (supporting)
            Dim forceConverged As Boolean = Abs(forceImprovement) < MyForcePSOParams.ConvergenceThreshold
            ' Force convergence alone never stops the search. The swarm must also have collapsed
            ' (diversity below 0.01) or be mostly converged.
            Dim diversityLow As Boolean = MyForcePSOStats.SwarmDiversity < 0.01
            ' With a swarm of 30, at least 25 particles must be within the threshold, because the
            ' comparison is strict against 24.
            Dim sufficientConvergence As Boolean = MyForcePSOStats.ConvergedParticles > MyForcePSOParams.SwarmSize * 0.8

            ' Converge when force optimum achieved AND (diversity low OR most particles converged)
            Return forceConverged And (diversityLow Or sufficientConvergence)
        End Function

        Private Function CheckPassiveForceConvergence() As Boolean
            ' FORCE-FOCUSED CONVERGENCE CRITERIA: Primary focus on force convergence

            Static PreviousGlobalBest As Double = 1000000.0 ' Initialize to high value for minimization
            ' This is a minimisation, so improvement is previous minus current and is positive
            ' when the passive force drops. The start value of 1e6 matches the passive sentinel in
            ' ReinitializeParticle.
            Dim forceImprovement As Double = PreviousGlobalBest - GlobalBestForce

            ' Update tracking variables
            PreviousGlobalBest = GlobalBestForce
            MyForcePSOStats.ForceImprovement = forceImprovement

            ' PRIMARY: Force convergence (main criterion) + secondary criteria (supporting)
            Dim forceConverged As Boolean = Abs(forceImprovement) < MyForcePSOParams.ConvergenceThreshold
            Dim diversityLow As Boolean = MyForcePSOStats.SwarmDiversity < 0.01
            Dim sufficientConvergence As Boolean = MyForcePSOStats.ConvergedParticles > MyForcePSOParams.SwarmSize * 0.8

            ' Converge when force optimum achieved AND (diversity low OR most particles converged)
            Return forceConverged And (diversityLow Or sufficientConvergence)
        End Function

        ' ===============================
        ' CLEAN ACTIVE FORCE PSO PARAMETER ADAPTATION
        ' ===============================

        Private Sub UpdateActiveForceAdaptiveParameters(ByRef iteration As Integer)

            ' Any improvement below one tenth of the threshold, including a negative one, widens
            ' the search instead of tightening it. Inertia grows by 10% per call up to 0.9 (0.7
            ' becomes 0.77, then 0.847, then 0.9), and the velocity clamp grows by 5% per call up
            ' to 1.0.
            If MyForcePSOStats.ForceImprovement < MyForcePSOParams.ConvergenceThreshold / 10 Then
                ' Increase diversity for active force
                MyForcePSOParams.InertiaWeight = Min(0.9, MyForcePSOParams.InertiaWeight * 1.1)
                MyForcePSOParams.VelocityClamp = Min(1.0, MyForcePSOParams.VelocityClamp * 1.05)
            Else
                ' More aggressive exploitation for active force
                MyForcePSOParams.CognitiveCoeff = Min(2.5, MyForcePSOParams.CognitiveCoeff * 1.02)
                MyForcePSOParams.SocialCoeff = Min(2.5, MyForcePSOParams.SocialCoeff * 1.02)
            End If
        End Sub

        Private Sub UpdatePassiveForceAdaptiveParameters(ByRef iteration As Integer)

            ' This follows the same rule as the active version. The passive ForceImprovement is
            ' already signed so that a positive value means the force went down.
            If MyForcePSOStats.ForceImprovement < MyForcePSOParams.ConvergenceThreshold / 10 Then
                ' Increase diversity for passive force
                MyForcePSOParams.InertiaWeight = Min(0.9, MyForcePSOParams.InertiaWeight * 1.1)
                MyForcePSOParams.VelocityClamp = Min(1.0, MyForcePSOParams.VelocityClamp * 1.05)
            Else
                ' More aggressive exploitation for passive force
                MyForcePSOParams.CognitiveCoeff = Min(2.5, MyForcePSOParams.CognitiveCoeff * 1.02)
                MyForcePSOParams.SocialCoeff = Min(2.5, MyForcePSOParams.SocialCoeff * 1.02)
            End If
        End Sub


        Private Sub MaintainActiveForceSwarmDiversity(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef tempUserCode As General_SoilCode,
                         ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef P3 As Project3D_Deep)

            ' Identify stagnant particles (not improving for multiple iterations)
            Dim stagnantParticleIndices As New List(Of Integer)
            For i As Integer = 0 To MyForcePSOParams.SwarmSize - 1
                ' A particle counts as stagnant only after 16 or more iterations without
                ' improvement.
                If MyForceSwarm(i).StagnationCounter > 15 Then
                    stagnantParticleIndices.Add(i)
                End If
            Next

            ' Reinitialize stagnant particles
            For Each stagnantIndex As Integer In stagnantParticleIndices
                If stagnantParticleIndices.IndexOf(stagnantIndex) < stagnantParticleIndices.Count / 2 Then
                    ' The particle is a Structure, so passing the array element ByRef resets it in
                    ' place. Passing a copy would leave the swarm unchanged.
                    ReinitializeParticle(MyForceSwarm(stagnantIndex), False, DS, MyN, tempUserCode, MyB, MySoils, P3)
                End If
            Next
        End Sub

        Private Sub MaintainPassiveForceSwarmDiversity(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef tempUserCode As General_SoilCode,
                     ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef P3 As Project3D_Deep)

            ' Identify stagnant particles (not improving for multiple iterations)
            Dim stagnantParticleIndices As New List(Of Integer)
            For i As Integer = 0 To MyForcePSOParams.SwarmSize - 1
                If MyForceSwarm(i).StagnationCounter > 15 Then
                    stagnantParticleIndices.Add(i)
                End If
            Next

            ' Reinitialize stagnant particles
            For Each stagnantIndex As Integer In stagnantParticleIndices
                If stagnantParticleIndices.IndexOf(stagnantIndex) < stagnantParticleIndices.Count / 2 Then
                    ReinitializeParticle(MyForceSwarm(stagnantIndex), True, DS, MyN, tempUserCode, MyB, MySoils, P3)
                End If
            Next
        End Sub

        ' ===============================
        ' UNIFIED PARTICLE REINITIALIZATION
        ' ===============================

        Private Sub ReinitializeParticle(ByRef particle As ForcePSO_Particle, ByRef isPassive As Boolean,
                                ByRef DS As DesignSection, ByRef MyN As Integer, ByRef tempUserCode As General_SoilCode,
                                ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef P3 As Project3D_Deep)
            ' UNIFIED: Reinitialize particle with active or passive surface generation

            ' Reset particle statistics
            particle.StagnationCounter = 0
            particle.IsValid = False

            ' Set appropriate force default and surface generation based on mode
            If isPassive Then
                ' The sentinels are ±1e6, positive for passive (minimisation) and negative for
                ' active (maximisation), so the first real evaluation always replaces them. The
                ' Finalize methods test against the same values.
                particle.CurrentForce = 1000000.0
                particle.PersonalBestForce = 1000000.0
                particle.Surface = GenerateRandomPassiveSurface(SL, Nothing, Nothing, particle.IsScaleParticle,
                                                          GlobalBestSurface, MyRS_Side, DS, MyN, tempUserCode, MyB, MySoils, P3)
            Else
                particle.CurrentForce = -1000000.0
                particle.PersonalBestForce = -1000000.0
                ' This uses the SL field, not a parameter, so SL must be assigned before any
                ' reinitialisation. The new surface is generated using GlobalBestSurface.
                particle.Surface = GenerateRandomActiveSurface(SL, Nothing, Nothing, particle.IsScaleParticle,
                                                       GlobalBestSurface, DS, MyN, tempUserCode, MyB, MySoils, P3)
            End If

            ' Initialize velocity and personal best
            particle.Velocity = InitializeSurfaceVelocity(particle.Surface, SL)
            ' The personal best is reset to the new surface, so the particle's earlier best is
            ' dropped.
            particle.Surface.Copy(particle.Surface, particle.PersonalBest)
        End Sub

        ' ===============================
        ' SECTION 5: DISPLAY FUNCTIONS FOR ENHANCED CONVERGENCE
        ' ===============================

        Private Sub DisplayBestActiveForceSolution(ByRef MyFRM As FormMainNew)
            ' Display current best force surface during optimization

            ' Only display if we have a valid surface and mainform reference
            If MyFRM Is Nothing OrElse Me.GlobalBestSurface Is Nothing Then Exit Sub

            ' The whole search object is passed, not just GlobalBestSurface. The form reads
            ' whatever state this object holds at the time of the call.
            MyFRM.SetTemporarySurfaceForAutoIteration(Me)

        End Sub

        Private Sub DisplayBestPassiveForceSolution(ByRef MyFRM As FormMainNew)
            ' DISPLAY SOLUTION: Show current best passive surface during optimization

            ' Only display if we have a valid surface and mainform reference
            If MyFRM Is Nothing OrElse Me.GlobalBestSurface Is Nothing Then Exit Sub

            MyFRM.SetTemporarySurfaceForAutoIteration(Me)

        End Sub

        ' ===============================
        ' ENHANCED ACTIVE FORCE PSO FINALIZATION
        ' ===============================

        Private Sub FinalizeActiveForcePSOResults(ByRef SF As SlidingSurface, ByRef MyN As Integer,
                                 ByRef DS As DesignSection, ByRef SL As SlopeSearch)
            ' Copy best active force results to main surface object

            If Me.GlobalBestForce > -1000000.0 Then
                ' This runs only if some evaluation beat the -1e6 sentinel. Otherwise SF, FX and
                ' ThrustIsCalculated are left unchanged.
                Me.FX = Me.GlobalBestForce
                Me.ThrustIsCalculated = True

                ' Copy complete surface with force data
                Me.Copy(Me, SF)
            End If
        End Sub

        Private Sub FinalizePassiveForcePSOResults(ByRef SF As SlidingSurface, ByRef MyN As Integer,
                                 ByRef DS As DesignSection, ByRef SL As SlopeSearch)
            ' Copy best passive force results to main surface object

            If Me.GlobalBestForce < 1000000.0 Then
                ' This is the passive counterpart. A result stays at +1e6 when no evaluated
                ' surface produced a lower force.
                Me.FX = Me.GlobalBestForce
                Me.ThrustIsCalculated = True

                ' Copy complete surface with force data
                Me.Copy(Me, SF)
                ' The passive result also carries the slice data and DR_Side into SF.
                Me.CopySlices(Me, SF)

                ' Preserve side designation for passive
                SF.DR_Side = Me.DR_Side
            End If
        End Sub


        ' ===============================
        ' LOCAL ACTIVE SEARCH FUNCTION
        ' ===============================

        Private Function LocalActiveForceRefinementSearch(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode,
                                              ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef SL As SlopeSearch,
                                              ByRef Windex As Integer, ByRef UserSoilCase1 As Integer,
                                              ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseSlopeCodeB As Boolean,
                                              ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByRef OptUseEQK As Boolean,
                                              ByRef MyScratch As ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As Project3D_Deep) As Double
            ' Local active refinement search

            ' POWELL REFINEMENT: Local search around global best to find higher force local maxima
            Dim BestX As Double = GlobalBestForce
            Dim IterationCount As Integer = 0

            ' SCALE-IDEAL TOLERANCE EXPLORATION: Use ponly tolerances for max force potential  
            Dim toleranceDeltas() As Double = {0.002, 0.005, 0.008, 0.012} ' Same as ponly stage
            ' There are 4 tolerance levels with 5 trials each, so 20 perturbations in all. Each
            ' trial starts from the current global best, so an accepted move becomes the base for
            ' later trials.
            For Each tolDelta As Double In toleranceDeltas
                For iteration As Integer = 1 To 5 ' 5 cycles per tolerance level
                    ' Create local variation around current global best
                    Dim variationSurface As New SurfaceLine()
                    Me.GlobalBestSurface.Copy(Me.GlobalBestSurface, variationSurface)

                    ' Apply appropriate side constraint for active sides
                    ApplyMicroPerturbation(variationSurface, SL, Xground, Zground, tolDelta, DR_Side) ' Use actual DR_Side for proper active constraints

                    ' Only allow solutions that are valid surfaces
                    If SlopeSurfaceMeetsAngleLimitCriteria(variationSurface, Xground, Zground, SL) Then
                        ' Surfaces that fail the angle limits are dropped without being evaluated.
                        ' The active side rule is taken from DR_Side, not MyRS_Side.
                        Dim variationForce As Double = EvaluateActiveForce(MyN, DS, tempUserCode, MyB, MySoils, SL, variationSurface, Windex, UserSoilCase1, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax, OptUseEQK, (DR_Side <= 0), 0.0, True, 1.0 - RC_Side, P3)

                        ' Update global best during active variation refinement
                        If variationForce > BestX Then
                            ' Only a strict increase is accepted, so an equal force keeps the
                            ' earlier surface. GlobalBestForce and GlobalBestSurface are updated
                            ' together, so they always describe the same surface.
                            BestX = variationForce
                            IterationCount += 1
                            GlobalBestForce = BestX
                            variationSurface.Copy(variationSurface, GlobalBestSurface)
                        End If
                    End If
                Next ' End iteration loop
            Next ' End tolerance loop

            Return BestX
        End Function

        ' ===============================
        ' LOCAL PASSIVE SEARCH FUNCTION
        ' ===============================

        Private Function LocalPassiveForceRefinementSearch(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode,
                                                  ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef SL As SlopeSearch,
                                                  ByRef Windex As Integer, ByRef UserSoilCase1 As Integer,
                                                  ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseSlopeCodeB As Boolean,
                                                  ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByRef OptUseEQK As Boolean,
                                                  ByRef MyScratch As ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As Project3D_Deep) As Double
            ' POWELL REFINEMENT: Local search around global best to find lower force local minima

            Dim BestX As Double = GlobalBestForce
            Dim IterationCount As Integer = 0

            ' Set passive force constraint based on the side
            Dim RS_Passive As Boolean = False
            ' In the passive refinement, both the perturbation side and the force side come from
            ' MyRS_Side.
            If MyRS_Side > 0 Then RS_Passive = True

            ' SCALE-IDEAL TOLERANCE EXPLORATION: Use ponly tolerances for max force potential  
            Dim toleranceDeltas() As Double = {0.002, 0.005, 0.008, 0.012} ' Same as ponly stage
            For Each tolDelta As Double In toleranceDeltas
                For iteration As Integer = 1 To 5 ' 5 cycles per tolerance level
                    ' Create local variation around current global best
                    Dim variationSurface As New SurfaceLine()
                    Me.GlobalBestSurface.Copy(Me.GlobalBestSurface, variationSurface)

                    ApplyMicroPerturbation(variationSurface, SL, Xground, Zground, tolDelta, MyRS_Side)

                    ' Only allow solutions that are valid surfaces
                    If SlopeSurfaceMeetsAngleLimitCriteria(variationSurface, Xground, Zground, SL) Then
                        ' Only a strictly lower passive force replaces the global best.
                        Dim varationForce As Double = EvaluatePassiveForce(MyN, DS, tempUserCode, MyB, MySoils, SL, variationSurface, Windex, UserSoilCase1, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax, OptUseEQK, RS_Passive, 0.0, True, 1.0 - RC_Side, P3)

                        ' Update global best during passive variation refinement
                        If varationForce < BestX Then
                            BestX = varationForce
                            IterationCount += 1
                            GlobalBestForce = BestX
                            variationSurface.Copy(variationSurface, GlobalBestSurface)
                        End If
                    End If
                Next ' End iteration loop
            Next ' End tolerance loop

            Return BestX
        End Function

    End Class

    Partial Public Class ActivePassivePressureCalculator

        Public Const InitialIncrement_Equal As Integer = 0
        Public Const InitialIncrement_Exponential As Integer = 1

        Public Sub AnalyzeWallThrustsActive(ByRef MyN As Integer, ByRef MyW As WallResults,
                 ByRef DR_SIDE As Integer, ByRef ST As [Stage], ByRef DS As DesignSection, ByRef MyB As Boring,
                                            ByRef MySoils As List(Of Soil), ByRef TXT_Up As TextBox, ByRef MyFRM As FormMainNew,
                                            ByRef OptAllowTensionCrack As Boolean, ByRef OptRefreshForm As Boolean,
                                            ByRef OptUseEQK As Boolean,
                                            ByRef OptSetWallPressures As Boolean,
                                            ByRef MyScratch As ScratchWriter, ByRef OptRecordScratch As Boolean,
                                            ByRef P3 As Project3D_Deep, ByRef Windex As Integer)

            ' The flag is cleared first, so any early exit below leaves the result marked as not
            ' calculated.
            IsCalculated = False

            Dim iTop As Integer
            Dim iBOT As Integer
            Dim iLimit As Integer
            Dim EL_Limit As Double
            ' For the left side, the limiting elevation is the last point of SurfaceL. For the
            ' right side, it is the first point of SurfaceR.
            If DR_SIDE <= 0 Then
                EL_Limit = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).y ' ST.LeftLimitActive
            Else
                EL_Limit = ST.SurfaceR(0).y 'ST.RightLimitActive
            End If
            '--------------------------------------
            iTop = Find_iAtEL(MyW, ST.WallTopActive)
            iBOT = Find_iAtEL(MyW, ST.WallBottomActive)
            iLimit = Find_iAtEL(MyW, EL_Limit)
            ' This keeps the larger of the two indices.
            iTop = Max(iTop, iLimit)

            ' If neither elevation was found and the limit is at or above the wall top, the
            ' calculation starts from the first result point.
            If iTop < 0 Then
                If EL_Limit >= ST.WallTopActive Then
                    iTop = 0
                    iLimit = 0
                End If
            End If

            Dim WallHeight As Double = MyW.RES.EL(iTop) - MyW.RES.EL(iBOT)
            ' A zero or negative height stops the calculation before any boring or search work is
            ' done.
            If WallHeight <= 0 Then Exit Sub

            ' Take a cross section boring based on the site statistics of the active design section
            Dim MyBoring As New Boring(False, False)

            ' get EL gwt at MyW.RES.x
            Dim ELgwt As Double
            Dim WallXstation As Double = MyW.RES.x 'Me.Xbot
            ' For the right side, the station used for groundwater and the equivalent boring is
            ' the first SurfaceR point, not the wall x.
            If DR_SIDE > 0 Then WallXstation = ST.SurfaceR(0).X
            ELgwt = Water_EL(MyN, WallXstation, DS, 0, DS.Staging(0).S(MyN))

            ' split EL's to according to soil layers
            If DS.UseCustomLineMode Then
                DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, WallXstation, DS, MyBoring, MySoils, P3)
            Else
                MyB.CopyTo(MyBoring, False, False)
            End If

            Dim ELTop As Double
            ' The zone starts at the lower of the wall top and the limit elevation.
            ELTop = Min(ST.WallTopActive, EL_Limit)
            Dim ELB() As Double = Nothing
            Dim ELbot As Double = ST.WallBottomActive
            ' The order matters here. Layer boundaries are found first, then gaps larger than DZ
            ' are filled, then the groundwater level is added. ResetSearchSurfaces then creates
            ' one search per resulting elevation, so each inserted point adds a full
            ' critical-surface search.
            SplitLayerElevationsInActiveWall(ELTop, ELbot, ELB, MyBoring, True)
            '-------------------------------------
            CheckElevationSpacings(ELB, DZ, ELTop)
            '--------------------------------------
            InsertGWTpointEL(ELB, ELgwt, ELTop, ELbot)

            ' analyse the active failure surface
            '----------
            ResetSearchSurfaces(ELB, ELTop, DR_SIDE, WallXstation, DS.ProjectInfo)
            '---------
            ' Analyse 3D influence if necessary
            ' this needs to be done before performing the slope stability analysis
            If Is3D Then SVEmaxLIM3D = MaxLimitingSVE3D(MyW, ST, MyN)
            '--------------------
            AnalyzeCriticalSurfaces(MyN, DS, MyBoring, MySoils, TXT_Up, MyFRM, OptAllowTensionCrack, OptRefreshForm, OptUseEQK, MyScratch, OptRecordScratch, P3, Windex)

            If OptSetWallPressures Then
                SetUpLateralSoilPressuresActive(MyN, MyW, DR_SIDE, ST)
                AdjustPressuresOnWallActiveSearch(MyN, MyW, iTop, DR_SIDE, True, ST, DS)
                ' Smoothing is applied only after the basic active pressures have been set, and
                ' only when SmoothingMethod is above 0.
                If ST.ActiveCFS.SmoothingMethod > 0 Then AdjustPressuresOnWallEnhancedActive(MyN, MyW, iTop, DR_SIDE, ST, P3, DS, Windex)
            End If


            IsCalculated = True


        End Sub

        Private Sub SplitLayerElevationsInActiveWall(ByRef TopEL As Double, ByRef BotEL As Double,
                                                 ByRef EL() As Double, ByRef MyB As Boring, ByRef OptInsertMiddlePTS As Boolean)
            Dim i As Integer
            Dim ELxa As Double = TopEL
            EL = Nothing
            Dim icnt As Integer = -1
            For i = 1 To MyB.Nlayers()
                ' Only layer boundaries strictly between TopEL and BotEL are kept. TopEL itself is
                ' never added, and BotEL is always added last.
                If MyB.MyLayers(i).EL < TopEL And MyB.MyLayers(i).EL > BotEL Then

                    If OptInsertMiddlePTS = False Then
                        icnt = icnt + 1

                        ReDim Preserve EL(icnt)
                        EL(icnt) = MyB.MyLayers(i).EL
                    Else
                        ' With middle points, each boundary is preceded by the midpoint between it
                        ' and the previous kept elevation. For example, TopEL 10, layers at 6 and
                        ' 2, and BotEL 0 give {8, 6, 4, 2, 1, 0}. Without middle points, the
                        ' result is {6, 2, 0}.
                        icnt = icnt + 2
                        ReDim Preserve EL(icnt)
                        EL(icnt - 1) = MyB.MyLayers(i).EL + (ELxa - MyB.MyLayers(i).EL) / 2
                        EL(icnt) = MyB.MyLayers(i).EL
                        ELxa = MyB.MyLayers(i).EL
                    End If

                End If
            Next i
            If OptInsertMiddlePTS = False Then
                icnt = icnt + 1
                ReDim Preserve EL(icnt)
                EL(icnt) = BotEL
            Else
                icnt = icnt + 2
                ReDim Preserve EL(icnt)
                EL(icnt - 1) = BotEL + (ELxa - BotEL) / 2
                EL(icnt) = BotEL
            End If
        End Sub

        Private Sub CheckElevationSpacings(ByRef EL() As Double, ByRef DZmax As Double, ByVal Eltop As Double)

            Dim i As Integer
            Dim ikeep As Integer
            Dim ELref As Double
            Dim dZ As Double

            'Insert points so that none are more than DZmax apart.

            ikeep = EL.GetUpperBound(0)

            ' Exit Do at the end means this block runs exactly once.
            Do
                ikeep = EL.GetUpperBound(0)

                ' The first check measures from Eltop to EL(0). The loop bound is fixed before any
                ' insertions, so entries pushed past it are not checked in this pass.
                For i = 0 To Max(ikeep - 1, 0)
                    If i = 0 Then
                        ELref = Eltop
                        dZ = ELref - EL(i)
                        If dZ > DZmax Then Call InsertPointsEL(EL, ELref, DZmax, i)
                    Else
                        ELref = EL(i)
                        dZ = EL(i) - EL(i + 1)
                        If dZ > DZmax Then Call InsertPointsEL(EL, ELref, DZmax, i + 1)
                    End If
                Next i
                ikeep = EL.GetUpperBound(0)
                ' The backward pass runs over the array after the forward pass has grown it. It
                ' only runs when the upper bound is above 2.
                If ikeep > 2 Then
                    For i = ikeep To 2 Step -1
                        ELref = EL(i - 1)
                        dZ = ELref - EL(i)
                        If dZ > DZmax Then Call InsertPointsEL(EL, ELref, DZmax, i)
                    Next i
                End If
                Exit Do

            Loop

        End Sub

        Private Sub InsertPointsEL(ByRef EL() As Double, ByRef TopEL As Double, ByRef DZZ As Double, ByRef iIns As Integer)
            Dim i As Integer
            Dim numPTS As Integer
            Dim deltaZ As Double
            Dim ELins As Double

            ' Callers only call this when the gap exceeds DZZ, so the ratio is above 1 and numPTS
            ' is at least 1. That keeps the division below safe. CInt rounds to the nearest value,
            ' with halves going to even.
            numPTS = CInt((TopEL - EL(iIns)) / DZZ)
            deltaZ = ((TopEL - EL(iIns)) / numPTS)
            If deltaZ > DZZ Then
                numPTS = numPTS + 1
                deltaZ = ((TopEL - EL(iIns)) / numPTS)
            End If
            ' For example, a gap of 12 with DZZ 5 gives numPTS 2 and deltaZ 6. That spacing is
            ' above DZZ, so numPTS becomes 3 and deltaZ 4. Two points are inserted, starting
            ' with the lowest, all at index iIns.
            For i = numPTS - 1 To 1 Step -1
                ELins = TopEL - i * deltaZ
                Call Array_InsertPoint(EL, ELins, iIns)
            Next i

        End Sub


        Private Sub InsertGWTpointEL(ByRef EL() As Double, ByRef Elgwt As Double, ByRef ELtop As Double, ByRef ELbot As Double)


            'return if gwt is not contained in the calculate zone
            If Elgwt >= ELtop Then Exit Sub
            ' The groundwater point is added only when it lies strictly inside the zone.
            If Elgwt <= ELbot Then Exit Sub
            '-------


            Dim UB As Integer = EL.GetUpperBound(0)

            Dim mCol As Integer = UB
            For j As Integer = 0 To mCol
                ' Coincidence is checked at 3 decimals, so a level within about 0.0005 of an
                ' existing point adds nothing.
                If Round(Elgwt, 3) = Round(EL(j), 3) Then 'point is coincident with existing Pt.
                    Exit Sub ' no need to insert
                ElseIf Elgwt > EL(j) Then 'insert!
                    ' The point is inserted before the first lower elevation. The list built by
                    ' SplitLayerElevationsInActiveWall ends with ELbot, and Elgwt is above ELbot
                    ' here, so such a point exists.
                    Array_InsertPoint(EL, Elgwt, j)
                    Exit For
                End If
            Next j


        End Sub

        ''' <summary>
        ''' Initializes or resets the search surface parameters for all critical failure surfaces based on geometry and project settings.
        ''' </summary>
        ''' <param name="EL">Array of elevation values for each search point.</param>
        ''' <param name="ELtop">Top elevation of the failure zone.</param>
        ''' <param name="My_Side">Side indicator (left or right).</param>
        ''' <param name="MyX">X-coordinate of the base search point.</param>
        ''' <param name="MyI">ProjectInformation object.</param>
        Private Sub ResetSearchSurfaces(ByRef EL() As Double, ByRef ELtop As Double,
                                         ByRef My_Side As Integer, ByRef MyX As Double,
                                         ByRef MyI As ProjectInformation)

            Dim iPt As Integer
            Dim UB As Integer = EL.GetUpperBound(0)
            ' MyCFS is resized to match EL, so MyCFS(i) always belongs to EL(i). Any earlier
            ' searches are discarded.
            ReDim MyCFS(UB)
            For iPt = 0 To UB

                MyCFS(iPt) = New CriticalFailureSearch()
                SetCriticalSearchSettings(MyCFS(iPt), EL(iPt), ELtop, My_Side, MyX, MyI)

            Next iPt

        End Sub


        ''' <summary>
        ''' Sets the search parameters and geometry for a single failure surface based on position and project settings.
        ''' </summary>
        ''' <param name="CF">Failure surface object to configure.</param>
        ''' <param name="EL">Elevation of the base point.</param>
        ''' <param name="ELtop">Top elevation of the failure zone.</param>
        ''' <param name="MySide">Side indicator (left or right).</param>
        ''' <param name="MyX">X-coordinate of the base point.</param>
        ''' <param name="MyI">ProjectInformation object.</param>
        Public Sub SetCriticalSearchSettings(ByRef CF As CriticalFailureSearch,
                                              ByRef EL As Double, ByRef ELtop As Double,
                                              ByRef MySide As Integer, ByRef MyX As Double,
                                              ByRef MyI As ProjectInformation)

            Dim delH As Double = ELtop - EL
            ' The X search window is the base height times the ratio range, and it lies on the
            ' side given by MySide. For example, delH 10, mMin 0.25 and mMax 4 on the left give
            ' MyX-40 to MyX-2.5. A delH of 0 collapses the window and the step sizes to zero.
            If MySide <= 0 Then
                CF.XlimitMIN = MyX - delH * mMax
                CF.XlimitMAX = MyX - delH * mMin
            Else
                CF.XlimitMIN = MyX + delH * mMin
                CF.XlimitMAX = MyX + delH * mMax
            End If
            ' For example, delH 10 and nP 4 give a start step of 10 / 25 = 0.4. The tolerance is
            ' then the smaller of DXtol and 0.02.
            CF.MyDXstart = delH / ((nP + 1) * 5)
            CF.MyDXtol = Min(DXtol, CF.MyDXstart / 20)
            CF.PTbase.X = MyX
            CF.PTbase.Y = EL
            CF.DXslice = 5
            If MyI.UnitSystem > 1 Then CF.DXslice = 1.5
            ' Slices are 5 units wide, or 1.5 when UnitSystem is above 1. They are capped at one
            ' fifth of the smallest search distance, so delH 10 with mMin 0.25 gives 0.5.
            CF.DXslice = Min(CF.DXslice, delH * mMin / 5)
            CF.nPoints = nP
            CF.DR_Side = MySide

        End Sub

        Public nDIV As Integer = 2
        ''' <summary>
        ''' This is the largest allowed vertical gap between search elevations, in project length
        ''' units. The SI setup uses 2.
        ''' </summary>
        Public DZ As Double = 5
        Public nP As Integer = 4
        Public DXstart As Double = 1
        Public DXtol As Double = 0.1   ' tolerance on x-variation before quitting
        ''' <summary>
        ''' These are horizontal distance-to-height ratios for the failure surface exit point, not
        ''' distances.
        ''' </summary>
        Public mMin As Double = 0.25
        Public mMax As Double = 4

        Public SearchAlgorithm As Integer = 0

        Public MyCFS() As CriticalFailureSearch
        Public IsCalculated As Boolean

        'Data file parameters
        Public Is3D As Boolean
        Public Width3D As Double 'ft

        Public RC_Side As Double

        Public UseLimitSVE3D As Boolean
        Public UseHwall3D As Boolean
        Public Limit3DHP As Double
        Public SVEmaxLIM3D As Double

        'Calc Parameters
        Public IncludeNailsInRes As Boolean

        '============================================
        Public InitialIncrementType As Integer = InitialIncrement_Exponential
        Public StepIncrement As Double = 1.25

        '---------
        Public SmoothingMethod As Integer = 1
        '============================================
        Sub New()

        End Sub

        Public Sub New(ByRef MyI As ProjectInformation)

            nDIV = 2
            DZ = 5
            nP = 4
            DXstart = 1
            DXtol = 0.1
            mMin = 1 / 4
            mMax = 4

            If MyI.UnitSystem > 1 Then '  "SI")) Then
                DZ = 2
                DXstart = 0.5
                DXtol = 0.05
            End If

            ' Only this constructor calls Reset3D. The other constructors leave the 3D fields at
            ' their type defaults.
            Call Reset3D(MyI)

        End Sub

        Public Sub New(ByRef MyI As ProjectInformation, ByVal IsPassiveB As Boolean)

            nDIV = 2
            DZ = 5
            nP = 4
            DXstart = 1
            DXtol = 0.1
            mMin = 1 / 4
            mMax = 4

            If MyI.UnitSystem > 1 Then '  "SI")) Then
                DZ = 2
                DXstart = 0.5
                DXtol = 0.05
            End If

            ' The passive search uses a wider and further window (0.9 to 5 times the height) than
            ' the active range of 0.25 to 4.
            If IsPassiveB Then
                mMin = 0.9
                mMax = 5
            End If

        End Sub
        Public Sub Reset(ByRef MyI As ProjectInformation)

            nDIV = 2
            DZ = 5
            nP = 4
            DXstart = 1
            DXtol = 0.1
            mMin = 1 / 4
            mMax = 4
            '----
            Is3D = False
            Width3D = 100 'ft
            RC_Side = 0.33
            UseHwall3D = False
            Limit3DHP = 0.5
            SearchAlgorithm = 0

            If MyI.UnitSystem > 1 Then '  "SI")) Then
                DZ = 2
                DXstart = 0.5
                DXtol = 0.05
                Width3D = 50 ' meters
            End If

            ' Clearing MyCFS discards earlier results. UseLimitSVE3D is not reset here.
            MyCFS = Nothing
        End Sub

        Public Sub Reset3D(ByRef MyI As ProjectInformation)

            Is3D = False
            Width3D = 100 'ft
            RC_Side = 0.33
            UseHwall3D = False
            UseLimitSVE3D = True
            Limit3DHP = 0.5
            If MyI.UnitSystem > 1 Then '  "SI")) Then
                Width3D = 50  ' meters
            End If

        End Sub
    End Class

End Module

End Namespace
