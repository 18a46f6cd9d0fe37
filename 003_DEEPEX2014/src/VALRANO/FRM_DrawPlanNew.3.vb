' Handles the plan view's context-menu and map events: subway-line costing and realignment,
' adding, inserting and deleting construction stages, moving design sections, switching wall
' segments on or off across stages, and editing or merging 3D perimeters. Most handlers read
' shared selection state set by the drawing code (SEL_T, SEL_i, Sel_j, CNTM_SELECTED_ITEM,
' objDetected, currentSubwayLineIndx), change Project3D, and then raise update flags or invalidate
' the parent form so the views refresh. The stage handlers keep the TBC_Stages tab strip in step
' with the project's stages, treating the selected tab index as the stage number.
' ReturnSubwayLineObj turns shapefile latitude/longitude vertices into project coordinates through
' the GMP map control and the myG scale.
Imports DEEPEX2014.MOD_SubwayAlignment
Imports ValriLix
Imports ValriLix.Projections

Namespace DEEPEX2014
Partial Public Class FRM_DrawPlanNew
    Inherits System.Windows.Forms.UserControl

#Region "Variables"

#End Region

#Region "Menu and buttons"
    ''' <summary>
    ''' Estimates the cost of the first detected subway line only; nothing happens when no subway
    ''' line is detected.
    ''' </summary>
    Private Sub EstimateConstructionCostToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EstimateConstructionCostToolStripMenuItem.Click
        If objDetected.valSubwayLines.Count > 0 Then
            ' The project's analysis type is saved and forced to planning level for this estimate.
            ' It is restored after the Try block, so the restore runs whether the estimate
            ' succeeds or the Catch shows the error.
            Dim oldAnalType As Integer = Project3D.TunnelCostOptions.AnalysisType
            Project3D.TunnelCostOptions.AnalysisType = MOD_TunnelCostEstimator.TunnelCostEstimator.AnalysisType_PlanningLevel
            Try
                Dim subwayLine As MOD_SubwayAlignment.SubwayAlignment = Project3D.SubwayLines(objDetected.valSubwayLines(0))
                Dim costs As Double = Tunnel3DCostCalculator.CostTunnelSubwayAlignmentLine(subwayLine, Project3D)
                costs = Math.Round(costs, 2)

                Dim outputStr As String = "Estimated tunnel line and station cost: " & Project3D.DEEP_COST(0).CUR.DES & " " & costs & vbCrLf
                ' Repeats the total in billions, rounded to two places. For example, 1234567890.12
                ' / 1e9 = 1.23456789, which shows as "1.23 billion", prefixed by the currency
                ' description of the first cost entry.
                Dim costsBILL As Double = Math.Round(costs / 1000000000.0, 2)
                outputStr += Project3D.DEEP_COST(0).CUR.DES & costsBILL.ToString() & " billion"


                MsgBox(outputStr, MsgBoxStyle.OkOnly, MyProgName & ": Preliminary cost estimation")
            Catch ex As Exception
                MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ": Error")
            End Try
            Project3D.TunnelCostOptions.AnalysisType = oldAnalType
        End If
    End Sub
    ''' <summary>
    ''' Passes focus straight to the command text box, so keystrokes on the control go to command
    ''' entry.
    ''' </summary>
    Private Sub FRM_DrawPlanNew_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
        MTXT_Command.Focus()
    End Sub

    ''' <summary>
    ''' Runs a radius analysis on the current subway line. The line is replaced by the form's
    ''' subwayalignmentB only when the user pressed Ok and the calculation did not fail.
    ''' </summary>
    Private Sub RealingSubwayBasedOnMinTravelSpeedsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RealingSubwayBasedOnMinTravelSpeedsToolStripMenuItem.Click
        If currentSubwayLineIndx > -1 Then
            Dim newAlign As New FRM_RadiusAnalysis(Project3D.SubwayLines(currentSubwayLineIndx))

            Dim res As FRM_RadiusAnalysis = newAlign

            If res.Pressed_Ok Then
                If res.calculationfailed = False Then
                    Project3D.SubwayLines(currentSubwayLineIndx) = res.subwayalignmentB
                    currentContext = BufferedGraphicsManager.Current
                    Dim ctrlGraph As Graphics = Me.CreateGraphics()
                    Dim buffGraph As BufferedGraphics = currentContext.Allocate(ctrlGraph, Me.DisplayRectangle)
                    Dim g As Graphics = buffGraph.Graphics
                    Dim myPen As New Pen(Color.Teal, 3)

                    ' Draws the new alignment in teal, 3 pixels wide, into a buffer allocated from
                    ' the current BufferedGraphics context. The pen, the buffer and the control
                    ' graphics are then disposed in that order.
                    Project3D.SubwayLines(currentSubwayLineIndx).Draw(g, myG, myPen, -1, MyXo, MyYo)
                    myPen.Dispose()
                    buffGraph.Dispose()
                    ctrlGraph.Dispose()
                    Me.Update()
                End If
            End If

        End If


    End Sub
    ''' <summary>
    ''' Both map events only raise the optregenextendsNow flag; no redraw happens in these handlers.
    ''' </summary>
    Private Sub GMP_Resize(sender As Object, e As EventArgs) Handles GMP.Resize
        optregenextendsNow = True
    End Sub
    Private Sub GMP_OnTileLoadCompleted() Handles GMP.OnTileLoadComplete
        optregenextendsNow = True
    End Sub

#End Region

    ''' <summary>
    ''' Builds a SubwayAlignment named MyName from the shapefile feature's vertices. Each vertex's x
    ''' is read as longitude and y as latitude, and its z is copied unchanged as elevation. Every
    ''' node gets Shape 0.
    ''' </summary>
    Friend Function ReturnSubwayLineObj(ByRef o As Projections.Shapefile.ShapefileFeature, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByVal MyName As String) As MOD_SubwayAlignment.SubwayAlignment

        Dim res As New SubwayAlignment
        res.Name = MyName
        ' P00 is the screen pixel of the project's map reference point. Each vertex is measured in
        ' pixels from this point and then scaled into project units around RefX/RefY.
        Dim P00 As GMap.NET.GPoint = GMP.FromLatLngToLocal(New GMap.NET.PointLatLng(P3.MapRef.RefLatitude, P3.MapRef.RefLongitude))
        For Each vertex In o.Vertices
            Dim aNode As New AlignmentNode
            Dim v As GMap.NET.GPoint
            v = GMP.FromLatLngToLocal(New GMap.NET.PointLatLng(lat:=vertex.y, lng:=vertex.x))
            ' For example, a vertex 200 px right of P00 with ScaleX = 2 gives X = RefX + 100. Y is
            ' taken as P00.Y - v.Y because screen Y grows downward while project Y grows upward.
            aNode.Point.X = (v.X - P00.X) / myG.ScaleX + P3.MapRef.RefX
            aNode.Point.Y = (P00.Y - v.Y) / myG.ScaleY + P3.MapRef.RefY
            aNode.Point.Z = vertex.z
            aNode.Shape = 0
            res.Points.Add(aNode)
        Next
        Return res

    End Function



    ''' <summary>
    ''' Sets which support-menu items are visible from the selection type, just before the menu pops
    ''' up. By default the four support items show and the extend-tunnel item is hidden.
    ''' </summary>
    Private Sub SupportMenu_Visible(sender As Object, e As EventArgs) Handles SupportMenu.Popup
        Dim setVisible As Boolean = True
        Dim setVisibleFEM As Boolean = False
        Dim setVisibleTunnel As Boolean = False

        ' A wall-perimeter selection, type 23 and type 32 all hide the four support items. Only
        ' type 32 also shows the extend-tunnel-to-wall item.
        Select Case SEL_T
            Case SEL_ITEM_WALLPERIMETER
                setVisible = False
            Case 23
                setVisible = False
                setVisibleFEM = True
            Case 32
                setVisible = False
                setVisibleTunnel = True

        End Select

        Me.MNU_ReplicateSupportLevel.Visible = setVisible
        Me.PrestressSupport.Visible = setVisible
        Me.MNU_OptStrutsFromExist.Visible = setVisible
        Me.ShowXMLcalcs.Visible = setVisible

        Me.MNU_ExtendTunnelToWall.Visible = setVisibleTunnel
    End Sub


    ''' <summary>
    ''' Adds a stage at the end of the project and adds a matching tab. If results already exist,
    ''' the user is asked first, in Italian when LangNumber is 1.
    ''' </summary>
    Private Sub AddStageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddStageToolStripMenuItem.Click
        Dim MyWarning = ""
        Dim P3 As MOD_3D_Project.Project3D_Deep = Project3D
        ' 6 is the value of MsgBoxResult.Yes. When nothing is calculated there is no prompt, and
        ' the add goes ahead as if Yes had been answered.
        Dim ANS1 = 6

        If IsCalculated Then

            'Warning
            Dim msgHeader = ""
            If (LangNumber = 1) Then
                If (LangNumber = 1) Then
                    msgHeader = MyProgName & ":  Avviso"
                    MyWarning = "Questa azione cancellerà i risultati dell’analisi precedente." & vbCrLf
                    MyWarning = MyWarning & "Si desidera procedere?"
                End If
            Else
                msgHeader = MyProgName & ":  Warning results will be reset"
                MyWarning = "WARNING: THIS ACTION WILL RESET THE ANALYSIS RESULTS." & vbCrLf
                MyWarning = MyWarning & "Do you want to proceed ?"
            End If

            ANS1 = MsgBox(MyWarning, MsgBoxStyle.YesNoCancel, msgHeader)
        End If

        If ANS1 = MsgBoxResult.Yes Then
            FRM_3DFEM.UpdateStageTabs = True

            P3.AddStage()
            ' The name uses TabCount before the add, so the new tab's number equals its zero-based
            ' index. With tabs 0 to 2, the new tab is "Stage 3".
            Me.TBC_Stages.TabPages.Add(New TabPage("Stage " & TBC_Stages.TabCount))
            TBC_Stages.SelectedIndex = TBC_Stages.TabPages.Count - 1

            ' In project-plan mode the project's stage number follows the newly selected last tab.
            If (IsProjectPlan = True) Then
                Project3D.StageNumber = TBC_Stages.SelectedIndex
            End If
        Else
            ' No or Cancel: the stage selection is re-synchronised instead of adding. Any
            ' exception from these lookups is swallowed, and the form is still refreshed.
            Me.ParentForm.Invalidate()
            Try
                If IsProjectPlan Then
                    Project3D.StageNumber = TBC_Stages.SelectedIndex
                Else
                    ' Outside plan mode, the current design section is set to its last stage,
                    ' taken as the item count of Staging(0).S minus one, and the tab strip selects
                    ' the same index.
                    P3.DesignSections(nSectionCur).StageCur = P3.DesignSections(nSectionCur).Staging(0).S.Count - 1
                    TBC_Stages.SelectedIndex = P3.DesignSections(nSectionCur).StageCur
                End If
            Catch ex As Exception
            End Try

            Me.Refresh()
        End If


    End Sub
    ''' <summary>
    ''' Starts an interactive move of the selected design section (SEL_i). It pushes the move
    ''' command and shows a temporary line anchored at the section's first wall point.
    ''' Handle_MoveDesignSection later clears this state and applies the move.
    ''' </summary>
    Private Sub MoveDesignSectionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MoveDesignSectionToolStripMenuItem.Click
        DeepCommandManager.PushButton("PushMoveDesignSection", True)

        SEL_T = SEL_ITEM_DESIGNSECTION
        tempLineIsVisible = True
        ClickIs = 0
        Handle_ClickDrawTemporaryLineGMAP(Project3D.DesignSections(SEL_i).MyWall(0).X, Project3D.DesignSections(SEL_i).MyWall(0).Y)
    End Sub


    ''' <summary>
    ''' Deletes the stage of the selected tab after a Yes/No confirmation, in Italian when
    ''' LangNumber is 1.
    ''' </summary>
    Private Sub DeleteStageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteStageToolStripMenuItem.Click
        Dim ANS As Integer
        Dim MyWarning As String
        Dim P3 As MOD_3D_Project.Project3D_Deep = Project3D
        Dim YourStage As Integer = TBC_Stages.SelectedIndex


        ' The guard means the delete runs only when there are at least two tabs, so the last
        ' remaining stage cannot be deleted.
        If (TBC_Stages.TabPages.Count > 1) Then
            MyWarning = "WARNING: THIS ACTION WILL DELETE THE CURRENT STAGE: " & CStr(YourStage)
            MyWarning = MyWarning & "Do you want to delete the current stage (" & YourStage & ")?"

            Dim msgHeader = MyProgName & ": Warning Delete Stage?"
            If (LangNumber = 1) Then
                msgHeader = MyProgName & ": Avviso. Fase da eliminare"
                MyWarning = "Quest'azione rimuoverà la fase corrente " & YourStage & vbCrLf
                MyWarning = MyWarning & "Vuoi proseguire?"
            End If

            ANS = MsgBox(MyWarning, MsgBoxStyle.YesNo, msgHeader)

            If ANS = MsgBoxResult.Yes Then
                ' UserIsDeletingStagesNow stays True from the project delete until the tab has
                ' been removed.
                UserIsDeletingStagesNow = True
                P3.DeleteStage(YourStage)


                FRM_3DFEM.UpdateStageTabs = True
            Else
                Exit Sub
            End If

            Try
                Me.TBC_Stages.TabPages.RemoveAt(YourStage)
                ' Keeps the selection in range after the removal. For example, deleting index 3 of
                ' 4 tabs leaves 3 tabs, so the selection becomes Min(3, 2) = 2. The Max with 0
                ' guards against an index of -1.
                YourStage = Math.Min(YourStage, TBC_Stages.TabPages.Count - 1)
                TBC_Stages.SelectTab(Math.Max(YourStage, 0))
            Catch ex As Exception

            End Try
            UserIsDeletingStagesNow = False
            UpdateFormMainNewTabsNow = True
            UpdateGenTreeNow = True

            Me.ParentForm.Invalidate()
            Me.Refresh()
        End If


    End Sub

    ''' <summary>
    ''' Inserts a stage at the selected tab's index after a Yes/No confirmation, then renumbers and
    ''' extends the tab strip.
    ''' </summary>
    Private Sub InsertStageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InsertStageToolStripMenuItem.Click
        Dim ANS As Integer
        Dim MyWarning As String
        Dim P3 As MOD_3D_Project.Project3D_Deep = Project3D
        Dim YourStage As Integer = TBC_Stages.SelectedIndex


        ' As with delete, nothing happens unless at least two tabs exist.
        If (TBC_Stages.TabPages.Count > 1) Then
            MyWarning = "WARNING: THIS ACTION WILL INSERT A NEW STAGE: " & CStr(YourStage)
            MyWarning = MyWarning & "Do you want to insert a new stage (" & YourStage & ")?"

            Dim msgHeader = MyProgName & ":  Warning insert stage?"

            ANS = MsgBox(MyWarning, MsgBoxStyle.YesNo, msgHeader)
            If ANS = MsgBoxResult.Yes Then
                P3.InsertStage(YourStage)


                FRM_3DFEM.UpdateStageTabs = True
            Else
                Exit Sub
            End If

            Try

                ' Tabs that already exist are renamed "Stage i". Tabs are appended for every index
                ' from the old tab count up to MaxNumberOfStages, inclusive. For example, 3 tabs
                ' and MaxNumberOfStages = 3 give tabs 0 to 2 renamed and "Stage 3" added.
                Dim vertind As Integer = TBC_Stages.TabPages.Count

                Dim MAXI As Integer = P3.MaxNumberOfStages()
                For I As Integer = 0 To MAXI
                    If I < vertind Then
                        TBC_Stages.TabPages(I).Text = "Stage " & CStr(I)
                    Else
                        TBC_Stages.TabPages.Add(New TabPage("Stage " & I))
                    End If
                Next

            Catch ex As Exception
            End Try
            UpdateGenTreeNow = True

            Me.ParentForm.Invalidate()
            Me.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Completes the move started by MoveDesignSectionToolStripMenuItem_Click. It clears the click
    ''' count, the temporary line and all commands before any checks, so the command ends even if
    ''' the move is skipped.
    ''' </summary>
    Private Sub Handle_MoveDesignSection(ByRef xPos As Double, ByRef yPos As Double)
        Dim originalPID = SEL_i
        ClickIs = 0
        tempLineIsVisible = False
        DeepCommandManager.ResetAllCommand()


        ' The selection index is re-checked against the design-section array, since it may no
        ' longer be valid.
        If (originalPID > Project3D.DesignSections.GetUpperBound(0)) Then
            Return
        End If

        ' The move applies to the parent (master) section's whole linked group. By default the
        ' target is the clicked point with the master's AngleFromY.
        Dim MyMasterSection = MOD_DesignSections.GetMyDSparent(Project3D.DesignSections, originalPID)
        Dim dTree = objDetected
        Dim x0 = xPos
        Dim y0 = yPos
        Dim ang = Project3D.DesignSections(MyMasterSection).AngleFromY
        ' When a wall perimeter and one of its segments are detected under the cursor, the target
        ' snaps to that segment instead.
        If Not (dTree.valDETwallperimeter3D Is Nothing) Then
            If dTree.valDETwallperimeter3D.Count > 0 Then
                Dim iWallPerimeter As Integer = dTree.valDETwallperimeter3D(0)
                Dim iPerimeter As Integer = Project3D.WallPerimeters(iWallPerimeter).ReturnDetectedSegmentIndex()
                If iPerimeter >= 0 Then
                    Dim myPerSegment = Project3D.WallPerimeters(iWallPerimeter).SEGS(iPerimeter)
                    Dim sAmat As NODE = myPerSegment.GetStartVertexDX(Project3D.NODES, Project3D.NODES_VAR)
                    Dim bAmat As NODE = myPerSegment.GetEndVertexDX(Project3D.NODES, Project3D.NODES_VAR)
                    Dim aNode As New NODE() With {.X = xPos, .Y = yPos}
                    Dim projnode As New NODE()
                    ' The click is projected onto the segment between its start and end vertices.
                    ' The snap applies only when FindProjectionPointToLineSegment reports success.
                    If FindProjectionPointToLineSegment(sAmat, bAmat, aNode, projnode) Then
                        x0 = projnode.X
                        y0 = projnode.Y


                        ' The direction used is perpendicular to the segment, 90 degrees less than
                        ' the segment's angle from X. The point is then shifted back along that
                        ' direction by the wall width W. For example, a segment along +X gives ang
                        ' = -π/2, so x0 stays the same and y0 grows by W. The angle is then passed
                        ' through DEG.
                        ang = FindAnglefromX(sAmat, bAmat) - Math.PI * 0.5
                        Dim thisWall = Project3D.WallSections(myPerSegment.WallSectionIndex)
                        Dim W = thisWall.W
                        x0 += -W * Math.Cos(ang)
                        y0 += -W * Math.Sin(ang)
                        ang = DEG(ang)
                    End If
                End If
            End If
        End If
        ' Every section linked to the master is moved to the same point and angle.
        Dim MyList As List(Of Integer) = DesignSection.ListOfLinkedDS(Project3D.DesignSections, MyMasterSection)

        For Each iD In MyList

            Project3D.DesignSections(iD).MoveToProjectXY(x0, y0, ang)
        Next

    End Sub
