' Handlers for the 3D project's toolbar buttons and toggles; they change the shared Project3D
' state (steel connections, slabs, basement walls, Su profiles, utility damage and cost profiles,
' transport routing, display flags) and then usually call refreshViews, and Update_TreeALL_3D when
' items are added. Several handlers build numbered text labels, read a 0-based index from
' FRM_SelectFromList.val and stop when it is negative. Transport settings live on Project3D;
' CallTransportCalc copies them into a RoutingCalculator, or asks for them when no API key is
' stored. Automatic point-of-interest generation runs in a fixed order because the source points
' are built from the service levels created just before them.
Imports DeepExcavationExportFunctions
Imports Newtonsoft.Json
Imports Triangle.Meshing
Imports TopoMarkMapProjections

Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    Private Sub BTN_DELETE_ALL_CONNECTIONS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_DELETE_ALL_CONNECTIONS.Click
        ' Removes every steel connection at once, with no selection or confirmation, and then
        ' redraws so they disappear from the views.
        Project3D.SteelConnections.Clear()
        refreshViews()

    End Sub
    Private Sub TOG_SHOW_3DCOST_PressedChanged(sender As Object, e As EventArgs) Handles TOG_SHOW_3DCOST.PressedChanged
        ' The project flag follows the toggle's pressed state, so pressing it again turns the 3D
        ' cost display off.
        Project3D.ShowCost3D = TOG_SHOW_3DCOST.Pressed
        refreshViews()

    End Sub
    Private Sub BTN_ExamineSTRwithinDIST_Click(sender As Object, e As EventArgs) Handles BTN_ExamineSTRwithinDIST.Click
        ' The default is 100, or 300 when UnitSystem is 1; the prompt labels the value with UnitL,
        ' so it is in project length units.
        Dim DefaultWidth As Double = 100
        If Project3D.GeneralInfo.UnitSystem = 1 Then
            DefaultWidth = 300
        End If
        Dim ASKSTR As New FRM_GenericInput("Search width", "Distance (" & Project3D.GeneralInfo.UnitL & ")", DefaultWidth)
        ASKSTR.ShowDialog()
        Dim search_width As Double = ASKSTR.getValue
        ' A negative entry counts as cancel, while zero is passed on to the search.
        If search_width < 0 Then
            Exit Sub
        End If

        Dim ListPAR As New List(Of String)
        ListPAR.Add("Full 3D settlement analysis")
        ListPAR.Add("Quick 3d settlement analysis")
        Dim ANwhich As New FRM_SelectFromList(ListPAR, 1, "")
        If ANwhich.val < 0 Then Exit Sub

        ' The list index is 0-based, so Full gives type 1 and Quick gives type 2; picking the
        ' second entry (index 1) yields 1 + 1 = 2.
        Dim SettAnalisysType As Integer = ANwhich.val + 1


        ' The returned count is only shown to the user, not stored.
        Dim nSTR As Integer = Project3D.SetExtrudedStructuresWithinSearchDistance(search_width, SettAnalisysType)
        MsgBox(nSTR & " structures selected.", vbOKOnly, MyProgName & ": Completed")
    End Sub

    Private Sub BTN_3D_GEN_SLABS_AT_WALLPER_Click(sender As Object, e As EventArgs) Handles BTN_3D_GEN_SLABS_AT_WALLPER.Click
        ' A negative result means there are no perimeters or the user cancelled, and nothing is
        ' generated.
        Dim nwp As Integer = AskForWallPerimeter()
        If nwp < 0 Then Exit Sub
        WizardDeepEX3D.GenSlabs3DatWallPerimeter(nwp, Project3D, -1)

        ' Slabs are generated first, and then basement walls are added for the same perimeter
        ' index, before the tree is rebuilt to list the new items.
        WizardDeepEX3D.HandleAddingBasementWallsToPerimeters(nwp, Project3D)
        Update_TreeALL_3D(TREE_3D, True, -1, True)

        refreshViews()

    End Sub

    Private Sub BTN_3D_GenAllSlabs_Click(sender As Object, e As EventArgs) Handles BTN_3D_GenAllSlabs.Click
        ' With no wall perimeters the method stops before stages or flags are touched.
        If Project3D.WallPerimeters.Count = 0 Then Exit Sub
        Dim i As Integer
        For i = 0 To Project3D.WallPerimeters.Count - 1
            WizardDeepEX3D.GenSlabs3DatWallPerimeter(i, Project3D, -1)
        Next
        ' Stages of all connected item collections are refreshed once, after every perimeter has
        ' its slabs, rather than once per perimeter.
        WallPerimeter.RefreshStagesForConnectedItems(Project3D.DesignSections, Project3D.WaleSegments, Project3D.Anchors3D, Project3D.Struts3D, Project3D.Surfaces3D, Project3D.Perimeters3D, Project3D.WallPerimeters)
        ' Passes -1, as the all-perimeters button below does, instead of a single perimeter index.
        WizardDeepEX3D.HandleAddingBasementWallsToPerimeters(-1, Project3D)

        ' Clears the calculated flag, so the frame is not treated as solved after its slabs
        ' changed.
        Project3D.Frame3DisCalculated = False
        Update_TreeALL_3D(TREE_3D, True, -1, True)

        refreshViews()

    End Sub

    Private Sub BTN_GenBasementWalls_Click(sender As Object, e As EventArgs) Handles BTN_GenBasementWalls.Click

        Dim nwp As Integer = AskForWallPerimeter()
        If nwp < 0 Then Exit Sub
        WizardDeepEX3D.HandleAddingBasementWallsToPerimeters(nwp, Project3D)
        Update_TreeALL_3D(TREE_3D, True, -1, True)

        refreshViews()

    End Sub

    Private Sub BTN_Gen_BasementWallsALL_Click(sender As Object, e As EventArgs) Handles BTN_Gen_BasementWallsALL.Click

        WizardDeepEX3D.HandleAddingBasementWallsToPerimeters(-1, Project3D)
        Update_TreeALL_3D(TREE_3D, True, -1, True)

        refreshViews()

    End Sub
    ''' <summary>
    ''' Returns -1 when the project has no wall perimeters or the user cancels; otherwise it returns
    ''' the chosen 0-based index. Labels read "Wall Perimeter i: name", and with three perimeters j
    ''' is 2, giving entries 0 to 2. The -1 passed to the dialog is the initial selection.
    ''' </summary>
    Private Function AskForWallPerimeter() As Integer
        If Project3D.WallPerimeters.Count = 0 Then
            Return -1
        End If
        Dim j As Integer = Project3D.WallPerimeters.Count - 1
        Dim listWP(0 To j) As String
        For i As Integer = 0 To j
            listWP(i) = "Wall Perimeter " & i & ": " & Project3D.WallPerimeters(i).Name
        Next
        Dim nWP As Integer = -1
        Dim AS_WP As New FRM_SelectFromList(listWP, nWP, "")
        ' Cancelling leaves nWP at -1, which callers treat as abort.
        If AS_WP.val < 0 Then Return nWP
        nWP = AS_WP.val
        Return nWP

    End Function

    Private Sub TOG_HIDE_EXTRUDED_STRUCTURES_Click(sender As Object, e As EventArgs) Handles TOG_HIDE_EXTRUDED_STRUCTURES.Click
        ' This sets only the display flag; the structures stay in the project.
        Project3D.HideExtrudedStructures = TOG_HIDE_EXTRUDED_STRUCTURES.Pressed
        refreshViews()

    End Sub

    ''' <summary>
    ''' Runs on Click and reads Pressed at that moment to set the element-ID visibility.
    ''' </summary>
    Private Sub TOG_DRAW_FE_ShowEle_PressedChanged(sender As Object, e As EventArgs) Handles TOG_DRAW_FE_ShowEle.Click
        FEMresultPlotter.ELEIDS_VISIBLE = TOG_DRAW_FE_ShowEle.Pressed
        refreshViews()

    End Sub

    Private Sub TOG_DRAW_FE_ShowNode_PressedChanged(sender As Object, e As EventArgs) Handles TOG_DRAW_FE_ShowNodes.Click
        FEMresultPlotter.NODEIDS_VISIBLE = TOG_DRAW_FE_ShowNodes.Pressed
        refreshViews()

    End Sub

    Private Sub BTN_SuProfileList_Click(sender As Object, e As EventArgs) Handles BTN_SuProfileList.Click
        ' The dialog gets the project's Su profile list with -1; the result of getVals is not
        ' acted on here.
        Dim PROFILE As New FRM_SuProfile(Project3D.SuProfiles, -1)
        If PROFILE.getVals Then
        End If

    End Sub

    Private Sub BTN_SuProfileAssign_Click(sender As Object, e As EventArgs) Handles BTN_SuProfileAssign.Click

        ' The parent of the current design section is used both to build the selection and to
        ' store the result, so every child section edits its parent's tags.
        Dim PARentDS As Integer = GetMyDSparent(Project3D.DesignSections, nDesignSection)
        ' currprofileTAGs holds indices into SuProfiles. The same list is passed to the dialog and
        ' read back afterwards as the selection. It is built from the parent section, which is
        ' also where the result is written.
        Dim currprofileTAGs As List(Of Integer) = SuProfile.ReturnIndexListAndClear(Project3D.DesignSections(PARentDS).SuProfileTags, Project3D.SuProfiles)
        ' Stops when no Su profiles exist; the index list has already been built from the parent's
        ' tags at this point.
        If Project3D.SuProfiles.Count = 0 Then Exit Sub

        Dim PL As New List(Of String)
        For Each PR As SuProfile In Project3D.SuProfiles
            PL.Add(PR.Name)
        Next
        Dim SELPR As New FRM_MultipleCheck(PL, currprofileTAGs, "Select list of Su profiles applicable to design section " & Project3D.DesignSections(PARentDS).Name)
        If SELPR.GetVals Then
            ' On confirm, the stored tags are rebuilt from the selected indices. Each index maps
            ' to that profile's TAG, so indices {0, 2} store SuProfiles(0).TAG and
            ' SuProfiles(2).TAG. On cancel the tags are left as they are.
            Project3D.DesignSections(PARentDS).SuProfileTags.Clear()
            If currprofileTAGs.Count > 0 Then
                For Each suProID As Integer In currprofileTAGs
                    Project3D.DesignSections(PARentDS).SuProfileTags.Add(Project3D.SuProfiles(suProID).TAG)

                Next
            End If
        End If

    End Sub

    Private Sub BTN_DAMAGE_UTIL_ONLY_Click(sender As Object, e As EventArgs) Handles BTN_DAMAGE_UTIL_ONLY.Click
        Try
            ' Iterates backwards so that RemoveAt does not shift entries not yet visited; only
            ' results with an empty TAG_OWNER are dropped.
            For k As Integer = Project3D.LineDisplacementResults.Count - 1 To 0 Step -1
                If Project3D.LineDisplacementResults(k).TAG_OWNER = "" Then
                    Project3D.LineDisplacementResults.RemoveAt(k)
                End If
            Next
        Catch ex As Exception

        End Try

        Try
            Dim nDamageNew As New BuildingDamageCalculator

            ' The new calculator's method list is emptied and refilled with the entries of
            ' BuildingDamageCalc.DamageMethods, so it uses the same damage methods.
            nDamageNew.DamageMethods.Clear()
            nDamageNew.DamageMethods.AddRange(BuildingDamageCalc.DamageMethods)


            nDamageNew.CalculateAllUtilitiesRegenNDTM(Project3D, GlobalSettlements3D)


        Catch ex As Exception
            ' Any failure in the utility damage calculation is reported in a message box instead
            ' of propagating.
            MsgBox(ex.Message, vbOKOnly, MyProgName & ": Error")
        End Try

    End Sub

    ''' <summary>
    ''' Serves both the split button and the edit button. Labels are numbered from 1 while PRF.val
    ''' is a 0-based index, so "1: name" edits UtilityDamageProfiles(0).
    ''' </summary>
    Private Sub BTN_UTL_PROF_EDIT_Click(sender As Object, e As EventArgs) Handles SPLT_UTIL_DAMAGE_CLASS.ButtonClick, BTN_UTL_PROF_EDIT.Click
        Dim LL As New List(Of String)
        Dim k As Integer = 0
        For Each profile As UtilityDamageClassification In Project3D.UtilityDamageProfiles
            k += 1
            LL.Add(k & ": " & profile.Name)
        Next
        If LL.Count = 0 Then Exit Sub
        Dim k1 As Integer = 0
        Dim PRF As New FRM_SelectFromList(LL, k1, "")
        If PRF.val < 0 Then Exit Sub

        Dim calist As New FRM_UtilityDamageClassification(Project3D.UtilityDamageProfiles(PRF.val))
    End Sub

    Private Sub BTN_UTL_DMG_DEL_Click(sender As Object, e As EventArgs) Handles BTN_UTL_DMG_DEL.Click
        Dim LL As New List(Of String)
        Dim k As Integer = 0
        For Each profile As UtilityDamageClassification In Project3D.UtilityDamageProfiles
            k += 1
            LL.Add(k & ": " & profile.Name)
        Next
        If LL.Count = 0 Then Exit Sub
        Dim k1 As Integer = 0
        Dim PRF As New FRM_SelectFromList(LL, k1, "")
        If PRF.val < 0 Then Exit Sub
        ' The chosen index is 0-based, so the entry labelled "1:" is the one removed.
        Project3D.UtilityDamageProfiles.RemoveAt(PRF.val)

    End Sub

    Private Sub BTN_UTL_PROF_RESET_Click(sender As Object, e As EventArgs) Handles BTN_UTL_PROF_RESET.Click
        Try
            ' Replaces the whole list with the standard set built from GeneralInfo; if that
            ' throws, the existing list stays and no message is shown.
            Project3D.UtilityDamageProfiles = UtilityDamageClassification.GenerateStandardList(Project3D.GeneralInfo)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BTN_UTL_PROF_ADD_NEW_Click(sender As Object, e As EventArgs) Handles BTN_UTL_PROF_ADD_NEW.Click
        Dim newprofile As New UtilityDamageClassification(True)
        newprofile.Name = "New classification"
        Dim edt As New FRM_UtilityDamageClassification(newprofile)
        ' The new profile is added only when the dialog is confirmed; otherwise it is discarded.
        If edt.GetVals Then
            Project3D.UtilityDamageProfiles.Add(newprofile)
        End If

    End Sub

    Private Sub SPLT_UTL_DAMAGE_COST_ButtonClick(sender As Object, e As EventArgs) Handles SPLT_UTL_DAMAGE_COST.ButtonClick
        Dim LL As New List(Of String)
        Dim k As Integer = 0
        For Each profile As UtilityDamageCost In Project3D.UtilityCostProfiles
            k += 1
            ' Cost profiles use the same 1-based labels mapped to 0-based indices as the damage
            ' profiles.
            LL.Add(k & ": " & profile.NAME)
        Next
        If LL.Count = 0 Then Exit Sub
        Dim k1 As Integer = 0
        Dim PRF As New FRM_SelectFromList(LL, k1, "")
        If PRF.val < 0 Then Exit Sub

        Dim calist As New FRM_UtilityDamageCost(Project3D.UtilityCostProfiles(PRF.val))

    End Sub

    Private Sub BTN_TrimSurfaceBeyondProject_Click(sender As Object, e As EventArgs) Handles BTN_TrimSurfaceBeyondProject.Click
        Try
            ' Any error from trimming the surface triangles is shown in a message box.
            Project3D.TrimSurfaceTrianglesOutSideRegion()

        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, MyProgName & ": Error")
        End Try

    End Sub

    Private Sub BTN_TransportCalc_Click(sender As Object, e As EventArgs) Handles BTN_TransportCalc.Click
        CallTransportCalc(True)
    End Sub

    Private Sub BTN_TRASPO_BASIC_CALC_Click(sender As Object, e As EventArgs) Handles BTN_TRASPO_BASIC_CALC.Click
        CallTransportCalc(False)
    End Sub
    ''' <summary>
    ''' When OptRegenMapRoutes is True and the project stores an API key, the project's service,
    ''' walk mode and calculation mode are used. Without a key, the dialog opens with an empty key,
    ''' source type 1 and mode 1, and its answers apply to this run only, since they are not written
    ''' back to Project3D. When False, no settings are copied before PerformAllCalcs runs.
    ''' </summary>
    Private Sub CallTransportCalc(ByVal OptRegenMapRoutes As Boolean)
        Dim trasport As New RoutingCalculator

        If OptRegenMapRoutes Then

            If Project3D.api_key <> "" Then
                trasport.api_key = Project3D.api_key
                trasport.WalkMode = Project3D.walkmode
                trasport.MapSourceType = Project3D.RouteService
                trasport.CalculationMode = Project3D.TrasportationCalcMode

            Else

                trasport.api_key = ""
                trasport.MapSourceType = 1
                trasport.CalculationMode = 1

                Dim TranPAR As New FRM_RoutingTransporation(trasport.api_key, trasport.MapSourceType, trasport.WalkMode, trasport.CalculationMode)
                trasport.api_key = TranPAR.API_KEY
                trasport.MapSourceType = TranPAR.sourcetype
                trasport.WalkMode = TranPAR.walkmode
                trasport.CalculationMode = TranPAR.CalcMode


            End If

        End If

        trasport.PerformAllCalcs(Project3D, OptRegenMapRoutes)

    End Sub





    Private Sub BTN_TrasportServiceLevels_Click(sender As Object, e As EventArgs) Handles BTN_TrasportServiceLevels.Click

        ' Opens the editor on the project's service level list.
        Dim trsp As New FRM_TransportationServiceLevels(Project3D.TransportServiceLevels)

    End Sub

    Private Sub SPLT_PointsOfInterest_ButtonClick(sender As Object, e As EventArgs) Handles SPLT_PointsOfInterest.ButtonClick

    End Sub

    Private Sub TOG_PointOfInterestAdd_PressedChanged(sender As Object, e As EventArgs) Handles TOG_PointOfInterestAdd.Click
        Dim POI As New FRM_PointOfInterest_Design(Project3D.TransportStationPoints)

    End Sub

    Private Sub BTN_PointOfInterestGENAUTO_Click(sender As Object, e As EventArgs) Handles BTN_PointOfInterestGENAUTO.Click

        'first point of interest 
        Dim trasportCalculator As New RoutingCalculator
        ' Station points are replaced by points generated from subway lines before the service
        ' levels are reset.
        Project3D.TransportStationPoints.Clear()
        Project3D.TransportStationPoints.AddRange(trasportCalculator.GenerateInterestPointFromSubwayLines(Project3D))

        'second service levels 
        Project3D.TransportServiceLevels = TransportAccessServiceLevel.GenerateDefault()

        'then extruded structures
        Project3D.TransportSourcePoints.Clear()
        ' Source points are built from the service levels set just above, so the defaults must
        ' exist before this call.
        Project3D.TransportSourcePoints = trasportCalculator.GenerateListForAllExtrudedSTR(Project3D, Project3D.TransportServiceLevels)

        'and finally adjust to user needs
        Dim trsp As New FRM_TransportationServiceLevels(Project3D.TransportServiceLevels)
        Dim POI As New FRM_PointOfInterest_Design(Project3D.TransportStationPoints)
        Dim SOI As New FRM_TransportAvailabilityService(Project3D.TransportSourcePoints)


        Project3D.initiateRoutes = True

    End Sub

    Private Sub BTN_PointsOfInterestDelete_Click(sender As Object, e As EventArgs) Handles BTN_PointsOfInterestDelete.Click
        ' Removes all station points; source points and service levels are kept.
        Project3D.TransportStationPoints.Clear()

    End Sub
    Private Sub SPLT_TRANSPORTATION_ButtonClick(sender As Object, e As EventArgs) Handles SPLT_TRANSPORTATION.ButtonClick, BTN_RoutingOptions.Click
        ' Both branches open the same dialog and write all four values back to the project;
        ' without a key, the calculation mode is first forced to 1 so the dialog starts there.
        If Project3D.api_key <> "" Then
            Dim TranPAR As New FRM_RoutingTransporation(Project3D.api_key, Project3D.RouteService, Project3D.walkmode, Project3D.TrasportationCalcMode)
            Project3D.api_key = TranPAR.API_KEY
            Project3D.walkmode = TranPAR.walkmode
            Project3D.RouteService = TranPAR.sourcetype
            Project3D.TrasportationCalcMode = TranPAR.CalcMode
        Else
            Project3D.TrasportationCalcMode = 1
            Dim TranPAR As New FRM_RoutingTransporation(Project3D.api_key, Project3D.RouteService, Project3D.walkmode, Project3D.TrasportationCalcMode)
            Project3D.api_key = TranPAR.API_KEY
            Project3D.walkmode = TranPAR.walkmode
            Project3D.RouteService = TranPAR.sourcetype
            Project3D.TrasportationCalcMode = TranPAR.CalcMode
        End If

    End Sub

    Private Sub TOG_TRANSPORT_None_PressedChanged(sender As Object, e As EventArgs) Handles TOG_TRANSPORT_None.Click, TOG_TRANSPORT_SERVICELEVEL.Click
        ' Both toggles share this handler; each control's Tag must convert with CInt, and the
        ' toggle's Tag becomes the contour view mode.
        Dim onlySelected As Integer = CInt(sender.TAG)
        Project3D.TransportServiceLevelViewContours = onlySelected
        refreshViews()

    End Sub

    Private Sub TOG_TRANSPORT_VIEWROUTES_PressedChanged(sender As Object, e As EventArgs) Handles TOG_TRANSPORT_VIEWROUTES.PressedChanged
        Project3D.draw_routes = TOG_TRANSPORT_VIEWROUTES.Pressed
        ' Requests new view limits, so the extent is recomputed when routes are shown or hidden.
        Project3D.RegenViewLimitsNow = True
        refreshViews()


    End Sub

    Private Sub TOG_TRANSPORT_SERVICELEVEL_PressedChanged(sender As Object, e As EventArgs) Handles TOG_TRANSPORT_SERVICELEVEL.Click


    End Sub

    Private Sub TOG_TRANSPORT_None_PressedChanged_1(sender As Object, e As EventArgs) Handles TOG_TRANSPORT_None.Click

    End Sub

    Private Sub TOG_SETTL_3D_NO_PT_Click(sender As Object, e As EventArgs) Handles TOG_SETTL_3D_NO_PT.Click, TOG_SETTL_3D_SHOW_DV.Click
        ' Shared by both settlement toggles; each control's Tag sets which points are shown, and
        ' the view limits are then regenerated.
        GlobalSettlements.VisiblePTSshow = CInt(sender.Tag)
        Project3D.RegenViewLimitsNow = True
        refreshViews()

    End Sub

    Private Sub TOG_MoveMapRef_PressedChanged(sender As Object, e As EventArgs) Handles TOG_MoveMapRef.Click
        ' Passes the toggle state to the command manager, so the move-map-reference command is
        ' switched on or off.
        DeepCommandManager.PushButton("MoveMapReference", TOG_MoveMapRef.Pressed)

    End Sub

    Private Sub BTN_edit_Time_Histories_Click(sender As Object, e As EventArgs) Handles BTN_edit_Time_Histories.Click

        Dim fthi As New FRM_timeHistories("Multiplier Factor", 0)
        fthi.ShowDialog()
        ' ShowDialog blocks, so the time-history index check runs only after the user has finished
        ' editing.
        Project3D.CheckMaximumIndexTimeHistories()

    End Sub


End Class
End Namespace
