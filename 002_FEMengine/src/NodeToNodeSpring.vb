' Models a two-node spring with separate stiffnesses Kx and Ky along local axes that are turned by
' the angle theta from the global axes. The constructor builds the rotation matrix T once, and
' every stiffness call rotates the local diagonal spring matrix into global axes as T^T·K·T.
' Forces grow by increments: each trial call sets Fitemp = Fi + K·du from the committed force Fi,
' and update() commits it. The state writers put out the four components of Fi, and
' overwriteStressStrainState reads that same layout back.
Imports MathNet.Numerics.LinearAlgebra.Double

Public Class NodeToNodeSpring
    Inherits Element
    Public Fi As New DenseMatrix(4, 1)
    Public Fitemp As New DenseMatrix(4, 1)
    ''' <summary>
    ''' Block-diagonal rotation, with one 2x2 block per node, so both nodes share the same local
    ''' axes.
    ''' </summary>
    Private T As New DenseMatrix(4, 4)
    Public Kx, Ky, c, s As Double

    Public Sub New(ByRef nodei As node2d, ByRef nodej As node2d, ByRef Kx As Double, ByRef Ky As Double, Optional ByRef theta As Double = 0)

        ReDim nodesId(1)

        NumDofs = 2
        NumNodes = 2

        nodesId(0) = nodei.nodeId
        nodesId(1) = nodej.nodeId

        elementType = 3
        Me.Kx = Kx
        Me.Ky = Ky

        ' With theta = 0, c = 1 and s = 0, so T is the identity and K is used unchanged; with
        ' theta = π/2, global x gets Ky and global y gets Kx.
        c = Math.Cos(theta)
        s = Math.Sin(theta)

        T(0, 0) = c
        T(0, 1) = s
        T(1, 1) = c
        T(1, 0) = -s

        T(2, 2) = c
        T(2, 3) = s
        T(3, 3) = c
        T(3, 2) = -s
    End Sub
    Public Overrides Sub calculateStiffnessForce(ByRef du As DenseMatrix, ByRef Klocal As DenseMatrix, ByRef Fin As DenseMatrix)
        Klocal(0, 0) = Kx
        Klocal(0, 2) = -Kx
        Klocal(2, 0) = -Kx
        Klocal(2, 2) = Kx

        Klocal(1, 1) = Ky
        Klocal(1, 3) = -Ky
        Klocal(3, 1) = -Ky
        Klocal(3, 3) = Ky

        ' Klocal is rebound to the rotated product, so the caller's reference points to a new
        ' matrix, not the one it passed in.
        Klocal = T.TransposeThisAndMultiply(Klocal.Multiply(T))

        ' Fi is the force from the last update(); Fitemp only becomes the committed force when
        ' update() is called.
        Fitemp = Fi.Add(Klocal.Multiply(du))
        Fin = Fitemp.Clone
    End Sub
    Public Overrides Sub calculateStiffnessForceElastic(ByRef du As DenseMatrix, ByRef Klocal As DenseMatrix, ByRef Fin As DenseMatrix)
        calculateStiffnessForce(du, Klocal, Fin)
    End Sub
    Public Overrides Sub calculateStiffnessElastic(ByRef Klocal As DenseMatrix)
        Klocal(0, 0) = Kx
        Klocal(0, 2) = -Kx
        Klocal(2, 0) = -Kx
        Klocal(2, 2) = Kx

        Klocal(1, 1) = Ky
        Klocal(1, 3) = -Ky
        Klocal(3, 1) = -Ky
        Klocal(3, 3) = Ky

        Klocal = T.TransposeThisAndMultiply(Klocal.Multiply(T))

    End Sub
    Public Overrides Sub calculateForce(ByRef du As DenseMatrix, ByRef Fin As DenseMatrix)
        Dim Klocal As New DenseMatrix(4, 4)
        Klocal(0, 0) = Kx
        Klocal(0, 2) = -Kx
        Klocal(2, 0) = -Kx
        Klocal(2, 2) = Kx

        Klocal(1, 1) = Ky
        Klocal(1, 3) = -Ky
        Klocal(3, 1) = -Ky
        Klocal(3, 3) = Ky

        Klocal = T.TransposeThisAndMultiply(Klocal.Multiply(T))

        Fitemp = Fi.Add(Klocal.Multiply(du))
        Fin = Fitemp.Clone
    End Sub
    Public Overrides Sub update()
        ' Commits the trial force, so the next increment starts from it; without this call every
        ' trial restarts from the old Fi.
        Fi = Fitemp.Clone
    End Sub
    Public Overrides Sub getStress(outputfile, i)
        Dim forces As DenseMatrix = Fi
        Dim text As String = ""
        For j As Integer = 1 To forces.RowCount
            text += " " & forces(j - 1, 0)
        Next
        outputfile.WriteLine(i + 1 & " " & text)
    End Sub
    Public Overrides Sub getStressStrainState(outputfile, i)
        Dim text As String = ""
        For j As Integer = 1 To Fi.RowCount
            text += " " & Fi(j - 1, 0)
        Next
        outputfile.WriteLine(i + 1 & " " & text)
    End Sub
    Public Overrides Sub overwriteStressStrainState(ByRef sr As System.IO.StreamReader)
        ' Token 0 is the element number written by getStressStrainState and is skipped; tokens
        ' 1..4 are the force components.
        Dim splittedLine() As String = sr.ReadLine().Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)

        If splittedLine(1) <> "No" Then
            For i As Integer = 1 To Fi.RowCount
                ' Relies on implicit String-to-Double conversion, and it also syncs Fitemp so a
                ' later update() doesn't undo the loaded value.
                Fi(i - 1, 0) = splittedLine(i)
                Fitemp(i - 1, 0) = Fi(i - 1, 0)
            Next
        End If
    End Sub
End Class
