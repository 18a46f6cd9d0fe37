' Carries out one action on the 3D project, chosen from the project tree. The integer path Ns
' names the kind of item in Ns(1) and the item inside that kind in the deeper entries. ActionType
' chooses the action: -1 asks whether an action applies, 0 adds or edits, 1 deletes, 2 and 3
' switch an item on or off for the current stage, 4 switches it on from the current stage to the
' last one, and 5 switches it off from stage 0 to the current one. Most branches that change data
' back up the project through MOD_UNDO first, then change P3's collections or create an edit form,
' then rebuild the tree with Update_TreeALL_3D and the model with P3.update3DFEM. Both P3 and the
' module-level MOD_3D_Project.Project3D are used, and several branches back up, size or name items
' from Project3D while changing P3. Branches that Return early skip the closing refreshViews call.
Imports DEEPEX2014.MOD_BasementWall
Imports DEEPEX2014.MOD_Draw2DPlan

Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Ns is passed ByRef but is only read here. Ns(0) must be 0 for anything to happen.
    ''' GetUpperBound(0) is the last index, one less than the length, and it says how deep the path
    ''' goes: {0, 7, 3} has upper bound 2 and means the strut at index 3. P3 is the project that is
    ''' changed. The result is True only from the ActionType -1 query; every add, delete and stage
    ''' branch ends with Result still False, whether through Return Result or Return False.
    ''' </summary>
    Private Function SelectedTreeAllPath_Action_3D(ByRef Ns() As Integer, ByRef ActionType As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Boolean
        ' Stays False unless the -1 query recognises the selected kind, so a path with an unknown
        ' kind, such as Ns(1) = 16, gives False.
        Dim Result As Boolean = False
        ' cancel does two unrelated jobs. In the add branches it holds index 0, the position of
        ' the first item in an empty list. In the delete branches it holds the MsgBox answer,
        ' which is compared with MsgBoxResult.Yes.
        Dim cancel As Integer
        ' Any exception from the branches below is caught and shown to the user, including an index
        ' in Ns that does not exist in its collection. The function then still refreshes the views and
        ' returns the result set so far. With no node selected (Ns Nothing) nothing is shown.
        Try
            ' Only root value 0 has a branch. Any other Ns(0) matches nothing, goes straight to
            ' refreshViews and returns False. If Ns is Nothing, reading Ns(0) throws, and the
            ' handler below shows no message because of its Ns IsNot Nothing test.
            Select Case Ns(0)
                Case 0 ' 3D project
                    Select Case ActionType
                        ' The query changes nothing and creates no form. Traced: {0} gives False,
                        ' {0, 3} gives True, {0, 15} gives False because actions need a third
                        ' entry, and {0, 15, 1} gives True.
                        Case -1 ' enables or disables
                            ' An upper bound of at least 1 means the path has a kind below the
                            ' root. A bare root {0} goes to the Else and stays False.
                            If Ns.GetUpperBound(0) >= 1 Then
                                ' an item is selected, which is needed in order to enable the manipulation of a specific item.
                                Select Case Ns(1)
                                    Case 0 ' nodes
                                        Result = True
                                    Case 1 ' nodesvar
                                        Result = True
                                    Case 2 ' perimeters
                                        Result = True
                                    Case 3 ' slices
                                        Result = True
                                    Case 4  ' wall perimeters
                                        Result = True
                                    Case 5 ' wale segments
                                        Result = True
                                    Case 6 'WalesAnchors
                                        Result = True
                                    Case 7 'WalesStruts
                                        Result = True
                                    Case 8 'Slabs
                                        Result = True
                                    Case 9 ' Utility
                                        Result = True
                                    Case 10 'BW
                                        Result = True
                                    Case 11 'Water
                                        Result = True
                                    Case 12 'elements
                                        Result = True
                                    Case 13 ' soilzones
                                        Result = True
                                    Case 14 ' extruded volumes
                                        Result = True
                                    Case 15 ' actions
                                        ' Kind 15 holds two load kinds, so the path needs Ns(2) to
                                        ' name one of them before the answer becomes True.
                                        If Ns.GetUpperBound(0) >= 2 Then
                                            Result = True
                                        End If
                                End Select
                            Else
                                Result = False
                            End If
                        ' The upper bound must be above 0 before Ns(1) is read. A bare root path
                        ' does nothing here and goes on to refreshViews.
                        Case 0  ' users clicked on add button to add a new item - 0 = add a new item
                            If Ns.GetUpperBound(0) > 0 Then
                                Select Case Ns(1)
                                    Case 0 'add a new node
                                        ' VB's And evaluates both sides, so P3.NODES.Count is read
                                        ' even for a two-entry path. Count - 1 >= 0 holds once one
                                        ' node exists, and the path must have at least three
                                        ' entries.
                                        If Ns.GetUpperBound(0) > 1 And P3.NODES.Count - 1 >= 0 Then
                                            ' The backup comes before the form is created, the
                                            ' same order every other branch here follows when it
                                            ' takes a backup: back up, then change. The second
                                            ' argument is a kind code that is passed through
                                            ' unchanged.
                                            MOD_UNDO.MyBackUp.BackUpProject(MOD_3D_Project.Project3D, 20, Nothing)
                                            Dim FRMN3 As New FRM_Nodes
                                        End If
                                    Case 1 ' add a new nodevar
                                        ' Same guard as for nodes, but on NODES_VAR: at least
                                        ' three path entries and at least one variable node.
                                        If Ns.GetUpperBound(0) > 1 And P3.NODES_VAR.Count - 1 >= 0 Then
                                            MOD_UNDO.MyBackUp.BackUpProject(MOD_3D_Project.Project3D, 21, Nothing)

                                            Dim frmnvar As New FRM_NodesVAR

                                            ' Dispose sits in its own one-line Try, so a failure
                                            ' while disposing is ignored instead of reaching the
                                            ' outer handler and its message box. The same pattern
                                            ' follows most forms below.
                                            Try : frmnvar.Dispose() : Catch ex As Exception : End Try

                                        End If
                                    Case 2 '3D perimeters
                                        ' Count > 0 is the same test as the Count - 1 >= 0 used
                                        ' elsewhere. Ns(2), the index of the selected perimeter,
                                        ' is handed to the form.
                                        If Ns.GetUpperBound(0) > 1 And P3.Perimeters3D.Count > 0 Then
                                            MOD_UNDO.MyBackUp.BackUpProject(MOD_3D_Project.Project3D, 22, Nothing)

                                            Dim f3DPER As New FRM_3DPerimeters(Ns(2))
                                            Try : f3DPER.Dispose() : Catch ex As Exception : End Try
                                        End If
                                    Case 3 '3Dsurface
                                        ' This guard tests the node count, not Surfaces3D, so the
                                        ' surface form is created whenever at least one node
                                        ' exists and the path is deep enough.
                                        If Ns.GetUpperBound(0) > 1 And P3.NODES.Count - 1 >= 0 Then
                                            MOD_UNDO.MyBackUp.BackUpProject(MOD_3D_Project.Project3D, 23, Nothing)
                                            ' The form receives 0, the value of GetNumberOfStages
                                            ' for design section 0, the project's Surfaces3D list
                                            ' and True. Water surfaces below use the same
                                            ' constructor with MaxNumberOfStages and Water3D
                                            ' instead.
                                            Dim FRMSurf As New FRM_3DSurface(0, MOD_3D_Project.Project3D.DesignSections(0).GetNumberOfStages, MOD_3D_Project.Project3D.Surfaces3D, True)
                                        End If
                                    Case 4  ' add a new wall perimeter
                                        Dim index As Integer
                                        ' Reading Count inside a Try gives -1 both for an empty
                                        ' list and when the read throws, for example if
                                        ' WallPerimeters is Nothing. A value of -1 chooses the
                                        ' default-perimeter path below.
                                        Try
                                            index = P3.WallPerimeters.Count - 1
                                        Catch ex As Exception
                                            index = -1
                                        End Try
                                        ' This backup is taken on both paths, before a new
                                        ' perimeter is built or an existing one is edited.
                                        MOD_UNDO.MyBackUp.BackUpProject(P3, 24, Nothing)
                                        If index < 0 Then ' default wall perimeter .. add a new one 
                                            ' ind is 0 because the list was empty, so Add puts the
                                            ' new perimeter at index 0, and every line after this
                                            ' addresses it there. Its name becomes "Wall perimeter
                                            ' 0".
                                            Dim ind As Integer = 0
                                            P3.WallPerimeters.Add(New MOD_WallPerimeters.WallPerimeter(True, MOD_3D_Project.Project3D))
                                            P3.WallPerimeters(ind).Name = "Wall perimeter " & ind
                                            P3.WallPerimeters(ind).UsePerimeterOnly = False
                                            P3.WallPerimeters(ind).PER_Index = 0
                                            ' ReDim gives IsActive one entry, index 0, so only
                                            ' stage 0 has a flag, and that flag is False until
                                            ' something sets it.
                                            ReDim P3.WallPerimeters(ind).IsActive(0)
                                            P3.WallPerimeters(ind).DS_Index = 0
                                            P3.WallPerimeters(ind).W_Index = 0
                                            ' The new perimeter gets exactly one segment, S0, from
                                            ' node N1 = 0 to node N1 = 1, with L1 and L2 both set
                                            ' to 1.
                                            P3.WallPerimeters(ind).AddNewSegment()
                                            P3.WallPerimeters(ind).SEGS(0).Name = "S0"
                                            P3.WallPerimeters(ind).SEGS(0).StartPT.N1 = 0
                                            P3.WallPerimeters(ind).SEGS(0).EndPT.N1 = 1
                                            P3.WallPerimeters(ind).SEGS(0).L1 = 1
                                            P3.WallPerimeters(ind).SEGS(0).L2 = 1
                                            ' The form is created for index 0, the perimeter just
                                            ' built, and disposed as soon as its constructor
                                            ' returns.
                                            Dim FRMP As New FRM_WallPerimeter(ind)
                                            Try : FRMP.Dispose() : Catch ex As Exception : End Try
                                        ElseIf Ns.GetUpperBound(0) > 1 And P3.WallPerimeters.Count > 0 Then
                                            Dim FRMP As FRM_WallPerimeter
                                            ' Path depth chooses the job. Upper bound 2, as in {0,
                                            ' 4, 1}, creates FRM_WallPerimeter for perimeter 1.
                                            ' Upper bound 4, as in {0, 4, 1, 2, x}, adds a wall
                                            ' element to segment 2 of perimeter 1, and the fifth
                                            ' entry is not read. Depth 3 matches no case and only
                                            ' rebuilds.
                                            Select Case Ns.GetUpperBound(0)
                                                Case 2
                                                    FRMP = New FRM_WallPerimeter(Ns(2))
                                                Case 4
                                                    ' add new wall element given a wall perimeter + wall segment ID
                                                    P3.WallPerimeters(Ns(2)).SEGS(Ns(3)).AddWallElementToBOT(P3, Ns(2), True, 5, P3.StageNumber)
                                                    ' index0 picks the last entry of the segment's
                                                    ' element list, which relies on AddWallElementToBOT
                                                    ' adding at the end. That element and its parent
                                                    ' segment are handed to FRM_WallElement3D.
                                                    Dim index0 As Integer = P3.WallPerimeters(Ns(2)).SEGS(Ns(3)).SEGS.Count - 1
                                                    Dim FRMW3 As New FRM_WallElement3D(P3.WallPerimeters(Ns(2)).SEGS(Ns(3)).SEGS(index0), P3.WallPerimeters(Ns(2)).SEGS(Ns(3)))
                                            End Select
                                        End If
                                        ' Both tree updates get Ns(1) as the kind to rebuild.
                                        ' Writing 0 + Ns(1) turns the argument into an expression,
                                        ' so even if Update_TreeALL_3D takes it ByRef it cannot
                                        ' write back into Ns. Wherever the pair appears, the True,
                                        ' False call comes first and the False, True call second.
                                        Update_TreeALL_3D(TREE_3D, True, 0 + Ns(1), False)
                                        Update_TreeALL_3D(TREE_3D, False, 0 + Ns(1), True)
                                        ' The model is rebuilt after the tree. Wall perimeters
                                        ' pass level 1 here, while the add branches for wale
                                        ' segments, anchors, struts and slabs pass 2.
                                        P3.update3DFEM(1)
                                        ' Returning here skips the closing refreshViews call, and
                                        ' the caller gets False.
                                        Return Result
                                    Case 5 ' add a new wale segment
                                        ' Same Try pattern as for wall perimeters: -1 for an empty
                                        ' or unreadable list starts the default-segment path.
                                        Dim ind As Integer
                                        Try
                                            ind = P3.WaleSegments.Count - 1
                                        Catch ex As Exception
                                            ind = -1
                                        End Try
                                        If ind < 0 Then ' no wale segment yet .. add a new one
                                            cancel = 0
                                            ' The create path backs up the module-level project
                                            ' and then adds the new segment to P3's list.
                                            MOD_UNDO.MyBackUp.BackUpProject(MOD_3D_Project.Project3D, 36, Nothing)
                                            ' The new segment goes to index 0 of the empty list,
                                            ' the value cancel holds, so its name becomes
                                            ' "Wale_Seg: 0".
                                            P3.WaleSegments.Add(New MOD_Wales3D.WaleSegment(True, P3))
                                            P3.WaleSegments(cancel).Name = "Wale_Seg: " & cancel
                                            P3.WaleSegments(cancel).UserActive = True
                                            ' IsActive is resized to one entry, which is then set
                                            ' True, so the segment has a flag only for stage 0.
                                            ' UserActive is also True, and UseWallSegment is
                                            ' False.
                                            ReDim P3.WaleSegments(cancel).IsActive(0)
                                            P3.WaleSegments(cancel).IsActive(0) = True
                                            P3.WaleSegments(cancel).SP_Index = 0
                                            P3.WaleSegments(cancel).UseWallSegment = False
                                            P3.WaleSegments(cancel).StartPT.N1 = 0
                                            ' Math.Min keeps the end node within reach of the node
                                            ' list. With 5 nodes EndPT.N1 is 1. With 1 node it is
                                            ' 0, so the segment starts and ends on node 0. With no
                                            ' nodes it is -1.
                                            P3.WaleSegments(cancel).EndPT.N1 = Math.Min(1, P3.NODES.Count - 1)
                                            Dim FRM33 As New FRM_WaleSegments
                                        ElseIf Ns.GetUpperBound(0) > 1 And MOD_3D_Project.Project3D.WaleSegments.Count > 0 Then ' edit the existing segments
                                            MOD_UNDO.MyBackUp.BackUpProject(P3, 36, Nothing)
                                            Dim FRM31 As New FRM_WaleSegments
                                        End If
                                        Update_TreeALL_3D(TREE_3D, True, 0 + Ns(1), False)
                                        Update_TreeALL_3D(TREE_3D, False, 0 + Ns(1), True)
                                        ' Wale segments rebuild at level 2 and return before
                                        ' refreshViews.
                                        P3.update3DFEM(2)
                                        Return Result
                                    Case 6 'WalesAnchors
                                        Dim index As Integer
                                        Try
                                            index = P3.Anchors3D.Count - 1
                                        Catch ex As Exception
                                            index = -1
                                        End Try
                                        ' With no anchors, one is created with defaults and the
                                        ' form is created for the whole list. If anchors exist and
                                        ' the path has a third entry, the same form is created for
                                        ' the same list.
                                        If index < 0 Then ' no anchor yet .. add a default one
                                            cancel = 0
                                            MOD_UNDO.MyBackUp.BackUpProject(P3, 28, Nothing)
                                            P3.Anchors3D.Add(New MOD_Anchors3D.Anchor3D(True, P3))
                                            index = P3.Anchors3D.Count
                                            ' cancel is 0, the index of the only anchor, so the
                                            ' name becomes "Anch3D_0". The anchor sits on node 0
                                            ' with Lfree and Lfix both 10, a True flag for stage 0
                                            ' only, AutoAngle True and angleZ 20.
                                            P3.Anchors3D(cancel).Name = "Anch3D_" & cancel
                                            P3.Anchors3D(cancel).N1 = 0
                                            P3.Anchors3D(cancel).Lfree = 10
                                            P3.Anchors3D(cancel).Lfix = 10
                                            ReDim P3.Anchors3D(cancel).IsActive(0 To 0)
                                            P3.Anchors3D(cancel).IsActive(0) = True
                                            P3.Anchors3D(cancel).AutoAngle = True
                                            P3.Anchors3D(cancel).angleZ = 20

                                            ' FRM_3DAnchors takes the whole Anchors3D list, not an
                                            ' index, so the create path and the edit path build it
                                            ' the same way.
                                            Dim FRM3A As New FRM_3DAnchors(P3.Anchors3D)

                                            Try : FRM3A.Dispose() : Catch ex As Exception : End Try
                                        ElseIf Ns.GetUpperBound(0) > 1 And P3.Anchors3D.Count > 0 Then ' anchor 3D already exists .. lets edit it
                                            Dim FRM3A As New FRM_3DAnchors(P3.Anchors3D)

                                            Try : FRM3A.Dispose() : Catch ex As Exception : End Try
                                        End If
                                        Update_TreeALL_3D(TREE_3D, True, 0 + Ns(1), False)
                                        Update_TreeALL_3D(TREE_3D, False, 0 + Ns(1), True)
                                        P3.update3DFEM(2)
                                        Return Result
                                    Case 7 'WalesStruts
                                        Dim index As Integer
                                        Try
                                            index = P3.Struts3D.Count - 1
                                        Catch ex As Exception
                                            index = -1
                                        End Try
                                        ' With an empty strut list, a strut from node 0 to node 1
                                        ' is built, with both UseWale flags False, a True flag for
                                        ' stage 0 and UserActive True. cancel = 0 gives it the
                                        ' name "Strut3D_0".
                                        If index < 0 Then
                                            cancel = 0
                                            MOD_UNDO.MyBackUp.BackUpProject(P3, 34, Nothing)
                                            P3.Struts3D.Add(New MOD_Struts3D.Strut3DD(True, P3))
                                            P3.Struts3D(cancel).Name = "Strut3D_" & cancel
                                            P3.Struts3D(cancel).N1 = 0
                                            P3.Struts3D(cancel).N2 = 1
                                            P3.Struts3D(cancel).UseWaleN1 = False
                                            P3.Struts3D(cancel).UseWaleN2 = False
                                            ReDim P3.Struts3D(cancel).IsActive(0 To 0)
                                            P3.Struts3D(cancel).IsActive(0) = True
                                            P3.Struts3D(cancel).UserActive = True

                                            ' The form receives the strut index, the list and the
                                            ' project. Here the index is 0; in the edit path below
                                            ' it is Ns(2).
                                            Dim FRM33 As New FRM_3DStruts(cancel, P3.Struts3D, P3)
                                            Try : FRM33.Dispose() : Catch ex As Exception : End Try
                                        ElseIf Ns.GetUpperBound(0) > 1 And P3.Struts3D.Count > 0 Then
                                            ' Editing an existing strut backs up with the same
                                            ' kind code as creating one, before the form is
                                            ' created.
                                            MOD_UNDO.MyBackUp.BackUpProject(P3, 34, Nothing)
                                            Dim FRM33 As New FRM_3DStruts(Ns(2), P3.Struts3D, P3)
                                            Try : FRM33.Dispose() : Catch ex As Exception : End Try
                                        End If
                                        Update_TreeALL_3D(TREE_3D, True, 0 + Ns(1), False)
                                        Update_TreeALL_3D(TREE_3D, False, 0 + Ns(1), True)
                                        P3.update3DFEM(2)
                                        Return Result
                                    Case 8 ' slabs3D
                                        ' Here Count - 1 is read without a Try of its own. On an
                                        ' empty list cancel becomes -1, and it is then reset to 0,
                                        ' the index of the slab about to be added.
                                        cancel = P3.Slabs3D.Count - 1
                                        If cancel < 0 Then ' new system
                                            cancel = 0
                                            P3.Slabs3D.Add(New MOD_Slabs3D.Slab3D(True, MOD_3D_Project.Project3D))
                                            P3.Slabs3D(cancel).Name = "Slabs_" & cancel
                                            ' The slab is tied to the last 3D perimeter, for
                                            ' example index 2 when there are three.
                                            P3.Slabs3D(cancel).PER_Index = P3.Perimeters3D.Count - 1
                                            P3.Slabs3D(cancel).Type = 0
                                            Dim NumofStages As Integer = MOD_3D_Project.Project3D.MaxNumberOfStages
                                            ' IsActive gets one flag for each stage from 0 to
                                            ' MaxNumberOfStages, and only the current stage is
                                            ' set. With MaxNumberOfStages 4 and StageNumber 2 the
                                            ' flags are {False, False, True, False, False}, since
                                            ' ReDim without Preserve starts every Boolean at
                                            ' False.
                                            ReDim P3.Slabs3D(cancel).IsActive(0 To NumofStages)
                                            P3.Slabs3D(cancel).IsActive(MOD_3D_Project.Project3D.StageNumber) = True

                                            ' The form gets the slab index and the value of
                                            ' GetNumberOfStages for design section 0. The edit
                                            ' path below passes Ns(2) instead.
                                            Dim FRM3D As New FRM_3Dslabs(cancel, MOD_3D_Project.Project3D.DesignSections(0).GetNumberOfStages)

                                            Try : FRM3D.Dispose() : Catch ex As Exception : End Try
                                        ElseIf Ns.GetUpperBound(0) > 1 And P3.Slabs3D.Count - 1 >= 0 Then ' lets modify the exisiting one
                                            ' Editing passes the selected slab Ns(2) to the same
                                            ' form, and both paths dispose the form inside a
                                            ' guarded Try.
                                            Dim FRM3Dslab As New FRM_3Dslabs(Ns(2), MOD_3D_Project.Project3D.DesignSections(0).GetNumberOfStages)
                                            Try : FRM3Dslab.Dispose() : Catch ex As Exception : End Try
                                        End If
                                        Update_TreeALL_3D(TREE_3D, True, 0 + Ns(1), False)
                                        Update_TreeALL_3D(TREE_3D, False, 0 + Ns(1), True)

                                        P3.update3DFEM(2)
                                        Return Result
                                    Case 10 'add/modify a basement wall (BW)
                                        cancel = P3.BasementWalls.Count - 1

                                        ' A new BasementWall object goes to the form together with
                                        ' P3. This branch rebuilds the tree once, with the True,
                                        ' False flags, and then rebuilds the model at level 0.
                                        Dim BW As New BasementWall
                                        Dim FBW As New FRM_BasementWall(BW, P3)
                                        If FBW.GetVals = True Then
                                        End If
                                        Update_TreeALL_3D(TREE_3D, True, 0 + Ns(1), False)
                                        ' Basement walls rebuild at level 0 and return before
                                        ' refreshViews.
                                        P3.update3DFEM(0)
                                        Return Result

                                    Case 11 ' add a water surface
                                        ' The backup comes before the surface is built. The same
                                        ' kind code is passed when a water surface is deleted
                                        ' further down.
                                        MOD_UNDO.MyBackUp.BackUpProject(P3, 26, Nothing)
                                        ' Concatenation with & binds more loosely than +, so Count
                                        ' + 1 is worked out first: with two surfaces already
                                        ' present the name is "Water 3".
                                        Dim TempSurface As New MOD_Surfaces3D.Surface3D With {.Name = ("Water " & P3.Water3D.Count + 1)}

                                        TempSurface.Type = 2 'surface type is watertable
                                        ' Zuser and IsActive start with one entry each, and
                                        ' Zuser(0) copies Z, the stage-0 water level of staging 0
                                        ' in design section 0.
                                        TempSurface.Z = P3.DesignSections(0).Staging(0).S(0).Water.Z
                                        ReDim TempSurface.Zuser(0)
                                        ReDim Preserve TempSurface.IsActive(0)
                                        TempSurface.Zuser(0) = TempSurface.Z
                                        'Setting the Zuser and isactive Values
                                        If P3.Water3D.Count = 0 Then
                                            TempSurface.Name = "Initial water surface"
                                            ' EndStage is used as the last stage index of design
                                            ' section 0. When it is 0, nothing is copied and the
                                            ' single level stays.
                                            Dim EndStage = P3.DesignSections(0).GetNumberOfStages
                                            If EndStage > 0 Then
                                                ' Levels for each stage are copied only when the
                                                ' last stage's water level differs from stage 0's.
                                                ' Traced: EndStage 3, with Z -2 at stage 0 and -5 at
                                                ' stage 3, resizes both arrays to 0..3, copies Z of
                                                ' stages 1 to 3 into Zuser and sets IsActive(1..3)
                                                ' to True. If the two levels are equal, the surface
                                                ' keeps its single level.
                                                If P3.DesignSections(0).Staging(0).S(EndStage).Water.Z <> P3.DesignSections(0).Staging(0).S(0).Water.Z Then
                                                    ReDim Preserve TempSurface.Zuser(EndStage)
                                                    ReDim Preserve TempSurface.IsActive(EndStage)
                                                    ' i starts at 1 because index 0 already holds the
                                                    ' stage-0 level, which ReDim Preserve kept.
                                                    For i = 1 To EndStage
                                                        TempSurface.Zuser(i) = P3.DesignSections(0).Staging(0).S(i).Water.Z
                                                        TempSurface.IsActive(i) = True
                                                    Next
                                                End If
                                            End If
                                        End If
                                        ' enable the user to quickly generate the water level(s) from an existing design section. 
                                        If P3.Water3D.Count > 0 Then


                                            ' Every water surface after the first offers to copy
                                            ' levels from a chosen design section. MsgBox style 4
                                            ' shows Yes and No, and only Yes goes on.
                                            Dim msg As String = "Would you like to use an existing 2D design section to generate water levels?"
                                            If MsgBox(msg, 4, ModMain.MyProgName + ": Easy generation option") = MsgBoxResult.Yes Then
                                                Dim OptionsList As New List(Of String)
                                                ' The name list comes from the module-level project,
                                                ' and the chosen list position is used directly as
                                                ' the DesignSections index, so the two must be in
                                                ' the same order.
                                                OptionsList = MOD_3D_Project.Project3D.GenerateListOfDesignSectionsNames()

                                                Dim FRML As New FRM_SelectFromList(OptionsList, 0, "")

                                                ' A negative val leaves the surface with only its
                                                ' stage-0 level.
                                                If FRML.val >= 0 Then

                                                    Dim DS = MOD_3D_Project.Project3D.DesignSections(FRML.val)
                                                    ' Nst is used as the last stage index, so the arrays
                                                    ' hold Nst + 1 levels, stage 0 included.
                                                    Dim Nst = DS.GetNumberOfStages

                                                    ' ReDim without Preserve drops the earlier values
                                                    ' and sizes both arrays 0..Nst. Each entry is then
                                                    ' refilled and set active, using Water.Zexc from
                                                    ' staging 0 of the chosen section, not the Water.Z
                                                    ' used for the first surface.
                                                    ReDim TempSurface.Zuser(Nst)
                                                    ReDim TempSurface.IsActive(Nst)
                                                    For i = 0 To Nst
                                                        TempSurface.Zuser(i) = DS.Staging(0).S(i).Water.Zexc
                                                        TempSurface.IsActive(i) = True
                                                    Next

                                                End If


                                            End If
                                        End If
                                        ' The surface joins Water3D only after all its levels are
                                        ' set, so an exception earlier on, such as a stage index
                                        ' out of range, leaves the list unchanged.
                                        P3.Water3D.Add(TempSurface)


                                        ' draw up a new surface form
                                        If Ns.GetUpperBound(0) > 1 And P3.NODES.Count - 1 >= 0 Then
                                            Dim FRMSurf As New FRM_3DSurface(0, MOD_3D_Project.Project3D.MaxNumberOfStages, MOD_3D_Project.Project3D.Water3D, True)
                                        End If
                                        Update_TreeALL_3D(TREE_3D, True, 0 + Ns(1), False)
                                        ' Water changes rebuild at level 4 after only the first
                                        ' tree update.
                                        P3.update3DFEM(4)
                                        Return Result

                                    Case 12 ' add a support group
                                        Dim TempGroup1 As New MOD_SupportElementGroup.SupportElementGroup(True)
                                        ' The name counts the groups before the Add, so it matches
                                        ' the new group's one-based position: "Element group 3"
                                        ' when two exist. No form is created for this kind.
                                        TempGroup1.Name = "Element group " & MOD_3D_Project.Project3D.SupportElementGroups.Count + 1
                                        MOD_3D_Project.Project3D.SupportElementGroups.Add(TempGroup1)
                                        Update_TreeALL_3D(TREE_3D, True, 0 + Ns(1), False)
                                        P3.update3DFEM(0)
                                        Return Result

                                    Case 13 ' add a new soil zone
                                        Dim TempSoilZone As New MOD_SoilZone.SoilZone3D(True)
                                        ' Numbered the same way as support groups: two existing
                                        ' zones give "Soil zone 3".
                                        TempSoilZone.Name = "Soil zone " & MOD_3D_Project.Project3D.SoilZones3D.Count + 1
                                        Dim numberOFstages As Integer = MOD_3D_Project.Project3D.MaxNumberOfStages
                                        ' ResetActive sizes the zone's stage flags to
                                        ' MaxNumberOfStages. SetActive then switches the zone on
                                        ' from the current stage through that last stage, and
                                        ' Math.Max turns a negative StageNumber such as -1 into 0.
                                        TempSoilZone.ResetActive(numberOFstages)
                                        TempSoilZone.SetActive(True, System.Math.Max(MOD_3D_Project.Project3D.StageNumber, 0), numberOFstages)
                                        MOD_3D_Project.Project3D.SoilZones3D.Add(TempSoilZone)
                                        ' The form is created for the last zone in the list, the
                                        ' one just added, together with the current stage.
                                        Dim FRMGroUp As New FRM_SoilZone3D(MOD_3D_Project.Project3D.SoilZones3D(MOD_3D_Project.Project3D.SoilZones3D.Count - 1), MOD_3D_Project.Project3D.StageNumber)
                                        Update_TreeALL_3D(TREE_3D, True, 0 + Ns(1), False)
                                        P3.update3DFEM(0)
                                        Return Result
                                    Case 14 ' add a new extruded volume

                                        ' Extruded volumes use the SoilZone3D type and the same
                                        ' stage set-up as soil zones, but they are stored in
                                        ' ExtrudedVolumes and named "Extruded volume N".
                                        Dim NVs As New MOD_SoilZone.SoilZone3D(True)
                                        NVs.Name = "Extruded volume " & MOD_3D_Project.Project3D.ExtrudedVolumes.Count + 1
                                        Dim numberOFstages As Integer = MOD_3D_Project.Project3D.MaxNumberOfStages
                                        NVs.ResetActive(numberOFstages)
                                        NVs.SetActive(True, System.Math.Max(MOD_3D_Project.Project3D.StageNumber, 0), numberOFstages)
                                        MOD_3D_Project.Project3D.ExtrudedVolumes.Add(NVs)
                                        Dim FRMGroUp As New FRM_SoilZone3D(MOD_3D_Project.Project3D.ExtrudedVolumes(MOD_3D_Project.Project3D.ExtrudedVolumes.Count - 1), MOD_3D_Project.Project3D.StageNumber)
                                        Update_TreeALL_3D(TREE_3D, True, 0 + Ns(1), False)
                                        P3.update3DFEM(0)
                                        Return Result
                                    Case 15 ' add a new activity (node load, node bc, member load)
                                        ' The third entry chooses the load kind. A path {0, 15}
                                        ' without it adds nothing, and since this branch has no
                                        ' Return it still reaches refreshViews.
                                        If Ns.GetUpperBound(0) >= 2 Then
                                            Select Case Ns(2)
                                                Case 0 'member load
                                                    ' The new linear load is created for the current
                                                    ' stage. The tree is rebuilt with kind 15 both
                                                    ' before and after the form is created.
                                                    P3.AddNewLinearLoad3D(P3.StageNumber)
                                                    Update_TreeALL_3D(TREE_3D, False, 15, False)

                                                    ' FRM_LinearLoading gets the last linear load in the
                                                    ' list, the one just added, along with the stage and
                                                    ' two True flags. The model is then rebuilt at level
                                                    ' 0.
                                                    Dim FRM As New FRM_LinearLoading(P3.LinearLoads3D.Item(P3.LinearLoads3D.Count - 1), P3.StageNumber, True, True)
                                                    Update_TreeALL_3D(TREE_3D, False, 15, False)
                                                    P3.update3DFEM(0)

                                                Case 1 ' group point load
                                                    ' Point load groups follow the same order but use
                                                    ' tree kind 16, the number ItemDelete takes for them
                                                    ' further down.
                                                    P3.AddNewPointLoadGroup3D(P3.StageNumber)
                                                    Update_TreeALL_3D(TREE_3D, False, 16, False)

                                                    Dim FRM As New FRM_LoadGroup(P3.PointLoadGroups.Item(P3.PointLoadGroups.Count - 1), P3.StageNumber, True, True)
                                                    Update_TreeALL_3D(TREE_3D, False, 16, False)
                                                    P3.update3DFEM(0)
                                            End Select
                                        End If
                                End Select
                            End If
                        ' Deleting one item needs at least three path entries. A two-entry path
                        ' means delete all, handled by the ElseIf further down.
                        Case 1 ' user selected to delete a 3d variable
                            If Ns.GetUpperBound(0) > 1 Then
                                ' first, confirms the user wants to delete this item 
                                cancel = MsgBox(Reports.lstr(5231) + vbNewLine + Reports.lstr(5204), 3, Reports.lstr(5000))
                                If cancel = MsgBoxResult.Yes Then
                                    Select Case Ns(1)
                                        Case 0
                                            ' For kinds 0 to 14, the first argument to ItemDelete
                                            ' equals Ns(1) and the second is the item index Ns(2).
                                            P3.ItemDelete(0, Ns(2))
                                            P3.update3DFEM(0) ' nodes affect the 3d space matrix only
                                        Case 1
                                            P3.ItemDelete(1, Ns(2))
                                            P3.update3DFEM(0) ' nodes are part of the 3d space matrix only
                                        Case 2
                                            P3.ItemDelete(2, Ns(2))
                                            P3.update3DFEM(0)
                                        Case 3
                                            P3.ItemDelete(3, Ns(2))
                                            P3.update3DFEM(0)
                                        Case 4  ' wall perimeter
                                            MOD_UNDO.MyBackUp.BackUpProject(P3, 24, Nothing)
                                            ' Path depth chooses what goes. Upper bound 2 deletes
                                            ' perimeter Ns(2), 3 removes segment Ns(3) of that
                                            ' perimeter, and 5 removes wall element Ns(5) of that
                                            ' segment; Ns(4) is not read. {0, 4, 1, 2, 1, 0}
                                            ' removes element 0 of segment 2 of perimeter 1. Depth
                                            ' 4 changes nothing.
                                            Select Case Ns.GetUpperBound(0)
                                                Case 2  ' wall perimeter request
                                                    P3.ItemDelete(4, Ns(2))
                                                Case 3  ' wall perimeter + segment request
                                                    ' Removing a segment passes the segment index Ns(3),
                                                    ' the perimeter index Ns(2) and the project.
                                                    P3.WallPerimeters(Ns(2)).RemoveSegment3D(Ns(3), Ns(2), P3)
                                                Case 5 ' wallperimeter + segment + wall element request
                                                    P3.WallPerimeters(Ns(2)).RemoveSegment3D_wallelement(Ns(3), Ns(2), Ns(5), P3)
                                            End Select
                                            P3.update3DFEM(0)
                                        Case 5   ' wale segments
                                            MOD_UNDO.MyBackUp.BackUpProject(P3, 36, Nothing)
                                            ' Wale segments are deleted through ItemDelete kind 5
                                            ' and rebuild at level 0.
                                            P3.ItemDelete(5, Ns(2))
                                            P3.update3DFEM(0)
                                        Case 6  ' anchor 3d
                                            ' Anchors, struts and slabs rebuild at level 2 after a
                                            ' deletion, the same level their add and stage
                                            ' branches use.
                                            MOD_UNDO.MyBackUp.BackUpProject(P3, 28, Nothing) ' 28 anchor
                                            P3.ItemDelete(6, Ns(2))
                                            P3.update3DFEM(2)

                                        Case 7 ' struts3d
                                            MOD_UNDO.MyBackUp.BackUpProject(P3, 34, Nothing) ' 34 struts
                                            P3.ItemDelete(7, Ns(2))
                                            P3.update3DFEM(2)
                                        Case 8 ' slabs3d
                                            MOD_UNDO.MyBackUp.BackUpProject(P3, 35, Nothing) ' 35 slabs
                                            P3.ItemDelete(8, Ns(2))
                                            P3.update3DFEM(2)
                                        Case 9 ' delete a utility system
                                            MOD_UNDO.MyBackUp.BackUpProject(P3, 31, Nothing)
                                            ' Utility deletes depend on depth. Upper bound 6 with
                                            ' Ns(5) = 1 removes bolt Ns(6) of item Ns(4) in
                                            ' network Ns(2). Upper bound 5 clears a whole list of
                                            ' that item. Ns(3) is not read, and other depths only
                                            ' back up and rebuild.
                                            Select Case Ns.GetUpperBound(0)
                                                Case 6
                                                    ' remove 1 bolt from bolt list
                                                    Select Case Ns(5)
                                                        Case 0
                                                        Case 1 'remove one bolt
                                                            P3.UtilityNetworks(Ns(2)).Items(Ns(4)).Bolts.RemoveAt(Ns(6))
                                                    End Select
                                                Case 5
                                                    ' remove items
                                                    Select Case Ns(5)
                                                        Case 0 ' remove all calc items
                                                            P3.UtilityNetworks(Ns(2)).Items(Ns(4)).CalcItems.Clear()
                                                            For Each bolt In P3.UtilityNetworks(Ns(2)).Items(Ns(4)).Bolts
                                                                ' Once the calc items are cleared, each bolt's tag
                                                                ' is set to "" and its index to -1, so no bolt keeps
                                                                ' an index into the emptied list.
                                                                bolt.TUNNEL_CALCITEM_TAG = ""
                                                                bolt.TUNNEL_CALCITEM_INDEX = -1
                                                            Next
                                                        Case 1   ' remove all bolts
                                                            P3.UtilityNetworks(Ns(2)).Items(Ns(4)).Bolts.Clear()
                                                    End Select
                                            End Select
                                            ' The utility delete rebuilds at level 9, as every
                                            ' utility stage change below does.
                                            P3.update3DFEM(9) ' effects the 3d space matrix
                                        Case 10  ' basement walls
                                            MOD_UNDO.MyBackUp.BackUpProject(P3, 42, Nothing)
                                            P3.ItemDelete(10, Ns(2))
                                            P3.update3DFEM(0)
                                        Case 11 ' delete the water surface
                                            MOD_UNDO.MyBackUp.BackUpProject(P3, 26, Nothing) ' 26 surface
                                            P3.ItemDelete(11, Ns(2))
                                            P3.update3DFEM(4) ' does not affect the 3d matrix
                                        Case 12 ' deletes a support 3d elements
                                            MOD_UNDO.MyBackUp.BackUpProject(P3, 40, Nothing)
                                            ' Depth 2 deletes the whole group through ItemDelete.
                                            ' Depth 3 calls DeleteItem on group Ns(2) with item
                                            ' index Ns(3).
                                            If Ns.GetUpperBound(0) = 2 Then
                                                P3.ItemDelete(12, Ns(2))
                                            ElseIf Ns.GetUpperBound(0) = 3 Then
                                                P3.SupportElementGroups(Ns(2)).DeleteItem(Ns(3))
                                            End If

                                            P3.update3DFEM(0)
                                        Case 13 ' soil zones 3D
                                            MOD_UNDO.MyBackUp.BackUpProject(P3, 41, Nothing)
                                            P3.ItemDelete(13, Ns(2))
                                            P3.update3DFEM(0)
                                        Case 14 ' extruded volumes
                                            MOD_UNDO.MyBackUp.BackUpProject(P3, 43, Nothing)
                                            P3.ItemDelete(14, Ns(2))
                                            P3.update3DFEM(0)
                                        Case 15 ' remove a linear or a group load only
                                            ' Loads need four entries: Ns(2) chooses the kind and
                                            ' Ns(3) the load. Linear loads are ItemDelete kind 15
                                            ' and point load groups kind 16, each followed by a
                                            ' rebuild of its own tree kind.
                                            If Ns.GetUpperBound(0) >= 3 Then
                                                Select Case Ns(2)
                                                    Case 0 'member load
                                                        P3.ItemDelete(15, Ns(3))
                                                        Update_TreeALL_3D(TREE_3D, False, 15, False)
                                                        P3.update3DFEM(0)
                                                    Case 1  ' group point load
                                                        P3.ItemDelete(16, Ns(3))
                                                        Update_TreeALL_3D(TREE_3D, False, 16, False)
                                                        P3.update3DFEM(0) ' this doesn't affect the matrix for stability
                                                End Select
                                            End If
                                            ' Return False here skips the shared tree update below
                                            ' and refreshViews for every load path, including a
                                            ' path too short to delete anything.
                                            Return False
                                    End Select
                                    ' The shared tree rebuild for each kind that did not return,
                                    ' after the deletion and the model rebuild. Only the True,
                                    ' False call is made here.
                                    Update_TreeALL_3D(TREE_3D, True, 0 + Ns(1), False)
                                Else
                                    Return Result
                                End If

                            ElseIf Ns.GetUpperBound(0) = 1 Then  ' request to delete all items
                                Select Case Ns(1)
                                    Case 0
                                        ' nodes
                                    Case 1
                                        ' node var
                                    Case 2
                                        ' 3d perimeters
                                    Case 3
                                        ' surface
                                    Case 4
                                        ' wall perimeters
                                    Case 5   ' wale segments
                                        ' Each kind asks for its own confirmation, and the backup
                                        ' is taken only after Yes.
                                        cancel = MsgBox(Reports.lstr(5231) + vbNewLine + Reports.lstr(5204), 3, Reports.lstr(5000))
                                        If cancel = MsgBoxResult.Yes Then
                                            MOD_UNDO.MyBackUp.BackUpProject(P3, 36, Nothing)
                                            ' Deleting from the last index down keeps the
                                            ' remaining indices valid. With three segments
                                            ' ItemDelete runs on 2, 1 and 0, whereas counting up
                                            ' would reach indices that no longer exist once the
                                            ' list shrinks.
                                            For ind = P3.WaleSegments.Count - 1 To 0 Step -1
                                                P3.ItemDelete(5, ind)
                                            Next
                                            P3.update3DFEM(0)
                                        Else
                                            Return Result
                                        End If
                                    Case 6  ' anchor 3d
                                        cancel = MsgBox(Reports.lstr(5231) + vbNewLine + Reports.lstr(5204), 3, Reports.lstr(5000))
                                        If cancel = MsgBoxResult.Yes Then
                                            MOD_UNDO.MyBackUp.BackUpProject(P3, 28, Nothing) ' 28 anchor
                                            For ind = P3.Anchors3D.Count - 1 To 0 Step -1
                                                P3.ItemDelete(6, ind)
                                            Next
                                            P3.update3DFEM(2) ' effects the 3d space matrix
                                        Else
                                            Return Result
                                        End If
                                    Case 7 ' struts3d
                                        cancel = MsgBox(Reports.lstr(5231) + vbNewLine + Reports.lstr(5204), 3, Reports.lstr(5000))
                                        If cancel = MsgBoxResult.Yes Then
                                            MOD_UNDO.MyBackUp.BackUpProject(P3, 34, Nothing) ' 34 struts
                                            For ind = P3.Struts3D.Count - 1 To 0 Step -1
                                                P3.ItemDelete(7, ind)
                                            Next
                                            P3.update3DFEM(2) ' effects the 3d space matrix
                                        Else
                                            Return Result
                                        End If
                                    Case 8 'slabs 3D
                                        cancel = MsgBox(Reports.lstr(5231) + vbNewLine + Reports.lstr(5204), 3, Reports.lstr(5000))
                                        If cancel = MsgBoxResult.Yes Then
                                            MOD_UNDO.MyBackUp.BackUpProject(P3, 35, Nothing)
                                            For ind = P3.Slabs3D.Count - 1 To 0 Step -1
                                                P3.ItemDelete(8, ind)
                                            Next
                                            P3.update3DFEM(2) ' effects the 3d space matrix
                                        Else
                                            Return Result
                                        End If
                                    Case 10   ' delete all basement walls
                                        cancel = MsgBox(Reports.lstr(5231) + vbNewLine + Reports.lstr(5204), 3, Reports.lstr(5000))
                                        If cancel = MsgBoxResult.Yes Then
                                            MOD_UNDO.MyBackUp.BackUpProject(P3, 42, Nothing)
                                            ' Basement walls are deleted one at a time from the
                                            ' end through ItemDelete kind 10, after backup kind
                                            ' 42, as in the single delete.
                                            For ind = P3.BasementWalls.Count - 1 To 0 Step -1
                                                P3.ItemDelete(10, ind)
                                            Next
                                            P3.update3DFEM(0)
                                        Else
                                            Return Result
                                        End If
                                End Select
                                ' Both tree calls run for every delete-all path that was confirmed
                                ' or had no branch.
                                Update_TreeALL_3D(TREE_3D, True, 0 + Ns(1), False)
                                Update_TreeALL_3D(TREE_3D, False, 0 + Ns(1), True)
                                ' note: action variables are handled by the next selection
                                ' so there is no need (and can't) update the tree.
                            End If

                        ' Enabling covers the current stage only: each branch passes StageNumber
                        ' as both the start and the end of the range, or to a call that takes one
                        ' stage.
                        Case 2 ' user selected to enable a variable ... 
                            If Ns.GetUpperBound(0) >= 1 Then
                                Select Case Ns(1)
                                    Case 0
                                        ' nodes
                                    Case 1
                                        ' node var
                                    Case 2
                                        ' 3d Perimeters
                                    Case 3
                                        ' surfaces.
                                    Case 4
                                        ' wall perimeters 
                                        Dim sti As Integer = P3.StageNumber
                                        Dim stm As Integer = P3.MaxNumberOfStages
                                        MOD_UNDO.MyBackUp.BackUpProject(P3, 24, Nothing)
                                        Select Case Ns.GetUpperBound(0)
                                            ' Depth 3 switches segment Ns(3) of perimeter Ns(2).
                                            ' Depth 5 switches wall element Ns(5), but only when
                                            ' Ns(4) is 1; Ns(4) = 0 does nothing.
                                            Case 3  ' wall perimeter only 
                                                P3.WallPerimeters(Ns(2)).SEGS(Ns(3)).StageManager.SetActiveOnStage(sti, True)
                                            Case 5
                                                Select Case Ns(4)
                                                    Case 0
                                                        ' do nothing.
                                                    Case 1
                                                        P3.WallPerimeters(Ns(2)).SEGS(Ns(3)).SEGS(Ns(5)).StageManager.SetActiveOnStage(sti, True)
                                                End Select
                                        End Select
                                        ' Wall perimeter stage changes rebuild at level 0 here.
                                        P3.update3DFEM(0) ' effects the 3d model (plain ver)
                                    Case 5 ' wale segments
                                    Case 6 ' anchors
                                        Dim sti As Integer = P3.StageNumber
                                        Dim stm As Integer = P3.MaxNumberOfStages
                                        MOD_UNDO.MyBackUp.BackUpProject(P3, 28, Nothing) 'anchor  
                                        Select Case Ns.GetUpperBound(0)
                                            ' The outer test allows a two-entry path, which here
                                            ' means every anchor; depth 2 means anchor Ns(2). With
                                            ' StageNumber 2 each call is SetActive(2, 2).
                                            Case 1
                                                For Each anchor3d In P3.Anchors3D
                                                    anchor3d.SetActive(sti, sti)
                                                Next
                                            Case 2
                                                P3.Anchors3D(Ns(2)).SetActive(sti, sti)
                                        End Select
                                        P3.update3DFEM(2) ' effects the 3d model 
                                    Case 7 ' struts
                                        Dim sti As Integer = P3.StageNumber
                                        Dim stm As Integer = P3.MaxNumberOfStages
                                        MOD_UNDO.MyBackUp.BackUpProject(P3, 34, Nothing) 'struts  
                                        Select Case Ns.GetUpperBound(0)
                                            Case 1
                                                ' Struts use SetActiveState with a start, an end and
                                                ' a flag, so one method serves both enabling and
                                                ' disabling.
                                                For Each strut3d In P3.Struts3D
                                                    strut3d.SetActiveState(sti, sti, True)
                                                Next

                                            Case 2
                                                P3.Struts3D(Ns(2)).SetActiveState(sti, sti, True)
                                        End Select
                                        P3.update3DFEM(2) ' effects the 3d model 
                                    Case 8 ' slabs
                                        Dim sti As Integer = P3.StageNumber
                                        Dim stm As Integer = P3.MaxNumberOfStages
                                        MOD_UNDO.MyBackUp.BackUpProject(P3, 35, Nothing) 'slabs  
                                        Select Case Ns.GetUpperBound(0)
                                            Case 1
                                                For Each slab3d In P3.Slabs3D
                                                    slab3d.SetActiveState(sti, sti, True)
                                                Next
                                            Case 2
                                                P3.Slabs3D(Ns(2)).SetActiveState(sti, sti, True)
                                        End Select
                                        P3.update3DFEM(2) ' effects the 3d model 
                                    Case 9 ' utilities
                                        Dim sti As Integer = P3.StageNumber
                                        Dim stm As Integer = P3.MaxNumberOfStages
                                        MOD_UNDO.MyBackUp.BackUpProject(P3, 31, Nothing)
                                        Select Case Ns.GetUpperBound(0)
                                            ' Bolts use the delete layout. Depth 6 with Ns(5) = 1
                                            ' is one bolt, Ns(6). Depth 5 with Ns(5) = 1 is every
                                            ' bolt of item Ns(4). Calc items (Ns(5) = 0) are left
                                            ' unchanged.
                                            Case 6
                                                ' one bolt
                                                Select Case Ns(5)
                                                    Case 0
                                                    Case 1
                                                        ' The single bolt is reached through network Ns(2),
                                                        ' item Ns(4) and bolt Ns(6); Ns(3) is not read.
                                                        P3.UtilityNetworks(Ns(2)).Items(Ns(4)).Bolts(Ns(6)).SetActive(sti, sti)
                                                End Select
                                            Case 5
                                                ' all items of a kind
                                                Select Case Ns(5)
                                                    Case 0 ' calc items
                                                        ' do nothing
                                                    Case 1   ' all bolts
                                                        For Each bolt In P3.UtilityNetworks(Ns(2)).Items(Ns(4)).Bolts
                                                            bolt.SetActive(sti, sti)
                                                        Next
                                                End Select
                                        End Select
                                        P3.update3DFEM(9) ' effects the 3d space matrix
                                    Case 10 'BW
                                    Case 11 'Water
                                    Case 12 ' supports 3d elements 
                                        ' Support element groups use a two-argument SetActive
                                        ' (stage, flag), while their items take a range and a
                                        ' flag.
                                        Select Case Ns.GetUpperBound(0)
                                            Case 2
                                                P3.SupportElementGroups(Ns(2)).SetActive(P3.StageNumber, True)
                                            Case 3
                                                ' A single support element is reached as item Ns(3)
                                                ' of group Ns(2).
                                                P3.SupportElementGroups(Ns(2)).Items(Ns(3)).SetActive(P3.StageNumber, P3.StageNumber, True)
                                        End Select

                                    Case 13
                                        Dim sti As Integer = P3.MaxNumberOfStages
                                        Select Case Ns.GetUpperBound(0)
                                            Case 2  'this is the soilzone itself
                                                P3.SoilZones3D(Ns(2)).SetActive(True, P3.StageNumber, P3.StageNumber)
                                                ' A soil zone is rebuilt only when P3.systematic3d
                                                ' is not Nothing; otherwise the flag change is made
                                                ' without a model rebuild. Depth 3 does nothing.
                                                If P3.systematic3d IsNot Nothing Then P3.update3DFEM(0)
                                            Case 3

                                        End Select
                                    Case 14
                                        Dim sti As Integer = P3.MaxNumberOfStages
                                        Select Case Ns.GetUpperBound(0)
                                            Case 2  'this is the extruded volume itself
                                                P3.ExtrudedVolumes(Ns(2)).SetActive(True, P3.StageNumber, P3.StageNumber)
                                                If P3.systematic3d IsNot Nothing Then P3.update3DFEM(0)
                                            Case 3

                                        End Select
                                    ' Loads need four entries, Ns(2) for the kind and Ns(3) for
                                    ' the index. Return False skips refreshViews, and no
                                    ' update3DFEM call is made.
                                    Case 15 ' loads activity
                                        Select Case Ns.GetUpperBound(0)

                                            Case 3
                                                Select Case Ns(2)
                                                    Case 0 ' member load
                                                        ' Only the current stage is switched on, for the
                                                        ' linear load or point load group at Ns(3).
                                                        P3.LinearLoads3D(Ns(3)).SetActive(True, P3.StageNumber, P3.StageNumber)
                                                    Case 1 ' group point load
                                                        P3.PointLoadGroups(Ns(3)).SetActive(True, P3.StageNumber, P3.StageNumber)
                                                End Select
                                        End Select
                                        Return False
                                End Select
                            Else
                                Result = False ' do nothing
                            End If

                        ' Disabling for the current stage mirrors enabling, with False for the
                        ' flag, SetInActive in place of SetActive, and a level-1 rebuild for wall
                        ' perimeters.
                        Case 3 ' user selected to disable a variable ... 
                            If Ns.GetUpperBound(0) >= 1 Then
                                Select Case Ns(1)
                                    Case 0
                                        ' nodes
                                    Case 1
                                        ' node var
                                    Case 2
                                        ' 3d Perimeters
                                    Case 3
                                        ' surfaces.
                                    Case 4
                                        ' wall perimeters 
                                        Dim sti As Integer = P3.StageNumber
                                        Dim stm As Integer = P3.MaxNumberOfStages
                                        MOD_UNDO.MyBackUp.BackUpProject(P3, 24, Nothing)
                                        Select Case Ns.GetUpperBound(0)
                                            Case 3  ' wall perimeter only 
                                                ' Only the current stage, sti, is passed, with
                                                ' False.
                                                P3.WallPerimeters(Ns(2)).SEGS(Ns(3)).StageManager.SetActiveOnStage(sti, False)
                                            Case 5
                                                Select Case Ns(4)
                                                    Case 0
                                                        ' do nothing.
                                                    Case 1
                                                        P3.WallPerimeters(Ns(2)).SEGS(Ns(3)).SEGS(Ns(5)).StageManager.SetActiveOnStage(sti, False)
                                                End Select
                                        End Select
                                        P3.update3DFEM(1) ' effects the 3d model (plain ver)
                                    Case 5 ' wale segments
                                    Case 6 ' anchors
                                        Dim sti As Integer = P3.StageNumber
                                        Dim stm As Integer = P3.MaxNumberOfStages
                                        MOD_UNDO.MyBackUp.BackUpProject(P3, 28, Nothing) 'anchor  
                                        Select Case Ns.GetUpperBound(0)
                                            ' Depth 1 disables every anchor and depth 2 only
                                            ' anchor Ns(2). With StageNumber 2 each call is
                                            ' SetInActive(2, 2).
                                            Case 1
                                                For Each anchor3d In P3.Anchors3D
                                                    anchor3d.SetInActive(sti, sti)
                                                Next
                                            Case 2
                                                P3.Anchors3D(Ns(2)).SetInActive(sti, sti)
                                        End Select
                                        P3.update3DFEM(2) ' effects the 3d model 
                                    Case 7 ' struts
                                        Dim sti As Integer = P3.StageNumber
                                        Dim stm As Integer = P3.MaxNumberOfStages
                                        MOD_UNDO.MyBackUp.BackUpProject(P3, 34, Nothing) 'struts  
                                        Select Case Ns.GetUpperBound(0)
                                            Case 1
                                                For Each strut3d In P3.Struts3D
                                                    ' Struts are switched off with the same method and
                                                    ' range that switched them on, now with False.
                                                    strut3d.SetActiveState(sti, sti, False)
                                                Next

                                            Case 2
                                                P3.Struts3D(Ns(2)).SetActiveState(sti, sti, False)
                                        End Select
                                        P3.update3DFEM(2) ' effects the 3d model 
                                    Case 8 ' slabs
                                        Dim sti As Integer = P3.StageNumber
                                        Dim stm As Integer = P3.MaxNumberOfStages
                                        MOD_UNDO.MyBackUp.BackUpProject(P3, 35, Nothing) 'slabs 
                                        Select Case Ns.GetUpperBound(0)
                                            Case 1
                                                For Each slab3d In P3.Slabs3D
                                                    slab3d.SetActiveState(sti, sti, False)
                                                Next

                                            Case 2
                                                P3.Slabs3D(Ns(2)).SetActiveState(sti, sti, False)
                                        End Select
                                        P3.update3DFEM(2) ' effects the 3d model 
                                    Case 9 ' utilities
                                        Dim sti As Integer = P3.StageNumber
                                        Dim stm As Integer = P3.MaxNumberOfStages
                                        MOD_UNDO.MyBackUp.BackUpProject(P3, 31, Nothing)
                                        Select Case Ns.GetUpperBound(0)
                                            Case 6
                                                ' one bolt
                                                Select Case Ns(5)
                                                    Case 0
                                                    Case 1
                                                        ' A single bolt is switched off through SetInActive
                                                        ' over the one-stage range.
                                                        P3.UtilityNetworks(Ns(2)).Items(Ns(4)).Bolts(Ns(6)).SetInActive(sti, sti)
                                                End Select
                                            Case 5
                                                ' all items of a kind
                                                Select Case Ns(5)
                                                    Case 0 ' calc items
                                                        ' do nothing
                                                    Case 1   ' all bolts
                                                        For Each bolt In P3.UtilityNetworks(Ns(2)).Items(Ns(4)).Bolts
                                                            bolt.SetInActive(sti, sti)
                                                        Next
                                                End Select
                                        End Select
                                        P3.update3DFEM(9) ' effects the 3d space matrix
                                    Case 10 'BW
                                    Case 11 'Water
                                    Case 12 ' supports 3d elements 
                                        Select Case Ns.GetUpperBound(0)
                                            Case 2
                                                ' The group is switched off for the current stage
                                                ' through the two-argument SetActive.
                                                P3.SupportElementGroups(Ns(2)).SetActive(P3.StageNumber, False)

                                            Case 3
                                                P3.SupportElementGroups(Ns(2)).Items(Ns(3)).SetActive(P3.StageNumber, P3.StageNumber, False)
                                        End Select

                                    Case 13
                                        Dim sti As Integer = P3.MaxNumberOfStages
                                        Select Case Ns.GetUpperBound(0)
                                            Case 2  'this is the soilzone itself
                                                ' The soil zone is switched off for the current
                                                ' stage only, and the rebuild again waits for
                                                ' systematic3d.
                                                P3.SoilZones3D(Ns(2)).SetActive(False, P3.StageNumber, P3.StageNumber)
                                                If P3.systematic3d IsNot Nothing Then P3.update3DFEM(0)
                                            Case 3

                                        End Select
                                    Case 14
                                        Dim sti As Integer = P3.MaxNumberOfStages
                                        Select Case Ns.GetUpperBound(0)
                                            Case 2  'this is the extruded volume itself
                                                P3.ExtrudedVolumes(Ns(2)).SetActive(False, P3.StageNumber, P3.StageNumber)
                                                If P3.systematic3d IsNot Nothing Then P3.update3DFEM(0)
                                            Case 3

                                        End Select
                                    Case 15 ' loads activity
                                        Select Case Ns.GetUpperBound(0)

                                            Case 3
                                                Select Case Ns(2)
                                                    Case 0 ' member load
                                                        ' The load at Ns(3) is switched off for the current
                                                        ' stage only, and nothing is rebuilt before the
                                                        ' Return.
                                                        P3.LinearLoads3D(Ns(3)).SetActive(False, P3.StageNumber, P3.StageNumber)
                                                    Case 1 ' group point load
                                                        P3.PointLoadGroups(Ns(3)).SetActive(False, P3.StageNumber, P3.StageNumber)
                                                End Select
                                        End Select
                                        Return False
                                End Select
                            Else
                                Result = False ' do nothing
                            End If

                        ' Enabling everywhere runs from the current stage through
                        ' MaxNumberOfStages. With StageNumber 2 and MaxNumberOfStages 5, stages 2,
                        ' 3, 4 and 5 are switched on.
                        Case 4 ' user selected to enable a variable every where
                            If Ns.GetUpperBound(0) >= 1 Then
                                Select Case Ns(1)
                                    Case 0
                                        ' nodes
                                    Case 1
                                        ' node var
                                    Case 2
                                        ' 3d Perimeters
                                    Case 3
                                        ' surfaces.
                                    Case 4
                                        ' wall perimeters 
                                        Dim sti As Integer = P3.StageNumber
                                        Dim stm As Integer = P3.MaxNumberOfStages
                                        MOD_UNDO.MyBackUp.BackUpProject(P3, 24, Nothing)
                                        ' sti is reused as the loop variable. SetActiveOnStage
                                        ' takes a single stage, so it runs once for each stage,
                                        ' and the depth is checked again on every pass.
                                        For sti = P3.StageNumber To stm
                                            Select Case Ns.GetUpperBound(0)
                                                Case 3  ' wall perimeter only 
                                                    P3.WallPerimeters(Ns(2)).SEGS(Ns(3)).StageManager.SetActiveOnStage(sti, True)
                                                Case 5
                                                    Select Case Ns(4)
                                                        Case 0
                                                            ' do nothing.
                                                        Case 1
                                                            P3.WallPerimeters(Ns(2)).SEGS(Ns(3)).SEGS(Ns(5)).StageManager.SetActiveOnStage(sti, True)
                                                    End Select
                                            End Select
                                        Next
                                        P3.update3DFEM(0) ' effects the 3d model (plain ver)
                                    Case 5 ' wale segments
                                    Case 6 ' anchors
                                        Dim sti As Integer = P3.StageNumber
                                        Dim stm As Integer = P3.MaxNumberOfStages
                                        MOD_UNDO.MyBackUp.BackUpProject(P3, 28, Nothing) 'anchor  
                                        Select Case Ns.GetUpperBound(0)
                                            Case 1
                                                For Each anchor3d In P3.Anchors3D
                                                    ' Anchors, struts, slabs and bolts take the range in
                                                    ' one call, (sti, stm), meaning StageNumber to
                                                    ' MaxNumberOfStages.
                                                    anchor3d.SetActive(sti, stm)
                                                Next
                                            Case 2
                                                ' A single anchor gets the same forward range as the
                                                ' whole list.
                                                P3.Anchors3D(Ns(2)).SetActive(sti, stm)
                                        End Select
                                        P3.update3DFEM(2) ' effects the 3d model 
                                    Case 7 ' struts
                                        Dim sti As Integer = P3.StageNumber
                                        Dim stm As Integer = P3.MaxNumberOfStages
                                        MOD_UNDO.MyBackUp.BackUpProject(P3, 34, Nothing) 'struts  
                                        Select Case Ns.GetUpperBound(0)
                                            Case 1
                                                For Each strut3d In P3.Struts3D
                                                    strut3d.SetActiveState(sti, stm, True)
                                                Next

                                            Case 2
                                                P3.Struts3D(Ns(2)).SetActiveState(sti, stm, True)
                                        End Select
                                        P3.update3DFEM(2) ' effects the 3d model 
                                    Case 8 ' slabs
                                        Dim sti As Integer = P3.StageNumber
                                        Dim stm As Integer = P3.MaxNumberOfStages
                                        MOD_UNDO.MyBackUp.BackUpProject(P3, 35, Nothing) 'slabs  
                                        Select Case Ns.GetUpperBound(0)
                                            Case 1
                                                For Each slab3d In P3.Slabs3D
                                                    slab3d.SetActiveState(sti, stm, True)
                                                Next

                                            Case 2
                                                P3.Slabs3D(Ns(2)).SetActiveState(sti, stm, True)
                                        End Select
                                        P3.update3DFEM(2) ' effects the 3d model 
                                    Case 9 ' utilities
                                        Dim sti As Integer = P3.StageNumber
                                        Dim stm As Integer = P3.MaxNumberOfStages
                                        MOD_UNDO.MyBackUp.BackUpProject(P3, 31, Nothing)
                                        Select Case Ns.GetUpperBound(0)
                                            Case 6
                                                ' one bolt
                                                Select Case Ns(5)
                                                    Case 0
                                                    Case 1
                                                        P3.UtilityNetworks(Ns(2)).Items(Ns(4)).Bolts(Ns(6)).SetActive(sti, stm)
                                                End Select
                                            Case 5
                                                ' all items of a kind
                                                Select Case Ns(5)
                                                    Case 0 ' calc items
                                                        ' do nothing
                                                    Case 1   ' all bolts
                                                        For Each bolt In P3.UtilityNetworks(Ns(2)).Items(Ns(4)).Bolts
                                                            bolt.SetActive(sti, stm)
                                                        Next
                                                End Select
                                        End Select
                                        P3.update3DFEM(9) ' effects the 3d space matrix
                                    Case 10 'BW
                                    Case 11 'Water
                                    Case 12
                                        ' For support elements, soil zones, extruded volumes and
                                        ' loads, sti holds MaxNumberOfStages, not the current
                                        ' stage, and serves as the end of the range.
                                        Dim sti As Integer = P3.MaxNumberOfStages
                                        Select Case Ns.GetUpperBound(0)
                                            Case 2
                                                ' Groups take the three-argument SetActive here,
                                                ' from StageNumber to MaxNumberOfStages, with True.
                                                P3.SupportElementGroups(Ns(2)).SetActive(P3.StageNumber, sti, True)
                                            Case 3
                                                P3.SupportElementGroups(Ns(2)).Items(Ns(3)).SetActive(P3.StageNumber, sti, True)
                                        End Select
                                    Case 13
                                        Dim sti As Integer = P3.MaxNumberOfStages
                                        Select Case Ns.GetUpperBound(0)
                                            Case 2 'the soilzone
                                                ' With StageNumber 1 and MaxNumberOfStages 4, the
                                                ' zone is switched on for stages 1 to 4. The rebuild
                                                ' waits for systematic3d.
                                                P3.SoilZones3D(Ns(2)).SetActive(True, P3.StageNumber, sti)
                                                If P3.systematic3d IsNot Nothing Then P3.update3DFEM(0)
                                            Case 3
                                        End Select
                                    Case 14
                                        Dim sti As Integer = P3.MaxNumberOfStages
                                        Select Case Ns.GetUpperBound(0)
                                            Case 2 'the extruded volume
                                                P3.ExtrudedVolumes(Ns(2)).SetActive(True, P3.StageNumber, sti)
                                                If P3.systematic3d IsNot Nothing Then P3.update3DFEM(0)
                                            Case 3
                                        End Select
                                    Case 15 ' loads activity
                                        Dim sti As Integer = P3.MaxNumberOfStages
                                        Select Case Ns.GetUpperBound(0)

                                            Case 3
                                                Select Case Ns(2)
                                                    Case 0 ' member load
                                                        ' Loads are switched on from the current stage
                                                        ' through the last one, and Ns(3) names the load.
                                                        P3.LinearLoads3D(Ns(3)).SetActive(True, P3.StageNumber, sti)
                                                    Case 1 ' group point load
                                                        P3.PointLoadGroups(Ns(3)).SetActive(True, P3.StageNumber, sti)
                                                End Select
                                        End Select
                                        Return False
                                End Select
                            Else
                                Result = False ' do nothing
                            End If

                        ' Disabling everywhere runs the other way, from stage 0 through the
                        ' current stage: with StageNumber 3, stages 0 to 3 are switched off.
                        Case 5 ' user selected to disable a variable every where 
                            If Ns.GetUpperBound(0) >= 1 Then
                                Select Case Ns(1)
                                    Case 0
                                        ' nodes
                                    Case 1
                                        ' node var
                                    Case 2
                                        ' 3d Perimeters
                                    Case 3
                                        ' surfaces.
                                    Case 4
                                        ' wall perimeters 
                                        Dim sti As Integer = P3.StageNumber
                                        MOD_UNDO.MyBackUp.BackUpProject(P3, 24, Nothing)
                                        ' The loop covers 0 to StageNumber inclusive, so stage 3
                                        ' means four passes, with the same depth rules as the
                                        ' single-stage disable.
                                        For sti = 0 To P3.StageNumber
                                            Select Case Ns.GetUpperBound(0)
                                                Case 3  ' wall perimeter only 
                                                    ' Depth 3 is the segment, and depth 5 with Ns(4) = 1
                                                    ' is the wall element.
                                                    P3.WallPerimeters(Ns(2)).SEGS(Ns(3)).StageManager.SetActiveOnStage(sti, False)
                                                Case 5
                                                    Select Case Ns(4)
                                                        Case 0
                                                            ' do nothing.
                                                        Case 1
                                                            P3.WallPerimeters(Ns(2)).SEGS(Ns(3)).SEGS(Ns(5)).StageManager.SetActiveOnStage(sti, False)
                                                    End Select
                                            End Select
                                        Next
                                        P3.update3DFEM(0) ' effects the 3d model (plain ver)
                                    Case 5 ' wale segments
                                    Case 6 ' anchors
                                        Dim sti As Integer = P3.StageNumber
                                        MOD_UNDO.MyBackUp.BackUpProject(P3, 28, Nothing) 'anchor  
                                        Select Case Ns.GetUpperBound(0)
                                            Case 1
                                                For Each anchor3d In P3.Anchors3D
                                                    ' The range (0, sti) runs from the first stage to
                                                    ' the current one.
                                                    anchor3d.SetInActive(0, sti)
                                                Next
                                            Case 2
                                                ' A single anchor is switched off from stage 0
                                                ' through the current stage.
                                                P3.Anchors3D(Ns(2)).SetInActive(0, sti)
                                        End Select
                                        P3.update3DFEM(2) ' effects the 3d model 
                                    Case 7 ' struts
                                        Dim sti As Integer = P3.StageNumber
                                        MOD_UNDO.MyBackUp.BackUpProject(P3, 34, Nothing) 'struts  
                                        Select Case Ns.GetUpperBound(0)
                                            Case 1
                                                For Each strut3d In P3.Struts3D
                                                    ' Struts take the range (0, StageNumber) with False.
                                                    strut3d.SetActiveState(0, sti, False)
                                                Next

                                            Case 2
                                                P3.Struts3D(Ns(2)).SetActiveState(0, sti, False)
                                        End Select
                                        P3.update3DFEM(2) ' effects the 3d model 
                                    Case 8 ' slabs
                                        Dim sti As Integer = P3.StageNumber
                                        MOD_UNDO.MyBackUp.BackUpProject(P3, 35, Nothing) 'slabs  
                                        Select Case Ns.GetUpperBound(0)
                                            Case 1
                                                For Each slab3d In P3.Slabs3D
                                                    slab3d.SetActiveState(0, sti, False)
                                                Next

                                            Case 2
                                                P3.Slabs3D(Ns(2)).SetActiveState(0, sti, False)
                                        End Select
                                        P3.update3DFEM(2) ' effects the 3d model 
                                    Case 9 ' utilities
                                        Dim sti As Integer = P3.StageNumber
                                        MOD_UNDO.MyBackUp.BackUpProject(P3, 31, Nothing)
                                        Select Case Ns.GetUpperBound(0)
                                            Case 6
                                                ' one bolt
                                                Select Case Ns(5)
                                                    Case 0
                                                    Case 1
                                                        ' A single bolt is switched off from stage 0 through
                                                        ' the current stage.
                                                        P3.UtilityNetworks(Ns(2)).Items(Ns(4)).Bolts(Ns(6)).SetInActive(0, sti)
                                                End Select
                                            Case 5
                                                ' all items of a kind
                                                Select Case Ns(5)
                                                    Case 0 ' calc items
                                                        ' do nothing
                                                    Case 1   ' all bolts
                                                        For Each bolt In P3.UtilityNetworks(Ns(2)).Items(Ns(4)).Bolts
                                                            bolt.SetInActive(0, sti)
                                                        Next
                                                End Select
                                        End Select
                                        P3.update3DFEM(9) ' effects the 3d space matrix
                                    Case 10 'BW
                                    Case 11 'Water
                                    Case 12 ' supports 3d elements 
                                        Dim sti As Integer = P3.MaxNumberOfStages
                                        Select Case Ns.GetUpperBound(0)
                                            Case 2
                                                ' Here groups take the three-argument call (0,
                                                ' StageNumber, False), where the single-stage
                                                ' disable used the two-argument form.
                                                P3.SupportElementGroups(Ns(2)).SetActive(0, P3.StageNumber, False)

                                            Case 3
                                                P3.SupportElementGroups(Ns(2)).Items(Ns(3)).SetActive(0, P3.StageNumber, False)
                                        End Select

                                    Case 13
                                        Dim sti As Integer = P3.MaxNumberOfStages
                                        Select Case Ns.GetUpperBound(0)
                                            Case 2 'the soilzone
                                                ' The zone is switched off from stage 0 through the
                                                ' current stage; with StageNumber 2 that is stages
                                                ' 0, 1 and 2.
                                                P3.SoilZones3D(Ns(2)).SetActive(False, 0, P3.StageNumber)
                                                If P3.systematic3d IsNot Nothing Then P3.update3DFEM(0)
                                            Case 3
                                        End Select
                                    Case 14
                                        Dim sti As Integer = P3.MaxNumberOfStages
                                        Select Case Ns.GetUpperBound(0)
                                            Case 2 'the extrudedvolume
                                                P3.ExtrudedVolumes(Ns(2)).SetActive(False, 0, P3.StageNumber)
                                                If P3.systematic3d IsNot Nothing Then P3.update3DFEM(0)
                                            Case 3
                                        End Select
                                    Case 15 ' loads activity
                                        Dim sti As Integer = P3.MaxNumberOfStages
                                        ' Nsc holds the path's upper bound. Only 3 leads to an
                                        ' action, with Ns(2) as the load kind and Ns(3) as the
                                        ' load index.
                                        Dim Nsc As Integer = Ns.GetUpperBound(0)
                                        Select Case Nsc

                                            Case 3
                                                Select Case Ns(2)
                                                    Case 0 ' member load
                                                        ' The linear load is switched off from stage 0
                                                        ' through the current stage.
                                                        P3.LinearLoads3D(Ns(3)).SetActive(False, 0, P3.StageNumber)
                                                    Case 1 ' group point load
                                                        P3.PointLoadGroups(Ns(3)).SetActive(False, 0, P3.StageNumber)
                                                End Select
                                        End Select
                                        ' As in the other stage actions for loads, Return False
                                        ' leaves without rebuilding the model or calling
                                        ' refreshViews.
                                        Return False
                                End Select
                            Else
                                Result = False ' do nothing
                            End If
                    End Select
            End Select
        Catch ex As Exception
            ' Only the exception's message is shown, with an exclamation icon and the program name
            ' as the title. Execution then goes on to refreshViews.
            If Ns IsNot Nothing Then MsgBox(ex.Message, MsgBoxStyle.Exclamation, ModMain.MyProgName)
        End Try
        ' Reached after normal completion and after any exception reported above, but not after
        ' the Return statements inside the branches. Those branches refresh the tree and model
        ' themselves, or not at all. An error while refreshing the views is ignored too.
        Try
            ' refreshViews runs once at the end for every path that did not return earlier, such
            ' as the -1 query, delete paths and stage changes for kinds without a Return.
            refreshViews()
        Catch ex As Exception : End Try

        ' Result is True only when the -1 query matched; every other path that ends here returns
        ' False.
        Return Result
    End Function

End Class

End Namespace
