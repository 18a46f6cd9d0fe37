' Searches for the sliding surface with the lowest factor of safety (FS) for one design stage,
' then records it in SF and in the stage data. A starting surface comes from a user-defined line,
' from entry/exit NODE pairs on steep ground, or from a grid of left and right end positions. A
' set of exploration surfaces then tries to beat it. Very fast simulated annealing (VFSA) with
' Metropolis acceptance follows, then a greedy local refinement labelled LMC, and finally the best
' surface is analysed once more and its results are stored. Three SurfaceLine objects carry the
' search: YcurrentBestEver (global best), YcurrentBest (current chain state) and YcurrentTemp
' (scratch candidate). Every candidate goes through AnalyzeSlopeStabilityCase, and its FS is read
' from FSrot, guarded by FSrotExists, before the next evaluation can overwrite them.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_Drilled_Shaft_Design
Imports DEEPEX2014.MOD_NodeClass
Imports DEEPEX2014.MOD_SlopeSSTab_Common
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MODsoils
Imports ZedGraph

Namespace DEEPEX2014
    Partial Module MOD_SlopeStabl

        Partial Public Class SlidingSurface

            Public Sub AnalyzeSlopeStabilitySimulatedAnnealing(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef DR_Side As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef SL As SlopeSearch, ByRef Windex As Integer, ByRef SLP(,) As SlopePoint, ByRef SF As SlidingSurface, ByRef TXT_Up As TextBox, ByRef UserSoilCase1 As Integer, ByRef UseCustomLineMode As Boolean, ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByRef MyFRM As FormMainNew, ByRef MyScratch As ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As Project3D_Deep)

                ' Label stored on this object to name the search method used; it is informational
                ' text only.
                Me.TypeDescribe = "Enhanced Hybrid Simulated Annealing Algorithm (VFSA + LMC) - Safe Endpoint Movement"

                ' Flag handed by reference to BaseSliceChecksAreProper on each accepted-candidate
                ' test; its value is not read anywhere else in this routine.
                Dim Aflag As Boolean = True
                Dim tstr As String
                Dim MyS As New SurfaceLine

                ' Active and passive values from the search settings, passed by reference into
                ' every AnalyzeSlopeStabilityCase call so each evaluation shares the same working
                ' copies.
                Dim temp_FS_act As Double = SL.A_act
                Dim temp_FS_pas As Double = SL.A_pas

                ' FS_flag, Minp, MinFS_updated, MinRES and temp_FS are shared by reference across
                ' all evaluations in this routine; none of them is used to pick the best surface,
                ' which relies on FSrot instead.
                Dim FS_flag As Boolean
                Dim Minp As New Dpoint
                Dim MinFS_updated As Boolean = False
                Dim MinRES As New SlopePoint
                Dim temp_FS As Double
                Dim FS_BL_point1 As New Dpoint
                Dim FS_BL_point2 As New Dpoint

                ' Enhanced Hybrid Simulated Annealing parameters with endpoint management
                Dim VFSA_maxIter As Integer = CInt(Math.Max(150, SL.AUTO_MaxIter * 1.5)) ' VFSA temperature levels
                ' Working point count for generated surfaces, never below 10; it also sets the
                ' annealing schedule exponent 1/n and the inner loop length. For example, AUTO_nP
                ' = 20 gives n = 20, while AUTO_nP = 6 is raised to 10.
                Dim n As Integer = Math.Max(10, SL.AUTO_nP)
                ' Rate constant in the exponential cooling schedule; with k = 1 and any n, exp(-8
                ' * 1) is about 0.000335, so the temperature falls sharply after the first level.
                Dim T0_multiplier As Double = 8          ' Temperature decay multiplier
                Dim VFSA_param As Double = 1            ' VFSA adaptive parameter scaling factor
                Dim LMC_param As Double = 1             ' LMC thermal length parameter
                ' Number of annealing levels kept in bestFS_History; convergence needs all of them
                ' to agree within beta.
                Dim inner_iter As Integer = 5           ' Length of the convergence history
                ' Tolerance passed to BaseSliceChecksAreProper. For example, a ForceTolerance of
                ' 0.5 gives 0.005, while 0.05 gives 0.0005, which is raised to the floor of 0.001.
                Dim normalizing_energy As Double = Math.Max(SL.ForceTolerance / 100, 0.001)  ' Tolerance for base slice checks
                ' Upper bound on LMC refinement sweeps; a user setting below 500 is raised to 500.
                Dim nIter As Integer = Math.Max(SL.nIter, 500) ' Maximum LMC iterations
                Dim r_reanneal As Double = 0.75           ' Reannealing threshold
                Dim tolerance As Double = 0.000000001   ' Convergence tolerance

                ' Nine-entry direction tables filled once by AUTO_SetDirectionVectors and reused
                ' by every AUTO_MovePoints and AUTO_MovePointsFollowSurface call below.
                Dim iArray() As Integer
                ReDim iArray(0 To 8)
                Dim jArray() As Integer
                ReDim jArray(0 To 8)
                AUTO_SetDirectionVectors(iArray, jArray)

                ' Surface storage - updated with better solutions found during SA
                Dim YcurrentBestEver As New SurfaceLine
                ' YcurrentBest is the state the annealing chain moves from, which may be worse
                ' than YcurrentBestEver after a Metropolis uphill step; YcurrentTemp is
                ' overwritten with a copy of YcurrentBest before each trial move.
                Dim YcurrentBest As New SurfaceLine
                Dim YcurrentTemp As New SurfaceLine
                ' 1000000 acts as a sentinel meaning no FS yet, so any real FS replaces it; the
                ' final block tests against the same value. bestFS_curr tracks YcurrentBestEver,
                ' bestFS_Best tracks YcurrentBest, and bestFS_Temp holds the latest candidate.
                Dim bestFS_curr As Double = 1000000
                Dim bestFS_Best As Double = 1000000
                Dim bestFS_Temp As Double = 1000000

                ' Order the base line points from left to right
                FS_BL_point1.X = SL.BL_PT1.X
                ' Copies the base line ends so that FS_BL_point1 is the one with the smaller X;
                ' the swap below handles input given right to left. For example, BL_PT1.X = 20 and
                ' BL_PT2.X = 5 give point1 at X = 5.
                FS_BL_point1.Y = SL.BL_PT1.Y
                FS_BL_point2.X = SL.BL_PT2.X
                FS_BL_point2.Y = SL.BL_PT2.Y

                If SL.BL_PT2.X < SL.BL_PT1.X Then
                    FS_BL_point2.X = SL.BL_PT1.X
                    FS_BL_point2.Y = SL.BL_PT1.Y
                    FS_BL_point1.X = SL.BL_PT2.X
                    FS_BL_point1.Y = SL.BL_PT2.Y
                End If

                ' Seeds the VB Rnd generator from the system timer, so repeated runs follow
                ' different random paths and may end at slightly different surfaces.
                Randomize()

                tstr = "Stage " & CStr(MyN) & ": Initializing Enhanced Hybrid Simulated Annealing Algorithm (Safe Endpoint Movement)" & vbNewLine
                ' Calc_Message keeps the latest status text and Update_TXTbox appends it to the
                ' progress box; the same pair is used for every message in this routine.
                Calc_Message = tstr
                Update_TXTbox(TXT_Up, tstr)

                Dim foundSurface As Boolean = False

                ' Generate an initial valid surface before starting SA
                ' Steep surfaces use NODE-based initialization
                Dim hasSteepSurface As Boolean = HasVerticalOrSteepSurface(Xground, Zground, SL.AUTO_XLmin, SL.AUTO_XRmax, 75) ' 75-degree threshold

                ' Check if user provided a pre-defined start surface
                If DS.Staging(0).S(MyN).UseSlopeAutoSearchStartSurface Then
                    ' Any exception while building or evaluating the user line is swallowed, so a
                    ' bad start line simply falls through to the other start methods.
                    Try
                        Dim tempStartSurface As SurfaceLine = GenerateSlidingSurfaceFromInitialLine(DS.Staging(0).S(MyN).SlopeAutoSearchStart, DS, MyN, DR_Side)

                        If tempStartSurface IsNot Nothing Then
                            ' Evaluate the starting surface itself
                            Dim evaluated As Integer = AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, MinRES, temp_FS, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, FS_BL_point1, FS_BL_point2, temp_FS_act, temp_FS_pas, tempStartSurface, UseSlopeCodeB, y3Dmin, y3Dmax, 1, FS_flag, Minp, MinFS_updated, True, MyScratch, OptRecordScratch, P3.WallSections, P3)

                            ' The user surface is taken without an FS comparison and without the
                            ' angle check; when an FS exists it becomes both the global and the
                            ' current best, and foundSurface skips the NODE and grid start
                            ' searches.
                            If FSrotExists Then
                                bestFS_curr = FSrot
                                bestFS_Best = FSrot

                                ' Copy the starting surface
                                tempStartSurface.Copy(tempStartSurface, YcurrentBestEver)
                                tempStartSurface.Copy(tempStartSurface, YcurrentBest)

                                foundSurface = True
                                tstr = "Enhanced SA using user-defined start surface, FS = " & CStr(Math.Round(bestFS_curr, 3)) & " (endpoints will be safely optimized)" & vbNewLine
                                Calc_Message = tstr
                                Update_TXTbox(TXT_Up, tstr)
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                End If

                ' If steep surface detected, use spatial discretization with NODE-based surface generation
                If hasSteepSurface Then
                    ' NODE-based start runs only on steep ground and only when no user surface was
                    ' accepted.
                    If Not foundSurface Then
                        tstr = "Stage " & CStr(MyN) & ": Steep surface detected, using NODE-based initialization" & vbNewLine
                        Calc_Message = tstr
                        Update_TXTbox(TXT_Up, tstr)

                        Try
                            ' Generate entry-exit point combinations for spatial discretization
                            Dim entryPoints As New List(Of NODE)
                            Dim exitPoints As New List(Of NODE)
                            ' Division count passed to GenerateEntryExitPointsForSteepSurface,
                            ' which fills the entry and exit lists it returns.
                            Dim totalDivisions As Integer = 8

                            If GenerateEntryExitPointsForSteepSurface(MyN, DS, SL, DR_Side, P3, Xground, Zground, totalDivisions, entryPoints, exitPoints) Then

                                ' Generate surfaces from entry-exit point combinations
                                Dim maxCombinations As Integer = Math.Min(20, entryPoints.Count * exitPoints.Count)
                                Dim combinationCount As Integer = 0

                                For entryIdx As Integer = 0 To entryPoints.Count - 1
                                    For exitIdx As Integer = 0 To exitPoints.Count - 1
                                        ' Exits the inner loop when the cap is reached; the
                                        ' matching test after the inner loop exits the outer loop
                                        ' as well.
                                        If combinationCount >= maxCombinations Then Exit For

                                        combinationCount += 1

                                        Try
                                            Dim tempSurface As New SurfaceLine()

                                            ' A surface from a NODE pair counts only if it is
                                            ' generated, passes the angle check, and gives a lower
                                            ' FS than any earlier pair.
                                            If GenerateReasonableCustomSurfaceFromNodes(MyN, DS, entryPoints(entryIdx), exitPoints(exitIdx), tempSurface, n, DR_Side, tempUserCode, MyB, MySoils, SL, P3, Xground, Zground, True) Then

                                                ' Validate surface meets angle criteria
                                                If SlopeSurfaceMeetsAngleLimitCriteria(tempSurface, Xground, Zground, SL) Then

                                                    ' Evaluate surface for initial population
                                                    Dim testFS As Integer = AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, MinRES, temp_FS, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, FS_BL_point1, FS_BL_point2, temp_FS_act, temp_FS_pas, tempSurface, UseSlopeCodeB, y3Dmin, y3Dmax, 1, FS_flag, Minp, MinFS_updated, True, MyScratch, OptRecordScratch, P3.WallSections, P3)

                                                    If FSrotExists AndAlso FSrot < bestFS_curr Then
                                                        bestFS_curr = FSrot
                                                        bestFS_Best = FSrot
                                                        tempSurface.Copy(tempSurface, YcurrentBestEver)
                                                        tempSurface.Copy(tempSurface, YcurrentBest)

                                                        foundSurface = True
                                                        tstr = "NODE-based surface found: Left(" & entryIdx & "), Right(" & exitIdx & "), FS = " & CStr(Math.Round(bestFS_curr, 3)) & vbNewLine
                                                        Calc_Message = tstr
                                                        Update_TXTbox(TXT_Up, tstr)
                                                    End If
                                                End If
                                            End If

                                        Catch ex As Exception

                                        End Try
                                    Next

                                    ' Second half of the pair cap; without it the outer loop would
                                    ' keep running with an inner loop that exits at once.
                                    If combinationCount >= maxCombinations Then Exit For
                                Next
                            End If

                            ' Reports when no pair produced a valid surface; foundSurface stays
                            ' False, so the grid search below runs next.
                            If Not foundSurface Then
                                ' Report that the NODE approach failed
                                tstr = "Stage " & CStr(MyN) & ": NODE-based initialization failed, falling back to standard grid search" & vbNewLine
                                Calc_Message = tstr
                                Update_TXTbox(TXT_Up, tstr)
                            End If

                        Catch ex As Exception
                            tstr = "Stage " & CStr(MyN) & ": Error in NODE-based initialization: " & ex.Message & ", falling back to standard grid search" & vbNewLine
                            Calc_Message = tstr
                            Update_TXTbox(TXT_Up, tstr)
                        End Try
                    End If
                End If

                ' Grid start search, used on gentle ground and as the fallback on steep ground or
                ' after a user line fails.
                If Not foundSurface Then
                    ' Grid search over the entry and exit ranges
                    Dim gridDivisions As Integer = 6
                    ' Seven positions per side, including both limits. For example, AUTO_XLmin = 0
                    ' and AUTO_XLmax = 12 give a step of 2 and left ends at 0, 2, ..., 12, so 7 ×
                    ' 7 = 49 end pairs are tried.
                    Dim leftStep As Double = (SL.AUTO_XLmax - SL.AUTO_XLmin) / gridDivisions
                    Dim rightStep As Double = (SL.AUTO_XRmax - SL.AUTO_XRmin) / gridDivisions

                    For i As Integer = 0 To gridDivisions
                        For j As Integer = 0 To gridDivisions
                            Try
                                Dim testXL As Double = SL.AUTO_XLmin + leftStep * i
                                Dim testXR As Double = SL.AUTO_XRmin + rightStep * j

                                ' Generate surface
                                Dim tempSurface As New SurfaceLine
                                ' Tries GenerateReasonableCustomSurfaceNew first and falls back to
                                ' GenerateReasonableCustomSurface only if it reports no surface.
                                Dim surfaceGenerated As Boolean = MOD_SlopeStabl.GenerateReasonableCustomSurfaceNew(MyN, DS, testXL, testXR, tempSurface, n, DR_Side, tempUserCode, MyB, MySoils, SL, P3)

                                If Not surfaceGenerated Then
                                    surfaceGenerated = MOD_SlopeStabl.GenerateReasonableCustomSurface(MyN, DS, testXL, testXR, tempSurface, n, DR_Side, tempUserCode, MyB, MySoils, SL, P3)
                                End If

                                If surfaceGenerated Then
                                    ' Check if it meets angle criteria before evaluating
                                    If SlopeSurfaceMeetsAngleLimitCriteria(tempSurface, Xground, Zground, SL) Then
                                        ' Evaluate this surface
                                        Dim results As Integer = AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, MinRES, temp_FS, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, FS_BL_point1, FS_BL_point2, temp_FS_act, temp_FS_pas, tempSurface, UseSlopeCodeB, y3Dmin, y3Dmax, 1, FS_flag, Minp, MinFS_updated, True, MyScratch, OptRecordScratch, P3.WallSections, P3)

                                        ' Keeps the lowest FS over the whole grid, so later pairs
                                        ' can still replace an earlier find.
                                        If FSrotExists AndAlso FSrot < bestFS_curr Then
                                            bestFS_curr = FSrot
                                            bestFS_Best = FSrot

                                            ' Copy the surface
                                            tempSurface.Copy(tempSurface, YcurrentBestEver)
                                            tempSurface.Copy(tempSurface, YcurrentBest)

                                            foundSurface = True
                                        End If
                                    End If
                                End If

                            Catch ex As Exception

                            End Try
                        Next
                    Next

                    If foundSurface Then
                        tstr = "Enhanced SA generated initial surface, FS = " & CStr(Math.Round(bestFS_curr, 3)) & vbNewLine
                        Calc_Message = tstr
                        Update_TXTbox(TXT_Up, tstr)
                    Else
                        ' With no start surface the routine returns here, leaving SF and the
                        ' stage's SlopeStabIsCalculated flag as they were.
                        tstr = "Stage " & CStr(MyN) & ": Unable to generate valid initial surface. Aborting SA calculations."
                        Calc_Message = tstr
                        Update_TXTbox(TXT_Up, tstr)
                        Exit Sub
                    End If
                End If

                ' Generate exploration surfaces using appropriate method based on terrain
                Dim explorationSurfaces As New List(Of SurfaceLine)
                ' Builds up to the count of 8 passed in (the generators decide the actual number);
                ' gentle ground may add soft-layer surfaces when SL.UseSoftLayerExploration is
                ' set, while steep ground uses the steep-terrain generator.
                If Not hasSteepSurface Then
                    GenerateExplorationSurfacesAcrossFullRange(SL, DS, MyN, DR_Side, tempUserCode, MyB, MySoils, P3, n, explorationSurfaces, 8, SL.UseSoftLayerExploration, Xground, Zground)
                Else
                    ' For steep terrain, use specialized function that accounts for vertical transitions
                    GenerateExplorationSurfacesForSteepTerrain(SL, DS, MyN, DR_Side, tempUserCode, MyB, MySoils, P3, n, explorationSurfaces, 8, Xground, Zground)
                End If

                ' Each exploration surface that passes the angle check is evaluated, and one with
                ' a lower FS replaces both the global and the current best. Failures on a single
                ' surface are skipped.
                For Each testSurface As SurfaceLine In explorationSurfaces
                    Try
                        If SlopeSurfaceMeetsAngleLimitCriteria(testSurface, Xground, Zground, SL) Then
                            Dim results As Integer = AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, MinRES, temp_FS, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, FS_BL_point1, FS_BL_point2, temp_FS_act, temp_FS_pas, testSurface, UseSlopeCodeB, y3Dmin, y3Dmax, 1, FS_flag, Minp, MinFS_updated, True, MyScratch, OptRecordScratch, P3.WallSections, P3)

                            If FSrotExists AndAlso FSrot < bestFS_curr Then
                                bestFS_curr = FSrot
                                bestFS_Best = FSrot

                                testSurface.Copy(testSurface, YcurrentBestEver)
                                testSurface.Copy(testSurface, YcurrentBest)

                                tstr = "Better exploration surface found, FS = " & CStr(Math.Round(bestFS_curr, 3)) & " (XL=" & CStr(Math.Round(testSurface.PT(0).X, 1)) & ", XR=" & CStr(Math.Round(testSurface.PT(testSurface.PT.GetUpperBound(0)).X, 1)) & ")" & vbNewLine
                                Calc_Message = tstr
                                Update_TXTbox(TXT_Up, tstr)
                            End If
                        End If

                    Catch ex As Exception

                    End Try
                Next

                ' Phase 2: Enhanced Hybrid Simulated Annealing Optimization with Endpoint Management
                tstr = "Stage " & CStr(MyN) & ": Starting Enhanced VFSA optimization phase (with safe endpoint movement)" & vbNewLine
                Calc_Message = tstr
                Update_TXTbox(TXT_Up, tstr)

                ' Initialize simulated annealing variables
                Dim T_k As Double = VFSA_param
                Dim T_LMC As Double = LMC_param
                ' Target acceptance of 0.5; the per-level rate is compared with it to raise or
                ' lower T_LMC.
                Dim acceptanceRate As Double = 0.5
                Dim targetAcceptance As Double = 0.5

                ' Iteration counters
                Dim consecutiveAccepted As Integer = 0
                Dim attempts_k As Integer = 0
                Dim lastAcceptCount As Integer = 0
                Dim beta As Double = 0.0001 ' Convergence criterion
                Dim startFS As Double = bestFS_curr

                ' Initialize history for convergence monitoring
                Dim bestFS_History() As Double
                ' History of global best FS per level, filled at first with the start value so the
                ' comparison is defined from the first level.
                ReDim bestFS_History(0 To inner_iter - 1)
                For i As Integer = 0 To inner_iter - 1
                    bestFS_History(i) = bestFS_curr
                Next

                ' Track time for progress updates
                Dim MU_requestTime As DateTime = Now
                Dim MU_MaxTime As Integer = 300

                ' ===== ENHANCED VFSA with ENDPOINT MOVEMENT =====
                For k As Integer = 1 To VFSA_maxIter
                    ' Per-level counters: accepted candidates and evaluated candidates, used for
                    ' the acceptance rate at the end of the level.
                    consecutiveAccepted = 0
                    attempts_k = 0

                    ' Trial moves per level, at least 50. For example, n = 20 gives 100 trials per
                    ' level.
                    Dim innerCount As Integer = Math.Max(50, n * 5)
                    For iExcur As Integer = 1 To innerCount
                        Try
                            ' Generate new candidate solution from the current surface
                            YcurrentBest.Copy(YcurrentBest, YcurrentTemp)

                            ' nPTS is the highest index, so the surface has nPTS + 1 points, with
                            ' the endpoints at 0 and nPTS.
                            Dim nPTS As Integer = YcurrentTemp.PT.GetUpperBound(0)

                            ' Allow movement of all points including endpoints
                            Dim randomNodeIndex As Integer
                            Dim endpointFlag As Boolean = False

                            ' About 15% of trials move an endpoint, split evenly between left and
                            ' right.
                            If Rnd() < 0.15 Then ' 15% chance to target an endpoint
                                randomNodeIndex = If(Rnd() < 0.5, 0, nPTS) ' Choose left or right endpoint
                                endpointFlag = True
                            Else
                                ' Interior index from 1 to nPTS - 1. For nPTS = 10, Rnd() * 8 lies
                                ' in [0, 8) and CInt rounds it to 0 through 8, giving indices 1
                                ' through 9.
                                randomNodeIndex = CInt(Rnd() * (nPTS - 2)) + 1 ' Choose interior point
                            End If

                            ' Generate random deviates for perturbation
                            Dim RNDxDev As Double = Rnd()
                            Dim RNDyDev As Double = Rnd()

                            ' VFSA sampling function
                            Dim XDeviation As Double = Math.Sign(RNDxDev - 0.5) * T_k * (((1 + (1 / T_k)) ^ (Math.Abs(2 * RNDxDev - 1))) - 1)
                            Dim YDeviation As Double = Math.Sign(RNDyDev - 0.5) * T_k * (((1 + (1 / T_k)) ^ (Math.Abs(2 * RNDyDev - 1))) - 1)

                            ' Calculate problem scale for appropriate perturbation magnitudes
                            Dim XDiff As Double = SL.AUTO_XLmax - SL.AUTO_XLmin
                            Dim XDiff2 As Double = Math.Abs(SL.AUTO_XRmax - SL.AUTO_XRmin)
                            Dim YDiff As Double = GetMaxGroundElevation(Xground, Zground) - GetMinGroundElevation(Xground, Zground)

                            ' Current position of the selected point
                            Dim currentPoint As Dpoint = YcurrentTemp.PT(randomNodeIndex)

                            ' Determine if point is near either end of the surface
                            Dim isAtLeftmostPosition As Boolean = randomNodeIndex <= nPTS * 0.3 Or randomNodeIndex = 0
                            Dim isAtRightmostPosition As Boolean = randomNodeIndex >= nPTS * 0.7 Or randomNodeIndex = nPTS

                            ' Scale deviation by current temperature
                            Dim T_scale_factor As Double = Math.Max(0.1, T_k)

                            ' Broad exploration at early iterations, finer adjustments later
                            Dim baseScaleFactor As Double = If(k < VFSA_maxIter * 0.4, 0.8, 0.3)

                            ' Horizontal range depends on the position of the point
                            Dim scaleFactor As Double
                            ' Horizontal scale follows the end range the point sits near; interior
                            ' points use the wider of the two ranges.
                            If isAtLeftmostPosition Then
                                scaleFactor = XDiff
                            ElseIf isAtRightmostPosition Then
                                scaleFactor = XDiff2
                            Else
                                ' Interior points use the maximum difference
                                scaleFactor = Math.Max(XDiff, XDiff2)
                            End If

                            ' Endpoints move with half the step
                            Dim confinementFactor As Double = 1.0
                            If endpointFlag Then confinementFactor = 0.5

                            ' Worked example for a left endpoint in the first level: 0.414 × XDiff
                            ' 10 × 0.8 × 1 × 0.5 ≈ 1.66 units of horizontal move.
                            Dim XMove As Double = XDeviation * scaleFactor * baseScaleFactor * T_scale_factor * confinementFactor
                            Dim YMove As Double = YDeviation * YDiff * baseScaleFactor * T_scale_factor * confinementFactor

                            ' Occasionally apply larger movements for interior points
                            If Rnd() < 0.08 AndAlso Not endpointFlag Then XMove *= 4 : YMove *= 3

                            ' Occasionally apply directed movements to escape local minima
                            If Rnd() < 0.05 Then
                                If randomNodeIndex = 0 Then  ' Left endpoint
                                    If Rnd() < 0.5 Then
                                        XMove = Math.Abs(XMove) * 0.3 * Math.Sign(SL.AUTO_XLmax - currentPoint.X)
                                    Else
                                        XMove = Math.Abs(XMove) * 0.3 * Math.Sign(SL.AUTO_XLmin - currentPoint.X)
                                    End If
                                ElseIf randomNodeIndex = nPTS Then ' Right endpoint
                                    If Rnd() < 0.5 Then
                                        XMove = Math.Abs(XMove) * 0.3 * Math.Sign(SL.AUTO_XRmax - currentPoint.X)
                                    Else
                                        XMove = Math.Abs(XMove) * 0.3 * Math.Sign(SL.AUTO_XRmin - currentPoint.X)
                                    End If
                                Else
                                    ' For points near the ends, force movement toward boundaries
                                    If isAtLeftmostPosition AndAlso Rnd() < 0.5 Then
                                        XMove = Math.Abs(XMove) * Math.Sign(SL.AUTO_XLmax - currentPoint.X)
                                    ElseIf isAtRightmostPosition AndAlso Rnd() < 0.5 Then
                                        XMove = Math.Abs(XMove) * Math.Sign(SL.AUTO_XRmin - currentPoint.X)
                                    End If
                                End If
                            End If

                            ' Apply perturbation
                            Dim restorePoint As Dpoint = YcurrentTemp.PT(randomNodeIndex)
                            Dim moveFailed As Boolean = False
                            ' Try count handed to the mover: CInt of a value in [0, 8) is 0 to 8,
                            ' so the count runs from 1 to 9.
                            Dim numTries As Integer = CInt(Rnd() * 8) + 1 ' Randomize number of attempts for variety

                            Try
                                ' Gentle ground uses AUTO_MovePoints; steep ground uses
                                ' AUTO_MovePointsFollowSurface with its extra options switched
                                ' off.
                                If Not hasSteepSurface Then
                                    AUTO_MovePoints(YcurrentTemp, DS, MyN, randomNodeIndex, XMove, YMove, SL, iArray, jArray, numTries, moveFailed, Xground, Zground, restorePoint, DS.ProjectInfo, P3)
                                Else
                                    ' Follow surface method for steep terrain
                                    AUTO_MovePointsFollowSurface(YcurrentTemp, DS, MyN, randomNodeIndex, XMove, YMove, SL, iArray, jArray, numTries, moveFailed, Xground, Zground, restorePoint, False, 0, False, 0)
                                End If

                                ' A failed move assigns restorePoint back to the slot and skips
                                ' evaluation of this trial.
                                If moveFailed Then
                                    ' Movement failed, restore original point
                                    YcurrentTemp.PT(randomNodeIndex) = restorePoint
                                    Continue For
                                End If

                                ' Validate endpoint positions after movement
                                If endpointFlag Then
                                    If randomNodeIndex = 0 Then
                                        If YcurrentTemp.PT(0).X < SL.AUTO_XLmin Or YcurrentTemp.PT(0).X > SL.AUTO_XLmax Then
                                            YcurrentTemp.PT(randomNodeIndex) = restorePoint
                                            Continue For
                                        End If
                                        ' Ensure left endpoint is still left of other points
                                        If nPTS > 1 AndAlso YcurrentTemp.PT(0).X >= YcurrentTemp.PT(1).X Then
                                            YcurrentTemp.PT(randomNodeIndex) = restorePoint
                                            Continue For
                                        End If
                                    ElseIf randomNodeIndex = nPTS Then
                                        Dim minXR As Double = Math.Min(SL.AUTO_XRmin, SL.AUTO_XRmax)
                                        Dim maxXR As Double = Math.Max(SL.AUTO_XRmin, SL.AUTO_XRmax)
                                        If YcurrentTemp.PT(nPTS).X < minXR Or YcurrentTemp.PT(nPTS).X > maxXR Then
                                            YcurrentTemp.PT(randomNodeIndex) = restorePoint
                                            Continue For
                                        End If
                                        ' Ensure right endpoint is still right of other points
                                        If nPTS > 1 AndAlso YcurrentTemp.PT(nPTS).X <= YcurrentTemp.PT(nPTS - 1).X Then
                                            YcurrentTemp.PT(randomNodeIndex) = restorePoint
                                            Continue For
                                        End If
                                    End If
                                End If

                            Catch ex As Exception
                                ' Restore point on error
                                YcurrentTemp.PT(randomNodeIndex) = restorePoint
                                Continue For
                            End Try

                            ' Check if the new surface meets angle criteria before evaluation
                            If Not SlopeSurfaceMeetsAngleLimitCriteria(YcurrentTemp, Xground, Zground, SL) Then
                                Continue For
                            End If

                            ' Evaluate factor of safety for the new surface
                            Dim Integer_reanalyzeVal As Integer = AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL,
                                                                                            MinRES, temp_FS, Windex, UserSoilCase1, Xground, Zground,
                                                                                            UseCustomLineMode, FS_BL_point1, FS_BL_point2,
                                                                                            temp_FS_act, temp_FS_pas, YcurrentTemp, UseSlopeCodeB, y3Dmin, y3Dmax,
                                                                                            1, FS_flag, Minp, MinFS_updated, True,
                                                                                            MyScratch, OptRecordScratch, P3.WallSections, P3)

                            ' attempts_k counts every evaluated candidate, including ones that
                            ' later fail the FS or base slice checks, so those lower the
                            ' acceptance rate.
                            attempts_k += 1

                            ' A candidate is judged only if an FS exists and its base slices pass
                            ' BaseSliceChecksAreProper, which reads the Slices left by the
                            ' evaluation just made.
                            If FSrotExists AndAlso BaseSliceChecksAreProper(Slices, normalizing_energy, DS.ProjectInfo, Aflag) Then
                                ' Energy is the factor of safety - smaller is better
                                bestFS_Temp = FSrot
                                ' Energy difference against the current chain state, not against
                                ' the global best, so the chain can drift uphill while
                                ' YcurrentBestEver stays fixed.
                                Dim deltaE As Double = bestFS_Temp - bestFS_Best

                                ' Accept if better or with probability based on thermal length (Metropolis criterion)
                                Dim acceptNewSolution As Boolean = False
                                ' Metropolis rule: improvements are always taken, and uphill steps
                                ' are taken with probability exp(-deltaE / T_LMC). For example,
                                ' deltaE = 0.02 with T_LMC = 0.01 gives exp(-2) ≈ 0.135.
                                If deltaE <= 0 Then
                                    acceptNewSolution = True
                                Else
                                    Dim acceptProbability As Double = Math.Exp(-deltaE / T_LMC)
                                    If Rnd() < acceptProbability Then acceptNewSolution = True
                                End If

                                If acceptNewSolution Then
                                    consecutiveAccepted += 1
                                    bestFS_Best = bestFS_Temp
                                    YcurrentTemp.Copy(YcurrentTemp, YcurrentBest)

                                    ' Update global best solution if this is better
                                    If bestFS_Temp < bestFS_curr Then
                                        bestFS_curr = bestFS_Temp
                                        YcurrentTemp.Copy(YcurrentTemp, YcurrentBestEver)
                                        lastAcceptCount = 0

                                        ' Copy current solution to best solution and slope data
                                        Copy(Me, SF)
                                        CopySlices(Me, SF)
                                        CopySoilNailForceToSoilNails(MyN, Me, DS)
                                        SF.DR_Side = DR_Side

                                        ' Record slope results for this calculation stage
                                        DS.Staging(0).S(MyN).SlopeStabIsCalculated = True

                                        ' Record progress with info about endpoint movement
                                        Dim lastIndex As Integer = YcurrentTemp.PT.GetUpperBound(0)
                                        ' Tags the progress line when the improving move was an
                                        ' endpoint move.
                                        Dim endpointInfo As String = If(endpointFlag AndAlso randomNodeIndex = 0, " [LEFT ENDPOINT]", If(endpointFlag AndAlso randomNodeIndex = lastIndex, " [RIGHT ENDPOINT]", ""))

                                        tstr = "Stage " & CStr(MyN) & ": VFSA Iter " & CStr(k) & " => FS = " &
                                           CStr(Math.Round(bestFS_curr, 4)) & endpointInfo &
                                           " [XL=" & CStr(Math.Round(YcurrentTemp.PT(0).X, 1)) & "/" & CStr(Math.Round(SL.AUTO_XLmin, 1)) & "-" & CStr(Math.Round(SL.AUTO_XLmax, 1)) &
                                           ", XR=" & CStr(Math.Round(YcurrentTemp.PT(lastIndex).X, 1)) & "/" & CStr(Math.Round(SL.AUTO_XRmin, 1)) & "-" & CStr(Math.Round(SL.AUTO_XRmax, 1)) & "]" & vbNewLine
                                        Calc_Message = tstr
                                        Update_TXTbox(TXT_Up, tstr)

                                        ' Update UI with current best surface
                                        If MyFRM IsNot Nothing Then
                                            MyFRM.SetTemporarySurfaceForAutoIteration(Me)
                                            If TimeFromStartExceedsLimit(MU_requestTime, MU_MaxTime) Then
                                                MyFRM.Refresh()
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                        Catch ex As Exception
                            ' All errors are handled silently - we'll just try another point
                        End Try
                    Next

                    ' Check for boundary trapping every 10 iterations
                    If k Mod 10 = 0 AndAlso IsSearchTrappedNearBoundaries(YcurrentBestEver, SL) Then
                        Try
                            tstr = "Stage " & CStr(MyN) & ": Detected boundary trapping at iteration " & CStr(k) & ", forcing exploration" & vbNewLine
                            Calc_Message = tstr
                            Update_TXTbox(TXT_Up, tstr)

                            ' Start from the current surface and force exploration
                            YcurrentBest.Copy(YcurrentBest, YcurrentTemp)
                            ForceExplorationOfBoundaries(YcurrentTemp, SL, k, VFSA_maxIter)

                            ' Check if this improved the solution
                            If SlopeSurfaceMeetsAngleLimitCriteria(YcurrentTemp, Xground, Zground, SL) Then
                                Dim alternativeFS As Integer = AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL,
                                                                                       MinRES, temp_FS, Windex, UserSoilCase1, Xground, Zground,
                                                                                       UseCustomLineMode, FS_BL_point1, FS_BL_point2,
                                                                                       temp_FS_act, temp_FS_pas, YcurrentTemp, UseSlopeCodeB, y3Dmin, y3Dmax,
                                                                                       1, FS_flag, Minp, MinFS_updated, True,
                                                                                       MyScratch, OptRecordScratch, P3.WallSections, P3)

                                If FSrotExists AndAlso FSrot < bestFS_Best Then
                                    bestFS_Best = FSrot
                                    YcurrentTemp.Copy(YcurrentTemp, YcurrentBest)

                                    If FSrot < bestFS_curr Then
                                        bestFS_curr = FSrot
                                        YcurrentTemp.Copy(YcurrentTemp, YcurrentBestEver)
                                    End If
                                End If
                            End If

                        Catch ex As Exception

                        End Try
                    End If

                    ' Update acceptance rate based on current search state
                    If attempts_k > 0 Then
                        ' Acceptance rate for this level; if no candidate was evaluated, the
                        ' previous level's rate is kept.
                        acceptanceRate = consecutiveAccepted / attempts_k
                    End If

                    ' Dynamically adjust LMC parameter based on acceptance rate for efficiency
                    If (1 - acceptanceRate) < 0.5 * (1 - targetAcceptance) Then
                        ' Accepting too many solutions - reduce thermal length
                        T_LMC *= 0.5
                    ElseIf acceptanceRate < 0.5 * targetAcceptance Then
                        ' Accepting too few solutions - increase thermal length
                        T_LMC *= 2.0
                    End If

                    ' Reduce temperature using annealing schedule
                    T_k = VFSA_param * Math.Exp(-T0_multiplier * k ^ (1 / n))

                    ' Also reduce LMC thermal length for more refined search as optimization progresses
                    T_LMC = Math.Max(T_LMC * Math.Exp(-T0_multiplier * (k ^ (1 / n) - (k - 1) ^ (1 / n))), 0.000001)

                    ' Update history
                    For iExcur As Integer = inner_iter - 1 To 1 Step -1
                        bestFS_History(iExcur) = bestFS_History(iExcur - 1)
                    Next
                    bestFS_History(0) = bestFS_curr

                    ' Check for convergence
                    Dim converged As Boolean = True
                    ' Convergence holds only when all older entries lie within beta = 0.0001 of
                    ' the newest one.
                    For iExcur As Integer = 1 To inner_iter - 1
                        If Math.Abs(bestFS_History(0) - bestFS_History(iExcur)) > beta Then
                            converged = False
                            Exit For
                        End If
                    Next

                    ' Exit early if converged
                    If converged AndAlso k > inner_iter Then
                        tstr = "Stage " & CStr(MyN) & ": VFSA converged after " & CStr(k) & " iterations. FS = " & CStr(Math.Round(bestFS_curr, 4)) & vbNewLine
                        Calc_Message = tstr
                        Update_TXTbox(TXT_Up, tstr)
                        Exit For
                    End If

                    ' Diversification - if stuck, try a more global move
                    lastAcceptCount += 1
                    If lastAcceptCount > 25 Then
                        Try
                            tstr = "Stage " & CStr(MyN) & ": VFSA diversifying search at iteration " & CStr(k) & vbNewLine
                            Calc_Message = tstr
                            Update_TXTbox(TXT_Up, tstr)

                            ' About 40% of diversifications restart the chain from a fresh surface
                            ' with random end positions; the rest perturb the global best.
                            If Rnd() < 0.4 Then
                                ' Try a completely new surface
                                Dim newXL As Double = SL.AUTO_XLmin + (Rnd() * (SL.AUTO_XLmax - SL.AUTO_XLmin))
                                Dim newXR As Double = SL.AUTO_XRmin + (Rnd() * (SL.AUTO_XRmax - SL.AUTO_XRmin))
                                ' Swaps the random ends if they cross, so the left X passed to the
                                ' generator is not greater than the right X.
                                If newXL > newXR Then
                                    Dim tmpX As Double = newXL
                                    newXL = newXR
                                    newXR = tmpX
                                End If

                                Try
                                    Dim newSurface As New SurfaceLine
                                    If MOD_SlopeStabl.GenerateReasonableCustomSurfaceNew(MyN, DS, newXL, newXR, newSurface, n, DR_Side, tempUserCode, MyB, MySoils, SL, P3) Then
                                        ' Check if this new surface meets angle criteria
                                        If SlopeSurfaceMeetsAngleLimitCriteria(newSurface, Xground, Zground, SL) Then
                                            ' The new surface becomes the current chain state
                                            ' before evaluation, so the chain jumps to it whether
                                            ' its FS is higher or lower than before; its FS
                                            ' becomes the Metropolis reference.
                                            newSurface.Copy(newSurface, YcurrentBest)
                                            Dim Integer_reanalyzeCheck As Integer = AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL,
                                                                                                            MinRES, temp_FS, Windex, UserSoilCase1, Xground, Zground,
                                                                                                            UseCustomLineMode, FS_BL_point1, FS_BL_point2,
                                                                                                            temp_FS_act, temp_FS_pas, newSurface, UseSlopeCodeB, y3Dmin, y3Dmax,
                                                                                                            1, FS_flag, Minp, MinFS_updated, True,
                                                                                                            MyScratch, OptRecordScratch, P3.WallSections, P3)
                                            If FSrotExists Then bestFS_Best = FSrot
                                        End If
                                    End If
                                Catch ex As Exception

                                End Try
                            Else
                                ' Try a perturbation of the best solution, with endpoint awareness
                                YcurrentBestEver.Copy(YcurrentBestEver, YcurrentBest)
                                bestFS_Best = bestFS_curr

                                Dim pointCount As Integer = YcurrentBest.PT.GetUpperBound(0)

                                ' Calculate scale factors for surface perturbation
                                Dim XDiff As Double = SL.AUTO_XLmax - SL.AUTO_XLmin
                                Dim XDiff2 As Double = Math.Abs(SL.AUTO_XRmax - SL.AUTO_XRmin)
                                Dim YDiff As Double = GetMaxGroundElevation(Xground, Zground) - GetMinGroundElevation(Xground, Zground)

                                For i As Integer = 0 To pointCount
                                    If Rnd() < 0.5 Then ' 50% chance to perturb each point

                                        ' Larger deviation for more exploration in diversification
                                        Dim ModXDev As Double = AUTO_ReturnNormalDelta(3.0) * Math.Max(XDiff, XDiff2) * 0.3
                                        Dim ModzDev As Double = AUTO_ReturnNormalDelta(3.0) * YDiff * 0.3

                                        ' Apply reduced perturbation at endpoints for stability
                                        If i = 0 Or i = pointCount Then
                                            ModXDev *= 0.5  ' Reduce horizontal movement for endpoints
                                            ModzDev *= 0.5  ' Reduce vertical movement for endpoints
                                        End If

                                        ' Store current point for potential rollback
                                        Dim originalPoint As Dpoint = YcurrentBest.PT(i)

                                        Dim moveFailed As Boolean = False
                                        Dim attempts As Integer = CInt(Rnd() * 8) + 1

                                        Try
                                            ' A failed or throwing move assigns the stored
                                            ' original point back to that slot, so the other
                                            ' perturbed points keep their moves.
                                            AUTO_MovePoints(YcurrentBest, DS, MyN, i, ModXDev, ModzDev, SL, iArray, jArray, attempts, moveFailed, Xground, Zground, originalPoint, DS.ProjectInfo, P3)

                                            ' Restore point if movement failed
                                            If moveFailed Then
                                                YcurrentBest.PT(i) = originalPoint
                                            End If
                                        Catch ex As Exception
                                            ' Restore point on error
                                            YcurrentBest.PT(i) = originalPoint
                                        End Try
                                    End If
                                Next
                            End If

                            ' Reset diversification counter
                            lastAcceptCount = 0

                        Catch ex As Exception

                        End Try
                    End If
                Next

                ' ===== ENHANCED LMC OPTIMIZATION PHASE with ENDPOINT MANAGEMENT =====
                tstr = "Stage " & CStr(MyN) & ": Starting Enhanced LMC refinement phase (with safe endpoint movement)" & vbNewLine
                Calc_Message = tstr
                Update_TXTbox(TXT_Up, tstr)

                ' Initialize LMC variables
                YcurrentBestEver.Copy(YcurrentBestEver, YcurrentBest)
                bestFS_Best = bestFS_curr

                ' LMC parameters
                Dim LMC_scale_factor As Double = 2.0  ' Initial perturbation scale factor
                Dim LMC_iter As Integer = 0
                Dim LMC_lastImprovement As Integer = 0
                ' Stall limit: the loop ends after 300 sweeps with no new global best, even if
                ' nIter is not reached.
                Dim LMC_MaxTime As Integer = 300  ' Maximum iterations without improvement

                ' Calculate scale factors for LMC perturbation
                Dim XDiff_LMC As Double = SL.AUTO_XLmax - SL.AUTO_XLmin
                Dim XDiff2_LMC As Double = Math.Abs(SL.AUTO_XRmax - SL.AUTO_XRmin)
                Dim YDiff_LMC As Double = GetMaxGroundElevation(Xground, Zground) - GetMinGroundElevation(Xground, Zground)

                ' Scale factor for LMC perturbation - more conservative for LMC as it fine-tunes
                Dim LMC_XScale As Double = Math.Max(XDiff_LMC, XDiff2_LMC) * 0.05
                Dim LMC_YScale As Double = YDiff_LMC * 0.05

                ' LMC main loop - with endpoint movement capability
                While LMC_iter < nIter AndAlso (LMC_iter - LMC_lastImprovement) < LMC_MaxTime
                    ' Increment counters
                    LMC_iter += 1

                    Try
                        ' Attempt to improve with a perturbation
                        Dim numPoints As Integer = YcurrentBest.PT.GetUpperBound(0)
                        Dim improvementFound As Boolean = False

                        ' Allow perturbation of all points including endpoints
                        For randomPointIndex As Integer = 0 To numPoints
                            Try
                                ' Number of attempts for local search
                                Dim localSearchCount As Integer = Math.Max(3, 8 - LMC_iter \ 100)

                                ' Try several small perturbations for this point
                                For numTries As Integer = 1 To localSearchCount
                                    ' Create a copy of the current solution for testing
                                    YcurrentBest.Copy(YcurrentBest, YcurrentTemp)

                                    ' Small random perturbation
                                    Dim XDeviation As Double = (Rnd() - 0.5) * 2
                                    Dim YDeviation As Double = (Rnd() - 0.5) * 2

                                    Dim LMC_scaleFactor As Double = 1.0

                                    ' Reduced movement at endpoints for fine-tuning phase
                                    If randomPointIndex = 0 Or randomPointIndex = numPoints Then
                                        LMC_scaleFactor = 0.7
                                    End If

                                    ' Apply scaling
                                    Dim XMove As Double = XDeviation * LMC_scale_factor * LMC_XScale * LMC_scaleFactor
                                    Dim YMove As Double = YDeviation * LMC_scale_factor * LMC_YScale * LMC_scaleFactor

                                    ' Try to move this point with error handling
                                    Dim attempts As Integer = CInt(Rnd() * 8) + 1
                                    Dim currentPoint As Dpoint = YcurrentTemp.PT(randomPointIndex)
                                    Dim moveFailed As Boolean = False

                                    Try
                                        AUTO_MovePoints(YcurrentTemp, DS, MyN, randomPointIndex, XMove, YMove, SL, iArray, jArray, attempts, moveFailed, Xground, Zground, currentPoint, DS.ProjectInfo, P3)

                                        ' Skip this try if movement failed
                                        If moveFailed Then Continue For

                                        ' Validate endpoint positions after movement
                                        If randomPointIndex = 0 Or randomPointIndex = numPoints Then
                                            If randomPointIndex = 0 Then
                                                ' Check left endpoint
                                                If YcurrentTemp.PT(0).X < SL.AUTO_XLmin Or YcurrentTemp.PT(0).X > SL.AUTO_XLmax Then
                                                    Continue For  ' Skip this perturbation
                                                End If
                                                ' Ensure left endpoint is still left of other points
                                                If numPoints > 1 AndAlso YcurrentTemp.PT(0).X >= YcurrentTemp.PT(1).X Then
                                                    Continue For  ' Skip perturbation that would invert geometry
                                                End If
                                            ElseIf randomPointIndex = numPoints Then
                                                ' Check right endpoint
                                                Dim minXR As Double = Math.Min(SL.AUTO_XRmin, SL.AUTO_XRmax)
                                                Dim maxXR As Double = Math.Max(SL.AUTO_XRmin, SL.AUTO_XRmax)
                                                If YcurrentTemp.PT(numPoints).X < minXR Or YcurrentTemp.PT(numPoints).X > maxXR Then
                                                    Continue For  ' Skip this perturbation
                                                End If
                                                ' Ensure right endpoint is still right of other points
                                                If numPoints > 1 AndAlso YcurrentTemp.PT(numPoints).X <= YcurrentTemp.PT(numPoints - 1).X Then
                                                    Continue For  ' Skip perturbation that would invert geometry
                                                End If
                                            End If
                                        End If
                                    Catch ex As Exception
                                        Continue For  ' Skip if movement throws exception
                                    End Try

                                    Try
                                        ' Check angles before evaluating
                                        If SlopeSurfaceMeetsAngleLimitCriteria(YcurrentTemp, Xground, Zground, SL) Then
                                            ' Evaluate factor of safety
                                            Dim newAFS As Integer = AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL,
                                                                                           MinRES, temp_FS, Windex, UserSoilCase1, Xground, Zground,
                                                                                           UseCustomLineMode, FS_BL_point1, FS_BL_point2,
                                                                                           temp_FS_act, temp_FS_pas, YcurrentTemp, UseSlopeCodeB, y3Dmin, y3Dmax,
                                                                                           1, FS_flag, Minp, MinFS_updated, True,
                                                                                           MyScratch, OptRecordScratch, P3.WallSections, P3)

                                            ' If FS is better than the current surface, accept it
                                            If FSrotExists AndAlso BaseSliceChecksAreProper(Slices, normalizing_energy, DS.ProjectInfo, Aflag) Then
                                                bestFS_Temp = FSrot

                                                ' Greedy acceptance: only a candidate below the
                                                ' current state is kept, and it becomes the base for
                                                ' the following points in the sweep.
                                                If bestFS_Temp < bestFS_Best Then
                                                    bestFS_Best = bestFS_Temp
                                                    YcurrentTemp.Copy(YcurrentTemp, YcurrentBest)
                                                    improvementFound = True

                                                    ' Check if this is also the best overall solution
                                                    If bestFS_Temp < bestFS_curr Then
                                                        bestFS_curr = bestFS_Temp
                                                        YcurrentTemp.Copy(YcurrentTemp, YcurrentBestEver)
                                                        LMC_lastImprovement = LMC_iter

                                                        ' SF is refreshed on each new global best in this
                                                        ' phase as well.
                                                        Copy(Me, SF)
                                                        CopySlices(Me, SF)
                                                        CopySoilNailForceToSoilNails(MyN, Me, DS)
                                                        SF.DR_Side = DR_Side

                                                        ' Progress is reported only when the improvement
                                                        ' falls on a sweep number divisible by 25.
                                                        If LMC_iter Mod 25 = 0 Then
                                                            Dim endpointInfo As String = If(randomPointIndex = 0, " [LEFT ENDPOINT]", If(randomPointIndex = numPoints, " [RIGHT ENDPOINT]", ""))

                                                            tstr = "Stage " & CStr(MyN) & ": LMC Iter " & CStr(LMC_iter) & " => FS = " & CStr(Math.Round(bestFS_curr, 4)) & endpointInfo & vbNewLine
                                                            Calc_Message = tstr
                                                            Update_TXTbox(TXT_Up, tstr)
                                                        End If
                                                    End If

                                                    ' Found an improvement, break out of perturbation loop
                                                    Exit For
                                                End If
                                            End If
                                        End If
                                    Catch ex As Exception

                                    End Try
                                Next
                            Catch ex As Exception
                                ' Skip any errors in local search
                            End Try
                        Next

                        ' Adjust scale factor based on improvement
                        If improvementFound Then
                            LMC_scale_factor = Math.Min(LMC_scale_factor * 1.25, 5.0) ' Increase search radius
                        Else
                            LMC_scale_factor = Math.Max(LMC_scale_factor * 0.85, 0.05) ' Decrease search radius
                        End If

                        ' Try a more major perturbation if stuck in local minimum
                        If LMC_iter - LMC_lastImprovement > 50 AndAlso LMC_iter Mod 75 = 0 Then
                            LMC_scale_factor = 2.0 ' Reset scale

                            If Rnd() < 0.2 Then
                                Try
                                    ' Try a more aggressive jump
                                    Dim testXL As Double = SL.AUTO_XLmin + Rnd() * (SL.AUTO_XLmax - SL.AUTO_XLmin)
                                    Dim testXR As Double = SL.AUTO_XRmin + Rnd() * (SL.AUTO_XRmax - SL.AUTO_XRmin)

                                    ' Generate and test a new random surface
                                    Dim randomSurface As New SurfaceLine
                                    If MOD_SlopeStabl.GenerateReasonableCustomSurfaceNew(MyN, DS, testXL, testXR, randomSurface, n, DR_Side, tempUserCode, MyB, MySoils, SL, P3) AndAlso _
                                       SlopeSurfaceMeetsAngleLimitCriteria(randomSurface, Xground, Zground, SL) Then

                                        Dim newAFS As Integer = AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL,
                                                                                       MinRES, temp_FS, Windex, UserSoilCase1, Xground, Zground,
                                                                                       UseCustomLineMode, FS_BL_point1, FS_BL_point2,
                                                                                       temp_FS_act, temp_FS_pas, randomSurface, UseSlopeCodeB, y3Dmin, y3Dmax,
                                                                                       1, FS_flag, Minp, MinFS_updated, True,
                                                                                       MyScratch, OptRecordScratch, P3.WallSections, P3)

                                        ' A random jump replaces the current state only if it
                                        ' beats it, and also replaces the global best if it beats
                                        ' that.
                                        If FSrotExists AndAlso FSrot < bestFS_Best Then
                                            bestFS_Best = FSrot
                                            randomSurface.Copy(randomSurface, YcurrentBest)

                                            ' Check if this is the best overall solution
                                            If FSrot < bestFS_curr Then
                                                bestFS_curr = FSrot
                                                randomSurface.Copy(randomSurface, YcurrentBestEver)
                                                LMC_lastImprovement = LMC_iter
                                            End If
                                        End If
                                    End If
                                Catch ex As Exception
                                    ' Skip errors in diversification
                                End Try
                            End If
                        End If

                        ' Check for convergence in LMC phase
                        If LMC_scale_factor < 0.1 AndAlso LMC_iter - LMC_lastImprovement > 100 Then
                            tstr = "Stage " & CStr(MyN) & ": LMC converged after " & CStr(LMC_iter) & " iterations" & vbNewLine
                            Calc_Message = tstr
                            Update_TXTbox(TXT_Up, tstr)
                            Exit While
                        End If

                    Catch ex As Exception
                        ' Skip any errors in LMC iteration
                    End Try
                End While

                ' ===== FINAL ANALYSIS AND COMPLETION =====
                If bestFS_curr < 1000000 Then
                    Try
                        ' Make a copy of best result
                        YcurrentBestEver.Copy(YcurrentBestEver, MyS)

                        ' Run final analysis to record details with best surface
                        Dim Integer_reanalyzeVal As Integer = AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL,
                                                                                       MinRES, temp_FS, Windex, UserSoilCase1, Xground, Zground,
                                                                                       UseCustomLineMode, FS_BL_point1, FS_BL_point2,
                                                                                       temp_FS_act, temp_FS_pas, MyS, UseSlopeCodeB, y3Dmin, y3Dmax,
                                                                                       1, FS_flag, Minp, MinFS_updated, True,
                                                                                       MyScratch, OptRecordScratch, P3.WallSections, P3)

                        ' Calculate soil nail mobilization
                        CallSoilNailMobilization(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, MinRES, temp_FS, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, FS_BL_point1, FS_BL_point2, temp_FS_act, temp_FS_pas, MyS, UseSlopeCodeB, y3Dmin, y3Dmax, FS_flag, Minp, MinFS_updated, MyScratch, OptRecordScratch, P3)

                        ' Update final slope stability object
                        Copy(Me, SF)
                        CopySlices(Me, SF)
                        CopySoilNailForceToSoilNails(MyN, Me, DS)
                        SF.DR_Side = DR_Side

                        ' Record that slope stability was calculated for this stage
                        DS.Staging(0).S(MyN).SlopeStabIsCalculated = True

                        ' Update the corresponding slope stability results
                        SetSlopeStabilityResultsForDS(DS, MyN, SL, SF)

                        ' Report completion
                        Dim y_n As Integer = YcurrentBestEver.PT.GetUpperBound(0)
                        tstr = "Stage " & CStr(MyN) & ": Enhanced Hybrid Simulated Annealing completed successfully!" & vbNewLine &
                             "Final FS = " & CStr(Math.Round(bestFS_curr, 4)) & " (Enhanced VFSA + LMC optimization with safe endpoint movement)" & vbNewLine &
                             "Final surface: XL=" & CStr(Math.Round(YcurrentBestEver.PT(0).X, 2)) & " [" & CStr(Math.Round(SL.AUTO_XLmin, 2)) & " to " & CStr(Math.Round(SL.AUTO_XLmax, 2)) & "], " &
                             "XR=" & CStr(Math.Round(YcurrentBestEver.PT(y_n).X, 2)) & " [" & CStr(Math.Round(SL.AUTO_XRmin, 2)) & " to " & CStr(Math.Round(SL.AUTO_XRmax, 2)) & "]" & vbNewLine
                        Calc_Message = tstr
                        Update_TXTbox(TXT_Up, tstr)

                        ' Force UI update if needed
                        If MyFRM IsNot Nothing Then
                            MyFRM.Refresh()
                        End If

                    Catch ex As Exception
                        ' Errors in the final analysis are reported in the progress box instead of
                        ' being raised to the caller.
                        tstr = "Stage " & CStr(MyN) & ": Error in final analysis: " & ex.Message & vbNewLine
                        Calc_Message = tstr
                        Update_TXTbox(TXT_Up, tstr)
                    End Try
                Else
                    ' Reached when the global best FS still holds the sentinel value.
                    tstr = "Stage " & CStr(MyN) & ": Enhanced Hybrid Simulated Annealing failed to find valid solution." & vbNewLine
                    Calc_Message = tstr
                    Update_TXTbox(TXT_Up, tstr)
                End If

            End Sub

        End Class
    End Module
End Namespace
