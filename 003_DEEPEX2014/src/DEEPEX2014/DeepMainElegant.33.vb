' Event handlers of the main form react to ribbon buttons, toggles and text boxes by changing the
' project's design sections. Most handlers first map the current section, nDesignSection, to its
' parent with GetMyDSparent, and read the active stage from StageCur. They snapshot the project
' with MyBackUp.BackUpProject before a change, then apply it or open a dialog whose constructor
' does the work. Afterwards they call ExamineAllLinks to propagate the change to linked sections,
' then refreshViews and Invalidate to redraw. Exceptions are mostly swallowed, so the refresh
' calls after a Try still run when an edit fails. A recursive helper writes the form's labelled
' controls to a text stream.
Imports System.ComponentModel
Imports System.IO
Imports System.Windows.Forms
Imports DeepEx2.MOD_DEEPVARS
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_STRxt
Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form

#Region "Form Events"

    ''' <summary>
    ''' Mirrors the pressed state into the ShowAxes setting and the twin btnAxesOnOff button so both
    ''' axis toggles agree; the redraw sits in its own Try so it runs even if the sync step throws.
    ''' </summary>
    Private Sub btnAxesOn2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAxesOn2.Click
        Try
            Dim bNewVal As Boolean = btnAxesOn2.Pressed
            ShowAxes = bNewVal
            btnAxesOnOff.Pressed = bNewVal
        Catch ex As Exception

        End Try
        Try
            UpdateBitmapsNow(Project3D.DesignSections, True, 0)
            refreshViews()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Chooses the quick-calculation mode for the current section: DeltaMesh by default,
    ''' DeltaMesh_AndFS when springs are used. Sections using FE open the arc-length form instead
    ''' and return before the quick-calculation options are raised.
    ''' </summary>
    Private Sub RibbonDrop_AnalysisType_Click(sender As Object, e As EventArgs) Handles RibbonDrop_AnalysisType.ButtonClick
        Dim QuickCalcId As Integer = -1
        QuickCalcId = FRM_QuickCalcOptions.nCALC.QCalc_DeltaMesh
        ' Records that a backup was already taken in the springs branch, so the FE branch does not
        ' call BackUpProject a second time when both UseSprings and UseFE are set.
        Dim AlreadyBUP As Boolean = False
        Try
            If Project3D.DesignSections(nDesignSection).UseSprings Then
                QuickCalcId = FRM_QuickCalcOptions.nCALC.QCalc_DeltaMesh_AndFS

                MyBackUp.BackUpProject(Project3D, 1)
                AlreadyBUP = True

                Try
                    ' Re-runs the DeltaZ validation so the value in the text box is applied to the
                    ' section before the calculation options open; a failure here is ignored.
                    TXT_DELTAZ_Validated(TXT_DeltaZ, e)
                Catch ex As Exception

                End Try

            End If
        Catch ex As Exception
        End Try

        Try
            If Project3D.DesignSections(nDesignSection).UseFE Then

                If AlreadyBUP = False Then
                    MyBackUp.BackUpProject(Project3D, 1)
                End If

                ' The form's constructor carries the whole interaction; the instance is not used
                ' afterwards, and Exit Sub skips the quick-calculation path below.
                Dim ArcLen = New FRM_FEM_ARC_LENGTH(nDesignSection, Project3D.DesignSections(nDesignSection).StageCur, False)
                refreshViews()
                Me.Invalidate()
                Exit Sub
            End If
        Catch ex As Exception

        End Try


        If QuickCalcId >= 0 Then
            Try
                RaiseQuickCalculationOptions(QuickCalcId)
            Catch ex As Exception

            End Try

            Try

                ' Writes the mesh value back into the text box, since the options dialog may have
                ' changed PARATIE_Mesh.
                TXT_DeltaZ.Text = Project3D.DesignSections(nDesignSection).PARATIE_Mesh
            Catch ex As Exception

            End Try

            refreshViews()
            Me.Invalidate()

        End If
    End Sub

    Private Sub BTN_PrescribedConditions2_Click(sender As Object, e As EventArgs) Handles btnAddPrescribed2.Click
        ' Forwards the button's pressed state to the command manager under the "PushAddPrescribed"
        ' key, so the command is armed or released together with the button.
        DeepCommandManager.PushButton("PushAddPrescribed", btnAddPrescribed2.Pressed)
        refreshViews()
    End Sub

    Private Sub BTN_AddMoment2_Click(sender As Object, e As EventArgs) Handles btnDrawMoment2.Click
        ' Same pattern as the prescribed-conditions button, under the "PushAddMoment" key.
        DeepCommandManager.PushButton("PushAddMoment", btnDrawMoment2.Pressed)
        refreshViews()
    End Sub
    ''' <summary>
    ''' Material changes are stored on the parent section, so the dialog gets the parent index while
    ''' the stage comes from the section being viewed. The backup covers every section linked to
    ''' that parent. The tree is rebuilt before ExamineAllLinks propagates the edits.
    ''' </summary>
    Private Sub BTN_STR_MatChange_Click(sender As Object, e As EventArgs) Handles BTN_STR_MatChange2.ButtonClick, BTN_Edit_STRmatChanges.Click
        Dim mApp As Integer = nDesignSection
        mApp = GetMyDSparent(Project3D.DesignSections, mApp)
        MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, mApp))
        Try
            Dim FRM_MAT_CH As New FRM_matChange(mApp, Project3D.DesignSections(nDesignSection).StageCur)
        Catch ex As Exception

        End Try
        Try
            Update_TreeALL(TREE_ALL, False, 0, False)
        Catch ex As Exception

        End Try
        ExamineAllLinks(mApp, Project3D.DesignSections)
        refreshViews()
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' After a yes/no confirmation, removes only the parent section's material changes whose
    ''' ActStage equals the current stage; all linked sections are backed up first.
    ''' </summary>
    Private Sub BTN_STRmatChange_Erase_Click(sender As Object, e As EventArgs) Handles BTN_STRmatChange_Erase.Click
        Dim sMsg As String, sTitle As String
        Dim mApp As Integer = nDesignSection
        mApp = GetMyDSparent(Project3D.DesignSections, mApp)
        sMsg = lstr(5161) & vbNewLine
        sMsg = sMsg & lstr(5160)   ' Define message.
        If MsgBox(sMsg, vbYesNo, sTitle) = vbYes Then
            Dim myST As Integer = Project3D.DesignSections(nDesignSection).StageCur
            MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, mApp))
            Try
                ' Walks the list from the end so that deleting index i does not shift items not
                ' yet visited. For example, with Count 3 the loop checks 2, 1, 0, and removing
                ' item 1 leaves item 0 in place.
                For i = Project3D.DesignSections(mApp).MAT_Changes.Count - 1 To 0 Step -1
                    If (Project3D.DesignSections(mApp).MAT_Changes(i).ActStage = myST) Then
                        MOD_Materials.MaterialChange.DeleteChange(Project3D.DesignSections(mApp).MAT_Changes, i)
                    End If
                Next
            Catch ex As Exception

            End Try
        End If
        ExamineAllLinks(mApp, Project3D.DesignSections)
        refreshViews()
        Me.Invalidate()
    End Sub
    Private Sub BTN_STRmatChange_EraseAll_Click(sender As Object, e As EventArgs) Handles BTN_STRmatChange_EraseAll.Click
        Dim sMsg As String, sTitle As String
        Dim mApp As Integer = nDesignSection
        mApp = GetMyDSparent(Project3D.DesignSections, mApp)
        sMsg = lstr(5162) & vbNewLine
        sMsg = sMsg & lstr(5160)   ' Define message.
        If MsgBox(sMsg, vbYesNo, sTitle) = vbYes Then
            ' Clears every material change of the parent section, whatever its stage.
            MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, mApp))
            Project3D.DesignSections(mApp).MAT_Changes.Clear()
        End If
        ExamineAllLinks(mApp, Project3D.DesignSections)
        Me.Invalidate()
    End Sub

    Private Sub CHK_UseZcut_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseZcut.CheckedChanged
        ' The Z-cut value can only be edited while the checkbox is ticked.
        TXT_Zcut.Enabled = CHK_UseZcut.Checked


    End Sub
    ''' <summary>
    ''' On a click, stores the checkbox state as Use_Zcut on the parent section's current stage,
    ''' after backing up only that parent section.
    ''' </summary>
    Private Sub CHK_UseZcut_Validated(sender As Object, e As EventArgs) Handles CHK_UseZcut.Click
        Dim CurrentSect, stgID As Integer, ICur As Integer = -1
        Try
            CurrentSect = nDesignSection
            CurrentSect = GetMyDSparent(Project3D.DesignSections, CurrentSect)

            stgID = Project3D.DesignSections(nDesignSection).StageCur
            Dim iWall As Integer = 0
            iWall = CHK_UseWall.SelectedIndex
            iWall = Math.Max(iWall, 0)

            MyBackUp.BackUpProject(Project3D, 1, CurrentSect)

            Project3D.DesignSections(CurrentSect).Stages(stgID).Use_Zcut = CHK_UseZcut.Checked


        Catch ex As Exception
            Try
            Catch ex2 As Exception
            End Try
        End Try
        ExamineAllLinks(CurrentSect, Project3D.DesignSections)
        refreshViews()
        Me.Invalidate()
    End Sub

    Private Sub TXT_Zcut_KeyPressed(sender As Object, e As KeyEventArgs) Handles TXT_Zcut.KeyDown
        Dim ECode As String
        Dim eArgs As EventArgs
        Try
            ECode = e.KeyValue.ToString
            ' KeyValue 13 is the Enter key: it commits the value immediately by calling the
            ' Validated handler, which does not use its event argument, so the uninitialised eArgs
            ' is not read.
            If (ECode = "13") Then
                TXT_Zcut_Validated(sender, eArgs)
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' If the text does not convert to a Double, CDbl throws and Cancel is set, which keeps focus
    ''' in the box until a number is entered.
    ''' </summary>
    Private Sub TXT_Zcut_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Zcut.Validating
        Try
            ValidateNumber(sender)
            Dim dValue As Double = CDbl(sender.Text())

        Catch ex As Exception
            e.Cancel = True
        End Try
    End Sub
    ''' <summary>
    ''' Wired to both Validated and LostFocus, and also called on Enter, so one edit can run it more
    ''' than once; each run takes a new backup before storing Zcut on the parent section's current
    ''' stage. A non-numeric text makes CDbl throw before the backup and the assignment, but links
    ''' and views are still refreshed.
    ''' </summary>
    Private Sub TXT_Zcut_Validated(sender As Object, e As EventArgs) Handles TXT_Zcut.Validated, TXT_Zcut.LostFocus
        Dim CurrentSect, stgID As Integer, ICur As Integer = -1
        Try
            CurrentSect = nDesignSection
            CurrentSect = GetMyDSparent(Project3D.DesignSections, CurrentSect)

            stgID = Project3D.DesignSections(nDesignSection).StageCur
            Dim iWall As Integer = 0
            iWall = CHK_UseWall.SelectedIndex
            iWall = Math.Max(iWall, 0)


            Dim dOldValue = CDbl(TXT_Zcut.Text)

            MyBackUp.BackUpProject(Project3D, 1, CurrentSect)

            Project3D.DesignSections(CurrentSect).Stages(stgID).Zcut = dOldValue

        Catch ex As Exception
            Try
            Catch ex2 As Exception
            End Try
        End Try
        ExamineAllLinks(CurrentSect, Project3D.DesignSections)
        refreshViews()
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Opens the seismic-parameters dialog for the current stage with a side and a both-walls flag.
    ''' If the parent has no right wall, both flags stay False. Otherwise the flags follow the wall
    ''' checklist: both checked gives bBoth True, and selected index 1 picks the right wall. If the
    ''' parent uses a right wall but has no walls, the flags keep their False defaults.
    ''' </summary>
    Private Sub RibbonButton6_Click(sender As Object, e As EventArgs) Handles RibbonButton6.Click
        Dim mApp As Integer = nDesignSection
        mApp = GetMyDSparent(Project3D.DesignSections, mApp)

        Dim bIsRight As Boolean, bBoth As Boolean
        Try
            If (Not Project3D.DesignSections(mApp).UseRightWall) Then
                bIsRight = False
                bBoth = False
            ElseIf (Project3D.DesignSections(mApp).UseRightWall And Project3D.DesignSections(mApp).GetNumberOfWalls() > 0) Then

                If (CHK_UseWall.GetItemCheckState(MOD_DesignSectionClass.DesignSection.UseWall_id.Left) = CheckState.Checked) And (CHK_UseWall.GetItemCheckState(MOD_DesignSectionClass.DesignSection.UseWall_id.Right) = CheckState.Checked) Then
                    bBoth = True
                Else
                    bBoth = False
                End If

                Select Case CHK_UseWall.SelectedIndex
                    Case 0 ' LEFT WALL
                        bIsRight = False
                    Case 1 'RIGHT WALL
                        bIsRight = True
                    Case Else
                        bIsRight = False
                End Select

            End If
            Dim myStID As Integer = Project3D.DesignSections(nDesignSection).StageCur
            MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, mApp))
            Dim FRMSEISMICPARAMS As New FRM_SeismicNew(myStID, bIsRight, bBoth, nDesignSection)
            ' Only when the dialog reports accepted values is the GUI reloaded from staging 0 of
            ' the current stage and the links re-examined.
            If (FRMSEISMICPARAMS.GetValues) Then
                Try
                    UpdateNewGUIdesignSection(Project3D.DesignSections(mApp), Project3D.DesignSections(mApp).Staging(0).S(myStID))
                Catch ex As Exception
                End Try
                ExamineAllLinks(mApp, Project3D.DesignSections)
            End If
        Catch ex As Exception
        End Try
        refreshViews()
        Me.Invalidate()
    End Sub

    Private Sub RibbonDrop_RES_FrictionMode_Click(sender As Object, e As EventArgs) Handles RibbonDrop_RES_FrictionMode.DoubleClick

        Dim CurrentSect As Integer, mySect As Integer = nDesignSection
        CurrentSect = GetMyDSparent(Project3D.DesignSections, mySect) 'nDesignSection
        Try
            Dim myST As Integer = Project3D.DesignSections(nDesignSection).StageCur
            ' The friction-mode options page, page 12, opens only when the stage uses wall FRP
            ' together with the EC7_FR2 resistance equation; otherwise the double-click changes
            ' nothing, though links and views are still refreshed.
            If ((Project3D.DesignSections(CurrentSect).Stages(myST).UseWallFRP = True) And (Project3D.DesignSections(CurrentSect).Stages(myST).RESIST_KP_EQUATION_DFR = DesignSection.KA_KP_Equation.EC7_FR2)) Then
                MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, CurrentSect))
                Dim FRM = New FRM_QuickCalcOptions(myST, -1, CurrentSect, 12)
            End If
        Catch ex As Exception
        End Try

        ExamineAllLinks(CurrentSect, Project3D.DesignSections)


        refreshViews()
        Me.Invalidate()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click


        ' Hands the whole form to the localization exporter.
        MOD_Localization.ExportControlForLocalization(Me)


    End Sub

    ''' <summary>
    ''' Recursively writes one semicolon-separated line per named, captioned control of a known
    ''' kind: tag, name, text and an empty last field. For example, a Label named lblA with text
    ''' Depth gives "label";"lblA";"Depth";"". The type checks run in order, so the last matching
    ''' check sets the tag.
    ''' </summary>
    Private Sub elencaLabel(c As Control, objWriter As System.IO.StreamWriter)
        Dim tMult As String = ""

        If TypeOf (c) Is Elegant.Ui.Button Or TypeOf (c) Is Button Then tMult = "button"";"
        If TypeOf (c) Is GroupBox Then tMult = "group"";"
        If TypeOf (c) Is Elegant.Ui.Label Or TypeOf (c) Is Label Then tMult = "label"";"
        If TypeOf (c) Is Elegant.Ui.CheckBox Or TypeOf (c) Is CheckBox Then tMult = "checkbox"";"
        If TypeOf (c) Is TabPage Then tMult = "tab"";"

        Dim RRB As Elegant.Ui.RibbonTabPage
        ' Ribbon tab pages are reached through TabPages.
        If TypeOf (c) Is Elegant.Ui.Ribbon Then
            Dim ctrl As Elegant.Ui.Ribbon = c
            For Each RRB In ctrl.TabPages
                elencaLabel(RRB, objWriter)
            Next
        End If

        Dim Ctrl2 As Control
        ' TabControl pages are visited here, and the generic Controls loop below skips TabControl
        ' so its pages are not written twice.
        If TypeOf (c) Is TabControl Then
            Dim TCC As TabControl = c
            Dim gTC As TabPage
            For Each gTC In TCC.TabPages
                elencaLabel(gTC, objWriter)
            Next

        End If
        ' Controls lacking a tag, a name or a text produce no line, but their children are still
        ' visited.
        If tMult <> "" And c.Name <> "" And c.Text <> "" Then
            objWriter.WriteLine("""" & tMult & """" & c.Name & """;""" & c.Text() & """;""""")
        End If
        If c.Controls.Count > 0 AndAlso Not TypeOf (c) Is TabControl Then
            For Each Ctrl2 In c.Controls
                elencaLabel(Ctrl2, objWriter)
            Next
        End If

    End Sub
    Private Sub RibbonDrop_RES2_FrictionMode_Click(sender As Object, e As EventArgs) Handles RibbonDrop_RES_FrictionMode2.DoubleClick
        Dim CurrentSect As Integer, mySect As Integer = nDesignSection
        CurrentSect = GetMyDSparent(Project3D.DesignSections, mySect) 'nDesignSection
        Try
            Dim myST As Integer = Project3D.DesignSections(nDesignSection).StageCur
            ' Same condition as the other friction-mode handler, but read from staging 1 instead
            ' of the stage list, and the options form receives 1 where the other passes -1.
            If (Project3D.DesignSections(CurrentSect).Staging(1).S(myST).UseWallFRP = True And Project3D.DesignSections(CurrentSect).Staging(1).S(myST).RESIST_KP_EQUATION_DFR = DesignSection.KA_KP_Equation.EC7_FR2) Then
                MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, CurrentSect))
                Dim FRM = New FRM_QuickCalcOptions(myST, 1, CurrentSect, 12)
            End If
        Catch ex As Exception

        End Try
        ExamineAllLinks(CurrentSect, Project3D.DesignSections)
        refreshViews()
        Me.Invalidate()
    End Sub
    Private Sub TLB_ShowKaKp_Click(sender As Object, e As EventArgs) Handles TLB_ShowKaKp.Click
        ' Sets the flag that decides whether Ka/Kp values are shown, then redraws.
        Show_KpKaValues = TLB_ShowKaKp.Pressed
        refreshViews()
    End Sub
    Private Sub TabControlDesignSection_MouseUp(sender As Object, e As MouseEventArgs) Handles TabControlDesignSection.MouseUp
        ' A right click opens the tab context menu at the cursor, converted from tab-control
        ' coordinates to screen coordinates.
        If e.Button = MouseButtons.Right Then
            ' Show the context menu.
            Me.CNTM_Tab.Show(TabControlDesignSection.PointToScreen(
                New Point(e.X, e.Y)))
        ElseIf e.Button = MouseButtons.Left Then
            ' A left click reloads the GUI for the selected section and stage, unless a file is
            ' being loaded, and moves the section list to the same single index; Clear runs before
            ' Add so only one row stays selected.
            If Not FileIsBeingOpened Then
                Try
                    Dim tabID As Integer = nDesignSection, stgID As Integer
                    stgID = Project3D.DesignSections(tabID).StageCur
                    UpdateNewGUIdesignSection(Project3D.DesignSections(tabID), Project3D.DesignSections(tabID).Staging(0).S(stgID))
                    LST_Sections.SelectedIndices.Clear()
                    LST_Sections.SelectedIndices.Add(tabID)
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub

    Private Sub BTN_MoveModel_Click(sender As Object, e As EventArgs) Handles BTN_MoveModel.Click
        Dim mApp As Integer = nDesignSection
        mApp = GetMyDSparent(Project3D.DesignSections, mApp)
        Try
            Dim ID2 As Integer
            Dim OldSt As Integer = Project3D.DesignSections(nDesignSection).StageCur

            ID2 = OldSt
            ' FRM_LEVEL runs its dialog in the constructor and is disposed right after; the
            ' stage-assumption tree and water texts are then refreshed for the stage that was
            ' current before the dialog.
            Dim FRM = New FRM_LEVEL(ID2, 2, 0, mApp)
            Try
                FRM.Dispose()
            Catch ex As Exception

            End Try

            Try
                Update_GenTreeStageAssumptions(nDesignSection, ID2, Project3D.DesignSections, TREE_ALL, Project3D)
            Catch ex As Exception

            End Try
            UpdateWaterTexts(Project3D.DesignSections(mApp), OldSt)
        Catch ex As Exception
        End Try

        refreshViews()
        Me.Invalidate()
    End Sub
    Private Sub ListBoringDS_UserChangeIndex(sender As Object, e As EventArgs) Handles ListBoringDS.SelectedIndexChanged
        Try
            Dim myParentDS As Integer = GetMyDSparent(Project3D.DesignSections, nDesignSection)
            Dim ListCurrentIndex As Integer = Project3D.DesignSections(myParentDS).BoringIndex
            ' The list index is zero-based while BoringIndex is one-based: choosing the first item
            ' (0) stores 1, and no selection (-1) stores 0.
            Dim selectedindex As Integer = ListBoringDS.SelectedIndex + 1
            ' The section is changed and links re-examined only when the selection differs from
            ' the stored index, so re-selecting the same boring does nothing.
            If ListCurrentIndex <> selectedindex Then
                Project3D.DesignSections(myParentDS).BoringIndex = selectedindex
                ExamineAllLinks(myParentDS, Project3D.DesignSections)

                refreshViews()
                Me.Invalidate()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' No Handles clause; it opens options page 15 for the current section itself rather than its
    ''' parent, then reloads the GUI from that section's stage list.
    ''' </summary>
    Private Sub RibbonDrop_SCODE_DoubleClick(sender As Object, e As EventArgs)


        Dim myStID As Integer
        Try
            myStID = Project3D.DesignSections(nDesignSection).StageCur
            MyBackUp.BackUpProject(Project3D, 1)
            Dim FRM = New FRM_QuickCalcOptions(myStID, -1, nDesignSection, 15)

        Catch ex As Exception

        End Try

        Try
            UpdateNewGUIdesignSection(Project3D.DesignSections(nDesignSection), Project3D.DesignSections(nDesignSection).Stages(myStID))

        Catch ex As Exception
        End Try
    End Sub

    Private Sub TOG_UseActualKaKpInParatie_CheckedChanged(sender As Object, e As EventArgs) Handles TOG_UseActualKaKPinParatie.Click
        Dim mApp As Integer
        Try
            mApp = nDesignSection
            mApp = GetMyDSparent(Project3D.DesignSections, mApp)
            Dim CND As Boolean = TOG_UseActualKaKPinParatie.Pressed()

            ' The flag is written, and a backup taken, only when the toggle differs from the
            ' stored value; links and views are refreshed in every case.
            If (Not (CND = Project3D.DesignSections(mApp).UseActualKpEquationsInParatie)) Then
                MyBackUp.BackUpProject(Project3D, 1)
                Project3D.DesignSections(mApp).UseActualKpEquationsInParatie = CND

            End If
        Catch ex As Exception
        End Try
        ExamineAllLinks(mApp, Project3D.DesignSections)
        refreshViews()
        Me.Invalidate()
    End Sub

    Private Sub TOG_SlaveTension_CheckedChanged(sender As Object, e As EventArgs) Handles TOG_AllowSlaveTension.Click
        Dim mApp As Integer
        Try

            mApp = nDesignSection
            mApp = GetMyDSparent(Project3D.DesignSections, mApp)
            Dim CND As Boolean = TOG_AllowSlaveTension.Pressed
            ' Same compare-then-write pattern, but the backup covers the parent's linked sections
            ' rather than the whole project.
            If (Not (CND = Project3D.DesignSections(mApp).OptionNoTension)) Then
                MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, mApp))
                Project3D.DesignSections(mApp).OptionNoTension = CND

            End If
        Catch ex As Exception
        End Try
        ExamineAllLinks(mApp, Project3D.DesignSections)
        refreshViews()
        Me.Invalidate()
    End Sub
#End Region ' Form Events

End Class
End Namespace
