' Drives the wall-item editor: an elevation range set by two sliders, lookups of the selected
' segment, perimeter, item and section, two-way copying between item data and the form's text
' boxes, and rebuilding of the plan and side drawings. Most UI events follow one path: update a
' shared field (sliderTop/sliderBottom, render flags, prefixes), then call ResetView, then
' InitializeProjectPlan or InitializeSideView, then updateView on drStatePlan or drStateSide. The
' flags slidersUpdating and panels_updating stop nested handler runs while code changes other
' controls. Item indexes in ListBoxItems are expected to match the selected segment's ItemList
' order.
Imports DEEPEX2014.CalnotoCad
Imports DeepExLink
Imports cl_HololensExporterDeep


Namespace DEEPEX2014
Partial Public Class CTRL_3DWallItemNew
    Inherits System.Windows.Forms.UserControl

    '=====================================
    ' VARIABLES OF THE VIEWS
    '=====================================


    Private Sub TrackBarBottom_Scroll(sender As Object, e As EventArgs) Handles TrackBarBottom.Scroll

        ' The guard stops a nested run while this handler moves the other track bar and redraws
        ' the views.
        If slidersUpdating = True Then Exit Sub
        slidersUpdating = True

        Dim tr = TryCast(sender, TrackBar)
        sliderBottom = tr.Value
        ' Keeps sliderBottom <= sliderTop. For example, with top 10 and bottom dragged to 12, top
        ' becomes 12 and TrackBarTop is moved to match.
        If sliderTop < sliderBottom Then
            sliderTop = sliderBottom
            TrackBarTop.Value = sliderTop
        End If
        UpdateSliderLabels(True)


        ' The flag is cleared only after the redraw. If UpdateSliderLabels throws, it stays True
        ' and later scrolls exit at once.
        slidersUpdating = False
    End Sub


    ''' <summary>
    ''' Labels show the range in the project length unit. With UpdateViews, both drawings are
    ''' cleared and rebuilt (side first, then plan), then both refreshed.
    ''' </summary>
    Private Sub UpdateSliderLabels(UpdateViews As Boolean)
        LabelMaxElev.Text = "Max: " & sliderTop.ToString & " " & Project3D.GeneralInfo.UnitL
        LabelMinElev.Text = "Min: " & sliderBottom.ToString & " " & Project3D.GeneralInfo.UnitL

        If UpdateViews Then
            ResetView(drStateSide)
            InitializeSideView(dxWrapper, True, False)
            ResetView(drStatePlan)
            InitializeProjectPlan(dxWrapper, True, False)

            drStatePlan.updateView()
            drStateSide.updateView()
        End If
    End Sub

    ' Variables which should be shared through whole user control =====


    Private Function GetSelectedSegment() As WallSegmentDx
        ' Returns whatever FindSegmentByTag gives for the stored tag; callers here check for
        ' Nothing before use.
        Return dxWrapper.internalProject.CurrentModel.FindSegmentByTag(SelectedSegmentTag)
      
    End Function
    Private Function GetSelectedPerimeter() As WallPerimeterDx
        Return dxWrapper.internalProject.CurrentModel.GetWallPerimeterByIndex(SelectedPerimeterIndex)

    End Function

    ''' <summary>
    ''' The item is found by list-box position, so it depends on UpdateItemsList filling
    ''' ListBoxItems in ItemList order.
    ''' </summary>
    Private Function GetSelectedItem() As WallItemDx
        Dim listSel = ListBoxItems.SelectedIndex
        Dim cur_perimeter As WallPerimeterDx = dxWrapper.internalProject.CurrentModel.GetWallPerimeter(DeepExLinkUtils.GetWallPerimeterTagByIndex(0))
        Dim seg = GetSelectedSegment()
        If seg IsNot Nothing Then
            ' listSel is -1 when nothing is selected, and it is passed on unchanged.
            Return seg.GetItemByIndex(listSel)
        End If
        Return Nothing
    End Function
    Private Function GetSelectedSection() As WallSectionDx
        Dim sec As WallSectionDx = dxWrapper.internalProject.GlobalProjectDB.GetWallSectionByIndex(CBX_WallSectionCustom.SelectedIndex)
        Return sec
    End Function
    ''' <summary>
    ''' Resolves the section at the combo index and returns its Tag. UpdateNewItemDimensions looks
    ''' the section up again by this tag.
    ''' </summary>
    Private Function GetSelectedSectionTag() As String
        Dim sec As WallSectionDx = dxWrapper.internalProject.GlobalProjectDB.GetWallSectionByIndex(CBX_WallSectionCustom.SelectedIndex)

        Dim tagTest = sec.Tag
        Return tagTest
    End Function
    ''' <summary>
    ''' Collects cutting rectangles (wale rects plus rects from bearing plates), renders the plan
    ''' block and the vertical block for the segment, registers both in the plan project, and then
    ''' refreshes plan and side views.
    ''' </summary>
    Private Sub UpdateSegment(ByRef seg As WallSegmentDx)

            Dim deltaMinY As Double = seg.Dimension.y
        Dim beamList As New List(Of Object)


        ' The offset vertex is twice the negated segment Dimension.y. For example, Dimension.y =
        ' 0.5 gives (0, -1), and the same offset is used for the plates.
        beamList = GenerateCuttingWaleRects(dxWrapper, SliderBottom, SliderTop, New Vertex(0, 2 * -deltaMinY), fl_RenderDebugFrames)

        Dim listAnchor = GenerateListOfPlatesOnWallSeg(dxWrapper, SliderBottom, SliderTop, New Vertex(0, 2 * -deltaMinY), False)

        Dim cuttingblock = New List(Of Object)

        ' Either list may be Nothing or empty. Only a non-empty cut list is appended to beamList.
        If listAnchor IsNot Nothing Then
            cuttingblock = GenerateCutRectFromBearingPlateDXlist(listAnchor)
            If cuttingblock IsNot Nothing Then
                If cuttingblock.Count > 0 Then
                    beamList.AddRange(cuttingblock)
                End If
            End If
        End If

        'Build side and plan view geometry
        Dim segBlock = dxWrapper.RenderDxf.RenderWallSegmentBlock(seg, fl_RenderLabels, fl_RenderConnections, fl_RenderDebugFrames)
        Dim vertBlock = dxWrapper.RenderDxf.RenderWallSegmentVerticalBlock(seg, fl_RenderLabels, fl_RenderConnections, fl_RenderDebugFrames, fl_RenderSupports, sliderBottom, sliderTop, beamList)

        'update and register the newly created or updated block
        drStatePlan.getProject.updateBlockDefinition(seg.Tag, segBlock)
        ' The vertical block goes into the plan project under the segment tag prefixed with
        ' "VERT_", next to the plan block stored under the bare tag.
        drStatePlan.getProject.updateBlockDefinition("VERT_" & seg.Tag, vertBlock)

        drStatePlan.updateView() 'rebuilds blocks
        InitializeSideView(dxWrapper, True, False)
        drStateSide.updateView()


    End Sub
    ''' <summary>
    ''' Recomputes item positions on the selected segment, then redraws it. Nothing happens when no
    ''' segment is selected.
    ''' </summary>
    Private Sub UpdatePositions()
        Dim seg = GetSelectedSegment()
        If seg IsNot Nothing Then
            seg.UpdatePositions()
        End If
        If seg IsNot Nothing Then UpdateSegment(seg)

    End Sub
    ''' <summary>
    ''' X and DX in the form are offset by the section reference point's x, so that value is
    ''' subtracted before storing. Y and Z are stored as typed. Val reads the leading number and
    ''' gives 0 for non-numeric text. For example, X "5" with reference x 2 stores 3.
    ''' </summary>
    Private Sub UpdateItemValuesFromForm(ByRef item As WallItemDx)
        Dim WallSectionReferencePoint As Vertex = item.GetWallSection.GetReferencePoint()
        item.Transform.Position.x = Val(TextBoxItemX.Text) - WallSectionReferencePoint.x
        item.Transform.Position.y = Val(TextBoxItemY.Text)
        item.Transform.Position.z = Val(TextBoxItemZ.Text)

        item.RelativePosition.x = Val(TextBoxItemDX.Text) - WallSectionReferencePoint.x
        item.RelativePosition.y = Val(TextBoxItemDY.Text)
        item.RelativePosition.z = Val(TextBoxItemDZ.Text)

        item.Dimension.x = Val(TextBoxItemDimX.Text)
        item.Dimension.y = Val(TextBoxItemDimY.Text)
        item.Dimension.z = Val(TextBoxItemDimZ.Text)

        item.isAlternate = CheckBoxAlternateUpdate.Checked
        ' Stores the combo index. UpdateRelativeBox reads 0 as segment start, 1 as segment end,
        ' and other values as another item.
        item.isRelativeTo = ComboBoxRelativeTo.SelectedIndex
    End Sub
    ''' <summary>
    ''' Inverse of UpdateItemValuesFromForm: adds the reference x back. For example, a stored x of 3
    ''' with reference x 2 shows 5. It exits when the item or its section is Nothing.
    ''' </summary>
    Private Sub UpdateFormValuesFromItem(ByRef item As WallItemDx)

        If item Is Nothing Then Exit Sub
        Dim tempSection = item.GetWallSection
        If tempSection Is Nothing Then Exit Sub
        Dim WallSectionReferencePoint As Vertex = tempSection.GetReferencePoint()
        Dim refPointInWorldCoordinates As New Vertex(item.Transform.Position.x + WallSectionReferencePoint.x, item.Transform.Position.y, item.Transform.Position.z)

        TextBoxItemX.Text = refPointInWorldCoordinates.x
        TextBoxItemY.Text = refPointInWorldCoordinates.y
        TextBoxItemZ.Text = refPointInWorldCoordinates.z
        TextBoxItemDX.Text = (item.RelativePosition.x + WallSectionReferencePoint.x).ToString
        TextBoxItemDY.Text = item.RelativePosition.y.ToString
        TextBoxItemDZ.Text = item.RelativePosition.z.ToString

        TextBoxItemDimX.Text = item.Dimension.x.ToString
        TextBoxItemDimY.Text = item.Dimension.y.ToString
        TextBoxItemDimZ.Text = item.Dimension.z.ToString

        ' The primary fields show the item position mapped through the selected segment into world
        ' coordinates, rounded to 3 decimals.
        Dim ptPrimaryInTargetWallCoordinates = GetSelectedSegment.TransformLocalCoordsToWorld(item.Transform.Position)
        TextBoxItemPrX.Text = Math.Round(ptPrimaryInTargetWallCoordinates.x, 3).ToString
        TextBoxItemPrY.Text = Math.Round(ptPrimaryInTargetWallCoordinates.y, 3).ToString
        TextBoxItemPrZ.Text = Math.Round(ptPrimaryInTargetWallCoordinates.z, 3).ToString

        TextBoxSelectedItem.Text = item.Tag
        TextBoxItemName.Text = item.Name
        CheckBoxAlternateUpdate.Checked = item.isAlternate
        ComboBoxRelativeTo.SelectedIndex = item.isRelativeTo
        ' Must run after ComboBoxRelativeTo is set, because UpdateRelativeBox reads its
        ' SelectedIndex.
        UpdateRelativeBox(item)

    End Sub

    ''' <summary>
    ''' Same offset rule as UpdateItemValuesFromForm, for the new-item fields. Dimensions are copied
    ''' only when includeDimensions is set.
    ''' </summary>
    Private Sub UpdateNewItemValuesFromForm(ByRef item As WallItemDx, includeDimensions As Boolean)
        Dim WallSectionReferencePoint As Vertex = item.GetWallSection.GetReferencePoint()
        item.RelativePosition.x = Val(TextBoxNewDx.Text) - WallSectionReferencePoint.x
        item.RelativePosition.y = Val(TextBoxNewDy.Text)
        item.RelativePosition.z = Val(TextBoxNewDz.Text)

        If includeDimensions Then
            item.Dimension.x = Val(TextBoxItemNewDimX.Text)
            item.Dimension.y = Val(TextBoxItemNewDimY.Text)
            item.Dimension.z = Val(TextBoxItemNewDimZ.Text)


        End If

        item.isRelativeTo = ComboBoxNewRelativeTo.SelectedIndex
        ' The new item's reference tag is taken from the item currently shown in
        ' TextBoxSelectedItem.
        item.RelativeItemTag = TextBoxSelectedItem.Text

    End Sub
    ''' <summary>
    ''' Refills the tag choices. Index 0 gives the single entry "SEGMENT START", 1 gives "SEGMENT
    ''' END", and any other value lists every item tag of the selected segment.
    ''' </summary>
    Private Sub UpdateRelativeBox(ByRef item As WallItemDx)
        If item Is Nothing Then Exit Sub
        Dim sel = ComboBoxRelativeTo.SelectedIndex
        ComboBoxRelativeTags.Items.Clear()

        Select Case sel
            Case 0
                ComboBoxRelativeTags.Items.Add("SEGMENT START")
                ComboBoxRelativeTags.SelectedIndex = 0
            Case 1
                ComboBoxRelativeTags.Items.Add("SEGMENT END")
                ComboBoxRelativeTags.SelectedIndex = 0
            Case Else
                Dim seg As WallSegmentDx = GetSelectedSegment()
                ComboBoxRelativeTags.Items.Clear()
                For Each item1 In seg.ItemList
                    ComboBoxRelativeTags.Items.Add(item1.Tag)
                Next
                ComboBoxRelativeTags.Text = seg.Tag
                ComboBoxRelativeTags.FindString(item.RelativeItemTag)
                ' FindString returns the first entry that starts with the tag, ignoring case, or
                ' -1 when none matches, which leaves nothing selected.
                ComboBoxRelativeTags.SelectedIndex = ComboBoxRelativeTags.FindString(item.RelativeItemTag)
        End Select
    End Sub
    ''' <summary>
    ''' Fills the new-item size boxes: X and Y from the selected section's nominal size, Z from the
    ''' segment's Dimension.z when a segment is given.
    ''' </summary>
    Private Sub UpdateNewItemDimensions(ByRef seg As WallSegmentDx)
        Dim tag = GetSelectedSectionTag()

        Dim sec = dxWrapper.internalProject.GlobalProjectDB.GetWallSectionByTag(tag)

        If sec IsNot Nothing Then
            TextBoxItemNewDimX.Text = sec.DimensionNominal.x
            TextBoxItemNewDimY.Text = sec.DimensionNominal.y

            If seg IsNot Nothing Then TextBoxItemNewDimZ.Text = seg.Dimension.z

        End If

    End Sub

    Private Function CheckSaveFile() As Boolean
        ' The suffix is appended to the full project file name, not swapped in for its extension.
        Dim hasSaveFile = System.IO.File.Exists(MyProjectFilename & ".DXlink")
        If hasSaveFile Then
            LabelFileCheck.Text = "Dxlink found alongside project at " & MyProjectFilename
        Else
            LabelFileCheck.Text = "Dxlink NOT found for project at " & MyProjectFilename
        End If
        Return hasSaveFile
    End Function

    Private Sub UpdateStatusBarText(statusString As String)

    End Sub
    ''' <summary>
    ''' List entries are item names in ItemList order. GetSelectedItem and the rename handler rely
    ''' on this index match.
    ''' </summary>
    Private Sub UpdateItemsList(ByRef seg As WallSegmentDx)
        'DEBUG: rebuild the entire list of items for the selected segment
        If seg IsNot Nothing Then
            ListBoxItems.Items.Clear()
            For Each item In seg.ItemList
                ListBoxItems.Items.Add(item.Name)
            Next
        End If
        ' VB copies a property passed ByRef back after the call, so this strips the change marker
        ' from the check box's text.
        IndicateStringAsChanged(CheckBoxUseSingleSection.Text, False)
        If seg IsNot Nothing Then UpdateSegment(seg)
    End Sub
    ''' <summary>
    ''' Keeps the prefixes in shared fields even when no segment is selected, and pushes them to the
    ''' segment when one is.
    ''' </summary>
    Private Sub UpdatePrefixes(seg As WallSegmentDx)


        prefixMain = TextBoxNamePrimary.Text
        prefixSecondary = TextBoxSecondaryNames.Text
        If seg IsNot Nothing Then
            seg.SetPrefixes(prefixMain, prefixSecondary)
        End If

    End Sub
    ''' <summary>
    ''' Appends changeIndicator at most once, or removes one trailing copy. For a one-character
    ''' indicator, a second marking call leaves the text unchanged.
    ''' </summary>
    Private Sub IndicateStringAsChanged(ByRef str As String, isChanged As Boolean)
        If isChanged Then
            If str.EndsWith(changeIndicator) Then Exit Sub
            str += changeIndicator
        Else
            If str.EndsWith(changeIndicator) Then
                str = str.Substring(0, str.Length - changeIndicator.Length)
            Else
                Exit Sub
            End If
        End If
    End Sub


    ''' <summary>
    ''' Computed on first use or when forced, then cached. It is the per-axis maximum of nominal
    ''' size over all sections.
    ''' </summary>
    Private Function GetSelectorSectionMaxDim(ByRef dxW As DxLinkWrapperClass, forceRecalc As Boolean) As sVertexType
        If SelectorSectionDimCache Is Nothing Or forceRecalc Then
            'returns the max dimension to display for the selector section
            Dim result As New sVertexType

            For Each wSec As WallSectionDx In dxW.internalProject.GlobalProjectDB.WallSectionList
                result.x = Math.Max(wSec.DimensionNominal.x, result.x)
                result.y = Math.Max(wSec.DimensionNominal.y, result.y)
                result.z = Math.Max(wSec.DimensionNominal.z, result.z)
            Next
            ' Y is enlarged by 1.4 and Z is set to 0. For example, maxima x 0.8 and y 1.0 give
            ' (0.8, 1.4, 0).
            SelectorSectionDimCache = New sVertexType(result.x * 1, result.y * 1.4, 0)
        End If

        Return SelectorSectionDimCache
    End Function
    ''' <summary>
    ''' Replaces the entity collection and clears block definitions, so the next Initialize call
    ''' draws into an empty project. Reactor handlers are reinitialized after the clear.
    ''' </summary>
    Private Sub ResetView(ByRef dr As classDrawingUI)


        dr.getProject.entities = New CalnotoCad.classEntitiesCollection

        dr.getProject.blockDefinitions.Clear()
        ReInitializeReactorHandlers()


    End Sub
    Private Function GetVerticalBounds(ByRef dxW As DxLinkWrapperClass) As Double()

        ' Sentinels hold min and max z. bounds(0).z is taken as the low end and bounds(1).z as the
        ' high end.
        Dim minMax() As Double = {1000000, -1000000}
        For Each wp As WallPerimeterDx In dxW.internalProject.CurrentModel.WallPerimeterList
            Dim bounds = wp.GetBounds3D
            minMax(0) = Math.Min(bounds(0).z, minMax(0))
            minMax(1) = Math.Max(bounds(1).z, minMax(1))
        Next
        ' With no perimeters, the sentinels stay crossed and the fallback range -30 to 0 is
        ' returned. Perimeters spanning -12..0 and -20..-2 give {-20, 0}.
        If minMax(0) > minMax(1) Then
            minMax = {-30, 0}
        End If

        Return minMax
    End Function


    Private Sub CHK_NameSecondary_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_NameSecondary.CheckedChanged
        PAN_SecondaryNames.Visible = CHK_NameSecondary.Checked
    End Sub

    Private Sub TextBoxItemName_TextChanged(sender As Object, e As EventArgs) Handles TextBoxItemName.TextChanged
        IndicateStringAsChanged(LabelItemName.Text, True)
    End Sub

    ''' <summary>
    ''' Renames the selected item and replaces its list entry in place. It exits on empty text, no
    ''' selection or no segment.
    ''' </summary>
    Private Sub TextBoxItemName_Validated(sender As Object, e As EventArgs) Handles TextBoxItemName.Validated

        Dim txt = TryCast(sender, TextBox)

        If txt.Text.Length = 0 Then Exit Sub
        Dim listSel = ListBoxItems.SelectedIndex
        If listSel < 0 Then Exit Sub
        Dim seg = GetSelectedSegment()
        If seg Is Nothing Then Exit Sub
        Dim item1 = seg.GetItemByIndex(listSel)
        If item1 IsNot Nothing Then
            item1.setName(txt.Text)
            ListBoxItems.Items.RemoveAt(listSel)
            ListBoxItems.Items.Insert(listSel, txt.Text)
            ' RemoveAt drops the selection, so it is restored to the same index.
            ListBoxItems.SelectedIndex = listSel
        End If

    End Sub

    ''' <summary>
    ''' Only the plan view is rebuilt for this slider.
    ''' </summary>
    Private Sub TrackBarDtm_Scroll(sender As Object, e As EventArgs) Handles TrackBarDtm.Scroll
        If drStatePlan IsNot Nothing Then

            ResetView(drStatePlan)
            InitializeProjectPlan(dxWrapper, True, False)

            drStatePlan.updateView()
        End If
    End Sub

    Private Sub CHK_SecantoHideConrete_Click(sender As Object, e As EventArgs) Handles CHK_SecantoHideConrete.Click
        ' The drawing option is set before the side view is rebuilt, so the rebuild uses the new
        ' value.
        DXF_ELEV_DRAW_OPT.SECANT_HideExternalConc = CHK_SecantoHideConrete.Checked


        InitializeSideView(dxWrapper, True, True)

    End Sub

    Private Sub CHK_HideUnreinforcedPiles_Click(sender As Object, e As EventArgs) Handles CHK_HideUnreinforcedPiles.Click
        DXF_ELEV_DRAW_OPT.SECANT_HideUnreinforced = CHK_HideUnreinforcedPiles.Checked

        InitializeSideView(dxWrapper, True, True)


    End Sub

    Private Sub CheckBoxGraphs_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxGraphs.CheckedChanged
        Dim ch = TryCast(sender, Elegant.Ui.CheckBox)
        fl_RenderGraphs = ch.Checked
        If drStatePlan IsNot Nothing Then
            ResetView(drStatePlan)
            ' Clearing SelectorSegment makes the plan rebuild create it again.
            SelectorSegment = Nothing
            InitializeProjectPlan(dxWrapper, True, False)

            drStatePlan.updateView()
            InitializeSideView(dxWrapper, True, False)
            drStateSide.updateView()
        End If

    End Sub

    Private Sub CTRL_3DWallItemNew_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub TextBoxItemName_TextChanged(sender As Object, e As KeyEventArgs)

    End Sub

    Private Sub CheckBoxItemSelection_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxItemSelection.CheckedChanged
        Dim ch = TryCast(sender, Elegant.Ui.CheckBox)
        SelectIndividualItemsOnPlan = ch.Checked

        ' Re-registers plan reactors on the current entities, so clicks switch between selecting
        ' individual items and the previous selection mode.
        UpdateProjectPlanReactors(dxWrapper, drStatePlan.getProject.entities, SelectIndividualItemsOnPlan, True)
    End Sub

    Private Sub ToggleButtonPlanViewOptions_PressedChanged(sender As Object, e As EventArgs) Handles ToggleButtonPlanViewOptions.PressedChanged
        Dim tb = TryCast(sender, Elegant.Ui.ToggleButton)
        If tb IsNot Nothing Then
            PanelPlanViewOptions.Visible = tb.Pressed
        End If
    End Sub

    ''' <summary>
    ''' Sets exactly one button pressed and one panel visible; a value outside 0..5 hides all of
    ''' them. panels_updating makes the PressedChanged handlers raised by these assignments return
    ''' early.
    ''' </summary>
    Private Sub ToggleAllPanels(sel As Integer)
        panels_updating = True
        ToggleButtonPerimeter.Pressed = sel = 0
        ToggleButtonComposition.Pressed = sel = 1
        ToggleButtonWizards.Pressed = sel = 2
        ToggleButtonUpdateItem.Pressed = sel = 3
        ToggleButtonCreateItem.Pressed = sel = 4
        ToggleButtonDebug.Pressed = sel = 5

        PanelPerimeter.Visible = sel = 0
        PanelComposition.Visible = sel = 1
        PanelWizards.Visible = sel = 2
        PanelUpdateItem.Visible = sel = 3
        PanelCreateItem.Visible = sel = 4
        GroupBoxDebug.Visible = sel = 5

        panels_updating = False
    End Sub

    Private Sub ToggleButtonComposition_PressedChanged(sender As Object, e As EventArgs) Handles ToggleButtonComposition.PressedChanged
        ' Toggling the active button off also lands here, and ToggleAllPanels presses it again, so
        ' one panel always stays shown.
        If panels_updating Then Return
        ToggleAllPanels(1)
    End Sub

    Private Sub ToggleButtonWizards_PressedChanged(sender As Object, e As EventArgs) Handles ToggleButtonWizards.PressedChanged
        PanelWizards.Visible = True
        If panels_updating Then Return
        ToggleAllPanels(2)
    End Sub

    Private Sub ToggleButtonUpdateItem_PressedChanged(sender As Object, e As EventArgs) Handles ToggleButtonUpdateItem.PressedChanged
        If panels_updating Then Return
        ToggleAllPanels(3)
    End Sub

    Private Sub ToggleButtonCreateItem_PressedChanged(sender As Object, e As EventArgs) Handles ToggleButtonCreateItem.PressedChanged
        If panels_updating Then Return
        ToggleAllPanels(4)
    End Sub

    Private Sub ToggleButtonDebug_PressedChanged(sender As Object, e As EventArgs) Handles ToggleButtonDebug.PressedChanged
        If panels_updating Then Return
        ToggleAllPanels(5)
    End Sub

    Private Sub ToggleButtonPerimeter_PressedChanged(sender As Object, e As EventArgs) Handles ToggleButtonPerimeter.PressedChanged
        If panels_updating Then Return
        ToggleAllPanels(0)
    End Sub
End Class

End Namespace
