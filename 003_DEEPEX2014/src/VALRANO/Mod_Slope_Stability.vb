Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_HelicalPileResults
Imports DEEPEX2014.MOD_NewDrawingFunctions
Imports DEEPEX2014.MOD_NodeClass
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.ModBorings
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.MODsoils

Namespace DEEPEX2014
Partial Module MOD_SlopeStabl

Partial Class SlidingSurface

#Region "properties"

#End Region

    ''' <summary>
    ''' Generates adaptive circular arc parameters that can handle extreme depth scenarios
    ''' This improved method prevents deep surfaces from being "clipped" by downhill terrain
    ''' </summary>
    Private Sub GenerateAdaptiveCircularArcParameters(x1 As Double, y1 As Double, x2 As Double, y2 As Double,
                                                      ByRef yc As Double, ByRef xc As Double, ByRef r As Double,
                                                      maxMinDepth As Double)
        ' Fits a circle through (x1,y1) and (x2,y2) whose centre sits above the higher end, so the
        ' lower half of the circle sags below the chord. maxMinDepth raises the centre, which
        ' widens the radius and deepens the sag.
        Dim dx As Double = x2 - x1
        Dim dy As Double = y2 - y1

        ' Handle special case where points are vertically aligned
        ' In this case, create a circle that extends well above the points
        If Math.Abs(dx) < 0.001 Then
            ' With dx near zero the general formula would divide by almost 2*0, so this branch
            ' places the centre at the mean x instead.
            xc = (x1 + x2) / 2
            ' Set center high above both points to ensure circle doesn't intersect points
            ' or ground between them downhill
            ' Center elevation = higher point + half the vertical dist + margin for minimum depth
            ' This ensures the circle extends substantially below the line connecting the points
            yc = Math.Max(y1, y2) + Math.Abs(dy) * 0.5 + maxMinDepth
            ' Radius = distance to either point (same distance to both)
            r = Math.Sqrt((xc - x1) ^ 2 + (yc - y1) ^ 2)
        Else
            ' Use perpendicular bisector equation with x=con-intercept form
            ' to solve for circle center with high elevation margin
            ' Start with a high elevation above the higher point
            ' Use maxMinDepth / 20 (or at least 0.5) as the vertical offset to ensure enough separation
            Dim verticalOffset As Double = Math.Max(0.5, maxMinDepth / 20)
            ' For example, maxMinDepth = 20 gives verticalOffset = max(0.5, 1) = 1. With y1 = 0
            ' and y2 = 4 that puts yc at 4 + 1*4 + 20 = 28. When dy = 0 the offset term drops out
            ' and yc = y + maxMinDepth.
            yc = Math.Max(y1, y2) + verticalOffset * Math.Abs(dy) + maxMinDepth
            ' Setting equal distances from (xc,yc) to both ends and holding yc fixed gives this
            ' expression for xc, so the formula needs dx to be non-zero.
            xc = (x2 ^ 2 - 2 * yc * y2 + y2 ^ 2 - x1 ^ 2 + 2 * yc * y1 - y1 ^ 2) / (2 * dx)
            ' Calculate radius
            r = Math.Sqrt((xc - x1) ^ 2 + (yc - y1) ^ 2)
        End If
    End Sub

    ''' <summary>
    ''' Checks if a point is below the ground surface
    ''' </summary>
    ''' <param name="x">X coordinate</param>
    ''' <param name="y">Y coordinate</param>
    ''' <param name="Xground">Ground X coordinates</param>
    ''' <param name="Zground">Ground Y coordinates</param>
    ''' <returns>True if point is below ground</returns>
    Private Function IsPointBelowGroundSegments(x As Double, y As Double, ByRef Xground() As Double, ByRef Zground() As Double) As Boolean
        ' First, check if point is below the ground
        For i As Integer = 1 To Xground.GetUpperBound(0)
            ' A point fails if any ground segment whose x-span covers it puts it less than 1 below
            ' that segment. If no segment covers x, or the ground has fewer than two points, the
            ' function returns True.
            Dim groundX1 As Double = Xground(i - 1)
            Dim groundZ1 As Double = Zground(i - 1)
            Dim groundX2 As Double = Xground(i)
            Dim groundZ2 As Double = Zground(i)
            ' Check if x is within ground segment range
            If x >= Math.Min(groundX1, groundX2) And x <= Math.Max(groundX1, groundX2) Then
                ' Find ground elevation at x
                Dim groundZ As Double
                ' On a vertical ground segment the lower end is used, so the test is made against
                ' the lower edge of the step.
                If Math.Abs(groundX2 - groundX1) < 0.001 Then
                    groundZ = Math.Min(groundZ1, groundZ2)
                Else
                    Dim fraction = (x - groundX1) / (groundX2 - groundX1)
                    groundZ = groundZ1 + fraction * (groundZ2 - groundZ1)
                End If
                ' If the point is above ground or less than 1ft below it, it's not valid
                If y >= (groundZ - 1) Then Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Gets a safe surface elevation below ground at a given X location
    ''' </summary>
    ''' <param name="x">X coordinate</param>
    ''' <param name="Xground">Ground X coordinates</param>
    ''' <param name="Zground">Ground Y coordinates</param>
    ''' <param name="minDepth">Minimum depth below ground</param>
    ''' <returns>Safe surface elevation</returns>
    Private Function GetSafeElevationBelowGround(x As Double, ByRef Xground() As Double, ByRef Zground() As Double,
                                                minDepth As Double) As Double
        ' Find the lowest ground elevation near this x
        Dim topmostGroundZ As Double = Double.MaxValue

        ' Find ground elevation at x
        For i As Integer = 1 To Xground.GetUpperBound(0)
            ' Every segment within 5 of x counts, and the fraction is clamped to 0..1, so a
            ' segment that does not reach x contributes its nearer end. The lowest of these
            ' elevations is kept. For ground (0,10)-(10,20), x = 12 and minDepth 3, the clamped
            ' end elevation 20 gives 17.
            Dim groundX1 As Double = Xground(i - 1)
            Dim groundZ1 As Double = Zground(i - 1)
            Dim groundX2 As Double = Xground(i)
            Dim groundZ2 As Double = Zground(i)
            ' Check if x is within a reasonable range of the ground segment
            If x >= Math.Min(groundX1, groundX2) - 5 And x <= Math.Max(groundX1, groundX2) + 5 Then
                ' Find ground elevation at x
                If Math.Abs(groundX2 - groundX1) < 0.001 Then
                    ' Vertical segment
                    topmostGroundZ = Math.Min(topmostGroundZ, Math.Min(groundZ1, groundZ2))
                Else
                    ' Interpolate for sloped segment
                    Dim fraction = Math.Max(0, Math.Min(1, (x - groundX1) / (groundX2 - groundX1)))
                    Dim groundZ = groundZ1 + fraction * (groundZ2 - groundZ1)
                    topmostGroundZ = Math.Min(topmostGroundZ, groundZ)
                End If
            End If
        Next
        ' If no ground found, use a reasonable elevation
        If topmostGroundZ = Double.MaxValue Then
            ' When no segment lies within 5 of x, ground is taken as 0 and the result is simply
            ' -minDepth.
            topmostGroundZ = 0
        End If
        ' Return a surface elevation that's the minimum depth below the lowest ground found
        Return topmostGroundZ - minDepth
    End Function

    ''' <summary>
    ''' Checks if a line segment intersects with the ground surface
    ''' </summary>
    ''' <param name="x1">X of first point</param>
    ''' <param name="y1">Y of first point</param>
    ''' <param name="x2">X of second point</param>
    ''' <param name="y2">Y of second point</param>
    ''' <param name="Xground">Ground X coordinates</param>
    ''' <param name="Zground">Ground Y coordinates</param>
    ''' <returns>True if segment crosses or connects with ground</returns>
    Private Function DoesSegmentIntersectGround(x1 As Double, y1 As Double, x2 As Double, y2 As Double,
                                              ByRef Xground() As Double, ByRef Zground() As Double) As Boolean
        ' Get min and max x for the segment
        Dim minX As Double = Math.Min(x1, x2)
        Dim maxX As Double = Math.Max(x1, x2)
        Dim maxY As Double = Math.Max(y1, y2)

        ' Check against each ground segment
        For i As Integer = 1 To Xground.GetUpperBound(0)
            ' This is a coarse test that does not interpolate. It reports True when the segments
            ' overlap in x and the higher end of the segment is above the lower end of the ground
            ' segment minus 2. Steep ground segments are therefore flagged even when the segment
            ' lies well below them.
            Dim groundX1 As Double = Xground(i - 1)
            Dim groundZ1 As Double = Zground(i - 1)
            Dim groundX2 As Double = Xground(i)
            Dim groundZ2 As Double = Zground(i)
            Dim groundMinX As Double = Math.Min(groundX1, groundX2)
            Dim groundMaxX As Double = Math.Max(groundX1, groundX2)
            Dim groundMinZ As Double = Math.Min(groundZ1, groundZ2)
            ' Check if the segments overlap in x-range
            If maxX >= groundMinX And minX <= groundMaxX Then
                ' If the highest point of our segment is near or above the ground,
                ' we consider it an intersection
                If maxY >= (groundMinZ - 2) Then Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Adjusts a segment so both points are below the ground surface
    ''' </summary>
    ''' <param name="x1">X of first point, returned adjusted</param>
    ''' <param name="y1">Y of first point, returned adjusted</param>
    ''' <param name="x2">X of second point, returned adjusted</param>
    ''' <param name="y2">Y of second point, returned adjusted</param>
    ''' <param name="Xground">Ground X coordinates</param>
    ''' <param name="Zground">Ground Y coordinates</param>
    ''' <param name="minDepth1">Minimum depth for first point</param>
    ''' <param name="minDepth2">Minimum depth for second point</param>
    Private Sub AdjustSegmentBelowGround(ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double,
                                        ByRef Xground() As Double, ByRef Zground() As Double,
                                        minDepth1 As Double, minDepth2 As Double)
        ' Get safe elevations below ground
        Dim safeY1 As Double = GetSafeElevationBelowGround(x1, Xground, Zground, minDepth1)
        ' Points are only ever lowered, never raised. A point already deeper than the safe
        ' elevation keeps its elevation.
        Dim safeY2 As Double = GetSafeElevationBelowGround(x2, Xground, Zground, minDepth2)
        ' Adjust points to be below ground - use lower of safe or current elevation
        y1 = Math.Min(y1, safeY1)
        y2 = Math.Min(y2, safeY2)
    End Sub

    ''' <summary>
    ''' Final validation pass to ensure no surface point intersects ground
    ''' </summary>
    ''' <param name="xs">X coordinates</param>
    ''' <param name="ys">Y coordinates</param>
    ''' <param name="nP">Number of points</param>
    ''' <param name="Xground">Ground X coordinates</param>
    ''' <param name="Zground">Ground Y coordinates</param>
    ''' <param name="minDepths">Array of minimum depths for each point</param>
    ''' <param name="projectBottom">Project bottom elevation</param>
    Private Sub ValidateAndFixGroundIntersections(ByRef xs() As Double, ByRef ys() As Double, nP As Integer,
                                                 ByRef Xground() As Double, ByRef Zground() As Double,
                                                 ByRef minDepths() As Double, projectBottom As Double)
        ' Validate each point
        For i As Integer = 0 To nP
            ' xs, ys and minDepths must each hold indices 0 through nP.
            Dim safeElevation As Double = GetSafeElevationBelowGround(xs(i), Xground, Zground, minDepths(i))
            ' A projectBottom of 0 means no bottom limit. When the ground-based limit falls below
            ' projectBottom + 1, the bottom limit wins, so a point can end up less than its
            ' minDepth below ground.
            If projectBottom <> 0 Then
                safeElevation = Math.Max(safeElevation, projectBottom + 1)
            End If
            ' Use the lower of the current or safe elevation
            ys(i) = Math.Min(ys(i), safeElevation)
        Next
    End Sub

    ''' <summary>
    ''' Gets the maximum value from an array
    ''' </summary>
    ''' <param name="values">Array of values</param>
    ''' <returns>Maximum value</returns>
    Private Function GetMaxValue(ByRef values() As Double) As Double
        ' An empty array fails on values(0), so callers must pass at least one element.
        Dim result As Double = values(0)
        For i As Integer = 1 To values.GetUpperBound(0)
            result = Math.Max(result, values(i))
        Next
        Return result
    End Function

    ''' <summary>
    ''' when wall load was applied, created custom surface to allow simplified meyerhof approach
    ''' Completely rewritten to ensure always below ground validations
    ''' </summary>
    Public Function GenerateReasonableCustomSurfaceFromNodes_OLD(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef leftNode As NODE, ByRef rightNode As NODE,
                                                            ByRef S As SurfaceLine, ByRef nP As Integer, ByRef DR_Side As Integer, ByRef tempUserCode As General_SoilCode,
                                                            ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef SLS As SlopeSearch, ByRef P3 As Project3D_Deep,
                                                            ByRef Xground() As Double, ByRef Zground() As Double, Optional ForceBelowWalls As Boolean = True) As Boolean
        ' Any runtime error jumps to L0 and returns False. S may then hold a partly built or empty
        ' surface.
        On Error GoTo L0
        Dim keepGoing As Boolean = False
        ' Create surface points
        Dim xs(nP) As Double
        Dim ys(nP) As Double
        ' The caller's S is replaced before any point is built, so its previous surface is gone
        ' even when False is returned.
        S = New SurfaceLine
        ' Set endpoints
        If DR_Side <= 0 Then
            ' A DR_Side of 0 or less starts the surface at the left node. A positive DR_Side
            ' starts at the right node, so xs then runs right to left.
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
        ' Generate X coordinates
        For i = 1 To nP - 1
            ' Interior x values are evenly spaced. For nP = 4 between 0 and 20 they are 5, 10 and
            ' 15.
            xs(i) = xs(0) + i * (xs(nP) - xs(0)) / nP
        Next
        ' Create a simple circular arc that's guaranteed to be below ground
        ' Calculate circle parameters
        Dim yc As Double
        Dim xc As Double
        Dim r As Double
        ' Interior points take the lower of the arc and the ground minus a depth. That depth grows
        ' from 5 near the start to just under 15 near the end, so with nP = 4 the middle point
        ' must sit 10 below ground. The endpoints stay at the node elevations at this stage.
        GenerateCircularArcParameters(xs(0), ys(0), xs(nP), ys(nP), yc, xc, r)
        ' Generate circular arc that bulges down
        For i = 1 To nP - 1
            ' Standard circular arc
            ys(i) = yc - Math.Sqrt(Math.Max(0, r ^ 2 - (xs(i) - xc) ^ 2))
            ' Get the ground elevation at this point
            Dim groundY As Double = Y_SurfaceGeneral(MyN, xs(i), DS, P3)
            ' Calculate fraction along arc
            Dim fraction = i / nP
            ' Calculate minimum depth from ground based on position in arc
            Dim minDepth = 5 + fraction * 10
            ' Ensure point is below ground by the calculated minimum depth
            ys(i) = Math.Min(ys(i), groundY - minDepth)
        Next
        ' Force segments below walls
        If ForceBelowWalls Then
            ' Wall clearance is applied before the ground passes and the tension-crack adjustment.
            ' This step also covers the endpoints, so a node inside a wall's x-range can be
            ' lowered here.
            AdjustSurfaceForBelowWalls(xs, ys, nP, MyN, DS)
        End If
        ' Apply surface constraints
        ApplySurfaceConstraints(xs, ys, nP, DS, Xground, Zground, P3, MyN)
        TensionCrack_AdjustSurface(xs, ys, DS, tempUserCode, MyB, MyN, MySoils, SLS, DR_Side, DS.UseCustomLineMode, False, P3)
        ' Generate surface
        S.GenerateFromXYvalues(xs, ys, False, 0, 0)
        keepGoing = True
