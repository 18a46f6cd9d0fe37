' Handles mouse release in the plan view, switches the active construction stage, and draws
' temporary previews for whichever drawing command is running. On release, a pending drag of a
' building footing, a standalone footing or a boring is finished by converting the pixel position
' to model coordinates and writing it to Project3D. Calculation results may be reset, and building
' loads may be recalculated, after the user confirms. The code shares selection state (SEL_T,
' SEL_N, SEL_i, Sel_j, Object_Dragging), click counts and cursor coordinates with the rest of the
' class. Mouse-up clears the drag state, and the paint path reads ClickIs, MyXcur and MyYcur to
' draw rubber-band previews.
Imports System.Drawing.Drawing2D
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.ModBorings
Imports DEEPEX2014.MOD_Footings
Imports DEEPEX2014.MOD_DeepCalculator
Imports DEEPEX2014.MOD_RC_Slab
Imports DEEPEX2014.MOD_SubwayAlignment
Imports DEEPEX2014.MOD_Buildings
Imports DEEPEX2014.MOD_Anchors3D
Imports DEEPEX2014.MOD_Struts3D
Imports DEEPEX2014.MOD_DrawDeepEX2D
Imports DEEPEX2014.MODprojectInfo
Imports DeepExCloud

Namespace DEEPEX2014
Partial Public Class FRM_DrawPlanNew
    Inherits System.Windows.Forms.UserControl

    Private MouseCur As Point

    ''' <summary>
    ''' Pixels per model unit, used by mouse-up to turn pixel offsets into model distances.
    ''' </summary>
    Private SCLP As Double

    Dim myG As GraphSetting

    ''' <summary>
    ''' Cursor position in model coordinates; the strut, anchor, subway, station and pile previews
    ''' follow it.
    ''' </summary>
    Private MyXcur As Double
    Private MyYcur As Double

    ''' <summary>
    ''' Index into Project3D.DesignSections that selects the section used for result resets, load
    ''' recalculation and previews.
    ''' </summary>
    Private nSectionCur As Integer
    Private iStage As Integer

    ''' <summary>
    ''' Cursor coordinates used to place the temporary footing and the free end of the
    ''' design-section move line.
    ''' </summary>
    Private Xcur As Double
    Private Ycur As Double

    ''' <summary>
    ''' Number of clicks made so far in the active command; most previews draw only when it is above
    ''' zero, and strut or anchor previews only when it equals one.
    ''' </summary>
    Private ClickIs As Integer
    ''' <summary>
    ''' Points clicked so far, passed to DrawExcavate to outline the uniform area load being drawn.
    ''' </summary>
    Private MyClickedX() As Double
    Private MyClickedY() As Double
    ''' <summary>
    ''' While True, a stage change skips regenerating the 3D view item limits.
    ''' </summary>
    Private SetFirstTimeG As Boolean

    ''' <summary>
    ''' When True, mouse-up also clears the selection type and restores the map's drag button, and
    ''' the map-region preview becomes reachable.
    ''' </summary>
    Private IsGMAP As Boolean

    ''' <summary>
    ''' Value of SEL_T meaning a design section is selected; the design-section move preview checks
    ''' for it.
    ''' </summary>
    Public Const SEL_ITEM_DESIGNSECTION As Integer = 29

    Private tempSubwayLineIsVisible As Boolean

    ''' <summary>
    ''' Completes a drag when the button is released, then always stops the press timer and resets
    ''' the cursor; any exception from the drag handling is swallowed.
    ''' </summary>
    Private Sub FRM_DrawPlan_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp, GMP.MouseUp
        Dim ForCalctemp As Integer
        MouseCur.X = e.X
        MouseCur.Y = e.Y

        ' Screen Y grows downward, so Y is subtracted from Ymax. Example: Xmin=100, MyXo=50,
        ' SCLP=2 and e.X=250 give X=100+200/2=200; Ymax=80, MyYo=20 and e.Y=120 give
        ' Y=80-100/2=30.
        Dim Xclicked As Double = myG.Xmin + (e.X - MyXo) / SCLP
        Dim Yclicked As Double = myG.Ymax - (e.Y - MyYo) / SCLP
        Dim MS As String
        Dim Ans As Integer
        Try
            ' Point and subway-line selections are cleared on every release, whether or not a drag
            ' was active.
            selectedpoint = -1
            selectedsubwayline = -1
            If Object_Dragging Then
                Dim X1 As Double
                Dim Y1 As Double
                ' SEL_T picks the dragged item: 0 is a building footing, 1 is a standalone footing
                ' and 2 is a boring.
                Select Case SEL_T
                    Case 0
                        ' The old position is kept so the follow-up work runs only if the footing
                        ' actually moved.
                        X1 = Project3D.Buildings(SEL_N).Foot(SEL_i, Sel_j).x
                        Y1 = Project3D.Buildings(SEL_N).Foot(SEL_i, Sel_j).y
                        ' With results present, the user must confirm; declining exits the Select
                        ' and leaves the footing where it was.
                        If IsCalculated Then
                            MS = "This action will reset all calculation results." & vbCrLf
                            MS = MS & "Do you want to proceed?"
                            Beep()
                            Ans = MsgBox(MS, MsgBoxStyle.YesNo, MyProgName & ": WARNING")
                            If Ans <> MsgBoxResult.Yes Then
                                Exit Select
                            Else
                                IsCalculated = False
                                ' Results are reset from the stage-0 soil data of the current
                                ' design section.
                                ResetCalculated(Project3D.DesignSections(nSectionCur).Staging(0).S, 0, True)
                                Project3D.Buildings(SEL_N).Foot(SEL_i, Sel_j).x = Xclicked
                                Project3D.Buildings(SEL_N).Foot(SEL_i, Sel_j).y = Yclicked
                            End If
                        End If
                        ' Runs whether or not results existed; after a confirmed reset the same
                        ' coordinates are simply written again.
                        Project3D.Buildings(SEL_N).Foot(SEL_i, Sel_j).x = Xclicked
                        Project3D.Buildings(SEL_N).Foot(SEL_i, Sel_j).y = Yclicked
                        Project3D.Buildings(SEL_N).ShortVersion = False
                        ' Or evaluates both comparisons; a change in either coordinate triggers
                        ' the move, the mat regeneration and the load prompt.
                        If X1 <> Project3D.Buildings(SEL_N).Foot(SEL_i, Sel_j).x Or Y1 <> Project3D.Buildings(SEL_N).Foot(SEL_i, Sel_j).y Then
                            Try
                                ' Failures here and in mat regeneration are ignored so that the
                                ' load prompt still appears.
                                Project3D.Buildings(SEL_N).MoveBuilding_Footing(SEL_i, Sel_j)
                            Catch ex As Exception
                            End Try
                            Try
                                ' The base mat is regenerated only for buildings that use a base
                                ' slab.
                                If Project3D.Buildings(SEL_N).UseBaseSlab Then Project3D.Buildings(SEL_N).GenerateBuildingMat(True, Project3D)
                            Catch ex As Exception
                            End Try

                            Try
                                MS = "Building footing moved. Building loads should be recalculated." & vbCrLf
                                MS = MS & "Do you want to recalculate building loads (recommended)?" & vbCrLf
                                ' The load shown is the footing's value at the design section's
                                ' current stage, rounded to two decimals.
                                MS = MS & "Current footing load of " & Math.Round(Project3D.Buildings(SEL_N).Foot(SEL_i, Sel_j).P(Project3D.DesignSections(nSectionCur).StageCur), 2) & " will be changed."
                                Ans = MsgBox(MS, MsgBoxStyle.YesNo, MyProgName & ": Recalculate building loads")
                                If Ans = MsgBoxResult.Yes Then
                                    Try
                                        Dim isItAroundDS = True
                                        ' Loads are recalculated over all stages of the current
                                        ' design section; errors are reported to the user instead
                                        ' of being swallowed.
                                        Project3D.Buildings(SEL_N).Calc_LoadsGenMat(Project3D, Project3D.DesignSections(nSectionCur).GetNumberOfStages, Project3D.GeneralInfo, isItAroundDS)
                                    Catch ex As Exception
                                        ForCalctemp = ForCalctemp
                                        MsgBox("Building loads could not be recalculated." & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, MyProgName & ": ERROR")
                                    End Try
                                End If
                            Catch ex As Exception
                            End Try
                        End If
                    ' A standalone footing asks for the same confirmation as a building footing
                    ' but triggers no load recalculation.
                    Case 1
                        If IsCalculated Then
                            MS = "This action will reset all calculation results." & vbCrLf
                            MS = MS & "Do you want to proceed?"
                            Beep()
                            Ans = MsgBox(MS, MsgBoxStyle.YesNo, MyProgName & ":  WARNING")
                            If Ans <> MsgBoxResult.Yes Then
                                Exit Select
                            Else
                                IsCalculated = False
                                ResetCalculated(Project3D.DesignSections(nSectionCur).Staging(0).S, 0, True)
                            End If
                        End If
                        Project3D.Footings(SEL_N).x = Xclicked
                        Project3D.Footings(SEL_N).y = Yclicked
                    ' A boring move is confirmed every time and does not touch calculation
                    ' results.
                    Case 2 'works Fine
                        MS = "Would you like to move boring " & Project3D.Borings(SEL_N).Name
                        Ans = MsgBox(MS, MsgBoxStyle.YesNo, MyProgName & ":  WARNING")
                        If Ans = MsgBoxResult.Yes Then
                            Project3D.Borings(SEL_N).X = Xclicked
                            Project3D.Borings(SEL_N).Y = Yclicked
                        End If
                End Select
                ' The drag state is cleared when the Select finishes, also after an Exit Select
                ' above.
                Object_Dragging = False
                ' PictureBox1 is hidden and SEL_T is set to -1, so no item stays selected for
                ' dragging.
                PictureBox1.Visible = False
                SEL_T = -1
            End If
        Catch ex As Exception
        End Try

        MyTimer.Stop()
        TimeMousePressed = 0
        If IsGMAP Then
            SEL_T = -1
            ' If the map's drag button was switched to the right button, it is restored to the
            ' left and the cursor goes back to default.
            If GMP.DragButton = Windows.Forms.MouseButtons.Right Then
                GMP.DragButton = Windows.Forms.MouseButtons.Left
                GMP.Cursor = System.Windows.Forms.Cursors.Default

            End If
        End If
        Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Draws a 75x75 red disc crossed by white diagonals at the top-left of g1. Because white is
    ''' colour-keyed, the corners and the cross lines come out transparent. Every GDI object created
    ''' here is disposed.
    ''' </summary>
    Private Sub Drag_OnPaint(ByRef g1 As Graphics)
        Dim graph As Bitmap = New Bitmap(75, 75)
        Dim G = Graphics.FromImage(graph)
        G.Clear(Color.White)
        Dim br As New SolidBrush(Color.Red)
        G.FillEllipse(br, New Rectangle(0, 0, graph.Width, graph.Width))
        br.Dispose()
        Dim pn As New Pen(Color.White)
        G.DrawLine(pn, 0, 0, graph.Width, graph.Width)
        G.DrawLine(pn, graph.Width, 0, 0, graph.Width)
        pn.Dispose()
        G.Dispose()

        Dim imageattr As Imaging.ImageAttributes = New Imaging.ImageAttributes
        ' A key range from white to white makes exactly white pixels transparent.
        imageattr.SetColorKey(Color.White, Color.White)

        Dim dest As System.Drawing.Rectangle = New Rectangle(0, 0, graph.Width, graph.Height)
        g1.DrawImage(graph, dest, 0, 0, graph.Width, graph.Height, GraphicsUnit.Pixel, imageattr)
        imageattr.Dispose()
        graph.Dispose()
    End Sub

    ''' <summary>
    ''' Handles both tab events, so one tab change can run this twice; the steps give the same
    ''' result on a repeat run.
    ''' </summary>
    Sub TBStages_IndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TBC_Stages.SelectedIndexChanged, TBC_Stages.TabIndexChanged
        Try
            Dim index As Integer = TBC_Stages.SelectedIndex
            ' SelectedIndex is -1 when no tab is selected.
            If index < 0 Then Exit Sub
            iStage = index
            Project3D.StageNumber = iStage
            ' Stage levels are rebuilt when the list is too short for the index, for example
            ' Count=3 and index=3, and the view limits are flagged for regeneration.
            If iStage > Project3D.LowestStageLevels.Count - 1 Then
                Project3D.RegenLowestStageLevels()
                Project3D.RegenViewLimitsNow = True
            End If

            If Not SetFirstTimeG Then
                ' A ScaleX above zero shows that the graph settings hold a usable scale.
                If myG.ScaleX > 0 Then Project3D.GenerateListOf3DviewItemsLimits(iStage, myG)
            End If
            Me.Invalidate()
        Catch ex As Exception
        End Try
    End Sub

