' Builds a breakwater or revetment design section from an embankment template, starting from a
' copy of the project's first design section. The copy is stripped of extra walls, stages, loads
' and soil zones. Its stage 0 ground surface is then stretched to the requested left and right
' limits, and the wall is set at the origin with flat water at elevation 0. One stage is then
' added. In condensed mode that added stage is reshaped around the breakwater base points, and it
' gets slope-search limits, an optional crown wall, custom water lines, and toe and armor soil
' zones. A surcharge or train stage, wave-pressure settings and a geometry cleanup finish the
' section. P3 is also changed: a new crown wall can be appended to its RT_WallSections.
Imports System.Math
Imports DEEPEX2014.ModBorings
Imports DEEPEX2014.ModDesignSection
Imports DEEPEX2014.Mod_ProgBar
Imports DEEPEX2014.ModStaticFunctions
Imports DEEPEX2014.ModWALE
Imports Clipper2Lib
Namespace DEEPEX2014
Partial Module MOD_DesignSectionClass

#Region "Class"

    Partial Public Class DesignSection


        Public Shared Function GenerateBreakwaterFromEmbankmentTemplate(ByRef P3 As Project3D_Deep,
                                                        ByRef xLEFT As Double,
                                                        ByRef xRIGHT As Double,
                                                        ByRef embT As EmbankmentTemplate,
                                                        Optional OptUseCondensedModel As Boolean = False,
                                                        Optional OptSetCustomWater As Boolean = False,
                                                        Optional ELwaterLeft As Double = 0,
                                                        Optional ELwaterRight As Double = 0) As DesignSection
            'generate deep design Section whole cloth deepex was a big part of this 
            Dim angy As Double = 0
            ' These two copies of the limits are never read again below.
            Dim xDZL As Double = xLEFT
            Dim xDZR As Double = xRIGHT
            Dim DS1 As New DesignSection
            Dim DS As DesignSection = P3.DesignSections(0)
            ' Fills the new DS1 from the project's first design section. The Boolean flags pick
            ' which parts are copied. Every later edit works on DS1, so P3.DesignSections(0)
            ' itself is left as it was.
            DS.Copy_DesignSection(DS1, True, True, True, True, False, False, True, False, False, False, False, False, False, P3)


            ' Stage assumptions, loads, supports and soil zones are cleared so that the generated
            ' section holds only what this method builds.
            DS1.SlopeStageAssumptions.Clear()
            DS1.AngleFromY = DEG(angy)

            'normalize
            Dim I As Integer
            Dim myNum As Integer
            If DS1.GetNumberOfWalls > 0 Then
                myNum = DS1.GetNumberOfWalls()
                ' Walls are removed from the highest index down to 1, so earlier indices stay
                ' valid while removing. Only Staging(0) is left, which is why every later step
                ' addresses Staging(0).
                For I = myNum To 1 Step -1
                    DS1.Staging.RemoveAt(I)
                Next
                DS1.UseRightWall = False
            End If
            DS1.Supports.Clear()
            DS1.WaleBeams.Clear()
            DS1.WallElements.Clear()
            DS1.LineLoads.Clear()
            DS1.Surcharges.Clear()
            DS1.MomentLoads.Clear()
            DS1.StoneColumns.Clear()
            DS1.SoilReinforcements.Clear()
            DS1.PrescribedLoads.Clear()
            ' Puts the single remaining wall at the origin. myXs below is built around x = 0, so
            ' the wall X and the surface break points line up.
            DS1.Staging(0).MyWall.X = 0
            DS1.Staging(0).MyWall.Y = 0
            DS1.AngleFromY = 0

            DS1.Trains.Clear()
            DS1.ProjectInfo.Left = xLEFT
            DS1.ProjectInfo.Right = xRIGHT
            ' Limits are rounded to 3 decimals so they match the rounded myXs values assigned to
            ' the surface end points.
            DS1.ProjectInfo.Left = Math.Round(DS1.ProjectInfo.Left, 3)
            DS1.ProjectInfo.Right = Math.Round(DS1.ProjectInfo.Right, 3)
            DS1.SoilZones.Clear()
            ' Resets the water unit weight from the project unit settings, after the copy from the
            ' source section.
            DS1.Staging(0).Water.g = WaterSetDensity(1, DS1.ProjectInfo)
            Dim wd As Double 'Horizontal width
            Dim x As Double


            ' myXs collects the break x-values in order: left limit, wall left face, wall right
            ' face, right limit. The surface end points are taken from it by position, with j as
            ' the offset.
            Dim myXs As New List(Of Double) From {DS1.ProjectInfo.Left}
            Dim myLeft As Double

            '1 determine surface first
            Dim mySurfL() As Dpoint
            Dim mySurfR As New List(Of Dpoint)
            ' The original stage 0 surfaces are kept only in Uniform mode. After the stage loop
            ' they are used to restore the stage 0 ground, so that only the added stage carries
            ' the breakwater shape.
            If embT.SubGradeElevationMode = SubGradeElevationTypes.Uniform Then
                If DS1.Staging(0).S(0).SurfaceL IsNot Nothing Then Array_Copy(DS1.Staging(0).S(0).SurfaceL, mySurfL, -1)
                If DS1.Staging(0).S(0).SurfaceR IsNot Nothing Then DpointArrayCopyToList(DS1.Staging(0).S(0).SurfaceR, mySurfR)
            End If

            Dim c = 0
            ' With c = 0 this runs once and gives myXs = {Left, 0, wd, Right}, where wd is the
            ' width of the first wall section. Example: Left -50, Right 60 and width 0.6 give
            ' {-50, 0, 0.6, 60}.
            For sections As Integer = 0 To c
                myLeft = 0
                myXs.Add(myLeft)
                wd = P3.WallSections(0).GetSectionWidth
                myXs.Add(myLeft + wd)
            Next
            myXs.Add(DS1.ProjectInfo.Right)
            For k = 0 To myXs.Count - 1
                myXs(k) = Math.Round(myXs(k), 3)
            Next


            Dim NS As Integer = DS1.GetNumberOfStages
            If NS > 0 Then
                ' Stages are removed from the last index down to 1, so only stage 0 remains. The
                ' loops below that run "0 To GetNumberOfStages" therefore touch stage 0 only.
                For S As Integer = NS To 1 Step -1
                    DS1.Staging(0).S.RemoveAt(S)
                Next
            End If
            ' When the new left limit is beyond the surface start, the first point is moved
            ' outward along the line of the first segment, so the slope is kept. Example: points
            ' (10,5),(20,7) give SL = 0.2; with xLEFT = 0, myY = 5 - 0.2*10 = 3, and point 0
            ' becomes (0,3).
            If xLEFT < DS1.Staging(0).S(0).SurfaceL(0).X Then
                For stageIndex = 0 To DS1.GetNumberOfStages
                    Dim SL As Double = (DS1.Staging(0).S(stageIndex).SurfaceL(1).Y - DS1.Staging(0).S(stageIndex).SurfaceL(0).Y) / (DS1.Staging(0).S(stageIndex).SurfaceL(1).X - DS1.Staging(0).S(stageIndex).SurfaceL(0).X)
                    Dim myY As Double = DS1.Staging(0).S(stageIndex).SurfaceL(0).Y - SL * (DS1.Staging(0).S(stageIndex).SurfaceL(0).X - xLEFT)
                    DS1.Staging(0).S(stageIndex).SurfaceL(0) = New Dpoint With {.X = xLEFT, .Y = myY}
                Next
            End If

            If xRIGHT > DS1.Staging(c).S(0).GetRightXLimit Then
                ' For a breakwater the last right segment is extended to xRIGHT on its own slope.
                ' Example: (40,2),(50,4) give SR = 0.2; with xRIGHT = 60, myY = 4 + 0.2*10 = 6,
                ' and the last point becomes (60,6).
                If embT.IsRevetment = False Then 'extend surface
                    For stageIndex = 0 To DS1.GetNumberOfStages
                        Dim myIndex = DS1.Staging(c).S(stageIndex).SurfaceR.GetUpperBound(0)
                        Dim SR As Double = (DS1.Staging(c).S(stageIndex).SurfaceR(myIndex).Y - DS1.Staging(c).S(stageIndex).SurfaceR(myIndex - 1).Y) / (DS1.Staging(0).S(stageIndex).SurfaceR(myIndex).X - DS1.Staging(0).S(stageIndex).SurfaceR(myIndex - 1).X)
                        Dim myY As Double = DS1.Staging(c).S(stageIndex).SurfaceR(myIndex).Y + SR * (xRIGHT - DS1.Staging(0).S(stageIndex).SurfaceR(myIndex).X)
                        DS1.Staging(c).S(stageIndex).SurfaceR(myIndex) = New Dpoint With {.X = xRIGHT, .Y = myY}
                    Next
                Else
                    'revetment

                    For stageIndex = 0 To DS1.GetNumberOfStages
                        ' In the revetment branch the new end point is also appended to mySurfR.
                        ' That way the restored stage 0 right surface reaches xRIGHT after the
                        ' trim further below.
                        Dim myIndex = DS1.Staging(c).S(stageIndex).SurfaceR.GetUpperBound(0)
                        Dim SR As Double = (DS1.Staging(c).S(stageIndex).SurfaceR(myIndex).Y - DS1.Staging(c).S(stageIndex).SurfaceR(myIndex - 1).Y) / (DS1.Staging(0).S(stageIndex).SurfaceR(myIndex).X - DS1.Staging(0).S(stageIndex).SurfaceR(myIndex - 1).X)
                        Dim myY As Double = DS1.Staging(c).S(stageIndex).SurfaceR(myIndex - 1).Y + SR * (xRIGHT - DS1.Staging(0).S(stageIndex).SurfaceR(myIndex).X)
                        DS1.Staging(c).S(stageIndex).SurfaceR(myIndex) = New Dpoint With {.X = xRIGHT, .Y = myY}
                        mySurfR.Add(New Dpoint With {.X = xRIGHT, .Y = myY})
                    Next
                End If
            End If

            'THE LAST STEP OF CHECKING THE WALL LOCATIONS 
            Dim j As Integer = 0
            For i = 0 To c
                ' The wall sits at myXs(1), the wall's left face (0 when c = 0). j advances by 2
                ' per section, so each section reads its own four break values.
                DS1.Staging(i).MyWall.X = myXs(j + 1)
                DS1.Staging(i).MyWall.MyWallIndex = 0
                'wall
                DS1.Staging(i).MyWall.L = 0.5
                DS1.Staging(i).MyWall.Y = DS1.Staging(i).MyWall.L

                'surface not uniform
                If embT.SubGradeElevationMode = SubGradeElevationTypes.UniformSubGradetoWallBase Then
                    For S As Integer = 0 To DS1.GetNumberOfStages()
                        ' The surface end points are snapped to myXs: the left surface runs from
                        ' the left limit to the wall's left face, and the right surface runs from
                        ' the wall's right face to the right limit.
                        DS1.Staging(i).S(S).SurfaceL(0).X = myXs(j)
                        Dim lastelL As Integer = DS1.Staging(i).S(S).SurfaceL.GetUpperBound(0)
                        DS1.Staging(i).S(S).SurfaceL(lastelL).X = myXs(j + 1)
                        DS1.Staging(i).S(S).SurfaceR(0).X = myXs(j + 2)
                        Dim lastelR As Integer = DS1.Staging(i).S(S).SurfaceR.GetUpperBound(0)
                        DS1.Staging(i).S(S).SurfaceR(lastelR).X = myXs(j + 3)
                        DS1.Staging(i).S(S).BaseWallIsActive = False
                        DS1.Staging(i).S(S).WedgeSettings.UseActivePressureSmoothing = True
                        DS1.Staging(i).S(S).WedgeSettings.SmoothingErrorValue = True
                    Next

                Else
                    'set points
                    For S As Integer = 0 To DS1.GetNumberOfStages

                        Dim lastelL As Integer = DS1.Staging(i).S(S).SurfaceL.GetUpperBound(0)
                        ' Each surface must have at least two points so that index 0 and the last
                        ' index are distinct. ReDim Preserve grows a one-point array to two points
                        ' and leaves longer arrays unchanged.
                        lastelL = Math.Max(lastelL, 1)
                        Dim lastelR As Integer = DS1.Staging(i).S(S).SurfaceR.GetUpperBound(0)
                        lastelR = Math.Max(lastelR, 1)
                        ReDim Preserve DS1.Staging(i).S(S).SurfaceL(lastelL)
                        ReDim Preserve DS1.Staging(i).S(S).SurfaceR(lastelR)

                        DS1.Staging(i).S(S).SurfaceL(0).X = myXs(j)
                        DS1.Staging(i).S(S).SurfaceL(lastelL).X = myXs(j + 1)
                        DS1.Staging(i).S(S).SurfaceR(0).X = myXs(j + 2)
                        DS1.Staging(i).S(S).SurfaceR(lastelR).X = myXs(j + 3)
                        DS1.Staging(i).S(S).BaseWallIsActive = False
                        DS1.Staging(i).S(S).WedgeSettings.UseActivePressureSmoothing = True
                        DS1.Staging(i).S(S).WedgeSettings.SmoothingErrorValue = True
                    Next
                End If

                j += 2
            Next

            x = 0
            For I = 0 To DS1.GetNumberOfWalls
                For S As Integer = 0 To DS1.GetNumberOfStages
                    ' Every stage starts with flat water at elevation 0 on both sides, before any
                    ' custom water is applied.
                    DS1.Staging(I).S(S).Water.Mode = 1
                    DS1.Staging(I).S(S).Water.Type = 2
                    DS1.Staging(I).S(S).Water.Z = x
                    DS1.Staging(I).S(S).Water.Zexc = x
                Next
            Next
            If embT.SubGradeElevationMode = SubGradeElevationTypes.UniformSubGradetoWallBase Then
                For i = 0 To c
                    For S As Integer = 0 To DS1.GetNumberOfStages
                        ' In wall-base mode every stage surface is set to the template subgrade
                        ' elevation.
                        DS1.Staging(i).S(S).SetLevel(embT.SubgradeElevation)
                    Next
                Next
            End If
            ' The ground level at the wall becomes the wall top. If UseWall is set, it is also the
            ' reference that the embedment depth is subtracted from.
            myLeft = DS1.GetGroundLevel(0, 0)
            DS1.Staging(0).MyWall.Top = myLeft

            Dim hasGroundLevel As Boolean = Not (myLeft = 0)

            Dim stageCount = 1
            ' Both options leave stageCount at 1, so exactly one stage (index 1) is added, as a
            ' copy source for the breakwater geometry.
            If OptUseCondensedModel Then stageCount = 1
            If stageCount > 0 Then
                For S = 1 To stageCount
                    Call DS1.AddStage(P3, "")
                Next
            End If

            DS1.UseCustomLineMode = False
            Dim groundX() As Double
            Dim groundY() As Double
            Call DS1.SetGroundSurfaceArray(0, groundX, groundY, False)
            Call DS1.LayerLines(0).GenerateFromXYvalues(groundX, groundY, False, 0, 0)

            ' When the water on the right is higher, the right side is marked as the driving side.
            If ELwaterRight > ELwaterLeft Then
                DS1.UserDrivingSide = True
                DS1.ProblemType = 2
            End If
            ' The type starts as geometry only. It is switched to slope check when the condensed
            ' breakwater geometry is built.
            DS1.SlopeSR(0).Type = DeepEx_AnalysisType.Geometry

            Dim useWall As Boolean = False
            Dim nsuppports As Integer = 0
            Dim UseRTwall As Boolean
            Dim useStickup As Boolean = False
            Dim xcross As Double = 0
            Dim ycross As Double = 0
            Dim analyzeSlope As Boolean
            Dim surfX() As Double = Nothing
            Dim surfY() As Double = Nothing
            Array_Copy(groundX, surfX)
            Array_Copy(groundY, surfY)

            ' TOP_EL is read here before embT is checked for Nothing, so embT must already be set
            ' at this point.
            Dim TopEl As Double = embT.TOP_EL
            Dim WaterEl As Double = 0
            Dim BermElRight As Boolean = False
            If embT IsNot Nothing Then

                For stageIndex = 0 To stageCount
                    ' In condensed mode stage 0 is skipped, so only the added stage gets the
                    ' breakwater geometry and stage 0 keeps the original ground.
                    If OptUseCondensedModel Then
                        If stageIndex = 0 Then
                            Continue For
                        End If
                    End If

                    useWall = embT.UseWall
                    useStickup = embT.UseStickUpElevation

                    'we should extend the line to the right of the wall from leftside of wall to the wallsection width
                    If embT.UseWall Then
                        ' wd is reused here as the wall base elevation: ground level minus
                        ' embedment, rounded to 0.1.
                        wd = Math.Round(myLeft - embT.WallEmbedBelowBase, 1)

                        If embT.SPECIFY_TOP_EL Then
                            DS1.Staging(0).MyWall.Top = embT.TOP_EL
                        End If

                        ' Wall length is top minus base, rounded to a whole number. Example:
                        ' ground 10 and embedment 3 give a base of 7; with TOP_EL 12 and
                        ' SPECIFY_TOP_EL set, L = 5.
                        DS1.Staging(0).MyWall.L = Math.Round(DS1.Staging(0).MyWall.Top - wd) '--v14   top-base
                        DS1.Staging(0).MyWall.MyWallIndex = embT.WallSectionIndex
                        ' The right surface starts at the right face of the chosen wall section,
                        ' so the ground does not overlap the wall.
                        DS1.Staging(0).S(stageIndex).SurfaceR(0).X = Math.Round(DS1.Staging(0).MyWall.X + P3.WallSections(embT.WallSectionIndex).GetSectionWidth, 3)
                    Else
                        DS1.Staging(0).MyWall.L = 1
                        DS1.Staging(0).MyWall.Top = embT.TOP_EL
                        DS1.Staging(0).S(stageIndex).BaseWallIsActive = False
                    End If
                    If OptUseCondensedModel Then
                        'need to cehck for underwater slope
                        Dim armorStage As Integer = stageIndex
                        Dim ptsWLTemplateResults As New List(Of Dpoint)
                        Dim BPtstrings As New List(Of String)
                        Dim crossBottomPoints As New List(Of Dpoint)
                        ' Fills ptsWLTemplateResults and crossBottomPoints, and passes TopEl and
                        ' WaterEl along. The returned strings are handed on to the toe and armor
                        ' generators.
                        BPtstrings = DS1.FindBreakwaterBasePoints(stageIndex, ptsWLTemplateResults, crossBottomPoints, P3, embT, TopEl, WaterEl)
                        ' Everything that follows is done only when exactly two template points
                        ' come back.
                        If ptsWLTemplateResults.Count = 2 Then
                            Dim newList As New List(Of Dpoint)
                            Dim newcrossIndex As Integer = -1
                            ' The new left surface keeps the existing points left of the first
                            ' cross-bottom point. It then appends cross-bottom points in order
                            ' until one has X above WaterEl + 0.01. newcrossIndex keeps the index
                            ' of the last point taken, or -1 if none was taken.
                            For p As Integer = 0 To DS1.Staging(0).S(stageIndex).SurfaceL.GetUpperBound(0)
                                If DS1.Staging(0).S(stageIndex).SurfaceL(p).X < crossBottomPoints(0).X Then
                                    newList.Add(DS1.Staging(0).S(stageIndex).SurfaceL(p))
                                End If
                            Next
                            For X1 As Integer = 0 To crossBottomPoints.Count - 1
                                If crossBottomPoints(X1).X > WaterEl + 0.01 Then
                                    Exit For
                                Else
                                    newList.Add(crossBottomPoints(X1))
                                    newcrossIndex = X1
                                End If
                            Next
                            Dim newListR As New List(Of Dpoint)
                            Dim newXindex1 As Integer = newcrossIndex + 1
                            ' The new right surface takes the remaining cross-bottom points and
                            ' then the old right points lying beyond the last cross-bottom point,
                            ' so the left and right lists share no point.
                            For X1 As Integer = 0 To crossBottomPoints.Count - 1
                                If crossBottomPoints(X1).X > WaterEl + 0.01 Then
                                    newListR.Add(crossBottomPoints(X1))
                                End If
                            Next

                            For p As Integer = 0 To DS1.Staging(0).S(stageIndex).SurfaceR.GetUpperBound(0)
                                If DS1.Staging(0).S(stageIndex).SurfaceR(p).X > crossBottomPoints(crossBottomPoints.Count - 1).X Then
                                    newListR.Add(DS1.Staging(0).S(stageIndex).SurfaceR(p))
                                End If
                            Next
                            ' newXindex1 marks where the right-side points start for the armor
                            ' generator. It is one step lower when no RT wall marker point is
                            ' present.
                            If embT.UseRTwall = False Then newXindex1 -= 1 'only remove 1 if no RT wall marker
                            DpointListCopyToArray(newList, DS1.Staging(0).S(stageIndex).SurfaceL)
                            DpointListCopyToArray(newListR, DS1.Staging(0).S(stageIndex).SurfaceR)


                            If embT.IsRevetment Then
                                'we set all points to topel 
                                For p0 As Integer = 0 To DS1.Staging(0).S(stageIndex).SurfaceR.GetUpperBound(0)
                                    DS1.Staging(0).S(stageIndex).SurfaceR(p0).Y = embT.TOP_EL
                                Next
                            End If

                            'need to insert into upper bottom sloope.. 
                            If stageIndex = 1 Then
                                'B1 slope 
                                DS1.Staging(0).S(0).InsertPointIfUnique(ptsWLTemplateResults(0))
                                ' The two template points are added to the stage 0 surface when
                                ' they are not already there, so stage 0 also has the breaks of
                                ' the bottom slope.
                                DS1.Staging(0).S(0).InsertPointIfUnique(ptsWLTemplateResults(1))

                            End If
                            DS1.Staging(0).S(stageIndex).AnalyzeSlopeStability = True
                            DS1.SlopeSR(0).Type = DeepEx_AnalysisType.Slope_Check

                            DS1.Staging(0).S(stageIndex).BaseWallIsActive = embT.UseRTwall
                            DS1.Staging(0).MyWall.Top = embT.TOP_EL
                            DS1.SlopeSR(0).AUTO_Use = True
                            DS1.SlopeSR(0).UseAvailableNailShearMethod = True
                            ' Search limits for slip-circle entry on the left: XLmax is 1 unit
                            ' left of the left crest point, and the band is as wide as the slope
                            ' is high. Example: crest X = -2, crest elevation 8, bottom Y = -4
                            ' give XLmax = -3 and XLmin = -3 - 12 = -15.
                            DS1.SlopeSR(0).AUTO_XLmax = DS1.Staging(0).S(stageIndex).GetSurfaceELleftX - 1

                            DS1.SlopeSR(0).AUTO_XLmin = Math.Round(DS1.SlopeSR(0).AUTO_XLmax - (DS1.Staging(0).S(stageIndex).GetSurfaceELleft - crossBottomPoints(0).Y), 0)

                            ' Exit points are searched from the second right surface point out to
                            ' the right limit.
                            DS1.SlopeSR(0).AUTO_XRmin = Math.Round(DS1.Staging(0).S(stageIndex).SurfaceR(1).X, 3)
                            DS1.SlopeSR(0).AUTO_XRmax = DS1.Staging(0).S(stageIndex).GetRightXLimit
                            If embT.UseRTwall Then
                                ' A negative RT_WallIndex means no stored crown wall is chosen. A
                                ' new L-shaped wall is then built from the first RT wall section
                                ' (so at least one must exist), sized from the template, appended
                                ' to P3, and referenced by its new last index.
                                If embT.RT_WallIndex < 0 Then
                                    Dim RT_wload As New RT_Wall
                                    Copy_RT_Wall(P3.RT_WallSections(0), RT_wload)
                                    RT_wload.Name = "Crown wall " & P3.RT_WallSections.Count + 1
                                    RT_wload.SetTypicalLwall(embT.Wall_Height, embT.Wall_BaseThick, embT.WALL_BaseLength, embT.WALL_Thick)
                                    P3.RT_WallSections.Add(RT_wload)
                                    DS1.Staging(0).MyWall.UseRT_Wall = True
                                    DS1.Staging(0).MyWall.Top = embT.WallTopEL
                                    DS1.Staging(0).MyWall.L = embT.Wall_Height
                                    DS1.Staging(0).MyWall.MyRT_WallIndex = P3.RT_WallSections.Count - 1
                                    Copy_RT_Wall(RT_wload, DS1.Staging(0).RT_Wal)
                                    Set_RT_WallPath(DS1.Staging(0).RT_Wal, DS1.Staging(0).MyWall, DS1.ProjectInfo, P3)
                                Else
                                    Dim RT_wload As New RT_Wall
                                    Dim D As Integer
                                    ' A stored index is clamped to the last RT wall section, so an
                                    ' index that is too large falls back to the last one.
                                    D = Math.Min(P3.RT_WallSections.Count - 1, embT.RT_WallIndex)
                                    Copy_RT_Wall(P3.RT_WallSections(D), DS1.Staging(0).RT_Wal)

                                    DS1.Staging(0).MyWall.UseRT_Wall = True
                                    DS1.Staging(0).MyWall.Top = embT.WallTopEL
                                    DS1.Staging(0).MyWall.L = DS1.Staging(0).RT_Wal.H '--v14   top-base
                                    DS1.Staging(0).MyWall.MyRT_WallIndex = D
                                    Set_RT_WallPath(DS1.Staging(0).RT_Wal, DS1.Staging(0).MyWall, DS1.ProjectInfo, P3)
                                End If
                            End If
                            ' The base wall stays active for either wall kind. Without one, the
                            ' wall length is set to 5 while it is inactive.
                            If embT.UseRTwall Or embT.UseWall Then
                                DS1.Staging(0).S(stageIndex).BaseWallIsActive = True
                            Else
                                DS1.Staging(0).S(stageIndex).BaseWallIsActive = False
                                DS1.Staging(0).MyWall.L = 5
                            End If

                            analyzeSlope = True
                            If OptSetCustomWater Then

                                ' Custom water starts as flat levels: Z on the left and Zexc on
                                ' the right.
                                DS1.Staging(0).S(stageIndex).Water.UseCustomSurface = False
                                DS1.Staging(0).S(stageIndex).Water.Z = ELwaterLeft
                                DS1.Staging(0).S(stageIndex).Water.Zexc = ELwaterRight
                                If embT.UseWall Then
                                    DS1.Staging(0).S(stageIndex).Water.Type = 2
                                    DS1.Staging(0).S(stageIndex).Water.Mode = 3
                                    ' With a wall, the water on the lower side is raised to at
                                    ' least the elevation of a template point, so it does not sit
                                    ' below the structure's slope at that point.
                                    If ELwaterLeft > ELwaterRight Then
                                        If ptsWLTemplateResults.Count > 3 Then DS1.Staging(0).S(stageIndex).Water.Zexc = Math.Max(DS1.Staging(0).S(stageIndex).Water.Zexc, ptsWLTemplateResults(3).Y)
                                    Else
                                        DS1.Staging(0).S(stageIndex).Water.Z = Math.Max(DS1.Staging(0).S(stageIndex).Water.Z, ptsWLTemplateResults(0).Y)
                                    End If


                                Else 'no wall
                                    If ELwaterLeft > ELwaterRight Then
                                        ' Without a wall, a four-point water line is built: flat
                                        ' at ELwaterLeft from the left limit to where that level
                                        ' meets the left slope, then across to the right slope,
                                        ' then flat to the right limit. Find_xVALinBetweenY gives
                                        ' the X where a level crosses the segment between two
                                        ' points.
                                        If ptsWLTemplateResults.Count > 3 AndAlso (ELwaterLeft <= ptsWLTemplateResults(1).Y And ELwaterLeft >= ptsWLTemplateResults(0).Y) Then
                                            Dim surf As New SurfaceLine
                                            ReDim surf.PT(3)
                                            surf.PT(0).X = DS1.Staging(0).S(stageIndex).SurfaceL(0).X
                                            surf.PT(0).Y = ELwaterLeft
                                            surf.PT(1).X = Find_xVALinBetweenY(ELwaterLeft, ptsWLTemplateResults(0), ptsWLTemplateResults(1))
                                            surf.PT(1).Y = ELwaterLeft

                                            If ELwaterRight <= ptsWLTemplateResults(2).Y And ELwaterRight >= ptsWLTemplateResults(3).Y Then
                                                surf.PT(2).X = Find_xVALinBetweenY(ELwaterRight, ptsWLTemplateResults(2), ptsWLTemplateResults(3))
                                                surf.PT(2).Y = ELwaterRight
                                                surf.PT(3).X = DS1.Staging(0).S(stageIndex).GetRightXLimit
                                                surf.PT(3).Y = ELwaterRight
                                            Else
                                                ' When the right level is outside the right slope's
                                                ' range, the line meets point 3 and stays at the
                                                ' higher of the level and that point's elevation.
                                                surf.PT(2).X = ptsWLTemplateResults(3).X
                                                surf.PT(2).Y = Math.Max(ELwaterRight, ptsWLTemplateResults(3).Y)
                                                surf.PT(3).X = DS1.Staging(0).S(stageIndex).GetRightXLimit
                                                surf.PT(3).Y = Math.Max(ELwaterRight, ptsWLTemplateResults(3).Y)
                                            End If

                                            surf.MyName = "Water"
                                            surf.Copy(DS1.Staging(0).S(stageIndex).Water.CustomSurface)
                                            DS1.Staging(0).S(stageIndex).Water.UseCustomSurface = True
                                            DS1.Staging(0).S(stageIndex).Water.Type = 2
                                        End If
                                    Else 'elerightgreater than eleleft
                                        'check botoom of left slope
                                        If ptsWLTemplateResults.Count > 3 AndAlso (ELwaterRight <= ptsWLTemplateResults(2).Y And ELwaterRight >= ptsWLTemplateResults(3).Y) Then
                                            Dim surf As New SurfaceLine
                                            ReDim surf.PT(3)
                                            surf.PT(0).X = DS1.Staging(0).S(stageIndex).SurfaceL(0).X
                                            ' This branch uses the mirror logic: the left level is
                                            ' interpolated only when it lies within the left
                                            ' slope's range, and otherwise it is clamped to point
                                            ' 0.
                                            If ELwaterLeft <= ptsWLTemplateResults(1).Y And ELwaterLeft >= ptsWLTemplateResults(0).Y Then
                                                surf.PT(0).Y = ELwaterLeft
                                                surf.PT(1).Y = ELwaterLeft
                                                surf.PT(1).X = Find_xVALinBetweenY(ELwaterLeft, ptsWLTemplateResults(0), ptsWLTemplateResults(1))
                                            Else
                                                surf.PT(0).Y = Math.Max(ELwaterLeft, ptsWLTemplateResults(0).Y)
                                                surf.PT(1).X = ptsWLTemplateResults(0).X
                                                surf.PT(1).Y = Math.Max(ELwaterLeft, ptsWLTemplateResults(0).Y)
                                            End If
                                            surf.PT(2).X = ptsWLTemplateResults(3).X
                                            surf.PT(2).Y = Find_xVALinBetweenY(ELwaterRight, ptsWLTemplateResults(2), ptsWLTemplateResults(3))
                                            surf.PT(3).X = DS1.Staging(0).S(stageIndex).GetRightXLimit
                                            surf.PT(3).Y = ELwaterRight
                                            surf.MyName = "Water"
                                            surf.Copy(DS1.Staging(0).S(stageIndex).Water.CustomSurface)
                                            DS1.Staging(0).S(stageIndex).Water.UseCustomSurface = True
                                            DS1.Staging(0).S(stageIndex).Water.Type = 2
                                        End If
                                    End If
                                End If
                            End If
                            ' The flag makes the toe and armor zones be built only once, however
                            ' many stages the loop visits.
                            If Not BermElRight Then
                                BermElRight = True
                                'slope between B3 and B2, B2 and B1
                                Dim toeSZ As SoilZone
                                Dim toeSZRIGHT As SoilZone
                                ' Toe zones are optional and are added only when generated. toeSZ
                                ' and toeSZRIGHT can stay Nothing and are passed on that way to
                                ' the armor generator.
                                If embT.SPECIFY_TOE_ON_LEFT Then
                                    toeSZ = DS1.GenerateBreakWaterToeSoilZone(BPtstrings, crossBottomPoints, stageIndex, embT, stageIndex, P3)
                                    If toeSZ IsNot Nothing Then
                                        DS1.SoilZones.Add(toeSZ)
                                    End If
                                End If
                                If embT.IsRevetment = False Then 'revetment has no toe
                                    If embT.SPECIFY_TOE_ON_RIGHT Then
                                        toeSZRIGHT = DS1.GenerateBreakWaterToeSoilZoneRight(BPtstrings, crossBottomPoints, stageIndex, embT, stageIndex, P3)
                                        If toeSZRIGHT IsNot Nothing Then
                                            DS1.SoilZones.Add(toeSZRIGHT)
                                        End If
                                    End If
                                End If


                                'need to build out the armour layer
                                Dim alist As New List(Of ArmorLayer)
                                ' Armor layers are cloned so that the generator can change them
                                ' without touching the template. The filter layer is appended
                                ' after them when it is enabled and has a positive thickness.
                                For Each AL In embT.ArmorLayers
                                    alist.Add(AL.Clone)
                                Next
                                If embT.UseFilterLayer Then
                                    If embT.FilterLayer.Thickness > 0 Then
                                        alist.Add(embT.FilterLayer.Clone)
                                    End If
                                End If
                                If alist.Count > 0 Then
                                    'armor layers to insert.//
                                    Dim ArmorSZ = DS1.GenerateBreakWaterArmorSoilZones(BPtstrings, crossBottomPoints, armorStage, embT, stageIndex, P3,
                                     newcrossIndex,
                                     newXindex1, toeSZ, alist, toeSZRIGHT)
                                    'ok now we need to reconcile the ptsfor the back crow wall
                                    If ArmorSZ IsNot Nothing Then
                                        If ArmorSZ.Count > 0 Then
                                            ' Without a crown wall, each armor zone loses one
                                            ' consecutive pair of points: the right crest point
                                            ' followed by the left crest point, found by scanning
                                            ' from the end. Only the first such pair found is
                                            ' removed in each zone.
                                            If embT.UseRTwall = False Then
                                                Dim TopLeftPT As New Dpoint With {.X = DS1.Staging(0).S(stageIndex).GetSurfaceELleftX, .Y = embT.TOP_EL}
                                                Dim TopRightPT As New Dpoint With {.X = DS1.Staging(0).S(stageIndex).SurfaceR(0).X, .Y = embT.TOP_EL}
                                                For Each myZone In ArmorSZ
                                                    'for each zone
                                                    For pCount = myZone.PT.Count - 2 To 0 Step -1
                                                        If PointsMatch(myZone.PT(pCount + 1), TopLeftPT, 5) And PointsMatch(myZone.PT(pCount), TopRightPT, 5) Then
                                                            'remove the point on index if match
                                                            myZone.PT.RemoveAt(pCount + 1) '--v130
                                                            myZone.PT.RemoveAt((pCount))
                                                            Exit For
                                                        End If
                                                    Next
                                                Next
                                            End If
                                            DS1.SoilZones.AddRange(ArmorSZ)
                                        End If
                                    End If
                                End If
                            End If

                        End If
                    End If ' sections is over condensed model
                Next
                'now actually modify the surface points 
                If embT.SubGradeElevationMode = SubGradeElevationTypes.Uniform Then 'don't treat points
                    ' Trims the saved original right surface so it starts where stage 1's right
                    ' surface starts. Example: X values {0,5,12,20} with X1 = 8; scanning from the
                    ' end, the point at 5 becomes (8,Y1) and the point at 0 is removed. The result
                    ' is copied back into stage 0.
                    If mySurfR IsNot Nothing Then
                        Dim Y1 As Double = 0

                        Dim X1 = DS1.Staging(0).S(1).SurfaceR(0).X
                        If Find_VALatX(mySurfR, X1, Y1, 0) Then
                            For p0 = mySurfR.Count - 1 To 0 Step -1
                                'trim the points left 
                                If mySurfR(p0).X <= X1 Then
                                    mySurfR(p0) = New Dpoint With {.X = X1, .Y = Y1}

                                    If p0 > 0 Then
                                        For p1 = p0 - 1 To 0 Step -1
                                            mySurfR.RemoveAt(p1)
                                        Next
                                    End If
                                    Exit For
                                End If
                            Next
                        End If
                        DpointListCopyToArray(mySurfR, DS1.Staging(0).S(0).SurfaceR)
                    End If


                    ' The stage 0 left surface ends at the original ground elevation, undoing the
                    ' subgrade changes made at that point.
                    If mySurfL IsNot Nothing Then
                        Dim leftlast As Integer = DS1.Staging(0).S(0).SurfaceL.GetUpperBound(0)
                        DS1.Staging(0).S(0).SurfaceL(leftlast).Y = mySurfL(mySurfL.GetUpperBound(0)).Y
                    End If
                End If

            End If

            If embT.UseRTwall = False Then
                ' A surcharge goes in its own extra stage, so it is applied after the breakwater
                ' geometry. Requires that no RT wall is used.
                If embT.SurchargeType > 0 Then
                    'add a new stage

                    DS1.AddStage(P3, "")
                    Dim myStage2 = DS1.GetNumberOfStages
                    ' The load is set back from both crest edges by 1 unit, or 0.5 when UnitSystem
                    ' is above 1.
                    Dim offsetDist As Double = 1
                    If DS1.ProjectInfo.UnitSystem > 1 Then 'USCS
                        offsetDist = 0.5
                    End If
                    ' The load runs from the second-to-last left surface point to the second right
                    ' surface point. Example: X = 3 and X = 9 with an offset of 1 give a load from
                    ' 4 to 8, a train width of 4.
                    Dim lastpoint As Integer = DS1.Staging(0).S(myStage2).SurfaceL.GetUpperBound(0) - 1
                    Dim surchargeLeftPT As Dpoint = DS1.Staging(0).S(myStage2).SurfaceL(lastpoint)
                    surchargeLeftPT.X += offsetDist
                    Dim surchargeRightPT As Dpoint = DS1.Staging(0).S(myStage2).SurfaceR(1)
                    surchargeRightPT.X += -offsetDist

                    Select Case embT.SurchargeType
                        Case 1
                            DeepCommandCenter.AddNewSurfaceSurcharge(DS1.Surcharges, surchargeLeftPT.X, surchargeLeftPT.Y, surchargeRightPT.X, surchargeRightPT.Y, embT.qSur, 0, DS1, myStage2)
                        Case 2
                            DeepCommandCenter.AddNewTrainLoad(DS1, myStage2, 0, P3, surchargeRightPT.X - surchargeLeftPT.X, embT.NoTracks)
                    End Select
                End If
            End If

            ' Wave pressures are turned on for analysis and on the surface, with a fixed
            ' adjustment factor of 0.7.
            DS1.SlopeSR(0).UseWavePressures = True
            DS1.SlopeSR(0).UseWavePressuresOnSurface = True
            DS1.SlopeSR(0).WaveSurfaceAdjustmentFactor = 0.7
            DS1.BreakWaterDS_SetFEMmethods()
            ' Consecutive duplicate points are removed from every zone before the stage geometry
            ' is reconciled against the soil zones.
            For Each sz In DS1.SoilZones
                sz.RemoveDuplicateConsecutivePoints()
            Next
            DS1.CleanStageGeometryForSoilZones(0, P3, 4)
            ' Raises the top of the drawing and analysis extents by 10 units, so the crest and any
            ' crown wall fit inside.
            DS1.ProjectInfo.Top += 10
            DS1.MyInfo.Top += 10
            ' Without an RT wall, the wall is reduced to a 1-unit stub at the crest and switched
            ' off in every stage.
            If embT.UseRTwall = False Then
                DS1.Staging(0).MyWall.L = 1
                DS1.Staging(0).MyWall.Top = embT.TOP_EL
                For Each S In DS1.Staging(0).S
                    S.WallTopActive = embT.TOP_EL
                    S.WallBottomActive = embT.TOP_EL - 1
                    S.BaseWallIsActive = False
                    S.AnyWallIsActive = False
                Next
            End If
            Return DS1
        End Function


    End Class

#End Region

End Module
End Namespace
