' Declares a class with only a parameterless constructor, which performs no work.
Namespace DEEPEX2014.DEEPEXCAV2012

    Public Class ApplicationCommands

        Public Sub New()

        End Sub

    End Class

End Namespace
