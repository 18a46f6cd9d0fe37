' Computes stress for a material point from an isotropic elastic trial step using shear modulus G
' and bulk modulus K, keeping committed strain and stress apart from trial values. The
' plane-strain and principal-stress routines repack their arrays into six-component 3D order, call
' CalculationSn3D, and unpack the result. CalculationSn3D writes only the Temp arrays, so update
' must be called to commit a step, and an uncommitted step can be recomputed from the committed
' state. The committed state is written as 13 space-separated numbers and can be read back from a
' token array.
Partial Public Class SandDafalias
    Inherits constitutiveLawOpt

    Public ModelType As String = "SandDafalias"

    Dim G0, nu, lambda, ec_ref As Double
    Public e0 As Double
    Dim xi, M_c, nb, nd, h0, ch, A0, c, m, zmax, zc As Double


    ''' <summary>
    ''' Set only by the constructor; these two moduli are the only inputs to the stress increment.
    ''' </summary>
    Dim G, K As Double 'Initial moduli

    Dim state As Integer 'Determines if the material is in elastic/plastic state
    Dim r_in(5) As Double

    'Current total strains
    Dim etot(5) As Double
    'Current total stress
    Dim stot(5) As Double
    'Equivalent to the Backstress
    'Current back stress
    Dim a_backstress(5) As Double

    'Temporary total strains
    Dim etotTemp(5) As Double
    'Temporary total stress
    Dim stotTemp(5) As Double
    'Temporary Equivalent to the Backstress
    'Temporary back stress
    Dim a_backstressTemp(5) As Double

    ''' <summary>
    ''' Returns a copy, so callers cannot change the stored strains.
    ''' </summary>
    Public Function getetot()
        Return etot.Clone
    End Function
    Public Sub New(ByRef G As Double, ByRef K As Double)

        'Sets elastic parameters
        Me.G = G
        Me.K = K
    End Sub

    Public Overrides Sub CalculationSnPlaneStrain(ByRef de() As Double, ByRef Sn() As Double)
        ' Plane arrays are ordered xx, yy, xy, zz, while 3D arrays are ordered xx, yy, zz, xy, yz,
        ' xz, so Sn(3) and Sn(2) are swapped here. The zz strain increment is zero under plane
        ' strain.
        Dim SIGMA() As Double = {Sn(0), Sn(1), Sn(3), Sn(2), 0, 0}
        Dim DSTRAIN() As Double = {de(0), de(1), 0, de(2), 0, 0}

        CalculationSn3D(DSTRAIN, SIGMA)
        ' ReDim without Preserve gives the ByRef caller a new four-element array, which is then
        ' filled in plane order.
        ReDim Sn(3)

        Sn(0) = SIGMA(0)
        Sn(1) = SIGMA(1)
        Sn(2) = SIGMA(3)
        Sn(3) = SIGMA(2)
    End Sub
    Public Overrides Sub CalculationDnPlaneStrainElastic(ByRef Dn(,) As Double)
        For i = 0 To 2
            For j = 0 To 2
                ' The plastic version below builds the same matrix, so both return the elastic
                ' stiffness.
                Dn(i, j) = 2 * G * DEVPRJ(i, j) + K * SOPID(i) * SOPID(j)
            Next
        Next
    End Sub
    Public Overrides Sub CalculationDnPlaneStrain(ByRef Dn(,) As Double)

        For i = 0 To 2
            For j = 0 To 2
                Dn(i, j) = 2 * G * DEVPRJ(i, j) + K * SOPID(i) * SOPID(j)
            Next
        Next

    End Sub

    Public Overrides Sub CalculationSn3D(ByRef de() As Double, ByRef Sn() As Double)
        ' Volumetric strain increment. For de = (0.003, 0, 0, ...) this gives pr = 0.003, and the
        ' deviatoric parts are 0.002, -0.001 and -0.001.
        Dim pr As Double = de(0) + de(1) + de(2)

        Dim DSTRAIN(5) As Double
        DSTRAIN(0) = de(0) - pr / 3
        DSTRAIN(1) = de(1) - pr / 3
        DSTRAIN(2) = de(2) - pr / 3
        ' Halving turns engineering shear strain into tensor shear strain, so 2*G*DSTRAIN gives
        ' the shear stress G*gamma.
        DSTRAIN(3) = de(3) / 2
        DSTRAIN(4) = de(4) / 2
        DSTRAIN(5) = de(5) / 2


        'Calculates the increment of current total stresses assuming elastic behaviour
        Dim ss(5) As Double
        ' The trial stress starts from the committed stot and not from Sn, so any values the
        ' caller puts in Sn are ignored.
        ss(0) = stot(0) + 2 * G * DSTRAIN(0) + K * pr
        ss(1) = stot(1) + 2 * G * DSTRAIN(1) + K * pr
        ss(2) = stot(2) + 2 * G * DSTRAIN(2) + K * pr
        ss(3) = stot(3) + 2 * G * DSTRAIN(3)
        ss(4) = stot(4) + 2 * G * DSTRAIN(4)
        ss(5) = stot(5) + 2 * G * DSTRAIN(5)

        Dim smean As Double = (ss(0) + ss(1) + ss(2)) / 3

        Dim SIGMA() As Double = ss

        Sn(0) = SIGMA(0)
        Sn(1) = SIGMA(1)
        Sn(2) = SIGMA(2)
        Sn(3) = SIGMA(3)
        Sn(4) = SIGMA(4)
        Sn(5) = SIGMA(5)

        ' Only the Temp copy changes, so repeated calls within one step do not accumulate.
        stotTemp(0) = Sn(0)
        stotTemp(1) = Sn(1)
        stotTemp(2) = Sn(2)
        stotTemp(3) = Sn(3)
        stotTemp(4) = Sn(4)
        stotTemp(5) = Sn(5)

        etotTemp(0) = etot(0) + de(0)
        etotTemp(1) = etot(1) + de(1)
        etotTemp(2) = etot(2) + de(2)
        ' The stored shear strains are tensor components, which are half the engineering values
        ' passed in.
        etotTemp(3) = etot(3) + de(3) / 2
        etotTemp(4) = etot(4) + de(4) / 2
        etotTemp(5) = etot(5) + de(5) / 2

    End Sub

    Public Overrides Sub CalculationDn3Delastic(ByRef Dn(,) As Double)

    End Sub

    Public Overrides Sub CalculationDn3D(ByRef Dn(,) As Double)

    End Sub


    Public Overrides Sub CalculationSnPrinc(ByRef de() As Double, ByRef Sn() As Double)
        Dim SIGMA() As Double = {Sn(0), Sn(1), Sn(2), 0, 0, 0}
        Dim DSTRAIN() As Double = {de(0), de(1), de(2), 0, 0, 0}

        CalculationSn3D(DSTRAIN, SIGMA)
        ReDim Sn(2)
        ReDim de(2)

        Sn(0) = SIGMA(0)
        Sn(1) = SIGMA(1)
        Sn(2) = SIGMA(2)

        ' DSTRAIN is not changed by CalculationSn3D, so de gets back its original three components
        ' in a new array.
        de(0) = DSTRAIN(0)
        de(1) = DSTRAIN(1)
        de(2) = DSTRAIN(2)

    End Sub

    Public Overrides Sub CalculationDnPrinc(ByRef Dn(,) As Double)

    End Sub
    ''' <summary>
    ''' Commits the trial strain, stress and pore pressure once a step is accepted.
    ''' </summary>
    Public Overrides Sub update()

        For i = 0 To 5
            etot(i) = etotTemp(i)
        Next

        For i = 0 To 5
            stot(i) = stotTemp(i)
        Next

        SexcessPore = SexcessPoreTemp
    End Sub
    ''' <summary>
    ''' Order is six strains, six stresses, then pore pressure, which is 13 values in total.
    ''' </summary>
    Public Overrides Function getstressStrainState()
        Dim str As String = ""
        For i = 0 To 5
            str += " " & etot(i)
        Next
        For i = 0 To 5
            str += " " & stot(i)
        Next
        str += " " & SexcessPore
        Return str
    End Function
    Public Overrides Sub overwritestressStrainState(ByRef words() As String, ByRef z As Integer)

        ' Each record takes 13 tokens after one leading token. For z = 2, strains are read from
        ' words 27 to 32, stresses from 33 to 38, and pore pressure from 39.
        Dim counter As Integer = 13 * z + 1
        For i = 0 To 5
            etot(i) = CDbl(words(counter))
            etotTemp(i) = etot(i)
            counter += 1
        Next
        For i = 0 To 5
            stot(i) = CDbl(words(counter))
            stotTemp(i) = stot(i)
            counter += 1
        Next
        SexcessPore = CDbl(words(counter))
        SexcessPoreTemp = SexcessPore
        counter += 1


    End Sub

    Public Overrides Function StateLocation()
        ' Returns 0 unless the base class flag IsYielded is set.
        If IsYielded = True Then
            StateLocation = state
        Else
            StateLocation = 0
        End If
    End Function

    Public Function CopyMat()

        ' Only G and K are passed on; no other parameter or stress state goes to the copy.
        CopyMat = New SandDafalias(G, K)
    End Function
    Public Overrides Function getStress()
        ' Returns plane order xx, yy, xy, zz, which matches CalculationSnPlaneStrain.
        Return {stot(0), stot(1), stot(3), stot(2)}
    End Function
    Public Overrides Function getStress3D()
        ' Returns the stored array itself, so changes made by the caller alter stot.
        Return stot
    End Function

    Public Overrides Sub imposeStressStatePlainStrain(ByRef Sxx As Double, ByRef Syy As Double, ByRef Szz As Double, ByRef Sxy As Double)

        ' The out-of-plane shears yz and xz are imposed as zero.
        Me.imposeStressState3D({Sxx, Syy, Szz, Sxy, 0, 0})

    End Sub


    Public Overrides Sub imposeStressState3D(ByRef Simp() As Double)

    End Sub


    ''' <summary>
    ''' Reduces the strength of the material for slope stability analyses
    ''' </summary>
    ''' <param name="FS"></param>
    ''' <remarks></remarks>
    Public Overrides Sub changeMaterialsStrength(ByRef FS As Double)

    End Sub

End Class
