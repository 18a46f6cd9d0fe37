Imports System.Text.Json
Imports Clipper2Lib
Namespace DEEPEX2014
Partial Module MOD_WavePressures

    Partial Public Class WaveAnalysisSettings

        ''' <summary>
        ''' Helper function to interpolate ground elevation at a given x position.
        ''' </summary>
        Private Shared Function InterpolateGroundElevation(ByVal x As Double, ByVal surf() As Dpoint) As Double
            ' Find the segment containing x and interpolate ground level
            For i = 0 To surf.Length - 2
                Dim p1 As Object = surf(i)
                Dim p2 As Object = surf(i + 1)
                ' Both X orderings are accepted, so segments may run right-to-left.
                If (p1.X <= x AndAlso p2.X >= x) OrElse (p1.X >= x AndAlso p2.X <= x) Then
                    ' For a vertical segment the mean of its two ends is returned, because
                    ' interpolating in X would divide by zero.
                    If Math.Abs(p2.X - p1.X) > 0.000001 Then
                        Return p1.Y + (x - p1.X) *
                               (p2.Y - p1.Y) /
                               (p2.X - p1.X)
                    Else
                        Return (p1.Y + p2.Y) / 2.0
                    End If
                End If
            Next

            ' If not found, use nearest
            If x < surf(0).X Then Return surf(0).Y
            ' An x outside the surface span takes the Y of the nearest end.
            If x > surf(surf.Length - 1).X Then Return surf(surf.Length - 1).Y
            ' This is reached when no segment brackets x and x is not beyond either end, for
            ' example a NaN x, since every comparison with NaN is false.
            Return 0.0
        End Function
        ''' <summary>
        ''' Creates the wave run-up surface profile for visualization purposes.
        ''' This generates points that follow the run-up wave as much as possible between
        ''' the setup point and wave run-up point, then connects smoothly back to the original
        ''' ground surface.
        ''' 
        ''' Uses linear interpolation to create points based on (X,Y) coordinates:
        ''' - Point 1: setupPoint (X1, Y1)
        ''' - Point 2: runupPoint (X2, Y2)
        ''' </summary>
        ''' <param name="setupPoint">Still water setup point (X1, Y1)</param>
        ''' <param name="runupPoint">Wave run-up point (X2, Y2)</param>
        ''' <param name="ST">Stage object containing surface profiles</param>
        ''' <param name="waveSide">Wave propagation direction (>0 = from right, <=0 = from left)</param>
        ''' <param name="Hwave">Wave height</param>
        ''' <param name="waveLength">Wave length</param>
        ''' <param name="numPoints">Number of points to generate for the profile</param>
        ''' <returns>Array of Dpoints representing the run-up wave surface profile</returns>
        ''' <remarks>Created: 2026-01-02</remarks>
        Public Shared Function CreateWaveRunUpSurfaceProfile(
            ByVal setupPoint As Dpoint,
            ByVal runupPoint As Dpoint,
            ByRef ST As Stage,
            ByVal waveSide As Integer,
            ByVal Hwave As Double,
            ByVal waveLength As Double,
            Optional ByVal numPoints As Integer = 50) As Dpoint()

            Dim surf() As Dpoint
            ' A positive waveSide draws against the right surface. Zero or negative uses the left
            ' surface.
            If waveSide > 0 Then surf = ST.SurfaceR Else surf = ST.SurfaceL
            ' Fewer than two surface points give an empty array.
            If surf Is Nothing OrElse surf.Length < 2 Then Return New Dpoint() {}

            ' Get wave direction range
            Dim startX As Double
            Dim endX As Double

            ' The profile spans from the run-up point to the outer end of the chosen surface.
            If waveSide > 0 Then
                startX = runupPoint.X
                endX = surf(surf.Length - 1).X
            Else
                startX = surf(0).X
                endX = runupPoint.X
            End If

            ' Ensure start is less than end
            If startX > endX Then
                Dim tmpX As Object = startX
                startX = endX
                endX = tmpX
            End If

            ' A span under 0.001 gives an empty array rather than a degenerate profile.
            If Math.Abs(endX - startX) < 0.001 Then Return New Dpoint() {}

            Dim runupPoints As New List(Of Dpoint)()
            ' There are numPoints+1 samples including both ends. Example: a span of 10 with 50
            ' points gives a step of 0.2 and 51 samples.
            Dim xStep As Double = (endX - startX) / numPoints

            ' Generate points from start to end, interpolating between setup and run-up point
            For i = 0 To numPoints
                Dim xPos As Double = startX + i * xStep

                ' Use smooth saturation interpolation that follows the actual wave propagation
                Dim elev As Double = GetWaveRunUpElevation(xPos, setupPoint, runupPoint, surf, Hwave, waveLength, waveSide)

                runupPoints.Add(New Dpoint With {.X = xPos, .Y = elev})
            Next

            ' Ensure proper ordering
            If runupPoints.Count > 1 AndAlso runupPoints(0).X > runupPoints(runupPoints.Count - 1).X Then
                runupPoints.Reverse()
            End If

            Return runupPoints.ToArray()
        End Function

        ''' <summary>
        ''' Calculates the elevation for run-up surface at position x using a smooth wave propagation model.
        ''' This creates gradual saturation that follows the actual wave behavior, staying as high as possible
        ''' between setup and run-up points before smoothly blending to the original surface at the edges.
        ''' 
        ''' The model takes into account:
        ''' - Wave height and length for realistic propagation
        ''' - Natural saturation profile between setup and run-up
        ''' - Smooth transition back to original surface beyond the setup point
        ''' </summary>
        ''' <remarks>Created: 2026-01-02</remarks>
        Private Shared Function GetWaveRunUpElevation(ByVal x As Double,
                                                      ByVal setupPoint As Dpoint,
                                                      ByVal runupPoint As Dpoint,
                                                      ByVal surf() As Dpoint,
                                                      ByVal Hwave As Double,
                                                      ByVal waveLength As Double,
                                                      ByVal waveSide As Integer) As Double

            ' Get the original ground elevation at this position
            Dim groundElev As Double = InterpolateGroundElevation(x, surf)

            If waveSide > 0 Then
                ' Wave propagates from right to left
                Return GetWaveRunUpElevationFromRight(x, setupPoint, runupPoint, groundElev, Hwave, waveLength)
            Else
                ' Wave propagates from left to right
                Return GetWaveRunUpElevationFromLeft(x, setupPoint, runupPoint, groundElev, Hwave, waveLength)
            End If

        End Function
        Private Shared Function GetWaveRunUpElevationFromLeft(ByVal x As Double,
                                                           ByVal setupPoint As Dpoint,
                                                           ByVal runupPoint As Dpoint,
                                                           ByVal groundElev As Double,
                                                           ByVal Hwave As Double,
                                                           ByVal waveLength As Double) As Double

            ' The setup point must lie left of the run-up point. A setup-to-run-up distance of
            ' 0.001 or less falls through to ground elevation.
            If x >= setupPoint.X AndAlso x <= runupPoint.X Then
                ' Within the main run-up region - maintain gradual saturation as high as possible
                Dim setupToRunupDist = runupPoint.X - setupPoint.X

                If setupToRunupDist > 0.001 Then
                    ' Create gradual saturation profile that goes as high as possible
                    Dim t = (x - setupPoint.X) / setupToRunupDist
                    ' t runs from 0 at the setup point to 1 at the run-up point.
                    Dim baseWaterLine = setupPoint.Y + t * (runupPoint.Y - setupPoint.Y)

                    ' Keep water as high as possible during run-up - only minimal drop near run-up point
                    Dim surfaceDrop = Hwave * 0.4 ' Much more reduction to keep water high
                    ' The water sits 0.4*Hwave above the straight setup-to-run-up line at the
                    ' setup point, tapering to 0 at the run-up. Example: Hwave = 2 and t = 0.5
                    ' give 0.4.
                    Dim actualDrop = surfaceDrop * (1 - t)

                    ' Return water surface above ground level
                    Return Math.Max(groundElev, baseWaterLine + actualDrop)
                End If

            ElseIf x < setupPoint.X Then
                ' Outside the setup region - smooth transition back to original surface
                Dim distFromSetup = setupPoint.X - x
                ' The phase is pi/4 at the setup point and falls by 2*pi per wave length seaward.
                ' A zero waveLength makes the phase infinite and the elevation NaN.
                Dim phase = (Math.PI / 4) - (2 * Math.PI * distFromSetup / waveLength)

                Dim waveInfluence = (Hwave * 0.5) * Math.Sin(phase)
                ' At the setup point this gives setupY + 0.254*Hwave, from 0.5*sin(pi/4) - 0.1.
                ' Example: Hwave = 2 gives about 0.51 above setupY.
                Dim waveElev = setupPoint.Y - 0.1 * Hwave + waveInfluence

                ' Blend smoothly with original ground
                Return Math.Max(groundElev, waveElev)
            End If

            ' Default to ground elevation
            Return groundElev

        End Function

        Private Shared Function GetWaveRunUpElevationFromRight(ByVal x As Double,
                                                           ByVal setupPoint As Dpoint,
                                                           ByVal runupPoint As Dpoint,
                                                           ByVal groundElev As Double,
                                                           ByVal Hwave As Double,
                                                           ByVal waveLength As Double) As Double

            ' The setup point must lie right of the run-up point, mirroring the left-hand case.
            If x <= setupPoint.X AndAlso x >= runupPoint.X Then
                ' Within the main run-up region (right-to-left propagation)
                Dim setupToRunupDist = setupPoint.X - runupPoint.X

                If setupToRunupDist > 0.001 Then
                    ' Create gradual saturation profile
                    Dim t = (setupPoint.X - x) / setupToRunupDist
                    Dim baseWaterLine = setupPoint.Y + t * (runupPoint.Y - setupPoint.Y)
                    ' Keep water as high as possible during run-up - only minimal drop near run-up point
                    Dim surfaceDrop = Hwave * 0.4 ' Much more reduction to keep water high
                    Dim actualDrop = surfaceDrop * (1 - t)
                    Return Math.Max(groundElev, baseWaterLine + actualDrop)
                End If
            ElseIf x > setupPoint.X Then
                ' Outside the setup region - smooth transition back to original surface
                Dim distFromSetup = x - setupPoint.X
                ' Seaward here is to the right, so the phase grows by 2*pi per wave length from
                ' pi/4.
                Dim phase = (Math.PI / 4) + (2 * Math.PI * distFromSetup / waveLength)
                Dim waveInfluence = (Hwave * 0.5) * Math.Sin(phase)
                Dim waveElev = setupPoint.Y - 0.1 * Hwave + waveInfluence
                Return Math.Max(groundElev, waveElev)
            End If

            ' Default to ground elevation
            Return groundElev

        End Function

        ''' <summary>
        ''' Creates the wave saturation surface profile for visualization purposes.
        ''' This function creates a transition from the still water level to the run-up point,
        ''' taking into account the walls that meet the ground surface.
        ''' 
        ''' Algorithm:
        ''' 1. Determine wave side and get surface
        ''' 2. Calculate wall edge points (where runup starts)
        ''' 3. Find where the still water line meets the surface, or estimate it from the run-up ramp
        ''' 4. Create the wave profile from the still water line to the runup point
        ''' 5. Add the far surface edge point at still water level
        ''' </summary>
        ''' <remarks>
        ''' Created: 2026-02-05
        ''' </remarks>
        Public Shared Function CreateWaveSaturationSurfaceProfile(ByRef MyN As Integer,
                                                                  ByVal runupPoint As Dpoint,
                                                                  ByRef SH As StageHolder,
                                                                  ByRef ST As Stage,
                                                                  ByRef DS As DesignSection,
                                                                  ByRef P3 As Project3D_Deep,
                                                                  ByVal waveSide As Integer,
                                                                  ByVal Hwave As Double,
                                                                  ByVal waveLength As Double,
                                                                  Optional ByVal numPoints As Integer = 50) As Dpoint()

            ' ========================================================================
            ' STEP 1: Determine wave side and get surface
            ' ========================================================================
            Dim surf() As Dpoint
            Dim WSL, WSR, ELWL, ELWR, runupX, runupY As Double

            ' Unlike the run-up profile, a positive waveSide takes the left surface here and a
            ' non-positive one takes the right.
            If waveSide > 0 Then
                surf = ST.SurfaceL
                ST.GetLeftRightWaterElev(WSL, WSR, ST.SurfaceL(0).X)
                ELWL = WSL
                ' The 1e-7 offset samples the ground just to the landward side of the run-up
                ' point, so a step or wall face at that X resolves to one side.
                ELWR = Y_Surface(MyN, runupPoint.X + 0.0000001, DS, P3)
            Else
                surf = ST.SurfaceR
                ST.GetLeftRightWaterElev(WSL, WSR, ST.GetRightXLimit)
                ELWL = WSR
                ELWR = Y_Surface(MyN, runupPoint.X - 0.0000001, DS, P3)
            End If

            ' This function returns Nothing rather than an empty array, so callers must test for
            ' Nothing.
            If surf Is Nothing OrElse surf.Length < 2 Then Return Nothing

            ' ========================================================================
            ' STEP 2: Calculate wall edge points (where runup starts)
            ' ========================================================================
            Dim wallX As Double = SH.MyWall.X
            Dim wallWidth As Double = ST.SurfaceR(0).X
            Dim wallTopY As Double = ST.WallTopActive

            If ST.AnyWallIsActive Then
                If SH.MyWall.UseRT_Wall Then
                    wallTopY = SH.RT_Wal.y(SH.RT_Wal.y.GetUpperBound(0))
                End If
                ' If the still water level reaches the wall top, no saturation profile is drawn.
                If ELWL >= wallTopY Then Return Nothing
            End If

            Dim wallBottomY As Double = ST.WallBottomActive
            If ST.AnyWallIsActive Then
                Dim WallEdges As Double = ST.SurfaceR(0).X - ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).X
                If SH.MyWall.UseRT_Wall Then
                    WallEdges = SH.RT_Wal.ReturnWallBase(0)
                    wallBottomY = SH.RT_Wal.y(0)
                    wallTopY = SH.RT_Wal.y(SH.RT_Wal.y.GetUpperBound(0))
                    wallX = SH.RT_Wal.x(0)
                    ' With the RT wall, wallX is its first base X and wallWidth becomes the X of
                    ' its far base edge.
                    wallWidth = SH.RT_Wal.x(0) + WallEdges
                End If

                ' Runup point = wall edge on the side nearest to the runup
                If waveSide > 0 Then
                    ' The run-up X is kept on the wave side of the wall face. It is never inside
                    ' the wall.
                    runupX = Math.Max(wallWidth, runupPoint.X)
                Else
                    runupX = Math.Min(wallX, runupPoint.X)
                End If
                ' When a wall is active, the run-up elevation is pinned to the wall base.
                runupY = wallBottomY
            Else
                runupX = runupPoint.X
                ' Without a wall, the run-up is capped at the ground level behind it. Otherwise it
                ' is set 0.2*Hwave above still water, but never below that ground level. Example:
                ' ELWL = 1 and Hwave = 2 give 1.4.
                If runupPoint.Y > ELWR Then
                    runupY = ELWR
                Else
                    runupY = ELWL + 0.2 * Hwave
                    runupY = Math.Max(runupY, ELWR)
                End If
            End If

            ' ========================================================================
            ' STEP 3: Find where the still water line meets the surface
            ' ========================================================================
            Dim ProjectWLY As Double = FindWaterIntersectionX(surf, ELWL, -waveSide)

            ' ProjectWLY carries the X returned by FindWaterIntersectionX. ProjectWLX is the wall
            ' face on the wave side: wallX for positive waveSide, wallWidth otherwise.
            Dim ProjectWLX As Double = wallWidth
            If waveSide > 0 Then ProjectWLX = wallX

            ' When still water never crosses the surface, the crossing is placed at twice the
            ' run-up rise away from the run-up X. Example: runupY = 3 and ELWL = 1 give a distance
            ' of 4.
            If Double.IsNaN(ProjectWLY) Then
                Dim Rundownramp = 2 * (runupY - ELWL)
                If waveSide > 0 Then
                    ProjectWLY = runupX - Rundownramp
                Else
                    ProjectWLY = runupX + Rundownramp
                End If
            End If

            ' ========================================================================
            ' STEP 4: Create wave profile from still water line to runup point
            ' ========================================================================
            Dim surfaceSTART As Double
            Dim surfaceEND As Double
            If waveSide > 0 Then
                surfaceSTART = surf(0).X
                surfaceEND = runupX
            Else
                surfaceSTART = runupX
                surfaceEND = surf(surf.Length - 1).X
            End If

            If surfaceSTART > surfaceEND Then
                Dim tmpX As Object = surfaceSTART
                surfaceSTART = surfaceEND
                surfaceEND = tmpX
            End If
            ' A span under 0.001 gives Nothing.
            If Math.Abs(surfaceEND - surfaceSTART) < 0.001 Then Return Nothing

            Dim runupPoints As New List(Of Dpoint)()
            Dim stepx As Double = (surfaceEND - surfaceSTART) / numPoints

            ' Create profile (wave transition from still water to runup)
            ' Only if runup point is above the wall base
            Dim curveExists As Boolean = ST.AnyWallIsActive AndAlso runupPoint.Y > wallBottomY

            ' The rectangular profile is used only when a wall is active and the run-up point
            ' rises above the wall base.
            If curveExists Then
                ' Hit wall - create rectangular profile with water at bottom (wall base)
                If waveSide < 0 Then
                    ' Right side wave - rectangular boundary with water at wall bottom

                    ' Point 1: Runup point on right side - water surface level
                    runupPoints.Add(New Dpoint With {.X = runupX, .Y = Math.Min(wallBottomY, runupY)})

                    ' Point 2: Water at wall bottom
                    runupPoints.Add(New Dpoint With {.X = ProjectWLX, .Y = wallBottomY})

                    ' Point 3: Where still water meets the surface
                    runupPoints.Add(New Dpoint With {.X = ProjectWLY, .Y = ELWL})

                    ' Point 4: Surface edge (far right)
                    runupPoints.Add(New Dpoint With {.X = ST.GetRightXLimit(), .Y = ELWL})

                Else
                    ' Left side wave - rectangular boundary with water at wall bottom

                    ' Point 1: Surface edge (far left)
                    runupPoints.Add(New Dpoint With {.X = ST.SurfaceL(0).X, .Y = ELWL})

                    ' Point 2: Where still water meets the surface
                    runupPoints.Add(New Dpoint With {.X = ProjectWLY, .Y = ELWL})

                    ' Point 3: Wall bottom (water at the base of the wall)
                    runupPoints.Add(New Dpoint With {.X = ProjectWLX, .Y = Math.Min(wallBottomY, runupY)})

                    ' Point 4: Runup point on left side - water surface level
                    runupPoints.Add(New Dpoint With {.X = runupX, .Y = Math.Min(wallBottomY, runupY)})
                End If

            Else
                If waveSide < 0 Then
                    ' WaveHeight is the rise from still water to the run-up level.
                    Dim WaveHeight = runupY - ELWL
                    Dim xWaveDistance = ProjectWLY - runupX
                    ' Wave from right - draw from runup (right) to left with decreasing height
                    runupPoints.Add(New Dpoint With {.X = runupX, .Y = runupY})                                     ' Full height at runup (start)
                    ' At the quarter points toward the still-water crossing, the surface drops by
                    ' 0.15, 0.4 and 0.85 of the rise. Example: a rise of 2 gives 0.3, 0.8 and 1.7
                    ' below runupY.
                    runupPoints.Add(New Dpoint With {.X = runupX + 0.25 * xWaveDistance, .Y = runupY - 0.15 * WaveHeight})   ' Slightly reduced height
                    runupPoints.Add(New Dpoint With {.X = runupX + 0.5 * xWaveDistance, .Y = runupY - 0.4 * WaveHeight})   ' Moderate height
                    runupPoints.Add(New Dpoint With {.X = runupX + 0.75 * xWaveDistance, .Y = runupY - 0.85 * WaveHeight})   ' Low height
                    runupPoints.Add(New Dpoint With {.X = ProjectWLY, .Y = ELWL})                                     ' Water level (end)
                    runupPoints.Add(New Dpoint With {.X = ST.GetRightXLimit(), .Y = ELWL})                                     ' Surface edge
                Else
                    Dim WaveHeight = runupY - ELWL
                    Dim xWaveDistance = runupX - ProjectWLY
                    ' Wave from left - draw from surface edge (left) to runup (right)
                    runupPoints.Add(New Dpoint With {.X = ST.SurfaceL(0).X, .Y = ELWL})                                     ' Surface edge

                    ' Water level
                    runupPoints.Add(New Dpoint With {.X = ProjectWLY, .Y = ELWL})
                    ' From the left, the quarter points rise 0.15, 0.4 and 0.85 of the rise above
                    ' still water, measured from the crossing X.
                    runupPoints.Add(New Dpoint With {.X = ProjectWLY + 0.25 * xWaveDistance, .Y = ELWL + 0.15 * WaveHeight})          ' Low height
                    runupPoints.Add(New Dpoint With {.X = ProjectWLY + 0.5 * xWaveDistance, .Y = ELWL + 0.4 * WaveHeight})
                    runupPoints.Add(New Dpoint With {.X = ProjectWLY + 0.75 * xWaveDistance, .Y = ELWL + 0.85 * WaveHeight})

                    ' Full height at runup (end)
                    runupPoints.Add(New Dpoint With {.X = runupX, .Y = runupY})
                End If
            End If

            Return runupPoints.ToArray()
        End Function

        ''' <summary>
        ''' Finds where the waterline intersects with the surface profile.
        ''' Returns X coordinate of intersection, or NaN if no intersection found.
        ''' </summary>
        Private Shared Function FindWaterIntersectionX(ByVal surf() As Dpoint, ByVal waterLevel As Double, ByVal waveSide As Integer) As Double
            ' The first crossing in array order is returned, so profiles that cross the water
            ' level more than once yield the one nearest index 0.
            For i = 0 To surf.Length - 2
                Dim y1 = surf(i).Y
                Dim y2 = surf(i + 1).Y
                Dim x1 = surf(i).X
                Dim x2 = surf(i + 1).X

                ' Check if waterline crosses this segment
                If ((y1 <= waterLevel AndAlso y2 >= waterLevel) OrElse
                   (y1 >= waterLevel AndAlso y2 <= waterLevel)) Then

                    ' Interpolate X at waterline
                    If Math.Abs(y2 - y1) > 0.001 Then
                        Dim param = (waterLevel - y1) / (y2 - y1)
                        Return x1 + param * (x2 - x1)
                    End If
                End If
            Next

            ' No intersection found
            Return Double.NaN
        End Function

        Public Shared Function CalculateWaveTranmission(ByRef st As Stage, ByRef runUPPT As Dpoint, ByRef xi_p As Double,
                                                        ByRef DS As DesignSection, ByRef MyN As Integer, ByRef w As WaveAnalysisSettings,
                                                        ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result,
                                                        ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef P3 As Project3D_Deep) As Double
            '--------------------------------------------------------------------------------------------------------------------------------------------
            'Project:    RenveVo - Breakwater Cross-Section Wave Analysis
            'Chapter:    Calculation of wave transmission
            'Date:       Sept 2025
            'Purpose:   This function calculates wave transmission through a breakwater cross-section model based on the TEDA software.
            '           The function takes a cross-section model of the breakwater (geometry) and wave parameters as input to produce the transmission coefficient.
            'Note:      Version 2.16 ADOPT TEDA APPROACH
            '--------------------------------------------------------------------------------------------------------------------------------------------  
            'The following variables are the main input/output parameters for the function:
            ' Input variables
            ' st - Type Stage - Stage object containing breakwater geometry and surface information
            ' DS - Type DesignSection - Design section object containing soil properties and analysis parameters
            ' MyN - Type Integer - Cross-section number or index for surface profile identification
            ' w   - Type WaveAnalysisSettings - Object containing wave analysis settings
            ' runUPPT - Type Dpoint - Point object containing runup wave information (elevation)
            ' Output variables
            ' Wave transmission coefficient using EurOtop guidelines for breakwaters

            'Adopted from Geowave+ application Transmission.cpp function CalculateWaveTranmission
            If MyXML IsNot Nothing Then MyXML.Add_SimpleText("Start wave transmission calculations:")
            Dim ELWL, ELWR As Double
            st.GetLeftRightWaterElev(ELWL, ELWR, st.GetSurfaceELleftX)
            Dim Rc As Double = 0.0              'm; actual freeboard of the breakwater
            Dim dAux = Math.Max(st.GetMaxSurfaceELleft, st.GetMaxSurfaceELright)
            ' The active wall top raises the crest level only when the run-up point rises above
            ' the highest ground on either side.
            If st.AnyWallIsActive Then If runUPPT.Y > dAux Then dAux = Math.Max(dAux, st.WallTopActive)
            ' Freeboard is the crest minus the higher of the two water levels. It is negative when
            ' the crest is submerged. Example: crest 5, water levels 2 and 3 give Rc = 2.
            Rc = dAux - Math.Max(ELWL, ELWR)
            Dim Bt As Double = BreakwaterTopWidth(st) 'm;   top structure width
            Dim iMethod As Integer = 2
            Dim Hs As Double = w.Hs                            'm; wave height
            Dim T_np As Double = w.ReturnWaveLength(1, MyI, MyXML)   ' spectral peak period Tp [s] V2.22
            Dim Area As Double = BreakwaterCrossSectionalArea(ELWL, ELWR, st, DS, MyN, P3)         ' m^2; total cross section area
            ' This default of 0.5 is kept when no sampled soil has a positive D50.
            Dim n50 = 0.5 ' mean stone size 
            ' This is the upper bound of the stone-size scan, one Hs above the higher water level.
            Dim ELWLX = Math.Max(ELWL, ELWR) + Hs              'm; upper level of the stone size scan
            Dim ELWRX = Math.Max(ELWL, ELWR) - 0.5 * Hs
            Dim WL_X = st.GetSurfaceELleftX()
            Dim MaxStepD = 0.001
            ' For unit system 1 the D50 scale factor is multiplied by 0.3048.
            If MyI.UnitSystem = 1 Then MaxStepD = MaxStepD * 0.3048
            Dim wlLeftX = FindIntersectionFromLeft(st.SurfaceL, ELWL)
            Dim wlRightX = MOD_WavePressures.FindIntersectionFromRight(st.SurfaceR, ELWR)
            Dim BWLeftX As Double = FindBreakwaterToe(st.SurfaceL, wlLeftX, True, Math.Max(ELWL, ELWR), DS, MyN, P3)
            Dim BWRightX As Double = FindBreakwaterToe(st.SurfaceR, wlRightX, False, Math.Max(ELWL, ELWR), DS, MyN, P3)
            If MyXML IsNot Nothing Then
                MyXML.Add_SimpleEqual("x", "L", Math.Round(wlLeftX, 3), MyI.UnitL + " x intersection for left water")
                MyXML.Add_SimpleEqual("x", "R", Math.Round(wlRightX, 3), MyI.UnitL + " x intersection for left water")
                MyXML.Add_SimpleEqual("x", "L.breakwater", Math.Round(BWLeftX, 3), MyI.UnitL + " left limit for breakwater")
                MyXML.Add_SimpleEqual("x", "R.breakwater", Math.Round(BWRightX, 3), MyI.UnitL + " right limit for breakwater")
                MyXML.Add_SimpleEqual("B", "crest", Math.Round(Bt, 3), MyI.UnitL + " top breakwater width")
                MyXML.Add_SimpleEqual("R", "c", Math.Round(Rc, 3), MyI.UnitL + " free board length")
                MyXML.Add_SimpleEqual("A", "t", Math.Round(Area, 1), MyI.UnitL + "2 breakwater cross section area")
            End If

            ' Calculate Average Measured Stone Size (n50 as D50)

            Dim n50Count As Integer = 0
            Dim D50s As Double = 0.0
            Dim MinZ = Math.Min(Y_SurfaceGeneral(MyN, BWLeftX, DS, P3), Y_SurfaceGeneral(MyN, BWRightX, DS, P3))
            ' The stone-size scan runs downward in 0.5 steps. It starts at the lower of (water
            ' level + Hs) and the highest left ground level. It ends at the higher of (water level
            ' - 0.5*Hs) and the lower toe ground level. Example: water at 2 and Hs = 2 scan 4,
            ' 3.5, ..., 1, which is 7 samples if the ground reaches 4. If the start lies below the
            ' end, the loop never runs and n50 keeps its default of 0.5.
            For z0 = Math.Min(ELWLX, st.GetSurfaceELleft) To Math.Max(ELWRX, MinZ) Step -0.5
                Dim UserSwitches As Boolean = False
                Dim Effective_GW_Depth As Boolean = False
                ' Soil is sampled at the single X of the left surface start, so only the layers at
                ' that vertical line feed the average.
                Dim CurrentSoil = DS.SoilAt_XYZ_DS(MyN, WL_X, z0, MySoils, tempUserCode, True, UserSwitches, Effective_GW_Depth, P3.Slabs, P3.Borings, P3)
                ' Only soils with a positive D50 count. Each D50 is scaled by MaxStepD before it
                ' is summed.
                If CurrentSoil.D50 > 0 Then D50s += CurrentSoil.D50 * MaxStepD : n50Count += 1
            Next
            If n50Count > 0 Then n50 = D50s / n50Count
            If MyXML IsNot Nothing Then MyXML.Add_SimpleEqual("D", "n50", Math.Round(n50, 4), MyI.UnitL + " size")
            ' A method value of 1 means automatic selection. Any other value is passed on
            ' unchanged as the method number.
            If w.WaveTranmissionMethod = 1 Then
                If MyXML IsNot Nothing Then MyXML.Add_SimpleText("Automatically select wave transmission method:")
                iMethod = WaveAnalysisSettings.SelectBestTransmissionMethod(Rc, Hs, w.Surface_Rough_Describe, xi_p, w.BETA, Bt, MyXML)
            Else
                iMethod = w.WaveTranmissionMethod
            End If
            Dim Hmo As Double = w.Hmo
            ' Hs is passed both as the wave height and in the following argument position.
            Dim Kt As Double = CalculateWaveTransmisionCt(Rc, Hs, iMethod, Hs, T_np, xi_p, Area, Bt, n50, w.BETA, Hmo, MyXML)
            Return Kt
        End Function
        Public Shared Function SelectBestTransmissionMethod(ByRef Rc As Double, ByRef Hs As Double, ByRef surfaceType As Integer,
                                                        ByRef xi_p As Double, ByRef beta_deg As Double, ByRef CrestWidth As Double, ByRef MyXML As MyXML_Result) As Integer
            ' Automatically selects the best wave transmission method based on EurOtop guidelines
            ' Returns method number: 2, 3, 4, 5
            ' Vertical flow distribution coefficient for Van der Meer and Daemen equation's 0.3 is measured data Kv = 0.3, Kv = 0.64 * (h/s)0.31 for deep water conditions, Kv=0.47 * (h/s)0.31 for shallow water conditions    '  
            '   1. Method 2: simplified rock manual equations       2. Method 3: Ahrens equation (0.75, 0.05, 0.006)
            '   3. Method 4: Modified Ahrens equation (0.8, 0.35, 4)        '   4. Method 5: Rubble mound-low crested equation (0.93, 0.46, 0.03)     
            '  Based on EurOtop 2016 guidelines: Simple is best for general application

            Dim relativeCrestHeight As Double = Rc / Hs
            ' Surface codes 0 and 1 count as smooth, and 2 to 6 count as rubble. Any other code
            ' can only reach the default method 2.
            Dim isSmoothSurface As Boolean = (surfaceType = 0 Or surfaceType = 1)   'Smooth, impermeable
            Dim isRubbleSurface As Boolean = (surfaceType = 2 Or surfaceType = 3 Or surfaceType = 4 Or surfaceType = 5 Or surfaceType = 6)  ' Rubble, permeable

            ' Method selection logic based on EurOtop 2016
            If relativeCrestHeight > 1 Then
                ' Method 3: Ahrens equation for dissipative surfaces
                ' Ahrens equation considers friction and dissipation effects
                If MyXML IsNot Nothing Then MyXML.Add_SimpleText("Rc greater than 1 use Ahrens approach.")
                Return 3

            ElseIf isSmoothSurface AndAlso xi_p > 1 AndAlso xi_p < 3 AndAlso beta_deg <= 70 Then
                ' Method 4: Modified Ahrens equation for smooth surfaces
                ' Only for specific wave steepness and angle conditions
                If MyXML IsNot Nothing Then MyXML.Add_SimpleText("Smooth surface selected with xi_p between 1 and 3 and beta<70 deg.")
                ' Method 4 requires 1 < xi_p < 3 strictly and an angle of at most 70 degrees.
                Return 4

            ElseIf isRubbleSurface AndAlso relativeCrestHeight <= 1 Then
                ' Method 5: Rubble mound-low crested equation for overtopped structures
                If MyXML IsNot Nothing Then MyXML.Add_SimpleText("Rubble surface and Rc smaller equal to 1 use rubble mound-low crested equation")
                Return 5
            Else
                ' Method 2: Simplified rock manual equations (RECOMMENDED DEFAULT)
                If MyXML IsNot Nothing Then MyXML.Add_SimpleText("Use simplified Rock Manual approach equations.")
                ' This is also reached when Rc/Hs is NaN, for example Rc = 0 and Hs = 0, since
                ' every comparison with NaN is false.
                Return 2
            End If
        End Function
        Public Shared Function FindBreakwaterToe(ByRef surfacePoints() As Dpoint, ByRef xStart As Double, ByRef searchLeft As Boolean, ByRef waterLevel As Double,
            ByRef DS As DesignSection, ByRef MyN As Integer, ByRef P3 As Project3D_Deep) As Double
            ' Find the breakwater toe (first point below waterline) on the specified side
            ' searchLeft: True = search from right to left (looking for left toe)
            '             False = search from left to right (looking for right toe)
            ' Finds the outer slope region where surface is below water, then identifies its toe
            Dim SmoothRampMaxFactor = 0.2
            ' For the left side, points are walked from the crest outward, skipping those at or
            ' right of xStart. The first point is returned whose segment to its outer neighbour
            ' lies wholly below the water level and has a slope under 0.2. Example: a drop of 0.1
            ' over 1 has slope 0.1, which counts as the toe.
            If searchLeft Then
                ' Search from right to left (looking for left barrier toe)
                For cc = surfacePoints.GetUpperBound(0) To 1 Step -1
                    If surfacePoints(cc).X < xStart Then   ' We're in left break region
                        Dim x1 = surfacePoints(cc).X : Dim y1 = surfacePoints(cc).Y
                        Dim x0 = surfacePoints(cc - 1).X : Dim y0 = surfacePoints(cc - 1).Y
                        If y1 < waterLevel AndAlso y0 < waterLevel Then
                            Dim dX As Double = Math.Abs(x0 - x1)
                            Dim dy As Double = Math.Abs(y0 - y1)
                            ' Vertical segments are skipped so the slope division never sees a
                            ' zero width.
                            If dX > 0.0 Then
                                Dim Ramp = dy / dX
                                If Ramp < SmoothRampMaxFactor Then
                                    Return x1
                                End If
                            End If
                        End If
                    End If
                Next
                ' If we didn't find toe, return first point
                Return surfacePoints(0).X
            Else
                ' Search from left to right (looking for right barrier toe)
                For cc = 0 To surfacePoints.GetUpperBound(0) - 1
                    ' This mirrors the left search, walking rightward from the first point past
                    ' xStart.
                    If surfacePoints(cc).X > xStart Then   ' We're in right barrier region
                        Dim x1 = surfacePoints(cc).X : Dim y1 = surfacePoints(cc).Y
                        Dim x0 = surfacePoints(cc + 1).X : Dim y0 = surfacePoints(cc + 1).Y
                        If y1 < waterLevel AndAlso y0 < waterLevel Then    ' Found first point below water
                            Dim dX As Double = Math.Abs(x0 - x1)
                            Dim dy As Double = Math.Abs(y0 - y1)
                            If dX > 0.0 Then
                                Dim Ramp = dy / dX
                                If Ramp < SmoothRampMaxFactor Then
                                    Return x1
                                End If
                            End If
                        End If
                    End If
                Next
                ' If we didn't find toe, return last point
                Return surfacePoints(surfacePoints.GetUpperBound(0)).X
            End If
        End Function
        Public Shared Function BreakwaterTopWidth(ByRef st As Stage) As Double
            ' Find the breakwater top width from the cross-sectional geometry
            ' This function identifies the top of the breakwater and calculates the width
            ' between the left and right barriers at the highest point
            Dim L_stop As Integer = st.SurfaceL.GetUpperBound(0)        ' Find the highest point of the left barrier
            Dim MaxZ As Double = Math.Round(st.SurfaceL(L_stop).Y, 3)
            ' The width runs between the last left-surface point and the first right-surface point
            ' that sits lower than its start point, with heights rounded to 3 decimals.
            ' Differences under 0.0005 therefore count as level crest.
            For MySl As Integer = st.SurfaceL.GetUpperBound(0) - 1 To 0
                If Math.Round(st.SurfaceL(MySl).Y, 3) < MaxZ Then
                    L_stop = MySl
                    Exit For
                End If
            Next
            Dim R_stop As Integer = 0             ' Find the highest point of the right barrier
            MaxZ = Math.Round(st.SurfaceR(R_stop).Y, 3)
            For sR_iD As Integer = 1 To st.SurfaceR.GetUpperBound(0)
                If Math.Round(st.SurfaceR(sR_iD).Y, 3) < MaxZ Then
                    R_stop = sR_iD
                    Exit For
                End If
            Next
            ' If no right point is lower than the first one, R_stop stays 0 and the first right X
            ' is used.
            Return st.SurfaceR(R_stop).X - st.SurfaceL(L_stop).X
        End Function
        Public Shared Function BreakwaterCrossSectionalArea(ByRef ELWL As Double, ByRef ELWR As Double, ByRef ST As Stage, ByRef DS As DesignSection,
                                                        ByRef MyN As Integer, ByRef P3 As Project3D_Deep) As Double
            ' Calculate the cross-sectional area of the breakwater between its toes
            ' This function uses the waterline intersections and breakwater surface profile
            ' to calculate the area using trapezoidal integration
            Dim Wline_L As Double = FindIntersectionFromLeft(ST.SurfaceL, ELWL)
            Dim Wline_R As Double = MOD_WavePressures.FindIntersectionFromRight(ST.SurfaceR, ELWR)
            Dim Xtoe_L As Double = FindBreakwaterToe(ST.SurfaceL, Wline_L, True, Math.Max(ELWL, ELWR), DS, MyN, P3)
            Dim Xtoe_R As Double = FindBreakwaterToe(ST.SurfaceR, Wline_R, False, Math.Max(ELWL, ELWR), DS, MyN, P3)
            Dim yiL As Double = Y_SurfaceGeneral(MyN, Xtoe_L, DS, P3)
            Dim yiR As Double = Y_SurfaceGeneral(MyN, Xtoe_R, DS, P3)

            ' Use trapezoidal integration to estimate area above the line between the toes
            Dim totalArea As Double = 0.00
            Dim DMXstep As Double = 0.5
            ' Integration uses fixed 0.5 strips starting at the left toe. Any remainder shorter
            ' than one strip before the right toe is left out. For example, toes at 0 and 10.3
            ' integrate up to 10.0 and drop the last 0.3. If the toes are less than 0.5 apart, no
            ' strip runs and the area is 0.
            For xx As Double = Xtoe_L To Xtoe_R - DMXstep Step DMXstep
                ' Each height is measured from the straight chord joining the two toe elevations,
                ' not from a fixed datum.
                Dim h = Y_SurfaceGeneral(MyN, xx, DS, P3) - Mod_Math.Find_VALinBetweenX(xx, Xtoe_L, yiL, Xtoe_R, yiR)
                Dim h1 = Y_SurfaceGeneral(MyN, xx + DMXstep, DS, P3) - Mod_Math.Find_VALinBetweenX(xx + DMXstep, Xtoe_L, yiL, Xtoe_R, yiR)
                totalArea += (h + h1) * DMXstep / 2.0
            Next
            ' Parts of the profile below the chord subtract before Abs is taken, so the result is
            ' the net area above the chord.
            Return Math.Abs(totalArea)
        End Function

    End Class
End Module
End Namespace
