Imports MathNet.Numerics.LinearAlgebra
Imports MathNet.Numerics.LinearAlgebra.Double

''' <summary>
''' Mohr-Coulomb elastic-perfectly-plastic law with non-associated flow (dilation angle psi).
''' Tension is positive. The return is made in principal stresses, sorted s1 &gt;= s2 &gt;= s3: to
''' the main plane, to one of its two edges, or to the apex. The 3D stress and strain arrays are
''' ordered xx, yy, zz, xy, yz, xz, with engineering shear in the strain increments and tensor
''' shear in etot, as in elasticOpt. Trial results go to the Temp fields; update() commits them.
''' HoekBrown inherits the return and changes only the yield function.
''' </summary>
Public Class MohrCoulombOpt
    Inherits constitutiveLawOpt
    Public ModelType As String = "MohrCoulomb"
    Protected E, v, G, K, co, phi, psi As Double
    Protected fsApplied As Double = 1
    Protected etot(5), stot(5), etotTemp(5), stotTemp(5) As Double
    Protected Dep(5, 5) As Double
    Protected ReturnType As Integer '0 elastic, 1 main plane, 2 edge, 3 apex
    Shared ReadOnly VI() As Integer = {0, 1, 2, 0, 1, 0}
    Shared ReadOnly VJ() As Integer = {0, 1, 2, 1, 2, 2}

    Public Sub New(ByVal MATid, ByVal E, ByVal v, ByVal co, ByVal phi, ByVal psi, ByVal Kw)
        Me.MATid = MATid
        Me.E = E
        Me.v = v
        Me.co = co
        Me.phi = phi
        Me.psi = psi
        Me.Kw = Kw
        G = Me.E / 2 / (1 + Me.v)
        K = Me.E / 3 / (1 - 2 * Me.v)
        CalculationDn3Delastic(Dep)
    End Sub

    Public Overridable Function CopyMat()
        Return New MohrCoulombOpt(MATid, E, v, co, phi, psi, Kw) With {.fsApplied = fsApplied}
    End Function

    Public Function getetot()
        Return etot.Clone
    End Function

#Region "yield function, overridden by HoekBrown"
    ''' <summary>
    ''' Yield function on the pair of principal stresses smax &gt;= smin.
    ''' </summary>
    Protected Overridable Function YieldF(ByVal smax As Double, ByVal smin As Double) As Double
        Return (smax - smin) + (smax + smin) * Math.Sin(phi) - 2 * co * Math.Cos(phi)
    End Function
    Protected Overridable Sub YieldGrad(ByVal smax As Double, ByVal smin As Double, ByRef dfmax As Double, ByRef dfmin As Double)
        dfmax = 1 + Math.Sin(phi)
        dfmin = -(1 - Math.Sin(phi))
    End Sub
    ''' <summary>
    ''' Hydrostatic stress at the apex of the surface (tension side).
    ''' </summary>
    Protected Overridable Function ApexStress() As Double
        If Math.Tan(phi) <= 0.000000001 Then Return Double.PositiveInfinity
        Return co / Math.Tan(phi)
    End Function
#End Region

