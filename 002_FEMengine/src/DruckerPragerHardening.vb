' Computes stress updates for a soil law whose stiffness depends on stress and whose yield surface
' hardens hyperbolically up to a Drucker–Prager failure line. Each strain increment gives an
' elastic trial stress from the committed stress, which is returned to the hardening surface when
' it yields. Results go to the Temp fields first; update() commits them and recomputes the moduli
' from the largest principal stress or the mean stress, so a step must be computed before update()
' is called. Plane-strain and principal-stress entry points remap their arrays to the
' six-component form used by CalculationSn3D. State can be saved to and restored from a string of
' eleven values, and strength can be scaled for reduction analyses.
Imports FEMengine.ConstantValues
Imports MathNet.Numerics.LinearAlgebra
Imports MathNet.Numerics.LinearAlgebra.Double
Imports MathNet.Numerics.LinearAlgebra.Factorization
Public Class DruckerPragerHardening
    Inherits constitutiveLawOpt
    Public ModelType As String = "SmoothHardening"
    'Elastic properties
    Dim vur As Double
    'Soil properties
    Dim E50ref As Double
    Dim Eurref As Double
    ''' <summary>
    ''' Reference stress for the stiffness laws: CalcE50 and CalcEur return E50ref and Eurref when
    ''' -s1 equals it.
    ''' </summary>
    Dim sigmaref As Double = 100
    ''' <summary>
    ''' When True, stiffness follows the algebraically largest principal stress; otherwise it
    ''' follows the mean stress.
    ''' </summary>
    Dim UseS1dependency As Boolean = True
    Dim m As Double
    ''' <summary>
    ''' Caps RQ in yieldingFunction, so the mobilized q reaches qa only when RQ reaches Rf.
    ''' </summary>
    Dim Rf As Double = 0.9
    Dim co As Double
    ''' <summary>
    ''' Returns a copy, so callers cannot change the committed strain through it.
    ''' </summary>
    Public Function getetot()
        Return etot.Clone
    End Function
    Dim psi As Double
    Dim phi As Double
    Dim TensionCUTOFF As Boolean = True
    Dim Pt As Double = 0
    Dim G As Double
    Dim K As Double
    ''' <summary>
    ''' Tolerance on the yield value, which is divided by |co| first when co is nonzero.
    ''' </summary>
    Dim tol As Double = 0.00000001
    Dim sinphi As Double
    Dim cosphi As Double
    Dim sinpsi As Double
    ''' <summary>
    ''' hta and ksi define the failure line qa = ksi*co - hta*p; htaBar is the same slope built from
    ''' psi.
    ''' </summary>
    Dim hta As Double
    Dim htaBar As Double
    Dim ksi As Double
    ''' <summary>
    ''' Factor of safety that the current co and phi already include; changeMaterialsStrength
    ''' rescales relative to it.
    ''' </summary>
    Dim fsCurrent As Double = 1

    Dim state As Integer
    ''' <summary>
    ''' The angles go straight into Sin, Cos and Tan, so phi and psi are in radians. Initial
    ''' stiffness is taken at s1 = 0, which CalcE50 floors to 0.1*sigmaref; with c = 0 and m = 0.5
    ''' this gives about 0.316*E50ref.
    ''' </summary>
    Sub New(ByVal MATid, ByVal E50ref, ByVal Eurref, ByVal m, ByVal sref, ByVal vur, ByVal co, ByVal phi, ByVal psi, ByVal Rf, ByVal Kw)
        Me.Kw = Kw
        Me.MATid = MATid
        Me.co = co
        Me.m = m
        Me.E50ref = E50ref
        Me.Eurref = Eurref
        Me.vur = vur
        Me.psi = psi
        Me.phi = phi
        Me.sigmaref = sref
        Me.Rf = Rf

        sinphi = Math.Sin(phi)
        cosphi = Math.Cos(phi)
        sinpsi = Math.Sin(psi)
        hta = 3 * Math.Tan(phi) / (9 + 12 * Math.Tan(phi) ^ 2) ^ 0.5 * Math.Sqrt(3)
        ksi = 3 / (9 + 12 * Math.Tan(phi) ^ 2) ^ 0.5 * Math.Sqrt(3)
        htaBar = 3 * Math.Tan(psi) / (9 + 12 * Math.Tan(psi) ^ 2) ^ 0.5 * Math.Sqrt(3)



        E50 = CalcE50(0)
        Eur = CalcEur(0)
        ' G and K come from the unloading modulus Eur, so the elastic predictor uses
        ' unloading-reloading stiffness.
        G = Eur / 2 / (1 + vur)
        K = Eur / (3) / (1 - (2) * vur)

    End Sub

    ''' <summary>
    ''' Sets the strength values directly and refreshes the derived constants; unlike
    ''' changeMaterialsStrength, it leaves fsCurrent and the moduli unchanged.
    ''' </summary>
    Public Overrides Sub ModifyStrengthOnlyVals(cN As Double, phiN As Double, psiN As Double)

        co = cN
        psi = psiN
        phi = phiN
        sinphi = Math.Sin(phi)
        cosphi = Math.Cos(phi)
        sinpsi = Math.Sin(psi)
        hta = 3 * Math.Tan(phi) / (9 + 12 * Math.Tan(phi) ^ 2) ^ 0.5 * Math.Sqrt(3)
        ksi = 3 / (9 + 12 * Math.Tan(phi) ^ 2) ^ 0.5 * Math.Sqrt(3)
        htaBar = 3 * Math.Tan(psi) / (9 + 12 * Math.Tan(psi) ^ 2) ^ 0.5 * Math.Sqrt(3)

    End Sub

    ''' <summary>
    ''' Committed strain and stress, with the in-plane shear at index 3; strain shears are stored as
    ''' half the incoming value.
    ''' </summary>
    Dim etot(5) As Double
    Dim stot(5) As Double

    ''' <summary>
    ''' pf is the stress that drives stiffness and gp the accumulated hardening measure; the Temp
    ''' counterparts hold the uncommitted values of the current step.
    ''' </summary>
    Private pf As Double
    Private gp As Double
    Private pc As Double


    Private Eur As Double
    Private E50 As Double
    Dim etotTemp(5) As Double
    Dim stotTemp(5) As Double

    Dim pftemp As Double
    Dim gptemp As Double
    Dim pctemp As Double
    ''' <summary>
    ''' Plane-strain stresses arrive as xx, yy, xy, zz and strains as xx, yy, xy. They are placed in
    ''' 3D slots with zero out-of-plane strain, and the result is mapped back into a new
    ''' four-element array.
    ''' </summary>
    Public Overrides Sub CalculationSnPlaneStrain(ByRef de() As Double, ByRef Sn() As Double)
        Dim sArr(5) As Double
        sArr(0) = Sn(0)
        sArr(1) = Sn(1)
        sArr(2) = Sn(3)
        sArr(3) = Sn(2)
        Dim deArr(5) As Double
        deArr(0) = de(0)
        deArr(1) = de(1)
        deArr(2) = 0
        deArr(3) = de(2)
        deArr(4) = 0
        deArr(5) = 0
        CalculationSn3D(deArr, sArr)
        Sn = {sArr(0), sArr(1), sArr(3), sArr(2)}
    End Sub
    ''' <summary>
    ''' Both plane-strain tangents return the same elastic matrix 2G*DEVPRJ + K*SOPID*SOPID from the
    ''' current moduli; only the 3x3 block is filled.
    ''' </summary>
    Public Overrides Sub CalculationDnPlaneStrainElastic(ByRef Dn(,) As Double)
        For i = 0 To 2
            For j = 0 To 2
                Dn(i, j) = 2 * G * ConstantValues.DEVPRJ(i, j) + K * ConstantValues.SOPID(i) * ConstantValues.SOPID(j)
            Next
        Next
    End Sub
    Public Overrides Sub CalculationDnPlaneStrain(ByRef Dn(,) As Double)
        For i = 0 To 2
            For j = 0 To 2
                Dn(i, j) = 2 * G * ConstantValues.DEVPRJ(i, j) + K * ConstantValues.SOPID(i) * ConstantValues.SOPID(j)
            Next
        Next
    End Sub
    ''' <summary>
    ''' The trial stress starts from the committed stot, not from the incoming Sn, so repeated calls
    ''' before update() restart from the same state instead of accumulating. Shear strains are
    ''' halved to tensor form before being multiplied by 2G.
    ''' </summary>
    Public Shadows Sub CalculationSn3D(ByRef de() As Double, ByRef Sn() As Double)
        Dim dev(5) As Double
        Dim Volum As Double = (((de(0)) + (de(1)) + (de(2))))
        dev(0) = (de(0)) - Volum / 3
        dev(1) = (de(1)) - Volum / 3
        dev(2) = (de(2)) - Volum / 3
        dev(3) = (de(3)) / 2
        dev(4) = (de(4)) / 2
        dev(5) = (de(5)) / 2
        Dim snt(5) As Double
        snt(0) = stot(0) + 2 * G * (dev(0)) + K * Volum
        snt(1) = stot(1) + 2 * G * (dev(1)) + K * Volum
        snt(2) = stot(2) + 2 * G * (dev(2)) + K * Volum
        snt(3) = stot(3) + 2 * G * (dev(3))
        snt(4) = stot(4) + 2 * G * (dev(4))
        snt(5) = stot(5) + 2 * G * (dev(5))
        Dim Ptr As Double = (snt(0) + snt(1) + snt(2)) / 3

        ' The dilatancy term below is built from the committed stress, not the trial stress.
        Dim qtr As Double = sinphi * CalcQ(stot)

        Dim htadl As Double
        Dim htabaradl As Double
        Dim dl As Double
        htadl = qtr / calcQa((stot(0) + stot(1) + stot(2)) / 3)
        htabaradl = (sinphi - sinpsi) / (1 - sinphi * sinpsi)
        ' dl is clamped to [0, sinpsi]. Example: sinphi = 0.5 and sinpsi = 0.2 give htabaradl =
        ' 0.333; with htadl = 0.5, dl = 0.1667/0.8333 = 0.2 and htabardl = 1.2/2.8, about 0.429,
        ' which returnhardening uses as the volumetric term of the flow direction.
        dl = Math.Max(Math.Min(sinpsi, (htadl - htabaradl) / (1 - htadl * htabaradl)), 0)
        Dim htabardl As Double = ((6 * dl) / (3 - dl))

        Dim snA(5) As Double
        ' Yield is checked against the committed gp. Only a return sets gptemp; in the elastic
        ' branch gptemp keeps its previous value.
        If isYieldingHardening(snt, Ptr, gp) Then
            returnhardening(snt, Ptr, snA, htabardl)
            IsYielded = True
        Else
            snA = snt
            IsYielded = False
        End If

        Dim sp(2) As Double
        Dim eigproj(2, 1) As Double

        Dim repeateigen As Boolean
        ' Principal stresses come from the xx, yy, xy block, with zz as the third value; yz and xz
        ' are not included.
        spec2D(snA(0), snA(1), snA(3), sp, eigproj, repeateigen)
        sp(2) = snA(2)

        Dim ii As Integer
        Dim jj As Integer
        Dim mm As Integer
        Dim s1tr As Double
        Dim s2tr As Double
        Dim s3tr As Double
        findPrincCoordinates(ii, jj, mm, s1tr, s2tr, s3tr, sp)

        ' pftemp takes effect only in update(), so this step still uses the committed moduli.
        If UseS1dependency Then
            pftemp = s1tr
        Else
            pftemp = (s1tr + s2tr + s3tr) / 3
        End If
        Sn(0) = snA(0)
        Sn(1) = snA(1)
        Sn(2) = snA(2)
        Sn(3) = snA(3)
        Sn(4) = snA(4)
        Sn(5) = snA(5)

        stotTemp(0) = Sn(0)
        stotTemp(1) = Sn(1)
        stotTemp(2) = Sn(2)
        stotTemp(3) = Sn(3)
        stotTemp(4) = Sn(4)
        stotTemp(5) = Sn(5)

        ' Strain accumulates on the committed etot, again halving the shear components.
        etotTemp(0) = etot(0) + de(0)
        etotTemp(1) = etot(1) + de(1)
        etotTemp(2) = etot(2) + de(2)
        etotTemp(3) = etot(3) + (de(3)) / 2
        etotTemp(4) = etot(4) + (de(4)) / 2
        etotTemp(5) = etot(5) + (de(5)) / 2

    End Sub
    Public Shadows Sub CalculationDn3Delastic(ByRef Dn(,) As Double)
        For i = 0 To 2
            For j = 0 To 2
                Dn(i, j) = 2 * G * ConstantValues.DEVPRJ(i, j) + K * ConstantValues.SOPID(i) * ConstantValues.SOPID(j)
            Next
        Next
    End Sub
    Public Shadows Sub CalculationDn3D(ByRef Dn(,) As Double)
        For i = 0 To 2
            For j = 0 To 2
                Dn(i, j) = 2 * G * ConstantValues.DEVPRJ(i, j) + K * ConstantValues.SOPID(i) * ConstantValues.SOPID(j)
            Next
        Next

    End Sub
    ''' <summary>
    ''' Principal variant: the three normal strains are passed with zero shear, and both Sn and de
    ''' are replaced by new three-element arrays.
    ''' </summary>
    Public Overrides Sub CalculationSnPrinc(ByRef de() As Double, ByRef Sn() As Double)
        Dim sArr(5) As Double
        sArr(0) = Sn(0)
        sArr(1) = Sn(1)
        sArr(2) = Sn(2)
        Dim deArr(5) As Double
        deArr(0) = de(0)
        deArr(1) = de(1)
        deArr(2) = de(2)
        CalculationSn3D(deArr, sArr)
        Sn = {sArr(0), sArr(1), sArr(2)}
        de = {deArr(0), deArr(1), deArr(2)}

    End Sub
    Public Overrides Sub CalculationDnPrinc(ByRef Dn(,) As Double)
        ' Isotropic elastic matrix from Eur and vur; dividing by D13 = 1 leaves the entries
        ' unchanged. For vur = 0.2, D11 = 0.8/0.72*Eur, about 1.111*Eur, and D12 is about
        ' 0.278*Eur.
        Dim D11 As Double = (1 - vur) / (1 + vur) / (1 - 2 * vur) * Eur
        Dim D12 As Double = (vur) / (1 + vur) / (1 - 2 * vur) * Eur
        Dim D13 As Double = 1

        For i2 = 0 To 2
            For j2 = 0 To 2
                If i2 = j2 Then
                    Dn(i2, j2) = D11 / D13
                Else
                    Dn(i2, j2) = D12 / D13
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Commits the step. Only the first four strain and stress components are copied, matching what
    ''' getstressStrainState saves, and the moduli are then recomputed from the new pf for the next
    ''' predictor.
    ''' </summary>
    Public Overrides Sub update()
        For i = 0 To 3
            etot(i) = etotTemp(i)
        Next
        For i = 0 To 3
            stot(i) = stotTemp(i)
        Next
        gp = gptemp
        pc = pctemp
        SexcessPore = SexcessPoreTemp

        pf = pftemp


        E50 = CalcE50(pf)
        Eur = CalcEur(pf)
        G = Eur / 2 / (1 + vur)
        K = Eur / 3 / (1 - 2 * vur)


    End Sub
    ''' <summary>
    ''' Produces eleven values, each preceded by a space: four strains, four stresses, gp,
    ''' SexcessPore and pf, in the order overwritestressStrainState reads them.
    ''' </summary>
    Public Overrides Function getstressStrainState()
        Dim saveString As String = ""

        For i = 0 To 3
            saveString += " " + CStr(etot(i))
        Next
        For i = 0 To 3
            saveString += " " + CStr(stot(i))
        Next
        saveString += " " + CStr(gp)
        saveString += " " + CStr(SexcessPore)
        saveString += " " + CStr(pf)
        Return saveString
    End Function
    Public Overrides Sub overwritestressStrainState(ByRef words() As String, ByRef z As Integer)
        ' Record z occupies the eleven words starting at 11*z + 1, so index 0 is never read. Both
        ' the committed and the Temp values are set, so a later update() commits the restored
        ' state.
        Dim qp As Integer = 11 * z + 1
        For i = 0 To 3
            etot(i) = CDbl(words(qp))
            etotTemp(i) = etot(i)
            qp += 1
        Next
        For i = 0 To 3
            stot(i) = CDbl(words(qp))
            stotTemp(i) = stot(i)
            qp += 1
        Next

        gp = CDbl(words(qp))
        gptemp = gp
        qp += 1
        SexcessPore = CDbl(words(qp))
        SexcessPoreTemp = SexcessPore
        qp += 1
        pf = CDbl(words(qp))
        pftemp = pf
        qp += 1

        E50 = CalcE50(pf)
        Eur = CalcEur(pf)
        G = Eur / 2 / (1 + vur)
        K = Eur / 3 / (1 - 2 * vur)

    End Sub

    ''' <summary>
    ''' Evaluates the hardening yield function at mean stress p with hardening gpn; callers pass
    ''' full stress arrays as sdev. Yield is reported when the value, divided by |co| if co is
    ''' nonzero, exceeds tol.
    ''' </summary>
    Public Function isYieldingHardening(ByVal sdev() As Double, ByRef p As Double, ByVal gpn As Double) As Boolean

        Dim q As Double = CalcQ(sdev)
        Dim ans As Double = yieldingFunction(calcQa(p), E50, q, Eur, gpn)
        If co <> 0 Then ans /= Math.Abs(co)
        If ans > tol Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Beyond the apex (qa &lt; 0) the value is q - qa, which is positive. Otherwise RQ is the
    ''' positive root x of x^2 + Bx - C = 0, with C = gp*Eur/qa and B = Eur/(2*E50) - 1 + C, clipped
    ''' to [0, Rf], and the surface is q = RQ*qa/Rf. Example: Eur = 3*E50 and C = 0.5 give B = 1 and
    ''' RQ of about 0.366; with Rf = 0.9 the surface lies at about 0.407*qa.
    ''' </summary>
    Public Function yieldingFunction(ByVal qa As Double, ByVal E50 As Double, ByVal q As Double, ByRef Eur As Double, ByVal gp As Double)
        If qa < 0 Then
            Return q - qa
        Else
            Dim epsA50 As Double = Eur / 2 / E50
            ' At gp = 0 the root is 0 whenever Eur > 2*E50, so an unhardened point yields as soon
            ' as q exceeds the tolerance.
            Dim RQ As Double = Math.Min(Rf, Math.Max(0, 0.5 * Math.Sqrt((epsA50 - 1 + gp * Eur / qa) ^ 2 + 4 * gp * Eur / qa) - 0.5 * (epsA50 - 1 + gp * Eur / qa)))
            Return q - RQ * qa / Rf
        End If
    End Function

    ''' <summary>
    ''' Returns the same clipped ratio RQ as yieldingFunction, and 0 beyond the apex.
    ''' </summary>
    Public Function calcRQ(ByVal qa As Double, ByVal E50 As Double, ByVal q As Double, ByRef Eur As Double, ByVal gp As Double)
        If qa < 0 Then
            Return 0
        Else
            Dim epsA50 As Double = Eur / 2 / E50
            Return Math.Min(Rf, Math.Max(0, 0.5 * Math.Sqrt((epsA50 - 1 + gp * Eur / qa) ^ 2 + 4 * gp * Eur / qa) - 0.5 * (epsA50 - 1 + gp * Eur / qa)))
        End If
    End Function


    ''' <summary>
    ''' Returns along the direction dQ. N is the flow direction: the deviatoric part 3/(2q)*(s - p),
    ''' plus htabar_cur/3 on each normal term. dQ is N multiplied by the elastic moduli, 2G on the
    ''' deviatoric part and K*htabar_cur on the normals. qtrial must be nonzero, and pntrial must be
    ''' the trial mean stress.
    ''' </summary>
    Public Function returnhardening(ByRef strial() As Double, ByRef pntrial As Double, ByRef s() As Double, ByVal htabar_cur As Double) As Boolean
        Dim qtrial As Double = CalcQ(strial)

        Dim dQ(5) As Double
        dQ(0) = 2 * G * 3 / qtrial * (strial(0) - pntrial) / 2 + 3 * K * htabar_cur / 3
        dQ(1) = 2 * G * 3 / qtrial * (strial(1) - pntrial) / 2 + 3 * K * htabar_cur / 3
        dQ(2) = 2 * G * 3 / qtrial * (strial(2) - pntrial) / 2 + 3 * K * htabar_cur / 3
        dQ(3) = 2 * G * 3 / qtrial * (strial(3)) / 2
        dQ(4) = 2 * G * 3 / qtrial * (strial(4)) / 2
        dQ(5) = 2 * G * 3 / qtrial * (strial(5)) / 2

        Dim N(5) As Double

        N(0) = 3 / qtrial * (strial(0) - pntrial) / 2 + htabar_cur / 3
        N(1) = 3 / qtrial * (strial(1) - pntrial) / 2 + htabar_cur / 3
        N(2) = 3 / qtrial * (strial(2) - pntrial) / 2 + htabar_cur / 3

        N(3) = 3 / qtrial * (strial(3)) / 2
        N(4) = 3 / qtrial * (strial(4)) / 2
        N(5) = 3 / qtrial * (strial(5)) / 2

        Dim dl As Double = SmoothSH(strial, pntrial, dQ, N)

        For i = 0 To 5
            s(i) = strial(i) - dl * dQ(i)
        Next
        ' gp grows by dl times the CalcGamma norm of N, so a larger return gives more hardening.
        gptemp = gp + dl * CalcGamma(N)

        Dim ans As Double = yieldingFunction(calcQa((s(0) + s(1) + s(2)) / 3), E50, CalcQ(s), Eur, gptemp)
        If dl < 0 Then

            MsgBox("negative DL.")
        End If
        ' If the returned mean stress passes the apex p = co*ksi/hta, where qa = 0, the stress is
        ' placed on the hydrostatic apex and the hardening increment is discarded.
        If ((s(0) + s(1) + s(2)) / 3) > co * ksi / (hta) Then
            s(0) = co * ksi / (hta)
            s(1) = co * ksi / hta
            s(2) = co * ksi / hta
            s(3) = 0
            s(4) = 0
            s(5) = 0
            gptemp = gp
        End If
        Return True



    End Function
    ''' <summary>
    ''' Newton search, starting at 0 and running at most 101 iterations, for the multiplier nc that
    ''' puts str - nc*b on the yield surface with hardening gp + nc*CalcGamma(dep). The slope is a
    ''' central difference with step 1e-5 that moves stress and hardening together. Convergence
    ''' means |f| &lt; 1e-5 on the unnormalized yield value; on failure a message is shown and 0 is
    ''' returned, which leaves the trial stress in place.
    ''' </summary>
    Public Function SmoothSH(ByRef str() As Double, ByRef ptr As Double, ByRef b() As Double, ByRef dep() As Double) As Double
        Dim dlvec As New List(Of Double)
        Dim errors As New List(Of Double)
        Dim nc As Double = 0
        For i = 0 To 100

            dlvec.Add(nc)
            Dim gpCur As Double = gp + nc * CalcGamma(dep)

            ' ptrA equals the mean of strA only when ptr is the mean of str, which is how
            ' returnhardening calls this.
            Dim ptrA As Double = ptr - (b(0) + b(1) + b(2)) / 3 * nc
            Dim qa As Double = calcQa(ptrA)

            Dim strA(5) As Double
            strA(0) = str(0) - b(0) * nc
            strA(1) = str(1) - b(1) * nc
            strA(2) = str(2) - b(2) * nc
            strA(3) = str(3) - b(3) * nc
            strA(4) = str(4) - b(4) * nc
            strA(5) = str(5) - b(5) * nc
            Dim q As Double = CalcQ(strA)

            Dim deltaDL As Double = 0.00001
            Dim strDMINUSDELTA(5) As Double
            strDMINUSDELTA(0) = str(0) - b(0) * (nc - deltaDL)
            strDMINUSDELTA(1) = str(1) - b(1) * (nc - deltaDL)
            strDMINUSDELTA(2) = str(2) - b(2) * (nc - deltaDL)
            strDMINUSDELTA(3) = str(3) - b(3) * (nc - deltaDL)
            strDMINUSDELTA(4) = str(4) - b(4) * (nc - deltaDL)
            strDMINUSDELTA(5) = str(5) - b(5) * (nc - deltaDL)
            Dim strDplusDELTA(5) As Double
            strDplusDELTA(0) = str(0) - b(0) * (nc + deltaDL)
            strDplusDELTA(1) = str(1) - b(1) * (nc + deltaDL)
            strDplusDELTA(2) = str(2) - b(2) * (nc + deltaDL)
            strDplusDELTA(3) = str(3) - b(3) * (nc + deltaDL)
            strDplusDELTA(4) = str(4) - b(4) * (nc + deltaDL)
            strDplusDELTA(5) = str(5) - b(5) * (nc + deltaDL)

            Dim ptrD As Double = (strDplusDELTA(0) + strDplusDELTA(1) + strDplusDELTA(2)) / 3
            Dim qa2 As Double = calcQa(ptrD)

            Dim ptrD2 As Double = (strDMINUSDELTA(0) + strDMINUSDELTA(1) + strDMINUSDELTA(2)) / 3
            Dim qa2MINUSDELTA As Double = calcQa(ptrD2)
            Dim q2 As Double = CalcQ(strDplusDELTA)
            Dim q2MnusDelta As Double = CalcQ(strDMINUSDELTA)

            Dim gstra2 As Double = yieldingFunction(qa2, E50, q2, Eur, gp + (nc + deltaDL) * CalcGamma(dep))
            Dim gstra2MINUSDelta As Double = yieldingFunction(qa2MINUSDELTA, E50, q2MnusDelta, Eur, gp + (nc - deltaDL) * CalcGamma(dep))

            Dim D2 As Double = (gstra2 - gstra2MINUSDelta) / (2 * deltaDL)
            Dim g1 As Double = yieldingFunction(qa, E50, q, Eur, gpCur)
            errors.Add(g1)
            If Math.Abs(g1) < 0.00001 Then
                Return nc
            End If

            nc -= g1 / D2

        Next
        MsgBox("cannot find solution dl=??!!!! ptr=" + CStr(ptr * hta) + " > cap=" + CStr(-co * ksi))
        Return 0


    End Function
    ''' <summary>
    ''' Strain-like norm used for hardening: sqrt(2/9 times the sum of squared normal differences
    ''' plus 1/3 times the sum of squared shears).
    ''' </summary>
    Public Function CalcGamma(ByRef e() As Double) As Double
        Return (((e(0) - e(1)) ^ 2 + (e(1) - e(2)) ^ 2 + (e(0) - e(2)) ^ 2) * 2 / 9 + 1 / 3 * (e(3) ^ 2 + e(4) ^ 2 + e(5) ^ 2)) ^ 0.5
    End Function
    ''' <summary>
    ''' Von Mises equivalent stress, with shears counted three times. For example, a uniaxial stress
    ''' of -100 gives q = sqrt(0.5*(10000 + 0 + 10000)) = 100.
    ''' </summary>
    Public Function CalcQ(ByRef s() As Double) As Double
        Return (((s(0) - s(1)) ^ 2 + (s(1) - s(2)) ^ 2 + (s(0) - s(2)) ^ 2) / 2 + 3 * (s(3) ^ 2 + s(4) ^ 2 + s(5) ^ 2)) ^ 0.5

    End Function

    ''' <summary>
    ''' Power law in c*cosphi + sinphi*stress, relative to its value at sigmaref. -s1 is floored at
    ''' 0.1*sigmaref, so zero or tensile stress does not drive the modulus to zero. Example: c = 0,
    ''' m = 0.5, sigmaref = 100 and s1 = -400 give a ratio of 4 and E50 = 2*E50ref.
    ''' </summary>
    Public Function CalcE50(ByVal s1 As Double) As Double
        Return E50ref * ((sinphi * Math.Max(-s1, 0.1 * sigmaref) + co * cosphi) / (sinphi * sigmaref + co * cosphi)) ^ m
    End Function
    ''' <summary>
    ''' Same law, applied to the unloading-reloading modulus.
    ''' </summary>
    Public Function CalcEur(ByVal s1 As Double) As Double
        Return Eurref * ((sinphi * Math.Max(-s1, 0.1 * sigmaref) + co * cosphi) / (sinphi * sigmaref + co * cosphi)) ^ m
    End Function

    ''' <summary>
    ''' Failure deviatoric stress at mean stress p. It falls to zero at p = ksi*co/hta and grows as
    ''' p decreases.
    ''' </summary>
    Public Function calcQa(ByRef p As Double) As Double

        Return ksi * co - hta * (p)
    End Function
    ''' <summary>
    ''' Reports the state field when the last stress calculation yielded, and 0 otherwise.
    ''' </summary>
    Public Overrides Function StateLocation()
        If IsYielded Then
            Return state
        Else
            Return 0
        End If
    End Function
    Public Function CopyMat()
        ' The copy takes the current, possibly reduced, strength with its fsCurrent and no stress
        ' or strain state.
        CopyMat = New DruckerPragerHardening(MATid, E50ref, Eurref, m, sigmaref, vur, co, phi, psi, Rf, Kw) With {.fsCurrent = fsCurrent}
    End Function

    ''' <summary>
    ''' Returns the committed stress as a new array in the plane-strain order xx, yy, xy, zz.
    ''' </summary>
    Public Overrides Function getStress()
        Return {stot(0), stot(1), stot(3), stot(2)}
    End Function

    ''' <summary>
    ''' Returns the committed array itself, so any change the caller makes to it changes stot.
    ''' </summary>
    Public Overrides Function getStress3D()
        Return stot
    End Function

    ''' <summary>
    ''' Out-of-plane shears are left at zero for the 3D initialization.
    ''' </summary>
    Public Overrides Sub imposeStressStatePlainStrain(ByRef Sxx As Double, ByRef Syy As Double, ByRef Szz As Double, ByRef Sxy As Double)

        Dim sArr(5) As Double
        sArr(0) = Sxx
        sArr(1) = Syy
        sArr(2) = Szz
        sArr(3) = Sxy

        imposeStressState3D(sArr)


    End Sub
    ''' <summary>
    ''' Initializes the committed state from a given stress. A yielding stress still inside the
    ''' failure line (q - qa &lt; tol) is kept, and gp is back-computed so that the hardening
    ''' surface passes through it; a stress beyond the line goes through returnhardening; any other
    ''' stress is elastic. Example: qa = 100, q = 50, Rf = 0.9, E50 = 10000 and Eur = 30000 give gp
    ''' of about 0.002591, for which yieldingFunction gives RQ = 0.45 and a surface at q = 50.
    ''' </summary>
    Public Shadows Sub imposeStressState3D(ByRef Simp() As Double)
        ' sig refers to the caller's array; when no return is made, stot below becomes that same
        ' array.
        Dim sig() As Double = Simp
        Dim p As Double = (sig(0) + sig(1) + sig(2)) / 3
        Dim qtr As Double = sinphi * CalcQ(sig)

        Dim htadl As Double
        Dim htabaradl As Double
        Dim dl As Double
        htadl = qtr / calcQa((sig(0) + sig(1) + sig(2)) / 3)
        htabaradl = (sinphi - sinpsi) / (1 - sinphi * sinpsi)
        dl = Math.Max(Math.Min(sinpsi, (htadl - htabaradl) / (1 - htadl * htabaradl)), 0)
        Dim htabardl As Double = ((6 * dl) / (3 - dl))

        Dim snA(5) As Double
        If isYieldingHardening(sig, p, gp) And CalcQ(sig) - calcQa(p) < tol Then
            snA = sig
            Dim Ptrentrg As Double
            Dim qRtc As Double
            qRtc = CalcQ(sig)
            Ptrentrg = calcQa(p)
            Dim s1dr As Double = qRtc * Rf

            gptemp = Ptrentrg / 2 / E50 * s1dr / (Ptrentrg - s1dr) - s1dr / Eur

            IsYielded = True
            yieldingFunction(calcQa(p), E50, CalcQ(sig), Eur, gptemp)


        ElseIf isYieldingHardening(sig, p, gp) Then
            returnhardening(sig, p, snA, htabardl)
            IsYielded = True
        Else
            snA = sig
            IsYielded = False
        End If
        Dim sp(2) As Double
        Dim eigproj(2, 1) As Double

        Dim repeateigen As Boolean
        spec2D(snA(0), snA(1), snA(3), sp, eigproj, repeateigen)
        sp(2) = snA(2)

        Dim ii As Integer
        Dim jj As Integer
        Dim mm As Integer
        Dim s1tr As Double
        Dim s2tr As Double
        Dim s3tr As Double
        findPrincCoordinates(ii, jj, mm, s1tr, s2tr, s3tr, sp)

        If UseS1dependency Then
            pftemp = s1tr
        Else
            pftemp = (snA(0) + snA(1) + snA(2)) / 3
        End If
        ' Unlike CalculationSn3D, this commits stress, gp, pf and the moduli immediately, with no
        ' update() call; strains are left unchanged.
        stot = snA
        gp = gptemp
        SexcessPore = SexcessPoreTemp
        pf = pftemp
        pc = pctemp


        E50 = CalcE50(pf)
        Eur = CalcEur(pf)
        G = Eur / 2 / (1 + vur)
        K = Eur / 3 / (1 - 2 * vur)


    End Sub


    ''' <summary>
    ''' Scales c and tan(phi) by fsCurrent/FS. Example: c = 30 and phi = 30 degrees at fsCurrent = 1
    ''' with FS = 1.5 give c = 20 and tan(phi) = 0.385; a later call with FS = 2 gives c = 20*1.5/2
    ''' = 15. psi is unchanged, and the moduli keep their values until the next update.
    ''' </summary>
    Public Overrides Sub changeMaterialsStrength(ByRef FS As Double)

        co = co * fsCurrent / FS
        phi = Math.Atan(Math.Tan(phi) * fsCurrent / FS)
        sinphi = Math.Sin(phi)
        cosphi = Math.Cos(phi)
        sinpsi = Math.Sin(psi)
        hta = 3 * Math.Tan(phi) / (9 + 12 * Math.Tan(phi) ^ 2) ^ 0.5 * Math.Sqrt(3)
        ksi = 3 / (9 + 12 * Math.Tan(phi) ^ 2) ^ 0.5 * Math.Sqrt(3)
        htaBar = 3 * Math.Tan(psi) / (9 + 12 * Math.Tan(psi) ^ 2) ^ 0.5 * Math.Sqrt(3)
        fsCurrent = FS

    End Sub


    ''' <summary>
    ''' Finds the index of the largest value (ii) and of the smallest (jj), with later indices
    ''' winning ties, and sets mm to the remaining index. Example: sp = (-50, -10, -80) gives ii =
    ''' 1, jj = 2, mm = 0 and s2tr = -50. If all three are equal, ii and jj are both 2 and mm
    ''' becomes 1.
    ''' </summary>
    Public Sub findPrincCoordinates(ByRef ii As Integer, ByRef jj As Integer, ByRef mm As Integer, ByRef s1tr As Double, ByRef s2tr As Double, ByRef s3tr As Double, ByRef sp() As Double)

        mm = 0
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
        If ii <> 1 And jj <> 1 Then mm = 1
        If ii <> 2 And jj <> 2 Then mm = 2
        s2tr = sp(mm)
    End Sub
    ''' <summary>
    ''' Computes the eigenvalues of the symmetric 2x2 block, larger first. When their relative gap
    ''' is below 1e-5, including an all-zero block, the projections come from MathNet's symmetric
    ''' eigen decomposition. Otherwise they come from E_i = (S - lambda_j*I)/(lambda_i - lambda_j),
    ''' because sp(i) + lam0 equals lambda_i - lambda_j. Each column holds the xx, yy and xy entries
    ''' of one projection.
    ''' </summary>
    Public Sub spec2D(ByVal sx As Double, ByVal sy As Double, ByVal sxy As Double, ByRef sp() As Double, ByRef eigproj(,) As Double, ByRef repeat As Boolean)

        Dim trMatr As Double = sx + sy
        Dim lam0 As Double
        Dim rad As Double = Math.Sqrt((sx - sy) ^ 2 + 4 * sxy ^ 2)

        sp(0) = 0.5 * (trMatr + rad)
        sp(1) = 0.5 * (trMatr - rad)

        Dim diference = sp(0) - sp(1)
        Dim maxs As Double = Math.Max(Math.Abs(sp(0)), Math.Abs(sp(1)))

        If maxs <> 0 Then diference /= maxs

        If diference < 0.00001 Then

            repeat = True
            Dim matrix As DenseMatrix = New DenseMatrix(2, 2)
            matrix(0, 0) = sx
            matrix(0, 1) = sxy
            matrix(1, 0) = sxy
            matrix(1, 1) = sy
            Dim evd = matrix.Evd(MathNet.Numerics.LinearAlgebra.Symmetricity.Symmetric)
            Dim evec = evd.EigenVectors
            eigproj(0, 0) = (evec(0, 0)) ^ 2
            eigproj(1, 0) = (evec(1, 0)) ^ 2
            eigproj(2, 0) = (evec(0, 0) * evec(1, 0))
            eigproj(0, 1) = (evec(0, 1)) ^ 2
            eigproj(1, 1) = (evec(1, 1)) ^ 2
            eigproj(2, 1) = (evec(0, 1) * evec(1, 1))

        Else
            repeat = False
            For i = 0 To 1
                lam0 = (sp(i) - trMatr)
                Dim det As Double = 1 / (sp(i) + lam0)

                eigproj(0, i) = det * (sx + lam0)
                eigproj(1, i) = det * (sy + lam0)
                eigproj(2, i) = det * sxy
            Next
        End If

    End Sub
End Class
