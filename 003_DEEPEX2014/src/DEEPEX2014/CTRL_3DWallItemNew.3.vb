' Keeps the wall editor's pickers in step with the project model held by dxWrapper, and draws
' model objects into the plan, side and section drawing states. UpdateFormFromProject fills the
' section, perimeter and segment pickers starting from SelectedSegmentTag.
' UpdatePerimetersAndSegmentDropdown reselects them for a new segment tag. Both share
' sw_PerimetersAlreadyUpdating so that the index changes they cause do not re-enter the update.
' The selector routines create a highlight entity once and then reshape it on later calls, while
' the render routines store each object's geometry as a block definition under its Tag and then
' add a reference to that block.
Namespace DEEPEX2014
Partial Public Class CTRL_3DWallItemNew
    Inherits System.Windows.Forms.UserControl

    ''State managers /world/plan , project etc 

    Private Sub UpdateFormFromProject()
        ''CLEAR UI BEFORE WE ADD NEW STUFF
        CBX_WallSectionCustom.Items.Clear()

        ''we now populate the user interface , first sections . 
        ''we populate and set up them 
        For Each Section As DeepExLink.WallSectionDx In dxWrapper.internalProject.GlobalProjectDB.WallSectionList
            ' Sections are added in WallSectionList order, so a combo index equals the section's
            ' list index; UpdateItemsAndSection relies on this when it selects the index returned
            ' by GetWallSectionIndexByTag.
            CBX_WallSectionCustom.Items.Add(Section.getName)
        Next

        ' The first section is preselected only when at least one exists; assigning index 0 to an
        ' empty combo would throw.
        If CBX_WallSectionCustom.Items.Count > 0 Then
            CBX_WallSectionCustom.SelectedIndex = 0
        End If

        ''PERIMETERS
        ''ComboBox population :       

        'prepare control locks 
        sw_PerimetersAlreadyUpdating = True
        ' The lock flag is raised before the combo is cleared and refilled, so that
        ' UpdatePerimetersAndSegmentDropdown returns at its flag check instead of rebuilding the
        ' lists halfway through, if any selection-change event leads into it.
        ComboBoxPerimeters.Items.Clear()

        For Each wallPerimeter As DeepExLink.WallPerimeterDx In dxWrapper.internalProject.CurrentModel.WallPerimeterList
            ' Perimeter names go in WallPerimeterList order, so a combo index and
            ' GetWallPerimeterIndexByTag refer to the same position.
            ComboBoxPerimeters.Items.Add(wallPerimeter.Name)
        Next

        ''get the perimeter containing the selected segment ,. if any; use  SelectedPerimeterIndex from then on; but disable control locks prior 
        Dim perimeter As DeepExLink.WallPerimeterDx = dxWrapper.internalProject.CurrentModel.FindWallPerimeterContainingSegmentByTag(SelectedSegmentTag)
        ' When SelectedSegmentTag belongs to no perimeter, the code falls back to the first
        ' perimeter below.
        If perimeter IsNot Nothing Then
            SelectedPerimeterIndex = dxWrapper.internalProject.CurrentModel.GetWallPerimeterIndexByTag(perimeter.Tag)
        Else
            ''couldn't find one, use the first perimeter 
            If dxWrapper.internalProject.CurrentModel.WallPerimeterList.Count = 0 Then
                ' With no perimeters there is nothing to select: the segment list is emptied and
                ' the lock released before leaving, otherwise every later call to
                ' UpdatePerimetersAndSegmentDropdown would return at its flag check.
                ComboBoxSegments.Items.Clear()
                sw_PerimetersAlreadyUpdating = False
                Return
            End If
            ' Fallback case: index 0 and the first perimeter, whose segments then fill the segment
            ' combo below.
            SelectedPerimeterIndex = 0
            perimeter = dxWrapper.internalProject.CurrentModel.WallPerimeterList(0)
        End If


        ''go for the UI element        
        ComboBoxPerimeters.SelectedIndex = SelectedPerimeterIndex

        ''select the proper segment from the corresponding perimeter 
        ComboBoxSegments.Items.Clear()
        For Each segment As DeepExLink.WallSegmentDx In perimeter.WallSegments
            ComboBoxSegments.Items.Add(segment.Name())
        Next

        ''get the selected segment object
        Dim mysegment As DeepExLink.WallSegmentDx = dxWrapper.internalProject.CurrentModel.FindSegmentByTag(SelectedSegmentTag)
        ' Called on the perimeter with the segment tag, this gives the position that is used as
        ' the segment's index within perimeter.WallSegments, the same order as the segment combo
        ' filled just above.
        Dim perimeterSegmentIndex As Integer = perimeter.GetWallPerimeterIndexByTag(SelectedSegmentTag)

        Try
            ' Math.Min clamps only the upper end: with 4 segments and an index of 6 the combo gets
            ' Min(6, 3) = 3, and an empty combo gets -1, which clears the selection. Any exception
            ' from these assignments is caught by the empty Catch, so the lock below is still
            ' released.
            ComboBoxPerimeters.SelectedIndex = Math.Min(SelectedPerimeterIndex, ComboBoxPerimeters.Items.Count - 1)
            ComboBoxSegments.SelectedIndex = Math.Min(perimeterSegmentIndex, ComboBoxSegments.Items.Count - 1)
        Catch ex As Exception

        End Try

        ' The lock is released only after both combos hold their final selection, so later calls
        ' to UpdatePerimetersAndSegmentDropdown are no longer skipped.
        sw_PerimetersAlreadyUpdating = False

        ''display this segment items 
        Dim seg As DeepExLink.WallSegmentDx = perimeter.GetWallSegmentByIndex(perimeterSegmentIndex)

    End Sub

    ''' <summary>
    ''' Lists the segment's items, highlights the first one in the side drawing, and points the
    ''' section combo and the single-section check box at the segment's own settings; the segment is
    ''' only read here.
    ''' </summary>
    Private Sub UpdateItemsAndSection(ByRef seg As DeepExLink.WallSegmentDx)

        ''start with items 
        ListBoxItems.Items.Clear()
        For Each item As DeepExLink.WallItemDx In seg.ItemList
            ListBoxItems.Items.Add(item.Name)
        Next
        ' Item selection and the side redraw happen only when the segment has items; with none,
        ' the list stays empty and the item selector keeps its previous outline.
        If ListBoxItems.Items.Count > 0 Then
            ListBoxItems.SelectedIndex = 0
            UpdateItemSelector(seg.ItemList(0))
            ' The side view is refreshed after the item selector has been reshaped, so that the
            ' new highlight is shown.
            drStateSide.updateView()
        End If

        ''also update the section of segment 
        Dim secIndex As Integer = dxWrapper.internalProject.GlobalProjectDB.GetWallSectionIndexByTag(seg.DefaultSectionTag)
        ' A negative index, or one past the combo's end, leaves the current section selection
        ' unchanged; the range check is valid because the combo was filled in WallSectionList
        ' order.
        If secIndex >= 0 And secIndex <= (CBX_WallSectionCustom.Items.Count - 1) Then
            CBX_WallSectionCustom.SelectedIndex = secIndex
        End If

        'now update the  final impoortanto parameeter 
        CheckBoxUseSingleSection.Checked = seg.useSingleSection

    End Sub


    ''' <summary>
    ''' Reselects the perimeter and segment combos for segmentTag and refills the segment list from
    ''' that perimeter. It returns at once while sw_PerimetersAlreadyUpdating is set, so the
    ''' SelectedIndex assignments below, and those in UpdateFormFromProject, cannot recurse into it.
    ''' </summary>
    Private Sub UpdatePerimetersAndSegmentDropdown(segmentTag As String)
        ''check flags 
        If sw_PerimetersAlreadyUpdating = True Then
            Return
        End If

        sw_PerimetersAlreadyUpdating = True
        ' The tag is stored before the lookups, so that later UpdateFormFromProject calls start
        ' from this segment.
        SelectedSegmentTag = segmentTag

        ''figure out perimeter and segment index and set here        
        Dim perimeter As DeepExLink.WallPerimeterDx = dxWrapper.internalProject.CurrentModel.FindWallPerimeterContainingSegmentByTag(SelectedSegmentTag)
        ' The perimeter is used without a Nothing check, so segmentTag must belong to some
        ' perimeter of CurrentModel.
        SelectedPerimeterIndex = dxWrapper.internalProject.CurrentModel.GetWallPerimeterIndexByTag(perimeter.Tag)

        ComboBoxPerimeters.SelectedIndex = SelectedPerimeterIndex

        ''get segments child of perimeter 
        Dim mysegment As DeepExLink.WallSegmentDx = dxWrapper.internalProject.CurrentModel.FindSegmentByTag(SelectedSegmentTag)
        ' This is the segment's position within perimeter.WallSegments, the order used to fill the
        ' segment combo next. The selection below clamps it from above only, so with 2 segments an
        ' index of 5 selects Min(5, 1) = 1.
        Dim perimeterSegmentIndex As Integer = perimeter.GetWallPerimeterIndexByTag(SelectedSegmentTag)

        ''we update the combobox with the segment list as per current/newly proposed perimeter list 
        ComboBoxSegments.Items.Clear()
        For Each segment As DeepExLink.WallSegmentDx In perimeter.WallSegments
            ComboBoxSegments.Items.Add(segment.Name())
        Next

        ''select in the combobox the correct item 
        ComboBoxSegments.SelectedIndex = Math.Min(perimeterSegmentIndex, ComboBoxSegments.Items.Count - 1)


        ''and set again the proper perimter passing thru the property => wil not call the same again, as sw_PerimetersAlreadyUpdating is still set
        ComboBoxPerimeters.SelectedIndex = Math.Min(SelectedPerimeterIndex, ComboBoxPerimeters.Items.Count - 1)


        ''display this segment items 
        Dim seg As DeepExLink.WallSegmentDx = perimeter.GetWallSegmentByIndex(perimeterSegmentIndex)

        ''we have updated the combobox
        sw_PerimetersAlreadyUpdating = False

    End Sub

    ''' <summary>
    ''' Moves the green section highlight to the row of SelectedSectionIndex. Rows are
    ''' SelectorSectionDimCache.y * SectionSelectorVerticalOffset tall and stack downward: with y =
    ''' 2, an offset of 1.5 and index 3, the vertical argument is -2 * 1.5 * 3 = -9 and the fourth
    ''' argument is 3, while the third is 1.2 times the cached x.
    ''' </summary>
    Private Sub UpdateSectionSelector()

        ''update the selector and so
        If SelectorSection Is Nothing Then
            ' The polyline is created in the section drawing only on first use; later calls reuse
            ' it and only reshape it, so selectors do not pile up in the drawing.
            SelectorSection = drStateSections.getProject.entities.addEntity(New CalnotoCad.sPolylineType)
            SelectorSection.color = CalnotoCad.eCADColors.green
            SelectorSection.lineWeight = 30
        End If

        ''set it 
        SelectorSection.makeRectangle(0, -SelectorSectionDimCache.y * SectionSelectorVerticalOffset * SelectedSectionIndex, SelectorSectionDimCache.x * 1.2, SelectorSectionDimCache.y * SectionSelectorVerticalOffset)
    End Sub

    ''' <summary>
    ''' Highlights a wall segment in the plan drawing by copying the outline of the drawn shape that
    ''' carries the segment's Tag. A Nothing segment leaves the highlight untouched.
    ''' </summary>
    Private Sub UpdateSegmentSelector(seg As DeepExLink.WallSegmentDx)
        ''null check 
        If (seg Is Nothing) Then Return

        ''this updates or creates the selector from relative SEGMENT 
        If SelectorSegment Is Nothing Then
            ' The cyan hatch is added to the plan drawing on first use only, and is then reused
            ' for every segment selected afterwards.
            SelectorSegment = drStatePlan.getProject.entities.addEntity(New CalnotoCad.sHatchType("0", "ByLayer"))
            SelectorSegment.color = CalnotoCad.eCADColors.cyan
            SelectorSegment.lineWeight = 30

            'set defaults as here Calnotocad , stright after applying santity_check
            SelectorSegment.fillColor = CalnotoCad.eCADColors.cyan
            SelectorSegment.fillAlpha = 100
            SelectorSegment.drawBoundary = True

        End If

        ''find node or reactor 
        Dim pnode As CalnotoCad.sReactor = drStatePlan.getProject.entities.findReactorByTag(seg.Tag)

        ''clear prior 
        If pnode IsNot Nothing Then
            ' If no reactor carries the segment's Tag, this block is skipped and the selector
            ' keeps the previous outline. Otherwise the vertices are cleared before copying, so
            ' the highlight traces only this reactor's internal hatch rather than an accumulation
            ' of earlier outlines.
            SelectorSegment.vertex.Clear()
            SelectorSegment.addVertexArray(pnode.GetInternalHatch.vertex)
        End If

    End Sub

    ''' <summary>
    ''' Same scheme as UpdateSegmentSelector, but for a wall item in the side drawing;
    ''' UpdateItemsAndSection calls it with the segment's first item.
    ''' </summary>
    Private Sub UpdateItemSelector(item As DeepExLink.WallItemDx)
        ''null check 
        If (item Is Nothing) Then Return

        ''this updates or creates the selector from relative ITEM 
        If SelectorItem Is Nothing Then
            SelectorItem = drStateSide.getProject.entities.addEntity(New CalnotoCad.sHatchType("0", "ByLayer"))
            SelectorItem.color = CalnotoCad.eCADColors.cyan
            SelectorItem.lineWeight = 30

            'set defaults as here Calnotocad , stright after applying santity_check
            SelectorItem.fillColor = CalnotoCad.eCADColors.cyan
            SelectorItem.fillAlpha = 100
            SelectorItem.drawBoundary = True

        End If

        ''find node or reactor 
        Dim pnode As CalnotoCad.sReactor = drStateSide.getProject.entities.findReactorByTag(item.Tag)

        ''clear prior 
        If pnode IsNot Nothing Then
            ' The vertex list is replaced rather than appended to, so the highlight matches only
            ' the current item, and only when a reactor with the item's Tag exists.
            SelectorItem.vertex.Clear()
            SelectorItem.addVertexArray(pnode.GetInternalHatch.vertex)
        End If

    End Sub

    ''' <summary>
    ''' Draws the terrain surface at position stage of SurfaceList into the plan drawing. Each
    ''' terrain triangle becomes a hatched triangle with its id at the centroid, and each terrain
    ''' vertex gets a labelled circle. The vertices returned by splitting the terrain with a random
    ''' triangle are drawn as well. stage must be a valid SurfaceList index.
    ''' </summary>
    Private Sub RenderDtm(ByRef dxW As DxLinkWrapperClass, stage As Integer, renderFrames As Boolean)


        ''get the surface object 
        Dim mySurface As DeepExLink.SurfaceDx = dxW.internalProject.GlobalProjectDB.SurfaceList.Item(stage)

        ''create the DTM first 
        Dim MyDTM As New ValriLix.Dtm.sDtm
        ' The split below works on this DTM copy; the drawing loops still read mySurface.Terrain
        ' directly.
        MyDTM.importFromDTMlite(mySurface.Terrain)

        ''then 
        ''create a cut triangle 
        Dim r As New Random
        ' Each corner coordinate is NextDouble() * 100 - 50, so the triangle lies in the square
        ' from -50 up to just under 50 on both axes; for example, 0.73 gives 23. Every call
        ' produces a different triangle.
        Dim p0 As New CalnotoCad.sVertexType With {.x = r.NextDouble() * 100 - 50, .y = r.NextDouble() * 100 - 50}
        Dim p1 As New CalnotoCad.sVertexType With {.x = r.NextDouble() * 100 - 50, .y = r.NextDouble() * 100 - 50}
        Dim p2 As New CalnotoCad.sVertexType With {.x = r.NextDouble() * 100 - 50, .y = r.NextDouble() * 100 - 50}
        Dim pcut As New CalnotoCad.sPolylineType
        pcut.addVertex(p0)
        pcut.addVertex(p1)
        pcut.addVertex(p2)
        pcut.closed = True

        ' The vertices returned here are drawn as yellow labelled circles at the end of this
        ' routine, and the cut triangle itself is added to the plan drawing.
        Dim vertexL As List(Of ValriLix.Dtm.sDtmVertexL) = MyDTM.SplitByPolygon(MOD_DeepLinkProjectGenerator.DeepExToHololensConverter.GetVectorListFromPolyline(pcut), False)
        drStatePlan.getProject.entities.addEntity(pcut)

        ''draw dtm 
        For Each tr As ValriLix.Dtm.sDtmTriangleL In mySurface.Terrain.triangleList

            Dim p_0 As New CalnotoCad.sVertexType(mySurface.Terrain.vertexList(tr.v0).x, mySurface.Terrain.vertexList(tr.v0).y, 0)
            Dim p_1 As New CalnotoCad.sVertexType(mySurface.Terrain.vertexList(tr.v1).x, mySurface.Terrain.vertexList(tr.v1).y, 0)
            Dim p_2 As New CalnotoCad.sVertexType(mySurface.Terrain.vertexList(tr.v2).x, mySurface.Terrain.vertexList(tr.v2).y, 0)
            Dim PLINE As New CalnotoCad.sPolylineType
            PLINE.closed = True
            PLINE.color = CalnotoCad.eCADColors.Lightgray
            PLINE.layer = "TRI"
            PLINE.addVertex(p_0)
            PLINE.addVertex(p_1)
            PLINE.addVertex(p_2)

            ' Inactive triangles use colour index 254 instead of light gray, and the hatch below
            ' copies whichever colour the outline ends up with.
            If tr.isActive = False Then
                PLINE.color = 254

            End If

            ' Each triangle becomes a solid hatch with fill alpha 50, built from its outline, with
            ' the boundary drawn as well.
            Dim h As New CalnotoCad.sHatchType(PLINE)
            h.isSolid = True
            h.fillAlpha = 50
            h.fillColor = PLINE.color
            h.drawBoundary = True
            drStatePlan.getProject.entities.addEntity(h)

            ' The centroid, computed from the terrain vertex list, is where the triangle's id is
            ' written, inside a circle of radius 0.2.
            Dim centroid As ValriLix.Dtm.sDtmVertexL = tr.GetCentroid2D(mySurface.Terrain.vertexList)
            Dim scirc As New CalnotoCad.sCircleType(New CalnotoCad.sVertexType(centroid.x, centroid.y, 0), 0.2)
            drStatePlan.getProject.entities.addEntity(scirc)

            Dim st As New CalnotoCad.sTextType(String.Format(CStr(tr.id)), centroid.x, centroid.y, 0.2, 0, "CIR", CalnotoCad.eCADColors.yellow)
            drStatePlan.getProject.entities.addEntity(st)

        Next

        ''draw sampling of vertexes 
        Dim r2 As New Random()
        For Each vl As ValriLix.Dtm.sDtmVertexL In mySurface.Terrain.vertexList
            ' Each vertex marker is shifted by NextDouble() * 0.04 - 0.02, that is by at most 0.02
            ' in x and y; for example, 0.75 gives +0.01. The elevation label, formatted to two
            ' decimals, stays at the exact vertex position.
            Dim v0 As New CalnotoCad.sVertexType((vl.x + r2.NextDouble() * 0.04 - 0.02), (vl.y + r2.NextDouble() * 0.04 - 0.02), 0)
            Dim scirc As New CalnotoCad.sCircleType(v0, 0.1)
            scirc.color = CalnotoCad.eCADColors.green
            drStatePlan.getProject.entities.addEntity(scirc)
            Dim st As New CalnotoCad.sTextType(String.Format("{0:0.00}", vl.z), vl.x, vl.y, 0.2, 0, "0", "ByLayer")
            drStatePlan.getProject.entities.addEntity(st)
        Next

        ' Split vertices each get a yellow circle with the id at text height 0.2, and the z value
        ' 0.25 lower at height 0.1, so the two labels sit on separate lines.
        For Each vl In vertexL
            Dim scirc As New CalnotoCad.sCircleType(New CalnotoCad.sVertexType(vl.x, vl.y, 0), 0.1)
            scirc.color = CalnotoCad.eCADColors.yellow
            drStatePlan.getProject.entities.addEntity(scirc)
            Dim st As New CalnotoCad.sTextType(CStr(vl.id), vl.x, vl.y, 0.2, 0, "0", "ByLayer")
            drStatePlan.getProject.entities.addEntity(st)
            st = New CalnotoCad.sTextType(String.Format("{0:0.00}", vl.z), vl.x, vl.y - 0.25, 0.1, 0, "0", "ByLayer")
            drStatePlan.getProject.entities.addEntity(st)
        Next

    End Sub

    ''' <summary>
    ''' Draws every wale and then every support of CurrentModel whose position z lies within
    ''' minElevation to maxElevation, bounds included, into the plan drawing. Each object is stored
    ''' as a block definition under its Tag and then placed by a reference built for that tag.
    ''' </summary>
    Private Sub RenderSupports(ByRef dxW As DxLinkWrapperClass, minElevation As Double, maxElevation As Double, renderFrames As Boolean)

        For Each wale As DeepExLink.WaleSegmentDx In dxW.internalProject.CurrentModel.WalesList

            ''continue if outside elevation range 
            If wale.Transform.Position.z < minElevation Or wale.Transform.Position.z > maxElevation Then Continue For

            ''render support 
            Dim supportBlock As CalnotoCad.classEntitiesCollection = DxLinkWrapperClass.RenderDxf.Wales.RenderWaleBlock(dxW.internalProject, wale, Me.fl_RenderLabels, renderFrames)
            ' The definition is updated before the reference is added, so the reference names a
            ' block that already holds this wale's current geometry.
            Me.drStatePlan.getProject.updateBlockDefinition(wale.Tag, supportBlock)
            '' '' next line creates a reference 
            Dim supRef As CalnotoCad.sBlockReference = DxLinkWrapperClass.RenderDxf.Wales.CreateWaleReference(wale, wale.Tag)
            Me.drStatePlan.getProject.entities.addBlockRef(supRef)
        Next

        ' Supports use the same inclusive range, so a support at z exactly equal to maxElevation
        ' is still drawn.
        For Each sup As DeepExLink.SupportDx In dxW.internalProject.CurrentModel.SupportsList

            ''continue if outside elevation range 
            If sup.Transform.Position.z < minElevation Or sup.Transform.Position.z > maxElevation Then Continue For

            ''render support 
            Dim supportBlock As CalnotoCad.classEntitiesCollection = DxLinkWrapperClass.RenderDxf.Supports.RenderSupportBlock(dxW.internalProject, sup, Me.fl_RenderLabels, Me.fl_RenderDebugFrames)
            Me.drStatePlan.getProject.updateBlockDefinition(sup.Tag, supportBlock)
            '' '' next line creates a reference 
            Dim supRef As CalnotoCad.sBlockReference = DxLinkWrapperClass.RenderDxf.Supports.CreateSupportReference(sup, sup.Tag)
            Me.drStatePlan.getProject.entities.addBlockRef(supRef)
        Next
    End Sub
    'active
    Private Sub RenderSupportsSide(ByRef dxW As DxLinkWrapperClass, minElevation As Double, maxElevation As Double, ByRef insPnt As DeepExLink.Vertex, renderFrames As Boolean, ByRef rPlateCuts As List(Of Object))
        ' Draws into the side drawing the wales of the selected wall segment and the supports
        ' connected to that segment at their start or end; nothing is drawn when no segment is
        ' selected.
        Dim seg As DeepExLink.WallSegmentDx = GetSelectedSegment()

        If seg Is Nothing Then
            Return
        End If

        Dim weList As New List(Of String)
        ' Passing True makes the helper also draw each of the segment's wales into the side view;
        ' the returned tag list is what connection type 3 is matched against below.
        weList = GetListOfWalesDXonWallSegDX(dxW, seg, minElevation, maxElevation, insPnt, rPlateCuts, True)
        ''-----------

        For Each sup As DeepExLink.SupportDx In dxW.internalProject.CurrentModel.SupportsList

            ''continue if outside elevation range 
            If sup.Transform.Position.z < minElevation Or sup.Transform.Position.z > maxElevation Then Continue For


            Dim SupportDXisFound As Boolean = False
            Dim Wtrans As New DeepExLink.TransformDx
            Dim isStartPT As Boolean
            ' Elevation limits are passed as False because the loop has already skipped supports
            ' outside the range. On a match, Wtrans may hold the connected wale's transform, and
            ' isStartPT is set to True when the match was on the start connection.
            SupportDXisFound = SupportDXstartPTetcIsFound(sup, seg, dxW, minElevation, maxElevation, insPnt, Wtrans, weList, isStartPT, False)
            If SupportDXisFound = False Then Continue For ' //return if not start or end of wales or bracelines.

            Dim supportBlock As CalnotoCad.classEntitiesCollection = DxLinkWrapperClass.RenderDxf.Supports.RenderSupportBlockSide(dxW.internalProject, sup, Me.fl_RenderLabels, Me.fl_RenderDebugFrames, False, Wtrans, isStartPT)
            ' The side drawing keeps its own block definitions under the support Tag, separate
            ' from those RenderSupports writes into the plan drawing.
            Me.drStateSide.getProject.updateBlockDefinition(sup.Tag, supportBlock)
            '' '' next line creates a reference 
            Dim supRef As CalnotoCad.sBlockReference = DxLinkWrapperClass.RenderDxf.Supports.CreateSupportReferenceSide(sup, seg, insPnt, isStartPT)
            Me.drStateSide.getProject.entities.addBlockRef(supRef)


        Next
    End Sub
    'active

    Private Function GetListOfWalesDXonWallSegDX(ByRef dxW As DxLinkWrapperClass, ByRef seg As DeepExLink.WallSegmentDx, minElevation As Double, maxElevation As Double, ByRef insPnt As DeepExLink.Vertex, ByRef rPlateCuts As List(Of Object), OptionRenderWales As Boolean) As List(Of String)
        ' Collects the Tag of every wale whose ConnectionTagWall equals seg.Tag, whatever its
        ' elevation. When OptionRenderWales is set, it also draws each of these wales into the
        ' side drawing. With seg Nothing, the list comes back empty.
        Dim weList As New List(Of String)

        For Each Wal As DeepExLink.WaleSegmentDx In dxW.internalProject.CurrentModel.WalesList
            ''get the wales on seg 
            Dim ConsiderELEVlimits As Boolean = True

            ''no elevation limits if inside elevation range 
            If Wal.Transform.Position.z >= minElevation And Wal.Transform.Position.z <= maxElevation Then
                ' ConsiderELEVlimits stays True only for wales outside the range; these are still
                ' listed and drawn, but with the limits flag set. Example: for a range of 0 to 10,
                ' a wale at z = 12 keeps True and one at z = 5 gets False.
                ConsiderELEVlimits = False
            End If

            If seg IsNot Nothing Then
                If Wal.ConnectionTagWall = seg.Tag Then
                    weList.Add(Wal.Tag)

                    If OptionRenderWales Then
                        ' Rendering receives rPlateCuts and the segment's position, and the block
                        ' is stored in the side drawing under the wale Tag before its reference is
                        ' added.
                        Dim walbloc As CalnotoCad.classEntitiesCollection = DxLinkWrapperClass.RenderDxf.Wales.RenderWaleBlockSide(dxW.internalProject, Wal, Me.fl_RenderLabels, False, ConsiderELEVlimits, rPlateCuts, seg.Transform.Position)
                        Me.drStateSide.getProject.updateBlockDefinition(Wal.Tag, walbloc)
                        Dim walebloc As CalnotoCad.sBlockReference = DxLinkWrapperClass.RenderDxf.Wales.CreateWaleReferenceSide(Wal, seg, insPnt, Wal.Tag)
                        Me.drStateSide.getProject.entities.addBlockRef(walebloc)
                    End If
                End If
            End If
        Next

        Return weList
    End Function
    'active
    Private Function SupportDXstartPTetcIsFound(ByRef sup As DeepExLink.SupportDx, ByRef seg As DeepExLink.WallSegmentDx, ByRef dxW As DxLinkWrapperClass, minElevation As Double, maxElevation As Double, ByRef insPnt As DeepExLink.Vertex, ByRef Wtrans As DeepExLink.TransformDx, ByRef wlTAG As List(Of String), ByRef isStartPT As Boolean, ConsiderELEVlimits As Boolean) As Boolean


        ' Decides whether a support touches seg, first through its start connection and then, only
        ' if that fails, through its end connection. A start match sets isStartPT to True, while
        ' an end match leaves it as passed in. Elevation is checked here only when
        ' ConsiderELEVlimits is True.
        If ConsiderELEVlimits = True Then
            ''continue if outside elevation range 
            If sup.Transform.Position.z < minElevation Or sup.Transform.Position.z > maxElevation Then
                Return False
            End If
        End If



        ' A fresh local on each call, so it starts False; Type values other than 0 and 1, and
        ' unlisted connection kinds, return False.
        Dim shouldRender As Boolean
        ''** START  of 'sup'
        Select Case sup.Type
            ' Type 0 accepts three start connection kinds: 6 is matched against the segment's
            ' brace lines, 7 against its items, and 3 against the wale tags collected for this
            ' segment.
            Case 0 ''//for BRACELINEroot /type
                Select Case sup.ConnectionTypeStart
                    Case 6          ''Brace/brace
                        If seg.GetBraceLineByTag(sup.ConnectionTagStart) IsNot Nothing Then shouldRender = True

                    Case 7
                        If seg.GetItemByTag(sup.ConnectionTagStart) IsNot Nothing Then shouldRender = True

                    Case 3
                        If wlTAG.Contains(sup.ConnectionTagStart) Then
                            shouldRender = True
                        End If

                End Select


            ' Type 1 accepts only connection kind 3, and then also copies the connected wale's
            ' Transform into Wtrans.
            Case 1 ''//for Wales /type
                Select Case sup.ConnectionTypeStart

                    Case 3
                        If wlTAG.Contains(sup.ConnectionTagStart) Then
                            shouldRender = True
                            Wtrans = (dxW.internalProject.CurrentModel.GetWaleSegmentByTag(sup.ConnectionTagStart)).Transform
                        End If

                End Select


        End Select
        ' Only start-side matches reach this assignment, and the end checks run only when the
        ' start did not match, so a support matching at both ends counts as a start match.
        If shouldRender = True Then
            isStartPT = True
        End If
        ''** END  of 'sup'
        If shouldRender = False Then
            ''**   START of 'ep'
            Select Case sup.Type
                ' The end checks mirror the start checks. Example: a Type 1 support whose start
                ' tag is not in wlTAG but whose end tag is returns True, with Wtrans taken from
                ' the end wale.
                Case 0 ''//for BRACELINEroot /type
                    Select Case sup.ConnectionTypeEnd
                        Case 6          ''Brace/brace
                            If seg.GetBraceLineByTag(sup.ConnectionTagEnd) IsNot Nothing Then shouldRender = True

                        Case 7
                            If seg.GetItemByTag(sup.ConnectionTagEnd) IsNot Nothing Then shouldRender = True

                        Case 3
                            If wlTAG.Contains(sup.ConnectionTagEnd) Then
                                shouldRender = True
                            End If

                    End Select


                Case 1 ''//for Wales /type
                    Select Case sup.ConnectionTypeEnd

                        Case 3
                            If wlTAG.Contains(sup.ConnectionTagEnd) Then
                                shouldRender = True
                                Wtrans = (dxW.internalProject.CurrentModel.GetWaleSegmentByTag(sup.ConnectionTagEnd)).Transform
                            End If

                    End Select


            End Select
            ''** END  of 'ep'
        End If
        Return shouldRender
    End Function

    ''' <summary>
    ''' Places every footing of CurrentModel in the plan drawing, regardless of elevation, as a
    ''' block definition under its Tag plus a reference, and marks its position with a circle of
    ''' radius 1.
    ''' </summary>
    Private Sub RenderFootings(ByRef dxW As DxLinkWrapperClass, renderFrames As Boolean)

        For Each fot As DeepExLink.FootingsDx In dxW.internalProject.CurrentModel.FootingsList

            ''render footing 
            Dim footingBlock As CalnotoCad.classEntitiesCollection = DxLinkWrapperClass.RenderDxf.Footings.RenderFootingBlock(dxW.internalProject, fot, Me.fl_RenderLabels, Me.fl_RenderDebugFrames)
            Me.drStatePlan.getProject.updateBlockDefinition(fot.Tag, footingBlock)
            '' '' next line creates a reference 
            Dim footRef As CalnotoCad.sBlockReference = DxLinkWrapperClass.RenderDxf.Footings.CreateFootingReference(fot, fot.Tag)
            Me.drStatePlan.getProject.entities.addBlockRef(footRef)


            ''create a point 
            Dim spoint As New CalnotoCad.sCircleType(New CalnotoCad.sVertexType(fot.Transform.Position.x, fot.Transform.Position.y, fot.Transform.Position.z), 1)
            ' The yellow colour is set on the object that addEntity returns.
            drStatePlan.getProject.entities.addEntity(spoint).color = CalnotoCad.eCADColors.yellow 'add more . zero line 
        Next

    End Sub

    ''' <summary>
    ''' Follows the same scheme as RenderFootings, for buildings: a block definition and a reference
    ''' under each building's Tag, plus a yellow circle of radius 1 at the building's position.
    ''' </summary>
    Private Sub RenderBuildings(ByRef dxW As DxLinkWrapperClass, renderFrames As Boolean)

        For Each bd As DeepExLink.BuildingDx In dxW.internalProject.CurrentModel.BuildingsList
            ''render building 
            Dim buildingBlock As CalnotoCad.classEntitiesCollection = DxLinkWrapperClass.RenderDxf.Buildings.RenderBuildingBlock(dxW.internalProject, bd, Me.fl_RenderLabels, Me.fl_RenderDebugFrames)
            Me.drStatePlan.getProject.updateBlockDefinition(bd.Tag, buildingBlock)
            '' '' next line creates a reference 
            Dim footRef As CalnotoCad.sBlockReference = DxLinkWrapperClass.RenderDxf.Buildings.CreateBuildingReference(bd, bd.Tag)
            Me.drStatePlan.getProject.entities.addBlockRef(footRef)


            ''create a point 
            Dim spoint As New CalnotoCad.sCircleType(New CalnotoCad.sVertexType(bd.Transform.Position.x, bd.Transform.Position.y, bd.Transform.Position.z), 1)
            drStatePlan.getProject.entities.addEntity(spoint).color = CalnotoCad.eCADColors.yellow 'add more . zero line 
        Next

    End Sub


End Class
End Namespace
