''' <summary>
''' This class models a 3D cable element
''' </summary>
Public Class cable3D
    Inherits Element
    ''' <summary>
    ''' Committed nodal force vector in global axes. Rows 0–2 are x, y, z at node i and rows 3–5 are
    ''' x, y, z at node j.
    ''' </summary>
    Public Fi As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix = New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(6, 1)
    Public Fitemp As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix = New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(6, 1)
    ''' <summary>
    ''' Row 0 projects node i's translations onto the unit axis from i to j, and row 1 does the same
    ''' for node j. T times a 6-vector therefore gives the two axial components.
    ''' </summary>
    Dim T As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix = New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(2, 6) 'Displacement transformation matrix
    ''' <summary>
    ''' Committed total displacement; the force calculation works from this total rather than from
    ''' an increment.
    ''' </summary>
    Public u As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix = New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(6, 1)
    Public utemp As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix = New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(6, 1) 'Temporal displacement
    Public E As Double
    Public A As Double
    Public L As Double
    ''' <summary>
    ''' While True, the element applies only a scaled prestress force and ignores displacements.
    ''' update clears it once the scale reaches 1.
    ''' </summary>
    Public InstalationStage As Boolean = False
    Public prestressedForce As Double
    ''' <summary>
    ''' Scale on prestressedForce during installation, set through SubstepCoeffcicient.
    ''' </summary>
    Public prestressCoefficient As Double = 1
    Public Sub New(ByRef nodei As node2d, ByRef nodej As node2d, ByRef Eyoung As Double, ByRef A As Double, Optional prestressedForce As Double = 0)
        'constructor
        nodesId = New Integer(1) {} 'node i, node j
        numDofs = 3
        numNodes = 2 'Number of nodes
        Me.E = Eyoung
        Me.A = A
        nodesId(0) = nodei.nodeId
        nodesId(1) = nodej.nodeId
        ' The length is taken once from the initial coordinates and never updated, so EA and T
        ' stay fixed.
        L = System.Math.Sqrt((nodei.x - nodej.x) ^ 2 + (nodei.y - nodej.y) ^ 2 + (nodei.z - nodej.z) ^ 2)
        elementType = 3


        ' Direction cosines from node i toward node j. The nodes must not coincide, since L
        ' divides each cosine.
        Dim l1, m1, n1 As Double : l1 = (nodej.x - nodei.x) / L : m1 = (nodej.y - nodei.y) / L : n1 = (nodej.z - nodei.z) / L
        T(0, 0) = l1 : T(0, 1) = m1 : T(0, 2) = n1
        T(1, 3) = l1 : T(1, 4) = m1 : T(1, 5) = n1


    End Sub
