' Turns cone penetration readings and soil behaviour type codes 1 to 9 into soil design parameters
' for one log point. Most estimators branch on that code: 3, 4 and 9 take clay-like formulas, 5 to
' 8 take sand-like ones, and other codes keep defaults. AdjustSoilProp is the main consumer. It
' copies the point's averaged values and its CPT_RAW_DATA reading into a Soil, then derives
' Poisson's ratio, Rankine coefficients and permeability from them. The unit system in
' ProjectInformation sets how pressures and permeabilities are scaled.
Imports DeepEx2
Imports DeepExCloud
Imports MathNet.Numerics.Statistics


Namespace DEEPEX2014
Partial Module MOD_ImportCPT

#Region "CLASS LOGS"


    Partial Public Class CPTlogPoint



        ''' <summary>
        ''' Scales intact strength by friction ratio, capped at 1. For example, Fr 3.5 gives half of
        ''' Suo, and any Fr of 7 or more returns Suo unchanged.
        ''' </summary>
        Function EstimateSuRemolded(ByRef Fr As Double, ByRef Suo As Double) As Double
            Return Suo * Math.Min(Fr / 7.0, 1.0)
        End Function

        Function EstimateOCR(ByRef MyCPTslType As Integer, ByRef Qt As Double, ByRef N160 As Double, ByRef SOILTYP As Integer, ByRef SVe1 As Double, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            'qt is normalized overburden pressures
            Dim MyOCR As Double

            MyOCR = 1
            ' For clay-like codes, Qt 10 gives 0.25 × 17.78 ≈ 4.45. Qt 2 gives about 0.59, which
            ' the floor on the next lines raises to 1 so the soil is never underconsolidated.
            If MyCPTslType = 3 Or MyCPTslType = 4 Or MyCPTslType = 9 Then
                'clay like (Bowles et al 2002)
                MyOCR = 0.25 * Qt ^ 1.25
                MyOCR = Math.Max(MyOCR, 1)
            Else
                'sands like
                MyOCR = Estimate_OCR_FrictionalSoils_Mayne_SPT(N160, SOILTYP, SVe1, MyI)
            End If
            Return MyOCR
        End Function

        Function EstimateKo(ByRef MyCPTslType As Integer, ByRef qt As Double, ByRef MySVE As Double, ByRef MySVT As Double, ByRef N60 As Double, ByRef Patm As Double, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            'compute the value of the Ko using mayne 2007 
            Dim Ko As Double
            Dim Fr As Double

            ' Codes 1, 2 and any code outside 1 to 9 fall through the Select and return this 0.5.
            Ko = 0.5
            Select Case MyCPTslType
                Case 3, 4, 9  '!!  Eq. 4
                    ' Clay-like codes use net cone resistance over effective stress. For example,
                    ' qt 1000, total stress 100 and effective stress 60 give 0.1 × 900 / 60 = 1.5.
                    ' Zero effective stress divides by zero.
                    Ko = 0.1 * (qt - MySVT) / (MySVE)
                Case 5, 6, 7, 8 'Mayne 2007 -> here the vertical stress is the effective!!
                    ' A throwaway Soil carries the estimated friction angle into the Ko routine.
                    ' SoilType is 2 for code 5 and 0 for codes 6 to 8.
                    Dim TempSL As Soil = New Soil(False)
                    TempSL.SoilType = 0
                    Fr = Estimate_FrictionMayne2006(qt, MySVT, MySVE, Patm)
                    TempSL.FR = Fr
                    If MyCPTslType = 5 Then TempSL.SoilType = 2
                    Ko = Estimate_KoOCR_FrictionalSoils_Mayne_SPT(N60, TempSL.FR, TempSL, MySVE, False, MyI)
            End Select

            Return Ko

        End Function

        Function EstimateFrSands(ByRef qc As Double, ByRef MySVE As Double, ByRef isRad As Boolean) As Double
            Dim Exp As Double
            ' qc/σ'v of 100 gives log10 = 2, so the argument is 0.373 × 2.29 ≈ 0.854. Its
            ' arctangent is about 0.707 rad, or about 40.5°.
            Exp = 0.3731343283582089 * (Math.Log10(qc / MySVE) + 0.29)
            Exp = Math.Atan(Exp)
            ' Returns radians only when isRad is True. Otherwise it converts to degrees.
            If isRad = False Then Exp = Exp * (180.0 / Math.PI)

            Return Exp
        End Function


        Function EstimateFR(ByRef MyCPTslType As Integer, ByRef qt As Double, ByRef MySVE As Double, ByRef MySVT As Double, ByRef N60 As Double, ByRef Patm As Double) As Double
            Dim FR As Double
            ' Codes 2, 3, 4 and 9 get fixed angles in degrees. Codes 5 to 8 are computed, and code
            ' 1 or an unknown code leaves FR at its default of 0.
            Select Case MyCPTslType
                Case 3, 4
                    FR = 26
                Case 9
                    FR = 28
                Case 2
                    FR = 12
                Case 5, 6, 7, 8  ' 'Mayne 2007 -> here the vertical stress is the effective!!
                    FR = Estimate_FrictionMayne2006(qt, MySVT, MySVE, Patm)
            End Select
            Return FR
        End Function

        Function N60_SPT(ByRef qt As Double, ByRef MyIc As Double, ByRef MyI As MODprojectInfo.ProjectInformation)
            Dim N60 As Double
            Dim Patm As Double

            Patm = 101
            ' Patm is 101 in unit system 2. Other systems rescale it through the UnitConvert
            ' pressure factors, so qt/Patm stays dimensionless.
            If MyI.UnitSystem <> 2 Then
                Patm = Patm * UnitConvert(1).S / UnitConvert(MyI.UnitSystem - 1).S
            End If


            'Schnaid Eq. n 2.46 page 64 (Mayne 2007a)
            N60 = qt / Patm / (8.5 * (1 - Math.Min(MyIc / 4.6, 0.99)))
            N60 = Math.Min(N60, 250)
            Return N60
        End Function

        Function ReturnCPTsoilDescriptions(ByVal MySBTN As Integer) As String
            ' Codes outside 1 to 9 return "N/A".
            ReturnCPTsoilDescriptions = "N/A"
            Select Case MySBTN
                Case 1
                    ReturnCPTsoilDescriptions = "Sensitive fine grained"
                Case 2
                    ReturnCPTsoilDescriptions = "Organic soils clay"
                Case 3
                    ReturnCPTsoilDescriptions = "Clays, silty clay to clay"
                Case 4
                    ReturnCPTsoilDescriptions = "Silt mixtures, clayey silt to silty clay"
                Case 5
                    ReturnCPTsoilDescriptions = "Silty sand to sandy silt"
                Case 6
                    ReturnCPTsoilDescriptions = "Clean sand to silty sand"
                Case 7
                    ReturnCPTsoilDescriptions = "Gravelly sand to dense sand"
                Case 8
                    ReturnCPTsoilDescriptions = "Very stiff sand to clayey sand"
                Case 9
                    ReturnCPTsoilDescriptions = "Very stiff fine grained"
            End Select
        End Function

        Function ReturnColorBasedOnSBTn(ByRef MySBTN As Integer) As System.Drawing.Color
            ' Codes outside 1 to 9 return an empty default Color.
            ReturnColorBasedOnSBTn = New System.Drawing.Color
            Select Case MySBTN
                Case 1
                    ReturnColorBasedOnSBTn = System.Drawing.Color.Red
                Case 2
                    ReturnColorBasedOnSBTn = System.Drawing.Color.BurlyWood
                Case 3
                    ReturnColorBasedOnSBTn = System.Drawing.Color.CornflowerBlue
                Case 4
                    ReturnColorBasedOnSBTn = System.Drawing.Color.Maroon
                Case 5
                    ReturnColorBasedOnSBTn = System.Drawing.Color.LightGreen
                Case 6
                    ReturnColorBasedOnSBTn = System.Drawing.Color.SandyBrown
                Case 7
                    ReturnColorBasedOnSBTn = System.Drawing.Color.Brown
                Case 8
                    ReturnColorBasedOnSBTn = System.Drawing.Color.Gray
                Case 9
                    ReturnColorBasedOnSBTn = System.Drawing.Color.LightGray
            End Select
        End Function

        Public Sub ConvertUnit_CPTpoint(ByRef ConvL As Double, ByRef ConvQc As Double, ByRef Convfs As Double, ByRef ConvU As Double, ByRef PT As CPT_RAW_DATA)

        End Sub


        Sub AdjustSoilProp(ByRef MySL As Soil, ByRef MyI As MODprojectInfo.ProjectInformation,
                           Optional ByVal IsRad As Boolean = False, Optional ByVal OptAdjustE As Boolean = True, Optional ByVal OptAdjustKoOCR As Boolean = True)

            'set name
            MySL.Name = SBTnDescription & "@" & Math.Round(EndDepth, 3) & MyI.UnitL
            'set soil type
            MySL.SoilType = ReturnGeneralSoilType(SBTn)
            MySL.IsUndrained = True

            ' Dry and total unit weight both take the layer mean. One friction angle fills FR,
            ' FRcv and FRpeak, and cohesion is zeroed. FR must be set here because everything
            ' below reads it.
            MySL.gd = MeanGamma
            MySL.gt = MeanGamma
            MySL.FR = MeanPhi
            MySL.FRcv = MySL.FR
            MySL.FRpeak = MySL.FR
            MySL.c = 0

            MySL.Su = MeanSu

            'get material prop
            MySL.qC = MyData.qt
            MySL.qS = MyData.fs

            'estmate E?
            If OptAdjustE Then
                MySL.E = MeanEs
                MySL.Pref = SVeffect
            End If


            If OptAdjustKoOCR Then
                MySL.OCR = MeanOCR
                ' Soil type 1 uses a fixed OCR exponent of 0.8, while other types use sin φ. KoNC
                ' follows Jaky's 1 − sin φ, so φ = 30 gives 0.5.
                If MySL.SoilType = 1 Then
                    MySL.nOCR = 0.8
                Else
                    MySL.nOCR = Math.Sin(MySL.FR * Math.PI / 180)
                End If
                MySL.KoNC = 1 - Math.Sin(MySL.FR * Math.PI / 180)
            End If

            'set poison ratio
            Select Case MySL.SoilType

                Case 1

                    MySL.v = 0.45

                Case 2

                    MySL.v = 0.45
                    If MySL.FR <= 30.0 Then MySL.v = 0.5

                Case 3

                    MySL.v = 0.35
                Case 4

                    MySL.v = 0.3

                Case 0

                    MySL.v = 0.4
                    If MySL.FR <= 32.0 Then MySL.v = 0.5
                    If MySL.FR > 32.0 And MySL.FR <= 36.0 Then MySL.v = 0.45
                    If MySL.FR > 36.0 And MySL.FR <= 40.0 Then MySL.v = 0.4
                    If MySL.FR > 40.0 Then MySL.v = 0.35

            End Select

            ' Peak and constant-volume Rankine coefficients are equal because FRcv was set equal
            ' to FR above.
            MySL.KaP = Rankine_Ka(MySL.FR, False)
            MySL.KaCV = MySL.KaP
            MySL.KpP = Rankine_Kp(MySL.FR, False)
            MySL.KpCV = MySL.KpP

            'set the Kz and Kx
            MySL.Kz = EstimatePermeability(MyData.Ic, MyI, SBTn)
            ' Horizontal permeability is taken as three times the estimated value.
            MySL.Kx = MySL.Kz * 3.0


        End Sub


        Function EstimatePermeability(ByRef MyIC As Double, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MySBTn As Integer) As Double
            'estimate the horizontal permeability of the sublayer  (m/s)
            'based on McGregor and Duncan (1998) cited in Robertson (2010) (page 61)
            'is in feet / second 
            Dim K As Double

            ' The Ic formulas give feet per second. For Ic = 2, the exponent is 0.952 − 6.08 =
            ' −5.128, giving 7.45e-6. Multiplying by 3.28 and then by 0.3048 returns about 7.45e-6
            ' again for systems other than 1.
            If MyIC > 1 And MyIC <= 3.27 Then

                K = 3.28 * 10 ^ (0.952 - 3.04 * MyIC)
                If MyI.UnitSystem <> 1 Then K = K * 0.3048

            ElseIf MyIC > 3.27 And MyIC < 4 Then

                K = 3.28 * 10 ^ (-4.52 - 1.37 * MyIC)
                If MyI.UnitSystem <> 1 Then K = K * 0.3048

            Else

                'use the permeability based on the Soil behavior type 
                Select Case MySBTn
                    Case 1
                        K = 0.000001
                    Case 2
                        K = 0.000001
                    Case 3
                        K = 0.0000001
                    Case 4
                        K = 0.00000001
                    Case 5
                        K = 0.00001
                    Case 6
                        K = 0.000001
                    Case 7
                        K = 0.0001
                    Case 8
                        K = 0.00001
                    Case 9
                        K = 0.000001
                End Select
                If MyI.UnitSystem = 1 Then K = K * 3.28

            End If

            Return K

        End Function

    End Class

    ''' <summary>
    ''' Holds one CPT reading. AdjustSoilProp reads qt and fs from it into the Soil, and reads Ic to
    ''' choose the permeability branch.
    ''' </summary>
    Public Structure CPT_RAW_DATA
        ''' <summary>
        ''' cone resistance
        ''' </summary>
        ''' <remarks></remarks>
        Public qc As Double
        ''' <summary>
        ''' side friction
        ''' </summary>
        ''' <remarks></remarks>
        Public fs As Double
        ''' <summary>
        ''' Cone resistance corrected for water pressure
        ''' </summary>
        ''' <remarks></remarks>
        Public qt As Double

        ''' <summary>
        ''' Pore water pressure
        ''' </summary>
        ''' <remarks></remarks>
        Public u2 As Double

        ''' <summary>
        ''' Friction ratio
        ''' </summary>
        ''' <remarks></remarks>
        Public Rf As Double

        ''' <summary>
        ''' Normalized cone resistance 
        ''' </summary>
        ''' <remarks></remarks>
        Public Q_t As Double
        ''' <summary>
        ''' normalized cone resistance
        ''' </summary>
        ''' <remarks></remarks>
        Public Q_tn As Double

        ''' <summary>
        ''' excess water pressure
        ''' </summary>
        ''' <remarks></remarks>
        Public D_u As Double

        ''' <summary>
        ''' pore water pressure ratio 
        ''' </summary>
        ''' <remarks></remarks>
        Public Bq As Double

        Public Fratio As Double
        Public St As Double

        ''' <summary>
        ''' EstimatePermeability uses this to choose between its two Ic formulas and the soil-type
        ''' table.
        ''' </summary>
        Public Ic As Double

    End Structure


#End Region


End Module
End Namespace
