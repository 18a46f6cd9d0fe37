' Lets the user edit display and layer options for four drawing views (design section, wall
' section, sketch and pressures) and then push them into four project objects. init must run
' first: it builds a working settings object and a layer collection for each view from the
' projects, keeps the projects as references, and loads the controls. Every control handler
' changes only these working objects. ButtonAccept_Click writes them back to the projects and
' closes the form. The working state can also be saved to and loaded from a settings XML file, and
' the layers of one view can be swapped through a layer definition file.
Option Strict Off
Option Explicit On
Imports System.IO
Namespace DEEPEX2014
    Public Class FRM_DXFsettings


        ''' <summary>
        ''' Working settings for each view, built from the projects in init and changed by the
        ''' control handlers. The settings import can replace them outright.
        ''' </summary>
        Private settingsDS As CalnotoCad.classProjectSettings
        Private settingsWalls As CalnotoCad.classProjectSettings
        Private settingsSketch As CalnotoCad.classProjectSettings
        Private settingsPressure As CalnotoCad.classProjectSettings

        ''' <summary>
        ''' The projects passed to init. The form writes to them only in ButtonAccept_Click, where
        ''' the working settings and layers are pushed back in.
        ''' </summary>
        Private refDS As CalnotoCad.classProject
        Private refWalls As CalnotoCad.classProject
        Private refSketch As CalnotoCad.classProject
        Private refPressure As CalnotoCad.classProject

        ''' <summary>
        ''' Working layer collections, one per view. The layer list view, the color dialog and the
        ''' layer file import and export act on whichever one ComboBoxViewLayerSelector points at.
        ''' </summary>
        Public layersDS As Collection
        Public layersWalls As Collection
        Public layersSketch As Collection
        Public layersPressure As Collection

        Private colorSelector1 As sColorSelector

        '-----------------------------------------------------------------------------------------
        Private Sub ButtonAccept_Click(sender As Object, e As EventArgs) Handles ButtonAccept.Click

            ' Val yields 0 for empty or non-numeric text, and the check accepts only heights above
            ' 0 and up to 3. For example, "4" or "abc" leaves the height already stored for that
            ' view unchanged.
            Dim scale1 As Double = Val(TextBoxTxtHtDS.Text)
            If scale1 > 0 And scale1 <= 3 Then
                settingsDS.baseTxtHt = scale1
            End If
            Dim scale2 As Double = Val(TextBoxTxtHtSketch.Text)
            If scale2 > 0 And scale2 <= 3 Then
                settingsSketch.baseTxtHt = scale2
            End If
            Dim scale3 As Double = Val(TextBoxTxtHtWall.Text)
            If scale3 > 0 And scale3 <= 3 Then
                settingsWalls.baseTxtHt = scale3
            End If

            Dim scale4 As Double = Val(TextBoxTxtHtPressure.Text)
            If scale4 > 0 And scale4 <= 3 Then
                settingsPressure.baseTxtHt = scale4
            End If

            ' The working copies reach the projects here, settings first and then layers. Before
            ' this point the projects still hold what init read from them.
            refDS.settings.setFromObject(Me.settingsDS)
            refWalls.settings.setFromObject(Me.settingsWalls)
            refSketch.settings.setFromObject(Me.settingsSketch)
            refPressure.settings.setFromObject(Me.settingsPressure)

            ' Each view's edited collection, including colors changed in the dialog and layers
            ' read from a file, is imported into its project with both flags set to True.
            refDS.entities.importLayerCollection(layersDS, True, True)
            refWalls.entities.importLayerCollection(layersWalls, True, True)
            refSketch.entities.importLayerCollection(layersSketch, True, True)
            refPressure.entities.importLayerCollection(layersPressure, True, True)

            Me.Close()

        End Sub
        ''' <summary>
        ''' A single handler serves every option check box. It chooses the setting to change by the
        ''' string in the box's Tag, so a Tag that matches no case changes nothing.
        ''' </summary>
        Private Sub CheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxDimTextInline.CheckedChanged, CheckBoxWallElevationsSketch.CheckedChanged, CheckBoxWallLengthsSketch.CheckedChanged, CheckBoxWallElemLengthsSketch.CheckedChanged, CheckBoxWallElemElevationsSketch.CheckedChanged, CheckBoxDistanceBetweenWallsDS.CheckedChanged, CheckBoxSupportElevationsSketch.CheckedChanged, CheckBoxDimVertHorizontal.CheckedChanged, CheckBoxDimVertAutoRotate.CheckedChanged, CheckBoxDimsWallView.CheckedChanged, CheckBoxWallLengthsDS.CheckedChanged, CheckBoxWallElevationsDS.CheckedChanged, CheckBoxWallElemLengthsDS.CheckedChanged, CheckBoxWallElemElevationsDS.CheckedChanged, CheckBoxUseCustomFont.CheckedChanged, CheckBoxSupportVertSpacingSketch.CheckedChanged, CheckBoxSupportVertSpacingDS.CheckedChanged, CheckBoxSupportElevationsDS.CheckedChanged, CheckBoxShowSupportLabels.CheckedChanged, CheckBoxTiebackPartialAsText.CheckedChanged, CheckBoxWallElemElevationsPres.CheckedChanged, CheckBoxWallElemLengthsPres.CheckedChanged, CheckBoxSupportElevationsPres.CheckedChanged, CheckBoxWallElevationsPres.CheckedChanged, CheckBoxSupportVertSpacingPres.CheckedChanged, CheckBoxWallLengthsPres.CheckedChanged

            Dim theBox As CheckBox = sender
            Dim choice As String = CStr(theBox.Tag)

            ' Any exception raised while setting a value is caught and ignored, so a failed
            ' assignment leaves the check box and the settings out of step without any message.
            Try

                Select Case choice

                    Case "setSupportElevationsDS"

                        settingsDS.settingDimsShowSupportElevations = theBox.Checked

                    Case "setWallElevationsDS"

                        settingsDS.settingDimsShowWallElevations = theBox.Checked

                    Case "setWallLengthsDS"

                        settingsDS.settingDimsShowWallLenghts = theBox.Checked

                    Case "setSupportVertSpacingDS"

                        settingsDS.settingDimsShowVerticalSupportSpacing = theBox.Checked

                    Case "setWallElemLengthsDS"

                        settingsDS.settingDimsShowWallElementsLenghts = theBox.Checked

                    Case "setWallElemElevationsDS"

                        settingsDS.settingDimsShowWallElementsElevations = theBox.Checked

                    Case "setDistanceBetweenWallsDS"

                        settingsDS.settingDimsShowDistanceBetweenWalls = theBox.Checked

                    Case "setSupportElevationsSketch"

                        settingsSketch.settingDimsShowSupportElevations = theBox.Checked

                    Case "setWallElevationsSketch"

                        settingsSketch.settingDimsShowWallElevations = theBox.Checked

                    Case "setWallLengthsSketch"

                        settingsSketch.settingDimsShowWallLenghts = theBox.Checked

                    Case "setSupportVertSpacingSketch"

                        settingsSketch.settingDimsShowVerticalSupportSpacing = theBox.Checked

                    Case "setWallElemLengthsSketch"

                        settingsSketch.settingDimsShowWallElementsLenghts = theBox.Checked

                    Case "setWallElemElevationsSketch"

                        settingsSketch.settingDimsShowWallElementsElevations = theBox.Checked

                    Case "setSupportElevationsPres"

                        settingsPressure.settingDimsShowSupportElevations = theBox.Checked

                    Case "setWallElevationsPres"

                        settingsPressure.settingDimsShowWallElevations = theBox.Checked

                    Case "setWallLengthsPres"

                        settingsPressure.settingDimsShowWallLenghts = theBox.Checked

                    Case "setSupportVertSpacingPres"

                        settingsPressure.settingDimsShowVerticalSupportSpacing = theBox.Checked

                    Case "setWallElemLengthsPres"

                        settingsPressure.settingDimsShowWallElementsLenghts = theBox.Checked

                    Case "setWallElemElevationsPres"

                        settingsPressure.settingDimsShowWallElementsElevations = theBox.Checked


                    ' The options from here down (except the wall view one) have a single check
                    ' box that writes all four views at once. init shows them from the design
                    ' section settings only, so the four views stay equal only while they are
                    ' edited through this form.
                    Case "setDimTextInline"

                        settingsDS.settingDimensionTextInline = theBox.Checked
                        settingsWalls.settingDimensionTextInline = theBox.Checked
                        settingsSketch.settingDimensionTextInline = theBox.Checked
                        settingsPressure.settingDimensionTextInline = theBox.Checked

                    Case "setDimVertAutoRotate"

                        settingsDS.settingVertTextAutoRotate = theBox.Checked
                        settingsWalls.settingVertTextAutoRotate = theBox.Checked
                        settingsSketch.settingVertTextAutoRotate = theBox.Checked
                        settingsPressure.settingVertTextAutoRotate = theBox.Checked

                    Case "setDimVertHorizontal"

                        settingsDS.settingVertTextAlwaysHorizontal = theBox.Checked
                        settingsWalls.settingVertTextAlwaysHorizontal = theBox.Checked
                        settingsSketch.settingVertTextAlwaysHorizontal = theBox.Checked
                        settingsPressure.settingVertTextAlwaysHorizontal = theBox.Checked

                    ' Only the wall section view has this option.
                    Case "setDimsWallView"

                        settingsWalls.settingWallViewDims = theBox.Checked

                    Case "setUseCustomFont"

                        settingsDS.settingFlagUseCustomFont = theBox.Checked
                        settingsWalls.settingFlagUseCustomFont = theBox.Checked
                        settingsSketch.settingFlagUseCustomFont = theBox.Checked
                        settingsPressure.settingFlagUseCustomFont = theBox.Checked
                        ' When the custom font flag is on, the installed font list is disabled
                        ' because its choice no longer applies.
                        ComboBoxFontsInternal.Enabled = Not (theBox.Checked)

                    Case "setShowSupportLabels"

                        settingsDS.settingShowSupportLabels = theBox.Checked
                        settingsWalls.settingShowSupportLabels = theBox.Checked
                        settingsSketch.settingShowSupportLabels = theBox.Checked
                        settingsPressure.settingShowSupportLabels = theBox.Checked

                    Case "setTiebackPartialAsText"


                        settingsDS.settingDimsTiebacksPartialAsText = theBox.Checked
                        settingsWalls.settingDimsTiebacksPartialAsText = theBox.Checked
                        settingsSketch.settingDimsTiebacksPartialAsText = theBox.Checked
                        settingsPressure.settingDimsTiebacksPartialAsText = theBox.Checked

                End Select

            Catch ex As Exception

            End Try

        End Sub
        '-----------------------------------------------------------------------------------------
        Friend Sub init(ByRef pr1 As CalnotoCad.classProject,
                         ByRef pr2 As CalnotoCad.classProject,
                         ByRef pr3 As CalnotoCad.classProject,
                         ByRef pr4 As CalnotoCad.classProject,
                         selectedTab As Integer,
                         justRefresh As Boolean)

            ' On a refresh (after a settings import) the working objects already hold the new
            ' values. The projects passed in are then ignored, and neither the tab nor any working
            ' object is rebuilt.
            If Not justRefresh Then
                Me.TabControlSettings.SelectedIndex = selectedTab

                ' Each working settings object is constructed from a project's settings, so edits
                ' reach the project only through setFromObject in ButtonAccept_Click.
                settingsDS = New CalnotoCad.classProjectSettings(pr1.settings)
                settingsWalls = New CalnotoCad.classProjectSettings(pr2.settings)
                settingsSketch = New CalnotoCad.classProjectSettings(pr3.settings)
                settingsPressure = New CalnotoCad.classProjectSettings(pr4.settings)

                layersDS = pr1.entities.cloneLayerCollection()
                layersWalls = pr2.entities.cloneLayerCollection()
                layersSketch = pr3.entities.cloneLayerCollection()
                layersPressure = pr4.entities.cloneLayerCollection()

                ' The project references are kept so that Accept, and a refresh after an import,
                ' can reach the same four projects.
                refDS = pr1
                refWalls = pr2
                refSketch = pr3
                refPressure = pr4
            End If

            ' Setting Checked raises CheckBox_CheckedChanged only when the value actually changes,
            ' and that handler then writes back the value just read. Loading the boxes therefore
            ' does not alter the settings.
            Me.CheckBoxWallElevationsDS.Checked = settingsDS.settingDimsShowWallElevations
            Me.CheckBoxSupportElevationsDS.Checked = settingsDS.settingDimsShowSupportElevations
            Me.CheckBoxWallLengthsDS.Checked = settingsDS.settingDimsShowWallLenghts
            Me.CheckBoxSupportVertSpacingDS.Checked = settingsDS.settingDimsShowVerticalSupportSpacing

            Me.CheckBoxWallElemLengthsDS.Checked = settingsDS.settingDimsShowWallElementsLenghts
            Me.CheckBoxWallElemElevationsDS.Checked = settingsDS.settingDimsShowWallElementsElevations
            Me.CheckBoxDistanceBetweenWallsDS.Checked = settingsDS.settingDimsShowDistanceBetweenWalls

            Me.CheckBoxWallElevationsSketch.Checked = settingsSketch.settingDimsShowWallElevations
            Me.CheckBoxSupportElevationsSketch.Checked = settingsSketch.settingDimsShowSupportElevations
            Me.CheckBoxWallLengthsSketch.Checked = settingsSketch.settingDimsShowWallLenghts
            Me.CheckBoxSupportVertSpacingSketch.Checked = settingsSketch.settingDimsShowVerticalSupportSpacing

            Me.CheckBoxWallElemLengthsSketch.Checked = settingsSketch.settingDimsShowWallElementsLenghts
            Me.CheckBoxWallElemElevationsSketch.Checked = settingsSketch.settingDimsShowWallElementsElevations

            Me.CheckBoxWallElevationsPres.Checked = settingsPressure.settingDimsShowWallElevations
            Me.CheckBoxSupportElevationsPres.Checked = settingsPressure.settingDimsShowSupportElevations
            Me.CheckBoxWallLengthsPres.Checked = settingsPressure.settingDimsShowWallLenghts
            Me.CheckBoxSupportVertSpacingPres.Checked = settingsPressure.settingDimsShowVerticalSupportSpacing

            Me.CheckBoxWallElemLengthsPres.Checked = settingsPressure.settingDimsShowWallElementsLenghts
            Me.CheckBoxWallElemElevationsPres.Checked = settingsPressure.settingDimsShowWallElementsElevations

            ' These shared options are read from the design section settings only, even though the
            ' check boxes write them to all four views.
            Me.CheckBoxDimTextInline.Checked = settingsDS.settingDimensionTextInline
            Me.CheckBoxDimVertAutoRotate.Checked = settingsDS.settingVertTextAutoRotate
            Me.CheckBoxDimVertHorizontal.Checked = settingsDS.settingVertTextAlwaysHorizontal

            Me.CheckBoxShowSupportLabels.Checked = settingsDS.settingShowSupportLabels

            Me.CheckBoxTiebackPartialAsText.Checked = settingsDS.settingDimsTiebacksPartialAsText
            Me.CheckBoxDimsWallView.Checked = settingsWalls.settingWallViewDims

            Me.ComboBoxScaleDS.Items.Clear()
            Me.ComboBoxScaleWall.Items.Clear()
            Me.ComboBoxScaleSketch.Items.Clear()
            Me.ComboBoxScalePressure.Items.Clear()


            ' The same list of scale values is offered for every view. Choosing one sets the text
            ' height through the scale combo handlers.
            Dim scaleArray() As Integer = {10, 20, 50, 100, 125, 250, 500, 1000, 1500}

            For i = 0 To scaleArray.Length - 1
                Me.ComboBoxScaleSketch.Items.Add(scaleArray(i))
                Me.ComboBoxScaleDS.Items.Add(scaleArray(i))
                Me.ComboBoxScaleWall.Items.Add(scaleArray(i))
                Me.ComboBoxScalePressure.Items.Add(scaleArray(i))
            Next

            Me.ComboBoxNumElements.Items.Clear()
            ' The wall view element count can be chosen from 3 to 10. Setting Text below shows the
            ' stored count even when it lies outside that range.
            For i = 3 To 10
                Me.ComboBoxNumElements.Items.Add(i)
            Next
            Me.ComboBoxNumElements.Text = CStr(Me.settingsWalls.settingNumElementsWallView)

            ' Setting these texts fires the TextChanged handlers, which also fill the matching
            ' scale combo from the height.
            Me.TextBoxTxtHtDS.Text = CStr(settingsDS.baseTxtHt)
            Me.TextBoxTxtHtSketch.Text = CStr(settingsSketch.baseTxtHt)
            Me.TextBoxTxtHtWall.Text = CStr(settingsWalls.baseTxtHt)
            Me.TextBoxTxtHtPressure.Text = CStr(settingsPressure.baseTxtHt)

            Me.ComboBoxFontsInternal.Items.Clear()

            Dim fontName As String
            Dim defaultFont As String = ""
            Dim installedFonts As System.Drawing.Text.InstalledFontCollection
            installedFonts = New System.Drawing.Text.InstalledFontCollection()
            ' Get an array of the system font families.
            Dim fontFamilies As System.Drawing.FontFamily()
            fontFamilies = installedFonts.Families()
            Dim count As Integer
            Dim j As Integer
            count = fontFamilies.Length
            ' Display the font families.
            For j = 0 To (count - 1) Step 1
                fontName = fontFamilies(j).Name
                Me.ComboBoxFontsInternal.Items.Add(fontName)
            Next
            ' FindString returns the first font whose name starts with the stored family name,
            ' ignoring case. If none matches it returns -1, which leaves no font selected.
            Me.ComboBoxFontsInternal.SelectedIndex = Me.ComboBoxFontsInternal.FindString(settingsDS.settingDefaultFontFamily)

            ' The font list is filled before this check box is set, so the Enabled change made by
            ' its handler applies to the loaded list.
            Me.CheckBoxUseCustomFont.Checked = settingsDS.settingFlagUseCustomFont

            Me.ComboBoxViewLayerSelector.Items.Clear()
            Me.ComboBoxViewLayerSelector.Items.Add("Design Section View")
            Me.ComboBoxViewLayerSelector.Items.Add("Wall Section View")
            Me.ComboBoxViewLayerSelector.Items.Add("Sketch View")
            Me.ComboBoxViewLayerSelector.Items.Add("Pressures View")
            ' Setting the index fires ComboBoxViewLayerSelector_SelectedIndexChanged, which fills
            ' the layer list. It must come after the layer collections are assigned above. The tab
            ' index and the view selector use the same order of views.
            Me.ComboBoxViewLayerSelector.SelectedIndex = selectedTab

            ' Str puts a leading space before positive numbers. TextBoxSketchColumns_TextChanged
            ' reads the text back with Val, which skips that space.
            Me.TextBoxSketchColumns.Text = Str(settingsSketch.settingProfileColumns)

        End Sub
        '-----------------------------------------------------------------------------------------
        Private Sub TextBoxTxtHtDS_TextChanged(sender As Object, e As EventArgs) Handles TextBoxTxtHtDS.TextChanged
            ' Keeps the text height and the scale combo of the design section view in step. The
            ' other three views repeat the same logic with their own settings and controls.
            Dim theBox As TextBox = sender
            Dim scale As Double = Val(theBox.Text)
            ' The scale shown is the height times 1000 divided by the view's
            ' scaleToBaseTextHtFactor. For a factor of 2.5, a height of 0.25 shows as 100.
            Dim scaleFactor As Double = scale * 1000 / settingsDS.scaleToBaseTextHtFactor

            ' The height is stored only within the same range that Accept checks. The scale combo
            ' is still updated for an out-of-range height.
            If scale > 0.0 And scale <= 3.0 Then
                settingsDS.baseTxtHt = scale
            End If

            ' Setting the combo text fires ComboBoxScaleDS_TextChanged, which converts back and
            ' rewrites this text box with the same height.
            Me.ComboBoxScaleDS.Text = CStr(scaleFactor)

        End Sub
        ''' <summary>
        ''' Same conversion as the design section handler, using the sketch settings and controls.
        ''' </summary>
        Private Sub TextBoxTxtHtSketch_TextChanged(sender As Object, e As EventArgs) Handles TextBoxTxtHtSketch.TextChanged
            Dim theBox As TextBox = sender
            Dim scale As Double = Val(theBox.Text)
            Dim scaleFactor As Double = scale * 1000 / settingsSketch.scaleToBaseTextHtFactor

            If scale > 0.0 And scale <= 3.0 Then
                settingsSketch.baseTxtHt = scale
            End If

            Me.ComboBoxScaleSketch.Text = CStr(scaleFactor)

        End Sub
        ''' <summary>
        ''' Same conversion as the design section handler, using the wall section settings and
        ''' controls.
        ''' </summary>
        Private Sub TextBoxTxtHtWall_TextChanged(sender As Object, e As EventArgs) Handles TextBoxTxtHtWall.TextChanged
            Dim theBox As TextBox = sender
            Dim scale As Double = Val(theBox.Text)
            Dim scaleFactor As Double = scale * 1000 / settingsWalls.scaleToBaseTextHtFactor

            If scale > 0.0 And scale <= 3.0 Then
                settingsWalls.baseTxtHt = scale
            End If
            Me.ComboBoxScaleWall.Text = CStr(scaleFactor)

        End Sub
        ''' <summary>
        ''' Same conversion as the design section handler, using the pressures settings and
        ''' controls.
        ''' </summary>
        Private Sub TextBoxTxtHtPressure_TextChanged(sender As Object, e As EventArgs) Handles TextBoxTxtHtPressure.TextChanged
            Dim theBox As TextBox = sender
            Dim scale As Double = Val(theBox.Text)
            Dim scaleFactor As Double = scale * 1000 / settingsPressure.scaleToBaseTextHtFactor

            If scale > 0.0 And scale <= 3.0 Then
                settingsPressure.baseTxtHt = scale
            End If
            Me.ComboBoxScalePressure.Text = CStr(scaleFactor)

        End Sub

        ''' <summary>
        ''' This is the inverse of the text height handler: height = scale × factor / 1000. With a
        ''' factor of 2.5, picking 500 gives 1.25. The height handler then validates the value and
        ''' stores it.
        ''' </summary>
        Private Sub ComboBoxScaleDS_TextChanged(sender As Object, e As EventArgs) Handles ComboBoxScaleDS.TextChanged
            Dim theBox As ComboBox = sender
            Dim scaleFactor As Double = Val(theBox.Text)
            Dim scale As Double = scaleFactor * settingsDS.scaleToBaseTextHtFactor / 1000

            ' The new height goes through TextBoxTxtHtDS_TextChanged, so a scale that gives a
            ' height outside (0, 3] is shown but not stored.
            Me.TextBoxTxtHtDS.Text = CStr(scale)

        End Sub
        ''' <summary>
        ''' Inverse conversion for the sketch view, feeding TextBoxTxtHtSketch_TextChanged.
        ''' </summary>
        Private Sub ComboBoxScaleSketch_TextChanged(sender As Object, e As EventArgs) Handles ComboBoxScaleSketch.TextChanged
            Dim theBox As ComboBox = sender
            Dim scaleFactor As Double = Val(theBox.Text)
            Dim scale As Double = scaleFactor * settingsSketch.scaleToBaseTextHtFactor / 1000

            Me.TextBoxTxtHtSketch.Text = CStr(scale)

        End Sub
        ''' <summary>
        ''' Inverse conversion for the wall section view, feeding TextBoxTxtHtWall_TextChanged.
        ''' </summary>
        Private Sub ComboBoxScaleWall_TextChanged(sender As Object, e As EventArgs) Handles ComboBoxScaleWall.TextChanged
            Dim theBox As ComboBox = sender
            Dim scaleFactor As Double = Val(theBox.Text)
            Dim scale As Double = scaleFactor * settingsWalls.scaleToBaseTextHtFactor / 1000

            Me.TextBoxTxtHtWall.Text = CStr(scale)

        End Sub
        ''' <summary>
        ''' Despite its name, this handler is bound to TextChanged, so typed values are converted
        ''' just like list choices, as in the other three views.
        ''' </summary>
        Private Sub ComboBoxScalePressure_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxScalePressure.TextChanged
            Dim theBox As ComboBox = sender
            Dim scaleFactor As Double = Val(theBox.Text)
            Dim scale As Double = scaleFactor * settingsPressure.scaleToBaseTextHtFactor / 1000

            Me.TextBoxTxtHtPressure.Text = CStr(scale)

        End Sub
        ''' <summary>
        ''' One font family is chosen for all four views. It is stored whether or not the custom
        ''' font flag is on.
        ''' </summary>
        Private Sub ComboBoxFontsInternal_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxFontsInternal.SelectedIndexChanged
            Dim theBox As ComboBox = sender

            settingsDS.settingDefaultFontFamily = theBox.Text
            settingsWalls.settingDefaultFontFamily = theBox.Text
            settingsSketch.settingDefaultFontFamily = theBox.Text
            settingsPressure.settingDefaultFontFamily = theBox.Text
        End Sub


        Private Sub ComboBoxNumElements_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxNumElements.SelectedIndexChanged

            Dim theBox As ComboBox = sender
            ' Val turns the chosen text into the element count. Only the wall section settings
            ' hold this value.
            settingsWalls.settingNumElementsWallView = Val(theBox.Text)

        End Sub

        Private Sub ComboBoxViewLayerSelector_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxViewLayerSelector.SelectedIndexChanged

            Dim theBox As ComboBox = sender
            Dim index As Integer = theBox.SelectedIndex

            Dim thisLayerCollection As Collection

            ' The index follows the order in which init adds the views. An index outside 0 to 3
            ' leaves the collection as Nothing, and populateLayersListView then shows an empty
            ' list.
            Select Case index
                Case 0
                    thisLayerCollection = layersDS
                Case 1
                    thisLayerCollection = layersWalls
                Case 2
                    thisLayerCollection = layersSketch
                Case 3
                    thisLayerCollection = layersPressure
            End Select

            populateLayersListView(thisLayerCollection, ListViewLayers, ImageListLayerColors)

        End Sub

        ''' <summary>
        ''' Activating a layer opens the color dialog for it. The new color goes into the working
        ''' layer object only, and reaches the project only on Accept.
        ''' </summary>
        Private Sub ListViewLayers_ItemActivate(sender As Object, e As EventArgs) Handles ListViewLayers.ItemActivate

            Dim myLayerlist As ListView = sender
            ' The index is kept so that the same row can be selected again after the list is
            ' rebuilt.
            Dim index As Integer = myLayerlist.SelectedItems.Item(0).Index
            Dim choice As String = myLayerlist.SelectedItems.Item(0).Text
            Dim thelayer As CalnotoCad.sLayerClass

            Dim activeLayerCollection As Collection
            Select Case ComboBoxViewLayerSelector.SelectedIndex
                Case 0
                    activeLayerCollection = layersDS
                Case 1
                    activeLayerCollection = layersWalls
                Case 2
                    activeLayerCollection = layersSketch
                Case 3
                    activeLayerCollection = layersPressure
            End Select

            ' The item text is the layer name, used as the Collection key. This relies on the
            ' collection being keyed by layer name, as populateLayersListView labels each row with
            ' that name.
            thelayer = activeLayerCollection.Item(choice)

            Dim dialogColor As DLG_ColorSelector = New DLG_ColorSelector
            dialogColor.SColorSelector.initialColor = thelayer.acadColor
            ' A canceled dialog leaves the layer's color unchanged. The list is still rebuilt
            ' below.
            If dialogColor.ShowDialog = DialogResult.OK Then
                thelayer.acadColor = dialogColor.SColorSelector.selectedColor
            End If

            ' The list is rebuilt from scratch so that the layer's swatch image shows the new
            ' color. The rows come back in collection order, so the saved index still marks the
            ' same layer.
            populateLayersListView(activeLayerCollection, ListViewLayers, ImageListLayerColors)

            ListViewLayers.SelectedIndices.Add(index)

            myLayerlist.Refresh()

        End Sub

        ''' <summary>
        ''' Fills the layer list with one row per layer, each showing a color swatch. It always
        ''' clears the form's own image list and list view first, and every caller passes those same
        ''' controls.
        ''' </summary>
        Friend Sub populateLayersListView(ByRef layerCollection As Collection,
                                          ByRef layerList As ListView,
                                          ByRef layerImageList As ImageList)

            Me.ImageListLayerColors.Images.Clear()
            Me.ListViewLayers.Items.Clear()


            ' A collection of Nothing gives an empty list rather than an error.
            If layerCollection IsNot Nothing Then
                Dim w As Integer = 32
                Dim h As Integer = 16
                For Each thisLayer As CalnotoCad.sLayerClass In layerCollection
                    ' Each swatch is a 32 by 16 bitmap filled with the layer's color, converted
                    ' from its acadColor index by getDXFcolor.
                    Dim bmp As Bitmap = New Bitmap(w, h)

                    Dim g As Graphics = Graphics.FromImage(bmp)
                    g.Clear(CalnotoCad.sg_helper.getDXFcolor(thisLayer.acadColor))
                    g.Dispose()

                    ' The image key is built from the layer name, so the row added below can refer
                    ' to its swatch by key.
                    Dim key As String = "layerColor_" & thisLayer.name

                    layerImageList.Images.Add(key, bmp)
                    layerList.Items.Add(thisLayer.name, key)
                Next
            End If


        End Sub

        Private Sub TextBoxSketchColumns_TextChanged(sender As Object, e As EventArgs) Handles TextBoxSketchColumns.TextChanged
            Dim theBox As TextBox = CType(sender, TextBox)
            Dim columns As Integer

            ' Val gives 0 for non-numeric text, and negative counts are raised to 0. For example,
            ' "-3" stores 0 and " 5" stores 5.
            columns = CInt(Val(theBox.Text))
            If columns <= 0 Then columns = 0
            Try

                ' A failure while assigning the column count is caught and ignored.
                settingsSketch.settingProfileColumns = columns

            Catch ex As Exception

            End Try

        End Sub


        ''' <summary>
        ''' Reads layers from a chosen file into a new collection and makes it the working
        ''' collection of the view currently shown in the layer selector.
        ''' </summary>
        Private Sub ButtonLayerImport_Click(sender As Object, e As EventArgs) Handles ButtonLayerImport.Click

            Dim fDialog As OpenFileDialog = New OpenFileDialog

            fDialog.Filter = "Layer Definition Files (*.layerDef)|*.layerDef|txt Files (*.txt)|*.txt|All Files (*.*)|*.*"
            fDialog.Title = "Import Layer Definition file"

            If fDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Dim filename As String
                Dim readLayers As Collection

                filename = fDialog.FileName
                Dim myEntities As CalnotoCad.classEntitiesCollection = New CalnotoCad.classEntitiesCollection
                ' A throwaway entities object is used only to read the file. A result of Nothing
                ' leaves the working collection and the list unchanged.
                readLayers = myEntities.importLayersFromFileToCollection(filename)

                If readLayers IsNot Nothing Then

                    ' Only the view shown in the selector is replaced. The projects receive the
                    ' new layers only when Accept runs.
                    Select Case ComboBoxViewLayerSelector.SelectedIndex
                        Case 0
                            layersDS = readLayers
                        Case 1
                            layersWalls = readLayers
                        Case 2
                            layersSketch = readLayers
                        Case 3
                            layersPressure = readLayers
                    End Select

                    ' The list is filled from the collection that was just read, which is now the
                    ' same object as the view's working collection.
                    populateLayersListView(readLayers, ListViewLayers, ImageListLayerColors)
                    ListViewLayers.Refresh()

                End If

            End If

        End Sub

        ''' <summary>
        ''' Writes the layers of the view shown in the selector to a text file: a header line, then
        ''' one line per layer in collection order.
        ''' </summary>
        Private Sub ButtonLayerExport_Click(sender As Object, e As EventArgs) Handles ButtonLayerExport.Click

            Dim fDialog As SaveFileDialog = New SaveFileDialog

            fDialog.Filter = "Layer Definition Files (*.layerDef)|*.layerDef|txt Files (*.txt)|*.txt|All Files (*.*)|*.*"
            fDialog.Title = "Export Layer Definition file"
            fDialog.OverwritePrompt = True

            If fDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

                Dim filename As String
                Dim writefile As StreamWriter

                Dim activeLayerCollection As Collection
                filename = fDialog.FileName
                ' The file is opened before the view is chosen. No error handling surrounds the
                ' writes, so a failure leaves the exception to the caller of the click handler.
                writefile = New StreamWriter(filename)

                Select Case ComboBoxViewLayerSelector.SelectedIndex
                    Case 0
                        activeLayerCollection = layersDS
                    Case 1
                        activeLayerCollection = layersWalls
                    Case 2
                        activeLayerCollection = layersSketch
                    Case 3
                        activeLayerCollection = layersPressure
                End Select

                ' The header line starts with "#", ahead of the layer lines.
                Dim line As String = "# Deep Excavation layer definition file"
                writefile.WriteLine(line)

                ' Each layer is written as the text returned by its toString, one line per layer.
                For Each thisLayer As CalnotoCad.sLayerClass In activeLayerCollection
                    writefile.WriteLine(thisLayer.toString)
                Next

                writefile.Close()

            End If


        End Sub

        ''' <summary>
        ''' Saves all four views' working settings and layer lists in one XML document, serialized
        ''' with XmlSerializer. Any failure is reported in a message box, and the form state is left
        ''' unchanged.
        ''' </summary>
        Private Sub ButtonExportSettings_Click(sender As Object, e As EventArgs) Handles ButtonExportSettings.Click
            Dim fDialog As SaveFileDialog = New SaveFileDialog

            fDialog.Filter = "XML file (*.xml)|*.xml|All Files (*.*)|*.*"
            fDialog.Title = "Export Settings XML"
            fDialog.OverwritePrompt = True

            If fDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

                Try

                    Dim filename As String
                    filename = fDialog.FileName

                    Dim myEntities As CalnotoCad.classEntitiesCollection = New CalnotoCad.classEntitiesCollection
                    ' The container holds a fixed version string and number, then the settings and
                    ' layer lists of the four views in the same order as the tabs.
                    Dim setMaster As CalnotoCad.DeepXdxfSettings = New CalnotoCad.DeepXdxfSettings
                    Dim ser As System.Xml.Serialization.XmlSerializer
                    Dim writer As StreamWriter

                    setMaster.versionString = "DeepXsettings"
                    setMaster.versionNumber = 100

                    setMaster.view1settings = settingsDS
                    setMaster.view2settings = settingsWalls
                    setMaster.view3settings = settingsSketch
                    setMaster.view4settings = settingsPressure

                    ' The layer collections are converted to lists by getLayersList before being
                    ' placed in the container.
                    setMaster.view1layers = myEntities.getLayersList(layersDS)
                    setMaster.view2layers = myEntities.getLayersList(layersWalls)
                    setMaster.view3layers = myEntities.getLayersList(layersSketch)
                    setMaster.view4layers = myEntities.getLayersList(layersPressure)

                    ' The serializer is built from the container's runtime type, which
                    ' ButtonImportSettings_Click also uses when reading the file back.
                    ser = New System.Xml.Serialization.XmlSerializer(setMaster.GetType())
                    writer = New StreamWriter(filename)
                    ' The inner Finally closes the file even when serialization throws, before the
                    ' outer handler reports the error.
                    Try
                        ser.Serialize(writer, setMaster)
                    Finally
                        writer.Close()
                    End Try

                Catch ex As Exception
                    MessageBox.Show(Me, "The settings could not be exported: " & ex.Message, "Export Settings XML", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

            End If
        End Sub

        ''' <summary>
        ''' Loads a settings XML file written by ButtonExportSettings_Click, replaces the working
        ''' settings and layers of all four views, and redisplays them. The projects change only if
        ''' Accept is pressed afterwards.
        ''' </summary>
        Private Sub ButtonImportSettings_Click(sender As Object, e As EventArgs) Handles ButtonImportSettings.Click
            Dim fDialog As OpenFileDialog = New OpenFileDialog

            fDialog.Filter = "XML file (*.xml)|*.xml|All Files (*.*)|*.*"
            fDialog.Title = "Import Settings XML"

            If fDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

                Try

                    Dim filename As String
                    filename = fDialog.FileName

                    Dim thisSetting As CalnotoCad.DeepXdxfSettings = New CalnotoCad.DeepXdxfSettings
                    Dim ser As System.Xml.Serialization.XmlSerializer
                    Dim reader As StreamReader
                    Dim layers1, layers2, layers3, layers4 As CalnotoCad.classEntitiesCollection

                    ' The reader is closed in Finally even if deserialization throws. The
                    ' exception then reaches the outer handler and its message box.
                    ser = New System.Xml.Serialization.XmlSerializer(thisSetting.GetType())
                    reader = New StreamReader(filename)
                    Try
                        thisSetting = CType(ser.Deserialize(reader), CalnotoCad.DeepXdxfSettings)
                    Finally
                        reader.Close()
                    End Try

                    ' A file missing any view's settings is rejected with an exception, which ends
                    ' in the same error message as a read failure.
                    If thisSetting Is Nothing OrElse thisSetting.view1settings Is Nothing OrElse thisSetting.view2settings Is Nothing OrElse thisSetting.view3settings Is Nothing OrElse thisSetting.view4settings Is Nothing Then
                        Throw New InvalidDataException("The file does not contain settings for all four views.")
                    End If

                    ' Each view's layer list is loaded into its own new entities object with both
                    ' flags True. If any of these throws, nothing has been replaced yet.
                    layers1 = New CalnotoCad.classEntitiesCollection
                    layers1.importLayersList(thisSetting.view1layers, True, True)

                    layers2 = New CalnotoCad.classEntitiesCollection
                    layers2.importLayersList(thisSetting.view2layers, True, True)

                    layers3 = New CalnotoCad.classEntitiesCollection
                    layers3.importLayersList(thisSetting.view3layers, True, True)

                    layers4 = New CalnotoCad.classEntitiesCollection
                    layers4.importLayersList(thisSetting.view4layers, True, True)

                    ' The loaded settings replace the working copies directly rather than being
                    ' copied, only once every view has been read.
                    settingsDS = thisSetting.view1settings
                    settingsWalls = thisSetting.view2settings
                    settingsSketch = thisSetting.view3settings
                    settingsPressure = thisSetting.view4settings

                    layersDS = layers1.layers
                    layersWalls = layers2.layers
                    layersSketch = layers3.layers
                    layersPressure = layers4.layers

                    ' A refresh call redisplays every control from the new working objects. It
                    ' passes index 0, which resets the layer selector to the first view but leaves
                    ' the selected tab as it was.
                    init(refDS, refWalls, refSketch, refPressure, 0, True)

                Catch ex As Exception
                    MessageBox.Show(Me, "The settings could not be imported: " & ex.Message, "Import Settings XML", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

            End If
        End Sub

    End Class
End Namespace
