' Computes section stiffness values and capacity checks for wale segments, and removes or re-links
' the struts, anchors and other wales that depend on a wale when the wale, its nodes or its items
' change. Each stiffness getter picks its data source from WalerSectionType: 0 reads
' P3.WaleSections, 1 reads P3.HydraulicWalers and 2 reads P3.TimberWalerSections, all at WL_Index.
' Deleting routines remove items one at a time and then restart their scan, and finish by
' rebuilding stored indexes from tags so that later lookups use the new list positions. The
' capacity check routines run stage by stage and write results into MyWaler.RES for that stage.
Namespace DEEPEX2014
Partial Module MOD_Wales3D
    Partial Public Class WaleSegment
        ''' <summary>
        ''' Returns the bending stiffness for the section kind in WalerSectionType; any value other
        ''' than 0, 1 or 2 falls out of the Select and returns the Double default of 0.
        ''' </summary>
        Public Function Return_EI(ByRef MyI As ProjectInformation, ByRef P3 As Project3D_Deep) As Double
            Select Case WalerSectionType
                Case 1
                    Return P3.HydraulicWalers(WL_Index).ReturnEI(MyI)
                Case 0
                    Return WaleSection_EI(P3.WaleSections(WL_Index), MyI, P3)
                Case 2
                    Return P3.TimberWalerSections(Me.WL_Index).ReturnEI(MyI, P3.Timber)
            End Select
        End Function
        ''' <summary>
        ''' Returns the elastic modulus from the same three sources as Return_EI; an unmatched
        ''' section type gives 0.
        ''' </summary>
        Public Function Return_E(ByRef MyI As ProjectInformation, ByRef P3 As Project3D_Deep) As Double
            Select Case WalerSectionType
                Case 1
                    Return P3.HydraulicWalers(WL_Index).ReturnE(MyI)
                Case 0
                    Return WaleSection_E(P3.WaleSections(WL_Index), MyI, P3)
                Case 2
                    Return P3.TimberWalerSections(Me.WL_Index).ReturnE(MyI, P3.Timber)
            End Select


        End Function
        ''' <summary>
        ''' Axial stiffness: hydraulic and timber sections multiply area by modulus and ConvFY here.
        ''' The timber modulus comes from P3.Timber at the section's TimbMatIndex. Steel or concrete
        ''' wale sections delegate to WaleSection_EA. An unmatched type gives 0.
        ''' </summary>
        Public Function Return_EA(ByRef MyI As ProjectInformation, ByRef P3 As Project3D_Deep) As Double
            Select Case WalerSectionType
                Case 1
                    Return P3.HydraulicWalers(WL_Index).MainSection.A * P3.HydraulicWalers(WL_Index).MainSection.E * MyI.ConvFY
                Case 0
                    Return WaleSection_EA(P3.WaleSections(WL_Index), MyI, P3)
                Case 2
                    Return P3.TimberWalerSections(Me.WL_Index).A * P3.Timber(P3.TimberWalerSections(Me.WL_Index).TimbMatIndex).E * MyI.ConvFY

            End Select
        End Function
        ''' <summary>
        ''' Timber inertia is scaled by ConvDX to the fourth power, matching the
        ''' length-to-the-fourth units of a second moment of area; the other kinds delegate to their
        ''' own routines.
        ''' </summary>
        Public Function Return_I(ByRef MyI As ProjectInformation, ByRef P3 As Project3D_Deep) As Double
            Select Case WalerSectionType
                Case 1
                    Return P3.HydraulicWalers(WL_Index).ReturnI(MyI)
                Case 0
                    Return WaleSection_I(P3.WaleSections(WL_Index), MyI)
                Case 2
                    Return P3.TimberWalerSections(Me.WL_Index).ReturnIxx * MyI.ConvDX ^ 4

            End Select
        End Function

        ''' <summary>
        ''' Deletes the anchors and struts that are tied to wale iW by its tag, then tidies
        ''' dependent struts and rebuilds the waler indexes of struts and anchors from tags. The tag
        ''' is read before anything is removed, so iW must still be a valid index into
        ''' P3.WaleSegments.
        ''' </summary>
        Public Shared Sub DeleteItemsConnectedToWaleIndex(ByRef iW As Integer, ByRef A3 As List(Of MOD_Anchors3D.Anchor3D), ByRef S3 As List(Of MOD_Struts3D.Strut3DD), ByVal OptRegenSteelConnections As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            Dim MyTag As String
            MyTag = P3.WaleSegments(iW).Tag
            If A3 IsNot Nothing Then
                For I = A3.Count - 1 To 0 Step -1
                    ' An anchor whose start is attached to a bracing line is not matched by its
                    ' start waler tag.
                    If Not A3(I).ConnectToBracingLineStart Then
                        If A3(I).UseWale1 And A3(I).StartWalerTag = MyTag Then
                            MOD_Anchors3D.Delete_Anchor3D(A3, I, False)
                            Continue For
                        End If
                    End If
                    If Not A3(I).ConnectToBracingLineEND Then
                        If A3(I).UseWale2 And A3(I).EndWalerTag = MyTag Then
                            MOD_Anchors3D.Delete_Anchor3D(A3, I, False)
                        Else
                        End If
                    Else
                    End If
                Next
            End If
' Each strut deletion jumps back here and rescans the whole list from its new end, so the loop
' never depends on indexes that the deletion may have shifted.
DoAgain:
            If S3 IsNot Nothing Then
                For I = S3.Count - 1 To 0 Step -1
                    ' Struts with GENERALTYPE below 3 are matched by their first wale; only type 0
                    ' is also matched by its second wale.
                    If S3(I).GENERALTYPE < 3 Then
                        If S3(I).UseWaleN1 And S3(I).WL1_TAG = MyTag Then
                            MOD_Struts3D.Delete_Strut3D(S3, I, False, P3, OptRegenSteelConnections)
                            GoTo DoAgain
                        End If
                    End If
                    If S3(I).GENERALTYPE = 0 Then
                        If S3(I).UseWaleN2 And S3(I).WL2_TAG = MyTag Then
                            MOD_Struts3D.Delete_Strut3D(S3, I, False, P3, OptRegenSteelConnections)
                            GoTo DoAgain
                        End If
                    End If

                Next

            End If


            ' Dependent struts are checked in the project's own strut list, after which the struts
            ' and anchors get their waler indexes rebuilt from the stored tags.
            DeleteStrutsNotConnectedToStrutsAtEndOrStart(P3.Struts3D)
            P3.SetStrut3DwalerIndexFromTags(P3.Struts3D)
            P3.SetAnchor3DWalerindexesFromTags(P3.Anchors3D, False)
            If OptRegenSteelConnections Then MOD_SteelConnectionInstance.SteelConnectionGenerator.RegenAll(False, P3)
        End Sub
        ''' <summary>
        ''' Removes type 2 struts whose end connection tag no longer resolves to a strut in L, and
        ''' type 3 struts whose end or start tag no longer resolves. Other types are left alone. The
        ''' scan runs backward so that RemoveAt does not shift the indexes still to be visited.
        ''' </summary>
        Public Shared Sub DeleteStrutsNotConnectedToStrutsAtEndOrStart(ByRef L As List(Of MOD_Struts3D.Strut3DD))
            If L.Count = 0 Then Exit Sub
            For j = L.Count - 1 To 0 Step -1
                Select Case L(j).GENERALTYPE
                    Case 2
                        Dim iFound As Integer
                        iFound = Strut3DD.ReturnIndexFromTag(L, L(j).EndConnectionItemTag)
                        If iFound < 0 Then
                            L.RemoveAt(j)
                        End If
                    ' Type 3 needs both connections: the end tag is checked first, and the start
                    ' tag only if the end tag resolves.
                    Case 3
                        Dim iFound As Integer
                        iFound = Strut3DD.ReturnIndexFromTag(L, L(j).EndConnectionItemTag)
                        If iFound < 0 Then
                            L.RemoveAt(j)
                        Else
                            iFound = Strut3DD.ReturnIndexFromTag(L, L(j).StartConnectionItemTag)
                            If iFound < 0 Then
                                L.RemoveAt(j)
                            Else
                            End If
                        End If
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Same removal rules, limited to struts whose GENERALTYPE equals GENERAL_TYPE_TO_MATCH;
        ''' any value other than 2 or 3 removes nothing.
        ''' </summary>
        Public Shared Sub DeleteStrutsNotConnectedToStrutsAtEndOrStart(ByRef L As List(Of MOD_Struts3D.Strut3DD), ByRef GENERAL_TYPE_TO_MATCH As Integer)
            If L.Count = 0 Then Exit Sub
            For j = L.Count - 1 To 0 Step -1
                If L(j).GENERALTYPE = GENERAL_TYPE_TO_MATCH Then
                    Select Case L(j).GENERALTYPE
                        Case 2
                            Dim iFound As Integer
                            iFound = Strut3DD.ReturnIndexFromTag(L, L(j).EndConnectionItemTag)
                            If iFound < 0 Then
                                L.RemoveAt(j)
                            End If
                        Case 3
                            Dim iFound As Integer
                            iFound = Strut3DD.ReturnIndexFromTag(L, L(j).EndConnectionItemTag)
                            If iFound < 0 Then
                                L.RemoveAt(j)
                            Else
                                iFound = Strut3DD.ReturnIndexFromTag(L, L(j).StartConnectionItemTag)
                                If iFound < 0 Then
                                    L.RemoveAt(j)

                                Else

                                End If

                            End If
                    End Select
                End If


            Next

        End Sub

        ''' <summary>
        ''' Removes wale n from WL3D, frees the references that other wales hold to it and, by
        ''' default, rebuilds strut and anchor wale indexes from their tags.
        ''' </summary>
        Public Shared Sub Delete_WaleSegment3D(ByRef WL3D As List(Of MOD_Wales3D.WaleSegment), ByRef n As Integer, ByVal OptionUpdateWaleSegsInModel As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep, Optional ByVal ResetStrutAnchorWalerIndexes As Boolean = True)
            Dim iWaleCount As Integer


            ' If WL3D is Nothing, reading Count throws and the count is set to -1, so nothing is
            ' removed; an empty list gives -1 as well.
            Try
                iWaleCount = WL3D.Count - 1
            Catch ex As Exception
                iWaleCount = -1
            End Try
            If iWaleCount >= 0 Then
                If n >= 0 Then
                    Dim MyTag As String
                    ' The tag is taken before RemoveAt, because the neighbours are released by
                    ' this tag once the element is gone.
                    MyTag = WL3D(n).Tag
                    WL3D.RemoveAt(n)
                    SetWalersConnectedToWalerIndexFree(WL3D, n, MyTag, P3)
                    If ResetStrutAnchorWalerIndexes Then
                        P3.SetStrutAnchorIndexesFromTags()
                    End If
                End If
            End If
            ' The model refresh runs whenever it is requested, even when nothing was removed.
            If OptionUpdateWaleSegsInModel Then P3.UpdateWaleSegmentsInModel()

        End Sub

        ''' <summary>
        ''' Releases wales that referenced a deleted wale. With a tag, indexes are rebuilt from tags
        ''' and extensions pointing at that tag are disconnected. Without a tag, the stored start
        ''' and end indexes are shifted directly.
        ''' </summary>
        Public Shared Sub SetWalersConnectedToWalerIndexFree(ByRef WL3 As List(Of WaleSegment), ByRef iDeleted As Integer, ByRef tgRemove As String, ByRef P3 As Project3D_Deep)
            If WL3 Is Nothing Then Exit Sub
            If WL3.Count = 0 Then Exit Sub
            If tgRemove <> "" Then
                P3.SetWaleSegmentIndexesFromTags(WL3, False)
                P3.DisconnectExtendedWalersMatchedToWaleTag(WL3, tgRemove)

                Exit Sub


            Else
                ' Example with iDeleted = 3: an index of 3 becomes -1 (unconnected), 5 becomes 4,
                ' because everything after the removed item moved down by one, and 2 stays 2.
                For i = 0 To WL3.Count - 1
                    If WL3(i).StartWalerIndex = iDeleted Then
                        WL3(i).StartWalerIndex = -1
                    ElseIf WL3(i).StartWalerIndex > iDeleted Then
                        WL3(i).StartWalerIndex -= 1
                    End If
                    If WL3(i).EndWalerIndex = iDeleted Then
                        WL3(i).EndWalerIndex = -1
                    ElseIf WL3(i).EndWalerIndex > iDeleted Then
                        WL3(i).EndWalerIndex -= 1
                    End If

                Next
            End If
        End Sub
        ''' <summary>
        ''' Deletes every strut and every anchor that the position routines report on the wale at
        ''' MyIndex, then clears extensions from other wales that end or start on this wale's tag.
        ''' </summary>
        Public Sub RemoveItemsAttachedToWaler(ByRef NodeIndex1 As Integer, ByRef WL3 As List(Of WaleSegment), ByRef MyIndex As Integer, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of WallPerimeter), ByRef P3 As Project3D_Deep)
            Dim xIN() As Double
            Dim PerimIndex1R() As Integer
            Dim PerimIndex2R() As Integer
            Dim SegIndex() As Integer
            Dim MyIndexType As Integer = 0
            Dim MyLength As Double
            Dim ipcnt As Integer
            ' Length is computed once, before any deletion, and handed to the anchor positioning.
            MyLength = ReturnLength(NN, NV, WP, P3.WaleSegments, True)
