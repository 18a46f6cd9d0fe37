Namespace DEEPEX2014
''' <summary>
''' The start's splash screen of the full program (SplashScreenQuayWalls is the one of the
''' quay-wall and MSE-wall editions). The caller shows it and closes it.
''' </summary>
Partial Public NotInheritable Class SplashScreen2

    Private Sub SplashScreen2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.ApplicationTitle.Text = MyProgName
        Me.Version.Text = System.String.Format(Me.Version.Text, My.Application.Info.Version.Major, My.Application.Info.Version.Minor)
        Me.Copyright.Text = My.Application.Info.Copyright
    End Sub

End Class
End Namespace
