' Searches for the narrowest set of segmental block widths, with the bottom block at index 0, that
' still meets minimum safety factors for toe rotation, passive resistance and bearing, in both
' standard and EQ_Use stages. Every candidate goes through CalculateWall. It writes the widths
' into a cloned design section and into the project's wall section, reruns the full stage
' calculation, collects the lowest factors and judges validity. It then puts the project's wall
' section back. OptimizeWallDK runs a deterministic grid search on top of CalculateWall, and
' OptimizeWall runs a genetic search. GravityWallOptimizer picks the governing design section,
' builds width bounds from block heights, copes and offsets, and runs OptimizeWallDK. If the user
' agrees, it writes the widths back into the project and rechecks it.
Imports DEEPEX2014.MOD_DEEPCalculator
Imports DEEPEX2014.MOD_StabilityBlock
Imports DEEPEX2014.MOD_StabilityNBS

Namespace DEEPEX2014
Module MOD_GravityWallOptimizer
    ''' <summary>
    ''' Holds the search routines and keeps no fields, so all state travels through the arguments.
    ''' P3's wall section entry is the only shared piece the calls change, and each call puts it
    ''' back.
    ''' </summary>
    Public Class BlockGravityWallOptimizer

        ''' <summary>
        ''' Evaluates one width list and returns its area, lowest factors and validity. An iBlock of
        ''' -1 or 0 judges the whole wall on all three factors. A positive iBlock judges only that
        ''' block's rotation and sliding results. widths needs at least as many entries as
        ''' BlockHeights and as the wall has blocks.
        ''' </summary>
        Private Function CalculateWall(params As BlockWallParameters, widths As List(Of Double), DS1 As MOD_DesignSectionClass.DesignSection, P3 As Project3D_Deep, iW As Integer, ByRef DSindex As Integer, Optional iBlock As Integer = -1) As BlockWallConfiguration
            Dim res As New BlockWallConfiguration
            ' Copies widths, so later edits to the caller's list, such as mutation, do not alter
            ' this result.
            res.BlockWidths = New List(Of Double)(widths)
            res.TotalArea = 0

            ' Area is the sum of height times width per row: heights 2 and 1.5 with widths 4 and 3
            ' give 8 + 4.5 = 12.5.
            For i As Integer = 0 To params.BlockHeights.Count - 1
                res.TotalArea += params.BlockHeights(i) * widths(i)
            Next

            ' Works on a clone, so the stage results of this trial stay out of the caller's design
            ' section. OriginalRT keeps the project's wall section as it was, for the restore at
            ' the end.
            Dim tmpDS As MOD_DesignSectionClass.DesignSection = DS1.Clone(P3)
            Dim OriginalRT As New RT_Wall
            Dim ProjectRT As RT_Wall = P3.RT_WallSections(tmpDS.Staging(iW).MyWall.MyRT_WallIndex)
            MOD_RT_WALL.Copy_RT_Wall(P3.RT_WallSections(tmpDS.Staging(iW).MyWall.MyRT_WallIndex), OriginalRT)

            For n As Integer = 0 To res.BlockWidths.Count - 1
                tmpDS.Staging(iW).RT_Wal.Blocks(n).b = res.BlockWidths(n)
                ' Btop moves by the same amount as b, keeping its original difference from b: b 3,
                ' Btop 3.25 and a new width of 4 give Btop 4.25.
                tmpDS.Staging(iW).RT_Wal.Blocks(n).Btop = res.BlockWidths(n) + OriginalRT.Blocks(n).Btop - OriginalRT.Blocks(n).b
                ' The project's wall section entry gets the same b and Btop, so P3.RT_WallSections
                ' holds the trial widths while CalculateALLnew runs. The entry is put back at the
                ' end of this function.
                ProjectRT.Blocks(n).b = tmpDS.Staging(iW).RT_Wal.Blocks(n).b
                ProjectRT.Blocks(n).Btop = tmpDS.Staging(iW).RT_Wal.Blocks(n).Btop
            Next

            ' The wall path is rebuilt and the stages rechecked before calculating, so the
            ' calculation works from geometry built with the new widths.
            MOD_RT_WALL.Set_RT_WallPath(tmpDS.Staging(iW).RT_Wal, tmpDS.Staging(iW).MyWall, tmpDS.ProjectInfo, P3)
            Recheck_Stages(tmpDS.ProjectInfo, tmpDS, P3)
            Dim ErrCount As Integer = 0
            DeepCalculator.CalculateALLnew(P3, Nothing, tmpDS, Nothing, Nothing, DSindex, Nothing, ErrCount, Nothing, False, False, False)

            ' Factors start at 100 so that Math.Min takes the first stage value. If no active
            ' base-wall stage of a kind exists, its flag stays False and its factors stay 100.
            res.HasStandardCheck = False
            res.FSrot = 100
            res.FSpass = 100
            res.FSbear = 100
            res.HasExtremeCheck = False
            res.FSrotExtreme = 100
            res.FSpassExtreme = 100
            res.FSbearExtreme = 100
            res.PassBlockResultsFromDS(tmpDS, iW)

            ' Stage indices run from 0 through GetNumberOfStages inclusive. Only stages with an
            ' active base wall count: EQ_Use stages feed the extreme factors, and all others feed
            ' the standard ones.
            For u As Integer = 0 To tmpDS.GetNumberOfStages()
                If tmpDS.Staging(iW).S(u).BaseWallIsActive Then
                    If Not tmpDS.Staging(iW).S(u).EQ_Use Then
                        res.HasStandardCheck = True
                        res.FSrot = Math.Min(res.FSrot, tmpDS.Staging(iW).S(u).ToeFSrot)
                        res.FSpass = Math.Min(res.FSpass, tmpDS.Staging(iW).S(u).ToeFSpas)
                        res.FSbear = Math.Min(res.FSbear, tmpDS.Staging(iW).S(u).FS_Bearing)
                    Else
                        res.HasExtremeCheck = True
                        res.FSrotExtreme = Math.Min(res.FSrotExtreme, tmpDS.Staging(iW).S(u).ToeFSrot)
                        res.FSpassExtreme = Math.Min(res.FSpassExtreme, tmpDS.Staging(iW).S(u).ToeFSpas)
                        res.FSbearExtreme = Math.Min(res.FSbearExtreme, tmpDS.Staging(iW).S(u).FS_Bearing)
                    End If
                End If
            Next

            ' Whole-wall mode covers iBlock -1 and also 0. A wall with no standard stage passes
            ' the standard part, and a failed extreme check overrides a pass. Example: FSrot 1.6,
            ' FSpass 1.4 and FSbear 3.2 against minimums of 1.5, 1.5 and 2 fail on the passive
            ' factor, so IsValid is False.
            If Not (iBlock > 0) Then
                If res.HasStandardCheck Then
                    res.IsValid = res.FSrot >= params.FSrot_min AndAlso res.FSpass >= params.FSpass_min AndAlso res.FSbear >= params.FSbear_min
                Else
                    res.IsValid = True
                End If
                If res.HasExtremeCheck Then
                    Dim ExtremeOK As Boolean = res.FSrotExtreme >= params.FSrot_minExtreme AndAlso res.FSpassExtreme >= params.FSpass_minExtreme AndAlso res.FSbearExtreme >= params.FSbear_minExtreme
                    If Not ExtremeOK Then res.IsValid = False
                End If
            Else
                ' Block mode reads that block's minimum rotation and sliding factors from BlockRes
                ' or BlockResEQ. Bearing is not part of this test, and FSslide is compared with
                ' the passive minimums.
                If res.HasStandardCheck Then
                    res.IsValid = res.BlockRes(iBlock).FSrot >= params.FSrot_min AndAlso res.BlockRes(iBlock).FSslide >= params.FSpass_min
                Else
                    res.IsValid = True
                End If
                If res.HasExtremeCheck Then
                    Dim ExtremeOK As Boolean = res.BlockResEQ(iBlock).FSrot >= params.FSrot_minExtreme AndAlso res.BlockResEQ(iBlock).FSslide >= params.FSpass_minExtreme
                    If Not ExtremeOK Then res.IsValid = False
                End If
            End If

            ' Puts the project's wall section back to its dimensions from before the call. If
            ' CalculateALLnew throws, this line is skipped and the trial widths remain in that
            ' section.
            MOD_RT_WALL.Copy_RT_Wall(OriginalRT, ProjectRT)
            Return res
        End Function

        ''' <summary>
        ''' Cheap checks run first. A width smaller than the one before it by index, or one outside
        ''' its MinWidths and MaxWidths, returns False before any calculation. Otherwise validity
        ''' comes from a whole-wall CalculateWall, read late-bound through Object.
        ''' </summary>
        Public Function IsConfigurationValid(params As BlockWallParameters, widths As List(Of Double), ByRef P3 As Project3D_Deep, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef iW As Integer, ByRef DSindex As Integer) As Boolean
            Dim result As Object
            For i As Integer = 1 To widths.Count - 1
                If widths(i) < widths(i - 1) Then Return False
            Next
            For i As Integer = 0 To widths.Count - 1
                If widths(i) < params.MinWidths(i) OrElse widths(i) > params.MaxWidths(i) Then Return False
            Next
            result = CalculateWall(params, widths, DS, P3, iW, DSindex, -1)
            Return result.IsValid
        End Function

        ''' <summary>
        ''' Genetic search on a 0.5 grid. It starts from a random population, then each generation
        ''' keeps the best widths, picks parents by tournament, applies single-point crossover and
        ''' mutates at a rate that falls linearly. Each individual costs one full calculation, and
        ''' each tournament entry in selection costs one more.
        ''' </summary>
        Public Function OptimizeWall(params As BlockWallParameters, populationSize As Integer, generations As Integer, mutationRate As Double, ByRef P3 As Project3D_Deep, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef iW As Integer, ByRef DSindex As Integer, Optional earlyStopGenerations As Integer = 5) As BlockWallConfiguration
            Dim random As New Random()
            Dim population As New List(Of List(Of Double))
            Dim bestConfig As BlockWallConfiguration = Nothing
            Dim bestArea As Double = Double.MaxValue
            Dim increment As Double = 0.5
            Dim noImprovementCount As Integer = 0
            Dim previousBestArea As Double = Double.MaxValue
            Dim evaluated As List(Of BlockWallConfiguration)

            'initial population
            For k As Integer = 0 To populationSize - 1
                Dim widths As New List(Of Double)
                ' Draws each width on the 0.5 grid between the larger of its minimum and the width
                ' below it, and its maximum, so widths never decrease going up. Example: lower 3.2
                ' and upper 4.6 give steps 7 to 9, that is 3.5, 4.0 or 4.5. If any block has no
                ' grid value in range, the Do loop retries the whole list, and it never ends if
                ' that can never succeed.
                Do
                    widths.Clear()
                    Dim prevWidth As Double = params.MinWidths(0)
                    For o As Integer = 0 To params.BlockHeights.Count - 1
                        Dim lower As Double = Math.Max(params.MinWidths(o), prevWidth)
                        Dim upper As Double = params.MaxWidths(o)
                        If lower > upper Then
                            Exit For
                        End If
                        Dim minStep As Integer = CInt(Math.Ceiling(lower / increment))
                        Dim maxStep As Integer = CInt(Math.Floor(upper / increment))
                        Dim nSteps As Integer = maxStep - minStep + 1
                        If nSteps > 0 Then
                            Dim pick As Integer = random.Next(nSteps)
                            prevWidth = (minStep + pick) * increment
                            widths.Add(prevWidth)
                        Else
                            Exit For
                        End If
                    Next
                Loop Until widths.Count = params.BlockHeights.Count
                population.Add(widths)
            Next

            evaluated = New List(Of BlockWallConfiguration)
            For Each widths As List(Of Double) In population
                evaluated.Add(CalculateWall(params, widths, DS, P3, iW, DSindex, -1))
            Next

            ' Keeps the smallest-area valid configuration. Invalid ones are never kept, so
            ' bestConfig stays Nothing when none is valid.
            For ar As Integer = 0 To evaluated.Count - 1
                Dim config As Object = evaluated(ar)
                If config.IsValid AndAlso config.TotalArea < bestArea Then
                    bestConfig = config
                    bestArea = config.TotalArea
                End If
            Next

            For gen As Integer = 0 To generations - 1
                ' Stops once earlyStopGenerations generations in a row have brought no area drop
                ' larger than 0.0001.
                If Not (noImprovementCount < earlyStopGenerations) Then
                    Exit For
                End If
                Dim newPopulation As New List(Of List(Of Double))
                Dim newEvaluated As New List(Of BlockWallConfiguration)
                ' Elitism: a copy of the best widths so far enters each new population unchanged
                ' and is evaluated again.
                If bestConfig IsNot Nothing Then newPopulation.Add(New List(Of Double)(bestConfig.BlockWidths))

                ' The mutation rate falls linearly with the generation: a rate of 0.2 at
                ' generation 5 of 10 becomes 0.2 × 0.5 = 0.1.
                Dim currentMutationRate As Double = mutationRate * (1 - gen / generations)

                ' Parents come from the previous population. Each child is mutated and then passed
                ' through EnforceMonotonicConstraint, which makes each width at least as wide as
                ' the one above it.
                While newPopulation.Count < populationSize
                    Dim parent1 As List(Of Double) = SelectParent(population, params, random, DS, P3, iW, DSindex)
                    Dim parent2 As List(Of Double) = SelectParent(population, params, random, DS, P3, iW, DSindex)
                    Dim child As List(Of Double) = Crossover(parent1, parent2, random)
                    Mutate(child, params, currentMutationRate, random, increment)
                    EnforceMonotonicConstraint(child)
                    newPopulation.Add(child)
                End While

                For Each widths As List(Of Double) In newPopulation
                    newEvaluated.Add(CalculateWall(params, widths, DS, P3, iW, DSindex, -1))
                Next

                ' Records the best area from before this generation, so the drop this generation
                ' brings can be measured for the early stop.
                previousBestArea = bestArea
                For ci As Integer = 0 To newEvaluated.Count - 1
                    Dim config As Object = newEvaluated(ci)
                    If config.IsValid AndAlso config.TotalArea < bestArea Then
                        bestConfig = config
                        bestArea = config.TotalArea
                    End If
                Next

                If Math.Abs(previousBestArea - bestArea) < 0.0001 Then
                    noImprovementCount += 1
                Else
                    noImprovementCount = 0
                End If

                population = newPopulation
            Next

            ' If no configuration was ever valid, the smallest-area member of the last population
            ' is evaluated again and returned with IsValid False.
            If bestConfig Is Nothing Then
                Dim localParams As BlockWallParameters = params
                Dim localDS As MOD_DesignSectionClass.DesignSection = DS
                Dim localP3 As Project3D_Deep = P3
                Dim localiW As Integer = iW
                Dim localDSindex As Integer = DSindex
                Dim fallback As List(Of Double) = population.OrderBy(Function(c) CalculateWall(localParams, c, localDS, localP3, localiW, localDSindex, -1).TotalArea).First()
                bestConfig = CalculateWall(params, fallback, DS, P3, iW, DSindex, -1)
            End If

            Return bestConfig
        End Function

        ''' <summary>
        ''' Tournament selection draws tournamentSize members with replacement and returns the one
        ''' with the smallest TotalArea, valid or not. The size is 10% of the population, at least
        ''' 2: 30 members give 3 and 10 give 2. CInt rounds halves to even, so 25 members give 2.
        ''' </summary>
        Private Function SelectParent(population As List(Of List(Of Double)), params As BlockWallParameters, random As Random, ByRef DS1 As MOD_DesignSectionClass.DesignSection, ByRef P3 As Project3D_Deep, ByRef iW As Integer, ByRef DSindex As Integer) As List(Of Double)
            Dim tournamentSize As Integer = Math.Max(2, CInt(population.Count * 0.1))
            Dim tournament As New List(Of List(Of Double))
            For i As Integer = 0 To tournamentSize - 1
                Dim idx As Integer = random.Next(population.Count)
                tournament.Add(population(idx))
            Next
            ' The values are copied into locals because a Visual Basic lambda cannot use ByRef
            ' parameters. Each tournament entry triggers a full CalculateWall.
            Dim localParams As BlockWallParameters = params
            Dim localDS As MOD_DesignSectionClass.DesignSection = DS1
            Dim localP3 As Project3D_Deep = P3
            Dim localiW As Integer = iW
            Dim localDSindex As Integer = DSindex
            Return tournament.OrderBy(Function(c) CalculateWall(localParams, c, localDS, localP3, localiW, localDSindex, -1).TotalArea).First()
        End Function

        ''' <summary>
        ''' Single-point crossover: indices before the point come from parent1 and the rest from
        ''' parent2. Example: parents [5, 4, 3] and [6, 5, 4] with point 2 give [5, 4, 4]. Point 0
        ''' copies parent2. The child's length follows parent1, so parent2 must be at least as long.
        ''' </summary>
        Private Function Crossover(parent1 As List(Of Double), parent2 As List(Of Double), random As Random) As List(Of Double)
            Dim child As New List(Of Double)
            Dim crossoverPoint As Integer = random.Next(parent1.Count)
            For i As Integer = 0 To parent1.Count - 1
                If i < crossoverPoint Then
                    child.Add(parent1(i))
                Else
                    child.Add(parent2(i))
                End If
            Next
            Return child
        End Function

        ''' <summary>
        ''' Changes widths in place. Each width mutates with probability mutationRate to a random
        ''' grid value within its own bounds. That value is no smaller than the width below and no
        ''' larger than the width above.
        ''' </summary>
        Private Sub Mutate(widths As List(Of Double), params As BlockWallParameters, mutationRate As Double, random As Random, Optional increment As Double = 0.5)
            For i As Integer = 0 To widths.Count - 1
                If random.NextDouble() < mutationRate Then
                    Dim lower As Double = params.MinWidths(i)
                    Dim upper As Double = params.MaxWidths(i)
                    If i > 0 Then lower = Math.Max(lower, widths(i - 1))
                    If i < widths.Count - 1 Then upper = Math.Min(upper, widths(i + 1))
                    ' If the neighbours leave an empty range, or no grid value fits, the width
                    ' stays as it is.
                    If lower <= upper Then
                        Dim currentValue As Double = Math.Round(widths(i) / increment) * increment
                        Dim minStep As Integer = CInt(Math.Ceiling(lower / increment))
                        Dim maxStep As Integer = CInt(Math.Floor(upper / increment))
                        Dim nSteps As Integer = maxStep - minStep + 1
                        If nSteps > 0 Then
                            Dim pick As Integer = random.Next(nSteps)
                            Dim newValue As Double = (minStep + pick) * increment
                            ' When the draw equals the current value rounded to the grid, pick
                            ' moves one step forward, wrapping around. So with two or more choices
                            ' a mutation always changes the value. Example: bounds 4 to 5 with
                            ' increment 0.5 give steps 8 to 10, and drawing 4.5 for a width of 4.5
                            ' moves to step 10, which is 5.0.
                            If Math.Abs(newValue - currentValue) < 0.001 AndAlso nSteps > 1 Then
                                pick = (pick + 1) Mod nSteps
                                newValue = (minStep + pick) * increment
                            End If
                            widths(i) = newValue
                        End If
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Sweeps from the top index down, raising each width to at least the one above it. Index 0
        ''' ends widest, and a raise carries all the way down in one pass: [3, 4, 3.5] becomes [4,
        ''' 4, 3.5]. Widths are only raised, and no bound is checked here.
        ''' </summary>
        Private Sub EnforceMonotonicConstraint(widths As List(Of Double))
            For i As Integer = widths.Count - 2 To 0 Step -1
                widths(i) = Math.Max(widths(i), widths(i + 1))
            Next
        End Sub

        ''' <summary>
        ''' Deterministic search: start every block at its minimum, widen until the wall passes,
        ''' then narrow block by block on a dx grid. dx is 0.5, or 0.25 when UnitSystem is above 1.
        ''' A wall with offsets or copes instead starts from its current Btop values, skips the
        ''' narrowing, and overwrites params.MinWidths.
        ''' </summary>
        Public Function OptimizeWallDK(params As BlockWallParameters, ByRef P3 As Project3D_Deep, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef iW As Integer, ByRef DSindex As Integer, Optional earlyStopGenerations As Integer = 5) As BlockWallConfiguration
            ' nBlocks is the index of the top block, one less than the block count.
            Dim nBlocks As Integer = params.BlockHeights.Count - 1
            Dim dx As Double = 0.5
            If DS.ProjectInfo.UnitSystem > 1 Then dx = 0.25
            Dim rt As RT_Wall = P3.RT_WallSections(DS.Staging(iW).MyWall.MyRT_WallIndex)
            Dim HasOffsets As Boolean = rt.HasOffsetsOrCopes()
            Dim config As BlockWallConfiguration
            Dim widths As New List(Of Double)

            For i As Integer = 0 To nBlocks
                widths.Add(params.MinWidths(i))
            Next

            If Not HasOffsets Then
                EnforceMonotonicConstraint(widths)
                config = CalculateWall(params, widths, DS, P3, iW, DSindex, -1)
                If Not config.IsValid Then
                    ' Widening works from the top block down. For block m, the trial scans up from
                    ' MinWidths(m) in dx steps, and nSteps rounds the range: min 3, max 6 and dx
                    ' 0.5 give 7 values, from 3.0 to 6.0. Enforcing the constraint also raises
                    ' lower blocks in trial, and those raises stay for later steps. The first
                    ' trial that passes block m's own check is kept and carried into the next,
                    ' lower block.
                    For m As Integer = nBlocks To 0 Step -1
                        Dim trial As New List(Of Double)(widths)
                        Dim nSteps As Integer = Convert.ToInt32((params.MaxWidths(m) - params.MinWidths(m)) / dx) + 1
                        For q As Integer = 0 To nSteps - 1
                            trial(m) = params.MinWidths(m) + q * dx
                            EnforceMonotonicConstraint(trial)
                            ' Skips trials in which block m is narrower than the width already
                            ' accepted for it.
                            If trial(m) >= widths(m) Then
                                Dim result As Object = CalculateWall(params, trial, DS, P3, iW, DSindex, m)
                                If result.IsValid Then
                                    config = result
                                    widths = New List(Of Double)(trial)
                                    Exit For
                                End If
                            End If
                        Next
                    Next
                End If
            Else
                ' With offsets or copes, each block's current Btop becomes both its start width
                ' and its minimum.
                widths.Clear()
                For x As Integer = 0 To rt.Blocks.Count - 1
                    params.MinWidths(x) = rt.Blocks(x).Btop
                    widths.Add(rt.Blocks(x).Btop)
                Next
                Dim maxIter As Integer = 25
                Dim trial As New List(Of Double)(widths)
                config = CalculateWall(params, widths, DS, P3, iW, DSindex, -1)
                If Not config.IsValid Then
                    ' Makes up to 26 evaluations, handing dx to ListAddVal on trial before each
                    ' one, and keeps the first valid trial.
                    For an As Integer = 0 To maxIter
                        Mod_Math.ListAddVal(trial, dx)
                        Dim result As Object = CalculateWall(params, trial, DS, P3, iW, DSindex, -1)
                        If result.IsValid Then
                            config = result
                            widths = New List(Of Double)(trial)
                            Exit For
                        End If
                    Next
                Else
                    ' When the start is already valid, the search goes the other way. It hands -dx
                    ' to ListAddVal after each invalid evaluation and keeps the first valid trial.
                    For ax As Integer = 0 To maxIter
                        Dim result As Object = CalculateWall(params, trial, DS, P3, iW, DSindex, -1)
                        If result.IsValid Then
                            config = result
                            widths = New List(Of Double)(trial)
                            Exit For
                        End If
                        Mod_Math.ListAddVal(trial, -dx)
                    Next
                End If
            End If

            ' An invalid result is returned as it is, carrying its factors for the caller's
            ' report.
            If Not config.IsValid Then
                Return config
            Else
                If Not HasOffsets Then
                    ' Narrowing runs from the top block down, with each block judged by its own
                    ' check. EnforceMonotonicConstraint after each change keeps the lower blocks
                    ' at least as wide. config ends on block 0's result, which is a whole-wall
                    ' check because iBlock 0 is treated like -1.
                    For bm As Integer = nBlocks To 0 Step -1
                        Dim newWidth As Double = OptimizeBlockWidth(bm, widths, params, DS, P3, iW, DSindex, dx)
                        widths(bm) = newWidth
                        EnforceMonotonicConstraint(widths)
                        config = CalculateWall(params, widths, DS, P3, iW, DSindex, bm)
                    Next
                    If config.IsValid Then
                        ' The base block gets its bearing-aware search only if the whole wall
                        ' still passes.
                        Dim baseWidth As Double = OptimizeBaseBlockWidth(widths, params, DS, P3, iW, DSindex, dx)
                        widths(0) = baseWidth
                        config = CalculateWall(params, widths, DS, P3, iW, DSindex, -1)
                    End If
                End If
                Return config
            End If
        End Function

        ''' <summary>
        ''' Scans block blockIndex over the dx grid between its bounds and keeps the width with the
        ''' smallest valid whole-wall area. The current width counts only if the current list is
        ''' valid; otherwise any valid trial beats Double.MaxValue. Ties keep the earlier, narrower
        ''' width.
        ''' </summary>
        Private Function OptimizeBlockWidth(blockIndex As Integer, currentWidths As List(Of Double), params As BlockWallParameters, DS As MOD_DesignSectionClass.DesignSection, P3 As Project3D_Deep, iW As Integer, DSindex As Integer, dx As Double) As Double
            Dim bestWidth As Double = currentWidths(blockIndex)
            Dim bestArea As Double = Double.MaxValue
            Dim current As Object = CalculateWall(params, currentWidths, DS, P3, iW, DSindex, -1)
            If current.IsValid Then bestArea = current.TotalArea

            Dim lower As Double = params.MinWidths(blockIndex)
            Dim upper As Double = params.MaxWidths(blockIndex)
            ' The bounds keep the order: no wider than the block below (index - 1) and no narrower
            ' than the block above (index + 1). So the trials need no EnforceMonotonicConstraint.
            If blockIndex > 0 Then upper = Math.Min(upper, currentWidths(blockIndex - 1))
            If blockIndex < currentWidths.Count - 1 Then lower = Math.Max(lower, currentWidths(blockIndex + 1))

            ' Grid limits: lower 4.2 and upper 5.6 with dx 0.5 give steps 9 to 11, that is widths
            ' 4.5, 5.0 and 5.5. If lower exceeds upper, the loop does not run and the current
            ' width is returned.
            Dim minStep As Integer = CInt(Math.Ceiling(lower / dx))
            Dim maxStep As Integer = CInt(Math.Floor(upper / dx))
            For m As Integer = minStep To maxStep
                Dim w As Double = m * dx
                Dim trial As New List(Of Double)(currentWidths)
                trial(blockIndex) = w
                Dim result As Object = CalculateWall(params, trial, DS, P3, iW, DSindex, -1)
                If result.IsValid AndAlso result.TotalArea < bestArea Then
                    bestArea = result.TotalArea
                    bestWidth = w
                End If
            Next
            Return bestWidth
        End Function

        ''' <summary>
        ''' Narrows block 0 in two passes. The first finds the narrowest grid width that meets the
        ''' bearing minimums that apply and passes the whole-wall check. The second scans up from
        ''' there for the smallest valid area. If the first pass finds nothing, the second starts
        ''' from the current width.
        ''' </summary>
        Private Function OptimizeBaseBlockWidth(currentWidths As List(Of Double), params As BlockWallParameters, DS As MOD_DesignSectionClass.DesignSection, P3 As Project3D_Deep, iW As Integer, DSindex As Integer, dx As Double) As Double
            Dim baseIndex As Integer = 0
            Dim bestWidth As Double = currentWidths(baseIndex)
            Dim bestArea As Double = Double.MaxValue
            Dim current As Object = CalculateWall(params, currentWidths, DS, P3, iW, DSindex, -1)
            If current.IsValid Then bestArea = current.TotalArea

            Dim lower As Double = params.MinWidths(baseIndex)
            Dim upper As Double = params.MaxWidths(baseIndex)
            ' The base has no block below it, so only the block above limits it from beneath.
            If baseIndex < currentWidths.Count - 1 Then lower = Math.Max(lower, currentWidths(baseIndex + 1))

            Dim minStep As Integer = CInt(Math.Ceiling(lower / dx))
            Dim maxStep As Integer = CInt(Math.Floor(upper / dx))
            Dim firstValid As Double = bestWidth
            Dim w As Double
            Dim trial As List(Of Double)
            Dim result As Object
            Dim bearingOK As Boolean

            'first width that satisfies bearing
            For n As Integer = minStep To maxStep
                w = n * dx
                trial = New List(Of Double)(currentWidths)
                trial(baseIndex) = w
                result = CalculateWall(params, trial, DS, P3, iW, DSindex, -1)
                bearingOK = True
                ' Bearing counts only for the check kinds present in the result, so a wall with
                ' neither kind passes this part.
                If result.HasStandardCheck Then bearingOK = bearingOK AndAlso result.FSbear >= params.FSbear_min
                If result.HasExtremeCheck Then bearingOK = bearingOK AndAlso result.FSbearExtreme >= params.FSbear_minExtreme
                If bearingOK AndAlso result.IsValid Then
                    firstValid = w
                    Exit For
                End If
            Next

            ' Restarts the scan at firstValid rounded up to the grid. bestArea still holds the
            ' current list's area, so the width changes only for a strictly smaller valid area.
            minStep = CInt(Math.Ceiling(firstValid / dx))
            For x As Integer = minStep To maxStep
                w = x * dx
                trial = New List(Of Double)(currentWidths)
                trial(baseIndex) = w
                result = CalculateWall(params, trial, DS, P3, iW, DSindex, -1)
                If result.IsValid AndAlso result.TotalArea < bestArea Then
                    bestArea = result.TotalArea
                    bestWidth = w
                End If
            Next
            Return bestWidth
        End Function

        ''' <summary>
        ''' Inputs: one height and one pair of width bounds per block, index 0 at the bottom, plus
        ''' minimum factors for standard and EQ_Use stages. BlockWallOptimizerRoutine replaces the
        ''' constructor's factor defaults.
        ''' </summary>
        Public Class BlockWallParameters
            Public RT As RT_Wall
            Public Property BlockHeights As List(Of Double)
            Public Property MinWidths As List(Of Double)
            Public Property MaxWidths As List(Of Double)
            Public Property FSrot_min As Double
            Public Property FSpass_min As Double
            Public Property FSbear_min As Double
            Public Property FSrot_minExtreme As Double
            Public Property FSpass_minExtreme As Double
            Public Property FSbear_minExtreme As Double

            Public Sub New()
                RT = New RT_Wall
                FSrot_min = 1.5
                FSpass_min = 1.5
                FSbear_min = 3
                FSrot_minExtreme = 1
                FSpass_minExtreme = 1
                FSbear_minExtreme = 1
                BlockHeights = New List(Of Double)
                MinWidths = New List(Of Double)
                MaxWidths = New List(Of Double)
            End Sub
        End Class

        ''' <summary>
        ''' Result of one CalculateWall call: the widths tried, their area, the lowest factors per
        ''' check kind, and validity. BlockRes and BlockResEQ hold per-block minimums indexed like
        ''' the blocks, and stay Nothing until PassBlockResultsFromDS runs.
        ''' </summary>
        Public Class BlockWallConfiguration
            Public RT As RT_Wall
            Public Property BlockWidths As List(Of Double)
            Public Property HasStandardCheck As Boolean
            Public Property FSrot As Double
            Public Property FSpass As Double
            Public Property FSbear As Double
            Public Property TotalArea As Double
            Public Property IsValid As Boolean
            Public Property HasExtremeCheck As Boolean
            Public Property FSrotExtreme As Double
            Public Property FSpassExtreme As Double
            Public Property FSbearExtreme As Double
            Public Property BlockRes As List(Of BlockStageResults)
            Public Property BlockResEQ As List(Of BlockStageResults)

            Public Sub New()
                BlockWidths = New List(Of Double)
            End Sub

            ''' <summary>
            ''' Rebuilds both lists on each call. For each block result, it takes the lowest
            ''' rotation and sliding factors over the stages, once passing False for BlockRes and
            ''' once passing True for BlockResEQ.
            ''' </summary>
            Public Sub PassBlockResultsFromDS(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef iW As Integer)
                BlockRes = New List(Of BlockStageResults)
                BlockResEQ = New List(Of BlockStageResults)
                For c As Integer = 0 To DS.Staging(iW).RT_Wal.MyBlockResults.GetUpperBound(0)
                    Dim resStd As New BlockStageResults
                    resStd.FSrot = DS.Staging(iW).RT_Wal.MyBlockResults(c).ReturnMinFSrot(DS.Staging(iW).S, False)
                    resStd.FSslide = DS.Staging(iW).RT_Wal.MyBlockResults(c).ReturnMinFSslide(DS.Staging(iW).S, False)
                    BlockRes.Add(resStd)
                    Dim resEQ As New BlockStageResults
                    resEQ.FSrot = DS.Staging(iW).RT_Wal.MyBlockResults(c).ReturnMinFSrot(DS.Staging(iW).S, True)
                    resEQ.FSslide = DS.Staging(iW).RT_Wal.MyBlockResults(c).ReturnMinFSslide(DS.Staging(iW).S, True)
                    BlockResEQ.Add(resEQ)
                Next
            End Sub
        End Class

    End Class

    ''' <summary>
    ''' Entry point: chooses which design section governs, then runs the block optimizer on a clone
    ''' of it.
    ''' </summary>
    Public Class GravityWallOptimizer
        Public Shared Sub OptimizeGravityWall(ByRef DSindex As Integer, ByRef iW As Integer, ByRef P3 As Project3D_Deep)

            ' Exits for a negative wall index or for a wall that does not use an RT wall.
            If iW < 0 Then Exit Sub
            Dim myDesignSectionIndex As Integer = GetMyDSparent(P3.DesignSections, DSindex)

            If Not P3.DesignSections(DSindex).Staging(iW).MyWall.UseRT_Wall Then Exit Sub

            'first check which DS to optimize for: toe rotation, passive, or bearing
            Dim dsRotation As Double
            Dim iRotation As Integer = DesignSection.ReturnCriticalDS_ToeFSrotation(P3.DesignSections, myDesignSectionIndex, iW, dsRotation)
            Dim dsPass As Double
            Dim iPass As Integer = DesignSection.ReturnCriticalDS_ToeFSpass(P3.DesignSections, myDesignSectionIndex, iW, dsPass)
            Dim dsBearing As Double
            Dim iBearing As Integer = DesignSection.ReturnCriticalDS_ToeFSbearing(P3.DesignSections, myDesignSectionIndex, iW, dsBearing)

            ' Starts from the rotation-critical section and switches to the passive-critical one
            ' when its returned value is lower.
            Dim nDS As Integer = iRotation
            If dsPass < dsRotation Then nDS = iPass
            ' The optimizer works on this clone. nDS, not the incoming DSindex, becomes the
            ' routine's DSindex, so accepted widths are applied to section nDS.
            Dim OptimumDS As MOD_DesignSectionClass.DesignSection = P3.DesignSections(nDS).Clone(P3)
            'get the rt wall to optimize
            Dim OptimumRT As RT_Wall = OptimumDS.Staging(iW).RT_Wal
            ' Only walls of type BLOCK are optimized; other types end here with no message.
            If OptimumRT.Type = eRetainingWallType.BLOCK Then BlockWallOptimizerRoutine(OptimumRT, OptimumDS, nDS, iW, P3)

        End Sub
        ''' <summary>
        '''                  ----
        '''                 |    |\
        '''                 |    | \
        '''--------------
        '''
        '''block 0 top = block 0 bottom. This block contains only base width parameters from the default toewidth
        '''block 1 and higher contain the constraints. block(1) btop must be greather or equal DS.toewidth
        '''block(1) b must be <= block(0) b+block(1) btop.
        '''
        ''' </summary>
        ''' <param name="rt"></param>
        ''' <param name="DS"></param>
        ''' <param name="DSindex"></param>
        ''' <param name="iW"></param>
        ''' <param name="P3"></param>
        Public Shared Sub BlockWallOptimizerRoutine(ByRef rt As RT_Wall, ByRef DS As DesignSection, ByRef DSindex As Integer, ByRef iW As Integer, ByRef P3 As Project3D_Deep)
            Dim p As New BlockGravityWallOptimizer.BlockWallParameters
            Dim MyMinWidth As Double = 3 'default in case the block cap is wider
            Dim MyMaxWidth As Double = 0

            ' The maximum width is half the summed block heights: heights 2, 3 and 3 give 4. With
            ' heights 2, 2 and 2 it is 3, equal to the minimum, so a wall without copes gets a
            ' single allowed width.
            For Each bl As SegmentalBlock In rt.Blocks
                MyMaxWidth += bl.h
            Next
            MyMaxWidth *= 0.5

            'setting the widths for each row
            For Each bl As SegmentalBlock In rt.Blocks
                p.BlockHeights.Add(bl.h)
                Dim MyCope As Double = 0
                ' The largest b1 among the four copes, converted by ConvDX, widens both bounds of
                ' this row. Example: a cope of 0.5 with heights summing to 8 gives a minimum of
                ' 3.5 and a maximum of 4.5.
                If bl.CopeBottomL.HasCope Then MyCope = Math.Max(MyCope, bl.CopeBottomL.b1 * DS.ProjectInfo.ConvDX)
                If bl.CopeBottomR.HasCope Then MyCope = Math.Max(MyCope, bl.CopeBottomR.b1 * DS.ProjectInfo.ConvDX)
                If bl.CopeTopL.HasCope Then MyCope = Math.Max(MyCope, bl.CopeTopL.b1 * DS.ProjectInfo.ConvDX)
                If bl.CopeTopR.HasCope Then MyCope = Math.Max(MyCope, bl.CopeTopR.b1 * DS.ProjectInfo.ConvDX)
                p.MinWidths.Add(MyMinWidth + MyCope)
                p.MaxWidths.Add(MyMaxWidth + MyCope)
            Next

            ' Each block from index 2 up shifts both bounds of the row below it by minus its
            ' Offset times ConvDX. OffsetTop only triggers the shift. Example: Offset 0.5 with
            ' ConvDX 1 turns a minimum of 3 into 2.5.
            If rt.Blocks.Count > 2 Then
                For i As Integer = 2 To rt.Blocks.Count - 1 'remember the 0 block is the spread footing that includes toe, upper parameters are Btop
                    Dim bl As SegmentalBlock = rt.Blocks(i)

                    If bl.Offset <> 0 Or bl.OffsetTop <> 0 Then
                        p.MinWidths(i - 1) += -bl.Offset * DS.ProjectInfo.ConvDX
                        p.MaxWidths(i - 1) += -bl.Offset * DS.ProjectInfo.ConvDX
                    End If
                Next
            End If


            ' These thresholds replace the constructor defaults: bearing drops to 2 and the
            ' extreme minimums become 1.05.
            p.FSrot_min = 1.5
            p.FSpass_min = 1.5
            p.FSbear_min = 2
            p.FSrot_minExtreme = 1.05
            p.FSpass_minExtreme = 1.05
            p.FSbear_minExtreme = 1.05


            Dim optimizer As New BlockGravityWallOptimizer
            ' Uses the deterministic grid search, not the genetic OptimizeWall.
            Dim opt As BlockGravityWallOptimizer.BlockWallConfiguration = optimizer.OptimizeWallDK(p, P3, DS, iW, DSindex, 5)

            Dim msg As String = ""

            ' A valid result is shown together with the question. Yes writes the widths back into
            ' the project; No changes nothing further here.
            If opt.IsValid Then
                msg = "Optimized segmental wall configuration:" & vbCrLf
                msg &= "-----------------------------" & vbCrLf
                msg &= "Total Area: " & opt.TotalArea & vbCrLf
                If opt.HasStandardCheck Then
                    msg &= "FSrot: " & Math.Round(opt.FSrot, 3) & " (min: " & p.FSrot_min & ")" & vbCrLf
                    msg &= "FSpass: " & Math.Round(opt.FSpass, 3) & " (min: " & p.FSpass_min & ")" & vbCrLf
                    msg &= "FSbear: " & Math.Round(opt.FSbear, 3) & " (min: " & p.FSbear_min & ")" & vbCrLf
                End If
                If opt.HasExtremeCheck Then
                    msg &= "FSrot.EQ: " & Math.Round(opt.FSrotExtreme, 3) & " (min: " & p.FSrot_minExtreme & ")" & vbCrLf
                    msg &= "FSpass.EQ: " & Math.Round(opt.FSpassExtreme, 3) & " (min: " & p.FSpass_minExtreme & ")" & vbCrLf
                    msg &= "FSbear.EQ: " & Math.Round(opt.FSbearExtreme, 3) & " (min: " & p.FSbear_minExtreme & ")" & vbCrLf
                End If
                msg &= vbCrLf
                msg &= "Block Widths (bottom to top):" & vbCrLf
                msg &= "Would you like to pass the new dimensions?" & vbCrLf
                For i As Integer = 0 To opt.BlockWidths.Count - 1
                    msg &= "Block " & i + 1 & ": " & opt.BlockWidths(i) & vbCrLf
                Next

                If MsgBox(msg, vbYesNo, ModMain.MyProgName & ": Optimization results") = vbYes Then

                    ' Indexes opt.BlockWidths by the project section's block count, so the two
                    ' counts must match.
                    For I0 As Integer = 0 To P3.RT_WallSections(DS.Staging(iW).MyWall.MyRT_WallIndex).Blocks.Count - 1 'set all blocks of this wall
                        ' Shifts Btop and b by the same amount, so b equals the chosen width
                        ' and Btop keeps its offset. b 4, Btop 4.5 and width 5 give 5 and 5.5.
                        Dim MyShiftOffset As Double = opt.BlockWidths(I0) - P3.RT_WallSections(DS.Staging(iW).MyWall.MyRT_WallIndex).Blocks(I0).b
                        P3.RT_WallSections(DS.Staging(iW).MyWall.MyRT_WallIndex).Blocks(I0).Btop += MyShiftOffset
                        P3.RT_WallSections(DS.Staging(iW).MyWall.MyRT_WallIndex).Blocks(I0).b += MyShiftOffset
                    Next
                    ' Rebuilds the project wall section's path and copies the section into the
                    ' stage of section DSindex, so that design section carries the new dimensions
                    ' before the rechecks below.
                    MOD_RT_WALL.Set_RT_WallPath(P3.RT_WallSections(DS.Staging(iW).MyWall.MyRT_WallIndex), P3.DesignSections(DSindex).Staging(iW).MyWall, DS.ProjectInfo, P3)
                    MOD_RT_WALL.Copy_RT_Wall(P3.RT_WallSections(DS.Staging(iW).MyWall.MyRT_WallIndex), P3.DesignSections(DSindex).Staging(iW).RT_Wal)
                    'temporarily set the path that is was optimized for: Especially if DS for EQ4 and OS for EQ5 were at two different slip surfaces
                    MOD_RT_WALL.Set_RT_WallPath(DS.Staging(iW).RT_Wal, P3.DesignSections(DSindex).Staging(iW).MyWall, DS.ProjectInfo, P3)
                    ' Rechecks the stages, items and surfaces of section DSindex against the
                    ' changed wall.
                    Recheck_Stages(P3.DesignSections(DSindex).ProjectInfo, P3.DesignSections(DSindex), P3)
                    Recheck_StagesAndItems(P3.DesignSections(DSindex), iW, P3)
                    P3.DesignSections(DSindex).RecheckSurfacesAndItems(P3)
                End If
            Else
                ' With no valid widths, the last configuration tried is shown for information only
                ' and nothing is written back.
                msg = "Segmental wall optimizer did not find a solution:" & vbCrLf
                msg &= "-----------------------------" & vbCrLf
                msg &= "Total Area: " & opt.TotalArea & vbCrLf
                If opt.HasStandardCheck Then
                    msg &= "FSrot: " & Math.Round(opt.FSrot, 3) & " (min: " & p.FSrot_min & ")" & vbCrLf
                    msg &= "FSpass: " & Math.Round(opt.FSpass, 3) & " (min: " & p.FSpass_min & ")" & vbCrLf
                    msg &= "FSbear: " & Math.Round(opt.FSbear, 3) & " (min: " & p.FSbear_min & ")" & vbCrLf
                End If
                If opt.HasExtremeCheck Then
                    msg &= "FSrot.EQ: " & Math.Round(opt.FSrotExtreme, 3) & " (min: " & p.FSrot_minExtreme & ")" & vbCrLf
                    msg &= "FSpass.EQ: " & Math.Round(opt.FSpassExtreme, 3) & " (min: " & p.FSpass_minExtreme & ")" & vbCrLf
                    msg &= "FSbear.EQ: " & Math.Round(opt.FSbearExtreme, 3) & " (min: " & p.FSbear_minExtreme & ")" & vbCrLf
                End If
                msg &= vbCrLf
                msg &= "Block Widths (bottom to top):" & vbCrLf
                For i As Integer = 0 To opt.BlockWidths.Count - 1
                    msg &= "Block " & i + 1 & ": " & opt.BlockWidths(i) & vbCrLf
                Next
                If MsgBox(msg, vbOKOnly, ModMain.MyProgName & ": Summary") Then
                    'if results are already on the screen then nothing needs to be done here
                End If
            End If

        End Sub


    End Class

End Module
End Namespace
