' Computes the plane-strain stress update and tangent for a pressure-dependent cone yield surface,
' s20 + eta*P - ksi*co, with a non-associated flow term etaBar. CalculationSnPlaneStrain builds an
' elastic trial stress from the committed state (sDevtot, Ptot). If the trial stress lies outside
' the cone, it returns it either to the cone or to its apex. Results go only into the *Temp fields
' and the flags IsYielded, ApexReturn and dg, plus edev. CalculationDnPlaneStrain then reads those
' flags and values, so it must follow the stress call. update commits the temporary values once
' the step is accepted.
Imports MathNet.Numerics.LinearAlgebra
Imports MathNet.Numerics.LinearAlgebra.Double
Public Class CapModel
    Inherits constitutiveLawOpt

    Public ModelType As String = "CapModel"
    Private E As Double
    Private v As Double
    Private G As Double
    Private co As Double
    Private eta As Double
    Private etaBar As Double
    Private ksi As Double
    Private K As Double
    Private tol As Double = 0.000001
    Private dg As Double
    Private ApexReturn As Boolean
    ''' <summary>
    ''' Reused storage: it first holds the deviatoric strain increment, then the trial elastic
    ''' deviatoric strain sDev/(2G), which the tangent reads.
    ''' </summary>
    Private edev(3) As Double
    Private ph As Double
    Private ps As Double
    ''' <summary>
    ''' Committed strains; the plane-strain update fills indices 0, 1 and 5, with index 5 holding
    ''' half the engineering shear strain.
    ''' </summary>
    Private etot(5) As Double
    Private etotalplastic As Double
    Private sDevtot(3) As Double
    Private Ptot As Double
    'temporay
    Private etotTemp(5) As Double
    Private etotalplasticTemp As Double
    Private sDevtotTemp(3) As Double
    Private PtotTemp As Double

    Public Function getetot()
        Return etot.Clone
    End Function

    Sub New(ByVal MATid, ByVal E, ByVal v, ByVal co, ByVal phi, ByVal psi, ByVal Kw)
        Me.Kw = Kw
        Me.MATid = MATid
        Me.E = E
        Me.v = v
        G = E / 2 / (1 + v)
        K = E / 3 / (1 - 2 * v)
        Me.co = co
        ph = phi
        ps = psi
        ' Cone constants from the friction angle; with phi = 0 they give eta = 0 and ksi = 1, so
        ' yielding reduces to s20 = co.
        eta = 3 * Math.Tan(phi) / Math.Sqrt(9 + 12 * Math.Tan(phi) ^ 2)
        ksi = 3 / Math.Sqrt(9 + 12 * Math.Tan(phi) ^ 2)
        etaBar = 3 * Math.Tan(psi) / Math.Sqrt(9 + 12 * Math.Tan(psi) ^ 2)


    End Sub
    Overrides Sub CalculationSnPlaneStrain(ByRef de() As Double, ByRef Sn() As Double)
        'The results are Sn
        Dim P, s20, se As Double
        Dim sDev(3) As Double
        Dim f As Double
        Dim TanDe, toler As Double
        Dim AXA As Double
        Dim alp As Double
        ' Volumetric increment; the out-of-plane strain is zero in plane strain, so only the xx
        ' and yy terms enter.
        Dim de0 As Double = de(0) + de(1)
        P = Ptot + K * de0
        edev(0) = de(0) - de0 / 3
        edev(1) = de(1) - de0 / 3
        edev(2) = de(2) / 2 ' note that de(2) is gammadelxy
        ' zz deviatoric strain is -de0/3 because the total zz increment is zero.
        edev(3) = -de0 / 3

        sDev(0) = sDevtot(0) + 2 * G * edev(0)
        sDev(1) = sDevtot(1) + 2 * G * edev(1)
        sDev(2) = sDevtot(2) + G * edev(2) * 2
        sDev(3) = sDevtot(3) + 2 * G * edev(3)
        'edev = note that de(2) is gammadelxy
        'But due to the redefinition of shear strain vector edev is only gamma_xy/2
        edev(0) = sDev(0) / 2 / G
        edev(1) = sDev(1) / 2 / G
        edev(2) = sDev(2) / 2 / G
        edev(3) = sDev(3) / 2 / G


        ' Equals sqrt(J2): the shear appears once as sxy squared, and the normal deviatoric
        ' squares are halved.
        s20 = Math.Sqrt(sDev(2) ^ 2 + 0.5 * (sDev(0) ^ 2 + sDev(1) ^ 2 + sDev(3) ^ 2))
        ' Yield function value at the trial state; positive means outside the cone.
        se = (s20 + eta * P - ksi * co)
        TanDe = se
        ' Dividing by |co| makes the tolerance relative to the cohesion; when co is zero the check
        ' is absolute.
        If (co <> 0) Then TanDe = TanDe / Math.Abs(co)
        toler = TanDe
        If Not (toler > tol) Then
            'linear elastic
            Sn(0) = sDev(0) + P
            Sn(1) = sDev(1) + P
            Sn(2) = sDev(2)

            Sn(3) = sDev(3) + P

            sDevtotTemp(0) = sDev(0)
            sDevtotTemp(1) = sDev(1)
            sDevtotTemp(2) = sDev(2)
            sDevtotTemp(3) = sDev(3)
            PtotTemp = P
            etotTemp(0) = etot(0) + de(0)
            etotTemp(1) = etot(1) + de(1)
            etotTemp(2) = etot(2)
            etotTemp(5) = etot(5) + de(2) / 2
            etotalplasticTemp = etotalplastic
            IsYielded = False

        Else
            'plastic
            IsYielded = True
            ' Plastic multiplier for the cone return, e.g. G=100, K=200, eta=0.5, etaBar=0.2 and
            ' se=12 give dg = 12/120 = 0.1.
            dg = se / (G + K * eta * etaBar)
            f = s20 - G * dg
            ' A negative f means the deviatoric reduction would exceed s20, so the stress is sent
            ' to the apex instead.
            If (f >= 0) Then
                'conical yielding
                ApexReturn = False
                P = P - K * etaBar * dg
                se = (f + eta * P - ksi * co)
                If (s20 = 0) Then
                    alp = 0
                Else
                    ' Radial scale factor, e.g. s20=50 with G*dg=10 gives alp = 0.8, shrinking
                    ' every deviatoric component by 20%.
                    alp = 1 - G * dg / s20
                End If

                Sn(0) = alp * sDev(0) + P
                Sn(1) = alp * sDev(1) + P
                Sn(2) = alp * sDev(2)

                Sn(3) = alp * sDev(3) + P

                sDevtotTemp(0) = alp * sDev(0)
                sDevtotTemp(1) = alp * sDev(1)
                sDevtotTemp(2) = alp * sDev(2)
                sDevtotTemp(3) = alp * sDev(3)
                PtotTemp = P

                alp = alp / 2 / G
                de0 = P / K

                etotTemp(0) = etot(0) + de(0)

                etotTemp(1) = etot(1) + de(1)

                etotTemp(5) = etot(5) + de(2) / 2

                etotalplasticTemp = etotalplastic + dg
            Else
                'Apex Region
                ApexReturn = True
                AXA = ksi / eta
                ' Chosen so that P ends at co*ksi/eta, the apex pressure; e.g. co=10 with
                ' ksi/eta=2 gives P = 20.
                Dim dgApex As Double = -(co * AXA - P) / K
                P = P - K * dgApex
                Sn(0) = P
                Sn(1) = P
                Sn(2) = 0
                Sn(3) = P

                sDevtotTemp(0) = 0
                sDevtotTemp(1) = 0
                sDevtotTemp(2) = 0
                sDevtotTemp(3) = 0
                PtotTemp = P


                P = P / (K * 3)

                etotTemp(0) = etot(0) + de(0)

                etotTemp(1) = etot(1) + de(1)

                etotTemp(5) = etot(5) + de(2) / 2
                etotalplasticTemp = etotalplastic + dgApex

            End If

        End If

    End Sub

    ''' <summary>
    ''' Consistent tangent for the last stress call. Elastic steps get 2G times the deviatoric part
    ''' plus K times the volumetric part. Cone returns add terms along the unit normal n. Apex
    ''' returns write nothing, so Dn keeps what the caller passed in.
    ''' </summary>
    Overrides Sub CalculationDnPlaneStrain(ByRef Dn(,) As Double)
        Dim i, j As Integer
        Dim alp As Double
        Dim be, ga, betaH As Double
        Dim Den As Double
        If (IsYielded = False) Then
            For i = 0 To 2
                For j = 0 To 2
                    Dn(i, j) = 2 * G * DEVPRJ(i, j) + K * SOPID(i) * SOPID(j)
                Next
            Next
        Else
            If (ApexReturn = False) Then
                Dim n(2) As Double
                ' Tensor norm of the trial elastic deviatoric strain; the shear term is doubled
                ' because edev(2) holds half the engineering shear.
                Dim eN As Double = Math.Sqrt(edev(0) ^ 2 + edev(1) ^ 2 + 2 * edev(2) ^ 2 + edev(3) ^ 2)
                If eN <> 0 Then Den = 1 / eN Else Den = 0
                For i = 0 To 2
                    n(i) = edev(i) * Den
                Next
                Den = 1 / (G + K * eta * etaBar)
                alp = 2 * G * (1 - dg / (Math.Sqrt(2) * eN))
                betaH = alp / 3
                be = 2 * G * (dg / (Math.Sqrt(2) * eN) - G * Den)
                ga = -Math.Sqrt(2) * G * K * Den
                Den = K * (1 - K * eta * etaBar * Den)
                For i = 0 To 2
                    For j = 0 To 2
                        Dn(i, j) = alp * FOID(i, j) + be * n(i) * n(j) + ga * (eta * n(i) * SOPID(j) + etaBar * SOPID(i) * n(j)) + _
                            (Den - betaH) * SOPID(i) * SOPID(j)
                    Next
                Next


            End If
        End If
    End Sub

    ''' <summary>
    ''' Commits the trial state; calling it after a rejected step would keep that step's results.
    ''' </summary>
    Overrides Sub update()
        Dim i As Integer
        Dim j As Integer
        For i = 0 To 5
            etot(i) = etotTemp(i)
        Next
        For i = 0 To 3
            sDevtot(i) = sDevtotTemp(i)
        Next
        Ptot = PtotTemp
        etotalplastic = etotalplasticTemp
        SexcessPore = SexcessPoreTemp
    End Sub
    ''' <summary>
    ''' Linear hardening law; the ByRef etotalplastic parameter shadows the field, so only the
    ''' argument is used.
    ''' </summary>
    Function YieldingStress(ByRef etotalplastic, ByRef Syo, ByRef Ho)
        Return Syo + Ho * etotalplastic
    End Function
    Function CopyMat()
        ' New instance built from the same constants, with zeroed stress and strain history.
        Return New CapModel(MATid, E, v, co, ph, ps, Kw)
    End Function
    Overrides Function getStress()
        ' Order is xx, yy, xy, zz; the pressure is added only to the normal components.
        Return {sDevtot(0) + Ptot, sDevtot(1) + Ptot, sDevtot(2), sDevtot(3) + Ptot}
    End Function


End Class
