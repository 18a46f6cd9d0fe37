' Handles mouse work in the plan view: placing a subway station on an alignment over several
' clicks, fitting a fixed-size station box at the cursor into the subway optimizer's lists, and
' the mouse-move handler that turns screen position into model coordinates and drives live
' previews. The pieces share the click counter ClickIs, the cursor coordinates Xcur/Ycur written
' by Me_Move, and temporary geometry (tempPTS, tempStation, tempLINE) plus visibility flags that
' drawing code reads. HandleAddingStationTemp advances ClickIs on each call until it commits a
' station, then resets the counter, flags and active command. Between clicks, Me_Move reshapes
' tempStation from the same counter and shape type, so preview and commit use the same formulas.
' Redrawing goes either to the GMap control by invalidation or to the control's own routines,
' chosen by IsGMAP.
Imports GMap.NET
Imports GMap.NET.MapProviders
Imports System.Windows.Forms
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports GMap.NET.WindowsForms.ToolTips
Imports Elegant.Ui

Namespace DEEPEX2014
Partial Public Class FRM_DrawPlanNew
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Cursor position in model units, recorded when a left-button drag on a selected item starts
    ''' in Me_Move; being Integer, the Double cursor values are rounded when assigned.
    ''' </summary>
    Private Object_X As Integer
    Private Object_Y As Integer


    'Line Tool 

    'SELECTION ITEMS

    'Subway Lines Variables
    Private currentSubwayLineIndx As Integer
    ''' <summary>
    ''' Set to False when a station is committed; Me_Move reshapes the station preview only while
    ''' this is True.
    ''' </summary>
    Private tempStationIsVisible As Boolean
    ''' <summary>
    ''' Station shape picked by the wizard on the first click: 0 is reshaped through the rectangle
    ''' routine, 1 through the circular routine, and 2 collects free polygon vertices.
    ''' </summary>
    Private tempShapeType As Integer


    ''' <summary>
    ''' Places a station over several clicks. Click 0 asks for a shape and sets the reference point.
    ''' Shape 0 adjusts the rectangle on click 1 and commits on click 2, and shape 1 commits on
    ''' click 1. Shape 2 adds one vertex per click and commits only when OptComplete is passed,
    ''' closing the polygon on its first vertex.
    ''' </summary>
    Private Sub HandleAddingStationTemp(Optional OptComplete As Boolean = False)
        ' A negative index means no alignment was picked; ClickIs is left alone, so nothing
        ' advances.
        If currentSubwayLineIndx < 0 Then Exit Sub
        Dim myline As SubwayAlignment = Project3D.SubwayLines(currentSubwayLineIndx)
        Select Case ClickIs
            Case 0
                ' The first click starts from an empty point list; tempPTS(0) is the reference
                ' click later passed to the commit.
                tempPTS.Clear()
                tempShapeType = WizardDeepEX3D.AskStationWizardAtSubwayLine(myline)
                tempStation.Points.Clear()
                tempPTS.Add(New NODE(False) With {.X = Xcur, .Y = Ycur})
                ' The default B dimension is 70, or 22 when the unit system enum is above
                ' AMERICAN; the same pair is repeated in each branch and in Me_Move so the preview
                ' and the commit start from equal sizes.
                Dim Bdimension As Double = 70
                ' Reset so the AddPoint calls for shape 2 use alignment type 0.
                alignmenttype = 0
                ' Hides the alignment rubber-band while a station is being placed.
                tempSubwayLineIsVisible = False
                Select Case tempShapeType
                    Case 0
                        Bdimension = 70
                        If Project3D.GeneralInfo.UnitSystem > UnitsSystem.AMERICAN Then
                            Bdimension = 22
                        End If
                        WizardDeepEX3D.HandleSubwayStationSetPointOfReference(Xcur, Ycur, myline, 0, tempStation, Bdimension)
                    Case 1
                        Bdimension = 40
                        If Project3D.GeneralInfo.UnitSystem > UnitsSystem.AMERICAN Then
                            Bdimension = 16
                        End If
                        WizardDeepEX3D.HandleSubwayStationSetPointOfReference(Xcur, Ycur, myline, 0, tempStation, Bdimension)
                    Case 2
                        ' Shape 2 takes the raw cursor as its reference point without fitting it
                        ' to the alignment.
                        tempStation.PointOfRef = New Node3D With {.X = Xcur, .Y = Ycur}
                End Select
            Case Else
                Select Case tempShapeType
                    Case 0
                        Select Case ClickIs
                            Case 1
                                ' The second click is stored as tempPTS(1), the second point
                                ' handed to the commit.
                                tempPTS.Add(New NODE(False) With {.X = Xcur, .Y = Ycur})
                                Dim Bdim As Double = 70
                                If Project3D.GeneralInfo.UnitSystem > UnitsSystem.AMERICAN Then
                                    Bdim = 22
                                End If
                                WizardDeepEX3D.AdjustSubwayStationRect(Xcur, Ycur, myline, 0, tempStation, Bdim)
                            Case 2
                                tempPTS.Add(New NODE(False) With {.X = Xcur, .Y = Ycur})
                                Dim Bdimension As Double = 70
                                If Project3D.GeneralInfo.UnitSystem > UnitsSystem.AMERICAN Then
                                    Bdimension = 22
                                End If
                                Dim X0, Y0 As Double
                                ' Writes into X0, Y0 the foot of the perpendicular from the cursor
                                ' onto the line through the reference point at AngleFromX.
                                Projection_PointToLine(tempStation.PointOfRef.X, tempStation.PointOfRef.Y, tempStation.AngleFromX, Xcur, Ycur, X0, Y0)
                                ' Width is twice the perpendicular distance, rounded to 0.1: a
                                ' cursor 3 and 4 units off the foot along the axes gives distance
                                ' 5 and B = 10.0. This replaces the 70/22 default before the
                                ' commit.
                                Bdimension = Math.Round(2 * Math.Sqrt((Xcur - X0) ^ 2 + (Ycur - Y0) ^ 2), 1)
                                ' The commit uses the first two stored clicks, not the third click
                                ' that only fixed the width.
                                WizardDeepEX3D.HandleSubwayStationAdding(tempPTS(0).X, tempPTS(0).Y, tempPTS(1).X, tempPTS(1).Y, myline, tempShapeType, Nothing, Bdimension)
                                ' Clears the counter, preview flag, line index, point display,
                                ' coordinate box and active command so the next click starts a new
                                ' placement; Exit Sub skips the increment at the end.
                                ClickIs = 0
                                tempStationIsVisible = False
                                currentSubwayLineIndx = -1
                                showpoints = False
                                CoordinatesSelectionBox.Visible = False
                                Call DeepCommandManager.ResetAllCommand()
                                Exit Sub

                        End Select
                    Case 1
                        ' For shape 1 the second click becomes tempPTS(1), and the station is
                        ' committed at once with the width from the perpendicular distance.
                        tempPTS.Add(New NODE(False) With {.X = Xcur, .Y = Ycur})
                        Dim Bdimension As Double = 70
                        If Project3D.GeneralInfo.UnitSystem > UnitsSystem.AMERICAN Then
                            Bdimension = 22
                        End If
                        Dim X0, Y0 As Double
                        Projection_PointToLine(tempStation.PointOfRef.X, tempStation.PointOfRef.Y, tempStation.AngleFromX, Xcur, Ycur, X0, Y0)
                        Bdimension = Math.Round(2 * Math.Sqrt((Xcur - X0) ^ 2 + (Ycur - Y0) ^ 2), 1)
                        WizardDeepEX3D.HandleSubwayStationAdding(tempPTS(0).X, tempPTS(0).Y, tempPTS(1).X, tempPTS(1).Y, myline, tempShapeType, Nothing, Bdimension)
                        ClickIs = 0
                        tempStationIsVisible = False
                        currentSubwayLineIndx = -1
                        showpoints = False
                        CoordinatesSelectionBox.Visible = False
                        Call DeepCommandManager.ResetAllCommand()
                        Exit Sub
                    Case 2
                        ' Each click appends the cursor as a vertex of the free-form station.
                        tempStation.AddPoint(New Node3D With {.X = Xcur, .Y = Ycur}, alignmenttype)
                        If OptComplete Then
                            ' Closes the outline with a new node at the first vertex's
                            ' coordinates, then commits with tempStation itself and a fixed
                            ' dimension of 5.
                            tempStation.AddPoint(New Node3D With {.X = tempStation.Points(0).Point.X, .Y = tempStation.Points(0).Point.Y}, alignmenttype)
                            WizardDeepEX3D.HandleSubwayStationAdding(tempPTS(0).X, tempPTS(0).Y, 0, 0, myline, tempShapeType, tempStation, 5)
                            ClickIs = 0
                            tempStationIsVisible = False
                            currentSubwayLineIndx = -1
                            showpoints = False
                            CoordinatesSelectionBox.Visible = False
                            Call DeepCommandManager.ResetAllCommand()
                            Exit Sub
                        End If
                End Select
        End Select
        ' Reached after click 0 and after every click that does not commit, so the next call takes
        ' the following step.
        ClickIs += 1
    End Sub
    'StationOptions
    Private Sub HandleFitSubwayStation(Optional InsertType As Integer = 0)
        ' Clears any click sequence and active command first, whether or not a station ends up
        ' inserted.
        ClickIs = 0
        Call DeepCommandManager.ResetAllCommand()

        Dim sl, st As Double
        ' If either optimizer dimension is zero or negative, defaults of 65 by 20 are used, or 217
        ' by 69 when the unit system equals AMERICAN.
        If Project3D.SubwayOptimizer.StationWidth <= 0 Or Project3D.SubwayOptimizer.StationLength <= 0 Then
            sl = 65
            st = 20
            If Project3D.GeneralInfo.UnitSystem = UnitsSystem.AMERICAN Then
                sl = 217
                st = 69
            End If
        Else
            sl = Project3D.SubwayOptimizer.StationLength
            st = Project3D.SubwayOptimizer.StationWidth
        End If

        Dim UsedLevels As New List(Of List(Of Integer))
        Dim LevelOccupied As New List(Of Integer)
        Dim AllAngles As New List(Of Double)

        ' Tries 36 orientations, 0 to 175 degrees in 5-degree steps, converted to radians, each
        ' with a level entry of -1.
        For a As Integer = 0 To 175 Step 5
            AllAngles.Add(RAD(a))
            LevelOccupied.Add(-1)
            UsedLevels.Add(LevelOccupied)
        Next
        Dim PTStart As New NODE(False)
        PTStart.X = Xcur
        PTStart.Y = Ycur
        ' Only the first returned list is read, and it is treated as the angles (in radians) at
        ' which the box fits at the cursor.
        Dim AllCoords As List(Of List(Of Double)) = WizardDeepEX3D.FitBoxInPlan(Project3D, PTStart, sl, st, AllAngles, UsedLevels)

        Dim Angles As List(Of Double) = AllCoords(0)
        ' An empty list means no orientation fits, and the user gets a message instead.
        If Angles.Count > 0 Then
            Dim angs As New List(Of String)
            For Each item As Double In Angles
                ' Choices are shown in degrees to one decimal, so RAD(45) is listed as "45 deg
                ' from x axis".
                angs.Add(Math.Round(DEG(item), 1) & " deg from x axis")
            Next
            Dim angind As Integer
            Dim myFRM As New FRM_SelectFromList(angs, angind, "")
            ' The chosen index comes from the form's val; a negative value cancels, and nothing is
            ' inserted.
            angind = myFRM.val
            If angind >= 0 Then

                Dim Sdim As StationTemplate = New StationTemplate
                Sdim.PointOfRef = New Node3D With {.X = Xcur, .Y = Ycur}
                Sdim.GENERAL_SHAPE_TYPE = 0
                Sdim.width = st
                Sdim.Length = sl

                Dim NewPts As New List(Of Node3D)
                ' Closed rectangle centred on the origin with its length along X, the first corner
                ' repeated at the end; for 65 by 20 the corners are at ±32.5, ±10.
                NewPts.Add(New Node3D With {.X = -0.5 * sl, .Y = -0.5 * st})
                NewPts.Add(New Node3D With {.X = 0.5 * sl, .Y = -0.5 * st})
                NewPts.Add(New Node3D With {.X = 0.5 * sl, .Y = 0.5 * st})
                NewPts.Add(New Node3D With {.X = -0.5 * sl, .Y = 0.5 * st})
                NewPts.Add(New Node3D With {.X = -0.5 * sl, .Y = -0.5 * st})


                ' Rotated about the origin by the chosen angle and then moved to the cursor, so
                ' the cursor is both centre and PointOfRef.
                Rotate_CoordinatesMult(NewPts, 0, 0, Angles(angind))
                Move_Coordinates(NewPts, Xcur, Ycur)
                For Each pt As Node3D In NewPts
                    ' Clones go into the template, leaving NewPts free for the midpoint
                    ' calculation below.
                    Sdim.AddPoint(pt.Clone(), 0)
                Next

                Dim newsto As New StationPositionCandidate
                newsto.ST = New List(Of StationTemplate)
                newsto.ST.Add(Sdim)

                ' Entry and exit points are the midpoints of the two short ends (corners 0–3 at x
                ' = -sl/2 and 1–2 at x = +sl/2 before rotation); PT_IN and PT_OUT are appended to
                ' directly, relying on StationPositionCandidate to create them.
                newsto.PT_IN.Add(FindMidPoint(NewPts(0), NewPts(3)))
                newsto.PT_OUT.Add(FindMidPoint(NewPts(1), NewPts(2)))
                ' InsertType 0 adds a general option and recomputes the visible candidates for the
                ' current view, 1 adds a start station, 2 an end station, and any other value adds
                ' nothing.
                Select Case InsertType
                    Case 0
                        Project3D.SubwayOptimizer.StationOptions.Add(newsto)
                        Project3D.CandidateStationsVisible = Project3D.GenerateListOfVisibleCandidateStations(myG, Project3D.SubwayOptimizer)
                    Case 1
                        Project3D.SubwayOptimizer.StartStations.Add(newsto)
                    Case 2
                        Project3D.SubwayOptimizer.EndStations.Add(newsto)

                End Select
            End If
            ' Station display is switched on even when the user cancelled the choice.
            SubwayPositionOptimization.ShowStations = True
        Else
            MsgBox("Alignment could not be found to insert station", MsgBoxStyle.OkOnly, ModMain.MyProgName & ": Notification")
        End If
        ' Repaints on every path, including the failure message.
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Mouse-move handler: maps pixels to model coordinates with optional snapping, updates the
    ''' status bar and elevation, drags a selected subway point, pans on the middle button, and
    ''' otherwise updates the preview of the active command and decides whether to redraw.
    ''' </summary>
    Private Sub Me_Move(ByVal sender As Object, ByVal e As MouseEventArgs)

        Dim x1 As String
        Dim Y1 As String

        Dim UO As Integer
        Dim IsOverCheck As Boolean

        x1 = " "
        Y1 = " "
        ' In map mode the scale is re-read from myG.ScaleX on every move, since map zoom can
        ' change it.
        If IsGMAP Then SCLP = myG.ScaleX
        ' Pixel to model: X grows right from Xmin, Y is flipped from Ymax because pixel Y grows
        ' downward. With SCLP 2, MyXo 10, e.X 110 and Xmin 0, X is 50.
        MyXcur = myG.Xmin + (e.X - MyXo) / SCLP
        MyYcur = myG.Ymax - (e.Y - MyYo) / SCLP

        If Project3D_Deep.SnapOn = True Then

            ' Int floors, so snapping goes to the lower multiple: with Snap 0.5, 3.7 becomes 3.5
            ' and -3.7 becomes -4.0.
            MyXcur = Int(MyXcur / Project3D_Deep.Snap) * Project3D_Deep.Snap
            MyYcur = Int(MyYcur / Project3D_Deep.Snap) * Project3D_Deep.Snap
        End If




        ' The snapped values become Xcur/Ycur, which the click handlers above use.
        Xcur = MyXcur
        Ycur = MyYcur
        ' Keyboard focus goes back to the command box on every move.
        MTXT_Command.Focus()

        Y1 = "X, Y: " & Math.Round(MyXcur, 2) & ", " & Math.Round(MyYcur, 2)
        STB.Panels(1).Text = "X: " & Math.Round(MyXcur, 3)
        STB.Panels(2).Text = "Y: " & Math.Round(MyYcur, 3)
        ' Shows the lowest level for the selected stage tab, and sets Project3D.StageNumber as a
        ' side effect; any exception keeps the "Showing all items" text.
        If IsProjectPlan Then
            Dim EL As String = "Showing all items"
            Try
                Dim currstageP As Integer = TBC_Stages.SelectedIndex
                Project3D.StageNumber = currstageP
                Dim EMIN As Double = Project3D_Deep.Return_3D_LowestLevel(currstageP, Project3D.WaleSegments, Project3D.D3_CurrentLevel, Project3D)
                EL = "El. " & Math.Round(EMIN, 3) & Project3D.GeneralInfo.UnitL
            Catch ex As Exception

            End Try

            STB.Panels(5).Text = EL
        End If


        ' While a point of a subway line is selected, each move relocates its station and the
        ' alignment point, then draws the line in teal, width 3, into a buffer allocated over the
        ' display rectangle.
        If selectedpoint > -1 And selectedsubwayline > -1 Then
            Project3D.SubwayLines(selectedsubwayline).MoveStation(MyXcur, MyYcur, selectedpoint)
            Project3D.SubwayLines(selectedsubwayline).movepoint(selectedpoint, MyXcur, MyYcur)

            currentContext = BufferedGraphicsManager.Current
            Dim winGR As Graphics = Me.CreateGraphics()
            Dim buffer As BufferedGraphics = currentContext.Allocate(winGR, Me.DisplayRectangle)
            Dim GR As Graphics = buffer.Graphics
            Dim u As Pen = New Pen(Color.Teal, 3)
            Project3D.SubwayLines(selectedsubwayline).Draw(GR, myG, u, -1, MyXo, MyYo)
            u.Dispose()
            buffer.Dispose()
            winGR.Dispose()
        End If
        ' Middle-button drag pans. View limits shift by the gap between the press position and the
        ' cursor: pressed at 100 and now at 95, Xmin and Xmax grow by 5, so the content follows
        ' the mouse.
        If e.Button = Windows.Forms.MouseButtons.Middle Then

            Dim t15 As Double
            Dim t16 As Double
            Dim t17 As Double
            Dim t18 As Double

            t15 = myG.Xmin
            t17 = InitialX - MyXcur
            myG.Xmin += t17
            myG.Xmax += t17
            t15 = myG.Ymax
            t16 = Project3D.DesignSections(Me.nSectionCur).MyInfo.Bottom
            t18 = InitialY - MyYcur
            myG.Ymin += t18
            myG.Ymax += t18

            WhatCalledMe = "1: FormMain_New.vb . Me.MouseRollerDrag"

            UO = e.X
            UO = e.Y

            ' MyXc/MyYc shift by the same offsets as the view limits, keeping them in step with
            ' the pan.
            MyXc += t17
            MyYc += t18
            ' Without the map the view is redrawn at once; in map mode nothing is drawn here.
            If Not IsGMAP Then DrawRoutines123(True)


        Else
            ' Previews are hidden by default on each non-pan move, and the branches below turn on
            ' only the one for the active command, so a stale preview goes away when the command
            ' changes.
            tempLineIsVisible = False
            tempSubwayLineIsVisible = False
            MouseCur.X = e.X
            MouseCur.Y = e.Y
            Call UpdateCurrentCommand()
            If IsProjectPlan = False Or IsProjectPlan = True Then
                ' For a uniform area load, the last vertex of tempLINE follows the cursor after
                ' the first click, and hover detection is skipped.
                If DeepCommandManager.IsActive("PushAddUniformAreaLoad") Then
                    IsOverCheck = True
                    If ClickIs > 0 Then
                        tempLineIsVisible = True
                        ' The final slot of tempLINE.PT is the floating vertex that tracks the
                        ' cursor.
                        Dim Dimx As Integer = tempLINE.PT.GetUpperBound(0)
                        tempLINE.PT(Dimx).X = MyXcur
                        tempLINE.PT(Dimx).Y = MyYcur
                    End If
                    GoTo DO_NOT_CHECK_HERE
                End If

                ' Hover hit-testing for every command not handled above.
                Call DetectMouseIsOver(0, IsOverCheck, False, Project3D, False, True)


                'Check Buttons Here ----
                If DeepCommandManager.IsActive("PushAddStrut3D") Or DeepCommandManager.IsActive("PushAddRaker3D") Or DeepCommandManager.IsActive("PushAddStrut") Then
                    ' These commands need no preview update, only a redraw.
                    IsOverCheck = True


                ElseIf DeepCommandManager.IsActive("PushAddAnchor3D") Or DeepCommandManager.IsActive("PushAddTieback") Then
                    IsOverCheck = True
                ElseIf DeepCommandManager.IsActive("PushAddWaleStrutConfig3D") Or DeepCommandManager.IsActive("PushDrawStrutSplayConfig") Then
                    IsOverCheck = True
                Else
                    ' Polyline-style commands share the rubber-band update; a redraw is requested
                    ' even before the first click.
                    If DeepCommandManager.IsActive("PushDrawPerimeter3D") Or DeepCommandManager.IsActive("PushAddTunnel3D") Or DeepCommandManager.IsActive("PushDraw2DDesignsSection") Or DeepCommandManager.IsActive("PushMovePlan") Or DeepCommandManager.IsActive("PushDrawCrossSection") Or DeepCommandManager.IsActive("PushDrawEmbankmentAlignment") Or DeepCommandManager.IsActive("PushSubwayOptDrawRegion") Or DeepCommandManager.IsActive("PushMoveRoads") Or DeepCommandManager.IsActive("PushDrawBasementWall") Then
                        IsOverCheck = True
                        If ClickIs > 0 Then
                            tempLineIsVisible = True
                            Dim Dimx As Integer = tempLINE.PT.GetUpperBound(0)
                            tempLINE.PT(Dimx).X = MyXcur
                            tempLINE.PT(Dimx).Y = MyYcur
                            GoTo DO_NOT_CHECK_HERE
                        End If
                    End If

                    ' Alignment drawing keeps its preview on; the coordinate box is hidden after
                    ' any click when stations is 1, otherwise once ClickIs exceeds SubPoints.
                    If DeepCommandManager.IsActive("PushDrawSubwayAllignment") Or DeepCommandManager.IsActive("PushDrawUtilityAllignment") Then
                        IsOverCheck = True
                        tempSubwayLineIsVisible = True
                        If ClickIs > 0 Then
                            If stations = 1 Then
                                CoordinatesSelectionBox.Visible = False
                            Else
                                If SubPoints < ClickIs Then
                                    CoordinatesSelectionBox.Visible = False
                                End If
                            End If
                        End If

                    Else
                        ' Moving a design section draws a line from the anchor to the cursor, only
                        ' when the selection is a design section.
                        If DeepCommandManager.IsActive("PushMoveDesignSection") Then
                            If ClickIs > 0 And SEL_i >= 0 And SEL_T = SEL_ITEM_DESIGNSECTION Then
                                tempLineIsVisible = True
                                ' Resizing to two points keeps PT(0) as the anchor and makes PT(1)
                                ' the cursor end.
                                ReDim Preserve tempLINE.PT(1)
                                Dim Dimx As Integer = tempLINE.PT.GetUpperBound(0)
                                tempLINE.PT(Dimx).X = MyXcur
                                tempLINE.PT(Dimx).Y = MyYcur
                                GoTo DO_NOT_CHECK_HERE
                            End If
                        End If
                        ' Map-region drawing only applies in map mode.
                        If IsGMAP Then
                            If DeepCommandManager.IsActive("PushDrawMapRegion") Then
                                IsOverCheck = True
                                If ClickIs > 0 Then
                                    tempLineIsVisible = True
                                    Dim Dimx As Integer = tempLINE.PT.GetUpperBound(0)
                                    tempLINE.PT(Dimx).X = MyXcur
                                    tempLINE.PT(Dimx).Y = MyYcur
                                End If
                                GoTo DO_NOT_CHECK_HERE
                            End If
                        End If
                        If DeepCommandManager.IsActive("PushDrawWallSegment3D") Then
                            IsOverCheck = True
                            If ClickIs > 0 Then
                                tempLineIsVisible = True
                                Dim Dimx As Integer = tempLINE.PT.GetUpperBound(0)
                                tempLINE.PT(Dimx).X = MyXcur
                                tempLINE.PT(Dimx).Y = MyYcur
                            End If
                        ElseIf DeepCommandManager.IsActive("PushDrawPinPile3D") Then
                            IsOverCheck = True
                            ' Pin piles are single-click, so the counter is held at 0 while
                            ' moving.
                            ClickIs = 0
                        ElseIf DeepCommandManager.IsActive("PushDrawSubwayStationAtLine") Then
                            ' Mirrors HandleAddingStationTemp for the live preview: with one click
                            ' the shape-0 rectangle follows the cursor.
                            If tempStationIsVisible Then
                                If ClickIs > 0 Then
                                    Select Case tempShapeType
                                        Case 0
                                            If ClickIs < 2 Then
                                                Dim Bdimension As Double = 70
                                                If Project3D.GeneralInfo.UnitSystem > UnitsSystem.AMERICAN Then
                                                    Bdimension = 22
                                                End If

                                                WizardDeepEX3D.AdjustSubwayStationRect(Xcur, Ycur, Project3D.SubwayLines(currentSubwayLineIndx), 0, tempStation, Bdimension)
                                                IsOverCheck = True
                                            Else
                                                ' After the second click the width comes from the
                                                ' perpendicular distance, as in the commit, while
                                                ' the rectangle stays anchored at tempPTS(1).
                                                Dim Bdimension As Double = 70
                                                If Project3D.GeneralInfo.UnitSystem > UnitsSystem.AMERICAN Then
                                                    Bdimension = 22
                                                End If

                                                Dim X0, Y0 As Double
                                                Projection_PointToLine(tempStation.PointOfRef.X, tempStation.PointOfRef.Y, tempStation.AngleFromX, Xcur, Ycur, X0, Y0)
                                                Bdimension = Math.Round(2 * Math.Sqrt((Xcur - X0) ^ 2 + (Ycur - Y0) ^ 2), 1)
                                                WizardDeepEX3D.AdjustSubwayStationRect(tempPTS(1).X, tempPTS(1).Y, Project3D.SubwayLines(currentSubwayLineIndx), 0, tempStation, Bdimension)
                                                IsOverCheck = True
                                            End If
                                        Case 1
                                            If ClickIs < 2 Then
                                                ' The circular shape follows the cursor only until
                                                ' the second click.
                                                WizardDeepEX3D.AdjustSubwayStationCircular(Xcur, Ycur, Project3D.SubwayLines(currentSubwayLineIndx), 1, tempStation)
                                                IsOverCheck = True
                                            End If
                                        Case 2
                                            ' The free polygon requests a redraw only after its
                                            ' second click.
                                            If ClickIs > 1 Then
                                                IsOverCheck = True
                                            End If

                                    End Select

                                End If
                            End If

                        Else
                            ' A left button held longer than TimeMousePressedDragLimit drags the
                            ' item types 20, 21 and 22 through their move handlers; map dragging
                            ' moves to the right button so the map does not pan at the same time.
                            If e.Button = System.Windows.Forms.MouseButtons.Left And TimeMousePressed > TimeMousePressedDragLimit Then
                                Select Case SEL_T
                                    Case 20
                                        Object_Dragging = True
                                        If IsGMAP Then
                                            If Object_Dragging Then
                                                GMP.DragButton = MouseButtons.Right
                                            End If
                                        End If
                                        HandleMoveTopoGraph()
                                        Cursor = Cursors.NoMove2D
                                        IsOverCheck = True
                                    Case 21
                                        Object_Dragging = True
                                        If IsGMAP Then
                                            If Object_Dragging Then
                                                GMP.DragButton = MouseButtons.Right
                                            End If
                                        End If
                                        HandleMoveSensorGraph()
                                        Cursor = Cursors.NoMove2D
                                        IsOverCheck = True
                                    Case 22
                                        Object_Dragging = True
                                        If IsGMAP Then
                                            If Object_Dragging Then
                                                GMP.DragButton = MouseButtons.Right
                                            End If
                                        End If
                                        HandleMoveInclinoGraph()
                                        Cursor = Cursors.NoMove2D
                                        IsOverCheck = True

                                End Select


                            Else
                                ' Otherwise any selection with the left button starts an object
                                ' drag, and outside map mode PictureBox1 is placed at the cursor
                                ' pixel.
                                If SEL_T >= 0 And e.Button = System.Windows.Forms.MouseButtons.Left Then


                                    Object_Dragging = True
                                    Object_X = MyXcur
                                    Object_Y = MyYcur
                                    If Not IsGMAP Then
                                        PictureBox1.Visible = True
                                        PictureBox1.Left = e.X
                                        PictureBox1.Top = e.Y
                                    End If

                                End If
                            End If


                        End If

                    End If
                End If


            End If
' Reached by the early jumps that skip hover detection for commands with their own previews.
DO_NOT_CHECK_HERE:
            ' Redraws only when a branch asked for it: map mode invalidates the GMap control,
            ' otherwise DrawBasicOrGMAP runs.
            If IsOverCheck Then

                If IsGMAP Then
                    If Object_Dragging Then
                        GMP.DragButton = MouseButtons.Right
                    End If
                    GMP.Invalidate()
                Else
                    DrawBasicOrGMAP(optregenextendsNow)
                End If
            End If


            ' When no object is being dragged, map panning goes back to the left button, undoing
            ' the switch made for dragging.
            If Object_Dragging = False Then
                If IsGMAP Then


                    If GMP.DragButton = MouseButtons.Right Then
                        GMP.DragButton = MouseButtons.Left
                    End If
                End If
            End If
        End If
    End Sub
End Class
End Namespace