#Region "stress update"
    Public Overrides Sub CalculationSn3D(ByRef de() As Double, ByRef Sn() As Double)
        Dim str(5) As Double
        Dim lam As Double = K - 2 * G / 3
        Dim dv As Double = de(0) + de(1) + de(2)
        For i = 0 To 2
            str(i) = stot(i) + 2 * G * de(i) + lam * dv
        Next
        For i = 3 To 5
            str(i) = stot(i) + G * de(i)
        Next
        For i = 0 To 2
            etotTemp(i) = etot(i) + de(i)
        Next
        For i = 3 To 5
            etotTemp(i) = etot(i) + de(i) / 2
        Next
        ReturnMapping(str)
        For i = 0 To 5
            Sn(i) = stotTemp(i)
        Next
    End Sub

    ''' <summary>
    ''' Brings the trial stress back to the surface, fills stotTemp and the tangent Dep.
    ''' </summary>
    Protected Sub ReturnMapping(ByRef str() As Double)
        Dim Tm As DenseMatrix = DenseMatrix.OfArray(New Double(,) {{str(0), str(3), str(5)}, {str(3), str(1), str(4)}, {str(5), str(4), str(2)}})
        Dim evd = Tm.Evd(Symmetricity.Symmetric)
        ' MathNet gives the eigenvalues in ascending order: index 2 is the largest
        Dim Q(2, 2) As Double, st(2) As Double
        For cc = 0 To 2
            st(cc) = evd.EigenValues(2 - cc).Real
            For r = 0 To 2
                Q(r, cc) = evd.EigenVectors(r, 2 - cc)
            Next
        Next
        Dim lam As Double = K - 2 * G / 3
        Dim Dp(2, 2) As Double
        For i = 0 To 2
            For j = 0 To 2
                Dp(i, j) = If(i = j, lam + 2 * G, lam)
            Next
        Next
        Dim s() As Double = st.Clone
        Dim Dpep(,) As Double = Dp.Clone
        ReturnType = 0
        IsYielded = False
        If YieldF(st(0), st(2)) > 0.000000001 * Math.Max(1, Math.Abs(co) + Math.Abs(st(2))) Then
            IsYielded = True
            ReturnType = 1
            Dim ok As Boolean = ReturnToPlanes(st, Dp, New Integer(,) {{0, 2}}, s, Dpep)
            If Not ok OrElse s(1) > s(0) OrElse s(1) < s(2) Then
                ReturnType = 2
                ' the edge nearer the trial stress first, then the other one, before the apex
                Dim edges = If((st(0) - st(1)) < (st(1) - st(2)), {New Integer(,) {{0, 2}, {1, 2}}, New Integer(,) {{0, 2}, {0, 1}}}, {New Integer(,) {{0, 2}, {0, 1}}, New Integer(,) {{0, 2}, {1, 2}}})
                For Each edge In edges
                    ok = ReturnToPlanes(st, Dp, edge, s, Dpep) AndAlso s(0) >= s(1) - 0.000001 AndAlso s(1) >= s(2) - 0.000001
                    If ok Then Exit For
                Next
                If Not ok Then
                    ReturnType = 3
                    Dim pa As Double = ApexStress()
                    s = {pa, pa, pa}
                    For i = 0 To 2
                        For j = 0 To 2
                            Dpep(i, j) = Dp(i, j) * 0.000001
                        Next
                    Next
                End If
            End If
        End If
        ' stress back to the global axes
        For ii = 0 To 5
            Dim a As Integer = VI(ii), b As Integer = VJ(ii)
            stotTemp(ii) = Q(a, 0) * Q(b, 0) * s(0) + Q(a, 1) * Q(b, 1) * s(1) + Q(a, 2) * Q(b, 2) * s(2)
        Next
        ' tangent: normal part from Dpep, shear part from the spin of the principal axes
        Dim Ct(2, 2, 2, 2) As Double
        For i = 0 To 2
            For j = 0 To 2
                Ct(i, i, j, j) = Dpep(i, j)
            Next
        Next
        For i = 0 To 2
            For j = 0 To 2
                If i <> j Then
                    ' repeated trial values: the limit of G (s_i - s_j) / (st_i - st_j), from Dpep
                    Dim gij As Double = (Dpep(i, i) - Dpep(i, j) - Dpep(j, i) + Dpep(j, j)) / 4
                    If Math.Abs(st(i) - st(j)) > 0.000000001 * (Math.Abs(st(i)) + Math.Abs(st(j)) + 1) Then gij = G * (s(i) - s(j)) / (st(i) - st(j))
                    Ct(i, j, i, j) = gij : Ct(i, j, j, i) = gij
                End If
            Next
        Next
        For ii = 0 To 5
            For jj = 0 To 5
                Dim a As Integer = VI(ii), b As Integer = VJ(ii), c As Integer = VI(jj), d As Integer = VJ(jj)
                Dim sum As Double = 0
                For p = 0 To 2
                    For qq = 0 To 2
                        For r = 0 To 2
                            For w = 0 To 2
                                If Ct(p, qq, r, w) <> 0 Then sum += Q(a, p) * Q(b, qq) * Q(c, r) * Q(d, w) * Ct(p, qq, r, w)
                            Next
                        Next
                    Next
                Next
                Dep(ii, jj) = sum
            Next
        Next
    End Sub

    ''' <summary>
    ''' Newton return to one or two planes, each given by the pair (major, minor) of principal
    ''' indices that its yield function reads. The flow direction of each plane follows psi.
    ''' </summary>
    Protected Function ReturnToPlanes(ByVal st() As Double, ByVal Dp(,) As Double, ByVal pairs(,) As Integer, ByRef s() As Double, ByRef Dpep(,) As Double) As Boolean
        Dim n As Integer = pairs.GetLength(0)
        Dim Db(n - 1, 2) As Double
        Dim bv(2) As Double
        For k As Integer = 0 To n - 1
            bv = {0, 0, 0}
            bv(pairs(k, 0)) = 1 + Math.Sin(psi)
            bv(pairs(k, 1)) = -(1 - Math.Sin(psi))
            For i = 0 To 2
                Db(k, i) = Dp(i, 0) * bv(0) + Dp(i, 1) * bv(1) + Dp(i, 2) * bv(2)
            Next
        Next
        Dim dl(n - 1) As Double
        Dim A(n - 1, n - 1) As Double
        Dim av(n - 1, 2) As Double
        For it = 1 To 50
            s = st.Clone
            For k As Integer = 0 To n - 1
                For i = 0 To 2
                    s(i) -= dl(k) * Db(k, i)
                Next
            Next
            Dim f(n - 1) As Double, fmax As Double = 0
            For k As Integer = 0 To n - 1
                Dim gmax, gmin As Double
                f(k) = YieldF(s(pairs(k, 0)), s(pairs(k, 1)))
                YieldGrad(s(pairs(k, 0)), s(pairs(k, 1)), gmax, gmin)
                For i = 0 To 2
                    av(k, i) = 0
                Next
                av(k, pairs(k, 0)) = gmax
                av(k, pairs(k, 1)) = gmin
                fmax = Math.Max(fmax, Math.Abs(f(k)))
            Next
            For k As Integer = 0 To n - 1
                For m = 0 To n - 1
                    A(k, m) = av(k, 0) * Db(m, 0) + av(k, 1) * Db(m, 1) + av(k, 2) * Db(m, 2)
                Next
            Next
            If fmax < 0.000000001 * (Math.Abs(co) + Math.Abs(s(0)) + Math.Abs(s(2)) + 1) AndAlso it > 1 Then Exit For
            ' solve A ddl = f
            If n = 1 Then
                dl(0) += f(0) / A(0, 0)
            Else
                Dim det As Double = A(0, 0) * A(1, 1) - A(0, 1) * A(1, 0)
                If Math.Abs(det) < 1.0E-300 Then Return False
                dl(0) += (A(1, 1) * f(0) - A(0, 1) * f(1)) / det
                dl(1) += (A(0, 0) * f(1) - A(1, 0) * f(0)) / det
            End If
        Next
        For k As Integer = 0 To n - 1
            If Double.IsNaN(dl(k)) OrElse dl(k) < 0 Then Return False
        Next
        ' consistent tangent in principal stresses: Dp - sum (Dp b_k) Ainv_km (a_m' Dp)
        Dim Ainv(n - 1, n - 1) As Double
        If n = 1 Then
            Ainv(0, 0) = 1 / A(0, 0)
        Else
            Dim det As Double = A(0, 0) * A(1, 1) - A(0, 1) * A(1, 0)
            Ainv(0, 0) = A(1, 1) / det : Ainv(1, 1) = A(0, 0) / det
            Ainv(0, 1) = -A(0, 1) / det : Ainv(1, 0) = -A(1, 0) / det
        End If
        For i = 0 To 2
            For j = 0 To 2
                Dim sum As Double = Dp(i, j)
                For k As Integer = 0 To n - 1
                    For m = 0 To n - 1
                        Dim aDj As Double = av(m, 0) * Dp(0, j) + av(m, 1) * Dp(1, j) + av(m, 2) * Dp(2, j)
                        sum -= Db(k, i) * Ainv(k, m) * aDj
                    Next
                Next
                Dpep(i, j) = sum
            Next
        Next
        Return True
    End Function

    Public Overrides Sub CalculationDn3D(ByRef Dn(,) As Double)
        For i = 0 To 5
            For j = 0 To 5
                Dn(i, j) = Dep(i, j)
            Next
        Next
    End Sub

    Public Overrides Sub CalculationDn3Delastic(ByRef Dn(,) As Double)
        Dim lam As Double = K - 2 * G / 3
        For i = 0 To 5
            For j = 0 To 5
                Dn(i, j) = 0
            Next
        Next
        For i = 0 To 2
            For j = 0 To 2
                Dn(i, j) = If(i = j, lam + 2 * G, lam)
            Next
            Dn(i + 3, i + 3) = G
        Next
    End Sub

    ''' <summary>
    ''' Plane strain: de is (xx, yy, engineering xy), Sn is (xx, yy, xy, zz).
    ''' </summary>
    Public Overrides Sub CalculationSnPlaneStrain(ByRef de() As Double, ByRef Sn() As Double)
        Dim de3D() As Double = {de(0), de(1), 0, de(2), 0, 0}
        Dim Sn3D(5) As Double
        CalculationSn3D(de3D, Sn3D)
        Sn = {Sn3D(0), Sn3D(1), Sn3D(3), Sn3D(2)}
    End Sub

    Public Overrides Sub CalculationDnPlaneStrain(ByRef Dn(,) As Double)
        Dim idx() As Integer = {0, 1, 3}
        For i = 0 To 2
            For j = 0 To 2
                Dn(i, j) = Dep(idx(i), idx(j))
            Next
        Next
    End Sub

    Public Overrides Sub CalculationDnPlaneStrainElastic(ByRef Dn(,) As Double)
        For i = 0 To 2
            For j = 0 To 2
                Dn(i, j) = 2 * G * ConstantValues.DEVPRJ(i, j) + K * ConstantValues.SOPID(i) * ConstantValues.SOPID(j)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Principal directions fixed: de and Sn hold the three normal components.
    ''' </summary>
    Public Overrides Sub CalculationSnPrinc(ByRef de() As Double, ByRef Sn() As Double)
        Dim de3D() As Double = {de(0), de(1), de(2), 0, 0, 0}
        Dim Sn3D(5) As Double
        CalculationSn3D(de3D, Sn3D)
        Sn = {Sn3D(0), Sn3D(1), Sn3D(2)}
    End Sub

    Public Overrides Sub CalculationDnPrinc(ByRef Dn(,) As Double)
        For i = 0 To 2
            For j = 0 To 2
                Dn(i, j) = Dep(i, j)
            Next
        Next
    End Sub

    Public Overrides Sub update()
        For i = 0 To 5
            etot(i) = etotTemp(i)
            stot(i) = stotTemp(i)
        Next
        SexcessPore = SexcessPoreTemp
    End Sub
#End Region

#Region "state"
    Public Overrides Function getStress()
        Return New Double() {stot(0), stot(1), stot(3), stot(2)}
    End Function

    Public Overrides Function getStress3D()
        Return stot.Clone
    End Function

    Public Overrides Function getPrincStress()
        Return New Double() {stot(0), stot(1), stot(2)}
    End Function

    Public Overrides Function StateLocation()
        Return If(IsYielded, ReturnType, 0)
    End Function

    ''' <summary>
    ''' Mobilised over available strength of the committed stress, (s1 - s3) over the (s1 - s3) at
    ''' which YieldF is 0 for the same pair: 1 on the surface and beyond the apex. MC, c = 0,
    ''' phi = 30: s1 = -100, s3 = -300 give 200 / (400 x 0.5) = 1.
    ''' </summary>
    Public Overrides Function DistanceToFailure()
        Dim st() As Double = PrincipalStresses()
        Dim available As Double = (st(0) - st(2)) - YieldF(st(0), st(2))
        If available <= 0 Then Return 1.0
        ' a point returned to the surface lies on it within rounding
        Return Math.Min(1.0, (st(0) - st(2)) / available)
    End Function
    ''' <summary>
    ''' Lode angle of the committed stress in radians, -pi/6 to pi/6, from s1 &gt;= s2 &gt;= s3:
    ''' +pi/6 where s2 = s1 (s = (-100, 0, 0) gives +pi/6, as SmoothSoilHardening's calcThetaLode).
    ''' </summary>
    Public Overrides Function LodeAngle()
        Dim st() As Double = PrincipalStresses()
        If st(0) = st(2) Then Return 0.0
        Return Math.Atan((2 * st(1) - st(0) - st(2)) / (Math.Sqrt(3) * (st(0) - st(2))))
    End Function
    Private Function PrincipalStresses() As Double()
        Dim ev = DenseMatrix.OfArray(New Double(,) {{stot(0), stot(3), stot(5)}, {stot(3), stot(1), stot(4)}, {stot(5), stot(4), stot(2)}}).Evd(Symmetricity.Symmetric).EigenValues
        Return {ev(2).Real, ev(1).Real, ev(0).Real}
    End Function

    Public Overrides Function getstressStrainState()
        Dim s As String = ""
        For j = 0 To 5
            s = s & " " & etot(j)
        Next
        For j = 0 To 5
            s = s & " " & stot(j)
        Next
        Return s & " " & SexcessPore
    End Function

    ''' <summary>
    ''' Reads back what getstressStrainState wrote for point z: 13 words from 13 z + 1.
    ''' </summary>
    Public Overrides Sub overwritestressStrainState(ByRef words() As String, ByRef z As Integer)
        Dim p As Integer = 13 * z + 1
        For j = 0 To 5
            etot(j) = CDbl(words(p + j)) : etotTemp(j) = etot(j)
            stot(j) = CDbl(words(p + 6 + j)) : stotTemp(j) = stot(j)
        Next
        SexcessPore = CDbl(words(p + 12)) : SexcessPoreTemp = SexcessPore
    End Sub

    Public Overrides Sub imposeStressState3D(ByRef Simp() As Double)
        For i = 0 To 5
            stot(i) = Simp(i) : stotTemp(i) = Simp(i)
        Next
    End Sub

    Public Overrides Sub imposeStressStatePlainStrain(ByRef Sxx As Double, ByRef Syy As Double, ByRef Szz As Double, ByRef Sxy As Double)
        imposeStressState3D({Sxx, Syy, Szz, Sxy, 0, 0})
    End Sub

    Public Overrides Sub ModifyStrength(ByVal c As Double, ByVal phi As Double, ByVal psi As Double)
        ModifyStrengthOnlyVals(c, phi, psi)
    End Sub

    Public Overrides Sub ModifyStrengthOnlyVals(ByVal c As Double, ByVal phi As Double, ByVal psi As Double)
        co = c
        Me.phi = phi
        Me.psi = psi
    End Sub

    ''' <summary>
    ''' Strength reduction: c and tan(phi) are divided by FS, counted from the original strength.
    ''' </summary>
    Public Overrides Sub changeMaterialsStrength(ByRef FS As Double)
        co = co * fsApplied / FS
        phi = Math.Atan(Math.Tan(phi) * fsApplied / FS)
        fsApplied = FS
    End Sub

    ''' <summary>
    ''' Principal values of the plane stress (sxx, syy, sxy), largest first, in s, and their
    ''' eigenprojections as (xx, yy, xy) columns of ev. non is True when the two are repeated.
    ''' </summary>
    Public Sub spec2D(ByVal sxx As Double, ByVal syy As Double, ByVal sxy As Double, ByRef s() As Double, ByRef ev(,) As Double, ByRef non As Boolean)
        Dim cm As Double = (sxx + syy) / 2
        Dim r As Double = Math.Sqrt(((sxx - syy) / 2) ^ 2 + sxy ^ 2)
        s(0) = cm + r
        s(1) = cm - r
        non = r <= 0.000000001 * (Math.Abs(cm) + 1)
        If non Then
            ev(0, 0) = 1 : ev(1, 0) = 0 : ev(2, 0) = 0
            ev(0, 1) = 0 : ev(1, 1) = 1 : ev(2, 1) = 0
        Else
            For k As Integer = 0 To 1
                ' E_k = (S - s_other I) / (s_k - s_other)
                Dim so As Double = s(1 - k)
                ev(0, k) = (sxx - so) / (s(k) - so)
                ev(1, k) = (syy - so) / (s(k) - so)
                ev(2, k) = sxy / (s(k) - so)
            Next
        End If
    End Sub
#End Region
End Class