MDP:
            ' The output arrays are reset before each call, so a Nothing xIN means no remaining
            ' struts were found on this wale.
            xIN = Nothing
            SegIndex = Nothing
            PerimIndex1R = Nothing
            PerimIndex2R = Nothing
            PositionStrutArrays(P3.Struts3D, MyIndexType, xIN, PerimIndex1R, PerimIndex2R, MyIndex, SegIndex, True, NN, NV, WP, WL3, True)
            If xIN Is Nothing Then GoTo MRM
            ' Only the first reported strut is deleted before the jump back to MDP, which rebuilds
            ' the arrays; strut indexes shift after a deletion, so the remaining entries of
            ' SegIndex could no longer be trusted.
            For ist = 0 To xIN.GetUpperBound(0)
                ipcnt = SegIndex(ist)
                MOD_Struts3D.Delete_Strut3D(P3.Struts3D, ipcnt, False, P3, True)
                GoTo MDP
            Next

MRM:
            xIN = Nothing
            SegIndex = Nothing
            PerimIndex1R = Nothing
            PerimIndex2R = Nothing
            PositionAnchorArrays(P3.Anchors3D, MyIndexType, xIN, PerimIndex1R, PerimIndex2R, MyIndex, SegIndex, MyLength, True, NN, NV, WP, P3.WaleSegments, True)
            If xIN Is Nothing Then GoTo MEXT
            ' Anchors go through the same delete-one-and-rescan loop until the positioning returns
            ' no array.
            For an = 0 To xIN.GetUpperBound(0)
                ipcnt = SegIndex(an)
                MOD_Anchors3D.Delete_Anchor3D(P3.Anchors3D, ipcnt, True)
                GoTo MRM
            Next
