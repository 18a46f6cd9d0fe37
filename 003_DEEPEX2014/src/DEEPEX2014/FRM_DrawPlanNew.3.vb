' Routes every mouse click on the plan view. The pixel position is first turned into model
' coordinates, then the click is matched against whichever command DeepCommandManager reports as
' active. Those commands add or erase footings, collect polyline vertices, place supports and
' walers, move map items, position borings and generate design sections, and they change the
' shared Project3D and save undo backups first. When no command consumes the click, hit-testing
' runs instead. In the section view DetectPlan_MouseDown decides the selection. In the project
' plan the objDetected collection decides which context menu a right click opens, or which
' monitoring graph a left click toggles. Form fields such as SEL_T, SEL_i, Sel_j, ClickIs and
' CNTM_SELECTED_ITEM are shared with menu handlers and drawing code, so they are set before any
' menu opens. Most branches leave through label 2003, and only the remaining paths reach the point
' select step at 2000.
Imports DEEPEX2014.MOD_3DWaleSegment
Imports DEEPEX2014.MOD_3DWaleConfiguration
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_3D_SectionWall
Imports DEEPEX2014.MOD_InternalSupport3D
Imports DEEPEX2014.MOD_3D_Section
Imports DEEPEX2014.MOD_DeepCalculator
Imports DEEPEX2014.MOD_ProjectInfo
Imports DEEPEX2014.MOD_UNDO
Imports DEEPEX2014.MOD_LayerData
Imports DEEPEX2014.MOD_2D_PLAN
Imports DEEPEX2014.MOD_WaleConfig
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_SubwayAlignmentOptimization

