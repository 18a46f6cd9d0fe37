' Estimates unit shaft friction and unit base resistance from the effective cone resistance qe.
' Returnfs works in three steps: SoilProfile rescales fs and qe and SoilProfiling classifies them
' into zone 1–5, ReturnCsVal turns that zone into a shaft coefficient, and the coefficient is
' multiplied by qe. The depth overload of Returnfs scales that result down at shallow depth.
' Return_Qult scales a geometric-average qe by a PercentP-selected coefficient and a diameter
' factor. Blending between coefficient bounds is delegated to ReturnValBetweenLowAveHigh.
Namespace DEEPEX2014
Module MOD_CPT_Elsami_Fellenius

    Public Class CPT_Elsami_Fellenious_Method
        ''' <summary>
        ''' Names for the zone numbers 1–5 that SoilProfiling returns and ReturnCsVal switches on.
        ''' </summary>
        Public Const CPTprofiling_CollapsiveSoil = 1
        Public Const CPTprofiling_SoftClay_softSilt = 2
        Public Const CPTprofiling_SiltyClay_StiffClay = 3
        Public Const CPTprofiling_Clay_SiltySand_SandySilt = 4
        Public Const CPTprofiling_Sand_Gravel = 5

        ''' <summary>
        ''' Multiplies the depth-free result by min(Depth/(8·DiamL), 1), so friction grows linearly
        ''' until the depth reaches eight diameters. For example, DiamL 0.5 and Depth 2 give a
        ''' factor of 0.5.
        ''' </summary>
        Function Returnfs(ByRef fs As Double, ByRef qe As Double, ByRef MyI As ProjectInformation, ByRef PercentP As Double, ByRef Depth As Double, ByRef DiamL As Double) As Double
            'z/8du
            Dim zDividebyEightDu As Double = Math.Min(Depth / (8 * DiamL), 1.0)
            Returnfs = zDividebyEightDu * Returnfs(fs, qe, MyI, PercentP)
        End Function

        Function Returnfs(ByRef fs As Double, ByRef qe As Double, ByRef MyI As ProjectInformation, ByRef PercentP As Double) As Double
            Dim CSvalue As Double
            Dim SoilProf As Integer = SoilProfile(fs, qe, MyI)
            CSvalue = ReturnCsVal(SoilProf, PercentP)
            Returnfs = CSvalue * qe
        End Function

        ''' <summary>
        ''' The cases cover zones 1 to 5, which is every value SoilProfiling can return. The blended
        ''' coefficient is divided by 100, so a value of 5 becomes 0.05 and Returnfs gives 0.05·qe.
        ''' </summary>
        Function ReturnCsVal(ByRef SoilProf As Integer, ByRef PercentP As Double) As Double
            Dim CSLowValue, CSAveValue, CSHighValue As Double
            Select Case SoilProf
                Case 1 'soil profile type I
                    CSLowValue = 7.37
                    CSHighValue = 8.64
                    CSAveValue = 8.0
                Case 2 'soil profile type II
                    CSLowValue = 4.62
                    CSHighValue = 5.56
                    CSAveValue = 5.0
                Case 3 'soil profile type III
                    CSLowValue = 2.06
                    CSHighValue = 2.8
                    CSAveValue = 2.5
                Case 4 'soil profile type IV
                    CSLowValue = 0.87
                    CSHighValue = 1.34
                    CSAveValue = 1.0
                Case 5 'soil profile type V
                    CSLowValue = 0.34
                    CSHighValue = 0.6
                    CSAveValue = 0.4
            End Select
            ReturnCsVal = ReturnValBetweenLowAveHigh(CSLowValue, CSAveValue, CSAveValue, PercentP) / 100
        End Function

        ''' <summary>
        ''' The diameter is converted with ConvDX, and scaled again when UnitSystem is above 1,
        ''' before taking min(1/DIAMm, 1). Diameters up to 1 leave the result unchanged, while a
        ''' diameter of 2 halves it.
        ''' </summary>
        Function Return_Qult(ByRef qEgeomAve As Double, ByRef PercentP As Double, ByRef DIAM As Double, ByRef MyI As ProjectInformation) As Double
            Dim m1D_div_m2D As Double = 1.0

            Dim beta1, beta2, beta3, betaP As Double
            beta1 = 0.89
            beta3 = 1.07
            beta2 = 0.98
            Dim DIAMm As Double = DIAM * MyI.ConvDX
            If (MyI.UnitSystem > 1) Then
                DIAMm *= 3.280839895013123
            End If
            m1D_div_m2D = Math.Min(1 / (DIAMm), 1.0)
            betaP = ReturnValBetweenLowAveHigh(beta1, beta2, beta2, PercentP)
            Return_Qult = betaP * m1D_div_m2D * qEgeomAve
        End Function

        Function SoilProfile(fs As Double, ByRef qe As Double, ByRef MyI As ProjectInformation) As Integer
            ' The classification lines expect fs in kPa and qe in MPa. UnitSystem 2 inputs pass as
            ' they are, others are rescaled, and qe is always scaled by 0.001.
            Dim SfsKPA As Double = fs
            Dim SqeMPA As Double = qe * 0.001
            If (MyI.UnitSystem <> 2) Then
                'using english or mm-ton-S system
                SfsKPA *= MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).S / MOD_UnitConversions.UnitConvert(1).S
                SqeMPA *= MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).S / MOD_UnitConversions.UnitConvert(1).S
            End If

            Return SoilProfiling(SfsKPA, SqeMPA)
        End Function

        Private Function SoilProfiling(fs, qe) As Integer
            ' The tests run in order, so the low-fs, low-qe box is checked before any line. Each
            ' line asks whether log10(qe) lies above a sloped log10(fs) term, checking zone 5
            ' first and working down, with zone 2 as the fall-through. For example, fs 100 and qe
            ' 2 fail the zone 5 and zone 4 tests, but 0.301 − 0.563 + 0.376 > 0 gives zone 3.
            If fs <= 19.904 And qe <= 1 Then
                SoilProfiling = 1
            ElseIf Math.Log10(qe) - (0.49358 * Math.Log10(fs)) > 0 Then
                'Mpa math.log10 statements
                SoilProfiling = 5
            ElseIf Math.Log10(qe) - (0.456 * Math.Log10(fs)) + 0.3879 > 0 Then
                SoilProfiling = 4
            ElseIf Math.Log10(qe) - (0.2816 * Math.Log10(fs)) + 0.3757 > 0 Then
                SoilProfiling = 3
            Else
                SoilProfiling = 2
            End If
        End Function
    End Class

End Module
End Namespace
