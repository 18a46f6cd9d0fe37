' Handles the mouse button release on the drawing control and commits whatever the user was
' dragging or placing into the parent design section. In "PushSelect" mode the selected item,
' identified by the shared fields SEL_T, SEL_i and SEL_j, is moved to the cursor position
' Xcur/Zcur, after the user confirms discarding existing results. Most vertical moves are first
' checked against the active range of the relevant wall. Outside that mode, only a finished
' surface-line or groundwater drag is committed: the project is backed up, the dragged line in
' tempSurfaceLine is written into the stage geometry, and the section is reset and rechecked. Both
' paths end in one shared tail that clears the drag state, redraws if needed and stops MyTimer.
Imports y = System.Math
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.ModBorings
Imports DEEPEX2014.MOD_Stages
Imports OpenTK
Imports OpenTK.Graphics.OpenGL
Imports ElegantUi

Namespace DEEPEX2014
Partial Public Class FormMainNew
    Inherits UserControl


    Public Sub Me_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        Dim stage_idx, iDS, temp_i, DSpar As Integer
        Dim temp_s As Double
        Dim dhZ As Double
        Dim ditemL, newL As Double
        Dim buttonPressed As Integer
        Dim dW As Double
        Dim strMessage As String
        Dim bb As Boolean
        Dim MaxWallPressureY, MinWallPressureY As Double

        ' The stage index comes from the section at nSectionCur, while every edit below is applied
        ' to the parent section returned by GetMyDSparent. Both sections must therefore share the
        ' same stage numbering.
        stage_idx = Project3D.DesignSections(nSectionCur).StageCur
        DSpar = GetMyDSparent(Project3D.DesignSections, nSectionCur)


        WhatCalledMe = "1: FormMain_New.vb . Me.MouseUp"
        Dim ds As DesignSection = Project3D.DesignSections(DSpar)

        ' "PushSelect" commits item moves. The Else branch handles only surface-line and
        ' groundwater drags.
        If DeepCommandManager.IsActive("PushSelect") Then
            Try

                strMessage = "Moving this item will reset all calculation results." & vbNewLine
                strMessage = strMessage & "Do you want to proceed?"

                ' Only a non-negative selection type is committed. Otherwise control falls through
                ' to the shared tail at the end.
                If SEL_T >= 0 Then

                    If IsCalculated Then

                        buttonPressed = MsgBox(strMessage, MsgBoxStyle.OkCancel, MyProgName & ": " & "Warning Results will be reset.")

                        ' On Cancel, the selection and drag flag are cleared before Exit Try, so
                        ' the item keeps its old position. The tail then skips its redraw because
                        ' Object_Dragging is already False.
                        If buttonPressed <> MsgBoxResult.Ok Then
                            SEL_T = SEL_ITEM_NOTHING
                            Object_Dragging = False
                            Exit Try
                        Else

                            ' Results are discarded from the current stage onward, using the stage
                            ' list of wall staging 0.
                            MOD_DeepCalculator.ResetCalculated(ds.Staging(0).S, stage_idx, True)

                        End If

                    End If

                    ' Each case sets bb only when the model was (or may have been) changed. bb
                    ' later triggers ExamineAllLinks on the parent section.
                    Select Case SEL_T

                        Case SEL_ITEM_FOOTING 'foundation moving
                            Project3D.Footings(SEL_i).x = Xcur
                            ' Buried footings take Zcur as their depth in every stage. Surface
                            ' footings keep their stored z, and the surface loads are recomputed
                            ' instead.
                            If Not Project3D.Footings(SEL_i).IsSurface Then
                                For iDS = 0 To ds.Staging(0).S.Count - 1
                                    Project3D.Footings(SEL_i).z(iDS) = Zcur
                                Next
                            Else
                                AdjustSurfaceLoads(ds, Project3D)
                            End If
                            bb = True

                        Case SEL_ITEM_LEFT_POINT 'Soil surface change (left)
                            ' Only interior points may move sideways, and only between their
                            ' neighbours, so the polyline stays ordered by X. For example, with
                            ' neighbours at X=2 and X=6, Xcur=7 leaves Exit Select and the Y is
                            ' not changed either. End points keep their X.
                            If SEL_i > 0 And SEL_i < ds.Staging(0).S(stage_idx).SurfaceL.GetUpperBound(0) Then
                                If Xcur < ds.Staging(0).S(stage_idx).SurfaceL(SEL_i - 1).X Or Xcur > ds.Staging(0).S(stage_idx).SurfaceL(SEL_i + 1).X Then Exit Select
                                ds.Staging(0).S(stage_idx).SurfaceL(SEL_i).X = Xcur
                                bb = True
                            End If
                            ' The last left-surface point may move only vertically, within the
                            ' active range of wall 0. A Zcur outside that range drops the whole
                            ' move.
                            If SEL_i = ds.Staging(0).S(stage_idx).SurfaceL.GetUpperBound(0) Then
                                MaxWallPressureY = ds.ReturnActiveWallTop(ds.Staging(0).MyWall, stage_idx, 0, True)
                                MinWallPressureY = ds.ReturnActiveWallBottom(ds.Staging(0).MyWall, stage_idx, 0, True)
                                If Zcur > MaxWallPressureY Or Zcur < MinWallPressureY Then
                                    Exit Select
                                End If
                            End If

                            ' Any point that passed the checks above takes the new elevation, and
                            ' surface loads are then rebuilt from the changed ground line.
                            ds.Staging(0).S(stage_idx).SurfaceL(SEL_i).Y = Zcur
                            AdjustSurfaceLoads(ds, Project3D)

                            bb = True
                        Case SEL_ITEM_RIGHT_POINT

                            ' Interior right-surface points follow the same neighbour rule as the
                            ' left side. When a right wall is in use, the point is mirrored into
                            ' the left surface of StagesR. The Y copied here is still the old
                            ' value; the new Y is copied again after it is assigned below.
                            If SEL_i > 0 And SEL_i < ds.Staging(0).S(stage_idx).SurfaceR.GetUpperBound(0) Then
                                If Xcur < ds.Staging(0).S(stage_idx).SurfaceR(SEL_i - 1).X Or Xcur > ds.Staging(0).S(stage_idx).SurfaceR(SEL_i + 1).X Then Exit Select
                                ds.Staging(0).S(stage_idx).SurfaceR(SEL_i).X = Xcur
                                If ds.UseRightWall And ds.GetNumberOfWalls > 0 Then
                                    ds.StagesR(stage_idx).SurfaceL(SEL_i).X = ds.Staging(0).S(stage_idx).SurfaceR(SEL_i).X
                                    ds.StagesR(stage_idx).SurfaceL(SEL_i).Y = ds.Staging(0).S(stage_idx).SurfaceR(SEL_i).Y
                                End If
                            End If

                            ' Here the first right-surface point is the one limited vertically to
                            ' the active range of wall 0.
                            If SEL_i = 0 Then
                                MaxWallPressureY = ds.ReturnActiveWallTop(ds.Staging(0).MyWall, stage_idx, 0, True)
                                MinWallPressureY = ds.ReturnActiveWallBottom(ds.Staging(0).MyWall, stage_idx, 0, True)
                                If Zcur > MaxWallPressureY Or Zcur < MinWallPressureY Then
                                    Exit Select
                                End If
                            End If

                            ds.Staging(0).S(stage_idx).SurfaceR(SEL_i).Y = Zcur
                            If ds.UseRightWall And ds.GetNumberOfWalls > 0 Then ds.StagesR(stage_idx).SurfaceL(SEL_i).Y = ds.Staging(0).S(stage_idx).SurfaceR(SEL_i).Y
                            AdjustSurfaceLoads(ds, Project3D)

                            bb = True

                        Case SEL_ITEM_SUPPORT 'support moving
                            ' dhZ is the vertical offset between the release point and the point
                            ' where the support was grabbed. Only the relative move below (SEL_j =
                            ' 0) uses it.
                            dhZ = Zcur - Object_Z
                            ' A support with WallIndexEnd = -1 is edited according to the grip in
                            ' SEL_j. A support linked to a second wall can only be moved
                            ' vertically, in the range shared by both walls.
                            If ds.Supports(SEL_i).WallIndexEnd = -1 Then 'if the anchor is a free anchor (not connected to a wallanchor on the other side of the wall)

                                ' SEL_j tells which grip was dragged: -2 sets the angle, -1 sets
                                ' the free length, 0 shifts the support by dhZ, and 1 sets the
                                ' head elevation directly.
                                Select Case SEL_j
                                    Case -2 'support head changing angle
                                        ' A cursor exactly above or below the head gives no
                                        ' direction, so nothing changes.
                                        If Xcur = ds.Supports(SEL_i).X Then Exit Select
                                        If ds.Supports(SEL_i).Type = 4 Or ds.Supports(SEL_i).Type = 5 Then
                                            'DO NOTHING. ROTOR OR STRUT
                                        Else
                                            ' The head-to-cursor distance becomes the new total
                                            ' length, Lfree plus Lfix.
                                            ditemL = Math.Sqrt(Math.Pow((Xcur - ds.Supports(SEL_i).X), 2) + Math.Pow((Zcur - ds.Supports(SEL_i).Z), 2))

                                            ' The angle of the cursor relative to the head is
                                            ' turned by π and converted to degrees before it is
                                            ' stored in Angle.
                                            temp_s = FindAnglefromX(Xcur, Zcur, ds.Supports(SEL_i).X, ds.Supports(SEL_i).Z) - Math.PI
                                            temp_s *= 180 / Math.PI

                                            'distribute new length to the Lfree and Lfix
                                            dW = ds.Supports(SEL_i).Lfree + ds.Supports(SEL_i).Lfix
                                            ' Both lengths are scaled by the same ratio, so their
                                            ' proportion is kept. For example, Lfree=4 and Lfix=6
                                            ' with a new length of 15 give a ratio of 1.5, so the
                                            ' result is 6 and 9.
                                            ds.Supports(SEL_i).Lfree *= ditemL / dW
                                            ds.Supports(SEL_i).Lfix *= ditemL / dW


                                            ds.Supports(SEL_i).Angle = temp_s

                                            bb = True
                                        End If
                                    Case -1 'Support head moving horizontal to set anchor length
                                        If ds.Supports(SEL_i).Type = 4 Or ds.Supports(SEL_i).Type = 5 Then
                                            'DO NOTHING. ROTOR OR STRUT
                                        Else
                                            ' ditemL is the negated horizontal projection of the
                                            ' free length, and newL is the horizontal cursor
                                            ' offset from the head. Lfree is scaled so its
                                            ' projection reaches the cursor. For example, Lfree=10
                                            ' and Angle=150° give ditemL≈8.66. A cursor 4.33 to
                                            ' the right then gives Lfree=5.
                                            ditemL = -(ds.Supports(SEL_i).Lfree * Math.Cos((ds.Supports(SEL_i).Angle * Math.PI / 180)))
                                            newL = Xcur - ds.Supports(SEL_i).X
                                            ' With no horizontal projection, for example Lfree=0,
                                            ' the ratio cannot be formed, so the length is left
                                            ' unchanged.
                                            If ditemL <> 0 Then
                                                ds.Supports(SEL_i).Lfree = ds.Supports(SEL_i).Lfree * newL / ditemL
                                                ' A cursor on the opposite side makes the scaled
                                                ' length negative. The anchor is then turned round
                                                ' by 180° and kept in 0..360: 200° becomes 380°,
                                                ' which becomes 20°. The length is made positive
                                                ' again.
                                                If ds.Supports(SEL_i).Lfree < 0 Then
                                                    ds.Supports(SEL_i).Angle += 180
                                                    If (ds.Supports(SEL_i).Angle >= 360) Then ds.Supports(SEL_i).Angle -= 360
                                                    ds.Supports(SEL_i).Lfree = Math.Abs(ds.Supports(SEL_i).Lfree)
                                                End If

                                                ' Support lengths are rechecked against the stages
                                                ' after every length change, before the wall-linking
                                                ' test below.
                                                MOD_Stages.Recheck_SupportLengths(ds.Supports, ds.Staging(0).S, ds.ProjectInfo, ds, Project3D)
                                                ' A Type 1 support on wall 0, dragged onto wall 1
                                                ' while the right wall is in use, becomes linked.
                                                ' Lfree becomes the gap from wall 0's right face
                                                ' (X+W) to wall 1's X, so wall 0 at X=0 with W=1 and
                                                ' wall 1 at X=12 gives 11. From then on, the support
                                                ' is handled by the linked branch.
                                                If ds.Supports(SEL_i).Type = 1 And ds.UseRightWall And ds.Supports(SEL_i).WallIndex = 0 Then
                                                    temp_i = DetectWall(ds, Xcur, Zcur, True, True, stage_idx)
                                                    If temp_i = 1 Then
                                                        ds.Supports(SEL_i).Lfree = ds.Staging(temp_i).MyWall.X - ds.MyWall(ds.Supports(SEL_i).WallIndex).X - ds.MyWall(ds.Supports(SEL_i).WallIndex).W
                                                        ds.Supports(SEL_i).WallIndexEnd = temp_i
                                                    End If
                                                End If

                                            End If
                                            bb = True
                                        End If
                                    Case 0
                                        ' The range is taken from the wall the support sits on.
                                        ' For any WallIndex other than 0 or 1, the Double locals
                                        ' keep their default of 0, so only Z values that land
                                        ' exactly on 0 pass.
                                        Select Case ds.Supports(SEL_i).WallIndex
                                            Case 0
                                                MaxWallPressureY = ds.ReturnActiveWallTop(ds.Staging(0).MyWall, stage_idx, 0, True)
                                                MinWallPressureY = ds.ReturnActiveWallBottom(ds.Staging(0).MyWall, stage_idx, 0, True)
                                            Case 1
                                                MaxWallPressureY = ds.ReturnActiveWallTop(ds.Staging(1).MyWall, stage_idx, 1, True)
                                                MinWallPressureY = ds.ReturnActiveWallBottom(ds.Staging(1).MyWall, stage_idx, 1, True)
                                        End Select

                                        ' The shifted elevation must stay inside the range, or the
                                        ' support stays where it was.
                                        If ds.Supports(SEL_i).Z + dhZ <= MaxWallPressureY And ds.Supports(SEL_i).Z + dhZ >= MinWallPressureY Then
                                            ds.Supports(SEL_i).Z += dhZ
                                            bb = True
                                        End If
                                    Case 1 'Support head vertical
                                        Select Case ds.Supports(SEL_i).WallIndex
                                            Case 0
                                                MaxWallPressureY = ds.ReturnActiveWallTop(ds.Staging(0).MyWall, stage_idx, 0, True)
                                                MinWallPressureY = ds.ReturnActiveWallBottom(ds.Staging(0).MyWall, stage_idx, 0, True)
                                            Case 1
                                                MaxWallPressureY = ds.ReturnActiveWallTop(ds.Staging(1).MyWall, stage_idx, 1, True)
                                                MinWallPressureY = ds.ReturnActiveWallBottom(ds.Staging(1).MyWall, stage_idx, 1, True)
                                        End Select


                                        If Zcur <= MaxWallPressureY And Zcur >= MinWallPressureY Then
                                            ds.Supports(SEL_i).Z = Zcur
                                            bb = True
                                        End If
                                End Select
                                ' Waler beams are re-examined only when one of the grips above
                                ' actually changed the support.
                                If bb Then ds.ExamineWalerBeams(Project3D)
                            Else
                                ' A linked support must fit both walls, so the range is their
                                ' overlap: the lower top and the higher bottom. For example, wall
                                ' 0 from -12 to 0 and wall 1 from -15 to -1 allow -12 to -1.
                                MaxWallPressureY = ds.ReturnActiveWallTop(ds.Staging(0).MyWall, stage_idx, 0, True)
                                MinWallPressureY = ds.ReturnActiveWallBottom(ds.Staging(0).MyWall, stage_idx, 0, True)

                                MaxWallPressureY = Math.Min(MaxWallPressureY, ds.ReturnActiveWallTop(ds.Staging(1).MyWall, stage_idx, 1, True))
                                MinWallPressureY = Math.Max(MinWallPressureY, ds.ReturnActiveWallBottom(ds.Staging(1).MyWall, stage_idx, 1, True))

                                If Zcur <= MaxWallPressureY And Zcur >= MinWallPressureY Then
                                    ds.Supports(SEL_i).Z = Zcur
                                    bb = True
                                End If

                                If bb Then
                                    ds.ExamineWalerBeams(Project3D)
                                End If

                                ' Linked supports clear the selection here, including SEL_i and
                                ' SEL_j, whether or not Z was accepted.
                                SEL_T = SEL_ITEM_NOTHING
                                SEL_i = -1
                                SEL_j = -1

                            End If
                        Case SEL_ITEM_LINELOAD
                            ' A free line load may move sideways only to a position outside wall
                            ' 0's horizontal span from X to X+W. With X=0 and W=0.8, Xcur=0.5 is
                            ' rejected.
                            If Not ds.LineLoads(SEL_i).IsOnWall Then
                                If Xcur < ds.Staging(0).MyWall.X Or Xcur > ds.Staging(0).MyWall.X + ds.Staging(0).MyWall.W Then
                                    ds.LineLoads(SEL_i).X = Xcur
                                    bb = True
                                End If
                            End If

                            ' The elevation is written for every stage. On-wall loads are accepted
                            ' only inside the range of their wall, and that range is computed once
                            ' for the current stage.
                            For iDS = 0 To ds.Staging(0).S.Count - 1
                                If Not ds.LineLoads(SEL_i).IsOnWall Then
                                    ds.LineLoads(SEL_i).Z(iDS) = Zcur
                                Else
                                    Select Case ds.LineLoads(SEL_i).WallIndex
                                        Case 0
                                            MaxWallPressureY = ds.ReturnActiveWallTop(ds.Staging(0).MyWall, stage_idx, 0, True)
                                            MinWallPressureY = ds.ReturnActiveWallBottom(ds.Staging(0).MyWall, stage_idx, 0, True)
                                        Case 1
                                            MaxWallPressureY = ds.ReturnActiveWallTop(ds.Staging(1).MyWall, stage_idx, 1, True)
                                            MinWallPressureY = ds.ReturnActiveWallBottom(ds.Staging(1).MyWall, stage_idx, 1, True)
                                    End Select
                                    If Zcur <= MaxWallPressureY And Zcur >= MinWallPressureY Then
                                        ds.LineLoads(SEL_i).Z(iDS) = Zcur

                                    End If
                                End If
                            Next

                            AdjustSurfaceLoads(ds, Project3D)

                            bb = True
                        Case SEL_ITEM_SURFACELOAD

                            ' SEL_j selects which end point of the surcharge is moved. Surcharges
                            ' on a wall change only their elevation, and only inside that wall's
                            ' active range.
                            If ds.Surcharges(SEL_i).IsOnWall Then
                                Select Case ds.Surcharges(SEL_i).WallIndex
                                    Case 0
                                        MaxWallPressureY = ds.ReturnActiveWallTop(ds.Staging(0).MyWall, stage_idx, 0, True)
                                        MinWallPressureY = ds.ReturnActiveWallBottom(ds.Staging(0).MyWall, stage_idx, 0, True)
                                    Case 1
                                        MaxWallPressureY = ds.ReturnActiveWallTop(ds.Staging(1).MyWall, stage_idx, 1, True)
                                        MinWallPressureY = ds.ReturnActiveWallBottom(ds.Staging(1).MyWall, stage_idx, 1, True)
                                End Select
                                ' This check uses the active range of the wall given by
                                ' WallIndex.
                                If Zcur <= MaxWallPressureY And Zcur >= MinWallPressureY Then
                                    For iDS = 0 To ds.Staging(0).S.Count - 1
                                        ds.Surcharges(SEL_i).SetZ(SEL_j, Zcur, stage_idx)
                                    Next
                                End If
                            Else
                                If Not ds.UseRightWall Then
                                    ' Without a right wall, the side is judged from where the drag
                                    ' started (Object_X), and the point may move only on that same
                                    ' side of wall 0. A drag that started within the wall's width
                                    ' changes nothing.
                                    If Object_X < ds.Staging(0).MyWall.X Then 'LEFT WALL
                                        If Xcur < ds.Staging(0).MyWall.X Then

                                            ds.Surcharges(SEL_i).SetX(SEL_j, Xcur)
                                            ' After an end point moves, the two points are swapped
                                            ' when needed, so that X(0) stays the smaller
                                            ' coordinate.
                                            If ds.Surcharges(SEL_i).X(1) < ds.Surcharges(SEL_i).X(0) Then Swap_Surcharge_Points(ds.Surcharges(SEL_i))

                                            For iDS = 0 To ds.Staging(0).S.Count - 1
                                                ds.Surcharges(SEL_i).SetZ(SEL_j, Zcur, stage_idx)
                                            Next
                                        Else
                                            'DO NOTHING
                                        End If
                                    ElseIf Object_X > ds.Staging(0).MyWall.X + ds.Staging(0).MyWall.W Then 'RIGHT WALL
                                        If Xcur > ds.Staging(0).MyWall.X + ds.Staging(0).MyWall.W Then
                                            ds.Surcharges(SEL_i).SetX(SEL_j, Xcur)
                                            If ds.Surcharges(SEL_i).X(1) < ds.Surcharges(SEL_i).X(0) Then Swap_Surcharge_Points(ds.Surcharges(SEL_i))

                                            For iDS = 0 To ds.Staging(0).S.Count - 1

                                                ds.Surcharges(SEL_i).SetZ(SEL_j, Zcur, stage_idx)
                                            Next
                                        End If

                                    Else 'NO WALL
                                        'DO NOTHING
                                    End If
                                Else 'RIGHT AND LEFT WALL
                                    If Object_X < ds.Staging(0).MyWall.X Then 'LEFT WALL
                                        If Xcur < ds.Staging(0).MyWall.X Then

                                            ds.Surcharges(SEL_i).SetX(SEL_j, Xcur)

                                            If ds.Surcharges(SEL_i).X(1) < ds.Surcharges(SEL_i).X(0) Then Swap_Surcharge_Points(ds.Surcharges(SEL_i))

                                            For iDS = 0 To ds.Staging(0).S.Count - 1
                                                ds.Surcharges(SEL_i).SetZ(SEL_j, Zcur, stage_idx)

                                            Next
                                        Else 'DO NOTHING
                                        End If
                                    Else
                                        ' With a right wall, a surcharge grabbed between the first
                                        ' and last right-surface points of wall 0 must stay within
                                        ' that span. Any other surcharge must stay at or right of
                                        ' the first right-surface point of StagesR.
                                        If ds.Staging(0).S(stage_idx).SurfaceR(0).X < Object_X And Object_X < ds.Staging(0).S(stage_idx).SurfaceR(ds.Staging(0).S(stage_idx).SurfaceR.GetUpperBound(0)).X Then '/right wall slant
                                            If Xcur > ds.Staging(0).S(stage_idx).SurfaceR(ds.Staging(0).S(stage_idx).SurfaceR.GetUpperBound(0)).X Or Xcur < ds.Staging(0).S(stage_idx).SurfaceR(0).X Then Exit Select

                                            ds.Surcharges(SEL_i).SetX(SEL_j, Xcur)
                                            If ds.Surcharges(SEL_i).X(1) < ds.Surcharges(SEL_i).X(0) Then Swap_Surcharge_Points(ds.Surcharges(SEL_i))

                                            For iDS = 0 To ds.Staging(0).S.Count - 1
                                                ds.Surcharges(SEL_i).SetZ(SEL_j, Zcur, stage_idx)
                                            Next
                                        Else 'Right wall is with the waler beams
                                            If Xcur < ds.StagesR(stage_idx).SurfaceR(0).X Then Exit Select

                                            ds.Surcharges(SEL_i).SetX(SEL_j, Xcur)
                                            If ds.Surcharges(SEL_i).X(1) < ds.Surcharges(SEL_i).X(0) Then Swap_Surcharge_Points(ds.Surcharges(SEL_i))

                                            For iDS = 0 To ds.Staging(0).S.Count - 1
                                                ds.Surcharges(SEL_i).SetZ(SEL_j, Zcur, stage_idx)
                                            Next
                                        End If
                                    End If
                                End If

                            End If

                            ' Surface loads are rebuilt for every surcharge release, even when the
                            ' point was rejected, and bb is set regardless.
                            AdjustSurfaceLoads(ds, Project3D)

                            bb = True
                        Case SEL_ITEM_GROUNDWATER
                            ' SEL_j < 0 sets the level Z of water entry SEL_i. For entry 1, entry
                            ' 0's Zexc follows as well, so both sides of the first wall share one
                            ' level. SEL_j = 0 leaves the water unchanged in this mode.
                            If SEL_j < 0 Then
                                If SEL_i = 0 Then
                                    ds.Water(SEL_i, stage_idx).Z = Zcur
                                    ds.Water(SEL_i, stage_idx).Type = 2
                                    bb = True
                                ElseIf SEL_i = 1 Then
                                    ds.Water(SEL_i, stage_idx).Z = Zcur
                                    ds.Water(SEL_i, stage_idx).Type = 2
                                    bb = True
                                End If
                                If SEL_i = 1 Then
                                    ds.Water(0, stage_idx).Zexc = Zcur
                                    ds.Water(0, stage_idx).Type = 2
                                    bb = True
                                End If

                            ElseIf SEL_j > 0 Then
                                ds.Water(SEL_i, stage_idx).Zexc = Zcur
                                ds.Water(SEL_i, stage_idx).Type = 2
                                bb = True
                                If ds.GetNumberOfWalls > 0 And SEL_i > 0 Then
                                    ds.Water(SEL_i - 1, stage_idx).Zexc = Zcur
                                    ds.Water(SEL_i - 1, stage_idx).Type = 2
                                    ds.Water(SEL_i, stage_idx).Z = Zcur
                                    ds.Water(SEL_i, stage_idx).Type = 2
                                End If
                                If ds.GetNumberOfWalls > 0 And SEL_i = 1 Then
                                    ds.Water(0, stage_idx).Type = 2
                                End If
                            End If

                            ' When walls are not used, every staging from 0 up to GetNumberOfWalls
                            ' inclusive gets both levels set to Zcur for the current stage.
                            If ds.DontUseWalls Then
                                For i = 0 To ds.GetNumberOfWalls
                                    ds.Staging(i).S(stage_idx).Water.Z = Zcur
                                    ds.Staging(i).S(stage_idx).Water.Zexc = Zcur
                                    ds.Staging(i).S(stage_idx).Water.Type = 2
                                Next
                            End If
                        Case SEL_ITEM_BORING
                            ' Only the boring's X is moved, and bb stays False, so the linked
                            ' sections are not re-examined for this case.
                            Project3D.Borings(ds.BoringIndex).X = Xcur
                        Case SEL_ITEM_MOMENT
                            Select Case ds.MomentLoads(SEL_i).WallIndex
                                Case 0
                                    MaxWallPressureY = ds.ReturnActiveWallTop(ds.Staging(0).MyWall, stage_idx, 0, True)
                                    MinWallPressureY = ds.ReturnActiveWallBottom(ds.Staging(0).MyWall, stage_idx, 0, True)
                                Case 1
                                    MaxWallPressureY = ds.ReturnActiveWallTop(ds.Staging(1).MyWall, stage_idx, 1, True)
                                    MinWallPressureY = ds.ReturnActiveWallBottom(ds.Staging(1).MyWall, stage_idx, 1, True)
                            End Select

                            ' An out-of-range elevation is ignored, but bb is still set, so links
                            ' are re-examined anyway. Prescribed loads below behave the same way.
                            If Zcur <= MaxWallPressureY And Zcur >= MinWallPressureY Then ds.MomentLoads(SEL_i).Z = Zcur
                            bb = True
                        Case SEL_ITEM_PRESCRIBED

                            Select Case ds.PrescribedLoads(SEL_i).WallIndex
                                Case 0
                                    MaxWallPressureY = ds.ReturnActiveWallTop(ds.Staging(0).MyWall, stage_idx, 0, True)
                                    MinWallPressureY = ds.ReturnActiveWallBottom(ds.Staging(0).MyWall, stage_idx, 0, True)
                                Case 1
                                    MaxWallPressureY = ds.ReturnActiveWallTop(ds.Staging(1).MyWall, stage_idx, 1, True)
                                    MinWallPressureY = ds.ReturnActiveWallBottom(ds.Staging(1).MyWall, stage_idx, 1, True)
                            End Select

                            If Zcur <= MaxWallPressureY And Zcur >= MinWallPressureY Then ds.PrescribedLoads(SEL_i).Z = Zcur


                            bb = True

                    End Select

                    ' Changes are propagated from the parent section to the sections linked to it.
                    If bb Then
                        ExamineAllLinks(DSpar, Project3D.DesignSections)
                    End If
                    ' The redraw happens here only once per release. The tail below then finds
                    ' Object_Dragging False and does not redraw again.
                    If Object_Dragging Then
                        Object_Dragging = False
                        DrawRoutines123()
                    End If

                    SEL_T = SEL_ITEM_NOTHING
                End If
            Catch ex As Exception
                ' Any exception is shown as text. The shared tail below still runs afterwards.
                MsgBox(ex.ToString())
            End Try
        Else
            ' Outside "PushSelect", only an active drag of a surface line or groundwater is
            ' committed. The project and its linked sections are backed up before any geometry is
            ' replaced.
            If Object_Dragging Then
                Select Case SEL_T
                    Case SEL_ITEM_LEFTSURFACE
                        MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, DSpar))
                        ' tempSurfaceLine holds the dragged line, and PassToDpoints writes it into
                        ' the target point array.
                        tempSurfaceLine.PassToDpoints(ds.Staging(0).S(stage_idx).SurfaceL)
                        bb = True
                    Case SEL_ITEM_RIGHTSURFACE
                        MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, DSpar))
                        ' Without walls, or for SEL_N <= 0, the line goes to wall 0's right
                        ' surface. Otherwise it goes to staging SEL_N's right surface and, if one
                        ' exists, the next staging's left surface, so shared ground matches. With
                        ' 2 walls and SEL_N=1, this means Staging(1).SurfaceR and
                        ' Staging(2).SurfaceL.
                        If ds.GetNumberOfWalls = 0 Then
                            tempSurfaceLine.PassToDpoints(ds.Staging(0).S(stage_idx).SurfaceR)
                        Else
                            If SEL_N <= 0 Then
                                tempSurfaceLine.PassToDpoints(ds.Staging(0).S(stage_idx).SurfaceR)
                            Else
                                tempSurfaceLine.PassToDpoints(ds.Staging(SEL_N).S(stage_idx).SurfaceR)
                                If SEL_N + 1 <= ds.GetNumberOfWalls Then
                                    tempSurfaceLine.PassToDpoints(ds.Staging(SEL_N + 1).S(stage_idx).SurfaceL)
                                End If

                            End If
                        End If
                        bb = True
                    Case SEL_ITEM_CENTERSURFACE
                        MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, DSpar))
                        ' The centre line is written to both wall 0's right surface and the left
                        ' surface of StagesR, keeping the two identical.
                        tempSurfaceLine.PassToDpoints(ds.Staging(0).S(stage_idx).SurfaceR)
                        tempSurfaceLine.PassToDpoints(ds.StagesR(stage_idx).SurfaceL)
                        bb = True
                    Case SEL_ITEM_GROUNDWATER
                        MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, DSpar))
                        ' A custom water surface takes the whole dragged line. Otherwise a single
                        ' level from PointSelectY(1) is applied according to SEL_j.
                        If ds.Water(0, stage_idx).UseCustomSurface Then
                            tempSurfaceLine.Copy(tempSurfaceLine, ds.Water(0, stage_idx).CustomSurface)
                        Else
                            Select Case SEL_j
                                Case -1
                                    If ds.GetNumberOfWalls = 0 Then
                                        ds.Water(0, stage_idx).Z = PointSelectY(1)
                                    Else
                                        ' With walls, entry SEL_i gets the level, and its Zexc is
                                        ' copied from Z only when SEL_i is 2 or more.
                                        If SEL_i >= 0 Then

                                            ds.Water(SEL_i, stage_idx).Z = PointSelectY(1)
                                            If (SEL_i - 1) > 0 Then
                                                ds.Water(SEL_i, stage_idx).Zexc = ds.Water(SEL_i, stage_idx).Z
                                            End If

                                        End If

                                    End If


                                ' The excavation-side level of entry 0 and the level of entry 1
                                ' are kept equal.
                                Case 0
                                    ds.Water(0, stage_idx).Zexc = PointSelectY(1)
                                    ds.Water(1, stage_idx).Z = PointSelectY(1)
                                Case 1
                                    ' With walls, the next entry's Z follows this entry's Zexc
                                    ' only if a next entry exists (SEL_i < GetNumberOfWalls).
                                    If ds.GetNumberOfWalls > 0 Then
                                        ds.Water(SEL_i, stage_idx).Zexc = PointSelectY(1)
                                        If SEL_i < ds.GetNumberOfWalls Then
                                            ds.Water(SEL_i + 1, stage_idx).Z = PointSelectY(1)
                                        End If
                                    Else

                                        ds.Water(0, stage_idx).Zexc = PointSelectY(1)

                                    End If

                            End Select
                        End If
                        bb = True
                End Select

                ' A committed drag clears the selection, resets this section's results, rechecks
                ' stages and items from stage 0, propagates to linked sections, and repaints the
                ' parent form.
                If bb Then
                    SEL_T = SEL_ITEM_NOTHING
                    ResetCalculatedDesignSection(ds, False)
                    Recheck_StagesAndItems(ds, 0, Project3D)
                    ExamineAllLinks(DSpar, Project3D.DesignSections)
                    ParentForm.Invalidate()

                End If
            End If


        End If
        ' This tail runs for both branches: the press time is cleared, any drag still active is
        ' cancelled with a redraw, and MyTimer is always stopped.
        TimeMousePressed = 0
        If Object_Dragging Then
            SEL_i = -1
            SEL_T = SEL_ITEM_NOTHING
            Object_Dragging = False
            DrawRoutines123()
        End If
        Object_Dragging = False
        MyTimer.Stop()
    End Sub
End Class
End Namespace
