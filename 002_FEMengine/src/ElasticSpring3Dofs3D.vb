' Models a two-node spring with three translational DOFs per node, each axis uncoupled with its
' own stiffness. The stiffness routines fill a 6x6 matrix whose rows 0-2 belong to node i and rows
' 3-5 to node j. The force routines build a trial force Fitemp = Fi + K·du, and update commits it
' to Fi. The output routines print Fi as a line that overwriteStressStrainState can read back.
Imports MathNet.Numerics.LinearAlgebra.Double

Public Class ElasticSpring3Dofs3D
    Inherits Element
    ''' <summary>
    ''' Committed force vector; only update and overwriteStressStrainState change it.
    ''' </summary>
    Public Fi As New DenseMatrix(6, 1)
    ''' <summary>
    ''' Trial force from the latest force call, pending update.
    ''' </summary>
    Public Fitemp As New DenseMatrix(6, 1)
    Public Kx, Ky, Kz As Double
    Sub New(ByRef nodei As node2d, ByRef nodej As node2d, ByRef Kx As Double, ByRef Ky As Double, ByRef Kz As Double)
        ReDim nodesId(1)
        numdofs = 3
        numnodes = 2
        nodesId(0) = nodei.nodeId
        nodesId(1) = nodej.nodeId
        Me.Kx = Kx
        Me.Ky = Ky
        Me.Kz = Kz
    End Sub
    Overrides Sub calculateStiffnessForce(ByRef du As DenseMatrix, ByRef Klocal As DenseMatrix, ByRef Fin As DenseMatrix)
        ' Only these twelve entries are set; all others keep whatever the passed matrix holds.
        ' Each axis couples one DOF of node i with the same DOF of node j, e.g. x couples 0 and 3.
        Klocal(0, 0) = Kx
        Klocal(0, 3) = -Kx
        Klocal(3, 0) = -Kx
        Klocal(3, 3) = Kx

        Klocal(1, 1) = Ky
        Klocal(1, 4) = -Ky
        Klocal(4, 1) = -Ky
        Klocal(4, 4) = Ky

        Klocal(2, 2) = Kz
        Klocal(2, 5) = -Kz
        Klocal(5, 2) = -Kz
        Klocal(5, 5) = Kz

        ' Example: Kx=100, du(0)=0.01, du(3)=0 gives Fitemp(0)=Fi(0)+1 and Fitemp(3)=Fi(3)-1.
        Fitemp = CType((Fi.Add(Klocal.Multiply(du))), DenseMatrix)
        Fin = CType(Fitemp.Clone, DenseMatrix)
    End Sub
    Public Overrides Sub calculateStiffnessForceElastic(ByRef du As DenseMatrix, ByRef Klocal As DenseMatrix, ByRef Fin As DenseMatrix)
        calculateStiffnessForce(du, Klocal, Fin)
    End Sub
    Public Overrides Sub calculateStiffnessElastic(ByRef Klocal As DenseMatrix)
        Klocal(0, 0) = Kx
        Klocal(0, 3) = -Kx
        Klocal(3, 0) = -Kx
        Klocal(3, 3) = Kx

        Klocal(1, 1) = Ky
        Klocal(1, 4) = -Ky
        Klocal(4, 1) = -Ky
        Klocal(4, 4) = Ky

        Klocal(2, 2) = Kz
        Klocal(2, 5) = -Kz
        Klocal(5, 2) = -Kz
        Klocal(5, 5) = Kz
    End Sub
    Public Overrides Sub calculateForce(ByRef du As DenseMatrix, ByRef Fin As DenseMatrix)
        ' Uses a fresh zero matrix, so no caller matrix is needed.
        Dim Klocal As New DenseMatrix(6, 6)
        Klocal(0, 0) = Kx
        Klocal(0, 3) = -Kx
        Klocal(3, 0) = -Kx
        Klocal(3, 3) = Kx

        Klocal(1, 1) = Ky
        Klocal(1, 4) = -Ky
        Klocal(4, 1) = -Ky
        Klocal(4, 4) = Ky

        Klocal(2, 2) = Kz
        Klocal(2, 5) = -Kz
        Klocal(5, 2) = -Kz
        Klocal(5, 5) = Kz
        Fitemp = CType((Fi.Add(Klocal.Multiply(du))), DenseMatrix)
        Fin = CType(Fitemp.Clone, DenseMatrix)
    End Sub
    Overrides Sub update()
        Fi = CType(Fitemp.Clone, DenseMatrix)
    End Sub
    Overrides Sub getStress(ByVal outputfile As Object, ByVal i As Object)
        Dim output As String
        Dim row, col As Integer
        With Fi
            output = ""
            For row = 1 To .RowCount
                output = output & " " & CType(.Item(row - 1, 0), String)
            Next row
        End With
        ' Writes the one-based element number, then the six forces.
        outputfile.WriteLine(i + 1 & " " & output)
    End Sub
    Overrides Sub getStressStrainState(ByVal outputfile As Object, ByVal i As Object)
        Dim output As String
        Dim row, col As Integer
        With Fi
            output = ""
            For row = 1 To .RowCount
                output = output & " " & CType(Fi.Item(row - 1, 0), String)
            Next row
        End With
        outputfile.WriteLine(i + 1 & " " & output)
    End Sub
    Public Overrides Sub overwriteStressStrainState(ByRef sr As IO.StreamReader)
        Dim linestring As String
        Dim word() As String
        linestring = sr.ReadLine()
        word = linestring.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
        ' Reads the getStress line format: word(0), the element number, is skipped, and "No" in
        ' word(1) leaves both vectors unchanged.
        If word(1) = "No" Then
        Else
            For col = 1 To word.GetUpperBound(0)
                Fi.Item(col - 1, 0) = CDbl(word(col))
                ' Setting Fitemp too keeps a later update from overwriting the restored force.
                Fitemp.Item(col - 1, 0) = Fi.Item(col - 1, 0)
            Next col
        End If
    End Sub
End Class
