Imports System.Math
Imports MathNet.Numerics.LinearAlgebra
Imports MathNet.Numerics.LinearAlgebra.Double
Public Class ExponentialOpt
    Inherits constitutiveLawOpt
        Public ModelType As String = "Exponential"
#Region "member variables"
        Dim E As Double
        Dim v, G As Double
        Dim co As Double
        Dim psi As Double
        Dim phi As Double
        Dim K As Double
        ''' <summary>
        ''' With nonzero cohesion the yield check compares against tol times |co|.
        ''' </summary>
        Dim tol As Double = 0.000001
        Dim sinphi, cosphi, sinpsi As Double
        ''' <summary>
        ''' The factor of safety the current co and phi already include. changeMaterialsStrength
        ''' reduces relative to it.
        ''' </summary>
        Public fs As Double = 1
        Dim m As Double = 1
        Dim Eurref As Double
        Dim sref As Double
        Dim Eref As Double


        Dim Gc, Kc As Double  ' current size moduli
        Dim dg, dgb As Double               ' multipliers
        Dim state As Integer
        Dim right As Boolean
    Dim TensionCUTOFF As Boolean = False
    Dim Pt As Double = 0.0     'tensile cutoff position
    'ending state of previous step
    ' principal directions and strains
    Dim etot(3), sstr(3), stot(3) As Double

        ''' <summary>
        ''' Committed major principal and mean stress. pf sets E in update().
        ''' </summary>
        Dim s1f, pf As Double
        ''' <summary>
        ''' Pending strain and stress of the last stress call. They are not used until update()
        ''' copies them.
        ''' </summary>
        Dim etotTemp() As Double = New Double(3) {}
        Dim stotTemp() As Double = New Double(3) {}

        Dim s1Temp As Double
        Dim pftemp As Double
    Public wasHardening As Boolean = False

    Public Function HSaproxToHS()
        ' Passes half of Eref as that constructor's first modulus, with the committed etot, stot
        ' and pf. Call it after update() so these hold the final state.
        Dim strtmp = New hardeningOpt(Me.MATid, Me.Eref / 2.0, Me.Eurref, Me.m, Me.sref, Me.v, Me.co, Me.phi, Me.psi, Me.Kw)
        strtmp.UpdateFromHSaprox(etot, stot, pf)
        Return strtmp
    End Function

    ''' <summary>
    ''' Returns a copy, so callers cannot alter the committed strain.
    ''' </summary>
    Public Function getetot()
        Return etot.Clone
    End Function

#End Region


        ''' <summary>
        ''' phi and psi go straight into Sin and Cos, so they are in radians.
        ''' </summary>
        Public Sub New(MATid, Eref, m, sref, Eurref, v, ByVal co, phi, psi, Kw)
            '    m = exponent
            '    Eref = small strain moduli at p = sref
            '    Eurref = large strain moduli at p = sref
            Me.Kw = Kw
            Me.MATid = MATid
            Me.co = co
            Me.psi = psi
            Me.phi = phi

            sinphi = Sin(phi) : cosphi = Cos(phi) : sinpsi = Sin(psi)

            Me.m = m
            Me.Eurref = Eurref
            Me.Eref = Eref
            Me.sref = sref

            Me.v = v
            ' With no stress yet, CalcE(0) uses the floor 0.1*sref. Example: co = 0, sinphi = 0.5,
            ' sref = 100, m = 0.5 gives E = 0.316*Eref.
            E = CalcE(0)
            G = E / 2.0 / (1 + v)
            K = E / 3.0 / (1 - 2 * v)

        End Sub
    Public Overrides Sub ModifyStrength(cN As Double, phiN As Double, psiN As Double)

        co = cN
        psi = psiN
        phi = phiN
        sinphi = Sin(phi)
        cosphi = Cos(phi)
        sinpsi = Sin(psi)

        Dim dum, dumS As Double()
        dum = New Double(2) {}
        dumS = New Double(3) {}
        ' A zero strain increment reruns the return mapping from the committed stress against the
        ' new strength. This pulls a stress that is now outside the surface back onto it. dum
        ' needs three entries and dumS four, because Sn(3) is written.
        CalculationSnPlaneStrain(dum, dumS)
        ' This commits the returned stress and recomputes E, G and K from the new mean stress and
        ' the new phi and co.
        update()
    End Sub
    ''' <summary>
    ''' Only the strength values change. The committed stress may now lie outside the yield surface
    ''' until the next stress call.
    ''' </summary>
    Public Overrides Sub ModifyStrengthOnlyVals(cN As Double, phiN As Double, psiN As Double)
        co = cN
        psi = psiN
        phi = phiN
        sinphi = Sin(phi)
        cosphi = Cos(phi)
        sinpsi = Sin(psi)
    End Sub
    Public Overrides Sub CalculationSnPlaneStrain(ByRef de() As Double, ByRef Sn() As Double)
        'Shear and volumetric trail strains - equations (3.27)
        Dim devstr() As Double
        Dim ev1 As Double
        devstr = New Double(3) {}
        ' Plane strain: the out-of-plane strain increment is zero, so the volumetric increment is
        ' exx + eyy. The deviatoric out-of-plane part is -ev/3.
        ev1 = de(0) + de(1)
        devstr(0) = de(0) - ev1 / 3.0
        devstr(1) = de(1) - ev1 / 3.0
        ' de(2) is taken as engineering shear, so it is halved to a tensor component before 2G is
        ' applied.
        devstr(2) = de(2) / 2.0
        devstr(3) = -ev1 / 3.0

        'Deviatoric trail stresses - equations (3.28)
        Dim trs() As Double
        Dim stest As Double
        trs = New Double(3) {}
        ' Elastic predictor from the committed stress. G and K are the values from the last
        ' update(), so the stiffness is fixed within a step.
        trs(0) = stot(0) + 2 * G * devstr(0) + K * ev1
        trs(1) = stot(1) + 2.0 * G * devstr(1) + K * ev1
        trs(2) = stot(2) + 2.0 * G * devstr(2)
        trs(3) = stot(3) + 2.0 * G * devstr(3) + K * ev1

        'Volumetric stress
        stest = (trs(0) + trs(1) + trs(3)) / 3.0

        'Setting starting value for test for tensile corner
        'of closed smooth portion
        ' Note: tension is positive
        '
        ' for plane strain or axisymmetry we need to consider
        ' the stresses on the out-of plane strain surface
        ' as well as the stresses in the plane
        ' this is done by considering all four principal stresses
        ' from the plane stresses calculate sinv2 from trs(0)-trs(3)
        ' and for the out of plane stress as well


        sstr(0) = trs(0)
        ' sstr keeps this step's trial stress. The tangent methods rebuild elastic strain from it.
        sstr(1) = trs(1)
        sstr(2) = trs(2)
        sstr(3) = trs(3)
        'Calculating the principal values of s 
        Dim sp() As Double
        Dim eigproj As Double(,) = New Double(2, 1) {}
        Dim repeat As Boolean
        sp = New Double(2) {}

        spec2D(trs(0), trs(1), trs(2), sp, eigproj, repeat)
        ' In-plane principal values come from spec2D. The out-of-plane normal stress is already
        ' principal and is added as the third value.
        sp(2) = trs(3)
        Dim smax, smin As Integer
        Dim sint As Integer = 0
        smax = 0 : smin = 0
        Dim fp, fint As Double
        fp = sp(smax) : fint = sp(smin)
        For i As Integer = 1 To 2
            If sp(i) >= fp Then smax = i : fp = sp(smax)
            If sp(i) <= fint Then smin = i : fint = sp(smin)
        Next
        ' sint is the remaining index, neither smax nor smin. With >= and <=, ties go to the later
        ' index.
        If smax <> 1 And smin <> 1 Then
            sint = 1
        End If
        If smax <> 2 And smin <> 2 Then
            sint = 2
        End If
        Dim fint2 As Double
        fint2 = sp(sint)
        ' test for yield
        Dim yield As Double
        ' Mohr-Coulomb function with tension positive, using the major (fp) and minor (fint)
        ' principal stresses. Example: fp = -100, fint = -300, phi = 30°, co = 0 gives 200 -
        ' 400*0.5 = 0, which is exactly on the surface.
        yield = fp - fint + (fp + fint) * sinphi - 2.0 * cosphi * co
        Dim yieldtrial As Double
        yieldtrial = yield
        ' With cohesion the check is relative to |co|. Without cohesion tol is an absolute stress.
        If co <> 0 Then yieldtrial = yield / Abs(co)

        'Calculation of plastic corrective terms
        If yieldtrial > tol Then


            ' for shear failure.
            Dim nu(2) As Double, nug, nug1, Kg As Double
            nug = 4 * G * (1 + (sinphi * sinpsi) / 3) + 4 * K * sinphi * sinpsi
            ' Single-surface (plane) return. nug is the change in the yield function per unit
            ' multiplier.
            dg = yield / nug

            ' compute trial values to test validity of implicit assumption
            nu(0) = 2 * G * (1 + sinpsi / 3) + 2 * K * sinpsi
            nu(1) = (4 * G / 3 - 2 * K) * sinpsi
            nu(2) = 2 * G * (1 - sinpsi / 3) - 2 * K * sinpsi
            Dim sc(2), toll As Double
            sc(0) = fp - nu(0) * dg
            sc(1) = fint2 + nu(1) * dg
            sc(2) = fint + nu(2) * dg

            ' The plane return is accepted only if the corrected values keep their order major >=
            ' intermediate >= minor. The slack is 1e-6 of the largest magnitude.
            toll = Max(Max(Abs(sc(0)), Abs(sc(1))),
            Abs(sc(2))) * 0.000001


            'compute stresses and yield surface for validity
            If sc(0) + toll >= sc(1) And sc(1) + toll >= sc(2) Then
                '  no plastic corrective terms
                state = 1

            Else

                'Elastic && Yielded case but shear pattern aparently 
                'isn't working so try the non shear pattern 
                'Test whether return is onto yield surface of whether
                'yield surface is violated at s1=s2=s3...onto RHS of the 
                'yield surface...
                '

                Dim val As Double
                ' Chooses which edge is used. When right is set, the second surface uses the major
                ' and intermediate stresses. Otherwise it uses the intermediate and minor
                ' stresses.
                val = fp * (1 - sinpsi) - 2 * fint2 + fint * (1 + sinpsi)
                If val >= 0.0 Then
                    right = True
                Else
                    right = False
                End If


                Dim ret1, ret2, ret3 As Double
                dg = 0.0
                'compute vectors 
                If right Then
                    ret1 = fp - fint2 + (fp + fint2) * sinphi
                    ret3 = 2 * G * (1 + sinphi + sinpsi - sinphi * sinpsi / 3) + 4 * K * sinphi * sinpsi
                Else
                    ret1 = fint2 - fint + (fint2 + fint) * sinphi
                    ret3 = 2 * G * (1 - sinphi - sinpsi - sinphi * sinpsi / 3) + 4 * K * sinphi * sinpsi
                End If
                ' ret2 is the second surface's function value, with the same cohesion term as
                ' yield.
                ret2 = ret1 - 2 * cosphi * co

                'compute dg and dgb (dgb is zero on direct return)
                Kg = 4 * G * (1 + sinphi * sinpsi / 3) + 4 * K * sinphi * sinpsi
                ' Closed-form solve of the symmetric 2x2 system [Kg ret3; ret3 Kg]·[dg; dgb] =
                ' [yield; ret2]. Both multipliers share the divisor Kg^2 - ret3^2, which must not
                ' be zero. Example: Kg = 5, ret3 = 3, yield = 8, ret2 = 0 gives dg = 2.5 and dgb =
                ' -1.5.
                dg = (Kg / (Kg ^ 2 - ret3 ^ 2)) * yield - (ret3 / (Kg ^ 2 - ret3 ^ 2)) * ret2
                dgb = (-(ret3 / (Kg ^ 2 - ret3 ^ 2))) * yield + (Kg / (Kg ^ 2 - ret3 ^ 2)) * ret2

                'With the shear corrective terms dg and dgb found using 
                'neuwtonRaphson calculate the newStresses and test whether
                'still on yield surface.          
                If right Then

                    ' The edge result is accepted only if the order still holds; otherwise the
                    ' apex is used.
                    sc(0) = fp - (nu(0)) * (dg + dgb)
                    sc(1) = fint2 + nu(1) * dg + nu(2) * dgb
                    sc(2) = fint + nu(2) * dg + nu(1) * dgb
                Else

                    sc(0) = fp - nu(0) * dg + nu(1) * dgb
                    sc(1) = fint2 + nu(1) * dg - nu(0) * dgb
                    sc(2) = fint + nu(2) * (dg + dgb)
                End If
                toll = Max(Max(Abs(sc(0)), Abs(sc(1))), Abs(sc(2))) * 0.000001

                If sc(0) + toll >= sc(1) And sc(1) + toll >= sc(2) Then
                    state = 2
                Else

                    'Apex return - or both attempts at edge return have failed
                    'and apex return still done - could not be
                    'If sin(phi) or sin(psi) = 0 then we will get a div by zero error
                    If sinphi = 0 Then MsgBox("apex return not possible.")
                    If sinpsi = 0 Then MsgBox("apex return not possible.")
                    state = 3 'to force apex return


                    'Uses 3D return for all 3 principal strains
                    sc(0) = (cosphi / sinphi) * co
                    sc(1) = (cosphi / sinphi) * co
                    sc(2) = (cosphi / sinphi) * co
                    dg = (-(cosphi / sinphi) * co + stest) /
             K
                End If
            End If
            '
            'CUTOFF done with yield surface adjusted to current cutoff
            '
            If TensionCUTOFF Then
                If ((sc(0) + sc(1) + sc(2)) / 3 - Pt) <> 0 Then
                    Dim s, dgc As Double
                    Dim Kcut As Double
                    s = (fp + fint2 + fint) / 3
                    dg = (s - Pt) / 3 / K
                    Kcut = 3 * K
                    sc(0) = fp - (Kcut * dg)
                    sc(1) = fint2 - (Kcut * dg)
                    sc(2) = fint - (Kcut * dg)
                    yield = sc(0) - sc(2) + (sc(0) + sc(2)) * sinphi - 2 *
             cosphi * co
                    If yield > tol Then
                        sc(0) = fp - nu(0) * dg - Kcut * dgb
                        sc(1) = fint2 + nu(1) * dg - Kcut * dgb
                        sc(2) = fint + nu(2) * dg - Kcut * dgb
                        If sc(0) + toll >= sc(1) And sc(1) + toll >= sc(2) Then
                            If right Then
                                sc(0) = fp - nu(0) * (dg + dgb) - Kcut * dgc
                                sc(1) = fint2 + nu(1) * dg + nu(2) * dgb - Kcut * dgc
                                sc(2) = fint + nu(2) * dg + nu(1) * dgb - Kcut * dgc
                            Else

                                sc(0) = fp - nu(0) * dg + nu(1) * dgb - Kcut * dgc
                                sc(1) = fint2 + nu(1) * dg - nu(0) * dgb - Kcut * dgc
                                sc(2) = fint + nu(2) * (dg + dgb) - Kcut * dgc
                            End If
                        End If
                    End If
                End If
            End If

            ' s1Temp and pftemp are pending values of the major principal and mean stress.
            ' update() copies them to s1f and pf.
            s1Temp = sc(0)
            pftemp = (sc(0) + sc(1) + sc(2)) / 3

            Dim pn As Double = (sc(0) + sc(1) + sc(2)) / 3.0


            '   4.  Reorder principal values (and their associated multipliers) if 
            '        necessary - ensure that s(0) is the largest principal stress to
            '       guarantee that the interation formula works;
            sp(smax) = sc(0) : sp(smin) = sc(2) : sp(sint) = sc(1)



            '    Construct the n+1 plastic stress in the global coordinate system.
            Sn(0) = sp(0) * eigproj(0, 0) + sp(1) * eigproj(0, 1)
            ' Before this, sp was refilled by slot (smax, sint, smin), so each returned value
            ' lands on the eigenprojection column it came from. The principal directions are kept
            ' from the trial stress. Sn(3) takes the out-of-plane value.
            Sn(1) = sp(0) * eigproj(1, 0) + sp(1) * eigproj(1, 1)
            Sn(2) = sp(0) * eigproj(2, 0) + sp(1) * eigproj(2, 1)
            Sn(3) = sp(2)

            ' The result is held as pending. stot changes only in update(), so a rejected global
            ' iteration can retry from the same committed state.
            stotTemp(0) = Sn(0)
            stotTemp(1) = Sn(1)
            stotTemp(2) = Sn(2)
            stotTemp(3) = Sn(3)

            Dim vp As Double
            vp = pn / 3 / K


            ' store plastic strain increment 
            ' end else from test for strength exceeded
            ' Compute the plastic strain
            ' ep = vector translation of dg * dQ/ds ...
            '  the code for the different dQ/ds can simply be
            ' generated from mTemp that is passed back from the 
            ' yield surface code
            etotTemp(0) = etot(0) + de(0)
            etotTemp(1) = etot(1) + de(1)
            ' Shear is accumulated as a tensor component, half the engineering value, in both
            ' branches.
            etotTemp(2) = (etot(2) + de(2) / 2)

            ' The out-of-plane total strain is carried unchanged, because plane strain gives it no
            ' increment.
            etotTemp(3) = etot(3)

            IsYielded = True
        Else

            ' Elastic step: the trial stress is accepted, and state 0 tells the tangent methods to
            ' use the elastic matrix.
            s1Temp = fp

            pftemp = (fp + fint2 + fint) / 3

            state = 0
            Sn(0) = trs(0)
            Sn(1) = trs(1)
            Sn(2) = trs(2)
            Sn(3) = trs(3)

            stotTemp(0) = Sn(0)
            stotTemp(1) = Sn(1)
            stotTemp(2) = Sn(2)
            stotTemp(3) = Sn(3)
            '
            ' Compute the plastic strain and check for further
            ' yielding
            ' set multiplier of strain surface normal to zero
            ' since there is no increment in plastic strain
            ' the elastic strain is computed from the spectral 
            ' components from the invariant of the strain increment
            ' - NB this will not be the solution if dg is not zero!
            ' plastic strain increment
            '
            etotTemp(0) = etot(0) + de(0)
            etotTemp(1) = etot(1) + de(1)
            etotTemp(2) = (etot(2) + de(2) / 2)

            etotTemp(3) = etot(3)
            IsYielded = False
        End If


    End Sub
    ''' <summary>
    ''' Elastic tangent from the current G and K, which follow the mean stress committed by the last
    ''' update().
    ''' </summary>
    Public Overrides Sub CalculationDnPlaneStrainElastic(ByRef Dn(,) As Double)
        For i As Integer = 0 To 2
            For j As Integer = 0 To 2

                Dn(i, j) = 2 * G * ConstantValues.DEVPRJ(i, j) + K * ConstantValues.SOPID(i) * ConstantValues.SOPID(j)
            Next
        Next
    End Sub

    Public Overrides Sub CalculationDnPlaneStrain(ByRef Dn(,) As Double)

        ' Call after CalculationSnPlaneStrain for the same step and before update(). It reads
        ' state, right, sstr and stotTemp from that call, and E, G, K as they are now.
        Dim emat(3) As Double
        Dim v As Double = Me.v
        ' Hooke's law compliance on the trial stress gives the trial elastic strain. emat(2) =
        ' sxy/(2G) is a tensor shear.
        emat(0) = (sstr(0) - sstr(1) * v - sstr(3) * v) / E
        emat(1) = (sstr(1) - sstr(0) * v - sstr(3) * v) / E
        emat(2) = (1 + v) * sstr(2) / E
        emat(3) = (sstr(3) - sstr(0) * v - sstr(1) * v) / E

        '
        ' state = 0   elastic         -  Dn 
        ' state = 1   plane return     
        ' state = 2   edge return
        ' state = 3   apex return 
        If state = 0 Then
            'for elastic case D=Dn
            For i As Integer = 0 To 2
                For j As Integer = 0 To 2

                    Dn(i, j) = 2 * G * ConstantValues.DEVPRJ(i, j) + K * ConstantValues.SOPID(i) * ConstantValues.SOPID(j)
                Next
            Next


        Else

            Dim b(2, 2) As Double
            Dim g2 As Double = 2 * G
            Dim g4 As Double = 4 * G
            Dim kk2 As Double = 2 * K
            Dim ccphi As Double = 2 * cosphi
            Dim gsg As Double = 2 * G / 3
            Dim gsg2 As Double = 4 * G / 3

            'Needs to be strain principals for d12...
            Dim sp() As Double
            Dim sc As Double()
            Dim eigproj As Double(,) = New Double(2, 1) {}
            sp = New Double(2) {}
            sc = New Double(2) {}
            Dim repeat As Boolean
            'stop according to Matlab code it should be principal strains
            spec2D(emat(0), emat(1), emat(2), sp, eigproj, repeat)
            ' For isotropic elasticity, the trial strain and trial stress share principal
            ' directions, so these projections match the stress return.
            sp(2) = emat(3)

            ' sc(j) is stotTemp contracted with eigenprojection j. The factor 2 counts both
            ' off-diagonal shear terms.
            sc(0) = (stotTemp(0) * eigproj(0, 0) + stotTemp(1) * eigproj(1, 0)) + 2.0 * stotTemp(2) * eigproj(2, 0)
            sc(1) = (stotTemp(0) * eigproj(0, 1) + stotTemp(1) * eigproj(1, 1)) + 2.0 * stotTemp(2) * eigproj(2, 1)
            sc(2) = stotTemp(3)

            Dim smax, smin, sint As Integer
            sint = 0 : smax = 0 : smin = 0
            Dim fp, fint As Double
            fp = sc(smax) : fint = sc(smin)
            For i As Integer = 1 To 2
                If sc(i) >= fp Then smax = i : fp = sc(smax)
                If sc(i) <= fint Then smin = i : fint = sc(smin)
            Next
            If smax <> 1 And smin <> 1 Then sint = 1
            If smax <> 2 And smin <> 2 Then sint = 2

            If state = 2 Then
                ' Edge Return
                Dim sp1, sp2, sp3, sp4, sp5, sp6, sp7, sp8, sp9 As Double
                ' sp1 equals Kg, sp4 equals ret3, and sp8 to sp10 equal nu(0..2) from the stress
                ' update. sp11 reduces to 1/(Kg^2 - ret3^2), the same divisor as the edge return.
                sp2 = sinphi * sinpsi
                sp1 = g4 * (1 + (1 / 3) * sp2) + 4 * K * sp2
                If right Then
                    sp4 = g2 * (1 + sinphi + sinpsi - (1 / 3) * sp2) + 4 * K * sp2
                Else
                    sp4 = g2 * (1 - sinphi - sinpsi - (1 / 3) * sp2) + 4 * K * sp2
                End If
                sp3 = -sp1
                sp5 = -sp4
                sp6 = -sp4
                sp7 = -sp1
                sp8 = g2 * (1 + (1 / 3) * sinpsi) + kk2 * sinpsi
                sp9 = (gsg2 - kk2) * sinpsi
                Dim sp10 As Double = g2 * (1 - (1 / 3) * sinpsi) - kk2 * sinpsi
                ' The b entries are indexed by smax, sint and smin, so each row and column matches
                ' the principal slot used for the eigenprojections.
                Dim sp11 As Double = 1 / (sp3 * sp7 - sp5 * sp6)

                If right Then
                    b(smax, smax) = K + gsg2 + sp8 * (-sp5 + sp7 + sp3 - sp6) * (g2 + (kk2 + gsg) * sinphi) * sp11
                    b(smax, sint) = K - gsg + sp8 * (g2 * (sp5 - sp3) + ((-sp5 + sp7 + sp3 - sp6) * (kk2 + gsg) + (sp6 - sp7) * g2) * sinphi) * sp11
                    b(smax, smin) = K - gsg + sp8 * (g2 * (sp6 - sp7) + ((-sp5 + sp7 + sp3 - sp6) * (kk2 + gsg) + (sp5 - sp3) * g2) * sinphi) * sp11
                    b(sint, smax) = K - gsg + (sp9 * (sp5 - sp7) + sp10 * (sp6 - sp3)) * (g2 + (kk2 + gsg) * sinphi) * sp11
                    b(sint, sint) = K + gsg2 + (sp9 * ((kk2 * (sp5 - sp7) + (sp5 * gsg + sp7 * gsg2)) * sinphi - sp5 * g2) +
                        sp10 * (sp3 * g2 + (kk2 * (sp6 - sp3) - (sp3 * gsg + sp6 * gsg2)) * sinphi)) * sp11
                    b(sint, smin) = K - gsg + (sp9 * ((kk2 * (sp5 - sp7) - (sp7 * gsg + sp5 * gsg2)) * sinphi + sp7 * g2) +
                        sp10 * ((kk2 * (sp6 - sp3) + (sp3 * gsg2 + sp6 * gsg)) * sinphi - sp6 * g2)) * sp11
                    b(smin, smax) = K - gsg + (sp9 * (sp6 - sp3) + sp10 * (sp5 - sp7)) * ((kk2 + gsg) * sinphi + g2) * sp11
                    b(smin, sint) = K - gsg + (sp9 * ((kk2 * (sp6 - sp3) - (sp6 * gsg2 + sp3 * gsg)) * sinphi + sp3 * g2) +
                        sp10 * ((kk2 * (sp5 - sp7) + (sp5 * gsg + sp7 * gsg2)) * sinphi - sp5 * g2)) * sp11
                    b(smin, smin) = K + gsg2 + (sp9 * ((kk2 * (sp6 - sp3) + (sp3 * gsg2 + sp6 * gsg)) * sinphi - sp6 * g2) +
                        sp10 * ((kk2 * (sp5 - sp7) - (sp5 * gsg2 + sp7 * gsg)) * sinphi + sp7 * g2)) * sp11

                Else

                    b(smax, smax) = K + gsg2 + (sp8 * ((kk2 * (sp7 - sp5) + (sp5 * gsg2 + sp7 * gsg)) * sinphi + sp7 * g2) +
                        sp9 * ((kk2 * (sp6 - sp3) + (sp3 * gsg2 + sp6 * gsg)) * sinphi + sp6 * g2)) * sp11
                    b(smax, sint) = K - gsg + (sp8 * ((kk2 * (sp7 - sp5) - (sp5 * gsg + sp7 * gsg2)) * sinphi - sp5 * g2) +
                        sp9 * ((kk2 * (sp6 - sp3) - (sp3 * gsg + sp6 * gsg2)) * sinphi - sp3 * g2)) * sp11
                    b(smax, smin) = K - gsg + (sp8 * (sp7 - sp5) + sp9 * (sp6 - sp3)) * ((kk2 + gsg) * sinphi - g2) * sp11
                    b(sint, smax) = K - gsg + (sp8 * ((kk2 * (sp3 - sp6) - (sp3 * gsg2 + sp6 * gsg)) * sinphi - sp6 * g2) +
                        sp9 * ((kk2 * (sp5 - sp7) - (sp5 * gsg2 + sp7 * gsg)) * sinphi - sp7 * g2)) * sp11
                    b(sint, sint) = K + gsg2 + (sp8 * ((kk2 * (sp3 - sp6) + (sp3 * gsg + sp6 * gsg2)) * sinphi + sp3 * g2) +
                        sp9 * ((kk2 * (sp5 - sp7) + (sp5 * gsg + sp7 * gsg2)) * sinphi + sp5 * g2)) * sp11
                    b(sint, smin) = K - gsg + (sp8 * (sp3 - sp6) + sp9 * (sp5 - sp7)) * ((kk2 + gsg) * sinphi - g2) * sp11
                    b(smin, smax) = K - gsg + sp10 * ((kk2 * (sp5 - sp7 - sp3 + sp6) + (sp3 - sp5) * gsg2 + (sp6 - sp7) * gsg) * sinphi + (sp6 - sp7) * g2) * sp11
                    b(smin, sint) = K - gsg + sp10 * ((kk2 * (sp5 - sp7 - sp3 + sp6) + (sp5 - sp3) * gsg + (sp7 - sp6) * gsg2) * sinphi + (sp5 - sp3) * g2) * sp11
                    b(smin, smin) = K + gsg2 + sp10 * (sp5 - sp7 - sp3 + sp6) * ((kk2 + gsg) * sinphi - g2) * sp11
                End If
            ElseIf state = 3 Then
                ' Apex Return

            ElseIf state = 1 Then
                ' Plane Return
                Dim ds As Double = sinphi * sinpsi
                ' dg_sp1 equals nug. dga, dgc and dgb_sp2 are nu(0), nu(1) and nu(2) divided by
                ' -nug, which is the multiplier's sensitivity to the trial stress.
                Dim dg_sp1 As Double = g4 * (1 + (1 / 3) * ds) + 4 * K * ds

                Dim dga As Double = (g2 * (1 + (1 / 3) * sinpsi) + kk2 * sinpsi) / -dg_sp1
                Dim dgc As Double = ((g4 * 1 / 3 - kk2) * sinpsi) / -dg_sp1

                Dim dgb_sp2 As Double = (g2 * (1 - (1 / 3) * sinpsi) - kk2 * sinpsi) / -dg_sp1

                b(smax, smax) = g2 * (2 / 3 + dga * (1 + (1 / 3) * sinphi)) + K * (1 + 2 * dga * sinphi)

                b(smax, sint) = (1 / 3) * (3 * K - g2) * (1 + 2 * dga * sinphi)

                b(smax, smin) = g2 * (-(1 / 3) - dga * (1 - (1 / 3) * sinphi)) + K * (1 + 2 * dga * sinphi)

                b(sint, smax) = g2 * (-(1 / 3) - dgc * (1 + (1 / 3) * sinphi)) + K * (1 - 2 * dgc * sinphi)

                b(sint, sint) = g4 * 1 / 3 * (1 + dgc * sinphi) + K * (1 - 2 * dgc * sinphi)

                b(sint, smin) = g2 * (-(1 / 3) + dgc * (1 - (1 / 3) * sinphi)) + K * (1 - 2 * dgc * sinphi)

                b(smin, smax) = g2 * (-(1 / 3) - dgb_sp2 * (1 + (1 / 3) * sinphi)) + K * (1 - 2 * dgb_sp2 * sinphi)

                b(smin, sint) = (1 / 3) * (3 * K - g2) * (1 - 2 * dgb_sp2 * sinphi)

                b(smin, smin) = g2 * (2 / 3 + dgb_sp2 * (1 - (1 / 3) * sinphi)) + K * (1 - 2 * dgb_sp2 * sinphi)

            End If

            ' Only the in-plane block b(0..1, 0..1) enters Dn, because Dn covers xx, yy and xy
            ' only.
            If repeat Then

                For i As Integer = 0 To 2
                    For j As Integer = 0 To 2

                        ' With equal in-plane principal values the directions are undefined, so an
                        ' isotropic combination of b is used.
                        Dn(i, j) = (b(0, 0) - b(0, 1)) * ConstantValues.FOID(i, j) +
               b(0, 1) * ConstantValues.SOPID(i) * ConstantValues.SOPID(j)
                    Next
                Next
            Else

                ' This is the spin term: the principal stress gap over the principal strain gap.
                ' repeat = False guarantees sp(0) and sp(1) differ by at least a relative 1e-5.
                Dim dQds As Double = (sc(0) - sc(1)) / (sp(0) - sp(1))

                For i As Integer = 0 To 2
                    For j As Integer = 0 To 2

                        Dn(i, j) = dQds * (ConstantValues.FOID(i, j) -
                         eigproj(i, 0) * eigproj(j, 0) -
                         eigproj(i, 1) * eigproj(j, 1)) +
                      b(0, 0) * eigproj(i, 0) *
                      eigproj(j, 0) + b(0, 1) * eigproj(i, 0) * eigproj(j, 1) +
                      b(1, 0) * eigproj(i, 1) * eigproj(j, 0) + b(1, 1) * eigproj(i, 1) * eigproj(j, 1)


                    Next
                Next
            End If


        End If
    End Sub
    ''' <summary>
    ''' Same inputs and call order as CalculationDnPlaneStrain. The edge-return terms match it term
    ''' for term.
    ''' </summary>
    Public Sub CalculationDnPlaneStrainFDif(ByRef Dn(,) As Double)

        Dim emat(3) As Double
        Dim v As Double = Me.v
        emat(0) = (sstr(0) - sstr(1) * v - sstr(3) * v) / E
        emat(1) = (sstr(1) - sstr(0) * v - sstr(3) * v) / E
        emat(2) = (1 + v) * sstr(2) / E
        emat(3) = (sstr(3) - sstr(0) * v - sstr(1) * v) / E

        '
        ' state = 0   elastic         -  Dn 
        ' state = 1   plane return     
        ' state = 2   edge return
        ' state = 3   apex return 
        If state = 0 Then
            'for elastic case D=Dn
            For i As Integer = 0 To 2
                For j As Integer = 0 To 2

                    Dn(i, j) = 2 * G * ConstantValues.DEVPRJ(i, j) + K * ConstantValues.SOPID(i) * ConstantValues.SOPID(j)
                Next
            Next


        Else

            Dim b(2, 2) As Double
            Dim g2 As Double = 2 * G
            Dim g4 As Double = 4 * G
            Dim kk2 As Double = 2 * K
            Dim ccphi As Double = 2 * cosphi
            Dim gsg As Double = 2 * G / 3
            Dim gsg2 As Double = 4 * G / 3

            'Needs to be strain principals for d12...
            Dim sp() As Double
            Dim sc As Double()
            Dim eigproj As Double(,) = New Double(2, 1) {}
            sp = New Double(2) {}
            sc = New Double(2) {}
            Dim repeat As Boolean
            'stop according to Matlab code it should be principal strains
            spec2D(emat(0), emat(1), emat(2), sp, eigproj, repeat)
            sp(2) = emat(3)

            sc(0) = (stotTemp(0) * eigproj(0, 0) + stotTemp(1) * eigproj(1, 0)) + 2.0 * stotTemp(2) * eigproj(2, 0)
            sc(1) = (stotTemp(0) * eigproj(0, 1) + stotTemp(1) * eigproj(1, 1)) + 2.0 * stotTemp(2) * eigproj(2, 1)
            sc(2) = stotTemp(3)

            Dim smax, smin, sint As Integer
            sint = 0 : smax = 0 : smin = 0
            Dim fp, fint As Double
            fp = sc(smax) : fint = sc(smin)
            For i As Integer = 1 To 2
                If sc(i) >= fp Then smax = i : fp = sc(smax)
                If sc(i) <= fint Then smin = i : fint = sc(smin)
            Next
            If smax <> 1 And smin <> 1 Then sint = 1
            If smax <> 2 And smin <> 2 Then sint = 2

            If state = 2 Then
                ' Edge Return
                Dim sp1, sp2, sp3, sp4, sp5, sp6, sp7, sp8, sp9 As Double
                sp2 = sinphi * sinpsi
                sp1 = g4 * (1 + (1 / 3) * sp2) + 4 * K * sp2
                If right Then
                    sp4 = g2 * (1 + sinphi + sinpsi - (1 / 3) * sp2) + 4 * K * sp2
                Else
                    sp4 = g2 * (1 - sinphi - sinpsi - (1 / 3) * sp2) + 4 * K * sp2
                End If
                sp3 = -sp1
                sp5 = -sp4
                sp6 = -sp4
                sp7 = -sp1
                sp8 = g2 * (1 + (1 / 3) * sinpsi) + kk2 * sinpsi
                sp9 = (gsg2 - kk2) * sinpsi
                Dim sp10 As Double = g2 * (1 - (1 / 3) * sinpsi) - kk2 * sinpsi
                Dim sp11 As Double = 1 / (sp3 * sp7 - sp5 * sp6)

                If right Then
                    b(smax, smax) = K + gsg2 + sp8 * (-sp5 + sp7 + sp3 - sp6) * (g2 + (kk2 + gsg) * sinphi) * sp11
                    b(smax, sint) = K - gsg + sp8 * (g2 * (sp5 - sp3) + ((-sp5 + sp7 + sp3 - sp6) * (kk2 + gsg) + (sp6 - sp7) * g2) * sinphi) * sp11
                    b(smax, smin) = K - gsg + sp8 * (g2 * (sp6 - sp7) + ((-sp5 + sp7 + sp3 - sp6) * (kk2 + gsg) + (sp5 - sp3) * g2) * sinphi) * sp11
                    b(sint, smax) = K - gsg + (sp9 * (sp5 - sp7) + sp10 * (sp6 - sp3)) * (g2 + (kk2 + gsg) * sinphi) * sp11
                    b(sint, sint) = K + gsg2 + (sp9 * ((kk2 * (sp5 - sp7) + (sp5 * gsg + sp7 * gsg2)) * sinphi - sp5 * g2) +
                        sp10 * (sp3 * g2 + (kk2 * (sp6 - sp3) - (sp3 * gsg + sp6 * gsg2)) * sinphi)) * sp11
                    b(sint, smin) = K - gsg + (sp9 * ((kk2 * (sp5 - sp7) - (sp7 * gsg + sp5 * gsg2)) * sinphi + sp7 * g2) +
                        sp10 * ((kk2 * (sp6 - sp3) + (sp3 * gsg2 + sp6 * gsg)) * sinphi - sp6 * g2)) * sp11
                    b(smin, smax) = K - gsg + (sp9 * (sp6 - sp3) + sp10 * (sp5 - sp7)) * ((kk2 + gsg) * sinphi + g2) * sp11
                    b(smin, sint) = K - gsg + (sp9 * ((kk2 * (sp6 - sp3) - (sp6 * gsg2 + sp3 * gsg)) * sinphi + sp3 * g2) +
                        sp10 * ((kk2 * (sp5 - sp7) + (sp5 * gsg + sp7 * gsg2)) * sinphi - sp5 * g2)) * sp11
                    b(smin, smin) = K + gsg2 + (sp9 * ((kk2 * (sp6 - sp3) + (sp3 * gsg2 + sp6 * gsg)) * sinphi - sp6 * g2) +
                        sp10 * ((kk2 * (sp5 - sp7) - (sp5 * gsg2 + sp7 * gsg)) * sinphi + sp7 * g2)) * sp11

                Else

                    b(smax, smax) = K + gsg2 + (sp8 * ((kk2 * (sp7 - sp5) + (sp5 * gsg2 + sp7 * gsg)) * sinphi + sp7 * g2) +
                        sp9 * ((kk2 * (sp6 - sp3) + (sp3 * gsg2 + sp6 * gsg)) * sinphi + sp6 * g2)) * sp11
                    b(smax, sint) = K - gsg + (sp8 * ((kk2 * (sp7 - sp5) - (sp5 * gsg + sp7 * gsg2)) * sinphi - sp5 * g2) +
                        sp9 * ((kk2 * (sp6 - sp3) - (sp3 * gsg + sp6 * gsg2)) * sinphi - sp3 * g2)) * sp11
                    b(smax, smin) = K - gsg + (sp8 * (sp7 - sp5) + sp9 * (sp6 - sp3)) * ((kk2 + gsg) * sinphi - g2) * sp11
                    b(sint, smax) = K - gsg + (sp8 * ((kk2 * (sp3 - sp6) - (sp3 * gsg2 + sp6 * gsg)) * sinphi - sp6 * g2) +
                        sp9 * ((kk2 * (sp5 - sp7) - (sp5 * gsg2 + sp7 * gsg)) * sinphi - sp7 * g2)) * sp11
                    b(sint, sint) = K + gsg2 + (sp8 * ((kk2 * (sp3 - sp6) + (sp3 * gsg + sp6 * gsg2)) * sinphi + sp3 * g2) +
                        sp9 * ((kk2 * (sp5 - sp7) + (sp5 * gsg + sp7 * gsg2)) * sinphi + sp5 * g2)) * sp11
                    b(sint, smin) = K - gsg + (sp8 * (sp3 - sp6) + sp9 * (sp5 - sp7)) * ((kk2 + gsg) * sinphi - g2) * sp11
                    b(smin, smax) = K - gsg + sp10 * ((kk2 * (sp5 - sp7 - sp3 + sp6) + (sp3 - sp5) * gsg2 + (sp6 - sp7) * gsg) * sinphi + (sp6 - sp7) * g2) * sp11
                    b(smin, sint) = K - gsg + sp10 * ((kk2 * (sp5 - sp7 - sp3 + sp6) + (sp5 - sp3) * gsg + (sp7 - sp6) * gsg2) * sinphi + (sp5 - sp3) * g2) * sp11
                    b(smin, smin) = K + gsg2 + sp10 * (sp5 - sp7 - sp3 + sp6) * ((kk2 + gsg) * sinphi - g2) * sp11
                End If
            ElseIf state = 3 Then
                ' Apex Return


            End If

            If repeat Then

                For i As Integer = 0 To 2
                    For j As Integer = 0 To 2

                        Dn(i, j) = (b(0, 0) - b(0, 1)) * ConstantValues.FOID(i, j) +
               b(0, 1) * ConstantValues.SOPID(i) * ConstantValues.SOPID(j)
                    Next
                Next
            Else

                Dim dQds As Double = (sc(0) - sc(1)) / (sp(0) - sp(1))

                For i As Integer = 0 To 2
                    For j As Integer = 0 To 2

                        Dn(i, j) = dQds * (ConstantValues.FOID(i, j) -
                         eigproj(i, 0) * eigproj(j, 0) -
                         eigproj(i, 1) * eigproj(j, 1)) +
                      b(0, 0) * eigproj(i, 0) *
                      eigproj(j, 0) + b(0, 1) * eigproj(i, 0) * eigproj(j, 1) +
                      b(1, 0) * eigproj(i, 1) * eigproj(j, 0) + b(1, 1) * eigproj(i, 1) * eigproj(j, 1)


                    Next
                Next
            End If


        End If
    End Sub
    ''' <summary>
    ''' Principal-space version. de holds three principal strain increments and Sn receives three
    ''' principal stresses in the same slots. No directions are computed.
    ''' </summary>
    Public Overrides Sub CalculationSnPrinc(ByRef de() As Double, ByRef Sn() As Double)

        Dim trs() As Double

        trs = New Double(2) {}

        'Setting starting value for test for tensile corner
        'of closed smooth portion
        Dim a1 As Double = (1.0 - v) / (1.0 + v) / (1.0 - 2 * v) * E
        ' a1 = K + 4G/3 and a2 = K - 2G/3. Example: E = 100, v = 0.25 gives a1 = 120 and a2 = 40.
        Dim a2 As Double = v / (1.0 + v) / (1.0 - 2.0 * v) * E
        trs(0) = stot(0) + (a1 * de(0)) + (a2 * de(1)) + (a2 * de(2))
        trs(1) = stot(1) + (a2 * de(0)) + (a1 * de(1)) + (a2 * de(2))
        trs(2) = stot(2) + (a2 * de(0)) + (a2 * de(1)) + (a1 * de(2))

        Dim stest As Double = (trs(0) + trs(1) + trs(2)) / 3.0
        'Ordering the principal values of trs:
        Dim smax, smin As Integer
        Dim sint As Integer = 0

        smax = 0 : smin = 0
        Dim fp, fint As Double
        fp = trs(smax) : fint = trs(smin)
        For i As Integer = 1 To 2
            If trs(i) >= fp Then smax = i : fp = trs(smax)
            If trs(i) <= fint Then smin = i : fint = trs(smin)

        Next
        If smax <> 1 And smin <> 1 Then sint = 1
        If smax <> 2 And smin <> 2 Then sint = 2
        Dim fint2 As Double = trs(sint)

        ' test for yield

        Dim yield As Double = fp - fint + (fp + fint) * sinphi - 2 * cosphi * co
        Dim yieldtrial As Double = yield
        If co <> 0 Then yieldtrial = yield / Abs(co)

        'Calculation of plastic corrective terms
        If yieldtrial > tol Then


            ' for shear failure.
            Dim nu(2) As Double, nug, nug1, Kg As Double
            nug = 4 * G * (1 + (sinphi * sinpsi) / 3) + 4 * K * sinphi * sinpsi
            dg = yield / nug

            ' compute trial values to test validity of implicit assumption
            nu(0) = 2 * G * (1 + sinpsi / 3) + 2 * K * sinpsi
            nu(1) = (4 * G / 3 - 2 * K) * sinpsi
            nu(2) = 2 * G * (1 - sinpsi / 3) - 2 * K * sinpsi
            Dim sc(2), toll As Double
            sc(0) = fp - nu(0) * dg
            sc(1) = fint2 + nu(1) * dg
            sc(2) = fint + nu(2) * dg

            toll = Max(Max(Abs(sc(0)), Abs(sc(1))),
            Abs(sc(2))) * 0.000001


            'compute stresses and yield surface for validity
            If sc(0) + toll >= sc(1) And sc(1) + toll >= sc(2) Then
                '  no plastic corrective terms
                state = 1

            Else

                'Elastic && Yielded case but shear pattern aparently 
                'isn't working so try the non shear pattern 
                'Test whether return is onto yield surface of whether
                'yield surface is violated at s1=s2=s3...onto RHS of the 
                'yield surface...
                '

                Dim val As Double
                val = fp * (1 - sinpsi) - 2 * fint2 + fint * (1 + sinpsi)
                If val >= 0.0 Then
                    right = True
                Else
                    right = False
                End If


                Dim ret1, ret2, ret3 As Double
                dg = 0.0
                'compute vectors 
                If right Then
                    ret1 = fp - fint2 + (fp + fint2) * sinphi
                    ret3 = 2 * G * (1 + sinphi + sinpsi - sinphi * sinpsi / 3) + 4 * K * sinphi * sinpsi
                Else
                    ret1 = fint2 - fint + (fint2 + fint) * sinphi
                    ret3 = 2 * G * (1 - sinphi - sinpsi - sinphi * sinpsi / 3) + 4 * K * sinphi * sinpsi
                End If
                ret2 = ret1 - 2 * cosphi * co

                'compute dg and dgb (dgb is zero on direct return)
                Kg = 4 * G * (1 + sinphi * sinpsi / 3) + 4 * K * sinphi * sinpsi
                dg = (Kg / (Kg ^ 2 - ret3 ^ 2)) * yield - (ret3 / (Kg ^ 2 - ret3 ^ 2)) * ret2
                dgb = (-(ret3 / (Kg ^ 2 - ret3 ^ 2))) * yield + (Kg / (Kg ^ 2 - ret3 ^ 2)) * ret2

                'With the shear corrective terms dg and dgb found using 
                'neuwtonRaphson calculate the newStresses and test whether
                'still on yield surface.          
                If right Then

                    sc(0) = fp - (nu(0)) * (dg + dgb)
                    sc(1) = fint2 + nu(1) * dg + nu(2) * dgb
                    sc(2) = fint + nu(2) * dg + nu(1) * dgb
                Else

                    sc(0) = fp - nu(0) * dg + nu(1) * dgb
                    sc(1) = fint2 + nu(1) * dg - nu(0) * dgb
                    sc(2) = fint + nu(2) * (dg + dgb)
                End If
                toll = Max(Max(Abs(sc(0)), Abs(sc(1))), Abs(sc(2))) * 0.000001

                If sc(0) + toll >= sc(1) And sc(1) + toll >= sc(2) Then
                    state = 2
                Else

                    'Apex return - or both attempts at edge return have failed
                    'and apex return still done - could not be
                    'If sin(phi) or sin(psi) = 0 then we will get a div by zero error
                    If sinphi = 0 Then MsgBox("apex return not possible.")
                    If sinpsi = 0 Then MsgBox("apex return not possible.")
                    state = 3 'to force apex return


                    'Uses 3D return for all 3 principal strains
                    sc(0) = (cosphi / sinphi) * co
                    sc(1) = (cosphi / sinphi) * co
                    sc(2) = (cosphi / sinphi) * co
                    dg = (-(cosphi / sinphi) * co + stest) /
             K
                End If
            End If
            '
            'CUTOFF done with yield surface adjusted to current cutoff
            '
            If TensionCUTOFF Then
                If ((sc(0) + sc(1) + sc(2)) / 3 - Pt) <> 0 Then
                    Dim s, dgc As Double
                    Dim Kcut As Double
                    s = (fp + fint2 + fint) / 3
                    dg = (s - Pt) / 3 / K
                    Kcut = 3 * K
                    sc(0) = fp - (Kcut * dg)
                    sc(1) = fint2 - (Kcut * dg)
                    sc(2) = fint - (Kcut * dg)
                    yield = sc(0) - sc(2) + (sc(0) + sc(2)) * sinphi - 2 *
             cosphi * co
                    If yield > tol Then
                        sc(0) = fp - nu(0) * dg - Kcut * dgb
                        sc(1) = fint2 + nu(1) * dg - Kcut * dgb
                        sc(2) = fint + nu(2) * dg - Kcut * dgb
                        If sc(0) + toll >= sc(1) And sc(1) + toll >= sc(2) Then
                            If right Then
                                sc(0) = fp - nu(0) * (dg + dgb) - Kcut * dgc
                                sc(1) = fint2 + nu(1) * dg + nu(2) * dgb - Kcut * dgc
                                sc(2) = fint + nu(2) * dg + nu(1) * dgb - Kcut * dgc
                            Else

                                sc(0) = fp - nu(0) * dg + nu(1) * dgb - Kcut * dgc
                                sc(1) = fint2 + nu(1) * dg - nu(0) * dgb - Kcut * dgc
                                sc(2) = fint + nu(2) * (dg + dgb) - Kcut * dgc
                            End If
                        End If
                    End If
                End If
            End If

            s1Temp = sc(0)
            pftemp = (sc(0) + sc(1) + sc(2)) / 3

            '   4.  Reorder principal values (and their associated multipliers) if 
            '        necessary - ensure that s(0) is the largest principal stress to
            '       guarantee that the interation formula works;
            trs(smax) = sc(0) : trs(smin) = sc(2) : trs(sint) = sc(1)

            ' trs is written back by slot, so each principal stress returns to the position of its
            ' strain increment.
            Sn(0) = trs(0)
            Sn(1) = trs(1)
            Sn(2) = trs(2)


            stotTemp(0) = Sn(0)
            stotTemp(1) = Sn(1)
            stotTemp(2) = Sn(2)

            ' store plastic strain increment 
            ' end else from test for strength exceeded
            ' Compute the plastic strain
            ' ep = vector translation of dg * dQ/ds ...
            '  the code for the different dQ/ds can simply be
            ' generated from mTemp that is passed back from the 
            ' yield surface code
            etotTemp(0) = etot(0) + de(0)
            etotTemp(1) = etot(1) + de(1)
            ' Here index 2 is the third principal strain, so it is added in full, with no shear
            ' halving.
            etotTemp(2) = etot(2) + de(2)

            IsYielded = True

        Else

            s1Temp = fp

            pftemp = (fp + fint2 + fint) / 3

            state = 0
            Sn(0) = trs(0)
            Sn(1) = trs(1)
            Sn(2) = trs(2)


            stotTemp(0) = Sn(0)
            stotTemp(1) = Sn(1)
            stotTemp(2) = Sn(2)


            '
            ' Compute the plastic strain and check for further
            ' yielding
            ' set multiplier of strain surface normal to zero
            ' since there is no increment in plastic strain
            ' the elastic strain is computed from the spectral 
            ' components from the invariant of the strain increment
            ' - NB this will not be the solution if dg is not zero!
            ' plastic strain increment
            '
            etotTemp(0) = etot(0) + de(0)
            etotTemp(1) = etot(1) + de(1)
            etotTemp(2) = etot(2) + de(2)
            IsYielded = False
        End If

    End Sub
    ''' <summary>
    ''' Always the elastic principal matrix; state is not read. With E = 100 and v = 0.25, the
    ''' diagonal is 120 and the off-diagonal is 40.
    ''' </summary>
    Public Overrides Sub CalculationDnPrinc(ByRef Dn(,) As Double)
        Dim a1 As Double = (1.0 - v) / (1.0 + v) / (1.0 - 2 * v) * E
        Dim a2 As Double = v / (1.0 + v) / (1.0 - 2.0 * v) * E
        Dim a3 As Double = 1
        For i = 0 To 2
            For j = 0 To 2
                If i = j Then
                    Dn(i, j) = a1 / a3
                Else
                    Dn(i, j) = a2 / a3
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Commits the pending strain, stress, pore pressure, s1 and mean stress from the last stress
    ''' call.
    ''' </summary>
    Public Overrides Sub update()
        For i = 0 To 3
            etot(i) = etotTemp(i)
        Next

        For i = 0 To 3
            stot(i) = stotTemp(i)

        Next
        SexcessPore = SexcessPoreTemp

        s1f = s1Temp
        pf = pftemp

        ' pf is set first, so the next step's stiffness comes from the mean stress just committed.
        ' CalcE is passed pf, not s1f.
        E = CalcE(pf)
        G = E / 2.0 / (1.0 + v)
        K = E / 3.0 / (1.0 - 2.0 * v)
    End Sub

    Public Function CalcE(ByVal s1)


            Dim Eval, s1max As Double
            ' Compression is negative, so -s1 turns a compressive value into a positive
            ' confinement.
            s1max = Max(-s1, 0.1 * sref)
            ' Stiffness grows with confinement. With s1 = -200, sref = 100, co = 0, sinphi = 0.5
            ' and m = 0.5, the ratio is 200/100 = 2 and E = 1.414*Eref. The floor 0.1*sref keeps E
            ' positive under tension or zero stress. sinphi*sref + co*cosphi must not be zero.
            Eval = Eref * ((sinphi * s1max + co * cosphi) / (sinphi * sref + co * cosphi)) ^ m
        Return Eval
    End Function
    Public Function CopyMat() As Object
            ' The copy takes the current, possibly reduced, strength. It gets no stress or strain
            ' history, so it starts at E for zero stress.
            Dim copy As New ExponentialOpt(MATid, Eref, m, sref, Eurref, v, co, phi, psi, Kw)
            copy.fs = fs
            Return copy
    End Function


    ''' <summary>
    ''' Returns the committed array itself rather than a copy.
    ''' </summary>
    Public Overrides Function getStress()
            Return stot
        End Function
    Public Sub spec2D(ByVal sx As Double, ByVal sy As Double, ByVal sxy As Double, ByRef sp() As Double,
                  ByRef eigproj(,) As Double, ByRef repeat As Boolean)

            '	####################################################################
            '	#  spectral decomposition of a two-dimensional stress tensor       #
            '	#                                                                  #
            '	#	This subroutine computes the distinct eigenvalues and the     #
            '	#	corresponding eigenprojections of a tensor given by its       #
            '	#	components s11,s22,s12 associated with the ordinary           # 
            '	#	cartesian coordinate basis {e_x, e_y}.                        #
            '       ####################################################################


            Dim sm As Double = sx + sy
            ' Closed-form eigenvalues of the symmetric 2x2 tensor: (sx+sy)/2 ± sqrt((sx-sy)^2 + 4
            ' sxy^2)/2. sp(0) is never smaller than sp(1). Example: sx = 3, sy = 1, sxy = 1 gives
            ' sr = 2.828, sp = 3.414 and 0.586.
            Dim sd As Double = sx - sy
            Dim sr As Double = Sqrt(sd ^ 2 + 4 * sxy ^ 2)
            sp(0) = .5 * (sm + sr)
            sp(1) = .5 * (sm - sr)
            Dim eigendiff As Double = sp(0) - sp(1)
            Dim maxev As Double = Max(Abs(sp(0)), Abs(sp(1)))
            ' The gap is scaled by the larger magnitude, so the 1e-5 test below is relative. When
            ' both eigenvalues are zero the gap stays 0 and counts as repeated.
            If Not (maxev = 0) Then eigendiff = eigendiff / maxev

            ' Callers read repeat to pick the isotropic tangent form. They avoid dividing by the
            ' eigenvalue gap when it is this small.
            If eigendiff < 10 ^ -5 Then
                ' case of identical eigenvalues
                repeat = True
                Dim ten As DenseMatrix = New DenseMatrix(2, 2)
                ten(0, 0) = sx
                ten(0, 1) = sxy
                ten(1, 0) = sxy
                ten(1, 1) = sy
                Dim evdt = ten.Evd(Symmetricity.Symmetric)
                Dim mprojz = evdt.EigenVectors

                eigproj(0, 0) = mprojz(0, 0) ^ 2
                eigproj(1, 0) = mprojz(1, 0) ^ 2
                eigproj(2, 0) = mprojz(0, 0) * mprojz(1, 0)
                eigproj(0, 1) = mprojz(0, 1) ^ 2
                eigproj(1, 1) = mprojz(1, 1) ^ 2
                eigproj(2, 1) = mprojz(0, 1) * mprojz(1, 1)

            Else
                ' evaluation of spectral components for distinct eigenvalues
                'else assume eigenvalues are distinct
                repeat = False
                For j = 0 To 1
                    ' sp(0) + sp(1) = sm, so sr here becomes minus the other eigenvalue. t1 is
                    ' then 1/(sp(j) - other), which is why this branch needs distinct values. Each
                    ' column is (S - other*I)/(sp(j) - other), stored as [xx, yy, xy]. With the
                    ' example above, column 0 is 0.854, 0.146, 0.354. Rebuilding with 3.414*0.854
                    ' + 0.586*0.146 gives back sx = 3.
                    sr = sp(j) - sm
                    Dim t1 As Double = 1 / (sp(j) + sr)
                    eigproj(0, j) = t1 * (sx + sr)
                    eigproj(1, j) = t1 * (sy + sr)
                    eigproj(2, j) = t1 * sxy
                Next
            End If
        End Sub

    'matrix square-root by Newton's iteration ------------------------------------------------
    'this method is not used

    Public Sub numeric(N, A)
        Dim Id(N, N), X(N), Xi(N), Xu(N), s, su As Double
        For i = 0 To N
            For j = 0 To N
                Id(i, j) = 0.0
            Next j
            Id(i, i) = 1.0
        Next i
        For i = 0 To N
            X(i) = A(i, i)
            Xi(i) = X(i)
            Xu(i) = 0
        Next i
        For it = 1 To 50
            s = 0.0
            For i = 0 To N - 1
                For j = i + 1 To N
                    s = s + Abs(A(i, j))
                Next j
            Next i
            If s <= tol Then
                If it > 4 Then su = 2 * s / N ^ 2
                For i = 0 To N - 1
                    For j = i + 1 To N
                        G = 100 * Abs(A(i, j))
                    Next j
                Next i
            End If
        Next it
    End Sub
    ''' <summary>
    ''' state is only ever 0 to 3 in this class, so a yielded point reports 1 and an elastic one 0.
    ''' </summary>
    Public Overrides Function StateLocation()
        If IsYielded Then
            If state < 4 Then
                Return 1
            Else
                Return 2
            End If
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Return-maps a given stress and commits it straight into stot, pf, E, G and K, with no
    ''' pending copy and no call to update(). etot is not changed.
    ''' </summary>
    Public Overrides Sub imposeStressStatePlainStrain(ByRef Sxx As Double, ByRef Syy As Double,
                                                          ByRef Szz As Double, ByRef Sxy As Double)
        'the input is the trial stress for the current strain state calculated with an elastic model
        Dim trs() As Double

        Dim stest As Double

        trs = New Double(3) {}

        ' Arguments arrive as Sxx, Syy, Szz, Sxy but are stored as [xx, yy, xy, zz], the order
        ' used elsewhere in this class.
        trs(0) = Sxx
        trs(1) = Syy
        trs(2) = Sxy
        trs(3) = Szz

        stest = (Sxx + Syy + Szz) / 3.0


        sstr(0) = trs(0)
        sstr(1) = trs(1)
        sstr(2) = trs(2)
        sstr(3) = trs(3)
        'Calculating the principal values of trs (sp):
        Dim sp() As Double
        Dim eigproj As Double(,) = New Double(2, 1) {}
        Dim repeat As Boolean
        sp = New Double(2) {}

        spec2D(trs(0), trs(1), trs(2), sp, eigproj, repeat)
        sp(2) = trs(3)
        Dim smax, smin As Integer
        Dim sint As Integer = 0
        smax = 0 : smin = 0
        Dim fp, fint As Double
        fp = sp(smax) : fint = sp(smin)
        For i As Integer = 1 To 2
            If sp(i) >= fp Then smax = i : fp = sp(smax)
            If sp(i) <= fint Then smin = i : fint = sp(smin)
        Next
        If smax <> 1 And smin <> 1 Then
            sint = 1
        End If
        If smax <> 2 And smin <> 2 Then
            sint = 2
        End If
        Dim fint2 As Double
        fint2 = sp(sint)
        ' test for yield
        Dim yield As Double
        yield = fp - fint + (fp + fint) * sinphi - 2.0 * cosphi * co
        Dim yieldtrial As Double
        yieldtrial = yield
        If co <> 0 Then yieldtrial = yield / Abs(co)

        'Calculation of plastic corrective terms
        If yieldtrial > tol Then


            ' for shear failure.
            Dim nu(2) As Double, nug, nug1, Kg As Double
            nug = 4 * G * (1 + (sinphi * sinpsi) / 3) + 4 * K * sinphi * sinpsi
            dg = yield / nug

            ' compute trial values to test validity of implicit assumption
            nu(0) = 2 * G * (1 + sinpsi / 3) + 2 * K * sinpsi
            nu(1) = (4 * G / 3 - 2 * K) * sinpsi
            nu(2) = 2 * G * (1 - sinpsi / 3) - 2 * K * sinpsi
            Dim sc(2), toll As Double
            sc(0) = fp - nu(0) * dg
            sc(1) = fint2 + nu(1) * dg
            sc(2) = fint + nu(2) * dg

            toll = Max(Max(Abs(sc(0)), Abs(sc(1))),
            Abs(sc(2))) * 0.000001


            'compute stresses and yield surface for validity
            If sc(0) + toll >= sc(1) And sc(1) + toll >= sc(2) Then
                '  no plastic corrective terms
                state = 1

            Else

                'Elastic && Yielded case but shear pattern aparently 
                'isn't working so try the non shear pattern 
                'Test whether return is onto yield surface of whether
                'yield surface is violated at s1=s2=s3...onto RHS of the 
                'yield surface...
                '

                Dim val As Double
                val = fp * (1 - sinpsi) - 2 * fint2 + fint * (1 + sinpsi)
                If val >= 0.0 Then
                    right = True
                Else
                    right = False
                End If


                Dim ret1, ret2, ret3 As Double
                dg = 0.0
                'compute vectors 
                If right Then
                    ret1 = fp - fint2 + (fp + fint2) * sinphi
                    ret3 = 2 * G * (1 + sinphi + sinpsi - sinphi * sinpsi / 3) + 4 * K * sinphi * sinpsi
                Else
                    ret1 = fint2 - fint + (fint2 + fint) * sinphi
                    ret3 = 2 * G * (1 - sinphi - sinpsi - sinphi * sinpsi / 3) + 4 * K * sinphi * sinpsi
                End If
                ret2 = ret1 - 2 * cosphi * co

                'compute dg and dgb (dgb is zero on direct return)
                Kg = 4 * G * (1 + sinphi * sinpsi / 3) + 4 * K * sinphi * sinpsi
                dg = (Kg / (Kg ^ 2 - ret3 ^ 2)) * yield - (ret3 / (Kg ^ 2 - ret3 ^ 2)) * ret2
                dgb = (-(ret3 / (Kg ^ 2 - ret3 ^ 2))) * yield + (Kg / (Kg ^ 2 - ret3 ^ 2)) * ret2

                'With the shear corrective terms dg and dgb found using 
                'neuwtonRaphson calculate the newStresses and test whether
                'still on yield surface.          
                If right Then

                    sc(0) = fp - (nu(0)) * (dg + dgb)
                    sc(1) = fint2 + nu(1) * dg + nu(2) * dgb
                    sc(2) = fint + nu(2) * dg + nu(1) * dgb
                Else

                    sc(0) = fp - nu(0) * dg + nu(1) * dgb
                    sc(1) = fint2 + nu(1) * dg - nu(0) * dgb
                    sc(2) = fint + nu(2) * (dg + dgb)
                End If
                toll = Max(Max(Abs(sc(0)), Abs(sc(1))), Abs(sc(2))) * 0.000001

                If sc(0) + toll >= sc(1) And sc(1) + toll >= sc(2) Then
                    state = 2
                Else

                    'Apex return - or both attempts at edge return have failed
                    'and apex return still done - could not be
                    'If sin(phi) or sin(psi) = 0 then we will get a div by zero error
                    If sinphi = 0 Then MsgBox("apex return not possible.")
                    If sinpsi = 0 Then MsgBox("apex return not possible.")
                    state = 3 'to force apex return


                    'Uses 3D return for all 3 principal strains
                    sc(0) = (cosphi / sinphi) * co
                    sc(1) = (cosphi / sinphi) * co
                    sc(2) = (cosphi / sinphi) * co
                    dg = (-(cosphi / sinphi) * co + stest) /
             K
                End If
            End If
            '
            'CUTOFF done with yield surface adjusted to current cutoff
            '
            If TensionCUTOFF Then
                If ((sc(0) + sc(1) + sc(2)) / 3 - Pt) <> 0 Then
                    Dim s, dgc As Double
                    Dim Kcut As Double
                    s = (fp + fint2 + fint) / 3
                    dg = (s - Pt) / 3 / K
                    Kcut = 3 * K
                    sc(0) = fp - (Kcut * dg)
                    sc(1) = fint2 - (Kcut * dg)
                    sc(2) = fint - (Kcut * dg)
                    yield = sc(0) - sc(2) + (sc(0) + sc(2)) * sinphi - 2 *
             cosphi * co
                    If yield > tol Then
                        sc(0) = fp - nu(0) * dg - Kcut * dgb
                        sc(1) = fint2 + nu(1) * dg - Kcut * dgb
                        sc(2) = fint + nu(2) * dg - Kcut * dgb
                        If sc(0) + toll >= sc(1) And sc(1) + toll >= sc(2) Then
                            If right Then
                                sc(0) = fp - nu(0) * (dg + dgb) - Kcut * dgc
                                sc(1) = fint2 + nu(1) * dg + nu(2) * dgb - Kcut * dgc
                                sc(2) = fint + nu(2) * dg + nu(1) * dgb - Kcut * dgc
                            Else

                                sc(0) = fp - nu(0) * dg + nu(1) * dgb - Kcut * dgc
                                sc(1) = fint2 + nu(1) * dg - nu(0) * dgb - Kcut * dgc
                                sc(2) = fint + nu(2) * (dg + dgb) - Kcut * dgc
                            End If
                        End If
                    End If
                End If
            End If

            s1Temp = sc(0)
            pftemp = (sc(0) + sc(1) + sc(2)) / 3
            Dim pn As Double = (sc(0) + sc(1) + sc(2)) / 3.0

            '   4.  Reorder principal values (and their associated multipliers) if 
            '        necessary - ensure that s(0) is the largest principal stress to
            '       guarantee that the interation formula works;
            sp(smax) = sc(0) : sp(smin) = sc(2) : sp(sint) = sc(1)



            '    Construct the n+1 plastic stress in the global coordinate system.
            stot(0) = sp(0) * eigproj(0, 0) + sp(1) * eigproj(0, 1)
            stot(1) = sp(0) * eigproj(1, 0) + sp(1) * eigproj(1, 1)
            stot(2) = sp(0) * eigproj(2, 0) + sp(1) * eigproj(2, 1)
            stot(3) = sp(2)

            ' The return above used the G and K in place before this call. Stiffness is then
            ' recomputed from the new mean stress.
            SexcessPore = SexcessPoreTemp
            s1f = s1Temp
            pf = pftemp


            'update of strain dependent properties
            E = CalcE(pf)
            G = E / 2.0 / (1.0 + v)
            K = E / 3.0 / (1.0 - 2.0 * v)


            ' store plastic strain increment 
            ' end else from test for strength exceeded
            ' Compute the plastic strain
            ' ep = vector translation of dg * dQ/ds ...
            '  the code for the different dQ/ds can simply be
            ' generated from mTemp that is passed back from the 
            ' yield surface code

            IsYielded = True
        Else

            s1Temp = fp
            pftemp = (fp + fint2 + fint) / 3

            state = 0
            ' Below yield the given stress is kept unchanged.
            stot(0) = trs(0)
            stot(1) = trs(1)
            stot(2) = trs(2)
            stot(3) = trs(3)

            SexcessPore = SexcessPoreTemp
            s1f = s1Temp
            pf = pftemp


            'update of strain dependent properties
            E = CalcE(pf)
            G = E / 2.0 / (1.0 + v)
            K = E / 3.0 / (1.0 - 2.0 * v)
            '
            ' Compute the plastic strain and check for further
            ' yielding
            ' set multiplier of strain surface normal to zero
            ' since there is no increment in plastic strain
            ' the elastic strain is computed from the spectral 
            ' components from the invariant of the strain increment
            ' - NB this will not be the solution if dg is not zero!


            ' plastic strain increment
            '
            IsYielded = False
        End If
    End Sub
    Public Overrides Sub changeMaterialsStrength(ByRef FSnew As Double)

        ' Reduction is taken relative to the current fs, so successive calls stay relative to the
        ' unreduced strength. Example: co = 10, then FSnew = 1.5 gives 6.667, and a later FSnew =
        ' 2 gives 6.667*1.5/2 = 5, which is 10/2. FSnew must be nonzero.
        co = co * fs / FSnew
        ' Friction reduces through its tangent. tan 30° = 0.577 becomes 0.385 at FS 1.5, which
        ' gives phi ≈ 21.05°.
        phi = Atan(Tan(phi) * fs / FSnew)
        sinphi = Sin(phi)
        cosphi = Cos(phi)
        ' psi itself is left as it is; only its sine is refreshed.
        sinpsi = Sin(psi)
        fs = FSnew
    End Sub
End Class
