' Drives the wall-item editor: it turns the current model in dxWrapper.internalProject into
' drawings (drStatePlan, drStateSide, drStateSections) and keeps those drawings, the combo boxes
' and ListBoxItems in step with the user's picks. The rendering helpers draw result graphs into
' the plan and build 2D cutting rectangles for the wales and bearing plates that meet the selected
' wall segment. The handlers react to clicks on drawn entities (reactors), buttons, check boxes,
' combo boxes and sliders, and most of them resolve the current segment, section or item through
' SelectedSegmentTag, SelectedPerimeterIndex and SelectedSectionIndex before changing the model
' and redrawing. The fl_Render flags set here are read again by the rendering calls.
' sw_PerimetersAlreadyUpdating and slidersUpdating stop their handlers from re-entering. Several
' handlers treat a ListBoxItems index as an index into the selected segment's ItemList, so the two
' lists must stay in the same order.
Imports Elegant.Ui
Imports DEEPEX2014.CalnotoCad
Imports MOD_DXF_ELEVATION_TOOLS
Imports DeepExLink

Namespace DEEPEX2014
''' <summary>
''' This is another attempt, this one is striving for an undestandable and reliable
''' workflow.
''' </summary>
Partial Public Class CTRL_3DWallItemNew
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Renders the result graphs of one stage only. For each graph it rebuilds the block definition
    ''' stored under the graph's Tag, adds a block reference to it, and adds a marker circle at the
    ''' graph's position.
    ''' </summary>
    Private Sub RenderGraphs(ByRef dxW As DxLinkWrapperClass, stage As Integer, renderFrames As Boolean)
        For Each g In dxW.internalProject.CurrentModel.ResultGraphsList
            If g.StageIndex = stage Then
                ' The graph's ParentTag finds the wale segment whose Dimension.x is passed to the
                ' graph renderer.
                Dim ws = dxW.internalProject.CurrentModel.GetWaleSegmentByTag(g.ParentTag)
                Dim graph = DxLinkWrapperClass.RenderDxf.Graphs.RenderGraphBlock(dxW.internalProject, g, ws.Dimension.x, fl_RenderLabels, fl_RenderDebugFrames)
                ' The definition is replaced before the reference is added, so the new reference
                ' shows the block content just rendered for this stage.
                drStatePlan.getProject.updateBlockDefinition(g.Tag, graph)
                Dim bref As sBlockReference = DxLinkWrapperClass.RenderDxf.Graphs.CreateGraphBlockReference(g, g.Tag)
                drStatePlan.getProject.entities.addBlockRef(bref)
                ' The marker is a circle of radius 2 centred on the graph's transform position, so
                ' the insertion point can be seen in the plan.
                Dim gPos = New sCircleType(New sVertexType(g.Transform.Position.x, g.Transform.Position.y, g.Transform.Position.z), 2)
                drStatePlan.getProject.entities.addEntity(gPos).color = CStr(6)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds RectBlock2d outlines, typed as Object so they match the plate list, for the wales
    ''' attached to the selected segment. Every wale in the model is rendered as a side block, but
    ''' only wales whose ConnectionTagWall equals the segment's Tag add a rectangle. With no
    ''' selected segment the result is Nothing, not an empty list.
    ''' </summary>
    Private Function GenerateCuttingWaleRects(ByRef dxW As DxLinkWrapperClass, minElevation As Double, maxElevation As Double, ByRef insPnt As DeepExLink.Vertex, renderFrames As Boolean) As List(Of Object)
        Dim waleList As New List(Of Object)
        Dim ws = GetSelectedSegment()
        If ws Is Nothing Then Return Nothing
        For Each wa In dxW.internalProject.CurrentModel.WalesList
            Dim outWonSide = True
            ' Both bounds are inclusive. With min 0 and max 5, a wale at z = 5 counts as inside,
            ' so outWonSide becomes False. One at z = 5.1 stays True.
            If wa.Transform.Position.z >= minElevation And wa.Transform.Position.z <= maxElevation Then
                outWonSide = False
            End If

            Dim blockDxA = DxLinkWrapperClass.RenderDxf.Wales.RenderWaleBlockSide(dxW.internalProject,
                                                                          wa,
                                                                          fl_RenderLabels,
                                                                          renderFrames,
                                                                          outWonSide,
                                                                          Nothing,
                                                                          ws.Transform.Position)

            If ws IsNot Nothing Then
                If wa.ConnectionTagWall = ws.Tag Then
                    Dim bRefA As sBlockReference = DxLinkWrapperClass.RenderDxf.Wales.CreateWaleReferenceSide(wa, ws, insPnt, wa.Tag)
                    ' Only y is shifted to be relative to the insertion point, while x and z are
                    ' kept. For example, a reference at (10, 7, 3) with insPnt.y = 2 gives p =
                    ' (10, 5, 3).
                    Dim p = New sVertexType(bRefA.position.x, bRefA.position.y - insPnt.y, bRefA.position.z)
                    Dim wRect = GenerateCutRectFromSblockRef(blockDxA, p)
                    If wRect IsNot Nothing Then
                        waleList.Add(wRect)
                    End If
                End If
            End If
        Next

        Return waleList
    End Function

    ''' <summary>
    ''' Returns the bounding rectangle of all entities in the first simple block only, moved by
    ''' insPnt. The box is seeded from entity 0, so the block must hold at least one entity. An
    ''' empty simpleBlocks gives Nothing. Top takes the maximum and Bottom the minimum, so y
    ''' increases upward.
    ''' </summary>
    Private Shared Function GenerateCutRectFromSblockRef(ByRef b As classEntitiesCollection, ByRef insPnt As sVertexType) As RectBlock2d
        If b.simpleBlocks.Count = 0 Then Return Nothing
        Dim r As New RectBlock2d
        Dim socketBb = b.simpleBlocks(0).entities(0).getBoundBox
        r.xLeft = socketBb.Left
        r.xRight = socketBb.Right
        r.yTOP = socketBb.Top
        r.yBOT = socketBb.Bottom
        For I = 0 To b.simpleBlocks(0).entities.Count - 1
            Dim eBb = b.simpleBlocks(0).entities(I).getBoundBox
            r.xLeft = Math.Min(r.xLeft, eBb.Left)
            r.xRight = Math.Max(r.xRight, eBb.Right)
            r.yTOP = Math.Max(r.yTOP, eBb.Top)
            r.yBOT = Math.Min(r.yBOT, eBb.Bottom)
        Next
        'transfers to world coordinates to prepare for segment/section rendering
        r.xLeft += insPnt.x
        r.xRight += insPnt.x
        r.yBOT += insPnt.y
        r.yTOP += insPnt.y

        Return r
    End Function

    ''' <summary>
    ''' Gathers a bearing plate for each support inside the elevation band that touches the selected
    ''' segment. The wale socket identifiers of the segment are found once and shared by all support
    ''' checks. A support adds a plate only when its start point is found and the renderer returns a
    ''' non-null plate. With no selected segment the result is Nothing.
    ''' </summary>
    Private Function GenerateListOfPlatesOnWallSeg(ByRef dxW As DxLinkWrapperClass, minElevation As Double, maxElevation As Double, ByRef insPnt As DeepExLink.Vertex, renderFrames As Boolean) As List(Of BearingPlateDX)
        Dim ws = GetSelectedSegment()
        If ws Is Nothing Then Return Nothing
        Dim SocketList As New List(Of String)
        SocketList = GetListOfWalesDXonWallSegDX(dxW, ws, minElevation, maxElevation, insPnt, Nothing, False)
        Dim out As New List(Of BearingPlateDX)
        For Each sp In dxW.internalProject.CurrentModel.SupportsList
            If sp.Transform.Position.z >= minElevation And sp.Transform.Position.z <= maxElevation Then
                Dim StartPtFound As Boolean = False
                ' These are created fresh for each support, so no transform or flag from the
                ' previous support is reused. After the check call, both are handed on to
                ' GetSupportBearingPlateDX.
                Dim localSpTrsf As New TransformDx()
                Dim wallItemN As Boolean
                StartPtFound = SupportDXstartPTetcIsFound(sp, ws, dxW, minElevation, maxElevation, insPnt, localSpTrsf, SocketList, wallItemN, False)
                If StartPtFound Then
                    Dim bpDx = DxLinkWrapperClass.RenderDxf.Supports.GetSupportBearingPlateDX(dxW.internalProject, sp, ws, localSpTrsf, insPnt, wallItemN)
                    If bpDx IsNot Nothing Then
                        out.Add(bpDx)
                    End If
                End If
            End If
        Next

        Return out
    End Function

    ''' <summary>
    ''' Turns each plate into a rectangle centred on its x and z position, b wide and h tall. The
    ''' rectangle's y axis is world z. Both null and empty input return Nothing, not an empty list.
    ''' </summary>
    Private Function GenerateCutRectFromBearingPlateDXlist(ByRef bp As List(Of BearingPlateDX)) As List(Of Object) 'casted like this to match list of rects from walesDx
        If bp Is Nothing Then Return Nothing 'since not actually used just generate list of RectBlock2d as I did for Wales and reuse drawing on side
        If bp.Count = 0 Then Return Nothing
        Dim cuttingPlatesRects As New List(Of Object)
        For Each p In bp
            Dim rectB2d As New RectBlock2d
            ' For example, a plate at x = 3, z = -2 with b = 0.4 and h = 0.6 gives xLeft 2.8,
            ' xRight 3.2, yTOP -1.7 and yBOT -2.3.
            rectB2d.xLeft = p.Transform.Position.x - p.b / 2
            rectB2d.xRight = p.Transform.Position.x + p.b / 2
            rectB2d.yTOP = p.Transform.Position.z + p.h / 2
            rectB2d.yBOT = p.Transform.Position.z - p.h / 2
            cuttingPlatesRects.Add(rectB2d)
        Next
        Return cuttingPlatesRects
    End Function

    ''' <summary>
    ''' Clicking a section drawing selects the matching entry in CBX_WallSectionCustom. This assumes
    ''' the combo box lists sections in the same order as GlobalProjectDB.
    ''' </summary>
    Public Sub onReactorSectionClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim re = CType(e, classEntitiesCollection.EventArgsReactor)
        Console.WriteLine("Reactor [" & re.ReactorTag & "] clicked.")
        UpdateStatusBarText("Selected section [" & re.ReactorTag & "]")
        Dim secInd = dxWrapper.internalProject.GlobalProjectDB.GetWallSectionIndexByTag(re.ReactorTag)
        CBX_WallSectionCustom.SelectedIndex = secInd
    End Sub

    ''' <summary>
    ''' A plan click works in one of two modes. Normally the reactor tag is taken as a segment tag:
    ''' the segment is made current, the perimeter and segment dropdowns are refreshed, and panel 1
    ''' is shown. When SelectIndividualItemsOnPlan is set, the tag is taken as an item of the
    ''' selected segment, and ReactorType is shown as that segment's name.
    ''' </summary>
    Public Sub onReactorPlanClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim re = CType(e, classEntitiesCollection.EventArgsReactor)
        Console.WriteLine("Reactor [" & re.ReactorTag & "] clicked.")
        UpdateStatusBarText("Selected segment [" & re.ReactorTag & "]")
        If Not SelectIndividualItemsOnPlan Then
            SelectedSegmentTag = re.ReactorTag
            UpdatePerimetersAndSegmentDropdown(SelectedSegmentTag)
            ToggleAllPanels(1)
        Else
            Console.WriteLine("Reactor [" & re.ReactorTag & "] clicked.")
            UpdateStatusBarText("Selected item [" & re.ReactorTag & "] of segment [" & re.ReactorType & "]")
            Dim ws = GetSelectedSegment()
            ' The item index from the segment is used directly as the list-box index, which relies
            ' on ListBoxItems holding ItemList in the same order.
            Dim itemIndex = ws.GetIndexOfItem(re.ReactorTag)
            ListBoxItems.SelectedIndex = itemIndex
            ToggleAllPanels(3)
        End If

    End Sub

    ''' <summary>
    ''' A side-view click only selects the item in ListBoxItems. The index comes from the selected
    ''' segment, so the clicked item must belong to it.
    ''' </summary>
    Public Sub onReactorSideClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim re = CType(e, classEntitiesCollection.EventArgsReactor)
        Console.WriteLine("Reactor [" & re.ReactorTag & "] clicked.")
        UpdateStatusBarText("Selected item [" & re.ReactorTag & "] of segment [" & re.ReactorType & "]")
        Dim ws = GetSelectedSegment()
        Dim itemIndex = ws.GetIndexOfItem(re.ReactorTag)
        ListBoxItems.SelectedIndex = itemIndex
    End Sub

    ''' <summary>
    ''' Hover feedback only: entering shows the tag in the status bar, and the exit handler below
    ''' clears it.
    ''' </summary>
    Public Sub onReactorCommonPointerEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim re = CType(e, classEntitiesCollection.EventArgsReactor)
        UpdateStatusBarText("Over [" & re.ReactorTag & "]")
    End Sub

    Public Sub onReactorCommonPointerExit(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim re = CType(e, classEntitiesCollection.EventArgsReactor)
        UpdateStatusBarText("")
    End Sub

    Public Sub callbackHandlerCLIsections(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim cli1 = CType(e, baseClassCLI.EventArgsCLI)
        If Not cli1.commandCompleted Then
        End If
    End Sub

    Public Sub callbackHandlerCLIside(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim cli1 = CType(e, baseClassCLI.EventArgsCLI)
        If Not cli1.commandCompleted Then
        End If
    End Sub

    Public Sub callbackHandlerCLI(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim cli1 = CType(e, baseClassCLI.EventArgsCLI)
        If Not cli1.commandCompleted Then
        End If
    End Sub

    ''' <summary>
    ''' Form values are written into the item only when one is selected, but positions are
    ''' recomputed in either case.
    ''' </summary>
    Private Sub ButtonUpdateItem_Click(sender As Object, e As EventArgs) Handles ButtonUpdateItem.Click
        Dim itemDxSelected = GetSelectedItem()
        If itemDxSelected IsNot Nothing Then UpdateItemValuesFromForm(itemDxSelected)
        UpdatePositions()
    End Sub

    ''' <summary>
    ''' Removes the selected item from the model and the list box at the same index, then keeps a
    ''' selection near the same place. A single-section segment is never reduced below one item.
    ''' </summary>
    Private Sub ButtonDeleteItem_Click(sender As Object, e As EventArgs) Handles ButtonDeleteItem.Click
        Dim ind = ListBoxItems.SelectedIndex
        If ind < 0 Then Return
        Dim segmentDx = GetSelectedSegment()
        If segmentDx Is Nothing Then Return
        If segmentDx.useSingleSection And segmentDx.ItemList.Count <= 1 Then Return
        segmentDx.ItemList.RemoveAt(ind)
        ListBoxItems.Items.RemoveAt(ind)
        ' After a delete, the item that slid into the freed slot is selected, or the last item if
        ' the end was removed. For example, with three items, deleting index 2 leaves two items,
        ' so index 1 is selected. If the list becomes empty, -1 is assigned.
        If ListBoxItems.Items.Count > ind Then
            ListBoxItems.SelectedIndex = ind
        Else
            ListBoxItems.SelectedIndex = ListBoxItems.Items.Count - 1
        End If
        UpdateSegment(segmentDx)
        drStatePlan.updateView()
    End Sub

    Private Sub ButtonUpdatePositions_Click(sender As Object, e As EventArgs) Handles ButtonUpdatePositions.Click
        UpdatePositions()
    End Sub

    ''' <summary>
    ''' Renames items by position. With CHK_ContinueNumbering checked, every segment of the
    ''' perimeter is done and the counters run on across segments. Otherwise only the selected
    ''' segment is done. Segments using a single section are skipped and leave the counters
    ''' unchanged.
    ''' </summary>
    Private Sub ButtonRenameWallItems_Click(sender As Object, e As EventArgs) Handles ButtonRenameWallItems.Click

        Dim wallPer = GetSelectedPerimeter()
        If wallPer Is Nothing Then Return
        Dim cpr = 1
        Dim csr = 1
        Dim WsList As List(Of WallSegmentDx)
        If Me.CHK_ContinueNumbering.Checked Then
            WsList = wallPer.WallSegments
        Else
            If GetSelectedSegment() Is Nothing Then Return
            WsList = New List(Of WallSegmentDx) From {GetSelectedSegment()}
        End If

        For Each ws In WsList
            UpdatePrefixes(ws)
            If ws.useSingleSection Then : Continue For : End If
            ' Items are sorted before naming, so names follow position order and not insertion
            ' order.
            ws.SortItemListByPosition()
            For Each ln In ws.ItemList
                ' Secondary items get their own counter only when CHK_NameSecondary is checked;
                ' otherwise they share the primary sequence. For example, the items P, S, P are
                ' named primary 1, secondary 1, primary 2 when it is checked, and primary 1, 2, 3
                ' when it is not.
                If ln.isSecondary() And Me.CHK_NameSecondary.Checked Then
                    ln.Name = ws.itemSecondaryKeyManager.getNameForIndex(csr)
                    csr = csr + 1
                Else
                    ln.Name = ws.itemKeyManager.getNameForIndex(cpr)
                    cpr = cpr + 1
                End If
            Next
            UpdateSegment(ws)
            If Not CHK_ContinueNumbering.Checked Then
                cpr = 1
                csr = 1
            End If
        Next
        Dim DxSg = GetSelectedSegment
        UpdateItemsList(DxSg)
    End Sub


    ''' <summary>
    ''' Regenerates items for every segment of the selected perimeter. The user is first offered a
    ''' switch away from single-section mode. Each segment then either becomes a single section with
    ''' the selected section tag or is auto-completed. Walls of type dk use AutoComplete_DK and pass
    ''' half of the section's S.
    ''' </summary>
    Private Sub ButtonAutoCompleteAllWallSegs_Click(sender As Object, e As EventArgs) Handles ButtonAutoCompleteAllWallSegs.Click
        If Me.CheckBoxUseSingleSection.Checked Then
            Dim ms = "With your current settings the wall segment is modeled as a single item. Would you like to generate multiple wall items?"
            If (MsgBox(ms, MsgBoxStyle.YesNo, ModMain.MyProgName + ":  Options") = MsgBoxResult.Yes) Then
                Me.CheckBoxUseSingleSection.Checked = False
            End If
        End If
        Dim wallPer = GetSelectedPerimeter()
        If wallPer Is Nothing Then Return
        Dim cpr = 1
        Dim csr = 1
        For Each ws In wallPer.WallSegments
            UpdatePrefixes(ws)
            Dim activeWallSection = GetSelectedSectionTag()
            ws.useSingleSection = Me.CheckBoxUseSingleSection.Checked
            If ws.useSingleSection Then
                ws.SetSingleSection(activeWallSection)
            Else
                Dim useCC = True
                ' When numbering continues, the segment is seeded with the counters left by the
                ' previous segment, and False is passed in place of True for the following
                ' AutoComplete call.
                If Me.CHK_ContinueNumbering.Checked Then : ws.SetNextItemValue(cpr, csr) : useCC = False : End If
                ' The wall type is read from Project3D.WallSections at the combo box index, so
                ' that list must match the order of CBX_WallSectionCustom.
                If MOD_3D_Project.Project3D.WallSections(Me.CBX_WallSectionCustom.SelectedIndex).WallType = WallSectionDx.wallTypeOpt.dk Then
                    ws.AutoComplete_DK(activeWallSection, useCC, Me.CHK_NameSecondary.Checked, MOD_3D_Project.Project3D.WallSections(Me.CBX_WallSectionCustom.SelectedIndex).S / 2)
                Else
                    ws.AutoComplete(activeWallSection, useCC, Me.CHK_NameSecondary.Checked)
                End If
            End If
            UpdateSegment(ws)
            ' The next free indices are read after UpdateSegment and carried into the next loop
            ' pass, which chains the numbering from segment to segment.
            cpr = ws.itemKeyManager.PeekNextIndex
            csr = ws.itemSecondaryKeyManager.PeekNextIndex
        Next
        Dim DxSg = GetSelectedSegment
        UpdateItemsList(DxSg)
    End Sub

    ''' <summary>
    ''' Regenerates the selected segment only. ItemList is cleared first, so existing items are
    ''' replaced, not merged. True is always passed, unlike the all-segments version when numbering
    ''' continues.
    ''' </summary>
    Private Sub ButtonAutoComplete_Click(sender As Object, e As EventArgs) Handles ButtonAutoComplete.Click
        If Me.CheckBoxUseSingleSection.Checked Then
            Dim ms = "With your current settings the wall segment is modeled as a single item. Would you like to generate multiple wall items?"
            If (MsgBox(ms, MsgBoxStyle.YesNo, ModMain.MyProgName + ":  Options") = MsgBoxResult.Yes) Then
                Me.CheckBoxUseSingleSection.Checked = False
            End If
        End If
        Dim ws = GetSelectedSegment()
        If ws Is Nothing Then Return
        UpdatePrefixes(ws)
        Dim activeWallSection = GetSelectedSectionTag()

        ws.useSingleSection = Me.CheckBoxUseSingleSection.Checked
        ws.ItemList.Clear()
        If ws.useSingleSection Then
            ws.SetSingleSection(activeWallSection)
        Else
            If MOD_3D_Project.Project3D.WallSections(Me.CBX_WallSectionCustom.SelectedIndex).WallType = WallSectionDx.wallTypeOpt.dk Then
                ws.AutoComplete_DK(activeWallSection, True, Me.CHK_NameSecondary.Checked, MOD_3D_Project.Project3D.WallSections(Me.CBX_WallSectionCustom.SelectedIndex).S / 2)
            Else
                ws.AutoComplete(activeWallSection, True, Me.CHK_NameSecondary.Checked)
            End If
        End If

        Dim DxSg = GetSelectedSegment
        UpdateItemsList(DxSg)
    End Sub

    ''' <summary>
    ''' Adds one new item built from the form to the selected segment. If the section's items are
    ''' independent, the segment creates the set of items and only the first one gets the form
    ''' values. Afterwards the segment is no longer single-section, its positions are recomputed and
    ''' the views are refreshed.
    ''' </summary>
    Private Sub ButtonAddItem_Click(sender As Object, e As EventArgs) Handles ButtonAddItem.Click
        Dim DxSct = GetSelectedSection()
        Dim DxSg = GetSelectedSegment()

        UpdatePrefixes(DxSg)
        If DxSct Is Nothing Or DxSg Is Nothing Then Return
        Dim NewDxItm As New WallItemDx
        NewDxItm.SectionTag = GetSelectedSectionTag()
        UpdateNewItemValuesFromForm(NewDxItm, True)
        If DxSct.isItemsIndependent Then
            Dim nDxA = DxSg.AddSectionItemsIndividualy(NewDxItm.Transform.Position, DxSct, Nothing, Me.CHK_NameSecondary.Checked, False) 'Nothing uses default Rotation
            UpdateNewItemValuesFromForm(nDxA(0), False)
            For Each x In nDxA
                ListBoxItems.Items.Add(x.Name)
            Next
            ' This selects the first of the newly added entries. For example, with five existing
            ' entries and two added, the count is 7 and index 5 is selected.
            ListBoxItems.SelectedIndex = ListBoxItems.Items.Count - nDxA.Count
            NewDxItm = nDxA(0)
        Else
            ' In a single-line If, both statements after Then run only when the section has an
            ' alternate form. The check box is inverted after use, so the next item added takes
            ' the opposite form.
            If DxSct.hasAlternateForm Then NewDxItm.isAlternate = Me.CheckBoxAlternate.Checked : CheckBoxAlternate.Checked = Not CheckBoxAlternate.Checked
            DxSg.AddItem(NewDxItm, False)
            ListBoxItems.Items.Add(NewDxItm.Name)
            ListBoxItems.SelectedIndex = ListBoxItems.Items.Count - 1
        End If

        DxSg.useSingleSection = False
        CheckBoxUseSingleSection.Checked = False 'this sig MUST be placed before UpdatePositions
        DxSg.UpdatePositions()
        UpdateItemSelector(NewDxItm)
        drStateSide.updateView()
        UpdateSegment(DxSg)
        IndicateStringAsChanged(Me.CheckBoxUseSingleSection.Text, False)
    End Sub

    ''' <summary>
    ''' The plan is rebuilt and redrawn only after a successful XML import. The label reports
    ''' success or failure either way.
    ''' </summary>
    Private Sub ButtonLoadTest_Click(sender As Object, e As EventArgs) Handles ButtonLoadTest.Click
        If dxWrapper.ImportProjectFromXML Then
            InitializeProjectPlan(dxWrapper, True, True)
            drStatePlan.updateView()
            LabelFileCheck.Text = "Project Loaded"
        Else
            LabelFileCheck.Text = "Project Load failed"
        End If
    End Sub

    Private Sub ButtonSaveTest_Click(sender As Object, e As EventArgs) Handles ButtonSaveTest.Click
        If dxWrapper.ExportProjectToXML Then
            LabelFileCheck.Text = "Project Saved"
        Else
            LabelFileCheck.Text = "Project save failed"
        End If
    End Sub


    ''' <summary>
    ''' Refreshes the supports in the model and then rebuilds the plan from a reset view.
    ''' </summary>
    Private Sub ButtonTest_Click(sender As Object, e As EventArgs) Handles ButtonTest.Click
        MOD_3D_Project.Project3D.UpdateSupportsInModel(False)
        ResetView(drStatePlan)
        InitializeProjectPlan(dxWrapper, True, False)

    End Sub

    ''' <summary>
    ''' Marks the single-section option as changed. Adding an item or switching segment clears the
    ''' mark again by passing False.
    ''' </summary>
    Private Sub CheckBoxUseSingleSection_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxUseSingleSection.CheckedChanged
        Dim cbx = TryCast(sender, Elegant.Ui.CheckBox)
        IndicateStringAsChanged(Me.CheckBoxUseSingleSection.Text, True)

    End Sub


    ''' <summary>
    ''' The labels flag is read by the renderers, so the selected segment is redrawn to apply it.
    ''' Any exception during the update is swallowed.
    ''' </summary>
    Private Sub CheckBoxItemLabels_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxItemLabels.CheckedChanged
        Try
            Dim cbx = TryCast(sender, Elegant.Ui.CheckBox)
            fl_RenderLabels = cbx.Checked
            Dim ws = GetSelectedSegment()
            If ws IsNot Nothing Then UpdateSegment(ws)
        Catch ex As Exception

        End Try

    End Sub


    Private Sub CheckBoxItemConnections_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxItemConnections.CheckedChanged
        Dim cbx = TryCast(sender, Elegant.Ui.CheckBox)
        Try
            fl_RenderConnections = cbx.Checked
            Dim ws = GetSelectedSegment()
            If ws IsNot Nothing Then UpdateSegment(ws)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Debug frames affect every drawing, so the plan and side views are fully rebuilt and the
    ''' segment selector is dropped first. Nothing is rebuilt while drStatePlan is still Nothing.
    ''' </summary>
    Private Sub CheckBoxDebugFrames_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxDebugFrames.CheckedChanged
        Dim cbx = TryCast(sender, Elegant.Ui.CheckBox)
        fl_RenderDebugFrames = cbx.Checked
        If drStatePlan IsNot Nothing Then
            ResetView(drStatePlan)
            SelectorSegment = Nothing
            InitializeProjectPlan(dxWrapper, True, False)
            drStatePlan.updateView()
            InitializeSideView(dxWrapper, True, False)
            drStateSide.updateView()
        End If


    End Sub

    Private Sub CheckBoxDtm_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxDtm.CheckedChanged
        Dim cbx = TryCast(sender, Elegant.Ui.CheckBox)
        fl_RenderDtm = cbx.Checked
        Me.TrackBarDtm.Visible = cbx.Checked
        ' The slider indexes SurfaceList, so with three surfaces its range ends at 2.
        Me.TrackBarDtm.Maximum = dxWrapper.internalProject.GlobalProjectDB.SurfaceList.Count - 1
        If drStatePlan IsNot Nothing Then
            ResetView(drStatePlan)
            InitializeProjectPlan(dxWrapper, True, False)
            drStatePlan.updateView()
        End If
    End Sub

    Private Sub CheckBoxAlternateUpdate_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxAlternateUpdate.CheckedChanged
        Dim cbx = TryCast(sender, Elegant.Ui.CheckBox)
    End Sub

    Private Sub CheckBoxAlternate_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxAlternate.CheckedChanged
        Dim cbx = TryCast(sender, Elegant.Ui.CheckBox)
    End Sub

    ''' <summary>
    ''' Resolves the segment through the stored perimeter index and the combo box position. It then
    ''' refreshes the items, dimensions and selectors, rebuilds the side view with auto-zoom set by
    ''' CheckBoxAutoZoom, and clears the changed mark.
    ''' </summary>
    Private Sub ComboBoxSegments_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxSegments.SelectedIndexChanged
        Dim wallPer As WallPerimeterDx = dxWrapper.internalProject.CurrentModel.GetWallPerimeterByIndex(SelectedPerimeterIndex)
        Dim ws As WallSegmentDx = wallPer.GetWallSegmentByIndex(ComboBoxSegments.SelectedIndex)
        If ws IsNot Nothing Then
            SelectedSegmentTag = ws.Tag
            UpdateItemsAndSection(ws)
            UpdateNewItemDimensions(ws)
            UpdateSegmentSelector(ws)
            UpdateSectionSelector()
            drStatePlan.updateView()
            ResetView(drStateSide)
            InitializeSideView(dxWrapper, True, CheckBoxAutoZoom.Checked)
            drStateSide.updateView()
            IndicateStringAsChanged(Me.CheckBoxUseSingleSection.Text, False)
        End If
    End Sub

    ''' <summary>
    ''' The alternate check box is shown only when the item's section has an alternate form. The
    ''' changed mark on the item name is cleared, because the form now matches the item.
    ''' </summary>
    Private Sub ListBoxItems_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBoxItems.SelectedIndexChanged
        Dim diw = GetSelectedItem()
        If diw IsNot Nothing Then
            Dim WallSectionDx = diw.GetWallSection()
            If WallSectionDx IsNot Nothing Then Me.CheckBoxAlternateUpdate.Visible = WallSectionDx.hasAlternateForm
            UpdateFormValuesFromItem(diw)
            UpdateItemSelector(diw)
            drStateSide.updateView()
            IndicateStringAsChanged(LabelItemName.Text, False)
        End If
    End Sub

    Private Sub ComboBoxRelativeTo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxRelativeTo.SelectedIndexChanged
        Dim diw = GetSelectedItem()
        UpdateRelativeBox(diw)
    End Sub

    ''' <summary>
    ''' The index is always stored. Dependent panels and the section view refresh only once
    ''' SelectorSectionDimCache exists.
    ''' </summary>
    Private Sub CBX_WallSectionCustom_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_WallSectionCustom.SelectedIndexChanged
        Dim cbx = TryCast(sender, Elegant.Ui.ComboBox)
        If cbx Is Nothing Then Return
        Dim chosen = cbx.SelectedIndex
        SelectedSectionIndex = cbx.SelectedIndex

        If SelectorSectionDimCache IsNot Nothing Then
            Dim Ds = dxWrapper.internalProject.CurrentModel.FindSegmentByTag(SelectedSegmentTag)
            UpdateNewItemDimensions(Ds)

            UpdateSectionSelector()
            drStateSections.updateView()
            Dim secTag = GetSelectedSectionTag()
            Dim ws = dxWrapper.internalProject.GlobalProjectDB.GetWallSectionByTag(secTag)
            If ws IsNot Nothing Then Me.CheckBoxAlternate.Visible = ws.hasAlternateForm
        End If
    End Sub

    Private Sub ComboBoxNewRelativeTo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxNewRelativeTo.SelectedIndexChanged
        ' Choices 0 and 1 hide the selected-item field, and any later choice shows it.
        Select Case Me.ComboBoxNewRelativeTo.SelectedIndex
            Case 0, 1
                Me.TextBoxSelectedItem.Visible = False
                Me.LabelSelectedItem.Visible = False
            Case Else
                Me.TextBoxSelectedItem.Visible = True
                Me.LabelSelectedItem.Visible = True
        End Select
    End Sub

    ''' <summary>
    ''' The guard flag skips this handler while the perimeter list is being rebuilt elsewhere. A
    ''' valid perimeter refills the segment list and picks its first segment when there is one.
    ''' </summary>
    Private Sub ComboBoxPerimeters_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxPerimeters.SelectedIndexChanged
        If sw_PerimetersAlreadyUpdating Then : Exit Sub
        End If

        Dim cbx = TryCast(sender, Elegant.Ui.ComboBox)
        Dim chosen = cbx.SelectedIndex
        SelectedPerimeterIndex = chosen
        Dim wPer As WallPerimeterDx = dxWrapper.internalProject.CurrentModel.GetWallPerimeterByIndex(chosen)
        If wPer Is Nothing Then
            Exit Sub
        End If
        ComboBoxSegments.Items.Clear()
        For Each ws In wPer.WallSegments
            Me.ComboBoxSegments.Items.Add(ws.Name)
        Next
        If wPer.WallSegments.Count > 0 Then
            Me.ComboBoxSegments.SelectedIndex = 0
        End If

    End Sub


    ''' <summary>
    ''' Keeps top greater than or equal to bottom by pulling the bottom slider down with the top.
    ''' For example, with bottom at 5, dragging top to 3 sets both to 3. slidersUpdating blocks
    ''' re-entry while this runs.
    ''' </summary>
    Private Sub TrackBarTop_Scroll(sender As Object, e As EventArgs) Handles TrackBarTop.Scroll
        If slidersUpdating Then : Exit Sub
        Else : slidersUpdating = True
        End If

        Dim trb = TryCast(sender, System.Windows.Forms.TrackBar)
        sliderTop = trb.Value
        If sliderTop < sliderBottom Then : sliderBottom = sliderTop
            TrackBarBottom.Value = sliderBottom
        End If
        UpdateSliderLabels(True)
        slidersUpdating = False
    End Sub

End Class

End Namespace
