' Builds excavation levels, bracing lines, design sections and anchors for one wall perimeter from
' the heights of its wall items and the excavation surface. The main routine first finds the
' highest item elevation on the perimeter and a base set of support levels. Then, segment by
' segment, it builds a temporary section for each wall item, groups runs of matching sections,
' lays horizontal bracing lines over each run, and matches or creates a design section for it. The
' helper functions create those lines, match sections by support elevation, attach loading
' patterns and place anchors at the wall items a line spans. Afterwards the excavation surface
' levels and the activation stages of new walers and anchors are rebuilt from the stage elevations
' of every design section used.
Imports MathNet.Numerics
Imports MathNet.Numerics.Statistics
Imports DeepExLink
Namespace DEEPEX2014
Partial Module MOD_3D_Wizard
    Partial Public Class WizardDeepEX3D


        ''' <summary>
        ''' Works in two passes over the perimeter's segments. The first only measures elevations;
        ''' the second writes bracing lines, wall items and design sections. The closing steps
        ''' rewrite SUR_EXC.Zuser and IsActive and the activations of the walers and anchors it
        ''' generated. CANTEXC, STEP_SUPP_V and D_STEP feed the base support layout, and
        ''' AnchorGenerationMode chooses how anchors are placed.
        ''' </summary>
        Public Shared Sub GenerateLevelsAnchorsTopoWallPerimeter(ByRef CANTEXC As Double,
                                                                ByRef STEP_SUPP_V As Double,
                                                                ByRef D_STEP As Double, ByRef WP As MOD_WallPerimeters.WallPerimeter, ByRef SUR_EXC As MOD_Surfaces3D.Surface3D, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef AnchorGenerationMode As Integer, ByRef WP_Index As Integer)
            Dim WS_Updated As New List(Of MOD_WallPerimeters.WallSegment)
            ' EL_MIN is the lowest point of the excavation surface and serves as the excavation
            ' level of every temporary section built below.
            Dim EL_MIN As Double = SUR_EXC.GetMinElevation
            Dim EL_MAX As Double
            Dim FILLINED As Boolean ' checks if elevation of surface to be excavation has already been found
            Dim ANCH3D_generated As New List(Of MOD_Anchors3D.Anchor3D)
            Dim DSindex_NewDSAdded As New List(Of Integer)
            ' Upper index of the wale list before anything is added; comparing against it later
            ' picks out only the walers this call created.
            Dim NumF As Integer = P3.WaleSegments.Count - 1
            Dim AllowExistingSupportELduringSOEinsert As Boolean = False
            ' First pass: EL_MAX becomes the highest world elevation of any wall item origin over
            ' all segments, with only the item's local x and y set before transforming. Segments
            ' with no DeepEx counterpart are skipped.
            For Each WS As MOD_WallPerimeters.WallSegment In WP.SEGS
                Dim WAS As DeepExLink.WallSegmentDx = WS.GetSegmentDx(P3)
                Dim ItemCounter As Integer = -1
                If WAS IsNot Nothing Then
                    For Each ITM As DeepExLink.WallItemDx In WAS.ItemList
                        ItemCounter += 1
                        Dim dz As Double = WAS.Transform.Position.z
                        Dim WallItemTopMaxLocalCoordinate = New Vertex With {.x = ITM.Transform.Position.x, .y = ITM.Transform.Position.y}
                        Dim WallItemTopMaxElevation = WAS.TransformLocalCoordsToWorld(WallItemTopMaxLocalCoordinate).z
                        ' The first item seeds EL_MAX, so an all-negative set of elevations is not
                        ' lost against the default of zero.
                        If Not FILLINED Then
                            EL_MAX = WallItemTopMaxElevation
                            FILLINED = True
                        Else
                            EL_MAX = Math.Max(EL_MAX, WallItemTopMaxElevation)
                        End If
                    Next
                End If
            Next
            'add supports
            Dim SEC As New SOEsectionTemporary
            ' SEC is the base section spanning the full height from the highest item to the lowest
            ' excavation point. Its support levels set the stage count and serve as the reference
            ' layout for every per-item section.
            SEC.EL_GROUND = EL_MAX
            SEC.EL_EXC = EL_MIN
            Dim EXC_Pref_EL As Boolean = True
            SEC.GenerateFromBasicInfo(CANTEXC, STEP_SUPP_V, D_STEP, EXC_Pref_EL)
            ' Preferred depth of the first stage: 60% of CANTEXC rounded down to a multiple of
            ' 0.5, e.g. CANTEXC = 7 gives Int(8.4) * 0.5 = 4.0.
            Dim ELPref1stSTEP As Double = Int(0.6 * CANTEXC / 0.5) * 0.5
            '''''''1. CHECK MAX EL_STEP
            Dim DSTEPPREF As Double = Int(1.5 * D_STEP / 0.5) * 0.5
            ' TOLmatch is the elevation tolerance for matching a run to an existing design
            ' section, and TOLsupp is handed to the wizard form. Both shrink when UnitSystem is
            ' above 1, the branch labelled MKS further down.
            Dim TOLmatch As Double = 1.5
            ' Two stages per support plus the top entry: with 2 supports nSTmax = 5, so Zuser runs
            ' from index 0 to 5.
            Dim nSTmax As Integer = SEC.SUP_EL.Count * 2 + 1
            Dim TOLsupp As Double = 15
            If P3.GeneralInfo.UnitSystem > 1 Then
                TOLsupp = 5
                TOLmatch = 0.5
            End If
            If SEC.SUP_EL.Count > 0 Then
                ' Zuser becomes the ground, then each support excavation level twice, then the
                ' bottom. With 2 supports it reads EL_MAX, E0, E0, E1, E1, EL_MIN, where Ei =
                ' SUP_ELEXC(i). If SEC has no supports, Zuser is left unchanged.
                ReDim SUR_EXC.Zuser(nSTmax)
                SUR_EXC.Zuser(0) = EL_MAX
                For i = 0 To SEC.SUP_EL.Count - 1
                    Dim iP2 As Integer = (i + 1) * 2
                    SUR_EXC.Zuser(iP2 - 1) = SEC.SUP_ELEXC(i)
                    SUR_EXC.Zuser(iP2) = SUR_EXC.Zuser(iP2 - 1)
                Next
                SUR_EXC.Zuser(nSTmax) = EL_MIN
            End If
            Dim WSindex As Integer = -1
            ' The index the first added design section will take. It marks the first section
            ' considered when choosing the active excavation surface, so only new sections count.
            Dim DS_count_initial As Integer = P3.DesignSections.GetUpperBound(0) + 1
            Dim DS_count As Integer = DS_count_initial
            ' Second pass: each segment with items gets one temporary section per item. Runs of
            ' similar sections share bracing lines and a design section, and the item list is then
            ' written back.
            For Each WS As MOD_WallPerimeters.WallSegment In WP.SEGS
                WSindex += 1
                ' Segment direction in degrees from the X axis, used to orient a newly created
                ' design section.
                Dim Angle2 As Double = WS.GetAngleFromXrad(P3.NODES, P3.NODES_VAR) * 180 / Math.PI
                Dim WAS As DeepExLink.WallSegmentDx = WS.GetSegmentDx(P3)
                Dim ItemCounter As Integer = -1
                If WAS IsNot Nothing Then
                    If WAS.ItemList.Count > 0 Then
                        Dim SEC_TEMP As New List(Of MOD_3D_Wizard.SOEsectionTemporary)
                        For i = 0 To WAS.ItemList.Count - 1
                            Dim dz As Double = WAS.Transform.Position.z
                            ' Unlike the first pass, the item's own z is included, so the ground
                            ' elevation here is the world height of the item origin.
                            Dim LocalCoord = New Vertex With {.x = WAS.ItemList(i).Transform.Position.x, .y = WAS.ItemList(i).Transform.Position.y, .z = WAS.ItemList(i).Transform.Position.z}

                            Dim WorldCoord = WAS.TransformLocalCoordsToWorld(LocalCoord)
                            Dim xi As Double = WAS.ItemList(i).Transform.Position.x
                            Dim SECnew As New SOEsectionTemporary
                            SECnew.EL_GROUND = WorldCoord.z
                            SECnew.EL_EXC = EL_MIN
                            ' Each item section takes its ground from the item and its bottom from
                            ' EL_MIN. Its levels come from the base SEC with the preferred
                            ' first-stage depth and step, so neighbouring items tend to share
                            ' support elevations.
                            SECnew.GenerateLevelsFromPreferredElevations(SEC, ELPref1stSTEP, DSTEPPREF)
                            ' x is the item's local position along the segment, used later to name
                            ' and place a new design section.
                            SECnew.x = xi
                            SEC_TEMP.Add(SECnew)
                        Next

                        ExamineSimilarSoeSections(SEC_TEMP, CANTEXC, D_STEP, AllowExistingSupportELduringSOEinsert)
                        Dim X1, X2 As Double
                        X1 = 0
                        Dim inxBefore, inxAfter As Integer
                        inxBefore = 0
                        inxAfter = 0
                        'Number of items must be > 0 
                        If SEC_TEMP.Count = 0 Then Continue For
                        ' A segment whose sections have no supports gets no bracing lines and is
                        ' skipped without its items being written back or its segment being queued
                        ' for update.
                        inxBefore = MOD_3D_Wizard.SOEsectionTemporary.FindFirstItemWithSupports(SEC_TEMP)

                        If inxBefore < 0 Then Continue For
                        Dim ItemCounterSec As Integer = WAS.ItemList.Count - 1 'secion to be processed
                        ' WAS_x1 is the segment's plan length, used as the end of any bracing line
                        ' that reaches the last item.
                        Dim WAS_x1 As Double = WS.ReturnSegmentPlanLength(P3.NODES, P3.NODES_VAR)
                        Dim WAS_x2 As Double = WAS.ItemList(ItemCounterSec).Transform.Position.x
                        Dim WALL_X As Double = Math.Max(WAS_x1, WAS_x2)
                        ' Walks the items from the first supported one. Each supported item starts
                        ' a run that ReturnMatchingIndex may extend to inxAfter; when it does, i
                        ' jumps to the run's end so the loop resumes after it. Items without
                        ' supports are passed over.
                        For i = inxBefore To ItemCounterSec
                            If SEC_TEMP(i).SUP_EL.Count > 0 Then
                                inxBefore = i
                                inxAfter = MOD_3D_Wizard.SOEsectionTemporary.ReturnMatchingIndex(SEC_TEMP, inxBefore)
                                ' A run starts halfway between its first item and the previous
                                ' one. When the run begins at item 0, X1 keeps its current value,
                                ' which is 0 before any run has been processed.
                                If inxBefore > 0 Then
                                    X1 = 0.5 * (WAS.ItemList(inxBefore).Transform.Position.x + WAS.ItemList(inxBefore - 1).Transform.Position.x)
                                End If
                                Dim bracinglinetags_vert As New List(Of String)

                                ' With no run, the line covers this item only and ends halfway to
                                ' the next item, or at the segment end for the last item. With a
                                ' run, it ends halfway past inxAfter, or at the segment end when
                                ' inxAfter is the last item. Example: items at x = 0, 4, 8, 12 on
                                ' a segment 14 long, run 1 to 2: X1 = 2, X2 = 10.
                                If inxAfter < 0 Then
                                    If inxBefore < ItemCounterSec Then
                                        X2 = 0.5 * (WAS.ItemList(inxBefore).Transform.Position.x + WAS.ItemList(inxBefore + 1).Transform.Position.x)
                                    Else
                                        X2 = WAS_x1
                                    End If
                                Else
                                    If inxAfter = ItemCounterSec Then
                                        X2 = WAS_x1
                                    Else
                                        X2 = 0.5 * (WAS.ItemList(inxAfter).Transform.Position.x + WAS.ItemList(inxAfter + 1).Transform.Position.x)
                                    End If
                                    i = inxAfter
                                End If
                                ' Creates one horizontal line per support level of SEC_TEMP(i),
                                ' which is the run's last section when a run was found.
                                bracinglinetags_vert = GenerateBracingLinesForSegmentSOE(X1, X2, SEC_TEMP(i), WS, P3)
                                If bracinglinetags_vert.Count > 0 Then
                                    ' The segment's items are refreshed from the DeepEx items. The
                                    ' new lines are then mirrored into WAS, each converted with
                                    ' the segment's base z, so both models carry the same lines.
                                    WS.Items.ItemList = Utilities.XML.CloneThroughSerialization(WAS.ItemList)
                                    Dim WalLList As New List(Of MOD_WallPerimeters.WallSegment)
                                    WalLList.Add(WS)
                                    For Each TAG In bracinglinetags_vert
                                        Dim bl As MOD_BracingLine3D.BracingLine3D = MOD_BracingLine3D.BracingLine3D.ReturnFromTag(WS.BracingLines, TAG)
                                        If bl IsNot Nothing Then
                                            Dim ItmBL As DeepExLink.BracingLineDx = DxLinkWrapperClass.ConvertersToDxLink.BracingLineToDx(bl, WAS.Transform.Position.z)
                                            WAS.AddBraceLine(ItmBL, True)
                                        End If
                                    Next
                                End If
                                'FIND Deepest point
                                Dim iChainstartMaxEL As Integer = MOD_3D_Wizard.SOEsectionTemporary.ReturnSectionIndexWithMaxEL(SEC_TEMP, inxBefore, inxAfter)
                                ' The run's section with the highest ground supplies the ground
                                ' level, name and position of any new design section. The first
                                ' non-linked design section whose wall supports match this run
                                ' within TOLmatch is reused; otherwise one is created.
                                Dim DS_index As Integer = MOD_3D_Wizard.WizardDeepEX3D.MatchSoeSectionToDS(P3.DesignSections, SEC_TEMP(i), TOLmatch)

                                ' Dimension.x of the run's first item is passed to the wizard form
                                ' as DeepHt.
                                Dim DeepHt As Double = WAS.ItemList(inxBefore).Dimension.x
                                ' With more than one design section, a new empty one is always
                                ' appended. With only section 0, it is reused when it has no
                                ' stages; otherwise a new one follows it. In both single-section
                                ' cases, DS_count_initial is reset so the later search for the
                                ' highest section starts at the section filled here.
                                If DS_index < 0 Then
                                    'INSERT NEW SECTION
                                    If P3.DesignSections.GetUpperBound(0) > 0 Then
                                        'NEW SECTION
                                        ADD_DesignSectionEmpty(P3.DesignSections, False, P3)
                                    Else
                                        If P3.DesignSections(0).GetNumberOfStages > 0 Then
                                            'First section with ground stage and loads
                                            ADD_DesignSectionEmpty(P3.DesignSections, False, P3)
                                            DS_count_initial = 1 'last unprocessed DS
                                        Else
                                            DS_count_initial = 0
                                        End If
                                    End If
                                    Dim DS_Indexnew As Integer = P3.DesignSections.GetUpperBound(0)
                                    ' The water level is always taken from the first stage of
                                    ' design section 0.
                                    Dim Water_Ht As Double = P3.DesignSections(0).Staging(0).S(0).Water.Z
                                    ' The form receives the section index, the run's highest
                                    ' ground, EL_MIN, the water level, DeepHt, TOLsupp and the
                                    ' run's support elevations.
                                    Dim F As New FRM_Wizard(DS_Indexnew, SEC_TEMP(iChainstartMaxEL).EL_GROUND, EL_MIN, Water_Ht, DeepHt, TOLsupp, -1, SEC_TEMP(iChainstartMaxEL).SUP_EL)
                                    Dim somepoint As Vertex = New Vertex With {.x = SEC_TEMP(iChainstartMaxEL).x, .y = SEC_TEMP(iChainstartMaxEL).y}
                                    Dim worldpoint As Vertex = WAS.TransformLocalCoordsToWorld(somepoint)
                                    ' The name is the index, "@", the item name, then the world x
                                    ' and y rounded to 2 decimals.
                                    P3.DesignSections(DS_Indexnew).Name = DS_Indexnew & "@" & WAS.ItemList(iChainstartMaxEL).Name & ", x= " & Math.Round(worldpoint.x, 2) & ", y=" & Math.Round(worldpoint.y, 2)
                                    ' Shifting by the gap between the world x and the section's
                                    ' wall X puts the wall at the item's plan point; Y is then set
                                    ' directly.
                                    Dim dxmove As Double = worldpoint.x - P3.DesignSections(DS_Indexnew).Staging(0).MyWall.X
                                    P3.DesignSections(DS_Indexnew).MoveDX(dxmove)
                                    P3.DesignSections(DS_Indexnew).Staging(0).MyWall.Y = worldpoint.y
                                    ' Turns the segment angle into the section's angle from Y,
                                    ' e.g. a segment along +X (0 degrees) gives -90.
                                    P3.DesignSections(DS_Indexnew).AngleFromY = Angle2 - 90
                                    ' Ground surfaces on both sides are then sampled from the
                                    ' topography at the new position.
                                    MOD_3D_Project.Project3D_Deep.GenerateSurfacePointsDSfromTopoLeft(P3.DesignSections(DS_Indexnew), P3, -1, False, 0)
                                    MOD_3D_Project.Project3D_Deep.GenerateSurfacePointsDSfromTopoRight(P3.DesignSections(DS_Indexnew), P3, 0, False, 0)

                                    'ALIGN LOADS TO WALL
                                    If P3.DesignSections(DS_Indexnew).Surcharges.Count > 0 Then
                                        ' Only the first surcharge is adjusted, and only when it
                                        ' is not on the wall.
                                        If P3.DesignSections(DS_Indexnew).Surcharges(0).IsOnWall = False Then
                                            ModMain.AdjustSurfaceSurcharge(P3.DesignSections(DS_Indexnew).Surcharges(0), P3.DesignSections(DS_Indexnew))
                                        End If
                                    End If
                                    DS_index = DS_Indexnew
                                End If
                                ' Loading patterns, anchors and the section index are recorded for
                                ' both reused and new sections.
                                If DS_index >= 0 Then
                                    'ADD LOADING PATTERNS
                                    AssignToBracingListsDSandSupport(P3.DesignSections(DS_index), DS_index, bracinglinetags_vert, WS)
                                    AddAnchors3DtoBracingLinesAndWallItems(bracinglinetags_vert, P3, nSTmax, WAS, WS, AnchorGenerationMode, WP, WP_Index, WSindex, ANCH3D_generated, DS_index)
                                    DSindex_NewDSAdded.Add(DS_index)
                                    'BRING TOP TO SAME EL
                                    If bracinglinetags_vert.Count > 0 Then
                                        ' Top - L is the wall bottom elevation. Subtracting it
                                        ' from the last stage's right surface gives the depth of
                                        ' the wall bottom below final excavation, e.g. Top 100, L
                                        ' 20 and surface 90 give TopRef = 10.
                                        Dim TopRef As Double = P3.DesignSections(DS_index).Staging(0).MyWall.Top - P3.DesignSections(DS_index).Staging(0).MyWall.L
                                        Dim nST As Integer = P3.DesignSections(DS_index).GetNumberOfStages
                                        Dim SurfRight As Double = P3.DesignSections(DS_index).Staging(0).S(nST).GetSurfaceELright
                                        TopRef = SurfRight - TopRef
                                        Dim ii1, ii2 As Integer
                                        ' Each item in the run gets a height equal to its
                                        ' ground-to-excavation span plus that depth, e.g. ground
                                        ' 98 and excavation 90 give 8 + 10 = 18. When there is no
                                        ' run, inxAfter is -1 and the loop does not run.
                                        If inxBefore <= ItemCounterSec And inxAfter <= ItemCounterSec Then
                                            ii1 = inxBefore
                                            ii2 = inxAfter
                                            For j = ii1 To ii2
                                                WAS.ItemList(j).Dimension.z = SEC_TEMP(j).EL_GROUND - SEC_TEMP(j).EL_EXC + TopRef
                                            Next
                                        End If

                                    End If
                                End If
                            End If
                        Next
                        ' After all runs, bracing line coordinates are recomputed and the updated
                        ' DeepEx items are cloned back into the segment.
                        WS.ResetBracingLineCoordinates(P3)
                        WS.Items.ItemList = Utilities.XML.CloneThroughSerialization(WAS.ItemList)
                        WS_Updated.Add(WS)
                    End If
                End If
            Next
            'MAKE DS WITH THE MAX EL ONLY ACTIVE------------------------------------------------------------------
            DS_count = P3.DesignSections.GetUpperBound(0)
            ' Among design sections from DS_count_initial onward, the one with the highest wall
            ' top (the first on ties) sets the default excavation surface. If no section was added
            ' or reused, the range is empty and the surface is untouched.
            If DS_count >= DS_count_initial Then
                Dim nDS As Integer = DS_count_initial
                Dim topDS As Double = P3.DesignSections(DS_count_initial).MyWall(0).Top
                For i = DS_count_initial + 1 To DS_count
                    Dim TOPtempp = P3.DesignSections(i).MyWall(0).Top
                    If TOPtempp > topDS Then
                        nDS = i
                        topDS = TOPtempp
                    End If
                Next
                SUR_EXC.SetDefault_ExcavationSurfaceOnly(P3.DesignSections(nDS), 1)
            End If
            ' One design section may serve several runs; dropping duplicates makes the count below
            ' reflect distinct sections.
            Mod_Math.ListRemoveDuplicates(DSindex_NewDSAdded)
            If WS_Updated IsNot Nothing Then
                P3.UpdateWallSegmentsInModel(WS_Updated, WP, P3)
                P3.UpdateSupportsInModel(False)
            End If
            ' Generated anchors join the project only after every segment is done, followed by
            ' another support refresh.
            If ANCH3D_generated.Count > 0 Then
                P3.Anchors3D.AddRange(ANCH3D_generated)
                P3.UpdateSupportsInModel(False)
            End If
            P3.ResetStrutAnchorWalerDrawNodes()
            'MAke anchor to line up any deeper waler segment with shallow
            '*****************************************************************************************
            If DSindex_NewDSAdded.Count > 1 Then
                ' Only when two or more distinct design sections were used are the levels rebuilt,
                ' merging all their stage elevations into one staged list.
                Dim ELsuplist As New List(Of Double)
                ' The list starts from Zuser(0), then adds each stage's right surface elevation
                ' rounded to 3 decimals, skipping repeats. A stage that throws is skipped.
                ELsuplist.Add(SUR_EXC.Zuser(0))
                For Each n In DSindex_NewDSAdded
                    Dim ndst As Integer = P3.DesignSections(n).GetNumberOfStages
                    For nst = 1 To ndst
                        Try
                            Dim el As Double = P3.DesignSections(n).Staging(0).S(nst).GetSurfaceELright
                            el = Math.Round(el, 3)
                            If Not ELsuplist.Contains(el) Then
                                ELsuplist.Add(el)
                            End If
                        Catch ex As Exception
                            n = n
                        End Try
                    Next
                Next
                ' Sorted descending, so index 0 holds the highest elevation.
                ELsuplist.Sort()
                ELsuplist.Reverse()
                For i = 1 To ELsuplist.Count - 1
                    ELsuplist(i) = Math.Round(ELsuplist(i), 3)
                Next
                Dim nst2 As Integer = ELsuplist.Count - 1
                ' Every interior elevation is duplicated to keep the paired Zuser layout: [100,
                ' 95, 90, 85] becomes [100, 95, 95, 90, 90, 85], and nst2 goes from 3 to 5.
                ' Inserting from the end backwards keeps the lower indices valid.
                For i = nst2 - 1 To 1 Step -1
                    ELsuplist.Insert(i, ELsuplist(i))
                Next
                nst2 = ELsuplist.Count - 1
                ' IsActive and Zuser are resized keeping old values, and every entry except index
                ' 0 is marked active.
                ReDim Preserve SUR_EXC.IsActive(nst2)
                ReDim Preserve SUR_EXC.Zuser(nst2)
                For i = 0 To nst2
                    SUR_EXC.Zuser(i) = ELsuplist(i)
                    If i > 0 Then SUR_EXC.IsActive(i) = True
                Next
                ' Walers created by this call (indices above NumF) are re-timed from the merged
                ' list.
                If (P3.WaleSegments.Count - 1) > NumF Then 'The last anchor added
                    '*****************************************************************************************
                    Dim eTOL As Double = 1
                    If P3.GeneralInfo.UnitSystem > 1 Then 'MKS
                        eTOL = 0.25
                    End If
                    ' For each new waler, the first entry lying more than eTOL below its Z decides
                    ' the call: ResetActivations receives nst2 and i + 1 capped at nst2. With list
                    ' [100, 95, 95, 90, 90, 85], eTOL 1 and Z 94.5, the first hit is i = 3, giving
                    ' 4. A waler with no such entry keeps its activations.
                    For k = NumF + 1 To P3.WaleSegments.Count - 1
                        Dim WaleSeg As MOD_Wales3D.WaleSegment = P3.WaleSegments(k)
                        For i = 0 To nst2
                            If WaleSeg.Z > ELsuplist(i) + eTOL Then
                                WaleSeg.ResetActivations(nst2, Math.Min(i + 1, nst2))
                                'MAke sure anchors on this waler are spaced between first and last efective stage
                                For Each A In ANCH3D_generated
                                    ' Generated anchors of start type 1 whose StartWalerTag is
                                    ' this waler's tag are re-timed from the waler's new
                                    ' activations.
                                    If A.ConnectedAtStartType = 1 Then
                                        If A.StartWalerTag = WaleSeg.Tag Then
                                            A.ResetActivationsFromWaler(WaleSeg)
                                        End If
                                    End If
                                Next
                                Exit For
                            End If
                        Next
                    Next
                    ' Anchors of start type 3 use the Z of their first start/end node in the same
                    ' search.
                    For Each A In ANCH3D_generated
                        If A.ConnectedAtStartType = 3 Then
                            Dim Z As Double = A.GetStartEndNodes(P3.DesignSections, P3.NODES, 0, P3.WaleSegments, P3.WallPerimeters, True, P3)(0).Z
                            For i = 0 To nst2
                                If Z > ELsuplist(i) + eTOL Then
                                    A.ResetActivations(nst2, Math.Min(i + 1, nst2))
                                    Exit For
                                End If
                            Next
                        End If
                    Next
                Else
                    ' With no new walers, only start type 3 anchors are re-timed, by the same
                    ' rule.
                    Dim eTOL As Double = 1
                    If P3.GeneralInfo.UnitSystem > 1 Then 'MKS
                        eTOL = 0.25
                    End If

                    For Each A In ANCH3D_generated
                        If A.ConnectedAtStartType = 3 Then
                            Dim Z As Double = A.GetStartEndNodes(P3.DesignSections, P3.NODES, 0, P3.WaleSegments, P3.WallPerimeters, True, P3)(0).Z
                            For i = 0 To nst2
                                If Z > ELsuplist(i) + eTOL Then
                                    A.ResetActivations(nst2, Math.Min(i + 1, nst2))
                                    Exit For
                                End If
                            Next
                        End If
                    Next
                End If
                ' One support refresh after all activations have changed.
                P3.UpdateSupportsInModel(False)
            End If

        End Sub
        ''' <summary>
        ''' Returns the created line tags in SUP_EL order. Later code pairs them by position with
        ''' the design section's wall supports and with stages 2, 4, 6 and so on.
        ''' </summary>
        Public Shared Function GenerateBracingLinesForSegmentSOE(ByRef x1 As Double,
            ByRef x2 As Double,
            ByRef SEC As SOEsectionTemporary,
            ByRef ws As MOD_WallPerimeters.WallSegment, ByRef P3 As MOD_3D_Project.Project3D_Deep) As List(Of String)
            'Generate the bracing lines defined by passed SOE section levels
            Dim bracinglinetags As New List(Of String)
            ' Index starts at zero, so level names count from 1.
            Dim Index As Integer
            For Each El In SEC.SUP_EL
                Dim bracingline As New MOD_BracingLine3D.BracingLine3D
                Index += 1
                ' The tag comes from the project's bracing line counter. Each line runs level at
                ' its support elevation from x1 to x2 in segment-local coordinates.
                bracingline.SetTag(P3.CounterNextBracingLine, False)
                bracingline.Name = "LEV. " & Index & ", EL:" & Math.Round(El, 3) & ", x1= " & Math.Round(x1, 3) & "to x2= " & Math.Round(x2, 3)
                bracingline.PT.Add(New MOD_NodeClass.NODE(False) With {.X = x1, .Z = El})
                bracingline.PT.Add(New MOD_NodeClass.NODE(False) With {.X = x2, .Z = El})
                bracinglinetags.Add(bracingline.Tag)
                ws.AddBracingLine(P3, bracingline, True)
            Next
            Return bracinglinetags
        End Function
        ''' <summary>
        ''' Scans the sections in order and returns the first that is not linked to another design
        ''' section and whose wall support elevations match SOE within ELTOL. Returns -1 when none
        ''' match.
        ''' </summary>
        Public Shared Function MatchSoeSectionToDS(ByRef DSL As MOD_DesignSectionClass.DesignSection(),
                                                   ByRef SOE As MOD_3D_Wizard.SOEsectionTemporary,
                                                   ByRef ELTOL As Double) As Integer
            For i = 0 To DSL.GetUpperBound(0)
                If Not DSL(i).LinkToDesignSection Then
                    Dim ListOfSupportsAtWall = DSL(i).ListOfSupportsAtWallWithoutStages(0, True)

                    ' A section whose support list is Nothing is never matched.
                    If ListOfSupportsAtWall IsNot Nothing Then
                        Dim soelevels As New List(Of Double)
                        For Each supi In ListOfSupportsAtWall
                            soelevels.Add(DSL(i).Supports(supi).Z)
                        Next
                        If SOE.SupportElevationsMatchWithinTolerance(soelevels, ELTOL) Then Return i
                    End If
                End If
            Next
            Return -1
        End Function
        ''' <summary>
        ''' Adds one loading pattern per bracing line, tied to section DS_Index and to the support
        ''' at the same position i in its wall support list. The tags and that list must therefore
        ''' be in the same level order.
        ''' </summary>
        Public Shared Sub AssignToBracingListsDSandSupport(ByRef DS As MOD_DesignSectionClass.DesignSection,
                                      ByRef DS_Index As Integer, ByRef vTags As List(Of String), ByRef ws As MOD_WallPerimeters.WallSegment)
            Dim SUPsListNoStagesOnWall As List(Of Integer) = DS.ListOfSupportsAtWallWithoutStages(0, True)
            For i = 0 To vTags.Count - 1
                Dim bracinglinei As MOD_BracingLine3D.BracingLine3D = ws.ReturnMathingBracingLine(vTags(i))
                If bracinglinei IsNot Nothing Then
                    Dim wlp As New MOD_BracingLine3D.WaleLoadingPatternClass
                    wlp.DSindex = DS_Index
                    wlp.SPindex = SUPsListNoStagesOnWall(i)
                    ' The pattern covers the whole line, from 0 to the plan distance between its
                    ' first and last points.
                    wlp.L1 = 0
                    Dim j As Integer = bracinglinei.PT.Count - 1
                    wlp.L2 = Mod_Math.Node_DistancePlan(bracinglinei.PT(0), bracinglinei.PT(j))
                    bracinglinei.LoadingPatterns.Add(wlp)
                End If
            Next
        End Sub
        Public Shared Sub AddAnchors3DtoBracingLinesAndWallItems(ByRef vTags As List(Of String), ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef nSTmax As Integer, ByRef wsegx As DeepExLink.WallSegmentDx, ByRef ws As MOD_WallPerimeters.WallSegment, ByRef GenAnchMode As Integer, ByRef WP As MOD_WallPerimeters.WallPerimeter, ByRef WP_Index As Integer, ByRef WSEG_Index As Integer, ByRef A3 As List(Of MOD_Anchors3D.Anchor3D), Optional DSindex As Integer = -1)

            ' Mode 1 resets line coordinates and places wale segments plus anchors for each line;
            ' any other mode places anchors at wall items only. Level i goes to stage (i + 1) * 2,
            ' e.g. the first level to stage 2, the second index of its pair in Zuser.
            Select Case GenAnchMode
                Case 1
                    ws.ResetBracingLineCoordinates(P3)
                    For i = 0 To vTags.Count - 1
                        Dim bracinglinei As MOD_BracingLine3D.BracingLine3D = ws.ReturnMathingBracingLine(vTags(i))
                        If bracinglinei IsNot Nothing Then
                            AddWaleSegmentsAndAnchors3DtoBracingLineAndWallItems(bracinglinei, P3, wsegx, ws, nSTmax, (i + 1) * 2, WP, WP_Index, WSEG_Index, A3, 2, DSindex)
                        End If
                    Next
                Case Else
                    For i = 0 To vTags.Count - 1
                        Dim bracinglinei As MOD_BracingLine3D.BracingLine3D = ws.ReturnMathingBracingLine(vTags(i))
                        If bracinglinei IsNot Nothing Then
                            AddAnchors3DtoBracingLineAndWallItems(bracinglinei, P3, wsegx, nSTmax, (i + 1) * 2)

                        End If
                    Next
            End Select
        End Sub

        ''' <summary>
        ''' Lines with fewer than two points are ignored. A wall item gets an anchor when its local
        ''' x lies between the line's first and last point, ends included.
        ''' </summary>
        Public Shared Sub AddAnchors3DtoBracingLineAndWallItems(ByRef b As MOD_BracingLine3D.BracingLine3D, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef wsegx As DeepExLink.WallSegmentDx, ByRef nST As Integer, ByRef CurrentStg As Integer)
            If b.PT Is Nothing Then Exit Sub
            If b.PT.Count <= 1 Then Exit Sub
            Dim x0, x2 As Double
            x0 = b.PT(0).X
            x2 = b.PT(b.PT.Count - 1).X
            For Each p In wsegx.ItemList
                If p.Transform.Position.x >= x0 And p.Transform.Position.x <= x2 Then
                    ' The anchor position is the distance from the line start plus the project's
                    ' offset for that item, e.g. an item at x = 7 on a line starting at 2 with
                    ' offset 0.5 gives 5.5.
                    Dim XX As Double = p.Transform.Position.x - x0
                    XX += CDbl(P3.WallItemOffset(p))
                    MOD_3D_Project.Project3D_Utilities.GroundAnchor.AddGroundAnchorOnBracingLine(P3.Anchors3D, b, XX, nST, CurrentStg, P3, p.Tag)
                End If
            Next
        End Sub
    End Class
End Module
End Namespace
