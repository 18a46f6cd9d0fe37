' Ribbon and button handlers on the main form: they run quick calculations, open report previews
' and the report options, list report templates, open solver text files in Notepad, edit the
' stages of a design section, and toggle the axes. Most handlers act on the section chosen by
' nDesignSection within Project3D.DesignSections. Each stage edit asks for confirmation, backs up
' the project, and then applies the change to the parent section returned by GetMyDSparent rather
' than to the selected one. Copy and Paste share the stage index held in CopyStage. Most handlers
' end by calling refreshViews and Invalidate so that the views show the new state.
Imports DevExpress.XtraReports.UI

Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Clicking the button part opens the report options; the popup part is refilled with one
    ''' button per report template each time it is about to open or close.
    ''' </summary>
    Friend WithEvents SPLT_Reports As Elegant.Ui.SplitButton

    Private Sub RBTN_ParatieLoadOptions_Click(sender As Object, e As EventArgs)
        Dim calcOption As Integer = -1
        Dim wallIndex As Integer = -1
        ' The current stage is clamped at 0, so a negative StageCur is read as the first stage.
        Dim stageIndex As Integer = Project3D.DesignSections(nDesignSection).StageCur
        stageIndex = Math.Max(stageIndex, 0)
        Try
            wallIndex = CHK_UseWall.SelectedIndex
            ' The selected wall is capped at the section's wall count; if reading the selection
            ' throws, the index stays -1 and the next clamp raises it to 0.
            If wallIndex > Project3D.DesignSections(nDesignSection).GetNumberOfWalls() Then wallIndex = Project3D.DesignSections(nDesignSection).GetNumberOfWalls()
        Catch ex As Exception

        End Try
        wallIndex = Math.Max(wallIndex, 0)
        calcOption = 8
        If Not (calcOption < 0) Then
            Try
                ' Option 8 is passed on each click; a failure in the calculation or the redraw is
                ' swallowed, so the click then has no visible effect.
                RaiseQuickCalculationOptions(calcOption)
                refreshViews()
                Invalidate()
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub RibbonDrop_AnalysisMode_DoubleClick(sender As Object, e As EventArgs)
        Dim calcOption As Integer = -1
        Dim wallIndex As Integer = -1
        Try
            ' The DeltaZ text box's Validated handler is run first, so a typed value is committed
            ' before the calculation; errors from it are ignored.
            TXT_DELTAZ_Validated(TXT_DeltaZ, e)
        Catch ex As Exception

        End Try
        ' The quick calculation is requested only when the section has STAT_Use set; otherwise
        ' calcOption stays -1 and the guard below skips everything.
        If Project3D.DesignSections(nDesignSection).STAT_Use Then calcOption = 8
        If Not (calcOption < 0) Then
            Try
                RaiseQuickCalculationOptions(calcOption)
                refreshViews()
                Invalidate()
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub RBTN_StatisticalSoilParam_Click(sender As Object, e As EventArgs) Handles RBTN_StatisticalSoilParam.Click
        Try
            ' The statistics form is built and then disposed; an exception from either step is
            ' swallowed, and the main form is repainted in any case.
            Dim frmSoilStatistics As New FRM_SoilStatistics
            Try
                frmSoilStatistics.Dispose()
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try
        Invalidate()
    End Sub

    Private Sub RBTN_Print_SinglePage_Click(sender As Object, e As EventArgs) Handles BTN_REP_PrintSummary.Click, BTN_REP_Print_QuickSummary.Click
        Dim myReport As XtraReport
        ' The quick summary for the current section is built from the first entry of MyReports; a
        ' Nothing result means no preview opens.
        myReport = createQuickSummaryReport(nDesignSection, MyReports(0), True)
        If myReport IsNot Nothing Then

            Dim tool As New ReportPrintTool(myReport)
            ' SaveState is turned off so the preview window does not keep its layout between
            ' openings; the preview opens as a modal dialog in the centre of the screen.
            tool.PreviewForm.SaveState = False
            tool.PreviewForm.StartPosition = FormStartPosition.CenterScreen
            tool.ShowPreviewDialog()
        End If
    End Sub

    Private Sub RBTN_Print_ReportCurrent_Click(sender As Object, e As EventArgs) Handles BTN_REP_Print_Current.Click, BTN_REP_Print_DSreport.Click
        Dim myReport As XtraReport
        ' Same preview steps as the quick summary, but with the full report for the current
        ' section.
        myReport = createSectionReport(nDesignSection, MyReports(0), True)
        If myReport IsNot Nothing Then
            Dim tool As New ReportPrintTool(myReport)
            tool.PreviewForm.SaveState = False
            tool.PreviewForm.StartPosition = FormStartPosition.CenterScreen
            tool.ShowPreviewDialog()
        End If
    End Sub

    Private Sub RBTN_Print_ReportALL_Click(sender As Object, e As EventArgs) Handles BTN_REP_Print_AllDS.Click, BTN_REP_Print_DSreportALL.Click
        Dim myReport As XtraReport
        ' The report spans every design section, so no section index is passed.
        myReport = createAllSectionsReport(MyReports(0), True)
        If myReport IsNot Nothing Then
            Dim tool As New ReportPrintTool(myReport)
            tool.PreviewForm.SaveState = False
            tool.PreviewForm.StartPosition = FormStartPosition.CenterScreen
            tool.ShowPreviewDialog()
        End If
    End Sub

    Private Sub RBTN_Print_Screen_Click(sender As Object, e As EventArgs) Handles RBTN_Print_Screen.Click
        Dim myReport As XtraReport
        ' The screen report is built for the current section at its current stage.
        myReport = createCurrentScreenReport(nDesignSection, Project3D.DesignSections(nDesignSection).StageCur, MyReports(0))
        If myReport IsNot Nothing Then
            Dim tool As New ReportPrintTool(myReport)
            tool.PreviewForm.SaveState = False
            tool.PreviewForm.StartPosition = FormStartPosition.CenterScreen
            tool.ShowPreviewDialog()
        End If
    End Sub


    Private Sub RBTN_ReportOptions_Click(sender As Object, e As EventArgs) Handles SPLT_Reports.ButtonClick, BTN_REP_Options.Click, BTN_REP_FullOptions.Click
        Dim frmRep As New FRM_Reports
        Try
            Dim N = frmRep.templateView.Items.Count
            N = frmRep.chkDetails.Items.Count
            N = frmRep.chkStageCurves.Items.Count
            ' The dialog is modal; it is disposed once it closes, and any exception on the way is
            ' swallowed before focus returns to the main form.
            frmRep.ShowDialog()
            frmRep.Dispose()
        Catch
        End Try
        Focus()
    End Sub
    Private Sub LaunchTemplate_Click(sender As Object, e As EventArgs)
        ' sender is late-bound: its Text is the template name that the popup handler set, and it
        ' is given back to the button after the launch.
        Dim A As String = sender.Text
        ReportTemplate.launchFromFile(A, True)
        sender.Text = A
    End Sub
    Private Sub SPLT_Reports_IsPopupOpenChanging(sender As Object, e As Elegant.Ui.IsPopupOpenChangingEventArgs) Handles SPLT_Reports.IsPopupOpenChanging
        Try
            ' The popup is cleared before it is refilled, so the templates are re-read on each
            ' open; a Nothing list leaves the popup empty.
            Dim tempList() As String = ReportTemplate.getTemplateList()
            SPLT_Reports.Popup.Items.Clear()
            If (Not (tempList Is Nothing)) Then
                For J As Integer = 0 To tempList.Length - 1
                    Dim nMenu As New Elegant.Ui.Button
                    ' Each template button routes to LaunchTemplate_Click, which reads the
                    ' template name from the button's own text.
                    AddHandler nMenu.Click, AddressOf LaunchTemplate_Click
                    nMenu.Text = tempList(J)
                    SPLT_Reports.Popup.Items.Add(nMenu)
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub RBTN_ShowSummary_CLick(sender As Object, e As EventArgs) Handles RBTN_ShowSummaryALL.Click, RBTN_ShowSummary.Click
        Dim msg As String
        Dim ret As String
        Dim nLoop As Boolean = True
        ' Nothing is shown until the current section is calculated; the user gets a message and no
        ' summary.
        If Not Project3D.DesignSections(nDesignSection).IsCalculated Then
            ret = lstr(5000)
            msg = lstr(5135) & vbCrLf
            msg = msg & lstr(5136)
            MsgBox(msg, MsgBoxStyle.OkOnly, ret)
        Else
            Try
                Dim currentSection As Integer = nDesignSection
                ' A Tag of 2 marks the all-sections buttons: section -1 and nLoop False go to the
                ' summary form.
                If sender.Tag = 2 Then
                    currentSection = -1
                    nLoop = False
                    Dim N As Integer
                    ' In all-sections mode every section must be calculated; the first one that is
                    ' not shows a message, and Exit Try skips the dialog. For example, with three
                    ' sections where section 1 is not calculated, only the message appears.
                    For N = 0 To Project3D.DesignSections.GetUpperBound(0)
                        If Not Project3D.DesignSections(N).IsCalculated Then
                            msg = lstr(5137) & vbCrLf
                            msg = msg & lstr(5138)
                            MsgBox(msg, MsgBoxStyle.OkOnly, lstr(5139))
                            Exit Try
                        End If
                    Next
                End If
                Dim myDialog As New FRM_SummaryPage(currentSection, nLoop, False, 0)
                myDialog.ShowDialog()
                Try
                    myDialog.Dispose()
                Catch ex As Exception

                End Try
            Catch ex As Exception

            End Try
        End If
        Focus()
    End Sub

    Private Sub RBTN_PAR_ShowInput_Click(sender As Object, e As EventArgs) Handles RBTN_PAR_ShowInput.Click
        Dim N As Integer = nDesignSection
        Dim msg As String = ""
        Dim fname As String = ""
        Try
            ' The solver input file is named PARATIE_DES followed by the section index and ".d".
            ' It sits under ParentDirectory\TempFiles, or in PARATIE_TemporaryDirectory when
            ' temporary files go to My Documents.
            fname = ParentDirectory
            fname = fname & "TempFiles\" & PARATIE_DES & N & ".d"
            If WriteTemporaryFilesInMyDocuments Then
                fname = PARATIE_TemporaryDirectory & PARATIE_DES & N & ".d"
            End If
            ' The path is quoted so that a path with spaces reaches Notepad as one argument, and
            ' goes with "/" (as Windows also takes it): Mono parses the arguments as a shell does,
            ' where a "\" escapes the next character and is lost.
            msg = """" & fname & """"
            Dim po As New Process
            po.StartInfo = New ProcessStartInfo("notepad.exe", msg.Replace("\", "/"))
            po.Start()
        Catch ex As Exception
            ' If Notepad cannot be started, the message shows the full path it was given.
            msg = lstr(5140) & vbCrLf
            msg = msg & fname & vbCrLf
            msg = msg & lstr(5141)
            MsgBox(msg, MsgBoxStyle.OkOnly, lstr(5142))
        End Try
    End Sub

    Private Sub RBTN_PAR_ShowOutput_Click(sender As Object, e As EventArgs) Handles RBTN_PAR_ShowOutput.Click
        Dim N As Integer = nDesignSection
        Dim msg As String
        Dim fname As String
        Try
            fname = ParentDirectory
            ' Same steps as the input viewer, but for the ".out" results file.
            fname = fname & "TempFiles\" & PARATIE_DES & N & ".out"
            If WriteTemporaryFilesInMyDocuments Then
                fname = PARATIE_TemporaryDirectory & PARATIE_DES & N & ".out"
            End If
            msg = """" & fname & """"
            Dim po As New Process
            po.StartInfo = New ProcessStartInfo("notepad.exe", msg.Replace("\", "/"))
            po.Start()
        Catch ex As Exception
            msg = lstr(5140) & vbCrLf
            msg = msg & fname & vbCrLf
            msg = msg & lstr(5141)
            MsgBox(msg, MsgBoxStyle.OkOnly, lstr(5142))
        End Try
    End Sub

    Private Sub RBTN_PAR_ShowXYE_Click(sender As Object, e As EventArgs) Handles RBTN_PAR_ShowXYE.Click
        Dim N As Integer = nDesignSection
        Dim msg As String
        Dim fname As String
        Try
            fname = ParentDirectory
            ' Same steps again for the ".xye" file; the failure message uses its own text strings.
            fname = fname & "TempFiles\" & PARATIE_DES & N & ".xye"
            If WriteTemporaryFilesInMyDocuments Then
                fname = PARATIE_TemporaryDirectory & PARATIE_DES & N & ".xye"
            End If
            msg = """" & fname & """"
            Dim po As New Process
            po.StartInfo = New ProcessStartInfo("notepad.exe", msg.Replace("\", "/"))
            po.Start()
        Catch ex As Exception
            msg = lstr(5140) & vbCrLf
            msg = msg & fname & vbCrLf
            msg = msg & lstr(5143)
            MsgBox(msg, MsgBoxStyle.OkOnly, lstr(5144))
        End Try
    End Sub


    Private Sub RBTN_Activate_Click(sender As Object, e As EventArgs) Handles RBTN_Activate.Click

    End Sub
    Private Sub CHK_CopyParDirectory_Validated(sender As Object, e As EventArgs) Handles CHK_Paratie_CopyToDirectory.Validated
        Dim N As Integer
        For N = 0 To Project3D.DesignSections.GetUpperBound(0)
            Try
                ' The checkbox value is copied to every design section, so the flag applies to the
                ' whole project; a failure on one section is skipped and the loop goes on.
                Project3D.DesignSections(N).CopyParatieDirectory = CHK_Paratie_CopyToDirectory.Checked
            Catch ex As Exception
            End Try
        Next
    End Sub

    Private Sub CHK_CopyParDirectory_Click(sender As Object, e As EventArgs) Handles CHK_Paratie_CopyToDirectory.Click
        Dim N As Integer
        For N = 0 To Project3D.DesignSections.GetUpperBound(0)
            Try
                ' Clicking does the same as validation, so the sections take the new state right
                ' away and do not wait for focus to leave the checkbox.
                Project3D.DesignSections(N).CopyParatieDirectory = CHK_Paratie_CopyToDirectory.Checked
            Catch ex As Exception
            End Try
        Next
    End Sub


    Private Sub BTN_OpenScratch_Click(sender As Object, e As EventArgs) Handles BTN_OpenScratch.Click
        Dim N As Integer = nDesignSection
        Dim msg As String
        Dim fname As String
        Try
            fname = ParentDirectory
            ' The scratch file for section N is DS plus N plus ".TXT". It sits under
            ' TempFiles\Scratch, or in ScratchWriter.CommonDestinationFolder when temporary files
            ' go to My Documents.
            fname = fname & "TempFiles\Scratch\DS" & N & ".TXT"
            If WriteTemporaryFilesInMyDocuments Then
                fname = ScratchWriter.CommonDestinationFolder & "DS" & N & ".TXT"
            End If
            msg = """" & fname & """"
            Dim po As New Process
            po.StartInfo = New ProcessStartInfo("notepad.exe", msg.Replace("\", "/"))
            po.Start()
        Catch ex As Exception
            msg = lstr(5140) & vbCrLf
            msg = msg & fname & vbCrLf
            msg = msg & lstr(5145)
            MsgBox(msg, MsgBoxStyle.OkOnly, lstr(5146))
        End Try
    End Sub

    Private Sub BTN_Stage_Add_Click(sender As Object, e As EventArgs) Handles BTN_Stage_Add.Click
        Dim msg As String
        Dim ret As String
        ' The prompt shows the stage count plus one as the new stage number; for example, a
        ' section with 4 stages shows 5.
        Dim N As Integer = Project3D.DesignSections(nDesignSection).GetNumberOfStages() + 1
        Dim myDScaller As Integer = nDesignSection
        myDScaller = GetMyDSparent(Project3D.DesignSections, myDScaller)
        ' LangNumber 1 uses the built-in Italian text; any other language takes its strings from
        ' lstr.
        If LangNumber = 1 Then
            ret = MyProgName & ":  Aggiungere nuova fase?"
            msg = "Quest'azione aggiungerà una nuova fase: " & N & vbCrLf
            msg = msg & "Vuoi proseguire?"
        Else
            ret = lstr(5147)
            msg = lstr(5148) & N & vbCrLf
            msg = msg & lstr(5149)
        End If
        Beep()
        If MsgBox(msg, MsgBoxStyle.YesNo, ret) = MsgBoxResult.Yes Then
            ' The backup covers the parent section together with its linked sections before
            ' AddStageDS changes the parent.
            MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, myDScaller))
            DeepCommandCenter.AddStageDS(Project3D.DesignSections, myDScaller, Project3D)
        End If
        Try
            ' Views refresh even when the user answers No.
            refreshViews()
        Catch ex As Exception
        End Try
        Invalidate()
    End Sub

    Private Sub BTN_Stage_Delete_Click(sender As Object, e As EventArgs) Handles BTN_Stage_Delete.Click
        Beep()
        Dim msg As String
        Dim ret As String
        Dim nmax As Integer
        Dim nStageCur As Integer
        Dim D = Project3D
        nStageCur = Project3D.DesignSections(nDesignSection).StageCur
        ' UserIsDeletingStagesNow stays set while the prompt and the deletion run, and it is
        ' cleared again after them.
        UserIsDeletingStagesNow = True
        If LangNumber <> 1 Then
            ret = lstr(5150)
            msg = lstr(5151) & vbCrLf
            msg = msg & lstr(5152)
            msg = msg & nStageCur & ", "
            ' The prompt names the stage by index and by its name from the first staging entry.
            msg = msg & Project3D.DesignSections(nDesignSection).Staging(0).S(nStageCur).Name & vbCrLf
            msg = msg & lstr(5149)
        Else
            ret = MyProgName & ":  Rimuovere la fase corrente?"
            msg = "Quest'azione rimuoverà la fase corrente " & nStageCur & ", " &
                Project3D.DesignSections(nDesignSection).Staging(0).S(nStageCur).Name & vbCrLf
            msg = msg & "Vuoi proseguire?"
        End If
        Dim list() As Integer
        Try
            If MsgBox(msg, MsgBoxStyle.YesNoCancel, ret) = MsgBoxResult.Yes Then

                Dim myDScaller As Integer = GetMyDSparent(Project3D.DesignSections, nDesignSection)
                MyBackUp.BackUpProject(Project3D, 1, myDScaller)
                Dim N As Integer
                Dim M As Integer
                ' The current section's StageCur is removed from the parent section, which holds
                ' the stage list for its linked sections.
                Project3D.DesignSections(myDScaller).DeleteStageDS(Project3D.DesignSections, myDScaller,
                                                                Project3D.DesignSections(nDesignSection).StageCur,
                                                                False, Project3D)
                ' FindAllChildrenIndexes fills list with the parent's children. The parent and
                ' each child then move to the stage before the deleted one, clamped at 0. For
                ' example, deleting stage 3 leaves 2, and deleting stage 0 leaves 0.
                FindAllChildrenIndexes(list, myDScaller, D)
                Project3D.DesignSections(myDScaller).StageCur = Math.Max(0, nStageCur - 1)
                If list IsNot Nothing Then
                    nmax = list.GetUpperBound(0)
                    For N = 0 To nmax
                        M = list(N)
                        Project3D.DesignSections(M).StageCur = Math.Max(0, nStageCur - 1)
                    Next
                    ' The selected section gets the same stage only when children were found; when
                    ' it is the parent itself, it was already set above.
                    Project3D.DesignSections(nDesignSection).StageCur = Math.Max(0, nStageCur - 1)
                End If
            End If
        Catch ex As Exception

        End Try
        UserIsDeletingStagesNow = False
        ' These flags ask for the main tabs and the tree to be rebuilt, since the stage list has
        ' changed.
        UpdateFormMainNewTabsNow = True
        UpdateGenTreeNow = True
        msg = Project3D.DesignSections(nDesignSection).StageCur
        refreshViews()
        Invalidate()
    End Sub

    Private Sub BTN_Stage_Insert_Click(sender As Object, e As EventArgs) Handles BTN_Stage_Insert.Click
        Dim msg As String
        Dim ret As String
        Dim N As Integer
        Dim nstages As Integer
        Dim currentStage As Integer
        UserIsDeletingStagesNow = True
        nstages = Project3D.DesignSections(nDesignSection).GetNumberOfStages()
        currentStage = Project3D.DesignSections(nDesignSection).StageCur
        ' When the current stage lies strictly between 0 and the stage count, the prompt names the
        ' previous stage and the current one; at stage 0 or at the end it names only the current
        ' stage.
        If currentStage < nstages And currentStage > 0 Then
            ret = lstr(5153)
            msg = lstr(5154)
            msg = msg & Project3D.DesignSections(nDesignSection).Stages(Math.Max(currentStage - 1, 0)).Name
            msg = msg & lstr(5128)
            msg = msg & Project3D.DesignSections(nDesignSection).Staging(0).S(currentStage).Name & vbCrLf
            msg = msg & lstr(5149)
            N = MsgBox(msg, MsgBoxStyle.YesNoCancel, ret)
        Else
            ret = lstr(5153)
            msg = lstr(5155)
            msg = msg & Project3D.DesignSections(nDesignSection).Staging(0).S(currentStage).Name & vbCrLf
            msg = msg & lstr(5149)
            N = MsgBox(msg, MsgBoxStyle.YesNoCancel, ret)

        End If
        If N = MsgBoxResult.Yes Then
            Dim myDScaller As Integer = GetMyDSparent(Project3D.DesignSections, nDesignSection)
            MyBackUp.BackUpProject(Project3D, 1, myDScaller)
            ' The new stage is inserted at the current section's StageCur, but it goes into the
            ' parent section.
            Project3D.DesignSections(myDScaller).InsertStageDS(Project3D.DesignSections, myDScaller,
                                                                Project3D.DesignSections(nDesignSection).StageCur, Project3D)
            Invalidate()
        End If
        refreshViews()
        Invalidate()
        ' Views refresh whatever the answer; the flag set at the start is cleared last.
        UserIsDeletingStagesNow = False
    End Sub

    Private Sub BTN_Stage_Copy_Click(sender As Object, e As EventArgs) Handles BTN_Stage_Copy.Click
        ' Copy only records the stage index; nothing is copied until Paste runs.
        CopyStage = Project3D.DesignSections(nDesignSection).StageCur
    End Sub

    Private Sub BTN_Stage_Paste_Click(sender As Object, e As EventArgs) Handles BTN_Stage_Paste.Click
        Dim N As Integer
        Dim msg As String
        Dim ret As String
        Dim nStages = Project3D.DesignSections(nDesignSection).GetNumberOfStages()
        ' A CopyStage above the stage count skips the prompt.
        If CopyStage <= Project3D.DesignSections(nDesignSection).GetNumberOfStages() Then
            ret = lstr(5157)
            msg = lstr(5158)
            msg = msg & CopyStage & lstr(5159)
            msg = msg & Project3D.DesignSections(nDesignSection).StageCur & vbCrLf
            msg = msg & lstr(5160)
            N = MsgBox(msg, MsgBoxStyle.YesNoCancel, ret)
            If N = MsgBoxResult.Yes Then
                ' After Yes, the paste also needs CopyStage to be non-negative and different from
                ' the current stage. For example, copying stage 2 and pasting onto stage 2 does
                ' nothing, with no message.
                If CopyStage >= 0 And CopyStage <> Project3D.DesignSections(nDesignSection).StageCur And CopyStage <=
                    nStages Then
                    Dim myDScaller As Integer = GetMyDSparent(Project3D.DesignSections, nDesignSection)
                    MyBackUp.BackUpProject(Project3D, 1, myDScaller)
                    ' The copied stage is written over the current stage of the parent section,
                    ' and ExamineAllLinks then brings the linked sections in line with the parent.
                    PasteStage(CopyStage, Project3D.DesignSections(nDesignSection).StageCur,
                               Project3D.DesignSections(myDScaller), Project3D)
                    ExamineAllLinks(myDScaller, Project3D.DesignSections)
                    refreshViews()
                End If
            End If
        End If
    End Sub

    Private Sub btnAxesOnOff_Click(sender As Object, e As EventArgs) Handles btnAxesOnOff.Click
        Try
            ' The pressed state drives ShowAxes and is mirrored onto btnAxesOn2, so both buttons
            ' show the same state.
            Dim MyBool = CType(btnAxesOnOff.Pressed, Boolean)
            ShowAxes = MyBool
            btnAxesOn2.Pressed = MyBool
        Catch ex As Exception
        End Try
        Try
            ' The bitmaps are redrawn for all sections, so the axes change appears on each view.
            UpdateBitmapsNow(Project3D.DesignSections, True, 0)
            refreshViews()
        Catch ex As Exception

        End Try
    End Sub

End Class
End Namespace
