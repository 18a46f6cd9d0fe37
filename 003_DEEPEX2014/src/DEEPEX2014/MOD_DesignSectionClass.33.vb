' Builds the armor, core and, for revetments, backfill soil zones of a breakwater cross-section
' from a labelled surface polyline and an ordered list of armor layers. Each layer offsets the
' current outer boundary inward by its thickness, closes the band between the old and new
' boundaries into a zone, and makes the new boundary the starting surface for the next layer. The
' order of the list therefore fixes the stacking from the outside in. Toe berm outlines, the
' previous stage's ground line and optional elevation limits act as cut lines that trim each band.
' What remains inside the last boundaries becomes the core zone, or is handed to the backfill
' routine when the template is a revetment.
Imports System.Math
Imports DEEPEX2014.FEMdeepEX

Namespace DEEPEX2014
Partial Module MOD_DesignSectionClass
    Partial Public Class DesignSection


        ''' <summary>
        ''' Returns the zones in creation order: armor zones as they are built, then the core or
        ''' backfill zones last. valPOS holds one label per surface point and runs parallel to
        ''' surfacePTS. iSURL is the last index of the left face and iSURR the first index of the
        ''' right face. MyN is the stage index: it selects the earlier stage's ground line and tags
        ''' every zone. Returns Nothing when a left toe zone is given but no point carries the
        ''' TOE_BERM_TOP_RIGHT label.
        ''' </summary>
        Private Function GenerateBreakWaterArmorSoilZones(ByRef valPOS As List(Of String),
                                                          ByRef surfacePTS As List(Of Dpoint),
                                                          ByRef MyN As Integer,
                                                          ByRef embT As EmbankmentTemplate,
                                                          ByRef nST As Integer,
                                                          ByRef p3 As Project3D_Deep,
                                                          ByRef iSURL As Integer,
                                                          ByRef iSURR As Integer,
                                                          ByRef zoneTOE As SoilZone,
                                                          ByRef armorLayers As List(Of ArmorLayer),
                                                          ByRef zoneTOER As SoilZone) As List(Of SoilZone)

            Dim zones As New List(Of SoilZone)

            'Find the TOE_BERM_TOP_RIGHT Point
            Dim iTOEBERM_top_right As Integer = -1
            ' Stays -1 when there is no toe zone. Only values above zero later trigger splicing
            ' the original surface points into an ExtendFull layer.
            Dim iZoneTOEST As Integer = -1
            If zoneTOE IsNot Nothing Then
                iTOEBERM_top_right = valPOS.IndexOf("TOE_BERM_TOP_RIGHT")
                If iTOEBERM_top_right < 0 Then Return Nothing

                iZoneTOEST = valPOS.IndexOf("TOE_BERM_START")
            End If

            ' Running outer boundaries of the left and right faces. Each processed layer replaces
            ' them with its inner offset, so after the loop they describe the top of the core.
            Dim offsetPath_surfaceL As New List(Of Dpoint)
            Dim offsetPath_surfaceR As New List(Of Dpoint)

            ' Without a toe zone the index is -1 and Max clamps it to 0, so the left face starts
            ' at the first surface point. With a toe zone it starts at the berm's top right
            ' corner, which keeps the berm itself out of the armor bands.
            For i = Math.Max(iTOEBERM_top_right, 0) To iSURL
                offsetPath_surfaceL.Add(New Dpoint With {
                                        .X = surfacePTS(i).X,
                                        .Y = surfacePTS(i).Y
                                        })
            Next

            For i = iSURR To surfacePTS.Count - 1
                offsetPath_surfaceR.Add(New Dpoint With {
                                        .X = surfacePTS(i).X,
                                        .Y = surfacePTS(i).Y
                                        })
            Next

            ' Kept apart from iSUR_last, which is later reused for the last index of other lists,
            ' so this one always points at the last surface point.
            Dim iSUR_last_Inner As Integer = surfacePTS.Count - 1

            ' The baseline is the bottom line of the section: the first and last surface points
            ' with the previous stage's ground points between them. Example: surface X running
            ' from 0 to 50 and stage ground X values 0, 10, 50, 60 keep only X = 10, giving
            ' baseline X values 0, 10, 50. For stage 0 there is no earlier ground, so the baseline
            ' is just the two end points.
            Dim baseline_surfacePTS As New List(Of Dpoint)
            baseline_surfacePTS.Add(New Dpoint With {
                                        .X = surfacePTS(0).X,
                                        .Y = surfacePTS(0).Y
                                        })

            Dim iSUR_last As Integer = surfacePTS.Count - 1
            If MyN > 0 Then
                ' The ground of the stage before MyN is read because the new section sits on top
                ' of it.
                Dim sIndexStage As Integer = MyN - 1
                Dim bArraysNullified As Boolean = False
                Dim xarr() As Double = Nothing
                Dim zarr() As Double = Nothing
                SetGroundSurfaceArray(sIndexStage, xarr, zarr, bArraysNullified)

                Dim j As Integer
                For j = 0 To xarr.GetUpperBound(0)
                    ' Rounding to 3 decimals with strict bounds stops ground points that coincide
                    ' with the surface end points from being added a second time.
                    If Math.Round(xarr(j), 3) > Math.Round(baseline_surfacePTS(0).X, 3) And
                        Math.Round(xarr(j), 3) < Math.Round(surfacePTS(iSUR_last).X, 3) Then
                        baseline_surfacePTS.Add(New Dpoint With {
                                                .X = xarr(j),
                                                .Y = zarr(j)
                                                })
                    End If
                Next
            End If

            baseline_surfacePTS.Add(New Dpoint With {
                                        .X = surfacePTS(iSUR_last).X,
                                        .Y = surfacePTS(iSUR_last).Y
                                        })

            ' Fixed copies of the unmodified faces. The running boundaries change with every
            ' layer, while these stay as they are for the intersection and elevation-limit tests
            ' further down.
            Dim SZ_Left As List(Of Dpoint) = DpointListCopy(offsetPath_surfaceL)
            Dim SZ_Right As List(Of Dpoint) = DpointListCopy(offsetPath_surfaceR)

            ' Elevation of the left toe berm top, measured down from the first left-face point by
            ' the berm height.
            Dim top_elevation As Double = SZ_Left(0).Y - embT.TOE_BERM_HEIGHT
            'a quick fudge - add a toe berm point at the left edge
            Dim toeBermPT As New List(Of Dpoint)
            Dim nextPoint As New Dpoint
            If zoneTOE IsNot Nothing Then
                ' Left toe berm cut line: the face start point, a point at top_elevation shifted
                ' right by height times slope, and a far point about 1000 units further right so
                ' the horizontal berm top reaches past any band. Example: start (0, 10), height 2
                ' and slope 1.5 give top_elevation 8 and the points (0, 10), (3, 8), (1002, 8).
                toeBermPT.Add(New Dpoint With {
                       .X = SZ_Left(0).X,
                       .Y = SZ_Left(0).Y
                       })
                toeBermPT.Add(New Dpoint With {
                       .X = SZ_Left(0).X + embT.TOE_BERM_HEIGHT * embT.TOE_BERM_SLOPE,
                       .Y = top_elevation
                       })
                toeBermPT.Add(New Dpoint With {
                       .X = SZ_Left(0).X + embT.TOE_BERM_HEIGHT + 1000,
                       .Y = top_elevation
                       })
                ' Keeps the berm corner so that later layers can close their outlines at it.
                ' Without a toe zone it stays a default Dpoint.
                nextPoint = New Dpoint With {
                    .X = toeBermPT(1).X,
                    .Y = toeBermPT(1).Y
                    }
            End If

            Dim toeBermPT_R As New List(Of Dpoint)
            If zoneTOER IsNot Nothing Then
                Dim uX As Integer = zoneTOER.PT.Count - 1

                ' Right toe berm cut line: a point at the right face's start X on the toe zone's
                ' first elevation, then the toe zone's first two outline points. Later code reads
                ' toeBermPT_R(1), which is the toe zone's first point.
                toeBermPT_R.Add(New Dpoint With {
                       .X = SZ_Right(0).X,
                       .Y = zoneTOER.PT(0).Y
                       })
                toeBermPT_R.Add(New Dpoint With {
                       .X = zoneTOER.PT(0).X,
                       .Y = zoneTOER.PT(0).Y
                       })
                Dim invSlope As Double = (zoneTOER.PT(1).Y - zoneTOER.PT(0).Y) / (zoneTOER.PT(1).X - zoneTOER.PT(0).X)
                toeBermPT_R.Add(New Dpoint With {
                       .X = zoneTOER.PT(1).X,
                       .Y = zoneTOER.PT(1).Y
                       })
            End If

            ' These counters only number the zone names. FV and CSL layers share the left counter,
            ' so they continue the numbering of the left layers before them.
            Dim iarmor_L As Integer = 0
            Dim iarmor_R As Integer = 0
            Dim iarmor_FV As Integer = 0

            'Start with left side Layer 1

            For Each layer As ArmorLayer In armorLayers
                ' A layer with zero or negative thickness is skipped completely: no counter moves
                ' and no boundary changes.
                If layer.Thickness <= 0 Then Continue For
                Dim zoneArmor As SoilZone
                Dim armor_left As List(Of Dpoint)
                Dim armor_right As List(Of Dpoint)
                Dim joinTopBottom As List(Of Dpoint)
                Select Case layer.Side
                    Case Is = ArmorLayer.enumArmorSide.LEFT
                        iarmor_L += 1
                        armor_left = DpointListCopy(offsetPath_surfaceL)
                        ' Offsetting by the negative thickness gives the band's inner boundary.
                        ' When the offset returns Nothing the layer adds no zone and the running
                        ' boundary stays as it was.
                        armor_right = Offset_Path_DPoint(armor_left, -layer.Thickness, True)

                        If armor_right IsNot Nothing Then
                            zoneArmor = New SoilZone
                            ' The last inner point is pinned to the X of the left-face end, so the
                            ' band closes vertically under the end of the face rather than
                            ' wherever the offset happened to land.
                            armor_right(armor_right.Count - 1) = New Dpoint With {
                                .X = surfacePTS(iSURL).X,
                                .Y = armor_right(armor_right.Count - 1).Y
                                }
                            If toeBermPT.Count > 1 Then armor_right = AdjustPointPathForCutLine(armor_right, toeBermPT, True)
                            zoneArmor.Name = "Armor layer left " & iarmor_L

                            joinTopBottom = BreakwaterZoneJoinTopBottomLines(armor_left, armor_right)

                            ' Only the first left layer gets the berm corner appended. This
                            ' happens when its inner path starts at or above the berm top and
                            ' right of the corner, so the outline closes along the berm top
                            ' instead of cutting across it.
                            If iarmor_L = 1 Then
                                If toeBermPT.Count > 1 Then
                                    If armor_right(0).Y >= top_elevation And Round(armor_right(0).X, 5) > Round(toeBermPT(1).X, 5) Then
                                        joinTopBottom.Add(New Dpoint With {
                                                          .X = toeBermPT(1).X,
                                                          .Y = top_elevation
                                                          })
                                    End If
                                End If
                            End If
                            Dim intArmorType As Integer = BreakwaterGenerateArmorTypeIndex(p3, layer.SOIL_TAG, layer.ArmorType)
                            zoneArmor.SetFromDpointPath(joinTopBottom, MyN, nST, intArmorType)

                            zones.Add(zoneArmor)
                            ' The inner path becomes the outer boundary for the next left layer.
                            offsetPath_surfaceL = DpointListCopy(armor_right)

                        End If
                    ' FV and CSL layers wrap over the section. They use the left face and, when
                    ' one exists, the right face, and build a single zone that spans both sides.
                    Case Is = ArmorLayer.enumArmorSide.FV, ArmorLayer.enumArmorSide.CSL
                        iarmor_L += 1

                        armor_left = DpointListCopy(offsetPath_surfaceL)
                        If layer.ExtendFull Then
                            ' For an ExtendFull layer, the original surface points up to
                            ' TOE_BERM_START are inserted ahead of the current boundary, followed
                            ' by a point at the toe zone's largest X on the berm top. The band
                            ' then follows the original ground to the berm start and carries on
                            ' along the berm top.
                            If iZoneTOEST > 0 Then  'replace the left surface with the original surface
                                For i = 0 To iZoneTOEST
                                    armor_left.Insert(i, New Dpoint With {
                                        .X = surfacePTS(i).X,
                                        .Y = surfacePTS(i).Y
                                        })
                                Next
                                zoneTOE.SetMinMaxXY()
                                armor_left.Insert(iZoneTOEST + 1, New Dpoint With {
                                    .X = zoneTOE.Xmax,
                                    .Y = top_elevation
                                    })
                            End If
                        End If

                        armor_right = Offset_Path_DPoint(armor_left, -layer.Thickness, True)

                        If offsetPath_surfaceR IsNot Nothing Then
                            If offsetPath_surfaceR.Count > 0 Then
                                ' The first right point is dropped when it matches the last left
                                ' inner point to 5 decimals, so joining the two faces does not
                                ' repeat a point.
                                If armor_right IsNot Nothing AndAlso PointsMatch(offsetPath_surfaceR(0),
                                                   armor_right(armor_right.Count - 1), 5) Then
                                    offsetPath_surfaceR.RemoveAt(0)
                                End If

                                Dim zoneT As List(Of Dpoint) = DpointListCopy(offsetPath_surfaceR)

                                ' For ExtendFull layers after the first, a right face that ends
                                ' above the last surface point is carried down to it. If the last
                                ' right segment crosses the unmodified right face, the surface end
                                ' point is added directly. Otherwise a point on the final surface
                                ' segment at the same elevation is added first, then the surface
                                ' end point.
                                If layer.ExtendFull() And iarmor_L > 1 Then

                                    Dim iZoneT As Integer = zoneT.Count - 1
                                    If iZoneT >= 1 Then
                                        If Round(zoneT(iZoneT).Y, 3) > Round(surfacePTS(iSUR_last_Inner).Y, 3) Then

                                            Dim intersectResult As List(Of Dpoint) = New List(Of Dpoint)
                                            If Path_Segment_Intersect_List_Dpoints(SZ_Right, zoneT(iZoneT - 1), zoneT(iZoneT), intersectResult) Then
                                                zoneT.Add(New Dpoint With {
                                                    .X = surfacePTS(iSUR_last_Inner).X,
                                                    .Y = surfacePTS(iSUR_last_Inner).Y
                                                    })
                                            Else
                                                Dim interX As Double = Find_xVALinBetweenY(zoneT(iZoneT).Y, surfacePTS(iSUR_last_Inner - 1), surfacePTS(iSUR_last_Inner))
                                                zoneT.Add(New Dpoint With {
                                                         .X = interX,
                                                         .Y = zoneT(iZoneT).Y
                                                         })
                                                zoneT.Add(New Dpoint With {
                                                        .X = surfacePTS(iSUR_last_Inner).X,
                                                        .Y = surfacePTS(iSUR_last_Inner).Y
                                                    })
                                            End If
                                        End If
                                    End If
                                End If
                                ' A layer that is not extended is trimmed by the right toe berm.
                                ' An extended layer after the first is trimmed too, then continued
                                ' through the berm corner, the toe zone's last point and each
                                ' surface point lying right of the most recently added point, so
                                ' the band follows the ground out to the end of the section.
                                If toeBermPT_R.Count > 0 Then
                                    If Not layer.ExtendFull Then
                                        zoneT = AdjustPointPathForCutLine(zoneT, toeBermPT_R, False)
                                    Else
                                        If iarmor_L > 1 Then
                                            zoneT = AdjustPointPathForCutLine(zoneT, toeBermPT_R, False)
                                            zoneT.Add(New Dpoint With {
                                                  .X = toeBermPT_R(1).X,
                                                  .Y = toeBermPT_R(1).Y
                                                  })

                                            Dim zoneTOER_Count As Integer = zoneTOER.PT.Count - 1
                                            zoneT.Add(New Dpoint With {
                                                  .X = zoneTOER.PT(zoneTOER_Count).X,
                                                  .Y = zoneTOER.PT(zoneTOER_Count).Y
                                                  })

                                            For ir = 1 To surfacePTS.Count - 1
                                                If Math.Round(surfacePTS(ir).X, 3) > Math.Round(zoneT(zoneT.Count - 1).X, 3) Then
                                                    zoneT.Add(New Dpoint With {
                                                              .X = surfacePTS(ir).X,
                                                              .Y = surfacePTS(ir).Y
                                                              })
                                                End If
                                            Next
                                        End If
                                    End If
                                End If

                                ' Inner offset of the right face; it forms the bottom of the band
                                ' on the right.
                                Dim armor_left_2 As List(Of Dpoint) = Offset_Path_DPoint(zoneT, -layer.Thickness, True)

                                ' After the trim, if the path ends exactly on the berm-top
                                ' elevation (4 decimals) but left of the berm corner (3 decimals),
                                ' the corner is appended. The offset path may not hold a point at
                                ' that elevation on its own.
                                If toeBermPT_R.Count > 0 And Not layer.ExtendFull Then
                                    armor_left_2 = AdjustPointPathForCutLine(armor_left_2, toeBermPT_R, False)
                                    'validate that the armor_left_2 pathy ends with same Y as zoneToeberm_R since armor path may
                                    ' not have atleast a point with same y
                                    If Round(toeBermPT_R(1).Y, 4) = Round(armor_left_2(armor_left_2.Count - 1).Y, 4) Then
                                        If Round(toeBermPT_R(1).X, 3) > Round(armor_left_2(armor_left_2.Count - 1).X, 3) Then
                                            armor_left_2.Add(New Dpoint With {
                                                             .X = toeBermPT_R(1).X,
                                                             .Y = toeBermPT_R(1).Y
                                                             })
                                        End If
                                    End If
                                End If


                                'add CSL Zone
                                If armor_right IsNot Nothing Then

                                    zoneArmor = New SoilZone
                                    ' Drops the first right inner point when it coincides with the
                                    ' last left inner point, so the outline does not repeat it
                                    ' where the two inner paths meet.
                                    If PointsMatch(armor_left_2(0),
                                                           armor_right(armor_right.Count - 1), 5) Then
                                        armor_left_2.RemoveAt(0)
                                    End If


                                    ' Pinned to the left-face end X, as in the LEFT case.
                                    armor_right(armor_right.Count - 1) = New Dpoint With {
                                        .X = surfacePTS(iSURL).X,
                                        .Y = armor_right(armor_right.Count - 1).Y
                                        }
                                    ' If not extended, the left inner path is trimmed by the left
                                    ' toe berm. If extended, it is intersected with the baseline
                                    ' and then brought onto it, so the band's bottom rests on the
                                    ' earlier ground.
                                    If Not layer.ExtendFull Then
                                        If toeBermPT.Count > 1 Then armor_right = AdjustPointPathForCutLine(armor_right, toeBermPT, True)
                                    Else
                                        armor_right = AdjustPathWithIntersections(armor_right, baseline_surfacePTS, True)
                                        armor_right = AdjustPathPointsToBaseline(armor_right, baseline_surfacePTS)

                                    End If
                                    zoneArmor.Name = "Armor layer " & iarmor_L


                                    ' The band's outer line is the left face followed by the right
                                    ' face. Repeated consecutive points are then removed from it.
                                    Dim zoneCORE2022 As List(Of Dpoint) = JointDpointPaths(armor_left, zoneT)    'this can be a surface
                                    If PointsMatch(zoneT(0),
                                                           armor_left(armor_left.Count - 1), 5) Then
                                        zoneT.RemoveAt(0)
                                    End If
                                    RemoveDuplicateConsecutiveDPoints(zoneCORE2022)

                                    ' The right inner path is adjusted against the baseline
                                    ' whether or not the layer is extended.
                                    armor_left_2 = AdjustPathWithIntersections(armor_left_2, baseline_surfacePTS, False)

                                    If Not layer.ExtendFull Then
                                        ' With an elevation limit, the right-hand outer and inner
                                        ' paths are cut by a horizontal line at LimitELright. The
                                        ' line runs from the right face start to 0.01 past the
                                        ' point where the unmodified right face reaches that
                                        ' elevation, found from the right. A NaN result leaves
                                        ' both paths uncut.
                                        If layer.LimitElevationOnRight Then
                                            Dim cutline2L As List(Of Dpoint)
                                            Dim intersectPT As Double
                                            cutline2L = New List(Of Dpoint)
                                            iSUR_last = SZ_Right.Count - 1
                                            intersectPT = WaveAnalysisSettings.FindIntersectionFromRight(SZ_Right,
                                                                                                         layer.LimitELright)
                                            If Not Double.IsNaN(intersectPT) Then
                                                cutline2L.Add(New Dpoint With {
                                                  .X = SZ_Right(0).X,
                                                  .Y = layer.LimitELright
                                                  })
                                                cutline2L.Add(New Dpoint With {
                                                  .X = intersectPT + 0.01,
                                                  .Y = layer.LimitELright
                                                  })

                                                zoneCORE2022 = AdjustPointPathForCutLine(zoneCORE2022, cutline2L, False)
                                                armor_left_2 = AdjustPointPathForCutLine(armor_left_2, cutline2L, False)

                                            End If

                                        End If

                                    End If

                                    ' The closed outline is built in two joins: outer line with
                                    ' right inner path, then that result with the left inner path.
                                    Dim joinTopBottom2 As List(Of Dpoint) = BreakwaterZoneJoinTopBottomLines(zoneCORE2022, armor_left_2)
                                    joinTopBottom2 = BreakwaterZoneJoinTopBottomLines(joinTopBottom2, armor_right)
                                    ' When the outline ends on the berm top right of the stored
                                    ' corner and the outer line starts above the berm top, the
                                    ' corner is appended. This keeps the band from cutting across
                                    ' the toe berm.
                                    If Not layer.ExtendFull Then
                                        Dim iL As Integer = joinTopBottom2.Count - 1
                                        If Round(joinTopBottom2(iL).Y, 4) = Round(top_elevation, 4) Then
                                            If Round(joinTopBottom2(iL).X, 4) > Round(nextPoint.X, 4) Then
                                                If Round(zoneCORE2022(0).Y, 4) > Round(top_elevation, 4) Then
                                                    joinTopBottom2.Add(New Dpoint With {
                                                               .X = nextPoint.X,
                                                               .Y = nextPoint.Y
                                                               })
                                                End If
                                            End If
                                        End If
                                    End If
                                    Dim intArmorType As Integer = BreakwaterGenerateArmorTypeIndex(p3,
                                                                                    layer.SOIL_TAG,
                                                                                    layer.ArmorType)
                                    zoneArmor.SetFromDpointPath(joinTopBottom2, MyN, nST, intArmorType)
                                    zones.Add(zoneArmor)
                                    ' Both running boundaries move to this band's inner paths, so
                                    ' the next layer wraps inside it.
                                    offsetPath_surfaceL = DpointListCopy(armor_right)
                                    offsetPath_surfaceR = DpointListCopy(armor_left_2)

                                End If
                            Else
                                ' Without a right face the layer is a single-sided band on the
                                ' left. Only the left boundary advances, and the zone is passed
                                ' through FixOffsetLineCrossing with the layer thickness after it
                                ' is built.
                                If armor_right IsNot Nothing Then

                                    zoneArmor = New SoilZone
                                    armor_right(armor_right.Count - 1) = New Dpoint With {
                                        .X = surfacePTS(iSURL).X,
                                        .Y = armor_right(armor_right.Count - 1).Y
                                        }
                                    If Not layer.ExtendFull Then
                                        If toeBermPT.Count > 0 Then armor_right = AdjustPointPathForCutLine(armor_right, toeBermPT, True)
                                    Else
                                        armor_right = AdjustPathWithIntersections(armor_right, baseline_surfacePTS, True)
                                        armor_right = AdjustPathPointsToBaseline(armor_right, baseline_surfacePTS)
                                    End If
                                    zoneArmor.Name = "Armor layer " & iarmor_L

                                    Dim armor_left_core As List(Of Dpoint) = DpointListCopy(armor_left)
                                    RemoveDuplicateConsecutiveDPoints(armor_left_core)

                                    joinTopBottom = BreakwaterZoneJoinTopBottomLines(armor_left_core, armor_right)
                                    If Not layer.ExtendFull Then
                                        Dim iL As Integer = joinTopBottom.Count - 1
                                        If Round(joinTopBottom(iL).Y, 4) = Round(top_elevation, 4) Then
                                            If Round(joinTopBottom(iL).X, 4) > Round(nextPoint.X, 4) Then
                                                If Round(armor_left_core(0).Y, 4) > Round(top_elevation, 4) Then
                                                    joinTopBottom.Add(New Dpoint With {
                                                               .X = nextPoint.X,
                                                               .Y = nextPoint.Y
                                                               })
                                                End If
                                            End If
                                        End If
                                    End If
                                    Dim intArmorType As Integer = BreakwaterGenerateArmorTypeIndex(p3,
                                                                                    layer.SOIL_TAG,
                                                                                    layer.ArmorType)
                                    zoneArmor.SetFromDpointPath(joinTopBottom, MyN, nST, intArmorType)
                                    zoneArmor.FixOffsetLineCrossing(layer.Thickness)
                                    zones.Add(zoneArmor)
                                    offsetPath_surfaceL = DpointListCopy(armor_right)

                                End If
                            End If
                        End If

                    ' RIGHT layers mirror the LEFT case on the right face. The inner path's first
                    ' point is pinned to the X at iSURR. The path is cut by the baseline, then by
                    ' the optional elevation limit, then by the right toe berm when the layer is
                    ' not extended.
                    Case Is = ArmorLayer.enumArmorSide.RIGHT
                        iarmor_R += 1
                        Dim armor_R As List(Of Dpoint) = DpointListCopy(offsetPath_surfaceR)
                        Dim armor_L As List(Of Dpoint) = Offset_Path_DPoint(armor_R, -layer.Thickness, True)
                        If armor_L IsNot Nothing Then
                            If toeBermPT_R.Count > 0 Then
                                If Not (layer.ExtendFull) Then
                                    armor_R = AdjustPointPathForCutLine(armor_R, toeBermPT_R, False)
                                End If
                            End If

                            Dim zoneArmor2 As New SoilZone

                            armor_L(0) = New Dpoint With {
                                .X = surfacePTS(iSURR).X,
                                .Y = armor_L(0).Y
                                }

                            armor_L = AdjustPointPathForCutLine(armor_L, baseline_surfacePTS, False)
                            If layer.LimitElevationOnRight Then
                                Dim cutZoneRL As List(Of Dpoint) = New List(Of Dpoint)
                                iSUR_last = SZ_Left.Count - 1
                                ' Horizontal cut line at LimitELright, starting at the last X of
                                ' the unmodified left face and running 1000 units to the right.
                                cutZoneRL.Add(New Dpoint With {
                                  .X = SZ_Left(iSUR_last).X,
                                  .Y = layer.LimitELright
                                  })
                                cutZoneRL.Add(New Dpoint With {
                                  .X = SZ_Left(iSUR_last).X + 1000,
                                  .Y = layer.LimitELright
                                  })

                                armor_L = AdjustPointPathForCutLine(armor_L, cutZoneRL, False)
                            End If


                            If toeBermPT_R.Count > 0 Then
                                If Not (layer.ExtendFull) Then
                                    armor_L = AdjustPointPathForCutLine(armor_L, toeBermPT_R, False)
                                End If
                            End If

                            zoneArmor2.Name = "Armor layer right " & iarmor_R
                            joinTopBottom = BreakwaterZoneJoinTopBottomLines(armor_R,
                                                                      armor_L)
                            Dim intArmorType As Integer = BreakwaterGenerateArmorTypeIndex(p3,
                                                                            layer.SOIL_TAG,
                                                                            layer.ArmorType)
                            zoneArmor2.SetFromDpointPath(joinTopBottom, MyN, nST, intArmorType)
                            zones.Add(zoneArmor2)
                            ' The inner path becomes the outer boundary for the next right layer.
                            offsetPath_surfaceR = DpointListCopy(armor_L)
                        End If
                End Select
            Next

            Dim SZ_ArmorCore As List(Of Dpoint)
            Dim zoneCORE As SoilZone
            ' Outside revetments the core top is the final left boundary joined to the final right
            ' boundary. A shared junction point, matched to 3 decimals, is dropped first so it is
            ' not repeated.
            If Not embT.IsRevetment Then
                If offsetPath_surfaceR IsNot Nothing Then
                    If offsetPath_surfaceR.Count > 0 Then
                        If PointsMatch(offsetPath_surfaceL(offsetPath_surfaceL.Count - 1),
                                       offsetPath_surfaceR(0), 3) Then
                            offsetPath_surfaceR.RemoveAt(0)
                        End If
                    End If
                End If
                SZ_ArmorCore = JointDpointPaths(offsetPath_surfaceL, offsetPath_surfaceR)

                If embT.UseFilterLayer And embT.FilterLayer.Thickness > 0 Then
                    ' The zone added last in the loop is renamed as the filter layer. The core's
                    ' bottom then follows that zone's start instead of the whole baseline.
                    Dim zoneF As SoilZone = zones(zones.Count - 1)
                    zoneF.Name = "Filter Layer"
                    Dim STg As Integer = -1
                    Dim Xtest As Double
                    Xtest = zoneF.PT(0).X
                    Dim icount As Integer
                    ' STg becomes the last index of the opening run of non-decreasing X in the
                    ' filter outline. Example: X values 5, 6, 8, 7 give STg = 2, so lastX_F is
                    ' PT(1).X = 6.
                    For icount = 1 To zoneF.PT.Count - 1
                        If zoneF.PT(icount).X >= Xtest Then
                            STg = icount
                            Xtest = zoneF.PT(icount).X
                        Else
                            Exit For
                        End If
                    Next

                    ' Core bottom under a filter: the filter's first point, then the baseline
                    ' points with X strictly between that point's X and lastX_F.
                    Dim afterF As List(Of Dpoint) = New List(Of Dpoint)
                    Dim iMyN As Integer = 0
                    afterF.Add(New Dpoint With {
                               .X = zoneF.PT(iMyN).X,
                               .Y = zoneF.PT(iMyN).Y
                               })
                    Dim lastX_F As Double = zoneF.PT(STg - 1).X
                    Dim STCore As Integer = baseline_surfacePTS.Count - 1
                    Dim sC1 As Integer
                    For sC1 = 0 To STCore
                        If baseline_surfacePTS(sC1).X > zoneF.PT(iMyN).X And
                        baseline_surfacePTS(sC1).X < (lastX_F) Then
                            afterF.Add(New Dpoint With {
                               .X = baseline_surfacePTS(sC1).X,
                               .Y = baseline_surfacePTS(sC1).Y
                               })
                        End If
                    Next
                    Dim filterYbottom As Double = afterF(0).Y
                    Dim filterOL As Double = 0.001

                    SZ_ArmorCore = BreakwaterZoneJoinTopBottomLines(SZ_ArmorCore, afterF)
                Else
                    SZ_ArmorCore = BreakwaterZoneJoinTopBottomLines(SZ_ArmorCore, baseline_surfacePTS)

                End If
                ' Core zones always use armor type 5 together with the template's core soil tag.
                Dim intArmorType As Integer = BreakwaterGenerateArmorTypeIndex(p3, embT.SOIL_TAG_CORE, 5) 'Core
                zoneCORE = New SoilZone
                zoneCORE.Name = "Core"
                zoneCORE.SetFromDpointPath(SZ_ArmorCore, MyN, nST, intArmorType)

                ' The core uses a custom mesh density of 1.8, or 6 when the project is in feet.
                zoneCORE.UseCustomFEmesh = True
                zoneCORE.MeshDensity = 1.8
                If p3.GeneralInfo.UnitSystem = eUnitSystem.FEET Then zoneCORE.MeshDensity = 6
                zones.Add(zoneCORE)

            Else
                ' Revetment branch: no core is closed here. Instead the space behind the armor is
                ' filled by backfill zones built from the stage surfaces.
                Dim intArmorType As Integer = BreakwaterGenerateArmorTypeIndex(p3, embT.SOIL_TAG_CORE, 5) 'Core
                Dim nBF_cover_dMAX As Double

                'quick check to get offset of backfill to the height of revetment
                If Not Staging(0).MyWall.UseRT_Wall Then 'presently assume basic and RT_wall are not used together
                    nBF_cover_dMAX = Staging(0).MyWall.Top - Staging(0).MyWall.L
                Else
                    nBF_cover_dMAX = Staging(0).MyWall.Top - p3.RT_WallSections(Staging(0).MyWall.MyRT_WallIndex).H
                End If
                Dim uBOUNDc As Integer
                ' Trailing points are trimmed only when the array has at least four points. The
                ' left surfaces drop a last point whose X equals the one before. The right
                ' surfaces also drop a last point that does not move further right, and the check
                ' runs twice, so up to two such points can go.
                If Staging(0).S(0).SurfaceL.GetUpperBound(0) > 2 Then 'remove duplicates from end of array
                    uBOUNDc = Staging(0).S(0).SurfaceL.GetUpperBound(0)
                    If Staging(0).S(0).SurfaceL(uBOUNDc).X = Staging(0).S(0).SurfaceL(uBOUNDc - 1).X Then
                        ReDim Preserve Staging(0).S(0).SurfaceL(uBOUNDc - 1)
                    End If
                End If

                If Staging(0).S(0).SurfaceR.GetUpperBound(0) > 2 Then 'remove duplicates from end of array
                    uBOUNDc = Staging(0).S(0).SurfaceR.GetUpperBound(0)
                    uBOUNDc = Staging(0).S(0).SurfaceR.GetUpperBound(0)
                    If Staging(0).S(0).SurfaceR(uBOUNDc).X <= Staging(0).S(0).SurfaceR(uBOUNDc - 1).X Then
                        ReDim Preserve Staging(0).S(0).SurfaceR(uBOUNDc - 1)
                    End If
                    uBOUNDc = Staging(0).S(0).SurfaceR.GetUpperBound(0)
                    If Staging(0).S(0).SurfaceR(uBOUNDc).X <= Staging(0).S(0).SurfaceR(uBOUNDc - 1).X Then
                        ReDim Preserve Staging(0).S(0).SurfaceR(uBOUNDc - 1)
                    End If
                End If

                If Staging(0).S(MyN).SurfaceL.GetUpperBound(0) > 2 Then 'remove duplicates from end of array
                    uBOUNDc = Staging(0).S(MyN).SurfaceL.GetUpperBound(0)
                    If Staging(0).S(MyN).SurfaceL(uBOUNDc).X = Staging(0).S(MyN).SurfaceL(uBOUNDc - 1).X Then
                        ReDim Preserve Staging(0).S(MyN).SurfaceL(uBOUNDc - 1)
                    End If
                End If
                If Staging(0).S(MyN).SurfaceR.GetUpperBound(0) > 2 Then 'remove duplicates from end of array
                    uBOUNDc = Staging(0).S(MyN).SurfaceR.GetUpperBound(0)
                    If Staging(0).S(MyN).SurfaceR(uBOUNDc).X = Staging(0).S(MyN).SurfaceR(uBOUNDc - 1).X Then
                        ReDim Preserve Staging(0).S(MyN).SurfaceR(uBOUNDc - 1)
                    End If
                    uBOUNDc = Staging(0).S(MyN).SurfaceR.GetUpperBound(0)
                    If Staging(0).S(MyN).SurfaceR(uBOUNDc).X <= Staging(0).S(MyN).SurfaceR(uBOUNDc - 1).X Then
                        ReDim Preserve Staging(0).S(MyN).SurfaceR(uBOUNDc - 1)
                    End If
                End If

                ' Zone points, the toe zone and both stage surfaces are rounded to 3 decimals, so
                ' everything handed to the backfill routine shares the same coordinate precision.
                For Each zone In zones
                    RoundCoordinatesDpoint(zone.PT, 3)
                Next
                ' The toe zone, when present, comes first in this list, followed by every armor
                ' zone.
                Dim borrowP As New List(Of SoilZone)
                If zoneTOE IsNot Nothing Then

                    RoundCoordinatesDpoint(zoneTOE.PT, 3)
                    borrowP.Add(zoneTOE)
                End If
                borrowP.AddRange(zones)

                Staging(0).S(0).RoundCoordinates(3)
                Staging(0).S(MyN).RoundCoordinates(3)


                Dim coreBFzones As List(Of SoilZone) =
                    CreateBackfillZones(Staging(0).S(0),
                                    Staging(0).S(MyN),
                                    MyN,
                                    nST,
                                    intArmorType,
                                    borrowP,
                                    embT.UseRTwall,
                                    ProjectInfo,
                                    "Core BF",
                                    nBF_cover_dMAX,
                                    0.1)
                ' When the backfill routine returns Nothing, only the armor zones are returned.
                If coreBFzones IsNot Nothing Then

                    zones.AddRange(coreBFzones)


                End If

            End If

            ' A revetment's list holds the armor zones followed by any backfill zones. Any other
            ' template's list ends with the core zone.
            Return zones

        End Function

    End Class
End Module
End Namespace
