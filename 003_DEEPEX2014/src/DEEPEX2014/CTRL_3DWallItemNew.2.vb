' Sets up a wall-item editor control from a command line and the shared 3D project, then draws
' three linked views of the walls. Initialize loads the shared wrapper's wall data if needed,
' fills the relative-position combos, and sets the two trackbars from the wrapper's vertical
' bounds. It then creates the plan, section and side drawing surfaces and renders each one. The
' surfaces must exist before any Initialize…View call uses them, and sliderBottom and sliderTop
' set here are later reused for side-view cutting and support rendering. Clicks on the views come
' back through reactor handlers, and context-menu picks come back through the plan menu handler.
Namespace DEEPEX2014
Partial Class CTRL_3DWallItemNew
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Entry point for the control: S is the raw command line, where the second token selects the
    ''' segment. The order of steps matters, because the views read dxWrapper, the slider bounds and
    ''' SelectedStage, so these are all set before any view is drawn.
    ''' </summary>
    Public Sub Initialize(ByRef S As String, ByRef MyWPindx As Integer, ByRef MySegIndx As Integer)
        Me.CommandLine = S
        UpdateUnits(MOD_3D_Project.Project3D.GeneralInfo)
        Me.dxWrapper = MOD_3D_Project.Project3D.DxLinkWrap

        ' Perimeters are loaded only once per wrapper. An XML import is tried only when
        ' CheckSaveFile passes, and the flag is set only on a successful import. Every other path
        ' rebuilds from Project3D.
        If (Not dxWrapper.wallPerimetersUpdated) Then
            If (dxWrapper.CheckSaveFile) Then
                If (dxWrapper.ImportProjectFromXML) Then
                    dxWrapper.wallPerimetersUpdated = True
                Else
                    dxWrapper.UpdateFromProject(MOD_3D_Project.Project3D)
                End If
            Else
                dxWrapper.UpdateFromProject(MOD_3D_Project.Project3D)
            End If
        End If

        If (Not dxWrapper.wallTemplatesUpdated) Then
            dxWrapper.updateWallTemplates(MOD_3D_Project.Project3D)
        End If
        ' Splits on spaces and commas and drops empty tokens. For example, "CMD S12,x" gives
        ' {"CMD","S12","x"}. SelectedSegmentTag becomes "S12", and Val("S12") gives 0 because Val
        ' stops at the first non-numeric character.
        Dim cParams() As String = CommandLine.Split(New Char() {CType(" ", Char), CType(",", Char)}, StringSplitOptions.RemoveEmptyEntries)
        Dim selSegIndx As Integer = 0
        If cParams.GetLength(0) > 1 Then
            selSegIndx = Val(cParams(1))
            SelectedSegmentTag = cParams(1)
        End If

        ' Both combos get the same nine entries in the same order, so an index means the same
        ' choice in either combo. Both start at "Segment start".
        Me.ComboBoxRelativeTo.Items.AddRange(New Object() {"Segment start", "Segment end", "Item position", "After item", "Before item", "Outside item", "Inside item", "Above item", "Bellow item"})
        Me.ComboBoxNewRelativeTo.Items.AddRange(New Object() {"Segment start", "Segment end", "Item position", "After item", "Before item", "Outside item", "Inside item", "Above item", "Bellow item"})
        Me.ComboBoxRelativeTo.SelectedIndex = 0
        Me.ComboBoxNewRelativeTo.SelectedIndex = 0

        Dim SectionEdges() As Double = GetVerticalBounds(dxWrapper)
        sliderBottom = SectionEdges(0)
        sliderTop = SectionEdges(1)

        ' TrackBar limits are integers, so the Double bounds are converted on assignment. The top
        ' slider starts at the upper bound and the bottom slider at the lower bound, so the full
        ' height is selected at first.
        Me.TrackBarTop.Maximum = sliderTop
        Me.TrackBarTop.Minimum = sliderBottom
        Me.TrackBarTop.Value = sliderTop
        Me.TrackBarBottom.Maximum = sliderTop
        Me.TrackBarBottom.Minimum = sliderBottom
        Me.TrackBarBottom.Value = sliderBottom
        UpdateSliderLabels(False)
        InitializePictureBoxesEventHandlers()
        ' The shared entity database reference is set before rendering, and the newest stage is
        ' selected so that graphs drawn by the plan view use it.
        DeepExLink.DeepExEntity.dbRef = dxWrapper.internalProject.GlobalProjectDB
        SelectedStage = dxWrapper.internalProject.CurrentModel.MaxStageIndex
        InitializeProjectPlan(dxWrapper, True, True)
        InitializeSectionView(dxWrapper, True, True)
        InitializeSideView(dxWrapper, True, True)
        UpdateFormFromProject()
        CHK_HideUnreinforcedPiles.Checked = DXF_ELEV_DRAW_OPT.SECANT_HideUnreinforced
        CHK_SecantoHideConrete.Checked = DXF_ELEV_DRAW_OPT.SECANT_HideExternalConc

        Me.ToggleButtonDebug.Visible = True
        If GetVals = True Then

        End If
    End Sub

    ''' <summary>
    ''' Copies the project's length unit into every length label. All of them show the same UnitL
    ''' string.
    ''' </summary>
    Private Sub UpdateUnits(ByRef MyI As MODprojectInfo.ProjectInformation)
        LAB_L1.Text = MyI.UnitL
        LAB_L5.Text = MyI.UnitL
        LAB_L6.Text = MyI.UnitL
        LAB_L7.Text = MyI.UnitL
        LAB_L8.Text = MyI.UnitL
        LAB_L9.Text = MyI.UnitL
        LAB_L11.Text = MyI.UnitL
        LAB_L12.Text = MyI.UnitL
        LAB_L13.Text = MyI.UnitL
        LAB_L14.Text = MyI.UnitL
        LAB_L15.Text = MyI.UnitL
        LAB_L16.Text = MyI.UnitL
        LAB_L17.Text = MyI.UnitL
        LAB_L19.Text = MyI.UnitL
        LAB_L20.Text = MyI.UnitL
        LAB_L21.Text = MyI.UnitL
        LAB_L22.Text = MyI.UnitL
        LAB_L23.Text = MyI.UnitL

    End Sub

    ''' <summary>
    ''' The command strings tested here must match the second column of the menu table built in
    ''' InitializePictureBoxesEventHandlers. A command string with no matching Case does nothing.
    ''' </summary>
    Friend Sub contextMenuHandlerPlan()
        Select Case drStatePlan.contextMenuMan.getMenuCommand
            Case Is = "ZOOM_DXF"
                ' Zooms to the drawing's bounding box with a margin of 10, then refreshes the
                ' view.
                drStatePlan.zoomToExtend(drStatePlan.getProject.getDrawingBoundBox, 10)
                drStatePlan.updateView()

            Case Is = "ELEVATION"
                TabControlViews.SelectedTabPage = Me.TabPageElevationView

            Case Is = "EDIT_ITEM"
                ToggleAllPanels(3)
        End Select
    End Sub

    ''' <summary>
    ''' Creates the three drawing surfaces, each with its own project, and registers the CLI exit
    ''' callbacks. It must run before InitializeProjectPlan, InitializeSectionView and
    ''' InitializeSideView, which all read drStatePlan, drStateSections and drStateSide.
    ''' </summary>
    Private Sub InitializePictureBoxesEventHandlers()
        drStatePlan = New CalnotoCad.classDrawingUI(New CalnotoCad.classProject("dxfView"), ParentDirectory)
        drStatePlan.init(myDrawingPreview)
        drStatePlan.initKeyHandlers(Me)

        ' Each row holds the menu caption, the command key, and two state flags.
        Dim cmenutables(,) As String = {{"Zoom to drawing", "ZOOM_DXF", "ON", "ENABLED"}, {"Elevation view", "ELEVATION", "ON", "ENABLED"}, {"Update item", "EDIT_ITEM", "ON", "ENABLED"}}
        drStatePlan.contextMenuMan.initContextMenu(AddressOf contextMenuHandlerPlan, cmenutables)
        AddHandler drStatePlan.CLI.commandExited, AddressOf callbackHandlerCLI
        Me.myDrawingPreview.BackColor = Color.Beige
        drStateSections = New CalnotoCad.classDrawingUI(New CalnotoCad.classProject("sectionView"), ParentDirectory)
        drStateSections.init(Me.MyDrawingSections)
        drStateSections.initKeyHandlers(Me)
        ' The section selector is a fixed stack of choices, so panning and zooming are turned off
        ' for it.
        drStateSections.flagAllowPan = False
        drStateSections.flagAllowZoom = False
        AddHandler drStateSections.CLI.commandExited, AddressOf callbackHandlerCLIsections
        drStateSide = New CalnotoCad.classDrawingUI(New CalnotoCad.classProject("sideView"), ParentDirectory)
        drStateSide.init(Me.MyDrawingSideView)
        drStateSide.initKeyHandlers(Me)
        AddHandler drStateSide.CLI.commandExited, AddressOf callbackHandlerCLIside
        ReInitializeReactorHandlers()

    End Sub

    ''' <summary>
    ''' Each handler is removed before it is added, so repeated calls leave exactly one
    ''' subscription. In VB, RemoveHandler on a handler that was never attached does nothing.
    ''' </summary>
    Private Sub ReInitializeReactorHandlers()

        RemoveHandler drStatePlan.getProject.entities.ReactorPointerClicked, AddressOf onReactorPlanClicked
        AddHandler drStatePlan.getProject.entities.ReactorPointerClicked, AddressOf onReactorPlanClicked
        RemoveHandler drStateSections.getProject.entities.ReactorPointerClicked, AddressOf onReactorSectionClicked
        AddHandler drStateSections.getProject.entities.ReactorPointerClicked, AddressOf onReactorSectionClicked
        RemoveHandler drStateSide.getProject.entities.ReactorPointerClicked, AddressOf onReactorSideClicked
        AddHandler drStateSide.getProject.entities.ReactorPointerClicked, AddressOf onReactorSideClicked
    End Sub

    ''' <summary>
    ''' Draws every wall segment as a block reference in the plan. Each perimeter also gets a padded
    ''' bounding rectangle, followed by optional overlays chosen by the fl_Render flags.
    ''' </summary>
    Private Sub InitializeProjectPlan(ByRef dxW As DxLinkWrapperClass, ByVal createReactors As Boolean, ByVal zoomExtend As Boolean)
        Dim maxDimSection As New CalnotoCad.sVertexType
        For Each ws In dxW.internalProject.GlobalProjectDB.WallSectionList
            maxDimSection.x = Math.Max(ws.DimensionNominal.x, maxDimSection.x)
            maxDimSection.y = Math.Max(ws.DimensionNominal.y, maxDimSection.y)
            maxDimSection.z = Math.Max(ws.DimensionNominal.z, maxDimSection.z)
        Next

        ' The padding is five times the largest nominal section y. For example, if that y is 0.8,
        ' each perimeter box grows by 4 on every side, so a box from (0,0) to (10,6) becomes the
        ' rectangle at (-4,-4), 18 wide and 14 high.
        Dim offSetXCreateEntDraw As Double = maxDimSection.y * 5
        For Each wp In dxW.internalProject.CurrentModel.WallPerimeterList
            Dim wpBB() As DeepExLink.Vertex = wp.GetBounds3D
            wpBB(0).x -= offSetXCreateEntDraw
            wpBB(0).y -= offSetXCreateEntDraw
            wpBB(1).x += offSetXCreateEntDraw
            wpBB(1).y += offSetXCreateEntDraw

            For Each ws In wp.WallSegments
                Dim createEntBlock As CalnotoCad.classEntitiesCollection = DxLinkWrapperClass.RenderDxf.RenderWallSegmentBlock(ws, fl_RenderLabels, fl_RenderConnections, fl_RenderDebugFrames)
                ' Each segment's block definition is keyed by its Tag, so a redraw replaces the
                ' old definition instead of adding a new one.
                drStatePlan.getProject.updateBlockDefinition(ws.Tag, createEntBlock)
                Dim blkr As New CalnotoCad.sBlockReference
                blkr.blockName = ws.Tag
                blkr.position = New CalnotoCad.sVertexType(ws.Transform.Position.x, ws.Transform.Position.y, 0)
                ' The block angle is 90 minus the segment's x rotation. For example, a segment
                ' rotated 30 is placed at 60.
                blkr.rotation = -ws.Transform.Rotation.x + 90
                drStatePlan.getProject.entities.addBlockRef(blkr)
            Next
            drStatePlan.getProject.entities.addRectangle(wpBB(0).x, wpBB(0).y, wpBB(1).x - wpBB(0).x, wpBB(1).y - wpBB(0).y).color = 254
        Next
        ' Plan reactors are created per segment (createItems False), and any existing reactors are
        ' cleared first.
        If createReactors = True Then UpdateProjectPlanReactors(dxW, drStatePlan.getProject.entities, False, True)

        If fl_RenderFootings = True Then RenderFootings(dxW, fl_RenderDebugFrames)
        If fl_RenderBuildings = True Then RenderBuildings(dxW, fl_RenderDebugFrames)
        If fl_RenderGraphs = True Then RenderGraphs(dxW, SelectedStage, fl_RenderDebugFrames)
        If fl_RenderSupports Then RenderSupports(dxW, sliderBottom, sliderTop, fl_RenderDebugFrames)
        If fl_RenderDtm Then RenderDtm(dxW, TrackBarDtm.Value, True)


        If zoomExtend = True Then
            drStatePlan.zoomToDrawingExtends()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds clickable plan reactors. When createItems is False, it adds one hover-only reactor
    ''' per segment, tagged with the segment tag. When createItems is True, it adds one reactor per
    ''' wall item, tagged with the item tag.
    ''' </summary>
    Private Sub UpdateProjectPlanReactors(ByRef dxW As DxLinkWrapperClass, ByRef entities As CalnotoCad.classEntitiesCollection, ByVal createItems As Boolean, ByVal clearReactors As Boolean)
        If clearReactors = True Then entities.reactors.Clear()

        'Draw main walls
        If createItems = False Then
            For Each wp In dxW.internalProject.CurrentModel.WallPerimeterList
                For Each ws In wp.WallSegments

                    Dim ReactW As CalnotoCad.sReactor = DxLinkWrapperClass.RenderDxf.CreateWallSegmentReactor(ws)
                    With ReactW
                        .Tag = ws.Tag
                        .flagOnlyDrawOnMouseOver = True
                    End With
                    entities.addReactor(ReactW)
                Next
            Next
        End If

        If createItems = True Then
            For Each wp In dxW.internalProject.CurrentModel.WallPerimeterList
                For Each ws In wp.WallSegments
                    For Each wi In ws.ItemList
                        Dim ReactW As CalnotoCad.sReactor = DxLinkWrapperClass.RenderDxf.CreateWallItemReactor(wi)
                        Dim ReactWloc As CalnotoCad.sReactor = DxLinkWrapperClass.RenderDxf.CreateWallItemReactor(wi)
                        With ReactW
                            .Tag = wi.Tag
                        End With
                        ' Each item hatch is rotated by the segment's x rotation minus 90 and then
                        ' moved to the segment position. For a rotation of 30 at (5,2,0), the
                        ' hatch turns by -60 and then shifts by (5,2,0).
                        ReactW.GetInternalHatch.rotateDeg(ws.Transform.Rotation.x - 90)
                        ReactW.GetInternalHatch.move(ws.Transform.Position.x, ws.Transform.Position.y, ws.Transform.Position.z)
                        entities.addReactor(ReactW)
                    Next

                Next
            Next
        End If

    End Sub

    ''' <summary>
    ''' Draws the selected segment twice: a face block at the origin and a vertical block 2×dimY
    ''' below it, with item reactors on the face. If no segment is selected, it returns before
    ''' ResetView, so the previous side drawing stays in place.
    ''' </summary>
    Private Sub InitializeSideView(ByRef dxW As DxLinkWrapperClass, ByVal createReactors As Boolean, ByVal zoomExtend As Boolean)
        Dim actSegment As DeepExLink.WallSegmentDx = GetSelectedSegment()
        If actSegment Is Nothing Then Return
        SelectorItem = Nothing

        ResetView(drStateSide)
        Dim activLayers As New List(Of CalnotoCad.sLayerClass)
        activLayers.Add(New CalnotoCad.sLayerClass("CONC", 9, "Continuous"))
        activLayers.Add(New CalnotoCad.sLayerClass("STRUTS", 2, "Continuous"))
        drStateSide.getProject.entities.importLayersList(activLayers, True, True)
        Dim dimY As Double = actSegment.Dimension.y
        Dim ListOfCutRect As New List(Of Object)

        ' The cutting rectangles use the same (0, -2×dimY) offset as the vertical block, so they
        ' line up with it.
        ListOfCutRect = GenerateCuttingWaleRects(dxW, sliderBottom, sliderTop, New DeepExLink.Vertex(0, -dimY * 2), fl_RenderDebugFrames)
        'Add extra bearing plate cut rectangle in case plates are on other walls
        Dim plateListCrossing As List(Of DeepExLink.BearingPlateDX) = GenerateListOfPlatesOnWallSeg(dxW, sliderBottom, sliderTop, New DeepExLink.Vertex(0, -dimY * 2), False)
        Dim CutRectPlateList As New List(Of Object)
        ' A plate list that is Nothing or empty adds no rectangles. CutRectPlateList then stays an
        ' empty list, and that empty list is what RenderSupportsSide receives.
        If plateListCrossing IsNot Nothing Then
            If plateListCrossing.Count > 0 Then
                CutRectPlateList = GenerateCutRectFromBearingPlateDXlist(plateListCrossing)
                If CutRectPlateList IsNot Nothing Then
                    If CutRectPlateList.Count > 0 Then
                        ListOfCutRect.AddRange(CutRectPlateList)
                    End If
                End If
            End If
        End If
        Dim drCommand As CalnotoCad.classEntitiesCollection = DxLinkWrapperClass.RenderDxf.RenderWallSegmentBlock(actSegment, fl_RenderLabels, fl_RenderConnections, fl_RenderDebugFrames)
        drStateSide.getProject.updateBlockDefinition(actSegment.Tag, drCommand)

        Dim drCommandVert As CalnotoCad.classEntitiesCollection = DxLinkWrapperClass.RenderDxf.RenderWallSegmentVerticalBlock(actSegment, fl_RenderLabels, fl_RenderConnections, fl_RenderDebugFrames, fl_RenderSupports, sliderBottom, sliderTop, ListOfCutRect)
        ' The "VERT_" prefix keeps the vertical block definition separate from the face block,
        ' which shares the same segment tag.
        drStateSide.getProject.updateBlockDefinition("VERT_" & actSegment.Tag, drCommandVert)

        Dim part As Integer = 0
        ' The name label sits at 1.3×dimY. For example, with dimY = 5 the label is at y = 6.5, and
        ' the vertical block is at y = -10.
        Dim createLabels As New CalnotoCad.sTextType(actSegment.Name, 0, dimY * 1.3, 0.6, 0, "0", "ByLayer")
        drStateSide.getProject.entities.addLabel(createLabels)

        Dim createBlkR As New CalnotoCad.sBlockReference With {
            .blockName = actSegment.Tag,
            .position = New CalnotoCad.sVertexType(0, 0, 0)
        }
        drStateSide.getProject.entities.addBlockRef(createBlkR)
        ' The block references are kept in fields, so the segment drawings can be reached after
        ' this method returns.
        SelectedSegmentBlockRef = createBlkR

        If createReactors = True Then
            For Each wi In actSegment.ItemList
                Dim ReactW As CalnotoCad.sReactor = DxLinkWrapperClass.RenderDxf.CreateWallItemReactor(wi)
                Dim ReactWsegCord As CalnotoCad.sReactor = DxLinkWrapperClass.RenderDxf.CreateWallItemReactorWorld(wi, actSegment)
                With ReactW
                    .Tag = wi.Tag
                    .flagOnlyDrawOnMouseOver = True
                End With
                drStateSide.getProject.entities.addReactor(ReactW)
            Next
        End If

        Dim createBlkRvert As New CalnotoCad.sBlockReference With {
            .blockName = "VERT_" & actSegment.Tag,
            .position = New CalnotoCad.sVertexType(0, -dimY * 2, 0)
        }
        drStateSide.getProject.entities.addBlockRef(createBlkRvert)
        SelectedSegmentBlockVerticalRef = createBlkRvert

        'Create wall bounds to asure expected viewport
        Dim wallBB(1) As DeepExLink.Vertex

        ' The frame runs from the origin to the segment dimension, padded by dimY on each side.
        ' For example, a dimension of (20,5) gives a rectangle at (-5,-5) that is 30 wide and 15
        ' high.
        wallBB(0) = New DeepExLink.Vertex
        wallBB(1) = actSegment.Dimension.Clone
        wallBB(0).x -= dimY
        wallBB(0).y -= dimY
        wallBB(1).x += dimY
        wallBB(1).y += dimY

        drStateSide.getProject.entities.addRectangle(wallBB(0).x, wallBB(0).y, wallBB(1).x - wallBB(0).x, wallBB(1).y - wallBB(0).y, "0").color = 254
        If fl_RenderSupports Then RenderSupportsSide(dxW, sliderBottom, sliderTop, New DeepExLink.Vertex(0, -dimY * 2), fl_RenderDebugFrames, CutRectPlateList)
        If zoomExtend = True Then
            drStateSide.zoomToDrawingExtends(0)
        End If
    End Sub


    ''' <summary>
    ''' Stacks every wall section vertically as a selectable list. Each section gets a simple block,
    ''' an optional hover reactor, and a name label.
    ''' </summary>
    Private Sub InitializeSectionView(ByRef dxW As DxLinkWrapperClass, ByVal createReactors As Boolean, ByVal zoomExtend As Boolean)
        ResetView(drStateSections)
        Dim maxDimSection As CalnotoCad.sVertexType = GetSelectorSectionMaxDim(dxW, True)
        Dim indx As Integer = 0
        For Each ws In dxW.internalProject.GlobalProjectDB.WallSectionList
            ' Rows are one pitch apart, where the pitch is maxDimSection.y ×
            ' SectionSelectorVerticalOffset, and the first row is raised by 0.3×y. For example,
            ' with y = 2 and an offset of 3, row 0 sits at 0.6 and row 1 at -5.4.
            Dim origin As New CalnotoCad.sVertexType(0, -maxDimSection.y * SectionSelectorVerticalOffset * indx + maxDimSection.y * 0.3, 0)
            Dim createSectionBlock As CalnotoCad.sSimpleBlock = DxLinkWrapperClass.RenderDxf.RenderWallSection(ws, origin, False, fl_RenderDebugFrames)
            drStateSections.getProject.entities.addSimpleBlock(createSectionBlock)

            If createReactors = True Then
                Dim ReactW As New CalnotoCad.sReactor With {
                    .Tag = ws.Tag,
                    .flagOnlyDrawOnMouseOver = True,
                    .ColorPointerOver = 213
                }
                ' The hit rectangle starts 1 below the row origin, is 1.2× the widest section
                ' wide, and is one pitch tall. This makes adjacent rows' reactors touch without
                ' overlapping.
                ReactW.GetInternalHatch.makeRectangle(origin.x, origin.y - 1, maxDimSection.x * 1.2, maxDimSection.y * SectionSelectorVerticalOffset)
                drStateSections.getProject.entities.addReactor(ReactW)
            End If

            ' The label is placed 1 below the row origin, along the bottom edge of the row's hit
            ' rectangle.
            Dim createLabels As New CalnotoCad.sTextType(ws.Name, 0, origin.y - 1, 0.5, 0, "0", "ByLayer")
            drStateSections.getProject.entities.addLabel(createLabels)
            indx += 1
        Next
        If zoomExtend = True Then
            ' The zoom margin is a third of the widest section's x.
            drStateSections.zoomToExtend(drStateSections.getProject.entities.getBoundBox(), maxDimSection.x / 3)
        End If
    End Sub

End Class
End Namespace
