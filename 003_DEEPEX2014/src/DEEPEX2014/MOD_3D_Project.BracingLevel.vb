' Declares BracingLevel as a class with no members, nested in the MOD_3D_Project module.
Namespace DEEPEX2014
Partial Module MOD_3D_Project
    Public Class BracingLevel
    End Class
End Module
End Namespace