#Region "Simulation"

    ''' <summary>
    ''' Computes the stiffness matrix and internal force vector using CBM
    ''' </summary>
    ''' <param name="du">Displacement increment</param>
    ''' <param name="Klocal">Stiffness Matrix</param>
    ''' <param name="Fin">Internal force vector</param>
    Public Overrides Sub calculateStiffnessForce(ByRef du As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix, ByRef Klocal As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix, ByRef Fin As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix)
        ' Axial stiffness E·A/L, the force per unit elongation.
        Dim EA As Double : EA = Me.A * Me.E / Me.L
        If InstalationStage Then
            Dim F As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(2, 1)
            ' Equal and opposite axial values. For example, with P = 100, coefficient 0.5 and the
            ' axis along +x, Fin = (−50, 0, 0, 50, 0, 0). Klocal, u and utemp are left as they
            ' are.
            F(0, 0) = -prestressCoefficient * Me.prestressedForce : F(1, 0) = prestressCoefficient * Me.prestressedForce
            Fin = T.TransposeThisAndMultiply(F)
            Me.Fitemp = Fin.Clone
            Exit Sub
        End If
        ' Trial total displacement, which update copies into u.
        Me.utemp = Me.u.Add(du)
        Dim uz As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(2, 1)
        ' Extra elongation at node j equal to P divided by EA, so that the stiffness times it
        ' yields exactly the prestress. For example, P = 100 and EA = 1000 give 0.1.
        uz(1, 0) = Me.prestressedForce / EA
        Dim ugeom As MathNet.Numerics.LinearAlgebra.Matrix(Of Double) = T.TransposeThisAndMultiply(uz) ' Force aplicated from geometry error
        Dim b As Double = 1.0#
        ' Elongation is node j's axial displacement minus node i's, including the prestress
        ' offset. When it is negative, the stiffness is scaled by 1e-5 so the cable carries almost
        ' no compression.
        If T.Multiply(utemp.Add(ugeom))(1, 0) - T.Multiply(utemp.Add(ugeom))(0, 0) < 0 Then ' the cable is getting compressed
            b = 0.00001
        End If
        Dim Kg As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(2, 2)
        Kg(0, 0) = b * EA : Kg(0, 1) = b * -EA : Kg(1, 0) = b * -EA : Kg(1, 1) = b * EA
        ' Expands the 2x2 axial matrix into the 6x6 global one. Klocal is ByRef and is replaced by
        ' this new matrix, not filled in.
        Klocal = T.TransposeThisAndMultiply(Kg.Multiply(T)) ' 6x6 Stiffness matrix (GLOBAL SYS)
        ' This is the total force. With P = 100, EA = 1000, the axis along x and zero
        ' displacement, the offset 0.1 gives b = 1 and Fin = (−100, 0, 0, 100, 0, 0). This matches
        ' the installation-stage result at full scale.
        Fin = Klocal.Multiply(utemp.Add(ugeom)) ' Force = K u (GLOBAL SYS)
        Me.Fitemp = Fin.Clone

    End Sub
    Public Overrides Sub calculateStiffnessForceElastic(ByRef du As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix, ByRef Klocal As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix, ByRef Fin As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix)
        calculateStiffnessForce(du, Klocal, Fin)
    End Sub
    ''' <summary>
    ''' Returns with Klocal untouched during installation. Otherwise it uses the full stiffness,
    ''' with b fixed at 1 and no compression check.
    ''' </summary>
    Public Overrides Sub calculateStiffnessElastic(ByRef Klocal As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix)
        Dim EA As Double : EA = Me.A * Me.E / Me.L
        If InstalationStage Then Exit Sub
        Dim b As Double = 1.0#

        Dim Kg As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(2, 2)
        Kg(0, 0) = b * EA : Kg(0, 1) = b * -EA : Kg(1, 0) = b * -EA : Kg(1, 1) = b * EA
        Klocal = T.TransposeThisAndMultiply(Kg.Multiply(T)) ' 6x6 Stiffness matrix (GLOBAL SYS)

    End Sub

    Public Overrides Sub calculateForce(ByRef du As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix, ByRef Fin As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix)
        ' This allocation is replaced by the product computed below. The steps match
        ' calculateStiffnessForce, but the stiffness stays local to this method.
        Dim klocal As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(6, 6)
        Dim EA As Double : EA = Me.A * Me.E / Me.L
        If InstalationStage Then
            Dim F As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(2, 1)
            F(0, 0) = -prestressCoefficient * Me.prestressedForce : F(1, 0) = prestressCoefficient * Me.prestressedForce
            Fin = T.TransposeThisAndMultiply(F)
            Me.Fitemp = Fin.Clone
            Exit Sub
        End If
        Me.utemp = Me.u.Add(du)
        Dim uz As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(2, 1)
        uz(1, 0) = Me.prestressedForce / EA
        Dim ugeom As MathNet.Numerics.LinearAlgebra.Matrix(Of Double) = T.TransposeThisAndMultiply(uz) ' Force aplicated from geometry error
        Dim b As Double = 1.0#

        If T.Multiply(utemp.Add(ugeom))(1, 0) - T.Multiply(utemp.Add(ugeom))(0, 0) < 0 Then ' the cable is getting compressed
            b = 0.00001
        End If
        Dim Kg As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(2, 2)
        Kg(0, 0) = b * EA : Kg(0, 1) = b * -EA : Kg(1, 0) = b * -EA : Kg(1, 1) = b * EA
        klocal = T.TransposeThisAndMultiply(Kg.Multiply(T)) ' 6x6 Stiffness matrix (GLOBAL SYS)
        Fin = klocal.Multiply(utemp.Add(ugeom)) ' Force = K u (GLOBAL SYS)
        Me.Fitemp = Fin.Clone
    End Sub
    Public Overrides Sub update()
        ' During installation the calculations never set utemp, so this copies back whatever utemp
        ' held before.
        Me.u = utemp.Clone
        Me.Fi = Me.Fitemp.Clone
        ' Rounding to 7 decimals lets a coefficient such as 0.99999999 end the stage. The next
        ' calculation then takes the displacement path.
        If InstalationStage And Math.Round(prestressCoefficient, 7) >= 1 Then
            InstalationStage = False

        End If
    End Sub
    ''' <summary>
    ''' coef is late-bound and converted to Double; calls made outside the installation stage are
    ''' ignored.
    ''' </summary>
    Public Overrides Sub SubstepCoeffcicient(coef As Object)
        If InstalationStage Then
            prestressCoefficient = coef
        End If
    End Sub
