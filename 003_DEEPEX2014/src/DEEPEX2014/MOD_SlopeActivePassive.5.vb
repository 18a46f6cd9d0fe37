Namespace DEEPEX2014
Partial Module MOD_SlopeActivePassive
    Partial Public Class CriticalFailureSearch
        Inherits MOD_SlopeStabl.SlidingSurface


#Region "Simulated Annealing Analysis for Active Forces - Adaptive Two-Stage Refinement"
        Public Sub AnalyzeActiveSurfaceSimulatedAnnealingAdaptive(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode,
                                        ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of MODsoils.Soil), ByRef SF As MOD_SlopeStabl.SlidingSurface,
                                        ByRef TXT_Up As System.Windows.Forms.TextBox, ByRef UserSoilCase1 As Integer, ByRef Xground() As Double, ByRef Zground() As Double,
                                        ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double,
                                        ByRef MyFRM As FormMainNew, ByRef OptAllowTensionCrack As Boolean, ByRef OptRefreshForm As Boolean,
                                        ByRef OptUseEQK As Boolean,
                                        ByRef OptUseCustomSurface As Boolean, ByRef MyScratch As MOD_ScratchWriter.ScratchWriter,
                                        ByRef OptRecordScratch As Boolean,
                                        ByRef P3 As MOD_3D_Project.Project3D_Deep,
                                        ByRef Windex As Integer)
            'Adaptive simulated annealing search for the sliding surface that produces the maximum active force
            '  - Start: custom surface (if selected), otherwise a grid of generated trial wedges
            '  - Exploration: a set of generated exploration surfaces is evaluated
            '  - Annealing: random point moves with a movement scale adapted to the force changes,
            '    plateau detection and a success-rate controlled acceptance temperature
            '  - Stops early when the force change is small after the coarse stages

            Dim TXTA As String

            ' Exactly one flag is set, from the sign of DR_Side; a DR_Side of 0 sets MyActiveGeo.
            Dim MyPasssiveGeo, MyActiveGeo As Boolean
            Dim AllowTraceMessges As Boolean = True 'Allow trace messages for debugging
            Dim DR_Even As Double = 0.0 'Always 0.0 for active force calcs
            Dim DR_Side_Active As Integer = DR_Side 'Should be 1 or -1

            If DR_Side_Active > 0 Then
                MyPasssiveGeo = True
            Else
                MyActiveGeo = True
            End If

            'Get parameters and set initial variables for simulated annealing
            Dim nS, nP, nT As Integer
            Dim AUTO_SearchFraction As Double
            Dim SAIterations As Integer
            Dim ABANDONED As Boolean
            'Get parameters using defaults - sub handles defaults if initial SL is nothing
            GetSAParameters(nS, AUTO_SearchFraction, SAIterations, nP, nT, ABANDONED, SL)

            'FIXED nP for consistent grid spacing
            Dim fixed_nP As Integer = Math.Max(10, SL.AUTO_nP)

            'Base movement scales for the annealing
            Dim perc_Ri_start As Double = 3.0
            Dim perc_Le_start As Double = 3.0

            Dim coarseIteration As Integer = If(SASpeedMode = 1, 5, 8) 'Speed mode 1 uses fewer coarse stages before convergence may stop the search

            ' For example, a tolerance of 0.05 gives 0.0005, which the floor raises to 0.001.
            Dim gradientCutoff As Double = Math.Max(SL.ForceTolerance / 100.0, 0.001)  'Min gradient cutoff value for convergence
            ' This share is passed to every force evaluation below, including the final one
            ' without earthquake.
            Dim ActivePostproessingPercent As Double = 1 - RC_Side

            'Get setting parameters for the slide surface
            Dim XLrange As Double = SL.AUTO_XLmax - SL.AUTO_XLmin
            Dim XRrange As Double = Math.Abs(SL.AUTO_XRmax - SL.AUTO_XRmin)
            ' The vertical range comes from the ground elevations. Flat ground gives 0, so every
            ' vertical move becomes 0.
            Dim Yrange As Double = Mod_Math.Array_FindMax(Zground) - Mod_Math.Array_FindMin(Zground)
            Dim MaxRange As Double = Math.Max(XLrange, XRrange)

            ' There are nine direction entries, indexed 0 to 8.
            Dim X_Dir(0 To 8) As Integer, Y_Dir(0 To 8) As Integer

            AUTO_SetDirectionVectors(X_Dir, Y_Dir)

            'Working variables
            Dim BestSG As New ModBorings.SurfaceLine
            Dim CurrentSG As New ModBorings.SurfaceLine
            Dim TGB As New ModBorings.SurfaceLine

            'Force tracking variables
            Dim SFX0 As Double = -1000000 'Best active force found
            Dim SFX1 As Double = -1000000 'Force of the current accepted surface
            Dim SGX1 As Double 'Force of the trial surface
            Dim HAFx As Double = -1000000 'Force of the previously accepted surface

            'Variables for adaptive gradient control
            Dim RecentImprovements(9) As Double
            Dim ImprovementIndex As Integer = 0
            Dim MovementScaleAdjust As Double = 1.0
            Dim AFXchange As Double = 0.0
            Dim PlateauCounter As Integer = 0
            Dim PlateauBoost As Double = 1.0

            'Arrays to track successful points
            Dim pointSuccessCount(fixed_nP) As Integer
            Dim pointAttemptCount(fixed_nP) As Integer

            'Working variables for adaptive movement scale
            Dim XMoveMult_Working As Double 'Movement scale of the current stage
            Dim YMoveMult_Working As Double 'Acceptance temperature of the current stage
            Dim CoarseMovementScale As Double 'Base movement scale
            Dim RefineMovementScale As Double 'Base acceptance temperature

            'Update user that we're starting
            TXTA = "Stage " & MyN & ": " & "Initializing Adaptive SA for Active Force Search (Force-Gradient Control)" & vbCrLf
            Update_TXTbox(TXT_Up, TXTA)

            'Set to true when a valid starting slip surface is found
            Dim TSG_Valid_AFX As Boolean = False

            'Calculate custom surface if this is the option chosen
            'The custom surface is defined from the design section's first sliding surface line
            If OptUseCustomSurface = True Then
                Dim SF_Surface As New MOD_SlopeStabl.SlopePoint
                Dim myWedge_Area As Double = 0

                Dim Custom_Horizontal_Force As Double = CustomSurface_HorizontalForce(MyPasssiveGeo, True, DR_Even, MyN, DS, tempUserCode, MyB, MySoils, SL,
                                                                    SF_Surface, myWedge_Area, Windex, UserSoilCase1, Xground, Zground, True,
                                                                    DS.Staging(0).S(MyN).CustomSlopeSurface(0), UseSlopeCodeB, y3Dmin, y3Dmax, OptUseEQK,
                                                                    False, False, 0, 0, 0,
                                                                    AllowTraceMessges, True, Is3D, Width3D, UseSVE3DLimit, SVE3Dmax,
                                                                    ActivePostproessingPercent, IncludeNailsInRes, P3)

                'A failed analysis returns NaN - then a generated starting surface is used
                If Not Double.IsNaN(Custom_Horizontal_Force) Then
                    'Set best, current and previous force to the custom force
                    SFX0 = Custom_Horizontal_Force
                    SFX1 = Custom_Horizontal_Force
                    HAFx = Custom_Horizontal_Force

                    'Use the custom surface as best and current surface
                    DS.Staging(0).S(MyN).CustomSlopeSurface(0).Copy(DS.Staging(0).S(MyN).CustomSlopeSurface(0), BestSG)
                    DS.Staging(0).S(MyN).CustomSlopeSurface(0).Copy(DS.Staging(0).S(MyN).CustomSlopeSurface(0), CurrentSG)

                    TSG_Valid_AFX = True
                    TXTA = "Adaptive SA using custom surface, Force = " & Math.Round(SFX0, 3) & DS.ProjectInfo.UnitF & vbCrLf
                    Update_TXTbox(TXT_Up, TXTA)
                End If
            End If

            'Without a valid starting surface, try a grid of generated trial surfaces
            If TSG_Valid_AFX = False Then
                Dim gridDivisions As Integer = 8 'Number of divisions in the grid for each direction
                ' A 9 by 9 set of left and right limit pairs is tried, 81 in total, with each
                ' range split into 8 steps.
                Dim xStepLeft As Double = (SL.AUTO_XLmax - SL.AUTO_XLmin) / gridDivisions 'Step size for left limit
                Dim xStepRight As Double = (SL.AUTO_XRmax - SL.AUTO_XRmin) / gridDivisions 'Step size for right limit

                For jx As Integer = 0 To gridDivisions
                    For kx As Integer = 0 To gridDivisions
                        ' A failure on one limit pair only skips that pair.
                        Try
                            Dim xL As Double = SL.AUTO_XLmin + xStepLeft * jx
                            Dim xR As Double = SL.AUTO_XRmin + xStepRight * kx

                            Dim testCircle As New ModBorings.SurfaceLine()

                            If GenerateReasonableTrialCustomSurfacePassiveWedge(MyN, DS, xL, xR, testCircle, fixed_nP, DR_Side_Active,
                                                                  tempUserCode, MyB, MySoils, SL,
                                                                  OptAllowTensionCrack, P3) AndAlso
                             SlopeSurfaceMeetsAngleLimitCriteria(testCircle, Xground, Zground, SL) Then
                                Dim SFX_temp As Double = EvaluateActiveForce(MyN, DS, tempUserCode, MyB, MySoils, SL, testCircle,
                                                                Windex, UserSoilCase1, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax,
                                                                OptUseEQK, MyPasssiveGeo, DR_Even, AllowTraceMessges, ActivePostproessingPercent, P3)

                                ' A strict comparison keeps the first surface found among equal
                                ' forces, and a NaN force is never taken.
                                If Not Double.IsNaN(SFX_temp) AndAlso SFX_temp > SFX0 Then
                                    SFX0 = SFX_temp
                                    SFX1 = SFX_temp
                                    HAFx = SFX_temp
                                    testCircle.Copy(testCircle, BestSG)
                                    testCircle.Copy(testCircle, CurrentSG)
                                    TSG_Valid_AFX = True
                                End If
                            End If
                        Catch ex As Exception
                            'Try next point
                        End Try
                    Next
                Next

                If TSG_Valid_AFX = True Then
                    TXTA = "Adaptive SA generated initial surface, Force = " & Math.Round(SFX0, 3) & DS.ProjectInfo.UnitF & vbCrLf
                    Update_TXTbox(TXT_Up, TXTA)
                Else
                    TXTA = "Stage " & MyN & ": " & "Unable to generate valid initial surface. Aborting Adaptive SA calculations."
                    Update_TXTbox(TXT_Up, TXTA)
                    ' On this early return FX, FXnoEQ, FX_EQ and ThrustIsCalculated keep their
                    ' previous values.
                    Return  'No valid starting surface
                End If
            End If

            'Generate combined multi-surface candidate set for active force analysis
            'This ensures we don't miss the maximum active force surface among many surface types
            Dim allExplorationSurfaces_AFX As New List(Of ModBorings.SurfaceLine)
            ' Exploration surfaces replace the starting surface only when their force is strictly
            ' higher.
            GenerateExplorationSurfacesForActiveForceAnalysis(SL, DS, MyN, DR_Side_Active, tempUserCode, MyB, MySoils, P3, fixed_nP,
                                                                 allExplorationSurfaces_AFX, nP, Xground, Zground)

            'Evaluate all exploration surfaces and update best found so far
            For Each explorationSurface As ModBorings.SurfaceLine In allExplorationSurfaces_AFX
                Try
                    If SlopeSurfaceMeetsAngleLimitCriteria(explorationSurface, Xground, Zground, SL) Then
                        Dim SFX_temp As Double = EvaluateActiveForce(MyN, DS, tempUserCode, MyB, MySoils, SL, explorationSurface,
                                                     Windex, UserSoilCase1, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax,
                                                    OptUseEQK, MyPasssiveGeo, DR_Even, AllowTraceMessges, ActivePostproessingPercent, P3)

                        If Not Double.IsNaN(SFX_temp) AndAlso SFX_temp > SFX0 Then
                            SFX0 = SFX_temp
                            SFX1 = SFX_temp
                            HAFx = SFX_temp
                            explorationSurface.Copy(explorationSurface, BestSG)
                            explorationSurface.Copy(explorationSurface, CurrentSG)

                            TXTA = "Better exploration surface found, Force = " & Math.Round(SFX0, 3) & DS.ProjectInfo.UnitF & vbCrLf
                            Update_TXTbox(TXT_Up, TXTA)
                        End If
                    End If
                Catch ex As Exception
                    'Skip this surface if evaluation fails
                End Try
            Next

            TXTA = "Stage " & MyN & ": " & "Starting Adaptive SA optimization for maximum active force" & vbCrLf
            Update_TXTbox(TXT_Up, TXTA)

            'Define starting base movement scale and acceptance temperature
            CoarseMovementScale = perc_Ri_start
            RefineMovementScale = perc_Le_start

            'Success rate tracking for the adaptive acceptance temperature
            Dim successRate As Double = 0.5 'Initial guess, updated after each stage
            Dim targetSuccessRate As Double = 0.5

            'Track sliding surface effectiveness
            Dim successfulSVEs As Integer = 0
            Dim totalSVEs As Integer = 0
            Dim IterationsSinceLastImprovement As Integer = 0
            Dim TimeOfLastScreenRefresh As Date = Now
            Dim ScreenRefreshWaitTime As Integer = 300

            'Annealing process with ADAPTIVE movement scale
            For stage = 1 To nS
                'Reset stage-level tracking
                successfulSVEs = 0
                totalSVEs = 0

                'DYNAMIC ADAPTIVE MOVEMENT SCALE based on force changes
                'Large changes (2x average) reduce the movement scale (min 30%)
                'Small changes (below 50% of average) increase the movement scale (max 300%) and count as plateau
                'Plateau detection: more than 15 stages with small changes boost the exploration
                If stage > 1 Then
                    'Force change between the current and the previously accepted surface
                    AFXchange = Math.Abs(SFX1 - HAFx)

                    'Store the change in a circular buffer and calculate average
                    RecentImprovements(ImprovementIndex) = AFXchange
                    ImprovementIndex = (ImprovementIndex + 1) Mod 10
                    Dim avgImprovement As Double = 0
                    For i As Integer = 0 To 9
                        avgImprovement += RecentImprovements(i)
                    Next
                    ' The sum is always divided by 10, so over the first nine stages the
                    ' zero-initialised slots pull the average below the mean of the stored
                    ' changes.
                    avgImprovement /= 10

                    If AFXchange > avgImprovement * 2 Then 'Large improvement
                        ' The adjustment stays within 0.3 to 3.0.
                        MovementScaleAdjust = Math.Max(MovementScaleAdjust * 0.8, 0.3)
                        PlateauCounter = 0
                    ElseIf AFXchange < avgImprovement * 0.5 Then 'Small improvement
                        MovementScaleAdjust = Math.Min(MovementScaleAdjust * 1.2, 3.0)
                        PlateauCounter += 1
                    Else
                        ' This pulls the adjustment back toward 1 by 5% of the gap per stage. For
                        ' example, 3.0 becomes 2.9.
                        MovementScaleAdjust = MovementScaleAdjust * 0.95 + 0.05 'Gradual return to normal
                    End If

                    ' Only a large change or a boost resets the counter; the neutral branch leaves
                    ' it as it is. After a boost the factor decays by 0.9 per stage: 2, 1.8, 1.62,
                    ' ... and is held at 1 after about seven stages.
                    If PlateauCounter > 15 Then
                        PlateauBoost = 2.0
                        PlateauCounter = 0
                        TXTA = "Stage " & MyN & ": " & "Plateau detected, boosting exploration" & vbCrLf
                        Update_TXTbox(TXT_Up, TXTA)
                    Else
                        PlateauBoost = Math.Max(PlateauBoost * 0.9, 1.0) 'Decay the boost
                    End If
                End If

                'Determine movement scale and temperature for this stage
                XMoveMult_Working = CoarseMovementScale * PlateauBoost
                YMoveMult_Working = RefineMovementScale * PlateauBoost

                'Adaptive iterations per stage based on movement scale
                Dim stageIterations As Integer = CInt(SAIterations * (0.5 + 0.5 / Math.Max(MovementScaleAdjust, 0.5)))

                For iteration As Integer = 1 To stageIterations

                    Try 'Prevent an unexpected error from sliding surfaces in the code

                        'Start from the current accepted surface
                        CurrentSG.Copy(CurrentSG, TGB)
                        Dim lastPt As Integer = TGB.PT.GetUpperBound(0)
                        Dim n1 As Integer = 0
                        Dim n3 As Integer = lastPt

                        'Weighted random selection favoring successful points when making changes
                        Dim randomIndex As Integer
                        ' Weighted selection only starts after stage 20, once attempt and success
                        ' counts have built up, and then only on 70% of iterations.
                        If stage > 20 AndAlso Rnd() < 0.7 Then
                            randomIndex = SelectPointBasedOnSuccessRestricted(pointSuccessCount, pointAttemptCount, n1, n3)
                        Else
                            If Rnd() < 0.2 Then
                                'Pick from extremes
                                randomIndex = If(Rnd() < 0.5, n1, n3)
                            Else
                                'Random interior point
                                randomIndex = CInt(Rnd() * (lastPt - 2)) + 1
                            End If
                        End If

                        'Ensure valid point index
                        randomIndex = Math.Max(n1, Math.Min(n3, randomIndex))

                        'Track point attempt
                        If randomIndex <= pointAttemptCount.GetUpperBound(0) Then
                            pointAttemptCount(randomIndex) += 1
                        End If

                        'Random move amounts, biased toward small moves by the movement scale
                        Dim xRatio As Double = Rnd()
                        Dim yRatio As Double = Rnd()

                        ' The magnitude runs from 0 at a ratio of 0.5 to exactly 1 at a ratio of 0
                        ' or 1, whatever the scale. A smaller scale makes the curve more convex,
                        ' favouring small moves. For example, with scale 3 and |2r-1| = 0.5 the
                        ' magnitude is 3*((4/3)^0.5-1) = 0.46; with scale 0.1 it is 0.1*(11^0.5-1)
                        ' = 0.23.
                        Dim XMoveAmount As Double = Math.Sign(xRatio - 0.5) * XMoveMult_Working * (Math.Pow(1 + 1 / XMoveMult_Working, Math.Abs(2 * xRatio - 1)) - 1)
                        Dim YMoveAmount As Double = Math.Sign(yRatio - 0.5) * XMoveMult_Working * (Math.Pow(1 + 1 / XMoveMult_Working, Math.Abs(2 * yRatio - 1)) - 1)

                        'Scale the moves with the geometry ranges - larger movements early, smaller movements late
                        Dim moveScale As Double = Math.Max(0.1, XMoveMult_Working)
                        ' Moves are full size for stages below 40% of nS and 30% after that. For
                        ' example, with nS = 50, stages 1 to 19 use 1.0.
                        Dim stageFactor As Double = If(stage < nS * 0.4, 1.0, 0.3)
                        ' XMoveMult_Working enters twice: once inside XMoveAmount and once through
                        ' moveScale.
                        Dim scaledXMove As Double = XMoveAmount * MaxRange * stageFactor * moveScale * MovementScaleAdjust
                        Dim scaledYMove As Double = YMoveAmount * Yrange * stageFactor * moveScale * MovementScaleAdjust

                        'Occasionally larger movements when stuck in a plateau
                        If PlateauCounter > 5 AndAlso Rnd() < 0.15 Then
                            scaledXMove *= 2
                            scaledYMove *= 2
                        End If

                        Dim ptSY As Dpoint = TGB.PT(randomIndex)
                        Dim pointWasReset As Boolean = False
                        ' This gives a value from 1 to 9.
                        Dim maxAdjustClimb As Integer = CInt(Rnd() * 8) + 1
                        'Use optimized move function that handles all movement logic
                        AUTO_MovePoints(TGB, DS, MyN, randomIndex, scaledXMove, scaledYMove, SL,
                                X_Dir, Y_Dir, maxAdjustClimb, pointWasReset, Xground, Zground,
                                 ptSY, MyPasssiveGeo, PTbase.Y, MyActiveGeo, PTbase.Y,
                                P3)

                        ' Reset or out-of-limit trials are skipped before totalSVEs is
                        ' incremented, so they do not lower the success rate.
                        If pointWasReset Then
                            Continue For 'Skip to the next iteration if the point was reset
                        End If

                        'Verify surface is within acceptable slope angle limits
                        If Not SlopeSurfaceMeetsAngleLimitCriteria(TGB, Xground, Zground, SL) Then
                            Continue For
                        End If

                        'Evaluate active force for the trial slip surface
                        SGX1 = EvaluateActiveForce(MyN, DS, tempUserCode, MyB, MySoils, SL, TGB,
                                                       Windex, UserSoilCase1, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax,
                                                       OptUseEQK, MyPasssiveGeo, DR_Even, AllowTraceMessges, ActivePostproessingPercent, P3)

                        ' Evaluations that return NaN are counted here but never succeed, so they
                        ' lower the success rate.
                        totalSVEs += 1
                        If Not Double.IsNaN(SGX1) Then
                            'Force drop relative to the current surface
                            Dim forceDrop As Double = SFX1 - SGX1

                            Dim acceptSurface As Boolean = False

                            If SGX1 > SFX1 Then
                                'Always accept better solutions
                                acceptSurface = True
                                'Track successful points for biased selection
                                If randomIndex <= pointSuccessCount.GetUpperBound(0) Then
                                    pointSuccessCount(randomIndex) += 1
                                End If
                            Else
                                'Accept worse solutions with annealing probability
                                Dim acceptanceProbability As Double = Math.Exp(-forceDrop / YMoveMult_Working)
                                If Rnd() < acceptanceProbability Then acceptSurface = True
                            End If

                            If acceptSurface Then
                                successfulSVEs += 1
                                ' HAFx becomes the force accepted before this one. The next
                                ' stage's AFXchange is therefore the last accepted step of this
                                ' stage, not the change over the whole stage. If a stage accepts
                                ' nothing, the same change is used again.
                                HAFx = SFX1
                                SFX1 = SGX1
                                TGB.Copy(TGB, CurrentSG)

                                If SGX1 > SFX0 Then
                                    'This is the best surface yet
                                    SFX0 = SGX1
                                    TGB.Copy(TGB, BestSG)
                                    IterationsSinceLastImprovement = 0
                                    ' SF receives this instance's state each time a new best is
                                    ' found, so it reflects the latest best even if later trials
                                    ' throw.
                                    Copy(Me, SF)
                                    CopySlices(Me, SF)
                                    SF.DR_Side = DR_Side_Active

                                    TXTA = "Stage " & MyN & ": " & "Adaptive SA Iter " & stage & " => " _
                                        & "Force = " & Math.Round(SFX0, 4) & DS.ProjectInfo.UnitF & " [" _
                                        & "Scale=" & Math.Round(MovementScaleAdjust, 2) & ", Grad=" & Math.Round(AFXchange, 3) & "]" & vbCrLf

                                    Calc_Message = TXTA
                                    Update_TXTbox(TXT_Up, TXTA)

                                    If MyFRM IsNot Nothing Then
                                        MyFRM.SetTemporarySurfaceForAutoIteration(Me)
                                        'Use time as screen refresh measure
                                        If TimeFromStartExceedsLimit(TimeOfLastScreenRefresh, ScreenRefreshWaitTime) Then MyFRM.Refresh()
                                    End If
                                End If
                            End If 'Surface accepted or rejected
                        End If 'Successful sliding surface check

                    Catch AutoEX As Exception
                        'Skip this trial on an unexpected error
                        Continue For
                    End Try
                Next iteration

                'Success rate of this stage
                If totalSVEs > 0 Then successRate = successfulSVEs / totalSVEs

                'Adjust acceptance temperature based on success rate
                If successRate > 2.0 * targetSuccessRate Then
                    RefineMovementScale *= 0.6
                ElseIf successRate < 0.5 * targetSuccessRate Then
                    ' The temperature is raised when under a quarter of the evaluated trials were
                    ' accepted in the stage.
                    RefineMovementScale *= 1.8
                End If

                'DYNAMIC ADAPTIVE movement scale decay
                Dim decayRate As Double = AUTO_SearchFraction * Math.Max(2 - MovementScaleAdjust, 0)
                ' The coarse scale is rebuilt from perc_Ri_start every stage rather than
                ' compounded. Because fixed_nP is at least 10, stage^(1/fixed_nP) grows slowly.
                ' For example, with AUTO_SearchFraction 0.1 and adjust 1 at stage 100:
                ' 3*exp(-0.1*1.585) = 2.56. An adjust of 2 or more gives decayRate 0, so the
                ' scales stop decaying but do not grow.
                CoarseMovementScale = perc_Ri_start * Math.Exp(-decayRate * Math.Pow(stage, 1.0 / fixed_nP))
                ' The temperature compounds from stage to stage. The 1e-6 floor keeps the division
                ' in the acceptance probability finite.
                RefineMovementScale = Math.Max(RefineMovementScale * Math.Exp(-decayRate * Math.Pow(stage, 1.0 / fixed_nP)), 0.000001)

                IterationsSinceLastImprovement += 1

                'Stop when converged
                If AFXchange < gradientCutoff AndAlso stage > coarseIteration AndAlso MovementScaleAdjust < 0.5 Then
                    TXTA = "Stage " & MyN & ": " & "Adaptive SA converged (low gradient) after " & stage & " iterations. Force = " _
                        & Math.Round(SFX0, 4) & DS.ProjectInfo.UnitF & vbCrLf
                    Update_TXTbox(TXT_Up, TXTA)
                    Exit For
                End If

            Next stage

            'Update final results
            If SFX0 > -1000000 Then
                FX = SFX0

                'Calculate FXnoEQ on the best surface without earthquake
                If OptUseEQK Then
                    ' The earthquake share is found by re-evaluating the best surface with
                    ' earthquake off and subtracting, not by a separate search.
                    FXnoEQ = EvaluateActiveForce(MyN, DS, tempUserCode, MyB, MySoils, SL, BestSG,
                                                Windex, UserSoilCase1, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax,
                                                False, MyPasssiveGeo, DR_Even, AllowTraceMessges, ActivePostproessingPercent, P3)
                    FX_EQ = FX - FXnoEQ
                Else
                    FXnoEQ = FX
                    FX_EQ = 0.0
                End If

                ' The clamp comes after FXnoEQ and FX_EQ are derived, so those keep the unclamped
                ' value. For example, FX = -2 and FXnoEQ = -5 give FX_EQ = 3 and FX = 0.
                If FX < 0 Then FX = 0
                ThrustIsCalculated = True

                'Evaluate the best surface again so this instance holds its state before copying
                EvaluateActiveForce(MyN, DS, tempUserCode, MyB, MySoils, SL, BestSG,
                                    Windex, UserSoilCase1, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax,
                                    OptUseEQK, MyPasssiveGeo, DR_Even, AllowTraceMessges, ActivePostproessingPercent, P3)
                Copy(Me, SF)

                TXTA = "Stage " & MyN & ": " & "Adaptive SA Active Force Search completed!" & vbCrLf _
                    & "Final Force = " & Math.Round(FX, 4) & DS.ProjectInfo.UnitF & vbCrLf _
                    & "Final adaptive scale = " & Math.Round(MovementScaleAdjust, 3) & vbCrLf
                Update_TXTbox(TXT_Up, TXTA)
                If MyFRM IsNot Nothing Then MyFRM.Refresh()
            End If

        End Sub

#End Region

    End Class

End Module
End Namespace
