Namespace DEEPEX2014
Friend Class UserDefinedLining
    Inherits LiningSection
    Friend Sub New()
    End Sub
    Friend Sub New(ByVal name As String)
    End Sub
End Class
Friend Class steelRibClassLining
    Inherits LiningSection
    Friend Sub New()
    End Sub
    Friend Sub New(ByVal name As String)
    End Sub
End Class
End Namespace