#Region "DrawingTemporaryItems"

    ''' <summary>
    ''' Draws the preview for the active command during paint. Only the first matching branch runs,
    ''' so the order of the checks decides which preview wins. The footing branch uses the Xo and Yo
    ''' parameters, while the other branches use the MyXo and MyYo fields.
    ''' </summary>
    Private Sub DrawTemporaryItems(ByRef g As Graphics, ByRef DS As DesignSection, ByRef MyN As Integer, MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCLLOAD As Double, ByRef SCLlineLOAD As Double, ByRef P3 As Project3D_Deep)
        If DeepCommandManager.IsActive("PushAddFooting") Then
            Try
                TempFootingLoad_DrawPlan(g, DS, MyN, MyG, Xo, Yo, SCLlineLOAD)
            Catch ex As Exception
                ' If the footing preview throws, tempFooting is rebuilt with defaults and this
                ' paint skips the preview.
                TempFooting_Redim()
            End Try
        ElseIf DeepCommandManager.IsActive("PushAddUniformAreaLoad") Then
            ' The clicked outline is always drawn; the dashed segment to the cursor appears only
            ' after a click.
            DrawDeepEX2D.DrawExcavate(g, MyClickedX, MyClickedY, MyN, MyXo, MyYo, MyG, P3.DesignSections(nSectionCur).MyInfo, P3.DesignSections(nSectionCur), Color.Black)
            If ClickIs > 0 And tempLineIsVisible Then
                Dim P As New Pen(Drawing.Color.Red, 2)
                P.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
                tempLINE.Draw(g, MyXo, MyYo, MyG, P)
                P.Dispose()
            End If
        ElseIf DeepCommandManager.IsActive("PushAddStrut3D") Or DeepCommandManager.IsActive("PushAddRaker3D") Or DeepCommandManager.IsActive("PushAddStrut") Or DeepCommandManager.IsActive("PushDrawStrutSplayConfig") Then
            ' After the first click, the second end of the strut follows the cursor.
            If ClickIs = 1 Then
                Dim SCL = MyG.ScaleX
                ' The plan scale is multiplied by the unit conversion factor ConvDX.
                Dim SCLX = SCL * Project3D.GeneralInfo.ConvDX
                Dim nd1 = New NODE(False)
                nd1.X = MyXcur
                nd1.Y = MyYcur
                tempStrut3D.IsActive(0) = True
                tempStrut3D.DrawPlan_3DStrut_Temporary(g, P3.NODES, MyG, P3.DesignSections(nSectionCur).MyInfo, MyXo, MyYo, SCL, SCLX, 0, 0, False, P3.WaleSegments, nd1, P3)
            End If
        ElseIf DeepCommandManager.IsActive("PushAddAnchor3D") Or DeepCommandManager.IsActive("PushAddTieback") Then
            If ClickIs = 1 Then
                tempAnchor3D.IsActive(0) = True
                tempAnchor3D.DrawPlan_TEMP(g, P3.Tiebacks, P3.DesignSections, P3.NODES, 0, P3.WaleSegments, 0, MyXo, MyYo, MyG, P3.DesignSections(nSectionCur).MyInfo, MyXcur, MyYcur, P3)
            End If
        ElseIf DeepCommandManager.IsActive("PushAddWaleStrutConfig3D") Then
            DrawPlanTempWaleSeg(g, MyG, ClickIs, P3)
        ElseIf DeepCommandManager.IsActive("PushDrawPerimeter3D") Or DeepCommandManager.IsActive("PushAddTunnel3D") Or DeepCommandManager.IsActive("PushDrawWallSegment3D") Or DeepCommandManager.IsActive("PushDraw2DDesignsSection") Or DeepCommandManager.IsActive("PushMovePlan") Or DeepCommandManager.IsActive("PushDrawCrossSection") Or DeepCommandManager.IsActive("PushDrawEmbankmentAlignment") Or DeepCommandManager.IsActive("PushSubwayOptDrawRegion") Or DeepCommandManager.IsActive("PushMoveRoads") Or DeepCommandManager.IsActive("PushDrawBasementWall") Then
            If ClickIs > 0 And tempLineIsVisible Then
                Dim P As New Pen(Drawing.Color.Red, 2)
                P.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
                tempLINE.Draw(g, MyXo, MyYo, MyG, P)
                P.Dispose()
            End If
        ElseIf DeepCommandManager.IsActive("PushMoveDesignSection") Then
            If SEL_i >= 0 And SEL_T = SEL_ITEM_DESIGNSECTION Then
                If ClickIs > 0 And tempLineIsVisible Then
                    Dim P As New Pen(Drawing.Color.Red, 2)
                    P.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
                    ' The line's end point is moved to the cursor before drawing, so the move
                    ' vector tracks the mouse.
                    tempLINE.PT(1) = New Dpoint With {.X = Xcur, .Y = Ycur}
                    tempLINE.Draw(g, MyXo, MyYo, MyG, P)
                    P.Dispose()
                End If
            End If
        ElseIf DeepCommandManager.IsActive("PushDrawSubwayAllignment") Or DeepCommandManager.IsActive("PushDrawUtilityAllignment") Then
            ' The cursor point is added to the alignment, drawn and then removed, so the stored
            ' alignment is unchanged after paint; SubwayX and SubwayY are left at the cursor
            ' position.
            If ClickIs > 0 And tempSubwayLineIsVisible Then
                Dim testing As New Node3D
                testing.X = MyXcur
                testing.Y = MyYcur
                testing.Z = SubwayZ
                testing.X = MyXcur
                SubwayX = testing.X
                testing.Y = MyYcur
                SubwayY = testing.Y
                testing.Z = SubwayZ
                If showpoints Then
                    ShowxyzAxis(SubwayX, SubwayY, SubwayZ)
                End If

                SubPoints = ClickIs
                TempSubwayLine.AddPoint(testing, alignmenttype)
                Try
                    Dim P As New Pen(Drawing.Color.Red, 2)

                    P.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
                    TempSubwayLine.Draw(g, MyG, P, selectedpoint, MyXo, MyYo)
                    P.Dispose()
                Catch ex As Exception
                End Try
                ' Runs even when drawing fails, because the inner Try catches the error.
                TempSubwayLine.removeLastPoint()

            End If
        ElseIf DeepCommandManager.IsActive("PushDrawSubwayStationAtLine") Then
            ' Same add, draw and remove pattern as the alignment, applied to the station at the
            ' cursor.
            If ClickIs > 0 Then
                Dim tempstation_At_Site As New Node3D
                tempstation_At_Site.X = MyXcur
                tempstation_At_Site.Y = MyYcur
                tempstation_At_Site.Z = SubwayZ
                tempStation.AddPoint(tempstation_At_Site, alignmenttype)
                tempStation.Draw(g, MyG, Color.BlueViolet)

                tempStation.removeLastPoint()
            End If
        ElseIf DeepCommandManager.IsActive("PushDrawPinPile3D") Then
            ' The pile preview follows the cursor with no click needed.
            tempPILE.MyPile.MyPile.X = MyXcur
            tempPILE.MyPile.MyPile.Y = MyYcur
            tempPILE.Draw(g, MyG, 0, MyXo, MyYo, P3.GeneralInfo, P3, 0, False)
        ElseIf IsGMAP Then
            ' Reached only when no command above matched and the map view is active.
            If DeepCommandManager.IsActive("PushDrawMapRegion") Then
                If ClickIs > 0 And tempLineIsVisible Then
                    Dim P As New Pen(Drawing.Color.Red, 2)
                    P.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
                    tempLINE.Draw(g, MyXo, MyYo, MyG, P)
                    P.Dispose()
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Resets tempFooting to defaults at the cursor X, at the surface level, with the next footing
    ''' number.
    ''' </summary>
    Private Sub TempFooting_Redim()
        Dim NumOfStages As Integer = Project3D.DesignSections(nSectionCur).GetNumberOfStages()
        Dim NumOfWalls As Integer = Project3D.DesignSections(nSectionCur).GetNumberOfWalls()
        ' FN becomes Footings.Count; for example, 4 existing footings give FN=4.
        Dim FN As Integer = Project3D.Footings.Count - 1
        FN += 1
        ' The height comes from the first surface point of stage-0 soil in the current design
        ' section.
        Dim yw = Project3D.DesignSections(nSectionCur).Staging(0).S(0).SurfaceL(0).Y
        If Project3D.DesignSections(nSectionCur).UseRightWall = False Then
            tempFooting.SetDefault(Xcur, yw, FN, 0, Project3D.DesignSections(nSectionCur).Staging(0).S, Project3D.GeneralInfo.UnitSystem, Project3D.DesignSections(nSectionCur).Staging(0).MyWall, Project3D.DesignSections(nSectionCur).GetNumberOfStages, Project3D)
        Else
            ' With a right wall, a cursor at or left of the wall X of Staging(NumOfWalls) uses
            ' stage-0 soil and wall, and otherwise Staging(1).
            If Xcur <= Project3D.DesignSections(nSectionCur).Staging(NumOfWalls).MyWall.X Then
                tempFooting.SetDefault(Xcur, yw, FN, 0, Project3D.DesignSections(nSectionCur).Staging(0).S, Project3D.GeneralInfo.UnitSystem, Project3D.DesignSections(nSectionCur).Staging(0).MyWall, Project3D.DesignSections(nSectionCur).GetNumberOfStages, Project3D)
            Else
                tempFooting.SetDefault(Xcur, yw, FN, 0, Project3D.DesignSections(nSectionCur).Staging(1).S, Project3D.GeneralInfo.UnitSystem, Project3D.DesignSections(nSectionCur).Staging(1).MyWall, Project3D.DesignSections(nSectionCur).GetNumberOfStages, Project3D)
            End If


        End If



    End Sub

    ''' <summary>
    ''' Moves the temporary footing to the cursor and draws it in light gray at the plan scale;
    ''' SCLLOAD receives the line-load scale from the caller.
    ''' </summary>
    Private Sub TempFootingLoad_DrawPlan(ByRef g As Graphics, ByRef DS As DesignSection, ByRef MyN As Integer, MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCLLOAD As Double)
        tempFooting.x = Xcur
        tempFooting.y = Ycur
        tempFooting.DrawPlan(g, Drawing.Color.LightGray, MyN, MyG, Xo, Yo, MyG.ScaleX, False, False, Project3D.GeneralInfo, Project3D)
    End Sub
#End Region


End Class
End Namespace
