Imports DEEPEX2014

''' <summary>
''' A design section's material changes when the project's materials are reordered or removed.
''' </summary>
Public Class MaterialReorderTests

    <Fact>
    Public Sub ReorderedSteelsRemapEachChangeOnceAndDropTheRemovedOnes()
        ' New steel 0 is old steel 1 and new steel 1 is old steel 0. The change on old steel 0 moves
        ' to 1; the change on old steel 5, which is gone, is removed.
        Dim M As New List(Of MOD_Materials.MaterialChange) From {
            New MOD_Materials.MaterialChange("A", 1, 0, 0, 100),
            New MOD_Materials.MaterialChange("B", 1, 0, 5, 200)}
        Dim MS = {1, 0}, MC = {0}, MR = {0}, MU = {0}

        M(0).PassMaterialChanges_ToMaterialChanges(M, MS, MC, MR, MU)

        Assert.Equal(1, M.Count)
        Assert.Equal("A", M(0).ID)
        Assert.Equal(1, M(0).MatIndex)
    End Sub

End Class