#End Region

#Region "Outputs"
    Public Overrides Sub getStress(ByVal outputfile As Object, ByVal i As Object) 'Outputting reactions
        ' Reduces the six global forces to two axial values, one per node. With the example above
        ' these are −100 and 100.
        Dim reactions As MathNet.Numerics.LinearAlgebra.Matrix(Of Double) = T.Multiply(Me.Fi)
        Dim str As String = ""
        For ir = 1 To reactions.RowCount
            str += " " & reactions(ir - 1, 0)
        Next
        outputfile.WriteLine(i + 1 & " " & str)
    End Sub
    ''' <summary>
    ''' The record is the element number, then 6 forces, then 6 displacements, the layout
    ''' overwriteStressStrainState expects.
    ''' </summary>
    Public Overrides Sub getStressStrainState(ByVal outputfile As Object, ByVal i As Object)

        Dim str As String = ""
        For ir = 1 To Me.Fi.RowCount
            str += " " & Me.Fi(ir - 1, 0)
        Next
        For ir = 1 To Me.u.RowCount
            str += " " & Me.u(ir - 1, 0)
        Next
        outputfile.WriteLine(i + 1 & " " & str)
    End Sub
    Public Overrides Sub overwriteStressStrainState(ByRef sr As System.IO.StreamReader)
        Dim str() As String = sr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
        ' Token 0 is the element number, and "No" as the second token marks a line without stored
        ' state.
        If str(1) <> "No" Then
            For ir = 1 To Me.Fi.RowCount
                Me.Fi(ir - 1, 0) = str(ir)
                Me.Fitemp(ir - 1, 0) = Me.Fi(ir - 1, 0)
            Next
            ' Displacements follow the six force tokens, starting at token 7.
            For ir = 1 To Me.u.RowCount
                Me.u(ir - 1, 0) = str(ir + Me.Fi.RowCount)
                ' Trial values are set equal to the restored ones, so an update right after a
                ' restore keeps them.
                Me.utemp(ir - 1, 0) = Me.u(ir - 1, 0)
            Next
        End If
    End Sub
    Public Overrides Sub changeInstalationStage(ByVal bo As Boolean)
        Me.InstalationStage = bo
    End Sub
    ''' <summary>
    ''' prestressedForce is also used after installation through the offset uz, so changing it
    ''' shifts the force at every later displacement state.
    ''' </summary>
    Public Overrides Sub changeprestressedForce(ByVal val As Double)
        Me.prestressedForce = val
    End Sub
#End Region

End Class
