' Searches for the sliding surface with the lowest factor of safety using a particle swarm, then
' refines that result with a local search. The main routine first obtains a seed surface and
' evaluates it to set GlobalBestFS, GlobalBestSurface and GlobalBestSlidingSurface. It then builds
' the swarm, loops evaluate, update-bests and statistics steps until convergence or MaxIterations,
' runs LocalRefinementSearch, and hands the result to FinalizePSOResults, which fills the caller's
' SF. The methods share the class fields MyPSOParams, MyPSOSwarm, MyPSOStats, PSO_Random and the
' GlobalBest fields. InitializePSOParameters must run first because every later step reads
' SwarmSize and MaxIterations from MyPSOParams.
Imports DEEPEX2014.MOD_SlopeStabl.SlidingSurface


Namespace DEEPEX2014
Partial Module MOD_SlopeStabl


    Partial Public Class SlidingSurface


#Region "Particle Swarm Optimization (PSO)"

        ''' <summary>
        ''' Main PSO optimization routine for slope stability analysis
        ''' Searches for the lowest factor of safety sliding surface using particle swarm metaheuristic
        ''' </summary>
        Public Sub AnalyzeSlopeStabilityPSO_Enhanced(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef DR_Side As Integer, ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of Soil), ByRef SL As SlopeSearch, ByRef Windex As Integer, ByRef SLP(,) As SlopePoint, ByRef SF As SlidingSurface, ByRef TXT_Up As TextBox, ByRef UserSoilCase1 As Integer, ByRef UseCustomLineMode As Boolean, ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByRef MyFRM As FormMainNew, ByRef MyScratch As ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As Project3D_Deep)

            ' Utility function variables
            Dim MyStr As String

            ' Records which search produced the result, and the start time used for ElapsedTime at
            ' the end.
            TypeDescribe = "Particle Swarm Optimization"
            Dim TimeA As Date = Now
            ' Stored on the instance because the surface helpers that decide which end of a
            ' surface is fixed depend on DR_Side.
            Me.DR_Side = DR_Side

            ' Any exception is reported to the text box and Debug output and is not rethrown, so
            ' SF is left unfinalized when the search fails part way.
            Try
                ' Initialize PSO parameters and swarm
                InitializePSOParameters(SL)
                ' Parameters must be set before the seed search and swarm sizing below, which read
                ' MyPSOParams.
                System.Diagnostics.Debug.WriteLine("PSO Parameters: SwarmSize=" & MyPSOParams.SwarmSize.ToString & ", MaxIter=" & MyPSOParams.MaxIterations.ToString)

                MyStr = "Stage " & MyN & ": Finding initial critical surface using genetic algorithm approach..."
                Update_TXTbox(TXT_Up, MyStr)

                ' Get initial critical surface using existing genetic algorithm infrastructure
                Dim hasDangerousGeometry As Boolean = HasVerticalOrSteepSurface(Xground, Zground, SL.AUTO_XLmin, SL.AUTO_XRmax, 75.0)
                ' The seed surface is optional. Nothing, or a seed whose evaluation fails, lets
                ' the run continue as a pure swarm search.
                Dim geneticSeed As SurfaceLine = FindInitialSlopeSurfaceFromLimits(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, Windex,
                                             UserSoilCase1, UseCustomLineMode, Xground, Zground, UseSlopeCodeB,
                                             y3Dmin, y3Dmax, MyScratch, OptRecordScratch, P3, TXT_Up, hasDangerousGeometry)

                ' Evaluate the genetic result to get a proper global best FS value
                If geneticSeed IsNot Nothing Then
                    GlobalBestSurface = New SurfaceLine()
                    ' Fills a new GlobalBestSurface from the seed so that later changes to
                    ' GlobalBestSurface during refinement do not alter geneticSeed.
                    geneticSeed.Copy(geneticSeed, GlobalBestSurface)

                    ' Evaluate the genetic surface to get its FS value
                    Dim tempSF As New SlidingSurface()
                    ' Fresh scratch objects receive the ByRef outputs of the seed evaluation, so
                    ' the caller's SLP and SF are not touched here. tempAact and tempApas start as
                    ' copies of SL.A_act and SL.A_pas.
                    Dim tempSLP As New SlopePoint()
                    Dim OptSoilDepth As Double = 0
                    Dim beginSTA As New DPoint()
                    Dim endSTA As New DPoint()
                    Dim tempAact As Double = SL.A_act
                    Dim tempApas As Double = SL.A_pas
                    Dim testWallOption As Boolean = False
                    Dim maxYieldForce As New DPoint()
                    Dim maxyieldFlag As Boolean = False

                    Dim GAcode As Integer = tempSF.AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL,
                                                                            tempSLP, OptSoilDepth, Windex, UserSoilCase1,
                                                                            Xground, Zground, UseCustomLineMode, beginSTA,
                                                                            endSTA, tempAact, tempApas, geneticSeed, UseSlopeCodeB,
                                                                             y3Dmin, y3Dmax, 1, testWallOption,
                                                                             maxYieldForce, maxyieldFlag, True,
                                                                            MyScratch, OptRecordScratch, P3.WallSections, P3)

                    ' The seed counts as a valid baseline only when the case analysis returns a
                    ' non-negative code and reports that a rotational FS exists.
                    If GAcode >= 0 AndAlso tempSF.FSrotExists Then
                        ' Successfully evaluated genetic surface
                        GlobalBestFS = tempSF.FSrot
                        ' MemberwiseClone is a shallow copy, so reference-typed fields of the
                        ' stored best are shared with tempSF.
                        GlobalBestSlidingSurface = CType(tempSF.MemberwiseClone(), SlidingSurface)
                        MyStr = "Genetic algorithm found critical surface: FS = " & Math.Round(GlobalBestFS, 4).ToString
                        Update_TXTbox(TXT_Up, MyStr)
                        System.Diagnostics.Debug.WriteLine("Genetic initial surface: FS = " & Math.Round(GlobalBestFS, 4).ToString)
                    Else
                        ' Genetic surface evaluation failed - rely on dynamic swarm initialization
                        System.Diagnostics.Debug.WriteLine("Genetic surface evaluation failed - will use PSO-generated surfaces")
                        ' Clearing the seed makes InitializePSOSwarm and the status message below
                        ' treat this run as unseeded.
                        geneticSeed = Nothing  ' Clear the failed seed
                    End If
                Else
                    ' No genetic surface found - proceed with PSO-only approach
                    System.Diagnostics.Debug.WriteLine("FindInitialSlopeSurfaceFromLimits returned Nothing - proceeding with PSO-only approach")
                End If

                ' Initialize swarm with genetic seeding (if available) and scale particles
                If Not InitializePSOSwarm(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, Windex,
                             UserSoilCase1, UseCustomLineMode, Xground, Zground, UseSlopeCodeB,
                             y3Dmin, y3Dmax, MyScratch, OptRecordScratch, P3, geneticSeed) Then
                    ' Initialization fails when surfaces cannot be generated or when too few
                    ' particles evaluate as valid. The sub then returns without finalizing SF.
                    MyStr = "Stage " & MyN & ": PSO initialization failed. Aborting calculations."
                    Update_TXTbox(TXT_Up, MyStr)
                    Return
                End If

                MyStr = "Stage " & MyN & ": PSO started with " & MyPSOParams.SwarmSize & " particles"
                ' The seed FS is shown only when the seed survived evaluation, because geneticSeed
                ' was cleared on failure.
                If geneticSeed IsNot Nothing Then
                    MyStr &= " (seeded with genetic FS: " & Math.Round(GlobalBestFS, 4).ToString & ")"
                End If
                Update_TXTbox(TXT_Up, MyStr)

                ' Initial swarm evaluation
                EvaluateSwarmParallel(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, Windex, UserSoilCase1,
                                UseCustomLineMode, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax,
                                MyScratch, OptRecordScratch, P3)

                ' Update global best and personal best solutions
                UpdateBestSolutions()

                ' Calculate initial statistics
                CalculatePSOStatistics()

                ' If no particle yields a usable FS, later velocity updates would have no valid
                ' best to follow, so the search stops here.
                If MyPSOStats.ValidParticles = 0 Then
                    MyStr = "Stage " & MyN & ": No valid particles found in initial evaluation."
                    Update_TXTbox(TXT_Up, MyStr)
                    Return
                End If

                ' Main PSO optimization loop - PURE PSO ONLY
                Dim IniFS As Double = MyPSOStats.GlobalBestFS

                ' The loop runs at most MaxIterations times. It ends earlier only when
                ' CheckConvergence reports true.
                For Iteration As Integer = 1 To MyPSOParams.MaxIterations
                    MyPSOStats.CurrentIteration = Iteration

                    ' Update velocities and positions (except for initial evaluation)
                    If Iteration > 1 Then
                        ' In iteration 1 the particles keep their initial positions, so the first
                        ' pass re-evaluates the initialized swarm before any movement.
                        UpdateSwarmVelocitiesAndPositions(Iteration, Xground, Zground, SL)
                    End If

                    ' Evaluate swarm
                    EvaluateSwarmParallel(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, Windex, UserSoilCase1,
                                        UseCustomLineMode, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax,
                                        MyScratch, OptRecordScratch, P3)

                    ' Update best solutions
                    UpdateBestSolutions()

                    ' Calculate statistics
                    CalculatePSOStatistics()

                    ' Progress reporting
                    If Iteration Mod 5 = 0 Or Iteration = 1 Then
                        ' Progress is reported on iteration 1 and on every fifth iteration after
                        ' that. With MaxIterations = 12, it is reported on iterations 1, 5 and 10.
                        MyStr = "PSO Iter " & Iteration & "/" & MyPSOParams.MaxIterations &
                               ", Best FS: " & Math.Round(MyPSOStats.GlobalBestFS, 4) &
                               ", Avg FS: " & Math.Round(MyPSOStats.AverageFS, 4) &
                               ", Valid: " & MyPSOStats.ValidParticles & "/" & MyPSOParams.SwarmSize
                        Update_TXTbox(TXT_Up, MyStr)
                        System.Diagnostics.Debug.WriteLine(MyStr)

                        ' The form is optional. With no form, only text and Debug output are
                        ' produced.
                        If MyFRM IsNot Nothing Then
                            DisplayBestSolution(MyFRM)
                            MyFRM.Refresh()
                        End If
                    End If

                    ' Adaptive parameter updates
                    If MyPSOParams.AdaptiveParameters Then
                        ' Adapted after the bests for this iteration are known, so the new
                        ' parameters take effect from the next iteration's velocity update.
                        UpdateAdaptiveParameters(Iteration)
                    End If

                    ' Check convergence
                    If CheckConvergence() Then
                        MyStr = "PSO converged at iteration " & Iteration
                        Update_TXTbox(TXT_Up, MyStr)
                        ' On convergence, the diversity step for this iteration is skipped and
                        ' refinement starts at once.
                        Exit For
                    End If

                    ' Maintain diversity
                    If Iteration Mod 10 = 0 Then
                        ' Runs on iterations 10, 20 and so on, but only if convergence has not
                        ' ended the loop first.
                        MaintainSwarmDiversity()
                    End If
                Next

                ' Store PSO result
                Dim PSOResult As Double = GlobalBestFS

                ' Local refinement phase: fine-grid search around the best solution found by PSO

                MyStr = ("Starting local refinement phase around best solution...")
                ' PSOResult is captured before refinement because LocalRefinementSearch overwrites
                ' GlobalBestFS each time it finds a lower FS.
                Update_TXTbox(TXT_Up, MyStr)
                System.Diagnostics.Debug.WriteLine("PSO completed with FS = " & Math.Round(PSOResult, 4).ToString & ". Starting local refinement...")

                ' Execute local refinement search around current best solution
                Dim RefinedFS As Double = LocalRefinementSearch(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, Windex,
                                                      UserSoilCase1, UseCustomLineMode, Xground, Zground, UseSlopeCodeB,
                                                      y3Dmin, y3Dmax, MyScratch, OptRecordScratch, P3)

                ' Compare PSO result with refined result and use the better one
                If RefinedFS < PSOResult Then
                    ' Positive whenever refinement found a lower FS. For example, 1.2345 − 1.2210
                    ' = 0.0135.
                    Dim Improvement As Double = PSOResult - RefinedFS

                    MyStr = "Local refinement improved FS: " & Math.Round(PSOResult, 4).ToString & " to " & Math.Round(RefinedFS, 4).ToString & " (improvement: " & Math.Round(Improvement, 4).ToString & ")"
                    Update_TXTbox(TXT_Up, MyStr)
                    System.Diagnostics.Debug.WriteLine("Local refinement successful: " & Math.Round(PSOResult, 4).ToString & " to " & Math.Round(RefinedFS, 4).ToString)
                Else
                    MyStr = "Local refinement completed. PSO result maintained: FS = " & Math.Round(PSOResult, 4).ToString
                    Update_TXTbox(TXT_Up, MyStr)
                    System.Diagnostics.Debug.WriteLine("Local refinement found no improvement")
                End If

                ' Finalize results using existing infrastructure
                FinalizePSOResults(SF, MyN, DS, SL)

                ' Update statistics
                MyPSOStats.ElapsedTime = Now - TimeA

                ' Reports GlobalBestFS, which already holds the refined value when refinement
                ' improved on the swarm result.
                MyStr = "PSO + Local Refinement completed. Final FS: " & Math.Round(GlobalBestFS, 4) & ", Time: " & Math.Round(MyPSOStats.ElapsedTime.TotalSeconds, 1) & "s"

                Update_TXTbox(TXT_Up, MyStr)

            Catch ex As Exception
                ' Only the exception message is reported. The stack trace is not kept.
                MyStr = "PSO Error: " & ex.Message
                Update_TXTbox(TXT_Up, MyStr)
                System.Diagnostics.Debug.WriteLine("PSO Error: " & ex.Message)
            End Try

        End Sub

