' Drives the monitoring side of the main form: inclinometer edits, displacement and contour
' display options, a date timeline slider with autoplay, sensor connectors to supports and
' structures, inclinometer moment fits, topographic imports and saving site monitoring data. Most
' handlers copy a control's state into settings held by drawing and calculator classes such as
' DrawSiteMasterPlan, InclinoViewer, SensorSupportResultsDraw and InclinometerMomentResult, then
' call refreshViews so the views redraw with it. The date slider works in whole OLE Automation day
' numbers, and moving it recomputes every date-dependent result before one redraw.
' UpdateInitialSensStressPref and UpdateDrawSiteMasterPlanViewOpts run the other way, loading the
' controls from those settings.
Option Strict Off
Imports Elegant.Ui
Imports GMap.NET.WindowsForms
Imports GMap.NET.ObjectModel
Imports GMap.NET
Imports GMap.NET.WindowsForms.Markers
Imports DevExpress.XtraBars
Imports OpenTK
Imports DeepEX2014.MOD_Sketch
Imports DeepEx2014.MOD_xyz
Imports netDXF
Imports System.Numerics
Imports GeometryLibNet
Imports System.Drawing.Drawing2D
Imports DeepEX2014.MOD_DrawingTools
Imports DeepEX2014.MOD_DeepEX_Form
Imports DeepEX2014.MOD_UDSmodel
Imports DeepEX2014.MOD_STAGECLASS_DEEP
Imports DeepEX2014.MOD_WALL_CLASS_DEEP
Imports DeepEX2014.MOD_SKETCHPLANE
Imports DeepEx2014.MOD_PropertyGridTypes
Imports DeepEX2014.MOD_SAME_STRING
Imports Clipper2Lib
Imports DeepEX2014.MOD_DesignSectionClass
Imports DeepEX2014.MYOBJECT
Imports DeepEX2014.MOD_Vector
Imports DeepEX2014.MOD_Moment_Parent
Imports DeepEX2014.MOD_Strut_Sleeve_Edit_Form
Imports DeepEx2014.MOD_Prestress_Interface
Imports DeepEX2014.FRM_ProjectCoordSystemSelector
Imports DeepEX2014.MOD_GroundAnchorClass
Imports DeepEX2014.MOD_STAGECLASS_DRAW
Imports DeepEX2014.MOD_PoreWaterPressure
Imports DeepEX2014.MOD_SimpleSoilLayerProperties

Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form


    Private Sub BTN_INCL_Add_Click(sender As Object, e As EventArgs) Handles BTN_INCL_Add.Click
        ' nDesignSection is resolved through GetMyDSparent, so the inclinometer edited belongs to
        ' the returned section index, which need not be nDesignSection itself.
        Dim iDS As Integer = GetMyDSparent(Project3D.DesignSections, nDesignSection)
        Dim newForm As New FRM_InclinoViewEdit(Project3D.DesignSections(iDS).Inclino)
        If newForm.GetVals Then
            ' Links are re-examined only when the dialog reports accepted values; a cancelled edit
            ' changes nothing and skips the redraw.
            ExamineAllLinks(iDS, Project3D.DesignSections)
            refreshViews()
        End If
    End Sub

    ''' <summary>
    ''' One checkbox feeds four places: the inclinometer viewer, the saved options, the site plan
    ''' drawing, and whether the displacement-type combo is shown at all.
    ''' </summary>
    Private Sub CHK_ShowDisplacements_Click(sender As Object, e As EventArgs) Handles CHK_ShowDisplacements.Click
        InclinoViewer.ShowDX = CHK_ShowDisplacements.Checked
        MyOptions.ShowDisplacements = CHK_ShowDisplacements.Checked
        DrawSiteMasterPlan.ShowDisplacements = CHK_ShowDisplacements.Checked
        CBX_DisplacementType.Visible = CHK_ShowDisplacements.Checked
        refreshViews()
    End Sub

    ''' <summary>
    ''' The combo index is not the type code: indices 2 and 3 swap to codes 3 and 2, and indices 4
    ''' to 7 map to codes 5 to 8, so code 4 is never chosen here. For example index 3 gives type 2.
    ''' Any other index, such as -1 with nothing selected, leaves displaceType at 0.
    ''' UpdateDrawSiteMasterPlanViewOpts holds the inverse table, so both must change together.
    ''' </summary>
    Private Sub CBX_DisplacementType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_DisplacementType.SelectedIndexChanged
        Dim displaceType As Integer
        Select Case CBX_DisplacementType.SelectedIndex
            Case 0
                displaceType = 0
            Case 1
                displaceType = 1
            Case 2
                displaceType = 3
            Case 3
                displaceType = 2
            Case 4
                displaceType = 5
            Case 5
                displaceType = 6
            Case 6
                displaceType = 7
            Case 7
                displaceType = 8
        End Select
        InclinoViewer.TYPE_GRAPH = displaceType
        DrawSiteMasterPlan.DisplacementType = displaceType
        refreshViews()
    End Sub

    Private Sub Slide_Date_ValueChanged(sender As Object, e As SliderValueChangedEventArgs) Handles Slide_Date.ValueChanged
        ' With On Error Resume Next, a failing step such as one with no site loaded is skipped and
        ' the remaining recalculations and the redraw still run.
        On Error Resume Next
        ' The slider value is a whole day number, so FromOADate gives midnight of the chosen day.
        MyOptions.DisplayDate = DateTime.FromOADate(Slide_Date.Value)
        LAB_SelectedDate.Text = MyOptions.DisplayDate.Date.ToString()
        Dim iDS As Integer = GetMyDSparent(Project3D.DesignSections, nDesignSection)
        Project3D.DesignSections(iDS).MyPlotDate = MyOptions.DisplayDate
        ' The date-dependent results are rebuilt here in turn: maximum topographic displacement,
        ' contour values, sensor support checks, structure categories and construction timeline
        ' status, so that the single refreshViews at the end draws them all for the same date.
        TopoMonitoringDrawing.SetMaxDisplacementAtDate(MySite, Project3D.GeneralInfo, MyOptions.DisplayDate)
        UpdateSiteMasterContourVals()
        SensorSupportCalculator.CalculateForProject3D(Project3D, MyOptions.DisplayDate, MySite)
        SensorStatusStructuresCalculator.SetCategoryForExtrudedStructure(Project3D.SensorBuildingConnectors, MyOptions.DisplayDate, Project3D, MySite)
        ' Moments are recomputed only while the moment calculation toggle is on; otherwise earlier
        ' results stay as they were.
        If InclinometerMomentResult.Calculate Then
            InclinometerMomentResult.ComputeMomentsForProject(MyOptions.DisplayDate, MySite, Project3D)
        End If
        ConstructionTimeLineTools.SetTimeLineStatusAtSelectedDateForAllItems(Project3D, MyOptions.DisplayDate)
        refreshViews()
    End Sub

    ''' <summary>
    ''' Inclinometer contours need a non-null list and sensor contours need at least one sensor;
    ''' each contour set is rebuilt independently of the other.
    ''' </summary>
    Private Sub UpdateSiteMasterContourVals()
        If MySite IsNot Nothing Then
            If MySite.Inclinometers IsNot Nothing Then DrawSiteMasterPlan.UpdateContourValsInclinometers(DrawSiteMasterPlan.MovementPlanView, MySite)
            If MySite.Sensors.Count > 0 Then DrawSiteMasterPlan.UpdateContourValsSensors(DrawSiteMasterPlan.SensorContourPlanView, MySite)
        End If
    End Sub

    ''' <summary>
    ''' CInt of the OADate of the date part yields whole days, which is why slider steps and tick
    ''' frequencies are counted in days. The slider opens at the end date, and because OP is ByRef
    ''' the site option is left with its timeline shown.
    ''' </summary>
    Private Sub UpdateDateSliderValues(ByRef OP As MySiteOption)
        On Error Resume Next
        Slide_Date.Minimum = CInt(OP.TimeLineStart.Date.ToOADate())
        Slide_Date.Maximum = CInt(OP.TimeLineEnd.Date.ToOADate())
        LAB_DateStart2.Text = OP.TimeLineStart.Date.ToString()
        LAB_EndDate.Text = OP.TimeLineEnd.Date.ToString()
        Slide_Date.Value = Slide_Date.Maximum
        OP.Show_TimeLineOnSite = True
        CHK_ShowDisplacements.Checked = OP.ShowDisplacements
        ' TimeLineInterval is stored as the interval combo index, 0 to 3, and
        ' CBX_TimeInterval_SelectedIndexChanged turns it into a tick frequency.
        CBX_TimeInterval.SelectedIndex = OP.TimeLineInterval
        PAN_TIMELINE.Visible = OP.Show_TimeLineOnSite
    End Sub

    Private Sub CHK_UseTimeLine_Click(sender As Object, e As EventArgs) Handles CHK_UseTimeLine.Click
        FormMainNew.UseTimeView = CHK_UseTimeLine.Checked
        DrawSiteMasterPlan.ShowTimeLine = CHK_UseTimeLine.Checked
        UpdateSiteMasterContourVals()
        refreshViews()
    End Sub

    Private Sub CBX_TimeInterval_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_TimeInterval.SelectedIndexChanged
        On Error Resume Next
        ' Tick frequencies are in days because the slider holds day numbers: day, week, a 30-day
        ' month and a 365-day year.
        Select Case CBX_TimeInterval.SelectedIndex
            Case 0
                Slide_Date.TickFrequency = 1
            Case 1
                Slide_Date.TickFrequency = 7
            Case 2
                Slide_Date.TickFrequency = 30
            Case 3
                Slide_Date.TickFrequency = 365
        End Select
        If MyOptions IsNot Nothing Then
            ' Math.Max stores 0 instead of -1 when the combo has no selection, keeping the saved
            ' index usable by UpdateDateSliderValues.
            MyOptions.TimeLineInterval = Math.Max(CBX_TimeInterval.SelectedIndex, 0)
        End If
    End Sub

    ''' <summary>
    ''' The button toggles playback: it stops a running timer, otherwise it restarts from the first
    ''' date. Nothing starts when the timeline spans a single day.
    ''' </summary>
    Private Sub BTN_AutoPlay_Click_New(sender As Object, e As EventArgs) Handles BTN_AutoPlay.Click
        If Not sliderTimer.Enabled Then
            If Not (Slide_Date.Minimum = Slide_Date.Maximum) Then
                ' TXT_Wait holds seconds: "3" gives 3000 ms, while text that is not numeric, or 0,
                ' ends up at the 100 ms floor applied below.
                Dim waitMs As Integer = If(IsNumeric(TXT_Wait.Text), CInt(TXT_Wait.Text), 0)
                waitMs = waitMs * 1000
                waitMs = Math.Max(waitMs, 100)
                sliderTimer.Interval = waitMs
                Slide_Date.Value = Slide_Date.Minimum
                sliderTimer.Start()
            End If
        Else
            sliderTimer.Stop()
        End If
    End Sub

    ''' <summary>
    ''' Each tick advances by the tick frequency, at least one day, and clamps at the end. With
    ''' minimum 45000, maximum 45020 and frequency 7 the values are 45007, 45014, then 45021 exceeds
    ''' the maximum, so the slider is set to 45020 and the timer stops.
    ''' </summary>
    Private Sub TimerEventProcessor(myObject As Object, myEventArgs As EventArgs) Handles sliderTimer.Tick
        Dim stepDays As Integer = Math.Max(Slide_Date.TickFrequency, 1)
        If Not (Slide_Date.Value + stepDays > Slide_Date.Maximum) Then
            Slide_Date.Value += stepDays
            LAB_SelectedDate.Text = DateTime.FromOADate(Slide_Date.Value).ToString()
            ' Refresh repaints the label and slider at once, so each step is visible while the
            ' timer runs.
            LAB_SelectedDate.Refresh()
            Slide_Date.Refresh()
            Me.Invalidate()
        Else
            Slide_Date.Value = Slide_Date.Maximum
            sliderTimer.Stop()
        End If
    End Sub

    ''' <summary>
    ''' One handler serves five toggles; each toggle's Tag carries the contour type, late-bound
    ''' under Option Strict Off. Codes 0 to 4 match the toggles that
    ''' UpdateDrawSiteMasterPlanViewOpts presses, and contour values are rebuilt for the new type
    ''' before the redraw.
    ''' </summary>
    Private Sub TOG_INCL_CONT_NONE_PressedChanged(sender As Object, e As EventArgs) Handles TOG_INCL_CONT_NONE.Click, TOG_INCL_CONT_POLAR.Click, TOG_INCL_CONT_X.Click, TOG_INCL_CONT_Y.Click, TOG_INCL_CONT_SETTLEMENT.Click
        DrawSiteMasterPlan.ContourGraphType = sender.Tag
        UpdateSiteMasterContourVals()
        refreshViews()

    End Sub
    Private Sub TOG_INCL_CONTOURS_INCLUDETOP_CLICKED(sender As Object, e As EventArgs) Handles TOG_INCL_CONTOURS_INCLUDETOPO.Click
        ' The contour inputs change, so the contour values are rebuilt before redrawing.
        DrawSiteMasterPlan.ContoursIncludeTopoPoints = TOG_INCL_CONTOURS_INCLUDETOPO.Pressed
        UpdateSiteMasterContourVals()
        refreshViews()

    End Sub
    Private Sub TOG_INCL_CONTOURS_INCLUDE_INCL_CLICKED(sender As Object, e As EventArgs) Handles TOG_INCL_CONTOURS_INCLUDE_INCL.Click
        DrawSiteMasterPlan.ContoursIncludeInclinometers = TOG_INCL_CONTOURS_INCLUDE_INCL.Pressed
        UpdateSiteMasterContourVals()
        refreshViews()

    End Sub
    Private Sub SPLT_SENSOR_RESULTS_ButtonClick(sender As Object, e As EventArgs) Handles SPLT_SENSOR_RESULTS.ButtonClick
        Dim newForm As New FRM_SensorFilterOptions
        If newForm.GetVals Then refreshViews()

    End Sub
    ''' <summary>
    ''' The Tag sets the displacement type code directly, bypassing the combo's index table, and the
    ''' combo is not updated here.
    ''' </summary>
    Private Sub TOG_INCL_DISP_NONE_Click(sender As Object, e As EventArgs) Handles TOG_INCL_DISP_NONE.Click, TOG_INCL_DISP_POLAR.Click, TOG_INCL_DISP_TOP_VIEW.Click
        DrawSiteMasterPlan.DisplacementType = sender.Tag
        refreshViews()

    End Sub
   
    Private Sub BTN_SensorConnectToSup_Click(sender As Object, e As EventArgs) Handles BTN_SensorConnectToSup.Click
        Try
            If MySite Is Nothing Then Exit Sub
            ' The new connector starts tied to the current site and is added to the project only
            ' when the dialog is accepted; any exception is swallowed, so the handler ends
            ' quietly.
            Dim newTempSens2Supp As New SensorToSupportConnector
            newTempSens2Supp.SiteID = MySite.Id
            Dim newForm As New FRM_SensorToSupportConnection(newTempSens2Supp, MySite, Project3D)
            If newForm.GetVals Then
                Project3D.SensorSupportConnectors.Add(newTempSens2Supp)
                refreshViews()
            End If
        Catch eX As Exception

        End Try

    End Sub

    Private Sub SPLT_CONNECT_SENSOR_ButtonClick(sender As Object, e As EventArgs) Handles SPLT_CONNECT_SENSOR.ButtonClick
        ' Each entry is prefixed with its position, so the chosen index is also the connector's
        ' index. With no connectors nconnects is -1 and the array is empty.
        Dim nconnects = Project3D.SensorSupportConnectors.Count - 1
        Dim MyItems(nconnects) As String
        For i = 0 To nconnects
            MyItems(i) = i & ": " & Project3D.SensorSupportConnectors(i).GetDescription()
        Next
        Dim val As Integer = 0
        Dim newForm As New FRM_SelectFromList(MyItems, val, "")
        val = newForm.val
        ' A negative val from the list form means nothing was chosen, and no editor opens.
        If val >= 0 Then
            Dim newform2 = New FRM_SensorToSupportConnection(Project3D.SensorSupportConnectors(val), MySite, Project3D)
            If newform2.GetVals Then
                refreshViews()

            End If
        End If

    End Sub

    Private Sub TOG_UPDATE_SENSOR_CALC_Click(sender As Object, e As EventArgs) Handles TOG_UPDATE_SENSOR_CALC.Click
        ' A single toggle sets the flag on both calculators so support checks and structure
        ' categories follow the same rule.
        SensorSupportCalculator.CalculateOnUpdatedDate = TOG_UPDATE_SENSOR_CALC.Pressed

        SensorStatusStructuresCalculator.CalculateOnUpdatedDate = SensorSupportCalculator.CalculateOnUpdatedDate


    End Sub

    Private Sub TOG_SENS_STRESSCHECK_MAX_CLICK(sender As Object, e As EventArgs) Handles TOG_SENS_STRESSCHECK_MAX.Click
        SensorSupportResultsDraw.ShowStressCheckMax = TOG_SENS_STRESSCHECK_MAX.Pressed
        refreshViews()


    End Sub

    Private Sub TOG_SENS_STRESSCHECK_GEO_CLICK(sender As Object, e As EventArgs) Handles TOG_SENS_STRESSCHECK_GEO.Click
        SensorSupportResultsDraw.ShowStressCheckGEO = TOG_SENS_STRESSCHECK_GEO.Pressed
        refreshViews()


    End Sub
    Private Sub TOG_SENS_STRESSCHECK_STR_CLICK(sender As Object, e As EventArgs) Handles TOG_SENS_STRESSCHECK_STR.Click
        SensorSupportResultsDraw.ShowStressCheckSTR = TOG_SENS_STRESSCHECK_STR.Pressed
        refreshViews()


    End Sub
    ''' <summary>
    ''' Loads the toggles and checkboxes from the current settings so the ribbon matches the state
    ''' that the drawing and calculator classes hold.
    ''' </summary>
    Private Sub UpdateInitialSensStressPref()
        TOG_UPDATE_SENSOR_CALC.Pressed = SensorSupportCalculator.CalculateOnUpdatedDate
        TOG_SENS_STRESSCHECK_MAX.Pressed = SensorSupportResultsDraw.ShowStressCheckMax
        TOG_SENS_STRESSCHECK_STR.Pressed = SensorSupportResultsDraw.ShowStressCheckSTR
        TOG_SENS_STRESSCHECK_GEO.Pressed = SensorSupportResultsDraw.ShowStressCheckGEO
        CHK_UseTimeLine.Checked = FormMainNew.UseTimeView
        CHK_UseTimeLine.Checked = DrawSiteMasterPlan.ShowTimeLine
        TOG_InclMomentCalc.Pressed = InclinometerMomentResult.Calculate
        TOG_InclinoMoment_ShowDX.Pressed = InclinometerMomentResult.ShowDX
        TOG_InclinoMoment_ShowM.Pressed = InclinometerMomentResult.ShowM
        TOG_InclinometerStageSelectDX.Pressed = InclinometerMomentResult.ShowDXstage
        TOG_INCL_SHOW_FITTEDDX.Pressed = InclinometerMomentResult.ShowDXfitted
        TOG_SHOW_INCL_STAGE_MOMENT.Pressed = InclinometerMomentResult.ShowMstage
        ' This sets the raw type as an index when the combo has that entry.
        ' UpdateDrawSiteMasterPlanViewOpts below then sets the combo again from the mapped
        ' DisplacementType, so its value is the one that remains.
        If InclinoViewer.TYPE_GRAPH < CBX_DisplacementType.Items.Count Then CBX_DisplacementType.SelectedIndex = InclinoViewer.TYPE_GRAPH
        CHK_ShowDisplacements.Checked = InclinoViewer.ShowDX
        UpdateDrawSiteMasterPlanViewOpts()
        UpdateConstructionTimeLineViewOptions()

    End Sub
    ''' <summary>
    ''' Works like SPLT_CONNECT_SENSOR_ButtonClick but over the building connectors, and passes each
    ''' connector's ITEM_TAG to the editor.
    ''' </summary>
    Private Sub BTN_ViewSensorsToBuildings_Click(sender As Object, e As EventArgs) Handles BTN_ViewSensorsToBuildings.Click
        Dim nconnects = Project3D.SensorBuildingConnectors.Count - 1
        Dim MyItems(nconnects) As String
        For i = 0 To nconnects
            MyItems(i) = i & ": " & Project3D.SensorBuildingConnectors(i).GetDescription()
        Next
        Dim val As Integer = 0
        Dim newForm As New FRM_SelectFromList(MyItems, val, "")
        val = newForm.val
        If val >= 0 Then
            Dim SensorConnect = New FRM_SensorToSupportConnection(Project3D.SensorBuildingConnectors(val), MySite, Project3D, Project3D.SensorBuildingConnectors(val).ITEM_TAG)
            If SensorConnect.GetVals Then
                refreshViews()
            End If
        End If


    End Sub
    Private Sub BTN_AddSensorToExtStructreConnect_Click(sender As Object, e As EventArgs) Handles BTN_AddSensorToExtStructreConnect.Click
        Try
            If MySite Is Nothing Then Exit Sub
            Dim newTempSens2ExteStruc As New SensorToSupportConnector
            newTempSens2ExteStruc.SiteID = MySite.Id
            ' Type 3 with the extra " " argument opens the connection editor for a structure; the
            ' accepted connector goes into SensorBuildingConnectors, not the support list.
            newTempSens2ExteStruc.TYPE = 3
            Dim newForm As New FRM_SensorToSupportConnection(newTempSens2ExteStruc, MySite, Project3D, " ")
            If newForm.GetVals Then
                Project3D.SensorBuildingConnectors.Add(newTempSens2ExteStruc)
                refreshViews()
            End If
        Catch eX As Exception

        End Try
    End Sub

    Private Sub TOG_VIEW_BUILDING_ALERT_STATUS_CLick(sender As Object, e As EventArgs) Handles TOG_VIEW_BUILDING_ALERT_STATUS.Click
        ExtrudedStructure.ShowAlertStatusColor = TOG_VIEW_BUILDING_ALERT_STATUS.Pressed
        refreshViews()
    End Sub
   
    Private Sub BTN_InclMomentList_Click(sender As Object, e As EventArgs) Handles BTN_InclMomentList.Click
        Dim iDS As Integer = GetMyDSparent(Project3D.DesignSections, nDesignSection)
        Try
            ' The form edits the section's moment fits; when accepted, moments are recomputed at
            ' the displayed date only if calculation is on.
            Dim newForm As New FRM_InclinometerMomentCalc(MySite, Project3D.DesignSections(iDS).InclinoMomentFits, Project3D.DesignSections(iDS), Project3D)
            If newForm.GetVals Then
                If InclinometerMomentResult.Calculate Then
                    InclinometerMomentResult.ComputeMomentsForProject(MyOptions.DisplayDate, MySite, Project3D)
                End If
                refreshViews()
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub TOG_InclMomentCalc_PressedChanged(sender As Object, e As EventArgs) Handles TOG_InclMomentCalc.PressedChanged
        ' This does not redraw; the setting takes effect at the next date change or fit edit.
        InclinometerMomentResult.Calculate = TOG_InclMomentCalc.Pressed
    End Sub
    Private Sub TOG_InclinoMoment_ShowM_PressedChanged(sender As Object, e As EventArgs) Handles TOG_InclinoMoment_ShowM.PressedChanged
        InclinometerMomentResult.ShowM = TOG_InclinoMoment_ShowM.Pressed
        refreshViews()

    End Sub

    Private Sub TOG_InclinoMoment_ShowDX_PressedChanged(sender As Object, e As EventArgs) Handles TOG_InclinoMoment_ShowDX.PressedChanged
        InclinometerMomentResult.ShowDX = TOG_InclinoMoment_ShowDX.Pressed
        refreshViews()

    End Sub


    Private Sub BTN_PassInclToStage_Click(sender As Object, e As EventArgs) Handles BTN_PassInclToStage.Click
        Dim iDS As Integer = GetMyDSparent(Project3D.DesignSections, nDesignSection)
        ' The stage number comes from nDesignSection's current stage, while the fits are passed
        ' within the section GetMyDSparent returns.
        Dim nStage As Integer = Project3D.DesignSections(nDesignSection).StageCur
        Project3D.DesignSections(iDS).PassInclinoMomentFitsToSelectedStage(nStage)
        refreshViews()

    End Sub

    Private Sub TOG_InclinometerStageSelectDX_PressedChanged(sender As Object, e As EventArgs) Handles TOG_InclinometerStageSelectDX.PressedChanged
        InclinometerMomentResult.ShowDXstage = TOG_InclinometerStageSelectDX.Pressed
        refreshViews()

    End Sub

    Private Sub TOG_INCL_SHOW_FITTEDDX_PressedChanged(sender As Object, e As EventArgs) Handles TOG_INCL_SHOW_FITTEDDX.PressedChanged
        InclinometerMomentResult.ShowDXfitted = TOG_INCL_SHOW_FITTEDDX.Pressed
        refreshViews()

    End Sub

    Private Sub TOG_SHOW_INCL_STAGE_MOMENT_PressedChanged(sender As Object, e As EventArgs) Handles TOG_SHOW_INCL_STAGE_MOMENT.PressedChanged
        InclinometerMomentResult.ShowMstage = TOG_SHOW_INCL_STAGE_MOMENT.Pressed
        refreshViews()

    End Sub

    Private Sub BTN_StageInclinoManualEdit_Click(sender As Object, e As EventArgs) Handles BTN_StageInclinoManualEdit.Click
        Dim iDS As Integer = GetMyDSparent(Project3D.DesignSections, nDesignSection)
        Dim nStage As Integer = Project3D.DesignSections(nDesignSection).StageCur
        Dim myDS As DesignSection = Project3D.DesignSections(iDS)
        ' Wall 0 is used when the section has no walls; otherwise the user picks one and a cancel
        ' returns before any edit.
        Dim myWallIndex As Integer = 0
        If myDS.GetNumberOfWalls > 0 Then
            Dim strWalls As New List(Of String)
            For i = 0 To myDS.GetNumberOfWalls
                strWalls.Add(i & ", Wall " & myDS.Staging(i).MyWall.Name)
            Next
            Dim newForm2 As New FRM_SelectFromList(strWalls, myWallIndex, "")
            If newForm2.val < 0 Then Exit Sub
            myWallIndex = newForm2.val
        End If
        ' An existing stage reading is edited directly, otherwise a fresh result is used and
        ' stored as a clone only if the dialog is accepted.
        Dim mIncl As InclinometerMomentResult = myDS.Staging(myWallIndex).S(nStage).InclinoRead
        If mIncl Is Nothing Then
            mIncl = New InclinometerMomentResult()
        End If
        mIncl.WallIndex = myWallIndex
        Dim newForm As New FRM_InclinometerMomentData(mIncl, myDS, Project3D, nStage)
        If newForm.GetVals Then
            If myDS.Staging(myWallIndex).S(nStage).InclinoRead Is Nothing Then myDS.Staging(myWallIndex).S(nStage).InclinoRead = mIncl.Clone(True)
            ' After an accept, X and the wall index are copied to every stage reading of this
            ' wall, keeping all stages on the same wall and X values.
            For Each s1 In myDS.Staging(myWallIndex).S
                If s1.InclinoRead IsNot Nothing Then
                    s1.InclinoRead.X = mIncl.X
                    s1.InclinoRead.WallIndex = mIncl.WallIndex
                End If
            Next
            refreshViews()
        End If
    End Sub
    ''' <summary>
    ''' Reverses the combo table in CBX_DisplacementType_SelectedIndexChanged: type 3 gives index 2
    ''' and type 8 gives index 7. A code of 4 or outside 0 to 8 leaves cbxIndex at 0.
    ''' </summary>
    Private Sub UpdateDrawSiteMasterPlanViewOpts()
        CHK_ShowDisplacements.Checked = DrawSiteMasterPlan.ShowDisplacements
        Dim cbxIndex As Integer
        Select Case DrawSiteMasterPlan.DisplacementType
            Case 0
                cbxIndex = 0
            Case 1
                cbxIndex = 1
            Case 3
                cbxIndex = 2
            Case 2
                cbxIndex = 3
            Case 5
                cbxIndex = 4
            Case 6
                cbxIndex = 5
            Case 7
                cbxIndex = 6
            Case 8
                cbxIndex = 7
        End Select
        CBX_DisplacementType.SelectedIndex = cbxIndex
        ' A contour type outside 0 to 4 leaves every contour toggle as it was.
        Select Case DrawSiteMasterPlan.ContourGraphType
            Case 0
                TOG_INCL_CONT_NONE.Pressed = True
            Case 1
                TOG_INCL_CONT_POLAR.Pressed = True
            Case 2
                TOG_INCL_CONT_X.Pressed = True
            Case 3
                TOG_INCL_CONT_Y.Pressed = True
            Case 4
                TOG_INCL_CONT_SETTLEMENT.Pressed = True
        End Select
        TOG_INCL_CONTOURS_INCLUDETOPO.Pressed = DrawSiteMasterPlan.ContoursIncludeTopoPoints
        TOG_INCL_CONTOURS_INCLUDE_INCL.Pressed = DrawSiteMasterPlan.ContoursIncludeInclinometers
    End Sub
    ''' <summary>
    ''' The import is offered only with a site loaded, and the views are redrawn only when the
    ''' dialog is accepted.
    ''' </summary>
    Private Sub BTN_TOPO_ImportUpdatePTS_Click(sender As Object, e As EventArgs) Handles BTN_TOPO_ImportUpdatePTS.Click, SPLT_TOPO.ButtonClick
        If MySite Is Nothing Then Exit Sub
        Dim newform = New FRM_TopoMonitoringImport()
        If newform.GetVals Then
            refreshViews()
        End If
    End Sub
    Private Sub SPLT_TOPO_ButtonClick(sender As Object, e As EventArgs) Handles SPLT_TOPO.ButtonClick
    End Sub
    Private Sub TOG_TOPO_VIEW_CONTOUR_D_TOTAL_Click(sender As Object, e As EventArgs)
        Dim talue As Integer = sender.TAG
        refreshViews()
    End Sub
    Private Sub BTN_SensorSummaryTable_Click(sender As Object, e As EventArgs) Handles BTN_SensorSummaryTable.Click
        Dim newform = New FRM_SiteSummaryTables()
    End Sub

    Private Sub BTN_TopoTemplatesEdit_Click(sender As Object, e As EventArgs) Handles BTN_TopoTemplatesEdit.Click
        If MySite Is Nothing Then Exit Sub
        ' The template form receives the site's own TopoReportTemplates collection, and the views
        ' redraw only on accept.
        Dim TopoTemplateForm = New FRM_TopoTemplateList(MySite.TopoReportTemplates)
        If TopoTemplateForm.GetVals Then
            refreshViews()
        End If
    End Sub

    Private Sub BTN_SaveSiteMasterProject_Click(sender As Object, e As EventArgs) Handles BTN_SaveSiteMasterProject.Click
        If MySite Is Nothing Then Exit Sub
        Try
            ' A save failure is reported in a message box with the full exception text and does
            ' not propagate further.
            MySite.SaveSite()
        Catch eX As Exception
            MsgBox(eX.ToString, MsgBoxStyle.OkOnly, "DeepEX: Error Saving Monitoring Data")
        End Try
    End Sub
End Class
End Namespace
