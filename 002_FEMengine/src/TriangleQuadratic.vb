Imports MathNet.Numerics.LinearAlgebra.Double

''' <summary>
''' Six-node plane-strain soil triangle: corners 1-3, then the mid-side nodes of 1-2, 2-3 and 3-1.
''' Three integration points, each with its own copy of the material law. Stresses are
''' effective; the nodal pore pressures of a flow stage (addPsteady) and, when undrained, the
''' excess pore pressure of the law are added to them in the internal force. Kx, Ky are the
''' permeabilities of the flow stage and rho the mass density for dynamics.
''' </summary>
Public Class TriangleQuadratic
    Inherits Element
    Public laws(2) As Object
    Dim Kx, Ky, rho As Double
    Dim Ngp(2, 5), dNx(2, 5), dNy(2, 5), wgp(2) As Double
    Dim Fi As DenseMatrix = DenseMatrix.Create(12, 1, 0), Fitemp As DenseMatrix = DenseMatrix.Create(12, 1, 0)
    Dim bx, by As Double
    Dim traction As TriangleTraction, L12, L13, L23 As Double
    Dim psteady(5) As Double
    Dim Simp As StressState
    ' the points in ConstantValues' order, which part 003 also takes for the K0 stresses it
    ' writes per point and for the stresses it reads back: near corner 3, corner 1, corner 2
    Shared ReadOnly GPxi() As Double = {1 / 6, 1 / 6, 2 / 3}
    Shared ReadOnly GPeta() As Double = {2 / 3, 1 / 6, 1 / 6}

    Public Sub New(ByVal n1, ByVal n2, ByVal n3, ByVal n4, ByVal n5, ByVal n6, ByVal material, ByVal Kx, ByVal Ky, ByVal rho)
        nodesId = {CInt(n1), CInt(n2), CInt(n3), CInt(n4), CInt(n5), CInt(n6)}
        NumDofs = 2
        NumNodes = 6
        elementType = TypeContEle
        hasShapeFunctions = True
        IsSoilElement = True
        hasFlow = True
        Me.Kx = Kx
        Me.Ky = Ky
        Me.rho = rho
        laws(0) = material
        laws(1) = material.CopyMat
        laws(2) = material.CopyMat
    End Sub

    Public Overrides Sub calculateShapeFunction(ByRef x() As Double, ByRef y() As Double)
        For g = 0 To 2
            Dim L2 As Double = GPxi(g), L3 As Double = GPeta(g), L1 As Double = 1 - L2 - L3
            Dim N() As Double = {L1 * (2 * L1 - 1), L2 * (2 * L2 - 1), L3 * (2 * L3 - 1), 4 * L1 * L2, 4 * L2 * L3, 4 * L3 * L1}
            Dim dxi() As Double = {-(4 * L1 - 1), 4 * L2 - 1, 0, 4 * (L1 - L2), 4 * L3, -4 * L3}
            Dim deta() As Double = {-(4 * L1 - 1), 0, 4 * L3 - 1, -4 * L2, 4 * L2, 4 * (L1 - L3)}
            Dim J11 As Double = 0, J12 As Double = 0, J21 As Double = 0, J22 As Double = 0
            For i = 0 To 5
                J11 += dxi(i) * x(i) : J12 += dxi(i) * y(i)
                J21 += deta(i) * x(i) : J22 += deta(i) * y(i)
            Next
            Dim det As Double = J11 * J22 - J12 * J21
            For i = 0 To 5
                Ngp(g, i) = N(i)
                dNx(g, i) = (J22 * dxi(i) - J12 * deta(i)) / det
                dNy(g, i) = (-J21 * dxi(i) + J11 * deta(i)) / det
            Next
            wgp(g) = Math.Abs(det) / 6
        Next
        L12 = Math.Sqrt((x(1) - x(0)) ^ 2 + (y(1) - y(0)) ^ 2)
        L13 = Math.Sqrt((x(2) - x(0)) ^ 2 + (y(2) - y(0)) ^ 2)
        L23 = Math.Sqrt((x(2) - x(1)) ^ 2 + (y(2) - y(1)) ^ 2)
    End Sub

    Private Function Bmat(g As Integer) As DenseMatrix
        Dim B As DenseMatrix = DenseMatrix.Create(3, 12, 0)
        For i = 0 To 5
            B(0, 2 * i) = dNx(g, i)
            B(1, 2 * i + 1) = dNy(g, i)
            B(2, 2 * i) = dNy(g, i)
            B(2, 2 * i + 1) = dNx(g, i)
        Next
        Return B
    End Function

    ''' <summary>
    ''' mode 0 tangent, 1 elastic stiffness with the law's stresses, 2 force only.
    ''' </summary>
    Private Sub Integrate(du As DenseMatrix, Klocal As DenseMatrix, Fin As DenseMatrix, mode As Integer)
        Fitemp = DenseMatrix.Create(12, 1, 0)
        For g = 0 To 2
            Dim B As DenseMatrix = Bmat(g)
            Dim de As DenseMatrix = B * du
            Dim dev() As Double = {de(0, 0), de(1, 0), de(2, 0)}
            Dim Sn(3) As Double
            laws(g).CalculationSnPlaneStrain(dev, Sn)
            Dim p As Double = 0
            For i = 0 To 5
                p += Ngp(g, i) * psteady(i)
            Next
            Dim sig As DenseMatrix = DenseMatrix.OfArray(New Double(,) {{Sn(0) - p}, {Sn(1) - p}, {Sn(2)}})
            If undrained Then
                Dim pex As Double = laws(g).getexcessPorePressure(dev(0) + dev(1))
                sig(0, 0) += pex : sig(1, 0) += pex
            End If
            Fitemp = Fitemp + B.TransposeThisAndMultiply(sig) * wgp(g)
            If mode < 2 Then
                Dim Dn(2, 2) As Double
                If mode = 0 Then laws(g).CalculationDnPlaneStrain(Dn) Else laws(g).CalculationDnPlaneStrainElastic(Dn)
                If undrained Then
                    Dn(0, 0) += laws(g).Kw : Dn(0, 1) += laws(g).Kw : Dn(1, 0) += laws(g).Kw : Dn(1, 1) += laws(g).Kw
                End If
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
        Integrate(du, Nothing, Fin, 2)
    End Sub
    Public Overrides Sub calculateStiffnessElastic(ByRef Klocal As DenseMatrix)
        For g = 0 To 2
            Dim B As DenseMatrix = Bmat(g)
            Dim Dn(2, 2) As Double
            laws(g).CalculationDnPlaneStrainElastic(Dn)
            Klocal.SetSubMatrix(0, 0, Klocal + B.TransposeThisAndMultiply(DenseMatrix.OfArray(Dn) * B) * wgp(g))
        Next
    End Sub

    Public Overrides Sub update()
        For g = 0 To 2
            laws(g).update()
        Next
        Fi = Fitemp.Clone
    End Sub

    Public Overrides Function getMassMatrix(ByVal i As Integer, ByVal j As Integer) As Double
        If (i Mod 2) <> (j Mod 2) Then Return 0
        Dim m As Double = 0
        For g = 0 To 2
            m += rho * Ngp(g, i \ 2) * Ngp(g, j \ 2) * wgp(g)
        Next
        Return m
    End Function

