' Turns the node selected in TREE_ALL into a path of sibling indices, one per tree level. When
' asked, it also opens the editor that matches that path, then refreshes the tree and the views.
' SelectedTreeAllPath first fills the caller's Ns array by walking Parent links up from the
' selected node. It then dispatches on Ns(0), the top-level group, and on deeper entries for
' section, category and item. Most branches construct an editor form, some after a project backup,
' dispose it, and rebuild part of the tree through Update_TreeALL with a branch-specific integer.
' Errors at each step are caught and swallowed, so a bad path still ends in the final view
' refresh.
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports System.Math
Imports OpenTK
Imports OpenTK.Graphics.OpenGL
Imports Elegant.Ui
Imports DevExpress.XtraPrinting

Namespace DEEPEX2014
Partial Public Class DeepMainElegant
  Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Ns is ByRef so the caller receives the path, resized to one entry per level from the root
    ''' down to the selected node. FollowActionB is only read: False computes the path alone, True
    ''' also opens the matching editor. If no node is selected the path step throws, Ns keeps
    ''' whatever the caller passed, and the dispatch either reads that array or fails into its own
    ''' handler.
    ''' </summary>
    Private Sub SelectedTreeAllPath(ByRef Ns() As Integer, ByRef FollowActionB As Boolean)
        ' NS_Index4 holds the selected node's level, which sets the array size. The other three
        ' take ancestor indices and are reused later as a loop counter and as scratch values.
        Dim NS_Index1, NS_Index2, NS_Index3, NS_Index4 As Integer
        ' TXT accumulates a two-column level/index listing of the path, starting with a header
        ' row.
        Dim TXT As String = ""
        ' BASICC stays False in every shown path and is passed unchanged to the quick-wall and
        ' support editors.
        Dim BASICC As Boolean = False
        ' DISPLAY TREE PATH
        Try
            ' Level is zero for a root node, so a node three steps below a root has level 3 and
            ' yields a four-entry path.
            NS_Index4 = TREE_ALL.SelectedNode.Level
            If NS_Index4 >= 0 Then
                ' ReDim without Preserve discards the caller's old contents, so GetUpperBound(0)
                ' afterwards equals the selected node's level. The dispatch below relies on that
                ' bound to tell a category node from an item node.
                ReDim Ns(0 To NS_Index4)
                Ns(NS_Index4) = NS_Index4
                ' The last entry is the selected node's position among its siblings, not an
                ' identifier, so reordering tree items changes which object a path points at.
                Ns(NS_Index4) = TREE_ALL.SelectedNode.Index
                TXT = "LEV:  INDEX" & vbNewLine
                ' Each deeper level walks one more Parent link, writing ancestors from the nearest
                ' upward. Example: a level-3 item with index 4, parent index 2, grandparent index
                ' 1 and root index 0 gives Ns = {0, 1, 2, 4}. Levels above 4 match no Case, so
                ' only their last entry is set and the rest stay 0.
                Select Case NS_Index4
                    ' A root node needs no walk; its own index, already in Ns(0), selects the
                    ' group.
                    Case 0 'NOTHING TO DO DEEP ITEM
                    Case 1
                        NS_Index1 = TREE_ALL.SelectedNode.Parent.Index
                        Ns(0) = NS_Index1
                    Case 2
                        NS_Index2 = TREE_ALL.SelectedNode.Parent.Index
                        Ns(1) = NS_Index2
                        NS_Index1 = TREE_ALL.SelectedNode.Parent.Parent.Index
                        Ns(0) = NS_Index1
                    Case 3
                        NS_Index3 = TREE_ALL.SelectedNode.Parent.Index
                        Ns(2) = NS_Index3
                        NS_Index2 = TREE_ALL.SelectedNode.Parent.Parent.Index
                        Ns(1) = NS_Index2
                        NS_Index1 = TREE_ALL.SelectedNode.Parent.Parent.Parent.Index
                        Ns(0) = NS_Index1
                    ' At level 4 the whole chain up to the root is recorded; the dispatch
                    ' distinguishes this depth only in the design-section walls category, where it
                    ' reads the node's Tag.
                    Case 4
                        NS_Index3 = TREE_ALL.SelectedNode.Parent.Index
                        Ns(3) = NS_Index3
                        NS_Index3 = TREE_ALL.SelectedNode.Parent.Parent.Index
                        Ns(2) = NS_Index3
                        NS_Index2 = TREE_ALL.SelectedNode.Parent.Parent.Parent.Index
                        Ns(1) = NS_Index2
                        NS_Index1 = TREE_ALL.SelectedNode.Parent.Parent.Parent.Parent.Index
                        Ns(0) = NS_Index1
                End Select
                ' Writes one row per level, level number then sibling index; the loop reuses
                ' NS_Index1 after its ancestor value has already been stored in Ns.
                For NS_Index1 = 0 To NS_Index4
                    TXT = TXT & NS_Index1 & "  " & Ns(NS_Index1) & vbNewLine
                Next
            End If
        Catch ex As Exception
        End Try
        ' Runs only when requested. Any exception inside the dispatch, including a read of a path
        ' entry beyond the array's bound, is swallowed by the outer handler, after which the views
        ' are still refreshed.
        If FollowActionB Then
            Try
                ' Ns(0) is the index of the top-level tree group and each Case handles one group;
                ' a root index with no Case opens nothing and goes straight to the refresh.
                Select Case Ns(0)
                    Case 0
                        ' Under root 0, Ns(1) is the design section, Ns(2) the category inside it
                        ' and Ns(3) the item. A category node with no item below it opens nothing;
                        ' the design section's own node shows the section's view.
                        If Ns(1) >= 0 Then
                            ' Only the section node itself, a path of two entries, adds a view;
                            ' such a path has no category entry, so none of the category handling
                            ' below runs for it.
                            If Ns.GetUpperBound(0) = 1 Then AddNewViewForDS(Ns(1))
                            ' Ns(2) is the category under the section. Most categories act only
                            ' when an item below them is selected, meaning a path of at least four
                            ' entries (upper bound above 2).
                            Select Case Ns(2)
                                Case 0
                                    ' Stage items are edited by SelectedTreeStageEdit, which
                                    ' receives the item position, the section object, the section
                                    ' index and the tree.
                                    If Ns.GetUpperBound(0) > 2 Then SelectedTreeStageEdit(Ns(3), Project3D.DesignSections(Ns(1)), Ns(1), TREE_ALL)
                                Case 1
                                    TXT = TXT
                                    ' An upper bound of exactly 3 means a wall directly under the
                                    ' category, identified by its position Ns(3) and opened with
                                    ' False as the last argument; a deeper node is opened with
                                    ' True instead.
                                    If Ns.GetUpperBound(0) = 3 Then
                                        Dim amigofrm As New FRM_QuickWall(Ns(1), Ns(3), BASICC, False)
                                        Try
                                            amigofrm.Dispose()
                                        Catch ex As Exception

                                        End Try

                                    ElseIf Ns.GetUpperBound(0) > 3 Then
                                        ' One level deeper the position is not used; the wall
                                        ' identifier comes from the node's Tag. CInt turns a
                                        ' numeric Tag such as "12" into 12, while a non-numeric
                                        ' Tag throws and ends in the outer handler.
                                        Dim WallIDDOIT As Integer = CInt(TREE_ALL.SelectedNode.Tag)
                                        Dim amigofrm As New FRM_QuickWall(Ns(1), WallIDDOIT, BASICC, True)
                                        Try
                                            amigofrm.Dispose()
                                        Catch ex As Exception

                                        End Try
                                    End If

                                ' Supports, line loads, prescribed loads and moment loads share
                                ' one pattern. Each opens the editor for item Ns(3) at the
                                ' section's current stage StageCur, disposes it, then rebuilds the
                                ' tree whatever the outcome.
                                Case 2
                                    TXT = TXT
                                    If Ns.GetUpperBound(0) > 2 Then
                                        Dim amigofrm As New FRM_ModSupport(Ns(3), Project3D.DesignSections(Ns(1)).StageCur, Ns(1), BASICC)
                                        Try
                                            amigofrm.Dispose()
                                        Catch ex As Exception

                                        End Try
                                        Try
                                            Update_TreeALL(TREE_ALL, False, 0, True)
                                        Catch ex As Exception

                                        End Try
                                    End If
                                Case 3
                                    If Ns.GetUpperBound(0) > 2 Then
                                        Dim amigofrm As New FRM_EditLineLoad(Ns(3), Project3D.DesignSections(Ns(1)).StageCur, Ns(1))
                                        Try
                                            amigofrm.Dispose()
                                        Catch ex As Exception

                                        End Try
                                        Try
                                            Update_TreeALL(TREE_ALL, False, 0, True)
                                        Catch ex As Exception

                                        End Try
                                    End If
                                ' The surface-load editor reports through GetValues. The tree is
                                ' rebuilt only when it returns True; on False the tree is left as
                                ' it was. Disposal follows in either case.
                                Case 4
                                    If Ns.GetUpperBound(0) > 2 Then
                                        Dim amigofrm As New FRM_EditSurfaceLoad(Ns(3), Project3D.DesignSections(Ns(1)).StageCur, Ns(1))
                                        If amigofrm.GetValues Then
                                            Try
                                                Update_TreeALL(TREE_ALL, False, 0, True)
                                            Catch ex As Exception

                                            End Try
                                        End If
                                        Try
                                            amigofrm.Dispose()
                                        Catch ex As Exception

                                        End Try
                                    End If
                                Case 5
                                    If Ns.GetUpperBound(0) > 2 Then
                                        ' The lookup PrescribedLoads(Ns(3)).WallIndex happens
                                        ' before the form is constructed, so a position beyond
                                        ' that list throws here and no editor is opened.
                                        Dim amigofrm As New FRM_Prescribed(Ns(3), Project3D.DesignSections(Ns(1)).StageCur,
                                                                       Project3D.DesignSections(Ns(1)).PrescribedLoads(Ns(3)).WallIndex, 0, Ns(1))
                                        Try
                                            amigofrm.Dispose()
                                        Catch ex As Exception

                                        End Try
                                        Try
                                            Update_TreeALL(TREE_ALL, False, 0, True)
                                        Catch ex As Exception

                                        End Try
                                    End If
                                Case 6
                                    If Ns.GetUpperBound(0) > 2 Then
                                        Dim amigofrm As New FRM_MomentLoad(Ns(3), Project3D.DesignSections(Ns(1)).StageCur, Ns(1))
                                        Try
                                            amigofrm.Dispose()
                                        Catch ex As Exception

                                        End Try
                                        Try
                                            Update_TreeALL(TREE_ALL, False, 0, True)
                                        Catch ex As Exception

                                        End Try
                                    End If
                                Case 7 'HEEL BLOCKS
                                    If Ns.GetUpperBound(0) > 2 Then
                                        ' Heel blocks pass the block object itself, along with
                                        ' section index, current stage and position. As with
                                        ' surface loads, GetVals gates the tree rebuild.
                                        Dim amigofrmHB As New FRM_HeelBlocks(Project3D.DesignSections(Ns(1)).HeelBlocks(Ns(3)),
                                                                          Ns(1), Project3D.DesignSections(Ns(1)).StageCur, Ns(3))
                                        If amigofrmHB.GetVals Then
                                            Try
                                                Update_TreeALL(TREE_ALL, False, 0, True)
                                            Catch ex As Exception

                                            End Try
                                        End If
                                        Try
                                            amigofrmHB.Dispose()
                                        Catch ex As Exception

                                        End Try
                                    End If
                                Case 8 'TUNNEL INSTANCES
                                    If Ns.GetUpperBound(0) > 2 Then
                                        ' Tunnel instances are handed over as objects with the
                                        ' section's current stage; only a True from GetVals
                                        ' rebuilds the tree.
                                        Dim amigofrm As New FRM_TunnelInstance(Project3D.DesignSections(Ns(1)).TunnelInstances(Ns(3)),
                                                                           Project3D.DesignSections(Ns(1)).StageCur)
                                        If amigofrm.GetVals Then
                                            Try
                                                Update_TreeALL(TREE_ALL, False, 0, True)
                                            Catch ex As Exception

                                            End Try
                                        End If
                                    End If
                            End Select
                        End If
                    ' Group 1: any node below the root opens SoilData for the current design
                    ' section nDesignSection, not for a section taken from the path.
                    Case 1
                        If Ns.GetUpperBound(0) > 0 Then
                            ' The project is backed up before the dialog opens, so the backup
                            ' holds the state prior to this edit.
                            MyBackUp.BackUpProject(Project3D, 11, Nothing)
                            ' The zero-based child position becomes a one-based number with a
                            ' floor of 1: Ns(1) = 2 gives Max(3, 1) = 3.
                            Dim amigoLR As New SoilData(nDesignSection, Max(Ns(1) + 1, 1), False)
                            ' This dialog is shown modally here, so disposal and the tree rebuild
                            ' wait until it closes.
                            amigoLR.ShowDialog()
                            Try
                                amigoLR.Dispose()
                            Catch ex As Exception

                            End Try
                            Try
                                Update_TreeALL(TREE_ALL, False, 2, True)
                            Catch ex As Exception

                            End Try
                        End If
                    ' Group 2 edits layers of the current design section. LayerNow converts the
                    ' zero-based position to one-based, so the first child, position 0, is layer
                    ' 1.
                    Case 2
                        If Ns.GetUpperBound(0) > 0 Then
                            Dim LayerNow As Integer = Ns(1) + 1
                            MyBackUp.BackUpProject(Project3D, 6, Nothing)
                            Dim amigoLR As New LayerData(LayerNow, nDesignSection, False, True)
                            ' The 3D model is updated only when the layer editor reports success
                            ' through GetVals; the tree rebuild below runs either way.
                            If amigoLR.GetVals Then
                                Project3D.update3DFEM(11)
                            End If
                            Try
                                amigoLR.Dispose()
                            Catch ex As Exception

                            End Try
                            Try
                                Update_TreeALL(TREE_ALL, False, 1, True)
                            Catch ex As Exception

                            End Try
                            Try
                                ' The boring list is repopulated from Project3D.Borings and its
                                ' selection restored from the section's BoringIndex, treated as
                                ' one-based: BoringIndex 3 selects list entry 2. Errors here are
                                ' swallowed on their own, so the tree rebuild above is kept.
                                NS_Index1 = Project3D.DesignSections(nDesignSection).BoringIndex - 1
                                Update_BoringListElegant(ListBoringDS, Project3D.Borings)
                                ListBoringDS.SelectedIndex = NS_Index1
                            Catch ex As Exception

                            End Try
                        End If
                    ' Group 5 holds support types: Ns(1) selects the type and Ns(2) the item below
                    ' it, clamped by Max to at least 0 before most forms receive it.
                    Case 5
                        If Ns.GetUpperBound(0) >= 0 Then
                            Select Case Ns(1)
                                Case 0  'tiebacks
                                    ' Tiebacks pass Ns(1), the type position, together with the
                                    ' current section and the item position.
                                    Dim amigofrmTP As New FRM_Tiebacks(Ns(1), nDesignSection, Max(Ns(2), 0))
                                    Try
                                        amigofrmTP.Dispose()
                                    Catch ex As Exception

                                    End Try
                                    Try
                                        Update_TreeALL(TREE_ALL, False, 3, True)
                                    Catch ex As Exception

                                    End Try
                                Case 1  'struts
                                    ' Struts, slabs and the second slab entry, type 7 opened with
                                    ' True instead of False, differ only in the form, its flag and
                                    ' the Update_TreeALL code.
                                    Dim amigofrmTP As New FRM_Struts(Max(Ns(2), 0), False)
                                    Try
                                        amigofrmTP.Dispose()
                                    Catch ex As Exception

                                    End Try
                                    Try
                                        Update_TreeALL(TREE_ALL, False, 4, True)
                                    Catch ex As Exception

                                    End Try
                                Case 2  'slabs
                                    Dim amigofrmTP As New FRM_Slabs(nDesignSection, Max(Ns(2), 0), False)
                                    Try
                                        amigofrmTP.Dispose()
                                    Catch ex As Exception

                                    End Try
                                    Try
                                        Update_TreeALL(TREE_ALL, False, 5, True)
                                    Catch ex As Exception

                                    End Try

                                ' Helical supports are opened from the type position and current
                                ' section alone; no item position is read.
                                Case 3  '  'HELICAL
                                    Dim amigofrmTP As New FRM_Helical(Ns(1), nDesignSection)
                                    Try
                                        amigofrmTP.Dispose()
                                    Catch ex As Exception

                                    End Try
                                    Try
                                        Update_TreeALL(TREE_ALL, False, 31, True)
                                    Catch ex As Exception

                                    End Try
                                ' Wale sections and wale supports pass Ns(2) without the Max
                                ' clamp.
                                Case 4 '  'WALE
                                    Dim amigofrmTP As New FRM_WaleSections(Ns(2))
                                    Try
                                        amigofrmTP.Dispose()
                                    Catch ex As Exception

                                    End Try
                                    Try
                                        Update_TreeALL(TREE_ALL, False, 6, True)
                                    Catch ex As Exception

                                    End Try
                                Case 5 'WALE SUPPORT
                                    Dim amigofrmTP As New FRM_WaleSupport(Ns(2))
                                    Try
                                        amigofrmTP.Dispose()
                                    Catch ex As Exception

                                    End Try
                                    Try
                                        Update_TreeALL(TREE_ALL, False, 40, True)
                                    Catch ex As Exception

                                    End Try
                                ' Type 6 opens nothing and rebuilds nothing; only the shared
                                ' refresh at the end runs.
                                Case 6

                                Case 7
                                    Dim amigofrmTP As New FRM_Slabs(nDesignSection, Max(Ns(2), 0), True)
                                    Try
                                        amigofrmTP.Dispose()
                                    Catch ex As Exception

                                    End Try
                                    Try
                                        Update_TreeALL(TREE_ALL, False, 29, True)
                                    Catch ex As Exception

                                    End Try
                            End Select
                        End If
                    Case 6
                        ' Footings open only when the project has at least one footing and a node
                        ' below the group is selected. The form receives position Ns(1), the unit
                        ' system and the current section's stage.
                        If Ns.GetUpperBound(0) > 0 And Project3D.Footings.Count > 0 Then
                            Dim amigoLR As New FRM_Footing_OLD(1, Ns(1), Project3D.GeneralInfo.UnitSystem,
                                                           Project3D.DesignSections(nDesignSection).StageCur, False, 0, 0, 0, nDesignSection, False)
                            Try
                                amigoLR.Dispose()
                            Catch ex As Exception

                            End Try

                            Try
                                Update_TreeALL(TREE_ALL, False, 7, True)
                            Catch ex As Exception

                            End Try
                        End If
                    Case 7
                        ' Buildings use the same guard, requiring at least one building in the
                        ' project.
                        If Ns.GetUpperBound(0) > 0 And Project3D.Buildings.Count > 0 Then
                            Dim amigoLR As New FRM_BuildingWiz(Ns(1), False, 0, 0, nDesignSection)
                            Try
                                amigoLR.Dispose()
                            Catch ex As Exception

                            End Try
                            Try
                                Update_TreeALL(TREE_ALL, False, 8, True)
                            Catch ex As Exception

                            End Try
                        End If
                    ' Group 8 surcharges: for each kind, an item node (three or more entries)
                    ' passes its position Ns(2), while the kind's own node passes -1. The current
                    ' section's stage count goes along. These tree rebuilds have no Try of their
                    ' own, so a failure is caught only by the outer handler.
                    Case 8
                        If Ns.GetUpperBound(0) > 0 Then
                            Select Case Ns(1)
                                Case 0 'AREA

                                    If Ns.GetUpperBound(0) > 1 Then
                                        Dim amigofrmAREA As New FRM_AreaSurcharge(Ns(2), Project3D.DesignSections(nDesignSection).GetNumberOfStages)
                                    Else
                                        Dim amigofrmAREA As New FRM_AreaSurcharge(-1, Project3D.DesignSections(nDesignSection).GetNumberOfStages)
                                    End If

                                    Update_TreeALL(TREE_ALL, False, 18, True)
                                Case 1 'Point loads!!
                                    If Ns.GetUpperBound(0) > 1 Then
                                        Dim amigofrmPointL As New FRM_3DPointLoads(Ns(2), Project3D.DesignSections(nDesignSection).GetNumberOfStages)
                                    Else
                                        Dim amigofrmPointL As New FRM_3DPointLoads(-1, Project3D.DesignSections(nDesignSection).GetNumberOfStages)
                                    End If

                                    Update_TreeALL(TREE_ALL, False, 20, True)
                                Case 2 'Vehicles
                                    If Ns.GetUpperBound(0) > 1 Then
                                        Dim amigofrmVehic As New FRM_Vehicles(Ns(2), Project3D.DesignSections(nDesignSection).GetNumberOfStages)
                                    Else
                                        Dim amigofrmVehic As New FRM_Vehicles(-1, Project3D.DesignSections(nDesignSection).GetNumberOfStages)
                                    End If

                                    Update_TreeALL(TREE_ALL, False, 21, True)


                                Case 3 'GRID
                                    If Ns.GetUpperBound(0) > 1 Then
                                        Dim amigoGRID As New FRM_SurchargeGrid(Ns(2))
                                    Else
                                        Dim amigoGRID As New FRM_SurchargeGrid(-1)
                                    End If

                                    Update_TreeALL(TREE_ALL, False, 19, True)
                            End Select
                        End If
                    ' Group 9 holds the 3D model lists. Each kind checks the path depth, and
                    ' several also check that the matching collection is not empty, before backing
                    ' up and opening an editor.
                    Case 9
                        If Ns.GetUpperBound(0) > 0 Then
                            Select Case Ns(1)
                                Case 0 ' nodes
                                    ' Nodes need an item selected and at least one entry in
                                    ' Project3D.NODES; the form takes no arguments.
                                    If Ns.GetUpperBound(0) > 1 And Project3D.NODES.Count > 0 Then
                                        MyBackUp.BackUpProject(Project3D, 20, Nothing)

                                        Dim amigofrmN As New FRM_Nodes()
                                        Try
                                            amigofrmN.Dispose()
                                        Catch ex As Exception

                                        End Try
                                        ' The tree is updated twice with the same code, first with
                                        ' the second argument True and the last False, then the
                                        ' reverse; several 3D branches below keep this pair order.
                                        Try
                                            Update_TreeALL(TREE_ALL, True, 9, False)
                                            Update_TreeALL(TREE_ALL, False, 9, True)
                                        Catch ex As Exception

                                        End Try
                                    End If
                                Case 1 ' nodes VAR
                                    ' Count - 1 >= 0 is the same test as Count > 0.
                                    If Ns.GetUpperBound(0) > 1 And Project3D.NODES_VAR.Count - 1 >= 0 Then
                                        Dim amigofrmN As New FRM_NodesVAR()
                                        Try
                                            amigofrmN.Dispose()
                                        Catch ex As Exception

                                        End Try
                                        Try
                                            Update_TreeALL(TREE_ALL, True, 10, False)
                                            Update_TreeALL(TREE_ALL, False, 10, True)
                                        Catch ex As Exception

                                        End Try
                                        ' The strut, anchor and waler draw nodes are reset after
                                        ' the variable-node edit and after the tree rebuild. This
                                        ' call sits outside the inner Try, so a failure here falls
                                        ' to the outer handler.
                                        Project3D.ResetStrutAnchorWalerDrawNodes()
                                    End If

                                Case 2 ' perimeter
                                    If Ns.GetUpperBound(0) > 1 And Project3D.Perimeters3D.Count > 0 Then
                                        MyBackUp.BackUpProject(Project3D, 22, Nothing)
                                        Dim amigoPERIM As New FRM_3DPerimeters(Ns(2))
                                        Try
                                            Update_TreeALL(TREE_ALL, True, 11, False)
                                            Update_TreeALL(TREE_ALL, False, 11, True)
                                        Catch ex As Exception

                                        End Try
                                    End If
                                Case 3 'surface
                                    If Ns.GetUpperBound(0) > 1 And Project3D.NODES.Count > 0 Then
                                        MyBackUp.BackUpProject(Project3D, 23, Nothing)
                                        ' The surface editor receives the stage count of design
                                        ' section 0, not of the current section, together with the
                                        ' surfaces list.
                                        Dim amigoSURF As New FRM_3DSurface(Ns(2), Project3D.DesignSections(0).GetNumberOfStages, Project3D.Surfaces3D, True)
                                        Try
                                            Update_TreeALL(TREE_ALL, True, 12, False)
                                            Update_TreeALL(TREE_ALL, False, 12, True)
                                        Catch ex As Exception

                                        End Try
                                    End If
                                Case 4 'wall perimeter
                                    If Ns.GetUpperBound(0) > 1 And Project3D.WallPerimeters.Count - 1 >= 0 Then
                                        Dim amigoPERIM As New FRM_WallPerimeter(Ns(2))
                                        Try
                                            Update_TreeALL(TREE_ALL, True, 13, False)
                                            Update_TreeALL(TREE_ALL, False, 13, True)
                                        Catch ex As Exception

                                        End Try
                                    End If
                                ' Wale segments, anchors and 3D struts act on both the kind's own
                                ' node (upper bound 1) and an item node (above 1). The steps are
                                ' identical except that 3D struts pass -1 instead of Ns(2) on the
                                ' kind's node.
                                Case 5 ' walesegments
                                    If Ns.GetUpperBound(0) > 1 Then
                                        MyBackUp.BackUpProject(Project3D, 36, Nothing)
                                        Dim amigoWALES As New FRM_WaleSegments()
                                        Try
                                            amigoWALES.Dispose()
                                        Catch ex As Exception

                                        End Try
                                        Try
                                            Update_TreeALL(TREE_ALL, True, 14, False)
                                            Update_TreeALL(TREE_ALL, False, 14, True)
                                        Catch ex As Exception

                                        End Try
                                    ElseIf Ns.GetUpperBound(0) = 1 Then
                                        MyBackUp.BackUpProject(Project3D, 36, Nothing)
                                        Dim amigoWALES As New FRM_WaleSegments()
                                        Try
                                            amigoWALES.Dispose()
                                        Catch ex As Exception

                                        End Try
                                        Try
                                            Update_TreeALL(TREE_ALL, True, 14, False)
                                            Update_TreeALL(TREE_ALL, False, 14, True)
                                        Catch ex As Exception

                                        End Try
                                    End If
                                Case 6 ' anchors 3d 
                                    If Ns.GetUpperBound(0) > 1 Then
                                        MyBackUp.BackUpProject(Project3D, 28, Nothing)
                                        Dim amigoANCH As New FRM_3DAnchors(Project3D.Anchors3D)
                                        Try
                                            amigoANCH.Dispose()
                                        Catch ex As Exception

                                        End Try
                                        Try
                                            Update_TreeALL(TREE_ALL, False, 15, True)
                                        Catch ex As Exception

                                        End Try
                                    ElseIf Ns.GetUpperBound(0) = 1 Then
                                        MyBackUp.BackUpProject(Project3D, 28, Nothing)
                                        Dim amigoANCH As New FRM_3DAnchors(Project3D.Anchors3D)
                                        Try
                                            amigoANCH.Dispose()
                                        Catch ex As Exception

                                        End Try
                                        Try
                                            Update_TreeALL(TREE_ALL, False, 15, True)
                                        Catch ex As Exception

                                        End Try
                                    End If


                                Case 7 ' STRUTS 3D

                                    If Ns.GetUpperBound(0) > 1 Then
                                        MyBackUp.BackUpProject(Project3D, 34, Nothing)
                                        Dim amigoSTRUTS As New FRM_3DStruts(Ns(2), Project3D.Struts3D, Project3D)
                                        Try
                                            amigoSTRUTS.Dispose()
                                        Catch ex As Exception

                                        End Try
                                        Try
                                            Update_TreeALL(TREE_ALL, False, 16, True)
                                        Catch ex As Exception

                                        End Try
                                    ElseIf Ns.GetUpperBound(0) = 1 Then
                                        MyBackUp.BackUpProject(Project3D, 34, Nothing)
                                        Dim nou As Integer = -1
                                        Dim amigoSTRUTS As New FRM_3DStruts(nou, Project3D.Struts3D, Project3D)
                                        Try
                                            amigoSTRUTS.Dispose()
                                        Catch ex As Exception

                                        End Try
                                        Try
                                            Update_TreeALL(TREE_ALL, False, 16, True)
                                        Catch ex As Exception

                                        End Try
                                    End If
                                ' 3D slabs take the same two paths, passing -1 on the kind node,
                                ' with design section 0's stage count and no backup.
                                Case 8 ' slabs 3d 
                                    If Ns.GetUpperBound(0) > 1 Then
                                        Dim amigoSLABS As New FRM_3Dslabs(Ns(2), Project3D.DesignSections(0).GetNumberOfStages)
                                        Try
                                            amigoSLABS.Dispose()
                                        Catch ex As Exception

                                        End Try

                                        Try
                                            Update_TreeALL(TREE_ALL, False, 17, True)
                                        Catch ex As Exception

                                        End Try
                                    ElseIf Ns.GetUpperBound(0) = 1 Then
                                        Dim amigoSLABS As New FRM_3Dslabs(-1, Project3D.DesignSections(0).GetNumberOfStages)
                                        Try
                                            amigoSLABS.Dispose()
                                        Catch ex As Exception

                                        End Try

                                        Try
                                            Update_TreeALL(TREE_ALL, False, 17, True)
                                        Catch ex As Exception

                                        End Try
                                    End If

                            End Select
                        End If
                    ' Group 4 walls: only a wall node directly under the group, a path of two
                    ' entries, opens FRM_Wall for wall Ns(1).
                    Case 4
                        If Ns.GetUpperBound(0) = 1 Then
                            ' GoodNews starts False and is passed to the form and later to
                            ' ExamineWallItems; the propagation below acts only when it is True at
                            ' that point.
                            Dim GoodNews As Boolean = False
                            Dim amigowal As New FRM_Wall(False, Ns(1), GoodNews, True)
                            Try
                                ' Every design section and each of its walls is visited; the inner
                                ' range runs 0 To GetNumberOfWalls inclusive.
                                For ds = 0 To Project3D.DesignSections.GetUpperBound(0)
                                    For wW = 0 To Project3D.DesignSections(ds).GetNumberOfWalls
                                        ' Walls with UseRT_Wall set are skipped. For the rest,
                                        ' only those whose MyWallIndex equals the edited wall
                                        ' Ns(1) have their items re-examined and the section's
                                        ' stages rechecked.
                                        If Not Project3D.DesignSections(ds).UseRT_Wall(wW) Then
                                            If GoodNews Then
                                                If Project3D.DesignSections(ds).MyWallIndex(wW) = Ns(1) Then
                                                    NS_Index3 = Project3D.DesignSections(ds).GetNumberOfStages
                                                    Project3D.DesignSections(ds).ExamineWallItems(Project3D.DesignSections(ds).Staging(wW).MyWall, wW, Project3D.DesignSections(ds).Staging(wW).MyWall.X, False, GoodNews, Project3D, ds)
                                                    Recheck_Stages(Project3D.DesignSections(ds).ProjectInfo, Project3D.DesignSections(ds), Project3D)
                                                End If
                                            End If
                                        End If
                                        ' This reset test sits outside the wall-index match, so
                                        ' with GoodNews True any calculated section visited is
                                        ' reset, whether or not it uses the edited wall.
                                        If GoodNews And Project3D.DesignSections(ds).IsCalculated Then
                                            ResetCalculatedDesignSection(Project3D.DesignSections(ds), False)
                                        End If
                                    Next
                                Next
                            Catch ex As Exception

                            End Try
                            ' The tree rebuild and disposal run even if the propagation loop
                            ' failed partway, since that loop's errors are swallowed.
                            Try
                                Update_TreeALL(TREE_ALL, False, 22, True)
                            Catch ex As Exception

                            End Try
                            Try

                                amigowal.Dispose()

                            Catch ex As Exception

                            End Try
                        End If
                    ' Group 3 materials need a path of exactly three entries: Ns(1) the material
                    ' category, Ns(2) the material. The tree code is 24 + Ns(1), so category 2
                    ' updates with code 26.
                    Case 3  'materials
                        If Ns.GetUpperBound(0) = 2 Then
                            Dim amigomat As New FRM_StructuralMaterials(Ns(2), Ns(1), False)
                            Try
                                Update_TreeALL(TREE_ALL, True, 24 + Ns(1), True)
                            Catch ex As Exception

                            End Try
                        End If
                End Select
            Catch ex As Exception

            End Try


            ' Reached after any branch, including one that threw, whenever FollowActionB is True.
            ' The views are refreshed and the form is invalidated so it repaints.
            Try
                refreshViews()
            Catch ex As Exception

            End Try
            Me.Invalidate()
        End If
    End Sub



End Class
End Namespace
