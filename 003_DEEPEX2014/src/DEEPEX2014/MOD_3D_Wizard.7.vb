Imports DeepExLink

Namespace DEEPEX2014
Partial Module MOD_3D_Wizard
    Partial Public Class WizardDeepEX3D

        Public Shared Sub AddWaleSegmentsAndAnchors3DtoBracingLineAndWallItems(ByRef b As BracingLine3D, ByRef P3 As Project3D_Deep, ByRef wsegx As WallSegmentDx, ByRef wseg As WallSegment, ByRef nST As Int32, ByRef CurrentStg As Int32, ByRef WP As WallPerimeter, ByRef WP_Index As Int32, ByRef WSEG_Indx As Int32, ByRef A3 As List(Of Anchor3D), Optional nAnchorStep As Int32 = 2, Optional ByVal DSindex As Int32 = -1)
            '******************************************************************************
            'THE FOLLOWING FUNCTION ADDS SEGMENTS OF WALES FOR THE GIVEN BRACING LINE "b"
            'A3=ANCHORS TO BE ADDED TO DOCUMENT, ATTACHED ON ONE SIDE TO THE DESIGNED WALL, and at the other side to b
            'NOTE, only ground anchors are added in this function
            '******************************************************************************

            If b.PT Is Nothing Then Exit Sub
            ' A bracing line needs two points to give a left and right limit.
            If b.PT.Count <= 1 Then Exit Sub
            Dim X1 As Double = b.PT(0).X 'left limit of the bracing line
            Dim X2 As Double = b.PT(b.PT.Count - 1).X 'right limit of the bracing line
            Dim d As Double 'distance between two points
            ' Only nAnchorStep = 2 (ground anchors) does anything; any other value leaves b
            ' unchanged.
            Select Case nAnchorStep
                Case 2 'case for ground anchors (there are segments of the wale between the wall items)
                    'Create a new list containing the wall items within the bracing line limits
                    Dim ELEM_X, ELEM_S As New List(Of Double)
                    For Each ELEM As WallItemDx In wsegx.ItemList
                        ' Bounds are inclusive. ELEM_S holds each item's offset from the left
                        ' limit of the bracing line.
                        If ELEM.Transform.Position.x >= X1 And ELEM.Transform.Position.x <= X2 Then
                            d = ELEM.Transform.Position.x - X1
                            ELEM_X.Add(ELEM.Transform.Position.x)
                            ELEM_S.Add(d)
                        End If
                    Next
                    'Establish the wall thickness
                    Dim WALL_DSindex As Int32 = wseg.GetDSindex(WP)
                    Dim WALL_SEC As Wall = P3.WallSections(P3.DesignSections(WALL_DSindex).Staging(0).MyWall.MyWallIndex)
                    Dim WALL_THICK As Double = WALL_SEC.W
                    ' Only wall type 0 overrides W. Pile types 1, 2 and 4 use one flange width,
                    ' and type 3 uses two flanges plus the channel offset. With bf 10 and offset
                    ' 4, that gives 24 * ConvDX.
                    Select Case WALL_SEC.WallType
                        Case 0
                            Select Case WALL_SEC.PileType
                                Case 1, 2, 4
                                    WALL_THICK = WALL_SEC.Beam.bf * P3.GeneralInfo.ConvDX
                                Case 3
                                    WALL_THICK = (2 * WALL_SEC.Beam.bf + WALL_SEC.ChannelOffset) * P3.GeneralInfo.ConvDX
                            End Select
                    End Select
                    'filling the wale segments
                    If ELEM_X.Count > 1 Then
                        ' Items are paired into wale segments from i to i+1. When i+1 is the
                        ' second-to-last index, the segment reaches the last item instead, so no
                        ' item is left alone. With 5 items (AD = 4) the spans are 0-1 and 2-4.
                        ' With 3 items (AD = 2) there is a single span 0-2.
                        Dim AD As Int32 = ELEM_X.Count - 1
                        Dim AD2 As Int32
                        For i = 0 To AD - 1 Step 2
                            AD2 = i + 1
                            If AD2 = AD - 1 Then AD2 = AD
                            ' The wale extends past the last item of the span by the wall
                            ' thickness.
                            Dim WS As WaleSegment = Project3D_Utilities.WaleSegmentToBracingLine.CreateWaleSegmentToBracingLine(P3, b, wseg, ELEM_S(i), ELEM_S(AD2) + WALL_THICK, WP_Index, WSEG_Indx, nST, CurrentStg, 0, True)
                            ' The name is the 1-based position the segment takes once added.
                            WS.Name = "W" & P3.WaleSegments.Count + 1
                            P3.WaleSegments.Add(WS)
                            P3.UpdateWaleSegmentsInModel()
                            Dim WS_INDX As Int32 = P3.WaleSegments.Count - 1
                            If AD2 - i = 1 Then 'there is only one line segment, so add one ground anchor
                                ' A single-gap span gets one anchor at mid-length of the wale.
                                ' With S = 0 and 2 and thickness 0.5, it sits at 1.25.
                                Dim GA_D As Double = 0.5 * (ELEM_S(AD2) - ELEM_S(i) + WALL_THICK)
                                Project3D_Utilities.GroundAnchor.AddGroundAnchorToWaleSegmentOnBracingLine(A3, P3, b, CurrentStg, nST, P3.WaleSegments(WS_INDX), WS_INDX, GA_D, DSindex, nAnchorStep)
                            Else
                                For j = i To AD2 - 1
                                    ' A three-item span gets one anchor per gap, at the gap
                                    ' midpoint shifted by half the wall thickness and measured
                                    ' from the span start. With X = 10, 12, 14 and thickness 0.5,
                                    ' the anchors sit at 1.25 and 3.25.
                                    Dim GA_D As Double = 0.5 * (ELEM_X(j + 1) + ELEM_X(j) + WALL_THICK) - ELEM_X(i)
                                    Project3D_Utilities.GroundAnchor.AddGroundAnchorToWaleSegmentOnBracingLine(A3, P3, b, CurrentStg, nST, P3.WaleSegments(WS_INDX), WS_INDX, GA_D, DSindex, nAnchorStep)
                                Next j
                            End If
                        Next i
                    Else
                        ' With fewer than two items in range, one anchor goes directly on the
                        ' bracing line at d. That is the offset of the single item found, or 0
                        ' when none is in range.
                        Project3D_Utilities.GroundAnchor.AddGroundAnchorOnBracingLine(A3, b, d, nST, CurrentStg, P3, "")
                    End If
                Case Else
            End Select
        End Sub

        Public Shared Sub ExamineSimilarSoeSections(ByRef SOE_SECS As List(Of SOEsectionTemporary), ByRef CANT_EXC_MAX As Double, ByRef D_STEP As Double, ByVal OptEvenOutSupportSpacing As Boolean)
            Dim i1, i2 As Int32
            Dim N As Int32 = SOE_SECS.Count - 1
            ' i1 is 0 on entry because an Int32 is zero-initialised.
            For i = i1 To N
                If SOE_SECS(i).SUP_EL.Count > 0 Then
                    i1 = i
                    i2 = SOEsectionTemporary.ReturnMatchingIndex(SOE_SECS, i1)
                    If i2 > i1 Then
                        ' Setting the loop variable to i2 makes Next continue after the matched
                        ' run, so each group is adjusted once.
                        i = i2
                    Else
                        i2 = i1
                    End If
                    Dim GEL_Max As Double = SOEsectionTemporary.ReturnSectionMaxGroundEL(SOE_SECS, i1, i2)
                    ' Levels are taken from the highest ground of the group. With ground 100,
                    ' CANT_EXC_MAX 3 and D_STEP 1, the top support is at 97 and the start is at
                    ' 98.
                    Dim EL_start As Double = System.Math.Round(GEL_Max - CANT_EXC_MAX + D_STEP, 3)
                    Dim EL_TOP_SUP As Double = System.Math.Round(GEL_Max - CANT_EXC_MAX, 3)
                    For k = i1 To i2
                        SOE_SECS(k).AdjustForActualGroundElev(EL_TOP_SUP, EL_start, D_STEP, CANT_EXC_MAX)
                    Next
                    ' Applied per group, after the levels are adjusted to the actual ground.
                    RemoveSupportsCloseToTop(SOE_SECS, i1, i2, D_STEP * 2)
                End If
            Next i
            If OptEvenOutSupportSpacing Then
                For i = 0 To N
                    If SOE_SECS(i).SUP_EL.Count > 1 Then
                        i1 = i
                        i2 = SOEsectionTemporary.ReturnMatchingIndex(SOE_SECS, i1)
                        If i2 > i1 Then
                            i = i2
                        Else
                            i2 = i1
                        End If
                        For k = i1 To i2
                            SOE_SECS(k).EvenOutSupportElevations(D_STEP)
                        Next k
                    End If
                Next i
            End If
            ' The second call works on elevations already snapped by the first.
            AdjustSimilarSOEsecElevations(SOE_SECS, D_STEP)
            AdjustSimilarSOEsecElevations(SOE_SECS, D_STEP)
        End Sub

        Public Shared Sub RemoveSupportsCloseToTop(ByRef SOE_SECS As List(Of SOEsectionTemporary), ByRef i1 As Int32, ByRef i2 As Int32, ByRef D_REMOVE As Double)
            For i = i1 To i2
                If SOE_SECS(i).SUP_EL.Count > 0 Then
                    ' Only the topmost support can be removed, at most one per section, and only
                    ' when it is strictly higher than ground minus D_REMOVE. With ground 100 and
                    ' D_REMOVE 2, a support at 98.5 is removed but one at 98 stays. SUP_EL and
                    ' SUP_ELEXC are removed together to stay index-aligned.
                    If SOE_SECS(i).SUP_EL(0) > SOE_SECS(i).EL_GROUND - D_REMOVE Then
                        SOE_SECS(i).SUP_EL.RemoveAt(0)
                        SOE_SECS(i).SUP_ELEXC.RemoveAt(0)
                    End If
                End If
            Next
        End Sub

        Public Shared Sub GenerateLevelsAnchorsFixedWallPerimeterTOP(ByRef CANTEXC As Double, ByRef STEP_SUPP_V As Double, ByRef D_STEP As Double, ByRef WP As WallPerimeter, ByRef SUR_EXC As Surface3D, ByRef P3 As Project3D_Deep, ByRef AnchorGenerationMode As Int32, ByRef WP_Index As Int32, ByRef ELWALLTOP As Double)
            Dim NBs As New List(Of WallSegment)

            'Calculate the minimum elevation of the excavation surface
            Dim EL_EXC As Double
            ' The lowest point of the surface is taken as the final excavation level.
            EL_EXC = SUR_EXC.GetMinElevation()

            Dim SupportArray As New List(Of Anchor3D) 'the generated supports, added to P3.Anchors3D at the end
            Dim Ds_actual As New List(Of Int32)

            Dim n_GrAnN As Int32 = P3.WaleSegments.Count - 1 'last index of the wale segments before new ones are added

            'Determine the top wall elevation
            Dim EL_GROUND As Double = ELWALLTOP

            'construct the prototype SOEsectionTemporary
            Dim SOE_0 As New SOEsectionTemporary
            SOE_0.EL_GROUND = EL_GROUND
            SOE_0.EL_EXC = EL_EXC
            Dim FRAME_3D_DO_ANCHORS As Boolean = True
            SOE_0.GenerateFromBasicInfo(CANTEXC, STEP_SUPP_V, D_STEP, FRAME_3D_DO_ANCHORS)
            ' Rounded down to a multiple of 0.5. CANTEXC 10 gives 6. CANTEXC 4.3 gives 2.58, which
            ' becomes 2.5.
            Dim WallSurcharge_CANT_STEP As Double = Int(0.6 * CANTEXC / 0.5) * 0.5 'maximum horizontal cantilever considered at the level of the surcharge on the wall, without bracing
            ' Rounded down to a multiple of 0.5. D_STEP 3 gives 4.5. D_STEP 1.2 gives 1.8, which
            ' becomes 1.5.
            Dim WaleLocal_CANT_STEP As Double = Int(1.5 * D_STEP / 0.5) * 0.5 'maximum vertical cantilever at the lowest level of wales
            Dim D_SNAP_POINTS As Double = 1.5 'tolerance for matching the SOE sections to existing design sections

            ' Two points per support plus the top and bottom make the last index 2n+1. With 3
            ' supports the index is 7, giving 8 points.
            Dim n_STRING_MAX = SOE_0.SUP_EL.Count * 2 + 1 'Maximum number of points on the excavation surface created by this command
            Dim DM_MIN As Double = 15
            Dim SI As Boolean = False
            ' Unit systems above 1 use smaller tolerances.
            If P3.GeneralInfo.UnitSystem > 1 Then
                DM_MIN = 5
                D_SNAP_POINTS = 0.5
            End If

            '*****ADJUST THE EXCAVATION SURFACE TO WALL TOP
            '*****************************************************
            If SOE_0.SUP_EL.Count > 0 Then
                ' ReDim without Preserve drops the previous surface points before they are
                ' rebuilt.
                ReDim SUR_EXC.Zuser(n_STRING_MAX) 'resize the surface points
                SUR_EXC.Zuser(0) = EL_GROUND 'assign the top of the existing wall to the first surface point
                ' Each support excavation level fills two consecutive points, 2k+1 and 2k+2. With
                ' two supports, Zuser holds ground, E0, E0, E1, E1, bottom.
                For k = 0 To SOE_0.SUP_EL.Count - 1
                    Dim DJ As Int32 = (k + 1) * 2
                    SUR_EXC.Zuser(DJ - 1) = SOE_0.SUP_ELEXC(k)
                    SUR_EXC.Zuser(DJ) = SUR_EXC.Zuser(DJ - 1)
                Next
                SUR_EXC.Zuser(n_STRING_MAX) = EL_EXC
            End If

            '*****GO THROUGH THE SEGMENTS OF THE WALL PERIMETER *******
            Dim DSINDEX_lowest = -1
            ' Holds the index the first added section will take, so the top-wall search below
            ' covers only new sections.
            Dim DSINDEX_start As Int32 = P3.DesignSections.GetUpperBound(0) + 1
            Dim DSINDEX_end As Int32 = DSINDEX_start
            For Each Seg As WallSegment In WP.SEGS
                ' Counts wall segments from 0 and is passed on as the segment index.
                DSINDEX_lowest += 1
                Dim THETA_4_DS As Double = Seg.GetAngleFromXrad(P3.NODES, P3.NODES_VAR) * 180 / Math.PI
                Dim wsegx As WallSegmentDx = Seg.GetSegmentDx(P3)
                Dim ExcavatedDSOrientation As Int32 = -1
                If wsegx IsNot Nothing Then
                    If wsegx.ItemList.Count > 0 Then
                        Dim SOEs As New List(Of SOEsectionTemporary)
                        Dim AD As Int32 = wsegx.ItemList.Count - 1

                        For j = 0 To AD
                            Dim Z As Double = wsegx.Transform.Position.z 'elevation of the wall segment
                            Dim SOEt As New SOEsectionTemporary
                            SOEt.EL_GROUND = EL_GROUND
                            SOEt.EL_EXC = EL_EXC
                            SOEt.GenerateLevelsFromPreferredElevations(SOE_0, WallSurcharge_CANT_STEP, WaleLocal_CANT_STEP)
                            SOEt.x = wsegx.ItemList(j).Transform.Position.x 'insert the local x coordinates (those on the wsegx)
                            SOEs.Add(SOEt)
                        Next

                        'examine the similar SOE sections
                        ExamineSimilarSoeSections(SOEs, CANTEXC, D_STEP, SI) 'removes supports closer to the top than D_STEP*2

                        If SOEs.Count = 0 Then Continue For

                        Dim V1 As Double = 0 'left limit of the current stretch

                        'Find the first SOE of the stretch with supports
                        Dim I1 As Int32 = 0 'Start index of the similar soe sections
                        Dim i2 As Int32 = 0 'end index of the similar soe sections
                        ' Names are case-insensitive, so I1 and i1 are one variable, distinct from
                        ' the loop variable I.
                        i1 = SOEsectionTemporary.FindFirstItemWithSupports(SOEs)
                        If i1 < 0 Then Continue For 'no item with supports, leave this stretch
                        '********************************GA and struts
                        Dim AD_LAST = wsegx.ItemList.Count - 1
                        Dim WSlength As Double = Seg.ReturnSegmentPlanLength(P3.NODES, P3.NODES_VAR)
                        Dim X_LAST = wsegx.ItemList(AD_LAST).Transform.Position.x
                        Dim LIM_LENGTH = Math.Max(WSlength, X_LAST)

                        'Insert supports and analyze ALL SOESECTIONS
                        For I = i1 To AD_LAST
                            If SOEs(I).SUP_EL.Count > 0 Then
                                'Find here, for the current SOEsection (I), the following SOE sections sharing the same supports and store the indexes
                                i1 = I
                                i2 = SOEsectionTemporary.ReturnMatchingIndex(SOEs, i1)
                                ' V1 is the midpoint between this item and the previous one, and
                                ' stays 0 for a group starting at the first item. With items at x
                                ' = 2 and 4, V1 = 3.
                                If i1 > 0 Then V1 = 0.5 * (wsegx.ItemList(i1).Transform.Position.x + wsegx.ItemList(i1 - 1).Transform.Position.x)
                                Dim BRACING_LIST As New List(Of String)
                                Dim V2 As Double
                                ' With no following match, the stretch ends halfway to the next
                                ' item, or at the segment plan length for the last item.
                                If i2 < 0 Then
                                    If i1 < AD_LAST Then
                                        V2 = 0.5 * (wsegx.ItemList(i1).Transform.Position.x + wsegx.ItemList(i1 + 1).Transform.Position.x)
                                    Else
                                        V2 = WSlength
                                    End If
                                Else
                                    If i2 = AD_LAST Then
                                        V2 = WSlength
                                    Else
                                        V2 = 0.5 * (wsegx.ItemList(i2).Transform.Position.x + wsegx.ItemList(i2 + 1).Transform.Position.x)
                                    End If
                                    ' Moving the loop variable skips the matched sections, so
                                    ' SOEs(I) below refers to the last section of the group.
                                    I = i2 'if there were found matching sections, advance I to i2
                                End If

                                BRACING_LIST = GenerateBracingLinesForSegmentSOE(V1, V2, SOEs(I), Seg, P3)
                                If BRACING_LIST.Count > 0 Then
                                    Seg.Items.ItemList = Utilities.XML.CloneThroughSerialization(wsegx.ItemList)
                                    Dim L1 As New List(Of WallSegment)
                                    L1.Add(Seg)
                                    For Each BRING_Tag In BRACING_LIST
                                        Dim b As BracingLine3D = BracingLine3D.ReturnFromTag(Seg.BracingLines, BRING_Tag)
                                        If b IsNot Nothing Then
                                            Dim BX As BracingLineDx = DxLinkWrapperClass.ConvertersToDxLink.BracingLineToDx(b, wsegx.Transform.Position.z)
                                            wsegx.AddBraceLine(BX, True)
                                        End If
                                    Next
                                End If
                                'the index of the section with the maximum elevation
                                Dim MAXEL_INDEX = SOEsectionTemporary.ReturnSectionIndexWithMaxEL(SOEs, i1, i2)
                                ' Matching uses the last section of the group, while a new section
                                ' is built from the group's highest-ground section (MAXEL_INDEX).
                                Dim DSINDEX = MatchSoeSectionToDS(P3.DesignSections, SOEs(I), D_SNAP_POINTS)
                                Dim Active_CANT_users As Double = wsegx.ItemList(i1).Dimension.x
                                If DSINDEX < 0 Then 'No matching design section with the item
                                    '***ADD A NEW DESIGN SECTION
                                    If P3.DesignSections.GetUpperBound(0) > 0 Then
                                        ADD_DesignSectionEmpty(P3.DesignSections, False, P3)
                                    Else
                                        If P3.DesignSections(0).GetNumberOfStages > 0 Then
                                            ADD_DesignSectionEmpty(P3.DesignSections, False, P3)
                                            DSINDEX_start = 1
                                        Else
                                            DSINDEX_start = 0
                                        End If
                                    End If
                                    Dim IndexOfNewDS As Int32 = P3.DesignSections.GetUpperBound(0)
                                    Dim El_0 As Double = P3.DesignSections(0).Staging(0).S(0).Water.Z
                                    Dim F As New FRM_Wizard(IndexOfNewDS, SOEs(MAXEL_INDEX).EL_GROUND, EL_EXC, El_0,
                                                                             Active_CANT_users,
                                                                             DM_MIN,
                                                                             -1, SOEs(MAXEL_INDEX).SUP_EL)
                                    '****************************************************
                                    'Translation and Rotation of the new design section
                                    '*****************************************************
                                    Dim XY_WORLD As Vertex = wsegx.TransformLocalCoordsToWorld(New Vertex With {.x = SOEs(MAXEL_INDEX).x, .y = SOEs(MAXEL_INDEX).y})
                                    P3.DesignSections(IndexOfNewDS).Name = IndexOfNewDS & "@" & wsegx.ItemList(MAXEL_INDEX).Name & ", x= " & Math.Round(XY_WORLD.x, 2) & ", y=" & Math.Round(XY_WORLD.y, 2)
                                    ' Shifts the whole section so its wall lands on the item's
                                    ' world x.
                                    Dim DX_EXC As Double = XY_WORLD.x - P3.DesignSections(IndexOfNewDS).Staging(0).MyWall.X
                                    P3.DesignSections(IndexOfNewDS).MoveDX(DX_EXC)
                                    P3.DesignSections(IndexOfNewDS).Staging(0).MyWall.Y = XY_WORLD.y
                                    ' THETA_4_DS is in degrees; the section's angle is measured
                                    ' from Y.
                                    P3.DesignSections(IndexOfNewDS).AngleFromY = THETA_4_DS - 90
                                    Project3D_Deep.GenerateSurfacePointsDSfromTopoLeft(P3.DesignSections(IndexOfNewDS), P3, -1, True, ELWALLTOP)
                                    Project3D_Deep.GenerateSurfacePointsDSfromTopoRight(P3.DesignSections(IndexOfNewDS), P3, 0, True, ELWALLTOP)
                                    'Adjust surface surcharge
                                    If P3.DesignSections(IndexOfNewDS).Surcharges.Count > 0 Then
                                        ' Surcharges sitting on the wall are left unchanged.
                                        If Not P3.DesignSections(IndexOfNewDS).Surcharges(0).IsOnWall Then
                                            AdjustSurfaceSurcharge(P3.DesignSections(IndexOfNewDS).Surcharges(0), P3.DesignSections(IndexOfNewDS))
                                        End If
                                    End If
                                    DSINDEX = IndexOfNewDS
                                End If
                                'Now there is always a matching DS, at least a new one
                                If DSINDEX >= 0 Then
                                    '*************************************************************
                                    'Assign the ds index to the bracing line list
                                    '*************************************************************
                                    AssignToBracingListsDSandSupport(P3.DesignSections(DSINDEX), DSINDEX, BRACING_LIST, Seg)
                                    AddAnchors3DtoBracingLinesAndWallItems(BRACING_LIST, P3, n_STRING_MAX, wsegx, Seg, AnchorGenerationMode, WP, WP_Index, DSINDEX_lowest, SupportArray, DSINDEX)
                                    ' May collect the same index more than once; duplicates are
                                    ' removed after the loop.
                                    Ds_actual.Add(DSINDEX)
                                    'DO SOME EXTENSION OF WALL ON THE EXISTING DS ONLY
                                    If BRACING_LIST.Count > 0 Then
                                        ' Top - L is the wall tip elevation, and the offset
                                        ' becomes the depth from the last stage's surface down to
                                        ' the tip. With Top 100, L 15 and final surface 90, the
                                        ' offset is 5. An item with ground 100 and excavation 90
                                        ' then gets a height of 10 + 5 = 15.
                                        Dim WALL_OFFSET0 = P3.DesignSections(DSINDEX).Staging(0).MyWall.Top - P3.DesignSections(DSINDEX).Staging(0).MyWall.L
                                        Dim N_STG = P3.DesignSections(DSINDEX).GetNumberOfStages
                                        Dim EL_MAX_SURFACE = P3.DesignSections(DSINDEX).Staging(0).S(N_STG).GetSurfaceELright
                                        WALL_OFFSET0 = EL_MAX_SURFACE - WALL_OFFSET0
                                        ' When no match was found (i2 = -1), this loop runs zero
                                        ' times and no item heights are set.
                                        If i1 <= AD_LAST And i2 <= AD_LAST Then 'setting the z of the items
                                            For J = i1 To i2
                                                wsegx.ItemList(J).Dimension.z = SOEs(J).EL_GROUND - SOEs(J).EL_EXC + WALL_OFFSET0
                                            Next
                                        End If
                                    End If
                                End If
                            End If
                        Next I 'end of search for and create supports limited to similar segments only
                        Seg.ResetBracingLineCoordinates(P3)
                        Seg.Items.ItemList = Utilities.XML.CloneThroughSerialization(wsegx.ItemList)
                        NBs.Add(Seg)
                    End If
                End If
            Next

            '********GENERATE THE EXCAVATION SURFACE
            DSINDEX_end = P3.DesignSections.GetUpperBound(0)
            If DSINDEX_end >= DSINDEX_start Then 'there are new added DSs
                Dim HMAX As Double
                Dim IMAX As Int32
                IMAX = DSINDEX_start
                ' The excavation surface is defaulted from the section with the highest wall top
                ' in the range.
                HMAX = P3.DesignSections(DSINDEX_start).MyWall(0).Top

                For i = DSINDEX_start + 1 To DSINDEX_end
                    Dim DS_WALL_TOP As Double = P3.DesignSections(i).MyWall(0).Top
                    If DS_WALL_TOP > HMAX Then
                        IMAX = i
                        HMAX = DS_WALL_TOP
                    End If
                Next i
                SUR_EXC.SetDefault_ExcavationSurfaceOnly(P3.DesignSections(IMAX), 1)

                '********END OF GENERATE THE EXCAVATION SURFACE
            End If

            'Remove duplicated design section indexes
            MOD_Math.ListRemoveDuplicates(Ds_actual)
            If NBs IsNot Nothing Then
                P3.UpdateWallSegmentsInModel(NBs, WP, P3)
                P3.UpdateSupportsInModel(False) 'after adding the wale segments, update the supports!
            End If
            If SupportArray.Count > 0 Then
                P3.Anchors3D.AddRange(SupportArray)
                P3.UpdateSupportsInModel(False) 'after adding the supports, update the supports!
            End If
            P3.ResetStrutAnchorWalerDrawNodes()

            If Ds_actual.Count > 1 Then
                'Get the elevation list from the design sections, sort it decreasing and assign it back to the excavation surface
                Dim ELEVATION_LIST As New List(Of Double)
                ELEVATION_LIST.Add(SUR_EXC.Zuser(0))
                For Each DSachieved In Ds_actual
                    Dim NSTG = P3.DesignSections(DSachieved).GetNumberOfStages
                    For j = 1 To NSTG
                        ' A stage whose surface cannot be read is skipped.
                        Try
                            Dim ELV As Double = P3.DesignSections(DSachieved).Staging(0).S(j).GetSurfaceELright
                            ELV = Math.Round(ELV, 3)
                            If Not ELEVATION_LIST.Contains(ELV) Then ELEVATION_LIST.Add(ELV)
                        Catch ex As Exception
                            DSachieved = DSachieved
                        End Try
                    Next
                Next
                ELEVATION_LIST.Sort()
                ELEVATION_LIST.Reverse()
                'round the elevations
                Dim n_STRING_MAX_ELEV = ELEVATION_LIST.Count - 1
                For i = 1 To n_STRING_MAX_ELEV
                    ELEVATION_LIST(i) = Math.Round(ELEVATION_LIST(i), 3)
                Next

                n_STRING_MAX_ELEV = ELEVATION_LIST.Count - 1 'new number of surface items
                'doubling the intermediate elevations of the list
                For i = n_STRING_MAX_ELEV - 1 To 1 Step -1
                    ELEVATION_LIST.Insert(i, ELEVATION_LIST(i))
                Next
                n_STRING_MAX_ELEV = ELEVATION_LIST.Count - 1
                ' IsActive(0) keeps its previous value; every later point is set active.
                ReDim Preserve SUR_EXC.IsActive(n_STRING_MAX_ELEV)
                ReDim Preserve SUR_EXC.Zuser(n_STRING_MAX_ELEV)
                For i = 0 To n_STRING_MAX_ELEV
                    SUR_EXC.Zuser(i) = ELEVATION_LIST(i)
                    If i > 0 Then SUR_EXC.IsActive(i) = True
                Next

                'NOW DO ONLY ON NEW ADDED WALE SEGMENTS RELATIVE TO THE INITIAL NUMBER
                If P3.WaleSegments.Count - 1 > n_GrAnN Then
                    Dim eldt1 As Double = 1
                    If P3.GeneralInfo.UnitSystem > 1 Then eldt1 = 0.25
                    For i = n_GrAnN + 1 To P3.WaleSegments.Count - 1
                        Dim WS As WaleSegment = P3.WaleSegments(i)
                        For j = 0 To n_STRING_MAX_ELEV
                            ' ELEVATION_LIST is descending, so this finds the first level the wale
                            ' lies more than eldt1 above, and j + 1 is passed, capped at the last
                            ' index. With [100, 97, 97, 94, 94, 90], Z = 96 and eldt1 = 1, the
                            ' first hit is j = 3, so 4 is passed.
                            If WS.Z > ELEVATION_LIST(j) + eldt1 Then
                                WS.ResetActivations(n_STRING_MAX_ELEV, Math.Min(j + 1, n_STRING_MAX_ELEV))
                                For Each Sup In SupportArray
                                    If Sup.ConnectedAtStartType = 1 Then 'supports connected at the start to a waler
                                        If Sup.StartWalerTag = WS.Tag Then
                                            Sup.ResetActivationsFromWaler(WS)
                                        End If
                                    End If
                                Next
                                ' Only the first matching level sets the wale activations and
                                ' those of the supports hung from it.
                                Exit For
                            End If
                        Next j
                    Next
                    'NOW reset the activations of the ground anchors having the start point higher than the elevations
                    For Each Sup In SupportArray
                        If Sup.ConnectedAtStartType = 3 Then 'Ground Anchor
                            Dim ZCh As Double = Sup.GetStartEndNodes(P3.DesignSections, P3.NODES, 0, P3.WaleSegments, P3.WallPerimeters, True, P3)(0).Z
                            For j = 0 To n_STRING_MAX_ELEV
                                If ZCh > ELEVATION_LIST(j) + eldt1 Then
                                    Sup.ResetActivations(n_STRING_MAX_ELEV, Math.Min(j + 1, n_STRING_MAX_ELEV))
                                    Exit For
                                End If
                            Next
                        End If
                    Next
                Else 'no wale segment is created, only the ground anchors are handled
                    Dim eldt1 As Double = 1
                    If P3.GeneralInfo.UnitSystem > 1 Then eldt1 = 0.25
                    For Each Sup In SupportArray
                        If Sup.ConnectedAtStartType = 3 Then 'Ground Anchor
                            Dim ZCh As Double = Sup.GetStartEndNodes(P3.DesignSections, P3.NODES, 0, P3.WaleSegments, P3.WallPerimeters, True, P3)(0).Z
                            For j = 0 To n_STRING_MAX_ELEV
                                If ZCh > ELEVATION_LIST(j) + eldt1 Then
                                    Sup.ResetActivations(n_STRING_MAX_ELEV, Math.Min(j + 1, n_STRING_MAX_ELEV))
                                    Exit For
                                End If
                            Next
                        End If
                    Next
                End If
                'Regenerate supports
                P3.UpdateSupportsInModel(False)
            End If
        End Sub

        Public Shared Sub AdjustSimilarSOEsecElevations(ByRef SOE_SECS As List(Of SOEsectionTemporary), ByRef TOL As Double)
            If SOE_SECS.Count <= 1 Then Exit Sub
            For i1 = 0 To SOE_SECS.Count - 2
                For i2 = i1 + 1 To SOE_SECS.Count - 1
                    ' mymax is -1 when either section has no supports, and then nothing is
                    ' compared.
                    Dim mymax = Math.Min(SOE_SECS(i1).SUP_EL.Count - 1, SOE_SECS(i2).SUP_EL.Count - 1)
                    For k1 = 0 To mymax
                        For k2 = 0 To mymax
                            If Mod_Math.VAL_IsWithinTolerance(SOE_SECS(i2).SUP_EL(k2), SOE_SECS(i1).SUP_EL(k1), TOL) Then
                                ' A support elevation of section i2 within TOL is copied from
                                ' section i1, but only when i1's support at index mymax lies more
                                ' than TOL below i2's ground. With TOL 1, 95.6 becomes 95.0.
                                If SOE_SECS(i1).SUP_EL(mymax) < SOE_SECS(i2).EL_GROUND - TOL Then SOE_SECS(i2).SUP_EL(k2) = SOE_SECS(i1).SUP_EL(k1)
                            End If
                        Next
                    Next
                Next
            Next
        End Sub

    End Class

End Module
End Namespace
