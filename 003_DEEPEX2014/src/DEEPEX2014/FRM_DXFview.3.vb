' Builds and drives four CAD drawing views of the current design section: a design-section view
' (drState1), a wall view (drState2), a profile sketch (drState3) and a pressure-diagram view
' (drState4). initThirdView and initFourthView create their drawing state once, then on every call
' re-import the shared Project3D arrays, apply defaults and then any saved settings, render, and
' refill the stage selectors. Each event handler follows the same pattern: write one setting into
' the matching project's settings, call render with that view's mode number (0 to 3 for views one
' to four), then updateView to repaint. Stage combo boxes and trackbars mirror each other, and the
' settings dialog, reset and close handlers decide whether view settings are saved on exit.
Imports OpenTK
Imports System.Xml
Imports DEEPEX2014.CalnotoCad
Imports System.IO

Namespace DEEPEX2014
Partial Public Class FRM_DXFview
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Sets up the profile sketch (drState3) for design section indx; it is called once at start
    ''' and again by ComboBoxDS_SelectedIndexChanged with resetView False so the user's zoom is
    ''' kept. Defaults are written first and loadedSettings afterwards, so saved view3settings
    ''' override them.
    ''' </summary>
    Public Sub initThirdView(indx As Integer, resetView As Boolean, ByRef loadedSettings As CalnotoCad.DeepXdxfSettings)


        ' drState3 is created only on the first call; later calls reuse it, so settings such as
        ' the cut-off distance survive a section change.
        If drState3 Is Nothing Then

            ' The project is bound to the myDrawingProfile control here; the classDrawingUI also
            ' receives the form itself for keyboard handling.
            drState3 = New classDrawingUI(New CalnotoCad.classProject("dxfViewProfile"), ModMain.ParentDirectory)
            drState3.init(myDrawingProfile)

            drState3.initKeyHandlers(Me)
            drState3.getProject().settings.flagProfileRenderRightWall = False

        End If

        Dim projRef As CalnotoCad.globalArrayReferenceClass


        ' Wraps drState3 together with every Project3D array the drawing needs, so the project can
        ' pull the current sections, supports, soils and results in one import.
        projRef = New CalnotoCad.globalArrayReferenceClass(drState3, Project3D.DesignSections, Project3D.Tiebacks, Project3D.Struts, Project3D.Slabs, Springs, Project3D.WaleSections, Project3D.WallSections, Project3D.TimberLaggingSections, Project3D.ConcreteLaggingSections, Project3D.Borings, Project3D.Soils, Project3D.HydraulicStruts, DrawResultsSettings, ParentDirectory, Project3D.TimberStrutSections)

        '' imports the sections wich were appended to the project pool in the 3d-design window creation!
        drState3.getProject().importDeepXproject(projRef)


        drState3.setStatusLabel(ToolStripStatusLabelCoord)


        myDrawingProfile.BackColor = Color.White

        ' Only a zero distance is replaced, so a value set earlier by TrackBarCutOff is kept.
        ' Example: the user picks 25, then changes section; the cut-off stays 25 unless
        ' view3settings supply another value.
        If drState3.getProject().settings.settingCutOffDistance = 0 Then
            drState3.getProject().settings.settingCutOffDistance = 15
        End If

        drState3.getProject().settings.flagCutOff = True


        drState3.getProject().settings.flagRenderJustActivated = False
        drState3.getProject().settings.flagRenderWallDecorations = True


        ' The section has to be selected before render, because rendering and getCurrentSection
        ' below both work from the current section.
        drState3.getProject().setCurrentSection(indx)


        drState3.getProject().settings.settingVertTextAutoRotate = False
        drState3.getProject().settings.settingVertTextAlwaysHorizontal = False
        drState3.getProject().settings.settingDimensionTextInline = False


        ' With no saved settings the defaults above stay in force and render gets False as its
        ' second argument; with saved settings it gets True.
        If loadedSettings IsNot Nothing Then

            If loadedSettings.view3settings IsNot Nothing Then
                ' setFromObject may turn the right-wall flag back on, so it is forced off again
                ' right after.
                drState3.getProject().settings.setFromObject(loadedSettings.view3settings)
                drState3.getProject().settings.flagProfileRenderRightWall = False
            End If

            If loadedSettings.view3layers IsNot Nothing Then

                ' Saved layers replace the project's layer list wholesale rather than being merged
                ' into it.
                drState3.getProject().entities.layers = drState3.getProject().entities.importLayersList(loadedSettings.view3layers, False, True)

            End If

            drState3.getProject().render(2, True, Project3D)

        Else

            drState3.getProject().render(2, False, Project3D)


        End If


        ' Zooming needs the bounding box of the freshly rendered drawing, so it has to come after
        ' render.
        If resetView = True Then
            drState3.zoomToExtend(drState3.getProject().getDrawingBoundBox(), 10)
        End If

        ' Both wall radio buttons are shown only when the section uses a right wall; otherwise the
        ' left/right choice is hidden.
        RadioButtonRightW.Visible = Project3D.DesignSections(indx).UseRightWall
        RadioButtonLeftW.Visible = Project3D.DesignSections(indx).UseRightWall
        drState3.updateView()

        ' Update the GUI
        LabelFontSize3.Text = String.Format("Font Size ({0:0.0})", drState3.getProject().settings.baseTxtHt)

        ' The trackbar range follows the section's maximum stage index, so each trackbar value
        ' maps directly onto a stage index.
        TrackBarSectionIndexProfile.Maximum = drState3.getProject().getCurrentSection().getMaxIndex()

        ComboBoxStage.Items.Clear()
        ComboBoxStageProfile.Items.Clear()

        ' The loop runs from 0 to GetNumberOfStages() inclusive, adding GetNumberOfStages()+1
        ' names taken from Staging(0). Example: 4 stages give the five entries 0 through 4.
        For ii = 0 To Project3D.DesignSections(indx).GetNumberOfStages()

            ComboBoxStage.Items.Add(Project3D.DesignSections(indx).Staging(0).S(ii).Name)
            ComboBoxStageProfile.Items.Add(Project3D.DesignSections(indx).Staging(0).S(ii).Name)

        Next

        ' Selecting index 0 raises SelectedIndexChanged on both combos, which moves the trackbars
        ' and re-renders views one and three at stage 0.
        ComboBoxStage.SelectedIndex = 0
        ComboBoxStageProfile.SelectedIndex = 0



    End Sub

    ''' <summary>
    ''' Sets up the pressure-diagram view (drState4) in the same way as initThirdView, using render
    ''' mode 3 and the view4 entries of loadedSettings.
    ''' </summary>
    Public Sub initFourthView(indx As Integer, resetView As Boolean, ByRef loadedSettings As CalnotoCad.DeepXdxfSettings)

        ' drState4 is created lazily, like drState3, and is bound to myDrawingPressure.
        If drState4 Is Nothing Then

            drState4 = New classDrawingUI(New CalnotoCad.classProject("dxfViewPressure"), ParentDirectory)
            drState4.init(myDrawingPressure)
            drState4.initKeyHandlers(Me)
            drState4.getProject().settings.flagProfileRenderRightWall = False

        End If

        ' the speed is MUCH faster this way always importing the arrays once. wheras if importing them into layers it becomes really slow 
        Dim projRef As CalnotoCad.globalArrayReferenceClass



        projRef = New CalnotoCad.globalArrayReferenceClass(drState4, Project3D.DesignSections, Project3D.Tiebacks, Project3D.Struts, Project3D.Slabs, Springs, Project3D.WaleSections, Project3D.WallSections, Project3D.TimberLaggingSections, Project3D.ConcreteLaggingSections, Project3D.Borings, Project3D.Soils, Project3D.HydraulicStruts, DrawResultsSettings, ParentDirectory, Project3D.TimberStrutSections)
        ' The diagram on/off flags are taken from DrawMyResults before the project import, so the
        ' first render already shows the chosen diagrams.
        drState4.getProject().settings.settingDiagramEnabled = drState4.getProject().settings.importDiagramVisibleState(DrawMyResults)
        ' imports the sections wich were appended to the project pool in the 3d-design window creation!
        drState4.getProject().importDeepXproject(projRef)

        ' sets the label text to the mouse position:

        drState4.setStatusLabel(ToolStripStatusLabelCoord)
        myDrawingPressure.BackColor = Color.White

        ' Unlike the profile view, the cut-off is always reset to 15 here; only saved
        ' view4settings can change it before the first render.
        drState4.getProject().settings.settingCutOffDistance = 15
        drState4.getProject().settings.flagCutOff = True

        drState4.getProject().settings.flagRenderJustActivated = False
        drState4.getProject().setCurrentSection(indx)


        drState4.getProject().settings.settingVertTextAutoRotate = False
        drState4.getProject().settings.settingVertTextAlwaysHorizontal = False
        drState4.getProject().settings.settingDimensionTextInline = False
        drState4.getProject().settings.flagRenderWallDecorations = True

        Dim mInd As Integer

        ' Saved settings, then saved layers, are applied before render. The right-wall flag is
        ' cleared again only when layers are loaded.
        If loadedSettings IsNot Nothing Then

            If loadedSettings.view4settings IsNot Nothing Then
                drState4.getProject().settings.setFromObject(loadedSettings.view4settings)
            End If

            If loadedSettings.view4layers IsNot Nothing Then
                drState4.getProject().entities.layers = drState4.getProject().entities.importLayersList(loadedSettings.view4layers, False, True)
                drState4.getProject().settings.flagProfileRenderRightWall = False
            End If

            ' Mode 3 renders the pressure drawing; the second argument is True only when saved
            ' settings were supplied.
            drState4.getProject().render(3, True, Project3D)
        Else


            drState4.getProject().render(3, False, Project3D)
        End If


        ' Set the maximum of the stages

        mInd = drState4.getProject().getCurrentSection().getMaxIndex()

        ' The trackbar maximum is set from the rendered section's maximum stage index, matching
        ' the ComboBoxStagePres entries added below.
        TrackBarSectionIndexPres.Maximum = mInd

        If resetView = True Then
            drState4.zoomToExtend(drState4.getProject().getDrawingBoundBox(), 10)
        End If

        ' As in the profile view, the left and right wall choices are visible only for sections
        ' with a right wall.
        RadioButtonRightWpres.Visible = Project3D.DesignSections(indx).UseRightWall
        RadioButtonLeftWpres.Visible = Project3D.DesignSections(indx).UseRightWall
        drState4.updateView()


        ' update the GUI

        LabelFontSize4.Text = String.Format("Font Size ({0:0.0})", drState4.getProject().settings.baseTxtHt)
        ComboBoxStagePres.Items.Clear()

        'fills in the combo box
        For ii = 0 To Project3D.DesignSections(indx).GetNumberOfStages()
            ComboBoxStagePres.Items.Add(Project3D.DesignSections(indx).Staging(0).S(ii).Name)

        Next


        ' Selecting stage 0 fires ComboBoxStagePres_SelectedIndexChanged, which syncs the trackbar
        ' and renders stage 0.
        ComboBoxStagePres.SelectedIndex = 0

    End Sub

    Friend Function getNamedDrState(name As String) As classDrawingUI

    End Function

    'EVENTS *************************************************************************************************************************************

    Private Sub TrackBarSectionIndex_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles TrackBarSectionIndex.Scroll

        ' sets the current stage to be displayed
        drState1.getProject().setCurrentSectionStage(TrackBarSectionIndex.Value)

        ' updates the drawing
        drState1.getProject().render(0, True, Project3D)
        ' Setting the combo index fires ComboBoxStage_SelectedIndexChanged, which sets the same
        ' stage and renders again. Setting TrackBar.Value from code does not raise Scroll, so the
        ' two handlers do not loop.
        ComboBoxStage.SelectedIndex = TrackBarSectionIndex.Value
        drState1.updateView()

    End Sub

    ''' <summary>
    ''' The wall view (drState2, mode 1) is re-rendered using the element count taken from the
    ''' trackbar value.
    ''' </summary>
    Private Sub TrackBarNumElements_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles TrackBarNumElements.Scroll
        'updates the drawing state with the current number of elements
        drState2.getProject().settings.settingNumElementsWallView = TrackBarNumElements.Value

        ' updates the rendering of the drawing state


        drState2.getProject().render(1, True, Project3D)

        ' updates the image on screen from the drawing state content
        drState2.updateView()

    End Sub

    ''' <summary>
    ''' Moves the trackbar to match the chosen stage; the combo index and trackbar value are the
    ''' same number because both count stages from 0.
    ''' </summary>
    Private Sub ComboBoxStage_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxStage.SelectedIndexChanged

        TrackBarSectionIndex.Value = ComboBoxStage.SelectedIndex
        drState1.getProject().setCurrentSectionStage(ComboBoxStage.SelectedIndex)

        drState1.getProject().render(0, True, Project3D)
        drState1.updateView()

    End Sub

    ''' <summary>
    ''' A new design section is chosen for view one. Its stage list and trackbar range are rebuilt,
    ''' and then views three and four are re-initialised on the same section with the stored
    ''' settings.
    ''' </summary>
    Private Sub ComboBoxDS_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxDS.SelectedIndexChanged
        'sets the current section based on the global variable 
        drState1.getProject().setCurrentSection(ComboBoxDS.SelectedIndex)


        ' drState1is "loosely" tied to the frm_designsection object


        Dim mInd As Integer

        'fills in the combo box
        ComboBoxStage.Items.Clear()

        ' The stage names come from the newly selected section, not from drState1, so the list and
        ' the project agree only because setCurrentSection used the same index.
        For ii = 0 To Project3D.DesignSections(ComboBoxDS.SelectedIndex).GetNumberOfStages()
            ComboBoxStage.Items.Add(Project3D.DesignSections(ComboBoxDS.SelectedIndex).Staging(0).S(ii).Name)

        Next


        ' Resetting to stage 0 triggers ComboBoxStage_SelectedIndexChanged, which renders drState1
        ' at stage 0.
        ComboBoxStage.SelectedIndex = 0
        mInd = drState1.getProject().getCurrentSection().getMaxIndex()


        TrackBarSectionIndex.Maximum = mInd

        ' Set the values of the combo, slider, etc
        drState1.updateView()

        'also update the other views to show this many stages


        ' repeat for the other two views
        ' note does not look exactly the same as     "Show Geometry with load for all stages" the first time these techniques are used
        ' but works smoother and also handles strutting elevation changer

        Dim s As CalnotoCad.DeepXdxfSettings
        ' The settings are reloaded so views three and four are rebuilt with the stored layout;
        ' resetView False keeps their current zoom.
        s = loadSettings()

        initThirdView(ComboBoxDS.SelectedIndex, False, s)
        initFourthView(ComboBoxDS.SelectedIndex, False, s)


    End Sub

    Private Sub CheckBoxInactiveSupports_CheckedChanged(sender As Object, e As System.EventArgs) Handles CheckBoxInactiveSupports.CheckedChanged

        ' The inactive-supports flag applies only to the design-section view, which is re-rendered
        ' at once.
        drState1.getProject().settings.flagRenderInactiveSupports = CheckBoxInactiveSupports.Checked
        drState1.getProject().render(0, True, Project3D)
        drState1.updateView()

    End Sub

    ''' <summary>
    ''' Mirror of ComboBoxStage_SelectedIndexChanged for the profile view: it syncs
    ''' TrackBarSectionIndexProfile and renders drState3 with mode 2.
    ''' </summary>
    Private Sub ComboBoxStageProfile_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxStageProfile.SelectedIndexChanged

        TrackBarSectionIndexProfile.Value = ComboBoxStageProfile.SelectedIndex
        drState3.getProject().setCurrentSectionStage(ComboBoxStageProfile.SelectedIndex)
        drState3.getProject().render(2, True, Project3D)
        drState3.updateView()

    End Sub

    Private Sub TrackBarSectionIndexProfile_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles TrackBarSectionIndexProfile.Scroll

        ' sets the current stage to be displayed
        drState3.getProject().setCurrentSectionStage(TrackBarSectionIndexProfile.Value)

        ' updates the drawing
        drState3.getProject().render(2, True, Project3D)

        ' Moving the combo re-enters ComboBoxStageProfile_SelectedIndexChanged, which renders the
        ' same stage a second time.
        ComboBoxStageProfile.SelectedIndex = TrackBarSectionIndexProfile.Value

        drState3.updateView()

    End Sub

    ''' <summary>
    ''' Mirror of the profile stage handlers for the pressure view, using render mode 3.
    ''' </summary>
    Private Sub ComboBoxStagePres_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxStagePres.SelectedIndexChanged

        'sets the number of the section displayed on the scroller
        TrackBarSectionIndexPres.Value = ComboBoxStagePres.SelectedIndex
        drState4.getProject().setCurrentSectionStage(ComboBoxStagePres.SelectedIndex)
        ' updates the drawing
        drState4.getProject().render(3, True, Project3D)
        drState4.updateView()

    End Sub
    Private Sub TrackBarSectionIndexPres_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles TrackBarSectionIndexPres.Scroll
        ' sets the current stage to be displayed
        drState4.getProject().setCurrentSectionStage(TrackBarSectionIndexPres.Value)

        ' updates the drawing
        drState4.getProject().render(3, True, Project3D)
        ' The combo's own handler then re-applies the stage and re-renders drState4.
        ComboBoxStagePres.SelectedIndex = TrackBarSectionIndexPres.Value
        drState4.updateView()


    End Sub

    ''' <summary>
    ''' Shows or hides inactive supports in the profile sketch only.
    ''' </summary>
    Private Sub CheckBoxInactiveSupportsProfile_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBoxInactiveSupportsProfile.CheckedChanged
        drState3.getProject().settings.flagRenderInactiveSupports = CheckBoxInactiveSupportsProfile.Checked
        drState3.getProject().render(2, True, Project3D)
        drState3.updateView()
    End Sub

    Private Sub CheckBoxDimensions_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBoxDimensions.CheckedChanged

        ' Any exception raised while rendering is swallowed; the checkbox keeps its new state and
        ' the setting stays written even if the redraw fails.
        Try

            drState1.getProject().settings.flagRenderDimensions = CheckBoxDimensions.Checked
            drState1.getProject().render(0, True, Project3D)
            drState1.updateView()

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Soil drawing is toggled for the design-section view, with failures swallowed as in the
    ''' dimensions handler.
    ''' </summary>
    Private Sub CheckBoxSoil_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBoxSoil.CheckedChanged

        Try

            drState1.getProject().settings.flagRenderSoil = CheckBoxSoil.Checked
            drState1.getProject().render(0, True, Project3D)
            drState1.updateView()

        Catch ex As Exception
        End Try

    End Sub

    Private Sub CheckBoxRenderBoring_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBoxRenderBoring.CheckedChanged
        Try
            Dim cb As CheckBox
            ' The sender is converted to CheckBox, so this handler works only when wired to a
            ' checkbox.
            cb = sender
            drState1.getProject().settings.settingRenderBoring = cb.Checked
            drState1.getProject().render(0, True, Project3D)
            drState1.updateView()

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' When checked, view one draws only the activated elements; the default set in initThirdView
    ''' leaves this off for view three.
    ''' </summary>
    Private Sub CheckBoxRenderJustActive_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBoxRenderJustActive.CheckedChanged

        Try
            drState1.getProject().settings.flagRenderJustActivated = CheckBoxRenderJustActive.Checked
            drState1.getProject().render(0, True, Project3D)
            drState1.updateView()

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Same toggle as CheckBoxRenderJustActive, but for the profile sketch (drState3).
    ''' </summary>
    Private Sub CheckBoxRenderJustActiveProfile_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBoxRenderJustActiveProfile.CheckedChanged

        Try
            Dim cb As CheckBox
            cb = sender

            drState3.getProject().settings.flagRenderJustActivated = cb.Checked
            drState3.getProject().render(2, True, Project3D)
            drState3.updateView()

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Consolidated pressures and a uniform pressure scale are handled as alternatives here: the
    ''' uniform option is disabled while consolidation is on.
    ''' </summary>
    Private Sub CheckBoxPresConsolidate_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBoxPresConsolidate.CheckedChanged

        Try
            Dim cb As CheckBox
            cb = sender

            drState4.getProject().settings.settingDiagramConsolidatePressures = cb.Checked
            drState4.getProject().render(3, True, Project3D)
            drState4.updateView()
            CheckBoxPresUniform.Enabled = (cb.Checked = False)

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Sets whether the pressure diagrams share one uniform scale, then redraws the pressure view.
    ''' </summary>
    Private Sub CheckBoxPresUniform_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBoxPresUniform.CheckedChanged

        Try
            Dim cb As CheckBox
            cb = sender

            drState4.getProject().settings.settingDiagramUniformPressureScale = cb.Checked
            drState4.getProject().render(3, True, Project3D)
            drState4.updateView()

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Only shows or hides the panel holding the diagram list; no drawing is re-rendered.
    ''' </summary>
    Private Sub CheckBoxToggleDiagramList_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBoxToggleDiagramList.CheckedChanged
        Dim cb As CheckBox
        cb = sender
        PanelDiagrams.Visible = cb.Checked
    End Sub


    ''' <summary>
    ''' Moving the slider also switches cut-off on, so a saved flagCutOff of False is overridden as
    ''' soon as the user drags it.
    ''' </summary>
    Private Sub TrackBarCutOff_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles TrackBarCutOff.Scroll

        drState3.getProject().settings.settingCutOffDistance = TrackBarCutOff.Value
        drState3.getProject().settings.flagCutOff = True
        drState3.getProject().render(2, True, Project3D)
        drState3.updateView()

    End Sub


    ''' <summary>
    ''' Same cut-off behaviour for the pressure view, stored separately from the profile view's
    ''' distance.
    ''' </summary>
    Private Sub TrackBarCutOffpres_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles TrackBarCutOffPres.Scroll

        drState4.getProject().settings.settingCutOffDistance = TrackBarCutOffPres.Value
        drState4.getProject().settings.flagCutOff = True
        drState4.getProject().render(3, True, Project3D)
        drState4.updateView()

    End Sub

    ''' <summary>
    ''' Wired to both radio buttons. A switch raises CheckedChanged on the one losing its check and
    ''' on the one gaining it, so the sketch is re-rendered and re-zoomed for each event.
    ''' </summary>
    Private Sub RadioButtonLeftW_CheckedChanged(ByVal sender As Object,
     ByVal e As EventArgs) Handles RadioButtonRightW.CheckedChanged,
