' Handles click and timer events on the main form. Calculation toggles and checkboxes write a
' setting into the parent design section, either for the current stage or, if the user answers
' Yes, for a range of stages. Each of them then calls ExamineAllLinks, refreshViews and
' Invalidate, so linked sections and the display pick up the change. Documentation buttons reuse
' OpenFileDialog1 and put its previous InitialDirectory back afterwards. Drawing toggles pass a
' command name and their pressed state to DeepCommandManager. A timer checks the license through
' HandleCavity and closes the form on one return code.
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_AxisX
Imports DEEPEX2014.MOD_DS_Links_Element_Class
Imports DEEPEX2014.MOD_FEM
Imports DEEPEX2014.MOD_Flexural
Imports DEEPEX2014.MOD_PARATIE
Imports DEEPEX2014.MOD_P_SOLUTION
Imports DEEPEX2014.OpenTK.Graphics
Imports DEEPEX2014.MOD_Calibration
Imports DEEPEX2014.MOD_DeepCommandCenter

Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so that the Handles clause on btnAddWaleBeam2_PressedChanged can bind to
    ''' this button's Click event.
    ''' </summary>
    Friend WithEvents btnDrawWalerBeam2 As Elegant.Ui.ToggleButton

#Region "Events and Form operations"

    ''' <summary>
    ''' Copies the checkbox state into UseLongTermConditions. With a No answer and StageCur = 3, ia
    ''' = ib = 3, so only stage 3 changes. With Yes, the loop starts at stage 0 and ends at the
    ''' value returned by GetNumberOfStages.
    ''' </summary>
    Private Sub CHK_UseLongTerm_Clicked(sender As Object, e As EventArgs) Handles CHK_UseLongTerm.Click
        Dim i As Integer, ia As Integer, ib As Integer, ires As Integer
        Dim ds As Integer
        Dim nparend As Integer = -1
        Try
            ds = nDesignSection
            ' Writes go to the parent design section, not to nDesignSection itself. The stage
            ' number, however, is still read from nDesignSection.
            ds = GetMyDSparent(Project3D.DesignSections, ds)
            nparend = Project3D.DesignSections(nDesignSection).StageCur
            i = 0
            Dim tt As String
            Dim cp As String = lstr(5000)
            tt = lstr(5201) + vbCrLf
            tt = tt + lstr(5092)
            ' MsgBox returns vbYes or vbNo here, because the style is YesNo.
            ires = MsgBox(tt, MsgBoxStyle.YesNo, cp)
            ia = Project3D.DesignSections(nDesignSection).StageCur
            ib = ia
            If ires = vbYes Then
                ia = 0
                ib = Project3D.DesignSections(ds).GetNumberOfStages()
            End If
            Try
                ' Each stage index in the range is applied to the staging of the parent section.
                For i = ia To ib
                    'per tutti gli stages
                    If Project3D.DesignSections(ds).GetNumberOfWalls > 0 Then
                        'estende il comando a tutte le paratie
                        Project3D.DesignSections(ds).Staging(0).S(i).UseLongTermConditions = CHK_UseLongTerm.Checked
                        ' When the section has walls, both Staging(0) and Staging(1) receive the
                        ' flag, so the two wall stagings stay in step.
                        Project3D.DesignSections(ds).Staging(1).S(i).UseLongTermConditions = CHK_UseLongTerm.Checked
                    Else
                        ' With no walls, only Staging(0) is set.
                        Project3D.DesignSections(ds).Staging(0).S(i).UseLongTermConditions = CHK_UseLongTerm.Checked
                    End If
                Next
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try
        ' Runs outside both Try blocks. If the loop throws partway, the stages already set are
        ' still propagated to linked sections and redrawn.
        ExamineAllLinks(ds, Project3D.DesignSections)
        refreshViews()
        MyBase.Invalidate()
    End Sub

    ''' <summary>
    ''' Does nothing when IsVM is set. Otherwise the license message is built in English, or in
    ''' Italian when LangNumber = 1.
    ''' </summary>
    Private Sub TimerCav_Tick(sender As Object, e As EventArgs) Handles TimerCav.Tick
        If IsVM Then Exit Sub
        TimerCav.Enabled = True
        Dim i As Integer = HandleCavity(Me)
        Dim tt As String
        tt = "Program is not licensed or demo license has expired." & vbCrLf
        tt = tt & "Please visit our website and purchase the software." & vbCrLf
        tt = tt & "If you have already activated the software program, then please contact our technical support."
        If LangNumber = 1 Then
            tt = "Il programma e' privo di licenza o la licenza demo e' scaduta." & vbCrLf
            tt = tt & "Per favore visitate il nostro sito internet." & vbCrLf
            tt = tt & "In caso abbiate gia' attivato il programma, contattate il nostro supporto tecnico."
        End If
        ' Only the return value 3132 from HandleCavity shows the message and closes and disposes
        ' the form. Every other value leaves the form running.
        If i = 3132 Then
            MsgBox(tt, MsgBoxStyle.OkOnly, "Warning: Program not licensed")
            Me.Close()
            Me.Dispose()
        Else
        End If
    End Sub

    ''' <summary>
    ''' Reads the toggle's pressed state as the new value (bb). A Yes/No prompt sets dd, which is
    ''' passed on to Update_Calc_CommandNewDS. Style 4 in MsgBox is MsgBoxStyle.YesNo.
    ''' </summary>
    Private Sub TOG_OptimizeWedge_Click(sender As Object, e As EventArgs) Handles TOG_OptimizeWedge.Click

        Dim bb As Boolean, ires As Integer
        Dim dd As Boolean, t As String
        Dim nparend As Integer = ModMain.nDesignSection
        nparend = GetMyDSparent(Project3D.DesignSections, nparend)
        '(message cannot be made batable because states are continuously changing in time)

        '(values here are those stored as the active parameters in deepex I/O)
        t = lstr(5092) + vbCrLf
        Try
            bb = TOG_OptimizeWedge.Pressed
            ires = MsgBox(t, 4, lstr(5000))
            If ires = vbYes Then dd = True Else dd = False
            Dim nst As Integer = Project3D.DesignSections(nDesignSection).StageCur
            ' idstage selects which setting Update_Calc_CommandNewDS changes. The handlers in this
            ' region use 32 here, 33 for the KaC toggles and 34 for the KpC toggles.
            Dim idstage = 32
            DeepCommandCenters.Update_Calc_CommandNewDS(Project3D.DesignSections(nparend), nst, idstage, bb, 0, dd, False, 0, 0)
        Catch ex As Exception

        End Try
        ExamineAllLinks(nparend, Project3D.DesignSections)
        refreshViews()
        MyBase.Invalidate()
    End Sub

    ''' <summary>
    ''' Same pattern as TOG_OptimizeWedge_Click, but with command 33 and the prompt and title taken
    ''' from lstr(5123) and lstr(5124).
    ''' </summary>
    Private Sub TOG_KaC1_Clicked(sender As Object, e As EventArgs) Handles TOG_KaC1.Click

        Dim bb As Boolean, ires As Integer
        Dim dd As Boolean, t As String
        Dim nparend As Integer = ModMain.nDesignSection
        nparend = GetMyDSparent(Project3D.DesignSections, nparend)
        'message cannot be made batable because states are continuously changing in time
        '(values here are those stored as the active parameters in deepex I/O)
        t = lstr(5123) + vbCrLf
        Try
            bb = TOG_KaC1.Pressed
            ires = MsgBox(t, 4, lstr(5124))
            If ires = vbYes Then dd = True Else dd = False
            Dim nst As Integer = Project3D.DesignSections(nDesignSection).StageCur
            Dim idstage = 33
            ' The eighth argument is 0 here. TOG_KaC2_Clicked sends the same command with a wall
            ' list in that position instead.
            DeepCommandCenters.Update_Calc_CommandNewDS(Project3D.DesignSections(nparend), nst, idstage, bb, 0, dd, False, 0, 0)
        Catch ex As Exception

        End Try
        ExamineAllLinks(nparend, Project3D.DesignSections)
        refreshViews()
        MyBase.Invalidate()
    End Sub

    ''' <summary>
    ''' Command 34 with no wall list. It mirrors TOG_KaC1_Clicked.
    ''' </summary>
    Private Sub TOG_KpC1_Clicked(sender As Object, e As EventArgs) Handles TOG_KpC1.Click
        Dim bb As Boolean, ires As Integer
        Dim dd As Boolean, t As String
        Dim nparend As Integer = ModMain.nDesignSection
        nparend = GetMyDSparent(Project3D.DesignSections, nparend)
        'message cannot be made batable because states are continuously changing in time
        '(values here are those stored as the active parameters in deepex I/O)
        t = lstr(5123) + vbCrLf
        Try
            bb = TOG_KpC1.Pressed
            ires = MsgBox(t, 4, lstr(5124))
            If ires = vbYes Then dd = True Else dd = False
            Dim nst As Integer = Project3D.DesignSections(nDesignSection).StageCur
            Dim idstage = 34
            ' Any exception from the prompt or the command is swallowed, and the refresh below
            ' still runs.
            DeepCommandCenters.Update_Calc_CommandNewDS(Project3D.DesignSections(nparend), nst, idstage, bb, 0, dd, False, 0, 0)
        Catch ex As Exception

        End Try
        ExamineAllLinks(nparend, Project3D.DesignSections)
        refreshViews()
        MyBase.Invalidate()
    End Sub

    ''' <summary>
    ''' Sends command 33 like TOG_KaC1_Clicked, but restricted to the walls returned by
    ''' GenerateWallListForSecondWall.
    ''' </summary>
    Private Sub TOG_KaC2_Clicked(sender As Object, e As EventArgs) Handles TOG_KaC2.Click

        Dim bb As Boolean, ires As Integer, WallList As List(Of Integer)
        Dim dd As Boolean, t As String
        Dim nparend As Integer = ModMain.nDesignSection
        nparend = GetMyDSparent(Project3D.DesignSections, nparend)
        'message cannot be made batable because states are continuously changing in time
        '(values here are those stored as the active parameters in deepex I/O)
        t = lstr(5123) + vbCrLf
        Try
            bb = TOG_KaC2.Pressed
            ires = MsgBox(t, 4, lstr(5124))
            If ires = vbYes Then dd = True Else dd = False
            Dim nst As Integer = Project3D.DesignSections(nDesignSection).StageCur
            'WALL #2
            WallList = GenerateWallListForSecondWall()
            Dim idstage = 33
            ' WallList takes the place of the 0 that the first-wall handler passes.
            DeepCommandCenters.Update_Calc_CommandNewDS(Project3D.DesignSections(nparend), nst, idstage, bb, 0, dd, False, WallList, 0)
        Catch ex As Exception

        End Try
        ExamineAllLinks(nparend, Project3D.DesignSections)
        refreshViews()
        MyBase.Invalidate()
    End Sub
    ''' <summary>
    ''' Builds the wall list from the checked items of CHK_UseWall and never returns an empty list.
    ''' Examples: no items checked gives [1]. Checked {0, 1} gives [0, 1]; since 0 is present, the
    ''' element at position 0 is removed, leaving [1]. Checked {0} alone becomes empty after the
    ''' removal and falls back to [1].
    ''' </summary>
    Private Function GenerateWallListForSecondWall() As List(Of Integer)
        GenerateWallListForSecondWall = DeepCommandCenters.ListOfCheckedItemsFromCheckListBox(CHK_UseWall)
        If GenerateWallListForSecondWall.Count = 0 Then
            GenerateWallListForSecondWall = New List(Of Integer)
            GenerateWallListForSecondWall.Add(1)
        End If
        If GenerateWallListForSecondWall.Contains(0) Then
            ' RemoveAt takes a position, not a value, so this drops the first element of the list.
            GenerateWallListForSecondWall.RemoveAt(0)
        End If
        ' A second empty check is needed because the removal above can empty a list that held only
        ' 0.
        If GenerateWallListForSecondWall.Count = 0 Then
            GenerateWallListForSecondWall = New List(Of Integer)
            GenerateWallListForSecondWall.Add(1)
        End If

    End Function

    ''' <summary>
    ''' Sends command 34 for the walls from GenerateWallListForSecondWall. It mirrors
    ''' TOG_KaC2_Clicked.
    ''' </summary>
    Private Sub TOG_KpC2_Clicked(sender As Object, e As EventArgs) Handles TOG_KpC2.Click
        Dim bb As Boolean, ires As Integer, WallList As List(Of Integer)
        Dim dd As Boolean, t As String
        Dim nparend As Integer = ModMain.nDesignSection
        nparend = GetMyDSparent(Project3D.DesignSections, nparend)
        'message cannot be made batable because states are continuously changing in time
        '(values here are those stored as the active parameters in deepex I/O)
        t = lstr(5123) + vbCrLf
        Try
            bb = TOG_KpC2.Pressed
            ires = MsgBox(t, 4, lstr(5124))
            If ires = vbYes Then dd = True Else dd = False
            Dim nst As Integer = Project3D.DesignSections(nDesignSection).StageCur
            'WALL #2
            WallList = GenerateWallListForSecondWall()
            Dim idstage = 34
            DeepCommandCenters.Update_Calc_CommandNewDS(Project3D.DesignSections(nparend), nst, idstage, bb, 0, dd, False, WallList, 0)
        Catch ex As Exception

        End Try
        ' The refresh sequence runs even if the Try block above failed.
        ExamineAllLinks(nparend, Project3D.DesignSections)
        refreshViews()
        MyBase.Invalidate()
    End Sub

    ''' <summary>
    ''' Opens the training-materials web page. UseShellExecute = True makes the operating system
    ''' open the address in the default browser rather than treating it as an executable. A failure
    ''' is reported to the user instead of being swallowed.
    ''' </summary>
    Private Sub BTN_OpenDocs_Click(sender As Object, e As EventArgs) Handles BTN_OpenDocsWeb.Click
        Try
            Process.Start(New ProcessStartInfo() With {.FileName = "https://www.software-vendor.example/post/software-training-materials", .UseShellExecute = True})
        Catch ex As Exception
            MessageBox.Show("Error launching website: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Saves the dialog's current InitialDirectory and resets the dialog. It then points the dialog
    ''' at the Limit_Equilibrium_Examples folder, opens a file through OpenAFile and restores the
    ''' saved folder.
    ''' </summary>
    Private Sub BTN_OpenExamplesClassic_Click(sender As Object, e As EventArgs) Handles BTN_OpenExamplesClassic.Click
        Dim tmp As String = ""
        Try
            ' The saved value is restored at the end, so other open commands keep their last
            ' folder.
            tmp = OpenFileDialog1.InitialDirectory
        Catch ex As Exception

        End Try
        ' Each step has its own Try, so a failure in one step does not skip the restore at the
        ' end.
        Try
            OpenFileDialog1.Reset()
            OpenFileDialog1.InitialDirectory = ParentDirectory + "Examples\Limit_Equilibrium_Examples"
            ' FileName is set to the folder path, so the dialog starts inside that folder.
            OpenFileDialog1.FileName = OpenFileDialog1.InitialDirectory
        Catch ex As Exception

        End Try
        Try
            OpenAFile("", False)
        Catch ex As Exception

        End Try
        Try
            ' An empty saved value is not written back, so the folder chosen here remains after a
            ' reset that started from nothing.
            If tmp <> "" Then OpenFileDialog1.InitialDirectory = tmp
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same save/reset/open/restore sequence as the examples button. The folder is
    ''' Doc\ITA\Tutorials when LangNumber = 1 and Doc\ENG\Tutorials otherwise.
    ''' </summary>
    Private Sub BTN_Tutorials_Click(sender As Object, e As EventArgs) Handles BTN_Tutorials.Click
        Try
            Dim fold As String
            If LangNumber = 1 Then
                fold = ParentDirectory + "Doc\ITA\Tutorials"
            Else
                fold = ParentDirectory + "Doc\ENG\Tutorials"
            End If
            Dim tmp As String = ""
            Try
                tmp = OpenFileDialog1.InitialDirectory
            Catch ex As Exception

            End Try
            Try
                OpenFileDialog1.Reset()
                OpenFileDialog1.InitialDirectory = fold
                OpenFileDialog1.FileName = OpenFileDialog1.InitialDirectory
            Catch ex As Exception

            End Try
            Try
                OpenAFile("", False)
            Catch ex As Exception

            End Try
            Try
                If tmp <> "" Then OpenFileDialog1.InitialDirectory = tmp
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same sequence, but the dialog opens in the technical documentation folder for the current
    ''' language.
    ''' </summary>
    Private Sub BTN_OpenExamplesNL_Click(sender As Object, e As EventArgs) Handles BTN_OpenExamplesNL.Click
        Dim tmp As String = ""
        Try
            tmp = OpenFileDialog1.InitialDirectory
        Catch ex As Exception

        End Try
        Try
            OpenFileDialog1.Reset()
            If LangNumber = 1 Then
                OpenFileDialog1.InitialDirectory = ParentDirectory + "DOC\ITA\Documentazione tecnica"
            Else
                OpenFileDialog1.InitialDirectory = ParentDirectory + "DOC\ENG\Technical documentation"
            End If
            OpenFileDialog1.FileName = OpenFileDialog1.InitialDirectory
        Catch ex As Exception

        End Try
        Try
            OpenAFile("", False)
        Catch ex As Exception

        End Try
        Try
            If tmp <> "" Then OpenFileDialog1.InitialDirectory = tmp
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The FRM_Helical instance is disposed as soon as its constructor returns. The tree view is
    ''' then rebuilt through Update_TreeALL with the arguments shown.
    ''' </summary>
    Private Sub BTN_Helical_Click(sender As Object, e As EventArgs) Handles BTN_EditHelical2.Click
        Dim FRM As New FRM_Helical(0, nDesignSection)
        FRM.Dispose()
        Try
            Update_TreeALL(TREE_ALL, False, 31, True)
        Catch ex As Exception
        End Try

        MyBase.Invalidate()
    End Sub
    ''' <summary>
    ''' Stores the checkbox state in the shared flag OptionIgnoreParatieCommentsB, where code
    ''' outside this handler can read it.
    ''' </summary>
    Private Sub CHK_IgnoreComments_Clicked(sender As Object, e As EventArgs) Handles CHK_IgnoreComments.Click
        OptionIgnoreParatieCommentsB = CHK_IgnoreComments.Checked
    End Sub
    ''' <summary>
    ''' Opens the manuals folder in Windows Explorer: Italian when LangNumber = 1, English
    ''' otherwise. Errors are swallowed.
    ''' </summary>
    Private Sub BTN_OpenTheoryMan_Click(sender As Object, e As EventArgs) Handles BTN_OpenTheoryMan.Click
        Try
            Dim FOLD As String
            If LangNumber = 1 Then
                FOLD = ParentDirectory + "Doc\ITA\Manuali"
            Else
                FOLD = ParentDirectory + "Doc\ENG\Manuals"
            End If
            Process.Start("explorer.exe", FOLD)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Forwards the pressed state under the command name "PushDesignSupport". Unlike the drawing
    ''' toggles below, it also refreshes the views immediately.
    ''' </summary>
    Private Sub BTN_DES_Support_PressedChanged(sender As Object, e As EventArgs) Handles BTN_DES_Support.Click
        DeepCommandManager.PushButton("PushDesignSupport", BTN_DES_Support.Pressed)
        refreshViews()
    End Sub

    ''' <summary>
    ''' Only constructs FRM_RedesignOptions for the current design section. The instance is not used
    ''' afterwards.
    ''' </summary>
    Private Sub BTN_Redesign_Options_Click(sender As Object, e As EventArgs) Handles BTN_Redesign_Options.Click
        Try
            Dim FRMplot As New FRM_RedesignOptions(nDesignSection)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Passes form number 17 to RaiseQuickCalculationOptions. Any exception is ignored.
    ''' </summary>
    Private Sub BTN_WedgeOptions_Click(sender As Object, e As EventArgs) Handles BTN_WedgeOptions.Click

        Dim nFRM As Integer = 17
        Try
            RaiseQuickCalculationOptions(nFRM)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Chooses the wall index iw for FRM_AutoThrustCalculations. SelectedIndex is clamped to at
    ''' least 0, so -1 with nothing selected becomes 0. When the list has two or more items and the
    ''' first two are both checked, iw becomes 2 whatever the selection.
    ''' </summary>
    Private Sub BTN_AutoThrustOptions_Click(sender As Object, e As EventArgs) Handles BTN_AutoThrustOptions.Click
        Dim nu = nDesignSection
        Dim iw As Integer
        nu = GetMyDSparent(Project3D.DesignSections, nu)
        Try
            iw = 0
            iw = CHK_UseWall.SelectedIndex
            iw = Math.Max(iw, 0)
            If CHK_UseWall.Items.Count > 1 Then
                If CHK_UseWall.GetItemCheckState(0) = CheckState.Checked And CHK_UseWall.GetItemCheckState(1) = CheckState.Checked Then
                    iw = 2
                End If
            End If
            Try
                ' The dialog receives the parent section (nu) but the stage of nDesignSection.
                Dim FRMresults As New FRM_AutoThrustCalculations(nu, Project3D.DesignSections(nDesignSection).StageCur, iw)
                ' Linked sections are re-examined only when GetVals returns a nonzero value.
                If FRMresults.GetVals <> 0 Then
                    ExamineAllLinks(nu, Project3D.DesignSections)
                End If
            Catch ex As Exception
                ' Errors from the dialog are shown in full with ex.ToString, unlike the silent
                ' catches elsewhere.
                MsgBox(ex.ToString, MsgBoxStyle.OkOnly, lstr(5132))
            End Try
        Catch ex As Exception

        End Try
        refreshViews()
        MyBase.Invalidate()
    End Sub

    ''' <summary>
    ''' Like the toggles that follow, this only passes a command name and the pressed state to
    ''' DeepCommandManager.PushButton. No views are refreshed here.
    ''' </summary>
    Private Sub TogAddLeftWall_Click(sender As Object, e As EventArgs) Handles TOG_AddLeftWallBeam.Click


        DeepCommandManager.PushButton("PushAddLeftWall", TOG_AddLeftWallBeam.Pressed)

    End Sub

    Private Sub TogAddRightWall_Click(sender As Object, e As EventArgs) Handles TOG_AddRightWallbeam.Click

        DeepCommandManager.PushButton("PushAddRightWall", TOG_AddRightWallbeam.Pressed)

    End Sub

    ''' <summary>
    ''' The slope toggles each send their own "PushAddSlope…" command name. Their pressed state is
    ''' passed unchanged.
    ''' </summary>
    Private Sub TOG_SLOPE_RECT_Click(sender As Object, e As EventArgs) Handles TOG_SLOPE_RECT.Click

        DeepCommandManager.PushButton("PushAddSlopeRect", TOG_SLOPE_RECT.Pressed)
    End Sub

    Private Sub TOG_SLOPE_AUTO_SETLEFT_Click(sender As Object, e As EventArgs) Handles TOG_SLOPE_AUTO_SETLEFT.Click

        DeepCommandManager.PushButton("PushAddSlopeAutoLeft", TOG_SLOPE_AUTO_SETLEFT.Pressed)
    End Sub

    Private Sub TOG_SLOPE_AUTO_SETRIGHT_Click(sender As Object, e As EventArgs) Handles TOG_SLOPE_AUTO_SETRIGHT.Click

        DeepCommandManager.PushButton("PushAddSlopeAutoRight", TOG_SLOPE_AUTO_SETRIGHT.Pressed)
    End Sub

    Private Sub TOG_SLOPE_RADIUS_2P_Click(sender As Object, e As EventArgs) Handles TOG_SLOPE_RADIUS_2P.Click
        DeepCommandManager.PushButton("PushAddSlopeRadius", TOG_SLOPE_RADIUS_2P.Pressed)
    End Sub

    Private Sub TOG_SLOPE_RSINGLE_Click(sender As Object, e As EventArgs) Handles TOG_SLOPE_Rsingle.Click
        DeepCommandManager.PushButton("PushAddSlopeRadiusSingle", TOG_SLOPE_Rsingle.Pressed)
    End Sub

    ''' <summary>
    ''' "PushDrawWater" and "PushDrawWaterPorePressureLine" are separate commands tied to separate
    ''' toggles.
    ''' </summary>
    Private Sub TOG_DRAWGWT_Click(sender As Object, e As EventArgs) Handles TOG_DrawGWT.Click
        DeepCommandManager.PushButton("PushDrawWater", TOG_DrawGWT.Pressed)
    End Sub

    Private Sub TOG_DrawUserSlope_PressedChanged(sender As Object, e As EventArgs) Handles TOG_DrawUserSlope.Click

        DeepCommandManager.PushButton("PushDrawCustomSlope", TOG_DrawUserSlope.Pressed)
    End Sub

    Private Sub TOG_SLP_DRAW_USERAUTOSTART_PressedChanged(sender As Object, e As EventArgs) Handles TOG_SLP_DRAW_USERAUTOSTART.Click

        DeepCommandManager.PushButton("PushAutoSlopeSearchStart", TOG_SLP_DRAW_USERAUTOSTART.Pressed)
    End Sub

    Private Sub TOG_SlopeDrawBlockPTS_Click(sender As Object, e As EventArgs) Handles TOG_SlopeDrawBlockPTS.Click

        DeepCommandManager.PushButton("PushAddSlopeBlock", TOG_SlopeDrawBlockPTS.Pressed)
    End Sub

    Private Sub TOG_DrawPorePressureLine_PressedChanged(sender As Object, e As EventArgs) Handles TOG_DrawPorePressureLine.Click
        DeepCommandManager.PushButton("PushDrawWaterPorePressureLine", TOG_DrawPorePressureLine.Pressed)
    End Sub

    ''' <summary>
    ''' Forwards the GEO auto-design toggle under "PushAutoDesignGEO".
    ''' </summary>
    Private Sub TOG_AutoDes_GEO_TB_PressedChanged(sender As Object, e As EventArgs) Handles TOG_AutoDes_GEO_TB.Click
        DeepCommandManager.PushButton("PushAutoDesignGEO", TOG_AutoDes_GEO_TB.Pressed)
    End Sub

    Private Sub TOG_Slope_PickCenter_PressedChanged(sender As Object, e As EventArgs) Handles TOG_Slope_PickCenter.Click

        DeepCommandManager.PushButton("PushAddSlopeCenter", TOG_Slope_PickCenter.Pressed)
    End Sub

    ''' <summary>
    ''' Forwards the wall auto-design toggle under "PushDesignWall".
    ''' </summary>
    Private Sub TOG_AutoDesignWall_PressedChanged(sender As Object, e As EventArgs) Handles TOG_AutoDesignWall.Click

        DeepCommandManager.PushButton("PushDesignWall", TOG_AutoDesignWall.Pressed)
    End Sub

    ''' <summary>
    ''' Uses the btnDrawWalerBeam2 field declared at the top of the class.
    ''' </summary>
    Private Sub btnAddWaleBeam2_PressedChanged(sender As Object, e As EventArgs) Handles btnDrawWalerBeam2.Click
        DeepCommandManager.PushButton("PushAddWaleBeam", btnDrawWalerBeam2.Pressed)
    End Sub
#End Region

End Class
End Namespace
