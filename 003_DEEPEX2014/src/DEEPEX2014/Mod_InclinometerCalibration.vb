' Calibrates the soil parameters of a design section against inclinometer readings using a genetic
' algorithm. Its fitness is the stage-weighted RMSE between measured deflection profiles and wall
' deflections from the FEM analysis. PerformInclinometerCalibrationInAnalysis finds stages with
' readings and passes "wall_stage" keys to InclinometerCalibrationCalculator. The calculator
' builds targets, weights later stages more heavily, then evolves soil lists either sequentially
' or on the thread pool. Each evaluation first looks in a process-wide cache keyed by an MD5 hash
' of the varied soil parameters, and runs the analysis only on a miss. The best soil list found is
' returned and copied into the caller's soils.
Imports System.Threading

'   The calibration considers all necessary parameters collectively from the beginning, avoiding success/retry cycles
'   Uses recency bias for multi-stage calibration where later stages are prioritized

Namespace DEEPEX2014
Module MOD_InclinometerCalibration

    ''' <summary>
    ''' Returns the calibrated soil list, or Nothing in three cases: no stage has more than two
    ''' fitted readings, the optimisation finds no individual with a score below Double.MaxValue, or
    ''' an exception escapes. Callers must treat Nothing as keeping their current soils. On success
    ''' tempSoils also receives the result through CopyArray. FinalError, passed ByRef down to the
    ''' optimiser, then holds the best weighted RMSE. Only wall inclinometers are gathered, since
    ''' every key built here pairs a wall index and a stage index that are both zero or above.
    ''' </summary>
    Public Function PerformInclinometerCalibrationInAnalysis(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef P3 As MOD_3D_Project.Project3D_Deep,
                                                             ByRef tempSoils As List(Of MODsoils.Soil), ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, ByRef DSindex As Integer, ByRef FinalError As Double) As List(Of MODsoils.Soil)
        Try
            ' Check if we have any stages with inclinometer data
            Dim hasInclino As Boolean = False
            ' Quick existence check before any set-up, stopping at the first stage whose dx_fit
            ' holds more than two points. The inner Exit For leaves only the stage loop, so the
            ' flag test after it is what ends the wall loop. The wall loop runs from 0 through
            ' GetNumberOfWalls inclusive, the same bound the other wall loops in this module use.
            For i As Integer = 0 To DS.GetNumberOfWalls
                For j As Integer = 0 To DS.Staging(i).S.Count - 1
                    If DS.Staging(i).S(j).InclinoRead IsNot Nothing Then
                        If DS.Staging(i).S(j).InclinoRead.dx_fit IsNot Nothing Then
                            If DS.Staging(i).S(j).InclinoRead.dx_fit.Count > 2 Then
                                hasInclino = True
                                Exit For
                            End If
                        End If
                    End If
                Next
                If hasInclino Then Exit For
            Next

            If Not hasInclino Then
                Return Nothing
            End If

            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("    Starting Multi-Stage Inclinometer Calibration Analysis")

            ' Create genetic algorithm parameters with proper defaults
            Dim geneticParams As New GeneticParametersInclinometer()
            ' These values replace the constructor defaults of 30, 50, 0.2, 5 and 0.7. The run
            ' uses 25 individuals over up to 30 generations, keeps 3 elites unchanged, applies
            ' crossover to 80% of offspring and gives each varied soil a 25% mutation chance. With
            ' 25 individuals and 3 elites, each generation breeds 22 new lists. At most 25 × 30 =
            ' 750 evaluations run, fewer with cache hits or early convergence. Population size
            ' also decides the processing mode, because parallel evaluation needs at least 6
            ' individuals.
            geneticParams.PopulationSize = 25
            geneticParams.NumGenerations = 30
            geneticParams.MutationRate = 0.25
            geneticParams.EliteCount = 3
            geneticParams.CrossoverRate = 0.8
            geneticParams.EnableWaterLevelCalibration = False
            geneticParams.EnableResidualStrengths = False

            ' Collect ALL wall inclinometers with any measurement data
            Dim selectedWallInclinometers As New List(Of String)
            ' Builds one key per qualifying stage as "wall_stage", so wall 1 stage 4 gives "1_4".
            ' CollectAllInclinometerData splits on the underscore and checks both indices again,
            ' so this format and that parse must change together. Unlike the check above, this
            ' loop does not stop early, so every stage with more than two fitted points becomes a
            ' candidate target.
            For i As Integer = 0 To DS.GetNumberOfWalls
                For j As Integer = 0 To DS.Staging(i).S.Count - 1
                    Dim stage As MOD_StageClass.Stage = DS.Staging(i).S(j)
                    If stage.InclinoRead IsNot Nothing Then
                        If stage.InclinoRead.dx_fit IsNot Nothing Then
                            If stage.InclinoRead.dx_fit.Count > 2 Then
                                selectedWallInclinometers.Add(i.ToString & "_" & j.ToString)
                            End If
                        End If
                    End If
                Next
            Next

            If selectedWallInclinometers.Count > 0 Then
                Console.WriteLine("Found " & selectedWallInclinometers.Count & " inclinometers for multi-stage calibration")
                If MyScratch IsNot Nothing Then
                    MyScratch.WriteMSG("    Found " & selectedWallInclinometers.Count & " inclinometer targets for multi-stage calibration")
                End If

                ' Create calibration calculator and perform multi-stage calibration with recency bias
                Dim calibrationCalculator As New InclinometerCalibrationCalculator()

                If MyScratch IsNot Nothing Then MyScratch.WriteMSG("    Performing multi-stage calibration with recency weighting")

                ' Use the multi-stage calibration function with recency bias
                Dim optimizedSoils As List(Of MODsoils.Soil) = calibrationCalculator.PerformMultiStageInclinometerCalibration(DS, P3, geneticParams, selectedWallInclinometers, DSindex, MyScratch, FinalError)

                ' Nothing here means no targets survived extraction or no individual scored below
                ' Double.MaxValue. A non-Nothing result is copied into tempSoils, the caller's
                ' list passed ByRef, and is also returned.
                If optimizedSoils IsNot Nothing Then
                    ' Update the temporary soils with optimized values
                    MODsoils.Soil.CopyArray(optimizedSoils, tempSoils, True, False)

                    Console.WriteLine("Multi-stage inclinometer calibration successful - updated soil parameters")
                    If MyScratch IsNot Nothing Then
                        ' BestFitnessAchieved was written by the optimiser into this same
                        ' geneticParams instance, so it is the score of the returned soils. The
                        ' statistics line reports the process-wide cache, which includes counts
                        ' and entries from earlier calibrations unless ClearAnalysisCache has run
                        ' since.
                        MyScratch.WriteMSG("    Multi-stage inclinometer calibration successful - Best fitness: " & geneticParams.BestFitnessAchieved.ToString("0.000"))
                        ' Log cache statistics for performance monitoring
                        MyScratch.WriteMSG("    " & AnalysisCacheManager.GetCacheStatistics())
                    End If

                    Return optimizedSoils
                Else
                    Console.WriteLine("Multi-stage inclinometer calibration failed - using original soil parameters")
                    If MyScratch IsNot Nothing Then
                        MyScratch.WriteMSG("    Multi-stage inclinometer calibration failed - using original soil parameters")
                    End If
                    Return Nothing
                End If
            Else
                If MyScratch IsNot Nothing Then
                    MyScratch.WriteMSG("    No valid inclinometer data found for calibration")
                End If
            End If

        Catch ex As Exception
            ' Any exception from set-up or optimisation lands here. It is logged and the function
            ' falls through to return Nothing, so the caller sees the same outcome as a failed
            ' calibration.
            Console.WriteLine("Multi-stage inclinometer calibration error: " & ex.Message)
            If MyScratch IsNot Nothing Then
                MyScratch.WriteMSG("    Multi-stage inclinometer calibration error: " & ex.Message)
            End If
        End Try

        Return Nothing
    End Function


