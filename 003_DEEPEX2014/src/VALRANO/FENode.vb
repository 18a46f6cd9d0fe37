' Stores one mesh node: its id, x and y coordinates, degree-of-freedom count and status flags.
Namespace DEEPEX2014
Public Class FENode
    Public id As Integer
    Public x As Double
    Public y As Double
    Public ndofs As Integer
    Public SuperStructure As Boolean = False
    Public active As Boolean = True
    Public SortValue As Double  'value to sort the node on.

    Public Sub New(ByRef id, ByRef x, ByRef y, ByRef NDOFs)
        Me.id = id
        Me.x = x
        Me.y = y
        Me.ndofs = NDOFs
    End Sub

    ''' <summary>
    ''' The copy keeps only id, coordinates and ndofs, so SuperStructure, active and SortValue
    ''' revert to their defaults.
    ''' </summary>
    Public Function copyme()
        Return New FENode(id, x, y, ndofs)
    End Function

End Class
End Namespace
