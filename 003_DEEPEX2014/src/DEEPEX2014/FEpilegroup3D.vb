' Holds a list of 3D pile beam elements, a slab and a flag for whether the piles are fixed, and
' sends one mesh refinement value to each pile in the list.
Namespace DEEPEX2014
Public Class FEpilegroup3D
    Friend piles As List(Of FEgenericBeam3D)
    Public slab As FEslab3D
    Public pilesarefixed As Boolean
    Public Sub New(ByVal pilesarefixed As Boolean)
        ' The list starts empty, so editMeshRefinement changes nothing until piles are added.
        Me.piles = New List(Of FEgenericBeam3D)
        Me.pilesarefixed = pilesarefixed
    End Sub

    ''' <summary>
    ''' A user mesh value overrides the refinement level. Levels 0 to 4 give 6, 8, 15, 18 or 20, and
    ''' any other level leaves the piles unchanged.
    ''' </summary>
    Friend Sub editMeshRefinement(ByRef MeshRefinement As Integer, ByVal UserMesh As Boolean, ByVal meshUser As Double)
        ' An empty list skips the loop entirely; MeshRefinement is passed ByRef but is only read
        ' here, never changed.
        For i = 0 To piles.Count - 1
            If UserMesh = True Then
                piles(i).addMeshRefinement(meshUser)
            Else
                Select Case MeshRefinement
                    Case 0
                        piles(i).addMeshRefinement(6)
                    Case 1
                        piles(i).addMeshRefinement(8)
                    Case 2
                        piles(i).addMeshRefinement(15)
                    Case 3
                        piles(i).addMeshRefinement(18)
                    Case 4
                        piles(i).addMeshRefinement(20)
                End Select
            End If
        Next
    End Sub
End Class
End Namespace
