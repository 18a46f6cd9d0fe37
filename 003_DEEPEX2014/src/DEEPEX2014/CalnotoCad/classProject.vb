' Builds CAD drawings of one design section of a linked project, for side, top, profile and
' pressure views. render is the central method: it replaces the entity collection, reapplies text
' and font settings, and loads layers. It then sizes the layout grid, using a template's XML
' settings when one is selected. Next it draws either the current stage or every stage in a grid,
' moving earlier drawings aside before each new one and labelling each stage. Last it adds layout
' viewports. The section and stage being drawn are picked through setCurrentSection and
' setCurrentSectionStage, whose indexes getCurrentSection reads.
Namespace DEEPEX2014.CalnotoCad
Public Class classProject
    Inherits baseClassProject
    ''' <summary>
    ''' View type codes stored in viewType and passed to render; they choose which rendering routine
    ''' of the current section runs.
    ''' </summary>
    Friend Const VIEW_TYPE_SIDE As Integer = 0
    Friend Const VIEW_TYPE_TOP As Integer = 1
    Friend Const VIEW_TYPE_PROFILE As Integer = 2
    Friend Const VIEW_TYPE_PRESSURE As Integer = 3
    ''' <summary>
    ''' Project whose designSections supply every section and stage; getCurrentSection,
    ''' getMaxSectionIndex and getParentDirectory all read through it, so it must be set by
    ''' importDeepXproject first.
    ''' </summary>
    Friend deepXlink As deepXprojectClass
    Friend currentSectionIndex As Integer 'sezione attualmente visualizzata
    Friend settings As New classProjectSettings
    ''' <summary>
    ''' Read only by render for the pressure view, where the width of the pressure diagrams is this
    ''' value minus the cut-off distance, clamped at zero.
    ''' </summary>
    Friend renderedDiagramsWidth As Double = 0
    Friend viewType As Integer = VIEW_TYPE_SIDE

    ''' <summary>
    ''' Adds one filled dark cyan viewport named exportViewport alongside setting the project name.
    ''' </summary>
    Sub New(_name As String)

        name = _name
        Dim v As New sViewport("exportViewport")
        v.color = eCADColors.DarkCyan
        v.displayFilled = True
        addViewport(v)

    End Sub
    ''' <summary>
    ''' Copies the three text layout options into the current entity collection; render calls it
    ''' after creating a new collection, whose options would otherwise not match settings.
    ''' </summary>
    Friend Sub applySettings(ByRef settings As classProjectSettings)
        entities.settingDimensionTextInline = settings.settingDimensionTextInline
        entities.settingVertTextAlwaysHorizontal = settings.settingVertTextAlwaysHorizontal
        entities.settingVertTextAutoRotate = settings.settingVertTextAutoRotate
    End Sub
    ''' <summary>
    ''' Valid indexes run from 0 to getMaxSectionIndex; currentSectionIndex is used as given.
    ''' </summary>
    Friend Function getCurrentSection() As encapDesignSection
        getCurrentSection = deepXlink.designSections.Item(currentSectionIndex)
    End Function
    Friend Function getMaxSectionIndex() As Integer
        getMaxSectionIndex = deepXlink.designSections.Count - 1
    End Function
    ''' <summary>
    ''' The returned value is Nothing; callers reach the new project through deepXlink.
    ''' </summary>
    Friend Function importDeepXproject(ByRef globalArrays As globalArrayReferenceClass) As deepXprojectClass
        deepXlink = New deepXprojectClass(globalArrays)
        importDeepXproject = Nothing
    End Function
    ''' <summary>
    ''' Reapplies the new section's own stored stage index, so switching sections keeps each
    ''' section's stage. The Boolean result is Nothing, which reads as False.
    ''' </summary>
    Friend Function setCurrentSection(index As Integer) As Boolean
        currentSectionIndex = index
        setCurrentSectionStage(getCurrentSection.currentStageIndex)
        setCurrentSection = Nothing
    End Function
    Friend Function setCurrentSectionStage(index As Integer) As Boolean
        getCurrentSection.currentStageIndex = index
        setCurrentSectionStage = Nothing
    End Function
    Friend Function getParentDirectory() As String
        getParentDirectory = deepXlink.refs.rParentDirectory
    End Function
    ''' <summary>
    ''' Writes both copies of the font name; render replaces entities, so the value kept in settings
    ''' is what render reapplies later.
    ''' </summary>
    Friend Function setDefaultFont(fontFamilyName As String)
        settings.settingDefaultFontFamily = fontFamilyName
        entities.defaultFontFamily = fontFamilyName
        setDefaultFont = Nothing
    End Function
    ''' <summary>
    ''' Both walls give 2, the right wall alone gives 1, and the left wall alone or no wall gives 0.
    ''' </summary>
    Friend Function getWallsToDraw() As Integer
        If settings.flagProfileRenderLeftWall = True And settings.flagProfileRenderRightWall = True Then Return 2
        If settings.flagProfileRenderRightWall = True Then Return 1
        Return 0
    End Function
    ''' <summary>
    ''' TemporaryFilesDirectory is concatenated with the folder name without a separator. On a
    ''' missing file the returned sentinel string fails IO.File.Exists, which render uses to drop
    ''' the template.
    ''' </summary>
    Friend Function getFilenameInFolder(name As String, specialfolderName As String, extension As String) As String
        Dim str As String = GetDeepEXDocumentsFolder() + "\"
        Dim str2 As String = str + TemporaryFilesDirectory + specialfolderName
        Dim tmpString As String

        tmpString = str2 + "\" + name + extension

        If IO.File.Exists(tmpString) Then Return tmpString

        Return "\\not found\\"
    End Function
    ''' <summary>
    ''' Only dxftemplates (any case) is handled; any other folder name yields an empty list.
    ''' </summary>
    Friend Function getDirList(folderName As String, onlySetupItems As Boolean) As List(Of String)
        Dim str As String = GetDeepEXDocumentsFolder() + "\"
        Dim _list As New List(Of String)

        Select Case folderName.ToLower
            Case "dxftemplates"
                Dim str2 As String = str + TemporaryFilesDirectory + "DXFtemplates"

                ' Creating the folder first lets GetFiles succeed on an empty or new setup.
                IO.Directory.CreateDirectory(str2)

                Dim _tmpList() As String = IO.Directory.GetFiles(str2, "*.dxf")

                For index = 0 To _tmpList.Length - 1
                    If onlySetupItems Then
                        ' A template counts as set up only when a sibling file named like
                        ' "x.dxf.xml" exists, the same name render loads through
                        ' getFilenameInFolder.
                        If IO.File.Exists(_tmpList(index) + ".xml") Then
                            _list.Add(_tmpList(index))
                        End If
                    Else
                        _list.Add(_tmpList(index))
                    End If
                Next

        End Select

        Return _list
    End Function
    ''' <summary>
    ''' Blocks, then linear dimensions, then angular dimensions are painted after the base drawing,
    ''' so later ones appear on top.
    ''' </summary>
    Public Overrides Sub draw(ByRef surf As System.Drawing.Graphics)
        MyBase.draw(surf)
        entities.drawSimpleBlocks(surf, prState)
        entities.drawLinearDimensions(surf, prState)
        entities.drawAngularDimensions(surf, prState)
    End Sub
    Friend Function render(setViewType As Integer, keepLayers As Boolean, ByRef P3 As Project3D_Deep) As Boolean
        ' Tests the viewType left by the previous call, since setViewType is stored only after
        ' layers are set up; its drawing goes into the collection replaced just below.
        If viewType = VIEW_TYPE_PRESSURE Then getCurrentSection.renderPressuresView(Me, 0, P3)

        Dim ct As Collection
        ' Layers are saved before the collection is replaced, so keepLayers can put them back.
        ct = entities.layers
        entities = New classEntitiesCollection
        applySettings(settings)

        If settings.settingFlagUseCustomFont = True Then
            entities.addPrivateFont(ParentDirectory + "TXTdata\DxfRes\" + "ARCHITEC.ttf")
        Else
            setDefaultFont(settings.settingDefaultFontFamily)
        End If

        blockDefinitions.Clear()
        If keepLayers = True Then
            entities.layers = ct
        Else
            ' The layer definition file is chosen by the project name; any unlisted name uses the
            ' default file.
            Select Case name
                Case "dxfViewTop"
                    initLayersFromFile(entities, _
                                 ParentDirectory + "TXTdata\DxfRes\LAYERDEF\LAYERDEF_TOP.txt")
                Case "dxfViewProfile"
                    initLayersFromFile(entities, _
                                 ParentDirectory + "TXTdata\DxfRes\LAYERDEF\LAYERDEF_PROFILE.txt")
                Case "dxfViewPressure"
                    initLayersFromFile(entities, _
                                 ParentDirectory + "TXTdata\DxfRes\LAYERDEF\LAYERDEF_PRESSURES.txt")
                Case Else
                    initLayersFromFile(entities, _
                                ParentDirectory + "TXTdata\DxfRes\LAYERDEF\LAYERDEF_default.txt")
            End Select
        End If


        viewType = setViewType

        ' The code treats vertical spacing as negative: vspace is later compared with -diagHtInPts
        ' and negated before division. With Top 0 and Bottom -20, baseTop is 1.5, viewHeight -21.5
        ' and vspace -23.65.
        Dim baseTop As Double = getCurrentSection.thisSection.ProjectInfo.Top + 1.5
        Dim baseTxtHt As Double = settings.baseTxtHt
        Dim viewHeight As Double = getCurrentSection.thisSection.ProjectInfo.Bottom - baseTop
        Dim viewWidth As Double = getCurrentSection.thisSection.ProjectInfo.Right - getCurrentSection.thisSection.ProjectInfo.Left

        Dim vspace As Double = (viewHeight * 1.1)
        ' Equals twice the cut-off distance plus 40 text heights; cut-off 10 and text height 0.25
        ' give 30. The side view replaces it with section width plus 40 text heights.
        Dim hspace As Double = (settings.settingCutOffDistance * 2 + 3 * baseTxtHt * 5 + baseTxtHt * 5 + baseTxtHt * 20)

        ' Starts as the template flag and is cleared when the template XML is missing; it then
        ' gates the per-page shift in the stage loop.
        Dim flagUToXL As Boolean = settings.settingUseTemplate
        Dim diagHtInPts As Double
        Dim diagWidthInPts As Double

        Dim multiPageFlag As Boolean
        Dim columns As Integer
        Dim selectedColumns As Integer
        Dim pressureDiagramsWidth As Double
        Dim rows As Integer
        Dim restRows As Double
        Dim labelX As Double
        Dim labelY As Double

        'for now, don't add a viewport for every view: the file will become too massive.
        resetViewports()

        ' Without a usable template, diagHtInPts and diagWidthInPts stay 0.
        Dim ptrTemplateSettings As New templateSettings '< settings file associated to the selected template
        If settings.settingUseTemplate Then
            Dim fname As String = getFilenameInFolder(settings.settingTemplateName, "DXFtemplates", ".dxf.xml")
            Dim tmpTemplateSettings As New templateSettings
            Dim multiplicatorTemplateSizeToExportInches As Double = 1
            If IO.File.Exists(fname) Then
                ptrTemplateSettings = tmpTemplateSettings.importFromXML(fname)

                Dim pageMarginInBaseUnits As Double = settings.baseTxtHt * settings.scaleToBaseTextHtFactor * 5
                ' Text height 2.5 and scale factor 100 give 25 base units.
                Dim oneMeterInBaseUnits As Double = (settings.baseTxtHt * 1000) / settings.scaleToBaseTextHtFactor

                ' creationUnits 0 divides template sizes by 1000, or 304.8 under the imperial
                ' system; creationUnits 1 divides by 12, or about 39.37 under metric; any other
                ' value divides by 1.
                If ptrTemplateSettings.creationUnits = 0 Then
                    multiplicatorTemplateSizeToExportInches = 1000
                    If Project3D.GeneralInfo.UnitSystem = UnitSystem.Imperial Then
                        multiplicatorTemplateSizeToExportInches *= 0.3048
                    End If
                Else
                    If ptrTemplateSettings.creationUnits = 1 Then
                        multiplicatorTemplateSizeToExportInches = 12
                        If Project3D.GeneralInfo.UnitSystem = UnitSystem.Metric Then
                            multiplicatorTemplateSizeToExportInches *= 3.2808399
                        End If
                    End If
                End If

                ' A viewport width of 400 with divisor 1000 and 25 base units gives 10.
                diagWidthInPts = (ptrTemplateSettings.viewportWidth / multiplicatorTemplateSizeToExportInches) * _
                                 (oneMeterInBaseUnits)
                diagHtInPts = (ptrTemplateSettings.viewportHeight / multiplicatorTemplateSizeToExportInches) * _
                                 (oneMeterInBaseUnits)


            Else
                flagUToXL = False
            End If
        End If

        ' The top view never renders all stages and leaves columns at 0.
        Select Case viewType
            Case VIEW_TYPE_SIDE
                multiPageFlag = settings.settingDsRenderAllStages
                columns = settings.settingDsColumns
                hspace = getCurrentSection.thisSection.ProjectInfo.Right - getCurrentSection.thisSection.ProjectInfo.Left + baseTxtHt * 40
            Case VIEW_TYPE_TOP
                multiPageFlag = False
            Case VIEW_TYPE_PROFILE
                multiPageFlag = settings.settingProfileRenderAllStages
                columns = settings.settingProfileColumns
            Case VIEW_TYPE_PRESSURE
                multiPageFlag = settings.settingPressureRenderAllStages
                columns = settings.settingPressureColumns

                pressureDiagramsWidth = Math.Max(renderedDiagramsWidth - settings.settingCutOffDistance, 0)

        End Select

        If settings.settingUseTemplate Then
            ' In one-viewport or single-stage layouts the cell grows to at least the template
            ' viewport size. Otherwise rows and columns are counted to fit on one page: diagram
            ' height 60 and vspace -23.65 give 2 rows with 12.7 left over.
            If settings.settingSingleViewport = True Or multiPageFlag = False Then
                vspace = Math.Min(vspace, -diagHtInPts)
                hspace = Math.Max(hspace, diagWidthInPts)
                selectedColumns = columns
            Else
                rows = CInt(Math.Floor(diagHtInPts / -vspace))
                restRows = diagHtInPts - (rows * Math.Abs(vspace))

                If rows = 0 Then rows = 1

                columns = CInt(Math.Floor(diagWidthInPts / (hspace + pressureDiagramsWidth)))
                If columns = 0 Then columns = 1
                selectedColumns = 1
            End If
        End If

        If multiPageFlag = False Then
            Select Case viewType
                Case VIEW_TYPE_SIDE
                    getCurrentSection.render(Me, getCurrentSection.currentStageIndex, P3)
                Case VIEW_TYPE_TOP
                    getCurrentSection.renderTopView(Me, getCurrentSection, settings.settingNumElementsWallView, P3)
                Case VIEW_TYPE_PROFILE
                    getCurrentSection.renderProfile(Me, getCurrentSection.currentStageIndex, P3)
                Case VIEW_TYPE_PRESSURE
                    getCurrentSection.renderPressuresView(Me, getCurrentSection.currentStageIndex, P3)
            End Select
        Else
            Dim tColumn As Integer 'current column in each page

            ' Offsets the starting column so a partial row ends up last. With stages 0 to 4 and 3
            ' columns, 5 Mod 3 is 2, so tColumn starts at 1.
            tColumn = columns - (getCurrentSection.thisSection.GetNumberOfStages + 1) Mod columns

            Dim totStages As Integer = getCurrentSection.thisSection.GetNumberOfStages

            Dim maxPageRows As Integer = totStages \ columns
            Dim stagesPerPage As Integer = (columns * rows)

            ' Stages are drawn from last to first, each at the origin, after shifting everything
            ' drawn before it. With 5 stages and 3 columns, stages 0, 1 and 2 end at x 0, hspace
            ' and 2·hspace, and stages 3 and 4 end one vspace step away at x 0 and hspace.
            For stage = totStages To 0 Step -1

                Dim tmpPrimo As Integer
                Dim tmpSecondo As Integer


                ' While the row has room, earlier drawings move one cell right; at a row end they
                ' move back columns-1 cells and one row by vspace, and the column count restarts.
                If tColumn < columns Then
                    tmpPrimo = 1
                    tmpSecondo = 0
                Else
                    tmpPrimo = -(columns - 1)
                    tmpSecondo = 1
                    tColumn = 0

                    If settings.settingSingleViewport = False And flagUToXL Then
                        ' With templates and several viewports, when stage+1 is a multiple of the
                        ' stages per page, everything also moves by the unused page height so
                        ' pages stay aligned.
                        If ((stage + 1) Mod stagesPerPage) = 0 Then
                            entities.moveAll(0, -restRows, 0)
                        End If
                    End If
                End If


                Select Case viewType
                    Case VIEW_TYPE_SIDE
                        entities.moveAll(hspace * tmpPrimo, vspace * tmpSecondo, 0)
                        getCurrentSection.render(Me, stage, P3)
                        labelX = getCurrentSection.thisSection.ProjectInfo.Left
                        labelY = getCurrentSection.thisSection.ProjectInfo.Top
                    Case VIEW_TYPE_PROFILE
                        entities.moveAll(hspace * tmpPrimo, vspace * tmpSecondo, 0)
                        getCurrentSection.renderProfile(Me, stage, P3)
                        labelX = -settings.settingCutOffDistance
                        If settings.flagProfileRenderRightWall Then
                            labelX += getCurrentSection.thisSection.Staging(1).MyWall.X
                        End If
                        labelY = getCurrentSection.thisSection.ProjectInfo.Top
                    Case VIEW_TYPE_PRESSURE
                        entities.moveAll((hspace + pressureDiagramsWidth) * tmpPrimo, vspace * tmpSecondo, 0)
                        getCurrentSection.renderPressuresView(Me, stage, P3)
                        labelX = -settings.settingCutOffDistance
                        If settings.flagProfileRenderRightWall Then
                            labelX += getCurrentSection.thisSection.Staging(1).MyWall.X
                        End If
                        labelY = getCurrentSection.thisSection.ProjectInfo.Top
                End Select

                ' Labels are added after each render, so later moveAll calls carry them along with
                ' their stage. Stage names come from the first staging entry.
                Dim tstr As String = getCurrentSection.thisSection.Staging(0).S(stage).Name
                Dim t As New sTextType(tstr, labelX, labelY, baseTxtHt * 4, 0, "0", "ByLayer")
                entities.addLabel(t)

                tColumn += 1
            Next

        End If

        ' Viewports are built only when drawing viewports is enabled and a template is selected.
        If settings.settingDrawViewports And settings.settingUseTemplate Then
            'l'origine da cui inizia l'area in cui stampare le prospettive
            Dim viewportBaseX As Double
            Dim viewportBaseY As Double

            Select Case viewType
                Case VIEW_TYPE_SIDE
                    ' Centres the hspace by vspace cell on the view: left 0, width 30 and hspace
                    ' 40 give -5. The top view leaves the base at 0.
                    viewportBaseX = getCurrentSection.thisSection.ProjectInfo.Left - (hspace - viewWidth) / 2
                    viewportBaseY = baseTop - (-vspace - viewHeight) / 2
                Case VIEW_TYPE_TOP
                Case VIEW_TYPE_PROFILE
                    viewportBaseX = -settings.settingCutOffDistance - (hspace - settings.settingCutOffDistance * 2) / 2
                    If settings.flagProfileRenderRightWall Then
                        viewportBaseX += getCurrentSection.thisSection.Staging(1).MyWall.X 'offset x for second wall if rendered
                    End If
                    viewportBaseY = baseTop - (-vspace - viewHeight) / 2
                Case VIEW_TYPE_PRESSURE
                    viewportBaseX = -settings.settingCutOffDistance + pressureDiagramsWidth - _
                                    (hspace + pressureDiagramsWidth - settings.settingCutOffDistance * 2) / 2
                    If settings.flagProfileRenderRightWall Then
                        viewportBaseX += getCurrentSection.thisSection.Staging(1).MyWall.X + pressureDiagramsWidth
                    End If
                    viewportBaseY = baseTop - (-vspace - viewHeight) / 2
            End Select


            'le viewports vanno calcolate lungo gli spazi di HSPACE e VSPACE
            Dim viewportColumn As Integer = 0
            Dim viewportRow As Integer = 0
            Dim viewportBaseStageX As Double = 0
            Dim viewportPageIndex As Integer = 1

            Dim viewportVspace As Double = Math.Min(vspace, -diagHtInPts)
            Dim totStages As Integer
            totStages = getCurrentSection.thisSection.GetNumberOfStages
            Dim currentRestColumns As Double

            ' With several viewports, totStages becomes a page count. It is stages divided by
            ' stages per page, or 1 when rows is 0 because the grid branch did not run.
            If settings.settingSingleViewport = False Then
                currentRestColumns = (rows - 1) * vspace - restRows / 2
                If rows <> 0 Then
                    totStages = totStages \ (columns * rows)
                Else
                    totStages = 1
                End If
            End If

            ' Adds one viewport per iteration until viewportPageIndex passes totStages, so at most
            ' totStages+1 viewports, named layout_1, layout_2 and so on.
            If multiPageFlag Then
                For index As Integer = getCurrentSection.thisSection.GetNumberOfStages To 0 Step -1

                    Dim vp As New sViewport("layout_" + CStr(viewportPageIndex))
                    If viewType = VIEW_TYPE_PRESSURE And settings.settingSingleViewport = False Then
                        If settings.flagProfileRenderRightWall = True Then
                            vp.setViewportByPointAndSize(New sVertexType(viewportBaseX + pressureDiagramsWidth * (viewportColumn + 0.5) - hspace, _
                                                                         currentRestColumns + viewportBaseStageX + viewportBaseY, 0), diagWidthInPts, diagHtInPts)
                        Else
                            vp.setViewportByPointAndSize(New sVertexType( _
                                                         -hspace + viewportBaseX + pressureDiagramsWidth * (viewportColumn + 1) + (hspace * columns - diagWidthInPts) / 2, _
                                                        currentRestColumns + viewportBaseStageX + viewportBaseY, 0), _
                                                        diagWidthInPts, diagHtInPts)
                        End If
                    Else
                        vp.setViewportByPointAndSize(New sVertexType(hspace * viewportColumn + viewportBaseX + pressureDiagramsWidth * (viewportColumn - 1), _
                                                        currentRestColumns + viewportBaseStageX + viewportBaseY, 0), _
                                                        diagWidthInPts, diagHtInPts)
                    End If


                    vp.color = eCADColors.DarkCyan
                    vp.displayFilled = True
                    vp.exportableAsLayout = True
                    vp.displayName = True
                    viewports.Add(vp.name, vp)

                    viewportColumn += 1
                    ' After selectedColumns viewports the row advances by at least the diagram
                    ' height. In the paged case selectedColumns is 1, so each page viewport gets
                    ' its own row.
                    If viewportColumn >= selectedColumns Then
                        viewportColumn = 0
                        viewportRow += 1
                        viewportBaseStageX = viewportVspace * viewportRow
                    End If

                    If viewportPageIndex > totStages Then
                        Exit For
                    End If

                    viewportPageIndex += 1

                Next
            Else
                ' A single stage gets one viewport exactly one hspace by -vspace cell in size,
                ' centred on the section.
                Dim vp As New sViewport("layout_" + CStr(viewportPageIndex))

                vp.setViewportByPointAndSize(New sVertexType(hspace * viewportColumn + getCurrentSection.thisSection.ProjectInfo.Left - (hspace - viewWidth) / 2, _
                                                        vspace * viewportRow + baseTop - (-vspace - viewHeight) / 2, 0), _
                                                        hspace, -vspace)

                vp.color = eCADColors.DarkCyan
                vp.displayFilled = True
                vp.exportableAsLayout = True
                vp.displayName = True
                viewports.Add(vp.name, vp)

            End If
        End If
    End Function

End Class

End Namespace
