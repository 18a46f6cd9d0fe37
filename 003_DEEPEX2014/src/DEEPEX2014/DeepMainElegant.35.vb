' Ribbon click handlers on the main form for water levels and benches, soil changes, the
' auto-tieback method and the seismic method. Most handlers follow the same order: map the
' selected design section nDesignSection to its parent with GetMyDSparent, and read the current
' stage from the selected section itself. They then snapshot the project and its linked sections
' through MyBackUp, open an editing form or edit the data directly, and recheck stages. Finally
' they refresh the tree, the water texts and the views, and invalidate the form. Every step shares
' the Project3D model, and most steps sit in their own empty Try blocks, so a failure in one step
' still lets the later refresh steps run.
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MODwater
Imports DEEPEX2014.MOD_Stages
Imports DEEPEX2014.MODmohr
Imports DEEPEX2014.MOD_ColorCodes
Imports DEEPEX2014.MOD_Selected
Imports DEEPEX2014.MOD_PARATIE
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MOD_UNDO
Imports DEEPEX2014.MOD_Tools
Imports DEEPEX2014.MOD_SectionViewSimplified
Imports DEEPEX2014.MOD_FDrawing
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_EQ
Imports DEEPEX2014.MOD_EXCAVATION
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_05_Options
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_DesignSections
Imports DEEPEX2014.MOD_FillOptions
Imports DEEPEX2014.MOD_UnderPinning
Imports DEEPEX2014.MOD_SoilChanges
Imports DEEPEX2014.MOD_REINFORCEMENT

Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form