Namespace DEEPEX2014
Partial Public Class FRM_DrawPlanNew
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Branches are tested in a fixed order: the first If/ElseIf chain, then the left-button
    ''' command chain, then detection. A branch that does not jump to 2003 lets the same click
    ''' continue into the later stages, so one click can both run a command handler and trigger
    ''' detection.
    ''' </summary>
    Private Sub Mouse_Click(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        Dim Xo, Yo As Integer
        Dim i, nstagemax As Integer
        Dim Xclicked, Yclicked As Double

        ' nstagemax is the largest stage count over all design sections; for sections with 3, 5
        ' and 4 stages it is 5. It is only consumed by Footing.SetDefault in the footing branch
        ' below.
        nstagemax = 0
        For i = 0 To Project3D.DesignSections.GetUpperBound(0)
            nstagemax = Math.Max(nstagemax, Project3D.DesignSections(i).GetNumberOfStages)
        Next


        ' The timer is started on a left press only while TimeMousePressed is zero or negative, so
        ' a press does not restart it while that counter is positive.
        If e.Button = MouseButtons.Left Then
            If TimeMousePressed <= 0 Then
                MyTimer.Start()
            End If
        End If


        ' For zoom-to-rectangle the click is stored in model coordinates as MyXc/MyYc. It uses the
        ' same transform as Xclicked/Yclicked below. In map mode no redraw is issued here.
        If TrackCommand = 3 Then 'Zoom control command zoom to rectangle
            Xo = e.X
            Yo = e.Y
            ' Model X grows from Xmin at pixel MyXo, while model Y is flipped because screen y
            ' grows downward. With Xmin=0, MyXo=10, SCLP=2 and e.X=110, X = 0+(100/2) = 50; with
            ' Ymax=100, MyYo=10 and e.Y=110, Y = 100-50 = 50.
            MyXc = myG.Xmin + (Xo - MyXo) / SCLP
            MyYc = myG.Ymax - (Yo - MyYo) / SCLP

            If IsGMAP = False Then
                DrawRoutines123(False)
            End If

        End If
        ' MouseCur keeps the raw pixel position. Later steps use it for menu placement, wall and
        ' graph hit tests, and map lat/lng conversion, while the model coordinates below feed the
        ' command handlers.
        MouseCur.X = e.X
        MouseCur.Y = e.Y

        ' Xclicked/Yclicked are computed for every click, whatever the button or command, and are
        ' the model-space point given to most handlers.
        Xclicked = myG.Xmin + (e.X - MyXo) / SCLP
        Yclicked = myG.Ymax - (e.Y - MyYo) / SCLP

        ' Adding a footing saves an undo backup before appending. The new footing's defaults come
        ' from the current stage of the current design section, including the ground surface
        ' elevation at the clicked X. Afterwards its y is overwritten with the clicked plan Y, and
        ' the 3D model is refreshed.
        If DeepCommandManager.IsActive("PushAddFooting") = True Then
            ' L stays -1 until the footing has been appended, so the Catch block can tell whether
            ' there is anything to roll back.
            Dim L As Integer = -1
            Try
                MyBackUp.BackUpProject(Project3D, SEL_ITEM_UTILITYNETWORK, Nothing)
                Project3D.Footings.Add(New Footing(True))
                L = Project3D.Footings.Count - 1
                ' Y_Surface is evaluated at the clicked X for the section's current stage, using
                ' the wall of staging entry 0. The result becomes the footing's vertical reference
                ' in SetDefault.
                Dim Y_SurfaceValue As Double = Y_Surface(Project3D.DesignSections(nSectionCur).StageCur, Xclicked, Project3D.DesignSections(nSectionCur).Stages(Project3D.DesignSections(nSectionCur).StageCur), Project3D.DesignSections(nSectionCur).Staging(0).MyWall, Project3D, False)
                Project3D.Footings(L).SetDefault(Xclicked, Y_SurfaceValue, L, Project3D.DesignSections(nSectionCur).StageCur, Project3D.DesignSections(nSectionCur).Staging(0).S, Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem, Project3D.DesignSections(nSectionCur).Staging(0).MyWall, nstagemax, Project3D)
                Project3D.Footings(L).y = Yclicked
                Project3D.update3DFEM(0)
            Catch ex As Exception
                ' On failure the partly initialised footing is removed, so the list does not keep
                ' an item whose defaults were never set. The bounds check covers a failure inside
                ' Add itself, when L is still -1.
                If L >= 0 AndAlso L < Project3D.Footings.Count Then
                    Project3D.Footings.RemoveAt(L)
                End If
                ' After the error message the click ends at 2003 and the editor form below is not
                ' opened.
                MsgBox(ex.Message, vbExclamation, MyProgName & ": Add Footing")
                GoTo 2003
            End Try

            Try
                ' The footing editor is opened for the new index L. Any exception here is
                ' swallowed. If the constructor throws, ResetAllCommand on the next line is
                ' skipped and the add-footing command stays active.
                Dim OBJ_footing As New FRM_Footing_OLD(0, L, Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem, Project3D.DesignSections(nSectionCur).StageCur, False, -1, -1, -1, nSectionCur, True)
                DeepCommandManager.ResetAllCommand()
            Catch ex As Exception

            End Try

            GoTo 2003

        ElseIf DeepCommandManager.IsActive("PushErase") = True Then
            Try
                ' Erasing acts on the item picked by an earlier detection, as SEL_T and SEL_N hold
                ' it when the click arrives. Only type 1 (footings) is handled. For any other
                ' SEL_T the Select does nothing, and the click continues to the left-button
                ' commands and detection.
                Select Case SEL_T

                    Case 1

                        ' The backup is taken only after the user confirms, so cancelling leaves
                        ' the undo history unchanged.
                        i = MsgBox("Are you sure you want to erase this footing?", vbYesNo, MyProgName & ": Erase Item?")
                        If i = vbYes Then
                            MyBackUp.BackUpProject(Project3D, SEL_ITEM_UTILITYNETWORK, Nothing)
                            EraseFooting(Project3D.Footings, SEL_N)
                            Project3D.update3DFEM(0)
                        End If
                        GoTo 2003

                End Select

            Catch ex As Exception
                MsgBox(ex.Message, vbExclamation, MyProgName & ": Erase Item")
                GoTo 2003
            End Try

        ElseIf DeepCommandManager.IsActive("PushAddUniformAreaLoad") = True Then
            Try
                ' Each left click appends one vertex to MyClickedX/MyClickedY. The arrays are
                ' grown by ReDim Preserve to MyClickIs+1 entries, so after three clicks they hold
                ' indices 0..2 and MyClickIs is 3. ClickIs receives the count before this click.
                ' The first vertex also switches DrawDeepEX2D to use the clicked points.
                If e.Button = MouseButtons.Left Then
                    ClickIs = MyClickIs
                    If MyClickIs = 0 Then
                        DrawDeepEX2D.UseClickedXY = True
                    End If
                    ReDim Preserve MyClickedX(MyClickIs)
                    ReDim Preserve MyClickedY(MyClickIs)
                    ' The stored vertex comes from the Xcur/Ycur fields, while the temporary line
                    ' below is drawn from the Xclicked/Yclicked computed in this method.
                    MyClickedX(MyClickIs) = Xcur
                    MyClickedY(MyClickIs) = Ycur
                    MyClickIs += 1

                    If IsGMAP Then
                        Handle_ClickDrawTemporaryLineGMAP(Xclicked, Yclicked)
                    Else
                        Handle_ClickDrawTemporaryLine(Xclicked, Yclicked, Project3D)

                    End If

                    ' The temporary line is marked visible, and the current section is flagged so
                    ' its bitmaps are rebuilt on the next draw. The click then ends at 2003.
                    tempLineIsVisible = True

                    Project3D.DesignSections(nSectionCur).UpdateBitmapsNow = True

                    GoTo 2003
                End If
            Catch ex As Exception

            End Try

        ElseIf IsProjectPlan And DeepCommandManager.IsActive("PushSplit3D") = True Then
            ' Split, strut, anchor and raker placement apply only in the project plan and only to
            ' the left button. Each passes the model-space click to its handler and then falls
            ' through to detection, because there is no jump to 2003.
            If e.Button = MouseButtons.Left Then

                Handle_SPLIT_3D(Xclicked, Yclicked, Project3D)
            End If

        ElseIf IsProjectPlan And (DeepCommandManager.IsActive("PushAddStrut3D") = True Or DeepCommandManager.IsActive("PushAddStrut") = True) Then
            If e.Button = MouseButtons.Left Then

                ' The 3D and the 2D strut command names both lead to the same 3D handler when the
                ' project plan is shown.
                Handle_Add_Strut3D(Xclicked, Yclicked, Project3D)
            End If

        ElseIf IsProjectPlan And (DeepCommandManager.IsActive("PushAddAnchor3D") = True Or DeepCommandManager.IsActive("PushAddTieback") = True) Then
            If e.Button = MouseButtons.Left Then

                ' Likewise, the 3D anchor and the tieback command names share the 3D anchor
                ' handler in the project plan.
                Handle_Add_Anchor3D(Xclicked, Yclicked, Project3D)
            End If

        ElseIf IsProjectPlan And DeepCommandManager.IsActive("PushAddRaker3D") = True Then
            If e.Button = MouseButtons.Left Then

                Handle_Add_Raker3D(Xclicked, Yclicked, Project3D)
            End If

        ElseIf IsProjectPlan And DeepCommandManager.IsActive("PushAddWaleStrutConfig3D") = True Then
            If e.Button = MouseButtons.Left Then

                ' Wale-strut and splay configurations are placed on the stage selected in
                ' TBC_Stages and on the project's current 3D level.
                Handle_Add_WaleStrutConfig3D(Xclicked, Yclicked, TBC_Stages.SelectedIndex, Project3D.D3_CurrentLevel, Project3D)
            End If

        ElseIf IsProjectPlan And DeepCommandManager.IsActive("PushDrawStrutSplayConfig") = True Then
            If e.Button = MouseButtons.Left Then

                Handle_Add_StrutSplayConfig3D(Xclicked, Yclicked, TBC_Stages.SelectedIndex, Project3D.D3_CurrentLevel, Project3D)
            End If
        ElseIf IsProjectPlan And DeepCommandManager.IsActive("PushDesignSupport") = True Then
            ' The member design command always exits at 2003 after this block, on a right click
            ' too, so with this command active no context menu or detection runs.
            If e.Button = MouseButtons.Left Then

                Handle_Optimize_Member(Xclicked, Yclicked, Project3D)
            End If
            GoTo 2003

            ' **************************** ADD START***********************

        ElseIf IsProjectPlan And DeepCommandManager.IsActive("PushDrawPerimeter3D") = True Then
            ' These polyline commands (perimeter, cross section, tunnel, 2D design section,
            ' embankment alignment, subway region, map region, wall segment) all forward the click
            ' to a temporary-line handler. The map region uses the map variant, which takes no
            ' project. None of them jumps to 2003, so detection still runs afterwards.
            If e.Button = MouseButtons.Left Then

                Handle_ClickDrawTemporaryLine(Xclicked, Yclicked, Project3D)
            End If

        ElseIf IsProjectPlan And DeepCommandManager.IsActive("PushDrawCrossSection") = True Then
            If e.Button = MouseButtons.Left Then

                Handle_ClickDrawTemporaryLine(Xclicked, Yclicked, Project3D)

            End If
            '''''TUNNEL
        ElseIf IsProjectPlan And DeepCommandManager.IsActive("PushAddTunnel3D") = True Then
            If e.Button = MouseButtons.Left Then

                Handle_ClickDrawTemporaryLine(Xclicked, Yclicked, Project3D)
            End If

        ElseIf IsProjectPlan And DeepCommandManager.IsActive("PushDraw2DDesignsSection") = True Then
            If e.Button = MouseButtons.Left Then

                Handle_ClickDrawTemporaryLine(Xclicked, Yclicked, Project3D)
            End If


        ElseIf IsProjectPlan And DeepCommandManager.IsActive("PushDrawEmbankmentAlignment") = True Then
            If e.Button = MouseButtons.Left Then

                Handle_ClickDrawTemporaryLine(Xclicked, Yclicked, Project3D)
            End If
        ElseIf IsProjectPlan And DeepCommandManager.IsActive("PushSubwayOptDrawRegion") = True Then
            If e.Button = MouseButtons.Left Then

                Handle_ClickDrawTemporaryLine(Xclicked, Yclicked, Project3D)
            End If
        ElseIf IsProjectPlan And DeepCommandManager.IsActive("PushDrawMapRegion") = True AndAlso IsGMAP Then
            ' The map-region command is only matched while the map is shown; otherwise the click
            ' is tested against the later branches.
            If e.Button = MouseButtons.Left Then

                Handle_ClickDrawTemporaryLineGMAP(Xclicked, Yclicked)
            End If


            ' **************************** ADD END***********************

        ElseIf IsProjectPlan And DeepCommandManager.IsActive("PushDrawWallSegment3D") = True Then
            If e.Button = MouseButtons.Left Then

                Handle_ClickDrawTemporaryLine(Xclicked, Yclicked, Project3D)
            End If

        ElseIf DeepCommandManager.IsActive("PushDraw2DDesignsSection") = True Then
            ' This branch is reached for the 2D design-section command only outside the project
            ' plan, because the project-plan case is caught earlier. ClickIs is read but not
            ' changed here, and the section is completed only once it is at least 2. Every left
            ' click then ends at 2003.
            If e.Button = MouseButtons.Left Then


                If ClickIs >= 2 Then
                    Handle_Draw_2D_DesignSectionComplete(Project3D)

                End If

                GoTo 2003
            End If


        ElseIf DeepCommandManager.IsActive("PushMovePlan") = True Then
            ' The move is drawn on the map as a temporary line. Once ClickIs reaches 2 the plan is
            ' moved. A right click skips this block and continues to detection.
            If e.Button = MouseButtons.Left Then

                Handle_ClickDrawTemporaryLineGMAP(Xclicked, Yclicked)

                If ClickIs >= 2 Then


                    Handle_MovePlan()

                End If


                GoTo 2003
            End If
        ElseIf DeepCommandManager.IsActive("MoveMapReference") = True Then
            ' The click count and command are cleared on any button. Only in map mode is the map
            ' reference moved to Xcur/Ycur and the click ended. Outside map mode the click simply
            ' continues with the command already cancelled.
            ClickIs = 0
            DeepCommandManager.ResetAllCommand()


            If IsGMAP Then
                SetNewMapRefXY(Xcur, Ycur, GMP, Project3D, MouseCur)

                GoTo 2003
            End If

        ElseIf DeepCommandManager.IsActive("PushMoveRoads") = True Then
            ' Roads are moved once the temporary map line has two points. Each left click ends at
            ' 2003 whether or not the move ran.
            If e.Button = MouseButtons.Left Then

                Handle_ClickDrawTemporaryLineGMAP(Xclicked, Yclicked)

                If ClickIs >= 2 Then
                    MoveRoadsXY(Xcur, Ycur, GMP, Project3D, MouseCur)

                End If


                GoTo 2003
            End If
        ElseIf DeepCommandManager.IsActive("PushMoveDesignSection") = True Then
            ' The click state and command are cleared before Handle_MoveDesignSection runs, so the
            ' move is done with no command active. Before the second point there is no jump, and
            ' the click continues into the later stages.
            If e.Button = MouseButtons.Left Then

                Handle_ClickDrawTemporaryLineGMAP(Xclicked, Yclicked)

                If ClickIs >= 2 Then
                    tempLineIsVisible = False
                    ClickIs = 0
                    DeepCommandManager.ResetAllCommand()
                    Handle_MoveDesignSection(Xclicked, Yclicked)

                    GoTo 2003
                End If

            End If
        ElseIf DeepCommandManager.IsActive("PushDrawWalerFull3D") = True Then

            ' Walers are placed on a wall segment found under the cursor in pixel coordinates.
            ' Only the first detected wall perimeter and the first detected segment on it are
            ' used. If either search finds nothing, nothing is added.
            Dim L_details As List(Of Integer) = Project3D.DetectWallPerimeters3D(Project3D.WallPerimeters, MouseCur.X, MouseCur.Y, False, True)
            If L_details.Count > 0 Then

                Dim seg_details As List(Of Integer)


                seg_details = DetectWallSegments3D(Project3D.WallPerimeters(L_details(0)).SEGS, MouseCur.X, MouseCur.Y, False)

                If seg_details.Count > 0 Then
                    ' The undo backup is saved before AddWalerSegment changes the waler list.
                    MyBackUp.BackUpProject(Project3D, 36, Nothing)

                    Dim NewWaleSeg As WaleSegment
                    Project3D.WallPerimeters(L_details(0)).AddWalerSegment(Project3D.WaleSegments, True, Project3D)


                    ' AddWalerSegment appends to Project3D.WaleSegments, so the new waler is read
                    ' back as the last element.
                    NewWaleSeg = Project3D.WaleSegments(Project3D.WaleSegments.Count - 1)

                    Dim tempseg As WallSegment
                    tempseg = Project3D.WallPerimeters(L_details(0)).SEGS(seg_details(0))

                    ' The waler takes the segment's end points through clone and records which
                    ' perimeter and segment it came from, with section type and index 0 fields set
                    ' to 0.
                    NewWaleSeg.StartPT = tempseg.StartPT.clone
                    NewWaleSeg.EndPT = tempseg.EndPT.clone
                    NewWaleSeg.WS_Index = seg_details(0)
                    NewWaleSeg.WP_Index = L_details(0)
                    NewWaleSeg.WL_Index = 0
                    NewWaleSeg.WalerSectionType = 0
                    Dim Lvl As Double
                    ' The waler elevation is the current 3D level when one is selected, that is
                    ' when the index is non-negative. Otherwise Return_3D_LowestLevel supplies it.
                    If Project3D.D3_CurrentLevel >= 0 Then
                        Lvl = Project3D.D3_Levels(Project3D.D3_CurrentLevel)
                    Else
                        Lvl = Project3D_Deep.Return_3D_LowestLevel(Project3D.StageNumber, Project3D.WaleSegments, Project3D.D3_CurrentLevel, Project3D)
                    End If
                    NewWaleSeg.Z = Lvl



                    ' Both end-link indices are set to -1 and both end tags to empty before the
                    ' editor opens.
                    NewWaleSeg.StartWalerIndex = -1
                    NewWaleSeg.EndWalerIndex = -1
                    NewWaleSeg.EndWalerTag = ""
                    NewWaleSeg.StartWalerTag = ""
                    ' The segment editor receives the new waler's index, the owning perimeter and
                    ' the segment's bracing lines. The FEM update and the command reset follow it,
                    ' and the click then continues into the later stages because there is no jump.
                    Dim frm3DSeg As New FRM_3DWaleSegment(NewWaleSeg, Project3D.WallPerimeters(L_details(0)), False, tempseg.BracingLines, Project3D.WaleSegments.Count - 1)

                    Project3D.update3DFEM(2)
                    DeepCommandManager.ResetAllCommand()
                End If
            End If



        End If


        ' These left-button commands are tested whatever the result of the chain above, unless
        ' that chain already jumped to 2003.
        If e.Button = MouseButtons.Left Then
            If DeepCommandManager.IsActive("PushPositionBoringOnMap") = True Then
                DeepCommandManager.ResetAllCommand()
                ClickIs = 0

                ' The design section's BoringIndex chooses the boring to move. Only values above 0
                ' are acted on; otherwise the click falls through to detection with the command
                ' already reset.
                Dim Val_i As Integer = Project3D.DesignSections(ModMain.nDesignSection).BoringIndex
                If Val_i > 0 Then
                    Project3D.Borings(Val_i).X = Xcur
                    Project3D.Borings(Val_i).Y = Ycur

                    If IsGMAP Then
                        ' In map mode latitude and longitude are recomputed from the pixel
                        ' position, so they agree with the new X/Y taken from Xcur/Ycur.
                        Project3D.Borings(Val_i).Latitude = GMP.FromLocalToLatLng(MouseCur.X, MouseCur.Y).Lat
                        Project3D.Borings(Val_i).Longitude = GMP.FromLocalToLatLng(MouseCur.X, MouseCur.Y).Lng
                    End If

                    MyBackUp.BackUpProject(Project3D, 6, Nothing)
                    Dim CallFromDrawPlan As Boolean
                    ' The layer editor opens for the moved boring. The 3D model is refreshed only
                    ' when GetVals returns True.
                    Dim LYRD As New LayerData(Val_i, ModMain.nDesignSection, CallFromDrawPlan, False)
                    If LYRD.GetVals = True Then
                        Project3D.update3DFEM(11)
                    End If

                    If IsGMAP Then GMP.Invalidate()
                    Me.ParentForm.Invalidate()
                    GoTo 2003
                End If
            ElseIf DeepCommandManager.IsActive("PushPositionAddBoringOnMap") = True Then
                DeepCommandManager.ResetAllCommand()
                ClickIs = 0
                ' A new boring copies its layers from Borings(1). All layer elevations are then
                ' shifted so the top layer lies on the initial surface at the clicked point: with
                ' a surface of 102.5 and a top layer EL of 100, deltasurface is 2.5 and every
                ' layer rises by 2.5. The shift is rounded to 3 decimals.
                Dim nb As New Boring(False, True)
                Project3D.Borings(1).CopyTo(nb, False, False)
                nb.X = Xcur
                nb.Y = Ycur
                Dim Z_SURFACE As Double = Project3D_Deep.GetInitialSurfaceElevationAtPoint(nb.X, nb.Y, Project3D)
                Dim deltasurface As Double = Math.Round(Z_SURFACE - nb.MyLayers(1).EL, 3)

                For Each lr In nb.MyLayers
                    lr.EL += deltasurface
                Next

                ' The name follows the list count: with 3 borings already present the new one
                ' becomes "B4".
                nb.Name = "B" & CStr(Project3D.Borings.Count + 1)
                Project3D.Borings.Add(nb)

                Dim Val_i As Integer = Project3D.Borings.Count - 1
                ' The new boring is the last list element, and that index is what the layer editor
                ' receives.
                MyBackUp.BackUpProject(Project3D, 6, Nothing)
                Dim CallFromDrawPlan As Boolean
                Dim LYRD As New LayerData(Val_i, ModMain.nDesignSection, CallFromDrawPlan, False)
                If LYRD.GetVals = True Then
                    Project3D.update3DFEM(11)
                End If
                GoTo 2003
            ElseIf DeepCommandManager.IsActive("PushDrawPinPile3D") = True Then

                ' Pin piles, deck beams and basement walls are handled on the left button and
                ' always end at 2003. Deck beams also receive the current objDetected collection,
                ' so they work on whatever lies under the cursor.
                Handle_DrawPinPile(Xclicked, Yclicked, Project3D, MouseCur)
                GoTo 2003
            ElseIf DeepCommandManager.IsActive("PushGenDeckBeams") = True Then

                handleGenDeckBeamsBetweenWallSegs(objDetected, Xclicked, Yclicked, Project3D, MouseCur)
                GoTo 2003
            ElseIf DeepCommandManager.IsActive("PushDrawBasementWall") = True Then

                Handle_DrawBasementWallLine(Xclicked, Yclicked, Project3D)
                GoTo 2003
            End If
        End If

        ' Any exception during detection or the monitoring and section-generation actions shows a
        ' message and ends the click at 2003.
        Try
            If IsProjectPlan = False Then

                ' In the section view, detection runs in model coordinates for the current stage
                ' and section. SEL_T is tested straight afterwards: a non-negative value opens
                ' RightMenu on a double click or a right click, unless erase is active. A negative
                ' value with the right button opens CTNM_Right.
                DetectPlan_MouseDown(Project3D.DesignSections(nSectionCur).StageCur, Xclicked, Yclicked, Project3D.Buildings, Project3D.DesignSections(nSectionCur).ProjectInfo, SEL_T, SEL_N, SEL_i, Sel_j, True, nSectionCur, MouseCur, Project3D)

                If (SEL_T >= 0) And (DeepCommandManager.IsActive("PushErase") = False) Then
                    If e.Clicks = 2 Or e.Button = MouseButtons.Right Then RightMenu.Show(Me, MouseCur)
                ElseIf SEL_T < 0 And e.Button = MouseButtons.Right Then
                    CTNM_Right.Show(Me, MouseCur)

                End If
            Else
                ' In the project plan a right click opens a menu chosen by priority: steel
                ' connections, then support element groups, then one kind from the ElseIf chain
                ' below, and otherwise SupportMenu.
                If e.Button = MouseButtons.Right Then
                    Dim myobjDetected As DetectionCollection = objDetected
                    Dim keepTrackValue As Integer = TBC_Stages.SelectedIndex
                    Dim numofitems As Integer = Project3D.UpdateDetectedItemsCount(myobjDetected, myG)

                    If numofitems >= 0 Then
                        MouseCurSelected.X = MouseCur.X
                        MouseCurSelected.Y = MouseCur.Y
                        ' The detection and the cursor pixel are copied into
                        ' objSelected/MouseCurSelected before any menu opens, so the menu works on
                        ' this click's detection.
                        objSelected = CType(myobjDetected.Clone, DetectionCollection)
                        If myobjDetected.ValConnections IsNot Nothing Then
                            If myobjDetected.ValConnections.Count > 0 Then
                                SEL_T = SEL_ITEM_STEELCONNECTION
                                SEL_i = myobjDetected.ValConnections(0)
                                SupportMenu.Show(Me, MouseCur)
                                GoTo 2003
                            End If
                        End If

                        If myobjDetected.valSupportElementGroupItems IsNot Nothing Then
                            If myobjDetected.valSupportElementGroupItems.Count > 0 Then
                                SEL_T = SEL_ITEM_SUPPORTELEMENT_GROUP
                                SEL_i = myobjDetected.valSupportElementGroupItems(0).Index1

                                SupportMenu.Show(Me, MouseCur)
                                GoTo 2003
                            End If
                        End If

                        ' The ElseIf chain tests only IsNot Nothing. A collection that exists but
                        ' is empty stops the chain, later kinds are not examined, and control
                        ' drops to SupportMenu.
                        If myobjDetected.valUtilityLines IsNot Nothing Then
                            If myobjDetected.valUtilityLines.Count > 0 Then

                                SEL_i = myobjDetected.valUtilityLines(0)
                                SEL_T = SEL_ITEM_UTILITYLINE
                                CNTM_SELECTED_ITEM = SEL_T
                                ' Utility lines and subway lines share CNTM_SubwayAlignment.
                                ' Utility lines show the damage-graph item and hide the cost item,
                                ' and subway lines do the reverse.
                                ViewDamageAnalysisGraphsToolStripMenuItem.Visible = True
                                EstimateConstructionCostToolStripMenuItem.Visible = False
                                CNTM_SubwayAlignment.Show(Me, MouseCur)
                                GoTo 2003
                            End If
                        ElseIf myobjDetected.valSubStations IsNot Nothing Then
                            If myobjDetected.valSubStations.Count > 0 Then

                                ' Stations and candidate station positions carry two indices, kept
                                ' in SEL_i and Sel_j.
                                SEL_i = myobjDetected.valSubStations(0).Index1
                                Sel_j = myobjDetected.valSubStations(0).Index2
                                SEL_T = SEL_ITEM_SUBWAYSTATION
                                CNTM_SELECTED_ITEM = SEL_T
                                CNTM_SubwayAlignment.Show(Me, MouseCur)

                                GoTo 2003
                            End If

                        ElseIf myobjDetected.valSubwayLines IsNot Nothing Then
                            If myobjDetected.valSubwayLines.Count > 0 Then

                                SEL_i = myobjDetected.valSubwayLines(0)
                                SEL_T = SEL_ITEM_SUBWAYLINE
                                CNTM_SELECTED_ITEM = SEL_T
                                ViewDamageAnalysisGraphsToolStripMenuItem.Visible = False
                                EstimateConstructionCostToolStripMenuItem.Visible = True
                                CNTM_SubwayAlignment.Show(Me, MouseCur)

                                GoTo 2003
                            End If

                        ElseIf myobjDetected.valCrossSec IsNot Nothing Then

                            If myobjDetected.valCrossSec.Count > 0 Then

                                SEL_i = myobjDetected.valCrossSec(0)
                                CNTM_Sections.Show(Me, MouseCur)
                                GoTo 2003
                            End If
                        ElseIf ProjectPlanDraw.Perimeters3Dvisible Then
                            If myobjDetected.valPerimeters3D IsNot Nothing Then

                                If myobjDetected.valPerimeters3D.Count > 0 Then

                                    SEL_i = myobjDetected.valPerimeters3D(0)
                                    If myobjDetected.valPerimeters3D.Count > 1 Then
                                        Dim LLNames As New List(Of String)
                                        For i = 0 To myobjDetected.valPerimeters3D.Count - 1
                                            LLNames.Add(Project3D.Perimeters3D(myobjDetected.valPerimeters3D(i)).Name)
                                        Next
                                        Dim FRMselectLL As New FRM_SelectFromList(LLNames, 0, "")
                                        If FRMselectLL.val >= 0 Then
                                            SEL_i = myobjDetected.valPerimeters3D(FRMselectLL.val)
                                        End If
                                    End If
                                    SEL_T = SEL_ITEM_PERIMETED3D
                                    CNTM_SELECTED_ITEM = SEL_T
                                    CNTM_PER3D_WIZ.Show(Me, MouseCur)

                                    GoTo 2003
                                End If
                            End If

                        ElseIf myobjDetected.valDETwallperimeter3D IsNot Nothing Then
                            If myobjDetected.valDETwallperimeter3D.Count > 0 Then

                                SEL_i = myobjDetected.valDETwallperimeter3D(0)
                                ' A wall perimeter opens CNTM_WALLS only when a segment index
                                ' (Sel_j) is found. With a negative index, SEL_T is still set and
                                ' the click ends at SupportMenu.
                                Sel_j = Project3D.WallPerimeters(myobjDetected.valDETwallperimeter3D(0)).ReturnDetectedSegmentIndex
                                SEL_T = SEL_ITEM_WALLPERIMETER
                                CNTM_SELECTED_ITEM = SEL_ITEM_WALLPERIMETER
                                If Sel_j >= 0 Then
                                    CNTM_WALLS.Show(Me, MouseCur)
                                    GoTo 2003
                                End If

                            End If
                        ElseIf SubwayPositionOptimization.ShowStations Then
                            If myobjDetected.valStationOptPositions IsNot Nothing Then

                                If myobjDetected.valStationOptPositions.Count > 0 Then

                                    SEL_i = myobjDetected.valStationOptPositions(0).Index1
                                    Sel_j = myobjDetected.valStationOptPositions(0).Index2
                                    SEL_T = SEL_ITEM_SUBWAYSTATION_CANDIDATE_POS
                                    CNTM_SELECTED_ITEM = SEL_T
                                    CNTM_SubwayAlignment.Show(Me, MouseCur)

                                    GoTo 2003
                                End If
                            End If
                        ElseIf myobjDetected.valDS IsNot Nothing Then
                            If myobjDetected.valDS.Count > 0 Then
                                ' For design sections, CNTM_SELECTED_ITEM receives the parent
                                ' section index from GetMyDSparent rather than an item-type
                                ' constant. SEL_T is cleared to -1.
                                Dim SelItem As Integer = myobjDetected.valDS(0)
                                SelItem = GetMyDSparent(Project3D.DesignSections, SelItem)
                                CNTM_SELECTED_ITEM = SelItem
                                SEL_T = -1

                                ' The temporary line is seeded as two points at the cursor, with
                                ' ClickIs = 1, before the design-section menu opens.
                                ReDim tempLINE.PT(1)
                                tempLINE.PT(0) = Nothing
                                tempLINE.PT(0).X = Xcur
                                tempLINE.PT(0).Y = Ycur
                                tempLINE.PT(1) = Nothing
                                tempLINE.PT(1).X = Xcur
                                tempLINE.PT(1).Y = Ycur
                                ClickIs = 1

                                SEL_i = SelItem
                                CNTM_DS.Show(Me, MouseCur)
                                GoTo 2003

                            End If
                        ElseIf myobjDetected.valUtils IsNot Nothing Then
                            ' Utility networks only set SEL_T, leaving SEL_i as it was, and then
                            ' reach SupportMenu below.
                            If myobjDetected.valUtils.Count > 0 Then

                                SEL_T = SEL_ITEM_UTILITYNETWORK
                            End If


                        End If


                        ' SupportMenu is the fallback for every right click that no branch above
                        ' handled, with whatever SEL_T currently holds.
                        SupportMenu.Show(Me, MouseCur)
                    End If
                ElseIf e.Button = MouseButtons.Left And e.Clicks = 1 Then
                    ' A single left click in the project plan works the monitoring overlay when a
                    ' site is loaded. A hit on an existing topo, sensor or inclinometer graph
                    ' records the start pixel (PosInit) and model point (PosInitNode) and ends the
                    ' click. Otherwise the clicked measurement point's path is toggled.
                    Dim myobjDetected As DetectionCollection = objDetected
                    Dim keepTrackValue As Integer = TBC_Stages.SelectedIndex
                    Dim numofitems As Integer = Project3D.UpdateDetectedItemsCount(myobjDetected, myG)
                    If MOD_InclinoViewer.MySite IsNot Nothing Then
                        Dim temp_detectedvalList As List(Of Integer) = GraphContainer.GraphsContainerDetectionPathStatus(MouseCur.X, MouseCur.Y, TopoGraphController.MyGraphs, False)
                        If temp_detectedvalList.Count > 0 Then
                            SEL_T = SEL_ITEM_TOPOGRAPH
                            SEL_i = temp_detectedvalList(0)
                            PosInit.X = MouseCur.X
                            PosInit.Y = MouseCur.Y
                            PosInitNode.X = Xcur
                            PosInitNode.Y = Ycur
                            GoTo 2003
                        End If
                        temp_detectedvalList = SensorGraphController.SensorConnectGraphContainedPathStatus(MouseCur.X, MouseCur.Y, False)


                        If temp_detectedvalList.Count > 0 Then
                            SEL_T = SEL_ITEM_SENSORGRAPH
                            SEL_i = temp_detectedvalList(0)
                            PosInit.X = MouseCur.X
                            PosInit.Y = MouseCur.Y
                            PosInitNode.X = Xcur
                            PosInitNode.Y = Ycur
                            GoTo 2003

                        End If


                        temp_detectedvalList = InclinoGraphController.DetectedItems(MouseCur.X, MouseCur.Y)

                        If temp_detectedvalList.Count > 0 Then
                            SEL_T = SEL_ITEM_INCLINOGRAPH
                            SEL_i = temp_detectedvalList(0)
                            PosInit.X = MouseCur.X
                            PosInit.Y = MouseCur.Y
                            PosInitNode.X = Xcur
                            PosInitNode.Y = Ycur

                            GoTo 2003

                        End If
                        If myobjDetected.valTopo.Count > 0 Then

                            ' Toggling a topo point on finds or adds its connector and rebuilds
                            ' the graph at the click. Toggling it off rebuilds with False and
                            ' removes the connector, but only when a match exists.
                            Dim CurTopoSite As TopoMeasurementSetDetectionPath = MOD_InclinoViewer.MySite.TopoDetection(myobjDetected.valTopo(0))
                            CurTopoSite.DetectPath.IsChecked = Not CurTopoSite.DetectPath.IsChecked
                            If CurTopoSite.DetectPath.IsChecked = True Then
                                Dim TopoConnIndex As Integer
                                TopoConnIndex = TopoGraphController.TopoContain.GetTopoConnectorIndexFromMatchOrAdd(CurTopoSite.TAG_SET, CurTopoSite.TAG_GROUP)

                                TopoPointReportGenerator.RegenerateGraphFromMatchTopoConnector(TopoGraphController, TopoConnIndex, True, MOD_InclinoViewer.MyOptions.DisplayDate, Nothing, MOD_InclinoViewer.MySite, Xcur, Ycur)

                                Me.Refresh()
                                GoTo 2003
                            Else
                                Dim TopoConnIndex As Integer
                                TopoConnIndex = TopoGraphController.TopoContain.GetTopoConnectorIndexFromMatch(CurTopoSite.TAG_SET, CurTopoSite.TAG_GROUP)
                                If TopoConnIndex >= 0 Then
                                    TopoPointReportGenerator.RegenerateGraphFromMatchTopoConnector(TopoGraphController, TopoConnIndex, False, MOD_InclinoViewer.MyOptions.DisplayDate, Nothing, MOD_InclinoViewer.MySite, Xcur, Ycur)
                                    TopoGraphController.TopoContain.Items.RemoveAt(TopoConnIndex)
                                    Me.Refresh()
                                    GoTo 2003

                                End If
                            End If
                        Else

                            ' Sensors and inclinometers are checked only when no topo point was
                            ' hit. Unchecking a sensor does not jump, so the same click can also
                            ' toggle an inclinometer.
                            If myobjDetected.valSens.Count > 0 Then
                                Dim CurSensor As SensorCollection = MOD_InclinoViewer.MySite.Sensors(myobjDetected.valSens(0))
                                CurSensor.DetectPath.IsChecked = Not CurSensor.DetectPath.IsChecked
                                If CurSensor.DetectPath.IsChecked = True Then


                                    Dim TopoConnIndex As Integer
                                    TopoConnIndex = SensorGraphController.ReturnConnectorIndexOrAddForMatchingSensor(CurSensor, True, Xcur, Ycur)

                                    SensorConnectorDS_Drawing.GenerateGraphCurves(SensorGraphController.Connectors(TopoConnIndex), MOD_InclinoViewer.MySite)
                                    ' The new sensor graph is placed 5 model units to the right of
                                    ' the click, made visible, and given a date x-axis.
                                    SensorGraphController.Connectors(TopoConnIndex).MyGraph.x = Xcur + 5
                                    SensorGraphController.Connectors(TopoConnIndex).MyGraph.y = Ycur
                                    SensorGraphController.Connectors(TopoConnIndex).MyGraph.IsVisible = True
                                    SensorGraphController.Connectors(TopoConnIndex).MyGraph.PositionType = 0
                                    SensorGraphController.Connectors(TopoConnIndex).MyGraph.DimensionType = 2
                                    SensorGraphController.Connectors(TopoConnIndex).MyGraph.xAxisIsDate = True

                                    Me.Refresh()
                                    GoTo 2003
                                Else
                                    Dim val = SensorGraphController.ReturnConnectorForMatchingSensor(CurSensor)
                                    If val IsNot Nothing Then
                                        SensorGraphController.Connectors.Remove(val)
                                    End If
                                End If
                            End If


                            If myobjDetected.valINCL.Count > 0 Then
                                Dim CurIncli As MOD_InclinoViewer.Inclino = MOD_InclinoViewer.MySite.Inclinometers(myobjDetected.valINCL(0))
                                CurIncli.DetectPath.IsChecked = Not CurIncli.DetectPath.IsChecked
                                If CurIncli.DetectPath.IsChecked = True Then

                                    ' Checking an inclinometer adds or updates its graph 5 units
                                    ' to the right of the click. Unchecking removes the graph only
                                    ' when FindItem finds one.
                                    InclinoGraphController.AddUpdateGraph(MOD_InclinoViewer.MyOptions.DisplayDate,
                                                                              Xcur + 5, Ycur, MySite, Project3D.GeneralInfo, myobjDetected.valINCL(0), CurIncli)
                                    Me.Refresh()
                                    GoTo 2003
                                Else
                                    Dim graph As InclinoGraphContainer = InclinoGraphController.FindItem(myobjDetected.valINCL(0))
                                    If graph IsNot Nothing Then
                                        InclinoGraphController.Items.Remove(graph)
                                    End If
                                End If
                            End If

                        End If
                    End If


                    ' Tunnel sections start from defaults of 100 for the interval and 50 for the
                    ' width, or 300 and 150 when UnitSystem is 1. The command is reset before the
                    ' dialogs, so cancelling still leaves no command active.
                    If DeepCommandManager.IsActive("PushDraw2DDesignSectionsAtTunnels") Then
                        If myobjDetected.valUtils IsNot Nothing Then

                            If myobjDetected.valUtils.Count > 0 Then


                                Dim dx As Double = 100
                                Dim intervaltop As Double = 50
                                If Project3D.GeneralInfo.UnitSystem = 1 Then
                                    dx = 300
                                    intervaltop = 150
                                End If
                                DeepCommandManager.ResetAllCommand()


                                Dim FRMinput As New FRM_GenericInput("Interval for generating 2D design sections", "Interval (" & Project3D.GeneralInfo.UnitL & ")", dx)
                                FRMinput.ShowDialog()
                                Dim interval As Double = FRMinput.getValue
                                Dim FRMinput2 As New FRM_GenericInput("Model width", "Interval (" & Project3D.GeneralInfo.UnitL & ")", intervaltop)
                                FRMinput2.ShowDialog()
                                Dim topinstancetunnel As Double = CType(FRMinput2.getValue, Double)


                                Dim isFEMset As Boolean = False
                                Dim CurTunnelInstance As New TunnelInstance
                                Dim QDIALOGselectWizard As System.Windows.Forms.DialogResult
                                ' The tunnel wizard is optional. Only when it returns an instance
                                ' does generation receive isFEMset = True and that instance;
                                ' otherwise a fresh empty TunnelInstance is passed.
                                QDIALOGselectWizard = MessageBox.Show("Generate construction stages and tunnel section with the FEM tunnel wizard?", "", MessageBoxButtons.YesNo)

                                If QDIALOGselectWizard = vbYes Then
                                    Dim Tunnelwizard As New Tunnel_Wizard(Project3D.DesignSections(0), True)
                                    Tunnelwizard.ShowDialog()
                                    If Not IsNothing(Tunnelwizard.tunnelinstanceref) Then
                                        isFEMset = True
                                        CurTunnelInstance = Tunnelwizard.tunnelinstanceref
                                    End If
                                End If


                                WizardDeepEX3D.GenerateSectionsThroughTunnelRegularIntevals(Project3D.UtilityNetworks(myobjDetected.valUtils(0)), interval, topinstancetunnel, Project3D, myobjDetected.valUtils(0), isFEMset, CurTunnelInstance, -1)

                                Me.Refresh()
                                Me.ParentForm.Invalidate()
                                GoTo 2003

                            End If
                        End If

                    ElseIf DeepCommandManager.IsActive("PushDraw2DDesignSectionsAtEmbankment") Then
                        If myobjDetected.valEmbank IsNot Nothing Then
                            If myobjDetected.valEmbank.Count > 0 Then


                                ' Embankment sections use defaults of 25 and 50, or 50 and 150
                                ' when UnitSystem is 1. Flood elevations are asked for only when
                                ' the user agrees; otherwise Lwater and Rwater stay 0 and
                                ' WaterSurfaceChange stays False.
                                Dim dx As Double = 25
                                Dim intervaltop As Double = 50
                                If Project3D.GeneralInfo.UnitSystem = 1 Then
                                    dx = 50
                                    intervaltop = 150
                                End If
                                DeepCommandManager.ResetAllCommand()

                                Dim FRMinput As New FRM_GenericInput("Interval for generating 2D design sections", "Interval (" & Project3D.GeneralInfo.UnitL & ")", dx)
                                FRMinput.ShowDialog()
                                Dim interval As Double = FRMinput.getValue
                                Dim FRMinput2 As New FRM_GenericInput("Model width", "Width (" & Project3D.GeneralInfo.UnitL & ")", intervaltop)
                                FRMinput2.ShowDialog()
                                Dim topinstancetunnel As Double = CType(FRMinput2.getValue, Double)
                                Dim WaterSurfaceChange As Boolean = False
                                Dim Lwater As Double
                                Dim Rwater As Double
                                Dim temp_str As String = "Would you like to set water flood elevations?"
                                Dim Dia_WatFlood As Boolean = CBool(MsgBox(temp_str, MsgBoxStyle.YesNo, MyProgName & ": Flood elevation options") = MsgBoxResult.Yes)
                                If Dia_WatFlood = True Then
                                    WaterSurfaceChange = True

                                    Dim FRMinput3 As New FRM_GenericInput("Water elevation on left side", "Left water EL (" & Project3D.GeneralInfo.UnitL & ")", Lwater)
                                    FRMinput3.ShowDialog()
                                    Lwater = CType(FRMinput3.getValue, Double)
                                    Dim FRMinput4 As New FRM_GenericInput("Water elevation on right side", "Right water EL (" & Project3D.GeneralInfo.UnitL & ")", Rwater)
                                    FRMinput4.ShowDialog()
                                    Rwater = CType(FRMinput4.getValue, Double)


                                End If
                                Dim condensedmodel As Boolean = False
                                temp_str = "Would you like to create a condensed model (initial stage + stage with embankment)?"
                                Dim Dia_Condensed As Boolean = CBool(MsgBox(temp_str, MsgBoxStyle.YesNo, MyProgName & ": Condense Stages") = MsgBoxResult.Yes)
                                If Dia_Condensed = True Then
                                    condensedmodel = True
                                End If
                                WizardDeepEX3D.GenerateSectionsThroughEmbankmentRegularIntevals(Project3D.EmbankmentLines(myobjDetected.valEmbank(0)), interval, topinstancetunnel, Project3D, -1, WaterSurfaceChange, Lwater, Rwater, condensedmodel)

                                Me.Refresh()
                                Me.ParentForm.Invalidate()
                                GoTo 2003


                            End If
                        End If


                    ElseIf DeepCommandManager.IsActive("PushDrawSubwayAllignment") = True Or DeepCommandManager.IsActive("PushDrawUtilityAllignment") = True Then

                        ' Each subway or utility alignment click adds one Node3D at the clicked
                        ' X/Y and the current SubwayZ. ClickIs and SubPoints count the points,
                        ' SubwayX/SubwayY keep the last one, and the coordinates box is hidden.
                        ClickIs += 1
                        tempSubwayLineIsVisible = True
                        CoordinatesSelectionBox.Visible = False
                        Dim Xclicked3 As New Node3D

                        Xclicked3.X = Xclicked
                        SubwayX = Xclicked3.X
                        Xclicked3.Y = Yclicked
                        SubwayY = Xclicked3.Y
                        Xclicked3.Z = SubwayZ


                        If showpoints = True Then
                            ShowxyzAxis(SubwayX, SubwayY, SubwayZ)
                        End If
                        SubPoints = ClickIs
                        TempSubwayLine.AddPoint(Xclicked3, alignmenttype)

                    ElseIf DeepCommandManager.IsActive("PushDrawSubwayStationAtLine") = True Then


                        ' A station is placed on the subway line found on the first click (ClickIs
                        ' 0), and later clicks keep that line. A hit jumps to 2000 for point
                        ' selection. Without a subway-line collection, only tempShapeType 2
                        ' continues the station.
                        If myobjDetected.valSubwayLines IsNot Nothing Then

                            If myobjDetected.valSubwayLines.Count > 0 Then


                                tempStationIsVisible = True
                                If ClickIs = 0 Then currentSubwayLineIndx = myobjDetected.valSubwayLines(0)
                                HandleAddingStationTemp(False)
                                GoTo 2000
                            Else
                                HandleAddingStationTemp(False)

                            End If
                        Else
                            Select Case tempShapeType
                                Case 2
                                    HandleAddingStationTemp(False)

                            End Select
                        End If

                    ElseIf DeepCommandManager.IsActive("PushFitSubwayStationAtPoint") = True Then
                        ' The three fit commands call HandleFitSubwayStation with modes 0, 1 and 2
                        ' respectively.
                        HandleFitSubwayStation(0)
                    ElseIf DeepCommandManager.IsActive("PushFitStartStation") = True Then
                        HandleFitSubwayStation(1)
                    ElseIf DeepCommandManager.IsActive("PushFitEndStation") = True Then
                        HandleFitSubwayStation(2)

                    End If

                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message, vbExclamation, MyProgName)
            GoTo 2003
        End Try

2000:
        ' Any selected point is released first. A right click then selects a point again, so the
        ' right button always ends with a fresh selection.
        If selectedpoint > 0 Then
            unSelectPoint()
        End If

        If e.Button = MouseButtons.Right Then
            SelectPoint()
        End If

2003:


2004:

    End Sub

End Class
End Namespace
