Imports System.IO
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Diagnostics
Module Solvers
    ''' <summary>
    ''' Arrays go to the native library as SAFEARRAYs by reference, while nnz and n go by value.
    ''' The native superLUforVB.dll is not to be had here; stubs/NativeSolvers stands in for it.
    ''' </summary>
    Public Function SuperLUsolve(ByRef aSafe As Double(), ByRef rhsSafe As Double(), ByRef asubSafe As Integer(), ByRef xaSafe As Integer(), ByVal nnz As Integer, ByVal n As Integer) As Integer
        Return NativeSolvers.SuperLUforVB.SuperLUsolve(aSafe, rhsSafe, asubSafe, xaSafe, nnz, n)
    End Function



    ''' <summary>
    ''' This writes the sparse system as four text files in resultsUrl, one value per line, then
    ''' runs DeepFEMvs.exe from analysisUrl and blocks until it exits. Values are formatted with the
    ''' invariant culture.
    ''' </summary>
    Public Sub superLU(ByRef xa() As Integer,
                       ByRef Cls() As Integer,
                       ByRef Vs() As Double,
                       ByRef loadvector() As Double,
                       ByVal NNZ As Integer,
                       ByVal Ndof As Integer,
                       ByVal resultsUrl As String, ByVal analysisUrl As String)


        Dim inittime As Date

        inittime = Now

        ' The executable receives only Ndof, NNZ and this folder, so these fixed file names are
        ' what connects the two sides.
        Using writer As StreamWriter = New StreamWriter(resultsUrl + Convert.ToString("/xa.txt"))
            For i As Integer = 0 To xa.Count() - 1
                writer.WriteLine(xa(i))
            Next i
        End Using


        Using writer As StreamWriter = New StreamWriter(resultsUrl + Convert.ToString("/asup.txt"))
            ' Only the first NNZ entries of Cls and Vs are written, so both arrays must hold at
            ' least NNZ values; xa and loadvector are written in full.
            For i As Integer = 0 To NNZ - 1
                writer.WriteLine(Cls(i))
            Next i
        End Using

        Using writer As StreamWriter = New StreamWriter(resultsUrl + Convert.ToString("/vS.txt"))
            For i As Integer = 0 To NNZ - 1
                writer.WriteLine(Vs(i).ToString(System.Globalization.CultureInfo.InvariantCulture))
            Next i
        End Using

        Using writer As StreamWriter = New StreamWriter(resultsUrl + Convert.ToString("/b.txt"))
            For i As Integer = 0 To loadvector.Count() - 1
                writer.WriteLine(loadvector(i).ToString(System.Globalization.CultureInfo.InvariantCulture))
            Next i
        End Using


        Dim timeConstruction As Double
        timeConstruction = Now.Subtract(inittime).TotalSeconds
        inittime = Now

        Dim startInfo As New ProcessStartInfo()


        startInfo.FileName = analysisUrl + "/DeepFEMvs.exe"
        ' The folder is passed with forward slashes, a trailing slash and quotes so spaces stay in
        ' one argument, e.g. C:\runs\job 1 becomes "C:/runs/job 1/".
        Dim URL1 As String = resultsUrl.Replace("\", "/")
        Dim parameters As String
        parameters = """" & URL1 & "/" & """"
        ' The argument order is Ndof, NNZ, then the folder.
        startInfo.Arguments = Ndof & " " & NNZ & " " & parameters
        startInfo.WorkingDirectory = analysisUrl

        startInfo.WindowStyle = ProcessWindowStyle.Hidden

        Dim myProcess As Process = Process.Start(startInfo)
        ' This blocks the calling thread until the solver exits, and the solver's output files are
        ' only complete after this point.
        myProcess.WaitForExit()

        ' Check the exit code (optional)
        Dim exitCode As Integer = myProcess.ExitCode
        myProcess.Dispose()
        ' A nonzero exit code is only shown in a message box; the sub still returns normally.
        If exitCode <> 0 Then
            MsgBox("SuperLU solver crushed. error code: " & exitCode)
        End If
        Dim TimeExecution As Double = Now.Subtract(inittime).TotalSeconds

    End Sub

    ''' <summary>
    ''' This does the same as superLU, but builds each file fully in memory before writing it, and
    ''' runs superluexecutable.exe instead of DeepFEMvs.exe.
    ''' </summary>
    Public Sub superLU_SG(ByRef xa() As Integer,
                       ByRef Cls() As Integer,
                       ByRef Vs() As Double,
                       ByRef loadvector() As Double,
                       ByVal NNZ As Integer,
                       ByVal Ndof As Integer,
                       ByVal resultsUrl As String, ByVal analysisUrl As String)


        Dim inittime As Date

        inittime = Now

        Using ms As New System.IO.MemoryStream()
            ' Encoding.UTF8 carries a byte-order mark, so each file written by this sub begins
            ' with one, unlike the files from superLU; the solver has to accept it.
            Dim writer As New System.IO.StreamWriter(ms, System.Text.Encoding.UTF8, 65536) ' Use UTF8 encoding and a buffer size
            ' Enable AutoFlush if you need data to be written immediately, 
            ' otherwise, disable it for better performance with buffering.
            writer.AutoFlush = False

            For i As Integer = 0 To xa.Count() - 1
                writer.WriteLine(xa(i))
            Next i

            ' This line writes all buffered content to the MemoryStream
            writer.Flush()
            ' False means an existing file is overwritten rather than appended to.
            Dim fs As New System.IO.StreamWriter(resultsUrl + Convert.ToString("/xa.txt"), False, New System.Text.UTF8Encoding(False), 65536)
            ' WriteTo copies the raw bytes straight onto the file stream, bypassing fs as a text
            ' writer, so the text is encoded only once; Close then flushes and closes the file.
            ms.WriteTo(fs.BaseStream)
            fs.Close()
        End Using


        Using ms As New System.IO.MemoryStream()
            Dim writer As New System.IO.StreamWriter(ms, System.Text.Encoding.UTF8, 65536) ' Use UTF8 encoding and a buffer size
            ' Enable AutoFlush if you need data to be written immediately, 
            ' otherwise, disable it for better performance with buffering.
            writer.AutoFlush = False

            For i As Integer = 0 To NNZ - 1
                writer.WriteLine(Cls(i))
            Next i

            ' This line writes all buffered content to the MemoryStream
            writer.Flush()
            Dim fs As New System.IO.StreamWriter(resultsUrl + Convert.ToString("/asup.txt"), False, New System.Text.UTF8Encoding(False), 65536)
            ms.WriteTo(fs.BaseStream)
            fs.Close()
        End Using
        Using ms As New System.IO.MemoryStream()
            Dim writer As New System.IO.StreamWriter(ms, System.Text.Encoding.UTF8, 65536) ' Use UTF8 encoding and a buffer size
            ' Enable AutoFlush if you need data to be written immediately, 
            ' otherwise, disable it for better performance with buffering.
            writer.AutoFlush = False

            For i As Integer = 0 To NNZ - 1
                writer.WriteLine(Vs(i).ToString(System.Globalization.CultureInfo.InvariantCulture))
            Next i

            ' This line writes all buffered content to the MemoryStream
            writer.Flush()
            Dim fs As New System.IO.StreamWriter(resultsUrl + Convert.ToString("/vS.txt"), False, New System.Text.UTF8Encoding(False), 65536)
            ms.WriteTo(fs.BaseStream)
            fs.Close()
        End Using

        Using ms As New System.IO.MemoryStream()
            Dim writer As New System.IO.StreamWriter(ms, System.Text.Encoding.UTF8, 65536) ' Use UTF8 encoding and a buffer size
            ' Enable AutoFlush if you need data to be written immediately, 
            ' otherwise, disable it for better performance with buffering.
            writer.AutoFlush = False

            ' Speed optimization using buffering
            For i As Integer = 0 To loadvector.Count() - 1
                writer.WriteLine(loadvector(i).ToString(System.Globalization.CultureInfo.InvariantCulture))
            Next i


            ' This line writes all buffered content to the MemoryStream
            writer.Flush()
            Dim fs As New System.IO.StreamWriter(resultsUrl + Convert.ToString("/b.txt"), False, New System.Text.UTF8Encoding(False), 65536)
            ms.WriteTo(fs.BaseStream)
            fs.Close()

        End Using
        Dim timeConstruction As Double
        timeConstruction = Now.Subtract(inittime).TotalSeconds
        inittime = Now

        Dim startInfo As New ProcessStartInfo()


        startInfo.FileName = analysisUrl + "/superluexecutable.exe"
        Dim URL1 As String = resultsUrl.Replace("\", "/")
        Dim parameters As String
        parameters = """" & URL1 & "/" & """"
        startInfo.Arguments = Ndof & " " & NNZ & " " & parameters
        startInfo.WorkingDirectory = analysisUrl

        startInfo.WindowStyle = ProcessWindowStyle.Hidden

        Dim myProcess As Process = Process.Start(startInfo)
        myProcess.WaitForExit()

        ' Check the exit code (optional)
        Dim exitCode As Integer = myProcess.ExitCode
        myProcess.Dispose()
        If exitCode <> 0 Then
            MsgBox("SuperLU solver crushed. error code: " & exitCode)
        End If
        Dim TimeExecution As Double = Now.Subtract(inittime).TotalSeconds

    End Sub
    ''' <summary>
    ''' Only b.txt is rewritten here. xa.txt, asup.txt and vS.txt in resultsUrl are left as they
    ''' are, so the solver runs on whatever matrix files an earlier call wrote there, and Ndof and
    ''' NNZ must match those files.
    ''' </summary>
    Public Sub superLUmodified(ByRef loadvector() As Double,
                ByVal Ndof As Integer,
                ByVal NNZ As Integer,
                ByVal resultsUrl As String, ByVal analysisUrl As String)


        Using writer As StreamWriter = New StreamWriter(resultsUrl + Convert.ToString("/b.txt"))
            For i As Integer = 0 To loadvector.Count() - 1
                writer.WriteLine(loadvector(i).ToString(System.Globalization.CultureInfo.InvariantCulture))
            Next i
        End Using

        Dim startInfo As New ProcessStartInfo()


        startInfo.FileName = analysisUrl + "/superluexecutable.exe"
        Dim URL1 As String = resultsUrl.Replace("\", "/")
        Dim parameters As String
        parameters = """" & URL1 & "/" & """"
        startInfo.Arguments = Ndof & " " & NNZ & " " & parameters
        startInfo.WorkingDirectory = analysisUrl

        startInfo.WindowStyle = ProcessWindowStyle.Hidden

        Dim myProcess As Process = Process.Start(startInfo)
        myProcess.WaitForExit()

        ' Check the exit code (optional)
        Dim exitCode As Integer = myProcess.ExitCode
        myProcess.Dispose()
        If exitCode <> 0 Then
            MsgBox("SuperLU solver crushed. error code: " & exitCode)
        End If
    End Sub


End Module
