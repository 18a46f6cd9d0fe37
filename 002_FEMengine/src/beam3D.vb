' Models a two-node 3D frame element with six degrees of freedom per node, using MathNet dense
' matrices. The constructor works out the length and a 12x12 rotation matrix T from the node
' coordinates and a roll angle. It then fills a lumped mass matrix and a Rayleigh damping matrix.
' Each stiffness routine rebuilds the local stiffness and rotates it as T^T K T. The force
' routines add K times the displacement increment to the committed force Fi and store the sum as
' the trial Fitemp, which update() commits later; Fi is also the state written to and read back
' from text files.
Imports MathNet.Numerics.LinearAlgebra.Double

Public Class beam3D
    Inherits Element

    ''' <summary>
    ''' Committed nodal force vector, with rows 0-5 for node i and rows 6-11 for node j. Within this
    ''' class it is set only by update() and overwriteStressStrainState.
    ''' </summary>
    Public Fi As New DenseMatrix(12, 1)
    ''' <summary>
    ''' Trial force from the last calculate call. It becomes Fi only when update() runs, so repeated
    ''' calls within one step all start again from the same Fi.
    ''' </summary>
    Public Fitemp As New DenseMatrix(12, 1)

    ''' <summary>
    ''' Rotation from global to local axes: the same 3x3 direction block is repeated four times on
    ''' the diagonal, once for the translations and once for the rotations at each node. It is set
    ''' only in the constructor.
    ''' </summary>
    Dim T As New DenseMatrix(12, 12)

    Public E As Double
    Public G As Double
    Public A As Double
    Public Iy As Double
    Public Iz As Double
    Public J As Double
    ''' <summary>
    ''' Multiplies only the two torsional diagonal terms. Example with GJ/L=1: the torsion block
    ''' becomes [[1.001,-1],[-1,1.001]], with determinant 0.002001 instead of 0. The cost is a small
    ''' resistance of 0.001*GJ/L when both ends twist by the same angle.
    ''' </summary>
    Public Tfix As Double = 1.001

    Public L As Double
    Private rho As Double
    ''' <summary>
    ''' Only the translational diagonal is filled, so rotational inertia stays zero.
    ''' </summary>
    Private M(11, 11) As Double         ' Mass matrix
    ''' <summary>
    ''' Stays zero unless a Rayleigh coefficient is positive when InitializeRayleighDamping runs.
    ''' </summary>
    Private C(11, 11) As Double         ' Damping matrix

    Private rayleigh_Mass As Double = 0.0      ' Rayleigh mass proportional global coefficient
    Private rayleigh_Stiff As Double = 0.0     ' Rayleigh stiffness proportional global coefficient

    ''' <summary>
    ''' Only the node ids are kept. The coordinates are read once here for L and T, so moving a node
    ''' later does not update them.
    ''' </summary>
    Sub New(ByRef nodei As node2d, ByRef nodej As node2d, Eyoung As Double, G As Double, A As Double,
            Iy As Double, Iz As Double, J As Double, thetarot As Double, rho As Double)

        MyBase.New()

        hasDistributedLoad = False
        ReDim nodesId(1)
        NumDofs = 6
        NumNodes = 2
        E = Eyoung
        Me.A = A
        Me.G = G
        Me.Iy = Iy
        Me.Iz = Iz
        Me.J = J
        Me.rho = rho

        nodesId(0) = nodei.nodeId
        nodesId(1) = nodej.nodeId

        ' Coincident nodes give L=0, and every stiffness term divides by L.
        L = Math.Sqrt((nodei.x - nodej.x) ^ 2 + (nodei.y - nodej.y) ^ 2 + (nodei.z - nodej.z) ^ 2)

        elementType = 2

        ' Rotation anticlock wise over z-axis

        Dim alpha As Double = thetarot

        ' Unit direction cosines of the local x axis, pointing from node i to node j.
        Dim cx As Double = (nodej.x - nodei.x) / L / 1.0
        Dim cy As Double = (nodej.y - nodei.y) / L / 1.0
        Dim cz As Double = (nodej.z - nodei.z) / L / 1.0
        ' Length of the axis projected onto the global x-z plane. It is zero only when the element
        ' is parallel to global y; the general formulas divide by it, so that case gets its own
        ' branches.
        Dim toll As Double = Math.Sqrt(cx ^ 2 + cz ^ 2)

        ' Example with alpha 0: an element along global z (cx=0, cy=0, cz=1, toll=1) gets rows
        ' (0,0,1), (0,1,0), (-1,0,0), and an element along global x gets the identity.
        If (toll <> 0) Then

            For i = 0 To 3
                T(0 + i * 3, 0 + i * 3) = cx
                T(0 + i * 3, 1 + i * 3) = cy
                T(0 + i * 3, 2 + i * 3) = cz

                T(1 + i * 3, 0 + i * 3) = (-cx * cy * Math.Cos(alpha) - cz * Math.Sin(alpha)) / toll
                T(1 + i * 3, 1 + i * 3) = toll * Math.Cos(alpha)
                T(1 + i * 3, 2 + i * 3) = (-cy * cz * Math.Cos(alpha) + cx * Math.Sin(alpha)) / toll

                T(2 + i * 3, 0 + i * 3) = (cx * cy * Math.Sin(alpha) - cz * Math.Cos(alpha)) / toll
                T(2 + i * 3, 1 + i * 3) = -toll * Math.Sin(alpha)
                T(2 + i * 3, 2 + i * 3) = (cy * cz * Math.Sin(alpha) + cx * Math.Cos(alpha)) / toll
            Next


        ElseIf (cy > 0) Then
            ' Element pointing along +y: local x is global y. With alpha 0 the rows are (0,1,0),
            ' (-1,0,0), (0,0,1).
            For i = 0 To 3
                T(0 + i * 3, 0 + i * 3) = 0.0
                T(0 + i * 3, 1 + i * 3) = 1.0
                T(0 + i * 3, 2 + i * 3) = 0.0

                T(1 + i * 3, 0 + i * 3) = -Math.Cos(alpha)
                T(1 + i * 3, 1 + i * 3) = 0.0
                T(1 + i * 3, 2 + i * 3) = Math.Sin(alpha)

                T(2 + i * 3, 0 + i * 3) = Math.Sin(alpha)
                T(2 + i * 3, 1 + i * 3) = 0.0
                T(2 + i * 3, 2 + i * 3) = Math.Cos(alpha)
            Next

        ElseIf (cy < 0) Then
            ' Element pointing along -y: local x is minus global y, and the x column of the other
            ' two rows flips sign compared with the +y case.
            For i = 0 To 3
                T(0 + i * 3, 0 + i * 3) = 0.0
                T(0 + i * 3, 1 + i * 3) = -1.0
                T(0 + i * 3, 2 + i * 3) = 0.0

                T(1 + i * 3, 0 + i * 3) = Math.Cos(alpha)
                T(1 + i * 3, 1 + i * 3) = 0.0
                T(1 + i * 3, 2 + i * 3) = Math.Sin(alpha)

                T(2 + i * 3, 0 + i * 3) = -Math.Sin(alpha)
                T(2 + i * 3, 1 + i * 3) = 0.0
                T(2 + i * 3, 2 + i * 3) = Math.Cos(alpha)
            Next

        End If

        ' end rotation matrix

        InitializeMassMatrix(L)
        ' Must run after InitializeMassMatrix, because the mass-proportional part reads M.
        InitializeRayleighDamping()

    End Sub

    ''' <summary>
    ''' Gives each translational DOF of each node rho*length/2. The three terms per node are equal,
    ''' so rotating by T leaves them unchanged, and the local matrix also holds in global axes.
    ''' </summary>
    Sub InitializeMassMatrix(ByRef length As Double)
        ' Lumped Mass Matrix ( 12 x 12 )
        ' Ex. Typical Prismatic Beam includes the moments of inertia Ixx,.  Should also be included
        ' for consistent and semi-consistent mass matries
        M(0, 0) = rho * length / 2.0             ' Translational Mass Terms (DOF 1,2,3,7,8,9)
        M(1, 1) = rho * length / 2.0
        M(2, 2) = rho * length / 2.0
        M(6, 6) = rho * length / 2.0             ' (Translational Terms identical)
        M(7, 7) = rho * length / 2.0
        M(8, 8) = rho * length / 2.0
    End Sub
    ''' <summary>
    ''' Adds rayleigh_Stiff times the elastic stiffness and rayleigh_Mass times M into C. Field
    ''' initializers set both coefficients to 0.0 before the constructor calls this, so neither
    ''' branch runs there and C stays zero.
    ''' </summary>
    Sub InitializeRayleighDamping()
        ' Consider mass and stiffness proportional damping
        If (rayleigh_Stiff > 0) Then
            ' Rayleigh Stiffness Proportional Constant > zero
            ' Calculate element (local) linear stiffness matrix for Rayleigh Stiffness Proportional part
            Dim Ke As DenseMatrix = DenseMatrix.Create(11, 11, 0)
            ' calculateStiffnessElastic returns the stiffness already rotated into global axes
            ' through T.
            calculateStiffnessElastic(Ke)
            For i = 0 To 11
                For j As Integer = 0 To 11
                    C(i, j) += rayleigh_Stiff * Ke(i, j)
                Next
            Next
        End If

        If (rayleigh_Mass > 0) Then
            ' Rayleigh Mass Proportional Constant > zero
            ' Calculate element (local) linear mass matrix for Rayleigh Mass Proportional part
            For i = 0 To 11
                For j As Integer = 0 To 11
                    C(i, j) += rayleigh_Mass * M(i, j)
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Only nonzero terms are written, so the Klocal passed in must be 12x12 with its other entries
    ''' zero. On return the ByRef variable holds a new matrix in global axes. Per node, the DOF
    ''' order is three translations, then three rotations, about local x, y, z; du is the 12x1
    ''' increment.
    ''' </summary>
    Public Overrides Sub calculateStiffnessForce(ByRef du As DenseMatrix, ByRef Klocal As DenseMatrix, ByRef Fin As DenseMatrix)

        Klocal(0, 0) = A * E / L
        Klocal(0, 6) = -A * E / L
        Klocal(6, 0) = Klocal(0, 6)
        Klocal(6, 6) = A * E / L

        ' Bending in the local x-y plane couples y translation (1,7) with rotation about z (5,11).
        Klocal(1, 1) = 12 * E * Iz / (L ^ 3)
        Klocal(1, 5) = 6 * E * Iz / (L ^ 2)
        Klocal(5, 1) = Klocal(1, 5)
        Klocal(5, 5) = 4 * E * Iz / L

        Klocal(1, 11) = 6 * E * Iz / (L ^ 2)
        Klocal(11, 1) = Klocal(1, 11)

        Klocal(1, 7) = -12 * E * Iz / (L ^ 3)
        Klocal(7, 1) = Klocal(1, 7)


        ' Bending in the x-z plane couples z translation (2,8) with rotation about y (4,10). Its
        ' coupling signs are the opposite of those in the x-y plane.
        Klocal(2, 2) = 12 * E * Iy / (L ^ 3)
        Klocal(2, 4) = -6 * E * Iy / (L ^ 2)
        Klocal(4, 2) = Klocal(2, 4)

        Klocal(4, 4) = 4 * E * Iy / L

        Klocal(2, 10) = -6 * E * Iy / (L ^ 2)
        Klocal(10, 2) = Klocal(2, 10)

        Klocal(2, 8) = -12 * E * Iy / (L ^ 3)
        Klocal(8, 2) = Klocal(2, 8)

        Klocal(3, 3) = G * J / L * Tfix 'Tfix is a numerical trick to avoid singular matrix
        Klocal(9, 3) = -G * J / L
        Klocal(3, 9) = -G * J / L
        Klocal(9, 9) = G * J / L * Tfix

        Klocal(4, 8) = 6 * E * Iy / (L ^ 2)
        Klocal(8, 4) = Klocal(4, 8)
        Klocal(4, 10) = 2 * E * Iy / L
        Klocal(10, 4) = Klocal(4, 10)

        Klocal(5, 7) = -6 * E * Iz / (L ^ 2)
        Klocal(7, 5) = Klocal(5, 7)
        Klocal(5, 11) = 2 * E * Iz / L
        Klocal(11, 5) = Klocal(5, 11)

        Klocal(7, 7) = 12 * E * Iz / (L ^ 3)
        Klocal(11, 11) = 4 * E * Iz / L
        Klocal(7, 11) = -6 * E * Iz / (L ^ 2)
        Klocal(11, 7) = Klocal(7, 11)

        Klocal(8, 8) = 12 * E * Iy / (L ^ 3)
        Klocal(10, 10) = 4 * E * Iy / L
        Klocal(8, 10) = 6 * E * Iy / (L ^ 2)
        Klocal(10, 8) = Klocal(8, 10)

        ' Rotates to global axes: K = T^T K T.
        Klocal = T.TransposeThisAndMultiply(Klocal.Multiply(T))

        ' Fi itself is not changed, so two calls with the same du give the same Fitemp.
        Fitemp = Fi.Add(Klocal.Multiply(du))
        Fin = Fitemp.Clone()

    End Sub

    ''' <summary>
    ''' Same as calculateStiffnessForce; this element has no separate nonlinear path.
    ''' </summary>
    Public Overrides Sub calculateStiffnessForceElastic(ByRef du As DenseMatrix, ByRef Klocal As DenseMatrix, ByRef Fin As DenseMatrix)
        calculateStiffnessForce(du, Klocal, Fin)
    End Sub

    ''' <summary>
    ''' Builds the same global matrix as calculateStiffnessForce without touching the forces.
    ''' InitializeRayleighDamping also uses it for the stiffness-proportional part.
    ''' </summary>
    Public Overrides Sub calculateStiffnessElastic(ByRef Klocal As DenseMatrix)
        Klocal(0, 0) = A * E / L
        Klocal(0, 6) = -A * E / L
        Klocal(6, 0) = Klocal(0, 6)
        Klocal(6, 6) = A * E / L

        Klocal(1, 1) = 12 * E * Iz / (L ^ 3)
        Klocal(1, 5) = 6 * E * Iz / (L ^ 2)
        Klocal(5, 1) = Klocal(1, 5)
        Klocal(5, 5) = 4 * E * Iz / L

        Klocal(1, 11) = 6 * E * Iz / (L ^ 2)
        Klocal(11, 1) = Klocal(1, 11)

        Klocal(1, 7) = -12 * E * Iz / (L ^ 3)
        Klocal(7, 1) = Klocal(1, 7)


        Klocal(2, 2) = 12 * E * Iy / (L ^ 3)
        Klocal(2, 4) = -6 * E * Iy / (L ^ 2)
        Klocal(4, 2) = Klocal(2, 4)

        Klocal(4, 4) = 4 * E * Iy / L

        Klocal(2, 10) = -6 * E * Iy / (L ^ 2)
        Klocal(10, 2) = Klocal(2, 10)

        Klocal(2, 8) = -12 * E * Iy / (L ^ 3)
        Klocal(8, 2) = Klocal(2, 8)

        Klocal(3, 3) = G * J / L * Tfix 'Tfix is a numerical trick to avoid singular matrix
        Klocal(9, 3) = -G * J / L
        Klocal(3, 9) = -G * J / L
        Klocal(9, 9) = G * J / L * Tfix

        Klocal(4, 8) = 6 * E * Iy / (L ^ 2)
        Klocal(8, 4) = Klocal(4, 8)
        Klocal(4, 10) = 2 * E * Iy / L
        Klocal(10, 4) = Klocal(4, 10)

        Klocal(5, 7) = -6 * E * Iz / (L ^ 2)
        Klocal(7, 5) = Klocal(5, 7)
        Klocal(5, 11) = 2 * E * Iz / L
        Klocal(11, 5) = Klocal(5, 11)

        Klocal(7, 7) = 12 * E * Iz / (L ^ 3)
        Klocal(11, 11) = 4 * E * Iz / L
        Klocal(7, 11) = -6 * E * Iz / (L ^ 2)
        Klocal(11, 7) = Klocal(7, 11)

        Klocal(8, 8) = 12 * E * Iy / (L ^ 3)
        Klocal(10, 10) = 4 * E * Iy / L
        Klocal(8, 10) = 6 * E * Iy / (L ^ 2)
        Klocal(10, 8) = Klocal(8, 10)

        Klocal = T.TransposeThisAndMultiply(Klocal.Multiply(T))
    End Sub

    ''' <summary>
    ''' Builds its own zeroed stiffness matrix, so the caller supplies none. The result goes to
    ''' Fitemp and Fin, as in calculateStiffnessForce.
    ''' </summary>
    Public Overrides Sub calculateForce(ByRef du As DenseMatrix, ByRef Fin As DenseMatrix)

        Dim Kinput As New DenseMatrix(12, 12)

        Kinput(0, 0) = A * E / L
        Kinput(0, 6) = -A * E / L
        Kinput(6, 0) = Kinput(0, 6)
        Kinput(6, 6) = A * E / L

        Kinput(1, 1) = 12 * E * Iz / (L ^ 3)
        Kinput(1, 5) = 6 * E * Iz / (L ^ 2)
        Kinput(5, 1) = Kinput(1, 5)
        Kinput(5, 5) = 4 * E * Iz / L

        Kinput(1, 11) = 6 * E * Iz / (L ^ 2)
        Kinput(11, 1) = Kinput(1, 11)

        Kinput(1, 7) = -12 * E * Iz / (L ^ 3)
        Kinput(7, 1) = Kinput(1, 7)

        Kinput(2, 2) = 12 * E * Iy / (L ^ 3)
        Kinput(2, 4) = -6 * E * Iy / (L ^ 2)
        Kinput(4, 2) = Kinput(2, 4)

        Kinput(4, 4) = 4 * E * Iy / L

        Kinput(2, 10) = -6 * E * Iy / (L ^ 2)
        Kinput(10, 2) = Kinput(2, 10)

        Kinput(2, 8) = -12 * E * Iy / (L ^ 3)
        Kinput(8, 2) = Kinput(2, 8)

        Kinput(3, 3) = G * J / L * Tfix
        Kinput(9, 3) = -G * J / L
        Kinput(3, 9) = -G * J / L
        Kinput(9, 9) = G * J / L * Tfix

        Kinput(4, 8) = 6 * E * Iy / (L ^ 2)
        Kinput(8, 4) = Kinput(4, 8)
        Kinput(4, 10) = 2 * E * Iy / L
        Kinput(10, 4) = Kinput(4, 10)

        Kinput(5, 7) = -6 * E * Iz / (L ^ 2)
        Kinput(7, 5) = Kinput(5, 7)
        Kinput(5, 11) = 2 * E * Iz / L
        Kinput(11, 5) = Kinput(5, 11)

        Kinput(7, 7) = 12 * E * Iz / (L ^ 3)
        Kinput(11, 11) = 4 * E * Iz / L
        Kinput(7, 11) = -6 * E * Iz / (L ^ 2)
        Kinput(11, 7) = Kinput(7, 11)

        Kinput(8, 8) = 12 * E * Iy / (L ^ 3)
        Kinput(10, 10) = 4 * E * Iy / L
        Kinput(8, 10) = 6 * E * Iy / (L ^ 2)
        Kinput(10, 8) = Kinput(8, 10)

        Kinput = T.TransposeThisAndMultiply(Kinput.Multiply(T))

        Fitemp = Fi.Add(Kinput.Multiply(du))

        Fin = Fitemp.Clone()

    End Sub

    ''' <summary>
    ''' Commits the trial force. Call it only once the step's calculate call is accepted; until then
    ''' Fi keeps the previous value.
    ''' </summary>
    Public Overrides Sub update()
        Fi = Fitemp.Clone()
    End Sub

    ''' <summary>
    ''' Reads the committed Fi, not the trial force. For node i, dofid 0-5 maps to rows 0-5, and for
    ''' node j to rows 6-11; any other node or dofid returns 0.
    ''' </summary>
    Public Overrides Function returnForceContributiontoDOF(nodeid As Integer, dofid As Integer) As Double

        If (nodeid = nodesId(0)) Then
            If (dofid = 0) Then
                Return Fi(0, 0)
            ElseIf (dofid = 1) Then
                Return Fi(1, 0)
            ElseIf (dofid = 2) Then
                Return Fi(2, 0)
            ElseIf (dofid = 3) Then
                Return Fi(3, 0)
            ElseIf (dofid = 4) Then
                Return Fi(4, 0)
            ElseIf (dofid = 5) Then
                Return Fi(5, 0)
            End If
        ElseIf (nodeid = nodesId(1)) Then
            If (dofid = 0) Then
                Return Fi(6, 0)
            ElseIf (dofid = 1) Then
                Return Fi(7, 0)
            ElseIf (dofid = 2) Then
                Return Fi(8, 0)
            ElseIf (dofid = 3) Then
                Return Fi(9, 0)
            ElseIf (dofid = 4) Then
                Return Fi(10, 0)
            ElseIf (dofid = 5) Then
                Return Fi(11, 0)
            End If
        End If

        Return 0.0

    End Function

    ''' <summary>
    ''' Fe is zero, so this writes T*Fi, the forces in element local axes, preceded by i+1.
    ''' </summary>
    Public Overrides Sub getStress(outputfile, i)

        Dim Fe As New DenseMatrix(12, 1)
        Dim tempvc = T.Multiply(Fi - Fe)

        Dim str As String = ""
        For j As Integer = 1 To tempvc.RowCount
            str &= " " & tempvc(j - 1, 0)
        Next
        outputfile.WriteLine(i + 1 & " " & str)

    End Sub

    ''' <summary>
    ''' Writes Fi in global axes in the format overwriteStressStrainState reads back: the index,
    ''' then 12 values. RemoveEmptyEntries absorbs the doubled space after the index.
    ''' </summary>
    Public Overrides Sub getStressStrainState(outputfile, i)

        Dim str As String = ""
        For j As Integer = 1 To Fi.RowCount
            str &= " " & Fi(j - 1, 0)
        Next
        outputfile.WriteLine(i + 1 & " " & str)
    End Sub

    ''' <summary>
    ''' Skips token 0, then fills Fi and Fitemp from row 0 with tokens 1 onward, so a line may carry
    ''' at most 12 values. If the second token is "No", both vectors are left unchanged. Setting
    ''' Fitemp as well stops a following update() from reverting the loaded state.
    ''' </summary>
    Public Overrides Sub overwriteStressStrainState(ByRef sr As IO.StreamReader)
        Dim istr = sr.ReadLine().Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
        If (istr(1) <> "No") Then
            For j As Integer = 1 To istr.GetUpperBound(0)
                Fi(j - 1, 0) = CDbl(istr(j))
                Fitemp(j - 1, 0) = Fi(j - 1, 0)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Indices run 0..11 in element DOF order; the lumped mass is returned with no rotation
    ''' applied.
    ''' </summary>
    Public Overrides Function getMassMatrix(i As Integer, j As Integer) As Double
        Return M(i, j)
    End Function
    Public Overrides Function getDampingMatrix(i As Integer, j As Integer) As Double
        Return C(i, j)
    End Function
End Class
