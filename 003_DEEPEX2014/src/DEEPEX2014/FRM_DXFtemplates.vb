' Keeps the tab's drawing project and the selected template in shared fields. Selecting a list
' entry sets CurFile and loads CurSettings into the property grid, where edits change that object
' directly. Remove, Save and Use all act on CurFile and CurSettings from the last selection. init
' must run first, because FillList and Use read Projects(ActiveTab).
Namespace DEEPEX2014
''' <summary>
''' Manages the DXF templates (the .dxf files in the DXFtemplates folder, each set up by a
''' ".dxf.xml" settings file beside it): add or remove a template, edit and save its settings
''' (sheet size, viewport, labels), and pick it for the drawing of the open view tab. init hands
''' in the four drawing projects and that tab; OnlySetUp lists only templates already set up.
''' </summary>
Partial Public Class FRM_DXFtemplates

    Private Projects(3) As CalnotoCad.classProject
    Private ActiveTab As Integer
    Private OnlySetUpB As Boolean
    Private CurFile As String = ""
    Private CurSettings As CalnotoCad.templateSettings

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub init(ByRef p1 As CalnotoCad.classProject, ByRef p2 As CalnotoCad.classProject, ByRef p3 As CalnotoCad.classProject, ByRef p4 As CalnotoCad.classProject, ByVal TabIndex As Integer, ByVal OnlySetUp As Boolean)
        Projects(0) = p1 : Projects(1) = p2 : Projects(2) = p3 : Projects(3) = p4
        ' The tab is clamped to 0–3 to index Projects. For example, 5 becomes 3 and -1 becomes 0.
        ActiveTab = Math.Max(0, Math.Min(TabIndex, 3))
        OnlySetUpB = OnlySetUp
        FillList()
    End Sub

    Private Function TemplateFolder() As String
        Return MOD_DesignSections.GetDeepEXDocumentsFolder() & "\" & TemporaryFilesDirectory & "DXFtemplates"
    End Function

    Private Sub FillList()
        LST.Items.Clear()
        If Projects(ActiveTab) Is Nothing Then Exit Sub
        For Each f As String In Projects(ActiveTab).getDirList("DXFtemplates", OnlySetUpB)
            LST.Items.Add(IO.Path.GetFileName(f))
        Next
        Dim cur As String = Projects(ActiveTab).settings.settingTemplateName
        For i As Integer = 0 To LST.Items.Count - 1
            ' The comparison drops the extension, because settingTemplateName stores the bare
            ' name. Setting SelectedIndex raises SelectedIndexChanged, which loads that template's
            ' settings.
            If IO.Path.GetFileNameWithoutExtension(CStr(LST.Items(i))) = cur Then LST.SelectedIndex = i
        Next
    End Sub

    Private Sub LST_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST.SelectedIndexChanged
        If LST.SelectedIndex < 0 Then Exit Sub
        CurFile = IO.Path.Combine(TemplateFolder, CStr(LST.SelectedItem))
        ' This is cleared first, so a template with no readable settings gets fresh defaults
        ' instead of the previous template's.
        CurSettings = Nothing
        Dim reader As New CalnotoCad.templateSettings
        ' The settings file is the full template name plus ".xml", for example "wall.dxf.xml" for
        ' "wall.dxf".
        If IO.File.Exists(CurFile & ".xml") Then CurSettings = reader.importFromXML(CurFile & ".xml")
        If CurSettings Is Nothing Then
            CurSettings = New CalnotoCad.templateSettings
            CurSettings.name = IO.Path.GetFileNameWithoutExtension(CurFile)
            CurSettings.assosiatedFilename = IO.Path.GetFileName(CurFile)
        End If
        PRG.SelectedObject = CurSettings
    End Sub

    Private Sub BTN_Add_Click(sender As Object, e As EventArgs) Handles BTN_Add.Click
        Using D As New OpenFileDialog
            D.Filter = "DXF files (*.dxf)|*.dxf"
            If D.ShowDialog() <> DialogResult.OK Then Exit Sub
            IO.Directory.CreateDirectory(TemplateFolder)
            Dim dest As String = IO.Path.Combine(TemplateFolder, IO.Path.GetFileName(D.FileName))
            ' A template with the same name is overwritten. Its settings file is also rewritten
            ' with defaults below, which loses any earlier edits.
            IO.File.Copy(D.FileName, dest, True)
            Dim S As New CalnotoCad.templateSettings
            S.name = IO.Path.GetFileNameWithoutExtension(dest)
            S.assosiatedFilename = IO.Path.GetFileName(dest)
            S.exportXML(dest & ".xml")
        End Using
        FillList()
    End Sub

    Private Sub BTN_Remove_Click(sender As Object, e As EventArgs) Handles BTN_Remove.Click
        If LST.SelectedIndex < 0 Then Exit Sub
        If MsgBox("Remove the template " & CStr(LST.SelectedItem) & "?", MsgBoxStyle.YesNo, MyProgName) <> MsgBoxResult.Yes Then Exit Sub
        Try
            ' If deletion fails, a message is shown, but the grid is still cleared and the list
            ' refilled.
            IO.File.Delete(CurFile)
            If IO.File.Exists(CurFile & ".xml") Then IO.File.Delete(CurFile & ".xml")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, MyProgName)
        End Try
        PRG.SelectedObject = Nothing
        FillList()
    End Sub

    Private Sub BTN_Save_Click(sender As Object, e As EventArgs) Handles BTN_Save.Click
        If CurSettings Is Nothing OrElse CurFile = "" Then Exit Sub
        ' exportXML reports failure by returning False rather than throwing.
        If Not CurSettings.exportXML(CurFile & ".xml") Then MsgBox("The template settings could not be saved.", MsgBoxStyle.Exclamation, MyProgName)
    End Sub

    Private Sub BTN_Use_Click(sender As Object, e As EventArgs) Handles BTN_Use.Click
        If LST.SelectedIndex < 0 OrElse Projects(ActiveTab) Is Nothing Then Exit Sub
        ' Saves the grid's edits first, so the chosen template is used with its current settings.
        ' The project stores only the name without extension.
        BTN_Save_Click(sender, e)
        Projects(ActiveTab).settings.settingUseTemplate = True
        Projects(ActiveTab).settings.settingTemplateName = IO.Path.GetFileNameWithoutExtension(CStr(LST.SelectedItem))
    End Sub

    Public Sub Form_loading(sender As Object, e As EventArgs) Handles Me.Load
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then VoiceOffForForm = False
    End Sub

End Class
End Namespace
