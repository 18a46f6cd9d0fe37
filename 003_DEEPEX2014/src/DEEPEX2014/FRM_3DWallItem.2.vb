' A modal Windows Forms dialog that shows the project's wall perimeters in a plan view, one
' selected wall segment in a side view, and every wall section as a clickable row in a section
' view, and keeps combo boxes in step with that selection. The command-string constructor brings
' the shared link wrapper up to date with the project, reads a segment tag from the command, sets
' up the selectors and the vertical range sliders, creates the three drawing states, then renders
' the views and fills the combo boxes before it calls ShowDialog. The render flags decide what
' each view draws, and sliderBottom and sliderTop limit the supports and wale cuts to a vertical
' band. The order matters: the drawing states and DeepExEntity.dbRef must be set before any
' Initialize view method runs.
Imports DeepEx2014.CalnotoCad
Imports DeepExLink
Namespace DEEPEX2014
Partial Public Class FRM_3DWallItem
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the second token of the command line; UpdateFormFromProject uses it to choose the
    ''' perimeter and segment that start selected.
    ''' </summary>
    Public SelectedSegmentTag As String = ""

    Dim drStateTable As classDrawingUI
    ''' <summary>
    ''' Render switches. Labels, connections and debug frames are passed into every segment block,
    ''' while the support, footing, building, DTM and graph flags decide which overlays
    ''' InitializeProjectPlan and InitializeSideView add.
    ''' </summary>
    Dim fl_RenderLabels As Boolean = True
    Dim fl_RenderConnections As Boolean = True
    Dim fl_RenderDebugFrames As Boolean = False
    Dim fl_RenderSupports As Boolean = True
    Dim fl_RenderFootings As Boolean = True
    Dim fl_RenderBuildings As Boolean = True
    Dim fl_RenderDtm As Boolean = False
    Dim fl_RenderGraphs As Boolean = False
    Dim CurrentSupportList As List(Of String)
    ''' <summary>
    ''' UpdateFormFromProject sets this to the index of the perimeter that holds SelectedSegmentTag,
    ''' or to 0 when none does.
    ''' </summary>
    Dim SelectedPerimeterIndex As Integer = 0
    Dim SelectedItemIndex As Integer = 0
    Dim SelectedSectionIndex As Integer = 0
    ''' <summary>
    ''' The constructor sets this to the model's highest stage index, and InitializeProjectPlan
    ''' passes it to RenderGraphs.
    ''' </summary>
    Dim SelectedStage As Integer = 0
    Dim CurrentTemplateIndex As Integer
    Dim SelectorVertical As CalnotoCad.sVertexType
    ''' <summary>
    ''' Multiplies the tallest section height to give the row spacing in the section view; with a
    ''' maximum height of 2, rows sit 2.2 apart.
    ''' </summary>
    Dim SectionSelectorVerticalOffset As Double = 1.1
    ''' <summary>
    ''' Is True only while UpdateFormFromProject refills and selects the perimeter and segment combo
    ''' boxes; both of that method's exit paths set it back to False.
    ''' </summary>
    Dim sw_PerimetersAlreadyUpdating = False
    Dim newCount As Integer = 0
    Dim changeIndicator As String = " [*]"
    Dim prefixMain As String = "Item "
    Dim prefixSecondary As String = "Sec "


    ''' <summary>
    ''' Builds the controls and applies the locale, then registers the form's controls into the
    ''' given XML node; it loads no project data and does not show the form.
    ''' </summary>
    Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale(Me)
        AddControlFormToXml(Me, xDoc, node)

    End Sub
    ''' <summary>
    ''' The main entry point, which blocks in ShowDialog until the user closes the dialog.
    ''' </summary>
    Sub New(ByRef S As String, ByRef MyWPindx As Integer, ByRef MySegIndx As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        CommandLine = S
        ' Add any initialization after the InitializeComponent() call.

        'Inizializzazioni:
        InitFormLocale(Me)
        UpdateUnits(Project3D.GeneralInfo)

        dxWrapper = Project3D.DxLinkWrap

        ' When CheckSaveFile and ImportProjectFromXML both succeed, the perimeters come from the
        ' saved XML and the flag is set; in every other case they are rebuilt from Project3D.
        If Not dxWrapper.wallPerimetersUpdated Then
            If dxWrapper.CheckSaveFile Then
                If dxWrapper.ImportProjectFromXML Then
                    dxWrapper.wallPerimetersUpdated = True
                Else
                    dxWrapper.UpdateFromProject(Project3D)
                End If
            Else
                dxWrapper.UpdateFromProject(Project3D)
            End If
        End If
        If Not dxWrapper.wallTemplatesUpdated Then
            dxWrapper.updateWallTemplates(Project3D)
        End If
        ' Splits on spaces and commas and drops empty entries, so "CMD,WS12" and "CMD  WS12" both
        ' give "WS12" as the tag; a command with one token leaves the tag empty.
        Dim MySplit() As String = CommandLine.Split(New Char() {" "c, ","c}, StringSplitOptions.RemoveEmptyEntries)
        Dim index = 0
        If MySplit.GetLength(0) > 1 Then
            index = Val(MySplit(1))
            SelectedSegmentTag = MySplit(1)
        End If

        ' Both combo boxes get the same nine options in the same order, so index 0 means "Segment
        ' start" in each.
        ComboBoxRelativeTo.Items.AddRange(New Object() {"Segment start", "Segment end", "Item position", "After item", "Before item", "Outside item", "Inside item", "Above item", "Bellow item"})
        ComboBoxNewRelativeTo.Items.AddRange(New Object() {"Segment start", "Segment end", "Item position", "After item", "Before item", "Outside item", "Inside item", "Above item", "Bellow item"})
        ComboBoxRelativeTo.SelectedIndex = 0
        ComboBoxNewRelativeTo.SelectedIndex = 0

        ' Element 0 is the bottom and element 1 is the top. Both sliders share this range, and the
        ' top slider starts at the top and the bottom slider at the bottom, so the first render
        ' covers the full height. The double bounds are converted to the TrackBars' integer
        ' properties.
        Dim verticalBounds() As Double = GetVerticalBounds(dxWrapper)
        sliderBottom = verticalBounds(0)
        sliderTop = verticalBounds(1)
        TrackBarTop.Maximum = sliderTop
        TrackBarTop.Minimum = sliderBottom
        TrackBarTop.Value = sliderTop

        TrackBarBottom.Maximum = sliderTop
        TrackBarBottom.Minimum = sliderBottom
        TrackBarBottom.Value = sliderBottom

        UpdateSliderLabels(False)

        ' Must run before the Initialize view calls below, because they draw into drStatePlan,
        ' drStateSections and drStateSide.
        InitializePictureBoxesEventHandlers()

        ' Is assigned before any rendering so that entities drawn afterwards resolve against this
        ' project's database.
        DeepExLink.DeepExEntity.dbRef = dxWrapper.internalProject.GlobalProjectDB
        SelectedStage = dxWrapper.internalProject.CurrentModel.MaxStageIndex
        InitializeProjectPlan(dxWrapper, True, True)
        InitializeSectionView(dxWrapper, True, True)
        InitializeSideView(dxWrapper, True, True)

        UpdateFormFromProject()

        ' The check boxes start from the current global drawing options for secant walls.
        CHK_HideUnreinforcedPiles.Checked = DXF_ELEV_DRAW_OPT.SECANT_HideUnreinforced
        CHK_SecantoHideConrete.Checked = DXF_ELEV_DRAW_OPT.SECANT_HideExternalConc

        GroupBoxDebug.Visible = True
        Me.ShowDialog()
        If GetVals Then
        End If

    End Sub
    ''' <summary>
    ''' Copies the project's length unit into each length-unit label.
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
    Private Sub InitializePictureBoxesEventHandlers()
        ' Each of the three views gets its own classProject and drawing state, and all three
        ' attach their key handlers to this form. The section view turns off pan and zoom, so it
        ' stays at the fit that InitializeSectionView sets.
        drStatePlan = New CalnotoCad.classDrawingUI(New classProject("dxfView"), ParentDirectory)

        drStatePlan.init(myDrawingPreview)
        drStatePlan.initKeyHandlers(Me)

        AddHandler drStatePlan.CLI.commandExited, AddressOf callbackHandlerCLI

        myDrawingPreview.BackColor = Color.Beige
        drStateSections = New CalnotoCad.classDrawingUI(New classProject("sectionView"), ParentDirectory)
        drStateSections.init(MyDrawingSections)
        drStateSections.initKeyHandlers(Me)
        drStateSections.flagAllowPan = False
        drStateSections.flagAllowZoom = False
        AddHandler drStateSections.CLI.commandExited, AddressOf callbackHandlerCLIsections

        drStateSide = New CalnotoCad.classDrawingUI(New classProject("sideView"), ParentDirectory)
        drStateSide.init(MyDrawingSideView)
        drStateSide.initKeyHandlers(Me)
        AddHandler drStateSide.CLI.commandExited, AddressOf callbackHandlerCLIside

        ReInitializeReactorHandlers()

    End Sub

    ''' <summary>
    ''' Removing each handler before adding it leaves exactly one subscription on each entity
    ''' collection, even when this runs more than once.
    ''' </summary>
    Private Sub ReInitializeReactorHandlers()

        RemoveHandler drStatePlan.getProject.entities.ReactorPointerClicked, AddressOf onReactorPlanClicked
        AddHandler drStatePlan.getProject.entities.ReactorPointerClicked, AddressOf onReactorPlanClicked

        RemoveHandler drStateSections.getProject.entities.ReactorPointerClicked, AddressOf onReactorSectionClicked
        AddHandler drStateSections.getProject.entities.ReactorPointerClicked, AddressOf onReactorSectionClicked

        RemoveHandler drStateSide.getProject.entities.ReactorPointerClicked, AddressOf onReactorSideClicked
        AddHandler drStateSide.getProject.entities.ReactorPointerClicked, AddressOf onReactorSideClicked

    End Sub

    Private Sub InitializeProjectPlan(ByRef dxW As DxLinkWrapperClass, createReactors As Boolean, zoomExtend As Boolean)
        Dim maxDimension As sVertexType = New sVertexType()
        ' Finds the largest nominal size on each axis across all sections; the padding around each
        ' perimeter frame is five times the largest y, so a y of 0.8 gives a pad of 4.
        For Each wallSection As WallSectionDx In dxW.internalProject.GlobalProjectDB.WallSectionList
            maxDimension.x = Math.Max(wallSection.DimensionNominal.x, maxDimension.x)
            maxDimension.y = Math.Max(wallSection.DimensionNominal.y, maxDimension.y)
            maxDimension.z = Math.Max(wallSection.DimensionNominal.z, maxDimension.z)
        Next
        Dim pad As Double = maxDimension.y * 5
        For Each perimeter As WallPerimeterDx In dxW.internalProject.CurrentModel.WallPerimeterList
            Dim bounds = perimeter.GetBounds3D()
            bounds(0).x -= pad
            bounds(0).y -= pad
            bounds(1).x += pad
            bounds(1).y += pad

            ' Each segment is rendered into a block definition keyed by its tag. When reactors are
            ' requested, a hover-only reactor with the same tag is added, and then a block
            ' reference places the segment at its position on z 0.
            For Each wseg As WallSegmentDx In perimeter.WallSegments
                Dim myBlock = DxLinkWrapperClass.RenderDxf.RenderWallSegmentBlock(wseg, fl_RenderLabels, fl_RenderConnections, fl_RenderDebugFrames)
                drStatePlan.getProject.updateBlockDefinition(wseg.Tag, myBlock)
                If (createReactors) Then
                    Dim newReactor = DxLinkWrapperClass.RenderDxf.CreateWallSegmentReactor(wseg)
                    With newReactor
                        .Tag = wseg.Tag
                        .flagOnlyDrawOnMouseOver = True
                    End With
                    drStatePlan.getProject.entities.addReactor(newReactor)
                End If

                ' The drawing rotation is 90 minus the segment's x rotation; an x rotation of 30
                ' gives 60.
                Dim bref As New CalnotoCad.sBlockReference With {
                        .blockName = wseg.Tag,
                        .position = New CalnotoCad.sVertexType(wseg.Transform.Position.x, wseg.Transform.Position.y, 0),
                        .rotation = (-wseg.Transform.Rotation.x) + 90
                    }
                drStatePlan.getProject.entities.addBlockRef(bref)
            Next

            ' A frame with color 254 on layer "0" is drawn around the padded perimeter bounds.
            drStatePlan.getProject.entities.addRectangle(bounds(0).x, bounds(0).y, bounds(1).x - bounds(0).x, bounds(1).y - bounds(0).y, "0").color = 254

        Next
        ' Overlays are added after the segments, and supports only within the slider band. The
        ' zoom comes last so the extents include every overlay.
        If fl_RenderFootings Then RenderFootings(dxW, fl_RenderDebugFrames)
        If fl_RenderBuildings Then RenderBuildings(dxW, fl_RenderDebugFrames)
        If fl_RenderGraphs Then RenderGraphs(dxW, SelectedStage, fl_RenderDebugFrames)
        If fl_RenderSupports Then
            RenderSupports(dxW, sliderBottom, sliderTop, fl_RenderDebugFrames)
        End If
        If fl_RenderDtm Then
            RenderDtm(dxW, TrackBarDtm.Value, True)
        End If
        If zoomExtend Then drStatePlan.zoomToDrawingExtends(0)
    End Sub

    ''' <summary>
    ''' Does nothing when no segment is selected, which leaves the side view as it was.
    ''' </summary>
    Private Sub InitializeSideView(ByRef dxW As DxLinkWrapperClass, createReactors As Boolean, zoomExtend As Boolean)

        Dim sourceSegment As WallSegmentDx = GetSelectedSegment()
        If sourceSegment Is Nothing Then Exit Sub

        SelectorItem = Nothing

        ResetView(drStateSide)

        Dim myLayers As New List(Of CalnotoCad.sLayerClass) From {
            New CalnotoCad.sLayerClass("CONC", 9, "Continuous"),
            New CalnotoCad.sLayerClass("STRUTS", 2, "Continuous")
        }
        drStateSide.getProject.entities.importLayersList(myLayers, True, True)

        ' The segment's y dimension is the unit for offsets. The vertical block, the wale
        ' rectangles, the plates and the side supports are all shifted down by twice this value,
        ' so with y = 1.5 they sit at y = -3.
        Dim pad As Double = sourceSegment.Dimension.y


        Dim myObjectsList As New List(Of Object)
        myObjectsList = GenerateCuttingWaleRects(dxW, sliderBottom, sliderTop, New Vertex(0, -pad * 2), fl_RenderDebugFrames)
        ' Cut rectangles from the bearing plates are appended to the wale rectangles for the
        ' vertical block, and passed on their own to RenderSupportsSide.
        Dim MyListPlatesOnSegment As List(Of BearingPlateDX) = GenerateListOfPlatesOnWallSeg(dxW, sliderBottom, sliderTop, New Vertex(0, -pad * 2), False)
        Dim stuffToCut As New List(Of Object)
        If Not MyListPlatesOnSegment Is Nothing Then
            If MyListPlatesOnSegment.Count > 0 Then
                stuffToCut = GenerateCutRectFromBearingPlateDXlist(MyListPlatesOnSegment)
                If Not stuffToCut Is Nothing Then
                    If stuffToCut.Count > 0 Then
                        myObjectsList.AddRange(stuffToCut)
                    End If
                End If
            End If
        End If

        Dim myBlock = DxLinkWrapperClass.RenderDxf.RenderWallSegmentBlock(sourceSegment, fl_RenderLabels, fl_RenderConnections, fl_RenderDebugFrames)
        drStateSide.getProject.updateBlockDefinition(sourceSegment.Tag, myBlock)

        Dim myBlockV = DxLinkWrapperClass.RenderDxf.RenderWallSegmentVerticalBlock(sourceSegment, fl_RenderLabels, fl_RenderConnections, fl_RenderDebugFrames, fl_RenderSupports, sliderBottom, sliderTop, myObjectsList)
        ' The "VERT_" prefix keeps the vertical block's definition apart from the plan block,
        ' which uses the bare tag.
        drStateSide.getProject.updateBlockDefinition("VERT_" & sourceSegment.Tag, myBlockV)

        Dim index = 0
        ' The segment name is written 1.3 times the pad above the origin.
        Dim myText As New CalnotoCad.sTextType(sourceSegment.Name, 0, pad * 1.3, 0.6, 0, "0", "ByLayer")
        drStateSide.getProject.entities.addLabel(myText)
        Dim bref As New CalnotoCad.sBlockReference With {
               .blockName = sourceSegment.Tag,
               .position = New CalnotoCad.sVertexType(0, 0, 0)
           }
        drStateSide.getProject.entities.addBlockRef(bref)
        SelectedSegmentBlockRef = bref
        If (createReactors) Then
            ' Each item on the segment gets a hover-only reactor tagged with the item's tag, so a
            ' click can be traced back to that item.
            For Each wItem As WallItemDx In sourceSegment.ItemList
                Dim newReactor = DxLinkWrapperClass.RenderDxf.CreateWallItemReactor(wItem)
                DxLinkWrapperClass.RenderDxf.CreateWallItemReactorWorld(wItem, sourceSegment)
                With newReactor
                    .Tag = wItem.Tag
                    .flagOnlyDrawOnMouseOver = True
                End With

                drStateSide.getProject.entities.addReactor(newReactor)
            Next
        End If
        Dim bref2 As New CalnotoCad.sBlockReference With {
               .blockName = "VERT_" & sourceSegment.Tag,
             .position = New CalnotoCad.sVertexType(0, -pad * 2, 0)
         }
        drStateSide.getProject.entities.addBlockRef(bref2)
        SelectedSegmentBlockVerticalRef = bref2

        ' The frame runs from the origin to a clone of the segment's dimension, padded by pad on x
        ' and y; cloning leaves the segment's own dimension unchanged.
        Dim bounds(1) As Vertex
        bounds(0) = New Vertex()
        bounds(1) = sourceSegment.Dimension.Clone
        bounds(0).x -= pad
        bounds(0).y -= pad
        bounds(1).x += pad
        bounds(1).y += pad
        drStateSide.getProject.entities.addRectangle(bounds(0).x, bounds(0).y, bounds(1).x - bounds(0).x, bounds(1).y - bounds(0).y, "0").color = 254

        If fl_RenderSupports Then
            RenderSupportsSide(dxW, sliderBottom, sliderTop, New Vertex(0, -pad * 2), fl_RenderDebugFrames, stuffToCut)
        End If

        If zoomExtend Then drStateSide.zoomToDrawingExtends(0)
    End Sub

    ''' <summary>
    ''' Stacks every wall section top to bottom in list order, each with a hover reactor and a name
    ''' label.
    ''' </summary>
    Private Sub InitializeSectionView(ByRef dxW As DxLinkWrapperClass, createReactors As Boolean, zoomExtend As Boolean)
        ResetView(drStateSections)

        Dim maxSectionDim As sVertexType = GetSelectorSectionMaxDim(dxW, True)
        Dim index = 0
        For Each wallSec As WallSectionDx In dxW.internalProject.GlobalProjectDB.WallSectionList
            ' Row y is 0.3·maxY − maxY·1.1·index; with maxY = 2, row 0 sits at 0.6 and row 1 at
            ' −1.6.
            Dim pad As New sVertexType(0, -maxSectionDim.y * SectionSelectorVerticalOffset * index + maxSectionDim.y * 0.3, 0)
            Dim sb = DxLinkWrapperClass.RenderDxf.RenderWallSection(wallSec, pad, False, fl_RenderDebugFrames)
            drStateSections.getProject.entities.addSimpleBlock(sb)
            If (createReactors) Then
                Dim newreactor As New sReactor With {
                            .Tag = wallSec.Tag,
                            .flagOnlyDrawOnMouseOver = True,
                            .ColorPointerOver = 213}
                ' The clickable area starts one unit below the row origin, is 1.2 times the widest
                ' section wide and one row spacing tall, and the label is placed on that same
                ' lower edge.
                newreactor.GetInternalHatch.makeRectangle(pad.x, pad.y - 1, maxSectionDim.x * 1.2, maxSectionDim.y * SectionSelectorVerticalOffset)
                drStateSections.getProject.entities.addReactor(newreactor)
            End If
            Dim myText As New CalnotoCad.sTextType(wallSec.Name, 0, pad.y - 1, 0.5, 0, "0", "ByLayer")
            drStateSections.getProject.entities.addLabel(myText)


            index += 1
        Next

        ' Fits the view to all entities with a margin of one third of the widest section.
        If zoomExtend Then drStateSections.zoomToExtend(drStateSections.getProject.entities.getBoundBox, maxSectionDim.x / 3)
    End Sub

    ''' <summary>
    ''' Refills the section, perimeter and segment combo boxes from the model and selects the
    ''' entries that match SelectedSegmentTag.
    ''' </summary>
    Private Sub UpdateFormFromProject()
        CBX_WallSectionCustom.Items.Clear()
        For Each wallSection As WallSectionDx In dxWrapper.internalProject.GlobalProjectDB.WallSectionList
            CBX_WallSectionCustom.Items.Add(wallSection.getName())
        Next

        ' The first section is selected only when at least one section exists.
        If CBX_WallSectionCustom.Items.Count > 0 Then
            CBX_WallSectionCustom.SelectedIndex = 0
        End If

        sw_PerimetersAlreadyUpdating = True
        ComboBoxPerimeters.Items.Clear()
        For Each perimeter As WallPerimeterDx In dxWrapper.internalProject.CurrentModel.WallPerimeterList
            ComboBoxPerimeters.Items.Add(perimeter.Name)
        Next

        Dim containingPerimeter As WallPerimeterDx = dxWrapper.internalProject.CurrentModel.FindWallPerimeterContainingSegmentByTag(SelectedSegmentTag)
        If Not containingPerimeter Is Nothing Then
            SelectedPerimeterIndex = dxWrapper.internalProject.CurrentModel.GetWallPerimeterIndexByTag(containingPerimeter.Tag)
        Else
            ' With no perimeters there is nothing to select, so the segment list is cleared and
            ' the method returns early.
            If dxWrapper.internalProject.CurrentModel.WallPerimeterList.Count = 0 Then
                ComboBoxSegments.Items.Clear()
                sw_PerimetersAlreadyUpdating = False
                Return
            End If
            SelectedPerimeterIndex = 0
            ' Falls back to the first perimeter when no perimeter holds the tag.
            containingPerimeter = dxWrapper.internalProject.CurrentModel.WallPerimeterList(0)
        End If

        ComboBoxPerimeters.SelectedIndex = SelectedPerimeterIndex

        ComboBoxSegments.Items.Clear()
        For Each wseg As WallSegmentDx In containingPerimeter.WallSegments
            ComboBoxSegments.Items.Add(wseg.Name)
        Next

        Dim selectedSegment = dxWrapper.internalProject.CurrentModel.FindSegmentByTag(SelectedSegmentTag)
        Dim SelectedSegmentIndex = containingPerimeter.GetWallPerimeterIndexByTag(SelectedSegmentTag)
        Try
            ' Math.Min only caps the index at the last item. Any exception from setting
            ' SelectedIndex is caught, so the form still opens with the lists filled.
            ComboBoxPerimeters.SelectedIndex = Math.Min(SelectedPerimeterIndex, ComboBoxPerimeters.Items.Count - 1)
            ComboBoxSegments.SelectedIndex = Math.Min(SelectedSegmentIndex, ComboBoxSegments.Items.Count - 1)

        Catch ex As Exception

        End Try
        sw_PerimetersAlreadyUpdating = False

        Dim ws As WallSegmentDx = containingPerimeter.GetWallSegmentByIndex(SelectedSegmentIndex)
    End Sub
End Class
End Namespace