#Region "Enhanced Classes for Multi-Stage Inclinometer Calibration"

    ''' <summary>
    ''' Represents a single inclinometer calibration target with stage information
    ''' </summary>
    Public Class InclinometerCalibrationTarget
        ''' <summary>
        ''' Index into DS.Staging for the wall whose computed deflections are compared. A value of
        ''' zero or more makes the target a wall inclinometer through IsWallInclinometer.
        ''' </summary>
        Public WallIndex As Integer
        ''' <summary>
        ''' Stage index within that wall's staging list. It is also the column read from the wall's
        ''' dx array, the group used for recency weighting, and half of the "wall_stage" result key.
        ''' </summary>
        Public StageNumber As Integer
        ''' <summary>
        ''' The reading object taken from the stage. Its z and dx_fit lists fill the target arrays,
        ''' and its X is read only when a non-wall target looks for its nearest wall.
        ''' </summary>
        Public InclinometerResults As MOD_InclinometerMomentConnector.InclinometerMomentResult

        ' Generated target arrays for genetic algorithm
        Public TargetDisplacements As New List(Of Double)  ' Measured dx_m in mm
        ''' <summary>
        ''' TargetDisplacements, TargetDepths and WallNodeCorrespondence are parallel lists, filled
        ''' together by ExtractMeasuredDisplacements, so entry i of each describes the same reading
        ''' point. The displacements are compared directly with computed dx values multiplied by
        ''' ConvDX.
        ''' </summary>
        Public TargetDepths As New List(Of Double)         ' Elevations (m NAVD88)
        ''' <summary>
        ''' Holds -1 for non-wall targets. For wall targets it holds whatever Find_iAtEL returned,
        ''' and extraction treats any index outside the dx row range as a zero prediction.
        ''' </summary>
        Public WallNodeCorrespondence As New List(Of Integer) ' Wall node indices

        ' Metadata
        Public IsWallInclinometer As Boolean
        ''' <summary>
        ''' Stays 1.0 when ApplyRecencyWeighting returns early for one target or none. Otherwise it
        ''' lies between 0.3 and 1.0 and scales this target's RMSE in the weighted average.
        ''' </summary>
        Public StageWeight As Double = 1.0  ' Recency-based weight (latest stage = 1.0)
        Public ReadingDate As Date
        Public HasValidData As Boolean = False

        ''' <summary>
        ''' The reading must not be Nothing, because MyDate is read from it here. A wall index of
        ''' zero or more makes this a wall inclinometer, which decides how predictions are extracted
        ''' later.
        ''' </summary>
        Public Sub New(inclino As MOD_InclinometerMomentConnector.InclinometerMomentResult, wallIndex As Integer, stageNumber As Integer)
            Me.InclinometerResults = inclino
            Me.WallIndex = wallIndex
            Me.StageNumber = stageNumber
            Me.IsWallInclinometer = (wallIndex >= 0)
            Me.ReadingDate = inclino.MyDate
        End Sub
    End Class

    ''' <summary>
    ''' Contains all inclinometer calibration data for multi-stage analysis
    ''' </summary>
    Public Class MultiStageInclinometerData
        Public AllTargets As New List(Of InclinometerCalibrationTarget)
        ''' <summary>
        ''' Starts at 0 and only grows, so it is the highest stage index added, not a count of
        ''' stages with data. Targets at stages 3 and 5 give MaxStage 5, and the logs then report 6
        ''' stages.
        ''' </summary>
        Public MaxStage As Integer = 0
        ''' <summary>
        ''' Sum of measured points over all targets, taken when each target is added. Only the logs
        ''' read it.
        ''' </summary>
        Public TotalDataPoints As Integer = 0

        ''' <summary>
        ''' Must be called after the target's arrays are filled, because TotalDataPoints reads
        ''' TargetDisplacements.Count at this moment. CollectAllInclinometerData keeps that order by
        ''' extracting before adding.
        ''' </summary>
        Public Sub AddTarget(target As InclinometerCalibrationTarget)
            AllTargets.Add(target)
            If target.StageNumber > MaxStage Then MaxStage = target.StageNumber
            TotalDataPoints += target.TargetDisplacements.Count
        End Sub

        ''' <summary>
        ''' With one target or none the method returns before assigning, so StageWeight keeps its
        ''' default of 1.0. Otherwise every target gets a weight from how many stage indices it lies
        ''' before the latest stage present. All targets of one stage share the same weight.
        ''' </summary>
        Public Sub ApplyRecencyWeighting()
            ' Apply recency-based weighting: later stages get higher weights
            If AllTargets.Count <= 1 Then Return

            ' Group targets by stage to ensure consistent weighting
            Dim stageGroups = AllTargets.GroupBy(Function(t) t.StageNumber).ToList()
            ' The maximum is taken over all targets of all walls. A wall whose readings stop at an
            ' earlier stage is therefore still weighted against the latest stage of any wall.
            Dim maxStageInAnalysis = stageGroups.Max(Function(g) g.Key)

            ' Assign weights: most recent stage = 1.0, earlier stages = decreasing weights
            For Each stageGroup In stageGroups
                Dim stageNum = stageGroup.Key
                ' Each stage index before the latest costs 0.2, with a floor of 0.3. With a latest
                ' stage of 5, stages 5, 4, 3 and 2 get 1.0, 0.8, 0.6 and 0.4, and stages 1 and 0
                ' both get 0.3. The gap is counted in stage indices, not in stages that have
                ' readings, so targets at stages 2 and 5 alone get 0.4 and 1.0.
                Dim weight = Math.Max(0.3, 1.0 - ((maxStageInAnalysis - stageNum) * 0.2))  ' Minimum weight of 0.3

                For Each target In stageGroup
                    target.StageWeight = weight
                Next
            Next

            Console.WriteLine("Applied recency-based stage weighting:")
            ' The listing is ordered by stage only. Targets of several walls at one stage keep
            ' their original relative order, since OrderBy is stable.
            For Each target In AllTargets.OrderBy(Function(t) t.StageNumber)
                Console.WriteLine("  Wall " & target.WallIndex & " Stage " & target.StageNumber & " Weight: " & target.StageWeight.ToString("0.00"))
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Performs inclinometer targeted calibration using genetic algorithm optimization
    ''' </summary>
    Public Class InclinometerCalibrationCalculator

        ''' <summary>
        ''' Performs multi-stage inclinometer calibration using genetic algorithm optimization with recency bias
        ''' Uses ALL wall inclinometers with recency-based stage weighting
        ''' </summary>
        Public Function PerformMultiStageInclinometerCalibration(ByRef DS As MOD_DesignSectionClass.DesignSection,
                                                              ByRef P3 As MOD_3D_Project.Project3D_Deep,
                                                              ByRef geneticParams As GeneticParametersInclinometer,
                                                              ByRef selectedInclinometers As List(Of String),
                                                              ByRef DSindex As Integer, ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, ByRef FinalError As Double) As List(Of MODsoils.Soil)

            ' The steps must run in this order. Targets must exist before weighting, and weighting
            ' must finish before any fitness is computed, because every evaluation reads
            ' StageWeight. The optimiser then starts from tempSoils, the list CopyArray fills from
            ' P3.Soils, rather than from P3.Soils itself.
            Console.WriteLine("Starting Multi-Stage Inclinometer Calibration")

            ' Step 1: Collect all inclinometer data across all stages
            Dim multiStageData As MultiStageInclinometerData = CollectAllInclinometerData(DS, selectedInclinometers)

            ' Returning here leaves FinalError and BestFitnessAchieved untouched, and the caller
            ' reports a failed calibration.
            If multiStageData.AllTargets.Count = 0 Then
                Console.WriteLine("No valid inclinometer targets found for calibration")
                Return Nothing
            End If

            Console.WriteLine("Found " & multiStageData.AllTargets.Count & " inclinometer targets across " & (multiStageData.MaxStage + 1) & " stages")

            ' Step 2: Apply recency bias weighting
            multiStageData.ApplyRecencyWeighting()

            ' Step 3: Copy the project soils as the starting point
            Dim tempSoils As New List(Of MODsoils.Soil)
            MODsoils.Soil.CopyArray(P3.Soils, tempSoils, True, False)

            ' Step 4: Perform genetic algorithm optimization for all parameters simultaneously
            Return PerformMultiStageGeneticOptimization(DS, P3, multiStageData, tempSoils, geneticParams, DSindex, MyScratch, FinalError)
        End Function

        ''' <summary>
        ''' Collects inclinometer data from all selected wall inclinometers across all stages
        ''' </summary>
        Private Function CollectAllInclinometerData(ByRef DS As MOD_DesignSectionClass.DesignSection,
                                                  ByRef selectedWallInclinometers As List(Of String)) As MultiStageInclinometerData
            ' Each key is parsed and checked again against the current DS. Keys without exactly
            ' one underscore, with non-numeric parts, or with wall or stage indices out of range
            ' are skipped silently. So are stages with fewer than three fitted points. A target is
            ' added only when extraction yields at least one depth, so the result can be empty
            ' even when keys were supplied.
            Dim multiStageData As New MultiStageInclinometerData()

            For Each inclinoString As String In selectedWallInclinometers
                Dim parts() As String = inclinoString.Split("_"c)
                If parts.Length = 2 Then
                    Dim wallIndex As Integer
                    Dim stageIndex As Integer

                    If Integer.TryParse(parts(0), wallIndex) AndAlso Integer.TryParse(parts(1), stageIndex) Then
                        If wallIndex >= 0 AndAlso wallIndex <= DS.GetNumberOfWalls Then
                            If stageIndex >= 0 AndAlso stageIndex < DS.Staging(wallIndex).S.Count Then

                                Dim stage As MOD_StageClass.Stage = DS.Staging(wallIndex).S(stageIndex)
                                If stage.InclinoRead IsNot Nothing AndAlso
                               stage.InclinoRead.dx_fit IsNot Nothing AndAlso
                               stage.InclinoRead.dx_fit.Count > 2 Then

                                    ' The wall index passed here has already passed the
                                    ' zero-or-above check, so every target built by this loop is a
                                    ' wall inclinometer with node correspondences.
                                    Dim target As New InclinometerCalibrationTarget(stage.InclinoRead, wallIndex, stageIndex)

                                    ' Extract all measured displacement data
                                    If ExtractMeasuredDisplacements(target, DS, wallIndex, stageIndex) Then
                                        multiStageData.AddTarget(target)
                                        Console.WriteLine("Added calibration target: Wall " & wallIndex & ", Stage " & stageIndex)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next

            Return multiStageData
        End Function

        ''' <summary>
        ''' Extracts measured displacement arrays for calibration from one inclinometer
        ''' WORKER: Both iterates through depths AND extracts measured displacements
        ''' </summary>
        Private Function ExtractMeasuredDisplacements(ByRef target As InclinometerCalibrationTarget, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef wallIndex As Integer, ByRef stageIndex As Integer) As Boolean
            ' Walks the reading's z list and reads dx_fit at the same index, so dx_fit needs at
            ' least as many entries as z. A shorter dx_fit throws, the Catch returns False, and
            ' the target is dropped. The arrays are cleared first so a repeated call rebuilds them
            ' instead of appending. For wall targets each depth is mapped to a wall node once,
            ' here, so fitness evaluation only has to index arrays.
            Try
                Dim Imr As MOD_InclinometerMomentConnector.InclinometerMomentResult = target.InclinometerResults

                ' Clear existing arrays
                target.TargetDepths.Clear()
                target.TargetDisplacements.Clear()
                target.WallNodeCorrespondence.Clear()

                ' StgSrcFEM is the same stage the target was built from. For targets made by
                ' CollectAllInclinometerData, the reading tested below is therefore the same
                ' object Imr refers to.
                Dim StgSrcFEM As MOD_StageClass.Stage = DS.Staging(wallIndex).S(stageIndex)

                ' Start of worker: iterate through depths and extract measured displacements
                If StgSrcFEM.InclinoRead IsNot Nothing Then

                    ' For example, a reading with z = {10.0, 8.0, 6.0} and dx_fit = {12, 7, 2}
                    ' yields three depths, three displacements and three node indices. Each entry
                    ' follows the order of z.
                    For i2 = 0 To Imr.z.Count - 1
                        ' Add depth (elevation in meters NAVD88)
                        target.TargetDepths.Add(Imr.z(i2))

                        ' Add measured displacement, which should already be a profile of 
                        ' combined best fit and regression xo and dx profiles (in mm)
                        target.TargetDisplacements.Add(Imr.dx_fit(i2))

                        ' Find corresponding wall node for this depth (only for wall inclinometers)
                        If target.IsWallInclinometer Then
                            Dim nodeIndex As Integer = FindCorrespondingWallNode(Imr.z(i2), DS, wallIndex)
                            target.WallNodeCorrespondence.Add(nodeIndex)
                        Else
                            target.WallNodeCorrespondence.Add(-1) ' Flag for non-wall-based inclinometer
                        End If
                    Next i2
                End If

                ' A reading with an empty z list leaves all three arrays empty, and the target is
                ' rejected.
                target.HasValidData = (target.TargetDepths.Count > 0)
                Return target.HasValidData

            Catch ex As Exception
                Console.WriteLine("Error extracting measured displacements: " & ex.Message)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' SUPERVISOR function: Finds the wall node index that corresponds to a given elevation
        ''' This function is called BY the worker, not the other way around
        ''' </summary>
        Private Function FindCorrespondingWallNode(ByRef MyEL As Double, ByVal DS As MOD_DesignSectionClass.DesignSection, ByVal wallIndex As Integer) As Integer
            ' Uses the wall's result elevations as they stand when targets are collected. The
            ' returned index is stored and reused against the dx array of every individual's
            ' analysis, so the wall's node layout must stay the same between collection and
            ' evaluation.
            Dim iAtTargetEL As Integer = MOD_Walls.Find_iAtEL(DS.Staging(wallIndex).Wres.RES.EL, MyEL)
            Return iAtTargetEL
        End Function

        ''' <summary>
        ''' Performs multi-stage genetic algorithm optimization using all stage inclinometer data with recency weighting
        ''' Updated to support parallel processing for medium and large problems
        ''' </summary>
        Private Function PerformMultiStageGeneticOptimization(ByRef DS As MOD_DesignSectionClass.DesignSection,
                                                           ByRef P3 As MOD_3D_Project.Project3D_Deep,
                                                           ByRef multiStageData As MultiStageInclinometerData,
                                                           ByRef initialSoils As List(Of MODsoils.Soil),
                                                           ByRef geneticParams As GeneticParametersInclinometer,
                                                           ByRef DSindex As Integer, ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, ByRef FinalError As Double) As List(Of MODsoils.Soil)

            ' Decision logic between parallel and sequential processing
            Dim useParallel As Boolean = (Environment.ProcessorCount > 2) AndAlso (geneticParams.PopulationSize >= 6)

            ' Parallel evaluation is chosen when the machine reports more than two logical
            ' processors and the population has at least six individuals. The entry function's 25
            ' individuals therefore run in parallel on any machine with three or more. Both paths
            ' share initialisation, convergence and breeding. The parallel one analyses a clone of
            ' DS per individual, while the sequential one passes DS itself to every analysis.
            If useParallel Then
                Console.WriteLine("Using parallel multi-stage processing with " & Environment.ProcessorCount & " cores")
                Return PerformMultiStageGeneticOptimizationParallel(DS, P3, multiStageData, initialSoils, geneticParams, DSindex, MyScratch, FinalError)
            Else
                Console.WriteLine("Using sequential multi-stage processing (cores: " & Environment.ProcessorCount & ", population: " & geneticParams.PopulationSize & ")")
                Return PerformMultiStageGeneticOptimizationSequential(DS, P3, multiStageData, initialSoils, geneticParams, DSindex, MyScratch, FinalError)
            End If
        End Function

        ''' <summary>
        ''' bestError and bestSoils track the lowest score seen across all generations, not just the
        ''' current one. bestSoils stays Nothing if no individual ever scores below Double.MaxValue,
        ''' and the entry function reads that as a failed calibration.
        ''' </summary>
        Private Function PerformMultiStageGeneticOptimizationSequential(ByRef DS As MOD_DesignSectionClass.DesignSection,
                                               ByRef P3 As MOD_3D_Project.Project3D_Deep,
                                               ByRef multiStageData As MultiStageInclinometerData,
                                               ByRef initialSoils As List(Of MODsoils.Soil),
                                               ByRef geneticParams As GeneticParametersInclinometer,
                                               ByRef DSindex As Integer, ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, ByRef FinalError As Double) As List(Of MODsoils.Soil)

            ' SEQUENTIAL MULTISTAGE OPTIMIZATION
            ' Same multi-stage logic as the parallel version

            Console.WriteLine("Starting Sequential Multi-Stage Genetic Algorithm Optimization")
            Console.WriteLine("Population Size: " & geneticParams.PopulationSize)
            Console.WriteLine("Generations: " & geneticParams.NumGenerations)
            Console.WriteLine("Total Inclinometer Data Points: " & multiStageData.TotalDataPoints)
            Console.WriteLine("Stages with Data: " & (multiStageData.MaxStage + 1))
            ' One Random created without a seed drives initial perturbation, selection, crossover
            ' and mutation, so repeated runs on the same data generally end with different soils.
            Dim rand As New Random()
            Dim bestError As Double = Double.MaxValue
            Dim bestSoils As List(Of MODsoils.Soil) = Nothing
            ' previousBestError changes in two places. When a new best is found during evaluation,
            ' it takes the best from before that improvement. At the end of each generation, it
            ' takes bestError. CheckConvergenceCriteria therefore sees only the size of the latest
            ' single improvement, or zero if there was none. Bests of 0.020, then 0.015, then
            ' 0.014 within one generation give a gap of 0.001, not 0.006.
            Dim previousBestError As Double = Double.MaxValue
            ' Passed ByRef to CheckConvergenceCriteria so the count carries across generations. A
            ' new best found during evaluation also resets it to zero before the check runs.
            Dim generationsWithoutImprovement As Integer = 0
            Dim convergenceHistory As New List(Of Double)

            ' Handle no targets case
            If multiStageData.AllTargets.Count = 0 Then
                Console.WriteLine("No calibration targets - returning original soils")
                Return initialSoils
            End If

            ' Initialize population
            Dim population As New List(Of List(Of MODsoils.Soil))
            ' Each initial individual comes from CreateIndividual. It perturbs every varied soil
            ' of initialSoils, by up to ±20% for most parameters, ±10% for FR and ±15% for m, OCR
            ' and Go, before clamping to type-specific bounds.
            For i = 1 To geneticParams.PopulationSize
                population.Add(CreateIndividual(initialSoils, rand, geneticParams.EnableResidualStrengths))
            Next

            ' Evolution loop - SEQUENTIAL processing
            For generation = 1 To geneticParams.NumGenerations
                Console.WriteLine("Generation " & generation & " of " & geneticParams.NumGenerations)

                ' Evaluate each individual sequentially
                Dim fitness(geneticParams.PopulationSize - 1) As Double
                Dim failureCount As Integer = 0

                ' fitness(p) lines up with population(p), and CreateNextGeneration relies on that
                ' pairing. An individual whose evaluation threw keeps Double.MaxValue, so it loses
                ' every tournament against a scored one and sorts last for elitism.
                For p As Integer = 0 To geneticParams.PopulationSize - 1
                    Try
                        ' SEQUENTIAL: Call evaluation function directly instead of QueueUserWorkItem
                        fitness(p) = EvaluateMultiStageFitness(DS, P3, population(p), multiStageData, DSindex, MyScratch)

                        ' Update best solution
                        If fitness(p) < bestError Then
                            ' The comparison is strict, so an individual that only equals the
                            ' current best does not replace it. bestSoils receives a new list
                            ' filled by CopyArray, rather than a reference to the population entry
                            ' that later generations replace.
                            previousBestError = bestError
                            bestError = fitness(p)
                            bestSoils = New List(Of MODsoils.Soil)
                            MODsoils.Soil.CopyArray(population(p), bestSoils, True, False)
                            Console.WriteLine("  New best solution: Fitness = " & bestError.ToString("0.000"))

                            ' Reset convergence tracking
                            generationsWithoutImprovement = 0
                        End If
                    Catch ex As Exception
                        fitness(p) = Double.MaxValue
                        ' Exceptions from the evaluation arrive here. The analysis function
                        ' catches its own errors, and its Nothing result scores Double.MaxValue
                        ' without adding to failureCount.
                        failureCount += 1
                        Console.WriteLine("  Individual " & p & " evaluation failed: " & ex.Message)
                    End Try
                Next

                ' Error handling - too many failures
                If failureCount > geneticParams.PopulationSize * 0.5 Then
                    ' Only a warning, and the generation carries on. failureCount counts thrown
                    ' evaluations only, so with 25 individuals the warning needs 13 or more.
                    Console.WriteLine("Warning: Over 50% of evaluations failed in generation " & generation)
                    If MyScratch IsNot Nothing Then
                        MyScratch.WriteMSG("    Warning: High failure rate in genetic algorithm")
                    End If
                End If

                ' Track convergence history
                convergenceHistory.Add(bestError)

                ' Adaptive convergence checking for multi-stage (longer convergence)
                If generation >= 5 Then
                    ' Convergence is not tested in generations 1 to 4, so at least five
                    ' generations run unless NumGenerations is smaller. When a test passes, the
                    ' loop exits before breeding, so the last scored population is the final one.
                    If CheckConvergenceCriteria(generation, bestError, previousBestError, generationsWithoutImprovement, convergenceHistory, MyScratch) Then
                        Exit For
                    End If
                End If

                ' Create next generation
                population = CreateNextGeneration(population, fitness, geneticParams, rand)
                ' Sets the baseline for the next generation's stagnation test. If no individual
                ' beats bestError next time, the two values are equal and the check counts a
                ' stagnant generation.
                previousBestError = bestError
            Next

            ' Store results and log completion
            geneticParams.BestFitnessAchieved = bestError
            ' FinalError reaches the original caller through the chain of ByRef parameters. It is
            ' Double.MaxValue when no evaluation succeeded. The two thresholds passed to the log
            ' equal the defaults used by CheckConvergenceCriteria.
            FinalError = bestError
            LogOptimizationResults(bestError, 0.005, 0.01)

            Return bestSoils

        End Function

        ' Parallel multi-stage genetic algorithm optimization
        Private Function PerformMultiStageGeneticOptimizationParallel(ByRef DS As MOD_DesignSectionClass.DesignSection,
                                                                   ByRef P3 As MOD_3D_Project.Project3D_Deep,
                                                                   ByRef multiStageData As MultiStageInclinometerData,
                                                                   ByRef initialSoils As List(Of MODsoils.Soil),
                                                                   ByRef geneticParams As GeneticParametersInclinometer,
                                                                   ByRef DSindex As Integer, ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, ByRef FinalError As Double) As List(Of MODsoils.Soil)

            Console.WriteLine("Starting Parallel Multi-Stage Genetic Algorithm Optimization")
            Console.WriteLine("Population Size: " & geneticParams.PopulationSize)
            Console.WriteLine("Generations: " & geneticParams.NumGenerations)
            Console.WriteLine("Total Inclinometer Data Points: " & multiStageData.TotalDataPoints)
            Console.WriteLine("Stages with Data: " & (multiStageData.MaxStage + 1))
            Console.WriteLine("CPU Cores Available: " & Environment.ProcessorCount)

            Dim rand As New Random()
            Dim bestError As Double = Double.MaxValue
            Dim bestSoils As List(Of MODsoils.Soil) = Nothing
            ' Guards bestError, bestSoils, previousBestError and generationsWithoutImprovement
            ' while work items run. The main thread reads them only after WaitOne returns, when
            ' every item has passed its locked update.
            Dim lockObject As Object = New Object()
            Dim previousBestError As Double = Double.MaxValue
            Dim generationsWithoutImprovement As Integer = 0
            Dim convergenceHistory As New List(Of Double)

            ' Handle no targets case
            If multiStageData.AllTargets.Count = 0 Then
                Console.WriteLine("No calibration targets - returning original soils")
                Return initialSoils
            End If

            ' Initialize population
            Dim population As New List(Of List(Of MODsoils.Soil))
            For i = 1 To geneticParams.PopulationSize
                population.Add(CreateIndividual(initialSoils, rand, geneticParams.EnableResidualStrengths))
            Next

            ' Evolution loop - PARALLEL processing
            For generation = 1 To geneticParams.NumGenerations
                Console.WriteLine("Generation " & generation & " of " & geneticParams.NumGenerations)

                ' Parallel evaluation with proper synchronization
                Dim fitness(geneticParams.PopulationSize - 1) As Double
                Dim failureCount As Integer = 0
                ' ByRef parameters cannot be used inside a lambda in Visual Basic, so DS, P3,
                ' multiStageData and DSindex are copied into locals that the queued work items
                ' capture. The locals refer to the same objects, so every work item reads the same
                ' targets and starts from the same DS.
                Dim localDS As MOD_DesignSectionClass.DesignSection = DS
                Dim localP3 As MOD_3D_Project.Project3D_Deep = P3
                Dim localMultiStageData As MultiStageInclinometerData = multiStageData
                Dim localDSindex As Integer = DSindex
                ' completedTasks counts finished work items, whether they scored or threw. The
                ' item that brings it to totalTasks sets the event, so the main thread resumes
                ' only once every individual has a fitness value.
                Dim completedTasks As Integer = 0
                Dim totalTasks As Integer = geneticParams.PopulationSize
                ' A new event is created each generation and disposed after the wait, so a signal
                ' from an earlier generation can never release a later wait.
                Dim completionEvent As New ManualResetEvent(False)

                For p As Integer = 0 To geneticParams.PopulationSize - 1
                    ' Copied inside the loop body so each work item captures its own index and
                    ' soil list rather than the loop variable, which may have moved on before the
                    ' item runs.
                    Dim taskIndex As Integer = p
                    Dim taskSoils As List(Of MODsoils.Soil) = population(taskIndex)

                    ThreadPool.QueueUserWorkItem(Sub(state)
                                                     Try
                                                         ' Each work item runs its analysis on the object
                                                         ' returned by localDS.Clone instead of on DS. Only
                                                         ' the shared P3 and target data are read by all
                                                         ' items.
                                                         Dim DScopy As MOD_DesignSectionClass.DesignSection = localDS.Clone(localP3)

                                                         ' Use thread-safe evaluation function
                                                         Dim result = EvaluateMultiStageFitnessForThreading(DScopy, localP3, taskSoils, localMultiStageData, localDSindex, taskIndex)

                                                         ' Each item writes only its own slot of fitness, so
                                                         ' the array needs no lock.
                                                         fitness(taskIndex) = result

                                                         ' Update best solution with proper locking
                                                         SyncLock lockObject
                                                             ' Work items reach this lock in completion order,
                                                             ' which varies between runs. Among equal scores, the
                                                             ' item that finishes first is the one kept.
                                                             If result < bestError Then
                                                                 previousBestError = bestError
                                                                 bestError = result
                                                                 bestSoils = New List(Of MODsoils.Soil)
                                                                 MODsoils.Soil.CopyArray(taskSoils, bestSoils, True, False)
                                                                 Console.WriteLine("  New best solution: Fitness = " & bestError.ToString("0.000"))

                                                                 ' Reset convergence tracking
                                                                 generationsWithoutImprovement = 0
                                                             End If
                                                         End SyncLock

                                                     Catch ex As Exception
                                                         ' Exceptions from the evaluation arrive here. The
                                                         ' analysis function catches its own errors, and its
                                                         ' Nothing result scores Double.MaxValue, which leaves
                                                         ' failureCount unchanged.
                                                         Console.WriteLine("  Individual " & taskIndex & " evaluation failed: " & ex.Message)
                                                         fitness(taskIndex) = Double.MaxValue
                                                         ' failureCount is a local shared by every work item,
                                                         ' so it is incremented with Interlocked, because a
                                                         ' plain += could lose counts when items finish
                                                         ' together.
                                                         Interlocked.Increment(failureCount)
                                                     End Try

                                                     ' Check if all tasks completed
                                                     If Interlocked.Increment(completedTasks) = totalTasks Then
                                                         completionEvent.Set()
                                                     End If
                                                 End Sub)
                Next

                ' Wait for all parallel evaluations to complete
                completionEvent.WaitOne()
                completionEvent.Reset()
                completionEvent.Dispose()

                ' Error handling - too many failures
                If failureCount > geneticParams.PopulationSize * 0.5 Then
                    Console.WriteLine("Warning: Over 50% of evaluations failed in generation " & generation)
                    If MyScratch IsNot Nothing Then
                        MyScratch.WriteMSG("    Warning: High failure rate in parallel genetic algorithm")
                    End If
                End If

                ' Track convergence history
                convergenceHistory.Add(bestError)

                ' Adaptive convergence checking for multi-stage (longer convergence)
                If generation >= 5 Then
                    ' Convergence checking and breeding run on this thread only after all fitness
                    ' values are in, exactly as in the sequential path.
                    If CheckConvergenceCriteria(generation, bestError, previousBestError, generationsWithoutImprovement, convergenceHistory, MyScratch) Then
                        Exit For
                    End If
                End If

                ' Create next generation
                population = CreateNextGeneration(population, fitness, geneticParams, rand)
                previousBestError = bestError
            Next

            ' Store results and log completion
            geneticParams.BestFitnessAchieved = bestError
            FinalError = bestError
            LogOptimizationResults(bestError, 0.005, 0.01)

            Return bestSoils

        End Function

        ' Check convergence criteria for multi-stage optimization
        Private Function CheckConvergenceCriteria(generation As Integer, bestError As Double, previousBestError As Double,
                                      ByRef generationsWithoutImprovement As Integer,
                                      convergenceHistory As List(Of Double),
                                      MyScratch As MOD_ScratchWriter.ScratchWriter,
                                      Optional EXCELLENT_FITNESS As Double = 0.005,
                                      Optional GOOD_FITNESS As Double = 0.01,
                                      Optional MAX_GENERATIONS_NO_IMPROVEMENT As Integer = 8,
                                      Optional MIN_IMPROVEMENT_THRESHOLD As Double = 0.0005) As Boolean


            ' Early termination for excellent solutions
            If bestError <= EXCELLENT_FITNESS Then
                ' The tests run in order, and the first that passes ends the run. The run stops at
                ' a score at or below 0.005 at any checked generation, or at or below 0.01 from
                ' generation 10. It also stops after eight counted stagnant generations, or from
                ' generation 10 when the last five recorded bests span less than 0.0005. Both
                ' callers pass only the first six arguments, so these defaults always apply.
                Console.WriteLine("Converged: Excellent fitness achieved (" & bestError.ToString("0.000") & ")")
                If MyScratch IsNot Nothing Then
                    MyScratch.WriteMSG("    Converged: Excellent fitness achieved")
                End If
                Return True
            End If

            ' Check for "good enough" solution for early termination
            If generation >= 10 AndAlso bestError <= GOOD_FITNESS Then
                ' A best of 0.008 at generation 7 does not stop the run here, but the same value
                ' at generation 10 does.
                Console.WriteLine("Converged: Good fitness achieved (" & bestError.ToString("0.000") & ") after " & generation & " generations")
                If MyScratch IsNot Nothing Then
                    MyScratch.WriteMSG("    Converged: Good fitness achieved")
                End If
                Return True
            End If

            ' Check for stagnation
            If bestError = previousBestError Then
                ' A generation counts as stagnant when the best did not change or the latest
                ' improvement was below 0.0005. For example, 0.0130 to 0.0127, a gap of 0.0003,
                ' adds one, while a gap of 0.0006 resets the count. Generations 1 to 4 are never
                ' counted, because the check is first called at generation 5.
                generationsWithoutImprovement += 1
            Else
                Dim improvementMagnitude As Double = previousBestError - bestError
                If improvementMagnitude < MIN_IMPROVEMENT_THRESHOLD Then
                    generationsWithoutImprovement += 1
                Else
                    generationsWithoutImprovement = 0
                End If
            End If

            ' Multiple convergence criteria
            If generationsWithoutImprovement >= MAX_GENERATIONS_NO_IMPROVEMENT Then
                ' With the default limit of eight and counting from generation 5, the earliest
                ' stop for stagnation is generation 12.
                Console.WriteLine("Converged: No significant improvement for " & generationsWithoutImprovement & " generations")
                If MyScratch IsNot Nothing Then
                    MyScratch.WriteMSG("    Converged: Stagnation detected")
                End If
                Return True
            End If

            ' Check for diminishing returns
            If generation >= 10 AndAlso convergenceHistory.Count >= 5 Then
                ' convergenceHistory gains one entry per generation before this check, so from
                ' generation 10 it holds at least ten. The window is the last five bests,
                ' including the current one. Bests of 0.0120, 0.0120, 0.0118, 0.0117 and 0.0116
                ' span 0.0004 and stop the run.
                Dim recentImprovements = convergenceHistory.Skip(convergenceHistory.Count - 5).ToList()
                Dim recentRange = recentImprovements.Max() - recentImprovements.Min()
                If recentRange < MIN_IMPROVEMENT_THRESHOLD Then
                    Console.WriteLine("Converged: Diminishing returns detected")
                    If MyScratch IsNot Nothing Then
                        MyScratch.WriteMSG("    Converged: Diminishing returns")
                    End If
                    Return True
                End If
            End If

            Return False
        End Function

        ' Create next generation with elitism and crossover/mutation
        Private Function CreateNextGeneration(population As List(Of List(Of MODsoils.Soil)),
                                            fitness As Double(),
                                            geneticParams As GeneticParametersInclinometer,
                                            random As Random) As List(Of List(Of MODsoils.Soil))

            ' Builds a population of exactly PopulationSize lists from the scored one. The
            ' EliteCount best come first, and the rest are bred by tournament selection, optional
            ' crossover and mutation. Parent indices refer to the old population and fitness
            ' array, so the two must be aligned and of equal length.
            Dim newPopulation As New List(Of List(Of MODsoils.Soil))

            ' Elite preservation
            Dim eliteIndices = GetEliteIndices(fitness, geneticParams.EliteCount)
            ' Elites are copied without mutation, so the best individuals of a generation are
            ' scored again in the next. That second scoring looks up their parameter hash in the
            ' analysis cache.
            For Each index In eliteIndices
                Dim eliteSoils As New List(Of MODsoils.Soil)
                MODsoils.Soil.CopyArray(population(index), eliteSoils, True, False)
                newPopulation.Add(eliteSoils)
            Next

            ' Generate remaining population through selection, crossover, and mutation
            While newPopulation.Count < geneticParams.PopulationSize
                ' Tournament selection
                Dim parent1Index = TournamentSelection(fitness, 3, random)
                ' The two tournaments are independent and can return the same index. Crossover
                ' then recombines a list with itself.
                Dim parent2Index = TournamentSelection(fitness, 3, random)

                ' Crossover
                Dim offspring As List(Of MODsoils.Soil)
                ' With CrossoverRate 0.8, about four offspring in five mix soils from both
                ' parents, and the rest start as a copy of parent1. Mutation follows in both
                ' cases.
                If random.NextDouble() < geneticParams.CrossoverRate Then
                    offspring = CrossoverSoils(population(parent1Index), population(parent2Index), random)
                Else
                    offspring = New List(Of MODsoils.Soil)
                    MODsoils.Soil.CopyArray(population(parent1Index), offspring, True, False)
                End If

                ' Mutation
                MutateSoils(offspring, random, geneticParams.MutationRate)

                newPopulation.Add(offspring)
            End While

            Return newPopulation
        End Function

        ''' <summary>
        ''' Writes only to the console. A score of 0.015 prints ACCEPTABLE, and the Double.MaxValue
        ''' left by a run with no successful evaluation prints POOR.
        ''' </summary>
        Private Sub LogOptimizationResults(bestError As Double, EXCELLENT_FITNESS As Double, GOOD_FITNESS As Double)
            Console.WriteLine("Multi-stage optimization complete. Best fitness: " & bestError.ToString("0.000"))
            Console.WriteLine(AnalysisCacheManager.GetCacheStatistics())

            ' Log final results for comparison
            If bestError <= EXCELLENT_FITNESS Then
                Console.WriteLine("Result quality: EXCELLENT (< 5mm RMSE)")
            ElseIf bestError <= GOOD_FITNESS Then
                Console.WriteLine("Result quality: GOOD (< 10mm RMSE)")
            ElseIf bestError <= 0.02 Then
                Console.WriteLine("Result quality: ACCEPTABLE (< 20mm RMSE)")
            Else
                Console.WriteLine("Result quality: POOR (> 20mm RMSE) - Consider reviewing input data")
            End If
        End Sub

        ' Thread-safe cache management functions for multi-stage processing
#Region "Thread-Safe Cache Management Multistage"

        ''' <summary>
        ''' Thread-safe cache check
        ''' </summary>
        Private Function CheckCacheThreadSafe(soilHash As String) As CachedAnalysisResult
            ' Locks the shared dictionary itself, so lookups and additions from all work items are
            ' serialised on that one object. The hit and miss counters are changed inside the lock
            ' for the same reason. On a hit the stored entry is returned, and callers here only
            ' read from it.
            SyncLock AnalysisCacheManager.AnalysisCache
                Dim cachedResult As CachedAnalysisResult = Nothing
                If AnalysisCacheManager.AnalysisCache.TryGetValue(soilHash, cachedResult) Then
                    AnalysisCacheManager.IncrementCacheHits()
                    Return cachedResult
                End If
                AnalysisCacheManager.IncrementCacheMisses()
                Return Nothing
            End SyncLock
        End Function

        ''' <summary>
        ''' Thread-safe cache add
        ''' </summary>
        Private Sub AddToCacheThreadSafe(soilHash As String, cacheResult As CachedAnalysisResult)
            ' Two work items scoring identical soils can both miss and both run the analysis. The
            ' first to add keeps its entry and the later result is dropped, so an entry is never
            ' overwritten.
            SyncLock AnalysisCacheManager.AnalysisCache
                If Not AnalysisCacheManager.AnalysisCache.ContainsKey(soilHash) Then
                    AnalysisCacheManager.AnalysisCache(soilHash) = cacheResult
                End If
            End SyncLock
        End Sub

#End Region

        ' Evaluates the weighted multi-stage fitness of a soil set (sequential use)
        Private Function EvaluateMultiStageFitness(ByRef DS As MOD_DesignSectionClass.DesignSection,
                                                 ByRef P3 As MOD_3D_Project.Project3D_Deep,
                                                 ByRef testSoils As List(Of MODsoils.Soil),
                                                 ByRef multiStageData As MultiStageInclinometerData,
                                                 ByRef DSindex As Integer, ByRef MyScratch As MOD_ScratchWriter.ScratchWriter) As Double
            ' The score is the sum of each target's RMSE times its StageWeight, divided by the sum
            ' of those weights, over targets with a computed profile. Target A with RMSE 0.004 at
            ' weight 1.0 and target B with RMSE 0.010 at weight 0.6 give (0.004 + 0.006) / 1.6 =
            ' 0.00625. Lower is better, and Double.MaxValue means nothing could be scored.
            Try
                ' Step 1: Run complete FEM analysis and extract ALL stage displacements
                Dim allStageResults As Dictionary(Of String, List(Of Double)) = RunCompleteMultiStageAnalysis(
                DS, P3, testSoils, multiStageData, DSindex, MyScratch)

                If allStageResults Is Nothing Then
                    Return Double.MaxValue
                End If

                ' Step 2: Calculate weighted fitness across all stages and targets
                Dim totalWeightedError As Double = 0.0
                Dim totalWeight As Double = 0.0

                For Each target In multiStageData.AllTargets
                    ' Create unique key for this target
                    Dim targetKey As String = target.WallIndex & "_" & target.StageNumber

                    If allStageResults.ContainsKey(targetKey) Then
                        Dim calculatedDisplacements As List(Of Double) = allStageResults(targetKey)

                        ' Calculate RMSE for this specific target
                        Dim targetError As Double = 0.0
                        Dim validPoints As Integer = 0

                        ' Points are paired by position, so the computed profile must be built in
                        ' the same order as TargetDisplacements. Extra points on either side are
                        ' ignored rather than penalised.
                        For i = 0 To Math.Min(target.TargetDisplacements.Count, calculatedDisplacements.Count) - 1
                            Dim error_val As Double = target.TargetDisplacements(i) - calculatedDisplacements(i)
                            targetError += error_val * error_val
                            validPoints += 1
                        Next

                        If validPoints > 0 Then
                            Dim targetRMSE As Double = Math.Sqrt(targetError / validPoints)

                            ' Apply recency weight and add to total
                            totalWeightedError += targetRMSE * target.StageWeight
                            totalWeight += target.StageWeight
                        End If
                    End If
                Next

                ' Step 3: Return weighted average RMSE as fitness
                Return If(totalWeight > 0, totalWeightedError / totalWeight, Double.MaxValue)

            Catch ex As Exception
                Console.WriteLine("Multi-stage fitness evaluation failed: " & ex.Message)
                Throw
            End Try
        End Function

        ''' <summary>
        ''' Evaluates the weighted multi-stage fitness of a soil set
        ''' Updated to include thread safety for parallel calls
        ''' </summary>
        Private Function EvaluateMultiStageFitnessForThreading(
                                                 ByRef DS As MOD_DesignSectionClass.DesignSection,
                                                 ByRef P3 As MOD_3D_Project.Project3D_Deep,
                                                 ByRef testSoils As List(Of MODsoils.Soil),
                                                 ByRef multiStageData As MultiStageInclinometerData,
                                                 ByRef DSindex As Integer,
                                                 ByRef MyTaskIndex As Integer) As Double
            ' Scores exactly as EvaluateMultiStageFitness does, but the analysis runs on the clone
            ' passed as DS and takes the task index instead of a scratch writer, so work items
            ' write nothing to the scratch file.
            Try
                ' Step 1: Run complete FEM analysis and extract ALL stage displacements
                Dim allStageResults As Dictionary(Of String, List(Of Double)) = RunCompleteMultiStageAnalysisForMultithread(
                    DS, P3, testSoils, multiStageData, DSindex, MyTaskIndex)

                If allStageResults Is Nothing Then Return Double.MaxValue

                ' Step 2: Calculate weighted fitness across all stages and targets
                Dim totalWeightedError As Double = 0.0
                Dim totalWeight As Double = 0.0

                For Each target In multiStageData.AllTargets
                    ' Create unique key for this target
                    Dim targetKey As String = target.WallIndex & "_" & target.StageNumber

                    If allStageResults.ContainsKey(targetKey) Then
                        Dim calculatedDisplacements As List(Of Double) = allStageResults(targetKey)

                        ' Calculate RMSE for this specific target
                        Dim targetError As Double = 0.0
                        Dim validPoints As Integer = 0

                        For i = 0 To Math.Min(target.TargetDisplacements.Count, calculatedDisplacements.Count) - 1
                            Dim error_val As Double = target.TargetDisplacements(i) - calculatedDisplacements(i)
                            targetError += error_val * error_val
                            validPoints += 1
                        Next

                        If validPoints > 0 Then
                            Dim targetRMSE As Double = Math.Sqrt(targetError / validPoints)

                            ' Apply recency weight and add to total
                            totalWeightedError += targetRMSE * target.StageWeight
                            totalWeight += target.StageWeight
                        End If
                    End If
                Next

                ' Step 3: Return weighted average RMSE as fitness
                Return If(totalWeight > 0, totalWeightedError / totalWeight, Double.MaxValue)

            Catch ex As Exception
                ' Errors are passed on to the queued work item, which logs them and counts the
                ' individual as failed.
                Throw
            End Try
        End Function


        ' MULTITHREAD VERSION - Performs complete multi-stage FEM analysis and extracts displacements for ALL stages
        Private Function RunCompleteMultiStageAnalysisForMultithread(
                                        ByRef DS As MOD_DesignSectionClass.DesignSection,
                                        ByRef P3 As MOD_3D_Project.Project3D_Deep,
                                        ByRef testSoils As List(Of MODsoils.Soil),
                                        ByRef multiStageData As MultiStageInclinometerData,
                                        ByRef DSindex As Integer, ByRef TaskIndex As Integer) As Dictionary(Of String, List(Of Double))
            ' The cache comes first. The key is the hash of the varied soil parameters, and a hit
            ' skips both the FEM analysis and the support routine, building predictions from the
            ' stored wall deflections. On a miss, PerformFEMforParallel runs with the task index.
            ' The deflections of every wall are then copied into a new entry, and predictions are
            ' read from DS, here the work item's clone. Any exception returns Nothing, which the
            ' caller scores as Double.MaxValue without counting a failure.
            Try

                ' Create a hash of the current soil parameters for cache lookup
                Dim soilParameterHash As String = GenerateSoilParameterHash(testSoils)

                ' Check cache first using thread-safe method
                Dim cachedResult As CachedAnalysisResult = CheckCacheThreadSafe(soilParameterHash)
                If cachedResult IsNot Nothing Then
                    Console.WriteLine("  Using cached multi-stage analysis results")
                    Return ExtractAllStageDisplacementsFromCache(cachedResult, multiStageData, DS)
                End If

                ' No cache hit - run new analysis
                Console.WriteLine("  Running new complete FEM analysis")

                ' Run complete FEM analysis
                DS.PerformFEMforParallel(DSindex, DS, testSoils, TaskIndex)

                ' Run new Support routine
                Dim NewSup As New MOD_Supports.Support_New
                NewSup.PassThermalLoadsToSupportsAllStages(DS.Supports, True, P3)

                ' Create new cached result
                Dim newCachedResult As New CachedAnalysisResult()
                newCachedResult.SoilParameterHash = soilParameterHash
                newCachedResult.DSindex = DSindex
                newCachedResult.AnalysisSuccessful = True

                ' Cache the deflection results for ALL stages
                For wall = 0 To DS.GetNumberOfWalls
                    ' A wall without results still gets a Nothing entry, so WallDisplacements
                    ' stays indexed by wall number. The cache reader checks for Nothing before
                    ' using an entry.
                    If DS.Staging(wall).Wres.dx IsNot Nothing Then
                        Dim wallDisplacements(DS.Staging(wall).Wres.dx.GetUpperBound(0), DS.Staging(wall).Wres.dx.GetUpperBound(1)) As Double
                        ' Array.Copy treats both two-dimensional arrays as one run of Length
                        ' elements. Because the new array has the same bounds, each node and stage
                        ' value lands in the same position. Later changes to the wall's dx array
                        ' therefore leave the cached values as they are.
                        Array.Copy(DS.Staging(wall).Wres.dx, wallDisplacements, DS.Staging(wall).Wres.dx.Length)
                        newCachedResult.WallDisplacements.Add(wallDisplacements)
                    Else
                        newCachedResult.WallDisplacements.Add(Nothing)
                    End If
                Next

                ' Add to cache using thread-safe method
                AddToCacheThreadSafe(soilParameterHash, newCachedResult)

                ' Extract displacements from the fresh analysis for ALL stages
                Return ExtractAllStageDisplacementsFromAnalysis(DS, multiStageData)

            Catch ex As Exception
                Console.WriteLine("Error in RunCompleteMultiStageAnalysis: " & ex.Message)
                Return Nothing
            End Try
        End Function


        Private Function RunCompleteMultiStageAnalysis(
                                ByRef DS As MOD_DesignSectionClass.DesignSection,
                                ByRef P3 As MOD_3D_Project.Project3D_Deep,
                                ByRef testSoils As List(Of MODsoils.Soil),
                                ByRef multiStageData As MultiStageInclinometerData,
                                ByRef DSindex As Integer, ByRef MyScratch As MOD_ScratchWriter.ScratchWriter) As Dictionary(Of String, List(Of Double))
            ' Sequential twin of the multithread version, with the same cache key and entry
            ' layout. Here the analysis runs through PerformFEM with the scratch writer on the DS
            ' given. Errors are also written to the scratch file before Nothing is returned.
            Try

                ' Create a hash of the current soil parameters for cache lookup
                Dim soilParameterHash As String = GenerateSoilParameterHash(testSoils)

                ' Check cache first using thread-safe method
                Dim cachedResult As CachedAnalysisResult = CheckCacheThreadSafe(soilParameterHash)
                If cachedResult IsNot Nothing Then
                    Console.WriteLine("  Using cached multi-stage analysis results")
                    Return ExtractAllStageDisplacementsFromCache(cachedResult, multiStageData, DS)
                End If

                ' No cache hit - run new analysis
                Console.WriteLine("  Running new complete FEM analysis")

                ' Run complete FEM analysis (sequential)
                DS.PerformFEM(DSindex, DS, testSoils, MyScratch)

                ' Run new Support routine (sequential)
                Dim NewSup As New MOD_Supports.Support_New
                NewSup.PassThermalLoadsToSupportsAllStages(DS.Supports, True, P3)

                ' Create new cached result
                Dim newCachedResult As New CachedAnalysisResult() With {
        .SoilParameterHash = soilParameterHash,
        .DSindex = DSindex,
        .AnalysisSuccessful = True
    }

                ' Cache the deflection results for ALL stages
                For wall = 0 To DS.GetNumberOfWalls
                    If DS.Staging(wall).Wres.dx IsNot Nothing Then
                        Dim wallDisplacements(DS.Staging(wall).Wres.dx.GetUpperBound(0), DS.Staging(wall).Wres.dx.GetUpperBound(1)) As Double
                        Array.Copy(DS.Staging(wall).Wres.dx, wallDisplacements, DS.Staging(wall).Wres.dx.Length)
                        newCachedResult.WallDisplacements.Add(wallDisplacements)
                    Else
                        newCachedResult.WallDisplacements.Add(Nothing)
                    End If
                Next

                ' Add to cache using thread-safe method
                AddToCacheThreadSafe(soilParameterHash, newCachedResult)

                ' Extract displacements from the fresh analysis for ALL stages
                Return ExtractAllStageDisplacementsFromAnalysis(DS, multiStageData)

            Catch ex As Exception
                Console.WriteLine("Error in RunCompleteMultiStageAnalysis: " & ex.Message)
                If MyScratch IsNot Nothing Then
                    MyScratch.WriteMSG("    Error in multi-stage analysis: " & ex.Message)
                End If
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Extract displacements for ALL stages from fresh analysis results
        ''' </summary>
        Private Function ExtractAllStageDisplacementsFromAnalysis(
        DS As MOD_DesignSectionClass.DesignSection,
        multiStageData As MultiStageInclinometerData) As Dictionary(Of String, List(Of Double))

            ' Produces one computed profile per target, keyed "wall_stage" as in the fitness
            ' functions. Wall targets read dx at the stored node and the target's stage,
            ' multiplied by ConvDX. A node outside dx's rows, or a stage beyond its columns, gives
            ' 0.0 rather than an error, so those points still count in the RMSE against a zero
            ' prediction.
            Dim allStageResults As New Dictionary(Of String, List(Of Double))
            ' ConvDX scales every computed deflection before it is compared with dx_fit. It is
            ' read once per call, so a factor of 1000 would turn a computed 0.012 into 12.
            Dim convDX As Double = DS.ProjectInfo.ConvDX

            For Each target In multiStageData.AllTargets
                Dim targetKey As String = target.WallIndex & "_" & target.StageNumber
                Dim calculatedDisplacements As New List(Of Double)

                If target.IsWallInclinometer Then
                    ' Wall inclinometer - use direct wall node correspondence
                    Dim wallIndex As Integer = target.WallIndex
                    If wallIndex >= 0 AndAlso wallIndex <= DS.GetNumberOfWalls Then
                        For i = 0 To target.WallNodeCorrespondence.Count - 1
                            Dim nodeIndex As Integer = target.WallNodeCorrespondence(i)
                            If nodeIndex >= 0 AndAlso nodeIndex <= DS.Staging(wallIndex).Wres.dx.GetUpperBound(0) Then
                                Dim calculatedDisp As Double = 0.0
                                If target.StageNumber <= DS.Staging(wallIndex).Wres.dx.GetUpperBound(1) Then
                                    calculatedDisp = DS.Staging(wallIndex).Wres.dx(nodeIndex, target.StageNumber) * convDX
                                End If
                                calculatedDisplacements.Add(calculatedDisp)
                            Else
                                calculatedDisplacements.Add(0.0)
                            End If
                        Next
                    Else
                        For i = 0 To target.TargetDisplacements.Count - 1
                            calculatedDisplacements.Add(0.0)
                        Next
                    End If

                Else
                    ' Soil-based inclinometer - interpolate from nearest wall
                    Dim nearestWallIndex As Integer = FindNearestWallToSoilInclinometer(target, DS)
                    ' Non-wall targets use the wall whose result x lies closest to the reading's
                    ' X. For each depth they take the displacement at the node Find_iAtEL returns
                    ' for that elevation.
                    If nearestWallIndex >= 0 Then
                        For i = 0 To target.TargetDepths.Count - 1
                            Dim depth As Double = target.TargetDepths(i)
                            Dim interpDisp As Double = InterpolateWallDisplacementAtDepth(DS, nearestWallIndex, depth, target.StageNumber, convDX)
                            calculatedDisplacements.Add(interpDisp)
                        Next
                    Else
                        For i = 0 To target.TargetDisplacements.Count - 1
                            calculatedDisplacements.Add(0.0)
                        Next
                    End If
                End If

                ' Keys are unique here, because the caller lists each wall and stage pair once. A
                ' repeated pair would make the later target overwrite the earlier one's profile.
                allStageResults(targetKey) = calculatedDisplacements
            Next

            Return allStageResults
        End Function

        ''' <summary>
        ''' Extract displacements for ALL stages from cached results
        ''' </summary>
        Private Function ExtractAllStageDisplacementsFromCache(
        cachedResult As CachedAnalysisResult,
        multiStageData As MultiStageInclinometerData,
        DS As MOD_DesignSectionClass.DesignSection) As Dictionary(Of String, List(Of Double))

            ' Mirrors the fresh-analysis extraction but reads the deflection arrays stored in the
            ' cache entry. Only ConvDX and, for non-wall targets, the wall elevations still come
            ' from the DS passed in. A wall index beyond the cached list, or a Nothing entry,
            ' gives zeros for every point of that target.
            Dim allStageResults As New Dictionary(Of String, List(Of Double))
            Dim convDX As Double = DS.ProjectInfo.ConvDX

            For Each target In multiStageData.AllTargets
                Dim targetKey As String = target.WallIndex & "_" & target.StageNumber
                Dim calculatedDisplacements As New List(Of Double)

                If target.IsWallInclinometer Then
                    ' Wall inclinometer - use cached wall deflections
                    Dim wallIndex As Integer = target.WallIndex
                    If wallIndex >= 0 AndAlso wallIndex < cachedResult.WallDisplacements.Count AndAlso cachedResult.WallDisplacements(wallIndex) IsNot Nothing Then
                        Dim wallDx = cachedResult.WallDisplacements(wallIndex)

                        For i = 0 To target.WallNodeCorrespondence.Count - 1
                            Dim nodeIndex As Integer = target.WallNodeCorrespondence(i)
                            If nodeIndex >= 0 AndAlso nodeIndex <= wallDx.GetUpperBound(0) Then
                                Dim calculatedDisp As Double = 0.0
                                If target.StageNumber <= wallDx.GetUpperBound(1) Then
                                    calculatedDisp = wallDx(nodeIndex, target.StageNumber) * convDX
                                End If
                                calculatedDisplacements.Add(calculatedDisp)
                            Else
                                calculatedDisplacements.Add(0.0)
                            End If
                        Next
                    Else
                        For i = 0 To target.TargetDisplacements.Count - 1
                            calculatedDisplacements.Add(0.0)
                        Next
                    End If
                Else
                    ' Soil-based inclinometer - interpolate from nearest wall using cached data
                    Dim nearestWallIndex As Integer = FindNearestWallToSoilInclinometer(target, DS)
                    If nearestWallIndex >= 0 AndAlso nearestWallIndex < cachedResult.WallDisplacements.Count AndAlso cachedResult.WallDisplacements(nearestWallIndex) IsNot Nothing Then
                        Dim wallDx = cachedResult.WallDisplacements(nearestWallIndex)

                        For i = 0 To target.TargetDepths.Count - 1
                            Dim depth As Double = target.TargetDepths(i)
                            Dim interpDisp As Double = InterpolateDisplacementFromCache(wallDx, DS, nearestWallIndex, depth, target.StageNumber, convDX)
                            calculatedDisplacements.Add(interpDisp)
                        Next
                    Else
                        For i = 0 To target.TargetDisplacements.Count - 1
                            calculatedDisplacements.Add(0.0)
                        Next
                    End If
                End If

                allStageResults(targetKey) = calculatedDisplacements
            Next

            Return allStageResults
        End Function

        ''' <summary>
        ''' Generates a hash code for soil parameters to use as cache key
        ''' </summary>
        Private Function GenerateSoilParameterHash(testSoils As List(Of MODsoils.Soil)) As String
            ' Only soils with UseInVariation contribute. Numbers are formatted to two decimals,
            ' and m to three, before hashing, so two individuals whose values round alike share
            ' one cache entry. E values of 25000.004 and 25000.001 both become "25000.00". Soils
            ' that are not varied, and any parameter not listed here, have no effect on the key.
            Dim parameterString As New System.Text.StringBuilder()

            ' Concatenate key geotechnical parameters that affect analysis results
            For Each soil In testSoils
                If soil.UseInVariation Then
                    parameterString.Append(soil.Name & "|")
                    parameterString.Append(soil.SoilType.ToString() & "|")
                    parameterString.Append(soil.E.ToString("F2") & "|")
                    parameterString.Append(soil.FR.ToString("F2") & "|")
                    parameterString.Append(soil.c.ToString("F2") & "|")
                    parameterString.Append(soil.Su.ToString("F2") & "|")
                    parameterString.Append(soil.Eu.ToString("F2") & "|")
                    parameterString.Append(soil.m.ToString("F3") & "|")
                    parameterString.Append(soil.OCR.ToString("F2") & "|")
                    parameterString.Append(soil.Go.ToString("F2") & "|")
                    parameterString.Append(soil.Bond.ToString("F2") & "|")
                    parameterString.Append(";;")
                End If
            Next

            ' Generate MD5 hash of the parameter string
            Using md5 As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
                ' MD5 turns parameter text of any length into a fixed key of 32 lowercase hex
                ' characters, two for each of its 16 bytes.
                Dim inputBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(parameterString.ToString())
                Dim hashBytes As Byte() = md5.ComputeHash(inputBytes)

                ' Convert to hex string
                Dim sb As New System.Text.StringBuilder()
                For Each b As Byte In hashBytes
                    sb.Append(b.ToString("x2"))
                Next

                Return sb.ToString()
            End Using
        End Function

        ''' <summary>
        ''' Finds the nearest wall index for a soil inclinometer location
        ''' </summary>
        Private Function FindNearestWallToSoilInclinometer(target As InclinometerCalibrationTarget,
                                                         DS As MOD_DesignSectionClass.DesignSection) As Integer
            ' Compares only the horizontal coordinate, the reading's X against each wall's
            ' Wres.RES.x. The first wall wins a tie because the test is strict. With walls at x 0
            ' and 20 and a reading at 12, wall 1 is chosen, at distance 8 against 12.
            If DS.GetNumberOfWalls = 0 Then Return -1

            Dim inclinoX As Double = target.InclinometerResults.X
            Dim nearestWallIndex As Integer = 0
            Dim minDistance As Double = Double.MaxValue

            For i = 0 To DS.GetNumberOfWalls
                Dim wallX As Double = DS.Staging(i).Wres.RES.x
                Dim distance As Double = Math.Abs(inclinoX - wallX)

                If distance < minDistance Then
                    minDistance = distance
                    nearestWallIndex = i
                End If
            Next

            Return nearestWallIndex
        End Function

        ''' <summary>
        ''' Interpolates displacement from cached wall deflection data at a specific depth
        ''' </summary>
        Private Function InterpolateDisplacementFromCache(wallDx As Double(,), DS As MOD_DesignSectionClass.DesignSection,
                                                        wallIndex As Integer, depth As Double, stageNumber As Integer, convDX As Double) As Double
            ' Returns the cached deflection at the single node Find_iAtEL gives for the depth,
            ' scaled by ConvDX, without blending neighbouring nodes. An out-of-range node or
            ' stage, or any exception, gives 0.0.
            Try
                ' Find the wall node closest to the requested depth
                Dim wallElevations() As Double = DS.Staging(wallIndex).Wres.RES.EL
                Dim targetNodeIndex As Integer = MOD_Walls.Find_iAtEL(wallElevations, depth)

                If targetNodeIndex >= 0 AndAlso targetNodeIndex <= wallDx.GetUpperBound(0) Then
                    Dim displacement As Double = 0.0
                    If stageNumber <= wallDx.GetUpperBound(1) Then
                        displacement = wallDx(targetNodeIndex, stageNumber) * convDX
                    End If
                    Return displacement
                End If

                Return 0.0

            Catch ex As Exception
                Return 0.0
            End Try
        End Function

        ''' <summary>
        ''' Interpolates displacement from wall deflection data at a specific depth
        ''' </summary>
        Private Function InterpolateWallDisplacementAtDepth(DS As MOD_DesignSectionClass.DesignSection,
                                                   wallIndex As Integer, depth As Double, stageNumber As Integer, convDX As Double) As Double
            ' Same single-node lookup as the cached variant, but it reads the wall's current dx
            ' array from DS.
            Try
                ' Find the wall node closest to the requested depth
                Dim wallElevations() As Double = DS.Staging(wallIndex).Wres.RES.EL
                Dim targetNodeIndex As Integer = MOD_Walls.Find_iAtEL(wallElevations, depth)

                If targetNodeIndex >= 0 AndAlso targetNodeIndex <= DS.Staging(wallIndex).Wres.dx.GetUpperBound(0) Then
                    Dim displacement As Double = 0.0
                    If stageNumber <= DS.Staging(wallIndex).Wres.dx.GetUpperBound(1) Then
                        displacement = DS.Staging(wallIndex).Wres.dx(targetNodeIndex, stageNumber) * convDX
                    End If
                    Return displacement
                End If

                Return 0.0

            Catch ex As Exception
                Return 0.0
            End Try
        End Function

        ' Soil individual creation
        Private Function CreateIndividual(baseSoils As List(Of MODsoils.Soil),
                                        random As Random, enableResidualStrength As Boolean) As List(Of MODsoils.Soil)
            ' Clones every soil. For varied ones, it scales each listed parameter by a random
            ' factor and clamps it to a type-specific range. A Sand FR of 30 becomes a value from
            ' 27 up to 33 within the 15 to 45 bounds, and an E that falls below 1000 is raised to
            ' 1000. Soils that are not varied are added without changes, so the list keeps the
            ' length and order of baseSoils, which CrossoverSoils relies on.
            Dim individual As New List(Of MODsoils.Soil)
            For Each soil In baseSoils
                Dim newSoil As MODsoils.Soil = soil.Clone(False, False)
                If newSoil.UseInVariation Then
                    Select Case newSoil.SoilType
                        Case MODsoils.Soil.SoilTypeEnum.Sand
                            If newSoil.IsUndrained Then
                                newSoil.Su = Math.Max(5.0, newSoil.Su * GetMutationFactor(random, 0.2))
                                newSoil.Eu = Math.Max(1000, newSoil.Eu * GetMutationFactor(random, 0.2))
                            Else
                                ' A zero cohesion is set to 1 before scaling, because multiplying
                                ' zero by any factor leaves zero and c could never move. With the
                                ' ±20% factor it then starts between 0.8 and 1.2.
                                If newSoil.c = 0 Then newSoil.c = 1
                                newSoil.c = Math.Max(0, newSoil.c * GetMutationFactor(random, 0.2))
                                newSoil.FR = Math.Max(15, Math.Min(45, newSoil.FR * GetMutationFactor(random, 0.1)))
                                newSoil.E = Math.Max(1000, newSoil.E * GetMutationFactor(random, 0.2))
                            End If
                            ' Only a positive m is varied, so an m of 0 or less is left as it is.
                            If newSoil.m > 0 Then
                                newSoil.m = Math.Max(0.2, Math.Min(1.0, newSoil.m * GetMutationFactor(random, 0.15)))
                            End If

                        Case MODsoils.Soil.SoilTypeEnum.SM
                            If newSoil.c = 0 Then newSoil.c = 1
                            newSoil.c = Math.Max(0, newSoil.c * GetMutationFactor(random, 0.2))
                            newSoil.FR = Math.Max(28, Math.Min(48, newSoil.FR * GetMutationFactor(random, 0.1)))
                            newSoil.E = Math.Max(5000, newSoil.E * GetMutationFactor(random, 0.2))
                            If newSoil.m > 0 Then newSoil.m = Math.Max(0.2, Math.Min(0.8, newSoil.m * GetMutationFactor(random, 0.15)))

                        Case MODsoils.Soil.SoilTypeEnum.ML
                            If newSoil.c = 0 Then newSoil.c = 1
                            newSoil.c = Math.Max(0, newSoil.c * GetMutationFactor(random, 0.2))
                            newSoil.FR = Math.Max(20, Math.Min(40, newSoil.FR * GetMutationFactor(random, 0.1)))
                            newSoil.E = Math.Max(2000, newSoil.E * GetMutationFactor(random, 0.2))
                            If newSoil.m > 0 Then newSoil.m = Math.Max(0.3, Math.Min(0.9, newSoil.m * GetMutationFactor(random, 0.15)))

                        Case MODsoils.Soil.SoilTypeEnum.CL
                            If newSoil.c = 0 Then newSoil.c = 1
                            newSoil.c = Math.Max(0, newSoil.c * GetMutationFactor(random, 0.2))
                            newSoil.FR = Math.Max(32, Math.Min(48, newSoil.FR * GetMutationFactor(random, 0.1)))
                            newSoil.E = Math.Max(8000, newSoil.E * GetMutationFactor(random, 0.2))
                            If newSoil.m > 0 Then newSoil.m = Math.Max(0.2, Math.Min(0.7, newSoil.m * GetMutationFactor(random, 0.15)))

                        Case MODsoils.Soil.SoilTypeEnum.CH
                            If newSoil.c = 0 Then newSoil.c = 1
                            ' CH soils have floors of 5 for c and 10 for Bond. A zero cohesion
                            ' raised to 1 and scaled is therefore lifted to 5.
                            newSoil.c = Math.Max(5, newSoil.c * GetMutationFactor(random, 0.2))
                            newSoil.FR = Math.Max(25, Math.Min(45, newSoil.FR * GetMutationFactor(random, 0.1)))
                            newSoil.E = Math.Max(3000, newSoil.E * GetMutationFactor(random, 0.2))
                            newSoil.Bond = Math.Max(10, newSoil.Bond * GetMutationFactor(random, 0.2))
                            If newSoil.m > 0 Then newSoil.m = Math.Max(0.3, Math.Min(0.8, newSoil.m * GetMutationFactor(random, 0.15)))

                        Case MODsoils.Soil.SoilTypeEnum.MP
                            ' MP soils have no zero-cohesion step. The floor of 50 lifts any
                            ' smaller c, including 0, straight to 50.
                            newSoil.c = Math.Max(50, newSoil.c * GetMutationFactor(random, 0.2))
                            newSoil.FR = Math.Max(25, Math.Min(50, newSoil.FR * GetMutationFactor(random, 0.1)))
                            newSoil.Bond = Math.Max(10, newSoil.Bond * GetMutationFactor(random, 0.2))
                            newSoil.E = Math.Max(50000, newSoil.E * GetMutationFactor(random, 0.2))
                            If newSoil.m > 0 Then newSoil.m = Math.Max(0.1, Math.Min(0.5, newSoil.m * GetMutationFactor(random, 0.1)))
                    End Select

                    ' OCR and Go are varied for every varied soil, including types not matched
                    ' above, but only when positive. OCR is held between 1 and 10, and Go at 1000
                    ' or more.
                    If newSoil.OCR > 0 Then newSoil.OCR = Math.Max(1, Math.Min(10, newSoil.OCR * GetMutationFactor(random, 0.15)))
                    If newSoil.Go > 0 Then newSoil.Go = Math.Max(1000, newSoil.Go * GetMutationFactor(random, 0.15))
                End If
                individual.Add(newSoil)
            Next
            Return individual
        End Function

        Private Function GetMutationFactor(random As Random, maxChange As Double) As Double
            ' Draws a factor uniformly from 1 − maxChange up to, but not including, 1 + maxChange,
            ' since NextDouble in [0, 1) maps to [−1, 1) before scaling. With maxChange 0.2 and a
            ' draw of 0.75, the factor is 1 + 0.5 × 0.2 = 1.1.
            Return 1.0 + (random.NextDouble() * 2.0 - 1.0) * maxChange
        End Function

        ''' <summary>
        ''' Draws tournamentSize indices with replacement and keeps the lowest fitness, and a tie
        ''' keeps the earlier draw. With fitness {0.02, 0.01, MaxValue} and draws 2, 0, 1, it starts
        ''' at 2, switches to 0, then to 1, and returns 1.
        ''' </summary>
        Private Function TournamentSelection(fitness As Double(), tournamentSize As Integer, random As Random) As Integer
            Dim bestIndex As Integer = random.Next(0, fitness.Length)
            Dim bestFitness As Double = fitness(bestIndex)
            For i = 1 To tournamentSize - 1
                Dim candidateIndex As Integer = random.Next(0, fitness.Length)
                If fitness(candidateIndex) < bestFitness Then
                    bestIndex = candidateIndex
                    bestFitness = fitness(candidateIndex)
                End If
            Next
            Return bestIndex
        End Function

        ''' <summary>
        ''' Returns the indices of the count lowest fitness values, or fewer if the array is
        ''' shorter. List.Sort is not stable, so among equal scores, such as several Double.MaxValue
        ''' failures, which indices are taken is not fixed.
        ''' </summary>
        Private Function GetEliteIndices(fitness As Double(), count As Integer) As List(Of Integer)
            Dim indices As New List(Of Integer)
            For i = 0 To fitness.Length - 1
                indices.Add(i)
            Next
            indices.Sort(Function(a, b) fitness(a).CompareTo(fitness(b)))
            Return indices.Take(count).ToList()
        End Function

        ''' <summary>
        ''' Crossover works at soil level: each position takes the whole soil from one parent with
        ''' equal chance, so one soil's parameters are never mixed between parents. parent2 needs at
        ''' least parent1's count. Every individual here derives from the same base list, so the
        ''' counts match.
        ''' </summary>
        Private Function CrossoverSoils(parent1 As List(Of MODsoils.Soil),
                                       parent2 As List(Of MODsoils.Soil), random As Random) As List(Of MODsoils.Soil)
            Dim child As New List(Of MODsoils.Soil)
            For i = 0 To parent1.Count - 1
                Dim soilFromParent As MODsoils.Soil = If(random.NextDouble() < 0.5, parent1(i), parent2(i))
                child.Add(soilFromParent.Clone(False, False))
            Next
            Return child
        End Function

        ''' <summary>
        ''' Changes the given soils in place. Each varied soil mutates with probability
        ''' mutationRate, which the entry function sets to 0.25. Its listed parameters then move by
        ''' smaller factors than in CreateIndividual, such as ±10% instead of ±20% for c and E and
        ''' ±5% instead of ±10% for FR, under the same bounds. There is no zero-cohesion step, so a
        ''' c of 0 stays 0 unless a floor lifts it.
        ''' </summary>
        Private Sub MutateSoils(soils As List(Of MODsoils.Soil), random As Random, mutationRate As Double)
            For Each soil In soils
                If soil.UseInVariation AndAlso random.NextDouble() < mutationRate Then
                    Select Case soil.SoilType
                        Case MODsoils.Soil.SoilTypeEnum.Sand
                            If soil.IsUndrained Then
                                soil.Su = Math.Max(5.0, soil.Su * GetMutationFactor(random, 0.1))
                                soil.Eu = Math.Max(1000, soil.Eu * GetMutationFactor(random, 0.1))
                            Else
                                soil.c = Math.Max(0, soil.c * GetMutationFactor(random, 0.1))
                                soil.FR = Math.Max(15, Math.Min(45, soil.FR * GetMutationFactor(random, 0.05)))
                                soil.E = Math.Max(1000, soil.E * GetMutationFactor(random, 0.1))
                            End If
                            If soil.m > 0 Then soil.m = Math.Max(0.2, Math.Min(1.0, soil.m * GetMutationFactor(random, 0.08)))

                        Case MODsoils.Soil.SoilTypeEnum.SM
                            soil.c = Math.Max(0, soil.c * GetMutationFactor(random, 0.1))
                            soil.FR = Math.Max(28, Math.Min(48, soil.FR * GetMutationFactor(random, 0.05)))
                            soil.E = Math.Max(5000, soil.E * GetMutationFactor(random, 0.1))
                            If soil.m > 0 Then soil.m = Math.Max(0.2, Math.Min(0.8, soil.m * GetMutationFactor(random, 0.08)))

                        Case MODsoils.Soil.SoilTypeEnum.ML
                            soil.c = Math.Max(0, soil.c * GetMutationFactor(random, 0.1))
                            soil.FR = Math.Max(20, Math.Min(40, soil.FR * GetMutationFactor(random, 0.05)))
                            soil.E = Math.Max(2000, soil.E * GetMutationFactor(random, 0.1))
                            If soil.m > 0 Then soil.m = Math.Max(0.3, Math.Min(0.9, soil.m * GetMutationFactor(random, 0.08)))

                        Case MODsoils.Soil.SoilTypeEnum.CL
                            soil.c = Math.Max(0, soil.c * GetMutationFactor(random, 0.1))
                            soil.FR = Math.Max(32, Math.Min(48, soil.FR * GetMutationFactor(random, 0.05)))
                            soil.E = Math.Max(8000, soil.E * GetMutationFactor(random, 0.1))
                            If soil.m > 0 Then soil.m = Math.Max(0.2, Math.Min(0.7, soil.m * GetMutationFactor(random, 0.08)))

                        Case MODsoils.Soil.SoilTypeEnum.CH
                            soil.c = Math.Max(5, soil.c * GetMutationFactor(random, 0.1))
                            soil.FR = Math.Max(25, Math.Min(45, soil.FR * GetMutationFactor(random, 0.05)))
                            soil.E = Math.Max(3000, soil.E * GetMutationFactor(random, 0.1))
                            soil.Bond = Math.Max(10, soil.Bond * GetMutationFactor(random, 0.1))
                            If soil.m > 0 Then soil.m = Math.Max(0.3, Math.Min(0.8, soil.m * GetMutationFactor(random, 0.08)))

                        Case MODsoils.Soil.SoilTypeEnum.MP
                            soil.c = Math.Max(50, soil.c * GetMutationFactor(random, 0.1))
                            soil.FR = Math.Max(25, Math.Min(50, soil.FR * GetMutationFactor(random, 0.05)))
                            soil.Bond = Math.Max(10, soil.Bond * GetMutationFactor(random, 0.1))
                            soil.E = Math.Max(50000, soil.E * GetMutationFactor(random, 0.1))
                            If soil.m > 0 Then soil.m = Math.Max(0.1, Math.Min(0.5, soil.m * GetMutationFactor(random, 0.05)))
                    End Select

                    If soil.OCR > 0 Then soil.OCR = Math.Max(1, Math.Min(10, soil.OCR * GetMutationFactor(random, 0.08)))
                    If soil.Go > 0 Then soil.Go = Math.Max(1000, soil.Go * GetMutationFactor(random, 0.1))
                End If
            Next
        End Sub

        ''' <summary>
        ''' Empties the shared cache and resets both counters. Otherwise entries persist for the
        ''' life of the process across calibration runs, and the cache gains one entry per distinct
        ''' key whose analysis finished without an exception.
        ''' </summary>
        Public Shared Sub ClearAnalysisCache()
            AnalysisCacheManager.ClearCache()
            Console.WriteLine("Analysis cache cleared")
        End Sub
    End Class

#End Region


#Region "Analysis Cache Manager"
    ''' <summary>
    ''' Represents cached analysis results for genetic algorithm optimization
    ''' </summary>
    Public Class CachedAnalysisResult
        ''' <summary>
        ''' WallDisplacements holds one node-by-stage deflection array per wall, indexed by wall
        ''' number, with Nothing for walls that had no results. Entries are created only after an
        ''' analysis returns without an exception, and Timestamp takes the time of creation.
        ''' </summary>
        Public SoilParameterHash As String
        Public WallDisplacements As New List(Of Double(,))
        Public AnalysisSuccessful As Boolean = False
        Public Timestamp As DateTime = Now
        Public DSindex As Integer

    End Class


    ''' <summary>
    ''' Manages analysis result caching for genetic algorithm optimization
    ''' </summary>
    Public Class AnalysisCacheManager
        ''' <summary>
        ''' Shared state for the whole process: one dictionary keyed by the soil parameter hash, and
        ''' two counters. Code in this module locks the dictionary before reading or adding entries,
        ''' and changes the counters only inside that lock.
        ''' </summary>
        Public Shared ReadOnly Property AnalysisCache As New Dictionary(Of String, CachedAnalysisResult)
        Public Shared Property CacheHits As Integer = 0
        Public Shared Property CacheMisses As Integer = 0

        Public Shared Sub IncrementCacheHits()
            CacheHits += 1
        End Sub

        Public Shared Sub IncrementCacheMisses()
            CacheMisses += 1
        End Sub

        Public Shared Sub ClearCache()
            AnalysisCache.Clear()
            CacheHits = 0
            CacheMisses = 0
        End Sub

        Public Shared Function GetCacheStatistics() As String
            Dim totalRequests As Integer = CacheHits + CacheMisses
            ' 30 hits and 70 misses give a 30.0% hit rate. With no requests yet the rate is 0
            ' rather than a division by zero.
            Dim hitRate As Double = If(totalRequests > 0, (CacheHits / totalRequests) * 100, 0)
            Return String.Format("Cache Stats: {0} hits, {1} misses, {2:F1}% hit rate, {3} cached results",
                               CacheHits, CacheMisses, hitRate, AnalysisCache.Count)
        End Function
    End Class
#End Region


#Region "Genetic Parameters Classes"

    ''' <summary>
    ''' Genetic algorithm parameters for calibration
    ''' </summary>
    Public Class GeneticParametersInclinometer
        ''' <summary>
        ''' Tuning values for one calibration run. BestFitnessAchieved is also an output: it stays
        ''' at -1 until an optimisation finishes and is then set to the best score.
        ''' </summary>
        Public Property PopulationSize As Integer
        Public Property NumGenerations As Integer
        Public Property MutationRate As Double
        Public Property EliteCount As Integer
        Public Property CrossoverRate As Double
        Public Property EnableWaterLevelCalibration As Boolean
        Public Property EnableResidualStrengths As Boolean
        Public BestFitnessAchieved As Double

        Public Sub New()
            ' Default multi-stage values
            PopulationSize = 30
            NumGenerations = 50
            MutationRate = 0.2
            EliteCount = 5
            CrossoverRate = 0.7
            EnableWaterLevelCalibration = False
            EnableResidualStrengths = False
            BestFitnessAchieved = -1
        End Sub

        Public Sub New(populationSize As Integer, numGenerations As Integer, mutationRate As Double, eliteCount As Integer, crossoverRate As Double)
            ' Calls the parameterless constructor first, so the two Enable flags and
            ' BestFitnessAchieved get their defaults before the five given values replace the
            ' rest.
            Me.New()
            Me.PopulationSize = populationSize
            Me.NumGenerations = numGenerations
            Me.MutationRate = mutationRate
            Me.EliteCount = eliteCount
            Me.CrossoverRate = crossoverRate
        End Sub
    End Class

#End Region

End Module
End Namespace
