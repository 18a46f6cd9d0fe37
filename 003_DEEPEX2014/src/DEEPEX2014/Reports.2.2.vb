' Serves report text blocks and images from content files in a Report folder beside the
' application. getBlock looks up a bracketed, upper-cased block name in the shared files cache,
' calling loadFile first when the file is absent or reloading is on. getImage reads a block as an
' image path and tries several folders before loading the bitmap.
Imports System.IO

Namespace DEEPEX2014
Partial Module Reports
    Partial Public Class ReportContent
        Public Shared files As Dictionary(Of String, Dictionary(Of String, String)) = New Dictionary(Of String, Dictionary(Of String, String))
        ''' <summary>
        ''' When the startup path ends in "bin", its last four characters (the "\bin" segment) are
        ''' dropped, so both X\bin and X give X\Report\.
        ''' </summary>
        Public Shared fileDir As String = IIf(Application.StartupPath.EndsWith("bin"), Application.StartupPath.Substring(0, Application.StartupPath.Length - 4), Application.StartupPath) & "\Report\"
        Public Shared imageDir As String = fileDir & "Images\"
        Public Shared reloadContentsEveryTime As Boolean = True
        Public Shared enableVariableReplacement As Boolean = False
        Public Shared defaultDesignSectionIndex As Integer = 0
        Public Shared defaultStageIndex As Integer = 0

        Public Shared Function getBlock(ByRef fileName As String, ByRef blockName As String) As String
            ' With reloadContentsEveryTime at its default True, loadFile runs on every call, not
            ' only on a cache miss.
            If (Not files.ContainsKey(fileName) Or reloadContentsEveryTime) Then
                loadFile(fileName)
            End If
            If files.ContainsKey(fileName) Then
                Dim file As Dictionary(Of String, String) = files(fileName)
                ' Keys are stored as "[NAME]", so blockName "logo" matches "[LOGO]"; a missing
                ' file or block yields an empty string.
                If file.ContainsKey("[" & blockName.ToUpper() & "]") Then
                    Return file("[" & blockName.ToUpper() & "]")
                End If
            End If
            Return ""
        End Function
        Public Shared Function getImage(ByRef fileName As String, ByRef blockName As String) As System.Drawing.Bitmap
            Try
                Dim imageName As String = getBlock(fileName, blockName)
                If (imageName Is Nothing Or imageName = "") Then
                    Return Nothing
                End If

                imageName = imageName.Replace("report/image/", "Report\Images\")
                imageName = imageName.Replace("report\image\", "Report\Images\")
                Dim newName As String = imageName
                ' Candidates are tried in order: the path as written, under fileDir, under
                ' imageDir, then under the folder above fileDir. For "report/image/a.png", the
                ' rewritten "Report\Images\a.png" under fileDir gives
                ' ...\Report\Report\Images\a.png, which the next line collapses to
                ' ...\Report\Images\a.png.
                If (Not File.Exists(newName)) Then
                    newName = fileDir & imageName
                End If
                newName = newName.Replace("Report\Report\", "Report\")
                If (Not File.Exists(newName)) Then
                    newName = imageDir & imageName
                End If
                If (Not File.Exists(newName)) Then
                    newName = fileDir & "..\" & imageName
                End If
                If File.Exists(newName) Then
                    Return System.Drawing.Bitmap.FromFile(newName)
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                ' Any failure, including an unreadable image, returns Nothing, just as a missing
                ' file does.
                Return Nothing
            End Try
        End Function
    End Class
End Module
End Namespace
