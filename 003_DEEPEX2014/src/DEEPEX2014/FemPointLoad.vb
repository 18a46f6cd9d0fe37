Namespace DEEPEX2014
''' <summary>A point load P on a 2D beam element at local distance X from its i end.</summary>
Public Class FemPointLoad
    Public X As Single
    Public P As Single
End Class
End Namespace
