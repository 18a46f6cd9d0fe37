' Defines a borehole type that holds a public list of integers, which starts empty.
Imports dxSectionTriangulator

Namespace DEEPEX2014
Public Class BoreholeGEO3D
    Public SoilIndexes As New List(Of Integer)
    Friend Sub New(ByRef boring As Boring)
    End Sub
End Class
End Namespace