#End Region

#Region "PSO: Swarm Initialization with Scale Particles"
        ''' <summary>
        ''' Builds MyPSOSwarm with SwarmSize particles, seeds each from the surface pool or the
        ''' seed, evaluates each, and returns True when at least max(1, SwarmSize \ 10) particles
        ''' are valid. Any exception returns False.
        ''' </summary>
        Private Function InitializePSOSwarm(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef DR_Side As Integer, ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of Soil), ByRef SL As SlopeSearch, ByRef Windex As Integer, ByRef UserSoilCase1 As Integer, ByRef UseCustomLineMode As Boolean, ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByRef MyScratch As ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As Project3D_Deep, Optional ByRef geneticSeed As SurfaceLine = Nothing) As Boolean

            Try
                ' Initialize swarm array
                ReDim MyPSOSwarm(MyPSOParams.SwarmSize - 1)
                Dim ValidParticles As Integer = 0

                ' Generate multiple initial surfaces for dynamic seeding
                Dim hasDangerousGeometry As Boolean = HasVerticalOrSteepSurface(Xground, Zground, SL.AUTO_XLmin, SL.AUTO_XRmax, 75.0)
                ' The pool of base geometries that regular particles cycle through and that scale
                ' particles use as references.
                Dim initialSurfaces As New List(Of SurfaceLine)

                ' Depending on HasVerticalOrSteepSurface, the pool comes either from
                ' GenerateInitialSurfaces, whose failure aborts initialization, or from
                ' GenerateExplorationSurfacesForSteepTerrain asked for 10 surfaces.
                If Not hasDangerousGeometry Then
                    If Not GenerateInitialSurfaces(initialSurfaces, MyN, DS, SL, DR_Side, tempUserCode, MyB, MySoils, P3, Xground, Zground) Then
                        System.Diagnostics.Debug.WriteLine("Failed to generate initial surfaces")
                        Return False
                    End If
                Else
                    Dim surfaceCount As Integer = 10
                    GenerateExplorationSurfacesForSteepTerrain(SL, DS, MyN, DR_Side, tempUserCode, MyB, MySoils, P3,
                                                   SL.AUTO_nP, initialSurfaces, surfaceCount, Xground, Zground)
                End If

                ' Add genetic seed to the surface pool if available
                If geneticSeed IsNot Nothing Then
                    Dim geneticCopy As New SurfaceLine()
                    geneticSeed.Copy(geneticSeed, geneticCopy)
                    ' Inserting at index 0 puts the seed geometry first in the pool, so particles
                    ' whose index Mod pool size is 0 use it as their base.
                    initialSurfaces.Insert(0, geneticCopy)

                    System.Diagnostics.Debug.WriteLine("Added genetic algorithm surface to initial surfaces")
                End If

                ' ENHANCED SWARM INITIALIZATION WITH SCALE PARTICLES
                Dim scaleParticleCount As Integer = CInt(MyPSOParams.SwarmSize * 0.25)
                ' CInt rounds half to even. SwarmSize 20 gives 5 scale and 15 regular particles,
                ' while SwarmSize 10 gives CInt(2.5) = 2 scale and 8 regular.
                Dim regularParticleCount As Integer = MyPSOParams.SwarmSize - scaleParticleCount

                System.Diagnostics.Debug.WriteLine($"Swarm allocation: {regularParticleCount} regular particles, {scaleParticleCount} scale particles")

                For i As Integer = 0 To MyPSOParams.SwarmSize - 1
                    MyPSOSwarm(i) = New PSO_Particle()
                    MyPSOSwarm(i).ParticleID = i
                    ' The large starting FS values make any real evaluated FS count as an
                    ' improvement over them.
                    MyPSOSwarm(i).PersonalBestFS = 1000000
                    MyPSOSwarm(i).CurrentFS = 1000000
                    MyPSOSwarm(i).IsValid = False
                    MyPSOSwarm(i).StagnationCounter = 0

                    ' Initialize required SlidingSurface objects
                    MyPSOSwarm(i).CurrentSlidingSurface = New SlidingSurface()
                    MyPSOSwarm(i).PersonalBestSlidingSurface = New SlidingSurface()
                    MyPSOSwarm(i).CurrentSlidingSurface.FSrotExists = False
                    MyPSOSwarm(i).PersonalBestSlidingSurface.FSrotExists = False

                    ' Particles with indices below regularParticleCount are regular and the
                    ' remainder are scale particles, so scale particles always occupy the tail of
                    ' the array.
                    If i < regularParticleCount Then
                        ' REGULAR PARTICLE: Enhanced surface selection with moderate variation
                        MyPSOSwarm(i).IsScaleParticle = False
                        MyPSOSwarm(i).CurrentScaleFactor = 1.0

                        ' GENETIC HYBRID APPROACH: Use genetic algorithm info for smarter initialization
                        Dim shouldUseGeneticSeed As Boolean = False
                        ' Without a seed, every regular particle takes its geometry from the pool
                        ' and is perturbed at level 0.1.
                        Dim perturbationLevel As Double = 0.1

                        If geneticSeed IsNot Nothing Then
                            ' Allocate first 3 particles to genetic-informed positions
                            If i = 0 Then
                                ' Particle 0: Use genetic seed directly (risk baseline)
                                shouldUseGeneticSeed = True
                                perturbationLevel = 0.0
                            ElseIf i >= 1 AndAlso i <= 2 Then
                                ' Particles 1-2: Genetic seed with light perturbation (safety buffer)
                                shouldUseGeneticSeed = True
                                ' Particle 1 gets level 0.05 and particle 2 gets level 0.08.
                                perturbationLevel = 0.05 + (i - 1) * 0.03
                            Else
                                ' Particles 3+: Enhanced manifold-based diversity
                                shouldUseGeneticSeed = False
                                ' Cycles through 0.10, 0.15 and 0.20 by index. For example, i = 3
                                ' gives 0.10, i = 4 gives 0.15 and i = 5 gives 0.20.
                                perturbationLevel = 0.1 + (i Mod 3) * 0.05
                            End If
                        End If

                        ' GEOMETRY DIVERSITY: Use initialSurfaces as "geometry library" for manifold exploration
                        MyPSOSwarm(i).Surface = New SurfaceLine()

                        If shouldUseGeneticSeed Then
                            ' Genetic-seeded particle
                            geneticSeed.Copy(geneticSeed, MyPSOSwarm(i).Surface)
                        Else
                            ' GEOMETRY DIVERSITY: Distribute particles across "geometry corners" for manifold coverage
                            Dim geometryIndex As Integer = i Mod initialSurfaces.Count
                            ' Index Mod pool size spreads particles over the pool. With 10
                            ' surfaces, particles 3 and 13 share the same base geometry.
                            initialSurfaces(geometryIndex).Copy(initialSurfaces(geometryIndex), MyPSOSwarm(i).Surface)
                        End If

                        ' ENHANCED: Apply adaptive perturbation based on both Particle ID and genetic analysis
                        If perturbationLevel > 0.0 Then
                            ' Skipped only for particle 0 when seeded, so that particle reproduces
                            ' the seed exactly.
                            ApplyMicroPerturbation(MyPSOSwarm(i).Surface, SL, Xground, Zground, perturbationLevel, DR_Side)
                        End If

                    Else
                        ' SCALE FACTOR EXPLORATION PARTICLE
                        MyPSOSwarm(i).IsScaleParticle = True

                        ' Distribute scale factors evenly from 0.95 to 1.05 during initialization
                        Dim scaleParticleIndex As Integer = i - regularParticleCount
                        ' Spreads scale particles evenly across the range. With 5 scale particles,
                        ' the fractions are 0, 0.25, 0.5, 0.75 and 1.
                        Dim scaleFraction As Double = scaleParticleIndex / (scaleParticleCount - 1)
                        ' The five fractions above give factors 0.95, 0.975, 1.0, 1.025 and 1.05.
                        MyPSOSwarm(i).CurrentScaleFactor = 0.95 + (scaleFraction * 0.1)  ' Maps to 0.95 - 1.05

                        ' Initialize scale direction for evolution during optimization
                        MyPSOSwarm(i).ScaleDirection = (PSO_Random.NextDouble() - 0.5) * 0.02  ' Small random initial direction

                        ' GEOMETRY DIVERSITY: Use different geometry as base reference for scale particles too
                        Dim referenceIndex As Integer = i Mod initialSurfaces.Count
                        ' The unscaled reference is kept separately so that later scale changes
                        ' can be applied to the original shape rather than compounding on an
                        ' already scaled one.
                        MyPSOSwarm(i).BaseReferenceSurface = New SurfaceLine()
                        initialSurfaces(referenceIndex).Copy(initialSurfaces(referenceIndex), MyPSOSwarm(i).BaseReferenceSurface)

                        ' Create transformed surface with initial scale factor
                        MyPSOSwarm(i).Surface = New SurfaceLine()
                        ' Passing the Surface field ByRef lets ApplyScaleTransformation replace it
                        ' with the newly built scaled surface.
                        ApplyScaleTransformation(MyPSOSwarm(i).BaseReferenceSurface, MyPSOSwarm(i).Surface, MyPSOSwarm(i).CurrentScaleFactor, DR_Side, Xground, Zground)

                        System.Diagnostics.Debug.WriteLine($"Scale particle {i}: factor = {MyPSOSwarm(i).CurrentScaleFactor:F3}")
                    End If

                    ' Initialize velocity
                    InitializeParticleVelocity(MyPSOSwarm(i), SL)

                    ' Copy surface as personal best
                    MyPSOSwarm(i).PersonalBest = New SurfaceLine()
                    ' The starting position is each particle's first personal best, before any
                    ' evaluation.
                    MyPSOSwarm(i).Surface.Copy(MyPSOSwarm(i).Surface, MyPSOSwarm(i).PersonalBest)

                    ' Initialize with complete search parameter validation
                    Call InitializeParticleSearchSet(MyPSOSwarm(i), MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, Windex, UserSoilCase1, UseCustomLineMode, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax)

                    ' Evaluate particle using existing infrastructure
                    EvaluateParticle(MyPSOSwarm(i), MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, Windex, UserSoilCase1,
                               UseCustomLineMode, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax,
                               MyScratch, OptRecordScratch, P3)

                    ' Enhanced validation and counting
                    If MyPSOSwarm(i).IsValid Then
                        ' Only valid particles count toward the success threshold and receive a
                        ' real personal best FS. Invalid particles keep 1000000.
                        ValidParticles += 1
                        MyPSOSwarm(i).PersonalBestFS = MyPSOSwarm(i).CurrentFS
                        ' Shallow clone, so the personal best shares reference-typed fields with
                        ' the current sliding surface.
                        MyPSOSwarm(i).PersonalBestSlidingSurface = CType(MyPSOSwarm(i).CurrentSlidingSurface.MemberwiseClone, SlidingSurface)
                    End If

                    System.Diagnostics.Debug.WriteLine($"Particle {i}: Type={If(MyPSOSwarm(i).IsScaleParticle, "Scale", "Regular")}, Valid={MyPSOSwarm(i).IsValid}, FS={MyPSOSwarm(i).CurrentFS:F4}")

                Next

                System.Diagnostics.Debug.WriteLine($"Initialized {ValidParticles} valid particles out of {MyPSOParams.SwarmSize}")
                ' Integer division sets the threshold. SwarmSize 20 needs 2 valid particles, and
                ' SwarmSize 5 needs 1.
                Return ValidParticles >= Math.Max(1, MyPSOParams.SwarmSize \ 10)

            Catch ex As Exception
                System.Diagnostics.Debug.WriteLine($"InitializePSOSwarm exception: {ex.Message}")
                Return False
            End Try
        End Function
#End Region

#Region "PSO: Scale Transformation"

        ''' <summary>
        ''' Scales a surface about its fixed end point (the last point when DR_Side > 0, otherwise the first)
        ''' </summary>
        Public Sub ApplyScaleTransformation(ByRef referenceSurface As SurfaceLine, ByRef targetSurface As SurfaceLine, ByRef scaleFactor As Double, ByRef DR_Side As Integer, ByRef xground() As Double, ByRef zground() As Double)

            ' A surface with no points leaves targetSurface untouched.
            If referenceSurface.PT Is Nothing Then Return

            Dim lastIndex As Integer = referenceSurface.PT.GetUpperBound(0)
            ' Because targetSurface is ByRef, the caller's variable is replaced by a new object
            ' instead of having its points overwritten.
            targetSurface = New SurfaceLine()
            targetSurface.PT = New DPoint(lastIndex) {}

            ' Determine the pivot point that stays fixed
            Dim pivotIndex As Integer
            Dim pivotX As Double
            Dim pivotY As Double
            ' The pivot is the last point when DR_Side is positive and the first point otherwise,
            ' including when DR_Side is 0.
            If DR_Side > 0 Then
                pivotIndex = lastIndex
                pivotX = referenceSurface.PT(lastIndex).X
                pivotY = referenceSurface.PT(lastIndex).Y
            Else
                pivotIndex = 0
                pivotX = referenceSurface.PT(0).X
                pivotY = referenceSurface.PT(0).Y
            End If

            ' Scale every other point relative to the pivot
            For h As Integer = 0 To lastIndex
                ' New points are created so the target shares no DPoint objects with the reference
                ' surface.
                targetSurface.PT(h) = New DPoint()
                If h = pivotIndex Then
                    targetSurface.PT(h).X = referenceSurface.PT(h).X
                    targetSurface.PT(h).Y = referenceSurface.PT(h).Y
                Else
                    Dim dx As Double = referenceSurface.PT(h).X - pivotX
                    Dim dy As Double = referenceSurface.PT(h).Y - pivotY
                    ' Each point moves along its line from the pivot. With pivot (10, 5), point
                    ' (4, 2) and factor 1.05, the offset (−6, −3) becomes (−6.3, −3.15), giving
                    ' (3.7, 1.85).
                    targetSurface.PT(h).X = pivotX + dx * scaleFactor
                    targetSurface.PT(h).Y = pivotY + dy * scaleFactor
                End If
            Next

            ' Keep the transformed surface within the ground geometry
            ValidateAndRepairSurface(targetSurface, xground, zground, DR_Side)

            ' Logs the requested factor. Any repair made just above may change the final geometry.
            System.Diagnostics.Debug.WriteLine($"Applied scale transformation: factor = {scaleFactor:F3}, DR_Side = {DR_Side}")

        End Sub

