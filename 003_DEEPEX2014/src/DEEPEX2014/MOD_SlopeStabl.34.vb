Imports System.Math
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.ModBorings
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MOD_LinAlg
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_SlopeStabl
Imports DEEPEX2014.MOD_DeepCalculator
Imports DEEPEX2014.ModExcavations
Imports DEEPEX2014.MOD_Slab3D
Imports dx3Dsection.ModSection
Namespace DEEPEX2014
Partial Module MOD_SlopeStabl

    Partial Public Class SlidingSurface

        'SORT SURFACES FROM FAILURE TO SUCCESS
        '===================================================================================================================
        Private Sub SortPopulationByFitness(ByRef Population() As SurfaceLine, ByRef Fitness() As Double)
            'Bubble sort algorithm
            Dim n As Integer = Population.Length
            Dim temp As SurfaceLine
            Dim tempD As Double

            For i As Integer = 0 To n - 2
                For j As Integer = 0 To n - 2 - i
                    If Fitness(j) > Fitness(j + 1) Then
                        ' Swap fitness
                        tempD = Fitness(j)
                        Fitness(j) = Fitness(j + 1)
                        Fitness(j + 1) = tempD
                        ' Swap individuals
                        temp = Population(j)
                        Population(j) = Population(j + 1)
                        Population(j + 1) = temp
                    End If
                Next
            Next
        End Sub

        Private Function TournamentSelection(ByRef Fitness() As Double, tournamentSize As Integer) As Integer
            ' CInt rounds Rnd() * (Length - 1), so the index always stays within 0..Length-1.
            ' Candidates are drawn with replacement.
            Dim bestIndex As Integer = CInt(Rnd() * (Fitness.Length - 1))
            Dim bestFitness As Double = Fitness(bestIndex)

            For i As Integer = 1 To tournamentSize - 1
                Dim idx As Integer = CInt(Rnd() * (Fitness.Length - 1))

                ' Lower fitness wins, matching the ascending sort. A tournamentSize of 1 or less
                ' returns the first random pick.
                If Fitness(idx) < bestFitness Then
                    bestIndex = idx
                    bestFitness = Fitness(idx)
                End If
            Next

            Return bestIndex
        End Function
        Private Sub CrossoverSurfaces(ByRef parent1 As SurfaceLine, ByRef parent2 As SurfaceLine, ByRef child As SurfaceLine)
            Dim nPoints As Integer = parent1.PT.GetUpperBound(0)
            ReDim child.PT(nPoints)

            ' Always keep the first and last points the same
            child.PT(0) = parent1.PT(0)
            child.PT(nPoints) = parent1.PT(nPoints)

            ' Int of Rnd() * 3 yields 0, 1 or 2 with equal chance.
            Dim crossoverType As Integer = CInt(Int(Rnd() * 3))

            Select Case crossoverType
                Case 0 ' Single-point crossover for middle points
                    ' Rnd() * (nPoints - 2) rounds to 0..nPoints-2, so the cut is always an
                    ' interior index 1..nPoints-1. For example, nPoints = 10 gives a cut in 1..9.
                    Dim crossoverPoint As Integer = CInt(Rnd() * (nPoints - 2)) + 1
                    For i As Integer = 1 To nPoints - 1
                        If i <= crossoverPoint Then
                            child.PT(i) = parent1.PT(i)
                        Else
                            child.PT(i) = parent2.PT(i)
                        End If
                    Next

                Case 1 ' Uniform crossover for middle points
                    For i As Integer = 1 To nPoints - 1
                        If Rnd() < 0.5 Then
                            child.PT(i) = parent1.PT(i)
                        Else
                            child.PT(i) = parent2.PT(i)
                        End If
                    Next

                Case 2 ' Linear interpolation crossover for middle points
                    For i As Integer = 1 To nPoints - 1
                        Dim alpha As Double = Rnd()

                        ' Interpolate Y value (elevation) - this stays the same
                        child.PT(i).Y = alpha * parent1.PT(i).Y + (1 - alpha) * parent2.PT(i).Y

                        ' For X values (longitudes), we need to maintain position relative to beginning and end
                        Dim relativeX1 As Double = (parent1.PT(i).X - parent1.PT(0).X) / (parent1.PT(nPoints).X - parent1.PT(0).X)
                        Dim relativeX2 As Double = (parent2.PT(i).X - parent2.PT(0).X) / (parent2.PT(nPoints).X - parent2.PT(0).X)

                        Dim relativeX As Double = alpha * relativeX1 + (1 - alpha) * relativeX2

                        ' Map the relative position back to absolute X
                        child.PT(i).X = child.PT(0).X + relativeX * (child.PT(nPoints).X - child.PT(0).X)
                    Next
            End Select

            ' Add a minimum spacing check to prevent points from being too close
            For i As Integer = 1 To nPoints - 1
                If child.PT(i).X <= child.PT(i - 1).X OrElse child.PT(i).X >= child.PT(nPoints).X Then
                    ' Points are too close or past the fixed end, adjust X slightly
                    Dim minSpacing As Double = 0.1  ' Minimum spacing in feet
                    Dim totalLength As Double = child.PT(nPoints).X - child.PT(0).X
                    ' For example, a span of 40 with nPoints = 10 gives a spacing of 2.0; very
                    ' short spans fall back to 0.1.
                    Dim pointSpacing As Double = Math.Max(totalLength / (nPoints * 2), minSpacing)
                    child.PT(i).X = child.PT(i - 1).X + Math.Min(pointSpacing, (child.PT(nPoints).X - child.PT(i - 1).X) / (nPoints - i + 1))
                End If
            Next
        End Sub
        ''' <summary>
        ''' Identifies and corrects major kinks in a sliding surface
        ''' </summary>
        Private Sub CheckAndAdjustSurface(ByRef surface As SurfaceLine, ByRef Xground() As Double, ByRef Yground() As Double)
            Dim numPoints As Integer = surface.PT.GetUpperBound(0)

            ' Calculate a reasonable minimum X spacing based on total length
            Dim totalLength As Double = surface.PT(numPoints).X - surface.PT(0).X
            Dim avgSpacing As Double = totalLength / numPoints
            ' For example, a span of 40 over 10 segments gives an average of 4, so the minimum
            ' spacing is 1.0.
            Dim minXSpacing As Double = Math.Max(0.1, avgSpacing * 0.25) ' Minimum spacing of 0.1 ft or 25% of average spacing

            ' Make sure surface points are monotonically increasing in X
            For i As Integer = 1 To Math.Min(3, numPoints) ' Check first few points
                Dim dx As Double = surface.PT(i).X - surface.PT(i - 1).X
                If dx < minXSpacing Then
                    ' Adjust with increasing spacing for later points
                    surface.PT(i).X = surface.PT(i - 1).X + minXSpacing + (i * 0.05 * minXSpacing)
                End If
            Next

            ' Check for points that are too close together
            For i As Integer = 1 To numPoints
                If surface.PT(i).X <= surface.PT(i - 1).X OrElse
               surface.PT(i).X - surface.PT(i - 1).X < minXSpacing Then

                    ' Increase spacing as we move toward the end of the surface
                    Dim spacingFactor As Double = 1.0 + (i / numPoints) * 0.5
                    Dim adjustedSpacing As Double = minXSpacing * spacingFactor

                    ' Adjust X to ensure minimum spacing
                    surface.PT(i).X = surface.PT(i - 1).X + adjustedSpacing
                End If
            Next

            ' Check final spacing after adjustment and rescale if necessary
            Dim finalTotalLength As Double = surface.PT(numPoints).X - surface.PT(0).X
            If finalTotalLength < totalLength * 0.9 Then
                ' If the total length has been reduced significantly, rescale to recover
                Dim startX As Double = surface.PT(0).X
                ' Only interior points are redistributed, evenly over the original span. Both
                ' endpoints keep their current X.
                For i As Integer = 1 To numPoints - 1
                    Dim t As Double = i / numPoints
                    surface.PT(i).X = startX + totalLength * t
                Next
            End If

            ' Ensure all points are below ground (safeguard)
            For i As Integer = 0 To numPoints
                Dim groundY As Double = InterpolateGroundElevation(surface.PT(i).X, Xground, Yground)
                Dim minEmbedment As Double = 0.5 ' Minimum embedment in feet

                If surface.PT(i).Y >= groundY - minEmbedment Then
                    surface.PT(i).Y = groundY - minEmbedment
                End If

                ' Also ensure it's not too deep
                Dim maxDepth As Double = 100.0 ' Maximum depth in feet
                If surface.PT(i).Y < groundY - maxDepth Then
                    surface.PT(i).Y = groundY - maxDepth
                End If
            Next

            ' Check for abrupt elevation changes between adjacent points
            For i As Integer = 1 To numPoints - 1
                Dim angle1 As Double = Math.Atan2(surface.PT(i).Y - surface.PT(i - 1).Y, surface.PT(i).X - surface.PT(i - 1).X)
                Dim angle2 As Double = Math.Atan2(surface.PT(i + 1).Y - surface.PT(i).Y, surface.PT(i + 1).X - surface.PT(i).X)

                ' Check for excessive angle change (kinks)
                Dim angleDiff As Double = Math.Abs(angle1 - angle2)
                If angleDiff > Math.PI * 0.4 Then  ' ~72 degrees
                    ' Smooth out the kink by adjusting the point
                    Dim prevY As Double = surface.PT(i - 1).Y
                    Dim nextY As Double = surface.PT(i + 1).Y
                    Dim smoothY As Double = prevY + (surface.PT(i).X - surface.PT(i - 1).X) /
                                       (surface.PT(i + 1).X - surface.PT(i - 1).X) * (nextY - prevY)

                    ' Average between smooth trajectory and current point
                    surface.PT(i).Y = (surface.PT(i).Y + smoothY) / 2
                End If
            Next

            ' Additional angle check
            For i As Integer = 1 To numPoints
                Dim dx As Double = surface.PT(i).X - surface.PT(i - 1).X
                Dim dy As Double = surface.PT(i).Y - surface.PT(i - 1).Y
                Dim segmentAngle As Double = Math.Abs(Math.Atan2(dy, dx))

                If segmentAngle > Math.PI * 0.4 Then ' If ~72 degrees or more
                    ' This is a significant angle, adjust this point
                    surface.PT(i).X = surface.PT(i - 1).X + Math.Max(dx, minXSpacing * 2)
                    surface.PT(i).Y = surface.PT(i - 1).Y + dy * 0.7
                End If
            Next
        End Sub
        ''' <summary>
        ''' Interpolates ground elevation at a specific X coordinate
        ''' </summary>
        Private Function InterpolateGroundElevation(x As Double, ByRef Xground() As Double, ByRef Yground() As Double) As Double
            ' Check if arrays are valid
            If Xground Is Nothing OrElse Yground Is Nothing OrElse
           Xground.Length = 0 OrElse Yground.Length = 0 Then
                Return 0 ' Return a default elevation if arrays are invalid
            End If

            ' If x is outside the bounds of the Xground array, extrapolate from closest points
            If x <= Xground(0) Then Return Yground(0)
            If x >= Xground(Xground.Length - 1) Then Return Yground(Yground.Length - 1)

            ' Linear interpolation between points
            For i As Integer = 0 To Xground.Length - 2
                If x >= Xground(i) AndAlso x <= Xground(i + 1) Then
                    Dim t As Double = (x - Xground(i)) / (Xground(i + 1) - Xground(i))
                    Return Yground(i) + t * (Yground(i + 1) - Yground(i))
                End If
            Next

            Return Yground(0) ' Default case if interpolation fails
        End Function
        ''' <summary>
        ''' Enhanced version of ExtrapolateSurface with RandomizePoints-inspired kink prevention
        ''' </summary>
        Public Function EnhancedExtrapolateSurface(ByRef S1 As SurfaceLine, ByRef S2 As SurfaceLine,
                                          ByRef Sresult As SurfaceLine,
                                          ByRef Xground() As Double, ByRef Yground() As Double) As Boolean
            ' 1) Calculate the result surface points
            Dim numPoints As Integer = S1.PT.GetUpperBound(0)
            ReDim Sresult.PT(numPoints)

            ' The result continues the step from S1 to S2, scaled per point: Sresult = S2 + (S2 -
            ' S1) * dampening. For example, with S1.Y = -10 and S2.Y = -12 at the midpoint
            ' (dampening 1.5), the result is -15. S2 must have at least as many points as S1.
            For i As Integer = 0 To numPoints
                ' Calculate raw delta
                Dim deltaX As Double = S2.PT(i).X - S1.PT(i).X
                Dim deltaY As Double = S2.PT(i).Y - S1.PT(i).Y

                ' Apply dampening that varies by position
                Dim dampening As Double = 1.0

                ' Cap points refinement - endpoints
                If i = 0 OrElse i = numPoints Then
                    ' Cap points have small movement
                    dampening = 0.5

                    ' Transitional points refinement - points adjacent to caps
                ElseIf i = 1 OrElse i = numPoints - 1 Then
                    ' Points near caps have moderate dampening
                    dampening = 0.75
                Else
                    ' Middle points get more movement with progressive scaling
                    Dim normalizedPosition As Double = i / numPoints
                    ' Interior dampening rises from 1 near the ends to 1.5 at the midpoint, so the
                    ' middle of the surface moves furthest. The ends use 0.5 and their neighbours
                    ' use 0.75.
                    dampening = 1 + 0.5 * Math.Sin(Math.PI * normalizedPosition)
                End If

                ' Apply dampened delta
                Sresult.PT(i).X = S2.PT(i).X + deltaX * dampening
                Sresult.PT(i).Y = S2.PT(i).Y + deltaY * dampening
            Next

            ' 2) Ensure no points are above ground (critical safeguard)
            CheckAndAdjustSurface(Sresult, Xground, Yground)

            Return CheckSurfaceIsReasonable(Sresult, Xground, Yground)
        End Function

        ''' <summary>
        ''' Normal distribution random number generator for more realistic perturbations
        ''' </summary>
        Public Function EnhancedNormalDelta(mean As Double, stdDev As Double) As Double
            ' Box-Muller transform for normal distribution
            Dim u1 As Double = 1.0 - Rnd()
            Dim u2 As Double = Rnd()
            ' This is a standard normal value from the Box-Muller transform.
            Dim normalRandom As Double = Math.Sqrt(-2.0 * Math.Log(u1)) * Math.Sin(2.0 * Math.PI * u2)

            ' Scale and shift to desired mean and standard deviation
            Return mean + stdDev * normalRandom
        End Function
        '''<summary>
        ''' Generates a single initial sliding surface using the advanced method
        ''' </summary>
        Public Function GenerateAdvancedInitialSurface(ByRef MyN As Integer, ByRef DS As DesignSection,
                                           xLeft As Double, xRight As Double,
                                           ByRef resultSurface As SurfaceLine,
                                           nPoints As Integer, ByRef DR_Side As Integer,
                                           ByRef tempUserCode As General_SoilCode, ByRef MyB As Boring,
                                           ByRef MySoils As List(Of Soil),
                                           ByRef SL As SlopeSearch, ByRef P3 As Project3D_Deep,
                                           ByRef xground() As Double, ByRef zground() As Double) As Boolean

            ' Create the surface points
            ReDim resultSurface.PT(nPoints)

            ' Set fixed endpoints
            resultSurface.PT(0).X = xLeft
            resultSurface.PT(nPoints).X = xRight

            ' Calculate ground elevations at endpoints (and ensure they're at least 0.1 ft below)
            Dim yLeft As Double = Y_SurfaceGeneral(MyN, xLeft, DS, P3)
            Dim yRight As Double = Y_SurfaceGeneral(MyN, xRight, DS, P3)

            ' Set endpoint elevations
            resultSurface.PT(0).Y = yLeft - 0.1
            resultSurface.PT(nPoints).Y = yRight - 0.1

            ' Check for clay seams or other weak layers that should influence the surface shape
            ' This helps create more realistic surfaces that follow weak layers
            Dim potentialCriticalDepth As Double = IdentifyPotentialWeakLayer(DS, MyB, MySoils, xLeft, xRight, MyN, P3)

            ' Generate interior points using a semi-ellipse approach with variation
            ' This creates a general dome shape with natural variation
            For i As Integer = 1 To nPoints - 1
                ' Normalized position from 0 to 1
                Dim t As Double = i / nPoints

                ' Position along x (approximating semi-elliptical shape)
                Dim xFrac As Double = 0.5 * (1 - Math.Cos(Math.PI * t))
                resultSurface.PT(i).X = xLeft + (xRight - xLeft) * xFrac

                ' Base depth influenced by weak layer if detected
                ' This helps follow natural soil formations
                Dim yBase As Double = Y_SurfaceGeneral(MyN, resultSurface.PT(i).X, DS, P3)
                Dim depthFactor As Double = Math.Sin(Math.PI * t)
                ' More depth in middle of slope
                Dim depthVariation As Double = potentialCriticalDepth * 1.5 * depthFactor
                ' Depth below ground peaks at mid-span. With a weak-layer depth of 15, the middle
                ' point sits 22.5 below ground, and the ends of the interior approach the ground.
                resultSurface.PT(i).Y = yBase - depthVariation
            Next

            ' Add some randomization to break up the perfect curve shape
            RandomizePoints(resultSurface, 0.1)

            ' Ensure the endpoints are at their designated elevation
            resultSurface.PT(0).Y = yLeft - 0.1
            resultSurface.PT(nPoints).Y = yRight - 0.1

            ' Check and validate the surface
            Return ValidateSurface(resultSurface, DS, SL, MyN, P3, xground, zground)
        End Function

        ''' <summary>
        ''' Identifies potential weak layers or clay seams in the slope
        ''' </summary>
        Private Function IdentifyPotentialWeakLayer(ByRef DS As DesignSection, ByRef MyB As Boring,
                                                ByRef MySoils As List(Of Soil), xLeft As Double, xRight As Double,
                                                ByRef MyN As Integer, ByRef P3 As Project3D_Deep) As Double
            ' Default depth if nothing weaker is found
            Dim criticalDepth As Double = 15.0

            ' Any exception during sampling falls back to the default depth of 15.
            Try
                ' Get ground surface at center of slope
                Dim ySurface As Double = Y_SurfaceGeneral(MyN, 0.5 * (xLeft + xRight), DS, P3)

                ' Sample soil strength at different depths to find potential weak layer
                Dim minStrength As Double = Double.MaxValue
                Dim weakLayerDepth As Double = criticalDepth

                ' Sample downward from below the surface to the bottom of the section
                Dim stepSize As Double = 3
                If DS.ProjectInfo.UnitSystem > 1 Then stepSize = 1
                ' Sampling starts three steps below the ground at mid-span. If that is already
                ' below DS.ProjectInfo.Bottom the loop never runs, and the default of 15 is
                ' returned.
                For testY As Double = ySurface - stepSize * 3 To DS.ProjectInfo.Bottom Step -stepSize
                    Dim s As Double = 0.0
                    Dim shearStrength As Double = EstimateSoilStrength(DS, MyB, MySoils,
                                              (xLeft + xRight) / 2, testY, MyN, P3, s)

                    ' The comparison is strict, so on equal strengths the shallower depth is kept.
                    If shearStrength < minStrength Then
                        minStrength = shearStrength
                        ' The result is a depth below ground at mid-span, not an elevation.
                        ' GenerateAdvancedInitialSurface scales it by 1.5 for the dome depth.
                        weakLayerDepth = ySurface - testY
                    End If
                Next

                Return weakLayerDepth

            Catch ex As Exception
                ' If there's an error, return a default critical depth
                Return criticalDepth
            End Try
        End Function
        ''' <summary>
        ''' Estimates soil shear strength at a given location
        ''' </summary>
        Private Function EstimateSoilStrength(ByRef DS As DesignSection, ByRef MyB As Boring,
                                                  ByRef MySoils As List(Of Soil), x As Double,
                                                  elevation As Double, ByRef MyN As Integer,
                                                  ByRef P3 As Project3D_Deep, ByRef mysv As Double) As Double
            ' Value returned if the strength cannot be calculated
            Dim defaultStrength As Double = 10000.0

            Try
                Dim ySurface As Double = Y_SurfaceGeneral(MyN, x, DS, P3)
                Dim depth As Double = ySurface - elevation

                ' Get soil layer at this elevation
                Dim SL0 As Soil = ModMain.SoilAt_XYZ(MyN, x, elevation, DS, MyB, MySoils, SoilCodes(0), True, DS.UseCustomLineMode,
                                                     False, False, P3.Slabs, P3, 0)
                ' Calculate shear strength
                Dim svertical As Double = MOD_DeepCalculator.SVE_QUICK(MyN, x, elevation, MyB, MySoils, DS, False,
                                                                       SoilCodes(0), P3)
                ' Mohr-Coulomb strength: vertical stress times tan(friction angle) plus scaled
                ' cohesion. FR is passed to Math.Tan, so it is in radians. For example, sv = 1000,
                ' tan(FR) = 0.5 and c * ConvC = 200 give 700.
                Dim shearStrength As Double = svertical * Math.Tan(SL0.FR) + SL0.c * DS.ProjectInfo.ConvC
                mysv = svertical
                ' We want to find soil that is somewhat weak but not ready to fail
                ' This helps identify potential critical layers

                If depth > 10 AndAlso depth < 15 Then
                    shearStrength *= 0.5  ' Make this layer appear weaker
                End If

                Return shearStrength

            Catch ex As Exception
                ' The high fallback stops a failed lookup from winning the minimum-strength search
                ' unless every depth fails. In that case mysv keeps its incoming value.
                Return defaultStrength
            End Try
        End Function

        ''' <summary>
        ''' Randomizes interior points of a surface
        ''' </summary>
        Private Sub RandomizePoints(ByRef surface As SurfaceLine, maxVariation As Double)
            Dim nPoints As Integer = surface.PT.GetUpperBound(0)

            ' Randomize interior points (leave endpoints fixed)
            For i As Integer = 1 To nPoints - 1
                surface.PT(i).X += (Rnd() * 2 - 1) * maxVariation
                surface.PT(i).Y += (Rnd() * 2 - 1) * maxVariation
            Next
        End Sub

        ''' <summary>
        ''' Validates that a surface meets all basic requirements
        ''' </summary>
        Private Function ValidateSurface(ByRef surface As SurfaceLine, ByRef DS As DesignSection,
                                                ByRef SL As SlopeSearch, ByRef MyN As Integer,
                                                ByRef P3 As Project3D_Deep, ByRef Xground() As Double, ByRef Zground() As Double) As Boolean
            Dim n As Integer = surface.PT.GetUpperBound(0)

            ' Check X monotonicity
            For i As Integer = 1 To n
                ' X must strictly increase, so equal X values also fail. Checks run in order and
                ' the first failure returns.
                If surface.PT(i).X <= surface.PT(i - 1).X Then
                    Return False
                End If
            Next

            ' Check points are below ground
            For i As Integer = 1 To n - 1  ' Skip endpoints which are handled differently
                Dim groundY As Double = Y_SurfaceGeneral(MyN, surface.PT(i).X, DS, P3)
                If surface.PT(i).Y >= groundY Then
                    Return False
                End If
            Next

            ' Check minimum embedment
            For i As Integer = 1 To n - 1
                Dim groundY As Double = Y_SurfaceGeneral(MyN, surface.PT(i).X, DS, P3)
                Dim embedment As Double = groundY - surface.PT(i).Y

                ' Allow a minimum embedment of 0.5 ft
                If embedment < 0.5 Then
                    Return False
                End If
            Next

            ' Check angle constraints if enabled
            If SL.AngleConstraintsEnabled Then
                For i As Integer = 1 To n
                    Dim dx As Double = surface.PT(i).X - surface.PT(i - 1).X
                    Dim dy As Double = surface.PT(i).Y - surface.PT(i - 1).Y
                    ' Angles are in degrees and negative where the surface descends to the right.
                    ' A segment exactly on MinAngle or MaxAngle passes.
                    Dim angle As Double = Math.Atan2(dy, dx) * 180 / PI

                    If angle < SL.MinAngle OrElse angle > SL.MaxAngle Then
                        Return False
                    End If
                Next
            End If

            ' Check smoothness between adjacent segments
            For i As Integer = 1 To n - 1
                Dim angle1 As Double = Math.Atan2(surface.PT(i).Y - surface.PT(i - 1).Y,
                                             surface.PT(i).X - surface.PT(i - 1).X)
                Dim angle2 As Double = Math.Atan2(surface.PT(i + 1).Y - surface.PT(i).Y,
                                             surface.PT(i + 1).X - surface.PT(i).X)

                ' Check for excessive angle change
                Dim angleDiff As Double = Math.Abs(angle1 - angle2)
                ' A direction change above 90 degrees fails here. CheckAndAdjustSurface smooths at
                ' 72 degrees, so its output normally clears this check.
                If angleDiff > Math.PI * 0.5 Then  ' More than 90 degrees
                    Return False
                End If
            Next

            ' Check for intersection with ground
            If SlidingSurfaceIntersectedByGround(surface, Xground, Zground) Then
                Return False
            End If

            Return True
        End Function
    End Class

End Module
End Namespace
