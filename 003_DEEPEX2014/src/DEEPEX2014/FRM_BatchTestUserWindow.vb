' Lists project files from a chosen folder and runs each checked one through the main window that
' hosts this panel. Browse or a typed folder sets TXT_Folder, which FillFiles reads to fill
' LST_Files. Run reads TXT_Folder again to build each path, so the folder box must still match the
' listed files. Each file is opened, then calculated, and the success and failure counts are
' totalled at the end.
Namespace DEEPEX2014
''' <summary>
''' The batch testing panel (shown in a tab of the main window): lists the project files of a
''' folder, then opens each checked file in the main window, calculates all its design sections
''' and logs the outcome and the time taken.
''' </summary>
Partial Public Class FRM_BatchTestUserWindow

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The quay-only flag is tested first, so if both version flags were set the pattern would be
    ''' "*.QUAY".
    ''' </summary>
    Private Function FilePattern() As String
        If VersionIsQuayWallOnly Then Return "*.QUAY"
        If VersionIsMSEWALLOnly Then Return "*.RETEX"
        Return "*.DEEP"
    End Function

    Private Sub BTN_Browse_Click(sender As Object, e As EventArgs) Handles BTN_Browse.Click
        Using D As New FolderBrowserDialog
            If TXT_Folder.Text <> "" Then D.SelectedPath = TXT_Folder.Text
            If D.ShowDialog() <> DialogResult.OK Then Exit Sub
            TXT_Folder.Text = D.SelectedPath
        End Using
        FillFiles()
    End Sub

    Private Sub FillFiles()
        LST_Files.Items.Clear()
        If Not IO.Directory.Exists(TXT_Folder.Text) Then Exit Sub
        For Each f As String In IO.Directory.GetFiles(TXT_Folder.Text, FilePattern)
            ' Passing True adds each file already checked, so by default Run processes every file
            ' listed.
            LST_Files.Items.Add(IO.Path.GetFileName(f), True)
        Next
    End Sub

    Private Sub BTN_Run_Click(sender As Object, e As EventArgs) Handles BTN_Run.Click
        ' FindForm gives the top-level form holding this panel. Only the main window has OpenAFile
        ' and CalculateAllT_FromDEEP.
        Dim Main As DeepMainElegant = TryCast(Me.FindForm(), DeepMainElegant)
        If Main Is Nothing Then
            TXT_Log.AppendText("The batch test runs from the main window only." & vbCrLf)
            Exit Sub
        End If
        Dim nOK As Integer = 0, nFail As Integer = 0
        For Each item As Object In LST_Files.CheckedItems
            Dim path As String = IO.Path.Combine(TXT_Folder.Text, CStr(item))
            ' The time covers both opening and calculating. For example, 12.34 s is logged as
            ' "12.3 s".
            Dim t0 As DateTime = DateTime.Now
            ' An exception in either step counts that file as failed and logs its message, and the
            ' loop goes on to the next file.
            Try
                Main.OpenAFile(path, True)
                Main.CalculateAllT_FromDEEP()
                nOK += 1
                TXT_Log.AppendText(CStr(item) & ": calculated in " & Math.Round((DateTime.Now - t0).TotalSeconds, 1) & " s" & vbCrLf)
            Catch ex As Exception
                nFail += 1
                TXT_Log.AppendText(CStr(item) & ": FAILED - " & ex.Message & vbCrLf)
            End Try
            ' Lets the log repaint between files during what is otherwise one long click handler.
            Application.DoEvents()
        Next
        TXT_Log.AppendText("Done: " & nOK & " calculated, " & nFail & " failed." & vbCrLf)
    End Sub

End Class
End Namespace
