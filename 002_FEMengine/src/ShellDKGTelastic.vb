' Builds a flat three-node shell element with six degrees of freedom per node for linear elastic
' analysis. It combines membrane strains, a drilling-rotation term and a bending field built from
' quadratic functions with edge coefficients. Each constructor fills the section matrix D and the
' local frame v1, v2, v3, then calls calculateShapeFunctions. That method projects the nodes into
' the v1–v2 plane, forms one strain matrix B per integration point, rotates it to global DOFs, and
' accumulates Kstiff, the lumped mass M and the damping C. During the solution, calculateForce or
' calculateStiffnessForce produces trial values from an increment, and update commits them to Fi
' and ui, which getStress later reads.
Option Strict Off
Option Explicit On

Imports MathNet.Numerics.LinearAlgebra
Imports MathNet.Numerics.LinearAlgebra.Double

Public Class shellDKGTelastic
    Inherits Element

#Region "Variables"
    ''' <summary>
    ''' Area coordinates of the four integration points for node 1 (s_gp), node 2 (t_gp) and node 3
    ''' (q_gp). Each point's three values sum to 1, for example 1/5 + 3/5 + 1/5, and the first point
    ''' is the centroid.
    ''' </summary>
    Private s_gp() As Double = {(1.0 / 3), (1.0 / 5), (3.0 / 5), (1.0 / 5)}
    Private t_gp() As Double = {(1.0 / 3), (3.0 / 5), (1.0 / 5), (1.0 / 5)}
    Private q_gp() As Double = {(1.0 / 3), (1.0 / 5), (1.0 / 5), (3.0 / 5)}
    ''' <summary>
    ''' The weights sum to (−27 + 3·25)/48 = 1, so after scaling by det/2 they add up to the element
    ''' area.
    ''' </summary>
    Private w_gp() As Double = {-27.0 / 48, 25.0 / 48, 25.0 / 48, 25.0 / 48}

    ''' <summary>
    ''' Node coordinates projected onto v1 and v2 by CreateDirectionBasis; every shape routine works
    ''' in this 2D frame.
    ''' </summary>
    Private xl, yl As DenseVector
    ''' <summary>
    ''' One 8×18 strain matrix per integration point. Rows 0–2 are membrane strains, 3–5 curvatures
    ''' and 6–7 transverse shear; there are six columns per node.
    ''' </summary>
    Private B(3) As DenseMatrix
    Private D As New DenseMatrix(8, 8)
    ''' <summary>
    ''' Starts at zero and is summed once in calculateShapeFunctions; calling that method again
    ''' would add the stiffness a second time.
    ''' </summary>
    Private Kstiff As New DenseMatrix(18, 18)
    ''' <summary>
    ''' Fi and ui hold the committed force and displacement; Fitemp and uitemp hold trial values
    ''' until update copies them.
    ''' </summary>
    Public Fi As New DenseMatrix(18, 1)
    Public Fitemp As New DenseMatrix(18, 1)
    Public ui As New DenseMatrix(18, 1)
    Public uitemp As New DenseMatrix(18, 1)
    ''' <summary>
    ''' v1 and v2 come from the caller and v3 is their cross product. T in calculateShapeFunctions
    ''' is a rotation only when v1 and v2 are unit length and perpendicular.
    ''' </summary>
    Private v1, v2, v3 As DenseVector
    Private rho As Double
    Dim M(17, 17) As Double
    Dim C(17, 17) As Double
    ''' <summary>
    ''' With both coefficients at 0, InitializeRayleighDamping adds nothing and C stays all zero.
    ''' </summary>
    Dim rayleigh_Mass As Double = 0
    Dim rayleigh_Stiff As Double = 0
