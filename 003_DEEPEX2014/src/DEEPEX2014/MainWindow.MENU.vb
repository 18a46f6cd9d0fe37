' Walks from the node selected in the 3D project tree up to its root, recording each level's Index
' in Ns so that Ns(level) gives the node's position. When asked, it then uses that path to open
' the edit dialog for the matching part of Project3D. Ns(1), the index of the top-level branch
' under the root, picks the category, deeper entries pick the item, and the array's upper bound
' (the selected depth) picks which dialog opens. An edit typically runs: optional backup, dialog,
' clearing Frame3DisCalculated and calling update3DFEM when values are accepted, then rebuilding
' TREE_3D through Update_TreeALL_3D. Each step sits in an empty Catch, so failures are silently
' dropped and the method still reaches refreshViews and Invalidate, except where the utility
' network branch returns early.
Imports Elegant.Ui
Imports DEEPEX2014
Imports System.Windows.Forms
Imports GMap.NET
Imports GMap.NET.Internals
Imports GMap.NET.MapProviders
Imports netDxf
Imports System
Imports System.Xml.Serialization
Imports System.Net.Http
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports System.Collections.Generic
Imports ZedGraph
Imports System.Runtime.InteropServices.Marshal
Imports System.Data.OleDb

Namespace DEEPEX2014


