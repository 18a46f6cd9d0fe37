' Holds the main form's ribbon handlers for 3D terrain import, display toggles and cross-section
' tabs. The two elevation-import buttons check that the 3D module is enabled and choose a grid
' spacing from the unit system. They then fetch a grid of topo points for the project's
' latitude/longitude extent and pass the list to Generate3DsurfaceForProjectGrid. That method
' converts metric points to feet, shifts them onto the project's top-left plan point, replaces the
' first surface's points and builds the DTM. It then offers optional re-levelling of structures.
' Each cross-section tab is tagged with a prefix and an index, and the matching Remove method
' finds the tab by that tag.
Imports System.Math

Imports GeoSystems
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Runtime.Serialization.Formatters.Binary
Imports ValriLix
Imports ValriLix.Entities
Imports ValriLix.MOD_DeepExRealTimeInput
Imports ValriLix.MOD_FractalTree
Imports ValriLix.MOD_DeepEXGmapGECKO

Imports Elegant.Ui

Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form

#Region "3DsurfaceGeneration"
    ''' <summary>
    ''' Only runs when the 3D module flag is on. The whole project extent is sampled as a grid, and
    ''' the resulting list and row count go straight to the grid surface builder.
    ''' </summary>
    Private Sub BTN_ImportElevationsOpenStreet_Click(sender As Object, e As EventArgs) Handles BTN_ImportElevOpenStreet.Click
        If EnableFrame3Dcalcs = False Then
            MsgBox("Feature requires 3D module to be enabled", , MyProgName & ": Module required")
            Exit Sub
        End If
        Dim L As New List(Of sTopoPoint)
        Dim selDistance As Double = 50.0#
        Dim selDist_Long As Double = 0.0001
        Dim gridRowPoints As Integer

        'get extent for the entire project... 
        If Project3D.GeneralInfo.UnitSystem = UnitSystemEnum.metric_system Then
            ' Grid spacing is 80 for metric projects and 50 otherwise; the same value feeds the
            ' longitude-difference call for the project's top-left latitude.
            selDistance = 80.0#
            selDist_Long = MapReference.DistanceToLongitudeDifferenceDegrees(Project3D.TopLeftPointLatLong.Y, 80.0#, Project3D.GeneralInfo)
        Else
            selDistance = 50.0#
            selDist_Long = MapReference.DistanceToLongitudeDifferenceDegrees(Project3D.TopLeftPointLatLong.Y, 50.0#, Project3D.GeneralInfo)
        End If
        gridRowPoints = -1
        ' Corners are passed latitude first (Y), then longitude (X), top-left before bottom-right.
        ' gridRowPoints starts at -1, and this same variable is what
        ' Generate3DsurfaceForProjectGrid receives next.
        L = OpenElevationImport.Generate_ElevationListFastGrid(Project3D.TopLeftPointLatLong.Y, Project3D.TopLeftPointLatLong.X, selDistance, Project3D.BottomRightPointLatLong.Y, Project3D.BottomRightPointLatLong.X, gridRowPoints, -1)
        Generate3DsurfaceForProjectGrid(L, gridRowPoints)

    End Sub

    ''' <summary>
    ''' Offers the re-levelling only when at least one extruded structure exists; otherwise it just
    ''' tells the user there are none.
    ''' </summary>
    Private Sub BTN_Extruded_STR_AdjustEL_Click(sender As Object, e As EventArgs) Handles BTN_Extruded_STR_AdjustEL.Click
        If Project3D.ExtrudedStructures.Count > 0 Then
            Dim myMessage As String = "Would you like to adjust the elevations for all extruded structures?"
            Dim vbResult As MsgBoxResult = MsgBox(myMessage, MsgBoxStyle.YesNo, MyProgName & ": Options")
            If vbResult = vbYes Then
                ExtrudedStructure.SetBuildingsForTopoAtGround(Project3D.ExtrudedStructures, Project3D)
            End If

        Else
            Dim myMessage As String = "Extruded structures do not exist"
            MsgBox(myMessage, 0, MyProgName & ": Options")
        End If
    End Sub

    ''' <summary>
    ''' Moves the 3D wall perimeters to the current topography, then redraws so the change shows
    ''' immediately.
    ''' </summary>
    Private Sub BTN_TOPO_AdjustWallPer_Click(sender As Object, e As EventArgs) Handles BTN_TOPO_AdjustWallPer.Click
        WizardDeepEX3D.MoveWallPerimetersForTopo(Project3D, False)
        refreshViews()
    End Sub

    ''' <summary>
    ''' Does nothing when no site is loaded, because the colour change needs the site's topo
    ''' monitoring groups.
    ''' </summary>
    Private Sub BTN_TopoGraphsDark_Click(sender As Object, e As EventArgs) Handles BTN_TopoGraphsDark.Click
        If MySite IsNot Nothing Then
            TopoPointReportGenerator.SetTopoColorsDark(MySite.TopoMonitoringGroups)
            refreshViews()
        End If
    End Sub

    ''' <summary>
    ''' The shared multithread flag simply mirrors the toggle's pressed state on each click.
    ''' </summary>
    Private Sub TOG_BDG_MultiThread_PressedChanged(sender As Object, e As EventArgs) Handles TOG_BDG_MultiThread.Click
        BuildingDamageCalc.UseMultithread = TOG_BDG_MultiThread.Pressed
    End Sub

    Private Sub TOG_DRAW_2D_DESIGNSECTION_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Same flow as the other elevation import, with two extra gates: the user must confirm the
    ''' paid-service warning and must supply a non-empty API key.
    ''' </summary>
    Private Sub BTN_ImportElevationsGoogle_Click(sender As Object, e As EventArgs) Handles BTN_ImportElevationsGoogle.Click
        If EnableFrame3Dcalcs = False Then
            MsgBox("Feature requires 3D module to be enabled", , MyProgName & ": Module required")
            Exit Sub
        End If
        Dim myMessage As String = "Please be advised that Google uses paid API keys for obtaining elevation data. You must have an account with Google and your account will be charged. Would you like to proceed?"
        Dim vbResult As MsgBoxResult = MsgBox(myMessage, MsgBoxStyle.YesNo, MyProgName & ": Google Paid Services")
        If vbResult = vbNo Then Exit Sub

        Dim TheAPI_KEY As String = MapReference.GetGoogleAPIfromFile()
        ' A key read from file as Nothing is normalised to an empty string, so one comparison
        ' covers both the missing and the blank case.
        If TheAPI_KEY Is Nothing Then TheAPI_KEY = ""
        If TheAPI_KEY = "" Then
            ' Asks the user for a key when none is stored. If the dialog also returns an empty
            ' string, the import is abandoned before any request is made.
            Dim FRMgenInput = New FRM_GenericInput("Please enter your GoogleAPI key to import elevations", "Google key", "Not defined")
            FRMgenInput.ShowDialog()
            TheAPI_KEY = FRMgenInput.getValue
            If TheAPI_KEY = "" Then Exit Sub
        End If

        Dim L As New List(Of sTopoPoint)
        Dim selDistance As Double = 50.0#
        Dim selDist_Long As Double = 0.0001
        Dim gridRowPoints As Integer

        'get extent for the entire project... 
        If Project3D.GeneralInfo.UnitSystem = UnitSystemEnum.metric_system Then
            selDistance = 80.0#
            selDist_Long = MapReference.DistanceToLongitudeDifferenceDegrees(Project3D.TopLeftPointLatLong.Y, 80.0#, Project3D.GeneralInfo)
        Else
            selDistance = 50.0#
            selDist_Long = MapReference.DistanceToLongitudeDifferenceDegrees(Project3D.TopLeftPointLatLong.Y, 50.0#, Project3D.GeneralInfo)
        End If
        gridRowPoints = -1
        ' Identical to the other import call except that the API key is passed before the final -1
        ' argument.
        L = OpenElevationImport.Generate_ElevationListFastGrid_Google(Project3D.TopLeftPointLatLong.Y, Project3D.TopLeftPointLatLong.X, selDistance, Project3D.BottomRightPointLatLong.Y, Project3D.BottomRightPointLatLong.X, gridRowPoints, TheAPI_KEY, -1)

        Generate3DsurfaceForProjectGrid(L, gridRowPoints)


    End Sub

    ''' <summary>
    ''' Builds the project surface from a point list without a grid row count, through
    ''' GenerateInitialSurfaceDTM. A Nothing list is ignored silently.
    ''' </summary>
    Private Sub Generate3DsurfaceForProject(ByRef L As List(Of sTopoPoint))
        If L Is Nothing Then Exit Sub
        ' Metric coordinates are scaled by 3.2808398950 feet per metre before placement, so 80 m
        ' becomes 262.47 ft.
        If Project3D.GeneralInfo.UnitSystem = UnitSystemEnum.metric_system Then
            For Each itm As sTopoPoint In L
                itm.X *= 3.280839895013123
                itm.Y *= 3.280839895013123
                itm.Z *= 3.280839895013123
            Next
        End If
        Dim myMessage As String
        Dim vbResult As MsgBoxResult
        Try ' maybe exception if no surface exists 
            ' An empty list throws here, and the Catch below reports it. Shifting every
            ' point by the same offset puts the first point on TopLeftPTxy and keeps the spacing.
            ' For example, TopLeftPTxy.X = 1000 and L(0).X = 262.47 give DiffPlanX = 737.53.
            Dim DiffPlanX As Double = Project3D.TopLeftPTxy.X - L(0).X
            Dim DiffPlanY As Double = Project3D.TopLeftPTxy.Y - L(0).Y
            For Each TP As sTopoPoint In L
                TP.X = TP.X + DiffPlanX
                TP.Y = TP.Y + DiffPlanY
            Next
            If Project3D.Surfaces3D(0).TopoPoints Is Nothing Then Project3D.Surfaces3D(0).TopoPoints = New TopoPointCollection()
            ' The first surface always gets a fresh collection, so any earlier topo points are
            ' dropped rather than merged with the new ones.
            Project3D.Surfaces3D(0).TopoPoints = New TopoPointCollection()
            Project3D.Surfaces3D(0).TopoPoints.AddTopoPoints(L)
            Project3D.GenerateInitialSurfaceDTM()
            ' The extruded-structure prompt appears only when such structures exist. The
            ' design-section and wall prompts are always shown, and each Yes applies its
            ' adjustment independently.
            If Project3D.ExtrudedStructures.Count > 0 Then
                myMessage = "Would you like to adjust the elevations for all extruded structures?"
                vbResult = MsgBox(myMessage, MsgBoxStyle.YesNo, MyProgName & ": Options")
                If vbResult = vbYes Then
                    ExtrudedStructure.SetBuildingsForTopoAtGround(Project3D.ExtrudedStructures, Project3D)
                End If
            End If
            myMessage = "Would you like to adjust the elevations for all design sections structures?"
            vbResult = MsgBox(myMessage, MsgBoxStyle.YesNo, MyProgName & ": Options")
            If vbResult = vbYes Then
                WizardDeepEX3D.MoveDesignSectionsForTopoGround(Project3D)
            End If
            myMessage = "Would you like to adjust all wall perimeter, 3D anchors, 3D struts, wale segments, and 3D excavation levels?"
            vbResult = MsgBox(myMessage, MsgBoxStyle.YesNo, MyProgName & ": Move 3D wall etc.")
            If vbResult = vbYes Then
                ' After the wall, anchor, strut and excavation elevations are moved, the 3D
                ' support levels are recomputed so they follow the new ground.
                WizardDeepEX3D.MoveProject3DElevationsForTopo(Project3D, False)
                Update3DsupportLevels()
            End If

        Catch ex As Exception
            ' Any failure in placement, DTM generation or the adjustments is only reported. The
            ' views are still refreshed below either way.
            MsgBox(ex.Message, , MyProgName & ": Error in surface generation")
        End Try
        refreshViews()
    End Sub
    ''' <summary>
    ''' Grid counterpart of Generate3DsurfaceForProject. It follows the same conversion, shift and
    ''' prompts, but passes gridRowPoints to GenerateInitialSurfaceDTMGrid so the DTM can use the
    ''' row layout of the imported grid.
    ''' </summary>
    Private Sub Generate3DsurfaceForProjectGrid(ByRef L As List(Of sTopoPoint), ByRef gridRowPoints As Integer)
        If L Is Nothing Then Exit Sub
        ' Conversion to feet happens before the shift, so DiffPlanX and DiffPlanY are computed in
        ' feet.
        If Project3D.GeneralInfo.UnitSystem = UnitSystemEnum.metric_system Then
            For Each itm As sTopoPoint In L
                itm.X *= 3.280839895013123
                itm.Y *= 3.280839895013123
                itm.Z *= 3.280839895013123
            Next
        End If
        Dim myMessage As String
        Dim vbResult As MsgBoxResult
        Try ' maybe exception if no surface exists 
            ' Same rule as the non-grid version: the first point is moved onto TopLeftPTxy. An
            ' empty list or a missing Surfaces3D(0) ends up in the Catch, which reports it.
            Dim DiffPlanX As Double = Project3D.TopLeftPTxy.X - L(0).X
            Dim DiffPlanY As Double = Project3D.TopLeftPTxy.Y - L(0).Y
            For Each TP As sTopoPoint In L
                TP.X = TP.X + DiffPlanX
                TP.Y = TP.Y + DiffPlanY
            Next
            If Project3D.Surfaces3D(0).TopoPoints Is Nothing Then Project3D.Surfaces3D(0).TopoPoints = New TopoPointCollection()
            ' The previous points are discarded here too; the new list becomes the only content of
            ' the first surface.
            Project3D.Surfaces3D(0).TopoPoints = New TopoPointCollection()
            Project3D.Surfaces3D(0).TopoPoints.AddTopoPoints(L)
            ' The row count from the import call is passed through unchanged.
            Project3D.GenerateInitialSurfaceDTMGrid(gridRowPoints)
            If Project3D.ExtrudedStructures.Count > 0 Then
                myMessage = "Would you like to adjust the elevations for all extruded structures?"
                vbResult = MsgBox(myMessage, MsgBoxStyle.YesNo, MyProgName & ": Options")
                If vbResult = vbYes Then
                    ExtrudedStructure.SetBuildingsForTopoAtGround(Project3D.ExtrudedStructures, Project3D)
                End If
            End If
            myMessage = "Would you like to adjust the elevations for all design sections structures?"
            vbResult = MsgBox(myMessage, MsgBoxStyle.YesNo, MyProgName & ": Options")
            If vbResult = vbYes Then
                WizardDeepEX3D.MoveDesignSectionsForTopoGround(Project3D)
            End If
            myMessage = "Would you like to adjust all wall perimeter, 3D anchors, 3D struts, wale segments, and 3D excavation levels?"
            vbResult = MsgBox(myMessage, MsgBoxStyle.YesNo, MyProgName & ": Move 3D wall etc.")
            If vbResult = vbYes Then
                WizardDeepEX3D.MoveProject3DElevationsForTopo(Project3D, False)
                Update3DsupportLevels()
            End If

        Catch ex As Exception
            MsgBox(ex.Message, , MyProgName & ": Error in surface generation")
        End Try
        refreshViews()
    End Sub
#End Region

    ''' <summary>
    ''' Drawing commands are routed by name through DeepCommandManager with the toggle's pressed
    ''' state, then the views are redrawn.
    ''' </summary>
    Private Sub TOG_DrawSubwayAllignment_PressedChanged(sender As Object, e As EventArgs) Handles TOG_DrawSubwayAllignment.Click
        DeepCommandManager.PushButton("PushDrawSubwayAllignment", TOG_DrawSubwayAllignment.Pressed)
        refreshViews()
    End Sub

    ''' <summary>
    ''' The DTM triangulation display flag follows the toggle, and the redraw shows or hides it at
    ''' once.
    ''' </summary>
    Private Sub TOG_ShowDTM_Triangulation_PressedChanged(sender As Object, e As EventArgs) Handles TOG_ShowDTM_Triangulation.Click
        Project3D_Deep.ShowTriangulationDTM = TOG_ShowDTM_Triangulation.Pressed
        refreshViews()
    End Sub

    Private Sub TOG_DRAW_CROSS_SECTION_Click(sender As Object, e As EventArgs) Handles TOG_DRAW_CROSS_SECTION.Click
        DeepCommandManager.PushButton("PushDrawCrossSection", TOG_DRAW_CROSS_SECTION.Pressed)
    End Sub

    ''' <summary>
    ''' Opens a cross-section tab for GeoSections(Indx). A non-empty section tag is used to collect
    ''' utility-network segments carrying the same tag, together with their indices. Without matches
    ''' a plain section control is built. Otherwise the first matching segment supplies the extruded
    ''' structures and tunnels to display.
    ''' </summary>
    Public Sub AddCrossSectionTab(ByRef Indx As Integer)
        Dim SegList As List(Of ItemLineSegment)
        Dim TagIndices As New List(Of Integer)
        If Project3D.GeoSections(Indx).Tag <> "" Then SegList = UtilityNetwork.GetListOfSegmentsWithMatchingGeoSectionTag(Project3D.UtilityNetworks, Project3D.GeoSections(Indx).Tag, TagIndices)
        Dim CrossCtrl As FRM_CrossSectionControl
        Dim TabName As String = "Section: " & Project3D.GeoSections(Indx).Name
        Dim NewTab As System.Windows.Forms.TabPage
        ' SegList stays Nothing when the tag is empty, and OrElse keeps Count from being read in
        ' that case.
        If SegList Is Nothing OrElse SegList.Count = 0 Then
            CrossCtrl = New FRM_CrossSectionControl(Project3D.GeoSections(Indx), Indx)
        Else
            Dim ExtrudedItems As List(Of ExtrudedStructureViewItem)
            Dim Tunnels As List(Of TunnelInstance)
            ' Only the first matching segment defines the view path; TagIndices is passed to the
            ' tunnel generation alongside it.
            ExtrudedItems = WizardDeepEX3D.GenerateListOfExtrudedStructuresAlongItemLineSegment(SegList(0), Project3D)
            Tunnels = WizardDeepEX3D.GenerateTunnelInstancesForViewingAtCrossSection(SegList(0), Project3D, TagIndices, True)
            CrossCtrl = New FRM_CrossSectionControl(Project3D.GeoSections(Indx), Indx, Nothing, Nothing, Tunnels, ExtrudedItems, SegList)
        End If
        NewTab = New Elegant.Ui.TabPage(TabName)
        ' This tag is the key RemoveCrossSectionTab searches for, so the prefix and index format
        ' must match there.
        NewTab.Tag = "SECTION_INDEX_" & Indx
        NewTab.Controls.Add(CrossCtrl)
        TabControlDesignSection.TabPages.Add(NewTab)
        TabControlDesignSection.SelectTab(NewTab)
        ' Docking is set after the control is placed in the tab, so it fills the tab page.
        CrossCtrl.Dock = System.Windows.Forms.DockStyle.Fill
        CrossCtrl.Refresh()
    End Sub

    ''' <summary>
    ''' Removes the first tab whose tag is SECTION_INDEX_ followed by indx. Exiting right after the
    ''' removal also stops the loop from enumerating a collection it has just changed.
    ''' </summary>
    Public Sub RemoveCrossSectionTab(ByRef indx As Integer)
        Dim TagName As String = "SECTION_INDEX_" & indx
        For Each TP As System.Windows.Forms.TabPage In TabControlDesignSection.TabPages
            If TP.Tag = TagName Then
                TabControlDesignSection.TabPages.Remove(TP)
                Exit Sub
            End If
        Next
    End Sub

    Private Sub TOG_POSITION_BORINGONMAP_Click(sender As Object, e As EventArgs) Handles TOG_POSITION_BORINGONMAP.Click
        DeepCommandManager.PushButton("PushPositionBoringOnMap", TOG_POSITION_BORINGONMAP.Pressed)
    End Sub

    Private Sub TOG_DrawBoringOnMap_Click(sender As Object, e As EventArgs) Handles TOG_DrawBoringOnMap.Click
        DeepCommandManager.PushButton("PushPositionAddBoringOnMap", TOG_DrawBoringOnMap.Pressed)
    End Sub

    ''' <summary>
    ''' Unlike most toggles here, this one reacts to PressedChanged rather than Click.
    ''' </summary>
    Private Sub TOG_SHOW_3D_DXY_PressedChanged(sender As Object, e As EventArgs) Handles TOG_SHOW_3D_DXY.PressedChanged
        GlobalSettlementMaxMin.ShowDXYarrows = TOG_SHOW_3D_DXY.Pressed
        refreshViews()
    End Sub

    ''' <summary>
    ''' The embankment drawing command is only pushed when the 3D module is enabled; otherwise the
    ''' user just gets a message.
    ''' </summary>
    Private Sub TOG_DRAW_3D_EMBANKMENT_Click(sender As Object, e As EventArgs) Handles TOG_DRAW_3D_EMBANKMENT.Click
        If EnableFrame3Dcalcs = False Then
            MsgBox("Feature requires 3D module to be enabled", , MyProgName & ": Module required")
        Else
            DeepCommandManager.PushButton("PushDrawEmbankmentAlignment", TOG_DRAW_3D_EMBANKMENT.Pressed)
        End If
    End Sub

    Private Sub TOG_GEN_DS_FROM_3D_EMBANKMENT_Click(sender As Object, e As EventArgs) Handles TOG_GEN_DS_FROM_3D_EMBANKMENT.Click
        If EnableFrame3Dcalcs = False Then
            MsgBox("Feature requires 3D module to be enabled", , MyProgName & ": Module required")
        Else
            DeepCommandManager.PushButton("PushDraw2DDesignSectionsAtEmbankment", TOG_GEN_DS_FROM_3D_EMBANKMENT.Pressed)
        End If
    End Sub

    Private Sub TOG_ADD_SUBWAY_STATION_Click(sender As Object, e As EventArgs) Handles TOG_ADD_SUBWAY_STATION.Click
        DeepCommandManager.PushButton("PushDrawSubwayStationAtLine", TOG_ADD_SUBWAY_STATION.Pressed)
    End Sub

    ''' <summary>
    ''' Subway lines use the default CurveStep of -1. Utility lines below pass the HDD calculation
    ''' step instead.
    ''' </summary>
    Public Sub AddSubwayLineCrossSectionTab(ByRef Indx As Integer)
        AddSubwayAlignmentLineCrossSectionTab(Indx, Project3D.SubwayLines)
    End Sub

    Public Sub AddUtilityLineCrossSectionTab(ByRef Indx As Integer)
        AddSubwayAlignmentLineCrossSectionTab(Indx, Project3D.UtilityLines, Project3D.HDD_Settings.CalcStep)
    End Sub

    ''' <summary>
    ''' Looks up the geotechnical section by the alignment's GeoSectionTag. When none is found
    ''' (negative index), it generates sections along the line and uses the last entry of
    ''' GeoSections. Vertical view items, with station items appended, plus tunnels and extruded
    ''' structures along the path, then feed a section control. That control is placed in a tab
    ''' tagged SUBWAYLINE_INDEX_ followed by Indx.
    ''' </summary>
    Private Sub AddSubwayAlignmentLineCrossSectionTab(ByRef Indx As Integer, ByRef L As List(Of SubwayAlignment), Optional CurveStep As Double = -1.0#)
        Try
            Dim SecIndex As Integer = CrossSectionPlan.ReturnIndexByTag(L(Indx).GeoSectionTag, Project3D.GeoSections)
            Dim TheSection As CrossSectionPlan
            Dim VerticalItems As SubwayVerticalViewItemCollection
            Dim StationItems As SubwayVerticalViewItemCollection
            Dim Tunnels As List(Of TunnelInstance)
            Dim ExtrudedItems As List(Of ExtrudedStructureViewItem)
            Dim CrossCtrl As FRM_CrossSectionControl
            Dim TabName As String
            Dim NewTab As System.Windows.Forms.TabPage
            If SecIndex < 0 Then
                WizardDeepEX3D.GenerateGeotechSectionsAlongSubwayLine(L(Indx), 0.0#, 0, Project3D)
                ' The newly generated section is taken as the last item in GeoSections, so it is
                ' assumed to be appended at the end.
                TheSection = Project3D.GeoSections(Project3D.GeoSections.Count - 1)
                SecIndex = Project3D.GeoSections.Count - 1
            End If
            VerticalItems = New SubwayVerticalViewItemCollection()
            VerticalItems.Items = WizardDeepEX3D.GenerateVerticalCrossSectionViewFromSubwayLine(L(Indx), 0.0#, 0, Project3D, CurveStep)
            StationItems = New SubwayVerticalViewItemCollection()
            StationItems.Items = WizardDeepEX3D.GenerateVerticalCrossSectionStationItemsViewFromSubwayLine(L(Indx), 0.0#, 0, Project3D)
            ' Station items are merged into the vertical item list only when the station generator
            ' returns a list.
            If StationItems.Items IsNot Nothing Then VerticalItems.Items.AddRange(StationItems.Items)
            Tunnels = WizardDeepEX3D.GenerateTunnelInstancesForViewingAtCrossSection(L(Indx), Project3D)
            ExtrudedItems = WizardDeepEX3D.GenerateListOfExtrudedStructuresAlongPath(L(Indx), Project3D)
            CrossCtrl = New FRM_CrossSectionControl(Project3D.GeoSections(SecIndex), Indx, VerticalItems, L(Indx), Tunnels, ExtrudedItems, Nothing)
            TabName = "Section: " & L(Indx).Name
            NewTab = New Elegant.Ui.TabPage(TabName)
            NewTab.Tag = "SUBWAYLINE_INDEX_" & Indx
            NewTab.Controls.Add(CrossCtrl)
            TabControlDesignSection.TabPages.Add(NewTab)
            TabControlDesignSection.SelectTab(NewTab)
            CrossCtrl.Dock = System.Windows.Forms.DockStyle.Fill
            CrossCtrl.Refresh()
        Catch ex As Exception
            ' Errors are shown with the full exception text, including the stack trace, rather
            ' than just the message.
            MsgBox(ex.ToString, , MyProgName & ": Error in item generation")
        End Try
    End Sub

    ''' <summary>
    ''' Counterpart of AddSubwayAlignmentLineCrossSectionTab. Since subway and utility tabs share
    ''' the SUBWAYLINE_INDEX_ prefix, the first tab with the matching index is removed.
    ''' </summary>
    Public Sub RemoveSubwayLineCrossSectionTab(ByRef indx As Integer)
        Dim TagName As String = "SUBWAYLINE_INDEX_" & indx
        For Each TP As System.Windows.Forms.TabPage In TabControlDesignSection.TabPages
            If TP.Tag = TagName Then
                TabControlDesignSection.TabPages.Remove(TP)
                Exit Sub
            End If
        Next
    End Sub

    Private Sub GRP_3D_SHOW_HOLO_Enter(sender As Object, e As EventArgs)

    End Sub

    Private Sub TOG_DRAW_QUICK_UTILITY_Click(sender As Object, e As EventArgs) Handles TOG_DRAW_UTILITY_QUICK.Click
        If EnableFrame3Dcalcs = False Then
            MsgBox("Feature requires 3D module to be enabled", , MyProgName & ": Module required")
        Else
            DeepCommandManager.PushButton("PushDrawUtilityAllignment", TOG_DRAW_UTILITY_QUICK.Pressed)
        End If
    End Sub

    Private Sub TOG_SHOW_DXY_UTILITIES_Click(sender As Object, e As EventArgs) Handles TOG_SHOW_DXY_UTILITIES.Click
        ' Turns the utility displacement display on or off and redraws.
        LineResults3d.ShowDXY = TOG_SHOW_DXY_UTILITIES.Pressed
        refreshViews()
    End Sub

    ''' <summary>
    ''' One handler serves all seven contour buttons. Each button's Tag holds the contour mode,
    ''' which CInt converts into the shared ShowContour setting.
    ''' </summary>
    Private Sub TOG_UTL_CONTOURS_DZ_Click(sender As Object, e As EventArgs) Handles TOG_UTL_CONTOURS_NO.Click, TOG_UTL_CONTOURS_DZ.Click, TOG_UTL_CONTOURS_axialStrain.Click, TOG_UTL_CONTOURS_ShearStrainV.Click, TOG_UTL_CONTOURS_ShearStrainH.Click, TOG_UTL_CONTOURS_ShearStrainCOMB.Click, TOG_UTL_CONTOURS_DAMAGESCORE.Click
        LineResults3d.ShowContour = CInt(sender.Tag)
        refreshViews()
    End Sub

    ''' <summary>
    ''' Runs the tunnel wizard on the current design section, nDesignSection. The tree is rebuilt
    ''' only when the wizard reports true from GetVals, and errors from that rebuild are ignored.
    ''' </summary>
    Private Sub BTN_tunnelWizard_Click(sender As Object, e As EventArgs) Handles BTN_tunnelWizard.Click
        Dim TunnelWiz As Tunnel_Wizard
        TunnelWiz = New Tunnel_Wizard(Project3D.DesignSections(nDesignSection), False)
        TunnelWiz.ShowDialog()
        If TunnelWiz.GetVals Then
            Try
                Update_TreeALL(TREE_ALL, False, 0, True)
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub BTN_TUNNEL_SETTL_3D_OPTS_Click(sender As Object, e As EventArgs) Handles BTN_TUNNEL_SETTL_3D_OPTS.Click
        Dim FRM As New FRM_TunnelSettlementGeneralSpacings(Project3D)
    End Sub

    Private Sub BTN_TunnelCostOpts_Click(sender As Object, e As EventArgs) Handles BTN_TunnelCostOpts.Click
        Dim FRM As New FRM_TunnelCostEstimation(Project3D.TunnelCostOptions)
    End Sub

End Class
End Namespace
