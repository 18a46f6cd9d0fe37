Namespace DEEPEX2014
Public Class ParentSection
End Class
End Namespace
