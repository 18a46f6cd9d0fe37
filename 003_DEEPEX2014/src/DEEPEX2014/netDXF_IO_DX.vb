Imports netDxf.Blocks
Imports netDxf
Imports DEEPEX2014.CalnotoCad

Namespace DEEPEX2014
Partial Friend Class netDXF_IO_DX
    Inherits CalnotoCad.netDXF_IO

    ''' <summary>
    ''' Starts from an empty document, optionally copies blocks and layout entities from a template
    ''' and adds one paper layout per exportable viewport, then writes the drawing. Save errors end
    ''' in a message box, not an exception.
    ''' </summary>
    Public Overrides Sub export(pr As classProject, fname As String, baseTxtHt As Double)
        Dim dxfDoc As New netDxf.DxfDocument
        Dim bboxMM As RectangleF

        dxfDoc.Viewport.ShowGrid = False

        '-----------------------------------------------------------------------------------------------------------
        'setting text height according to 1:100 scale.
        Dim refScale As String = "Model"

        ' baseTxtHt is recomputed below from the settings, replacing the value passed in. With 2.5
        ' and a factor of 25 it becomes 2.5 * 1000 / 25 = 100, and the scale label then reads
        ' "Scale 1:100".
        Dim bboxDwgMM As Double

        'rescaling text height in case of scale different from 1:100
        baseTxtHt = pr.settings.baseTxtHt * 1000 / pr.settings.scaleToBaseTextHtFactor
        '=======================================================================================================================================
        '======          EXPORTING WITH TEMPLATE
        '=======================================================================================================================================
        If pr.settings.settingUseTemplate Then
            Dim fnameTemplate As String
            Dim fnameTemplateSettings As String

            fnameTemplate = pr.getFilenameInFolder(pr.settings.settingTemplateName, "DXFtemplates", ".dxf")
            fnameTemplateSettings = pr.getFilenameInFolder(pr.settings.settingTemplateName, "DXFtemplates", ".dxf.xml")

            ' Both the settings file and the .dxf path are checked against the not-found marker.
            If fnameTemplateSettings <> "\\not found\\" AndAlso fnameTemplate <> "\\not found\\" Then
                'template file and settings file exist
                Dim docModelTemplate As DxfDocument = DxfDocument.Load(fnameTemplate)
                Dim modelTemplateSettings As templateSettings = New templateSettings().importFromXML(fnameTemplateSettings)

                Dim tLayoutName As String = modelTemplateSettings.name
                If tLayoutName = "" Then tLayoutName = "No Name Layout"

                'Set the active layout
                Dim layoutUsed As String = modelTemplateSettings.layoutUsed
                '
                Try
                    ' If the layout cannot be activated, the template keeps its current active
                    ' layout, and that layout is the one whose entities are copied below.
                    docModelTemplate.ActiveLayout = layoutUsed
                Catch ex As Exception
                End Try

                ' === importing block attributes ============================================================================================================
                For Each att In docModelTemplate.AttributeDefinitions
                Next

                ' === importing the model and paper space from the template file ==================================================================
                '
                For Each tBlock As Block In docModelTemplate.Blocks
                    ' In DXF, names starting with "*" are reserved for model space, paper space
                    ' and anonymous blocks, so these are never copied.
                    If Left(tBlock.Name, 1) = "*" Then
                        Continue For
                    Else
                        Try
                            Dim newBlkTemplate = DirectCast(tBlock.Clone, Block)
                            dxfDoc.Blocks.Add(newBlkTemplate)
                        Catch ex As Exception
                            'Catched error here: If a block as the same name an existing graphic block it crashes 
                        End Try
                    End If
                Next
                '
                '=========================================================================================================================================
                ' Importing the layout of the currentTemplate
                Dim currentTemplateLayout As List(Of netDxf.DxfObject) = docModelTemplate.Layouts.GetReferences(docModelTemplate.ActiveLayout)
                ' This ratio divides the viewport size and both label font sizes below, so it must
                ' not be zero.
                Dim dwgPaperMarginR = modelTemplateSettings.paperToRealRatio
                Dim savingUnits As Double = 1
                ' For a metric template, savingUnits is 1000, or 1000 * 0.3048 = 304.8 when
                ' UnitSystem is 1. For an imperial template it is 12, or 12 / 0.3048 (about 39.37)
                ' when UnitSystem is 2. Any other value leaves it at 1.
                If modelTemplateSettings.creationUnits = templateSettings.VALUE_UNITS_METRIC Then
                    savingUnits = 1000
                    If Project3D.GeneralInfo.UnitSystem = 1 Then savingUnits *= 0.3048
                ElseIf modelTemplateSettings.creationUnits = templateSettings.VALUE_UNITS_IMPERIAL Then
                    savingUnits = 12
                    If Project3D.GeneralInfo.UnitSystem = 2 Then savingUnits *= 1 / 0.3048
                End If
                '

                'bboxDwgMM will contain the viewdport size (creation value from sizets) to be used for the label positining and
                bboxDwgMM = (modelTemplateSettings.viewportWidth / savingUnits) * baseTxtHt


                Dim paperWidth As Double
                Dim paperHeight As Double
                Dim marginLeftRight As Double
                Dim marginTopBottom As Double
                Dim plotSettingsPaperUnits As Integer

                ' Imperial template sizes are multiplied by 25.4, e.g. an 11 in paper edge becomes
                ' 279.4.
                If modelTemplateSettings.creationUnits = templateSettings.VALUE_UNITS_IMPERIAL Then
                    paperWidth = modelTemplateSettings.paperWidth * 25.4 ' to be in mm
                    paperHeight = modelTemplateSettings.paperHeight * 25.4 ' to be in mm
                    marginLeftRight = modelTemplateSettings.paperMarginX * 25.4
                    marginTopBottom = modelTemplateSettings.paperMarginY * 25.4
                    plotSettingsPaperUnits = Objects.PlotPaperUnits.Milimeters
                Else
                    paperWidth = modelTemplateSettings.paperWidth
                    paperHeight = modelTemplateSettings.paperHeight
                    marginLeftRight = modelTemplateSettings.paperMarginX
                    marginTopBottom = modelTemplateSettings.paperMarginY
                    ' DXF plot settings hold paper size and margins in millimetres whatever this
                    ' flag says; it only picks the units the page setup is shown in.
                    plotSettingsPaperUnits = Objects.PlotPaperUnits.Inches
                End If

                Dim plotSettings As New Objects.PlotSettings
                plotSettings.PaperSize = New Vector2(paperHeight, paperWidth)
                plotSettings.LeftMargin = marginLeftRight
                plotSettings.RightMargin = marginLeftRight
                plotSettings.BottomMargin = marginTopBottom
                plotSettings.TopMargin = marginTopBottom

                plotSettings.PaperUnits = CType(plotSettingsPaperUnits, Objects.PlotPaperUnits)
                plotSettings.PaperSizeName = "DEEPX_Custom"

                Dim counter As Integer = 0
                ' The "sheet x of y" total counts only the exportable viewports.
                Dim sheetCount As Integer = Enumerable.Count(pr.viewports, Function(kv) kv.Value.exportableAsLayout)
                For Each vp As KeyValuePair(Of String, sViewport) In pr.viewports
                    Dim cv As sViewport = vp.Value
                    Dim cVPname As String = vp.Key
                    If Not cv.exportableAsLayout Then Continue For

                    ' Only exportable viewports advance the counter, so sheets are numbered 1, 2,
                    ' ... among those alone.
                    counter += 1
                    'Details of viewport: position, anchor position, scale (1:5 / 1:100)
                    Dim vpAnchorX As Double = cv.origin.x  ' the anchor (lower left corner the viewpoints) is the beginning if the frame of the current layer
                    Dim vpAnchorY As Double = cv.origin.y  ' the anchor (lower left corner the viewpoints) is the beginning if the frame of the current layer

                    '11 Try to set the active viewport: in particular with Ucancam templates there is a viewport with the black frame and the text on top of all the other,
                    'netDxf starts the search for empty and available areas of the dxf template from that point and it fails
                    'NOTE!!!!  **************  IT IS UNDERSTOOD THAT ONLY THE FIRST LAYOUT (VIEWPORT) CAN HAVE THE TEXT ON TOP
                    Try
                        ' Reuses a layout that already has this name. Otherwise it creates one
                        ' from the shared plot settings, centred on the template paper size.
                        dxfDoc.ActiveLayout = cv.name
                    Catch ex As Exception
                        Dim dwgt As New netDxf.Objects.Layout(cv.name)
                        dwgt.PlotSettings = plotSettings
                        dwgt.Viewport.ViewHeight = modelTemplateSettings.paperHeight
                        dwgt.Viewport.ViewCenter = New Vector2(modelTemplateSettings.paperWidth / 2, modelTemplateSettings.paperHeight / 2)
                        dxfDoc.Layouts.Add(dwgt)
                        dxfDoc.ActiveLayout = dwgt.Name
                    End Try


                    '========================================================================================================
                    '1 Adding the DXF viewport (the WIEW PORT, not the layout)
                    Dim vp1 As New netDxf.Entities.Viewport
                    'just calculating the width and the height in dwg units starting from cm *10 and from screen pixel
                    Dim htDwgMM As Double = (cv.height) * (baseTxtHt * 1) / dwgPaperMarginR

                    ' Model extent shown equals viewport size times baseTxtHt over the ratio. A
                    ' width of 200 with baseTxtHt 100 and ratio 1 gives 20000 drawing units.
                    Dim wdDwgMM As Double = (cv.width) * (baseTxtHt * 1) / dwgPaperMarginR


                    ' The paper-side viewport size always comes from the template, whatever the
                    ' size of the viewport being exported.
                    vp1.Width = modelTemplateSettings.viewportWidth / dwgPaperMarginR
                    vp1.Height = modelTemplateSettings.viewportHeight / dwgPaperMarginR


                    ' It is still a mystery the centerX,Y, used to drived the left bottom X and Y coordinates
                    vp1.Center = New Vector3((modelTemplateSettings.viewportLeft + vp1.Width / 2),  ' VIEWPORT bottom X, centerX, needed to calculate the LL bottom coordinates
                                         (modelTemplateSettings.viewportBottom + vp1.Height / 2),  ' VIEWPORT bottom Y, centerY, needed to calculate the LL bottom coordinates
                                         0)

                    'Setting the viewport size/ this is the reference object on screen which contains the other
                    vp1.ViewCenter = New Vector2(cv.origin.x + wdDwgMM / 2, cv.origin.y + htDwgMM / 2)

                    vp1.ViewHeight = htDwgMM
                    ' Entities go to the layout made active above, so that layout must be
                    ' activated before the viewport and labels are added.
                    dxfDoc.AddEntity(vp1)

                    'configuration step (one time for each layout!!)
                    '3 Adding the label: scale to the viewport (how to set the attributes value from the xml settings file)
                    ' Add label for scale 
                    ' The position of this step must be reviewed in function of a new configuration file to be exported together with the template
                    If modelTemplateSettings.labelScaleUse Then
                        Dim labelPos As New Vector2(modelTemplateSettings.labelScalePosX, modelTemplateSettings.labelScalePosY)
                        ' The format {0:0} rounds to an integer, e.g. 99.6 prints as "Scale
                        ' 1:100".
                        Dim labelText As String = String.Format("Scale 1:{0:0}", baseTxtHt)
                        Dim labelScale As New netDxf.Entities.Text(labelText, labelPos, modelTemplateSettings.labelScaleFontSize / dwgPaperMarginR)
                        dxfDoc.AddEntity(labelScale)
                    End If

                    '4 Adding label for "sheet x of y"
                    If modelTemplateSettings.labelPageCounterUse Then
                        Dim labelPos As New Vector2(modelTemplateSettings.labelPageCounterPosX, modelTemplateSettings.labelPageCounterPosY)
                        Dim labelText As String = String.Format("Sheet {0:0} of {1:0}", counter, sheetCount)
                        Dim labelCounter As New netDxf.Entities.Text(labelText, labelPos, modelTemplateSettings.labelPageCounterFontSize / dwgPaperMarginR)
                        dxfDoc.AddEntity(labelCounter)
                    End If

                    '5
                    For Each tDO As DxfObject In currentTemplateLayout
                        ' Template entities are copied again for every exported layout.
                        If TypeOf tDO Is Entities.Insert Then
                            Dim dxfTempltBlock As Entities.Insert = DirectCast(tDO, Entities.Insert)
                            ' A template Insert refers to the template's own block, so it is
                            ' rebuilt on the output document's block of the same name. Only the
                            ' position is carried over.
                            Dim posForInsert As Block = dxfDoc.Blocks(dxfTempltBlock.Block.Name)

                            If posForInsert IsNot Nothing Then
                                Dim ip = New Vector3(dxfTempltBlock.Position.X, dxfTempltBlock.Position.Y, dxfTempltBlock.Position.Z)
                                Dim bInsert = New Entities.Insert(posForInsert, ip)

                                dxfDoc.AddEntity(bInsert)
                            End If

                        ElseIf TypeOf tDO Is Entities.Viewport Then
                            ' imported later
                        Else
                            ' Objects that are not entities, or that fail to clone or add, are
                            ' dropped without notice.
                            Try
                                Dim temperror As Entities.EntityObject = CType(CType(tDO, Entities.EntityObject).Clone, Entities.EntityObject)
                                dxfDoc.AddEntity(temperror)
                            Catch ex As Exception
                            End Try
                        End If
                    Next
                Next
            End If
        End If
        '
        exportToDoc(pr, dxfDoc, refScale, baseTxtHt)
        '
        bboxMM = pr.entities.getBoundBox()
        ' Centres the model-space view on the bounding box of everything exported, with its height
        ' as the view height.
        Dim centerX As Double = bboxMM.Left + bboxMM.Width / 2
        Dim centerY As Double = bboxMM.Top + bboxMM.Height / 2
        dxfDoc.Viewport.ViewHeight = pr.entities.getBoundBox.Height
        dxfDoc.Viewport.ViewCenter = New Vector2(centerX, centerY)
        '
        '
        Try
            ' The second argument selects binary output, so the file is written as ASCII DXF.
            dxfDoc.Save(fname, False)
        Catch ex As Exception
            ' The error is only shown to the user, so the caller gets no sign that the file was
            ' not written.
            MsgBox(ex.Message.ToString, MsgBoxStyle.Exclamation, "Problem exporting")
        End Try
    End Sub
End Class
End Namespace