#Region "Ribbon Water Surface"

    ''' <summary>
    ''' Edits a water level for one side of the wall chosen in CHK_UseWall, then keeps the backside
    ''' water and the Terzaghi water of the parent section in step across every stage.
    ''' </summary>
    Private Sub RBTM_Surface_RightLevel_Click(sender As Object, e As EventArgs) Handles RBTM_Surface_RightLevel.Click
        ' Edits go to the parent design section, while CurStage is read from the selected section,
        ' so a linked child section shows the stage it is on.
        Dim markSection As Integer = nDesignSection
        markSection = GetMyDSparent(Project3D.DesignSections, markSection)
        Dim I As Integer = 0
        Dim J As Integer = 0
        Dim CurStage As Integer = Project3D.DesignSections(nDesignSection).StageCur

        Try
            ' The combo index is clamped to 0..GetNumberOfWalls, for example SelectedIndex -1
            ' (nothing chosen) becomes Max(0, Min(-1, walls)) = 0, and 3 with two walls becomes 2.
            I = Me.CHK_UseWall.SelectedIndex
            I = Math.Min(I, Project3D.DesignSections(markSection).GetNumberOfWalls)
            I = Math.Max(0, I)
            ' The snapshot covers the parent and every section linked to it, and it is taken
            ' before FRM_LEVEL runs so the whole edit is captured.
            MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, markSection))
            Dim LevForm As New FRM_LEVEL(CurStage, 1, I, markSection)
            ' Errors from disposing the level form are swallowed so the rechecks and refreshes
            ' below still run.
            Try
                LevForm.Dispose()
            Catch ex As Exception

            End Try


            Try
                ' Loads that depend on water are recalculated for the chosen wall index before the
                ' water elevations are propagated.
                Recheck_LoadsWaterAndOthers(Project3D.DesignSections(markSection), I, Project3D)

            Catch ex As Exception

            End Try
            Try
                If I = 0 Then 'IF backside water is raised then Terzaghi goes with it..
                    Set_GroundWaterEL(Project3D.DesignSections(markSection).Staging(0).Water, 0, Project3D.DesignSections(markSection).GetNumberOfStages, Project3D.DesignSections(markSection), 0) 'Terzaghi is combined
                End If

            Catch ex As Exception

            End Try


            ' Synchronisation between the two water records needs at least one wall; with no walls
            ' only the stage recheck and the refresh run.
            If Project3D.DesignSections(markSection).GetNumberOfWalls > 0 Then
                Try
                    ' VB array bounds are inclusive, so this holds GetNumberOfStages + 1 entries,
                    ' matching loops that run from 0 to GetNumberOfStages.
                    Dim SAVEZexc(Project3D.DesignSections(markSection).GetNumberOfStages) As Double
                    For J = 0 To Project3D.DesignSections(markSection).GetNumberOfStages
                        ' Zexc of water record 1 is saved before the updates below so it can be
                        ' put back unchanged afterwards.
                        SAVEZexc(J) = Project3D.DesignSections(markSection).Water(1, J).Zexc
                    Next

                    If I = 1 Then 'IF Terzaghi is raised then backside goes with it..
                        Set_GroundWaterEL(Project3D.DesignSections(markSection).Staging(1).Water, 0, Project3D.DesignSections(markSection).GetNumberOfStages, Project3D.DesignSections(markSection), 1)
                    End If
                    ' Per stage: when the backside (I = 0) was edited, record 1's Z follows record
                    ' 0's Zexc unless that stage keeps its own centre water elevation; when I = 1,
                    ' record 0's Zexc follows record 1's Z.
                    For J = 0 To Project3D.DesignSections(markSection).GetNumberOfStages

                        If I = 0 Then

                            If Not Project3D.DesignSections(markSection).Staging(1).S(J).UseDifferentCenterWaterEL Then
                                Project3D.DesignSections(markSection).Water(1, J).Z = Project3D.DesignSections(markSection).Water(0, J).Zexc
                            End If

                        ElseIf I = 1 Then
                            Project3D.DesignSections(markSection).Water(0, J).Zexc = Project3D.DesignSections(markSection).Water(1, J).Z
                        End If
                    Next
                    ' Restoring the saved values undoes any change that Set_GroundWaterEL or the
                    ' loop above made to record 1's Zexc, so only its Z is synchronised.
                    For J = 0 To Project3D.DesignSections(markSection).GetNumberOfStages
                        Project3D.DesignSections(markSection).Water(1, J).Zexc = SAVEZexc(J)
                    Next


                Catch ex As Exception

                End Try
            End If


            Try
                ' Stages are rechecked after the water change so dependent stage data reflects the
                ' new levels.
                Recheck_Stages(Project3D.DesignSections(markSection).ProjectInfo, Project3D.DesignSections(markSection), Project3D)
            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try
        Try
            ' The tree refresh runs outside the main Try, so it happens even if the edit above
            ' failed.
            Update_GenTreeStageAssumptions(nDesignSection, CurStage, Project3D.DesignSections, Me.TREE_ALL, Project3D)
        Catch ex As Exception

        End Try

        ' The water labels for the current stage are rebuilt before the views redraw.
        UpdateWaterTexts(Project3D.DesignSections(markSection), CurStage)
        Call refreshViews()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Opens the stage coordinate table for the parent section at the current stage, then refreshes
    ''' the tree, the water texts and the views.
    ''' </summary>
    Private Sub RBTM_Surface_Table_Click(sender As Object, e As EventArgs) Handles RBTM_Surface_Table.Click
        Dim markSection As Integer = nDesignSection
        markSection = GetMyDSparent(Project3D.DesignSections, markSection)
        Dim I As Integer = 0
        Dim CurStage As Integer = Project3D.DesignSections(nDesignSection).StageCur
        ' Here the snapshot is taken outside any Try, so an error in it stops the handler before
        ' the table opens.
        MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, markSection))
        Try
            ' The form is constructed with the current stage twice and the stage count of the
            ' parent section, and it is never disposed here.
            Dim forW As New FRM_StageCoord(CurStage, markSection, Project3D.DesignSections(markSection).GetNumberOfStages, CurStage)
        Catch ex As Exception

        End Try

        Try
            Update_GenTreeStageAssumptions(markSection, CurStage, Project3D.DesignSections, Me.TREE_ALL, Project3D)
        Catch ex As Exception

        End Try

        UpdateWaterTexts(Project3D.DesignSections(markSection), CurStage)
        Call refreshViews()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Opens the bench editor for the left side (True) with mode 2, always for index 0, then
    ''' rechecks stages.
    ''' </summary>
    Private Sub RBTM_Surface_LeftBench_Click(sender As Object, e As EventArgs) Handles RBTM_Surface_LeftBench.Click
        Dim markSection As Integer = nDesignSection
        markSection = GetMyDSparent(Project3D.DesignSections, markSection)
        Dim I As Integer = 0
        Dim CurStage As Integer = Project3D.DesignSections(nDesignSection).StageCur
        MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, markSection))
        Try

            I = 0
            ' The first argument selects the left side, and the second argument, 2, distinguishes
            ' a bench from the slope editor, which passes 0 with the same form.
            Dim LevForm As New FRM_Bench(True, 2, CurStage, I, markSection)
            Try
                LevForm.Dispose()
            Catch ex As Exception

            End Try

            ' The stage recheck is nested in the outer Try, so it is skipped if the form fails to
            ' construct.
            Try
                Recheck_Stages(Project3D.DesignSections(markSection).ProjectInfo, Project3D.DesignSections(markSection), Project3D)
            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try

        Try
            Update_GenTreeStageAssumptions(markSection, CurStage, Project3D.DesignSections, Me.TREE_ALL, Project3D)
        Catch ex As Exception

        End Try
        UpdateWaterTexts(Project3D.DesignSections(markSection), CurStage)
        Call refreshViews()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Same flow as the left bench, but it opens FRM_Bench with mode 0 for the left slope.
    ''' </summary>
    Private Sub RBTM_Surface_LeftSlope_Click(sender As Object, e As EventArgs) Handles RBTM_Surface_LeftSlope.Click
        Dim markSection As Integer = nDesignSection
        markSection = GetMyDSparent(Project3D.DesignSections, markSection)
        Dim I As Integer = 0
        Dim CurStage As Integer = Project3D.DesignSections(nDesignSection).StageCur
        MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, markSection))
        Try
            I = 0
            Dim LevForm As New FRM_Bench(True, 0, CurStage, I, markSection)
            Try
                LevForm.Dispose()

            Catch ex As Exception

            End Try

            Try
                Recheck_Stages(Project3D.DesignSections(markSection).ProjectInfo, Project3D.DesignSections(markSection), Project3D)
            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try

        Try
            Update_GenTreeStageAssumptions(markSection, CurStage, Project3D.DesignSections, Me.TREE_ALL, Project3D)
        Catch ex As Exception

        End Try
        UpdateWaterTexts(Project3D.DesignSections(markSection), CurStage)
        Call refreshViews()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Opens the bench editor for the right side (False) with mode 2, using an index taken from the
    ''' wall combo.
    ''' </summary>
    Private Sub RBTM_Surface_RightBench_Click(sender As Object, e As EventArgs) Handles RBTM_Surface_RightBench.Click
        Dim markSection As Integer = nDesignSection
        markSection = GetMyDSparent(Project3D.DesignSections, markSection)
        Dim I As Integer = 0
        Dim CurStage As Integer = Project3D.DesignSections(nDesignSection).StageCur
        MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, markSection))
        Try
            ' Unlike the other handlers, this one combines the combo index with GetNumberOfWalls
            ' through Math.Max, so the result is at least the wall count; with two walls and
            ' SelectedIndex 0 it is 2.
            I = Me.CHK_UseWall.SelectedIndex
            I = Math.Max(I, Project3D.DesignSections(markSection).GetNumberOfWalls)
            I = Math.Max(0, I)

            Dim LevForm As New FRM_Bench(False, 2, CurStage, I, markSection)

            Try
                LevForm.Dispose()
            Catch ex As Exception

            End Try

            Try
                Recheck_Stages(Project3D.DesignSections(markSection).ProjectInfo, Project3D.DesignSections(markSection), Project3D)
            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try

        Try
            Update_GenTreeStageAssumptions(markSection, CurStage, Project3D.DesignSections, Me.TREE_ALL, Project3D)
        Catch ex As Exception

        End Try
        UpdateWaterTexts(Project3D.DesignSections(markSection), CurStage)
        Call refreshViews()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Opens the right-side slope editor (False, mode 0) with the wall index clamped to
    ''' 0..GetNumberOfWalls.
    ''' </summary>
    Private Sub RBTM_Surface_RightSlope_Click(sender As Object, e As EventArgs) Handles RBTM_Surface_RightSlope.Click
        Dim markSection As Integer = nDesignSection
        markSection = GetMyDSparent(Project3D.DesignSections, markSection)
        Dim I As Integer = 0
        Dim CurStage As Integer = Project3D.DesignSections(nDesignSection).StageCur
        MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, markSection))
        Try
            I = Me.CHK_UseWall.SelectedIndex
            I = Math.Min(I, Project3D.DesignSections(markSection).GetNumberOfWalls)
            I = Math.Max(0, I)

            ' When the section uses a right wall, index 1 replaces whatever the combo gave.
            If Project3D.DesignSections(markSection).UseRightWall Then
                I = 1
            End If

            Dim LevForm As New FRM_Bench(False, 0, CurStage, I, markSection)

            Try
                LevForm.Dispose()
            Catch ex As Exception

            End Try

            Try
                Recheck_Stages(Project3D.DesignSections(markSection).ProjectInfo, Project3D.DesignSections(markSection), Project3D)
            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try

        Try
            Update_GenTreeStageAssumptions(markSection, CurStage, Project3D.DesignSections, Me.TREE_ALL, Project3D)
        Catch ex As Exception

        End Try
        UpdateWaterTexts(Project3D.DesignSections(markSection), CurStage)
        Call refreshViews()
        Me.Invalidate()
    End Sub

#End Region

#Region "Ribbon SOIL CHANGES"

    ''' <summary>
    ''' Opens the soil change command form for the current stage, then rebuilds the whole tree and
    ''' re-examines links, because soil changes can affect linked sections; BTN_SoilChangeCommands
    ''' shares this handler.
    ''' </summary>
    Private Sub RBTM_Change_Add_Click(sender As Object, e As EventArgs) Handles RBTM_Change_Add.Click, BTN_SoilChangeCommands.Click
        Dim markSection As Integer = nDesignSection
        markSection = GetMyDSparent(Project3D.DesignSections, markSection)
        Dim I As Integer = 0
        Dim CurStage As Integer = Project3D.DesignSections(nDesignSection).StageCur
        MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, markSection))
        Try
            ' The two zero arguments are passed as they stand, and the form is disposed straight
            ' after construction, with any error swallowed.
            Dim CHForm As New FRM_ChangeCommand(0, markSection, CurStage, 0)
            Try
                CHForm.Dispose()
            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try

        Try
            Update_TreeALL(Me.TREE_ALL, False, 0, False)
        Catch ex As Exception

        End Try
        ' ExamineAllLinks runs outside a Try, so an exception there would escape the handler
        ' before the views refresh.
        ExamineAllLinks(markSection, Project3D.DesignSections)
        Call refreshViews()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Deletes every soil change whose activation stage nACT equals the current stage, leaving the
    ''' changes of other stages in place.
    ''' </summary>
    Private Sub RBTM_Change_EraseStageAll_Click(sender As Object, e As EventArgs) Handles RBTM_Change_EraseStageAll.Click
        Dim markSection As Integer = nDesignSection
        markSection = GetMyDSparent(Project3D.DesignSections, markSection)
        Dim I As Integer = 0
        Dim CurStage As Integer = Project3D.DesignSections(nDesignSection).StageCur
        MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, markSection))
        Try
            Try
                Dim J As Integer
                Dim Act As Integer
                ' The loop runs backwards so that deleting item J does not shift the indices of
                ' items not yet visited; going forwards would skip the item after each deletion.
                For J = Project3D.DesignSections(markSection).Soil_Changes.Count - 1 To 0 Step -1
                    Act = Project3D.DesignSections(markSection).Soil_Changes(J).nACT
                    If Act = CurStage Then
                        SOIL_CHANGE.Delete_SoilChange(Project3D.DesignSections(markSection).Soil_Changes, J)
                    End If
                Next
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try
        Try
            Update_TreeALL(Me.TREE_ALL, False, 0, False)
        Catch ex As Exception

        End Try
        ExamineAllLinks(markSection, Project3D.DesignSections)
        Call refreshViews()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Removes every soil change of the parent section, whatever its stage, after taking a
    ''' snapshot.
    ''' </summary>
    Private Sub RBTM_Change_EraseAll_Click(sender As Object, e As EventArgs) Handles RBTM_Change_EraseAll.Click
        Dim markSection As Integer = nDesignSection
        markSection = GetMyDSparent(Project3D.DesignSections, markSection)
        Dim I As Integer = 0
        MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, markSection))
        ' Clear runs with no Try, so the snapshot above is the only way back from this.
        Project3D.DesignSections(markSection).Soil_Changes.Clear()
        Try
            Update_TreeALL(Me.TREE_ALL, False, 0, False)
        Catch ex As Exception

        End Try
        ExamineAllLinks(markSection, Project3D.DesignSections)
        Call refreshViews()
        Me.Invalidate()
    End Sub

