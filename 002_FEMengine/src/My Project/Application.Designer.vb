Namespace My
    ' With MyType WindowsForms the compiler supplies My.MyApplication and its Sub Main; this part
    ' names the form that the application starts with.
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.FEMengine.Main
        End Sub
    End Class
End Namespace