#Region "Handle_Activate_Deactivate"

    ''' <summary>
    ''' Restores the project from the previous backup level and redraws the form.
    ''' </summary>
    Private Sub HandleRestoreFromPrevious()
        MyBackUp.RestoreFromPreviousLevel(Project3D)
        Me.ParentForm.Invalidate()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Runs only when the context menu was opened on a wall perimeter and both the perimeter index
    ''' (SEL_i) and the segment index (Sel_j) are non-negative.
    ''' </summary>
    Private Sub MoveWallSegmentToTopOfGroundToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MoveWallSegmentToTopOfGroundToolStripMenuItem.Click
        If Not (CNTM_SELECTED_ITEM = FRM_DrawPlanNew.SEL_ITEM_WALLPERIMETER) Then
            Exit Sub
        End If
        If Not (SEL_i >= 0) Then
            Exit Sub
        End If
        If Not (Sel_j >= 0) Then
            Exit Sub
        End If
        MOD_3D_Wizard.WizardDeepEX3D.MoveWallPerimeterForTopo(Project3D, True, Project3D.WallPerimeters(SEL_i), Sel_j)
    End Sub

    ''' <summary>
    ''' Each activate/deactivate item passes the selected stage, a mode code (0, 1, -1 or 2) and the
    ''' activation flag to Handle_Activate_Deactivate. After that call, each one points
    ''' DeepExEntity.dbRef back at the project's global database.
    ''' </summary>
    Private Sub DeactivateWallSegmentToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeactivateWallSegmentToolStripMenuItem.Click
        Dim ind = TBC_Stages.SelectedIndex
        Handle_Activate_Deactivate(ind, 0, False, Project3D)
        DeepExLink.DeepExEntity.dbRef = Project3D.DxLinkWrap.internalProject.GlobalProjectDB
    End Sub
    Private Sub ActivateWallSegmentToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ActivateWallSegmentToolStripMenuItem.Click
        Dim ind = TBC_Stages.SelectedIndex
        Handle_Activate_Deactivate(ind, 0, True, Project3D)
        DeepExLink.DeepExEntity.dbRef = Project3D.DxLinkWrap.internalProject.GlobalProjectDB
    End Sub

    ''' <summary>
    ''' The previous-stage items pass the selected index minus one, which is -1 when the first tab
    ''' is selected.
    ''' </summary>
    Private Sub ActivateWallSegmentOnPreviousStageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ActivateWallSegmentOnPreviousStageToolStripMenuItem.Click
        Dim ind = TBC_Stages.SelectedIndex
        Handle_Activate_Deactivate(ind - 1, 0, True, Project3D)
        DeepExLink.DeepExEntity.dbRef = Project3D.DxLinkWrap.internalProject.GlobalProjectDB
    End Sub

    Private Sub DeactivateWallSegmentOnPreviousStageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeactivateWallSegmentOnPreviousStageToolStripMenuItem.Click
        Dim ind = TBC_Stages.SelectedIndex
        Handle_Activate_Deactivate(ind - 1, 0, False, Project3D)
        DeepExLink.DeepExEntity.dbRef = Project3D.DxLinkWrap.internalProject.GlobalProjectDB
    End Sub
    Private Sub DeactivateWallSegmentFromCurrentStageAndOnToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeactivateWallSegmentFromCurrentStageAndOnToolStripMenuItem.Click
        Dim ind = TBC_Stages.SelectedIndex
        Handle_Activate_Deactivate(ind, 1, False, Project3D)
        DeepExLink.DeepExEntity.dbRef = Project3D.DxLinkWrap.internalProject.GlobalProjectDB
    End Sub

    Private Sub ActivateFromCurrentStageAndOnToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ActivateFromCurrentStageAndOnToolStripMenuItem.Click
        Dim ind = TBC_Stages.SelectedIndex
        Handle_Activate_Deactivate(ind, 1, True, Project3D)
        DeepExLink.DeepExEntity.dbRef = Project3D.DxLinkWrap.internalProject.GlobalProjectDB
    End Sub

    Private Sub DeactivateWallSegmentUpToThisStageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeactivateWallSegmentUpToThisStageToolStripMenuItem.Click
        Dim ind = TBC_Stages.SelectedIndex
        Handle_Activate_Deactivate(ind, -1, False, Project3D)
        DeepExLink.DeepExEntity.dbRef = Project3D.DxLinkWrap.internalProject.GlobalProjectDB
    End Sub

    Private Sub ActivateWallSegmentUpToThisStageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ActivateWallSegmentUpToThisStageToolStripMenuItem.Click
        Dim ind = TBC_Stages.SelectedIndex
        Handle_Activate_Deactivate(ind, -1, True, Project3D)
        DeepExLink.DeepExEntity.dbRef = Project3D.DxLinkWrap.internalProject.GlobalProjectDB
    End Sub

    Private Sub DeactivateWallSegmentForAllStagesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeactivateWallSegmentForAllStagesToolStripMenuItem.Click
        Dim ind = TBC_Stages.SelectedIndex
        Handle_Activate_Deactivate(ind, 2, False, Project3D)
        DeepExLink.DeepExEntity.dbRef = Project3D.DxLinkWrap.internalProject.GlobalProjectDB
    End Sub

    Private Sub ActivateWallSegmentForWallStagesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ActivateWallSegmentForWallStagesToolStripMenuItem.Click
        Dim ind = TBC_Stages.SelectedIndex
        Handle_Activate_Deactivate(ind, 2, True, Project3D)
        DeepExLink.DeepExEntity.dbRef = Project3D.DxLinkWrap.internalProject.GlobalProjectDB
    End Sub