#End Region

#Region "TIE BACK OPTIONS"

    ''' <summary>
    ''' The base option passes -1, which AutoTBOptionClick stores and labels but does not use to
    ''' size tiebacks.
    ''' </summary>
    Private Sub RTB_Base_Click(sender As Object, e As EventArgs) Handles RTB_Base.Click
        AutoTBOptionClick(-1)
    End Sub
    ''' <summary>
    ''' Handlers from here to BS8081 map their buttons to methods 0 through 6, and
    ''' AutoTiebackMethodText must use the same numbering.
    ''' </summary>
    Private Sub RTB_AutoItalian_Click(sender As Object, e As EventArgs) Handles RTB_AutoItalian.Click
        AutoTBOptionClick(0)
    End Sub

    Private Sub RTB_AutoCanadian_Click(sender As Object, e As EventArgs) Handles RTB_AutoCanadian.Click
        AutoTBOptionClick(1)
    End Sub

    Private Sub RTB_AutoToRock_Click(sender As Object, e As EventArgs) Handles RTB_AutoToRock.Click
        AutoTBOptionClick(2)
    End Sub

    Private Sub RTB_AutoToEL_Click(sender As Object, e As EventArgs) Handles RTB_AutoToEL.Click
        AutoTBOptionClick(3)
    End Sub

    Private Sub RTB_AutoItalianEQ_Click(sender As Object, e As EventArgs) Handles RTB_AutoITA_EQ.Click
        AutoTBOptionClick(4)
    End Sub

    Private Sub RTB_AutoFHWA_Click(sender As Object, e As EventArgs) Handles RTB_AutoFHWA.Click
        AutoTBOptionClick(5)
    End Sub

    Private Sub RTB_AutoBS8081_1989_Click(sender As Object, e As EventArgs) Handles RTB_BS8081_1989.Click
        AutoTBOptionClick(6)
    End Sub

    ''' <summary>
    ''' The text of the auto-tieback option for a stored method. The base button's text is the
    ''' default: it applies to -1 and to any stored value that has no Case below.
    ''' </summary>
    Private Function AutoTiebackMethodText(method As Integer) As String
        ' Example: a stored method of 5 returns the FHWA button's text, while -1 or 9 falls
        ' through to the base text.
        Select Case method
            Case 0
                Return RTB_AutoItalian.Text
            Case 1
                Return RTB_AutoCanadian.Text
            Case 2
                Return RTB_AutoToRock.Text
            Case 3
                Return RTB_AutoToEL.Text
            Case 4
                Return RTB_AutoITA_EQ.Text
            Case 5
                Return RTB_AutoFHWA.Text
            Case 6
                Return RTB_BS8081_1989.Text
        End Select
        Return RTB_Base.Text
    End Function

    ''' <summary>
    ''' Stores the chosen tieback method on the parent section, relabels the drop-down and, for
    ''' index 0 or above, resizes the section's tieback supports with that method.
    ''' </summary>
    Private Sub AutoTBOptionClick(index As Integer)

        Dim txt As String
        Dim markSection As Integer = nDesignSection
        markSection = GetMyDSparent(Project3D.DesignSections, markSection)
        ' The snapshot comes before the method is stored, so the stored value and any resized
        ' supports can both be rolled back together.
        MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, markSection))
        Try
            Project3D.DesignSections(markSection).AutoTiebackMethod = index

        Catch ex As Exception

        End Try


        ' This reads the stored method, not index, so the label matches what the section
        ' actually holds.
        txt = AutoTiebackMethodText(Project3D.DesignSections(markSection).AutoTiebackMethod)


        ' The drop-down's Tag holds its caption prefix, and the method text is appended after a
        ' space.
        Me.RDROP_AutoTB.Text = Me.RDROP_AutoTB.Tag.ToString & " " & txt


        Try
            ' BoringIndex picks the boring whose profile is passed to the sizing routine together
            ' with the project soils.
            Dim Bo As Integer = Project3D.DesignSections(markSection).BoringIndex
            ' Sizing uses index rather than the stored value, and it also passes the section's
            ' custom line mode; a failure here leaves the method stored but the supports
            ' unchanged.
            If index >= 0 Then Project3D.DesignSections(markSection).AutoSizeTiebackSupports(Project3D.Soils, Project3D.Borings(Bo), index, Project3D.DesignSections(markSection).UseCustomLineMode, Project3D)
        Catch ex As Exception

        End Try

        ' Links are re-examined after sizing so sections tied to the parent see the new supports.
        ExamineAllLinks(markSection, Project3D.DesignSections)
        Call refreshViews()
        Me.Invalidate()
    End Sub