#End Region

    ''' <summary>
    ''' Takes isotropic E, v and thickness h; only the first three entries of v1 and v2 are read.
    ''' </summary>
    Public Sub New(ByVal node1 As node2d, ByVal node2 As node2d, ByVal node3 As node2d, ByRef E As Double, ByRef v As Double, ByRef h As Double,
                       ByRef v1 As Double(), ByRef v2 As Double(), ByRef rho As Double)
        MyBase.New()
        Me.hasShapeFunctions = True
        Me.Is3D = True
        Me.elementType = 0
        Me.NumDofs = 6
        Me.NumNodes = 3
        ReDim Me.nodesId(2)
        Me.nodesId(0) = node1.nodeId
        Me.nodesId(1) = node2.nodeId
        Me.nodesId(2) = node3.nodeId
        Me.v1 = New DenseVector({v1(0), v1(1), v1(2)})

        Me.v2 = New DenseVector({v2(0), v2(1), v2(2)})
        Me.v3 = New DenseVector({v1(1) * v2(2) - v1(2) * v2(1), -(v1(0) * v2(2) - v1(2) * v2(0)), v1(0) * v2(1) - v1(1) * v2(0)})
        'Plain stress
        Dim T11 = E * h / (1 - v ^ 2)
        ' Example with E = 210000, v = 0.3, h = 10: T11 = 2.1e6/0.91 ≈ 2.31e6 and T66 =
        ' 0.5·2.1e6/1.3 ≈ 8.08e5.
        Dim T66 = 0.5 * E * h / (1 + v)
        D(0, 0) = T11
        D(1, 1) = T11
        D(0, 1) = v * T11
        D(1, 0) = D(0, 1)
        D(2, 2) = T66
        'bending
        Dim T11b = E * h ^ 3 / 12 / (1 - v ^ 2)
        ' With the same numbers, T11b = 210000·1000/12/0.91 ≈ 1.92e7. D(5,5) = 0.5·T11b·(1 − v)
        ' equals G·h³/12.
        D(3, 3) = T11b
        D(4, 4) = T11b
        D(3, 4) = v * T11b
        D(4, 3) = D(3, 4)
        D(5, 5) = 0.5 * T11b * (1 - v)
        'transverse shear
        D(6, 6) = T66 * 5 / 6
        D(7, 7) = T66 * 5 / 6
        Me.rho = rho
        For i = 0 To 3
            B(i) = DenseMatrix.Create(8, 18, 0)
        Next
        Dim x() As Double = {node1.x, node2.x, node3.x}
        Dim y() As Double = {node1.y, node2.y, node3.y}
        Dim z() As Double = {node1.z, node2.z, node3.z}
        calculateShapeFunctions(x, y, z)
    End Sub
    ''' <summary>
    ''' Takes sectional quantities instead of a thickness. A1, A2, A12, A13 and A23 scale the
    ''' membrane and shear terms, and I1, I2, I12 scale the bending terms. v12 sets only the
    ''' off-diagonal couplings, while v stays in the denominators.
    ''' </summary>
    Public Sub New(ByVal node1 As node2d, ByVal node2 As node2d, ByVal node3 As node2d, ByRef E As Double, ByRef A1 As Double, ByRef A2 As Double, ByRef A12 As Double,
                   ByRef A13 As Double, ByRef A23 As Double, ByRef v As Double, ByRef v12 As Double, ByRef I1 As Double, ByRef I2 As Double, ByRef I12 As Double,
                   ByRef v1 As Double(), ByRef v2 As Double(), ByRef rho As Double)
        MyBase.New()
        Me.hasShapeFunctions = True
        Me.Is3D = True
        Me.elementType = 0
        Me.NumDofs = 6
        Me.NumNodes = 3
        ReDim Me.nodesId(2)
        Me.nodesId(0) = node1.nodeId
        Me.nodesId(1) = node2.nodeId
        Me.nodesId(2) = node3.nodeId
        Me.v1 = New DenseVector({v1(0), v1(1), v1(2)})
        Me.v2 = New DenseVector({v2(0), v2(1), v2(2)})
        Me.v3 = New DenseVector({v1(1) * v2(2) - v1(2) * v2(1), -(v1(0) * v2(2) - v1(2) * v2(0)), v1(0) * v2(1) - v1(1) * v2(0)})
        D(0, 0) = E * A1 / (1 - v ^ 2)
        D(1, 1) = E * A2 / (1 - v ^ 2)
        D(0, 1) = v12 * E * A2 / (1 - v ^ 2)
        D(1, 0) = D(0, 1)
        D(2, 2) = 0.5 * E * A12 / (1 + v)
        D(3, 3) = E * I1 / (1 - v ^ 2)
        D(4, 4) = E * I2 / (1 - v ^ 2)
        D(3, 4) = v12 * E * I2 / (1 - v ^ 2)
        D(4, 3) = D(3, 4)
        ' 0.5·(1 − v)/(1 − v²) reduces to 0.5/(1 + v), giving G·I12.
        D(5, 5) = 0.5 * E * I12 / (1 - v ^ 2) * (1 - v)
        D(6, 6) = 0.5 * E * A13 / (1 + v) * 5 / 6
        D(7, 7) = 0.5 * E * A23 / (1 + v) * 5 / 6
        Me.rho = rho
        For i = 0 To 3
            B(i) = DenseMatrix.Create(8, 18, 0)
        Next
        Dim x() As Double = {node1.x, node2.x, node3.x}
        Dim y() As Double = {node1.y, node2.y, node3.y}
        Dim z() As Double = {node1.z, node2.z, node3.z}
        calculateShapeFunctions(x, y, z)
    End Sub


    ''' <summary>
    ''' Must run once, after D, v1–v3 and rho are set; both constructors call it last.
    ''' </summary>
    Public Sub calculateShapeFunctions(ByRef x() As Double, ByRef y() As Double, ByRef z() As Double)
        'aligns directions
        CreateDirectionBasis(x, y, z, xl, yl)
        ' Block-diagonal matrix with six 3×3 blocks (the translations and the rotations of each
        ' node) and rows v1, v2, v3. It maps global DOFs to local ones, so B·T gives strains from
        ' global displacements.
        Dim T As New DenseMatrix(18, 18)
        For I = 0 To 5
            T(3 * I + 0, 3 * I + 0) = v1(0)
            T(3 * I + 0, 3 * I + 1) = v1(1)
            T(3 * I + 0, 3 * I + 2) = v1(2)
            T(3 * I + 1, 3 * I + 0) = v2(0)
            T(3 * I + 1, 3 * I + 1) = v2(1)
            T(3 * I + 1, 3 * I + 2) = v2(2)
            T(3 * I + 2, 3 * I + 0) = v3(0)
            T(3 * I + 2, 3 * I + 1) = v3(1)
            T(3 * I + 2, 3 * I + 2) = v3(2)
        Next
        Dim xsj(1, 1) As Double
        Dim detjt_xy As Double
        For j = 0 To 3
            ' getNr and getNs are constant, so xsj is the same at all four points: [[x2−x1,
            ' y2−y1], [x3−x1, y3−y1]] in local coordinates.
            xsj(0, 0) = getNr(j).DotProduct(xl)
            xsj(0, 1) = getNr(j).DotProduct(yl)
            xsj(1, 0) = getNs(j).DotProduct(xl)
            xsj(1, 1) = getNs(j).DotProduct(yl)
            Dim detSigned As Double = xsj(0, 0) * xsj(1, 1) - xsj(1, 0) * xsj(0, 1)
            ' A clockwise node order in the v1–v2 plane gives a negative determinant. The absolute
            ' value keeps the integration weight positive, while the inverse keeps the sign.
            detjt_xy = Math.Abs(detSigned)
            ' Example with nodes (0,0), (2,0), (0,1): det = 2 and invjact = [[0.5, 0], [0, 1]], so
            ' dN/dx of the three nodes is −0.5, 0.5 and 0.
            Dim invjact As DenseMatrix = DenseMatrix.Create(2, 2, 0)
            invjact(0, 0) = xsj(1, 1) / detSigned
            invjact(1, 1) = xsj(0, 0) / detSigned
            invjact(0, 1) = -xsj(0, 1) / detSigned
            invjact(1, 0) = -xsj(1, 0) / detSigned

            ' Row 0 is du/dx in columns 0, 6, 12 (u of each node), row 1 is dv/dy in columns 1, 7,
            ' 13, and row 2 is du/dy + dv/dx.
            B(j)(0, 0) = invjact(0, 0) * getNr(j)(0) + invjact(0, 1) * getNs(j)(0)
            B(j)(0, 6) = invjact(0, 0) * getNr(j)(1) + invjact(0, 1) * getNs(j)(1)
            B(j)(0, 12) = invjact(0, 0) * getNr(j)(2) + invjact(0, 1) * getNs(j)(2)

            B(j)(1, 1) = invjact(1, 0) * getNr(j)(0) + invjact(1, 1) * getNs(j)(0)
            B(j)(1, 7) = invjact(1, 0) * getNr(j)(1) + invjact(1, 1) * getNs(j)(1)
            B(j)(1, 13) = invjact(1, 0) * getNr(j)(2) + invjact(1, 1) * getNs(j)(2)

            B(j)(2, 0) = B(j)(1, 1)
            B(j)(2, 1) = B(j)(0, 0)
            B(j)(2, 6) = B(j)(1, 7)
            B(j)(2, 7) = B(j)(0, 6)
            B(j)(2, 12) = B(j)(1, 13)
            B(j)(2, 13) = B(j)(0, 12)

            Dim shpDrill(3, 2) As Double
            shapeDrill(s_gp(j), t_gp(j), q_gp(j), xl, yl, shpDrill)
            computeBdrill(B(j), shpDrill)

            Dim shpBend(5, 8) As Double
            ShapeBend(s_gp(j), t_gp(j), q_gp(j), xl, yl, shpBend)
            computeBbend(B(j), shpBend)
            ' The rotation is applied last so that the membrane, drilling and bending rows all
            ' refer to global DOFs.
            B(j) = B(j) * T

        Next

        For i = 0 To 3
            ' Uses detjt_xy from the last loop pass, which equals every pass because the Jacobian
            ' is constant. det/2 is the area, so for the example triangle each term is weighted by
            ' w_gp·1.
            Kstiff += B(i).TransposeThisAndMultiply(D).Multiply(B(i)).Multiply(detjt_xy * w_gp(i) / 2)
        Next
        ' Adds a fixed 0.1 penalty on each node's rotation about v3, placed on the global rotation
        ' DOFs through v3 v3^T. The value does not scale with E, h or element size.
        For nd = 0 To 2
            For ia = 0 To 2
                For ib = 0 To 2
                    Kstiff(6 * nd + 3 + ia, 6 * nd + 3 + ib) += 0.1 * v3(ia) * v3(ib)
                Next
            Next
        Next
        InitializeMassMatrix(detjt_xy / 2)
        InitializeRayleighDamping()
    End Sub

    ''' <summary>
    ''' Estimates the shear resultants by forward differences of moments. It evaluates D·B·ui one
    ''' unit (dgp) from the centroid along local x and then along local y, and subtracts stressCr.
    ''' It then forms Q1 = −dMx/dx − dMxy/dy and Q2 = −dMy/dy − dMxy/dx. stressCr must hold the
    ''' centroid values; getStress passes the first integration point, which is the centroid.
    ''' </summary>
    Public Sub calcShear(ByRef stressCr As DenseMatrix, ByRef Q1 As Double, ByRef Q2 As Double)
        'Computes the shear directly
        Dim dgp As Double = 1.0
        Dim globx = xl(0) * (1 / 3) + xl(1) * (1 / 3) + xl(2) * (1 / 3)
        Dim globy = yl(0) * (1 / 3) + yl(1) * (1 / 3) + yl(2) * (1 / 3)
        'local r,s
        'Local derivative
        Dim s = globx + dgp
        Dim t = globy
        Dim xsj(1, 1) As Double
        ' Here xsj maps the area coordinates (r, s) of nodes 2 and 3 to x − x1 and y − y1, and
        ' jacdrill is its inverse.
        xsj(0, 0) = xl(1) - xl(0)
        xsj(0, 1) = xl(2) - xl(0)
        xsj(1, 0) = yl(1) - yl(0)
        xsj(1, 1) = yl(2) - yl(0)
        Dim detjt_xy As Double = xsj(0, 0) * xsj(1, 1) - xsj(1, 0) * xsj(0, 1)
        Dim jacdrill As DenseMatrix = DenseMatrix.Create(2, 2, 0)
        jacdrill(0, 0) = xsj(1, 1) / detjt_xy
        jacdrill(1, 1) = xsj(0, 0) / detjt_xy
        jacdrill(0, 1) = -xsj(0, 1) / detjt_xy
        jacdrill(1, 0) = -xsj(1, 0) / detjt_xy
        ' Example with nodes (0,0), (2,0), (0,1): the centroid (2/3, 1/3) is shifted to (5/3,
        ' 1/3), giving r = 5/6, s1 = 1/3 and a node 1 coordinate of −1/6. That point lies past
        ' edge 2–3, and the polynomials are evaluated there as they stand.
        Dim r As Double = jacdrill(0, 0) * (s - xl(0)) + jacdrill(0, 1) * (t - yl(0))
        Dim s1 As Double = jacdrill(1, 0) * (s - xl(0)) + jacdrill(1, 1) * (t - yl(0))
        Dim x1 = xl(0)
        Dim x2 = xl(1)
        Dim x3 = xl(2)
        Dim y1 = yl(0)
        Dim y2 = yl(1)
        Dim y3 = yl(2)

        Dim Bq As DenseMatrix = calcB_for_Q(r, s1)
        Dim stress As DenseMatrix = D.Multiply(Bq).Multiply(Me.ui)
        ' Row 3 is Mx and row 5 is Mxy; dividing by dgp = 1 keeps the step explicit.
        Dim s11 As Double = -(stress(3, 0) - stressCr(3, 0)) / dgp
        Dim s12 As Double = -(stress(5, 0) - stressCr(5, 0)) / dgp


        'local r,s
        'Local derivative
        s = globx
        t = globy + dgp

        r = jacdrill(0, 0) * (s - xl(0)) + jacdrill(0, 1) * (t - yl(0))
        s1 = jacdrill(1, 0) * (s - xl(0)) + jacdrill(1, 1) * (t - yl(0))
        x1 = xl(0)
        x2 = xl(1)
        x3 = xl(2)
        y1 = yl(0)
        y2 = yl(1)
        y3 = yl(2)

        Bq = calcB_for_Q(r, s1)
        stress = D.Multiply(Bq).Multiply(Me.ui)
        Dim s22 As Double = -(stress(4, 0) - stressCr(4, 0)) / dgp
        Dim s21 As Double = -(stress(5, 0) - stressCr(5, 0)) / dgp

        Q1 = s11 + s21
        Q2 = s22 + s12
    End Sub

    ''' <summary>
    ''' Fills only the drilling column and bending rows 3–5 at area coordinates (1 − r − s, r, s),
    ''' then rotates to global DOFs. The translational membrane columns stay 0, so calcShear reads
    ''' only rows 3–5.
    ''' </summary>
    Public Function calcB_for_Q(ByRef r As Double, ByRef s As Double) As DenseMatrix
        Dim shpDrill(3, 2) As Double
        Dim T As DenseMatrix = DenseMatrix.Create(18, 18, 0)
        For i = 0 To 5
            T(3 * i + 0, 3 * i + 0) = v1(0)
            T(3 * i + 0, 3 * i + 1) = v1(1)
            T(3 * i + 0, 3 * i + 2) = v1(2)
            T(3 * i + 1, 3 * i + 0) = v2(0)
            T(3 * i + 1, 3 * i + 1) = v2(1)
            T(3 * i + 1, 3 * i + 2) = v2(2)
            T(3 * i + 2, 3 * i + 0) = v3(0)
            T(3 * i + 2, 3 * i + 1) = v3(1)
            T(3 * i + 2, 3 * i + 2) = v3(2)
        Next
        Dim Bq As DenseMatrix = DenseMatrix.Create(8, 18, 0)
        Dim q = 1 - r - s
        shapeDrill(q, r, s, xl, yl, shpDrill)
        computeBdrill(Bq, shpDrill)

        Dim shpBend(5, 8) As Double
        q = 1 - r - s
        ShapeBend(q, r, s, xl, yl, shpBend)
        computeBbend(Bq, shpBend)
        Bq = Bq.Multiply(T)
        Return Bq
    End Function

    ''' <summary>
    ''' Builds two rotation fields at area coordinates ss, tt, qq (nodes 1, 2, 3) in the local xl,
    ''' yl frame. Rows 0 and 1 of shpBend hold the field values and rows 2–5 their x and y
    ''' derivatives. There are three columns per node, ordered (w, rotation, rotation).
    ''' </summary>
    Public Sub ShapeBend(ByRef ss As Double, ByRef tt As Double, ByRef qq As Double, ByRef xl() As Double, ByRef yl() As Double, ByRef shpBend(,) As Double)
        Dim xsj(1, 2) As Double
        xsj(0, 0) = xl(0)
        xsj(0, 1) = xl(1)
        xsj(0, 2) = xl(2)
        xsj(1, 0) = yl(0)
        xsj(1, 1) = yl(1)
        xsj(1, 2) = yl(2)
        Dim shp(2, 5) As Double
        Dim ans(3, 8) As Double
        Dim xs(2), ys(2), cx(2), s(2) As Double
        Dim quarter As Double = 0.25

        'edge projections and squared lengths
        Dim x12 As Double = xsj(0, 0) - xsj(0, 1)
        Dim x23 As Double = xsj(0, 1) - xsj(0, 2)
        Dim x31 As Double = xsj(0, 2) - xsj(0, 0)
        Dim y12 As Double = xsj(1, 0) - xsj(1, 1)
        Dim y23 As Double = xsj(1, 1) - xsj(1, 2)
        Dim y31 As Double = xsj(1, 2) - xsj(1, 0)
        Dim l12sq As Double = x12 * x12 + y12 * y12
        Dim l23sq As Double = x23 * x23 + y23 * y23
        Dim l31sq As Double = x31 * x31 + y31 * y31

        xs(0) = xsj(0, 1) * xsj(1, 2) - xsj(0, 2) * xsj(1, 1)
        xs(1) = xsj(0, 2) * xsj(1, 0) - xsj(0, 0) * xsj(1, 2)
        xs(2) = xsj(0, 0) * xsj(1, 1) - xsj(0, 1) * xsj(1, 0)
        ys(0) = xsj(1, 1) - xsj(1, 2)
        ys(1) = xsj(1, 2) - xsj(1, 0)
        ys(2) = xsj(1, 0) - xsj(1, 1)
        cx(0) = -xsj(0, 1) + xsj(0, 2)
        cx(1) = -xsj(0, 2) + xsj(0, 0)
        cx(2) = -xsj(0, 0) + xsj(0, 1)
        ' Signed shoelace area, negative for clockwise nodes; the derivative mapping below holds
        ' for either sign. For (0,0), (2,0), (0,1) it is 1.
        Dim area As Double = 0.5 * (xsj(0, 0) * xsj(1, 1) + xsj(0, 1) * xsj(1, 2) + xsj(0, 2) * xsj(1, 0) - xsj(0, 0) * xsj(1, 2) - xsj(0, 1) * xsj(1, 0) - xsj(0, 2) * xsj(1, 1))
        s(0) = ss
        s(1) = tt
        s(2) = qq

        'midside coefficients, edge 2-3
        Dim a4 As Double = -x23 / l23sq
        Dim b4 As Double = quarter * 3.0 * x23 * y23 / l23sq
        Dim c4 As Double = quarter * (x23 * x23 - 2.0 * y23 * y23) / l23sq
        Dim d4 As Double = -y23 / l23sq
        Dim e4 As Double = quarter * (y23 * y23 - 2.0 * x23 * x23) / l23sq
        'midside coefficients, edge 3-1
        Dim a5 As Double = -x31 / l31sq
        Dim b5 As Double = quarter * 3.0 * x31 * y31 / l31sq
        Dim c5 As Double = quarter * (x31 * x31 - 2.0 * y31 * y31) / l31sq
        Dim d5 As Double = -y31 / l31sq
        Dim e5 As Double = quarter * (y31 * y31 - 2.0 * x31 * x31) / l31sq
        'midside coefficients, edge 1-2
        Dim a6 As Double = -x12 / l12sq
        Dim b6 As Double = quarter * 3.0 * x12 * y12 / l12sq
        Dim c6 As Double = quarter * (x12 * x12 - 2.0 * y12 * y12) / l12sq
        Dim d6 As Double = -y12 / l12sq
        Dim e6 As Double = quarter * (y12 * y12 - 2.0 * x12 * x12) / l12sq

        Dim p4 As Double = 6.0 * a4
        Dim p5 As Double = 6.0 * a5
        Dim p6 As Double = 6.0 * a6
        Dim t4 As Double = 6.0 * d4
        Dim t5 As Double = 6.0 * d5
        Dim t6 As Double = 6.0 * d6
        Dim q4 As Double = 4.0 * b4
        Dim q5 As Double = 4.0 * b5
        Dim q6 As Double = 4.0 * b6
        Dim r4 As Double = 3.0 * y23 * y23 / l23sq
        Dim r5 As Double = 3.0 * y31 * y31 / l31sq
        Dim r6 As Double = 3.0 * y12 * y12 / l12sq

        'quadratic shape functions
        shp(0, 0) = (2.0 * s(0) - 1.0) * s(0)
        shp(0, 1) = (2.0 * s(1) - 1.0) * s(1)
        shp(0, 2) = (2.0 * s(2) - 1.0) * s(2)
        shp(0, 3) = 4.0 * s(2) * s(1)
        shp(0, 4) = 4.0 * s(0) * s(2)
        shp(0, 5) = 4.0 * s(1) * s(0)

        Dim threeHalves As Double = 1.5
        ' Each node's entries combine its corner function with corrections from the two edges
        ' meeting at that node.
        shpBend(0, 0) = (a6 * shp(0, 5) - a5 * shp(0, 4)) * threeHalves
        shpBend(0, 1) = b5 * shp(0, 4) + b6 * shp(0, 5)
        shpBend(0, 2) = shp(0, 0) - c5 * shp(0, 4) - c6 * shp(0, 5)
        shpBend(0, 3) = (a4 * shp(0, 3) - a6 * shp(0, 5)) * threeHalves
        shpBend(0, 4) = b6 * shp(0, 5) + b4 * shp(0, 3)
        shpBend(0, 5) = shp(0, 1) - c6 * shp(0, 5) - c4 * shp(0, 3)
        shpBend(0, 6) = (a5 * shp(0, 4) - a4 * shp(0, 3)) * threeHalves
        shpBend(0, 7) = b4 * shp(0, 3) + b5 * shp(0, 4)
        shpBend(0, 8) = shp(0, 2) - c4 * shp(0, 3) - c5 * shp(0, 4)
        shpBend(1, 0) = (d6 * shp(0, 5) - d5 * shp(0, 4)) * threeHalves
        shpBend(1, 1) = -shp(0, 0) + e5 * shp(0, 4) + e6 * shp(0, 5)
        shpBend(1, 2) = -b5 * shp(0, 4) - b6 * shp(0, 5)
        shpBend(1, 3) = (d4 * shp(0, 3) - d6 * shp(0, 5)) * threeHalves
        shpBend(1, 4) = -shp(0, 1) + e6 * shp(0, 5) + e4 * shp(0, 3)
        shpBend(1, 5) = -b6 * shp(0, 5) - b4 * shp(0, 3)
        shpBend(1, 6) = (d5 * shp(0, 4) - d4 * shp(0, 3)) * threeHalves
        shpBend(1, 7) = -shp(0, 2) + e4 * shp(0, 3) + e5 * shp(0, 4)
        shpBend(1, 8) = -b4 * shp(0, 3) - b5 * shp(0, 4)

        'derivatives with respect to the area coordinates
        ans(0, 0) = p6 * (1.0 - 2.0 * s(1)) + (p5 - p6) * s(2)
        ans(0, 1) = q6 * (1.0 - 2.0 * s(1)) - (q5 + q6) * s(2)
        ans(0, 2) = -4.0 + 6.0 * (s(1) + s(2)) + r6 * (1.0 - 2.0 * s(1)) - s(2) * (r5 + r6)
        ans(0, 3) = -p6 * (1.0 - 2.0 * s(1)) + s(2) * (p4 + p6)
        ans(0, 4) = q6 * (1.0 - 2.0 * s(1)) - s(2) * (q6 - q4)
        ans(0, 5) = -2.0 + 6.0 * s(1) + r6 * (1.0 - 2.0 * s(1)) + s(2) * (r4 - r6)
        ans(0, 6) = -s(2) * (p5 + p4)
        ans(0, 7) = s(2) * (q4 - q5)
        ans(0, 8) = -s(2) * (r5 - r4)
        ans(1, 0) = -p5 * (1.0 - 2.0 * s(2)) - s(1) * (p6 - p5)
        ans(1, 1) = q5 * (1.0 - 2.0 * s(2)) - s(1) * (q5 + q6)
        ans(1, 2) = -4.0 + 6.0 * (s(1) + s(2)) + r5 * (1.0 - 2.0 * s(2)) - s(1) * (r5 + r6)
        ans(1, 3) = s(1) * (p4 + p6)
        ans(1, 4) = s(1) * (q4 - q6)
        ans(1, 5) = -s(1) * (r6 - r4)
        ans(1, 6) = p5 * (1.0 - 2.0 * s(2)) - s(1) * (p4 + p5)
        ans(1, 7) = q5 * (1.0 - 2.0 * s(2)) + s(1) * (q4 - q5)
        ans(1, 8) = -2.0 + 6.0 * s(2) + r5 * (1.0 - 2.0 * s(2)) + s(1) * (r4 - r5)
        ans(2, 0) = t6 * (1.0 - 2.0 * s(1)) + s(2) * (t5 - t6)
        ans(2, 1) = 1.0 + r6 * (1.0 - 2.0 * s(1)) - s(2) * (r5 + r6)
        ans(2, 2) = -q6 * (1.0 - 2.0 * s(1)) + s(2) * (q5 + q6)
        ans(2, 3) = -t6 * (1.0 - 2.0 * s(1)) + s(2) * (t4 + t6)
        ans(2, 4) = -1.0 + r6 * (1.0 - 2.0 * s(1)) + s(2) * (r4 - r6)
        ans(2, 5) = -q6 * (1.0 - 2.0 * s(1)) - s(2) * (q4 - q6)
        ans(2, 6) = -s(2) * (t4 + t5)
        ans(2, 7) = s(2) * (r4 - r5)
        ans(2, 8) = -s(2) * (q4 - q5)
        ans(3, 0) = -t5 * (1.0 - 2.0 * s(2)) - s(1) * (t6 - t5)
        ans(3, 1) = 1.0 + r5 * (1.0 - 2.0 * s(2)) - s(1) * (r5 + r6)
        ans(3, 2) = -q5 * (1.0 - 2.0 * s(2)) + s(1) * (q5 + q6)
        ans(3, 3) = s(1) * (t4 + t6)
        ans(3, 4) = s(1) * (r4 - r6)
        ans(3, 5) = -s(1) * (q4 - q6)
        ans(3, 6) = t5 * (1.0 - 2.0 * s(2)) - s(1) * (t4 + t5)
        ans(3, 7) = -1.0 + r5 * (1.0 - 2.0 * s(2)) + s(1) * (r4 - r5)
        ans(3, 8) = -q5 * (1.0 - 2.0 * s(2)) - s(1) * (q4 - q5)

        'derivatives with respect to local x,y
        For k = 0 To 8
            ' Chain rule: d/dx = (y31·d/dtt + y12·d/dqq)/(2·area) and d/dy = −(x31·d/dtt +
            ' x12·d/dqq)/(2·area).
            shpBend(2, k) = ans(0, k) * y31 / 2.0 / area + ans(1, k) * y12 / 2.0 / area
            shpBend(3, k) = ans(0, k) * -x31 / 2.0 / area + ans(1, k) * -x12 / 2.0 / area
            shpBend(4, k) = ans(2, k) * y31 / 2.0 / area + ans(3, k) * y12 / 2.0 / area
            shpBend(5, k) = ans(2, k) * -x31 / 2.0 / area + ans(3, k) * -x12 / 2.0 / area
        Next k
    End Sub

    ''' <summary>
    ''' Copies shpBend column 3·node+k to B column 6·node+2+k for k = 0..2. Row 5 is the sum of the
    ''' two cross derivatives, and other entries of B_final are left as they are.
    ''' </summary>
    Public Sub computeBbend(ByRef B_final As DenseMatrix, ByRef shpBend(,) As Double)
        Dim i1, i2, i3 As Integer
        For node = 0 To 2
            i1 = 3 * node
            i2 = 3 * node + 1
            i3 = 3 * node + 2
            B_final(3, 6 * node + 2) = shpBend(2, i1)
            B_final(3, 6 * node + 3) = shpBend(2, i2)
            B_final(3, 6 * node + 4) = shpBend(2, i3)
            B_final(4, 6 * node + 2) = shpBend(5, i1)
            B_final(4, 6 * node + 3) = shpBend(5, i2)
            B_final(4, 6 * node + 4) = shpBend(5, i3)
            B_final(5, 6 * node + 2) = shpBend(3, i1) + shpBend(4, i1)
            B_final(5, 6 * node + 3) = shpBend(3, i2) + shpBend(4, i2)
            B_final(5, 6 * node + 4) = shpBend(3, i3) + shpBend(4, i3)
        Next
    End Sub

    ''' <summary>
    ''' Drilling-term derivatives with b = ys and c = cx taken from node differences; each column is
    ''' one node. In computeBdrill, row 0 enters εxx, row 3 enters εyy, and rows 1 and 2 are summed
    ''' into the shear strain. For (0,0), (2,0), (0,1): ys = (−1, 1, 0), cx = (−2, 0, 2), area = 1.
    ''' </summary>
    Public Sub shapeDrill(ByRef ss As Double, ByRef tt As Double, ByRef qq As Double, ByRef xl() As Double, ByRef yl() As Double, ByRef shpDrill(,) As Double)
        Dim xsj(1, 2) As Double
        xsj(0, 0) = xl(0)
        xsj(0, 1) = xl(1)
        xsj(0, 2) = xl(2)
        xsj(1, 0) = yl(0)
        xsj(1, 1) = yl(1)
        xsj(1, 2) = yl(2)
        Dim xs(2), ys(2), cx(2), s(2) As Double
        xs(0) = xsj(0, 1) * xsj(1, 2) - xsj(0, 2) * xsj(1, 1)
        xs(1) = xsj(0, 2) * xsj(1, 0) - xsj(0, 0) * xsj(1, 2)
        xs(2) = xsj(0, 0) * xsj(1, 1) - xsj(0, 1) * xsj(1, 0)
        ys(0) = xsj(1, 1) - xsj(1, 2)
        ys(1) = xsj(1, 2) - xsj(1, 0)
        ys(2) = xsj(1, 0) - xsj(1, 1)
        cx(0) = -xsj(0, 1) + xsj(0, 2)
        cx(1) = -xsj(0, 2) + xsj(0, 0)
        cx(2) = -xsj(0, 0) + xsj(0, 1)
        Dim area As Double = 0.5 * (xsj(0, 0) * xsj(1, 1) + xsj(0, 1) * xsj(1, 2) + xsj(0, 2) * xsj(1, 0) - xsj(0, 0) * xsj(1, 2) - xsj(0, 1) * xsj(1, 0) - xsj(0, 2) * xsj(1, 1))
        s(0) = ss
        s(1) = tt
        s(2) = qq
        shpDrill(0, 0) = ys(0) * (ys(2) * s(1) - ys(1) * s(2)) / 4.0 / area
        shpDrill(1, 0) = cx(0) * (ys(2) * s(1) - ys(1) * s(2)) / 4.0 / area
        shpDrill(2, 0) = ys(0) * (cx(2) * s(1) - cx(1) * s(2)) / 4.0 / area
        shpDrill(3, 0) = cx(0) * (cx(2) * s(1) - cx(1) * s(2)) / 4.0 / area
        shpDrill(0, 1) = ys(1) * (ys(0) * s(2) - ys(2) * s(0)) / 4.0 / area
        shpDrill(1, 1) = cx(1) * (ys(0) * s(2) - ys(2) * s(0)) / 4.0 / area
        shpDrill(2, 1) = ys(1) * (cx(0) * s(2) - cx(2) * s(0)) / 4.0 / area
        shpDrill(3, 1) = cx(1) * (cx(0) * s(2) - cx(2) * s(0)) / 4.0 / area
        shpDrill(0, 2) = ys(2) * (ys(1) * s(0) - ys(0) * s(1)) / 4.0 / area
        shpDrill(1, 2) = cx(2) * (ys(1) * s(0) - ys(0) * s(1)) / 4.0 / area
        shpDrill(2, 2) = ys(2) * (cx(1) * s(0) - cx(0) * s(1)) / 4.0 / area
        shpDrill(3, 2) = cx(2) * (cx(1) * s(0) - cx(0) * s(1)) / 4.0 / area
    End Sub

    ''' <summary>
    ''' Writes only column 6·node+5 of rows 0–2, so the translational membrane entries are kept.
    ''' </summary>
    Public Sub computeBdrill(ByRef B_final As DenseMatrix, ByRef shpDrill(,) As Double)
        For node = 0 To 2
            B_final(0, 6 * node + 5) = shpDrill(0, node)
            B_final(1, 6 * node + 5) = shpDrill(3, node)
            B_final(2, 6 * node + 5) = shpDrill(1, node) + shpDrill(2, node)
        Next
    End Sub

    ''' <summary>
    ''' Trial force is Fi + Kstiff·du and trial displacement is ui + du, so du counts from the last
    ''' committed state and repeated calls do not accumulate. Klocal and Fin are clones, so callers
    ''' cannot alter Kstiff or Fitemp through them.
    ''' </summary>
    Public Overrides Sub calculateStiffnessForce(ByRef du As DenseMatrix, ByRef Klocal As DenseMatrix, ByRef Fin As DenseMatrix)
        Klocal = Kstiff.Clone
        Fitemp = Fi.Add(Klocal.Multiply(du))
        uitemp = ui.Add(du)
        Fin = Fitemp.Clone
    End Sub

    Public Overrides Sub calculateStiffnessForceElastic(ByRef du As DenseMatrix, ByRef Klocal As DenseMatrix, ByRef Fin As DenseMatrix)
        calculateStiffnessForce(du, Klocal, Fin)
    End Sub

    Public Overrides Sub calculateStiffnessElastic(ByRef Klocal As DenseMatrix)
        ' The ByRef argument is replaced by an 18×18 copy, whatever its size.
        Klocal = Kstiff.Clone()
    End Sub

    Public Overrides Sub calculateForce(ByRef du As DenseMatrix, ByRef Fin As DenseMatrix)
        Fitemp = Fi.Add(Kstiff.Multiply(du))
        uitemp = ui.Add(du)
        Fin = Fitemp.Clone()
    End Sub

    ''' <summary>
    ''' Commits the last trial state; without a new trial since the previous call, nothing changes.
    ''' </summary>
    Public Overrides Sub update()
        Fi = Fitemp.Clone()
        ui = uitemp.Clone()
    End Sub

    Public Overrides Function getMassMatrix(i As Integer, j As Integer) As Double
        getMassMatrix = M(i, j)
    End Function

    Public Overrides Function getDampingMatrix(i As Integer, j As Integer) As Double
        getDampingMatrix = C(i, j)
    End Function


    ''' <summary>
    ''' Writes i + 1 and then, for each of the four points, six values from D·B·ui (membrane forces,
    ''' then moments) followed by Q1 and Q2. Q1 and Q2 are computed once and repeated at every
    ''' point. outputfile is late-bound, so any object with a WriteLine method will do.
    ''' </summary>
    Public Overrides Sub getStress(ByVal outputfile, ByVal i)
        Dim Bx As DenseMatrix

        ' B already includes T, so these are v1–v2 frame resultants from the committed global
        ' displacements.
        Bx = D.Multiply(B(0)).Multiply(Me.ui)
        Dim S1 = Bx
        Bx = D.Multiply(B(1)).Multiply(Me.ui)
        Dim S2 = Bx
        Bx = D.Multiply(B(2)).Multiply(Me.ui)
        Dim S3 = Bx
        Bx = D.Multiply(B(3)).Multiply(Me.ui)
        Dim S4 = Bx

        Dim Q1, Q2 As Double
        calcShear(S1, Q1, Q2)

        Dim stri = ""

        For j = 1 To 6
            stri &= " " & S1(j - 1, 0)
        Next
        stri &= " " & Q1 & " " & Q2
        For j = 1 To 6
            stri &= " " & S2(j - 1, 0)
        Next
        stri &= " " & Q1 & " " & Q2
        For j = 1 To 6
            stri &= " " & S3(j - 1, 0)
        Next
        stri &= " " & Q1 & " " & Q2
        For j = 1 To 6
            stri &= " " & S4(j - 1, 0)
        Next
        stri &= " " & Q1 & " " & Q2
        outputfile.WriteLine(i + 1 & " " & stri)

    End Sub


