Namespace DEEPEX2014
Public Module MOD_HeelBlocks
    Public Class HeelBlock
        Public Sub New()
        End Sub
        Public Sub New(a As Boolean, Optional b As Object = Nothing)
        End Sub
    End Class
End Module
End Namespace