L0:
        GenerateReasonableCustomSurfaceFromNodes_OLD = keepGoing
    End Function

    ''' <summary>
    ''' Adjusts surface elevations to position points below walls
    ''' </summary>
    Private Sub AdjustSurfaceForBelowWalls(ByRef xs() As Double, ByRef ys() As Double, nP As Integer,
                                          MyN As Integer, ByRef DS As DesignSection)
        ' Use a more realistic minimum distance from wall
        Dim physicalClearance As Double = 2.0 ' 2 feet clearance below walls to prevent artifacts
        ' Loop through walls
        For w = 0 To DS.GetNumberOfWalls()
            ' Only consider active walls
            If Not DS.Staging(w).S(MyN).AnyWallIsActive Then Continue For
            ' A wall's x-range runs from its X to the first point of its SurfaceR. The return
            ' value of GetNumberOfWalls is used as an inclusive upper index.
            Dim wallX As Double = DS.Staging(w).MyWall.X
            Dim wallTipX As Double = DS.Staging(w).S(MyN).SurfaceR(0).X
            Dim wallY As Double = DS.Staging(w).S(MyN).WallBottomActive
            Dim xLow As Double = Math.Min(wallX, wallTipX)
            Dim xHigh As Double = Math.Max(wallX, wallTipX)
            ' Check and adjust points within the wall x-range
            For i = 0 To nP
                ' Check if point is in wall x-range
                If xs(i) >= xLow And xs(i) <= xHigh Then
                    ' If point is above wall bottom, move it just below wall bottom
                    If ys(i) > wallY Then
                        ' Points move to 2 below the wall bottom. The project bottom clamp that
                        ' follows takes precedence, so with a high bottom a point may stay above
                        ' wallY - 2.
                        ys(i) = wallY - physicalClearance
                        ' Still keep it above project bottom for safety
                        If DS.ProjectInfo.Bottom <> 0 Then
                            ys(i) = Math.Max(ys(i), DS.ProjectInfo.Bottom + 1)
                        End If
                    End If
                End If
            Next
            ' Better detection of intersections with wall
            For i = 1 To nP
                ' Only segment ends that lie inside the wall x-range are lowered. A flagged
                ' segment whose two ends both lie outside the range is left unchanged.
                If DoesSegmentCrossWall(xs(i - 1), ys(i - 1), xs(i), ys(i), xLow, xHigh, wallY) Then
                    ' Point(s) crossing the wall should be moved below
                    If xs(i - 1) >= xLow And xs(i - 1) <= xHigh And ys(i - 1) > wallY Then
                        ys(i - 1) = wallY - physicalClearance
                        ' Keep above project bottom
                        If DS.ProjectInfo.Bottom <> 0 Then
                            ys(i - 1) = Math.Max(ys(i - 1), DS.ProjectInfo.Bottom + 1)
                        End If
                    End If
                    If xs(i) >= xLow And xs(i) <= xHigh And ys(i) > wallY Then
                        ys(i) = wallY - physicalClearance
                        ' Keep above project bottom
                        If DS.ProjectInfo.Bottom <> 0 Then
                            ys(i) = Math.Max(ys(i), DS.ProjectInfo.Bottom + 1)
                        End If
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Checks if a line segment crosses a wall
    ''' </summary>
    Private Function DoesSegmentCrossWall(x1 As Double, y1 As Double, x2 As Double, y2 As Double,
                                         wallXMin As Double, wallXMax As Double, wallBottom As Double) As Boolean
        ' Check if segment's x-range intersects wall's x-range
        Dim segXMin As Double = Math.Min(x1, x2)
        ' The result is True whenever the x-ranges overlap, touching included, and the higher end
        ' is above the wall bottom. The inner x check repeats the outer one, so it adds no further
        ' condition.
        Dim segXMax As Double = Math.Max(x1, x2)
        ' No intersection if segment's x-range is outside wall's x-range
        If segXMax < wallXMin Or segXMin > wallXMax Then
            Return False
        End If
        ' Get segment's y-range
        Dim segYMin As Double = Math.Min(y1, y2)
        Dim segYMax As Double = Math.Max(y1, y2)
        ' Check if any point of the segment is above wall bottom within wall's x-range
        If segYMax > wallBottom Then
            ' At least part of the segment is above wall bottom
            ' Check if the segment lies within wall's x-range
            If segXMax >= wallXMin And segXMin <= wallXMax Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Calculates circular arc parameters
    ''' </summary>
    Private Sub GenerateCircularArcParameters(x1 As Double, y1 As Double, x2 As Double, y2 As Double,
                                             ByRef yc As Double, ByRef xc As Double, ByRef r As Double)
        Dim dx As Double = x2 - x1
        Dim dy As Double = y2 - y1
        If Math.Abs(dx) < 0.001 Then
            ' Same x-coordinate - create a semicircle
            xc = (x1 + x2) / 2
            ' The centre is raised by a quarter of the drop above the higher end.
            yc = Math.Max(y1, y2) + Math.Abs(dy) * 0.25
            r = Math.Sqrt((xc - x1) ^ 2 + (yc - y1) ^ 2)
        Else
            ' Use perpendicular bisector equation with x=con-intercept form
            ' to solve for circle center and create the largest radius /standard circle
            yc = Math.Max(y1, y2) + 0.25 * Math.Abs(dy)
            ' This uses the same equal-distance solution for xc. For (0,0)-(10,0), yc = 0, xc = 5
            ' and r = 5, which is a semicircle. For (0,0)-(10,4), yc = 5, xc = 76/20 = 3.8 and r
            ' is about 6.28.
            xc = (x2 ^ 2 - 2 * yc * y2 + y2 ^ 2 - x1 ^ 2 + 2 * yc * y1 - y1 ^ 2) / (2 * dx)
            ' Calculate radius
            r = Math.Sqrt((xc - x1) ^ 2 + (yc - y1) ^ 2)
        End If
    End Sub

    ''' <summary>
    ''' Applies a series of constraints to ensure the surface is valid
    ''' </summary>
    Private Sub ApplySurfaceConstraints(ByRef xs() As Double, ByRef ys() As Double, nP As Integer,
                                       ByRef DS As DesignSection, ByRef Xground() As Double, ByRef Zground() As Double,
                                       ByRef P3 As Project3D_Deep, MyN As Integer)
        ' Combined approach to ensure points are properly positioned
        ' First pass: shift middle points down proportionally
        Dim totalShift As Double = Math.Max(5, Math.Abs(ys(nP) - ys(0)))
        ' Each step is totalShift/nP, with totalShift at least 5. For ends at 100 and 80 with nP =
        ' 10 the step is 20/10 = 2. For level ends with nP = 10 it is 0.5.
        For i = 1 To nP - 1
            Do
                Dim gY As Double = Y_SurfaceGeneral(MyN, xs(i), DS, P3)
                ' A point at or above ground is set directly to one step below the ground at its
                ' x. The next pass of the loop then finds it below ground and exits, so each point
                ' is adjusted at most once.
                If ys(i) >= gY Then
                    ys(i) = gY - totalShift / nP
                    ' The bottom is compared here even when it is 0. Exit For ends the whole first
                    ' pass, leaving later points unchecked, but the second pass still runs.
                    If ys(i) < DS.ProjectInfo.Bottom Then Exit For ' Stop shifting if reach project bottom
                Else
                    Exit Do ' Move on once no longer intersecting ground
                End If
            Loop
        Next
        Dim intX As Double = Nothing
        Dim intY As Double = Nothing
        ' Second pass: shift points until no path segment crosses ground
        For i = 2 To nP - 1
            Do
                ' Only ys(i-1) is lowered, one step at a time, until segment (i-1,i) clears the
                ' ground. Segments 0-1 and nP-1 to nP are never tested, and neither endpoint moves
                ' in this routine. Exit Sub abandons all remaining segments once a point passes
                ' below the bottom.
                If Mod_Math.Path_Segment_Intersect_Array(Xground, Zground, xs(i - 1), ys(i - 1), xs(i), ys(i), intX, intY) Then
                    ys(i - 1) -= totalShift / nP
                    If ys(i - 1) < DS.ProjectInfo.Bottom Then
                        Exit Sub
                    End If
                Else
                    Exit Do
                End If
            Loop
        Next
    End Sub

    Public Sub ResizeNailResults(ByRef n As Integer, ByRef isPreserve As Boolean)
        ' For n >= 0 all seven arrays get indices 0..n. With isPreserve the existing values up to
        ' the new bound are kept.
        If n >= 0 Then
            If isPreserve = False Then
                ReDim Me.NailForcesMOB(n)
                ReDim Me.NailForces(n)
                ReDim Me.NailIint(n)
                ReDim Me.NailXint(n)
                ReDim Me.NailZint(n)
                ReDim Me.NailT(n)
                ' The first NailTC dimension stays fixed at 0..4, one entry per case. ReDim
                ' Preserve may only change the last dimension of a multi-dimensional array, so
                ' changing the 4 in the Preserve branch would throw.
                ReDim Me.NailTC(4, n)
            Else
                ReDim Preserve Me.NailForcesMOB(n)
                ReDim Preserve Me.NailForces(n)
                ReDim Preserve Me.NailIint(n)
                ReDim Preserve Me.NailXint(n)
                ReDim Preserve Me.NailZint(n)
                ReDim Preserve Me.NailT(n)
                ReDim Preserve Me.NailTC(4, n)
            End If
        Else
            ' A negative n releases all nail arrays, and later indexing will fail until they are
            ' resized.
            Me.NailForcesMOB = Nothing
            Me.NailForces = Nothing
            Me.NailIint = Nothing
            Me.NailXint = Nothing
            Me.NailZint = Nothing
            Me.NailT = Nothing
            Me.NailTC = Nothing
        End If
    End Sub


    Public Sub ApplyWavePressuresOnSliceSurface(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef SS As SlopeSearch)
        ' Only design method 13 of stage 0 applies wave pressures. Any other method exits before
        ' the reset, so slices keep whatever wave values they already held.
        If DS.Staging(0).S(MyN).WaveSettings.DesignMethod <> 13 Then
            Exit Sub
        End If
        ' The unit weight of water is taken from Water(0) scaled by ConvG. It is computed once and
        ' used for every slice.
        Dim myGWT0 = DS.Water(0).g * DS.ProjectInfo.ConvG
        For Each s In Me.Slices
            ' The values are reset before the skip checks, so skipped slices end with zero wave
            ' pressure.
            s.uWaveTL = 0
            s.uWaveTR = 0
            s.uTwave = 0
            If s.WallIntersected Then Continue For
            If s.WallIndex >= 0 Then Continue For
            ' The profile is chosen at the right edge Xs2 and used for both edges of the slice.
            Dim y As SurfaceLine = DS.ReturnApplicableWaveProfileResult(MyN, s.Xs2)
            ' A profile is used only if it is non-null with at least three points.
            If y Is Nothing Then
                Continue For
            ElseIf y.PT Is Nothing Then
                Continue For
            ElseIf y.PT.GetUpperBound(0) < 2 Then
                Continue For
            End If
            Dim xl = y.PT(0).X
            Dim xr = y.PT(y.PT.GetUpperBound(0)).X
            Dim uo As Double = 0
            ' A slice edge outside the profile's x-range contributes zero pressure.
            If s.Xs1 >= xl And s.Xs1 <= xr Then
                uo = FindWaveGWTpressureDiffAtLocation(s.Xs1, DS, MyN, y, s.ZT1, myGWT0) * SS.WaveSurfaceAdjustmentFactor
            End If
            Dim uo2 As Double = 0
            If s.Xs2 >= xl And s.Xs2 <= xr Then
                uo2 = FindWaveGWTpressureDiffAtLocation(s.Xs2, DS, MyN, y, s.ZT2, myGWT0) * SS.WaveSurfaceAdjustmentFactor
            End If
            ' The slice's total is the trapezoid of the two edge pressures over Lt. For edge
            ' pressures 2 and 4 with Lt = 3, uTwave = 9.
            If uo <> 0 Or uo2 <> 0 Then
                s.uWaveTL = uo
                s.uWaveTR = uo2
                s.uTwave = 0.5 * (s.uWaveTL + s.uWaveTR) * s.Lt
            End If
        Next

    End Sub
    ''' <summary>
    ''' Finds wave line pressure difference relative to the groundwater table at x location, returns 0 where the top elevation is above the governing line
    ''' </summary>
    ''' <returns></returns>
    Function FindWaveGWTpressureDiffAtLocation(ByRef x As Double, ByRef DS As DesignSection, ByRef MyN As Integer, ByRef wpr As SurfaceLine, ByRef zT As Double, ByRef gw As Double) As Double
        ' deep is the wave-line elevation at x. When it lies above the groundwater table, a top
        ' below it gets the positive value gw*(deep - max(zT, GWT)). For gw = 10, deep = 12 and
        ' GWT = 10 this gives 10 at zT = 11 and 20 at zT = 8.
        Dim _myGWT = Water_EL(MyN, x, DS, 0, Nothing)
        Dim deep As Double = 0
        Dim uo As Double = 0
        If Find_VALatX(wpr.PT, x, deep, 0) Then
            If deep > _myGWT Then
                If zT < deep Then
                    Return gw * (deep - Math.Max(zT, _myGWT))
                Else
                    Return 0
                End If
            ElseIf deep < _myGWT Then
                If zT < _myGWT Then
                    Return gw * (deep - _myGWT)
                Else
                    Return 0
                End If
            End If
        End If
        ' The result is zero when the wave line equals the groundwater table or when Find_VALatX
        ' fails.
        Return 0
    End Function
    Sub Draw_WavePressuresTop(ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyG As GraphSetting, ByRef SCL As Double, ByRef ShowValB As Boolean, ByRef MyFontT As System.Drawing.Font, ByRef MyBR As System.Drawing.Brush)
        For Each s In Me.Slices
            ' Rounding to 4 decimals keeps near-zero residues from being drawn.
            If Math.Round(s.uWaveTL, 4) <> 0 Or Math.Round(s.uWaveTR, 4) <> 0 Then
                s.Draw_WavePressuresOnTop(g, Xo, Yo, MyG, SCL, ShowValB, MyFontLarge, MyBR)
            End If
        Next
    End Sub

