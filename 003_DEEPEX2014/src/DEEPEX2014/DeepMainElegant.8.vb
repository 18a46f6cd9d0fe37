' Startup and support code for the main ribbon form. Main sets the ribbon licence and the
' exception handlers, turns the first argument into a full path, shows a splash screen for five
' seconds and then builds the form. SetParentAndOtherDirectories works out ParentDirectory from
' the assembly's folder. The Copy...ToTemp methods then read ParentDirectory to copy bundled
' OpenSees, Gmsh, 3D graphics and Python files into their working folders, but only when the
' target file is not already there. The rest handles the project-info button, the section list and
' key-up wiring.
Imports System.Environment
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports Elegant.Ui
Imports DeepExCloud

Namespace DEEPEX2014
Partial Public Class DeepMainElegant


    Inherits Form

    Friend WithEvents LST_Sections As System.Windows.Forms.ListView

    ''' <summary>
    ''' Refreshes the design-section list from Project3D and, when asked, opens a view for a new
    ''' section. MyTabsAreUpdatingNow is True only while that view is being created. If
    ''' newDesignSectionView throws, the flag is left True.
    ''' </summary>
    Public Sub Update_DesignSectionAndAddTab(ByVal OptAddTab As Boolean)

        Update_DesignSectionElegant(LST_Sections, Project3D.DesignSections, Project3D)

        MyTabsAreUpdatingNow = True
        If OptAddTab = True Then
            newDesignSectionView()
        End If


        MyTabsAreUpdatingNow = False
    End Sub

    ''' <summary>
    ''' Sets ParentDirectory and the folders that depend on it, so it has to run before the
    ''' Copy...ToTemp methods, which build their source paths from ParentDirectory.
    ''' FEMsolverDirectory gets ParentDirectory put in front of its current value, so calling this a
    ''' second time would add the prefix twice.
    ''' </summary>
    Private Sub SetParentAndOtherDirectories()



        If VersionRelease = False Then


            ParentDirectory = CurDir("C")
            ParentDirectory = New FileInfo(Me.GetType().Assembly.Location).Directory.ToString()
            ' Drops the last three characters of the assembly's folder path. For example,
            ' "C:\App\bin" (10 characters) becomes "C:\App\" (7 characters), which already ends in
            ' a backslash. That is why the temp path here needs no separator.
            ParentDirectory = ParentDirectory.Substring(0, ParentDirectory.Length - 3)
            SteelWorldTempFiles = ParentDirectory + "stlw\tempfiles\"
        End If


        If VersionRelease = True Then
            Dim PN As String()
            ReDim PN(1)



            ' In release builds the assembly folder itself is the parent. It has no trailing
            ' backslash, so the temp path below adds one, and some ribbon items are hidden.
            ParentDirectory = New FileInfo(Me.GetType().Assembly.Location).Directory.ToString()
            SteelWorldTempFiles = ParentDirectory + "\stlw\tempfiles\"
            HideParatiePanel = True

            RibbonGroupBefRawData.Visible = False

            ButtonGenerateTriangles.Visible = False
        End If

        If VersionRelease = True Then
            ButtonGenerateTriangles.Visible = False
        End If

        ' Makes sure ParentDirectory ends in a backslash, because every path built below and in
        ' the copy methods is joined straight onto it.
        Dim str As String = ParentDirectory.Substring(ParentDirectory.Length - 1, 1)
        If (str <> "\") Then
            ParentDirectory = ParentDirectory + "\"
        End If
        PARATIE_FOLDER_LEG = ParentDirectory + "NLEngine\"
        PARATIE_FOLDER_DX = ParentDirectory + "NLEngineDX2\"
        PARATIE_FOLDER_NLP = ParentDirectory + "NLP24\"
        FEMsolverDirectory = ParentDirectory + FEMsolverDirectory
    End Sub

    ''' <summary>
    ''' Reports whether the operating system, not the current process, is 64-bit.
    ''' </summary>
    Private Function Is64bit() As Boolean
        Dim bRetValue As Boolean

        bRetValue = Environment.Is64BitOperatingSystem() 'Check if OS is 64 bit.

        Return bRetValue
    End Function


    ''' <summary>
    ''' Puts OpenSees.exe into OpenSeesDIR if it is missing, taking the x64 or x32 build depending
    ''' on the operating system. Any copy error is swallowed, so a missing source file leaves the
    ''' target missing without telling anyone.
    ''' </summary>
    Private Sub CopyApropriateOpenSeesToTemp()

        Try


            Dim str As String = OpenSeesDIR + "OpenSees.exe"
            If My.Computer.FileSystem.FileExists(str) = False Then
                Dim is64 As Boolean = Is64bit()
                Dim file64 As String = ParentDirectory + "OpenSeesX64\OpenSees.exe"
                Dim file32 As String = ParentDirectory + "OpenSeesX32\OpenSees.exe"
                Dim openseesfilename As String
                If is64 = True Then
                    openseesfilename = file64
                Else
                    openseesfilename = file32
                End If
                My.Computer.FileSystem.CopyFile(openseesfilename, str)
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Copies gmsh.exe and its licence file from ParentDirectory\GMSH into GMSHdirectory. Each file
    ''' has its own Try, so a failure on one does not stop the other.
    ''' </summary>
    Private Sub CopyApropriateGmshToTemp()

        Try


            Dim str As String = GMSHdirectory + "gmsh.exe"
            If My.Computer.FileSystem.FileExists(str) = False Then
                Dim is64 As Boolean = Is64bit()
                Dim file64 As String = ParentDirectory + "GMSH\gmsh.exe"
                Dim gmshfilename As String = file64
                My.Computer.FileSystem.CopyFile(gmshfilename, str)
            End If

        Catch ex As Exception

        End Try


        Try


            Dim str As String = GMSHdirectory + "LICENSE.txt"
            If My.Computer.FileSystem.FileExists(str) = False Then
                Dim is64 As Boolean = Is64bit()
                Dim file64 As String = ParentDirectory + "GMSH\LICENSE.txt"
                Dim gmshfilename As String = file64
                My.Computer.FileSystem.CopyFile(gmshfilename, str)
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same as the 2D version, but for GMSH3Ddirectory. The executable comes from the GMSH3D
    ''' folder, while the licence file is taken from the GMSH folder.
    ''' </summary>
    Private Sub CopyApropriateGmsh3DToTemp()

        Try


            Dim str As String = GMSH3Ddirectory + "gmsh.exe"
            If My.Computer.FileSystem.FileExists(str) = False Then
                Dim is64 As Boolean = Is64bit()
                Dim file64 As String = ParentDirectory + "GMSH3D\gmsh.exe"
                Dim gmshfilename As String = file64
                My.Computer.FileSystem.CopyFile(gmshfilename, str)
            End If

        Catch ex As Exception

        End Try


        Try


            Dim str As String = GMSH3Ddirectory + "LICENSE.txt"
            If My.Computer.FileSystem.FileExists(str) = False Then
                Dim is64 As Boolean = Is64bit()
                Dim file64 As String = ParentDirectory + "GMSH\LICENSE.txt"
                Dim gmshfilename As String = file64
                My.Computer.FileSystem.CopyFile(gmshfilename, str)
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub CopyApropriate3DgraphicsToTemp()

        ' These are the fixed asset files copied from ParentDirectory\graphics3D. Each file has
        ' its own Try, so one failed copy does not stop the rest.
        Dim names As String() = {"arial14.png", "arial14.txt", "arial20.png", "arial20.txt", "colorbar.png", "colorbar2.png", "font.png", "font2_0.png", "IconOff80.png", "IconOn80.png"}
        Dim i As Integer
        For i = 0 To names.GetUpperBound(0)
            Try

                Dim str As String = Graphics3Ddirectory + names(i)
                If My.Computer.FileSystem.FileExists(str) = False Then
                    Dim is64 As Boolean = Is64bit()
                    Dim file64 As String = ParentDirectory + "graphics3D\" + names(i)
                    Dim gmshfilename As String = file64
                    My.Computer.FileSystem.CopyFile(gmshfilename, str)
                End If

            Catch ex As Exception

            End Try

        Next

    End Sub

    ''' <summary>
    ''' The flag is set when PythonConfig.txt is missing or when its version line differs. The name
    ''' aside, True means the engine should be copied.
    ''' </summary>
    Private Sub CopyApropriatePythonToTemp()


        'Copy PythonEngine folder and content to the temporary files folder.
        Dim PythonConfigFile As String = Pythondirectory + "PythonConfig.txt"
        Dim DirAreadyExists As Boolean = False
        ' A missing config is created with the current PythonVersion written as its first line,
        ' followed by a short module list.
        If Not File.Exists(PythonConfigFile) Then
            DirAreadyExists = True


            Try
                Dim fs As FileStream = File.Create(PythonConfigFile)
                fs.Close()
                Dim my_file As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(PythonConfigFile, True)
                my_file.WriteLine(MOD_Python.PythonVersion)
                my_file.WriteLine("")
                my_file.WriteLine("Installed Modules: ")
                my_file.WriteLine("Pip")

                my_file.Close()
            Catch ex As Exception

            End Try


        Else

            Dim AllLines As String() = File.ReadAllLines(PythonConfigFile)

            For Each line As String In AllLines

                ' Only lines containing "Version" are compared, and they must equal PythonVersion
                ' as a whole line. One mismatching line is enough to trigger the copy.
                If line.Contains("Version") = True Then
                    If line <> MOD_Python.PythonVersion Then
                        DirAreadyExists = True
                    End If
                End If

            Next


        End If


        If DirAreadyExists = True Then

            Dim ListDirAll As New List(Of String)
            Dim PThEnginedirs As String = "Python\PythonEngine"
            ListDirAll.Add(PThEnginedirs)
            Dim ParentDocumentsDir As String = GetDeepEXDocumentsFolder()
            Dim TempFolder As String = ParentDocumentsDir + "\" + TemporaryFilesDirectory

            'Create Python Folder Into Temp Files
            If System.IO.Directory.Exists(TempFolder + "\Python") = False Then
                System.IO.Directory.CreateDirectory(TempFolder + "\Python")
            End If

            ' If the PythonEngine folder already exists, the method returns without copying
            ' anything. A changed version therefore does not refresh a folder that is already
            ' present.
            If System.IO.Directory.Exists(TempFolder + "\Python\PythonEngine") = False Then
                System.IO.Directory.CreateDirectory(TempFolder + "\Python\PythonEngine")
            Else
                Exit Sub
            End If
            Try

                'Copy Code To Temp Directory
                CompleteCopyDirectoryToLocation(ParentDirectory + PThEnginedirs, TempFolder + "Python\PythonEngine")

            Catch ex As Exception

            End Try
        End If


    End Sub

    ''' <summary>
    ''' Copies a folder tree. For each subdirectory, it builds the relative path from the segments
    ''' that come after the first segment equal to the source's last folder name. For example, with
    ''' source "C:\App\Python\PythonEngine" and subfolder "C:\App\Python\PythonEngine\Lib\site", the
    ''' relative path is "\Lib\site". If that name also appears earlier in the path, the earlier
    ''' match is used. The files in the top-level folder are copied at the end.
    ''' </summary>
    Private Sub CompleteCopyDirectoryToLocation(ByRef DirectoryLocation As String, ByRef CopyLocation As String)

        Dim Folders As String() = DirectoryLocation.Split(New String() {"\", "/"}, StringSplitOptions.None)
        Dim ReferenceFolderName As String = Folders(Folders.Length - 1)
        For Each _direcotry_ As String In My.Computer.FileSystem.GetDirectories(DirectoryLocation, FileIO.SearchOption.SearchAllSubDirectories, New String() {"*"})

            Dim ExtractDesiredFolderStructureString As String = ""
            'Find Smaller index folder 
            Dim ListOfStrings As String() = _direcotry_.Split(New String() {"\", "/"}, StringSplitOptions.None)
            Dim CopyFromTheFollowingFolder As Boolean = False
            For i = 0 To ListOfStrings.Length - 1
                If CopyFromTheFollowingFolder = True Then
                    ExtractDesiredFolderStructureString = ExtractDesiredFolderStructureString + "\" + ListOfStrings(i)
                Else
                    If ListOfStrings(i) = ReferenceFolderName Then
                        CopyFromTheFollowingFolder = True
                    End If

                End If

            Next

            'Check if folder already exists in copy location. Create folder.
            If System.IO.Directory.Exists(CopyLocation + ExtractDesiredFolderStructureString) = False Then
                System.IO.Directory.CreateDirectory(CopyLocation + ExtractDesiredFolderStructureString)
            End If

            'Copy files from current directory to targeted directory
            For Each _file_ As String In My.Computer.FileSystem.GetFiles(_direcotry_)
                Dim CopyLocationDirectory As String = CopyLocation + ExtractDesiredFolderStructureString + "\" + Path.GetFileName(_file_)
                ' CopyFile with no overwrite argument throws if the target exists. The caller
                ' catches this, so a partly existing target stops the copy part-way.
                My.Computer.FileSystem.CopyFile(_file_, CopyLocationDirectory)
            Next


        Next


        'Transfer Files from base directory
        For Each _file_ As String In My.Computer.FileSystem.GetFiles(DirectoryLocation)
            Dim CopyLocationDirectory As String = CopyLocation + "\" + Path.GetFileName(_file_)
            My.Computer.FileSystem.CopyFile(_file_, CopyLocationDirectory)
        Next


    End Sub

    ''' <summary>
    ''' Walks the whole control tree and attaches DeepMain_new_KeyUp to every control except
    ''' MTXT_Command. The children of MTXT_Command are still visited. Each call adds the handler
    ''' again, so running this twice on the same tree makes it fire twice.
    ''' </summary>
    Private Sub addEventsKeyUp(ByRef ctrl As System.Windows.Forms.Control)

        If ctrl.Name <> "MTXT_Command" Then AddHandler ctrl.KeyUp, AddressOf DeepMain_new_KeyUp
        For Each CCTRL As System.Windows.Forms.Control In ctrl.Controls

            addEventsKeyUp(CCTRL)
        Next

    End Sub

    <STAThread()>
    Public Shared Sub Main(Args() As String)
        Dim arg0 As String
        ' The AppDomain handler only logs. The Application setting sends UI-thread exceptions to
        ' Application_ThreadException, and WinForms accepts that setting only before any window is
        ' created, which is why it comes before the splash screen.
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf MyHandler

        Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException)
        AddHandler Application.ThreadException, AddressOf Application_ThreadException

        Dim FF As DeepMainElegant

        Try


            ' The ribbon licence is set before any ribbon form is built. A failure here is only
            ' written to the console and startup carries on.
            RibbonLicenser.LicenseKey = "YOUR-ELEGANT-RIBBON-LICENSE-KEY"

        Catch ex As Exception
            Console.WriteLine("1: Elegant Ribbon Lic")
        End Try


        Try

            ' The first argument is turned into a full path. With no argument, or a path that
            ' FileInfo rejects, arg0 becomes a single space.
            If Args.Length <> 0 Then
                arg0 = New FileInfo((Args(0))).FullName.ToString
            Else
                arg0 = (" ")
            End If

        Catch ex As Exception
            arg0 = (" ")
        End Try

        Try
            ' The general build shows SplashScreen2. Both the quay-wall-only and the MSE-wall-only
            ' builds show SplashScreenQuayWalls. Each splash blocks the thread for five seconds.
            If VersionIsQuayWallOnly = False And VersionIsMSEWALLOnly = False Then
                Dim mSplash As New SplashScreen2()
                mSplash.Show()
                Application.DoEvents() ' shows it now: the sleep below keeps the thread from handling its messages
                System.Threading.Thread.Sleep(5000)
                mSplash.Close()
            Else

                If VersionIsQuayWallOnly = True Then
                    Dim mSplash As New SplashScreenQuayWalls()
                    mSplash.Show()
                    Application.DoEvents() ' shows it now: the sleep below keeps the thread from handling its messages
                    System.Threading.Thread.Sleep(5000)
                    mSplash.Close()
                ElseIf VersionIsMSEWALLOnly = True Then
                    Dim mSplash As New SplashScreenQuayWalls()
                    mSplash.Show()
                    Application.DoEvents() ' shows it now: the sleep below keeps the thread from handling its messages
                    System.Threading.Thread.Sleep(5000)
                    mSplash.Close()
                End If
            End If
        Catch ex As Exception

        End Try

        ' The main form is constructed with the resolved path, or with the single-space
        ' placeholder when there was none.
        FF = New DeepMainElegant(arg0)


    End Sub

    ''' <summary>
    ''' Writes the exception message and whether the runtime is terminating to the console. It does
    ''' not stop termination.
    ''' </summary>
    Shared Sub MyHandler(ByVal sender As Object, ByVal args As UnhandledExceptionEventArgs)
        Dim e As Exception = CType(args.ExceptionObject, Exception)
        Console.WriteLine("MyHandler caught:" + e.Message)
        Console.WriteLine("Runtime terminating: {0}", args.IsTerminating)



    End Sub

    <System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining Or System.Runtime.CompilerServices.MethodImplOptions.NoOptimization)>
    Private Function CheckFirstTime() As Boolean
        Dim DoFirstTime As Boolean = False
        Dim retVal As String = ""
        Dim FFolder As String = ""
        FFolder = ParentDirectory + "TXTdata\FirstTimeB.txt"

        Dim line As String = ""
        Dim all As String = ""
        Try
            retVal = FFolder
            FileOpen(19, retVal, OpenMode.Input)

            Do While Not EOF(19)
                line = LineInput(19)
                all = all + line + vbCrLf
            Loop

            If all = "" Then
                Throw New System.Exception
            End If

        Catch ex As Exception
            DoFirstTime = True
        End Try

        ' Closing is kept in a separate Try because file number 19 may never have been opened.
        ' Closing it without this would throw.
        Try
            FileClose(19)
        Catch ex As Exception

        End Try

        Return DoFirstTime
    End Function

    ''' <summary>
    ''' The count includes this process, so a value above 1 means another process with the same name
    ''' is running. In that case it shows a message and returns True; otherwise it returns False.
    ''' </summary>
    Public Function CheckOtherInstance() As Boolean
        Dim Retval As Boolean
        Dim strModuleName As String = Process.GetCurrentProcess.ProcessName
        Dim intProcessCnt As Integer = Process.GetProcessesByName(strModuleName).Length
        If intProcessCnt > 1 Then
            MsgBox(lstr(5010), 0, lstr(5000))
            Retval = True
        End If

        Return Retval
    End Function
    Private Sub btnProjectInfo_Click(sender As Object, e As EventArgs) Handles btnProjectInfo.Click

        ' The unit system of section 0 is captured before ProjectData is created, so any change
        ' made through it can be noticed afterwards by the comparison below.
        Dim uSys As Integer = Project3D.DesignSections(0).MyInfo.UnitSystem
        Dim c As ProjectData
        c = New ProjectData(Project3D.DesignSections(nDesignSection).MyInfo, nDesignSection)

        ' An empty description is replaced with a single space. The current section's description
        ' is then copied to the general info and to both info records of every section.
        If Project3D.DesignSections(nDesignSection).MyInfo.Description = "" Then Project3D.DesignSections(nDesignSection).MyInfo.Description = " "

        Project3D.GeneralInfo.Description = Project3D.DesignSections(nDesignSection).MyInfo.Description

        For i = 0 To Project3D.DesignSections.GetUpperBound(0)
            Project3D.DesignSections(i).MyInfo.Description = Project3D.DesignSections(nDesignSection).MyInfo.Description
            Project3D.DesignSections(i).ProjectInfo.Description = Project3D.DesignSections(nDesignSection).MyInfo.Description
        Next

        'If lateral Unit systems differ, then convert.
        Try
            If (Project3D.DesignSections(nDesignSection).MyInfo.UnitSystem <> uSys) Then

                ' Converts all sections from the captured system to the new one. Both unit-system
                ' values are passed minus one. Rebars are rebuilt for the new system, while the
                ' warnings are reloaded using the captured system.
                ModifyUnitsNew(uSys - 1, Project3D.DesignSections(nDesignSection).MyInfo.UnitSystem - 1, UnitConvert, True, Project3D.DesignSections, True, Project3D)
                SetUpAllDefaultRebars(Rebars, Project3D.DesignSections(nDesignSection).MyInfo.UnitSystem)
                Warning.LoadWarnings(LangNumber, StandardWarnings, uSys, UnitConvert)
            End If
        Catch ex As Exception
        End Try

        Try
            If (UseCodeMode) Then
                ' Pushes the settings of the active code mode into every design section.
                GeneralCodeModes(0).PassCodeSettings(Project3D.DesignSections, True, GeneralCodeModes(CodeModeIndex), Project3D)
            End If
        Catch ex As Exception
        End Try

        Try
            Try

                ' The list refresh is wrapped on its own so that, if it fails, the current section
                ' and its current stage are still shown.
                Update_DesignSectionElegant(LST_Sections, Project3D.DesignSections, Project3D)

            Catch ex As Exception
            End Try

            UpdateNewGUIdesignSection(Project3D.DesignSections(nDesignSection), Project3D.DesignSections(nDesignSection).Stages(Project3D.DesignSections(nDesignSection).StageCur))

        Catch ex As Exception

        End Try

        Me.Invalidate()

    End Sub
    ''' <summary>
    ''' Rebuilds the wall checklist as "index: wall name" entries, all checked. The loop runs to
    ''' GetNumberOfWalls() inclusive, so for a value of 2 it adds three items, numbered 0 to 2.
    ''' </summary>
    Private Sub UPDATE_CHK_UseWALL(ByRef DS As DesignSection)
        CHK_UseWall.Items.Clear()
        Console.WriteLine(DS.GetNumberOfWalls)

        Dim i As Integer
        For i = 0 To DS.GetNumberOfWalls()

            CHK_UseWall.Items.Add(CStr(i) + ": " + DS.Staging(i).MyWall.Name)
            CHK_UseWall.SetItemChecked(i, True)
        Next


    End Sub
End Class
End Namespace