RadioButtonLeftW.CheckedChanged
        'Update something dependent on the selections.

        Try
            ' Both flags are read from the controls each time, so the result depends only on the
            ' final radio state, not on which event fired.
            drState3.getProject().settings.flagProfileRenderLeftWall = RadioButtonLeftW.Checked
            drState3.getProject().settings.flagProfileRenderRightWall = RadioButtonRightW.Checked

            ' updates the rendering of the drawing state
            drState3.getProject().render(2, True, Project3D)

            ' updates the image on screen from the drawing state content

            drState3.zoomToExtend(drState3.getProject().getDrawingBoundBox(), 10)

            ' The zoom to the new bounding box comes before updateView, because switching walls
            ' can change the drawing's extents.
            drState3.updateView()

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Same left/right wall switch for the pressure view; only RadioButtonRightWpres is wired, and
    ''' both radios are read when it fires.
    ''' </summary>
    Private Sub RadioButtonRightWpres_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButtonRightWpres.CheckedChanged

        Try
            drState4.getProject().settings.flagProfileRenderLeftWall = RadioButtonLeftWpres.Checked
            drState4.getProject().settings.flagProfileRenderRightWall = RadioButtonRightWpres.Checked

            ' updates the rendering of the drawing state
            drState4.getProject().render(3, True, Project3D)

            ' updates the image on screen from the drawing state content
            drState4.zoomToExtend(drState4.getProject().getDrawingBoundBox(), 10)
            drState4.updateView()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves the four settings buttons and the menu item; the dialog edits all four
    ''' projects and starts on the tab currently shown.
    ''' </summary>
    Private Sub ButtonSettings_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonSettings1.Click, ButtonSettings2.Click, ButtonSettings3.Click, ButtonSettings4.Click, SettingsToolStripMenuItem.Click

        Dim mfrm As FRM_DXFsettings
        mfrm = New FRM_DXFsettings

        Dim res As DialogResult


        ' The projects are passed in directly, so the dialog can change their settings before OK
        ' or Cancel is known.
        mfrm.init(drState1.getProject(), drState2.getProject(), drState3.getProject(), drState4.getProject(), TabControlView.SelectedIndex, False)

        res = mfrm.ShowDialog()

        ' On OK the default font is applied to the design-section project, and then all four views
        ' are re-rendered in order so every change becomes visible.
        If (res = DialogResult.OK) Then


            ' maybe a smart way to control refresh
            drState1.getProject().setDefaultFont(drState1.getProject().settings.settingDefaultFontFamily)
            drState1.getProject().render(0, True, Project3D)
            drState1.updateView()
            drState2.getProject().render(1, True, Project3D)
            drState2.updateView()
            drState3.getProject().render(2, True, Project3D)
            drState3.updateView()
            drState4.getProject().render(3, True, Project3D)
            drState4.updateView()

            ' Refreshes this form's controls so they match the settings the dialog may have
            ' changed.
            initSettingsControls()
        End If

        ' A form shown with ShowDialog is not disposed when it closes, so it is released here
        ' explicitly.
        mfrm.Dispose()

    End Sub
    ''' <summary>
    ''' Sets how many columns the profile sketch uses for its layout and shows the count in the
    ''' label.
    ''' </summary>
    Private Sub TrackBarColumnsSketch_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles TrackBarColumnsSketch.Scroll

        Dim tb As TrackBar
        tb = sender

        Dim tag As String
        tag = tb.Tag


        LabelColumnsSketch.Text = "Number of columns: " + tb.Value.ToString

        drState3.getProject().settings.settingProfileColumns = tb.Value

        drState3.getProject().render(2, True, Project3D)
        ' The column count changes the layout size, so the view is zoomed to the new drawing
        ' extents after rendering.
        drState3.zoomToDrawingExtends(0)
        drState3.updateView()

    End Sub
    ''' <summary>
    ''' Column count for the pressure diagrams, handled the same way as the profile sketch.
    ''' </summary>
    Private Sub TrackBarColumnsPres_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles TrackBarColumnsPres.Scroll


        Dim tb As TrackBar
        tb = sender

        Dim tag As String
        tag = tb.Tag


        LabelColumnsPres.Text = "Number of columns: " + tb.Value.ToString

        drState4.getProject().settings.settingPressureColumns = tb.Value

        drState4.getProject().render(3, True, Project3D)
        drState4.zoomToDrawingExtends(0)
        drState4.updateView()

    End Sub
    ''' <summary>
    ''' Drawing all stages at once makes single-stage selection meaningless, so the stage combo and
    ''' trackbar are disabled while this is checked.
    ''' </summary>
    Private Sub CheckBoxRenderAllStagesDS_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBoxRenderAllStagesDS.CheckedChanged
        Dim cb As CheckBox
        cb = sender
        drState1.getProject().settings.settingDsRenderAllStages = cb.Checked
        drState1.getProject().render(0, True, Project3D)
        drState1.zoomToDrawingExtends(0)
        drState1.updateView()

        ComboBoxStage.Enabled = (cb.Checked = False)
        TrackBarSectionIndex.Enabled = (cb.Checked = False)

    End Sub

    ''' <summary>
    ''' Column count for the design-section view when several stages are laid out side by side.
    ''' </summary>
    Private Sub TrackBarColumnsDS_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles TrackBarColumnsDS.Scroll
        Dim tb As TrackBar
        tb = sender

        Dim tag As String
        tag = tb.Tag


        LabelColumnsDS.Text = "Number of columns: " + tb.Value.ToString

        drState1.getProject().settings.settingDsColumns = tb.Value

        drState1.getProject().render(0, True, Project3D)
        drState1.zoomToDrawingExtends(0)
        drState1.updateView()

    End Sub
    ''' <summary>
    ''' Shared by the four scale trackbars; each one's Tag ("view1" to "view4") picks the drawing
    ''' state it drives, and a Tag matching none of them does nothing.
    ''' </summary>
    Private Sub TrackBarScaleDebug_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles TrackBarScale1.Scroll, TrackBarScale2.Scroll, TrackBarScale3.Scroll, TrackBarScale4.Scroll

        Dim tb As TrackBar
        tb = sender

        Dim tag As String
        tag = tb.Tag

        ' under construction
        Dim numFactor As Double


        Select Case tag

            Case "view1"
                ' VB's / is floating-point division, so a trackbar value of 25 gives a base text
                ' height of 2.5, not 2.
                drState1.getProject().settings.baseTxtHt = tb.Value / 10
                drState1.getProject().render(0, True, Project3D)
                drState1.updateView()

                'update the text
                ' 100*tb.value  is the scale exprimed as % oF  real as approximately determined by eye
                numFactor = CDbl(tb.Value * 100) / drState1.getProject().settings.scaleToBaseTextHtFactor
                ' The label shows tb.Value*100 divided by scaleToBaseTextHtFactor, rounded to a
                ' whole number. Example: value 25 with a factor of 5 gives 2500/5 = 500, shown as
                ' "Scale 1:500".
                LabelFontSize1.Text = String.Format("Scale 1:{0:0}", numFactor)

            Case "view2"
                drState2.getProject().settings.baseTxtHt = tb.Value / 10
                drState2.getProject().render(1, True, Project3D)
                drState2.updateView()


                ' update the text
                ' 100*tb.value  is the scale exprimed as % oF  real as approximately determined by eye
                numFactor = CDbl(tb.Value * 100) / drState2.getProject().settings.scaleToBaseTextHtFactor
                LabelFontSize2.Text = String.Format("Scale 1:{0:0}", numFactor)


            Case "view3"
                drState3.getProject().settings.baseTxtHt = tb.Value / 10
                drState3.getProject().render(2, True, Project3D)
                drState3.updateView()

                ' update the text
                ' 100*tb.value  is the scale exprimed as % oF  real as approximately determined by eye
                numFactor = CDbl(tb.Value * 100) / drState3.getProject().settings.scaleToBaseTextHtFactor
                LabelFontSize3.Text = String.Format("Scale 1:{0:0}", numFactor)

            Case "view4"
                drState4.getProject().settings.baseTxtHt = tb.Value / 10
                drState4.getProject().render(3, True, Project3D)
                drState4.updateView()

                ' update the text
                ' 100*tb.value  is the scale exprimed as % oF  real as approximately determined by eye
                numFactor = CDbl(tb.Value * 100) / drState4.getProject().settings.scaleToBaseTextHtFactor
                LabelFontSize4.Text = String.Format("Scale 1:{0:0}", numFactor)

        End Select

    End Sub

    ''' <summary>
    ''' Each export button writes the drawing of its own view to DXF; Nothing is passed as the
    ''' call's only argument.
    ''' </summary>
    Private Sub ButtonExportDS_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonExportDS.Click
        drState1.exportDXF(Nothing)
    End Sub
    Private Sub ButtonExportWalls_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonExportWalls.Click
        drState2.exportDXF(Nothing)
    End Sub
    Private Sub ButtonExportSketch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonExportSketch.Click
        drState3.exportDXF(Nothing)
    End Sub
    Private Sub ButtonExportPressure_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonExportPressure.Click

        drState4.exportDXF(Nothing)

    End Sub
    ''' <summary>
    ''' Same all-stages switch as the design-section view, applied to the profile sketch and its
    ''' stage controls.
    ''' </summary>
    Private Sub CheckBoxRenderAllStages_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBoxRenderAllStages.CheckedChanged
        drState3.getProject().settings.settingProfileRenderAllStages = CheckBoxRenderAllStages.Checked
        drState3.getProject().render(2, True, Project3D)
        drState3.zoomToDrawingExtends(0)
        drState3.updateView()

        ComboBoxStageProfile.Enabled = (CheckBoxRenderAllStages.Checked = False)
        TrackBarSectionIndexProfile.Enabled = (CheckBoxRenderAllStages.Checked = False)

    End Sub

    ''' <summary>
    ''' Same all-stages switch for the pressure view, which disables its own stage combo and
    ''' trackbar.
    ''' </summary>
    Private Sub CheckBoxRenderAllStagesPressure_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBoxRenderAllStagesPressure.CheckedChanged

        Dim cb As CheckBox
        cb = sender
        drState4.getProject().settings.settingPressureRenderAllStages = cb.Checked
        drState4.getProject().render(3, True, Project3D)
        drState4.zoomToDrawingExtends(0)
        drState4.updateView()
        ComboBoxStagePres.Enabled = (cb.Checked = False)
        TrackBarSectionIndexPres.Enabled = (cb.Checked = False)

    End Sub
    ''' <summary>
    ''' Sets whether diagrams are still drawn past the cut-off distance in the pressure view.
    ''' </summary>
    Private Sub CheckBoxRenderDiagramsAfterCutoff_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBoxRenderDiagramsAfterCutoff.CheckedChanged
        Dim cb As CheckBox
        cb = sender
        drState4.getProject().settings.settingDiagramRenderAfterCutoff = cb.Checked
        drState4.getProject().render(3, True, Project3D)
        drState4.updateView()
    End Sub

    ''' <summary>
    ''' Whenever any item is checked or unchecked, the enabled flag is rewritten for every item in
    ''' the list, not just the changed one.
    ''' </summary>
    Private Sub ListViewDiagrams_ItemChecked(ByVal sender As Object, ByVal e As ItemCheckedEventArgs) Handles ListViewDiagrams.ItemChecked

        Try

            Dim lv As ListView
            lv = sender
            Dim id As Integer

            ' Each item's Tag holds the index into settingDiagramEnabled; a Tag that cannot be
            ' converted to Integer raises an exception, which the Catch below swallows, skipping
            ' the re-render.
            For Each lvi As ListViewItem In lv.Items
                id = lvi.Tag
                'boolean
                drState4.getProject().settings.settingDiagramEnabled(id) = lvi.Checked

            Next

            drState4.getProject().render(3, True, Project3D)
            drState4.updateView()

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Settings are written on close unless the reset command has cleared flagSaveOnExit.
    ''' </summary>
    Private Sub FRM_DXFview_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

        If flagSaveOnExit = True Then

            saveSettings()

        End If

    End Sub

    ''' <summary>
    ''' Resets the view settings by closing the window after moving the saved settings file aside.
    ''' </summary>
    Private Sub ResetSettingsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ResetSettingsToolStripMenuItem.Click

        Dim result As DialogResult

        result = MessageBox.Show("This action will close the window and reset all settings to their default values the next time it is opened." + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "Are you sure?", "Reset Settings", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)

        If result = DialogResult.OK Then

            ' The flag must be cleared before Me.Close, because closing runs
            ' FRM_DXFview_FormClosing, which would otherwise save the current settings again.
            flagSaveOnExit = False

            Dim xmlfolder1 As String
            Dim detailsFolder As String
            Dim paramFileName As String

            ' generates the efective base folder
            xmlfolder1 = GetDeepEXDocumentsFolder() + "\"

            ' settings folders

            detailsFolder = xmlfolder1 & TemporaryFilesDirectory & "DXFsettings"

            ' The path is the documents folder, then TemporaryFilesDirectory, then
            ' DXFsettings\viewSettings.xml.
            paramFileName = detailsFolder + "\" + "viewSettings" + ".xml"

            ' make sure that the workin directory exists
            Directory.CreateDirectory(detailsFolder)

            'this backs up the file
            Try

                ' deletes old bak file if existing
                If File.Exists(paramFileName) = True Then
                    ' File.Move fails if the destination already exists, so any older .bak is
                    ' deleted first.
                    If File.Exists(paramFileName & ".bak") = True Then
                        File.Delete(paramFileName & ".bak")
                    End If

                    ' The file is renamed rather than deleted, leaving the last settings available
                    ' as viewSettings.xml.bak.
                    File.Move(paramFileName, paramFileName & ".bak")


                End If

            Catch ex As Exception

            End Try

            ' The window closes even if the backup failed, because exceptions from the file
            ' operations are swallowed.
            Me.Close()

        End If

    End Sub

    ''' <summary>
    ''' Closing through the menu runs FormClosing, so settings are saved whenever flagSaveOnExit is
    ''' still True.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click

        Me.Close()

    End Sub

End Class
End Namespace
