Imports MathNet.Numerics.LinearAlgebra
Imports MathNet.Numerics.LinearAlgebra.Double
Public Class StaticSystem

End Class

''' <summary>
''' Every test appends to the same public lists, so running a second test on one instance mixes its
''' results with the first.
''' </summary>
Public Class SoilTest
    ''' <summary>
    ''' This field is untyped, so every model call is late bound and a missing member fails only at
    ''' run time.
    ''' </summary>
    Public MaterialModel
    Public Pradial As Double
    Public deaxialImposed As New List(Of Double)
    Public q As New List(Of Double)
    Public eaxial As New List(Of Double)
    Public ev As New List(Of Double)
    Public Gsec As New List(Of Double)
    Public s_axial As New List(Of Double)
    Public e1_e3 As New List(Of Double)
    Public s1od As New List(Of Double)
    Public Pisotropictest As New List(Of Double)
    Sub New(ByVal Model, ByVal Pradial)
        MaterialModel = Model
        Me.Pradial = Pradial
    End Sub

    ''' <summary>
    ''' The sample starts from an isotropic stress of Pradial, then takes N steps of axial strain
    ''' -deA each, with the lateral strains iterated until the lateral stresses return to Pradial
    ''' within 0.01.
    ''' </summary>
    Sub RunTriaxial3Dtest(ByRef deA As Double, ByRef N As Integer, ByRef deAur As Double, ByRef Nur As Integer)
        'create the stress state at rest
        MaterialModel.imposeStressState3D({Pradial, Pradial, Pradial, 0, 0, 0})
        ' ev records the volume change from the state at rest.
        Dim etot0() As Double = MaterialModel.getetot
        Dim eprincbi As Double = etot0(0) + etot0(1) + etot0(2)
        'en cargas
        For j As Integer = 1 To N
            'Newtons loop

            'on suppose qu'on a pas encore supérieur de l'équilibre daprès la loi donnée par le modèle
            'sur charge

            Dim de As Double() = {-deA, 0, 0, 0, 0, 0}
            Dim err As Double = 100000
            While err > 0.01
                Dim S_external = New Double(5) {}
                'boucle de Newton en elastoplasticité ou en visqueux 
                MaterialModel.CalculationSn3D(de, S_external)
                ' Only the lateral stresses are checked against Pradial, because the axial
                ' component is strain controlled.
                err = Math.Sqrt((S_external(1) - Pradial) ^ 2 + (S_external(2) - Pradial) ^ 2)
                Dim Dn = New Double(5, 5) {}
                'on fait l'approximation que dSyy/dyy et dSxx/dyy=0
                MaterialModel.CalculationDn3Delastic(Dn)
                ' The correction uses the 2x2 lateral block of the elastic stiffness rather than
                ' the tangent, so convergence is slower near yield.
                Dim Dn2 = New Double(1, 1) {}
                Dn2(0, 0) = Dn(1, 1)
                Dn2(1, 1) = Dn(2, 2)
                Dn2(0, 1) = Dn(1, 2)
                Dn2(1, 0) = Dn(2, 1)
                'on calcul de*
                Dim b = New Double() {-(S_external(1) - Pradial), -(S_external(2) - Pradial)}
                Dim dd As Double() = MatrixSolve2(Dn2, b)
                ' Only the lateral components are corrected. de(0) stays at -deA, and de is
                ' rebuilt each step j, so corrections never carry over between steps.
                de(1) = de(1) + dd(0)
                de(2) = de(2) + dd(1)
            End While

            'update des variables latentes à la fin de l'itération
            MaterialModel.update()
            ' The recorded axial strain is cumulative, e.g. deA = 0.001 at j = 5 gives 0.005.
            deaxialImposed.Add(deA * j)
            'pour trouver le q
            Dim Stressb() As Double = MaterialModel.getStress
            Dim etotb() As Double = MaterialModel.getetot

            'enregistrement des variables d'interet
            s_axial.Add(Stressb(0))
            ' q is the axial stress minus the lateral stress.
            q.Add(Stressb(0) - Stressb(1))
            ev.Add(etotb(0) + etotb(1) + etotb(2) - eprincbi)
            e1_e3.Add(etotb(0) - etotb(1))

        Next
    End Sub
    Sub RunPushover(ByVal deA, ByVal N, Optional ByVal deAur = 0, Optional ByVal Nur = 0)
        'First calculate the stress state at rest
        Dim SresState(2) As Double
        SresState(0) = Pradial
        SresState(1) = Pradial
        SresState(2) = Pradial

        SolveNewton(SresState, MaterialModel)
        Dim etotb() As Double
        etotb = MaterialModel.getetot
        ' This is the volumetric strain after the isotropic stage; ev records each later change
        ' from it.
        Dim eprincbi As Double = etotb(0) + etotb(1) + etotb(2)

        ' incremental loading objetive sigma_x=0
        Dim de2 As Double() = New Double(2) {}
        For i = 1 To N
            ' The lateral strains of the previous step seed the next Newton search; de2 starts at
            ' zeros.
            de2 = SolveNewtonPushover(SresState, deA, MaterialModel, de2(1), de2(2))
            ' This is the failure marker from SolveNewtonPushover; the loop stops and the lists
            ' keep only the converged steps.
            If de2(0) = -1000000 Then
                Exit For
            End If
            deaxialImposed.Add(deA * i)
            Dim Stressb() As Double
            Stressb = MaterialModel.getStress

            etotb = MaterialModel.getetot()
            q.Add(Stressb(0) - Stressb(1))
            ev.Add(etotb(0) + etotb(1) + etotb(2) - eprincbi)
            e1_e3.Add(etotb(0) - etotb(1))
            Gsec.Add(MaterialModel.getGsec())
        Next
    End Sub

    ''' <summary>
    ''' deList holds cumulative axial strains, and they are turned into increments, e.g. {0.001,
    ''' 0.003} gives 0.001 then 0.002. Lateral strains stay zero, and an empty list records nothing.
    ''' </summary>
    Sub RunOedometryTest(ByVal deList As List(Of Double))

        Dim de As Double() = New Double(2) {}
        Dim Sexternal = New Double(2) {}
        For i = 0 To deList.Count - 1
            If i = 0 Then
                de(0) = deList(i)
            Else
                de(0) = deList(i) - deList(i - 1)
            End If

            MaterialModel.CalculationSnPrinc(de, Sexternal)
            MaterialModel.update()
            Dim Stressb() As Double
            Stressb = MaterialModel.getStress
            s1od.Add(Stressb(0))
        Next
    End Sub

    ''' <summary>
    ''' Equal increments go to all three components, and only Stressb(0) is recorded as the
    ''' isotropic pressure.
    ''' </summary>
    Sub RunIsotropicCompressionTest(ByVal deList As List(Of Double))

        Dim Pisotropic As New List(Of Double)

        Dim de As Double() = New Double(2) {}
        Dim Sexternal = New Double(2) {}
        For i = 0 To deList.Count - 1
            If i = 0 Then
                de(0) = deList(i)
                de(1) = deList(i)
                de(2) = deList(i)
            Else
                de(0) = deList(i) - deList(i - 1)
                de(1) = deList(i) - deList(i - 1)
                de(2) = deList(i) - deList(i - 1)
            End If
            MaterialModel.CalculationSnPrinc(de, Sexternal)
            MaterialModel.update()
            Dim Stressb() As Double
            Stressb = MaterialModel.getStress
            Pisotropictest.Add(Stressb(0))

        Next
    End Sub
    ''' <summary>
    ''' Despite the name, Sexternalres holds strains. Starting from zero strain, it searches for the
    ''' strain whose stress equals the target Sexternal using the full 3x3 tangent, and calls update
    ''' once at the end.
    ''' </summary>
    Sub SolveNewton(ByRef Sexternal, ByRef law)
        'in 2D solve the increment to be added to the stress state comming from perfect drainage to reach equilibrium
        ' to initialize the newton loop
        Dim Sexternalres = New Double(2) {}
        Dim deltaStress = New Double(2) {}
        Dim de = New Double(2) {}
        Dim err As Double = 1000000
        While err > 0.01
            Dim S_total = New Double(2) {}
            Dim Dn = New Double(2, 2) {}
            law.CalculationSnPrinc(Sexternalres, S_total)
            law.calculationDnPrinc(Dn)

            For i As Integer = 0 To 2
                deltaStress(i) = Sexternal(i) - S_total(i)
            Next
            err = Math.Sqrt(deltaStress(0) ^ 2 + deltaStress(1) ^ 2 + deltaStress(2) ^ 2)
            'on calcul de*
            Dim c = Dn(0, 0)
            Dim c1 = Dn(1, 1)
            Dim c2 = Dn(0, 1)
            Dim c3 = Dn(1, 0)
            de = MatrixSolve(Dn, deltaStress)
            For i As Integer = 0 To 2
                Sexternalres(i) = Sexternalres(i) + de(i)
            Next
        End While

        law.update()

    End Sub

    ''' <summary>
    ''' Component 0 is held at -dea and components 1 and 2 are corrected until their stresses match
    ''' Sexternal(1) and Sexternal(2). The result is the strain vector, or {-1000000, 0, 0} after
    ''' 151 corrections without err reaching 0.01.
    ''' </summary>
    Function SolveNewtonPushover(ByRef Sexternal, ByRef dea, ByRef law, ByVal du1, ByVal du2)
        'in 2D solve the increment to be added to the stress state comming from perfect drainage to reach equilibrium
        ' to initialize the newton loop
        Dim Sexternalres = New Double(2) {}
        Dim deltaStress = New Double(2) {}
        Dim de = New Double(2) {}
        Dim err As Double = 1000000
        'imposed strain values
        Sexternalres(0) = -dea
        Sexternalres(1) = du1
        Sexternalres(2) = du2

        Dim iter = 0
        While err > 0.01
            Dim S_total = New Double(2) {}
            Dim Dn = New Double(2, 2) {}
            Dim derr_loc = New Double(1) {}
            Dim Dnloc = New Double(1, 1) {}
            law.CalculationSnPrinc(Sexternalres, S_total)
            law.calculationDnPrinc(Dn)

            For i As Integer = 0 To 2
                deltaStress(i) = Sexternal(i) - S_total(i)
            Next
            For i = 0 To 1
                derr_loc(i) = deltaStress(i + 1)
            Next

            err = Math.Sqrt(derr_loc(0) ^ 2 + derr_loc(1) ^ 2)
            'on calcul de*
            For i = 0 To 1
                For j = 0 To 1
                    Dnloc(i, j) = Dn(i + 1, j + 1)
                Next
            Next
            de = MatrixSolve2(Dnloc, derr_loc)
            For i = 0 To 1
                Sexternalres(i + 1) = Sexternalres(i + 1) + de(i)
            Next
            iter = iter + 1
            If iter > 150 Then
                Dim sdd As Double() = {-1000000, 0, 0}
                Return sdd
            End If

        End While

        ' The model state is committed only on convergence, so a failed step leaves it
        ' uncommitted.
        law.update()
        Return Sexternalres
    End Function
    ''' <summary>
    ''' This copies the 3x3 system into MathNet matrices, solves it, and returns a Double array
    ''' typed as Object.
    ''' </summary>
    Function MatrixSolve(ByVal Dn(,) As Double, ByVal F As Double()) As Object

        'this tool works by solving a 3x3 equation system, in 2D it is necessary to add the axial strain equal to zero

        Dim Dn2 As New DenseMatrix(3, 3)
        Dim F2 As New DenseMatrix(3, 1)
        Dim dd As New DenseMatrix(3, 1)
        For i As Integer = 0 To 2
            For j As Integer = 0 To 2
                Dn2(i, j) = Dn(i, j)
            Next
            F2(i, 0) = F(i)
        Next

        dd = Dn2.Solve(F2)
        Return New Double() {dd(0, 0), dd(1, 0), dd(2, 0)}
    End Function

    Function MatrixSolve2(ByVal Dn(,) As Double, ByVal F As Double()) As Object


        Dim Dn2 As New DenseMatrix(2, 2)
        Dim F2 As New DenseMatrix(2, 1)
        Dim dd As New DenseMatrix(2, 1)
        For i As Integer = 0 To 1
            For j As Integer = 0 To 1
                Dn2(i, j) = Dn(i, j)
            Next
            F2(i, 0) = F(i)
        Next

        ' On an edge of the yield surface (Mohr-Coulomb, Hoek-Brown in triaxial compression) the
        ' lateral block is singular: the two lateral strains may split in any way. The least-norm
        ' solution keeps them equal; a plain solve jumps along the null direction.
        Dim svd = Dn2.Svd(True)
        For k As Integer = 0 To 1
            If svd.S(k) > 0.000001 * svd.S(0) Then
                dd = dd + svd.VT.Row(k).ToColumnMatrix() * (svd.U.Column(k).DotProduct(F2.Column(0)) / svd.S(k))
            End If
        Next
        Return New Double() {dd(0, 0), dd(1, 0)}
    End Function

End Class
