' Saving and opening of project files for the main form, with the project model in Project3D and
' its path in MyProjectFilename. FastSaveMyFile writes to the current path and hands off to
' SaveMyFile, which asks for a path, when there is none. In SaveMode 1 both call OldSaveFormat,
' which opens SaveFileDialog1.FileName, so that property must hold the target path first.
' Companion files take their names from the project path minus its last five characters plus a
' suffix (R, RFEM, RS, 3DR, ROUTES, .MPNG, .DEEPSUB). OpenAFile loads through OpenFileOnly,
' rebuilds the model, then refreshes trees, views and flags.
Imports DeepExLink.DeepExEntity

Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Its Value is read by OpenAFile and passed to ResetResultDataSeriesSettings after a file
    ''' loads.
    ''' </summary>
    Friend WithEvents Transparent_HScrollBar1 As Elegant.Ui.VerticalScrollBar


    ''' <summary>
    ''' Saves to MyProjectFilename, or runs SaveMyFile when that is empty. The project file is
    ''' written first, then result files as chosen, and file number iFILE is closed at the end on
    ''' every path past the demo check.
    ''' </summary>
    Private Sub FastSaveMyFile(ByVal iFILE As Integer, ByVal InputVersion As Double, ByRef DS As DesignSection)
        ' Fast save w/o Save As... 

        Dim TimeSave1 As String
        Dim ResultsFileS As String
        Dim tempBsaveR As Boolean
        Dim tempBSaveREM As Boolean


        ' Results save starts from the autosave setting, and FEM results start off. With autosave
        ' on, the prompt below is skipped, so only the R file is written and no RFEM file.
        If ModMain.AutoSaveResultsB = True Then 'this is if the flag for autosave results is turned on
            tempBsaveR = True
        Else
            tempBsaveR = False
        End If
        tempBSaveREM = False


        ' The demo path jumps to the exit label, which still closes iFILE and hides the progress
        ' bar.
        If VersionDemo Then
            MsgBox("Demo version can not save a file.", vbOKOnly, MyProgName + ": DEMO VERSION")
            GoTo Exit_Fast_Save
        End If
        Dim ResultsAreCalculated As Boolean
        Dim Frame3DResultsAreCalculated As Boolean
        Dim msg As String

        TimeSave1 = FormatToUSDate(Now())
        ' Closes iFILE before any writer might reuse that file number.
        FileClose(iFILE) 'just to make sure file is closed
        'like save and add results
        If StrComp(MyProjectFilename, "", CompareMethod.Text) <> 0 Then
            Dim NewResultsFile As New ResultsFile
            ResultsAreCalculated = ResultsFile.ResultsExist(Project3D.DesignSections)
            Frame3DResultsAreCalculated = Project3D.HasFEM3Dresults()
            msg = lstr(5042) + vbCrLf 'The results have not been calculated. Saving will destroy the results.
            msg += lstr(5043) + vbCrLf 'Do you want to save the results with the project?
            msg += lstr(5044)
            ' The prompt sets each flag only for results that exist. For example, with both kinds
            ' calculated and Yes chosen, both flags become True and the first branch below writes
            ' both RFEM and R.
            If tempBsaveR = False Then
                If ResultsAreCalculated Or Frame3DResultsAreCalculated Then
                    If MsgBox(msg, MsgBoxStyle.YesNo, lstr(5045)) = MsgBoxResult.Yes Then
                        If ResultsAreCalculated Then tempBsaveR = True
                        If Frame3DResultsAreCalculated Then tempBSaveREM = True
                    End If
                End If
            End If
            Dim X4 As String
            Dim X5 As String
            ' Assumes a five-character extension. For example, C:\jobs\pit.DEEP gives C:\jobs\pit,
            ' then C:\jobs\pit.MPNG for the map image and the base plus FileEXT plus R for
            ' results.
            X4 = MyProjectFilename.Substring(0, MyProjectFilename.Length - 5) 'remove /deep dex
            X5 = X4 + ".MPNG"
            X4 += FileEXT + "R"  'add .DEEPR


            ' SaveMode picks the writer: 0 is the XML writer, 1 the text writer in OldSaveFormat,
            ' and any other value writes no project file.
            Select Case XML_DeepEX_Save.SaveMode
                Case 0
                    MOD_XML_Save.XML_DeepEX_Save.SaveXMLFileProject(MyProjectFilename, X4, TimeSave1,
                                     X5, Project3D)

                Case 1
                    ' OldSaveFormat writes to SaveFileDialog1.FileName, so it is set to MyProjectFilename.
                    SaveFileDialog1.FileName = MyProjectFilename
                    OldSaveFormat(InputVersion, tempBsaveR, X4, TimeSave1, iFILE, X5)
                Case Else

            End Select

            ' wall surface 3d copy, if it exists
            Try
                Dim where_to_save_3d_surface As String =
                   MyProjectFilename.Substring(0, MyProjectFilename.Length - 5) & ".DEEPSUB"
                Project3D.SubwayOptimizer.SaveXMLfileIfNeeded(where_to_save_3d_surface)
            Catch ex As System.Exception
            End Try

            ' The R file is written last in both branches, after the RFEM file, and the progress
            ' bar is shown only for it.
            If tempBsaveR And tempBSaveREM Then
                X4 = MyProjectFilename.Substring(0, MyProjectFilename.Length - 5) 'remove /deep dex
                NewResultsFile.SaveToFileFEM(X4 + FileEXT + "RFEM", Project3D.DesignSections)
                X4 += FileEXT + "R"
                ProgressBar1.Show()
                NewResultsFile.SaveToFile(X4, Project3D.DesignSections,
                                          ControlChars.Tab, InputVersion, TimeSave1,
                                          ProgressBar1, Project3D)
            Else ' not saving both
                'save FEM model results only

                X4 = MyProjectFilename.Substring(0, MyProjectFilename.Length - 5) 'remove /deep dex

                If tempBSaveREM Then
                    NewResultsFile.SaveToFileFEM(X4 + FileEXT + "RFEM", Project3D.DesignSections)
                End If
                If tempBsaveR Then
                    ProgressBar1.Show()
                    NewResultsFile.SaveToFile(X4 + FileEXT + "R", Project3D.DesignSections,
                                              ControlChars.Tab, InputVersion, TimeSave1,
                                              ProgressBar1, Project3D)
                End If

            End If

            ' Settlement, 3D frame and route files are handled only when results are saved. Each
            ' block has its own Try, so one failure does not stop the next.
            If tempBsaveR Then
                Try
                    Dim bSettlementSaved As Boolean = False
                    Dim SettFileNm As String = MyProjectFilename.Substring(0, MyProjectFilename.Length - 5) + FileEXT + "RS"
                    ' Settlements are written only when at least one stage entry exists. Otherwise
                    ' an existing RS file is deleted, so no leftover settlements stay beside the
                    ' project.
                    If GlobalSettlements3D IsNot Nothing Then
                        If GlobalSettlements3D.StageSettl IsNot Nothing Then
                            If GlobalSettlements3D.StageSettl.Count > 0 Then
                                GlobalSettlements.WriteXMLfile(SettFileNm, GlobalSettlements3D)
                                bSettlementSaved = True
                            End If
                        End If
                    End If
                    If Not bSettlementSaved Then
                        If My.Computer.FileSystem.FileExists(SettFileNm) Then
                            My.Computer.FileSystem.DeleteFile(SettFileNm)
                        End If
                    End If
                Catch ex As Exception
                End Try

                Try
                    Dim b3DresultsSaved As Boolean = False
                    Dim SettFileNm As String = MyProjectFilename.Substring(0, MyProjectFilename.Length - 5) + FileEXT + "3DR"
                    ' Same pattern as settlements: write 3DR when the 3D frame is calculated, else
                    ' delete any old 3DR file.
                    If Project3D.Frame3DisCalculated Then
                        XML_DeepEX_Save.SaveXML_Results3D(SettFileNm, TimeSave1, Project3D)
                        b3DresultsSaved = True
                    End If
                    If Not b3DresultsSaved Then
                        If My.Computer.FileSystem.FileExists(SettFileNm) Then
                            My.Computer.FileSystem.DeleteFile(SettFileNm)
                        End If
                    End If
                Catch ex As Exception
                End Try

                Try
                    ' Routes are written only when transport source points exist. No old ROUTES
                    ' file is deleted here.
                    If Project3D.TransportSourcePoints.Count > 0 Then
                        Dim sRoutesPath As String
                        sRoutesPath = MyProjectFilename.Substring(0, MyProjectFilename.Length - 5)
                        sRoutesPath += FileEXT + "ROUTES"
                        Dim ModDte As String = ""
                        ' The route timestamp uses Now.ToString in the current culture, unlike
                        ' TimeSave1, which comes from FormatToUSDate.
                        ModDte = Now.ToString
                        XML_DeepEX_Save.SaveXMLFileRoutes(sRoutesPath, ModDte, Project3D)
                    End If
                Catch ex As Exception
                End Try

            End If
            ' Non-release builds also write a readable copy of the project next to it.
            If VersionRelease = False Then
                Project3D.SaveNextToProject() 'save project data in readable format
            End If 'VersionRelease
        Else ' File Has no name
            ' With no current name, control passes to the Save As path, which shows a dialog.
            SaveMyFile(iFILE, InputVersion)
        End If
Exit_Fast_Save:
        Try
            ' A failure to close is reported to the user and not rethrown, and the progress bar is
            ' hidden either way.
            FileClose(iFILE)
        Catch ex As Exception
            MsgBox(lstr(5046) + vbCrLf + ex.Message, MsgBoxStyle.Exclamation, lstr(5000)) 'Could not close results file.
        End Try
        ProgressBar1.Hide()

    End Sub

    ''' <summary>
    ''' Save As: a dialog picks the path, the extension is enforced, the project file is written,
    ''' then result, settlement, 3D and route files go beside the new path. File number
    ''' TransPoseFile is closed at the exit label.
    ''' </summary>
    Private Sub SaveMyFile(ByVal i As Integer, ByVal InputVersion As Double)
        'Save File As....
        Dim NEWNAME As String
        Dim s3 As String
        Dim PosChar As Integer
        Dim Where_to_save_resultsfile As String

        Dim msg As String
        Dim ResultsAreCalculated As Boolean
        Dim TransPoseFile As Integer 'since you can't save if the other file is saving there is only 1 save transposefile

        Dim TimeSave1 As String
        Dim ResultsFileS As String
        Dim tempBsaveR As Boolean
        Dim MapFile_E As String = ""
        ' DisableSave leaves at once, skipping the exit label's cleanup.
        If DisableSave Then
            MsgBox("Demo version can not save a file.", vbOKOnly, MyProgName + ":  Cannot save file")
            Exit Sub
        End If

        If VersionDemo Then
            MsgBox("Demo version can not save a file.", vbOKOnly, MyProgName + ": DEMO VERSION")
            GoTo Exit_File_Not_Saved
        End If


        TimeSave1 = FormatToUSDate(Now())
        ' Only the 2D results flag exists here. When it is set, an RFEM file is always written
        ' with the R file.
        tempBsaveR = AutoSaveResultsB

        Dim NewResultsFile As New ResultsFile
        ResultsAreCalculated = ResultsFile.ResultsExist(Project3D.DesignSections)
        Dim Save_Map_File As String = MyProjectFilename
        msg = lstr(5042) + vbCrLf 'The results have not been calculated. Saving will destroy the results.
        msg += lstr(5043) + vbCrLf 'Do you want to save the results with the project?
        msg += lstr(5044)
        ' The prompt is shown only when results exist and autosave is off. 3D frame results are
        ' not checked.
        If ResultsAreCalculated And Not tempBsaveR Then
            If MsgBox(msg, MsgBoxStyle.YesNo, lstr(5045)) = MsgBoxResult.Yes Then
                tempBsaveR = True
            End If
        End If
        'File name is in MyprojectFileName
        ' ReSULTS FILE NAME SAME WITH EXT: "*.DEEPR"
        Try
            ' Built from the path before the dialog runs. It becomes NOFILE when there is no path
            ' or the path is shorter than five characters, because Substring throws and the Catch
            ' sets it.
            If MyProjectFilename <> "" Then
                ResultsFileS = MyProjectFilename.Substring(0, MyProjectFilename.Length - 5)
            Else
                ResultsFileS = "NOFILE"
            End If
        Catch ex As Exception
            ResultsFileS = "NOFILE"
        End Try
        ResultsFileS += FileEXT + "R"


        Try

            ' Builds the dialog's default name. For example, C:\jobs\pit.DEEP has its last
            ' backslash at 7, giving pit.DEEP either way, since Replace strips any backslash left.
            ' With no backslash, PosChar is -1: the Save As branch gets the whole name, and the
            ' other branch throws and leaves it empty.
            PosChar = MyProjectFilename.LastIndexOf("\")  'gets the location of the last "\" character
            If FileIsSaveAs Then
                NEWNAME = MyProjectFilename.Substring(PosChar + 1) 'gets only the file name 
            Else
                NEWNAME = MyProjectFilename.Substring(PosChar) 'gets only the file name plus "\"
            End If
            NEWNAME = NEWNAME.Replace("\", "")
            SaveFileDialog1.FileName = NEWNAME
        Catch ex As Exception
            SaveFileDialog1.FileName = ""
        End Try
        ' The filter depends on the product edition flags. Quay wall wins over MSE, and the
        ' default is the DEEP filter.
        If VersionIsQuayWallOnly Then
            SaveFileDialog1.Filter = "Quaywalls (*.QUAY)|*.QUAY"
        Else
            If VersionIsMSEWALLOnly Then
                SaveFileDialog1.Filter = "RetainEX (Gravity Walls-MSE) (*.RETAINEX)|*.RETEX"
            Else
                SaveFileDialog1.Filter = "Deep Excavation Engineering Program (*.DEEP)|*.DEEP"
            End If
        End If
        If SaveFileDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            GoTo Exit_File_Not_Saved
        Else
            If SaveFileDialog1.FileName = "" Then

            Else
                SaveFileDialog1.AddExtension = True
                NEWNAME = SaveFileDialog1.FileName
                ' Compares the last five characters without regard to case with FileEXT, and
                ' appends FileEXT when they differ. For example, C:\jobs\pit ends in s\pit, so
                ' FileEXT is added.
                s3 = CStr(NEWNAME.Length - 5)
                NEWNAME = NEWNAME.Substring(CInt(s3), 5)
                NEWNAME = NEWNAME.ToLower

                If StrComp(NEWNAME, FileEXT, CompareMethod.Text) <> 0 Then
                    SaveFileDialog1.FileName = SaveFileDialog1.FileName + FileEXT
                End If
                ' Swaps the five-character extension for .MPNG, so the map image sits beside the
                ' project file.
                MapFile_E = SaveFileDialog1.FileName.Substring(0, SaveFileDialog1.FileName.Length - 5)
                MapFile_E += ".MPNG"

                ' Takes an unused file number for OldSaveFormat, which opens it for output.
                TransPoseFile = FreeFile() 'just to make sure file is 'TEMP' and avail.

                Select Case XML_DeepEX_Save.SaveMode
                    Case 0
                        MOD_XML_Save.XML_DeepEX_Save.SaveXMLFileProject(SaveFileDialog1.FileName, ResultsFileS, TimeSave1,
                                         MapFile_E, Project3D)
                        ' The XML path sets the new name here. OldSaveFormat sets it itself, and
                        ' only when its write succeeds.
                        MyProjectFilename = SaveFileDialog1.FileName

                    Case 1
                        OldSaveFormat(InputVersion, tempBsaveR, ResultsFileS, TimeSave1, TransPoseFile, MapFile_E)

                    Case Else

                End Select

                If tempBsaveR Then
                    ' Rebuilt from MyProjectFilename, which the save step has just set to the
                    ' chosen path, so result files go beside the new project file.
                    ResultsFileS = MyProjectFilename.Substring(0, MyProjectFilename.Length - 5) 'remove /deep dex

                    NewResultsFile.SaveToFileFEM(ResultsFileS + FileEXT + "RFEM", Project3D.DesignSections)

                    ResultsFileS += FileEXT + "R"  'add .DEEPR
                    ProgressBar1.Show()
                    NewResultsFile.SaveToFile(ResultsFileS, Project3D.DesignSections,
                                              ControlChars.Tab, InputVersion, TimeSave1,
                                              ProgressBar1, Project3D)
                    Try
                        Dim bSettlementSaved As Boolean = False
                        Dim SettFileNm As String = MyProjectFilename.Substring(0, MyProjectFilename.Length - 5) + FileEXT + "RS"
                        If GlobalSettlements3D IsNot Nothing Then
                            If GlobalSettlements3D.StageSettl IsNot Nothing Then
                                If GlobalSettlements3D.StageSettl.Count > 0 Then
                                    GlobalSettlements.WriteXMLfile(SettFileNm, GlobalSettlements3D)
                                    bSettlementSaved = True
                                End If
                            End If
                        End If
                        ' No settlements means any old RS file at the new path is deleted. The
                        ' same rule applies to 3DR below.
                        If bSettlementSaved = False Then
                            If My.Computer.FileSystem.FileExists(SettFileNm) Then
                                My.Computer.FileSystem.DeleteFile(SettFileNm)
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                    Try
                        Dim b3DresultsSaved As Boolean = False
                        Dim SettFileNm As String = MyProjectFilename.Substring(0, MyProjectFilename.Length - 5) + FileEXT + "3DR"
                        If Project3D.Frame3DisCalculated Then
                            XML_DeepEX_Save.SaveXML_Results3D(SettFileNm, TimeSave1, Project3D)
                            b3DresultsSaved = True
                        End If
                        If b3DresultsSaved = False Then
                            If My.Computer.FileSystem.FileExists(SettFileNm) Then
                                My.Computer.FileSystem.DeleteFile(SettFileNm)
                            End If
                        End If
                    Catch ex As Exception
                    End Try


                End If
                'SAVE ROUTES IF EXISTS
                Try
                    ' Unlike FastSaveMyFile, routes are saved here whether or not results are
                    ' saved.
                    If Project3D.TransportSourcePoints.Count > 0 Then
                        Dim sRoutesPath As String
                        sRoutesPath = MyProjectFilename.Substring(0, MyProjectFilename.Length - 5)
                        sRoutesPath += FileEXT + "ROUTES"
                        Dim ModDte As String = ""
                        ModDte = Now.ToString
                        XML_DeepEX_Save.SaveXMLFileRoutes(sRoutesPath, ModDte, Project3D)
                    End If
                Catch ex As Exception
                End Try

                ' Ribbon1.Tag holds the caption prefix, and the chosen path is added after it.
                Ribbon1.Text = Ribbon1.Tag.ToString + ": " + SaveFileDialog1.FileName
            End If
        End If

        ' Runs after any dialog that returned OK, and also sets the form title from its Tag plus
        ' the path.
        MyProjectFilename = SaveFileDialog1.FileName
        Me.Text = Me.Tag & MyProjectFilename
Exit_File_Not_Saved:
        Try
            ' Closing errors are ignored, including when no file was opened under TransPoseFile.
            FileClose(TransPoseFile)
        Catch ex As Exception
        End Try ' just to make sure file is closed
        ProgressBar1.Hide()

    End Sub

    ''' <summary>
    ''' Writes the project as text to SaveFileDialog1.FileName on file number n, so callers must set
    ''' that name and pass an unused number first.
    ''' </summary>
    Public Sub OldSaveFormat(ByRef InputVersion As Double, ByRef tempBsaveR As Boolean,
                             ByRef ResultsFileS As String, ByRef TimeSave1 As String, ByRef n As Integer,
                             ByRef MapImgFile As String)
        Try

            Dim tempVersion As Double
            tempVersion = InputVersion
            ' Any version from 21 up is written as 20.28. Lower versions pass through unchanged.
            If tempVersion >= 21 Then tempVersion = 20.28

            FileOpen(n, SaveFileDialog1.FileName, OpenMode.Output)
            GetMyInputToText_V8(tempVersion, Project3D.DesignSections, Project3D.GeneralInfo, tempBsaveR, ResultsFileS, TimeSave1, n, MapImgFile, Project3D)
            ' Set only after GetMyInputToText_V8 returns. On any exception, the catch leaves
            ' MyProjectFilename as it was, and the file stays open for the caller to close.
            MyProjectFilename = SaveFileDialog1.FileName
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Loads a project from MyFileToOpen, or from a dialog when that is empty, then rebuilds
    ''' derived model data and refreshes the UI. IgnoreUpdate skips the tab, tree, section image and
    ''' pile profile refreshes.
    ''' </summary>
    Public Sub OpenAFile(ByVal MyFileToOpen As String, Optional ByVal IgnoreUpdate As Boolean = False)
        Dim InternallyCalculated As Boolean
        Dim X As Integer
        Dim mySectionIsCalculatedBefore() As Boolean
        Dim tempY As Integer
        Dim OffsetY As Integer
        ' Cleared at the end on every path, including a failed load, because ExitSub falls
        ' through to the end; a cancelled dialog clears it and leaves at once, changing nothing.
        DEEPEX2014.FileIsBeingOpened = True
        ' The dialog appears only when no path is passed in. A path picked there is added to the
        ' recent files list.
        If MyFileToOpen = "" Then
            If VersionIsQuayWallOnly Then
                OpenFileDialog1.Filter = "Quay wall files (*.QUAY)|*.QUAY"
            Else
                If VersionIsMSEWALLOnly Then
                    OpenFileDialog1.Filter = "RetainEX FILES (*.RETEX)|*.RETEX"
                Else
                    OpenFileDialog1.Filter = "DeepEX FILES (*.DEEP)|*.DEEP"
                End If
            End If
            If OpenFileDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then
                DEEPEX2014.FileIsBeingOpened = False
                Exit Sub
            Else
                MyFileToOpen = OpenFileDialog1.FileName
                Call AddRecentFile(MyFileToOpen)
            End If
        End If
        If MyFileToOpen = "" Then
            GoTo ExitSub
        Else ' MYFILETOOPEN IS A FILE ALREADY SELECTED OTHERWISE, THEY CLICKED OPEN AND LOADED A NEW FILE
            ' Stays set while the file loads and the UI refreshes, and is cleared at the end.
            MyTabsAreUpdatingNow = True
            ' OpenFileOnly fills Project3D, the per-section calculated flags and
            ' InternallyCalculated. On failure, only the exit steps run.
            If OpenFileOnly(MyFileToOpen, Project3D, mySectionIsCalculatedBefore, InternallyCalculated) = False Then
                GoTo ExitSub
            Else
                MyProjectFilename = MyFileToOpen
                ' Selects the first design section of the new project.
                nDesignSection = 0
                ' Needs at least two soils. Soil 0 takes the color of soil 1.
                Project3D.Soils(0).Color = Project3D.Soils(1).Color
                FileClose(6)

                MyProjectFilename = MyFileToOpen
                Dim pos_char As Integer
                pos_char = MyProjectFilename.LastIndexOf("\")
                pos_char += 1 'to start with following character
                Text = Me.Tag & MyProjectFilename
                ' Default rebars are reset for the loaded project's unit system before the tabs
                ' are cleared and refreshed.
                SetUpAllDefaultRebars(Rebars, Project3D.GeneralInfo.UnitSystem)
                clearTabs() 'sets flags to zero and unchecks all the tabs and sets all menu items to visible
                If IgnoreUpdate Then
                Else
                    UpdateVariousItemsAndTabs(True)
                End If
                If Not Project3D.InitialSurface Is Nothing Then
                    ' Surfaces with more than 25000 triangles set the skip flag for 3D surface
                    ' export. This method only ever sets it to True.
                    If Project3D.InitialSurface.triangleList.Count > 25000 Then
                        DeepExToHololensConverter.flagDebugSkip3DsurfaceExport = True
                    End If
                End If

                ' Each of these calls reads the freshly loaded Project3D. They run before dbRef is
                ' taken from the new project's database.
                Project3D.InitializeFromProject()
                Project3D_Utilities.GroundAnchor.ResetAllElevations(Project3D.Anchors3D, Project3D)
                Project3D.UpdateBearingPlateTypesInModel()
                Project3D.UpdateSupportsInModel(True)
                Project3D.UpdateWallPerimeterItemTags()
                ' dbRef now points at the database of the loaded project, not the previous one.
                dbRef = Project3D.DxLinkWrap.internalProject.GlobalProjectDB


                Try
                    Dim tempIY As Integer
                    ' The scroll bar's current value is passed on as an integer argument, and any
                    ' error from the reset is ignored.
                    tempIY = Transparent_HScrollBar1.Value
                    ResetResultDataSeriesSettings(DrawResultsSettings, DrawMyResults, tempIY, Project3D)
                    ResetResultDataSeriesSettingsLanguage(DrawResultsSettings, LangNumber)
                Catch ex As Exception
                End Try
            End If
        End If
ExitSub:
        ' Runs on every path but a cancelled dialog, so after a failed load it still names the file.
        TXT_CalgMSG.Text = "New file opened: " + MyFileToOpen
        TXT_Anal_PRG.Text = " "
        Try
            ' File number 6 is closed again here, covering paths where the load failed before the
            ' earlier close.
            FileClose(6)
        Catch ex As Exception
        End Try

        ' Tree rebuilds are skipped with IgnoreUpdate. Each tree has its own Try, so one failing
        ' does not block the other.
        If IgnoreUpdate = False Then
            Try
                Update_TreeALL(TREE_ALL, True, -1, True)
            Catch ex As Exception
            End Try
            Try
                MOD_Draw2DPlan.Update_TreeALL_3D(TREE_3D, True, -1, True)
                TREE_3D.Nodes(0).Expand()
            Catch ex As Exception
            End Try

            UpdateGenTreeNow = True
        End If 'update

        ' These refreshes run on every path but a cancelled dialog, including a failed load.
        UpdateDateSliderValues(MOD_InclinoViewer.MyOptions)

        UpdateInitialSensStressPref()
        UpdateTopoViewOpts()
        Me.Invalidate()
        Try
            Me.Focus()
        Catch ex As Exception
        End Try
        ProgressBar1.Hide()
        Try
            ' Reapplies the calculated flags read at load after all refresh steps, so they end as
            ' stored in the file. After a failed load the array is Nothing; the exception is caught.
            For X = 0 To Project3D.DesignSections.GetUpperBound(0)
                Project3D.DesignSections(X).IsCalculated = mySectionIsCalculatedBefore(X)
            Next X
        Catch ex As Exception
        End Try
        Try
            ' Restores the viewing height stored in the file. An out-of-range value throws and is
            ' ignored.
            TXT_ViewHeight.Value = (Project3D.ViewingHeight)  ' ' Viewing height from file
        Catch ex As Exception
        End Try
        If IgnoreUpdate = False Then
            Try
                ' Section images and pile profiles refresh only when updates are not ignored, each
                ' with errors swallowed.
                updateSectionListImages()
            Catch
            End Try
            Try
                UpdatePileAnalysisProfileList()
            Catch ex As Exception
            End Try
        End If

        If Project3D.FEM3D_SAVED Then
        End If
        ' Stays False after a failed load, because InternallyCalculated is never assigned then.
        IsCalculated = InternallyCalculated
        MyTabsAreUpdatingNow = False 'can update again;  must be called since may have ben set to true earlier.
        DEEPEX2014.FileIsBeingOpened = False
    End Sub

End Class
End Namespace
