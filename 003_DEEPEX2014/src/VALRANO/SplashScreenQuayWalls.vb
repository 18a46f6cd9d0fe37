Namespace DEEPEX2014
Partial Public NotInheritable Class SplashScreenQuayWalls
    Dim MyImg As Integer = 0

    Sub New()
        InitializeComponent()
        Me.Show()

    End Sub

    Private Sub SplashScreen2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.ApplicationTitle.Text = "QuayWalls"
        ' The label's own text is the format string, so its placeholders receive the major and
        ' minor version numbers.
        Me.Version.Text = System.String.Format(Me.Version.Text, My.Application.Info.Version.Major, My.Application.Info.Version.Minor)
        Me.Copyright.Text = My.Application.Info.Copyright
    End Sub

    Private Sub LoseFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        Try
            Me.Hide()
        Catch ex As Exception

        End Try

    End Sub
End Class
End Namespace
