' Computes stress increments in plane strain and in principal form for a material whose shear
' modulus G falls with strain, and gives the matching stiffness matrices. Each CalculationSn call
' turns the stored history tensor into the eigenbasis of the deviatoric strain increment. It gets
' two scalar strain measures from that tensor, takes G from the curve G0·x/(1+a·x) in those
' measures, and takes K from G and v. Results go only to the *Temp fields, and update must run
' after an accepted step to commit them. The Dn routines read the G and K left by the last Sn
' call.
Imports MathNet.Numerics.LinearAlgebra
Imports MathNet.Numerics.LinearAlgebra.[Double]

Public Class Overlay
    Inherits constitutiveLawOpt
    Public ModelType As String = "Overlay"
    Private G0 As Double
    Private G As Double
    Private Gsecondary As Double
    Private K As Double
    Private E As Double
    Private v As Double
    Private m As Double
    Private gamma07 As Double
    Private tol As Double = 1.0E-06
    Private etot(0 To 3) As Double
    Private stot(0 To 3) As Double
    Private etotTemp(0 To 3) As Double
    Private stotTemp(0 To 3) As Double
    ''' <summary>
    ''' Smallest G/G0 reached so far, starting at 1; a step that goes below it uses a steeper curve.
    ''' </summary>
    Private GoverGmaxHistory As Double = 1.0
    ''' <summary>
    ''' Field initializers run in order, so this starts at 1.0 as well.
    ''' </summary>
    Private GoverGmaxHistoryTemp As Double = GoverGmaxHistory
    ''' <summary>
    ''' History tensor components in the order (0,0), (1,1), (2,2), (0,1); only indices 0 to 3 are
    ''' ever assigned, so 4 and 5 stay zero.
    ''' </summary>
    Private HTempVec(0 To 5) As Double
    Private HVec(0 To 5) As Double

    Public Function getetot()
        ' Returns a copy, so callers cannot change the committed strain.
        Return Me.etot.Clone()
    End Function
    Public Sub New(MATid As Integer, G0 As Double, v As Double, m As Double, gamma07 As Double, Kw As Double)
        Me.Kw = Kw
        Me.MATid = MATid
        Me.G0 = G0
        Me.v = v
        Me.m = m
        Me.gamma07 = gamma07
    End Sub
    ''' <summary>
    ''' Components are ordered xx, yy, xy (engineering shear) and out-of-plane zz in index 3 of Sn;
    ''' de(2) is halved to tensor shear before use.
    ''' </summary>
    Public Overrides Sub CalculationSnPlaneStrain(ByRef de As Double(), ByRef Sn As Double())
        Dim tmp As Double
        tmp = de(0) + de(1)
        Dim ai(0 To 4) As Double
        ai(0) = de(0) - tmp / 3
        ai(1) = de(1) - tmp / 3
        ai(2) = de(2) / 2
        ai(3) = -tmp / 3
        Dim vappoH As New DenseMatrix(3, 3)
        ' The reference strain of the curve; it is halved further down once G/G0 falls below its
        ' history minimum.
        Dim deltat As Double = gamma07
        vappoH(0, 0) = HVec(0)
        vappoH(1, 1) = HVec(1)
        vappoH(2, 2) = HVec(2)
        vappoH(0, 1) = HVec(3)
        vappoH(1, 0) = HVec(3)
        Dim DS As New DenseMatrix(3, 3)
        Dim H As New DenseMatrix(3, 3)
        Dim HPrinc As New DenseMatrix(3, 3)
        DS(0, 0) = ai(0)
        DS(1, 1) = ai(1)
        DS(2, 2) = ai(3)
        DS(0, 1) = ai(2)
        DS(1, 0) = ai(2)
        ' The eigenvectors of the deviatoric increment give the frame in which the history tensor
        ' is measured; H holds the eigenvalues on its diagonal, so its off-diagonal terms are
        ' zero.
        Dim EVreal As Factorization.Evd(Of Double) = DS.Evd(Symmetricity.Symmetric)
        Dim EigenVreal As Matrix(Of Double) = EVreal.EigenVectors()
        Dim EigenVvalues As Vector(Of Double) = EVreal.EigenValues().Real
        H(0, 0) = EigenVvalues(0)
        H(1, 1) = EigenVvalues(1)
        H(2, 2) = EigenVvalues(2)

        Dim bo As Double
        Dim be As Double
        Dim HPrincn As New DenseMatrix(3, 3)
        Dim vappoHn As New DenseMatrix(3, 3)
        Dim vappoH2 As New DenseMatrix(3, 3)
        vappoH2 = EigenVreal.Transpose * vappoH * EigenVreal
        ' If bo is zero (no deviatoric increment), gammas04 stays 0.
        bo = System.Math.Sqrt(doubleDot(H, H))
        HPrincn = H * vappoH2
        be = System.Math.Sqrt(doubleDot(HPrincn, HPrincn))
        Dim gammas04 As Double
        If bo <> 0 Then
            gammas04 = Math.Sqrt(3) * be / bo
        End If
        Dim Lambda As New DiagonalMatrix(3, 3)
        Dim Dpp As New DenseMatrix(3, 3)
        Dim Id As New DenseMatrix(3, 3)
        Dim IP As New DenseMatrix(3, 3)
        Dim IP2 As New DenseMatrix(3, 3)
        Dim Fm As New DenseMatrix(3, 3)
        ' A principal direction whose increment has the opposite sign to the history component is
        ' scaled by 1/sqrt(h+1); same-sign or zero products keep a factor of 1.
        If H(0, 0) * vappoH2(0, 0) >= 0 Then
            Lambda(0, 0) = 1
        Else
            Lambda(0, 0) = 1 / (Math.Sqrt(vappoH2(0, 0) + 1))
        End If
        If H(1, 1) * vappoH2(1, 1) >= 0 Then
            Lambda(1, 1) = 1
        Else
            Lambda(1, 1) = 1 / (Math.Sqrt(vappoH2(1, 1) + 1))
        End If

        If H(2, 2) * vappoH2(2, 2) >= 0 Then
            Lambda(2, 2) = 1
        Else
            Lambda(2, 2) = 1 / (Math.Sqrt(vappoH2(2, 2) + 1))
        End If
        ' IP refers to the same matrix object as vappoH2, so vappoH2 also gets the +1 on its
        ' diagonal; vappoH2 is not read again afterwards.
        IP = vappoH2
        IP(0, 0) = IP(0, 0) + 1
        IP(1, 1) = IP(1, 1) + 1
        IP(2, 2) = IP(2, 2) + 1

        IP2 = Lambda.Transpose * IP * Lambda
        Fm(0, 0) = H(0, 0) - 1
        Fm(1, 1) = H(1, 1) - 1
        Fm(2, 2) = H(2, 2) - 1
        Fm(0, 1) = H(0, 1)
        Fm(1, 0) = H(1, 0)
        Dpp = IP2 + Fm

        bo = System.Math.Sqrt(doubleDot(H, H))
        HPrincn = H * Dpp
        be = System.Math.Sqrt(doubleDot(HPrincn, HPrincn))
        Dim varepsilon As Double
        If bo <> 0 Then
            varepsilon = Math.Sqrt(3) * be / bo
        End If

        ' The first branch takes the chord slope of G0·x/(1+a·x) between gammas04 and varepsilon,
        ' with a = 0.385/(2·deltat). For example, gamma07 = 1e-3 gives a = 192.5; with gammas04 =
        ' 0 and varepsilon = 1e-3, vari1 = 1.1925 and G ≈ 0.8386·G0. The other branch evaluates
        ' the curve at gammas04 alone.
        Dim diffGamma As Double = varepsilon - gammas04
        Dim vari1 As Double = 1 + 0.385 * varepsilon / (2 * deltat)
        Dim vari2 As Double = 1 + 0.385 * gammas04 / (2 * deltat)
        If (diffGamma > 0) Then
            G = G0 / (diffGamma) * (varepsilon / (vari1) - gammas04 / (vari2))
        Else
            G = G0 * (1 / (vari2) - (gammas04 / ((deltat / (0.385))) / ((vari2) ^ 2)))
        End If
        ' GetCurrentG reports this value, which is taken before the reduction below.
        Gsecondary = G
        Dim GoverGmaxDPs As Double
        GoverGmaxDPs = G / G0
        ' Halving deltat doubles a and lowers G further. This recomputation always uses the chord
        ' formula, whichever branch was taken above.
        If (GoverGmaxDPs < GoverGmaxHistory) Then
            deltat = gamma07 / 2

            vari1 = 1 + 0.385 * varepsilon / (2 * deltat)
            vari2 = 1 + 0.385 * gammas04 / (2 * deltat)

            G = G0 / (diffGamma) * (varepsilon / (vari1) - gammas04 / (vari2))
        End If
        ' K = 2G(1+v)/(3(1−2v)), the bulk modulus for the current G.
        K = G * (2 / 3) * (1 + v) / (1 - 2 * v)

        vappoH = EigenVreal * Dpp * EigenVreal.Transpose
        Dim DGamma As Double
        DGamma = K * tmp
        Dim macrodeltaSigma(0 To 3) As Double
        ' Normal components get the deviatoric term 2G·ai plus K times the volumetric increment;
        ' the shear term 2G·ai(2) equals G·de(2).
        macrodeltaSigma(0) = stot(0) + 2 * G * ai(0) + DGamma
        macrodeltaSigma(1) = stot(1) + 2 * G * ai(1) + DGamma
        macrodeltaSigma(2) = stot(2) + 2 * G * ai(2)
        macrodeltaSigma(3) = stot(3) + 2 * G * ai(3) + DGamma
        Sn(0) = macrodeltaSigma(0)
        Sn(1) = macrodeltaSigma(1)
        Sn(2) = macrodeltaSigma(2)
        Sn(3) = macrodeltaSigma(3)
        stotTemp(0) = Sn(0)
        stotTemp(1) = Sn(1)
        stotTemp(2) = Sn(2)
        stotTemp(3) = Sn(3)

        ' The stored minimum only ever decreases.
        If (GoverGmaxDPs < GoverGmaxHistory) Then
            GoverGmaxHistoryTemp = GoverGmaxDPs
        Else
            GoverGmaxHistoryTemp = GoverGmaxHistory
        End If
        HTempVec(0) = vappoH(0, 0)
        HTempVec(1) = vappoH(1, 1)
        HTempVec(2) = vappoH(2, 2)
        HTempVec(3) = vappoH(0, 1)
        etotTemp(0) = etot(0) + de(0)
        etotTemp(1) = etot(1) + de(1)
        ' Shear strain is accumulated as the tensor component; the out-of-plane total strain is
        ' carried over unchanged.
        etotTemp(2) = etot(2) + de(2) / 2
        etotTemp(3) = etot(3)
        IsYielded = False
    End Sub
    ''' <summary>
    ''' Sn uses the same history and modulus procedure for three principal strain increments. DS is
    ''' diagonal, so its eigenvectors only reorder the axes to sorted eigenvalue order.
    ''' </summary>
    Public Overrides Sub CalculationSnPrinc(ByRef de As Double(), ByRef Sn As Double())
        Dim tmp As Double
        tmp = de(0) + de(1) + de(2)
        Dim ai(0 To 3) As Double
        ai(0) = de(0) - tmp / 3
        ai(1) = de(1) - tmp / 3
        ai(2) = de(2) - tmp / 3
        Dim newHVec As New DenseMatrix(3, 3)
        newHVec(0, 0) = HVec(0)
        newHVec(1, 1) = HVec(1)
        newHVec(2, 2) = HVec(2)
        Dim DS As New DenseMatrix(3, 3)
        Dim H As New DenseMatrix(3, 3)
        Dim HPrinc As New DenseMatrix(3, 3)
        DS(0, 0) = ai(0)
        DS(1, 1) = ai(1)
        DS(2, 2) = ai(2)

        Dim varname As Factorization.Evd(Of Double) = DS.Evd(Symmetricity.Symmetric)
        Dim varname1 As Matrix(Of Double) = varname.EigenVectors()
        Dim evalues As Vector(Of Double) = varname.EigenValues().Real
        H(0, 0) = evalues(0)
        H(1, 1) = evalues(1)
        H(2, 2) = evalues(2)
        Dim vappoH As New DenseMatrix(3, 3)
        Dim deltat As Double = gamma07
        Dim bo As Double
        Dim be As Double
        Dim vappoH2 As New DenseMatrix(3, 3)
        vappoH2 = varname1.Transpose * newHVec * varname1
        Dim HPrincn As DenseMatrix = New DenseMatrix(3, 3)
        bo = System.Math.Sqrt(doubleDot(H, H))
        HPrincn = H * vappoH2
        be = System.Math.Sqrt(doubleDot(HPrincn, HPrincn))
        Dim vardif As Double
        If bo <> 0 Then
            vardif = Math.Sqrt(3) * be / bo
        End If
        Dim Lambda As New DiagonalMatrix(3, 3)
        Dim Dpp As New DenseMatrix(3, 3)
        Dim Id As New DenseMatrix(3, 3)
        Dim IP As New DenseMatrix(3, 3)
        Dim IP2 As New DenseMatrix(3, 3)
        Dim Fm As New DenseMatrix(3, 3)
        If H(0, 0) * vappoH2(0, 0) >= 0 Then
            Lambda(0, 0) = 1
        Else
            Lambda(0, 0) = 1 / (Math.Sqrt(vappoH2(0, 0) + 1))
        End If
        If H(1, 1) * vappoH2(1, 1) >= 0 Then
            Lambda(1, 1) = 1
        Else
            Lambda(1, 1) = 1 / (Math.Sqrt(vappoH2(1, 1) + 1))
        End If

        If H(2, 2) * vappoH2(2, 2) >= 0 Then
            Lambda(2, 2) = 1
        Else
            Lambda(2, 2) = 1 / (Math.Sqrt(vappoH2(2, 2) + 1))
        End If
        IP = vappoH2
        IP(0, 0) = IP(0, 0) + 1
        IP(1, 1) = IP(1, 1) + 1
        IP(2, 2) = IP(2, 2) + 1

        IP2 = Lambda.Transpose * IP * Lambda
        Fm(0, 0) = H(0, 0) - 1
        Fm(1, 1) = H(1, 1) - 1
        Fm(2, 2) = H(2, 2) - 1
        Fm(0, 1) = H(0, 1)
        Fm(1, 0) = H(1, 0)
        Dpp = IP2 + Fm

        bo = System.Math.Sqrt(doubleDot(H, H))
        HPrincn = H * Dpp
        be = System.Math.Sqrt(doubleDot(HPrincn, HPrincn))
        Dim varepsilon As Double
        If bo <> 0 Then
            varepsilon = Math.Sqrt(3) * be / bo
        End If
        Dim diffGamma As Double = varepsilon - vardif

        Dim vari1 As Double = 1 + 0.385 * varepsilon / (2 * deltat)
        Dim vari2 As Double = 1 + 0.385 * vardif / (2 * deltat)
        If (diffGamma > 0) Then
            G = G0 / (diffGamma) * (varepsilon / (vari1) - vardif / (vari2))
        Else
            G = G0 * (1 / (vari2) - (vardif / ((deltat / (0.385))) / ((vari2) ^ 2)))
        End If
        Dim GoverGmaxDPs As Double
        GoverGmaxDPs = G / G0
        If (GoverGmaxDPs < GoverGmaxHistory) Then
            deltat = gamma07 / 2

            vari1 = 1 + 0.385 * varepsilon / (2 * deltat)
            vari2 = 1 + 0.385 * vardif / (2 * deltat)

            G = G0 / (diffGamma) * (varepsilon / (vari1) - vardif / (vari2))
        End If
        ' Below tol, varepsilon counts as zero strain, so the unreduced modulus G0 is used; the
        ' plane-strain path has no such cap.
        If varepsilon < tol Then
            G = G0
        End If
        K = G * (2 / 3) * (1 + v) / (1 - 2 * v)

        newHVec = varname1 * Dpp * varname1.Transpose
        Dim macrodeltaSigma(0 To 2) As Double
        ' Isotropic elastic coefficients written with E = 2G(1+v): the diagonal term is
        ' E(1−v)/((1+v)(1−2v)) and the off-diagonal term is Ev/((1+v)(1−2v)).
        Dim lambdaDiag As Double = (1 - v) / (1 + v) / (1 - 2 * v) * (2 * G * (1 + v))
        Dim min As Double = v / (1 + v) / (1 - 2 * v) * (2 * G * (1 + v))
        macrodeltaSigma(0) = stot(0) + lambdaDiag * de(0) + min * de(1) + min * de(2)
        macrodeltaSigma(1) = stot(1) + min * de(0) + lambdaDiag * de(1) + min * de(2)
        macrodeltaSigma(2) = stot(2) + min * de(0) + min * de(1) + lambdaDiag * de(2)
        Sn(0) = macrodeltaSigma(0)
        Sn(1) = macrodeltaSigma(1)
        Sn(2) = macrodeltaSigma(2)
        stotTemp(0) = Sn(0)
        stotTemp(1) = Sn(1)
        stotTemp(2) = Sn(2)

        ' Only the three diagonal history components are stored here; HTempVec(3) keeps the value
        ' from an earlier plane-strain call.
        HTempVec(0) = newHVec(0, 0)
        HTempVec(1) = newHVec(1, 1)
        HTempVec(2) = newHVec(2, 2)
        If (GoverGmaxDPs < GoverGmaxHistory) Then
            GoverGmaxHistoryTemp = GoverGmaxDPs
        Else
            GoverGmaxHistoryTemp = GoverGmaxHistory
        End If
        etotTemp(0) = etot(0) + de(0)
        etotTemp(1) = etot(1) + de(1)
        etotTemp(2) = etot(2) + de(2)
    End Sub
    ''' <summary>
    ''' The same 3×3 isotropic matrix as in CalculationSnPrinc, built from the G that call left;
    ''' factor is 1, so it has no effect.
    ''' </summary>
    Public Overrides Sub CalculationDnPrinc(ByRef Dn As Double(,))
        Dim lambda As Double = (1 - v) / (1 + v) / (1 - 2 * v) * (2 * G * (1 + v))
        Dim min As Double = v / (1 + v) / (1 - 2 * v) * (2 * G * (1 + v))
        Dim factor As Double = 1
        For i As Integer = 0 To 2
            For k As Integer = 0 To 2
                If i = k Then
                    Dn(i, k) = (lambda) / factor
                Else
                    Dn(i, k) = (min) / factor
                End If
            Next k
        Next i
    End Sub
    ''' <summary>
    ''' Same matrix as CalculationDnPlaneStrain: a 2G deviatoric part plus a K volumetric part, both
    ''' taken from the last CalculationSnPlaneStrain call.
    ''' </summary>
    Public Overrides Sub CalculationDnPlaneStrainElastic(ByRef Dn As Double(,))
        For n1 As Integer = 0 To 2
            For n2 As Integer = 0 To 2
                Dn(n1, n2) = 2 * G * ConstantValues.DEVPRJ(n1, n2) + K * ConstantValues.SOPID(n1) * ConstantValues.SOPID(n2)
            Next
        Next
    End Sub
    Public Overrides Sub CalculationDnPlaneStrain(ByRef Dn As Double(,))
        For n1 As Integer = 0 To 2
            For n2 As Integer = 0 To 2
                Dn(n1, n2) = 2 * G * ConstantValues.DEVPRJ(n1, n2) + K * ConstantValues.SOPID(n1) * ConstantValues.SOPID(n2)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Commits the trial values from the last Sn call; calling it without a preceding Sn call
    ''' copies whatever Temp values are left.
    ''' </summary>
    Public Overrides Sub update()
        For i As Integer = 0 To 3
            Me.etot(i) = Me.etotTemp(i)
        Next
        For i As Integer = 0 To 3
            Me.stot(i) = Me.stotTemp(i)
        Next
        Me.GoverGmaxHistory = Me.GoverGmaxHistoryTemp
        Me.HVec(0) = Me.HTempVec(0)
        Me.HVec(1) = Me.HTempVec(1)
        Me.HVec(2) = Me.HTempVec(2)
        Me.HVec(3) = Me.HTempVec(3)
        Me.HVec(4) = Me.HTempVec(4)
        Me.HVec(5) = Me.HTempVec(5)
        Me.SexcessPore = Me.SexcessPoreTemp
        ' E is rebuilt from G and then G from E, so G is unchanged, and K comes out the same as in
        ' the Sn routines.
        Me.E = 2 * Me.G * (1 + Me.v)
        Me.G = Me.E / 2 / (1 + Me.v)
        Me.K = Me.E / 3 / (1 - 2 * Me.v)
    End Sub
    Public Function GetCurrentG()
        ' Set only by CalculationSnPlaneStrain, before the history-based reduction of G.
        Return (Gsecondary)
    End Function
    Public Function CopyMat()
        ' Built from the constructor parameters only, so the copy starts with zero strain, stress
        ' and history and a G/G0 minimum of 1.
        Dim Mat As New Overlay(Me.MATid, Me.G0, Me.v, Me.m, Me.gamma07, Me.Kw)
        Return Mat
    End Function
    Public Overrides Function getStress()
        ' Returns the committed array itself rather than a copy, so a caller that writes to it
        ' changes the stored stress.
        Return Me.stot
    End Function
    ''' <summary>
    ''' Sum of element-wise products over the 3×3 entries; its square root is the Frobenius norm
    ''' used for bo and be.
    ''' </summary>
    Public Function doubleDot(ByRef TensorA As DenseMatrix, ByRef TensorB As DenseMatrix) As Double
        Dim doubleDotProd As Double = Nothing
        For i As Integer = 0 To 2
            For j As Integer = 0 To 2
                doubleDotProd += TensorA(i, j) * TensorB(i, j)
            Next
        Next
        Return doubleDotProd
    End Function

End Class
