' Carries out the add, delete, activate and deactivate commands of the project tree's context menu
' against the model held in Project3D, and answers the menu query made with ActionType -1. Ns(0)
' picks the top category and the deeper Ns entries pick the design section, element group and
' element. In the project category the tree position Ns(1) is first mapped to a design section
' index through GetMyDSparent, while the later categories work on the form's nDesignSection. An
' edit to a design section is generally followed by ExamineAllLinks, then an editor form where one
' applies, then Update_TreeALL. Many project-wide edits take a MyBackUp snapshot first and push
' the change with update3DFEM. Most steps sit in their own Try, and every path that does not
' return early ends with refreshViews and a refresh of each MDI child.
Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the action picked for a project tree node. Ns holds the index at each tree level, with
    ''' Ns(0) the top branch. ActionType -1 only asks whether the branch offers a menu; 0 adds, 1
    ''' deletes, 2 activates and 3 deactivates for the current stage. The result is True only for a
    ''' -1 query on a branch that answers it; every other path returns False.
    ''' </summary>
    Private Function SelectedTreeAllPath_Action(ByRef Ns() As Integer, ByRef ActionType As Integer) As Boolean
        ' MenuChanged is both the flag and the returned value. It starts False, so every early
        ' Return that is not a -1 query reports False: the environmental delete, the 3D item
        ' edits, and a declined 3D delete.
        Dim MenuChanged As Boolean = False

        ' txt collects the text of the delete prompts. Each delete branch builds it from two
        ' Reports.lstr entries joined around the element index, with a line break between the
        ' parts.
        Dim txt As String = ""
        ' These counters are reused with a different meaning in each branch. i can hold a clamped
        ' stage, an element index, a collection count or a MsgBox answer, so a value left from one
        ' branch means nothing in another. n holds the stage count in the environmental branch,
        ' and m holds the maximum stage count for 3D slabs.
        Dim i, j, k, n, m As Integer
        ' ds is the design section index in the project branch. In the 3D branch it is reused as
        ' the index of the first item added to an empty list, which is always 0 there.
        Dim ds As Integer
        ' Space is a local Double, so it starts at 0.0. It is assigned in the moment and building
        ' branches, but only the surcharge call passes it on.
        Dim Space As Double
        ' X1, Y1 and X2 hold the default position of a newly added item. Each branch fills them
        ' from the stage-0 wall and ground surface before calling its Add routine.
        Dim X1, Y1, X2 As Double
        ' Xs and Ws are the point on the wall where a new support is attached. They are computed
        ' once before the type dispatch and again in the fallback path.
        Dim Xs, Ws As Double
        ' useless is a status flag whose meaning depends on the branch. In support deletion it
        ' holds the answer of HandleDeleting2DSupportFor3DwaleSegments, which decides whether the
        ' erase goes ahead. In the line load branch it is passed to AddNewSurfaceLineLoad.
        Dim useless As Boolean
        ' For wall elements, ThisIndex is the element index read from the tree node's Tag. In the
        ' support add branch it is reused to hold the copied support type.
        Dim ThisIndex As Integer
        ' ls is the largest stage count over all design sections. It is passed to the new
        ' footing's SetDefault.
        Dim ls As Integer
        ' Response receives the MsgBox answer. Only MsgBoxResult.Yes lets a delete go ahead.
        Dim Response As Integer
        ' ds1 is the loop counter used when scanning every design section for the footing stage
        ' count.
        Dim ds1 As Integer
        Dim KeepOpen As Boolean
        ' stLocal holds the confirmation text shown before a wall section is deleted.
        Dim stLocal As String
        ' Surch holds one ground elevation per stage at the default X1. It is sized anew with
        ' ReDim each time an environmental item is added.
        Dim Surch() As Double
        ' Stg is the stage to toggle for an environmental item. It is clamped to that item's own
        ' IsActive bounds.
        Dim Stg As Integer

        ' Any exception inside the branches lands in the empty Catch at the bottom. The failing
        ' action stops silently, and control moves on to the view refresh.
        Try
            ' Ns(0) selects the tree category. Category 0 holds the elements of a design section,
            ' 1 the design section nodes, 2 opens the layer dialog, 4 holds wall sections, 5 the
            ' support section library, 6 footings, 7 buildings, 8 environmental loads and 9 the 3D
            ' items. Category 3 has no action.
            Select Case Ns(0)
                ' In this category Ns(1) is the design section's position in the tree and Ns(2) is
                ' the element group. Ns(3) is the element, or for wall elements the wall, with
                ' Ns(4) then being the element under that wall.
                Case 0 'Project
                    ' A negative Ns(1) skips the whole branch. The result stays False, and only
                    ' the view refresh at the end runs.
                    If Ns(1) >= 0 Then
                        ' GetMyDSparent maps the tree position Ns(1) to the design section index
                        ' ds that every lookup in this branch uses.
                        ds = GetMyDSparent(Project3D.DesignSections, Ns(1))
                        ' Ns(2) picks the element group. 1 is wall elements, 2 supports, 3 line
                        ' loads, 4 surcharges, 5 prescribed loads, 6 moment loads, 7 heel blocks
                        ' and 8 tunnels. Group 0 has no action.
                        Select Case Ns(2)
                            Case 0
                            Case 1
                                txt = txt
                                If Ns.GetUpperBound(0) >= 2 Then
                                    Select Case ActionType
                                        ' The -1 query returns at once, so the refresh block at
                                        ' the end of the method is not reached.
                                        Case -1
                                            MenuChanged = True
                                            Return MenuChanged
                                        ' Adding needs a wall selected at Ns(3). A negative Ns(3)
                                        ' adds nothing and skips the tree rebuild, and control
                                        ' goes to the view refresh.
                                        Case 0
                                            If Ns(3) >= 0 Then
                                                ' The new element is placed at the selected
                                                ' element's X and Top, with Y1 at the wall's
                                                ' mid-height: Top minus half of L. Top 0 and L 12
                                                ' give Y1 = -6.
                                                Y1 = Project3D.DesignSections(ds).MyWall(Ns(3)).Top - Project3D.DesignSections(ds).MyWall(Ns(3)).L / 2.0
                                                ' The new element is created in the selected wall
                                                ' Ns(3), for the section's current stage StageCur.
                                                ' It starts at that wall's X and Top, with Y1 as the
                                                ' second elevation.
                                                AddNewWallElement(Project3D.DesignSections(ds), Ns(3), Project3D.DesignSections(ds).StageCur, Project3D.DesignSections(ds).MyWall(Ns(3)).X, Project3D.DesignSections(ds).MyWall(Ns(3)).Top, Y1)
                                                ' Links are re-examined over all design sections
                                                ' right after the add and before the QuickWall form
                                                ' is built with the new element's index.
                                                ExamineAllLinks(ds, Project3D.DesignSections)
                                                ' The new element is taken to be the last in
                                                ' WallElements, so AddNewWallElement must append,
                                                ' not insert, for k to point at it.
                                                k = Project3D.DesignSections(ds).WallElements.Count - 1
                                                ' The form receives the section index ds and the new
                                                ' element index k. Unlike most editor forms in this
                                                ' method, it is not disposed here.
                                                Dim QuickWallFrm As New FRM_QuickWall(ds, k, True, True)
                                                Try
                                                    ' A failed rebuild is swallowed here, so control
                                                    ' still reaches the view refresh at the end of the
                                                    ' method.
                                                    Update_TreeALL(TREE_ALL, False, 0, True)
                                                Catch ex As Exception

                                                End Try
                                            End If

                                        ' Deleting needs an element node under a wall. Ns(4) must
                                        ' exist, and a missing level throws into the local Catch,
                                        ' which skips straight to the tree rebuild.
                                        Case 1
                                            Try
                                                ' A negative Ns(4) deletes nothing, but the tree is
                                                ' still rebuilt below.
                                                If Ns(4) >= 0 Then
                                                    ' A negative StageCur is clamped to 0, so toggling
                                                    ' with no stage picked acts on the first stage.
                                                    ' Every "Math.Max(StageCur, 0)" below works the same
                                                    ' way.
                                                    i = Math.Max(Project3D.DesignSections(ds).StageCur, 0)
                                                    ' The index comes from the node's Tag, not from
                                                    ' Ns(4), so the order in the tree may differ from
                                                    ' the order in WallElements.
                                                    ThisIndex = CInt(TREE_ALL.Nodes(Ns(0)).Nodes(Ns(1)).Nodes(Ns(2)).Nodes(Ns(3)).Nodes(Ns(4)).Tag)
                                                    ' Only Yes deletes. No and Cancel both fall through
                                                    ' to the tree rebuild with nothing removed.
                                                    If MsgBox(Reports.lstr(5017), MsgBoxStyle.YesNoCancel, Reports.lstr(5018)) = MsgBoxResult.Yes Then
                                                        ' DeleteWallElement receives the whole project, the
                                                        ' section's element list, the index from the node
                                                        ' Tag, the section itself and its index ds.
                                                        DeleteWallElement(Project3D, Project3D.DesignSections(ds).WallElements, ThisIndex, Project3D.DesignSections(ds), ds)
                                                        ' Links are re-examined only when an element was
                                                        ' actually removed.
                                                        ExamineAllLinks(ds, Project3D.DesignSections)
                                                    End If
                                                End If
                                            Catch ex As Exception

                                            End Try
                                            ' This rebuild runs for any answer to the prompt, and
                                            ' also after a failure in the Try above.
                                            Try
                                                Update_TreeALL(TREE_ALL, False, 0, True)
                                            Catch ex As Exception

                                            End Try

                                        ' Activation sets the element's flag for the clamped
                                        ' stage. StageCur 2 sets IsActive(2), and StageCur -1 sets
                                        ' IsActive(0). Neither toggle rebuilds the tree. Only the
                                        ' view refresh at the end follows.
                                        Case 2
                                            Try
                                                If Ns(4) >= 0 Then
                                                    i = Math.Max(Project3D.DesignSections(ds).StageCur, 0)
                                                    ThisIndex = CInt(TREE_ALL.Nodes(Ns(0)).Nodes(Ns(1)).Nodes(Ns(2)).Nodes(Ns(3)).Nodes(Ns(4)).Tag)
                                                    ' If IsActive has no entry for stage i, the indexing
                                                    ' throws. The local Catch then swallows it, and
                                                    ' ExamineAllLinks is skipped for this toggle.
                                                    Project3D.DesignSections(ds).WallElements(ThisIndex).IsActive(i) = True
                                                    ExamineAllLinks(ds, Project3D.DesignSections)
                                                End If
                                            Catch ex As Exception

                                            End Try

                                        ' Deactivation mirrors activation. It clears the same
                                        ' per-stage flag, found through the same Tag index, and
                                        ' re-examines links only when that succeeds.
                                        Case 3
                                            Try
                                                If Ns(4) >= 0 Then
                                                    i = Math.Max(Project3D.DesignSections(ds).StageCur, 0)
                                                    ThisIndex = CInt(TREE_ALL.Nodes(Ns(0)).Nodes(Ns(1)).Nodes(Ns(2)).Nodes(Ns(3)).Nodes(Ns(4)).Tag)
                                                    Project3D.DesignSections(ds).WallElements(ThisIndex).IsActive(i) = False
                                                    ExamineAllLinks(ds, Project3D.DesignSections)
                                                End If
                                            Catch ex As Exception

                                            End Try

                                    End Select

                                End If

                            ' For supports, Ns(3) is used directly as the index into Supports,
                            ' with no Tag lookup as for wall elements.
                            Case 2
                                txt = txt
                                If Ns.GetUpperBound(0) >= 2 Then
                                    Select Case ActionType
                                        Case -1
                                            MenuChanged = True
                                            Return MenuChanged
                                        ' Adding a support copies the selected support's type and
                                        ' sizes. It creates the new support at the wall,
                                        ' re-examines links and opens FRM_ModSupport on the new
                                        ' index.
                                        Case 0

                                            ' useless ends True only when the fallback fixity path
                                            ' was taken, and False when the regular add went
                                            ' through.
                                            useless = False
                                            Try

                                                ' i ends as the appended support's index: it is
                                                ' Count - 1 before the add and is advanced by one
                                                ' after it.
                                                i = Project3D.DesignSections(ds).Supports.Count - 1

                                                ' ThisIndex here holds the support type of the
                                                ' selected support, not an index. The new support
                                                ' copies that type.
                                                ThisIndex = Project3D.DesignSections(ds).Supports(Ns(3)).Type

                                                ' Xs is the wall X plus the section width at stage
                                                ' 0, and Ws is the wall's mid-height. New supports
                                                ' attach there, whatever the position of the
                                                ' selected one.
                                                Xs = Project3D.DesignSections(ds).Staging(0).MyWall.X + Project3D.DesignSections(ds).GetWallSection(0, Project3D).GetSectionWidth()
                                                Ws = Project3D.DesignSections(ds).Staging(0).MyWall.Top - Project3D.DesignSections(ds).Staging(0).MyWall.L / 2.0

                                                Dim Ly As Double
                                                Dim Lz As Double

                                                ' Ly is the horizontal position of the new support's
                                                ' far end. It uses the selected support's total
                                                ' length Lfix + Lfree and its Angle in degrees. Lfix
                                                ' 5, Lfree 5, Angle 30 and Xs 1 give Ly = 1 - 10 *
                                                ' cos(30°) = -7.66.
                                                Ly = Xs - (Project3D.DesignSections(ds).Supports(Ns(3)).Lfix + Project3D.DesignSections(ds).Supports(Ns(3)).Lfree) * Math.Cos(Project3D.DesignSections(ds).Supports(Ns(3)).Angle * Math.PI / 180)

                                                ' The support type picks the Add routine. Each
                                                ' routine receives the section's Supports list, the
                                                ' attachment point Xs, Ws and the current stage
                                                ' StageCur.
                                                Select Case ThisIndex
                                                    Case Support.KeyTypes.Tieback
                                                        ' Only tiebacks get a sloped end: Lz = Ws - (Lfix +
                                                        ' Lfree) * sin(Angle). With the numbers above and Ws
                                                        ' -3, Lz = -3 - 10 * 0.5 = -8. Struts, rakers and
                                                        ' floor slabs below keep Lz equal to Ws, so they
                                                        ' stay level.
                                                        Lz = Ws - (Project3D.DesignSections(ds).Supports(Ns(3)).Lfix + Project3D.DesignSections(ds).Supports(Ns(3)).Lfree) * Math.Sin(Project3D.DesignSections(ds).Supports(Ns(3)).Angle * Math.PI / 180)
                                                        ' The tieback goes from the wall point (Xs, Ws) to
                                                        ' the far end (Ly, Lz). It takes the fixed length
                                                        ' Lfix from the selected support, and Lfree is not
                                                        ' passed separately.
                                                        DeepCommandCenter.AddNewTieback(Project3D.DesignSections(ds).Supports, Xs, Ws, Ly, Lz, Project3D.DesignSections(ds).Supports(Ns(3)).Lfix, ds, 0, -1, Project3D.DesignSections(ds).StageCur, -1, Project3D.DesignSections(ds), Project3D)

                                                    Case Support.KeyTypes.Strut
                                                        Lz = Ws
                                                        ' Struts and rakers take their section from
                                                        ' Project3D.Struts at the selected support's Index,
                                                        ' so that Index must be a valid entry there. Floor
                                                        ' slabs below use Project3D.Slabs in the same way.
                                                        DeepCommandCenter.AddNewStrut(Project3D, Project3D.DesignSections(ds).Supports, Xs, Ws, Ly, Lz, Project3D.DesignSections(ds).Supports(Ns(3)).Lfix, Project3D.Struts(Project3D.DesignSections(ds).Supports(Ns(3)).Index), ds, 0, Project3D.DesignSections(ds).UseRightWall, Project3D.DesignSections(ds).StageCur, Project3D.DesignSections(ds))
                                                    Case Support.KeyTypes.Raker
                                                        Lz = Ws
                                                        DeepCommandCenter.AddNewRaker(Project3D, Project3D.DesignSections(ds).Supports, Xs, Ws, Ly, Lz, Project3D.DesignSections(ds).Supports(Ns(3)).Lfix, Project3D.Struts(Project3D.DesignSections(ds).Supports(Ns(3)).Index), ds, 0, Project3D.DesignSections(ds).StageCur, Project3D.DesignSections(ds), -1)
                                                    Case Support.KeyTypes.FloorSlab
                                                        Lz = Ws
                                                        DeepCommandCenter.AddNewFloorSlab(Project3D.DesignSections(ds).Supports, Xs, Ws, Ly, Lz, Project3D.DesignSections(ds).Supports(Ns(3)).Lfix, Project3D.Slabs(Project3D.DesignSections(ds).Supports(Ns(3)).Index), ds, Project3D.DesignSections(ds).StageCur, 0, -1, Project3D.DesignSections(ds), Project3D)
                                                    ' A fixity needs only the attachment point. Ly and
                                                    ' Lz are not passed to it.
                                                    Case Support.KeyTypes.Fixity
                                                        DeepCommandCenter.AddNewFixity(Project3D, Project3D.DesignSections(ds).Supports, Xs, Ws, ds, Project3D.DesignSections(ds).StageCur, 0, Project3D.DesignSections(ds))
                                                    Case Support.KeyTypes.Spring
                                                        ' A spring is added through AddNewSpring, not
                                                        ' through DeepCommandCenter. It takes no length or
                                                        ' section data from the selected support, only the
                                                        ' fixed value 1000 and the flag False.
                                                        AddNewSpring(Project3D.DesignSections(ds).Supports, False, Xs, Ws, 1000, ds, Project3D.DesignSections(ds).StageCur, Project3D.DesignSections(ds), Project3D)
                                                    ' A support of type Nothing adds nothing, and
                                                    ' control goes on to the increment of i.
                                                    Case Support.KeyTypes.Nothing
                                                End Select
                                                useless = False
                                                ' Advancing i assumes that each Add routine above
                                                ' appends the new support at the end of Supports.
                                                i = i + 1
                                            Catch ex As Exception
                                                ' Reached when any step above throws, for example
                                                ' when Ns has no fourth level or Ns(3) is past the
                                                ' end of Supports. A fixity is then added at the
                                                ' same point. i is then set to the last index of
                                                ' Supports, which is the new fixity.
                                                i = -1
                                                ' useless is set True here to record that the
                                                ' fallback path ran.
                                                useless = True
                                                Xs = Project3D.DesignSections(ds).Staging(0).MyWall.X + Project3D.DesignSections(ds).GetWallSection(0, Project3D).GetSectionWidth()
                                                Ws = Project3D.DesignSections(ds).Staging(0).MyWall.Top - Project3D.DesignSections(ds).Staging(0).MyWall.L / 2.0
                                                Try
                                                    DeepCommandCenter.AddNewFixity(Project3D, Project3D.DesignSections(ds).Supports, Xs, Ws, ds, Project3D.DesignSections(ds).StageCur, 0, Project3D.DesignSections(ds))
                                                    ' If the fallback fixity also fails, ex2 is
                                                    ' swallowed and i stays -1. FRM_ModSupport is then
                                                    ' built with index -1.
                                                    i = Project3D.DesignSections(ds).Supports.Count - 1
                                                Catch ex2 As Exception

                                                End Try

                                            End Try

                                            ' This runs on both paths, including after the
                                            ' fallback fixity. Links are re-examined before the
                                            ' edit form is built.
                                            ExamineAllLinks(ds, Project3D.DesignSections)


                                            ' KeepOpen is never assigned in this method, so False
                                            ' is passed.
                                            Dim SupportFrm As New FRM_ModSupport(i, Project3D.DesignSections(ds).StageCur, ds, KeepOpen)
                                            ' The form is disposed right after construction. A
                                            ' failing Dispose does not stop the tree rebuild that
                                            ' follows.
                                            Try
                                                SupportFrm.Dispose()
                                            Catch ex As Exception

                                            End Try
                                            Try
                                                ' This rebuild runs on the regular path and the
                                                ' fallback path alike.
                                                Update_TreeALL(TREE_ALL, False, 0, True)

                                            Catch ex As Exception

                                            End Try

                                        ' Deletion asks for confirmation, then checks the 3D wale
                                        ' segments before the support is erased.
                                        Case 1
                                            Try
                                                If Ns(3) >= 0 Then
                                                    ' Here i is the support index and is used only in
                                                    ' the prompt text.
                                                    i = Ns(3)

                                                    ' The prompt shows the support index and its Z
                                                    ' rounded to two decimals, e.g. index 4 at -3.25.
                                                    txt = Reports.lstr(5019) & i & Reports.lstr(5020) & Math.Round(Project3D.DesignSections(ds).Supports(Ns(3)).Z, 2) & vbNewLine
                                                    txt = txt & Reports.lstr(5021)

                                                    Response = MsgBox(txt, MsgBoxStyle.YesNoCancel, Reports.lstr(5000))
                                                    If Response = MsgBoxResult.Yes Then

                                                        ' HandleDeleting2DSupportFor3DwaleSegments gets the
                                                        ' project, the section index and the support index.
                                                        ' Its Boolean answer decides whether Erase_Support
                                                        ' runs.
                                                        useless = Project3D_Deep.HandleDeleting2DSupportFor3DwaleSegments(Project3D, ds, Ns(3))

                                                        ' HandleDeleting2DSupportFor3DwaleSegments must
                                                        ' return True for the support to be erased.
                                                        If useless = False Then

                                                            ' On False the method leaves at once. The support
                                                            ' stays, neither the tree nor the views are
                                                            ' refreshed, and the result is False.
                                                            Exit Function
                                                        End If

                                                        ' Erase_Support receives the support index, the
                                                        ' list, the section, the flag True and the project.
                                                        Erase_Support(Ns(3), Project3D.DesignSections(ds).Supports, Project3D.DesignSections(ds), True, Project3D)
                                                        ExamineAllLinks(ds, Project3D.DesignSections)

                                                    End If

                                                End If
                                            Catch ex As Exception

                                            End Try

                                            Try
                                                ' After a No or Cancel, or a failure in the Try
                                                ' above, the tree is still rebuilt. Only the early
                                                ' exit on a False check skips this.
                                                Update_TreeALL(TREE_ALL, False, 0, True)

                                            Catch ex As Exception

                                            End Try

                                        ' Support toggles write IsActive for the clamped stage.
                                        ' They rebuild no tree, so the tree text may lag until the
                                        ' next rebuild.
                                        Case 2
                                            Try
                                                If Ns(3) >= 0 Then
                                                    i = Math.Max(Project3D.DesignSections(ds).StageCur, 0)
                                                    Project3D.DesignSections(ds).Supports(Ns(3)).IsActive(i) = True
                                                    ExamineAllLinks(ds, Project3D.DesignSections)
                                                End If
                                            Catch ex As Exception

                                            End Try
                                        ' Deactivation clears the same per-stage flag that the
                                        ' activate branch sets, then re-examines links.
                                        Case 3
                                            Try
                                                If Ns(3) >= 0 Then
                                                    i = Math.Max(Project3D.DesignSections(ds).StageCur, 0)
                                                    Project3D.DesignSections(ds).Supports(Ns(3)).IsActive(i) = False
                                                    ExamineAllLinks(ds, Project3D.DesignSections)
                                                End If
                                            Catch ex As Exception

                                            End Try

                                        ' Action 4 has no code for supports. Control falls to the
                                        ' view refresh with the result False.
                                        Case 4

                                    End Select

                                End If

                            ' Line loads use Ns(3) as a direct index into the section's LineLoads
                            ' list.
                            Case 3  'Line Loads
                                Select Case ActionType
                                    Case -1
                                        MenuChanged = True
                                        Return MenuChanged
                                    Case 0
                                        'Adds new line load

                                        Try
                                            ' i starts as the last existing index. It is taken
                                            ' again after the add, so it points at the new load
                                            ' once the add succeeds.
                                            i = Project3D.DesignSections(ds).LineLoads.Count - 1

                                            If i >= 0 Then
                                                useless = False
                                            Else
                                                useless = True
                                            End If

                                            useless = False
                                        Catch ex As Exception
                                        End Try

                                        Try

                                            ' The default line load sits halfway between the
                                            ' project's left boundary and the wall. Left -20 and
                                            ' wall X 0 give X1 = -10, and Y1 is the wall top.
                                            X1 = 0.5 * (Project3D.DesignSections(ds).ProjectInfo.Left + Project3D.DesignSections(ds).Staging(0).MyWall.X)
                                            Y1 = Project3D.DesignSections(ds).Staging(0).MyWall.Top

                                            ' The new line load starts at (X1, Y1) with the fixed
                                            ' values 1.0 and 0.0, for section ds.
                                            AddNewSurfaceLineLoad(Project3D.DesignSections(ds).LineLoads, useless, X1, Y1, 1.0, 0.0, ds, Project3D)

                                            ' If the add throws, i keeps the value it had before
                                            ' it. With two existing loads, the editor then opens
                                            ' on load 1.
                                            i = Project3D.DesignSections(ds).LineLoads.Count - 1
                                            ExamineAllLinks(ds, Project3D.DesignSections)
                                        Catch ex As Exception
                                        End Try

                                        ' While i is negative, no edit form opens and the tree is
                                        ' not rebuilt here. The view refresh at the end still
                                        ' runs.
                                        If i >= 0 Then
                                            ' The editor receives the load index, the current
                                            ' stage and the section index, and is disposed right
                                            ' afterwards.
                                            Dim LineLoadFrm As New FRM_EditLineLoad(i, Project3D.DesignSections(ds).StageCur, ds)

                                            Try
                                                LineLoadFrm.Dispose()
                                            Catch ex As Exception

                                            End Try

                                            Try
                                                Update_TreeALL(TREE_ALL, False, 0, True)
                                            Catch ex As Exception

                                            End Try
                                        End If


                                    ' The confirmation text shows the load index. Only Yes erases,
                                    ' and the tree is rebuilt for any answer.
                                    Case 1

                                        Try
                                            If Ns(3) >= 0 Then
                                                i = Ns(3)

                                                txt = Reports.lstr(5022) & i & vbNewLine
                                                txt = txt & Reports.lstr(5021)

                                                Response = MsgBox(txt, MsgBoxStyle.YesNoCancel, Reports.lstr(5000))
                                                If Response = MsgBoxResult.Yes Then
                                                    ' Erase_LineLoad takes the index and the list only,
                                                    ' without the section or the project.
                                                    Erase_LineLoad(Ns(3), Project3D.DesignSections(ds).LineLoads)
                                                    ExamineAllLinks(ds, Project3D.DesignSections)


                                                End If

                                            End If
                                        Catch ex As Exception

                                        End Try


                                        Try
                                            Update_TreeALL(TREE_ALL, False, 0, True)

                                        Catch ex As Exception

                                        End Try
                                    ' Line load toggles use the same clamped stage as the other
                                    ' groups and call ExamineAllLinks after the flag changes.
                                    Case 2
                                        Try
                                            If Ns(3) >= 0 Then
                                                i = Math.Max(Project3D.DesignSections(ds).StageCur, 0)
                                                Project3D.DesignSections(ds).LineLoads(Ns(3)).IsActive(i) = True
                                                ExamineAllLinks(ds, Project3D.DesignSections)
                                            End If
                                        Catch ex As Exception

                                        End Try
                                    Case 3
                                        Try
                                            If Ns(3) >= 0 Then
                                                i = Math.Max(Project3D.DesignSections(ds).StageCur, 0)
                                                Project3D.DesignSections(ds).LineLoads(Ns(3)).IsActive(i) = False
                                                ExamineAllLinks(ds, Project3D.DesignSections)
                                            End If
                                        Catch ex As Exception

                                        End Try
                                    ' Action 4 does nothing for line loads.
                                    Case 4
                                End Select

                            ' Surcharges use Ns(3) as a direct index into the section's Surcharges
                            ' list.
                            Case 4
                                Select Case ActionType
                                    Case -1
                                        MenuChanged = True
                                        Return MenuChanged
                                    Case 0
                                        'add new 
                                        i = Project3D.DesignSections(ds).Surcharges.Count - 1
                                        Try
                                            ' The default surcharge strip runs from the first
                                            ' ground surface point of stage 0 (X1) to the wall
                                            ' (X2), at wall-top elevation.
                                            X1 = Project3D.DesignSections(ds).Staging(0).S(0).SurfaceL(0).X
                                            Y1 = Project3D.DesignSections(ds).Staging(0).MyWall.Top
                                            X2 = Project3D.DesignSections(ds).Staging(0).MyWall.X
                                            ' Space is not assigned on this path, so 0.0 is
                                            ' passed.
                                            DeepCommandCenter.AddNewSurfaceSurchargeWithForm(Project3D.DesignSections, ds, X1, Y1, X2, Space, 1, 0, Project3D.DesignSections(ds).StageCur, True)
                                            i = Project3D.DesignSections(ds).Surcharges.Count - 1
                                            ExamineAllLinks(ds, Project3D.DesignSections)
                                        Catch ex As Exception

                                        End Try


                                        Try
                                            Update_TreeALL(TREE_ALL, False, 0, True)

                                        Catch ex As Exception

                                        End Try


                                    ' Deletion asks for confirmation with the surcharge index and
                                    ' erases through Erase_Surcharge.
                                    Case 1
                                        Try
                                            If Ns(3) >= 0 Then
                                                i = Ns(3)


                                                txt = Reports.lstr(5023) & i & vbNewLine
                                                txt = txt & Reports.lstr(5021)
                                                Response = MsgBox(txt, MsgBoxStyle.YesNoCancel, Reports.lstr(5000))
                                                If Response = MsgBoxResult.Yes Then
                                                    ' Erase_Surcharge receives only the index and the
                                                    ' list.
                                                    Erase_Surcharge(Ns(3), Project3D.DesignSections(ds).Surcharges)

                                                    ExamineAllLinks(ds, Project3D.DesignSections)

                                                End If

                                            End If
                                        Catch ex As Exception

                                        End Try

                                        Try
                                            Update_TreeALL(TREE_ALL, False, 0, True)

                                        Catch ex As Exception

                                        End Try
                                    ' Surcharge toggles change the stage entry Q(i) of the
                                    ' selected surcharge, then re-examine links.
                                    Case 2
                                        Try
                                            If Ns(3) >= 0 Then
                                                i = Math.Max(Project3D.DesignSections(ds).StageCur, 0)
                                                ' Surcharges keep the active flag on the per-stage
                                                ' entry Q(i) rather than in an IsActive array, so Q
                                                ' must have an entry for stage i.
                                                Project3D.DesignSections(ds).Surcharges(Ns(3)).Q(i).IsActive = True
                                                ExamineAllLinks(ds, Project3D.DesignSections)
                                            End If
                                        Catch ex As Exception

                                        End Try
                                    Case 3
                                        Try
                                            If Ns(3) >= 0 Then
                                                i = Math.Max(Project3D.DesignSections(ds).StageCur, 0)
                                                Project3D.DesignSections(ds).Surcharges(Ns(3)).Q(i).IsActive = False
                                                ExamineAllLinks(ds, Project3D.DesignSections)
                                            End If
                                        Catch ex As Exception

                                        End Try
                                End Select

                            ' Prescribed loads use Ns(3) as a direct index into PrescribedLoads.
                            Case 5  'prescribed loads
                                Select Case ActionType
                                    Case -1
                                        MenuChanged = True
                                        Return MenuChanged
                                    Case 0
                                        'add new prescribed load
                                        i = Project3D.DesignSections(ds).PrescribedLoads.Count - 1
                                        Try

                                            ' The default prescribed load sits on the wall
                                            ' centreline (X plus half of W) at mid-height. Wall X
                                            ' 0, W 1, Top 0 and L 10 give the point (0.5, -5).
                                            Y1 = Project3D.DesignSections(ds).Staging(0).MyWall.Top - Project3D.DesignSections(ds).Staging(0).MyWall.L / 2.0
                                            X1 = Project3D.DesignSections(ds).Staging(0).MyWall.X + Project3D.DesignSections(ds).Staging(0).MyWall.W / 2.0
                                            ' The new load is placed at X1 and Y1 with the other
                                            ' position and value arguments fixed. It is created
                                            ' for the current stage and receives the section's
                                            ' stage count.
                                            PrescribedLoad.Add_PrescribedLoad(Project3D.DesignSections(ds).PrescribedLoads, 0, X1, 0, Y1, 0, 1, Project3D.DesignSections(ds).StageCur, Project3D.DesignSections(ds).GetNumberOfStages())
                                            ' i is taken again after the add. If the add throws, i
                                            ' keeps its earlier value, and with existing loads the
                                            ' editor opens on the previous last one.
                                            i = Project3D.DesignSections(ds).PrescribedLoads.Count - 1
                                        Catch ex As Exception
                                        End Try
                                        ' This call is outside the inner Try. If it throws, the
                                        ' outer Catch skips both the edit form and the tree
                                        ' rebuild.
                                        ExamineAllLinks(ds, Project3D.DesignSections)

                                        If i >= 0 Then
                                            ' The editor receives the load index, the current
                                            ' stage, the fixed values 0 and 0.0, and the section
                                            ' index.
                                            Dim PrescribedFrm As New FRM_Prescribed(i, Project3D.DesignSections(ds).StageCur, 0, 0.0, ds)
                                        End If

                                        Try
                                            Update_TreeALL(TREE_ALL, False, 0, True)

                                        Catch ex As Exception

                                        End Try

                                    ' Deletion confirms with the load index and removes it through
                                    ' Delete_PrescribedLoad.
                                    Case 1
                                        'Delete    
                                        Try
                                            If Ns(3) >= 0 Then
                                                i = Ns(3)

                                                txt = Reports.lstr(5024) & i & vbNewLine
                                                txt = txt & Reports.lstr(5021)

                                                Response = MsgBox(txt, MsgBoxStyle.YesNoCancel, Reports.lstr(5000))
                                                If Response = MsgBoxResult.Yes Then

                                                    ' The index passed is Ns(3), the same index shown in
                                                    ' the prompt.
                                                    Call PrescribedLoad.Delete_PrescribedLoad(Project3D.DesignSections(ds).PrescribedLoads, i)

                                                    ExamineAllLinks(ds, Project3D.DesignSections)
                                                End If
                                            End If
                                        Catch ex As Exception

                                        End Try

                                        Try
                                            Update_TreeALL(TREE_ALL, False, 0, True)

                                        Catch ex As Exception

                                        End Try
                                    ' Prescribed load toggles write the per-stage IsActive flag
                                    ' and re-examine links. The tree is not rebuilt.
                                    Case 2
                                        Try
                                            If Ns(3) >= 0 Then
                                                i = Math.Max(Project3D.DesignSections(ds).StageCur, 0)
                                                Project3D.DesignSections(ds).PrescribedLoads(Ns(3)).IsActive(i) = True
                                                ExamineAllLinks(ds, Project3D.DesignSections)
                                            End If
                                        Catch ex As Exception

                                        End Try
                                    Case 3
                                        Try
                                            If Ns(3) >= 0 Then
                                                i = Math.Max(Project3D.DesignSections(ds).StageCur, 0)
                                                Project3D.DesignSections(ds).PrescribedLoads(Ns(3)).IsActive(i) = False
                                                ExamineAllLinks(ds, Project3D.DesignSections)
                                            End If
                                        Catch ex As Exception

                                        End Try
                                End Select

                            ' Moment loads use Ns(3) as a direct index into MomentLoads.
                            Case 6     'moments
                                Select Case ActionType
                                    Case -1
                                        MenuChanged = True
                                        Return MenuChanged
                                    Case 0
                                        'add new moment
                                        i = Project3D.DesignSections(ds).MomentLoads.Count - 1
                                        Try
                                            ' X1 and Space are assigned here, but AddMomentLoad is
                                            ' given 0 and Y1, together with the stage-0 wall.
                                            X1 = Project3D.DesignSections(ds).Staging(0).S(0).SurfaceL(0).X
                                            ' Y1 is the wall's mid-height, and it is the elevation
                                            ' handed to the new moment load.
                                            Y1 = Project3D.DesignSections(ds).Staging(0).MyWall.Top - Project3D.DesignSections(ds).Staging(0).MyWall.L / 2.0
                                            Space = Project3D.DesignSections(ds).Staging(0).MyWall.X
                                            ' The call receives the current stage and the
                                            ' section's stage count, so the new load is created
                                            ' for the whole stage sequence of this section.
                                            MomentLoad.AddMomentLoad(Project3D.DesignSections(ds).MomentLoads, Project3D.DesignSections(ds).StageCur, 0, Y1, Project3D.DesignSections(ds).Staging(0).MyWall, Project3D.DesignSections(ds).GetNumberOfStages(), Project3D)
                                            ' If the add throws, i keeps the count-based value
                                            ' taken before the Try.
                                            i = Project3D.DesignSections(ds).MomentLoads.Count - 1
                                        Catch ex As Exception

                                        End Try


                                        If i >= 0 Then
                                            ' The moment load editor gets the index, the current
                                            ' stage and the section index. No Dispose call follows
                                            ' it here.
                                            Dim MomentLoadFrm As New FRM_MomentLoad(i, Project3D.DesignSections(ds).StageCur, ds)
                                        End If

                                        Try
                                            Update_TreeALL(TREE_ALL, False, 0, True)

                                        Catch ex As Exception

                                        End Try
                                    ' Deletion confirms with the load index and removes it through
                                    ' MomentLoad.DeleteMomentLoad.
                                    Case 1

                                        'Delete    
                                        Try
                                            If Ns(3) >= 0 Then
                                                i = Ns(3)

                                                txt = Reports.lstr(5025) & i & vbNewLine
                                                txt = txt & Reports.lstr(5021)

                                                Response = MsgBox(txt, MsgBoxStyle.YesNoCancel, Reports.lstr(5000))
                                                If Response = MsgBoxResult.Yes Then
                                                    MomentLoad.DeleteMomentLoad(Project3D.DesignSections(ds).MomentLoads, i)
                                                    ExamineAllLinks(ds, Project3D.DesignSections)
                                                End If
                                            End If
                                        Catch ex As Exception

                                        End Try

                                        Try
                                            Update_TreeALL(TREE_ALL, False, 0, True)

                                        Catch ex As Exception

                                        End Try
                                    ' Moment load toggles follow the same pattern as the other
                                    ' groups: clamped stage, flag change, then ExamineAllLinks.
                                    Case 2
                                        Try
                                            If Ns(3) >= 0 Then
                                                i = Math.Max(Project3D.DesignSections(ds).StageCur, 0)
                                                Project3D.DesignSections(ds).MomentLoads(Ns(3)).IsActive(i) = True
                                                ExamineAllLinks(ds, Project3D.DesignSections)
                                            End If
                                        Catch ex As Exception

                                        End Try
                                    Case 3
                                        Try
                                            If Ns(3) >= 0 Then
                                                i = Math.Max(Project3D.DesignSections(ds).StageCur, 0)
                                                Project3D.DesignSections(ds).MomentLoads(Ns(3)).IsActive(i) = False
                                                ExamineAllLinks(ds, Project3D.DesignSections)
                                            End If
                                        Catch ex As Exception

                                        End Try
                                End Select

                            ' Heel blocks use Ns(3) as a direct index into HeelBlocks.
                            Case 7
                                Select Case ActionType
                                    Case -1
                                        MenuChanged = True
                                        Return MenuChanged
                                    Case 0
                                        'add new heel block

                                        HeelBlocks_AddNewAtDesignSection(Project3D.DesignSections(ds), Project3D.DesignSections(ds).StageCur, X1, Project3D)
                                        ' The new heel block is taken to be the last entry. An
                                        ' empty list after the add gives -1, and no form opens.
                                        i = Project3D.DesignSections(ds).HeelBlocks.Count - 1
                                        If i >= 0 Then
                                            ' The form receives the heel block object itself,
                                            ' together with the section index, the current stage
                                            ' and the block's index.
                                            Dim frm_HeelBlocks As New FRM_HeelBlocks(Project3D.DesignSections(ds).HeelBlocks(i), ds, Project3D.DesignSections(ds).StageCur, i)
                                        End If

                                        Try
                                            Update_TreeALL(TREE_ALL, False, 0, True)

                                        Catch ex As Exception

                                        End Try
                                    ' Deletion confirms with the block index and removes it
                                    ' through HeelBlocks_Delete with the section object.
                                    Case 1
                                        'delete
                                        Try
                                            If Ns(3) >= 0 Then
                                                i = Ns(3)

                                                txt = Reports.lstr(5026) & i & vbNewLine
                                                txt = txt & Reports.lstr(5021)

                                                Response = MsgBox(txt, MsgBoxStyle.YesNoCancel, Reports.lstr(5000))
                                                If Response = MsgBoxResult.Yes Then
                                                    HeelBlocks_Delete(Project3D.DesignSections(ds), i)
                                                    ExamineAllLinks(ds, Project3D.DesignSections)
                                                End If
                                            End If
                                        Catch ex As Exception

                                        End Try

                                        Try
                                            Update_TreeALL(TREE_ALL, False, 0, True)

                                        Catch ex As Exception

                                        End Try
                                    ' Heel block toggles write the per-stage IsActive flag and
                                    ' re-examine links.
                                    Case 2
                                        Try
                                            If Ns(3) >= 0 Then
                                                i = Math.Max(Project3D.DesignSections(ds).StageCur, 0)
                                                Project3D.DesignSections(ds).HeelBlocks(Ns(3)).IsActive(i) = True
                                                ExamineAllLinks(ds, Project3D.DesignSections)
                                            End If
                                        Catch ex As Exception

                                        End Try
                                    Case 3
                                        Try
                                            If Ns(3) >= 0 Then
                                                i = Math.Max(Project3D.DesignSections(ds).StageCur, 0)
                                                Project3D.DesignSections(ds).HeelBlocks(Ns(3)).IsActive(i) = False
                                                ExamineAllLinks(ds, Project3D.DesignSections)
                                            End If
                                        Catch ex As Exception

                                        End Try
                                End Select

                            ' Tunnels use Ns(3) as a direct index into TunnelInstances.
                            Case 8  'tunnels
                                Select Case ActionType
                                    Case -1
                                        MenuChanged = True
                                        Return MenuChanged
                                    ' Adding has no code for tunnels. The result stays False and
                                    ' only the view refresh runs.
                                    Case 0


                                    Case 1
                                        'delete
                                        Try
                                            If Ns(3) >= 0 Then
                                                ' Here i is the tunnel index. It is shown in the
                                                ' prompt and then used for RemoveAt.
                                                i = Ns(3)

                                                txt = Reports.lstr(5026) & i & vbNewLine
                                                txt = txt & Reports.lstr(5021)

                                                Response = MsgBox(txt, MsgBoxStyle.YesNoCancel, Reports.lstr(5000))
                                                If Response = MsgBoxResult.Yes Then
                                                    ' RemoveAt shifts every later tunnel down by one, so
                                                    ' tree positions past i are stale until the rebuild
                                                    ' below.
                                                    Project3D.DesignSections(ds).TunnelInstances.RemoveAt(i)
                                                    ExamineAllLinks(ds, Project3D.DesignSections)
                                                End If
                                            End If
                                        Catch ex As Exception

                                        End Try

                                        Try
                                            Update_TreeALL(TREE_ALL, False, 0, True)

                                        Catch ex As Exception

                                        End Try
                                    ' Tunnel toggles call ActivateFullForStage or
                                    ' DeactivateFullForStage with the clamped stage, then
                                    ' re-examine links.
                                    Case 2
                                        Try
                                            If Ns(3) >= 0 Then
                                                i = Math.Max(Project3D.DesignSections(ds).StageCur, 0)
                                                ' Tunnels have no IsActive array. The stage is
                                                ' switched through ActivateFullForStage and
                                                ' DeactivateFullForStage instead.
                                                Project3D.DesignSections(ds).TunnelInstances(Ns(3)).ActivateFullForStage(i)
                                                ExamineAllLinks(ds, Project3D.DesignSections)
                                            End If
                                        Catch ex As Exception

                                        End Try
                                    Case 3
                                        Try
                                            If Ns(3) >= 0 Then
                                                i = Math.Max(Project3D.DesignSections(ds).StageCur, 0)
                                                Project3D.DesignSections(ds).TunnelInstances(Ns(3)).DeactivateFullForStage(i)
                                                ExamineAllLinks(ds, Project3D.DesignSections)
                                            End If
                                        Catch ex As Exception

                                        End Try
                                End Select


                        End Select


                    End If

                Case 1 ' DS
                    ' Design section nodes have no actions. The result stays False, and only the
                    ' view refresh runs.
                    MenuChanged = False

                ' In category 2, adding opens the layer dialog LayerData for the tree position
                ' Ns(1).
                Case 2

                    Select Case ActionType
                        Case -1
                            MenuChanged = True
                            Return MenuChanged
                        Case 0
                            ' The add needs a second path level. The category node alone does
                            ' nothing.
                            If Ns.GetUpperBound(0) > 0 Then
                                ' LayerData receives Ns(1) + 1, so tree position 0 is passed as 1.
                                i = Ns(1) + 1


                                ' Backup code 6 is taken before the dialog is built, so the
                                ' snapshot holds the state before any change made in it.
                                MyBackUp.BackUpProject(Project3D, 6)


                                ' LayerData receives the form's current section nDesignSection,
                                ' not a section looked up from the tree.
                                Dim xx As New LayerData(i, nDesignSection, False, True)

                                ' update3DFEM(11) runs only when GetVals reports True.
                                If xx.GetVals Then
                                    Project3D.update3DFEM(11)



                                End If
                                Try
                                    ' The dialog is disposed whatever GetVals returned.
                                    xx.Dispose()
                                Catch ex As Exception
                                End Try


                                Try
                                    ' The tree is rebuilt before the boring list is refilled, with
                                    ' flags and mode 1.
                                    Update_TreeALL(TREE_ALL, False, 1, True)

                                Catch ex As Exception

                                End Try


                                Try
                                    ' BoringIndex is one higher than the list position, so 1
                                    ' selects list item 0. A BoringIndex of 0 gives -1, which
                                    ' leaves the list box with no selection.
                                    j = Project3D.DesignSections(nDesignSection).BoringIndex - 1
                                    ' The boring list is refilled from Project3D.Borings before
                                    ' the selection is set, so j refers to the new contents. A
                                    ' value of j past the end makes the SelectedIndex setter
                                    ' throw, which is swallowed here.
                                    Update_BoringListElegant(ListBoringDS, Project3D.Borings)
                                    ListBoringDS.SelectedIndex = j

                                Catch ex As Exception

                                End Try
                            End If
                        ' Delete, activate and deactivate have no code in this category.
                        Case 1

                        Case 2

                        Case 3

                    End Select


                Case 3

                ' Category 4 holds the wall sections. Ns(1) is the wall section's index.
                Case 4

                    Select Case ActionType
                        Case -1
                            MenuChanged = True
                            Return MenuChanged
                        Case 0
                            If Ns.GetUpperBound(0) >= 0 Then
                                Try
                                    ' Add_WallSection receives only the wall section list. No
                                    ' editor form opens after it.
                                    Add_WallSection(Project3D.WallSections)
                                Catch ex As Exception

                                End Try

                            End If
                        Case 1
                            Try

                                ' Deletion needs a specific wall section node, meaning exactly two
                                ' path levels. The category node itself deletes nothing.
                                If Ns.GetUpperBound(0) = 1 Then
                                    stLocal = Reports.lstr(5031)
                                    Response = MsgBox(stLocal, MsgBoxStyle.YesNoCancel, Reports.lstr(5000))
                                    If Response = MsgBoxResult.Yes Then
                                        ' Delete_WallSection also receives all design sections
                                        ' together with the index Ns(1).
                                        Delete_WallSection(Project3D.WallSections, Project3D.DesignSections, Ns(1))
                                    End If
                                End If
                            Catch ex As Exception

                            End Try

                        ' Activate, deactivate and action 4 have no code for wall sections. The
                        ' tree rebuild below still runs.
                        Case 2

                        Case 3

                        Case 4

                    End Select

                    Try
                        ' This rebuild runs after every action in this branch except the -1 query,
                        ' which has already returned.
                        Update_TreeALL(TREE_ALL, False, 22, True)
                    Catch ex As Exception

                    End Try


                ' Category 5 is the support section library. Ns(1) picks the list: 0 tiebacks, 1
                ' struts, 2 slabs, 3 helical anchors, 4 wale sections, 6 wale supports and 8
                ' concrete lagging. Values 5 and 7 do nothing.
                Case 5
                    Select Case ActionType
                        Case -1
                            MenuChanged = True
                            Return MenuChanged
                        Case 0
                            If Ns.GetUpperBound(0) >= 0 Then

                                Select Case Ns(1)
                                    Case 0  '' Tiebacks
                                        ' The new entry is filled from the last existing one, so
                                        ' at least one tieback must exist. With an empty array the
                                        ' upper bound is -1, indexing throws and the outer Catch
                                        ' ends the action. The same holds for struts and slabs
                                        ' below.
                                        i = Project3D.Tiebacks.GetUpperBound(0)
                                        ' ReDim Preserve grows the array by one slot and keeps
                                        ' every existing entry.
                                        ReDim Preserve Project3D.Tiebacks(i + 1)
                                        Project3D.Tiebacks(i + 1) = Project3D.Tiebacks(i)
                                        ' Addition binds tighter than &, so an upper bound of 2
                                        ' gives "New tieback 3", not "New tieback 21". The strut,
                                        ' slab, helical and concrete lagging names follow the same
                                        ' rule.
                                        Project3D.Tiebacks(i + 1).Name = "New tieback " & i + 1
                                        ' After the increment, i is the index of the new tieback,
                                        ' and it is passed to the editor.
                                        i = i + 1

                                        ' The tieback editor receives Ns(1), the current section
                                        ' nDesignSection and the new index.
                                        Dim frmTieback As New FRM_Tiebacks(Ns(1), nDesignSection, Math.Max(i, 0))

                                        Try
                                            frmTieback.Dispose()
                                        Catch ex As Exception

                                        End Try

                                        Try
                                            ' Each library list rebuilds the tree with its own
                                            ' mode number: 3 for tiebacks, 4 for struts, 5 for
                                            ' slabs, 31 for helical anchors, 6 for wale sections,
                                            ' 40 for wale supports and 29 for concrete lagging.
                                            Update_TreeALL(TREE_ALL, False, 3, True)
                                        Catch ex As Exception

                                        End Try

                                    Case 1  ''strut
                                        ' Struts grow in the same way as tiebacks. The new last
                                        ' entry starts as a copy of the previous last one and is
                                        ' renamed.
                                        i = Project3D.Struts.GetUpperBound(0)
                                        ReDim Preserve Project3D.Struts(i + 1)
                                        Project3D.Struts(i + 1) = Project3D.Struts(i)
                                        Project3D.Struts(i + 1).Name = "New strut " & i + 1
                                        i = i + 1

                                        ' The strut editor receives the new index and False.
                                        Dim Frmee As New FRM_Struts(Math.Max(i, 0), False)

                                        Try
                                            Frmee.Dispose()
                                        Catch ex As Exception

                                        End Try


                                        Try
                                            Update_TreeALL(TREE_ALL, False, 4, True)
                                        Catch ex As Exception

                                        End Try
                                    Case 2  ''slab

                                        ' Slabs grow with ReDim Preserve in the same way. An empty
                                        ' array throws on the copy, and the outer Catch ends the
                                        ' action.
                                        i = Project3D.Slabs.GetUpperBound(0)
                                        ReDim Preserve Project3D.Slabs(i + 1)
                                        Project3D.Slabs(i + 1) = Project3D.Slabs(i)
                                        Project3D.Slabs(i + 1).Name = "New slab " & i + 1
                                        i = i + 1

                                        ' The slab editor receives the current section, the new
                                        ' index and False. The same form is opened with True for
                                        ' concrete lagging.
                                        Dim Frmslab As New FRM_Slabs(nDesignSection, Math.Max(i, 0), False)

                                        Try
                                            Frmslab.Dispose()
                                        Catch ex As Exception

                                        End Try


                                        Try
                                            Update_TreeALL(TREE_ALL, False, 5, True)
                                        Catch ex As Exception

                                        End Try

                                    Case 3  ''Helical

                                        ' Helical anchors also need at least one existing entry,
                                        ' because Copy reads HelicalAnchors(i).
                                        i = Project3D.HelicalAnchors.GetUpperBound(0)
                                        ReDim Preserve Project3D.HelicalAnchors(i + 1)
                                        Project3D.HelicalAnchors(i + 1) = New Helical_Anchor
                                        ' A fresh Helical_Anchor is created first, and Copy then
                                        ' fills it.
                                        Project3D.HelicalAnchors(i).Copy(Project3D.HelicalAnchors(i), Project3D.HelicalAnchors(i + 1))
                                        Project3D.HelicalAnchors(i + 1).Name = "New helical " & i + 1
                                        i = i + 1

                                        ' FRM_Helical receives the new index and the current
                                        ' section.
                                        Dim frmHelical As New FRM_Helical(i, nDesignSection)

                                        Try
                                            frmHelical.Dispose()
                                        Catch ex As Exception

                                        End Try

                                        Try
                                            Update_TreeALL(TREE_ALL, False, 31, True)
                                        Catch ex As Exception

                                        End Try

                                    Case 4  '' wale

                                        i = Project3D.WaleSections.Count - 1
                                        ' The new wale section is a Clone of the last one, so the
                                        ' list must not be empty.
                                        Project3D.WaleSections.Add(Project3D.WaleSections(i).Clone())

                                        i = Project3D.WaleSections.Count - 1
                                        ' The name uses the new index. A third entry is named "New
                                        ' Wale Section 2".
                                        Project3D.WaleSections(i).Name = "New Wale Section " & i
                                        i = i + 1

                                        ' The editor receives the index of the last wale section,
                                        ' which is the clone just added.
                                        Dim frmWaleSection As New FRM_WaleSections(Project3D.WaleSections.Count - 1)

                                        Try
                                            frmWaleSection.Dispose()
                                        Catch ex As Exception

                                        End Try


                                        Try
                                            Update_TreeALL(TREE_ALL, False, 6, True)
                                        Catch ex As Exception

                                        End Try

                                    Case 5

                                    Case 6
                                        ' Wale supports live in the module-level
                                        ' MOD_WaleBeams.WaleSupports, not in Project3D, so the
                                        ' editor gets the last index of that list.
                                        MOD_WaleBeams.WaleSupport.AddWaleSupport(MOD_WaleBeams.WaleSupports)
                                        ' The editor opens on the last entry of
                                        ' MOD_WaleBeams.WaleSupports. This assumes AddWaleSupport
                                        ' appends to that list.
                                        Dim frmwalesupport As New FRM_WaleSupport(MOD_WaleBeams.WaleSupports.Count - 1)

                                        Try
                                            frmwalesupport.Dispose()
                                        Catch ex As Exception

                                        End Try

                                        Try
                                            Update_TreeALL(TREE_ALL, False, 40, True)
                                        Catch ex As Exception

                                        End Try
                                    Case 7


                                    Case 8
                                        ' Concrete lagging grows like the other arrays. The new
                                        ' entry is built with its own name, and then its MySlab
                                        ' gets a second one. With an upper bound of 1, the names
                                        ' are "Concrete lag 2" and "New concrete lag2".
                                        i = Project3D.ConcreteLaggingSections.GetUpperBound(0)
                                        ReDim Preserve Project3D.ConcreteLaggingSections(i + 1)
                                        Project3D.ConcreteLaggingSections(i + 1) = New ConcreteLagging("Concrete lag " & i + 1)
                                        Project3D.ConcreteLaggingSections(i + 1).Copy(Project3D.ConcreteLaggingSections(i + 1), Project3D.ConcreteLaggingSections(i))
                                        Project3D.ConcreteLaggingSections(i + 1).MySlab.Name = "New concrete lag" & i + 1
                                        i = i + 1

                                        ' FRM_Slabs is reused here with True, on the new concrete
                                        ' lagging index.
                                        Dim concLag As New FRM_Slabs(nDesignSection, Math.Max(i, 0), True)

                                        Try
                                            concLag.Dispose()
                                        Catch ex As Exception

                                        End Try


                                        Try
                                            Update_TreeALL(TREE_ALL, False, 29, True)
                                        Catch ex As Exception

                                        End Try

                                End Select

                            End If
                        ' Delete, activate, deactivate and action 4 have no code in the library
                        ' category.
                        Case 1
                        Case 2
                        Case 3

                        Case 4

                    End Select


                ' Category 6 holds footings. Ns(1) is the footing index in Project3D.Footings.
                Case 6  '' footings
                    Select Case ActionType
                        Case -1
                            MenuChanged = True
                            Return MenuChanged
                        Case 0

                            ' ls starts at 0 and ends as the largest stage count over all design
                            ' sections. The footing therefore gets per-stage data for the longest
                            ' sequence, not only the current section's.
                            For ds1 = 0 To Project3D.DesignSections.GetUpperBound(0)
                                ls = Math.Max(ls, Project3D.DesignSections(ds1).GetNumberOfStages())
                            Next

                            ' The default footing sits halfway between the first ground surface
                            ' point and the wall. -20 and 0 give X1 = -10.
                            X1 = 0.5 * (Project3D.DesignSections(nDesignSection).Staging(0).S(0).SurfaceL(0).X + Project3D.DesignSections(nDesignSection).Staging(0).MyWall.X)

                            Try

                                ' The new footing is appended, so its index is Count - 1.
                                Project3D.Footings.Add(New Footing(True))
                                i = Project3D.Footings.Count - 1

                                ' Y1 is the ground surface elevation at X1 for the current stage
                                ' of the current design section.
                                Y1 = Y_Surface(Project3D.DesignSections(nDesignSection).StageCur, X1, Project3D.DesignSections(nDesignSection).Stages(Project3D.DesignSections(nDesignSection).StageCur), Project3D.DesignSections(nDesignSection).Staging(0).MyWall, Project3D, False)

                                ' SetDefault receives the position, the footing's own index, the
                                ' current stage, the stage-0 soils and wall, the unit system of
                                ' the current section and the stage count ls.
                                Project3D.Footings(i).SetDefault(X1, Y1, i, Project3D.DesignSections(nDesignSection).StageCur, Project3D.DesignSections(nDesignSection).Staging(0).S, Project3D.DesignSections(nDesignSection).MyInfo.UnitSystem, Project3D.DesignSections(nDesignSection).Staging(0).MyWall, ls, Project3D)
                                ' y is assigned again after SetDefault, so the footing ends at the
                                ' surface elevation Y1 whatever SetDefault stored.
                                Project3D.Footings(i).y = Y1

                                ' i is read again after SetDefault. If the Add throws, i is still
                                ' 0 on this path, and the form opens on footing 0 whenever any
                                ' footing exists.
                                i = Project3D.Footings.Count - 1
                            Catch ex As Exception
                            End Try

                            ' The footing dialog and model update run only when at least one
                            ' footing exists.
                            If Ns.GetUpperBound(0) >= 0 And Project3D.Footings.Count > 0 Then

                                ' The footing form receives the new index, the project's unit
                                ' system, the current stage and nDesignSection, along with fixed
                                ' values.
                                Dim buildings As New FRM_Footing_OLD(1, i, Project3D.GeneralInfo.UnitSystem, Project3D.DesignSections(nDesignSection).StageCur, False, 0, 0, 0, nDesignSection, False)
                                ' UpdateFootingsInModel runs after the footing form has been
                                ' constructed, so it works on the values as they stand then.
                                Project3D.UpdateFootingsInModel()
                                Try
                                    Update_TreeALL(TREE_ALL, False, 7, True)
                                Catch ex As Exception
                                End Try

                            End If

                        ' Deletion needs a non-negative Ns(1). The index then comes from the tree,
                        ' not from the last footing.
                        Case 1
                            Try
                                i = Project3D.Footings.Count - 1
                                If Ns(1) >= 0 Then
                                    i = Ns(1)
                                    ' The prompt reads the footing's Name, so Footings(i) must
                                    ' exist. An out-of-range index throws here, and the tree is
                                    ' still rebuilt below.
                                    txt = Reports.lstr(5027) & i & Reports.lstr(50258) & Project3D.Footings(i).Name & vbNewLine
                                    txt = txt & Reports.lstr(5021)
                                    Response = MsgBox(txt, MsgBoxStyle.YesNoCancel, Reports.lstr(5000))
                                    If Response = MsgBoxResult.Yes Then
                                        ' EraseFooting runs only after Yes. The tree is rebuilt
                                        ' for any answer.
                                        EraseFooting(Project3D.Footings, i)
                                    End If
                                End If
                            Catch ex As Exception
                            End Try
                            Try
                                Update_TreeALL(TREE_ALL, False, 7, True)
                            Catch ex As Exception
                            End Try
                        ' Footing toggles use the current stage of nDesignSection, whichever
                        ' section the footing was added from.
                        Case 2
                            Try
                                If Ns(1) >= 0 Then
                                    i = Math.Max(Project3D.DesignSections(nDesignSection).StageCur, 0)
                                    ' Footing toggles take no backup and call no ExamineAllLinks.
                                    ' Only the view refresh at the end follows.
                                    Project3D.Footings(Ns(1)).IsActive(i) = True


                                End If
                            Catch ex As Exception
                            End Try
                        ' Deactivation mirrors activation on the same footing flag and clamped
                        ' stage.
                        Case 3
                            Try
                                If Ns(1) >= 0 Then
                                    i = Math.Max(Project3D.DesignSections(nDesignSection).StageCur, 0)
                                    Project3D.Footings(Ns(1)).IsActive(i) = False
                                End If
                            Catch ex As Exception
                            End Try
                    End Select

                ' Category 7 holds buildings. Ns(1) is the building index in Project3D.Buildings.
                Case 7  '' buildings
                    Select Case ActionType
                        Case -1
                            MenuChanged = True
                            Return MenuChanged
                        Case 0

                            Try
                                i = Project3D.Buildings.Count + 1
                                useless = False
                            Catch ex As Exception
                                useless = True
                                i = -1


                            End Try
                            ' Backup code 29 is taken before every building change in this branch:
                            ' add, delete, activate and deactivate.
                            MyBackUp.BackUpProject(Project3D, 29)
                            Try

                                ' The new building sits halfway between the first stage-0 ground
                                ' surface point and the wall. Unlike the footing, its Y1 is the
                                ' wall's Y, not a surface elevation.
                                X1 = 0.5 * (Project3D.DesignSections(nDesignSection).Staging(0).S(0).SurfaceL(0).X + Project3D.DesignSections(nDesignSection).Staging(0).MyWall.X)


                                Y1 = Project3D.DesignSections(nDesignSection).Staging(0).MyWall.Y
                                Space = Project3D.DesignSections(nDesignSection).Staging(0).MyWall.X

                                ' AddNewBuilding receives the position, the current section index
                                ' and the project.
                                AddNewBuilding(X1, Y1, nDesignSection, Project3D)
                                i = i + 1

                            Catch ex As Exception
                            End Try


                            ' The tree rebuild and update3DFEM(7) run only when at least one
                            ' building exists.
                            If Project3D.Buildings.Count > 0 Then
                                Try

                                    Update_TreeALL(TREE_ALL, False, 8, True)
                                Catch ex As Exception
                                End Try
                                ' update3DFEM is outside a Try. A failure here goes to the outer
                                ' Catch, and the view refresh still runs.
                                Project3D.update3DFEM(7)
                            End If
                        ' A building delete takes the backup only after Yes, just before RemoveAt,
                        ' so a declined prompt leaves no snapshot.
                        Case 1
                            Try
                                If Ns(1) >= 0 Then
                                    i = Ns(1)

                                    ' Buildings(i) must exist for the prompt to be built. An
                                    ' out-of-range index throws here, and the tree is still
                                    ' rebuilt below.
                                    txt = Reports.lstr(5029) & i & Reports.lstr(5028) & Project3D.Buildings(i).Name & vbNewLine
                                    txt = txt & Reports.lstr(5021)
                                    Response = MsgBox(txt, MsgBoxStyle.YesNoCancel, Reports.lstr(5000))
                                    If Response = MsgBoxResult.Yes Then
                                        MyBackUp.BackUpProject(Project3D, 29)
                                        ' RemoveAt shifts every later building down by one index.
                                        ' The tree is then rebuilt to match.
                                        Project3D.Buildings.RemoveAt(i)
                                        ' The 3D model is updated with code 7 after each building
                                        ' change.
                                        Project3D.update3DFEM(7)

                                    End If
                                End If
                            Catch ex As Exception
                            End Try

                            Try

                                Update_TreeALL(TREE_ALL, False, 8, True)
                            Catch ex As Exception


                            End Try

                        ' Building toggles take the backup first, then change the flag for the
                        ' clamped stage and update the 3D model. No tree rebuild follows.
                        Case 2
                            Try
                                If Ns(1) >= 0 Then
                                    MyBackUp.BackUpProject(Project3D, 29)
                                    i = Math.Max(Project3D.DesignSections(nDesignSection).StageCur, 0)
                                    Project3D.Buildings(Ns(1)).IsActive(i) = True
                                    Project3D.update3DFEM(7)
                                End If
                            Catch ex As Exception
                            End Try
                        Case 3
                            Try
                                If Ns(1) >= 0 Then
                                    MyBackUp.BackUpProject(Project3D, 29)
                                    i = Math.Max(Project3D.DesignSections(nDesignSection).StageCur, 0)
                                    Project3D.Buildings(Ns(1)).IsActive(i) = False
                                    Project3D.update3DFEM(7)
                                End If
                            Catch ex As Exception
                            End Try
                        Case 4
                    End Select

                ' Category 8 holds the environmental loads. Ns(1) picks the kind: 0 uniform area
                ' surcharges, 1 point loads, 2 vehicles and 3 surcharge grids. Ns(2) is the item.
                Case 8

                    Select Case ActionType
                        Case -1
                            MenuChanged = True
                            Return MenuChanged
                        Case 0
                            'enviromental

                            Select Case Ns(1)
                                Case 0
                                    ' The area surcharge add takes its backup before the Try, so
                                    ' the snapshot exists even when the add fails.
                                    MyBackUp.BackUpProject(Project3D, 33)

                                    Try

                                        ' n comes from nDesignSection, so the per-stage data
                                        ' follows the stage count of the current section.
                                        n = Project3D.DesignSections(nDesignSection).GetNumberOfStages

                                        ' n is the stage count, and Surch gets indices 0 to n,
                                        ' which is n + 1 entries. Three stages give four
                                        ' elevations.
                                        ReDim Surch(0 To n)
                                        ' X1 lies halfway between the wall and the first stage-0
                                        ' ground point. A wall at 0 and a first point at -20 give
                                        ' X1 = -10.
                                        X1 = 0.5 * (Project3D.DesignSections(nDesignSection).Staging(0).MyWall.X + Project3D.DesignSections(nDesignSection).Staging(0).S(0).SurfaceL(0).X)


                                        ' Y1 is the wall's Y, handed to the add routine together
                                        ' with the per-stage elevations in Surch.
                                        Y1 = Project3D.DesignSections(nDesignSection).Staging(0).MyWall.Y
                                        ' One ground elevation per stage is taken at X1. This
                                        ' needs Staging(0).S to have an entry for every index up
                                        ' to n; otherwise indexing throws, and the outer Catch
                                        ' ends the action before the tree is rebuilt.
                                        For i = 0 To n
                                            Surch(i) = Y_Surface(i, X1, Project3D.DesignSections(nDesignSection).Staging(0).S(i), Project3D.DesignSections(nDesignSection).Staging(0).MyWall, Project3D, False)

                                        Next


                                        ' Uniform area surcharges, point loads and vehicles
                                        ' receive the whole per-stage elevation array. The
                                        ' surcharge grid below receives only Surch(0).
                                        UniformAreaSurcharge_Add(Project3D.UniformAreaSurcharges, Project3D.DesignSections(nDesignSection).StageCur, Surch, X1, Y1)

                                        ' k is the index of the new area surcharge, assuming
                                        ' UniformAreaSurcharge_Add appends it.
                                        k = Project3D.UniformAreaSurcharges.Count - 1
                                        ' The area surcharge form receives the new index and the
                                        ' stage count n.
                                        Dim FrmNew As New FRM_AreaSurcharge(k, n)

                                        ' update3DFEM(33) runs only when GetVals returns False.
                                        If Not FrmNew.GetVals Then
                                            Project3D.update3DFEM(33)
                                        End If

                                    Catch ex As Exception

                                    End Try

                                    ' This call is outside the Try, so a failure here goes to the
                                    ' outer Catch. The view refresh still runs.
                                    Update_TreeALL(TREE_ALL, False, 18, True)

                                ' Point loads are added like area surcharges, but without a backup
                                ' and without an update of the 3D model.
                                Case 1
                                    Try

                                        n = Project3D.DesignSections(nDesignSection).GetNumberOfStages

                                        ReDim Surch(0 To n)
                                        X1 = 0.5 * (Project3D.DesignSections(nDesignSection).Staging(0).MyWall.X + Project3D.DesignSections(nDesignSection).Staging(0).S(0).SurfaceL(0).X)


                                        Y1 = Project3D.DesignSections(nDesignSection).Staging(0).MyWall.Y
                                        For i = 0 To n
                                            Surch(i) = Y_Surface(i, X1, Project3D.DesignSections(nDesignSection).Staging(0).S(i), Project3D.DesignSections(nDesignSection).Staging(0).MyWall, Project3D, False)

                                        Next


                                        PointLoad_Add(Project3D.PointLoads, Project3D.DesignSections(nDesignSection).StageCur, Surch, X1, Y1)
                                        ' Point loads, vehicles and surcharge grids are arrays
                                        ' read with GetUpperBound, while area surcharges use Count
                                        ' - 1. Both give the index of the last entry.
                                        k = Project3D.PointLoads.GetUpperBound(0)
                                        ' The point load form receives the new index and the stage
                                        ' count n.
                                        Dim frmPointLoad As New FRM_3DPointLoads(k, n)

                                    Catch ex As Exception

                                    End Try
                                    ' This rebuild is outside the Try. It runs even when the add
                                    ' fails, and its own failure goes to the outer Catch.
                                    Update_TreeALL(TREE_ALL, False, 20, True)
                                ' Vehicles follow the point load pattern, and their add routine
                                ' also receives the project's unit system.
                                Case 2

                                    Try
                                        n = Project3D.DesignSections(nDesignSection).GetNumberOfStages

                                        ReDim Surch(0 To n)
                                        X1 = 0.5 * (Project3D.DesignSections(nDesignSection).Staging(0).MyWall.X + Project3D.DesignSections(nDesignSection).Staging(0).S(0).SurfaceL(0).X)


                                        Y1 = Project3D.DesignSections(nDesignSection).Staging(0).MyWall.Y
                                        For i = 0 To n
                                            Surch(i) = Y_Surface(i, X1, Project3D.DesignSections(nDesignSection).Staging(0).S(i), Project3D.DesignSections(nDesignSection).Staging(0).MyWall, Project3D, False)

                                        Next


                                        Vehicle_Add(Project3D.Vehicles, Project3D.DesignSections(nDesignSection).StageCur, Surch, X1, Y1, Project3D.GeneralInfo.UnitSystem)


                                        k = Project3D.Vehicles.GetUpperBound(0)
                                        ' The vehicle form receives the new index and the stage
                                        ' count n.
                                        Dim frmVehicle As New FRM_Vehicles(k, n)

                                    Catch ex As Exception

                                    End Try


                                    Update_TreeALL(TREE_ALL, False, 21, True)

                                ' Surcharge grids build Surch for every stage, but only its first
                                ' entry is passed on.
                                Case 3
                                    Try

                                        n = Project3D.DesignSections(nDesignSection).GetNumberOfStages

                                        ReDim Surch(0 To n)
                                        X1 = 0.5 * (Project3D.DesignSections(nDesignSection).Staging(0).MyWall.X + Project3D.DesignSections(nDesignSection).Staging(0).S(0).SurfaceL(0).X)


                                        Y1 = Project3D.DesignSections(nDesignSection).Staging(0).MyWall.Y
                                        For i = 0 To n
                                            Surch(i) = Y_Surface(i, X1, Project3D.DesignSections(nDesignSection).Staging(0).S(i), Project3D.DesignSections(nDesignSection).Staging(0).MyWall, Project3D, False)

                                        Next
                                        ' The grid starts from the first stage's elevation only,
                                        ' with the fixed arguments 5, 5, 1 and 1.
                                        SurchargeGrid_Add(Project3D.SurchargeGrids, Project3D.DesignSections(nDesignSection).StageCur, n, Surch(0), X1, Y1, 5, 5, 1, 1)
                                        k = Project3D.SurchargeGrids.GetUpperBound(0)
                                        ' The grid form receives only the index, with no stage
                                        ' count.
                                        Dim SurchargeGridFrm As New FRM_SurchargeGrid(k)
                                    Catch ex As Exception

                                    End Try

                                    Update_TreeALL(TREE_ALL, False, 19, True)

                            End Select

                        ' Deleting an environmental item needs exactly three path levels: the
                        ' category, the kind and the item Ns(2). No confirmation prompt is shown
                        ' here.
                        Case 1
                            If Ns.GetUpperBound(0) = 2 Then
                                Select Case Ns(1)
                                    Case 0
                                        ' Among the environmental deletes, only the area surcharge
                                        ' takes a backup and updates the 3D model.
                                        MyBackUp.BackUpProject(Project3D, 33)
                                        Try
                                            ' UniformAreaSurcharge_Delete receives the list and
                                            ' the item index Ns(2).
                                            UniformAreaSurcharge_Delete(Project3D.UniformAreaSurcharges, Ns(2))
                                        Catch ex As Exception

                                        End Try
                                        ' update3DFEM(33) is outside the Try, so it runs even when
                                        ' the delete failed.
                                        Project3D.update3DFEM(33)
                                        Update_TreeALL(TREE_ALL, False, 18, True)
                                    Case 1
                                        Try
                                            ' Point load, vehicle and grid deletes each have their
                                            ' own Delete routine and tree mode (20, 21, 19), and
                                            ' none of them updates the 3D model.
                                            PointLoad_Delete(Project3D.PointLoads, Ns(2))
                                        Catch ex As Exception

                                        End Try
                                        Update_TreeALL(TREE_ALL, False, 20, True)
                                    Case 2
                                        Try
                                            Vehicle_Delete(Project3D.Vehicles, Ns(2))
                                        Catch ex As Exception

                                        End Try
                                        Update_TreeALL(TREE_ALL, False, 21, True)
                                    Case 3
                                        Try
                                            SurchargeGrid_Delete(Project3D.SurchargeGrids, Ns(2))
                                        Catch ex As Exception

                                        End Try
                                        Update_TreeALL(TREE_ALL, False, 19, True)
                                End Select
                                ' This returns False before the view refresh at the end of the
                                ' method.
                                Return MenuChanged
                            End If

                        ' Environmental toggles need exactly three path levels. They take no
                        ' backup, call no update3DFEM and rebuild no tree. Only the view refresh
                        ' at the end follows.
                        Case 2
                            If Ns.GetUpperBound(0) = 2 Then
                                Select Case Ns(1)
                                    Case 0
                                        Try
                                            ' The stage is clamped to the item's own flag array.
                                            ' An upper bound of 2 with StageCur 4 gives Stg 2, so
                                            ' the last stored stage is toggled instead. A negative
                                            ' StageCur gives Stg below 0, and nothing changes.
                                            Stg = Math.Min(Project3D.UniformAreaSurcharges(Ns(2)).IsActive.GetUpperBound(0), Project3D.DesignSections(nDesignSection).StageCur)
                                            If Stg >= 0 Then
                                                Project3D.UniformAreaSurcharges(Ns(2)).IsActive(Stg) = True
                                            End If
                                        Catch ex As Exception

                                        End Try
                                    Case 1
                                        Try
                                            Stg = Math.Min(Project3D.PointLoads(Ns(2)).IsActive.GetUpperBound(0), Project3D.DesignSections(nDesignSection).StageCur)
                                            If Stg >= 0 Then
                                                Project3D.PointLoads(Ns(2)).IsActive(Stg) = True
                                            End If
                                        Catch ex As Exception

                                        End Try
                                    Case 2
                                        Try
                                            Stg = Math.Min(Project3D.Vehicles(Ns(2)).IsActive.GetUpperBound(0), Project3D.DesignSections(nDesignSection).StageCur)
                                            If Stg >= 0 Then
                                                Project3D.Vehicles(Ns(2)).IsActive(Stg) = True
                                            End If
                                        Catch ex As Exception

                                        End Try
                                    Case 3
                                        Try
                                            Stg = Math.Min(Project3D.SurchargeGrids(Ns(2)).IsActive.GetUpperBound(0), Project3D.DesignSections(nDesignSection).StageCur)
                                            If Stg >= 0 Then
                                                Project3D.SurchargeGrids(Ns(2)).IsActive(Stg) = True
                                            End If
                                        Catch ex As Exception

                                        End Try
                                End Select
                            End If

                        ' Deactivation uses the same clamping as activation and clears the flag at
                        ' Stg.
                        Case 3
                            If Ns.GetUpperBound(0) = 2 Then
                                Select Case Ns(1)
                                    Case 0
                                        Try
                                            Stg = Math.Min(Project3D.UniformAreaSurcharges(Ns(2)).IsActive.GetUpperBound(0), Project3D.DesignSections(nDesignSection).StageCur)
                                            If Stg >= 0 Then
                                                Project3D.UniformAreaSurcharges(Ns(2)).IsActive(Stg) = False
                                            End If
                                        Catch ex As Exception

                                        End Try
                                    Case 1
                                        Try
                                            Stg = Math.Min(Project3D.PointLoads(Ns(2)).IsActive.GetUpperBound(0), Project3D.DesignSections(nDesignSection).StageCur)
                                            If Stg >= 0 Then
                                                Project3D.PointLoads(Ns(2)).IsActive(Stg) = False
                                            End If
                                        Catch ex As Exception

                                        End Try
                                    Case 2
                                        Try
                                            Stg = Math.Min(Project3D.Vehicles(Ns(2)).IsActive.GetUpperBound(0), Project3D.DesignSections(nDesignSection).StageCur)
                                            If Stg >= 0 Then
                                                Project3D.Vehicles(Ns(2)).IsActive(Stg) = False
                                            End If
                                        Catch ex As Exception

                                        End Try
                                    Case 3
                                        Try
                                            Stg = Math.Min(Project3D.SurchargeGrids(Ns(2)).IsActive.GetUpperBound(0), Project3D.DesignSections(nDesignSection).StageCur)
                                            If Stg >= 0 Then
                                                Project3D.SurchargeGrids(Ns(2)).IsActive(Stg) = False
                                            End If
                                        Catch ex As Exception

                                        End Try
                                End Select
                            End If

                    End Select

                ' Category 9 holds the 3D items. Ns(1) is the kind: 0 nodes, 1 variable nodes, 2
                ' 3D perimeters, 3 3D surfaces, 4 wall perimeters, 5 wale segments, 6 3D anchors,
                ' 7 3D struts and 8 3D slabs.
                Case 9

                    Select Case ActionType
                        Case -1
                            ' Unlike the other branches, the -1 query here does not return early,
                            ' so the view refresh still runs. The result is True only when a
                            ' second path level in the range 0 to 8 exists.
                            If Ns.GetUpperBound(0) >= 1 Then
                                Select Case Ns(1)
                                    Case 0
                                        MenuChanged = True

                                    Case 1
                                        MenuChanged = True

                                    Case 2
                                        MenuChanged = True

                                    Case 3
                                        MenuChanged = True

                                    Case 4
                                        MenuChanged = True

                                    Case 5
                                        MenuChanged = True

                                    Case 6
                                        MenuChanged = True

                                    Case 7
                                        MenuChanged = True

                                    Case 8
                                        MenuChanged = True

                                End Select
                            Else
                                ' Only the category node itself is selected here, so the menu
                                ' query answers False.
                                MenuChanged = False
                            End If

                        ' Adding with kinds 0 to 3 edits existing data only, then falls through to
                        ' the view refresh and returns False. Kinds 4 to 8 create a first item
                        ' when their list is empty, otherwise they edit the selected one, and then
                        ' they return early.
                        Case 0

                            ' At least two path levels are needed. The root node alone does
                            ' nothing.
                            If Ns.GetUpperBound(0) > 0 Then
                                Select Case Ns(1)
                                    Case 0

                                        ' Cases 0 to 3 only edit existing data. The dialog opens
                                        ' when a child node is selected and the collection is not
                                        ' empty, after backup codes 20 to 23 respectively.
                                        If Ns.GetUpperBound(0) > 1 And Project3D.NODES.Count > 0 Then
                                            MyBackUp.BackUpProject(Project3D, 20)
                                            ' The node editor takes no arguments and is disposed
                                            ' right after construction.
                                            Dim frm As New FRM_Nodes
                                            Try
                                                frm.Dispose()
                                            Catch ex As Exception
                                            End Try
                                        End If

                                    Case 1
                                        If Ns.GetUpperBound(0) > 1 And Project3D.NODES_VAR.Count > 0 Then
                                            MyBackUp.BackUpProject(Project3D, 21)
                                            Dim frm As New FRM_NodesVAR
                                            Try
                                                frm.Dispose()
                                            Catch ex As Exception
                                            End Try

                                        End If

                                    Case 2
                                        If Ns.GetUpperBound(0) > 1 And Project3D.Perimeters3D.Count > 0 Then
                                            MyBackUp.BackUpProject(Project3D, 22)
                                            ' The perimeter editor receives the selected index
                                            ' Ns(2). No Dispose call follows it.
                                            Dim frm As New FRM_3DPerimeters(Ns(2))
                                        End If

                                    Case 3
                                        If Ns.GetUpperBound(0) > 1 And Project3D.NODES.Count > 0 Then
                                            MyBackUp.BackUpProject(Project3D, 23)
                                            ' The surface editor receives 0, the stage count of
                                            ' design section 0, the Surfaces3D list and True.
                                            Dim frm As New FRM_3DSurface(0, Project3D.DesignSections(0).GetNumberOfStages, Project3D.Surfaces3D, True)
                                        End If
                                    Case 4      '' New Wall Perimeter
                                        Try
                                            ' If reading Count throws, i becomes -1 and the
                                            ' first-item path is taken.
                                            i = Project3D.WallPerimeters.Count - 1
                                        Catch ex As Exception
                                            i = -1
                                        End Try


                                        ' An empty list gets its first perimeter at index 0 with
                                        ' default values. Otherwise the editor opens for the
                                        ' selected Ns(2).
                                        If i < 0 Then
                                            ' ds is reused as the new item's index, which is 0
                                            ' because the list was empty.
                                            ds = 0
                                            Project3D.WallPerimeters.Add(New WallPerimeter(True, Project3D))
                                            ' The first perimeter is named "Wall perimeter 0".
                                            Project3D.WallPerimeters(ds).Name = "Wall perimeter " & ds
                                            Project3D.WallPerimeters(ds).UsePerimeterOnly = False
                                            Project3D.WallPerimeters(ds).PER_Index = 0

                                            ' IsActive gets a single entry, covering stage 0 only.
                                            ReDim Project3D.WallPerimeters(ds).IsActive(0)
                                            Project3D.WallPerimeters(ds).DS_Index = 0
                                            Project3D.WallPerimeters(ds).W_Index = 0

                                            ' AddNewSegment must create SEGS(0) on the new
                                            ' perimeter, because the lines that follow write to
                                            ' it.
                                            Project3D.WallPerimeters(ds).AddNewSegment()
                                            ' The first segment runs from node 0 to node 1, with
                                            ' L1 and L2 both 1.
                                            Project3D.WallPerimeters(ds).SEGS(0).Name = "S0"
                                            Project3D.WallPerimeters(ds).SEGS(0).StartPT.N1 = 0
                                            Project3D.WallPerimeters(ds).SEGS(0).EndPT.N1 = 1
                                            Project3D.WallPerimeters(ds).SEGS(0).L1 = 1
                                            Project3D.WallPerimeters(ds).SEGS(0).L2 = 1

                                            ' The editor opens on the perimeter just created, at
                                            ' index 0.
                                            Dim frm As New FRM_WallPerimeter(ds)
                                            Try
                                                frm.Dispose()
                                            Catch ex As Exception

                                            End Try
                                        Else
                                            ' With items already present, the editor needs a
                                            ' selected item at the third level. Selecting the kind
                                            ' node alone opens nothing, but the tree is still
                                            ' rebuilt twice.
                                            If Ns.GetUpperBound(0) > 1 And Project3D.WallPerimeters.Count > 0 Then
                                                Dim Frm As New FRM_WallPerimeter(Ns(2))
                                                Try
                                                    Frm.Dispose()
                                                Catch ex As Exception
                                                End Try
                                            End If
                                        End If
                                        ' Two rebuild calls are made with the flags in opposite
                                        ' order. The mode number is 9 + Ns(1), so wall perimeters
                                        ' (Ns(1) = 4) use 13 and slabs (8) use 17. The Return that
                                        ' follows skips the view refresh at the end.
                                        Update_TreeALL(TREE_ALL, True, 9 + Ns(1), False)
                                        Update_TreeALL(TREE_ALL, False, 9 + Ns(1), True)
                                        Return MenuChanged

                                    Case 5      '' New Wale Segment
                                        Try
                                            ' Wale segments follow the same pattern as wall
                                            ' perimeters: a first segment is created when the list
                                            ' is empty, otherwise the editor opens.
                                            i = Project3D.WaleSegments.Count - 1
                                        Catch ex As Exception
                                            i = -1
                                        End Try
                                        If i < 0 Then
                                            ' Backup code 36 is taken before the first wale
                                            ' segment is added.
                                            MyBackUp.BackUpProject(Project3D, 36)
                                            ds = 0
                                            Project3D.WaleSegments.Add(New WaleSegment(True, Project3D))
                                            ' The first wale segment is named "Wale_Seg: 0" and is
                                            ' switched on both by UserActive and in IsActive(0).
                                            Project3D.WaleSegments(ds).Name = "Wale_Seg: 0"
                                            Project3D.WaleSegments(ds).UserActive = True
                                            ReDim Project3D.WaleSegments(ds).IsActive(0)
                                            Project3D.WaleSegments(ds).IsActive(0) = True

                                            ' SP_Index 0 and UseWallSegment False set the starting
                                            ' links of the new segment.
                                            Project3D.WaleSegments(ds).SP_Index = 0
                                            Project3D.WaleSegments(ds).UseWallSegment = False
                                            Project3D.WaleSegments(ds).StartPT.N1 = 0
                                            ' The end node is clamped to the nodes present. With
                                            ' one node it is 0, the same as the start; with no
                                            ' nodes it is -1.
                                            Project3D.WaleSegments(ds).EndPT.N1 = Math.Min(1, Project3D.NODES.Count - 1)

                                            ' FRM_WaleSegments takes no index, so the selected
                                            ' Ns(2) is not passed to it on either path.
                                            Dim Frm As New FRM_WaleSegments
                                            Try
                                                Frm.Dispose()
                                            Catch ex As Exception
                                            End Try
                                        Else
                                            If Ns.GetUpperBound(0) > 1 And Project3D.WaleSegments.Count > 0 Then
                                                ' Editing an existing wale segment also takes backup
                                                ' 36, before the form is built.
                                                MyBackUp.BackUpProject(Project3D, 36)
                                                Dim Frm As New FRM_WaleSegments
                                                Try
                                                    Frm.Dispose()
                                                Catch ex As Exception
                                                End Try
                                            End If
                                        End If
                                        Update_TreeALL(TREE_ALL, True, 9 + Ns(1), False)
                                        Update_TreeALL(TREE_ALL, False, 9 + Ns(1), True)
                                        Return MenuChanged



                                    Case 6      '' New Anchor Perimeter
                                        Try
                                            ' 3D anchors use the same empty-or-edit pattern, with
                                            ' backup 28 taken on both paths.
                                            i = Project3D.Anchors3D.Count - 1
                                        Catch ex As Exception
                                            i = -1
                                        End Try

                                        If i < 0 Then
                                            ' ds is set to Count - 1 after the Add. It is 0,
                                            ' because the list was empty.
                                            ds = 0
                                            MyBackUp.BackUpProject(Project3D, 28)
                                            Project3D.Anchors3D.Add(New Anchor3D(True, Project3D))
                                            ds = Project3D.Anchors3D.Count - 1
                                            ' The first anchor is named "Anch3D_0" and starts at
                                            ' node 0.
                                            Project3D.Anchors3D(ds).Name = "Anch3D_" & ds
                                            Project3D.Anchors3D(ds).N1 = 0
                                            ' The first anchor defaults to Lfree 10, Lfix 10 and
                                            ' angleZ 20, with AutoAngle on.
                                            Project3D.Anchors3D(ds).Lfree = 10
                                            Project3D.Anchors3D(ds).Lfix = 10
                                            ReDim Project3D.Anchors3D(ds).IsActive(0)
                                            Project3D.Anchors3D(ds).IsActive(0) = True
                                            Project3D.Anchors3D(ds).AutoAngle = True
                                            Project3D.Anchors3D(ds).angleZ = 20

                                            ' FRM_3DAnchors receives the whole Anchors3D list, and
                                            ' no index on either path.
                                            Dim frm As New FRM_3DAnchors(Project3D.Anchors3D)
                                            Try
                                                frm.Dispose()
                                            Catch ex As Exception
                                            End Try
                                        Else
                                            If Ns.GetUpperBound(0) > 1 And Project3D.Anchors3D.Count > 0 Then
                                                MyBackUp.BackUpProject(Project3D, 28)
                                                Dim Frm As New FRM_3DAnchors(Project3D.Anchors3D)
                                                Try
                                                    Frm.Dispose()
                                                Catch ex As Exception
                                                End Try
                                            End If
                                        End If
                                        Update_TreeALL(TREE_ALL, True, 9 + Ns(1), False)
                                        Update_TreeALL(TREE_ALL, False, 9 + Ns(1), True)
                                        Return MenuChanged

                                    Case 7      '' New Strut Perimeter
                                        Try
                                            ' 3D struts use the same empty-or-edit pattern, with
                                            ' backup 34 on both paths.
                                            i = Project3D.Struts3D.Count - 1
                                        Catch ex As Exception
                                            i = -1
                                        End Try

                                        If i < 0 Then
                                            ds = 0
                                            MyBackUp.BackUpProject(Project3D, 34)
                                            Project3D.Struts3D.Add(New Strut3DD(True, Project3D))
                                            ds = Project3D.Struts3D.Count - 1
                                            Project3D.Struts3D(ds).Name = "Strut3D_" & ds
                                            Project3D.Struts3D(ds).N1 = 0
                                            ' The first strut spans nodes 0 and 1, and neither end
                                            ' is tied to a wale.
                                            Project3D.Struts3D(ds).N2 = 1
                                            Project3D.Struts3D(ds).UseWaleN1 = False
                                            Project3D.Struts3D(ds).UseWaleN2 = False

                                            ReDim Project3D.Struts3D(ds).IsActive(0)
                                            Project3D.Struts3D(ds).IsActive(0) = True

                                            Project3D.Struts3D(ds).UserActive = True

                                            ' The strut editor receives the index of the new
                                            ' strut, the list and the project. The edit path
                                            ' passes Ns(2) instead.
                                            Dim frm As New FRM_3DStruts(ds, Project3D.Struts3D, Project3D)
                                            Try
                                                frm.Dispose()
                                            Catch ex As Exception
                                            End Try
                                        Else
                                            If Ns.GetUpperBound(0) > 1 And Project3D.Struts3D.Count > 0 Then
                                                MyBackUp.BackUpProject(Project3D, 34)
                                                Dim Frm As New FRM_3DStruts(Ns(2), Project3D.Struts3D, Project3D)
                                                Try
                                                    Frm.Dispose()
                                                Catch ex As Exception
                                                End Try
                                            End If
                                        End If
                                        Update_TreeALL(TREE_ALL, True, 9 + Ns(1), False)
                                        Update_TreeALL(TREE_ALL, False, 9 + Ns(1), True)
                                        Return MenuChanged

                                    Case 8      '' New Slab Perimeter
                                        ' Unlike the other kinds, 3D slabs read Count without a
                                        ' Try and take no backup on either path.
                                        i = Project3D.Slabs3D.Count - 1

                                        If i < 0 Then
                                            ds = 0
                                            ' The new slab is appended to an empty list, so its
                                            ' index is 0.
                                            Project3D.Slabs3D.Add(New Slab3D(True, Project3D))
                                            Project3D.Slabs3D(ds).Name = "Slabs_" & ds
                                            ' The new slab links to the last 3D perimeter. With no
                                            ' perimeters, PER_Index is -1.
                                            Project3D.Slabs3D(ds).PER_Index = Project3D.Perimeters3D.Count - 1
                                            ' The slab starts with Type 0 and UserActive True.
                                            Project3D.Slabs3D(ds).Type = 0
                                            Project3D.Slabs3D(ds).UserActive = True

                                            ' IsActive runs from 0 to MaxNumberOfStages, and only
                                            ' the current StageNumber is switched on.
                                            m = Project3D.MaxNumberOfStages()
                                            ReDim Project3D.Slabs3D(ds).IsActive(m)
                                            ' If StageNumber is above MaxNumberOfStages, this
                                            ' write throws. The outer Catch then skips the form
                                            ' and the tree rebuilds, and the method returns False
                                            ' after the view refresh.
                                            Project3D.Slabs3D(ds).IsActive(Project3D.StageNumber) = True

                                            ' The slab editor takes its stage count from design
                                            ' section 0, whichever section is current.
                                            Dim frm As New FRM_3Dslabs(ds, Project3D.DesignSections(0).GetNumberOfStages)
                                            Try
                                                frm.Dispose()
                                            Catch ex As Exception
                                            End Try
                                        Else
                                            If Ns.GetUpperBound(0) > 1 And Project3D.Slabs3D.Count - 1 >= 0 Then
                                                ' The edit path opens the slab editor on the
                                                ' selected Ns(2), with the same stage count from
                                                ' section 0.
                                                Dim Frm As New FRM_3Dslabs(Ns(2), Project3D.DesignSections(0).GetNumberOfStages)
                                                Try
                                                    Frm.Dispose()
                                                Catch ex As Exception
                                                End Try
                                            End If
                                        End If
                                        Update_TreeALL(TREE_ALL, True, 9 + Ns(1), False)
                                        Update_TreeALL(TREE_ALL, False, 9 + Ns(1), True)
                                        Return MenuChanged

                                End Select

                            End If

                        ' Deleting a selected 3D item asks for confirmation first. Deleting the
                        ' whole kind from its node asks for none.
                        Case 1      '' Delete Item
                            ' Three path levels mean a specific item is selected, with Ns(2) as
                            ' its index.
                            If Ns.GetUpperBound(0) > 1 Then
                                ' i is reused to hold the MsgBox answer. Any answer other than Yes
                                ' returns at once, with no tree rebuild and no view refresh.
                                i = MsgBox(Reports.lstr(5030) & vbNewLine & Reports.lstr(5021), MsgBoxStyle.YesNoCancel, Reports.lstr(5000))
                                If i <> MsgBoxResult.Yes Then Return MenuChanged


                                Select Case Ns(1)
                                    Case 0
                                        ' ItemDelete's first argument is the category, which
                                        ' equals Ns(1) in every case below.
                                        Project3D.ItemDelete(0, Ns(2))
                                    Case 1
                                        Project3D.ItemDelete(1, Ns(2))

                                    Case 2
                                        Project3D.ItemDelete(2, Ns(2))

                                    Case 3
                                        Project3D.ItemDelete(3, Ns(2))


                                    Case 4
                                        Project3D.ItemDelete(4, Ns(2))

                                    Case 5
                                        Project3D.ItemDelete(5, Ns(2))

                                    Case 6
                                        Project3D.ItemDelete(6, Ns(2))

                                    Case 7
                                        Project3D.ItemDelete(7, Ns(2))

                                    Case 8
                                        Project3D.ItemDelete(8, Ns(2))

                                End Select
                                ' After an item delete, the tree is rebuilt twice with mode 9 +
                                ' Ns(1). Control then goes on to the view refresh, and the method
                                ' returns False.
                                Update_TreeALL(TREE_ALL, True, 9 + Ns(1), False)
                                Update_TreeALL(TREE_ALL, False, 9 + Ns(1), True)
                            Else
                                ' With only the category node selected (two path levels), no
                                ' prompt is shown. Categories 5 to 8 delete every item they hold,
                                ' and categories 0 to 4 delete nothing.
                                If Ns.GetUpperBound(0) = 1 Then
                                    Select Case Ns(1)
                                        Case 0
                                        Case 1
                                        Case 2
                                        Case 3
                                        Case 4
                                        Case 5
                                            ' Items are deleted from last to first, so the indices
                                            ' not yet visited stay valid while earlier ones are
                                            ' removed.
                                            For j = Project3D.WaleSegments.Count - 1 To 0 Step -1
                                                ' ItemDelete with kind 5 removes wale segment j.
                                                ' Counting down keeps the remaining indices valid.
                                                Project3D.ItemDelete(5, j)
                                            Next
                                        Case 6
                                            For j = Project3D.Anchors3D.Count - 1 To 0 Step -1
                                                Project3D.ItemDelete(6, j)
                                            Next
                                        Case 7
                                            For j = Project3D.Struts3D.Count - 1 To 0 Step -1
                                                Project3D.ItemDelete(7, j)
                                            Next
                                        Case 8
                                            For j = Project3D.Slabs3D.Count - 1 To 0 Step -1
                                                Project3D.ItemDelete(8, j)
                                            Next
                                    End Select
                                    ' The tree is rebuilt twice for any kind selected at two
                                    ' levels, including kinds 0 to 4, where nothing was deleted.
                                    Update_TreeALL(TREE_ALL, True, 9 + Ns(1), False)
                                    Update_TreeALL(TREE_ALL, False, 9 + Ns(1), True)
                                End If
                            End If

                    End Select

            End Select
        Catch ex As Exception

        End Try

        ' This block is reached after every path that does not return early, including after a
        ' swallowed exception.
        Try

            ' refreshViews runs after every path that reaches this point, whether or not anything
            ' changed.
            refreshViews()


            ' With no MDI children the upper bound is -1, so the loop body never runs.
            For i = 0 To Me.MdiChildren.GetUpperBound(0)
                ' Each MDI child is redrawn after the main views, so open child windows show the
                ' changed model.
                Me.MdiChildren(i).Refresh()
            Next
        Catch ex As Exception

        End Try


        ' At this point the result is True only when the category 9 menu query found a kind from 0
        ' to 8. Every other path that reaches here returns False.
        Return MenuChanged

    End Function

End Class
End Namespace
