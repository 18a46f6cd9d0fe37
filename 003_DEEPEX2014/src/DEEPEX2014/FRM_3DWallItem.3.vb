' Fills the wall-item form's lists from the selected wall segment and draws the project model into
' three drawing states: plan (drStatePlan), side (drStateSide) and section (drStateSections).
' Selection highlights are created once, kept in fields and reused; each later call swaps in new
' vertices or a new rectangle. Most element renderers follow one order: build the element's entity
' collection, refresh the block definition stored under the element's tag, then insert a block
' reference to that tag. Side-view rendering first collects, and draws, the wales attached to the
' selected segment, then uses those tags to decide which supports belong to the segment.
Imports DEEPEX2014.CalnotoCad
Imports DeepExLink
Imports ValriLix.Dtm


Namespace DEEPEX2014
Partial Public Class FRM_3DWallItem
    Inherits Form




    ''' <summary>
    ''' Items are listed by name in seg.ItemList order, so a ListBox index equals an ItemList index.
    ''' When the list is not empty, the first item is selected, highlighted and the side view
    ''' refreshed.
    ''' </summary>
    Private Sub UpdateItemsAndSection(ByRef seg As WallSegmentDx)
        ListBoxItems.Items.Clear()
        For Each itm In seg.ItemList
            ListBoxItems.Items.Add(itm.Name)
        Next

        ' With an empty item list, the previous item highlight stays as it was and the side view
        ' is not refreshed.
        If ListBoxItems.Items.Count > 0 Then
            ListBoxItems.SelectedIndex = 0
            UpdateItemSelector(seg.ItemList(0))
            drStateSide.updateView()
        End If

        ' The index from GlobalProjectDB is used directly as a combo box index, so the combo box
        ' must hold the wall sections in the same order as the database.
        Dim wallSectionIndex As Integer = dxWrapper.internalProject.GlobalProjectDB.GetWallSectionIndexByTag(seg.DefaultSectionTag)

        ' An index that is negative or past the last entry leaves the current selection unchanged.
        If (wallSectionIndex >= 0) And (wallSectionIndex <= CBX_WallSectionCustom.Items.Count - 1) Then
            CBX_WallSectionCustom.SelectedIndex = wallSectionIndex
        End If

        ' The checkbox shows the segment's own flag, whether or not a section was matched above.
        CheckBoxUseSingleSection.Checked = seg.useSingleSection

    End Sub
    ''' <summary>
    ''' Syncs the perimeter and segment combo boxes to the segment with the given tag and stores the
    ''' tag and perimeter index in form fields. Setting SelectedIndex raises the combo boxes' change
    ''' events; if their handlers call back here, sw_PerimetersAlreadyUpdating makes the nested call
    ''' return at once.
    ''' </summary>
    Private Sub UpdatePerimetersAndSegmentDropdown(segmentTag As String)
        If sw_PerimetersAlreadyUpdating = True Then Exit Sub

        ' The flag is cleared only at the end of the method, so an exception in between leaves
        ' every later call returning early.
        sw_PerimetersAlreadyUpdating = True

        SelectedSegmentTag = segmentTag
        Dim perim As WallPerimeterDx = dxWrapper.internalProject.CurrentModel.FindWallPerimeterContainingSegmentByTag(SelectedSegmentTag)
        SelectedPerimeterIndex = dxWrapper.internalProject.CurrentModel.GetWallPerimeterIndexByTag(perim.Tag)

        ' The perimeter is selected before the segment list is rebuilt, so the segment list below
        ' always belongs to the shown perimeter.
        ComboBoxPerimeters.SelectedIndex = SelectedPerimeterIndex

        Dim segment As WallSegmentDx = dxWrapper.internalProject.CurrentModel.FindSegmentByTag(SelectedSegmentTag)
        ' The returned value is used as a position in perim.WallSegments and in ComboBoxSegments.
        Dim selectedSegmentIndex As Integer = perim.GetWallPerimeterIndexByTag(SelectedSegmentTag)

        ' Segments are re-listed in WallSegments order, which keeps combo index and segment index
        ' equal.
        ComboBoxSegments.Items.Clear()
        For Each seg In perim.WallSegments
            ComboBoxSegments.Items.Add(seg.Name)
        Next
        ' Math.Min clamps the index to the last entry: index 5 with 3 entries selects 2. An index
        ' of -1 stays -1 and clears the selection; with no entries Count - 1 is -1, so nothing is
        ' selected.
        ComboBoxSegments.SelectedIndex = Math.Min(selectedSegmentIndex, ComboBoxSegments.Items.Count - 1)
        ' The perimeter index is applied again, clamped in the same way as the segment index.
        ComboBoxPerimeters.SelectedIndex = Math.Min(SelectedPerimeterIndex, ComboBoxPerimeters.Items.Count - 1)

        Dim wallSegment As WallSegmentDx = perim.GetWallSegmentByIndex(selectedSegmentIndex)

        sw_PerimetersAlreadyUpdating = False

    End Sub

    ''' <summary>
    ''' Draws the section highlight as a rectangle in the section view; the polyline is added to the
    ''' section drawing once and then only resized and moved.
    ''' </summary>
    Private Sub UpdateSectionSelector()

        If SelectorSection Is Nothing Then
            SelectorSection = drStateSections.getProject.entities.addEntity(New sPolylineType)
            SelectorSection.color = 6
            SelectorSection.lineWeight = 30
        End If

        ' Each section index moves the rectangle down by one cell of height y *
        ' SectionSelectorVerticalOffset. Example: y 2, offset 1.5, index 3 gives y -9 and height
        ' 3; x 10 gives width 12.
        SelectorSection.makeRectangle(0, -SelectorSectionDimCache.y * SectionSelectorVerticalOffset * SelectedSectionIndex,
                                      SelectorSectionDimCache.x * 1.2, SelectorSectionDimCache.y * SectionSelectorVerticalOffset)

    End Sub

    ''' <summary>
    ''' Highlights a segment in the plan view by copying the outline of the hatch that belongs to
    ''' the reactor with the segment's tag. A Nothing segment leaves the highlight unchanged. So
    ''' does a tag with no reactor, and the old outline then stays.
    ''' </summary>
    Private Sub UpdateSegmentSelector(seg As WallSegmentDx)

        If seg Is Nothing Then Exit Sub

        If SelectorSegment Is Nothing Then
            SelectorSegment = drStatePlan.getProject.entities.addEntity(New sHatchType("0", "ByLayer"))
            SelectorSegment.color = 3
            SelectorSegment.lineWeight = 30
            SelectorSegment.fillColor = 3
            SelectorSegment.fillAlpha = 100
            SelectorSegment.drawBoundary = True
        End If

        Dim r As sReactor = drStatePlan.getProject.entities.findReactorByTag(seg.Tag)

        If r IsNot Nothing Then
            ' Old vertices are cleared first; without this the new outline would be appended to
            ' the previous one.
            SelectorSegment.vertex.Clear()
            SelectorSegment.addVertexArray(r.GetInternalHatch.vertex)
        End If


    End Sub

    ''' <summary>
    ''' Same highlight scheme as UpdateSegmentSelector, applied in the side view to the reactor
    ''' carrying the item's tag.
    ''' </summary>
    Private Sub UpdateItemSelector(item As WallItemDx)
        If item Is Nothing Then Exit Sub

        If SelectorItem Is Nothing Then
            SelectorItem = drStateSide.getProject.entities.addEntity(New sHatchType("0", "ByLayer"))
            SelectorItem.color = 3
            SelectorItem.lineWeight = 30
            SelectorItem.fillColor = 3
            SelectorItem.fillAlpha = 100
            SelectorItem.drawBoundary = True
        End If

        Dim r As sReactor = drStateSide.getProject.entities.findReactorByTag(item.Tag)

        If r IsNot Nothing Then
            SelectorItem.vertex.Clear()
            SelectorItem.addVertexArray(r.GetInternalHatch.vertex)
        End If

    End Sub

    ''' <summary>
    ''' Draws the terrain of the surface at index stage into the plan view: each triangle with its
    ''' id, each vertex with its elevation, and the nodes returned by splitting the terrain with a
    ''' random triangle. stage indexes SurfaceList directly.
    ''' </summary>
    Private Sub RenderDtm(ByRef dxW As DxLinkWrapperClass, stage As Integer, renderFrames As Boolean)

        Dim srfTarget As SurfaceDx = dxW.internalProject.GlobalProjectDB.SurfaceList(stage)
        Dim dtmTarget As New sDtm()
        dtmTarget.importFromDTMlite(srfTarget.Terrain)

        Dim rnd As New Random

        ' NextDouble lies in [0, 1), so each coordinate lies in [-50, 50); for example 0.73 gives
        ' 23.
        Dim v1 As New sVertexType() With {.x = rnd.NextDouble * 100 - 50, .y = rnd.NextDouble * 100 - 50}
        Dim v2 As New sVertexType() With {.x = rnd.NextDouble * 100 - 50, .y = rnd.NextDouble * 100 - 50}
        Dim v3 As New sVertexType() With {.x = rnd.NextDouble * 100 - 50, .y = rnd.NextDouble * 100 - 50}

        Dim pline As New sPolylineType
        pline.addVertex(v1)
        pline.addVertex(v2)
        pline.addVertex(v3)
        pline.closed = True

        ' The closed random triangle is converted to a vector list and split against the terrain;
        ' the resulting nodes are drawn at the end of the method. The triangle itself is also
        ' added to the plan.
        Dim listPriv As List(Of ValriLix.Dtm.sDtmVertexL) = dtmTarget.SplitByPolygon(DeepExToHololensConverter.GetVectorListFromPolyline(pline), False)
        drStatePlan.getProject.entities.addEntity(pline)


        ' Each terrain triangle is drawn in plan only (z 0) as a closed polyline on layer TRI,
        ' color 30, with a 50% alpha solid hatch. A circle of radius 0.2 and the triangle id mark
        ' its 2D centroid.
        For Each tr In srfTarget.Terrain.triangleList

            Dim vert0 As New sVertexType(srfTarget.Terrain.vertexList(tr.v0).x, srfTarget.Terrain.vertexList(tr.v0).y, 0)
            Dim vert1 As New sVertexType(srfTarget.Terrain.vertexList(tr.v1).x, srfTarget.Terrain.vertexList(tr.v1).y, 0)
            Dim vert2 As New sVertexType(srfTarget.Terrain.vertexList(tr.v2).x, srfTarget.Terrain.vertexList(tr.v2).y, 0)

            Dim pl As New sPolylineType With {.closed = True, .color = 30, .layer = "TRI"}
            pl.addVertex(vert0)
            pl.addVertex(vert1)
            pl.addVertex(vert2)

            ' Inactive triangles get color 254. The hatch is built after this, so its fill color
            ' copies the final polyline color.
            If tr.isActive = False Then
                pl.color = 254
            End If

            Dim hatch As New sHatchType(pl)
            hatch.isSolid = True
            hatch.fillAlpha = 50
            hatch.fillColor = pl.color
            hatch.drawBoundary = True
            drStatePlan.getProject.entities.addEntity(hatch)

            Dim c As ValriLix.Dtm.sDtmVertexL = tr.GetCentroid2D(srfTarget.Terrain.vertexList)
            Dim circle As New sCircleType(New sVertexType(c.x, c.y, 0), 0.2)
            drStatePlan.getProject.entities.addEntity(circle)

            Dim txt As New sTextType(System.String.Format("{0}", tr.id), c.x, c.y, 0.2, 0, "CIR", 5)
            drStatePlan.getProject.entities.addEntity(txt)

        Next

        ' Each vertex marker is shifted by a random amount in [-0.02, 0.02) on x and y. The
        ' elevation label, with two decimals, stays at the exact vertex position.
        Dim rnd2 As New Random()
        For Each vert In srfTarget.Terrain.vertexList
            Dim vertS As New sVertexType(vert.x + rnd2.NextDouble() * 0.04 - 0.02, vert.y + rnd2.NextDouble() * 0.04 - 0.02, 0)
            Dim circ As New sCircleType(vertS, 0.1)
            circ.color = 6
            drStatePlan.getProject.entities.addEntity(circ)
            Dim txt As New sTextType(System.String.Format("{0:0.00}", vert.z), vert.x, vert.y, 0.2, 0, "0", "ByLayer")
            drStatePlan.getProject.entities.addEntity(txt)
        Next


        ' Split nodes get a color 5 circle of radius 0.1, their id, and their elevation in smaller
        ' text 0.25 below the node.
        For Each node In listPriv
            Dim circNew As New sCircleType(New sVertexType(node.x, node.y, 0), 0.1) With {.color = 5}
            drStatePlan.getProject.entities.addEntity(circNew)
            Dim txtTagNew As New sTextType(System.String.Format("{0}", node.id), node.x, node.y, 0.2, 0, "0", "ByLayer")
            drStatePlan.getProject.entities.addEntity(txtTagNew)

            Dim txtTagNewZ As New sTextType(System.String.Format("{0:0.00}", node.z), node.x, node.y - 0.25, 0.1, 0, "0", "ByLayer")
            drStatePlan.getProject.entities.addEntity(txtTagNewZ)
        Next

    End Sub

    ''' <summary>
    ''' Draws, in the plan view, wales and supports whose position z lies within [minElevation,
    ''' maxElevation], both limits included. Wales receive renderFrames while supports receive
    ''' fl_RenderDebugFrames. Each element's block definition is refreshed under its tag before a
    ''' reference to that tag is inserted.
    ''' </summary>
    Private Sub RenderSupports(ByRef dxW As DxLinkWrapperClass, minElevation As Double, maxElevation As Double, renderFrames As Boolean)
        'rendering wales
        For Each wale In dxW.internalProject.CurrentModel.WalesList
            If wale.Transform.Position.z >= minElevation And wale.Transform.Position.z <= maxElevation Then
                Dim waleBlock As classEntitiesCollection = DxLinkWrapperClass.RenderDxf.Wales.RenderWaleBlock(dxW.internalProject, wale, fl_RenderLabels, renderFrames)
                drStatePlan.getProject.updateBlockDefinition(wale.Tag, waleBlock)
                Dim waleRef As sBlockReference = DxLinkWrapperClass.RenderDxf.Wales.CreateWaleReference(wale, wale.Tag)
                drStatePlan.getProject.entities.addBlockRef(waleRef)
            End If
        Next

        For Each sup In dxW.internalProject.CurrentModel.SupportsList
            If sup.Transform.Position.z >= minElevation And sup.Transform.Position.z <= maxElevation Then
                Dim supportBlock As classEntitiesCollection = DxLinkWrapperClass.RenderDxf.Supports.RenderSupportBlock(dxW.internalProject, sup, fl_RenderLabels, fl_RenderDebugFrames)
                drStatePlan.getProject.updateBlockDefinition(sup.Tag, supportBlock)
                Dim supportRef As sBlockReference = DxLinkWrapperClass.RenderDxf.Supports.CreateSupportReference(sup, sup.Tag)
                drStatePlan.getProject.entities.addBlockRef(supportRef)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Side view for the selected segment. It returns without drawing when no segment is selected.
    ''' Otherwise wales attached to the segment are drawn via GetListOfWalesDXonWallSegDX, and
    ''' supports in the elevation range are drawn only when one of their ends connects to this
    ''' segment.
    ''' </summary>
    Private Sub RenderSupportsSide(ByRef dxW As DxLinkWrapperClass, minElevation As Double, maxElevation As Double, ByRef insPnt As Vertex, renderFrames As Boolean, ByRef rPlateCuts As List(Of Object))

        Dim seg As WallSegmentDx = GetSelectedSegment()
        'checking whether IT Is part of this segment OR set of segments
        If (seg Is Nothing) Then
            Exit Sub
        End If

        Dim wlTAG As New List(Of String)
        ' The returned list replaces the empty one created above; the final True makes the call
        ' draw the wales as well.
        wlTAG = GetListOfWalesDXonWallSegDX(dxW, seg, minElevation, maxElevation, insPnt, rPlateCuts, True) 'getting the wall tags of all wales on wall seg - also renders the wales

        For Each sup In dxW.internalProject.CurrentModel.SupportsList
            If sup.Transform.Position.z >= minElevation And sup.Transform.Position.z <= maxElevation Then

                'supp-wale interaction is easier on sup or wale?
                'go through supports, see if any of the ends connects to a PLATE or a wale

                'plate is easier on wall seg


                'Extract the Wale TRANSFORM ( Instead of extracting elevetation..ETC)
                Dim waleTRANSFunderSup As TransformDx = New TransformDx() 'transform of wale sitting underneath support from WALE side [It not the elev?]
                Dim SupIsFoundBystartPT As Boolean = False 'this support is connected with wale on "START"

                Dim foundSup As Boolean = False
                ' Elevation limits are not checked again (last argument False) because the
                ' enclosing If already filters by elevation.
                foundSup = SupportDXstartPTetcIsFound(sup, seg, dxW, minElevation, maxElevation, insPnt, waleTRANSFunderSup, wlTAG, SupIsFoundBystartPT, False)
                If foundSup Then
                    ' The check fills SupIsFoundBystartPT and waleTRANSFunderSup by reference. For
                    ' vertical supports the transform stays the default New TransformDx.
                    Dim supportBlock As classEntitiesCollection = DxLinkWrapperClass.RenderDxf.Supports.RenderSupportBlockSide(dxW.internalProject, sup, fl_RenderLabels, fl_RenderDebugFrames, 0, waleTRANSFunderSup, SupIsFoundBystartPT)
                    drStateSide.getProject.updateBlockDefinition(sup.Tag, supportBlock)
                    Dim supportRef As sBlockReference = DxLinkWrapperClass.RenderDxf.Supports.CreateSupportReferenceSide(sup, seg, insPnt, SupIsFoundBystartPT)
                    drStateSide.getProject.entities.addBlockRef(supportRef)

                End If

            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the tags of every wale whose ConnectionTagWall equals the segment's tag, whatever
    ''' its elevation. When OptionRenderWales is True, each of those wales is also drawn in the side
    ''' view. A Nothing segment yields an empty list.
    ''' </summary>
    Private Function GetListOfWalesDXonWallSegDX(ByRef dxW As DxLinkWrapperClass, ByRef seg As WallSegmentDx, minElevation As Double, maxElevation As Double, ByRef insPnt As Vertex, ByRef rPlateCuts As List(Of Object), OptionRenderWales As Boolean) As List(Of String)

        Dim ListOfWalesDXonWallSegDX As New List(Of String)
        For Each wale In dxW.internalProject.CurrentModel.WalesList
            ' withinElev starts True and is set False when z lies in [minElevation, maxElevation];
            ' the value goes unchanged to RenderWaleBlockSide.
            Dim withinElev As Boolean = True
            If wale.Transform.Position.z >= minElevation And wale.Transform.Position.z <= maxElevation Then
                withinElev = False
            End If

            If (seg IsNot Nothing) Then
                If wale.ConnectionTagWall = seg.Tag Then '<-BEGIN NEW WALE
                    ListOfWalesDXonWallSegDX.Add(wale.Tag)

                    If OptionRenderWales = True Then
                        Dim waleBlock As classEntitiesCollection = DxLinkWrapperClass.RenderDxf.Wales.RenderWaleBlockSide(dxW.internalProject, wale, fl_RenderLabels, 0, withinElev, rPlateCuts, seg.Transform.Position)
                        drStateSide.getProject.updateBlockDefinition(wale.Tag, waleBlock)
                        Dim waleRef As sBlockReference = DxLinkWrapperClass.RenderDxf.Wales.CreateWaleReferenceSide(wale, seg, insPnt, wale.Tag)
                        drStateSide.getProject.entities.addBlockRef(waleRef)
                    End If

                End If '<- END NEW WALE 
            End If

        Next
        Return ListOfWalesDXonWallSegDX
    End Function

    ''' <summary>
    ''' Returns True when the start end of sup, or failing that its end end, connects to something
    ''' on seg. Connection codes handled: 6 a brace line of seg, 7 an item of seg, 3 a wale in
    ''' wlTAG. Type 1 supports match only wales and then copy that wale's transform into Wtrans. Any
    ''' other type or code is not found.
    ''' </summary>
    Private Function SupportDXstartPTetcIsFound(ByRef sup As SupportDx, ByRef seg As WallSegmentDx, ByRef dxW As DxLinkWrapperClass, minElevation As Double, maxElevation As Double, ByRef insPnt As Vertex, ByRef Wtrans As TransformDx, ByRef wlTAG As List(Of String), ByRef isStartPT As Boolean, ConsiderELEVlimits As Boolean) As Boolean
        Dim Found As Boolean

        'if it's OUTSIDE the limits then it won't be found IN THE FIRST PLACE
        Dim insert As Boolean = ConsiderELEVlimits
        ' Only with ConsiderELEVlimits does a support outside [minElevation, maxElevation] return
        ' False before any connection is checked.
        If insert Then
            If sup.Transform.Position.z < minElevation Or sup.Transform.Position.z > maxElevation Then 'Here the intend is to render the SIDES OF SUPs in segment that are within elevations
                Return Found
            End If
        End If

        '_______________ feedback optimisation options _________________
        Select Case sup.Type
            Case 0 'a vertical support [ Rectangular Based Column]
                Select Case sup.ConnectionTypeStart
                    Case 6 'line
                        If seg.GetBraceLineByTag(sup.ConnectionTagStart) IsNot Nothing Then
                            Found = True
                        End If
                    Case 7 'item
                        If seg.GetItemByTag(sup.ConnectionTagStart) IsNot Nothing Then
                            Found = True
                        End If
                    Case 3 '     'a wale
                        If wlTAG.Contains(sup.ConnectionTagStart) Then
                            Found = True
                        End If
                End Select
            Case 1 'a horizontal support [ Wale ]
                Select Case sup.ConnectionTypeStart
                    Case 3  'a wale
                        If wlTAG.Contains(sup.ConnectionTagStart) Then
                            Found = True
                            Wtrans = dxW.internalProject.CurrentModel.GetWaleSegmentByTag(sup.ConnectionTagStart).Transform
                        End If
                End Select
        End Select

        ' isStartPT is set only here. When only the end matches, it keeps whatever value the
        ' caller passed in.
        If Found Then isStartPT = True


        'end point
        If Found = False Then
            Select Case sup.Type
                Case 0 'a vertical support [ Rectangular Based Column]
                    Select Case sup.ConnectionTypeEnd
                        Case 6 'line
                            If seg.GetBraceLineByTag(sup.ConnectionTagEnd) IsNot Nothing Then
                                Found = True
                            End If
                        Case 7 'item
                            If seg.GetItemByTag(sup.ConnectionTagEnd) IsNot Nothing Then
                                Found = True
                            End If
                        Case 3 '     'a wale
                            If wlTAG.Contains(sup.ConnectionTagEnd) Then
                                Found = True
                            End If
                    End Select
                Case 1 'a horizontal support [ Wale ]
                    Select Case sup.ConnectionTypeEnd
                        Case 3  'a wale
                            If wlTAG.Contains(sup.ConnectionTagEnd) Then
                                Found = True
                                Wtrans = dxW.internalProject.CurrentModel.GetWaleSegmentByTag(sup.ConnectionTagEnd).Transform
                            End If
                    End Select
            End Select
        End If


        Return Found

    End Function

    ''' <summary>
    ''' Draws every footing in the plan view, with no elevation filter, as block definition plus
    ''' reference. A color 5 circle of radius 1 marks the footing position.
    ''' </summary>
    Private Sub RenderFootings(ByRef dxW As DxLinkWrapperClass, renderFrames As Boolean)
        For Each fOOi In dxW.internalProject.CurrentModel.FootingsList
            Dim fOOiBlock As classEntitiesCollection = DxLinkWrapperClass.RenderDxf.Footings.RenderFootingBlock(dxW.internalProject, fOOi, fl_RenderLabels, fl_RenderDebugFrames)
            drStatePlan.getProject.updateBlockDefinition(fOOi.Tag, fOOiBlock)
            Dim fOOiRef As sBlockReference = DxLinkWrapperClass.RenderDxf.Footings.CreateFootingReference(fOOi, fOOi.Tag)
            drStatePlan.getProject.entities.addBlockRef(fOOiRef)
            Dim circS As New sCircleType(New sVertexType(fOOi.Transform.Position.x, fOOi.Transform.Position.y, fOOi.Transform.Position.z), 1)
            ' addEntity returns the added entity, so the color is set on the instance held by the
            ' drawing.
            drStatePlan.getProject.entities.addEntity(circS).color = 5
        Next
    End Sub

    ''' <summary>
    ''' Buildings follow the same scheme as footings: block, reference, and a color 5 circle of
    ''' radius 1 at the building position.
    ''' </summary>
    Private Sub RenderBuildings(ByRef dxW As DxLinkWrapperClass, renderFrames As Boolean)
        For Each bUILD In dxW.internalProject.CurrentModel.BuildingsList
            Dim bUILDBlock As classEntitiesCollection = DxLinkWrapperClass.RenderDxf.Buildings.RenderBuildingBlock(dxW.internalProject, bUILD, fl_RenderLabels, fl_RenderDebugFrames)
            drStatePlan.getProject.updateBlockDefinition(bUILD.Tag, bUILDBlock)
            Dim bUILDRef As sBlockReference = DxLinkWrapperClass.RenderDxf.Buildings.CreateBuildingReference(bUILD, bUILD.Tag)
            drStatePlan.getProject.entities.addBlockRef(bUILDRef)
            Dim circS As New sCircleType(New sVertexType(bUILD.Transform.Position.x, bUILD.Transform.Position.y, bUILD.Transform.Position.z), 1)
            drStatePlan.getProject.entities.addEntity(circS).color = 5
        Next
    End Sub

    ''' <summary>
    ''' Draws only the result graphs whose StageIndex equals stage. The parent wale is found through
    ''' ParentTag, and its Dimension.x is passed to RenderGraphBlock.
    ''' </summary>
    Private Sub RenderGraphs(ByRef dxW As DxLinkWrapperClass, stage As Integer, renderFrames As Boolean)

        For Each grApH In dxW.internalProject.CurrentModel.ResultGraphsList
            If grApH.StageIndex = stage Then
                Dim waleParent As WaleSegmentDx = dxW.internalProject.CurrentModel.GetWaleSegmentByTag(grApH.ParentTag)
                Dim wallGraphBlock As classEntitiesCollection = DxLinkWrapperClass.RenderDxf.Graphs.RenderGraphBlock(dxW.internalProject, grApH, waleParent.Dimension.x, fl_RenderLabels, fl_RenderDebugFrames)
                drStatePlan.getProject.updateBlockDefinition(grApH.Tag, wallGraphBlock)
                Dim grapBlckRef As sBlockReference = DxLinkWrapperClass.RenderDxf.Graphs.CreateGraphBlockReference(grApH, grApH.Tag)
                drStatePlan.getProject.entities.addBlockRef(grapBlckRef)

                'only to show graph position, and serving as a selection object
                Dim circS As New sCircleType(New sVertexType(grApH.Transform.Position.x, grApH.Transform.Position.y, _
                        grApH.Transform.Position.z), 2)
                ' A color 6 circle of radius 2 is added at the graph position.
                drStatePlan.getProject.entities.addEntity(circS).color = 6
            End If
        Next

    End Sub

End Class
End Namespace
