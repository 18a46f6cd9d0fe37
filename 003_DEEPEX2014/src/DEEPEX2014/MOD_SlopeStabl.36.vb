' Helper routines for a population-based random search over candidate slip surfaces: each nest is
' a SurfaceLine whose end points sit on the ground and whose interior points are moved or
' deepened. New nests come from one of two surface generators, trying
' GenerateReasonableCustomSurfaceNew first and then GenerateReasonableCustomSurface; if both fail,
' the best nest is copied and jittered instead. The intensification routines rebuild part of the
' population from elite or best surfaces, move interior points through AUTO_MovePoints, and undo
' any move that reports a collision. They also reset the caller's iterationsSinceImprovement
' counter. Fitness arrays are ranked ascending, so a lower factor of safety ranks first, and
' GenerateLevyStep with Gamma supplies heavy-tailed random step lengths.
Option Strict Off
Option Explicit On

Imports System.Security.Cryptography
Imports Clipper2Lib
Imports DEEPEX2014.ModMain
Imports ZedGraph
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.ModBorings
Imports DEEPEX2014.MOD_3D_Soils
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MOD_SlopeStabl
Imports DEEPEX2014.MOD_Optimize
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_StagingClass
Imports DEEPEX2014.MOD_ScourList
Imports DEEPEX2014.MOD_StructureClass
Imports DEEPEX2014.MOD_DesignSectionClass.Reinforcement_Properties
Imports DEEPEX2014.FormPiles
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_BorderTransition
Imports DEEPEX2014.MOD_DoubleArray
Imports Newtonsoft.Json
Imports DEEPEX2014.MOD_PileFoundationDesign