#End Region

#Region "RIBBON EQ METHODS"
    ''' <summary>
    ''' Selects seismic method 0 by passing the button name to TLST_EQMethod_Select, then sets the
    ''' controls and caption for that method.
    ''' </summary>
    Private Sub RBTM_EQ_Semirigid_Click(sender As Object, e As EventArgs) Handles RBTM_EQ_Semirigid.Click
        TLST_EQMethod_Select(0, Me.RBTM_EQ_Semirigid.Name.ToString)
        Dim ItemText As String
        ' LangNumber 1 selects the alternate-language label, and any other value uses the English
        ' one.
        If LangNumber = 1 Then
            ItemText = "Semirigido"
        Else
            ItemText = "Semirigid"
        End If
        ' This method enables the B input and the from-Hexc checkbox and disables EQ group panel
        ' 4.
        Me.RTXT_EQ_B.Enabled = True
        Me.CHK_EQ_FromHexc.Enabled = True
        Me.RibbonGroupPanel_EQ4.Enabled = False
        ' The Tag prefix is joined to the label with no separator, so any spacing must already be
        ' in the Tag.
        Me.RibbonDrop_EQ_Method.Text = Me.RibbonDrop_EQ_Method.Tag & ItemText
    End Sub

#End Region
End Class
End Namespace
