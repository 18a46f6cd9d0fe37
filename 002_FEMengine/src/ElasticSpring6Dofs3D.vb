''' <summary>
''' This class models a 3D elastic spring element with 6 Dofs, frame element use CBM
''' </summary>
Public Class ElasticSpring6Dofs3D 'Link element
    Inherits Element
    ''' <summary>
    ''' Committed internal force vector with 12 rows. Rows 0–5 belong to node i and rows 6–11 to
    ''' node j. Only update and overwriteStressStrainState change it, so it holds the force at the
    ''' last accepted state.
    ''' </summary>
    Public Fi As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix = New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(12, 1)
    ''' <summary>
    ''' Trial force set by calculateStiffnessForce or calculateForce. It becomes Fi only when update
    ''' is called, so a rejected trial is simply overwritten by the next calculation.
    ''' </summary>
    Public Fitemp As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix = New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(12, 1)
    ''' <summary>
    ''' Three translational stiffnesses followed by three rotational ones. Each couples DOF k of
    ''' node i with DOF k+6 of node j and nothing else.
    ''' </summary>
    Public Kx As Double
    Public Ky As Double
    Public Kz As Double
    Public krx As Double
    Public kry As Double
    Public krz As Double
    Public Sub New(ByRef nodei As node2d, ByRef nodej As node2d, ByRef Kx As Double, ByRef Ky As Double, ByRef Kz As Double, ByRef Krx As Double, ByRef Kry As Double, ByRef Krz As Double)
        'constructor
        nodesId = New Integer(1) {} 'node i, node j
        ' Six DOFs per node give the 12 rows used by Fi and the 12x12 stiffness pattern below.
        numDofs = 6
        numNodes = 2 'Number of nodes
        nodesId(0) = nodei.nodeId
        nodesId(1) = nodej.nodeId
        Me.Kx = Kx
        Me.Ky = Ky
        Me.Kz = Kz
        Me.krx = Krx
        Me.kry = Kry
        Me.krz = Krz
    End Sub
