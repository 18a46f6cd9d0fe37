Option Strict Off
Option Explicit On

Imports ClipperLib
Imports ElegantUiCommon
Imports ElegantUi
Imports dx2DlinkLib.cvector2
Imports dx2DLinkLib
Imports netDxf.Tables
Imports HsrMath
Imports Microsoft.Win32
Imports Clipper2Lib
Imports GeometryLibNet
Imports System.Numerics
Imports netDxf.Entities
Imports Wall2023
Imports Microsoft.Extensions.Logging
Imports System.Net.Http
Imports System.Text.Json
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Namespace DEEPEX2014


Partial Module MOD_SlopeStabl

    Partial Public Class SlidingSurface

        ''' <summary>
        ''' Searches for the lowest rotational FS with a cuckoo search over SurfaceLine nests. Each
        ''' nest is scored by calling AnalyzeSlopeStabilityCase and then reading FSrot, FSrotExists
        ''' and Slices from this instance. SF, the stage results and the nail forces are written
        ''' only when a valid surface is found.
        ''' </summary>
        Public Sub AnalyzeSlopeStabilityCuckooSearch(ByRef MyN As Integer, ByRef DS As DesignSection,
                                                     ByRef tempUserCode As General_SoilCode, ByRef DR_Side As Integer,
                                                     ByRef MyB As Boring, ByRef MySoils As List(Of Soil),
                                                     ByRef SL As SlopeSearch, ByRef Windex As Integer, ByRef SLP(,) As SlopePoint,
                                                     ByRef SF As SlidingSurface,
                                                     ByRef TXT_Up As TextBox,
                                                     ByRef UserSoilCase1 As Integer, ByRef UseCustomLineMode As Boolean,
                                                     ByRef Xground() As Double, ByRef Zground() As Double,
                                                     ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin#, ByRef y3Dmax#,
                                                     ByRef MyFRM As FormMainNew, ByRef MyScratch As ScratchWriter,
                                                     ByRef OptRecordScratch As Boolean,
                                                     ByRef P3 As Project3D_Deep)
            TypeDescribe = "Cuckoo Search Algorithm"

            ' Strict validation flag (always true for optimization searches)
            Dim REQUIRE_ALL_BASES = True

            Dim mystring As String
            'This subroutine contains original research and also leverages Cuckoo Search literature from the following sources:
            'Cuckoo search from Yang, X.-S. and Deb, S., 2010. Engineering optimisation by Cuckoo search. Int. J. Mathematical Modelling and Numerical Optimisation, Vol. 1, No. 4, pp. 330-343.
            'Levy flights from Payne, T.R.Mantegna, R.N.Phys. Rev. E 1994, 49, 4677.

            Dim MyArc As New SurfaceLine 'Temporary variables
            Dim A_act As Double = SL.A_act 'Active pressure angle
            Dim A_pas As Double = SL.A_pas 'Passive pressure angle
            Dim Xo As Boolean
            Dim AnalysisResult As Integer
            Dim ForSide_Local As Boolean
            Dim PTCL As Dpoint = New Dpoint(), PRCL As Dpoint = New Dpoint(), OptDRside As Boolean = False
            Dim UserPoint As SlopePoint = New SlopePoint()
            Dim S1 As Double
            Dim UserCenter As Dpoint = New Dpoint()

            ' Enhanced CS search parameters
            Dim n As Integer = 35                        ' Increased population size for better exploration
            ' Iterations are at least 200. An AUTO_MaxIter of 100 gives 150, raised to 200, and
            ' 300 gives 450.
            Dim Max_Iter As Integer = Math.Max(200, SL.AUTO_MaxIter * 1.5)  ' Increased max iterations
            Dim pa As Double = 0.25                    ' More aggressive discovery rate
            Dim maxPa As Double = 0.5                  ' Maximum discovery rate
            Dim alpha As Double = 0.01                 ' Step size for Levy flights
            Dim beta As Double = 1.2                   ' Levy exponent
            Dim nElite As Integer = 3                 ' Number of elite nests to keep

            ' Direction vectors for moving surface points
            Dim Nx1(8), Ny1(8) As Integer
            ' Nx1 and Ny1 hold 9 entries, indices 0 to 8. The force tolerance below turns a
            ' percentage into a fraction with a floor of 0.001: 5 gives 0.05, while 0.05 gives
            ' 0.0005 and is raised to 0.001.
            AUTO_SetDirectionVectors(Nx1, Ny1)
            ' Force tolerance for constraint checking
            Dim forceTolerance As Double = Math.Max(SL.ForceTolerance / 100, 0.001) ' Convert percentage to decimal

            ' Initialize nests
            Dim nests(n - 1) As SurfaceLine
            Dim fitness(n - 1) As Double
            Dim newNests(n - 1) As SurfaceLine
            Dim newFitness(n - 1) As Double

            ' Initialize elite nests (best solutions)
            Dim eliteNests(nElite - 1) As SurfaceLine
            Dim eliteFitness(nElite - 1) As Double

            ' Despite its name, this flag is the deep-search mode. UpdateAdaptiveParameters sets
            ' and clears it, and the flights and intensification receive it. Whether BestSF holds
            ' a surface shows in BestSFexists, or in BestYetFS dropping below 1000000.
            Dim BestYetExists As Boolean = False
            Dim BestYetFS As Double = 1000000
            Dim BestSF As New SurfaceLine()
            Dim BestSFexists As Boolean = False

            'Parse the User-Entered Points on the Height Line
            '---------------------------------------------------
            PTCL.X = SL.BL_PT1.X
            PTCL.Y = SL.BL_PT1.Y
            PRCL.X = SL.BL_PT2.X
            PRCL.Y = SL.BL_PT2.Y
            ' Orders the two height-line points so PTCL always has the smaller X.
            If SL.BL_PT2.X < SL.BL_PT1.X Then
                PRCL.X = SL.BL_PT1.X
                PRCL.Y = SL.BL_PT1.Y
                PTCL.X = SL.BL_PT2.X
                PTCL.Y = SL.BL_PT2.Y
            End If

            ' Use the user-defined start surface if requested
            If DS.Staging(0).S(MyN).UseSlopeAutoSearchStartSurface Then
                Dim StartSurface As SurfaceLine = GenerateSlidingSurfaceFromInitialLine(DS.Staging(0).S(MyN).SlopeAutoSearchStart, DS, MyN, DR_Side)
                If StartSurface IsNot Nothing Then
                    AnalysisResult = AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side, MyB,
                                                   MySoils, SL, UserPoint, S1, Windex,
                                                   UserSoilCase1, Xground, Zground,
                                                   UseCustomLineMode, PTCL, PRCL, A_act, A_pas,
                                                   StartSurface, UseSlopeCodeB, y3Dmin, y3Dmax, 1.0,
                                                   ForSide_Local, UserCenter, OptDRside, True,
                                                   MyScratch, OptRecordScratch,
                                                   P3.WallSections, P3)
                    ' When an FS is found for the start surface, it becomes the bar the random
                    ' nests must beat, and it is later seeded as nest 0.
                    If FSrotExists Then
                        BestYetFS = FSrot
                        StartSurface.Copy(StartSurface, BestSF)
                        BestSFexists = True
                        mystring = "Cuckoo Search using user-defined start surface, FS= " & Math.Round(BestYetFS, 3) & Chr(13) & Chr(10)
                        Calc_Message = mystring
                        Update_TXTbox(TXT_Up, mystring)
                    End If
                End If
            End If

            ' Generate initial population of sliding surfaces with reasonable locations
            For c As Integer = 0 To n - 1
                ' Every nest is created first, so nests(0) exists before the start surface is
                ' copied into it.
                nests(c) = New SurfaceLine()
            Next

            ' Initial population uses base systematic approach
            For c As Integer = 0 To n - 1
                Dim XL As Double
                Dim XR As Double

                ' For the first nest, use best found so far if available
                If c = 0 AndAlso BestSFexists Then
                    ' Nest 0 takes the start surface and its FS directly, without a second
                    ' analysis.
                    BestSF.Copy(BestSF, nests(c))
                    fitness(c) = BestYetFS
                Else
                    ' Choose random left and right bounds within limits
                    XL = SL.AUTO_XLmin + Rnd() * (SL.AUTO_XLmax - SL.AUTO_XLmin)
                    ' XR is drawn uniformly between AUTO_XRmin and AUTO_XRmax. Starting from the
                    ' max and adding a fraction of (min − max) covers the same range as the usual
                    ' form.
                    XR = SL.AUTO_XRmax + Rnd() * (SL.AUTO_XRmin - SL.AUTO_XRmax)

                    ' Generate a reasonable surface with these bounds
                    Xo = GenerateReasonableCustomSurfaceNew(MyN, DS, XL, XR, nests(c), SL.AUTO_nP,
                                                            DR_Side, tempUserCode, MyB, MySoils, SL, P3)

                    ' If generation failed, fall back to the original generator
                    If Not Xo Then
                        Xo = GenerateReasonableCustomSurface(MyN, DS, XL, XR, nests(c), SL.AUTO_nP,
                                                             DR_Side, tempUserCode, MyB, MySoils, SL, P3)
                    End If

                    ' Ensure the surface has a reasonable angle using original method
                    If Xo AndAlso SlopeSurfaceMeetsAngleLimitCriteria(nests(c), Xground, Zground, SL) Then
                        ' Calculate fitness
                        AnalysisResult = AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side, MyB,
                                                       MySoils, SL, UserPoint, S1, Windex,
                                                       UserSoilCase1, Xground, Zground,
                                                       UseCustomLineMode, PTCL, PRCL, A_act, A_pas,
                                                       nests(c), UseSlopeCodeB, y3Dmin, y3Dmax, 1.0,
                                                       ForSide_Local, UserCenter, OptDRside, True,
                                                       MyScratch, OptRecordScratch,
                                                       P3.WallSections, P3)

                        ' A trial counts only when an FS was found and the slice bases pass the
                        ' force check. Anything else gets the 1000000 score, which ranks it behind
                        ' every valid surface.
                        If FSrotExists AndAlso BaseSliceChecksAreProper(Slices, forceTolerance, DS.ProjectInfo, REQUIRE_ALL_BASES) Then
                            fitness(c) = FSrot

                            ' Update best solution if better
                            If fitness(c) < BestYetFS Then
                                BestYetFS = fitness(c)
                                nests(c).Copy(nests(c), BestSF)
                            End If
                        Else
                            fitness(c) = 1000000  ' Invalid solution
                        End If
                    Else
                        fitness(c) = 1000000  ' Invalid solution
                    End If
                End If
            Next

            ' Initialize elite population
            UpdateElitePopulation(nests, fitness, eliteNests, eliteFitness, nElite)

            ' Main CS loop with improved algorithm
            Dim NoImprovementIterationCount As Integer = 0
            ' LastBestFS moves only when the best changes by 0.0001 or more. A run of smaller
            ' gains is measured against the old value until their sum reaches that step and resets
            ' the counters.
            Dim LastBestFS As Double = BestYetFS
            Dim SameBestFScounter As Integer = 0
            Dim SameBestFSthreshhold As Integer = 400
            Dim StartCSTime As DateTime = Now()
            Dim stagnationCounter As Integer = 0

            For iter = 1 To Max_Iter
                ' Update adaptive parameters based on progress
                UpdateAdaptiveParameters(NoImprovementIterationCount, BestYetFS, pa, maxPa, alpha, BestYetExists, stagnationCounter)
                For c As Integer = 0 To n - 1
                    newNests(c) = New SurfaceLine()

                    ' Choose crossover or Levy flight for generating new solutions
                    Dim RandEn = Rnd()

                    ' eliteNests always has nElite = 3 entries, so the length test passes and the
                    ' split is 30% crossover, 70% Levy flight.
                    If RandEn < 0.3 AndAlso eliteNests.Length > 1 Then  ' 30% chance of hybrid crossover flight

                        PerformHybridCrossoverFlight(nests(c), newNests(c), eliteNests, alpha, beta,
                                                        Xground, Zground, SL, DS, MyN, Nx1, Ny1, P3, BestYetExists)

                    Else  ' primary exploration via Levy flight


                        PerformEnhancedConstrainedLevyFlight(nests(c), newNests(c), BestSF, alpha, beta,
                                        Xground, Zground, SL, DS, MyN, Nx1, Ny1, P3, BestYetExists)
                    End If

                    ' Evaluate new solution
                    AnalysisResult = AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side, MyB,
                                                   MySoils, SL, UserPoint, S1, Windex,
                                                   UserSoilCase1, Xground, Zground,
                                                   UseCustomLineMode, PTCL, PRCL, A_act, A_pas,
                                                   newNests(c), UseSlopeCodeB, y3Dmin, y3Dmax, 1.0,
                                                   ForSide_Local, UserCenter, OptDRside, True,
                                                   MyScratch, OptRecordScratch,
                                                   P3.WallSections, P3)


                    If FSrotExists AndAlso BaseSliceChecksAreProper(Slices, forceTolerance, DS.ProjectInfo, REQUIRE_ALL_BASES) Then
                        newFitness(c) = FSrot
                    Else
                        newFitness(c) = 1000000  ' Invalid solution
                    End If

                    ' Replace the current nest if the new solution is better
                    If newFitness(c) < fitness(c) Then
                        ' Invalid trials score 1000000 and the test is strict. So an invalid trial
                        ' never displaces a nest, and any valid trial displaces an invalid nest.
                        newNests(c).Copy(newNests(c), nests(c))
                        fitness(c) = newFitness(c)

                        ' Update best solution if better
                        If fitness(c) < BestYetFS Then
                            BestYetFS = fitness(c)
                            nests(c).Copy(nests(c), BestSF)
                            NoImprovementIterationCount = 0

                            ' Update results
                            Copy(Me, SF)
                            ' These copies must come straight after the evaluation of newNests(c).
                            ' Here FSrot and Slices on this instance still describe the new best
                            ' surface, and the next AnalyzeSlopeStabilityCase call replaces them.
                            CopySlices(Me, SF)
                            CopySoilNailForceToSoilNails(MyN, Me, DS)
                            SF.DR_Side = DR_Side
                            DS.Staging(0).S(MyN).SlopeStabIsCalculated = True
                            mystring = "Stage " & MyN & ": Cuckoo Search Iter " & iter & " => FS = " & Math.Round(BestYetFS, 4) & Chr(13) & Chr(10)
                            Calc_Message = mystring
                            Update_TXTbox(TXT_Up, mystring)

                            ' Periodic visualization update
                            If Not MyFRM Is Nothing Then
                                MyFRM.SetTemporarySurfaceForAutoIteration(Me)
                                ' SameBestFSthreshhold feeds only this time check on refreshes;
                                ' the convergence test uses its own counts of 25 and 40.
                                If TimeFromStartExceedsLimit(StartCSTime,
                                            SameBestFSthreshhold) Then MyFRM.Refresh()
                            End If
                        End If
                    End If
                Next
                ' 4. Update elite population with new best solutions
                UpdateElitePopulation(nests, fitness, eliteNests, eliteFitness, nElite)

                ' 5. Perform selection, preserving elite solutions while replacing some poor solutions
                Dim numToReplace As Integer = CInt(n * pa) ' Number of nests to consider replacing
                Dim indices() As Integer = GetSortedIndicesByFitness(fitness)

                ' Replace the worst solutions, except those protected as elite
                Dim replaceFrom As Integer = n - numToReplace
                ' With n = 35, pa = 0.25 gives CInt(8.75) = 9, so sorted positions 26 to 34 are
                ' replaced. pa = 0.5 gives CInt(17.5) = 18 (rounded to even), and pa = 0.15 gives
                ' 5. Treating the last positions as the worst relies on the sort being ascending
                ' by FS.
                For r As Integer = replaceFrom To n - 1
                    Dim idx As Integer = indices(r)
                    If IsEliteNest(idx, indices, nElite) Then
                        Continue For  ' Preserve elite solutions
                    End If

                    ' Choose replacement method
                    If Rnd() < 0.4 Then  ' 40% chance of elite-based construction
                        ' The second Rnd is a fresh draw, so the split is 40% elite crossover, 0.6
                        ' × 0.7 = 42% deep search and 18% constrained random nest.
                        PerformEliteCrossover(nests(idx), eliteNests, SL, DS, MyN, DR_Side,
                                            tempUserCode, MyB, MySoils, P3, Xground, Zground)
                    ElseIf Rnd() < 0.7 Then  ' Otherwise 70% chance of deep-searching
                        GenerateDeepSearchNest(nests(idx), BestSF, SL, DS, MyN, DR_Side,
                                            tempUserCode, MyB, MySoils, P3, Xground, Zground,
                                            BestYetExists)
                    Else  ' Otherwise a constrained random nest around the best solution

                        GenerateConstrainedRandomNest(nests(idx), BestSF, SL, DS, MyN, DR_Side,
                                            tempUserCode, MyB, MySoils, P3, Xground, Zground)
                    End If

                    ' Evaluate replacement nest
                    AnalysisResult = AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side, MyB,
                                                   MySoils, SL, UserPoint, S1, Windex,
                                                   UserSoilCase1, Xground, Zground,
                                                   UseCustomLineMode, PTCL, PRCL, A_act, A_pas,
                                                   nests(idx), UseSlopeCodeB, y3Dmin, y3Dmax, 1.0,
                                                   ForSide_Local, UserCenter, OptDRside, True,
                                                   MyScratch, OptRecordScratch,
                                                   P3.WallSections, P3)


                    ' A replacement nest keeps its new fitness even when it is worse or invalid,
                    ' unlike the strict-improvement test in the main loop. A new best found here
                    ' updates BestSF only; SF, the stage flag and the plot wait for the final
                    ' block.
                    If FSrotExists AndAlso BaseSliceChecksAreProper(Slices, forceTolerance, DS.ProjectInfo, REQUIRE_ALL_BASES) Then
                        fitness(idx) = FSrot

                        ' Update best solution if better
                        If fitness(idx) < BestYetFS Then
                            BestYetFS = fitness(idx)
                            nests(idx).Copy(nests(idx), BestSF)
                            NoImprovementIterationCount = 0
                        End If
                    Else
                        fitness(idx) = 1000000  ' Invalid solution
                    End If
                Next

                ' Check for convergence and stagnation
                If Math.Abs(LastBestFS - BestYetFS) < 0.0001 Then
                    SameBestFScounter += 1
                    stagnationCounter += 1
                    ' Stopping needs 25 quiet iterations in a row and more than 40 iterations
                    ' since the last new best; either alone is not enough.
                    If SameBestFScounter >= 25 AndAlso NoImprovementIterationCount > 40 Then
                        mystring = "Stage " & MyN & ": Enhanced Cuckoo Search converged after " & iter & " iterations. FS = " &
                                      Math.Round(BestYetFS, 4) & Chr(13) & Chr(10)
                        Calc_Message = mystring
                        Update_TXTbox(TXT_Up, mystring)
                        Exit For
                    End If
                Else
                    SameBestFScounter = 0
                    stagnationCounter = 0
                    LastBestFS = BestYetFS
                End If
                ' This is counted after the convergence test, so an iteration that found a new
                ' best leaves the count at 1, not 0.
                NoImprovementIterationCount += 1
                ' Intensification around best solution if no improvement for a while
                If NoImprovementIterationCount > 25 Then
                    ' This runs on each iteration while the count stays above 25.
                    mystring = "Stage " & MyN & ": Enhanced Cuckoo Search applying intensification at iteration " & iter & Chr(13) & Chr(10)
                    Update_TXTbox(TXT_Up, mystring)
                    ApplyEnhancedIntensification(BestSF, eliteNests, nests, fitness, MyN, DS, tempUserCode,
                                               DR_Side, MyB, MySoils, SL, Xground, Zground, Nx1, Ny1,
                                               P3, BestYetFS, NoImprovementIterationCount, BestYetExists)

                End If
            Next

            ' Final evaluation of best solution
            If BestYetFS < 1000000 Then
                ' Ensure we have the best result
                AnalysisResult = AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side, MyB,
                                               MySoils, SL, UserPoint, S1, Windex,
                                               UserSoilCase1, Xground, Zground,
                                               UseCustomLineMode, PTCL, PRCL, A_act, A_pas,
                                               BestSF, UseSlopeCodeB, y3Dmin, y3Dmax, 1.0,
                                               ForSide_Local, UserCenter, OptDRside, True,
                                               MyScratch, OptRecordScratch,
                                               P3.WallSections, P3)

                ' Call soil nail force mobilization
                CallSoilNailMobilization(MyN, DS, tempUserCode, DR_Side, MyB,
                                        MySoils, SL, UserPoint, S1, Windex,
                                        UserSoilCase1, Xground, Zground,
                                        UseCustomLineMode, PTCL, PRCL, A_act, A_pas,
                                        MyArc, UseSlopeCodeB, y3Dmin, y3Dmax,
                                        ForSide_Local, UserCenter, OptDRside,
                                        MyScratch, OptRecordScratch, P3)

                ' Update results
                Copy(Me, SF)
                ' The re-analysis of BestSF above makes FSrot and Slices describe the best surface
                ' rather than the last trial, so it must stay ahead of these copies.
                CopySlices(Me, SF)
                CopySoilNailForceToSoilNails(MyN, Me, DS)
                SF.DR_Side = DR_Side
                DS.Staging(0).S(MyN).SlopeStabIsCalculated = True
                ' This block runs only when some surface passed the checks. If none did, BestYetFS
                ' is still 1000000, and SF, the stage results and SlopeStabIsCalculated keep their
                ' earlier values.
                SetSlopeStabilityResultsForDS(DS, MyN, SL, SF)

                ' Final message
                mystring = "Stage " & MyN & ": Cuckoo Search completed. Final FS = " & Math.Round(BestYetFS, 4) & Chr(13) & Chr(10)
                Calc_Message = mystring
                Update_TXTbox(TXT_Up, mystring)
                If Not MyFRM Is Nothing Then MyFRM.Refresh()
            End If
        End Sub
        ''' <summary>
        ''' Adjusts the discovery rate, Levy step and deep-search flag from progress; the three
        ''' ByRef values carry over between iterations.
        ''' </summary>
        Private Sub UpdateAdaptiveParameters(iterationsSinceImprovement As Integer,
                                            currentBestFS As Double,
                                            ByRef discoveryRate As Double,
                                            maxDiscoveryRate As Double,
                                            ByRef stepSizeAlpha As Double,
                                            ByRef deepSearchMode As Boolean,
                                            stagnationCounter As Integer)
            ' Increase exploration when stuck
            If iterationsSinceImprovement > 15 Then
                ' pa grows by 20% per stalled iteration up to maxPa: 0.25 → 0.3 → 0.36 → 0.432 →
                ' 0.5. It shrinks by 10% while improving, never below 0.15, and is left as is
                ' between 5 and 15 stalled iterations.
                discoveryRate = Math.Min(maxDiscoveryRate, discoveryRate * 1.2)
            ElseIf iterationsSinceImprovement < 5 Then
                discoveryRate = Math.Max(0.15, discoveryRate * 0.9)
            End If

            ' Adjust step size and search mode based on progress
            If currentBestFS > 1.4 AndAlso stagnationCounter > 10 Then
                ' Early in search with no improvement - use larger steps
                deepSearchMode = True
                ' Step and mode use absolute FS bands. Above 1.4 with more than 10 stalled
                ' iterations the step grows by half up to 0.05 (0.01 → 0.015 → 0.0225 → 0.03375 →
                ' 0.05); below 1.38 it shrinks by a fifth down to 0.005. Between the bands, or
                ' above 1.4 without stagnation, both keep their values, so deep mode once set
                ' stays on until the FS drops below 1.38.
                stepSizeAlpha = Math.Min(stepSizeAlpha * 1.5, 0.05)
            ElseIf currentBestFS < 1.38 Then
                ' Close to solution - use smaller steps to refine
                deepSearchMode = False
                stepSizeAlpha = Math.Max(stepSizeAlpha * 0.8, 0.005)
            End If
        End Sub

        ''' <summary>
        ''' Copies the lowest-FS nests into the elite arrays, which must hold at least eliteCount
        ''' entries.
        ''' </summary>
        Private Sub UpdateElitePopulation(ByRef nests() As SurfaceLine,
                                     ByRef fitness() As Double,
                                     ByRef eliteNests() As SurfaceLine,
                                     ByRef eliteFitness() As Double,
                                     eliteCount As Integer)
            ' Update elite population with best solutions
            Dim sortedIndices() As Integer = GetSortedIndicesByFitness(fitness)
            ' The first sorted positions are taken as the best, so GetSortedIndicesByFitness must
            ' order by ascending FS. If fewer than three nests are valid, invalid ones scored
            ' 1000000 fill the remaining elite slots.
            For i As Integer = 0 To Math.Min(eliteCount - 1, nests.Length - 1)
                ' Entries start as Nothing and are created on first use; later calls refill the
                ' same objects.
                If eliteNests(i) Is Nothing Then eliteNests(i) = New SurfaceLine()
                Dim idx As Integer = sortedIndices(i)
                nests(idx).Copy(nests(idx), eliteNests(i))
                eliteFitness(i) = fitness(idx)
            Next
        End Sub

        ''' <summary>
        ''' Builds newNest from two elites, then nudges its interior points with Levy steps.
        ''' </summary>
        Private Sub PerformHybridCrossoverFlight(ByRef currentNest As SurfaceLine,
                                           ByRef newNest As SurfaceLine,
                                           ByRef eliteNests() As SurfaceLine,
                                           alpha As Double, beta As Double,
                                           ByRef Xground() As Double, ByRef Yground() As Double,
                                           ByRef SL As SlopeSearch,
                                           ByRef DS As DesignSection, MyN As Integer,
                                           ByRef Nx1() As Integer, ByRef Ny1() As Integer,
                                           ByRef P3 As Project3D_Deep,
                                           deepSearchMode As Boolean)
            ' First, create a base nest through crossover of elite solutions
            Dim idx1 As Integer = CInt(Rnd() * (eliteNests.Length - 1))
            ' CInt rounds, so with three elites Rnd() * 2 picks index 1 about half the time, and 0
            ' or 2 about a quarter each. The loop below needs at least two entries to end, which
            ' its length test guards.
            Dim idx2 As Integer = CInt(Rnd() * (eliteNests.Length - 1))
            While idx2 = idx1 AndAlso eliteNests.Length > 1
                idx2 = CInt(Rnd() * (eliteNests.Length - 1))
            End While

            ' Create crossover between elite solutions
            PerformSurfaceCrossover(eliteNests(idx1), eliteNests(idx2), newNest)

            ' Then, perform a Levy flight on the interior nodes
            Dim arcNormalcount As Integer = newNest.PT.GetUpperBound(0)

            ' Only interior points move here; the end points stay as the crossover set them.
            For k = 1 To arcNormalcount - 1
                ' Calculate Levy step with reduced step size
                Dim [step] As Double = GenerateLevyStep(beta) * alpha * 0.5 ' Smaller steps for fine-tuning

                ' Get displacement vector components
                Dim displacementX As Double = [step] * AUTO_ReturnNormalDelta(1.0)
                Dim displacementY As Double = [step] * AUTO_ReturnNormalDelta(1.0)

                ' Adjust vertical component if in deep search mode
                If deepSearchMode Then
                    ' Subtracting a share of the magnitude always lowers Y: 1.0 becomes 0.7 and
                    ' −1.0 becomes −1.3.
                    displacementY -= Math.Abs(displacementY) * 0.3 ' Bias toward downward (deeper) movement
                End If

                ' Apply the Levy flight with physical constraints
                Dim priorPoint As Dpoint = newNest.PT(k)
                Dim AngleChange As Boolean = False
                ' CInt(Rnd() * 8) + 1 gives 1 to 9, with 1 and 9 half as likely as the others.
                Dim TypeCode As Integer = CInt(Rnd() * 8) + 1 ' Random direction type

                AUTO_MovePoints(newNest, DS, MyN, k, displacementX, displacementY,
                               SL, Nx1, Ny1, TypeCode, AngleChange,
                               Xground, Yground, priorPoint, DS.ProjectInfo, P3)

                If AngleChange Then
                    newNest.PT(k) = priorPoint
                End If
            Next

            ' Check if this Levy flight created an invalid solution
            If Not SlopeSurfaceMeetsAngleLimitCriteria(newNest, Xground, Yground, SL) Then
                ' A surface that fails the angle limits is replaced by an unchanged copy of
                ' currentNest, discarding both the crossover and the flight.
                currentNest.Copy(currentNest, newNest) ' Revert if invalid
            End If
        End Sub

        ''' <summary>
        ''' Builds child point by point from two parent surfaces.
        ''' </summary>
        Private Sub PerformSurfaceCrossover(ByRef parent1 As SurfaceLine,
                               ByRef parent2 As SurfaceLine,
                               ByRef child As SurfaceLine)
            ' Simple crossover between two surfaces
            Dim barcount As Integer = parent1.PT.GetUpperBound(0)

            ' Initialize child
            ReDim child.PT(barcount)

            ' Copy first and last points
            child.PT(0) = parent1.PT(0)
            ' Both end points come from parent1 alone. parent2 must have at least as many points,
            ' since its interior indices follow parent1's count.
            child.PT(barcount) = parent1.PT(barcount)

            ' Crossover middle points
            For k = 1 To barcount - 1
                ' Use weighted average - weight depends on normalized x position to preserve shape
                Dim weight As Double = Rnd()
                ' One weight blends both Y and the relative X position, so the point leans toward
                ' the same parent in both directions.
                child.PT(k).Y = weight * parent1.PT(k).Y + (1 - weight) * parent2.PT(k).Y

                ' Calculate normalized position along the surface (0 to 1)
                Dim normalized1 As Double = (parent1.PT(k).X - parent1.PT(0).X) /
                                           (parent1.PT(barcount).X - parent1.PT(0).X)
                Dim normalized2 As Double = (parent2.PT(k).X - parent2.PT(0).X) /
                                           (parent2.PT(barcount).X - parent2.PT(0).X)

                ' Weighted average for horizontal position
                Dim blended As Double = weight * normalized1 + (1 - weight) * normalized2
                ' Relative positions map onto the child's span. Parent1 at 0.3, parent2 at 0.5 and
                ' weight 0.25 give 0.45, which on a span from 0 to 20 puts X at 9.
                child.PT(k).X = child.PT(0).X + blended * (child.PT(barcount).X - child.PT(0).X)
            Next

            ' Ensure monotonic x-coordinates
            For k = 1 To barcount
                If child.PT(k).X <= child.PT(k - 1).X Then
                    ' Adjust to ensure increasing x-coordinates
                    Dim offset As Double = 0.1
                    ' Forces strictly increasing X with 0.1 spacing. Because the loop includes the
                    ' last index, the right end point can be pushed past parent1's.
                    child.PT(k).X = child.PT(k - 1).X + offset
                End If
            Next
        End Sub

        ''' <summary>
        ''' Runs the standard Levy flight and, in deep-search mode, pulls interior points deeper
        ''' relative to the ground.
        ''' </summary>
        Private Sub PerformEnhancedConstrainedLevyFlight(
                                                         ByRef currentNest As SurfaceLine,
                                                         ByRef newNest As SurfaceLine,
                                                         ByRef bestNest As SurfaceLine,
                                                         alpha As Double, beta As Double,
                                                         ByRef Xground() As Double, ByRef Yground() As Double,
                                                         ByRef SL As SlopeSearch,
                                                         ByRef DS As DesignSection, MyN As Integer,
                                                         ByRef Nx1() As Integer, ByRef Ny1() As Integer,
                                                            ByRef P3 As Project3D_Deep,
                                                            deepSearchMode As Boolean)
            ' Perform standard constrained Levy flight
            PerformConstrainedLevyFlight(currentNest, newNest, bestNest, alpha, beta,
                                       Xground, Yground, SL, DS, MyN, Nx1, Ny1, P3)

            ' If in deep search mode, apply additional terrain-following adjustments
            If deepSearchMode Then
                ' End points are left out of the terrain adjustment.
                Dim arcNormalcount As Integer = newNest.PT.GetUpperBound(0)
                For k = 1 To arcNormalcount - 1

                    Dim groundY As Double = InterpolateGroundElevation(newNest.PT(k).X, Xground, Yground)
                    ' Depth is positive below ground. A point above ground has negative depth and
                    ' is raised further.
                    Dim depth As Double = groundY - newNest.PT(k).Y

                    ' Push surface to more deeply follow terrain contours
                    Dim adjustedDepth As Double = depth * 1.15
                    ' The blend works out to 0.7 + 0.3 × 1.15 = 1.045 times the old depth. With
                    ' ground at 10 and the point at 0, newY is −1.5 and the final Y is −0.45, a
                    ' depth of 10.45.
                    Dim newY As Double = groundY - adjustedDepth

                    ' Apply adjustment while respecting constraints
                    newNest.PT(k).Y = 0.7 * newNest.PT(k).Y + 0.3 * newY

                    ' Limit the surface depth to 100 below the ground
                    If newNest.PT(k).Y < groundY - 100 Then
                        ' The cap is applied after the blend, so no interior point ends more than
                        ' 100 below the interpolated ground.
                        newNest.PT(k).Y = groundY - 100
                    End If
                Next

                ' Revert if invalid
                If Not SlopeSurfaceMeetsAngleLimitCriteria(newNest, Xground, Yground, SL) Then
                    ' Reverting here also throws away the Levy flight that ran before the
                    ' deep-search adjustment.
                    currentNest.Copy(currentNest, newNest)
                End If
            End If
        End Sub
        ''' <summary>
        ''' Moves each point of a copy of currentNest by a Levy step, and falls back to an unchanged
        ''' copy if the angle limits fail.
        ''' </summary>
        Private Sub PerformConstrainedLevyFlight(
        ByRef currentNest As SurfaceLine,
        ByRef newNest As SurfaceLine,
        ByRef bestNest As SurfaceLine,
        alpha As Double, beta As Double,
        ByRef Xground() As Double, ByRef Yground() As Double,
        ByRef SL As SlopeSearch,
        ByRef DS As DesignSection, MyN As Integer,
        ByRef Nx1() As Integer, ByRef Ny1() As Integer, ByRef P3 As Project3D_Deep)

            ' Unlike the hybrid flight, this loop moves every point, including both ends.
            Dim arcNormalcount As Integer = currentNest.PT.GetUpperBound(0)

            ' Copy current nest as starting point
            currentNest.Copy(currentNest, newNest)

            ' Parameters for the Levy flight
            For k = 0 To arcNormalcount
                ' Get Levy step size
                Dim step_size As Double = GenerateLevyStep(beta) * alpha

                ' Generate random direction (disc)
                Dim TypeCode As Integer = CInt(Rnd() * 8) + 1

                ' Apply standard Levy flight with physical constraints 
                ' Get displacement vector components
                Dim displacementX As Double = step_size * AUTO_ReturnNormalDelta(1.0)
                Dim displacementY As Double = step_size * AUTO_ReturnNormalDelta(1.0)

                ' Apply the Levy flight with physical constraints
                Dim priorPoint As Dpoint = newNest.PT(k)
                Dim AngleChange As Boolean = False
                Dim MoveTypeCode As Integer = TypeCode

                AUTO_MovePoints(newNest, DS, MyN, k, displacementX, displacementY,
                               SL, Nx1, Ny1, MoveTypeCode, AngleChange,
                               Xground, Yground, priorPoint, DS.ProjectInfo, P3)


                If AngleChange Then
                    ' The point is put back first, so the second try starts from its original
                    ' position rather than the rejected one.
                    newNest.PT(k) = priorPoint

                    ' Try alternative direction instead of reverting entirely
                    ' Try the opposite direction at half step size
                    Dim alternateTypeCode = (TypeCode + 4) Mod 8 + 1
                    ' The alternate type maps 1 → 6, 4 → 1, 5 → 2 and 8 → 5, and each retry uses
                    ' half the step.
                    displacementX = 0.5 * step_size * AUTO_ReturnNormalDelta(1.0)
                    displacementY = 0.5 * step_size * AUTO_ReturnNormalDelta(1.0)
                    MoveTypeCode = alternateTypeCode
                    AUTO_MovePoints(newNest, DS, MyN, k, displacementX, displacementY,
                               SL, Nx1, Ny1, MoveTypeCode, AngleChange,
                               Xground, Yground, priorPoint, DS.ProjectInfo, P3)

                    If AngleChange Then
                        newNest.PT(k) = priorPoint
                    End If
                End If
            Next

            ' Final check: ensure angle constraints are met
            If Not SlopeSurfaceMeetsAngleLimitCriteria(newNest, Xground, Yground, SL) Then
                ' If the new solution is invalid, revert to current
                currentNest.Copy(currentNest, newNest)
            End If
        End Sub
        ''' <summary>
        ''' Rebuilds a poor nest from two elites plus small random Y changes.
        ''' </summary>
        Private Sub PerformEliteCrossover(ByRef nest As SurfaceLine,
                                   ByRef eliteNests() As SurfaceLine,
                                   ByRef SL As SlopeSearch,
                                   ByRef DS As DesignSection, MyN As Integer,
                                   DR_Side As Integer,
                                   ByRef tempUserCode As General_SoilCode,
                                   ByRef MyB As Boring,
                                   ByRef MySoils As List(Of Soil),
                                   ByRef P3 As Project3D_Deep,
                                   ByRef Xground() As Double, ByRef Yground() As Double)

            ' If fewer than two elite nests are available, generate a constrained random one
            If eliteNests.Length < 2 Then
                ' With a single elite, that elite is the centre for a new random nest.
                GenerateConstrainedRandomNest(nest, eliteNests(0), SL, DS, MyN, DR_Side,
                                  tempUserCode, MyB, MySoils, P3, Xground, Yground)

                Return
            End If

            ' Select two elite nests to combine
            Dim idx1 As Integer = CInt(Rnd() * (eliteNests.Length - 1))
            ' Needs at least two elites for the loop below to end; the early return above ensures
            ' that.
            Dim idx2 As Integer = CInt(Rnd() * (eliteNests.Length - 1))
            While idx2 = idx1
                idx2 = CInt(Rnd() * (eliteNests.Length - 1))
            End While

            ' Create new nest through crossover
            PerformSurfaceCrossover(eliteNests(idx1), eliteNests(idx2), nest)

            ' Add small random variations for diversity
            Dim arcNormalcount As Integer = nest.PT.GetUpperBound(0)
            ' No angle-limit check follows; the caller evaluates the result as it stands.
            For k = 1 To arcNormalcount - 1
                ' Small random variations - only occasionally modify points
                If Rnd() < 0.3 Then
                    ' Modify the y coordinate slightly
                    nest.PT(k).Y += AUTO_ReturnNormalDelta(1.5)
                End If
            Next
        End Sub
    End Class
End Module
End Namespace