#Region "PSO Data Structures"

    ''' <summary>
    ''' Particle Swarm Optimization parameters
    ''' </summary>
    Public Structure PSO_Parameters
        Public SwarmSize As Integer
        Public MaxIterations As Integer
        Public InertiaWeight As Double
        Public CognitiveCoeff As Double
        Public SocialCoeff As Double
        Public VelocityClamp As Double
        Public ConvergenceThreshold As Double
        Public AdaptiveParameters As Boolean
        Public ElitismCount As Integer
    End Structure

    ''' <summary>
    ''' PSO particle representing one candidate sliding surface
    ''' </summary>
    Public Structure PSO_Particle
        Public Surface As SurfaceLine
        Public Velocity As SurfaceLine
        Public PersonalBest As SurfaceLine
        Public PersonalBestFS As Double
        Public CurrentFS As Double
        Public IsValid As Boolean
        Public SearchSet As AutoSlopeSlidingSurfaceSet
        Public ParticleID As Integer
        Public StagnationCounter As Integer
        Public CurrentSlidingSurface As SlidingSurface
        Public PersonalBestSlidingSurface As SlidingSurface
        Public IsScaleParticle As Boolean
        Public CurrentScaleFactor As Double
        Public ScaleDirection As Double
        Public BaseReferenceSurface As SurfaceLine
    End Structure

    ''' <summary>
    ''' PSO search statistics
    ''' </summary>
    Public Structure PSO_Statistics
        Public CurrentIteration As Integer
        Public GlobalBestFS As Double
        Public AverageFS As Double
        Public SwarmDiversity As Double
        Public ConvergedParticles As Integer
        Public ValidParticles As Integer
        Public ElapsedTime As TimeSpan
    End Structure

#End Region

End Class


Public Class SupportElementShearProfile


    Public depth() As Double
    Public lateralPY() As LateralPileStagePYresults
    Public Fx() As Double


End Class
Partial Class SlopeSlice

    Public DetectPath As DetectionPath



    Public Qu As Double
    Public m_hb As Double
    Public s_hb As Double

    Public MP_PSi As Double



    ''' <summary>
    ''' A WallIndex of -1 marks a slice not assigned to a wall. ApplyWavePressuresOnSliceSurface
    ''' relies on this, skipping any slice with an index of 0 or more.
    ''' </summary>
    Public Sub New(ByVal i As Integer)
        Index = i
        Xs1 = 0#
        Xs2 = 0#
        Zs1 = 0#
        Zs2 = 0#
        an = 0#
        DX = 0#
        L = 0#
        ZT1 = 0#
        ZT2 = 0#
        aT = 0#
        Wn = 0#
        N = 0#
        UbF = 0#
        tB = 0#
        FR = 0#
        c = 0#
        ULF = 0#
        YWL_EL = 0#
        YWR_EL = 0#
        Yul = 0#
        URF = 0#
        Yur = 0#
        QsurY = 0#
        QsurX = 0#
        FsupY = 0#
        FsupX = 0#
        EiL = 0#
        EiR = 0#
        ZeiL = 0#
        ZeiR = 0#
        TL = 0#
        TR = 0#
        SFX = 0#
        SFY = 0#
        MFX = 0#
        Ax = 0#
        Az = 0#
        nTiebacks = 0#
        tBtiebacks = 0#
        TpTiebacks = 0#
        WallIndex = -1
    End Sub
    Public Sub New(ByVal i As Integer, ByVal XLeft As Double, ByVal XRight As Double, ByVal YsLeft As Double, ByVal YsRright As Double, ByRef DS As DesignSection, MyN As Integer, ByRef P3 As Project3D_Deep)
        Index = i
        Xs1 = XLeft
        Xs2 = XRight
        Zs1 = YsLeft
        Zs2 = YsRright
        ZT1 = Y_SurfaceGeneral(MyN, Xs1, DS, P3)
        ZT2 = Y_SurfaceGeneral(MyN, Xs2, DS, P3)
        ' This reduces algebraically to the mean of ZT1 and ZT2.
        Zcw = (ZT1 + ZT2 - Zs1 - Zs2) / 2 + (Zs1 + Zs2) / 2
        DX = XRight - XLeft
        ' The angle is positive when the base drops from left to right. For Zs1 = 10, Zs2 = 8 and
        ' DX = 4 it is atan(0.5), about 0.464 rad. A DX of 0 makes the Double division give an
        ' infinity or NaN.
        an = Math.Atan((Zs1 - Zs2) / DX)
        aT = Math.Atan((ZT1 - ZT2) / DX)

        L = 0#
        Wn = 0#
        N = 0#
        UbF = 0#
        tB = 0#

        FR = 0#
        c = 0#
        ULF = 0#
        YWL_EL = 0#
        YWR_EL = 0#
        Yul = 0#
        URF = 0#
        Yur = 0#
        QsurY = 0#
        QsurX = 0#
        FsupY = 0#
        FsupX = 0#
        EiL = 0#
        EiR = 0#
        ZeiL = 0#
        ZeiR = 0#
        TL = 0#
        TR = 0#
        SFX = 0#
        SFY = 0#
        MFX = 0#
        Ax = 0#
        Az = 0#
        nTiebacks = 0#
        tBtiebacks = 0#
        TpTiebacks = 0#
        WallIndex = -1
    End Sub

End Class

End Module
End Namespace
