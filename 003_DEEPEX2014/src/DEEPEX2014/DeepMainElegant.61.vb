' Event handlers of the main form turn ribbon clicks and field edits into changes on the shared
' project model, then redraw the views. Most design-section handlers follow one path: resolve the
' parent section with getMyDSparent, read the current stage from the selected section
' nDesignSection, pass both to a DeepCommandCenter Apply method, and call refreshViews. Other
' handlers set shared plotting flags, open editing dialogs and copy accepted results back, rebuild
' steel connections, or save and load the project as XML. Loading raises MyTabsAreUpdatingNow and
' FileIsBeingOpened while the model and trees are rebuilt, so the pile-code combo ignores index
' changes fired during that time. Option Strict Off permits the late-bound sender.Tag reads and
' the implicit text-to-number conversions used below.
Option Strict Off
Imports System.Windows.Forms
Imports DeepExLink
Imports DEEPEX2014.MOD_SoilStatPlanMap
Imports DEEPEX2014.MOD_3D_Project

Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form


    Private Sub BTN_OCR_TESTS_Click(sender As System.Object, e As System.EventArgs) Handles BTN_OCR_TESTS.Click

        Dim OCRrecords As New Generic.List(Of Object)

        ' The stored OCR profiles are copied into a generic Object list for the dialog to edit, so
        ' GeoTechData is left untouched until the user accepts.
        OCRrecords = GeotechTest.GenerateObjectList(GeoTechData.OCRprofiles)

        Dim bResult As Boolean
        ' The project-wide UseTableFormat flag picks the table dialog or the classic dialog. Both
        ' receive the constant 7, but in different argument positions.
        If GeoBaseProject.UseTableFormat = True Then
            Dim form1 As New FRM_GeoTechTestTableView(OCRrecords, 7)
            bResult = form1.getval
        Else
            Dim form1 As New FRM_GeoTechTest(7, OCRrecords)
            bResult = form1.GetVals
        End If


        ' On accept, the stored profiles are replaced wholesale by the edited list. On cancel,
        ' nothing changes. The For Each casts each element to GeotechTest.
        If bResult = True Then
            GeoTechData.OCRprofiles.Clear()
            For Each obOCR As GeotechTest In OCRrecords
                GeoTechData.OCRprofiles.Add(obOCR)
            Next
        End If

    End Sub

    Private Sub TOG_Show_OCR_Tests_PressedChanged(sender As System.Object, e As System.EventArgs) Handles TOG_Show_OCR_Tests.Click
        ' The grapher reads this shared flag when drawing, so the redraw that follows is what
        ' shows or hides the OCR records.
        GeotechTestGrapher.Show_OCR_Records = TOG_Show_OCR_Tests.Pressed
        refreshViews()
    End Sub

    Private Sub TOG_TestsTableView_CLick(sender As System.Object, e As System.EventArgs) Handles TOG_TestsTableView.Click
        ' Only the preference is stored here. It takes effect the next time the OCR tests button
        ' opens a dialog.
        GeoBaseProject.UseTableFormat = TOG_TestsTableView.Pressed

    End Sub

    Private Sub BTN_SOIL_EST_MAP_UP_Click(sender As System.Object, e As System.EventArgs) Handles BTN_SOIL_EST_MAP_UP.Click

        ' The step is 5 when UnitSystem is 1 or less, and 1 otherwise. For example, with
        ' UnitSystem 2 the window moves up by 1.
        Dim dY As Double = 5.0#
        If Project3D.GeneralInfo.UnitSystem > 1 Then dY = 1.0#

        ' Both limits move by the same amount, so the band keeps its thickness. For example, ELBOT
        ' 10 and ELTOP 20 become 15 and 25.
        SoilStatPlanView.ELBOT += dY
        SoilStatPlanView.ELTOP += dY

        ' If regeneration throws, for instance when SetIndex is outside SoilEstimationSets, the
        ' error is swallowed and no redraw happens. The elevations stay shifted anyway.
        Try
            SoilStatPlanView.GenerateFromSet(SoilEstimationSets(SoilStatPlanView.SetIndex), Project3D.Borings, Project3D.GeneralInfo)
            refreshViews()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub BTN_SOIL_EST_MAP_DOWN_Click(sender As System.Object, e As System.EventArgs) Handles BTN_SOIL_EST_MAP_DOWN.Click

        ' This mirrors the up button with negative steps of 5 or 1, and the same
        ' regenerate-and-swallow handling.
        Dim dY As Double = -5.0#
        If Project3D.GeneralInfo.UnitSystem > 1 Then dY = -1.0#

        SoilStatPlanView.ELBOT += dY
        SoilStatPlanView.ELTOP += dY

        Try
            SoilStatPlanView.GenerateFromSet(SoilEstimationSets(SoilStatPlanView.SetIndex), Project3D.Borings, Project3D.GeneralInfo)
            refreshViews()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub BTN_Mods_Click(sender As System.Object, e As System.EventArgs) Handles BTN_MODS.Click
        ' Constructing the form is all this handler does, so any display must come from the form's
        ' constructor.
        Dim form As New FRM_ModulesExplain
    End Sub
    Private Sub TOG_FEM_DISP_NO_ARROWS_Click(sender As System.Object, e As System.EventArgs) Handles TOG_FEM_DISP_NO_ARROWS.Click, TOG_FEM_DISP_DX.Click, TOG_FEM_DISP_DZ.Click, TOG_FEM_DISP_COMB.Click
        ' All four arrow toggles share this handler. Each carries its own arrow-type number in
        ' Tag, which is converted late-bound to Integer.
        Dim type As Integer = sender.Tag
        FEMresultPlotter.DISP_ARR0WS_TYPE = type
        refreshViews()
    End Sub
    Private Sub TOG_FEM_DISP_ARROWS_SHOWVALS_Click(sender As System.Object, e As System.EventArgs) Handles TOG_FEM_DISP_ARROWS_SHOWVALS.Click
        FEMresultPlotter.DISP_ARROW_SHOWVALS = TOG_FEM_DISP_ARROWS_SHOWVALS.Pressed
        refreshViews()
    End Sub
    Private Sub BTN_WaveOptions_Click(sender As System.Object, e As System.EventArgs) Handles BTN_WAVE_OPTS.Click, BTN_WaveOptions.Click

        ' Call the form with "wave options" of sections

        ' get the section's PARENT!
        Dim nSparent As Integer = getMyDSparent(Project3D.DesignSections, nDesignSection)
        Dim nkWall As Integer = 0

        ' A wall index is taken from the combo only when the parent section has walls. Math.Max
        ' turns "no selection" (-1) into wall 0.
        If Project3D.DesignSections(nSparent).GetNumberOfWalls > 0 Then
            ' Wall number dependend
            ' use one of the walls
            nkWall = Math.Max(CHK_UseWall.SelectedIndex, 0)
        End If
        Dim form1 As New FRM_WaveOptions(nSparent, nkWall,
                                                           Project3D.DesignSections(nSparent).StageCur)

        ' After accepted wave options, links are re-examined from the parent, so linked sections
        ' pick up the changes before the redraw.
        If form1.GetVals = True Then

            ExamineAllLinks(nSparent, Project3D.DesignSections)
            refreshViews()

        End If

    End Sub

    Private Sub BTN_InsertWallOnLeft_Click(sender As System.Object, e As System.EventArgs) Handles BTN_InsertWallOnLeft.Click

        Dim nSparent As Integer = getMyDSparent(Project3D.DesignSections, nDesignSection)

        ' The wall is added to the parent section, not to the selected child.
        DeepCommandCenter.ADD_WALL_TO_LEFTSIDE(Project3D.DesignSections(nSparent))

        Dim message As String
        Dim iWall As Integer
        Dim bHasMultipleWalls As Boolean

        Try
            message = "Would you like to edit new wall now?"

            If MsgBox(message, MsgBoxStyle.YesNo, MyProgName & ":  Option") = MsgBoxResult.Yes Then
                ' The quick-wall editor opens for wall index 0. bHasMultipleWalls is still at its
                ' default, False.
                iWall = 0
                Dim form As New FRM_QuickWall(nSparent, iWall, bHasMultipleWalls, False)
            End If
        Catch ex As Exception

        End Try

        ' The menu item is relabelled and the second-wall edit button is shown, so the UI matches
        ' a section that now has two walls.
        MNU_UseRightWall.Text = "Del right wall"
        btnEditWall2B.Visible = True

        ' Links are re-examined first, then the design-section GUI is refreshed, then the views
        ' are redrawn.
        ExamineAllLinks(nSparent, Project3D.DesignSections)
        UpdateNewGUIdesignSection()
        refreshViews()

    End Sub

    Private Sub TOG_TIDAL_Click(sender As System.Object, e As System.EventArgs) Handles TOG_TIDAL.Click
        Dim nSparent As Integer = getMyDSparent(Project3D.DesignSections, nDesignSection)
        ' The stage comes from the selected section, while the change is applied through the
        ' parent index. Each Apply call here also passes True as its last argument.
        Dim nSpStage As Integer = Project3D.DesignSections(nDesignSection).StageCur
        DeepCommandCenter.ApplyWaterTidalConditions(Project3D.DesignSections, nSparent, TOG_TIDAL.Pressed, nSpStage, True)
        refreshViews()

    End Sub
    Private Sub TOG_WAVE_ISFLOODING_CLICK(sender As Object, e As System.EventArgs) Handles TOG_WAVE_ISFLOODING.Click
        Dim nSparent As Integer = getMyDSparent(Project3D.DesignSections, nDesignSection)
        Dim nSpStage As Integer = Project3D.DesignSections(nDesignSection).StageCur
        DeepCommandCenter.ApplyWaveFloodingConditions(Project3D.DesignSections, nSparent, TOG_WAVE_ISFLOODING.Pressed, nSpStage, True)
        refreshViews()
    End Sub
    Private Sub TOG_FLOW_ISFLOODING_CLICK(sender As Object, e As System.EventArgs) Handles TOG_FLOW_ISFLOODING.Click
        Dim nSparent As Integer = getMyDSparent(Project3D.DesignSections, nDesignSection)
        Dim nSpStage As Integer = Project3D.DesignSections(nDesignSection).StageCur
        DeepCommandCenter.ApplyFlowFloodingConditions(Project3D.DesignSections, nSparent, TOG_FLOW_ISFLOODING.Pressed, nSpStage, True)
        refreshViews()
    End Sub

    ''' <summary>
    ''' The four bearing-capacity toggles share this handler. Each one's Tag supplies the equation
    ''' option passed to ApplyBearingCapEquation.
    ''' </summary>
    Private Sub TOG_BC_Vesic_1973_Click(sender As System.Object, e As System.EventArgs) Handles TOG_BC_Meyerhoff_1963.Click, TOG_BC_Vesic_1973.Click, TOG_BC_HANSEN_1970.Click, TOG_BC_EC7.Click
        Dim nSparent As Integer = getMyDSparent(Project3D.DesignSections, nDesignSection)
        Dim nSpStage As Integer = Project3D.DesignSections(nDesignSection).StageCur
        Dim Iopt As Integer = sender.Tag
        DeepCommandCenter.ApplyBearingCapEquation(Project3D.DesignSections, nSparent, Iopt, nSpStage, True)
        refreshViews()

    End Sub
    Private Sub TOG_RT_BC_IncludeMsoilRESX_Click(sender As System.Object, e As System.EventArgs) Handles TOG_RT_BC_IncludeMsoilRESX.Click
        Dim nSparent As Integer = getMyDSparent(Project3D.DesignSections, nDesignSection)
        Dim nSpStage As Integer = Project3D.DesignSections(nDesignSection).StageCur
        Dim bVar As Boolean = TOG_RT_BC_IncludeMsoilRESX.Pressed
        DeepCommandCenter.ApplyBearingCapSoilResMOPT(Project3D.DesignSections, nSparent, bVar, nSpStage, True)
        refreshViews()
    End Sub

    Private Sub CHK_UseCustomPileFactors_CheckedChanged(sender As Object, e As System.EventArgs) Handles TOG_DAMAGE_COST_DO_NOT_PERFORM.CheckedChanged
        ' The two factor boxes are editable only while the toggle is checked. The Click handler
        ' below pushes the same state into the model.
        TXT_FS_Shaft.Enabled = TOG_DAMAGE_COST_DO_NOT_PERFORM.Checked
        TXT_FS_Bearing.Enabled = TOG_DAMAGE_COST_DO_NOT_PERFORM.Checked
    End Sub

    Private Sub CHK_UseCustomPileFactors_Click(sender As Object, e As System.EventArgs) Handles TOG_DAMAGE_COST_DO_NOT_PERFORM.Click
        Dim nSparent As Integer = getMyDSparent(Project3D.DesignSections, nDesignSection)
        Dim nSpStage As Integer = Project3D.DesignSections(nDesignSection).StageCur
        Dim useCustomFactors As Boolean = TOG_DAMAGE_COST_DO_NOT_PERFORM.Checked
        DeepCommandCenter.ApplyPileFScustom(Project3D.DesignSections, nSparent, useCustomFactors, nSpStage, True)
        refreshViews()
    End Sub


    ''' <summary>
    ''' The handler is wired to both Validated and LostFocus, so it can run twice for one edit. The
    ''' second run finds the value unchanged and skips the apply.
    ''' </summary>
    Private Sub TXT_FS_PILE_SHAFT_Validated(sender As Object, e As System.EventArgs) Handles TXT_FS_Shaft.Validated, TXT_FS_Shaft.LostFocus

        Dim it As Integer = -1
        Dim nSpStage As Integer
        Try
            Dim nSection As Integer = nDesignSection
            nSpStage = Project3D.DesignSections(nDesignSection).StageCur
            Dim nSparent As Integer = getMyDSparent(Project3D.DesignSections, nSection)
            Dim nWall As Integer = 0
            nWall = CHK_UseWall.SelectedIndex
            nWall = Math.Max(nWall, 0)
            ' The text is converted implicitly to Double. Non-numeric text throws and lands in the
            ' Catch, which restores the box.
            Dim newFS As Double = TXT_FS_Shaft.Text
            ' Values below 1 are raised to 1 before applying; for example, "0.5" becomes 1. The
            ' text box still shows what was typed.
            newFS = Math.Max(newFS, 1)
            ' The comparison reads FS_PILE_SHAFT from Staging(0) of the selected section at the
            ' current stage. The apply call runs only when the value differs.
            If newFS <> Project3D.DesignSections(nDesignSection).Staging(0).S(nSpStage).FS_PILE_SHAFT Then
                DeepCommandCenter.ApplyPileFSshaft(Project3D.DesignSections, nSparent, newFS, nSpStage, True)
            End If
        Catch ex As Exception

            ' The box is refilled from the model. If that lookup also fails, it falls back to 3.
            Try
                TXT_FS_Shaft.Text = Project3D.DesignSections(nDesignSection).Staging(0).S(nSpStage).FS_PILE_SHAFT
            Catch ex1 As Exception
                TXT_FS_Shaft.Text = 3
            End Try

        End Try
        ' The redraw runs whether or not the value was applied.
        refreshViews()
    End Sub
    Private Sub TXT_FS_PILE_BEARING_Validated(sender As Object, e As System.EventArgs) Handles TXT_FS_Bearing.Validated, TXT_FS_Bearing.LostFocus

        Dim it As Integer = -1
        Dim nSpStage As Integer
        Try
            Dim nSection As Integer = nDesignSection
            nSpStage = Project3D.DesignSections(nDesignSection).StageCur
            Dim nSparent As Integer = getMyDSparent(Project3D.DesignSections, nSection)
            Dim nWall As Integer = 0
            nWall = CHK_UseWall.SelectedIndex
            nWall = Math.Max(nWall, 0)
            ' This uses the same conversion, minimum of 1, compare-then-apply and fallback-to-3
            ' steps as the shaft handler, but for FS_PILE_BEARING.
            Dim newFS As Double = TXT_FS_Bearing.Text
            newFS = Math.Max(newFS, 1)
            If newFS <> Project3D.DesignSections(nDesignSection).Staging(0).S(nSpStage).FS_PILE_BEARING Then
                DeepCommandCenter.ApplyPileFSbearing(Project3D.DesignSections, nSparent, newFS, nSpStage, True)
            End If
        Catch ex As Exception

            Try
                TXT_FS_Bearing.Text = Project3D.DesignSections(nDesignSection).Staging(0).S(nSpStage).FS_PILE_BEARING
            Catch ex1 As Exception
                TXT_FS_Bearing.Text = 3
            End Try

        End Try
        refreshViews()

    End Sub
    Public Sub UpdateCBX_PileSTRmethod()

        ' "Default settings" takes combo index 0 and each PileSTRCodes entry follows it, so combo
        ' index = code index + 1. The entries are appended to whatever items are already in the
        ' combo.
        TOG_UTL_CONTOURS_NO.Items.Add("Default settings")

        If PileSTRCodes.Count > 0 Then
            For I As Integer = 0 To PileSTRCodes.Count - 1

                TOG_UTL_CONTOURS_NO.Items.Add(PileSTRCodes(I).Decribe)

            Next
        End If

    End Sub
    Private Sub CBX_PileSTRmethod_ChangedIndex(sender As Object, e As System.EventArgs) Handles TOG_UTL_CONTOURS_NO.SelectedIndexChanged

        ' Index changes raised while tabs are being filled or a file is loading are ignored, so
        ' they do not write to the model.
        If MyTabsAreUpdatingNow = True Then Exit Sub
        Try

            Dim nSparent As Integer = getMyDSparent(Project3D.DesignSections, nDesignSection)
            Dim nSpStage As Integer = Project3D.DesignSections(nDesignSection).StageCur

            Dim new_PileSTRcode As Integer
            ' Combo index 0 maps to code -1 (default settings). Index 3 maps to code 2.
            new_PileSTRcode = TOG_UTL_CONTOURS_NO.SelectedIndex - 1

            Dim old_PileSTRcode As Integer
            old_PileSTRcode = Project3D.DesignSections(nSparent).Stages(nSpStage).PileSTRcode

            ' The model is written only when the code actually changes. The loop body runs once,
            ' for the current stage.
            If old_PileSTRcode <> new_PileSTRcode Then
                ' Change found
                For jjx As Integer = nSpStage To nSpStage

                    Dim nS As Integer = nSpStage
                    DeepCommandCenter.ApplyPileSTRcode(Project3D.DesignSections, nSparent, new_PileSTRcode, nSpStage, True)
                    ' The description is fetched at code + 1, the inverse of the mapping above,
                    ' and written back as the combo text.
                    Dim new_PileSTRdescr As String = TOG_UTL_CONTOURS_NO.Items(new_PileSTRcode + 1)
                    TOG_UTL_CONTOURS_NO.Text = new_PileSTRdescr

                Next
                refreshViews()
                Me.Invalidate()

            End If

        Catch ex As Exception
            Exit Sub
        End Try

    End Sub

    Private Sub BTN_TUNNEL_SECTIONS_Click(sender As Object, e As System.EventArgs) Handles BTN_TUNNEL_SECTIONS.Click

        Dim FRM_TunnelSection As New FRM_TunnelSec(Project3D.TunnelSections, -1)

        ' On accept, every tunnel instance in every design section regenerates its regions against
        ' the current linings and tunnel sections.
        If FRM_TunnelSection.GetVals Then
            For Each DSITM As DesignSection In Project3D.DesignSections
                If DSITM.TunnelInstances.Count > 0 Then
                    For Each instx As TunnelInstance In DSITM.TunnelInstances
                        instx.GenerateRegionsWithActive(DSITM.ProjectInfo, Project3D.Linings, Project3D.TunnelSections)
                    Next
                End If

            Next

            refreshViews()


        End If


    End Sub

    Private Sub TOG_DRAW_TUNNEL_PressedChanged(sender As Object, e As System.EventArgs) Handles TOG_DRAW_TUNNEL.Click

        ' The command manager receives a named command and the toggle state. The drawing itself is
        ' handled there.
        Call DeepCommandManager.PushButton("PushAddTunnel", TOG_DRAW_TUNNEL.Pressed)

    End Sub
    Private Sub TOG_DRAW_PROJECT_REGION_CLICK(sender As Object, e As System.EventArgs) Handles TOG_DRAW_PROJECT_REGION2.Click

        Call DeepCommandManager.PushButton("PushDrawMapRegion", TOG_DRAW_PROJECT_REGION2.Pressed)

    End Sub
    Private Sub TOG_DRAW_TUNNEL_3D_Click(sender As System.Object, e As System.EventArgs) Handles TOG_DRAW_TUNNEL_3D.Click
        Call DeepCommandManager.PushButton("PushAddTunnel3D", TOG_DRAW_TUNNEL_3D.Pressed)
    End Sub
    Private Sub BTN_GEN_CONNECTIONS_3D_Click(sender As System.Object, e As System.EventArgs) Handles BTN_GEN_CONNECTIONS_3D.Click

        Dim msg As String = "This action will readjust all existing strut-to-waler steel connections." & vbCrLf
        msg = msg & "Would you like to proceed?"

        ' Confirmation is asked first because the generator readjusts every existing
        ' strut-to-waler connection.
        If MsgBox(msg, MsgBoxStyle.YesNo, MyProgName & ":  Steel-Connections") = MsgBoxResult.Yes Then

            SteelConnectionGenerator.SetForAllStruts(Project3D.SteelConnections,
                                         Project3D.WaleSegments,
                                         Project3D.Struts3D,
                                         Project3D.WallPerimeters,
                                         Project3D.generalInfo,
                                         Project3D.NODES,
                                         Project3D.NODES_VAR,
                                         True,
                                         Project3D)

            ' Waler-to-waler connections are set after the strut connections have been
            ' regenerated.
            SteelConnectionGenerator.SetWalerToWalerConnections(Project3D.SteelConnections, Project3D)

            Call refreshViews()

        End If

    End Sub

    Private Sub TOG_EnableMultiThread_Click(sender As System.Object, e As System.EventArgs) Handles TOG_EnableMultiThread.Click
        ' Only the shared flag is set. Threaded work reads it elsewhere.
        ModMain.EnableThreading = TOG_EnableMultiThread.Pressed
    End Sub
    Private Sub BTN_Cancel_Click(sender As System.Object, e As System.EventArgs) Handles BTN_Cancel.Click
        ' This only raises the abort flag. Stopping depends on code that reads AbortThreadedCalcs.
        AbortThreadedCalcs = True
    End Sub

    Private Sub BTN_GenerateEndPlatesStruts_Click(sender As System.Object, e As System.EventArgs) Handles BTN_GenerateEndPlatesStruts.Click

        SteelConnectionGenerator.AttachPlatesToAllStrutConnections(Project3D.SteelConnections, Project3D)

        refreshViews()

    End Sub

    Private Sub btn_save_xml_Click(sender As System.Object, e As System.EventArgs) Handles btn_save_xml.Click

        Dim lastIndx As Integer
        Dim sFilename As String

        Try
            ' The suggested name is taken from the text after the last backslash. In the
            ' non-save-as branch the backslash is kept and then removed by the Replace; for
            ' example, "C:\p\a.xml" gives "a.xml" either way. A path with no backslash makes
            ' Substring(-1) throw, which leaves the name empty.
            lastIndx = MyProjectFilename.LastIndexOf("\")
            If FileIsSaveAs = True Then
                sFilename = MyProjectFilename.Substring(lastIndx + 1)
            Else
                sFilename = MyProjectFilename.Substring(lastIndx)
            End If

            sFilename = sFilename.Replace("\", "")
            SaveFileDialog1.FileName = sFilename
        Catch ex As Exception
            SaveFileDialog1.FileName = ""
        End Try

        SaveFileDialog1.Filter = "Deep Excavation Engineering Program (*.xml)|*.xml"
        ' This parses as (result = OK) = True, so the save continues only when the user pressed
        ' OK.
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK = True Then
        Else
            Exit Sub
        End If

        If SaveFileDialog1.FileName <> "" Then

            Dim st As String
            Dim strippedEnd As String
            SaveFileDialog1.AddExtension = True
            st = SaveFileDialog1.FileName
            ' The last four characters are compared case-insensitively. StrComp returns nonzero
            ' when they differ, which counts as True, so ".xml" is appended. For example,
            ' "site.XML" is kept as is, while "site.dat" becomes "site.dat.xml".
            lastIndx = st.Length - 4
            strippedEnd = st.Substring(lastIndx, 4)
            strippedEnd = strippedEnd.ToLower
            If StrComp(strippedEnd, ".xml", CompareMethod.Text) Then
                'Filename has not the correct extension,(in lowercase). Add the extension.
                SaveFileDialog1.FileName = SaveFileDialog1.FileName + ".xml"
            End If

            '*****************SAVE STARTS HERE****************
            Dim sFilename2 As String = SaveFileDialog1.FileName
            Dim pictureFilename As String = sFilename2.Substring(0, SaveFileDialog1.FileName.Length - 4)
            pictureFilename = pictureFilename + ".MPNG"
            ' The project is written with the current date formatted by FormatToUSDate and the
            ' constant 9.
            Call XML_DeepEX_Save.SaveXMLFileProject(sFilename2, " ", FormatToUSDate(Now), 9, Project3D)

        End If

    End Sub

    Private Sub btnTestXMLopen_Click(sender As System.Object, e As System.EventArgs) Handles btnTestXMLopen.Click

        OpenFileDialog1.Filter = "Deep Excavation Engineering Program (*.xml)|*.xml"
        Dim fileNamx As String
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK = True Then
            fileNamx = OpenFileDialog1.FileName
        Else
            Exit Sub
        End If

        ' Both flags are raised before loading so that handlers such as the pile-code combo ignore
        ' events fired while controls are refilled. They are cleared on failure and at the end.
        MyTabsAreUpdatingNow = True
        FileIsBeingOpened = True



        Dim ver As Double
        Dim ismpng As Boolean = False
        Dim createdBy As String = " "
        Dim FileSavedDate As String = " "
        Dim bSuccess, hasFEM3D As Boolean

        ' GetFromXMLfile fills Project3D and the by-reference outputs. On failure the flags are
        ' cleared and the form is left as it was.
        bSuccess = XML_DeepEX_Save.GetFromXMLfile(fileNamx, ismpng, createdBy, FileSavedDate, ver, Project3D, hasFEM3D)

        If Not bSuccess Then
            MyTabsAreUpdatingNow = False
            FileIsBeingOpened = False
            Exit Sub
        End If

        TOG_HideRoads.Pressed = Not CadMapperRoads.Draw

        ' Default rebars are rebuilt for the unit system of the newly loaded project.
        Call MOD_Concrete.SetUpAllDefaultRebars(MOD_Concrete.Rebars, Project3D.generalInfo.UnitSystem)

        Call UpdateVariousItemsAndTabs(True)

        ' The model is rebuilt in order: project initialisation, anchor elevation reset, bearing
        ' plate types, then supports.
        Call Project3D.InitializeFromProject()
        Project3D_Utilities.GroundAnchor.ResetAllElevations(Project3D.Anchors3D, Project3D)
        Call Project3D.UpdateBearingPlateTypesInModel
        Project3D.UpdateSupportsInModel(False)


        ' The shared entity database reference is repointed to the loaded project's database.
        DeepExEntity.dbRef = Project3D.DxLinkWrap.internalProject.GlobalProjectDB


        ' Reset result drawing series
        Try
            ' The scrollbar value is passed as the level for resetting the result data series.
            Dim droflevel As Integer = Transparent_HScrollBar1.Value


            Call ResetResultDataSeriesSettings(MOD_DrawDeepEX2D.DrawResultsSettings, MOD_DrawDeepEX2D.DrawMyResults, droflevel, Project3D)
            Call ResetResultDataSeriesSettingsLanguage(MOD_DrawDeepEX2D.DrawResultsSettings, LangNumber)
        Catch ex As Exception
        End Try

        Try
            ' Tree and image refresh failures are swallowed, so loading continues and the flags
            ' are still cleared at the end.
            Update_TreeALL(TREE_ALL, True, -1, True)
        Catch ex As Exception
        End Try

        Try
            Call Update_TreeALL_3D(TREE_3D, True, -1, True)
        Catch ex As Exception
        End Try

        UpdateGenTreeNow = True

        Call Me.Invalidate()
        Try
            Call Me.Focus()

        Catch ex As Exception

        End Try

        ' The progress bar is hidden once loading is finished.
        ProgressBar1.Hide()

        Try
            Call updateSectionListImages()
        Catch ex As Exception

        End Try
        Try
            UpdatePileAnalysisProfileList()
        Catch ex As Exception

        End Try

        MyTabsAreUpdatingNow = False
        FileIsBeingOpened = False

    End Sub
    Public Sub HideSensitivityAnalysisItems()

        ' The sensitivity tab's visibility simply follows EnableSensitivityAnalysis.
        If Not EnableSensitivityAnalysis Then
            TabSensitivity.Visible = False
        Else
            TabSensitivity.Visible = True
        End If

    End Sub
End Class
End Namespace
