' Turns mouse and keyboard input on the plan view into model coordinates, view panning, drawing
' previews, typed commands and context-menu edits, and also renders the plan to the clipboard or a
' printer. Mouse moves convert the pointer pixel to model X,Y, update the status bar, and then
' either pan the view or drive the active command's rubber-band line and object dragging.
' Selection state (SEL_T, SEL_N, SEL_i, Sel_j) is filled by DetectPlan_MouseDown on a right
' double-click and later read by the activate, deactivate and edit menu handlers, so those
' handlers act on whatever was hit last. ClickIs, tempLINE and the DeepCommandManager's active
' command are shared with the click handling in the rest of the class. Keystrokes pan, undo,
' delete, feed numbers to alignment drawing, or build and run commands typed into MTXT_Command.
Imports System.Math
Imports Newtonsoft.Json
Imports MathNet.Numerics
Imports DeepEx2014
Imports System.Drawing.Drawing2D
Imports DeepEx2014.MODBasic
Imports GMap.NET
Imports DeepEx2014.MOD_3D_Project
Imports System.Data.Common
Imports Clipper2Lib

Namespace DEEPEX2014
Partial Public Class FRM_DrawPlanNew
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Key_Press compares this value with Asc of the typed character, and 27 is the ASCII code of
    ''' Escape, so the cancel branch there runs on the Esc key.
    ''' </summary>
    Public Const SEL_ITEM_SUBWAYSTATION_CANDIDATE_POS = 27

    ''' <summary>
    ''' Runs on every pointer move over the map. It recomputes the model cursor, refreshes the
    ''' status bar, and then either pans (middle button) or updates previews and drags for the
    ''' active command. GMP is redrawn only when the flag b ends up True.
    ''' </summary>
    Private Sub Me_Move_GMP(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim Xp As Integer
        Dim Yp As Integer
        Dim stringCoord As String = " "
        Dim stringSmall As String = " "
        MTXT_Command.Focus()
        ' Pixel to model conversion: X grows with the pixel column from Xmin, while Y is taken
        ' down from Ymax because screen rows grow downward. Example: Xmin=0, MyXo=50, SCLP=10 and
        ' e.X=150 give X=10.
        MyXcur = myG.Xmin + (e.X - MyXo) / SCLP
        MyYcur = myG.Ymax - (e.Y - MyYo) / SCLP
        ' Int floors toward negative infinity, so with Snap=0.5 a value of 3.7 becomes 3.5 and
        ' -3.7 becomes -4.0.
        If Project3D_Deep.SnapOn Then
            MyXcur = Int(MyXcur / Project3D_Deep.Snap) * Project3D_Deep.Snap
            MyYcur = Int(MyYcur / Project3D_Deep.Snap) * Project3D_Deep.Snap
        End If
        Xcur = MyXcur
        Ycur = MyYcur
        stringSmall = "X, Y: " & Math.Round(MyXcur, 2) & ", " & Math.Round(MyYcur, 2)

        STB.Panels(1).Text = "X: " & Math.Round(MyXcur, 3)
        STB.Panels(2).Text = "Y: " & Math.Round(MyYcur, 3)


        ' Panel 5 shows the lowest soil elevation for the stage tab that is selected. As a side
        ' effect, Project3D.StageNumber is set from that tab on every move. If the lookup throws,
        ' the panel keeps the text "Showing all items".
        If IsProjectPlan Then
            Dim s As String = "Showing all items"
            Try
                Dim CurrentStage As Integer = Me.TBC_Stages.SelectedIndex
                Project3D.StageNumber = CurrentStage
                Dim BottomSoil As Double = Project3D_Deep.Return_3D_LowestLevel(CurrentStage, Project3D.WaleSegments, Project3D.D3_CurrentLevel, Project3D)
                s = "El. " & Math.Round(BottomSoil, 3) & Project3D.GeneralInfo.UnitL
            Catch ex As Exception
            End Try
            STB.Panels(5).Text = s
        End If


        ' Panning shifts the X window by the gap between the grab point InitialX and the current
        ' cursor, so the grabbed point stays under the pointer. Example: InitialX=100 and cursor
        ' 95 give DX=5, so Xmin and Xmax both rise by 5.
        If e.Button = System.Windows.Forms.MouseButtons.Middle Then 'middle
            Dim MyX0, MyY0, DY, DX As Double
            MyX0 = myG.Xmin
            DX = InitialX - MyXcur
            myG.Xmin += DX
            myG.Xmax += DX
            MyX0 = myG.Ymax
            MyY0 = Project3D.DesignSections(nSectionCur).MyInfo.Bottom
            DY = InitialY - MyYcur
            WhatCalledMe = "1: FormMain_New.vb . Me.MouseRollerDrag"

            Xp = e.X
            Yp = e.Y
            MyXc += DX
            MyYc += DY
            If Not IsGMAP Then
                DrawRoutines123(True)
            End If

        Else
            ' Each move starts with the rubber-band line hidden; only the active-command branches
            ' below turn it back on.
            tempLineIsVisible = False
            MouseCur.X = e.X
            MouseCur.Y = e.Y
            UpdateCurrentCommand()
            Dim a As Integer = 0
            Dim b As Boolean
            ' The b argument receives the hover result; the command checks below may also force it
            ' True so the preview is repainted.
            DetectMouseIsOver(a, b, False, Project3D, False, True)

            If DeepCommandManager.IsActive("PushAddStrut3D") Or DeepCommandManager.IsActive("PushAddStrut") Or DeepCommandManager.IsActive("PushDrawStrutSplayConfig") Then
                If ClickIs = 1 Then
                    b = True
                End If
            End If

            If DeepCommandManager.IsActive("PushAddAnchor3D") Or DeepCommandManager.IsActive("PushAddTieback") Then
                If ClickIs = 1 Then
                    b = True
                End If
            End If

            If DeepCommandManager.IsActive("PushAddWaleStrutConfig3D") Then
                b = True
            End If
            ' For polyline-style commands, once the first click exists, the last point of tempLINE
            ' tracks the cursor, which draws the segment from the last fixed vertex to the
            ' pointer.
            If DeepCommandManager.IsActive("PushDrawPerimeter3D") Or DeepCommandManager.IsActive("PushAddTunnel3D") Or DeepCommandManager.IsActive("PushDrawEmbankmentAlignment") Or DeepCommandManager.IsActive("PushSubwayOptDrawRegion") Then
                b = True
                If ClickIs > 0 Then
                    tempLineIsVisible = True
                    Dim ub As Integer = tempLINE.PT.GetUpperBound(0)
                    tempLINE.PT(ub).X = MyXcur
                    tempLINE.PT(ub).Y = MyYcur
                End If
            End If


            If DeepCommandManager.IsActive("PushDraw2DDesignsSection") Then
                b = True
                If ClickIs > 0 Then
                    tempLineIsVisible = True
                    Dim ub As Integer = tempLINE.PT.GetUpperBound(0)
                    tempLINE.PT(ub).X = MyXcur
                    tempLINE.PT(ub).Y = MyYcur
                    ' After two clicks the question is asked, but either answer leads to the same
                    ' reset below: the click count is cleared, the preview is hidden and every
                    ' command is ended.
                    If ClickIs >= 2 Then

                        Dim mesg As String
                        mesg = "Would you like to create a new design section from this line?"
                        Dim rs As MsgBoxResult
                        rs = MsgBox(mesg, MsgBoxStyle.YesNo, MyProgName & ": Warning")
                        If rs = 0 Then
                        Else

                        End If
                        ClickIs = 0
                        tempLineIsVisible = False
                        DeepCommandManager.ResetAllCommand()

                    End If

                End If
            End If
            If DeepCommandManager.IsActive("PushDrawSubwayAllignment") Or DeepCommandManager.IsActive("PushDrawUtilityAllignment") Then
                b = True
                If ClickIs > 0 Then
                End If
            End If

            If DeepCommandManager.IsActive("PushMoveDesignSection") Then
                If ClickIs > 0 Then
                    tempLineIsVisible = True
                    ' Resizes tempLINE to exactly two points (indexes 0 and 1) and keeps the
                    ' first. The second point then follows the cursor as the move target.
                    ReDim Preserve tempLINE.PT(1)
                    Dim ub As Integer = tempLINE.PT.GetUpperBound(0)
                    tempLINE.PT(ub).X = MyXcur
                    tempLINE.PT(ub).Y = MyYcur
                    b = True
                Else
                    tempLineIsVisible = False
                End If
            End If


            If IsGMAP Then
                If DeepCommandManager.IsActive("PushDrawMapRegion") Then
                    b = True
                    If ClickIs > 0 Then
                        tempLineIsVisible = True
                        Dim ub As Integer = tempLINE.PT.GetUpperBound(0)
                        tempLINE.PT(ub).X = MyXcur
                        tempLINE.PT(ub).Y = MyYcur
                    End If
                End If
            End If

            If DeepCommandManager.IsActive("PushDrawWallSegment3D") Then
                b = True
                If ClickIs > 0 Then
                    tempLineIsVisible = True
                    Dim ub As Integer = tempLINE.PT.GetUpperBound(0)
                    tempLINE.PT(ub).X = MyXcur
                    tempLINE.PT(ub).Y = MyYcur
                End If
            End If

            ' Graph dragging of the topo (20), sensor (21) and inclinometer (22) types needs the
            ' left button held past TimeMousePressedDragLimit. When that time is exceeded for any
            ' other SEL_T, neither branch runs.
            If e.Button = System.Windows.Forms.MouseButtons.Left And TimeMousePressed > TimeMousePressedDragLimit Then
                Select Case SEL_T
                    Case 20
                        Object_Dragging = True
                        Me.HandleMoveTopoGraph()
                        Me.Cursor = Cursors.NoMove2D
                        b = True
                    Case 21
                        Object_Dragging = True
                        Me.HandleMoveSensorGraph()
                        Me.Cursor = Cursors.NoMove2D
                        b = True
                    Case 22
                        Object_Dragging = True
                        Me.HandleMoveInclinoGraph()
                        Me.Cursor = Cursors.NoMove2D
                        b = True
                End Select
            ElseIf SEL_T >= 0 And e.Button = System.Windows.Forms.MouseButtons.Left Then
                Object_Dragging = True
                Me.PictureBox1.Visible = True
                Object_X = MyXcur
                Object_Y = MyYcur
                Me.PictureBox1.Left = e.X
                Me.PictureBox1.Top = e.Y
            End If
            If b = True Then Me.GMP.Invalidate()
        End If
    End Sub
    ''' <summary>
    ''' Although named MouseDown, this handles double-clicks on GMP and on the control. A left
    ''' double-click on a project plan marks the hover detection as a press. A right double-click
    ''' runs the hit test that fills SEL_T, SEL_N, SEL_i and Sel_j, and the context menu opens only
    ''' when something was hit (SEL_T &gt;= 0).
    ''' </summary>
    Private Sub Me_MouseDown(ByVal Sender As Object, ByVal e As MouseEventArgs) Handles GMP.MouseDoubleClick, Me.MouseDoubleClick

        MouseCur.X = e.X
        MouseCur.Y = e.Y
        Dim MyX As Double
        Dim MyY As Double
        MyX = myG.Xmin + (e.X - MyXo) / SCLP
        MyY = myG.Ymax - (e.Y - MyYo) / SCLP
        Dim BehindWall As Boolean
        Dim mdown As Boolean
        If IsProjectPlan Then
            If e.Button = System.Windows.Forms.MouseButtons.Left Then
                mdown = True
            End If
            DetectMouseIsOver(0, BehindWall, True, Project3D, mdown, False)
        End If
        ' Hit-test errors, for example a bad section index, are swallowed, so no menu is shown.
        Try
            If e.Button = System.Windows.Forms.MouseButtons.Right Then
                DetectPlan_MouseDown(Project3D.DesignSections(nSectionCur).StageCur, MyX, MyY, Project3D.Buildings, Project3D.DesignSections(nSectionCur).ProjectInfo, SEL_T, SEL_N, SEL_i, Sel_j, True, nSectionCur, MouseCur, Project3D)
                If SEL_T >= 0 Then
                    RightMenu.Show(Me, MouseCur)
                End If
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Shared by the command box, the map and the control. Enter is handled before any arrow key,
    ''' so in WinForms it reaches HandleEnterPress here before Key_Press sees character 13.
    ''' </summary>
    Public Sub Key_Down(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MTXT_Command.KeyDown, GMP.KeyDown, Me.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim s = " "
            HandleEnterPress(s)
        ElseIf e.KeyCode = Keys.Z And e.Control = True Then 'UNDO
            HandleRestoreFromPrevious()
        Else
            ' The arrow-key pan step is 5 model units, or 2 when UnitSystem is above 1. Up raises
            ' MyYc and Down lowers it.
            Dim a As Double = 5
            If Project3D.GeneralInfo.UnitSystem > 1 Then
                a = 2
            End If

            Dim st As Boolean = False
            If e.KeyCode = Keys.Up Then
                st = True
                MyYc = MyYc + a
            End If
            If e.KeyCode = Keys.Left Then
                st = True
                MyXc = MyXc - a
            End If
            If e.KeyCode = Keys.Right Then
                st = True
                MyXc = MyXc + a
            End If
            If e.KeyCode = Keys.Down Then
                st = True
                MyYc = MyYc - a
            End If
            ' Delete goes to the delete handler for the selected stage tab, and in that case the
            ' repaint and numeric-entry steps are skipped.
            If e.KeyCode = Keys.Delete Then
                Handle_Delete_Pressed(Me.TBC_Stages.SelectedIndex, Project3D)
            Else
                If st Then
                    Me.Invalidate()
                End If
                ' While an alignment is being drawn, typed digits are gathered into Numberstring
                ' and passed on as a coordinate value. For station-at-line placement this happens
                ' only when the temporary shape is a straight line (type 2).
                If DeepCommandManager.IsActive("PushDrawSubwayAllignment") Or DeepCommandManager.IsActive("PushDrawUtilityAllignment") Then
                    CheckIfKeyIsNUmber(e, False)
                    ChangeValuexyz(Numberstring)
                ElseIf DeepCommandManager.IsActive("PushDrawSubwayStationAtLine") Then
                    If tempShapeType = 2 Then 'if drawing straight line
                        CheckIfKeyIsNUmber(e, True)
                        ChangeValuexyz(Numberstring)
                    End If
                Else


                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Character-level handling of the command box. Esc (27) cancels all drawing state, and Enter
    ''' (13) marks the tree for update. Either key then parses the text for the REGEN, TUNNEL
    ''' SETTLEMENTS and SCALE ROADS prefixes (case-insensitive), clears the box and redraws.
    ''' </summary>
    Public Sub Key_Press(ByVal sender As Object, ByVal ex As System.Windows.Forms.KeyPressEventArgs) Handles MTXT_Command.KeyPress, Me.KeyPress
        Dim cnt As Integer = Project3D.DesignSections(nSectionCur).StageCur
        UpdateGenTreeNow = False
        Dim regengraph As Boolean
        Dim S As String
        Dim c As Integer
        S = ex.KeyChar.ToString
        c = Asc(ex.KeyChar)
        ' Cancelling resets the active command, the click count, the subway line and station
        ' previews, and the point counter, and hides the coordinate selection box, so the next
        ' command starts fresh.
        If c = SEL_ITEM_SUBWAYSTATION_CANDIDATE_POS Then
            DeepCommandManager.ResetAllCommand()
            ClickIs = 0
            STB.Panels(4).Text = ""
            SubPoints = 0
            tempSubwayLineIsVisible = False
            currentSubwayLineIndx = -1
            tempStationIsVisible = False
            TempSubwayLine = New SubwayAlignment
            With CoordinatesSelectionBox
                .Visible = False
                .Hide()
            End With
        ElseIf c = 13 Then
            UpdateGenTreeNow = True
        End If

        If c = SEL_ITEM_SUBWAYSTATION_CANDIDATE_POS Or c = 13 Then
            ' REGEN asks for a full regeneration. In map mode, UpdateDrawing is called at once;
            ' otherwise the flag is passed to DrawRoutines123 below.
            If MTXT_Command.Text.ToUpper.StartsWith("REGEN") Then
                regengraph = True
                If IsGMAP Then

                    UpdateDrawing(regengraph)
                End If
            End If


            If MTXT_Command.Text.ToUpper.StartsWith("TUNNEL SETTLEMENTS") Then
                Dim st As Integer = Project3D.StageNumber
                ' Settlements are computed for the stage in Project3D.StageNumber, which mouse
                ' moves keep equal to the selected tab, and are written into that stage's point
                ' list.
                TunnelSettlementCalculator.CalculateSettlementOnPointDueToTunnels3D(Project3D.UtilityNetworks, Project3D, st, GlobalSettlements3D.StageSettl(st).pointList)
            End If
            If MTXT_Command.Text.ToUpper.StartsWith("SCALE ROADS") Then
                ' The factor is the third space-separated token: "SCALE ROADS 2.5" gives 2.5. A
                ' double space produces an empty token, which fails TryParse, so nothing happens.
                ' Zero or negative factors are raised to 0.00001.
                Dim S1() As String = MTXT_Command.Text.ToString.Split(" "c)
                Dim ff As Double
                If S1.Length > 2 AndAlso Double.TryParse(S1(2), ff) Then
                    ff = Math.Max(ff, 0.00001)
                    Project3D.CadMapperRoads.Scale(ff)
                End If
            End If
            ' The command text is cleared after Esc or Enter whether or not a prefix matched.
            MTXT_Command.Text = ""

            If Not IsGMAP Then
                DrawRoutines123(regengraph)
            End If
        ElseIf c = 8 Then 'backspace
            ' Backspace computes the text minus its last character, or an empty string when only
            ' one character is left.
            Try
                S = MTXT_Command.Text()
                Dim z As Integer = S.Length - 1
                If z > 0 Then
                    S = S.Substring(0, z)
                ElseIf z = 0 Then
                    S = ""
                End If
            Catch ex1 As Exception
            End Try
        Else
            S = ex.KeyChar
            Try

            Catch ex1 As Exception
            End Try
        End If
        UpdateCurrentCommand()
    End Sub
    Private Sub TSB_Letters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If Not IsGMAP Then
                DrawRoutines123(False)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Re-activates the last selected item. SEL_T 0 marks the building footing cell (SEL_i, Sel_j)
    ''' active in the current stage.
    ''' </summary>
    Private Sub R_ACT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles R_ACT.Click

        Object_Dragging = False
        Select Case SEL_T
            Case Is = -1
            Case Is = 0
                Try
                    Project3D.Buildings(SEL_N).Foot(SEL_i, Sel_j).IsActive(Project3D.DesignSections(nSectionCur).StageCur) = True
                Catch ex As Exception
                End Try
            Case Is = 1
            Case Is = 2
                Try
                    ' Deactivate is lowered to at most iStage-1 and then held at -1 or above.
                    ' Example: Deactivate 5 with iStage 3 becomes 2; iStage 0 gives -1.
                    Project3D.ExtrudedStructures(SEL_N).Deactivate = Min(iStage - 1, Project3D.ExtrudedStructures(SEL_N).Deactivate)
                    Project3D.ExtrudedStructures(SEL_N).Deactivate = Max(Project3D.ExtrudedStructures(SEL_N).Deactivate, -1)

                Catch ex As Exception
                End Try
        End Select
    End Sub
    ''' <summary>
    ''' Reverse of R_ACT. A footing cell is turned off for the current stage and the building's
    ''' ShortVersion flag is cleared; an extruded structure gets Deactivate set to iStage.
    ''' </summary>
    Private Sub R_DEACT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles R_DEACT.Click
        Object_Dragging = False
        Select Case SEL_T

            Case Is = -1
            Case Is = 0
                Try
                    Project3D.Buildings(SEL_N).Foot(SEL_i, Sel_j).IsActive(Project3D.DesignSections(nSectionCur).StageCur) = False
                    Project3D.Buildings(SEL_N).ShortVersion = False
                Catch ex As Exception
                End Try
            Case Is = 1
            Case Is = 2
                Try
                    Project3D.ExtrudedStructures(SEL_N).Deactivate = iStage 'also for all subsequent 
                Catch ex As Exception
                End Try
        End Select
    End Sub
    Private Sub R_EDIT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles R_EDIT.Click
        Try
            Dim MyX As Double
            Dim MyY As Double
            ' MouseCur holds the pixel of the last move or double-click, so the hit test is
            ' repeated at that spot. Unlike the right-click path, its flag argument is False.
            MyX = myG.Xmin + (MouseCur.X - MyXo) / SCLP
            MyY = myG.Ymax - (MouseCur.Y - MyYo) / SCLP
            Object_Dragging = False
            DetectPlan_MouseDown(Project3D.DesignSections(nSectionCur).StageCur, MyX, MyY, Project3D.Buildings, Project3D.DesignSections(nSectionCur).ProjectInfo, SEL_T, SEL_N, SEL_i, Sel_j, False, nSectionCur, MouseCur, Project3D)
            Select Case SEL_T
                Case Is = 0
                    Try
                        Dim myfootForm As New FRM_Footing_OLD(1, 0, Project3D.GeneralInfo.UnitSystem, Project3D.DesignSections(nSectionCur).StageCur, True, SEL_N, SEL_i, Sel_j, nSectionCur, True)
                        myfootForm.Dispose()
                    Catch ex As Exception
                    End Try
                    Me.Refresh()
                Case Is = 1
                    ' A footing edit needs a valid footing index, so a negative SEL_N leaves
                    ' without opening a form.
                    If SEL_N < 0 Then Exit Sub
                    Dim myfootForm As New FRM_Footing_OLD(1, SEL_N, Project3D.GeneralInfo.UnitSystem, Project3D.DesignSections(nSectionCur).StageCur, False, -1, -1, -1, nSectionCur, True)
                    Try
                        myfootForm.Dispose()
                    Catch ex As Exception
                    End Try
                    Me.Refresh()
                Case Is = 2

                Case 26
                    ' Type 26 opens the connection form for the connection at index SEL_i for the
                    ' current stage.
                    Dim myForm = New FRM_SteelConnectionInstance(Project3D.SteelConnections(SEL_i), Project3D.StageNumber, Project3D)

            End Select

        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Renders the current stage plan into a bitmap the size of the control, on a white background,
    ''' and puts it on the clipboard; the True argument keeps the data there after the application
    ''' exits. The graphics object and the bitmap are disposed in Finally even when drawing fails,
    ''' and the error is shown in a message box.
    ''' </summary>
    Private Sub CTNM_Copy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CTNM_Copy.Click
        Dim w As Integer
        Dim hgt As Integer
        w = Me.Width
        hgt = Me.Height
        Dim tmpBit As New Bitmap(w, hgt)
        Dim g As Graphics = Graphics.FromImage(tmpBit)
        Try
            g.Clear(Color.White)
            MOD_DRAW_TOP_VIEW.DrawTopViewDeepEX.DrawPlan(g, myG, Project3D.DesignSections(nSectionCur).StageCur, Project3D.DesignSections(nSectionCur).Staging(0).MyWall,
                          Project3D.Buildings, Project3D.Footings, Project3D.DesignSections(nSectionCur).Stages(Project3D.DesignSections(nSectionCur).StageCur), Project3D.DesignSections(nSectionCur).Water(0, Project3D.DesignSections(nSectionCur).StageCur), Project3D.DesignSections(nSectionCur).Supports,
                          MyXc, MyYc, SCLP, SCL, Project3D.DesignSections(nSectionCur).ProjectInfo, MyXo, MyYo,
                          w, hgt, ShowLetters, ShowLetters, Project3D.DesignSections(nSectionCur), D3_ShowBlackWhite, Project3D.DesignSections(nSectionCur).GetWallSection(0, Project3D), Project3D)
            Clipboard.SetDataObject(tmpBit, True)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            g.Dispose()
            tmpBit.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Print sends the document straight to the default printer with no dialog, and any printing
    ''' error is swallowed.
    ''' </summary>
    Private Sub TLR_Print_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TLR_Print.Click
        Try
            Dim myd As New System.Drawing.Printing.PrintDocument
            AddHandler myd.PrintPage, AddressOf PrintDRplan
            myd.Print()
            myd.Dispose()
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Draws one page, since HasMorePages is never set: the header at (60,60), then the plan in a
    ''' 600 by 800 area whose origin is (60,220).
    ''' </summary>
    Private Sub PrintDRplan(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
        Dim PrintG As New GraphSetting
        Dim H As Integer = 0
        ' GlobalXY is read before drawing and written back after the Try block, so the write-back
        ' happens even if drawing throws.
        PrintG = Project3D.DesignSections(nSectionCur).GlobalXY
        Dim g As Graphics
        g = ev.Graphics
        Try
            PrintHeader(Project3D.DesignSections(nSectionCur).ProjectInfo, 60, 60, ev, 1, Project3D)
            Dim cnt As Integer = Project3D.DesignSections(nSectionCur).StageCur

            MOD_DRAW_TOP_VIEW.DrawTopViewDeepEX.DrawPlan(g, myG, Project3D.DesignSections(nSectionCur).StageCur, Project3D.DesignSections(nSectionCur).Staging(0).MyWall,
                              Project3D.Buildings, Project3D.Footings, Project3D.DesignSections(nSectionCur).Stages(Project3D.DesignSections(nSectionCur).StageCur), Project3D.DesignSections(nSectionCur).Water(0, cnt), Project3D.DesignSections(nSectionCur).Supports,
                              MyXc, MyYc, SCLP, SCL, Project3D.DesignSections(nSectionCur).ProjectInfo, 60, 220, 600, 800, ShowLetters, ShowLetters, Project3D.DesignSections(nSectionCur), D3_ShowBlackWhite, Project3D.DesignSections(nSectionCur).GetWallSection(0, Project3D), Project3D)
        Catch ex As Exception
        End Try
        Project3D.DesignSections(nSectionCur).GlobalXY = PrintG
    End Sub

End Class
End Namespace
