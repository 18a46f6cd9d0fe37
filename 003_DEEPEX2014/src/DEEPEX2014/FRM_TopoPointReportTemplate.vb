' Edits a topo point report template in a modal dialog: the constructor copies the object's
' settings into the controls, shows the form, and copies them back only when OK was pressed. OK
' and Cancel both just hide the form, which ends ShowDialog; OK also sets GetVals first. Imported
' images are copied into the site's _TOPOTEMPLATES folder and listed by file name.
Imports System.Windows.Forms
Namespace DEEPEX2014
Public Class FRM_TopoPointReportTemplate
    ''' <summary>
    ''' Stays False unless OK is clicked, so cancelling or closing the dialog leaves the template
    ''' untouched.
    ''' </summary>
    Public GetVals As Boolean
    Public Sub New(ByRef o As Object)

        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        UpdateFRM(o)
        Me.ShowDialog()

        If GetVals = True Then
            GetFRM(o)
        End If


    End Sub

    Private Sub BTN_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Ok.Click
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTN_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Cancel.Click
        Me.Hide()
    End Sub
    Private Sub UpdateFRM(ByRef o As TopoPointReportTemplate)

        TXT_GraphWidth.Text = o.GraphWidth
        TXT_HeaderHeight.Text = o.HeaderHeight
        TXT_Name.Text = o.Name
        TXT_ReportHeight.Text = o.ReportHeight
        TXT_ImageWidth.Text = o.ImageWidth
        CHK_IncludeLastDate.Checked = o.DisplayLastDateReading
        CHK_ShowPTS.Checked = o.ShowPTStable

        For Each s As String In o.ImagePathList
            LST_Images.Items.Add(s)
        Next

        ' GraphList holds checkbox indices, not names; an index beyond CHK_GRAPHS' item count
        ' makes SetItemChecked throw.
        For Each i As Integer In o.GraphList
            Me.CHK_GRAPHS.SetItemChecked(i, True)
        Next

    End Sub
    Private Sub GetFRM(ByRef o As TopoPointReportTemplate)

        o.GraphWidth = TXT_GraphWidth.Text
        o.HeaderHeight = TXT_HeaderHeight.Text
        o.Name = TXT_Name.Text
        o.ReportHeight = TXT_ReportHeight.Text
        o.ImageWidth = TXT_ImageWidth.Text
        o.DisplayLastDateReading = CHK_IncludeLastDate.Checked
        o.ShowPTStable = CHK_ShowPTS.Checked

        ' Both lists are cleared and rebuilt, so the template ends up matching the form's order
        ' and contents exactly.
        o.ImagePathList.Clear()

        For i As Integer = 0 To Me.LST_Images.Items.Count - 1
            o.ImagePathList.Add(LST_Images.Items(i).ToString)
        Next

        o.GraphList.Clear()
        For i As Integer = 0 To CHK_GRAPHS.Items.Count - 1
            If CHK_GRAPHS.GetItemChecked(i) Then
                o.GraphList.Add(i)
            End If
        Next


    End Sub

    Private Sub BTN_IMG_Import_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_ImportImage.Click
        OpenImages1.Filter = "Image files (*.jpg)|*jpg|Bitmaps (*.bmp)|*.bmp"
        OpenImages1.ShowDialog()
    End Sub


    Private Sub OpenImages1_Ok(ByVal sendeer As Object, ByVal e As System.EventArgs) Handles OpenImages1.FileOk
        Dim sourcePath As String
        sourcePath = OpenImages1.FileName
        Try
            Dim targetPath As String
            Dim fileName As String
            '-------------------------------
            Dim slashIndex As Integer = sourcePath.LastIndexOf("\")
            ' Takes the text after the last backslash, e.g. C:\pics\a.jpg gives slashIndex 7 and
            ' Substring(8, 5) = a.jpg; with no backslash, index -1 keeps the whole string.
            fileName = sourcePath.Substring(slashIndex + 1, sourcePath.Length - slashIndex - 1)
            targetPath = MySite.MyFileDir & "\_TOPOTEMPLATES\" & fileName
            '------------------------------
            If My.Computer.FileSystem.DirectoryExists(MySite.MyFileDir & "\_TOPOTEMPLATES\") = False Then
                My.Computer.FileSystem.CreateDirectory(MySite.MyFileDir & "\_TOPOTEMPLATES\")
            End If
            '------------------------------
            'make sure we aren't redundantly copying file over itself.
            If sourcePath <> targetPath Then
                ' Overwrites any same-named file already in the folder; if the copy or folder
                ' creation throws, the handler catches it and the name is not added.
                My.Computer.FileSystem.CopyFile(sourcePath, targetPath, True)
            End If

            'regardless we want to put the new image in the list (it might be a renamed file)

            LST_Images.Items.Add(fileName)

        Catch exp As Exception

        End Try

    End Sub

    Private Sub BTN_SelectImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_SelectImage.Click

    End Sub
End Class
End Namespace