#End Region

#Region "PSO: Local Refinement Search"

        ''' <summary>
        ''' Enhanced local refinement with scale particle search
        ''' Combines traditional surface perturbations with scale factor optimization
        ''' </summary>
        Private Function LocalRefinementSearch(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef DR_Side As Integer, ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of Soil), ByRef SL As SlopeSearch, ByRef Windex As Integer, ByRef UserSoilCase1 As Integer, ByRef UseCustomLineMode As Boolean, ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByRef MyScratch As ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As Project3D_Deep) As Double

            Try
                ' BaseBestFS tracks the best FS found so far. Every accepted test must be strictly
                ' lower than it.
                Dim BaseBestFS As Double = GlobalBestFS

                ' Reset the refinement result
                LocalRefinementSlidingSurface = Nothing

                System.Diagnostics.Debug.WriteLine("Enhanced local refinement with scale search: starting around FS = " & Math.Round(BaseBestFS, 4).ToString)

                ' Initialize tracking variables
                Dim ImprovementCount As Integer = 0
                ' TestCount is counted across all phases. Phases 1 and 2 give 36 + 8 = 44 tests,
                ' and Phase 3 adds 10 when any improvement was found.
                Dim TestCount As Integer = 0

                ' PHASE 1: Traditional micro-perturbations
                Dim PerturbationLevels() As Double = {0.002, 0.005, 0.008, 0.012, 0.018, 0.025}
                ' Six tests at each of the six levels, from finest to coarsest, gives 36
                ' perturbation tests.
                Dim TestsPerLevel As Integer = 6

                For Each PerturbationLevel In PerturbationLevels
                    For Test As Integer = 1 To TestsPerLevel
                        TestCount += 1

                        ' Create test surface using perturbation
                        Dim TestSurface As New SurfaceLine()
                        ' Each test starts from the current GlobalBestSurface, so after an
                        ' improvement the next tests perturb the new best. This makes the search
                        ' greedy.
                        GlobalBestSurface.Copy(GlobalBestSurface, TestSurface)
                        ApplyMicroPerturbation(TestSurface, SL, Xground, Zground, PerturbationLevel, DR_Side)

                        ' Check geometry validity and angle limits
                        If SlopeSurfaceMeetsAngleLimitCriteria(TestSurface, Xground, Zground, SL) AndAlso IsSurfaceGeometryReasonable(TestSurface, DR_Side) AndAlso PreAnalysisSliceValidation(TestSurface) Then

                            ' Evaluate the surface
                            Dim TestFS As Double = EvaluateSingleSurface(TestSurface, MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, Windex,
                                                       UserSoilCase1, UseCustomLineMode, Xground, Zground,
                                                       UseSlopeCodeB, y3Dmin, y3Dmax, MyScratch, OptRecordScratch, P3)

                            ' Check for improvement
                            If TestFS > 0 AndAlso TestFS < BaseBestFS Then
                                ' Non-positive FS values are rejected, and equal values do not
                                ' replace the current best.
                                BaseBestFS = TestFS
                                ImprovementCount += 1

                                ' Update global best
                                GlobalBestFS = BaseBestFS
                                ' The global best is updated at once, so later tests in this and
                                ' later phases build on this surface.
                                TestSurface.Copy(TestSurface, GlobalBestSurface)

                                System.Diagnostics.Debug.WriteLine($"Phase 1 improvement: FS = {BaseBestFS:F4}")
                            End If

                        End If

                    Next Test
                Next PerturbationLevel

                ' PHASE 2: Scale Transformation Search
                System.Diagnostics.Debug.WriteLine("Phase 2: Scale transformation search...")

                ' Define strategic scale factors to test around current best
                Dim ScaleFactors() As Double = {0.96, 0.97, 0.98, 0.99, 1.01, 1.02, 1.03, 1.04}

                ' 1.0 is left out of the list because it would reproduce the current best
                ' unchanged.
                For Each ScaleFactor In ScaleFactors
                    TestCount += 1

                    ' Apply scale transformation to current best surface
                    Dim ScaledSurface As New SurfaceLine()
                    ' Scaling pivots on the fixed end chosen by DR_Side, so the surface grows or
                    ' shrinks while that end stays in place.
                    ApplyScaleTransformation(GlobalBestSurface, ScaledSurface, ScaleFactor, DR_Side, Xground, Zground)

                    ' Check geometry validity and angle limits
                    If SlopeSurfaceMeetsAngleLimitCriteria(ScaledSurface, Xground, Zground, SL) AndAlso IsSurfaceGeometryReasonable(ScaledSurface, DR_Side) AndAlso PreAnalysisSliceValidation(ScaledSurface) Then

                        Dim ScaleFS As Double = EvaluateSingleSurface(ScaledSurface, MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, Windex,
                                    UserSoilCase1, UseCustomLineMode, Xground, Zground,
                                    UseSlopeCodeB, y3Dmin, y3Dmax, MyScratch, OptRecordScratch, P3)

                        ' The same acceptance rule as Phase 1 applies: the FS must be positive and
                        ' strictly lower.
                        If ScaleFS > 0 AndAlso ScaleFS < BaseBestFS Then
                            BaseBestFS = ScaleFS
                            ImprovementCount += 1

                            ' Update global best
                            GlobalBestFS = BaseBestFS
                            ScaledSurface.Copy(ScaledSurface, GlobalBestSurface)

                            System.Diagnostics.Debug.WriteLine($"Scale improvement: FS = {BaseBestFS:F4} (scale = {ScaleFactor:F3})")
                        End If

                    End If

                Next ScaleFactor

                ' PHASE 3: Hybrid Refinement (if improvements found)
                If ImprovementCount > 0 Then
                    ' This phase runs only when Phase 1 or Phase 2 improved the result, so an
                    ' unchanged best skips the random hybrid tests.
                    System.Diagnostics.Debug.WriteLine("Phase 3: Hybrid scale + micro-perturbation...")

                    ' Try small micro-perturbations around the best scaled surface
                    For hybridTest As Integer = 1 To 10
                        TestCount += 1

                        ' First apply random scale factor
                        Dim RandomScale As Double = 0.98 + (PSO_Random.NextDouble() * 0.04)  ' 0.98 to 1.02
                        Dim HybridSurface As New SurfaceLine()
                        ApplyScaleTransformation(GlobalBestSurface, HybridSurface, RandomScale, DR_Side, Xground, Zground)

                        ' Then apply small micro-perturbation
                        ApplyMicroPerturbation(HybridSurface, SL, Xground, Zground, 0.008, DR_Side)

                        ' Check geometry validity and angle limits
                        If SlopeSurfaceMeetsAngleLimitCriteria(HybridSurface, Xground, Zground, SL) AndAlso IsSurfaceGeometryReasonable(HybridSurface, DR_Side) AndAlso PreAnalysisSliceValidation(HybridSurface) Then

                            Dim HybridFS As Double = EvaluateSingleSurface(HybridSurface, MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, Windex,
                                                       UserSoilCase1, UseCustomLineMode, Xground, Zground,
                                                       UseSlopeCodeB, y3Dmin, y3Dmax, MyScratch, OptRecordScratch, P3)

                            If HybridFS > 0 AndAlso HybridFS < BaseBestFS Then
                                BaseBestFS = HybridFS
                                ImprovementCount += 1

                                ' Update global best
                                GlobalBestFS = BaseBestFS
                                HybridSurface.Copy(HybridSurface, GlobalBestSurface)

                                System.Diagnostics.Debug.WriteLine($"Hybrid improvement: FS = {BaseBestFS:F4}")
                            End If

                        End If

                    Next hybridTest
                End If

                System.Diagnostics.Debug.WriteLine($"Enhanced local refinement completed: {ImprovementCount} improvements, Final FS = {BaseBestFS:F4}")

                ' Equals the starting GlobalBestFS when nothing improved, so the caller's strict
                ' comparison then keeps the swarm result.
                Return BaseBestFS

            Catch ex As Exception
                System.Diagnostics.Debug.WriteLine("LocalRefinementSearch exception: " & ex.Message)
                ' Any improvements made before the exception are already in GlobalBestFS and
                ' GlobalBestSurface, so the partial result is returned.
                Return GlobalBestFS   ' Return current global best on error
            End Try

        End Function

#End Region

    End Class

End Module
End Namespace
