Namespace DEEPEX2014
Module MOD_ConsolidationCalcs
    ''' <summary>
    ''' Shared routines that derive consolidation test results from a ConsolidationRawData record
    ''' and write them back into its fields; CalculateAll is the entry point that chains the other
    ''' routines.
    ''' </summary>
    Public Class ConsolidationCalculator

        Shared Sub CalculateAll(ByRef c As ConsolidationRawData, ByRef MyI As MODprojectInfo.ProjectInformation)
            Dim WD As Object = InitialWetDensity(c, MyI)
            ' A missing wet density or water content ends the run early, leaving the later result
            ' fields untouched.
            If WD Is Nothing Then Exit Sub
            c.Wet_Density = CDbl(WD)

            Dim Wc As Object = WaterContent(c, False)
            If Wc Is Nothing Then Exit Sub
            c.Water_Content = Wc * 100
            ' Saturation is taken as 1, so eo = w·Gs; for example, w 0.30 and Gs 2.70 give eo
            ' 0.81.
            Dim eo As Double = VoidRatio(c.Gs, Wc, 1)
            c.eo = eo

            ' 62.4 is the English unit weight of water; any other unit system takes the value from
            ' the unit convertor instead.
            Dim gw As Double = 62.4
            If MyI.UnitSystem > eUnitSystem.English Then
                gw = 10 * DetermineUnitConvertor(2, MyI.UnitSystem).g
            End If

            ' Because eo equals w·Gs here, r becomes 0 and the result reduces to Gs·gw/(1+eo); for
            ' example, 2.70·62.4/1.81 ≈ 93.08.
            c.Dry_Density = DryDensity(Wc, c.Gs, eo, gw)
            ' This must run before the after values, which read e from the last data point.
            CalculateStrainsAndVoidRatios(c, c.eo)

            'after values
            If c.Data Is Nothing OrElse c.Data.Count = 0 Then Exit Sub
            Dim last As Integer = c.Data.Count - 1
            Dim eFINAL As Double = c.Data(last).e


            ' The sample is assumed to stay saturated, so w = e/Gs; for example, e 0.629 with Gs
            ' 2.70 gives about 23.3 percent.
            c.Water_Content_After = eFINAL / c.Gs * 100


            c.Dry_Density_After = DryDensity(c.Water_Content_After / 100, c.Gs, eFINAL, gw)

        End Sub

        Shared Sub CalculateStrainsAndVoidRatios(ByRef c As ConsolidationRawData, ByRef eo As Object)
            Dim multiplier As Double = 1.0
            ' DeflectionUnits 0 means deflections are in inches, so they are scaled by 25.4 to
            ' millimetres to match Height_mm.
            If c.DeflectionUnits = 0 Then
                multiplier = 25.4
            End If
            For Each pt In c.Data
                pt.Strain = pt.Cumulative_Deflection * multiplier / c.Height_mm
            Next
            ' eo arrives boxed as an Object, so when called from CalculateAll it is never Nothing
            ' and the void ratios are always filled.
            If eo Is Nothing = False Then
                For Each pt In c.Data
                    ' This is the same as eo − strain·(1+eo); for example, eo 0.81 and strain 0.10
                    ' give 0.629.
                    pt.e = (1 - pt.Strain) * eo - pt.Strain
                Next
            End If
        End Sub

        Shared Function SampleInitVolume(ByRef c As ConsolidationRawData, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            Dim ans As Double
            If MyI.UnitSystem = eUnitSystem.English Then
                ' Cylinder volume in cubic millimetres times 1e-9 gives cubic metres, and the
                ' English branch then converts that to cubic feet.
                ans = c.Height_mm * Math.PI * c.Diameter_mm ^ 2 / 4 * 1.0E-09
                ans = ans * 35.31466672148858
            Else
                ans = c.Height_mm * Math.PI * c.Diameter_mm ^ 2 / 4 * 1.0E-09
            End If
            Return ans
        End Function

        Shared Function InitialWetDensity(ByRef c As ConsolidationRawData, ByRef MyI As MODprojectInfo.ProjectInformation) As Object
            Dim Volume As Double = SampleInitVolume(c, MyI)
            Dim Wt_Wet_grams As Double = c.Wt_Spec_tare - c.Wt_Tare
            Dim wt_weight As Double = ConsolidationCalculator.convertGramsToWeight(Wt_Wet_grams, MyI)
            ' A non-positive volume or net weight returns Nothing, which CalculateAll treats as a
            ' stop.
            If Volume > 0 And wt_weight > 0 Then
                Return wt_weight / Volume
            Else
                Return Nothing
            End If
        End Function

        Shared Function VoidRatio(ByRef Gs As Double, ByRef wc As Double, ByRef SaturR As Double) As Double
            Return wc * Gs / SaturR
        End Function
        Shared Function DryDensity(ByRef wc As Double, ByRef gs As Double, ByRef e As Double, ByRef gamma_w As Double) As Double
            Dim r As Double
            r = (e - wc * gs) / (1 + e)
            Return gs * (1 - r) * gamma_w / (1 + wc * gs)
        End Function

        Shared Function WaterContent(ByRef c As ConsolidationRawData, ByVal ReturnPercent As Boolean) As Object
            If c.WC_Wt_Wet Is Nothing Then Return Nothing
            If c.Wc_Wt_Tare Is Nothing Then Return Nothing
            If c.WC_Wt_Dry Is Nothing Then Return Nothing

            Dim wt_wet As Double
            Dim wt_dry As Double
            Dim wt_wet_grams As Double

            wt_wet = CDbl(c.WC_Wt_Wet - c.Wc_Wt_Tare)
            wt_dry = CDbl(c.WC_Wt_Dry - c.Wc_Wt_Tare)
            ' Missing weights, non-positive net weights, or a wet weight below the dry weight all
            ' give Nothing rather than a value.
            If wt_dry <= 0 Or wt_wet <= 0 Then Return Nothing
            If wt_wet < wt_dry Then Return Nothing

            wt_wet_grams = wt_wet - wt_dry

            ' Divides by the net dry weight, giving water over solids.
            Dim ans As Double = wt_wet_grams / wt_dry
            ans = Math.Max(ans, 0)
            If ReturnPercent = True Then
                ans = ans * 100
            End If
            Return ans
        End Function

        Shared Function convertGramsToWeight(ByRef w_grams As Double, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            Dim ans As Double
            ' Dividing grams by 454 gives approximate pounds, and other unit systems scale that
            ' further by the convertor.
            ans = w_grams / 454

            If MyI.UnitSystem > _
          eUnitSystem.English Then
                ans = ans * DetermineUnitConvertor(1, MyI.UnitSystem).g
            End If

            Return ans
        End Function
        Shared Function TotalDensity(ByRef Gs As Double, ByRef Sr As Double, ByRef e As Double, ByRef gammaw As Double) As Double
            ' For example, Sr 1, Gs 2.70, e 0.81 and 62.4 give 3.51·62.4/1.81 ≈ 121.0.
            Return (Gs + Sr * e) * gammaw / (1 + e)
        End Function

    End Class
End Module
End Namespace
