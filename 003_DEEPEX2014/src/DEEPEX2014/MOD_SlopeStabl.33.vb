Namespace DEEPEX2014
Partial Module MOD_SlopeStabl

    Partial Public Class SlidingSurface
        ''' <summary>
        ''' Searches for the stage MyN sliding surface with the lowest FS using a genetic algorithm.
        ''' FSrot, FSrotExists and Slices are read from this instance straight after each
        ''' AnalyzeSlopeStabilityCase call, so any new analysis call must come after those reads.
        ''' Results go to SF and DS.Staging(0).S(MyN). When no starting surface can be analysed, the
        ''' method returns without setting SlopeStabIsCalculated or copying anything into SF.
        ''' </summary>
        Public Sub AnalyzeSlopeStabilityGeneticEvolution(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef DR_Side As Integer, ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of soil), ByRef SL As SlopeSearch, ByRef Windex As Integer, ByRef SLP(,) As SlopePoint, ByRef SF As SlidingSurface, ByRef TXT_Up As TextBox, ByRef UserSoilCase1 As Integer, ByRef UseCustomLineMode As Boolean, ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByRef MyFRM As FormMainNew, ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep)

            TypeDescribe = "Constraint-Based Genetic Evolution Algorithm with Soft Layer Exploration"

            ' Enhanced genetic evolution with fewer constraint restrictions and soft layer exploration
            Dim UseSimpleInOutCalc As Boolean = True
            Dim Msg As String

            ' Current temporary and trial surfaces
            Dim TempSurface As New SurfaceLine
            Dim MinimumFS As Double = SL.A_act
            Dim tempMinimumFS As Double = SL.A_pas
            Dim UseCircular As Boolean
            Dim Pin As New Dpoint

            ' Allow surface to expand beyond the boundaries
            Dim GoBeyondBoundaryPTS As Boolean = False

            ' Current temporary slope point holder
            Dim TempSlopePoint As New SlopePoint
            Dim Seismic_max_a As Double

            ' Enhanced genetic evolution population parameters for less strict constraints
            Dim popSize As Integer = 35  ' Increased from 20 for more diversity
            ' Assigning the Double to an Integer rounds it. AUTO_MaxIter 200 gives 240
            ' generations, and any value up to 100 gives the minimum of 120.
            Dim maxGenerations As Integer = Math.Max(120, SL.AUTO_MaxIter * 1.2)  ' Increased generations for thorough search
            Dim eliteCount As Integer = 3  ' Increased from 2 to preserve more elite solutions
            Dim crossoverRate As Double = 0.8  ' Increased for more crossover
            Dim mutationRate As Double = 0.2  ' Reduced mutation rate for stability
            Dim mutationMagnitude As Double = 1.0  ' Larger initial mutation magnitude
            Dim adaptiveMutation As Boolean = True  ' Enable adaptive mutation
            Dim tournamentSize As Integer = 3  ' Smaller tournament for more exploration
            Dim useDifferentialEvolution As Boolean = False  ' New flag for differential evolution

            ' Initialize direction vectors for movement
            Dim AUTO_Dx(0 To 8) As Integer
            Dim AUTO_Dy(0 To 8) As Integer
            ' Fills the nine direction entries, indices 0 to 8, that are passed to every
            ' AUTO_MovePoints call.
            AUTO_SetDirectionVectors(AUTO_Dx, AUTO_Dy)

            ' Enhanced convergence tolerance - more relaxed
            Dim convergenceThreshold As Double = Math.Max(SL.ForceTolerance / 100, 0.001)

            ' Track best surface found
            Dim BestSurface As New SurfaceLine
            ' 1000000 is the fitness given to rejected or unanalysed surfaces. The final block
            ' treats a BestFitness still at that value as no result.
            Dim BestFitness As Double = 1000000
            Dim BestSurfaceFound As New SurfaceLine
            Dim bestSurfaceWasFound As Boolean = False

            ' Boundary handling solution - define corrected boundary points
            Dim t4A As New Dpoint
            ' t4A and t5A, not SL.BL_PT1 and SL.BL_PT2, are passed to every analysis call. SL
            ' itself keeps the user's point order.
            Dim t5A As New Dpoint

            ' CORRECT THE BOUNDARY POINTS
            ' This ensures BL_PT1 is the left point and BL_PT2 is the right point
            ' This fixes issues with slopes facing left
            t4A.X = SL.BL_PT1.X
            t4A.Y = SL.BL_PT1.Y
            t5A.X = SL.BL_PT2.X
            t5A.Y = SL.BL_PT2.Y

            ' Ensure BL_PT2 is always to the right of BL_PT1
            If SL.BL_PT2.X < SL.BL_PT1.X Then
                ' Swap the points if needed
                t5A.X = SL.BL_PT1.X
                t5A.Y = SL.BL_PT1.Y
                t4A.X = SL.BL_PT2.X
                t4A.Y = SL.BL_PT2.Y
            End If

            ' Arrays for the current and new population
            Dim newY(popSize - 1) As SurfaceLine
            Dim newX(popSize - 1) As SurfaceLine
            ' All three arrays are indexed 0 to popSize-1, and fitness(i) must always describe
            ' newY(i).
            Dim fitness(popSize - 1) As Double
            ' Additional variables for enhanced algorithm
            Dim normDeltaA As Double
            Dim normDeltaB As Double
            Dim randomPointA As Integer

            ' Try to generate initial surface from the user-defined start line
            ' Only if the user-defined start surface is enabled
            If DS.Staging(0).S(MyN).UseSlopeAutoSearchStartSurface = True Then
                ' When this returns Nothing, or the surface yields no FS, the grid search below
                ' supplies the starting surface.
                BestSurface = GenerateSlidingSurfaceFromInitialLine(DS.Staging(0).S(MyN).SlopeAutoSearchStart, DS, MyN, DR_Side)
                If BestSurface IsNot Nothing Then

                    ' Analyze the user-defined start surface
                    Dim ok As Integer = AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side, MyB,
                                         MySoils, SL, TempSlopePoint, Seismic_max_a, Windex, UserSoilCase1, Xground, Zground,
                                         UseCustomLineMode, t4A, t5A, MinimumFS, tempMinimumFS, BestSurface, UseSlopeCodeB, y3Dmin,
                                         y3Dmax, 1, UseCircular, Pin, GoBeyondBoundaryPTS, True, MyScratch, OptRecordScratch, P3.WallSections, P3)
                    ' If FS is analyzed then record it as the best surface
                    If FSrotExists = True Then
                        ' For the start surface only FSrotExists is tested. The slice check
                        ' applied to later candidates is not used here.
                        BestFitness = FSrot
                        ' Copy takes the source first and the target second everywhere in this
                        ' method.
                        BestSurface.Copy(BestSurface, BestSurfaceFound)
                        bestSurfaceWasFound = True

                        Msg = "Constraint-Based Genetic Evolution with Soft Layer Exploration using user-defined start surface, FS= " & Math.Round(BestFitness, 3) & vbCrLf
                        Calc_Message = Msg
                        Update_TXTbox(TXT_Up, Msg)
                    End If
                End If
            End If

            ' If no user-defined start surface was analyzed, generate initial surfaces from a grid search
            If bestSurfaceWasFound = False Then
                ' METHOD 1: Enhanced grid-based search with more points for better initial coverage
                Dim divisions As Integer = 5  ' Increased from 2
                ' Positions 0 to divisions inclusive give six per side and 36 candidates. Example:
                ' XLmin 0 and XLmax 10 give XL = 0, 2, 4, 6, 8 and 10. The right step is XRmin
                ' minus XRmax, so XR starts at AUTO_XRmax and moves toward AUTO_XRmin.
                Dim stepSizeStarbuckLEFT As Double = (SL.AUTO_XLmax - SL.AUTO_XLmin) / divisions
                Dim stepSizeStarbuck As Double = (SL.AUTO_XRmin - SL.AUTO_XRmax) / divisions

                ' Create a larger initial population from grid search
                For d1 = 0 To divisions
                    For d2 = 0 To divisions
                        ' Calculate left crest XL and right crest XR for this grid point
                        Dim XL As Double = SL.AUTO_XLmin + stepSizeStarbuckLEFT * d1
                        Dim XR As Double = SL.AUTO_XRmax + stepSizeStarbuck * d2

                        ' Try to create a surface line using these parameters
                        Dim tempPop As New SurfaceLine
                        Dim OK As Boolean

                        OK = GenerateReasonableCustomSurfaceNew(MyN, DS, XL, XR, tempPop, SL.AUTO_nP, DR_Side, tempUserCode, MyB, MySoils, SL, P3)

                        ' Try alternative method if first method failed
                        If OK = False Then
                            ' The older generator is tried only when the newer one fails for this
                            ' XL and XR pair.
                            OK = GenerateReasonableCustomSurface(MyN, DS, XL, XR, tempPop, SL.AUTO_nP, DR_Side, tempUserCode, MyB, MySoils, SL, P3)
                        End If

                        ' Check if surface meets limit angle criteria
                        If OK = True Then
                            ' Surfaces outside the angle limits are dropped before analysis, so
                            ' they never reach BestSurfaceFound.
                            If SlopeSurfaceMeetsAngleLimitCriteria(tempPop, Xground, Zground, SL) = True Then

                                ' Calculate the slope stability for this surface
                                Dim retAA As Integer = AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side,
                                        MyB, MySoils, SL, TempSlopePoint, Seismic_max_a, Windex, UserSoilCase1, Xground, Zground,
                                        UseCustomLineMode, t4A, t5A, MinimumFS, tempMinimumFS, tempPop, UseSlopeCodeB, y3Dmin,
                                        y3Dmax, 1, UseCircular, Pin, GoBeyondBoundaryPTS, True, MyScratch, OptRecordScratch, P3.WallSections, P3)

                                If FSrotExists = True Then
                                    ' If this is better than our best so far, remember it
                                    If FSrot < BestFitness Then
                                        BestFitness = FSrot
                                        tempPop.Copy(tempPop, BestSurfaceFound)
                                        bestSurfaceWasFound = True
                                    End If
                                End If
                            End If
                        End If
                    Next
                Next
                ' End of the grid search for the initial surface
                If bestSurfaceWasFound = True Then
                    Msg = "Constraint-Based Genetic Evolution generated initial surface, FS= " & Math.Round(BestFitness, 3) & vbCrLf
                    Calc_Message = Msg
                    Update_TXTbox(TXT_Up, Msg)
                Else
                    ' If failed to find a reasonable initial surface, exit the function
                    Msg = "Stage " & MyN & ": Slope Stability => Unable to generate valid initial surface. Aborting calculations."
                    Calc_Message = Msg
                    Update_TXTbox(TXT_Up, Msg)
                    ' Returns without setting SlopeStabIsCalculated or copying anything into SF.
                    Exit Sub
                End If
            End If

            ' ===================== ENHANCED SOFT LAYER INITIALIZATION =======================
            ' Generate surfaces that specifically target individual soft layers
            Dim softLayerSurfaces As New List(Of SurfaceLine)
            Dim softLayerSeeded As Integer = 0

            ' Any exception in this block is reported and the search carries on. softLayerSurfaces
            ' keeps whatever it held at that moment and is still used for seeding and
            ' re-injection.
            Try
                Msg = "Stage " & MyN & ": Generating soft layer exploration surfaces for genetic population..." & vbCrLf
                Calc_Message = Msg
                Update_TXTbox(TXT_Up, Msg)

                ' Generate enhanced soft layer exploration surfaces using strategic method
                GenerateEnhancedSoftLayerExplorationSurfaces(SL, DS, MyN, DR_Side, tempUserCode, MyB, MySoils, P3, SL.AUTO_nP, softLayerSurfaces, Xground, Zground)

                ' Standard layer-targeting approach (for broader soft layer coverage)
                If softLayerSurfaces.Count > 0 Then
                    Msg = "Stage " & MyN & ": Found " & softLayerSurfaces.Count & " soft layer exploration surfaces for genetic seeding" & vbCrLf
                    Calc_Message = Msg
                    Update_TXTbox(TXT_Up, Msg)

                    ' Test and rank soft layer surfaces by fitness
                    Dim scoredSoftSurfaces As New List(Of SurfaceLine)
                    Dim softSurfaceFitness As New List(Of Double)

                    For Each softSurface In softLayerSurfaces
                        ' A surface that throws during the angle check or analysis is skipped. The
                        ' remaining surfaces are still scored.
                        Try
                            ' Quick fitness check for soft layer surfaces
                            If SlopeSurfaceMeetsAngleLimitCriteria(softSurface, Xground, Zground, SL) = True Then

                                ' Analyze slope stability for soft layer surface
                                Dim retSoft As Integer = AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side,
                                            MyB, MySoils, SL, TempSlopePoint, Seismic_max_a, Windex, UserSoilCase1, Xground, Zground,
                                            UseCustomLineMode, t4A, t5A, MinimumFS, tempMinimumFS, softSurface, UseSlopeCodeB, y3Dmin,
                                            y3Dmax, 1, UseCircular, Pin, GoBeyondBoundaryPTS, True, MyScratch, OptRecordScratch, P3.WallSections, P3)

                                ' Use the evolved fitness for comparison, only if the proper analysis results are done
                                If FSrotExists = True AndAlso BaseSliceChecksAreProper(Slices, convergenceThreshold, DS.ProjectInfo, UseSimpleInOutCalc) = True Then
                                    ' Add this surface result to the list
                                    scoredSoftSurfaces.Add(softSurface)
                                    softSurfaceFitness.Add(FSrot)

                                    ' Track if this is an improvement
                                    If FSrot < BestFitness Then
                                        ' bestSurfaceWasFound is not set here. It is already True,
                                        ' because the method exits above when no starting surface
                                        ' is found.
                                        BestFitness = FSrot
                                        softSurface.Copy(softSurface, BestSurfaceFound)

                                        Msg = "Stage " & MyN & ": Soft layer exploration found better surface, FS = " & Math.Round(BestFitness, 4) & vbCrLf
                                        Calc_Message = Msg
                                        Update_TXTbox(TXT_Up, Msg)
                                    End If
                                End If
                            End If
                        Catch ex As Exception
                            ' Skip problematic soft layer surfaces
                        End Try
                    Next

                    ' Sort the surfaces by fitness
                    If scoredSoftSurfaces.Count > 0 Then
                        ' Selection sort by ascending FS. It swaps both lists at the same indices,
                        ' so each surface stays paired with its fitness.
                        For sortPass = 0 To scoredSoftSurfaces.Count - 2
                            For j = sortPass + 1 To scoredSoftSurfaces.Count - 1
                                If softSurfaceFitness(j) < softSurfaceFitness(sortPass) Then
                                    Dim tempSoftSurf As SurfaceLine = scoredSoftSurfaces(sortPass)
                                    scoredSoftSurfaces(sortPass) = scoredSoftSurfaces(j)
                                    scoredSoftSurfaces(j) = tempSoftSurf

                                    Dim tempSoftFitness As Double = softSurfaceFitness(sortPass)
                                    softSurfaceFitness(sortPass) = softSurfaceFitness(j)
                                    softSurfaceFitness(j) = tempSoftFitness
                                End If
                            Next
                        Next

                        ' Replace the original soft layer surfaces with the best ones (ordered by fitness)
                        softLayerSurfaces.Clear()
                        For Each scoredSurface In scoredSoftSurfaces
                            softLayerSurfaces.Add(scoredSurface)
                        Next
                    End If
                End If
            Catch ex As Exception
                ' If soft layer generation fails, continue with standard algorithm
                Msg = "Stage " & MyN & ": Soft layer exploration failed, continuing with standard genetic evolution" & vbCrLf
                Calc_Message = Msg
                Update_TXTbox(TXT_Up, Msg)
            End Try

            ' Initialize population with current best surface and variants
            For i = 0 To popSize - 1
                newY(i) = New SurfaceLine
                ' Slot 0 takes the best surface unchanged. Slots 1 to eliteCount take the
                ' lowest-FS soft layer surfaces unchanged, when that many exist. The following
                ' slots take perturbed soft layer copies, and any remaining slots get perturbed
                ' variants of the best surface.
                If i = 0 Then
                    ' Keep the best surface as is
                    BestSurfaceFound.Copy(BestSurfaceFound, newY(i))
                    ' The stored BestFitness is reused without re-analysis.
                    fitness(i) = BestFitness
                ElseIf i <= eliteCount AndAlso softLayerSurfaces.Count > i - 1 Then
                    ' Use soft layer exploration surfaces for diversity
                    softLayerSurfaces(i - 1).Copy(softLayerSurfaces(i - 1), newY(i))
                    ' This counts seeded slots, not distinct surfaces. The same soft surface can
                    ' be counted twice, once unchanged and once perturbed.
                    softLayerSeeded += 1

                    ' Quick evaluation for soft layer surfaces
                    Dim retSoftEval As Integer = AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side,
                           MyB, MySoils, SL, TempSlopePoint, Seismic_max_a, Windex, UserSoilCase1, Xground, Zground,
                           UseCustomLineMode, t4A, t5A, MinimumFS, tempMinimumFS, newY(i), UseSlopeCodeB, y3Dmin,
                           y3Dmax, 1, UseCircular, Pin, GoBeyondBoundaryPTS, True, MyScratch, OptRecordScratch, P3.WallSections, P3)

                    If FSrotExists = True AndAlso BaseSliceChecksAreProper(Slices, convergenceThreshold, DS.ProjectInfo, UseSimpleInOutCalc) = True Then
                        fitness(i) = FSrot
                        If fitness(i) < BestFitness Then
                            BestFitness = fitness(i)
                            newY(i).Copy(newY(i), BestSurfaceFound)
                        End If
                    Else
                        fitness(i) = 1000000
                    End If

                ElseIf i > eliteCount AndAlso softLayerSurfaces.Count > 0 AndAlso i - eliteCount - 1 < softLayerSurfaces.Count Then
                    ' Use remaining soft layer surfaces
                    Dim softIndex As Integer = (i - eliteCount - 1) Mod softLayerSurfaces.Count
                    ' softIndex starts at 0 again for slot eliteCount+1, so the best soft layer
                    ' surfaces reappear as perturbed copies. Example with five soft surfaces:
                    ' slots 4 to 8 use surfaces 0 to 4, and slots 9 onward fall to the last
                    ' branch.
                    softLayerSurfaces(softIndex).Copy(softLayerSurfaces(softIndex), newY(i))
                    softLayerSeeded += 1

                    ' Apply light random perturbations to the soft layer surface
                    Dim nodeCount As Integer = newY(i).PT.GetUpperBound(0)
                    ' About one move per ten nodes, plus one. Example: 20 nodes gives CInt(2.0) +
                    ' 1 = 3 moves, each drawn with a third of the current mutation magnitude.
                    Dim numPerturbations As Integer = CInt(nodeCount * 0.1) + 1

                    For p As Integer = 1 To numPerturbations
                        ' CInt rounds, so the index runs from 1 to nodeCount - 1 and the two end
                        ' nodes are never moved. Example: nodeCount 20 gives indices 1 to 19.
                        randomPointA = CInt(Rnd() * (nodeCount - 2)) + 1
                        normDeltaA = AUTO_ReturnNormalDelta(mutationMagnitude * 0.3)
                        normDeltaB = AUTO_ReturnNormalDelta(mutationMagnitude * 0.3)
                        Dim tempPTi As Dpoint = newY(i).PT(randomPointA)
                        Dim retVal As Boolean = False
                        Dim Ni = CInt(Rnd() * 8) + 1
                        AUTO_MovePoints(newY(i), DS, MyN, randomPointA, normDeltaA, normDeltaB, SL,
                                    AUTO_Dx, AUTO_Dy, Ni, retVal, Xground, Zground, tempPTi, DS.ProjectInfo, P3)

                        ' The moved point is written back only when retVal is True. Otherwise the
                        ' node keeps its position.
                        If retVal Then newY(i).PT(randomPointA) = tempPTi
                    Next

                    ' Quick evaluation for soft layer surfaces
                    Dim retSoftEval2 As Integer = AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side,
                           MyB, MySoils, SL, TempSlopePoint, Seismic_max_a, Windex, UserSoilCase1, Xground, Zground,
                           UseCustomLineMode, t4A, t5A, MinimumFS, tempMinimumFS, newY(i), UseSlopeCodeB, y3Dmin,
                           y3Dmax, 1, UseCircular, Pin, GoBeyondBoundaryPTS, True, MyScratch, OptRecordScratch, P3.WallSections, P3)

                    If FSrotExists = True AndAlso BaseSliceChecksAreProper(Slices, convergenceThreshold, DS.ProjectInfo, UseSimpleInOutCalc) = True Then
                        fitness(i) = FSrot
                        If fitness(i) < BestFitness Then
                            BestFitness = fitness(i)
                            newY(i).Copy(newY(i), BestSurfaceFound)
                        End If
                    Else
                        fitness(i) = 1000000
                    End If
                Else
                    ' Create variants of best surface with greater diversity for remaining population
                    BestSurfaceFound.Copy(BestSurfaceFound, newY(i))

                    ' Apply stronger random perturbations to make a more diverse initial population
                    ' Number of perturbations grows with population index for more exploration
                    Dim nodeCount As Integer = newY(i).PT.GetUpperBound(0)
                    ' The perturbation count grows with the slot index. Example with 20 nodes:
                    ' slot 5 gets CInt(6 x 5/35) + 1 = 2 moves, and slot 34 gets CInt(6 x 34/35) +
                    ' 1 = 7.
                    Dim numPerturbations As Integer = CInt((nodeCount * 0.3) * (i / popSize)) + 1

                    For p As Integer = 1 To numPerturbations
                        ' Select a random point and perturb it more aggressively
                        randomPointA = CInt(Rnd() * (nodeCount - 2)) + 1
                        ' The move size also scales with i / popSize, so later slots drift further
                        ' from the best surface.
                        normDeltaA = AUTO_ReturnNormalDelta(mutationMagnitude * (i / popSize))
                        normDeltaB = AUTO_ReturnNormalDelta(mutationMagnitude * (i / popSize))
                        Dim tempPTi As Dpoint = newY(i).PT(randomPointA)
                        Dim retVal As Boolean = False
                        Dim Ni = CInt(Rnd() * 8) + 1
                        AUTO_MovePoints(newY(i), DS, MyN, randomPointA, normDeltaA, normDeltaB, SL,
                                    AUTO_Dx, AUTO_Dy, Ni, retVal, Xground, Zground, tempPTi, DS.ProjectInfo, P3)

                        If retVal Then newY(i).PT(randomPointA) = tempPTi

                    Next

                    ' Evaluate the fitness of this variant
                    Dim retSurfCheck As Integer = AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side,
                           MyB, MySoils, SL, TempSlopePoint, Seismic_max_a, Windex, UserSoilCase1, Xground, Zground,
                           UseCustomLineMode, t4A, t5A, MinimumFS, tempMinimumFS, newY(i), UseSlopeCodeB, y3Dmin,
                           y3Dmax, 1, UseCircular, Pin, GoBeyondBoundaryPTS, True, MyScratch, OptRecordScratch, P3.WallSections, P3)

                    If FSrotExists = True AndAlso BaseSliceChecksAreProper(Slices, convergenceThreshold, DS.ProjectInfo, UseSimpleInOutCalc) = True Then
                        fitness(i) = FSrot
                        If fitness(i) < BestFitness Then
                            BestFitness = fitness(i)
                            newY(i).Copy(newY(i), BestSurfaceFound)
                        End If
                    Else
                        ' Mark invalid surfaces with a high fitness value
                        fitness(i) = 1000000
                    End If
                End If
            Next

            If softLayerSeeded > 0 Then
                Msg = "Stage " & MyN & ": Seeded genetic population with " & softLayerSeeded & " soft layer exploration surfaces" & vbCrLf
                Calc_Message = Msg
                Update_TXTbox(TXT_Up, Msg)
            End If

            ' Sort initial population by fitness
            SortPopulationByFitness(newY, fitness)

            ' Stall detection for adaptive behavior
            Dim generationsWithoutImprovement As Integer = 0
            Dim lastBestFitness As Double = BestFitness
            Dim stallCount As Integer = 0
            ' This is used only as the time argument for the redraw check below. Stall detection
            ' relies on stallCount and generationsWithoutImprovement.
            Dim maxStallGenerations As Integer = 400
            Dim startTimeGrid As Date = Now()

            ' ===================== MAIN EVOLUTION LOOP WITH SOFT LAYER ENHANCEMENTS =======================
            For generation = 1 To maxGenerations
                ' Adjust parameters adaptively
                If adaptiveMutation Then
                    ' lastBestFitness is refreshed right after each generation's evaluation. So
                    ' the exploitation branch fires only when the diversification step lowered
                    ' BestFitness afterwards, or when a gain under 0.0001 left lastBestFitness
                    ' unchanged. Growth is x1.5 for the rate up to 0.5 and x1.2 for the magnitude
                    ' up to 5. Example: rate 0.2 goes to 0.3, then 0.45, then stays at 0.5.
                    ' Shrinking is x0.9 with floors of 0.05 and 0.2.
                    If generationsWithoutImprovement > 10 Then
                        ' Increase exploration when stuck
                        mutationRate = Math.Min(mutationRate * 1.5, 0.5)
                        mutationMagnitude = Math.Min(mutationMagnitude * 1.2, 5.0)
                    ElseIf BestFitness < lastBestFitness Then
                        ' Increase exploitation when improving
                        mutationRate = Math.Max(mutationRate * 0.9, 0.05)
                        mutationMagnitude = Math.Max(mutationMagnitude * 0.9, 0.2)
                    End If
                End If

                ' More aggressive stall handling
                If BestFitness > 1.4 AndAlso generationsWithoutImprovement > 10 Then
                    ' For high FS, be more aggressive with exploration
                    useDifferentialEvolution = True
                    ' With FS above 1.4 and more than 10 stagnant generations, the magnitude may
                    ' grow to 6, past the cap of 5 applied just above. An FS between 1.38 and 1.4
                    ' leaves this block's settings unchanged.
                    mutationMagnitude = Math.Min(mutationMagnitude * 1.2, 6.0)
                ElseIf BestFitness < 1.38 Then
                    useDifferentialEvolution = False
                    ' Below FS 1.38 the magnitude shrinks every generation toward 0.5, which
                    ' overrides the 0.2 floor used above.
                    mutationMagnitude = Math.Max(mutationMagnitude * 0.9, 0.5)
                End If

                For i = 0 To eliteCount - 1
                    ' After the swap below, elites keep the same index and are skipped during
                    ' evaluation. That keeps fitness(0) to fitness(eliteCount-1) paired with their
                    ' surfaces without re-analysis. The sort at the end of each generation decides
                    ' which surfaces land in these slots, so moving elites to other indices would
                    ' break the pairing.
                    newY(i).Copy(newY(i), newX(i))
                Next

                ' Generate offspring using enhanced genetic operators
                For i = eliteCount To popSize - 1
                    ' Select parents via tournament selection
                    Dim parentA As Integer = TournamentSelection(fitness, tournamentSize)
                    Dim parentB As Integer = TournamentSelection(fitness, tournamentSize)
                    While parentB = parentA
                        parentB = TournamentSelection(fitness, tournamentSize)
                    End While

                    ' Create new offspring
                    newX(i) = New SurfaceLine
                    ' Combine genetic material from parents
                    If Rnd() < crossoverRate Then
                        ' With crossoverRate 0.8, about one child in five starts as a plain copy
                        ' of parentA before mutation.
                        CrossoverSurfaces(newY(parentA), newY(parentB), newX(i))
                    Else
                        ' Copy one parent if no crossover
                        newY(parentA).Copy(newY(parentA), newX(i))
                    End If

                    ' Enhanced mutation strategy - more aggressive movements
                    Dim offspringNodeCount As Integer = newX(i).PT.GetUpperBound(0)
                    ' Only interior nodes 1 to count-1 are mutated, so the end nodes are kept. A
                    ' rejected move is counted, and the extra move below is tried only when none
                    ' were rejected.
                    Dim movesFailed As Integer = 0

                    ' Regular point movements
                    For j = 1 To offspringNodeCount - 1
                        ' Probability of mutation
                        If Rnd() < mutationRate Then
                            ' Enhanced mutation magnitude with wider range
                            normDeltaA = AUTO_ReturnNormalDelta(mutationMagnitude)
                            normDeltaB = AUTO_ReturnNormalDelta(mutationMagnitude)

                            ' Save original point
                            Dim tempPT As Dpoint = newX(i).PT(j)

                            ' Move point with enhanced algorithm
                            Dim retVal As Boolean = False

                            Dim Ni = CInt(Rnd() * 8) + 1
                            AUTO_MovePoints(newX(i), DS, MyN, j, normDeltaA, normDeltaB, SL,
                                                             AUTO_Dx, AUTO_Dy, Ni, retVal, Xground, Zground, tempPT, DS.ProjectInfo, P3)

                            If Not retVal Then
                                movesFailed += 1
                            Else
                                newX(i).PT(j) = tempPT
                            End If
                        End If
                    Next

                    ' Occasionally force one more move if none failed
                    If movesFailed = 0 AndAlso Rnd() < mutationRate Then
                        ' This uses the same interior-only index rule. It runs with probability
                        ' mutationRate, and only when no earlier move was rejected.
                        randomPointA = CInt(Rnd() * (offspringNodeCount - 2)) + 1
                        normDeltaA = AUTO_ReturnNormalDelta(mutationMagnitude)
                        normDeltaB = AUTO_ReturnNormalDelta(mutationMagnitude)

                        ' Save original point
                        Dim tempPT As Dpoint = newX(i).PT(randomPointA)

                        ' Move point with enhanced algorithm
                        Dim retVal As Boolean = False
                        Dim Ni = CInt(Rnd() * 8) + 1
                        AUTO_MovePoints(newX(i), DS, MyN, randomPointA, normDeltaA, normDeltaB, SL,
                                                             AUTO_Dx, AUTO_Dy, Ni, retVal, Xground, Zground, tempPT, DS.ProjectInfo, P3)

                        If retVal Then
                            newX(i).PT(randomPointA) = tempPT
                        End If
                    End If

                    ' Validate angles for mutated offspring
                    If SlopeSurfaceMeetsAngleLimitCriteria(newX(i), Xground, Zground, SL) = False Then
                        ' Keep a parent if mutation creates invalid solution
                        newY(parentA).Copy(newY(parentA), newX(i))
                    End If
                Next

                ' Swap populations more efficiently
                For swapIndex As Integer = 0 To popSize - 1
                    ' References are swapped, not copied. newY becomes the new generation and newX
                    ' holds the old one. Next generation its non-elite slots get new objects, and
                    ' the elite slots are copied over.
                    Dim tempSurfaceLine As SurfaceLine = newY(swapIndex)
                    newY(swapIndex) = newX(swapIndex)
                    newX(swapIndex) = tempSurfaceLine
                Next

                ' Evaluate fitness for new offspring
                For i = 0 To popSize - 1
                    ' Skip elites (already evaluated)
                    If i < eliteCount Then
                        Continue For
                    End If

                    ' Evaluate fitness of new offspring
                    Dim retNewPop As Integer = AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side,
                               MyB, MySoils, SL, TempSlopePoint, Seismic_max_a, Windex, UserSoilCase1, Xground, Zground,
                               UseCustomLineMode, t4A, t5A, MinimumFS, tempMinimumFS, newY(i), UseSlopeCodeB, y3Dmin,
                               y3Dmax, 1, UseCircular, Pin, GoBeyondBoundaryPTS, True, MyScratch, OptRecordScratch, P3.WallSections, P3)

                    If FSrotExists = True AndAlso BaseSliceChecksAreProper(Slices, convergenceThreshold, DS.ProjectInfo, UseSimpleInOutCalc) = True Then
                        fitness(i) = FSrot

                        ' Update best if improved
                        If fitness(i) < BestFitness Then
                            BestFitness = fitness(i)
                            newY(i).Copy(newY(i), BestSurfaceFound)
                            ' This counter is reset only here and in the diversification step.
                            ' Every generation adds one below, even when an elite keeps the best
                            ' FS.
                            generationsWithoutImprovement = 0

                            ' Store this as our best surface
                            Copy(Me, SF)
                            CopySlices(Me, SF)
                            CopySoilNailForceToSoilNails(MyN, Me, DS)
                            SF.DR_Side = DR_Side

                            ' Marked as calculated as soon as an improvement is stored, so SF
                            ' already holds a complete result before the search finishes.
                            DS.Staging(0).S(MyN).SlopeStabIsCalculated = True
                            Msg = "Stage " & MyN & ": Soft Layer Enhanced Genetic Evolution Gen " & generation & " => FS = " & Math.Round(BestFitness, 4) & vbCrLf
                            Calc_Message = Msg
                            Update_TXTbox(TXT_Up, Msg)

                            ' Show intermediate refinements
                            If MyFRM IsNot Nothing Then

                                ' Set this partially optimized surface to be shown as the
                                ' new surface to be displayed while the analysis is running
                                MyFRM.SetTemporarySurfaceForAutoIteration(Me)

                                ' Redraw the design section if the time limit has passed
                                If TimeFromStartExceedsLimit(startTimeGrid, maxStallGenerations) = True Then
                                    ' Only the redraw is gated by TimeFromStartExceedsLimit.
                                    ' SetTemporarySurfaceForAutoIteration runs on every
                                    ' improvement.
                                    MyFRM.Refresh()
                                End If

                            End If

                        End If
                    Else
                        fitness(i) = 1000000
                    End If
                Next

                ' Sort population by fitness
                SortPopulationByFitness(newY, fitness)

                ' Track stalls - modified to be more tolerant
                If Math.Abs(lastBestFitness - BestFitness) < 0.0001 Then
                    stallCount += 1
                    ' A change under 0.0001 counts as a stall. Convergence needs 18 consecutive
                    ' stalls and more than 25 generations since the last recorded improvement.
                    If stallCount >= 18 AndAlso generationsWithoutImprovement > 25 Then
                        ' Converged
                        Msg = "Stage " & MyN & ": Soft Layer Enhanced Genetic Evolution converged after " & generation & " generations. FS = " & Math.Round(BestFitness, 4) & vbCrLf
                        Calc_Message = Msg
                        Update_TXTbox(TXT_Up, Msg)

                        Exit For
                    End If
                Else
                    stallCount = 0
                    lastBestFitness = BestFitness
                End If

                ' Increment stall counter
                generationsWithoutImprovement += 1

                ' Advanced diversity preservation with soft layer re-injection
                If generationsWithoutImprovement > 20 Then
                    ' Once past 20 stagnant generations, this block runs every generation until an
                    ' improvement resets the counter. Each run rebuilds most of the non-elite
                    ' population.
                    Msg = "Stage " & MyN & ": Soft Layer Enhanced Genetic Evolution diversifying population at generation " & generation & vbCrLf
                    Calc_Message = Msg
                    Update_TXTbox(TXT_Up, Msg)

                    ' Try to extrapolate from best surface found to current best surface
                    Dim enhancedSurface As New SurfaceLine

                    ' The extrapolated surface is accepted only when it beats BestFitness. It then
                    ' overwrites slot 0 and fitness(0), and the re-sort at the end of this block
                    ' restores the order.
                    If EnhancedExtrapolateSurface(BestSurfaceFound, newY(0), enhancedSurface, Xground, Zground) Then
                        If SlopeSurfaceMeetsAngleLimitCriteria(enhancedSurface, Xground, Zground, SL) = True Then
                            ' Evaluate the enhanced surface
                            Dim retlSC As Integer = AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side,
                                                 MyB, MySoils, SL, TempSlopePoint, Seismic_max_a, Windex, UserSoilCase1, Xground, Zground,
                                                 UseCustomLineMode, t4A, t5A, MinimumFS, tempMinimumFS, enhancedSurface, UseSlopeCodeB, y3Dmin,
                                                 y3Dmax, 1, UseCircular, Pin, GoBeyondBoundaryPTS,
                                                 True, MyScratch, OptRecordScratch, P3.WallSections, P3)

                            If FSrotExists = True AndAlso BaseSliceChecksAreProper(Slices, convergenceThreshold, DS.ProjectInfo, UseSimpleInOutCalc) = True AndAlso FSrot < BestFitness Then
                                ' If better, use it and add to population
                                BestFitness = FSrot
                                enhancedSurface.Copy(enhancedSurface, BestSurfaceFound)
                                enhancedSurface.Copy(enhancedSurface, newY(0))
                                fitness(0) = FSrot
                                generationsWithoutImprovement = 0

                                ' Store this as our best surface
                                Copy(Me, SF)
                                CopySlices(Me, SF)
                                CopySoilNailForceToSoilNails(MyN, Me, DS)
                                SF.DR_Side = DR_Side
                            End If
                        End If
                    End If

                    ' RE-INJECT SOFT LAYER EXPLORATION SURFACES TO MAINTAIN DIVERSITY
                    If softLayerSurfaces.Count > 0 Then
                        ' Replace some of the worst performing surfaces with soft layer surfaces
                        Dim softReinjectCount As Integer = Math.Min(3, softLayerSurfaces.Count)

                        For reinject = 0 To softReinjectCount - 1
                            ' Re-injected surfaces take the last slots (34, 33 and 32 with popSize
                            ' 35). The random surfaces below fill eliteCount to popSize-4. The two
                            ' ranges never overlap, and the elite slots are never replaced.
                            Dim replaceIndex As Integer = popSize - 1 - reinject  ' Replace worst performers
                            softLayerSurfaces(reinject).Copy(softLayerSurfaces(reinject), newY(replaceIndex))

                            ' Apply small perturbations to make it adaptable
                            Dim reinjectNodeCount As Integer = newY(replaceIndex).PT.GetUpperBound(0)

                            ' Two light moves per re-injected surface. AUTO_ReturnNormalDelta gets
                            ' a fixed 0.5, independent of the adaptive mutationMagnitude.
                            For perturb = 1 To 2
                                Dim perturbPoint As Integer = CInt(Rnd() * (reinjectNodeCount - 2)) + 1
                                normDeltaA = AUTO_ReturnNormalDelta(0.5)  ' Minimal perturbation
                                normDeltaB = AUTO_ReturnNormalDelta(0.5)
                                Dim tempPT As Dpoint = newY(replaceIndex).PT(perturbPoint)
                                Dim retVal As Boolean = False

                                Dim Ni = CInt(Rnd() * 8) + 1
                                AUTO_MovePoints(newY(replaceIndex), DS, MyN, perturbPoint, normDeltaA, normDeltaB, SL,
                                                     AUTO_Dx, AUTO_Dy, Ni, retVal, Xground, Zground, tempPT, DS.ProjectInfo, P3)

                                If retVal Then newY(replaceIndex).PT(perturbPoint) = tempPT
                            Next
                        Next

                        Msg = "Stage " & MyN & ": Re-injected " & softReinjectCount & " soft layer exploration surfaces" & vbCrLf
                        Calc_Message = Msg
                        Update_TXTbox(TXT_Up, Msg)
                    End If

                    ' Replace some of the population with randomly created surfaces
                    ' that meet the angle criteria
                    For i = eliteCount To popSize - 4
                        ' XL is drawn uniformly between AUTO_XLmin and AUTO_XLmax, and XR between
                        ' AUTO_XRmax and AUTO_XRmin. These are the same ranges the initial grid
                        ' covers.
                        Dim randXL As Double = SL.AUTO_XLmin + Rnd() * (SL.AUTO_XLmax - SL.AUTO_XLmin)
                        Dim randXR As Double = SL.AUTO_XRmax + Rnd() * (SL.AUTO_XRmin - SL.AUTO_XRmax)
                        Dim randomSurface As New SurfaceLine

                        Dim ok As Boolean = GenerateReasonableCustomSurfaceNew(MyN, DS, randXL, randXR, randomSurface, SL.AUTO_nP, DR_Side, tempUserCode, MyB, MySoils, SL, P3)
                        If ok = False Then ok = GenerateReasonableCustomSurface(MyN, DS, randXL, randXR, randomSurface, SL.AUTO_nP, DR_Side, tempUserCode, MyB, MySoils, SL, P3)

                        ' A slot whose random surface cannot be built, or fails the angle limits,
                        ' keeps its current surface and fitness.
                        If ok = True AndAlso SlopeSurfaceMeetsAngleLimitCriteria(randomSurface, Xground, Zground, SL) = True Then
                            randomSurface.Copy(randomSurface, newY(i))

                            ' The returned value is used as a depth below ground, not as an
                            ' absolute level. The target for each node is the ground elevation
                            ' minus a multiple of it.
                            Dim weakLayerElev As Double = IdentifyPotentialWeakLayer(DS, MyB, MySoils, newY(i).PT(0).X, newY(i).PT(newY(i).PT.GetUpperBound(0)).X, MyN, P3)
                            Dim weakNodeCount As Integer = newY(i).PT.GetUpperBound(0)

                            ' Shape each interior point relative to the weak layer elevation
                            For j = 1 To weakNodeCount - 1
                                ' This is a fraction by node index, not by X distance. It runs
                                ' from near 0 at the left to near 1 at the right.
                                Dim distanceFromLeft As Double = j / weakNodeCount
                                ' Example with weakLayerElev 4: the target depth is about 4 near
                                ' the ends and 4 x 1.3 = 5.2 at mid-surface, measured below the
                                ' ground at each node's X.
                                Dim groundElev As Double = InterpolateGroundElevation(newY(i).PT(j).X, Xground, Zground)

                                ' Calculate desired elevation - use a dome shape for the surface
                                Dim domeHeight As Double = weakLayerElev * (1.0 + 0.3 * Math.Sin(Math.PI * distanceFromLeft))

                                ' Desired elevation is the dome height below the ground
                                Dim desiredElevation As Double = groundElev - domeHeight

                                ' Move 20% of the way each iteration, with a small random perturbation
                                Dim moveYval As Double = (desiredElevation - newY(i).PT(j).Y) * 0.2 + AUTO_ReturnNormalDelta(1.5)

                                ' Each node moves a fifth of the gap to its target plus a random
                                ' term. Example: a node at Y 90 with a target of 95 moves 1.0 plus
                                ' the random term.
                                Dim tempPT As Dpoint = newY(i).PT(j)
                                Dim retVal As Boolean = False

                                ' Ni cycles from 1 to 8 with the node index instead of being drawn
                                ' at random.
                                Dim Ni = j Mod 8 + 1
                                ' The horizontal delta is 0, so only the vertical move toward the
                                ' target is requested.
                                AUTO_MovePoints(newY(i), DS, MyN, j, 0.0, moveYval, SL,
                                               AUTO_Dx, AUTO_Dy, Ni, retVal, Xground, Zground, tempPT, DS.ProjectInfo, P3)

                                If retVal Then newY(i).PT(j) = tempPT
                            Next

                            ' Evaluate the fitness of this variant
                            Dim ret As Integer = AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side,
                                                   MyB, MySoils, SL, TempSlopePoint, Seismic_max_a, Windex, UserSoilCase1, Xground, Zground,
                                                   UseCustomLineMode, t4A, t5A, MinimumFS, tempMinimumFS, newY(i), UseSlopeCodeB, y3Dmin,
                                                   y3Dmax, 1, UseCircular, Pin, GoBeyondBoundaryPTS,
                                                   True, MyScratch, OptRecordScratch, P3.WallSections, P3)

                            If FSrotExists = True AndAlso BaseSliceChecksAreProper(Slices, convergenceThreshold, DS.ProjectInfo, UseSimpleInOutCalc) = True Then
                                fitness(i) = FSrot
                                If fitness(i) < BestFitness Then
                                    BestFitness = fitness(i)
                                    newY(i).Copy(newY(i), BestSurfaceFound)
                                    generationsWithoutImprovement = 0

                                    ' Store this as our best surface
                                    Copy(Me, SF)
                                    CopySlices(Me, SF)
                                    CopySoilNailForceToSoilNails(MyN, Me, DS)
                                    SF.DR_Side = DR_Side
                                End If
                            Else
                                ' Mark invalid surfaces with a high fitness value
                                fitness(i) = 1000000
                            End If
                        End If
                    Next
                    ' Re-sort the population
                    SortPopulationByFitness(newY, fitness)
                End If
            Next

            ' Final safety check - make sure we have a valid surface
            If BestFitness < 1000000 Then
                ' Ensure the best surface is properly evaluated and recorded
                BestSurfaceFound.Copy(BestSurfaceFound, BestSurface)

                ' The best surface is analysed again because Me reflects whichever candidate was
                ' analysed last, which need not be the best one. Nail mobilization and the copies
                ' into SF below work from the state this call leaves.
                Dim ret2 As Integer = AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side,
                                      MyB, MySoils, SL, TempSlopePoint, Seismic_max_a, Windex, UserSoilCase1, Xground, Zground,
                                      UseCustomLineMode, t4A, t5A, MinimumFS, tempMinimumFS, BestSurface, UseSlopeCodeB, y3Dmin,
                                      y3Dmax, 1, UseCircular, Pin, GoBeyondBoundaryPTS,
                                      True, MyScratch, OptRecordScratch, P3.WallSections, P3)

                ' Do the soil nail search and optimization
                Call CallSoilNailMobilization(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, TempSlopePoint, Seismic_max_a, Windex, UserSoilCase1, Xground, Zground,
                            UseCustomLineMode, t4A, t5A, MinimumFS, tempMinimumFS, TempSurface, UseSlopeCodeB, y3Dmin, y3Dmax, UseCircular, Pin, GoBeyondBoundaryPTS, MyScratch, OptRecordScratch, P3)

                ' Make sure we transfer all important values
                Copy(Me, SF)
                ' Copied after nail mobilization, so SF and DS receive the values left by it and
                ' by the re-analysis of the best surface.
                CopySlices(Me, SF)
                CopySoilNailForceToSoilNails(MyN, Me, DS)
                SF.DR_Side = DR_Side
                ' Set again here because a run whose only improvement came before the first
                ' generation never reaches the assignment inside the loop.
                DS.Staging(0).S(MyN).SlopeStabIsCalculated = True

                ' Set the results for the design section
                SetSlopeStabilityResultsForDS(DS, MyN, SL, SF)

                Msg = "Stage " & MyN & ": Soft Layer Enhanced Genetic Evolution completed. Final FS = " & Math.Round(BestFitness, 4) & " (Used " & softLayerSeeded & " soft layer surfaces)" & vbCrLf
                Calc_Message = Msg
                Update_TXTbox(TXT_Up, Msg)

                ' Refresh if possible
                If MyFRM IsNot Nothing Then
                    ' The final repaint is unconditional, unlike the time-gated one during the
                    ' search.
                    MyFRM.Refresh()
                End If
            End If


        End Sub


    End Class

End Module
End Namespace
