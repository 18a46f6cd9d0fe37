' Converts units across a 3D project's item collections, deletes items by a numeric type code and
' removes the dependent items that deletion invalidates, finds the highest stage index in use, and
' copies slope settings from a design section's parent to that section's children. ItemDelete
' first calls Examine3D_PassOriginalIndexes to build identity index maps, then deletes, then calls
' Examine3D_Items. Examine3D_Items drops perimeters and surfaces that no longer hold up and trims
' the maps so that position is the new index and value is the old one.
' RemoveNonConnectedSteelConnections runs after waler and wall perimeter deletions to drop
' connections whose tags no longer resolve. Most routines wrap each step in its own Try, so a
' failing step is skipped and later steps still run.
Imports ValriLix.Dtm
Imports ValriLix
Imports DEEPEX2014
Namespace DEEPEX2014
Partial Module MOD_3D_Project
    Partial Public Class Project3D_Deep


        ''' <summary>
        ''' Returns the terrain of the first entry in Surfaces3D, so the order of that list decides
        ''' which surface counts as the initial one.
        ''' </summary>
        Public Function InitialSurface() As sDtmLite

            If Me.Surfaces3D.Count > 0 Then
                Return Me.Surfaces3D(0).SurfaceDtm
            Else
                ' An empty Surfaces3D gives Nothing, and callers must handle that.
                Return Nothing
            End If


        End Function

        ''' <summary>
        ''' Scales the caller's variable in place because val is ByRef. When DoRound is set, the
        ''' result is rounded to U.rL decimals, so one conversion factor and one precision apply to
        ''' every length that passes through here.
        ''' </summary>
        Public Sub ModifyLengthUnit(ByRef val As Double, ByRef u As ModMain.UnitConversion, ByVal DoRound As Boolean)

            val = val * u.L
            If DoRound Then val = Math.Round(val, u.rL)

        End Sub

        ''' <summary>
        ''' Cascades one UnitConversion through every unit-bearing collection of the project, each
        ''' of which converts itself. DoRound is passed on to most items but is ignored for the FEM
        ''' bounds, steel connections and tunnel offsets, which are always rounded. ConvertTemp and
        ''' ConvertToC reach only the struts.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean, ByRef ConvertTemp As Boolean, ByRef ConvertToC As Boolean)
            Dim i As Integer

            If Me.FEM3D_modelproperties IsNot Nothing Then
                ' Cohesion uses its own factor U.c and precision U.rc. It is rounded
                ' unconditionally, whatever DoRound says.
                Me.FEM3D_modelproperties.MinCohesion *= U.c
                Me.FEM3D_modelproperties.MinCohesion = Math.Round(Me.FEM3D_modelproperties.MinCohesion, U.rc)
                Me.ModifyLengthUnit(Me.FEM3D_modelproperties.Xmax, U, True)
                Me.ModifyLengthUnit(Me.FEM3D_modelproperties.Xmin, U, True)
                Me.ModifyLengthUnit(Me.FEM3D_modelproperties.Ymax, U, True)
                Me.ModifyLengthUnit(Me.FEM3D_modelproperties.Ymin, U, True)
                ' Only Zmin is converted on the vertical axis here. The four plan bounds are
                ' converted with forced rounding.
                Me.ModifyLengthUnit(Me.FEM3D_modelproperties.Zmin, U, True)
            End If

            '* 3D PHASE
            If Me.Anchors3D IsNot Nothing Then
                For i = 0 To Me.Anchors3D.Count - 1
                    Me.Anchors3D(i).ModifyUnits(U, DoRound)
                Next
            End If
            If Me.Struts3D IsNot Nothing Then
                For i = 0 To Me.Struts3D.Count - 1
                    Me.Struts3D(i).Modify_Units(U, DoRound, ConvertTemp, ConvertToC)
                Next
            End If


            If Me.WaleSegments IsNot Nothing Then
                For i = 0 To Me.WaleSegments.Count - 1
                    Me.WaleSegments(i).ModifyUnits(U, DoRound)
                Next
            End If


            If Me.NODES IsNot Nothing Then
                For i = 0 To Me.NODES.Count - 1
                    ' Nodes are converted by module-level helpers rather than by a method on the
                    ' node, with the same U and DoRound as the other items.
                    Node_ModifyUnits(Me.NODES(i), U, DoRound)
                Next
            End If
            If Me.NODES_VAR IsNot Nothing Then
                For i = 0 To Me.NODES_VAR.Count - 1
                    NodeVAR_ModifyUnits(Me.NODES_VAR(i), U, DoRound)
                Next
            End If

            If Me.WallPerimeters IsNot Nothing Then
                For i = 0 To Me.WallPerimeters.Count - 1
                    Me.WallPerimeters(i).ModifyUnits(U, DoRound)
                Next
            End If
            If Me.CadMapperRoads IsNot Nothing Then
                Me.CadMapperRoads.ModifyUnitsCadMapper(U, DoRound)
            End If

            ' Unlike the collections above, Surfaces3D, Water3D, ExtrudedStructures and
            ' SteelConnections are iterated without a Nothing check, so they are expected to
            ' exist.
            For Each s As MOD_Surfaces3D.Surface3D In Me.Surfaces3D
                s.ModifyUnits(U)
            Next
            For Each s As MOD_Surfaces3D.Surface3D In Me.Water3D
                s.ModifyUnits(U)
            Next

            For Each s As MOD_ExtrudedStructure.ExtrudedStructure In Me.ExtrudedStructures
                s.ModifyUnits(U, DoRound)
            Next
            ' qMax is reached through the type name, so it is a single shared value and not a
            ' per-structure value. Each call to ModifyUnits scales it once more by U.S.
            MOD_ExtrudedStructure.ExtrudedStructure.qMax *= U.S


            '* steel connections
            For Each sc As MOD_SteelConnectionInstance.SteelConnectionInstance In Me.SteelConnections
                sc.ModifyUnits(U, True)
            Next

            '* tunnel
            Me.TunnelOffsetDL *= U.L
            ' Both tunnel offsets are length-scaled and then rounded to a fixed 3 decimals, not to
            ' U.rL, whatever DoRound says.
            Me.TunnelOffsetDX *= U.L
            Me.TunnelOffsetDL = Math.Round(Me.TunnelOffsetDL, 3)
            Me.TunnelOffsetDX = Math.Round(Me.TunnelOffsetDX, 3)

        End Sub

        ''' <summary>
        ''' Empties only the strut, anchor, slab and wale lists. Nodes, perimeters, surfaces, wall
        ''' perimeters and steel connections are kept. Steel connections that refer to the cleared
        ''' items stay until RemoveNonConnectedSteelConnections runs.
        ''' </summary>
        Public Sub EraseItems()
            Me.Struts3D.Clear()
            Me.Anchors3D.Clear()
            Me.Slabs3D.Clear()
            Me.WaleSegments.Clear()
        End Sub

        ''' <summary>
        ''' Returns the largest array upper bound found among node Z arrays and item IsActive
        ''' arrays, plus the utility networks' own maximum. The result is the highest stage index,
        ''' not a count: an anchor whose IsActive holds 5 entries contributes 4. nmax starts at 0,
        ''' so with no items the result is 0.
        ''' </summary>
        Public Function MaxNumberOfStages() As Integer
            Dim i As Integer, u As Integer

            Dim nmax As Integer
            Dim NR As Integer
            ' Each collection sits in its own Try. A Nothing list or a Nothing array stops only
            ' that block, and nmax keeps what the earlier blocks found.
            Try
                u = Me.NODES_VAR.Count - 1
                For i = 0 To u
                    nmax = Math.Max(nmax, Me.NODES_VAR(i).Z.GetUpperBound(0))
                Next
            Catch ex As Exception
            End Try
            Try
                u = Me.WallPerimeters.Count - 1
                For i = 0 To u
                    nmax = Math.Max(nmax, Me.WallPerimeters(i).IsActive.GetUpperBound(0))
                Next
            Catch ex As Exception
            End Try
            Try
                u = Me.Anchors3D.Count - 1
                For i = 0 To u
                    nmax = Math.Max(nmax, Me.Anchors3D(i).IsActive.GetUpperBound(0))
                Next
            Catch ex As Exception
            End Try
            Try
                u = Me.Struts3D.Count - 1
                For i = 0 To u
                    nmax = Math.Max(nmax, Me.Struts3D(i).IsActive.GetUpperBound(0))
                Next
            Catch ex As Exception
            End Try
            Try
                For Each s As MOD_Slabs3D.Slab3D In Me.Slabs3D
                    nmax = Math.Max(nmax, s.IsActive.GetUpperBound(0))
                Next
            Catch ex As Exception
            End Try
            Try
                u = Me.Surfaces3D.Count - 1
                For i = 0 To u
                    nmax = Math.Max(nmax, Me.Surfaces3D(i).IsActive.GetUpperBound(0))
                Next
            Catch ex As Exception
            End Try
            Try
                ' Utility networks report their maximum through a shared helper. That value is
                ' merged in with Math.Max like the others.
                NR = MOD_UtilityLines.UtilityNetwork.ReturnMaxNumberOfStages(Me.UtilityNetworks)
                nmax = Math.Max(NR, nmax)
            Catch ex As Exception
            End Try

9490:       Return nmax


        End Function

        ''' <summary>
        ''' Deletes item n of the collection chosen by nType. Before deleting, it takes identity
        ''' index maps so that Examine3D_Items can later relate surviving items to their
        ''' pre-deletion positions. mustUPDATE stays True for every case except 0, 1 and 5, which
        ''' refresh the model themselves and skip the Examine3D_Items pass.
        ''' </summary>
        Public Sub ItemDelete(ByRef nType As Integer, ByRef n As Integer)
            Dim iOriginal() As Integer, iOriginalV() As Integer, iPer() As Integer, iWallOriginal() As Integer
            Dim iSur() As Integer, iWaleOriginal() As Integer
            Dim mustUPDATE As Boolean = True
            Examine3D_PassOriginalIndexes(iOriginal, iOriginalV, iPer, iSur, iWallOriginal, iWaleOriginal)
            ' The whole Select shares one Try. An exception partway through a case silently skips
            ' that case's remaining refresh steps.
            Try
                Select Case nType
                    Case 0
                        ' Node deletion is passed the node's TAG along with its index. The False
                        ' and True arguments tell apart a NODES entry from a NODES_VAR entry.
                        DeletedNodeProject3D(n, Me.NODES(n).TAG, False)
                        mustUPDATE = False
                        UpdateNodesInModel()
                        UpdateAllInModel(True)
                    Case 1
                        DeletedNodeProject3D(n, Me.NODES_VAR(n).TAG, True)
                        mustUPDATE = False
                        UpdateNodesInModel()
                        UpdateAllInModel(True)
                    Case 2 'perimeter
                        MOD_Perimeters3D.Perimeter3D.Delete_Perimeter(Me.Perimeters3D, n)
                        mustUPDATE = True
                        ' After a perimeter is removed, dependent items re-resolve their perimeter
                        ' index from stored tags, and levels are recalculated.
                        SetItemPerimeterIndexesFromTags()
                        RESET_3D_LEVELS()
                    Case 3
                        Me.Surfaces3D.RemoveAt(n)
                    Case 4 'wall perimeter
                        Try
                            ' Each segment of the wall perimeter first removes the items tied to
                            ' it, and steel connections left dangling are then pruned. This
                            ' happens before the wall perimeter itself is deleted, because the
                            ' segment loop still reads WallPerimeters(n).
                            For i As Integer = 0 To Me.WallPerimeters(n).SEGS.Count - 1
                                Me.WallPerimeters(n).RemoveItemsRelatedToSegmentIndex(i, n, Me)
                            Next
                            RemoveNonConnectedSteelConnections()
                        Catch ex As Exception
                        End Try
                        Delete_WallPerimeter3D(Me.WallPerimeters, n)

                        ' Wale segments keep a positional WP_Index, so indexes above the deleted
                        ' one shift down. Example: deleting wall perimeter 1 turns WP_Index 3 into
                        ' 2 and leaves 0 alone.
                        For Each ws As MOD_Wales3D.WaleSegment In Me.WaleSegments
                            If ws.WP_Index > n Then ws.WP_Index -= 1
                        Next
                        UpdateWallPerimetersInModel()
                        RESET_3D_LEVELS()
                    Case 5 'waler
                        ' Anchors and struts attached to the waler are removed first. Only then is
                        ' the waler deleted and orphaned steel connections pruned, so that no
                        ' connection is left pointing at a missing waler.
                        MOD_Wales3D.WaleSegment.DeleteItemsConnectedToWaleIndex(n, Me.Anchors3D, Me.Struts3D, False, Me)
                        MOD_Wales3D.WaleSegment.Delete_WaleSegment3D(Me.WaleSegments, n, False, Me, True)

                        RemoveNonConnectedSteelConnections()
                        mustUPDATE = False
                        UpdateWaleSegmentsInModel()
                        RESET_3D_LEVELS()
                    Case 6 'anchor
                        MOD_Anchors3D.Delete_Anchor3D(Me.Anchors3D, n, True)
                        UpdateSupportsInModel(False)
                        RESET_3D_LEVELS()
                    Case 7 'strut
                        MOD_Struts3D.Delete_Strut3D(Me.Struts3D, n, False, Me, True)
                        UpdateSupportsInModel(False)
                        RESET_3D_LEVELS()
                    Case 8 'slab
                        MOD_Slabs3D.Delete_Slab3D(Me.Slabs3D, n)
                        UpdateSupportsInModel(False)
                        RESET_3D_LEVELS()
                    Case 10
                        ' Cases 3 and 10 to 16 are plain RemoveAt calls with no cascade or
                        ' refresh. They still fall through to the Examine3D_Items pass because
                        ' mustUPDATE stays True.
                        Me.BasementWalls.RemoveAt(n)
                    Case 11
                        Me.Water3D.RemoveAt(n)
                    Case 12
                        Me.SupportElementGroups.RemoveAt(n)
                    Case 13
                        Me.SoilZones3D.RemoveAt(n)
                    Case 14
                        Me.ExtrudedVolumes.RemoveAt(n)
                    Case 15
                        Me.LinearLoads3D.RemoveAt(n)
                    Case 16
                        Me.PointLoadGroups.RemoveAt(n)
                End Select
            Catch ex As Exception
            End Try

            Try
                If mustUPDATE Then
                    ' Drops perimeters and surfaces invalidated by the deletion, using the index
                    ' maps taken before it.
                    Examine3D_Items(Me.NODES, Me.NODES_VAR, iOriginal, iOriginalV, iPer, iWallOriginal, iSur, iWaleOriginal, Me.Perimeters3D, Me.Surfaces3D, Me.Struts3D, Me.WallPerimeters, Me.WaleSegments)
                End If
            Catch ex As Exception
            End Try


            Try
                Select Case nType

                    ' Wall perimeters store a positional PER_Index. Indexes above the deleted
                    ' perimeter move down by one. Example: deleting perimeter 2 makes PER_Index 4
                    ' become 3.
                    Case 2 'perimeter
                        For Each w As MOD_WallPerimeters.WallPerimeter In Me.WallPerimeters
                            If w.PER_Index > n Then w.PER_Index -= 1
                        Next
                        ' Walks backwards so that RemoveAt does not skip the element that slides
                        ' into position i. Any wall perimeter left with a negative PER_Index is
                        ' removed.
                        For i As Integer = Me.WallPerimeters.Count - 1 To 0 Step -1
                            If Me.WallPerimeters(i).PER_Index < 0 Then Me.WallPerimeters.RemoveAt(i)
                        Next
                End Select
            Catch ex As Exception
            End Try

        End Sub

        ''' <summary>
        ''' A connection is kept only if its waler tag resolves and, for STRUT_TAG_TYPE 0 or 1, its
        ''' strut tag resolves in Struts3D or WaleSegments respectively. For other STRUT_TAG_TYPE
        ''' values only the waler check applies.
        ''' </summary>
        Public Sub RemoveNonConnectedSteelConnections()

            If Me.SteelConnections.Count = 0 Then Exit Sub

            Dim iDELETE As New List(Of Integer)

            For i As Integer = 0 To Me.SteelConnections.Count - 1
                Dim CON As MOD_SteelConnectionInstance.SteelConnectionInstance = Me.SteelConnections(i)
                Select Case CON.STRUT_TAG_TYPE
                    Case 0
                        Dim s As MOD_Struts3D.Strut3DD = MOD_Struts3D.Strut3DD.ReturnFromTag(Me.Struts3D, CON.STRUT_TAG)
                        If s Is Nothing Then
                            '* this must be removed
                            iDELETE.Add(i) : Continue For
                        End If
                    Case 1
                        Dim w As MOD_Wales3D.WaleSegment = MOD_Wales3D.WaleSegment.ReturnFromTag(Me.WaleSegments, CON.STRUT_TAG)
                        If w Is Nothing Then
                            '* this must be removed
                            iDELETE.Add(i) : Continue For
                        End If
                End Select
                Dim ws As MOD_Wales3D.WaleSegment = MOD_Wales3D.WaleSegment.ReturnFromTag(Me.WaleSegments, CON.WALER_TAG)
                If ws Is Nothing Then
                    '* this must be removed
                    iDELETE.Add(i) : Continue For
                End If
            Next

            If iDELETE.Count > 0 Then
                ' iDELETE is ascending, so removing from its end keeps the earlier stored indexes
                ' valid.
                For i As Integer = iDELETE.Count - 1 To 0 Step -1
                    Me.SteelConnections.RemoveAt(iDELETE(i))
                Next
            End If

        End Sub

        ''' <summary>
        ''' Removes struts that reference the removed tag. Struts with GENERALTYPE 2 are checked on
        ''' their end connection only, and those with GENERALTYPE 3 on either end. Other types are
        ''' never removed here.
        ''' </summary>
        Public Sub RemoveNonConnectedStrutSplaysAndStrutsToStruts(ByRef TAG_REMOVED As String)

            ' The loop runs from the end so that RemoveAt does not shift unvisited struts into
            ' already visited slots.
            For i As Integer = Me.Struts3D.Count - 1 To 0 Step -1
                Select Case Me.Struts3D(i).GENERALTYPE
                    Case 2
                        If Me.Struts3D(i).EndConnectionItemTag = TAG_REMOVED Then
                            Me.Struts3D.RemoveAt(i)
                        End If
                    Case 3
                        If Me.Struts3D(i).EndConnectionItemTag = TAG_REMOVED Then
                            Me.Struts3D.RemoveAt(i)
                        Else
                            If Me.Struts3D(i).StartConnectionItemTag = TAG_REMOVED Then
                                Me.Struts3D.RemoveAt(i)
                            End If
                        End If
                End Select
            Next

        End Sub

        ''' <summary>
        ''' Resets the calculated results of every design section with False as the second argument.
        ''' It then marks the 3D frame as not calculated so that it will be recomputed.
        ''' </summary>
        Public Sub ResetALLDesignSections()

            Dim i As Integer
            For i = 0 To Me.DesignSections.GetUpperBound(0)
                MOD_DesignSections.ResetCalculatedDesignSection(Me.DesignSections(i), False)
            Next
            Me.Frame3DisCalculated = False

        End Sub

        ''' <summary>
        ''' Resets slope results of nSection and of each child found by FindAllChildrenIndexes. The
        ''' slope search and stage flags copied into each child come from ipar, the parent returned
        ''' for nSection, and not from nSection itself.
        ''' </summary>
        Public Sub ExamineAllLinksSlope(ByRef nSection As Integer)

            Dim i As Integer, NCHILDREN() As Integer, n As Integer, u As Integer
            Dim nParent As Integer = nSection
            MOD_DesignSections.FindAllChildrenIndexes(NCHILDREN, nParent, Me)
            Dim ipar As Integer = MOD_DesignSections.GetMyDSparent(Me.DesignSections, nSection)
            MOD_DesignSections.ResetCalculatedDesignSectionSlope(Me.DesignSections(nSection))
            If NCHILDREN IsNot Nothing Then
                For i = 0 To NCHILDREN.GetUpperBound(0)
                    ' The two Try blocks are independent. If copying the slope search fails for a
                    ' child, its stage flags are still copied, and the reverse also holds.
                    Try
                        n = NCHILDREN(i)
                        MOD_DesignSections.ResetCalculatedDesignSectionSlope(Me.DesignSections(n))
                        MOD_SlopeStabl.CopySlopeSearch(Me.DesignSections(ipar).SlopeSR(0), Me.DesignSections(n).SlopeSR(0), False)
                    Catch ex As Exception
                    End Try
                    Try
                        ' GetNumberOfStages is used as an inclusive upper bound, so stages 0 to u
                        ' are copied.
                        u = Me.DesignSections(ipar).GetNumberOfStages
                        For j As Integer = 0 To u
                            Me.DesignSections(n).Stages(j).AnalyzeSlopeStability = Me.DesignSections(ipar).Stages(j).AnalyzeSlopeStability
                            Me.DesignSections(n).Stages(j).UseSlopeAutoSearchStartSurface = Me.DesignSections(ipar).Stages(j).UseSlopeAutoSearchStartSurface
                        Next
                        If Me.DesignSections(ipar).GetNumberOfWalls > 0 Then
                            Dim nwall As Integer = Me.DesignSections(ipar).GetNumberOfWalls
                            ' Wall staging is indexed from 1 to nwall. Each wall's stages use the
                            ' same inclusive bound as above.
                            For w As Integer = 1 To nwall
                                Dim uS As Integer = Me.DesignSections(ipar).GetNumberOfStages
                                For j As Integer = 0 To uS
                                    Me.DesignSections(n).Staging(w).S(j).AnalyzeSlopeStability = Me.DesignSections(ipar).Staging(w).S(j).AnalyzeSlopeStability
                                Next j
                            Next w
                        End If

                    Catch ex As Exception
                    End Try
                Next
            End If


        End Sub

        ''' <summary>
        ''' Runs two passes. It first deletes perimeters that Examine_Perimeter3D flags, then
        ''' deletes surfaces that Examine_Surface3D flags against the updated perimeter map.
        ''' iPerOriginal and iSurOriginal are trimmed as items go, so afterwards position j holds
        ''' the original index of the item now at j. IgnoreSurfaces skips the second pass.
        ''' </summary>
        Public Sub Examine3D_Items(ByRef NN As List(Of MOD_NodeClass.NODE), ByRef NV As List(Of MOD_Draw2DPlan.NODE_VAR),
                                       ByVal iOriginal() As Integer, ByVal iOriginalV() As Integer,
                                       ByRef iPerOriginal() As Integer, ByRef iWallOriginal() As Integer,
                                       ByRef iSurOriginal() As Integer, ByRef iWaleOriginal() As Integer,
                                       ByRef PER As List(Of MOD_Perimeters3D.Perimeter3D),
                                       ByRef SUR3D As List(Of MOD_Surfaces3D.Surface3D),
                                       ByRef STR3D As List(Of MOD_Struts3D.Strut3DD),
                                       ByRef WP As List(Of MOD_WallPerimeters.WallPerimeter),
                                       ByRef WLS As List(Of MOD_Wales3D.WaleSegment), Optional ByVal IgnorePerimeters As Boolean = False, Optional ByVal IgnoreSurfaces As Boolean = False)

            Dim i As Integer, nC As Integer
            Dim bA As Boolean
            Dim iFound() As Integer
            Dim u As Integer
            Try
                nC = NN.Count - 1
            Catch ex As Exception
                nC = -1
            End Try

            Dim nFound As Integer = -1
            Try

                ' Perimeter info indexes are refreshed before any perimeter is examined.
                SetPerimeter3DInfoIndexes()
                If IgnorePerimeters = False Then
                    u = PER.Count - 1
                    For i = 0 To u
                        bA = Examine_Perimeter3D(NN, NV, PER(i), iOriginal, iOriginalV)
                        If bA Then
                            nFound += 1
                            ReDim Preserve iFound(nFound)
                            iFound(nFound) = i
                        End If
                    Next
                    If nFound >= 0 Then
                        ' Deleting from the highest found index down keeps the lower indexes valid
                        ' during removal.
                        Array.Sort(iFound)
                        For i = iFound.GetUpperBound(0) To 0 Step -1
                            MOD_Perimeters3D.Perimeter3D.Delete_Perimeter(PER, iFound(i))
                        Next i
                        ' Removes deleted perimeters from the map. Example: map {0,1,2,3} with
                        ' perimeter 1 deleted becomes {0,2,3}, so new index 1 now means original
                        ' perimeter 2.
                        For i = iFound.GetUpperBound(0) To 0 Step -1
                            For j As Integer = 0 To iPerOriginal.GetUpperBound(0)
                                If iPerOriginal(j) = iFound(i) Then
                                    Array_RemoveItem(iPerOriginal, j)
                                    Exit For
                                End If
                            Next j
                        Next i
                        ' Surfaces3D keep their old perimeter index: the surface pass below maps it
                        ' through iPerOriginal.
                        SetSurfaceIndexesFromTags(Water3D)
                        ' Water surfaces and wall perimeters re-resolve their perimeter indexes
                        ' from tags once the perimeter list has shrunk.
                        SetWallPerimeterIndexesFromTags()
                    End If

                End If

            Catch ex As Exception
            End Try


            Try
                ' Exit Sub leaves the perimeter results in place and skips the surface pass
                ' entirely.
                If IgnoreSurfaces Then Exit Sub
                ' iFound is reused. Resetting nFound means the next ReDim Preserve cuts it back to
                ' the surfaces found in this pass.
                nFound = -1
                u = SUR3D.Count - 1
                For i = 0 To u
                    ' checks if anything is in a Deleted Perimeter
                    bA = SUR3D(i).Examine_Surface3D(NN, NV, iOriginal, iOriginalV, iPerOriginal)
                    If bA Then
                        nFound += 1
                        ReDim Preserve iFound(nFound)
                        iFound(nFound) = i
                    End If
                Next
                If nFound >= 0 Then
                    Array.Sort(iFound)
                    For i = iFound.GetUpperBound(0) To 0 Step -1
                        SUR3D.RemoveAt(iFound(i))
                    Next i
                    ' Keeps iSurOriginal aligned with the shrunken Surfaces3D in the same way as
                    ' the perimeter map.
                    For i = iFound.GetUpperBound(0) To 0 Step -1
                        For j As Integer = 0 To iSurOriginal.GetUpperBound(0)
                            If iSurOriginal(j) = iFound(i) Then
                                Array_RemoveItem(iSurOriginal, j)
                                Exit For
                            End If
                        Next j
                    Next i
                End If

            Catch ex As Exception
            End Try

        End Sub

        ''' <summary>
        ''' Fills each output array with 0 to Count-1, an identity map of the current positions. An
        ''' empty list gives a zero-length array. A Nothing list raises inside its Try, and that
        ''' array is left as the caller passed it.
        ''' </summary>
        Public Sub Examine3D_PassOriginalIndexes(ByRef iOriginal() As Integer, ByRef iOriginalV() As Integer,
                                                 ByRef iPerOriginal() As Integer, ByRef iSurOriginal() As Integer, ByRef iWallPerOriginal() As Integer, ByRef iWalesOriginal() As Integer)

            Dim i As Integer, u As Integer


            ' check frame3D
            Try
                u = Me.NODES.Count - 1
                ReDim iOriginal(u)
                For i = 0 To u
                    iOriginal(i) = i
                Next i
            Catch
            End Try
            Try
                u = Me.NODES_VAR.Count - 1
                ReDim iOriginalV(u)
                For i = 0 To u
                    iOriginalV(i) = i
                Next i
            Catch
            End Try

            '*** check 3D perimeters
            Try
                u = Me.Perimeters3D.Count - 1
                ReDim iPerOriginal(u)
                For i = 0 To u
                    iPerOriginal(i) = i
                Next
            Catch
            End Try

            '* check surfaces
            Try
                u = Me.Surfaces3D.Count - 1
                ReDim iSurOriginal(u)
                For i = 0 To u
                    iSurOriginal(i) = i
                Next
            Catch
            End Try

            '* check wall perimeters
            Try
                u = Me.WallPerimeters.Count - 1
                ReDim iWallPerOriginal(u)
                For i = 0 To u
                    iWallPerOriginal(i) = i
                Next
            Catch
            End Try

            '* check wales
            Try
                u = Me.WaleSegments.Count - 1
                ReDim iWalesOriginal(u)
                For i = 0 To u
                    iWalesOriginal(i) = i
                Next
            Catch
            End Try

        End Sub

    End Class


End Module
End Namespace
