' Finds starting sliding surfaces for a particle swarm search and builds that swarm. On the active
' side the search keeps the highest force, and on the passive side the lowest. Each
' FindInitial...Enhanced method first tries the stored custom surface, then a grid of trial
' surfaces, then a set of exploration variants, and keeps the best valid force. Its result becomes
' the seed for InitializeActiveForceSwarm, which fills the shared MyForceSwarm array using
' MyForcePSOParams and ForcePSO_Random. The random surface generators try up to 20 placements
' before using a fallback surface. Sliding direction comes from the class-level DR_Side or a
' passed RS_Side, and the variant count comes from SASpeedMode.
Imports System.Windows.Forms
Imports DEEPEX2014.MOD_ScratchWriter
Imports DEEPEX2014.ModMain
Imports System.Math
Imports DEEPEX2014.MOD_Plot3D_OpenTK
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.ModBorings
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_DeepCalculator
Imports DEEPEX2014.TextureManager
Imports Clipper2Lib


Namespace DEEPEX2014
Partial Module MOD_SlopeActivePassive
    Partial Class CriticalFailureSearch
        Inherits MOD_SlopeStabl.SlidingSurface

        ' PSO state variables

#Region "Initial Surface Generation"
        ''' <summary>
        ''' Returns the surface with the largest valid active force found in three stages, or
        ''' Nothing if no stage produced a valid one. Each later stage can only replace the current
        ''' best with a strictly higher force, so the order of stages only decides ties.
        ''' </summary>
        Private Function FindInitialActiveSurfaceForPSOEnhanced(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode,
                                         ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of MODsoils.Soil),
                                         ByRef SL As MOD_SlopeStabl.SlopeSearch, ByRef Windex As Integer, ByRef UserSoilCase1 As Integer,
                                         ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double,
                                         ByRef OptUseCustomSurface As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef TXT_Up As System.Windows.Forms.TextBox) As ModBorings.SurfaceLine

            Try
                ' Check for good custom surface first
                Dim BestInitialSurface As ModBorings.SurfaceLine = Nothing
                ' A floor of -1,000,000, so that the first valid force above it is accepted.
                Dim BestInitialForce As Double = -1000000
                Dim FoundGoodSurface As Boolean = False

                ' The custom surface is tried only when the option is on and stage 0 holds a first
                ' custom surface for section MyN; otherwise the grid search runs.
                If OptUseCustomSurface AndAlso Not DS.Staging(0).S(MyN).CustomSlopeSurface(0) Is Nothing Then

                    ' Evaluate the custom surface first
                    Dim testForce As Double = EvaluateActiveForce(MyN, DS, tempUserCode, MyB, MySoils, SL, DS.Staging(0).S(MyN).CustomSlopeSurface(0), Windex, UserSoilCase1, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax, False, DR_Side <= 0, 0, True, 1 - RC_Side, P3)

                    ' A NaN force marks a surface that could not be evaluated, so it is never
                    ' taken as a starting point.
                    If Not Double.IsNaN(testForce) Then
                        ' Custom surface is valid - use it as starting point
                        BestInitialSurface = New ModBorings.SurfaceLine
                        ' Copy is called on the source with the source passed again as its first
                        ' argument; the target is the new SurfaceLine created just above.
                        DS.Staging(0).S(MyN).CustomSlopeSurface(0).Copy(DS.Staging(0).S(MyN).CustomSlopeSurface(0), BestInitialSurface)
                        BestInitialForce = testForce
                        ' Setting this flag skips the grid search, but the exploration stage below
                        ' still runs and may replace the custom surface.
                        FoundGoodSurface = True

                        ' Log that we're using custom surface
                        Dim Up As String = "PSO using custom surface, Force = " & Math.Round(BestInitialForce, 3) & DS.ProjectInfo.UnitF
                        Update_TXTbox(TXT_Up, Up)
                    End If
                End If
                ' If no good custom surface, find a good trial surface
                If Not FoundGoodSurface Then
                    ' Use a more systematic approach to find a good initial surface
                    Dim trialIterations As Integer = 8
                    ' Trial surfaces get at least 10 points, even when AUTO_nP is smaller.
                    Dim trialSurfacePoints As Integer = Max(10, SL.AUTO_nP)

                    ' Create trial X coordinates
                    Dim XAleft As Double, XAright As Double
                    ' Only the side that slides gets a step, and the other step is zero. For
                    ' example, with AUTO_XLmin 0, AUTO_XLmax 16 and 8 iterations, the step is 2,
                    ' so XRoot takes the values 0, 2, …, 16.
                    If DR_Side <= 0 Then
                        XAleft = (SL.AUTO_XLmax - SL.AUTO_XLmin) / trialIterations
                        XAright = 0
                    Else
                        XAleft = 0
                        XAright = (SL.AUTO_XRmax - SL.AUTO_XRmin) / trialIterations
                    End If

                    ' Try multiple trial surfaces to find best starting point
                    For i As Integer = 0 To trialIterations
                        ' Both loops run from 0 to 8, which gives 81 passes. For DR_Side <= 0 the
                        ' candidate depends only on i, and for the other side only on j.
                        For j As Integer = 0 To trialIterations
                            ' A candidate that throws is skipped without a message, and the grid
                            ' carries on.
                            Try
                                Dim XRoot As Double, XFace As Double
                                ' On the left-sliding side the root moves along the left range
                                ' while the face stays at AUTO_XRmax. On the right side the root
                                ' stays at AUTO_XLmax and the face moves along the right range.
                                If DR_Side <= 0 Then
                                    XRoot = SL.AUTO_XLmin + XAleft * i
                                    XFace = SL.AUTO_XRmax
                                Else
                                    XRoot = SL.AUTO_XLmax
                                    XFace = SL.AUTO_XRmin + XAright * j
                                End If

                                Dim trialSurface As New ModBorings.SurfaceLine

                                ' A candidate is evaluated only if the wedge generator reports
                                ' success and the surface passes the angle-limit check. Because
                                ' AndAlso short-circuits, the angle check is skipped when
                                ' generation fails.
                                If GenerateReasonableTrialCustomSurfacePassiveWedge(MyN, DS, XRoot, XFace, trialSurface,
                                                              trialSurfacePoints, DR_Side, tempUserCode, MyB, MySoils, SL, False, P3) AndAlso MOD_SlopeStabl.SlidingSurface.SlopeSurfaceMeetsAngleLimitCriteria(trialSurface, Xground, Zground, SL) Then

                                    Dim testForce As Double = EvaluateActiveForce(MyN, DS, tempUserCode, MyB, MySoils, SL,
                                                        trialSurface, Windex, UserSoilCase1, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax, False, DR_Side <= 0, 0, True, 1 - RC_Side, P3)

                                    ' Keep track of best trial surface
                                    If Not Double.IsNaN(testForce) AndAlso testForce > BestInitialForce Then
                                        ' This is the active search, so the larger force wins.
                                        BestInitialForce = testForce
                                        ' The target is allocated only once, and later
                                        ' improvements copy into the same object.
                                        If BestInitialSurface Is Nothing Then BestInitialSurface = New ModBorings.SurfaceLine
                                        trialSurface.Copy(trialSurface, BestInitialSurface)
                                        FoundGoodSurface = True
                                    End If
                                End If

                            Catch ex As Exception
                            End Try
                        Next
                    Next

                    ' If the whole grid fails, nothing is logged and FoundGoodSurface stays False,
                    ' so the exploration stage is skipped and the function returns Nothing.
                    If FoundGoodSurface Then
                        ' Found a good trial surface
                        Dim Up As String = "PSO generated initial surface via grid search, Force = " & Math.Round(BestInitialForce, 3) & DS.ProjectInfo.UnitF
                        Update_TXTbox(TXT_Up, Up)
                    End If
                End If

                ' add 6-12 fixed variants using the exploration search

                If FoundGoodSurface Then
                    Dim additionalSurfaces As New List(Of ModBorings.SurfaceLine)
                    ' Speed mode 1 asks for 6 variants; any other value asks for 12.
                    Dim numVariants As Integer = If(SASpeedMode = 1, 6, 12)
                    Dim ExplorationPoints = Math.Max(10, SL.AUTO_nP)

                    ' Fills additionalSurfaces around the current setup; the list may come back
                    ' with fewer surfaces than requested.
                    GenerateExplorationSurfacesForActiveForceAnalysis(SL, DS, MyN, DR_Side, tempUserCode, MyB, MySoils, P3, ExplorationPoints,
                                                additionalSurfaces, numVariants, Xground, Zground)
                    ' Evaluate all the variants and pick up better initial surface if found
                    For Each surface In additionalSurfaces
                        Try
                            ' A variant that fails the angle limits is ignored without being
                            ' evaluated.
                            If MOD_SlopeStabl.SlidingSurface.SlopeSurfaceMeetsAngleLimitCriteria(surface, Xground, Zground, SL) Then
                                Dim variantForce As Double = EvaluateActiveForce(MyN, DS, tempUserCode, MyB, MySoils, SL,
                                                 surface, Windex, UserSoilCase1, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax, False, DR_Side <= 0, 0, True, 1 - RC_Side, P3)

                                If Not Double.IsNaN(variantForce) AndAlso variantForce > BestInitialForce Then
                                    BestInitialForce = variantForce
                                    ' BestInitialSurface is non-Nothing here, because
                                    ' FoundGoodSurface is True only after it has been assigned.
                                    surface.Copy(surface, BestInitialSurface)

                                    Dim Up As String = "PSO found better exploration surface, Force = " & Math.Round(BestInitialForce, 3) & DS.ProjectInfo.UnitF
                                    Update_TXTbox(TXT_Up, Up)
                                End If
                            End If
                        Catch ex As Exception
                            ' Skip this variant if evaluation fails
                        End Try
                    Next
                End If
                ' This is Nothing when neither the custom surface nor any grid candidate gave a
                ' valid force.
                Return BestInitialSurface

            Catch ex As Exception
                ' Any unexpected error in the setup discards all progress and returns Nothing.
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' Mirrors the active version but keeps the lowest valid passive force. Sliding direction
        ''' comes from the RS_Side argument rather than DR_Side, and the result is Nothing when no
        ''' valid surface is found.
        ''' </summary>
        Private Function FindInitialPassiveSurfaceForPSOEnhanced(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode,
                                           ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of MODsoils.Soil),
                                           ByRef SL As MOD_SlopeStabl.SlopeSearch, ByRef Windex As Integer, ByRef UserSoilCase1 As Integer,
                                           ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double,
                                           ByRef OptUseCustomSurface As Boolean, ByRef RS_Side As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef TXT_Up As System.Windows.Forms.TextBox) As ModBorings.SurfaceLine

            Try
                ' Check for good custom surface first
                Dim BestInitialSurface As ModBorings.SurfaceLine = Nothing
                ' A ceiling of 1,000,000, so that the first valid force below it is accepted.
                Dim BestInitialForce As Double = 1000000
                Dim FoundGoodSurface As Boolean = False
                Dim useHorizontalStrip As Boolean = False
                ' When RS_Side is positive, every EvaluatePassiveForce call in this method gets
                ' True for this flag; otherwise it gets False.
                If RS_Side > 0 Then useHorizontalStrip = True
                If OptUseCustomSurface AndAlso Not DS.Staging(0).S(MyN).CustomSlopeSurface(0) Is Nothing Then

                    ' Evaluate the custom surface first
                    Dim testForce As Double = EvaluatePassiveForce(MyN, DS, tempUserCode, MyB, MySoils, SL, DS.Staging(0).S(MyN).CustomSlopeSurface(0), Windex, UserSoilCase1, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax, False, useHorizontalStrip, 0, True, 1 - RC_Side, P3)

                    ' As on the active side, a NaN force means the custom surface is rejected and
                    ' the grid search runs instead.
                    If Not Double.IsNaN(testForce) Then
                        ' Custom surface is valid - use it as starting point
                        BestInitialSurface = New ModBorings.SurfaceLine
                        DS.Staging(0).S(MyN).CustomSlopeSurface(0).Copy(DS.Staging(0).S(MyN).CustomSlopeSurface(0), BestInitialSurface)
                        BestInitialForce = testForce
                        FoundGoodSurface = True

                        ' Log that we're using custom surface
                        Dim Up As String = "PSO using custom surface, Force = " & Math.Round(BestInitialForce, 3) & DS.ProjectInfo.UnitF
                        Update_TXTbox(TXT_Up, Up)
                    End If
                End If
                ' If no good custom surface, find a good trial surface
                If Not FoundGoodSurface Then
                    ' Use a more systematic approach to find a good initial surface
                    Dim trialIterations As Integer = 8
                    ' Passive trial surfaces use one point fewer than AUTO_nP, with a minimum of
                    ' 3. For example, AUTO_nP 10 gives 9 points and AUTO_nP 2 gives 3.
                    Dim trialSurfacePoints As Integer = Max(3, SL.AUTO_nP - 1)

                    ' Create trial X coordinates
                    Dim XAleft As Double, XAright As Double
                    ' The step for each side is built the same way as on the active side, but it
                    ' is keyed on RS_Side.
                    If RS_Side <= 0 Then
                        XAleft = (SL.AUTO_XLmax - SL.AUTO_XLmin) / trialIterations
                        XAright = 0
                    Else
                        XAleft = 0
                        XAright = (SL.AUTO_XRmax - SL.AUTO_XRmin) / trialIterations
                    End If

                    ' Try multiple trial surfaces to find best starting point
                    For i As Integer = 0 To trialIterations
                        ' The grid is 9 by 9; on either side only one of the two indices changes
                        ' the candidate.
                        For j As Integer = 0 To trialIterations
                            Try
                                Dim XLeft As Double, XRight As Double
                                If RS_Side <= 0 Then
                                    XLeft = SL.AUTO_XLmin + XAleft * i
                                    XRight = SL.AUTO_XRmax
                                Else
                                    XLeft = SL.AUTO_XLmax
                                    XRight = SL.AUTO_XRmin + XAright * j
                                End If

                                Dim trialSurface As New ModBorings.SurfaceLine

                                ' Candidates here also come from the passive wedge generator and
                                ' must pass the angle-limit check before they are evaluated.
                                If GenerateReasonableTrialCustomSurfacePassiveWedge(MyN, DS, XLeft, XRight, trialSurface,
                                                              trialSurfacePoints, RS_Side, tempUserCode, MyB, MySoils, SL, False, P3) AndAlso MOD_SlopeStabl.SlidingSurface.SlopeSurfaceMeetsAngleLimitCriteria(trialSurface, Xground, Zground, SL) Then

                                    Dim testForce As Double = EvaluatePassiveForce(MyN, DS, tempUserCode, MyB, MySoils, SL,
                                                        trialSurface, Windex, UserSoilCase1, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax, False, useHorizontalStrip, 0, True, 1 - RC_Side, P3)

                                    ' Keep track of best trial surface
                                    If Not Double.IsNaN(testForce) AndAlso testForce < BestInitialForce Then
                                        ' This is the passive search, so the smaller force wins.
                                        BestInitialForce = testForce
                                        If BestInitialSurface Is Nothing Then BestInitialSurface = New ModBorings.SurfaceLine
                                        trialSurface.Copy(trialSurface, BestInitialSurface)
                                        FoundGoodSurface = True
                                    End If
                                End If

                            Catch ex As Exception
                            End Try
                        Next
                    Next

                    ' If no grid candidate succeeds, the method falls through and returns Nothing.
                    If FoundGoodSurface Then
                        ' Found a good trial surface
                        Dim Up As String = "PSO generated initial surface via grid search, Force = " & Math.Round(BestInitialForce, 3) & DS.ProjectInfo.UnitF
                        Update_TXTbox(TXT_Up, Up)
                    End If
                End If

                ' add 6-12 fixed variants using the exploration search

                If FoundGoodSurface Then
                    Dim additionalSurfaces As New List(Of ModBorings.SurfaceLine)
                    Dim numVariants As Integer = If(SASpeedMode = 1, 6, 12)
                    ' Exploration variants use the same point count as the passive grid trials.
                    Dim ExplorationPoints = Math.Max(3, SL.AUTO_nP - 1)

                    ' The passive side uses GenerateExplorationSurfacesForForceAnalysis, while the
                    ' active side uses the ...ActiveForceAnalysis variant.
                    GenerateExplorationSurfacesForForceAnalysis(SL, DS, MyN, RS_Side, tempUserCode, MyB, MySoils, P3,
                                                ExplorationPoints, additionalSurfaces, numVariants, Xground, Zground)
                    ' Evaluate all the variants and pick up better initial surface if found
                    For Each surface In additionalSurfaces
                        Try
                            If MOD_SlopeStabl.SlidingSurface.SlopeSurfaceMeetsAngleLimitCriteria(surface, Xground, Zground, SL) Then
                                Dim variantForce As Double = EvaluatePassiveForce(MyN, DS, tempUserCode, MyB, MySoils, SL,
                         surface, Windex, UserSoilCase1, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax, False, useHorizontalStrip, 0, True, 1 - RC_Side, P3)

                                ' A variant replaces the best only if its valid force is strictly
                                ' lower.
                                If Not Double.IsNaN(variantForce) AndAlso variantForce < BestInitialForce Then
                                    BestInitialForce = variantForce
                                    ' The target already exists, because reaching this stage
                                    ' requires FoundGoodSurface.
                                    surface.Copy(surface, BestInitialSurface)

                                    Dim Up As String = "PSO found better exploration surface, Force = " & Math.Round(BestInitialForce, 3) & DS.ProjectInfo.UnitF
                                    Update_TXTbox(TXT_Up, Up)
                                End If
                            End If
                        Catch ex As Exception
                            ' Skip this variant if evaluation fails
                        End Try
                    Next
                End If
                ' The result is Nothing if no stage found a valid passive surface.
                Return BestInitialSurface

            Catch ex As Exception
                Return Nothing
            End Try

        End Function
