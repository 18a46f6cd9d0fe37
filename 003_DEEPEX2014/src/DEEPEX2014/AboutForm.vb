Namespace DEEPEX2014
''' <summary>
''' The About dialog. The constructor shows it modally; n (the Tag of the button that opened it)
''' selects the page shown first: 0 the program, 1 the system it runs on.
''' </summary>
Partial Public Class AboutForm

    Public Sub New(ByVal n As Integer)
        InitializeComponent()
        Me.Text = "About " & MyProgName
        TXT_About.Text = MyProgName & vbCrLf &
            "Version " & My.Application.Info.Version.ToString & vbCrLf &
            My.Application.Info.Copyright & vbCrLf & vbCrLf & My.Application.Info.Description
        TXT_System.Text = "Operating system: " & Environment.OSVersion.ToString & vbCrLf &
            "Runtime: " & Environment.Version.ToString & vbCrLf &
            "64-bit process: " & Environment.Is64BitProcess.ToString & vbCrLf &
            "Program folder: " & My.Application.Info.DirectoryPath
        TAB.SelectedIndex = Math.Max(0, Math.Min(n, TAB.TabCount - 1))
        Me.ShowDialog()
    End Sub

End Class
End Namespace