MEXT:
            ' An extension pointing at this wale is reset to tag "-1" with type 0, the same values
            ' used for a wale that has no extension.
            For Each ScrollWaler In WL3
                If ScrollWaler.ExtendEndToWalerTag = Me.Tag Then
                    ScrollWaler.ExtendEndToWalerTag = "-1"
                    ScrollWaler.ExtendWalerEndType = 0
                End If
                If ScrollWaler.ExtendStartToWalerTag = Me.Tag Then
                    ScrollWaler.ExtendStartToWalerTag = "-1"
                    ScrollWaler.ExtendWalerStartType = 0
                End If

            Next

        End Sub
        ''' <summary>
        ''' For each wale in WL3 whose start or end is the given node (with a matching variable-node
        ''' flag), removes the items lying outside that wale's length, then refreshes the model once
        ''' at the end.
        ''' </summary>
        Public Sub RemoveInadequateItemsWalersConnectedToNode(ByRef NodeIndex1 As Integer, ByRef WL3 As List(Of WaleSegment), ByRef IsVAR As Boolean, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of WallPerimeter), ByRef P3 As Project3D_Deep)
            If WL3 Is Nothing Then Exit Sub
            Dim i As Integer
            For i = 0 To WL3.Count - 1
                If WL3(i).IsConnectedToNode(NodeIndex1, IsVAR) Then
                    WL3(i).RemoveInadequateItems(i, NN, NV, WP, P3)

                End If

            Next
            P3.UpdateWaleSegmentsInModel()


        End Sub
        ''' <summary>
        ''' Deletes the struts and anchors on the wale at MyIndex whose position xIN falls before 0
        ''' or beyond the wale length. Example with length 10: positions -0.5 and 10.2 are deleted,
        ''' while 0 and 10 are kept.
        ''' </summary>
        Public Sub RemoveInadequateItems(ByRef MyIndex As Integer, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of WallPerimeter), ByRef P3 As Project3D_Deep)
            Dim xIN() As Double
            Dim PerimIndex1R() As Integer
            Dim PerimIndex2R() As Integer
            Dim iIndex() As Integer
            Dim MyIndexType As Integer = 0
            Dim MyLength As Double
            Dim ipcnt As Integer
            MyLength = ReturnLength(NN, NV, WP, P3.WaleSegments, True)
