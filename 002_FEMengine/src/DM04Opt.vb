' Adapts the DM04Interop stress routine to the engine's constitutive-law interface.
' CalculationSn3D sends the strain increment and committed stress across, keeps the returned
' stress, void ratio and alpha vectors as trial values, and update commits them, so repeated calls
' before update all restart from the last committed state. The plane-strain and principal variants
' pack their shorter vectors into six components, call the 3D path and unpack the result. Every
' stiffness method returns the interop's elastic matrix.
Imports MathNet.Numerics
Imports MathNet.Numerics.LinearAlgebra.Factorization
Imports MathNet.Numerics.LinearAlgebra.Double
Imports System.Math

Public Class DM04Opt
    Inherits constitutiveLawOpt

    Public ModelType As String = "DM04"
    Private G0 As Double
    Private nu As Double
    Private M As Double
    Private m_in As Double
    Private ha As Double
    Private nd As Double
    Private A0 As Double
    Private e0 As Double
    Private ch As Double
    Private lambda As Double
    Private ec_ref As Double
    Private xi As Double
    Private nb As Double

    ''' <summary>
    ''' Committed strain and stress in 3D order (xx, yy, zz, then three shears); the Temp arrays
    ''' hold trial values until update.
    ''' </summary>
    Private etot(5) As Double 'strain tensor---at various timesteps
    Private stot(5) As Double 'stress tensor---at various timesteps

    Private etotTemp(5) As Double 'strain tensor temp---at various timesteps
    Private stotTemp(5) As Double 'stress tensor temp---at various timesteps

    Private alpha(5) As Double 'anisotropic variable---at various timesteps
    Private alpha_temp(5) As Double 'anisotropic variable temp---at various timesteps

    Private alpha_initial(5) As Double 'anisotropic variable for inital stress---at various timesteps
    Private alpha_initial_temp(5) As Double 'anisotropic variable for inital stress temp---at various timesteps

    Private void_ratio As Double
    Private void_ratio_temp As Double

    Public Function getetot()
        Return etot.Clone
    End Function

    Sub New(ByVal MATid, ByVal G0, ByVal nu, ByVal M, ByVal m_in, ByVal ha, ByVal nd, ByVal A0, ByVal e0, ByVal ch, ByVal lambda, ByVal ec_ref, ByVal xi, ByVal nb, ByVal Kw)
        Me.Kw = Kw
        Me.MATid = MATid
        Me.G0 = G0
        Me.nu = nu
        Me.M = M
        Me.m_in = m_in
        Me.ha = ha
        Me.nd = nd
        Me.A0 = A0
        Me.e0 = e0
        Me.ch = ch
        Me.lambda = lambda
        Me.ec_ref = ec_ref
        Me.xi = xi
        Me.nb = nb

        ' The void ratio starts at e0, and alpha stays zero until imposeStressState3D sets it.
        Me.void_ratio = e0
        Me.void_ratio_temp = e0
    End Sub

    Public Overrides Sub ModifyStrengthOnlyVals(ByVal cN As Double, ByVal phiN As Double, ByVal psiN As Double)
    End Sub


    Public Overrides Sub CalculationSnPlaneStrain(ByRef de() As Double, ByRef Sn() As Double)
        ' Plane vectors are ordered (xx, yy, xy, zz) while 3D ones use (xx, yy, zz, xy, ...),
        ' hence the swapped indices 2 and 3. The packed Sn values are overwritten, because
        ' CalculationSn3D starts from stot.
        Dim desagr(5), Snsagr(5) As Double
        Snsagr(0) = Sn(0)
        Snsagr(1) = Sn(1)
        Snsagr(3) = Sn(2)
        Snsagr(2) = Sn(3)
        Snsagr(4) = 0
        Snsagr(5) = 0

        desagr(0) = de(0)
        desagr(1) = de(1)
        desagr(3) = de(2)
        desagr(2) = 0
        desagr(4) = 0
        desagr(5) = 0
        CalculationSn3D(desagr, Snsagr)
        Sn = New Double() {Snsagr(0), Snsagr(1), Snsagr(3), Snsagr(2)}
    End Sub

    Public Overrides Sub CalculationDnPlaneStrainElastic(ByRef Dn(,) As Double)
        Dim Dnsagr(5, 5) As Double
        CalculationDn3Delastic(Dnsagr)

        ' Only the normal 2×2 block and the xy term (3D index 3) are copied; other entries of Dn
        ' keep whatever the caller put there.
        Dn(0, 0) = Dnsagr(0, 0)
        Dn(1, 1) = Dnsagr(1, 1)
        Dn(0, 1) = Dnsagr(0, 1)
        Dn(1, 0) = Dnsagr(1, 0)
        Dn(2, 2) = Dnsagr(3, 3)
    End Sub

    Public Overrides Sub CalculationDnPlaneStrain(ByRef Dn(,) As Double)
        Dim Dnsagr(5, 5) As Double
        CalculationDn3D(Dnsagr)
        Dn(0, 0) = Dnsagr(0, 0)
        Dn(1, 1) = Dnsagr(1, 1)
        Dn(0, 1) = Dnsagr(0, 1)
        Dn(1, 0) = Dnsagr(1, 0)
        Dn(2, 2) = Dnsagr(3, 3)
    End Sub

    Public Overrides Sub CalculationSn3D(ByRef de() As Double, ByRef Sn() As Double)
        ' Positional array handed to getDM04stress, so this index order is what the interop
        ' receives.
        Dim MAT_params(12) As Double
        MAT_params(0) = G0
        MAT_params(1) = nu
        MAT_params(2) = M
        MAT_params(3) = m_in
        MAT_params(4) = ha
        MAT_params(5) = nd
        MAT_params(6) = A0
        MAT_params(7) = e0
        MAT_params(8) = ch
        MAT_params(9) = lambda
        MAT_params(10) = ec_ref
        MAT_params(11) = xi
        MAT_params(12) = nb

        Dim Snn(5) As Double

        ' Working copies are passed so that whatever the interop writes into them lands only in
        ' the trial fields below, leaving the committed state for the next call.
        Dim void_ratiof As Double = void_ratio
        Dim alpha_f() As Double = New Double() {alpha(0), alpha(1), alpha(2), alpha(3), alpha(4), alpha(5)}
        Dim alpha_initial_f() As Double = New Double() {alpha_initial(0), alpha_initial(1), alpha_initial(2), alpha_initial(3), alpha_initial(4), alpha_initial(5)}
        ' The strain increment and committed stress cross negated, and the returned stress is
        ' negated back below, so the two sides use opposite sign conventions. The incoming Sn is
        ' never read.
        DM04Interop.getDM04stress(New Double() {-de(0), -de(1), -de(2), -de(3), -de(4), -de(5)}, New Double() {-stot(0), -stot(1), -stot(2), -stot(3), -stot(4), -stot(5)}, MAT_params, void_ratiof, alpha_f, alpha_initial_f, Snn)
        void_ratio_temp = void_ratiof
        ' alpha_temp now refers to alpha_f itself; update copies element by element, so alpha
        ' never shares this array.
        alpha_temp = alpha_f
        alpha_initial_temp = alpha_initial_f

        Snn = New Double() {-Snn(0), -Snn(1), -Snn(2), -Snn(3), -Snn(4), -Snn(5)}
        Dim Sn2(5) As Double
        Sn2(0) = Snn(0)
        Sn2(1) = Snn(1)
        Sn2(2) = Snn(2)
        Sn2(3) = Snn(3)
        Sn2(4) = Snn(4)
        Sn2(5) = Snn(5)

        ' Sn is written element by element, so the caller's array needs at least six entries.
        Sn(0) = Sn2(0)
        Sn(1) = Sn2(1)
        Sn(2) = Sn2(2)
        Sn(3) = Sn2(3)
        Sn(4) = Sn2(4)
        Sn(5) = Sn2(5)
        stotTemp(0) = Sn(0)
        stotTemp(1) = Sn(1)
        stotTemp(2) = Sn(2)
        stotTemp(3) = Sn(3)
        stotTemp(4) = Sn(4)
        stotTemp(5) = Sn(5)

        ' Trial strain is committed strain plus the increment, with the shear increments halved;
        ' de(3) = 0.002 adds 0.001 to etotTemp(3).
        etotTemp(0) = etot(0) + de(0)
        etotTemp(1) = etot(1) + de(1)
        etotTemp(2) = etot(2) + de(2)
        etotTemp(3) = etot(3) + de(3) / 2
        etotTemp(4) = etot(4) + de(4) / 2
        etotTemp(5) = etot(5) + de(5) / 2
    End Sub

    Public Overrides Sub CalculationDn3Delastic(ByRef Dn(,) As Double)
        Dim MATprops(2) As Double
        MATprops(0) = G0
        MATprops(1) = nu
        Dim Dmaty(35) As Double
        ' Evaluated at the negated committed stress and the trial void ratio; the 36 values come
        ' back row-major, so Dmaty(7) lands in Dn(1, 1).
        DM04Interop.getDM04ElasticMatrix(New Double() {-stot(0), -stot(1), -stot(2), -stot(3), -stot(4), -stot(5)}, MATprops, void_ratio_temp, Dmaty)
        For i As Integer = 0 To 5
            For j As Integer = 0 To 5
                Dn(i, j) = Dmaty(i * 6 + j)
            Next
        Next
    End Sub


    Public Overrides Sub CalculationDn3D(ByRef Dn(,) As Double)
        CalculationDn3Delastic(Dn)
    End Sub


    Public Overrides Sub CalculationSnPrinc(ByRef de() As Double, ByRef Sn() As Double)
        ' Principal components with zero shears; only the first three entries are read back.
        Dim Snagr() As Double = New Double() {Sn(0), Sn(1), Sn(2), 0, 0, 0}
        Dim deagr() As Double = New Double() {de(0), de(1), de(2), 0, 0, 0}
        CalculationSn3D(deagr, Snagr)
        Sn = New Double() {Snagr(0), Snagr(1), Snagr(2)}
        de = New Double() {deagr(0), deagr(1), deagr(2)}
    End Sub

    Public Overrides Sub CalculationDnPrinc(ByRef Dn(,) As Double)
        Dim Dnagr(5, 5) As Double
        CalculationDn3Delastic(Dnagr)
        For i As Integer = 0 To 2
            For j As Integer = 0 To 2
                Dn(i, j) = Dnagr(i, j)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Commits the trial state, including the excess pore pressure that getexcessPorePressure set
    ''' in the base class.
    ''' </summary>
    Public Overrides Sub update()
        For i As Integer = 0 To 5
            etot(i) = etotTemp(i)
        Next
        For i As Integer = 0 To 5
            stot(i) = stotTemp(i)
        Next

        For i As Integer = 0 To 5
            alpha(i) = alpha_temp(i)
        Next

        For i As Integer = 0 To 5
            alpha_initial(i) = alpha_initial_temp(i)
        Next

        void_ratio = void_ratio_temp

        SexcessPore = SexcessPoreTemp

    End Sub

    ''' <summary>
    ''' Nine space-prefixed values: the first four strain components, the first four stress
    ''' components, then the excess pore pressure. Alpha, alpha_initial and the void ratio are not
    ''' written.
    ''' </summary>
    Public Overrides Function getstressStrainState()
        Dim stra As String = ""
        For i As Integer = 0 To 3
            stra = stra & " " & etot(i)
        Next
        For i As Integer = 0 To 3
            stra = stra & " " & stot(i)
        Next
        stra = stra & " " & SexcessPore
        Return stra
    End Function
    Public Overrides Sub overwritestressStrainState(ByRef words() As String, ByRef z As Integer)
        ' Record z starts at word 12*z + 1, so z = 2 reads words(25) to words(33). Each string
        ' converts to Double implicitly under the current culture, and components 4 and 5 are left
        ' unchanged.
        Dim pos As Integer = 12 * (z) + 1
        For i As Integer = 0 To 3
            etot(i) = words(pos)
            etotTemp(i) = etot(i)
            pos = pos + 1
        Next
        For i As Integer = 0 To 3
            stot(i) = words(pos)
            stotTemp(i) = stot(i)
            pos = pos + 1
        Next
        SexcessPore = words(pos)
        SexcessPoreTemp = SexcessPore
        pos = pos + 1
    End Sub

    Public Overrides Function StateLocation()
        Return 0
    End Function


    Function CopyMat()
        ' Builds a fresh instance from the parameters only, so stress, strain, alpha and void
        ' ratio restart from their constructor values.
        Return New DM04Opt(MATid, G0, nu, M, m_in, ha, nd, A0, e0, ch, lambda, ec_ref, xi, nb, Kw)
    End Function
    Public Overrides Function getStress() 'ok----to get stress from constitutive model
        Return New Double() {stot(0), stot(1), stot(3), stot(2)}
    End Function
    Public Overrides Function getStress3D() 'ok----to get stress from constitutive model
        ' Returns the committed array itself, so a caller's writes change stot directly.
        Return stot
    End Function

    Public Overrides Sub imposeStressStatePlainStrain(ByRef Sxx As Double, ByRef Syy As Double, ByRef Szz As Double, ByRef Sxy As Double)
        imposeStressState3D(New Double() {Sxx, Syy, Szz, Sxy, 0, 0})
    End Sub

    Public Overrides Sub imposeStressState3D(ByRef Simp As Double())
        For i As Integer = 0 To 5
            stot(i) = Simp(i)
            stotTemp(i) = stot(i)
        Next
        ' alpha is the deviatoric stress divided by the mean stress: stot = (-100, -100, -200, 0,
        ' 0, 0) gives ptot = -133.33 and alpha = (-0.25, -0.25, 0.5, 0, 0, 0). A zero mean stress
        ' yields infinite or NaN entries, with no exception.
        Dim ptot As Double = (stot(0) + stot(1) + stot(2)) / 3
        Dim sdev(5) As Double
        For i As Integer = 0 To 2
            sdev(i) = stot(i) - ptot
        Next
        sdev(3) = stot(3)
        sdev(4) = stot(4)
        sdev(5) = stot(5)

        For i As Integer = 0 To 5
            alpha(i) = sdev(i) / ptot
            alpha_temp(i) = alpha(i)
        Next

    End Sub

    Public Overrides Sub changeMaterialsStrength(ByRef FS As Double)
    End Sub

    Public Function getVoidRatio() As Double
        Return void_ratio
    End Function

End Class
