Namespace DEEPEX2014
Public Class FRM_TopoConnectionOptions
    Public GetVals As Boolean
    Public NewFileIsImported As Boolean


    ''' <summary>
    ''' Shows the dialog modally from the constructor and copies values back into o only after OK,
    ''' so the caller reads the result from o once New returns.
    ''' </summary>
    Friend Sub New(ByRef o As MOD_3D_Project.TopoPointSourceOptions)

        ' This call is required by the designer.
        InitializeComponent()

        Call UpdateFRM(o)
        Call ShowDialog()

        If GetVals = True Then
            Call GetFRM(o)
        End If
    End Sub

    Private Sub CBX_ConnectionOpt_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_ConnectionOpt.SelectedIndexChanged
        'Handles comboboxes to show panels for different file name options
        Dim showFileNameOpts As Boolean
        Dim showExtOnly As Boolean
        Dim showPath As Boolean
        Select Case CBX_ConnectionOpt.SelectedIndex
            Case 0
                PAN_FILEOPTS.Visible = False
            Case 1
                PAN_FILEOPTS.Visible = True
                'File in same directory with same base name but different extension
                showExtOnly = True
            Case 2
                PAN_FILEOPTS.Visible = True
                'File in same directory with different name and extension
                showFileNameOpts = True
            Case 3
                PAN_FILEOPTS.Visible = True
                'File in user defined directory
                showPath = True
        End Select
        PAN_EXT.Visible = showExtOnly
        PAN_FILENAME.Visible = showFileNameOpts
        PAN_FULLFILEPATH.Visible = showPath
    End Sub
    Private Sub UpdateFRM(ByRef o As MOD_3D_Project.TopoPointSourceOptions)
        ' Combo indices are stored directly as option values, so item order must match them.
        ' Setting ConnectionType also raises SelectedIndexChanged, which shows the matching panel.
        CBX_SaveOptions.SelectedIndex = o.SaveOptions
        CBX_ConnectionOpt.SelectedIndex = o.FileSourceOptions.ConnectionType
        TXT_FileEXT.Text = o.FileSourceOptions.Extension
        TXT_FileName.Text = o.FileSourceOptions.FileName
        TXT_FullFilePath.Text = o.FileSourceOptions.FullFilePath

    End Sub
    Private Sub GetFRM(ByRef o As MOD_3D_Project.TopoPointSourceOptions)
        o.SaveOptions = CBX_SaveOptions.SelectedIndex
        o.FileSourceOptions.ConnectionType = CBX_ConnectionOpt.SelectedIndex
        o.FileSourceOptions.Extension = TXT_FileEXT.Text
        o.FileSourceOptions.FileName = TXT_FileName.Text
        o.FileSourceOptions.FullFilePath = TXT_FullFilePath.Text

    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        ' GetVals must be set before Hide ends ShowDialog.
        GetVals = True
        Call Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Call Hide()
    End Sub

    Private Sub BTN_ImportFile_Click(sender As Object, e As EventArgs) Handles BTN_ImportFile.Click
        Dim opf As New OpenFileDialog
        Dim path As String
        Dim fname As String
        Dim ext As String

        opf.Title = "Select new topo file to import"
        If opf.ShowDialog = Windows.Forms.DialogResult.OK Then
            path = opf.FileName
            TXT_FullFilePath.Text = path

            Dim LastSlash As Integer = path.LastIndexOf("\")

            'Get start to last "." so we can find the extension
            Dim PeriodIndex As Integer = path.LastIndexOf(".")
            ' Worked example: "C:\a\b.txt" has length 10 and its last period at 6, so extLen is 3
            ' and ext is "txt".
            Dim extLen As Integer = path.Length - PeriodIndex - 1
            If PeriodIndex > LastSlash Then
                ext = path.Substring(PeriodIndex + 1, extLen)
            Else
                ext = ""
            End If
            TXT_FileEXT.Text = ext

            'Get file name
            fname = path.Substring(LastSlash + 1, path.Length - LastSlash - 1)
            TXT_FileName.Text = fname

            CBX_SaveOptions.SelectedIndex = 0 'save topo info in its own file.
            ' This raises SelectedIndexChanged, which shows the file name panel.
            CBX_ConnectionOpt.SelectedIndex = 2 'file in same directory with different name and extension
            Me.NewFileIsImported = True

        End If
        opf.Dispose()

    End Sub
End Class
End Namespace
