' Integrates stresses for a soil law that pairs a hyperbolic hardening surface, shifted by the
' accumulated value gp, with a Mohr-Coulomb limit, and supplies matching tangent matrices. A step
' builds an elastic trial from the committed stress and sorts its principal values. It returns
' them first to the hardening surface (single plane, edge or apex) and, if still outside, to
' Mohr-Coulomb, recording the case in state and right and the outcome in Sn and the Temp fields.
' CalculationDnPlaneStrain reads what the last plane-strain step left in state, right, sstr, strp,
' Lastde and stotTemp, so it belongs between that step and update(), which commits the Temp fields
' and rescales E50, Eur, G and K to the new mean stress pf. imposeStressStatePlainStrain runs the
' same returns on a given stress and commits at once, while changeMaterialsStrength,
' ModifyStrengthOnlyVals and MCtoHardeningChange change strength or switch the hardening branch
' off between steps.
Imports MathNet.Numerics.LinearAlgebra
Imports MathNet.Numerics.LinearAlgebra.Double
Imports MathNet.Numerics

''' <summary>
''' Stresses carry a negative sign in compression: calcQa, CalcE50 and CalcEur use -sigma, so a more
''' compressive principal value raises qa and both moduli. The largest algebraic principal value,
''' held in p by the returns, is therefore the least compressive one.
''' </summary>
Public Class hardeningOpt
    Inherits constitutiveLawOpt
    Public ModelType As String = "Hardening"
    Dim v As Double
    ''' <summary>
    ''' G and K are recomputed from Eur and v by update, UpdateFromHSaprox and
    ''' imposeStressStatePlainStrain. Within a step they therefore hold the values for the last
    ''' committed mean stress pf, not for the trial stress.
    ''' </summary>
    Dim G As Double
    ''' <summary>
    ''' Enters every Mohr-Coulomb test as 2 * cosphi * co and the apex value co * cosphi / sinphi.
    ''' changeMaterialsStrength scales it, and the yield tests divide by |co| when it is non-zero.
    ''' </summary>
    Dim co As Double
    ''' <summary>
    ''' Passed to Math.Sin, so given in radians; changeMaterialsStrength leaves it unchanged while
    ''' it reduces phi.
    ''' </summary>
    Dim psi As Double
    ''' <summary>
    ''' Radians as well; changeMaterialsStrength replaces it by atan(tan(phi) * fsCurrent / FS).
    ''' </summary>
    Dim phi As Double
    ''' <summary>
    ''' Every return direction mixes K with G, e.g. ap1 = 2G(1 + sinpsi/3) + 2K sinpsi, and both are
    ''' derived from the same Eur and v, so they change together.
    ''' </summary>
    Dim K As Double
    ''' <summary>
    ''' Threshold for both yield tests; the tested values are first divided by |co| when co is
    ''' non-zero, so tol is relative to that term rather than to stress units.
    ''' </summary>
    Dim tol As Double = 0.00000001
    ''' <summary>
    ''' Cached trigonometric values of phi and psi. Every path that changes the angles
    ''' (constructors, ModifyStrengthOnlyVals, changeMaterialsStrength) recomputes them, and any new
    ''' code that edits phi or psi has to do the same.
    ''' </summary>
    Dim sinphi, cosphi, sinpsi As Double
    ''' <summary>
    ''' Exponent of the stress ratio in CalcE50 and CalcEur; with 0 both moduli stay at their
    ''' reference values whatever the stress.
    ''' </summary>
    Dim m As Double
    ''' <summary>
    ''' Read by yieldingFunctionCap.
    ''' </summary>
    Dim Mcap As Double
    ''' <summary>
    ''' Factor last applied by changeMaterialsStrength, starting at 1; each new factor is applied
    ''' relative to it, so co and phi are never reduced twice for the same factor.
    ''' </summary>
    Dim fsCurrent As Double = 1
    Dim E50ref As Double
    ''' <summary>
    ''' Reference value in the CalcE50 and CalcEur ratio; a tenth of it is also the lower bound for
    ''' -s1 there.
    ''' </summary>
    Dim sigmaref As Double = 100
    Dim Eurref As Double
    ''' <summary>
    ''' Divides qa in calcQa and in every ap4 and ap5 term of the returns, so values below 1 move
    ''' the pole of yieldingFunction above the Mohr-Coulomb deviator.
    ''' </summary>
    Dim Rf As Double = 0.9
    ''' <summary>
    ''' Multipliers of the last return; dgb is set only by the two-plane Mohr-Coulomb edge.
    ''' </summary>
    Dim dg, dgb As Double
    ''' <summary>
    ''' Return case of the last stress step: 0 elastic, 1 hardening single plane, 2 hardening edge,
    ''' 3 hardening apex or Mohr-Coulomb single plane, 4 Mohr-Coulomb edge, 5 Mohr-Coulomb apex;
    ''' CalculationDnPlaneStrain and StateLocation branch on it.
    ''' </summary>
    Dim state As Integer
    ''' <summary>
    ''' Which edge the last edge return used: True where the middle and minor values meet, False
    ''' where the major and middle values meet. The state-4 tangent and CalculationSnPlaneStrainEdge
    ''' reuse it without recomputing.
    ''' </summary>
    Dim right As Boolean
    ''' <summary>
    ''' Trial stress (xx, yy, xy, zz) of the last plane-strain step, or the imposed stress;
    ''' CalculationDnPlaneStrain derives the principal directions of its tangent from it.
    ''' </summary>
    Dim sstr(3) As Double
    ''' <summary>
    ''' Committed strain; slot 2 holds tensor shear because steps add de(2)/2, and slot 3 is carried
    ''' unchanged by the plane-strain step.
    ''' </summary>
    Dim etot(3) As Double
    ''' <summary>
    ''' Committed stress in slots xx, yy, xy, zz for the plane-strain paths; CalculationSnPrinc
    ''' treats slots 0 to 2 as principal values instead.
    ''' </summary>
    Dim stot(3) As Double
    ''' <summary>
    ''' Sorted trial principal values (major, middle, minor) of the last plane-strain step, the
    ''' starting point of the state-1 tangent.
    ''' </summary>
    Dim strp(2) As Double
    ''' <summary>
    ''' Mean of the three principal values of the committed stress; CalcE50 and CalcEur are
    ''' evaluated at it.
    ''' </summary>
    Dim pf As Double
    ''' <summary>
    ''' Subtracted in yieldingFunction and grown by 2(1 + sinpsiEl) per unit multiplier in the
    ''' hardening returns, so a larger value moves the hardening surface outward.
    ''' </summary>
    Dim gp As Double
    ''' <summary>
    ''' Current moduli from CalcEur and CalcE50 at pf; they scale the hyperbolic test and, through G
    ''' and K, the elastic trial.
    ''' </summary>
    Dim Eur As Double
    Dim E50 As Double
    ''' <summary>
    ''' Strain increment of the last plane-strain step; CalculationSnPlaneStrainEdge perturbs it for
    ''' the state-2 tangent.
    ''' </summary>
    Dim Lastde(2) As Double

    ''' <summary>
    ''' Values of the step in progress: each stress call writes them from the committed state and
    ''' update() copies them over the committed fields, so only the last call before update()
    ''' counts.
    ''' </summary>
    Dim etotTemp(3) As Double
    Dim stotTemp(3) As Double
    Dim gptemp As Double
    Dim Eurtemp As Double
    Dim E50temp As Double
    Dim pftemp As Double

    ''' <summary>
    ''' Once True, the hardening branch of all three stress returns is skipped and only the
    ''' Mohr-Coulomb check runs.
    ''' </summary>
    Dim IgnoreHardening As Boolean = False

    ''' <summary>
    ''' Returns a Clone, so the caller gets its own array of the four committed strain slots and
    ''' cannot alter etot through it.
    ''' </summary>
    Public Function getetot()
        Return etot.Clone
    End Function
    ''' <summary>
    ''' Builds an ExponentialOpt from the current parameters, passing E50ref doubled and co and phi
    ''' as they stand after any changeMaterialsStrength; no stress, strain or gp is handed over.
    ''' </summary>
    Public Function HStoHSaprox() As Object
        Return New ExponentialOpt(MATid, E50ref * 2, m, sigmaref, Eurref, v, co, phi, psi, Kw)
    End Function
    ''' <summary>
    ''' Takes over committed strain, stress and pf from another model, then sets gp so that the
    ''' hardening surface passes through that stress. The Temp fields are not written, so a stress
    ''' step has to run before the next update(), which copies the Temp fields over etot and stot.
    ''' </summary>
    Public Sub UpdateFromHSaprox(ByVal etot As Object, ByVal stot As Object, ByVal pf As Object)
        Me.pf = pf
        ' All four slots are copied, so the arrays passed in need indices 0 to 3 in the order xx,
        ' yy, xy, zz used by stot.
        For i = 0 To 3
            Me.etot(i) = etot(i)
            Me.stot(i) = stot(i)
        Next
        ' Moduli follow the imported pf, and G and K are then taken from that Eur exactly as
        ' update() does.
        E50 = CalcE50(pf)
        Eur = CalcEur(pf)
        G = Eur / 2 / (1 + v)
        K = Eur / 3 / (1 - 2 * v)
        Dim eigval(2) As Double
        Dim eigproj(2, 1) As Double
        Dim repeat1 As Boolean
        ' Principal values of the imported stress: the two in-plane ones from spec2D and zz as the
        ' third.
        spec2D(stot(0), stot(1), stot(2), eigval, eigproj, repeat1)
        eigval(2) = stot(3)
        ' Here p1 is the smallest and q1 the largest principal value, the reverse of the p and r
        ' naming in the stress returns; q1 is where calcQa is evaluated, as p is there.
        Dim p1 As Double = Math.Min(eigval(0), Math.Min(eigval(1), eigval(2)))
        Dim q1 As Double = Math.Max(eigval(0), Math.Max(eigval(1), eigval(2)))
        gp = yieldingFunction(calcQa(q1), E50ref, q1 - p1, Eurref, gp)
        Dim E50ref1 As Double = q1 - p1
        Dim qa1 As Double = calcQa(q1)
        ' Solves yieldingFunction = 0 for gp at this stress, e.g. qa1 = 200, E50 = 10000, deviator
        ' 100, Eur = 30000 gives 0.02 - 0.00667 = 0.0133. Unlike yieldingFunction there is no
        ' branch for a deviator at or above qa1, where the division becomes infinite or changes
        ' sign.
        Dim qa2 As Double = qa1 / E50 * E50ref1 / (qa1 - E50ref1) - 2 * E50ref1 / Eur
        gp = qa2
    End Sub
    ''' <summary>
    ''' Switches to Mohr-Coulomb only: gp is set from the committed stress, and once IgnoreHardening
    ''' is True the stress returns of CalculationSnPlaneStrain, CalculationSnPrinc and
    ''' imposeStressStatePlainStrain go straight to the Mohr-Coulomb check.
    ''' </summary>
    Public Sub MCtoHardeningChange()
        Dim eigval(2) As Double
        Dim eigproj(2, 1) As Double
        Dim repeat1 As Boolean
        spec2D(stot(0), stot(1), stot(2), eigval, eigproj, repeat1)
        eigval(2) = stot(3)
        Dim p1 As Double = Math.Min(eigval(0), Math.Min(eigval(1), eigval(2)))
        Dim q1 As Double = Math.Max(eigval(0), Math.Max(eigval(1), eigval(2)))
        ' Evaluated with E50ref and Eurref instead of E50 and Eur, and yieldingFunction subtracts
        ' the old gp, so the new gp is the hyperbolic value minus the previous gp; a deviator at
        ' or above qa makes it 1 - gp.
        gp = yieldingFunction(calcQa(q1), E50ref, q1 - p1, Eurref, gp)
        IgnoreHardening = True
    End Sub
    ''' <summary>
    ''' Replaces the strength angles and co without touching fsCurrent, so a later
    ''' changeMaterialsStrength scales these new values. E50 and Eur, which also depend on co and
    ''' sinphi, stay as they are until the next update().
    ''' </summary>
    Public Overrides Sub ModifyStrengthOnlyVals(ByVal cN As Double, ByVal phiN As Double, ByVal psiN As Double)

        co = cN
        psi = psiN
        phi = phiN
        sinphi = Math.Sin(phi)
        cosphi = Math.Cos(phi)
        sinpsi = Math.Sin(psi)
    End Sub
    ''' <summary>
    ''' Same as the overload below, with Rf set after the chained call; E50 and Eur computed there
    ''' do not depend on Rf.
    ''' </summary>
    Public Sub New(ByVal MATid As Object, ByVal E50ref As Object, ByVal Eurref As Object, ByVal m As Object, ByVal sref As Object, ByVal vur As Object, ByVal co As Object, ByVal phi As Object, ByVal psi As Object, ByVal Rf As Object, ByVal Kw As Object)
        Me.New(MATid, E50ref, Eurref, m, sref, vur, co, phi, psi, Kw)
        Me.Rf = Rf
    End Sub
    ''' <summary>
    ''' Parameters arrive as Object and are converted on assignment; phi and psi are in radians.
    ''' </summary>
    Public Sub New(ByVal MATid As Object, ByVal E50ref As Object, ByVal Eurref As Object, ByVal m As Object, ByVal sref As Object, ByVal vur As Object, ByVal co As Object, ByVal phi As Object, ByVal psi As Object, ByVal Kw As Object)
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
        sinphi = Math.Sin(phi)
        cosphi = Math.Cos(phi)
        sinpsi = Math.Sin(psi)
        ' At zero stress CalcE50 uses the bound 0.1 * sigmaref, so with co = 0 and m = 0.5 both
        ' moduli start at about 0.316 of their reference values.
        E50 = CalcE50(0)
        Eur = CalcEur(0)
        ' G and K start from Eurref itself, not from the scaled Eur above; update(),
        ' UpdateFromHSaprox or imposeStressStatePlainStrain later replace them with values from
        ' CalcEur.
        G = Eurref / 2 / (1 + v)
        K = Eurref / 3 / (1 - 2 * v)
    End Sub
    ''' <summary>
    ''' Stress step in plane strain: de holds the xx and yy strain increments and the engineering
    ''' shear xy, and Sn receives xx, yy, xy, zz. Results go only to Sn and the Temp fields; stot,
    ''' etot and gp change when update() runs, so repeated calls within one iteration all start from
    ''' the same committed state.
    ''' </summary>
    Public Overrides Sub CalculationSnPlaneStrain(ByRef de() As Double, ByRef Sn() As Double)
        ' Kept for CalculationSnPlaneStrainEdge, which perturbs this increment when
        ' CalculationDnPlaneStrain needs the state-2 tangent.
        Lastde(0) = de(0)
        Lastde(1) = de(1)
        Lastde(2) = de(2)
        ' Volumetric increment with zero zz strain, as plane strain requires; e.g. de = (0.001,
        ' -0.0004, ...) gives de0 = 0.0006.
        Dim de0 As Double = de(0) + de(1)
        Dim bulk As Double = K * de0
        Dim depr(3) As Double
        depr(0) = de(0) - de0 / 3
        depr(1) = de(1) - de0 / 3
        ' Half of de(2), because de carries the engineering shear while the deviatoric strain uses
        ' the tensor component.
        depr(2) = 0.5 * de(2)
        ' The zz deviatoric part is -de0/3 because the zz strain increment itself is zero.
        depr(3) = -de0 / 3

        Dim sigtry(3) As Double
        ' Elastic trial: committed stress plus 2G times the deviatoric and K times the volumetric
        ' increment; the xy component gets no volumetric part.
        sigtry(0) = stot(0) + 2 * G * depr(0) + bulk
        sigtry(1) = stot(1) + 2 * G * depr(1) + bulk
        sigtry(2) = stot(2) + 2 * G * depr(2)
        sigtry(3) = stot(3) + 2 * G * depr(3) + bulk
        ' The trial is stored in sstr because CalculationDnPlaneStrain rebuilds the principal
        ' directions from it.
        sstr(0) = sigtry(0)
        sstr(1) = sigtry(1)
        sstr(2) = sigtry(2)
        sstr(3) = sigtry(3)
        Dim eigval(2) As Double
        Dim eigproj(2, 1) As Double
        Dim repeat1 As Boolean
        ' eigproj columns are the eigenprojections (xx, yy, xy) of the in-plane trial stress. The
        ' returns change only principal values, so Sn is later rebuilt along these same
        ' directions.
        spec2D(sigtry(0), sigtry(1), sigtry(2), eigval, eigproj, repeat1)
        eigval(2) = sigtry(3)
        Dim p As Double
        Dim q As Double
        Dim r As Double
        Dim counsp As Integer = 0
        Dim s As Double
        Dim t As Double
        Dim u As Double
        Dim indp As Integer
        Dim indr As Integer
        Dim i As Integer
        ' Sorts the three principal values: indp ends at the largest, indr at the smallest, and
        ' with ties the later index wins because of the >= and <= tests.
        indp = 0
        indr = 0
        p = eigval(indp)
        r = eigval(indr)
        For i = 1 To 2
            If eigval(i) >= p Then
                indp = i
                p = eigval(indp)
            End If
            If eigval(i) <= r Then
                indr = i
                r = eigval(indr)
            End If
        Next
        ' counsp becomes the index that is neither indp nor indr, e.g. eigval = (-10, -30, -20)
        ' gives indp = 0, indr = 1 and counsp = 2. If all three are equal, indp and indr both end
        ' at 2 and counsp at 1.
        If indp <> 1 And indr <> 1 Then
            counsp = 1
        End If
        If indp <> 2 And indr <> 2 Then
            counsp = 2
        End If

        q = eigval(counsp)
        ' strp keeps the sorted trial values for the state-1 tangent in CalculationDnPlaneStrain.
        strp(0) = p
        strp(1) = q
        strp(2) = r
        If IgnoreHardening = False Then
            ' ******** inits for stage 0
            Dim phimob As Double
            ' This is the mobilised sin(phi) of the last committed stress.
            phimob = CommittedSinPhiMob()
            Dim sinphimob As Double
            ' The phimob at which the dilatancy formula below gives zero: with sinphi = 0.5 and
            ' sinpsi = 0.1 it is 0.4 / 0.95 = 0.421.
            sinphimob = (sinphi - sinpsi) / (1 - sinphi * sinpsi)
            ' Lower bound sin(10 degrees), about 0.174, for the dilatancy value used in the
            ' hardening return.
            Dim sinpsitemp As Double = Math.Sin(10 / 360 * 2 * Math.PI)
            Dim sinpsiEl As Double = sinpsitemp
            ' Worked case: sinphi = 0.5, sinpsi = 0.1, phimob = 0.45 gives (0.45 - 0.421) / (1 -
            ' 0.45 * 0.421) = 0.036; the min with sinpsi keeps 0.036 and the bound lifts it to
            ' 0.174. Below sinphimob the bound applies directly, so even psi = 0 returns with
            ' about 0.174 unless sinphi is smaller.
            If phimob >= sinphimob Then
                sinpsiEl = Math.Max(Math.Min(sinpsi, (phimob - sinphimob) / (1 - phimob * sinphimob)), sinpsitemp)
            End If
            sinpsiEl = Math.Min(sinpsiEl, sinphi)
            Dim f As Double
            ' Hyperbolic test at the trial state, with qa from the largest principal value p,
            ' deviator p - r and the current E50, Eur and gp; a positive value lies outside the
            ' hardening surface.
            f = yieldingFunction(calcQa(p), E50, p - r, Eur, gp)
            Dim r1 As Double = f
            If co <> 0 Then r1 = f / Math.Abs(co)
            Dim f2 As Double
            f2 = r1
            If f2 / co > tol Then ' allow negative values to avoid potential locking
                ' ap1, ap2 and ap3 are the principal components of the elastic matrix times the
                ' flow direction (1 + sinpsiEl, 0, -1 + sinpsiEl), so the returned values are p -
                ' ap1 dg, q + ap2 dg and r + ap3 dg.
                Dim ap1 As Double = 2 * Me.G * (1 + sinpsiEl / 3) + 2 * K * sinpsiEl
                Dim ap2 As Double = (4 * Me.G / 3 - 2 * K) * sinpsiEl
                Dim ap3 As Double = 2 * Me.G * (1 - sinpsiEl / 3) - 2 * K * sinpsiEl
                ' qa at the returned major value is linear in dg: calcQa(p - ap1 dg) = ap4 + ap5
                ' dg.
                Dim ap4 As Double = 2 / (1 - sinphi) / Rf * (-p * sinphi + co * cosphi)
                Dim ap5 As Double = 2 * sinphi / (1 - sinphi) / Rf * ap1
                ' The returned deviator s - u equals ap6 + ap7 dg and the new -gp equals ap9 + ap8
                ' dg, matching gptemp below.
                Dim ap6 As Double = p - r
                Dim ap7 As Double = -(ap1 + ap3)
                Dim ap8 As Double = -2 * (1 + sinpsiEl)
                Dim ap9 As Double = -gp
                ' ahs1, ahs2 and ahs3 are the constant, linear and quadratic coefficients of the
                ' hyperbolic condition at the returned state, multiplied through by (qa -
                ' deviator), which turns it into a quadratic in dg.
                Dim ahs1 As Double = ap4 * ap6 / E50 + ap9 * (ap4 - ap6) - 2 / Eur * ap6 * (ap4 - ap6)
                Dim ahs2 As Double = (ap4 * ap7 + ap5 * ap6) / E50 + ap9 * (ap5 - ap7) + ap8 * (ap4 - ap6) - 2 / Eur * (ap6 * (ap5 - ap7) + ap7 * (ap4 - ap6))
                Dim ahs3 As Double = ap5 * ap7 / E50 + ap8 * (ap5 - ap7) - 2 / Eur * ap7 * (ap5 - ap7)
                ' Dividing all three coefficients by ahs3 / 100 sets the leading one to 100
                ' without moving the roots; ahs3 = 0 makes the coefficients NaN, which ends as a
                ' NaN dg and the jump below.
                Dim ap10 As Double = ahs3 / 100
                ahs3 = ahs3 / ap10
                ahs2 = ahs2 / ap10
                ahs1 = ahs1 / ap10

                Dim root1 As Double
                Dim sol1, sol2 As Double
                root1 = ahs2 ^ 2 - 4 * ahs3 * ahs1
                sol1 = (-ahs2 + Math.Sqrt(root1)) / (2 * ahs3)
                sol2 = (-ahs2 - Math.Sqrt(root1)) / (2 * ahs3)
                ' Root choice: two positive roots give the smaller, e.g. 0.002 and 0.5 give 0.002;
                ' otherwise the larger, e.g. -0.1 and 0.003 give 0.003. A negative discriminant
                ' makes both roots NaN, the comparison false, and Math.Max returns NaN.
                If sol1 > 0 And sol2 > 0 Then
                    dg = Math.Min(sol1, sol2)
                Else
                    dg = Math.Max(sol1, sol2)
                End If

                ' A NaN or non-positive multiplier abandons the hardening return and goes to the
                ' Mohr-Coulomb check on the trial values.
                If Double.IsNaN(dg) Or dg <= 0 Then GoTo nextstep
                s = p - ap1 * dg
                t = q + ap2 * dg
                u = r + ap3 * dg
                ' gp grows by 2(1 + sinpsiEl) per unit dg; the value goes to gptemp and is
                ' committed only by update().
                gptemp = gp + 2 * (1 + sinpsiEl) * dg
                ' Ordering tolerance relative to the largest magnitude, e.g. values near -100
                ' tolerate an inversion of 1e-4.
                Dim crierr As Double = Math.Max(Math.Max(Math.Abs(s), Math.Abs(t)), Math.Abs(u)) * 0.000001
                ' If the returned values keep the order s >= t >= u the single-plane return stands
                ' (state 1); otherwise an edge return is tried.
                Dim checkSp1 As Boolean = s + crierr >= t And t + crierr >= u
                If checkSp1 Then
                    state = 1
                Else
                    ap1 = 2 * Me.G * (1 + sinpsiEl / 3) + K * 2 * sinpsiEl
                    ap2 = -4 * Me.G * (sinpsiEl / 3) + K * 2 * sinpsiEl
                    ap3 = 2 * Me.G * (-1 + sinpsiEl / 3) + K * 2 * sinpsiEl
                    ' Picks the edge by where the middle value sits: with sinpsiEl = 0 the test is
                    ' q <= (p + r)/2, so p = -10, q = -40, r = -50 gives 20 >= 0, right = True and
                    ' a return towards t = u.
                    If p * (1 - sinpsiEl) - 2 * q + r * (1 + sinpsiEl) >= 0 Then
                        right = True
                    Else
                        right = False
                    End If
                    If right = True Then
                        ' Right edge: the second multiplier acts with ap3 on t and ap2 on u, and
                        ' ap4 to ap9 substitute dlambda2 from below so the condition stays a
                        ' quadratic in dlamcomb.
                        ap1 = 2 * G * (1 + sinpsiEl / 3) + 2 * K * sinpsiEl
                        ap2 = (4 * G / 3 - 2 * K) * sinpsiEl
                        ap3 = 2 * G * (1 - sinpsiEl / 3) - 2 * K * sinpsiEl
                        'ap4
                        ap4 = 2 / (1 - sinphi) / Rf * (-p *
                            sinphi + co * cosphi) + 2 * sinphi / (1 - sinphi) / Rf * ap1 *
                            (q - r) / (ap2 - ap3)
                        'ap5
                        ap5 = 2 * sinphi / (1 - sinphi) / Rf * 2 *
                            ap1
                        'ap6
                        ap6 = p - r + (-ap2 - ap1) * (q - r) / (ap2 -
                            ap3)
                        'ap7
                        ap7 = -ap1 - ap3 - ap1 - ap2
                        'ap8
                        ap8 = -4 * (1 + sinpsiEl)
                        'ap9
                        ap9 = -gp - 2 * (1 + sinpsiEl) * (q - r) / (ap2 - ap3)
                        'ahs1
                        ahs1 = ap4 * ap6 / E50 + ap9 *
                            (ap4 - ap6) - 2 / Eur * ap6 * (ap4 - ap6)
                        'ahs2
                        ahs2 = (ap4 * ap7 + ap5 * ap6) / E50 + ap9 *
                            (ap5 - ap7) + ap8 * (ap4 - ap6) - 2 / Eur * (ap6 * (ap5 -
                            ap7) + ap7 * (ap4 - ap6))
                        'ahs3
                        ahs3 = ap5 * ap7 / E50 + ap8 *
                            (ap5 - ap7) - 2 / Eur * ap7 * (ap5 - ap7)
                        ' This branch rescales to a leading coefficient of 1000 instead of 100;
                        ' the roots are the same either way.
                        ap10 = ahs3 / 1000
                        ahs3 = ahs3 / ap10
                        ahs2 = ahs2 / ap10
                        ahs1 = ahs1 / ap10

                        root1 = ahs2 ^ 2 - 4 * ahs3 *
                            ahs1
                        sol1 = (-ahs2 + Math.Sqrt(root1)) / (2 * ahs3)
                        sol2 = (-ahs2 - Math.Sqrt(root1)) / (2 *
                            ahs3)
                        Dim dlamcomb As Double

                        If sol1 > 0 And sol2 > 0 Then
                            dlamcomb = Math.Min(sol1, sol2)
                        Else
                            dlamcomb = Math.Max(sol1, sol2)
                        End If

                        Dim dlambda2 As Double

                        ' dlambda2 makes t and u meet: t - u = (q - r) + (dlamcomb - dlambda2)(ap2
                        ' - ap3) vanishes when dlambda2 = dlamcomb + (q - r)/(ap2 - ap3).
                        dlambda2 = (q - r) / (ap2 - ap3) + dlamcomb
                        s = p - (dlamcomb + dlambda2) * ap1
                        t = q + dlamcomb * ap2 + dlambda2 * ap3
                        u = r + dlamcomb * ap3 + dlambda2 * ap2
                        ' Pins t to u so rounding cannot reopen the edge before the ordering
                        ' check.
                        t = u
                        gptemp = gp + 2 * (dlamcomb + dlambda2) *
                            (1 + sinpsiEl)

                        ' A negative or NaN multiplier on either plane sends the step to the
                        ' Mohr-Coulomb check on the trial values.
                        If Double.IsNaN(dlamcomb) Or dlamcomb < 0 Then GoTo nextstep
                        If Double.IsNaN(dlambda2) Or dlambda2 < 0 Then GoTo nextstep

                        GoTo checkyies

                    Else
                        ' Left edge: the second multiplier dplambda2 moves s and t towards each
                        ' other, with ap1 and ap2 exchanged between them, and ap4 to ap7 absorb it
                        ' so the quadratic stays in dlambda1.
                        ap1 = 2 * G * (1 + sinpsiEl / 3) + 2 * K *
                            sinpsiEl
                        ap2 = (4 * G / 3 - 2 * K) * sinpsiEl
                        ap3 = 2 * G * (1 - sinpsiEl / 3) - 2 * K *
                            sinpsiEl
                        'ap4
                        ap4 = 2 / (1 - sinphi) / Rf * (-p *
                            sinphi + co * cosphi) - 2 * sinphi / (1 - sinphi) / Rf * ap2 *
                            (q - p) / (ap2 + ap1)
                        'ap5
                        ap5 = 2 * sinphi / (1 - sinphi) / Rf * ap1 -
                            2 * sinphi / (1 - sinphi) / Rf * ap2
                        'ap6
                        ap6 = p - r + (ap2 - ap3) * (q - p) / (ap2 +
                            ap1)
                        'ap7
                        ap7 = -ap1 - ap3 + ap2 - ap3
                        'ap8
                        ap8 = -2 * (1 + sinpsiEl)
                        'ap9
                        ap9 = -gp
                        'ahs1
                        ahs1 = ap4 * ap6 / E50 + ap9 *
                            (ap4 - ap6) - 2 / Eur * ap6 * (ap4 - ap6)
                        'ahs2
                        ahs2 = (ap4 * ap7 + ap5 * ap6) / E50 + ap9 *
                            (ap5 - ap7) + ap8 * (ap4 - ap6) - 2 / Eur * (ap6 * (ap5 -
                            ap7) + ap7 * (ap4 - ap6))
                        'ahs3
                        ahs3 = ap5 * ap7 / E50 + ap8 *
                            (ap5 - ap7) - 2 / Eur * ap7 * (ap5 - ap7)
                        ap10 = ahs3 / 100
                        ahs3 = ahs3 / ap10
                        ahs2 = ahs2 / ap10
                        ahs1 = ahs1 / ap10

                        root1 = ahs2 ^ 2 - 4 * ahs3 * ahs1
                        sol1 = (-ahs2 + Math.Sqrt(root1)) / (2 * ahs3)
                        sol2 = (-ahs2 - Math.Sqrt(root1)) / (2 *
                            ahs3)
                        Dim dlambda1 As Double, dplambda2 As Double
                        If sol1 > 0 And sol2 > 0 Then
                            dlambda1 = Math.Min(sol1, sol2)
                        Else
                            dlambda1 = Math.Max(sol1, sol2)
                        End If

                        ' From s - t = (p - q) - (ap1 + ap2)(dlambda1 - dplambda2) = 0.
                        dplambda2 = (q - p) / (ap2 + ap1) + dlambda1
                        If Double.IsNaN(dlambda1) Or dlambda1 < 0 Then GoTo nextstep
                        If Double.IsNaN(dplambda2) Or dplambda2 < 0 Then GoTo nextstep

                        s = p - ap1 * dlambda1 + ap2 * dplambda2
                        t = q + ap2 * dlambda1 - ap1 * dplambda2
                        u = r + ap3 * (dlambda1 + dplambda2)
                        ' Pins t to s for the same reason as t = u on the right edge.
                        t = s
                        gptemp = gp + 2 * (1 + sinpsiEl) * dlambda1
                    End If
checkyies:
                    crierr = Math.Max(Math.Max(Math.Abs(s), Math.Abs(t)), Math.Abs(u)) * 0.000001
                    ' Both edge branches arrive here; an edge result that still breaks the order
                    ' goes to the apex, where all three values equal co * cosphi / sinphi and gp
                    ' does not grow.
                    If s + crierr >= t And t + crierr >= u Then
                        state = 2
                    Else
                        state = 3
                        ' At s = t = u = co * cosphi / sinphi the Mohr-Coulomb value 2 s sinphi -
                        ' 2 co cosphi is zero; sinphi = 0 divides by zero here.
                        s = cosphi / sinphi * co
                        t = cosphi / sinphi * co
                        u = cosphi / sinphi * co

                        dg = (-cosphi / sinphi * co + bulk) / K
                        gptemp = gp
                    End If
                End If
                IsYielded = True
            Else
                IsYielded = False
            End If
            ' Continues to the Mohr-Coulomb check when the hardened result lies outside that
            ' surface by more than tol, or when no hardening return occurred and the trial does;
            ' otherwise the hardening or elastic result is final.
            If Not (s - u + (s + u) * sinphi - 2 * cosphi * co > tol Or IsYielded = False And p - r + (p + r) * sinphi - 2 * cosphi * co > tol) Then GoTo finish
        End If
nextstep:
        ' Mohr-Coulomb value on the major and minor trial values. The check restarts from p, q and
        ' r, so a hardening result that reaches here is replaced once f3a exceeds tol, while
        ' gptemp keeps its value.
        Dim f3 As Double = p - r + (p + r) * sinphi - 2 * cosphi * co
        Dim f3a As Double = f3
        ' f3 is divided by |co| only for the test; dg below uses the unscaled f3.
        If co <> 0 Then f3a = f3 / Math.Abs(co)
        If f3a > tol Then
            IsYielded = True
            ' Stress gradient of f3 times the elastic matrix times the flow direction with the
            ' material sinpsi; f3 is linear in stress, so dg = f3 / df1dsigr lands exactly on the
            ' plane.
            Dim df1dsigr As Double =
            4 * G * (1 + sinphi * sinpsi / 3) + 4 * K * sinphi * sinpsi
            dg = f3 / df1dsigr
            ' Same directions as in the hardening return, with sinpsi in place of sinpsiEl.
            Dim ap1 As Double = 2 * Me.G * (1 + sinpsi / 3) +
                2 * K * sinpsi
            Dim ap2 As Double = (4 * G / 3 - 2 * K) * sinpsi
            Dim ap3 As Double = 2 * G * (1 - sinpsi / 3) - 2 * K *
                sinpsi
            s = p - ap1 * dg
            t = q + ap2 * dg
            u = r + ap3 * dg
            Dim crierr As Double = Math.Max(Math.Max(Math.Abs(s), Math.Abs(t)), Math.Abs(u)) * 0.000001
            ' An ordered result is the single-plane Mohr-Coulomb return, state 3.
            If s + crierr >= t And t + crierr >= u Then
                state = 3
            Else
                ' Edge selection as in the hardening return, now with sinpsi.
                If p * (1 - sinpsi) - 2 * q + r * (1 + sinpsi) >= 0 Then
                    right = True
                Else
                    right = False
                End If
                dg = 0
                Dim f4, g4, zwischen, nenner As Double
                If right = True Then
                    ' f4 is the second Mohr-Coulomb plane, major and middle on the right edge,
                    ' middle and minor on the left; g4 is the cross term coupling a multiplier on
                    ' one plane to the value of the other.
                    f4 = p - q + (p + q) * sinphi
                    g4 = 2 * G * (1 + sinphi + sinpsi - sinphi * sinpsi / 3) + 4 * K * sinphi * sinpsi
                Else
                    f4 = q - r + (q + r) * sinphi
                    g4 = 2 * G * (1 - sinphi - sinpsi - sinphi * sinpsi / 3) + 4 * K * sinphi * sinpsi
                End If

                ' zwischen is the trial value of the second plane; nenner is the same diagonal
                ' term as df1dsigr.
                zwischen = f4 - 2 * cosphi * co
                nenner = 4 * G * (1 + sinphi * sinpsi / 3) + 4 * K *
                    sinphi * sinpsi
                ' Solves [nenner g4; g4 nenner][dg; dgb] = [f3; zwischen] by the explicit inverse,
                ' e.g. nenner = 10, g4 = 4, f3 = 6, zwischen = 3 gives dg = 48/84 = 0.571 and dgb
                ' = 6/84 = 0.071; nenner = |g4| divides by zero.
                dg = nenner / (nenner ^ 2 - g4 ^ 2) * f3 - g4 / (nenner ^ 2 - g4 ^ 2) * zwischen
                dgb = -g4 / (nenner ^ 2 - g4 ^ 2) * f3 + nenner / (nenner ^ 2 - g4 ^ 2) * zwischen
                If right = True Then
                    ' Right edge: dgb acts with ap2 and ap3 swapped on t and u, so both planes are
                    ' met at once.
                    s = p - (ap1) * (dg + dgb)
                    t = q + (ap2) * dg + ap3 * dgb
                    u = r + (ap3) * dg + ap2 * dgb
                Else
                    s = p - ap1 * dg + (ap2) * dgb
                    t = q + (ap2) * dg - ap1 * dgb
                    u = r + ap3 * (dg + dgb)
                End If
                crierr = Math.Max(Math.Max(Math.Abs(s), Math.Abs(t)), Math.Abs(u)) * 0.000001
                If s + crierr >= t And t + crierr >= u Then
                    state = 4
                Else
                    ' MsgBox only reports; the apex lines below still divide by sinphi, so sinphi
                    ' = 0 yields infinite or NaN stresses.
                    If sinphi = 0 Then
                        MsgBox("apex return not possible.")
                    End If
                    state = 5
                    s = cosphi / sinphi * co
                    t = cosphi / sinphi * co
                    u = cosphi / sinphi * co
                    ' Apex multiplier from the gap between the apex value and the volumetric trial
                    ' term bulk, divided by K.
                    dg = (-cosphi / sinphi * co + bulk) / K

                End If
            End If
        Else
            IsYielded = False
        End If
finish:
        ' Writes the returned principal values back into the slots they came from, rebuilds xx, yy
        ' and xy from the trial eigenprojections and keeps zz as the third value.
        If IsYielded = True Then
            ' Mean of the three returned principal values, the pf that update() passes to CalcE50
            ' and CalcEur.
            Dim pf As Double = (s + t + u) / 3
            pftemp = pf
            eigval(indp) = s
            eigval(indr) = u
            eigval(counsp) = t
            Sn(0) = eigval(0) * eigproj(0, 0) + eigval(1) * eigproj(0, 1)
            Sn(1) = eigval(0) * eigproj(1, 0) + eigval(1) * eigproj(1, 1)
            Sn(2) = eigval(0) * eigproj(2, 0) + eigval(1) * eigproj(2, 1)
            Sn(3) = eigval(2)

            stotTemp(0) = Sn(0)
            stotTemp(1) = Sn(1)
            stotTemp(2) = Sn(2)
            stotTemp(3) = Sn(3)

            ' Strain slot 2 accumulates de(2)/2, the tensor shear, and slot 3 (zz) stays unchanged
            ' in plane strain.
            etotTemp(0) = etot(0) + de(0)
            etotTemp(1) = etot(1) + de(1)
            etotTemp(2) = etot(2) + de(2) / 2
            etotTemp(3) = etot(3)
        Else
            ' Elastic: the trial becomes the result, state returns to 0 and gp is carried over
            ' unchanged.
            pftemp = (p + q + r) / 3
            state = 0
            gptemp = gp
            Sn(0) = sigtry(0)
            Sn(1) = sigtry(1)
            Sn(2) = sigtry(2)
            Sn(3) = sigtry(3)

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
    ''' Edge-return stress for the increment Lastde + dh, used as a finite-difference probe by
    ''' CalculationDnPlaneStrain in state 2. It reuses right from the last stress step, repeats the
    ''' edge formulas without validity or ordering checks, and writes neither state nor the Temp
    ''' stress and strain fields.
    ''' </summary>
    Public Sub CalculationSnPlaneStrainEdge(ByRef dh() As Double, ByRef SnFD() As Double)
        Dim de(2) As Double
        ' Adds the probe dh to the stored increment, so the trial matches that of the last stress
        ' step up to dh.
        de(0) = Lastde(0) + dh(0)
        de(1) = Lastde(1) + dh(1)
        de(2) = Lastde(2) + dh(2)
        Dim de0 As Double = de(0) + de(1)
        Dim bulk As Double = K * de0
        Dim depr(3) As Double
        depr(0) = de(0) - de0 / 3
        depr(1) = de(1) - de0 / 3
        depr(2) = 0.5 * de(2)
        depr(3) = -de0 / 3

        Dim sigtry(3) As Double
        sigtry(0) = stot(0) + 2 * G * depr(0) + bulk
        sigtry(1) = stot(1) + 2 * G * depr(1) + bulk
        sigtry(2) = stot(2) + 2 * G * depr(2)
        sigtry(3) = stot(3) + 2 * G * depr(3) + bulk
        Dim eigval(2) As Double
        Dim eigproj(2, 1) As Double
        Dim repeat1 As Boolean
        spec2D(sigtry(0), sigtry(1), sigtry(2), eigval, eigproj, repeat1)
        eigval(2) = sigtry(3)
        Dim p As Double
        Dim q As Double
        Dim r As Double
        Dim counsp As Integer = 0
        Dim s As Double
        Dim t As Double
        Dim u As Double
        Dim indp As Integer
        Dim indr As Integer
        Dim i As Integer
        indp = 0
        indr = 0
        p = eigval(indp)
        r = eigval(indr)
        For i = 1 To 2
            If eigval(i) >= p Then
                indp = i
                p = eigval(indp)
            End If
            If eigval(i) <= r Then
                indr = i
                r = eigval(indr)
            End If
        Next
        If indp <> 1 And indr <> 1 Then
            counsp = 1
        End If
        If indp <> 2 And indr <> 2 Then
            counsp = 2
        End If
        q = eigval(counsp)
        strp(0) = p
        strp(1) = q
        strp(2) = r
        ' The clamping order differs from CalculationSnPlaneStrain, but for the same committed
        ' stress it gives the same sinpsiEl: negative or small values end at sin(10 degrees) in
        ' both, and both then cap at sinphi.
        Dim sinpsiEl, phimob As Double
        phimob = CommittedSinPhiMob()
        Dim sinphimob As Double
        sinphimob = (sinphi - sinpsi) / (1 - sinphi * sinpsi)
        sinpsiEl = 0
        If phimob >= sinphimob Then
            sinpsiEl = Math.Max(0, (phimob - sinphimob) / (1 - phimob * sinphimob))
        End If
        sinpsiEl = Math.Max(Math.Min(sinpsi, sinpsiEl), Math.Sin(10 / 360 * 2 * Math.PI))
        sinpsiEl = Math.Min(sinpsiEl, sinphi)
        ' No state test is made here; right keeps whichever edge the last return chose, and
        ' CalculationDnPlaneStrain calls this only when state is 2.
        If right = True Then
            Dim ap1 As Double = 2 * G * (1 + sinpsiEl / 3) + 2 * K * sinpsiEl
            Dim ap2 As Double = (4 * G / 3 - 2 * K) * sinpsiEl
            Dim ap3 As Double = 2 * G * (1 - sinpsiEl / 3) - 2 *
                K * sinpsiEl
            'ap4
            Dim ap4 As Double, ap5 As Double, ap6 As Double,
            ap7 As Double, ap8 As Double, ap9 As Double, ahs1 As Double,
            ahs2 As Double, ahs3 As Double
            ap4 = 2 / (1 - sinphi) / Rf * (-p *
                sinphi + co * cosphi) + 2 * sinphi / (1 - sinphi) / Rf * ap1 *
                (q - r) / (ap2 - ap3)
            'ap5
            ap5 = 2 * sinphi / (1 - sinphi) / Rf * 2 *
                ap1
            'ap6
            ap6 = p - r + (-ap2 - ap1) * (q - r) / (ap2 -
                ap3)
            'ap7
            ap7 = -ap1 - ap3 - ap1 - ap2
            'ap8
            ap8 = -4 * (1 + sinpsiEl)
            'ap9
            ap9 = -gp - 2 * (1 + sinpsiEl) * (q - r) / (ap2 - ap3)
            'ahs1
            ahs1 = ap4 * ap6 / E50 + ap9 *
                (ap4 - ap6) - 2 / Eur * ap6 * (ap4 - ap6)
            'ahs2
            ahs2 = (ap4 * ap7 + ap5 * ap6) / E50 + ap9 *
                (ap5 - ap7) + ap8 * (ap4 - ap6) - 2 / Eur * (ap6 * (ap5 -
                ap7) + ap7 * (ap4 - ap6))
            'ahs3
            ahs3 = ap5 * ap7 / E50 + ap8 *
                (ap5 - ap7) - 2 / Eur * ap7 * (ap5 - ap7)
            Dim ap10 As Double = ahs3 / 1000
            ahs3 = ahs3 / ap10
            ahs2 = ahs2 / ap10
            ahs1 = ahs1 / ap10

            Dim root1 As Double
            Dim sol1, sol2 As Double
            root1 = ahs2 ^ 2 - 4 * ahs3 * ahs1
            sol1 = (-ahs2 + Math.Sqrt(root1)) / (2 * ahs3)
            sol2 = (-ahs2 - Math.Sqrt(root1)) / (2 * ahs3)
            Dim dlamcomb As Double
            If sol1 > 0 And sol2 > 0 Then
                dlamcomb = Math.Min(sol1, sol2)
            Else
                dlamcomb = Math.Max(sol1, sol2)
            End If

            Dim dlambda2 As Double

            dlambda2 = (q - r) / (ap2 - ap3) + dlamcomb
            s = p - (dlamcomb + dlambda2) * ap1
            t = q + dlamcomb * ap2 + dlambda2 * ap3
            u = r + dlamcomb * ap3 + dlambda2 * ap2
            ' As in the stress return, t is pinned to u.
            t = u
        Else
            Dim ap1 As Double = 2 * G * (1 + sinpsiEl / 3) + 2 * K *
                sinpsiEl
            Dim ap2 As Double = (4 * G / 3 - 2 * K) * sinpsiEl
            Dim ap3 As Double = 2 * G * (1 - sinpsiEl / 3) - 2 *
                K * sinpsiEl
            'ap4
            Dim ap4 As Double, ap5 As Double, ap6 As Double,
            ap7 As Double, ap8 As Double, ap9 As Double, ahs1 As Double,
            ahs2 As Double, ahs3 As Double
            ap4 = 2 / (1 - sinphi) / Rf * (-p *
                sinphi + co * cosphi) - 2 * sinphi / (1 - sinphi) / Rf * ap2 *
                (q - p) / (ap2 + ap1)
            'ap5
            ap5 = 2 * sinphi / (1 - sinphi) / Rf * ap1 - 2 *
                sinphi / (1 - sinphi) / Rf * ap2
            'ap6
            ap6 = p - r + (ap2 - ap3) * (q - p) / (ap2 +
                ap1)
            'ap7
            ap7 = -ap1 - ap3 + ap2 - ap3
            'ap8
            ap8 = -2 * (1 + sinpsiEl)
            'ap9
            ap9 = -gp
            'ahs1
            ahs1 = ap4 * ap6 / E50 + ap9 *
                (ap4 - ap6) - 2 / Eur * ap6 * (ap4 - ap6)
            'ahs2
            ahs2 = (ap4 * ap7 + ap5 * ap6) / E50 + ap9 *
                (ap5 - ap7) + ap8 * (ap4 - ap6) - 2 / Eur * (ap6 * (ap5 -
                ap7) + ap7 * (ap4 - ap6))
            'ahs3
            ahs3 = ap5 * ap7 / E50 + ap8 *
                (ap5 - ap7) - 2 / Eur * ap7 * (ap5 - ap7)
            Dim ap10 As Double = ahs3 / 100
            ahs3 = ahs3 / ap10
            ahs2 = ahs2 / ap10
            ahs1 = ahs1 / ap10

            Dim root1, sol1, sol2 As Double
            root1 = ahs2 ^ 2 - 4 * ahs3 * ahs1
            sol1 = (-ahs2 + Math.Sqrt(root1)) / (2 * ahs3)
            sol2 = (-ahs2 - Math.Sqrt(root1)) / (2 *
                ahs3)
            Dim dlambda11 As Double
            If sol1 > 0 And sol2 > 0 Then
                dlambda11 = Math.Min(sol1, sol2)
            Else
                dlambda11 = Math.Max(sol1, sol2)
            End If
            Dim dlambda1, dlambda2 As Double
            dlambda1 = dlambda11
            dlambda2 = (q - p) / (ap2 + ap1) + dlambda11
            s = p - ap1 * dlambda1 + ap2 * dlambda2
            t = q + ap2 * dlambda1 - ap1 * dlambda2
            u = r + ap3 * (dlambda1 + dlambda2)
            ' t is pinned to s, as in the stress return.
            t = s
            gptemp = gp + 2 * (1 + sinpsiEl) * dlambda1
        End If
        ' Rebuilds xx, yy, xy and zz from the probe's principal values along the trial
        ' eigenprojections.
        eigval(indp) = s
        eigval(indr) = u
        eigval(counsp) = t
        SnFD(0) = eigval(0) * eigproj(0, 0) + eigval(1) * eigproj(0, 1)
        SnFD(1) = eigval(0) * eigproj(1, 0) + eigval(1) * eigproj(1, 1)
        SnFD(2) = eigval(0) * eigproj(2, 0) + eigval(1) * eigproj(2, 1)
        SnFD(3) = eigval(2)
    End Sub
    ''' <summary>
    ''' Isotropic elastic matrix from the current G and K: 2G times DEVPRJ plus K times the outer
    ''' product of SOPID.
    ''' </summary>
    Public Overrides Sub CalculationDnPlaneStrainElastic(ByRef Dn(,) As Double)
        For i = 0 To 2
            For j = 0 To 2
                Dn(i, j) = 2 * G * FEMengine.ConstantValues.DEVPRJ(i, j) + K * FEMengine.ConstantValues.SOPID(i) * FEMengine.ConstantValues.SOPID(j)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Tangent for the return recorded by the last CalculationSnPlaneStrain or
    ''' imposeStressStatePlainStrain call, chosen by state; it reads sstr, strp, stotTemp, right, G,
    ''' K and Eur as left there, and update() changes G, K and Eur. States 1, 3 and 4 fill Dt in
    ''' principal space and map it back, state 2 differentiates numerically, and state 5 leaves Dt
    ''' zero.
    ''' </summary>
    Public Overrides Sub CalculationDnPlaneStrain(ByRef Dn(,) As Double)
        If state = 0 Then
            For ii = 0 To 2
                For jj = 0 To 2
                    Dn(ii, jj) = 2 * G * FEMengine.ConstantValues.DEVPRJ(ii, jj) + K * FEMengine.ConstantValues.SOPID(ii) * FEMengine.ConstantValues.SOPID(jj)
                Next
            Next
            Return
        End If
        Dim Dt(2, 2) As Double
        Dim b2g As Double = 2 * G
        Dim b4g As Double = 4 * G
        Dim b2k As Double = 2 * K

        Dim b2gt As Double = 2 * G / 3
        Dim b4gt As Double = 4 * G / 3

        Dim eigval(2) As Double
        Dim eigproj(2, 1) As Double
        Dim repeat1 As Boolean
        Dim dee(3) As Double
        ' Elastic strain of the trial stress under Eur and v; dee(2) = (1 + v) sxy / Eur is the
        ' tensor shear, so dee shares its principal directions with sstr.
        dee(0) = (sstr(0) - sstr(1) * v - sstr(3) * v) / Eur
        dee(1) = (sstr(1) - sstr(0) * v - sstr(3) * v) / Eur
        dee(2) = (1 + v) * sstr(2) / Eur
        dee(3) = (sstr(3) - sstr(0) * v - sstr(1) * v) / (Eur)

        ' From here eigval holds the principal values of dee, and repeat1 and eigproj also come
        ' from dee.
        spec2D(dee(0), dee(1), dee(2), eigval, eigproj, repeat1)
        eigval(2) = dee(3)
        Dim strp1(2) As Double
        ' Normal components n·sigma·n of stotTemp along each eigenprojection; the xy term counts
        ' twice because eigproj stores the product n_x n_y once.
        strp1(0) = (stotTemp(0) * eigproj(0, 0) + stotTemp(1) * eigproj(1, 0) + 2 * stotTemp(2) * eigproj(2, 0))
        strp1(1) = (stotTemp(0) * eigproj(0, 1) + stotTemp(1) * eigproj(1, 1) + 2 * stotTemp(2) * eigproj(2, 1))
        strp1(2) = stotTemp(3)
        Dim counsp As Integer = 0
        Dim p As Double
        Dim r As Double
        Dim indp As Integer
        Dim indr As Integer
        Dim i As Integer
        ' Sorts strp1 like the stress return, so indp, counsp and indr address the Dt rows and
        ' columns of major, middle and minor; slots 0 and 1 are in-plane, slot 2 is zz.
        indp = 0
        indr = 0
        p = strp1(indp)
        r = strp1(indr)
        For i = 1 To 2
            If strp1(i) >= p Then
                indp = i
                p = strp1(indp)
            End If
            If strp1(i) <= r Then
                indr = i
                r = strp1(indr)
            End If
        Next
        If indp <> 1 And indr <> 1 Then
            counsp = 1
        End If
        If indp <> 2 And indr <> 2 Then
            counsp = 2
        End If

        ' ***************************************************************************
        '  !ermittlung der verschiebungen für symm. zweiflächenkante
        If state = 4 Then
            ' State 4, the Mohr-Coulomb edge: lputzae equals nenner and lputz equals the cross
            ' term g4 of the stress return, for the edge recorded in right.
            Dim lputnen As Double = sinphi * sinpsi
            Dim lputzae As Double = b4g * (1 + 1 / 3 * lputnen) + 4 * K * lputnen
            Dim lputz As Double
            If right = True Then
                lputz = b2g * (1 + sinphi + sinpsi - 1 / 3 * lputnen) + 4 * K * lputnen
            Else
                lputz = b2g * (1 - sinphi - sinpsi - 1 / 3 * lputnen) + 4 * K * lputnen
            End If

            ' Negated copies fill the 2x2 system of the edge.
            Dim lputmzae As Double = -lputzae
            Dim lputmz As Double = -lputz
            Dim lputmzb As Double = -lputz
            Dim lputmzaeb As Double = -lputzae
            '!lbub
            Dim lbubz As Double = b2g * (1 + 1 / 3 * sinpsi) + b2k * sinpsi
            ' lbubz, lbubnen and lbubmz equal ap1, ap2 and ap3 of the Mohr-Coulomb return, built
            ' with sinpsi.
            Dim lbubnen As Double
            lbubnen = (b4gt - b2k) * sinpsi
            Dim lbubmz As Double = b2g * (1 - 1 / 3 * sinpsi) - b2k * sinpsi
            ' Equals 1 / (lputzae^2 - lputz^2), the same determinant as in the stress return, so
            ' lputzae = |lputz| divides by zero here too.
            Dim deno As Double = 1 / (lputmzae * lputmzaeb - lputmz * lputmzb)

            ' Right and left edges give different entries because the second plane differs; each
            ' entry is addressed through indp, counsp and indr.
            If right = True Then
                Dt(indp, indp) = K + b4gt + lbubz * (-lputmz + lputmzaeb + lputmzae - lputmzb) *
                    (b2g + (b2k + b2gt) * sinphi) * deno
                Dt(indp, counsp) = K - b2gt + lbubz * (b2g * (lputmz - lputmzae) +
                    ((-lputmz + lputmzaeb + lputmzae - lputmzb) * (b2k + b2gt) + (lputmzb - lputmzaeb) * b2g) * sinphi) * deno
                Dt(indp, indr) = K - b2gt + lbubz * (b2g * (lputmzb - lputmzaeb) +
                    ((-lputmz + lputmzaeb + lputmzae - lputmzb) * (b2k + b2gt) + (lputmz - lputmzae) * b2g) * sinphi) * deno
                Dt(counsp, indp) = K - b2gt + (lbubnen * (lputmz - lputmzaeb) + lbubmz * (lputmzb - lputmzae)) *
                    (b2g + (b2k + b2gt) * sinphi) * deno
                Dt(counsp, counsp) = K + b4gt + (lbubnen * ((b2k * (lputmz - lputmzaeb) + (lputmz * b2gt + lputmzaeb * b4gt)) * sinphi - lputmz * b2g) +
                    lbubmz * (lputmzae * b2g + (b2k * (lputmzb - lputmzae) - (lputmzae * b2gt + lputmzb * b4gt)) * sinphi)) * deno
                Dt(counsp, indr) = K - b2gt + (lbubnen * ((b2k * (lputmz - lputmzaeb) - (lputmzaeb * b2gt + lputmz * b4gt)) * sinphi + lputmzaeb * b2g) +
                    lbubmz * ((b2k * (lputmzb - lputmzae) + (lputmzae * b4gt + lputmzb * b2gt)) * sinphi - lputmzb * b2g)) * deno
                Dt(indr, indp) = K - b2gt + (lbubnen * (lputmzb - lputmzae) + lbubmz * (lputmz - lputmzaeb)) *
                    ((b2k + b2gt) * sinphi + b2g) * deno
                Dt(indr, counsp) = K - b2gt + (lbubnen * ((b2k * (lputmzb - lputmzae) - (lputmzb * b4gt + lputmzae * b2gt)) * sinphi + lputmzae * b2g) +
                    lbubmz * ((b2k * (lputmz - lputmzaeb) + (lputmz * b2gt + lputmzaeb * b4gt)) * sinphi - lputmz * b2g)) * deno
                Dt(indr, indr) = K + b4gt + (lbubnen * ((b2k * (lputmzb - lputmzae) + (lputmzae * b4gt + lputmzb * b2gt)) * sinphi - lputmzb * b2g) +
                    lbubmz * ((b2k * (lputmz - lputmzaeb) - (lputmz * b4gt + lputmzaeb * b2gt)) * sinphi + lputmzaeb * b2g)) * deno
            Else
                Dt(indp, indp) = K + b4gt + (lbubz * ((b2k * (lputmzaeb - lputmz) + (lputmz * b4gt + lputmzaeb * b2gt)) * sinphi + lputmzaeb * b2g) +
                    lbubnen * ((b2k * (lputmzb - lputmzae) + (lputmzae * b4gt + lputmzb * b2gt)) * sinphi + lputmzb * b2g)) * deno
                Dt(indp, counsp) = K - b2gt + (lbubz * ((b2k * (lputmzaeb - lputmz) - (lputmz * b2gt + lputmzaeb * b4gt)) * sinphi - lputmz * b2g) +
                    lbubnen * ((b2k * (lputmzb - lputmzae) - (lputmzae * b2gt + lputmzb * b4gt)) * sinphi - lputmzae * b2g)) * deno
                Dt(indp, indr) = K - b2gt + (lbubz * (lputmzaeb - lputmz) + lbubnen * (lputmzb - lputmzae)) *
                    ((b2k + b2gt) * sinphi - b2g) * deno
                Dt(counsp, indp) = K - b2gt + (lbubz * ((b2k * (lputmzae - lputmzb) - (lputmzae * b4gt + lputmzb * b2gt)) * sinphi - lputmzb * b2g) +
                    lbubnen * ((b2k * (lputmz - lputmzaeb) - (lputmz * b4gt + lputmzaeb * b2gt)) * sinphi - lputmzaeb * b2g)) * deno
                Dt(counsp, counsp) = K + b4gt + (lbubz * ((b2k * (lputmzae - lputmzb) + (lputmzae * b2gt + lputmzb * b4gt)) * sinphi + lputmzae * b2g) +
                    lbubnen * ((b2k * (lputmz - lputmzaeb) + (lputmz * b2gt + lputmzaeb * b4gt)) * sinphi + lputmz * b2g)) * deno
                Dt(counsp, indr) = K - b2gt + (lbubz * (lputmzae - lputmzb) + lbubnen * (lputmz - lputmzaeb)) *
                    ((b2k + b2gt) * sinphi - b2g) * deno
                Dt(indr, indp) = K - b2gt + lbubmz * ((b2k * (lputmz - lputmzaeb - lputmzae + lputmzb) + (lputmzae - lputmz) * b4gt + (lputmzb - lputmzaeb) * b2gt) * sinphi +
                    (lputmzb - lputmzaeb) * b2g) * deno
                Dt(indr, counsp) = K - b2gt + lbubmz * ((b2k * (lputmz - lputmzaeb - lputmzae + lputmzb) + (lputmz - lputmzae) * b2gt + (lputmzaeb - lputmzb) * b4gt) * sinphi +
                    (lputmz - lputmzae) * b2g) * deno
                Dt(indr, indr) = K + b4gt + lbubmz * (lputmz - lputmzaeb - lputmzae + lputmzb) *
                    ((b2k + b2gt) * sinphi - b2g) * deno
            End If
        ElseIf state = 5 Then
        ElseIf state = 1 Then
            'deriv
            Dim ksi As Double
            ' State 1 by forward differences: each trial principal value is pushed by ksi times
            ' one column of the principal elastic matrix (K + 4G/3 on the diagonal, K - 2G/3 off
            ' it), the single-plane hardening return is redone, and the change over ksi gives one
            ' column of Dt.
            ksi = 1.0E-10
            Dim beta1, prozt, prozf As Double
            ' Directions and coefficients as in the hardening return, but with sinpsi rather than
            ' the clamped sinpsiEl, starting from strp and gp of the last stress step.
            beta1 = 2 * G * (1 + sinpsi / 3) + 2 * K * sinpsi
            prozt = (4 * G / 3 - 2 * K) * sinpsi
            prozf = 2 * G * (1 - sinpsi / 3) - 2 * K * sinpsi
            Dim eta, crixn, mp, crixnz, crizat, crinen As Double
            ' eta, mp, crinen and crizat play the roles of ap4, ap6, ap9 and ap8, and crixn and
            ' crixnz those of ap5 and ap7; the last two do not depend on stress and are reused for
            ' every perturbation.
            eta = 2 / (1 - sinphi) / Rf * (-strp(0) * sinphi + co * cosphi)
            crixn = 2 * sinphi / (1 - sinphi) / Rf * beta1
            mp = strp(0) - strp(2)
            crixnz = -(beta1 + prozf)
            crizat = -2 * (1 + sinpsi)
            crinen = -gp
            Dim he1N As Double, he2n As Double, he3N As Double, scal As Double
            he1N = eta * mp / E50 + crinen * (eta - mp) -
                2 / Eur * mp * (eta - mp)
            he2n = (eta * crixnz +
                crixn * mp) / E50 + crinen * (crixn - crixnz) + crizat * (eta - mp) -
                2 / Eur * (mp * (crixn - crixnz) + crixnz * (eta - mp))
            he3N = crixn * crixnz / E50 + crizat * (crixn - crixnz) -
                2 / Eur * crixnz * (crixn - crixnz)
            scal = he3N / 100
            he3N = he3N / scal
            he2n = he2n / scal
            he1N = he1N / scal
            Dim disc, dlam1, dlam3, dlam As Double
            ' Same root choice as the stress return; a NaN here propagates into Dt.
            disc = he2n ^ 2 - 4 * he3N * he1N
            dlam1 = (-he2n + Math.Sqrt(disc)) / (2 * he3N)
            dlam3 = (-he2n - Math.Sqrt(disc)) / (2 * he3N)
            If dlam1 > 0 And dlam3 > 0 Then
                dlam = Math.Min(dlam1, dlam3)
            Else
                dlam = Math.Max(dlam1, dlam3)
            End If
            Dim spit1, stei1, strex1 As Double

            ' Unperturbed reference result; each of the three perturbed returns is differenced
            ' against it.
            spit1 = strp(0) - beta1 * dlam
            stei1 = strp(1) + prozt * dlam
            strex1 = strp(2) + prozf * dlam

            Dim he, hf, hg As Double
            ' Column for a strain along the major direction: p gets K + 4G/3, the other two K -
            ' 2G/3.
            he = strp(0) + ksi * (K + 4 / 3 * G)
            hf = strp(1) + ksi * (K - 2 / 3 * G)
            hg = strp(2) + ksi * (K - 2 / 3 * G)

            eta = 2 / (1 - sinphi) / Rf * (-he * sinphi +
                co * cosphi)
            mp = he - hg
            he1N = eta * mp / E50 + crinen * (eta - mp) - 2 /
                Eur * mp * (eta - mp)
            he2n = (eta * crixnz + crixn * mp) / E50 + crinen * (crixn - crixnz) + crizat *
                (eta - mp) - 2 /
                Eur * (mp * (crixn - crixnz) + crixnz * (eta - mp))
            he3N = crixn * crixnz / E50 +
                crizat * (crixn - crixnz) -
                2 / Eur * crixnz * (crixn -
            crixnz)
            scal = he3N / 100
            he3N = he3N / scal
            he2n = he2n / scal
            he1N = he1N / scal
            disc = he2n ^ 2 - 4 * he3N * he1N
            dlam1 = (-he2n + Math.Sqrt(disc)) / (2 * he3N)
            dlam3 = (-he2n - Math.Sqrt(disc)) / (2 * he3N)
            If dlam1 > 0 And dlam3 > 0 Then
                dlam = Math.Min(dlam1, dlam3)
            Else
                dlam = Math.Max(dlam1, dlam3)
            End If
            Dim spit2, stei2, strex2 As Double
            spit2 = he - beta1 * dlam
            stei2 = hf + prozt * dlam
            strex2 = hg + prozf * dlam

            ' Column indp of Dt: (perturbed - reference) / ksi for each returned value.
            Dt(indp, indp) = (spit2 - spit1) / ksi
            Dt(counsp, indp) = (stei2 - stei1) / ksi
            Dt(indr, indp) = (strex2 - strex1) / ksi

            ' Column for the middle direction, with K + 4G/3 on the middle value.
            he = strp(0) + ksi * (K - 2 / 3 * G)
            hf = strp(1) + ksi * (K + 4 / 3 * G)
            hg = strp(2) + ksi * (K - 2 / 3 * G)

            eta = 2 / (1 - sinphi) / Rf * (-he * sinphi +
                co * cosphi)
            mp = he - hg
            he1N = eta * mp / E50 + crinen * (eta - mp) - 2 /
                Eur * mp * (eta - mp)
            he2n = (eta * crixnz + crixn * mp) / E50 + crinen * (crixn - crixnz) + crizat *
                (eta - mp) - 2 / Eur * (mp * (crixn - crixnz) + crixnz * (eta - mp))
            he3N = crixn * crixnz / E50 + crizat * (crixn - crixnz) - 2 / Eur * crixnz * (crixn - crixnz)
            scal = he3N / 100
            he3N = he3N / scal
            he2n = he2n / scal
            he1N = he1N / scal
            disc = he2n ^ 2 - 4 * he3N * he1N
            dlam1 = (-he2n + Math.Sqrt(disc)) / (2 * he3N)
            dlam3 = (-he2n - Math.Sqrt(disc)) / (2 * he3N)
            If dlam1 > 0 And dlam3 > 0 Then
                dlam = Math.Min(dlam1, dlam3)
            Else
                dlam = Math.Max(dlam1, dlam3)
            End If

            spit2 = he - beta1 * dlam
            stei2 = hf + prozt * dlam
            strex2 = hg + prozf * dlam

            Dt(indp, counsp) = (spit2 - spit1) / ksi
            Dt(counsp, counsp) = (stei2 - stei1) / ksi
            Dt(indr, counsp) = (strex2 - strex1) / ksi

            ' Column for the minor direction, with K + 4G/3 on the minor value.
            he = strp(0) + ksi * (K - 2 / 3 * G)
            hf = strp(1) + ksi * (K - 2 / 3 * G)
            hg = strp(2) + ksi * (K + 4 / 3 * G)

            eta = 2 / (1 - sinphi) / Rf * (-he * sinphi + co * cosphi)
            mp = he - hg
            he1N = eta * mp / E50 + crinen * (eta - mp) - 2 / Eur * mp * (eta - mp)
            he2n = (eta * crixnz + crixn * mp) / E50 + crinen * (crixn - crixnz) + crizat * (eta - mp) - 2 / Eur * (mp * (crixn - crixnz) + crixnz * (eta - mp))
            he3N = crixn * crixnz / E50 + crizat * (crixn - crixnz) - 2 / Eur * crixnz * (crixn - crixnz)
            scal = he3N / 100
            he3N = he3N / scal
            he2n = he2n / scal
            he1N = he1N / scal
            disc = he2n ^ 2 - 4 * he3N * he1N
            dlam1 = (-he2n + Math.Sqrt(disc)) / (2 * he3N)
            dlam3 = (-he2n - Math.Sqrt(disc)) / (2 * he3N)
            If dlam1 > 0 And dlam3 > 0 Then
                dlam = Math.Min(dlam1, dlam3)
            Else
                dlam = Math.Max(dlam1, dlam3)
            End If

            spit2 = he - beta1 * dlam
            stei2 = hf + prozt *
            dlam
            strex2 = hg + prozf * dlam

            Dt(indp, indr) = (spit2 - spit1) / ksi
            Dt(counsp, indr) =
            (stei2 - stei1) / ksi
            Dt(indr, indr) =
            (strex2 - strex1) / ksi
        ElseIf state = 2 Then
            ' State 2 by central differences on CalculationSnPlaneStrainEdge: each strain
            ' component is shifted by plus and minus dlwork1, and the stress difference over 2 *
            ' dlwork1 gives one column of Dn directly.
            Dim f1(3) As Double
            Dim dlwork1 As Double
            ' Step 1e-6, applied in the third column to the engineering shear, since de(2) carries
            ' engineering shear.
            dlwork1 = 0.000001
            'calculaton of f1 & f2 
            Dim pstr1(2), dssi(3) As Double
            pstr1(0) = dlwork1
            pstr1(1) = 0
            pstr1(2) = 0

            ' Each probe starts from Lastde, so the pair straddles the increment of the last
            ' stress step.
            CalculationSnPlaneStrainEdge(pstr1, f1)
            pstr1(0) = -dlwork1
            CalculationSnPlaneStrainEdge(pstr1, dssi)
            Dn(0, 0) = (f1(0) - dssi(0)) / (2 * dlwork1)
            Dn(1, 0) = (f1(1) - dssi(1)) / (2 * dlwork1)
            Dn(2, 0) = (f1(2) - dssi(2)) / (2 * dlwork1)
            pstr1(0) = 0
            pstr1(1) = dlwork1
            pstr1(2) = 0
            CalculationSnPlaneStrainEdge(pstr1, f1)
            pstr1(1) = -dlwork1
            CalculationSnPlaneStrainEdge(pstr1, dssi)
            Dn(0, 1) = (f1(0) - dssi(0)) / (2 * dlwork1)
            Dn(1, 1) = (f1(1) - dssi(1)) / (2 * dlwork1)
            Dn(2, 1) = (f1(2) - dssi(2)) / (2 * dlwork1)
            pstr1(0) = 0
            pstr1(1) = 0
            pstr1(2) = dlwork1
            CalculationSnPlaneStrainEdge(pstr1, f1)
            pstr1(2) = -dlwork1
            CalculationSnPlaneStrainEdge(pstr1, dssi)
            Dn(0, 2) = (f1(0) - dssi(0)) / (2 * dlwork1)
            Dn(1, 2) = (f1(1) - dssi(1)) / (2 * dlwork1)
            Dn(2, 2) = (f1(2) - dssi(2)) / (2 * dlwork1)
            ' Dn is already complete; the spectral assembly below is skipped.
            Exit Sub
        ElseIf state = 3 Then
            'apex return
            Dim lputnen As Double
            Dim lputzae As Double
            Dim lputmzae As Double
            Dim lputp As Double
            Dim lputq As Double
            Dim lputr As Double
            ' State 3, the single-plane Mohr-Coulomb return: lputmzae is minus df1dsigr, and
            ' lputp, lputq and lputr are ap1, ap2 and ap3 divided by it, so each entry is the
            ' elastic term minus the rank-one plastic correction for that plane.
            lputnen = sinphi * sinpsi
            lputzae = b4g * (1 + 1 / 3 * lputnen) +
                4 * K * lputnen
            lputmzae = -lputzae
            lputp = (b2g * (1 + 1 / 3 * sinpsi) + b2k * sinpsi) / lputmzae
            lputq = (b4g * 1 / 3 - b2k) * sinpsi / lputmzae
            lputr = (b2g * (1 - 1 / 3 * sinpsi) - b2k * sinpsi) / lputmzae

            Dt(indp, indp) = b2g * (2 / 3 + lputp * (1 + 1 / 3 * sinphi)) + K * (
                1 + 2 * lputp * sinphi)
            Dt(indp, counsp) = 1 / 3 * (3 * K - b2g) * (1 + 2 * lputp * sinphi)
            Dt(indp, indr) = b2g * (-1 / 3 - lputp * (1 - 1 / 3 * sinphi)) +
                K * (
                1 + 2 * lputp * sinphi)
            Dt(counsp, indp) = b2g * (-1 / 3 - lputq * (1 + 1 / 3 * sinphi)) +
                K * (
                1 - 2 * lputq * sinphi)
            Dt(counsp, counsp) = b4g * 1 / 3 * (1 + lputq * sinphi) + K * (
                1 - 2 * lputq * sinphi)
            Dt(counsp, indr) = b2g * (-1 / 3 + lputq * (1 - 1 / 3 * sinphi)) + K *
                (1 - 2 * lputq * sinphi)
            Dt(indr, indp) = b2g * (-1 / 3 - lputr * (1 + 1 / 3 * sinphi)) + K *
                (1 - 2 * lputr * sinphi)
            Dt(indr, counsp) = 1 / 3 * (3 * K - b2g) * (1 - 2 * lputr * sinphi)
            Dt(indr, indr) = b2g * (2 / 3 + lputr * (1 - 1 / 3 * sinphi)) + K * (
                1 - 2 * lputr * sinphi)
        End If
        ' Near-equal eigenvalues of dee: only Dt(0,0) and Dt(0,1) are used, as an isotropic
        ' combination of FOID and SOPID. In state 5 Dt is still zero here, so Dn is zero on this
        ' path and comes from the aalt term alone on the other.
        If repeat1 = True Then
            For i = 0 To 2
                For j = 0 To 2
                    Dn(i, j) = (Dt(0, 0) - Dt(0, 1)) * FEMengine.ConstantValues.FOID(i, j) + Dt(0, 1) * FEMengine.ConstantValues.SOPID(i) * FEMengine.ConstantValues.SOPID(j)
                Next
            Next
        Else
            ' Ratio of the in-plane principal stress difference to the principal strain
            ' difference, the term for directions turning with the strain; the repeat1 branch
            ' keeps its denominator away from zero.
            Dim aalt As Double = (strp1(0) - strp1(1)) / (eigval(0) -
                    eigval(1))
            For i = 0 To 2
                For j = 0 To 2
                    ' Dn = aalt (FOID - E0⊗E0 - E1⊗E1) plus the in-plane block of Dt expanded over
                    ' the eigenprojections of dee; the zz row and column of Dt do not enter.
                    Dn(i, j) = aalt * (FEMengine.ConstantValues.FOID(i, j) -
                            eigproj(i, 0) * eigproj(j, 0) - eigproj(i, 1) *
                    eigproj(j, 1)) + Dt(0, 0) *
                    eigproj(i, 0) * eigproj(j, 0) + Dt(0, 1) *
                    eigproj(i, 0) * eigproj(j, 1) + Dt(1, 0) *
                    eigproj(i, 1) * eigproj(j, 0) + Dt(1, 1) *
                    eigproj(i, 1) * eigproj(j, 1)
                Next
            Next
        End If


    End Sub
    ''' <summary>
    ''' Same return sequence for principal strain increments de(0..2) on principal stresses
    ''' stot(0..2), without eigenprojections, so Sn is the principal result in the original slot
    ''' order. The trial uses A on the diagonal and B off it, and results go to the Temp fields as
    ''' in the plane-strain step.
    ''' </summary>
    Public Overrides Sub CalculationSnPrinc(ByRef de() As Double, ByRef Sn() As Double)

        Dim eigval(2) As Double
        ' With v = 0.3 and Eur = 30000: (1 + v)(1 - 2v) = 0.52, A = 0.7/0.52 * 30000 = 40385 and B
        ' = 0.3/0.52 * 30000 = 17308.
        Dim A As Double = (1 - v) / (1 + v) / (1 - 2 * v) * Eur
        Dim B As Double = v / (1 + v) / (1 - 2 * v) * Eur
        eigval(0) = stot(0) + A * de(0) + B * de(1) + B * de(2)
        eigval(1) = stot(1) + B * de(0) + A * de(1) + B * de(2)
        eigval(2) = stot(2) + B * de(0) + B * de(1) + A * de(2)
        ' Trial mean stress, used for dg at the apex.
        Dim p0 As Double = (eigval(0) + eigval(1) + eigval(2)) / 3
        Dim p As Double
        Dim q As Double
        Dim r As Double
        Dim counsp As Integer = 0
        Dim s As Double
        Dim t As Double
        Dim u As Double
        Dim indp As Integer
        Dim indr As Integer
        Dim i As Integer
        indp = 0
        indr = 0
        p = eigval(indp)
        r = eigval(indr)
        For i = 1 To 2
            If eigval(i) >= p Then
                indp = i
                p = eigval(indp)
            End If
            If eigval(i) <= r Then
                indr = i
                r = eigval(indr)
            End If
        Next
        If indp <> 1 And indr <> 1 Then
            counsp = 1
        End If
        If indp <> 2 And indr <> 2 Then
            counsp = 2
        End If

        q = eigval(counsp)
        If IgnoreHardening = False Then
            ' ******** inits for stage 0
            'calculaton of beta
            Dim phimob As Double
            ' Unlike the plane-strain step, phimob is read from stot at the trial's indp and indr
            ' slots instead of from sorted committed values.
            phimob = (stot(indp) - stot(indr)) * sinphi / (-sinphi * (stot(indp) +
                    stot(indr)) + 2 * co * cosphi + 0.0000001)
            Dim sinphimob As Double
            sinphimob = (sinphi - sinpsi) / (1 - sinphi * sinpsi)
            ' The lower bound here is 0, not sin(10 degrees).
            Dim sinpsiEl As Double = 0
            If phimob >= sinphimob Then
                sinpsiEl = Math.Max(Math.Min(sinpsi, (phimob - sinphimob) / (1 -
                        phimob * sinphimob)), 0)
            End If
            sinpsiEl = Math.Min(sinpsiEl, sinphi)
            Dim f As Double
            f = yieldingFunction(calcQa(p), E50, p - r, Eur, gp)
            Dim r1 As Double = f
            If co <> 0 Then r1 = f / Math.Abs(co)
            Dim f2 As Double
            f2 = r1
            If f2 / co > tol Then
                Dim ap1 As Double = 2 * Me.G * (1 + sinpsiEl / 3) + 2 * K * sinpsiEl
                Dim ap2 As Double = (4 * Me.G / 3 - 2 * K) * sinpsiEl
                Dim ap3 As Double = 2 * Me.G * (1 - sinpsiEl / 3) - 2 * K * sinpsiEl
                Dim ap4 As Double = 2 / (1 - sinphi) / Rf * (-p * sinphi + co * cosphi)
                Dim ap5 As Double = 2 * sinphi / (1 - sinphi) / Rf * ap1
                Dim ap6 As Double = p - r
                Dim ap7 As Double = -(ap1 + ap3)
                Dim ap8 As Double = -2 * (1 + sinpsiEl)
                Dim ap9 As Double = -gp
                Dim ahs1 As Double = ap4 * ap6 / E50 + ap9 * (ap4 - ap6) - 2 / Eur * ap6 * (ap4 - ap6)
                Dim ahs2 As Double = (ap4 * ap7 + ap5 * ap6) / E50 + ap9 * (ap5 - ap7) + ap8 * (ap4 - ap6) - 2 / Eur * (ap6 * (ap5 - ap7) + ap7 * (ap4 - ap6))
                Dim ahs3 As Double = ap5 * ap7 / E50 + ap8 * (ap5 - ap7) - 2 / Eur * ap7 * (ap5 - ap7)
                Dim ap10 As Double = ahs3 / 100
                ahs3 = ahs3 / ap10
                ahs2 = ahs2 / ap10
                ahs1 = ahs1 / ap10

                Dim root1 As Double
                Dim sol1, sol2 As Double
                root1 = ahs2 ^ 2 - 4 * ahs3 * ahs1
                sol1 = (-ahs2 + Math.Sqrt(root1)) / (2 * ahs3)
                sol2 = (-ahs2 - Math.Sqrt(root1)) / (2 * ahs3)
                If sol1 > 0 And sol2 > 0 Then
                    dg = Math.Min(sol1, sol2)
                Else
                    dg = Math.Max(sol1, sol2)
                End If

                If Double.IsNaN(dg) Or dg <= 0 Then GoTo nextstep
                s = p - ap1 * dg
                t = q + ap2 * dg
                u = r + ap3 * dg
                gptemp = gp + 2 * (1 + sinpsiEl) * dg
                Dim crierr As Double = Math.Max(Math.Max(Math.Abs(s), Math.Abs(t)), Math.Abs(u)) * 0.000001
                Dim checkSp1 As Boolean = s + crierr >= t And t + crierr >= u
                If checkSp1 Then
                    state = 1
                Else
                    ap1 = 2 * Me.G * (1 + sinpsiEl / 3) + K * 2 * sinpsiEl
                    ap2 = -4 * Me.G * (sinpsiEl / 3) + K * 2 * sinpsiEl
                    ap3 = 2 * Me.G * (-1 + sinpsiEl / 3) + K * 2 * sinpsiEl
                    If p * (1 - sinpsiEl) - 2 * q + r * (1 + sinpsiEl) >= 0 Then
                        right = True
                    Else
                        right = False
                    End If
                    If right = True Then
                        ap1 = 2 * G * (1 + sinpsiEl / 3) + 2 * K * sinpsiEl
                        ap2 = (4 * G / 3 - 2 * K) * sinpsiEl
                        ap3 = 2 * G * (1 - sinpsiEl / 3) - 2 * K * sinpsiEl
                        'ap4
                        ap4 = 2 / (1 - sinphi) / Rf * (-p * sinphi + co * cosphi) + 2 * sinphi / (1 - sinphi) / Rf * ap1 * (q - r) / (ap2 - ap3)
                        'ap5
                        ap5 = 2 * sinphi / (1 - sinphi) / Rf * 2 * ap1
                        'ap6
                        ap6 = p - r + (-ap2 - ap1) * (q - r) / (ap2 - ap3)
                        'ap7
                        ap7 = -ap1 - ap3 - ap1 - ap2
                        'ap8
                        ap8 = -4 * (1 + sinpsiEl)
                        'ap9
                        ap9 = -gp - 2 * (1 + sinpsiEl) * (q - r) / (ap2 - ap3)
                        'ahs1
                        ahs1 = ap4 * ap6 / E50 + ap9 * (ap4 - ap6) - 2 / Eur * ap6 * (ap4 - ap6)
                        'ahs2
                        ahs2 = (ap4 * ap7 + ap5 * ap6) / E50 + ap9 * (ap5 - ap7) + ap8 * (ap4 - ap6) - 2 / Eur * (ap6 * (ap5 - ap7) + ap7 * (ap4 - ap6))
                        'ahs3
                        ahs3 = ap5 * ap7 / E50 + ap8 * (ap5 - ap7) - 2 / Eur * ap7 * (ap5 - ap7)
                        ap10 = ahs3 / 1000
                        ahs3 = ahs3 / ap10
                        ahs2 = ahs2 / ap10
                        ahs1 = ahs1 / ap10

                        root1 = ahs2 ^ 2 - 4 * ahs3 * ahs1
                        sol1 = (-ahs2 + Math.Sqrt(root1)) / (2 * ahs3)
                        sol2 = (-ahs2 - Math.Sqrt(root1)) / (2 * ahs3)
                        Dim dlamcomb As Double

                        If sol1 > 0 And sol2 > 0 Then
                            dlamcomb = Math.Min(sol1, sol2)
                        Else
                            dlamcomb = Math.Max(sol1, sol2)
                        End If

                        Dim dlambda2 As Double

                        dlambda2 = (q - r) / (ap2 - ap3) + dlamcomb
                        s = p - (dlamcomb + dlambda2) * ap1
                        t = q + dlamcomb * ap2 + dlambda2 * ap3
                        u = r + dlamcomb * ap3 + dlambda2 * ap2
                        t = u
                        gptemp = gp + 2 * (dlamcomb + dlambda2) * (1 + sinpsiEl)

                        If Double.IsNaN(dlamcomb) Or dlamcomb < 0 Then GoTo nextstep
                        If Double.IsNaN(dlambda2) Or dlambda2 < 0 Then GoTo nextstep
                        GoTo checkyies
                    Else
                        ap1 = 2 * G * (1 + sinpsiEl / 3) + 2 * K * sinpsiEl
                        ap2 = (4 * G / 3 - 2 * K) * sinpsiEl
                        ap3 = 2 * G * (1 - sinpsiEl / 3) - 2 * K * sinpsiEl
                        'ap4
                        ap4 = 2 / (1 - sinphi) / Rf * (-p * sinphi + co * cosphi) - 2 * sinphi / (1 - sinphi) / Rf * ap2 * (q - p) / (ap2 + ap1)
                        'ap5
                        ap5 = 2 * sinphi / (1 - sinphi) / Rf * ap1 - 2 * sinphi / (1 - sinphi) / Rf * ap2
                        'ap6
                        ap6 = p - r + (ap2 - ap3) * (q - p) / (ap2 + ap1)
                        'ap7
                        ap7 = -ap1 - ap3 + ap2 - ap3
                        'ap8
                        ap8 = -2 * (1 + sinpsiEl)
                        'ap9
                        ap9 = -gp
                        'ahs1
                        ahs1 = ap4 * ap6 / E50 + ap9 * (ap4 - ap6) - 2 / Eur * ap6 * (ap4 - ap6)
                        'ahs2
                        ahs2 = (ap4 * ap7 + ap5 * ap6) / E50 + ap9 * (ap5 - ap7) + ap8 * (ap4 - ap6) - 2 / Eur * (ap6 * (ap5 - ap7) + ap7 * (ap4 - ap6))
                        'ahs3
                        ahs3 = ap5 * ap7 / E50 + ap8 * (ap5 - ap7) - 2 / Eur * ap7 * (ap5 - ap7)
                        ap10 = ahs3 / 100
                        ahs3 = ahs3 / ap10
                        ahs2 = ahs2 / ap10
                        ahs1 = ahs1 / ap10

                        root1 = ahs2 ^ 2 - 4 * ahs3 * ahs1
                        sol1 = (-ahs2 + Math.Sqrt(root1)) / (2 * ahs3)
                        sol2 = (-ahs2 - Math.Sqrt(root1)) / (2 * ahs3)
                        Dim dlambda1 As Double, dplambda2 As Double
                        If sol1 > 0 And sol2 > 0 Then
                            dlambda1 = Math.Min(sol1, sol2)
                        Else
                            dlambda1 = Math.Max(sol1, sol2)
                        End If

                        dplambda2 = (q - p) / (ap2 + ap1) + dlambda1
                        If Double.IsNaN(dlambda1) Or dlambda1 < 0 Then GoTo nextstep
                        If Double.IsNaN(dplambda2) Or dplambda2 < 0 Then GoTo nextstep

                        s = p - ap1 * dlambda1 + ap2 * dplambda2
                        t = q + ap2 * dlambda1 - ap1 * dplambda2
                        u = r + ap3 * (dlambda1 + dplambda2)
                        t = s
                        gptemp = gp + 2 * (1 + sinpsiEl) * dlambda1
                    End If
checkyies:
                    crierr = Math.Max(Math.Max(Math.Abs(s), Math.Abs(t)), Math.Abs(u)) * 0.000001
                    If s + crierr >= t And t + crierr >= u Then
                        state = 2
                    Else
                        state = 3
                        s = cosphi / sinphi * co
                        t = cosphi / sinphi * co
                        u = cosphi / sinphi * co
                        dg = (-cosphi / sinphi * co + p0) / K
                        gptemp = gp
                    End If
                End If
                IsYielded = True
            Else
                IsYielded = False
            End If
            ' Goes on to the Mohr-Coulomb check when the returned deviator s - u exceeds 0.9 times
            ' calcQa(s), or when no hardening return occurred and the trial breaks Mohr-Coulomb.
            If Not (s - u > calcQa(s) * 0.9 Or IsYielded = False And p - r + (p + r) * sinphi - 2 * cosphi * co > tol) Then GoTo finish
        End If


nextstep:
        Dim f3 As Double = p - r + (p + r) * sinphi - 2 * cosphi * co
        Dim f3a As Double = f3
        If co <> 0 Then f3a = f3 / Math.Abs(co)
        If f3a > tol Then
            ' Here ap1 holds the diagonal term that df1dsigr holds in the plane-strain step, and
            ' ap2 to ap4 hold the directions that ap1 to ap3 hold there.
            Dim ap1 As Double = 4 * Me.G * (1 + sinphi * sinpsi / 3) + 4 * K * sinphi * sinpsi
            dg = f3 / ap1
            Dim ap2 As Double = 2 * Me.G * (1 + sinpsi / 3) +
                2 * K * sinpsi
            Dim ap3 As Double = (4 * G / 3 - 2 * K) * sinpsi
            Dim ap4 As Double = 2 * G * (1 - sinpsi / 3) - 2 * K *
                sinpsi
            s = p - ap2 * dg
            t = q + ap3 * dg
            u = r + ap4 * dg
            Dim crierr As Double = Math.Max(Math.Max(Math.Abs(s), Math.Abs(t)), Math.Abs(u)) * 0.000001
            If s + crierr >= t And t + crierr >= u Then
                state = 3
            Else
                If p * (1 - sinpsi) - 2 * q + r * (1 + sinpsi) >= 0 Then
                    right = True
                Else
                    right = False
                End If

                dg = 0
                Dim f4, g4, zwischen, nenner As Double
                If right = True Then
                    f4 = p - q + (p + q) * sinphi
                    g4 = 2 * G * (1 + sinphi + sinpsi - sinphi * sinpsi / 3) +
                        4 * K * sinphi * sinpsi
                Else
                    f4 = q - r + (q + r) * sinphi
                    g4 = 2 * G * (1 - sinphi - sinpsi - sinphi * sinpsi / 3) +
                        4 * K * sinphi * sinpsi
                End If

                zwischen = f4 - 2 * cosphi * co
                nenner = 4 * G * (1 + sinphi * sinpsi / 3) +
                    4 * K * sinphi * sinpsi
                dg = nenner / (nenner ^ 2 - g4 ^ 2) * f3 - g4 / (nenner ^ 2 - g4 ^ 2) * zwischen
                dgb = -g4 / (nenner ^ 2 - g4 ^ 2) * f3 + nenner / (nenner ^ 2 - g4 ^ 2) * zwischen
                If right = True Then
                    s = p - (ap2) * (dg + dgb)
                    t = q + (ap3) * dg + ap4 * dgb
                    u = r + (ap4) * dg + ap3 * dgb
                Else
                    s = p - ap2 * dg + (ap3) * dgb
                    t = q + (ap3) * dg - ap2 * dgb
                    u = r + ap4 * (dg + dgb)
                End If
                crierr = Math.Max(Math.Max(Math.Abs(s), Math.Abs(t)), Math.Abs(u)) * 0.000001
                If s + crierr >= t And t + crierr >= u Then
                    state = 4
                Else
                    If sinphi = 0 Then
                        MsgBox("apex return not possible.")
                    End If
                    state = 5
                    s = cosphi / sinphi * co
                    t = cosphi / sinphi * co
                    u = cosphi / sinphi * co
                    dg = (-cosphi / sinphi * co + p0) / K
                End If
            End If
            IsYielded = True
        Else
            IsYielded = False
        End If

finish:
        If IsYielded = True Then
            Dim pf As Double = (s + t + u) / 3
            pftemp = pf
            eigval(indp) = s
            eigval(indr) = u
            eigval(counsp) = t
            ' Sn slots match the de slots, since the sorted values were written back to the
            ' indices they came from.
            Sn(0) = eigval(0)
            Sn(1) = eigval(1)
            Sn(2) = eigval(2)

            stotTemp(0) = Sn(0)
            stotTemp(1) = Sn(1)
            stotTemp(2) = Sn(2)

            ' Only slots 0 to 2 of the Temp fields are written here; slot 3 keeps whatever the
            ' last plane-strain call left.
            etotTemp(0) = etot(0) + de(0)
            etotTemp(1) = etot(1) + de(1)
            etotTemp(2) = etot(2) + de(2)
        Else
            Dim pf As Double = (p + q + r) / 3
            pftemp = pf
            state = 0
            gptemp = gp
            Sn(0) = eigval(0)
            Sn(1) = eigval(1)
            Sn(2) = eigval(2)

            stotTemp(0) = Sn(0)
            stotTemp(1) = Sn(1)
            stotTemp(2) = Sn(2)

            etotTemp(0) = etot(0) + de(0)
            etotTemp(1) = etot(1) + de(1)
            etotTemp(2) = etot(2) + de(2)
        End If
    End Sub
    ''' <summary>
    ''' Isotropic principal elastic matrix divided by c = 1.5, e.g. v = 0.3 and Eur = 30000 give
    ''' 26923 on the diagonal and 11538 off it; it does not depend on state.
    ''' </summary>
    Public Overrides Sub CalculationDnPrinc(ByRef Dn(,) As Double)
        Dim A As Double = (1 - v) / (1 + v) / (1 - 2 * v) * Eur
        Dim B As Double = v / (1 + v) / (1 - 2 * v) * Eur
        Dim c As Double = 1.5
        For i = 0 To 2
            For j = 0 To 2
                If (i = j) Then
                    Dn(i, j) = A / c
                Else
                    Dn(i, j) = B / c
                End If
            Next
        Next

    End Sub
    ''' <summary>
    ''' Commits the step: the Temp fields become the committed ones and E50, Eur, G and K follow the
    ''' new pf. Without this call the next stress step starts again from the old stot, etot and gp.
    ''' </summary>
    Public Overrides Sub update()
        For i = 0 To 3
            etot(i) = etotTemp(i)
        Next
        For i = 0 To 3
            stot(i) = stotTemp(i)
        Next
        gp = gptemp
        SexcessPore = SexcessPoreTemp
        pf = pftemp
        ' Moduli change only here, in UpdateFromHSaprox and in imposeStressStatePlainStrain, so a
        ' step integrates with the stiffness of the previous committed mean stress.
        E50 = CalcE50(pf)
        Eur = CalcEur(pf)
        G = Eur / 2 / (1 + v)
        K = Eur / 3 / (1 - 2 * v)
    End Sub

    ''' <summary>
    ''' Returns qa/E50 * q/(qa - q) - 2q/Eur - gp, e.g. qa = 200, E50 = 10000, q = 100, Eur = 30000,
    ''' gp = 0 gives 0.02 - 0.00667 = 0.0133. A deviator at or above qa returns the positive value
    ''' 1, so the pole at q = qa is never evaluated.
    ''' </summary>
    Function yieldingFunction(ByVal qa As Double, ByVal E50 As Double, ByVal q As Double, ByRef Eur As Double, ByVal gp As Double)
        If q >= qa Then
            Return 1
        Else
            Return qa / E50 * q / (qa - q) - 2 * q / Eur - gp
        End If
    End Function
    Function yieldingFunctionCap(ByVal q As Double, ByVal p As Double, ByVal pp As Double)
        Return q ^ 2 / Mcap ^ 2 - p ^ 2 - pp ^ 2
    End Function

    ''' <summary>
    ''' Scales E50ref by ((sinphi * max(-s1, 0.1 sigmaref) + co cosphi) / (sinphi sigmaref + co
    ''' cosphi))^m, e.g. sigmaref = 100, sinphi = 0.5, co cosphi = 8.66, m = 0.5 and s1 = -50 give
    ''' sqrt(33.66/58.66) = 0.757, while a tensile s1 = 20 is raised to the bound 10 and gives
    ''' sqrt(13.66/58.66) = 0.483.
    ''' </summary>
    Function CalcE50(ByVal s1 As Double)
        Return E50ref * ((sinphi * Math.Max(-s1, 0.1 * sigmaref) + co * cosphi) / (sinphi * sigmaref + co * cosphi)) ^ m
    End Function
    ''' <summary>
    ''' Same factor as CalcE50, so Eur/E50 equals Eurref/E50ref at every stress.
    ''' </summary>
    Function CalcEur(ByVal s1 As Double)
        Return Eurref * ((sinphi * Math.Max(-s1, 0.1 * sigmaref) + co * cosphi) / (sinphi * sigmaref + co * cosphi)) ^ m
    End Function
    ''' <summary>
    ''' Pole of yieldingFunction at major principal value sigma1; times Rf it is the deviator at
    ''' which the Mohr-Coulomb value f3 is zero for that sigma1. E.g. sigma1 = -100, sinphi = 0.5,
    ''' co cosphi = 8.66, Rf = 0.9: 2 * 58.66 / 0.5 / 0.9 = 260.7; sinphi = 1 divides by zero.
    ''' </summary>
    Function calcQa(ByVal sigma1 As Double)
        Return 2 * (-sigma1 * sinphi + co * cosphi) / (1 - sinphi) / Rf
    End Function
    ''' <summary>
    ''' Maps state to a reporting code: 3 to 1, 4 to 2, 5 to 3, 1 to 4, 2 to 5, and 0 when not
    ''' yielded or for any other state; state 3 covers both the hardening apex and the single-plane
    ''' Mohr-Coulomb return, so both report 1.
    ''' </summary>
    Public Overrides Function StateLocation()
        If IsYielded = True Then
            If state = 3 Then
                Return 1
            ElseIf state = 4 Then
                Return 2
            ElseIf state = 5 Then
                Return 3
            ElseIf state = 1 Then
                Return 4
            ElseIf state = 2 Then
                Return 5
            End If
            Return 0
        End If
        Return 0
    End Function

    ''' <summary>
    ''' The copy is built from the current co and phi, which are already reduced after
    ''' changeMaterialsStrength, and fsCurrent with them. Stress, strain and gp are not copied.
    ''' </summary>
    Public Function CopyMat()
        Return New hardeningOpt(MATid, E50ref, Eurref, m, sigmaref, v, co, phi, psi, Rf, Kw) With {.fsCurrent = fsCurrent}
    End Function
    ''' <summary>
    ''' Returns the committed stot array itself, not a copy, so writes by the caller change the
    ''' committed stress; getetot clones instead.
    ''' </summary>
    Public Overrides Function getStress()
        Return stot
    End Function


    ''' <summary>
    ''' Mobilised sin(phi) of the last committed stress, from its largest and smallest principal
    ''' values (the in-plane ones from spec2D, zz as the third). The 1e-7 keeps the denominator
    ''' non-zero for co = 0 and a stress-free state.
    ''' </summary>
    Private Function CommittedSinPhiMob() As Double
        Dim stp(2) As Double
        Dim stproj(2, 1) As Double
        Dim strep As Boolean
        spec2D(stot(0), stot(1), stot(2), stp, stproj, strep)
        stp(2) = stot(3)
        Dim stmax As Double = Math.Max(stp(0), Math.Max(stp(1), stp(2)))
        Dim stmin As Double = Math.Min(stp(0), Math.Min(stp(1), stp(2)))
        ' E.g. stmax = -20, stmin = -100, sinphi = 0.5, co = 0: 80 * 0.5 / (0.5 * 120) = 0.667.
        Return (stmax - stmin) * sinphi / (-sinphi * (stmax + stmin) + 2 * co * cosphi + 0.0000001)
    End Function
    ''' <summary>
    ''' Principal values sp(0) &gt;= sp(1) of the symmetric tensor (sx, sxy; sxy, sy) and their
    ''' eigenprojections, stored per column as (xx, yy, xy); repeat reports near-equal values, where
    ''' the closed form below would divide by a near-zero difference.
    ''' </summary>
    Public Sub spec2D(ByVal sx As Double, ByVal sy As Double, ByVal sxy As Double,
                      ByRef sp() As Double, ByRef eigproj(,) As Double,
                      ByRef repeat As Boolean)
        ' mean holds the trace sx + sy, not half of it, so the eigenvalues are (trace +/- root) /
        ' 2.
        Dim mean As Double = (sx + sy)
        Dim lamda As Double
        Dim determ As Double = Math.Sqrt((sx - sy) ^ 2 + 4 * sxy ^ 2)
        sp(0) = 0.5 * (mean + determ)
        sp(1) = 0.5 * (mean - determ)
        Dim eigdiff As Double = (sp(0) - sp(1))
        Dim eigmax1 As Double = Math.Max(Math.Abs(sp(0)), Math.Abs(sp(1)))
        ' Relative gap of the two values; a zero tensor leaves eigdiff at 0 and takes the repeat
        ' branch.
        If eigmax1 <> 0 Then eigdiff = eigdiff / eigmax1
        Dim evec As Matrix(Of Double)
        ' Near-equal values: the MathNet symmetric eigen decomposition supplies eigenvectors, and
        ' the projections are squares and products of their components; with a repeated value any
        ' orthonormal pair reproduces the tensor.
        If eigdiff < 0.00001 Then
            repeat = True
            Dim b As New DenseMatrix(2, 2)
            b(0, 0) = sx
            b(0, 1) = sxy
            b(1, 0) = sxy
            b(1, 1) = sy
            evec = b.Evd(Symmetricity.Symmetric).EigenVectors
            eigproj(0, 0) = evec(0, 0) ^ 2
            eigproj(1, 0) = evec(1, 0) ^ 2
            eigproj(2, 0) = evec(0, 0) * evec(1, 0)
            eigproj(0, 1) = evec(0, 1) ^ 2
            eigproj(1, 1) = evec(1, 1) ^ 2
            eigproj(2, 1) = evec(0, 1) * evec(1, 1)
            Exit Sub
        End If
        repeat = False
        ' Closed form E_i = (sigma - lambda_j I)/(lambda_i - lambda_j): determ becomes sp(i) -
        ' trace = -lambda_j and lamda = 1/(lambda_i - lambda_j). E.g. sx = 3, sy = 1, sxy = 0
        ' gives sp = (3, 1), column 0 = (1, 0, 0) and column 1 = (0, 1, 0).
        For i = 0 To 1
            determ = sp(i) - mean
            lamda = 1 / (sp(i) + determ)
            eigproj(0, i) = lamda * (sx + determ)
            eigproj(1, i) = lamda * (sy + determ)
            eigproj(2, i) = lamda * sxy
        Next
    End Sub
    Public Sub numeric(ByVal N, ByVal A)
        Dim d(N) As Double
        Dim omeg(N, N) As Double
        Dim b(N), e(N) As Double
        Dim j, m As Object
        Dim sm, t As Double
        Dim s, col, z, r, p
        Dim q As Integer
        For j = 0 To N
            For m = 0 To N
                omeg(j, m) = 0
            Next
            omeg(j, j) = 1
        Next
        For p = 0 To N
            b(p) = A(p, p)
            d(p) = b(p)
            e(p) = 0
        Next
        For q = 1 To 50       'fifty calculatons is maximum
            sm = 0
            For s = 0 To N - 1   'Sum des offdiagonals
                For col = s + 1 To N
                    sm = sm + Math.Abs(A(s, col))
                Next
            Next
            If Not (sm > tol) Then
                If q > 4 Then
                    t = (2 * sm) / N ^ 2
                End If
                For z = 0 To N - 1
                    For r = z + 1 To N
                        G = 100 * Math.Abs(A(z, r))
                    Next
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Applies a strength factor relative to the one already applied: co and tan(phi) are
    ''' multiplied by fsCurrent/FS, so they equal the values present at factor 1 divided by the
    ''' latest FS, e.g. co = 20 becomes 16 at FS = 1.25 and 13.33 at a following FS = 1.5. psi is
    ''' not reduced, and E50, Eur, G and K are not recomputed here.
    ''' </summary>
    Public Overrides Sub changeMaterialsStrength(ByRef FS As Double)
        co = co * fsCurrent / FS
        phi = Math.Atan(Math.Tan(phi) * fsCurrent / FS)
        sinphi = Math.Sin(phi)
        cosphi = Math.Cos(phi)
        sinpsi = Math.Sin(psi)
        fsCurrent = FS
    End Sub

    ''' <summary>
    ''' Sets the stress to (Sxx, Syy, Szz, Sxy), returning it to the hardening or Mohr-Coulomb
    ''' surface when outside, and commits stot, gp, pf and the moduli at once. etot, stotTemp and
    ''' etotTemp are untouched, so an update() right after would restore the Temp values of an
    ''' earlier step.
    ''' </summary>
    Public Overrides Sub imposeStressStatePlainStrain(ByRef Sxx As Double, ByRef Syy As Double, ByRef Szz As Double, ByRef Sxy As Double)

        ' Zero increment, so a state-2 tangent probes around the imposed stress itself.
        Lastde(0) = 0
        Lastde(1) = 0
        Lastde(2) = 0
        Dim stot1(3) As Double
        stot1(0) = Sxx
        stot1(1) = Syy
        stot1(2) = Sxy
        stot1(3) = Szz
        ' Mean of the imposed stress, used for dg at the apex.
        Dim p As Double = (Sxx + Syy + Szz) / 3

        sstr(0) = stot1(0)
        sstr(1) = stot1(1)
        sstr(2) = stot1(2)
        sstr(3) = stot1(3)

        Dim eigval(2) As Double
        Dim eigproj(2, 1) As Double
        Dim repeat1 As Boolean
        spec2D(stot1(0), stot1(1), stot1(2), eigval, eigproj, repeat1)
        eigval(2) = stot1(3)

        ' In this method q, r and s hold the returned major, middle and minor values, the roles s,
        ' t and u play in the stress steps, while p1, q1 and r1 are the sorted imposed values.
        Dim q, r, s As Double
        Dim p1 As Double
        Dim q1 As Double
        Dim r1 As Double
        Dim ind As Integer = 0
        Dim indp As Integer
        Dim indr As Integer
        Dim i As Integer
        indp = 0
        indr = 0
        p1 = eigval(indp)
        r1 = eigval(indr)
        For i = 1 To 2
            If eigval(i) >= p1 Then
                indp = i
                p1 = eigval(indp)
            End If
            If eigval(i) <= r1 Then
                indr = i
                r1 = eigval(indr)
            End If
        Next
        If indp <> 1 And indr <> 1 Then
            ind = 1
        End If
        If indp <> 2 And indr <> 2 Then
            ind = 2
        End If
        q1 = eigval(ind)
        strp(0) = p1
        strp(1) = q1
        strp(2) = r1

        If IgnoreHardening = False Then
            ' ******** inits for stage 0
            'calculaton of beta
            Dim phimob As Double
            phimob = CommittedSinPhiMob()
            Dim sinphimob As Double
            sinphimob = (sinphi - sinpsi) / (1 - sinphi * sinpsi)
            Dim sinpsitemp As Double = Math.Sin(10 / 360 * 2 * Math.PI)
            Dim sinpsiEL As Double = sinpsitemp
            If phimob >= sinphimob Then
                sinpsiEL = Math.Max(Math.Min(sinpsi, (phimob - sinphimob) / (1 - phimob * sinphimob)), sinpsitemp)
            End If
            sinpsiEL = Math.Min(sinpsiEL, sinphi)
            Dim f2 As Double, ft As Double
            f2 = yieldingFunction(calcQa(p1), E50, p1 - r1, Eur, gp)
            Dim r2 As Double = f2
            If co <> 0 Then r2 = f2 / Math.Abs(co)
            ft = r2
            ' Outside the hardening surface but inside Mohr-Coulomb: the stress is kept as given
            ' and gptemp is set so that the hardening surface passes through it, as
            ' UpdateFromHSaprox does, e.g. qa = 200, deviator 100, E50 = 10000, Eur = 30000 gives
            ' 0.0133.
            If ft / co > tol And p1 - r1 + (p1 + r1) * sinphi - 2 * cosphi * co < tol Then
                q = p1
                r = q1
                s = r1
                Dim e50No As Double = calcQa(p1)
                Dim e50N1 As Double = p1 - r1
                gptemp = e50No / E50 * e50N1 / (e50No - e50N1) - 2 * e50N1 / Eur
                IsYielded = True
                GoTo finish
            End If
            ' Otherwise the hardening return follows the plane-strain step, applied to the imposed
            ' principal values.
            If ft / co > tol Then ' allow negative values to avoid potential locking
                Dim ap1 As Double = 2 * Me.G * (1 + sinpsiEL / 3) + 2 * K * sinpsiEL
                Dim ap2 As Double = (4 * Me.G / 3 - 2 * K) * sinpsiEL
                Dim ap3 As Double = 2 * Me.G * (1 - sinpsiEL / 3) - 2 * K * sinpsiEL
                Dim ap4 As Double = 2 / (1 - sinphi) / Rf * (-p1 * sinphi + co * cosphi)
                Dim ap5 As Double = 2 * sinphi / (1 - sinphi) / Rf * ap1
                Dim ap6 As Double = p1 - r1
                Dim ap7 As Double = -(ap1 + ap3)
                Dim ap8 As Double = -2 * (1 + sinpsiEL)
                Dim ap9 As Double = -gp
                Dim ahs1 As Double = ap4 * ap6 / E50 + ap9 * (ap4 - ap6) - 2 / Eur * ap6 * (ap4 - ap6)
                Dim ahs2 As Double = (ap4 * ap7 + ap5 * ap6) / E50 + ap9 * (ap5 - ap7) + ap8 * (ap4 - ap6) - 2 / Eur * (ap6 * (ap5 - ap7) + ap7 * (ap4 - ap6))
                Dim ahs3 As Double = ap5 * ap7 / E50 + ap8 * (ap5 - ap7) - 2 / Eur * ap7 * (ap5 - ap7)
                Dim ap10 As Double = ahs3 / 100
                ahs3 = ahs3 / ap10
                ahs2 = ahs2 / ap10
                ahs1 = ahs1 / ap10

                Dim root1 As Double
                Dim sol1, sol2 As Double
                root1 = ahs2 ^ 2 - 4 * ahs3 * ahs1
                sol1 = (-ahs2 + Math.Sqrt(root1)) / (2 * ahs3)
                sol2 = (-ahs2 - Math.Sqrt(root1)) / (2 * ahs3)
                If sol1 > 0 And sol2 > 0 Then
                    dg = Math.Min(sol1, sol2)
                Else
                    dg = Math.Max(sol1, sol2)
                End If

                If Double.IsNaN(dg) Or dg <= 0 Then GoTo nextstep
                q = p1 - ap1 * dg
                r = q1 + ap2 * dg
                s = r1 + ap3 * dg
                gptemp = gp + 2 * (1 + sinpsiEL) * dg
                Dim crierr As Double = Math.Max(Math.Max(Math.Abs(q), Math.Abs(r)), Math.Abs(s)) * 0.000001
                Dim checkSp1 As Boolean = q + crierr >= r And r + crierr >= s
                If checkSp1 Then
                    state = 1
                Else
                    ap1 = 2 * Me.G * (1 + sinpsiEL / 3) + K * 2 * sinpsiEL
                    ap2 = -4 * Me.G * (sinpsiEL / 3) + K * 2 * sinpsiEL
                    ap3 = 2 * Me.G * (-1 + sinpsiEL / 3) + K * 2 * sinpsiEL
                    If p1 * (1 - sinpsiEL) - 2 * q1 + r1 * (1 + sinpsiEL) >= 0 Then
                        right = True
                    Else
                        right = False
                    End If
                    If right = True Then
                        ap1 = 2 * G * (1 + sinpsiEL / 3) + 2 * K * sinpsiEL
                        ap2 = (4 * G / 3 - 2 * K) * sinpsiEL
                        ap3 = 2 * G * (1 - sinpsiEL / 3) - 2 * K * sinpsiEL
                        'ap4
                        ap4 = 2 / (1 - sinphi) / Rf * (-p1 *
                            sinphi + co * cosphi) + 2 * sinphi / (1 - sinphi) / Rf * ap1 *
                            (q1 - r1) / (ap2 - ap3)
                        'ap5
                        ap5 = 2 * sinphi / (1 - sinphi) / Rf * 2 *
                            ap1
                        'ap6
                        ap6 = p1 - r1 + (-ap2 - ap1) * (q1 - r1) / (ap2 -
                            ap3)
                        'ap7
                        ap7 = -ap1 - ap3 - ap1 - ap2
                        'ap8
                        ap8 = -4 * (1 + sinpsiEL)
                        'ap9
                        ap9 = -gp - 2 * (1 + sinpsiEL) * (q1 - r1) / (ap2 - ap3)
                        'ahs1
                        ahs1 = ap4 * ap6 / E50 + ap9 *
                            (ap4 - ap6) - 2 / Eur * ap6 * (ap4 - ap6)
                        'ahs2
                        ahs2 = (ap4 * ap7 + ap5 * ap6) / E50 + ap9 *
                            (ap5 - ap7) + ap8 * (ap4 - ap6) - 2 / Eur * (ap6 * (ap5 -
                            ap7) + ap7 * (ap4 - ap6))
                        'ahs3
                        ahs3 = ap5 * ap7 / E50 + ap8 *
                            (ap5 - ap7) - 2 / Eur * ap7 * (ap5 - ap7)
                        ap10 = ahs3 / 1000
                        ahs3 = ahs3 / ap10
                        ahs2 = ahs2 / ap10
                        ahs1 = ahs1 / ap10

                        root1 = ahs2 ^ 2 - 4 * ahs3 *
                            ahs1
                        sol1 = (-ahs2 + Math.Sqrt(root1)) / (2 * ahs3)
                        sol2 = (-ahs2 - Math.Sqrt(root1)) / (2 *
                            ahs3)
                        Dim d1 As Double

                        If sol1 > 0 And sol2 > 0 Then
                            d1 = Math.Min(sol1, sol2)
                        Else
                            d1 = Math.Max(sol1, sol2)
                        End If

                        Dim h2 As Double

                        h2 = (q1 - r1) / (ap2 - ap3) + d1
                        q = p1 - (d1 + h2) * ap1
                        r = q1 + d1 * ap2 + h2 * ap3
                        s = r1 + d1 * ap3 + h2 * ap2
                        r = s
                        gptemp = gp + 2 * (d1 + h2) *
                            (1 + sinpsiEL)

                        If Double.IsNaN(d1) Or d1 < 0 Then GoTo nextstep
                        If Double.IsNaN(h2) Or h2 < 0 Then GoTo nextstep
                        GoTo checkyies
                    Else
                        ap1 = 2 * G * (1 + sinpsiEL / 3) + 2 * K *
                            sinpsiEL
                        ap2 = (4 * G / 3 - 2 * K) * sinpsiEL
                        ap3 = 2 * G * (1 - sinpsiEL / 3) - 2 * K *
                            sinpsiEL
                        'ap4
                        ap4 = 2 / (1 - sinphi) / Rf * (-p1 *
                            sinphi + co * cosphi) - 2 * sinphi / (1 - sinphi) / Rf * ap2 *
                            (q1 - p1) / (ap2 + ap1)
                        'ap5
                        ap5 = 2 * sinphi / (1 - sinphi) / Rf * ap1 -
                            2 * sinphi / (1 - sinphi) / Rf * ap2
                        'ap6
                        ap6 = p1 - r1 + (ap2 - ap3) * (q1 - p1) / (ap2 +
                            ap1)
                        'ap7
                        ap7 = -ap1 - ap3 + ap2 - ap3
                        'ap8
                        ap8 = -2 * (1 + sinpsiEL)
                        'ap9
                        ap9 = -gp
                        'ahs1
                        ahs1 = ap4 * ap6 / E50 + ap9 *
                            (ap4 - ap6) - 2 / Eur * ap6 * (ap4 - ap6)
                        'ahs2
                        ahs2 = (ap4 * ap7 + ap5 * ap6) / E50 + ap9 *
                            (ap5 - ap7) + ap8 * (ap4 - ap6) - 2 / Eur * (ap6 * (ap5 -
                            ap7) + ap7 * (ap4 - ap6))
                        'ahs3
                        ahs3 = ap5 * ap7 / E50 + ap8 *
                            (ap5 - ap7) - 2 / Eur * ap7 * (ap5 - ap7)
                        ap10 = ahs3 / 100
                        ahs3 = ahs3 / ap10
                        ahs2 = ahs2 / ap10
                        ahs1 = ahs1 / ap10

                        root1 = ahs2 ^ 2 - 4 * ahs3 * ahs1
                        sol1 = (-ahs2 + Math.Sqrt(root1)) / (2 * ahs3)
                        sol2 = (-ahs2 - Math.Sqrt(root1)) / (2 *
                            ahs3)
                        Dim d1 As Double, h2 As Double
                        If sol1 > 0 And sol2 > 0 Then
                            d1 = Math.Min(sol1, sol2)
                        Else
                            d1 = Math.Max(sol1, sol2)
                        End If

                        h2 = (q1 - p1) / (ap2 + ap1) + d1
                        If Double.IsNaN(d1) Or d1 < 0 Then GoTo nextstep
                        If Double.IsNaN(h2) Or h2 < 0 Then GoTo nextstep

                        q = p1 - ap1 * d1 + ap2 * h2
                        r = q1 + ap2 * d1 - ap1 * h2
                        s = r1 + ap3 * (d1 + h2)
                        r = q
                        gptemp = gp + 2 * (1 + sinpsiEL) * d1
                    End If
checkyies:
                    crierr = Math.Max(Math.Max(Math.Abs(q), Math.Abs(r)), Math.Abs(s)) * 0.000001
                    If q + crierr >= r And r + crierr >= s Then
                        state = 2
                    Else
                        state = 3
                        q = cosphi / sinphi * co
                        r = cosphi / sinphi * co
                        s = cosphi / sinphi * co

                        dg = (-cosphi / sinphi * co + p) / K
                        gptemp = gp
                    End If
                End If
                IsYielded = True
            Else
                IsYielded = False
            End If

            ' Same gate as in CalculationSnPlaneStrain, on the returned major and minor values q
            ' and s.
            If Not (q - s + (q + s) * sinphi - 2 * cosphi * co > tol Or IsYielded = False And p1 - r1 + (p1 + r1) * sinphi - 2 * cosphi * co > tol) Then GoTo finish
        End If
nextstep:
        Dim f3 As Double = p1 - r1 + (p1 + r1) * sinphi - 2 * cosphi * co
        Dim f3a As Double = f3
        If co <> 0 Then f3a = f3 / Math.Abs(co)
        If f3a > tol Then
            IsYielded = True
            Dim df1dsigr As Double =
            4 * G * (1 + sinphi * sinpsi / 3) + 4 * K * sinphi * sinpsi
            dg = f3 / df1dsigr
            Dim ap1 As Double = 2 * Me.G * (1 + sinpsi / 3) +
                2 * K * sinpsi
            Dim ap2 As Double = (4 * G / 3 - 2 * K) * sinpsi
            Dim ap3 As Double = 2 * G * (1 - sinpsi / 3) - 2 * K *
                sinpsi
            q = p1 - ap1 * dg
            r = q1 + ap2 * dg
            s = r1 + ap3 * dg
            Dim crierr As Double = Math.Max(Math.Max(Math.Abs(q), Math.Abs(r)), Math.Abs(s)) * 0.000001
            If q + crierr >= r And r + crierr >= s Then
                state = 3
            Else
                If p1 * (1 - sinpsi) - 2 * q1 + r1 * (1 + sinpsi) >= 0 Then
                    right = True
                Else
                    right = False
                End If
                dg = 0
                Dim f4, g4, zwischen, nenner As Double
                If right = True Then
                    f4 = p1 - q1 + (p1 + q1) * sinphi
                    g4 = 2 * G * (1 + sinphi + sinpsi - sinphi * sinpsi / 3) + 4 * K * sinphi * sinpsi
                Else
                    f4 = q1 - r1 + (q1 + r1) * sinphi
                    g4 = 2 * G * (1 - sinphi - sinpsi - sinphi * sinpsi / 3) + 4 * K * sinphi * sinpsi
                End If

                zwischen = f4 - 2 * cosphi * co
                nenner = 4 * G * (1 + sinphi * sinpsi / 3) + 4 * K * sinphi * sinpsi
                dg = nenner / (nenner ^ 2 - g4 ^ 2) * f3 - g4 / (nenner ^ 2 - g4 ^ 2) * zwischen
                dgb = -g4 / (nenner ^ 2 - g4 ^ 2) * f3 + nenner / (nenner ^ 2 - g4 ^ 2) * zwischen
                If right = True Then
                    q = p1 - (ap1) * (dg + dgb)
                    r = q1 + (ap2) * dg + ap3 * dgb
                    s = r1 + (ap3) * dg + ap2 * dgb
                Else
                    q = p1 - ap1 * dg + (ap2) * dgb
                    r = q1 + (ap2) * dg - ap1 * dgb
                    s = r1 + ap3 * (dg + dgb)
                End If
                crierr = Math.Max(Math.Max(Math.Abs(q), Math.Abs(r)), Math.Abs(s)) * 0.000001
                If q + crierr >= r And r + crierr >= s Then
                    state = 4
                Else
                    If sinphi = 0 Then
                        MsgBox("apex return not possible.")
                    End If
                    state = 5
                    q = cosphi / sinphi * co
                    r = cosphi / sinphi * co
                    s = cosphi / sinphi * co
                    dg = (-cosphi / sinphi * co + p) / K
                End If
            End If
        Else
            IsYielded = False
        End If
finish:
        ' Commits directly: stot, gp, pf and E50, Eur, G and K take the new values here.
        If IsYielded = True Then
            pf = (q + r + s) / 3
            pftemp = pf
            eigval(indp) = q
            eigval(indr) = s
            eigval(ind) = r
            stot(0) = eigval(0) * eigproj(0, 0) + eigval(1) * eigproj(0, 1)
            stot(1) = eigval(0) * eigproj(1, 0) + eigval(1) * eigproj(1, 1)
            stot(2) = eigval(0) * eigproj(2, 0) + eigval(1) * eigproj(2, 1)
            stot(3) = eigval(2)

            gp = gptemp
            SexcessPore = SexcessPoreTemp
            pf = pftemp
            E50 = CalcE50(pf)
            Eur = CalcEur(pf)
            G = Eur / 2 / (1 + v)
            K = Eur / 3 / (1 - 2 * v)
        Else
            ' Not yielded: the imposed stress is committed unchanged and gp keeps its value.
            pftemp = (p1 + q1 + r1) / 3
            state = 0
            stot(0) = stot1(0)
            stot(1) = stot1(1)
            stot(2) = stot1(2)
            stot(3) = stot1(3)
            SexcessPore = SexcessPoreTemp
            pf = pftemp
            E50 = CalcE50(pf)
            Eur = CalcEur(pf)
            G = Eur / 2 / (1 + v)
            K = Eur / 3 / (1 - 2 * v)
        End If


    End Sub


End Class
