''' <summary>
''' Drucker-Prager-style plasticity for plane-strain elements, built on constitutiveLawOpt, with an
''' optional second cone that acts as a tension cutoff. CalculationSnPlaneStrain, or
''' imposeStressStatePlainStrain for a prescribed stress, runs an elastic trial and a return
''' mapping. It writes only the staged arrays stotTemp and etotTemp, and it records in
''' RetrunSurface, dg, dgb and c2 which of five returns was taken. CalculationDnPlaneStrain must
''' follow the stress call, because it reads that record and the trial stress sstr to build the 3x3
''' tangent. update() then commits the staged arrays into stot and etot, while the strength methods
''' change eta, ksi, etaBar and co in place.
''' </summary>
Public Class ExponentialCohOpt
    Inherits constitutiveLawOpt

    ''' <summary>
    ''' Public label only; nothing in this class reads it.
    ''' </summary>
    Public ModelType As String = "DruckerPrager"
    Private E As Double
    Private v As Double
    Private G As Double
    Private co As Double
    Private eta As Double
    Private etaBar As Double
    Private ksi As Double
    Private K As Double
    ''' <summary>
    ''' Tolerance on the yield value; the stress methods divide the cone value by |co| before
    ''' comparing, so it acts as a relative tolerance whenever co is non-zero.
    ''' </summary>
    Private tol As Double = 0.000001
    ''' <summary>
    ''' Multipliers of the last return (dg on the main cone or the cutoff, dgb on the cutoff in a
    ''' corner return) and the corner ratio c2; kept as fields because CalculationDnPlaneStrain
    ''' reads them after the stress call.
    ''' </summary>
    Private dg, dgb, c2 As Double
    ''' <summary>
    ''' Factor of safety already applied by changeMaterialsStrength; starts at 1, so the first
    ''' reduction divides by FS alone.
    ''' </summary>
    Private currentFS As Double = 1
    ''' <summary>
    ''' Return taken by the last stress call: 1 main cone, 2 main apex, 3 corner of both cones, 4
    ''' cutoff cone, 5 cutoff apex; read by CalculationDnPlaneStrain.
    ''' </summary>
    Private RetrunSurface As Integer
    Private ph, ps As Double
    ''' <summary>
    ''' Committed strain: slots 0 and 1 hold the normal components and slot 5 holds half the
    ''' engineering shear from de(2); written only by update().
    ''' </summary>
    Private etot(5) As Double
    ''' <summary>
    ''' Committed stress with slots 0 to 3 as xx, yy, xy and zz; the stress methods fill only these
    ''' four, but update() copies all six.
    ''' </summary>
    Private stot(5) As Double
    ''' <summary>
    ''' Elastic trial stress of the last CalculationSnPlaneStrain call, which
    ''' CalculationDnPlaneStrain turns back into strains.
    ''' </summary>
    Private sstr(3) As Double
    Private pf As Double
    ''' <summary>
    ''' Staged strain and stress, moved into etot and stot only by update(), so repeating a stress
    ''' call within a step always starts again from the committed state.
    ''' </summary>
    Private etotTemp(5) As Double
    Private stotTemp(5) As Double
    Private pftemp As Double
    ''' <summary>
    ''' Enables the second cone; the constructor switches it off when co is zero or not above ct.
    ''' </summary>
    Public TensionCUTOFF As Boolean = False
    Public Pt As Double
    ''' <summary>
    ''' Slope of the cutoff cone, derived from eta in the constructor and in
    ''' changeMaterialsStrength.
    ''' </summary>
    Public etat As Double
    ''' <summary>
    ''' Cohesion of the cutoff cone; the constructor sets it to zero, which puts the cutoff apex at
    ''' zero mean stress.
    ''' </summary>
    Public ct As Double
    ''' <summary>
    ''' Returns a copy, so callers cannot alter the committed strain through it.
    ''' </summary>
    Public Function getetot()
        Return etot.Clone()
    End Function
    ''' <summary>
    ''' Derives the shear and bulk moduli and the cone coefficients from E, v and the angles, which
    ''' Math.Tan takes as radians. Example: phi of 30 degrees gives tan 0.577 and 9 + 12*0.333 = 13,
    ''' so eta = 1.732/3.606 = 0.480 and ksi = 3/3.606 = 0.832.
    ''' </summary>
    Public Sub New(MATid, E, v, co, phi, psi, Kw, tensioncutoff, Optional Applyonlytension = False)
        Me.Kw = Kw
        Me.MATid = MATid
        Me.E = E
        Me.v = v
        Me.G = (E / 2) / (1 + v)
        Me.K = (E / 3) / (1 - 2 * v)
        Me.co = co
        Me.ph = phi
        Me.ps = psi
        Me.eta = 3 * Math.Tan(phi) / Math.Sqrt(9 + 12 * (Math.Tan(phi)) ^ 2)
        Me.ksi = 3 / Math.Sqrt(9 + 12 * (Math.Tan(phi)) ^ 2)
        Me.etaBar = 3 * Math.Tan(psi) / Math.Sqrt(9 + 12 * (Math.Tan(psi)) ^ 2)
        Me.ct = 0 * co
        Me.etat = Math.Atan(1.0 + 0.5 * Math.Tan(eta))
        Me.TensionCUTOFF = tensioncutoff
        ' With ct fixed at zero, this turns the cutoff off whenever co is zero or negative.
        If ct >= co Or co = 0 Then
            Me.TensionCUTOFF = False
        End If
        ' Tension-only mode: the main cone becomes the cutoff cone itself with zero cohesion, so
        ' the separate cutoff check is switched off.
        If Applyonlytension Then
            Me.eta = etat
            Me.etaBar = etat
            Me.co = ct
            Me.TensionCUTOFF = False
        End If
    End Sub

    ''' <summary>
    ''' Sets the new strength, then projects the committed stress onto the new surface. A zero
    ''' strain increment makes the trial equal stot, the return mapping removes any excess, and
    ''' update() commits the result. ph, ps and etat are left unchanged.
    ''' </summary>
    Public Overrides Sub ModifyStrength(cN As Double, phiN As Double, psiN As Double)
        Me.co = cN
        Me.eta = 3 * Math.Tan(phiN) / Math.Sqrt(9 + 12 * (Math.Tan(phiN)) ^ 2)
        Me.ksi = 3 / Math.Sqrt(9 + 12 * (Math.Tan(phiN)) ^ 2)
        Me.etaBar = 3 * Math.Tan(psiN) / Math.Sqrt(9 + 12 * (Math.Tan(psiN)) ^ 2)
        Dim de(2) As Double
        Dim Sn(3) As Double
        CalculationSnPlaneStrain(de, Sn)
        update()
    End Sub

    ''' <summary>
    ''' Same coefficient change, but without re-projecting, so the committed stress may lie outside
    ''' the new surface until the next stress call.
    ''' </summary>
    Public Overrides Sub ModifyStrengthOnlyVals(cN As Double, phiN As Double, psiN As Double)
        Me.co = cN
        Me.eta = 3 * Math.Tan(phiN) / Math.Sqrt(9 + 12 * (Math.Tan(phiN)) ^ 2)
        Me.ksi = 3 / Math.Sqrt(9 + 12 * (Math.Tan(phiN)) ^ 2)
        Me.etaBar = 3 * Math.Tan(psiN) / Math.Sqrt(9 + 12 * (Math.Tan(psiN)) ^ 2)
    End Sub

    ''' <summary>
    ''' Elastic predictor and return mapping for one plane-strain increment de (xx, yy, engineering
    ''' xy) with zz strain held at zero. Sn receives the xx, yy, xy and zz stress, and results are
    ''' staged in stotTemp and etotTemp only.
    ''' </summary>
    Public Overrides Sub CalculationSnPlaneStrain(ByRef de() As Double, ByRef Sn() As Double)
        ' The zz strain is zero in plane strain, so only two terms make up the volumetric
        ' increment.
        Dim de_v As Double = (de(0) + de(1))
        Dim dp_v As Double = K * de_v
        Dim dev(3) As Double
        dev(0) = de(0) - de_v / 3
        dev(1) = de(1) - de_v / 3
        ' Tensor shear is half the engineering shear.
        dev(2) = de(2) / 2
        ' zz gets no strain increment, so its deviatoric part is minus the mean.
        dev(3) = (-de_v / 3)
        Dim temp(3) As Double
        temp(0) = stot(0) + 2 * G * dev(0)
        temp(1) = stot(1) + 2 * G * dev(1)
        temp(2) = stot(2) + 2 * G * dev(2)
        temp(3) = stot(3) + 2 * G * dev(3)
        ' Full elastic trial stress, kept in sstr for the tangent.
        sstr(0) = temp(0) + dp_v
        sstr(1) = temp(1) + dp_v
        sstr(2) = temp(2)
        sstr(3) = temp(3) + dp_v
        ' Stress norm q from temp: shear squared plus half the sum of the squared normal entries.
        Dim q_tr As Double = Math.Sqrt(temp(2) ^ 2 + 1 / 2 * (temp(0) ^ 2 + temp(1) ^ 2 + temp(3) ^ 2))
        Dim FFT, ybar As Double
        ' Main-cone yield value q + eta*p - ksi*c, with p taken as the pressure increment dp_v.
        FFT = q_tr + eta * dp_v - ksi * co
        ybar = FFT
        ' Scaling by |co| makes tol relative; with zero cohesion the raw value is compared.
        If co <> 0 Then
            ybar = ybar / Math.Abs(co)
        End If
        If ybar > tol Then
            IsYielded = True
            ' The return lowers q by G*dg and p by K*etaBar*dg, so the new yield value is FFT -
            ' dg*(G + K*eta*etaBar), which is zero with this dg.
            dg = (FFT) / (G + K * eta * etaBar)
            Dim q_n1 As Double = q_tr - G * dg
            ' A negative q would mean the return passed the apex, so the apex branch is taken
            ' instead.
            If q_n1 >= 0 Then
                RetrunSurface = 1
                Dim dp_n As Double = dp_v - K * etaBar * dg
                FFT = q_n1 + eta * dp_n - ksi * co
                Dim il As Double
                ' A zero trial norm leaves nothing to scale, and il = 0 avoids dividing by zero.
                If q_tr = 0 Then
                    il = 0
                Else
                    il = (1 - G * dg / (q_tr))
                End If
                ' Radial return: the trial entries are scaled by il = 1 - G*dg/q_tr, and the new
                ' pressure is added to the normal entries.
                Sn(0) = (il) * temp(0) + dp_n
                Sn(1) = (il) * temp(1) + dp_n
                Sn(2) = (il) * temp(2)
                Sn(3) = (il) * temp(3) + dp_n
                stotTemp(0) = Sn(0)
                stotTemp(1) = Sn(1)
                stotTemp(2) = Sn(2)
                stotTemp(3) = Sn(3)
                il = il / 2 / G
                Dim piA As Double = dp_n / K
                ' On plastic paths etotTemp(2) keeps its previous staged value; only the elastic
                ' branch copies it from etot.
                etotTemp(0) = etot(0) + de(0)
                etotTemp(1) = etot(1) + de(1)
                etotTemp(5) = etot(5) + de(2) / 2
            Else
                RetrunSurface = 2
                ' Apex return: qn works out to (dp_v - co*ksi/eta)/K, so dp_n = co*ksi/eta
                ' whatever the trial. Example: co = 10 with the 30-degree values gives
                ' 10*0.832/0.480 = 17.3, and all shear is removed.
                Dim m As Double = ksi / eta
                Dim qn As Double = -(co * m - dp_v) / K
                Dim dp_n As Double = dp_v - K * qn
                Sn(0) = (dp_n)
                Sn(1) = (dp_n)
                Sn(2) = (0)
                Sn(3) = (dp_n)
                stotTemp(0) = Sn(0)
                stotTemp(1) = Sn(1)
                stotTemp(2) = Sn(2)
                stotTemp(3) = Sn(3)
                Dim piA = (dp_n) / (K * 3)
                etotTemp(0) = etot(0) + de(0)
                etotTemp(1) = etot(1) + de(1)
                etotTemp(5) = etot(5) + de(2) / 2
            End If
            ' The cutoff check runs after the main return and, when it fires, overwrites Sn and
            ' stotTemp with its own result.
            Dim tenscutt = q_tr + etat * dp_v - ksi * ct
            If TensionCUTOFF And tenscutt > tol Then
                IsYielded = True
                ' Return onto the cutoff cone alone, using slope etat for both the yield and flow
                ' directions.
                dg = (tenscutt) / (G + K * etat * etat)
                Dim trc As Double = q_tr - G * dg
                If trc >= 0 Then
                    ' If the cutoff result still violates the main cone (tested with the trial
                    ' pressure dp_v), both surfaces are active and a corner return follows.
                    If trc + eta * dp_v - ksi * co > tol Then
                        RetrunSurface = 3
                        Dim ykc As Double
                        If eta > 0 Then
                            ' Corner return: c2 = -etat/etaBar ties the two multipliers, dgb
                            ' solves the main-cone condition, and dg follows from ykc + c2*dgb.
                            ykc = (ksi * (co - ct) + dp_v * (etat - eta)) / (K * etaBar * (etat - eta))
                            Me.c2 = -etat / etaBar
                            dgb = (q_tr - G * ykc + eta * dp_v - eta * K * etaBar * ykc - ksi * co) / (G + G * c2 + eta * K * etat + eta * K * etaBar * c2)
                            dg = ykc + c2 * dgb
                        Else
                            ' Only a message is shown here; dg, dgb and c2 keep their earlier
                            ' values.
                            MsgBox("eta=0")
                        End If
                        ' Pressure drops by each multiplier times K and its flow slope, and q
                        ' drops by G*(dg + dgb).
                        Dim dp_n As Double = dp_v - K * etaBar * dg - K * etat * dgb
                        q_n1 = q_tr - G * (dg + dgb)
                        Dim il As Double
                        If q_tr = 0 Then
                            il = 0
                        Else
                            il = (1 - G * (dg + dgb) / (q_tr))
                        End If
                        Sn(0) = (il) * temp(0) + dp_n
                        Sn(1) = (il) * temp(1) + dp_n
                        Sn(2) = (il) * temp(2)
                        Sn(3) = (il) * temp(3) + dp_n
                        stotTemp(0) = Sn(0)
                        stotTemp(1) = Sn(1)
                        stotTemp(2) = Sn(2)
                        stotTemp(3) = Sn(3)
                        il = il / 2 / G
                        Dim piA As Double = dp_n / K
                        etotTemp(0) = etot(0) + de(0)
                        etotTemp(1) = etot(1) + de(1)
                        etotTemp(5) = etot(5) + de(2) / 2
                    Else
                        ' Cutoff-only return, with the same scaling as surface 1 and etat for both
                        ' slopes.
                        RetrunSurface = 4
                        Dim dp_n As Double = dp_v - K * etat * dg
                        Dim il As Double
                        If q_tr = 0 Then
                            il = 0
                        Else
                            il = (1 - G * dg / (q_tr))
                        End If
                        Sn(0) = (il) * temp(0) + dp_n
                        Sn(1) = (il) * temp(1) + dp_n
                        Sn(2) = (il) * temp(2)
                        Sn(3) = (il) * temp(3) + dp_n
                        stotTemp(0) = Sn(0)
                        stotTemp(1) = Sn(1)
                        stotTemp(2) = Sn(2)
                        stotTemp(3) = Sn(3)
                        il = il / 2 / G
                        Dim piA As Double = dp_n / K
                        etotTemp(0) = etot(0) + de(0)
                        etotTemp(1) = etot(1) + de(1)
                        etotTemp(5) = etot(5) + de(2) / 2
                    End If
                Else
                    ' Cutoff apex: as with surface 2, dp_n = ct*ksi/etat, which is zero while ct
                    ' is zero.
                    RetrunSurface = 5
                    Dim m As Double = ksi / etat
                    Dim qn As Double = -(ct * m - dp_v) / K
                    Dim dp_n As Double = dp_v - K * qn
                    Sn(0) = (dp_n)
                    Sn(1) = (dp_n)
                    Sn(2) = (0)
                    Sn(3) = (dp_n)
                    stotTemp(0) = Sn(0)
                    stotTemp(1) = Sn(1)
                    stotTemp(2) = Sn(2)
                    stotTemp(3) = Sn(3)
                    Dim piA = (dp_n) / (K * 3)
                    etotTemp(0) = etot(0) + de(0)
                    etotTemp(1) = etot(1) + de(1)
                    etotTemp(5) = etot(5) + de(2) / 2
                End If
            End If
        ElseIf TensionCUTOFF And q_tr + etat * dp_v - ksi * ct > tol Then
            IsYielded = True
            dg = (q_tr + etat * dp_v - ksi * ct) / (G + K * etat * etat)
            Dim trc As Double = q_tr - G * dg
            If trc >= 0 Then
                RetrunSurface = 4
                Dim dp_n As Double = dp_v - K * etat * dg
                Dim il As Double
                If q_tr = 0 Then
                    il = 0
                Else
                    il = (1 - G * dg / (q_tr))
                End If
                Sn(0) = (il) * temp(0) + dp_n
                Sn(1) = (il) * temp(1) + dp_n
                Sn(2) = (il) * temp(2)
                Sn(3) = (il) * temp(3) + dp_n
                stotTemp(0) = Sn(0)
                stotTemp(1) = Sn(1)
                stotTemp(2) = Sn(2)
                stotTemp(3) = Sn(3)
                il = il / 2 / G
                Dim piA As Double = dp_n / K
                etotTemp(0) = etot(0) + de(0)
                etotTemp(1) = etot(1) + de(1)
                etotTemp(5) = etot(5) + de(2) / 2
            Else
                RetrunSurface = 5
                Dim m As Double = ksi / etat
                Dim qn As Double = -(ct * m - dp_v) / K
                Dim dp_n As Double = dp_v - K * qn
                Sn(0) = (dp_n)
                Sn(1) = (dp_n)
                Sn(2) = (0)
                Sn(3) = (dp_n)
                stotTemp(0) = Sn(0)
                stotTemp(1) = Sn(1)
                stotTemp(2) = Sn(2)
                stotTemp(3) = Sn(3)
                Dim piA = (dp_n) / (K * 3)
                etotTemp(0) = etot(0) + de(0)
                etotTemp(1) = etot(1) + de(1)
                etotTemp(5) = etot(5) + de(2) / 2
            End If
        Else
            ' Elastic step: the trial stress is accepted and IsYielded is cleared, which makes
            ' CalculationDnPlaneStrain pick the elastic matrix.
            Sn(0) = temp(0) + dp_v
            Sn(1) = temp(1) + dp_v
            Sn(2) = temp(2)
            Sn(3) = temp(3) + dp_v
            stotTemp(0) = Sn(0)
            stotTemp(1) = Sn(1)
            stotTemp(2) = Sn(2)
            stotTemp(3) = Sn(3)
            etotTemp(0) = etot(0) + de(0)
            etotTemp(1) = etot(1) + de(1)
            etotTemp(2) = etot(2)
            etotTemp(5) = etot(5) + de(2) / 2
            IsYielded = False
        End If

    End Sub

    ''' <summary>
    ''' Elastic 3x3 matrix for xx, yy and xy, built from G, K and the DEVPRJ and SOPID tables of
    ''' ConstantValues; it does not depend on state.
    ''' </summary>
    Public Overrides Sub CalculationDnPlaneStrainElastic(ByRef Dn(,) As Double)
        For i = 0 To 2
            For j = 0 To 2
                Dn(i, j) = 2 * G * ConstantValues.DEVPRJ(i, j) + K * ConstantValues.SOPID(i) * ConstantValues.SOPID(j)
            Next
        Next

    End Sub

    ''' <summary>
    ''' Consistent tangent for the last stress call. It reads IsYielded, RetrunSurface, dg, dgb, c2
    ''' and sstr, so it must come after CalculationSnPlaneStrain for the same increment.
    ''' </summary>
    Public Overrides Sub CalculationDnPlaneStrain(ByRef Dn(,) As Double)
        Dim ettr(3) As Double
        ' Strains are recovered from the trial stress through isotropic compliance; ettr(2) is
        ' (1+v)*s/E, which equals s/(2G).
        ettr(0) = (sstr(0) - sstr(1) * v - sstr(3) * v) / E
        ettr(1) = (sstr(1) - sstr(0) * v - sstr(3) * v) / E
        ettr(2) = (1 + v) * sstr(2) / E
        ettr(3) = (sstr(3) - sstr(0) * v - sstr(1) * v) / E
        Dim etot_v As Double = (ettr(0) + ettr(1) + ettr(3))
        Dim etot_dev(3) As Double
        etot_dev(0) = ettr(0) - etot_v / 3
        etot_dev(1) = ettr(1) - etot_v / 3
        etot_dev(2) = ettr(2) / 2
        etot_dev(3) = ettr(3) - etot_v / 3
        If Not IsYielded Then
            For i = 0 To 2
                For j = 0 To 2
                    Dn(i, j) = 2 * G * ConstantValues.DEVPRJ(i, j) + K * ConstantValues.SOPID(i) * ConstantValues.SOPID(j)
                Next
            Next
        Else
            Select Case RetrunSurface
                ' The apex returns (2 and 5) write nothing, leaving Dn as the caller passed it.
                Case 2
                Case 1
                    ' Equivalent strain with the shear counted twice, for its two equal
                    ' off-diagonal entries; eiB is its unit direction, set to zero when the norm
                    ' is zero.
                    Dim eq_tr As Double = Math.Sqrt(etot_dev(0) ^ 2 + etot_dev(1) ^ 2 + 2 * etot_dev(2) ^ 2 + etot_dev(3) ^ 2)
                    Dim ceq_tr As Double
                    If eq_tr <> 0 Then
                        ceq_tr = 1 / eq_tr
                    Else
                        ceq_tr = 0
                    End If
                    Dim eiB(2) As Double
                    For i = 0 To 2
                        eiB(i) = etot_dev(i) * ceq_tr
                    Next

                    Dim A As Double = 1 / (G + K * eta * etaBar)
                    Dim Beta As Double = 2 * G * (1 - dg / (Math.Sqrt(2) * eq_tr))
                    Dim lmn As Double = Beta / 3
                    Dim a11 As Double = 2 * G * (dg / (Math.Sqrt(2) * eq_tr) - G * A)
                    Dim a12 As Double = -Math.Sqrt(2) * G * K * A
                    Dim a21 As Double = K * (1 - K * eta * etaBar * A)

                    For i = 0 To 2
                        For j = 0 To 2
                            ' eta multiplies one cross term and etaBar the other, so Dn is
                            ' non-symmetric unless the friction and dilatancy slopes match.
                            Dn(i, j) = Beta * ConstantValues.FOID(i, j) + a11 * eiB(i) * eiB(j) + a12 * (eta * eiB(i) * ConstantValues.SOPID(j) + etaBar * ConstantValues.SOPID(i) * eiB(j)) + (a21 - lmn) * ConstantValues.SOPID(i) * ConstantValues.SOPID(j)
                        Next
                    Next
                Case 3
                    Dim eq_tr As Double = Math.Sqrt(etot_dev(0) ^ 2 + etot_dev(1) ^ 2 + 2 * etot_dev(2) ^ 2 + etot_dev(3) ^ 2)
                    Dim ceq_tr As Double
                    If eq_tr <> 0 Then
                        ceq_tr = 1 / eq_tr
                    Else
                        ceq_tr = 0
                    End If
                    Dim eiB(2) As Double
                    For i = 0 To 2
                        eiB(i) = etot_dev(i) * ceq_tr
                    Next
                    ' Corner tangent: A inverts the dgb denominator from the stress return, and
                    ' the cross terms a12 and a21 are built from c2 and etat.
                    Dim A As Double = 1 / (G + G * c2 + eta * K * etat + eta * K * etaBar * c2)
                    Dim Beta As Double = 2 * G * (1 - (dg + dgb) / (Math.Sqrt(2) * eq_tr))
                    Dim lmn As Double = Beta / 3
                    Dim a11 As Double = 2 * G * (((dg + dgb)) / (Math.Sqrt(2) * eq_tr) - G * A * (1 + c2))
                    Dim a12 As Double = -Math.Sqrt(2) * G * K * (-A * G / (K * etaBar) - c2 * G * A / (K * etaBar) + 1 / (K * etaBar))
                    Dim a21 As Double = -Math.Sqrt(2) * G * K * A * (etaBar * c2 + etat)
                    Dim a22 As Double = K * (1 - K * (etaBar * ((-c2 * G * A + 1) / (K * etaBar)) + etat * (-A * G / (K * etaBar))))
                    For i = 0 To 2
                        For j = 0 To 2
                            Dn(i, j) = Beta * ConstantValues.FOID(i, j) + a11 * eiB(i) * eiB(j) + a12 * (eiB(i) * ConstantValues.SOPID(j)) + a21 * (ConstantValues.SOPID(i) * eiB(j)) + (a22 - lmn) * ConstantValues.SOPID(i) * ConstantValues.SOPID(j)
                        Next
                    Next
                Case 4
                    Dim eq_tr As Double = Math.Sqrt(etot_dev(0) ^ 2 + etot_dev(1) ^ 2 + 2 * etot_dev(2) ^ 2 + etot_dev(3) ^ 2)
                    Dim ceq_tr As Double
                    If eq_tr <> 0 Then
                        ceq_tr = 1 / eq_tr
                    Else
                        ceq_tr = 0
                    End If
                    Dim eiB(2) As Double
                    For i = 0 To 2
                        eiB(i) = etot_dev(i) * ceq_tr
                    Next

                    Dim A As Double = 1 / (G + K * etat * etat)
                    Dim Beta As Double = 2 * G * (1 - dg / (Math.Sqrt(2) * eq_tr))
                    Dim lmn As Double = Beta / 3
                    Dim a11 As Double = 2 * G * (dg / (Math.Sqrt(2) * eq_tr) - G * A)
                    Dim a12 As Double = -Math.Sqrt(2) * G * K * A
                    Dim a21 As Double = K * (1 - K * etat * etat * A)
                    For i = 0 To 2
                        For j = 0 To 2
                            ' Both cross terms use etat, so this pair of terms is symmetric.
                            Dn(i, j) = Beta * ConstantValues.FOID(i, j) + a11 * eiB(i) * eiB(j) + a12 * (etat * eiB(i) * ConstantValues.SOPID(j) + etat * ConstantValues.SOPID(i) * eiB(j)) + (a21 - lmn) * ConstantValues.SOPID(i) * ConstantValues.SOPID(j)
                        Next
                    Next
                Case 5
            End Select

        End If
    End Sub

    ''' <summary>
    ''' Commits the staged stress, strain and excess pore value; call it once per accepted
    ''' increment, after the stress call.
    ''' </summary>
    Public Overrides Sub update()
        For i = 0 To 5
            etot(i) = etotTemp(i)
            stot(i) = stotTemp(i)
        Next
        SexcessPore = SexcessPoreTemp
    End Sub
    ''' <summary>
    ''' Linear hardening Syo + Ho*etotalplastic. Example: Syo = 100, Ho = 10 and a plastic strain of
    ''' 0.5 give 105. The arguments are untyped and ByRef, but none is changed.
    ''' </summary>
    Public Function YieldingStress(ByRef [etotalplastic], ByRef Syo, ByRef Ho)
        YieldingStress = Syo + Ho * etotalplastic
    End Function

    Public Function CopyMat()
        ' Builds a DruckerPragerOpt from the current co, ph and ps, as reduced by
        ' changeMaterialsStrength, with tension-only mode off; no stress or strain history is
        ' passed.
        Return New DruckerPragerOpt(MATid, E, v, co, ph, ps, Kw, TensionCUTOFF, False)
    End Function

    Public Overrides Function getStress()
        ' Returns the committed array itself rather than a copy, so writes by the caller change
        ' stot.
        Return stot
    End Function

    ''' <summary>
    ''' Strength reduction by FS measured from the original values, since scaling by currentFS/FS
    ''' undoes the previous factor. Example: co = 30 with FS 1.5 gives 20, then FS 2 gives 20*1.5/2
    ''' = 15, which is 30/2. tan(ph) scales the same way, ps is kept, and the stress is not
    ''' re-projected.
    ''' </summary>
    Public Overrides Sub changeMaterialsStrength(ByRef FS As Double)
        co = co * currentFS / FS
        ' ModifyStrength does not touch ph, so this scales the angle set at construction or by the
        ' last call here.
        ph = Math.Atan(Math.Tan(ph) * currentFS / FS)
        Me.eta = 3 * Math.Tan(ph) / Math.Sqrt(9 + 12 * (Math.Tan(ph)) ^ 2)
        Me.ksi = 3 / Math.Sqrt(9 + 12 * (Math.Tan(ph)) ^ 2)
        Me.etaBar = 3 * Math.Tan(ps) / Math.Sqrt(9 + 12 * (Math.Tan(ps)) ^ 2)
        Me.etat = Math.Atan(1.0 + 0.5 * Math.Tan(eta))
        Me.currentFS = FS
    End Sub
    ''' <summary>
    ''' Stages a prescribed stress (xx, yy, zz, xy) after projecting it onto the yield surfaces with
    ''' the same five returns as CalculationSnPlaneStrain. Strains are copied unchanged and sstr is
    ''' not set, and update() is still needed to commit.
    ''' </summary>
    Public Overrides Sub imposeStressStatePlainStrain(ByRef Sxx As Double, ByRef Syy As Double, ByRef Szz As Double, ByRef Sxy As Double)
        Dim sto(3) As Double
        ' Here dp is the full mean stress of the given state and sto its deviator, unlike the
        ' increment-based trial in CalculationSnPlaneStrain.
        Dim dp As Double = (Sxx + Syy + Szz) / 3
        sto(0) = Sxx - dp
        sto(1) = Syy - dp
        sto(2) = Sxy
        sto(3) = Szz - dp
        Dim q_tr As Double = Math.Sqrt(sto(2) ^ 2 + 1 / 2 * (sto(0) ^ 2 + sto(1) ^ 2 + sto(3) ^ 2))
        Dim FFT, ybar As Double
        FFT = q_tr + eta * dp - ksi * co
        ybar = FFT
        If co <> 0 Then
            ybar = ybar / Math.Abs(co)
        End If
        ' Same branch order as CalculationSnPlaneStrain: the main cone first, then the cutoff,
        ' which overrides it when it fires.
        If ybar > tol Then
            IsYielded = True
            dg = (FFT) / (G + K * eta * etaBar)
            Dim q_n1 As Double = q_tr - G * dg
            If q_n1 >= 0 Then
                RetrunSurface = 1
                Dim dp_n As Double = dp - K * etaBar * dg
                FFT = q_n1 + eta * dp_n - ksi * co

                Dim il As Double
                If q_tr = 0 Then
                    il = 0
                Else
                    il = (1 - G * dg / (q_tr))
                End If
                stotTemp(0) = (il) * sto(0) + dp_n
                stotTemp(1) = (il) * sto(1) + dp_n
                stotTemp(2) = (il) * sto(2)
                stotTemp(3) = (il) * sto(3) + dp_n
                il = il / 2 / G
                etotTemp(0) = etot(0)
                etotTemp(1) = etot(1)
                etotTemp(5) = etot(5)
            Else
                RetrunSurface = 2
                Dim m As Double = ksi / eta
                Dim qn As Double = -(co * m - dp) / K
                Dim dp_n As Double = dp - K * qn
                stotTemp(0) = (dp_n)
                stotTemp(1) = (dp_n)
                stotTemp(2) = (0)
                stotTemp(3) = (dp_n)
                Dim piA = (dp_n) / (K * 3)
                etotTemp(0) = etot(0)
                etotTemp(1) = etot(1)
                etotTemp(5) = etot(5)
            End If
            Dim tenscutt = q_tr + etat * dp - ksi * ct
            If TensionCUTOFF And tenscutt > tol Then
                IsYielded = True
                dg = (tenscutt) / (G + K * etat * etat)
                Dim trc As Double = q_tr - G * dg
                If trc >= 0 Then
                    If trc + eta * dp - ksi * co > tol Then
                        RetrunSurface = 3
                        Dim ykc As Double
                        If eta > 0 Then
                            ykc = (ksi * (co - ct) + dp * (etat - eta)) / (K * etaBar * (etat - eta))
                            Me.c2 = -etat / etaBar
                            dgb = (q_tr - G * ykc + eta * dp - eta * K * etaBar * ykc - ksi * co) / (G + G * c2 + eta * K * etat + eta * K * etaBar * c2)
                            dg = ykc + c2 * dgb
                        Else
                            MsgBox("eta=0")
                        End If
                        Dim dp_n As Double = dp - K * etaBar * dg - K * etat * dgb
                        q_n1 = q_tr - G * (dg + dgb)
                        Dim il As Double
                        If q_tr = 0 Then
                            il = 0
                        Else
                            il = (1 - G * (dg + dgb) / (q_tr))
                        End If
                        stotTemp(0) = (il) * sto(0) + dp_n
                        stotTemp(1) = (il) * sto(1) + dp_n
                        stotTemp(2) = (il) * sto(2)
                        stotTemp(3) = (il) * sto(3) + dp_n
                        il = il / 2 / G
                        etotTemp(0) = etot(0)
                        etotTemp(1) = etot(1)
                        etotTemp(5) = etot(5)
                    Else
                        RetrunSurface = 4
                        Dim dp_n As Double = dp - K * etat * dg
                        Dim il As Double
                        If q_tr = 0 Then
                            il = 0
                        Else
                            il = (1 - G * dg / (q_tr))
                        End If
                        stotTemp(0) = (il) * sto(0) + dp_n
                        stotTemp(1) = (il) * sto(1) + dp_n
                        stotTemp(2) = (il) * sto(2)
                        stotTemp(3) = (il) * sto(3) + dp_n
                        il = il / 2 / G
                        etotTemp(0) = etot(0)
                        etotTemp(1) = etot(1)
                        etotTemp(5) = etot(5)
                    End If
                Else
                    RetrunSurface = 5
                    Dim m As Double = ksi / etat
                    Dim qn As Double = -(ct * m - dp) / K
                    Dim dp_n As Double = dp - K * qn
                    stotTemp(0) = (dp_n)
                    stotTemp(1) = (dp_n)
                    stotTemp(2) = (0)
                    stotTemp(3) = (dp_n)
                    Dim piA = (dp_n) / (K * 3)
                    etotTemp(0) = etot(0)
                    etotTemp(1) = etot(1)
                    etotTemp(5) = etot(5)
                End If
            End If
        ElseIf TensionCUTOFF And q_tr + etat * dp - ksi * ct > tol Then
            IsYielded = True
            dg = (q_tr + etat * dp - ksi * ct) / (G + K * etat * etat)
            Dim trc As Double = q_tr - G * dg
            If trc >= 0 Then
                RetrunSurface = 4
                Dim dp_n As Double = dp - K * etat * dg
                Dim il As Double
                If q_tr = 0 Then
                    il = 0
                Else
                    il = (1 - G * dg / (q_tr))
                End If
                stotTemp(0) = (il) * sto(0) + dp_n
                stotTemp(1) = (il) * sto(1) + dp_n
                stotTemp(2) = (il) * sto(2)
                stotTemp(3) = (il) * sto(3) + dp_n
                il = il / 2 / G
                etotTemp(0) = etot(0)
                etotTemp(1) = etot(1)
                etotTemp(5) = etot(5)
            Else
                RetrunSurface = 5
                Dim m As Double = ksi / etat
                Dim qn As Double = -(ct * m - dp) / K
                Dim dp_n As Double = dp - K * qn
                stotTemp(0) = (dp_n)
                stotTemp(1) = (dp_n)
                stotTemp(2) = (0)
                stotTemp(3) = (dp_n)
                Dim piA = (dp_n) / (K * 3)
                etotTemp(0) = etot(0)
                etotTemp(1) = etot(1)
                etotTemp(5) = etot(5)
            End If
        Else
            ' The admissible stress is staged as given, since sto + dp rebuilds each normal
            ' component.
            stotTemp(0) = sto(0) + dp
            stotTemp(1) = sto(1) + dp
            stotTemp(2) = sto(2)
            stotTemp(3) = sto(3) + dp
            etotTemp(0) = etot(0)
            etotTemp(1) = etot(1)
            etotTemp(2) = etot(2)
            etotTemp(5) = etot(5)
            IsYielded = False
        End If
    End Sub
End Class