#End Region

#Region "PSO Framework"
        ' Initialize PSO swarm with proper dimension handling
        Private Function InitializeActiveForceSwarm(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode,
                                           ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of MODsoils.Soil),
                                           ByRef SL As MOD_SlopeStabl.SlopeSearch, ByRef Windex As Integer, ByRef UserSoilCase1 As Integer,
                                           ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double,
                                           ByRef OptUseEQK As Boolean, ByRef MyScratch As ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep,
                                           ByRef seedSurface As ModBorings.SurfaceLine) As Boolean

            ' Returns True once every particle has a surface, a velocity and a personal best. An
            ' exception returns False and can leave the swarm partly filled.
            Try
                ' Sizing the array to SwarmSize drops any earlier particles. The scale count that
                ' follows uses CInt, which rounds halves to even: a SwarmSize of 30 with ratio
                ' 0.25 gives 7.5, which becomes 8, so particles 0 to 7 are scale particles.
                ReDim MyForceSwarm(MyForcePSOParams.SwarmSize - 1)

                ' Calculate how many particles become "scale" particles
                Dim scaleCount As Integer = CInt(MyForcePSOParams.SwarmSize * MyForcePSOParams.ScaleParticleRatio)

                ' Generate initial swarm with proper surface constraints
                For i As Integer = 0 To MyForcePSOParams.SwarmSize - 1
                    ' Initialize particle properties
                    MyForceSwarm(i) = New ForcePSO_Particle()
                    MyForceSwarm(i).ParticleID = i
                    MyForceSwarm(i).IsValid = False
                    ' The current force and personal best start at -1,000,000, so the first
                    ' evaluated force counts as an improvement.
                    MyForceSwarm(i).CurrentForce = -1000000
                    MyForceSwarm(i).PersonalBestForce = -1000000
                    MyForceSwarm(i).StagnationCounter = 0
                    MyForceSwarm(i).EndpointConstraints = False
                    ' The lowest indices become the scale particles, and index 0 is one of them
                    ' whenever scaleCount is at least 1.
                    MyForceSwarm(i).IsScaleParticle = (i < scaleCount)

                    ' Generate surface using proven constrained method
                    If i = 0 AndAlso seedSurface IsNot Nothing Then
                        MyForceSwarm(i).Surface = New ModBorings.SurfaceLine()
                        ' Particle 0 copies the seed exactly when a seed is given, even if it is
                        ' flagged as a scale particle.
                        seedSurface.Copy(seedSurface, MyForceSwarm(i).Surface)
                    Else
                        ' Scale particles get a scaled copy of the seed. Other particles, and
                        ' scale particles when there is no seed, get randomly placed surfaces.
                        MyForceSwarm(i).Surface = GenerateRandomActiveSurface(SL, Xground, Zground, MyForceSwarm(i).IsScaleParticle, seedSurface,
                                                        DS, MyN, tempUserCode, MyB, MySoils, P3)
                    End If

                    ' Initialize velocity for surface elevations
                    MyForceSwarm(i).Velocity = InitializeSurfaceVelocity(MyForceSwarm(i).Surface, SL)

                    ' Initialize personal best
                    MyForceSwarm(i).PersonalBest = New ModBorings.SurfaceLine()
                    ' The personal best starts as a copy of the starting surface.
                    MyForceSwarm(i).Surface.Copy(MyForceSwarm(i).Surface, MyForceSwarm(i).PersonalBest)
                    ' Initialize per-particle scale factors for scale particles
                    If MyForceSwarm(i).IsScaleParticle AndAlso seedSurface IsNot Nothing Then
                        ' Scale particles keep their own copy of the seed as a reference surface;
                        ' when there is no seed, this field and the scale fields stay unset.
                        MyForceSwarm(i).BaseReferenceSurface = New ModBorings.SurfaceLine()
                        seedSurface.Copy(seedSurface, MyForceSwarm(i).BaseReferenceSurface)
                        ' Start with particle-specific scale factor around 1.0 with small variation
                        MyForceSwarm(i).CurrentScaleFactor = 0.95 + (ForcePSO_Random.NextDouble() * 0.1) ' 0.95-1.05 range
                        ' (U − 0.5) × 0.02 lies in [−0.01, 0.01), so the scale direction is a
                        ' small signed drift.
                        MyForceSwarm(i).ScaleDirection = (ForcePSO_Random.NextDouble() - 0.5) * 0.02 ' small random direction
                    End If

                Next

                Return True

            Catch ex As Exception
                ' Any exception during setup marks initialization as failed.
                Return False
            End Try

        End Function

        ' Generate random surface using the proven approach from InitializeCustomSlopeSurface
        Private Function GenerateRandomActiveSurface(ByRef SL As MOD_SlopeStabl.SlopeSearch, ByRef Xground() As Double, ByRef Zground() As Double, ByRef isScaleParticle As Boolean,
                                                         ByRef seedSurface As ModBorings.SurfaceLine, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyN As Integer, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode,
                                           ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of MODsoils.Soil), ByRef P3 As MOD_3D_Project.Project3D_Deep) As ModBorings.SurfaceLine

            ' Builds one starting surface for an active-side particle and falls back to
            ' CreateFallbackActiveSurface when the random attempts or the method itself fail.
            Try
                Dim surface As New ModBorings.SurfaceLine
                ' The point count is at least 10, the same as the active grid trials.
                Dim nP As Integer = Max(10, SL.AUTO_nP)

                If isScaleParticle AndAlso seedSurface IsNot Nothing Then
                    ' Create a scaled version of the seed surface
                    seedSurface.Copy(seedSurface, surface)

                    ' Apply a random scale factor within reasonable bounds
                    Dim scaleFactor As Double = 0.9 + (ForcePSO_Random.NextDouble() * 0.2) ' 0.9 to 1.1
                    ' The factor lies in [0.9, 1.1). The surface is scaled about the endpoint
                    ' chosen by DR_Side and then snapped to the boundary X.
                    ApplyRandomScaleConstrained(surface, scaleFactor, DR_Side, SL)
                Else
                    ' Use the proven trial surface generation approach
                    ' Try multiple times to get a valid surface
                    Dim maxAttempts As Integer = 20
                    Dim success As Boolean = False

                    ' Up to 20 random placements are tried. The same surface object is regenerated
                    ' on each attempt, and the first attempt that passes all checks ends the loop.
                    For attempt As Integer = 1 To maxAttempts
                        Try
                            ' Generate random X coordinates within bounds
                            Dim XLeft As Double, XRight As Double
                            ' Only the sliding-side X is random, drawn uniformly from its AUTO
                            ' range; the other end stays fixed at the boundary.
                            If DR_Side <= 0 Then
                                ' Left side sliding - random strip location
                                XLeft = SL.AUTO_XLmin + ForcePSO_Random.NextDouble() * (SL.AUTO_XLmax - SL.AUTO_XLmin)
                                XRight = SL.AUTO_XRmax ' Right side anchored at boundary
                            Else
                                ' Right side sliding - random strip location  
                                XLeft = SL.AUTO_XLmax ' Left side anchored at boundary
                                XRight = SL.AUTO_XRmin + ForcePSO_Random.NextDouble() * (SL.AUTO_XRmax - SL.AUTO_XRmin)
                            End If

                            ' Generate trial surface using proven method
                            success = GenerateReasonableTrialCustomSurface(MyN, DS, XLeft, XRight, surface, nP, DR_Side, tempUserCode, MyB, MySoils, SL, False, P3)

                            ' An attempt must generate, meet the angle limits and lie wholly below
                            ' ground to count.
                            If success AndAlso MOD_SlopeStabl.SlidingSurface.SlopeSurfaceMeetsAngleLimitCriteria(surface, Xground, Zground, SL) Then
                                ' Check that surface is below ground surface
                                If IsSurfaceBelowGround(surface, Xground, Zground) Then
                                    ' Leaving the loop here keeps success True, so the fallback
                                    ' below is skipped.
                                    Exit For
                                Else
                                    success = False
                                End If
                            Else
                                success = False
                            End If

                        Catch ex As Exception
                            success = False
                        End Try
                    Next

                    ' After 20 rejected attempts the last trial surface is thrown away and
                    ' replaced by the fallback.
                    If Not success Then
                        ' Fallback to a simple but valid surface
                        surface = CreateFallbackActiveSurface(SL, Xground, Zground, DR_Side, nP)
                    End If
                End If

                ' This is either the scaled seed, the first accepted random surface or the
                ' fallback.
                Return surface

            Catch ex As Exception
                ' Return simple fallback surface
                Return CreateFallbackActiveSurface(SL, Xground, Zground, DR_Side, Math.Max(10, SL.AUTO_nP))
            End Try

        End Function

        ' Apply random scale about the anchored endpoint and enforce the boundary endpoint
        Private Sub ApplyRandomScaleConstrained(ByRef surface As ModBorings.SurfaceLine, ByRef scaleFactor As Double, ByRef sideConstraint As Integer, ByRef SL As MOD_SlopeStabl.SlopeSearch)
            ' Scales every point about one endpoint by scaleFactor and then forces that endpoint's
            ' X onto the search boundary. Errors are swallowed, so the surface may be left partly
            ' changed.
            Try
                If surface Is Nothing Then Exit Sub

                ' nP is the last index, so a surface needs at least two points before it is
                ' scaled.
                Dim nP As Integer = surface.PT.GetUpperBound(0)
                If nP < 1 Then Exit Sub

                ' Determine anchor point based on sliding side
                Dim anchorIndex As Integer = If(sideConstraint > 0, 0, nP) ' Left anchor if sliding right side, vice versa
                ' For a positive side the first point is the anchor; otherwise the last point is.
                ' For example, with anchor (10, 5), point (20, 1) and factor 1.1, dx goes from 10
                ' to 11 and dy from −4 to −4.4, giving (21, 0.6).
                Dim anchorX As Double = surface.PT(anchorIndex).X
                Dim anchorY As Double = surface.PT(anchorIndex).Y

                ' Apply scaling to all points except the anchor
                For i As Integer = 0 To nP
                    ' The anchor keeps its coordinates during scaling.
                    If i <> anchorIndex Then
                        Dim dx As Double = surface.PT(i).X - anchorX
                        Dim dy As Double = surface.PT(i).Y - anchorY

                        surface.PT(i).X = anchorX + dx * scaleFactor
                        surface.PT(i).Y = anchorY + dy * scaleFactor

                    End If
                Next

                ' Final enforcement of exact endpoint values
                If sideConstraint > 0 Then
                    ' Only the anchor's X is reset, to AUTO_XLmax for a positive side or
                    ' AUTO_XRmax otherwise; its Y is left unchanged.
                    surface.PT(0).X = SL.AUTO_XLmax
                Else
                    surface.PT(nP).X = SL.AUTO_XRmax
                End If

            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Generate random passive surface for PSO swarm initialization
        ''' Updated to match the successful FindInitialPassiveSurfaceForPSOEnhanced approach
        ''' </summary>
        Private Function GenerateRandomPassiveSurface(ByRef SL As MOD_SlopeStabl.SlopeSearch, ByRef Xground() As Double, ByRef Zground() As Double, ByRef isScaleParticle As Boolean,
                                                                 ByRef seedSurface As ModBorings.SurfaceLine, ByRef RS_Side As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyN As Integer, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode,
                                           ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of MODsoils.Soil), ByRef P3 As MOD_3D_Project.Project3D_Deep) As ModBorings.SurfaceLine

            ' Builds one starting surface for a passive-side particle. It follows the same steps
            ' as the active generator, but uses RS_Side, the passive wedge generator and
            ' CreateFallbackPassiveSurface.
            Try
                Dim surface As New ModBorings.SurfaceLine
                ' The point count matches the passive grid trials: AUTO_nP − 1, with a minimum of
                ' 3.
                Dim nP As Integer = Max(3, SL.AUTO_nP - 1)

                If isScaleParticle AndAlso seedSurface IsNot Nothing Then
                    ' Create a scaled version of the seed surface
                    seedSurface.Copy(seedSurface, surface)

                    ' Apply a random scale factor within reasonable bounds
                    Dim scaleFactor As Double = 0.9 + (ForcePSO_Random.NextDouble() * 0.2) ' 0.9 to 1.1
                    ' The side passed here is RS_Side, so the anchor follows the passive sliding
                    ' direction.
                    ApplyRandomScaleConstrained(surface, scaleFactor, RS_Side, SL)
                Else
                    ' Use the proven trial surface generation approach
                    ' Try multiple times to get a valid surface
                    Dim maxAttempts As Integer = 20
                    Dim success As Boolean = False

                    ' Up to 20 attempts are made with the same acceptance checks as the active
                    ' generator.
                    For attempt As Integer = 1 To maxAttempts
                        Try
                            ' Generate random X coordinates within bounds (matching successful pattern)
                            Dim XLeft As Double, XRight As Double
                            ' For RS_Side <= 0 the left X is random in [AUTO_XLmin, AUTO_XLmax)
                            ' and the right X is fixed; otherwise the right X is random and the
                            ' left X is fixed.
                            If RS_Side <= 0 Then
                                ' Left side sliding - random strip location
                                XLeft = SL.AUTO_XLmin + ForcePSO_Random.NextDouble() * (SL.AUTO_XLmax - SL.AUTO_XLmin)
                                XRight = SL.AUTO_XRmax ' Right side anchored at boundary
                            Else
                                ' Right side sliding - random strip location
                                ' This needs some care when the wall is restricted to not be within the slope.
                                XLeft = SL.AUTO_XLmax ' Left side anchored at boundary
                                XRight = SL.AUTO_XRmin + ForcePSO_Random.NextDouble() * (SL.AUTO_XRmax - SL.AUTO_XRmin)
                            End If

                            ' Generate trial surface using the proven passive wedge approach
                            success = GenerateReasonableTrialCustomSurfacePassiveWedge(MyN, DS, XLeft, XRight, surface, nP, RS_Side, tempUserCode, MyB, MySoils, SL, False, P3)

                            If success AndAlso MOD_SlopeStabl.SlidingSurface.SlopeSurfaceMeetsAngleLimitCriteria(surface, Xground, Zground, SL) Then
                                ' Check that surface is below ground surface
                                If IsSurfaceBelowGround(surface, Xground, Zground) Then
                                    Exit For
                                Else
                                    success = False
                                End If
                            Else
                                success = False
                            End If

                        Catch ex As Exception
                            success = False
                        End Try
                    Next

                    ' When every attempt is rejected, a regular fallback surface replaces the last
                    ' trial.
                    If Not success Then
                        ' Fallback to a simple but valid surface
                        surface = CreateFallbackPassiveSurface(SL, Xground, Zground, RS_Side, nP)
                    End If
                End If

                ' This is either the scaled seed, the first accepted trial or the fallback.
                Return surface

            Catch ex As Exception
                ' Return simple fallback surface
                Return CreateFallbackPassiveSurface(SL, Xground, Zground, RS_Side, Math.Max(3, SL.AUTO_nP - 1))
            End Try

        End Function

        ' Helper function to check if surface is below ground surface
        Private Function IsSurfaceBelowGround(ByRef surface As ModBorings.SurfaceLine, ByRef Xground() As Double, ByRef Zground() As Double) As Boolean
            ' A Nothing surface or ground array, or any exception, counts as not below ground.
            Try
                If surface Is Nothing OrElse Xground Is Nothing OrElse Zground Is Nothing Then Return False

                Dim nP As Integer = surface.PT.GetUpperBound(0)
                For i As Integer = 0 To nP
                    ' Ground elevation is interpolated at each surface point's X.
                    Dim groundY As Double = InterpolateGroundElevation(surface.PT(i).X, Xground, Zground)
                    ' The comparison is strict, so a point lying exactly on the ground counts as
                    ' below.
                    If surface.PT(i).Y > groundY Then
                        Return False ' Surface point is above ground
                    End If
                Next

                Return True ' All points are below ground
            Catch ex As Exception
                Return False
            End Try
        End Function

        ' Create simple fallback passive surface
        Private Function CreateFallbackPassiveSurface(ByRef SL As MOD_SlopeStabl.SlopeSearch, ByRef Xground() As Double, ByRef Zground() As Double, ByRef RS_Side As Integer, ByRef numPoints As Integer) As ModBorings.SurfaceLine
            ' Builds numPoints + 1 evenly spaced points across the sliding range and places each
            ' one below the ground profile. Returns Nothing on error.
            Try
                Dim surface As New ModBorings.SurfaceLine
                ' Upper bound numPoints gives numPoints + 1 points, indexed 0 to numPoints.
                ReDim surface.PT(numPoints)

                For i As Integer = 0 To numPoints
                    surface.PT(i) = New ModMain.Dpoint
                    ' X coordinates depend on sliding side
                    If RS_Side <= 0 Then
                        ' Left side sliding - X increases from left to right
                        Dim Xr As Double = i / numPoints
                        ' The points span from AUTO_XLmin to AUTO_XRmax. For example, with
                        ' numPoints 4, AUTO_XLmin 0 and AUTO_XRmax 20, the X values are 0, 5, 10,
                        ' 15 and 20.
                        surface.PT(i).X = SL.AUTO_XLmin + Xr * (SL.AUTO_XRmax - SL.AUTO_XLmin)
                        ' The last point is set exactly on the boundary, so rounding cannot leave
                        ' it short.
                        If i = numPoints Then surface.PT(i).X = SL.AUTO_XRmax ' Ensure final point reaches boundary
                    Else
                        ' Right side sliding - X increases from left to right
                        Dim Xr As Double = i / numPoints
                        ' For right-side sliding the span runs from AUTO_XLmax to AUTO_XRmax.
                        surface.PT(i).X = SL.AUTO_XLmax + Xr * (SL.AUTO_XRmax - SL.AUTO_XLmax)
                        If i = 0 Then surface.PT(i).X = SL.AUTO_XLmax ' Ensure first point reaches boundary
                    End If

                    ' Y coordinate with safety margin below ground
                    Dim groundY As Double = InterpolateGroundElevation(surface.PT(i).X, Xground, Zground)
                    ' Depth below ground grows along the surface: 10 plus 2 per index. For
                    ' example, point 3 sits 16 units below the ground at its X.
                    surface.PT(i).Y = groundY - 10 - i * 2 ' Safety margin plus progressive depth increase
                Next

                Return surface
            Catch ex As Exception
                ' An error here gives Nothing rather than a surface.
                Return Nothing
            End Try
        End Function

#End Region

    End Class

End Module

End Namespace
