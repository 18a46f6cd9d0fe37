' Loads a project file into a Project3D_Deep, then any results saved beside it, and refreshes the
' form from the main Project3D. OpenFileOnly reads the first line of the file. If it parses as a
' number, the file is the text format and is parsed according to that version. Otherwise it goes
' to the XML reader. Either way, ReadResultsFile then reads the sibling result files and
' ReadTransportFileResults offers the routing results. ImportFile2Dsections reuses OpenFileOnly on
' a temporary project and merges its sections, once for each file chosen in
' BTN_ImportDeep2D_Click. UpdateVariousItemsAndTabs rebuilds lists, toggles and tabs after a load,
' an import or a refused load.
Imports DEEPEX2014.MOD_ResultsFile
Imports DEEPEX2014.MOD_XML_Save
Imports DEEPEX2014.MOD_XML_Save.XML_DeepEX_Save

Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    '---------OPEN PROJECT FILE--------------------------------------------------------
    ' RETURNS FALSE IF CANCEL IS CHOSEN
    Private Function OpenFileOnly(ByVal MyFileToOpen As String, ByRef P3 As Project3D_Deep, ByRef tempIsCalc() As Boolean, ByRef tempBisCalculated As Boolean) As Boolean
        ' Acts as a format flag: 1 when the first line parses as a number (text format, where that
        ' line is the version), 0 otherwise, which selects the XML reader.
        Dim HasResults = 0
        Dim NoResults = True
        Dim BeginOpen As String = ""
        Dim RestOpen As String = ""
        Dim FileSize As Integer
        Dim WholeFile As String
        Dim i As Integer = 0
        Dim IthOpen As Integer

        Dim FileTessStr, FileDeimal As String
        Dim ActuallVers As Double
        Dim Colonseparator, TimeSaved1 As String, tempstr As String
        Dim s As Double
        Dim TempResult As Integer
        Dim HasResultsFromNewVersions = False
        Dim V4gFrame2D As String = " "
        Dim V4gBar2D As String = " "
        Dim tempBOOL As Boolean
        Dim HasFEM3Dresults As Boolean

        Dim MyRFEMnew As Boolean
        '------------ try to open project file:
        Dim myX As Integer = FreeFile()
        ' If the file cannot be opened or read, HasResults stays 0 and the XML branch makes the
        ' attempt and reports the failure.
        Try
            FileOpen(myX, MyFileToOpen, OpenMode.Input)
            WholeFile = LineInput(myX)
            Try
                s = CDbl(WholeFile)
                HasResults = 1
            Catch ex As Exception
                HasResults = 0
            End Try
            FileClose(myX)
        Catch ex As Exception
            FileClose(myX)
        End Try
        Select Case HasResults
            '-----------1-----------------------
            Case 1
                Try
                    ' Uses fixed file number 6 rather than FreeFile; if opening fails, the number
                    ' is closed and the open is retried once, and a second failure is not caught
                    ' here.
                    FileOpen(6, MyFileToOpen, OpenMode.Input)
                Catch ex As Exception
                    FileClose(6)
                    FileOpen(6, MyFileToOpen, OpenMode.Input)
                End Try

                clearTabs()
                ' Rebuilds the whole file into one buffer, ending every line with vbNewLine, so
                ' later offsets can count two characters per line break.
                Do While Not EOF(6)
                    FileTessStr = LineInput(6)
                    BeginOpen = BeginOpen & FileTessStr & vbNewLine
                Loop
                FileClose(6)
                FileSize = BeginOpen.Length - 1
                Dim MyTempString As String = ""
                IthOpen = 0
                ' The version line is read once only to detect the file's decimal symbol; IthOpen
                ' is reset so the same line can be reread after that symbol is normalised for
                ' CDbl.
                WholeFile = GetTextToChar(BeginOpen, IthOpen, FileSize, vbNewLine, True)

                FileDeimal = Return_DecimalString(WholeFile)


                IthOpen = 0
                WholeFile = GetTextToChar(BeginOpen, IthOpen, FileSize, vbNewLine, True)
                Smart_DecimalStringReplace(WholeFile, FileDeimal)

                ActuallVers = CDbl(WholeFile)
                ' Moves past the version text and its two-character vbNewLine, so parsing starts
                ' at the second line; a three-character version gives IthOpen = 5.
                IthOpen = IthOpen + WholeFile.Length + 2

                ' A file written by a newer program version asks Yes/No; No refreshes the UI and
                ' returns False without touching P3's sections.
                If ActuallVers > MyVersion Then
                    Dim MyMsg = lstr(5292) & vbNewLine
                    MyMsg = MyMsg & lstr(5293) & vbNewLine
                    MyMsg = MyMsg & lstr(5294)
                    TempResult = MsgBox(MyMsg, 4, lstr(5295)) 'File may be corrupt. Continue opening with existing data?
                    If TempResult = vbNo Then
                        UpdateVariousItemsAndTabs(False)
                        Return False
                    End If
                End If    'ActuallVers>Myversion Then

                ' Files up to 5.14 used commas between fields, so every comma in the buffer
                ' becomes "~" and all versions are parsed with the same separator.
                If ActuallVers <= 5.14 Then 'DEC 2, 2002  USE ', ' for separator
                    Colonseparator = ","
                    BeginOpen = BeginOpen.Replace(",", "~")
                    If FileDeimal = "." Then Smart_DecimalStringReplace(BeginOpen, FileDeimal)
                    Colonseparator = "~"
                Else
                    Colonseparator = "~"
                End If

                ' For versions above 6, the machine's decimal symbol is taken from 0.1.ToString:
                ' the character after the leading 0, so "0,1" gives ",". If it differs from the
                ' file's symbol, every occurrence in the buffer is replaced and the user is told.
                If ActuallVers > 6 Then
                    Dim tempDouble = 0.1
                    Dim tempS As String
                    tempS = tempDouble.ToString
                    tempS = tempS.Substring(1, 1)
                    If tempS <> FileDeimal Then
                        BeginOpen = BeginOpen.Replace(FileDeimal, tempS)
                        MsgBox(lstr(5047) & FileDeimal & vbNewLine & lstr(5048) & tempS & vbNewLine & lstr(5049), 0, lstr(5050)) 'Decimal symbol changed.
                    End If
                End If


                ' Clears soil changes on the incoming project's first section; any exception (no
                ' project or no sections yet) is ignored.
                Try
                    P3.DesignSections(0).Soil_Changes.Clear()
                Catch ex As Exception

                End Try

                IsCalculated = False
                TOG_HideRoads.Pressed = Not CadMapperRoads.Draw
                ' Files older than version 8 hold a single design section that is parsed into
                ' index 0. Exit Select skips result loading for them, but the transport step after
                ' the Select still runs.
                If ActuallVers < 8 Then
                    If P3 Is Nothing Then P3 = New Project3D_Deep
                    ReDim Preserve P3.DesignSections(0)
                    P3.DesignSections(0) = New DesignSection
                    StringToDesignSectionFromVersions7(P3.DesignSections(0), BeginOpen, FileSize, ActuallVers, IthOpen, Colonseparator, P3)

                    InitializeMissingItems(P3.Linings)
                    InitializeMissingItems(P3.TimeHistoryMultipliers)
                    Exit Select
                Else
                    P3 = New Project3D_Deep
                    ' The parser is handed MyRFEMnew, V4gFrame2D and V4gBar2D; afterwards they
                    ' serve as the results-exist flag, the results file path and the saved time
                    ' for ReadResultsFile.
                    StringToDesignSectionFromVersions8(P3.DesignSections, P3.GeneralInfo, BeginOpen, FileSize, ActuallVers, IthOpen, Colonseparator, MyRFEMnew, V4gFrame2D, V4gBar2D, P3)
                    InitializeMissingItems(P3.Linings)
                    InitializeMissingItems(P3.TimeHistoryMultipliers)
                    SetMissingStructuralMaterials(P3)
                End If

                '---------------OPEN RESULT FILE------------------------------
                If Global_IgnoreResultsB = True Then Exit Select
                Dim ResultsExistB As Boolean
                Dim ResultsFileS, ResultsFileFEM As String
                ' The FEM results path is the project path with "RFEM" appended. tempBOOL is
                ' False, so for text files the FEM-only fallback in ReadResultsFile is never
                ' taken.
                ResultsExistB = MyRFEMnew
                ResultsFileS = V4gFrame2D
                ResultsFileFEM = MyFileToOpen & "RFEM"
                tempBOOL = False
                ReadResultsFile(MyFileToOpen, ResultsExistB, ResultsFileS, ResultsFileFEM, ActuallVers, tempIsCalc, V4gBar2D, tempBisCalculated, P3, tempBOOL)
                '------------------------------------------------------------------
            Case 0
                '--------------------------------------------------------------------------
                clearTabs()
                ' XML path. On failure the corrupt-file message is shown with an OK button only,
                ' the UI is refreshed and False is returned.
                If GetFromXMLfile(MyFileToOpen, MyRFEMnew, V4gFrame2D, V4gBar2D, ActuallVers, P3, HasFEM3Dresults) = False Then
                    TOG_HideRoads.Pressed = Not CadMapperRoads.Draw
                    Dim MyMsg = lstr(5292) & vbNewLine
                    MyMsg = MyMsg & lstr(5293) & vbNewLine
                    MyMsg = MyMsg & lstr(5294)
                    TempResult = MsgBox(MyMsg, 0, lstr(5295))

                    UpdateVariousItemsAndTabs(False)
                    Return False
                End If

                '---------------OPEN RESULT FILE------------------------------
                If Global_IgnoreResultsB = True Then Exit Select
                Dim ResultsExistB As Boolean
                Dim ResultsFileS, ResultsFileFEM As String
                ResultsExistB = MyRFEMnew
                ResultsFileS = V4gFrame2D
                ResultsFileFEM = MyFileToOpen & "RFEM"

                ' Unlike the text branch, this passes the XML reader's HasFEM3Dresults, so
                ' FEM-only results can load when the standard results file is absent.
                ReadResultsFile(MyFileToOpen, ResultsExistB, ResultsFileS, ResultsFileFEM, ActuallVers, tempIsCalc, V4gBar2D, tempBisCalculated, P3, HasFEM3Dresults)

        End Select

        ' Runs for both formats, including when results were ignored or the file was older than
        ' version 8.
        ReadTransportFileResults(MyFileToOpen)

        Return True
    End Function

    ''' <summary>
    ''' Loads another project file and merges its design sections into Project3D, prefixing each
    ''' section name. On any exception the error is shown, the tabs are refreshed and the file is skipped.
    ''' </summary>
    Private Sub ImportFile2Dsections(ByVal MyFileToOpen As String, ByRef addDSname As String)
        ' Receive the per-section and overall calculated state that OpenFileOnly produces for the
        ' temporary project.
        Dim isCalc() As Boolean
        Dim bisCalculated As Boolean
        Dim t2D As Project3D_Deep = New Project3D_Deep
        Try
            If OpenFileOnly(MyFileToOpen, t2D, isCalc, bisCalculated) Then


                ' Each imported section name gets the prefix, so sections from several files stay
                ' distinguishable after merging.
                For iDS = 0 To t2D.DesignSections.GetUpperBound(0)
                    t2D.DesignSections(iDS).Name = addDSname & t2D.DesignSections(iDS).Name
                Next
                ' Merges into the form's Project3D, not into t2D, so the UI refresh that follows
                ' reflects the merged result.
                Project3D.MergeOtherProject2D(t2D)
                UpdateVariousItemsAndTabs()
                UpdateGenTreeNow = True
                Try
                    ' Tree refresh errors are ignored so that an import which has already merged
                    ' still counts as done.
                    Update_TreeALL(TREE_ALL, True, -1, True)
                Catch ex As Exception

                End Try
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Try
                UpdateVariousItemsAndTabs()
            Catch ex2 As Exception

            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Imports every selected file in turn, each with its own prefix built from its file name.
    ''' </summary>
    Private Sub BTN_ImportDeep2D_Click(sender As Object, e As EventArgs) Handles BTN_ImportDeep2D.Click
        Dim tfdialogMergeProject As OpenFileDialog = New OpenFileDialog

        tfdialogMergeProject.Title = "Select file to merge into existing project"
        tfdialogMergeProject.Filter = OpenFileDialog1.Filter
        tfdialogMergeProject.Multiselect = True

        If tfdialogMergeProject.ShowDialog = DialogResult.OK Then
            Dim iFile As Integer = 1
            For Each fname In tfdialogMergeProject.FileNames
                iFile = iFile + 1
                Dim addDSname As String = iFile & ": "
                ' The prefix is the file name without folder or extension, so "...\Pit A.xyz"
                ' gives "Pit A: ".
                Dim iSlash = fname.LastIndexOf("\")
                Dim iDot = fname.LastIndexOf(".")
                addDSname = fname.Substring(iSlash + 1, iDot - iSlash - 1) & ": "
                ImportFile2Dsections(fname, addDSname)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Locates and loads result files next to the project into P3, sets the form's IsCalculated,
    ''' and fills tempIsCalc with one flag per design section.
    ''' </summary>
    Private Sub ReadResultsFile(ByRef MyFileToOpen As String, ByRef ResultsExistB As Boolean, ByRef ResultsFileS As String, ByRef ResultsFileFEM As String, ByRef MyVER As Double, ByRef tempIsCalc As Boolean(), ByRef TimeSaved1 As String, ByRef tempBisCalculated As Boolean, ByRef P3 As Project3D_Deep, ByRef HasFEM3Dresults As Boolean)
        Dim HasResults As Boolean = False

        Dim MyResults As ResultsFile
        Dim MyR As ResultsFile


        ' If the recorded results path does not exist, it falls back to the project path cut at
        ' its last dot plus FileEXT and "R".
        If ResultsExistB = True And Not My.Computer.FileSystem.FileExists(ResultsFileS) Then
            Dim ifa = MyFileToOpen.LastIndexOf(".")
            ResultsFileS = MyFileToOpen.Substring(0, ifa)
            ResultsFileS = ResultsFileS & FileEXT & "R"
        End If

        If ResultsExistB = True And My.Computer.FileSystem.FileExists(ResultsFileS) Then
            Dim TempResult As MsgBoxResult = MsgBoxResult.Yes
            ' When Global_IncludeResultsB is set, no prompt is shown and TempResult keeps its
            ' default of Yes.
            If Not Global_IncludeResultsB Then
                Dim MyMsg = lstr(5051) & vbNewLine
                MyMsg = MyMsg & lstr(5052) & vbNewLine
                MyMsg = MyMsg & lstr(5053) & vbNewLine
                TempResult = MsgBox(MyMsg, 4, lstr(5054)) 'File may be incomplete. Continue loading with results?
            End If
            If TempResult = vbYes Then

                ' A version mismatch asks again; No leaves the sub at once, so tempIsCalc keeps
                ' whatever it held on entry.
                If MyVER <> MyVersion Then
                    Dim tempS = "Results where saved with a different version. Would you like to reload analysis results (some results might be missing)?"
                    If MsgBox(tempS, vbYesNo, MyProgName & ": Result Version") = vbNo Then
                        Exit Sub
                    End If
                End If

                ' Marks that the full results were loaded; the settlement and 3D result blocks
                ' below run only when this is set.
                HasResults = True
                MyResults = New ResultsFile
                ProgressBar1.Show()
                MyResults.OpenFile(ResultsFileS, ResultsFileFEM, P3.DesignSections, vbTab, MyVER, TimeSaved1, ProgressBar1, tempBisCalculated, P3, False)

                ' The form flag follows the calculated state taken from the results file.
                IsCalculated = tempBisCalculated
            End If
        ElseIf HasFEM3Dresults = True And My.Computer.FileSystem.FileExists(ResultsFileFEM) Then

            MyR = New ResultsFile
            MyR.OpenFileFEMonly(ResultsFileFEM, P3)
            IsCalculated = True
            P3.Frame3DisCalculated = True

        End If

        ' Resizes tempIsCalc to one entry per design section and copies each section's
        ' IsCalculated, whichever result branch ran.
        ReDim tempIsCalc(P3.DesignSections.GetUpperBound(0))
        For i = 0 To P3.DesignSections.GetUpperBound(0)
            tempIsCalc(i) = P3.DesignSections(i).IsCalculated
        Next

        Try
            ' Settlements come from FileEXT and "RS" beside the project. A missing file or a
            ' Nothing read gives an empty GlobalSettlements, and an exception leaves
            ' GlobalSettlements3D unchanged.
            If ResultsExistB = True And HasResults = True Then
                Dim ResultsFileS2 As String
                Dim ifa = MyFileToOpen.LastIndexOf(".")
                ResultsFileS2 = MyFileToOpen.Substring(0, ifa)
                ResultsFileS2 = ResultsFileS2 & FileEXT & "RS"
                Dim TEMPseis As New GlobalSettlements
                If My.Computer.FileSystem.FileExists(ResultsFileS2) Then
                    GlobalSettlements.ReadXMLfile(ResultsFileS2, TEMPseis)
                    If TEMPseis IsNot Nothing Then
                        GlobalSettlements3D = TEMPseis
                    Else
                        GlobalSettlements3D = New GlobalSettlements
                    End If
                Else
                    GlobalSettlements3D = New GlobalSettlements
                End If
            End If
        Catch ex As Exception

        End Try


        Try
            ' 3D results come from FileEXT and "3DR" beside the project and are read into P3 only
            ' when that file exists.
            If ResultsExistB = True And HasResults = True Then
                Dim ResultsFileS3 As String
                Dim ifa = MyFileToOpen.LastIndexOf(".")
                ResultsFileS3 = MyFileToOpen.Substring(0, ifa)
                ResultsFileS3 = ResultsFileS3 & FileEXT & "3DR"    '3D results file
                If My.Computer.FileSystem.FileExists(ResultsFileS3) Then
                    GetFromXMLfileResults(ResultsFileS3, P3)
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub ReadTransportFileResults(ByRef MyFileToOpen As String)
        Try
            ' Cuts the last five characters of the path instead of cutting at the last dot, so
            ' only a four-letter extension plus its dot is replaced by FileEXT and "ROUTES".
            ' Routes always load into Project3D, even during an import.
            Dim MyTransportRoute = MyFileToOpen.Substring(0, MyFileToOpen.Length - 5)
            MyTransportRoute = MyTransportRoute & FileEXT & "ROUTES"
            If My.Computer.FileSystem.FileExists(MyTransportRoute) Then
                If MessageBox.Show("Transportation routing and service analysis results available. Would you like to load them?", MyProgName & ": Load Transportation Analysis", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                    GetFromXMLROUTEfile(MyTransportRoute, Project3D)
                End If

            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Each UI step sits in its own Try, so one failing list or tab does not stop the later
    ''' updates. AllowAddFEM3DTAB defaults to False, so the refused-load paths in OpenFileOnly never
    ''' add the FEM 3D tab.
    ''' </summary>
    Private Sub UpdateVariousItemsAndTabs(Optional ByVal AllowAddFEM3DTAB As Boolean = False)


        Try
            ListBoringDS.Items.Clear()
            ' Starts at 1, so the boring at index 0 is not listed.
            For i = 1 To Project3D.Borings.Count - 1
                ListBoringDS.Items.Add(Project3D.Borings(i).Name)
            Next
        Catch ex As Exception

        End Try

        ''' DesignSECTIONS
        Try
            Update_DesignSectionElegant(LST_Sections, Project3D.DesignSections, Project3D)
            Update_DesignSectionElegantResults(LST_Sections, Project3D.DesignSections, Project3D)
        Catch ex As Exception

        End Try


        Try
            UpdateLoadCombList(LoadCombinations, CBX_LoadCombs)
        Catch ex As Exception

        End Try

        Try
            SetStandardWarnings(StandardWarnings, Project3D.GeneralInfo.UnitSystem, UnitConvert, Math.Max(LangNumber, 0))
        Catch ex As Exception

        End Try

        '----LATERAL------------------------------------------------------------------------
        Try
            ' Selects the first section and checks every wall from 0 through GetNumberOfWalls
            ' inclusive.
            LST_Sections.SelectedIndices.Clear()
            LST_Sections.SelectedIndices.Add(0)
            For i = 0 To Project3D.DesignSections(0).GetNumberOfWalls
                CHK_UseWall.SetItemChecked(i, True)
            Next
            CHK_UseWall.SetSelected(0, True)
        Catch ex As Exception

        End Try
        ' The window title is the form's Tag followed by the project file name, and the opening
        ' flag is cleared here.
        Me.Text = Me.Tag & MyProjectFilename
        FileIsBeingOpened = False

        Try
            ' Resets section 0 to stage 0 and hosts a new FormMainNew for it in a new tab. The tab
            ' is recorded on the section and in tabFormHash, keyed by the tab page. Errors are
            ' shown in full.
            Project3D.DesignSections(0).StageCur = 0
            Try
                nDesignSection = 0
                Dim ds = New FormMainNew(nDesignSection)
                Dim TabPageS3 As New Elegant.Ui.TabPage(Project3D.DesignSections(nDesignSection).Name)
                TabPageS3.Controls.Add(ds)
                ds.Dock = DockStyle.Fill

                TabControlDesignSection.TabPages.Add(TabPageS3)
                TabControlDesignSection.SelectTab(TabPageS3)
                Project3D.DesignSections(nDesignSection).TabContainer = TabPageS3
                tabFormHash.Add(TabPageS3, ds)
            Catch ex As Exception
                MessageBox.Show(ex.ToString(), "Error!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            Try

                Me.Update()

            Catch ex As Exception

            End Try


        Catch ex As Exception

        End Try

        ' AnalysisMode 0 presses the do-not-perform toggle; any other value presses perform.
        If Project3D.BuildingDamageCostAnalysis.AnalysisMode = 0 Then
            TOG_Damage_Cost_Do_NotPerform.Pressed = True
        Else
            TOG_Damage_Cost_Perform.Pressed = True
        End If
        TOG_BDAMAGE_SHOW_COST_AVERAGE.Pressed = BuildingDamageCostAnalysisSettings.ShowAverageCosts
        ' Presses the contour toggle that matches the stored setting; a value not listed here
        ' leaves all toggles as they were.
        Select Case BuildingDamageCostAnalysisSettings.ContourResults
            Case BuildingDamageCostAnalysisSettings.ContourResults_Cost_95
                TOG_DAMAGE_COST_CONTOUR_COST95.Pressed = True
            Case BuildingDamageCostAnalysisSettings.ContourResults_Cost_Average
                TOG_DAMAGE_COST_CONTOUR_AVERAGE_UNIT.Pressed = True
            Case BuildingDamageCostAnalysisSettings.ContourResults_Total_Cost_95
                TOG_DAMAGE_COST_CONTOUR_TOTAL_95.Pressed = True
            Case BuildingDamageCostAnalysisSettings.ContourResults_Total_Cost
                TOG_DAMAGE_COST_CONTOUR_TOTAL.Pressed = True
            Case BuildingDamageCostAnalysisSettings.ContourResults_None
                TOG_DAMAGE_COST_CONTOUR_NONE.Pressed = True
            Case BuildingDamageCostAnalysisSettings.ContourResults_DamageCategory
                TOG_DAMAGE_COST_CONTOUR_CATEGORY.Pressed = True
        End Select

        ' After the 3D view tab is added, the general tab control is switched back to its first
        ' page.
        If Project3D.Has3Ditems() Then
            Add_Frame3D_ViewTab()
            Me.TabGeneral.SelectTab(TabGeneral.TabPages(0))
        End If

        ' The FEM 3D tab is opened or focused only when the caller allows it and the project has
        ' FEM 3D results or a saved FEM model.
        If AllowAddFEM3DTAB = True Then
            If Project3D.HasFEM3Dresults Or Project3D.FEM3D_SAVED Then
                Add3DtabOrFocus()
            End If
        End If

    End Sub

End Class
End Namespace
