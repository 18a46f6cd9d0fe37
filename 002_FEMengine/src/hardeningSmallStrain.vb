' Stress update and tangent stiffness for a soil model with hyperbolic shear hardening bounded by
' Mohr–Coulomb, stiffness that depends on stress, and a small-strain shear modulus that degrades
' with a stored strain-history tensor. A stress call (CalculationSnPlaneStrain or
' CalculationSnPrinc) first gets the secant G from CalculationSmallStrainStiffness and builds an
' elastic trial. It then sorts the principal stresses and returns them to the hardening surface or
' to Mohr–Coulomb, recording the return type in state. The plane-strain tangent call must follow
' its stress call, since it reads G, K, state, sstr, strp and stotTemp from it. Results stay in
' the Temp fields until update() commits them and refreshes E50, Eur, G0 and Hccap from the stress
' pf.
Imports MathNet.Numerics.LinearAlgebra.Double
Imports MathNet.Numerics
Imports MathNet.Numerics.RootFinding
Imports System.Math
Imports MathNet.Numerics.LinearAlgebra


''' <summary>
''' Committed state is stot, etot, gp, HVec, GoverGmaxHistory and pf; a stress call writes its
''' stress, strain and history results only to the trial copies (stotTemp, etotTemp, gptemp,
''' HTempVec, GoverGmaxHistoryTemp, pftemp), so an iteration can be repeated from the same committed
''' values. imposeStressStatePlainStrain is the path that writes stot, pf and, when yielding, gp
''' directly.
''' </summary>
Public Class hardeningSmallStrain
    Inherits constitutiveLawOpt

    ''' <summary>
    ''' When True, returnhardening and returnMC show message boxes if a returned stress still
    ''' violates its surface or an apex return meets sinψ = 0.
    ''' </summary>
    Public unittest As Boolean = False

    Public ModelType As String = "Small Strain Hardening"

    ''' <summary>
    ''' Bulk and shear moduli of the current increment; CalculationSmallStrainStiffness sets them
    ''' from the strain history on every stress call, and the tangent methods read them afterwards.
    ''' </summary>
    Private K As Double
    Private G As Double
    ''' <summary>
    ''' Poisson's ratio from the vur argument; it fixes K/G, e.g. v = 0.2 gives K = 2G·1.2/(3·0.6) ≈
    ''' 1.33G.
    ''' </summary>
    Private v As Double
    Private co As Double
    ''' <summary>
    ''' psi and phi are angles in radians, since Sin and Cos are applied to them directly.
    ''' </summary>
    Private psi As Double
    Private phi As Double
    ''' <summary>
    ''' Yield threshold applied after the yield functions are divided by |co|, so it is relative to
    ''' cohesion when co ≠ 0 and absolute when co = 0.
    ''' </summary>
    Private tol As Double = 0.00000001

    ''' <summary>
    ''' Cached from phi and psi; ModifyStrengthOnlyVals and changeMaterialsStrength refresh them,
    ''' and the yield and return formulas read these rather than the angles.
    ''' </summary>
    Private sinphi As Double
    Private cosphi As Double
    Private sinpsi As Double


    ''' <summary>
    ''' Stress exponent in CalcE50, CalcEur, CalcG0 and CalcHccap.
    ''' </summary>
    Private m As Double
    ''' <summary>
    ''' Strength factor already folded into co and phi; changeMaterialsStrength rescales relative to
    ''' this value so reductions do not compound.
    ''' </summary>
    Private currentFS As Double = 1
    Private E50ref As Double
    ''' <summary>
    ''' Reference stress of the stiffness laws; the constructor replaces the default with sref.
    ''' </summary>
    Private sigmaref As Double = 100
    Private Eurref As Double
    ''' <summary>
    ''' Ratio qf/qa used by calcQa: the hyperbola's asymptote qa lies above the Mohr–Coulomb
    ''' deviator qf, e.g. qf = 200 gives qa ≈ 222.2.
    ''' </summary>
    Private Rf As Double = 0.9

    ''' <summary>
    ''' Plastic multipliers of the last return: dg for the smooth or first surface, dgb for the
    ''' second surface of a Mohr–Coulomb edge return.
    ''' </summary>
    Private dg As Double
    Private dgb As Double

    ''' <summary>
    ''' Return type of the last stress call: 0 elastic; returnhardening sets 1 smooth, 2 edge, 3
    ''' apex; returnMC sets 3 smooth, 4 edge, 5 apex. CalculationDnPlaneStrain and StateLocation
    ''' branch on it.
    ''' </summary>
    Private state As Integer
    ''' <summary>
    ''' Edge chosen by the last edge return: True when s2 is driven onto s3, False when s2 is driven
    ''' onto s1.
    ''' </summary>
    Private right As Boolean


    'constitutive relation CAP
    Private Mcap As Double
    ''' <summary>
    ''' Cap parameters: Mcap scales q in yieldingFunctionCAP, Hcap scales cap growth, and dcap = (3
    ''' + sinφ)/(3 − sinφ) weights the principal stresses in the cap deviator;
    ''' ModifyStrengthOnlyVals recomputes dcap when φ changes.
    ''' </summary>
    Private Hcap As Double
    Private dcap As Double

    ''' <summary>
    ''' G0ref is the small-strain shear modulus at the reference stress (CalcG0 gives exactly G0ref
    ''' at s1 = −sigmaref); Gamma07 sets the strain scale of the 0.385 hyperbola in
    ''' CalculationSmallStrainStiffness.
    ''' </summary>
    Private G0ref As Double
    Private Gamma07 As Double

    Private G0 As Double

    ''' <summary>
    ''' Elastic trial stress (xx, yy, xy, zz) of the last plane-strain stress call;
    ''' CalculationDnPlaneStrain converts it to strains to recover principal directions.
    ''' </summary>
    Private sstr(3) As Double
    ''' <summary>
    ''' Committed strains in the order xx, yy, xy, zz, with xy stored as tensor shear (half the
    ''' engineering value); the plane-strain path never changes zz.
    ''' </summary>
    Private etot(3) As Double
    ''' <summary>
    ''' Committed stresses in the same order, compression negative, as the Max(−s1, …) in the
    ''' stiffness laws assumes.
    ''' </summary>
    Private stot(3) As Double
    ''' <summary>
    ''' Sorted trial values s1 ≥ s2 ≥ s3 of the last plane-strain call, read by the state 1 tangent.
    ''' </summary>
    Private strp(2) As Double  'principal stresses
    ''' <summary>
    ''' Stress that drives E50, Eur, G0 and Hccap at the next update: the returned or trial s1, or
    ''' the mean stress when useS1dependency is False.
    ''' </summary>
    Private pf As Double
    ''' <summary>
    ''' Accumulated shear-hardening parameter subtracted in yieldingFunction; it changes only
    ''' through gptemp, set by returnhardening or imposeStressStatePlainStrain.
    ''' </summary>
    Private gp As Double
    ''' <summary>
    ''' Cap size used by yieldingFunctionCAP, SmoothCAP and the cap edge solvers; returnCAP writes
    ''' its update to pctemp.
    ''' </summary>
    Private pc As Double

    ''' <summary>
    ''' Current stress-dependent moduli: set at zero stress by the constructor and from pf by
    ''' update(). Hccap is the same power factor without a reference modulus.
    ''' </summary>
    Private Eur As Double
    Private E50 As Double
    Private Hccap As Double

    ''' <summary>
    ''' Smallest G/G0 committed so far; it starts at 1 and never rises, because each stress call
    ''' takes the Min with it before update() commits.
    ''' </summary>
    Private GoverGmaxHistory As Double = 1
    ''' <summary>
    ''' Strain-history tensor of the small-strain law, components xx, yy, zz, xy, yz, zx in slots 0
    ''' to 5.
    ''' </summary>
    Private HVec(6) As Double

    ''' <summary>
    ''' Last plane-strain increment; imposeStressStatePlainStrain clears it.
    ''' </summary>
    Private Lastde(2) As Double

    ''' <summary>
    ''' Trial results of the last stress call, copied to the committed fields by update().
    ''' </summary>
    Private etotTemp(3) As Double
    Private stotTemp(3) As Double
    Private gptemp As Double
    Private pctemp As Double
    Private pftemp As Double

    ''' <summary>
    ''' True makes stiffness follow s1, the algebraically largest principal stress, which with
    ''' compression negative is the least compressive one.
    ''' </summary>
    Private useS1dependency As Boolean = True

    ''' <summary>
    ''' Clone hands back a copy, so edits by the caller leave etot unchanged.
    ''' </summary>
    Public Function getetot()
        Return etot.Clone()
    End Function

    ''' <summary>
    ''' G0ref and g07 are ByRef but only read. Stiffnesses start at zero stress, where the laws
    ''' clamp −s1 to 0.1·sref: with c = 0, sinφ = 0.5, sref = 100 and m = 0.5 the factor is
    ''' (0.5·10/(0.5·100))^0.5 ≈ 0.316.
    ''' </summary>
    Public Sub New(ByVal MATid, ByVal E50ref, ByVal Eurref, ByRef G0ref, ByRef g07, ByVal m, ByVal sref, ByVal vur, ByVal co, ByVal phi, ByVal psi, ByVal Kw)

        Me.Kw = Kw

        Me.MATid = MATid
        Me.co = co
        Me.m = m
        Me.E50ref = E50ref
        Me.Eurref = Eurref
        Me.v = vur
        Me.psi = psi
        Me.phi = phi
        Me.sigmaref = sref

        Me.sinphi = sin(phi)
        Me.cosphi = cos(phi)
        Me.sinpsi = sin(psi)

        Me.Mcap = 1.727
        Me.Hcap = 55967
        Me.dcap = (3 + sinphi) / (3 - sinphi)

        Me.G0ref = G0ref
        Me.Gamma07 = g07
        ' The Calc functions read sinphi, cosphi, co, m and sigmaref, so these calls must come
        ' after those assignments.
        Me.E50 = CalcE50(0)
        Me.Eur = CalcEur(0)



        Me.G0 = CalcG0(0)
        Me.Hccap = CalcHccap(0)
    End Sub

    Private HTempVec(6) As Double
    ''' <summary>
    ''' Initialised from GoverGmaxHistory, which is declared earlier and so already holds 1.
    ''' </summary>
    Private GoverGmaxHistoryTemp As Double = GoverGmaxHistory

    ''' <summary>
    ''' Replaces c, φ and ψ outright, leaves currentFS alone and also refreshes dcap; E50, Eur and
    ''' G0 keep their values until the next update().
    ''' </summary>
    Public Overrides Sub ModifyStrengthOnlyVals(ByVal cN As Double, ByVal phiN As Double, ByVal psiN As Double)
        Me.co = cN
        Me.psi = psiN
        Me.phi = phiN
        Me.sinphi = sin(phi)
        Me.cosphi = cos(phi)
        Me.sinpsi = sin(psi)
        Me.dcap = (3 + sinphi) / (3 - sinphi)
    End Sub
    ''' <summary>
    ''' de holds dεxx, dεyy and the engineering shear dγxy, with εzz held at zero; Sn comes back as
    ''' xx, yy, xy, zz. Stress, strain, gp and history results go only to trial fields until
    ''' update().
    ''' </summary>
    Public Overrides Sub CalculationSnPlaneStrain(ByRef de() As Double, ByRef Sn() As Double)


        ' Six-component increment for the small-strain law: shear in slot 3, out-of-plane terms
        ' zero.
        Dim deai(5) As Double
        deai(0) = de(0)
        deai(1) = de(1)
        deai(2) = 0
        deai(3) = de(2)
        deai(4) = 0
        deai(5) = 0

        ' Sets G and K from the strain history and writes the new history to HTempVec.
        Me.G = Me.CalculationSmallStrainStiffness(deai, Me.G0)
        ' Keeps the lowest G/G0 reached, taken from the accepted history on every trial.
        GoverGmaxHistoryTemp = Min(Me.G / Me.G0, GoverGmaxHistory)

        Me.K = 2 * G * (1 + v) / 3 / (1 - 2 * v)

        Lastde(0) = de(0)
        Lastde(1) = de(1)
        Lastde(2) = de(2)

        'trial stresses
        Dim depart As Double
        Dim dep As Double
        ' With εzz = 0 the volumetric strain is dεxx + dεyy; dep is the mean-stress change K·dεv.
        depart = (de(0) + de(1))
        dep = Me.K * depart

        Dim detr(3) As Double
        ' Deviatoric increment: normal parts minus εv/3, tensor shear dγxy/2, and zz = −εv/3
        ' because εzz is zero.
        detr(0) = de(0) - depart / 3
        detr(1) = de(1) - depart / 3
        detr(2) = de(2) / 2
        detr(3) = -depart / 3 'external strains

        Dim stotr(3) As Double
        ' Trial = committed stress + 2G·deviatoric + K·εv on the normal parts; e.g. G = 100, K =
        ' 133, dεxx = 0.001, dεyy = 0 gives σxx += 200·0.000667 + 0.133 = 0.267 and σzz +=
        ' 200·(−0.000333) + 0.133 = 0.067.
        stotr(0) = stot(0) + 2 * G * detr(0) + dep
        stotr(1) = stot(1) + 2 * G * detr(1) + dep
        stotr(2) = stot(2) + 2 * G * detr(2)
        stotr(3) = stot(3) + 2 * G * detr(3) + dep

        ' Kept for CalculationDnPlaneStrain, which rebuilds principal directions from this trial
        ' stress.
        Me.sstr(0) = stotr(0)
        Me.sstr(1) = stotr(1)
        Me.sstr(2) = stotr(2)
        Me.sstr(3) = stotr(3)


        'find principal stresses and directions
        Dim sp(2) As Double
        Dim ortproj(2, 1) As Double
        Dim rep As Boolean

        ' In-plane principal values come back as sp(0) ≥ sp(1) with their projectors in ortproj
        ' (rows xx, yy, xy); σzz is already principal and goes in sp(2).
        spec2D(stotr(0), stotr(1), stotr(2), sp, ortproj, rep)
        sp(2) = stotr(3)

        'dilatancy
        Dim ii As Integer
        Dim jj As Integer
        Dim mm As Integer
        Dim s1tr As Double
        Dim s2tr As Double
        Dim s3tr As Double

        ' ii, jj and mm are the slots of the largest, smallest and middle trial values; the
        ' returns work on s1tr ≥ s2tr ≥ s3tr.
        findPrincCoordinates(ii, jj, mm, s1tr, s2tr, s3tr, sp)
        strp(0) = s1tr
        strp(1) = s2tr
        strp(2) = s3tr
        Dim psim As Double
        Dim stp(2) As Double
        ' Mobilised dilatancy is taken from the committed stress, not the trial: the larger and
        ' smaller of the in-plane principal values and σzz.
        spec2D(stot(0), stot(1), stot(2), stp, New Double(2, 1) {}, New Boolean)
        psim = calculateDilatancyAngle(Max(stp(0), stot(3)), Min(stp(1), stot(3)))

        Dim shi As Double
        ' Scales gp growth in returnhardening by (G/G0 history · G0/Gur)^(1 + Eur/(2·E50)); e.g.
        ' history 1, G0 = 3·Gur and Eur = 3·E50 give 3^2.5 ≈ 15.6.
        shi = Pow(GoverGmaxHistory * G0 / (Eur / 2 / (1 + v)), 1 + Eur / (2 * E50))
        Dim s1 As Double
        Dim s2 As Double
        Dim s3 As Double
        ' Hardening surface first; if its return fails or lands outside Mohr–Coulomb, returnMC
        ' redoes the return from the same trial. VB's Or evaluates isYieldingMC even after a
        ' failed return, but the branch then goes to returnMC either way.
        If isYieldingHardening(s1tr, s2tr, s3tr, gp) Then 'yielding
            If Not returnhardening(s1tr, s2tr, s3tr, s1, s2, s3, psim, dep, shi) Or isYieldingMC(s1, s3) Then
                ' returnMC resets gptemp to gp, so this path records no hardening.
                returnMC(s1tr, s2tr, s3tr, s1, s2, s3, dep)

                Me.IsYielded = True
            Else
                Me.IsYielded = True
            End If
        ElseIf isYieldingMC(s1tr, s3tr) Then 'yielding
            ' Inside the hardening surface but beyond Mohr–Coulomb.
            returnMC(s1tr, s2tr, s3tr, s1, s2, s3, dep)
            Me.IsYielded = True

        Else 'elastic
            Me.state = 0
            ' Keeps gp unchanged through update().
            Me.gptemp = Me.gp
            Me.IsYielded = False
        End If
        Dim pn As Double
        If Me.IsYielded Then

            pn = (s1 + s2 + s3) / 3
            ' s1 is the returned largest principal stress.
            If useS1dependency = True Then
                pftemp = s1
            Else
                pftemp = (s1 + s2 + s3) / 3
            End If

            ' Returned values go back into the trial's slots, so the trial principal directions
            ' are kept.
            sp(ii) = s1
            sp(jj) = s3
            sp(mm) = s2

            ' Rotates back: each in-plane component is sp(0)·E0 + sp(1)·E1 with the projectors
            ' from spec2D; σzz is sp(2).
            Sn(0) = sp(0) * ortproj(0, 0) + sp(1) * ortproj(0, 1)
            Sn(1) = sp(0) * ortproj(1, 0) + sp(1) * ortproj(1, 1)
            Sn(2) = sp(0) * ortproj(2, 0) + sp(1) * ortproj(2, 1)
            Sn(3) = sp(2)

            stotTemp(0) = Sn(0)
            stotTemp(1) = Sn(1)
            stotTemp(2) = Sn(2)
            stotTemp(3) = Sn(3)
            etotTemp(0) = etot(0) + de(0)
            etotTemp(1) = etot(1) + de(1)
            ' Shear is stored as tensor shear, hence dγxy/2; εzz stays as committed.
            etotTemp(2) = etot(2) + de(2) / 2
            etotTemp(3) = etot(3)


        Else
            If useS1dependency = True Then
                ' The elastic branch also refreshes pftemp, so after update() stiffness follows
                ' the trial stress.
                pftemp = s1tr
            Else
                pftemp = (s1tr + s2tr + s3tr) / 3
            End If
            Me.state = 0
            Sn(0) = stotr(0)
            Sn(1) = stotr(1)
            Sn(2) = stotr(2)
            Sn(3) = stotr(3)

            stotTemp(0) = Sn(0)
            stotTemp(1) = Sn(1)
            stotTemp(2) = Sn(2)
            stotTemp(3) = Sn(3)
            etotTemp(0) = etot(0) + de(0)
            etotTemp(1) = etot(1) + de(1)
            etotTemp(2) = etot(2) + de(2) / 2
            etotTemp(3) = etot(3)


        End If

    End Sub
    ''' <summary>
    ''' Isotropic elastic 3×3 matrix for xx, yy, xy from the G and K of the last stress call: 2G
    ''' times the deviatoric projector plus K times the identity-vector product.
    ''' </summary>
    Public Overrides Sub CalculationDnPlaneStrainElastic(ByRef Dn(,) As Double)

        For ii = 0 To 2
            For jj = 0 To 2
                Dn(ii, jj) = 2 * G * ConstantValues.DEVPRJ(ii, jj) + K * ConstantValues.SOPID(ii) * ConstantValues.SOPID(jj)
            Next
        Next

    End Sub
    ''' <summary>
    ''' Tangent for the last plane-strain stress call: state selects a principal-space matrix De,
    ''' which is then rotated to xx, yy, xy. num softens the state 2 case, and state 5 (Mohr–Coulomb
    ''' apex) leaves De at zero.
    ''' </summary>
    Public Overrides Sub CalculationDnPlaneStrain(ByRef Dn(,) As Double)
        Dim num As Double = 1.2
        If Me.state = 0 Then 'elastic


            For ii = 0 To 2
                For jj = 0 To 2
                    Dn(ii, jj) = 2 * G * ConstantValues.DEVPRJ(ii, jj) + K * ConstantValues.SOPID(ii) * ConstantValues.SOPID(jj)
                Next
            Next
        Else


            Dim De(2, 2) As Double 'elastoplastic tangent matrix
            Dim mmi As Double 'coefficient

            'elastoplastic tangent in principal strain
            Dim mG4 As Double = 2 * G
            Dim mG3 As Double = 4 * G
            Dim mGK2 As Double = 2 * K
            Dim mmi1 As Double = 2 * cosphi
            Dim mGK31 As Double = 2 * G / 3
            Dim mGK32 As Double = 4 * G / 3


            'calculation eth in the case of hybrid yield surfaces
            Dim spt(2) As Double
            Dim sp(2) As Double
            Dim ortproj(2, 1) As Double
            Dim repeat As Boolean
            Dim str_temp(3) As Double

            ' Elastic strains of the trial stress through Eur and v, giving the principal
            ' directions ortproj and principal strains sp for the rotation below.
            str_temp(0) = (sstr(0) - sstr(1) * v - sstr(3) * v) / Eur
            str_temp(1) = (sstr(1) - sstr(0) * v - sstr(3) * v) / Eur
            str_temp(2) = (1 + v) * sstr(2) / Eur
            str_temp(3) = (sstr(3) - sstr(0) * v - sstr(1) * v) / Eur

            spec2D(str_temp(0), str_temp(1), str_temp(2), sp, ortproj, repeat)
            sp(2) = str_temp(3)

            ' Returned stress projected on those directions; the factor 2 counts both xy and yx
            ' terms of the contraction.
            spt(0) = stotTemp(0) * ortproj(0, 0) + stotTemp(1) * ortproj(1, 0) + 2 * stotTemp(2) * ortproj(2, 0)
            spt(1) = stotTemp(0) * ortproj(0, 1) + stotTemp(1) * ortproj(1, 1) + 2 * stotTemp(2) * ortproj(2, 1)
            spt(2) = stotTemp(3)

            ' kk, ik and hh are the slots of the largest, middle and smallest projected stress,
            ' chosen as in findPrincCoordinates, so De rows follow s1, s2, s3.
            Dim kk, hh As Integer
            Dim ik As Integer = 0
            kk = 0
            hh = 0
            Dim maxS As Double = spt(kk)
            Dim minS As Double = spt(hh)
            For i = 1 To 2
                If spt(i) >= maxS Then
                    kk = i
                    maxS = spt(kk)
                End If
                If spt(i) <= minS Then
                    hh = i
                    minS = spt(hh)
                End If
            Next
            If kk <> 1 And hh <> 1 Then
                ik = 1
            End If
            If kk <> 2 And hh <> 2 Then
                ik = 2
            End If

            ' Mohr–Coulomb edge: closed-form two-surface tangent. a11..a22 is minus the 2×2 system
            ' that returnMC solves for dg and dgb (tmGK equals its betta2 and an1 its bettar), mmi
            ' is the inverse determinant, and c1..c3 are the elastic flow components.
            If Me.state = 4 Then 'apex
                Dim tm As Double
                Dim tmGK As Double
                Dim an1 As Double
                Dim a11 As Double, a12 As Double, a21 As Double, a22 As Double
                Dim c1, c2, c3 As Double
                tm = sinphi * sinpsi

                tmGK = mG3 * (1 + (1 / 3) * tm) + 4 * K * tm

                ' The right edge couples the main surface to the one where s2 and s3 swap roles;
                ' the left edge flips the signs of the sinφ and sinψ terms.
                If Me.right = True Then
                    an1 = mG4 * (1 + sinphi + sinpsi - (1 / 3) * tm) + 4 * K * tm
                Else
                    an1 = mG4 * (1 - sinphi - sinpsi - (1 / 3) * tm) + 4 * K * tm
                End If

                a11 = -tmGK
                a12 = -an1
                a21 = -an1
                a22 = -tmGK
                c1 = mG4 * (1 + (1 / 3) * sinpsi) + mGK2 * sinpsi
                c2 = (mGK32 - mGK2) * sinpsi
                c3 = mG4 * (1 - (1 / 3) * sinpsi) - mGK2 * sinpsi
                mmi = 1 / (a11 * a22 - a12 * a21)

                If Me.right = True Then 'apex on the right
                    De(kk, kk) = K + mGK32 + c1 * (-a12 + a22 + a11 - a21) * (mG4 + (mGK2 + mGK31) * sinphi) * mmi
                    De(kk, ik) = K - mGK31 + c1 * (mG4 * (a12 - a11) + ((-a12 + a22 + a11 - a21) * (mGK2 + mGK31) + (a21 - a22) * mG4) * sinphi) * mmi
                    De(kk, hh) = K - mGK31 + c1 * (mG4 * (a21 - a22) + ((-a12 + a22 + a11 - a21) * (mGK2 + mGK31) + (a12 - a11) * mG4) * sinphi) * mmi
                    De(ik, kk) = K - mGK31 + (c2 * (a12 - a22) + c3 * (a21 - a11)) * (mG4 + (mGK2 + mGK31) * sinphi) * mmi
                    De(ik, ik) = K + mGK32 + (c2 * ((mGK2 * (a12 - a22) + (a12 * mGK31 + a22 * mGK32)) * sinphi - a12 * mG4) + c3 * (a11 * mG4 + (mGK2 * (a21 - a11) - (a11 * mGK31 + a21 * mGK32)) * sinphi)) * mmi
                    De(ik, hh) = K - mGK31 + (c2 * ((mGK2 * (a12 - a22) - (a22 * mGK31 + a12 * mGK32)) * sinphi + a22 * mG4) + c3 * ((mGK2 * (a21 - a11) + (a11 * mGK32 + a21 * mGK31)) * sinphi - a21 * mG4)) * mmi
                    De(hh, kk) = K - mGK31 + (c2 * (a21 - a11) + c3 * (a12 - a22)) * ((mGK2 + mGK31) * sinphi + mG4) * mmi
                    De(hh, ik) = K - mGK31 + (c2 * ((mGK2 * (a21 - a11) - (a21 * mGK32 + a11 * mGK31)) * sinphi + a11 * mG4) + c3 * ((mGK2 * (a12 - a22) + (a12 * mGK31 + a22 * mGK32)) * sinphi - a12 * mG4)) * mmi
                    De(hh, hh) = K + mGK32 + (c2 * ((mGK2 * (a21 - a11) + (a11 * mGK32 + a21 * mGK31)) * sinphi - a21 * mG4) + c3 * ((mGK2 * (a12 - a22) - (a12 * mGK32 + a22 * mGK31)) * sinphi + a22 * mG4)) * mmi

                Else 'apex on the left of the n_theta cone.
                    De(kk, kk) = K + mGK32 + (c1 * ((mGK2 * (a22 - a12) + (a12 * mGK32 + a22 * mGK31)) * sinphi + a22 * mG4) + c2 * ((mGK2 * (a21 - a11) + (a11 * mGK32 + a21 * mGK31)) * sinphi + a21 * mG4)) * mmi
                    De(kk, ik) = K - mGK31 + (c1 * ((mGK2 * (a22 - a12) - (a12 * mGK31 + a22 * mGK32)) * sinphi - a12 * mG4) + c2 * ((mGK2 * (a21 - a11) - (a11 * mGK31 + a21 * mGK32)) * sinphi - a11 * mG4)) * mmi
                    De(kk, hh) = K - mGK31 + (c1 * (a22 - a12) + c2 * (a21 - a11)) * ((mGK2 + mGK31) * sinphi - mG4) * mmi
                    De(ik, kk) = K - mGK31 + (c1 * ((mGK2 * (a11 - a21) - (a11 * mGK32 + a21 * mGK31)) * sinphi - a21 * mG4) + c2 * ((mGK2 * (a12 - a22) - (a12 * mGK32 + a22 * mGK31)) * sinphi - a22 * mG4)) * mmi
                    De(ik, ik) = K + mGK32 + (c1 * ((mGK2 * (a11 - a21) + (a11 * mGK31 + a21 * mGK32)) * sinphi + a11 * mG4) + c2 * ((mGK2 * (a12 - a22) + (a12 * mGK31 + a22 * mGK32)) * sinphi + a12 * mG4)) * mmi
                    De(ik, hh) = K - mGK31 + (c1 * (a11 - a21) + c2 * (a12 - a22)) * ((mGK2 + mGK31) * sinphi - mG4) * mmi
                    De(hh, kk) = K - mGK31 + c3 * ((mGK2 * (a12 - a22 - a11 + a21) + (a11 - a12) * mGK32 + (a21 - a22) * mGK31) * sinphi + (a21 - a22) * mG4) * mmi
                    De(hh, ik) = K - mGK31 + c3 * ((mGK2 * (a12 - a22 - a11 + a21) + (a12 - a11) * mGK31 + (a22 - a21) * mGK32) * sinphi + (a12 - a11) * mG4) * mmi
                    De(hh, hh) = K + mGK32 + c3 * (a12 - a22 - a11 + a21) * ((mGK2 + mGK31) * sinphi - mG4) * mmi
                End If
            ElseIf Me.state = 5 Then

            ElseIf Me.state = 1 Then  'edge of the smooth regime on the left
                ' Hardening smooth return: De is built column by column by forward differences.
                ' Each column perturbs one principal strain by del, adds the matching elastic
                ' column to strp and re-solves a SmoothSH-type quadratic, here with the material
                ' sinψ and eep2 = −2(1 + sinψ) as the gp slope.
                Dim del As Double = 0.0000000001

                ' Stress change per unit multiplier: s1 falls by AI·dl, while s2 and s3 change by
                ' b1·dl and C1·dl, as c1..c3 in returnMC.
                Dim AI As Double = 2 * G * (1 + sinpsi / 3) + 2 * K * sinpsi
                Dim b1 As Double = (4 * G / 3 - 2 * K) * sinpsi
                Dim C1 As Double = 2 * G * (1 - sinpsi / 3) - 2 * K * sinpsi
                ' qa is ep1 + dep1·dl, and q = s1 − s3 is dsg1 + dep2·dl with dep2 = −(AI + C1).
                Dim ep1 As Double = 2 / (1 - sinphi) / Rf * (-strp(0) * sinphi + co * cosphi)
                Dim dep1 As Double = 2 * sinphi / (1 - sinphi) / Rf * AI
                Dim dsg1 As Double = strp(0) - strp(2)
                Dim dep2 As Double = -(AI + C1)
                Dim eep2 As Double = -2 * (1 + sinpsi)
                Dim dg0 As Double = -gp

                Dim a1s As Double = ep1 * dsg1 / E50 + dg0 * (ep1 - dsg1) - 2 / Eur * dsg1 * (ep1 - dsg1)
                Dim b1s As Double = (ep1 * dep2 + dep1 * dsg1) / E50 + dg0 * (dep1 - dep2) + eep2 * (ep1 - dsg1) - 2 / Eur * (dsg1 * (dep1 - dep2) + dep2 * (ep1 - dsg1))
                Dim c1s As Double = (dep1 * dep2) / E50 + eep2 * (dep1 - dep2) - 2 / Eur * dep2 * (dep1 - dep2)
                ' Scales the quadratic so its x² coefficient is 100; the roots stay the same.
                Dim div As Double = c1s / 100
                c1s /= div
                b1s /= div
                a1s /= div
                Dim square As Double = Pow(b1s, 2) - 4 * c1s * a1s
                ' Takes the larger root, whereas SmoothSH prefers the smaller one when both are
                ' positive.
                Dim dl1 As Double = Max((-b1s + Sqrt(square)) / (2 * c1s), (-b1s - Sqrt(square)) / (2 * c1s))

                'left derivative
                Dim epl As Double = strp(0) - AI * dl1
                ' Returned stresses at the unperturbed trial; every column below is a difference
                ' against these.
                Dim epm As Double = strp(1) + b1 * dl1
                Dim epr As Double = strp(2) + C1 * dl1

                'center derivative
                Dim secondterm As Double = strp(0) + del * (K + 4 / 3 * G)
                ' First column: the strain along s1 is perturbed, so s1 gets (K + 4G/3)·del and
                ' the other two (K − 2G/3)·del.
                Dim secondtermT As Double = strp(1) + del * (K - 2 / 3 * G)
                Dim secondtermB As Double = strp(2) + del * (K - 2 / 3 * G)
                ep1 = 2 / (1 - sinphi) / Rf * (-secondterm * sinphi + co * cosphi)
                dsg1 = secondterm - secondtermB
                a1s = ep1 * dsg1 / E50 + dg0 * (ep1 - dsg1) - 2 / Eur * dsg1 * (ep1 - dsg1)
                b1s = (ep1 * dep2 + dep1 * dsg1) / E50 + dg0 * (dep1 - dep2) + eep2 * (ep1 - dsg1) - 2 / Eur * (dsg1 * (dep1 - dep2) + dep2 * (ep1 - dsg1))
                c1s = (dep1 * dep2) / E50 + eep2 * (dep1 - dep2) - 2 / Eur * dep2 * (dep1 - dep2)
                div = c1s / 100
                c1s /= div
                b1s /= div
                a1s /= div
                square = Pow(b1s, 2) - 4 * c1s * a1s
                dl1 = Max((-b1s + Sqrt(square)) / (2 * c1s), (-b1s - Sqrt(square)) / (2 * c1s))

                Dim epldm As Double = secondterm - AI * dl1
                Dim epmdm As Double = secondtermT + b1 * dl1
                Dim eprdm As Double = secondtermB + C1 * dl1
                ' Column kk: change of the three returned stresses per unit s1 strain.
                De(kk, kk) = (epldm - epl) / del
                De(ik, kk) = (epmdm - epm) / del
                De(hh, kk) = (eprdm - epr) / del
                'right derivative
                secondterm = strp(0) + del * (K - 2 / 3 * G)
                ' Second column perturbs the strain along s2.
                secondtermT = strp(1) + del * (K + 4 / 3 * G)
                secondtermB = strp(2) + del * (K - 2 / 3 * G)
                ep1 = 2 / (1 - sinphi) / Rf * (-secondterm * sinphi + co * cosphi)
                dsg1 = secondterm - secondtermB
                a1s = ep1 * dsg1 / E50 + dg0 * (ep1 - dsg1) - 2 / Eur * dsg1 * (ep1 - dsg1)
                b1s = (ep1 * dep2 + dep1 * dsg1) / E50 + dg0 * (dep1 - dep2) + eep2 * (ep1 - dsg1) - 2 / Eur * (dsg1 * (dep1 - dep2) + dep2 * (ep1 - dsg1))
                c1s = (dep1 * dep2) / E50 + eep2 * (dep1 - dep2) - 2 / Eur * dep2 * (dep1 - dep2)
                div = c1s / 100
                c1s /= div
                b1s /= div
                a1s /= div
                square = Pow(b1s, 2) - 4 * c1s * a1s
                dl1 = Max((-b1s + Sqrt(square)) / (2 * c1s), (-b1s - Sqrt(square)) / (2 * c1s))

                epldm = secondterm - AI * dl1
                epmdm = secondtermT + b1 * dl1
                eprdm = secondtermB + C1 * dl1

                De(kk, ik) = (epldm - epl) / del
                De(ik, ik) = (epmdm - epm) / del
                De(hh, ik) = (eprdm - epr) / del

                ' Third column perturbs the strain along s3.
                secondterm = strp(0) + del * (K - 2 / 3 * G)
                secondtermT = strp(1) + del * (K - 2 / 3 * G)
                secondtermB = strp(2) + del * (K + 4 / 3 * G)
                ep1 = 2 / (1 - sinphi) / Rf * (-secondterm * sinphi + co * cosphi)
                dsg1 = secondterm - secondtermB
                a1s = ep1 * dsg1 / E50 + dg0 * (ep1 - dsg1) - 2 / Eur * dsg1 * (ep1 - dsg1)
                b1s = (ep1 * dep2 + dep1 * dsg1) / E50 + dg0 * (dep1 - dep2) + eep2 * (ep1 - dsg1) - 2 / Eur * (dsg1 * (dep1 - dep2) + dep2 * (ep1 - dsg1))
                c1s = (dep1 * dep2) / E50 + eep2 * (dep1 - dep2) - 2 / Eur * dep2 * (dep1 - dep2)
                div = c1s / 100
                c1s /= div
                b1s /= div
                a1s /= div
                square = Pow(b1s, 2) - 4 * c1s * a1s
                dl1 = Max((-b1s + Sqrt(square)) / (2 * c1s), (-b1s - Sqrt(square)) / (2 * c1s))

                epldm = secondterm - AI * dl1
                epmdm = secondtermT + b1 * dl1
                eprdm = secondtermB + C1 * dl1
                De(kk, hh) = (epldm - epl) / del
                De(ik, hh) = (epmdm - epm) / del
                De(hh, hh) = (eprdm - epr) / del
            ElseIf Me.state = 2 Then
                For i = 0 To 2
                    For j = 0 To 2
                        Dn(i, j) = (2 * G * ConstantValues.DEVPRJ(i, j) + K * ConstantValues.SOPID(i) * ConstantValues.SOPID(j)) / num
                    Next
                Next
                Exit Sub
            ElseIf Me.state = 3 Then
                ' Mohr–Coulomb smooth return, which is also the code returnhardening gives its
                ' apex: elastic principal matrix plus a rank-one correction. A1 = −tmGK is minus
                ' the denominator of returnMC's first dg, and b1..b3 are returnMC's c1, c2, c3
                ' divided by A1.
                Dim tm As Double
                Dim tmGK As Double
                tm = sinphi * sinpsi

                tmGK = mG3 * (1 + (1 / 3) * tm) + 4 * K * tm

                Dim A1 As Double = -tmGK
                Dim b1 As Double = (mG4 * (1 + (1 / 3) * sinpsi) + mGK2 * sinpsi) / A1
                Dim b2 As Double = (mG3 * 1 / 3 - mGK2) * sinpsi / A1
                Dim b3 As Double = (mG4 * (1 - (1 / 3) * sinpsi) - mGK2 * sinpsi) / A1
                De(kk, kk) = mG4 * (2 / 3 + b1 * (1 + (1 / 3) * sinphi)) + K * (1 + 2 * b1 * sinphi)
                De(kk, ik) = (1 / 3) * (3 * K - mG4) * (1 + 2 * b1 * sinphi)
                De(kk, hh) = mG4 * (-1 / 3 - b1 * (1 - (1 / 3) * sinphi)) + K * (1 + 2 * b1 * sinphi)

                De(ik, kk) = mG4 * (-1 / 3 - b2 * (1 + (1 / 3) * sinphi)) + K * (1 - 2 * b2 * sinphi)
                De(ik, ik) = mG3 * 1 / 3 * (1 + b2 * sinphi) + K * (1 - 2 * b2 * sinphi)
                De(ik, hh) = mG4 * (-1 / 3 + b2 * (1 - (1 / 3) * sinphi)) + K * (1 - 2 * b2 * sinphi)

                De(hh, kk) = mG4 * (-1 / 3 - b3 * (1 + (1 / 3) * sinphi)) + K * (1 - 2 * b3 * sinphi)
                De(hh, ik) = (1 / 3) * (3 * K - mG4) * (1 - 2 * b3 * sinphi)
                De(hh, hh) = mG4 * (2 / 3 + b3 * (1 - (1 / 3) * sinphi)) + K * (1 - 2 * b3 * sinphi)
            End If

            ' If the two in-plane principal strains nearly coincide, the spin term would divide by
            ' about zero, so an isotropic form is used instead: De(0,0) and De(0,1) applied with
            ' the fourth-order identity FOID.
            If repeat = True Then
                For i = 0 To 2
                    For j = 0 To 2
                        Dn(i, j) = (De(0, 0) - De(0, 1)) * ConstantValues.FOID(i, j) + De(0, 1) * ConstantValues.SOPID(i) * ConstantValues.SOPID(j)
                    Next
                Next
                Exit Sub
            End If

            ' Spin term (σ1 − σ2)/(ε1 − ε2) for the turning of the principal axes; e.g. σ = −100,
            ' −300 with ε = −0.001, −0.003 gives 200/0.002 = 100000.
            Dim DepDsp As Double
            DepDsp = (spt(0) - spt(1)) / (sp(0) - sp(1))

            ' Dn = DepDsp·(I − E0⊗E0 − E1⊗E1) + Σ De(a,b)·Ea⊗Eb over the two in-plane slots; the
            ' zz row and column of De do not enter the 3×3 result.
            For mi = 0 To 2
                For nj = 0 To 2
                    Dn(mi, nj) = DepDsp * (ConstantValues.FOID(mi, nj) - ortproj(mi, 0) * ortproj(nj, 0) - (ortproj(mi, 1) * ortproj(nj, 1))) + De(0, 0) * ortproj(mi, 0) * ortproj(nj, 0) + De(0, 1) * ortproj(mi, 0) * ortproj(nj, 1) + De(1, 0) * ortproj(mi, 1) * ortproj(nj, 0) + De(1, 1) * ortproj(mi, 1) * ortproj(nj, 1)
                Next
            Next
        End If
    End Sub
    ''' <summary>
    ''' Principal-strain version: de holds three principal increments, the stresses stay principal
    ''' with no rotation, and the small-strain law sees them as normal strains with zero shear.
    ''' </summary>
    Public Overrides Sub CalculationSnPrinc(ByRef de() As Double, ByRef Sn() As Double)


        Dim depai(5) As Double
        depai(0) = de(0)
        depai(1) = de(1)
        depai(2) = de(2)
        depai(3) = 0
        depai(4) = 0
        depai(5) = 0

        Me.G = Me.CalculationSmallStrainStiffness(depai, Me.G0)
        GoverGmaxHistoryTemp = Min(Me.G / Me.G0, GoverGmaxHistory)

        Me.K = 2 * G * (1 + v) / 3 / (1 - 2 * v) 'new
        Dim stotr(2) As Double
        ' a1 = 2G(1 − v)/(1 − 2v) = K + 4G/3 and a2 = 2Gv/(1 − 2v) = K − 2G/3; with G = 100 and v
        ' = 0.25 they are 300 and 100.
        Dim a1 As Double = ((1 - v) / (1 + v)) / (1 - 2 * v) * (2 * G * (1 + v))
        Dim a2 As Double = (v / (1 + v)) / (1 - 2 * v) * (2 * G * (1 + v))

        stotr(0) = stot(0) + a1 * de(0) + a2 * de(1) + a2 * de(2)
        stotr(1) = stot(1) + a2 * de(0) + a1 * de(1) + a2 * de(2)
        stotr(2) = stot(2) + a2 * de(0) + a2 * de(1) + a1 * de(2)
        ' Mean trial stress, used only at an apex return as pntrial.
        Dim pntrial As Double = (stotr(0) + stotr(1) + stotr(2)) / 3
        'dilatancy
        Dim ii As Integer
        Dim jj As Integer
        Dim mm As Integer
        Dim s1tr As Double
        Dim s2tr As Double
        Dim s3tr As Double

        findPrincCoordinates(ii, jj, mm, s1tr, s2tr, s3tr, stotr)
        Dim psim As Double
        ' Mobilised dilatancy from the committed principal stresses in the slots of the trial's
        ' largest and smallest values.
        psim = calculateDilatancyAngle(stot(ii), stot(jj))

        Dim s1 As Double
        Dim s2 As Double
        Dim s3 As Double
        ' Unlike the plane-strain path, shi uses GoverGmaxHistoryTemp, which already includes this
        ' increment's G/G0.
        Dim shi As Double = Pow(GoverGmaxHistoryTemp * G0 / (Eur / 2 / (1 + v)), 1 + Eur / (2 * E50))

        If isYieldingHardening(s1tr, s2tr, s3tr, gp) Then
            If Not returnhardening(s1tr, s2tr, s3tr, s1, s2, s3, psim, pntrial, shi) Or isYieldingMC(s1, s3) Then
                returnMC(s1tr, s2tr, s3tr, s1, s2, s3, pntrial)
                Me.IsYielded = True
            Else
                Me.IsYielded = True
            End If
        ElseIf isYieldingMC(s1tr, s3tr) Then
            returnMC(s1tr, s2tr, s3tr, s1, s2, s3, pntrial)
            Me.IsYielded = True
        Else
            Me.state = 0
            Me.gptemp = Me.gp
            Me.IsYielded = False
        End If

        If Me.IsYielded Then
            If useS1dependency = True Then
                pftemp = s1
            Else
                pftemp = (s1 + s2 + s3) / 3
            End If
            ' Returned values go back into the sorted slots; no rotation is needed.
            stotr(ii) = s1
            stotr(jj) = s3
            stotr(mm) = s2

            Sn(0) = stotr(0)
            Sn(1) = stotr(1)
            Sn(2) = stotr(2)

            stotTemp(0) = Sn(0)
            stotTemp(1) = Sn(1)
            stotTemp(2) = Sn(2)

            etotTemp(0) = etot(0) + de(0)
            etotTemp(1) = etot(1) + de(1)
            etotTemp(2) = etot(2) + de(2)
        Else
            If useS1dependency = True Then
                pftemp = s1tr
            Else
                pftemp = (s1tr + s2tr + s3tr) / 3
            End If
            Me.state = 0
            Sn(0) = stotr(0)
            Sn(1) = stotr(1)
            Sn(2) = stotr(2)

            stotTemp(0) = Sn(0)
            stotTemp(1) = Sn(1)
            stotTemp(2) = Sn(2)

            etotTemp(0) = etot(0) + de(0)
            etotTemp(1) = etot(1) + de(1)
            etotTemp(2) = etot(2) + de(2)
        End If

    End Sub
    ''' <summary>
    ''' Always the elastic principal matrix from the current G, whatever the state.
    ''' </summary>
    Public Overrides Sub CalculationDnPrinc(ByRef Dn(,) As Double)

        Dim AA As Double = ((1 - v) / (1 + v)) / (1 - 2 * v) * (2 * G * (1 + v))
        Dim BB As Double = (v / (1 + v)) / (1 - 2 * v) * (2 * G * (1 + v))

        ' Every entry is divided by 1.4; e.g. AA = 300 becomes about 214.3.
        Dim num As Double = 1.4
        For i = 0 To 2
            For j = 0 To 2
                If i = j Then
                    Dn(i, j) = AA / num
                Else
                    Dn(i, j) = BB / num
                End If
            Next
        Next

    End Sub
    ''' <summary>
    ''' Commits the trial results of the last stress call.
    ''' </summary>
    Public Overrides Sub update()
        For i = 0 To 3
            Me.etot(i) = Me.etotTemp(i)
        Next
        For i = 0 To 3
            Me.stot(i) = Me.stotTemp(i)
        Next

        Me.gp = Me.gptemp
        Me.SexcessPore = SexcessPoreTemp
        Me.GoverGmaxHistory = GoverGmaxHistoryTemp
        Me.HVec(0) = Me.HTempVec(0)
        Me.HVec(1) = Me.HTempVec(1)
        Me.HVec(2) = Me.HTempVec(2)
        Me.HVec(3) = Me.HTempVec(3)
        Me.HVec(4) = Me.HTempVec(4)
        Me.HVec(5) = Me.HTempVec(5)

        ' pf is copied before the stiffness laws run, so the E50, Eur, Hccap and G0 used in the
        ' next increment follow the stress at the end of this one.
        pf = pftemp
        Me.E50 = CalcE50(pf)
        Me.Eur = CalcEur(pf)
        Me.Hccap = CalcHccap(pf)

        Me.G0 = CalcG0(pf)
    End Sub

    ''' <summary>
    ''' Returns rrat, the mobilised dilatancy from Mmob and Mmobpsi, which the stress methods pass
    ''' on as sinpsiM; it is 0 while Mmob is below Mmobpsi. sI and sJ are the major and minor
    ''' principal stress, so Mmob = sinφ on the Mohr–Coulomb line and 0 at isotropic
    ''' stress. The 1e-7 keeps zero stress with c = 0 at 0 instead of 0/0.
    ''' </summary>
    Public Function calculateDilatancyAngle(ByVal sI As Double, ByVal sJ As Double)

        Dim Mmob As Double
        Dim Mmobpsi As Double
        ' e.g. c = 0, sinφ = 0.5, sI = −100, sJ = −300 give (200·0.5)/(0.5·400) = 0.5.
        Mmob = (sI - sJ) * sinphi / (-sinphi * (sI + sJ) + 2 * co * cosphi + 0.0000001)
        ' Mobilised level at which dilatancy begins; e.g. sinφ = 0.5 and sinψ = 0.2 give 0.3/0.9 ≈
        ' 0.333.
        Mmobpsi = (sinphi - sinpsi) / (1 - sinphi * sinpsi)

        Dim hcap3he As Double = 6 * Mmobpsi / (3 - Mmobpsi)
        Dim Hpsim1 As Double = 6 * Mmob / (3 - Mmob)
        Dim Hmin As Double = 0.000001
        Dim Hpsim2 As Double
        If Hpsim1 > Hmin Then
            Hpsim2 = Hpsim1 * Mmobpsi * (1 - Mmob) / (hcap3he * Mmob * (1 - Mmobpsi))
        Else
            Hpsim2 = Hmin
        End If

        Dim rrat As Double
        Dim psim As Double

        If Mmob >= Mmobpsi Then
            ' At Mmob = sinφ this reduces to sinψ: with the numbers above, (0.5 − 0.333)/(1 −
            ' 0.167) = 0.2.
            rrat = (Mmob - Mmobpsi) / (1 - Mmob * Mmobpsi)
        Else
            rrat = 0
            psim = Exp((1 / 15) * Log(Hpsim2))
        End If

        Return rrat

    End Function
    ''' <summary>
    ''' Hardening-surface test: the hyperbolic function at qa from the largest stress s1 and q = s1
    ''' − s3. gpn is passed in so callers can test with the committed gp or with a trial value.
    ''' </summary>
    Public Function isYieldingHardening(ByVal s1 As Double, ByVal s2 As Double, ByVal s3 As Double, ByVal gpn As Double) As Boolean

        Dim ff As Double
        ff = yieldingFunction(calcQa(s1), E50, s1 - s3, Eur, gpn)
        If Not co = 0 Then
            ff /= Abs(co)
        End If
        ' Only f > 1e-8 counts as yielding, so points on the surface stay elastic.
        If ff > tol Then
            Return True
        Else
            Return False  'elastic
        End If

    End Function
    ''' <summary>
    ''' f = qa·q/(E50·(qa − q)) − 2q/Eur − gp; e.g. qa = 200, E50 = 10000, Eur = 30000, q = 100, gp
    ''' = 0 give 0.02 − 0.0067 ≈ 0.0133 &gt; 0, so the point yields.
    ''' </summary>
    Public Function yieldingFunction(ByVal qa As Double, ByVal E50 As Double, ByVal q As Double, ByRef Eur As Double, ByVal gp As Double)

        ' At or beyond the asymptote the hyperbola has no value, so 1 forces yielding.
        If q >= qa Then
            Return 1
        End If
        Return qa / E50 * q / (qa - q) - 2 * q / Eur - gp
    End Function
    ''' <summary>
    ''' Returns to the hardening surface with flow set by sinpsiM, trying a smooth return, then an
    ''' edge return, then the apex. It sets state, dg, right and gptemp, and returns False when a
    ''' multiplier is NaN or negative (or not positive for the smooth step), leaving the caller to
    ''' use returnMC.
    ''' </summary>
    Public Function returnhardening(ByVal s1tr As Double, ByVal s2tr As Double, ByVal s3tr As Double, ByRef s1 As Double, ByRef s2 As Double, ByRef s3 As Double, ByVal sinpsiM As Double, ByRef pntrial As Double, ByVal hi As Double)

        'compute the derivatives - depsdstr
        Dim c1 As Double
        Dim c2 As Double
        Dim c3 As Double
        ' Stress change per unit multiplier (s1, s2, s3 each fall by ci·dg); these are returnMC's
        ' c1..c3 with sinpsiM in place of sinψ and the signs of c2 and c3 folded in.
        c1 = 2 * G * (1 + sinpsiM / 3) + 2 * K * sinpsiM
        c2 = -(4 * G / 3 - 2 * K) * sinpsiM
        c3 = 2 * G * (-1 + sinpsiM / 3) + 2 * K * sinpsiM

        ' SmoothSH gives the dg that puts the returned stress on the hyperbola, with gp grown by
        ' 2(1 − sinpsiM)·dg·hi.
        Me.dg = SmoothSH(sinpsiM, s1tr, s2tr, s3tr, c1, c2, c3, hi)
        If Double.IsNaN(dg) Or dg <= 0 Then
            'error
            Return False
        Else
            s1 = s1tr - c1 * dg
            s2 = s2tr - c2 * dg
            s3 = s3tr - c3 * dg

            ' e.g. sinpsiM = 0.2, dg = 0.001 and hi = 1 add 0.0016 to gp.
            gptemp = gp + 2 * (1 - sinpsiM) * dg * hi
            ' The zero-stress guard skips the check when any returned component is exactly 0.
            If unittest And (Not s1 = 0) And (Not s2 = 0) And (Not s3 = 0) Then
                If isYieldingHardening(s1, s2, s3, gptemp) Then

                    MsgBox("unit test: hardening smooth return error." + "s: " + CStr(s1) + " " + CStr(s2) + " " + CStr(s3) + " " + CStr(gptemp) + " ")

                End If

            End If
            ' Ordering check with a tolerance of 1e-6 of the largest magnitude; e.g. −100,
            ' −100.00005, −300 gives mint = 0.0003 and still counts as ordered.
            Dim mint As Double = Max(Max(Abs(s1), Abs(s2)), Abs(s3)) * 0.000001
            If s1 + mint >= s2 And s2 + mint >= s3 Then
                Me.state = 1
            Else
                Dim s1trBackup As Double = s1tr
                Dim s2trBackup As Double = s2tr
                Dim s3trBackup As Double = s3tr

                ' With sinpsiM = 0 the test is s2tr ≤ (s1tr + s3tr)/2, i.e. s2 nearer s3, which
                ' selects the right edge; e.g. −100, −150, −300 gives −100 + 300 − 300 = −100 < 0,
                ' the left edge.
                If s1trBackup * (1 - sinpsiM) - 2 * s2trBackup + s3trBackup * (1 + sinpsiM) >= 0 Then
                    Me.right = True
                Else
                    Me.right = False
                End If

                If Me.right = True Then 'right edge
                    Dim dlr As Double
                    Dim dl As Double
                    ' dlr acts on the main surface; dl, offset from it by the trial gap s2tr −
                    ' s3tr, acts on the surface where s2 and s3 swap roles.
                    dlr = rightSH(sinpsiM, s1trBackup, s2trBackup, s3trBackup, c1, c2, c3, hi)
                    'computing equivalent plastic multiplier
                    dl = (s2tr - s3tr) / (-c2 + c3) + dlr
                    s1 = s1tr - (dlr + dl) * c1
                    s2 = s2tr - dlr * c2 - dl * c3
                    s3 = s3tr - dlr * c3 - dl * c2
                    ' Forces exact equality of the two edge stresses.
                    s2 = s3
                    ' On the right edge only dlr hardens gp.
                    gptemp = gp + 2 * (1 - sinpsiM) * dlr * hi
                    If Double.IsNaN(dlr) Or dlr < 0 Then
                        'error
                        Return False
                    End If
                    If Double.IsNaN(dl) Or dl < 0 Then
                        'error
                        Return False
                    End If
                Else 'left edge return
                    Dim dll As Double
                    dll = leftSH(sinpsiM, s1trBackup, s2trBackup, s3trBackup, c1, c2, c3, hi)
                    Dim dl As Double
                    ' On the left edge dl is offset from dll by the trial gap s2tr − s1tr, and
                    ' both multipliers harden gp.
                    dl = (s2tr - s1tr) / (-c2 + c1) + dll
                    If Double.IsNaN(dll) Or dll < 0 Then
                        'error
                        Return False
                    End If
                    If Double.IsNaN(dl) Or dl < 0 Then
                        'error
                        Return False
                    End If
                    s1 = s1tr - c1 * dll - c2 * dl
                    s2 = s2tr - c2 * dll - c1 * dl
                    s3 = s3tr - c3 * (dll + dl)
                    ' Forces s2 onto s1 exactly.
                    s2 = s1
                    gptemp = gp + 2 * (dll + dl) * (1 - sinpsiM) * hi
                End If

                ' If the edge result is still out of order, the stress goes to the apex at c·cotφ
                ' with no hardening, and dg becomes the volumetric multiplier (pntrial −
                ' c·cotφ)/K.
                mint = Max(Max(Abs(s1), Abs(s2)), Abs(s3)) * 0.000001
                If s1 + mint >= s2 And s2 + mint >= s3 Then
                    Me.state = 2
                Else 'apex
                    Me.state = 3
                    s1 = cosphi / sinphi * co
                    s2 = cosphi / sinphi * co
                    s3 = cosphi / sinphi * co
                    Me.dg = (-cosphi / sinphi * co + pntrial) / K
                    gptemp = gp
                End If

            End If
            Return True
        End If

    End Function
    ''' <summary>
    ''' Solves for the smooth multiplier x by substituting the linear changes of qa, q and gp into
    ''' the hyperbolic yield function, multiplying by (qa − q) and solving the resulting quadratic.
    ''' </summary>
    Public Function SmoothSH(ByVal sinpsim As Double, ByVal s1tr As Double, ByVal s2tr As Double, ByVal s3tr As Double, ByVal b1 As Double, ByVal b2 As Double, ByVal b3 As Double, ByRef hi As Double) As Double

        Dim ep1 As Double
        Dim ep2 As Double


        ' s1 falls by b1·x, so qa after the return is ep1 + ep2·x.
        ep1 = 2 / (1 - sinphi) / Rf * (-s1tr * sinphi + co * cosphi)
        ep2 = 2 * sinphi / (1 - sinphi) / Rf * b1

        Dim dsg1 As Double
        Dim dsg2 As Double
        ' q = s1 − s3 after the return is dsg1 + dsg2·x.
        dsg1 = s1tr - s3tr
        dsg2 = b3 - b1

        Dim dep1 As Double
        ' −gp after the return is dg2 + dep1·x.
        dep1 = -2 * (1 - sinpsim) * hi
        Dim dg2 As Double

        dg2 = -gp

        Dim a1 As Double
        Dim b1d As Double
        Dim c1 As Double
        ' Coefficients of a1 + b1d·x + c1·x² = 0, from f·(qa − q) = qa·q/E50 − gp·(qa − q) −
        ' 2q·(qa − q)/Eur.
        a1 = ep1 * dsg1 / E50 + dg2 * (ep1 - dsg1) - 2 / Eur * dsg1 * (ep1 - dsg1)
        b1d = (ep1 * dsg2 + ep2 * dsg1) / E50 + dg2 * (ep2 - dsg2) + dep1 * (ep1 - dsg1) - 2 / Eur * (dsg1 * (ep2 - dsg2) + dsg2 * (ep1 - dsg1))
        c1 = (ep2 * dsg2) / E50 + dep1 * (ep2 - dsg2) - 2 / Eur * dsg2 * (ep2 - dsg2)
        Dim div As Double
        ' Scales so the x² coefficient becomes 100 without moving the roots; if c1 is 0 every
        ' coefficient becomes NaN, which returnhardening treats as a failed return.
        div = c1 / 100
        c1 /= div
        b1d /= div
        a1 /= div
        Dim square As Double
        square = Pow(b1d, 2) - 4 * c1 * a1
        Dim root1 As Double = (-b1d + Sqrt(square)) / (2 * c1)
        Dim root2 As Double = (-b1d - Sqrt(square)) / (2 * c1)


        ' Smaller root when both are positive, otherwise the larger one; a negative discriminant
        ' makes both NaN and so the result.
        If root1 > 0 And root2 > 0 Then
            Return Min(root1, root2)
        Else
            Return Max(root1, root2)
        End If

    End Function
    ''' <summary>
    ''' Right-edge version of SmoothSH in the single unknown dlr after substituting dl = (s2tr −
    ''' s3tr)/(b3 − b2) + dlr: s1 falls by 2·b1·dlr plus a constant, and only dlr hardens gp.
    ''' </summary>
    Public Function rightSH(ByVal sinpsim As Double, ByVal s1tr As Double, ByVal s2tr As Double, ByVal s3tr As Double, ByVal b1 As Double, ByVal b2 As Double, ByVal b3 As Double, ByRef hi As Double) As Double

        Dim ep1 As Double
        Dim ep2 As Double

        ep1 = 2 / (1 - sinphi) / Rf * (-s1tr * sinphi + co * cosphi) + 2 * sinphi / (1 - sinphi) / Rf * b1 * (s2tr - s3tr) / (-b2 + b3)
        ep2 = 2 * sinphi / (1 - sinphi) / Rf * 2 * b1

        Dim dsg1 As Double
        Dim dsg2 As Double

        dsg1 = s1tr - s3tr + (b2 - b1) * (s2tr - s3tr) / (-b2 + b3)
        dsg2 = -b1 + b3 - b1 + b2

        Dim dep1 As Double

        dep1 = -2 * (1 - sinpsim) * hi

        Dim dg2 As Double

        dg2 = -gp

        Dim a1 As Double
        Dim b1d As Double
        Dim c1 As Double
        a1 = ep1 * dsg1 / E50 + dg2 * (ep1 - dsg1) - 2 / Eur * dsg1 * (ep1 - dsg1)
        b1d = (ep1 * dsg2 + ep2 * dsg1) / E50 + dg2 * (ep2 - dsg2) + dep1 * (ep1 - dsg1) - 2 / Eur * (dsg1 * (ep2 - dsg2) + dsg2 * (ep1 - dsg1))
        c1 = (ep2 * dsg2) / E50 + dep1 * (ep2 - dsg2) - 2 / Eur * dsg2 * (ep2 - dsg2)
        Dim div As Double
        ' Scales the x² coefficient to 1000 rather than 100, which also leaves the roots
        ' unchanged.
        div = c1 / 1000
        c1 /= div
        b1d /= div
        a1 /= div
        Dim square As Double
        square = Pow(b1d, 2) - 4 * c1 * a1
        Dim root1 As Double = (-b1d + Sqrt(square)) / (2 * c1)
        Dim root2 As Double = (-b1d - Sqrt(square)) / (2 * c1)

        If root1 > 0 And root2 > 0 Then
            Return Min(root1, root2)
        Else
            Return Max(root1, root2)
        End If

    End Function

    ''' <summary>
    ''' Left-edge version with dl = (s2tr − s1tr)/(b1 − b2) + dll substituted; since both
    ''' multipliers harden gp, the gp slope doubles and its constant part gains the dl offset.
    ''' </summary>
    Public Function leftSH(ByVal sinpsim As Double, ByVal s1tr As Double, ByVal s2tr As Double, ByVal s3tr As Double, ByVal b1 As Double, ByVal b2 As Double, ByVal b3 As Double, ByRef hi As Double) As Double

        Dim ep1 As Double
        Dim ep2 As Double

        ep1 = 2 / (1 - sinphi) / Rf * (-s1tr * sinphi + co * cosphi) - 2 * sinphi / (1 - sinphi) / Rf * (-b2) * (s2tr - s1tr) / (-b2 + b1)
        ep2 = 2 * sinphi / (1 - sinphi) / Rf * b1 - 2 * sinphi / (1 - sinphi) / Rf * (-b2)

        Dim dsg1 As Double
        Dim dsg2 As Double

        dsg1 = s1tr - s3tr + (-b2 + b3) * (s2tr - s1tr) / (-b2 + b1)
        dsg2 = -b1 + b3 - b2 + b3

        Dim dep1 As Double

        ' Slope −4(1 − sinψ)·hi, twice SmoothSH's because dll and dl both add to gp.
        dep1 = -4 * (1 - sinpsim) * hi
        Dim dg2 As Double

        dg2 = -gp - 2 * (1 - sinpsim) * (s2tr - s1tr) / (-b2 + b1) * hi

        Dim a1 As Double
        Dim b1d As Double
        Dim c1 As Double
        a1 = ep1 * dsg1 / E50 + dg2 * (ep1 - dsg1) - 2 / Eur * dsg1 * (ep1 - dsg1)
        b1d = (ep1 * dsg2 + ep2 * dsg1) / E50 + dg2 * (ep2 - dsg2) + dep1 * (ep1 - dsg1) - 2 / Eur * (dsg1 * (ep2 - dsg2) + dsg2 * (ep1 - dsg1))
        c1 = (ep2 * dsg2) / E50 + dep1 * (ep2 - dsg2) - 2 / Eur * dsg2 * (ep2 - dsg2)
        Dim div As Double
        div = c1 / 100
        c1 /= div
        b1d /= div
        a1 /= div
        Dim square As Double
        square = Pow(b1d, 2) - 4 * c1 * a1
        Dim root1 As Double = (-b1d + Sqrt(square)) / (2 * c1)
        Dim root2 As Double = (-b1d - Sqrt(square)) / (2 * c1)

        If root1 > 0 And root2 > 0 Then
            Return Min(root1, root2)
        Else
            Return Max(root1, root2)
        End If
    End Function

    ''' <summary>
    ''' E50 = E50ref·((c·cosφ + sinφ·max(−s1, 0.1·σref))/(c·cosφ + sinφ·σref))^m; e.g. c = 0, sinφ =
    ''' 0.5, σref = 100, s1 = −400, m = 0.5 give 2·E50ref. The floor keeps the stress term at least
    ''' 0.1·σref under tension or zero stress.
    ''' </summary>
    Public Function CalcE50(ByVal s1 As Double)

        Dim snum As Double
        Dim sden As Double
        snum = sinphi * Max(-s1, 0.1 * sigmaref) + co * cosphi
        sden = sinphi * sigmaref + co * cosphi
        Return Me.E50ref * Pow(snum / sden, Me.m)

    End Function
    ''' <summary>
    ''' Same law with Eurref, so Eur/E50 equals Eurref/E50ref at any stress.
    ''' </summary>
    Public Function CalcEur(ByVal s1 As Double)

        Dim snum As Double
        Dim sden As Double
        snum = sinphi * Max(-s1, 0.1 * sigmaref) + co * cosphi
        sden = sinphi * sigmaref + co * cosphi
        Return Me.Eurref * Pow(snum / sden, Me.m)
    End Function

    ''' <summary>
    ''' qa = qf/Rf with qf = 2(c·cosφ − s1·sinφ)/(1 − sinφ); e.g. c = 0, sinφ = 0.5, s1 = −100 give
    ''' qf = 200 and qa ≈ 222.2.
    ''' </summary>
    Public Function calcQa(ByVal sigma1 As Double)

        Return 2 * (-sigma1 * sinphi + co * cosphi) / (1 - sinphi) / Rf

    End Function
    ''' <summary>
    ''' Mohr–Coulomb test with s1 the largest and s3 the smallest stress; e.g. c = 0, sinφ = 0.5, s1
    ''' = −100, s3 = −300 give 200 − 200 = 0, on the surface and not yielding.
    ''' </summary>
    Public Function isYieldingMC(ByVal s1 As Double, ByVal s3 As Double) As Boolean

        Dim f As Double
        f = (s1 - s3) + (s1 + s3) * sinphi - 2 * cosphi * co
        If Not co = 0 Then
            f /= Math.Abs(co)
        End If
        If f > tol Then
            Return True
        Else
            Return False  'elastic
        End If

    End Function
    ''' <summary>
    ''' Mohr–Coulomb return with the material sinψ, trying the smooth surface (state 3), then a
    ''' two-surface edge (state 4), then the apex (state 5). gptemp is reset to gp because this
    ''' return carries no hardening; pntrial is read only at the apex.
    ''' </summary>
    Public Sub returnMC(ByVal s1tr As Double, ByVal s2tr As Double, ByVal s3tr As Double, ByRef s1 As Double, ByRef s2 As Double, ByRef s3 As Double, ByRef pntrial As Double)

        Me.gptemp = Me.gp
        'left, right, apex edge return
        Dim alpha As Double = (s1tr - s3tr + (s1tr + s3tr) * sinphi - 2 * cosphi * co)
        ' alpha is the trial yield value and betta its change per unit multiplier, so dg =
        ' alpha/betta lands on the surface in one step.
        Dim betta As Double = 4 * G * (1 + sinphi * sinpsi / 3) + 4 * K * sinphi * sinpsi
        Me.dg = alpha / betta

        Dim c1 As Double
        Dim c2 As Double
        Dim c3 As Double
        ' Same coefficients as in returnhardening but with the material sinψ; here s2 and s3 move
        ' by +c2·dg and +c3·dg.
        c1 = 2 * G * (1 + sinpsi / 3) + 2 * K * sinpsi
        c2 = (4 * G / 3 - 2 * K) * sinpsi
        c3 = 2 * G * (1 - sinpsi / 3) - 2 * K * sinpsi

        s1 = s1tr - c1 * dg
        s2 = s2tr + c2 * dg
        s3 = s3tr + c3 * dg
        Dim mint As Double = Max(Max(Abs(s1), Abs(s2)), Abs(s3)) * 0.000001
        If s1 + mint >= s2 And s2 + mint >= s3 Then
            Me.state = 3
            Exit Sub
        End If


        ' Same edge choice as returnhardening, with the material sinψ.
        If s1tr * (1 - sinpsi) - 2 * s2tr + s3tr * (1 + sinpsi) >= 0 Then
            Me.right = True
        Else
            Me.right = False
        End If

        dg = 0

        Dim alphar As Double
        Dim bettar As Double
        If Me.right Then
            ' Trial value of the second surface (its cohesion term is added in gamma) and its
            ' coupling coefficient bettar with the first.
            alphar = s1tr - s2tr + (s1tr + s2tr) * sinphi
            bettar = 2 * G * (1 + sinphi + sinpsi - sinphi * sinpsi / 3) + 4 * K * sinphi * sinpsi
        Else
            alphar = s2tr - s3tr + (s2tr + s3tr) * sinphi
            bettar = 2 * G * (1 - sinphi - sinpsi - sinphi * sinpsi / 3) + 4 * K * sinphi * sinpsi
        End If

        Dim gamma As Double
        gamma = alphar - 2 * cosphi * co

        Dim betta2 As Double
        betta2 = 4 * G * (1 + sinphi * sinpsi / 3) + 4 * K * sinphi * sinpsi

        ' Solves betta2·dg + bettar·dgb = alpha and bettar·dg + betta2·dgb = gamma with the
        ' inverse of the symmetric 2×2 matrix.
        Me.dg = betta2 / (Math.Pow(betta2, 2) - Math.Pow(bettar, 2)) * alpha - bettar / (Math.Pow(betta2, 2) - Math.Pow(bettar, 2)) * gamma
        Me.dgb = -bettar / (Math.Pow(betta2, 2) - Math.Pow(bettar, 2)) * alpha + betta2 / (Math.Pow(betta2, 2) - Math.Pow(bettar, 2)) * gamma
        If Me.right = True Then
            s1 = s1tr - c1 * (dg + dgb)
            s2 = s2tr + c2 * dg + c3 * dgb
            s3 = s3tr + c3 * dg + c2 * dgb
        Else
            s1 = s1tr - c1 * dg + c2 * dgb
            s2 = s2tr + c2 * dg - c1 * dgb
            s3 = s3tr + c3 * (dg + dgb)
        End If

        mint = Max(Max(Abs(s1), Abs(s2)), Abs(s3)) * 0.000001
        If s1 + mint >= s2 And s2 + mint >= s3 Then
            Me.state = 4
            Exit Sub
        End If

        ' The apex c·cotφ needs sinφ ≠ 0; the message only warns, and the code carries on.
        If Me.sinphi = 0 Then
            MsgBox("apex return not possible.")
        End If
        If unittest And Me.sinpsi = 0 Then
            MsgBox("apex return not possible.")
        End If
        ' Apex: all three principal stresses at c·cotφ, e.g. c = 10 and φ = 30° give about 17.32;
        ' dg is the volumetric multiplier from the trial mean stress.
        Me.state = 5
        s1 = cosphi / sinphi * co
        s2 = cosphi / sinphi * co
        s3 = cosphi / sinphi * co

        Me.dg = (-cosphi / sinphi * co + pntrial) / K

    End Sub
    ''' <summary>
    ''' Cap test f = q²/Mcap² + p² − pc² with the weighted deviator q = s3 + (dcap − 1)·s2 − dcap·s1
    ''' and mean p, normalised and thresholded like the other yield tests.
    ''' </summary>
    Public Function isYieldingCAP(ByVal s1 As Double, ByVal s2 As Double, ByVal s3 As Double, ByVal pc As Double) As Boolean

        Dim ff As Double
        Dim pnn As Double
        pnn = (s1 + s2 + s3) / 3


        ff = yieldingFunctionCAP(s3 + (Me.dcap - 1) * s2 - Me.dcap * s1, pnn, pc)
        If Not co = 0 Then
            ff /= Abs(co)
        End If
        If ff > tol Then
            Return True
        Else
            Return False  'elastic
        End If

    End Function
    ''' <summary>
    ''' Cap return: SmoothCAP finds dg on [0, 1], q and p are updated implicitly, pctemp grows, and
    ''' if the principal order is lost an edge is tried; False comes back on a NaN or negative
    ''' multiplier.
    ''' </summary>
    Public Function returnCAP(ByVal s1tr As Double, ByVal s2tr As Double, ByVal s3tr As Double, ByRef s1 As Double, ByRef s2 As Double, ByRef s3 As Double, ByVal sinpsiM As Double, ByRef pntrial As Double) As Boolean

        Dim qntrial As Double
        qntrial = s3tr + (dcap - 1) * s2tr - dcap * s1tr 'cap computation

        Me.dg = SmoothCAP(s1tr, s2tr, s3tr, qntrial, pntrial)
        If Double.IsNaN(dg) Or dg < 0 Then
            'error
            Return False
        Else
            Dim qn As Double
            Dim pn As Double
            ' Implicit updates: q is divided by 1 + (4G/Mcap²)·dg·(dcap² + (dcap − 1)² + 1), and p
            ' by 1 + 2K·dg.
            qn = qntrial / (1 + 4 * G / Pow(Mcap, 2) * dg * (Pow(dcap, 2) + Pow((dcap - 1), 2) + 1))

            pn = pntrial / (1 + K * 2 * dg)


            s1 = s1tr + 4 * G / Pow(Mcap, 2) * dg * dcap * qn - K * 2 * dg * pn
            s2 = s2tr - 4 * G / Pow(Mcap, 2) * dg * (dcap - 1) * qn - K * 2 * dg * pn
            s3 = s3tr - 4 * G / Pow(Mcap, 2) * dg * qn - K * 2 * dg * pn
            ' Cap growth proportional to the returned mean stress and dg.
            pctemp = pc + Hcap * Hccap * 2 * pn * dg

            If unittest And (Not s1 = 0) And (Not s2 = 0) And (Not s3 = 0) Then
                If isYieldingCAP(s1, s2, s3, pctemp) Then

                    MsgBox("unit test: cap smooth return error.")

                End If

            End If

            ' Runs the cap gradient calculation at the returned stress.
            unitTestGradientCap(s1, s2, s3)

            Dim mint As Double = Max(Max(Abs(s1), Abs(s2)), Abs(s3)) * 0.000001
            ' Order kept: smooth cap return, recorded as state 1.
            If s1 + mint >= s2 And s2 + mint >= s3 Then 'hardening cap, conical return
                Me.state = 1 'conical return
                Return True
            End If


            'determine right/left after the computation!
            Dim s1trBackup As Double = s1tr
            Dim s2trBackup As Double = s2tr
            Dim s3trBackup As Double = s3tr

            ' Same edge test as the shear returns, using sinpsiM.
            If s1trBackup * (1 - sinpsiM) - 2 * s2trBackup + s3trBackup * (1 + sinpsiM) >= 0 Then
                Me.right = True 'cap edge return analysis
            Else
                Me.right = False 'cap edge return analysis
            End If

            If Me.right Then 'cap edge return analysis
                Dim qntrial2 = s2tr + (dcap - 1) * s3tr - dcap * s1tr
                rightedgeCAP(s1tr, s2tr, s3tr, qntrial, qntrial2, pntrial)
                If isYieldingCAP(s1, s2, s3, pctemp) Then

                    MsgBox("unit test: hardening cap right edge return error.")

                End If
                If isYieldingCAP(s1, s3, s2, pctemp) Then

                    MsgBox("unit test: hardening cap right edge return error.")

                End If

            Else
                Dim dlb As Double
                ' Second cap surface for the left edge, with s1 and s2 swapped in the weighted
                ' deviator.
                Dim qntrial2 = s3tr + (dcap - 1) * s1tr - dcap * s2tr
                Dim dla As Double = leftedgeCAP(s1tr, s2tr, s3tr, qntrial, qntrial2, pntrial, dlb) 'cap edge return analysis

                If Double.IsNaN(dla) Or dla < 0 Then
                    'error
                    Return False
                End If
                If Double.IsNaN(dlb) Or dlb < 0 Then
                    'error
                    Return False
                End If

                Dim qn2 As Double
                ' Implicit q and p updates with both multipliers; dlb couples through 1 −
                ' 2·dcap·(dcap − 1), the dot product of the two q gradients.
                qn2 = qntrial / (1 + 4 * G / Pow(Mcap, 2) * (dla * (Pow(dcap, 2) + Pow((dcap - 1), 2) + 1) + (dlb) * (1 - 2 * dcap * (dcap - 1))))
                pn = pntrial / (1 + K * 2 * (dla + dlb))

                s1 = s1tr + 4 * G / Pow(Mcap, 2) * (dla * dcap - dlb * (dcap - 1)) * qn2 - K * 2 * (dla + dlb) * pn
                s2 = s2tr - 4 * G / Pow(Mcap, 2) * (dla * (dcap - 1) - dlb * dcap) * qn2 - K * 2 * (dla + dlb) * pn
                s3 = s3tr - 4 * G / Pow(Mcap, 2) * (dla + dlb) * qn2 - K * 2 * (dla + dlb) * pn

                pctemp = pc + Hcap * Hccap * 2 * pn * (dla + dlb)
                If isYieldingCAP(s1, s2, s3, pctemp) Then

                    MsgBox("unit test: hardening cap left edge return error.")

                End If
                If isYieldingCAP(s2, s1, s3, pctemp) Then

                    MsgBox("unit test: hardening cap left edge return error.")

                End If
            End If
            mint = Max(Max(Abs(s1), Abs(s2)), Abs(s3)) * 0.000001
            If s1 + mint >= s2 And s2 + mint >= s3 Then
                'cap edge
                Me.state = 2

            End If



            Return True
        End If

    End Function
    ''' <summary>
    ''' Substitutes q(x), p(x) and pc(x) = pc + 2·Hcap·Hccap·p(x)·x into the cap function and clears
    ''' the denominators (1 + g2·x)² and (1 + p2·x)², giving a quartic times Mcap² whose root on [0,
    ''' 1] is dg. With div = 1 the scaling leaves the coefficients unchanged.
    ''' </summary>
    Public Function SmoothCAP(ByVal s1tr As Double, ByVal s2tr As Double, ByVal s3tr As Double, ByVal qntrial As Double, ByVal pntrial As Double) As Double

        Dim g1 As Double = qntrial
        Dim g2 As Double = 4 * G / Pow(Mcap, 2) * (Pow(dcap, 2) + Pow((dcap - 1), 2) + 1)
        Dim p1 As Double = pntrial
        Dim p2 As Double = 2 * K
        Dim pc1 As Double = pc
        Dim pc3 As Double = Hcap * Hccap * 2

        Dim bk2 As Double = Pow(Mcap, 2) * (-Pow(g2, 2) * Pow(p1, 2) * Pow(pc3, 2) - 2 * Pow(g2, 2) * p1 * p2 * pc1 * pc3 - Pow(g2, 2) * Pow(p2, 2) * Pow(pc1, 2))
        Dim bl2 As Double = Pow(Mcap, 2) * (-2 * Pow(g2, 2) * p1 * pc1 * pc3 - 2 * Pow(g2, 2) * p2 * Pow(pc1, 2) - 2 * g2 * Pow(p1, 2) * Pow(pc3, 2) - 4 * g2 * p1 * p2 * pc1 * pc3 - 2 * g2 * Pow(p2, 2) * Pow(pc1, 2))
        Dim bm2 As Double = Pow(Mcap, 2) * (-Pow(g2, 2) * Pow(pc1, 2) + Pow(g2, 2) * Pow(p1, 2) - 4 * g2 * p1 * pc1 * pc3 - 4 * g2 * p2 * Pow(pc1, 2) - Pow(p1, 2) * Pow(pc3, 2) - 2 * p1 * p2 * pc1 * pc3 - Pow(p2, 2) * Pow(pc1, 2)) + Pow(g1, 2) * Pow(p2, 2)
        Dim bn2 As Double = Pow(Mcap, 2) * (2 * g2 * Pow(p1, 2) - 2 * g2 * Pow(pc1, 2) - 2 * p1 * pc1 * pc3 - 2 * p2 * Pow(pc1, 2)) + 2 * Pow(g1, 2) * p2
        Dim bp2 As Double = Pow(Mcap, 2) * Pow(p1, 2) - Pow(Mcap, 2) * Pow(pc1, 2) + Pow(g1, 2)

        Dim div As Double
        div = 1

        bl2 /= (div)

        bm2 /= (div)

        bn2 /= (div)

        bp2 /= (div)

        bk2 /= (div)

        ' MathNet's FindRoot searches [0, 1] to accuracy 1e-8 with up to 1000 iterations and 20
        ' subdivisions, and throws if it finds no root.
        Return RobustNewtonRaphson.FindRoot(Function(x) (bk2 * Pow(x, 4) + bl2 * Pow(x, 3) + bm2 * Pow(x, 2) + bn2 * x + bp2), Function(x) (4 * bk2 * Pow(x, 3) + 3 * bl2 * Pow(x, 2) + 2 * bm2 * x + bn2), 0, 1, 0.00000001, 1000, 20)

    End Function
    'noteespecial care should be taken when testing
    Public Sub unitTestGradientCap(ByRef s1 As Double, ByRef s2 As Double, ByRef s3 As Double)


        ' Analytic cap gradient in num, 2q·∂q/∂s/Mcap² + 2p/3, against a forward-difference
        ' estimate in anaNum with del = 1e-12; both arrays stay local and the stresses are not
        ' changed.
        Dim qn As Double = s3 + (dcap - 1) * s2 - dcap * s1
        Dim pn As Double = (s1 + s2 + s3) / 3
        Dim num(2) As Double
        Dim anaNum(2) As Double
        'dq/ds1
        num(0) = ((-(dcap) * qn / Pow(Mcap, 2)) + (pn / 3)) * 2
        'dq/ds2
        num(1) = (((dcap - 1) * qn / Pow(Mcap, 2)) + (pn / 3)) * 2
        'dq/ds3
        num(2) = ((qn / Pow(Mcap, 2)) + (pn / 3)) * 2


        Dim del As Double = 0.000000000001
        Dim f1 As Double
        Dim f2 As Double
        f1 = yieldingFunctionCAP(s3 + (dcap - 1) * s2 - dcap * s1, (s1 + s2 + s3) / 3, pc)
        f2 = yieldingFunctionCAP(s3 + (dcap - 1) * s2 - dcap * (s1 + del), (s1 + del + s2 + s3) / 3, pc)

        anaNum(0) = (f2 - f1) / del

        f1 = yieldingFunctionCAP(s3 + (dcap - 1) * s2 - dcap * s1, (s1 + s2 + s3) / 3, pc)
        f2 = yieldingFunctionCAP(s3 + (dcap - 1) * (s2 + del) - dcap * s1, (s1 + del + s2 + s3) / 3, pc)

        anaNum(1) = (f2 - f1) / del
        f1 = yieldingFunctionCAP(s3 + (dcap - 1) * s2 - dcap * s1, (s1 + s2 + s3) / 3, pc)
        f2 = yieldingFunctionCAP(s3 + del + (dcap - 1) * s2 - dcap * s1, (s1 + del + s2 + s3) / 3, pc)


        anaNum(2) = (f2 - f1) / del

    End Sub
    ''' <summary>
    ''' Left cap edge: the two multipliers are reduced to one by dlb = b3·beta + b4, with b1 the
    ''' squared length of the main q gradient and b2 its dot product with the second. The remaining
    ''' quartic in beta, built as in SmoothCAP, is solved on [0, 1]; beta is returned and dlb goes
    ''' back through the ByRef argument.
    ''' </summary>
    Public Function leftedgeCAP(ByVal s1tr As Double, ByVal s2tr As Double, ByVal s3tr As Double, ByVal qntrial1 As Double, ByVal qntrial2 As Double, ByVal pntrial As Double, ByRef dlb As Double) As Double

        '134to41
        Dim b1 As Double
        Dim b2 As Double
        Dim b3 As Double
        b1 = (1 + Pow(dcap - 1, 2) + Pow(dcap, 2))
        b2 = 1 - 2 * dcap * (dcap - 1)
        b3 = (b2 * qntrial1 - b1 * qntrial2) / (b2 * qntrial2 - b1 * qntrial1)
        Dim b4 As Double = (qntrial1 - qntrial2) / (b2 * qntrial2 - b1 * qntrial1) / (4 * G / Pow(Mcap, 2))
        Dim g41 As Double
        g41 = qntrial1 / (1 + 4 * G / Pow(Mcap, 2) * b2 * b4)
        Dim g31 As Double
        g31 = 4 * G / Pow(Mcap, 2) * (b1 + b2 * b3) / (1 + 4 * G / Pow(Mcap, 2) * b2 * b4)
        Dim p41 As Double
        p41 = pntrial / (1 + K * 2 * b4)
        Dim p31 As Double
        p31 = (2 * K * (b1 + b2 * b3)) / (1 + K * 2 * b4)
        Dim pc1 As Double = pc
        Dim pc3 As Double = Hcap * Hccap * 2
        Dim g4 As Double = (1 + b3)
        Dim p4 As Double = b4

        Dim bt As Double = -Pow(Mcap, 2) * Pow(g31, 2) * Pow(p41, 2) * Pow(pc3, 2) * Pow(g4, 2) - 2 * Pow(Mcap, 2) * Pow(g31, 2) * p41 * p31 * pc1 * pc3 * g4 - Pow(Mcap, 2) * Pow(g31, 2) * Pow(p31, 2) * Pow(pc1, 2)
        Dim bu As Double = -2 * Pow(Mcap, 2) * g31 * Pow(p31, 2) * Pow(pc1, 2) - 4 * Pow(Mcap, 2) * g31 * p41 * p31 * pc1 * pc3 * g4 - 2 * Pow(Mcap, 2) * g31 * Pow(p41, 2) * Pow(pc3, 2) * Pow(g4, 2) - 2 * Pow(Mcap, 2) * Pow(g31, 2) * Pow(p41, 2) * Pow(pc3, 2) * g4 * p4 - 2 * Pow(Mcap, 2) * Pow(g31, 2) * p41 * p31 * pc1 * pc3 * p4 - 2 * Pow(Mcap, 2) * Pow(g31, 2) * p41 * pc1 * pc3 * g4 - 2 * Pow(Mcap, 2) * Pow(g31, 2) * p31 * Pow(pc1, 2)
        Dim bv As Double = -Pow(Mcap, 2) * Pow(p31, 2) * Pow(pc1, 2) - 2 * Pow(Mcap, 2) * p41 * p31 * pc1 * pc3 * g4 - Pow(Mcap, 2) * Pow(p41, 2) * Pow(pc3, 2) * Pow(g4, 2) - 4 * Pow(Mcap, 2) * g31 * p31 * Pow(pc1, 2) - 4 * Pow(Mcap, 2) * g31 * p41 * pc1 * pc3 * g4 - 4 * Pow(Mcap, 2) * g31 * p41 * p31 * pc1 * pc3 * p4 - 4 * Pow(Mcap, 2) * g31 * Pow(p41, 2) * Pow(pc3, 2) * g4 * p4 - Pow(Mcap, 2) * Pow(g31, 2) * Pow(pc1, 2) + Pow(g41, 2) * Pow(p31, 2) + Pow(Mcap, 2) * Pow(g31, 2) * Pow(p41, 2) - Pow(Mcap, 2) * Pow(g31, 2) * Pow(p41, 2) * Pow(pc3, 2) * Pow(p4, 2) - 2 * Pow(Mcap, 2) * Pow(g31, 2) * p41 * pc1 * pc3 * p4
        Dim bw As Double = -2 * Pow(Mcap, 2) * p31 * Pow(pc1, 2) - 2 * Pow(Mcap, 2) * p41 * pc1 * pc3 * g4 - 2 * Pow(Mcap, 2) * p41 * p31 * pc1 * pc3 * p4 - 2 * Pow(Mcap, 2) * Pow(p41, 2) * Pow(pc3, 2) * g4 * p4 - 2 * Pow(Mcap, 2) * g31 * Pow(pc1, 2) - 4 * Pow(Mcap, 2) * g31 * p41 * pc1 * pc3 * p4 - 2 * Pow(Mcap, 2) * g31 * Pow(p41, 2) * Pow(pc3, 2) * Pow(p4, 2) + 2 * Pow(g41, 2) * p31 + 2 * Pow(Mcap, 2) * g31 * Pow(p41, 2)
        Dim ca As Double = -Pow(Mcap, 2) * Pow(pc1, 2) + Pow(g41, 2) + Pow(Mcap, 2) * Pow(p41, 2) - Pow(Mcap, 2) * Pow(p41, 2) * Pow(pc3, 2) * Pow(p4, 2) - 2 * Pow(Mcap, 2) * p41 * pc1 * pc3 * p4

        Dim div As Double = 1

        bu /= div

        bv /= div

        bw /= div

        ca /= div

        bt /= div
        Dim beta As Double = RobustNewtonRaphson.FindRoot(Function(x) (bt * Pow(x, 4) + bu * Pow(x, 3) + bv * Pow(x, 2) + bw * x + ca), Function(x) (4 * bt * Pow(x, 3) + 3 * bu * Pow(x, 2) + 2 * bv * x + bw), 0, 1, 0.00000001, 1000, 20)

        dlb = b3 * beta + b4

        Return beta


    End Function
    ''' <summary>
    ''' Same reduction and quartic as leftedgeCAP, fed with the right edge's second q; only beta is
    ''' returned.
    ''' </summary>
    Public Function rightedgeCAP(ByVal s1tr As Double, ByVal s2tr As Double, ByVal s3tr As Double, ByVal qntrial1 As Double, ByVal qntrial2 As Double, ByVal pntrial As Double) As Double
        '134to41
        Dim b1 As Double
        Dim b2 As Double
        Dim b3 As Double
        b1 = (1 + Pow(dcap - 1, 2) + Pow(dcap, 2))
        b2 = 1 - 2 * dcap * (dcap - 1)
        b3 = (b2 * qntrial1 - b1 * qntrial2) / (b2 * qntrial2 - b1 * qntrial1)
        Dim b4 As Double = (qntrial1 - qntrial2) / (b2 * qntrial2 - b1 * qntrial1) / (4 * G / Pow(Mcap, 2))
        Dim g41 As Double
        g41 = qntrial1 / (1 + 4 * G / Pow(Mcap, 2) * b2 * b4)
        Dim g31 As Double
        g31 = 4 * G / Pow(Mcap, 2) * (b1 + b2 * b3) / (1 + 4 * G / Pow(Mcap, 2) * b2 * b4)
        Dim p41 As Double
        p41 = pntrial / (1 + K * 2 * b4)
        Dim p31 As Double
        p31 = (2 * K * (b1 + b2 * b3)) / (1 + K * 2 * b4)
        Dim pc1 As Double = pc
        Dim pc3 As Double = Hcap * Hccap * 2
        Dim g4 As Double = (1 + b3)
        Dim p4 As Double = b4

        Dim bt As Double = -Pow(Mcap, 2) * Pow(g31, 2) * Pow(p41, 2) * Pow(pc3, 2) * Pow(g4, 2) - 2 * Pow(Mcap, 2) * Pow(g31, 2) * p41 * p31 * pc1 * pc3 * g4 - Pow(Mcap, 2) * Pow(g31, 2) * Pow(p31, 2) * Pow(pc1, 2)
        Dim bu As Double = -2 * Pow(Mcap, 2) * g31 * Pow(p31, 2) * Pow(pc1, 2) - 4 * Pow(Mcap, 2) * g31 * p41 * p31 * pc1 * pc3 * g4 - 2 * Pow(Mcap, 2) * g31 * Pow(p41, 2) * Pow(pc3, 2) * Pow(g4, 2) - 2 * Pow(Mcap, 2) * Pow(g31, 2) * Pow(p41, 2) * Pow(pc3, 2) * g4 * p4 - 2 * Pow(Mcap, 2) * Pow(g31, 2) * p41 * p31 * pc1 * pc3 * p4 - 2 * Pow(Mcap, 2) * Pow(g31, 2) * p41 * pc1 * pc3 * g4 - 2 * Pow(Mcap, 2) * Pow(g31, 2) * p31 * Pow(pc1, 2)
        Dim bv As Double = -Pow(Mcap, 2) * Pow(p31, 2) * Pow(pc1, 2) - 2 * Pow(Mcap, 2) * p41 * p31 * pc1 * pc3 * g4 - Pow(Mcap, 2) * Pow(p41, 2) * Pow(pc3, 2) * Pow(g4, 2) - 4 * Pow(Mcap, 2) * g31 * p31 * Pow(pc1, 2) - 4 * Pow(Mcap, 2) * g31 * p41 * pc1 * pc3 * g4 - 4 * Pow(Mcap, 2) * g31 * p41 * p31 * pc1 * pc3 * p4 - 4 * Pow(Mcap, 2) * g31 * Pow(p41, 2) * Pow(pc3, 2) * g4 * p4 - Pow(Mcap, 2) * Pow(g31, 2) * Pow(pc1, 2) + Pow(g41, 2) * Pow(p31, 2) + Pow(Mcap, 2) * Pow(g31, 2) * Pow(p41, 2) - Pow(Mcap, 2) * Pow(g31, 2) * Pow(p41, 2) * Pow(pc3, 2) * Pow(p4, 2) - 2 * Pow(Mcap, 2) * Pow(g31, 2) * p41 * pc1 * pc3 * p4
        Dim bw As Double = -2 * Pow(Mcap, 2) * p31 * Pow(pc1, 2) - 2 * Pow(Mcap, 2) * p41 * pc1 * pc3 * g4 - 2 * Pow(Mcap, 2) * p41 * p31 * pc1 * pc3 * p4 - 2 * Pow(Mcap, 2) * Pow(p41, 2) * Pow(pc3, 2) * g4 * p4 - 2 * Pow(Mcap, 2) * g31 * Pow(pc1, 2) - 4 * Pow(Mcap, 2) * g31 * p41 * pc1 * pc3 * p4 - 2 * Pow(Mcap, 2) * g31 * Pow(p41, 2) * Pow(pc3, 2) * Pow(p4, 2) + 2 * Pow(g41, 2) * p31 + 2 * Pow(Mcap, 2) * g31 * Pow(p41, 2)
        Dim ca As Double = -Pow(Mcap, 2) * Pow(pc1, 2) + Pow(g41, 2) + Pow(Mcap, 2) * Pow(p41, 2) - Pow(Mcap, 2) * Pow(p41, 2) * Pow(pc3, 2) * Pow(p4, 2) - 2 * Pow(Mcap, 2) * p41 * pc1 * pc3 * p4
        Dim div As Double = 1

        bu /= div

        bv /= div

        bw /= div

        ca /= div

        bt /= div
        Dim beta2 As Double = RobustNewtonRaphson.FindRoot(Function(x) (bt * Pow(x, 4) + bu * Pow(x, 3) + bv * Pow(x, 2) + bw * x + ca), Function(x) (4 * bt * Pow(x, 3) + 3 * bu * Pow(x, 2) + 2 * bv * x + bw), 0, 1, 0.00000001, 1000, 20)

        Return beta2


    End Function
    ''' <summary>
    ''' Ellipse in (p, q/Mcap): zero when q²/Mcap² + p² = pc², e.g. q = 0 and |p| = |pc|.
    ''' </summary>
    Public Function yieldingFunctionCAP(ByVal q As Double, ByVal p As Double, ByVal pc As Double) As Double

        Return Pow(q, 2) / Pow(Mcap, 2) + Pow(p, 2) - Pow(pc, 2)

    End Function
    ''' <summary>
    ''' Same stress factor as CalcE50 without a reference modulus; returnCAP and the cap solvers
    ''' scale pc growth with it.
    ''' </summary>
    Public Function CalcHccap(ByVal s1 As Double)

        Dim snum As Double
        Dim sden As Double
        snum = sinphi * Max(-s1, 0.1 * sigmaref) + co * cosphi
        sden = sinphi * sigmaref + co * cosphi
        Return Pow(snum / sden, Me.m)

    End Function

    ''' <summary>
    ''' Maps the yielded state to a reporting code: 3 → 1, 4 → 2, 5 → 3, 1 → 4, 2 → 5; elastic or
    ''' any other state gives 0.
    ''' </summary>
    Public Overrides Function StateLocation()
        If Me.IsYielded Then
            If Me.state = 3 Then
                Return 1
            ElseIf Me.state = 4 Then
                Return 2
            ElseIf Me.state = 5 Then
                Return 3
            ElseIf Me.state = 1 Then
                Return 4
            ElseIf Me.state = 2 Then
                Return 5
            Else
                Return 0
            End If
        Else
            Return 0
        End If


    End Function
    ''' <summary>
    ''' Creates a new instance from the current parameters, so stresses, strains, gp and strain
    ''' history start fresh; currentFS is carried over with the reduced co and phi.
    ''' </summary>
    Public Function CopyMat()
        Dim bb As hardeningSmallStrain
        ' The constructor rebuilds E50, Eur, G0 and Hccap at zero stress, and the co and phi
        ' passed here are already the reduced values that match the carried currentFS.
        bb = New hardeningSmallStrain(Me.MATid, Me.E50ref, Me.Eurref, Me.G0ref, Me.Gamma07, Me.m, Me.sigmaref, Me.v, Me.co, Me.phi, Me.psi, Me.Kw) With {.currentFS = currentFS}
        Return bb
    End Function

    ''' <summary>
    ''' Returns the stot array itself, so changes by the caller change the committed stress.
    ''' </summary>
    Public Overrides Function getStress()
        Return Me.stot
    End Function

    ''' <summary>
    ''' Sets the committed stress from a given xx, yy, zz, xy state. The state is treated as a
    ''' trial, returned to the hardening or Mohr–Coulomb surface if needed, and written straight to
    ''' stot, pf, E50 and Eur (and gp when yielding) without update(); strains and history are left
    ''' as they were.
    ''' </summary>
    Public Overrides Sub imposeStressStatePlainStrain(ByRef Sxx As Double, ByRef Syy As Double, ByRef Szz As Double, ByRef Sxy As Double)
        Me.Lastde(0) = 0
        Me.Lastde(1) = 0
        Me.Lastde(2) = 0

        'trial stresses
        Dim depart As Double

        Dim stotr(3) As Double
        stotr(0) = Sxx
        stotr(1) = Syy
        stotr(2) = Sxy
        stotr(3) = Szz
        ' Here depart is the mean stress, passed to the returns as pntrial for the apex.
        depart = (Sxx + Syy + Szz) / 3

        Me.sstr(0) = stotr(0)
        Me.sstr(1) = stotr(1)
        Me.sstr(2) = stotr(2)
        Me.sstr(3) = stotr(3)


        'find principal stresses and directions
        Dim sp(2) As Double
        Dim ortproj(2, 1) As Double
        Dim rep As Boolean

        spec2D(stotr(0), stotr(1), stotr(2), sp, ortproj, rep)
        sp(2) = stotr(3)

        'dilatancy
        Dim ii As Integer
        Dim jj As Integer
        Dim mm As Integer
        Dim s1tr As Double
        Dim s2tr As Double
        Dim s3tr As Double

        findPrincCoordinates(ii, jj, mm, s1tr, s2tr, s3tr, sp)

        Dim Mmob As Double
        Dim Mmobpsi As Double

        ' This is the same mobilized ratio as in calculateDilatancyAngle, taken from the principal
        ' values of the stot committed before this call overwrites it.
        Dim stp(2) As Double
        spec2D(stot(0), stot(1), stot(2), stp, New Double(2, 1) {}, New Boolean)
        Dim stmax As Double = Max(stp(0), stot(3))
        Dim stmin As Double = Min(stp(1), stot(3))
        Mmob = (stmax - stmin) * sinphi / (-sinphi * (stmax + stmin) + 2 * co * cosphi + 0.0000001)
        Mmobpsi = (sinphi - sinpsi) / (1 - sinphi * sinpsi)

        ' The dilatancy used here is the mobilised value limited to sinψ but never below sin 10° ≈
        ' 0.174, and then at most sinφ; below Mmobpsi it is 0.174.
        Dim mint As Double = Sin(PI / 180 * 10)


        Dim Hpsim2 As Double = mint
        If Mmob >= Mmobpsi Then
            Hpsim2 = Max(Min(Me.sinpsi, (Mmob - Mmobpsi) / (1 - Mmob * Mmobpsi)), mint)
        End If

        'correct psim
        Hpsim2 = Min(Hpsim2, sinphi)

        Dim s1 As Double
        Dim s2 As Double
        Dim s3 As Double

        Dim pnn As Double
        Dim qnn As Double
        ' hi = 1: gp growth is not scaled by the small-strain history here.
        Dim shi As Double = 1

        ' Beyond the hardening surface but inside Mohr–Coulomb: the stress is kept and gp is set
        ' so the hyperbola passes through it. Since q stays below qf = Rf·qa there (up to tol), qa
        ' − q is positive.
        If Me.isYieldingHardening(s1tr, s2tr, s3tr, Me.gp) And s1tr - s3tr + (s1tr + s3tr) * sinphi - 2 * cosphi * co < tol Then 'ex apex

            s1 = s1tr
            s2 = s2tr
            s3 = s3tr
            qnn = calcQa(s1tr)
            Dim ep11 As Double = s1tr - s3tr
            Me.gptemp = qnn / E50 * ep11 / (qnn - ep11) - 2 * ep11 / Eur
            Me.IsYielded = True

        ElseIf Me.isYieldingHardening(s1tr, s2tr, s3tr, Me.gp) Then
            ' Otherwise the same cascade as CalculationSnPlaneStrain, with hi = 1.
            If Not Me.returnhardening(s1tr, s2tr, s3tr, s1, s2, s3, Hpsim2, depart, shi) Or isYieldingMC(s1, s3) Then
                Me.returnMC(s1tr, s2tr, s3tr, s1, s2, s3, depart)
                Me.IsYielded = True
            Else
                Me.IsYielded = True


            End If

        ElseIf isYieldingMC(s1tr, s3tr) Then
            'apex
            Me.returnMC(s1tr, s2tr, s3tr, s1, s2, s3, depart)
            Me.IsYielded = True
        Else
            Me.state = 0
            Me.IsYielded = False
        End If

        If Me.IsYielded = True Then
            pnn = (s1 + s2 + s3) / 3
            If useS1dependency = True Then
                pftemp = s1
            Else
                pftemp = (s1 + s2 + s3) / 3
            End If
            sp(ii) = s1
            sp(jj) = s3
            sp(mm) = s2

            ' Rotates the returned principal values back with the trial projectors, straight into
            ' the committed stress.
            Me.stot(0) = sp(0) * ortproj(0, 0) + sp(1) * ortproj(0, 1)
            Me.stot(1) = sp(0) * ortproj(1, 0) + sp(1) * ortproj(1, 1)
            Me.stot(2) = sp(0) * ortproj(2, 0) + sp(1) * ortproj(2, 1)
            Me.stot(3) = sp(2)

            ' Committed directly, without update().
            Me.gp = Me.gptemp
            Me.SexcessPore = Me.SexcessPoreTemp


            'update pf, Eur,E50,qv...
            Me.pf = Me.pftemp
            Me.E50 = Me.CalcE50(Me.pf)
            Me.Eur = Me.CalcEur(Me.pf)

        Else
            If useS1dependency = True Then
                pftemp = s1tr
            Else
                pftemp = (s1tr + s2tr + s3tr) / 3

            End If
            ' Elastic: the given stress is kept and gp is left as committed.
            Me.state = 0
            Me.stot(0) = stotr(0)
            Me.stot(1) = stotr(1)
            Me.stot(2) = stotr(2)
            Me.stot(3) = stotr(3)

            Me.SexcessPore = SexcessPoreTemp
            Me.pf = Me.pftemp
            Me.E50 = Me.CalcE50(Me.pf)
            Me.Eur = Me.CalcEur(Me.pf)
        End If
    End Sub

    ''' <summary>
    ''' Strength reduction on c and tanφ relative to the factor already applied, e.g. c = 10: FS =
    ''' 1.5 gives 6.667, then FS = 2 gives 6.667·1.5/2 = 5 = 10/2.
    ''' </summary>
    Public Overrides Sub changeMaterialsStrength(ByRef FS As Double)
        Me.co = Me.co * currentFS / FS
        Me.phi = Math.Atan(Math.Tan(Me.phi) * currentFS / FS)
        Me.sinphi = Math.Sin(Me.phi)
        Me.cosphi = Math.Cos(Me.phi)
        ' sinψ is refreshed, but ψ itself is not reduced.
        Me.sinpsi = Math.Sin(Me.psi)
        Me.currentFS = FS
    End Sub

    ''' <summary>
    ''' Finds the slots of the largest (ii), smallest (jj) and remaining (mm) of three values. &gt;=
    ''' and &lt;= let later slots win ties, so (a, a, b) with b &lt; a gives ii = 1, jj = 2, mm = 0;
    ''' with all three equal, ii and jj are both 2 and mm is 1.
    ''' </summary>
    Public Sub findPrincCoordinates(ByRef ii As Integer, ByRef jj As Integer, ByRef mm As Integer, ByRef s1tr As Double, ByRef s2tr As Double, ByRef s3tr As Double, ByRef sp() As Double)
        mm = 0
        Dim i As Integer
        ii = 0
        jj = 0
        s1tr = sp(ii)
        s3tr = sp(jj)
        For i = 1 To 2
            If sp(i) >= s1tr Then
                ii = i
                s1tr = sp(ii)
            End If
            If sp(i) <= s3tr Then
                jj = i
                s3tr = sp(jj)
            End If
        Next

        If ii <> 1 And jj <> 1 Then
            mm = 1
        End If
        If ii <> 2 And jj <> 2 Then
            mm = 2
        End If
        s2tr = sp(mm)
    End Sub

    ''' <summary>
    ''' Eigenvalues of [[sx, sxy], [sxy, sy]] as (sx + sy ± √((sx − sy)² + 4·sxy²))/2, larger first,
    ''' e.g. sx = −100, sy = −300, sxy = 0 gives −100 and −300. Each eigenvalue's projector is
    ''' stored as its xx, yy, xy components in its column of eigproj.
    ''' </summary>
    Public Sub spec2D(ByVal sx As Double, ByVal sy As Double, ByVal sxy As Double, ByRef sp() As Double, ByRef eigproj(,) As Double, ByRef repeat As Boolean)

        Dim j As Integer
        Dim cte1 As Double, cte2 As Double
        Dim chi As Double
        Dim rt As Double

        cte1 = sx + sy
        rt = Sqrt(Pow(sx - sy, 2) + 4 * Pow(sxy, 2))
        sp(0) = 0.5 * (cte1 + rt)
        sp(1) = 0.5 * (cte1 - rt)

        ' Relative gap of the two eigenvalues; if both are zero it stays 0 and the repeated branch
        ' is taken.
        Dim tolr As Double = sp(0) - sp(1)
        Dim mate As Double = Math.Max(Math.Abs(sp(0)), Math.Abs(sp(1)))
        If mate <> 0 Then
            tolr /= mate
        End If


        ' Nearly equal eigenvalues would make the closed-form projector divide by about zero, so
        ' the projectors come from MathNet's symmetric eigendecomposition as n_x², n_y², n_x·n_y
        ' of each eigenvector.
        If tolr < 0.00001 Then
            repeat = True
            Dim M44 As DenseMatrix = New DenseMatrix(2, 2)
            M44(0, 0) = sx
            M44(0, 1) = sxy
            M44(1, 0) = sxy
            M44(1, 1) = sy
            Dim principalEigen = M44.Evd(Symmetricity.Symmetric)
            Dim proj1 = principalEigen.EigenVectors
            eigproj(0, 0) = Pow(proj1(0, 0), 2)
            eigproj(1, 0) = Pow(proj1(1, 0), 2)
            eigproj(2, 0) = (proj1(0, 0)) * (proj1(1, 0))
            eigproj(0, 1) = Pow(proj1(0, 1), 2)
            eigproj(1, 1) = Pow(proj1(1, 1), 2)
            eigproj(2, 1) = (proj1(0, 1)) * (proj1(1, 1))

            Exit Sub
        End If

        repeat = False
        ' Closed form E_j = (S − λ_other·I)/(λ_j − λ_other), since cte2 = sp(j) − (sx + sy) =
        ' −λ_other.
        For j = 0 To 1
            cte2 = sp(j) - cte1

            chi = 1 / (sp(j) + cte2)
            eigproj(0, j) = chi * (sx + cte2)
            eigproj(1, j) = chi * (sy + cte2)
            eigproj(2, j) = chi * sxy
        Next

    End Sub

    ''' <summary>
    ''' Same stress law as CalcE50, with G0ref as the reference modulus.
    ''' </summary>
    Public Function CalcG0(ByVal s1 As Double)

        Dim snum As Double
        Dim sden As Double
        snum = sinphi * Max(-s1, 0.1 * sigmaref) + co * cosphi
        sden = sinphi * sigmaref + co * cosphi
        Return G0ref * Pow(snum / sden, Me.m)

    End Function
    ''' <summary>
    ''' Secant G from the last stress call.
    ''' </summary>
    Public Function GetCurrentG()

        Return Me.G

    End Function

    ''' <summary>
    ''' Secant shear modulus over the increment. The increment's deviatoric principal axes are
    ''' found, the history tensor is taken into them, and a scalar strain measure is computed before
    ''' and after adding the increment. G is the secant of τ = G0·γ/(1 + 0.385·γ/(2·Gamma07))
    ''' between the two, with the tangent capped at Gur. It sets the fields G and K and writes the
    ''' new history to HTempVec; the G0 parameter hides the field of that name.
    ''' </summary>
    Public Function CalculationSmallStrainStiffness(ByRef de() As Double, ByRef G0 As Double)

        ' rp = G0/Gur fixes where the hyperbola's tangent falls to Gur.
        Dim Gur As Double = Eur / 2 / (1 + v)
        Dim rp = G0 / Gur
        Dim dev As Double = de(0) + de(1) + de(2)
        Dim dev1(6) As Double

        ' Deviatoric increment with shear halved to tensor components; de(3..5) are engineering
        ' shears xy, yz, zx.
        dev1(0) = de(0) - dev / 3
        dev1(1) = de(1) - dev / 3
        dev1(2) = de(2) - dev / 3
        dev1(3) = de(3) / 2
        dev1(4) = de(4) / 2
        dev1(5) = de(5) / 2

        Dim devg As DenseMatrix = New DenseMatrix(3, 3)
        devg(0, 0) = HVec(0)
        devg(1, 1) = HVec(1)
        devg(2, 2) = HVec(2)
        devg(0, 1) = HVec(3)
        devg(1, 0) = HVec(3)
        devg(1, 2) = HVec(4)
        devg(2, 1) = HVec(4)
        devg(2, 0) = HVec(5)
        devg(0, 2) = HVec(5)

        Dim dev31 As DenseMatrix = New DenseMatrix(3, 3)
        Dim dev33 As DenseMatrix = New DenseMatrix(3, 3)
        Dim dev32 As DenseMatrix = New DenseMatrix(3, 3)

        dev31(0, 0) = dev1(0)
        dev31(1, 1) = dev1(1)
        dev31(2, 2) = dev1(2)
        dev31(0, 1) = dev1(3)
        dev31(1, 0) = dev1(3)


        dev31(0, 1) = dev1(3)
        dev31(1, 2) = dev1(4)
        dev31(2, 1) = dev1(4)
        dev31(2, 0) = dev1(5)
        dev31(0, 2) = dev1(5)

        ' Principal axes of the increment; devgpast below is the history expressed in these axes.
        Dim eigen = dev31.Evd(Symmetricity.Symmetric)
        Dim mprojectordir = eigen.EigenVectors
        Dim aleat2 = eigen.EigenValues
        Dim valprdv5 As Vector(Of Double)
        valprdv5 = aleat2.Real()

        dev33(0, 0) = valprdv5(0)
        dev33(1, 1) = valprdv5(1)
        dev33(2, 2) = valprdv5(2)


        dev32 = New DenseMatrix(3, 3)
        Dim devgpast As DenseMatrix = New DenseMatrix(3, 3)
        devgpast = mprojectordir.Transpose() * devg * mprojectordir


        Dim qn1 As Double
        Dim qlim As Double
        Dim prdpv3 As DenseMatrix = New DenseMatrix(3, 3)

        'plastic strain invariants
        qlim = Math.Sqrt(doubleDot(dev33, dev33))
        ' Strain measure √3·|Δe·H|/|Δe|: the size of the history along the increment direction; a
        ' zero increment leaves it 0.
        prdpv3 = dev33 * devgpast
        qn1 = Math.Sqrt(doubleDot(prdpv3, prdpv3))
        Dim q3invdp As Double
        If qlim <> 0 Then
            q3invdp = Math.Sqrt(3) * qn1 / qlim
        End If


        'current plastic strain 
        Dim valprdi As DiagonalMatrix = New DiagonalMatrix(3, 3)
        Dim valprd2 As DenseMatrix = New DenseMatrix(3, 3)
        Dim valprd1t As DenseMatrix = New DenseMatrix(3, 3)
        Dim prque As DenseMatrix = New DenseMatrix(3, 3)
        Dim val100 As DenseMatrix = New DenseMatrix(3, 3)

        If dev33(0, 0) * devgpast(0, 0) >= 0 Then
            valprdi(0, 0) = 1              'note now the increments are performed at yield surface subdivisions
        Else
            valprdi(0, 0) = 1 / (Math.Sqrt(devgpast(0, 0) + 1))
        End If

        If (dev33(1, 1) * devgpast(1, 1) >= 0.0) Then
            valprdi(1, 1) = 1
        Else
            valprdi(1, 1) = 1 / (Math.Sqrt(devgpast(1, 1) + 1))
        End If

        If (dev33(2, 2) * devgpast(2, 2) >= 0.0) Then
            valprdi(2, 2) = 1
        Else
            valprdi(2, 2) = 1 / (Math.Sqrt(devgpast(2, 2) + 1))
        End If


        valprd1t = devgpast
        valprd1t(0, 0) = valprd1t(0, 0) + 1
        valprd1t(1, 1) = valprd1t(1, 1) + 1
        valprd1t(2, 2) = valprd1t(2, 2) + 1

        Dim newdv As DenseMatrix
        newdv = valprdi.Transpose() * valprd1t * valprdi

        val100(0, 0) = dev33(0, 0) - 1
        val100(1, 1) = dev33(1, 1) - 1
        val100(2, 2) = dev33(2, 2) - 1
        val100(0, 1) = dev33(0, 1)
        val100(1, 0) = dev33(1, 0)

        valprd2 = newdv + val100

        '--------------------------------------------
        qlim = Math.Sqrt(doubleDot(dev33, dev33))
        prdpv3 = dev33 * valprd2
        qn1 = Math.Sqrt(doubleDot(prdpv3, prdpv3))

        Dim q3invdpn As Double
        If qlim <> 0 Then
            q3invdpn = Math.Sqrt(3) * qn1 / qlim
        End If
        ' Growth of the strain measure over this increment.
        Dim rl As Double = q3invdpn - q3invdp

        Dim rH, rh1 As Double
        ' Hyperbola denominators 1 + a·γ with a = 0.385/(2·Gamma07), after and before the
        ' increment.
        rH = 1 + 0.385 * (q3invdpn) / (2 * Gamma07) '2
        rh1 = 1 + 0.385 * (q3invdp) / (2 * Gamma07) '1
        Dim rprim As Double
        rprim = 2 * Gamma07 / 0.385
        Dim rcampbel As Double
        ' Strain where the tangent G0/(1 + a·γ)² equals Gur: γ = (√rp − 1)/a.
        rcampbel = (Math.Sqrt(rp) - 1) * rprim
        Dim sq2 As Double = 1 + 0.385 * (rcampbel) / (2 * Gamma07)
        ' No growth: the tangent at the old strain, since 1/r − aγ/r² simplifies to 1/r².
        If (rl <= 0.0) Then
            G = G0 * (1 / (rh1) - (q3invdp) * (0.385) / (2 * Gamma07) / Pow(rh1, 2)) 'RH1
        ElseIf (q3invdp < rcampbel And q3invdpn < rcampbel) Then
            ' Both below the cutoff: secant of τ between the old and new strain; e.g. Gamma07 =
            ' 1e-4 (a = 1925) and γ from 0 to 1e-4 give G = G0/1.1925 ≈ 0.84·G0.
            G = G0 / rl * (q3invdpn / rH - q3invdp / rh1)
        ElseIf (q3invdp < rcampbel And q3invdpn > rcampbel) Then
            ' Straddling the cutoff: hyperbola up to rcampbel and Gur beyond it, averaged over rl.
            G = (G0 * ((rcampbel / sq2) - (q3invdp / rh1)) + Gur * (q3invdpn - rcampbel)) / rl
        Else
            ' Otherwise the modulus is Gur.
            G = Gur
        End If

        Dim rl0 = G / G0
        ' A tiny new strain measure gives the full G0.
        If q3invdpn < 0.000001 Then
            G = G0
        End If

        ' K follows G with the same Poisson's ratio.
        K = G * (2 / 3) * (1 + v) / (1 - 2 * v)

        ' New history rotated back to global axes and kept as trial until update() commits it.
        devg = mprojectordir * valprd2 * mprojectordir.Transpose()
        HTempVec(0) = devg(0, 0)
        HTempVec(1) = devg(1, 1)
        HTempVec(2) = devg(2, 2)
        HTempVec(3) = devg(0, 1)
        HTempVec(4) = devg(1, 2)
        HTempVec(5) = devg(2, 0)

        Return G


    End Function
    ''' <summary>
    ''' Sum of products of matching components, the A:B contraction; resp starts at 0.
    ''' </summary>
    Public Function doubleDot(ByRef TensorA As DenseMatrix, ByRef TensorB As DenseMatrix) As Double
        Dim resp As Double
        For i = 0 To 2
            For j = 0 To 2
                resp = resp + (TensorA(i, j) * TensorB(i, j))
            Next
        Next
        Return resp
    End Function
    ''' <summary>
    ''' Secant G from the last stress call.
    ''' </summary>
    Public Overrides Function getGsec()
        Return Me.G
    End Function
End Class
