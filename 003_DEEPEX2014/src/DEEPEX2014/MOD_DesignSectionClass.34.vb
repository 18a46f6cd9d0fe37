Imports DEEPEX2014.ModMain
Imports DEEPEX2014.Mod_Serialization
Imports Clipper2Lib

Namespace DEEPEX2014

Partial Module MOD_DesignSectionClass

    Partial Public Class DesignSection
        ' ==========================================
        ' PROJECT / SITE INFORMATION
        ' ==========================================

        ' ==========================================
        ' PROBLEM STAGES
        ' ==========================================

        ' ==========================================
        ' INTERPRETED LAYERS AND SOIL STRUCTURE
        ' ==========================================

#Region "creates walls"

        ' create zones for backfill 
        Private Function BreakwaterZoneJoinTopBottomLines(ByRef dpTOP As List(Of Dpoint), ByRef dpBOT As List(Of Dpoint)) As List(Of Dpoint)
            Dim DP As New List(Of Dpoint)
            DP = DpointListCopy(dpTOP)
            Dim nMid As Integer = DP.Count - 1
            ' The bottom line is appended in reverse so that top plus bottom forms one ring. For
            ' example, top (0,0),(10,0) and bottom (0,-5),(10,-5) give
            ' (0,0),(10,0),(10,-5),(0,-5).
            For i = dpBOT.Count - 1 To 0 Step -1
                DP.Add(New Dpoint With {.X = dpBOT(i).X, .Y = dpBOT(i).Y})
            Next
            ' If the last bottom point repeats the first top point at 4 decimals, it is dropped so
            ' the ring does not close on a duplicate vertex.
            If PointsMatch(DP(0), DP(DP.Count - 1), 4) = True Then DP.RemoveAt(DP.Count - 1)
            If nMid >= 0 Then
                If DP.Count - 1 > nMid Then
                    ' This removes the duplicate where the end of the top line meets the first
                    ' reversed bottom point. It is skipped when the top list is empty, since nMid
                    ' is then -1.
                    If PointsMatch(DP(nMid), DP(nMid + 1), 4) = True Then DP.RemoveAt(nMid + 1)
                End If
            End If
            Return DP
        End Function

        ' create an app path connecting two lines generically 
        Public Function JointDpointPaths(ByRef L1 As List(Of Dpoint), ByRef L2 As List(Of Dpoint)) As List(Of Dpoint)
            Dim DP As New List(Of Dpoint)
            DP = DpointListCopy(L1)
            ' L2 is appended in its own order with no reversal and no duplicate check at the
            ' joint.
            For i = 0 To L2.Count - 1
                DP.Add(New Dpoint With {.X = L2(i).X, .Y = L2(i).Y})
            Next
            Return DP
        End Function

        Private Function BreakwaterGenerateSoilTypeIndex(ByRef P3 As Project3D_Deep, ByRef SOIL_TAG As String)
            Dim i As Int32
            ' An existing tag wins. Otherwise an equal default toe-berm soil is reused, and only
            ' if none matches is a new soil with a fresh tag appended. The return value is an
            ' index into P3.Soils.
            i = Soil.ReturnSoilIndexFromTag(P3.Soils, SOIL_TAG)
            If i < 0 Then
                Dim sBW As New Soil(False)
                sBW.SetDefaultToeBermBreakWaterSoil(P3.GeneralInfo)
                ' The search starts at 1, so entry 0 is never reused as a match.
                For j = 1 To P3.Soils.Count - 1
                    If P3.Soils(j).MatchesSoil(sBW, False) = True Then
                        i = j
                        Exit For
                    End If
                Next
                If i < 0 Then
                    sBW.TAG = Soil.GetNextTag()
                    P3.Soils.Add(sBW)
                    i = P3.Soils.Count - 1
                End If
            End If
            Return i
        End Function

        Private Function BreakwaterGenerateArmorTypeIndex(ByRef P3 As Project3D_Deep, ByRef SOIL_TAG As String, ByRef ArmorType As Int32)
            Dim i As Int32
            i = Soil.ReturnSoilIndexFromTag(P3.Soils, SOIL_TAG)
            If i < 0 Then
                Dim sBW As New Soil(False)
                sBW.SetArmorSoilParameters(P3.GeneralInfo, ArmorType)
                ' Same rule as the toe-berm soil, but compared against armor parameters for the
                ' given ArmorType.
                For j = 1 To P3.Soils.Count - 1
                    If P3.Soils(j).MatchesSoil(sBW, False) = True Then
                        i = j
                        Exit For
                    End If
                Next
                If i < 0 Then
                    sBW.TAG = Soil.GetNextTag()
                    P3.Soils.Add(sBW)
                    i = P3.Soils.Count - 1
                End If
            End If
            Return i
        End Function

        Private Function BreakWaterDS_SetFEMmethods()
            Me.MeshDiscritization = 4 'default
            Me.AlgorithmicMethod = 2 ' fixed parameters

            Dim j As Int32, i As Int32
            ' Both loops include their upper bound, so GetNumberOfWalls() and GetNumberOfStages()
            ' must not exceed the last index of Staging and S.
            For i = 0 To Me.GetNumberOfWalls()
                For j = 0 To Me.GetNumberOfStages()
                    With Me.Staging(i).S(j)
                        .FE_ConvergeTolerance = 0.03
                        .FE_InitialSubStepIncrement = 0.01
                        .substepMethod = 1
                    End With
                Next j
            Next i
        End Function

