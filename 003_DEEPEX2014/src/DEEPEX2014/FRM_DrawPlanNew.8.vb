' Runs plan-view commands when Enter is pressed, builds uniform area surcharges from drawn points,
' and finds what lies under the mouse. HandleEnterPress checks the typed text first, then the
' active DeepCommandManager command. For most drawing commands it drops the last point of the
' shared tempLINE, passes the line to the matching completion handler and resets commands.
' HandleAddUniformAreaSurcharge takes vertices from MyClickedX/MyClickedY or from a given surface
' line, backs up the project and appends a generated surcharge. DetectMouseIsOver tries graphs,
' footings and structures, then project-plan items and map regions, writes status panel 3 and
' opens editors on double-click. ClickIs, MyClickIs, tempLINE and tempGMPPT are shared drawing
' state that these methods clear when a command finishes.
Option Strict Off
Option Explicit On
Imports GMap.NET
Imports GMap.NET.WindowsForms

Namespace DEEPEX2014
Partial Public Class FRM_DrawPlanNew
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Finishes the command in progress. tempS1 is matched case-insensitively by prefix, so extra
    ''' words after the keyword are allowed.
    ''' </summary>
    Private Sub HandleEnterPress(ByRef tempS1 As String)
        Dim nStage As Integer = MOD_3D_Project.Project3D.DesignSections(nSectionCur).StageCur
        ' The area-surcharge command is finished before the text is checked, and the text and
        ' command branches below still run afterwards.
        If DeepCommandManager.IsActive("PushAddUniformAreaLoad") Then
            HandleAddUniformAreaSurcharge()
        End If
        ' The form is built from the whole command text, with zeros for its other two arguments.
        If tempS1.ToUpper.StartsWith("WALLITEM") Then
            Dim F As New FRM_3DWallItem(tempS1, 0, 0)
        ElseIf tempS1.ToUpper.StartsWith("ROTATE STRUCTURES") Then
            ' Rotates every extruded structure about a NODE built with False, by RAD of the
            ' negated map reference angle.
            Dim CENTERPT As New MOD_NodeClass.NODE(False)
            Dim theta As Double = Mod_Math.RAD(-MOD_3D_Project.Project3D.MapRef.RefTheta)
            MOD_ExtrudedStructure.ExtrudedStructure.RotateCoordList(MOD_3D_Project.Project3D.ExtrudedStructures, CENTERPT, theta)
        Else
            If tempS1.ToUpper.StartsWith("MOVE STRUCTURE ELEVATIONS") Then
                ' Splits on single spaces so the fourth token is the elevation change, e.g. "MOVE
                ' STRUCTURE ELEVATIONS 2.5" gives SS(3) = "2.5".
                Dim SS() As String = tempS1.Split(Chr(32))
                Try
                    ' With Option Strict Off the string converts implicitly; a missing or
                    ' non-numeric token throws, the error is swallowed, and the method goes on to
                    ' the branches below instead of exiting.
                    Dim ZCHANGE As Double = SS(3)
                    Call MOD_ExtrudedStructure.ExtrudedStructure.MoveElevations(ZCHANGE, MOD_3D_Project.Project3D.ExtrudedStructures)
                    ' Calculated design sections are reset after the move, so results based on the
                    ' old elevations are not kept.
                    Call MOD_DesignSections.ResetCalculatedDesignSection(MOD_3D_Project.Project3D.DesignSections)
                    Exit Sub
                Catch ex As Exception

                End Try
            End If
            If tempS1.ToUpper.StartsWith("DUPLICATE STRUCTURES") Then
                Dim NUMTODUP As List(Of Integer)

                Try
                    ' The returned list holds the duplicates found, and its count is reported. A
                    ' Nothing result shows no message.
                    NUMTODUP = MOD_ExtrudedStructure.ExtrudedStructure.DuplicateStructures(MOD_3D_Project.Project3D.ExtrudedStructures)
                    If NUMTODUP IsNot Nothing Then
                        MsgBox(NUMTODUP.Count & " Duplicate structures", MsgBoxStyle.OkOnly, MyProgName & ": Duplicate extruded structures")
                    End If
                Catch ex As Exception
                End Try
            End If

            ' These command branches run whatever the text was, unless the elevation move above
            ' succeeded and exited.
            If DeepCommandManager.IsActive("PushDrawPerimeter3D") Then
                ' Drops the last point, e.g. PT(0..4) gives nPtTemp 3 and keeps PT(0..3). With
                ' only PT(0..1), nPtTemp is 0 and the array is left unchanged.
                Dim nPtTemp As Integer = tempLINE.PT.GetUpperBound(0) - 1
                If nPtTemp > 0 Then ReDim Preserve tempLINE.PT(0 To nPtTemp)
                Call Handle_Perimeter3DdrawCompleted(tempLINE, MOD_3D_Project.Project3D, True)
                DeepCommandManager.ResetAllCommand()
            ElseIf DeepCommandManager.IsActive("PushSubwayOptDrawRegion") Then
                Dim nPtTemp As Integer = tempLINE.PT.GetUpperBound(0) - 1
                If nPtTemp > 0 Then ReDim Preserve tempLINE.PT(0 To nPtTemp)
                Call Handle_SubwayOptRegiondrawCompleted(tempLINE, MOD_3D_Project.Project3D, True)
                DeepCommandManager.ResetAllCommand()
            ElseIf DeepCommandManager.IsActive("PushDrawCrossSection") Then
                ' Commands and ClickIs are reset before the cross-section is added from tempLINE
                ' and the map points tempGMPPT.
                DeepCommandManager.ResetAllCommand()
                ClickIs = 0
                MOD_DeepCommandCenter.DeepCommandCenters.AddCrossSection(tempLINE, MOD_3D_Project.Project3D, tempGMPPT, 1)

            ElseIf DeepCommandManager.IsActive("PushAddTunnel3D") Then
                Dim nPtTemp As Integer = tempLINE.PT.GetUpperBound(0) - 1

                If nPtTemp > 0 Then ReDim Preserve tempLINE.PT(0 To nPtTemp)
                ' Unlike the perimeter and subway-region branches, the tunnel command resets
                ' commands before its handler runs.
                DeepCommandManager.ResetAllCommand()
                Call Handle_3DTunnelDrawCompleted(tempLINE, True)
            ElseIf DeepCommandManager.IsActive("PushDrawEmbankmentAlignment") Then
                Dim nPtTemp As Integer = tempLINE.PT.GetUpperBound(0) - 1

                If nPtTemp > 0 Then ReDim Preserve tempLINE.PT(0 To nPtTemp)
                DeepCommandManager.ResetAllCommand()
                Call Handle_Embankment_Alignment_Completed(tempLINE, True)
            ElseIf DeepCommandManager.IsActive("PushDrawMapRegion") And IsGMAP Then
                DeepCommandManager.ResetAllCommand()
                ' Replaces the project region with the one built from the map points and line,
                ' then clears every piece of drawing state so the next drawing starts empty.
                MOD_3D_Project.Project3D.ProjectRegion = MOD_DeepCommandCenter.DeepCommandCenters.AddProjectAreaPerimeter(tempGMPPT, tempLINE)
                tempLINE.PT = Nothing
                MyClickIs = 0
                tempGMPPT.Clear()
                ClickIs = 0
            ElseIf DeepCommandManager.IsActive("PushDrawSubwayAllignment") Then
                ClickIs = 0
                MyClickIs = 0
                DeepCommandManager.ResetAllCommand()
                tempSubwayLineIsVisible = False
                ' TEMP is replaced by a clone of the drawn line only when GenerateNodes returns
                ' nodes. Otherwise no line is added.
                Dim TEMP As New MOD_SubwayAlignment.SubwayAlignment(MOD_3D_Project.Project3D.GetNextSubwayLineTemplateTag)  'add a new line to the collection from drawn points
                Dim SUbwayNodes As List(Of MOD_RC_Slab.Node3D) = TempSubwayLine.GenerateNodes
                If SUbwayNodes IsNot Nothing Then
                    TEMP = TempSubwayLine.Clone(False)
                    TEMP.Name = "Line " & MOD_3D_Project.Project3D.SubwayLines.Count + 1
                    TEMP.SetStationXatPoints()
                    Call MOD_3D_Project.Project3D.SubwayLines.Add(TEMP)
                End If
                ' The temporary alignment and point count are reset whether or not a line was
                ' added.
                SubPoints = 0
                TempSubwayLine = New MOD_SubwayAlignment.SubwayAlignment
                CoordinatesSelectionBox.Visible = False

            Else
                If DeepCommandManager.IsActive("PushDrawSubwayStationAtLine") Then

                    tempStationIsVisible = False
                    ' A station is added only when more than two points were drawn.
                    If tempStation.Points.Count > 2 Then
                        Call HandleAddingStationTemp(True)
                    End If
                End If
                If DeepCommandManager.IsActive("PushDrawWallSegment3D") Then
                    ' Same last-point trim as the other drawing commands before the wall segment
                    ' is completed.
                    Dim nPtTemp As Integer = tempLINE.PT.GetUpperBound(0) - 1

                    If nPtTemp > 0 Then ReDim Preserve tempLINE.PT(0 To nPtTemp)
                    Call Handle_WallSegment3DdrawCompleted(tempLINE, MOD_3D_Project.Project3D, True)

                    DeepCommandManager.ResetAllCommand()

                ElseIf DeepCommandManager.IsActive("PushDrawUtilityAllignment") Then
                    ClickIs = 0
                    MyClickIs = 0
                    DeepCommandManager.ResetAllCommand()
                    tempSubwayLineIsVisible = False
                    Dim TEMP As New MOD_SubwayAlignment.SubwayAlignment(MOD_3D_Project.Project3D.GetNextUtilityQuickTemplateTag)  'add a new line to the collection from drawn points
                    Dim SUbwayNodes As List(Of MOD_RC_Slab.Node3D) = TempSubwayLine.GenerateNodes
                    If SUbwayNodes IsNot Nothing Then
                        TEMP = TempSubwayLine.Clone(False)
                        TEMP.Name = "Utility " & MOD_3D_Project.Project3D.UtilityLines.Count + 1
                        TEMP.SetStationXatPoints()
                        ' TYPE 1 separates utility lines from subway lines built the same way. The
                        ' line is added only if the editor's GetVals returns True.
                        TEMP.TYPE = 1
                        Dim FF As New FRM_SubwayLineEditor(TEMP, -1)
                        If FF.GetVals Then Call MOD_3D_Project.Project3D.UtilityLines.Add(TEMP)
                    End If


                    SubPoints = 0
                    TempSubwayLine = New MOD_SubwayAlignment.SubwayAlignment
                    CoordinatesSelectionBox.Visible = False

                ElseIf DeepCommandManager.IsActive("PushDrawBasementWall") Then
                    ' The basement wall is completed only after at least one click.
                    If ClickIs > 0 Then
                        Call Handle_CompleteBasementWall(MOD_3D_Project.Project3D)
                    End If
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' With no line passed, vertices come from MyClickedX/MyClickedY, otherwise from LL.PT. At
    ''' least two vertices (upper bound above 0) are needed to add anything, but click and command
    ''' state is reset in every case.
    ''' </summary>
    Private Sub HandleAddUniformAreaSurcharge(Optional ByVal LL As ModBorings.SurfaceLine = Nothing)

        Dim nPt As Integer

        Dim Xdraw() As Double
        Dim Ydraw() As Double
        If LL Is Nothing Then
            ' With a single click nPt is 0, Xdraw stays unassigned, and the block below is
            ' skipped.
            nPt = MyClickedX.GetUpperBound(0)
            If nPt > 0 Then
                ReDim Xdraw(0 To nPt)
                ReDim Ydraw(0 To nPt)
                Call Mod_Math.Array_Copy(MyClickedX, Xdraw)
                Call Mod_Math.Array_Copy(MyClickedY, Ydraw)
            End If
        Else
            nPt = LL.PT.GetUpperBound(0)
            If nPt > 0 Then
                ReDim Xdraw(0 To nPt)
                ReDim Ydraw(0 To nPt)
                For K As Integer = 0 To nPt
                    Xdraw(K) = LL.PT(K).X
                    Ydraw(K) = LL.PT(K).Y
                Next
            End If
        End If


        If nPt > 0 Then
            Dim NStages As Integer = MOD_3D_Project.Project3D.MaxNumberOfStages
            ' The project is backed up before the surcharge is appended; 33 is also the code
            ' passed to update3DFEM below.
            Call MOD_UNDO.MyBackUp.BackUpProject(MOD_3D_Project.Project3D, 33, Nothing)
            ' ztop has NStages + 1 entries, one per stage index 0..NStages.
            Dim ztop(NStages) As Double
            Dim bModStagesSet As Boolean = True
            ' The top elevation is the lowest elevation of the first surface at any vertex, e.g.
            ' 10.2, 9.8 and 10.5 give 9.8 for every stage. bModStagesSet becomes False only when
            ' this succeeds. If a query throws, ztop stays all zero and the flag stays True.
            If MOD_3D_Project.Project3D.Surfaces3D.Count > 0 Then
                Try
                    Dim Zave As Double
                    Zave = MOD_3D_Project.Project3D.Surfaces3D(0).GetElevationAtXY(Xdraw(0), Ydraw(0), MOD_3D_Project.Project3D.StageNumber)
                    For I As Integer = 1 To Xdraw.GetUpperBound(0)
                        Zave = Math.Min(Zave, MOD_3D_Project.Project3D.Surfaces3D(0).GetElevationAtXY(Xdraw(I), Ydraw(I), MOD_3D_Project.Project3D.StageNumber))
                    Next
                    Mod_Math.ArraySetVal(ztop, Zave)
                    bModStagesSet = False

                Catch ex As Exception
                End Try
            End If
            ' The new surcharge is appended, so its index is Count - 1 on the next line.
            Call MOD_Surcharges.UniformAreaSurcharge_Add(MOD_3D_Project.Project3D.UniformAreaSurcharges, 0, ztop, -20.0, 20.0)
            Dim nPat As Integer = MOD_3D_Project.Project3D.UniformAreaSurcharges.Count - 1
            With MOD_3D_Project.Project3D.UniformAreaSurcharges(nPat)
                ' Geometry is generated from the drawn vertices for the current design section and
                ' the selected stage tab.
                Call .GenerateFromPoints(MOD_3D_Project.Project3D.DesignSections(nSectionCur), TBC_Stages.SelectedIndex, Xdraw, Ydraw, 1, MOD_3D_Project.Project3D, NStages, bModStagesSet)
            End With

            UpdateGenTreeNow = True
            ' The surcharge editor form is created with the new index as both arguments.
            Dim frmPat As New FRM_AreaSurcharge(nPat, nPat)
            Call MOD_3D_Project.Project3D.update3DFEM(33)
            ' These flags ask for the tree view to be refreshed, with item 18 selected.
            UpdateTreeItem = 18
            UpdateGenTreeNow = True

        End If
        ' Runs even when no surcharge was added, so the command always ends here.
        MyClickIs = 0
        ClickIs = 0
        Call DeepCommandManager.ResetAllCommand()
        Call ParentForm.Invalidate()

    End Sub

    ''' <summary>
    ''' Precedence is graph clicks, building footings, footings, then extruded structures. The first
    ''' hit returns at once, skipping the project-plan detection further down. Building, footing
    ''' and structure hits write their own text to the status bar first.
    ''' </summary>
    Private Sub DetectMouseIsOver(ByRef nDESmodel As Integer, _
                                  ByRef SelectedItemChanged As Boolean, _
                                  ByVal DoubleClickB As Boolean, _
                                  ByRef P3 As MOD_3D_Project.Project3D_Deep, _
                                  ByRef ButtonIsMouseIsLeft As Boolean, _
                                     Optional ByVal RegenDetectionsNow As Boolean = False)

        Dim I As Integer
        Dim bDetected As Boolean
        Dim nSect As Integer
        Dim NSTR As String = ""
        Dim nStage As Integer = TBC_Stages.SelectedIndex
        Dim bDetectedProjRegion As Boolean
        Dim bDetectedSearchRegion As Boolean
        Dim bDetectedInclinometer As Boolean

        Dim DetectionIndex As Integer = -1
        Dim DetectedItemsSTR As String = ""

        Try
            If ButtonIsMouseIsLeft Then
                I = I
            End If
            ' A graph handler that returns True has taken the click, and nothing further is
            ' checked.
            If Handle_TopoGraphs_Clicks(ButtonIsMouseIsLeft, DoubleClickB, NSTR) Then
                Exit Sub
            End If
            If Handle_SensorGraphs_Clicks(ButtonIsMouseIsLeft, DoubleClickB, NSTR) Then
                Exit Sub
            End If
            If Handle_InclinoGraphs_Clicks(ButtonIsMouseIsLeft, DoubleClickB, NSTR) Then
                Exit Sub
            End If

            Try
                If P3.Buildings.Count > 0 Then
                    For I = 0 To P3.Buildings.Count - 1
                        ' Only buildings active at the current section's stage are tested.
                        If P3.Buildings(I).IsActive(P3.DesignSections(nSectionCur).StageCur) Then
                            bDetected = P3.Buildings(I).DetectPlan_BuildingFootings(P3.DesignSections(nSectionCur).StageCur, Xcur, Ycur, nSect, ClickIs, MouseCur.X, MouseCur.Y)
                            If bDetected Then
                                NSTR = "Bldg: " & P3.Buildings(I).Name & ", Footing: " & P3.Buildings(I).Foot(nSect, ClickIs).Name
                                STB.Panels(3).Text = NSTR
                                Exit Sub
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception
                ' A failure while testing buildings clears the text, and detection goes on with
                ' footings.
                NSTR = ""
            End Try

            Try
                If P3.Footings.Count > 0 Then

                    For I = 0 To P3.Footings.Count - 1
                        If P3.Footings(I).IsActive(P3.DesignSections(nSectionCur).StageCur) Then
                            bDetected = P3.Footings(I).DetectPlan(Xcur, Ycur, P3.DesignSections(nSectionCur).StageCur, MouseCur.X, MouseCur.Y)
                            If bDetected Then
                                NSTR = "Footing :" & I & ", Name: " & P3.Footings(I).Name
                                STB.Panels(3).Text = NSTR
                                ' A double-click on a footing also opens the footing editor for
                                ' index I.
                                If DoubleClickB Then
                                    Dim ufooting As New FRM_Footing_OLD(0, I, P3.DesignSections(nSectionCur).MyInfo.UnitSystem, P3.DesignSections(nSectionCur).StageCur, False,
                                                                     -1, -1, -1, nSectionCur, True)
                                End If
                                Exit Sub
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception

            End Try
            Try
                If Not P3.HideExtrudedStructures Then
                    ' Structure hit-testing is skipped when there are 1500 or more structures.
                    ' Only indices in ExtrudedStructuresVisible are tested.
                    If P3.ExtrudedStructures.Count < 1500 Then
                        Dim ES As MOD_ExtrudedStructure.ExtrudedStructure
                        For I = 0 To P3.ExtrudedStructuresVisible.Count - 1
                            ES = P3.ExtrudedStructures(P3.ExtrudedStructuresVisible(I))
                            If ES.IsDetected(MouseCur.X, MouseCur.Y, bDetected) Then
                                NSTR = "Structure :" & P3.ExtrudedStructuresVisible(I) & ": " & ES.Name
                                STB.Panels(3).Text = NSTR
                                Exit Sub
                            End If
                        Next
                    End If
                End If
            Catch ex As Exception

            End Try


        Catch ex As Exception

        End Try

        ' The hit-tests below run only in project-plan view; nothing above returned a hit.
        If Not IsProjectPlan Then Exit Sub
        Dim bDetectedProjRegionTemp As Boolean
        If DoubleClickB Then
            I = I
        End If
        Try
            nStage = TBC_Stages.SelectedIndex
            ' Without regeneration the existing objDetected is only recounted. With it, detection
            ' is redone at MouseCur and also fills SelectedItemChanged and DetectedItemsSTR.
            If Not RegenDetectionsNow Then
                DetectionIndex = P3.UpdateDetectedItemsCount(objDetected, myG)
            Else
                DetectionIndex = P3.UpdateDetectedItems(TBC_Stages.SelectedIndex, myG, MouseCur, objDetected, SelectedItemChanged, DetectedItemsSTR, False)
            End If
        Catch ex As Exception

        End Try

        If IsGMAP Then
            ' Each map region hit raises DetectionIndex, e.g. -1 from the update plus a
            ' project-region hit gives 0, which counts as a detection below.
            If MOD_ProjectAreas.ProjectArea.DetectProjectArea(P3.ProjectRegion, MouseCur.X, MouseCur.Y, bDetectedProjRegionTemp) Then
                DetectionIndex += 1
                bDetectedProjRegion = True
            End If
            If MOD_SubwayAlignmentOptimization.SubwayPositionOptimization.ShowStations Then
                If MOD_ProjectAreas.ProjectArea.DetectProjectArea(P3.SubwayOptimizer.SearchZone, MouseCur.X, MouseCur.Y, bDetectedProjRegionTemp) Then
                    DetectionIndex += 1
                    bDetectedSearchRegion = True
                End If
            End If
            If MOD_InclinoViewer.MySite IsNot Nothing Then
                Call MOD_InclinoViewer.SiteImage.SetDetectedInclinometers(MouseCur.X, MouseCur.Y, MOD_InclinoViewer.MySite, bDetectedInclinometer)
            End If
        End If

        ' The description is rebuilt and the view redrawn only when something was detected.
        If DetectionIndex >= 0 Or bDetectedInclinometer Then
            DetectedItemsSTR = P3.ReturnDetectionString3D(objDetected)
            DrawBasicOrGMAP(optregenextendsNow)
        End If


        NSTR = NSTR & DetectedItemsSTR
        ' An empty result is written as a single space.
        If NSTR = "" Then NSTR = " "
        STB.Panels(3).Text = NSTR
        ' On double-click the detected item is dispatched first. A hit region then also gets its
        ' own area editor.
        If DoubleClickB And DetectionIndex >= 0 Then
            Call HandleDoubleClickItemDetected(DetectionIndex, objDetected, P3)
            If bDetectedProjRegion Then
                Dim FRMProjectArea As New FRM_ProjectArea(P3.ProjectRegion)
            End If
            If bDetectedSearchRegion Then
                Dim FRMSearchArea As New FRM_ProjectArea(P3.SubwayOptimizer.SearchZone)
            End If
        End If

    End Sub


End Class
End Namespace