#Region "init"
    ''' <summary>
    ''' Drops each node's component along v3 and treats the nodes as lying in one plane. With v1 =
    ''' (1,0,0) and v2 = (0,1,0), xl and yl are the nodes' x and y.
    ''' </summary>
    Public Sub CreateDirectionBasis(ByRef x As Double(), ByRef y As Double(), ByRef z As Double(), ByRef xl As DenseVector, ByRef yl As DenseVector)
        Dim xG0 As New DenseVector({x(0), y(0), z(0)})
        Dim xG1 As New DenseVector({x(1), y(1), z(1)})
        Dim xG2 As New DenseVector({x(2), y(2), z(2)})

        xl = New DenseVector({xG0.DotProduct(v1), xG1.DotProduct(v1), xG2.DotProduct(v1)})
        yl = New DenseVector({xG0.DotProduct(v2), xG1.DotProduct(v2), xG2.DotProduct(v2)})
    End Sub

    ''' <summary>
    ''' Derivatives of 1 − r − s, r and s with respect to r (and s in getNs); they are constant, so
    ''' iGP has no effect.
    ''' </summary>
    Public Function getNr(ByRef iGP As Double) As DenseVector
        Dim Nr As New DenseVector({-1, 1, 0})
        Return Nr
    End Function
    Public Function getNs(ByRef iGP As Double) As DenseVector
        Dim Ns As New DenseVector({-1, 0, 1})
        Return Ns
    End Function

    ''' <summary>
    ''' i counts from 1; t is ignored and any other i gives 0.
    ''' </summary>
    Public Function Ni(ByRef i As Integer, ByRef r As Double, ByRef s As Double, ByRef t As Double) As Double
        If i = 1 Then
            Ni = 1 - r - s
        ElseIf i = 2 Then
            Ni = r
        ElseIf i = 3 Then
            Ni = s
        Else
            Ni = 0
        End If
    End Function
    Public Function det3x3(ByRef A(,) As Double)
        det3x3 = A(0, 0) * (A(1, 1) * A(2, 2) - A(1, 2) * A(2, 1)) - A(0, 1) * (A(1, 0) * A(2, 2) - A(1, 2) * A(2, 0)) +
            A(0, 2) * (A(1, 0) * A(2, 1) - A(1, 1) * A(2, 0))
    End Function

    ''' <summary>
    ''' Adjugate divided by det3x3; a singular A gives infinite or NaN entries.
    ''' </summary>
    Public Function inv3x3(ByRef A(,) As Double) As Double(,)
        Dim Ai(2, 2) As Double
        Dim det As Double = det3x3(A)
        Ai(0, 0) = (A(1, 1) * A(2, 2) - A(1, 2) * A(2, 1)) / det
        Ai(0, 1) = -(A(0, 1) * A(2, 2) - A(0, 2) * A(2, 1)) / det
        Ai(0, 2) = (A(0, 1) * A(1, 2) - A(1, 1) * A(0, 2)) / det
        Ai(1, 0) = -(A(1, 0) * A(2, 2) - A(2, 0) * A(1, 2)) / det
        Ai(1, 1) = (A(0, 0) * A(2, 2) - A(0, 2) * A(2, 0)) / det
        Ai(1, 2) = -(A(0, 0) * A(1, 2) - A(0, 2) * A(1, 0)) / det
        Ai(2, 0) = (A(1, 0) * A(2, 1) - A(2, 0) * A(1, 1)) / det
        Ai(2, 1) = -(A(0, 0) * A(2, 1) - A(2, 0) * A(0, 1)) / det
        Ai(2, 2) = (A(0, 0) * A(1, 1) - A(1, 0) * A(0, 1)) / det
        Return Ai
    End Function

