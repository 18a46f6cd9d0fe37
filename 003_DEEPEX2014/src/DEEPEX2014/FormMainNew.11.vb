' Converts mouse positions over the drawing into model coordinates for the current design section,
' clamps and snaps them, and drags the selected surface line, water level, topo mark or sensor
' while the left button is held past a time limit. Otherwise it updates the status bar panels,
' runs hover detection and redraws while a drawing command is active. Slope search input is
' gathered click by click in the shared ClickIs counter: early clicks go into tempSlope, and the
' last click copies them into the stage's slope search object, flags that stage for recalculation
' and resets the command.
Imports DeepExLink
Imports GeometryLibrary

Namespace DEEPEX2014
Partial Public Class FormMainNew
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Runs on every mouse move. Xcur, Zcur, MouseCur, ClickIs and the PointSelect arrays are
    ''' shared with the click handlers and drawing routines, so the values left here are what those
    ''' routines see next.
    ''' </summary>
    Private Sub ME_MouseMOVE(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove

        Dim IsMoving As Boolean

        WhatCalledMe = "1: FormMain_New.vb . Me.MouseMove"

        'Get the Mouse Cursor Location
        Try
            ' Xcur and Zcur hold raw pixel values only until the conversion below.
            Xcur = e.X
            Zcur = e.Y
            MouseCur.X = e.X
            MouseCur.Y = e.Y

            ' Pixel to model: X = (px - Xo) / ScaleX + Xmin, and Z = (Zo - py) / ScaleY + Ymax,
            ' because screen Y grows downward while elevation grows upward. Example: Xo=50,
            ' ScaleX=10, Xmin=-20, px=150 gives 100/10 - 20 = -10; Zo=100, py=300, ScaleY=10,
            ' Ymax=5 gives -200/10 + 5 = -15.
            Xcur = (Xcur - Xo) / Project3D.DesignSections(nSectionCur).GlobalXY.ScaleX + Project3D.DesignSections(nSectionCur).GlobalXY.Xmin
            Zcur = (Zo - Zcur) / Project3D.DesignSections(nSectionCur).GlobalXY.ScaleY + Project3D.DesignSections(nSectionCur).GlobalXY.Ymax

            ' X is clamped to the project Left/Right and Z to the plot's Ymin/Ymax, so readouts
            ' and drag offsets never come from a point outside the section.
            If Xcur < Project3D.DesignSections(nSectionCur).ProjectInfo.Left Then Xcur = Project3D.DesignSections(nSectionCur).ProjectInfo.Left
            If Xcur > Project3D.DesignSections(nSectionCur).ProjectInfo.Right Then Xcur = Project3D.DesignSections(nSectionCur).ProjectInfo.Right

            If Zcur > Project3D.DesignSections(nSectionCur).GlobalXY.Ymax Then Zcur = Project3D.DesignSections(nSectionCur).GlobalXY.Ymax
            If Zcur < Project3D.DesignSections(nSectionCur).GlobalXY.Ymin Then Zcur = Project3D.DesignSections(nSectionCur).GlobalXY.Ymin

            ' Snapping rounds to the nearest multiple of Snap, e.g. Snap=0.5 and 3.37 gives
            ' round(6.74)=7, then 3.5. Math.Round uses banker's rounding here, so an exact half
            ' such as 2.5 goes to 2.
            If SnapOn Then
                Xcur = Math.Round((Xcur / Snap), 0) * Snap
                Zcur = Math.Round((Zcur / Snap), 0) * Snap
            End If
            ' The final two-decimal rounding removes floating-point residue left by the snap
            ' multiplication.
            Xcur = Math.Round(Xcur, 2)
            Zcur = Math.Round(Zcur, 2)

            Dim mtxt2 As String

            ' In select mode a drag is only flagged, and only when an item is selected (SEL_T >=
            ' 0) and the button has been held longer than TimeMousePressedDragLimit. With no
            ' button held, the cursor becomes a hand.
            If DeepCommandManager.IsActive("PushSelect") Then
                If e.Button = MouseButtons.Left Then
                    If (SEL_T >= 0) And (TimeMousePressed > TimeMousePressedDragLimit) Then
                        Object_Dragging = True
                        Me.Cursor = Cursors.NoMove2D
                    End If
                Else
                    Me.Cursor = Cursors.Hand
                End If
            Else
                ' In other modes a long left press drags the selected item. dy is measured from
                ' the first selected point PointSelectY(0), not from the previous move event.
                If e.Button = MouseButtons.Left And Not IsMoving Then
                    If (TimeMousePressed > TimeMousePressedDragLimit) Then
                        ' dy is snapped to the grid even when SnapOn is off. Example: Zcur=-3.27,
                        ' PointSelectY(0)=-1 gives dy=-2.27, and with Snap=0.5 this becomes
                        ' round(-4.54)=-5, so -2.5.
                        Dim dy As Double = Math.Round(Zcur - PointSelectY(0), 3)
                        Dim dx As Double = Math.Round(Xcur - PointSelectX(0), 3)
                        'Snap to grid
                        dy = Math.Round(dy / Snap, 0) * Snap

                        ' Each drag case calls TempSurfaceLinePassData for the current stage and
                        ' then shifts tempSurfaceLine vertically by the whole dy. Each case ends
                        ' with Exit Sub, so the X/Z readouts and hover detection are skipped
                        ' during a drag and panel 3 keeps the drag text.
                        Select Case SEL_T
                         ' Moving Left Wall Surface Line
                            Case SEL_ITEM_LEFTSURFACE
                                Object_Dragging = True
                                '1st search the surfaceline of the stage
                                '2nd if found then allign the vertices
                                '3rd if not found then create a new surface line for this stage
                                STB.Panels(3).Text = "Moving left surface " & dy & " " & Project3D.GeneralInfo.UnitL & ", El. " & math.round(PointSelectY(0) + dy, 3) & Project3D.GeneralInfo.UnitL
                                Me.Cursor = Cursors.NoMove2D

                                Call TempSurfaceLinePassData(Project3D.DesignSections(nSectionCur), SEL_ITEM_LEFTSURFACE, Project3D.DesignSections(nSectionCur).StageCur, -1)
                                tempSurfaceLine.Move(0, dy)
                                Call DrawRoutines123()
                                Exit Sub
                         ' Moving Right Wall Surface Line
                            Case SEL_ITEM_RIGHTSURFACE
                                Object_Dragging = True
                                '1st search the surfaceline of the stage
                                '2nd if found then allign the vertices
                                '3rd if not found then create a new surface line for this stage
                                STB.Panels(3).Text = "Moving right surface " & dy & " " & Project3D.GeneralInfo.UnitL & ", El. " & math.round(PointSelectY(0) + dy, 3) & Project3D.GeneralInfo.UnitL
                                ' For the right surface, SEL_N is passed on only when it is
                                ' positive; otherwise -1 is passed, as in the other cases.
                                If SEL_N > 0 Then
                                    Call TempSurfaceLinePassData(Project3D.DesignSections(nSectionCur), SEL_ITEM_RIGHTSURFACE, Project3D.DesignSections(nSectionCur).StageCur, SEL_N)
                                Else
                                    Call TempSurfaceLinePassData(Project3D.DesignSections(nSectionCur), SEL_ITEM_RIGHTSURFACE, Project3D.DesignSections(nSectionCur).StageCur, -1)
                                End If
                                tempSurfaceLine.Move(0, dy)
                                Me.Cursor = Cursors.NoMove2D
                                Call DrawRoutines123()
                                Exit Sub
                         'Moving Center Wall Surface Line
                            Case SEL_ITEM_CENTERSURFACE
                                Object_Dragging = True
                                '1st search the surfaceline of the stage
                                '2nd if found then allign the vertices
                                '3rd if not found then create a new surface line for this stage
                                STB.Panels(3).Text = "Moving center surface " & dy & " " & Project3D.GeneralInfo.UnitL & ", El. " & math.round(PointSelectY(0) + dy, 3) & Project3D.GeneralInfo.UnitL
                                Call TempSurfaceLinePassData(Project3D.DesignSections(nSectionCur), SEL_ITEM_CENTERSURFACE, Project3D.DesignSections(nSectionCur).StageCur, -1)

                                tempSurfaceLine.Move(0, dy)

                                Me.Cursor = Cursors.NoMove2D
                                Call DrawRoutines123()
                                Exit Sub
                            'Saturated thickness (Water depth in relation to ground surface)
                            Case 7
                                ' Water-surface case. It also records the dragged elevation in
                                ' PointSelectY(1), which is kept apart from the press point in
                                ' PointSelectY(0).
                                Object_Dragging = True
                                '1st search the surfaceline of the stage
                                '2nd if found then allign the vertices
                                '3rd if not found then create a new surface line for this stage
                                STB.Panels(3).Text = "Moving water surface " & dy & " " & Project3D.GeneralInfo.UnitL & ", El. " & math.round(PointSelectY(0) + dy, 3) & Project3D.GeneralInfo.UnitL

                                Call TempSurfaceLinePassData(Project3D.DesignSections(nSectionCur), 7, Project3D.DesignSections(nSectionCur).StageCur, -1)

                                PointSelectY(1) = PointSelectY(0) + dy
                                tempSurfaceLine.Move(0, dy)
                                Me.Cursor = Cursors.NoMove2D
                                Call DrawRoutines123()
                                Exit Sub
                            Case 20  ' TopoMark
                                ' Topo marks and sensors do not use dy. Their handlers receive
                                ' only the section, and the view is then redrawn.
                                Object_Dragging = True
                                Call HandleMoveTopoPointGraph(Project3D.DesignSections(nSectionCur))
                                Me.Cursor = Cursors.NoMove2D
                                Call DrawRoutines123()
                                Exit Sub
                            Case 21  ' Sensors
                                Object_Dragging = True
                                Call HandleMoveSensorGraph(Project3D.DesignSections(nSectionCur))
                                Me.Cursor = Cursors.NoMove2D
                                Call DrawRoutines123()
                                Exit Sub
                        End Select
                    End If
                End If
                ' Reached when no drag case exited, so the cursor returns to the default arrow.
                Me.Cursor = Cursors.Default
            End If

            Dim mtxt1 As String = "Stage: "
            ' LangNumber 1 switches the stage label text.
            If LangNumber = 1 Then mtxt1 = "Fase: "

            ' Shows the current stage against the last stage index, because Count - 1 is used.
            ' Example: 5 stages while on stage 2 shows "Stage: 2/4".
            STB.Panels(0).Text = mtxt1 & Project3D.DesignSections(nSectionCur).StageCur & "/" & Project3D.DesignSections(nSectionCur).Staging(0).S.Count - 1
            STB.Panels(1).Text = "X: " & Xcur
            STB.Panels(2).Text = "Z: " & Zcur
            ' The ratio of horizontal to vertical scale, e.g. ScaleX=20 and ScaleY=10 shows
            ' "2H:1V".
            STB.Panels(6).Text = Math.Round(Project3D.DesignSections(nSectionCur).GlobalXY.ScaleX / Project3D.DesignSections(nSectionCur).GlobalXY.ScaleY, 2) & "H:1V"
            If Not IsMoving Then
                mtxt2 = ""
                STB.Panels(3).Text = ""
            End If

            ' Command state and hover detection run on every non-drag move. IsSlopeEventCalled is
            ' read after DetectMouseIsOver to decide whether a slope hover needs a redraw.
            Call UpdateCurrentCommand()

            Dim IsSlopeEventCalled As Boolean = False

            Call DetectMouseIsOver(nSectionCur, IsSlopeEventCalled, Project3D)

            ' Redraws only while a command that shows a live preview is active. Some commands
            ' redraw only after their first click (ClickIs > 0). Plain moves with no command
            ' active skip the redraw.
            If DeepCommandManager.IsActive("PushExcavate") Then
                Call DrawRoutines123()
            ElseIf DeepCommandManager.IsActive("PushBackfill") Then
                Call DrawRoutines123()
            ElseIf DeepCommandManager.IsActive("PushDrawWater") Then
                Call DrawRoutines123()
            ElseIf DeepCommandManager.IsActive("PushDrawWaterPorePressureLine") Then
                Call DrawRoutines123()
            ElseIf DeepCommandManager.IsActive("PushDrawCustomLayer") Then
                Call DrawRoutines123()
            ElseIf DeepCommandManager.IsActive("PushDrawCustomSlope") Then
                Call DrawRoutines123()
            ElseIf DeepCommandManager.IsActive("PushAutoSlopeSearchStart") Or
               DeepCommandManager.IsActive("PushAddSlopeBlock") Then
                Call DrawRoutines123()
            ElseIf DeepCommandManager.IsActive("PushAddWaleSupport") Then
                Call DrawRoutines123()
            ElseIf DeepCommandManager.IsActive("PushAddWaleBeam") Then
                Call DrawRoutines123()
            ElseIf DeepCommandManager.IsActive("PushAddHeelBlock") Then
                Call DrawRoutines123()
            ElseIf DeepCommandManager.IsActive("PushAddSoilNailingFace") Then
                Call DrawRoutines123()
            ElseIf DeepCommandManager.IsActive("PushAddMSEWall") Then
                Call DrawRoutines123()
            ElseIf DeepCommandManager.IsActive("PushAddSlopeCenter") Then
                Call DrawRoutines123()
            ElseIf DeepCommandManager.IsActive("PushAddSlopeAutoLeft") Or
                 DeepCommandManager.IsActive("PushAddSlopeAutoRight") Then
                Call DrawRoutines123()
            ElseIf DeepCommandManager.IsActive("PushAddSoilNailGroup") AndAlso ClickIs > 0 Then
                Call DrawRoutines123()
            ElseIf DeepCommandManager.IsActive("PushAddSoilReinforcement") AndAlso ClickIs > 0 Then
                Call DrawRoutines123()
            ElseIf DeepCommandManager.IsActive("PushAddSoilReinforcementGroup") AndAlso ClickIs > 0 Then
                Call DrawRoutines123()
            ElseIf DeepCommandManager.IsActive("PushAddMSEWall") AndAlso ClickIs > 0 Then
                Call DrawRoutines123()
            ElseIf DeepCommandManager.IsActive("PushDrawFEsection") Then
                Call DrawRoutines123()
            ElseIf DeepCommandManager.IsActive("PushDrawSoilZone") Then
                Call DrawRoutines123()
            ElseIf DeepCommandManager.IsActive("PushDrawMeshZone") Then
                Call DrawRoutines123()
            ElseIf (DeepCommandManager.IsActive("PushDrawStoneColumn") Or
                DeepCommandManager.IsActive("PushDrawStoneColumnGroup")) AndAlso ClickIs > 0 Then
                Call DrawRoutines123()
            ElseIf DeepCommandManager.IsActive("PushDrawUtilityAllignment2D") Then
                Call DrawRoutines123()
            ElseIf IsSlopeEventCalled Then
                Call DrawRoutines123()
            End If

            ' Keyboard focus is returned to the command box on each move, so typed commands go
            ' there.
            If MTXT_Command.Focused Then
            Else
                MTXT_Command.Focus()
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Chooses which slope search object the clicks edit. If the current stage has its own
    ''' assumptions entry, that entry's SlopeSR is used. If the lookup returns a negative index, the
    ''' section's default DS.SlopeSR(0) is used.
    ''' </summary>
    Private Function HandleSlopeMouseEvents(ByRef DS As DesignSection, ByRef StageCur As Integer, ByRef UpdateParentSlopeB As Boolean) As Boolean

        Dim nAt As Integer = MOD_SlopeStabilityStage.SlopeStabilityStageAssumptions.GetObjectIndexFromStageNumber(DS.SlopeStageAssumptions, StageCur)
        If nAt < 0 Then
            Return HandleSlopeMouseEvents(DS, StageCur, UpdateParentSlopeB, DS.SlopeSR(0))
        Else
            Return HandleSlopeMouseEvents(DS, StageCur, UpdateParentSlopeB, DS.SlopeStageAssumptions(nAt).SlopeSR)
        End If


    End Function

    ''' <summary>
    ''' Returns True when a slope command used the click. UpdateParentSlopeB is set to True only
    ''' when a command completes and SLP has been changed. The commands are tested in order, and the
    ''' first active one returns.
    ''' </summary>
    Private Function HandleSlopeMouseEvents(ByRef DS As DesignSection, ByRef StageCur As Integer, ByRef UpdateParentSlopeB As Boolean, ByRef SLP As MOD_SlopeStabl.SlopeSearch) As Boolean
        'tempSlope => SLP
        If DeepCommandManager.IsActive("PushAddSlopeRect") Then
            ' ClickIs counts 1 then 2. A stale count above 2 wraps to 0, so neither branch runs,
            ' the click falls through and the function returns False.
            ClickIs += 1
            If ClickIs > 2 Then ClickIs = 0
            If ClickIs = 1 Then
                'Left
                PointSelectX(1) = Xcur
                PointSelectY(1) = Zcur
                tempSlope = SLP
                tempSlope.Xc = PointSelectX(1)
                ' The corner offsets xL/yT (and xR/yB below) are stored relative to the stage 0
                ' wall X and Top, while Xc/Yc are absolute. Example: wall X=10 and click X=4 give
                ' xL=-6.
                tempSlope.xL = PointSelectX(1) - DS.Staging(0).MyWall.X
                tempSlope.Yc = PointSelectY(1)
                tempSlope.yT = PointSelectY(1) - DS.Staging(0).MyWall.Top
                Return True
            End If

            If ClickIs = 2 Then

                PointSelectX(2) = Xcur
                PointSelectY(2) = Zcur
                'Right
                tempSlope.xR = PointSelectX(2) - DS.Staging(0).MyWall.X
                tempSlope.yB = PointSelectY(2) - DS.Staging(0).MyWall.Top
                ' LL is the distance between the two clicks. AN takes the angle from
                ' FindAnglefromX, subtracts a fixed angle in radians and adds Rotation converted
                ' from degrees. DXX and DZZ are then LL split along those rotated axes, rounded to
                ' 3 decimals, with DZZ sign-flipped.
                Dim LL As Double = Math.Sqrt((Xcur - PointSelectX(1)) ^ 2 + (Zcur - PointSelectY(1)) ^ 2)
                Dim AN As Double = FindAnglefromX(Xcur, Zcur, PointSelectX(1), PointSelectY(1))
                AN = AN - 4.71238898038469 + tempSlope.Rotation * Math.PI / 180
                tempSlope.DXX = Math.Round(LL * Math.Sin(AN), 3)
                tempSlope.DZZ = -Math.Round(LL * Math.Cos(AN), 3)

                'Add New Search Circle Parameters
                'Also assign the same parameters to the current Parent Slope object too
                SLP.Xc = tempSlope.Xc
                SLP.Yc = tempSlope.Yc
                SLP.xL = tempSlope.xL
                SLP.xR = tempSlope.xR
                SLP.yT = tempSlope.yT
                SLP.yB = tempSlope.yB
                SLP.DXX = tempSlope.DXX
                SLP.DZZ = tempSlope.DZZ
                ' Committing a rectangle turns off user-surface and block modes and sets
                ' CenterSearchMethod 0. The point command below sets CenterSearchMethod 1.
                SLP.UseUserSurface = False
                SLP.CenterSearchMethod = 0
                SLP.UseBlockAnalysis = False
                'Tell the program to compute the slopestability
                DS.Staging(0).S(StageCur).AnalyzeSlopeStability = True
                DS.Staging(0).S(StageCur).SlopeStabIsCalculated = False
                'Reset the Command
                DeepCommandManager.ResetAllCommand()
                'Need to Update the Parent Object too  
                UpdateParentSlopeB = True

                ClickIs = 0
                Return True
            End If


        End If

        ' Radius-point search takes two clicks: the first stores RPstart and the second stores
        ' RPfinish. Completing it turns radius points on and single-radius mode off.
        If DeepCommandManager.IsActive("PushAddSlopeRadius") Then

            ClickIs += 1
            If ClickIs > 2 Then ClickIs = 0
            If ClickIs = 1 Then
                tempSlope = SLP
                'Radius Points
                tempSlope.UseRadiiPoints = True
                tempSlope.RPstart.X = Xcur
                tempSlope.RPstart.Y = Zcur
                Return True
            End If

            If ClickIs = 2 Then

                tempSlope.RPfinish.X = Xcur
                tempSlope.RPfinish.Y = Zcur

                'Add New Search Circle Parameters
                'Also assign the same parameters to the current Parent Slope object too

                SLP.UseRadiiPoints = True
                SLP.UseSingleRadius = False
                SLP.RPfinish.X = tempSlope.RPfinish.X
                SLP.RPfinish.Y = tempSlope.RPfinish.Y
                SLP.RPstart.X = tempSlope.RPstart.X
                SLP.RPstart.Y = tempSlope.RPstart.Y
                'Tell the program to compute the slopestability
                DS.Staging(0).S(StageCur).AnalyzeSlopeStability = True
                DS.Staging(0).S(StageCur).SlopeStabIsCalculated = False
                'Reset the Command
                DeepCommandManager.ResetAllCommand()
                'Need to Update the Parent Object too  
                ClickIs = 0
                UpdateParentSlopeB = True
                Return True
            End If

        End If

        ' A fixed center takes one click and completes at once, without using ClickIs.
        If DeepCommandManager.IsActive("PushAddSlopeCenter") Then
            SLP.CenterSearchMethod = 1
            SLP.Xc = Xcur
            SLP.Yc = Zcur
            'Tell the program to compute the slopestability
            DS.Staging(0).S(StageCur).AnalyzeSlopeStability = True
            DS.Staging(0).S(StageCur).SlopeStabIsCalculated = False
            'Reset the Command
            DeepCommandManager.ResetAllCommand()
            'Need to Update the Parent Object too  
            ClickIs = 0
            UpdateParentSlopeB = True
            Return True
        End If

        ' Single radius takes one click: rSingle is the distance from the current center (Xc, Yc)
        ' to the cursor. Example: center (0, 10) and click (6, 2) give sqrt(36 + 64) = 10.
        If DeepCommandManager.IsActive("PushAddSlopeRadiusSingle") Then
            ClickIs += 1
            ' Because the counter wraps above 1, every click here completes the command.
            If ClickIs > 1 Then ClickIs = 0
            If ClickIs = 1 Then
                tempSlope = SLP
                tempSlope.rSingle = Math.Sqrt((tempSlope.Xc - Xcur) ^ 2 + (tempSlope.Yc - Zcur) ^ 2)
                tempSlope.UseSingleRadius = True

                SLP.UseSingleRadius = True
                SLP.UseRadiiPoints = False
                SLP.UseExactRadius = False
                SLP.rSingle = tempSlope.rSingle
                'Tell the program to compute the slopestability
                DS.Staging(0).S(StageCur).AnalyzeSlopeStability = True
                DS.Staging(0).S(StageCur).SlopeStabIsCalculated = False
                'Reset the Command
                DeepCommandManager.ResetAllCommand()
                'Need to Update the Parent Object too  
                ClickIs = 0
                UpdateParentSlopeB = True
                Return True
            End If

        End If

        ' Block analysis takes two clicks for BL_PT1 and BL_PT2. Committing sets block and
        ' radius-point modes and clears single-radius and user-surface modes.
        If DeepCommandManager.IsActive("PushAddSlopeBlock") Then

            ClickIs += 1
            If ClickIs > 2 Then ClickIs = 0
            If ClickIs = 1 Then
                tempSlope = SLP
                'Radius Points
                tempSlope.UseRadiiPoints = True
                tempSlope.UseBlockAnalysis = True
                tempSlope.BL_PT1.X = Xcur
                tempSlope.BL_PT1.Y = Zcur
                Return True
            End If

            If ClickIs = 2 Then

                tempSlope.BL_PT2.X = Xcur
                tempSlope.BL_PT2.Y = Zcur
                'Add New Search Circle Parameters
                'Also assign the same parameters to the current Parent Slope object too
                SLP.UseRadiiPoints = True
                SLP.UseSingleRadius = False
                SLP.UseUserSurface = False
                SLP.UseBlockAnalysis = True

                SLP.BL_PT2.X = tempSlope.BL_PT2.X
                SLP.BL_PT2.Y = tempSlope.BL_PT2.Y

                SLP.BL_PT1.X = tempSlope.BL_PT1.X
                SLP.BL_PT1.Y = tempSlope.BL_PT1.Y
                'Tell the program to compute the slopestability
                DS.Staging(0).S(StageCur).AnalyzeSlopeStability = True
                DS.Staging(0).S(StageCur).SlopeStabIsCalculated = False
                'Reset the Command
                DeepCommandManager.ResetAllCommand()

                ClickIs = 0
                UpdateParentSlopeB = True
                Return True
            End If

        End If

        Dim temp As FRM_SearchXlimits

        ' Auto-left search takes two clicks as an X range. The values are swapped if needed so
        ' that min <= max whatever the click order, e.g. clicks at 12 then 3 give 3..12. Only
        ' AUTO_XLmin and AUTO_XLmax are copied to SLP; xR and yB change on tempSlope alone.
        If DeepCommandManager.IsActive("PushAddSlopeAutoLeft") Then

            ClickIs += 1
            If ClickIs > 2 Then ClickIs = 0
            If ClickIs = 1 Then
                'Left
                PointSelectX(1) = Xcur
                PointSelectY(1) = Zcur
                tempSlope = SLP
                tempSlope.AUTO_XLmin = PointSelectX(1)
                Return True
            End If

            If ClickIs = 2 Then

                PointSelectX(2) = Xcur
                PointSelectY(2) = Zcur
                'Right
                tempSlope.xR = PointSelectX(2) - DS.Staging(0).MyWall.X
                tempSlope.yB = PointSelectY(2) - DS.Staging(0).MyWall.Top
                tempSlope.AUTO_XLmax = PointSelectX(2)
                If tempSlope.AUTO_XLmax < tempSlope.AUTO_XLmin Then SwapValues(tempSlope.AUTO_XLmin, tempSlope.AUTO_XLmax)

                SLP.AUTO_XLmin = tempSlope.AUTO_XLmin
                SLP.AUTO_XLmax = tempSlope.AUTO_XLmax
                'Tell the program to compute the slopestability
                DS.Staging(0).S(StageCur).AnalyzeSlopeStability = True
                DS.Staging(0).S(StageCur).SlopeStabIsCalculated = False
                temp = New FRM_SearchXlimits(SLP.AUTO_XLmin, SLP.AUTO_XLmax)
                DeepCommandManager.ResetAllCommand()
                UpdateParentSlopeB = True
                ClickIs = 0
                Return True
            End If


        End If

        ' Same two-click X range for the right-side automatic search, stored in AUTO_XRmin and
        ' AUTO_XRmax.
        If DeepCommandManager.IsActive("PushAddSlopeAutoRight") Then

            ClickIs += 1
            If ClickIs > 2 Then ClickIs = 0
            If ClickIs = 1 Then
                'Left
                PointSelectX(1) = Xcur
                PointSelectY(1) = Zcur
                tempSlope = SLP
                tempSlope.AUTO_XRmin = PointSelectX(1)
                Return True
            End If

            If ClickIs = 2 Then

                PointSelectX(2) = Xcur
                PointSelectY(2) = Zcur
                'Right
                tempSlope.xR = PointSelectX(2) - DS.Staging(0).MyWall.X
                tempSlope.yB = PointSelectY(2) - DS.Staging(0).MyWall.Top
                tempSlope.AUTO_XRmax = PointSelectX(2)
                If tempSlope.AUTO_XRmax < tempSlope.AUTO_XRmin Then SwapValues(tempSlope.AUTO_XRmin, tempSlope.AUTO_XRmax)

                SLP.AUTO_XRmin = tempSlope.AUTO_XRmin
                SLP.AUTO_XRmax = tempSlope.AUTO_XRmax
                'Tell the program to compute the slopestability
                DS.Staging(0).S(StageCur).AnalyzeSlopeStability = True
                DS.Staging(0).S(StageCur).SlopeStabIsCalculated = False
                temp = New FRM_SearchXlimits(SLP.AUTO_XRmin, SLP.AUTO_XRmax)
                DeepCommandManager.ResetAllCommand()
                UpdateParentSlopeB = True
                ClickIs = 0
                Return True
            End If


        End If

        ' No slope command was active, or the click fell through.
        Return False


    End Function

    ''' <summary>
    ''' While excavating, entering the control switches to an I-beam cursor. Cursor.Current is set
    ''' both before and after Show.
    ''' </summary>
    Public Sub Me_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        WhatCalledMe = "1: FormMain_New.vb . Me.MouseEnter"
        If DeepCommandManager.IsActive("PushExcavate") Then
            Cursor.Current = Cursors.IBeam
            Cursor.Show()
            Cursor.Current = Cursors.IBeam
        End If

    End Sub

    Public Sub Me_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave

    End Sub

End Class
End Namespace