MDP:
            xIN = Nothing
            iIndex = Nothing
            PerimIndex1R = Nothing
            PerimIndex2R = Nothing
            ' Strut and anchor positions are gathered by two calls that share the same arrays;
            ' after them, PerimIndex1R is read as the item kind: 0 means strut and 1 means anchor,
            ' and iIndex gives the index within that list.
            PositionStrutArrays(P3.Struts3D, MyIndexType, xIN, PerimIndex1R, PerimIndex2R, MyIndex, iIndex, True, NN, NV, WP, P3.WaleSegments, True)

            PositionAnchorArrays(P3.Anchors3D, MyIndexType, xIN, PerimIndex1R, PerimIndex2R, MyIndex, iIndex, MyLength, True, NN, NV, WP, P3.WaleSegments, True)

            If xIN Is Nothing Then Exit Sub
            For i = 0 To xIN.GetUpperBound(0)
                ' Or evaluates both sides, which is harmless here since both are plain
                ' comparisons.
                If xIN(i) < 0 Or xIN(i) > MyLength Then
                    ipcnt = iIndex(i)

                    ' After one deletion, the jump to MDP gathers fresh positions, because list
                    ' indexes change once an item is removed.
                    Select Case PerimIndex1R(i)
                        Case 0
                            MOD_Struts3D.Delete_Strut3D(P3.Struts3D, ipcnt, False, P3, True)
                            GoTo MDP
                        Case 1
                            MOD_Anchors3D.Delete_Anchor3D(P3.Anchors3D, ipcnt, True)
                            GoTo MDP

                    End Select
                End If
            Next

        End Sub

        ''' <summary>
        ''' Both the node index and the variable-node flag must match at the same end: N1 = 4 with
        ''' IsVar1 False does not match a query of (4, True). With no match, the Boolean default
        ''' False is returned.
        ''' </summary>
        Public Function IsConnectedToNode(ByRef NodeIndex1 As Integer, ByRef IsVAR As Boolean) As Boolean
            If Me.N1 = NodeIndex1 And Me.IsVar1 = IsVAR Then IsConnectedToNode = True
            If Me.N2 = NodeIndex1 And Me.IsVar2 = IsVAR Then IsConnectedToNode = True
        End Function
        ''' <summary>
        ''' True only when both the wall perimeter index and the segment index match.
        ''' </summary>
        Public Function IsConnectedToWallSegment(ByRef iSEG As Integer, ByRef iPER As Integer) As Boolean
            If WP_Index = iPER And WS_Index = iSEG Then IsConnectedToWallSegment = True
        End Function
        Public Function IsConnectedToWallPerimeter(ByRef iPER As Integer) As Boolean
            If WP_Index = iPER Then IsConnectedToWallPerimeter = True
        End Function
        ''' <summary>
        ''' Tells every wale in WL3 to lower its node indexes that sit above a deleted node of the
        ''' same kind (plain or variable).
        ''' </summary>
        Public Sub ResetWalerNodesForDeletedNodes(ByRef NodeDelindx As Integer, ByRef IsVAR As Boolean, ByRef WL3 As List(Of WaleSegment))
            If WL3 Is Nothing Then Exit Sub
            For i = 0 To WL3.Count - 1
                WL3(i).ResetWalerNodesForDeletedNode(NodeDelindx, IsVAR)
            Next
        End Sub
        ''' <summary>
        ''' Compares N1 and N2 against the deleted index, and decrements the node index held on
        ''' StartPT or EndPT. Example: deleting node 2 lowers a stored index of 5 to 4, and leaves 1
        ''' alone.
        ''' </summary>
        Public Sub ResetWalerNodesForDeletedNode(ByRef NodeDelindx As Integer, ByRef IsVAR As Boolean)

            If Me.IsVar1 = IsVAR Then
                If Me.N1 > NodeDelindx Then Me.StartPT.N1 -= 1
            End If
            If Me.IsVar2 = IsVAR Then
                If Me.N2 > NodeDelindx Then Me.EndPT.N1 -= 1
            End If
        End Sub
        ''' <summary>
        ''' Returns positions in WL3 of wales whose start or end node equals NDindex, whatever the
        ''' variable-node flag; a Nothing array gives an empty list.
        ''' </summary>
        Public Function ListConnectedToNodeIndex(ByRef WL3() As WaleSegment, ByRef NDindex As Integer) As List(Of Integer)
            ListConnectedToNodeIndex = New List(Of Integer)
            If WL3 Is Nothing Then Exit Function
            For i = 0 To WL3.GetUpperBound(0)
                If WL3(i).N1 = NDindex Or WL3(i).N2 = NDindex Then
                    ListConnectedToNodeIndex.Add(i)
                End If
            Next
        End Function
        ''' <summary>
        ''' Same search, also requiring WalerSectionType to equal the third argument, so it filters
        ''' on any section kind (0, 1 or 2) despite its name.
        ''' </summary>
        Public Function ListConnectedToNodeIndex(ByRef WL3() As WaleSegment, ByRef NDindex As Integer, ByRef IsHydraulicB As Integer) As List(Of Integer)
            ListConnectedToNodeIndex = New List(Of Integer)
            If WL3 Is Nothing Then Exit Function
            For i = 0 To WL3.GetUpperBound(0)
                If WL3(i).N1 = NDindex Or WL3(i).N2 = NDindex Then
                    If WL3(i).WalerSectionType = IsHydraulicB Then
                        ListConnectedToNodeIndex.Add(i)
                    End If
                End If
            Next
        End Function

        ''' <summary>
        ''' Runs the stage-by-stage checks, passing the wale section only when WalerSectionType is
        ''' 0. Other kinds get Nothing, which the next overload dereferences only for type 0. The
        ''' overall maximum stress check is set afterward.
        ''' </summary>
        Public Sub PerformCapacityChecks(ByRef MyIndex As Integer, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep, OptConsiderWalerEXT As Boolean, Optional ByVal IsCalculated As List(Of Boolean) = Nothing)
            If WalerSectionType = 0 Then
                PerformCapacityChecks(MyIndex, DS, P3.WaleSections(WL_Index), P3, OptConsiderWalerEXT, IsCalculated)
            Else
                PerformCapacityChecks(MyIndex, DS, Nothing, P3, OptConsiderWalerEXT, IsCalculated)

            End If
            SetMaximumStressChecks()

        End Sub
        Public Sub PerformCapacityChecks(ByRef MyIndex As Integer, ByRef DS As DesignSection, ByRef WLS As WaleSection, ByRef P3 As Project3D_Deep, OptConsiderWalerEXT As Boolean, Optional ByVal IsCalculated As List(Of Boolean) = Nothing)
            Dim i As Integer
            Dim j As Integer
            Dim icnt As Integer
            Dim Fy As Double = 1
            ' Without IsCalculated, every active stage is checked; with it, a stage is checked
            ' only when it is active and flagged as calculated.
            If IsCalculated Is Nothing Then
                For i = 0 To Me.IsActive.GetUpperBound(0)
                    If Me.IsActive(i) Then
                        Select Case Me.WalerSectionType
                            Case 1
                                PerformCapacityHYDwaleChecks(MyIndex, DS, P3.HydraulicWalers(Me.WL_Index), i, P3, OptConsiderWalerEXT)
                            Case 0
                                ' A wale section with Type 0 goes through the steel beam check.
                                ' Any other Type is treated as concrete, using the structural
                                ' factor of that stage and the concrete code chosen in DS.
                                If WLS.Type = 0 Then
                                    PerformCapacityChecks(MyIndex, DS, WLS, i, P3, OptConsiderWalerEXT)
                                Else
                                    Fy = Me.GetFS_Structural(i, DS)
                                    PerformCapacityCheckConcrete(i, WLS, P3.Concrete, P3.RebarSteel, DS, MOD_Concrete.ConcreteCodes(DS.ConcCodeIndex), Fy)

                                End If

                            Case 2
                                PerformCapacityChecksTimber(MyIndex, DS, P3.TimberWalerSections(Me.WL_Index), i, P3, OptConsiderWalerEXT)
                        End Select
                        ' The maximum stress for the stage is set, and then ClearXMLresults is
                        ' called on that stage's result set.
                        SetMaximumStressChecks(i)
                        ClearXMLresults(Me.MyWaler.RES(i))
                    End If
                Next
            Else
                icnt = IsCalculated.Count - 1

                For i = 0 To Me.IsActive.GetUpperBound(0)
                    ' The flag index is capped at the last entry, so a list shorter than the
                    ' number of stages reuses its last flag. Example: 3 flags and stage 5 read
                    ' flag 2.
                    j = Math.Min(icnt, i)
                    If Me.IsActive(i) And IsCalculated(j) Then
                        Select Case Me.WalerSectionType
                            Case 1
                                PerformCapacityHYDwaleChecks(MyIndex, DS, P3.HydraulicWalers(Me.WL_Index), i, P3, OptConsiderWalerEXT)
                            Case 0
                                If WLS.Type = 0 Then
                                    PerformCapacityChecks(MyIndex, DS, WLS, i, P3, OptConsiderWalerEXT)
                                Else
                                    Fy = Me.GetFS_Structural(i, DS)
                                    PerformCapacityCheckConcrete(i, WLS, P3.Concrete, P3.RebarSteel, DS, MOD_Concrete.ConcreteCodes(DS.ConcCodeIndex), Fy)

                                End If

                            Case 2
                                PerformCapacityChecksTimber(MyIndex, DS, P3.TimberWalerSections(Me.WL_Index), i, P3, OptConsiderWalerEXT)
                        End Select
                        SetMaximumStressChecks(i)
                        ClearXMLresults(Me.MyWaler.RES(i))
                    End If
                Next
            End If

        End Sub
        ''' <summary>
        ''' Steel beam check for one stage MyN at every result point of the waler. It fills moment
        ''' and shear capacities and stress ratios into MyWaler.RES(MyN), along with the unbraced
        ''' lengths and safety factor used.
        ''' </summary>
        Public Sub PerformCapacityChecks(ByRef MyIndex As Integer, ByRef DS As DesignSection, ByRef WLS As WaleSection, ByRef MyN As Integer, ByRef P3 As Project3D_Deep, ByVal OptConsiderWalerExt As Boolean)
            Dim i As Integer
            Dim UnD As Integer = -1
            Dim cKxyr() As Integer
            Dim iKxyLinks() As Integer
            Dim UnbracedLength() As Double
            Dim cYyr() As Integer
            Dim iKzLinks() As Integer
            Dim MyUb() As Double
            Dim MyLx() As Double
            Dim MyLy() As Double
            Dim MyLt() As Double
            ' Fills unbraced lengths for each point (Lb, Lx, Ly and the Lt value passed to the
            ' calculator) for this stage; the loop below reads them by point index.
            GenerateUnbracedLengthsAndIndexes(UnbracedLength, cKxyr, iKxyLinks, cYyr, iKzLinks, UnD, MyN, MyIndex, MyUb, MyLx, P3, OptConsiderWalerExt, MyLy, MyLt)
            Dim CB As New MOD_SteelBeamCalculator.SteelBeamCalculator

            Dim Vel As Double
            Dim MyBC As New MOD_SteelBeams.Beam_Check
            Dim McapSP As Double
            ' Effective length factors and moment coefficients are fixed at 1 for every point;
            ' only the lengths change from point to point.
            MyBC.Kx = 1
            MyBC.Ky = 1
            MyBC.CmX = 1
            MyBC.CmY = 1
            MyBC.Cb = 1
            ' With several beams, forces are split evenly among them. Example: nBeams = 2 gives
            ' FactorBeam 0.5 before the safety factor is applied.
            Dim nBeams As Double = 1
            Dim FactorBeam As Double = 1
            If WLS.UseMultipleBeams Then
                nBeams = WLS.nBeams
                FactorBeam = 1 / WLS.nBeams
            End If
            ' The section's beam takes its modulus and its yield value Ft(0) from the steel
            ' material, and the values are written onto WLS.BM itself.
            WLS.BM.E = P3.Steel(WLS.SteelMatIndex).E
            WLS.BM.Fy = P3.Steel(WLS.SteelMatIndex).Ft(0)
            MyBC.AnB = 90 - WLS.Beta '//angle between Web and local coordinate x if you rotate the section to match local coordinates. (beta+AnB=90 degrees if UPRIGHT section)
            MyBC.IncludeWeight = True
            ' The structural safety factor for this stage; a serviceability steel code forces it
            ' to 1.
            Dim Fy2 As Double = Me.GetFS_Structural(MyN, DS)
            If MOD_SteelCodes.SteelCodes(DS.MySteelCode).IsService Then Fy2 = 1


            ' Forces given to the calculator are per beam and multiplied by the safety factor.
            ' Example: moment 100, two beams and factor 1.5 give 75.
            FactorBeam *= Fy2

            For i = 0 To Me.MyWaler.x.GetUpperBound(0)
                MyBC.Lb = MyUb(i)
                MyBC.Lx = MyLx(i)
                MyBC.Ly = MyLy(i)
                Me.MyWaler.RES(MyN).Lux(i) = MyLx(i)
                Me.MyWaler.RES(MyN).Luy(i) = MyBC.Ly
                Me.MyWaler.RES(MyN).Lub(i) = MyUb(i)
                Me.MyWaler.RES(MyN).FS(i) = Fy2
                Me.MyWaler.RES(MyN).MyXML(i).Add_SimpleText("Examine waler structural checks for waler: " & Me.Name)
                Me.MyWaler.RES(MyN).MyXML(i).Add_SimpleText("Examine waler capacity at i= " & i & " stage " & MyN)
                Me.MyWaler.RES(MyN).MyXML(i).Add_SimpleText("Point at x= " & Math.Round(MyWaler.x(i), 3) & P3.GeneralInfo.UnitL)
                Me.MyWaler.RES(MyN).MyXML(i).Add_SimpleText("Point at y= " & Math.Round(MyWaler.y(i), 3) & P3.GeneralInfo.UnitL)
                ' Shear passed to the calculator is the largest absolute end shear across both
                ' shear pairs, VI/VJ and VYI/VYJ.
                Vel = Math.Max(Math.Abs(Me.MyWaler.RES(MyN).VI(i)), Math.Abs(Me.MyWaler.RES(MyN).VJ(i)))
                Vel = Math.Max(Vel, Math.Max(Math.Abs(Me.MyWaler.RES(MyN).VYI(i)), Math.Abs(Me.MyWaler.RES(MyN).VYJ(i))))
                Me.MyWaler.RES(MyN).McapL(i) = CB.Mall_SteelBeam(WLS.BM, MOD_SteelCodes.SteelCodes(DS.MySteelCode), MyBC, Me.MyWaler.RES(MyN).PJ(i) * FactorBeam, DS.ProjectInfo.UnitSystem, Me.MyWaler.RES(MyN).MI(i) * FactorBeam, MyLt(i), False, WLS.SteelMatIndex, Me.MyWaler.RES(MyN).MyXML(i), Vel, DS.ProjectInfo, McapSP, Nothing)
                ' The per-beam capacity is turned back into the whole waler's allowable value.
                ' Example: per-beam capacity C, two beams and factor 1.5 give 2C/1.5.
                Me.MyWaler.RES(MyN).McapL(i) *= nBeams
                Me.MyWaler.RES(MyN).McapL(i) /= Fy2



                ' A single capacity is used for both the left and right end of the point.
                Me.MyWaler.RES(MyN).McapR(i) = Me.MyWaler.RES(MyN).McapL(i)

                ' The ratio is read from MyBC after the calculator call, and the same value is
                ' stored as the overall and the moment stress check.
                Me.MyWaler.RES(MyN).StressCheck(i) = MyBC.StressCheck
                Me.MyWaler.RES(MyN).StressCheckM(i) = MyBC.StressCheck
                ' Shear capacity is scaled the same way as the moment: multiplied by the beam
                ' count and divided by the safety factor.
                Me.MyWaler.RES(MyN).VcapL(i) = MyBC.VcapXX * nBeams / Fy2
                Me.MyWaler.RES(MyN).VcapR(i) = MyBC.VcapXX * nBeams / Fy2
                ' The shear ratio uses only the VI/VJ shears against the scaled capacity. A
                ' capacity that is not positive sets the ratio to 100, so the point reads as far
                ' over its limit.
                If MyBC.VcapXX > 0 Then
                    MyBC.StressCheckV = Math.Max(Math.Abs(Me.MyWaler.RES(MyN).VI(i)), Math.Abs(Me.MyWaler.RES(MyN).VJ(i))) / Me.MyWaler.RES(MyN).VcapL(i)
                Else
                    MyBC.StressCheckV = 100
                End If
                Me.MyWaler.RES(MyN).StressCheckV(i) = MyBC.StressCheckV
            Next


        End Sub
    End Class
End Module
End Namespace