#Region "Simulation"
    ''' <summary>
    ''' Computes the stiffness matrix and internal force vector using CBM
    ''' </summary>
    ''' <param name="du">Displacement increment</param>
    ''' <param name="Klocal">Stiffness Matrix</param>
    ''' <param name="Fin">Internal force vector</param>
    Public Overrides Sub calculateStiffnessForce(ByRef du As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix, ByRef Klocal As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix, ByRef Fin As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix)
        'Stiffness matrix
        Klocal(0, 0) = Me.Kx : Klocal(0, 6) = -Me.Kx : Klocal(6, 0) = -Me.Kx : Klocal(6, 6) = Me.Kx
        ' Like the line above, each line writes the block [k, −k; −k, k] for one DOF pair (k,
        ' k+6). Only these 24 entries are written, so every other entry of Klocal keeps what the
        ' caller put there. No rotation is applied, so each stiffness acts along the axis in which
        ' du is expressed.
        Klocal(1, 1) = Me.Ky : Klocal(1, 7) = -Me.Ky : Klocal(7, 1) = -Me.Ky : Klocal(7, 7) = Me.Ky
        Klocal(2, 2) = Me.Kz : Klocal(2, 8) = -Me.Kz : Klocal(8, 2) = -Me.Kz : Klocal(8, 8) = Me.Kz
        Klocal(3, 3) = Me.krx : Klocal(3, 9) = -Me.krx : Klocal(9, 3) = -Me.krx : Klocal(9, 9) = Me.krx
        Klocal(4, 4) = Me.kry : Klocal(4, 10) = -Me.kry : Klocal(10, 4) = -Me.kry : Klocal(10, 10) = Me.kry
        Klocal(5, 5) = Me.krz : Klocal(5, 11) = -Me.krz : Klocal(11, 5) = -Me.krz : Klocal(11, 11) = Me.krz
        ' The force is incremental: the committed Fi plus K times the increment du. For example,
        ' Kx = 1000, du(0) = 0.001 and du(6) = 0 add +1 to row 0 and −1 to row 6.
        Fitemp = Fi.Add(Klocal.Multiply(du))
        Fin = Fitemp.Clone
    End Sub
    ''' <summary>
    ''' The spring is linear, so the elastic variant is identical to the tangent one.
    ''' </summary>
    Public Overrides Sub calculateStiffnessForceElastic(ByRef du As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix, ByRef Klocal As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix, ByRef Fin As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix)
        calculateStiffnessForce(du, Klocal, Fin)
    End Sub
    ''' <summary>
    ''' Writes the same 24 entries as calculateStiffnessForce, without computing a force or touching
    ''' Fitemp.
    ''' </summary>
    Public Overrides Sub calculateStiffnessElastic(ByRef Klocal As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix)
        Klocal(0, 0) = Me.Kx : Klocal(0, 6) = -Me.Kx : Klocal(6, 0) = -Me.Kx : Klocal(6, 6) = Me.Kx
        Klocal(1, 1) = Me.Ky : Klocal(1, 7) = -Me.Ky : Klocal(7, 1) = -Me.Ky : Klocal(7, 7) = Me.Ky
        Klocal(2, 2) = Me.Kz : Klocal(2, 8) = -Me.Kz : Klocal(8, 2) = -Me.Kz : Klocal(8, 8) = Me.Kz
        Klocal(3, 3) = Me.krx : Klocal(3, 9) = -Me.krx : Klocal(9, 3) = -Me.krx : Klocal(9, 9) = Me.krx
        Klocal(4, 4) = Me.kry : Klocal(4, 10) = -Me.kry : Klocal(10, 4) = -Me.kry : Klocal(10, 10) = Me.kry
        Klocal(5, 5) = Me.krz : Klocal(5, 11) = -Me.krz : Klocal(11, 5) = -Me.krz : Klocal(11, 11) = Me.krz
    End Sub

    Public Overrides Sub calculateForce(ByRef du As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix, ByRef Fin As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix)
        ' Starts from a fresh zero matrix, so here the entries outside the spring pattern are zero
        ' whatever the caller holds.
        Dim Klocal As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(12, 12)
        'Stiffness matrix
        Klocal(0, 0) = Me.Kx : Klocal(0, 6) = -Me.Kx : Klocal(6, 0) = -Me.Kx : Klocal(6, 6) = Me.Kx
        Klocal(1, 1) = Me.Ky : Klocal(1, 7) = -Me.Ky : Klocal(7, 1) = -Me.Ky : Klocal(7, 7) = Me.Ky
        Klocal(2, 2) = Me.Kz : Klocal(2, 8) = -Me.Kz : Klocal(8, 2) = -Me.Kz : Klocal(8, 8) = Me.Kz
        Klocal(3, 3) = Me.krx : Klocal(3, 9) = -Me.krx : Klocal(9, 3) = -Me.krx : Klocal(9, 9) = Me.krx
        Klocal(4, 4) = Me.kry : Klocal(4, 10) = -Me.kry : Klocal(10, 4) = -Me.kry : Klocal(10, 10) = Me.kry
        Klocal(5, 5) = Me.krz : Klocal(5, 11) = -Me.krz : Klocal(11, 5) = -Me.krz : Klocal(11, 11) = Me.krz
        Fitemp = Fi.Add(Klocal.Multiply(du))
        Fin = Fitemp.Clone
    End Sub
    Public Overrides Sub update()
        ' Commits the trial force; without this call the next increment would start again from the
        ' old Fi.
        Me.Fi = Me.Fitemp.Clone
    End Sub
#End Region
#Region "Outputs"
    Public Overrides Sub getStress(ByVal outputfile As Object, ByVal i As Object) 'Outputting reactions
        ' The reactions written are the committed 12 nodal forces in DOF order, with no
        ' transformation.
        Dim reactions As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix = Fi
        Dim str As String = ""
        For ir = 1 To reactions.RowCount
            str += " " & reactions(ir - 1, 0)
        Next
        ' outputfile is late-bound, so any object with a WriteLine method works. The record is the
        ' 1-based element number followed by the values.
        outputfile.WriteLine(i + 1 & " " & str)
    End Sub
    ''' <summary>
    ''' Writes the same record as getStress, which is the layout overwriteStressStrainState reads
    ''' back.
    ''' </summary>
    Public Overrides Sub getStressStrainState(ByVal outputfile As Object, ByVal i As Object)

        Dim str As String = ""
        For ir = 1 To Me.Fi.RowCount
            str += " " & Me.Fi(ir - 1, 0)
        Next
        outputfile.WriteLine(i + 1 & " " & str)
    End Sub
    Public Overrides Sub overwriteStressStrainState(ByRef sr As System.IO.StreamReader)
        ' Tokens are split on spaces and tabs with empties removed, so token 0 is the element
        ' number and the force values start at token 1.
        Dim str() As String = sr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
        ' A second token of "No" marks a line with no stored state, and Fi and Fitemp are left
        ' unchanged.
        If str(1) <> "No" Then
            ' Every token after the number goes to the next row, so the line must hold at most 12
            ' values. Each string is converted to Double on assignment.
            For ir = 1 To str.GetUpperBound(0)
                Me.Fi(ir - 1, 0) = str(ir)
                ' Copying into Fitemp as well means a later update keeps the restored force
                ' instead of an old trial value.
                Me.Fitemp(ir - 1, 0) = Me.Fi(ir - 1, 0)
            Next
        End If
    End Sub
#End Region

End Class
