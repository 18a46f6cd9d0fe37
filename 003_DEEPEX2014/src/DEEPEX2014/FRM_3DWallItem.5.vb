' Keeps wall items, wall segments and the form's text boxes in step, and redraws the plan and side
' drawings after changes. Item X values are shown with the section reference point's x added and
' are stored with it subtracted, so the read and write routines must stay mirror images.
' UpdateSegment is the common redraw path: it gathers cut rectangles, renders the plan and
' vertical blocks, replaces their block definitions and refreshes both views. The form fields
' dxWrapper, drStatePlan, drStateSide and the fl_Render flags are shared by every routine.
' View-option handlers clear the plan with ResetView before InitializeProjectPlan draws it again.
Imports DeepExLink
Imports DEEPEX2014.CalnotoCad

Namespace DEEPEX2014
'''<summary>
''' This form is for editing a predefined instance of a WallItem.It allows some advanced options to be selected
''' Be warned, you only alter the transform values here, you can not instantiate something new.
'''</summary>
Partial Public Class FRM_3DWallItem
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Uses the custom section combo box's index directly as an index into the project's wall
    ''' section list, so the combo must list sections in the same order. An index of -1 with nothing
    ''' selected is passed on unchanged.
    ''' </summary>
    Private Function GetSelectedSectionTag() As String
        Return Me.dxWrapper.internalProject.GlobalProjectDB.GetWallSectionByIndex(Me.CBX_WallSectionCustom.SelectedIndex).Tag
    End Function

    ''' <summary>
    ''' The plan block is built from the segment alone. The vertical block also needs the slider
    ''' range and every cut rectangle gathered first, so the rectangle steps must come before
    ''' rendering.
    ''' </summary>
    Private Sub UpdateSegment(ByRef seg As WallSegmentDx)
        Dim fWallsH As Double = seg.Dimension.y


        Dim listOfCutRect As New List(Of Object)
        ' The offset places the cut geometry at twice the segment height below the origin: a
        ' segment 3 high gives the vertex (0, -6).
        listOfCutRect = GenerateCuttingWaleRects(dxWrapper, sliderBottom, sliderTop, New Vertex(0, -fWallsH * 2), fl_RenderDebugFrames)

        Dim BearingPlatesList = GenerateListOfPlatesOnWallSeg(dxWrapper, sliderBottom, sliderTop, New Vertex(0, -fWallsH * 2), False)
        Dim cutRects As New List(Of Object)


        ' Bearing-plate rectangles are appended only when a plate list exists and yields at least
        ' one rectangle; otherwise only the wale cuts are used.
        If BearingPlatesList IsNot Nothing Then
            cutRects = GenerateCutRectFromBearingPlateDXlist(BearingPlatesList)
            If cutRects Is Nothing = False Then
                If cutRects.Count > 0 Then
                    listOfCutRect.AddRange(cutRects)
                End If
            End If
        End If

        Dim ent1 As classEntitiesCollection = DxLinkWrapperClass.RenderDxf.RenderWallSegmentBlock(seg, Me.fl_RenderLabels, Me.fl_RenderConnections, Me.fl_RenderDebugFrames)
        Dim ent2 As classEntitiesCollection = DxLinkWrapperClass.RenderDxf.RenderWallSegmentVerticalBlock(seg, Me.fl_RenderLabels, Me.fl_RenderConnections, Me.fl_RenderDebugFrames, fl_RenderSupports, sliderBottom, sliderTop, listOfCutRect)

        ' Both blocks share one block table. The plan block is keyed by the segment tag and the
        ' vertical block by "VERT_" plus the tag, so they never collide. Each view is refreshed
        ' only after its block is replaced.
        drStatePlan.getProject.updateBlockDefinition(seg.Tag, ent1)

        drStatePlan.getProject.updateBlockDefinition("VERT_" & seg.Tag, ent2)
        drStatePlan.updateView()

        Me.InitializeSideView(Me.dxWrapper, True, False)
        drStateSide.updateView()

    End Sub

    ''' <summary>
    ''' Recomputes positions on the selected segment before redrawing it. Does nothing when no
    ''' segment is selected.
    ''' </summary>
    Private Sub UpdatePositions()
        Dim seg As WallSegmentDx = GetSelectedSegment()
        If seg Is Nothing = False Then
            seg.UpdatePositions()
            UpdateSegment(seg)
        End If
    End Sub


    ''' <summary>
    ''' Form X fields include the section reference x, so it is subtracted to store section-local
    ''' values. With refPt.x 2.5 and 10 typed, 7.5 is stored. Y and Z are copied unchanged. Val
    ''' reads the leading number and gives 0 for text that does not start with one.
    ''' </summary>
    Private Sub UpdateItemValuesFromForm(ByRef item As WallItemDx)
        Dim refPt As Vertex = item.GetWallSection.GetReferencePoint

        item.Transform.Position.x = Val(Me.TextBoxItemX.Text) - refPt.x
        item.Transform.Position.y = Val(Me.TextBoxItemY.Text)
        item.Transform.Position.z = Val(Me.TextBoxItemZ.Text)

        item.RelativePosition.x = Val(Me.TextBoxItemDX.Text) - refPt.x
        item.RelativePosition.y = Val(Me.TextBoxItemDY.Text)
        item.RelativePosition.z = Val(Me.TextBoxItemDZ.Text)

        item.Dimension.x = Val(Me.TextBoxItemDimX.Text)
        item.Dimension.y = Val(Me.TextBoxItemDimY.Text)
        item.Dimension.z = Val(Me.TextBoxItemDimZ.Text)

        item.isAlternate = Me.CheckBoxAlternateUpdate.Checked
        ' The combo index is stored as the relative mode. 0 and 1 mean segment start and end, and
        ' other values refer to another item (see UpdateRelativeBox).
        item.isRelativeTo = Me.ComboBoxRelativeTo.SelectedIndex


    End Sub
    ''' <summary>
    ''' Mirrors UpdateItemValuesFromForm by adding refPt.x back: a stored 7.5 with refPt.x 2.5 shows
    ''' as 10. Returns quietly when there is no item or no section.
    ''' </summary>
    Private Sub UpdateFormValuesFromItem(ByRef item As WallItemDx)
        If item Is Nothing Then Exit Sub
        Dim ws As WallSectionDx = item.GetWallSection
        If ws Is Nothing Then Exit Sub

        Dim refPt As Vertex = ws.GetReferencePoint


        Dim localPosIncOffset As New Vertex(item.Transform.Position.x + refPt.x, item.Transform.Position.y, item.Transform.Position.z)

        Me.TextBoxItemX.Text = localPosIncOffset.x
        Me.TextBoxItemY.Text = localPosIncOffset.y
        Me.TextBoxItemZ.Text = localPosIncOffset.z

        Me.TextBoxItemDX.Text = (item.RelativePosition.x + refPt.x).ToString
        Me.TextBoxItemDY.Text = item.RelativePosition.y.ToString
        Me.TextBoxItemDZ.Text = item.RelativePosition.z.ToString

        Me.TextBoxItemDimX.Text = item.Dimension.x.ToString
        Me.TextBoxItemDimY.Text = item.Dimension.y.ToString
        Me.TextBoxItemDimZ.Text = item.Dimension.z.ToString

        Dim seg As WallSegmentDx = GetSelectedSegment()
        ' The projected world position uses the currently selected segment and is rounded to three
        ' decimals for display only.
        Dim worldLocal As Vertex = seg.TransformLocalCoordsToWorld(item.Transform.Position)

        Me.TextBoxItemPrX.Text = Math.Round(worldLocal.x, 3).ToString
        Me.TextBoxItemPrY.Text = Math.Round(worldLocal.y, 3).ToString
        Me.TextBoxItemPrZ.Text = Math.Round(worldLocal.z, 3).ToString

        Me.TextBoxSelectedItem.Text = item.Tag
        Me.TextBoxItemName.Text = item.Name

        UpdateRelativeBox(item)

        Me.CheckBoxAlternateUpdate.Checked = item.isAlternate
        Me.ComboBoxRelativeTo.SelectedIndex = item.isRelativeTo


    End Sub
    ''' <summary>
    ''' A new item takes its relative position from the "new" fields, with the same reference-x
    ''' subtraction. Dimensions are overwritten only when includeDimensions is True.
    ''' </summary>
    Private Sub UpdateNewItemValuesFromForm(ByRef item As WallItemDx, ByVal includeDimensions As Boolean)
        Dim refPt As Vertex = item.GetWallSection.GetReferencePoint


        item.RelativePosition.x = Val(Me.TextBoxNewDx.Text) - refPt.x
        item.RelativePosition.y = Val(Me.TextBoxNewDy.Text)
        item.RelativePosition.z = Val(Me.TextBoxNewDz.Text)
        If includeDimensions Then

            item.Dimension.x = Val(Me.TextBoxItemNewDimX.Text)
            item.Dimension.y = Val(Me.TextBoxItemNewDimY.Text)
            item.Dimension.z = Val(Me.TextBoxItemNewDimZ.Text)

        End If
        item.isRelativeTo = Me.ComboBoxNewRelativeTo.SelectedIndex
        ' The new item is tied to whichever item's tag is currently shown in the selected-item
        ' box.
        item.RelativeItemTag = Me.TextBoxSelectedItem.Text

    End Sub

    ''' <summary>
    ''' Index 0 yields the single entry "SEGMENT START" and index 1 the single entry "SEGMENT END".
    ''' Any other index, including -1, lists every item tag on the selected segment. It then selects
    ''' the first tag that begins with item.RelativeItemTag (FindString matches prefixes, ignoring
    ''' case). No match returns -1, which leaves nothing selected.
    ''' </summary>
    Private Sub UpdateRelativeBox(ByRef item As WallItemDx)
        If item Is Nothing Then Exit Sub
        Dim isRelativeTo As Object = Me.ComboBoxRelativeTo.SelectedIndex

        Me.ComboBoxRelativeTags.Items.Clear()
        Select Case isRelativeTo

            Case 0
                Me.ComboBoxRelativeTags.Items.Add("SEGMENT START")
                Me.ComboBoxRelativeTags.SelectedIndex = 0

            Case 1

                Me.ComboBoxRelativeTags.Items.Add("SEGMENT END")
                Me.ComboBoxRelativeTags.SelectedIndex = 0

            Case Else

                Dim seg As WallSegmentDx = GetSelectedSegment()
                Me.ComboBoxRelativeTags.Items.Clear()
                For Each obj As WallItemDx In seg.ItemList
                    Me.ComboBoxRelativeTags.Items.Add(obj.Tag)
                Next
                Me.ComboBoxRelativeTags.Text = seg.Tag
                Me.ComboBoxRelativeTags.FindString(item.RelativeItemTag)
                Me.ComboBoxRelativeTags.SelectedIndex = Me.ComboBoxRelativeTags.FindString(item.RelativeItemTag)


        End Select

    End Sub
    ''' <summary>
    ''' Prefills the new-item size: X and Y come from the chosen section's nominal dimension and Z
    ''' from the segment's z dimension. Z is left as it was when there is no segment.
    ''' </summary>
    Private Sub UpdateNewItemDimensions(ByRef seg As WallSegmentDx)
        Dim tag As String = Me.GetSelectedSectionTag

        Dim section As WallSectionDx = Me.dxWrapper.internalProject.GlobalProjectDB.GetWallSectionByTag(tag)

        If section Is Nothing = False Then
            Me.TextBoxItemNewDimX.Text = section.DimensionNominal.x
            Me.TextBoxItemNewDimY.Text = section.DimensionNominal.y
            If seg Is Nothing = False Then
                Me.TextBoxItemNewDimZ.Text = seg.Dimension.z
            End If

        End If
    End Sub

    ''' <summary>
    ''' Looks for the project path with ".DXlink" appended, so "site" is checked as "site.DXlink".
    ''' The outcome is both returned and shown in LabelFileCheck.
    ''' </summary>
    Private Function CheckSaveFile() As Boolean
        Dim fileName As String = MyProjectFilename & ".DXlink"
        If IO.File.Exists(fileName) = True Then
            Me.LabelFileCheck.Text = "Dxlink found alongside project at " & MyProjectFilename
            Return True
        Else
            Me.LabelFileCheck.Text = "Dxlink NOT found for project at " & MyProjectFilename
            Return False
        End If
    End Function

    Private Sub UpdateStatusBarText(ByVal statusString As String)
        Me.StatusLabel.Text = statusString
    End Sub

    ''' <summary>
    ''' Names are listed in ItemList order. The rename handlers pass the list box index to
    ''' GetItemByIndex and so depend on this order.
    ''' </summary>
    Private Sub UpdateItemsList(ByRef seg As WallSegmentDx)
        If seg Is Nothing = False Then
            Me.ListBoxItems.Items.Clear()
            For Each item As WallItemDx In seg.ItemList
                Me.ListBoxItems.Items.Add(item.Name)
            Next
        End If

        ' Clears the change marker from the check box caption even when seg is Nothing. The ByRef
        ' argument is a property, so Visual Basic writes the new text back to it.
        IndicateStringAsChanged(Me.CheckBoxUseSingleSection.Text, False)
        If seg Is Nothing = False Then Me.UpdateSegment(seg)


    End Sub

    ''' <summary>
    ''' Prefixes are kept on the form even without a segment, so they remain available for later
    ''' use.
    ''' </summary>
    Private Sub UpdatePrefixes(seg As WallSegmentDx)
        Me.prefixMain = Me.TextBoxNamePrimary.Text
        Me.prefixSecondary = Me.TextBoxSecondaryNames.Text

        If seg Is Nothing = False Then
            seg.SetPrefixes(Me.prefixMain, Me.prefixSecondary)

        End If
    End Sub


    'This text is used to indicate the system has made a change to text fields the underlying data

    Private Sub IndicateStringAsChanged(ByRef str As String, ByVal isChanged As Boolean)
        ' Marking appends changeIndicator only if it is not already at the end, so repeated calls
        ' never stack it. Clearing strips one trailing copy with Mid and leaves text without the
        ' marker untouched.
        If isChanged = True Then
            If str.EndsWith(Me.changeIndicator) = True Then Exit Sub
            str = str & Me.changeIndicator
        Else
            If str.EndsWith(Me.changeIndicator) = True Then
                str = Mid(str, 1, str.Length - Me.changeIndicator.Length)
            Else
                Exit Sub
            End If
        End If


    End Sub
    ''' <summary>
    ''' The cache is rebuilt only when empty or forced. Maxima are taken over all sections, but the
    ''' cached vertex keeps x, scales y by 1.4 and sets z to 0: maxima 0.6 and 1.0 give (0.6, 1.4,
    ''' 0).
    ''' </summary>
    Private Function GetSelectorSectionMaxDim(ByRef dxW As DxLinkWrapperClass, ByVal forceRecalc As Boolean) As sVertexType
        If Me.SelectorSectionDimCache Is Nothing = True Or forceRecalc = True Then

            Dim maxSec As New sVertexType
            For Each ws As WallSectionDx In dxW.internalProject.GlobalProjectDB.WallSectionList
                maxSec.x = Math.Max(ws.DimensionNominal.x, maxSec.x)
                maxSec.y = Math.Max(ws.DimensionNominal.y, maxSec.y)

                maxSec.z = Math.Max(ws.DimensionNominal.z, maxSec.z)

            Next

            Me.SelectorSectionDimCache = New sVertexType(maxSec.x * 1, maxSec.y * 1.4, 0)
        End If

        Return Me.SelectorSectionDimCache

    End Function

    ''' <summary>
    ''' Drops all line work and block definitions and reattaches reactor handlers. Callers redraw
    ''' afterwards with InitializeProjectPlan and updateView.
    ''' </summary>
    Private Sub ResetView(ByRef dr As classDrawingUI)
        ''Clean up the line work first
        dr.getProject.entities = New classEntitiesCollection

        dr.getProject.blockDefinitions.Clear()

        'reinitialize selected item



        ReInitializeReactorHandlers()

    End Sub

    Private Function GetVerticalBounds(ByRef dxW As DxLinkWrapperClass) As Double()
        ' The sentinels let the first perimeter set both bounds. With no perimeters the low bound
        ' stays above the high one, and the fallback -30 to 0 is returned. Spans -12..0 and
        ' -20..-2 give {-20, 0}.
        Dim fBounds() As Double = {1000000.0#, -1000000.0#}

        For Each item As WallPerimeterDx In dxW.internalProject.CurrentModel.WallPerimeterList
            Dim bounds3D() As Vertex = item.GetBounds3D()
            fBounds(0) = Math.Min(bounds3D(0).z, fBounds(0))
            fBounds(1) = Math.Max(bounds3D(1).z, fBounds(1))
        Next

        If fBounds(0) > fBounds(1) Then fBounds = {-30.0#, 0.0#}
        Return fBounds
    End Function

    Private Sub CHK_NameSecondary_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_NameSecondary.CheckedChanged
        Me.PAN_SecondaryNames.Visible = Me.CHK_NameSecondary.Checked

    End Sub
    ''' <summary>
    ''' Handles KeyDown despite its name, and only Enter acts. It renames the item at the list box's
    ''' selected index, replaces that list entry in place and reselects it. Empty text is ignored.
    ''' Setting Handled stops further processing of the Enter key.
    ''' </summary>
    Private Sub TextBoxItemName_TextChanged(sender As Object, e As EventArgs) Handles TextBoxItemName.KeyDown

        Dim args As KeyEventArgs = TryCast(e, KeyEventArgs)
        If args.KeyCode = Keys.Enter Then
            Dim TheTextBox As TextBox = TryCast(sender, TextBox)
            If TheTextBox.Text.Length = 0 Then Exit Sub
            Dim ind As Integer = Me.ListBoxItems.SelectedIndex
            If ind < 0 Then Exit Sub '-1 is the null value
            Dim seg As WallSegmentDx = GetSelectedSegment()
            If seg Is Nothing = True Then Exit Sub

            Dim item As WallItemDx = seg.GetItemByIndex(ind)

            If item Is Nothing = False Then
                item.setName(TheTextBox.Text)

                'Remove and insert at sam index as not all List objects have .CopyTo. Dictionary does not.
                Me.ListBoxItems.Items.RemoveAt(ind)
                Me.ListBoxItems.Items.Insert(ind, TheTextBox.Text)
                Me.ListBoxItems.SelectedIndex = ind
            End If

            args.Handled = True

        End If
    End Sub

    ''' <summary>
    ''' Every edit marks the name label as changed.
    ''' </summary>
    Private Sub TextBoxItemName_TextChanged_1(sender As Object, e As EventArgs) Handles TextBoxItemName.TextChanged
        IndicateStringAsChanged(LabelItemName.Text, True)
    End Sub

    ''' <summary>
    ''' Commits the same rename when focus leaves the box, so the name is saved without pressing
    ''' Enter.
    ''' </summary>
    Private Sub TextBoxItemName_Validated(sender As Object, e As EventArgs) Handles TextBoxItemName.Validated
        Dim TheTextBox As TextBox = TryCast(sender, TextBox)
        If TheTextBox.Text.Length = 0 Then Exit Sub
        Dim ind As Integer = Me.ListBoxItems.SelectedIndex
        If ind < 0 Then Exit Sub '-1 is the null value
        Dim seg As WallSegmentDx = GetSelectedSegment()
        If seg Is Nothing = True Then Exit Sub
        Dim item As WallItemDx = seg.GetItemByIndex(ind)

        If item Is Nothing = False Then
            item.setName(TheTextBox.Text)

            'Remove and insert at sam index as not all List objects have .CopyTo. Dictionary does not.
            Me.ListBoxItems.Items.RemoveAt(ind)
            Me.ListBoxItems.Items.Insert(ind, TheTextBox.Text)
            Me.ListBoxItems.SelectedIndex = ind
        End If
    End Sub

    ''' <summary>
    ''' Moving the slider clears and redraws only the plan view; the side view is left as it is.
    ''' </summary>
    Private Sub TrackBarDtm_Scroll(sender As Object, e As EventArgs) Handles TrackBarDtm.Scroll


        If Me.drStatePlan Is Nothing = False Then ''Clean up the line work first
            Me.ResetView(drStatePlan)

            Me.InitializeProjectPlan(dxWrapper, True, False)
            Me.drStatePlan.updateView()

        End If
    End Sub

    ''' <summary>
    ''' Writes a drawing option shared beyond this form, then rebuilds the side view.
    ''' </summary>
    Private Sub CHK_SecantoHideConrete_Click(sender As Object, e As EventArgs) Handles CHK_SecantoHideConrete.Click
        DXF_ELEV_DRAW_OPT.SECANT_HideExternalConc = Me.CHK_SecantoHideConrete.Checked
        Me.InitializeSideView(Me.dxWrapper, True, True)
    End Sub

    Private Sub CHK_HideUnreinforcedPiles_Click(sender As Object, e As EventArgs) Handles CHK_HideUnreinforcedPiles.Click
        DXF_ELEV_DRAW_OPT.SECANT_HideUnreinforced = Me.CHK_HideUnreinforcedPiles.Checked
        Me.InitializeSideView(Me.dxWrapper, True, True)
    End Sub

    ''' <summary>
    ''' Stores the graph flag, clears the plan and SelectorSegment, and rebuilds and refreshes both
    ''' views.
    ''' </summary>
    Private Sub CheckBoxGraphs_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxGraphs.CheckedChanged
        Dim cbx As CheckBox = TryCast(sender, CheckBox)
        Me.fl_RenderGraphs = cbx.Checked
        If Me.drStatePlan Is Nothing = False Then ''Clean up the line work first
            Me.ResetView(drStatePlan)
            Me.SelectorSegment = Nothing
            Me.InitializeProjectPlan(dxWrapper, True, False)
            Me.drStatePlan.updateView()

            Me.InitializeSideView(Me.dxWrapper, True, False)
            Me.drStateSide.updateView()

        End If
    End Sub

    ''' <summary>
    ''' Opens the new-item form modally; Using disposes it once it closes.
    ''' </summary>
    Private Sub ButtonOpenNewForm_Click(sender As Object, e As EventArgs) Handles ButtonOpenNewForm.Click
        Using newForm As New FRM_3DWallItemNew(Me.CommandLine, 0, 0)
            newForm.ShowDialog()
        End Using
    End Sub
End Class
End Namespace
