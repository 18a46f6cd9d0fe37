' Starts the bundled Python interpreter as a child process and returns whatever it prints. It also
' keeps a plain-text config file in the Python directory that records which modules have been set
' up. PrepareModules reads that file and asks the user about each module that is not listed. It
' installs accepted modules through InstallModule and appends each one's name once pip succeeds.
' An entry named "Pip" is sent to GetPip instead, which runs get-pip.py and writes "Pip" when pip
' reports success. QuoteArgument escapes a JSON string so that the script receives it as a single
' argv entry.
Namespace DEEPEX2014
Public Class MOD_Python
    ''' <summary>
    ''' Written as the first line whenever GetPip or PrepareModules creates the config file.
    ''' </summary>
    Public Shared PythonVersion As String = "Version: python-3.8.10-64"
    Public Shared Function RunPythonScript(ByRef pythonExe As String, ByRef pythonScript As String, Optional ByVal RunNotVisible As Boolean = True) As String
        Dim program_path = MOD_DesignSections.GetDeepEXDocumentsFolder()

        Dim proc_start_info As New ProcessStartInfo
        proc_start_info.FileName = pythonExe
        ' The arguments are passed exactly as given, so the caller must quote a script path that
        ' contains spaces and append any script arguments itself.
        proc_start_info.Arguments = pythonScript
        proc_start_info.RedirectStandardOutput = True
        proc_start_info.UseShellExecute = False
        proc_start_info.CreateNoWindow = RunNotVisible
        Dim proc As Process = Process.Start(proc_start_info)
        ' Standard output is read to the end before waiting, so the child cannot block on a full
        ' pipe. Standard error is not redirected and is not returned.
        Dim outstr As String = proc.StandardOutput.ReadToEnd
        proc.WaitForExit()
        proc.Dispose()

        Return outstr ' Return only the output from the Python script
    End Function
    Public Shared Function RunPythonScriptWithJsonInput(ByRef pythonExe As String, ByRef pythonScript As String, ByRef json As String, Optional ByVal RunNotVisible As Boolean = True) As String
        Dim program_path = MOD_DesignSections.GetDeepEXDocumentsFolder()

        Dim proc_start_info As New ProcessStartInfo
        ' The program's path is given as it is: ProcessStartInfo quotes it where needed, and a path
        ' in quotes is not found under Mono.
        proc_start_info.FileName = pythonExe
        ' For example, script C:\a\s.py with JSON {"k":"v"} gives the arguments "C:\a\s.py"
        ' "{\"k\":\"v\"}".
        proc_start_info.Arguments = """" & pythonScript & """" & " " & QuoteArgument(json)
        proc_start_info.RedirectStandardOutput = True
        proc_start_info.UseShellExecute = False
        proc_start_info.CreateNoWindow = RunNotVisible
        Dim proc As Process = Process.Start(proc_start_info)

        Dim outstr As String = proc.StandardOutput.ReadToEnd
        proc.WaitForExit()
        proc.Dispose()

        Return outstr
    End Function
    Public Shared Sub GetPip(Optional ByVal RunNotVisible As Boolean = True)
        ' The directory name is appended with no separator, so ModMain.Pythondirectory must
        ' already end in one.
        Dim Pythonpath = ModMain.Pythondirectory & "PythonEngine"
        Dim configurationPath = ModMain.Pythondirectory & "PythonConfig.txt"

        ' A missing file gets its header and pip is installed. An existing file ends the call
        ' early if any line contains the case-sensitive text "Pip".
        If Not IO.File.Exists(configurationPath) Then
            Try
                Dim fs As System.IO.FileStream
                ' The file is created and closed first, so the append-mode writer starts from an
                ' empty file. Any failure here is ignored and the installer still runs.
                fs = System.IO.File.Create(configurationPath)
                fs.Close()
                Dim sw As System.IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(configurationPath, True)
                sw.WriteLine(PythonVersion)
                sw.WriteLine("")
                sw.WriteLine("Installed Modules: ")
                sw.Close()
            Catch ex As Exception
            End Try
        Else
            Dim readText() As String = IO.File.ReadAllLines(configurationPath)
            For Each item In readText
                If item.Contains("Pip") Then Return
            Next
        End If

        Try
            Dim proc_start_info As New ProcessStartInfo
            proc_start_info.FileName = """" & Pythonpath & "\python.exe" & """"
            proc_start_info.Arguments = """" & Pythonpath & "\get-pip.py" & """"
            proc_start_info.RedirectStandardOutput = True
            proc_start_info.UseShellExecute = False
            proc_start_info.CreateNoWindow = RunNotVisible
            Dim proc As Process = Process.Start(proc_start_info)

            Dim outstr As String = proc.StandardOutput.ReadToEnd
            proc.WaitForExit()

            ' Success is judged by pip's printed text, not by the exit code. If that text is
            ' absent, nothing is recorded and the next call runs get-pip.py again. Launch errors
            ' are swallowed.
            If outstr.Contains("Successfully installed") Then
                Using writer As IO.StreamWriter = IO.File.AppendText(configurationPath)
                    writer.WriteLine("Pip")
                End Using
            End If

        Catch ex As Exception

        End Try
    End Sub
    Public Shared Sub InstallModule(ByVal pythonExe As String, ByVal moduleinstallation As String, Optional ByVal RunNotVisible As Boolean = False)
        Dim Pythonpath = ModMain.Pythondirectory & "PythonEngine"
        Dim configurationPath = ModMain.Pythondirectory & "PythonConfig.txt"

        Try
            Dim proc_start_info As New ProcessStartInfo
            proc_start_info.FileName = """" & Pythonpath & "\python.exe" & """"
            ' The module text is appended unquoted, so it can hold several space-separated
            ' packages or pip options.
            proc_start_info.Arguments = "-m pip install " & moduleinstallation
            ' Output is not captured, so pip writes to the child's own console. This window is
            ' visible by default because RunNotVisible defaults to False here.
            proc_start_info.RedirectStandardOutput = False
            proc_start_info.UseShellExecute = False
            proc_start_info.CreateNoWindow = RunNotVisible

            Dim proc As Process = Process.Start(proc_start_info)

            proc.WaitForExit()
            ' A nonzero pip exit becomes an exception. Throw rethrows it with its stack intact to
            ' the caller, which is PrepareModules.
            If proc.ExitCode <> 0 Then Throw New InvalidOperationException("pip install exited with code " & proc.ExitCode & ".")
        Catch ex As Exception
            Throw
        End Try
    End Sub
    Public Sub GetVersionModule(ByVal pythonExe As String, ByVal moduleinstallation As String, Optional ByVal RunNotVisible As Boolean = True)
        Dim proc As New Process
        Dim proc_start_info As New ProcessStartInfo
        proc_start_info.CreateNoWindow = RunNotVisible
        ' Runs a one-line command that imports the named module and prints its __version__. The
        ' call does not wait for the process, and the printed text is not read.
        Process.Start(pythonExe, "-c ""import " & moduleinstallation & " as modul; print(modul.__version__)""")
    End Sub
    ''' <summary>
    ''' Success starts as True and turns False on any refusal or failed install. The loop still goes
    ''' on to the remaining modules.
    ''' </summary>
    Public Shared Function PrepareModules(ByRef CheckModule() As String, ByVal pythonExe As String, ByRef LoadingScreen As FRM_AI_Loading_Screen, Optional ByVal RunNotVisible As Boolean = False) As Boolean
        Dim Success = True
        Dim configurationPath = ModMain.Pythondirectory & "PythonConfig.txt"
        If Not IO.File.Exists(configurationPath) Then
            LoadingScreen.Hide()
            Try
                Dim fs As System.IO.FileStream
                fs = System.IO.File.Create(configurationPath)
                fs.Close()
                Dim sw As System.IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(configurationPath, True)
                sw.WriteLine(PythonVersion)
                sw.WriteLine("")
                sw.WriteLine("Installed Modules: ")
                sw.Close()
            Catch ex As Exception
                ' If the config file cannot be created, the method returns True without checking
                ' any module.
                Return Success
            End Try
        End If

        ' The file is read once, so names appended during this loop are not seen by later checks
        ' in the same call.
        Dim readText() As String = IO.File.ReadAllLines(configurationPath)
        For Each item In CheckModule
            If item = "Pip" Then
                ' GetPip runs with a hidden window, and its result does not affect Success.
                GetPip()
            Else
                Dim Exists = False
                For Each readitem In readText
                    ' Matching is by whole line, so only a config line equal to the module name
                    ' counts as installed.
                    If readitem = item Then Exists = True
                Next
                If Exists = True Then
                Else
                    ' The loading screen is hidden before the dialog. It is shown again only after
                    ' the Yes path.
                    LoadingScreen.Hide()
                    Dim result As DialogResult = MessageBox.Show("To proceed with this operation, the required Python module '" & item & "' must be installed on your system." & vbCrLf & "Would you like to install '" & item & "' now?", "Python Engine Requirements Not Met", MessageBoxButtons.YesNo)
                    If result = DialogResult.No Then
                        Success = False
                    ElseIf result = DialogResult.Yes Then
                        Dim Installed = True
                        Try
                            InstallModule(pythonExe, item, RunNotVisible)
                        Catch ex As Exception
                            Installed = False
                            Success = False
                        End Try
                        LoadingScreen.Show()
                        ' The module is recorded once pip succeeds, so the user is not asked about it
                        ' again.
                        If Installed Then
                            Using writer As IO.StreamWriter = IO.File.AppendText(configurationPath)
                                writer.WriteLine(item)
                            End Using
                        End If
                    End If
                End If
            End If
        Next
        ' False when a module was declined or could not be installed.
        Return Success
    End Function
    Private Shared Sub removelines(ByRef Text As String)
        ' Removes all line breaks by joining the pieces back together.
        Dim readtext = Text.Split({vbCr, vbCrLf, vbLf}, StringSplitOptions.None)
        Text = ""
        For Each item In readtext
            Text = Text & item
        Next
        ' Each double or single quote becomes backslash plus double quote. For example, a'b"c
        ' splits into a, b and c and becomes a\"b\"c.
        Dim readtext1 = Text.Split({Chr(34), Chr(39)})
        Text = readtext1(0)
        For i = 1 To readtext1.Length - 1
            Text = Text & "\" & Chr(34) & readtext1(i)
        Next
    End Sub
    Private Shared Function QuoteArgument(ByVal arg As String) As String
        ' Follows Windows argument parsing: a run of backslashes before a quote is doubled, and
        ' one more backslash escapes the quote. For example, a\"b becomes a\\\"b.
        Dim escaped = System.Text.RegularExpressions.Regex.Replace(arg, "(\\*)""", "$1$1\""")
        ' Trailing backslashes are doubled so they cannot escape the closing quote. For example,
        ' C:\dir\ becomes "C:\dir\\".
        escaped = System.Text.RegularExpressions.Regex.Replace(escaped, "(\\+)$", "$1$1")
        Return """" & escaped & """"
    End Function
End Class
End Namespace