#End Region

#Region "Geometry"

        ' ==============================================================================================================================================================================
        ' Helper function to create backfill zones for areas that are at or above ST0 level — uses polygon clipping
        ''' <summary>
        ''' Creates backfill zones for areas that are at or above the ST0 excavation level.
        ''' Uses polygon clipping: (STF polygon - ST0 polygon) - Wall polygon - SoilZones - band above the wall
        ''' </summary>
        ''' <param name="ST0">Initial excavation stage</param>
        ''' <param name="STF">Final stage (with fill)</param>
        ''' <param name="MyN">Stage number</param>
        ''' <param name="nST">Stage index passed to the new zones</param>
        ''' <param name="fillMaterial">Soil type index for fill material</param>
        ''' <param name="ExistingSoilZones">List of existing soil zones to subtract from the backfill region</param>
        ''' <param name="WallIsActive">Whether the wall is active in this stage</param>
        ''' <param name="MyI">Project information</param>
        ''' <param name="MainStartName">Base name for new zones</param>
        ''' <param name="BaseWallElevation">Base elevation of the wall</param>
        ''' <param name="minGapThickness">Minimum vertical height of area to be considered for new zone.</param>
        ''' <returns>List of created soil zones (empty if clipping fails; no fallback).</returns>
        ''' <remarks>
        ''' Workflow:
        ''' STEP 1: Clipping - Uses Clipper2Lib to subtract ST0 geometry from STF geometry; if a wall is present, the retaining wall polygon is subtracted too
        ''' STEP 2: Subtract All Existing Soil Zones - Iterates through ALL existing soil zones and subtracts their polygons from the gap region
        ''' STEP 3: Subtract the band above the wall - If a wall is present, subtracts the region between the left and right surfaces above the lower surface elevation
        ''' STEP 4: Zone Creation Loop - For each remaining gap region (Q57589):
        ''' CHECK 1: Vertical Dimension - Height must be at least minGapThickness. Rejects thin horizontal blades.
        ''' CHECK 2: Area Threshold - Area must be at least 0.1. Removes sliver polygons created during clipping.
        ''' CHECK 3: Existing Zone Overlap - If the centroid (Mod_Math.PolygonCentroid) falls inside any existing soil zone, the polygon is skipped.
        ''' Create New Zone: If the polygon passes all checks:
        ''' Creates new SoilZone with name pattern: [MainStartName]_[index]
        ''' Sets geometry, stage number, stage index and fill material type
        ''' Enables custom FE mesh with density based on units (6 ft or 1.8 m), limited to ~1/3 zone height
        ''' Only adds zone if it has more than 2 points (valid geometry)
        ''' </remarks>
        Public Function CreateBackfillZones(ByVal ST0 As Stage, ByVal STF As Stage, ByRef MyN As Int32, ByRef nST As Int32, _
                                             ByVal fillMaterial As Int32, ByVal ExistingSoilZones As List(Of SoilZone), ByVal WallIsActive As Boolean, _
                                             ByRef MyI As ProjectInformation, Optional ByRef MainStartName As String = "Backfill", _
                                             Optional ByVal BaseWallElevation As Double = 0.0, Optional ByVal minGapThickness As Double = 0.1) As List(Of SoilZone)
            Dim MaterialZones As New List(Of SoilZone)

            ' Use exposed bottom directly - don't recalculate from stages
            Dim ModelBottom As Double = ProjectInfo.Bottom
            Dim FillOperation As Int32 = 3 ' decimal precision used by the clipping operations, Q102759 

            ' Step 1: Calculate fill regions using polygon clipping
            '         Also removes any pre-existing BW areas.
            Dim fullStagingPolygon As PathsD = CreateSurfacePolygon(STF, ModelBottom)
            ' An empty or missing surface polygon for either stage gives an empty zone list, with
            ' no fallback.
            If fullStagingPolygon Is Nothing OrElse fullStagingPolygon.Count = 0 Then Return MaterialZones
            ' ST0 is widened by 10 units on each side so that STF ground reaching past ST0's ends
            ' by less than that, and end edges the two stages share, are removed instead of being
            ' left as thin edge strips in the difference.
            Dim excavationPolygon As PathsD = CreateSurfacePolygonWithExtensions(ST0, ModelBottom, 10)
            If excavationPolygon Is Nothing OrElse excavationPolygon.Count = 0 Then Return MaterialZones

            ' STF minus ST0 leaves only ground present in the final stage but not the initial one,
            ' i.e. placed fill. FillOperation rounds the result to 3 decimals.
            Dim fillRegions As PathsD = Clipper.Difference(fullStagingPolygon, excavationPolygon, FillRule.NonZero, FillOperation)
            Debug.WriteLine($"STF polygon: {fullStagingPolygon.Count} polys, {If(fullStagingPolygon.Count > 0, fullStagingPolygon(0).Count, 0)} points")
            Debug.WriteLine($"ST0 polygon: {excavationPolygon.Count} polys, {If(excavationPolygon.Count > 0, excavationPolygon(0).Count, 0)} points")
            Debug.WriteLine($"Fill regions after STF-ST0: {fillRegions.Count} regions")

            If WallIsActive = True Then
                ' Only the RT_Wal outline is subtracted, and only when the wall uses it.
                If Me.Staging(0).MyWall.UseRT_Wall = True Then
                    Dim wallPath As PathD = CreateWallPolygon(Me.Staging(0).RT_Wal.x, Me.Staging(0).RT_Wal.y)
                    If wallPath IsNot Nothing AndAlso wallPath.Count > 0 Then
                        Dim wallPaths As New PathsD
                        wallPaths.Add(wallPath)
                        fillRegions = Clipper.Difference(fillRegions, wallPaths, FillRule.NonZero, FillOperation)
                        Debug.WriteLine($"Fill regions after wall subtraction: {fillRegions.Count} regions")
                    End If
                End If
            End If

            ' Step 2: Subtract ALL existing soil zones
            ' This handles any overlapping geometry defined by multiple zones
            For Each zone In ExistingSoilZones
                ' This is called before the zone is used as a subtraction shape and in the
                ' centroid test.
                zone.SetMinMaxXY()
                ' Zones with fewer than 3 points are not subtracted.
                If zone.PT IsNot Nothing AndAlso zone.PT.Count > 2 Then
                    Dim zonePath As PathD = ConvertDpointListToPathD(zone.PT)
                    If zonePath IsNot Nothing AndAlso zonePath.Count > 0 Then
                        Dim zonePaths As New PathsD
                        zonePaths.Add(zonePath)
                        ' Subtract existing zone from fill regions
                        fillRegions = Clipper.Difference(fillRegions, zonePaths, FillRule.NonZero, FillOperation)
                    End If
                End If
            Next

            ' Step 3: Subtract the band above the wall, between the left and right surfaces
            If WallIsActive = True Then
                If Me.Staging(0).MyWall.UseRT_Wall = True Then
                    ' The band runs in X from the left surface point to SurfaceR(0), and in Y from
                    ' the lower of the two surface elevations up to ProjectInfo.Top.
                    Dim wallXmin As Double = Me.Staging(0).S(MyN).GetSurfaceELleftX
                    Dim wallXmax As Double = Me.Staging(0).S(MyN).SurfaceR(0).X
                    Dim wallYtop As Double = ProjectInfo.Top
                    Dim wallYbottom As Double = Math.Min(Me.Staging(0).S(MyN).GetSurfaceELleft, Me.Staging(0).S(MyN).GetSurfaceELright)

                    If wallXmin > wallXmax Then
                        Dim temp As Double = wallXmin : wallXmin = wallXmax : wallXmax = temp
                    End If
                    ' The band is widened by 1e-6 on each side so that vertical edges shared
                    ' exactly with fill regions are removed as well. After the swap this also
                    ' guarantees wallXmax > wallXmin, so the test below only decides on Y.
                    wallXmin -= 0.000001
                    wallXmax += 0.000001

                    If wallXmax > wallXmin AndAlso wallYtop > wallYbottom Then
                        Dim wallPoly As New PathD
                        wallPoly.Add(New PointD(x:=wallXmin, y:=wallYbottom))
                        wallPoly.Add(New PointD(x:=wallXmax, y:=wallYbottom))
                        wallPoly.Add(New PointD(x:=wallXmax, y:=wallYtop))
                        wallPoly.Add(New PointD(x:=wallXmin, y:=wallYtop))
                        ' Forces a negative signed area. Under NonZero a lone path is filled in
                        ' either orientation.
                        If Clipper.Area(wallPoly) > 0 Then wallPoly = Clipper.ReversePath(wallPoly)

                        Dim wallPolys As New PathsD
                        wallPolys.Add(wallPoly)
                        fillRegions = Clipper.Difference(fillRegions, wallPolys, FillRule.NonZero, FillOperation)
                        Debug.WriteLine($"Fill regions after removing simple ABOVE band [{wallXmin}, {wallXmax}] @ {wallYbottom}: {fillRegions.Count}")
                    End If
                End If
            End If

            ' Step 4: Create zones from remaining gap regions
            ' Remove any areas created by naturally sloped area or the water elevation

            Debug.WriteLine($"Final fill regions after all subtractions: {fillRegions.Count} regions")

            Dim s As Int32 = 0
            Dim x() As Double = Nothing
            Dim y() As Double = Nothing
            SetGroundSurfaceArray(s, x, y, True)

            For i = 0 To fillRegions.Count - 1
                ' GetPolygonHeight returns 0 for an empty path, so with a positive minGapThickness
                ' such paths are always dropped here.
                If GetPolygonHeight(fillRegions(i)) < minGapThickness Then
                    Continue For
                End If

                Dim areaOfPoly As Double = Math.Abs(Clipper.Area(fillRegions(i)))
                ' This is the absolute area in squared model units, so it does not depend on the
                ' orientation Clipper gives the path.
                If areaOfPoly < 0.1 Then
                    Continue For
                End If

                Dim newZonePaths As List(Of Dpoint) = ConvertPathDToDpointList(fillRegions(i))

                Dim CentroidX As Double
                Dim CentroidY As Double
                PolygonCentroid(newZonePaths, CentroidX, CentroidY)

                Dim zoneHere As Boolean = False
                For Each z In ExistingSoilZones
                    If z IsNot Nothing Then
                        ' A centroid inside an existing zone marks a leftover that the
                        ' subtractions did not fully remove, so that region is skipped.
                        If z.PointIsWithin(CentroidX, CentroidY) = True Then
                            zoneHere = True
                            Exit For
                        End If
                    End If
                Next
                If zoneHere = True Then
                    Continue For
                End If

                Dim newZone As New SoilZone
                ' The suffix is the index in fillRegions, so skipped regions leave gaps in the
                ' numbering, e.g. Backfill_1, Backfill_3.
                newZone.Name = MainStartName & "_" & CStr(i + 1)

                newZone.SetFromDpointPath(newZonePaths, MyN, nST, fillMaterial)
                newZone.UseCustomFEmesh = True
                ' UnitSystem 1 gives 6.0, any other value gives 1.8.
                newZone.MeshDensity = If(MyI.UnitSystem = 1, 6.0, 1.8)

                Dim polyHeight As Double = GetMaxHeight(newZonePaths)
                ' The mesh size is capped at a third of the zone height, with a floor of 0.1. For
                ' example, a height of 9 with density 6 gives 3. A height of 0.2 gives max(0.067,
                ' 0.1) = 0.1.
                If polyHeight < 3 * newZone.MeshDensity Then
                    newZone.MeshDensity = Math.Max(polyHeight / 3, 0.1) '1/3, mesh size must be ~ 1/3 of zone height, for good results. Avoids peaks due to large differences in sizes
                End If

                ' Fewer than 3 points would not describe an area.
                If newZone.PT.Count > 2 Then
                    MaterialZones.Add(newZone)
                End If
            Next

            Return MaterialZones
        End Function

        ''' <summary>
        ''' Creates a polygon representing the terrain surface profile from left to right extents.
        ''' Combines surfaceL (left side) and surfaceR (right side) points with bottom edge clipping.
        ''' </summary>
        ''' <param name="stage">Stage containing the surface profile geometry</param>
        ''' <param name="modelBottom">Bottom elevation for polygon clipping</param>
        ''' <remarks>Called from CreateBackfillZones().
        ''' Returns closed polygon from leftmost to rightmost x-coordinate, clipped at modelBottom</remarks>
        ''' <returns>PathsD containing single closed polygon of surface terrain; returns empty PathsD if the polygon has fewer than 3 points</returns>
        Private Function CreateSurfacePolygon(stage As Stage, modelBottom As Double) As PathsD
            Dim path As New PathD
            ' This expects SurfaceL(0) to be the leftmost point and the last SurfaceR point to be
            ' the rightmost. Both arrays must be non-empty.
            Dim xLeft As Double = stage.SurfaceL(0).X
            Dim xRight As Double = stage.SurfaceR(stage.SurfaceR.GetUpperBound(0)).X


            ' Add surfaceL points
            For Each p In stage.SurfaceL
                AddPointIfNotDuplicate(path, p.X, p.Y)
            Next

            ' Add surfaceR points
            For i = 0 To stage.SurfaceR.GetUpperBound(0)
                AddPointIfNotDuplicate(path, stage.SurfaceR(i).X, stage.SurfaceR(i).Y)
            Next

            ' Close polygon at bottom from right to left
            AddPointIfNotDuplicate(path, xRight, modelBottom)
            AddPointIfNotDuplicate(path, xLeft, modelBottom)

            Dim paths As New PathsD
            If path.Count >= 3 Then
                paths.Add(path)
            End If
            Return paths
        End Function

        ''' <summary>
        ''' Creates a polygon representing the terrain surface profile from left to right extents.
        ''' Combines surfaceL (left side) and surfaceR (right side) points with bottom edge clipping.
        ''' </summary>
        ''' <param name="stage">Stage containing the surface profile geometry, with left and right limits, extended by dx</param>
        ''' <param name="modelBottom">Bottom elevation for polygon clipping</param>
        ''' <param name="dx">Extension distance horizontally to left and right</param>
        ''' <remarks>Called from CreateBackfillZones().
        ''' Returns closed polygon from leftmost to rightmost x-coordinate- with extensions dx to left and right, and clipped at modelBottom</remarks>
        ''' <returns>PathsD containing single closed polygon of surface terrain; returns empty PathsD if the polygon has fewer than 3 points</returns>
        Private Function CreateSurfacePolygonWithExtensions(stage As Stage, modelBottom As Double, ByRef dx As Double) As PathsD
            Dim path As New PathD
            Dim xLeft As Double = stage.SurfaceL(0).X
            Dim xRight As Double = stage.SurfaceR(stage.SurfaceR.GetUpperBound(0)).X

            ' The first and last surface heights are carried horizontally outward by dx before the
            ' path drops to modelBottom.
            AddPointIfNotDuplicate(path, xLeft - dx, stage.SurfaceL(0).Y)

            ' Add surfaceL points
            For Each p In stage.SurfaceL
                AddPointIfNotDuplicate(path, p.X, p.Y)
            Next

            ' Add surfaceR points
            For i = 0 To stage.SurfaceR.GetUpperBound(0)
                AddPointIfNotDuplicate(path, stage.SurfaceR(i).X, stage.SurfaceR(i).Y)
            Next

            AddPointIfNotDuplicate(path, xRight + dx, stage.SurfaceR(stage.SurfaceR.GetUpperBound(0)).Y)
            ' Close polygon at bottom from right to left
            AddPointIfNotDuplicate(path, xRight + dx, modelBottom)
            AddPointIfNotDuplicate(path, xLeft - dx, modelBottom)

            Dim paths As New PathsD
            If path.Count >= 3 Then
                paths.Add(path)
            End If
            Return paths
        End Function

        ''' <summary>
        ''' Creates a polygon from the retaining wall geometry (rotterdam wall only for now)
        ''' This creates the region that should NOT be filled by backfill zones
        ''' </summary>
        Private Function CreateWallPolygon(xArray() As Double, yArray() As Double) As PathD
            If xArray Is Nothing OrElse yArray Is Nothing Then Return Nothing
            ' The arrays must match in length and hold at least 3 points. Otherwise Nothing is
            ' returned and no wall is subtracted.
            If xArray.Length <> yArray.Length OrElse xArray.Length < 3 Then Return Nothing

            Dim path As New PathD

            ' Wall coordinates are in the correct order - just add them directly
            For i = 0 To xArray.GetUpperBound(0)
                AddPointIfNotDuplicate(path, xArray(i), yArray(i))
            Next

            Return path
        End Function

        ''' <summary>
        ''' Helper function to add a point to a path, avoiding duplicate/nearly-duplicate points
        ''' </summary>
        ''' <remarks>Assigns new values to ByRef path</remarks>
        Private Sub AddPointIfNotDuplicate(ByRef path As PathD, x As Double, y As Double)
            Dim tolerance As Double = 0.0001
            Dim newPt As New PointD(x:=x, y:=y)

            If path.Count = 0 Then
                path.Add(newPt)
                Return
            End If

            ' Check if new point is too close to the last point in the path
            Dim lastPt As PointD = path(path.Count - 1)
            ' A point is dropped only when it lies within 1e-4 of the previous point on both axes.
            ' Only the last point is compared, so a closing point equal to the first one is kept.
            ' For example, after (1,1), the point (1.00005,1.2) is kept.
            If Math.Abs(newPt.x - lastPt.x) > tolerance OrElse Math.Abs(newPt.y - lastPt.y) > tolerance Then
                path.Add(newPt)
            End If
        End Sub

        ''' <summary>
        ''' Convert list of Dpoints to a PathD (polygon)
        ''' </summary>
        Private Function ConvertDpointListToPathD(points As List(Of Dpoint)) As PathD
            Dim path As New PathD
            For Each p In points
                AddPointIfNotDuplicate(path, p.X, p.Y)
            Next
            Return path
        End Function

        ''' <summary>
        ''' Convert PathD to list of Dpoints
        ''' </summary>
        Private Function ConvertPathDToDpointList(path As PathD) As List(Of Dpoint)
            Dim points As New List(Of Dpoint)
            ' Points are copied one for one with no duplicate removal.
            For Each pt In path
                points.Add(New Dpoint With {.X = pt.x, .Y = pt.y})
            Next
            Return points
        End Function

        ''' <summary>
        ''' Get the vertical height (thickness) of a polygon for Q89369
        ''' Used to reject thin slivers and blades (Q57589)
        ''' </summary>
        Private Function GetPolygonHeight(poly As PathD) As Double
            If poly Is Nothing OrElse poly.Count = 0 Then Return 0.0

            Dim minY As Double = poly(0).y
            Dim maxY As Double = poly(0).y

            For Each pt In poly
                If pt.y < minY Then minY = pt.y
                If pt.y > maxY Then maxY = pt.y
            Next

            Return maxY - minY
        End Function

        Private Function GetMaxHeight(points As List(Of Dpoint)) As Double
            ' The list must hold at least one point.
            Dim minY As Double = points(0).Y
            Dim maxY As Double = points(0).Y

            For Each p In points
                If p.Y < minY Then minY = p.Y
                If p.Y > maxY Then maxY = p.Y
            Next

            Return maxY - minY
        End Function

        ' cycle through and clean up errors in the staging files....
        Public Sub CleanStageGeometryForSoilZones(ByRef MyN As Int32, ByRef P3 As Project3D_Deep, ByRef iROUND As Int32)
            If Me.SoilZones Is Nothing Then Exit Sub
            ' The order matters. The first pass inserts zone vertices into the stage surfaces, and
            ' the second pass then reads those updated SurfaceL and SurfaceR arrays.
            For Each s In Me.SoilZones
                CleanStageGeometryForSoilZone(s, MyN, P3, iROUND)
            Next
            For Each s In Me.SoilZones
                SoilZoneInsertSurfacePointBetweenStartsEnd(s, MyN, P3, iROUND)
            Next
        End Sub

        Public Sub CleanStageGeometryForSoilZone(ByRef s As SoilZone, ByRef MyN As Int32, ByRef P3 As Project3D_Deep, ByRef iROUND As Int32)
            If s.PT Is Nothing Then Exit Sub
            If s.PT.Count = 0 Then Exit Sub
            For i = 0 To s.PT.Count - 1
                Dim Y As Double = Y_SurfaceGeneral(MyN, s.PT(i).X, Me, P3)
                ' A vertex counts as lying on the ground surface when both Y values agree after
                ' rounding to iROUND decimals. Such vertices are inserted into stage MyN of every
                ' wall.
                If Math.Round(Y, iROUND) = Math.Round(s.PT(i).Y, iROUND) Then
                    ' inserts surface midpoints here, Q63836
                    For jW = 0 To Me.GetNumberOfWalls()
                        Me.Staging(jW).S(MyN).InsertPointIfUnique(s.PT(i))
                    Next jW
                End If
            Next
        End Sub

        Public Sub SoilZoneInsertSurfacePointBetweenStartsEnd(ByRef s As SoilZone, ByRef MyN As Int32, ByRef P3 As Project3D_Deep, ByRef iROUND As Int32)
            If s.PT Is Nothing Then Exit Sub
            If s.PT.Count = 0 Then Exit Sub
            Dim n As Int32 = s.PT.Count - 1
            ' A zone with fewer than 4 points is left unchanged.
            If n <= 2 Then Exit Sub
            Dim Y0 As Double = Y_SurfaceGeneral(MyN, s.PT(0).X, Me, P3)
            Dim YF As Double = Y_SurfaceGeneral(MyN, s.PT(n).X, Me, P3)
            ' If the zone's first and last points coincide, nothing is inserted.
            If PointsMatch(s.PT(0), s.PT(n), iROUND) = True Then Exit Sub ' exit, q64719 can't insert anything here
            ' Points are added only when both end points lie on the surface at iROUND precision.
            If Math.Round(Y0, iROUND) = Math.Round(s.PT(0).Y, iROUND) And Math.Round(YF, iROUND) = Math.Round(s.PT(n).Y, iROUND) Then
                If s.PT(n).X > s.PT(0).X Then
                    ' surface rising from left to right....
                    For jW = 0 To Me.GetNumberOfWalls()
                        With Me.Staging(jW).S(MyN)
                            For i = .SurfaceR.GetUpperBound(0) To 0 Step -1
                                ' The bound is s.PT(n), which is updated after each append, so
                                ' each new point must lie left of the one added before it. Walking
                                ' the arrays from the top index down then appends points in
                                ' falling X back toward PT(0), and the strict test stops the same
                                ' point being added again for another wall.
                                If .SurfaceR(i).X < s.PT(n).X And .SurfaceR(i).X > s.PT(0).X Then
                                    If PointsMatch(.SurfaceR(i), s.PT(n), iROUND) = False Then
                                        s.PT.Add(New Dpoint With {.X = Me.Staging(jW).S(MyN).SurfaceR(i).X, .Y = Me.Staging(jW).S(MyN).SurfaceR(i).Y})
                                        n = s.PT.Count - 1
                                    End If
                                End If
                            Next
                            For i = .SurfaceL.GetUpperBound(0) To 0 Step -1
                                If .SurfaceL(i).X < s.PT(n).X And .SurfaceL(i).X > s.PT(0).X Then
                                    If PointsMatch(.SurfaceL(i), s.PT(n), iROUND) = False Then
                                        s.PT.Add(New Dpoint With {.X = Me.Staging(jW).S(MyN).SurfaceL(i).X, .Y = Me.Staging(jW).S(MyN).SurfaceL(i).Y})
                                        n = s.PT.Count - 1
                                    End If
                                End If
                            Next
                        End With
                    Next jW
                Else
                    ' surface falling from left to right, make sure points are on surface as well....
                    For jW = 0 To Me.GetNumberOfWalls()
                        With Me.Staging(jW).S(MyN)
                            For i = 0 To .SurfaceL.GetUpperBound(0)
                                ' Mirror of the rising case: after each append PT(n) moves to the
                                ' new point, so the next one must lie right of it. Walking from
                                ' index 0 up appends points in rising X toward PT(0).
                                If .SurfaceL(i).X < s.PT(0).X And .SurfaceL(i).X > s.PT(n).X Then
                                    If PointsMatch(.SurfaceL(i), s.PT(n), iROUND) = False Then
                                        s.PT.Add(New Dpoint With {.X = Me.Staging(jW).S(MyN).SurfaceL(i).X, .Y = Me.Staging(jW).S(MyN).SurfaceL(i).Y})
                                        n = s.PT.Count - 1
                                    End If
                                End If
                            Next
                            For i = 0 To .SurfaceR.GetUpperBound(0)
                                If .SurfaceR(i).X < s.PT(0).X And .SurfaceR(i).X > s.PT(n).X Then
                                    If PointsMatch(.SurfaceR(i), s.PT(n), iROUND) = False Then
                                        s.PT.Add(New Dpoint With {.X = Me.Staging(jW).S(MyN).SurfaceR(i).X, .Y = Me.Staging(jW).S(MyN).SurfaceR(i).Y})
                                        n = s.PT.Count - 1
                                    End If
                                End If
                            Next
                        End With
                    Next jW
                End If
            End If
        End Sub

        Public Sub RoundCoordinates(ByRef iR As Int32, ByRef P3 As Project3D_Deep)
            ' Only Left and Right of ProjectInfo are rounded here.
            Me.ProjectInfo.Left = Math.Round(Me.ProjectInfo.Left, iR)
            Me.ProjectInfo.Right = Math.Round(Me.ProjectInfo.Right, iR)
            For Each s In Me.Staging
                s.MyWall.Top = Math.Round(s.MyWall.Top, iR)
                s.MyWall.X = Math.Round(s.MyWall.X, iR)
                For Each sS In s.S
                    sS.RoundCoordinates(iR)
                Next
                If s.MyWall.UseRT_Wall = True Then
                    ' The wall path is rebuilt from the already rounded wall data, and helical
                    ' plate positions are then regenerated on that new path.
                    Set_RT_WallPath(s.RT_Wal, s.MyWall, Me.ProjectInfo, P3)
                    For Each f In s.RT_Wal.Piles
                        If f.MyPile.IsHelical = True Then f.MyPile.MyPile.GeneratePlatePositions(P3.HelicalAnchors)
                    Next
                End If
            Next
            If Me.LayerLines IsNot Nothing Then
                For Each L In Me.LayerLines
                    Mod_Math.RoundCoordinatesDpoint(L.PT, iR)
                Next
            End If
            ' SoilZones must not be Nothing here, unlike LayerLines above.
            For Each s In Me.SoilZones
                Mod_Math.RoundCoordinatesDpoint(s.PT, iR)
            Next
            For i = 0 To Me.GetNumberOfWalls()
                Recheck_StagesAndItems(Me, i, Project3D)
            Next
        End Sub

#End Region

    End Class

End Module
End Namespace
