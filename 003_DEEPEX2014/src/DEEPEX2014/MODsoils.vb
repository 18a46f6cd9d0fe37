' Draws randomized soil parameters for a variation run. For each parameter flagged on the source
' soil, SOIL_Statistical_Enhanced builds a standard deviation and lower and upper bounds. It then
' asks GetDistributionType which sampler applies and calls GenerateParameterValue, which
' dispatches to the MOD_Statistics samplers. Results are written only into the destination soil,
' so the source stays the reference mean for every draw. When the friction angle is redrawn,
' UpdateLateralPressureCoefficients rescales the destination's earth pressure coefficients from
' the source's, so it must run after S2.FR is set.
Namespace DEEPEX2014
Partial Public Module MODsoils
    ''' <summary>
    ''' Generates Enhanced Statistical soil parameters providing f95 percentile value.
    ''' Supports distribution-specific sampling,
    ''' maintains mathematical relationships between parameters, and handles
    ''' parameter-specific distribution types.
    ''' </summary>
    ''' <param name="S1">Source soil containing statistical properties and variation parameters.</param>
    ''' <param name="S2">Destination soil that receives statistically generated parameter values.</param>
    Public Sub SOIL_Statistical_Enhanced(ByRef S1 As Soil, ByRef S2 As Soil)
        'soil enhanced statistical (f95): 
        Dim c, FR, Su, E, K1, Kx, Kz, Er, STD, uEr As Double
        Dim uUp, uDow As Double
        Dim distributionType As Integer

        ' Nothing changes unless the source soil takes part in variation. Parameters whose VAR
        ' flag is off keep whatever value the destination already holds.
        If S1.UseInVariation Then
            ' Percentage mode scales each standard deviation by its own mean, while the Else
            ' branch reads STD_* directly as absolute values. The bounds and their floors are
            ' otherwise built the same way in both branches.
            If S1.Use_Percentages Then
                'relative definition
                If S1.VAR_C Then
                    ' Worked example: c = 10 and STD_c = 20 give STD = 2. With LIMmD_c = -2 and
                    ' LIMmU_c = 2 the bounds become 6 and 14. Each bound is then clamped so that
                    ' cohesion is never negative.
                    STD = S1.c * S1.STD_c / 100.0
                    uDow = S1.c + STD * S1.LIMmD_c : uDow = Math.Max(uDow, 0)
                    uUp = S1.c + STD * S1.LIMmU_c : uUp = Math.Max(uUp, 0)
                    distributionType = GetDistributionType(S1, "C")
                    c = GenerateParameterValue(S1.c, STD, uDow, uUp, distributionType)
                    S2.c = c
                End If

                If S1.VAR_FR Then
                    STD = S1.FR * S1.STD_Fr / 100.0
                    uDow = S1.FR + STD * S1.LIMmD_Fr : uDow = Math.Max(uDow, 0)
                    uUp = S1.FR + STD * S1.LIMmU_Fr : uUp = Math.Max(uUp, 0)
                    distributionType = GetDistributionType(S1, "FR")
                    FR = GenerateParameterValue(S1.FR, STD, uDow, uUp, distributionType)
                    S2.FR = FR
                    ' Runs after S2.FR is assigned because the rescaling reads the new friction
                    ' angle from S2 and the old one from S1.
                    UpdateLateralPressureCoefficients(S1, S2)
                End If

                ' Undrained strength is drawn only for SoilType 1. Other soil types keep their
                ' destination Su untouched.
                If S1.VAR_Su And S1.SoilType = 1 Then
                    STD = S1.Su * S1.STD_Su / 100.0
                    uDow = S1.Su + STD * S1.LIMmD_Su : uDow = Math.Max(uDow, 0)
                    uUp = S1.Su + STD * S1.LIMmU_Su : uUp = Math.Max(uUp, 0)
                    distributionType = GetDistributionType(S1, "Su")
                    Su = GenerateParameterValue(S1.Su, STD, uDow, uUp, distributionType)
                    S2.Su = Su
                End If

                uEr = S1.rEur
                If S1.VAR_E Then
                    STD = S1.E * S1.STD_E / 100.0
                    ' Stiffness bounds are floored at 0.1 rather than 0, so neither bound can
                    ' reach zero.
                    uDow = S1.E + STD * S1.LIMmD_E : uDow = Math.Max(uDow, 0.1)
                    uUp = S1.E + STD * S1.LIMmU_E : uUp = Math.Max(uUp, 0.1)
                    distributionType = GetDistributionType(S1, "E")
                    E = GenerateParameterValue(S1.E, STD, uDow, uUp, distributionType)
                    S2.E = E
                End If

                ' uEr is overwritten here, so the ratio draw under VAR_Rur is centred on S1.rKur,
                ' not on the S1.rEur value stored just above.
                uEr = S1.rKur
                If S1.VAR_K Then
                    ' The K parameter takes its mean from the soil's f field and writes the draw
                    ' back to S2.f.
                    STD = S1.f * S1.STD_K / 100.0
                    uDow = S1.f + STD * S1.LIMmD_K : uDow = Math.Max(uDow, 0.1)
                    uUp = S1.f + STD * S1.LIMmU_K : uUp = Math.Max(uUp, 0.1)
                    distributionType = GetDistributionType(S1, "K")
                    K1 = GenerateParameterValue(S1.f, STD, uDow, uUp, distributionType)
                    S2.f = K1
                End If

                If S1.VAR_Kx Then
                    STD = S1.Kx * S1.STD_Kx / 100.0
                    ' Permeability bounds are floored at 1% of the mean, so the floor scales with
                    ' the soil rather than being a fixed number. For example, Kx = 1e-5 gives a
                    ' floor of 1e-7.
                    uDow = S1.Kx + STD * S1.LIMmD_Kx : uDow = Math.Max(uDow, S1.Kx * 0.01)
                    uUp = S1.Kx + STD * S1.LIMmU_Kx : uUp = Math.Max(uUp, S1.Kx * 0.01)
                    distributionType = GetDistributionType(S1, "Kx")
                    Kx = GenerateParameterValue(S1.Kx, STD, uDow, uUp, distributionType)
                    S2.Kx = Kx
                End If

                If S1.VAR_Kz Then
                    STD = S1.Kz * S1.STD_Kz / 100.0
                    uDow = S1.Kz + STD * S1.LIMmD_Kz : uDow = Math.Max(uDow, S1.Kz * 0.01)
                    uUp = S1.Kz + STD * S1.LIMmU_Kz : uUp = Math.Max(uUp, S1.Kz * 0.01)
                    distributionType = GetDistributionType(S1, "Kz")
                    Kz = GenerateParameterValue(S1.Kz, STD, uDow, uUp, distributionType)
                    S2.Kz = Kz
                End If

                If S1.VAR_Rur Then
                    STD = uEr * S1.STD_Rur / 100.0
                    ' The ratio is floored at 1.01. The single draw is written to both rEur and
                    ' rKur, keeping the two equal. It is always drawn with type 0, whatever the
                    ' per-parameter settings say.
                    uDow = uEr + STD * S1.LIMmD_Rur : uDow = Math.Max(uDow, 1.01)
                    uUp = uEr + STD * S1.LIMmU_Rur : uUp = Math.Max(uUp, 1.01)
                    Er = GenerateParameterValue(uEr, STD, uDow, uUp, 0)
                    S2.rEur = Er
                    S2.rKur = Er
                End If

                If S1.VAR_mE Then
                    STD = S1.m * S1.STD_mE / 100.0
                    ' Exponent m is floored at 0.05 and, like the ratio, is always drawn with type
                    ' 0. Er serves only as a scratch variable here.
                    uDow = S1.m + STD * S1.LIMmD_mE : uDow = Math.Max(uDow, 0.05)
                    uUp = S1.m + STD * S1.LIMmU_mE : uUp = Math.Max(uUp, 0.05)
                    Er = GenerateParameterValue(S1.m, STD, uDow, uUp, 0)
                    S2.m = Er
                End If
            Else
                'absolute definition
                If S1.VAR_C Then
                    ' Absolute mode takes STD_c as the standard deviation itself. For example, c =
                    ' 10 and STD_c = 2 give the same bounds of 6 to 14 as the percentage example
                    ' with limits of -2 and 2.
                    STD = S1.STD_c
                    uDow = S1.c + STD * S1.LIMmD_c : uDow = Math.Max(uDow, 0)
                    uUp = S1.c + STD * S1.LIMmU_c : uUp = Math.Max(uUp, 0)
                    distributionType = GetDistributionType(S1, "C")
                    c = GenerateParameterValue(S1.c, STD, uDow, uUp, distributionType)
                    S2.c = c
                End If

                If S1.VAR_FR Then
                    STD = S1.STD_Fr
                    uDow = S1.FR + STD * S1.LIMmD_Fr : uDow = Math.Max(uDow, 0)
                    uUp = S1.FR + STD * S1.LIMmU_Fr : uUp = Math.Max(uUp, 0)
                    distributionType = GetDistributionType(S1, "FR")
                    FR = GenerateParameterValue(S1.FR, STD, uDow, uUp, distributionType)
                    S2.FR = FR
                    UpdateLateralPressureCoefficients(S1, S2)
                End If

                If S1.VAR_Su And S1.SoilType = 1 Then
                    STD = S1.STD_Su
                    uDow = S1.Su + STD * S1.LIMmD_Su : uDow = Math.Max(uDow, 0)
                    uUp = S1.Su + STD * S1.LIMmU_Su : uUp = Math.Max(uUp, 0)
                    distributionType = GetDistributionType(S1, "Su")
                    Su = GenerateParameterValue(S1.Su, STD, uDow, uUp, distributionType)
                    S2.Su = Su
                End If

                uEr = S1.rEur
                If S1.VAR_E Then
                    STD = S1.STD_E
                    uDow = S1.E + STD * S1.LIMmD_E : uDow = Math.Max(uDow, 0.1)
                    uUp = S1.E + STD * S1.LIMmU_E : uUp = Math.Max(uUp, 0.1)
                    distributionType = GetDistributionType(S1, "E")
                    E = GenerateParameterValue(S1.E, STD, uDow, uUp, distributionType)
                    S2.E = E
                End If

                uEr = S1.rKur
                If S1.VAR_K Then
                    STD = S1.STD_K
                    uDow = S1.f + STD * S1.LIMmD_K : uDow = Math.Max(uDow, 0.1)
                    uUp = S1.f + STD * S1.LIMmU_K : uUp = Math.Max(uUp, 0.1)
                    distributionType = GetDistributionType(S1, "K")
                    K1 = GenerateParameterValue(S1.f, STD, uDow, uUp, distributionType)
                    S2.f = K1
                End If

                If S1.VAR_Kx Then
                    STD = S1.STD_Kx
                    uDow = S1.Kx + STD * S1.LIMmD_Kx : uDow = Math.Max(uDow, S1.Kx * 0.01)
                    uUp = S1.Kx + STD * S1.LIMmU_Kx : uUp = Math.Max(uUp, S1.Kx * 0.01)
                    distributionType = GetDistributionType(S1, "Kx")
                    Kx = GenerateParameterValue(S1.Kx, STD, uDow, uUp, distributionType)
                    S2.Kx = Kx
                End If

                If S1.VAR_Kz Then
                    STD = S1.STD_Kz
                    uDow = S1.Kz + STD * S1.LIMmD_Kz : uDow = Math.Max(uDow, S1.Kz * 0.01)
                    uUp = S1.Kz + STD * S1.LIMmU_Kz : uUp = Math.Max(uUp, S1.Kz * 0.01)
                    distributionType = GetDistributionType(S1, "Kz")
                    Kz = GenerateParameterValue(S1.Kz, STD, uDow, uUp, distributionType)
                    S2.Kz = Kz
                End If

                If S1.VAR_Rur Then
                    STD = S1.STD_Rur
                    ' As in the percentage branch, uEr holds S1.rKur at this point, so both
                    ' destination ratios are drawn around that value.
                    uDow = uEr + STD * S1.LIMmD_Rur : uDow = Math.Max(uDow, 1.01)
                    uUp = uEr + STD * S1.LIMmU_Rur : uUp = Math.Max(uUp, 1.01)
                    Er = GenerateParameterValue(uEr, STD, uDow, uUp, 0)
                    S2.rEur = Er
                    S2.rKur = Er
                End If

                If S1.VAR_mE Then
                    STD = S1.STD_mE
                    uDow = S1.m + STD * S1.LIMmD_mE : uDow = Math.Max(uDow, 0.05)
                    uUp = S1.m + STD * S1.LIMmU_mE : uUp = Math.Max(uUp, 0.05)
                    Er = GenerateParameterValue(S1.m, STD, uDow, uUp, 0)
                    S2.m = Er
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Looks up the parameter name case-insensitively. A negative per-parameter type means unset,
    ''' so DistributionType_E = -1 with a global type of 1 yields 1. Names not listed fall through
    ''' to the global type.
    ''' </summary>
    Private Function GetDistributionType(ByRef soil As Soil, ByRef parameterName As String) As Integer
        ' Returns the distribution type for a specific parameter
        ' Falls back to global distribution type if no parameter-specific type is set

        Select Case parameterName.ToUpper()
            Case "FR"
                Return If(soil.DistributionType_FR >= 0, soil.DistributionType_FR, soil.DistributionTypeGlobal)
            Case "C"
                Return If(soil.DistributionType_C >= 0, soil.DistributionType_C, soil.DistributionTypeGlobal)
            Case "SU"
                Return If(soil.DistributionType_Su >= 0, soil.DistributionType_Su, soil.DistributionTypeGlobal)
            Case "E"
                Return If(soil.DistributionType_E >= 0, soil.DistributionType_E, soil.DistributionTypeGlobal)
            Case "K"
                Return If(soil.DistributionType_K >= 0, soil.DistributionType_K, soil.DistributionTypeGlobal)
            Case "KX"
                Return If(soil.DistributionType_Kx >= 0, soil.DistributionType_Kx, soil.DistributionTypeGlobal)
            Case "KZ"
                Return If(soil.DistributionType_Kz >= 0, soil.DistributionType_Kz, soil.DistributionTypeGlobal)
            Case Else
                Return soil.DistributionTypeGlobal
        End Select
    End Function

    ''' <summary>
    ''' Types 0 and 3 both use the Gaussian sampler with the bounds passed through. Type 1 uses the
    ''' log-normal sampler built from the mean and standard deviation. Type 2 fits a Beta to the
    ''' bounded interval and falls back to the Gaussian when the fit is impossible.
    ''' </summary>
    Private Function GenerateParameterValue(ByVal meanValue As Double, ByVal stdValue As Double,
                                           ByVal lowerLimit As Double, ByVal upperLimit As Double,
                                           ByVal distributionType As Integer) As Double
        ' Generates a single parameter value based on the specified distribution type
        ' distributionType: 0=Gaussian, 1=LogNormal, 2=Beta, 3=Student-t

        Dim generatedValue As Double

        Select Case distributionType
            Case 0 ' Gaussian (Normal) distribution
                generatedValue = MOD_Statistics.GetGausse(meanValue, stdValue, True, lowerLimit, upperLimit)

            Case 1 ' LogNormal distribution
                generatedValue = MOD_Statistics.GetLogNormalFromMeanStd(meanValue, stdValue, True, lowerLimit, upperLimit)

            Case 2 ' Beta distribution
                ' Degenerate bounds, such as both being clamped to the same floor, leave no
                ' interval to scale into, so the mean is returned unchanged.
                If lowerLimit >= upperLimit Then Return meanValue

                ' Convert mean and std to beta parameters (alpha, beta)
                ' Scale mean to [0,1] interval for beta distribution
                Dim meanScaled As Double = (meanValue - lowerLimit) / (upperLimit - lowerLimit)
                ' Worked example: mean 10, std 2, bounds 6 to 14 give meanScaled 0.5 and stdScaled
                ' 0.25. The variance is then 0.0625, and 0.25/0.0625 - 1 = 3, so alpha = beta =
                ' 1.5.
                Dim stdScaled As Double = stdValue / (upperLimit - lowerLimit)

                ' Avoid edge cases that cause convergence issues
                If stdScaled > 0 And meanScaled > 0 And meanScaled < 1 Then
                    ' Method of moments for Beta parameter estimation
                    Dim variance As Double = stdScaled * stdScaled
                    ' The method of moments needs variance below m(1-m), otherwise alpha and beta
                    ' would not be positive. For example, stdScaled 0.6 at meanScaled 0.5 gives
                    ' variance 0.36 against 0.25, so the Gaussian is used.
                    If variance < meanScaled * (1 - meanScaled) Then
                        Dim alpha As Double = meanScaled * ((meanScaled * (1 - meanScaled) / variance) - 1)
                        Dim beta As Double = (1 - meanScaled) * ((meanScaled * (1 - meanScaled) / variance) - 1)

                        If alpha > 0 And beta > 0 Then
                            ' Draws from Beta(alpha, beta) mapped onto the interval from
                            ' lowerLimit to upperLimit.
                            generatedValue = MOD_Statistics.GetBetaScaled(alpha, beta, lowerLimit, upperLimit, False, 0, 0)
                        Else
                            generatedValue = MOD_Statistics.GetGausse(meanValue, stdValue, True, lowerLimit, upperLimit)
                        End If
                    Else
                        generatedValue = MOD_Statistics.GetGausse(meanValue, stdValue, True, lowerLimit, upperLimit)
                    End If
                Else
                    ' Zero spread, or a mean on or outside the bounds, also falls back to the
                    ' Gaussian sampler.
                    generatedValue = MOD_Statistics.GetGausse(meanValue, stdValue, True, lowerLimit, upperLimit)
                End If

            Case 3 ' Student-t distribution
                ' For Student-t, use Gaussian with truncation (t-distribution approximation)
                generatedValue = MOD_Statistics.GetGausse(meanValue, stdValue, True, lowerLimit, upperLimit)

            ' Any unrecognised type code yields the mean itself, so that parameter's destination
            ' value equals the source mean with no spread.
            Case Else ' Default to mean value
                generatedValue = meanValue
        End Select

        Return generatedValue
    End Function

    ''' <summary>
    ''' Rescales each of S1's four stored coefficients by the ratio of a Rankine-form factor at the
    ''' new friction angle to the same factor at the old one. The stored values therefore keep
    ''' whatever adjustments they carry, and only the angle dependence is replaced.
    ''' </summary>
    Private Sub UpdateLateralPressureCoefficients(ByRef S1 As Soil, ByRef S2 As Soil)
        ' Updates lateral pressure coefficients when friction angle changes
        Dim ktan, coeff31 As Double

        ' Calculate Rankine active coefficient
        ktan = (1 - Math.Sin(S2.FR * Math.PI / 180)) / (1 + Math.Sin(S2.FR * Math.PI / 180))
        coeff31 = (1 - Math.Sin(S1.FR * Math.PI / 180)) / (1 + Math.Sin(S1.FR * Math.PI / 180))
        ' Worked example: FR going from 30 to 35 degrees changes the factor from 0.333 to 0.271.
        ' KaP is therefore multiplied by about 0.813.
        S2.KaP = S1.KaP * ktan / coeff31

        ' Calculate active coefficient including yAngle
        ktan = (1 - Math.Sin((S2.yAngle + S2.FR) * Math.PI / 180)) / (1 + Math.Sin((S2.yAngle + S2.FR) * Math.PI / 180))
        ' The new factor adds S2.yAngle and the old one adds S1.yAngle, so a differing destination
        ' yAngle also shifts KaCV.
        coeff31 = (1 - Math.Sin((S1.yAngle + S1.FR) * Math.PI / 180)) / (1 + Math.Sin((S1.yAngle + S1.FR) * Math.PI / 180))
        S2.KaCV = S1.KaCV * ktan / coeff31

        ' Calculate Rankine passive coefficient
        ktan = (1 + Math.Sin(S2.FR * Math.PI / 180)) / (1 - Math.Sin(S2.FR * Math.PI / 180))
        coeff31 = (1 + Math.Sin(S1.FR * Math.PI / 180)) / (1 - Math.Sin(S1.FR * Math.PI / 180))
        ' Passive factors are the reciprocals of the active ones. For 30 to 35 degrees the factor
        ' goes from 3.0 to about 3.69, so KpP grows by about 1.23.
        S2.KpP = S1.KpP * ktan / coeff31

        ' Calculate passive coefficient including yAngle
        ktan = (1 + Math.Sin((S2.yAngle + S2.FR) * Math.PI / 180)) / (1 - Math.Sin((S2.yAngle + S2.FR) * Math.PI / 180))
        coeff31 = (1 + Math.Sin((S1.yAngle + S1.FR) * Math.PI / 180)) / (1 - Math.Sin((S1.yAngle + S1.FR) * Math.PI / 180))
        S2.KpCV = S1.KpCV * ktan / coeff31
    End Sub

End Module
End Namespace
