' Draws a live preview of a wale on the plan while the user places one, and handles keystrokes
' typed into the command box. DrawPlanTempWaleSeg reads the cursor fields (Xcur, Ycur, MouseCur)
' and the placement settings in WaleStrutAddConfiguration. It sets the shared SCL field before
' handing the computed end nodes to the beam drawing routines. Mode 0 centres a wale of length L
' on the cursor. Mode 1 starts from the existing tempWaleSeg and also draws suggested struts
' between that wale and the preview. The key handler sends Ctrl+Z to HandleRestoreFromPrevious and
' Enter to HandleEnterPress.
Imports DEEPEX2014.MOD_3D_Project.Project3D_Utilities

Namespace DEEPEX2014
Partial Public Class FRM_DrawPlanNew
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Inside DrawPlanTempWaleSeg, the parameter with the same name hides this field, so the
    ''' drawing mode comes from the caller's argument and not from here.
    ''' </summary>
    Dim MyClickIs As Integer

    ''' <summary>
    ''' Chooses the preview shape from MyClickIs: 0 draws a lone wale, 1 draws a wale plus strut
    ''' suggestions tied to tempWaleSeg, and any other value draws nothing.
    ''' </summary>
    Private Sub DrawPlanTempWaleSeg(ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef MyClickIs As Integer, ByRef P3 As Project3D_Deep)
        Dim NodeTemp1 As New NODE(False)
        Dim NodeTemp2 As New NODE(False)
        Dim NodeC As New NODE(False)
        Dim Angle As Double = 0
        Dim MyClickIs0 As Integer = MyClickIs

        Select Case MyClickIs0
            Case 0 'IN CASE OF WALE/STRUT ADDITION
                NodeC.X = Xcur
                NodeC.Y = Ycur
                Dim myIS3D As Boolean


                ' myIS3D starts False and is passed to each detection call that follows; only the
                ' first perimeter found, WPs(0), is used afterwards.
                Dim WPs As List(Of Integer) = P3.DetectWallPerimeters3D(P3.WallPerimeters, MouseCur.X, MouseCur.Y, myIS3D, True)

                Dim SegIndex As Integer = -1
                If WPs.Count > 0 Then
                    Dim ScaleFactor = 0.5 'MORE ACCURATE 3D DETECTION

                    ' The lowest level for the stage selected in TBC_Stages is the elevation at
                    ' which a brace line under the mouse is searched for.
                    Dim MyLowestLevel As Double = Project3D_Deep.Return_3D_LowestLevel(TBC_Stages.SelectedIndex, P3.WaleSegments, P3.D3_CurrentLevel, P3)

                    Dim MyBraceLineTag = P3.WallPerimeters(WPs(0)).ReturnDetectedBraceLineTagAtElevation(MyLowestLevel, ScaleFactor, MouseCur.X, MouseCur.Y, myIS3D, MyXcur, MyYcur, P3)

                    ' Reads as (MyBraceLineTag = "") = False, so it is true only when a brace line
                    ' tag was found; otherwise Angle stays 0 and the preview lies along the X
                    ' axis.
                    If MyBraceLineTag = "" = False Then
                        Dim SegList As List(Of Integer) = MOD_WallPerimeters.DetectWallSegments3D(P3.WallPerimeters(WPs(0)).SEGS, MouseCur.X, MouseCur.Y, myIS3D)

                        ' The first detected segment gives both the index used for the dimension
                        ' and the angle that aligns the wale with the wall.
                        SegIndex = SegList(0)

                        Angle = P3.WallPerimeters(WPs(0)).SEGS(SegList(0)).GetAngleFromXrad(P3.NODES, P3.NODES_VAR)

                    End If

                End If

                ' SCL is a shared field recomputed on every preview as plan scale times ConvDX;
                ' the beam drawing calls below use it.
                SCL = SCLP * Project3D.GeneralInfo.ConvDX
                'DRAW TEMPORARY DIMENSION
                NodeTemp1.X = NodeC.X + (WaleStrutAddConfiguration.L / 2) * (Math.Cos(Angle))
                ' The end nodes lie L/2 either side of NodeC along Angle; e.g. L=4, Angle=0,
                ' NodeC=(10,5) gives NodeTemp1=(12,5) and NodeTemp2=(8,5).
                NodeTemp1.Y = NodeC.Y + (WaleStrutAddConfiguration.L / 2) * (Math.Sin(Angle))
                '
                NodeTemp2.X = NodeC.X - (WaleStrutAddConfiguration.L / 2) * (Math.Cos(Angle))
                NodeTemp2.Y = NodeC.Y - (WaleStrutAddConfiguration.L / 2) * (Math.Sin(Angle))

                'IN CASE OF ROUND DISTANCES
                If WPs.Count > 0 And SegIndex > -1 Then

                    ' The cursor is projected onto the line through the segment's start vertex at
                    ' Angle, and Loffset is the plan distance from that vertex to the projected
                    ' point. The vertex Y is passed before its X.
                    Dim RefereceVertex As NODE = P3.WallPerimeters(WPs(0)).SEGS(SegIndex).GetStartVertexDX(P3.NODES, P3.NODES_VAR)
                    Dim RefereceVertex1 As New NODE(False)
                    RefereceVertex1.X = NodeC.X
                    RefereceVertex1.Y = NodeC.Y
                    Call FindProjectionPointToLine(RefereceVertex.Y, RefereceVertex.X, Angle, NodeC.X, NodeC.Y, RefereceVertex1.X, RefereceVertex1.Y)
                    Dim Loffset As Double = Node_DistancePlan(RefereceVertex, RefereceVertex1)
                    If WaleStrutAddConfiguration.RoundDistances Then
                        'WE ROUND DISTANCES
                        Loffset = Int(Loffset / WaleStrutAddConfiguration.RoundDL) * WaleStrutAddConfiguration.RoundDL
                        RefereceVertex1.X = RefereceVertex.X + Loffset * Math.Cos(Angle)
                        RefereceVertex1.Y = RefereceVertex.Y + Loffset * Math.Sin(Angle)

                        'POSITION THE TEMPORARY WALE
                        NodeTemp2.X = RefereceVertex1.X
                        NodeTemp2.Y = RefereceVertex1.Y
                        NodeTemp1.X = RefereceVertex1.X + (WaleStrutAddConfiguration.L / 2) * (Math.Cos(Angle))
                        NodeTemp1.Y = RefereceVertex1.Y + (WaleStrutAddConfiguration.L / 2) * (Math.Sin(Angle))
                        '
                        NodeTemp2.X = RefereceVertex1.X - (WaleStrutAddConfiguration.L / 2) * (Math.Cos(Angle))
                        NodeTemp2.Y = RefereceVertex1.Y - (WaleStrutAddConfiguration.L / 2) * (Math.Sin(Angle))

                    End If
                    ' The dimension runs from the segment start vertex to the projected (or
                    ' rounded) point and is labelled with Loffset rounded to three decimals.
                    DrawDimensionNodes(g, RefereceVertex, RefereceVertex1, 10, -50, Math.Round(Loffset, 3), Color.Black, MyFontLarge, MyXo, MyYo, SCLP, MyG)
                End If

                Dim MyListPaths As New System.Drawing.Drawing2D.GraphicsPath
                Dim WaleSecIndx As Integer = WaleStrutAddConfiguration.WaleSecIndx
                ' The section type picks the drawing routine: 0 draws a steel beam, 1 a concrete
                ' beam, and type 4 or any other type draws no wale body.
                Select Case P3.WaleSections(WaleSecIndx).Type

                    Case 0
                        ' Half the section depth D, converted by ConvDX, is passed as the drawn
                        ' width.
                        Dim WidthSEC As Double = P3.WaleSections(WaleSecIndx).BM.D * Project3D.GeneralInfo.ConvDX / 2
                        DrawPlan_Beam(g, P3.WaleSections(WaleSecIndx).BM, MyXo, MyYo, MyG, SCLP, SCL, NodeTemp1, NodeTemp2, 90, WidthSEC, False, 0, 0, MyListPaths, Brushes.Crimson, True)

                    Case 1

                        DrawPlan_ConcreteBeam(g, P3.WaleSections(WaleSecIndx).SL, MyXo, MyYo, MyG, SCLP, SCL, NodeTemp1, NodeTemp2, 0, 0, False, 90, 0, MyListPaths, Brushes.Crimson)

                    Case 4

                End Select

            Case 1
                ' Mode 1 first draws tempWaleSeg itself. Its two end nodes then give a default
                ' Angle and the reference points for the strut suggestions.
                ProjectPlanDraw.DrawPlan_WaleBasic(g, 0, tempWaleSeg, P3.WaleSections, P3.WallPerimeters, P3.DesignSections, P3.NODES, MyG, Project3D.GeneralInfo, MyHeight, MyWidth, MyXo, MyYo, SCLP, SCL, P3.NODES_VAR, False, False, False, P3)
                Dim MyList As List(Of NODE) = tempWaleSeg.GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, False)
                Angle = FindAnglefromX(MyList(1), MyList(0))
                NodeC.X = MyClickedX(0)
                NodeC.Y = MyClickedY(0)
                NodeC.X = Xcur
                NodeC.Y = Ycur
                'IN CASE OF UNGIULARITY

                Dim C0 As New NODE(False)
                C0.X = 0.5 * (MyList(0).X + MyList(1).X)
                C0.Y = 0.5 * (MyList(0).Y + MyList(1).Y)
                ' MyAngle is the angle at the wale midpoint C0 between end node 1 and the cursor.
                Dim MyAngle As Double = Mod_Math.FindAngle_From3Points(C0.X, C0.Y, MyList(1).X, MyList(1).Y, NodeC.X, NodeC.Y)

                If WaleStrutAddConfiguration.KeepNormal Then
                    ' |sin| >= 0.9 means the cursor sits within about 26 degrees of the wale's
                    ' normal through C0. With KeepNormal set, NodeC is snapped onto that normal
                    ' (Angle minus 90 degrees).
                    If Math.Abs(Math.Sin(MyAngle)) >= 0.9 Then   'AN THIS CASE HAS BEEN FOUND THAT THE SUPPORTS IN LINE AND THE DISTANCES HAVE AN ANGULARITY THAT WE EXCLUDE
                        MyAngle = Angle - Math.PI / 2
                        Call FindProjectionPointToLine(C0.Y, C0.X, MyAngle, Xcur, Ycur, NodeC.X, NodeC.Y)
                    End If
                End If
                'IN CASE OF WALE/STRUT ADDITION

                Dim myIS3D As Boolean
                ' As in mode 0, a wall segment detected under the mouse replaces the wale's own
                ' angle with the segment's angle.
                Dim WPs As List(Of Integer) = P3.DetectWallPerimeters3D(P3.WallPerimeters, MouseCur.X, MouseCur.Y, myIS3D, True)

                Dim SegIndex As Integer = -1
                If WPs.Count > 0 Then
                    Dim ScaleFactor = 0.5 'MORE ACCURATE 3D DETECTION

                    Dim MyLowestLevel As Double = Project3D_Deep.Return_3D_LowestLevel(TBC_Stages.SelectedIndex, P3.WaleSegments, P3.D3_CurrentLevel, P3)

                    Dim MyBraceLineTag = P3.WallPerimeters(WPs(0)).ReturnDetectedBraceLineTagAtElevation(MyLowestLevel, ScaleFactor, MouseCur.X, MouseCur.Y, myIS3D, MyXcur, MyYcur, P3)

                    If MyBraceLineTag = "" = False Then
                        Dim SegList As List(Of Integer) = MOD_WallPerimeters.DetectWallSegments3D(P3.WallPerimeters(WPs(0)).SEGS, MouseCur.X, MouseCur.Y, myIS3D)

                        Angle = P3.WallPerimeters(WPs(0)).SEGS(SegList(0)).GetAngleFromXrad(P3.NODES, P3.NODES_VAR)

                        SegIndex = SegList(0)

                    End If

                End If

                SCL = SCLP * Project3D.GeneralInfo.ConvDX
                'DRAW TEMPORARY DIMENSION
                NodeTemp1.X = NodeC.X + (WaleStrutAddConfiguration.L / 2) * (Math.Cos(Angle))
                NodeTemp1.Y = NodeC.Y + (WaleStrutAddConfiguration.L / 2) * (Math.Sin(Angle))
                '
                NodeTemp2.X = NodeC.X - (WaleStrutAddConfiguration.L / 2) * (Math.Cos(Angle))
                NodeTemp2.Y = NodeC.Y - (WaleStrutAddConfiguration.L / 2) * (Math.Sin(Angle))

                'IN CASE OF ROUND DISTANCES
                'DrawDimensions

                If WPs IsNot Nothing And SegIndex > -1 Then

                    Dim RefereceVertex As NODE = P3.WallPerimeters(WPs(0)).SEGS(SegIndex).GetStartVertexDX(P3.NODES, P3.NODES_VAR)
                    Dim RefereceVertex1 As New NODE(False)
                    RefereceVertex1.X = NodeC.X
                    RefereceVertex1.Y = NodeC.Y
                    Call FindProjectionPointToLine(RefereceVertex.Y, RefereceVertex.X, Angle, NodeC.X, NodeC.Y, RefereceVertex1.X, RefereceVertex1.Y)
                    Dim Loffset As Double = Node_DistancePlan(RefereceVertex, RefereceVertex1)
                    If WaleStrutAddConfiguration.RoundDistances Then
                        'WE ROUND DISTANCES
                        Loffset = Int(Loffset / WaleStrutAddConfiguration.RoundDL) * WaleStrutAddConfiguration.RoundDL
                        RefereceVertex1.X = RefereceVertex.X + Loffset * Math.Cos(Angle)
                        RefereceVertex1.Y = RefereceVertex.Y + Loffset * Math.Sin(Angle)

                        'POSITION THE TEMPORARY WALE
                        NodeTemp2.X = RefereceVertex1.X
                        NodeTemp2.Y = RefereceVertex1.Y
                        NodeTemp1.X = RefereceVertex1.X + (WaleStrutAddConfiguration.L / 2) * (Math.Cos(Angle))
                        NodeTemp1.Y = RefereceVertex1.Y + (WaleStrutAddConfiguration.L / 2) * (Math.Sin(Angle))
                        '
                        NodeTemp2.X = RefereceVertex1.X - (WaleStrutAddConfiguration.L / 2) * (Math.Cos(Angle))
                        NodeTemp2.Y = RefereceVertex1.Y - (WaleStrutAddConfiguration.L / 2) * (Math.Sin(Angle))

                    End If
                    DrawDimensionNodes(g, RefereceVertex, RefereceVertex1, 10, -50, Math.Round(Loffset, 3), Color.Black, MyFontLarge, MyXo, MyYo, SCLP, MyG)
                End If


                Dim MyListPaths As New System.Drawing.Drawing2D.GraphicsPath
                Dim WaleSecIndx As Integer = WaleStrutAddConfiguration.WaleSecIndx
                Select Case P3.WaleSections(WaleSecIndx).Type

                    Case 0
                        Dim WidthSEC As Double = P3.WaleSections(WaleSecIndx).BM.D * Project3D.GeneralInfo.ConvDX / 2
                        DrawPlan_Beam(g, P3.WaleSections(WaleSecIndx).BM, MyXo, MyYo, MyG, SCLP, SCL, NodeTemp1, NodeTemp2, 90, WidthSEC, False, 0, 0, MyListPaths, Brushes.Crimson, True)

                    Case 1

                        DrawPlan_ConcreteBeam(g, P3.WaleSections(WaleSecIndx).SL, MyXo, MyYo, MyG, SCLP, SCL, NodeTemp1, NodeTemp2, 0, 0, False, 90, 0, MyListPaths, Brushes.Crimson)

                    Case 4


                End Select

                'Draw StutsSuggestion

                Dim PosList As New List(Of Double)
                ' PosList holds strut distances along the wale. NewPosList is the same list
                ' reversed, so strut i joins position i on tempWaleSeg to the mirrored position on
                ' the preview.
                PosList = WaleSegmentToBracingLine.SetWaleConfigStrutPositions()
                Dim NewPosList As New List(Of Double)
                For k As Integer = PosList.Count - 1 To 0 Step -1
                    NewPosList.Add(PosList(k))
                Next
                Dim PG As Integer = PosList.Count - 1
                Dim WaleLength As Double = Node_DistancePlan(MyList(0), MyList(1))
                ' The arrays hold PG+1 nodes; an empty PosList gives PG = -1, zero-length arrays
                ' and no struts drawn.
                Dim MyTempList(PG) As NODE
                For i = 0 To PG
                    MyTempList(i) = New NODE(False)
                    ' Moves PosList(i) along the unit direction from MyList(0) to MyList(1), e.g.
                    ' (0,0) to (10,0) with position 2.5 gives (2.5,0).
                    MyTempList(i).X = MyList(0).X + (PosList(i) * (MyList(1).X - MyList(0).X)) / WaleLength
                    MyTempList(i).Y = MyList(0).Y + (PosList(i) * (MyList(1).Y - MyList(0).Y)) / WaleLength
                Next
                Dim MyTempList2(PG) As NODE
                For i = 0 To PG
                    MyTempList2(i) = New NODE(False)
                    ' Offsets are measured from NodeC at the preview centre. With WaleLength 10
                    ' and positions [2,8], i=0 uses NewPosList(0)=8, giving NodeC plus 3 along
                    ' Angle.
                    MyTempList2(i).X = NodeC.X + (NewPosList(i) - WaleLength * 0.5) * (Math.Cos(Angle))
                    MyTempList2(i).Y = NodeC.Y + (NewPosList(i) - WaleLength * 0.5) * (Math.Sin(Angle))
                Next

                Dim StutSecIndx As Integer = WaleStrutAddConfiguration.StutSecIndx
                For i = 0 To PG
                    ' Each strut is drawn from its point on tempWaleSeg to the matching point on
                    ' the preview, using the beam of strut section StutSecIndx with zero width.
                    DrawPlan_Beam(g, P3.Struts(StutSecIndx).BM, MyXo, MyYo, MyG, SCLP, SCL, MyTempList(i), MyTempList2(i), 90, 0, False, 0, 0, MyListPaths, Brushes.Crimson, True)
                Next

        End Select


    End Sub

    ''' <summary>
    ''' Handles keys in the command text box: Ctrl+Z restores the previous state, Delete on empty
    ''' text returns early, and Enter runs the uppercased command text.
    ''' </summary>
    Sub MTXT_COMMAND_KD(ByVal sender As Object, ByVal ex As System.Windows.Forms.KeyEventArgs) Handles MTXT_Command.KeyDown
        Dim MyKeys As Keys = ex.KeyData
        Dim MyC As String
        Dim MyCodes As Integer
        Dim TypL As Integer
        ' Ctrl+Z is checked first, so it is never passed on as a command.
        If ex.KeyCode = Keys.Z AndAlso ex.Control Then

            Call HandleRestoreFromPrevious()
        Else


            Dim MaxNumStages As Integer = 0

            ' MaxNumStages ends as the largest stage count among all design sections.
            For ti As Integer = 0 To Project3D.DesignSections.GetUpperBound(0)
                MaxNumStages = Math.Max(MaxNumStages, Project3D.DesignSections(ti).GetNumberOfStages)
            Next


            MyC = MTXT_Command.Text.ToUpper
            MyCodes = ex.KeyValue
            '     8. Delete id entity
            TypL = Project3D.DesignSections(nSectionCur).StageCur

            Try
                ' Key code 46 is Delete; when the command text is empty, the handler stops before
                ' the Enter check.
                If (MyCodes = 46 And MyC = "") Then

                    Exit Sub

                End If
            Catch ex2 As Exception

            End Try


            ' Key code 13 is Enter; the uppercased text from MTXT_Command is passed as the
            ' command.
            If MyCodes = 13 Then 'IN CASE OF ENTER
                Call HandleEnterPress(MyC)
            End If
        End If
    End Sub

End Class
End Namespace
