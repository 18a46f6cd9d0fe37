' End codes that the hydraulic wale joints pass to getTypeAtStartEnd (start = 0, end = 1).
Namespace DEEPEX2014
Partial Module MOD_Wales3D
    Public Const hydStart As Integer = 0
    Public Const hydEnd As Integer = 1
End Module
End Namespace
