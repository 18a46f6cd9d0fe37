' Holds a linear triangle as three node indices; the load, material and element ids are set after
' construction.
Namespace DEEPEX2014
Public Class FElinearTriangle
    Public N1 As Integer
    Public N2 As Integer
    Public N3 As Integer
    Public wx As Double
    Public wy As Double
    Public matId As Integer
    Public eleId As Integer
    Public Sub New(N1, N2, N3)
        Me.N1 = N1
        Me.N2 = N2
        Me.N3 = N3
    End Sub
End Class
End Namespace
