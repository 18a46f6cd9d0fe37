' Builds and serves the linear-elastic stiffness of a three-node flat shell element with six
' degrees of freedom per node, 18 in all. One 8x8 constitutive matrix D combines membrane, bending
' and transverse-shear action. The constructor fixes D and a local frame made from two given
' direction vectors and their cross product. calculateShapeFunction must run next with the nodal
' coordinates: it projects the nodes into that frame, forms one strain-displacement matrix,
' rotates it to global axes and accumulates Kstiff. The force methods return Kstiff copies and a
' trial force Fi + Kstiff·du in Fitemp, which update commits into Fi.
Imports MathNet.Numerics.LinearAlgebra.Double

Public Class shellMIT3elastic

    Inherits Element
    ''' <summary>
    ''' One strain-displacement matrix per integration point, with a single point here, so every
    ''' loop over it runs only for index 0. Rows are three membrane strains, three curvatures and
    ''' two transverse shears. Columns run u, v, w, θx, θy, θz for node 1, then node 2, then node 3,
    ''' and no row fills the sixth column of any node.
    ''' </summary>
    Dim B(0) As DenseMatrix 'Strain Displacement Matrix, 8x18 matrix
    Dim D As New DenseMatrix(8, 8) 'Elasticity Matrix 8x8
    Dim Kstiff As New DenseMatrix(18, 18) 'Stiffness matrix 18x18
    ''' <summary>
    ''' Committed internal force; it starts at zero and changes only in update.
    ''' </summary>
    Public Fi As New DenseMatrix(18, 1) 'Force Vector   18x1
    ''' <summary>
    ''' Trial force from the last calculateForce or calculateStiffnessForce, copied into Fi only by
    ''' update.
    ''' </summary>
    Public Fitemp As New DenseMatrix(18, 1)
    ''' <summary>
    ''' Local frame: v1 and v2 serve as in-plane x and y, and v3 is their cross product.
    ''' </summary>
    Dim v1 As DenseVector
    Dim v2 As DenseVector
    Dim v3 As DenseVector

    Public Sub New(ByVal node1 As Integer, ByVal node2 As Integer, ByVal node3 As Integer, ByRef E As Double, ByRef v As Double, ByRef h As Double, ByRef v1() As Double, ByRef v2() As Double)
        hasShapeFunctions = True
        Is3D = True
        elementType = 0
        NumDofs = 6
        NumNodes = 3

        ReDim nodesId(2)
        nodesId(0) = node1
        nodesId(1) = node2
        nodesId(2) = node3
        Me.v1 = New DenseVector({v1(0), v1(1), v1(2)})
        Me.v2 = New DenseVector({v2(0), v2(1), v2(2)})
        ' v3 = v1 × v2; for example, v1 = (1,0,0) and v2 = (0,1,0) give v3 = (0,0,1). Nothing
        ' normalises these vectors, so move0 is a pure rotation only for unit, perpendicular
        ' inputs.
        Me.v3 = New DenseVector({v1(1) * v2(2) - v1(2) * v2(1), -(v1(0) * v2(2) - v1(2) * v2(0)), v1(0) * v2(1) - v1(1) * v2(0)})

        ' Thickness-integrated membrane modulus Eh/(1-v²) and shear stiffness Gh with G =
        ' E/(2(1+v)). For example, E = 200, v = 0.25 and h = 1 give modE ≈ 213.33 and modG = 80.
        Dim modE = (E * h / (1 - v ^ 2))
        Dim modG = (0.5 * E * h / (1 + v))

        'MEMBRANE BLOCK---------------------------------------------------------------------------------------------------------
        D(0, 0) = modE
        D(1, 1) = modE
        D(0, 1) = v * modE
        D(1, 0) = D(0, 1)
        D(2, 2) = modG
        '-----------------------------------------------------------------------------------------

        'BENDING BLOCK---------------------------------------------------------------------------------------------------------
        Dim modBB = (E * h ^ 3 / 12 / (1 - v ^ 2))
        D(3, 3) = modBB
        D(4, 4) = modBB
        D(3, 4) = v * modBB
        D(4, 3) = D(3, 4)
        D(5, 5) = 0.5 * modBB * (1 - v)
        '-----------------------------------------------------------------------------------------

        'SHEAR------------------------------------------------------------------------------------------------------------------
        D(6, 6) = modG * 5 / 6
        D(7, 7) = modG * 5 / 6
        '-----------------------------------------------------------------------------------------
        For i = 0 To 0
            B(i) = DenseMatrix.Create(8, 18, 0)
        Next

    End Sub

    Overrides Sub calculateShapeFunction(ByRef x() As Double, ByRef y() As Double, ByRef z() As Double)
        Dim xl As DenseVector
        Dim yl As DenseVector
        ' xl and yl receive the three nodes' coordinates along v1 and v2.
        CreateDirectionBasis(x, y, z, xl, yl)

        ' Six 3x3 blocks on the diagonal, one for the translations and one for the rotations of
        ' each node, each with rows v1, v2, v3, so move0 maps global displacement components to
        ' local ones.
        Dim move0 As DenseMatrix = DenseMatrix.Create(18, 18, 0)
        For i = 0 To 5
            move0(3 * i + 0, 3 * i + 0) = v1(0)
            move0(3 * i + 0, 3 * i + 1) = v1(1)
            move0(3 * i + 0, 3 * i + 2) = v1(2)
            move0(3 * i + 1, 3 * i + 0) = v2(0)
            move0(3 * i + 1, 3 * i + 1) = v2(1)
            move0(3 * i + 1, 3 * i + 2) = v2(2)
            move0(3 * i + 2, 3 * i + 0) = v3(0)
            move0(3 * i + 2, 3 * i + 1) = v3(1)
            move0(3 * i + 2, 3 * i + 2) = v3(2)
        Next


        Dim J0 As Double
        Dim Jacobian(1, 1) As Double
        Dim ii As Integer = 0
        Do
            ' Rows hold the r and s derivatives of local x and y, and these are constant because
            ' getNr and getNs are. Nodes at (0,0), (1,0) and (0,1) give the identity matrix and J0
            ' = 1.
            Jacobian(0, 0) = getNr(ii).DotProduct(xl)
            Jacobian(0, 1) = getNr(ii).DotProduct(yl)

            Jacobian(1, 0) = getNs(ii).DotProduct(xl)
            Jacobian(1, 1) = getNs(ii).DotProduct(yl)

            ' J0 is twice the signed area and is zero for collinear nodes, in which case the
            ' divisions below give infinite or NaN entries instead of throwing.
            J0 = (Jacobian(0, 0) * Jacobian(1, 1) - Jacobian(1, 0) * Jacobian(0, 1))

            ' Row 0 converts r,s derivatives to d/dx and row 1 to d/dy. For the unit triangle
            ' above, node 1 gets dN/dx = dN/dy = -1.
            Dim invJ0 As DenseMatrix = DenseMatrix.Create(2, 2, 0)
            invJ0(0, 0) = Jacobian(1, 1) / J0
            invJ0(1, 1) = Jacobian(0, 0) / J0
            invJ0(0, 1) = -Jacobian(0, 1) / J0
            invJ0(1, 0) = -Jacobian(1, 0) / J0


            ' Row 0 puts dN/dx on each node's u column (offsets 0, 6, 12). Row 1 puts dN/dy on v,
            ' and row 2 reuses both for the in-plane shear strain.
            B(ii)(0, 0) = invJ0(0, 0) * getNr(ii)(0) + invJ0(0, 1) * getNs(ii)(0)
            B(ii)(0, 6) = invJ0(0, 0) * getNr(ii)(1) + invJ0(0, 1) * getNs(ii)(1)
            B(ii)(0, 12) = invJ0(0, 0) * getNr(ii)(2) + invJ0(0, 1) * getNs(ii)(2)

            B(ii)(1, 1) = invJ0(1, 0) * getNr(ii)(0) + invJ0(1, 1) * getNs(ii)(0)
            B(ii)(1, 7) = invJ0(1, 0) * getNr(ii)(1) + invJ0(1, 1) * getNs(ii)(1)
            B(ii)(1, 13) = invJ0(1, 0) * getNr(ii)(2) + invJ0(1, 1) * getNs(ii)(2)


            B(ii)(2, 0) = B(ii)(1, 1)
            B(ii)(2, 1) = B(ii)(0, 0)

            B(ii)(2, 6) = B(ii)(1, 7)
            B(ii)(2, 7) = B(ii)(0, 6)

            B(ii)(2, 12) = B(ii)(1, 13)
            B(ii)(2, 13) = B(ii)(0, 12)

            ' Row 3 is -dθy/dx and row 4 is dθx/dy. Row 5, the twist, reuses both with their signs
            ' flipped and their columns swapped.
            B(ii)(3, 4) = -(invJ0(0, 0) * getNr(ii)(0) + invJ0(0, 1) * getNs(ii)(0))
            B(ii)(3, 10) = -(invJ0(0, 0) * getNr(ii)(1) + invJ0(0, 1) * getNs(ii)(1))
            B(ii)(3, 16) = -(invJ0(0, 0) * getNr(ii)(2) + invJ0(0, 1) * getNs(ii)(2))


            B(ii)(4, 3) = invJ0(1, 0) * getNr(ii)(0) + invJ0(1, 1) * getNs(ii)(0)
            B(ii)(4, 9) = invJ0(1, 0) * getNr(ii)(1) + invJ0(1, 1) * getNs(ii)(1)
            B(ii)(4, 15) = invJ0(1, 0) * getNr(ii)(2) + invJ0(1, 1) * getNs(ii)(2)

            B(ii)(5, 3) = -B(ii)(3, 4)
            B(ii)(5, 4) = -B(ii)(4, 3)

            B(ii)(5, 9) = -B(ii)(3, 10)
            B(ii)(5, 10) = -B(ii)(4, 9)

            B(ii)(5, 15) = -B(ii)(3, 16)
            B(ii)(5, 16) = -B(ii)(4, 15)

            ' Transverse shear rows: dw/dx - θy·N and dw/dy + θx·N at the centroid, where each N is 1/3.
            B(ii)(6, 2) = B(ii)(0, 0)
            B(ii)(6, 8) = B(ii)(0, 6)
            B(ii)(6, 14) = B(ii)(0, 12)
            B(ii)(6, 4) = -1.0 / 3
            B(ii)(6, 10) = -1.0 / 3
            B(ii)(6, 16) = -1.0 / 3

            B(ii)(7, 2) = B(ii)(1, 1)
            B(ii)(7, 8) = B(ii)(1, 7)
            B(ii)(7, 14) = B(ii)(1, 13)
            B(ii)(7, 3) = 1.0 / 3
            B(ii)(7, 9) = 1.0 / 3
            B(ii)(7, 15) = 1.0 / 3

            ' Post-multiplying by move0 expresses B in global DOFs, so Kstiff is built directly in
            ' global axes.
            B(ii) = B(ii) * move0
            ii += 1
        Loop While ii <= 0

        ii = 0
        Do
            ' |J0|/2 is the element area. Kstiff accumulates, so calling this method a second time
            ' adds a second copy.
            Kstiff += ((B(ii).TransposeThisAndMultiply(D) * B(ii)) * (Math.Abs(J0) / 2))
            ii += 1
        Loop While ii <= 0


        MathNETassist.PlotMatrix(Kstiff)

    End Sub

    ''' <summary>
    ''' Dots each node position with v1 and v2 and drops the v3 component, which treats the nodes as
    ''' coplanar. x, y and z each need at least three entries.
    ''' </summary>
    Public Sub CreateDirectionBasis(ByRef x() As Double, ByRef y() As Double, ByRef z() As Double, ByRef xl As DenseVector, ByRef yl As DenseVector)

        Dim coordLoc1 As DenseVector = New DenseVector({x(0), y(0), z(0)})
        Dim coordLoc2 As DenseVector = New DenseVector({x(1), y(1), z(1)})
        Dim coordLoc3 As DenseVector = New DenseVector({x(2), y(2), z(2)})

        xl = New DenseVector({coordLoc1.DotProduct(v1), coordLoc2.DotProduct(v1), coordLoc3.DotProduct(v1)})
        yl = New DenseVector({coordLoc1.DotProduct(v2), coordLoc2.DotProduct(v2), coordLoc3.DotProduct(v2)})

    End Sub

    ''' <summary>
    ''' r-derivatives of N1 = 1 - r - s, N2 = r and N3 = s; iGP is not read because the values are
    ''' constant.
    ''' </summary>
    Function getNr(ByRef iGP As Double) As DenseVector
        Return New DenseVector({-1.0, 1.0, 0.0})
    End Function

    Function getNs(ByRef iGP As Double) As DenseVector
        Return New DenseVector({-1.0, 0.0, 1.0})
    End Function

    ''' <summary>
    ''' Linear triangle shape function for a 1-based index; t is not read and any other index
    ''' returns 0. At r = s = 1/3 each function equals the 1/3 used in the shear rows.
    ''' </summary>
    Function Ni(ByRef i As Integer, ByRef r As Double, ByRef s As Double, ByRef t As Double) As Double
        If (i = 1) Then
            Ni = 1 - r - s     'N1
        ElseIf (i = 2) Then
            Ni = r   'N2
        ElseIf (i = 3) Then
            Ni = s    'N3
        Else
            Ni = 0
        End If
    End Function
    ' Calculate det of 3x3 Matrix
    Function det3x3(ByRef A(,) As Double)
        ' Cofactor expansion along the first row.
        det3x3 = A(0, 0) * (A(1, 1) * A(2, 2) - A(1, 2) * A(2, 1)) - A(0, 1) * (A(1, 0) * A(2, 2) - A(1, 2) * A(2, 0)) + A(0, 2) * (A(1, 0) * A(2, 1) - A(1, 1) * A(2, 0))
    End Function

    ' Calculate inv of 3x3 Matrix
    Function inv3x3(ByRef A(,) As Double) As Double(,)
        ' Adjugate divided by the determinant; a singular A yields infinite or NaN entries rather
        ' than an exception.
        Dim inv(2, 2) As Double, det As Double
        det = det3x3(A)
        inv(0, 0) = (A(1, 1) * A(2, 2) - A(1, 2) * A(2, 1)) / det
        inv(0, 1) = -(A(0, 1) * A(2, 2) - A(0, 2) * A(2, 1)) / det
        inv(0, 2) = (A(0, 1) * A(1, 2) - A(1, 1) * A(0, 2)) / det

        inv(1, 0) = -(A(1, 0) * A(2, 2) - A(2, 0) * A(1, 2)) / det
        inv(1, 1) = (A(0, 0) * A(2, 2) - A(0, 2) * A(2, 0)) / det
        inv(1, 2) = -(A(0, 0) * A(1, 2) - A(0, 2) * A(1, 0)) / det

        inv(2, 0) = (A(1, 0) * A(2, 1) - A(2, 0) * A(1, 1)) / det
        inv(2, 1) = -(A(0, 0) * A(2, 1) - A(2, 0) * A(0, 1)) / det
        inv(2, 2) = (A(0, 0) * A(1, 1) - A(1, 0) * A(0, 1)) / det
        Return inv
    End Function


    ''' <summary>
    ''' du is the 18x1 displacement increment in the same global DOF order. Klocal is a copy, so
    ''' callers cannot alter Kstiff, and it is all zero until calculateShapeFunction has run. Fi
    ''' stays unchanged until update.
    ''' </summary>
    Public Overrides Sub calculateStiffnessForce(ByRef du As DenseMatrix, ByRef Klocal As DenseMatrix, ByRef Fin As DenseMatrix)
        Klocal = Kstiff.Clone
        Fitemp = (Fi + (Klocal * du))
        Fin = Fitemp.Clone
    End Sub
    ''' <summary>
    ''' With a linear material, the elastic variant is the same computation.
    ''' </summary>
    Public Overrides Sub calculateStiffnessForceElastic(ByRef du As DenseMatrix, ByRef Klocal As DenseMatrix, ByRef Fin As DenseMatrix)
        calculateStiffnessForce(du, Klocal, Fin)
    End Sub
    Public Overrides Sub calculateStiffnessElastic(ByRef Klocal As DenseMatrix)
        Klocal = Kstiff.Clone
    End Sub
    ''' <summary>
    ''' Repeated calls before update each start from the committed Fi, so they replace rather than
    ''' stack trial forces.
    ''' </summary>
    Public Overrides Sub calculateForce(ByRef du As DenseMatrix, ByRef Fin As DenseMatrix)
        Fitemp = (Fi + (Kstiff * du))
        Fin = Fitemp.Clone
    End Sub

    ''' <summary>
    ''' Calling this twice without a new force calculation leaves Fi unchanged, and calling it
    ''' before any force calculation copies the zero Fitemp.
    ''' </summary>
    Public Overrides Sub update()
        Fi = Fitemp.Clone
    End Sub

    Public Overrides Sub getStress(ByVal outputfile, ByVal i)

    End Sub

End Class
