' Turns the selected wall segment's wales and bearing plates into 2D cut rectangles, restricted to
' an elevation band. It also routes clicks and hover events from the drawing reactors, and the
' form's buttons, checkboxes, dropdowns and sliders, into the project model and the plan, side and
' section views. Shared state drives everything: SelectedSegmentTag and SelectedPerimeterIndex
' feed the getters at the end, the fl_Render flags feed rendering, and sliderTop/sliderBottom hold
' the band. After a model change, handlers call UpdateSegment or UpdateItemsList; a full redraw
' runs ResetView, then InitializeProjectPlan or InitializeSideView, then updateView.
Imports DeepEx2014.MOD_DXF_ELEVATION_TOOLS
Imports DeepExLink

Namespace DEEPEX2014
Partial Public Class FRM_3DWallItem
    Inherits Form
    ''' <summary>
    ''' Renders every wale in the model as a side block, then builds a rectangle only for wales
    ''' whose ConnectionTagWall equals the selected segment's Tag. Returns Nothing when no segment
    ''' is selected, otherwise a list that may be empty. The elevation band changes only the
    ''' filtered flag passed to rendering; it does not decide whether a connected wale gets a
    ''' rectangle.
    ''' </summary>
    Private Function GenerateCuttingWaleRects(ByRef dxW As DxLinkWrapperClass, ByVal minElevation As Double, ByVal maxElevation As Double, ByRef insPnt As DeepExLink.Vertex, ByVal renderFrames As Boolean) As List(Of Object)

        Dim bpList As New List(Of Object)
        Dim cSegment As WallSegmentDx

        Dim plateFinalInsertPoint As CalnotoCad.sVertexType

        cSegment = Me.GetSelectedSegment
        If cSegment Is Nothing Then Return Nothing

        For Each wa As WaleSegmentDx In dxW.internalProject.CurrentModel.WalesList

            Dim fl_isFiltered As Boolean = True
            ' Both bounds are inclusive: with min -5 and max 0, a wale at z = 0 is not filtered.
            If (wa.Transform.Position.z >= minElevation And wa.Transform.Position.z <= maxElevation) Then fl_isFiltered = False

            ' Runs for connected and unconnected wales alike, using the form-wide label flag and
            ' the segment position as reference.
            Dim BlockResult As CalnotoCad.classEntitiesCollection = DxLinkWrapperClass.RenderDxf.Wales.RenderWaleBlockSide(dxW.internalProject, wa, fl_RenderLabels, renderFrames, fl_isFiltered, Nothing, cSegment.Transform.Position)

            If Not cSegment Is Nothing Then
                If wa.ConnectionTagWall = cSegment.Tag Then
                    Dim SupportBlockRef As CalnotoCad.sBlockReference = DirectCast(DxLinkWrapperClass.RenderDxf.Wales.CreateWaleReferenceSide(wa, cSegment, insPnt, wa.Tag), CalnotoCad.sBlockReference)
                    ' Keeps the block reference's x and z but shifts y by the insertion point: a
                    ' reference at y = 12 with insPnt.y = 2 gives 10.
                    plateFinalInsertPoint = New CalnotoCad.sVertexType(SupportBlockRef.position.x, SupportBlockRef.position.y - insPnt.y, SupportBlockRef.position.z)

                    Dim rectB As RectBlock2d = GenerateCutRectFromSblockRef(BlockResult, plateFinalInsertPoint)
                    If Not rectB Is Nothing Then
                        bpList.Add(rectB)
                    End If
                End If
            End If
        Next
        Return bpList
    End Function
    ''' <summary>
    ''' Builds the union bounding box of the entities in the first simple block only, then shifts it
    ''' by the insertion point. Returns Nothing when there are no simple blocks. Entity 0 seeds the
    ''' box, so that block must hold at least one entity.
    ''' </summary>
    Private Shared Function GenerateCutRectFromSblockRef(ByRef b As DEEPEX2014.CalnotoCad.classEntitiesCollection, ByRef insPnt As DEEPEX2014.CalnotoCad.sVertexType) As MOD_DXF_ELEVATION_TOOLS.RectBlock2d
        If b.simpleBlocks.Count = 0 Then Return Nothing

        Dim res As New MOD_DXF_ELEVATION_TOOLS.RectBlock2d
        Dim bx As RectangleF = b.simpleBlocks(0).entities(0).getBoundBox

        res.xLeft = bx.Left
        res.xRight = bx.Right
        res.yTOP = bx.Top
        res.yBOT = bx.Bottom

        ' Starting again at entity 0 is harmless, because taking the min or max of a value with
        ' itself changes nothing.
        For i = 0 To b.simpleBlocks(0).entities.Count - 1
            bx = b.simpleBlocks(0).entities(i).getBoundBox

            res.xLeft = System.Math.Min(res.xLeft, bx.Left)
            res.xRight = System.Math.Max(res.xRight, bx.Right)
            res.yTOP = System.Math.Max(res.yTOP, bx.Top)
            res.yBOT = System.Math.Min(res.yBOT, bx.Bottom)
        Next

        ' Only x and y are offset; insPnt.z is not used. For example, xLeft 1.5 with insPnt.x 10
        ' becomes 11.5.
        res.xLeft += insPnt.x
        res.xRight += insPnt.x
        res.yBOT += insPnt.y
        res.yTOP += insPnt.y

        Return res
    End Function
    ''' <summary>
    ''' Collects the bearing plates of supports that lie in the elevation band and belong to the
    ''' selected segment. First it gets the wale tags on the segment within the band. For each
    ''' support, SupportDXstartPTetcIsFound decides membership using those tags, and plateTransform
    ''' and fl_SupportFlag are then handed to GetSupportBearingPlateDX. Returns Nothing without a
    ''' selected segment, otherwise a list that may be empty.
    ''' </summary>
    Private Function GenerateListOfPlatesOnWallSeg(ByRef dxW As DxLinkWrapperClass, ByVal minElevation As Double, ByVal maxElevation As Double, ByRef insPnt As DeepExLink.Vertex, ByVal renderFrames As Boolean) As List(Of BearingPlateDX)

        Dim cSegment As WallSegmentDx

        cSegment = Me.GetSelectedSegment
        If cSegment Is Nothing Then Return Nothing

        Dim walesList As New List(Of String)
        walesList = Me.GetListOfWalesDXonWallSegDX(dxW, cSegment, minElevation, maxElevation, insPnt, Nothing, False)

        Dim fl_SupportFlag As Boolean

        Dim res As New List(Of BearingPlateDX)

        For Each s As SupportDx In dxW.internalProject.CurrentModel.SupportsList

            If s.Transform.Position.z >= minElevation And s.Transform.Position.z <= maxElevation Then

                Dim partOfWaleSegment As Boolean = False
                ' A fresh transform for each support keeps one support's plate placement from
                ' carrying over to the next.
                Dim plateTransform As New TransformDx

                partOfWaleSegment = SupportDXstartPTetcIsFound(s, cSegment, dxW, minElevation, maxElevation, insPnt, plateTransform, walesList, fl_SupportFlag, False)

                If partOfWaleSegment Then
                    Dim bpDX As BearingPlateDX = DxLinkWrapperClass.RenderDxf.Supports.GetSupportBearingPlateDX(
                        dxW.internalProject, s, cSegment, plateTransform, insPnt, fl_SupportFlag)
                    ' Supports for which no plate is produced are skipped rather than added as
                    ' Nothing.
                    If bpDX IsNot Nothing Then
                        res.Add(bpDX)
                    End If
                End If
            End If

        Next
        Return res
    End Function
    ''' <summary>
    ''' Converts each plate into a rectangle centred on its x and z, with width b and height h. For
    ''' x = 4 and b = 0.6 the sides are 3.7 and 4.3; for z = -2 and h = 0.4 the top is -1.8 and the
    ''' bottom -2.2. Returns Nothing for both a null and an empty list, so callers must test for
    ''' Nothing.
    ''' </summary>
    Private Function GenerateCutRectFromBearingPlateDXlist(ByRef bp As List(Of BearingPlateDX)) As List(Of Object)

        If bp Is Nothing Then Return Nothing
        If bp.Count = 0 Then Return Nothing
        Dim res As New List(Of Object)

        For Each b As BearingPlateDX In bp
            Dim baseRect As New RectBlock2d

            baseRect.xLeft = b.Transform.Position.x - b.b / 2
            baseRect.xRight = b.Transform.Position.x + b.b / 2
            ' The plate's elevation z becomes the 2D y, whereas wale rectangles take y from block
            ' space plus the insertion offset.
            baseRect.yTOP = b.Transform.Position.z + b.h / 2
            baseRect.yBOT = b.Transform.Position.z - b.h / 2
            res.Add(baseRect)
        Next

        Return res
    End Function
    ''' <summary>
    ''' Maps the clicked section tag to its index in the global project database and selects it in
    ''' the section combo. Setting SelectedIndex raises CBX_WallSectionCustom_SelectedIndexChanged
    ''' when the index actually changes.
    ''' </summary>
    Public Sub onReactorSectionClicked(ByVal sender As Object, ByVal e As System.EventArgs)

        ' The implicit narrowing cast throws if the event argument is not a reactor argument.
        Dim re As CalnotoCad.classEntitiesCollection.EventArgsReactor = e
        Console.WriteLine("Reactor [" & re.ReactorTag & "] clicked.")

        UpdateStatusBarText("Selected section [" & re.ReactorTag & "]")

        Dim index As Integer = dxWrapper.internalProject.GlobalProjectDB.GetWallSectionIndexByTag(re.ReactorTag)
        Me.CBX_WallSectionCustom.SelectedIndex = index
    End Sub
    Public Sub onReactorPlanClicked(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim re As CalnotoCad.classEntitiesCollection.EventArgsReactor = e
        Console.WriteLine("Reactor [" & re.ReactorTag & "] clicked.")

        Me.UpdateStatusBarText("Selected segment [" & re.ReactorTag & "]")

        ' The tag must be stored first, because the dropdown update and GetSelectedSegment both
        ' read SelectedSegmentTag.
        SelectedSegmentTag = re.ReactorTag
        Me.UpdatePerimetersAndSegmentDropdown(SelectedSegmentTag)

    End Sub

    Public Sub onReactorSideClicked(ByVal sender As Object, ByVal e As EventArgs)
        Dim re As CalnotoCad.classEntitiesCollection.EventArgsReactor = e
        Console.WriteLine("Reactor [" & re.ReactorTag & "] clicked.")

        ' ReactorType is shown as the segment identifier of the clicked item.
        Me.UpdateStatusBarText("Selected item [" & re.ReactorTag & "] of segment [" & re.ReactorType & "]")

        Dim selectedSegment As WallSegmentDx = GetSelectedSegment()

        ' The item is looked up in the currently selected segment. Setting the list index fires
        ' ListBoxItems_SelectedIndexChanged, which loads the item into the form and highlights it.
        Dim itemIndex As Integer = selectedSegment.GetIndexOfItem(re.ReactorTag)
        Me.ListBoxItems.SelectedIndex = itemIndex

    End Sub

    Public Sub onReactorCommonPointerEnter(ByVal sender As Object, ByVal e As EventArgs)
        Dim re As CalnotoCad.classEntitiesCollection.EventArgsReactor = e

        ' Hovering shows the tag, and leaving clears the status bar again.
        Me.UpdateStatusBarText("Over [" & re.ReactorTag & "]")

    End Sub

    Public Sub onReactorCommonPointerExit(ByVal sender As Object, ByVal e As EventArgs)
        Dim re As CalnotoCad.classEntitiesCollection.EventArgsReactor = e

        Me.UpdateStatusBarText("")
    End Sub

    Public Sub callbackHandlerCLIsections(sender As Object, e As EventArgs)

        Dim eVar As CalnotoCad.baseClassCLI.EventArgsCLI = e
        If eVar.commandCompleted = False Then
        End If
    End Sub
    Public Sub callbackHandlerCLIside(sender As Object, e As EventArgs)

        Dim eVar As CalnotoCad.baseClassCLI.EventArgsCLI = e
        If eVar.commandCompleted = False Then
        End If

    End Sub


    Public Sub callbackHandlerCLI(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim eVar As CalnotoCad.baseClassCLI.EventArgsCLI = e
        If eVar.commandCompleted = False Then
        End If

    End Sub

#Region "Buttons Click"

    ''' <summary>
    ''' Writes the form values into the selected item if there is one. Positions are recomputed in
    ''' either case.
    ''' </summary>
    Private Sub ButtonUpdateItem_Click(sender As Object, e As EventArgs) Handles ButtonUpdateItem.Click
        Dim selectedWall As WallItemDx = GetSelectedItem()

        If Not selectedWall Is Nothing Then
            UpdateItemValuesFromForm(selectedWall)
        End If
        UpdatePositions()
    End Sub

    ''' <summary>
    ''' Removes the same index from the model list and the list box so the two stay aligned, which
    ''' GetSelectedItem relies on. A single-section segment with one item or fewer keeps it and
    ''' nothing is redrawn.
    ''' </summary>
    Private Sub ButtonDeleteItem_Click(sender As Object, e As EventArgs) Handles ButtonDeleteItem.Click
        Dim selectedIndex As Integer = ListBoxItems.SelectedIndex
        Dim cS As WallSegmentDx
        If selectedIndex > -1 Then

            cS = GetSelectedSegment()
            If Not cS Is Nothing Then
                If cS.useSingleSection And cS.ItemList.Count <= 1 Then
                    Exit Sub
                Else
                    cS.ItemList.RemoveAt(selectedIndex)
                    ListBoxItems.Items.RemoveAt(selectedIndex)

                    ' The selection stays at the same index or moves to the new last item. With
                    ' three items, deleting index 2 selects 1, and deleting index 0 selects 0.
                    ' When the list empties, -1 clears the selection.
                    If ListBoxItems.Items.Count > selectedIndex Then
                        ListBoxItems.SelectedIndex = selectedIndex
                    Else
                        ListBoxItems.SelectedIndex = ListBoxItems.Items.Count - 1
                    End If

                End If
                UpdateSegment(cS)
                drStatePlan.updateView()
            End If
        End If
    End Sub

    Private Sub ButtonUpdatePositions_Click(sender As Object, e As EventArgs) Handles ButtonUpdatePositions.Click
        UpdatePositions()
    End Sub

    ''' <summary>
    ''' Renames items in position order, using separate primary and secondary counters that both
    ''' start at 1. With ContinueNumbering, every segment of the perimeter is renamed and the
    ''' counters run on, so segments with 3 and 2 primary items get indices 1–3 and then 4–5.
    ''' Otherwise only the selected segment is renamed. Single-section segments only get their
    ''' prefixes updated.
    ''' </summary>
    Private Sub ButtonRenameWallItems_Click(sender As Object, e As EventArgs) Handles ButtonRenameWallItems.Click
        Dim selectedPerimeter As WallPerimeterDx = Me.GetSelectedPerimeter()

        If selectedPerimeter Is Nothing Then Exit Sub

        Dim itemCount As Integer = 1
        Dim itemCountSec As Integer = 1

        Dim segmentsToModify As List(Of WallSegmentDx)

        If CHK_ContinueNumbering.Checked Then
            segmentsToModify = selectedPerimeter.WallSegments
        Else
            If Me.GetSelectedSegment() Is Nothing Then Exit Sub
            segmentsToModify = New List(Of WallSegmentDx) From {
                Me.GetSelectedSegment
            }
        End If

        For Each CS As WallSegmentDx In segmentsToModify

            UpdatePrefixes(CS)
            If CS.useSingleSection = False Then
                ' Sorting first makes the names follow the item order along the segment.
                CS.SortItemListByPosition()
                For Each cI As WallItemDx In CS.ItemList
                    ' Secondary items take the secondary sequence only while CHK_NameSecondary is
                    ' checked; otherwise they share the primary count.
                    If cI.isSecondary And CHK_NameSecondary.Checked Then
                        cI.Name = CS.itemSecondaryKeyManager.getNameForIndex(itemCountSec)
                        itemCountSec += 1
                    Else

                        cI.Name = CS.itemKeyManager.getNameForIndex(itemCount)
                        itemCount += 1
                    End If

                Next
                UpdateSegment(CS)
                ' Without continuous numbering, each segment starts again at 1.
                If CHK_ContinueNumbering.Checked = False Then
                    itemCount = 1
                    itemCountSec = 1
                End If
            End If
        Next

        ' Refreshes the list so the new names appear.
        UpdateItemsList(Me.GetSelectedSegment())

    End Sub

    ''' <summary>
    ''' Optionally leaves single-section mode after a Yes/No prompt, then fills every segment of the
    ''' selected perimeter. In single-section mode each segment gets the selected section; otherwise
    ''' items are auto-completed. With ContinueNumbering the running counters are seeded into each
    ''' segment and its counter reset is suppressed.
    ''' </summary>
    Private Sub ButtonAutoCompleteAllWallSegs_Click(sender As Object, e As EventArgs) Handles ButtonAutoCompleteAllWallSegs.Click

        If CheckBoxUseSingleSection.Checked Then
            Dim str As String = "With your current settings the wall segment is modeled as a single item. Would you like to generate multiple wall items?"
            If MsgBox(str, MsgBoxStyle.YesNo, ModMain.MyProgName & ":  Options") = MsgBoxResult.Yes Then
                CheckBoxUseSingleSection.Checked = False
            End If
        End If

        Dim selectedPerimeter As WallPerimeterDx = Me.GetSelectedPerimeter()

        If selectedPerimeter Is Nothing Then Exit Sub

        Dim itemCount As Integer = 1
        Dim itemCountSec As Integer = 1

        For Each CS As WallSegmentDx In selectedPerimeter.WallSegments
            UpdatePrefixes(CS)

            Dim selectedSectionTag As String = GetSelectedSectionTag()
            CS.useSingleSection = CheckBoxUseSingleSection.Checked

            If CS.useSingleSection Then
                CS.SetSingleSection(selectedSectionTag)
            Else
                Dim fl_ResetCounter As Boolean = True
                If CHK_ContinueNumbering.Checked Then
                    CS.SetNextItemValue(itemCount, itemCountSec)
                    fl_ResetCounter = False
                End If

                ' The combo index is used directly as an index into Project3D.WallSections, so a
                ' section must be selected. WallType 0 chooses AutoComplete_DK, passing half of
                ' that section's S.
                If Project3D.WallSections(Me.CBX_WallSectionCustom.SelectedIndex).WallType = 0 Then
                    CS.AutoComplete_DK(selectedSectionTag, fl_ResetCounter, CHK_NameSecondary.Checked, Project3D.WallSections(Me.CBX_WallSectionCustom.SelectedIndex).S / 2)
                Else
                    CS.AutoComplete(selectedSectionTag, fl_ResetCounter, CHK_NameSecondary.Checked)
                End If

            End If

            UpdateSegment(CS)

            ' These are read after the segment is filled, so the next segment continues from its
            ' key managers' next indices.
            itemCount = CS.itemKeyManager.PeekNextIndex()
            itemCountSec = CS.itemSecondaryKeyManager.PeekNextIndex()
        Next

        UpdateItemsList(Me.GetSelectedSegment())
    End Sub

    ''' <summary>
    ''' Does the same for the selected segment only. It clears the item list first and always resets
    ''' the counters, so numbering restarts.
    ''' </summary>
    Private Sub ButtonAutoComplete_Click(sender As Object, e As EventArgs) Handles ButtonAutoComplete.Click

        If CheckBoxUseSingleSection.Checked Then
            Dim str As String = "With your current settings the wall segment is modeled as a single item. Would you like to generate multiple wall items?"
            If MsgBox(str, MsgBoxStyle.YesNo, ModMain.MyProgName & ":  Options") = MsgBoxResult.Yes Then
                CheckBoxUseSingleSection.Checked = False
            End If
        End If

        Dim selectedSegment As WallSegmentDx = GetSelectedSegment()
        If selectedSegment Is Nothing Then Exit Sub

        UpdatePrefixes(selectedSegment)
        Dim selectedSectionTag As String = GetSelectedSectionTag()
        selectedSegment.useSingleSection = CheckBoxUseSingleSection.Checked

        selectedSegment.ItemList.Clear()
        If selectedSegment.useSingleSection Then
            selectedSegment.SetSingleSection(selectedSectionTag)
        Else
            If Project3D.WallSections(Me.CBX_WallSectionCustom.SelectedIndex).WallType = 0 Then
                selectedSegment.AutoComplete_DK(selectedSectionTag, True, CHK_NameSecondary.Checked, Project3D.WallSections(Me.CBX_WallSectionCustom.SelectedIndex).S / 2)
            Else
                selectedSegment.AutoComplete(selectedSectionTag, True, CHK_NameSecondary.Checked)
            End If
        End If
        UpdateItemsList(Me.GetSelectedSegment())

    End Sub

    ''' <summary>
    ''' Creates an item from the new-item fields. Sections whose items are independent add several
    ''' items at once: the form values are applied to the first of them, and the first is selected.
    ''' For example, 5 existing plus 3 new items selects index 5.
    ''' </summary>
    Private Sub ButtonAddItem_Click(sender As Object, e As EventArgs) Handles ButtonAddItem.Click

        Dim selectedSection As WallSectionDx = GetSelectedSection()
        Dim selectedSegment As WallSegmentDx = GetSelectedSegment()
        UpdatePrefixes(selectedSegment)

        If selectedSection Is Nothing Or selectedSegment Is Nothing Then Exit Sub

        Dim newItem As New WallItemDx
        newItem.SectionTag = GetSelectedSectionTag()
        UpdateNewItemValuesFromForm(newItem, True)

        ' The two branches differ in how many items are added and which one is selected.
        If selectedSection.isItemsIndependent Then
            Dim newitemlist As List(Of WallItemDx) = selectedSegment.AddSectionItemsIndividualy(newItem.Transform.Position, selectedSection, Nothing, CHK_NameSecondary.Checked, False)
            UpdateNewItemValuesFromForm(newitemlist(0), False)
            For Each ni As WallItemDx In newitemlist

                ListBoxItems.Items.Add(ni.Name)

            Next
            ListBoxItems.SelectedIndex = ListBoxItems.Items.Count - newitemlist.Count
            newItem = newitemlist(0)
        Else

            If selectedSection.hasAlternateForm Then
                newItem.isAlternate = Me.CheckBoxAlternate.Checked
                ' Toggling the checkbox after each add makes successive items of an
                ' alternate-capable section alternate their form.
                Me.CheckBoxAlternate.Checked = Not (Me.CheckBoxAlternate.Checked)
            End If
            selectedSegment.AddItem(newItem, False)

            ListBoxItems.Items.Add(newItem.Name)
            ListBoxItems.SelectedIndex = ListBoxItems.Items.Count - 1
        End If
        ' Adding any item takes the segment out of single-section mode, in both the model and the
        ' checkbox.
        selectedSegment.useSingleSection = False
        CheckBoxUseSingleSection.Checked = False
        ' Positions are recomputed before the selector and view updates so the new item is drawn
        ' in its final place.
        selectedSegment.UpdatePositions()

        UpdateItemSelector(newItem)
        drStateSide.updateView()

        UpdateSegment(selectedSegment)
        ' Clearing the checkbox above raises its CheckedChanged handler, which marks the label as
        ' changed; this call follows that mark with False.
        IndicateStringAsChanged(CheckBoxUseSingleSection.Text, False)

    End Sub

    Private Sub ButtonLoadTest_Click(sender As Object, e As EventArgs) Handles ButtonLoadTest.Click
        ' The plan is rebuilt from the imported project only on success; the label reports either
        ' outcome.
        If dxWrapper.ImportProjectFromXML Then
            InitializeProjectPlan(dxWrapper, True, True)
            drStatePlan.updateView()
            LabelFileCheck.Text = "Project Loaded"
        Else
            LabelFileCheck.Text = "Project Load failed"
        End If
    End Sub

    Private Sub ButtonSaveTest_Click(sender As Object, e As EventArgs) Handles ButtonSaveTest.Click
        If dxWrapper.ExportProjectToXML() Then
            LabelFileCheck.Text = "Project Saved"
        Else
            LabelFileCheck.Text = "Project save failed"
        End If
    End Sub

    Private Sub ButtonTest_Click(sender As Object, e As EventArgs) Handles ButtonTest.Click
        ' Recomputes supports in the model before the plan is reset and rebuilt so the drawing
        ' shows them.
        Project3D.UpdateSupportsInModel(False)
        ResetView(drStatePlan)
        InitializeProjectPlan(dxWrapper, True, False)
    End Sub

    Private Sub BTNok_Click(sender As Object, e As EventArgs) Handles BTNok.Click
        ' GetVals tells the caller to use the values. Hide keeps the instance alive so they can
        ' still be read; Cancel hides without setting it.
        Me.GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTNcancel_Click(sender As Object, e As EventArgs) Handles BTNcancel.Click
        Me.Hide()
    End Sub

#End Region

#Region "Checkboxes"
    Private Sub CheckBoxUseSingleSection_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxUseSingleSection.CheckedChanged
        Dim checkBox As CheckBox = TryCast(sender, CheckBox)
        ' Any toggle marks the single-section label as changed; segment selection and item adding
        ' clear that mark.
        IndicateStringAsChanged(CheckBoxUseSingleSection.Text, True)
    End Sub

    Private Sub CheckBoxItemLabels_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxItemLabels.CheckedChanged
        Dim checkBox As CheckBox = TryCast(sender, CheckBox)
        ' The flag is read when wales are rendered. Only the selected segment is redrawn, and any
        ' exception from the lookup or redraw is ignored.
        fl_RenderLabels = checkBox.Checked

        Try
            Dim selectedSegment As WallSegmentDx = GetSelectedSegment()
            If Not selectedSegment Is Nothing Then
                UpdateSegment(selectedSegment)
            End If
        Catch ex As Exception

        End Try

    End Sub
    Private Sub CheckBoxItemConnections_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxItemConnections.CheckedChanged
        Dim checkBox As CheckBox = TryCast(sender, CheckBox)
        ' Same pattern as the labels toggle, for the connection flag.
        fl_RenderConnections = checkBox.Checked

        Try
            Dim selectedSegment As WallSegmentDx = GetSelectedSegment()
            If Not selectedSegment Is Nothing Then
                UpdateSegment(selectedSegment)
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds both views from scratch. SelectorSegment is set to Nothing before the plan is
    ''' initialised again.
    ''' </summary>
    Private Sub CheckBoxDrawSupports_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxDrawSupports.CheckedChanged
        Dim checkBox As CheckBox = TryCast(sender, CheckBox)
        fl_RenderSupports = checkBox.Checked

        If Not drStatePlan Is Nothing Then
            ResetView(drStatePlan)
            SelectorSegment = Nothing
            InitializeProjectPlan(dxWrapper, True, False)
            drStatePlan.updateView()
            InitializeSideView(dxWrapper, True, False)
            drStateSide.updateView()
        End If
    End Sub
    Private Sub CheckBoxDebugFrames_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxDebugFrames.CheckedChanged
        Dim checkBox As CheckBox = TryCast(sender, CheckBox)
        ' Same full rebuild as the supports toggle, for debug frames.
        fl_RenderDebugFrames = checkBox.Checked

        If Not drStatePlan Is Nothing Then
            ResetView(drStatePlan)
            SelectorSegment = Nothing
            InitializeProjectPlan(dxWrapper, True, False)
            drStatePlan.updateView()
            InitializeSideView(dxWrapper, True, False)
            drStateSide.updateView()
        End If
    End Sub

    Private Sub CheckBoxDtm_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxDtm.CheckedChanged
        Dim checkBox As CheckBox = TryCast(sender, CheckBox)
        fl_RenderDtm = checkBox.Checked
        TrackBarDtm.Visible = checkBox.Checked
        ' The track bar spans the surface list, with indices 0 to Count - 1. Only the plan view is
        ' rebuilt.
        TrackBarDtm.Maximum = dxWrapper.internalProject.GlobalProjectDB.SurfaceList.Count - 1

        If Not drStatePlan Is Nothing Then
            ResetView(drStatePlan)
            InitializeProjectPlan(dxWrapper, True, False)
            drStatePlan.updateView()
        End If
    End Sub
    Private Sub CheckBoxAlternateUpdate_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxAlternateUpdate.CheckedChanged
        Dim checkBox As CheckBox = TryCast(sender, CheckBox)

    End Sub

    Private Sub CheckBoxAlternate_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxAlternate.CheckedChanged
        Dim checkBox As CheckBox = TryCast(sender, CheckBox)

    End Sub

#End Region


#Region "Dropdowns"
    ''' <summary>
    ''' Resolves the segment by index within the current perimeter and stores its tag, which every
    ''' getter then follows. It refreshes the items, section and selectors, and rebuilds the side
    ''' view, auto-zooming when CheckBoxAutoZoom is checked.
    ''' </summary>
    Private Sub ComboBoxSegments_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxSegments.SelectedIndexChanged
        Dim selectedPerimeter As WallPerimeterDx = dxWrapper.internalProject.CurrentModel.GetWallPerimeterByIndex(Me.SelectedPerimeterIndex)
        Dim selectedSegment As WallSegmentDx = selectedPerimeter.GetWallSegmentByIndex(ComboBoxSegments.SelectedIndex)
        If Not selectedSegment Is Nothing Then
            SelectedSegmentTag = selectedSegment.Tag

            UpdateItemsAndSection(selectedSegment)
            UpdateNewItemDimensions(selectedSegment)

            UpdateSegmentSelector(selectedSegment)
            UpdateSectionSelector()

            drStatePlan.updateView()
            ResetView(drStateSide)
            InitializeSideView(dxWrapper, True, CheckBoxAutoZoom.Checked)
            drStateSide.updateView()
            IndicateStringAsChanged(CheckBoxUseSingleSection.Text, False)
        End If
    End Sub

    Private Sub ListBoxItems_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBoxItems.SelectedIndexChanged
        Dim selectedItem As WallItemDx = GetSelectedItem()

        ' The alternate-update box is shown only if the item's section has an alternate form, and
        ' it is left unchanged when the section lookup gives Nothing.
        If Not selectedItem Is Nothing Then
            Dim sc As WallSectionDx = selectedItem.GetWallSection()
            If Not sc Is Nothing Then
                Me.CheckBoxAlternateUpdate.Visible = sc.hasAlternateForm
            End If


            UpdateFormValuesFromItem(selectedItem)

            UpdateItemSelector(selectedItem)
            drStateSide.updateView()
            IndicateStringAsChanged(LabelItemName.Text, False)
        End If

    End Sub

    Private Sub ComboBoxRelativeTo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxRelativeTo.SelectedIndexChanged
        Dim selectedItem As WallItemDx = GetSelectedItem()

        UpdateRelativeBox(selectedItem)
    End Sub

    ''' <summary>
    ''' The section index is stored at once, but the rest runs only after SelectorSectionDimCache
    ''' exists. It then refreshes the new-item dimensions, the section selector and the section
    ''' view, and shows the alternate checkbox per the chosen section.
    ''' </summary>
    Private Sub CBX_WallSectionCustom_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_WallSectionCustom.SelectedIndexChanged
        Dim control As ComboBox = TryCast(sender, ComboBox)
        Dim index As Integer = control.SelectedIndex
        SelectedSectionIndex = control.SelectedIndex
        If Not SelectorSectionDimCache Is Nothing Then

            Dim cS As WallSegmentDx = dxWrapper.internalProject.CurrentModel.FindSegmentByTag(SelectedSegmentTag)

            UpdateNewItemDimensions(cS)
            UpdateSectionSelector()
            drStateSections.updateView()

            Dim selectedSectionTag As String = GetSelectedSectionTag()

            Dim selectedSectionDx As WallSectionDx = dxWrapper.internalProject.GlobalProjectDB.GetWallSectionByTag(selectedSectionTag)


            If Not selectedSectionDx Is Nothing Then
                Me.CheckBoxAlternate.Visible = selectedSectionDx.hasAlternateForm
            End If

        End If
    End Sub

    Private Sub ComboBoxNewRelativeTo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxNewRelativeTo.SelectedIndexChanged
        ' Indices 0 and 1 need no reference item; any other choice shows the field for naming one.
        Select Case ComboBoxNewRelativeTo.SelectedIndex
            Case 0, 1
                TextBoxSelectedItem.Visible = False
                LabelSelectedItem.Visible = False
            Case Else
                TextBoxSelectedItem.Visible = True
                LabelSelectedItem.Visible = True
        End Select
    End Sub

    Private Sub ComboBoxPerimeters_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxPerimeters.SelectedIndexChanged
        ' The guard skips this handler while the perimeter dropdown is being repopulated
        ' elsewhere.
        If sw_PerimetersAlreadyUpdating Then Exit Sub
        Dim combo As ComboBox = TryCast(sender, ComboBox)
        Dim index As Integer = combo.SelectedIndex
        SelectedPerimeterIndex = index
        Dim selectedPerimeter As WallPerimeterDx = dxWrapper.internalProject.CurrentModel.GetWallPerimeterByIndex(index)

        If selectedPerimeter Is Nothing Then Exit Sub


        ComboBoxSegments.Items.Clear()
        For Each s As WallSegmentDx In selectedPerimeter.WallSegments
            ComboBoxSegments.Items.Add(s.Name)
        Next
        ' Selecting index 0 fires the segments handler, which selects the first segment. An empty
        ' perimeter leaves the segment combo empty.
        If selectedPerimeter.WallSegments.Count > 0 Then
            ComboBoxSegments.SelectedIndex = 0
        End If
    End Sub

#End Region

#Region "Sliders"
    Private Sub TrackBarTop_Scroll(sender As Object, e As EventArgs) Handles TrackBarTop.Scroll
        ' Keeps top ≥ bottom by moving the other slider: with bottom at 5 and top dragged to 3,
        ' bottom becomes 3. The flag blocks re-entry while the other slider is set.
        If slidersUpdating Then Exit Sub
        slidersUpdating = True
        Dim slider As TrackBar = TryCast(sender, TrackBar)

        sliderTop = slider.Value
        If sliderTop < sliderBottom Then
            sliderBottom = sliderTop
            TrackBarBottom.Value = sliderBottom
        End If
        UpdateSliderLabels(True)
        slidersUpdating = False
    End Sub

    Private Sub TrackBarBottom_Scroll(sender As Object, e As EventArgs) Handles TrackBarBottom.Scroll
        If slidersUpdating Then Exit Sub
        slidersUpdating = True
        Dim slider As TrackBar = TryCast(sender, TrackBar)
        sliderBottom = slider.Value
        If sliderTop < sliderBottom Then
            sliderTop = sliderBottom
            TrackBarTop.Value = sliderTop
        End If
        UpdateSliderLabels(True)
        slidersUpdating = False
    End Sub

    ''' <summary>
    ''' Writes both labels with the length unit. When UpdateViews is set, it resets and rebuilds the
    ''' side view and then the plan, and updates both.
    ''' </summary>
    Private Sub UpdateSliderLabels(UpdateViews As Boolean)
        LabelMaxElev.Text = "Max: " & sliderTop.ToString() & " " & Project3D.GeneralInfo.UnitL
        LabelMinElev.Text = "Min: " & sliderBottom.ToString() & " " & Project3D.GeneralInfo.UnitL

        If UpdateViews Then
            ResetView(drStateSide)
            InitializeSideView(dxWrapper, True, False)
            ResetView(drStatePlan)
            InitializeProjectPlan(dxWrapper, True, False)

            drStatePlan.updateView()
            drStateSide.updateView()

        End If

    End Sub

#End Region

#Region "Getters"

    ''' <summary>
    ''' Looks up by tag, not index, so the selection follows the stored tag.
    ''' </summary>
    Private Function GetSelectedSegment() As WallSegmentDx
        Return dxWrapper.internalProject.CurrentModel.FindSegmentByTag(SelectedSegmentTag)

    End Function
    Private Function GetSelectedPerimeter() As WallPerimeterDx
        Dim selectedPerimeter As WallPerimeterDx = dxWrapper.internalProject.CurrentModel.GetWallPerimeterByIndex(SelectedPerimeterIndex)

        Return selectedPerimeter
    End Function


    ''' <summary>
    ''' Uses the list box index as an index into the selected segment's items, which relies on the
    ''' list box mirroring ItemList order.
    ''' </summary>
    Private Function GetSelectedItem() As WallItemDx
        Dim selectedIndex As Integer = Me.ListBoxItems.SelectedIndex
        Dim selectedWallPerimeterTag As String = cl_HololensExporterDeep.DeepExLinkUtils.GetWallPerimeterTagByIndex(0)
        Dim walSeg As WallPerimeterDx = dxWrapper.internalProject.CurrentModel().GetWallPerimeter(selectedWallPerimeterTag)

        Dim selectedSegment As WallSegmentDx = GetSelectedSegment()

        If Not selectedSegment Is Nothing Then
            Return selectedSegment.GetItemByIndex(selectedIndex)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Resolves the section by the combo index from the global project database.
    ''' </summary>
    Private Function GetSelectedSection() As WallSectionDx
        Dim wSec As WallSectionDx = dxWrapper.internalProject.GlobalProjectDB.GetWallSectionByIndex(Me.CBX_WallSectionCustom.SelectedIndex)
        Return wSec
    End Function
#End Region

End Class
End Namespace
