Imports MathNet.Numerics.LinearAlgebra.Double

''' <summary>
''' Stress integration with a Lode-dependent hardening shear surface, an ultimate surface q = qa and
''' an elliptic cap, with tension positive. Six-component vectors are ordered xx, yy, zz, xy, yz,
''' zx. Step results live in the temp fields until update() commits them, and the moduli, G and K
''' follow pf.
''' </summary>
Public Class SmoothSoilHardening
    Inherits constitutiveLawOpt


    ' Definition for Constitutive law name:
    '
    Public ModelType As String = "SmoothHardening"
    ''' <summary>
    ''' When True, the shear surface is fixed at q = qa and gp has no effect on yielding.
    ''' </summary>
    Dim UseAsMc As Boolean = False

    ' ############################################################################  
    'Soil Parameters 
    Dim vur, E50ref, Eurref, Eoedref, Hcapref As Double ' Reference Modulus Eref
    ''' <summary>
    ''' At a compressive stress equal to sigmaref, each modulus equals its reference value.
    ''' </summary>
    Dim sigmaref As Double = 100.0 ' Reference stress ,for modulus
    Dim UseS1dependency As Boolean = True
    Dim m As Double ' exponent for sresses/strains
    Dim Rf As Double = 0.9  ' faillure ratio Qf/Qa
    Dim co, psi, phi As Double  ' cohesion ,  friction angle soil, angle of dilation
    Dim TensionCUTOFF As Boolean = True
    Dim Pt As Double = 0.0      ' Maximum allowed isotropic tension = Pt
    ' variable stored
    Dim G, K As Double
    Dim tol As Double = 0.00000001
    Dim tolcap As Double = 0.00001
    Dim sinphi, cosphi, sinpsi As Double
    Public hta, ksi As Double
    Dim ksi_paper, hta_paper As Double
    ''' <summary>
    ''' failtype is compared against failtype_MC and failtype_NatsuokaNakai, so the FailType
    ''' argument must be 0 or 1.
    ''' </summary>
    Dim failtype As Integer = 0


    'FAILTYPES ----------------------------- DO NOT CHANGE THESE VALUES

    Dim failtype_MC As Integer = 0
    Dim failtype_NatsuokaNakai As Integer = 1


    Dim KOnc As Double
    Dim Mcap As Double
    Dim H_cap As Double
    Dim x_cap As Double
    Dim fs As Double = 1.0
    Dim state As Integer


    ' Stress Strain state variables
    Dim etot(5) As Double
    Dim stot(5) As Double
    Dim pf As Double    ' memory variable  stored for coarsing purposes
    Dim gp As Double
    ''' <summary>
    ''' This places the cap far on the compressive side. pctemp starts at the same value, so an
    ''' update() before any step keeps it.
    ''' </summary>
    Dim pc As Double = -10000000
    Dim Eur, E50 As Double

    ' temporary variables stored for updating
    Dim etotTemp(5) As Double
    Dim stotTemp(5) As Double

    Dim pftemp As Double
    Dim gptemp As Double
    Dim pctemp As Double = -10000000

    Public Function getetot()
        Return etot.Clone
    End Function
    ' constructor
    Public Sub New(ByVal MATid, ByVal E50ref, ByVal Eoedref, ByVal Eurref, ByVal m, ByVal sref, ByVal vur, ByVal co, ByVal phi, ByVal psi, ByVal Rf, ByVal Kw, ByVal FailType, ByVal useasMC)
        Me.Kw = Kw
        Me.MATid = MATid
        Me.failtype = FailType
        Me.co = co
        Me.m = m
        Me.E50ref = E50ref
        Me.Eurref = Eurref
        Me.Eoedref = Eoedref
        Me.vur = vur
        Me.psi = psi
        Me.phi = phi
        Me.sigmaref = sref
        Me.Rf = Rf
        sinphi = Math.Sin(phi)
        cosphi = Math.Cos(phi)
        sinpsi = Math.Sin(psi)
        ' For 0 to 90 degrees, ksi_paper lies in [0, 1], as the Acos in calcThetaCapital needs.
        ' phi = 30 degrees gives 0.747, and hta_paper 0.555.
        ksi_paper = sinphi * (9 - sinphi ^ 2) / ((3 + sinphi ^ 2) ^ 1.5)
        hta_paper = 2 * sinphi / Math.Sqrt(3 + sinphi ^ 2)

        ' For phi = 30 degrees, KOnc = 0.5.
        KOnc = 1 - sinphi
        Dim beta As Double = Eoedref / 3 / (1 - 2 * vur)
        Dim gamma As Double = (Eurref / Eoedref * KOnc / (1.0 + 2 * KOnc)) / (1 - 2 * vur)
        Hcapref = beta / (gamma - 1)

        Dim alfa As Object = Eurref / 3 / (1 - 2 * vur)
        Hcapref = (beta * alfa / (alfa - beta)) * 4 / 3


        Mcap = 1.0
        x_cap = 1.0
        Dim thetalode As Double = calcThetaLode(stot)
        UpdateHtaKsi(thetalode)
        ' stot is all zero here, so pf = 0 and every modulus starts at the 0.1*sigmaref floor. The
        ' Lode angle above is 0 for the same reason.
        E50 = CalcE50(0.0)
        Eur = CalcEur(0.0)
        H_cap = CalcHcap(0.0)
        ' Example with Eur = 30000 and vur = 0.2: G = 12500 and K = 16667. vur must stay below
        ' 0.5, or K becomes infinite.
        G = Eur / 2 / (1 + vur)
        K = Eur / 3 / (1 - 2 * vur)
        Me.UseAsMc = useasMC
    End Sub


    ''' <summary>
    ''' Only the strength constants and hta/ksi change here. Stress, gp, moduli and Hcapref are left
    ''' as they are.
    ''' </summary>
    Public Overrides Sub ModifyStrengthOnlyVals(ByVal cN As Double, ByVal phiN As Double, ByVal psiN As Double)
        co = cN
        psi = psiN
        phi = phiN

        sinphi = Math.Sin(phi)
        cosphi = Math.Cos(phi)
        sinpsi = Math.Sin(psi)
        ksi_paper = sinphi * (9 - sinphi ^ 2) / ((3 + sinphi ^ 2) ^ 1.5)
        hta_paper = 2 * sinphi / Math.Sqrt(3 + sinphi ^ 2)
        Dim thetalode As Double = calcThetaLode(stot)
        UpdateHtaKsi(thetalode)
    End Sub

    Public Overrides Sub CalculationSnPlaneStrain(ByRef de() As Double, ByRef Sn() As Double)
        ' this subroutine calculates the stress increment and updates the stress tensor
        ' for plane strain

        ' using small hencky's strain
        ' therefore :
        ' de= incremental Strain Tensor
        ' DSe= incremental stress tensor
        Dim Sn3(5) As Double
        Dim de3(5) As Double

        ' The plane-strain stress is ordered xx, yy, xy, zz and the strain xx, yy, xy. The zz
        ' strain is held at zero.
        Sn3(0) = Sn(0) : Sn3(1) = Sn(1)
        Sn3(2) = Sn(3) : Sn3(3) = Sn(2) : Sn3(4) = 0.0 : Sn3(5) = 0.0
        de3(0) = de(0) : de3(1) = de(1)
        de3(2) = 0.0 : de3(3) = de(2)
        de3(4) = 0.0 : de3(5) = 0.0
        CalculationSn3D(de3, Sn3)

        Sn = {Sn3(0), Sn3(1), Sn3(3), Sn3(2)}
    End Sub

    ''' <summary>
    ''' This depends only on G and K, which update() refreshes from pf.
    ''' </summary>
    Public Overrides Sub CalculationDnPlaneStrainElastic(ByRef Dn(,) As Double)
        'This subroutine calculates the elasto-plastic matrix for plane-strain

        For i = 0 To 2
            For j = 0 To 2
                Dn(i, j) = 2.0 * G * ConstantValues.DEVPRJ(i, j) + K * ConstantValues.SOPID(i) * ConstantValues.SOPID(j)
            Next
        Next
    End Sub
    Public Overrides Sub CalculationDnPlaneStrain(ByRef Dn(,) As Double)
        'This subroutine calculates the elasto-plastic matrix for plane-strain

        For i = 0 To 2
            For j = 0 To 2
                Dn(i, j) = 2.0 * G * ConstantValues.DEVPRJ(i, j) + K * ConstantValues.SOPID(i) * ConstantValues.SOPID(j)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Every call starts from the committed stot, so de is the whole increment since the last
    ''' update(), not an iteration correction. Results go only to Sn and the temp fields, and
    ''' update() commits them.
    ''' </summary>
    Public Overrides Sub CalculationSn3D(ByRef de() As Double, ByRef Sn() As Double)

        ' This subroutine integrates the constitutive equations for the elasto-plastic cases
        Dim evol As Double = de(0) + de(1) + de(2)
        Dim dedev(5), strial(5) As Double

        'compute dev increments
        dedev(0) = de(0) - evol / 3
        dedev(1) = de(1) - evol / 3
        dedev(2) = de(2) - evol / 3
        ' Engineering shear strains come in, and halving gives tensor components, so 2*G*dedev(3)
        ' is G times the engineering strain.
        dedev(3) = de(3) / 2
        dedev(4) = de(4) / 2
        dedev(5) = de(5) / 2
        'compute trail state
        strial(0) = stot(0) + 2 * G * dedev(0) + K * evol
        strial(1) = stot(1) + 2 * G * dedev(1) + K * evol
        strial(2) = stot(2) + 2 * G * dedev(2) + K * evol
        strial(3) = stot(3) + 2 * G * dedev(3)
        strial(4) = stot(4) + 2 * G * dedev(4)
        strial(5) = stot(5) + 2 * G * dedev(5)

        '           'check yielding with q smoothing 

        Dim ptrial As Double = (strial(0) + strial(1) + strial(2)) / 3
        ' thetav, and with it hardMult, comes from the committed stot, so the dilatancy multiplier
        ' stays fixed through the return.
        Dim qtrial As Double = Me.sinphi * CalcQ(stot)


        Dim qatrial As Double = calcQa((stot(0) + stot(1) + stot(2)) / 3)
        Dim thetav As Double
        ' At the apex (qa = 0: zero stress with no cohesion) nothing is mobilised; 0/0 made the
        ' dilatancy NaN, the return failed, and the point fell back to zero stress under any shear.
        If qatrial <> 0 Then thetav = qtrial / qatrial
        Dim sin_psil As Double
        Dim sin_thetac As Double
        sin_psil = (sinphi - sinpsi) / (1.0 - sinphi * sinpsi)
        ' sin_thetac is clamped to [0, sinpsi], so hardMult runs from 0 to 6*sinpsi/(3 - sinpsi).
        ' With psi = 0 the return gives no plastic volume change.
        sin_thetac = Math.Max(Math.Min(sinpsi, (thetav - sin_psil) / (1.0 - thetav * sin_psil)), 0)
        Dim hardMult As Double
        hardMult = 6.0 * sin_thetac / (3.0 - sin_thetac)    ' multiplied with H prime to get hprima

        'part 1 : from 3D strial to the yield surface  (stot1 state)
        Dim stot1(5) As Double

        ' Return and updtate function for Hardening or Ultimate yield surface
        If isYieldingHardening(strial, ptrial, gp) Then
            'calculate stot1 from trial and return mapping
            Me.IsYielded = True
            returnhardening(strial, ptrial, stot1, hardMult) ' state 3 or 1

            If isYieldingCap(stot1, CalcP(stot1), pc) Then
                returnCapV1(strial, ptrial, stot1)
                If isYieldingHardening(stot1, CalcP(stot1), gp) Then
                    'stot1 is insde cap as well

                    returnCap_shearV1(strial, ptrial, stot1, hardMult)

                End If
            End If

        Else

            'calculate stot state from the strial (if a solution on the cap would be given ,this answer might be wrong - Normaly with Yield Func Q,p for pt1 this only occurs on the cornor)
            If isYieldingCap(strial, ptrial, pc) Then
                returnCapV1(strial, ptrial, stot1)
                Me.IsYielded = True
            Else
                'we are inside YF with Q(stot)<QC but ptrial<pc 
                ' set stot1 = to strial only due to numerical issues??? 
                stot1 = strial
                Me.IsYielded = False
            End If
        End If

        Dim p1prime(2), eigproj1(2, 1) As Double
        Dim repeat As Boolean

        spec2D(stot1(0), stot1(1), stot1(3), p1prime, eigproj1, repeat)
        p1prime(2) = stot1(2)       ' 2nd principal stress 
        Dim si, sj, sm As Integer  ' principal coordinates 
        Dim s1tr, s2tr, s3tr As Double
        findPrincCoordinates(si, sj, sm, s1tr, s2tr, s3tr, p1prime)
        ' pf holds the algebraically largest principal stress, which is the least compressive one
        ' with tension positive, and it drives the moduli set in update(). Only xx, yy, xy and zz
        ' enter; s(4) and s(5) are not used.
        If UseS1dependency Then
            pftemp = s1tr
        Else
            pftemp = (s1tr + s2tr + s3tr) / 3
        End If
        Sn(0) = stot1(0) : Sn(1) = stot1(1) : Sn(2) = stot1(2)
        Sn(3) = stot1(3) : Sn(4) = stot1(4) : Sn(5) = stot1(5)
        stotTemp(0) = Sn(0) : stotTemp(1) = Sn(1) : stotTemp(2) = Sn(2) : stotTemp(3) = Sn(3) : stotTemp(4) = Sn(4) : stotTemp(5) = Sn(5)

        ' Shear entries of etot are stored as halves of the engineering increments, that is, as
        ' tensor strains.
        etotTemp(0) = Me.etot(0) + de(0)
        etotTemp(1) = Me.etot(1) + de(1)
        etotTemp(2) = Me.etot(2) + de(2)
        etotTemp(3) = Me.etot(3) + de(3) / 2
        etotTemp(4) = Me.etot(4) + de(4) / 2
        etotTemp(5) = Me.etot(5) + de(5) / 2
    End Sub

    Public Overrides Sub CalculationDn3Delastic(ByRef Dn(,) As Double)
        ' Elastic Stiffness parameters that are used 
        Dim Modulus As Double
        ' With Eur = 30000 and vur = 0.2, Modulus = 41667. That gives 33333 on the diagonal, 8333
        ' off it, and 12500 = G on the shear terms, which therefore act on engineering shear
        ' strains.
        Modulus = Eur / (1 + vur) / (1 - 2 * vur)

        Dn(0, 0) = (1 - vur) * Modulus
        Dn(1, 1) = (1 - vur) * Modulus
        Dn(2, 2) = (1 - vur) * Modulus
        Dn(0, 1) = (vur) * Modulus
        Dn(1, 0) = (vur) * Modulus
        Dn(0, 2) = (vur) * Modulus
        Dn(2, 0) = (vur) * Modulus
        Dn(1, 2) = (vur) * Modulus
        Dn(2, 1) = (vur) * Modulus
        Dn(3, 3) = (1 - 2 * vur) / 2 * Modulus
        Dn(4, 4) = (1 - 2 * vur) / 2 * Modulus
        Dn(5, 5) = (1 - 2 * vur) / 2 * Modulus
    End Sub
    Public Overrides Sub CalculationDn3D(ByRef Dn(,) As Double)
        ' Elastic Stiffness parameters that are used 
        Dim Modulus As Double
        Modulus = Eur / (1 + vur) / (1 - 2 * vur)

        Dn(0, 0) = (1 - vur) * Modulus
        Dn(1, 1) = (1 - vur) * Modulus
        Dn(2, 2) = (1 - vur) * Modulus
        Dn(0, 1) = (vur) * Modulus
        Dn(1, 0) = (vur) * Modulus
        Dn(0, 2) = (vur) * Modulus
        Dn(2, 0) = (vur) * Modulus
        Dn(1, 2) = (vur) * Modulus
        Dn(2, 1) = (vur) * Modulus
        Dn(3, 3) = (1 - 2 * vur) / 2 * Modulus
        Dn(4, 4) = (1 - 2 * vur) / 2 * Modulus
        Dn(5, 5) = (1 - 2 * vur) / 2 * Modulus
    End Sub

    Public Overrides Sub CalculationSnPrinc(ByRef de() As Double, ByRef Sn() As Double)
        Dim Sn3(5) As Double
        Dim de3(5) As Double

        Sn3(0) = Sn(0) : Sn3(1) = Sn(1)
        Sn3(2) = Sn(2) : Sn3(3) = 0.0 : Sn3(4) = 0.0 : Sn3(5) = 0.0
        de3(0) = de(0) : de3(1) = de(1)
        de3(2) = de(2) : de3(3) = 0.0
        de3(4) = 0.0 : de3(5) = 0.0
        CalculationSn3D(de3, Sn3)

        ' The caller's variables receive new three-element arrays of principal values. The arrays
        ' passed in are left as they were.
        Sn = {Sn3(0), Sn3(1), Sn3(2)}
        de = {de3(0), de3(1), de3(2)}
    End Sub
    Public Overrides Sub CalculationDnPrinc(ByRef Dn(,) As Double)
        ' Elastic Stiffness parameters that are used 

        ' Major Prin ncipal direction
        Dim dd1 As Double = (1 - vur) / (1 + vur) / (1 - 2 * vur) * Eur
        Dim dd2 As Double = (vur) / (1 + vur) / (1 - 2 * vur) * Eur
        Dim xd As Double = 1.0

        For i = 0 To 2

            For j = 0 To 2
                If i = j Then Dn(i, j) = dd1 / xd Else Dn(i, j) = dd2 / xd

            Next
        Next


    End Sub

    ''' <summary>
    ''' pf must be copied before the moduli are recomputed from it, and Eur must be set before G and
    ''' K.
    ''' </summary>
    Public Overrides Sub update()
        For i = 0 To 5
            etot(i) = etotTemp(i)
        Next
        For i = 0 To 5
            stot(i) = stotTemp(i)

        Next
        gp = gptemp
        pc = pctemp
        SexcessPore = SexcessPoreTemp
        pf = pftemp

        E50 = CalcE50(pf)
        Eur = CalcEur(pf)
        H_cap = CalcHcap(pf)
        UpdateHtaKsi(calcThetaLode(stot))
        G = Eur / 2 / (1 + vur)
        K = Eur / 3 / (1 - 2 * vur)
    End Sub

    ''' <summary>
    ''' This writes sixteen values, each after a space: 6 strains, 6 stresses, gp, pc, SexcessPore
    ''' and pf. Writing and reading both convert through the current culture, so both sides need the
    ''' same number format.
    ''' </summary>
    Public Overrides Function getstressStrainState()
        Dim ss As String = ""
        For i = 0 To 5

            ss = ss & " " & etot(i)
        Next
        For i = 0 To 5

            ss = ss & " " & stot(i)
        Next
        ss = ss & " " & gp
        ss = ss & " " & pc
        ss = ss & " " & SexcessPore
        ss = ss & " " & pf
        Return ss
    End Function

    Public Overrides Sub overwritestressStrainState(ByRef words() As String, ByRef z As Integer)

        ' make sure you get the correct index in words
        Dim z1 As Integer
        ' input procedure
        z1 = 16 * z + 1
        ' Values are read in the order getstressStrainState writes them. Each is also copied into
        ' its temp, so an update() without a new step keeps the restored state.
        For i = 0 To 5
            etot(i) = words(z1)
            etotTemp(i) = etot(i)
            z1 += 1
        Next
        For i = 0 To 5
            stot(i) = words(z1)
            stotTemp(i) = stot(i)
            z1 += 1
        Next
        gp = words(z1)
        gptemp = gp
        z1 += 1
        pc = words(z1)
        pctemp = pc
        z1 += 1
        SexcessPore = words(z1)
        SexcessPoreTemp = SexcessPore
        z1 += 1
        pf = words(z1)
        pftemp = pf
        z1 += 1

        ' state variables
        UpdateHtaKsi(calcThetaLode(stot))
        ' hta and ksi follow the restored stress, and the moduli follow the restored pf.
        E50 = CalcE50(pf)
        Eur = CalcEur(pf)
        H_cap = CalcHcap(pf)
        G = Eur / 2 / (1 + vur)
        K = Eur / 3 / (1 - 2 * vur)

    End Sub

    Public Function isYieldingHardening(ByVal s() As Double, ByRef p As Double, ByVal gpn As Double) As Boolean

        Dim q As Double = CalcQ(s)
        Dim qa As Double = calcQa(p)
        Dim f As Double = yieldingFunction(qa, E50, q, Eur, gpn)

        'divide by cohesion c ,so that excess is directly related to cohesion.
        If co <> 0 Then
            ' Dividing by |co| makes tol relative to cohesion. With co = 0 the value is compared
            ' in stress units.
            f /= Math.Abs(co)
        End If
        If f > tol Then Return True Else Return False


    End Function

    ''' <summary>
    ''' Hardening function f = q - RQ*qa/Rf. It reaches the ultimate line q = qa when RQ is clamped
    ''' at Rf.
    ''' </summary>
    Public Function yieldingFunction(ByVal qa As Double, ByVal E50 As Double, ByVal q As Double, ByRef Eur As Double, ByVal gp As Double)
        ' yield
        Dim RQ As Double
        ' Past the apex qa is negative, so q - qa > 0 for every q and the stress always counts as
        ' yielding.
        If qa < 0.0 Then
            Return q - qa
        Else
            Dim E50dE50U As Double = (Eur / 2 / E50)
            ' RQ is the positive root of RQ^2 + a*RQ - c = 0, with a = Eur/(2*E50) - 1 + gp*Eur/qa
            ' and c = gp*Eur/qa, clamped to [0, Rf]. With gp = 0 and Eur > 2*E50, RQ is 0, so the
            ' first shear load yields at once. Example with Eur = 3*E50 and gp*Eur/qa = 0.01: a =
            ' 0.51 and RQ = 0.5*(sqrt(0.3001) - 0.51) = 0.0189.
            RQ = Math.Min(Rf, Math.Max(0, 0.5 * Math.Sqrt((E50dE50U - 1 + (gp * Eur / qa)) ^ 2 + (4 * gp * Eur / qa)) - 0.5 * (E50dE50U - 1 + (gp * Eur / qa))))

            If UseAsMc Then RQ = Rf

            ' yield =q-qa =0 
            Return q - RQ * qa / Rf
        End If
    End Function

    Public Function calcRQ(ByVal qa As Double, ByVal E50 As Double, ByVal q As Double, ByRef Eur As Double, ByVal gp As Double)
        ' yield
        Dim RQ As Double

        If qa < 0.0 Then
            Return 0
        Else
            Dim E50dE50U As Double = (Eur / 2 / E50)
            RQ = Math.Min(Rf, Math.Max(0, 0.5 * Math.Sqrt((E50dE50U - 1 + (gp * Eur / qa)) ^ 2 + (4 * gp * Eur / qa)) - 0.5 * (E50dE50U - 1 + (gp * Eur / qa))))

        End If

        ' yield =q-qa =0 
        Return RQ
    End Function
    ''' <summary>
    ''' Returns the trial stress to the hardening surface along the elastic image of the flow
    ''' direction, and sets gptemp, pctemp and state. htabar_cur is the dilatancy multiplier from
    ''' the caller.
    ''' </summary>
    Function returnhardening(ByRef strial() As Double, ByRef pntrial As Double, ByRef s() As Double, ByVal htabar_cur As Double) As Boolean
        ' This function is used to return to the Hardening yield surface

        ' calculate Stress update value  and strain increment.

        ' gep is the elastic increment laso
        Dim qtrial As Double = CalcQ(strial)


        ' When LodeTerm is considered New Hardening vector is Vhard
        Dim Vgep(5) As Double
        Dim Vhard(5) As Double

        ' Normal to yield surface
        Vgep(0) = 2 * G * 3 / qtrial * (strial(0) - pntrial) / 2 + 3 * K * htabar_cur / 3
        Vgep(1) = 2 * G * 3 / qtrial * (strial(1) - pntrial) / 2 + 3 * K * htabar_cur / 3
        Vgep(2) = 2 * G * 3 / qtrial * (strial(2) - pntrial) / 2 + 3 * K * htabar_cur / 3
        Vgep(3) = 2 * G * 3 / qtrial * (strial(3)) / 2
        Vgep(4) = 2 * G * 3 / qtrial * (strial(4)) / 2
        Vgep(5) = 2 * G * 3 / qtrial * (strial(5)) / 2

        ' Direction of hardening
        Vhard(0) = (3 / qtrial) * (strial(0) - pntrial) / 2 + htabar_cur / 3
        Vhard(1) = (3 / qtrial) * (strial(1) - pntrial) / 2 + htabar_cur / 3
        Vhard(2) = (3 / qtrial) * (strial(2) - pntrial) / 2 + htabar_cur / 3
        Vhard(3) = (3 / qtrial) * (strial(3)) / 2
        Vhard(4) = (3 / qtrial) * (strial(4)) / 2
        Vhard(5) = (3 / qtrial) * (strial(5)) / 2


        ' Using Newton Rapton to find DLambda parameter
        Dim DLambda As Double
        '  Value of Dlambdot - Non_linear iterations for the stress update and search for D_lambda
        DLambda = SmoothSH(strial, pntrial, Vgep, Vhard)

        ' useing Normal :Vgep
        For i = 0 To 5
            s(i) = strial(i) - DLambda * Vgep(i)

        Next
        ' Only differences of the normal components enter CalcGamma, so the htabar_cur/3 dilatancy
        ' term drops out. For a triaxial deviator Vhard is (1, -0.5, -0.5) plus that term,
        ' CalcGamma gives 1, and gp grows by exactly DLambda.
        Me.gptemp = gp + DLambda * CalcGamma(Vhard)
        ' A shear return leaves the cap where it was.
        Me.pctemp = Me.pc

        'YIELDING FUNCTION Hardening DEV STRESSES AND MEAN PRESSURE
        Dim pms As Double
        ' In the test below, calcRQ's Math.Min returns Rf itself when the root is clamped, so the
        ' exact comparison detects a stress on the ultimate surface (state 1). Otherwise state 3
        ' marks the hardening surface.
        pms = CalcP(s)
        'calc p
        If calcRQ(calcQa(pms), E50, CalcQ(s), Eur, gptemp) = Rf Then
            state = 1
        Else
            state = 3
        End If
        ' A negative DLambda includes the -0.0001 that SmoothSH returns when Newton does not
        ' converge. Either that, or a mean stress beyond the apex p = co*ksi/hta, puts the stress
        ' on the apex, hydrostatic and without shear. In that case gp and pc are left unchanged
        ' for this step.
        If DLambda < 0 Or (s(0) + s(1) + s(2)) / 3 > co * ksi / hta Then
            state = 1
            s(0) = co * ksi / hta : s(1) = co * ksi / hta : s(2) = co * ksi / hta : s(3) = 0.0 : s(4) = 0.0 : s(5) = 0.0
            pctemp = Me.pc
            gptemp = Me.gp
        End If
        Return True
    End Function
    ''' <summary>
    ''' Newton iteration on dl so that the hardening function is zero at str - dl*b, with gp
    ''' advanced by dl*CalcGamma(dep). The derivative is a central difference with step 1e-8.
    ''' Convergence is |f| &lt; 1e-5 in stress units, not scaled by cohesion as in
    ''' isYieldingHardening. After 101 steps it returns -0.0001.
    ''' </summary>
    Public Function SmoothSH(ByRef str() As Double, ByRef ptr As Double, ByRef b() As Double, ByRef dep() As Double) As Double
        Dim lista As New List(Of Double)
        Dim listf As New List(Of Double)

        Dim dl As Double = 0
        For i = 0 To 100
            lista.Add(dl)
            Dim gptemp_ As Double = gp + dl * CalcGamma(dep)
            Dim qa, q As Double
            Dim stemp(5) As Double

            Dim p As Double = ptr - (b(0) + b(1) + b(2)) / 3 * dl
            qa = calcQa(p)

            stemp(0) = str(0) - b(0) * dl
            stemp(1) = str(1) - b(1) * dl
            stemp(2) = str(2) - b(2) * dl
            stemp(3) = str(3) - b(3) * dl
            stemp(4) = str(4) - b(4) * dl
            stemp(5) = str(5) - b(5) * dl

            q = CalcQ(stemp)


            Dim hh As Double = 0.00000001

            Dim stempl(5) As Double
            stempl(0) = str(0) - b(0) * (dl - hh)
            stempl(1) = str(1) - b(1) * (dl - hh)
            stempl(2) = str(2) - b(2) * (dl - hh)
            stempl(3) = str(3) - b(3) * (dl - hh)
            stempl(4) = str(4) - b(4) * (dl - hh)
            stempl(5) = str(5) - b(5) * (dl - hh)

            Dim stempr(5) As Double
            stempr(0) = str(0) - b(0) * (dl + hh)
            stempr(1) = str(1) - b(1) * (dl + hh)
            stempr(2) = str(2) - b(2) * (dl + hh)
            stempr(3) = str(3) - b(3) * (dl + hh)
            stempr(4) = str(4) - b(4) * (dl + hh)
            stempr(5) = str(5) - b(5) * (dl + hh)


            p = ((stempr(0) + stempr(1) + stempr(2)) / 3)
            Dim f2 As Double = yieldingFunction(calcQa(p), E50, CalcQ(stempr), Eur, gp + (dl + hh) * CalcGamma(dep))
            p = ((stempl(0) + stempl(1) + stempl(2)) / 3)
            Dim f1 As Double = yieldingFunction(calcQa(p), E50, CalcQ(stempl), Eur, gp + (dl - hh) * CalcGamma(dep))
            Dim df As Double = (f2 - f1) / (2 * hh)

            Dim f As Double = yieldingFunction(qa, E50, q, Eur, gptemp_)
            listf.Add(f)
            If Math.Abs(f) < 0.00001 Then
                Return dl
            End If
            ' If df is zero while f is not, the step becomes infinite.
            dl -= f / df

        Next
        Return -0.0001
    End Function

    Public Function CalcGamma(ByRef e() As Double) As Double
        ' Equivalent shear measure of a strain-like vector with tensor shear terms. For (1, -0.5,
        ' -0.5, 0, 0, 0) it gives sqrt(4.5*2/9) = 1.
        Return Math.Sqrt((((e(0) - e(1)) ^ 2 + (e(1) - e(2)) ^ 2 + (e(0) - e(2)) ^ 2) * 2 / 9 + 1 / 3 * ((e(3)) ^ 2 + (e(4)) ^ 2 + (e(5)) ^ 2)))
    End Function
    Public Function CalcEvol(ByRef e() As Double) As Double
        ' e = resulting strain increment
        ' g = plastic strain increment 
        Return e(0) + e(1) + e(2)
    End Function
    Public Function CalcP(ByRef s() As Double) As Double
        ' p= current mean pressure (undrained or drained)
        'p = 1 / 3 (s1+s2+s3)
        Return (s(0) + s(1) + s(2)) / 3
    End Function
    Public Function CalcQ(ByRef s() As Double) As Double
        ' Von Mises q with tensor shear components. s = (-100, 0, 0, 0, 0, 0) gives 100, and s(3)
        ' = 10 alone gives 17.3.
        Return Math.Sqrt(((s(0) - s(1)) ^ 2 + (s(1) - s(2)) ^ 2 + (s(0) - s(2)) ^ 2) / 2 + 3 * (s(3) ^ 2 + s(4) ^ 2 + s(5) ^ 2))
    End Function

    Public Function CalcE50(ByVal s1 As Double) As Double


        Dim tmp As Double
        ' Stiffness scales as ((c*cos(phi) + sin(phi)*sigma)/(c*cos(phi) + sin(phi)*sigmaref))^m,
        ' where sigma = -s1 is the compressive stress (tension is positive), floored at
        ' 0.1*sigmaref. Example with c = 0, sigmaref = 100 and m = 0.5: s1 = -50 gives
        ' 0.707*E50ref, while s1 = 0 or +20 hits the floor and gives 0.316*E50ref.
        tmp = (sinphi * Math.Max(-s1, 0.1 * sigmaref) + co * cosphi) / (sinphi * sigmaref + co * cosphi)

        Return E50ref * tmp ^ m
    End Function
    Public Function CalcHcap(ByVal s1 As Double) As Double
        Dim tmp As Double
        tmp = (sinphi * Math.Max(-s1, 0.1 * sigmaref) + co * cosphi) / (sinphi * sigmaref + co * cosphi)

        Return Hcapref * tmp ^ m
    End Function
    Public Function CalcEur(ByVal s1 As Double) As Double

        Dim tmp As Double
        tmp = (sinphi * Math.Max(-s1, 0.1 * sigmaref) + co * cosphi) / (sinphi * sigmaref + co * cosphi)

        Return Eurref * tmp ^ m
    End Function

    Public Function calcQa(ByRef p As Double) As Double
        ' qa is linear in p. With tension positive it grows as p becomes more compressive and is
        ' zero at the apex p = ksi*co/hta.
        Return ksi * co - hta * p
    End Function


    'Cap Yield Surface
    Public Function isYieldingCap(ByVal s() As Double, ByRef p As Double, ByVal pcn As Double) As Boolean
        Return False

    End Function


    Function returnCapV1(ByRef strial() As Double, ByRef pntrial As Double, ByRef s() As Double) As Boolean

        ' gep is the elastic increment laso
        ' Called only if , Ptrial>PC ,or PC< QTrial<Qa QA>0.
        ' POsibility to be in the tie angle on the cap , or inside cap with a very small posetive p(inside qa<0)

        ' DL_cap'= D_lambda_b  +3/(2*(Mcap^2)*(1+6*G*Dl_cap/Mcap^2))*GepB
        ' Lode dependency is considered here , even though the derivation for LodeAngle,Theta ignores
        Dim sdevtrial(5) As Double

        sdevtrial(0) = strial(0) - pntrial
        sdevtrial(1) = strial(1) - pntrial
        sdevtrial(2) = strial(2) - pntrial
        sdevtrial(3) = strial(3)
        sdevtrial(4) = strial(4)
        sdevtrial(5) = strial(5)

        Dim Dl_cap As Double
        '   Value of Dlambdot - Non_linear iterations for the stress update and search for D_lambda
        Dl_cap = SmoothCapV1(strial, sdevtrial, pntrial)   ' Non smooth cap

        If Dl_cap < 0 Then
            MsgBox("Dlcap=" & Dl_cap)
        End If

        ' Update 
        Dim y As Double
        y = pntrial / (1 + 2 * K * Dl_cap)
        For i = 0 To 5
            s(i) = sdevtrial(i) / (1 + 6 * G * Dl_cap / (Mcap ^ 2))
        Next

        s(0) = s(0) + y
        s(1) = s(1) + y
        s(2) = s(2) + y

        ' Update the cap radius for smoothing Function
        Me.pctemp = Me.pc + Dl_cap * H_cap * 2 * Math.Abs(CalcP(s))
        Me.gptemp = Me.gp
        Dim fleft As Double = yieldingFunctionCap(CalcQ(s), CalcP(s), Me.pctemp)
        If isYieldingCap(s, CalcP(s), Me.pctemp) > tolcap Then
            MsgBox("fcap tol :" & yieldingFunctionCap(CalcQ(s), CalcP(s), Me.pctemp))
        End If
        Me.state = 4
        Return True

    End Function
    Public Function SmoothCapV1(ByRef str() As Double, ByRef sdevtr() As Double, ByRef ptr As Double) As Double
        Dim lista As New List(Of Double)
        Dim listf As New List(Of Double)

        Dim dl As Double = 0
        For i = 0 To 100

            lista.Add(dl)

            Dim py As Double = ptr / (1 + 2 * K * dl)
            Dim pc1 As Double = pc + dl * H_cap * 2 * Math.Abs(py)

            Dim denum As Double = 1 + 6 * G * dl / Mcap ^ 2

            Dim s_1(5) As Double

            s_1(0) = sdevtr(0) / denum + py
            s_1(1) = sdevtr(1) / denum + py
            s_1(2) = sdevtr(2) / denum + py
            s_1(3) = sdevtr(3) / denum
            s_1(4) = sdevtr(4) / denum
            s_1(5) = sdevtr(5) / denum

            Dim q As Double = CalcQ(s_1)

            'get current state
            Dim f As Double = yieldingFunctionCap(q, py, pc1)
            listf.Add(f)
            ' newton rapshon iteration
            Dim hh As Double = 0.000000000001
            Dim s_1l(5) As Double
            Dim s_1r(5) As Double

            Dim pyl As Double
            Dim pyr As Double

            pyl = ptr / (1 + 2 * K * (dl - hh))
            pyr = ptr / (1 + 2 * K * (dl + hh))

            Dim denuml As Double = 1 + 6 * G * (dl - hh) / Mcap ^ 2
            Dim denumr As Double = 1 + 6 * G * (dl + hh) / Mcap ^ 2

            s_1l(0) = sdevtr(0) / denuml + pyl
            s_1l(1) = sdevtr(1) / denuml + pyl
            s_1l(2) = sdevtr(2) / denuml + pyl
            s_1l(3) = sdevtr(3) / denuml
            s_1l(4) = sdevtr(4) / denuml
            s_1l(5) = sdevtr(5) / denuml

            s_1r(0) = sdevtr(0) / denumr + pyr
            s_1r(1) = sdevtr(1) / denumr + pyr
            s_1r(2) = sdevtr(2) / denumr + pyr
            s_1r(3) = sdevtr(3) / denumr
            s_1r(4) = sdevtr(4) / denumr
            s_1r(5) = sdevtr(5) / denumr


            Dim pc1l As Double = pc + (dl - hh) * H_cap * 2 * Math.Abs(pyl)
            Dim pc1r As Double = pc + (dl + hh) * H_cap * 2 * Math.Abs(pyr)

            Dim fdl_ml, fdl_pl As Double

            fdl_pl = yieldingFunctionCap(CalcQ(s_1r), CalcP(s_1r), pc1r)
            fdl_ml = yieldingFunctionCap(CalcQ(s_1l), CalcP(s_1l), pc1l)

            Dim dfdl As Double = (fdl_pl - fdl_ml) / (2 * hh)

            If Math.Abs(f) < tolcap Then
                Return dl
            End If
            dl = dl - f / dfdl
        Next

        MsgBox("failed on cap")

        Return 0.0  ' Default Answer
    End Function


    Function returnCapV2(ByRef strial() As Double, ByRef pntrial As Double, ByRef s() As Double)    ' gep is the elastic increment laso
        Dim qtrial As Double = CalcQ(strial)

        Dim sn_b(5) As Double
        Dim sn_e(5) As Double
        ' State 1 CAP  pT>PC    (Return 1 CAp)  state=3
        sn_b(0) = strial(0)
        sn_b(1) = strial(1)    ' this is actually the current total stress p and Q values inside the equations!.
        sn_b(2) = strial(2)
        sn_b(3) = strial(3)
        sn_b(4) = strial(4)
        sn_b(5) = strial(5)

        sn_e(0) = (strial(0) - pntrial) / 2 / G + pntrial / 3 / K
        sn_e(1) = (strial(1) - pntrial) / 2 / G + pntrial / 3 / K
        sn_e(2) = (strial(2) - pntrial) / 2 / G + pntrial / 3 / K
        sn_e(3) = strial(3) / 2 / G
        sn_e(4) = strial(4) / 2 / G
        sn_e(5) = strial(5) / 2 / G

        Dim DLambda As Double
        '   Value of Dlambdot - Non_linear iterations for the stress update and search for D_lambda
        DLambda = SmoothCapV2(strial, pntrial, sn_e, sn_b)

        ' Update 
        For i = 0 To 5
            s(i) = strial(i) - DLambda * sn_b(i)
        Next
        Me.gptemp = Me.gp

        Me.pctemp = Me.pc + Me.H_cap * DLambda * CalcEvol(sn_e)

        Dim fleft As Double = yieldingFunctionCap(CalcQ(s), CalcP(s), Me.pctemp)
        If isYieldingCap(s, CalcP(s), Me.pctemp) > tolcap Then
            MsgBox("fcap tol :" & yieldingFunctionCap(CalcQ(s), CalcP(s), Me.pctemp))
        End If
        Me.state = 4

        Return True
    End Function
    Public Function SmoothCapV2(ByRef str() As Double, ByRef ptr As Double, ByRef dep() As Double, ByRef b() As Double) As Double
        Dim lista As New List(Of Double)
        Dim listf As New List(Of Double)

        Dim dl As Double = 0
        For i = 0 To 100

            lista.Add(dl)
            Dim pc1 As Double = pc + H_cap * dl * CalcEvol(dep)
            Dim stemp(5) As Double
            stemp(0) = str(0) - b(0) * dl
            stemp(1) = str(1) - b(1) * dl
            stemp(2) = str(2) - b(2) * dl
            stemp(3) = str(3) - b(3) * dl
            stemp(4) = str(4) - b(4) * dl
            stemp(5) = str(5) - b(5) * dl

            Dim q As Double = CalcQ(stemp)

            Dim p As Double = CalcP(stemp)
            Dim f As Double = yieldingFunctionCap(q, p, pc1)

            ' newton rapshon iteration
            Dim hh As Double = 0.0000000001

            Dim stempl(5) As Double
            stempl(0) = str(0) - b(0) * (dl - hh)
            stempl(1) = str(1) - b(1) * (dl - hh)
            stempl(2) = str(2) - b(2) * (dl - hh)
            stempl(3) = str(3) - b(3) * (dl - hh)
            stempl(4) = str(4) - b(4) * (dl - hh)
            stempl(5) = str(5) - b(5) * (dl - hh)

            Dim stempr(5) As Double
            stempr(0) = str(0) - b(0) * (dl + hh)
            stempr(1) = str(1) - b(1) * (dl + hh)
            stempr(2) = str(2) - b(2) * (dl + hh)
            stempr(3) = str(3) - b(3) * (dl + hh)
            stempr(4) = str(4) - b(4) * (dl + hh)
            stempr(5) = str(5) - b(5) * (dl + hh)

            Dim f2 As Double = yieldingFunctionCap(CalcQ(stempr), CalcP(stempr), pc + H_cap * (dl + hh) * CalcEvol(dep))
            Dim f1 As Double = yieldingFunctionCap(CalcQ(stempl), CalcP(stempl), pc + H_cap * (dl - hh) * CalcEvol(dep))
            Dim df As Double = (f2 - f1) / (2 * hh)

            listf.Add(f)
            If Math.Abs(f) < tolcap Then
                Return dl
            End If

            dl -= f / df
        Next
        Return -0.0001
    End Function

    Public Function yieldingFunctionCap(ByVal q As Double, ByVal p As Double, ByVal pcn As Double)

        ' Ellipse in p-q through p = pc. With Mcap = 1, p = -60, q = 80 and pc = -100 give exactly
        ' 0.
        Return (p ^ 2 + (q ^ 2 / (Mcap ^ 2)) - pcn ^ 2)
    End Function

    '''''''' Return in shear 1 cap too ''''''''''''
    Function returnCap_shearV1(ByRef strial() As Double, ByRef pntrial As Double, ByRef s() As Double, ByRef htabar_cur As Double) As Boolean
        ' This function is used to return to the Hardening yield surface  strial( state on cap)

        ' calculate Stress update value  and strain increment.

        ' gep is the elastic increment laso

        Dim sdevtrial(5), qtrial As Double
        sdevtrial(0) = strial(0) - pntrial
        sdevtrial(1) = strial(1) - pntrial
        sdevtrial(2) = strial(2) - pntrial
        sdevtrial(3) = strial(3)
        sdevtrial(4) = strial(4)
        sdevtrial(5) = strial(5)

        qtrial = CalcQ(strial)

        ' When LodeTerm is considered New Hardening vector is Vhard
        Dim Vgep_s(5), Vhard_s(5) As Double
        Dim divn As Double
        ' Normal to Hardening Yield surface
        Vgep_s(0) = 2 * G * 3 / qtrial * (strial(0) - pntrial) / 2
        Vgep_s(1) = 2 * G * 3 / qtrial * (strial(1) - pntrial) / 2
        Vgep_s(2) = 2 * G * 3 / qtrial * (strial(2) - pntrial) / 2
        Vgep_s(3) = 2 * G * 3 / qtrial * (strial(3)) / 2
        Vgep_s(4) = 2 * G * 3 / qtrial * (strial(4)) / 2
        Vgep_s(5) = 2 * G * 3 / qtrial * (strial(5)) / 2
        divn = 3 * K * htabar_cur / 3
        ' Direction of hardening in Hardening Function  derivatives
        Vhard_s(0) = (3 / qtrial) * (strial(0) - pntrial) / 2
        Vhard_s(1) = (3 / qtrial) * (strial(1) - pntrial) / 2
        Vhard_s(2) = (3 / qtrial) * (strial(2) - pntrial) / 2
        Vhard_s(3) = (3 / qtrial) * (strial(3)) / 2
        Vhard_s(4) = (3 / qtrial) * (strial(4)) / 2
        Vhard_s(5) = (3 / qtrial) * (strial(5)) / 2

        Dim Dl_shear, Dl_cap, hta_Dl_shear_b1, p_tot_b1 As Double
        Dim nocap As Boolean
        ' The Double result converts to Boolean: -1 (converged) becomes True, and 0 (after 101
        ' steps) becomes False, which sends the stress to the apex below.
        nocap = SmoothCap_shearV1(strial, pntrial, Vgep_s, Vhard_s, Dl_shear, Dl_cap)

        If Dl_shear < 0 Or Dl_cap < 0 Then
            MsgBox("Dlshear=" & Dl_shear & "Dlcap=" & Dl_cap)
        End If

        hta_Dl_shear_b1 = divn * Dl_shear

        p_tot_b1 = (pntrial - hta_Dl_shear_b1) / (1 + 2 * K * Dl_cap)  ' new
        'calculating StotB
        For i = 0 To 5
            s(i) = sdevtrial(i) / (1 + 6 * G * Dl_cap / Mcap ^ 2)
        Next
        s(0) = s(0) + p_tot_b1
        s(1) = s(1) + p_tot_b1
        s(2) = s(2) + p_tot_b1
        ' Return on shear Then
        If Dl_shear < 0 Or Not nocap Or (s(0) + s(1) + s(2)) / 3 > co * ksi / hta Then

            s(0) = co * ksi / hta : s(1) = co * ksi / hta : s(2) = co * ksi / hta : s(3) = 0.0 : s(4) = 0.0 : s(5) = 0.0
            pctemp = Me.pc
            gptemp = Me.gp
            If isYieldingCap(s, CalcP(s), pc) Then pctemp = -co * ksi / hta

        End If
        ' Update the variable return in the next state
        Return True

    End Function

    Public Function SmoothCap_shearV2(ByRef str() As Double, ByRef ptr As Double, ByRef bs() As Double, ByRef bc() As Double, ByRef depShear() As Double, ByRef depCap() As Double, ByRef DLshear As Double, ByRef DLcap As Double) As Double
        Dim lista As New List(Of Double)
        Dim listf As New List(Of Double)

        Dim f1_f, f1_g, f2_f, f2_g As Double

        ' Return mapping in Cap and Shear As elastic now (DlShear, Dlcap) ,only then can not the smooth elastic value be found
        ' , however this could be assumed, EQ 4.128 and next page for Non - Smooth
        ' Get it to work on shear Smooth and then move on with the Cap
        ' Match Eq with modenumb

        Dim hh As Double = 0.00000001

        For i = 0 To 100
            ' Work out the current stress ,maybe use: str instead of scur_Str_Step
            Dim stemp(5) As Double
            stemp(0) = str(0) - bc(0) * DLcap - bs(0) * DLshear
            stemp(1) = str(1) - bc(1) * DLcap - bs(1) * DLshear
            stemp(2) = str(2) - bc(2) * DLcap - bs(2) * DLshear
            stemp(3) = str(3) - bc(3) * DLcap - bs(3) * DLshear
            stemp(4) = str(4) - bc(4) * DLcap - bs(4) * DLshear
            stemp(5) = str(5) - bc(5) * DLcap - bs(5) * DLshear

            Dim q As Double = CalcQ(stemp)
            Dim p As Double = CalcP(stemp)

            ' 40
            Dim qa As Double = calcQa(p)
            ' 21  ,maybe use :ptr instead of ptr_Step
            Dim pc1 As Double = pc + H_cap * (DLcap * CalcEvol(depCap) + DLshear * CalcEvol(depShear))

            ' 39
            Dim gptemp_ As Double = gp + (DLshear * CalcGamma(depShear) + DLcap * CalcGamma(depCap))
            ' perturbed values
            Dim stempl(5), stempr(5) As Double
            stempl(0) = str(0) - bc(0) * DLcap - bs(0) * (DLshear - hh)
            stempl(1) = str(1) - bc(1) * DLcap - bs(1) * (DLshear - hh)
            stempl(2) = str(2) - bc(2) * DLcap - bs(2) * (DLshear - hh)
            stempl(3) = str(3) - bc(3) * DLcap - bs(3) * (DLshear - hh)
            stempl(4) = str(4) - bc(4) * DLcap - bs(4) * (DLshear - hh)
            stempl(5) = str(5) - bc(5) * DLcap - bs(5) * (DLshear - hh)

            stempr(0) = str(0) - bc(0) * DLcap - bs(0) * (DLshear + hh)
            stempr(1) = str(1) - bc(1) * DLcap - bs(1) * (DLshear + hh)
            stempr(2) = str(2) - bc(2) * DLcap - bs(2) * (DLshear + hh)
            stempr(3) = str(3) - bc(3) * DLcap - bs(3) * (DLshear + hh)
            stempr(4) = str(4) - bc(4) * DLcap - bs(4) * (DLshear + hh)
            stempr(5) = str(5) - bc(5) * DLcap - bs(5) * (DLshear + hh)

            'In calculating the jacobian ,take into account that s (2nd order tensor) and q (dependent variables)
            ' are also both functions of DLshear parameter that is being changed.

            Dim f2_fc As Double = yieldingFunctionCap(CalcQ(stempr), CalcP(stempr), pc + H_cap * (DLcap * CalcEvol(depCap) + (DLshear + hh) * CalcEvol(depShear)))
            Dim f1_fc As Double = yieldingFunctionCap(CalcQ(stempl), CalcP(stempl), pc + H_cap * (DLcap * CalcEvol(depCap) + (DLshear - hh) * CalcEvol(depShear)))

            Dim f2_ff As Double = yieldingFunction(calcQa(CalcP(stempr)), E50, CalcQ(stempr), Eur, gp + ((DLshear + hh) * CalcGamma(depShear) + DLcap * CalcGamma(depCap)))
            Dim f1_ff As Double = yieldingFunction(calcQa(CalcP(stempl)), E50, CalcQ(stempl), Eur, gp + ((DLshear - hh) * CalcGamma(depShear) + DLcap * CalcGamma(depCap)))
            f1_f = (f2_ff - f1_ff) / (2 * hh)
            f1_g = (f2_fc - f1_fc) / (2 * hh)

            stempl(0) = str(0) - bc(0) * (DLcap - hh) - bs(0) * DLshear
            stempl(1) = str(1) - bc(1) * (DLcap - hh) - bs(1) * DLshear
            stempl(2) = str(2) - bc(2) * (DLcap - hh) - bs(2) * DLshear
            stempl(3) = str(3) - bc(3) * (DLcap - hh) - bs(3) * DLshear
            stempl(4) = str(4) - bc(4) * (DLcap - hh) - bs(4) * DLshear
            stempl(5) = str(5) - bc(5) * (DLcap - hh) - bs(5) * DLshear

            stempr(0) = str(0) - bc(0) * (DLcap + hh) - bs(0) * DLshear
            stempr(1) = str(1) - bc(1) * (DLcap + hh) - bs(1) * DLshear
            stempr(2) = str(2) - bc(2) * (DLcap + hh) - bs(2) * DLshear
            stempr(3) = str(3) - bc(3) * (DLcap + hh) - bs(3) * DLshear
            stempr(4) = str(4) - bc(4) * (DLcap + hh) - bs(4) * DLshear
            stempr(5) = str(5) - bc(5) * (DLcap + hh) - bs(5) * DLshear

            f2_fc = yieldingFunctionCap(CalcQ(stempr), CalcP(stempr), pc + H_cap * ((DLcap + hh) * CalcEvol(depCap) + DLshear * CalcGamma(depShear)))
            f1_fc = yieldingFunctionCap(CalcQ(stempl), CalcP(stempl), pc + H_cap * ((DLcap - hh) * CalcEvol(depCap) + DLshear * CalcGamma(depShear)))

            f2_ff = yieldingFunction(calcQa(CalcP(stempr)), E50, CalcQ(stempr), Eur, gp + DLshear * CalcGamma(depShear) + (DLcap + hh) * CalcGamma(depCap))
            f1_ff = yieldingFunction(calcQa(CalcP(stempl)), E50, CalcQ(stempl), Eur, gp + DLshear * CalcGamma(depShear) + (DLcap - hh) * CalcGamma(depCap))

            f2_f = (f2_ff - f1_ff) / (2 * hh)
            f2_g = (f2_fc - f1_fc) / (2 * hh)

            Dim f_f As Double = yieldingFunction(qa, E50, q, Eur, gptemp_)
            Dim f_g As Double = yieldingFunctionCap(q, p, pc1)

            lista.Add(f_f)
            listf.Add(f_g)


            If Math.Abs(f_f) < 0.00001 And Math.Abs(f_g) < 0.00001 Then
                Return -1
            End If
            Dim temp As Double = 1 / (f1_f * f2_g - f2_f * f1_g)
            If (f1_f * f2_g - f2_f * f1_g) = 0 Then
                MsgBox("shear-cap combined return issue.")
            End If
            DLshear = DLshear - (f_f * temp * f2_g - f_g * temp * f2_f)
            DLcap = DLcap - (-f_f * temp * f1_g + f_g * temp * f1_f)
        Next
        MsgBox("incorect ?")
        Return 0.0
    End Function

    Public Function SmoothCap_shearV1(ByRef str() As Double, ByRef ptr As Double, ByRef bs() As Double, ByRef depShear() As Double, ByRef DLs As Double, ByRef DLc As Double) As Double
        Dim lista As New List(Of Double)
        Dim listf As New List(Of Double)

        Dim f1_f, f1_g, f2_f, f2_g As Double


        Dim hh As Double = 0.0000000001

        ' The ByRef multipliers always start from zero, whatever the caller passed.
        DLc = 0.0 : DLs = 0.0
        ' Calc pshear bar and devshear bar
        Dim pbarshear As Double = (bs(0) + bs(1) + bs(2)) / 3
        Dim sdevbarshear(5) As Double
        sdevbarshear(0) = bs(0) - pbarshear
        sdevbarshear(1) = bs(1) - pbarshear
        sdevbarshear(2) = bs(2) - pbarshear
        sdevbarshear(3) = bs(3)
        sdevbarshear(4) = bs(4)
        sdevbarshear(5) = bs(5)
        Dim sdevtr(5) As Double
        sdevtr(0) = str(0) - ptr
        sdevtr(1) = str(1) - ptr
        sdevtr(2) = str(2) - ptr
        sdevtr(3) = str(3)
        sdevtr(4) = str(4)
        sdevtr(5) = str(5)

        For i = 0 To 100

            ' Work out the current stress 
            ' 77 
            Dim ptot As Double = (ptr - DLs * pbarshear) / (1 + 2 * K * DLc)
            Dim Denum As Double = (1 + 6 * G * DLc / (Mcap ^ 2))

            Dim stemp(5) As Double
            stemp(0) = (sdevtr(0) - DLs * sdevbarshear(0)) / Denum + ptot
            stemp(1) = (sdevtr(1) - DLs * sdevbarshear(1)) / Denum + ptot
            stemp(2) = (sdevtr(2) - DLs * sdevbarshear(2)) / Denum + ptot
            stemp(3) = (sdevtr(3) - DLs * sdevbarshear(3)) / Denum
            stemp(4) = (sdevtr(4) - DLs * sdevbarshear(4)) / Denum
            stemp(5) = (sdevtr(5) - DLs * sdevbarshear(5)) / Denum

            Dim q As Double = CalcQ(stemp)
            Dim qa As Double = calcQa(ptot)
            Dim pc1 As Double = pc + H_cap * (DLs * CalcEvol(depShear) + 2 * ptot)
            Dim gptemp_ As Double = gp + (DLs * CalcGamma(depShear) + DLc * 3 / (Mcap ^ 2) * CalcGamma(sdevtr))

            ' perutbed values
            Dim ptotl, ptotr As Double
            ptotl = (ptr - (DLs - hh) * pbarshear) / (1 + 2 * K * DLc)
            ptotr = (ptr - (DLs + hh) * pbarshear) / (1 + 2 * K * DLc)
            Dim stempl(5), stempr(5) As Double
            stempl(0) = (sdevtr(0) - (DLs - hh) * sdevbarshear(0)) / Denum + ptotl
            stempl(1) = (sdevtr(1) - (DLs - hh) * sdevbarshear(1)) / Denum + ptotl
            stempl(2) = (sdevtr(2) - (DLs - hh) * sdevbarshear(2)) / Denum + ptotl
            stempl(3) = (sdevtr(3) - (DLs - hh) * sdevbarshear(3)) / Denum
            stempl(4) = (sdevtr(4) - (DLs - hh) * sdevbarshear(4)) / Denum
            stempl(5) = (sdevtr(5) - (DLs - hh) * sdevbarshear(5)) / Denum

            stempr(0) = (sdevtr(0) - (DLs + hh) * sdevbarshear(0)) / Denum + ptotr
            stempr(1) = (sdevtr(1) - (DLs + hh) * sdevbarshear(1)) / Denum + ptotr
            stempr(2) = (sdevtr(2) - (DLs + hh) * sdevbarshear(2)) / Denum + ptotr
            stempr(3) = (sdevtr(3) - (DLs + hh) * sdevbarshear(3)) / Denum
            stempr(4) = (sdevtr(4) - (DLs + hh) * sdevbarshear(4)) / Denum
            stempr(5) = (sdevtr(5) - (DLs + hh) * sdevbarshear(5)) / Denum

            Dim pc1l, pc1r As Double
            pc1l = pc + H_cap * ((DLs - hh) * CalcEvol(depShear) + 2 * ptotl)
            pc1r = pc + H_cap * ((DLs + hh) * CalcEvol(depShear) + 2 * ptotr)

            Dim gptemp_l, gptemp_r As Double
            gptemp_l = gp + ((DLs - hh) * CalcGamma(depShear) + DLc * 3 / (Mcap ^ 2) * CalcGamma(sdevtr))
            gptemp_r = gp + ((DLs + hh) * CalcGamma(depShear) + DLc * 3 / (Mcap ^ 2) * CalcGamma(sdevtr))

            Dim f2_fc As Double = yieldingFunctionCap(CalcQ(stempr), CalcP(stempr), pc1r)
            Dim f1_fc As Double = yieldingFunctionCap(CalcQ(stempl), CalcP(stempl), pc1l)

            ' Note for the cap part we use the CapFunction here

            Dim f2_ff As Double = yieldingFunction(calcQa(CalcP(stempr)), E50, CalcQ(stempr), Eur, gptemp_r)
            Dim f1_ff As Double = yieldingFunction(calcQa(CalcP(stempl)), E50, CalcQ(stempl), Eur, gptemp_l)
            f1_f = (f2_ff - f1_ff) / (2 * hh)
            f1_g = (f2_fc - f1_fc) / (2 * hh)

            ptotl = (ptr - DLs * pbarshear) / (1 + 2 * K * (DLc - hh))
            ptotr = (ptr - DLs * pbarshear) / (1 + 2 * K * (DLc + hh))
            Denum = 1 + 6 * G * (DLc - hh) / Mcap ^ 2
            Dim Denum_p As Double = 1 + 6 * G * (DLc + hh) / Mcap ^ 2
            stempl(0) = (sdevtr(0) - DLs * sdevbarshear(0)) / Denum + ptotl
            stempl(1) = (sdevtr(1) - DLs * sdevbarshear(1)) / Denum + ptotl
            stempl(2) = (sdevtr(2) - DLs * sdevbarshear(2)) / Denum + ptotl
            stempl(3) = (sdevtr(3) - DLs * sdevbarshear(3)) / Denum
            stempl(4) = (sdevtr(4) - DLs * sdevbarshear(4)) / Denum
            stempl(5) = (sdevtr(5) - DLs * sdevbarshear(5)) / Denum
            stempr(0) = (sdevtr(0) - DLs * sdevbarshear(0)) / Denum_p + ptotr
            stempr(1) = (sdevtr(1) - DLs * sdevbarshear(1)) / Denum_p + ptotr
            stempr(2) = (sdevtr(2) - DLs * sdevbarshear(2)) / Denum_p + ptotr
            stempr(3) = (sdevtr(3) - DLs * sdevbarshear(3)) / Denum_p
            stempr(4) = (sdevtr(4) - DLs * sdevbarshear(4)) / Denum_p
            stempr(5) = (sdevtr(5) - DLs * sdevbarshear(5)) / Denum_p

            pc1l = pc + H_cap * ((DLs) * CalcEvol(depShear) + 2 * ptotl)
            pc1r = pc + H_cap * ((DLs) * CalcEvol(depShear) + 2 * ptotr)
            gptemp_l = gp + ((DLs) * CalcGamma(depShear) + (DLc - hh) * 3 / (Mcap ^ 2) * CalcGamma(sdevtr))
            gptemp_r = gp + ((DLs) * CalcGamma(depShear) + (DLc + hh) * 3 / (Mcap ^ 2) * CalcGamma(sdevtr))

            Dim f2_gc As Double = yieldingFunctionCap(CalcQ(stempr), CalcP(stempr), pc1r)
            Dim f1_gc As Double = yieldingFunctionCap(CalcQ(stempl), CalcP(stempl), pc1l)

            ' Note for the cap part we use the CapFunction here

            Dim f2_gf As Double = yieldingFunction(calcQa(CalcP(stempr)), E50, CalcQ(stempr), Eur, gptemp_r)
            Dim f1_gf As Double = yieldingFunction(calcQa(CalcP(stempl)), E50, CalcQ(stempl), Eur, gptemp_l)
            f2_f = (f2_gf - f1_gf) / (2 * hh)
            f2_g = (f2_gc - f1_gc) / (2 * hh)


            Dim f_f As Double = yieldingFunction(qa, E50, q, Eur, gptemp_)
            Dim f_g As Double = yieldingFunctionCap(q, ptot, pc1)


            If Math.Abs(f_f) < 0.00001 And Math.Abs(f_g) < tolcap Then
                Return -1
            End If

            Dim temp As Double = 1 / (f1_f * f2_g - f2_f * f1_g)
            If (f1_f * f2_g - f2_f * f1_g) = 0 Then
                MsgBox("shear-cap combined return issue.")
            End If
            DLs = DLs - (f_f * temp * f2_g - f_g * temp * f2_f)
            DLc = DLc - (-f_f * temp * f1_g + f_g * temp * f1_f)

        Next
        Return 0.0
    End Function

    ''' <summary>
    ''' States are 0 elastic, 1 ultimate surface or apex, 3 hardening surface and 4 cap.
    ''' </summary>
    Public Overrides Function StateLocation()
        If Me.IsYielded Then
            Return Me.state
        Else
            Return 0
        End If
    End Function

    'definition of the yield function in p-q space
    Public Overrides Function DistanceToFailure()
        Dim q, p, qa As Double
        q = CalcQ(stot)
        p = CalcP(stot)
        qa = calcQa(p)
        ' At the apex qa = 0 and 1 is returned. A ratio of 1 means q has reached qa.
        If qa = 0 Then Return 1
        Return Math.Abs(q) / Math.Abs(qa)
    End Function
    ' Types (used MOGI PARAMETER)
    Public Overrides Function LodeAngle()
        Return calcThetaLode(Me.stot)
    End Function

    'method to copy this materials
    Public Function CopyMat()
        ' The copy gets the current co and phi, which may already be reduced, but none of the
        ' stress or hardening state.
        Return New SmoothSoilHardening(MATid, E50ref, Eoedref, Eurref, m, sigmaref, vur, co, phi, psi, Rf, Kw, failtype, UseAsMc) With {.fs = fs}
    End Function
#Region "PROPERTIES"


    Public Overrides Function getStress()
        ' Same xx, yy, xy, zz order as the plane-strain input.
        Return {stot(0), stot(1), stot(3), stot(2)}
    End Function
    Public Overrides Function getStress3D()
        ' Returns the internal array itself, so writing to it changes the material state. getetot
        ' returns a clone instead.
        Return stot
    End Function
#End Region

    Public Overrides Sub imposeStressStatePlainStrain(ByRef Sxx As Double, ByRef Syy As Double, ByRef Szz As Double, ByRef Sxy As Double)
        ' Out-of-plane shears are set to zero.
        imposeStressState3D({Sxx, Syy, Szz, Sxy, 0, 0})
    End Sub


    Public Overrides Sub imposeStressState3D(ByRef Simp() As Double)
        ' Simp is the stress to be Imposed
        Dim stress As Double()
        stress = Simp

        Dim p As Double = ((stress(0) + stress(1) + stress(2)) / 3)
        Dim q1 As Double = Me.sinphi * CalcQ(stress)

        Dim qa As Double = calcQa((stress(0) + stress(1) + stress(2)) / 3)
        Dim thetav As Double
        thetav = q1 / qa
        Dim sin_psil As Double
        Dim sin_thetac As Double
        sin_psil = (sinphi - sinpsi) / (1.0 - sinphi * sinpsi)
        sin_thetac = Math.Max(Math.Min(sinpsi, (thetav - sin_psil) / (1.0 - thetav * sin_psil)), 0)
        Dim hardMult As Double
        hardMult = 6.0 * sin_thetac / (3.0 - sin_thetac)    ' multiplied with H prime to get hprima

        'part 1 : from 3D strial to the yield surface  (stot1 state)
        Dim stot1(5) As Double

        ' If the stress is insde cap only do a return to the tie of cap
        If Me.isYieldingHardening(stress, p, Me.gp) And CalcQ(stress) - calcQa(p) < tol Then
            ' stot1 is inside cap and outside yield hardening
            stot1 = stress
            Dim qmod As Double = CalcQ(stress) * Me.Rf
            ' This inverts the mobilised-ratio relation in yieldingFunction for RQ = q*Rf/qa, so
            ' the hardening surface passes exactly through the imposed stress. Solving RQ^2 +
            ' (Eur/(2*E50) - 1 + gp*Eur/qa)*RQ - gp*Eur/qa = 0 for gp gives gp = qa/(2*E50)*RQ/(1
            ' - RQ) - qa*RQ/Eur. It needs qmod < qa, which holds here when Rf < 1, since q < qa +
            ' tol.
            Me.gptemp = calcQa(p) / 2 / E50 * qmod / (calcQa(p) - qmod) - qmod / Eur
            ' The cap pressure is set 5% beyond the ellipse through the stress and only moves
            ' further into compression. With Mcap = 1, q = 0 and p = -100, the candidate is -105,
            ' but an existing pc of -1e7 stays.
            Me.pctemp = Math.Min(Me.pc, 1.05 * -(Math.Sqrt((CalcQ(stot1) ^ 2) / (Mcap ^ 2) + (CalcP(stot1) ^ 2))))
            Me.IsYielded = True

            'isyielding Function shifts pc because of cap ,so return positive P.

        ElseIf Me.isYieldingHardening(stress, p, Me.gp) Then  'we are outside Yield surface hardening

            'calculate stot1 from trial and return mapping
            'strial is just the same size vector as stot in this procedure

            returnhardening(stress, p, stot1, hardMult) ' state 3 or 1
            Me.pctemp = Math.Min(Me.pc, 1.05 * -(Math.Sqrt((CalcQ(stot1) ^ 2) / (Mcap ^ 2) + (CalcP(stot1) ^ 2))))
            Me.IsYielded = True
        Else

            'calculate stot state from the strial (if a solution on the cap would be given ,this answer might be wrong)
            stot1 = stress
            Me.IsYielded = False
        End If

        Dim p1prime(2), eigproj1(2, 1) As Double
        Dim repeat As Boolean
        ' get the principal values and vectors for plane stress
        spec2D(stot1(0), stot1(1), stot1(3), p1prime, eigproj1, repeat)
        p1prime(2) = stot1(2)       ' 2nd principal stress 
        Dim si As Integer
        Dim sj As Integer
        Dim sm As Integer    ' principal coordinates 
        Dim s1tr, s2tr, s3tr As Double
        findPrincCoordinates(si, sj, sm, s1tr, s2tr, s3tr, p1prime)
        If UseS1dependency Then
            pftemp = s1tr
        Else
            pftemp = (stot1(0) + stot1(1) + stot1(2)) / 3
        End If
        ' In the first and last branches stot1 is the same array as stress, so stot then shares
        ' the caller's Simp array.
        Me.stot = stot1
        Me.gp = gptemp
        Me.SexcessPore = SexcessPoreTemp
        Me.pf = pftemp
        Me.pc = pctemp
        Me.E50 = CalcE50(pf)
        Me.Eur = CalcEur(pf)
        Me.H_cap = CalcHcap(pf)
        UpdateHtaKsi(calcThetaLode(stot))
        G = Eur / 2 / (1 + vur)
        K = Eur / 3 / (1 - 2 * vur)
    End Sub

    Public Overrides Sub changeMaterialsStrength(ByRef FS As Double)
        ' The previous factor is multiplied back first, so each call divides the original strength
        ' by the new FS. For example, c = 10 at fs = 1 becomes 6.667 at FS = 1.5, and then 5 at FS
        ' = 2, the same as 10/2. psi is not reduced.
        Me.co = Me.co * Me.fs / FS
        ' tan(phi) is scaled the same way, so repeated calls stay relative to the original phi.
        Me.phi = Math.Atan(Math.Tan(Me.phi) * Me.fs / FS)
        sinphi = Math.Sin(phi)
        cosphi = Math.Cos(phi)
        sinpsi = Math.Sin(psi)
        ksi_paper = sinphi * (9 - sinphi ^ 2) / ((3 + sinphi ^ 2) ^ 1.5)
        hta_paper = 2 * sinphi / Math.Sqrt(3 + sinphi ^ 2)

        KOnc = 1 - sinphi
        Dim Evur As Double = Eoedref / 3 / (1 - 2 * vur)
        Dim ClOnc As Double = (Eurref / Eoedref * KOnc / (1.0 + 2 * KOnc)) / (1.0 - 2 * vur)
        Hcapref = Evur / (ClOnc - 1)
        imposeStressState3D_StrengthReduction()
        ' fs is stored only after the stress has been re-imposed with the reduced strength, so the
        ' next call scales from this FS.
        Me.fs = FS
    End Sub
    Public Sub imposeStressState3D_StrengthReduction()
        '  if there is  a different c  or phi 
        ' then we need to first see if where inside the yeild surface before.

        gptemp = gp
        ' The temps are seeded from the committed state first, so the elastic branch commits gp,
        ' pc, pf and the pore value unchanged.
        pctemp = pc
        SexcessPoreTemp = SexcessPore
        pftemp = pf

        Dim stress As Double()

        ' stress is stot itself, not a copy. returnhardening reads it and writes into the separate
        ' stot1.
        stress = stot

        Dim p As Double = ((stress(0) + stress(1) + stress(2)) / 3)
        Dim q1 As Double = Me.sinphi * CalcQ(stress)

        Dim qa As Double = calcQa((stress(0) + stress(1) + stress(2)) / 3)
        Dim thetav As Double
        thetav = q1 / qa
        Dim sin_psil As Double
        Dim sin_thetac As Double
        sin_psil = (sinphi - sinpsi) / (1.0 - sinphi * sinpsi)
        sin_thetac = Math.Max(Math.Min(sinpsi, (thetav - sin_psil) / (1.0 - thetav * sin_psil)), 0)
        Dim hardMult As Double
        hardMult = 6.0 * sin_thetac / (3.0 - sin_thetac)    ' multiplied with H prime to get hprima

        'part 1 : from 3D strial to the yield surface  (stot1 state)
        Dim stot1(5) As Double


        ' If the stress is insde cap only do a return to the tie of cap
        If Me.isYieldingHardening(stress, p, Me.gp) And CalcQ(stress) - calcQa(p) < tol Then
            ' stot1 is inside cap and outside yield hardening
            stot1 = stress
            Dim qmod As Double = CalcQ(stress) * Me.Rf
            Me.gptemp = calcQa(p) / 2 / E50 * qmod / (calcQa(p) - qmod) - qmod / Eur
            Me.pctemp = Math.Min(Me.pc, 1.05 * -(Math.Sqrt((CalcQ(stot1) ^ 2) / (Mcap ^ 2) + (CalcP(stot1) ^ 2))))
            Me.IsYielded = True

            'isyielding Function shifts pc because of cap ,so return positive P.

        ElseIf Me.isYieldingHardening(stress, p, Me.gp) Then  'we are outside Yield surface hardening

            'calculate stot1 from trial and return mapping
            'strial is just the same size vector as stot in this procedure

            returnhardening(stress, p, stot1, hardMult) ' state 3 or 1
            Me.pctemp = Math.Min(Me.pc, 1.05 * -(Math.Sqrt((CalcQ(stot1) ^ 2) / (Mcap ^ 2) + (CalcP(stot1) ^ 2))))
            Me.IsYielded = True
        Else

            'calculate stot state from the strial (if a solution on the cap would be given ,this answer might be wrong)
            stot1 = stress
            Me.IsYielded = False
        End If

        Dim p1prime(2), eigproj1(2, 1) As Double
        Dim repeat As Boolean
        ' get the principal values and vectors for plane stress
        spec2D(stot1(0), stot1(1), stot1(3), p1prime, eigproj1, repeat)
        p1prime(2) = stot1(2)       ' 2nd principal stress 
        Dim si As Integer
        Dim sj As Integer
        Dim sm As Integer    ' principal coordinates 
        Dim s1tr, s2tr, s3tr As Double
        findPrincCoordinates(si, sj, sm, s1tr, s2tr, s3tr, p1prime)
        If UseS1dependency Then
            pftemp = s1tr
        Else
            pftemp = (stot1(0) + stot1(1) + stot1(2)) / 3
        End If
        Me.stot = stot1
        Me.gp = gptemp
        Me.SexcessPore = SexcessPoreTemp
        Me.pf = pftemp
        Me.pc = pctemp
        Me.E50 = CalcE50(pf)
        Me.Eur = CalcEur(pf)
        Me.H_cap = CalcHcap(pf)
        UpdateHtaKsi(calcThetaLode(stot))
        G = Eur / 2 / (1 + vur)
        K = Eur / 3 / (1 - 2 * vur)
    End Sub

    Public Sub UpdateHtaKsiMC(ByRef thetalode As Double)

        ' This is the Mohr-Coulomb slope in p-q at the given Lode angle. For phi = 30 degrees
        ' (sinphi = 0.5), hta is 0.866 at angle 0, 1.2 = 6*sinphi/(3 - sinphi) at +pi/6, and 0.857
        ' = 6*sinphi/(3 + sinphi) at -pi/6.
        hta = Math.Sqrt(3) * sinphi / (Math.Cos(thetalode) - 1 / Math.Sqrt(3) * Math.Sin(thetalode) * sinphi)

        ' Here ksi = hta*cot(phi), so qa = hta*(co*cot(phi) - p) and the apex sits at p =
        ' co*cot(phi) for every Lode angle. For phi = 30 degrees at angle 0, ksi = 1.5. With phi =
        ' 0 this divides by sinphi = 0.
        ksi = hta * cosphi / sinphi

    End Sub
    Public Sub UpdateHtaKsi(ByRef thetalode As Double)
        ' Any other failtype leaves hta and ksi as they were.
        If failtype = failtype_MC Then
            UpdateHtaKsiMC(thetalode)
        ElseIf failtype = failtype_NatsuokaNakai Then
            UpdateHtaKsiMN(thetalode)    ' Natsuoka and Nakai failure surface
        End If
    End Sub

    Public Sub UpdateHtaKsiMN(ByRef thetalode As Double)
        Dim nom As Double = 3.0 * Math.Sqrt(3) * hta_paper
        Dim den As Double


        den = calcThetaCapital(Math.PI / 6.0)

        Dim num As Double = calcThetaCapital(thetalode)

        den = calcThetaCapital(Math.PI / 6.0)

        hta = nom / den / (num / den)

        ksi = hta * cosphi / sinphi

    End Sub

#Region "Theta Lode Definitions"
    Public Function calcThetaLode(ByRef s() As Double) As Double

        ' test if we  are on the hydrostatic axes
        Dim J3 As Double = calcJ3(s)
        ' J3 = 0 covers the hydrostatic axis and also pure shear, where 0 is the right angle
        ' anyway.
        If J3 = 0 Then Return 0.0
        ' trust regionn
        Dim j2 As Double = CalcQ(s)
        If j2 = 0 Then Return 0.0
        ' Here j2 holds q, and since q = sqrt(3*J2), -27*J3/(2*q^3) equals
        ' -(3*sqrt(3)/2)*J3/J2^1.5. The Asin argument is clamped to [-1, 1] against rounding,
        ' which keeps the angle in [-pi/6, pi/6]. With tension positive, s = (-100, 0, 0, 0, 0, 0)
        ' gives J3 = -74074, q = 100 and an angle of +pi/6.
        calcThetaLode = Math.Min(Math.Max(-Math.PI / 6, 1.0 / 3.0 * Math.Asin(Math.Min(1.0, Math.Max(-1.0, -27.0 * J3 / 2.0 / (j2 ^ 3))))), Math.PI / 6)

    End Function

    Function calcJ3(ByRef s() As Double) As Double

        Dim p As Double = (s(0) + s(1) + s(2)) / 3

        ' This is the determinant of the deviator with s(3) as xy, s(4) as yz and s(5) as zx, the
        ' order in which the ten-node tetrahedron hands over its strains and stresses.
        calcJ3 = (s(0) - p) * ((s(1) - p) * (s(2) - p) - s(4) ^ 2) - s(3) * (s(3) * (s(2) - p) - s(4) * s(5)) + s(5) * (s(3) * (s(4)) - (s(1) - p) * (s(5)))

        Return calcJ3

    End Function

#End Region
    Public Function calcThetaCapital(ByRef thetaLode As Double) As Double

        ' equation 12.8 from PLAXIS and also known as ksi=ksi

        Dim thetacap As Double = 2 * Math.Sqrt(3) * Math.Cos(1 / 3 * Math.Acos(ksi_paper * Math.Sin(-3 * thetaLode)))
        Return thetacap

    End Function
    ''' <summary>
    ''' ii indexes the largest value and jj the smallest, and with ties the later index wins through
    ''' &gt;= and &lt;=. mm takes the index left over: for (5, 5, 1), ii = 1, jj = 2 and mm = 0.
    ''' When all three are equal, ii = jj = 2 and mm = 1, and the returned values are still right.
    ''' </summary>
    Sub findPrincCoordinates(ByRef ii As Integer, ByRef jj As Integer, ByRef mm As Integer, ByRef s1tr As Double, ByRef s2tr As Double, ByRef s3tr As Double, ByRef sp() As Double)

        ' Function that returns the coords for the principal values:

        ' in this version we will need to check for zero condition , since we are using the fact that 

        ' the s2 princ is located in the value zero
        ' this is most unlikely for plane-strain situations
        mm = 0      'the default
        ii = 0
        jj = 0
        s1tr = sp(ii)
        s3tr = sp(jj)
        For k As Integer = 1 To 2
            If sp(k) >= s1tr Then
                ii = k
                s1tr = sp(ii)
            End If
            If sp(k) <= s3tr Then
                jj = k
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

    Sub spec2D(ByVal sx As Double, ByVal sy As Double, ByVal sxy As Double, ByRef sp() As Double, ByRef eigproj(,) As Double, ByRef repeat As Boolean)

        ' This sub will calculate principal stresses for a plane strain or
        ' plane stress rock/soil mechanics case.Compression is positive with
        ' the convention of the finite element program where tension is positive.

        Dim p1, qamp, temp, bigin As Double
        p1 = sx + sy
        qamp = Math.Sqrt((sx - sy) ^ 2 + 4 * sxy ^ 2)

        ' sp(0) is the larger in-plane value and sp(1) the smaller.
        sp(0) = 0.5 * (p1 + qamp)
        ' Smallest principal value

        sp(1) = 0.5 * (p1 - qamp)

        ' check for repeatation
        Dim ts As Double = sp(0) - sp(1)
        bigin = ((Math.Max(Math.Abs(sp(0)), Math.Abs(sp(1)))))
        If bigin <> 0 Then ts = ts / bigin
        ' A relative gap below 1e-5 flags equal principal values. It also catches qamp = 0, which
        ' the formula after it would divide by.
        If ts < 0.00001 Then

            repeat = True
            Dim rsx As Double = sx
            Dim rsy As Double = sy
            Dim rsxy As Double = sxy
            Dim rsxx As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(2, 2)
            rsxx(0, 0) = rsx
            rsxx(0, 1) = rsxy
            rsxx(1, 0) = rsxy
            rsxx(1, 1) = rsy
            Dim Ev As MathNet.Numerics.LinearAlgebra.Matrix(Of Double)
            Ev = rsxx.Evd(MathNet.Numerics.LinearAlgebra.Symmetricity.Symmetric).EigenVectors
            eigproj(0, 0) = (Ev(0, 0) ^ 2)
            eigproj(1, 0) = (Ev(1, 0) ^ 2)
            eigproj(2, 0) = Ev(0, 0) * Ev(1, 0)

            eigproj(0, 1) = (Ev(0, 1) ^ 2)
            eigproj(1, 1) = (Ev(1, 1) ^ 2)
            eigproj(2, 1) = Ev(0, 1) * Ev(1, 1)

            Exit Sub
        End If
        repeat = False
        ' 1/(sp(k) + temp) equals plus or minus 1/qamp, giving the xx, yy, xy eigenprojection
        ' components. For sx = 100 and sy = sxy = 0, k = 0 gives (1, 0, 0) and k = 1 gives (0, 1,
        ' 0).
        For k As Integer = 0 To 1
            temp = sp(k) - p1
            bigin = 1.0 / (sp(k) + temp)
            eigproj(0, k) = bigin * (sx + temp)
            eigproj(1, k) = bigin * (sy + temp)
            eigproj(2, k) = bigin * (sxy)

        Next k
    End Sub


End Class
