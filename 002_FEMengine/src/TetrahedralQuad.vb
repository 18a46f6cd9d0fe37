' Ten-node quadratic tetrahedron that turns nodal displacement increments into strains at four
' integration points, hands them to a separate material law at each point, and integrates the
' returned stresses into internal force and stiffness. calculateShapeFunction must run first: it
' fixes the mid-edge mapping and fills Ngp, dN and wgp, which Bmat, mass, body force, flow and
' pore-pressure interpolation all read. Integrate writes trial forces to Fitemp while the laws
' hold trial states; update commits both, and returnForceContributiontoDOF reads only the
' committed Fi. The pore pressure pw, set by addPsteady or addImposedPressure, is subtracted from
' the normal stresses before integration.
Imports MathNet.Numerics.LinearAlgebra.Double

''' <summary>
''' Ten-node soil tetrahedron: four corners, then six mid-edge nodes. Which edge each mid node
''' belongs to is taken from the coordinates, so any mid-node order works. Four integration
''' points, each with its own copy of the material law (3D calls). Kx, Ky, Kz are the
''' permeabilities and rho the mass density. Stress rows give per point Sxx Syy Szz Sxy Szx Syz.
''' The pore pressure at each point comes from the nodal pressures of a flow stage (addPsteady)
''' or, for an imposed pressure field, from the four point values part 003 writes (addImposedPressure).
''' </summary>
Public Class TetrahedralQuad
    Inherits Element
    ''' <summary>
    ''' Indexed by integration point; laws(0) is the material object passed in and the other three
    ''' are CopyMat results, so each point keeps its own stress history.
    ''' </summary>
    Public laws(3) As Object
    Dim Kx, Ky, Kz, rho As Double
    ''' <summary>
    ''' Ngp(g, i) is shape function i at point g; dN(g, r, i) is its derivative along global axis r
    ''' (0 x, 1 y, 2 z); wgp(g) is the point weight times the Jacobian determinant.
    ''' </summary>
    Dim Ngp(3, 9), dN(3, 2, 9), wgp(3) As Double
    Dim Fi As DenseMatrix = DenseMatrix.Create(30, 1, 0), Fitemp As DenseMatrix = DenseMatrix.Create(30, 1, 0)
    Dim bf(2) As Double
    Dim pw(3) As Double
    ''' <summary>
    ''' For mid node k (4 to 9), the two corner indices of its edge; entries 0 to 3 stay unused.
    ''' </summary>
    Dim edgeA(9), edgeB(9) As Integer
    Dim Simp As StressState3D

    Public Sub New(ByVal eleid As Object, ByVal N1 As node2d, ByVal N2 As node2d, ByVal N3 As node2d, ByVal N4 As node2d, ByVal N5 As node2d, ByVal N6 As node2d, ByVal N7 As node2d, ByVal N8 As node2d, ByVal N9 As node2d, ByVal N10 As node2d, ByVal material As Object, ByVal Kx As Object, ByVal Ky As Object, ByVal Kz As Object, ByVal rho As Object)
        id = eleid
        nodesId = {N1.nodeId, N2.nodeId, N3.nodeId, N4.nodeId, N5.nodeId, N6.nodeId, N7.nodeId, N8.nodeId, N9.nodeId, N10.nodeId}
        NumDofs = 3
        NumNodes = 10
        elementType = TypeContEle
        hasShapeFunctions = True
        IsSoilElement = True
        Is3D = True
        hasFlow = True
        Me.Kx = Kx : Me.Ky = Ky : Me.Kz = Kz : Me.rho = rho
        laws(0) = material
        For g = 1 To 3
            laws(g) = material.CopyMat
        Next
    End Sub

    Public Overrides Sub calculateShapeFunction(ByRef x() As Double, ByRef y() As Double, ByRef z() As Double)
        ' mid node k lies on the corner pair whose midpoint is nearest
        For k = 4 To 9
            Dim best As Double = Double.MaxValue
            For a = 0 To 3
                For b = a + 1 To 3
                    ' Squared distance from the midpoint of corners a and b to node k; the
                    ' smallest of the six pairs wins, so a mid node placed exactly at its edge
                    ' midpoint scores 0.
                    Dim d As Double = ((x(a) + x(b)) / 2 - x(k)) ^ 2 + ((y(a) + y(b)) / 2 - y(k)) ^ 2 + ((z(a) + z(b)) / 2 - z(k)) ^ 2
                    If d < best Then best = d : edgeA(k) = a : edgeB(k) = b
                Next
            Next
        Next
        ' Volume coordinates of the symmetric four-point rule: one coordinate ga and three gb,
        ' with ga + 3 gb = 1.
        Dim ga As Double = 0.5854101966249685, gb As Double = 0.1381966011250105
        ' the points in part 003's order (FEquadTetrahedral3D.getXYZgp: near corners 2, 3, 4, then 1),
        ' which writes the K0 stresses and reads the stresses back by point
        Dim P(,) As Double = {{ga, gb, gb}, {gb, ga, gb}, {gb, gb, ga}, {gb, gb, gb}}
        For g = 0 To 3
            ' At point 0, xi = ga and eta = zeta = gb give L = (gb, ga, gb, gb), so that point
            ' lies nearest corner index 1.
            Dim L() As Double = {1 - P(g, 0) - P(g, 1) - P(g, 2), P(g, 0), P(g, 1), P(g, 2)}
            ' dL/d(xi, eta, zeta)
            Dim dL(,) As Double = {{-1, -1, -1}, {1, 0, 0}, {0, 1, 0}, {0, 0, 1}}
            Dim N(9) As Double, dNl(9, 2) As Double
            ' Corner functions L(2L - 1) are 1 at their own corner and 0 at the other corners and
            ' at every mid node; local derivatives follow by the chain rule through dL.
            For i = 0 To 3
                N(i) = L(i) * (2 * L(i) - 1)
                For c = 0 To 2
                    dNl(i, c) = (4 * L(i) - 1) * dL(i, c)
                Next
            Next
            ' 4 La Lb equals 1 at its edge midpoint, where La = Lb = 1/2, and 0 at every corner.
            For k = 4 To 9
                Dim a As Integer = edgeA(k), b As Integer = edgeB(k)
                N(k) = 4 * L(a) * L(b)
                For c = 0 To 2
                    dNl(k, c) = 4 * (dL(a, c) * L(b) + L(a) * dL(b, c))
                Next
            Next
            ' J(c, d) is the derivative of global coordinate d along local direction c; with
            ' quadratic shapes a curved-edge element gets a different J at each point.
            Dim J As DenseMatrix = DenseMatrix.Create(3, 3, 0)
            For i = 0 To 9
                For c = 0 To 2
                    J(c, 0) += dNl(i, c) * x(i)
                    J(c, 1) += dNl(i, c) * y(i)
                    J(c, 2) += dNl(i, c) * z(i)
                Next
            Next
            Dim Jinv = J.Inverse()
            For i = 0 To 9
                Ngp(g, i) = N(i)
                ' Global derivatives from local ones: dN/dx_r = sum over c of Jinv(r, c) dN/dxi_c.
                For r = 0 To 2
                    dN(g, r, i) = Jinv(r, 0) * dNl(i, 0) + Jinv(r, 1) * dNl(i, 1) + Jinv(r, 2) * dNl(i, 2)
                Next
            Next
            ' The reference tetrahedron has volume 1/6 and each of the four points carries a
            ' quarter of it, hence |det J| / 24; for a straight-edged element the four weights add
            ' up to its volume.
            wgp(g) = Math.Abs(J.Determinant()) / 24
        Next
    End Sub

    ''' <summary>
    ''' Column 3i + c is displacement component c of node i; rows follow the law's order xx, yy, zz,
    ''' xy, yz, xz with engineering shear, so the xy row holds dN/dy on u and dN/dx on v.
    ''' </summary>
    Private Function Bmat(g As Integer) As DenseMatrix
        Dim B As DenseMatrix = DenseMatrix.Create(6, 30, 0)
        For i = 0 To 9
            Dim dx As Double = dN(g, 0, i), dy As Double = dN(g, 1, i), dz As Double = dN(g, 2, i)
            B(0, 3 * i) = dx : B(1, 3 * i + 1) = dy : B(2, 3 * i + 2) = dz
            B(3, 3 * i) = dy : B(3, 3 * i + 1) = dx
            B(4, 3 * i + 1) = dz : B(4, 3 * i + 2) = dy
            B(5, 3 * i) = dz : B(5, 3 * i + 2) = dx
        Next
        Return B
    End Function

    ''' <summary>
    ''' mode 0 tangent, 1 elastic stiffness with the law's stresses, 2 force only.
    ''' </summary>
    Private Sub Integrate(du As DenseMatrix, Klocal As DenseMatrix, Fin As DenseMatrix, mode As Integer)
        ' Reset here so that each call rebuilds the trial force rather than adding to the previous
        ' iteration's.
        Fitemp = DenseMatrix.Create(30, 1, 0)
        For g = 0 To 3
            Dim B As DenseMatrix = Bmat(g)
            ' With MohrCoulombOpt the increment is added to the committed state, so du must be
            ' measured from the last update, not from the last iteration.
            Dim de As DenseMatrix = B * du
            Dim dev(5) As Double, Sn(5) As Double
            For r = 0 To 5
                dev(r) = de(r, 0)
            Next
            laws(g).CalculationSn3D(dev, Sn)
            Dim p As Double = pw(g)
            If undrained Then p -= laws(g).getexcessPorePressure(dev(0) + dev(1) + dev(2))
            Dim sig As DenseMatrix = DenseMatrix.Create(6, 1, 0)
            ' Normal stresses become Sn - p, so with tension positive a positive p adds
            ' compression to the stress that is integrated.
            For r = 0 To 5
                sig(r, 0) = Sn(r) - If(r < 3, p, 0)
            Next
            Fitemp = Fitemp + B.TransposeThisAndMultiply(sig) * wgp(g)
            If mode < 2 Then
                Dim Dn(5, 5) As Double
                If mode = 0 Then laws(g).CalculationDn3D(Dn) Else laws(g).CalculationDn3Delastic(Dn)
                ' Adding Kw to the nine normal-normal entries adds Kw m m^T with m = (1, 1, 1, 0,
                ' 0, 0), a volumetric stiffness for the water held in an undrained element.
                If undrained Then
                    For r = 0 To 2
                        For c = 0 To 2
                            Dn(r, c) += laws(g).Kw
                        Next
                    Next
                End If
                ' The product is added onto whatever Klocal already holds, so a zeroed matrix must
                ' be passed in to get this element's stiffness alone.
                Klocal.SetSubMatrix(0, 0, Klocal + B.TransposeThisAndMultiply(DenseMatrix.OfArray(Dn) * B) * wgp(g))
            End If
        Next
        Fin.SetSubMatrix(0, 0, Fitemp)
    End Sub

    Public Overrides Sub calculateStiffnessForce(ByRef du As DenseMatrix, ByRef Klocal As DenseMatrix, ByRef Fin As DenseMatrix)
        Integrate(du, Klocal, Fin, 0)
    End Sub
    Public Overrides Sub calculateStiffnessForceElastic(ByRef du As DenseMatrix, ByRef Klocal As DenseMatrix, ByRef Fin As DenseMatrix)
        Integrate(du, Klocal, Fin, 1)
    End Sub
    Public Overrides Sub calculateForce(ByRef du As DenseMatrix, ByRef Fin As DenseMatrix)
        ' Klocal is Nothing here; mode 2 never reaches the stiffness branch.
        Integrate(du, Nothing, Fin, 2)
    End Sub
    ''' <summary>
    ''' Elastic stiffness from the current B only; no stress update is called, so the law states are
    ''' untouched.
    ''' </summary>
    Public Overrides Sub calculateStiffnessElastic(ByRef Klocal As DenseMatrix)
        For g = 0 To 3
            Dim B As DenseMatrix = Bmat(g)
            Dim Dn(5, 5) As Double
            laws(g).CalculationDn3Delastic(Dn)
            Klocal.SetSubMatrix(0, 0, Klocal + B.TransposeThisAndMultiply(DenseMatrix.OfArray(Dn) * B) * wgp(g))
        Next
    End Sub

    Public Overrides Sub update()
        For g = 0 To 3
            laws(g).update()
        Next
        ' Fi is the committed internal force read by returnForceContributiontoDOF and changes only
        ' here.
        Fi = Fitemp.Clone
    End Sub

    ''' <summary>
    ''' i and j are element dof indices, 3 node + component (i = 4 is node 1, y); consistent mass
    ''' couples only equal components, giving rho times the integral of N_a N_b.
    ''' </summary>
    Public Overrides Function getMassMatrix(ByVal i As Integer, ByVal j As Integer) As Double
        If (i Mod 3) <> (j Mod 3) Then Return 0
        Dim m As Double = 0
        For g = 0 To 3
            m += rho * Ngp(g, i \ 3) * Ngp(g, j \ 3) * wgp(g)
        Next
        Return m
    End Function

    Public Overrides Sub editExternalBodyForces3D(ByVal bx As Double, ByVal by As Double, ByRef bz As Double)
        bf = {bx, by, bz}
        hasBodyForce = True
    End Sub
    Public Overrides Sub clearBodyForcesandTractions()
        bf = {0, 0, 0}
        hasBodyForce = False
    End Sub
    Public Overrides Function getBodyForce()
        Dim F As DenseMatrix = DenseMatrix.Create(30, 1, 0)
        For g = 0 To 3
            For i = 0 To 9
                For c = 0 To 2
                    ' For a straight-edged element and uniform bf, each corner gets -bf V / 20 and
                    ' each mid node bf V / 5, which together sum to bf V.
                    F(3 * i + c, 0) += Ngp(g, i) * bf(c) * wgp(g)
                Next
            Next
        Next
        Return F
    End Function
    ''' <summary>
    ''' Initial (K0) stresses per point, imposed on the laws in step with the stage's load fraction.
    ''' </summary>
    Public Overrides Sub editImposedStress3D(ByRef stressState As StressState3D)
        Simp = stressState
    End Sub
    ''' <summary>
    ''' coef scales the stored point stresses, so 0.5 imposes half of each; Simp is set only by
    ''' editImposedStress3D, which must come first.
    ''' </summary>
    Public Overrides Sub ImposeStressState(coef As Double)
        For g = 0 To 3
            laws(g).imposeStressState3D({coef * Simp.Sxx(g), coef * Simp.Syy(g), coef * Simp.Szz(g), coef * Simp.Sxy(g), coef * Simp.Syz(g), coef * Simp.Sxz(g)})
        Next
    End Sub
    Public Overrides Sub addPsteady(ByRef psteady As List(Of Double))
        For g = 0 To 3
            pw(g) = 0
            For i = 0 To 9
                ' Nodal pressures are interpolated with the same quadratic shape functions,
                ' reading psteady in the element's node order 0 to 9.
                pw(g) += Ngp(g, i) * psteady(i)
            Next
        Next
    End Sub
    Public Overrides Sub addImposedPressure(ByRef pimp() As Double)
        For g = 0 To 3
            pw(g) = pimp(g)
        Next
    End Sub
    Public Overrides Function getCflow(i As Integer, j As Integer)
        Dim c As Double = 0
        For g = 0 To 3
            ' Conductivity between nodes i and j, the integral of grad N_i K grad N_j with
            ' diagonal K = (Kx, Ky, Kz); here i and j are node indices, not dof indices.
            c += (Kx * dN(g, 0, i) * dN(g, 0, j) + Ky * dN(g, 1, i) * dN(g, 1, j) + Kz * dN(g, 2, i) * dN(g, 2, j)) * wgp(g)
        Next
        Return c
    End Function

    Public Overrides Sub getStress(outputfile, i)
        If Not isElementOn Then
            outputfile.WriteLine((i + 1) & " deactivate")
            Return
        End If
        Dim line As String = CStr(i + 1)
        For g = 0 To 3
            Dim s() As Double = laws(g).getStress3D
            ' Components 5 then 4 (xz, yz) give the Szx, Syz order of the output rows.
            line &= " " & s(0) & " " & s(1) & " " & s(2) & " " & s(3) & " " & s(5) & " " & s(4)
        Next
        outputfile.WriteLine(line)
    End Sub
    Public Overrides Sub getStressStrainState(outputfile, i)
        ' The law strings shown begin with a space, so the line reads back as the element number
        ' followed by the four points in order.
        outputfile.WriteLine((i + 1) & laws(0).getstressStrainState & laws(1).getstressStrainState & laws(2).getstressStrainState & laws(3).getstressStrainState)
    End Sub
    Public Overrides Sub overwriteStressStrainState(ByRef sr As IO.StreamReader)
        ' Splitting on spaces and tabs with empty entries removed leaves words(0) as the element
        ' number, which the laws skip when they index by point g.
        Dim words() As String = sr.ReadLine().Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
        For g = 0 To 3
            laws(g).overwritestressStrainState(words, g)
        Next
    End Sub
    Public Overrides Function isyielded()
        Return laws(0).IsYielded & " " & laws(1).IsYielded & " " & laws(2).IsYielded & " " & laws(3).IsYielded
    End Function
    Public Overrides Function returnForceContributiontoDOF(nodeid As Integer, dofid As Integer) As Double
        If Not isElementOn Then Return 0
        For k = 0 To 9
            ' dofid 0, 1 or 2 selects x, y or z at the first node slot with that id; a node not in
            ' this element contributes 0.
            If nodesId(k) = nodeid Then Return Fi(3 * k + dofid, 0)
        Next
        Return 0
    End Function
    Public Overrides Function getMATid() As Integer
        Return laws(0).MATid
    End Function
    Public Overrides Sub changeMaterialLaw(ByRef material)
        For g = 0 To 3
            ' With the laws shown, CopyMat builds a law from its parameters alone, so the new
            ' points start from zero stress and strain.
            laws(g) = material.CopyMat
        Next
    End Sub
    Public Overrides Sub changeMaterialsStrength(ByRef FS As Double)
        For g = 0 To 3
            laws(g).changeMaterialsStrength(FS)
        Next
    End Sub
End Class