#End Region

    ''' <summary>
    ''' Sets one elevation for every node of the selected 3D perimeter. The input box is pre-filled
    ''' with the elevation of node 0.
    ''' </summary>
    Private Sub SetSameElevationForAllNodesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SetSameElevationForAllNodesToolStripMenuItem.Click
        If Not (CNTM_SELECTED_ITEM = FRM_DrawPlanNew.SEL_ITEM_PERIMETED3D) Then
            Exit Sub
        End If
        If Not (SEL_i >= 0) Then
            Exit Sub
        End If
        Dim p As MOD_Perimeters3D.Perimeter3D = Project3D.Perimeters3D(SEL_i)
        Dim z As Double = p.ReturnElevationAtNode(0, Project3D)
        Dim g As New FRM_GenericInput("Elevation", "Enter elevation to change all nodes in perimeter", z)

        g.ShowDialog()

        ' An empty entry or text that is not a number cancels.
        If g.getValue = "" Then
            Exit Sub
        End If
        Try
            z = CDbl(g.getValue)
        Catch ex As InvalidCastException
            Exit Sub
        End Try

        ' After the change, the FEM model is updated with the topography selection code and the
        ' whole model is refreshed.
        Project3D.Perimeters3D(SEL_i).SetElevationForAllNodes(z, Project3D)
        Project3D.update3DFEM(FRM_DrawPlanNew.SEL_ITEM_TOPOGRAPH)
        Project3D.UpdateAllInModel(True)
    End Sub

    ''' <summary>
    ''' Opens the wall-generation wizard for the selected 3D perimeter. It runs the generation, then
    ''' refreshes the stage tabs, the tree and the FEM model.
    ''' </summary>
    Private Sub LaunchWizardToGenerateExcavationWallToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LaunchWizardToGenerateExcavationWallToolStripMenuItem.Click
        If Not (CNTM_SELECTED_ITEM = FRM_DrawPlanNew.SEL_ITEM_PERIMETED3D) Then
            Exit Sub
        End If
        If Not (SEL_i >= 0) Then
            Exit Sub
        End If
        Dim g As New FRM_3D_GenFromPerimeterOptions(Project3D.Perimeters3D(SEL_i))
        ' SelectedIndex is -1 when no tab is selected, so the stage falls back to 0.
        Dim istage = Math.Max(TBC_Stages.SelectedIndex, 0)
        MOD_3D_Wizard.WizardDeepEX3D.GenerateFrom3Dform(g, SEL_i, -1, -1, Project3D, istage)
        Me.ParentForm.Invalidate()

        UpdateTBCStages()
        UpdateGenTreeNow3D = True
        Project3D.update3DFEM(0)
        Project3D.UpdateAllInModel(True)
    End Sub

    ''' <summary>
    ''' Merges the selected 3D perimeter with another one that shares nodes with it, and appends the
    ''' result as a new perimeter.
    ''' </summary>
    Private Sub CreateNewPerimeterByMergingThisWithAnotherToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CreateNewPerimeterByMergingThisWithAnotherToolStripMenuItem.Click
        If Not (CNTM_SELECTED_ITEM = FRM_DrawPlanNew.SEL_ITEM_PERIMETED3D) Then
            Exit Sub
        End If
        If Not (SEL_i >= 0) Then
            Exit Sub
        End If
        ' The candidates are listed as "name: N points" for the user to choose from.
        Dim listpP As List(Of Integer) = Project3D.Perimeters3D(SEL_i).ListOfPerimetersWithMatchingNodes(SEL_i, Project3D.Perimeters3D, Project3D)
        If listpP.Count = 0 Then
            Dim str1 = "Matching perimeter not found"
            MsgBox(str1, MsgBoxStyle.OkOnly, MyProgName & ": Operation not completed")
        Else
            Dim namePList As New List(Of String)
            For i As Integer = 0 To listpP.Count - 1
                namePList.Add(Project3D.Perimeters3D(listpP(i)).Name & ": " & Project3D.Perimeters3D(listpP(i)).PTS.Count & " points")
            Next
            Dim index As Integer = 0
            Dim f As New FRM_SelectFromList(namePList, index, "")
            ' A negative value means the selection form was cancelled. A chosen list position is
            ' mapped back to its perimeter index, and picking the selected perimeter itself ends
            ' without merging.
            If f.val < 0 Then
                Exit Sub
            End If
            index = f.val
            index = listpP(index)
            If index = SEL_i Then
                Exit Sub
            End If
            Dim mergeMsg As String = "Merge perimeter from end to start (no will reverse merge)"
            Dim newP3d As MOD_Perimeters3D.Perimeter3D
            ' Yes merges from end to start; No uses the reverse merge.
            If MsgBox(mergeMsg, MsgBoxStyle.YesNo, MyProgName & ": Merge direction") = MsgBoxResult.Yes Then
                newP3d = Project3D.Perimeters3D(SEL_i).CreateClosedMergePerimeter(Project3D.Perimeters3D(index), Project3D)
            Else
                newP3d = Project3D.Perimeters3D(SEL_i).CreateClosedMergePerimeterReverse(Project3D.Perimeters3D(index), Project3D)
            End If

            ' A merge that returns Nothing adds nothing. Otherwise the new perimeter becomes the
            ' last entry, and a perimeter form is created for that index.
            If (Not newP3d Is Nothing) Then
                Project3D.Perimeters3D.Add(newP3d)
                index = Project3D.Perimeters3D.Count - 1
                Dim myForm As Form = New FRM_3DPerimeters(index)
                UpdateGenTreeNow3D = True
                Me.ParentForm.Invalidate()
            End If
        End If


    End Sub

