Imports Clipper2Lib
Imports Microsoft.Extensions.Logging
Imports System.Runtime.InteropServices
Imports System.Diagnostics
Imports Microsoft.VisualBasic.ApplicationServices

Namespace DEEPEX2014
Partial Module MOD_SlopeActivePassive
    'Module containing code to conduct automatic search for most critical failure surface
    'Using more advanced algorithm than classical critical slope search


    Partial Public Class CriticalFailureSearch
        Inherits DEEPEX2014.MOD_SlopeStabl.SlidingSurface

        '------------------------ AUTO SEARCH METHODS -------------------------------------

        Public Sub AnalyzePassiveSurfaceSimulatedAnnealingAdaptive(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, _
                                                           ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef SF As MOD_SlopeStabl.SlidingSurface, _
                                                           ByRef TXT_Up As TextBox, ByRef UserSoilCase1 As Integer, ByRef Xground() As Double, ByRef Zground() As Double, _
                                                           ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByRef MyFRM As FormMainNew, _
                                                           ByRef OptAllowTensionCrack As Boolean, ByRef OptRefreshForm As Boolean, ByRef OptUseEQK As Boolean, ByRef OptUseCustomSurface As Boolean, _
                                                           ByRef MyScratch As ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As Project3D_Deep, ByRef Windex As Integer)
            '
            ' Enhanced Simulated Annealing with Adaptive Scaling and Force-Gradient Control for PASSIVE pressure
            Dim OptUseTopo As Boolean = True
            Dim TopoCalc As Boolean
            Dim RS As Boolean   'True for passive pressure on the left side
            Dim MIN_STEP As Double = 0.0
            Dim RS_Side As Integer = MyRS_Side
            ' TopoCalc is true only for MyRS_Side <= 0 and RS only for MyRS_Side > 0; the other
            ' one stays False.
            If (MyRS_Side <= 0) Then
                TopoCalc = True
            Else
                RS = True
            End If

            '
            '--- Retrieve required parameters ---
            Dim TOL As Integer
            Dim MaxIT As Double
            Dim NC As Integer
            Dim NP As Integer
            Dim NL As Boolean
            Dim Ntriage As Integer
            ' Of these outputs, TOL sets the number of outer iterations, MaxIT the cooling
            ' coefficient and Ntriage the base inner trial count.
            Call GetSAParameters(TOL, MaxIT, Ntriage, NP, NC, NL, SL)
            ' NS is at least 3, so the point arrays below have at least four entries and the
            ' cooling exponent 1/NS is at most 1/3. AUTO_nP 10 gives 9.
            Dim NS As Integer = Math.Max(3, SL.AUTO_nP - 1)

            Dim INIT_STEP As Double = 3.0   'initial step size
            Dim DX_Perturb As Double = 3.0   'initial temperature parameter
            Dim Iter As Integer
            ' This is the minimum number of outer iterations before the convergence test may end
            ' the search.
            Dim NUMBER_ITER As Integer = If(SASpeedMode = 1, 5, 8)
            ' ForceTolerance is divided by 100 with a floor of 0.001: 0.5 gives 0.005, while 0.05
            ' gives 0.001.
            Dim AUTO_ForceTolerance As Double = Math.Max(SL.ForceTolerance / 100.0, 0.001)
            Dim mySide As Double = 1.0 - RC_Side

            '--- Pre-compute constants ---
            Dim AUTO_Xrange As Double = SL.AUTO_XLmax - SL.AUTO_XLmin
            Dim AUTO_Yrange As Double = Math.Abs(SL.AUTO_XRmax - SL.AUTO_XRmin)
            ' This range scales vertical moves, so flat ground gives 0 and no vertical
            ' perturbation.
            Dim AUTO_HeightRange As Double = Array_FindMax(Zground) - Array_FindMin(Zground)
            ' The wrapper collapses the pinned side's range to zero, so MaxDim is the span of the
            ' free end.
            Dim MaxDim As Double = Math.Max(AUTO_Xrange, AUTO_Yrange)

            Dim dX() As Integer = New Integer(8) {}
            Dim dY() As Integer = New Integer(8) {}
            AUTO_SetDirectionVectors(dX, dY)

            ' Initialize SurfaceLines
            Dim SurfaceLine_temp1 As New DEEPEX2014.SurfaceLine
            Dim SurfaceLine_temp2 As New DEEPEX2014.SurfaceLine
            Dim SurfaceLine_temp1_old As New DEEPEX2014.SurfaceLine

            ' Initialize ThrustOptimum
            Dim ValueCurrent_PA As Double = 1.0E+6
            Dim ValueNew_PA As Double
            Dim ValueOLD_PA As Double = 1.0E+6
            Dim ValueBest_PA As Double = 1.0E+6
            ' This is a ring buffer of the last 10 gradients, written at iCounter, which wraps
            ' from 0 to 9.
            Dim ValueRecord(9) As Double
            Dim iCounter As Integer = 0
            ' AdaptiveScale stays between 0.3 and 3.0. The middle branch pulls it toward 1.0, so
            ' 2.0 becomes 1.95.
            Dim AdaptiveScale As Double = 1.0   ' Adaptive scaling factor
            Dim ValueOLD_Gradient As Double = 0.0
            Dim FailCount As Integer = 0
            Dim ReheatFactor As Double = 1.0   ' Reheating factor for step size and temperature

            ' Point selection success tracking
            Dim pointSuccessCount(NS) As Integer
            Dim pointAttemptCount(NS) As Integer

            'initial parameters
            Dim sitxt As String = "Stage " & MyN & ": Initializing Adaptive SA for Passive Force Search (Force-Gradient Control)" & vbNewLine
            MOD_DeepCalculator.Update_TXTbox(TXT_Up, sitxt)

            '-( INITIAL SURFACE )--------------
            Dim Flag_SuccessInitializeSurface As Boolean = False
            Dim FixedPoint As New MOD_SlopeStabl.SlopePoint


            ' This is used to automatically shift horizontal points during search and monitor magnitude of horizontal movements
            Dim AUTO_MaxHorzMove As Double = 1.0


            '==[ ENHANCED INITIALIZATION SURFACE ]===============================================================================================
            '
            If OptUseCustomSurface Then
                '
                ' Create custom initial surface that's robust for SA optimization
                Dim iFORCE As Double = CustomSurface_HorizontalForce(RS, False, MIN_STEP, MyN, DS, tempUserCode, MyB, MySoils, SL, _
                                                        FixedPoint, AUTO_MaxHorzMove, Windex, UserSoilCase1, Xground, Zground, DS.UseCustomLineMode, DS.Staging(0).S(MyN).CustomSlopeSurface(0), UseSlopeCodeB, y3Dmin, y3Dmax, OptUseEQK, _
                                                        False, False, 0.0, 0.0, 0.0, OptUseTopo, True, Is3D, Width3D, UseSVE3DLimit, SVE3Dmax, mySide, IncludeNailsInRes, P3)

                ' Only a numeric force makes the custom surface the starting point; otherwise the
                ' grid search below runs.
                If (Not Double.IsNaN(iFORCE)) Then
                    ValueBest_PA = iFORCE
                    ValueCurrent_PA = ValueBest_PA
                    ValueOLD_PA = ValueBest_PA

                    ' The start goes into both the best surface (temp1) and the current surface
                    ' (temp2).
                    Call DS.Staging(0).S(MyN).CustomSlopeSurface(0).Copy(DS.Staging(0).S(MyN).CustomSlopeSurface(0), SurfaceLine_temp1)
                    Call DS.Staging(0).S(MyN).CustomSlopeSurface(0).Copy(DS.Staging(0).S(MyN).CustomSlopeSurface(0), SurfaceLine_temp2)
                    Flag_SuccessInitializeSurface = True
                    sitxt = "Adaptive SA using custom surface, Force = " & Math.Round(ValueBest_PA, 3) & DS.ProjectInfo.UnitF & vbNewLine
                    MOD_DeepCalculator.Update_TXTbox(TXT_Up, sitxt)
                End If
            End If

            ' Otherwise search a grid of trial passive wedges for a valid initial surface
            If (Not Flag_SuccessInitializeSurface) Then
                ' The free end gets nine positions, 0 to 8; XLmin 0 and XLmax 16 give steps of 2.
                ' The other end stays at the wall-base X set by the wrapper.
                Dim nGrid As Integer = 8
                Dim dXL As Double
                Dim dXR As Double
                If (RS_Side <= 0) Then
                    dXL = (SL.AUTO_XLmax - SL.AUTO_XLmin) / nGrid
                    dXR = 0.0
                Else
                    dXL = 0.0
                    dXR = (SL.AUTO_XRmax - SL.AUTO_XRmin) / nGrid
                End If

                For iL As Integer = 0 To nGrid
                    For iR As Integer = 0 To nGrid
                        ' A trial that throws is dropped, so one bad geometry does not stop
                        ' initialization.
                        Try
                            Dim XL As Double
                            Dim XR As Double
                            If (RS_Side <= 0) Then
                                XL = SL.AUTO_XLmin + dXL * iL
                                XR = SL.AUTO_XRmax
                            Else
                                XL = SL.AUTO_XLmax
                                XR = SL.AUTO_XRmin + dXR * iR
                            End If
                            Dim trialSurface As New DEEPEX2014.SurfaceLine
                            If (GenerateReasonableTrialCustomSurfacePassiveWedge(MyN, DS, XL, XR, trialSurface, NS, RS_Side, tempUserCode, MyB, MySoils, SL, OptAllowTensionCrack, P3) AndAlso _
                                MOD_SlopeStabl.SlidingSurface.SlopeSurfaceMeetsAngleLimitCriteria(trialSurface, Xground, Zground, SL)) Then
                                ' Calculate the force of the trial surface
                                Dim trialForce As Double = EvaluatePassiveForce(MyN, DS, tempUserCode, MyB, MySoils, SL, trialSurface, Windex, UserSoilCase1, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax, OptUseEQK, RS, MIN_STEP, OptUseTopo, mySide, P3)
                                ' The strict comparison keeps the first of several equal forces.
                                If (Not Double.IsNaN(trialForce) AndAlso trialForce < ValueBest_PA) Then
                                    ValueBest_PA = trialForce
                                    ValueCurrent_PA = trialForce
                                    ValueOLD_PA = trialForce
                                    trialSurface.Copy(trialSurface, SurfaceLine_temp1)
                                    trialSurface.Copy(trialSurface, SurfaceLine_temp2)
                                    Flag_SuccessInitializeSurface = True
                                End If
                            End If
                        Catch ex As Exception
                            ' Just ignore trial surfaces that fail
                        End Try
                    Next iR
                Next iL

                If (Flag_SuccessInitializeSurface) Then
                    sitxt = "Adaptive SA generated initial surface, Force = " & Math.Round(ValueBest_PA, 3) & DS.ProjectInfo.UnitF & vbNewLine
                    MOD_DeepCalculator.Update_TXTbox(TXT_Up, sitxt)
                Else
                    sitxt = "Stage " & MyN & ": Unable to generate valid initial surface. Aborting Adaptive SA calculations."
                    MOD_DeepCalculator.Update_TXTbox(TXT_Up, sitxt)
                    ' FX and ThrustIsCalculated are not touched on this path; the wrappers set
                    ' them to 0 and False beforehand.
                    Exit Sub
                End If

            End If
            ' Improve initial points in worklist
            Dim explorationSurfaces As New List(Of SurfaceLine)
            GenerateExplorationSurfacesForForceAnalysis(SL, DS, MyN, RS_Side, tempUserCode, MyB, MySoils, P3, NS, explorationSurfaces, NP, Xground, Zground)

            ' An exploration surface replaces the start only if its force is strictly lower; one
            ' that throws is skipped.
            For Each exploreSurface As SurfaceLine In explorationSurfaces
                Try
                    ' Limit surface angle changes
                    If (MOD_SlopeStabl.SlidingSurface.SlopeSurfaceMeetsAngleLimitCriteria(exploreSurface, Xground, Zground, SL)) Then
                        Dim ValNew_tempInit As Double = EvaluatePassiveForce(MyN, DS, tempUserCode, MyB, MySoils, SL, exploreSurface, Windex, UserSoilCase1, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax, OptUseEQK, RS, MIN_STEP, OptUseTopo, mySide, P3)
                        If (Not Double.IsNaN(ValNew_tempInit) AndAlso ValNew_tempInit < ValueBest_PA) Then
                            ValueBest_PA = ValNew_tempInit
                            ValueCurrent_PA = ValNew_tempInit
                            ValueOLD_PA = ValNew_tempInit
                            exploreSurface.Copy(exploreSurface, SurfaceLine_temp1)
                            exploreSurface.Copy(exploreSurface, SurfaceLine_temp2)
                            sitxt = "Better exploration surface found, Force = " & Math.Round(ValueBest_PA, 3) & DS.ProjectInfo.UnitF & vbNewLine
                            MOD_DeepCalculator.Update_TXTbox(TXT_Up, sitxt)
                        End If
                    End If
                Catch ex As Exception
                    ' Just ignore surfaces that fail placing
                End Try
            Next exploreSurface
            sitxt = "Stage " & MyN & ": Starting Adaptive SA optimization for minimum passive force" & vbNewLine
            MOD_DeepCalculator.Update_TXTbox(TXT_Up, sitxt)


            '--- Enhanced Adaptive Simulated Annealing for PASSIVE Force ---

            ' Initial setup based on parameters
            Dim baseStepSize As Double = INIT_STEP
            Dim baseTempParam As Double = DX_Perturb
            Dim acceptanceRate As Double = 0.5  ' Initial estimate
            Dim targetAcceptanceRate As Double = 0.5

            ' For temperature adjustment based on acceptance rate
            Dim SuccessCount As Integer = 0
            Dim AttemptCount As Integer = 0
            Dim lastImprovement As Integer = 0

            ' Timing of form refreshes
            Dim startTime As DateTime = Now
            Dim tickCount As Integer = 300

            For Iter = 1 To TOL
                SuccessCount = 0
                AttemptCount = 0

                ' STAGE 1: Adaptive scaling based on solution quality and gradient
                If (Iter > 1) Then
                    ' Calculate solution gradient (improvement rate)
                    ValueOLD_Gradient = Math.Abs(ValueCurrent_PA - ValueOLD_PA)

                    ' Update value record for moving average
                    ValueRecord(iCounter) = ValueOLD_Gradient
                    iCounter = (iCounter + 1) Mod 10

                    ' Calculate moving average gradient
                    Dim avgGradient As Double = 0
                    For i As Integer = 0 To 9
                        avgGradient += ValueRecord(i)
                    Next
                    ' The sum is divided by 10 even before ten gradients are stored. At Iter 2 a
                    ' gradient of 4 gives an average of 0.4, so it counts as high variation (4 >
                    ' 0.8) and AdaptiveScale drops. A gradient of exactly 0 falls to the middle
                    ' branch.
                    avgGradient /= 10

                    ' Adjust scaling based on gradient
                    If (ValueOLD_Gradient > avgGradient * 2) Then
                        ' High variation - reduce movement scale (but not too drastically)
                        AdaptiveScale = Math.Max(AdaptiveScale * 0.8, 0.3)
                        FailCount = 0
                    ElseIf (ValueOLD_Gradient < avgGradient * 0.5) Then
                        ' Low variation - increase movement scale (but not too drastically)
                        AdaptiveScale = Math.Min(AdaptiveScale * 1.2, 3.0)
                        ' FailCount is reset only by a high-variation iteration or by a reheat;
                        ' middle-branch iterations leave it unchanged.
                        FailCount += 1
                    Else
                        ' Slowly return to normal scale
                        AdaptiveScale = AdaptiveScale * 0.95 + 0.05
                    End If

                    ' Possible reheating if stuck
                    If (FailCount > 15) Then
                        ReheatFactor = 2.0  ' Reheat the system
                        FailCount = 0
                        sitxt = "Stage " & MyN & ": Plateau detected, boosting exploration" & vbNewLine
                        MOD_DeepCalculator.Update_TXTbox(TXT_Up, sitxt)
                    Else
                        ' Cool down reheating effect
                        ReheatFactor = Math.Max(ReheatFactor * 0.9, 1.0)
                    End If
                End If

                ' Base scales adjusted by reheating factor
                Dim curStepSize As Double = baseStepSize * ReheatFactor
                Dim curTempParam As Double = baseTempParam * ReheatFactor

                ' STAGE 2: Calculate iterations count based on temperature
                Dim iter_count As Integer = CInt(Ntriage * (0.5 + 0.5 / Math.Max(AdaptiveScale, 0.5)))

                ' STAGE 3: Optimization process with intelligent perturbations
                For inner_count As Integer = 1 To iter_count
                    Try
                        ' Start from the current surface
                        SurfaceLine_temp2.Copy(SurfaceLine_temp2, SurfaceLine_temp1_old)

                        ' Use valid point range for PASSIVE pressure (note: X increases rightward)
                        Dim nPoints As Integer = SurfaceLine_temp1_old.PT.GetUpperBound(0)
                        ' The pinned end is left out of the range: point 0 when passive acts on
                        ' the left (RS_Side > 0), otherwise the last point.
                        Dim pointStart As Integer = If(RS_Side > 0, 1, 0)
                        Dim pointEnd As Integer = If(RS_Side > 0, nPoints, nPoints - 1)

                        '#############[ Choose Point to Perturb ]##################
                        '
                        Dim pointIndex As Integer

                        ' For better convergence, preferentially select points with better perturbation track record
                        If (Iter > 20 AndAlso Rnd() < 0.7) Then
                            pointIndex = SelectPointBasedOnSuccessRestricted(pointSuccessCount, pointAttemptCount, pointStart, pointEnd)
                        Else
                            ' Otherwise use random selection with preference for selecting end points occasionally
                            If (Rnd() < 0.2) Then
                                pointIndex = If(Rnd() < 0.5, pointStart, pointEnd)
                            Else
                                If (pointEnd > pointStart) Then
                                    ' CInt rounds to nearest, so both ends get half the weight of
                                    ' inner points. For a range of 0 to 4, each end is picked
                                    ' about 12.5 percent of the time and each inner point 25
                                    ' percent.
                                    pointIndex = CInt(Rnd() * (pointEnd - pointStart)) + pointStart
                                Else
                                    pointIndex = pointStart
                                End If
                            End If
                        End If

                        ' Ensure selected point is within valid range
                        pointIndex = Math.Max(pointStart, Math.Min(pointEnd, pointIndex))

                        ' Update attempt counter for this point
                        If (pointIndex <= pointAttemptCount.GetUpperBound(0)) Then
                            pointAttemptCount(pointIndex) += 1
                        End If

                        '#############[ Make Perturbations ]##################
                        '
                        ' Boltzmann-based perturbation distribution
                        ' Use exponential distribution for natural temperature effects
                        Dim r1 As Double = Rnd()
                        Dim r2 As Double = Rnd()

                        ' Apply Boltzmann-like distribution (biased random)
                        Dim shift_HF As Double = Math.Sign(r1 - 0.5) * curStepSize * (Math.Pow(1.0 + 1.0 / curStepSize, Math.Abs(2.0 * r1 - 1.0)) - 1.0)
                        Dim shift_VT As Double = Math.Sign(r2 - 0.5) * curStepSize * (Math.Pow(1.0 + 1.0 / curStepSize, Math.Abs(2.0 * r2 - 1.0)) - 1.0)

                        ' Scale to appropriate distances with adaptive factor
                        Dim scaleFactor As Double = Math.Max(0.1, curStepSize)

                        ' Larger moves during the first half of the search
                        Dim perturbWeight As Double = If(Iter < TOL * 0.5, 1.0, 0.4)

                        ' With shift 0.464, MaxDim 10, weight 1, scaleFactor 3 and AdaptiveScale
                        ' 1, the point moves 13.9 horizontally.
                        Dim perturb_HF As Double = shift_HF * MaxDim * perturbWeight * scaleFactor * AdaptiveScale
                        Dim perturb_VT As Double = shift_VT * AUTO_HeightRange * perturbWeight * scaleFactor * AdaptiveScale

                        ' Add randomization to occasionally make larger jumps (to escape plateaus)
                        If (FailCount > 5 AndAlso Rnd() < 0.15) Then
                            perturb_HF *= 2.0
                            perturb_VT *= 2.0
                        End If

                        Dim BasePoint As ModMain.Dpoint = SurfaceLine_temp1_old.PT(pointIndex)
                        Dim flag_fail As Boolean = False

                        ' Random point number used when moving points along the surface
                        Dim randomPointNum As Integer = CInt(Rnd() * 8) + 1

                        ' Make perturbations with intelligent boundaries
                        ' For passive pressure, ensure we don't perturb the outer boundary point
                        If (RS_Side <= 0) Then ' Passive on right side
                            ' Don't move the rightmost point
                            Dim maxIncludedPointIndex As Integer = SurfaceLine_temp1_old.PT.GetUpperBound(0)

                            If (pointIndex = maxIncludedPointIndex) Then
                                ' Skip this iteration - can't move the boundary point
                                Continue For
                            End If
                        Else ' Passive on left side
                            ' Don't move the leftmost point
                            If (pointIndex = 0) Then
                                ' Skip this iteration - can't move the boundary point
                                Continue For
                            End If
                        End If

                        ' Apply the perturbation (X movement follows the surface)
                        Call AUTO_MovePointsFollowSurface(SurfaceLine_temp1_old, DS, MyN, pointIndex, perturb_HF, perturb_VT, _
                                                SL, dX, dY, _
                                                randomPointNum, flag_fail, Xground, Zground, BasePoint, _
                                                RS, PTbase.Y, TopoCalc, PTbase.Y)

                        ' Ensure rightmost point stays fixed
                        If (RS_Side <= 0) Then ' Passive on right side
                            ' Only the X of the pinned end is reset after the move. It returns to
                            ' the wall-base X that the wrapper stored in AUTO_XRmax or AUTO_XLmax.
                            Dim maxIncludedPointIndex As Integer = SurfaceLine_temp1_old.PT.GetUpperBound(0)
                            SurfaceLine_temp1_old.PT(maxIncludedPointIndex).X = SL.AUTO_XRmax
                        Else
                            ' Ensure leftmost point stays fixed
                            SurfaceLine_temp1_old.PT(0).X = SL.AUTO_XLmax
                        End If

                        If (SurfaceLine_temp1_old.PT(0).Y <> PTbase.Y) Then AttemptCount = AttemptCount


                        ' Skip if perturbation failed
                        If (flag_fail) Then Continue For

                        ' Check geometry constraints
                        If (Not MOD_SlopeStabl.SlidingSurface.SlopeSurfaceMeetsAngleLimitCriteria(SurfaceLine_temp1_old, Xground, Zground, SL)) Then Continue For

                        ' Calculate force for this perturbation
                        ValueNew_PA = EvaluatePassiveForce(MyN, DS, tempUserCode, MyB, MySoils, SL, SurfaceLine_temp1_old, Windex, UserSoilCase1, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax, OptUseEQK, RS, MIN_STEP, OptUseTopo, mySide, P3)

                        ' Only trials that reached evaluation are counted, so skipped trials stay
                        ' out of the acceptance rate. A NaN force counts as an attempt that can
                        ' never succeed.
                        AttemptCount += 1

                        If (Not Double.IsNaN(ValueNew_PA)) Then
                            Dim FORCEdelta As Double = ValueNew_PA - ValueCurrent_PA

                            ' IMPROVED ACCEPTANCE LOGIC FOR PASSIVE pressure (minimizing):
                            ' Accept improvements
                            Dim acceptMove As Boolean = False
                            ' Only a strict improvement counts as a success. An equal force
                            ' reaches the Boltzmann branch with exp(0) = 1, so it is always
                            ' accepted but the point gets no credit.
                            If (ValueNew_PA < ValueCurrent_PA) Then
                                acceptMove = True
                                ' Point-based success tracking
                                If (pointIndex <= pointSuccessCount.GetUpperBound(0)) Then
                                    ' A point is credited only for a strict improvement, not for
                                    ' an uphill acceptance.
                                    pointSuccessCount(pointIndex) = pointSuccessCount(pointIndex) + 1
                                End If
                            Else
                                ' Simulated annealing acceptance with temperature-dependent probability
                                ' Using Boltzmann distribution
                                Dim acceptProb As Double = Math.Exp(-FORCEdelta / curTempParam)
                                If (Rnd() < acceptProb) Then acceptMove = True
                            End If

                            ' If move accepted
                            If (acceptMove) Then
                                SuccessCount += 1
                                ' ValueOLD_PA keeps the previous accepted force for the next
                                ' gradient. When nothing is accepted, the gradient repeats the
                                ' last accepted change.
                                ValueOLD_PA = ValueCurrent_PA
                                ValueCurrent_PA = ValueNew_PA
                                SurfaceLine_temp1_old.Copy(SurfaceLine_temp1_old, SurfaceLine_temp2)

                                ' Update best solution if needed
                                If (ValueNew_PA < ValueBest_PA) Then
                                    ValueBest_PA = ValueNew_PA
                                    SurfaceLine_temp1_old.Copy(SurfaceLine_temp1_old, SurfaceLine_temp1)
                                    lastImprovement = 0

                                    ' Copy best surface to the slip surface
                                    Call Me.Copy(Me, SF)
                                    Call Me.CopySlices(Me, SF)
                                    SF.DR_Side = Me.DR_Side

                                    sitxt = "Stage " & MyN & ": Adaptive SA Iter " & Iter & " => Force = " & Math.Round(ValueBest_PA, 4) & _
                                            DS.ProjectInfo.UnitF & " [Scale=" & Math.Round(AdaptiveScale, 2) & ", Grad=" & _
                                            Math.Round(ValueOLD_Gradient, 3) & "]" & vbNewLine
                                    Calc_Message = sitxt
                                    MOD_DeepCalculator.Update_TXTbox(TXT_Up, sitxt)

                                    If (MyFRM IsNot Nothing) Then
                                        Call MyFRM.SetTemporarySurfaceForAutoIteration(Me)
                                        ' Form refreshes are throttled through
                                        ' TimeFromStartExceedsLimit with tickCount, while the
                                        ' temporary surface is still set on every new best.
                                        If (TimeFromStartExceedsLimit(startTime, tickCount)) Then
                                            ' only refresh information/temporary surface every few seconds
                                            MyFRM.Refresh()
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Catch ex As Exception
                        ' Just continue
                    End Try
                Next inner_count

                ' Update acceptance rate for temperature adaptation
                If (AttemptCount > 0) Then
                    ' If no trial reached evaluation, the previous rate is kept, which is 0.5 at
                    ' the start.
                    acceptanceRate = CDbl(SuccessCount) / CDbl(AttemptCount)
                End If

                ' Advanced cooling schedule - adapt cooling based on acceptance rate
                If (acceptanceRate > 2.0 * targetAcceptanceRate) Then
                    ' Acceptance rate high - speed up cooling
                    baseTempParam *= 0.6
                ElseIf (acceptanceRate < 0.5 * targetAcceptanceRate) Then
                    ' Acceptance rate low - slow down cooling
                    baseTempParam *= 1.8
                End If

                ' Logarithmic cooling schedule with convergence factor
                Dim coolingFactor As Double = MaxIT * Math.Max(2.0 - AdaptiveScale, 0.0)  ' Faster cooling when less solution improvement
                ' The step is recomputed from INIT_STEP every time, while baseTempParam on the
                ' next line builds on its own previous value.
                baseStepSize = INIT_STEP * Math.Exp(-coolingFactor * (Iter ^ (1.0 / NS)))
                ' The 1e-6 floor keeps the division by curTempParam in the acceptance test finite.
                baseTempParam = Math.Max(baseTempParam * Math.Exp(-coolingFactor * (Iter ^ (1.0 / NS))), 0.000001)

                ' Track stall count
                lastImprovement += 1

                ' Convergence check - if improvement is small for many iterations
                If (ValueOLD_Gradient < AUTO_ForceTolerance AndAlso Iter > NUMBER_ITER AndAlso AdaptiveScale < 0.5) Then
                    sitxt = "Stage " & MyN & ": Adaptive SA converged (low gradient) after " & Iter & " iterations. Force = " & Math.Round(ValueBest_PA, 4) & DS.ProjectInfo.UnitF & vbNewLine
                    MOD_DeepCalculator.Update_TXTbox(TXT_Up, sitxt)
                    Exit For
                End If
            Next Iter

            ' If search is successful update the normal and shear forces for the critical force found
            If (ValueBest_PA < 1000000.0#) Then
                FX = ValueBest_PA

                If (OptUseEQK) Then
                    ' If seismic coefficient is considered convert to equivalent static force
                    FXnoEQ = EvaluatePassiveForce(MyN, DS, tempUserCode, MyB, MySoils, SL, SurfaceLine_temp1, Windex, UserSoilCase1, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax, False, RS, MIN_STEP, OptUseTopo, mySide, P3)
                    FX_EQ = FX - FXnoEQ
                Else
                    ' Otherwise just the static force
                    FXnoEQ = FX
                    FX_EQ = 0.0
                End If

                ThrustIsCalculated = True

                ' Evaluate the best surface again so this instance holds its state before copying
                EvaluatePassiveForce(MyN, DS, tempUserCode, MyB, MySoils, SL, SurfaceLine_temp1, Windex, UserSoilCase1, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax, OptUseEQK, RS, MIN_STEP, OptUseTopo, mySide, P3)
                ' Copy best surface to the slip surface
                Call Me.Copy(Me, SF)
                Call Me.CopySlices(Me, SF)
                SF.DR_Side = Me.DR_Side

                sitxt = "Stage " & MyN & ": Adaptive SA Passive Force Search completed!" & vbNewLine & _
                        "Final Force = " & Math.Round(FX, 4) & DS.ProjectInfo.UnitF & vbNewLine & _
                        "Final adaptive scale = " & Math.Round(AdaptiveScale, 3) & vbNewLine
                MOD_DeepCalculator.Update_TXTbox(TXT_Up, sitxt)

                If (MyFRM IsNot Nothing) Then MyFRM.Refresh()
            End If

        End Sub
        ''' <summary>
        ''' Returns the index in minPoint..maxPoint with the highest success rate plus up to 0.1 of
        ''' noise. Indices past either array are skipped, and minPoint is returned when none
        ''' qualify. A point with a rate above 0.1 always beats an untried one.
        ''' </summary>
        Private Function SelectPointBasedOnSuccessRestricted(ByVal pointSuccessCount() As Integer, ByVal pointAttemptCount() As Integer, ByVal minPoint As Integer, ByVal maxPoint As Integer) As Integer
            ' Point selection strategy that can be limited to a specific range
            ' Initialize tracking variables
            Dim bestRate As Double = -1.0
            Dim bestPoint As Integer = minPoint

            ' Find best performing points in our allowed range
            For i As Integer = minPoint To maxPoint
                ' Make sure we don't go out of bounds
                If (i < pointSuccessCount.Length AndAlso i < pointAttemptCount.Length) Then
                    Dim successRate As Double = 0.0
                    If (pointAttemptCount(i) > 0) Then
                        successRate = CDbl(pointSuccessCount(i)) / CDbl(pointAttemptCount(i))
                    End If

                    ' Add some randomness to avoid getting stuck
                    successRate += Rnd() * 0.1

                    If (successRate > bestRate) Then
                        bestRate = successRate
                        bestPoint = i
                    End If
                End If
            Next i

            Return bestPoint
        End Function
        ' Superceeded by Restricted Point Selection
        Private Function SelectPointBasedOnSuccess(ByRef successCount() As Integer, ByRef attemptCount() As Integer, ByVal nPoints As Integer) As Integer
            'This method selects a point to perturb based on the success of previous perturbations, acounting for the success rate of all points
            Dim totalSuccessRatio As Double = 0.0
            Dim successRatio(nPoints) As Double

            For i As Integer = 0 To nPoints
                If attemptCount(i) > 5 Then
                    ' Calculate success ratio as a fraction of total successes
                    successRatio(i) = CDbl(successCount(i)) / CDbl(attemptCount(i))
                    ' Adjust ratio - tends to help convergence by increasing likelihood to choose points that were previously successful
                    successRatio(i) = successRatio(i) + 0.1 ' Add small bias
                Else
                    ' If not enough attempts, use default value
                    successRatio(i) = 0.5
                End If
                totalSuccessRatio += successRatio(i)
            Next

            ' Select a point based on the weighted probability
            Dim selectionValue As Double = Rnd() * totalSuccessRatio
            Dim accumulatedValue As Double = 0.0

            For i As Integer = 0 To nPoints
                accumulatedValue += successRatio(i)
                If selectionValue <= accumulatedValue Then
                    Return i
                End If
            Next

            ' Default to random point selection if something goes wrong
            Return CInt(Rnd() * nPoints)
        End Function

        ''' <summary>
        ''' Resets the thrust result, loads the soil code, puts the search settings into SL and pins
        ''' one end at PTbase.X before running the adaptive active search.
        ''' </summary>
        Public Sub AnalyzeActiveSurfaceSimulatedAnnealing(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), _
                                                           ByRef SF As MOD_SlopeStabl.SlidingSurface, ByRef TXT_Up As TextBox, ByRef MyFRM As FormMainNew, ByRef OptAllowTensionCrack As Boolean, ByRef OptRefreshForm As Boolean, ByRef OptUseEQK As Boolean, _
                                                           ByVal OptUseCustomSurface As Boolean, ByRef MyScratch As ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As Project3D_Deep, ByRef Windex As Integer)
            Me.TypeDescribe = "Enhanced Simulated Annealing for Active Force Search"
            '
            Me.ThrustIsCalculated = False
            Me.FX = 0.0
            '
            'Get the Soil Code showing analysis type
            Dim tempUserCode1 As New General_SoilCode
            Call Reset_SoilCode(tempUserCode1)
            Dim UserSoilCase1 As Integer = DS.Return_CurrentUserSoilCode()   ' If there is a user case figure out which one it is
            Call DS.Return_TempUserCode(MyN, UserSoilCase1, tempUserCode1)   ' Set tempUserCode1 equal to the appropriate user soil code (if it is the case)
            '
            ' Set the 1st level parameters equal to things that can be set up front
            SL = DS.SlopeSR(0)
            SL.AUTO_DXi = MyDXstart
            SL.AUTO_DYi = MyDXstart
            SL.AUTO_nP = nPoints
            ' A positive DXslice can only narrow SL.DX, never widen it.
            If (DXslice > 0.0#) Then
                SL.DX = Math.Min(SL.DX, DXslice)
            End If

            SL.AUTO_MaxIter = 1000

            ' Set up the 3d limits 
            Call SetOutOfPlane3Dlimits(MyN, DS.Staging(0).MyWall, DS, SL, P3)
            Dim y3Dmin As Double = YlimMIN
            Dim y3Dmax As Double = YlimMax

            '
            'Set the Ground Surfaces
            Dim Xground() As Double
            Dim Zground() As Double
            Call MOD_SlopeStabl.SlidingSurface.SetGroundSurfaceArray(MyN, DS, Xground, Zground, True)
            '
            ' Now get the direction in which the slide is acting and setup the bounds for the search
            If (Me.DR_Side <= 0) Then
                SL.AUTO_XLmin = Me.XlimitMIN
                SL.AUTO_XLmax = Me.XlimitMAX
                SL.AUTO_XRmax = Me.PTbase.X
                SL.AUTO_XRmin = Me.PTbase.X
            Else
                SL.AUTO_XLmax = Me.PTbase.X
                SL.AUTO_XLmin = Me.PTbase.X
                SL.AUTO_XRmin = Me.XlimitMIN
                SL.AUTO_XRmax = Me.XlimitMAX
            End If
            '
            'STARTING SEARCH LIMITS
            Call AnalyzeActiveSurfaceSimulatedAnnealingAdaptive(MyN, DS, tempUserCode1, MyB, MySoils, SF, TXT_Up, UserSoilCase1, Xground, Zground, False, y3Dmin, y3Dmax, MyFRM, OptAllowTensionCrack, OptRefreshForm,
                              OptUseEQK, OptUseCustomSurface, MyScratch, OptRecordScratch, P3, Windex)
            '
        End Sub

        ''' <summary>
        ''' The setup matches the active wrapper, except that the side comes from RS_Side and
        ''' SL.AUTO_Use, SL.Type, DR_Side and MyRS_Side are set before the search.
        ''' </summary>
        Public Sub AnalyzePassiveSurfaceSimulatedAnnealing(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), _
                                                           ByRef SF As MOD_SlopeStabl.SlidingSurface, ByRef TXT_Up As TextBox, ByRef MyFRM As FormMainNew, ByRef OptAllowTensionCrack As Boolean, ByRef OptRefreshForm As Boolean, ByRef RS_Side As Integer, ByRef OptUseEQK As Boolean, _
                                                           ByVal OptUseCustomSurface As Boolean, ByRef MyScratch As ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As Project3D_Deep, ByRef Windex As Integer)
            Me.TypeDescribe = "Enhanced Simulated Annealing for Passive Force Search"

            Me.ThrustIsCalculated = False
            Me.FX = 0.0
            '
            'Get the Soil Code showing analysis type
            Dim tempUserCode1 As New General_SoilCode
            Call Reset_SoilCode(tempUserCode1)
            Dim UserSoilCase1 As Integer = DS.Return_CurrentUserSoilCode()   ' If there is a user case figure out which one it is
            Call DS.Return_TempUserCode(MyN, UserSoilCase1, tempUserCode1)   ' Set tempUserCode1 equal to the appropriate user soil code (if it is the case)
            '
            ' Set the 1st level parameters equal to things that can be set up front
            SL = DS.SlopeSR(0)
            SL.AUTO_DXi = MyDXstart
            SL.AUTO_DYi = MyDXstart
            SL.AUTO_nP = nPoints
            If (DXslice > 0.0#) Then
                SL.DX = Math.Min(SL.DX, DXslice)
            End If

            SL.AUTO_MaxIter = 1000

            ' Set up the 3d limits 
            Call SetOutOfPlane3Dlimits(MyN, DS.Staging(0).MyWall, DS, SL, P3)
            Dim y3Dmin As Double = YlimMIN
            Dim y3Dmax As Double = YlimMax


            '
            'Set the Ground Surfaces
            Dim Xground() As Double
            Dim Zground() As Double
            Call MOD_SlopeStabl.SlidingSurface.SetGroundSurfaceArray(MyN, DS, Xground, Zground, True)
            '
            ' Now get the direction in which the slide is acting and setup the bounds for the search
            If (RS_Side <= 0) Then
                SL.AUTO_XLmin = Me.XlimitMIN
                SL.AUTO_XLmax = Me.XlimitMAX
                SL.AUTO_XRmax = Me.PTbase.X
                SL.AUTO_XRmin = Me.PTbase.X
            Else
                SL.AUTO_XLmax = Me.PTbase.X
                SL.AUTO_XLmin = Me.PTbase.X
                SL.AUTO_XRmin = Me.XlimitMIN
                SL.AUTO_XRmax = Me.XlimitMAX
            End If

            SL.AUTO_Use = True
            SL.Type = 1
            ' DR_Side is the negated RS_Side, so RS_Side 1 gives -1. The adaptive search reads
            ' MyRS_Side instead of taking the side as an argument, so both must be set before the
            ' call.
            Me.DR_Side = -RS_Side ' store which side the surface is on

            ' Retain RS_Side of sliding surface for explicit passive force search
            Me.MyRS_Side = RS_Side

            '
            'STARTING SEARCH LIMITS
            Call AnalyzePassiveSurfaceSimulatedAnnealingAdaptive(MyN, DS, tempUserCode1, MyB, MySoils, SF, TXT_Up, UserSoilCase1, Xground, Zground, False, y3Dmin, y3Dmax, MyFRM, OptAllowTensionCrack, OptRefreshForm, OptUseEQK, OptUseCustomSurface, MyScratch, OptRecordScratch, P3, Windex)
            '
        End Sub

    End Class 'class CriticalFailureSearch
End Module 'module MOD_SlopeActivePassive
End Namespace
