Namespace DEEPEX2014
Public Class FEslab3D
End Class
End Namespace
