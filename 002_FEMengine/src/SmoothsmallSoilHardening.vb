' Implements a stress-dependent hardening soil model with small-strain shear stiffness, working on
' six-component 3D stresses with compression negative. CalculationSn3D takes a strain increment
' and gets G from CalculationSmallStrainStiffness. It then builds an elastic trial stress from the
' committed stress and, if the shear hardening surface is exceeded, returns it with a Newton solve
' on the plastic multiplier; cap checks follow. Results go only into the Temp fields, so an
' increment can be recomputed any number of times. update() commits them and rebuilds the moduli
' from pf and hta, ksi from the Lode angle. The plane-strain and principal entry points repack
' their arrays and call the 3D routine.
Imports MathNet.Numerics.LinearAlgebra

''' <summary>
''' Kw, MATid, IsYielded, SexcessPore and SexcessPoreTemp are not declared here and come from
''' constitutiveLawOpt. The stress order used throughout is xx, yy, zz, xy, yz, zx.
''' </summary>
Public Class SmoothsmallSoilHardening
    Inherits constitutiveLawOpt
    Public ModelType As String = "SmoothsmallHardening"
    Private useAsMohrCoulomb As Boolean = False
    Private vur As Double
    Private E50ref As Double
    Private Eurref As Double
    Private Eoedref As Double
    Private Hcapref As Double
    ''' <summary>
    ''' Reference stress of every power-law modulus. A controlling stress of -sigmaref gives the
    ''' reference modulus exactly, and 0.1*sigmaref is the floor on the confining term, so a tensile
    ''' or zero stress never lowers a modulus below that level.
    ''' </summary>
    Private sigmaref As Double = 100
    ''' <summary>
    ''' When True, pf (which drives all moduli) is the algebraically largest principal stress found
    ''' by findPrincCoordinates; otherwise it is the mean of the three principal values.
    ''' </summary>
    Private UseS1dependency As Boolean = True
    Private m As Double
    ''' <summary>
    ''' Failure ratio. The hardening variable rq is clamped to at most Rf and the yield function
    ''' divides by Rf, so rq = Rf puts the shear surface exactly at q = qa.
    ''' </summary>
    Private Rf As Double = 0.9
    Private co As Double
    Private psi As Double
    Private phi As Double
    Private TensionCUTOFF As Boolean = True
    Private Pt As Double = 0
    Private G As Double 'shear modulus
    Private K As Double 'bulk modulus
    ''' <summary>
    ''' tol is the threshold of the cohesion-scaled shear check and of the q - qa test in the impose
    ''' routines; tolcap stops the cap and combined Newton solves.
    ''' </summary>
    Private tol As Double = 0.00000001
    Private tolcap As Double = 0.00001
    Private sinphi As Double
    Private cosphi As Double
    Private sinpsi As Double
    ''' <summary>
    ''' Both are rebuilt from the Lode angle by UpdateHtaKsi; the shear strength is qa = ksi*co -
    ''' hta*p, and since both variants set ksi = hta*cosphi/sinphi the apex lies at p =
    ''' co*cosphi/sinphi.
    ''' </summary>
    Public hta As Double 'associated with fai i.e. friction angle
    Public ksi As Double 'associate with cohesion
    ''' <summary>
    ''' These depend only on phi and feed calcThetaCapital and UpdateHtaKsiMN; they are recomputed
    ''' wherever phi changes.
    ''' </summary>
    Private ksi_paper As Double
    Private hta_paper As Double
    ''' <summary>
    ''' Selects which of UpdateHtaKsiMC (value 0) or UpdateHtaKsiMN (value 1) computes hta and ksi;
    ''' any other value leaves them unchanged.
    ''' </summary>
    Private activeFailType As Integer = 0
    Private failtype_MC As Integer = 0
    Private failtype_NatsuokaNakai As Integer = 1
    Private KOnc As Double
    ''' <summary>
    ''' Mcap scales q in the cap function p^2 + q^2/Mcap^2 - pc^2; with Mcap = 1 the cap is a circle
    ''' of radius |pc| in the p-q plane.
    ''' </summary>
    Private Mcap As Double
    Private H_cap As Double 'modulus associated with the cap hardening see getstate fun
    Private x_cap As Double ' 1/2 *initial X (i.e. see paper of 3m) top of cap
    Private fsCurrent As Double = 1 'the current factor of safetey
    ''' <summary>
    ''' Written by the return routines and reported by StateLocation only while IsYielded;
    ''' returnhardening writes 1 when rq reaches Rf and 3 below it, and returnCapV1 and returnCapV2
    ''' write 4.
    ''' </summary>
    Private state As Integer
    '0 elastic state
    '1 failure state, plastic surface active
    '2 tension cutoff, p>pt
    '4 return from cap
    '3 return from tension cutoff


    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private etot(5) As Double ' total strain at current state at converged  solution
    Private stot(5) As Double ' total stress at current state at converged solution
    Private pf As Double 'mean confing pressure
    Private gp As Double 'plastic variable shear
    ''' <summary>
    ''' Starts at -1e7 so the cap circle lies far beyond ordinary stresses; the impose routines take
    ''' Math.Min with it, so they can only keep it or make it more negative.
    ''' </summary>
    Private pc As Double = -10000000.0 'interior intersect point of cap surface
    ''' <summary>
    ''' Moduli at the committed pf; refreshed by update, overwritestressStrainState and the impose
    ''' routines, never inside CalculationSn3D.
    ''' </summary>
    Private Eur As Double
    Private E50 As Double
    '------------------------------------------------------
    Private etotTemp(5) As Double ' total strain at current state at converged  solution
    Private stotTemp(5) As Double ' total stress at current state at converged solution
    Private pftemp As Double 'mean confing pressure
    Private gptemp As Double 'plastic variable shear
    Private pctemp As Double = -10000000.0 'interior intersect point of cap surface
    ''' <summary>
    ''' G0 is G0ref scaled by CalcG0 at the committed pf; Gamma07 sets the strain scale of the
    ''' stiffness reduction curve in CalculationSmallStrainStiffness.
    ''' </summary>
    Private G0ref As Double
    Private Gamma07 As Double
    Private G0 As Double
    Private GoverGmaxHistory As Double = 1
    Private GoverGmaxHistoryTemp As Double = GoverGmaxHistory
    ''' <summary>
    ''' Symmetric strain-history tensor held as xx, yy, zz, xy, yz, zx in slots 0 to 5.
    ''' CalculationSmallStrainStiffness reads HVec and writes its update to HTempVec, and update
    ''' copies it back.
    ''' </summary>
    Private HVec(6) As Double 'rotating tensor H to map stiffness in global coordinate
    Private HTempVec(6) As Double
    ''' <summary>
    ''' Returns a copy, so callers cannot change the committed strain; the shear slots hold tensor
    ''' strains, half the engineering values passed in de.
    ''' </summary>
    Public Function getetot() 'as double ()
        Return etot.Clone()
    End Function
    ''' <summary>
    ''' Angles are used directly in Math.Sin, so phi and psi are in radians. At construction stot is
    ''' all zero and pf is 0, so the Lode angle is 0 and every modulus is evaluated at the
    ''' 0.1*sigmaref floor. G starts at G0.
    ''' </summary>
    Sub New(MATid, E50ref, Eoedref, Eurref, ByRef G0ref, ByRef g07, m, sref, vur, co, phi, psi, Rf, Kw, FailType, useasMC)
        Me.Kw = Kw
        Me.MATid = MATid

        activeFailType = FailType
        Me.co = co
        Me.m = m
        Me.E50ref = E50ref
        Me.Eurref = Eurref
        Me.Eoedref = Eoedref
        Me.vur = vur
        Me.psi = psi
        Me.phi = phi
        sigmaref = sref
        Me.Rf = Rf
        sinphi = Math.Sin(phi)
        cosphi = Math.Cos(phi)
        sinpsi = Math.Sin(psi)
        ' Worked value: phi = 30 degrees gives sinphi = 0.5, ksi_paper = 0.5*8.75/3.25^1.5 ≈ 0.747
        ' and hta_paper = 1/sqrt(3.25) ≈ 0.555.
        ksi_paper = sinphi * (9 - sinphi ^ 2) / (3 + sinphi ^ 2) ^ 1.5

        hta_paper = 2 * sinphi / Math.Sqrt(3 + sinphi ^ 2)

        KOnc = 1 - sinphi

        Dim a As Double = Eoedref / 3 / (1 - 2 * vur)
        Dim b As Double = Eurref / Eoedref * KOnc / (1 + 2 * KOnc) / (1 - 2 * vur)
        Hcapref = a / (b - 1)
        Dim Bsoft = Eurref / 3 / (1 - 2 * vur)
        ' Hcapref ends as (4/3)*a*Bsoft/(Bsoft - a), with a and Bsoft the oedometer- and
        ' unload-based bulk-like values; Eurref = 3*Eoedref gives Bsoft = 3a and Hcapref = 2a.
        Hcapref = a * Bsoft / (Bsoft - a) * 4 / 3
        Mcap = 1
        x_cap = 1

        Me.G0ref = G0ref
        Gamma07 = g07
        ' stot is zero here, so J3 = 0, calcThetaLode returns 0 and hta, ksi take their
        ' zero-Lode-angle values.
        Dim thetalode As Double = calcThetaLode(stot)
        UpdateHtaKsi(thetalode)
        E50 = CalcE50(0)
        Eur = CalcEur(0)
        G0 = CalcG0(0)
        H_cap = CalcHcap(0)
        G = G0
        ' K = E/(3(1-2vur)) with E = 2G(1+vur); vur = 0.2 gives K = 2.4G/1.8 = 4G/3.
        K = 2 * G * (1 + vur) / 3 / (1 - 2 * vur)
        Me.useAsMohrCoulomb = useasMC
    End Sub

    ''' <summary>
    ''' Replaces c, phi and psi and the trig and paper constants, then refreshes hta and ksi for the
    ''' committed stress. Moduli keep their values until update or an impose routine recomputes them
    ''' with the new sinphi; KOnc and Hcapref are not touched.
    ''' </summary>
    Public Overrides Sub ModifyStrengthOnlyVals(cN As Double, phiN As Double, psiN As Double)
        co = cN
        psi = psiN
        phi = phiN
        sinphi = Math.Sin(phi)
        cosphi = Math.Cos(phi)
        sinpsi = Math.Sin(psi)
        ksi_paper = sinphi * (9 - sinphi ^ 2) / (3 + sinphi ^ 2) ^ 1.5
        hta_paper = 2 * sinphi / Math.Sqrt(3 + sinphi ^ 2)
        Dim thetalode As Double = calcThetaLode(stot)
        UpdateHtaKsi(thetalode)
    End Sub

    ''' <summary>
    ''' Plane-strain input Sn is ordered xx, yy, xy, zz and de is xx, yy, engineering xy; both are
    ''' spread into the 3D order with zero out-of-plane strain and zero yz, zx shear before the 3D
    ''' routine runs.
    ''' </summary>
    Public Overrides Sub CalculationSnPlaneStrain(ByRef de() As Double, ByRef Sn() As Double)

        Dim stressTemp(5) As Double
        Dim dmptemp(5) As Double
        stressTemp(0) = Sn(0)
        stressTemp(1) = Sn(1)
        stressTemp(2) = Sn(3)
        stressTemp(3) = Sn(2)
        stressTemp(4) = 0
        stressTemp(5) = 0
        dmptemp(0) = de(0)
        dmptemp(1) = de(1)
        dmptemp(2) = 0
        dmptemp(3) = de(2)
        dmptemp(4) = 0
        dmptemp(5) = 0
        CalculationSn3D(dmptemp, stressTemp)
        ' Sn is replaced by a new four-element array back in the caller's order; being ByRef, the
        ' caller's variable now refers to it.
        Sn = {stressTemp(0), stressTemp(1), stressTemp(3), stressTemp(2)}

    End Sub
    ''' <summary>
    ''' Built from the G and K left by the last CalculationSn3D or update, so it reflects the
    ''' current small-strain shear modulus; CalculationDnPlaneStrain uses exactly the same formula.
    ''' </summary>
    Public Overrides Sub CalculationDnPlaneStrainElastic(ByRef Dn(,) As Double)
        For i = 0 To 2
            For J = 0 To 2
                Dn(i, J) = 2 * G * ConstantValues.DEVPRJ(i, J) + K * ConstantValues.SOPID(i) * ConstantValues.SOPID(J)
            Next
        Next
    End Sub

    Public Overrides Sub CalculationDnPlaneStrain(ByRef Dn(,) As Double)
        For i = 0 To 2
            For J = 0 To 2
                Dn(i, J) = 2 * G * ConstantValues.DEVPRJ(i, J) + K * ConstantValues.SOPID(i) * ConstantValues.SOPID(J)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Each call starts from committed stot, etot, gp, pc and HVec and writes only Temp fields, so
    ''' a global solver may call it repeatedly for one increment before calling update.
    ''' </summary>
    Public Overrides Sub CalculationSn3D(ByRef de() As Double, ByRef Sn() As Double)
        ' G depends on the increment itself: the small-strain routine averages the degraded
        ' modulus over the strain path, using HVec, and never returns less than Eur/(2(1+vur)). K
        ' then follows G through vur.
        G = CalculationSmallStrainStiffness(de, G0)
        K = 2 * G * (1 + vur) / 3 / (1 - 2 * vur)

        ' Engineering shear strains in de(3) to de(5) are halved to tensor components, so
        ' 2*G*DeeDevir adds G times the engineering shear strain.
        Dim dvol As Double = de(0) + de(1) + de(2)
        Dim DeeDevir(5) As Double
        DeeDevir(0) = de(0) - dvol / 3
        DeeDevir(1) = de(1) - dvol / 3
        DeeDevir(2) = de(2) - dvol / 3
        DeeDevir(3) = de(3) / 2
        DeeDevir(4) = de(4) / 2
        DeeDevir(5) = de(5) / 2
        Dim strial(5) As Double
        strial(0) = stot(0) + 2 * G * DeeDevir(0) + K * dvol
        strial(1) = stot(1) + 2 * G * DeeDevir(1) + K * dvol
        strial(2) = stot(2) + 2 * G * DeeDevir(2) + K * dvol
        strial(3) = stot(3) + 2 * G * DeeDevir(3)
        strial(4) = stot(4) + 2 * G * DeeDevir(4)
        strial(5) = stot(5) + 2 * G * DeeDevir(5)
        Dim pntrial As Double = (strial(0) + strial(1) + strial(2)) / 3

        ' Dilatancy from the committed stress: fhta is sinphi*q/qa, sinnew is clamped to the range
        ' 0 to sinpsi, and htabar_cur = 6*sinnew/(3-sinnew) becomes the volumetric part of the
        ' flow direction; sinnew = 0.5 gives 1.2, sinnew = 0 gives purely deviatoric flow.
        Dim Q As Double = sinphi * CalcQ(stot)
        Dim fhta As Double = Q / calcQa(CalcP(stot))
        Dim sinpsith As Double = (sinphi - sinpsi) / (1 - sinphi * sinpsi)
        Dim sinnew As Double = Math.Max(Math.Min(sinpsi, (fhta - sinpsith) / (1 - fhta * sinpsith)), 0)
        Dim htabar_cur As Double = 6 * sinnew / (3 - sinnew)

        Dim s(5) As Double
        ' Shear hardening is tested first with committed gp; the cap is then tested on the
        ' returned stress, and if the cap return lands outside the shear surface again a combined
        ' shear-cap return from the original trial replaces both.
        If isYieldingHardening(strial, pntrial, gp) Then
            IsYielded = True
            returnhardening(strial, pntrial, s, htabar_cur)


            If isYieldingCap(s, CalcP(s), pc) Then
                returnCapV1(strial, pntrial, s)

                If isYieldingHardening(s, CalcP(s), gp) Then
                    returnCap_shearV1(strial, pntrial, s, htabar_cur)
                End If
            End If

        Else

            ' Without shear yielding the trial stress may still lie outside the cap.
            If isYieldingCap(strial, pntrial, pc) Then
                returnCapV1(strial, pntrial, s)
                IsYielded = True
            Else
                s = strial
                IsYielded = False
            End If
        End If

        Dim sp(2) As Double
        Dim eigproj(2, 1) As Double
        Dim repeat As Boolean
        ' Principal values come from the in-plane components s(0), s(1), s(3) only, with s(2)
        ' taken as the third; yz and zx shear do not enter pf.
        spec2D(s(0), s(1), s(3), sp, eigproj, repeat)
        sp(2) = s(2)

        Dim iistress As Integer
        Dim jjstress As Integer
        Dim mmstress As Integer
        Dim s1stress As Double
        Dim s2stress As Double
        Dim s3stress As Double
        findPrincCoordinates(iistress, jjstress, mmstress, s1stress, s2stress, s3stress, sp)
        If UseS1dependency Then
            pftemp = s1stress
        Else
            pftemp = (s1stress + s2stress + s3stress) / 3
        End If

        Sn(0) = s(0)
        Sn(1) = s(1)
        Sn(2) = s(2)
        Sn(3) = s(3)
        Sn(4) = s(4)
        Sn(5) = s(5)
        ' The returned stress goes only to stotTemp; stot stays at the converged value until
        ' update.
        stotTemp(0) = Sn(0)
        stotTemp(1) = Sn(1)
        stotTemp(2) = Sn(2)
        stotTemp(3) = Sn(3)
        stotTemp(4) = Sn(4)
        stotTemp(5) = Sn(5)
        etotTemp(0) = etot(0) + de(0) 'update the strain last*** only if loading etc
        etotTemp(1) = etot(1) + de(1)
        etotTemp(2) = etot(2) + de(2)
        ' Shear strains are accumulated as tensor components, halved like DeeDevir.
        etotTemp(3) = etot(3) + de(3) / 2
        etotTemp(4) = etot(4) + de(4) / 2
        etotTemp(5) = etot(5) + de(5) / 2

    End Sub
    ''' <summary>
    ''' veryTemp reduces to 2G/(1-2vur). The normal block gets 2G(1-vur)/(1-2vur) on the diagonal
    ''' and 2G*vur/(1-2vur) off it, and each shear diagonal reduces to G, matching engineering shear
    ''' strain. Only these 12 entries are written; the rest keep what the caller's array holds.
    ''' </summary>
    Public Overrides Sub CalculationDn3Delastic(ByRef Dn(,) As Double)
        'isotropic

        Dim veryTemp As Double = G * 2 * (1 + vur) / (1 + vur) / (1 - 2 * vur)
        Dn(0, 0) = (1 - vur) * veryTemp
        Dn(1, 1) = (1 - vur) * veryTemp
        Dn(2, 2) = (1 - vur) * veryTemp
        Dn(0, 1) = (vur) * veryTemp
        Dn(1, 0) = (vur) * veryTemp
        Dn(0, 2) = (vur) * veryTemp
        Dn(2, 0) = (vur) * veryTemp
        Dn(1, 2) = (vur) * veryTemp
        Dn(2, 1) = (vur) * veryTemp
        Dn(3, 3) = (1 - 2 * vur) / 2 * veryTemp
        Dn(4, 4) = (1 - 2 * vur) / 2 * veryTemp
        Dn(5, 5) = (1 - 2 * vur) / 2 * veryTemp
    End Sub
    ''' <summary>
    ''' Same matrix as CalculationDn3Delastic at the current G; no plastic tangent is formed, so a
    ''' yielded point still gets the elastic stiffness.
    ''' </summary>
    Public Overrides Sub CalculationDn3D(ByRef Dn(,) As Double)
        Dim veryTemp As Double = G * 2 * (1 + vur) / (1 + vur) / (1 - 2 * vur)
        Dn(0, 0) = (1 - vur) * veryTemp
        Dn(1, 1) = (1 - vur) * veryTemp
        Dn(2, 2) = (1 - vur) * veryTemp
        Dn(0, 1) = (vur) * veryTemp
        Dn(1, 0) = (vur) * veryTemp
        Dn(0, 2) = (vur) * veryTemp
        Dn(2, 0) = (vur) * veryTemp
        Dn(1, 2) = (vur) * veryTemp
        Dn(2, 1) = (vur) * veryTemp
        Dn(3, 3) = (1 - 2 * vur) / 2 * veryTemp
        Dn(4, 4) = (1 - 2 * vur) / 2 * veryTemp
        Dn(5, 5) = (1 - 2 * vur) / 2 * veryTemp
    End Sub
    ''' <summary>
    ''' Principal input: three normal stresses and strains with all shear set to zero, passed
    ''' through the 3D routine and cut back to three components.
    ''' </summary>
    Public Overrides Sub CalculationSnPrinc(ByRef de() As Double, ByRef Sn() As Double)
        Dim stressTemp(5) As Double
        stressTemp(0) = Sn(0)
        stressTemp(1) = Sn(1)
        stressTemp(2) = Sn(2)
        stressTemp(3) = 0
        stressTemp(4) = 0
        stressTemp(5) = 0
        Dim def(5) As Double
        def(0) = de(0)
        def(1) = de(1)
        def(2) = de(2)
        def(3) = 0
        def(4) = 0
        def(5) = 0
        CalculationSn3D(def, stressTemp)

        Sn = {stressTemp(0), stressTemp(1), stressTemp(2)}
        ' de is also replaced by a fresh three-element array of the normal strains.
        de = {def(0), def(1), def(2)}
    End Sub
    ''' <summary>
    ''' lambdabar and mubar equal the normal-block diagonal and off-diagonal of CalculationDn3D; vur
    ''' = 0.25 gives 3G and G. eigprojsum is 1, so the divisions leave them unchanged.
    ''' </summary>
    Public Overrides Sub CalculationDnPrinc(ByRef Dn(,) As Double)
        Dim Emod As Double = G * 2 * (1 + vur)
        Dim lambdabar As Double = (1 - vur) / (1 + vur) / (1 - 2 * vur) * Emod
        Dim mubar As Double = (vur) / (1 + vur) / (1 - 2 * vur) * Emod
        Dim eigprojsum As Double = 1
        For row As Integer = 0 To 2
            For n As Integer = 0 To 2
                If row = n Then
                    Dn(row, n) = lambdabar / eigprojsum
                Else
                    Dn(row, n) = mubar / eigprojsum
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Must follow the converged CalculationSn3D, since that routine reads only committed values.
    ''' After copying, E50, Eur, H_cap and G0 are re-evaluated at the new pf, hta and ksi at the new
    ''' Lode angle, and G is reset to G0, so CalculationDn calls before the next increment see G0.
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
        GoverGmaxHistory = GoverGmaxHistoryTemp
        HVec(0) = HTempVec(0)
        HVec(1) = HTempVec(1)
        HVec(2) = HTempVec(2)
        HVec(3) = HTempVec(3)
        HVec(4) = HTempVec(4)
        HVec(5) = HTempVec(5)

        E50 = CalcE50(pf)
        Eur = CalcEur(pf)
        H_cap = CalcHcap(pf)
        Dim lode As Double = calcThetaLode(stot)
        UpdateHtaKsi(lode)

        G0 = CalcG0(pf)
        G = G0
        K = 2 * G * (1 + vur) / 3 / (1 - 2 * vur)
    End Sub
    ''' <summary>
    ''' Writes 16 values, each preceded by a space: six strains, six stresses, gp, pc, SexcessPore
    ''' and pf, in the order overwritestressStrainState reads them.
    ''' </summary>
    Public Overrides Function getstressStrainState()
        Dim s As String = ""
        For i = 0 To 5
            s = s & " " & etot(i)
        Next
        For i = 0 To 5
            s = s & " " & stot(i)
        Next
        s = s & " " & gp
        s = s & " " & pc
        s = s & " " & SexcessPore
        s = s & " " & pf

        Return s
    End Function
    ''' <summary>
    ''' Reads the 16 values in the order written by getstressStrainState, starting at words(16*z +
    ''' 1). Each Temp field is set equal to its committed value, so a following update() keeps the
    ''' loaded state.
    ''' </summary>
    Public Overrides Sub overwritestressStrainState(ByRef words() As String, ByRef z As Integer)
        ' Record z starts at word 16*z + 1, so record 0 uses words(1) to words(16) and record 2
        ' uses words(33) to words(48).
        Dim count As Integer = 16 * z + 1
        For i = 0 To 5
            etot(i) = CDbl(words(count))
            etotTemp(i) = etot(i)
            count = count + 1
        Next
        For i = 0 To 5
            stot(i) = CDbl(words(count))
            stotTemp(i) = stot(i)
            count = count + 1
        Next
        gp = CDbl(words(count))
        gptemp = gp
        count = count + 1
        pc = CDbl(words(count))
        pctemp = pc
        count = count + 1
        SexcessPore = CDbl(words(count))
        SexcessPoreTemp = SexcessPore
        count = count + 1
        pf = CDbl(words(count))
        pftemp = pf
        count = count + 1
        ' Moduli and hta, ksi are rebuilt from the loaded stress and pf so the next
        ' CalculationSn3D starts from consistent stiffness.
        Dim lode As Double = calcThetaLode(stot)
        UpdateHtaKsi(lode)

        E50 = CalcE50(pf)

        G0 = CalcG0(pf)
        Eur = CalcEur(pf)
        H_cap = CalcHcap(pf)
        G0 = CalcG0(pf)
        G = G0
        K = 2 * G * (1 + vur) / 3 / (1 - 2 * vur)
    End Sub
    ''' <summary>
    ''' Evaluates the shear function at the stress's q and the given p, divides by |co| when co is
    ''' nonzero so the tolerance is relative to cohesion, and reports yield only above tol; points
    ''' on or just inside the surface count as elastic.
    ''' </summary>
    Function isYieldingHardening(s() As Double, ByRef p As Double, gpn As Double) As Boolean
        'p - point on yield surface
        Dim yldtemp As Double
        Dim q As Double = CalcQ(s)
        yldtemp = yieldingFunction(calcQa(p), E50, q, Eur, gpn)
        If co <> 0 Then
            yldtemp = yldtemp / Math.Abs(co)
        End If
        If yldtemp > tol Then
            isYieldingHardening = True
        Else
            isYieldingHardening = False
        End If
    End Function
    Function yieldingFunction(qa As Double, E50 As Double, q As Double, ByRef Eur As Double, gp As Double)

        ' Past the apex qa is negative, so f = q - qa is positive for any q and the point always
        ' yields.
        If qa < 0 Then
            yieldingFunction = q - qa
        Else
            Dim factor As Double = Eur / 2 / E50

            ' rq is the positive root of rq^2 + (factor-1+B)*rq - B = 0 with B = gp*Eur/qa,
            ' clamped to 0..Rf. Example: Eur = 3*E50 gives factor 1.5; B = 0.5 gives rq =
            ' 0.5*sqrt(3) - 0.5 ≈ 0.366, and with Rf = 0.9 yield occurs at q ≈ 0.407*qa. With gp =
            ' 0 and Eur >= 2*E50, rq = 0, so any q yields.
            Dim rq As Double = Math.Min(Rf, Math.Max(0.0, (0.5 * Math.Sqrt((factor - 1 + gp * Eur / (qa)) ^ 2 + 4 * gp * Eur / (qa)) - 0.5 * (factor - 1 + gp * Eur / (qa)))))
            ' Fixes rq at Rf, so the surface is q = qa regardless of gp.
            If useAsMohrCoulomb Then
                rq = Rf
            End If
            yieldingFunction = q - rq * qa / Rf
        End If
    End Function
    ''' <summary>
    ''' Same rq as yieldingFunction without the Mohr-Coulomb override, and 0 past the apex;
    ''' returnhardening compares it with Rf to tell whether hardening has saturated.
    ''' </summary>
    Function calcRQ(qa As Double, E50 As Double, q As Double, ByRef Eur As Double, gp As Double)
        If qa < 0 Then
            calcRQ = 0
        Else
            Dim factor As Double = Eur / 2 / E50
            calcRQ = Math.Min(Rf, Math.Max(0.0, (0.5 * Math.Sqrt((factor - 1 + gp * Eur / (qa)) ^ 2 + 4 * gp * Eur / (qa)) - 0.5 * (factor - 1 + gp * Eur / (qa)))))
        End If
    End Function
    Function returnhardening(ByRef strial() As Double, ByRef pntrial As Double, ByRef s() As Double, htabar_cur As Double) As Boolean
        Dim q As Double = CalcQ(strial)
        Dim dep(5) As Double
        dep(0) = 2 * G * 3 / q * (strial(0) - pntrial) / 2 + 3 * K * htabar_cur / 3
        dep(1) = 2 * G * 3 / q * (strial(1) - pntrial) / 2 + 3 * K * htabar_cur / 3
        dep(2) = 2 * G * 3 / q * (strial(2) - pntrial) / 2 + 3 * K * htabar_cur / 3
        dep(3) = 2 * G * 3 / q * strial(3) / 2
        dep(4) = 2 * G * 3 / q * strial(4) / 2
        dep(5) = 2 * G * 3 / q * strial(5) / 2

        Dim rn(5) As Double  'normal to plastic potential
        rn(0) = 3 / q * (strial(0) - pntrial) / 2 + htabar_cur / 3
        rn(1) = 3 / q * (strial(1) - pntrial) / 2 + htabar_cur / 3
        rn(2) = 3 / q * (strial(2) - pntrial) / 2 + htabar_cur / 3
        rn(3) = 3 / q * strial(3) / 2
        rn(4) = 3 / q * strial(4) / 2
        rn(5) = 3 / q * strial(5) / 2
        ' SmoothSH receives dep as its b and rn as its dep: it moves the stress along dep and
        ' advances gp along rn. For a trial with no shear components CalcGamma(rn) is 1, so gp
        ' grows by exactly deltalam.
        Dim deltalam As Double = SmoothSH(strial, pntrial, dep, rn)
        '+++++++++++++++++++++++++++++


        For i As Integer = 0 To 5
            s(i) = strial(i) - deltalam * dep(i)   '******
        Next
        gptemp = gp + deltalam * CalcGamma(rn)
        pctemp = pc
        ' calcRQ can equal Rf only through its Math.Min clamp, so equality means the hardening
        ' variable is saturated at failure.
        If calcRQ(calcQa(CalcP(s)), E50, CalcQ(s), Eur, gptemp) = Rf Then
            state = 1
        Else
            state = 3
        End If

        ' A negative multiplier (including the -0.0001 SmoothSH returns on non-convergence) or a
        ' mean stress past the apex puts the point at the hydrostatic apex co*ksi/hta with history
        ' unchanged; co = 10 and phi = 30 degrees give about 17.3.
        If deltalam < 0 Or ((s(0) + s(1) + s(2)) / 3 > co * ksi / hta) Then
            state = 1
            s(0) = co * ksi / hta
            s(1) = co * ksi / hta
            s(2) = co * ksi / hta
            s(3) = 0
            s(4) = 0
            s(5) = 0
            pctemp = pc
            gptemp = gp
        End If

        Return True
    End Function
    ''' <summary>
    ''' Newton on the multiplier from 0: each pass evaluates f at s = str - dlt*b with gp +
    ''' dlt*CalcGamma(dep), takes a central-difference slope with step 1e-8, and stops when |f| &lt;
    ''' 1e-5, an absolute test not scaled by cohesion. After 101 passes it returns -0.0001.
    ''' </summary>
    Function SmoothSH(ByRef str() As Double, ByRef ptr As Double, ByRef b() As Double, ByRef dep() As Double) As Double
        Dim dltlist As New List(Of Double)
        Dim yieldlist As New List(Of Double)
        Dim dlt As Double = 0 'initial guess for delta lam
        For i As Integer = 0 To 100 'max number of iterations
            dltlist.Add(dlt)

            Dim gptry As Double = gp + dlt * CalcGamma(dep)
            ' qavar here is the mean stress of the current s, ptr minus the mean of b times dlt.
            Dim qavar As Double = ptr - (b(0) + b(1) + b(2)) / 3 * dlt
            Dim qa As Double = calcQa(qavar)
            Dim s(5) As Double
            s(0) = (str(0) - b(0) * dlt)
            s(1) = (str(1) - b(1) * dlt)
            s(2) = (str(2) - b(2) * dlt)
            s(3) = (str(3) - b(3) * dlt)
            s(4) = (str(4) - b(4) * dlt)
            s(5) = (str(5) - b(5) * dlt)
            Dim q As Double = CalcQ(s)

            'Analytical stuff for iterative derivative
            '*****************************************
            Dim tol As Double = 0.00000001
            Dim DLplus(5) As Double
            Dim DLminus(5) As Double
            DLplus(0) = (str(0) - b(0) * (dlt - tol))
            DLplus(1) = (str(1) - b(1) * (dlt - tol))
            DLplus(2) = (str(2) - b(2) * (dlt - tol))
            DLplus(3) = (str(3) - b(3) * (dlt - tol))
            DLplus(4) = (str(4) - b(4) * (dlt - tol))
            DLplus(5) = (str(5) - b(5) * (dlt - tol))

            DLminus(0) = (str(0) - b(0) * (dlt + tol))
            DLminus(1) = (str(1) - b(1) * (dlt + tol))
            DLminus(2) = (str(2) - b(2) * (dlt + tol))
            DLminus(3) = (str(3) - b(3) * (dlt + tol))
            DLminus(4) = (str(4) - b(4) * (dlt + tol))
            DLminus(5) = (str(5) - b(5) * (dlt + tol))

            ' DLminus is the state at dlt + tol and feeds fplus, so Derivative approximates
            ' df/d(dlt) with the usual sign.
            qavar = (DLminus(0) + DLminus(1) + DLminus(2)) / 3
            Dim fplus As Double = yieldingFunction(calcQa(qavar), E50, CalcQ(DLminus), Eur, gp + (dlt + tol) * CalcGamma(dep))
            qavar = (DLplus(0) + DLplus(1) + DLplus(2)) / 3
            Dim fminus As Double = yieldingFunction(calcQa(qavar), E50, CalcQ(DLplus), Eur, gp + ((dlt - tol) * CalcGamma(dep)))
            Dim Derivative As Double = (fplus - fminus) / (2 * tol)
            '*****************************************

            Dim df As Double = yieldingFunction(qa, E50, q, Eur, gptry)
            yieldlist.Add(df)
            If Math.Abs(df) < 0.00001 Then
                SmoothSH = dlt
                Exit Function
            End If
            dlt = dlt - (df / Derivative)
        Next
        SmoothSH = -0.0001
    End Function
    ''' <summary>
    ''' Deviatoric strain magnitude: e = (1, 0, 0, 0, 0, 0) gives sqrt(2/9*2) ≈ 0.667; any equal
    ''' addition to the three normal components leaves it unchanged.
    ''' </summary>
    Function CalcGamma(ByRef e() As Double) As Double
        Return Math.Sqrt(((e(0) - e(1)) ^ 2 + (e(1) - e(2)) ^ 2 + (e(0) - e(2)) ^ 2) * 2 / 9 + 1 / 3 * (e(3) ^ 2 + e(4) ^ 2 + e(5) ^ 2))
    End Function
    Function CalcEvol(ByRef e() As Double) As Double
        Return e(0) + e(1) + e(2)
    End Function
    Function CalcP(ByRef s() As Double) As Double
        Return (s(0) + s(1) + s(2)) / 3
    End Function
    ''' <summary>
    ''' Von Mises stress with shear weighted by 3: uniaxial s = (-100, 0, 0, 0, 0, 0) gives 100,
    ''' pure shear s(3) = 10 gives about 17.3.
    ''' </summary>
    Function CalcQ(ByRef s() As Double) As Double
        Return Math.Sqrt((((s(0) - s(1)) ^ 2 + (s(1) - s(2)) ^ 2 + (s(0) - s(2)) ^ 2) / 2) + 3 * (s(3) ^ 2 + s(4) ^ 2 + s(5) ^ 2))
    End Function
    ''' <summary>
    ''' Power law in the controlling stress with compression taken positive: s1 = -100 with sigmaref
    ''' = 100 gives E50ref; s1 = 0 hits the 10 floor, and with co = 0, m = 0.5 that is
    ''' E50ref*sqrt(0.1) ≈ 0.316*E50ref.
    ''' </summary>
    Function CalcE50(s1 As Double) As Double
        Return E50ref * ((sinphi * Math.Max(-s1, 0.1 * sigmaref) + co * cosphi) / (sinphi * sigmaref + co * cosphi)) ^ m
    End Function
    Function CalcHcap(s1 As Double) As Double
        Return Hcapref * ((sinphi * Math.Max(-s1, 0.1 * sigmaref) + co * cosphi) / (sinphi * sigmaref + co * cosphi)) ^ m
    End Function
    Function CalcEur(s1 As Double) As Double

        Return Eurref * ((sinphi * Math.Max(-s1, 0.1 * sigmaref) + co * cosphi) / (sinphi * sigmaref + co * cosphi)) ^ m
    End Function
    ''' <summary>
    ''' Shear strength at mean stress p; more compression (more negative p) raises it. co = 10, hta
    ''' = 0.866, ksi = 1.5, p = -100 give 15 + 86.6 = 101.6.
    ''' </summary>
    Function calcQa(ByRef p As Double) As Double
        Return ksi * co - hta * p
    End Function

    Function isYieldingCap(s() As Double, ByRef p As Double, pcn As Double) As Boolean
        'p - point on yield surface
        isYieldingCap = False
    End Function

    ''' <summary>
    ''' For a flow normal to p^2 + q^2/Mcap^2 with elastic K and G, the returned mean stress is
    ''' ptr/(1+2K*dl) and the deviator is scaled by 1/(1+6G*dl/Mcap^2). SmoothCapV1 solves for dl
    ''' with those same expressions, and pc moves by dl*H_cap*2|p|.
    ''' </summary>
    Function returnCapV1(ByRef strial() As Double, ByRef pntrial As Double, ByRef s() As Double) As Boolean
        Dim sDev(5) As Double
        sDev(0) = strial(0) - pntrial
        sDev(1) = strial(1) - pntrial
        sDev(2) = strial(2) - pntrial
        sDev(3) = strial(3)
        sDev(4) = strial(4)
        sDev(5) = strial(5)
        Dim dlmda As Double
        dlmda = SmoothCapV1(strial, sDev, pntrial)
        If dlmda < 0 Then
            MsgBox("Dlcap=" & dlmda)
        End If
        Dim ptilde As Double = pntrial / (1 + 2 * K * dlmda)
        For i = 0 To 5
            s(i) = (sDev(i) / (1 + 6 * G * dlmda / Mcap ^ 2))
        Next
        s(0) = s(0) + ptilde
        s(1) = s(1) + ptilde
        s(2) = s(2) + ptilde

        pctemp = pc + dlmda * H_cap * 2 * Math.Abs(CalcP(s))
        gptemp = gp
        Dim yieldnow As Double = yieldingFunctionCap(CalcQ(s), CalcP(s), pctemp)
        If isYieldingCap(s, CalcP(s), pctemp) > tolcap Then
            MsgBox("fcap tol :" & yieldingFunctionCap(CalcQ(s), CalcP(s), pctemp))
        End If
        state = 4
        Return True
    End Function
    ''' <summary>
    ''' Newton on the cap multiplier from 0 with a central-difference slope of step 1e-12 and stop
    ''' when |f| &lt; tolcap; pcstar is rebuilt from each trial pstar so the cap size follows the
    ''' stress. After 101 passes it shows a message and returns 0.
    ''' </summary>
    Function SmoothCapV1(ByRef str() As Double, ByRef sdevtr() As Double, ByRef ptr As Double) As Double
        Dim dltlist As New List(Of Double)
        Dim yieldlist As New List(Of Double)
        Dim dlt As Double = 0 'initial guess for delta lam
        For i As Integer = 0 To 100 'max number of iterations
            dltlist.Add(dlt)

            Dim pstar As Double = ptr / (1 + 2 * K * dlt)
            Dim pcstar As Double = pc + (dlt * H_cap * 2 * Math.Abs(pstar))

            Dim denominator As Double = 1 + 6 * G * dlt / Mcap ^ 2
            Dim s(5) As Double
            s(0) = sdevtr(0) / denominator + pstar
            s(1) = sdevtr(1) / denominator + pstar
            s(2) = sdevtr(2) / denominator + pstar
            s(3) = sdevtr(3) / denominator
            s(4) = sdevtr(4) / denominator
            s(5) = sdevtr(5) / denominator
            Dim qstar As Double = CalcQ(s)


            'Analytical stuff for iterative derivative
            '*****************************************
            Dim tol As Double = 0.000000000001
            Dim pstarplus As Double = ptr / (1 + 2 * K * (dlt - tol))
            Dim pstarminus As Double = ptr / (1 + 2 * K * (dlt + tol))
            Dim denomplus As Double = 1 + 6 * G * (dlt - tol) / Mcap ^ 2
            Dim denomminus As Double = 1 + 6 * G * (dlt + tol) / Mcap ^ 2
            Dim sminus(5) As Double
            sminus(0) = sdevtr(0) / denomplus + pstarplus
            sminus(1) = sdevtr(1) / denomplus + pstarplus
            sminus(2) = sdevtr(2) / denomplus + pstarplus
            sminus(3) = sdevtr(3) / denomplus
            sminus(4) = sdevtr(4) / denomplus
            sminus(5) = sdevtr(5) / denomplus
            Dim splus(5) As Double
            splus(0) = sdevtr(0) / denomminus + pstarminus
            splus(1) = sdevtr(1) / denomminus + pstarminus
            splus(2) = sdevtr(2) / denomminus + pstarminus
            splus(3) = sdevtr(3) / denomminus
            splus(4) = sdevtr(4) / denomminus
            splus(5) = sdevtr(5) / denomminus
            ' The plus cap value pairs with pstarminus because both belong to dlt + tol.
            Dim pcstarPlus As Double = pc + ((dlt + tol) * H_cap * 2 * Math.Abs(pstarminus))
            Dim pcstarMinus As Double = pc + ((dlt - tol) * H_cap * 2 * Math.Abs(pstarplus))
            Dim Derivative As Double = (yieldingFunctionCap(CalcQ(splus), CalcP(splus), pcstarPlus) - yieldingFunctionCap(CalcQ(sminus), CalcP(sminus), pcstarMinus)) / (2 * tol)
            '*****************************************

            Dim dummy As Double = yieldingFunctionCap(qstar, pstar, pcstar)
            yieldlist.Add(dummy)
            If Math.Abs(dummy) < tolcap Then
                SmoothCapV1 = dlt
                Exit Function
            End If
            dlt = dlt - (dummy / Derivative)
        Next

        MsgBox("failed on cap")
        SmoothCapV1 = 0
    End Function

    ''' <summary>
    ''' strial is passed to SmoothCapV2 as the direction b, so the stress becomes (1 -
    ''' deltalam)*strial. rn is the elastic compliance applied to the trial stress, whose trace is
    ''' pntrial/K, and pc moves by H_cap*deltalam times that trace.
    ''' </summary>
    Function returnCapV2(ByRef strial() As Double, ByRef pntrial As Double, ByRef s() As Double)
        Dim q As Double = CalcQ(strial)
        Dim dep(5) As Double
        'do i need to modify to weight evol component 19  /comment 27/07/2015 - it does not matter and it is more consistent this way
        dep(0) = strial(0)
        dep(1) = strial(1)
        dep(2) = strial(2)
        dep(3) = strial(3)
        dep(4) = strial(4)
        dep(5) = strial(5)


        Dim rn(5) As Double  'normal to plastic potential
        rn(0) = (strial(0) - pntrial) / 2 / G + pntrial / 3 / K
        rn(1) = (strial(1) - pntrial) / 2 / G + pntrial / 3 / K
        rn(2) = (strial(2) - pntrial) / 2 / G + pntrial / 3 / K
        rn(3) = strial(3) / 2 / G
        rn(4) = strial(4) / 2 / G
        rn(5) = strial(5) / 2 / G
        Dim deltalam As Double = SmoothCapV2(strial, pntrial, rn, dep)
        '+++++++++++++++++++++++++++++
        For i As Integer = 0 To 5
            s(i) = strial(i) - deltalam * dep(i)
        Next
        gptemp = gp
        pctemp = pc + H_cap * deltalam * CalcEvol(rn)
        Dim yieldnow As Double = yieldingFunctionCap(CalcQ(s), CalcP(s), pctemp)
        If isYieldingCap(s, CalcP(s), pctemp) > tolcap Then
            MsgBox("fcap tol :" & yieldingFunctionCap(CalcQ(s), CalcP(s), pctemp))
        End If
        state = 4
        Return True
    End Function
    ''' <summary>
    ''' Newton on dlt from 0 with central-difference slope step 1e-10 and stop at |f| &lt; tolcap;
    ''' after 101 passes it returns -0.0001.
    ''' </summary>
    Function SmoothCapV2(ByRef str() As Double, ByRef ptr As Double, ByRef dep() As Double, ByRef b() As Double) As Double
        Dim dltlist As New List(Of Double)
        Dim yieldlist As New List(Of Double)
        Dim dlt As Double = 0 'initial guess for delta lam
        For i As Integer = 0 To 100 'max number of iterations
            dltlist.Add(dlt)
            Dim pcTry As Double = pc + H_cap * dlt * CalcEvol(dep)
            Dim s(5) As Double
            s(0) = (str(0) - b(0) * dlt)
            s(1) = (str(1) - b(1) * dlt)
            s(2) = (str(2) - b(2) * dlt)
            s(3) = (str(3) - b(3) * dlt)
            s(4) = (str(4) - b(4) * dlt)
            s(5) = (str(5) - b(5) * dlt)
            Dim q As Double = CalcQ(s)
            Dim p As Double = CalcP(s)
            Dim fcaptry As Double = yieldingFunctionCap(q, p, pcTry)

            'Analytical stuff for iterative derivative
            '*****************************************
            Dim tol As Double = 0.0000000001
            Dim DLplus(5) As Double
            Dim DLminus(5) As Double
            DLplus(0) = (str(0) - b(0) * (dlt - tol))
            DLplus(1) = (str(1) - b(1) * (dlt - tol))
            DLplus(2) = (str(2) - b(2) * (dlt - tol))
            DLplus(3) = (str(3) - b(3) * (dlt - tol))
            DLplus(4) = (str(4) - b(4) * (dlt - tol))
            DLplus(5) = (str(5) - b(5) * (dlt - tol))

            DLminus(0) = (str(0) - b(0) * (dlt + tol))
            DLminus(1) = (str(1) - b(1) * (dlt + tol))
            DLminus(2) = (str(2) - b(2) * (dlt + tol))
            DLminus(3) = (str(3) - b(3) * (dlt + tol))
            DLminus(4) = (str(4) - b(4) * (dlt + tol))
            DLminus(5) = (str(5) - b(5) * (dlt + tol))

            Dim fcapplus As Double = yieldingFunctionCap(CalcQ(DLminus), CalcP(DLminus), pc + H_cap * (dlt + tol) * CalcEvol(dep))
            Dim fcapminus As Double = yieldingFunctionCap(CalcQ(DLplus), CalcP(DLplus), pc + H_cap * (dlt - tol) * CalcEvol(dep))
            Dim Derivative As Double = (fcapplus - fcapminus) / (2 * tol)
            '*****************************************
            yieldlist.Add(fcaptry)
            If Math.Abs(fcaptry) < tolcap Then
                SmoothCapV2 = dlt
                Exit Function
            End If
            dlt = dlt - (fcaptry / Derivative)
        Next
        SmoothCapV2 = -0.0001
    End Function
    ''' <summary>
    ''' Negative inside the cap: p = -100, q = 50, pcn = -200 and Mcap = 1 give 10000 + 2500 - 40000
    ''' = -27500.
    ''' </summary>
    Function yieldingFunctionCap(q As Double, p As Double, pcn As Double)
        Return p ^ 2 + q ^ 2 / (Mcap ^ 2) - (pcn ^ 2)
    End Function

    ''' <summary>
    ''' Shear and cap act together from the original trial: depShear is the deviatoric shear flow
    ''' scaled by 2G, depCap the volumetric shear flow K*htabar_cur, and SmoothCap_shearV1 finds
    ''' both multipliers.
    ''' </summary>
    Function returnCap_shearV1(ByRef strial() As Double, ByRef pntrial As Double, ByRef s() As Double, ByRef htabar_cur As Double) As Boolean
        Dim sDev(5) As Double
        sDev(0) = strial(0) - pntrial
        sDev(1) = strial(1) - pntrial
        sDev(2) = strial(2) - pntrial
        sDev(3) = strial(3)
        sDev(4) = strial(4)
        sDev(5) = strial(5)

        Dim q As Double = CalcQ(strial)
        Dim depShear(5) As Double
        depShear(0) = 2 * G * 3 / q * (strial(0) - pntrial) / 2
        depShear(1) = 2 * G * 3 / q * (strial(1) - pntrial) / 2
        depShear(2) = 2 * G * 3 / q * (strial(2) - pntrial) / 2
        depShear(3) = 2 * G * 3 / q * strial(3) / 2
        depShear(4) = 2 * G * 3 / q * strial(4) / 2
        depShear(5) = 2 * G * 3 / q * strial(5) / 2
        Dim depCap As Double = (3 * K * htabar_cur / 3)

        Dim rnShear(5) As Double  'shear   normal to plastic potential
        rnShear(0) = 3 / q * (strial(0) - pntrial) / 2
        rnShear(1) = 3 / q * (strial(1) - pntrial) / 2
        rnShear(2) = 3 / q * (strial(2) - pntrial) / 2
        rnShear(3) = 3 / q * strial(3) / 2
        rnShear(4) = 3 / q * strial(4) / 2
        rnShear(5) = 3 / q * strial(5) / 2
        Dim deltalamS, DeltalamCap As Double
        ' SmoothCap_shearV1 returns -1 on convergence and 0 otherwise; assigning it to a Boolean
        ' turns -1 into True and 0 into False.
        Dim conv As Boolean = SmoothCap_shearV1(strial, pntrial, depShear, rnShear, deltalamS, DeltalamCap)
        '+++++++++++++++++++++++++++++
        If deltalamS < 0 Or DeltalamCap < 0 Then
            MsgBox("Dlshear=" & deltalamS & "Dlcap=" & DeltalamCap)
        End If
        Dim Ptilde As Double = (pntrial - depCap * deltalamS) / (1 + 2 * K * DeltalamCap)
        For i As Integer = 0 To 5
            s(i) = sDev(i) / (1 + 6 * G * DeltalamCap / Mcap ^ 2)  '******
        Next
        s(0) = s(0) + Ptilde
        s(1) = s(1) + Ptilde
        s(2) = s(2) + Ptilde
        ' A negative shear multiplier, a failed solve or a mean stress past the apex puts the
        ' point at the hydrostatic apex with gp and pc unchanged.
        If deltalamS < 0 Or conv = False Or ((s(0) + s(1) + s(2)) / 3 > co * ksi / hta) Then
            s(0) = co * ksi / hta
            s(1) = co * ksi / hta
            s(2) = co * ksi / hta
            s(3) = 0
            s(4) = 0
            s(5) = 0
            pctemp = pc
            gptemp = gp
            If isYieldingCap(s, CalcP(s), pc) Then
                pctemp = -co * ksi / hta
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Two-multiplier Newton: each pass builds the 2x2 Jacobian of (f_shear, f_cap) by central
    ''' differences in DLshear and DLcap and updates both by Cramer's rule. DLshear and DLcap come
    ''' in ByRef and serve as the start values. It returns -1 when both functions are below 1e-5 and
    ''' 0 after 101 passes.
    ''' </summary>
    Function SmoothCap_shearV2(ByRef str() As Double, ByRef ptr As Double, ByRef bs() As Double, ByRef bc() As Double, ByRef depShear() As Double, ByRef depCap() As Double,
                               ByRef DLshear As Double, ByRef DLcap As Double) As Double
        Dim dltlist As New List(Of Double)
        Dim yieldlist As New List(Of Double)

        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

        Dim DfDlamshear As Double
        Dim DfDlamcap As Double
        Dim DfcapDlamshear As Double
        Dim DfcapDlamcap As Double
        Dim LSsolve As Double

        Dim dlamstar As Double

        dlamstar = 0.00000001

        For i As Integer = 0 To 100 'max number of iterations
            '                                                          sigma = (str-dlamshear*bs-dlamcap*bc)
            '     qa(p) = ksi*co - hta*p  shear yield
            '     p(sigma) = (sigma-(bcevol*dlamcap) )/3___  this is mean stress evaluated in terms of decomposed stress
            '     q(sigma) = von Mises stress of total stress (sigma)
            'DL cap here  = DL1 and shear here = DL2 in paper core
            Dim sigma(5) As Double
            sigma(0) = str(0) - bc(0) * DLcap - bs(0) * DLshear
            sigma(1) = str(1) - bc(1) * DLcap - bs(1) * DLshear
            sigma(2) = str(2) - bc(2) * DLcap - bs(2) * DLshear
            sigma(3) = str(3) - bc(3) * DLcap - bs(3) * DLshear
            sigma(4) = str(4) - bc(4) * DLcap - bs(4) * DLshear
            sigma(5) = str(5) - bc(5) * DLcap - bs(5) * DLshear

            Dim q As Double = CalcQ(sigma)
            Dim p As Double = CalcP(sigma)
            Dim qa As Double = calcQa(p)
            Dim Pcap As Double = pc + H_cap * ((DLcap * CalcEvol(depCap)) + DLshear * (CalcEvol(depShear)))
            Dim Gammap As Double = gp + (DLshear * CalcGamma(depShear) + (DLcap * CalcGamma(depCap)))


            '**************************************************************************************
            '*************************************** calculate derivative of the yield functions Vanadapalli and Elwood
            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

            'Analytical stuff for iterative derivative
            '*****************************************

            Dim DLplus(5) As Double
            Dim DLminus(5) As Double
            Dim fcapnow As Double
            Dim fcapplus As Double
            Dim fcapminus As Double
            Dim fshearnow As Double

            DLplus(0) = (str(0) - bc(0) * (DLcap - dlamstar) - bs(0) * (DLshear))
            DLplus(1) = (str(1) - bc(1) * (DLcap - dlamstar) - bs(1) * (DLshear))
            DLplus(2) = (str(2) - bc(2) * (DLcap - dlamstar) - bs(2) * (DLshear))
            DLplus(3) = (str(3) - bc(3) * (DLcap - dlamstar) - bs(3) * (DLshear))
            DLplus(4) = (str(4) - bc(4) * (DLcap - dlamstar) - bs(4) * (DLshear))
            DLplus(5) = (str(5) - bc(5) * (DLcap - dlamstar) - bs(5) * (DLshear))
            DLminus(0) = (str(0) - bc(0) * (DLcap + dlamstar) - bs(0) * (DLshear))
            DLminus(1) = (str(1) - bc(1) * (DLcap + dlamstar) - bs(1) * (DLshear))
            DLminus(2) = (str(2) - bc(2) * (DLcap + dlamstar) - bs(2) * (DLshear))
            DLminus(3) = (str(3) - bc(3) * (DLcap + dlamstar) - bs(3) * (DLshear))
            DLminus(4) = (str(4) - bc(4) * (DLcap + dlamstar) - bs(4) * (DLshear))
            DLminus(5) = (str(5) - bc(5) * (DLcap + dlamstar) - bs(5) * (DLshear))

            '--------------------------------------
            fcapplus = yieldingFunctionCap(CalcQ(DLminus), CalcP(DLminus), pc + H_cap * (((DLcap + dlamstar) * CalcEvol(depCap)) + DLshear * (CalcGamma(depShear))))
            fcapminus = yieldingFunctionCap(CalcQ(DLplus), CalcP(DLplus), pc + H_cap * (((DLcap - dlamstar) * CalcEvol(depCap)) + DLshear * (CalcGamma(depShear))))
            DfcapDlamcap = (fcapplus - fcapminus) / (2 * dlamstar)

            fcapplus = yieldingFunction(calcQa(CalcP(DLminus)), E50, CalcQ(DLminus), Eur, gp + DLshear * CalcGamma(depShear) + (DLcap + dlamstar) * CalcGamma(depCap))
            fcapminus = yieldingFunction(calcQa(CalcP(DLplus)), E50, CalcQ(DLplus), Eur, gp + DLshear * CalcGamma(depShear) + (DLcap - dlamstar) * CalcGamma(depCap))
            DfDlamcap = (fcapplus - fcapminus) / (2 * dlamstar)
            '--------------------------------------

            DLplus(0) = (str(0) - bc(0) * (DLcap) - bs(0) * (DLshear - dlamstar))
            DLplus(1) = (str(1) - bc(1) * (DLcap) - bs(1) * (DLshear - dlamstar))
            DLplus(2) = (str(2) - bc(2) * (DLcap) - bs(2) * (DLshear - dlamstar))
            DLplus(3) = (str(3) - bc(3) * (DLcap) - bs(3) * (DLshear - dlamstar))
            DLplus(4) = (str(4) - bc(4) * (DLcap) - bs(4) * (DLshear - dlamstar))
            DLplus(5) = (str(5) - bc(5) * (DLcap) - bs(5) * (DLshear - dlamstar))

            DLminus(0) = (str(0) - bc(0) * DLcap - bs(0) * (DLshear + dlamstar))
            DLminus(1) = (str(1) - bc(1) * DLcap - bs(1) * (DLshear + dlamstar))
            DLminus(2) = (str(2) - bc(2) * DLcap - bs(2) * (DLshear + dlamstar))
            DLminus(3) = (str(3) - bc(3) * DLcap - bs(3) * (DLshear + dlamstar))
            DLminus(4) = (str(4) - bc(4) * DLcap - bs(4) * (DLshear + dlamstar))
            DLminus(5) = (str(5) - bc(5) * DLcap - bs(5) * (DLshear + dlamstar))
            '--------------------------------------

            fcapplus = yieldingFunctionCap(CalcQ(DLminus), CalcP(DLminus), pc + H_cap * ((DLcap) * CalcEvol(depCap) + (DLshear + dlamstar) * CalcEvol(depShear)))
            fcapminus = yieldingFunctionCap(CalcQ(DLplus), CalcP(DLplus), pc + H_cap * ((DLcap) * CalcEvol(depCap) + (DLshear - dlamstar) * CalcEvol(depShear)))
            DfcapDlamshear = (fcapplus - fcapminus) / (2 * dlamstar)

            fcapplus = yieldingFunction(calcQa(CalcP(DLminus)), E50, CalcQ(DLminus), Eur, gp + ((DLshear + dlamstar) * CalcGamma(depShear) + ((DLcap) * CalcGamma(depCap))))
            fcapminus = yieldingFunction(calcQa(CalcP(DLplus)), E50, CalcQ(DLplus), Eur, gp + ((DLshear - dlamstar) * CalcGamma(depShear) + ((DLcap) * CalcGamma(depCap))))
            DfDlamshear = (fcapplus - fcapminus) / (2 * dlamstar)
            '**************************************************************************************
            '*************************************** return mapping stuff
            fshearnow = yieldingFunction(qa, E50, q, Eur, Gammap)
            fcapnow = yieldingFunctionCap(q, p, Pcap)

            dltlist.Add(fshearnow)
            yieldlist.Add(fcapnow)
            If Math.Abs(fshearnow) < 0.00001 And Math.Abs(fcapnow) < 0.00001 Then
                SmoothCap_shearV2 = -1
                Exit Function
            End If
            ' LSsolve is 1/det of the Jacobian [[dFs/dLs, dFs/dLc], [dFc/dLs, dFc/dLc]]. A zero
            ' determinant shows a message; in Double arithmetic the division gives an infinite or
            ' NaN factor rather than throwing.
            LSsolve = (1 / (DfDlamshear * DfcapDlamcap - DfDlamcap * DfcapDlamshear))
            If (DfDlamshear * DfcapDlamcap - DfDlamcap * DfcapDlamshear) = 0 Then
                MsgBox("shear-cap combined return issue.")
            End If
            DLshear = DLshear - (fshearnow * LSsolve * DfcapDlamcap - fcapnow * LSsolve * DfDlamcap)
            DLcap = DLcap - (-fshearnow * LSsolve * DfcapDlamshear + fcapnow * LSsolve * DfDlamshear)

        Next
        MsgBox("incorect ?")
        SmoothCap_shearV2 = 0
    End Function
    ''' <summary>
    ''' Both multipliers start at 0. bc is the deviatoric part of bs and evalShear its mean; the
    ''' stress is (trial deviator - DLs*bc)/rc plus a mean stress (ptr - DLs*evalShear)/(1+2K*DLc).
    ''' </summary>
    Function SmoothCap_shearV1(ByRef str() As Double, ByRef ptr As Double, ByRef bs() As Double,
                               ByRef depShear() As Double, ByRef DLs As Double, ByRef DLc As Double) As Double
        Dim dltlist As New List(Of Double)
        Dim yieldlist As New List(Of Double)

        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

        Dim DfDlamshear As Double
        Dim DfDlamcap As Double
        Dim DfcapDlamshear As Double
        Dim DfcapDlamcap As Double
        Dim LSsolve, rc As Double
        Dim dlamstar As Double
        dlamstar = 0.0000000001

        DLc = 0
        DLs = 0
        Dim bc(5) As Double
        Dim evalShear As Double = (bs(0) + bs(1) + bs(2)) / 3
        bc(0) = bs(0) - evalShear
        bc(1) = bs(1) - evalShear
        bc(2) = bs(2) - evalShear
        bc(3) = bs(3)
        bc(4) = bs(4)
        bc(5) = bs(5)
        Dim stressdev(5) As Double
        stressdev(0) = str(0) - ptr
        stressdev(1) = str(1) - ptr
        stressdev(2) = str(2) - ptr
        stressdev(3) = str(3)
        stressdev(4) = str(4)
        stressdev(5) = str(5)
        For i As Integer = 0 To 100 'max number of iterations
            Dim PTRIALpDlamShear As Double = (ptr - DLs * evalShear) / (1 + 2 * K * DLc)
            rc = 1 + (6 * G * DLc / Mcap ^ 2)
            Dim s(5) As Double
            s(0) = (stressdev(0) - DLs * bc(0)) / rc + PTRIALpDlamShear
            s(1) = (stressdev(1) - DLs * bc(1)) / rc + PTRIALpDlamShear
            s(2) = (stressdev(2) - DLs * bc(2)) / rc + PTRIALpDlamShear
            s(3) = (stressdev(3) - DLs * bc(3)) / rc
            s(4) = (stressdev(4) - DLs * bc(4)) / rc
            s(5) = (stressdev(5) - DLs * bc(5)) / rc
            Dim q As Double = CalcQ(s)
            Dim qa As Double = calcQa(PTRIALpDlamShear)
            ' Pcap adds DLs times the trace of depShear plus twice the current mean stress; Gammap
            ' adds the shear part DLs*Gamma(depShear) and a cap part
            ' DLc*3/Mcap^2*Gamma(stressdev).
            Dim Pcap As Double = pc + H_cap * (((DLs * CalcEvol(depShear)) + 2 * (PTRIALpDlamShear)))
            Dim Gammap As Double = gp + (DLs * CalcGamma(depShear) + (DLc * 3 / (Mcap ^ 2) * CalcGamma(stressdev)))

            '**************************************************************************************
            '*************************************** calculate derivative of the yield functions Vanadapalli and Elwood
            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

            'Analytical stuff for iterative derivative
            '*****************************************


            Dim PTRIALpDlamShearPlus As Double = (ptr - (DLs - dlamstar) * evalShear) / (1 + 2 * K * DLc)
            Dim PTRIALpDlamShearMinus As Double = (ptr - (DLs + dlamstar) * evalShear) / (1 + 2 * K * DLc)
            Dim sPlus(5) As Double
            sPlus(0) = (stressdev(0) - (DLs - dlamstar) * bc(0)) / rc + PTRIALpDlamShearPlus
            sPlus(1) = (stressdev(1) - (DLs - dlamstar) * bc(1)) / rc + PTRIALpDlamShearPlus
            sPlus(2) = (stressdev(2) - (DLs - dlamstar) * bc(2)) / rc + PTRIALpDlamShearPlus
            sPlus(3) = (stressdev(3) - (DLs - dlamstar) * bc(3)) / rc
            sPlus(4) = (stressdev(4) - (DLs - dlamstar) * bc(4)) / rc
            sPlus(5) = (stressdev(5) - (DLs - dlamstar) * bc(5)) / rc
            Dim sMinus(5) As Double
            sMinus(0) = (stressdev(0) - (DLs + dlamstar) * bc(0)) / rc + PTRIALpDlamShearMinus
            sMinus(1) = (stressdev(1) - (DLs + dlamstar) * bc(1)) / rc + PTRIALpDlamShearMinus
            sMinus(2) = (stressdev(2) - (DLs + dlamstar) * bc(2)) / rc + PTRIALpDlamShearMinus
            sMinus(3) = (stressdev(3) - (DLs + dlamstar) * bc(3)) / rc
            sMinus(4) = (stressdev(4) - (DLs + dlamstar) * bc(4)) / rc
            sMinus(5) = (stressdev(5) - (DLs + dlamstar) * bc(5)) / rc
            Dim cappCap1Plus As Double = pc + H_cap * (((DLs - dlamstar) * CalcEvol(depShear)) + 2 * (PTRIALpDlamShearPlus))
            Dim GammapcapPlus As Double = gp + ((DLs - dlamstar) * CalcGamma(depShear) + (DLc * 3 / (Mcap ^ 2) * CalcGamma(stressdev)))
            Dim cappCap1Minus As Double = pc + H_cap * (((DLs + dlamstar) * CalcEvol(depShear)) + 2 * (PTRIALpDlamShearMinus))
            Dim GammapcapMinus As Double = gp + ((DLs + dlamstar) * CalcGamma(depShear) + (DLc * 3 / (Mcap ^ 2) * CalcGamma(stressdev)))
            Dim fcapplus As Double = yieldingFunctionCap(CalcQ(sMinus), CalcP(sMinus), cappCap1Minus)
            Dim fcapminus As Double = yieldingFunctionCap(CalcQ(sPlus), CalcP(sPlus), cappCap1Plus)
            Dim shearplus As Double = yieldingFunction(calcQa(CalcP(sMinus)), E50, CalcQ(sMinus), Eur, GammapcapMinus)
            Dim shearminus As Double = yieldingFunction(calcQa(CalcP(sPlus)), E50, CalcQ(sPlus), Eur, GammapcapPlus)
            DfcapDlamshear = (fcapplus - fcapminus) / (2 * dlamstar)
            DfDlamshear = (shearplus - shearminus) / (2 * dlamstar)


            ' Slope with respect to DLc: rc and the mean-stress divisor are rebuilt at DLc ±
            ' dlamstar with DLs held.
            Dim rcDlamStarPlus As Double = 1 + (6 * G * (DLc - dlamstar) / Mcap ^ 2)
            Dim rcDlamStarMinus As Double = 1 + (6 * G * (DLc + dlamstar) / Mcap ^ 2)
            PTRIALpDlamShearPlus = (ptr - DLs * evalShear) / (1 + 2 * K * (DLc - dlamstar))
            PTRIALpDlamShearMinus = (ptr - DLs * evalShear) / (1 + 2 * K * (DLc + dlamstar))
            sPlus(0) = (stressdev(0) - DLs * bc(0)) / rcDlamStarPlus + PTRIALpDlamShearPlus
            sPlus(1) = (stressdev(1) - DLs * bc(1)) / rcDlamStarPlus + PTRIALpDlamShearPlus
            sPlus(2) = (stressdev(2) - DLs * bc(2)) / rcDlamStarPlus + PTRIALpDlamShearPlus
            sPlus(3) = (stressdev(3) - DLs * bc(3)) / rcDlamStarPlus
            sPlus(4) = (stressdev(4) - DLs * bc(4)) / rcDlamStarPlus
            sPlus(5) = (stressdev(5) - DLs * bc(5)) / rcDlamStarPlus
            sMinus(0) = (stressdev(0) - DLs * bc(0)) / rcDlamStarMinus + PTRIALpDlamShearMinus
            sMinus(1) = (stressdev(1) - DLs * bc(1)) / rcDlamStarMinus + PTRIALpDlamShearMinus
            sMinus(2) = (stressdev(2) - DLs * bc(2)) / rcDlamStarMinus + PTRIALpDlamShearMinus
            sMinus(3) = (stressdev(3) - DLs * bc(3)) / rcDlamStarMinus
            sMinus(4) = (stressdev(4) - DLs * bc(4)) / rcDlamStarMinus
            sMinus(5) = (stressdev(5) - DLs * bc(5)) / rcDlamStarMinus
            cappCap1Plus = pc + H_cap * (((DLs) * CalcEvol(depShear)) + 2 * (PTRIALpDlamShearPlus))
            GammapcapPlus = gp + ((DLs) * CalcGamma(depShear) + ((DLc - dlamstar) * 3 / (Mcap ^ 2) * CalcGamma(stressdev)))
            cappCap1Minus = pc + H_cap * (((DLs) * CalcEvol(depShear)) + 2 * (PTRIALpDlamShearMinus))
            GammapcapMinus = gp + ((DLs) * CalcGamma(depShear) + ((DLc + dlamstar) * 3 / (Mcap ^ 2) * CalcGamma(stressdev)))
            fcapplus = yieldingFunctionCap(CalcQ(sMinus), CalcP(sMinus), cappCap1Minus)
            fcapminus = yieldingFunctionCap(CalcQ(sPlus), CalcP(sPlus), cappCap1Plus)
            shearplus = yieldingFunction(calcQa(CalcP(sMinus)), E50, CalcQ(sMinus), Eur, GammapcapMinus)
            shearminus = yieldingFunction(calcQa(CalcP(sPlus)), E50, CalcQ(sPlus), Eur, GammapcapPlus)
            DfcapDlamcap = (fcapplus - fcapminus) / (2 * dlamstar)
            DfDlamcap = (shearplus - shearminus) / (2 * dlamstar)
            '**************************************************************************************
            '*************************************** return mapping stuff

            Dim fshearnow As Double = yieldingFunction(qa, E50, q, Eur, Gammap)
            Dim fcapnow As Double = yieldingFunctionCap(q, PTRIALpDlamShear, Pcap)
            ' Converged only when both functions meet their tolerances: 1e-5 for shear, tolcap for
            ' cap.
            If Math.Abs(fshearnow) < 0.00001 And Math.Abs(fcapnow) < tolcap Then
                SmoothCap_shearV1 = -1
                Exit Function
            End If
            LSsolve = (1 / (DfDlamshear * DfcapDlamcap - DfDlamcap * DfcapDlamshear))
            If (DfDlamshear * DfcapDlamcap - DfDlamcap * DfcapDlamshear) = 0 Then
                MsgBox("shear-cap combined return issue.")
            End If
            ' Newton step by Cramer's rule: ΔDLs = (Fs*dFc/dLc - Fc*dFs/dLc)/det and ΔDLc =
            ' (Fc*dFs/dLs - Fs*dFc/dLs)/det.
            DLs = DLs - (fshearnow * LSsolve * DfcapDlamcap - fcapnow * LSsolve * DfDlamcap)
            DLc = DLc - (-fshearnow * LSsolve * DfcapDlamshear + fcapnow * LSsolve * DfDlamshear)

        Next
        SmoothCap_shearV1 = 0
    End Function
    ''' <summary>
    ''' Same power law as CalcE50 applied to G0ref.
    ''' </summary>
    Function CalcG0(s1 As Double)
        Return G0ref * ((sinphi * Math.Max(-s1, 0.1 * sigmaref) + co * cosphi) / (sinphi * sigmaref + co * cosphi)) ^ m
    End Function
    ''' <summary>
    ''' Returns a shear modulus for the increment from a hyperbolic reduction curve. The deviatoric
    ''' increment is diagonalised, the history tensor is expressed in those axes, and dpla and dpla1
    ''' are history measures before and after adding the increment. The modulus is averaged between
    ''' them and never below G0lim.
    ''' </summary>
    Function CalculationSmallStrainStiffness(ByRef de() As Double, ByRef G0 As Double)
        ' G0lim is the shear modulus matching Eur; G0inv is the ratio G0/G0lim.
        Dim G0lim As Double = Eur / 2 / (1 + vur)
        Dim G0inv As Double = G0 / G0lim

        Dim dvol As Double = de(0) + de(1) + de(2)
        Dim DeeDevir(6) As Double
        DeeDevir(0) = de(0) - dvol / 3
        DeeDevir(1) = de(1) - dvol / 3
        DeeDevir(2) = de(2) - dvol / 3
        DeeDevir(3) = de(3) / 2
        DeeDevir(4) = de(4) / 2
        DeeDevir(5) = de(5) / 2

        Dim hGlobal As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(3, 3)
        hGlobal(0, 0) = HVec(0)
        hGlobal(1, 1) = HVec(1)
        hGlobal(2, 2) = HVec(2)
        hGlobal(0, 1) = HVec(3)
        hGlobal(1, 0) = HVec(3)
        hGlobal(1, 2) = HVec(4)
        hGlobal(2, 1) = HVec(4)
        hGlobal(2, 0) = HVec(5)
        hGlobal(0, 2) = HVec(5)

        Dim Eps As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(3, 3)
        Dim epsLam As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(3, 3)
        Dim projMat As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(3, 3)

        Eps(0, 0) = DeeDevir(0)
        Eps(1, 1) = DeeDevir(1)
        Eps(2, 2) = DeeDevir(2)
        Eps(0, 1) = DeeDevir(3)
        Eps(1, 0) = DeeDevir(3)
        Eps(0, 1) = DeeDevir(3)
        Eps(1, 2) = DeeDevir(4)
        Eps(2, 1) = DeeDevir(4)
        Eps(2, 0) = DeeDevir(5)
        Eps(0, 2) = DeeDevir(5)
        ' Symmetric decomposition gives orthonormal eigenvectors V; V^T*hGlobal*V expresses the
        ' history in the principal axes of the strain increment, where epsLam is diagonal.
        Dim evd As MathNet.Numerics.LinearAlgebra.Factorization.Evd(Of Double) = Eps.Evd(MathNet.Numerics.LinearAlgebra.Symmetricity.Symmetric)
        Dim eigenVectors As MathNet.Numerics.LinearAlgebra.Matrix(Of Double) = evd.EigenVectors()
        Dim eigenValues As MathNet.Numerics.LinearAlgebra.Vector(Of Double) = evd.EigenValues().Real
        epsLam(0, 0) = eigenValues(0)
        epsLam(1, 1) = eigenValues(1)
        epsLam(2, 2) = eigenValues(2)
        Dim Hbar As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(3, 3)
        Dim H As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(3, 3)
        H = eigenVectors.Transpose() * hGlobal * eigenVectors

        ' dpla = sqrt(3)*||epsLam*H||/||epsLam||, the history measured along the current strain
        ' direction; it stays 0 when the increment is zero.
        Dim normEps As Double = Math.Sqrt(doubleDot(epsLam, epsLam))
        Dim BigHLam As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(3, 3)
        BigHLam = (epsLam * H)
        Dim normBigHlam As Double = Math.Sqrt(doubleDot(BigHLam, BigHLam))
        Dim dpla As Double
        If normEps <> 0 Then
            dpla = Math.Sqrt(3) * normBigHlam / normEps
        End If


        'now find G0 multipllier
        Dim Cm As New MathNet.Numerics.LinearAlgebra.Double.DiagonalMatrix(3, 3)
        Dim CmBar As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(3, 3)
        Dim One As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(3, 3)
        Dim ONEih As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix
        Dim HupdateTilde As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(3, 3)
        Dim thirdTerm As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(3, 3)
        ' Per principal direction, Cm is 1 when the strain keeps the sign of the history's
        ' diagonal and 1/sqrt(H_ii + 1) when it reverses.
        If (epsLam(0, 0) * H(0, 0)) >= 0 Then
            Cm(0, 0) = 1
        Else
            Cm(0, 0) = 1 / Math.Sqrt((H(0, 0) + 1))
        End If
        If (epsLam(1, 1) * H(1, 1)) >= 0 Then
            Cm(1, 1) = 1
        Else
            Cm(1, 1) = 1 / Math.Sqrt((H(1, 1) + 1))
        End If
        If (epsLam(2, 2) * H(2, 2)) >= 0 Then
            Cm(2, 2) = 1
        Else
            Cm(2, 2) = 1 / Math.Sqrt((H(2, 2) + 1))
        End If
        ' One refers to the same matrix object as H, not a copy, so H itself gains the identity
        ' here; H is not read after this point.
        One = H
        One(0, 0) = One(0, 0) + 1
        One(1, 1) = One(1, 1) + 1
        One(2, 2) = One(2, 2) + 1

        ONEih = Cm.Transpose * (One) * Cm
        thirdTerm(0, 0) = epsLam(0, 0) - 1
        thirdTerm(1, 1) = epsLam(1, 1) - 1
        thirdTerm(2, 2) = epsLam(2, 2) - 1
        thirdTerm(0, 1) = epsLam(0, 1)
        thirdTerm(1, 0) = epsLam(1, 0)
        HupdateTilde = (ONEih) + thirdTerm
        normEps = Math.Sqrt(doubleDot(epsLam, epsLam))
        BigHLam = (epsLam * HupdateTilde)
        Dim normBigHlam1 As Double = Math.Sqrt(doubleDot(BigHLam, BigHLam))
        Dim dpla1 As Double
        If normEps <> 0 Then
            dpla1 = Math.Sqrt(3) * normBigHlam1 / normEps
        End If
        Dim DeltaDpla As Double
        '****************************************************************
        'small strain
        DeltaDpla = dpla1 - dpla
        ' These use F(x) = G0*x/(1 + a*x) with a = 0.385/(2*Gamma07); its tangent is G0/(1 +
        ' a*x)^2.
        Dim gamma07scaled As Double = 1 + (0.385 * (dpla1) / (2 * Gamma07))
        Dim dplaScaled As Double = 1 + (0.385 * (dpla) / (2 * Gamma07))
        Dim dplAiExp As Double = (2 * Gamma07 / 0.385)
        ' d9LaI is where that tangent falls to G0lim: (1 + a*x)^2 = G0/G0lim. G0 = 4*G0lim and
        ' Gamma07 = 1e-4 give 1/a ≈ 5.19e-4.
        Dim d9LaI As Double = (Math.Sqrt(G0inv) - 1) * (2 * Gamma07 / 0.385)
        Dim DLAIscaled As Double = 1 + (0.385 * d9LaI / (2 * Gamma07))
        Dim Gsmall As Double
        ' Unloading or no growth uses the tangent at dpla; growth below d9LaI uses the secant of
        ' F; crossing d9LaI uses F up to d9LaI and G0lim beyond. Example: dpla = 0, dpla1 =
        ' 1.5e-3, G0 = 4*G0lim and d9LaI = 5.19e-4 give about 1.35*G0lim.
        If DeltaDpla <= 0 Then
            Gsmall = G0 * ((1 / (dplaScaled)) - (dpla * 0.385 / (2 * Gamma07) / (dplaScaled ^ 2)))
        ElseIf dpla < d9LaI And dpla1 < d9LaI Then
            Gsmall = (G0 / DeltaDpla) * ((dpla1 / (gamma07scaled)) - (dpla / (dplaScaled)))

        ElseIf dpla < d9LaI And dpla1 > d9LaI Then
            Gsmall = ((G0 * ((d9LaI / DLAIscaled) - (dpla / (dplaScaled))) + G0lim * (dpla1 - d9LaI)) / (DeltaDpla))
        Else
            Gsmall = G0lim
        End If
        Dim ModulusRatio As Double = Gsmall / G0
        ' Below 1e-6 the increment is treated as fully elastic at G0.
        If dpla1 < 0.000001 Then
            Gsmall = G0
        End If
        ' The updated history is rotated back to global axes and stored in HTempVec in xx, yy, zz,
        ' xy, yz, zx order.
        hGlobal = (eigenVectors * HupdateTilde * eigenVectors.Transpose())
        HTempVec(0) = hGlobal(0, 0)
        HTempVec(1) = hGlobal(1, 1)
        HTempVec(2) = hGlobal(2, 2)
        HTempVec(3) = hGlobal(0, 1)
        HTempVec(4) = hGlobal(1, 2)
        HTempVec(5) = hGlobal(2, 0)
        'small strain

        Return Math.Max(Gsmall, G0lim)
    End Function

    ''' <summary>
    ''' Frobenius inner product of two 3x3 matrices, the sum of element-wise products.
    ''' </summary>
    Function doubleDot(ByRef TensorA As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix, ByRef TensorB As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix) As Double
        Dim sum As Double
        For i As Integer = 0 To 2
            For j As Integer = 0 To 2
                sum += TensorA(i, j) * TensorB(i, j)
            Next
        Next
        Return sum
    End Function
    ''' <summary>
    ''' Reports 0 whenever the last computation was elastic, otherwise the state code set by the
    ''' return routines.
    ''' </summary>
    Public Overrides Function StateLocation()
        If IsYielded Then
            Return state
        Else
            Return 0 'elastic
        End If
    End Function
    ''' <summary>
    ''' Mobilised ratio q/|qa| of the committed stress; q = 50 with qa = 100 gives 0.5. qa = 0
    ''' returns 1.
    ''' </summary>
    Public Overrides Function DistanceToFailure()
        Dim q As Double = CalcQ(stot)
        Dim qa As Double = calcQa(CalcP(stot))
        If qa = 0 Then
            Return 1
        Else
            Return Math.Abs(q) / Math.Abs(qa)
        End If
    End Function
    Public Overrides Function LodeAngle()
        Return calcThetaLode(stot)
    End Function
    ''' <summary>
    ''' The copy takes the same parameters and fsCurrent but starts from the constructor's zero
    ''' stress, strain and history.
    ''' </summary>
    Function CopyMat()
        Return New SmoothsmallSoilHardening(MATid, E50ref, Eoedref, Eurref, G0ref, Gamma07, m, sigmaref, vur, co, phi, psi, Rf, Kw, activeFailType, useAsMohrCoulomb) With {.fsCurrent = fsCurrent}
    End Function
    ''' <summary>
    ''' Plane-strain order xx, yy, xy, zz, matching CalculationSnPlaneStrain.
    ''' </summary>
    Public Overrides Function getStress()
        Return {stot(0), stot(1), stot(3), stot(2)}
    End Function
    ''' <summary>
    ''' Returns the stot array object itself, unlike getetot which returns a copy.
    ''' </summary>
    Public Overrides Function getStress3D()
        Return stot
    End Function
    ''' <summary>
    ''' Packs the arguments into 3D order xx, yy, zz, xy with zero yz and zx.
    ''' </summary>
    Public Overrides Sub imposeStressStatePlainStrain(ByRef Sxx As Double, ByRef Syy As Double, ByRef Szz As Double, ByRef Sxy As Double)
        imposeStressState3D({Sxx, Syy, Szz, Sxy, 0, 0})
    End Sub
    ''' <summary>
    ''' Sets committed state directly, with no update call needed. A stress between the hardening
    ''' and Mohr-Coulomb surfaces is kept with gp chosen to put it on the hardening surface; a
    ''' stress beyond failure is returned by returnhardening; otherwise it is kept as elastic.
    ''' </summary>
    Public Overrides Sub imposeStressState3D(ByRef Simp() As Double)
        Dim s() As Double = Simp

        Dim pntrial As Double = (s(0) + s(1) + s(2)) / 3
        Dim Q As Double = sinphi * CalcQ(s)
        Dim fhta As Double = Q / calcQa(CalcP(s))
        Dim sinpsith As Double = (sinphi - sinpsi) / (1 - sinphi * sinpsi)
        Dim sinnew As Double = Math.Max(Math.Min(sinpsi, (fhta - sinpsith) / (1 - fhta * sinpsith)), 0)
        Dim htabar_cur As Double = 6 * sinnew / (3 - sinnew)
        Dim scut(5) As Double

        If isYieldingHardening(s, pntrial, gp) And CalcQ(s) - calcQa(pntrial) < tol Then
            scut = s
            Dim MCstr As Double = CalcQ(s) * Rf
            ' Inverse of the rq relation in yieldingFunction: with r = Rf*q/qa, gp = qa/Eur*r*(r +
            ' factor - 1)/(1 - r) puts the surface through this stress.
            gptemp = calcQa(pntrial) / 2 / E50 * MCstr / (calcQa(pntrial) - MCstr) - MCstr / Eur
            ' The cap is placed 5% beyond the circle through the stress: q = 60, p = -80, Mcap = 1
            ' give -105, kept only if more negative than pc.
            pctemp = Math.Min(pc, 1.05 * -Math.Sqrt(((CalcQ(scut) ^ 2) / (Mcap ^ 2)) + (CalcP(scut) ^ 2)))
            IsYielded = True

        ElseIf isYieldingHardening(s, pntrial, gp) Then
            returnhardening(s, pntrial, scut, htabar_cur)
            pctemp = Math.Min(pc, 1.05 * -Math.Sqrt(((CalcQ(scut) ^ 2) / (Mcap ^ 2)) + (CalcP(scut) ^ 2)))
            IsYielded = True
        Else
            scut = s
            IsYielded = False
        End If

        Dim sp(2) As Double
        Dim eigproj(2, 1) As Double
        Dim repeat As Boolean
        spec2D(scut(0), scut(1), scut(3), sp, eigproj, repeat)
        sp(2) = scut(2)

        Dim iistress As Integer
        Dim jjstress As Integer
        Dim mmstress As Integer
        Dim s1stress As Double
        Dim s2stress As Double
        Dim s3stress As Double
        findPrincCoordinates(iistress, jjstress, mmstress, s1stress, s2stress, s3stress, sp)
        If UseS1dependency Then
            pftemp = s1stress
        Else
            pftemp = (scut(0) + scut(1) + scut(2)) / 3
        End If

        ' stot takes the scut array object; in the branches that assign scut = s that is the
        ' caller's Simp array.
        stot = scut

        gp = gptemp
        SexcessPore = SexcessPoreTemp
        pf = pftemp
        pc = pctemp

        E50 = CalcE50(pf)
        Eur = CalcEur(pf)
        H_cap = CalcHcap(pf)
        Dim lode As Double = calcThetaLode(stot)
        UpdateHtaKsi(lode)

        G0 = CalcG0(pf)
        G = G0
        K = 2 * G * (1 + vur) / 3 / (1 - 2 * vur)
    End Sub


    ''' <summary>
    ''' Strength reduction relative to the last factor: co*fsCurrent/FS and tan(phi)*fsCurrent/FS.
    ''' From fsCurrent = 1 to FS = 1.5, c = 10 becomes 6.67 and phi = 30 degrees becomes about 21.05
    ''' degrees; psi keeps its value.
    ''' </summary>
    Public Overrides Sub changeMaterialsStrength(ByRef FS As Double)
        co = co * fsCurrent / FS
        phi = Math.Atan(Math.Tan(phi) * fsCurrent / FS)
        sinphi = Math.Sin(phi)
        cosphi = Math.Cos(phi)
        sinpsi = Math.Sin(psi)

        ksi_paper = sinphi * (9 - sinphi ^ 2) / (3 + sinphi ^ 2) ^ 1.5

        hta_paper = 2 * sinphi / Math.Sqrt(3 + sinphi ^ 2)

        KOnc = 1 - sinphi

        Dim a As Double = Eoedref / 3 / (1 - 2 * vur)
        Dim b As Double = Eurref / Eoedref * KOnc / (1 + 2 * KOnc) / (1 - 2 * vur)
        Hcapref = a / (b - 1)
        ' fsCurrent is set only after the stress is reimposed, so the next call scales from this
        ' FS.
        imposeStressState3D_StrengthReduction()
        fsCurrent = FS

    End Sub
    ''' <summary>
    ''' Temp fields are reset to committed values first, so branches that do not compute new history
    ''' commit it unchanged.
    ''' </summary>
    Sub imposeStressState3D_StrengthReduction()
        gptemp = gp
        pctemp = pc
        SexcessPoreTemp = SexcessPore
        pftemp = pf
        '-------------------------------------------------
        Dim s() As Double = stot

        Dim pntrial As Double = (s(0) + s(1) + s(2)) / 3
        Dim Q As Double = sinphi * CalcQ(s)
        Dim fhta As Double = Q / calcQa(CalcP(s))
        Dim sinpsith As Double = (sinphi - sinpsi) / (1 - sinphi * sinpsi)
        Dim sinnew As Double = Math.Max(Math.Min(sinpsi, (fhta - sinpsith) / (1 - fhta * sinpsith)), 0)
        Dim htabar_cur As Double = 6 * sinnew / (3 - sinnew)
        Dim scut(5) As Double

        If isYieldingHardening(s, pntrial, gp) And CalcQ(s) - calcQa(pntrial) < tol Then
            scut = s
            Dim MCstr As Double = CalcQ(s) * Rf
            gptemp = calcQa(pntrial) / 2 / E50 * MCstr / (calcQa(pntrial) - MCstr) - MCstr / Eur
            pctemp = Math.Min(pc, 1.05 * -Math.Sqrt(((CalcQ(scut) ^ 2) / (Mcap ^ 2)) + (CalcP(scut) ^ 2)))
            IsYielded = True

        ElseIf isYieldingHardening(s, pntrial, gp) Then
            returnhardening(s, pntrial, scut, htabar_cur)
            pctemp = Math.Min(pc, 1.05 * -Math.Sqrt(((CalcQ(scut) ^ 2) / (Mcap ^ 2)) + (CalcP(scut) ^ 2)))
            IsYielded = True
        Else
            scut = s
            IsYielded = False
        End If

        Dim sp(2) As Double
        Dim eigproj(2, 1) As Double
        Dim repeat As Boolean
        spec2D(scut(0), scut(1), scut(3), sp, eigproj, repeat)
        sp(2) = scut(2)

        Dim iistress As Integer
        Dim jjstress As Integer
        Dim mmstress As Integer
        Dim s1stress As Double
        Dim s2stress As Double
        Dim s3stress As Double
        findPrincCoordinates(iistress, jjstress, mmstress, s1stress, s2stress, s3stress, sp)
        If UseS1dependency Then
            pftemp = s1stress
        Else
            pftemp = (scut(0) + scut(1) + scut(2)) / 3
        End If

        stot = scut

        gp = gptemp
        SexcessPore = SexcessPoreTemp
        pf = pftemp
        pc = pctemp

        E50 = CalcE50(pf)
        Eur = CalcEur(pf)
        H_cap = CalcHcap(pf)
        Dim lode As Double = calcThetaLode(stot)
        UpdateHtaKsi(lode)

        G0 = CalcG0(pf)
        G = G0
        K = 2 * G * (1 + vur) / 3 / (1 - 2 * vur)
    End Sub

    ''' <summary>
    ''' Mohr-Coulomb form: at Lode angle 0 and phi = 30 degrees, hta = sqrt(3)*0.5 ≈ 0.866 and ksi =
    ''' hta*cot(phi) = 1.5.
    ''' </summary>
    Public Sub UpdateHtaKsiMC(ByRef thetalode As Double)
        hta = (Math.Sqrt(3) * sinphi) / (Math.Cos(thetalode) - (1 / Math.Sqrt(3)) * Math.Sin(thetalode) * sinphi)
        ksi = (hta * cosphi) / sinphi
    End Sub


    Public Sub UpdateHtaKsi(ByRef thetalode As Double)
        If activeFailType = failtype_MC Then
            UpdateHtaKsiMC(thetalode)
        ElseIf activeFailType = failtype_NatsuokaNakai Then
            UpdateHtaKsiMN(thetalode)
        End If
    End Sub


    ''' <summary>
    ''' The calcThetaCapital(thetaRef) factors cancel, so hta =
    ''' 3*sqrt(3)*hta_paper/calcThetaCapital(thetalode); at Lode angle 0 that is sqrt(3)*hta_paper,
    ''' about 0.961 for phi = 30 degrees.
    ''' </summary>
    Public Sub UpdateHtaKsiMN(ByRef thetalode As Double)
        Dim constTerm As Double = (3 * (Math.Sqrt(3)) * hta_paper)
        Dim numerator, denominator As Double
        ' This value equals Math.PI/6, the upper clamp of calcThetaLode.
        Dim thetaRef As Double = 0.5235987755982988
        numerator = constTerm / calcThetaCapital(thetaRef)
        Dim thetaCapital As Double = calcThetaCapital(thetalode)
        thetaRef = 0.5235987755982988
        denominator = thetaCapital / calcThetaCapital(thetaRef)
        hta = numerator / denominator
        ksi = hta * cosphi / sinphi
    End Sub
    ''' <summary>
    ''' Lode angle from J3 and q, clamped to ±π/6 and 0 when J3 or q is zero. Triaxial compression s
    ''' = (-200, -100, -100) gives J3 ≈ -74074, q = 100, argument 1 and angle π/6.
    ''' </summary>
    Function calcThetaLode(ByRef s() As Double) As Double
        Dim J3 As Double
        J3 = calcJ3(s)
        If J3 = 0 Then
            Return 0
        Else
            Dim q As Double = CalcQ(s)
            If q = 0 Then Return 0
            Return Math.Min(Math.Max(-Math.PI / 6, (1 / 3) * (Math.Asin((Math.Min(1, Math.Max(-1, -27 * J3 / 2 / q ^ 3)))))), Math.PI / 6)
        End If
    End Function
    ''' <summary>
    ''' Determinant of the deviatoric tensor with xy = s(3), yz = s(4), zx = s(5).
    ''' </summary>
    Function calcJ3(ByRef s() As Double) As Double
        Dim p As Double = (s(0) + s(1) + s(2)) / 3
        Return ((s(0) - p) * ((s(1) - p) * (s(2) - p) - (s(4) ^ 2))) - (s(3) * ((s(3) * (s(2) - p)) - (s(4) * s(5)))) + (s(5) * ((s(3) * s(4)) - ((s(1) - p) * s(5))))
    End Function
    ''' <summary>
    ''' At Lode angle 0 the sine term is 0, acos gives π/2 and the result is 2*sqrt(3)*cos(π/6) = 3.
    ''' </summary>
    Function calcThetaCapital(ByRef thetaLode As Double) As Double
        Return 2 * Math.Sqrt(3) * Math.Cos(1 / 3 * Math.Acos(ksi_paper * Math.Sin(-3 * thetaLode)))
    End Function

    ''' <summary>
    ''' ii gets the largest value, jj the smallest and mm the remaining slot. sp = (-10, -30, -20)
    ''' gives ii = 0, jj = 1, mm = 2 and s1tr, s2tr, s3tr = -10, -20, -30; with equal values the
    ''' &gt;= and &lt;= tests move both ii and jj to 2.
    ''' </summary>
    Public Sub findPrincCoordinates(ByRef ii As Integer, ByRef jj As Integer, ByRef mm As Integer, ByRef s1tr As Double, ByRef s2tr As Double, ByRef s3tr As Double,
                                    ByRef sp() As Double)
        mm = 0
        ii = 0
        jj = 0
        s1tr = sp(ii)
        s3tr = sp(jj)
        For i As Integer = 1 To 2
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
    ''' <summary> function for spectral decomposition of symmetric 2D tensor </summary>
    Public Sub spec2D(sx As Double, sy As Double, sxy As Double, ByRef sp As Double(), ByRef eigproj As Double(,), ByRef repeat As Boolean)
        'Find Principal Stresses
        Dim tr As Double = sx + sy
        Dim denoma As Double
        ' r is the difference of the two principal values; sx = 3, sy = 1, sxy = 0 gives r = 2 and
        ' sp = (3, 1).
        Dim r As Double = Math.Sqrt((sx - sy) ^ 2 + 4 * sxy ^ 2)
        sp(0) = 0.5 * (tr + r)
        sp(1) = 0.5 * (tr - r)

        Dim Distinct As Double = sp(0) - sp(1)
        Dim maxv As Double = Math.Max(Math.Abs(sp(0)), Math.Abs(sp(1)))
        If maxv <> 0 Then
            Distinct = Distinct / maxv
        End If
        ' Relative separation under 1e-5 counts as repeated, and the projections come from
        ' eigenvectors because the closed form below would divide by nearly zero.
        If Distinct < 0.00001 Then
            repeat = True
            Dim tensor As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(2, 2)
            tensor(0, 0) = sx
            tensor(0, 1) = sxy
            tensor(1, 0) = sxy
            tensor(1, 1) = sy
            Dim EVD As MathNet.Numerics.LinearAlgebra.Matrix(Of Double) = tensor.Evd(MathNet.Numerics.LinearAlgebra.Symmetricity.Symmetric).EigenVectors
            eigproj(0, 0) = EVD(0, 0) ^ 2
            eigproj(1, 0) = EVD(1, 0) ^ 2
            eigproj(2, 0) = EVD(0, 0) * EVD(1, 0)
            eigproj(0, 1) = EVD(0, 1) ^ 2
            eigproj(1, 1) = EVD(1, 1) ^ 2
            eigproj(2, 1) = EVD(0, 1) * EVD(1, 1)
        Else
            repeat = False
            ' Closed-form projections in xx, yy, xy order: for sx = 3, sy = 1, sxy = 0 the first
            ' is (1, 0, 0) and the second (0, 1, 0).
            For ij = 0 To 1
                r = sp(ij) - tr
                denoma = 1 / (sp(ij) + r)
                eigproj(0, ij) = denoma * (sx + r)
                eigproj(1, ij) = denoma * (sy + r)
                eigproj(2, ij) = denoma * sxy
            Next
        End If
    End Sub
End Class
