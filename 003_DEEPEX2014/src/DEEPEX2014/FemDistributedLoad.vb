Namespace DEEPEX2014
''' <summary>
''' A linearly varying load on a 2D beam element, w1 at local position x1 to w2 at x2.
''' </summary>
Public Class FemDistributedLoad
    Public x1 As Single
    Public x2 As Single
    Public w1 As Single
    Public w2 As Single
End Class
End Namespace
