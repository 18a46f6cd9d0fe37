' Handles four jobs on the main form: saving under a lowered input version number, replacing an
' import with a fresh project shown in one design-section tab, renaming a design section's tab
' after its data is edited, and switching result layers on and off. Each result button handler
' copies the button's pressed state into a fixed index of the shared DrawMyResults flag array, or
' passes it to CheckStateContourButtons, and then calls refreshViews so the views redraw. After
' any change to Project3D, the flow refreshes LST_Sections, TREE_ALL and the CHK_UseWall controls.
Imports System.Runtime.CompilerServices
Imports DEEPEX2014.MOD_3D_FVd
Imports DEEPEX2014.MOD_3D_Project
Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Sets MyInputVersion to 5.14 only for the duration of SaveProjectAs. Afterwards it is set to
    ''' MyVersion, not to the value it held before. If SaveProjectAs throws, the reset line never
    ''' runs and 5.14 stays in place.
    ''' </summary>
    Private Sub SaveProjectAsVersion2006()

        MyInputVersion = 5.14
        SaveProjectAs()
        MyInputVersion = MyVersion
    End Sub
    ''' <summary>
    ''' UseINIfile is fixed at False, so every step guarded by UseINIfile = True is skipped. The
    ''' path taken is: remove the old tabs, show a message, call NewProject, build a tab for design
    ''' section 0, then refresh the list, the tree and the wall controls. Most steps swallow their
    ''' own exceptions, so one failing step does not stop the rest.
    ''' </summary>
    Private Sub ImportFromParatie7()
        Dim UseINIfile As Boolean = False
        Dim MessBoxTXT As String
        Dim MsgBoxTitle As String
        ' The tab map is cleared before the pages are removed. This keeps tabFormHash from holding
        ' pages that are no longer in TabControlDesignSection.
        Try
            'Clear all previous forms first
            tabFormHash.Clear()

            ' Each design section keeps a reference to its own tab page in TabContainer, which is
            ' how its page is found here for removal.
            For Each dSection As DesignSection In Project3D.DesignSections
                TabControlDesignSection.TabPages.Remove(dSection.TabContainer)
            Next

        Catch ex As Exception 'We have not seen the module yet!
        End Try
        Dim newFileName As String
        newFileName = ""
        Try
        Catch ex As Exception
            newFileName = ""
            MessageBox.Show(lstr(5224) + ex.ToString)
        End Try

        Try
            For Each dSection As DesignSection In Project3D.DesignSections
                TabControlDesignSection.TabPages.Remove(dSection.TabContainer)
            Next

        Catch ex As Exception 'We have not seen the module yet!
        End Try




        ' The message is shown with an OK-only box before NewProject runs. Every step after this
        ' reads Project3D.DesignSections(0), so the project must contain at least one design
        ' section.
        If UseINIfile = False Then
            MessBoxTXT = lstr(5086)
            MsgBoxTitle = lstr(5087)
            MsgBox(MessBoxTXT, MsgBoxStyle.OkOnly, MsgBoxTitle)
            NewProject()
        End If
        Try
            ' Section 0 starts at stage 0 so that the first staging step is current when the new
            ' tab is built.
            Project3D.DesignSections(0).StageCur = 0
            Try
                nDesignSection = 0
                ' The section name becomes the tab caption. btnDesignSectionInfo_Click later finds
                ' the tab by matching this caption, so an empty name is given a default first.
                If Project3D.DesignSections(nDesignSection).Name = "" Then Project3D.DesignSections(nDesignSection).Name = "Design section 0"
                ' A FormMainNew bound to section 0 is hosted in a new ribbon tab page and docked
                ' to fill it. The page is stored in the section's TabContainer and paired with its
                ' form in tabFormHash, so both the removal loop and later lookups can reach it.
                Dim myAppHolder As New FormMainNew(nDesignSection)
                Dim myTabPage As New Elegant.Ui.TabPage(Project3D.DesignSections(nDesignSection).Name)
                myTabPage.Controls.Add(myAppHolder)
                myAppHolder.Dock = DockStyle.Fill
                TabControlDesignSection.TabPages.Add(myTabPage)
                TabControlDesignSection.SelectTab(myTabPage)
                Project3D.DesignSections(nDesignSection).TabContainer = myTabPage
                tabFormHash.Add(myTabPage, myAppHolder)

            Catch ex As Exception
                MessageBox.Show(ex.ToString(), "Error!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            Try

                ' Forces an immediate repaint so the new tab is drawn before the slower list and
                ' tree refreshes run.
                Me.Update()
            Catch ex As Exception
            End Try
        Catch ex As Exception
        End Try

        If UseINIfile = True Then
            Try
                ' Only runs on the UseINIfile path. LangNumber is clamped to at least 0 so a
                ' negative language number is never passed on.
                SetStandardWarnings(StandardWarnings, Project3D.GeneralInfo.UnitSystem, UnitConvert, Math.Max(LangNumber, 0))

            Catch ex As Exception

            End Try
        End If
        Try

            ' Rebuilds the design-section list from Project3D. The first row is then selected so
            ' the list agrees with nDesignSection = 0.
            Update_DesignSectionElegant(LST_Sections, Project3D.DesignSections, Project3D)
        Catch ex As Exception
        End Try
        Try
            LST_Sections.SelectedIndices.Clear()
            LST_Sections.SelectedIndices.Add(0)
        Catch ex As Exception
        End Try
        'Update Views
        Try

            ' The arguments True, -1, True differ from the False, 0, False used after a section
            ' edit.
            Update_TreeALL(TREE_ALL, True, -1, True)

        Catch ex As Exception
        End Try
        Me.Invalidate()
        Try
            Me.Focus()
        Catch ex As Exception
        End Try
        Try
            ' Repeats the tree refresh, but this time a failure is reported with lstr(5227)
            ' instead of being ignored.
            Update_TreeALL(TREE_ALL, True, -1, True)
        Catch ex As Exception
            MessageBox.Show(lstr(5227) + ex.ToString)
        End Try
        Try
            ' Repeats the list refresh and the first-row selection with error reporting.
            ' CHK_UseWall is also reset to its first entry.
            Update_DesignSectionElegant(LST_Sections, Project3D.DesignSections, Project3D)
            LST_Sections.SelectedIndices.Clear()
            LST_Sections.SelectedIndices.Add(0)
            CHK_UseWall.SelectedIndex = 0
        Catch ex As Exception
            MessageBox.Show(lstr(5228) + ex.ToString)
        End Try
        'Special Check For Opening an old version
        nDesignSection = 0


        Try
            ' Syncs the wall combo with section 0's data. This overrides the plain index-0 reset
            ' made just above.
            UPDATE_CHK_UseWALL(Project3D.DesignSections(nDesignSection))
        Catch ex As Exception
        End Try
        ' ********  \/  and Update Staging Horizon Elevations box *****  \/    **********
        Try

            ' Passes the first entry of the first staging of section 0. If that section has no
            ' staging yet, the indexing throws and the exception is swallowed.
            UpdateNewGUIdesignSection(Project3D.DesignSections(0), Project3D.DesignSections(0).Staging(0).S(0))
        Catch ex As Exception
        End Try

        ' The window title is rebuilt from Tag plus a fixed caption only when no project file name
        ' is set. A file name is appended in parentheses only when it is non-empty.
        If MyProjectFilename = "" And UseINIfile = True Then
            Me.Text = Tag & "Imported file from WINPARA"
            If newFileName <> "" Then
                Me.Text = Me.Text & " (" & newFileName & ")"
            End If
        End If


    End Sub


    ''' <summary>
    ''' The project is backed up before ProjectData_DS is created, and the section's old name is
    ''' kept beforehand. Once ProjectData_DS has been built, every tab whose caption still equals
    ''' the old name takes the section's current name. If two tabs share the old caption, both are
    ''' renamed.
    ''' </summary>
    Private Sub btnDesignSectionInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDesignSectionInfo.Click

        Dim nTab As Integer
        Dim oldDesignSectionname As String
        oldDesignSectionname = Project3D.DesignSections(nDesignSection).Name
        ' Called with 1 and the current section index before any change, so the state from before
        ' the edit is what gets saved.
        MyBackUp.BackUpProject(Project3D, 1, nDesignSection)

        Dim myData As New ProjectData_DS(nDesignSection)

        'Change tabpage name 
        Try
            For nTab = 0 To TabControlDesignSection.TabCount - 1
                If TabControlDesignSection.TabPages.Item(nTab).Text = oldDesignSectionname Then
                    TabControlDesignSection.TabPages.Item(nTab).Text = Project3D.DesignSections(nDesignSection).Name
                End If
            Next
        Catch ex As Exception
        End Try

        Try

            UPDATE_CHK_UseWALL(Project3D.DesignSections(nDesignSection))
        Catch ex As Exception
        End Try
        Try
            ' The tree is refreshed with False, 0, False. The wall combo above is resynced because
            ' the edit may have changed the section's wall setting.
            Update_TreeALL(TREE_ALL, False, 0, False)
        Catch ex As Exception
        End Try

        refreshViews()
        Me.Invalidate()

    End Sub
    ''' <summary>
    ''' Every result handler below follows the same pattern. nST starts as nDesignSection but is
    ''' overwritten at once, so the flag written is a fixed index of DrawMyResults, independent of
    ''' the current design section. Here the index is 8.
    ''' </summary>
    Private Sub RBTN_Results_WallM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_Results_WallM.Click

        Dim nST As Integer = nDesignSection
        Dim bstate As Boolean = RBTN_Results_WallM.Pressed
        nST = 8
        If bstate = True Then

            DrawMyResults(nST) = True
        ElseIf bstate = False Then
            DrawMyResults(nST) = False
        End If

        ' refreshViews is wrapped so a drawing error cannot escape the click handler. The flag
        ' change stays in place even if the redraw fails.
        Try
            refreshViews()

        Catch ex As Exception
        End Try

    End Sub

    Private Sub RBTN_Results_Shear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_Results_Shear.Click
        Dim nST As Integer = nDesignSection
        ' Pressed is read from sender through late binding. A sender without a Pressed member
        ' would throw here, outside any Try.
        Dim bstate As Boolean = sender.Pressed
        nST = 9
        If bstate = True Then

            DrawMyResults(nST) = True
        ElseIf bstate = False Then
            DrawMyResults(nST) = False
        End If

        Try
            refreshViews()

        Catch ex As Exception
        End Try

    End Sub
    Private Sub RBTN_Results_Displacement_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_Results_Displacement.Click
        Dim nST As Integer = nDesignSection
        Dim bstate As Boolean = sender.Pressed

        ' Index 10. Releasing the button writes False, so the layer disappears on the next
        ' refresh.
        nST = 10
        If bstate = True Then

            DrawMyResults(nST) = True
        ElseIf bstate = False Then
            DrawMyResults(nST) = False
        End If

        Try
            refreshViews()

        Catch ex As Exception
        End Try

    End Sub
    Private Sub RBTN_Results_SupportR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_Results_SupportR.Click
        Dim nST As Integer = nDesignSection
        Dim bstate As Boolean = sender.Pressed


        ' Index 13 follows the SupportR button state.
        nST = 13
        If bstate = True Then

            DrawMyResults(nST) = True
        ElseIf bstate = False Then
            DrawMyResults(nST) = False
        End If

        Try
            refreshViews()

        Catch ex As Exception
        End Try

    End Sub

    Private Sub RBTN_Results_STR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_Results_STR.Click
        Dim nST As Integer = nDesignSection
        Dim bstate As Boolean = sender.Pressed
        ' Index 25 follows the STR button.
        nST = 25
        If bstate = True Then

            DrawMyResults(nST) = True
        ElseIf bstate = False Then
            DrawMyResults(nST) = False
        End If

        Try
            refreshViews()
        Catch ex As Exception
        End Try

    End Sub

    Private Sub RBTN_Results_Settlement_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_Results_Settlement.Click
        Dim nST As Integer = nDesignSection
        ' Reads the button field directly instead of sender, as WallM and Axial also do. The
        ' result is the same when the click comes from that button.
        Dim bstate As Boolean = RBTN_Results_Settlement.Pressed
        nST = 24
        If bstate = True Then

            DrawMyResults(nST) = True
        ElseIf bstate = False Then
            DrawMyResults(nST) = False
        End If
        Try
            refreshViews()
        Catch ex As Exception
        End Try

    End Sub


    Private Sub RBTN_Results_Axial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_Results_Axial.Click


        Dim nST As Integer = nDesignSection
        Dim bstate As Boolean = RBTN_Results_Axial.Pressed
        ' Index 28 follows the Axial button.
        nST = 28
        If bstate = True Then

            DrawMyResults(nST) = True
        ElseIf bstate = False Then
            DrawMyResults(nST) = False
        End If

        Try
            refreshViews()
        Catch ex As Exception
        End Try

    End Sub

    Private Sub RBTN_Hoop_Force_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_Hoop_Force.Click

        Dim nST As Integer = nDesignSection
        Dim bstate As Boolean = RBTN_Hoop_Force.Pressed
        ' Index 35 follows the hoop force button.
        nST = 35
        If bstate = True Then

            DrawMyResults(nST) = True
        ElseIf bstate = False Then
            DrawMyResults(nST) = False
        End If

        Try
            refreshViews()
        Catch ex As Exception
        End Try

    End Sub

    Private Sub RBTN_Results_Sht_Wall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_Results_Sht_Wall.Click



        Dim nST As Integer = nDesignSection
        Dim bstate As Boolean = sender.Pressed

        ' Index 0 is used here. The index has no link to design section 0.
        nST = 0
        If bstate = True Then

            DrawMyResults(nST) = True
        ElseIf bstate = False Then
            DrawMyResults(nST) = False
        End If


        Try

            refreshViews()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub RBTN_Results_ShTotal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_Results_ShTotal.Click

        Dim nST As Integer = nDesignSection
        Dim bstate As Boolean = sender.Pressed

        ' Indices 40 here and 39 in the next handler are separate flags, so the ShTotal and
        ' SHApparent layers can both be on at the same time.
        nST = 40
        If bstate = True Then
            DrawMyResults(nST) = True
        ElseIf bstate = False Then
            DrawMyResults(nST) = False
        End If

        Try

            refreshViews()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub RBTN_Results_SHApparent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_Results_SHapparent.Click

        Dim nST As Integer = nDesignSection
        Dim bstate As Boolean = sender.Pressed


        ' Index 39 follows the SHApparent button.
        nST = 39
        If bstate = True Then
            DrawMyResults(nST) = True
        ElseIf bstate = False Then
            DrawMyResults(nST) = False
        End If


        Try
            refreshViews()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub RBTN_Results_Svt_Wall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_Results_Svt_Wall.Click


        Dim nST As Integer = nDesignSection
        Dim bstate As Boolean = sender.Pressed


        ' Indices 1 and 2, set by this handler and the next, sit next to index 0 from the Sht_Wall
        ' handler.
        nST = 1
        If bstate = True Then
            DrawMyResults(nST) = True
        ElseIf bstate = False Then
            DrawMyResults(nST) = False
        End If

        Try
            refreshViews()
        Catch ex As Exception
        End Try

    End Sub

    Private Sub RBTN_Results_Sve_Wall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_Results_Sve_Wall.Click


        Dim nST As Integer = nDesignSection
        Dim bstate As Boolean = sender.Pressed


        ' Index 2 follows the Sve_Wall button.
        nST = 2
        If bstate = True Then
            DrawMyResults(nST) = True
        ElseIf bstate = False Then
            DrawMyResults(nST) = False
        End If
        Try
            refreshViews()
        Catch ex As Exception
        End Try

    End Sub

    Private Sub RBTN_Results_q_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_Results_q.Click

        Dim nST As Integer = nDesignSection
        Dim bstate As Boolean = sender.Pressed
        ' Index 7 follows the q button.
        nST = 7
        If bstate = True Then

            DrawMyResults(nST) = True
        ElseIf bstate = False Then
            DrawMyResults(nST) = False
        End If

        Try
            refreshViews()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub RBTN_Results_EQ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_Results_EQ.Click

        Dim nST As Integer = nDesignSection
        Dim bstate As Boolean = sender.Pressed
        ' Index 23 follows the EQ button.
        nST = 23
        If bstate = True Then

            DrawMyResults(nST) = True
        ElseIf bstate = False Then
            DrawMyResults(nST) = False
        End If

        Try
            refreshViews()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub RBTN_Results_Uwall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_Results_Uwall.Click

        Dim nST As Integer = nDesignSection
        Dim bstate As Boolean = sender.Pressed

        ' Index 6 follows the Uwall button.
        nST = 6
        If bstate = True Then

            DrawMyResults(nST) = True
        ElseIf bstate = False Then
            DrawMyResults(nST) = False
        End If

        Try
            refreshViews()
        Catch ex As Exception
        End Try
    End Sub


    Private Sub RBTN_Results_WaterNet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_Results_WaterNet.Click

        Dim nST As Integer = nDesignSection
        Dim bstate As Boolean = sender.Pressed

        ' Index 4 follows the WaterNet button.
        nST = 4
        If bstate = True Then

            DrawMyResults(nST) = True
        ElseIf bstate = False Then
            DrawMyResults(nST) = False
        End If
        Try
            refreshViews()
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Handles the Wlineload button even though the method name says NetLineLoad. It sets index 3.
    ''' </summary>
    Private Sub RBTN_Results_NetLineLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_Results_Wlineload.Click

        Dim nST As Integer = nDesignSection
        Dim bstate As Boolean = sender.Pressed


        nST = 3
        If bstate = True Then

            DrawMyResults(nST) = True
        ElseIf bstate = False Then
            DrawMyResults(nST) = False
        End If

        Try
            refreshViews()
        Catch ex As Exception
        End Try
    End Sub


    Private Sub RBTN_Results_iHYD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_Results_iHYD.Click

        Dim nST As Integer = nDesignSection
        Dim bstate As Boolean = sender.Pressed

        ' Index 29 follows the iHYD button.
        nST = 29
        If bstate = True Then

            DrawMyResults(nST) = True
        ElseIf bstate = False Then
            DrawMyResults(nST) = False
        End If

        Try
            refreshViews()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub RBTN_Results_WavePressures_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_Results_WavePressures.Click

        Dim nST As Integer = nDesignSection
        Dim bstate As Boolean = sender.Pressed
        ' One button drives two flags, 49 and 50. Both always take the same state, so the two
        ' layers switch on and off together.
        nST = 49
        If bstate = True Then

            DrawMyResults(nST) = True
        ElseIf bstate = False Then
            DrawMyResults(nST) = False
        End If
        nST = 50
        If bstate = True Then

            DrawMyResults(nST) = True
        ElseIf bstate = False Then
            DrawMyResults(nST) = False
        End If

        Try
            refreshViews()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub RBTN_Results_Ucontours_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_Results_Ucontours.Click


        Dim nST As Integer = nDesignSection
        Dim bstate As Boolean = sender.Pressed

        ' Sets no index directly. The pressed state goes in the first of five positions with False
        ' in the others, along with DrawMyResults, so CheckStateContourButtons sets the contour
        ' flags.
        Call CheckStateContourButtons(bstate, False, False, False, False, DrawMyResults)

        Try
            refreshViews()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub RBTN_Results_Whead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_Results_Whead.Click


        Dim nST As Integer = nDesignSection
        Dim bstate As Boolean = sender.Pressed

        ' Same call as the Ucontours handler, but the pressed state goes in the second position.
        Call CheckStateContourButtons(False, bstate, False, False, False, DrawMyResults)

        ' Stream-line drawing follows this button, so it turns on and off with the head contour
        ' choice.
        DrawDeepEX2D.DrawStreamLines = bstate
        Try
            refreshViews()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub RBTN_Results_WaterGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_Results_WaterGrid.Click

        Dim nST As Integer = nDesignSection
        Dim bstate As Boolean = sender.Pressed

        ' Index 14 follows the WaterGrid button, separately from the contour flags set through
        ' CheckStateContourButtons.
        nST = 14
        If bstate = True Then

            DrawMyResults(nST) = True
        ElseIf bstate = False Then
            DrawMyResults(nST) = False
        End If

        Try
            refreshViews()
        Catch ex As Exception
        End Try
    End Sub

End Class
End Namespace