#Region "loads"
    ''' <summary>
    ''' Each BodyLoad line of the stage adds to the body force, cleared at the stage's start: part 003
    ''' writes the weight, and for a pseudostatic seismic stage the inertia in a second line.
    ''' </summary>
    Public Overrides Sub editExternalBodyForces(ByVal bx As Double, ByVal by As Double)
        Me.bx += bx
        Me.by += by
        hasBodyForce = True
    End Sub
    ''' <summary>
    ''' Edge tractions (e.g. part 003's water pressure on the soil surface), added to the body force.
    ''' </summary>
    Public Overrides Sub editTraction(ByRef traction As TriangleTraction)
        Me.traction = traction
        hasBodyForce = True
    End Sub
    Public Overrides Sub clearBodyForcesandTractions()
        bx = 0 : by = 0
        traction = Nothing
        hasBodyForce = False
    End Sub
    Public Overrides Function getBodyForce()
        Dim F As DenseMatrix = DenseMatrix.Create(12, 1, 0)
        For g = 0 To 2
            For i = 0 To 5
                F(2 * i, 0) += Ngp(g, i) * bx * wgp(g)
                F(2 * i + 1, 0) += Ngp(g, i) * by * wgp(g)
            Next
        Next
        If traction IsNot Nothing Then
            For i = 0 To 11
                F(i, 0) += traction.QuadAddContrib(i, L12, L13, L23)
            Next
        End If
        Return F
    End Function
    ''' <summary>
    ''' Initial (K0) stresses per point, imposed on the laws in step with the stage's load fraction.
    ''' </summary>
    Public Overrides Sub editImposedStress(ByRef stressState As StressState)
        Simp = stressState
    End Sub
    Public Overrides Sub ImposeStressState(coef As Double)
        For g = 0 To 2
            laws(g).imposeStressStatePlainStrain(coef * Simp.Sxx(g), coef * Simp.Syy(g), coef * Simp.Szz(g), coef * Simp.Sxy(g))
        Next
    End Sub
    Public Overrides Sub addPsteady(ByRef psteady As List(Of Double))
        For i = 0 To 5
            Me.psteady(i) = psteady(i)
        Next
    End Sub
#End Region

#Region "flow"
    Public Overrides Function getCflow(i As Integer, j As Integer)
        Dim c As Double = 0
        For g = 0 To 2
            c += (Kx * dNx(g, i) * dNx(g, j) + Ky * dNy(g, i) * dNy(g, j)) * wgp(g)
        Next
        Return c
    End Function
    ''' <summary>
    ''' Darcy's discharge q = -K grad h at the three points, in the stresses' order: the element
    ''' number, then qx qy of each point. Hg holds the heads by node.
    ''' </summary>
    Public Overrides Sub GetspecificQ(ByRef Hg() As Double, outputfile As System.IO.StreamWriter, ByVal i As Integer)
        If Not isElementOnFlow Then
            outputfile.WriteLine((i + 1) & " deactivate")
            Return
        End If
        Dim line As String = CStr(i + 1)
        For g = 0 To 2
            Dim hx As Double = 0, hy As Double = 0
            For k = 0 To 5
                hx += dNx(g, k) * Hg(nodesId(k) - 1)
                hy += dNy(g, k) * Hg(nodesId(k) - 1)
            Next
            line &= " " & -Kx * hx & " " & -Ky * hy
        Next
        outputfile.WriteLine(line)
    End Sub
#End Region

#Region "results"
    Public Overrides Sub getStress(outputfile, i)
        If Not isElementOn Then
            outputfile.WriteLine((i + 1) & " deactivate")
            Return
        End If
        Dim line As String = CStr(i + 1)
        Dim pg(2) As Double
        For g = 0 To 2
            Dim s() As Double = laws(g).getStress
            line &= " " & s(0) & " " & s(1) & " " & s(2)
            pg(g) = laws(g).SexcessPore
        Next
        ' excess pore pressure at the six nodes, from the nearest points
        Dim pn() As Double = {pg(1), pg(2), pg(0), (pg(1) + pg(2)) / 2, (pg(2) + pg(0)) / 2, (pg(0) + pg(1)) / 2}
        For k = 0 To 5
            line &= " " & pn(k)
        Next
        outputfile.WriteLine(line)
    End Sub
    Public Overrides Sub getStressStrainState(outputfile, i)
        outputfile.WriteLine((i + 1) & laws(0).getstressStrainState & laws(1).getstressStrainState & laws(2).getstressStrainState)
    End Sub
    Public Overrides Sub overwriteStressStrainState(ByRef sr As IO.StreamReader)
        Dim words() As String = sr.ReadLine().Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
        For g = 0 To 2
            laws(g).overwritestressStrainState(words, g)
        Next
    End Sub
    Public Overrides Sub getMinMaxStress(ByRef S() As Double)
        For g = 0 To 2
            Dim st() As Double = laws(g).getStress
            S(0) = Math.Min(S(0), Math.Min(st(0), st(1)))
            S(1) = Math.Max(S(1), Math.Max(st(0), st(1)))
        Next
    End Sub
    Public Overrides Function isyielded()
        Return laws(0).IsYielded & " " & laws(1).IsYielded & " " & laws(2).IsYielded
    End Function
    Public Overrides Function StateLocation()
        Return laws(0).StateLocation & " " & laws(1).StateLocation & " " & laws(2).StateLocation
    End Function
    ''' <summary>
    ''' The Lode angle and the failure ratio of the three points' laws, in the stresses' order, as part
    ''' 003 reads them (the element number, then one value per point).
    ''' </summary>
    Public Overrides Function lodeAngle()
        Return laws(0).LodeAngle & " " & laws(1).LodeAngle & " " & laws(2).LodeAngle
    End Function
    Public Overrides Function failureRatio()
        Return laws(0).DistanceToFailure & " " & laws(1).DistanceToFailure & " " & laws(2).DistanceToFailure
    End Function
    Public Overrides Function returnForceContributiontoDOF(nodeid As Integer, dofid As Integer) As Double
        If Not isElementOn Then Return 0
        For k = 0 To 5
            If nodesId(k) = nodeid Then Return Fi(2 * k + dofid, 0)
        Next
        Return 0
    End Function
#End Region

#Region "changes during the analysis"
    Public Overrides Function getMATid() As Integer
        Return laws(0).MATid
    End Function
    Public Overrides Sub changeMaterialLaw(ByRef material)
        laws(0) = material.CopyMat
        laws(1) = material.CopyMat
        laws(2) = material.CopyMat
    End Sub
    Public Overrides Sub ModifyStrength(j As Integer, c As Double, phi As Double, psi As Double)
        For g = 0 To 2
            laws(g).ModifyStrength(c, phi, psi)
        Next
    End Sub
    Public Overrides Sub ModifyStrengthOnlyVals(j As Integer, c As Double, phi As Double, psi As Double)
        For g = 0 To 2
            laws(g).ModifyStrengthOnlyVals(c, phi, psi)
        Next
    End Sub
    Public Overrides Sub changeMaterialsStrength(ByRef FS As Double)
        For g = 0 To 2
            laws(g).changeMaterialsStrength(FS)
        Next
    End Sub
#End Region
End Class
