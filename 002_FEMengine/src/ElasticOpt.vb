' Linear isotropic elasticity is applied incrementally: every stress call adds the elastic
' response to the committed stress, stot, and writes the result to stotTemp and etotTemp. update
' commits that result. The plane-strain and principal-stress entry points remap their vectors into
' the six-component 3D layout (xx, yy, zz, xy, yz, xz) and delegate to CalculationSn3D. The
' stiffness routines depend only on E and v, so they need no stress call beforehand. A text round
' trip serialises four strains, four stresses and the excess pore value. A second method reads
' these back into both the committed and trial fields.
Imports MathNet.Numerics.LinearAlgebra
Imports MathNet.Numerics.LinearAlgebra.Double

Public Class elasticOpt
    Inherits constitutiveLawOpt
    Public ModelType As String = "Elastic"
    Private v As Double
    Private E As Double
    Private G As Double
    Private K As Double
    Private etot(5) As Double
    ''' <summary>
    ''' Committed stress in 3D order xx, yy, zz, xy, yz, xz; stotTemp holds the trial value until
    ''' update.
    ''' </summary>
    Private stot(5) As Double
    'temporay
    Private etotTemp(5) As Double
    Private stotTemp(5) As Double

    Public Function getetot()
        Return etot.Clone
    End Function

    Sub New(ByVal MATid, ByVal E, ByVal v, ByVal Kw)
        Me.Kw = Kw
        Me.MATid = MATid
        Me.E = E
        Me.v = v
        G = E / 2 / (1 + v)
        K = E / 3 / (1 - 2 * v)


    End Sub
    ''' <summary>
    ''' Modify Some values of the material, used in the slope stability routine.
    ''' </summary>
    ''' <param name="cN"></param>
    ''' <param name="phiN"></param>
    ''' <param name="psiN"></param>
    Public Overrides Sub ModifyStrengthOnlyVals(cN As Double, phiN As Double, psiN As Double)
    End Sub

    ''' <summary>
    ''' Plane-strain vectors are ordered xx, yy, xy, zz. The xy entry maps to 3D index 3, and the zz
    ''' strain increment stays zero. The incoming Sn values are copied, but CalculationSn3D
    ''' overwrites every entry, so only the committed stress matters.
    ''' </summary>
    Overrides Sub CalculationSnPlaneStrain(ByRef de() As Double, ByRef Sn() As Double) 'Changes de and Sn inside the function.
        'The results are Sn
        Dim de3D(5) As Double
        Dim Sn3D(5) As Double
        de3D(0) = de(0)
        de3D(1) = de(1)
        de3D(3) = de(2)
        Sn3D(0) = Sn(0)
        Sn3D(1) = Sn(1)
        Sn3D(3) = Sn(2)
        Sn3D(2) = Sn(3)
        CalculationSn3D(de3D, Sn3D)
        ' Builds a new array, so the caller's Sn reference is replaced rather than written in
        ' place.
        Sn = {Sn3D(0), Sn3D(1), Sn3D(3), Sn3D(2)}


    End Sub

    Overrides Sub CalculationDnPlaneStrainElastic(ByRef Dn(,) As Double)
        Dim i As Integer
        Dim j As Integer
        For i = 0 To 2
            For j = 0 To 2
                ' 2G times the deviatoric projector plus K times the volumetric part, the
                ' isotropic stiffness written with G and K.
                Dn(i, j) = 2 * G * DEVPRJ(i, j) + K * SOPID(i) * SOPID(j)
            Next
        Next
    End Sub
    Overrides Sub CalculationDnPlaneStrain(ByRef Dn(,) As Double)
        Dim i As Integer
        Dim j As Integer
        For i = 0 To 2
            For j = 0 To 2
                Dn(i, j) = 2 * G * DEVPRJ(i, j) + K * SOPID(i) * SOPID(j)
            Next
        Next
    End Sub
    ''' <summary>
    ''' de uses engineering shear in indices 3 to 5. These are halved to tensor strains so that 2G
    ''' times them gives the shear stress: G=100 and de(3)=0.002 give a 0.2 increase in xy stress.
    ''' </summary>
    Overrides Sub CalculationSn3D(ByRef de() As Double, ByRef Sn() As Double) 'Changes de and Sn inside the function.

        'The results are Sn
        Dim deV As Double = de(0) + de(1) + de(2)
        Dim de0(5) As Double
        de0(0) = de(0) - deV / 3
        de0(1) = de(1) - deV / 3
        de0(2) = de(2) - deV / 3
        de0(3) = de(3) / 2
        de0(4) = de(4) / 2
        de0(5) = de(5) / 2
        Dim Sntot(5) As Double
        ' Normal components add the volumetric term K*deV to the deviatoric one; the shear
        ' components have no volumetric part.
        Sntot(0) = stot(0) + 2 * G * de0(0) + K * deV
        Sntot(1) = stot(1) + 2 * G * de0(1) + K * deV
        Sntot(2) = stot(2) + 2 * G * de0(2) + K * deV
        Sntot(3) = stot(3) + 2 * G * de0(3)
        Sntot(4) = stot(4) + 2 * G * de0(4)
        Sntot(5) = stot(5) + 2 * G * de0(5)
        Dim s0 As Double = (Sntot(0) + Sntot(1) + Sntot(2)) / 3
        Sn(0) = Sntot(0)
        Sn(1) = Sntot(1)
        Sn(2) = Sntot(2)
        Sn(3) = Sntot(3)
        Sn(4) = Sntot(4)
        Sn(5) = Sntot(5)
        stotTemp(0) = Sn(0)
        stotTemp(1) = Sn(1)
        stotTemp(2) = Sn(2)
        stotTemp(3) = Sn(3)
        stotTemp(4) = Sn(4)
        stotTemp(5) = Sn(5)
        etotTemp(0) = etot(0) + de(0)
        etotTemp(1) = etot(1) + de(1)
        etotTemp(2) = etot(2) + de(2)
        ' Stored strains keep tensor shear, half the engineering value.
        etotTemp(3) = etot(3) + de(3) / 2
        etotTemp(4) = etot(4) + de(4) / 2
        etotTemp(5) = etot(5) + de(5) / 2

    End Sub

    ''' <summary>
    ''' Same matrix as CalculationDn3D. The shear diagonal (1-2v)/2*c equals G, which matches the
    ''' engineering shear in de. Only the listed entries are written, so the other entries of Dn are
    ''' left as passed in.
    ''' </summary>
    Overrides Sub CalculationDn3Delastic(ByRef Dn(,) As Double)
        Dim c As Double = E / (1 + v) / (1 - 2 * v)
        Dn(0, 0) = (1 - v) * c
        Dn(1, 1) = (1 - v) * c
        Dn(2, 2) = (1 - v) * c
        Dn(0, 1) = v * c
        Dn(1, 0) = v * c
        Dn(0, 2) = v * c
        Dn(2, 0) = v * c
        Dn(1, 2) = v * c
        Dn(2, 1) = v * c
        Dn(3, 3) = (1 - 2 * v) / 2 * c
        Dn(4, 4) = (1 - 2 * v) / 2 * c
        Dn(5, 5) = (1 - 2 * v) / 2 * c
    End Sub

    Overrides Sub CalculationDn3D(ByRef Dn(,) As Double)
        Dim c As Double = E / (1 + v) / (1 - 2 * v)
        Dn(0, 0) = (1 - v) * c
        Dn(1, 1) = (1 - v) * c
        Dn(2, 2) = (1 - v) * c
        Dn(0, 1) = v * c
        Dn(1, 0) = v * c
        Dn(0, 2) = v * c
        Dn(2, 0) = v * c
        Dn(1, 2) = v * c
        Dn(2, 1) = v * c
        Dn(3, 3) = (1 - 2 * v) / 2 * c
        Dn(4, 4) = (1 - 2 * v) / 2 * c
        Dn(5, 5) = (1 - 2 * v) / 2 * c
    End Sub
    Overrides Sub CalculationSnPrinc(ByRef de() As Double, ByRef Sn() As Double)  'Changes de and Sn inside the function.
        'The results are Sn
        Dim Sn3D(5) As Double
        Dim de3D(5) As Double
        Sn3D(0) = Sn(0)
        Sn3D(1) = Sn(1)
        Sn3D(2) = Sn(2)
        de3D(0) = de(0)
        de3D(1) = de(1)
        de3D(2) = de(2)
        ' Shear increments remain zero, so only the three normal components change.
        CalculationSn3D(de3D, Sn3D)

        Sn = {Sn3D(0), Sn3D(1), Sn3D(2)}
        de = {de3D(0), de3D(1), de3D(2)}
    End Sub

    Overrides Sub CalculationDnPrinc(ByRef Dn(,) As Double)
        Dim j As Integer
        Dim k As Integer
        ' D1 and D2 are the normal-normal terms of the 3D stiffness; factor is 1, so the division
        ' has no effect.
        Dim D1 As Double = (1 - v) / (1 + v) / (1 - 2 * v) * E
        Dim D2 As Double = v / (1 + v) / (1 - 2 * v) * E
        Dim factor = 1
        For j = 0 To 2
            For k = 0 To 2
                If (j = k) Then
                    Dn(j, k) = D1 / factor
                Else
                    Dn(j, k) = D2 / factor
                End If
            Next
        Next


    End Sub

    Overrides Sub update()
        Dim i As Integer
        For i = 0 To 5
            etot(i) = etotTemp(i)
        Next
        For i = 0 To 5
            stot(i) = stotTemp(i)
        Next
        SexcessPore = SexcessPoreTemp
    End Sub
    ''' <summary>
    ''' Returns the stress state of a material
    ''' </summary>
    ''' <returns></returns>
    Overrides Function getstressStrainState()
        ' Each value gets a leading space: strains 0 to 3, stresses 0 to 3 in 3D order, then
        ' SexcessPore, nine values in total.
        Dim st As String = ""
        Dim i As Integer
        For i = 0 To 3
            st = st + " " + CStr(etot(i))
        Next
        For i = 0 To 3
            st = st + " " + CStr(stot(i))
        Next
        st = st + " " + CStr(SexcessPore)
        Return st
    End Function
    ''' <summary>
    ''' Store the state of stress and strain,
    ''' getstressStrainState() should write this info
    ''' that should be storge in a vector of string.
    '''
    ''' </summary>
    ''' <param name="words">Strings vector with the information</param>
    ''' <param name="z"></param>
    Public Overrides Sub overwritestressStrainState(ByRef words() As String, ByRef z As Integer)
        Dim i As Integer
        Dim p As Integer
        ' Record z starts at word 12*z+1; committed and trial values are set equal so a later
        ' update does not revert them.
        p = 12 * z + 1
        For i = 0 To 3
            etot(i) = CDbl(words(p))
            etotTemp(i) = etot(i)
            p = p + 1
        Next
        For i = 0 To 3
            stot(i) = CDbl(words(p))
            stotTemp(i) = stot(i)
            p = p + 1
        Next
        SexcessPore = CDbl(words(p))
        SexcessPoreTemp = SexcessPore
        p = p + 1
    End Sub
    Public Overrides Function StateLocation()
        Return 0
    End Function
    Public Function CopyMat()
        Return New elasticOpt(MATid, E, v, Kw)
    End Function

    Public Overrides Function getStress()

        ' Reorders the 3D layout into the plane-strain order xx, yy, xy, zz.
        Return {stot(0), stot(1), stot(3), stot(2)}

    End Function
    Overrides Function getStress3D() As Object
        ' Returns the live array, so changes made by the caller change this material's committed
        ' stress.
        Return stot
    End Function

    Overrides Sub imposeStressStatePlainStrain(ByRef Sxx#, ByRef Syy#, ByRef Szz#, ByRef Sxy#)

        ' Out-of-plane shears are set to zero.
        imposeStressState3D({Sxx, Syy, Szz, Sxy, 0, 0})

    End Sub

    Public Overrides Sub imposeStressState3D(ByRef Simp() As Double)

        ' stot keeps the caller's array while stotTemp gets a copy, so the two are independent
        ' until the next update.
        stot = Simp
        stotTemp = Simp.Clone

    End Sub


    Public Overrides Sub changeMaterialsStrength(ByRef FS As Double)

    End Sub
End Class
