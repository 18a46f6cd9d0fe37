' Runs an online version check at most once every StepDays days. AutoCheckUpdates reads the last
' check time, stored as an OLE Automation date in a stamp file, and when the interval has passed
' or no stamp exists it calls CheckUpdates and rewrites the stamp. CheckUpdates packs the running
' version into an integer and asks Check_UpdateVersion to download a tab-separated list and pick
' the line for MyName. It then compares major and packed versions and shows a message box. Every
' routine shares VB file number 8, so each closes it before opening, and errors are swallowed.
Imports System.Net
Namespace DEEPEX2014
Module MOD_Updates
    Public Class Deep_Updates
        Public MyName As String = "DEEPEX"
        Public LastDate As Date = New Date
        Public fileLastCheck As String = "lastupdatecheck.txt"
        Public StepDays As Double = 15

        Public Sub AutoCheckUpdates()
            Try
                Dim fname As String = GetDeepEXDocumentsFolder() & "\" & TemporaryFilesDirectory & fileLastCheck
                If My.Computer.FileSystem.FileExists(fname) Then
                    LastDate = ReadLastCheckDate(fname)
                    ' With a stamp of 1 March and StepDays 15, the check runs on or after 16
                    ' March.
                    If LastDate.AddDays(StepDays) <= Now Then
                        CheckUpdates()
                        WriteLastCheckDateFile(fname)
                    Else
                    End If
                Else
                    ' With no stamp, the stamp is written first, so a check that throws still
                    ' waits a full interval before the next try.
                    WriteLastCheckDateFile(fname)
                    CheckUpdates()
                End If
            Catch ex As Exception

            End Try
        End Sub

        Public Function ReadLastCheckDate(ByRef fname As String) As Date
            ' On any read or parse failure the default Date is returned, which is always far
            ' enough in the past that the check runs.
            ReadLastCheckDate = New Date
            Try
                FileOpen(8, fname, OpenMode.Input)
                Dim strOAdate As String = LineInput(8)
                ' Invariant culture keeps the decimal separator independent of the machine's
                ' locale.
                Dim OAdate As Double = Double.Parse(strOAdate, Globalization.CultureInfo.InvariantCulture)
                ReadLastCheckDate = Date.FromOADate(OAdate)
                FileClose(8)
            Catch ex As Exception

                FileClose(8)
            End Try
        End Function

        Public Sub WriteLastCheckDateFile(ByRef fname As String)
            Try
                FileClose(8)
                FileOpen(8, fname, OpenMode.Output)
                Dim OAdate As Double = Now.ToOADate
                WriteLine(8, OAdate)
                FileClose(8)
            Catch ex As Exception
                FileClose(8)
            End Try
        End Sub

        Public Sub CheckUpdates()
            Dim intAssember As Integer
            Dim strAssem As String = My.Application.Info.Version.ToString
            intAssember = ConvertAssemblyToInteger(strAssem)
            Dim webVERS As Integer = -1
            Dim BasicVers As Integer = -1
            strAssem = ""
            If Check_UpdateVersion(webVERS, BasicVers) Then
                ' A newer major version in the list takes precedence over the packed-version
                ' comparison.
                If BasicVers > My.Application.Info.Version.Major Then
                    strAssem = "New major update is available for " & MyName & vbCrLf
                    strAssem &= "Your current version is no longer supported." & vbCrLf
                    strAssem &= "Please visit www.software-vendor.example to upgrade!"
                Else
                    ' When the listed version is lower than the local one, neither branch sets a
                    ' message, so no box is shown.
                    If webVERS = intAssember Then
                        strAssem = "Your version of " & MyName & " is the latest."
                    ElseIf webVERS > intAssember Then
                        strAssem = "New update is available for your version of " & MyName & vbCrLf
                        strAssem &= "If you have a valid technical subscription your upgrade is for free." & vbCrLf
                        strAssem &= "Please visit www.software-vendor.example to upgrade!"
                    End If
                End If
                If strAssem <> "" Then MsgBox(strAssem, MsgBoxStyle.OkOnly, "Update status for: " & MyName)

            Else
            End If
        End Sub

        Public Function ConvertAssemblyToInteger(ByRef AssembVersion As String) As Integer
            Dim strVERS As String = "", TempString() As String = AssembVersion.Split(".")
            Dim n As Integer
            For n = 0 To TempString.GetUpperBound(0)
                TempString(n) = "0" & TempString(n)
                Dim l As Integer = TempString(n).Length
                TempString(n) = TempString(n).Substring(l - 2, 2)
                strVERS &= TempString(n)
            Next
            ConvertAssemblyToInteger = CInt(strVERS)
        End Function

        Public Function Check_UpdateVersion(ByRef webVERS As Integer, ByRef BasicVers As Integer) As Boolean
            Check_UpdateVersion = False
            ' BasicVers is not reset here, so it keeps the caller's value when no line matches.
            webVERS = -1
            Try
                Dim strFiletoDownload As String = "http://www.software-vendor.example/updates/UPDATELIST.txt"
                Dim fname As String = GetDeepEXDocumentsFolder() & "\" & TemporaryFilesDirectory & "updates.txt"
                Try
                    FileClose(8)
                Catch ex As Exception
                End Try
                ' An older download is deleted so a stale list is never read.
                If My.Computer.FileSystem.FileExists(fname) Then My.Computer.FileSystem.DeleteFile(fname)
                Dim downloader As New WebClient()
                downloader.DownloadFile(strFiletoDownload, fname)
                Try
                    FileOpen(8, fname, OpenMode.Input)
                Catch ex As Exception
                    FileClose(8)
                    FileOpen(8, fname, OpenMode.Input)
                End Try
                Dim line As String, StringArray() As String
                While Not EOF(8)
                    line = LineInput(8)
                    ' The match is a case-insensitive prefix and the first matching line wins.
                    ' Field 1 holds the version and field 2 the major number.
                    If line.ToUpper.StartsWith(MyName.ToUpper) Then
                        StringArray = line.Split(vbTab)
                        webVERS = ConvertAssemblyToInteger(StringArray(1))
                        BasicVers = CInt(StringArray(2))
                        ' This is reached only after both fields parse. A malformed line throws,
                        ' and the function returns False.
                        Check_UpdateVersion = True
                        Exit While
                    End If
                End While
            Catch ex As Exception
            Finally
                ' Finally releases file number 8 even when the download or parsing fails.
                Try
                    FileClose(8)
                Catch ex As Exception
                End Try
            End Try
        End Function
    End Class

End Module
End Namespace
