' Ribbon and button handlers for the main form change design-section settings, toggle plot layers,
' hide advanced features, run 3D settlement and damage work, and export the 3D model to XML. Most
' handlers first map the current section nDesignSection to its parent with GetMyDSparent. They
' then change state on Project3D.DesignSections or on shared display flags. Where section data
' changed, they call ExamineAllLinks to carry the change to linked sections, then refreshViews to
' redraw. extractData copies one section's per-stage surfaces, water lines, walls and top struts
' into a triangle generator object and sets its mesh spacing.
Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits Form

    ''' <summary>
    ''' Opens the pressure options dialog for the parent section, telling it which wall side is in
    ''' use or that both are. It passes the stage of the selected section, not the parent's. Links
    ''' are re-examined only when the dialog reports accepted values.
    ''' </summary>
    Private Sub BTN_3D_PressureSearchOptions_Click(sender As Object, e As EventArgs) Handles BTN_3D_PressureSearchOptions.Click
        Dim idsTop As Integer
        idsTop = nDesignSection
        idsTop = GetMyDSparent(Project3D.DesignSections, idsTop)
        Try
            Dim bothsides As Integer = 0
            bothsides = CHK_UseWall.SelectedIndex
            ' SelectedIndex is -1 when nothing is selected, so Math.Max clamps it to 0 and the
            ' dialog always receives a side code of at least 0.
            bothsides = Math.Max(bothsides, 0)
            If CHK_UseWall.Items.Count > 1 Then
                ' With two or more items and the first two both checked, the code becomes 2
                ' whatever the selection. For example, selected index 1 with both boxes checked
                ' gives 2.
                If CHK_UseWall.GetItemCheckState(0) = CheckState.Checked And CHK_UseWall.GetItemCheckState(1) = CheckState.Checked Then
                    bothsides = 2
                End If
            End If

            Try
                Dim frm3Dacteq As New FRM_3D_PressureOptions(idsTop, Project3D.DesignSections(nDesignSection).StageCur, bothsides)
                If frm3Dacteq.GetVals Then
                    ExamineAllLinks(idsTop, Project3D.DesignSections)
                End If

            Catch ex As Exception
                ' This inner handler shows the full exception text. The outer handler drops errors
                ' from reading the checklist, so refreshViews and Invalidate still run.
                MsgBox(ex.ToString, , lstr(5132))
            End Try

        Catch ex As Exception

        End Try

        refreshViews()
        Invalidate()

    End Sub

    ''' <summary>
    ''' Stores the toggle state on the parent section. GetUpperBound(0) &gt; 0 means at least two
    ''' sections exist. In that case the user is asked whether to copy the same state to every
    ''' section.
    ''' </summary>
    Private Sub TOG_UpdateSu_Click(sender As Object, e As EventArgs) Handles TOG_UpdateSu.Click
        Dim IdsTop As Integer
        Try
            IdsTop = nDesignSection
            IdsTop = GetMyDSparent(Project3D.DesignSections, IdsTop)
            Project3D.DesignSections(IdsTop).UpdateSuAtEveryStage = TOG_UpdateSu.Pressed
            Dim i As Integer
            If Project3D.DesignSections.GetUpperBound(0) > 0 Then

                Dim myMsg As String = ("Apply to all design sections?")
                Dim myTitle As String = lstr(5000)
                Dim myStyle As MsgBoxStyle = MsgBoxStyle.YesNo
                If MsgBox(myMsg, myStyle, myTitle) = MsgBoxResult.Yes Then
                    For i = 0 To Project3D.DesignSections.GetUpperBound(0)
                        Project3D.DesignSections(i).UpdateSuAtEveryStage = TOG_UpdateSu.Pressed
                    Next i
                Else
                End If
            End If
        Catch
        End Try
        ' This runs outside the Try, so links are re-examined and views refreshed even after an
        ' error. IdsTop keeps whatever value it had reached, which is 0 if the first assignment
        ' failed.
        ExamineAllLinks(IdsTop, Project3D.DesignSections)
        refreshViews()

    End Sub

    ''' <summary>
    ''' Sets Visible on each listed ribbon group, button, separator and panel to visflag. visflag is
    ''' fixed at False, so every call hides all of them and removes the tree-view and 3D tabs.
    ''' </summary>
    Private Sub EnableDisableBasicVersionItems(ByVal IsBasic As Boolean)
        Dim visflag As Boolean
        visflag = False 'make everything innivisible if basic
        RibbonGroupPanel17.Visible = visflag 'piles
        btnWater.Visible = visflag 'this duplicates branwater.
        LST_Sections.Visible = visflag 'tree view
        Panel6.Visible = visflag
        PopupMenu19.Visible = visflag
        '****************************************************
        '*   hide tree view buttons
        '****************************************************
        BTN_CustomLayers.Visible = visflag
        btnAddWallLineLoad2.Visible = visflag
        btnDrawMoment2.Visible = visflag
        btnAddPrescribed2.Visible = visflag
        Separator77.Visible = visflag
        btnDrawFooting2.Visible = visflag
        btnAddBuilding2.Visible = visflag
        btnAdd3Dsurcharge.Visible = visflag
        Separator43.Visible = visflag
        btnDrawWalerBeam2.Visible = visflag
        btnAddHeelblock2.Visible = visflag
        SeparatorLoadAdvanced.Visible = visflag
        RBTN_ElasticLoadOoptions2.Visible = visflag
        Separator1.Visible = visflag
        BTN_EditLoadCombs.Visible = visflag
        BTN_LoadCombAssign.Visible = visflag

        BTN_WaleSections.Visible = visflag
        BTN_HydWaleSections.Visible = visflag
        BTN_EditWales2.Visible = visflag

        BTN_HydStruts.Visible = visflag
        ''*****************
        RBTN_SCODES_EDIT.Visible = visflag
        RBTM_Water_Balance.Visible = visflag
        RBTM_Water_BalanceThick.Visible = visflag
        RibbonGroup28.Visible = visflag
        SPLT_THRUST.Visible = visflag
        RibbonGroupPanel24.Visible = visflag
        TOG_Drive_Use3D.Visible = visflag
        Separator99.Visible = visflag
        BTN_3D_PressureSearchOptions.Visible = visflag
        BTN_DRIVE_KaMULT.Visible = visflag
        BTN_Drive_KaKo.Visible = visflag
        RBTM_Drive_AdaptiveApparent.Visible = visflag
        RibbonDrop_SupportModel.Visible = visflag
        RibbonDropDown_Cantilever.Visible = visflag
        BTN_LEM_Blum.Visible = visflag
        BTN_LEM_FHWA.Visible = visflag
        Separator91.Visible = visflag
        BTN_LEM_SIMPLE_SPAN_NEG.Visible = visflag
        BTN_LEM_CT_SHORING_MANUAL.Visible = visflag
        RibbonSlope.Visible = visflag
        RibbonTabPage10.Visible = visflag
        BTN_SheetPileCorrosion.Visible = visflag
        CHK_IncludeAxial.Visible = visflag
        RibbonGroup4.Visible = visflag
        If Not visflag Then
            ' Removing the pages takes them out of the tab control rather than hiding them. Only
            ' the removal branch exists, so nothing here puts them back.
            TabGeneral.TabPages.Remove(TAB_TREEVIEW)
            TabGeneral.TabPages.Remove(Tab3D)
        End If
        btnCalcAll.Visible = visflag
        TOG_3D_PassWedge.Visible = visflag
        Separator100.Visible = visflag


    End Sub

    Private Sub TOG_AutoDesignWall_PressedChanged_1(ByVal sender As Object, ByVal e As EventArgs) Handles TOG_AutoDesignWall.PressedChanged

    End Sub
    Private Sub TOG_NetWaterPressures_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TOG_NetWaterPressures.Click
        ' This is the command code handed to ApplyUpdateCommandWithAsk. The surrounding positional
        ' flags and zeros are passed unchanged on every call.
        Dim wf As Integer = 77
        Dim myMsg As String
        Dim myTitle As String
        Dim bPressed As Boolean
        'empties things
        Try
            myMsg = lstr(5123)
            myTitle = lstr(5000)
            bPressed = TOG_NetWaterPressures.Pressed
            ' Passes the toggle's pressed state with a localized title and message. Any exception
            ' is dropped, so the refresh below always runs.
            ApplyUpdateCommandWithAsk(wf, False, True, False, 0, bPressed, 0, myTitle, myMsg)
        Catch

        End Try
        refreshViews()

    End Sub
    ''' <summary>
    ''' Fills two lists, 27 inclination readings and 27 depths, and passes them to
    ''' InclinationFitting.CalculateCurvature. It then opens a batch testing page as a new tab in
    ''' the design section tab control.
    ''' </summary>
    Private Sub ButtonGenerateTriangles_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonGenerateTriangles.Click

        Dim slope As New InclinationFitting

        Dim depths As New List(Of Double)
        Dim inclinations As New List(Of Double)
        Dim curvature As List(Of Double)
        ' Readings are paired with depths by position, so both lists must keep the same length and
        ' order. The first reading 0.0163 belongs to depth 0.0 and the last, 0.0082, to -15.24.
        inclinations.Add(0.0163)
        inclinations.Add(0.0155)
        inclinations.Add(0.0147)
        inclinations.Add(0.0139)
        inclinations.Add(0.0131)
        inclinations.Add(0.0123)
        inclinations.Add(0.0115)
        inclinations.Add(0.0107)
        inclinations.Add(0.01)
        inclinations.Add(0.0095)
        inclinations.Add(0.0092)
        inclinations.Add(0.009)
        inclinations.Add(0.0089)
        inclinations.Add(0.0089)
        inclinations.Add(0.0089)
        inclinations.Add(0.009)
        inclinations.Add(0.0091)
        inclinations.Add(0.0091)
        inclinations.Add(0.0092)
        inclinations.Add(0.0092)
        inclinations.Add(0.0092)
        inclinations.Add(0.0091)
        inclinations.Add(0.009)
        inclinations.Add(0.0088)
        inclinations.Add(0.0086)
        inclinations.Add(0.0084)
        inclinations.Add(0.0082)


        ' Depths fall from 0 in steps of about 0.51 down to -3.05. After that they fall in steps
        ' of about 0.61 down to -15.24.
        depths.Add(0.0)
        depths.Add(-0.51)
        depths.Add(-1.02)
        depths.Add(-1.52)
        depths.Add(-2.03)
        depths.Add(-2.54)
        depths.Add(-3.05)
        depths.Add(-3.66)
        depths.Add(-4.27)
        depths.Add(-4.88)
        depths.Add(-5.49)
        depths.Add(-6.1)
        depths.Add(-6.71)
        depths.Add(-7.32)
        depths.Add(-7.92)
        depths.Add(-8.53)
        depths.Add(-9.14)
        depths.Add(-9.75)
        depths.Add(-10.36)
        depths.Add(-10.97)
        depths.Add(-11.58)
        depths.Add(-12.19)
        depths.Add(-12.8)
        depths.Add(-13.41)
        depths.Add(-14.02)
        depths.Add(-14.63)
        depths.Add(-15.24)

        curvature = InclinationFitting.CalculateCurvature(depths, inclinations)


        Try
            Dim frmnew = New FRM_BatchTestUserWindow
            Dim tabnew = New Elegant.Ui.TabPage("Batch testing dialog")
            tabnew.Controls.Add(frmnew)
            ' The page is added to the tab control and selected before docking. Fill then sizes
            ' the control to the page it now sits in.
            TabControlDesignSection.TabPages.Add(tabnew)
            TabControlDesignSection.SelectTab(tabnew)
            frmnew.Dock = DockStyle.Fill
            frmnew.Refresh()

        Catch Exception As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns early when the module flag is off. Otherwise it asks for a file path, rebuilds the
    ''' 3D model data and writes it with ExportToXML. Only if ExportToXML returns True does it offer
    ''' to open the file with its associated program through Process.Start.
    ''' </summary>
    Private Sub ButtonGenerateHoloLink_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_GenHoloItems.Click

        If Not (Enable_HOLO) Then
            MsgBox(HoloDeepEXnotEnabledS, , MyProgName & ":  Module Not Purchased")
            Exit Sub
        End If

        'variables declaration
        Dim ExportDialog As New SaveFileDialog

        '------------------------------------------------------
        ' save section to file dialog
        '------------------------------------------------------
        ExportDialog.Filter = "HoloDeepEX Files (*.holodeep)|*.holodeep|XML Files (*.xml)|*.xml|All Files (*.*)|*.*"
        ExportDialog.Title = "Export section triangle generator file test"

        ' With OverwritePrompt set, the dialog asks before an existing file is replaced.
        ExportDialog.OverwritePrompt = True


        If ExportDialog.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then

            Dim ExportPath As String = ExportDialog.FileName


            ' With the debug flag set, only the model surfaces are refreshed. Otherwise the whole
            ' 3D model is rebuilt from the project before export.
            If DeepExToHololensConverter.flagDebugSkip3DsurfaceExport Then
                Project3D.UpdateSurfacesInModel()
            Else
                Project3D.InitializeFromProject()
            End If
            If Project3D.DxLinkWrap.internalProject.ExportToXML(ExportPath) Then

                Dim myMsg As String = "Do you want to open the exported file?"
                Dim myTitle As String = "Open HoloDeepEX"
                Dim myStyle As MsgBoxStyle = MsgBoxStyle.YesNo
                If MsgBox(myMsg, myStyle, myTitle) = MsgBoxResult.Yes Then
                    Try
                        Process.Start(ExportPath)
                    Catch ex As Exception
                        Dim dformH As New FRM_HoloDeepEX_About
                    End Try
                End If


            Else

            End If

        Else
        End If


    End Sub
    ''' <summary>
    ''' Handles two buttons. It writes the model twice under the same file name, first into the temp
    ''' directory and then into a folder under the user profile, created when missing. Afterwards it
    ''' opens the temp copy with its associated program.
    ''' </summary>
    Private Sub BTN_ViewInHoloDeepEX_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonGenerateHoloLink.Click, BTN_ViewInHoloDeepEX.Click


        If Not (Enable_HOLO) Then
            MsgBox(HoloDeepEXnotEnabledS, , MyProgName & ":  Module Not Purchased")
            Exit Sub
        End If
        Try


            Dim exportPath As String = HoloTempDirectory & "\TempProject.holodeep"
            If DeepExToHololensConverter.flagDebugSkip3DsurfaceExport Then
                Project3D.UpdateSurfacesInModel()
            Else
                Project3D.InitializeFromProject()
            End If
            Project3D.DxLinkWrap.internalProject.ExportToXML(exportPath)

            ' The path is built by joining strings with backslashes, so it depends on the Windows
            ' path separator.
            Dim newPathSave As String = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\3D Objects\HoloDeepEx"

            If Not IO.Directory.Exists(newPathSave) Then
                IO.Directory.CreateDirectory(newPathSave)
            End If
            Dim exportPath2 As String = newPathSave & "\TempProject.holodeep"
            Project3D.DxLinkWrap.internalProject.ExportToXML(exportPath2)
            Process.Start(exportPath)



        Catch ex As Exception
            ' Failures in the export, the folder creation or the launch all end here, and no
            ' message box is shown.
            Dim dformH As New FRM_HoloDeepEX_About
        End Try


    End Sub
    '''----------------------------------------------------------------------------------------------------------------------
    '''<summary>
    ''' test use only DO NOT INVOKE FROM NORMAL USE!!!!
    '''</summary>
    '''----------------------------------------------------------------------------------------------------------------------
    Friend Function extractData(ByRef trigen As DEEPEX2014.calnotoCad.deepSectionGenerator, ByVal DSindex As Integer) As Boolean
        ' Fills trigen from the section at DSindex. For each stage index 0 to Nstages it adds
        ' left, middle and, with a right wall, right ground polylines plus matching water lines.
        ' It then sets the domain bounds, wall geometry, wall sample points, top struts and mesh
        ' spacing. Any exception returns False and leaves trigen partly filled.
        Dim DS As DesignSection
        Dim success As Boolean
        success = True
        DS = Project3D.DesignSections(DSindex)

        Try

            Dim j As Integer
            Dim Nstages As Integer = DS.GetNumberOfStages()
            'EXTRACT SURFACES
            For j = 0 To Nstages

                Dim surfaceLeft As New CalnotoCad.sPolylineType("LEFT_SURFACE", "ByLayer")
                ' Staging(0) supplies both the left ground (SurfaceL) and the middle ground
                ' (SurfaceR). The right ground comes from Staging(1).SurfaceR and is read only
                ' when UseRightWall is set.
                For Each et In DS.Staging(0).S(j).SurfaceL
                    surfaceLeft.addVertex(New CalnotoCad.sVertexType(et.X, et.Y))
                Next
                trigen.surfacesLeft.Add(surfaceLeft) 'only left surface

                Dim surfaceMid As New CalnotoCad.sPolylineType("MIDDLE_SURFACE", "ByLayer")
                For Each et In DS.Staging(0).S(j).SurfaceR
                    surfaceMid.addVertex(New CalnotoCad.sVertexType(et.X, et.Y))
                Next
                trigen.surfacesMid.Add(surfaceMid)
                Dim surfaceRight As New CalnotoCad.sPolylineType("RIGHT_SURFACE", "ByLayer")
                If DS.UseRightWall Then


                    For Each et In DS.Staging(1).S(j).SurfaceR
                        surfaceRight.addVertex(New CalnotoCad.sVertexType(et.X, et.Y))
                    Next
                    trigen.surfacesRight.Add(surfaceRight)
                End If

                ' Each water line is horizontal and spans its ground polyline from the first
                ' vertex x to the vertex at maxVertex. For example, ground from x = -30 to 10 with
                ' water Z = -4 gives the segment (-30,-4) to (10,-4).
                Dim minx As Double = surfaceLeft.vertex(0).x
                Dim maxx As Double = surfaceLeft.vertex(surfaceLeft.maxVertex).x
                Dim watersurfaceLeft As New CalnotoCad.sPolylineType("LEFT_WATER", "ByLayer")
                Dim waterhLeft As Double = DS.Water(0, j).Z

                watersurfaceLeft.addVertex(minx, waterhLeft)
                watersurfaceLeft.addVertex(maxx, waterhLeft)
                trigen.waterSurfaces.Add(watersurfaceLeft)

                Dim waterhMid As Double
                ' The first index of Water is 1 only when GetNumberOfStages returns at least 1.
                ' Otherwise the middle water level is the left one.
                If DS.GetNumberOfStages + 1 > 1 Then
                    waterhMid = DS.Water(1, j).Z 'take slice stage 1, why not stage 0.
                Else
                    waterhMid = waterhLeft
                End If
                Dim minxm As Double = surfaceMid.vertex(0).x
                Dim maxxm As Double = surfaceMid.vertex(surfaceMid.maxVertex).x
                Dim waterSurfaceMid As New CalnotoCad.sPolylineType("MIDDLE_WATER", "ByLayer")
                waterSurfaceMid.addVertex(minxm, waterhMid)
                waterSurfaceMid.addVertex(maxxm, waterhMid)
                trigen.waterSurfaces.Add(waterSurfaceMid)
                If DS.UseRightWall Then

                    Dim minxr As Double = surfaceRight.vertex(0).x
                    Dim maxxr As Double = surfaceRight.vertex(surfaceRight.maxVertex).x
                    Dim watersurfaceRight As New CalnotoCad.sPolylineType("RIGHT_WATER", "ByLayer")

                    ' The right water line spans the right ground but uses the left water level
                    ' waterhLeft.
                    watersurfaceRight.addVertex(minxr, waterhLeft)
                    watersurfaceRight.addVertex(maxxr, waterhLeft)
                    trigen.waterSurfaces.Add(watersurfaceRight)
                End If
            Next

            trigen.piTop = DS.ProjectInfo.Top
            trigen.piBottom = DS.ProjectInfo.Bottom
            trigen.piLeft = DS.ProjectInfo.Left
            trigen.piRight = DS.ProjectInfo.Right
            Dim wall0 As WallInstance
            wall0 = DS.Staging(0).MyWall

            Dim newWall0 As calnotoCad.deepSectionGenerator.generatorWall
            ' Only length, width, x position and top level are copied into the generator wall. The
            ' right wall below is copied the same way.
            newWall0 = New calnotoCad.deepSectionGenerator.generatorWall With {.L = wall0.L, .W = wall0.W, .x = wall0.X, .Top = wall0.Top}
            trigen.Wall0 = newWall0
            If DS.UseRightWall Then
                trigen.useRightWall = True
                Dim wall1 As WallInstance
                wall1 = DS.Staging(1).MyWall
                Dim newWall1 As calnotoCad.deepSectionGenerator.generatorWall
                newWall1 = New calnotoCad.deepSectionGenerator.generatorWall With {.L = wall1.L, .W = wall1.W, .x = wall1.X, .Top = wall1.Top}
                trigen.Wall1 = newWall1
            End If

            Dim varindex As Integer = 0
            Dim step1 As Single = 40
            ' 41 rows (step1 = 40) of three points each: the left face, centreline and right face
            ' of the wall. y = Top - varvert / step1 * L runs from Top to Top - L; e.g. Top = 0
            ' and L = 20 give a row every 0.5 down to -20.
            For varvert As Integer = 0 To step1
                Dim LL As New calnotoCad.sTopoPointType(New calnotoCad.sVertexType(wall0.X, wall0.Top - varvert / step1 * wall0.L))
                Dim LM As New calnotoCad.sTopoPointType(New calnotoCad.sVertexType(wall0.X + wall0.W / 2.0, wall0.Top - varvert / step1 * wall0.L))
                Dim LR As New calnotoCad.sTopoPointType(New calnotoCad.sVertexType(wall0.X + wall0.W, wall0.Top - varvert / step1 * wall0.L))
                ' varindex keeps counting across every loop, so the numeric part of each name is
                ' unique. The left loops use 0 to 40 and 41 to 61, and the right loops continue
                ' with 62 to 102 and 103 to 123.
                LL.name = "LL" & varindex.ToString
                LM.name = "LM" & varindex.ToString
                LR.name = "LR" & varindex.ToString
                trigen.pointArray.Add(LL)
                trigen.pointArray.Add(LM)
                trigen.pointArray.Add(LR)

                varindex += 1
            Next varvert

            step1 = 20
            ' 21 extra rows of two points, 1 unit either side of the wall centreline, spaced L / 20
            ' apart from Top down to Top - L.
            For varvert As Integer = 0 To step1
                Dim LL As New calnotoCad.sTopoPointType(New calnotoCad.sVertexType(wall0.X + wall0.W / 2.0 - 1.0, wall0.Top - varvert / step1 * wall0.L))
                Dim LR As New calnotoCad.sTopoPointType(New calnotoCad.sVertexType(wall0.X + wall0.W / 2.0 + 1, wall0.Top - varvert / step1 * wall0.L))

                LL.name = "LL1" & varindex.ToString
                LR.name = "LR1" & varindex.ToString

                trigen.pointArray.Add(LL)
                trigen.pointArray.Add(LR)
                varindex += 1
            Next varvert

            If DS.UseRightWall Then

                ' wall0 is reused to hold the right wall. The same two point patterns follow,
                ' named with r prefixes.
                wall0 = DS.Staging(1).MyWall
                step1 = 40
                For varvert As Integer = 0 To step1
                    Dim LL As New calnotoCad.sTopoPointType(New calnotoCad.sVertexType(wall0.X, wall0.Top - varvert / step1 * wall0.L))
                    Dim LM As New calnotoCad.sTopoPointType(New calnotoCad.sVertexType(wall0.X + wall0.W / 2.0, wall0.Top - varvert / step1 * wall0.L))
                    Dim LR As New calnotoCad.sTopoPointType(New calnotoCad.sVertexType(wall0.X + wall0.W, wall0.Top - varvert / step1 * wall0.L))
                    LL.name = "rL" & varindex.ToString
                    LM.name = "rM" & varindex.ToString
                    LR.name = "rR" & varindex.ToString
                    trigen.pointArray.Add(LL)
                    trigen.pointArray.Add(LM)
                    trigen.pointArray.Add(LR)

                    varindex += 1
                Next varvert

                step1 = 20
                For varvert As Integer = 0 To step1
                    Dim LL As New calnotoCad.sTopoPointType(New calnotoCad.sVertexType(wall0.X + wall0.W / 2.0 - 1.0, wall0.Top - varvert / step1 * wall0.L))
                    Dim LR As New calnotoCad.sTopoPointType(New calnotoCad.sVertexType(wall0.X + wall0.W / 2.0 + 1, wall0.Top - varvert / step1 * wall0.L))

                    LL.name = "rL1" & varindex.ToString
                    LR.name = "rR1" & varindex.ToString

                    trigen.pointArray.Add(LL)
                    trigen.pointArray.Add(LR)
                    varindex += 1
                Next varvert
            End If

            ' Only TopStrut supports are passed on. Each one carries its type, x, its Z as y, its
            ' angle and its fixed and free lengths.
            If Not IsNothing(DS.Supports) Then
                For Each dssupport In DS.Supports

                    'set support
                    If dssupport.Type = SupportType.TopStrut Then
                        Dim support As New calnotoCad.deepSectionGenerator.generatorSupport With {.type = dssupport.Type, .x = dssupport.X, .y = dssupport.Z, .angle = dssupport.Angle, .Lfix = dssupport.Lfix, .Lfree = dssupport.Lfree}
                        trigen.supports.Add(support)
                    End If

                Next
            End If
            ' Spacing is the domain diagonal divided by 40, and the same value is used for all
            ' four step sizes. For example, Top 0, Bottom -30, Left -40 and Right 0 give sqrt(900
            ' + 1600) / 40 = 50 / 40 = 1.25.
            Dim dz As Double = Math.Sqrt((trigen.piTop - trigen.piBottom) ^ 2.0 + (trigen.piLeft - trigen.piRight) ^ 2.0) / 40
            trigen.stepDensifyHorizontal = dz
            trigen.stepDensifyVertical = dz
            trigen.stepHorizontal = dz
            trigen.stepVertical = dz


        Catch ex As Exception
            success = False 'no geometry extracted successfuly.
        End Try
        Return success
    End Function


    Private Sub BTN_SLP_CENTER_RECT_REL_PressedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_SLP_CENTER_RECT_REL.PressedChanged

    End Sub

    Private Sub TOG_ShowSPT_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TOG_ShowSPT.Click
        ' Show_SPT is a shared display flag read during redraw, so the refresh right after it
        ' makes the change visible.
        Show_SPT = TOG_ShowSPT.Pressed
        refreshViews()
    End Sub
    Private Sub BTN_Est_FromSPT_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_Est_FromSPT.Click
        Dim nds As Integer
        nds = nDesignSection
        ' Uses the current section itself rather than its parent. The views are redrawn only when
        ' the dialog returns accepted values.
        Dim estimateForm As New FRM_SoilEstimateEquations(nds, False)
        If estimateForm.getVals Then
            refreshViews()
        End If

    End Sub
    Private Sub TOG_CPT_qt_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TOG_CPT_qt2.Click
        ' Each CPT toggle writes its pressed state into its own DrawMyResults slot: 45, 46 and 47
        ' for the three handlers. Redraw then reads the flag.
        DrawMyResults(45) = TOG_CPT_qt2.Pressed
        refreshViews()
    End Sub

    Private Sub TOG_CPT_fs_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TOG_CPT_fs2.Click
        DrawMyResults(46) = TOG_CPT_fs2.Pressed
        refreshViews()

    End Sub

    Private Sub TOG_CPT_u2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TOG_CPT_u22.Click
        DrawMyResults(47) = TOG_CPT_u22.Pressed
        refreshViews()

    End Sub
    Private Sub TOG_CPT_SBTn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TOG_CPT_SBTn2.Click
        ' Unlike the three toggles above, this one sets a separate shared flag, Show_CPT_SBTN,
        ' instead of a DrawMyResults slot.
        Show_CPT_SBTN = TOG_CPT_SBTn2.Pressed

        refreshViews()

    End Sub

    Private Sub TOG_ToeFS_Length_PressedChanged(sender As Object, e As EventArgs) Handles TOG_ToeFS_Length.PressedChanged

    End Sub

    ''' <summary>
    ''' Returns early without the 3D module. It then shows the progress bar and calls DoEvents so
    ''' the bar paints before the long work starts.
    ''' </summary>
    Private Sub BTN_Settle3D_Click(sender As Object, e As EventArgs) Handles BTN_Settle3D.Click
        If Not EnableFrame3Dcalcs Then
            MsgBox("Feature requires 3D module to be enabled", , MyProgName & ": Module required")
            Exit Sub
        End If
        Try


            ProgressBar1.Visible = True
            Application.DoEvents()

            Dim is3dresults As Boolean
            is3dresults = Project3D.HasFEM3Dresults
            ' When 3D FEM results exist, their displacements are loaded for damage assessment.
            ' Otherwise settlements are computed from the 3D model levels, reporting progress on
            ' ProgressBar1.
            If is3dresults Then


                Project3D.systematic3d.LoadDisplacementsForDamageAssesments()
            Else

                GlobalSettlements3D.SetFrom3Dmodel(Project3D.D3_Levels, Project3D, True, ProgressBar1)
            End If
        Catch
            MsgBox("Error in 3D settlement calculation")

        End Try


        ' This runs after the Try, so damage assessment still happens when the settlement step
        ' failed and showed its message. The progress bar is hidden last.
        If Enable_BuildingDamage Then
            PerformDamageAssesmentCalcs(True)
        End If
        ProgressBar1.Visible = False

    End Sub
    Private Sub BTN_DamageSettings_Click(sender As Object, e As EventArgs) Handles BTN_DamageSettings.Click
        Dim frm As New FRM_BuildingDamageCalculato

    End Sub
End Class
End Namespace