Namespace DEEPEX2014

    Partial Module MOD_SlopeStabl
        Partial Public Class SlidingSurface

            ' Generate Deep Search Nest
            Private Sub GenerateDeepSearchNest(ByRef nest As ModBorings.SurfaceLine,
                                               ByRef bestNest As ModBorings.SurfaceLine,
                                               ByRef SL As SlopeSearch,
                                               ByRef DS As MOD_DesignSectionClass.DesignSection,
                                               ByVal MyN As Integer,
                                               ByVal DR_Side As Integer,
                                               ByRef tempUserCode As MOD_SoilCodes.General_SoilCode,
                                               ByRef MyB As Boring,
                                               ByRef MySoils As List(Of Soil),
                                               ByRef P3 As MOD_3D_Project.Project3D_Deep,
                                               ByRef Xground() As Double,
                                               ByRef Yground() As Double,
                                               ByVal deepSearchMode As Boolean)
                ' Use completely random X for entry and exit points within user-specified range
                Dim XL As Double = SL.AUTO_XLmin + Rnd() * (SL.AUTO_XLmax - SL.AUTO_XLmin)
                ' Because the range is written max plus Rnd times (min minus max), XR falls
                ' between AUTO_XRmin and AUTO_XRmax. Rnd equal to 0 gives exactly AUTO_XRmax.
                Dim XR As Double = SL.AUTO_XRmax + Rnd() * (SL.AUTO_XRmin - SL.AUTO_XRmax)

                ' The newer generator is tried first and the older one only when it returns False;
                ' both fill nest in place with SL.AUTO_nP points.
                Dim result As Boolean = GenerateReasonableCustomSurfaceNew(MyN, DS, XL, XR, nest, SL.AUTO_nP,
                                          DR_Side, tempUserCode, MyB, MySoils, SL, P3)
                ' The older generator runs with the same XL and XR, so a failure here does not
                ' draw a new entry or exit pair.
                If result = False Then
                    result = GenerateReasonableCustomSurface(MyN, DS, XL, XR, nest, SL.AUTO_nP, DR_Side,
                                                              tempUserCode, MyB, MySoils, SL, P3)
                End If
                ' Deepening only reshapes a surface that a generator produced. The jittered best
                ' nest from the failure path below is never deepened.
                If result = True Then
                    If deepSearchMode Then
                        ' ==================== TERRAIN-FOLLOWING DEEPENER ====================
                        Dim nnn As Integer = nest.PT.GetUpperBound(0)
                        ' Only interior points move, so the entry point (index 0) and the exit
                        ' point (index nnn) keep their generated positions on the ground line.
                        For i As Integer = 1 To nnn - 1
                            ' Get ground elevation at this point's X
                            Dim groundY As Double = InterpolateGroundElevation(nest.PT(i).X, Xground, Yground)
                            ' Depth below terrain (positive = below ground)
                            Dim depthBelowTerrain As Double = groundY - nest.PT(i).Y
                            ' Peaks in the middle, tapers at crest (i=0) and toe (i=nnn)
                            Dim t As Double = CDbl(i) / nnn
                            ' The multiplier rises from 1.1 near the ends to 1.4 at mid-span. For
                            ' example, at t = 0.5 with ground at 10 and the point at 4, the depth
                            ' of 6 becomes 8.4, giving a new Y of 1.6.
                            Dim peakMultiplier As Double = 1.1 + 0.3 * Math.Sin(Math.PI * t)
                            ' Scale the depth below terrain
                            Dim deepenAmount As Double = depthBelowTerrain * peakMultiplier
                            ' Each point's depth is scaled from its own depth below the
                            ' interpolated ground. The new depth is then capped at 80 below that
                            ' ground elevation.
                            nest.PT(i).Y = groundY - deepenAmount
                            ' Safety cap: don't go more than 80 below terrain
                            If nest.PT(i).Y < groundY - 80.0 Then nest.PT(i).Y = groundY - 80.0
                        Next i
                        ' ==================== END TERRAIN-FOLLOWING DEEPENER ====================

                        ' Verify the deepened surface meets slope angle criteria
                        If Not SlopeSurfaceMeetsAngleLimitCriteria(nest, Xground, Yground, SL) Then
                            ' Reject: fall back to a standard reasonable surface
                            result = GenerateReasonableCustomSurface(MyN, DS, XL, XR, nest, SL.AUTO_nP,
                                                                    DR_Side, tempUserCode, MyB, MySoils, SL, P3)
                        End If
                    End If
                End If
                ' This is reached when both generators fail, or when the deepened surface failed
                ' the angle check and the regeneration also failed. The nest is then rebuilt from
                ' bestNest.
                If result = False Then
                    ' If generation fails, perturb best nest slightly as fallback
                    bestNest.Copy(bestNest, nest)
                    For p As Integer = 1 To nest.PT.GetUpperBound(0) - 1
                        ' Only Y is shifted, with scale 2.0, so the X stations and both end points
                        ' of the best nest are kept.
                        nest.PT(p).Y += AUTO_ReturnNormalDelta(2.0)
                    Next p
                End If
            End Sub


            ' Helper function to check if a nest index is among the top elite nests
            Private Function IsEliteNest(ByVal nestIndex As Integer, ByRef sortedIndices() As Integer, ByVal eliteCount As Integer) As Boolean
                ' The search checks the first eliteCount entries of the ranking, limited to the
                ' array length. An eliteCount of 0 or less, or an empty array, returns False.
                For i As Integer = 0 To Math.Min(eliteCount - 1, sortedIndices.Length - 1)
                    If sortedIndices(i) = nestIndex Then
                        Return True
                    End If
                Next
                Return False
            End Function


            ' Enhanced Intensification for Deep Search Mode
            Private Sub ApplyEnhancedIntensification(ByRef bestSurface As ModBorings.SurfaceLine,
                                                ByRef eliteNests() As ModBorings.SurfaceLine,
                                                ByRef nests() As ModBorings.SurfaceLine,
                                                ByRef fitness() As Double,
                                                ByVal MyN As Integer,
                                                ByRef DS As MOD_DesignSectionClass.DesignSection,
                                                ByRef tempUserCode As MOD_SoilCodes.General_SoilCode,
                                                ByVal DR_Side As Integer,
                                                ByRef MyB As Boring,
                                                ByRef MySoils As List(Of Soil),
                                                ByRef SL As SlopeSearch,
                                                ByRef Xground() As Double,
                                                ByRef Yground() As Double,
                                                ByRef Nx1() As Integer,
                                                ByRef Ny1() As Integer,
                                                ByRef P3 As MOD_3D_Project.Project3D_Deep,
                                                ByRef bestFS As Double,
                                                ByRef iterationsSinceImprovement As Integer,
                                                ByVal deepSearchMode As Boolean)

                ' With 10 nests, eliteHalf is 5 and at most 5 \ 2 = 2 is used as the last elite
                ' index. That index is also limited by the size of eliteNests.
                Dim totalNests As Integer = nests.Length
                Dim eliteHalf As Integer = totalNests \ 2
                Dim maxElites As Integer = Math.Min(eliteHalf \ 2, eliteNests.Length - 1)

                ' The loop is inclusive, so nests 0 through maxElites (three nests in the example)
                ' are reset and perturbed. They are picked by array position, not by fitness rank.
                For i As Integer = 0 To maxElites
                    ' Following the Copy(source, target) pattern used elsewhere, nests(i) is
                    ' overwritten from eliteNests(i) before the systematic perturbation moves its
                    ' middle points.
                    eliteNests(i).Copy(eliteNests(i), nests(i))
                    ' Enhanced perturbation with systematic exploration
                    ApplySystematicPerturbation(nests(i), DS, MyN, SL, Nx1, Ny1, P3, Xground, Yground, deepSearchMode)
                Next

                ' Elite crossover
                For i As Integer = eliteHalf \ 2 To eliteHalf - 1
                    ' Crossover is skipped when fewer than two elite surfaces exist. In the
                    ' 10-nest example, crossover covers nests 2 to 4, right after the perturbed
                    ' ones.
                    If eliteNests.Length >= 2 Then
                        PerformEliteCrossover(nests(i), eliteNests, SL, DS, MyN, DR_Side, tempUserCode, MyB, MySoils, P3, Xground, Yground)
                    End If
                Next

                ' Resetting the stagnation counter gives the rebuilt population a full run of
                ' iterations before the caller's no-improvement check fires again.
                iterationsSinceImprovement = 0
            End Sub


            Private Sub ApplySystematicPerturbation(ByRef surface As ModBorings.SurfaceLine,
                                                   ByRef DS As MOD_DesignSectionClass.DesignSection,
                                                   ByVal MyN As Integer,
                                                   ByRef SL As SlopeSearch,
                                                   ByRef Nx1() As Integer,
                                                   ByRef Ny1() As Integer,
                                                   ByRef P3 As MOD_3D_Project.Project3D_Deep,
                                                   ByRef Xground() As Double,
                                                   ByRef Yground() As Double,
                                                   ByVal deepSearchMode As Boolean)

                ' totalPoints is the last index, so a 9-point surface (upper bound 8) gets
                ' startPoint 2 and endPoint 6. Only the middle half is perturbed.
                Dim totalPoints As Integer = surface.PT.GetUpperBound(0)
                Dim startPoint As Integer = totalPoints \ 4
                Dim endPoint As Integer = 3 * totalPoints \ 4

                For i As Integer = startPoint To endPoint
                    ' The end points can only fall in the range on very short surfaces; for
                    ' example, an upper bound of 1 or 2 gives startPoint 0. This guard keeps entry
                    ' and exit fixed even then.
                    If i = 0 OrElse i = totalPoints Then Continue For

                    ' X steps use a smaller scale (0.3) than Y steps (0.8), so points drift mostly
                    ' vertically.
                    Dim deltaX As Double = AUTO_ReturnNormalDelta(0.3)
                    ' The vertical step is the one that the deep-search skew below reshapes.
                    Dim deltaY As Double = AUTO_ReturnNormalDelta(0.8)

                    ' For deep search mode, make the perturbations more biased toward deeper Y positions
                    If deepSearchMode Then
                        ' Skew the distribution toward deeper Y values
                        deltaY = deltaY - Math.Abs(deltaY) * 0.4
                    End If

                    ' The old point is saved before the move so the surface can be restored if
                    ' AUTO_MovePoints flags a collision.
                    Dim oldPoint As Dpoint = surface.PT(i)
                    Dim collision As Boolean = False
                    ' The index cycles through 1 to 8 as i increases, so neighbouring points get
                    ' different values rather than random ones.
                    Dim nearestIntersectionIndex As Integer = i Mod 8 + 1

                    ' Move the point; restore it on collision
                    AUTO_MovePoints(surface, DS, MyN, i, deltaX, deltaY, SL, Nx1, Ny1, nearestIntersectionIndex, collision, Xground, Yground, oldPoint, DS.ProjectInfo, P3)

                    ' A rejected move restores only this point, and the loop carries on with the
                    ' next point from the updated surface.
                    If collision Then
                        surface.PT(i) = oldPoint
                    End If
                Next
            End Sub


            ' Generate Nest for Constrained Mode
            Private Sub GenerateConstrainedRandomNest(ByRef nest As ModBorings.SurfaceLine,
                                                ByRef bestNest As ModBorings.SurfaceLine,
                                                ByRef SL As SlopeSearch,
                                                ByRef DS As MOD_DesignSectionClass.DesignSection,
                                                ByVal MyN As Integer,
                                                ByVal DR_Side As Integer,
                                                ByRef tempUserCode As MOD_SoilCodes.General_SoilCode,
                                                ByRef MyB As Boring,
                                                ByRef MySoils As List(Of Soil),
                                                ByRef P3 As MOD_3D_Project.Project3D_Deep,
                                                ByRef Xground() As Double,
                                                ByRef Yground() As Double)

                ' 70% chance to generate from scratch within X range
                ' 30% chance to perturb best constrained nest
                If Rnd() < 0.7 Then
                    ' Generate within constrained X range
                    Dim XL As Double = SL.AUTO_XLmin + Rnd() * (SL.AUTO_XLmax - SL.AUTO_XLmin)
                    ' This uses the same min and max pattern as the deep-search generator, so XR
                    ' lies between AUTO_XRmin and AUTO_XRmax.
                    Dim XR As Double = SL.AUTO_XRmax + Rnd() * (SL.AUTO_XRmin - SL.AUTO_XRmax)
                    ' This branch runs on about 70% of calls and builds a fresh surface inside the
                    ' user's X limits; the other 30% jitter the best nest.
                    Dim result As Boolean = GenerateReasonableCustomSurfaceNew(MyN, DS, XL, XR, nest, SL.AUTO_nP,
                                              DR_Side, tempUserCode, MyB, MySoils, SL, P3)
                    ' The older generator is the fallback when the newer one returns False.
                    If result = False Then
                        result = GenerateReasonableCustomSurface(MyN, DS, XL, XR, nest, SL.AUTO_nP, DR_Side,
                                                              tempUserCode, MyB, MySoils, SL, P3)
                    End If
                    ' If both generators fail, a larger Y jitter (scale 3.0 instead of 2.0) is
                    ' used, so the fallback still spreads away from the best nest.
                    If result = False Then
                        ' If generation fails, perturb best constrained nest
                        bestNest.Copy(bestNest, nest)
                        ' Interior points only; the end points stay where bestNest has them.
                        For p As Integer = 1 To nest.PT.GetUpperBound(0) - 1
                            nest.PT(p).Y += AUTO_ReturnNormalDelta(3.0)
                        Next p
                    End If
                Else
                    ' Perturb best constrained nest
                    bestNest.Copy(bestNest, nest)
                    ' This is the 30% branch: the nest is copied from bestNest and its interior Y
                    ' values are shifted with scale 2.0, leaving X unchanged.
                    For p As Integer = 1 To nest.PT.GetUpperBound(0) - 1
                        nest.PT(p).Y += AUTO_ReturnNormalDelta(2.0)
                    Next p
                End If
            End Sub


            ' Apply Constrained Intensification
            Private Sub ApplyConstrainedIntensification(ByRef bestSurface As ModBorings.SurfaceLine,
                                                ByRef nests() As ModBorings.SurfaceLine,
                                                ByRef fitness() As Double,
                                                ByVal MyN As Integer,
                                                ByRef DS As MOD_DesignSectionClass.DesignSection,
                                                ByRef tempUserCode As MOD_SoilCodes.General_SoilCode,
                                                ByVal DR_Side As Integer,
                                                ByRef MyB As Boring,
                                                ByRef MySoils As List(Of Soil),
                                                ByRef SL As SlopeSearch,
                                                ByRef Xground() As Double,
                                                ByRef Yground() As Double,
                                                ByRef Nx1() As Integer,
                                                ByRef Ny1() As Integer,
                                                ByRef P3 As MOD_3D_Project.Project3D_Deep,
                                                ByRef bestFS As Double,
                                                ByRef iterationsSinceImprovement As Integer)

                ' Reset the first half of the nests to the best surface and perturb them
                Dim totalNests As Integer = nests.Length
                ' The first totalNests \ 2 nests by array position are rebuilt; for example, 7
                ' nests rebuild indices 0 to 2. The rest are left untouched.
                Dim eliteHalf As Integer = totalNests \ 2
                ' Every rebuilt nest starts from bestSurface, so this step concentrates the
                ' population around the current best.
                For i As Integer = 0 To eliteHalf - 1
                    ' Each rebuilt nest is overwritten with a copy of bestSurface before its own
                    ' jitter, so the nests in the first half differ only by their random moves.
                    bestSurface.Copy(bestSurface, nests(i))
                    ' Every interior point is moved, unlike the systematic perturbation, which
                    ' only moves the middle half.
                    For j As Integer = 1 To nests(i).PT.GetUpperBound(0) - 1
                        ' X and Y use the same scale (0.5) here, so there is no downward bias as
                        ' there is in deep-search mode.
                        Dim deltaX As Double = AUTO_ReturnNormalDelta(0.5)
                        Dim deltaY As Double = AUTO_ReturnNormalDelta(0.5)
                        ' The point is saved so a collision can be undone one point at a time.
                        Dim oldPoint As Dpoint = nests(i).PT(j)
                        Dim collision As Boolean = False
                        ' CInt rounds to the nearest integer, so the index ranges from 1 to 9, and
                        ' the two end values are about half as likely as the others.
                        Dim nearestIntersectionIndex As Integer = CInt(Rnd() * 8) + 1
                        AUTO_MovePoints(nests(i), DS, MyN, j, deltaX, deltaY, SL, Nx1, Ny1, nearestIntersectionIndex, collision, Xground, Yground, oldPoint, DS.ProjectInfo, P3)
                        ' After a collision the point keeps its value from bestSurface plus any
                        ' earlier accepted moves.
                        If collision Then
                            nests(i).PT(j) = oldPoint
                        End If
                    Next
                Next

                ' The caller's stagnation count restarts after this reset, just as in the
                ' deep-search intensification.
                iterationsSinceImprovement = 0
            End Sub


            ''' <summary>
            ''' The step is u divided by |v| raised to 1/beta, with u scaled by sigma_u and v by 1.
            ''' A v near zero produces a very long step, which gives the heavy tail.
            ''' </summary>
            Private Function GenerateLevyStep(ByVal beta As Double) As Double
                ' For beta = 1.5 this is (Gamma(2.5) times sin(0.75π)) divided by (Gamma(1.25)
                ' times 1.5 times 2^0.25), all raised to 1/1.5. Numerically that is (0.940 /
                ' 1.617)^(2/3), or about 0.697.
                Dim sigma_u As Double = (Gamma(1 + beta) * Math.Sin(Math.PI * beta / 2) / (Gamma((1 + beta) / 2) * beta * 2 ^ ((beta - 1) / 2))) ^ (1 / beta)
                Dim u As Double = AUTO_ReturnNormalDelta(sigma_u)
                Dim v As Double = AUTO_ReturnNormalDelta(1)
                Return u / Math.Abs(v) ^ (1 / beta)
            End Function


            ''' <summary>
            ''' This evaluates the gamma function with a Lanczos-form series; arguments below 0.5
            ''' use the reflection formula Γ(z)Γ(1−z) = π / sin(πz).
            ''' </summary>
            Private Function Gamma(ByVal z As Double) As Double
                ' Reflection maps z below 0.5 onto 1 − z, which is at least 0.5, so the recursion
                ' goes only one level deep. A whole-number z of 0 or less makes the sine zero.
                If z < 0.5 Then
                    Return Math.PI / (Math.Sin(Math.PI * z) * Gamma(1 - z))
                End If

                ' The series is written for z − 1, so the shift comes before the coefficient sum
                ' and before t is formed.
                z -= 1
                Dim x As Double = 0.99999999999980993
                Dim g As Double() = {676.5203681218851, -1259.1392167224028, 771.32342877765313, -176.61502916214059, 12.507343278686905, -0.13857109526572012, 0.0000099843695780195716, 0.00000015056327351493116}
                For i As Integer = 0 To g.Length - 1
                    x += g(i) / (z + i + 1)
                Next
                ' t is the shifted z plus the number of coefficients minus 0.5, so changing the
                ' length of g also changes t.
                Dim t As Double = z + g.Length - 0.5
                Return Math.Sqrt(2 * Math.PI) * t ^ (z + 0.5) * Math.Exp(-t) * x
            End Function


            ''' <summary>
            ''' The function returns nest indices ordered from lowest to highest fitness and leaves
            ''' the fitness array itself unchanged. An empty array returns an empty index list.
            ''' </summary>
            Private Function GetSortedIndicesByFitness(ByRef fitness() As Double) As Integer()
                Dim indices(fitness.Length - 1) As Integer
                For i As Integer = 0 To fitness.Length - 1
                    indices(i) = i
                Next
                ' Sort indices based on fitness, lower fitness (better FS) first
                For i As Integer = 0 To fitness.Length - 2
                    For j As Integer = i + 1 To fitness.Length - 1
                        If fitness(indices(i)) > fitness(indices(j)) Then
                            Dim temp As Integer = indices(i)
                            indices(i) = indices(j)
                            indices(j) = temp
                        End If
                    Next
                Next
                Return indices
            End Function

        End Class

    End Module

End Namespace
