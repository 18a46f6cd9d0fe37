Namespace DEEPEX2014.CalnotoCad
''' <summary>
''' A list of points that vertex3DbinarySearch sorts and searches by position: the point at an
''' index, and the indices of all points.
''' </summary>
Public Interface vertexProvider
    Function getPointByIndex(index As Integer) As searchableByPosition
    Function getPointIndicesList() As List(Of Integer)
End Interface
End Namespace