Partial Public Class DeepMainElegant
    Inherits Form


    ''' <summary>
    ''' Ns is replaced with a new array rather than filled in place, and ByRef hands it back to the
    ''' caller. FollowActionB is ByRef but only read.
    ''' </summary>
    Private Sub SelectedTreeAllPath_3D(ByRef Ns() As Integer, ByRef FollowActionB As Boolean)
        Dim selected_lev, k As Integer
        Dim cap As String
        Try
            ' With nothing selected, SelectedNode is Nothing and this line throws. The empty Catch
            ' below swallows it, so Ns keeps whatever array the caller passed in, and the action
            ' part still runs on that array.
            selected_lev = TREE_3D.SelectedNode.Level
            If selected_lev >= 0 Then
                ' ReDim creates a fresh array of selected_lev + 1 zeros, so Ns.GetUpperBound(0)
                ' equals the selected depth. The action part relies on this to tell a category
                ' header (upper bound 1) from an item beneath it (upper bound 2 or more).
                ReDim Ns(selected_lev)
                Ns(selected_lev) = selected_lev
                Ns(selected_lev) = TREE_3D.SelectedNode.Index
                cap = "LEV:  INDEX" & vbCrLf
                ' Each case fills the slots above the selected one by climbing Parent links: the
                ' parent's Index goes to Ns(level - 1), the grandparent's to Ns(level - 2), and so
                ' on down to Ns(0). Example: a level-3 node with Index 1, parent Index 2,
                ' grandparent Index 4 and root Index 0 yields Ns = {0, 4, 2, 1}, which the action
                ' part reads as segment 1 of wall perimeter 2. Depths beyond 7 match no case and
                ' leave the ancestor slots at zero.
                Select Case selected_lev
                    ' A root node has no ancestors, so the Ns(0) already written is the whole
                    ' path.
                    Case 0
                    Case 1
                        k = TREE_3D.SelectedNode.Parent.Index
                        Ns(0) = k
                    Case 2
                        k = TREE_3D.SelectedNode.Parent.Index
                        Ns(1) = k
                        k = TREE_3D.SelectedNode.Parent.Parent.Index
                        Ns(0) = k
                    Case 3 'coord
                        k = TREE_3D.SelectedNode.Parent.Index
                        Ns(2) = k
                        k = TREE_3D.SelectedNode.Parent.Parent.Index
                        Ns(1) = k
                        k = TREE_3D.SelectedNode.Parent.Parent.Parent.Index
                        Ns(0) = k
                    Case 4
                        k = TREE_3D.SelectedNode.Parent.Index
                        Ns(3) = k
                        k = TREE_3D.SelectedNode.Parent.Parent.Index
                        Ns(2) = k
                        k = TREE_3D.SelectedNode.Parent.Parent.Parent.Index
                        Ns(1) = k
                        k = TREE_3D.SelectedNode.Parent.Parent.Parent.Parent.Index
                        Ns(0) = k
                    Case 5
                        Ns(5) = TREE_3D.SelectedNode.Index
                        k = TREE_3D.SelectedNode.Parent.Index
                        Ns(4) = k
                        k = TREE_3D.SelectedNode.Parent.Parent.Index
                        Ns(3) = k
                        k = TREE_3D.SelectedNode.Parent.Parent.Parent.Index
                        Ns(2) = k
                        k = TREE_3D.SelectedNode.Parent.Parent.Parent.Parent.Index
                        Ns(1) = k
                        k = TREE_3D.SelectedNode.Parent.Parent.Parent.Parent.Parent.Index
                        Ns(0) = k
                    Case 6
                        Ns(6) = TREE_3D.SelectedNode.Index
                        k = TREE_3D.SelectedNode.Parent.Index
                        Ns(5) = k
                        k = TREE_3D.SelectedNode.Parent.Parent.Index
                        Ns(4) = k
                        k = TREE_3D.SelectedNode.Parent.Parent.Parent.Index
                        Ns(3) = k
                        k = TREE_3D.SelectedNode.Parent.Parent.Parent.Parent.Index
                        Ns(2) = k
                        k = TREE_3D.SelectedNode.Parent.Parent.Parent.Parent.Parent.Index
                        Ns(1) = k
                        k = TREE_3D.SelectedNode.Parent.Parent.Parent.Parent.Parent.Parent.Index
                        Ns(0) = k
                    Case 7
                        Ns(7) = TREE_3D.SelectedNode.Index
                        k = TREE_3D.SelectedNode.Parent.Index
                        Ns(6) = k
                        k = TREE_3D.SelectedNode.Parent.Parent.Index
                        Ns(5) = k
                        k = TREE_3D.SelectedNode.Parent.Parent.Parent.Index
                        Ns(4) = k
                        k = TREE_3D.SelectedNode.Parent.Parent.Parent.Parent.Index
                        Ns(3) = k
                        k = TREE_3D.SelectedNode.Parent.Parent.Parent.Parent.Parent.Index
                        Ns(2) = k
                        k = TREE_3D.SelectedNode.Parent.Parent.Parent.Parent.Parent.Parent.Index
                        Ns(1) = k
                        k = TREE_3D.SelectedNode.Parent.Parent.Parent.Parent.Parent.Parent.Parent.Index
                        Ns(0) = k
                End Select
                For k = 0 To selected_lev
                    cap = cap & k & "  " & Ns(k) & vbCrLf
                Next
            End If
        Catch ex As Exception
        End Try
        ' When FollowActionB is False, the method only produces the path in Ns. It opens no dialog
        ' and leaves the tree and the views untouched.
        If FollowActionB Then
            'HANDLE TREE MOVE ACTION
            Try
                Dim FRMNODES As FRM_Nodes
                Dim FRMNODES_VAR As FRM_NodesVAR
                Dim FRM3Dperimeters As FRM_3DPerimeters
                Dim FRM3Dsurface As FRM_3DSurface
                Dim FRMload As FRM_LinearLoading
                ' A root selection (upper bound 0) opens no dialog but still falls through to the
                ' view refresh. The branch conditions below use And, which evaluates both operands
                ' even when the depth test is False. Any exception from the collection access
                ' beside it therefore lands in the outer Catch.
                If Ns.GetUpperBound(0) > 0 Then
                    ' Ns(1) is the Index of the top-level branch under the root, so the order of
                    ' those branches in TREE_3D has to match these case numbers. The cases are not
                    ' in numeric order; 15 and 11 appear among the lower numbers.
                    Select Case Ns(1)
                        Case 0
                            ' Node editing needs an item-level selection and at least one entry in
                            ' NODES; Count - 1 >= 0 is the same test as Count > 0.
                            If Ns.GetUpperBound(0) > 1 And Project3D.NODES.Count - 1 >= 0 Then
                                ' The backup is requested before the dialog is built, so whatever
                                ' it records predates the edit. The second argument differs from
                                ' one category to another.
                                MyBackUp.BackUpProject(Project3D, 20, Nothing)
                                FRMNODES = New FRM_Nodes
                                ' GetValues returning True clears Frame3DisCalculated, so the 3D
                                ' frame results count as stale. A False result leaves the flag as
                                ' it was, but the tree is rebuilt either way.
                                If FRMNODES.GetValues Then Project3D.Frame3DisCalculated = False
                                Try
                                    ' The tree is rebuilt in two calls with the flag arguments
                                    ' swapped. The same pair recurs in several branches, while
                                    ' others call only one of the two forms.
                                    Update_TreeALL_3D(TREE_3D, True, Ns(1), False)
                                    Update_TreeALL_3D(TREE_3D, False, Ns(1), True)
                                Catch ex As Exception
                                End Try
                            End If
                        ' Variable nodes open the same FRM_NodesVAR dialog whether the header or
                        ' an item is selected. Only an item selection requires NODES_VAR to exist,
                        ' and this category takes no backup.
                        Case 1
                            If Ns.GetUpperBound(0) > 1 Then
                                If Project3D.NODES_VAR IsNot Nothing Then
                                    FRMNODES_VAR = New FRM_NodesVAR
                                    If FRMNODES_VAR.GetValues Then Project3D.Frame3DisCalculated = False
                                    Try
                                        Update_TreeALL_3D(TREE_3D, True, Ns(1), False)
                                        Update_TreeALL_3D(TREE_3D, False, Ns(1), True)
                                    Catch ex As Exception
                                    End Try
                                End If
                            Else
                                FRMNODES_VAR = New FRM_NodesVAR
                                If FRMNODES_VAR.GetValues Then Project3D.Frame3DisCalculated = False
                                Try
                                    Update_TreeALL_3D(TREE_3D, True, Ns(1), False)
                                    Update_TreeALL_3D(TREE_3D, False, Ns(1), True)
                                Catch ex As Exception
                                End Try
                            End If
                        Case 2
                            ' Perimeters need at least one entry in Perimeters3D, and the dialog
                            ' receives Ns(2), the selected perimeter's index.
                            If Ns.GetUpperBound(0) > 1 And Project3D.Perimeters3D.Count > 0 Then
                                MyBackUp.BackUpProject(Project3D, 22, Nothing)
                                FRM3Dperimeters = New FRM_3DPerimeters(Ns(2))
                                If FRM3Dperimeters.GetValues Then Project3D.Frame3DisCalculated = False
                                Try
                                    Update_TreeALL_3D(TREE_3D, True, Ns(1), False)
                                    Update_TreeALL_3D(TREE_3D, False, Ns(1), True)
                                Catch ex As Exception
                                End Try
                            End If
                        Case 3
                            If Ns.GetUpperBound(0) > 1 And Project3D.NODES.Count - 1 >= 0 Then
                                MyBackUp.BackUpProject(Project3D, 23, Nothing)
                                ' Surfaces use FRM_3DSurface with the Surfaces3D collection and
                                ' True. The stage count is read from DesignSections(0), so at
                                ' least one design section must exist, or the outer Catch ends the
                                ' action.
                                FRM3Dsurface = New FRM_3DSurface(Ns(2), Project3D.DesignSections(0).GetNumberOfStages, Project3D.Surfaces3D, True)
                                If FRM3Dsurface.GetValues Then Project3D.Frame3DisCalculated = False
                                Try
                                    Update_TreeALL_3D(TREE_3D, True, Ns(1), False)
                                    Update_TreeALL_3D(TREE_3D, False, Ns(1), True)
                                Catch ex As Exception
                                End Try
                            End If


                        ' Loads need depth 3. Ns(2) picks the load kind under this branch (0 for
                        ' linear loads, 1 for point load groups) and Ns(3) picks the item within
                        ' it.
                        Case 15
                            If Ns.GetUpperBound(0) >= 3 Then
                                Select Case Ns(2)
                                    Case 0
                                        ' The item is taken from LinearLoads3D, handed to the
                                        ' dialog and stored back at the same index. Ns(3)
                                        ' therefore has to be a valid index into LinearLoads3D, or
                                        ' the outer Catch ends the action.
                                        Dim linear_loadsL As List(Of LinearLoad) = Project3D.LinearLoads3D
                                        Dim linear_loadL As LinearLoad = linear_loadsL(Ns(3))
                                        Dim form As New FRM_LinearLoading(linear_loadL, Project3D.StageNumber, True, True)
                                        linear_loadsL(Ns(3)) = linear_loadL
                                        FRMload = form
                                        If FRMload.GetVals Then
                                            Try
                                                ' The refresh uses the literal 15 here, and 16 for
                                                ' point load groups, rather than Ns(1). It runs only
                                                ' when GetVals reports accepted values, and loads
                                                ' never touch Frame3DisCalculated.
                                                Update_TreeALL_3D(TREE_3D, False, 15, True)
                                            Catch ex As Exception
                                            End Try
                                        End If

                                    ' Point load groups follow the same take, edit and store-back
                                    ' pattern on PointLoadGroups, passing the project's
                                    ' StageNumber to FRM_LoadGroup.
                                    Case 1
                                        Dim point_load_groupsL As List(Of LoadGroup) = Project3D.PointLoadGroups
                                        Dim point_load_groupL As LoadGroup = point_load_groupsL(Ns(3))
                                        Dim form As New FRM_LoadGroup(point_load_groupL, Project3D.StageNumber, True, True)
                                        point_load_groupsL(Ns(3)) = point_load_groupL
                                        Dim frmLoadG As FRM_LoadGroup = form
                                        If frmLoadG.GetVals Then
                                            Try
                                                Update_TreeALL_3D(TREE_3D, False, 16, True)
                                            Catch ex As Exception
                                            End Try
                                        End If
                                End Select
                            End If
                        Case 11
                            If Ns.GetUpperBound(0) > 1 And Project3D.NODES.Count - 1 >= 0 Then
                                MyBackUp.BackUpProject(Project3D, 26, Nothing)
                                ' Water shares the surface dialog and the same preconditions,
                                ' including the check on NODES rather than on Water3D. It passes
                                ' Water3D and False, and takes its own backup argument.
                                FRM3Dsurface = New FRM_3DSurface(Ns(2), Project3D.DesignSections(0).GetNumberOfStages, Project3D.Water3D, False)
                                If FRM3Dsurface.GetValues Then Project3D.Frame3DisCalculated = False
                                Try
                                    Update_TreeALL_3D(TREE_3D, True, Ns(1), False)
                                    Update_TreeALL_3D(TREE_3D, False, Ns(1), True)
                                Catch ex As Exception
                                End Try
                            End If
                        Case 4
                            ' Walls require depth 3 or more and at least one wall perimeter. Ns(2)
                            ' is the perimeter and Ns(3) the segment.
                            If Ns.GetUpperBound(0) > 2 And Project3D.WallPerimeters.Count > 0 Then
                                ' Depth 3 edits a whole segment, and depth 5 edits layer Ns(5) of
                                ' segment Ns(3). A depth-4 selection opens nothing but still
                                ' reaches the tree rebuild below.
                                Select Case Ns.GetUpperBound(0)
                                    Case 3
                                        Dim selected_element As Integer = Ns(3)
                                        Dim selected_part As Integer
                                        MyBackUp.BackUpProject(Project3D, 24, Nothing)
                                        ' selected_part is never assigned before this call, so it
                                        ' goes in as 0.
                                        Dim formFEMel As New FRM_3dWallSegment(Project3D.WallPerimeters(Ns(2)).SEGS(selected_element), Ns(2), selected_element, selected_part)
                                        If formFEMel.GetVals Then
                                            Project3D.Frame3DisCalculated = False
                                            Project3D.update3DFEM(1)
                                        End If
                                    Case 5
                                        Dim selected_element As Integer = Ns(3)
                                        Dim selected_layer As Integer = Ns(5)
                                        MyBackUp.BackUpProject(Project3D, 24, Nothing)
                                        ' The layer dialog receives both the layer and the segment
                                        ' that owns it, both read from WallPerimeters(Ns(2)).
                                        Dim formFEMel As New FRM_WallElement3D(Project3D.WallPerimeters(Ns(2)).SEGS(selected_element).SEGS(selected_layer), Project3D.WallPerimeters(Ns(2)).SEGS(selected_element))
                                        If formFEMel.GetVals Then
                                            Project3D.Frame3DisCalculated = False
                                            Project3D.update3DFEM(1)
                                        End If
                                End Select
                                ' The tree is rebuilt after either dialog, whether or not values
                                ' were accepted.
                                Try
                                    Update_TreeALL_3D(TREE_3D, True, Ns(1), False)
                                Catch ex As Exception
                                End Try
                            End If
                        ' Wales: an item selection edits one wale segment, while a header
                        ' selection (depth 1) edits the whole collection.
                        Case 5
                            If Ns.GetUpperBound(0) > 1 Then
                                MyBackUp.BackUpProject(Project3D, 36, Nothing)
                                ' The last path entry, Ns(upper bound), is passed as the segment
                                ' index, so the selected node's own Index is used whatever its
                                ' depth.
                                Dim Form_3Dwales As New FRM_3DWaleSegment(Ns(Ns.GetUpperBound(0)))
                                ' RegenAllHYD is checked before GetVals. When it is set, a new
                                ' WaleSegment is created only to call AutoGenerateHYDwale over
                                ' Project3D.WaleSegments.
                                If Form_3Dwales.RegenAllHYD Then
                                    Dim wale_segment As New WaleSegment(True, Project3D)
                                    wale_segment.AutoGenerateHYDwale(Project3D.WaleSegments, Project3D)
                                End If
                                If Form_3Dwales.GetVals Then
                                    Project3D.Frame3DisCalculated = False
                                    Project3D.update3DFEM(2)
                                End If
                                Try
                                    Update_TreeALL_3D(TREE_3D, True, Ns(1), False)
                                    Update_TreeALL_3D(TREE_3D, False, Ns(1), True)
                                Catch ex As Exception
                                End Try
                            ElseIf Ns.GetUpperBound(0) = 1 Then
                                ' For a header selection, the whole-collection dialog
                                ' FRM_WaleSegments is opened with no index.
                                MyBackUp.BackUpProject(Project3D, 36, Nothing)
                                Dim Form_3DwalesALL As New FRM_WaleSegments
                                If Form_3DwalesALL.GetValues Then
                                    Project3D.Frame3DisCalculated = False
                                    Project3D.update3DFEM(2)
                                End If
                                Try
                                    Update_TreeALL_3D(TREE_3D, True, Ns(1), False)
                                    Update_TreeALL_3D(TREE_3D, False, Ns(1), True)
                                Catch ex As Exception
                                End Try
                            End If
                        Case 6
                            ' Anchors: both the item and the header selection open FRM_3DAnchors
                            ' on the full Anchors3D collection, so no anchor index is passed, and
                            ' only the first form of the tree rebuild follows.
                            If Ns.GetUpperBound(0) > 1 Then
                                MyBackUp.BackUpProject(Project3D, 28, Nothing)
                                Dim FRM3Danchors As New FRM_3DAnchors(Project3D.Anchors3D)
                                If FRM3Danchors.GetValues Then
                                    Project3D.Frame3DisCalculated = False
                                    Project3D.update3DFEM(2)
                                End If
                                Try
                                    Update_TreeALL_3D(TREE_3D, True, Ns(1), False)
                                Catch ex As Exception
                                End Try
                            ElseIf Ns.GetUpperBound(0) = 1 Then
                                MyBackUp.BackUpProject(Project3D, 28, Nothing)
                                Dim FRM3Danchors As New FRM_3DAnchors(Project3D.Anchors3D)
                                If FRM3Danchors.GetValues Then
                                    Project3D.Frame3DisCalculated = False
                                    Project3D.update3DFEM(2)
                                End If
                                Try
                                    Update_TreeALL_3D(TREE_3D, True, Ns(1), False)
                                Catch ex As Exception
                                End Try
                            End If
                        ' Struts pass Ns(2) to FRM_3DStruts for an item selection and -1 for a
                        ' header selection, together with Struts3D and the whole project.
                        Case 7
                            If Ns.GetUpperBound(0) > 1 Then
                                MyBackUp.BackUpProject(Project3D, 34, Nothing)
                                Dim FRM3Dstruts As New FRM_3DStruts(Ns(2), Project3D.Struts3D, Project3D)
                                If FRM3Dstruts.GetValues Then
                                    Project3D.Frame3DisCalculated = False
                                    Project3D.update3DFEM(2)
                                End If
                                Try
                                    Update_TreeALL_3D(TREE_3D, True, Ns(1), False)
                                Catch ex As Exception
                                End Try
                            ElseIf Ns.GetUpperBound(0) = 1 Then
                                MyBackUp.BackUpProject(Project3D, 34, Nothing)
                                Dim FRM3Dstruts As New FRM_3DStruts(-1, Project3D.Struts3D, Project3D)
                                If FRM3Dstruts.GetValues Then
                                    Project3D.Frame3DisCalculated = False
                                    Project3D.update3DFEM(2)
                                End If
                                Try
                                    Update_TreeALL_3D(TREE_3D, True, Ns(1), False)
                                Catch ex As Exception
                                End Try
                            End If
                        ' Slabs follow the struts pattern (Ns(2) or -1) but take no backup. The
                        ' item and header selections rebuild the tree with opposite flag
                        ' arguments.
                        Case 8
                            If Ns.GetUpperBound(0) > 1 Then
                                Dim FRMformation As New FRM_3Dslabs(Ns(2), Project3D.DesignSections(0).GetNumberOfStages)
                                If FRMformation.GetValues Then
                                    Project3D.Frame3DisCalculated = False
                                    Project3D.update3DFEM(2)
                                End If
                                Try
                                    Update_TreeALL_3D(TREE_3D, False, Ns(1), True)
                                Catch ex As Exception
                                End Try
                            ElseIf Ns.GetUpperBound(0) = 1 Then
                                Dim FRMformation As New FRM_3Dslabs(-1, Project3D.DesignSections(0).GetNumberOfStages)
                                If FRMformation.GetValues Then
                                    Project3D.Frame3DisCalculated = False
                                    Project3D.update3DFEM(2)
                                End If
                                Try
                                    Update_TreeALL_3D(TREE_3D, True, Ns(1), False)
                                Catch ex As Exception
                                End Try
                            End If
                        ' Utility networks: Ns(2) is the network, Ns(4) the item within it, and
                        ' the depth chooses the dialog. For depths above 1 this branch leaves
                        ' through Exit Sub, so refreshViews and Invalidate do not run afterwards.
                        Case 9
                            If Ns.GetUpperBound(0) > 1 Then
                                Select Case Ns.GetUpperBound(0)
                                    Case 6
                                        ' At depth 6, Ns(5) picks the group under the item. Only
                                        ' group 1 (bolts) opens a dialog, with Ns(6) as the bolt
                                        ' index; group 0 and any other value do nothing.
                                        Select Case Ns(5)
                                            'One Network: Utility Network
                                            Case 0
                                            Case 1 'Bolt
                                                Dim utility_Item_index, bolt_Index As Integer
                                                utility_Item_index = Ns(4)
                                                bolt_Index = Ns(6)
                                                Dim bolts3DList As List(Of Anchor3D) = Project3D.UtilityNetworks(Ns(2)).Items(utility_Item_index).Bolts
                                                Dim bolt3D As Anchor3D = bolts3DList(bolt_Index)
                                                Dim form3Danchors As New FRM_3DAnchors(bolt3D)
                                                bolts3DList(bolt_Index) = bolt3D
                                                Dim form3D_bolt As FRM_3DAnchors = form3Danchors
                                                If form3D_bolt.GetValues Then
                                                    ' On acceptance, the node's Name property, not its
                                                    ' Text, is set to the bolt index and name. For
                                                    ' example, bolt 3 named A gives "3: A".
                                                    TREE_3D.SelectedNode.Name = Ns(6) & ": " & Project3D.UtilityNetworks(Ns(2)).Items(utility_Item_index).Bolts(Ns(6)).Name
                                                    Project3D.update3DFEM(9)
                                                End If
                                        End Select
                                    ' At depth 7, Ns(6) picks a calculation item and Ns(7) picks a
                                    ' cut or section of it. The dialog edits the StageProperties
                                    ' found there.
                                    Case 7
                                        Dim utility_Item_index As Integer
                                        utility_Item_index = Ns(4)
                                        ' When the first section has cuts, a Ns(7) below the cut
                                        ' count selects that cut, and any value at or past it
                                        ' selects the outer boundary of Sections(0). For example,
                                        ' with 3 cuts, Ns(7) = 2 edits cut 2 and Ns(7) = 3 edits
                                        ' the outer boundary.
                                        If Project3D.UtilityNetworks(Ns(2)).Items(utility_Item_index).CalcItems(Ns(6)).Sections(0).Cuts.Count > 0 Then
                                            If Ns(7) >= Project3D.UtilityNetworks(Ns(2)).Items(utility_Item_index).CalcItems(Ns(6)).Sections(0).Cuts.Count Then
                                                Dim form_outer As New FRM_ItemStageProperties(Project3D.UtilityNetworks(Ns(2)).Items(utility_Item_index).CalcItems(Ns(6)).Sections(0).outer.StageProperties, Project3D.MaxNumberOfStages, 0, 2)
                                                If form_outer.getVals Then
                                                    Project3D.update3DFEM(9)
                                                End If
                                            Else
                                                ' Cuts open the dialog with final argument 1,
                                                ' whereas the outer boundary above uses 2.
                                                Dim form_inners As New FRM_ItemStageProperties(Project3D.UtilityNetworks(Ns(2)).Items(utility_Item_index).CalcItems(Ns(6)).Sections(0).Cuts(Ns(7)).StageProperties, Project3D.MaxNumberOfStages, 0, 1)
                                                If form_inners.getVals Then
                                                    Project3D.update3DFEM(9)
                                                End If
                                            End If
                                        Else
                                            ' Without cuts, Ns(7) indexes Sections directly and
                                            ' the outer boundary is always edited. The section's
                                            ' Type decides the final argument: 2 for Type 0 or 1,
                                            ' and 1 otherwise.
                                            Dim calcItemsec As SectionForExtraction = Project3D.UtilityNetworks(Ns(2)).Items(utility_Item_index).CalcItems(Ns(6)).Sections(Ns(7))
                                            If calcItemsec.Type = 0 Or calcItemsec.Type = 1 Then
                                                Dim form_outer As New FRM_ItemStageProperties(Project3D.UtilityNetworks(Ns(2)).Items(utility_Item_index).CalcItems(Ns(6)).Sections(Ns(7)).outer.StageProperties, Project3D.MaxNumberOfStages, 0, 2)
                                                If form_outer.getVals Then
                                                    Project3D.update3DFEM(9)
                                                End If
                                            Else
                                                Dim form_outer As New FRM_ItemStageProperties(Project3D.UtilityNetworks(Ns(2)).Items(utility_Item_index).CalcItems(Ns(6)).Sections(Ns(7)).outer.StageProperties, Project3D.MaxNumberOfStages, 0, 1)
                                                If form_outer.getVals Then
                                                    Project3D.update3DFEM(9)
                                                End If
                                            End If
                                        End If
                                    ' Any other depth above 1 edits the whole network in
                                    ' FRM_Tunnel3D, storing the network back at Ns(2) after the
                                    ' dialog is constructed. Only accepted values trigger
                                    ' update3DFEM(9) and the tree rebuild.
                                    Case Else
                                        Dim utilityNet As UtilityNetwork = Project3D.UtilityNetworks(Ns(2))
                                        Dim FRM_tunnel As New FRM_Tunnel3D(utilityNet, 0)
                                        Project3D.UtilityNetworks(Ns(2)) = utilityNet
                                        Dim frmT As FRM_Tunnel3D = FRM_tunnel
                                        If frmT.GetVals Then
                                            Project3D.update3DFEM(9)
                                            Try
                                                Update_TreeALL_3D(TREE_3D, True, Ns(1), False)
                                            Catch ex As Exception
                                            End Try
                                        End If
                                End Select
                                ' Returns before the refresh at the end. A depth-1 selection skips
                                ' this If and falls through to the refresh instead.
                                Exit Sub
                            End If
                        Case 10
                            If Ns.GetUpperBound(0) > 1 Then
                                ' Basement walls take no backup. The wall at Ns(2) goes to
                                ' FRM_BasementWall with the whole project and is stored back at
                                ' the same index. update3DFEM(1) and the rebuild share one Try, so
                                ' if update3DFEM throws, the tree is not rebuilt.
                                Dim bwL As BasementWall = Project3D.BasementWalls(Ns(2))
                                Dim form_BW As New FRM_BasementWall(bwL, Project3D)
                                Project3D.BasementWalls(Ns(2)) = bwL
                                Dim frmBW As FRM_BasementWall = form_BW
                                If frmBW.GetVals Then
                                    Try
                                        Project3D.update3DFEM(1)
                                        Update_TreeALL_3D(TREE_3D, True, Ns(1), False)
                                    Catch ex As Exception
                                    End Try
                                End If
                            End If
                        Case 12
                            If Ns.GetUpperBound(0) > 2 And Project3D.SupportElementGroups.Count > 0 Then
                                ' Support elements need depth 3: Ns(2) is the group and Ns(3) the
                                ' element. The element opens its own form through
                                ' HandleFormLaunch, which reports back through anyChanges.
                                Dim selected_strut_element As Integer = Ns(3)
                                Dim stage_index As Integer = Project3D.StageNumber
                                MyBackUp.BackUpProject(Project3D, 40, Nothing)
                                Dim strutElementL As SupportElement = Project3D.SupportElementGroups(Ns(2)).Items(selected_strut_element)
                                Dim anyChanges As Boolean
                                ' anyChanges starts False, and update3DFEM(2) runs only if it is
                                ' True after this call; the tree is rebuilt either way.
                                strutElementL.HandleFormLaunch(0, stage_index, anyChanges, Project3D.DesignSections(0), True)
                                Try
                                    If anyChanges Then
                                        Project3D.update3DFEM(2)
                                    End If
                                    Update_TreeALL_3D(TREE_3D, True, Ns(1), False)
                                Catch ex As Exception
                                End Try
                            End If
                        Case 13
                            ' Soil zones here, and extruded volumes in Case 14, both edit a
                            ' SoilZone3D in FRM_SoilZone3D for the current StageNumber. They
                            ' differ only in the source collection and the backup argument, and
                            ' both refresh with update3DFEM(11).
                            If Ns.GetUpperBound(0) > 1 And Project3D.SoilZones3D.Count > 0 Then
                                Dim stage_index As Integer = Project3D.StageNumber
                                MyBackUp.BackUpProject(Project3D, 41, Nothing)
                                Dim selected_zone As Integer = Ns(2)
                                Dim soilZoneL As SoilZone3D = Project3D.SoilZones3D(selected_zone)
                                Dim form As New FRM_SoilZone3D(soilZoneL, Project3D.StageNumber)
                                Project3D.SoilZones3D(selected_zone) = soilZoneL
                                Dim soilForm As FRM_SoilZone3D = form
                                If soilForm.GetVals Then
                                    Try
                                        Project3D.update3DFEM(11)
                                        Update_TreeALL_3D(TREE_3D, True, Ns(1), False)
                                    Catch ex As Exception
                                    End Try
                                End If
                            End If
                        Case 14
                            If Ns.GetUpperBound(0) > 1 And Project3D.ExtrudedVolumes.Count > 0 Then
                                Dim stage_index As Integer = Project3D.StageNumber
                                MyBackUp.BackUpProject(Project3D, 43, Nothing)
                                Dim selected_zone As Integer = Ns(2)
                                ' Extruded volumes are typed as SoilZone3D and go through the same
                                ' take, edit and store-back sequence as soil zones, indexed by
                                ' Ns(2).
                                Dim soilZoneL As SoilZone3D = Project3D.ExtrudedVolumes(selected_zone)
                                Dim form As New FRM_SoilZone3D(soilZoneL, Project3D.StageNumber)
                                Project3D.ExtrudedVolumes(selected_zone) = soilZoneL
                                Dim soilForm As FRM_SoilZone3D = form
                                If soilForm.GetVals Then
                                    Try
                                        Project3D.update3DFEM(11)
                                        Update_TreeALL_3D(TREE_3D, True, Ns(1), False)
                                    Catch ex As Exception
                                    End Try
                                End If
                            End If
                    End Select
                End If
            Catch ex As Exception
            End Try
            'update windows
            Try
                ' Reached after every branch except the utility network edits, and also after any
                ' exception caught above, so the views are refreshed even when an edit failed part
                ' way.
                refreshViews()
            Catch ex As Exception
            End Try
            ' Invalidate queues a repaint of the main form and sits outside the Try, so it runs
            ' even when refreshViews throws.
            Me.Invalidate()
        End If
    End Sub

End Class

End Namespace
