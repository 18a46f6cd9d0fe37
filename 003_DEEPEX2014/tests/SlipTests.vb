Imports System.Reflection
Imports DEEPEX2014

''' <summary>
''' Slips in the program's own code that gave a wrong result, each run as the program's caller
''' runs it.
''' </summary>
Public Class SlipTests

    <Fact>
    Public Sub RockBoltDrawNodesKeepTheirElevations()
        ' Bolts between (0,0,-10) and (10,0,-10), normals +Y, spacing 2: the first bolt starts
        ' at (1, 0, -10) and runs 3 + 2 along +Y. Its draw nodes are its start, fixed-start and
        ' end points, at elevation -10 (not at their Y).
        Dim itm As New ItemLineSegment(False)
        Dim nV As New MOD_RC_Slab.Node3D(0, 1, 0)
        Dim iST As Integer = 0, TB As Integer = 0, MyN As Integer = 0, nST As Integer = 1
        Dim BL = itm.GenerateRockBoltsBetweenNodesWithDirection(New MOD_RC_Slab.Node3D(0, 0, -10), New MOD_RC_Slab.Node3D(10, 0, -10), nV, nV, 2.0, iST, 3.0, 2.0, TB, MyN, nST, 0.0)
        Dim B = BL(0)
        Assert.Equal({-10.0, -10.0, -10.0}, B.DrawNodes.Select(Function(n) Math.Round(n.Z, 6)).ToArray)
        Assert.Equal(5.0, B.DrawNodes(2).Y, 6)
    End Sub

End Class
