Namespace DEEPEX2014
Module MOD_Pile_CFA
    Public Class FHWA_CFA_Methods


        Public Function FHWA_adhesion_alpha(ByRef Su As Double, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            Dim PaRef As Double = 2.12
            ' 2.12 is the reference pressure for UnitSystem 1. Other systems rescale it by the
            ' UnitConvert(0) to UnitConvert(UnitSystem-1) ratio, so the array index is
            ' UnitSystem-1.
            If MyI.UnitSystem <> 1 Then
                PaRef *= MOD_UnitConversions.UnitConvert(0).S / MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).S
            End If
            FHWA_adhesion_alpha = FHWA_adhesion_alpha(Su, PaRef)
        End Function


        Public Function FHWA_adhesion_alpha(ByRef Su As Double, ByRef Pa As Double) As Double
            Dim alpha As Double = 0.55
            Dim Tratio As Double = Su / Pa
            ' Alpha stays within 0.45..0.55 and falls linearly for Su/Pa between 1.5 and 2.5.
            ' Example: Su/Pa = 2.0 gives 0.55 - 0.05 = 0.50.
            If Tratio <= 1.5 Then
                alpha = 0.55
            ElseIf Tratio > 2.5 Then
                alpha = 0.45
            Else
                alpha = 0.55 - 0.1 * (Tratio - 1.5) / (2.5 - 1.5)
                alpha = Math.Max(alpha, 0.45)
            End If
            FHWA_adhesion_alpha = alpha
        End Function


        Public Function FHWA_Nc(ByRef EsAVE As Double, ByRef SuAVE As Double, ByRef RAT_LbyD As Double,
                                ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            'Per FHWA Rheeme, 2016
            Dim PaRef As Double = 101 'kPa
            ' 101 is given in kPa for UnitSystem 2. Other systems rescale it from UnitConvert(1).
            If MyI.UnitSystem <> 2 Then
                PaRef = PaRef * MOD_UnitConversions.UnitConvert(1).S / MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).S
            End If
            FHWA_Nc = FHWA_Nc(EsAVE, SuAVE, RAT_LbyD, PaRef)
        End Function


        Public Function FHWA_Nc(ByRef EsAVE As Double, ByRef SuAVE As Double, ByRef RAT_LbyD As Double,
                                ByRef Pa As Double) As Double
            'Per FHWA Rheeme, 2016
            Dim Nc As Double = 9 'Typical value of pile tip resistance 
            Dim IR As Double 'Rigidity index of soil 
            Dim Crno As Double 'EsAVE/Su 

            Dim Sratio As Double = SuAVE / Pa
            ' Nc stays 9 unless Su/Pa is below 2 and Su is positive. EsAVE must be positive, or
            ' Math.Log returns NaN or negative infinity. Example: Es/Su = 300 gives IR = 100 and
            ' Nc = 4/3*(4.605 + 1) = 7.47.
            If RAT_LbyD >= 3 Then
                If SuAVE / Pa < 2 And SuAVE > 0 Then
                    IR = EsAVE / (3.0 * SuAVE)
                    Nc = 4.0 / 3.0 * (Math.Log(IR) + 1.0)
                End If
            Else
                If SuAVE / Pa < 2 And SuAVE > 0 Then
                    IR = EsAVE / (3.0 * SuAVE)
                    Nc = 4.0 / 3.0 * (Math.Log(IR) + 1.0)
                End If
                ' Piles with L/D below 3 are reduced even when Nc stays 9. Example: L/D = 1.5
                ' gives a factor of 2/3*1.25 = 0.833.
                Nc *= 2.0 / 3.0 * (1.0 + RAT_LbyD / 6.0)
            End If
            FHWA_Nc = Nc
        End Function


        Public Function FHWA_Bsands_Nspt(ByRef N60 As Double, ByRef Z As Double, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            'note that it's not really clear which N to use (N60 or Ncorr)
            ' FHWA structures focus on N60...
            'FHWA Nagaraj, 2018

            Dim B As Double
            Dim ZMETERS As Double

            ZMETERS = Z
            If MyI.UnitSystem > 1 Then
                ZMETERS *= 3.280839895013123 'from meters to feet
            End If

            If N60 >= 15 Then
                ' When UnitSystem is above 1 the depth is multiplied by 3.2808 (feet per meter)
                ' before the square root. Example: N60 = 10, depth term 16 gives 1.5 - 0.135*4 =
                ' 0.96, times 10/15 = 0.64.
                B = 1.5 - 0.135 * ZMETERS ^ 0.5
            Else
                B = N60 / 15 * (1.5 - 0.135 * ZMETERS ^ 0.5)
            End If

            ' Beta is held between 0.25 and 1.2 whatever the depth or N60.
            B = Math.Max(B, 0.25)
            B = Math.Min(B, 1.2)

            FHWA_Bsands_Nspt = B

        End Function

        Public Function FHWA_Ksands_Nspt(ByRef N60 As Double, ByRef Z As Double,
                                         ByRef MyI As MODprojectInfo.ProjectInformation, ByRef FR As Double) As Double
            'NOTE: not factored...  Should be factored in capacity calcs

            Dim B As Double
            Dim K As Double


            B = FHWA_Bsands_Nspt(N60, Z, MyI)

            ' FR is passed straight to Math.Tan, so it must be in radians. An FR of zero divides
            ' by zero.
            K = B / Math.Tan(FR)

            FHWA_Ksands_Nspt = K

        End Function

        Public Function FHWA_KsandsSilts_Alt(ByRef MySL As MODsoils.Soil, ByRef MyDepth As Double,
                                     ByRef MyI As MODprojectInfo.ProjectInformation,
                                     ByRef MySVE As Double, ByRef IsRad As Boolean)
            'Alternative to O'Neill and Reese
            'note that it's not really clear which N to use (N60 or Ncorr)
            ' FHWA structures focus on N60...

            Dim B As Double = FHWA_BsandsSilts_Alt(MySL, MyDepth, MyI, MySVE)
            Dim KKo As Double
            ' IsRad tells whether MySL.FR is already in radians. Otherwise it is converted from
            ' degrees.
            If IsRad Then
                KKo = B / Math.Tan(MySL.FR)
            Else
                KKo = B / Math.Tan(MySL.FR * Math.PI / 180.0)
            End If
            FHWA_KsandsSilts_Alt = KKo

        End Function


        Public Function FHWA_BsandsSilts_Alt(ByRef MySL As MODsoils.Soil, ByRef MyDepth As Double,
                                     ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MySVE As Double)
            'Alternative to O'Neill and Reese
            'note that it's not really clear which N to use (N60 or Ncorr)
            ' FHWA structures focus on N60...

            Dim ZMeters As Double = MyDepth
            Dim Bmax As Double = 200.0
            ' The depth is taken in feet for UnitSystem 1 and converted to meters. The other
            ' systems pass it through unchanged. Bmax is 4.0 for UnitSystem 1 and 200 otherwise,
            ' rescaled for systems above 2.
            If MyI.UnitSystem = 1 Then
                ZMeters = MyDepth * 0.3048 'convert to meters
                Bmax = 4.0
            End If
            If MyI.UnitSystem > 2 Then
                Bmax *= MOD_UnitConversions.UnitConvert(1).S / MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).S
            End If

            Dim B As Double = FHWA_BsandsSilts_Alt(MySL, ZMeters)

            ' Caps the product B*MySVE at Bmax. Example: MySVE = 100, B = 2.5, Bmax = 200 gives
            ' 250, so B becomes 2.0. A MySVE of zero or less never triggers the cap.
            If B * MySVE > Bmax Then
                B = Bmax / MySVE
            End If

            FHWA_BsandsSilts_Alt = B

        End Function

        Public Function FHWA_BsandsSilts_Alt(ByRef MySL As MODsoils.Soil, ByRef MyDepthMeters As Double) As Double


            ' The formula expects depth in meters. SoilType 2 uses the flatter curve. Example: 5 m
            ' gives 10.72 * 5^-1.3 = 1.32. A depth of zero gives infinity, which the clamp below
            ' turns into 2.5.
            Dim B As Double = 10.72 * MyDepthMeters ^ -1.3
            If MySL.SoilType = 2 Then
                B = 2.27 * MyDepthMeters ^ -0.67
            End If

            B = Math.Max(0.2, B)
            B = Math.Min(2.5, B)

            FHWA_BsandsSilts_Alt = B

        End Function

        Public Function FHWA_DDpiles_KsandsSilts_n60(ByRef N60 As Double, ByRef MySL As MODsoils.Soil,
                                             ByRef MyI As MODprojectInfo.ProjectInformation,
                                             ByRef Ko_Initial As Double, ByRef MySVE As Double,
                                             ByRef IsRAD As Boolean) As Double
            'UAF-06-DF-09-05P66
            'No free draining condition

            Dim SuSX As Double
            Dim K As Double
            Dim DIFF As Double 'for convergence
            Dim MyCount As Long

            K = Ko_Initial

            'Only defined for NC sands and silts....
            If MySL.SoilType = 0 Or MySL.SoilType = 2 Then

                SuSX = FHWA_DDpiles_fs_N60_SandsSilts(N60, MyI, MySL.PercentFines, MySL.SoilType,
                                                    MySL.WellGradedPercent)
                If MySVE > 0 Then

                    Dim MyFR As Double = MySL.FR
                    If Not (IsRAD) Then MyFR *= (Math.PI / 180.0)

                    ' Back-calculates K from the unit side resistance: K = fs / (tan(phi) *
                    ' MySVE). It is capped at the Rankine passive value from the same phi, in
                    ' radians.
                    K = SuSX / (Math.Tan(MyFR) * MySVE)

                    K = Math.Min(K, Rankine_Kp(MyFR, True)) 'USE LIMIT!
                End If

            End If

            FHWA_DDpiles_KsandsSilts_n60 = K

        End Function


        Public Function FHWA_DDpiles_fs_N60_SandsSilts(ByRef N60 As Double,
                                           ByRef MyI As MODprojectInfo.ProjectInformation,
                                           ByRef PercentFines As Double,
                                           ByRef SOIL_TYPE As Integer, ByRef WellGradedPercent As Double) As Double


            Dim c1 As Double = 1.0
            Dim c2 As Double = 0.1
            Dim c3 As Double = 4.4 '4.4 kPa = 92.2 psf, per FHWA-06-DF-09-05P66
            Dim N60X As Double

            N60X = Math.Min(N60, 50.0)
            If PercentFines > 10 Then
                c1 = 0.0
            Else
                ' Only soils with 10 percent fines or less get the intercept. The well-graded
                ' percent is clamped to 0..100 and scales c1 from 0 to 1. It also moves the cap c3
                ' from 3.4 to 4.4.
                c1 *= Math.Min(System.Math.Max(WellGradedPercent, 0.0) / 100.0, 1.0)
                c3 = 3.4 + Math.Min(System.Math.Max(WellGradedPercent, 0.0) / 100.0, 1.0) * (4.4 - 3.4)
            End If

            Dim PaRef As Double = 1.0 'kPa
            ' The constants are left as given for UnitSystem 1. For other systems all three are
            ' scaled by the UnitConvert(0) to UnitConvert(UnitSystem-1) ratio.
            If MyI.UnitSystem > 1 Then
                PaRef = MOD_UnitConversions.UnitConvert(0).S / MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).S

                c2 *= PaRef
                c3 *= PaRef
                c1 *= PaRef
            End If

            ' Example: N60 = 30, 50 percent well graded gives c1 = 0.5 and c3 = 3.9, so 0.1*30 +
            ' 0.5 = 3.5.
            Dim myLambda As Double = c2 * N60 + c1
            myLambda = Math.Min(myLambda, c3)


            FHWA_DDpiles_fs_N60_SandsSilts = myLambda

        End Function

        Public Function FHWA_DDpiles_Qbearing_N60_SandsSilts(ByRef N60 As Double,
                                                 ByRef MyI As MODprojectInfo.ProjectInformation,
                                                 ByRef MySL As MODsoils.Soil) As Double

            FHWA_DDpiles_Qbearing_N60_SandsSilts = FHWA_DDpiles_Qbearing_N60_SandsSilts(N60,
                                                 MyI,
                                                 MySL.PercentFines, MySL.SoilType, MySL.WellGradedPercent)

        End Function

        Public Function FHWA_DDpiles_Qbearing_N60_SandsSilts(ByRef N60 As Double,
                                                 ByRef MyI As MODprojectInfo.ProjectInformation,
                                                 ByRef PercentFines As Double,
                                                 ByRef SOIL_TYPE As Integer, ByRef WellGradedPercent As Double) As Double


            'fp needs to be presented in kPa


            'This is CPT based, but some site investigations use the SPT as our starting point instead of CPT
            'Thus, we have to convert N60 to CPT (qc) using Bowles and Page:
            ' (1) qc = 4.7 * N60 (kg/cm2),   lowerbound value
            ' (2) qc = 6.2 * N60 (kg/cm2)    upperbound value
            ' recommend getting both and setting result to LOWEST value
            'Bowles, Fdn Analysis and Design, pg 953, units = kg/cm2

            'NOTE: per Bowles, tests by Meyerhoff suggest that clean sands with fines less than 10% lose tip resistance due to vibration


            Dim c1 As Double = 28.0  'From FHWA Rheeme 2016
            Dim c2 As Double = 0.38
            Dim c3 As Double = 178.0
            Dim N60X As Double

            ' N60 is capped at 50 before use. Example: N60 = 60, clean and fully well graded,
            ' gives 0.38*50 + 28 = 47, under the 178 cap.
            N60X = Math.Min(N60, 50.0)
            ' More than 10 percent fines drops the intercept and leaves the cap at 178. The tip
            ' value is then 0.38*N60X.
            If PercentFines > 10 Then
                c1 = 0.0
            Else
                c1 *= Math.Min(System.Math.Max(WellGradedPercent, 0.0) / 100.0, 1.0)
                c3 = 150 + Math.Min(System.Math.Max(WellGradedPercent, 0.0) / 100.0, 1.0) * (178.0 - 150.0)
            End If

            Dim PaRef As Double = 1.0 'kPa
            If MyI.UnitSystem > 1 Then
                PaRef = MOD_UnitConversions.UnitConvert(0).S / MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).S

                c2 *= PaRef
                c3 *= PaRef
                c1 *= PaRef
            End If

            Dim MyfP As Double = c2 * N60X + c1
            MyfP = Math.Min(MyfP, c3)

            FHWA_DDpiles_Qbearing_N60_SandsSilts = MyfP

        End Function


    End Class


End Module
End Namespace