#Region "Handle Real Time Command"
    ''' <summary>
    ''' Resets tempPILE to a default pile named "P1". It is non-helical, general type 0, at 90
    ''' degrees, with input data sized for stage 0 and active in that stage.
    ''' </summary>
    Private Sub SetInitialFootingPile()
        tempPILE.MyPile = New MOD_PileClass.Pile
        tempPILE.MyPile.MyPile.Name = "P1"
        tempPILE.MyPile.MyPile.GeneralType = 0
        tempPILE.MyPile.MyPile.isHelical = False
        ' The single length section runs from Li = 0 to Lf = 30, so dL = 30.
        Dim newLsec As New MOD_Lsection.Lsection(3, 0)

        newLsec.NonHelicalIndex = 0
        newLsec.Lf = 30
        newLsec.Li = 0
        newLsec.dL = newLsec.Lf
        tempPILE.MyPile.MyPile.Li.Add(newLsec)

        tempPILE.MyPile.MyPile.Angle = 90.0
        ' Input data is sized before IsActive(0) is set, so that stage 0 exists for the flag.
        tempPILE.MyPile.MyPile.Redim_InputDataNstages(0, False)
        tempPILE.MyPile.MyPile.IsActive(0) = True

    End Sub
#End Region
End Class
End Namespace
