' Models a two-node plane cable that carries only axial force, with two translational degrees of
' freedom per node and an optional prestress. The constructor fixes the length, the direction
' cosines and the rotation T. The solver methods build an axial stiffness, rotate it as T
' transposed times K times T, and compute forces from the trial displacement u + du plus an
' equivalent prestress elongation. Results stay in utemp and Fitemp until update commits them to u
' and Fi. While InstalationStage is set, the cable adds no stiffness and only a ramped prestress
' force.
Imports MathNet.Numerics.LinearAlgebra
Imports MathNet.Numerics.LinearAlgebra.Double

Public Class cable2D
    Inherits Element
    ''' <summary>
    ''' Committed internal forces in global axes, ordered x and y at node i, then at node j; Shadows
    ''' hides the base member of the same name, so code typed as Element reaches the base field
    ''' instead.
    ''' </summary>
    Public Shadows Fi As New DenseMatrix(4, 1)
    ''' <summary>
    ''' Trial forces from the latest calculation, copied into Fi only by update.
    ''' </summary>
    Public Shadows Fitemp As New DenseMatrix(4, 1)
    ''' <summary>
    ''' Global-to-local rotation, one 2x2 block per node; rows 0 and 2 give the displacement along
    ''' the cable axis at node i and node j.
    ''' </summary>
    Dim T As New DenseMatrix(4, 4)
    Public Shadows u As New DenseMatrix(4, 1)
    Public Shadows utemp As New DenseMatrix(4, 1)
    ''' <summary>
    ''' When True, the cable adds zero stiffness and applies only prestressCoefficient times
    ''' prestressedForce as an end force pair.
    ''' </summary>
    Public InstalationStage As Boolean = False
    Public E As Double
    Public A As Double
    Public L As Double
    Public c As Double, s As Double
    Public prestressedForce As Double
    Public prestressCoefficient As Double = 1.0
    Public Sub New(ByRef nodei As node2d, ByRef nodej As node2d, ByRef Eyoung As Double, ByRef A As Double, Optional ByVal prestressedForce As Double = 0.0)
        ReDim nodesId(1)
        NumDofs = 2 'Nbr of Dofs for each node
        NumNodes = 2 'Nbr of nodes in each elment
        E = Eyoung
        Me.A = A
        nodesId(0) = nodei.nodeId
        nodesId(1) = nodej.nodeId
        ' Coincident nodes give L = 0, which makes c and s NaN and every later stiffness NaN or
        ' infinite.
        L = Math.Sqrt((nodei.x - nodej.x) ^ 2 + (nodei.y - nodej.y) ^ 2)
        elementType = 3
        ' Direction cosines from node i to node j; for example, i at (0,0) and j at (3,4) give L =
        ' 5, c = 0.6, s = 0.8.
        c = (nodej.x - nodei.x) / L : s = (nodej.y - nodei.y) / L
        Me.prestressedForce = prestressedForce
        ' Each block [[c, s], [-s, c]] maps global (ux, uy) to (axial, transverse); with the same
        ' example, a movement of (3,4) becomes axial 5, transverse 0.
        T(0, 0) = c : T(0, 1) = s
        T(1, 1) = c : T(1, 0) = -s
        T(2, 2) = c : T(2, 3) = s
        T(3, 3) = c : T(3, 2) = -s
    End Sub

    ''' <summary>
    ''' Returns the tangent stiffness in Klocal and the internal force in Fin for the increment du,
    ''' and stores the trial state for update; Klocal is replaced by a new matrix through ByRef.
    ''' </summary>
    Public Overrides Sub calculateStiffnessForce(ByRef du As DenseMatrix, ByRef Klocal As DenseMatrix, ByRef Fin As DenseMatrix)
        Dim kelasti As Double = A * E / L
        If InstalationStage Then
            Dim u1 As New DenseMatrix(4, 1)
            ' Scaled prestress expressed as an extra elongation at node j, so kelasti times it
            ' equals the scaled prestress force.
            u1(2, 0) = prestressCoefficient * prestressedForce / kelasti
            Dim utemp1 As Matrix(Of Double) = T.TransposeThisAndMultiply(u1)
            Dim coef As Double = 0.0
            Klocal(0, 0) = coef * kelasti : Klocal(0, 2) = coef * -kelasti
            Klocal(2, 0) = coef * -kelasti : Klocal(2, 2) = coef * kelasti
            Klocal = T.TransposeThisAndMultiply(Klocal.Multiply(T))
            Fin = Klocal.Multiply(utemp + utemp1)
            Dim ftemp As New DenseMatrix(4, 1)
            ' Pure axial pair pulling node i back and node j forward, rotated into global axes; P
            ' = 100 at coefficient 0.5 gives local forces -50 and +50.
            ftemp(0, 0) = -prestressCoefficient * prestressedForce
            ftemp(2, 0) = prestressCoefficient * prestressedForce
            Fin = T.TransposeThisAndMultiply(ftemp)
            Fitemp = Fin.Clone
        Else
            ' The trial displacement is always measured from committed u, so repeated calls in one
            ' iteration do not accumulate du.
            utemp = u + du
            Dim u1 As New DenseMatrix(4, 1)
            ' The full prestress becomes an elongation P/kelasti, so the force below equals P plus
            ' kelasti times the real elongation.
            u1(2, 0) = prestressedForce / kelasti
            Dim utemp1 As Matrix(Of Double) = T.TransposeThisAndMultiply(u1)
            Dim coef As Double = 1.0
            ' This is the local axial elongation including the prestress. When it is negative, the
            ' cable is slack and its stiffness drops to 0.0001 of the elastic value. For example,
            ' P = 0, EA/L = 1000 and elongation -0.002 give a force of -0.0002 instead of -2.
            If (T.Multiply(utemp + utemp1)(2, 0) - T.Multiply(utemp + utemp1)(0, 0)) < 0 Then
                coef = 0.0001
            End If
            Klocal(0, 0) = coef * kelasti : Klocal(0, 2) = coef * -kelasti
            Klocal(2, 0) = coef * -kelasti : Klocal(2, 2) = coef * kelasti
            Klocal = T.TransposeThisAndMultiply(Klocal.Multiply(T))
            Fin = Klocal.Multiply(utemp + utemp1)
            Fitemp = Fin.Clone
        End If
    End Sub
    ''' <summary>
    ''' Outside installation, the force uses the slack rule, but the returned Klocal is the full
    ''' elastic stiffness even when the cable is slack.
    ''' </summary>
    Public Overrides Sub calculateStiffnessForceElastic(ByRef du As DenseMatrix, ByRef Klocal As DenseMatrix, ByRef Fin As DenseMatrix)
        Dim kelasti As Double = A * E / L
        If InstalationStage Then
            Dim u1 As New DenseMatrix(4, 1)
            u1(2, 0) = prestressCoefficient * prestressedForce / kelasti
            Dim utemp1 As Matrix(Of Double) = T.TransposeThisAndMultiply(u1)
            Dim coef As Double = 0.0
            Klocal(0, 0) = coef * kelasti : Klocal(0, 2) = coef * -kelasti
            Klocal(2, 0) = coef * -kelasti : Klocal(2, 2) = coef * kelasti
            Klocal = T.TransposeThisAndMultiply(Klocal.Multiply(T))
            Fin = Klocal.Multiply(utemp + utemp1)
            Dim ftemp As New DenseMatrix(4, 1)
            ftemp(0, 0) = -prestressCoefficient * prestressedForce
            ftemp(2, 0) = prestressCoefficient * prestressedForce
            Fin = T.TransposeThisAndMultiply(ftemp)
            Fitemp = Fin.Clone
        Else
            utemp = u + du
            Dim u1 As New DenseMatrix(4, 1)
            u1(2, 0) = prestressedForce / kelasti
            Dim utemp1 As Matrix(Of Double) = T.TransposeThisAndMultiply(u1)
            Dim coef As Double = 1.0
            If (T.Multiply(utemp + utemp1)(2, 0) - T.Multiply(utemp + utemp1)(0, 0)) < 0 Then
                coef = 0.0001
            End If
            Klocal(0, 0) = coef * kelasti : Klocal(0, 2) = coef * -kelasti
            Klocal(2, 0) = coef * -kelasti : Klocal(2, 2) = coef * kelasti
            Klocal = T.TransposeThisAndMultiply(Klocal.Multiply(T))
            Fin = Klocal.Multiply(utemp + utemp1)
            Fitemp = Fin.Clone
            ' A fresh matrix is needed because Klocal now holds the rotated result, whose other
            ' entries are nonzero.
            Klocal = New DenseMatrix(4, 4)
            Klocal(0, 0) = kelasti : Klocal(0, 2) = -kelasti
            Klocal(2, 0) = -kelasti : Klocal(2, 2) = kelasti
            Klocal = T.TransposeThisAndMultiply(Klocal.Multiply(T))
        End If
    End Sub
    ''' <summary>
    ''' Stiffness only, with no slack check: zero during installation and full EA/L otherwise; utemp
    ''' and Fitemp are left unchanged.
    ''' </summary>
    Public Overrides Sub calculateStiffnessElastic(ByRef Klocal As DenseMatrix)
        Dim kelasti As Double = A * E / L
        If InstalationStage Then
            Dim coeff As Double = 0.0
            Klocal(0, 0) = coeff * kelasti : Klocal(0, 2) = coeff * -kelasti
            Klocal(2, 0) = coeff * -kelasti : Klocal(2, 2) = coeff * kelasti
            Klocal = T.TransposeThisAndMultiply(Klocal.Multiply(T))
        Else
            Dim coeff As Double = 1.0
            Klocal(0, 0) = coeff * kelasti : Klocal(0, 2) = coeff * -kelasti
            Klocal(2, 0) = coeff * -kelasti : Klocal(2, 2) = coeff * kelasti
            Klocal = T.TransposeThisAndMultiply(Klocal.Multiply(T))
        End If
    End Sub

    ''' <summary>
    ''' Force only, with the same slack rule; here Klocal is local and is not returned.
    ''' </summary>
    Public Overrides Sub calculateForce(ByRef du As DenseMatrix, ByRef Fin As DenseMatrix)
        Dim Klocal As New DenseMatrix(4, 4)
        Dim kelasti As Double = A * E / L
        If InstalationStage Then
            Dim u1 As New DenseMatrix(4, 1)
            u1(2, 0) = prestressCoefficient * prestressedForce / kelasti
            Dim utemp1 As Matrix(Of Double) = T.TransposeThisAndMultiply(u1)
            Dim coef As Double = 1.0
            Klocal(0, 0) = coef * kelasti : Klocal(0, 2) = coef * -kelasti
            Klocal(2, 0) = coef * -kelasti : Klocal(2, 2) = coef * kelasti
            Klocal = T.TransposeThisAndMultiply(Klocal.Multiply(T))
            Fin = Klocal.Multiply(utemp + utemp1)
            Dim ftemp As New DenseMatrix(4, 1)
            ftemp(0, 0) = -prestressCoefficient * prestressedForce
            ftemp(2, 0) = prestressCoefficient * prestressedForce
            Fin = T.TransposeThisAndMultiply(ftemp)
            Fitemp = Fin.Clone
        Else
            utemp = u + du
            Dim u1 As New DenseMatrix(4, 1)
            u1(2, 0) = prestressedForce / kelasti
            Dim utemp1 As Matrix(Of Double) = T.TransposeThisAndMultiply(u1)
            Dim coef As Double = 1.0
            If (T.Multiply(utemp + utemp1)(2, 0) - T.Multiply(utemp + utemp1)(0, 0)) < 0 Then
                coef = 0.0001
            End If
            Klocal(0, 0) = coef * kelasti : Klocal(0, 2) = coef * -kelasti
            Klocal(2, 0) = coef * -kelasti : Klocal(2, 2) = coef * kelasti
            Klocal = T.TransposeThisAndMultiply(Klocal.Multiply(T))
            Fin = Klocal.Multiply(utemp + utemp1)
            Fitemp = Fin.Clone
        End If
    End Sub
    Public Overrides Sub update()
        u = utemp.Clone
        Fi = Fitemp.Clone
        ' Rounding to seven decimals lets a ramp that sums to 0.99999999 still end installation;
        ' later calls then use the full prestressedForce.
        If InstalationStage And Math.Round(prestressCoefficient, 7) >= 1.0 Then InstalationStage = False
    End Sub
    Public Overrides Sub SubstepCoeffcicient(coef As Object)
        ' Ignored outside installation; coef is converted from Object on assignment.
        If InstalationStage Then prestressCoefficient = coef
    End Sub
    Public Overrides Sub getStress(outputfile As Object, i As Object)
        ' Entries 0 and 2 of the result are the axial forces at nodes i and j, and entries 1 and 3
        ' are the transverse forces.
        Dim forces As Matrix(Of Double) = T.Multiply(Fi)
        Dim str As String = ""
        For k As Integer = 1 To forces.RowCount
            str = str & " " & forces(k - 1, 0)
        Next
        ' outputfile is late bound and needs a WriteLine method; the element number is written
        ' one-based.
        outputfile.WriteLine((i + 1) & " " & str)
    End Sub
    ''' <summary>
    ''' Writes the element number, four global forces, then four displacements, the layout that
    ''' overwriteStressStrainState reads back.
    ''' </summary>
    Public Overrides Sub getStressStrainState(outputfile As Object, i As Object)
        Dim str As String = ""
        For k As Integer = 1 To Fi.RowCount
            str = str & " " & Fi(k - 1, 0)
        Next
        For k As Integer = 1 To u.RowCount
            str = str & " " & u(k - 1, 0)
        Next
        outputfile.WriteLine((i + 1) & " " & str)
    End Sub
    Public Overrides Sub overwriteStressStrainState(ByRef sr As System.IO.StreamReader)
        ' Token 0 is not checked; tokens 1 to 4 are forces and tokens 5 to 8 are displacements,
        ' and a second token of No leaves the state unchanged.
        Dim line() As String = sr.ReadLine.Split({" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
        If line(1) <> "No" Then
            For k As Integer = 1 To Fi.RowCount
                Fi(k - 1, 0) = CDbl(line(k))
                ' The trial copies are also set, so an update before the next calculation keeps
                ' the loaded values.
                Fitemp(k - 1, 0) = Fi(k - 1, 0)
            Next
            For k As Integer = 1 To u.RowCount
                u(k - 1, 0) = CDbl(line(k + Fi.RowCount))
                utemp(k - 1, 0) = u(k - 1, 0)
            Next
        End If
    End Sub
    Public Overrides Sub changeInstalationStage(bo As Boolean)
        InstalationStage = bo
    End Sub
    Public Overrides Sub changeprestressedForce(val As Double)
        prestressedForce = val
    End Sub
End Class
