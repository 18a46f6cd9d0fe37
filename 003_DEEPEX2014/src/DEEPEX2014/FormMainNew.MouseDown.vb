Namespace DEEPEX2014
Partial Public Class FormMainNew
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Starts a click or a drag. The middle button keeps the grabbed point for the pan in
    ''' Me_MouseRollerDrag. A left press picks the item under the cursor for Me_MouseMove and
    ''' Me_MouseUp: with PushErase active (or from the Delete key) the items listed by FRM_MultipleSelect,
    ''' which erases the one chosen, with PushSelect active the items they move (SEL_T 1 to 10), with no command
    ''' active the surfaces, water and graphs they drag (SEL_T 7, 12 to 14, 20, 21), with a drawing
    ''' command active the point it places (a slope command's own, else the command line's). The press
    ''' point is kept in Object_X/Object_Z, PointSelectX(0)/PointSelectY(0) and PosInit, and the
    ''' press timer is started. DetectMouseIsOver then opens the editor on a double click and the
    ''' context menu on a right click. The Delete key calls this with Nothing or a left click at
    ''' MouseCur; it counts as one left click with PushErase and starts no timer.
    ''' </summary>
    Private Sub Me_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        Dim SelItemChanged As Boolean
        Dim UpdateParentSlopeB As Boolean
        Dim tempGWTindex As Integer
        Dim nStage, DSpar As Integer
        WhatCalledMe = "1: FormMain_New.vb . Me.MouseDown"

        If e Is Nothing Then e = New MouseEventArgs(MouseButtons.Left, 1, MouseCur.X, MouseCur.Y, 0)
        Try
            MTXT_Command.Focus()
            ' Middle button starts a pan. The world point under the cursor is remembered, and
            ' click handling is skipped.
            If e.Button = MouseButtons.Middle Then
                InitialX = Xcur
                InitialZ = Zcur
                Exit Sub
            End If

            ButtonIsLeft = (e.Button = MouseButtons.Left)
            ButtonIsRight = (e.Button = MouseButtons.Right)
            UserDoubleClick = (e.Clicks = 2 And ButtonIsLeft And Not DeepCommandManager.IsDrawButtonPushed())
            ' While the delete button is pressed, the click is treated as a single left click.
            If UserIsPressingDeleteB Then
                UserDoubleClick = False
                ButtonIsLeft = True
                ButtonIsRight = False
            End If

            ' The press point: Object_X/Object_Z for the PushSelect moves in Me_MouseUp,
            ' PointSelectX(0)/PointSelectY(0) and PosInit for the drag offsets in Me_MouseMove.
            SEL_T = SEL_ITEM_NOTHING
            SEL_N = -1
            SEL_i = -1
            SEL_j = -1
            Object_X = Xcur
            Object_Z = Zcur
            PointSelectX(0) = Xcur
            PointSelectY(0) = Zcur
            PosInit = New PointF(MouseCur.X, MouseCur.Y)

            nStage = Project3D.DesignSections(nSectionCur).StageCur
            DSpar = MOD_DesignSections.GetMyDSparent(Project3D.DesignSections, nSectionCur)

            If ButtonIsLeft And Not UserDoubleClick Then
                If DeepCommandManager.IsActive("PushErase") Or UserIsPressingDeleteB Then
                    ' Erase pressed, or the Delete key: the items under the cursor are listed
                    ' and the one chosen is erased (the surface points are not erased, so none
                    ' is listed). The Delete key erases as Erase does, for this one pick.
                    Dim LST_PL(), LST_PR(), LST_L(), LST_S(), LST_SP(), LST_F(), LST_ML(), LST_PRES(), LST_TRAINS() As Integer
                    Dim LST_TUNNELS As List(Of Integer) = Nothing, LTOP As List(Of Integer) = Nothing, LSENS As List(Of Integer) = Nothing
                    DetectMultipleItems(LST_PL, LST_PR, LST_L, LST_S, LST_SP, LST_F, LST_ML, LST_PRES, LST_TRAINS, LST_TUNNELS, Project3D, LTOP, LSENS)
                    If LST_L IsNot Nothing Or LST_S IsNot Nothing Or LST_SP IsNot Nothing Or LST_F IsNot Nothing Or LST_TRAINS IsNot Nothing Then
                        Dim DeleteKeyErases As Boolean = Not DeepCommandManager.IsActive("PushErase")
                        If DeleteKeyErases Then DeepCommandManager.PushButton("PushErase", True)
                        Dim frmMultiple As New FRM_MultipleSelect(Nothing, Nothing, LST_L, LST_S, LST_SP, LST_F, Xcur, Zcur, nSectionCur, LST_TRAINS)
                        If DeleteKeyErases Then DeepCommandManager.ResetAllCommand()
                        UpdateGenTreeNow = True
                    End If
                ElseIf DeepCommandManager.IsActive("PushSelect") Then
                    Dim LST_PL(), LST_PR(), LST_L(), LST_S(), LST_SP(), LST_F(), LST_ML(), LST_PRES(), LST_TRAINS() As Integer
                    Dim LST_TUNNELS As List(Of Integer) = Nothing, LTOP As List(Of Integer) = Nothing, LSENS As List(Of Integer) = Nothing
                    ' Where items overlap, the first kind in this order is taken.
                    DetectMultipleItems(LST_PL, LST_PR, LST_L, LST_S, LST_SP, LST_F, LST_ML, LST_PRES, LST_TRAINS, LST_TUNNELS, Project3D, LTOP, LSENS)
                    If LST_PL IsNot Nothing Then
                        SEL_T = SEL_ITEM_LEFT_POINT
                        SEL_i = LST_PL(0)
                    ElseIf LST_PR IsNot Nothing Then
                        SEL_T = SEL_ITEM_RIGHT_POINT
                        SEL_i = LST_PR(0)
                    ElseIf LST_SP IsNot Nothing Then
                        ' SEL_j 0 moves the whole support by the drag, Zcur - Object_Z.
                        SEL_T = SEL_ITEM_SUPPORT
                        SEL_i = LST_SP(0)
                        SEL_j = 0
                    ElseIf LST_L IsNot Nothing Then
                        SEL_T = SEL_ITEM_LINELOAD
                        SEL_i = LST_L(0)
                    ElseIf LST_ML IsNot Nothing Then
                        SEL_T = SEL_ITEM_MOMENT
                        SEL_i = LST_ML(0)
                    ElseIf LST_PRES IsNot Nothing Then
                        SEL_T = SEL_ITEM_PRESCRIBED
                        SEL_i = LST_PRES(0)
                    ElseIf LST_S IsNot Nothing Then
                        ' SEL_j is the surcharge end nearer the press, 0 for X1 and 1 for X2.
                        SEL_T = SEL_ITEM_SURFACELOAD
                        SEL_i = LST_S(0)
                        With Project3D.DesignSections(nSectionCur).Surcharges(SEL_i)
                            SEL_j = If(Math.Abs(Xcur - .X1) <= Math.Abs(Xcur - .X2), 0, 1)
                        End With
                    ElseIf LST_F IsNot Nothing Then
                        SEL_T = SEL_ITEM_FOOTING
                        SEL_i = LST_F(0)
                    ElseIf WaterDetectInForm(nSectionCur, nSectionCur, SelItemChanged, nStage, tempGWTindex, Project3D) Then
                        ' SEL_T, SEL_i, SEL_j and PointSelectY(0) are set by WaterDetectInForm.
                    ElseIf DetectBoringPixel(Project3D.Borings(Project3D.DesignSections(nSectionCur).BoringIndex), Project3D.DesignSections(nSectionCur).BoringIndex, MouseCur.X, MouseCur.Y, SelItemChanged) >= 0 Then
                        SEL_T = SEL_ITEM_BORING
                        SEL_i = Project3D.DesignSections(nSectionCur).BoringIndex
                    End If
                ElseIf Not DeepCommandManager.IsDrawButtonPushed() Then
                    Dim DS As MOD_DesignSectionClass.DesignSection = Project3D.DesignSections(nSectionCur)
                    Dim found As List(Of Integer)
                    found = MOD_GraphContainer.GraphContainer.GraphsContainerDetectionPathStatus(MouseCur.X, MouseCur.Y, DS.TopoConnects.MyGraphs, False)
                    If found.Count > 0 Then
                        SEL_T = SEL_ITEM_TOPOGRAPH
                        SEL_i = found(0)
                    Else
                        found = SensorConnectGraphContainedPathStatus(MouseCur.X, MouseCur.Y, DS, False)
                        If found.Count > 0 Then
                            SEL_T = SEL_ITEM_SENSORGRAPH
                            SEL_i = found(0)
                        ElseIf WaterDetectInForm(nSectionCur, nSectionCur, SelItemChanged, nStage, tempGWTindex, Project3D) Then
                            ' SEL_T, SEL_i, SEL_j and PointSelectY(0) are set by WaterDetectInForm.
                        ElseIf MOD_NewDrawingFunctions.DetectStageSurfaceLine(DS.Staging(0).S(nStage), MouseCur.X, MouseCur.Y, False, SelItemChanged) Then
                            SEL_T = SEL_ITEM_LEFTSURFACE
                        ElseIf MOD_NewDrawingFunctions.DetectStageSurfaceLine(DS.Staging(0).S(nStage), MouseCur.X, MouseCur.Y, True, SelItemChanged) Then
                            ' With a second wall, the right side of wall 0 is the ground between
                            ' the walls.
                            SEL_T = If(DS.UseRightWall, SEL_ITEM_CENTERSURFACE, SEL_ITEM_RIGHTSURFACE)
                        Else
                            ' SEL_N is the wall whose right surface is dragged.
                            For n As Integer = 1 To DS.GetNumberOfWalls
                                If MOD_NewDrawingFunctions.DetectStageSurfaceLine(DS.Staging(n).S(nStage), MouseCur.X, MouseCur.Y, True, SelItemChanged) Then
                                    SEL_T = SEL_ITEM_RIGHTSURFACE
                                    SEL_N = n
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                End If

                ' A click that a slope command takes goes to the parent section, and linked
                ' sections follow.
                If HandleSlopeMouseEvents(Project3D.DesignSections(DSpar), nStage, UpdateParentSlopeB) Then
                    If UpdateParentSlopeB Then MOD_DesignSections.ExamineAllLinks(DSpar, Project3D.DesignSections)
                ElseIf DeepCommandManager.IsDrawButtonPushed() And Not DeepCommandManager.IsActive("PushSelect") And Not DeepCommandManager.IsActive("PushErase") Then
                    ' Any other drawing command takes the clicked point as the command line takes
                    ' a typed "x z" and Enter; a footing and a building read "x z y", and a click lies
                    ' in the section's plane (y 0).
                    MTXT_Command.Text = Xcur & " " & Zcur & If(DeepCommandManager.IsActive("PushAddFooting") Or DeepCommandManager.IsActive("PushAddBuilding"), " 0", "")
                    MTXT_COMMAND_KD(MTXT_Command, New KeyEventArgs(Keys.Enter))
                End If
            End If

            ' Opens the editor on a double click and the item's context menu on a right click,
            ' then clears the button flags.
            DetectMouseIsOver(nSectionCur, SelItemChanged, Project3D)

            If e.Button = MouseButtons.Left And Not UserIsPressingDeleteB Then
                If TimeMousePressed <= 0 Then
                    MyTimer.Start()
                End If
            End If
        Catch ex As Exception

        End Try
        UserIsPressingDeleteB = False
        DrawRoutines123()
    End Sub

End Class
End Namespace
