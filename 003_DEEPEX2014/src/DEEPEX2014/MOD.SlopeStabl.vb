Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Strings
Imports VB = Microsoft.VisualBasic
Imports DEEPEX2014.MODsoils
Imports ModBorings.MOD_BinaryXML
Imports DEEPEX2014.MOD_SlopeStabl
Imports DEEPEX2014.MOD_Soil_Properties
Imports DEEPEX2014.MOD_BinaryXML
Imports DEEPEX2014.MOD_DeepCalculator
Imports DEEPEX2014.MOD_XStability_Import
Imports DEEPEX2014.ModMain

Namespace DEEPEX2014
Partial Module MOD_SlopeStabl

    Partial Public Class SlidingSurface
        Public DR_Side As Integer

        ''' <summary>
        ''' Generates soft layer exploration surfaces and soft layer block surfaces
        ''' </summary>
        Public Shared Sub GenerateEnhancedSoftLayerExplorationSurfaces(ByRef SL As SlopeSearch, ByRef DS As DesignSection,
      ByVal MyN As Integer, ByRef DR_Side As Integer, ByRef tempUserCode As General_SoilCode,
      ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef P3 As Project3D_Deep, ByVal NumVertices As Integer,
       ByRef explorationSurfaces As List(Of ModBorings.SurfaceLine), ByRef xgr As Double(), ByRef ygr As Double())

            ' Exceptions from either call end here without notice. If the first call throws, the
            ' block surfaces are not generated.
            Try


                GenerateSoftLayerExplorationSurfaces(SL, DS, MyN, DR_Side, tempUserCode, MyB,
                                                     MySoils, P3, NumVertices, explorationSurfaces, xgr, ygr)

                ' Add soft layer block surfaces
                GenerateSoftLayerBlockSurfaces(SL, DS, MyN, DR_Side, tempUserCode, MyB, MySoils, P3,
                                      explorationSurfaces, xgr, ygr)

            Catch ex As Exception

            End Try

        End Sub
        Public Function HasVerticalOrSteepSurface(ByRef Xground() As Double, ByRef Zground() As Double,
          xMin As Double, xMax As Double, Optional maxSlopeAngle As Double = 75.0) As Boolean
            ' Purpose: Check if any portion of terrain within range has slope >= SlopeThreshold
            Dim result As Boolean = False

            ' Missing, mismatched or single-point profiles and empty ranges all report no steep
            ' surface.
            If Xground Is Nothing OrElse Zground Is Nothing Then
                Return result
            ElseIf Xground.Length <> Zground.Length Then
                Return result
            ElseIf Xground.Length < 2 Then
                Return False
            ElseIf xMax <= xMin Then
                Return False

            Else
                ' tan(75 degrees) is about 3.73, so a segment must rise about 3.73 per unit run to
                ' count.
                Dim slopeThreshold As Double = Math.Tan(maxSlopeAngle * Math.PI / 180.0)


                For i As Integer = 1 To Xground.GetUpperBound(0)
                    Dim x1 As Double = Xground(i - 1)
                    Dim z1 As Double = Zground(i - 1)
                    Dim x2 As Double = Xground(i)
                    Dim z2 As Double = Zground(i)

                    Dim segMin As Double = Math.Min(x1, x2)
                    Dim segMax As Double = Math.Max(x1, x2)

                    ' A segment counts if it touches the range at all, even at a single end.
                    If segMax < xMin OrElse segMin > xMax Then Continue For

                    Dim dx As Double = Math.Abs(x2 - x1)
                    Dim dz As Double = Math.Abs(z2 - z1)

                    ' Near-vertical segments count as steep and avoid a division by zero.
                    If dx < 0.001 Then
                        result = True
                        Exit For
                    End If

                    Dim slope As Double = Math.Abs(dz / dx)
                    If slope >= slopeThreshold Then
                        result = True
                        Exit For
                    End If
                Next

                Return result
            End If

        End Function
        Public Function GetMaxSlopeAngleInRange(ByRef Xground() As Double, ByRef Zground() As Double,
                                       xMin As Double, xMax As Double) As Double
            ' Purpose: Get the maximum slope angle in degrees within the specified range
            Dim maxAngle As Double = 0.0

            ' Invalid input returns 0. Otherwise the result is in degrees from 0 to 90. Example:
            ' dz = 1, dx = 1 gives 45.
            If Xground Is Nothing OrElse Zground Is Nothing Then
                Return 0.0
            ElseIf Xground.Length <> Zground.Length Then
                Return 0.0
            ElseIf Xground.Length < 2 Then
                Return 0.0
            ElseIf xMax <= xMin Then
                Return 0.0

            Else
                For i As Integer = 1 To Xground.GetUpperBound(0)
                    Dim x1 As Double = Xground(i - 1)
                    Dim z1 As Double = Zground(i - 1)
                    Dim x2 As Double = Xground(i)
                    Dim z2 As Double = Zground(i)

                    Dim segMin As Double = Math.Min(x1, x2)
                    Dim segMax As Double = Math.Max(x1, x2)

                    If segMax < xMin OrElse segMin > xMax Then Continue For

                    Dim dx As Double = Math.Abs(x2 - x1)
                    Dim dz As Double = Math.Abs(z2 - z1)

                    Dim segmentSlopeAngle As Double
                    If dx < 0.001 Then
                        segmentSlopeAngle = 90.0 ' Vertical
                    Else
                        Dim slope As Double = dz / dx
                        segmentSlopeAngle = Math.Atan(slope) * 180.0 / Math.PI
                    End If

                    maxAngle = Math.Max(maxAngle, segmentSlopeAngle)
                Next

                Return maxAngle
            End If

        End Function

        Public Function ShouldUseSurfaceFollowingMethod(ByRef Xground() As Double, ByRef Zground() As Double,
                                       ByRef SL As SlopeSearch, Optional slopeThreshold As Double = 75.0) As Boolean
            ' Purpose: Determine if surface-following method should be used based on steep surfaces in the search ranges
            Dim leftHasSteepSurface As Boolean = False
            Dim rightHasSteepSurface As Boolean = False

            ' A side whose range is empty or reversed is treated as not steep.
            If SL.AUTO_XLmin < SL.AUTO_XLmax Then
                leftHasSteepSurface = HasVerticalOrSteepSurface(Xground, Zground, SL.AUTO_XLmin, SL.AUTO_XLmax, slopeThreshold)
            End If

            If SL.AUTO_XRmin < SL.AUTO_XRmax Then
                rightHasSteepSurface = HasVerticalOrSteepSurface(Xground, Zground, SL.AUTO_XRmin, SL.AUTO_XRmax, slopeThreshold)
            End If

            Return leftHasSteepSurface OrElse rightHasSteepSurface
        End Function
        ''' <summary>
        ''' Both lists are cleared first. Each side gets nDX1 + 1 requested points: points along the
        ''' ground when that range is steep (75 degrees by default), evenly in X otherwise.
        ''' </summary>
        Public Function GenerateEntryExitPointsForSteepSurface(ByRef MyN As Integer, ByRef DS As DesignSection,
                                                 ByRef SLS As SlopeSearch, ByRef DR_Side As Integer, ByRef P3 As Project3D_Deep,
                                                 ByRef Xground() As Double, ByRef Zground() As Double, ByRef nDX1 As Integer,
                                                 ByRef leftPoints As List(Of NODE), ByRef rightPoints As List(Of NODE)) As Boolean
            ' Purpose: Generate entry/exit points when one or both boundaries have steep surfaces
            Dim result As Boolean

            Try
                leftPoints.Clear()
                rightPoints.Clear()

                ' Check which boundaries have steep surfaces
                Dim leftSteep As Boolean = HasVerticalOrSteepSurface(Xground, Zground, SLS.AUTO_XLmin, SLS.AUTO_XLmax)
                Dim rightSteep As Boolean = HasVerticalOrSteepSurface(Xground, Zground, SLS.AUTO_XRmin, SLS.AUTO_XRmax)

                ' Generate left boundary points
                If leftSteep Then
                    GeneratePointsAlongSteepBoundary(Xground, Zground, SLS.AUTO_XLmin, SLS.AUTO_XLmax, nDX1 + 1, leftPoints, MyN, DS, P3)
                Else
                    GeneratePointsAlongNormalBoundary(SLS.AUTO_XLmin, SLS.AUTO_XLmax, nDX1 + 1, leftPoints, MyN, DS, P3)
                End If

                ' Generate right boundary points  
                If rightSteep Then
                    GeneratePointsAlongSteepBoundary(Xground, Zground, SLS.AUTO_XRmin, SLS.AUTO_XRmax, nDX1 + 1, rightPoints, MyN, DS, P3)
                Else
                    GeneratePointsAlongNormalBoundary(SLS.AUTO_XRmin, SLS.AUTO_XRmax, nDX1 + 1, rightPoints, MyN, DS, P3)
                End If

                ' Ensure equal number of points on both sides
                Dim minCount As Integer = Math.Min(leftPoints.Count, rightPoints.Count)
                If leftPoints.Count > minCount Then leftPoints.RemoveRange(minCount, leftPoints.Count - minCount)
                If rightPoints.Count > minCount Then rightPoints.RemoveRange(minCount, rightPoints.Count - minCount)

                ' Success needs at least one point on each side. Any exception also returns False.
                result = (leftPoints.Count > 0 AndAlso rightPoints.Count > 0)

            Catch ex As Exception
                result = False
            End Try

            Return result
        End Function

        Private Sub GeneratePointsAlongSteepBoundary(ByRef Xground() As Double, ByRef Zground() As Double,
                                           xMin As Double, xMax As Double, numPoints As Integer,
                                           ByRef points As List(Of NODE), MyN As Integer, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
            ' Purpose: Generate points along a steep boundary with a minimum change in Y direction between points
            points.Clear()

            ' Define minimum Y-direction change threshold
            Dim minYChange As Double = 3.0  ' feet in Y direction
            If DS.ProjectInfo.UnitSystem > 1 Then minYChange = 1 ' meters
            ' Calculate the surface length and boundary length
            Dim surfaceLength As Double = CalculateSurfaceLength(Xground, Zground, xMin, xMax)
            Dim boundaryLength As Double = Math.Abs(xMax - xMin)

            ' If the ground inside the range measures under 1 unit, the scan length is taken as
            ' the range width, but at least 5.
            If surfaceLength < 1.0 Then surfaceLength = Math.Max(5.0, boundaryLength)

            ' Find starting point on the computer-generated surface
            Dim startPoint As Dpoint
            startPoint.X = xMin
            startPoint.Y = Y_SurfaceGeneral(MyN, xMin, DS, P3)

            ' Ensure the starting point is on the surface
            If Not AUTO_MovePointAlongSurfaceLine(startPoint, Xground, Zground, 0.0) Then
                startPoint.X = (xMin + xMax) / 2.0
                startPoint.Y = Y_SurfaceGeneral(MyN, startPoint.X, DS, P3)
            End If

            ' Generate all potential points along the surface using original AUTO_MovePointAlongSurfaceLine
            Dim allPotentialPoints As New List(Of Dpoint)
            ' Oversamples, three times the request and at least 15 candidates, so the Y-change
            ' filter has enough to choose from. Example: numPoints = 6 gives 18 candidates.
            Dim scanPoints As Integer = Math.Max(numPoints * 3, 15)

            For i As Integer = 0 To scanPoints - 1
                Dim distance As Double = surfaceLength * i / Math.Max(1, scanPoints - 1)

                Dim testPoint As Dpoint
                testPoint.X = startPoint.X
                testPoint.Y = startPoint.Y

                If AUTO_MovePointAlongSurfaceLine(testPoint, Xground, Zground, distance) Then
                    allPotentialPoints.Add(testPoint)
                Else
                    ' Fallback linear interpolation
                    Dim fallbackX As Double = xMin + (xMax - xMin) * i / Math.Max(1, scanPoints - 1)
                    Dim fallbackY As Double = Y_SurfaceGeneral(MyN, fallbackX, DS, P3)
                    testPoint.X = fallbackX
                    testPoint.Y = fallbackY
                    allPotentialPoints.Add(testPoint)
                End If
            Next

            ' Now filter points to ensure minimum Y-direction changes
            If allPotentialPoints.Count > 0 Then
                Dim selectedPoints As New List(Of Dpoint)
                selectedPoints.Add(allPotentialPoints(0)) ' Always include first point

                For i As Integer = 1 To allPotentialPoints.Count - 1
                    Dim lastSelected As Dpoint = selectedPoints(selectedPoints.Count - 1)
                    Dim currentCandidate As Dpoint = allPotentialPoints(i)

                    ' Calculate Y-direction change from last selected point
                    Dim yChange As Double = Math.Abs(currentCandidate.Y - lastSelected.Y)

                    ' Add point if Y change meets minimum threshold
                    If yChange >= minYChange Then
                        selectedPoints.Add(currentCandidate)

                        ' Stop when we have enough points
                        If selectedPoints.Count >= numPoints Then
                            Exit For
                        End If
                    End If
                Next

                ' If we don't have enough points, add remaining candidates with smaller Y changes
                If selectedPoints.Count < numPoints Then
                    Dim lastSelectedPoint As Dpoint = selectedPoints(selectedPoints.Count - 1)
                    Dim additionalNeeded As Integer = numPoints - selectedPoints.Count
                    Dim fallbackPoints As New List(Of Dpoint)

                    For i As Integer = 0 To allPotentialPoints.Count - 1
                        Dim candidate As Dpoint = allPotentialPoints(i)

                        ' Make sure it's not already selected
                        Dim alreadySelected As Boolean = False
                        For Each selected In selectedPoints
                            ' Candidates within 0.01 in both X and Y of a chosen point count as
                            ' duplicates.
                            If Math.Abs(selected.X - candidate.X) < 0.01 And
                       Math.Abs(selected.Y - candidate.Y) < 0.01 Then
                                alreadySelected = True
                                Exit For
                            End If
                        Next

                        If Not alreadySelected Then
                            fallbackPoints.Add(candidate)
                        End If
                    Next

                    ' Prefer candidates with the largest elevation change from the last selected point
                    fallbackPoints.Sort(Function(p1, p2) Math.Abs(p2.Y - lastSelectedPoint.Y).CompareTo(Math.Abs(p1.Y - lastSelectedPoint.Y)))

                    ' Add the best fallback points
                    For i As Integer = 0 To Math.Min(additionalNeeded - 1, fallbackPoints.Count - 1)
                        selectedPoints.Add(fallbackPoints(i))
                    Next
                End If

                ' Convert to output format
                For Each pt As Dpoint In selectedPoints
                    Dim ct As New NODE(False)
                    ct.X = pt.X
                    ct.Z = pt.Y
                    points.Add(ct)
                Next

                ' Sort by elevation from highest to lowest
                points.Sort(Function(n1, n2) n2.Z.CompareTo(n1.Z))

                ' Ensure we have the requested number of points
                If points.Count > numPoints Then
                    Dim smartTrimmed As New List(Of NODE)
                    Dim step_size As Double = CDbl(points.Count - 1) / Math.Max(1, numPoints - 1)

                    For i As Integer = 0 To numPoints - 1
                        Dim sourceIndex As Integer = CInt(i * step_size)
                        sourceIndex = Math.Max(0, Math.Min(sourceIndex, points.Count - 1))
                        smartTrimmed.Add(points(sourceIndex))
                    Next

                    points.Clear()
                    points.AddRange(smartTrimmed)
                End If
            End If

            ' Ultra fallback if no points were generated
            If points.Count = 0 Then
                Dim ctp As New NODE(False)
                ctp.X = startPoint.X
                ctp.Z = startPoint.Y
                points.Add(ctp)
            End If

        End Sub
        ''' <summary>
        ''' Takes one candidate per requested point at equal distances along the ground, with no
        ''' Y-change filter. With numPoints = 1 the only point is the start point.
        ''' </summary>
        Private Sub GeneratePointsAlongSteepBoundary_Basic(ByRef Xground() As Double, ByRef Zground() As Double,
                                       xMin As Double, xMax As Double, numPoints As Integer,
                                       ByRef points As List(Of NODE), MyN As Integer, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
            ' Purpose: Generate points along a steep boundary using the computer-generated surface
            points.Clear()
            ' Define minimum Y-direction change threshold
            Dim minYChange As Double = 3.0  ' feet in Y direction
            If DS.ProjectInfo.UnitSystem > 1 Then minYChange = 1 ' meters
            ' Calculate the surface length from xMin to xMax
            Dim surfaceLength As Double = CalculateSurfaceLength(Xground, Zground, xMin, xMax)
            Dim boundaryLength As Double = Math.Abs(xMax - xMin)

            ' Ensure surface length is reasonable
            If surfaceLength < 1.0 Then surfaceLength = Math.Max(5.0, boundaryLength)

            ' Find starting point on the computer-generated surface
            Dim startPoint As Dpoint
            startPoint.X = xMin
            startPoint.Y = Y_SurfaceGeneral(MyN, xMin, DS, P3)

            ' Ensure the starting point is on the surface using the original function
            If Not AUTO_MovePointAlongSurfaceLine(startPoint, Xground, Zground, 0.0) Then
                ' If starting point is not on surface, try a different approach
                startPoint.X = (xMin + xMax) / 2.0  ' Start from middle of range
                startPoint.Y = Y_SurfaceGeneral(MyN, startPoint.X, DS, P3)
            End If

            ' Generate points along the actual computer-generated surface geometry
            For i As Integer = 0 To numPoints - 1
                ' Calculate target distance along the surface
                Dim targetDistance As Double
                If numPoints = 1 Then
                    targetDistance = 0.0
                Else
                    ' Use the actual surface length
                    targetDistance = (surfaceLength * i) / (numPoints - 1)
                End If
                Dim testPoint As Dpoint
                testPoint.X = startPoint.X
                testPoint.Y = startPoint.Y
                ' Use the original AUTO_MovePointAlongSurfaceLine method on the computer-generated surface
                If AUTO_MovePointAlongSurfaceLine(testPoint, Xground, Zground, targetDistance) Then
                    ' Point successfully moved along the computer-generated surface
                    Dim ct As NODE = New NODE(False)
                    ct.X = testPoint.X
                    ct.Z = testPoint.Y
                    points.Add(ct)
                Else
                    ' Fallback: linear interpolation along the computer-generated Y_SurfaceGeneral
                    Dim fallbackX As Double = xMin + (xMax - xMin) * i / Math.Max(1, numPoints - 1)
                    Dim fallbackY As Double = Y_SurfaceGeneral(MyN, fallbackX, DS, P3)

                    Dim ct As New NODE(False)
                    ct.X = fallbackX
                    ct.Z = fallbackY
                    points.Add(ct)
                End If
            Next

        End Sub
        ''' <summary>
        ''' The arrays must be the same length, because Zground is read with the bounds of Xground.
        ''' A segment that only partly overlaps the range adds its length scaled by the overlapping
        ''' share of its X span. Example: a segment from x = 0 to 10 rising 10 (length 14.14) with
        ''' range [5, 20] adds 7.07.
        ''' </summary>
        Private Function CalculateSurfaceLength(ByRef Xground() As Double, ByRef Zground() As Double,
                               xMin As Double, xMax As Double) As Double
            ' Purpose: Calculate the total length of the surface between xMin and xMax
            Dim totalLength As Double = 0.0

            ' Sum the lengths of all terrain segments within the range
            For i As Integer = 1 To Xground.GetUpperBound(0)
                Dim x1 As Double = Xground(i - 1)
                Dim z1 As Double = Zground(i - 1)
                Dim x2 As Double = Xground(i)
                Dim z2 As Double = Zground(i)

                ' Check if this segment overlaps with our range
                Dim segMin As Double = Math.Min(x1, x2)
                Dim segMax As Double = Math.Max(x1, x2)

                ' Segment overlaps with our range
                If segMax >= xMin And segMin <= xMax Then

                    ' Calculate segment length
                    Dim segLength As Double = Math.Sqrt((x2 - x1) ^ 2 + (z2 - z1) ^ 2)

                    ' If segment is completely within range, add full length
                    If segMin >= xMin And segMax <= xMax Then
                        totalLength += segLength
                    Else
                        ' Segment partially overlaps, calculate proportion
                        Dim dx As Double = Math.Abs(x2 - x1)
                        If dx > 0.001 Then
                            Dim overlapStart As Double = Math.Max(xMin, segMin)
                            Dim overlapEnd As Double = Math.Min(xMax, segMax)
                            Dim overlapFraction As Double = (overlapEnd - overlapStart) / dx
                            totalLength += segLength * overlapFraction
                        End If
                    End If
                End If
            Next

            Return totalLength
        End Function
        Private Sub GeneratePointsAlongNormalBoundary(xMin As Double, xMax As Double, numPoints As Integer,
                                             ByRef points As List(Of NODE), MyN As Integer, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
            ' Purpose: Generate evenly spaced points along a non-steep boundary using Y_SurfaceGeneral
            points.Clear()

            For i As Integer = 0 To numPoints - 1
                ' Example: xMin = 0, xMax = 20, numPoints = 5 gives 0, 5, 10, 15, 20. With
                ' numPoints = 1 only xMin is used.
                Dim x As Double = xMin + (xMax - xMin) * i / Math.Max(1, numPoints - 1)
                Dim y As Double = Y_SurfaceGeneral(MyN, x, DS, P3)

                Dim ct As New NODE(False)
                ct.X = x
                ct.Z = y
                points.Add(ct)
            Next
        End Sub
        ''' <summary>
        ''' Defaults to the middle of the range. A near-vertical segment returns its x at once;
        ''' otherwise the midpoint of the steepest segment is returned, and ties keep the first one
        ''' found.
        ''' </summary>
        Private Function FindSteepestXCoordinate(ByRef Xground() As Double, ByRef Zground() As Double,
                                          xMin As Double, xMax As Double) As Double
            ' Purpose: Find X coordinate of steepest slope in the range for boundary point generation
            Dim steepestX As Double = (xMin + xMax) / 2.0
            Dim maxSlope As Double = 0.0

            For i As Integer = 1 To Xground.GetUpperBound(0)
                Dim x1 As Double = Xground(i - 1)
                Dim z1 As Double = Zground(i - 1)
                Dim x2 As Double = Xground(i)
                Dim z2 As Double = Zground(i)

                ' Check if segment overlaps with our range
                If Math.Min(x1, x2) <= xMax And Math.Max(x1, x2) >= xMin Then
                    Dim dx As Double = Math.Abs(x2 - x1)
                    Dim dz As Double = Math.Abs(z2 - z1)

                    If dx < 0.001 Then
                        steepestX = x1 : Exit For
                    End If

                    Dim slope As Double = dz / dx
                    If slope > maxSlope Then
                        maxSlope = slope
                        steepestX = (x1 + x2) / 2.0
                    End If
                End If
            Next

            Return steepestX
        End Function
        ''' <summary>
        ''' Generate reasonable custom surface from entrance/exit points with ground intersection prevention
        ''' </summary>
        Public Function GenerateReasonableCustomSurfaceFromNodes(ByRef MyN As Integer, ByRef DS As DesignSection,
                                                 ByRef leftNode As NODE, ByRef rightNode As NODE, ByRef S As ModBorings.SurfaceLine,
                                                 ByRef nP As Integer, ByRef DR_Side As Integer,
                                                 ByRef tempUserCode As General_SoilCode, ByRef MyB As Boring,
                                                 ByRef MySoils As List(Of Soil), ByRef SLS As SlopeSearch,
                                                 ByRef P3 As Project3D_Deep, ByRef Xground() As Double,
                                                 ByRef Zground() As Double, Optional ByVal ForceBelowWalls As Boolean = True) As Boolean
            ' Purpose: Generate reasonable custom surfaces using adaptive circular arcs

            On Error GoTo L0
            ' An error anywhere jumps to L0 and leaves the result False. S has already been
            ' replaced by a new empty SurfaceLine at that point, so the caller's S is overwritten
            ' even on failure.
            GenerateReasonableCustomSurfaceFromNodes = False
            ' Both arrays hold nP + 1 entries. Index 0 is the entry point and index nP the exit
            ' point; later steps change only indices 1 to nP - 1.
            Dim xs(nP) As Double, ys(nP) As Double
            Dim i As Integer
            Dim MinIncrement As Double = 5
            If P3.GeneralInfo.UnitSystem > 1 Then MinIncrement = 1.5
            ' Create new surface line
            S = New ModBorings.SurfaceLine

            ' Set entry and exit points
            If DR_Side <= 0 Then
                xs(0) = leftNode.X
                ys(0) = leftNode.Z
                xs(nP) = rightNode.X
                ys(nP) = rightNode.Z
            Else
                xs(0) = rightNode.X
                ys(0) = rightNode.Z
                xs(nP) = leftNode.X
                ys(nP) = leftNode.Z
            End If

            ' Generate evenly spaced intermediate X positions
            For i = 1 To nP - 1
                ' Even spacing between the two ends. Example: xs(0) = 10, xs(nP) = 50, nP = 4
                ' gives 20, 30, 40.
                xs(i) = xs(0) + (i * (xs(nP) - xs(0)) / nP)
            Next

            ' Calculate terrain-aware minimum depths with proper ground clearance
            Dim terrainAwareMinDepths(nP) As Double
            CalculateTerrainAwareDepths(xs, terrainAwareMinDepths, nP, MyN, DS, P3, Xground, Zground)

            ' The deepest required clearance among the intermediate points. With nP < 2 this range
            ' is empty and GetMaxValueForRange returns 10.
            Dim centerDepth As Double = GetMaxValueForRange(terrainAwareMinDepths, 1, nP - 1)

            Dim circleCenterX As Double, circleCenterY As Double, circleRadius As Double
            GenerateAdaptiveCircularArcParameters(xs(0), ys(0), xs(nP), ys(nP), circleCenterX, circleCenterY, circleRadius, centerDepth)
            Dim attempt As Integer = 1
            ' Each pass recomputes every intermediate Y from the circle, so clamps made in an
            ' earlier pass are discarded. At most three passes run, and the radius shrinks by
            ' MinIncrement after each failed one. If the third pass still fails, its clamped
            ' points are kept as they are.
            Do
                Dim allIntermediatePointsValid As Boolean = True

                ' Calculate circular arc Y-coordinates with strict terrain clearance
                For i = 1 To nP - 1
                    ' Lower half of the circle: y = centerY - sqrt(R^2 - dx^2). Where an X lies
                    ' farther than R from the center, the Max(0, ...) clamp gives y = centerY
                    ' instead of failing. Example: center (50, 60), R = 30, x = 50 gives y = 30.
                    ys(i) = circleCenterY - Math.Sqrt(Math.Max(0, circleRadius ^ 2 - (xs(i) - circleCenterX) ^ 2))

                    ' STRICT CHECK 1: Ensure adequate depth below ground surface
                    Dim groundElevation As Double = Y_SurfaceGeneral(MyN, xs(i), DS, P3)
                    Dim requiredDepth As Double = terrainAwareMinDepths(i)
                    Dim maxAllowedY As Double = groundElevation - requiredDepth
                    If ys(i) > maxAllowedY Then
                        ys(i) = maxAllowedY
                        allIntermediatePointsValid = False
                    End If

                    ' STRICT CHECK 2: Ensure point is truly below the actual ground profile
                    If Not IsPointBelowGroundSegments(xs(i), ys(i), Xground, Zground) Then
                        ' Move point significantly deeper to ensure clearance
                        ys(i) = GetSafeElevationBelowGround(xs(i), Xground, Zground, requiredDepth)
                        allIntermediatePointsValid = False
                    End If
                Next

                ' STRICT CHECK 3: Segment-by-segment ground intersection validation
                For i = 2 To nP - 1
                    If DoesSegmentIntersectGround(xs(i - 1), ys(i - 1), xs(i), ys(i), Xground, Zground) Then
                        ' Find which end of segment is above ground and adjust it
                        If i - 1 > 0 Then
                            AdjustSegmentBelowGround(xs(i - 1), ys(i - 1), xs(i), ys(i), Xground, Zground, terrainAwareMinDepths(i - 1), terrainAwareMinDepths(i))
                            allIntermediatePointsValid = False
                        End If
                    End If
                Next

                If allIntermediatePointsValid Then
                    Exit Do
                Else
                    circleRadius -= MinIncrement
                End If
                attempt += 1
            Loop While attempt <= 3

            ' Apply wall adjustment if requested
            If ForceBelowWalls Then AdjustSurfaceForBelowWallsPreserveBoundary(xs, ys, nP, MyN, DS)

            ' Apply project bottom constraint
            ValidateAndFixGroundIntersectionsPreserveBoundary(xs, ys, nP, Xground, Zground, terrainAwareMinDepths, DS.ProjectInfo.Bottom)
            TensionCrack_AdjustSurface(xs, ys, DS, tempUserCode, MyB, MyN, MySoils, SLS, DR_Side, DS.UseCustomLineMode, False, P3)
            S.GenerateFromXYvalues(xs, ys, False, 0, 0)
            GenerateReasonableCustomSurfaceFromNodes = True
L0:
        End Function
        Private Function GetMaxValueForRange(ByRef values() As Double, startIndex As Integer, endIndex As Integer) As Double
            ' Any invalid or empty range returns a fixed 10.0 instead of throwing, for example
            ' start 1 and end 0 when nP = 1.
            If startIndex > endIndex OrElse startIndex < 0 OrElse endIndex >= values.Length Then Return 10.0

            Dim maxValue As Double = values(startIndex)
            For i As Integer = startIndex + 1 To endIndex
                maxValue = Math.Max(maxValue, values(i))
            Next
            Return maxValue
        End Function
        ''' <summary>
        ''' Boundary points at 0 and nP are never moved. A stage is skipped when none of its walls
        ''' is active. The wall's X range runs between MyWall.X and SurfaceR(0).X.
        ''' </summary>
        Private Sub AdjustSurfaceForBelowWallsPreserveBoundary(ByRef xs() As Double, ByRef ys() As Double,
                                                  nP As Integer, ByVal MyN As Integer, ByRef DS As DesignSection)
            ' Force intermediate points below all active walls
            ' Process all walls up to current stage (all pushed walls carry down)

            Dim ClearDistance As Double = 2.0 ' Minimum clearance below wall

            If DS.ProjectInfo.UnitSystem > 1 Then
                ClearDistance = 0.5
            End If


            ' Process each active wall individually
            For i As Integer = 0 To DS.GetNumberOfWalls()
                If DS.Staging(i).S(MyN).AnyWallIsActive = False Then Continue For

                Dim wallX As Double = DS.Staging(i).MyWall.X
                Dim wallCenterlineEdge As Double = DS.Staging(i).S(MyN).SurfaceR(0).X
                Dim wallBottom As Double = DS.Staging(i).S(MyN).WallBottomActive

                ' Define X-range of this wall (using outer bounds for safety)
                Dim wallXMin As Double = Math.Min(wallX, wallCenterlineEdge)
                Dim wallXMax As Double = Math.Max(wallX, wallCenterlineEdge)

                ' Find the center of the current wall
                Dim currentWallCenterX As Double = (wallX + wallCenterlineEdge) / 2.0
                ' Force points below wall that are within wall bounds
                For j As Integer = 1 To nP - 1
                    If xs(j) >= wallXMin AndAlso xs(j) <= wallXMax Then
                        ' If point is above wall bottom, push it down
                        If ys(j) > wallBottom Then
                            ' Example: wallBottom = -30 with a 2 unit clearance gives -32.
                            ys(j) = wallBottom - ClearDistance

                            ' Apply project bottom constraint
                            If DS.ProjectInfo.Bottom <> 0 Then
                                ' The project bottom wins over the clearance. With Bottom = -31.5
                                ' the point ends at -30.5, still below the wall bottom but with
                                ' less than full clearance.
                                ys(j) = Math.Max(ys(j), DS.ProjectInfo.Bottom + 1.0)
                            End If
                        End If
                    End If
                Next

                ' Find closest intermediate point to current wall center that's not a boundary point
                Dim closestToCenterIndex As Integer = FindClosestNonBoundaryPointToWallCenter(xs, nP, currentWallCenterX)

                ' Force the closest intermediate point to be exactly at wall center
                If closestToCenterIndex > 0 AndAlso closestToCenterIndex < nP Then  ' Exclude boundary points
                    ' Only adjust if the point is not already at the wall center
                    If Math.Abs(xs(closestToCenterIndex) - currentWallCenterX) > 0.5 Then
                        ' Verify this point won't be a boundary point after adjustment
                        ' Check that moving this point won't make it an extremum
                        Dim validToMove As Boolean = True

                        ' For interior points, ensure moving them doesn't make them boundary points
                        ' A point becomes a boundary point if it's an extremum (min or max X in its neighborhood)
                        If closestToCenterIndex > 1 AndAlso currentWallCenterX <= xs(closestToCenterIndex - 1) Then
                            validToMove = False ' Would become a minimum
                        End If
                        If closestToCenterIndex < nP - 1 AndAlso currentWallCenterX >= xs(closestToCenterIndex + 1) Then
                            validToMove = False ' Would become a maximum
                        End If

                        ' Never move the actual boundary points (indices 0 and nP)
                        If closestToCenterIndex = 1 AndAlso currentWallCenterX <= xs(0) Then
                            validToMove = False ' Would become a minimum
                        End If
                        If closestToCenterIndex = nP - 1 AndAlso currentWallCenterX >= xs(nP) Then
                            validToMove = False ' Would become a maximum
                        End If

                        If validToMove Then
                            ' Move the closest non-boundary point to wall center
                            xs(closestToCenterIndex) = currentWallCenterX

                            ' Force it below the wall
                            ys(closestToCenterIndex) = wallBottom - ClearDistance

                            ' Apply project bottom constraint
                            If DS.ProjectInfo.Bottom <> 0 Then
                                ys(closestToCenterIndex) = Math.Max(ys(closestToCenterIndex), DS.ProjectInfo.Bottom + 1.0)
                            End If
                        End If
                    End If
                End If

                ' Handle segments that cross wall boundaries - FORCE crossing segments below wall
                For j As Integer = 2 To nP - 1
                    If DoesSegmentCrossWall(xs(j - 1), ys(j - 1), xs(j), ys(j), wallXMin, wallXMax, wallBottom) Then
                        ' Force both endpoints of crossing segments to be below wall (respecting boundaries)
                        If j - 1 > 0 AndAlso xs(j - 1) >= wallXMin AndAlso xs(j - 1) <= wallXMax AndAlso ys(j - 1) > wallBottom Then
                            ys(j - 1) = wallBottom - ClearDistance
                            ' Apply project bottom constraint
                            If DS.ProjectInfo.Bottom <> 0 Then
                                ys(j - 1) = Math.Max(ys(j - 1), DS.ProjectInfo.Bottom + 1.0)
                            End If
                        End If
                        If xs(j) >= wallXMin AndAlso xs(j) <= wallXMax AndAlso ys(j) > wallBottom Then
                            ys(j) = wallBottom - ClearDistance
                            ' Apply project bottom constraint
                            If DS.ProjectInfo.Bottom <> 0 Then
                                ys(j) = Math.Max(ys(j), DS.ProjectInfo.Bottom + 1.0)
                            End If
                        End If
                    End If
                Next
            Next
        End Sub
        Private Function FindClosestNonBoundaryPointToWallCenter(ByRef xs() As Double, nP As Integer, wallCenterX As Double) As Integer
            ' Find the closest intermediate point to wall center (excluding boundary points)
            Dim closestIndex As Integer = -1
            Dim minDistance As Double = Double.MaxValue

            For i As Integer = 1 To nP - 1  ' Skip boundary points (0 and nP)
                Dim distance As Double = Math.Abs(xs(i) - wallCenterX)
                If distance < minDistance Then
                    minDistance = distance
                    closestIndex = i
                End If
            Next

            Return closestIndex
        End Function
        ''' <summary>
        ''' Same as the method above, except that the clearance is always 2 whatever the unit
        ''' system, and no point is moved to the wall center.
        ''' </summary>
        Private Sub AdjustSurfaceForBelowWallsPreserveBoundary_SIMPLE(ByRef xs() As Double, ByRef ys() As Double,
                                          nP As Integer, ByVal MyN As Integer, ByRef DS As DesignSection)
            ' Preserve boundary points while forcing intermediate points below wall
            Dim ClearDistance As Double = 2.0

            ' Process each active wall individually
            For i As Integer = 0 To DS.GetNumberOfWalls()
                If DS.Staging(i).S(MyN).AnyWallIsActive = False Then Continue For

                Dim wallX As Double = DS.Staging(i).MyWall.X
                Dim wallCenterlineEdge As Double = DS.Staging(i).S(MyN).SurfaceR(0).X
                Dim wallBottom As Double = DS.Staging(i).S(MyN).WallBottomActive

                ' Define X-range of this wall
                Dim wallXMin As Double = Math.Min(wallX, wallCenterlineEdge)
                Dim wallXMax As Double = Math.Max(wallX, wallCenterlineEdge)

                ' Force INTERMEDIATE points below wall (skip boundary points at index 0 and nP)
                For j As Integer = 1 To nP - 1
                    If xs(j) >= wallXMin AndAlso xs(j) <= wallXMax Then
                        ' If point is above wall bottom, push it down
                        If ys(j) > wallBottom Then
                            ys(j) = wallBottom - ClearDistance

                            ' Apply project bottom constraint
                            If DS.ProjectInfo.Bottom <> 0 Then
                                ys(j) = Math.Max(ys(j), DS.ProjectInfo.Bottom + 1.0)
                            End If
                        End If
                    End If
                Next

                ' Handle segments that cross wall boundaries (but preserve boundary points)
                For j As Integer = 2 To nP - 1
                    If DoesSegmentCrossWall(xs(j - 1), ys(j - 1), xs(j), ys(j), wallXMin, wallXMax, wallBottom) Then
                        ' Force both endpoints of crossing segments to be below wall (if they're within wall bounds)
                        If xs(j - 1) >= wallXMin AndAlso xs(j - 1) <= wallXMax AndAlso ys(j - 1) > wallBottom Then
                            ys(j - 1) = wallBottom - ClearDistance
                            ' Apply project bottom constraint
                            If DS.ProjectInfo.Bottom <> 0 Then
                                ys(j - 1) = Math.Max(ys(j - 1), DS.ProjectInfo.Bottom + 1.0)
                            End If
                        End If
                        If xs(j) >= wallXMin AndAlso xs(j) <= wallXMax AndAlso ys(j) > wallBottom Then
                            ys(j) = wallBottom - ClearDistance
                            ' Apply project bottom constraint
                            If DS.ProjectInfo.Bottom <> 0 Then
                                ys(j) = Math.Max(ys(j), DS.ProjectInfo.Bottom + 1.0)
                            End If
                        End If
                    End If
                Next
            Next
        End Sub
        ''' <summary>
        ''' Only lowers points, because Min is taken against the safe elevation. A project bottom
        ''' raises that limit to bottom + 1, and a point already below it is not lifted. Example:
        ''' safe = -40, bottom = -35 gives a limit of -34; ys = -30 becomes -34, and ys = -38 stays
        ''' -38.
        ''' </summary>
        Private Sub ValidateAndFixGroundIntersectionsPreserveBoundary(ByRef xs() As Double, ByRef ys() As Double, nP As Integer,
                ByRef Xground() As Double, ByRef Zground() As Double, ByRef minDepths() As Double,
                projectBottom As Double)
            ' Purpose: Final validation using ground profile with project bottom constraint
            ' ONLY adjust intermediate points (skip boundary points at indices 0 and nP)
            For i As Integer = 1 To nP - 1
                Dim safeElevation As Double = GetSafeElevationBelowGround(xs(i), Xground, Zground, minDepths(i))
                ' A Bottom of 0 is taken as no bottom constraint.
                If projectBottom <> 0 Then safeElevation = Math.Max(safeElevation, projectBottom + 1)
                ys(i) = Math.Min(ys(i), safeElevation)
            Next
        End Sub
        ''' <summary>
        ''' Worked example: nP = 10, i = 5, local steepness 0.25 gives (3 + 5 + 0.25^0.5 * 6) * 1.0
        ''' = 11. At i = 0 the same steepness gives (3 + 0 + 3) * 0.4 = 2.4.
        ''' </summary>
        Private Sub CalculateTerrainAwareDepths(ByRef xs() As Double, ByRef minDepths() As Double, nP As Integer, ByVal MyN As Integer, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep,
                                       ByRef Xground() As Double, ByRef Zground() As Double)
            ' Purpose: Calculate minimum depths that ensure adequate clearance while staying close to ground
            For i As Integer = 0 To nP
                Dim groundElevation As Double = Y_SurfaceGeneral(MyN, xs(i), DS, P3)

                ' Base depth
                Dim baseDepth As Double = 3.0

                ' Variation along slope
                Dim progressiveDepth As Double = 5.0 * Math.Sin(If(nP = 0, 0, i * 1.0 / nP) * Math.PI)

                ' Local terrain steepness factor
                Dim localSteepness As Double = CalculateLocalTerrainSteepness(xs(i), Xground, Zground)
                Dim steepnessDepth As Double = Math.Sqrt(localSteepness) * 6.0

                ' Calculate distance-based reduction - closer to boundaries can be shallower
                Dim boundaryProximityReduction As Double = CalculateBoundaryProximityReduction(i, nP, xs, Zground)

                ' Combine with boundary proximity reduction, then apply reasonable caps
                minDepths(i) = (baseDepth + progressiveDepth + steepnessDepth) * boundaryProximityReduction

                ' Maximum cap to keep surface shallower overall
                minDepths(i) = Math.Min(minDepths(i), 15.0)  ' Cap at 15 depth maximum

                ' Apply project bottom constraint
                If DS.ProjectInfo.Bottom <> 0 Then
                    ' Keeps the required depth at least 1 unit above the project bottom. If the
                    ' ground is already within 1 unit of the bottom, the depth is set to 1.
                    Dim maxDepthForBottom As Double = groundElevation - DS.ProjectInfo.Bottom - 1.0
                    If maxDepthForBottom > 0 Then
                        minDepths(i) = Math.Min(minDepths(i), maxDepthForBottom)
                    Else
                        minDepths(i) = 1.0  ' Minimum one unit clearance
                    End If
                End If

                ' Absolute minimum 2 units depth
                minDepths(i) = Math.Max(minDepths(i), 2.0)

            Next
        End Sub
        ''' <summary>
        ''' The factor runs from 0.4 at either end to 1.0 at the middle. Example: nP = 10, index 2
        ''' gives proximity 0.4 and factor 0.64. Arrays with nP &lt;= 2 always get 1.0.
        ''' </summary>
        Private Function CalculateBoundaryProximityReduction(index As Integer, nP As Integer, ByRef xs() As Double, ByRef Zground() As Double) As Double
            ' Purpose: Calculate reduction factor based on proximity to boundaries - closer to boundaries allows shallower depths
            If nP <= 2 Then Return 1.0  ' No reduction for very small arrays

            ' Calculate how close this point is to either boundary (0 or 1.0)
            Dim proximityToBoundary As Double

            If index <= nP / 2 Then
                ' Point is in first half, closer to left boundary (index 0)
                proximityToBoundary = (index * 2.0) / nP
            Else
                ' Point is in second half, closer to right boundary (index nP)
                proximityToBoundary = ((nP - index) * 2.0) / nP
            End If

            ' Apply reduction: boundary points (proximity = 0) get 40% of normal depth
            ' center points (proximity = 1.0) get 100% of normal depth
            Dim reductionFactor As Double = 0.4 + (0.6 * proximityToBoundary)

            Return reductionFactor
        End Function
        ''' <summary>
        ''' Looks at segments whose midpoint lies within 20 units of x. Any near-vertical segment
        ''' (dx &lt;= 0.001) returns 1 at once.
        ''' </summary>
        Private Function CalculateLocalTerrainSteepness(x As Double, ByRef Xground() As Double, ByRef Zground() As Double) As Double
            ' Purpose: Calculate local terrain steepness coefficient (0-1 scale, where 1 = very steep)
            Dim maxSteepness As Double = 0.0

            ' Look at terrain segments near the given X coordinate
            Dim searchRadius As Double = 20.0  ' Look 20 units on either side

            For i As Integer = 1 To Xground.GetUpperBound(0)
                Dim x1 As Double = Xground(i - 1)
                Dim z1 As Double = Zground(i - 1)
                Dim x2 As Double = Xground(i)
                Dim z2 As Double = Zground(i)

                ' Check if this segment is near our target X
                If Math.Abs((x1 + x2) / 2 - x) <= searchRadius Then
                    Dim dx As Double = Math.Abs(x2 - x1)
                    Dim dz As Double = Math.Abs(z2 - z1)

                    If dx > 0.001 Then
                        Dim slope As Double = dz / dx
                        maxSteepness = Math.Max(maxSteepness, slope)
                    Else
                        Return 1.0  ' Very steep (vertical segment)
                    End If
                End If
            Next

            ' Normalize steepness to 0-1 scale
            Return Math.Min(maxSteepness / 2.0, 1.0)  ' Reduced sensitivity by dividing by 2
        End Function

    End Class
End Module
End Namespace
