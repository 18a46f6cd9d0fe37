' Loads time histories listed in an index file into TimeHistories. Each "timehistory" line names a
' data file under localFolder. That file's header picks one of two formats: a table of x y pairs,
' or one line of three numbers passed to the other TimeHistory constructor. Any other first word
' on an index line only raises a console warning.
Imports System.IO
Partial Public Class FemSolver
#Region "Input & Output"

    Public Sub inputTimeHistories(ByVal urlTH As String, ByVal localFolder As String)
        ' A missing index file makes the method return silently, adding nothing.
        If My.Computer.FileSystem.FileExists(urlTH) Then
            Using reader As New StreamReader(urlTH)
            While Not reader.EndOfStream
                Dim StageParType As String() = reader.ReadLine.Split({" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                If StageParType.Length = 0 Then Continue While
                If StageParType(0) = "timehistory" Then
                    Dim words As String()
                    Dim x_list As New List(Of Double)
                    Dim y_list As New List(Of Double)
                    Dim varName As String
                    Dim MtagInt As Integer
                    Dim timehistoryfileinput As Integer
                    ' The path is plain concatenation, so localFolder must end with a separator.
                    Using localReader As New StreamReader(localFolder + StageParType(1))
                    words = localReader.ReadLine.Split({" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                    varName = words(0)
                    ' For a header "accel 3 x 1", varName is "accel", tag 3 becomes "3", the third
                    ' token is ignored and the mode is 1.
                    MtagInt = CInt(words(1))
                    timehistoryfileinput = CInt(words(3))
                    ' A mode other than 0 or 1 adds no history.
                    If timehistoryfileinput = 1 Then
                        While Not localReader.EndOfStream
                            words = localReader.ReadLine.Split({" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                            If words.Length = 0 Then Continue While
                            x_list.Add(CDbl(words(0)))
                            y_list.Add(CDbl(words(1)))
                        End While
                        localReader.Dispose()
                        TimeHistories.Add(New TimeHistory(varName, CStr(MtagInt), x_list, y_list))
                    ElseIf timehistoryfileinput = 0 Then
                        words = localReader.ReadLine.Split({" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                        ' Only the second, fourth and sixth tokens are read, so "a 0 b 1 c 2"
                        ' gives 0, 1 and 2.
                        TimeHistories.Add(New TimeHistory(varName, CStr(MtagInt), CDbl(words(1)), CDbl(words(3)), CDbl(words(5))))
                    End If
                    End Using
                Else
                    ConsoleWarning("Unknown Stage Tag.Element entry Ignored..")
                End If
            End While
            End Using
        End If
    End Sub
#End Region
End Class
