' Builds and shows the main ribbon window, and does the whole application startup inside its
' constructor. The edition flags choose the program name, file extension and temporary folder.
' Helper files are then copied to the temporary folder, the log is started, and recent files and
' languages are loaded, with the culture forced to en-US. Licensing is checked next, and the
' constructor stops early through Dispose or Close when no license is found. A default project is
' then loaded, or a file named on the command line is opened or imported, and the ribbon and tree
' views are refreshed. Last comes either a silent analysis that writes a results file, or the rest
' of the interactive setup, which includes starting a TCP/UDP server and showing the form modally.
' The steps share module-level state such as Project3D, ParentDirectory, FileEXT,
' DXremote.LicenseMode and VersionDemo.
Imports System.IO
Imports System.Threading
Imports Clipper2Lib
Imports dx.LinearAlgebra
Imports DXLinkGateway
Imports Networker.Extensions.ProtobufNet

Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits Form

    Public FileIsSaveAs As Boolean = False
    Public SpecialTXTboxIsValidating As Boolean = False
    Public AbortThreadedCalcs As Boolean = False
    Public recentFiles As List(Of RecentFile) = New List(Of RecentFile)
    Public OpenGetStartedB As Boolean = True
    Public AskMultiThread As Boolean = True
    Public DynVideoPause As Boolean = True
    Public ProgressBarBase As Integer = 0
    ''' <summary>
    ''' Built when the field is initialized, before the constructor body runs, from
    ''' clientSettings.json; its Disconnected callback is set to setstatus near the end of startup.
    ''' </summary>
    Public WithEvents gameClient2 As Tutorial.Client.GameClient = New Tutorial.Client.GameClient("clientSettings.json")
    Public MyServer As Networker.Server.Server
    Public status As Boolean = False
    Public WithEvents sliderTimer As System.Windows.Forms.Timer = New System.Windows.Forms.Timer

    ''' <summary>
    ''' MyFileToOpen is the file passed at launch; a single space is treated the same as an empty
    ''' string, and empty means the default project file is opened instead.
    ''' </summary>
    Public Sub New(ByVal MyFileToOpen As String)

        ' define license key
        Elegant.Ui.RibbonLicenser.LicenseKey = "XXXX-XXXX-XXXX-XXXX-XXXX-XXXX-XXXX-XXXX"

        ' This call is required by the designer.
        Application.EnableVisualStyles()
        Elegant.Ui.SkinManager.DefaultTheme = CType(6, Elegant.Ui.EmbeddedTheme)
        InitializeComponent()
        ' The recent-documents control becomes the application menu's right pane here; it is
        ' filled later by ReadRecentFileList unless reading recent files is skipped.
        ApplicationMenu1.RightPaneControl = Me.recentDocumentControl


        Call SetDeepCommandManagerButtons()

        ' Add any initialization after the InitializeComponent() call.

        '///////////////////////////////////////////////////////////////////////////////////

        If VersionIsQuayWallOnly = True Then
            ' The two edition blocks run in order, so if both flags were set the second block's
            ' name, extension and folder would win.
            MyProgName = "QuayWalls"
            FileEXT = ".QUAY"
            TemporaryFilesDirectory = "QuayWallsTemporaryFiles\"

        End If

        If VersionIsMSEWALLOnly = True Then
            MyProgName = "RetainEX"
            FileEXT = ".RETEX"
            TemporaryFilesDirectory = "RetainEXTemporaryFiles\"
        End If

        '///////////////////////////////////////////////////////////////////////////////////
        '///////////////////////////////////////////////////////////////////////////////////
        tabFormHash = New Dictionary(Of TabPage, FormMainNew)

        ' Runs after the edition block, so the TemporaryFilesDirectory chosen there is in place
        ' before the temporary folder is examined and the helper copies are made; AppLog only
        ' starts further down, so no log messages are written for these steps.
        Call SetParentAndOtherDirectories()

        Call ExamineTemporaryFileDirectory()
        Call CopyApropriateGmshToTemp()
        Call CopyApropriateGmsh3DToTemp()

        Call CopyApropriate3DgraphicsToTemp()
        Call CopyApropriatePythonToTemp()

        Call ResetTypeDescribe()
        Call SetDefaultDataSeriesWallDisplacement(MyDataSeriesSet, 125)

        Call AppLog.SetDefaultApplog

        Call AppLog.StartFile()
        AppLog.WriteMSG("Version: " & My.Application.Info.Version.ToString)
        AppLog.WriteMSG("Temporary folders directory created")

        AppLog.WriteMSG("Reading recent files")

        ' Read recent files
        If VersionRelease = True Then

            ' Either spelling of the marker file sets SkipExistingFileRead; this check only runs
            ' in release builds, and elsewhere the flag keeps the value it already had.
            If My.Computer.FileSystem.FileExists(ParentDirectory & "SKIPRECENTFILES.TXT") Or
                My.Computer.FileSystem.FileExists(ParentDirectory & "SKIPRECENTFILES.txt") Then

                SkipExistingFileRead = True
                AppLog.WriteMSG("Skipped reading recent files")
            End If
            ' The calibration analysis button is hidden in release builds only, whether or not the
            ' marker file exists.
            Me.BTN_CalibrationAnalysis.Visible = False
        End If

        If SkipExistingFileRead = False Then
            Call ReadRecentFileList()
        End If

        ' Read language folder and fill box with names
        AppLog.WriteMSG("Initialize languages")

        ' The list is cleared before it is refilled, and languages are added in the order
        ' GetLangaugesOrderedById returns them.
        Me.listLanguages.Items.Clear()
        Call Lang.initialize()
        For Each lan As Lang.language In Lang.GetLangaugesOrderedById
            Me.listLanguages.Items.Add(lan)
        Next

        ' All the code in your Sub New() method 
        ' Set the culture in the sub new so additional sub calls are affected
        AppLog.WriteMSG("Setting default culture to en-US")

        ' Forcing en-US on both the application and the current thread makes number and date
        ' formatting independent of the machine's regional settings; for example, decimals use a
        ' point, not a comma.
        My.Application.ChangeCulture("en-US")
        My.Application.ChangeUICulture("en-US")

        ' you could set it to your native language..."fr-CA" for example.
        ' The thread culture is also set explicitly, with the same en-US values.
        Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("en-US")
        My.Application.Culture.DateTimeFormat.ShortDatePattern = "MM/dd/yyyy"

        ' Tag holds the window title prefix; later the title is this prefix followed by "New
        ' Project" or "DEMO PROJECT".
        Me.Tag = MyProgName & " 2025 (" & My.Application.Info.Version.ToString & "): "


        If MyFileToOpen = " " Then
            MyFileToOpen = ""

        End If

        ' Errors while labelling the ribbon are ignored so they cannot stop startup.
        Try
            Me.Ribbon1.Text = "Version: " & My.Application.Info.Version.ToString

            Me.Ribbon1.Tag = "Version: " & My.Application.Info.Version.ToString

        Catch ex As Exception

        End Try

        Call ResetResultDataSeriesSettings(DrawResultsSettings, DrawMyResults, 75, Project3D)
        Call InclinometerMomentResult.SetDataGraphSettingsForINCL(InclDeflectionGraphSetting, 75)

        Call SetDefaultWallTypeClasses()
        Call SetNewUnitConversions(UnitConvert)
        Call SetUpPILEstrCodes(PileSTRCodes, Project3D.GeneralInfo.UnitSystem)
        Call UpdateCBX_PileSTRmethod()
        Call LoadType.ResetLoadTypeDescriptions(LoadType.LoadType_Describe)

        Call GFRP_DesignCode.SetStandardCodes(GFRPcodes)

        ' The input version is reset to the program version here, again after the ABIM import and
        ' once more after any file has been opened.
        MyInputVersion = MyVersion

        TOG_EnableMultiThread.Pressed = EnableThreading

        ' The update check runs only in release builds, and only when the SKIPUPDATE.txt marker is
        ' absent from ParentDirectory.
        If VersionRelease Then
            If My.Computer.FileSystem.FileExists(ParentDirectory & "SKIPUPDATE.txt") = False Then

                AppLog.WriteMSG("Check for updates")
                Dim Du As Deep_Updates = New Deep_Updates
                Call Du.AutoCheckUpdates()
                AppLog.WriteMSG("Check for updates completed.")

            End If

        End If

        ' Both native calls are skipped on a virtual machine, and their exceptions are ignored;
        ' non-release builds pass the bin\ subfolder as the parent instead.
        Try
            If IsVM = False Then
                Call SHOWDIALOGPW(0)
            End If
        Catch ex As Exception

        End Try

        Try
            If VersionRelease = True Then
                If IsVM = False Then
                    SETPARENT(ParentDirectory)
                End If
            Else
                SETPARENT(ParentDirectory & "bin\")
            End If
        Catch ex As Exception

        End Try

        'now set global parameters

        EnableSlopeItems = True
        EnableCostItems = True
        Enable_RT_Wall = True
        Enable_DXF = True
        Cost3D = New COST3D_MODEL()
        Call ExamineReleaseNumber()
        Try

            If IsVM = False Then
                SETRELEASE(SetReleaseNumber)
            End If


        Catch ex As Exception

        End Try

        ' Set default math item settings.
        Call MathReport.setMathFont(MyFontLarge)
        AppLog.WriteMSG("Math font set")


        ' MyMsg (no license found) and MyMsg2 (wrong credentials) are the texts the licensing loop
        ' below passes on as MyMsg3.
        Dim MyMsg As String = "Program not licensed. Program will close" & Chr(13) + Chr(10)
        Dim MyMsg2 As String = "The License credentials provided are incorrect. Please check each input and try again"

        MyMsg = MyMsg & "Please visit www.wallsoftware.example and purchase a license."

        If VersionRelease = True Then

            If DXremote.SkipInitialSetting = False Then
                Call GetCheckLicMode(False)
            End If


        End If


        '///////////////////////////////////////////////////////////////////////////////////////////

        Try
            ' Makes the array four entries long (indices 0 to 3) while keeping any existing
            ' entries; SetDefault then fills them, and CodeModeIndex later picks one of them for
            ' the new project.
            ReDim Preserve GeneralCodeModes(0 To 3)
            Dim CodeMode_1 As GeneralCodeMode = New GeneralCodeMode()
            Call CodeMode_1.SetDefault(GeneralCodeModes)
        Catch ex As Exception

        End Try
        ' The three marker files are read in order, so CHECKPCG.TXT overrides the remote mode that
        ' CHECKRMT.TXT sets when Caps Lock is on: with both present, LicenseMode ends at 0.
        If My.Computer.FileSystem.FileExists(ParentDirectory & "SKIPSWCHK.TXT") = True Then
            SKipSWCHK = True
            AppLog.WriteMSG("SWCHK skipped")
        End If

        If My.Computer.Keyboard.CapsLock = True And My.Computer.FileSystem.FileExists(ParentDirectory & "CHECKRMT.TXT") = True Then
            DXremote.LicenseMode = 3
        End If

        If My.Computer.FileSystem.FileExists(ParentDirectory & "CHECKPCG.TXT") = True Then
            DXremote.LicenseMode = 0
            AppLog.WriteMSG("PCG CHECK")


        End If

        If VersionRelease Then
            ' The cloud wrapper is only created in license mode 3; if it cannot be built, an error
            ' is shown and Close is called.
            If DXremote.LicenseMode = 3 Then
                Try
                    DXremote.dcloud = New DeepExCloud.CloudServiceWrapper()
                Catch ex As Exception
                    MsgBox("Error connecting to server.", , MyProgName & ":  Error Connecting to Server")
                    MyMsg2 = "Error connecting to server."
                    Me.Close()
                End Try

            End If
        End If

        Dim LicFound As Boolean

        If VersionRelease Then
            AppLog.WriteMSG("Initialize PHelper")

            AppLog.WriteMSG("Check UB status")
            AppLog.WriteMSG("Check soils")

            Dim MyMsg3 As String = ""
            Dim LaunchingMode As Integer = 0


            ' Mode 0 is run as mode 3, and LaunchingMode then stays 0. Any other mode is kept and
            ' copied into LaunchingMode, which decides which prompt the loop shows.
            If DXremote.LicenseMode = 0 Then
                DXremote.LicenseMode = 3
            Else
                LaunchingMode = DXremote.LicenseMode
            End If


            ' At most two passes. On success, Z += 1 pushes the counter past the end: success at Z
            ' = 0 makes Z 1, and Next makes it 2, so the loop stops. A failure at Z = 0 in mode 3
            ' leads to a second attempt with the no-license message.
            For Z = 0 To 1
                Dim GoNext As Boolean = False
                ' Mode 1 asks for the licensing method on every pass, and mode 2 only on the
                ' second pass; on a second pass with no such prompt, the wrong-credentials text is
                ' used.
                If LaunchingMode = 1 Or
                    (LaunchingMode = 2 And Z = 1) Then
                    MyMsg3 = "Please select the correct format of your Licensing Method"
                    GoNext = True
                End If

                If Z > 0 And GoNext = False Then
                    MyMsg3 = MyMsg2
                End If

                ' With Caps Lock on, an empty message is passed whatever was chosen above.
                If My.Computer.Keyboard.CapsLock = True Then
                    MyMsg3 = ""
                End If

                LicFound = CheckSoilSpecial(MyMsg3, AppLog)

                ' In any mode other than 3, MyMsg3 is replaced with "Other" before the "Exit"
                ' test, so that test can only end startup in mode 3.
                If DXremote.LicenseMode <> 3 Then
                    MyMsg3 = "Other"
                End If

                If MyMsg3 = "Exit" Then
                    Me.Dispose()
                    Exit Sub
                End If

                ' In mode 3, a second failure shows the no-license message and disposes the form.
                ' In other modes, a missing USB key closes the form and ends the constructor at
                ' once.
                If DXremote.LicenseMode = 3 Then
                    If LicFound = False Then
                        If Z = 0 Then
                            MyMsg3 = MyMsg
                        Else

                            'APP came back - inform and close

                            MsgBox(MyMsg, , MyProgName & ":  License not found")
                            Me.Dispose()
                            Exit Sub
                        End If
                    Else
                        Z += 1
                    End If
                Else
                    If USBkeyFound = False Then
                        MyMsg3 = "Could Not Find Usb Key"
                        LaunchingMode = 2
                        Me.Close()
                        Exit Sub
                    End If
                End If

            Next


        Else
            ' Non-release builds skip licensing entirely and turn on every feature flag.
            LicFound = True 'DEV
            EnableCostItems = True
            EnableSlopeItems = True
            EnableFrame3Dcalcs = True
            Enable_FEM = True
            Enable_FEM3D = True
            Enable_HOLO = True
            EnableSteelConnections = True
            EnableQuayModule = True
            Enable_PILE_ABUTMENTS = True

            EnableMSE = True


        End If

        ' This second check applies outside mode 3. Without SKIPSWCHK.TXT, a missing license or
        ' demo mode disposes the form with no message; with it, only a missing license ends
        ' startup, and a message is shown first.
        If DXremote.LicenseMode <> 3 Then
            If SKipSWCHK = False Then
                If LicFound = False Or GeneralDemoMode = True Then

                    AppLog.WriteMSG("LC CHK 2")

                    Me.Dispose()
                    Exit Sub

                End If
            Else
                If LicFound = False Then

                    AppLog.WriteMSG("Marks CHK 2")


                    If LicFound = False Then
                        ' APP INFORM AND CLOSE
                        MsgBox(MyMsg, , MyProgName & ":  License not found")
                        Me.Dispose()
                        Exit Sub

                    End If

                End If
            End If
        End If


        Dim CurrentVer As String
        CurrentVer = My.Application.Info.Version.ToString

        Dim LicFoundRT As Boolean

        ' With a license, all wall types are enabled and demo mode is off; without one, startup
        ' continues with VersionDemo set to True.
        If LicFound = True Then
            Enable_AllWalls = True
            VersionDemo = False
            Enable_RT_WallOnly = False
        Else
            Try
                LicFoundRT = False

            Catch ex As Exception
                LicFoundRT = False
            End Try
            If LicFoundRT = True Then
                Enable_AllWalls = False
                VersionDemo = False
                Enable_RT_WallOnly = True
            Else

                VersionDemo = True
                Enable_AllWalls = False
                Enable_RT_WallOnly = False

            End If
        End If
        If LicFound = False And LicFoundRT = False Then
            Beep()
            VersionDemo = True
        End If

        ' The ABIM import button is shown for now; in release builds it is hidden again further
        ' down unless EnableABIM.txt exists.
        EnableABIMimport = True
        Me.BTN_ImportABIM.Visible = EnableABIMimport

        Try
            AppLog.WriteMSG("Set report template")

            FRM_Reports.defaultTemplate = New ReportTemplate()


            AppLog.WriteMSG("Report template set")


        Catch ex As Exception

        End Try

        ' Misc initializations : 
        Call SetDefaultConcreteCodes()

        Dim TimberD As TimberDesignCode = New TimberDesignCode
        Call TimberD.SetDefaultCodes(TimberCodes)

        Try
            Dim UserSettingsLoc As String

            AppLog.WriteMSG("Open default settings xml")
            ' The install copy TXTdata\Default.xml is used unless the user's Documents temporary
            ' folder holds its own DEFAULT\Default.xml, which then takes priority.
            settingsPath = ParentDirectory & "TXTdata\Default.xml"
            UserSettingsLoc = GetDeepEXDocumentsFolder() & "\" & TemporaryFilesDirectory & "DEFAULT\Default.xml"
            If My.Computer.FileSystem.FileExists(UserSettingsLoc) = True Then
                settingsPath = UserSettingsLoc

            End If

            Call OpenDefaultCompany(Project3D.DesignSections, False, Project3D)
            AppLog.WriteMSG("Open Default settings xml completed")


            ' Turns the relative image folder into a path under ParentDirectory; the constructor
            ' runs this once.
            SoilEquationReferenceList.ImgDirectory = ParentDirectory & SoilEquationReferenceList.ImgDirectory

        Catch ex As Exception

            MsgBox(ex.ToString, , "Error opening settings xml")

        End Try

        ' Check if there is an other instance of the program running
        Try
            ' Only release builds that are not network editions refuse to run beside another
            ' instance; they close and leave the constructor.
            If VersionRelease And VersionIsNetwork = False Then


                If CheckOtherInstance() Then
                    AppLog.WriteMSG("Other instance found")

                    Me.Close()
                    Exit Sub
                End If

            End If
        Catch ex As Exception

        End Try
        Try
            AppLog.WriteMSG("Select current language " & CurrentLanguage.name)

            listLanguages.SelectedItem = CurrentLanguage

            PassCNlanguageLimits()
            ' The report strings must be initialized here, because the error boxes below look up
            ' their text with Reports.lstr.
            Call Reports.initializeStrings
        Catch ex As Exception
            MsgBox(ex.ToString, , "Error setting language files")
        End Try

        Try
            AppLog.WriteMSG("Load monitoring strings")

            ' A failure here is only logged, because the monitoring strings are not needed to
            ' start.
            SiteMasterLangFile.initializeStrings()
        Catch ex As Exception
            AppLog.WriteMSG("Error loading monitoring project language file")


        End Try


        AppLog.WriteMSG("Create New project")
        Try
            CreateNewProject(Project3D.DesignSections, True, False, Project3D)

        Catch ex As Exception
            MsgBox(Reports.lstr(5003) & vbCrLf & ex.ToString, 0, Reports.lstr(5002))
        End Try

        Try
            AppLog.WriteMSG("Set standard warnings")

            ' Math.Max clamps a negative language number to 0, so a LangNumber of -1 builds the
            ' warnings in language 0.
            SetStandardWarnings(StandardWarnings, Project3D.GeneralInfo.UnitSystem, UnitConvert, Math.Max(LangNumber, 0))
            AppLog.WriteMSG("Standard warnings Set")


        Catch ex As Exception

        End Try
        Dim firstTime As Boolean

        Try
            ' If the check throws, the run is treated as not the first; the result is only logged
            ' here.
            firstTime = CheckFirstTime()
        Catch ex As Exception
            firstTime = False
        End Try
        AppLog.WriteMSG("Project Is 1St time running " & CStr(firstTime))

        If VersionDemo = False Then

            ' Open the default.deep file by default
            If MyFileToOpen = "" Then
                Try
                    Dim FileLoc As String


                    ' Uses Default plus the edition's extension from TXTdata unless a file exists
                    ' at defaultDeepPath; after loading, the file name is cleared so the defaults
                    ' act as a new, unsaved project.
                    FileLoc = ParentDirectory & "TXTdata\Default" & FileEXT
                    If My.Computer.FileSystem.FileExists(defaultDeepPath) Then
                        FileLoc = defaultDeepPath

                    End If
                    Call OpenAFile(FileLoc, False)
                    MyFileToOpen = ""
                    MyProjectFilename = ""

                    Me.Text = Me.Tag.ToString & "New Project"
                    AppLog.WriteMSG("Default.deep file opened")

                Catch ex As Exception
                    ' OpenAFile clears the flag at its end, which a throw skips; left set, the
                    ' views never rebuild their stage tabs.
                    FileIsBeingOpened = False
                End Try
            End If
        Else
            Me.Text = Me.Tag.ToString & "DEMO PROJECT"
            Me.Text = Me.Tag.ToString & "DEMO PROJECT"

        End If

        AppLog.WriteMSG("Pass code settings and country settings")


        Try
            ' Called a second time, after the project exists, so the default company and engineer
            ' can be written into the first design section.
            Call OpenDefaultCompany(Project3D.DesignSections, False, Project3D)

            Project3D.DesignSections(0).MyInfo.Company = DefaultCompany
            Project3D.DesignSections(0).MyInfo.Engineer = DefaultEngineer
            If MyFileToOpen = "" Then
                ' Code settings are applied only when no file was given and the project has
                ' exactly one design section (upper bound 0); country settings are applied only
                ' when no file was given.
                If UseCodeMode = True And Project3D.DesignSections.GetUpperBound(0) = 0 Then
                    GeneralCodeModes(0).PassCodeSettings(Project3D.DesignSections, True, GeneralCodeModes(CodeModeIndex), Project3D)

                End If
            End If
            If MyFileToOpen = "" Then

                Call AdjustForCountrySettings()
            End If
        Catch ex As Exception
            MsgBox(Reports.lstr(50025) & vbCrLf & ex.ToString, 0, Reports.lstr(5002))

        End Try

        If MyFileToOpen = "" Then
            AppLog.WriteMSG("Get start analysis")
            Call GetStartAnalysis()
        End If

        Dim ResultOK As Boolean
        Dim RunSilent As Boolean

        If VersionRelease Then
            ' The extension test ignores case for .ABMT. For native files, only the file name is
            ' upper-cased, so it matches only because FileEXT is upper case, as the edition values
            ' above are. A failed import closes the form. A failed open shows a message and
            ' creates a fresh project instead. Non-release builds ignore the file argument here.
            If MyFileToOpen.ToUpper.EndsWith(".ABMT") Then
                ' Meist likely a file from ABIM
                Try

                    MyInputVersion = MyVersion
                    ResultOK = ImportFileFromABIM(MyFileToOpen, RunSilent, Project3D)
                    UpdateVariousItemsAndTabs(False)

                    Call Update_TreeALL(TREE_ALL, True, -1, True)

                Catch ex As Exception
                    Dim MyValue As Integer = 5006
                    MessageBox.Show(ex.ToString, Reports.lstr(MyValue))

                    Me.Close()
                    Exit Sub


                End Try
            ElseIf MyFileToOpen <> "" And MyFileToOpen.ToUpper.EndsWith(FileEXT) Then

                Try
                    Call OpenAFile(MyFileToOpen, False) 'open the file

                Catch ex As Exception
                    MsgBox(Reports.lstr(5007) & vbCrLf & Reports.lstr(5008) & "", 0, Reports.lstr(5009))
                    Call CreateNewProject(Project3D.DesignSections, True, True, Project3D)

                End Try

            End If
        End If


        Try
            ' Selecting section 0 is repeated further down after the views are rebuilt, so the
            ' first section ends up selected.
            LST_Sections.SelectedIndices.Clear()
            LST_Sections.SelectedIndices.Add(0)
        Catch ex As Exception

        End Try


        MyInputVersion = MyVersion

        If VersionRelease Then
            Call Exdmvrbychkfil()
        End If
        If VersionRelease Then
            Call Exbtvrbychkfil()
        End If
        If VersionRelease Then
            Call Exextdmvrbychkfil()
        End If

        ' Silent mode skips all ribbon and view setup and jumps straight to the analysis and
        ' results step.
        If RunInSilentMode = True Then
            GoTo Finalizelabel
        End If


        AppLog.WriteMSG("Update items")

        Try
            Me.Update()

        Catch ex As Exception

        End Try

        ' INPUTS

        Try
            Call UpdateShowButtons()

        Catch ex As Exception

        End Try
        ' INPUTS

        Try
            Call Update_DesignSectionAndAddTab(False)

            Call Update_DesignSectionElegant(LST_Sections, Project3D.DesignSections, Project3D)

        Catch ex As Exception
        End Try

        ' INPUTS (All boringsID)

        Try
            Call Update_BoringListElegant(ListBoringDS, Project3D.Borings)
            ' BoringIndex counts from 1 and the list from 0, so a BoringIndex of 1 selects item 0.
            ListBoringDS.SelectedIndex = Project3D.DesignSections(0).BoringIndex - 1
        Catch ex As Exception

        End Try

        If EnableSlopeItems = False Then
            Call EnableSlopeStabItems(False)
        Else
            RibbonSlope.Enabled = True
            Call EnableSlopeStabItems(True)
        End If

        Try
            Call UpdateNewGUIdesignSection(Project3D.DesignSections(0),
                                            Project3D.DesignSections(0).Staging(0).S(0))
        Catch ex As Exception

        End Try


        EnableHelicalAnchors = True


        If Not VersionRelease Then
            Enable_RT_Wall = True
            Me.RibbonGroup48.Visible = True
            Me.RBTN_Results_GlobalContours.Visible = True
            Me.RBTN_Results_GlobalSlices.Visible = True
            Me.RBTN_Results_Global.Visible = True
            Me.BTN_CustomLayers.Visible = True
            Me.RBTN_SlopeShowALL.Visible = True
            Me.TOG_DrawPorePressureLine.Visible = True


            Me.BTN_ImportBoringsAI.Visible = False
        End If


        Try
            Call Update_TreeALL(TREE_ALL, True, 0, False)
        Catch ex As Exception
        End Try

        Try
            LST_Sections.SelectedIndices.Clear()
            LST_Sections.SelectedIndices.Add(0)
        Catch ex As Exception

        End Try

        TOG_ShowMcap.Pressed = Show_CapacityM
        TOG_ShowVcap.Pressed = Show_CapacityV


        Me.WindowState = FormWindowState.Normal


        Me.Transparent_HScrollBar1.Value = ShowTransparentLevel

        Try
            LST_Sections.[Select]()

            LST_Sections.SelectedIndices.Clear()
            LST_Sections.SelectedIndices.Add(0)


            Dim mys As Integer = Project3D.DesignSections(0).GetNumberOfWalls
            Dim t As Integer
            ' The loop includes mys itself, so with mys = 2 the items 0, 1 and 2 are checked; any
            ' exception ends the block silently and skips the line that selects item 0.
            For t = 0 To mys
                CHK_UseWall.SetItemCheckState(t, CheckState.Checked)
            Next
            CHK_UseWall.SelectedIndex = 0

        Catch ex As Exception
        End Try

        AppLog.WriteMSG("Add key event controls")

        For Each ctrl As Control In Me.Controls
            addEventsKeyUp(ctrl)
        Next

        AppLog.WriteMSG("Reset result data series settings")

        Call ResetResultDataSeriesSettingsLanguage(MOD_DrawDeepEX2D.DrawResultsSettings, LangNumber)

        Ribbon_SLP_Draw.Enabled = True
        Ribbon_SlopeCode.Enabled = False

        If Enable3Ditems = False Then
            Try
                ' Removal is by position. Nodes(5).Nodes(7) is removed before Nodes(6), so index 6
                ' still points at its original node. Removing top-level node 9 does not shift node
                ' 5 or node 8, which are used below.
                TREE_ALL.Nodes.RemoveAt(9)
                TREE_ALL.Nodes(5).Nodes(7).Remove()
                TREE_ALL.Nodes(5).Nodes(6).Remove()
            Catch ex As Exception

            End Try

        End If


        If Not MOD_Helical.EnableHelicalAnchors = True Then
            Try
                ' Index 3 comes before the child nodes removed above, so those removals do not
                ' shift it.
                TREE_ALL.Nodes(5).Nodes(3).Remove()
            Catch ex As Exception

            End Try

        End If

        Try
            TREE_ALL.Nodes(8).Nodes(3).Remove()
        Catch ex As Exception

        End Try

        Ribbon1.CurrentTabPage = Me.RibbonTabPage1

        UpdateGenTreeNow = True

        DrawMyResults(8) = True
        DrawMyResults(13) = True
        DrawMyResults(41) = True
        DrawMyResults(45) = True
        DrawMyResults(46) = True

        If VersionRelease = False Then
            EnablePiles = True
            EnableCustomUserGraphs = True
            Me.Group_UserGraphs.Visible = True

        End If


        If VersionRelease = True Then
            Me.Group_UserGraphs.Visible = False
        End If

        If VersionRelease = True Then


            If My.Computer.FileSystem.FileExists(ParentDirectory & "EnableABIM.txt") = False Then
                Me.BTN_ImportABIM.Visible = False
            Else


                EnableABIMimport = True
                Me.BTN_ImportABIM.Visible = True

            End If

        End If

        ' AutoSaveTime is in seconds and the timer uses milliseconds: a value of 5 gives 5000.
        Me.autosaveTimer.Interval = AutoSaveTime * 1000
        Me.autosaveTimer.Enabled = AutoSave

Finalizelabel:

        ' ResultOK is set only by a successful .ABMT import, so silent mode with any other file
        ' falls through to the interactive branch below.
        If ResultOK = True And RunInSilentMode = True Then

            AppLog.WriteMSG("Run file from ABIM in SilentMode")

            ' HERE WE CAN RUN FULL ANALYSIS

            CalculateAllT_FromDEEP()
            If RunSilent = True Then
                Dim myF As FRM_SummaryPage
                myF = New FRM_SummaryPage(0, False, False, 0)
            End If

            ' Results are written tab-separated, with a US-formatted timestamp, only when
            ' OutputFile is not empty.
            If OutputFile <> "" Then

                Dim MyResultsFile As ResultsFile
                MyResultsFile = New ResultsFile
                Dim mytime As String = ModMain.FormatToUSDate(Now)
                MyResultsFile.OptionWriteStartEnd = True
                Call MyResultsFile.SaveToFile(OutputFile, Project3D.DesignSections, vbTab, MyVersion, mytime, ProgressBar1, Project3D)

            End If

        Else
            Me.RibbonTabPage2.Visible = False
            If IsBasicSPW = True Then
                Call EnableDisableBasicVersionItems(IsBasicSPW)
            End If


            AppLog.WriteMSG("Set up voice")

            Try
                If RunInSilentMode = False Then
                    Call CheckSpeechEnabledOnStartup()

                End If

                Call SetDefaultVoiceRecOptions(DeepRECO)
                AppLog.WriteMSG("Set up voice completed")


            Catch ex As Exception
                ' If voice setup fails, speech is marked off and its toggle is disabled, but
                ' startup continues.
                DeepVoiceIsOn = False
                TOG_Speech.Enabled = False
                AppLog.WriteMSG("Set up voice failed")
            End Try
            AppLog.WriteMSG("Check for start options")
            OpenGetStartedB = LaunchGettingStartedOptions()
            SplitContainerCenter.SplitterDistance = 300
            AppLog.WriteMSG("Focus on program and wrap up msg log")

            ' The log is closed here; no further startup steps are written to it.
            AppLog.CloseFile()

            Me.Focus()
            ' The form is placed at the origin and resized to the working area first, so the
            ' splitter is computed from the new height. For example, height 800, button 40 and
            ' label 20 give 800 - 40 - 50 = 710. This replaces the 300 set earlier.
            Me.Location = New Point(0, 0)
            Me.Size = Screen.PrimaryScreen.WorkingArea.Size

            SplitContainerCenter.SplitterDistance = SplitContainerCenter.Height - btnCalcAll.Height - LabelCalculate.Height * 2.5

            If VersionIsQuayWallOnly = True Then
                HideQuayWallVersionItems()
            End If

            If VersionIsMSEWALLOnly = True Then
                Call HideMSE_WallVersionItems()
            End If

            HideSensitivityAnalysisItems()

            Try
                Call LoadKpLineValues(LineOfTextButteeKp)
            Catch ex As Exception

            End Try

            Try
                SetTimer()

                ' appsettings.json must exist, because it is not optional, and it is reloaded when
                ' changed. A missing TcpPort or UdpPort key reads as 0, the default for Integer.
                Dim configuration As Microsoft.Extensions.Configuration.IConfiguration =
                            Microsoft.Extensions.Configuration.JsonConfigurationExtensions.AddJsonFile(New Microsoft.Extensions.Configuration.ConfigurationBuilder(), "appsettings.json", False, True).Build()
                Dim networkerConfig As Microsoft.Extensions.Configuration.IConfigurationSection = configuration.GetSection("Networker")

                gameClient2.Client.Disconnected = AddressOf setstatus

                ' The server uses both transports, an empty logging setup and protobuf-net
                ' packets, and it registers one chat packet handler. Any failure while building or
                ' starting it is only written to the console.
                Me.MyServer = (New Networker.Server.ServerBuilder()).
                    UseTcp(Microsoft.Extensions.Configuration.ConfigurationBinder.GetValue(Of Integer)(networkerConfig, "TcpPort")).
                    UseUdp(Microsoft.Extensions.Configuration.ConfigurationBinder.GetValue(Of Integer)(networkerConfig, "UdpPort")).
                    ConfigureLogging(Sub(loggingBuilder)
                                     End Sub).
                    UseProtobufNet().
                    RegisterPacketHandler(Of Tutorial.Common.ChatPacket, Tutorial.Server.ChatPacketHandler)().
                    Build()


                With MyServer

                    .Start()

                End With
            Catch ex As Exception
                Console.WriteLine(ex.Message)
            End Try

            If VersionRelease Then

                Me.Separator194T.Visible = False
                Me.RBTM_Water_Transient.Visible = False
                Me.BTN_TransientParameters.Visible = False

                Try
                    ' ShowDialog runs the form modally from inside the constructor, so New does
                    ' not return until the window closes; in release builds, exceptions from the
                    ' dialog are ignored.
                    ShowDialog()

                Catch ex As Exception


                End Try
            Else

                ShowDialog()

            End If

        End If

    End Sub

End Class
End Namespace
