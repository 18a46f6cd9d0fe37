' Handles language switching, option toggles, recent files, autosave and help for the main form.
' Changing the language retitles the window, renames every stage tab, translates labels and
' rebuilds the tree and views. Most option handlers resolve the parent design section with
' GetMyDSparent, write a flag into one stage, every stage or every section of
' Project3D.DesignSections, then call ExamineAllLinks, refreshViews and Invalidate in that order.
' The recentFiles list is loaded from and saved to a text file and is rebuilt into both the popup
' menu and the recent documents control by RearrangeRecentFiles.
Imports System.IO
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_Warnings
Imports DEEPEX2014.LayerBC
Imports DEEPEX2014.WaterBC
Imports DEEPEX2014.LB
Imports DEEPEX2014.LNtype
Imports DEEPEX2014.MOD_TopoDXfdirectory
Imports DEEPEX2014.DrawElementGeometry
Imports DEEPEX2014.MOD_DesignSections
Imports DEEPEX2014.MOD_PSI
Imports DEEPEX2014.MOD_XmlSoilLibrary
Imports DEEPEX2014.ColorSoilLayers
Imports DEEPEX2014.MOD_LimitEquilibrium


Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits Form

    ''' <summary>
    ''' Applies a language choice to the whole form. LangIsUpdating stays True until the labels are
    ''' translated, and is cleared before the tree and views are rebuilt.
    ''' </summary>
    Private Sub PassLanguageAndOtherSettings(ByRef LangNumber1 As Integer)

        LangIsUpdating = True

        ' messages to translate from rs files
        Dim ms1 As String = lstr(5000)
        Dim ms2 As String = lstr(5305)

        ' Languages 0 to 3 pass silently; 4, 5 and 7 first show a notice from the string
        ' resources. Any other number shows nothing.
        Select Case LangNumber1
            Case 0
            Case 1
            Case 2
            Case 3
            Case 4, 5, 7
                MsgBox(ms2, , ms1)
        End Select

        SetCurrentLanguage(LangNumber1)

        InitFormLocale()

        ' The base title (program name, year and assembly version) is kept in Tag so the filename
        ' part can be added again later without repeating it.
        Me.Text = MyProgName & " " & "2025" & "  " & "(" & My.Application.Info.Version.ToString + "): "
        Me.Tag = Me.Text
        'Don't show a filename if we don't have one


        If MyProjectFilename <> "" Then

            Me.Text = Me.Text + MyProjectFilename

        Else

            Me.Text = Me.Text + "New Project"

        End If

        ' the code below translates everything from the active language (English is the default) the section under consideration
        Dim i As Integer, nCur_ds As Integer

        Try

            ' Each design-section tab maps through tabFormHash to its section index. The stage
            ' tabs are renamed from the left-wall staging list, Staging(0). The loop runs 0 To
            ' ndiv inclusive, so a section reporting 3 stages renames 4 tabs. An exception ends
            ' the renaming for all remaining tabs.
            For Each tab As TabPage In TabControlDesignSection.TabPages

                nCur_ds = tabFormHash(tab).nSectionCur
                Dim ndiv As Integer = Project3D.DesignSections(nCur_ds).GetNumberOfStages()

                ' also rename different stages
                For i = 0 To ndiv
                    tabFormHash(tab).TBC_Stages.TabPages(i).Text = Project3D.DesignSections(nCur_ds).Staging(0).S(i).Name
                Next

            Next

        Catch ex As Exception

        End Try

        ResetResultDataSeriesSettingsLanguage(DrawResultsSettings, LangNumber1)

        Try

            ' A negative language number is clamped to 0 for the standard warnings. For example,
            ' -1 becomes 0.
            SetStandardWarnings(StandardWarnings, Project3D.GeneralInfo.UnitSystem, UnitConvert, Math.Max(LangNumber1, 0))

        Catch ex As Exception

        End Try

        ' Added in 2022
        GlobalResultSummary.Reset_Result_language(GlobalResultSummary)


        ' update everything

        ' update language
        Select Case LangNumber1
            ' Only languages 2 and 3 push their entry into listLanguages here; for other numbers
            ' the list text is left as it is.
            Case 2
                listLanguages.Text = listLanguages.Items(2).ToString()
            Case 3
                listLanguages.Text = listLanguages.Items(3).ToString()
        End Select



        ' update units
        Try

            ' UnitSystem counts from 1 but the list counts from 0, so unit system 1 selects item
            ' 0. An out-of-range value is ignored by the empty Catch.
            listMeasurementUnits.SelectedIndex = Project3D.GeneralInfo.UnitSystem - 1

        Catch ex As Exception

        End Try


        Tranlate_Labels_To_Italian(LangNumber1)

        LangIsUpdating = False

        ' The tree, views and report strings are rebuilt only after LangIsUpdating is cleared, so
        ' they are drawn with the new texts.
        Update_TreeALL(TREE_ALL, True, 0, False)

        refreshViews()

        Reports.initializeStrings()

        Invalidate()
    End Sub

    ''' <summary>
    ''' For language 1 this sets Italian texts on labels that need fixed wording. For any other
    ''' language only four labels and the slope-code prefix are reset to English; the other controls
    ''' keep their current text.
    ''' </summary>
    Private Sub Tranlate_Labels_To_Italian(ByRef lang_id As Integer)

        If lang_id = 1 Then

            CHK_UseLongTerm.Text = "Condizioni lungo termine"

            TXT_CrackLongTerm.LabelText = "Lungo termine(mm)"
            TXT_CrackShortTerm.LabelText = "Breve termine (mm)"

            GROUP_Cracking.Text = "Ver. fessurazione"

            TXT_Tieback_FS_Geo.LabelText = "FS GEO"

            RTXT_Wall_STR_FS.LabelText = "Fattore di Sicurezza"

            BTN_OpenScratch.Text = "File di log"

            RTXT_EQ_B.LabelText = "Moltiplicatore di rigidezza B"
            RTXT_TOE_DL.LabelText = "DL"
            TXT_ToeMinFS.LabelText = "min Fattore Sicurezza"
            NUM_ResultAxesZ.LabelText = "+Z"
            ' The Tag holds a caption prefix rather than displayed text; it is set for both
            ' languages.
            LAB_SlopeCode.Tag = "Approccio: "
            Separator43.Text = "Altri elementi"
            Separator78.Text = "Lunghezza libera tiranti"
            SeparatorLoadAdvanced.Text = "Avanzate"
            Separator1.Text = "Combinazioni di carico"


        Else

            RTXT_EQ_B.LabelText = "Semirigid multiplier B"
            RTXT_TOE_DL.LabelText = "DL"
            TXT_ToeMinFS.LabelText = "Req. FS"
            NUM_ResultAxesZ.LabelText = "+Z.axes"

            LAB_SlopeCode.Tag = "Approach: "

        End If

    End Sub

    ''' <summary>
    ''' Applies release-specific limits. When IsFixedLanguageCN is set, the language list is forced
    ''' to entry 8 and disabled, so the user cannot change the language.
    ''' </summary>
    Private Sub PassCNlanguageLimits()

        ' if we are using a version for release to China then check the options
        'special releases

        If VersionRelease Then

            ExCNvrbychkfil() ' this subroutine is kept in a separate module and can be removed if needed

        End If

        If IsFixedLanguageCN Then

            listLanguages.SelectedIndex = 8 ' the index of Chinese language

            listLanguages.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Clears the pressed state on every change, so the button never stays pressed.
    ''' </summary>
    Private Sub RibbonButton6_PressedChanged(sender As Object, e As EventArgs) Handles RibbonButton6.PressedChanged

        RibbonButton6.Pressed = False

    End Sub

    ''' <summary>
    ''' The concrete-code button and the steel-code dropdown are enabled and shown together, both
    ''' following the toggle's pressed state.
    ''' </summary>
    Private Sub TOG_AllowIndividualCodes_PressedChanged(sender As Object, e As EventArgs) Handles TOG_CodesShowIndividual.PressedChanged

        Dim nDS As Integer = -1

        Try

            Dim ShowControls As Boolean = TOG_CodesShowIndividual.Pressed

            RBTN_CONC_Code.Enabled = ShowControls
            RibbonDrop_SteelCode_Allow.Enabled = ShowControls

            RBTN_CONC_Code.Visible = ShowControls
            RibbonDrop_SteelCode_Allow.Visible = ShowControls


        Catch ex As Exception

        End Try

    End Sub

    Private Sub TOG_DisplayRatiosAsDiagrams_PressedChanged(sender As Object, e As EventArgs) Handles TOG_DisplayRatiosAsDiagrams.PressedChanged
        Try

            ' The flag is read when drawing, so refreshViews runs outside the Try and repaints
            ' even if storing the flag fails.
            Show_WallRatiosAsDiagrams = TOG_DisplayRatiosAsDiagrams.Pressed

        Catch ex As Exception

        End Try
        refreshViews()
    End Sub


    ''' <summary>
    ''' The timer is disabled during SaveProject, so no further tick is raised while the save runs.
    ''' Afterwards the interval is recalculated from AutoSaveTime in minutes and never drops below
    ''' 300000 ms. For example, 10 gives 600000 ms, while 2 gives 120000 ms, which is raised to
    ''' 300000. When AutoSave is off the timer keeps ticking with its old interval.
    ''' </summary>
    Private Sub autosaveTimer_Tick(sender As Object, e As EventArgs) Handles autosaveTimer.Tick
        Dim intervalMs As Integer

        If AutoSave Then

            autosaveTimer.Enabled = False

            SaveProject()

            autosaveTimer.Enabled = True
            intervalMs = AutoSaveTime * 60 * 1000

            autosaveTimer.Interval = Math.Max(300000, intervalMs)

        End If


    End Sub

    ''' <summary>
    ''' Shared by the Pervious, Impervious and Auto buttons. Each button's Tag carries the flag
    ''' value: -1 Auto-EC8, 0 Impervious, 1 Pervious.
    ''' </summary>
    Private Sub RBTM_EQ_PAR_Pervious_Click(sender As Object, e As EventArgs) Handles RBTM_EQ_PAR_Pervious.Click, RBTM_EQ_PAR_Impervious.Click, RBTM_EQ_PAR_Auto.Click
        Dim currentflag As Integer = -1
        Dim j As Integer
        Dim nPar As Integer

        Try

            currentflag = CInt(sender.tag)

            Dim nDS As Integer = nDesignSection

            nPar = GetMyDSparent(Project3D.DesignSections, nDS)


            ' applies to all stages?
            Dim kFlg As Integer = Project3D.DesignSections(nDesignSection).StageCur
            Dim StgFlg As Boolean

            ' applies to all stages?
            Dim msg As String = lstr(5000)
            Dim msg2 As String = lstr(5092)

            Dim j1, j2 As Integer

            j1 = kFlg
            j2 = kFlg

            ' Answering Yes widens the range to stage 0 through GetNumberOfStages inclusive.
            ' Answering No writes only the current stage.
            If MsgBox(msg2, vbYesNo, msg) = vbYes Then

                StgFlg = True
                j1 = 0
                j2 = Project3D.DesignSections(nPar).GetNumberOfStages()

            End If

            For j = j1 To j2
                Project3D.DesignSections(nPar).Staging(0).S(j).EQ_kFlag = currentflag

                ' When a right wall exists, its staging list Staging(1) receives the same flag, so
                ' both walls stay in step.
                If Project3D.DesignSections(nPar).UseRightWall Then

                    Project3D.DesignSections(nPar).Staging(1).S(j).EQ_kFlag = currentflag

                End If
            Next

            Dim txtsel As String = ""

            Select Case currentflag
                Case -1
                    txtsel = " Auto-EC8"
                Case 0
                    txtsel = " Impervious"
                Case 1
                    txtsel = " Pervious"
            End Select

            ' The caption is the Tag prefix plus the chosen suffix, for example Tag & " Pervious".
            RBTN_EQ_PAR_Water.Text = RBTN_EQ_PAR_Water.Tag & txtsel

        Catch ex As Exception

        End Try

        ' create all the links to other sdctions
        ExamineAllLinks(nPar, Project3D.DesignSections)
        refreshViews()
        Invalidate()
    End Sub



    Private Sub BTN_CloseProgram_Click(sender As Object, e As EventArgs) Handles BTN_CloseProgram.Click
        ' Disposing the main form closes it.
        Me.Dispose()
    End Sub

    Private Sub CHK_Toe_AutoDesign_Clicked(sender As Object, e As EventArgs) Handles CHK_Toe_AutoDesign.Click
        Dim nPar As Integer = nDesignSection

        nPar = GetMyDSparent(Project3D.DesignSections, nPar)

        Try

            ' The toe factor of safety and its two inputs are updated only for sections using the
            ' conventional method; otherwise the click changes nothing before the links and views
            ' are refreshed.
            If Project3D.DesignSections(nPar).UseConventional Then

                Project3D.DesignSections(nPar).DEEP_RED.Use_Toe_FS = CHK_Toe_AutoDesign.Checked
                RTXT_TOE_DL.Enabled = CHK_Toe_AutoDesign.Checked
                TXT_ToeMinFS.Enabled = CHK_Toe_AutoDesign.Checked

            End If

        Catch ex As Exception

        End Try
        ExamineAllLinks(nPar, Project3D.DesignSections)

        refreshViews()
        Invalidate()
    End Sub


    Private Sub UpdateMyProgressBar(sender As Object, e As EventArgs) Handles ProgressBar1.Invalidated

        Try

            ' Pumps the message queue each time the progress bar is invalidated, so the bar
            ' repaints during long loops. This also lets other queued events, including clicks,
            ' run before the handler returns.
            Application.DoEvents()

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' reads the recent files - max 10 according to the full path of the file
    ''' </summary>
    Private Sub ReadRecentFileList()
        ' The list is read from the user documents folder under TemporaryFilesDirectory, one full
        ' path per line. Each line becomes a RecentFile in recentFiles, and the controls are then
        ' rebuilt.
        Dim sPath As String
        Dim SR As StreamReader

        Try

            recentDocumentControl.Items.Clear()

            sPath = GetDeepEXDocumentsFolder()

            sPath = sPath & "\"

            ' changed in 2021: the files are no longer located in the program folder
            If File.Exists(sPath & TemporaryFilesDirectory & "Recentfiles\recent_files.txt") Then

                Try

                    SR = New StreamReader(sPath & TemporaryFilesDirectory & "Recentfiles\recent_files.txt")

                    Dim text As String
                    Dim curfile As RecentFile


                    ' The Do...Loop While ends when ReadLine returns Nothing at end of file. An
                    ' empty line still produces a RecentFile.
                    Do
                        text = SR.ReadLine()
                        If text IsNot Nothing Then
                            curfile = New RecentFile(text)

                            recentFiles.Add(curfile)

                        End If

                    Loop While text IsNot Nothing
                    Call RearrangeRecentFiles()

                Catch ex As Exception

                Finally

                    ' Finally closes the reader whether or not reading failed. A read error is
                    ' swallowed by the inner Catch, while errors outside it are shown in a message
                    ' box.
                    If SR IsNot Nothing Then

                        SR.Close()

                    End If
                End Try


            End If

        Catch ex As Exception

            MsgBox(ex.ToString)

        End Try

    End Sub

    ''' <summary>
    ''' save the list of recently opened files
    ''' </summary>
    Private Sub SaveRecentFileList()
        ' Writes one full path per line in list order, which is the order ReadRecentFileList reads
        ' back. A StreamWriter opened on a path replaces the existing file.
        Dim SW As StreamWriter

        Try

            Dim sPath As String

            ' 2021
            sPath = GetDeepEXDocumentsFolder()

            SW = New StreamWriter(sPath & "\" & TemporaryFilesDirectory & "\Recentfiles\recent_files.txt")

            For Each recFile As RecentFile In recentFiles

                SW.WriteLine(recFile.GetFullPath())

            Next

        Catch ex As IO.IOException

        Finally
            ' Only IOException is caught here; other exceptions propagate after Finally closes the
            ' writer.
            If SW IsNot Nothing Then

                SW.Close()

            End If

        End Try

    End Sub
    ''' <summary>
    ''' resets the recently opened files
    ''' </summary>
    Private Sub RearrangeRecentFiles()
        ' Rebuilds the popup buttons and the recent documents control from recentFiles, clearing
        ' both first so no entry appears twice.
        Dim y As Integer = 0

        RecentFilesPopup.Items.Clear()

        recentDocumentControl.Items.Clear()

        For Each recFile As RecentFile In recentFiles
            Dim item As New Elegant.Ui.Button()
            item.Text = recFile.FileName
            item.ScreenTip.Text = recFile.GetFullPath()
            item.Width = 293
            item.Height = 23
            ' The RecentFile is stored in Tag so RecentFiles_Click can recover it from the button.
            item.Tag = recFile

            ' Buttons are stacked 24 pixels apart, one more than their 23-pixel height. The third
            ' entry therefore sits at Y = 48.
            item.Location = New Point(item.Location.Y, y * 24)
            AddHandler item.Click, AddressOf RecentFiles_Click
            RecentFilesPopup.Items.Add(item)

            recentDocumentControl.Items.Add(recFile)

            y += 1
        Next

    End Sub
    ''' <summary>
    ''' Open a recent file
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub RecentFiles_Click(sender As Object, e As EventArgs)
        Dim btn As Elegant.Ui.Button = DirectCast(sender, Elegant.Ui.Button)
        Dim recFile As RecentFile = DirectCast(btn.Tag, RecentFile)

        ' An existing file is opened and moved to the end of the list by AddRecentFile. A missing
        ' file is dropped from recentFiles. Either way the menu is rebuilt afterwards.
        If File.Exists(recFile.GetFullPath()) Then
            OpenAFile(recFile.GetFullPath(), False)
            AddRecentFile(recFile.GetFullPath())
        Else
            MessageBox.Show("File not found")
            recentFiles.Remove(recFile)

        End If

        Call RearrangeRecentFiles()
    End Sub
    ''' <summary>
    ''' Add a recently opened file 
    ''' </summary>
    ''' <param name="filename"></param>
    Private Sub AddRecentFile(ByVal filename As String)
        ' Keeps at most 10 entries with the newest last. A new file added to a full list first
        ' drops index 0, the oldest, so the count stays 10. A file already present is removed and
        ' re-added at the end. Contains and Remove rely on RecentFile's equality.
        Dim recFile As RecentFile = New RecentFile(filename)

        If Not recentFiles.Contains(recFile) Then

            If recentFiles.Count() = 10 Then
                recentFiles.RemoveAt(0)
            End If

        Else

            recentFiles.Remove(recFile)

        End If
        recentFiles.Add(recFile)
        Call RearrangeRecentFiles()
    End Sub

    ''' <summary>
    ''' Opens the clicked entry without reordering recentFiles. For a missing file only the
    ''' control's item is removed; the next RearrangeRecentFiles call rebuilds the control from
    ''' recentFiles.
    ''' </summary>
    Private Sub recentDocumentControl_ItemClick(sender As Object, e As Elegant.Ui.RecentDocumentsControlItemClickEventArgs) Handles recentDocumentControl.ItemClick

        Dim myfileName As Object

        If Not e.Item Is Nothing Then

            Dim recFile As RecentFile = CType(CType(e.Item, Object), RecentFile)

            myfileName = recFile.GetFullPath()


            If File.Exists(CStr(myfileName)) Then

                OpenAFile(CStr(myfileName), False)

            Else

                recentDocumentControl.Items.Remove(e.Item)

            End If

        End If

    End Sub

    Private Sub BTN_WhatIsNew_Click(sender As Object, e As EventArgs) Handles BTN_WhatIsNew.Click
        Dim kt As String = ""
        Dim MYFILENAME As String = ""

        Try

            MYFILENAME = ParentDirectory
            MYFILENAME += "TXTdata\VersionNews.htm"
            ' The path is wrapped in quotes so a folder name with spaces reaches iexplore.exe as
            ' one argument.
            kt = """" + MYFILENAME + """"
            ' Using disposes only the Process object after Start; the launched browser keeps
            ' running.
            Using foo As New Process()
                foo.StartInfo = New ProcessStartInfo("iexplore.exe", kt)
                foo.Start()
            End Using

        Catch ex As Exception
            ' If the launch fails, the message shows the full page path so the user can locate the
            ' file.
            kt = lstr(5140) & vbCrLf
            kt = kt & MYFILENAME & vbCrLf
            MsgBox(kt, 0, lstr(5306))

        End Try

    End Sub

    Private Sub BTN_EditMaxPassivePressureLimit_Click(sender As Object, e As EventArgs) Handles BTN_EditMaxPassivePressureLimit.Click

        Dim n As Integer = -1
        Dim nWall As Integer = -1
        Dim nPar As Integer = nDesignSection

        ' The wall index comes from CHK_UseWall and is clamped to the range 0 to GetNumberOfWalls
        ' before the quick-calculation options are raised.
        nPar = GetMyDSparent(Project3D.DesignSections, nPar)

        Dim StageCur As Integer = Project3D.DesignSections(nDesignSection).StageCur

        StageCur = Math.Max(StageCur, 0)

        ' wall number
        Try

            nWall = CHK_UseWall.SelectedIndex

            If nWall > Project3D.DesignSections(nPar).GetNumberOfWalls Then

                nWall = Project3D.DesignSections(nPar).GetNumberOfWalls

            End If

        Catch ex As Exception

        End Try

        nWall = Math.Max(nWall, 0)

        ' action
        Try

            ' The fixed option number 16 is passed to RaiseQuickCalculationOptions.
            n = 16

            If n >= 0 Then

                Try

                    RaiseQuickCalculationOptions(n)

                Catch ex As Exception

                End Try
            End If

        Catch ex As Exception

        End Try

        ExamineAllLinks(nPar, Project3D.DesignSections)

        refreshViews()

        Invalidate()

    End Sub



    ''' <summary>
    ''' Collects the parent section, the current stage (at least 0) and a wall index, then opens
    ''' FRM_PassiveSoftening for them.
    ''' </summary>
    Private Sub BTN_PassiveSoftening_Click(sender As Object, e As EventArgs) Handles BTN_PassiveSofteningOpt.Click
        ' LEFT OR RIGHT wall? changed in 2022
        Dim n As Integer = -1
        Dim nWall As Integer = -1

        Dim nPar As Integer = nDesignSection

        nPar = GetMyDSparent(Project3D.DesignSections, nPar)

        Dim StageCur As Integer = Project3D.DesignSections(nDesignSection).StageCur

        StageCur = Math.Max(StageCur, 0)

        ' wall number
        Try

            nWall = CHK_UseWall.SelectedIndex

            If nWall > Project3D.DesignSections(nPar).GetNumberOfWalls Then

                nWall = Project3D.DesignSections(nPar).GetNumberOfWalls

            End If

            nWall = Math.Max(nWall, 0)

            ' if we have two walls make sure that we are asking for only one
            If Project3D.DesignSections(nPar).UseRightWall Then

                ' With a right wall and both walls ticked, nWall becomes -1 and is passed to the
                ' form in place of a single wall index.
                If CHK_UseWall.GetItemCheckState(0) = CheckState.Checked And CHK_UseWall.GetItemCheckState(1) = CheckState.Checked Then

                    nWall = -1

                End If

            End If

        Catch ex As Exception

        End Try

        ' action
        Dim MS As New FRM_PassiveSoftening(nPar, StageCur, nWall)

        ' Links are re-examined only when GetVals returns True; the views are refreshed in both
        ' cases.
        If MS.GetVals Then

            ExamineAllLinks(nPar, Project3D.DesignSections)

        End If

        refreshViews()

        Invalidate()

    End Sub

    Private Sub BTN_DoNotPerformWallSTR_Click(sender As Object, e As EventArgs) Handles BTN_DoNotPerformWallSTR.Click
        Dim i As Integer
        Dim bb As Boolean

        Try

            ' Pressing shows an advisory message first. Pressed or released, the flag is then
            ' written to every design section, 0 through GetUpperBound(0).
            bb = BTN_DoNotPerformWallSTR.Pressed

            ' suggestion!!
            If bb Then

                Dim str1, str2 As String

                str1 = lstr(5196) & vbCrLf
                str1 = str1 & lstr(5197)

                str2 = lstr(5198)

                MsgBox(str1, , str2)

            End If

            For i = 0 To Project3D.DesignSections.GetUpperBound(0)

                Project3D.DesignSections(i).DoNotPerformStructuralDesign = bb

            Next


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Sets the high-seismic reinforcement check on the parent section from the button state. When
    ''' there is more than one section, the user can apply the same value to all of them.
    ''' </summary>
    Private Sub BTN_HighSeismicCriteria_Click(sender As Object, e As EventArgs) Handles BTN_HighSeismicCriteria.Click
        Dim nPar As Integer, StageCur As Integer
        Dim n As Integer = -1
        Dim fl As Boolean
        Dim i As Integer
        Dim str1, str2 As String

        Try

            nPar = nDesignSection

            nPar = GetMyDSparent(Project3D.DesignSections, nPar)

            StageCur = Project3D.DesignSections(nDesignSection).StageCur

            ' The stage read on the previous line is replaced by 0 before any later use.
            StageCur = 0

            fl = BTN_HighSeismicCriteria.Pressed

            str2 = lstr(5198)

            str1 = lstr(5199) & vbCrLf
            str1 = str1 & lstr(5200)

            Project3D.DesignSections(nPar).ExamineHighSeismicReinfRequire = fl

            ' in caso di paratie multiple
            If Project3D.DesignSections.GetUpperBound(0) > 0 Then

                If MsgBox(str1, vbYesNo, str2) = vbYes Then

                    For i = 0 To Project3D.DesignSections.GetUpperBound(0)

                        Project3D.DesignSections(i).ExamineHighSeismicReinfRequire = fl

                    Next

                End If

            End If

        Catch ex As Exception

        End Try

        ExamineAllLinks(nPar, Project3D.DesignSections)

        refreshViews()

        Invalidate()

    End Sub

    ''' <summary>
    ''' Sets the conventional-FS option on the parent section for the current stage or, if the user
    ''' agrees, for stages 0 through GetNumberOfStages, on both walls when a right wall exists.
    ''' </summary>
    Private Sub CHK_UseParatieConventionalFS_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseParatieConventionalFS.Click
        Dim n As Integer = -1
        Dim Stg As Integer, nPar As Integer
        Dim i1 As Integer, i2 As Integer

        Try

            nPar = nDesignSection

            nPar = GetMyDSparent(Project3D.DesignSections, nPar)

            Stg = Project3D.DesignSections(nDesignSection).StageCur

            ' applies to all stages?
            Dim msg As String
            Dim msg2 As String

            ' For language 1 the prompt is written in Italian directly; other languages take it
            ' from the string resources.
            If LangNumber = 1 Then
                msg2 = MyProgName & ":  " & "Avviso"
                msg = "Si desidera applicare la modifica a tutte le fasi?"

            Else
                msg2 = lstr(5000)
                msg = lstr(5092)

            End If

            i1 = Stg
            i2 = Stg

            If MsgBox(msg, vbYesNo, msg2) = vbYes Then

                i1 = 0
                i2 = Project3D.DesignSections(nPar).GetNumberOfStages


            End If

            Dim fl As Boolean
            fl = CHK_UseParatieConventionalFS.Checked

            For n = i1 To i2
                Project3D.DesignSections(nPar).Staging(0).S(n).PARATIE_UseConventionalFS = fl

                If Project3D.DesignSections(nPar).UseRightWall Then

                    Project3D.DesignSections(nPar).Staging(1).S(n).PARATIE_UseConventionalFS = fl

                End If
            Next

            ' reset stage
            ResetCalculatedDesignSection(Project3D.DesignSections(nPar), False)

        Catch ex As Exception

        End Try

        ExamineAllLinks(nPar, Project3D.DesignSections)

        refreshViews()
        Invalidate()


    End Sub

    ''' <summary>
    ''' Builds the help path from ParentDirectory plus the language folder. For example, LangNumber
    ''' 1 gives ParentDirectory &amp; "Doc\ITA\Help\help_ITA.chm"; any other value picks the English
    ''' file.
    ''' </summary>
    Private Sub BTN_OpenHelpManual_Click(sender As Object, e As EventArgs) Handles BTN_OpenHelpManual.Click
        Dim hPath As String
        Dim createText As String
        Dim hFile As String

        hPath = ParentDirectory + "Doc\"

        If LangNumber = 1 Then
            hFile = "ITA\Help\help_ITA.chm"
        Else
            hFile = "ENG\Help\help_ENG.chm"
        End If

        hPath = hPath + hFile

        Try

            Help.ShowHelp(Me, hPath, "")

        Catch ex As Exception

            ' If the help file cannot be opened, the message includes the full path that was
            ' tried.
            createText = lstr(5307) & vbCrLf & hPath
            MsgBox(createText, 0, lstr(5308))

        End Try

    End Sub


    ''' <summary>
    ''' Shared by Button2 and Button3, which pass their Tag as a number to AboutForm. If the Tag
    ''' does not convert, n stays 0.
    ''' </summary>
    Private Sub Button2_Click_1(sender As Object, e As EventArgs) Handles Button2.Click, Button3.Click
        Dim n As Integer

        Try

            n = CInt(sender.tag)

        Catch ex As Exception

        End Try

        ' The AboutForm is built with n, and the instance is disposed right after construction.
        Dim nn As New AboutForm(n)

        Try

            nn.Dispose()

        Catch ex As Exception

        End Try

    End Sub

End Class
End Namespace
