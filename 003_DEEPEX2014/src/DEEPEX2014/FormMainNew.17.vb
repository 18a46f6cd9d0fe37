' Shows hover tooltips for items under the cursor in the design-section drawing, and handles the
' support context-menu commands that switch a support on or off over a range of construction
' stages. DetectMouseIsOver_ToolTip tests the cursor against item kinds in a fixed priority order:
' left surface points, right surface points, heel blocks, supports, buildings, then walls. The
' first hit builds the message, and control reaches the shared SkipRestofTooltips label, which
' shows or hides ToolTip1. A right-click on a support stores CurrentSupport, clears
' CurrentSupportElement and opens SupportMenu. The menu handlers then act on that support, or on
' the support element when CurrentSupportElement is set. Every handler finishes the same way: it
' clears ModMain.IsCalculated, re-examines links, flags the trees for refresh and redraws.
Option Strict Off
Imports System.Drawing.Drawing2D
Imports System.io
Imports System.Math
Imports netDxf
Imports Networker.Networker_main
Imports Clipper2Lib
Imports MOD_3D_Project

Namespace DEEPEX2014
Partial Public Class FormMainNew
    Inherits UserControl


    ''' <summary>
    ''' Reads the form's shared cursor state (Xcur and Zcur in model units, MouseCur in pixels) and
    ''' the button and double-click flags. Item lists are taken from P3, while names, tiebacks,
    ''' struts, slabs and buildings are looked up in Project3D.
    ''' </summary>
    Private Sub DetectMouseIsOver_ToolTip(ByRef P3 As Project3D_Deep)
        Dim MyString As String = "" ' The tooltip message
        Dim Index As Integer
        Dim iZ As Integer
        Dim IsDetected As Boolean 'True when something was detected
        Dim IsHeelBlockPicked As Boolean
        ' The section used for detection starts as the current one and is replaced by its parent.
        ' It falls back to the current section when no parent is found (negative result), and a
        ' calculated current section always wins. Example: current section 3 with parent 1 and no
        ' results gives section 1; if section 3 is calculated, section 3 is used.
        Dim nSection As Integer = nSectionCur
        ' The stage always comes from the current section, even when the geometry comes from the
        ' parent.
        Dim nStage As Integer = P3.DesignSections(nSectionCur).StageCur
        nSection = MOD_DesignSections.GetMyDSparent(P3.DesignSections, nSection)
        If nSection < 0 Then nSection = nSectionCur
        If P3.DesignSections(nSectionCur).IsCalculated Then
            nSection = nSectionCur
        End If
        Dim IsBoreholeSectionActive As Boolean = False

        ' The detection helpers return a non-negative index on a hit and a negative value
        ' otherwise. Surface points are searched only in Staging(0) for the chosen stage.
        Index = MOD_DetectItems.DetectStagePointL(P3.DesignSections(nSection).Staging(0).S(nStage), Xcur, Zcur, P3.DesignSections(nSection))
        If Index >= 0 Then
            MyString = "Surface point L:" & Index
            IsDetected = True
        Else
            Index = MOD_DetectItems.DetectStagePointR(P3.DesignSections(nSection).Staging(0).S(nStage), Xcur, Zcur, P3.DesignSections(nSection))
            If Index >= 0 Then
                MyString = "Surface point R:" & Index
                IsDetected = True
            Else

                ' Tested only when the section uses a right wall and has at least one wall; a hit
                ' skips heel blocks and everything after them.
                If P3.DesignSections(nSection).UseRightWall And P3.DesignSections(nSection).GetNumberOfWalls > 0 Then
                    Index = MOD_DetectItems.DetectStagePointR(P3.DesignSections(nSection).Staging(0).S(nStage), Xcur, Zcur, P3.DesignSections(nSection))
                    If Index >= 0 Then
                        MyString = "Right wall Surface point R:" & Index
                        IsDetected = True
                        GoTo SkipRestofTooltips
                    End If
                End If

                ' Heel blocks are hit-tested in pixel coordinates (MouseCur), unlike the other
                ' items, which use model coordinates. IsHeelBlockPicked is passed by reference for
                ' the helper to set.
                Index = MOD_HeelBlocks.DetectHeelBlocksPixel(P3.DesignSections(nSection), MouseCur.X, MouseCur.Y, IsHeelBlockPicked)
                If Index >= 0 Then
                    MyString = "Heelblock " & Index & ": " & P3.DesignSections(nSection).HeelBlocks(Index).Name
                    IsDetected = True
                Else

                    ' Reactions exist only for a calculated stage. Without results, the else
                    ' branch always jumps to the label with IsDetected still False, so buildings
                    ' and walls are never tested and the tooltip is hidden.
                    If P3.DesignSections(nSection).Staging(0).S(nStage).IsCalculated Then
                        ' Support positions are resolved with the current section's GlobalXY, even
                        ' when nSection is the parent.
                        Index = MOD_DetectItems.DetectSupport(P3.DesignSections(nSection), P3.DesignSections(nSectionCur).GlobalXY, Xcur, Zcur, Project3D)
                        If Index >= 0 Then
                            IsDetected = True 'So MyString is drawn 
                            ' Support Type selects which project-wide list the support's own Index
                            ' points into. For struts and rakers, StrutSectionType further picks
                            ' regular (0), hydraulic (1) or timber (2) sections.
                            Select Case P3.DesignSections(nSection).Supports(Index).Type
                                Case Is = 0  'TIEBACK
                                    MyString = Project3D.Tiebacks(P3.DesignSections(nSection).Supports(Index).Index).Name
                                Case Is = 1 'STRUT
                                    Select Case P3.DesignSections(nSection).Supports(Index).StrutSectionType
                                        Case Is = 0 'REG STRUT
                                            MyString = Project3D.Struts(P3.DesignSections(nSection).Supports(Index).Index).Name
                                        Case Is = 1 ' Hydraulic STRUT
                                            MyString = Project3D.HydraulicStruts(P3.DesignSections(nSection).Supports(Index).Index).Name
                                        Case 2
                                            MyString = Project3D.TimberStrutSections(P3.DesignSections(nSection).Supports(Index).Index).Name
                                    End Select
                                Case Is = 2 'RAKER
                                    Select Case P3.DesignSections(nSection).Supports(Index).StrutSectionType
                                        Case Is = 0 'REG STRUT Raker
                                            MyString = "Raker " & Project3D.Struts(P3.DesignSections(nSection).Supports(Index).Index).Name
                                        Case Is = 1 ' Hydraulic raker
                                            MyString = "Raker " & Project3D.HydraulicStruts(P3.DesignSections(nSection).Supports(Index).Index).Name
                                        Case 2
                                            MyString = "Raker " & Project3D.TimberStrutSections(P3.DesignSections(nSection).Supports(Index).Index).Name
                                    End Select
                                Case Is = 3 'SLAB
                                    MyString = Project3D.Slabs(P3.DesignSections(nSection).Supports(Index).Index).Name
                                Case Is = 4 'Fixed reaction
                                    MyString = "Fixed Reaction"
                                Case Is = 5 'Spring reaction
                                    MyString = "Spring Reaction"

                            End Select

                            ' The support number shown is its position in the section's Supports
                            ' list, not the index into the project list used for the name.
                            MyString = "Support " & Index & ": " & MyString
                            ' Force values are appended only for stages where the support is
                            ' active; otherwise only " is inactive" is added.
                            If P3.DesignSections(nSection).Supports(Index).IsActive(nStage) Then
                                Dim MySymbol As String
                                Try
                                    ' The second figure divides the reaction Fx by the support's S
                                    ' to give a per-length value. Example in unit system 1: Fx=120
                                    ' and S=8 give "R= 120 k = 15 klf". Any exception inside this
                                    ' Try is swallowed, leaving MyString as built up to that
                                    ' point.
                                    Select Case P3.DesignSections(nSection).MyInfo.UnitSystem
                                        Case Is = 1
                                            MySymbol = " k"
                                            MyString = MyString & " R= " & Round(P3.DesignSections(nSection).Supports(Index).Fx(nStage), 1) &
                             " k" & " = " &
                             Round(P3.DesignSections(nSection).Supports(Index).Fx(nStage) / P3.DesignSections(nSection).Supports(Index).S, 2) & " klf"
                                        Case Is = 2
                                            MySymbol = " kN"
                                            MyString = MyString & " R= " & Round(P3.DesignSections(nSection).Supports(Index).Fx(nStage), 1) &
                             " kN" & " = " &
                             Round(P3.DesignSections(nSection).Supports(Index).Fx(nStage) / P3.DesignSections(nSection).Supports(Index).S, 2) & " kN/m"
                                    End Select

                                    'PallGeo and Struc
                                    Select Case P3.DesignSections(nSection).Supports(Index).Type
                                        ' Tiebacks get both geotechnical and structural allowable
                                        ' loads. Struts, rakers and slabs get only the structural
                                        ' one. Each of these four types ends with the stress check
                                        ' rounded to 2 decimals, while fixed and spring reactions
                                        ' add nothing.
                                        Case Is = 0 'tieback
                                            MyString = MyString & vbCrLf

                                            MyString = MyString & "PallGEO= " & Round(P3.DesignSections(nSection).Supports(Index).PallGEO(nStage), 1) & MySymbol & " , PallSTR= " &
                                            Round(P3.DesignSections(nSection).Supports(Index).PallSTR(nStage), 1) & MySymbol

                                            MyString = MyString & vbCrLf
                                            MyString = MyString & "Stress Check= " & Round(P3.DesignSections(nSection).Supports(Index).StressCheck(nStage), 2)


                                        Case Is = 1 'strut
                                            MyString = MyString & vbCrLf
                                            MyString = MyString & "PallSTR = " & Round(P3.DesignSections(nSection).Supports(Index).PallSTR(nStage), 1) & MySymbol

                                            MyString = MyString & vbCrLf
                                            MyString = MyString & "Stress Check= " & Round(P3.DesignSections(nSection).Supports(Index).StressCheck(nStage), 2)

                                        Case Is = 2 'Raker
                                            MyString = MyString & vbCrLf
                                            MyString = MyString & "PallSTR = " & Round(P3.DesignSections(nSection).Supports(Index).PallSTR(nStage), 1) & MySymbol

                                            MyString = MyString & vbCrLf
                                            MyString = MyString & "Stress Check= " & Round(P3.DesignSections(nSection).Supports(Index).StressCheck(nStage), 2)
                                        Case Is = 3 'slab
                                            MyString = MyString & vbCrLf

                                            MyString = MyString & "PallSTR = " & Round(P3.DesignSections(nSection).Supports(Index).PallSTR(nStage), 1) & MySymbol

                                            MyString = MyString & vbCrLf
                                            MyString = MyString & "Stress Check= " & Round(P3.DesignSections(nSection).Supports(Index).StressCheck(nStage), 2)

                                        Case Is = 4 'Fixed reaction
                                            'Nothing, for now
                                        Case Is = 5 'Spring reaction
                                            'Nothing, for now
                                    End Select


                                Catch ex As Exception

                                End Try

                            Else
                                MyString = MyString & " is inactive"
                            End If
                            ' Clearing the element index makes the menu handlers take the
                            ' whole-support path (CurrentSupportElement < 0 And CurrentSupport >=
                            ' 0).
                            CurrentSupportElement = -1

                            'And also the mousecur for right clicking

                            If ButtonIsRight Then
                                CurrentSupport = Index

                                ' The menu opens at the cursor's pixel position on this control.
                                SupportMenu.Show(Me, MouseCur)
                            End If


                            If UserDoubleClick And ButtonIsLeft Then
                                ' The edit form is built for this support, stage and current
                                ' section. UserDoubleClick is reset so the same double-click is
                                ' not handled again on the next mouse event.
                                Dim FRMENEW As FRM_ModSupport = New FRM_ModSupport(Index, nStage, nSectionCur, IsBoreholeSectionActive)
                                UserDoubleClick = False
                            End If

                            GoTo SkipRestofTooltips
                        End If
                    Else 'not calculated yet
                        ' Even before results exist, a left double-click over this spot still
                        ' builds the support edit form with the detected index.
                        Index = MOD_DetectItems.DetectSupport(P3.DesignSections(nSection), P3.DesignSections(nSectionCur).GlobalXY, Xcur, Zcur, Project3D)

                        If UserDoubleClick And ButtonIsLeft Then
                            Dim FRMENEW As FRM_ModSupport = New FRM_ModSupport(Index, nStage, nSectionCur, IsBoreholeSectionActive)


                            UserDoubleClick = False
                        End If

                        GoTo SkipRestofTooltips
                    End If


                    Try
                        ' A one-element array receives the building index from DetectBuildings.
                        ' The wall Y of Staging(0) is passed as the reference position. An
                        ' exception skips to the wall test with IsDetected keeping whatever value
                        ' was last assigned.
                        Dim BuildingIndex(0) As Integer
                        IsDetected = MOD_DetectItems.DetectBuildings(nStage, Project3D.Buildings, Xcur, Zcur, BuildingIndex, P3.DesignSections(nSection).Staging(0).MyWall.Y)
                        If IsDetected Then
                            MyString = "Building: " & Project3D.Buildings(BuildingIndex(0)).Name & vbCrLf
                            MyString = MyString & "Xwidth= " & Round(Project3D.Buildings(BuildingIndex(0)).Xwidth, 1) & " , Ywidth= " & Round(Project3D.Buildings(BuildingIndex(0)).Ywidth, 1) & vbCrLf
                            MyString = MyString & "Floor Live Load= " & Round(Project3D.Buildings(BuildingIndex(0)).LL, 3) & " , Dead Load= " & Round(Project3D.Buildings(BuildingIndex(0)).DL, 3) & vbCrLf
                            MyString = MyString & "Basement Live Load= " & Round(Project3D.Buildings(BuildingIndex(0)).LLB, 3) & " , Dead Load= " & Round(Project3D.Buildings(BuildingIndex(0)).DLB, 3) & vbCrLf
                            MyString = MyString & "Number of columns in X: " & Project3D.Buildings(BuildingIndex(0)).nXcol & " , Number of Columns in Y: " & Project3D.Buildings(BuildingIndex(0)).nYcol & vbCrLf
                            MyString = MyString & "Floor levels: " & Project3D.Buildings(BuildingIndex(0)).nFloors & " , Basement Levels: " & Project3D.Buildings(BuildingIndex(0)).nBasement & vbCrLf
                            If Project3D.Buildings(BuildingIndex(0)).HasInteriorWalls Then
                            End If
                            If MyString = "" Then MyString = " "
                            GoTo SkipRestofTooltips
                        End If
                    Catch ex As Exception
                    End Try



                    'And also the mousecur for right clicking

                    Index = MOD_DetectItems.DetectWall(P3.DesignSections(nSection), Xcur, Zcur, True, True, nStage)
                    Select Case Index
                        Case Is = -1
                        Case Is >= 0
                            ' RETURN_WallString builds the wall description with vbCrLf as its
                            ' line separator, in the section's unit system.
                            MyString = "Wall ID: " & Index & ", " & RETURN_WallString(P3.DesignSections(nSection).GetWallSection(Index, Project3D),
                        vbCrLf,
                        P3.DesignSections(nSection).ProjectInfo.UnitSystem, P3.DesignSections(nSection).ProjectInfo, True, P3.DesignSections(nSection), nStage, Index, False, Project3D, Nothing)
                            MyString = MyString & vbCrLf

                            IsDetected = True 'So MyString is drawn
                            Try
                                ' Find_iAtEL gives the result row at the cursor elevation. The
                                ' moment is shown sign-reversed, then divided by the wall spacing
                                ' S of Staging(Index) for a per-length value. Example: M(iZ)=-250
                                ' and S=2 give "M= 250 … = 125 …/…". A failed lookup drops only
                                ' this line.
                                iZ = MOD_Walls.Find_iAtEL(P3.DesignSections(nSection).WallResult(Index), Zcur)
                                MyString = MyString & "M= " & Round(-P3.DesignSections(nSection).WallResult(Index).RES.M(iZ, nStage), 1) & " " & Project3D.GeneralInfo.UnitM &
                            " = " & Round(-P3.DesignSections(nSection).WallResult(Index).RES.M(iZ, nStage) / P3.DesignSections(nSection).Staging(Index).MyWall.S(), 2) &
                            " " & Project3D.GeneralInfo.UnitM & "/" & Project3D.GeneralInfo.UnitL
                            Catch ex As Exception

                            End Try


                            ' A right-click over a wall only records CurrentWall; no menu is
                            ' opened here.
                            If ButtonIsRight Then
                                CurrentWall = Index
                            End If
                    End Select


                End If
            End If
        End If

' Reached either by falling through the nested tests or by a GoTo after an early hit; IsDetected
' alone decides whether to show or hide.
SkipRestofTooltips:
        'Now draw the tool tip
        If IsDetected Then   'True when  something was detected
            Try
                ' SetToolTip registers the text on the control, and Show displays it 30 pixels
                ' below the cursor for 4000 ms.
                ToolTip1.SetToolTip(Me, MyString)
                ToolTip1.Show(MyString, Me, MouseCur.X, MouseCur.Y + 30, 4000)
                ToolTip1.Active = True
            Catch ex As Exception
            End Try

        Else
            Try
                ' Clearing the registered text as well as hiding keeps a stale message from
                ' reappearing on the next hover.
                ToolTip1.SetToolTip(Me, "")
                ToolTip1.Hide(Me)
            Catch ex As Exception
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Activates for the current stage only: the start and end stages are both StageCur, and
    ''' Nstages is passed as the stage count. The change is applied to the parent section (id),
    ''' while the stage comes from the current section.
    ''' </summary>
    Private Sub ActivateSupport_Click(sender As Object, e As EventArgs) Handles ActivateSupport.Click
        Dim P3 As Project3D_Deep = Project3D
        Dim id As Integer = MOD_DesignSections.GetMyDSparent(P3.DesignSections, nSectionCur)

        ' A selected support element takes precedence over a selected support; with neither set,
        ' only the refresh steps below run.
        If CurrentSupportElement < 0 And CurrentSupport >= 0 Then
            ActivateSupportForStages(P3.DesignSections(id).Supports(CurrentSupport), True, False, P3.DesignSections(nSectionCur).StageCur, P3.DesignSections(nSectionCur).StageCur, P3.DesignSections(id).Nstages)

        ElseIf CurrentSupportElement >= 0 Then
            P3.DesignSections(id).SupportElements(CurrentSupportElement).SetActive(
            P3.DesignSections(nSectionCur).StageCur, P3.DesignSections(nSectionCur).StageCur, True)
        End If
        ' Editing activity makes existing results stale, so IsCalculated is cleared before links
        ' are re-examined for the changed section. The tree flags and the redraw then show the new
        ' state.
        ModMain.IsCalculated = False
        ExamineAllLinks(id, P3.DesignSections)
        UpdateGenTreeNow = True
        UpdateTreeAll = True
        ParentForm.Invalidate()
        DrawRoutines123()
    End Sub

    ''' <summary>
    ''' Same as activating, with False to deactivate for the current stage only.
    ''' </summary>
    Private Sub DeactivateSupport_Click(sender As Object, e As EventArgs) Handles DeactivateSupport.Click
        Dim P3 As Project3D_Deep = Project3D
        Dim id As Integer = MOD_DesignSections.GetMyDSparent(P3.DesignSections, nSectionCur)

        If CurrentSupportElement < 0 And CurrentSupport >= 0 Then
            ActivateSupportForStages(P3.DesignSections(id).Supports(CurrentSupport), False, False, P3.DesignSections(nSectionCur).StageCur, P3.DesignSections(nSectionCur).StageCur, P3.DesignSections(id).Nstages)
        ElseIf CurrentSupportElement >= 0 Then
            P3.DesignSections(id).SupportElements(CurrentSupportElement).SetActive(
            P3.DesignSections(nSectionCur).StageCur, P3.DesignSections(nSectionCur).StageCur, False)
        End If
        ModMain.IsCalculated = False
        ExamineAllLinks(id, P3.DesignSections)
        UpdateGenTreeNow = True
        UpdateTreeAll = True
        ParentForm.Invalidate()
        DrawRoutines123()
    End Sub

    ''' <summary>
    ''' Activates from the current stage through Nstages. Example: StageCur=2 and Nstages=6 give the
    ''' range 2 to 6.
    ''' </summary>
    Private Sub ActivateFromStage_Click(sender As Object, e As EventArgs) Handles ActivateFromStage.Click
        Dim P3 As Project3D_Deep = Project3D
        Dim id As Integer = MOD_DesignSections.GetMyDSparent(P3.DesignSections, nSectionCur)

        If CurrentSupportElement < 0 And CurrentSupport >= 0 Then
            ActivateSupportForStages(P3.DesignSections(id).Supports(CurrentSupport), True, False, P3.DesignSections(nSectionCur).StageCur, P3.DesignSections(id).Nstages, P3.DesignSections(id).Nstages)

        ElseIf CurrentSupportElement >= 0 Then
            P3.DesignSections(id).SupportElements(CurrentSupportElement).SetActive(
    P3.DesignSections(nSectionCur).StageCur, P3.DesignSections(id).Nstages, True)
        End If
        ModMain.IsCalculated = False
        ExamineAllLinks(id, P3.DesignSections)
        UpdateGenTreeNow = True
        UpdateTreeAll = True
        ParentForm.Invalidate()
        DrawRoutines123()
    End Sub

    ''' <summary>
    ''' Deactivates from the current stage through Nstages, on the support or on the selected
    ''' element.
    ''' </summary>
    Private Sub DeactivateFromStage_Click(sender As Object, e As EventArgs) Handles DeactivateFromStage.Click
        Dim P3 As Project3D_Deep = Project3D
        Dim id As Integer = MOD_DesignSections.GetMyDSparent(P3.DesignSections, nSectionCur)

        If CurrentSupportElement < 0 And CurrentSupport >= 0 Then
            ActivateSupportForStages(P3.DesignSections(id).Supports(CurrentSupport), False, False, P3.DesignSections(nSectionCur).StageCur, P3.DesignSections(id).Nstages, P3.DesignSections(id).Nstages)

        ElseIf CurrentSupportElement >= 0 Then
            P3.DesignSections(id).SupportElements(CurrentSupportElement).SetActive(
    P3.DesignSections(nSectionCur).StageCur, P3.DesignSections(id).Nstages, False)
        End If
        ModMain.IsCalculated = False
        ExamineAllLinks(id, P3.DesignSections)
        UpdateGenTreeNow = True
        UpdateTreeAll = True
        ParentForm.Invalidate()
        DrawRoutines123()
    End Sub


    ''' <summary>
    ''' Activates from stage 0 up to and including the current stage. Example: StageCur=3 gives
    ''' stages 0 to 3.
    ''' </summary>
    Private Sub ActivateBeforeStage_Click(sender As Object, e As EventArgs) Handles ActivateBeforeStage.Click
        Dim P3 As Project3D_Deep = Project3D
        Dim id As Integer = MOD_DesignSections.GetMyDSparent(P3.DesignSections, nSectionCur)
        Dim idS As Integer

        If CurrentSupportElement < 0 And CurrentSupport >= 0 Then
            ActivateSupportForStages(P3.DesignSections(id).Supports(CurrentSupport), True, False, 0, P3.DesignSections(nSectionCur).StageCur, P3.DesignSections(id).Nstages)

        ElseIf CurrentSupportElement >= 0 Then
            ' The element path uses the same fixed start stage, 0, as the support path.
            idS = 0
            P3.DesignSections(id).SupportElements(CurrentSupportElement).SetActive(
            idS, P3.DesignSections(nSectionCur).StageCur, True)
        End If
        ModMain.IsCalculated = False
        ExamineAllLinks(id, P3.DesignSections)
        UpdateGenTreeNow = True
        UpdateTreeAll = True
        ParentForm.Invalidate()
        DrawRoutines123()
    End Sub

    ''' <summary>
    ''' Deactivates from stage 0 through the current stage, mirroring ActivateBeforeStage_Click.
    ''' </summary>
    Private Sub DeactivateBeforeStage_Click(sender As Object, e As EventArgs) Handles DeactivateBeforeStage.Click
        Dim P3 As Project3D_Deep = Project3D
        Dim id As Integer = MOD_DesignSections.GetMyDSparent(P3.DesignSections, nSectionCur)
        Dim idS As Integer

        If CurrentSupportElement < 0 And CurrentSupport >= 0 Then
            ActivateSupportForStages(P3.DesignSections(id).Supports(CurrentSupport), False, False, 0, P3.DesignSections(nSectionCur).StageCur, P3.DesignSections(id).Nstages)

        ElseIf CurrentSupportElement >= 0 Then
            idS = 0
            P3.DesignSections(id).SupportElements(CurrentSupportElement).SetActive(
    idS, P3.DesignSections(nSectionCur).StageCur, False)
        End If
        ModMain.IsCalculated = False
        ExamineAllLinks(id, P3.DesignSections)
        UpdateGenTreeNow = True
        UpdateTreeAll = True
        ParentForm.Invalidate()
        DrawRoutines123()
    End Sub

End Class

End Namespace
