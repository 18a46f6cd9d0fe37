''' <summary>
''' Computes stress and tangent stiffness for a von Mises material with a constant yield stress co.
''' It takes an elastic trial step and applies a radial return when the trial equivalent stress
''' exceeds co. Each CalculationSn method reads the committed state (ee, etot, etotalplastic) and a
''' strain increment, writes results only into the Temp fields, and sets IsYielded and dg. The
''' matching CalculationDn method must run afterwards, because it reads those values. update copies
''' the Temp fields into the committed state, so a rejected increment can be retried by calling
''' CalculationSn again.
''' </summary>
Public Class VonMisesOpt

    Inherits constitutiveLawOpt
    Public ModelType As String = "VonMises"

    Dim E As Double 'Young's modulus
    Dim v As Double 'Poisson's ratio
    Dim G As Double 'Shear modulus
    Dim co As Double 'Initial yield stress
    Dim K As Double 'Bulk modulus
    Dim tol As Double = 0.000001 'plastic corrector tolerance
    Dim dg As Double 'plastic multiplier
    ''' <summary>
    ''' Index layout is 0 xx, 1 yy, 2 zz, 5 xy, with shear held as a tensor component (half the
    ''' engineering shear).
    ''' </summary>
    Dim ee(5) As Double 'elastic strain tensor
    Dim etot(5) As Double 'total strain tensor
    Dim etotalplastic As Double 'total accumulated plastic strain
    Dim stot(5) As Double 'total stress tensor
    Dim eeTemp(5) As Double 'elastic strain tensor
    Dim etotTemp(5) As Double 'total strain tensor
    Dim etotalplasticTemp As Double 'total accumulated plastic strain
    Dim stotTemp(5) As Double 'total stress tensor

    Function getetot()
        Return etot.Clone
    End Function

    ''' <summary>
    ''' Initialize VonMises 
    ''' </summary>
    ''' <param name="MATid">No zero material tag</param>
    ''' <param name="E">Elasticity modulus</param>
    ''' <param name="v">Poisson's ratio</param>
    ''' <param name="co">Initial yield stress</param>
    ''' <param name="Kw">Excess porewater pressure contribution</param>
    ''' <remarks>Initialize VonMises class</remarks>
    Sub New(ByVal MATid, ByVal E, ByVal v, ByVal co, ByVal Kw)
        Me.Kw = Kw
        Me.MATid = MATid
        Me.E = E
        Me.v = v
        G = E / 2 / (1 + v)
        K = E / 3 / (1 - 2 * v)
        Dim lam As Double = E / (1 - 2 * v) / (1 + v)
        Me.co = co
    End Sub

    ''' <summary>
    ''' de holds xx, yy and engineering xy increments, and zz strain stays at its committed value.
    ''' Sn returns xx, yy, xy, zz.
    ''' </summary>
    Overrides Sub CalculationSnPlaneStrain(ByRef de() As Double, ByRef Sn() As Double)
        'volumetric strain
        Dim ev As Double = ee(0) + de(0) + ee(1) + de(1) + ee(2)

        'deviatoric strain tensor
        Dim ed(5) As Double
        ed(0) = ee(0) + de(0) - ev / 3
        ed(1) = ee(1) + de(1) - ev / 3
        ed(2) = ee(2) - ev / 3
        ' Halving converts engineering shear to tensor shear.
        ed(5) = ee(5) + de(2) / 2

        'mean stress
        Dim Sm As Double = K * ev

        'stress invariant
        Dim sii As Double = 4 * G ^ 2 * (ed(5) ^ 2 + 1 / 2 * (ed(0) ^ 2 + ed(1) ^ 2 + ed(2) ^ 2))

        ' elasticity domain
        Dim se0 As Double = Math.Sqrt(3 * sii)
        ' Relative overshoot, so the plastic branch starts only once se0 exceeds co by more than
        ' tol·co.
        Dim yofunc As Double = (se0 - co) / co
        If Not yofunc > tol Then
            Sn(0) = 2 * G * ed(0) + Sm
            Sn(1) = 2 * G * ed(1) + Sm
            Sn(2) = 2 * G * ed(5)
            Sn(3) = 2 * G * ed(2) + Sm
            stotTemp(0) = Sn(0)
            stotTemp(1) = Sn(1)
            stotTemp(2) = Sn(2)
            stotTemp(3) = Sn(3)
            eeTemp(0) = ee(0) + de(0)
            eeTemp(1) = ee(1) + de(1)
            eeTemp(2) = ee(2)
            eeTemp(5) = ee(5) + de(2) / 2
            etotTemp(0) = etot(0) + de(0)
            etotTemp(1) = etot(1) + de(1)
            etotTemp(2) = etot(2)
            etotTemp(5) = etot(5) + de(2) / 2
            etotalplasticTemp = etotalplastic
            IsYielded = False
            Return
        Else
            'plastic multiplier
            IsYielded = True
            ' With G = 1000, co = 10 and se0 = 13: dg = 0.001 and tau = 2000·(1 − 3/13) ≈ 1538.5,
            ' which scales the equivalent stress back to exactly 10.
            dg = (se0 - co) / (3 * G)

            Dim tau As Double = 2 * G * (1 - 3 * G * dg / se0)
            Sn(0) = tau * ed(0) + Sm
            Sn(1) = tau * ed(1) + Sm
            Sn(2) = tau * ed(5)
            Sn(3) = tau * ed(2) + Sm
            stotTemp(0) = Sn(0)
            stotTemp(1) = Sn(1)
            stotTemp(2) = Sn(2)
            stotTemp(3) = Sn(3)


            ' Turns tau into the ratio of returned to trial deviator, which scales the elastic
            ' deviatoric strain the same way.
            tau = tau / (2 * G)
            eeTemp(0) = tau * ed(0) + ev / 3
            eeTemp(1) = tau * ed(1) + ev / 3
            eeTemp(2) = tau * ed(2) + ev / 3
            eeTemp(5) = tau * ed(5)
            etotTemp(0) = etot(0) + de(0)
            etotTemp(1) = etot(1) + de(1)
            etotTemp(2) = etot(2)
            etotTemp(5) = etot(5) + de(2) / 2
            etotalplasticTemp = etotalplastic + dg
        End If

    End Sub

    ''' <summary>
    ''' The yielded branch is the tangent consistent with the radial return, so it gives the solver
    ''' a matching Newton tangent.
    ''' </summary>
    Overrides Sub CalculationDnPlaneStrain(ByRef Dn(,) As Double)
        If IsYielded = False Then
            For i = 0 To 2
                For j = 0 To 2
                    Dn(i, j) = 2 * G * ConstantValues.DEVPRJ(i, j) + K * ConstantValues.SOPID(i) * ConstantValues.SOPID(j)
                Next
            Next
        Else
            Dim spm As Double = (stotTemp(0) + stotTemp(1) + stotTemp(3)) / 3
            Dim sd(3) As Double
            sd(0) = stotTemp(0) - spm
            sd(1) = stotTemp(1) - spm
            sd(2) = stotTemp(2)
            sd(3) = stotTemp(3) - spm
            Dim spe0 As Double = Math.Sqrt(sd(0) * sd(0) + sd(1) * sd(1) + 2 * sd(2) * sd(2) + sd(3) * sd(3))
            ' sqrt(3/2)·‖sd‖ equals co after the return, so adding 3G·dg recovers the trial
            ' equivalent stress.
            Dim spei As Double = Math.Sqrt(3 / 2) * spe0 + 3 * G * dg
            Dim tau As Double = 2 * G * (1 - 3 * G * dg / spei)
            Dim home As Double = 6 * G * G * (dg / spei - 1 / (3 * G)) / (spe0 * spe0)
            For i = 0 To 2
                For j = 0 To 2
                    Dn(i, j) = tau * ConstantValues.DEVPRJ(i, j) + home * sd(i) * sd(j) + K * ConstantValues.SOPID(i) * ConstantValues.SOPID(j)
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Principal directions fixed, as in the sibling laws: de and Sn hold the three normal
    ''' components. The stress is kept as in the plane strain state (xx, yy, xy, zz).
    ''' </summary>
    Overrides Sub CalculationSnPrinc(ByRef de() As Double, ByRef Sn() As Double)
        ' Only the three normal components are handled; no shear enters.
        Dim ev As Double = ee(0) + de(0) + ee(1) + de(1) + ee(2) + de(2)
        Dim ed(2) As Double
        For i = 0 To 2
            ed(i) = ee(i) + de(i) - ev / 3
        Next
        Dim Sm As Double = K * ev
        Dim se0 As Double = Math.Sqrt(3 * 2 * G ^ 2 * (ed(0) ^ 2 + ed(1) ^ 2 + ed(2) ^ 2))
        Dim tau As Double = 2 * G
        IsYielded = (se0 - co) / co > tol
        If IsYielded Then
            dg = (se0 - co) / (3 * G)
            tau = 2 * G * (1 - 3 * G * dg / se0)
        Else
            dg = 0
        End If
        ' A new array is assigned, which replaces the caller's reference through ByRef.
        Sn = {tau * ed(0) + Sm, tau * ed(1) + Sm, tau * ed(2) + Sm}
        stotTemp(0) = Sn(0)
        stotTemp(1) = Sn(1)
        ' Shear slot cleared so CalculationDnPrinc and getStress see no xy stress.
        stotTemp(2) = 0
        stotTemp(3) = Sn(2)
        For i = 0 To 2
            eeTemp(i) = tau / (2 * G) * ed(i) + ev / 3
            etotTemp(i) = etot(i) + de(i)
        Next
        etotalplasticTemp = etotalplastic + dg
    End Sub

    Overrides Sub CalculationDnPrinc(ByRef Dn(,) As Double)
        Dim sp() As Double = {stotTemp(0), stotTemp(1), stotTemp(3)}
        Dim spm As Double = (sp(0) + sp(1) + sp(2)) / 3
        Dim sd() As Double = {sp(0) - spm, sp(1) - spm, sp(2) - spm}
        Dim spe0 As Double = Math.Sqrt(sd(0) ^ 2 + sd(1) ^ 2 + sd(2) ^ 2)
        Dim tau As Double = 2 * G
        Dim home As Double = 0
        If IsYielded Then
            Dim spei As Double = Math.Sqrt(3 / 2) * spe0 + 3 * G * dg
            tau = 2 * G * (1 - 3 * G * dg / spei)
            home = 6 * G * G * (dg / spei - 1 / (3 * G)) / (spe0 * spe0)
        End If
        For i = 0 To 2
            For j = 0 To 2
                ' Adding K to every entry is K·m·mᵀ with m = (1, 1, 1).
                Dn(i, j) = tau * (If(i = j, 1, 0) - 1 / 3) + home * sd(i) * sd(j) + K
            Next
        Next
    End Sub

    ''' <summary>
    ''' Call once per accepted increment; the excess pore pressure is committed together with the
    ''' mechanical state.
    ''' </summary>
    Overrides Sub update()
        For i = 0 To 5
            ee(i) = eeTemp(i)
            etot(i) = etotTemp(i)
            stot(i) = stotTemp(i)
        Next
        etotalplastic = etotalplasticTemp
        SexcessPore = SexcessPoreTemp
    End Sub


    ''' <summary>
    ''' Linear hardening law, for example Syo = 100, Ho = 50 and plastic strain 0.02 give 101.
    ''' </summary>
    Function YieldingStress(ByRef etotalplastic, ByRef Syo, ByRef Ho)
        YieldingStress = Syo + Ho * etotalplastic
    End Function

    ''' <summary>
    ''' The copy keeps the parameters, but its strain and stress history start at zero.
    ''' </summary>
    Function CopyMat()
        Return New VonMisesOpt(Me.MATid, Me.E, Me.v, Me.co, Me.Kw)
    End Function

    ''' <summary>
    ''' Returns the stored array itself, so a caller's changes alter the committed stress, unlike
    ''' getetot, which returns a copy.
    ''' </summary>
    Public Overrides Function getStress()
        Return stot
    End Function

End Class
