' Builds the drawing states drState1 to drState4 for the form's four DXF drawing views, fills
' their shared settings controls, and stores each view's settings and layer list in one XML file.
' The parameterless constructor calls init, which reads that file once through loadSettings and
' passes the result, which may be Nothing, to each of the four view initializers in turn.
' initControls and initSettingsControls only read the four drawing states, so they must run after
' the view initializers. saveSettings writes the same file that loadSettings reads, keeping the
' previous copy as a .bak file. Load and VisibleChanged switch MOD_DeepSpeech.VoiceOffForForm on
' and off.
Imports System.IO
Imports System.Xml
Imports DEEPEX2014.CalnotoCad

Namespace DEEPEX2014
Partial Public Class FRM_DXFview
    Inherits System.Windows.Forms.Form


    Public Sub Form_loading(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        ' The flag is set once, when the form first loads, and is cleared only in
        ' Form_VisibleChanged when the form becomes hidden.
        MOD_DeepSpeech.VoiceOffForForm = True

    End Sub

    Public Sub Form_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.VisibleChanged

        If Me.Visible = False Then
            MOD_DeepSpeech.VoiceOffForForm = False

        End If

    End Sub


    ''' <summary>
    ''' This overload never calls init, so drState1 to drState4 are not created here; it only builds
    ''' and localizes the controls and hands the form to AddControlFormToXml with the given document
    ''' and element.
    ''' </summary>
    Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)

        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Runs InitFormLocale before init, so the controls are localized before init fills them from
    ''' the drawing states.
    ''' </summary>
    Public Sub New()


        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale()
        ' Add any initialization after the InitializeComponent() call.
        Me.init()

    End Sub

    ''' <summary>
    ''' Any exception from localization is swallowed, so the form still opens with its designer
    ''' texts.
    ''' </summary>
    Private Sub InitFormLocale()
        Try
            MOD_Localization.InitFormLocale(Me)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Loads the settings from XMl
    ''' </summary>
    ''' <returns>The loaded settings file</returns>
    Friend Function loadSettings() As DeepXdxfSettings
        ' A fresh instance is needed only so the serializer can take its type; it is returned only
        ' after a successful deserialize replaces it.
        Dim data As New DeepXdxfSettings

        Dim outputFolder As String = GetDeepEXDocumentsFolder() + "\"

        ' The path is the documents folder, a backslash, TemporaryFilesDirectory, then
        ' DXFsettings\viewSettings.xml, which is the same file saveSettings writes.
        Dim settingsFileName As String = outputFolder + TemporaryFilesDirectory + "DXFsettings\viewSettings.xml"

        If System.IO.File.Exists(settingsFileName) Then 'read existing data
            Try

                Dim Reader2 As System.Xml.Serialization.XmlSerializer = New System.Xml.Serialization.XmlSerializer(data.GetType())
                Using Tr2 As StreamReader = New StreamReader(settingsFileName)

                    data = CType(Reader2.Deserialize(Tr2), DeepXdxfSettings)
                End Using

                Return data

            Catch ex As Exception


                ' A file that exists but cannot be read or deserialized is treated like a missing
                ' file; the view initializers then render without saved settings.
                Return Nothing

            End Try
        Else

            Return Nothing


        End If

    End Function

    Friend Function saveSettings() As Boolean
        Dim outputFolder As String = GetDeepEXDocumentsFolder() + "\"

        Dim settingsDir As String = outputFolder + TemporaryFilesDirectory + "DXFsettings"

        Dim settingsFileName As String = settingsDir + "\viewSettings.xml"
        ' CreateDirectory does nothing if the folder already exists; it sits outside the Try, so a
        ' failure here raises an exception instead of returning False.
        System.IO.Directory.CreateDirectory(settingsDir)

        Try


            If System.IO.File.Exists(settingsFileName) Then
                ' File.Move throws if the target already exists, so any older backup is deleted
                ' first; only one generation of backup is kept.
                If System.IO.File.Exists(settingsFileName & ".bak") Then
                    System.IO.File.Delete(settingsFileName & ".bak")
                End If
                ' From here on, if writing fails, the previous settings remain only in the .bak
                ' file, and loadSettings never reads that file.
                System.IO.File.Move(settingsFileName, settingsFileName & ".bak")
            End If


            Dim collector As New classEntitiesCollection
            ' The settings objects are taken from the live projects of the four views, and each
            ' layer collection is turned into a list by classEntitiesCollection.getLayersList;
            ' loadSettings does not check versionString or versionNumber.
            Dim toBeSaved As New DeepXdxfSettings With {.versionString = "DeepXsettings",
                                                                            .versionNumber = 100.0,
                                                                            .view1settings = drState1.getProject().settings,
                                                                            .view2settings = drState2.getProject().settings,
                                                                            .view3settings = drState3.getProject().settings,
                                                                            .view4settings = drState4.getProject().settings,
                                                                            .view1layers = collector.getLayersList(drState1.getProject().entities.layers),
                                                                            .view2layers = collector.getLayersList(drState2.getProject().entities.layers),
                                                                            .view3layers = collector.getLayersList(drState3.getProject().entities.layers),
                                                                            .view4layers = collector.getLayersList(drState4.getProject().entities.layers)}

            Dim Writer As System.Xml.Serialization.XmlSerializer = New System.Xml.Serialization.XmlSerializer(toBeSaved.GetType())
            Using TrW As StreamWriter = New StreamWriter(settingsFileName)

                Writer.Serialize(TrW, toBeSaved)
            End Using


            Return True


        Catch ex As Exception

            ' Any exception inside the Try gives False, including one raised when a drawing state
            ' was never created, as happens after the XML constructor.
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Settings are loaded once and shared by all four views; nDesignSection becomes the section
    ''' index of each view.
    ''' </summary>
    Friend Sub init()
        Dim loadedSettings As DeepXdxfSettings = loadSettings()

        Me.initFirstView(nDesignSection, True, loadedSettings)
        Me.initSecondView(nDesignSection, True, loadedSettings)
        Me.initThirdView(nDesignSection, True, loadedSettings)
        Me.initFourthView(nDesignSection, True, loadedSettings)
        Me.initControls()
        Me.initSettingsControls()

    End Sub

    Sub initControls()

        ListViewDiagrams.Items.Clear()
        Dim imageW As Integer = 32
        Dim imageH As Integer = 16

        ' The order of this array sets the order of the list items, independent of the enum
        ' values.
        For Each indx In {diagramIndex.LeftWaterPressure,
                             diagramIndex.RightWaterPressure,
                             diagramIndex.GroutPressure,
                             diagramIndex.GroutUplift,
                             diagramIndex.ActiveSoilPressure,
                             diagramIndex.PassiveSoilPressure,
                             diagramIndex.SoilUplift,
                             diagramIndex.ResultantWallPressures,
                             diagramIndex.AreaLoads,
                             diagramIndex.WallDeflection,
                             diagramIndex.Moments,
                             diagramIndex.WallAxialForce,
                             diagramIndex.WallShearForce,
                             diagramIndex.SoilPressure,
                             diagramIndex.SupportReactions} 'define the order of appearance

            Dim dOen As ListViewItem
            Dim name As String
            ' Support reactions get a fixed caption, while every other entry takes its title from
            ' DrawResultsSettings.
            If indx = diagramIndex.SupportReactions Then
                name = "Support Reactions"
            Else
                name = DrawResultsSettings(indx).Title

            End If
            Dim lvi As New ListViewItem(name)

            ' The Tag keeps the diagramIndex value, so each item can be mapped back to its diagram
            ' whatever its position in the list.
            lvi.Tag = indx

            ' The checked state comes only from the fourth view's settings.
            lvi.Checked = drState4.getProject().settings.settingDiagramEnabled(indx)

            dOen = lvi
            ListViewDiagrams.Items.Add(dOen)
        Next

    End Sub

    Sub initSettingsControls()
        ' The template list comes from the first view's project and is copied into all four combo
        ' boxes.
        Dim templates As List(Of String) = drState1.getProject().getDirList("DXFtemplates", True)
        ' The placeholder is added last; it has no extension, so GetFileNameWithoutExtension
        ' returns "[not selected]" unchanged.
        templates.Add("[not selected]")
        ComboBoxTemplatesDS.Items.Clear()
        ComboBoxTemplatesWall.Items.Clear()
        ComboBoxTemplatesSketch.Items.Clear()
        ComboBoxTemplatesRes.Items.Clear()
        For Each template In templates
            Dim file As String = System.IO.Path.GetFileNameWithoutExtension(template)

            ComboBoxTemplatesDS.Items.Add(file)
            ComboBoxTemplatesWall.Items.Add(file)
            ComboBoxTemplatesSketch.Items.Add(file)
            ComboBoxTemplatesRes.Items.Add(file)
        Next

        'design section settings
        Me.CheckBoxInactiveSupports.Checked = drState1.getProject().settings.flagRenderInactiveSupports
        Me.CheckBoxRenderJustActive.Checked = drState1.getProject().settings.flagRenderJustActivated
        Me.CheckBoxDimensions.Checked = drState1.getProject().settings.flagRenderDimensions
        Me.CheckBoxSoil.Checked = drState1.getProject().settings.flagRenderSoil
        Me.CheckBoxRenderBoring.Checked = drState1.getProject().settings.settingRenderBoring
        Me.CheckBoxRenderAllStagesDS.Checked = drState1.getProject().settings.settingDsRenderAllStages
        Me.CheckBoxRenderAxesDS.Checked = drState1.getProject().settings.settingsShowElevationAxes
        ' The stored column count is clamped to 1..20 before it reaches the track bar, so a stored
        ' 0 shows 1 and a stored 25 shows 20; a Value outside the track bar's Minimum and Maximum
        ' would throw.
        Me.TrackBarColumnsDS.Value = Math.Min(Math.Max(drState1.getProject().settings.settingDsColumns, 1), 20)
        Me.LabelColumnsDS.Text = "Number of columns: " & Me.TrackBarColumnsDS.Value.ToString
        Me.CheckBoxUseTemplateDS.Checked = drState1.getProject().settings.settingUseTemplate
        Me.ComboBoxTemplatesDS.Text = drState1.getProject().settings.settingTemplateName
        Me.CheckBoxUseTemplateDS.Checked = drState1.getProject().settings.settingUseTemplate
        Me.CheckBoxDrawViewportsDS.Checked = drState1.getProject().settings.settingDrawViewports
        Me.CheckBoxSingleStagePerViewportDS.Checked = drState1.getProject().settings.settingSingleViewport
        ' Template controls are shown only while the template box is checked; the column track bar
        ' and its label are shown only while it is unchecked.
        Me.ComboBoxTemplatesDS.Visible = Me.CheckBoxUseTemplateDS.Checked
        Me.CheckBoxDrawViewportsDS.Visible = Me.CheckBoxUseTemplateDS.Checked
        Me.CheckBoxSingleStagePerViewportDS.Visible = Me.CheckBoxUseTemplateDS.Checked
        Me.TrackBarColumnsDS.Visible = Not Me.CheckBoxUseTemplateDS.Checked
        Me.LabelColumnsDS.Visible = Not Me.CheckBoxUseTemplateDS.Checked

        ' The second view has neither a column track bar nor a single-stage-per-viewport option,
        ' so only the template combo and the viewport box depend on its template checkbox.
        Me.CheckBoxWallExtraInfo.Checked = drState2.getProject().settings.settingsWallViewShowExtraWallInfo
        Me.CheckBoxUseTemplateWall.Checked = drState2.getProject().settings.settingUseTemplate
        Me.ComboBoxTemplatesWall.Text = drState2.getProject().settings.settingTemplateName
        Me.CheckBoxUseTemplateWall.Checked = drState2.getProject().settings.settingUseTemplate
        Me.CheckBoxDrawViewportsWall.Checked = drState2.getProject().settings.settingDrawViewports
        Me.ComboBoxTemplatesWall.Visible = Me.CheckBoxUseTemplateWall.Checked
        Me.CheckBoxDrawViewportsWall.Visible = Me.CheckBoxUseTemplateWall.Checked

        Me.CheckBoxInactiveSupportsProfile.Checked = drState3.getProject().settings.flagRenderInactiveSupports
        Me.CheckBoxRenderJustActiveProfile.Checked = drState3.getProject().settings.flagRenderJustActivated
        Me.CheckBoxRenderAllStages.Checked = drState3.getProject().settings.settingProfileRenderAllStages
        ' The cut-off distance is capped at the track bar's Maximum but has no lower clamp; CInt
        ' rounds to the nearest integer, with ties going to the even number.
        Me.TrackBarCutOff.Value = CInt(Math.Min(Me.TrackBarCutOff.Maximum, CDbl(drState3.getProject().settings.settingCutOffDistance)))
        Me.CheckBoxRenderAxesSketch.Checked = drState3.getProject().settings.settingsShowElevationAxes
        Me.TrackBarColumnsSketch.Value = Math.Min(Math.Max(drState3.getProject().settings.settingProfileColumns, 1), 20)
        Me.LabelColumnsSketch.Text = "Number of columns: " & Me.TrackBarColumnsSketch.Value.ToString
        Me.CheckBoxUseTemplateSketch.Checked = drState3.getProject().settings.settingUseTemplate
        Me.ComboBoxTemplatesSketch.Text = drState3.getProject().settings.settingTemplateName
        Me.CheckBoxUseTemplateSketch.Checked = drState3.getProject().settings.settingUseTemplate
        Me.CheckBoxDrawViewportsSketch.Checked = drState3.getProject().settings.settingDrawViewports
        Me.CheckBoxSingleStagePerViewportSketch.Checked = drState3.getProject().settings.settingSingleViewport
        Me.ComboBoxTemplatesSketch.Visible = Me.CheckBoxUseTemplateSketch.Checked
        Me.CheckBoxDrawViewportsSketch.Visible = Me.CheckBoxUseTemplateSketch.Checked
        Me.CheckBoxSingleStagePerViewportSketch.Visible = Me.CheckBoxUseTemplateSketch.Checked
        Me.TrackBarColumnsSketch.Visible = Not Me.CheckBoxUseTemplateSketch.Checked
        Me.LabelColumnsSketch.Visible = Not Me.CheckBoxUseTemplateSketch.Checked

        ' The diagram options of the results tab are read from the fourth view, the same settings
        ' that initControls uses for the diagram list.
        Me.CheckBoxPresConsolidate.Checked = drState4.getProject().settings.settingDiagramConsolidatePressures
        Me.CheckBoxPresUniform.Checked = drState4.getProject().settings.settingDiagramUniformPressureScale
        Me.CheckBoxRenderAllStagesPressure.Checked = drState4.getProject().settings.settingPressureRenderAllStages
        Me.CheckBoxRenderDiagramsAfterCutoff.Checked = drState4.getProject().settings.settingDiagramRenderAfterCutoff
        Me.TrackBarCutOffPres.Value = CInt(Math.Min(Me.TrackBarCutOffPres.Maximum, CDbl(drState4.getProject().settings.settingCutOffDistance)))
        Me.CheckBoxRenderAxesPres.Checked = drState4.getProject().settings.settingsShowElevationAxes
        Me.TrackBarColumnsPres.Value = Math.Min(Math.Max(drState4.getProject().settings.settingPressureColumns, 1), 20)
        Me.LabelColumnsPres.Text = "Number of columns: " & Me.TrackBarColumnsPres.Value.ToString
        Me.CheckBoxUseTemplateResults.Checked = drState4.getProject().settings.settingUseTemplate
        Me.ComboBoxTemplatesRes.Text = drState4.getProject().settings.settingTemplateName
        Me.CheckBoxUseTemplateResults.Checked = drState4.getProject().settings.settingUseTemplate
        Me.CheckBoxDrawViewportsRes.Checked = drState4.getProject().settings.settingDrawViewports
        Me.CheckBoxSingleStagePerViewportRes.Checked = drState4.getProject().settings.settingSingleViewport
        Me.ComboBoxTemplatesRes.Visible = Me.CheckBoxUseTemplateResults.Checked
        Me.CheckBoxDrawViewportsRes.Visible = Me.CheckBoxUseTemplateResults.Checked
        Me.CheckBoxSingleStagePerViewportRes.Visible = Me.CheckBoxUseTemplateResults.Checked
        Me.TrackBarColumnsPres.Visible = Not Me.CheckBoxUseTemplateResults.Checked
        Me.LabelColumnsPres.Visible = Not Me.CheckBoxUseTemplateResults.Checked

        ' The track bar works in tenths of baseTxtHt with a floor of 1, so 2.5 gives 25 and 0.04
        ' gives 1; any value at or above Maximum is set to Maximum.
        Dim value1 As Integer = CInt(Math.Max(1, drState1.getProject().settings.baseTxtHt * 10))
        If (value1 < Me.TrackBarScale1.Maximum) Then
            Me.TrackBarScale1.Value = value1
        Else
            Me.TrackBarScale1.Value = Me.TrackBarScale1.Maximum

        End If
        ' For example, a baseTxtHt of 2.5 with a scaleToBaseTextHtFactor of 25 gives 2.5 * 1000 /
        ' 25 = 100, shown as "Scale 1:100"; the "0" format rounds to a whole number.
        Dim scale1 As Double = drState1.getProject().settings.baseTxtHt * 1000 / drState1.getProject().settings.scaleToBaseTextHtFactor
        Me.LabelFontSize1.Text = $"Scale 1:{scale1:0}"


        ' The same clamping and scale text are repeated for views 2, 3 and 4, each using its own
        ' settings.
        Dim value2 As Integer = CInt(Math.Max(1, drState2.getProject().settings.baseTxtHt * 10))
        If (value2 < Me.TrackBarScale2.Maximum) Then
            Me.TrackBarScale2.Value = value2
        Else
            Me.TrackBarScale2.Value = Me.TrackBarScale2.Maximum

        End If
        Dim scale2 As Double = drState2.getProject().settings.baseTxtHt * 1000 / drState2.getProject().settings.scaleToBaseTextHtFactor
        Me.LabelFontSize2.Text = $"Scale 1:{scale2:0}"


        Dim value3 As Integer = CInt(Math.Max(1, drState3.getProject().settings.baseTxtHt * 10))
        If (value3 < Me.TrackBarScale3.Maximum) Then
            Me.TrackBarScale3.Value = value3
        Else
            Me.TrackBarScale3.Value = Me.TrackBarScale3.Maximum

        End If
        Dim scale3 As Double = drState3.getProject().settings.baseTxtHt * 1000 / drState3.getProject().settings.scaleToBaseTextHtFactor
        Me.LabelFontSize3.Text = $"Scale 1:{scale3:0}"


        Dim value4 As Integer = CInt(Math.Max(1, drState4.getProject().settings.baseTxtHt * 10))
        If (value4 < Me.TrackBarScale4.Maximum) Then
            Me.TrackBarScale4.Value = value4
        Else
            Me.TrackBarScale4.Value = Me.TrackBarScale4.Maximum

        End If
        Dim scale4 As Double = drState4.getProject().settings.baseTxtHt * 1000 / drState4.getProject().settings.scaleToBaseTextHtFactor
        Me.LabelFontSize4.Text = $"Scale 1:{scale4:0}"

    End Sub

    ''' <summary>
    ''' Each call creates a new classDrawingUI and project bound to myDrawing, so any earlier state
    ''' of the first view is replaced rather than updated.
    ''' </summary>
    Sub initFirstView(ByVal indx As Integer, resetView As Boolean, ByRef loadedSettings As DeepXdxfSettings)

        drState1 = New classDrawingUI(New classProject("dxfView"), ParentDirectory)

        drState1.init(myDrawing)
        drState1.initKeyHandlers(Me)

        ' The first view's project takes its model data from the shared Project3D arrays, Springs,
        ' DrawResultsSettings and ParentDirectory through this reference object.
        Dim globalArray As New globalArrayReferenceClass(drState1, Project3D.DesignSections, Project3D.Tiebacks, Project3D.Struts, Project3D.Slabs, Springs, Project3D.WaleSections, Project3D.WallSections, Project3D.TimberLaggingSections, Project3D.ConcreteLaggingSections, Project3D.Borings, Project3D.Soils, Project3D.HydraulicStruts, DrawResultsSettings, ParentDirectory, Project3D.TimberStrutSections)

        drState1.getProject.importDeepXproject(globalArray)
        drState1.setStatusLabel(Me.ToolStripStatusLabelCoord)
        myDrawing.BackColor = Color.White
        ' The section index is set after the import and before render.
        drState1.getProject.setCurrentSection(indx)

        ' These three flags are set before any saved settings are applied, so setFromObject runs
        ' after them whenever saved view settings exist.
        drState1.getProject.settings.settingVertTextAutoRotate = False
        drState1.getProject.settings.settingVertTextAlwaysHorizontal = False
        drState1.getProject.settings.settingDimensionTextInline = False
        If Not (loadedSettings Is Nothing) Then
            'copy settings
            If Not (loadedSettings.view1settings Is Nothing) Then
                drState1.getProject.settings.setFromObject(loadedSettings.view1settings)
            End If

            'insert layers
            If Not (loadedSettings.view1layers Is Nothing) Then
                drState1.getProject.entities.importLayersList(loadedSettings.view1layers, False, True)
            End If

            ' The first argument selects the kind of drawing: 0 here and 1 in the second view; the
            ' second argument is True only when a settings file was loaded.
            drState1.getProject.render(0, True, Project3D)
        Else
            drState1.getProject.render(0, False, Project3D)

        End If

        ' The maximum index of the current section becomes the upper limit of both section track
        ' bars.
        Dim MaxIndex As Integer = drState1.getProject.getCurrentSection.getMaxIndex

        Me.TrackBarSectionIndex.Maximum = MaxIndex
        Me.TrackBarSectionIndexProfile.Maximum = MaxIndex

        ComboBoxDS.Items.Clear()

        For k As Integer = 0 To Project3D.DesignSections.Length - 1
            ' The list shows one-based numbers ("1: name"), while SelectedIndex below is
            ' zero-based, so indx must be a valid index into DesignSections or the assignment
            ' throws.
            Me.ComboBoxDS.Items.Add(CStr(k + 1) & ": " & Project3D.DesignSections(k).Name)
        Next
        Me.ComboBoxDS.SelectedIndex = indx

        If resetView Then
            ' Only a view that is being reset is zoomed to its drawing bounds.
            drState1.zoomToExtend(drState1.getProject.getDrawingBoundBox, 10.0)
        End If

        drState1.updateView()

        Dim baseScale As Double = drState1.getProject.settings.baseTxtHt * 1000 / drState1.getProject.settings.scaleToBaseTextHtFactor

        ' Same formula as in initSettingsControls, which writes this label again when called from
        ' init.
        Me.LabelFontSize1.Text = $"Scale 1:{baseScale:0}"

    End Sub

    Sub initSecondView(ByVal indx As Integer, resetView As Boolean, ByRef loadedSettings As DeepXdxfSettings)

        ' The second view gets its own project and drawing control, myDrawingWalls, and imports
        ' the same shared arrays as the first view.
        drState2 = New classDrawingUI(New classProject("dxfViewTop"), ParentDirectory)

        drState2.init(myDrawingWalls)
        drState2.initKeyHandlers(Me)
        Dim globalArray As New globalArrayReferenceClass(drState2, Project3D.DesignSections, Project3D.Tiebacks, Project3D.Struts, Project3D.Slabs, Springs, Project3D.WaleSections, Project3D.WallSections, Project3D.TimberLaggingSections, Project3D.ConcreteLaggingSections, Project3D.Borings, Project3D.Soils, Project3D.HydraulicStruts, DrawResultsSettings, ParentDirectory, Project3D.TimberStrutSections)
        drState2.getProject.importDeepXproject(globalArray)
        drState2.setStatusLabel(Me.ToolStripStatusLabelCoord)
        myDrawingWalls.BackColor = Color.White

        drState2.getProject.setCurrentSection(indx)

        drState2.getProject.settings.settingVertTextAutoRotate = False
        drState2.getProject.settings.settingVertTextAlwaysHorizontal = False
        drState2.getProject.settings.settingDimensionTextInline = False

        If Not (loadedSettings Is Nothing) Then
            'copy settings
            If Not (loadedSettings.view2settings Is Nothing) Then
                drState2.getProject.settings.setFromObject(loadedSettings.view2settings)
            End If

            'insert layers
            If Not (loadedSettings.view2layers Is Nothing) Then
                ' Here the list returned by importLayersList replaces the project's layer
                ' collection.
                drState2.getProject.entities.layers = drState2.getProject.entities.importLayersList(loadedSettings.view2layers, False, True)
            End If

            drState2.getProject.render(1, True, Project3D)
        Else
            drState2.getProject.render(1, False, Project3D)

        End If

        If resetView Then
            drState2.zoomToExtend(drState2.getProject.getDrawingBoundBox, 10.0)
        End If

        drState2.updateView()
        ' When called from init, this "Font Size" text is overwritten with the "Scale 1:" text by
        ' initSettingsControls, which runs afterwards.
        LabelFontSize2.Text = $"Font Size ({drState2.getProject.settings.baseTxtHt:0.0})"

    End Sub


End Class
End Namespace
