' Keeps a wall perimeter's segment list consistent with the project's nodes, perimeters, design
' sections and XML storage. Deleting a node works in a fixed order: remove the segments and
' attached items first, then shift node indexes, then adjust anchors, struts and walers. Stage
' refresh gathers every design section the perimeter and its wales use, rebuilds the perimeter's
' activation array, and then lets wales, anchors and struts derive their own stages. Segments are
' built from a Perimeter3D's point list and tied back to wall sections through the perimeter's
' design section or a segment's custom one.
Option Explicit On
Imports DEEPEX2014.MOD_Anchors3D
Namespace DEEPEX2014
Partial Module MOD_WallPerimeters
    Partial Public Class WallPerimeter

        ''' <summary>
        ''' Collects segments that touch the end node (N2, with its variable-node flag IsVar2) of
        ''' wseg. wseg is not excluded by identity; only a segment whose Tag equals
        ''' SegmentTagIndexToSkip is filtered out. Returns an empty list when SEGS is Nothing.
        ''' </summary>
        Public Function ReturnWallSegmentsConnectedToEnd(ByRef wseg As WallSegment, Optional SegmentTagIndexToSkip As String = "") As List(Of WallSegment)
            Dim WallSegmentList As New List(Of WallSegment)

            If IsNothing(SEGS) Then Return WallSegmentList

            Dim nd1 = wseg.N2
            Dim Vr As Boolean = wseg.IsVar2
            ' An empty skip tag means no filtering, so the tag comparison is left out of the loop.
            If SegmentTagIndexToSkip = "" Then
                For i = 0 To SEGS.Count - 1
                    If SEGS.Item(i).IsConnectedToNodeIndex(nd1, Vr) Then WallSegmentList.Add(SEGS.Item(i))
                Next
            Else
                For i = 0 To SEGS.Count - 1
                    If SEGS.Item(i).Tag <> SegmentTagIndexToSkip Then
                        If SEGS.Item(i).IsConnectedToNodeIndex(nd1, Vr) Then WallSegmentList.Add(SEGS.Item(i))
                    End If
                Next
            End If
            Return WallSegmentList
        End Function
        ''' <summary>
        ''' After segment iSEG is removed from perimeter iPER, later segments move down one place.
        ''' Wales on that perimeter that point past iSEG are shifted to follow them. Example: with
        ''' iSEG = 2, a wale at index 5 becomes 4, while wales at 2 or below keep their index.
        ''' </summary>
        Public Sub ResetWalersForDeletedSegmentIndex(ByRef WL3 As List(Of WaleSegment), ByRef iPER As Integer, ByRef iSEG As Integer)
            If IsNothing(WL3) Then Exit Sub
            For i = 0 To WL3.Count - 1
                If WL3.Item(i).IsConnectedToWallPerimeter(iPER) Then
                    If WL3.Item(i).WS_Index > iSEG Then
                        WL3.Item(i).WS_Index -= 1 ' REMOVE INDEX BY 1 WHICH IS SHIFTED DOWN
                    End If
                End If
            Next
        End Sub
        ''' <summary>
        ''' Order matters here. Segments attached to the deleted node are removed while the old node
        ''' numbering still holds. Then every perimeter renumbers its node references, not just the
        ''' connected ones, because each perimeter may reference nodes above the deleted one.
        ''' Anchors, struts and walers are adjusted last.
        ''' </summary>
        Public Sub DeleteWallPerimeterItemsConnectedToNode(ByRef NodeIndexDEL As Integer, ByRef IsVAR As Boolean, ByRef WP As List(Of WallPerimeter), ByRef P3 As Project3D_Deep)
            If Not IsNothing(WP) Then
                For i = 0 To WP.Count - 1
                    If WP.Item(i).IsConnectedToNode(NodeIndexDEL, IsVAR) Then
                        ' i is passed as this perimeter's position so that wale items attached by
                        ' perimeter index can be matched.
                        WP.Item(i).DeleteWallSegmentsAndItemsAttachedToNode(NodeIndexDEL, IsVAR, P3.NODES, P3.NODES_VAR, i, P3)
                    End If
                Next
                For i = 0 To WP.Count - 1
                    WP.Item(i).ResetSegmentNodeIndexes(NodeIndexDEL, IsVAR)
                Next
            End If

            ' Throwaway instances give access to the instance readjust methods; they are not added
            ' to the project.
            Dim A3 As New Anchor3D(False, P3)
            A3.ReadjustForDeletedNode(NodeIndexDEL, IsVAR, P3.WaleSegments, P3.Anchors3D)
            Strut3DD.ReadjustForDeletedNode(NodeIndexDEL, IsVAR, P3.WaleSegments, P3.Struts3D)


            Dim wl As New WaleSegment(False, Nothing)
            wl.ResetWalerNodesForDeletedNodes(NodeIndexDEL, IsVAR, P3.WaleSegments)
        End Sub
        ''' <summary>
        ''' True as soon as any segment reports the node with the same variable-node flag. An absent
        ''' segment list leaves the default result of False.
        ''' </summary>
        Public Function IsConnectedToNode(ByVal NodeIndex1 As Integer, ByRef IsVAR As Boolean) As Boolean
            If IsNothing(SEGS) Then Exit Function

            For i = 0 To Me.SEGS.Count - 1
                If Me.SEGS.Item(i).IsConnectedToNodeIndex(NodeIndex1, IsVAR) Then Return True
            Next
            Return False
        End Function
        ''' <summary>
        ''' Every segment adjusts its own node references for the deleted index, whether or not it
        ''' used that node.
        ''' </summary>
        Public Sub ResetSegmentNodeIndexes(ByRef NodeIndexDel As Integer, ByRef IsVAR As Boolean)
            If IsNothing(SEGS) Then Exit Sub

            For j = 0 To Me.SEGS.Count - 1
                Me.SEGS.Item(j).ResetNodesForDeletedNode(NodeIndexDel, IsVAR)
            Next
        End Sub
        ''' <summary>
        ''' Removes each segment whose start or end node tag equals NodeTag. For every removal, the
        ''' project deletes the wale segments attached to that perimeter and segment position.
        ''' </summary>
        Public Sub DeleteWallSegmentsAttachedToNodeTag(ByRef NodeTag As String, ByRef iWP As Integer, ByRef P3 As Project3D_Deep)
            ' Walking backwards means RemoveAt only shifts items that have already been visited,
            ' so i stays valid. The wale deletion also receives the index the segment held before
            ' removal.
            For i = SEGS.Count - 1 To 0 Step -1
                If SEGS(i).StartPT.NodeTAG = NodeTag Then
                    SEGS.RemoveAt(i)
                    P3.DeleteWaleSegmentsAttachedToWallSegment(iWP, i)
                Else
                    If SEGS(i).EndPT.NodeTAG = NodeTag Then
                        SEGS.RemoveAt(i)
                        P3.DeleteWaleSegmentsAttachedToWallSegment(iWP, i)
                    Else
                        ' DOES NOT USE THIS NODE
                    End If
                End If
            Next
        End Sub
        '       BUT IF THERE ARE MULTIPLE CUTS PERFORMED ON A SEGMENT THEN THERE COULD BE A BREAK 
        '      THE FOLLOWING FUNCTION WILL LOOP THROUGH ALL OF THE PERIMETERS AND WILL RETURN A LIST OF WALL SEGMENTS THAT MATCH THIS LINE IN PLAN

        Public Shared Function ListOfWallSegmentsWithMatchingNodesPlan(ByRef NP1 As Node3D, ByRef NP2 As Node3D, ByRef P3 As Project3D_Deep) As List(Of WallSegment)
            Dim WallSegmentList As New List(Of WallSegment)

            ' Results from all perimeters are concatenated in perimeter order, so one line in plan
            ' can yield several segments.
            For Each W In P3.WallPerimeters
                WallSegmentList.AddRange(W.ReturnListOfWallSegmentsWithMatchingNodesPlan(NP1, NP2, P3))
            Next
            Return WallSegmentList

        End Function
        ''' <summary>
        ''' A segment matches when its start and end vertices coincide in plan with NP1 and NP2 in
        ''' either direction. Both vertices are resolved from the project's node lists.
        ''' </summary>
        Public Function ReturnListOfWallSegmentsWithMatchingNodesPlan(ByRef NP1 As Node3D, ByRef NP2 As Node3D, ByRef P3 As Project3D_Deep) As List(Of WallSegment)
            Dim WallSegmentList As New List(Of WallSegment)
            For j = 0 To SEGS.Count - 1
                Dim np3 As MOD_RC_Slab.Node3D = SEGS.Item(j).GetStartVertexNode3D(P3.NODES, P3.NODES_VAR)
                Dim np4 As MOD_RC_Slab.Node3D = SEGS.Item(j).GetEndVertexNode3D(P3.NODES, P3.NODES_VAR)
                ' Both orientations are checked, and the Else means a segment matching both ways
                ' is still added only once.
                If (np3.NodeMatchesToPlan(NP1, 3) And np4.NodeMatchesToPlan(NP2, 3)) Then
                    WallSegmentList.Add(SEGS.Item(j))
                Else
                    If (np4.NodeMatchesToPlan(NP1, 3) And np3.NodeMatchesToPlan(NP2, 3)) Then
                        WallSegmentList.Add(SEGS.Item(j))
                    End If
                End If
            Next
            Return WallSegmentList
        End Function
        ''' <summary>
        ''' Each perimeter first refreshes its own wales from the design sections. Only then do
        ''' anchors and struts tied to a wale copy activations from it, so they see the updated wale
        ''' stages.
        ''' </summary>
        Public Shared Sub RefreshStagesForConnectedItems(ByRef DS() As DesignSection, ByRef WL As List(Of WaleSegment), ByRef A3 As List(Of Anchor3D), ByRef S3 As List(Of Strut3DD), ByRef SUR As List(Of Surface3D), ByRef PER As List(Of Perimeter3D), ByRef WP As List(Of WallPerimeter))
            If Not IsNothing(WP) Then
                For i = 0 To WP.Count - 1
                    WP.Item(i).RefreshStagesForConnectedItems(DS, WL, A3, S3, SUR, PER, i)
                Next
            End If
            If Not IsNothing(A3) Then
                For j = 0 To A3.Count - 1
                    If A3.Item(j).UseWale1 Then
                        ' WS_Index1 is used as a position in WL, so it must already be valid after
                        ' any segment or wale deletions.
                        A3.Item(j).ResetActivationsFromWaler(WL.Item(A3.Item(j).WS_Index1))
                    End If
                Next
            End If
            If Not IsNothing(S3) Then
                For j = 0 To S3.Count - 1
                    If S3.Item(j).UseWaleN1 Then
                        S3.Item(j).ResetActivationsFromWaler(WL.Item(S3.Item(j).WL1_Index))
                    End If
                Next
            End If
        End Sub
        ''' <summary>
        ''' Rebuilds this perimeter's activation stages from every design section it depends on.
        ''' MyIndex is this perimeter's position in the project list and is what wales store as
        ''' WP_Index.
        ''' </summary>
        Public Sub RefreshStagesForConnectedItems(ByRef DS() As DesignSection, ByRef WL As List(Of WaleSegment), ByRef A3 As List(Of Anchor3D), ByRef S3 As List(Of Strut3DD), ByRef SUR As List(Of Surface3D), ByRef PER As List(Of Perimeter3D), ByRef MyIndex As Integer)

            '       we neen to start this process with an array list of design sections that are used by this 
            ' wall perimeter either directly or by associated components
            Dim DesignSectAL As New ArrayList
            SetDesignSectionArray(DesignSectAL)
            SetWaleSegmentDesignSectionArray(DesignSectAL, WL, MyIndex)
            ' The same design section can come from the perimeter, several segments and several
            ' wales, so duplicates are dropped before stages are counted.
            ArrayList_RemoveDuplicates(DesignSectAL)

            ' The largest stage count among the involved sections sizes all activation arrays, so
            ' no wale or segment stage falls outside the array.
            Dim NstageMax = ReturnMaxStagesFromDS(DS, DesignSectAL)

            '       RESET ALL WALL SECTION ACTIVATION STAGES    
            ' WHAT IS ORIGINAL STARTING STAGE
            UserActive = True
            ' Every stage from 0 to NstageMax becomes active; the wales then narrow their own
            ' activations from the design sections.
            ResetActivations(NstageMax, 0)

            '       ALSO IF WE ARE USING THE PERIMETER VALUES ONLY ( NOT SEGMENT VALUES ) THEN WE NEED
            '       TO RE-ESTABLISH THE EXCAVATION LINE STAGES FOR THE RELATED SURFACE DATA OBJECT
            If UsePerimeterOnly = True Then
                ' Only the first excavation surface linked to this perimeter's PER_Index is
                ' updated; -1 means none exists and nothing is reset.
                Dim iEXC As Integer = ReturnRelatedExcavationSurfaceIndex(SUR)
                If iEXC >= 0 Then
                    ResetExcavationStagesFromDS(DS(DS_Index), SUR(iEXC))
                End If
            End If

            If Not IsNothing(WL) Then
                For j = 0 To WL.Count - 1
                    ' Only wales whose WP_Index equals this perimeter's position are refreshed
                    ' here.
                    If WL.Item(j).WP_Index = MyIndex Then
                        'CALL ITEM'S ROUTINES TO REACTIVATE CORRECT STAGES ( TAKE INTO ACCOUNT STRUTS AND ANCHORS)
                        WL.Item(j).SetActivationsFromDesignSections(DS, Me, NstageMax)
                    End If
                Next
            End If


        End Sub
        '       CREATE A COMPLETE ARRAY LIST OF DESIGN SECTIONS USED BY THIS WALL PERIMETER
        Private Sub SetDesignSectionArray(ByRef AA As ArrayList)

            ' The perimeter's own design section is always the first entry, even when SEGS is
            ' Nothing.
            AA.Add(DS_Index)
            If IsNothing(SEGS) Then
                Exit Sub
            End If
            For j = 0 To SEGS.Count - 1
                '           THE CURRENT FORMULATION ONLY CONSIDERS SEGEMENTS THAT HAVE CUSTOM DSECTION INDEXES 
                If SEGS.Item(j).UseCustomDS Then
                    ' Segments without a custom section already share DS_Index, which was added
                    ' above.
                    AA.Add(SEGS.Item(j).DSindex)
                End If
            Next
        End Sub
        ''' <summary>
        ''' Finds the earliest stage at which the base wall is active, across the perimeter's own
        ''' wall and each segment with a custom design section.
        ''' </summary>
        Private Function ReturnStartActivationStage(ByRef DS() As DesignSection) As Integer
            ' ONE COULD ARGUE THAT WE SHOULD CONSIDER THE WALL SEGMENTS OF WHICH PORTION OF THE WALL IS ACTIVE BUT NEED TO START WITH THE ONE WALL 
            'THAT IS CURRENTLY ACTIVE. AFTER THAT HAS BEEN ACHIEVED THIS PART COULD BE CONSIDERED LATER OUT

            Dim N0 = 100000

            ' The starting value of 100000 is replaced here by the perimeter's own wall result, so
            ' it never reaches the return value.
            N0 = ReturnMinActivationStageForWall(DS(DS_Index).Staging.Item(W_Index))
            If Not IsNothing(SEGS) Then
                For j = 0 To SEGS.Count - 1
                    If SEGS.Item(j).UseCustomDS Then
                        Dim N00 = ReturnMinActivationStageForWall(DS(SEGS.Item(j).DSindex).Staging.Item(SEGS.Item(j).WallIndex))
                        N0 = Math.Min(N0, N00)
                    End If
                Next
            End If

            Return N0

        End Function
        ''' <summary>
        ''' Returns the index of the first stage with BaseWallIsActive. Example: stages inactive,
        ''' inactive, active, active gives 2. No stage list gives 0, and a list with no active stage
        ''' gives 10000.
        ''' </summary>
        Private Function ReturnMinActivationStageForWall(ByRef S As StageHolder) As Integer

            Dim NST As Integer = 10000
            If IsNothing(S.S) Then Return 0
            For i = 0 To S.S.Count - 1
                If S.S.Item(i).BaseWallIsActive Then
                    NST = Math.Min(NST, i)
                End If
            Next
            Return NST ' STAYS 10000 IF IT DOES NOT HAVE ANY ACTIVATIONS  
        End Function
        '       CREATE AN ARRAYLIST OF DESIGN SECTION OBJECTS FOR ALL WALE SEGMENTS RELATED TO THIS WALL PERIMETER
        Private Sub SetWaleSegmentDesignSectionArray(ByRef AA As ArrayList, ByRef WL As List(Of WaleSegment), ByRef MyIndex As Integer)
            ' Each wale decides for itself whether it belongs to perimeter MyIndex and which
            ' sections it adds.
            If IsNothing(WL) Then Exit Sub
            For j = 0 To WL.Count - 1
                WL.Item(j).SetWaleSegmentDesignSectionArray(AA, MyIndex)
            Next
        End Sub
        '       GET THE MAXIMUM NUMBER OF STAGES FROM THE DESIGN SECTIONS
        Private Function ReturnMaxStagesFromDS(ByRef DS() As DesignSection, ByRef AA As ArrayList) As Integer
            ' The function name acts as the running maximum and starts at 0. Example: entries {3,
            ' 1}, where section 3 has 4 stages and section 1 has 6, gives 6. Entries are ArrayList
            ' objects converted to Integer indexes into DS.
            If AA.Count > 0 Then
                Dim iD As Integer
                For j = 0 To AA.Count - 1
                    iD = AA.Item(j)
                    ReturnMaxStagesFromDS = Math.Max(ReturnMaxStagesFromDS, DS(iD).GetNumberOfStages)
                Next
            End If
        End Function
        '       THIS PROCEEDURE IOS FOR RESETTING THE ACTIVATION ARRAY ONLY
        '       IT DOES NOT CHECK ANY OTHER PARAMETER OF THE TIME 
        Public Sub ResetActivations(ByRef nST As Integer, ByRef Nact As Integer)


            ' ReDim clears the array to nST + 1 False entries, indices 0 to nST. Example: nST = 5,
            ' Nact = 2 leaves 0 and 1 False and sets 2 to 5 True. When Nact exceeds nST, every
            ' stage stays False.
            ReDim IsActive(nST)
            If Nact > nST Then Exit Sub

            For j = Nact To nST
                IsActive(j) = True
            Next
        End Sub
        ''' <summary>
        ''' Returns the index of the first EXCAVATION_SURFACE whose iPER equals this perimeter's
        ''' PER_Index, or -1 when there is none or SUR is Nothing.
        ''' </summary>
        Public Function ReturnRelatedExcavationSurfaceIndex(ByRef SUR As List(Of Surface3D)) As Integer
            ReturnRelatedExcavationSurfaceIndex = -1
            If IsNothing(SUR) Then Exit Function
            For i = 0 To SUR.Count - 1
                If SUR.Item(i).type = Surface3D.SUR_TYPE.EXCAVATION_SURFACE Then
                    If SUR.Item(i).iPER = PER_Index Then Return i
                End If
            Next
        End Function
        ''' <summary>
        ''' For each stage, the surface level becomes the lower of two Y values: the first point of
        ''' the right surface and the last point of the left surface. Both come from the design
        ''' section wall that matches this perimeter.
        ''' </summary>
        Private Sub ResetExcavationStagesFromDS(ByRef DS As DesignSection, ByRef SUR As Surface3D)
            Dim NST = DS.GetNumberOfStages
            ' Both arrays are resized to the section's stage count, indices 0 to NST, which drops
            ' any earlier values.
            ReDim SUR.Zuser(NST)
            ReDim SUR.IsActive(NST)
            For j = 0 To NST
                If DS.UseRightWall Then
                    ' With a right wall present, W_Index picks staging 0 or 1. Any other W_Index
                    ' leaves Zuser at the zero that ReDim set.
                    If W_Index = 0 Then
                        SUR.Zuser(j) = Math.Min(DS.Staging.Item(0).S.Item(j).SurfaceR(0).Y, DS.Staging.Item(0).S.Item(j).SurfaceL(DS.Staging.Item(0).S.Item(j).SurfaceL.GetUpperBound(0)).Y)
                    ElseIf W_Index = 1 Then
                        SUR.Zuser(j) = Math.Min(DS.Staging.Item(1).S.Item(j).SurfaceR(0).Y, DS.Staging.Item(1).S.Item(j).SurfaceL(DS.Staging.Item(1).S.Item(j).SurfaceL.GetUpperBound(0)).Y)
                    End If
                Else
                    ' Without a right wall, only staging 0 exists to read from, whatever W_Index
                    ' is.
                    SUR.Zuser(j) = Math.Min(DS.Staging.Item(0).S.Item(j).SurfaceR(0).Y, DS.Staging.Item(0).S.Item(j).SurfaceL(DS.Staging.Item(0).S.Item(j).SurfaceL.GetUpperBound(0)).Y)
                End If
            Next
        End Sub

        '       ******************************************************************************************************
        '       THE PROCEDURES INCLUDED HERE FOR RESETTING THE WALL PERIMETER 1ST STAGE SEGMENTS AT THE LEVELS OF ALL OF THE
        '       ASSOCIATED DESIGN SECTIONS IS A PARTIAL SOLUTION
        '       THESE PROCEDURES WILL ONLY RESET DESIGN SECTION WALL DATA ITEMS ASSOCIATED WITH ALL OF THE SEGMENTS INITIAL STAGES
        '       NOT ACCOUNTING FOR CHANGES TO OTHER STAGES OF THE SEGMENTS

        ' THIS ROUTINE WILL ENFORCE CHANGES TO THE 1ST STAGE OF WALL SEGMENTS
        Public Sub ResetWallPerimeterIndividualItems3D(ByRef DS() As DesignSection, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef MyI As ProjectInformation, ByRef P3 As Project3D_Deep)
            ' Nwall is the last index, so an empty list gives -1 and no segment is reset. The loop
            ' plus the call below reset each segment exactly once, all with Set1st True and
            ' SetLast False.
            Dim Nwall = SEGS.Count - 1
            Dim j As Integer
            For j = 0 To Nwall - 1
                ResetSegmentItems(SEGS.Item(j), DS, NN, NV, MyI, P3, True, False)
            Next
            If Nwall >= 0 Then
                j = Nwall
                ResetSegmentItems(SEGS.Item(j), DS, NN, NV, MyI, P3, True, False)
            End If

        End Sub
        'THIS ROUTINE FINDS THE CORRECT WALL SECTION IN THE PROJECT AND THEN CALLS APPROPRIATE WALL SEGMENT ROUTINES TO FIND THE FIRST ITEM IN THE LIST AND RESET ITS COORDINATES
        Public Sub ResetSegmentItems(ByRef S As WallSegment, ByRef DS() As DesignSection, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef MyI As ProjectInformation, ByRef P3 As Project3D_Deep, Optional ByVal Set1st As Boolean = True, Optional ByVal SetLast As Boolean = False)

            'MOD NODE VAR CALL MUST BE BEFORE
            Dim WSindex As Integer

            ' An unlinked segment keeps its own wall section. Otherwise the section comes from the
            ' design section's wall list, through the segment's custom section and wall when set,
            ' or else through the perimeter's.
            If S.DoNotLinkToDesignSection Then
                WSindex = S.WallSectionIndex
            Else
                Dim iDS = DS_Index
                Dim iw = W_Index
                If S.UseCustomDS Then
                    iDS = S.DSindex
                    iw = S.WallIndex
                End If
                ' MyWallIndex maps a design section wall number to a position in P3.WallSections,
                ' which is used on the next line.
                WSindex = DS(iDS).MyWallIndex(iw)
            End If
            S.ResetItemsFromDSwall(P3.WallSections(WSindex), NN, NV, MyI, Set1st, SetLast, WSindex)

        End Sub
        ''' <summary>
        ''' Resolves a segment's wall section in the same order as ResetSegmentItems, so both
        ''' methods agree on which section a segment uses.
        ''' </summary>
        Public Function ReturnWallSegmentWallSectionIndex(ByRef W1 As WallSegment, ByRef DS() As DesignSection) As Integer
            ReturnWallSegmentWallSectionIndex = W1.WallSectionIndex
            If W1.DoNotLinkToDesignSection = True Then Exit Function
            ReturnWallSegmentWallSectionIndex = DS(DS_Index).MyWallIndex(W_Index) ' THE DESIGN SECTION ASSOCIATED WITH THE WALL PERIMETER

            ' Without a custom section the result stays the perimeter's wall section.
            If W1.UseCustomDS Then
                ReturnWallSegmentWallSectionIndex = DS(W1.DSindex).MyWallIndex(W1.WallIndex)
            End If
        End Function
        ''' <summary>
        ''' Compares only the node numbers N1 and N2, without the variable-node flag used by
        ''' IsConnectedToNodeIndex.
        ''' </summary>
        Public Function WallSegIsConnectedToNode(ByRef S As WallSegment, ByRef myND1 As Integer) As Boolean
            If S.N1 = myND1 Or S.N2 = myND1 Then Return True
            Return False
        End Function
        ''' <summary>
        ''' Returns positions in SEGS rather than segment objects; an empty SEGS gives an empty
        ''' list.
        ''' </summary>
        Public Function GenerateListOfConnectedWallSegments(ByRef myND1 As Integer) As List(Of Integer)
            GenerateListOfConnectedWallSegments = New List(Of Integer)
            If SEGS.Count > 0 Then
                For j = 0 To SEGS.Count - 1
                    If WallSegIsConnectedToNode(SEGS.Item(j), myND1) Then GenerateListOfConnectedWallSegments.Add(j)
                Next
            End If
        End Function

        ''' <summary>
        ''' Each segment recomputes its bracing line coordinates from the project's current data.
        ''' </summary>
        Public Sub ResetBracingLines(ByRef P3 As Project3D_Deep)
            If SEGS.Count = 0 Then Exit Sub
            For i = 0 To SEGS.Count - 1
                SEGS.Item(i).ResetBracingLineCoordinates(P3)
            Next
        End Sub
        ''' <summary>
        ''' Replaces the segments with one per consecutive pair of perimeter points. Example: 4
        ''' points give segments 0→1, 1→2 and 2→3, plus 3→0 when the project's perimeter iPER is
        ''' closed. Stages from MyN0 to Nst become active.
        ''' </summary>
        Public Sub SetFromPerimeter(ByRef PER As Perimeter3D, ByRef iPER As Integer, ByRef DS_Index1 As Integer, ByRef iWall As Integer, ByRef Nst As Integer, ByRef MyN0 As Integer, ByRef P3 As Project3D_Deep)

            ' A blank tag, either empty or a single space, is replaced with the next free tag in
            ' the project.
            If Tag = " " Or Tag = "" Then SetFromNextAvailableTag(P3)
            UsePerimeterOnly = True
            DS_Index = DS_Index1
            W_Index = iWall
            PER_Index = iPER
            UserActive = True
            ' ReDim leaves stages below MyN0 False; the loop turns the rest on.
            ReDim IsActive(Nst)
            For i = MyN0 To IsActive.GetUpperBound(0)
                IsActive(i) = True
            Next
            ' Any exception ends the build silently, and segments already added stay in SEGS.
            Try
                Dim NN As Integer = PER.PTS.Count - 1
                Dim j As Integer
                SEGS.Clear()
                ' Indexing by j assumes each AddNewSegment call appends one segment to the cleared
                ' list.
                For j = 0 To NN - 1
                    AddNewSegment()
                    SEGS.Item(j).Name = "WN" & j
                    SEGS.Item(j).StartPT.N1 = PER.N1(j)
                    SEGS.Item(j).StartPT.IsVAR = PER.IsVAR(j)
                    SEGS.Item(j).StartPT.NodeTAG = PER.PTS.Item(j).NodeTAG
                    SEGS.Item(j).EndPT.N1 = PER.N1(j + 1)
                    SEGS.Item(j).EndPT.IsVAR = PER.IsVAR(j + 1)
                    SEGS.Item(j).EndPT.NodeTAG = PER.PTS.Item(j + 1).NodeTAG
                    SEGS.Item(j).ToeType = TOE_BOT_PT.BOT1TOE2
                Next
                'CLOSED PERIMETER ADD LAST SEGMENT
                If Not P3.Perimeters3D(iPER).IsOpen Then
                    j = NN
                    AddNewSegment()
                    SEGS.Item(j).Name = "WN" & j
                    SEGS.Item(j).StartPT.N1 = PER.N1(NN)
                    SEGS.Item(j).StartPT.IsVAR = PER.IsVAR(NN)
                    SEGS.Item(j).StartPT.NodeTAG = PER.PTS.Item(j).NodeTAG
                    SEGS.Item(j).EndPT.N1 = PER.N1(0)
                    SEGS.Item(j).EndPT.IsVAR = PER.IsVAR(0)
                    SEGS.Item(j).EndPT.NodeTAG = PER.PTS.Item(0).NodeTAG
                    SEGS.Item(j).ToeType = TOE_BOT_PT.BOT1TOE2

                End If

            Catch ex As Exception

            End Try

        End Sub
        ''' <summary>
        ''' Builds segments only for the point range iPT1 to iPT2, optionally closed with one extra
        ''' segment between the range ends. Segment positions come from SEGS.Count, since perimeter
        ''' point j does not equal list position when iPT1 &gt; 0. When iPT1 ≥ iPT2, the chain loop
        ''' adds nothing.
        ''' </summary>
        Public Sub SetFromPerimeter(ByRef PER As Perimeter3D, ByRef iPER As Integer, ByRef DS_Index1 As Integer, ByRef iWall As Integer, ByRef Nst As Integer, ByRef MyN0 As Integer, ByRef P3 As Project3D_Deep, ByRef iPT1 As Integer, ByRef iPT2 As Integer, ByVal OptClose As Boolean)
            If Tag = " " Or Tag = "" Then SetFromNextAvailableTag(P3)
            UsePerimeterOnly = True
            DS_Index = DS_Index1
            W_Index = iWall
            PER_Index = iPER
            UserActive = True
            ReDim IsActive(Nst)
            For i = MyN0 To IsActive.GetUpperBound(0)
                IsActive(i) = True
            Next
            Try

                Dim NN As Integer = PER.PTS.Count - 1
                ' This out-of-range exit happens after the tag and activation fields are set but
                ' before SEGS is cleared, so the old segments remain.
                If iPT2 > NN Or iPT1 > NN Then
                    Exit Sub
                End If
                SEGS.Clear()
                Dim ips As Integer
                For j = iPT1 To iPT2 - 1
                    AddNewSegment()
                    ips = SEGS.Count - 1
                    SEGS.Item(ips).Name = "WN" & j
                    SEGS.Item(ips).StartPT.N1 = PER.N1(j)
                    SEGS.Item(ips).StartPT.IsVAR = PER.IsVAR(j)
                    SEGS.Item(ips).StartPT.NodeTAG = PER.PTS.Item(j).NodeTAG
                    SEGS.Item(ips).EndPT.N1 = PER.N1(j + 1)
                    SEGS.Item(ips).EndPT.IsVAR = PER.IsVAR(j + 1)
                    SEGS.Item(ips).EndPT.NodeTAG = PER.PTS.Item(j + 1).NodeTAG
                    SEGS.Item(ips).ToeType = TOE_BOT_PT.BOT1TOE2
                Next
                'CLOSED PERIMETER ADD LAST SEGMENT
                If OptClose Then
                    ' When both range ends use the same node, the chain is already closed and no
                    ' extra segment is added.
                    If PER.N1(iPT1) = PER.N1(iPT2) Then
                        'DO NOT ADD 
                    Else
                        AddNewSegment()
                        ' The closing segment normally runs from iPT2 back to iPT1. Example: NN =
                        ' 4, iPT1 = 1, iPT2 = 3 adds 3→1. When iPT2 is 0 or iPT1 is NN, it runs
                        ' iPT1→iPT2 instead.
                        If iPT2 <> 0 And iPT1 <> NN Then
                            ips = SEGS.Count - 1
                            SEGS.Item(ips).Name = "WN" & ips
                            SEGS.Item(ips).StartPT.N1 = PER.N1(iPT2)
                            SEGS.Item(ips).StartPT.IsVAR = PER.IsVAR(iPT2)
                            SEGS.Item(ips).StartPT.NodeTAG = PER.PTS.Item(iPT2).NodeTAG
                            SEGS.Item(ips).EndPT.N1 = PER.N1(iPT1)
                            SEGS.Item(ips).EndPT.IsVAR = PER.IsVAR(iPT1)
                            SEGS.Item(ips).EndPT.NodeTAG = PER.PTS.Item(iPT1).NodeTAG
                            SEGS.Item(ips).ToeType = TOE_BOT_PT.BOT1TOE2
                        Else
                            ips = SEGS.Count - 1
                            SEGS.Item(ips).Name = "WN" & ips
                            SEGS.Item(ips).StartPT.N1 = PER.N1(iPT1)
                            SEGS.Item(ips).StartPT.IsVAR = PER.IsVAR(iPT1)
                            SEGS.Item(ips).StartPT.NodeTAG = PER.PTS.Item(iPT1).NodeTAG
                            SEGS.Item(ips).EndPT.N1 = PER.N1(iPT2)
                            SEGS.Item(ips).EndPT.IsVAR = PER.IsVAR(iPT2)
                            SEGS.Item(ips).EndPT.NodeTAG = PER.PTS.Item(iPT2).NodeTAG
                            SEGS.Item(ips).ToeType = TOE_BOT_PT.BOT1TOE2

                        End If
                    End If
                End If

            Catch ex As Exception

            End Try

        End Sub


        ''' <summary>
        ''' Writes one GENNAME element with an ID attribute and one child per perimeter, numbered
        ''' from 1 in list order. A Nothing or empty list writes an empty element.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef wn As System.Xml.XmlWriter, ByRef GENNAME As String, ByRef ID As String, ByRef v As List(Of WallPerimeter), ByRef P3 As Project3D_Deep)
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)

            Dim aN As Integer
            If Not IsNothing(v) Then
                For Each P In v
                    aN = aN + 1
                    P.WriteToXML(wn, "WallPerimeter", aN, P3)

                Next
            End If
            wn.WriteEndElement()
        End Sub
        Public Shared Sub ReadXMLlist(ByRef wn As System.Xml.XmlNodeList, ByRef v As List(Of WallPerimeter), ByRef P3 As Project3D_Deep)
            ' The target list is cleared first, so the result holds only what the XML contains.
            ' Child nodes with any other name are skipped.
            v.Clear()
            For Each childWN As System.Xml.XmlNode In wn

                Select Case childWN.LocalName
                    Case "WallPerimeter"
                        ' Each perimeter starts from the (False, Nothing) constructor and is then
                        ' filled from its child nodes, in document order.
                        Dim p1 As New WallPerimeter(False, Nothing)
                        p1.ReadXML(childWN.ChildNodes, P3)
                        v.Add(p1)

                End Select
            Next

        End Sub

    End Class
End Module
End Namespace