#End Region


#Region "Section3"

    ''' <summary>
    ''' Lumped mass rho·area/3 on the translations of each node (6·node+0..2), with no rotational
    ''' mass. Equal entries make M the same in local and global frames. With rho = 2 and area = 1,
    ''' each entry is 0.667. Entries are assigned, not added.
    ''' </summary>
    Public Sub InitializeMassMatrix(ByRef area As Double)
        'mass matrix
        M(0, 0) = rho * area / 3
        M(1, 1) = rho * area / 3
        M(2, 2) = rho * area / 3
        M(6, 6) = rho * area / 3
        M(7, 7) = rho * area / 3
        M(8, 8) = rho * area / 3
        M(12, 12) = rho * area / 3
        M(13, 13) = rho * area / 3
        M(14, 14) = rho * area / 3

    End Sub

#Region "Section 4"

    ''' <summary>
    ''' Must run after Kstiff and M are complete. It adds to C, so a second call would double the
    ''' damping.
    ''' </summary>
    Public Sub InitializeRayleighDamping()
        'Rayleigh damping matrix 
        If Me.rayleigh_Stiff > 0 Then
            Dim K As DenseMatrix = DenseMatrix.Create(17, 17, 0)
            ' Replaces K with an 18×18 copy through ByRef, so indices up to 17 are in range.
            calculateStiffnessElastic(K)
            For I = 0 To 17
                For j = 0 To 17
                    C(I, j) = C(I, j) + rayleigh_Stiff * K(I, j)
                Next
            Next
        End If
        If rayleigh_Mass > 0 Then
            For I = 0 To 17
                For j = 0 To 17
                    C(I, j) = C(I, j) + rayleigh_Mass * M(I, j)
                Next
            Next
        End If

    End Sub

#End Region


#End Region
End Class
