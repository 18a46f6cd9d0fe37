' Adjusts the main window's ribbon for restricted product editions and handles a group of ribbon
' commands that act on the shared Project3D model and the current design section index
' nDesignSection. Building import runs in two steps. A click launches an external 3D viewer and
' sends it a region polygon plus an output folder over the chat client. After the user confirms,
' the structures written into that folder are read into Project3D.ExtrudedStructures. Drawing
' toggles only forward their pressed state to DeepCommandManager under a command name. Most
' editing handlers resolve the parent design section with GetMyDSparent before changing data, then
' call refreshViews.
Imports GeometryLib
Imports System.Windows.Forms
Imports DeepExCloud
imports Tutorial.Common
imports Tutorial.Client
Imports DeepExLinkCsharp.myLinkMod
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports DEEPEX2014.MOD_DeepSpeech
Imports OpenTK.Platform.Egl
Imports Microsoft.Extensions.Logging

Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form

#Region "Global Variables"

#End Region

    ''' <summary>
    ''' Strips the window down for the quay-wall edition: support editing, analysis-method groups,
    ''' optimisation, 3D, monitoring, voice, wizards and the MSE tab are hidden. Enable_RT_Wall and
    ''' EnableQuayModule are switched on. Tree-view and 3D tab pages are removed from TabGeneral
    ''' rather than hidden, so they stay gone until something adds them back.
    ''' </summary>
    Private Sub HideQuayWallVersionItems()

        Separator82.Visible = False
        BTN_EditTiebacks2.Visible = False
        BTN_EditStruts2.Visible = False
        BTN_HydStruts.Visible = False
        BTN_TimberStrutSections.Visible = False
        BTN_EditSlabs2.Visible = False
        BTN_EditHelical2.Visible = False
        BTN_WaleSections.Visible = False
        BTN_HydWaleSections.Visible = False
        BTN_TimberWaleSections.Visible = False
        BTN_EditWales2.Visible = False
        BTN_TUNNEL_SECTIONS.Visible = False
        BTN_EditBearingPlates.Visible = False
        MNU_UseRightWall.Visible = False
        DRP_Supports.Visible = False
        RibbonDrop_SupportModel.Visible = False
        RibbonDropDown_Cantilever.Visible = False
        DRP_BEAM_LEM.Visible = False
        RibbonGroupPanel24.Visible = False
        RBTM_Analysis_Paratie.Visible = False
        RBTM_Analysis_Both.Visible = False
        RibbonGroup21.Visible = False
        RibbonGroup_PileSettings.Visible = False
        RibbonGroup5.Visible = False
        RibbonGroup_Conventional_OptimizeToe.Visible = False
        RibbonTabPageOptimize.Visible = False
        RibbonTabPageFEM3D.Visible = False 'This will hide ALL of the FEM 3D tab! Including meshing.
        BTN_SOE_AI_OPTS.Visible = False
        SPLT_AI_CHAT.Visible = False

        MNU_UseRightWall.Visible = False

        TabGeneral.TabPages.Remove(TAB_TREEVIEW)
        TabGeneral.TabPages.Remove(Tab3D)
        RibbonTab3D.Visible = False
        TabMonitoring.Visible = False
        ButtonGenerateHoloLink.Visible = False
        BTN_DXF.Visible = False
        BTN_DXF2.Visible = False
        PAN_SPEECH.Visible = False
        RibbonGroup27.Visible = False
        MOD_DeepSpeech.DeepVoiceIsOn = False
        Enable_RT_Wall = True
        EnableQuayModule = True

        BTN_tunnelWizard.Visible = False

        BTN_BasementWiz.Visible = False
        BTN_StationWizFull.Visible = False
        BTN_WIZ_EMBANKMENT.Visible = False
        BTN_3D_WIZ_CATERPILLAR_SOE.Visible = False
        BTN_3D_WIZ_CATERPILLAR_SOE2.Visible = False
        SPLT_HDD_2D.Visible = False
        BTN_START_WIZ.Visible = False
        RibbonTabPageMSE.Visible = False


    End Sub

    ''' <summary>
    ''' Strips the window down for the MSE-wall edition. Unlike the quay variant, it keeps the
    ''' right-wall menu, the supports drop-down, the MSE tab and wall editing visible. It also hides
    ''' the support-drawing tools, most earth-pressure and drive-method options, and the tunnel,
    ''' flooding, wave and lining controls. Several groups are set invisible more than once; the
    ''' final state is the same.
    ''' </summary>
    Private Sub HideMSE_WallVersionItems()

        Separator82.Visible = False
        BTN_EditTiebacks2.Visible = False
        BTN_EditStruts2.Visible = False
        BTN_HydStruts.Visible = False
        BTN_TimberStrutSections.Visible = False
        BTN_EditSlabs2.Visible = False
        BTN_EditHelical2.Visible = False
        BTN_WaleSections.Visible = False
        BTN_HydWaleSections.Visible = False
        BTN_TimberWaleSections.Visible = False
        BTN_EditWales2.Visible = False
        BTN_TUNNEL_SECTIONS.Visible = False
        BTN_EditBearingPlates.Visible = False
        MNU_UseRightWall.Visible = True
        DRP_Supports.Visible = True

        btnAddTieback3.Visible = False
        btnAddStrut3.Visible = False
        btnAddSlab2.Visible = False
        btnAddRaker2.Visible = False
        TOG_ADD_RAKER_PILE.Visible = False
        btnAddFixed2.Visible = False
        btnAddSpring2.Visible = False
        btnAddWalerSupport2.Visible = False
        btnDrawWalerBeam2.Visible = False
        TOG_DrawTiedown.Visible = False
        TOG_DrawPileElem.Visible = False
        TOG_DrawPinColumn.Visible = False
        TOG_DrawSlabElem.Visible = False
        TOG_DRAW_TUNNEL.Visible = False
        TOG_DRAW_Utility2D.Visible = False
        Separator43.Visible = False
        Separator78.Visible = False

        RDROP_AutoTB.Visible = False
        TOG_CNmethodStiffness.Visible = False
        RBTM_Drive_NYC_DEP.Visible = False
        RibbonDrop_SupportModel.Visible = False
        RibbonDropDown_Cantilever.Visible = False
        DRP_BEAM_LEM.Visible = False
        RibbonGroupPanel24.Visible = False
        RBTM_Analysis_Paratie.Visible = False
        RBTM_Analysis_Both.Visible = False
        RibbonGroup21.Visible = False
        RibbonGroup_PileSettings.Visible = False
        RibbonGroup5.Visible = False
        RibbonGroup_Conventional_OptimizeToe.Visible = False
        RibbonGroup18.Visible = False
        RibbonGroup58.Visible = False
        RibbonGroup56.Visible = False
        TOG_OPTIMIZE_TUNNEL_LINING.Visible = False
        BTN_DES_Support.Visible = False
        RibbonTabPageFEM3D.Visible = False 'This will hide ALL of the FEM 3D tab! Including meshing.
        BTN_SOE_AI_OPTS.Visible = False

        TabGeneral.TabPages.Remove(TAB_TREEVIEW)
        TabGeneral.TabPages.Remove(Tab3D)
        RibbonTab3D.Visible = False
        TabMonitoring.Visible = False
        ButtonGenerateHoloLink.Visible = False
        BTN_DXF.Visible = False
        BTN_DXF2.Visible = False
        PAN_SPEECH.Visible = False
        RibbonGroup27.Visible = False
        MOD_DeepSpeech.DeepVoiceIsOn = False
        Enable_RT_Wall = True
        EnableQuayModule = True

        BTN_tunnelWizard.Visible = False
        RibbonTabPageMSE.Visible = True
        editEditWall1.Visible = True

        RBTM_Drive_AdaptiveApparent.Visible = False
        RBTM_Drive_CustomTrap.Visible = False
        RBTM_Drive_FHWA.Visible = False
        RBTM_Drive_Peck.Visible = False

        BTN_DriveCTA.Visible = False
        BTN_Drive_AASHTO.Visible = False
        BTN_Drive_GermanEAB.Visible = False
        BTN_Drive_Schnabel1982.Visible = False
        BTN_Drive_WMATA.Visible = False

        RBTM_Drive_TwoStep.Visible = False
        RBTM_Drive_TwoStepUser.Visible = False

        BTN_HDD_OPTS_2D.Visible = False
        SPLT_TUNNEL_ANALYSIS_OPTS.Visible = False
        SPLT_HDD_2D.Visible = False

        RibbonGroup21.visible = False
        RibbonGroup53.visible = False

        RibbonGroup_PileSettings.visible = False
        RGB_TunnelsFS.visible = False
        BTN_SheetPileCorrosion.visible = False
        RibbonGroup58.visible = False
        BTN_OPT_SUPPORT_LOCATIONS.visible = False

        RibbonGroup_PileSettings.visible = False

        RibbonGroup33STC.visible = False
        RibbonGroup_Conventional_OptimizeToe.visible = False
        BTN_WAVE_OPTS.visible = False

        RibbonGroup15.Visible = False
        SPLIT_AI_EXC.Visible = False
        SPLT_AI_CHAT.visible = False
        Separator134.Visible = False
        TOG_WAVE_ISFLOODING.Visible = False
        TOG_TIDAL.Visible = False
        Separator168FW.Visible = False
        BTN_FloodAnalysisSettings.Visible = False
        TOG_FLOW_ISFLOODING.Visible = False
        TOG_UseWaterLiner.Visible = False
        Separator165CC.Visible = False
        BTN_SEGMENTAL_RING_TEMPLATES.Visible = False
        BTN_SEG_LINING_PANELS.Visible = False
        BTN_TunnelGaskets.Visible = False
        BTN_TBM_Profiles.Visible = False

        RibbonGroup_Conventional_OptimizeToe.Visible = False

        RibbonGroup_PileSettings.Visible = False

    End Sub


#Region "AnonymousChat"


    ''' <summary>
    ''' Timer from System.Timers, so its Elapsed event is raised on a thread-pool thread, not the UI
    ''' thread.
    ''' </summary>
    Private aTimer As System.Timers.Timer
    ''' <summary>
    ''' Creates and starts a timer that raises OnTimedEvent once a second until it is disabled.
    ''' </summary>
    Private Sub SetTimer()

        aTimer = New System.Timers.Timer(1000)

        ' Hook up the Elapsed event for the timer.  
        AddHandler aTimer.Elapsed, AddressOf OnTimedEvent

        ' Have the timer fire repeated events (true is the default)
        aTimer.AutoReset = True
        aTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' Entry point for text updates coming from timer or network threads. When called off the UI
    ''' thread, it re-invokes itself through the form's Invoke, so the second pass runs on the UI
    ''' thread where controls may be touched.
    ''' </summary>
    Private Sub ChangeText(ByVal s As String)
        If Me.InvokeRequired Then
            Dim d As New delChangeText(AddressOf ChangeText)
            Me.Invoke(d, New Object() {s})
        Else

        End If
    End Sub


    Private Sub OnTimedEvent(ByVal source As Object, ByVal e As System.Timers.ElapsedEventArgs)

    End Sub

#End Region

    ''' <summary>
    ''' Reads structures from the temporary 3Dtemp folder, which is the same path the Google-map
    ''' import handler tells the viewer to write into, into Project3D.ExtrudedStructures. The
    ''' basement flag passed on comes only from the Yes/No answer here.
    ''' </summary>
    Private Sub ImportExtrudedStructures()
        Dim basement As Boolean

        Dim myQ As String = "Would you like DeepEX to estimate basement heights and base slab thickness based on each structure's height?"

        If MsgBox(myQ, MsgBoxStyle.YesNo, MyProgName + ": Building import") = MsgBoxResult.Yes Then
            basement = True
        End If

        ExtrudedStructure.ImportFromFolder(GetDeepEXDocumentsFolder() + "\" + TemporaryFilesDirectory + "3Dtemp\", Project3D.ExtrudedStructures,
                                           basement, Project3D.GeneralInfo, Project3D)
    End Sub

    ''' <summary>
    ''' Shared by two ribbon buttons. It launches the 3D viewer, prepares an empty exchange folder,
    ''' sends the viewer a region of interest and the folder path, and waits for the user before
    ''' importing what the viewer wrote. Any exception inside the main Try is swallowed, so a failed
    ''' send or import ends without a message.
    ''' </summary>
    Private Sub BTN_ImportBuildingsGoogleMap_Click(sender As Object, e As EventArgs) Handles BTN_ImportBuildingsGoogleMap2.Click, BTN_ImportBuildingsAtCurrentLatLong2.Click

        If Enable_HOLO = False Then
            Dim myS As String = "HoloDeepEX module not enabled. Please contact ZalreRel to purchase."
            MsgBox(myS, MsgBoxStyle.OkOnly, MyProgName + ": " + myS)
            Exit Sub
        End If
        ' The viewer is started before the folder is emptied. Shell returns without waiting for
        ' the process, so the following wait gives it time to come up.
        Call3DbuildingViewer()
        Dim basement As Boolean
        ' The viewer writes the buildings into the folder that ImportExtrudedStructures reads.
        Dim Opath As String = GetDeepEXDocumentsFolder() + "\" + TemporaryFilesDirectory + "3Dtemp\"

        wait(30) 'wait for 3D viewer to start

        ' Clears out structures left by an earlier import. The error is ignored, for example when
        ' the folder does not exist yet.
        Try
            My.Computer.FileSystem.DeleteDirectory(Opath, FileIO.DeleteDirectoryOption.DeleteAllContents)

        Catch ex As Exception

        End Try

        Try
            My.Computer.FileSystem.CreateDirectory(Opath)
        Catch ex As Exception

        End Try

        ' Late-bound read of the clicked button's Tag; only the value "1" selects the smaller
        ' basement region. This flag shapes the region sent to the viewer, separate from the
        ' basement question asked later in ImportExtrudedStructures.
        If sender.Tag = "1" Then
            basement = True
        End If

        Try
            status = False
            Dim chatPacket As ChatPacket = New ChatPacket
            Dim X_GPS As List(Of Single) = New List(Of Single)
            Dim Y_GPS As List(Of Single) = New List(Of Single)
            Dim ROInames As String = "ROI"

            ' The four corners are fixed offsets around the midpoint of the project's lat/long
            ' box. For example, TopLeft X = 10.0 and BottomRight X = 10.2 give X_avg = 10.1, so
            ' the first corner's X is 10.1 - 0.0035 = 10.0965. The offsets differ slightly per
            ' corner, so the shape is not an exact rectangle.
            If basement = True Then 'If the extruded buildings shall be based on basements then generate a smaller (and separate) roi for basement buildings.

                Dim X_avg As Double = 0.5 * (Project3D.TopLeftPointLatLong.X + Project3D.BottomRightPointLatLong.X)
                Dim Y_avg As Double = 0.5 * (Project3D.TopLeftPointLatLong.Y + Project3D.BottomRightPointLatLong.Y)
                X_GPS.Add(X_avg - 0.0035) : Y_GPS.Add(Y_avg - 0.0015)
                X_GPS.Add(X_avg - 0.0034) : Y_GPS.Add(Y_avg + 0.00152)
                X_GPS.Add(X_avg + 0.0035) : Y_GPS.Add(Y_avg + 0.00151)
                X_GPS.Add(X_avg + 0.0036) : Y_GPS.Add(Y_avg - 0.0016)

            Else


                ' A perimeter with at least two global points is sent as is, X then Y per point.
                ' Otherwise the same four-corner offsets are used, centred on the map reference,
                ' with longitude as X and latitude as Y.
                If Project3D.ProjectRegion.Perimeter.PT_GLOBAL.Count > 1 Then
                    For Each pt As sNodeCl In Project3D.ProjectRegion.Perimeter.PT_GLOBAL
                        X_GPS.Add(pt.x) : Y_GPS.Add(pt.y)
                    Next
                Else
                    X_GPS.Add(Project3D.MapRef.RefLongitude - 0.0035) : Y_GPS.Add(Project3D.MapRef.RefLatitude - 0.0015)
                    X_GPS.Add(Project3D.MapRef.RefLongitude - 0.0034) : Y_GPS.Add(Project3D.MapRef.RefLatitude + 0.00152)
                    X_GPS.Add(Project3D.MapRef.RefLongitude + 0.0035) : Y_GPS.Add(Project3D.MapRef.RefLatitude + 0.00151)
                    X_GPS.Add(Project3D.MapRef.RefLongitude + 0.0036) : Y_GPS.Add(Project3D.MapRef.RefLatitude - 0.0016)
                End If
            End If

            Dim array1 = X_GPS.ToArray()
            Dim array2 = Y_GPS.ToArray()

            Dim ROI As New ROI(array1, array2, ROInames)
            ' The viewer receives the region string and the output folder in one message,
            ' separated by a semicolon.
            chatPacket.Message = ROI.getString() + ";" + Opath

            ' status is cleared a few lines above, so this reconnect runs on every click before
            ' the packet is sent.
            If status = False Then
                Reconnect()
            End If

            gameClient2.Client.Send(chatPacket)

            ' The modal box is the only synchronisation with the viewer: the import below reads
            ' the folder as soon as the user presses OK, whatever the viewer has finished writing
            ' by then.
            Dim myS As String = "Select ok when done importing structures from the 3D app." & vbNewLine & "Wait for at-least 1 minute for all structures to load then close the 3D app."
            MsgBox(myS, MsgBoxStyle.OkOnly, "DeepEX: Import 3D Buildings")

            ImportExtrudedStructures()


            refreshViews()

        Catch ex As Exception

        End Try

        Try

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Imports structures from any folder the user picks. The existing structure list is cleared
    ''' before the dialog opens, so cancelling the dialog still leaves the project with no extruded
    ''' structures.
    ''' </summary>
    Private Sub BTN_BLDG_IMPORT_FILE_Click(sender As Object, e As EventArgs) Handles BTN_BLDG_IMPORT_FILE2.Click

        If Enable_HOLO = False Then
            Dim myS As String = "HoloDeepEX module not enabled. Please contact ZalreRel to purchase."
            MsgBox(myS, MsgBoxStyle.OkOnly, MyProgName + ": " + myS)
            Exit Sub
        End If

        Project3D.ExtrudedStructures.Clear()
        Dim Fb As New FolderBrowserDialog

        If Fb.ShowDialog() = DialogResult.OK Then

            Dim T As String = Fb.SelectedPath

            Dim basement As Boolean
            Dim myQ As String = "Would you like DeepEX to estimate basement heights and base slab thickness based on each structure's height?"

            If MsgBox(myQ, MsgBoxStyle.YesNo, MyProgName + ": Building import") = MsgBoxResult.Yes Then
                basement = True
            End If

            ExtrudedStructure.ImportFromFolder(T, Project3D.ExtrudedStructures, basement, Project3D.GeneralInfo, Project3D)
            refreshViews()
        End If

    End Sub

    ''' <summary>
    ''' Opens the sensitivity options for the current design section, then rebuilds the variable
    ''' combo as "component - variable" entries. The loop is bounded by Variables.Count but also
    ''' indexes VariableComponents, so both lists must be at least that long.
    ''' </summary>
    Private Sub BTN_SensitivityAnalysisOptions_Click(sender As Object, e As EventArgs) Handles BTN_SensitivityAnalysisOptions.Click
        Dim FRM_SensitivityAnalysis1 As FRM_SensitivityAnalysis = New FRM_SensitivityAnalysis(Project3D.DesignSections(nDesignSection))
        FRM_SensitivityAnalysis1.ShowDialog()
        CBX_Sens_Variable.Items.Clear()
        For i As Integer = 0 To Project3D.DesignSections(nDesignSection).SensitivityAna.Variables.Count - 1
            CBX_Sens_Variable.Items.Add(Project3D.DesignSections(nDesignSection).SensitivityAna.VariableComponents(i) + " - " + Project3D.DesignSections(nDesignSection).SensitivityAna.Variables(i))
        Next
    End Sub

    ''' <summary>
    ''' Runs the current section's sensitivity analysis. Results are enabled only when the analysis
    ''' reports it has run; a failed run leaves the ribbon in its previous state.
    ''' </summary>
    Private Sub BTM_runSensitivity_Click(sender As Object, e As EventArgs) Handles BTN_runSensitivity.Click

        If IsNothing(Project3D.DesignSections(nDesignSection).SensitivityAna) Then
            MsgBox("Sensitivity analysis properties Not defined!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Project3D.DesignSections(nDesignSection).SensitivityAna.runSensitivity()


        If Project3D.DesignSections(nDesignSection).SensitivityAna.SensitivityHasRun Then
            RIB_sensitivityResults.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' Combo positions match the order variables were added in the options handler, so the selected
    ''' index maps straight to a variable index.
    ''' </summary>
    Private Sub CBX_Sens_Variable_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Sens_Variable.SelectedIndexChanged
        Project3D.DesignSections(nDesignSection).SensitivityAna.selectedVariable = CBX_Sens_Variable.SelectedIndex
    End Sub

    ''' <summary>
    ''' Toggles strength-reduction analysis for one stage. The stage number comes from the current
    ''' section's StageCur, clamped to 0 when negative, but the flags are written to the parent
    ''' section's first staging set. Consolidation is turned off in both branches; only AnalysisType
    ''' switches, between 2 when pressed and 0 otherwise.
    ''' </summary>
    Private Sub TOG_FEM_PERFORM_C_PHI_Click(sender As Object, e As EventArgs) Handles TOG_FEM_PERFORM_C_PHI.Click
        Dim ID As Integer = -1
        Dim nSoil As Integer = -1

        Dim nDesignSectionCur As Integer
        nDesignSectionCur = nDesignSection  'PMSE
        nDesignSectionCur = GetMyDSparent(Project3D.DesignSections, nDesignSectionCur)

        Dim nStage As Integer = Project3D.DesignSections(nDesignSection).StageCur
        nStage = Math.Max(nStage, 0)

        nSoil = -1
        Project3D.DesignSections(nDesignSectionCur).Staging(0).S(nStage).PerformStrengthReductionAnalysis = TOG_FEM_PERFORM_C_PHI.Pressed
        If TOG_FEM_PERFORM_C_PHI.Pressed = True Then
            Project3D.DesignSections(nDesignSectionCur).Staging(0).S(nStage).PerformConsolidation = False
            Project3D.DesignSections(nDesignSectionCur).Staging(0).S(nStage).AnalysisType = 2  ' BBM
        Else
            Project3D.DesignSections(nDesignSectionCur).Staging(0).S(nStage).PerformConsolidation = False
            Project3D.DesignSections(nDesignSectionCur).Staging(0).S(nStage).AnalysisType = 0  ' NLM
        End If

        refreshViews()
        Me.Invalidate()

    End Sub

    ''' <summary>
    ''' Drops every extruded structure lying outside the project region, then redraws.
    ''' </summary>
    Private Sub BTN_RemoveEXTstruct_Click(sender As Object, e As EventArgs) Handles BTN_RemoveEXTstruct2.Click

        ExtrudedStructure.RemoveStructuresOutsidePerimeter(Project3D.ProjectRegion, Project3D.GeneralInfo, Project3D.ExtrudedStructures)
        refreshViews()

    End Sub

    ''' <summary>
    ''' Like the other drawing toggles, this only forwards the command name and the button's pressed
    ''' state; the drawing mode itself is handled by DeepCommandManager.
    ''' </summary>
    Private Sub TOG_DRAW_2D_DESIGNSECTION_PressedChanged(sender As Object, e As EventArgs) Handles TOG_DRAW_2D_DESIGNSECTION.Click
        DeepCommandManager.PushButton("PushDraw2DDesignsSection", TOG_DRAW_2D_DESIGNSECTION.Pressed)
    End Sub

    Private Sub TOG_DRAW_2D_DESIGNSECTION_Tunnels_PressedChanged(sender As Object, e As EventArgs) Handles TOG_TUNNEL_DS_QUICK_GEN.Click
        ' Refuses the command unless 3D frame calculations are enabled.
        If EnableFrame3Dcalcs = False Then MsgBox("Feature requires 3D module to be enabled", MsgBoxStyle.OkOnly, MyProgName + ": Module required") : Exit Sub
        DeepCommandManager.PushButton("PushDraw2DDesignSectionsAtTunnels", TOG_TUNNEL_DS_QUICK_GEN.Pressed)
    End Sub

    Private Sub TOG_MOVE_PLAN_PressedChanged(sender As Object, e As EventArgs) Handles TOG_MOVE_PLAN2.Click
        DeepCommandManager.PushButton("PushMovePlan", TOG_MOVE_PLAN2.Pressed)
    End Sub

    ''' <summary>
    ''' Starts the external building viewer. ParentDirectory is joined to the relative path without
    ''' a separator, so it must already end with a backslash. A launch failure shows a localised
    ''' error message and does not stop the caller.
    ''' </summary>
    Private Sub Call3DbuildingViewer()
        Try
            Dim strPath As String = ParentDirectory

            Dim my3Dapp As String = strPath & "BLDG\Deepex-1.exe"
            Shell(my3Dapp, AppWinStyle.MaximizedFocus)

        Catch ex As Exception
            MsgBox(Reports.lstr(5035) + vbNewLine + Reports.lstr(5036) + vbNewLine + Reports.lstr(5037), 0, Reports.lstr(5034))
        End Try
    End Sub

    Private Sub TOG_DRAW_FE_SECTION_Click(sender As Object, e As EventArgs) Handles TOG_DRAW_FE_SECTION.Click
        DeepCommandManager.PushButton("PushDrawFEsection", TOG_DRAW_FE_SECTION.Pressed)
    End Sub

    ''' <summary>
    ''' Only sets the hidden flag on the FE post-processing section; no redraw is requested here.
    ''' </summary>
    Private Sub TOG_FE_SECTIONS_HIDE_Click(sender As Object, e As EventArgs) Handles TOG_FE_SECTIONS_HIDE.Click
        postprocessingSectionFEM.IsHidden = TOG_FE_SECTIONS_HIDE.Pressed
    End Sub

    ''' <summary>
    ''' Edits footing interaction on the parent design section and redraws only when the form
    ''' returns accepted values.
    ''' </summary>
    Private Sub BTN_SOE_FOOTINGS_NL_Click(sender As Object, e As EventArgs) Handles BTN_SOE_FOOTINGS_NL.Click

        Dim nds As Integer = GetMyDSparent(Project3D.DesignSections, nDesignSection)
        Dim FRM_footing As FRM_SOE_FOOTING_INTERACT = New FRM_SOE_FOOTING_INTERACT(nds)
        If FRM_footing.GetVals = True Then refreshViews()

    End Sub

    Private Sub TOG_DRAW_SOILZONE_Click(sender As Object, e As EventArgs) Handles TOG_DRAW_SOILZONE.Click
        DeepCommandManager.PushButton("PushDrawSoilZone", TOG_DRAW_SOILZONE.Pressed)
    End Sub

    ''' <summary>
    ''' On confirmation, empties every soil zone of the parent design section. No redraw follows, so
    ''' views update on their next refresh.
    ''' </summary>
    Private Sub BTN_SOILZONES_ERASE_Click(sender As Object, e As EventArgs) Handles BTN_SOILZONES_ERASE.Click
        Dim nds As Integer = GetMyDSparent(Project3D.DesignSections, nDesignSection)
        Dim myQ As String = "This action will erase all layer zones. Would you like to proceed?"
        If MsgBox(myQ, MsgBoxStyle.YesNo, MyProgName + ": Warning  ") = MsgBoxResult.Yes Then Project3D.DesignSections(nds).SoilZones.Clear()

    End Sub

    Private Sub TOG_DRAW_MESHZONE_Click(sender As Object, e As EventArgs) Handles TOG_DRAW_FE_MESHZONE.Click
        DeepCommandManager.PushButton("PushDrawMeshZone", TOG_DRAW_FE_MESHZONE.Pressed)
    End Sub

    Private Sub TOG_DRAW_Utility2D_Click(sender As Object, e As EventArgs) Handles TOG_DRAW_Utility2D.Click
        DeepCommandManager.PushButton("PushDrawUtilityAllignment2D", TOG_DRAW_Utility2D.Pressed)
    End Sub

    ''' <summary>
    ''' Loads a SiteMaster project into Project3D. The site object is created on first use. If no
    ''' data path is stored, the user is asked for one; cancelling leaves it empty, and the
    ''' directory check then exits silently.
    ''' </summary>
    Private Sub BTN_Open_SiteMaster_Click(sender As Object, e As EventArgs) Handles BTN_Open_SiteMaster.Click
        If MySite Is Nothing Then MySite = New Saite()
        Dim S_Open As FRM_Open
        If MySite.myPrefs.DataPath = "" Then
            Dim fb As New FolderBrowserDialog()
            fb.Description = "Select SiteMaster Base directory"
            fb.ShowDialog()
            If Not fb.SelectedPath = "" Then MySite.myPrefs.DataPath = fb.SelectedPath
        End If

        If My.Computer.FileSystem.DirectoryExists(MySite.myPrefs.DataPath) = False Then

            Exit Sub
        End If

        S_Open = New FRM_Open()
        ' The chosen project folder is the data path plus the selected folder name. The load flag
        ' and folder are set on Project3D before the XML loader runs, and the date slider is
        ' updated from MyOptions afterwards.
        If (S_Open.GetVals = True) Then
            Dim projectNumber As String = S_Open.SelectedFolder
            Project3D.LoadSiteMasterProject = True
            Project3D.SiteMasterFolderLocation = MySite.myPrefs.DataPath & "\" & projectNumber
            XML_DeepEX_Save.LoadSiteMasterProject(MySite, Project3D)

            UpdateDateSliderValues(MyOptions)

        End If

    End Sub

End Class
End Namespace
