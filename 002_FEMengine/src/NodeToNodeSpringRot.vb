' Models a two-node spring that links the horizontal, vertical and rotational degrees of freedom
' of two 2D nodes, each with its own stiffness Kx, Ky or Krz. Each stiffness couples the same
' degree of freedom of both nodes through a +k/-k pattern in a 6x6 matrix, with rows 0-2 for node
' i and rows 3-5 for node j. The force methods add K·du to the committed force Fi and keep the
' result in Fitemp, and update() then commits it. The output and restart methods write and read Fi
' as one line per element.
Imports MathNet.Numerics.LinearAlgebra.Double

Public Class NodeToNodeSpringRot
    Inherits Element


    ''' <summary>
    ''' Fi holds the last committed end-force vector, and Fitemp holds the trial vector from the
    ''' latest force calculation, which only update() copies into Fi.
    ''' </summary>
    Public Fi As New DenseMatrix(6, 1)
    Public Fitemp As New DenseMatrix(6, 1)
    Public Kx As Double
    Public Ky As Double
    Public Krz As Double
    Public Sub New(ByRef nodei As node2d, ByRef nodej As node2d, ByRef Kx As Double, ByRef Ky As Double, ByRef Krz As Double)
        MyBase.New()
        ReDim nodesId(1)
        NumDofs = 3
        NumNodes = 2
        nodesId(0) = nodei.nodeId
        nodesId(1) = nodej.nodeId
        elementType = 3
        Me.Kx = Kx
        Me.Ky = Ky
        Me.Krz = Krz


    End Sub
    ''' <summary>
    ''' Fills only the twelve spring entries of Klocal, leaves all other entries as they were passed
    ''' in, and returns Fi + Klocal·du. Example: Kx=100, du(0)=0.01 and du(3)=0.03 give
    ''' Fin(0)=Fi(0)-2 and Fin(3)=Fi(3)+2, which are equal and opposite.
    ''' </summary>
    Public Overrides Sub calculateStiffnessForce(ByRef du As DenseMatrix, ByRef Klocal As DenseMatrix, ByRef Fin As DenseMatrix)

        Klocal(0, 0) = Kx
        Klocal(0, 3) = -Kx
        Klocal(3, 0) = -Kx
        Klocal(3, 3) = Kx

        Klocal(1, 1) = Ky
        Klocal(1, 4) = -Ky
        Klocal(4, 1) = -Ky
        Klocal(4, 4) = Ky

        Klocal(2, 2) = Krz
        Klocal(2, 5) = -Krz
        Klocal(5, 2) = -Krz
        Klocal(5, 5) = Krz


        Fitemp = Fi.Add(Klocal.Multiply(du))
        ' Fin gets a clone, so it is a separate matrix from Fitemp.
        Fin = Fitemp.Clone
    End Sub
    ''' <summary>
    ''' The spring is linear, so the elastic variant gives the same stiffness and force.
    ''' </summary>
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

        Klocal(2, 2) = Krz
        Klocal(2, 5) = -Krz
        Klocal(5, 2) = -Krz
        Klocal(5, 5) = Krz

    End Sub

    ''' <summary>
    ''' Builds its own zeroed 6x6 matrix, so no stiffness storage is needed, and gives the same
    ''' force as calculateStiffnessForce.
    ''' </summary>
    Public Overrides Sub calculateForce(ByRef du As DenseMatrix, ByRef Fin As DenseMatrix)
        Dim Klocal As New DenseMatrix(6, 6)

        Klocal(0, 0) = Kx
        Klocal(0, 3) = -Kx
        Klocal(3, 0) = -Kx
        Klocal(3, 3) = Kx

        Klocal(1, 1) = Ky
        Klocal(1, 4) = -Ky
        Klocal(4, 1) = -Ky
        Klocal(4, 4) = Ky

        Klocal(2, 2) = Krz
        Klocal(2, 5) = -Krz
        Klocal(5, 2) = -Krz
        Klocal(5, 5) = Krz

        Fitemp = Fi.Add(Klocal.Multiply(du))
        Fin = Fitemp.Clone

    End Sub
    Public Overrides Sub update()
        Fi = Fitemp.Clone

    End Sub
    ''' <summary>
    ''' Writes the element number (i+1) followed by the six committed force components.
    ''' </summary>
    Public Overrides Sub getStress(outputfile, i)
        Dim stress As String = ""
        Dim A = Fi
        For xc = 1 To A.RowCount

            stress = stress & " " & A(xc - 1, 0)

        Next
        outputfile.WriteLine((i + 1) & " " & stress)
    End Sub
    Public Overrides Sub getStressStrainState(outputfile, i)
        Dim state As String = ""
        Dim A = Fi
        For xc = 1 To A.RowCount

            state = state & " " & A(xc - 1, 0)

        Next


        outputfile.WriteLine((i + 1) & " " & state)
    End Sub
    ''' <summary>
    ''' Reads a line in the layout that getStressStrainState writes: token 0 is the element number
    ''' and tokens 1-6 are the forces. A second token of "No" leaves the state unchanged. Fitemp is
    ''' also set, so an update() before any force call keeps the restored values.
    ''' </summary>
    Public Overrides Sub overwriteStressStrainState(ByRef sr As System.IO.StreamReader)

        Dim s() As String = sr.ReadLine().Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
        If Not s(1) = "No" Then
            For i = 1 To Fi.RowCount
                Fi(i - 1, 0) = CDbl(s(i))
                Fitemp(i - 1, 0) = Fi(i - 1, 0)
            Next

        End If

    End Sub


End Class
