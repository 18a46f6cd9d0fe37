''' <summary>
''' Implements a Drucker–Prager elastoplastic law with an optional second "tension cutoff" cone,
''' using an elastic trial stress followed by return mapping. A strain increment goes into
''' CalculationSnPlaneStrain or CalculationSnPrinc. These build the trial stress from the committed
''' elastic strain ee, test the main cone and then the cutoff cone, and write the returned stress
''' and strains into the *Temp arrays. They also record the return region and plastic multipliers.
''' CalculationDnPlaneStrain reads that region, the multipliers and the saved deviatoric strain, so
''' it has to follow the stress call for the same increment. Nothing is committed until update
''' copies the Temp arrays into ee, etot and stot, while serialization and
''' imposeStressStatePlainStrain read or write the committed stress directly.
''' </summary>
Public Class DruckerPragerOpt
    Inherits FEMengine.constitutiveLawOpt
    Public ModelType As String = "DruckerPrager"
    Private E As Double
    Private v As Double
    ''' <summary>
    ''' G and K are set from E and v in the constructor and only read afterwards.
    ''' </summary>
    Private G As Double
    Private co As Double
    ''' <summary>
    ''' eta is the pressure slope of the main cone, etaBar the slope used in the flow direction, and
    ''' ksi scales the cohesion; ModifyStrength, ModifyStrengthOnlyVals and changeMaterialsStrength
    ''' recompute all three together from an angle.
    ''' </summary>
    Private eta As Double
    Private etaBar As Double
    Private ksi As Double
    Private K As Double
    ''' <summary>
    ''' The yield value is divided by |co| before it is compared with tol whenever co is nonzero, so
    ''' with co = 100 a raw excess of 0.00005 gives 5E-7 and still counts as elastic.
    ''' </summary>
    Private tol As Double = 0.000001
    ''' <summary>
    ''' dg and dgb are the plastic multipliers of the last return, and c2 is the ratio linking them
    ''' at the corner; the tangent in CalculationDnPlaneStrain reuses them.
    ''' </summary>
    Private dg, dgb, c2 As Double
    ''' <summary>
    ''' Region of the last return: 1 main cone, 2 main-cone apex, 3 corner of both cones, 4 cutoff
    ''' cone, 5 cutoff apex; it is meaningful only while IsYielded is True.
    ''' </summary>
    Private RetrunSurface As Integer
    ''' <summary>
    ''' Factor of safety currently built into co and ph, so changeMaterialsStrength can rescale from
    ''' the unreduced values instead of compounding reductions.
    ''' </summary>
    Private fsApplied As Double = 1
    ''' <summary>
    ''' edev keeps the trial deviatoric strain of the last stress call for the tangent; ph and ps
    ''' are the friction and dilation angles in radians, as they go straight into Math.Tan.
    ''' </summary>
    Private edev(3), ph, ps As Double
    ''' <summary>
    ''' Committed elastic strain; the plane-strain path uses slot 0 for xx, 1 for yy, 2 for zz and 5
    ''' for the tensor (half engineering) xy shear.
    ''' </summary>
    Private ee() As Double = New Double(5) {}
    ''' <summary>
    ''' Committed total strain, with the shear in slot 5 stored as a tensor component, since
    ''' increments add de(2)/2.
    ''' </summary>
    Private etot() As Double = New Double(5) {}
    ''' <summary>
    ''' Committed stress in the order {xx, yy, xy, zz}; the principal path leaves slot 2 at zero.
    ''' </summary>
    Private stot() As Double = New Double(5) {}
    ''' <summary>
    ''' The three Temp arrays hold the result of the latest trial so the stress call can be repeated
    ''' within an iteration; only update moves them into the committed arrays.
    ''' </summary>
    Private eeTemp() As Double = New Double(5) {}
    Private etotTemp() As Double = New Double(5) {}
    Private stotTemp() As Double = New Double(5) {}
    ''' <summary>
    ''' When True, a state that passes the main cone is still checked against a second cone with
    ''' slope etat and cohesion ct.
    ''' </summary>
    Public TensionCUTOFF As Boolean = False
    ''' <summary>
    ''' ct is the cutoff cohesion and etat the cutoff slope; the cutoff return uses etat both as its
    ''' yield slope and as its flow slope.
    ''' </summary>
    Public Pt, etat, ct As Double

    ''' <summary>
    ''' Returns a clone, so callers cannot alter the committed total strain through the result.
    ''' </summary>
    Public Function getetot()
        Return etot.Clone
    End Function
    ''' <summary>
    ''' Derives the moduli and cone coefficients from E, v, cohesion and the two angles; the
    ''' optional flag replaces the main cone with the cutoff cone.
    ''' </summary>
    Sub New(MATid, E, v, co, phi, psi, Kw, tensioncutoff, Optional Applyonlytension = False)
        Me.Kw = Kw
        Me.MATid = MATid
        Me.E = E
        Me.v = v
        ' For E = 1000 and v = 0.25 this gives G = 400 and K ≈ 666.67.
        G = E / 2 / (1 + v)
        K = E / 3 / (1 - 2 * v)
        Me.co = co
        ph = phi
        ps = psi
        ' With tan(phi) = 1 the root is sqrt(21) ≈ 4.583, so eta and ksi are both ≈ 0.6547.
        eta = 3 * Math.Tan(phi) / Math.Sqrt(9 + 12 * Math.Pow(Math.Tan(phi), 2))
        ksi = 3 / Math.Sqrt(9 + 12 * Math.Pow(Math.Tan(phi), 2))
        ' A dilation angle of zero gives etaBar = 0, and the returns then change only the
        ' deviatoric stress, leaving p equal to the trial pressure.
        etaBar = 3 * Math.Tan(psi) / Math.Sqrt(9 + 12 * Math.Pow(Math.Tan(psi), 2))
        '-
        ct = 0 * co
        etat = Math.Atan(1 + (1 / 2) * Math.Tan(eta))

        TensionCUTOFF = tensioncutoff
        ' With ct at zero this test switches the cutoff off whenever co is zero or negative, so
        ' the cutoff can stay on only for a positive cohesion.
        If ct >= co Or co = 0 Then
            TensionCUTOFF = False
        End If
        ' Only the cutoff cone remains: it takes the main cone's slopes and the cutoff cohesion,
        ' and the separate cutoff check is disabled so the same cone is not tested twice.
        If Applyonlytension Then
            eta = etat
            etaBar = etat
            Me.co = ct
            TensionCUTOFF = False
        End If
    End Sub

    ''' <summary>
    ''' Replaces cohesion and angles and then re-evaluates the committed state against the new cone,
    ''' so a state that now lies outside is returned and committed at once.
    ''' </summary>
    Public Overrides Sub ModifyStrength(cN As Double, phiN As Double, psiN As Double)
        co = cN
        eta = 3 * Math.Tan(phiN) / Math.Sqrt(9 + 12 * Math.Pow(Math.Tan(phiN), 2))
        ksi = 3 / Math.Sqrt(9 + 12 * Math.Pow(Math.Tan(phiN), 2))
        etaBar = 3 * Math.Tan(psiN) / Math.Sqrt(9 + 12 * Math.Pow(Math.Tan(psiN), 2))


        ' aa has three zero entries and serves as a zero strain increment; bb receives the four
        ' stress components.
        Dim aa(2), bb(3) As Double
        ' A zero increment makes the trial stress come from ee alone, so only the changed strength
        ' can move the state.
        CalculationSnPlaneStrain(aa, bb)
        ' Commits the Temp arrays filled by the call above.
        update()
    End Sub

    ''' <summary>
    ''' Changes the same coefficients as ModifyStrength but leaves the stress and strain state
    ''' untouched until the next stress call.
    ''' </summary>
    Public Overrides Sub ModifyStrengthOnlyVals(cN As Double, phiN As Double, psiN As Double)
        co = cN
        eta = 3 * Math.Tan(phiN) / Math.Sqrt(9 + 12 * Math.Pow(Math.Tan(phiN), 2))
        ksi = 3 / Math.Sqrt(9 + 12 * Math.Pow(Math.Tan(phiN), 2))
        etaBar = 3 * Math.Tan(psiN) / Math.Sqrt(9 + 12 * Math.Pow(Math.Tan(psiN), 2))
    End Sub

    ''' <summary>
    ''' Takes de = {dxx, dyy, engineering dxy} and returns Sn = {xx, yy, xy, zz}. The trial stress
    ''' comes from ee + de. If it breaks the main cone it is returned to the smooth cone (1) or the
    ''' apex (2), and then the cutoff may override that with region 3, 4 or 5. Elastic states skip
    ''' the returns, though they can still be caught by the cutoff.
    ''' </summary>
    Public Overrides Sub CalculationSnPlaneStrain(ByRef de() As Double, ByRef Sn() As Double)

        Dim ev, evk, sjk, sjk2, FJ, FJa, EPS_S As Double
        ' Plane strain adds no zz increment, so the volumetric strain takes ezz straight from
        ' ee(2).
        ev = ee(0) + de(0) + ee(1) + de(1) + ee(2)
        evk = K * ev
        edev(0) = ee(0) + de(0) - ev / 3
        edev(1) = ee(1) + de(1) - ev / 3
        ' de(2) is engineering shear and is halved to match the tensor shear kept in ee(5).
        edev(2) = ee(5) + de(2) / 2
        edev(3) = ee(2) - ev / 3

        ' Trial deviatoric stress {xx, yy, xy, zz}; slot 2 is 2G times the tensor shear, which
        ' equals the shear stress.
        Dim STRT() As Double = New Double(3) {}
        STRT(0) = 2 * G * edev(0)
        STRT(1) = 2 * G * edev(1)
        STRT(2) = G * edev(2) * 2
        STRT(3) = 2 * G * edev(3)
        '---------------------------
        'updtae the deviatoric stress tensor from the issofemodel

        sjk2 = Math.Sqrt(Math.Pow(STRT(2), 2) + 0.5 * (Math.Pow(STRT(0), 2) + Math.Pow(STRT(1), 2) + Math.Pow(STRT(3), 2)))
        ' The line above is the square root of the second deviatoric invariant, with the shear
        ' counted twice through the full square of STRT(2) against half the squares of the
        ' normals.
        sjk = sjk2
        EPS_S = eta * evk
        ' The main cone's yield value is sqrt(J2) + eta·p − ksi·co. For example, with eta = ksi =
        ' 0.6547, co = 10, sjk = 5 and evk = −2, FJa ≈ 5 − 1.309 − 6.547 = −2.856.
        FJa = sjk + EPS_S - ksi * co ';oints that are above and below the drucker prager cone
        FJ = FJa
        ' Normalising by |co| turns −2.856 into −0.2856, which is below tol, so the state is
        ' inside the cone.
        If co <> 0 Then FJ = FJa / Math.Abs(co)

        ' The state is inside the main cone; the elastic result is used unless the cutoff cone
        ' below is broken.
        If FJ <= tol Then
            ' The cutoff cone is tested with the same form as the main cone but with etat and ct.
            If TensionCUTOFF = True And sjk + etat * evk - ksi * ct > tol Then
                IsYielded = True

                ' This is the multiplier for a return onto the cutoff cone, with an equal yield
                ' slope and flow slope etat.
                dg = (sjk + etat * evk - ksi * ct) / (G + K * etat * etat)
                ' If removing G·dg from sjk would make it negative, the smooth return has overshot
                ' the axis and the apex of the cutoff cone is used instead.
                If sjk - G * dg >= 0 Then

                    RetrunSurface = 4
                    Dim p, r As Double
                    p = evk - K * etat * dg

                    ' A zero deviator needs no scaling, and the guard also avoids dividing by
                    ' zero.
                    If sjk = 0 Then
                        r = 0
                    Else
                        r = 1 - G * dg / sjk

                    End If
                    ' The deviator is scaled by r and the reduced pressure p is added to the three
                    ' normal components only.
                    Sn(0) = r * STRT(0) + p
                    Sn(1) = r * STRT(1) + p
                    Sn(2) = r * STRT(2)
                    Sn(3) = r * STRT(3) + p


                    stotTemp(0) = Sn(0)
                    stotTemp(1) = Sn(1)
                    stotTemp(2) = Sn(2)
                    stotTemp(3) = Sn(3)

                    ' After this step r is the factor that turns the scaled deviatoric stress back
                    ' into deviatoric elastic strain, because strain equals stress divided by 2G.
                    r = r / 2 / G


                    ' The volumetric elastic strain follows from the returned pressure, and a
                    ' third of it goes to each normal component.
                    ev = p / K
                    eeTemp(0) = r * STRT(0) + ev / 3
                    eeTemp(1) = r * STRT(1) + ev / 3
                    ' The zz elastic strain comes from STRT(3), the zz deviator, and not from the
                    ' shear in STRT(2).
                    eeTemp(2) = r * STRT(3) + ev / 3
                    eeTemp(5) = r * STRT(2)



                    ' Total strain always takes the full increment; only the split between elastic
                    ' and plastic strain depends on the return.
                    etotTemp(0) = etot(0) + de(0)
                    etotTemp(1) = etot(1) + de(1)

                    etotTemp(5) = etot(5) + de(2) / 2

                    ' Leaving here skips the elastic assignments that follow the cutoff block.
                    Exit Sub
                Else
                    ' Apex of the cutoff cone: the stress becomes hydrostatic.
                    RetrunSurface = 5

                    Dim zeta, PA, evoid As Double
                    zeta = ksi / etat
                    ' Substituting PA gives evoid = ksi·ct/etat, which does not depend on the
                    ' trial strain; with ct = 0 the stress becomes zero.
                    PA = -(ct * zeta - evk) / K

                    evoid = evk - K * PA

                    Sn(0) = evoid
                    Sn(1) = evoid
                    Sn(2) = 0
                    Sn(3) = evoid

                    stotTemp(0) = Sn(0)
                    stotTemp(1) = Sn(1)
                    stotTemp(2) = Sn(2)
                    stotTemp(3) = Sn(3)

                    ' The hydrostatic stress evoid is split into equal normal elastic strains of
                    ' evoid/(3K), and the elastic shear becomes zero.
                    ev = evoid / (K * 3)
                    eeTemp(0) = ev
                    eeTemp(1) = ev
                    eeTemp(2) = ev
                    eeTemp(5) = 0
                    etotTemp(0) = etot(0) + de(0)
                    etotTemp(1) = etot(1) + de(1)
                    etotTemp(5) = etot(5) + de(2) / 2
                    Exit Sub

                End If
            End If
            ' The elastic trial is accepted, so the stress is the trial deviator plus the trial
            ' pressure evk.
            Sn(0) = STRT(0) + evk
            Sn(1) = STRT(1) + evk
            Sn(2) = STRT(2)
            Sn(3) = STRT(3) + evk
            stotTemp(0) = Sn(0)
            stotTemp(1) = Sn(1)
            stotTemp(2) = Sn(2)
            stotTemp(3) = Sn(3)

            ' The elastic strain takes the increment in full, and ezz is carried over unchanged.
            eeTemp(0) = ee(0) + de(0)
            eeTemp(1) = ee(1) + de(1)
            eeTemp(2) = ee(2)
            eeTemp(5) = ee(5) + de(2) / 2

            etotTemp(0) = etot(0) + de(0)
            etotTemp(1) = etot(1) + de(1)

            etotTemp(2) = etot(2)
            etotTemp(5) = etot(5) + de(2) / 2
            IsYielded = False
        Else
            Dim r, p, zeta, PA, evoid As Double
            IsYielded = True
            ' This is the multiplier for the smooth main cone. For G = 400, etaBar = 0 and FJa = 4
            ' it gives dg = 0.01.
            dg = FJa / (G + K * eta * etaBar)
            Dim sjk_G_dg As Double = sjk - G * dg
            ' With sjk = 10 the test gives 10 − 4 = 6 ≥ 0, so the smooth return applies; with sjk
            ' = 3 it gives −1 and the apex return is chosen.
            If sjk_G_dg >= 0 Then
                RetrunSurface = 1
                ' The pressure drops by K·etaBar·dg, which is plastic dilation; with etaBar = 0 it
                ' stays at evk.
                p = evk - K * etaBar * dg
                FJa = sjk_G_dg + eta * p - ksi * co
                If sjk = 0 Then
                    r = 0
                Else
                    ' For sjk = 10 and G·dg = 4, r = 0.6, which brings sqrt(J2) to 6; the yield
                    ' value then drops by exactly 4 to zero.
                    r = 1 - G * dg / sjk

                End If
                ' The layout is the same as in the elastic case, with the deviator scaled by r and
                ' p on the normal components.
                Sn(0) = r * STRT(0) + p
                Sn(1) = r * STRT(1) + p
                Sn(2) = r * STRT(2)
                Sn(3) = r * STRT(3) + p


                stotTemp(0) = Sn(0)
                stotTemp(1) = Sn(1)
                stotTemp(2) = Sn(2)
                stotTemp(3) = Sn(3)

                ' The factor is changed from stress scaling to stress-to-elastic-strain, as in the
                ' cutoff return above.
                r = r / 2 / G

                ev = p / K
                eeTemp(0) = r * STRT(0) + ev / 3
                eeTemp(1) = r * STRT(1) + ev / 3
                eeTemp(2) = r * STRT(3) + ev / 3
                eeTemp(5) = r * STRT(2)

                etotTemp(0) = etot(0) + de(0)
                etotTemp(1) = etot(1) + de(1)

                etotTemp(5) = etot(5) + de(2) / 2

            Else
                ' Main-cone apex: the deviator is removed and only a hydrostatic stress remains.
                RetrunSurface = 2
                zeta = ksi / eta
                ' This reduces to evoid = ksi·co/eta; with tan(phi) = 1, eta equals ksi and the
                ' apex stress equals co, so co = 10 gives (10, 10, 0, 10).
                PA = -(co * zeta - evk) / K
                evoid = evk - K * PA

                Sn(0) = evoid
                Sn(1) = evoid
                Sn(2) = 0
                Sn(3) = evoid

                stotTemp(0) = Sn(0)
                stotTemp(1) = Sn(1)
                stotTemp(2) = Sn(2)
                stotTemp(3) = Sn(3)

                ' The elastic strain matches the apex stress, with equal normals evoid/(3K) and
                ' zero shear.
                ev = evoid / (K * 3)
                eeTemp(0) = ev
                eeTemp(1) = ev
                eeTemp(2) = ev
                eeTemp(5) = 0
                etotTemp(0) = etot(0) + de(0)
                etotTemp(1) = etot(1) + de(1)
                etotTemp(5) = etot(5) + de(2) / 2

            End If

            ' After the main-cone return, the trial state is still tested against the cutoff cone,
            ' and a violation there replaces the result just computed.
            If TensionCUTOFF = True And sjk + etat * evk - ksi * ct > tol Then
                IsYielded = True

                dg = (sjk + etat * evk - ksi * ct) / (G + K * etat * etat)
                If sjk - G * dg >= 0 Then
                    ' If the pure cutoff return would leave the state outside the main cone, both
                    ' surfaces are active and the corner return is used.
                    If (sjk - G * dg) + eta * evk - ksi * co > tol Then
                        RetrunSurface = 3
                        If eta > 0 Then
                            Dim sjkstar As Double
                            ' sjkstar and c2 express dg through dgb, and dgb is chosen so that the
                            ' main cone's yield value becomes zero after both returns act
                            ' together.
                            sjkstar = (ksi * (co - ct) + evk * (etat - eta)) / (K * etaBar * (etat - eta))
                            c2 = -etat / etaBar
                            dgb = (sjk - G * sjkstar + eta * evk - eta * K * etaBar * sjkstar - ksi * co) / (G + G * c2 + eta * K * etat + eta * K * etaBar * c2)
                            dg = sjkstar + c2 * dgb
                        Else
                            MsgBox("eta=0")
                        End If


                        ' Both multipliers lower the pressure, each through its own flow slope.
                        p = evk - K * etaBar * dg - K * etat * dgb

                        sjk_G_dg = sjk - G * (dg + dgb)


                        If sjk = 0 Then
                            r = 0
                        Else
                            ' The deviator shrinks by the combined multiplier dg + dgb.
                            r = 1 - G * (dg + dgb) / sjk

                        End If
                        Sn(0) = r * STRT(0) + p
                        Sn(1) = r * STRT(1) + p
                        Sn(2) = r * STRT(2)
                        Sn(3) = r * STRT(3) + p


                        stotTemp(0) = Sn(0)
                        stotTemp(1) = Sn(1)
                        stotTemp(2) = Sn(2)
                        stotTemp(3) = Sn(3)

                        r = r / 2 / G


                        ev = p / K
                        eeTemp(0) = r * STRT(0) + ev / 3
                        eeTemp(1) = r * STRT(1) + ev / 3
                        eeTemp(2) = r * STRT(3) + ev / 3
                        eeTemp(5) = r * STRT(2)


                        etotTemp(0) = etot(0) + de(0)
                        etotTemp(1) = etot(1) + de(1)

                        etotTemp(5) = etot(5) + de(2) / 2
                        Exit Sub
                    Else
                        ' The cutoff return alone already satisfies the main cone, so only the
                        ' cutoff surface is active.
                        RetrunSurface = 4
                        p = evk - K * etat * dg

                        If sjk = 0 Then
                            r = 0
                        Else
                            r = 1 - G * dg / sjk

                        End If
                        Sn(0) = r * STRT(0) + p
                        Sn(1) = r * STRT(1) + p
                        Sn(2) = r * STRT(2)
                        Sn(3) = r * STRT(3) + p


                        stotTemp(0) = Sn(0)
                        stotTemp(1) = Sn(1)
                        stotTemp(2) = Sn(2)
                        stotTemp(3) = Sn(3)

                        r = r / 2 / G


                        ev = p / K
                        eeTemp(0) = r * STRT(0) + ev / 3
                        eeTemp(1) = r * STRT(1) + ev / 3
                        eeTemp(2) = r * STRT(3) + ev / 3
                        eeTemp(5) = r * STRT(2)


                        etotTemp(0) = etot(0) + de(0)
                        etotTemp(1) = etot(1) + de(1)

                        etotTemp(5) = etot(5) + de(2) / 2
                        Exit Sub
                    End If
                Else
                    ' The cutoff return would overshoot the axis, so the stress is sent to the
                    ' cutoff apex ksi·ct/etat.
                    RetrunSurface = 5
                    zeta = ksi / etat
                    PA = -(ct * zeta - evk) / K

                    evoid = evk - K * PA

                    Sn(0) = evoid
                    Sn(1) = evoid
                    Sn(2) = 0
                    Sn(3) = evoid
                    stotTemp(0) = Sn(0)
                    stotTemp(1) = Sn(1)
                    stotTemp(2) = Sn(2)
                    stotTemp(3) = Sn(3)
                    ev = evoid / (K * 3)
                    eeTemp(0) = ev
                    eeTemp(1) = ev
                    eeTemp(2) = ev
                    eeTemp(5) = 0
                    etotTemp(0) = etot(0) + de(0)
                    etotTemp(1) = etot(1) + de(1)
                    etotTemp(5) = etot(5) + de(2) / 2
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Builds the isotropic elastic 3×3 matrix, 2G·DEVPRJ + K·SOPID⊗SOPID, whatever the yield
    ''' state.
    ''' </summary>
    Public Overrides Sub CalculationDnPlaneStrainElastic(ByRef Dn(,) As Double)
        For i = 0 To 2
            For j = 0 To 2
                Dn(i, j) = 2 * G * DEVPRJ(i, j) + K * SOPID(i) * SOPID(j)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Reads IsYielded, RetrunSurface, dg, dgb, c2 and edev exactly as the latest stress call left
    ''' them, so it must come after that call for the same increment.
    ''' </summary>
    Public Overrides Sub CalculationDnPlaneStrain(ByRef Dn(,) As Double)
        If IsYielded = False Then
            For i = 0 To 2
                For j = 0 To 2
                    Dn(i, j) = 2 * G * DEVPRJ(i, j) + K * SOPID(i) * SOPID(j)
                Next
            Next
        Else
            If RetrunSurface = 2 Then

            ElseIf RetrunSurface = 1 Then 'return to surface J
                Dim Nij(2), sjk, sjkInv, A, B, C, M, N, L As Double
                ' The norm is taken over the trial deviatoric strain, and the shear appears twice
                ' because edev(2) is a tensor component.
                sjk = Math.Sqrt(Math.Pow(edev(0), 2) + Math.Pow(edev(1), 2) + 2 * Math.Pow(edev(2), 2) + Math.Pow(edev(3), 2))
                ' A zero norm sets sjkInv to zero, which makes every Nij zero instead of dividing
                ' by zero.
                If sjk <> 0 Then
                    sjkInv = 1 / sjk
                Else
                    sjkInv = 0
                End If
                For i = 0 To 2
                    Nij(i) = edev(i) * sjkInv
                Next
                ' A is the inverse of the denominator that gave dg for the smooth cone return.
                A = 1 / (G + K * eta * etaBar)

                ' B is the reduced shear stiffness, which grows smaller as dg grows relative to
                ' the deviatoric norm.
                B = 2 * G * (1 - dg / (Math.Sqrt(2) * sjk))
                C = B / 3
                M = 2 * G * (dg / (Math.Sqrt(2) * sjk) - G * A)
                N = -Math.Sqrt(2) * G * K * A
                ' L is the bulk stiffness left after the pressure lost through dilation.
                L = K * (1 - K * eta * etaBar * A)


                For i = 0 To 2
                    For j = 0 To 2
                        ' Assembly: FOID scaled by B, a rank-one term in Nij, mixed Nij/SOPID
                        ' terms weighted by eta and etaBar, and a volumetric term.
                        Dn(i, j) = B * FOID(i, j) + M * Nij(i) * Nij(j) + N * (eta * Nij(i) * SOPID(j) + etaBar * SOPID(i) * Nij(j)) + (L - C) * SOPID(i) * SOPID(j)
                    Next

                Next
            ElseIf RetrunSurface = 3 Then ' string return at the apex
                Dim Nij(2), sjk, sjkInv, A, B, C, M, N, O As Double
                sjk = Math.Sqrt(Math.Pow(edev(0), 2) + Math.Pow(edev(1), 2) + 2 * Math.Pow(edev(2), 2) + Math.Pow(edev(3), 2))
                If sjk <> 0 Then
                    sjkInv = 1 / sjk
                Else
                    sjkInv = 0
                End If
                For i = 0 To 2
                    Nij(i) = edev(i) * sjkInv
                Next
                ' A is the inverse of the denominator that gave dgb in the corner return.
                A = 1 / (G + G * c2 + eta * K * etat + eta * K * etaBar * c2)

                ' The deviatoric reduction uses the combined multiplier dg + dgb, as the corner
                ' stress return does.
                B = 2 * G * (1 - (dg + dgb) / (Math.Sqrt(2) * sjk))
                C = B / 3
                M = 2 * G * ((dg + dgb) / (Math.Sqrt(2) * sjk) - G * A * (1 + c2))
                ' N and O are the two mixed deviatoric-volumetric coefficients; they differ
                ' because the two surfaces use different slopes.
                N = -Math.Sqrt(2) * G * K * (-A * G / (K * etaBar) - c2 * G * A / (K * etaBar) + 1 / (K * etaBar))
                O = -Math.Sqrt(2) * G * K * A * (etaBar * c2 + etat)

                ' Ohm is the volumetric stiffness left after both multipliers have acted on the
                ' pressure.
                Dim Ohm As Double = (K * (1 - K * (etaBar * (((-c2 * G * A) + 1) / (K * etaBar)) + etat * (-A * G / (K * etaBar)))))
                For i = 0 To 2
                    For j = 0 To 2
                        Dn(i, j) = B * FOID(i, j) + M * Nij(i) * Nij(j) + N * (Nij(i) * SOPID(j)) + O * (SOPID(i) * Nij(j)) + (Ohm - C) * SOPID(i) * SOPID(j)


                    Next

                Next

            ElseIf RetrunSurface = 4 Then 'retrun to the surface j

                Dim Nij(2), sjk, sjkInv, A, B, C, M, N, L As Double
                sjk = Math.Sqrt(Math.Pow(edev(0), 2) + Math.Pow(edev(1), 2) + 2 * Math.Pow(edev(2), 2) + Math.Pow(edev(3), 2))
                If sjk <> 0 Then
                    sjkInv = 1 / sjk
                Else
                    sjkInv = 0
                End If
                For i = 0 To 2
                    Nij(i) = edev(i) * sjkInv
                Next
                ' A is the inverse of the cutoff-return denominator, built from etat alone.
                A = 1 / (G + K * etat * etat)

                B = 2 * G * (1 - dg / (Math.Sqrt(2) * sjk))
                C = B / 3
                M = 2 * G * (dg / (Math.Sqrt(2) * sjk) - G * A)
                N = -Math.Sqrt(2) * G * K * A
                L = K * (1 - K * etat * etat * A)


                For i = 0 To 2
                    For j = 0 To 2
                        ' This has the same form as region 1, with etat in place of both eta and
                        ' etaBar.
                        Dn(i, j) = B * FOID(i, j) + M * Nij(i) * Nij(j) + N * (etat * Nij(i) * SOPID(j) + etat * SOPID(i) * Nij(j)) + (L - C) * SOPID(i) * SOPID(j)
                    Next

                Next
            ElseIf RetrunSurface = 5 Then 'apex return radial

            ElseIf RetrunSurface = 6 Then 'radial regions



            End If
        End If


    End Sub

    ''' <summary>
    ''' Principal-stress form of the stress update: de holds three normal increments and no shear,
    ''' and Sn receives three principal stresses. The region logic matches the plane-strain version.
    ''' stotTemp keeps the plane-strain slots, with the shear slot set to zero and the third
    ''' principal stress in slot 3.
    ''' </summary>
    Public Overrides Sub CalculationSnPrinc(ByRef de() As Double, ByRef Sn() As Double)

        Dim ev, evk, sjk, sjk2, FJ, FJa, EPS_S As Double
        ' Unlike the plane-strain form, the third component takes its own increment de(2).
        ev = ee(0) + de(0) + ee(1) + de(1) + ee(2) + de(2)
        evk = K * ev
        edev(0) = ee(0) + de(0) - ev / 3
        edev(1) = ee(1) + de(1) - ev / 3
        edev(3) = ee(2) + de(2) - ev / 3

        Dim STRT() As Double = New Double(3) {}
        STRT(0) = 2 * G * edev(0)
        STRT(1) = 2 * G * edev(1)
        ' Principal directions carry no shear, so the shear slot of the trial deviator is zero.
        STRT(2) = 0
        STRT(3) = 2 * G * edev(3)
        '---------------------------
        'updtae the deviatoric stress tensor from the issofemodel

        sjk2 = Math.Sqrt(Math.Pow(STRT(2), 2) + 0.5 * (Math.Pow(STRT(0), 2) + Math.Pow(STRT(1), 2) + Math.Pow(STRT(3), 2)))
        sjk = sjk2
        EPS_S = eta * evk
        FJa = sjk + EPS_S - ksi * co ';oints that are above and below the drucker prager cone
        FJ = FJa
        If co <> 0 Then FJ = FJa / Math.Abs(co)

        If FJ <= tol Then
            If TensionCUTOFF = True And sjk + etat * evk - ksi * ct > tol Then
                IsYielded = True

                dg = (sjk + etat * evk - ksi * ct) / (G + K * etat * etat)
                If sjk - G * dg >= 0 Then

                    RetrunSurface = 4
                    Dim p, r As Double
                    p = evk - K * etat * dg

                    If sjk = 0 Then
                        r = 0
                    Else
                        r = 1 - G * dg / sjk

                    End If
                    Sn(0) = r * STRT(0) + p
                    Sn(1) = r * STRT(1) + p
                    ' The third principal stress comes from STRT(3), because slot 2 is reserved
                    ' for the zero shear.
                    Sn(2) = r * STRT(3) + p

                    stotTemp(0) = Sn(0)
                    stotTemp(1) = Sn(1)
                    ' The stored stress keeps the plane-strain layout, so slot 2 holds zero and
                    ' slot 3 holds the third principal stress.
                    stotTemp(2) = 0
                    stotTemp(3) = Sn(2)

                    r = r / 2 / G


                    ev = p / K
                    eeTemp(0) = r * STRT(0) + ev / 3
                    eeTemp(1) = r * STRT(1) + ev / 3
                    eeTemp(2) = r * STRT(3) + ev / 3


                    etotTemp(0) = etot(0) + de(0)
                    etotTemp(1) = etot(1) + de(1)
                    etotTemp(2) = etot(2) + de(2)

                    Exit Sub
                Else
                    RetrunSurface = 5

                    Dim zeta, PA, evoid As Double
                    zeta = ksi / etat
                    PA = -(ct * zeta - evk) / K

                    evoid = evk - K * PA

                    Sn(0) = evoid
                    Sn(1) = evoid
                    Sn(2) = evoid

                    stotTemp(0) = Sn(0)
                    stotTemp(1) = Sn(1)
                    stotTemp(2) = 0
                    stotTemp(3) = Sn(2)

                    ev = evoid / (K * 3)
                    eeTemp(0) = ev
                    eeTemp(1) = ev
                    eeTemp(2) = ev

                    etotTemp(0) = etot(0) + de(0)
                    etotTemp(1) = etot(1) + de(1)
                    etotTemp(2) = etot(2) + de(2)
                    Exit Sub

                End If
            End If
            ' Elastic result: each principal trial deviator plus the trial pressure.
            Sn(0) = STRT(0) + evk
            Sn(1) = STRT(1) + evk
            Sn(2) = STRT(3) + evk
            stotTemp(0) = Sn(0)
            stotTemp(1) = Sn(1)
            stotTemp(2) = 0
            stotTemp(3) = Sn(2)

            eeTemp(0) = ee(0) + de(0)
            eeTemp(1) = ee(1) + de(1)
            eeTemp(2) = ee(2) + de(2)

            etotTemp(0) = etot(0) + de(0)
            etotTemp(1) = etot(1) + de(1)
            etotTemp(2) = etot(2) + de(2)

            IsYielded = False
        Else
            Dim r, p, zeta, PA, evoid As Double
            IsYielded = True
            ' The smooth main-cone return uses the same multiplier and region test as the
            ' plane-strain version.
            dg = FJa / (G + K * eta * etaBar)
            Dim sjk_G_dg As Double = sjk - G * dg
            If sjk_G_dg >= 0 Then
                RetrunSurface = 1
                p = evk - K * etaBar * dg
                FJa = sjk_G_dg + eta * p - ksi * co
                If sjk = 0 Then
                    r = 0
                Else
                    r = 1 - G * dg / sjk

                End If
                Sn(0) = r * STRT(0) + p
                Sn(1) = r * STRT(1) + p
                Sn(2) = r * STRT(3) + p

                stotTemp(0) = Sn(0)
                stotTemp(1) = Sn(1)
                stotTemp(2) = 0
                stotTemp(3) = Sn(2)

                r = r / 2 / G

                ev = p / K
                eeTemp(0) = r * STRT(0) + ev / 3
                eeTemp(1) = r * STRT(1) + ev / 3
                eeTemp(2) = r * STRT(3) + ev / 3

                etotTemp(0) = etot(0) + de(0)
                etotTemp(1) = etot(1) + de(1)
                etotTemp(2) = etot(2) + de(2)
            Else
                ' At the main-cone apex all three principal stresses equal ksi·co/eta.
                RetrunSurface = 2
                zeta = ksi / eta
                PA = -(co * zeta - evk) / K

                evoid = evk - K * PA
                Sn(0) = evoid
                Sn(1) = evoid
                Sn(2) = evoid
                stotTemp(0) = Sn(0)
                stotTemp(1) = Sn(1)
                stotTemp(2) = 0
                stotTemp(3) = Sn(2)
                ev = evoid / (K * 3)
                eeTemp(0) = ev
                eeTemp(1) = ev
                eeTemp(2) = ev
                eeTemp(5) = 0
                etotTemp(0) = etot(0) + de(0)
                etotTemp(1) = etot(1) + de(1)
                etotTemp(2) = etot(2) + de(2)

            End If

            ' The cutoff check follows the main-cone return, as in the plane-strain path.
            If TensionCUTOFF = True And sjk + etat * evk - ksi * ct > tol Then
                IsYielded = True

                dg = (sjk + etat * evk - ksi * ct) / (G + K * etat * etat)
                If sjk - G * dg >= 0 Then
                    If (sjk - G * dg) + eta * evk - ksi * co > tol Then
                        RetrunSurface = 3
                        ' The corner multipliers are solved the same way as in the plane-strain
                        ' path, with the pressure evk.
                        If eta > 0 Then
                            Dim sjkstar As Double
                            sjkstar = (ksi * (co - ct) + evk * (etat - eta)) / (K * etaBar * (etat - eta))
                            c2 = -etat / etaBar
                            dgb = (sjk - G * sjkstar + eta * evk - eta * K * etaBar * sjkstar - ksi * co) / (G + G * c2 + eta * K * etat + eta * K * etaBar * c2)
                            dg = sjkstar + c2 * dgb
                        Else
                            MsgBox("eta=0")
                        End If


                        p = evk - K * etaBar * dg - K * etat * dgb

                        sjk_G_dg = sjk - G * (dg + dgb)


                        If sjk = 0 Then
                            r = 0
                        Else
                            r = 1 - G * (dg + dgb) / sjk

                        End If
                        Sn(0) = r * STRT(0) + p
                        Sn(1) = r * STRT(1) + p
                        Sn(2) = r * STRT(3) + p

                        stotTemp(0) = Sn(0)
                        stotTemp(1) = Sn(1)
                        stotTemp(2) = 0
                        stotTemp(3) = Sn(2)

                        r = r / 2 / G


                        ev = p / K
                        eeTemp(0) = r * STRT(0) + ev / 3
                        eeTemp(1) = r * STRT(1) + ev / 3
                        eeTemp(2) = r * STRT(3) + ev / 3
                        eeTemp(5) = r * STRT(2)


                        etotTemp(0) = etot(0) + de(0)
                        etotTemp(1) = etot(1) + de(1)


                        etotTemp(2) = etot(2) + de(2)
                        Exit Sub
                    Else
                        RetrunSurface = 4
                        p = evk - K * etat * dg

                        If sjk = 0 Then
                            r = 0
                        Else
                            r = 1 - G * dg / sjk

                        End If
                        Sn(0) = r * STRT(0) + p
                        Sn(1) = r * STRT(1) + p
                        Sn(2) = r * STRT(3) + p
                        stotTemp(0) = Sn(0)
                        stotTemp(1) = Sn(1)
                        stotTemp(2) = 0
                        stotTemp(3) = Sn(2)

                        r = r / 2 / G


                        ev = p / K
                        eeTemp(0) = r * STRT(0) + ev / 3
                        eeTemp(1) = r * STRT(1) + ev / 3
                        eeTemp(2) = r * STRT(3) + ev / 3
                        eeTemp(5) = r * STRT(2)
                        etotTemp(0) = etot(0) + de(0)
                        etotTemp(1) = etot(1) + de(1)
                        etotTemp(2) = etot(2) + de(2)
                        Exit Sub
                    End If
                Else
                    ' At the cutoff apex all three principal stresses equal ksi·ct/etat.
                    RetrunSurface = 5
                    zeta = ksi / etat
                    PA = -(ct * zeta - evk) / K

                    evoid = evk - K * PA

                    Sn(0) = evoid
                    Sn(1) = evoid
                    Sn(2) = evoid
                    stotTemp(0) = Sn(0)
                    stotTemp(1) = Sn(1)
                    stotTemp(2) = 0
                    stotTemp(3) = Sn(2)
                    ev = evoid / (K * 3)
                    eeTemp(0) = ev
                    eeTemp(1) = ev
                    eeTemp(2) = ev
                    eeTemp(5) = 0

                    etotTemp(0) = etot(0) + de(0)
                    etotTemp(1) = etot(1) + de(1)
                    etotTemp(2) = etot(2) + de(2)
                End If
            End If
        End If


    End Sub
    ''' <summary>
    ''' Fills the full isotropic elastic matrix for principal components; for E = 1000 and v = 0.25
    ''' the diagonal is 1200 and the off-diagonal is 400.
    ''' </summary>
    Public Overrides Sub CalculationDnPrinc(ByRef Dn(,) As Double)
        Dim A, B, c As Double
        A = (1 - v) / (1 + v) / (1 - 2 * v) * E
        B = v / (1 + v) / (1 - 2 * v) * E
        ' c divides every entry, and at 1 it leaves them unchanged.
        c = 1

        For i = 0 To 2
            For j = 0 To 2
                If i = j Then
                    Dn(i, j) = A / c
                Else
                    Dn(i, j) = B / c

                End If


            Next

        Next
    End Sub
    ''' <summary>
    ''' Commits the latest trial, so the next increment starts from these ee, etot and stot values.
    ''' </summary>
    Public Overrides Sub update()

        For i = 0 To 5
            ee(i) = eeTemp(i)
            etot(i) = etotTemp(i)
            stot(i) = stotTemp(i)

        Next
        ' The pore term is committed at the same time as the strains and stress.
        SexcessPore = SexcessPoreTemp
    End Sub
    ''' <summary>
    ''' Writes 19 values, each after a space: six ee, six etot, six stot and SexcessPore.
    ''' overwritestressStrainState reads them back in the same order.
    ''' </summary>
    Public Overrides Function getstressStrainState()
        Dim s As String = ""
        For j = 0 To 5
            s = s & " " & ee(j)

        Next
        For j = 0 To 5
            s = s & " " & etot(j)

        Next
        For j = 0 To 5
            s = s & " " & stot(j)

        Next
        s = s & " " & SexcessPore
        Return s
    End Function
    Public Overrides Sub overwritestressStrainState(ByRef words As String(), ByRef z As Integer)
        ' Record z fills words(19z+1) through words(19z+19), so words(0) is never read.
        Dim i = 19 * z + 1
        For j = 0 To 5
            ee(j) = CDbl(words(i))
            i += 1
        Next
        For j = 0 To 5
            etot(j) = CDbl(words(i))
            i += 1
        Next
        For j = 0 To 5
            stot(j) = CDbl(words(i))
            i += 1
        Next
        ' The pore term is the nineteenth value of the record.
        SexcessPore = CDbl(words(i))
    End Sub
    ''' <summary>
    ''' Yield stress that rises linearly with accumulated plastic strain; Syo = 10, Ho = 2 and a
    ''' strain of 0.5 give 11.
    ''' </summary>
    Public Function YieldingStress(ByRef etotalplastic, ByRef Syo, ByRef Ho)

        Return Syo + Ho * etotalplastic
    End Function
    ''' <summary>
    ''' The copy gets the current, possibly reduced, strength and cutoff flag. Strain and stress
    ''' state are not carried over; fsApplied is carried over with the strength.
    ''' </summary>
    Public Function CopyMat()
        ' The constructor recomputes ct, etat and the slopes from the passed co and ph, and
        ' Applyonlytension takes its default of False.
        Return New DruckerPragerOpt(MATid, E, v, co, ph, ps, Kw, TensionCUTOFF) With {.fsApplied = fsApplied}
    End Function
    ''' <summary>
    ''' Builds a new four-element array, so changing the result does not touch stot.
    ''' </summary>
    Public Overrides Function getStress()
        ' The storage order {xx, yy, xy, zz} is the plane-strain order the other laws return.
        Return {stot(0), stot(1), stot(2), stot(3)}
    End Function
    ''' <summary>
    ''' Returns the stot array itself with all six slots, so any change a caller makes to the result
    ''' alters the committed stress.
    ''' </summary>
    Public Overrides Function getStress3D()
        Return (stot)
    End Function
    ''' <summary>
    ''' Reports 1 for the smooth main cone and 2 for its apex; an elastic state or any return
    ''' involving the cutoff (regions 3 to 5) reports 0.
    ''' </summary>
    Public Overrides Function StateLocation()
        If IsYielded = True Then
            If RetrunSurface > 2 Then
                Return 0
            Else
                Return RetrunSurface
            End If
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Rescales cohesion and tan(phi) from the values at fsApplied = 1. With an original cohesion
    ''' of 10, FS = 2 gives 5, and a later FS = 4 gives 5·2/4 = 2.5 = 10/4 rather than compounding.
    ''' </summary>
    Public Overrides Sub changeMaterialsStrength(ByRef FS As Double)

        co = co * fsApplied / FS
        ph = Math.Atan(Math.Tan(ph) * fsApplied / FS)
        eta = 3 * Math.Tan(ph) / Math.Sqrt(9 + 12 * Math.Pow(Math.Tan(ph), 2))
        ksi = 3 / Math.Sqrt(9 + 12 * Math.Pow(Math.Tan(ph), 2))
        ' The dilation angle ps is not reduced, so etaBar stays the same unless ps itself differs.
        etaBar = 3 * Math.Tan(ps) / Math.Sqrt(9 + 12 * Math.Pow(Math.Tan(ps), 2))
        ' etat is recomputed from the new eta, so the cutoff slope follows the reduced friction.
        etat = Math.Atan(1 + (1 / 2) * Math.Tan(eta))
        fsApplied = FS
    End Sub
    ''' <summary>
    ''' Places a given plane-strain stress directly into the committed stress after returning it to
    ''' the yield surfaces. Where the branch writes ee, the elastic strain is rebuilt from the
    ''' returned stress, so no update call is needed for it.
    ''' </summary>
    Public Overrides Sub imposeStressStatePlainStrain(ByRef Sxx As Double, ByRef Syy As Double, ByRef Szz As Double, ByRef Sxy As Double)
        Dim SLab(3) As Double
        ' SLab is the deviator (sjk2 and the returns below take it so); ee keeps zz in 2 and the
        ' tensor shear in 5, as CalculationSnPlaneStrain reads them
        Dim vol As Double = (Sxx + Syy + Szz) / 3

        SLab(0) = Sxx - vol
        SLab(1) = Syy - vol
        SLab(2) = Sxy
        SLab(3) = Szz - vol

        ' sqrt(J2) of the imposed deviator, formed the same way as in CalculationSnPlaneStrain.
        Dim sjk2 = Math.Sqrt(Math.Pow(SLab(2), 2) + 0.5 * (Math.Pow(SLab(0), 2) + Math.Pow(SLab(1), 2) + Math.Pow(SLab(3), 2)))
        Dim sjk = sjk2
        ' The mean stress vol takes the place of K·ev, because here the pressure is given
        ' directly.
        Dim FJa As Double = sjk2 + eta * vol - ksi * co
        Dim FJ = FJa
        If co <> 0 Then FJ = FJa / Math.Abs(co)

        If FJ <= tol Then
            If TensionCUTOFF = True And sjk + etat * vol - ksi * ct > tol Then
                IsYielded = True

                ' The cutoff multiplier is formed as in the strain-driven update, with vol as the
                ' pressure.
                dg = (sjk + etat * vol - ksi * ct) / (G + K * etat * etat)
                If sjk - G * dg >= 0 Then


                    RetrunSurface = 4
                    Dim p As Double = vol - K * etat * dg
                    Dim r As Double
                    If sjk = 0 Then
                        r = 0
                    Else
                        r = 1 - G * dg / sjk
                    End If


                    ' Writes the committed stot directly instead of stotTemp.
                    stot(0) = r * SLab(0) + p
                    stot(1) = r * SLab(1) + p
                    stot(2) = r * SLab(2)
                    stot(3) = r * SLab(3) + p

                    r = r / 2 / G


                    ' The elastic strain is the deviatoric stress over 2G plus the mean stress
                    ' over 3K in each normal slot; the shear goes to slot 5 as stress/(2G).
                    Dim Volstress As Double = (stot(0) + stot(1) + stot(3)) / 3
                    Dim sk As Double = Volstress / 3 / K
                    ee(0) = (stot(0) - Volstress) / (2 * G) + sk
                    ee(1) = (stot(1) - Volstress) / (2 * G) + sk
                    ee(5) = stot(2) / (2 * G)
                    ee(2) = (stot(3) - Volstress) / (2 * G) + sk
                    Exit Sub
                Else
                    RetrunSurface = 5

                    Dim zeta As Double = ksi / etat
                    Dim PA As Double = -(ct * zeta - vol) / K
                    ' Substituting PA leaves pvoid = ksi·ct/etat, the cutoff apex stress.
                    Dim pvoid As Double = vol - K * PA

                    stot(0) = pvoid
                    stot(1) = pvoid
                    stot(2) = 0
                    stot(3) = pvoid

                    Dim sk As Double = pvoid / (K * 3)
                    eeTemp(0) = sk
                    eeTemp(1) = sk
                    eeTemp(2) = sk
                    eeTemp(5) = 0
                    Exit Sub

                End If
            Else
                ' Adding vol back to the deviator gives back the imposed Sxx, Syy, Sxy and Szz.
                stot(0) = SLab(0) + vol
                stot(1) = SLab(1) + vol
                stot(2) = SLab(2)
                stot(3) = SLab(3) + vol

                ' For an imposed hydrostatic −30 with K ≈ 666.67, the three normal elastic strains
                ' come out as −0.015 and the shear as 0.
                Dim Volstress As Double = (stot(0) + stot(1) + stot(3)) / 3
                Dim sk As Double = Volstress / 3 / K
                ee(0) = (stot(0) - Volstress) / (2 * G) + sk
                ee(1) = (stot(1) - Volstress) / (2 * G) + sk
                ee(5) = stot(2) / (2 * G)
                ee(2) = (stot(3) - Volstress) / (2 * G) + sk

                IsYielded = False
            End If
        Else

            IsYielded = True
            ' The smooth main-cone multiplier is the same as in the strain-driven update.
            dg = FJa / (G + K * eta * etaBar)
            Dim sjk_G_dg As Double = sjk - G * dg
            If sjk_G_dg >= 0 Then
                RetrunSurface = 1
                Dim p As Double = vol - K * etaBar * dg
                FJa = sjk_G_dg + eta * p - ksi * co
                Dim r As Double
                If sjk = 0 Then
                    r = 0
                Else
                    r = 1 - G * dg / sjk
                End If
                stot(0) = r * SLab(0) + p
                stot(1) = r * SLab(1) + p
                stot(2) = r * SLab(2)
                stot(3) = r * SLab(3) + p
                Dim Volstress As Double = (stot(0) + stot(1) + stot(3)) / 3
                Dim sk As Double = Volstress / 3 / K
                ee(0) = (stot(0) - Volstress) / (2 * G) + sk
                ee(1) = (stot(1) - Volstress) / (2 * G) + sk
                ee(5) = stot(2) / (2 * G)
                ee(2) = (stot(3) - Volstress) / (2 * G) + sk
            Else
                RetrunSurface = 2
                Dim zeta As Double = ksi / eta
                ' The apex stress reduces to ksi·co/eta, independent of the imposed stress.
                Dim PA As Double = -(co * zeta - vol) / K

                Dim pvoid As Double = vol - K * PA
                stot(0) = pvoid
                stot(1) = pvoid
                stot(2) = 0
                stot(3) = pvoid
                Dim Volstress As Double = (stot(0) + stot(1) + stot(3)) / 3
                Dim sk As Double = Volstress / 3 / K
                ee(0) = (stot(0) - Volstress) / (2 * G) + sk
                ee(1) = (stot(1) - Volstress) / (2 * G) + sk
                ee(5) = stot(2) / (2 * G)
                ee(2) = (stot(3) - Volstress) / (2 * G) + sk
            End If

            ' As in the strain-driven path, the cutoff test runs after the main-cone return and
            ' can replace its result.
            If TensionCUTOFF = True And sjk + etat * vol - ksi * ct > tol Then
                IsYielded = True

                dg = (sjk + etat * vol - ksi * ct) / (G + K * etat * etat)
                If sjk - G * dg >= 0 Then
                    If (sjk - G * dg) + eta * vol - ksi * co > tol Then
                        RetrunSurface = 3
                        If eta > 0 Then
                            Dim sjkstar As Double
                            ' The corner solve matches the strain-driven one, with vol in place of
                            ' evk.
                            sjkstar = (ksi * (co - ct) + vol * (etat - eta)) / (K * etaBar * (etat - eta))
                            c2 = -etat / etaBar
                            dgb = (sjk - G * sjkstar + eta * vol - eta * K * etaBar * sjkstar - ksi * co) / (G + G * c2 + eta * K * etat + eta * K * etaBar * c2)
                            dg = sjkstar + c2 * dgb
                        Else
                            MsgBox("eta=0")
                        End If
                        ' Both multipliers lower the imposed mean stress, each through its own
                        ' slope.
                        Dim p As Double = vol - K * etaBar * dg - K * etat * dgb
                        sjk_G_dg = sjk - G * (dg + dgb)
                        Dim r As Double
                        If sjk = 0 Then
                            r = 0
                        Else
                            r = 1 - G * (dg + dgb) / sjk
                        End If

                        stot(0) = r * SLab(0) + p
                        stot(1) = r * SLab(1) + p
                        stot(2) = r * SLab(2)
                        stot(3) = r * SLab(3) + p

                        Dim Volstress As Double = (stot(0) + stot(1) + stot(3)) / 3
                        Dim sk As Double = Volstress / 3 / K
                        ee(0) = (stot(0) - Volstress) / (2 * G) + sk
                        ee(1) = (stot(1) - Volstress) / (2 * G) + sk
                        ee(5) = stot(2) / (2 * G)
                        ee(2) = (stot(3) - Volstress) / (2 * G) + sk
                        Exit Sub
                    Else
                        RetrunSurface = 4


                        ' The return is to the cutoff cone alone, because the main cone is not
                        ' broken after it.
                        Dim p As Double = vol - K * etat * dg
                        Dim r As Double
                        If sjk = 0 Then
                            r = 0
                        Else
                            r = 1 - G * dg / sjk
                        End If

                        stot(0) = r * SLab(0) + p
                        stot(1) = r * SLab(1) + p
                        stot(2) = r * SLab(2)
                        stot(3) = r * SLab(3) + p

                        Dim Volstress As Double = (stot(0) + stot(1) + stot(3)) / 3
                        Dim sk As Double = Volstress / 3 / K
                        ee(0) = (stot(0) - Volstress) / (2 * G) + sk
                        ee(1) = (stot(1) - Volstress) / (2 * G) + sk
                        ee(2) = stot(2) / (2 * G)
                        ee(3) = (stot(3) - Volstress) / (2 * G) + sk
                        Exit Sub
                    End If
                Else
                    RetrunSurface = 5

                    Dim zeta As Double = ksi / etat
                    ' Sends the stress to the cutoff apex ksi·ct/etat.
                    Dim PA As Double = -(ct * zeta - vol) / K

                    Dim pvoid As Double = vol - K * PA

                    stot(0) = pvoid
                    stot(1) = pvoid
                    stot(2) = 0
                    stot(3) = pvoid
                    Dim Volstress As Double = (stot(0) + stot(1) + stot(3)) / 3
                    Dim sk As Double = Volstress / 3 / K
                    ee(0) = (stot(0) - Volstress) / (2 * G) + sk
                    ee(1) = (stot(1) - Volstress) / (2 * G) + sk
                    ee(2) = stot(2) / (2 * G)
                    ee(3) = (stot(3) - Volstress) / (2 * G) + sk
                End If
            End If
        End If

    End Sub

End Class
