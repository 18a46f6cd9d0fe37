Namespace DEEPEX2014
Module MOD_Pile_DRILLED
    Public Class FHWA_DRILLED_PILE_METHODS
        '//////////////////////////////////////////////////////////////////////////////////////////////////////////


        Public Function FHWA_adhesion_alpha(ByRef Su As Double, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            'Reference for this method:
            ' Nagaraj (FHWA), 2018

            Dim PaRef As Double = 100.0 ' convert to Pa units, kPa, etc
            ' 100 is given in kPa for UnitSystem 2. Other systems rescale it by the UnitConvert(1)
            ' to UnitConvert(UnitSystem-1) ratio.
            If MyI.UnitSystem <> 2 Then
                PaRef *= MOD_UnitConversions.UnitConvert(1).S / MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).S
            End If

            FHWA_adhesion_alpha = FHWA_adhesion_alpha(Su, PaRef)

        End Function

        Public Function FHWA_adhesion_alpha(ByRef Su As Double, ByRef Pa As Double) As Double
            'Reference for this method:
            ' FHWA-NHI-10-016,

            Dim alpha As Double = 0.55
            Dim Tratio As Double = Su / Pa

            ' Example: Su/Pa = 2.0 gives alpha = 0.50. Results always lie between 0.45 and 0.55.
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


        Public Function FHWA_Nc(ByRef EsAVE As Double, ByRef SuAVE As Double, ByRef RAT_LbyD As Double, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            'Reference for this method:
            ' FHWA-NHI-10-016,
            '9.0 is typical for Nc, but has varitations, see for example Reese and O'neill
            'SAME FORMULA AS CFA PILES...
            'Rheeme, 2016

            Dim PaRef As Double = 100.0 'kPa
            If MyI.UnitSystem <> 2 Then
                PaRef *= MOD_UnitConversions.UnitConvert(1).S / MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).S
            End If

            FHWA_Nc = FHWA_Nc(EsAVE, SuAVE, RAT_LbyD, PaRef)

        End Function


        Public Function FHWA_Nc(ByRef EsAVE As Double, ByRef SuAVE As Double, ByRef RAT_LbyD As Double, ByRef Pa As Double) As Double

            'Reference for this method:
            ' FHWA-NHI-10-016,

            'Rheeme, 2016

            Dim Nc As Double = 9.0  'typical value of pile tip resistance
            Dim IR As Double ' rigidity index of soil Es/(3*Su)
            Dim Crno As Double 'Es/Su


            Dim Sratio As Double = SuAVE / Pa

            ' This is the same Nc rule as for CFA piles. Nc stays 9 unless Su/Pa is below 2 and Su
            ' is positive. L/D below 3 always applies the 2/3*(1 + L/D/6) reduction.
            If RAT_LbyD >= 3 Then
                If SuAVE / Pa < 2 And SuAVE > 0 Then  'The International Society for Soil Mechanics has set up a limit for Nc of 12
                    IR = EsAVE / (3.0 * SuAVE)  'Reese, Page81, 1.5 > Eui/Su > 200
                    Nc = 4.0 / 3.0 * (Math.Log(IR) + 1.0)

                End If

            Else 'fig 7.22 reduce coeff (1/2) to (1/3)
                If SuAVE / Pa < 2 And SuAVE > 0 Then  'The International Society for Soil Mechanics has set up a limit for Nc of 12
                    IR = EsAVE / (3.0 * SuAVE)  'Reese, Page81, 1.5 > Eui/Su > 200
                    Nc = 4.0 / 3.0 * (Math.Log(IR) + 1.0)
                End If
                'Rat_Ls_by_D <fig 7.22 reduce coeff (1/2) to (1/3)
                Nc *= (2.0 / 3.0) * (1.0 + RAT_LbyD / 6.0)
            End If

            FHWA_Nc = Nc

        End Function

        Public Function FHWA_Rock_Fsn(ByRef Qu As Double, ByRef Cfactor As Double, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            'Reference for this method:
            ' FHWA-NHI-10-016, Christopher, 2018
            'note: FHWA Nagaraj (2018) shows Fsn as the => Cf*Ca
            ' NOT multiplier by pa
            'Ca = adherence factor = 1.0;  for ZERO rock relief (cleation)
            'Cf = a factor for the ratio Su/pa 
            ' expressed as Cf = Sqrt(su/pa)
            ' s/b Qu and convert to Su

            Dim PaRef As Double = 100.0 'kPa
            If MyI.UnitSystem <> 2 Then
                PaRef *= MOD_UnitConversions.UnitConvert(1).S / MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).S
            End If

            ' Fsn = Pa * C * sqrt(qu/Pa). Example: qu = 400 and Pa = 100 give 200*C. A negative qu
            ' gives NaN.
            FHWA_Rock_Fsn = PaRef * Cfactor * Math.Sqrt(Qu / PaRef)

        End Function

        Public Function FHWA_Rock_Fsn(ByRef Qu As Double, ByRef Cfactor As Double, ByRef MyI As MODprojectInfo.ProjectInformation, RQD As Double,
                                      ByRef JointsOpenB As Boolean) As Double
            'Reference for this method:
            ' FHWA-NHI-10-016, Christopher, 2018
            'note: FHWA Nagaraj (2018) shows Fsn as the => Cf*Ca
            ' NOT multiplier by pa
            'Ca = adherence factor, depends on RQD and on open or closed joints
            'Cf = a factor for the ratio Su/pa 
            ' expressed as Cf = Sqrt(su/pa)
            ' s/b Qu and convert to Su
            Dim Fsn As Double
            Fsn = FHWA_Rock_Fsn(Qu, Cfactor, MyI)

            Dim Cadherence As Double = FHWA_Rock_ae(RQD, JointsOpenB)

            ' The adherence factor scales the base rock side resistance. It is taken from the same
            ' RQD table as FHWA_Rock_ae.
            Fsn *= Cadherence

            FHWA_Rock_Fsn = Fsn

        End Function

        Public Function FHWA_Rock_ae(RQD As Double, JointsOpen As Boolean) As Double
            'Reference for this method:
            ' FHWA-NHI-10-016
            ' Uses the o'connor and devries cfs=0 method

            Dim RQDary() As Double = {0, 20, 30, 50, 70, 100}

            'see table 6-6, FHWA NHI-10-016 Driven and Drilled Pile Foundations V1
            Dim Ca() As Double
            ' Open joints give lower adherence from RQD 50 upward: 0.85 instead of 1.0 at RQD 100.
            If JointsOpen Then
                Ca = {0, 0.45, 0.5, 0.55, 0.55, 0.85}
            Else
                Ca = {0, 0.45, 0.5, 0.6, 0.85, 1.0}
            End If

            Dim SuFract As Double
            Call Find_VALatX(RQDary, Ca, RQD, SuFract, 0)

            FHWA_Rock_ae = SuFract

        End Function

        Public Function FHWA_IGM_Alpha(ByRef qU As Double, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef PHIrc As Double,
                                       ByRef RQD As Double, ByRef JointsAreOpenB As Boolean, ByRef gammaConc As Double,
                                       ByRef MyDepth1 As Double) As Double


            'This calculates the uplift coeff per LIN and HUNG
            'Reference:  FHWA, Nagaraj (2018)

            Dim MyDepth As Double = 40 'feet
            If MyI.UnitSystem > 1 Then
                MyDepth *= 0.3048 '40 ft = 12.192 meters
            End If

            Dim z40 As Double = Math.Min(MyDepth1, MyDepth)
            Dim FSKsInPlace As Double = 150.0
            Dim CalKsInPlace As Double = 2.166 'convert lb/in3 to kg/m3
            If MyI.UnitSystem > 1 Then 'default is US!!!
                CalKsInPlace = CalKsInPlace * MOD_UnitConversions.UnitConvert(0).S / MOD_UnitConversions.UnitConvert(1).S
                FSKsInPlace *= MOD_UnitConversions.UnitConvert(0).g / MOD_UnitConversions.UnitConvert(1).g
            End If

            Dim P As Double = 0.65 * FSKsInPlace * z40 * MyI.ConvG  'result in fsksinplace
            Dim KsInPlace As Double = P / CalKsInPlace 'kN/m3
            'This is for 3600 psi concrete!

            Return Nothing

        End Function

         Public Function FHWA_IGM_Alpha(ByRef qU As Double, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef PHIrc As Double,
                                       ByRef RQD As Double,
                                       ByRef JointsAreOpenB As Boolean,
                                       SigmaPBySigmaN As Double) As Double
            'note units are specific and consistent

            'This calculates the uplift coeff per LIN and HUNG
            'Reference:  FHWA, Nagaraj (2018)

            'Units are KPa
            Dim quKPA As Double = qU
            If MyI.UnitSystem <> 2 Then
                quKPA *= MOD_UnitConversions.UnitConvert(1).S / MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).S
            End If
            'To Mpa
            Dim qUMPA As Double = 0.001 * quKPA

            ' qu is converted to kPa, then to MPa, and capped at 5 MPa so the fitted curve is used
            ' only up to that value. Example: 1 MPa gives A = 0.1447, and 1^B = 1, so Beta_50 =
            ' 0.1447.
            qUMPA = System.Math.Min(qUMPA, 5.0)

            Dim A As Double = (-0.0059 * qUMPA ^ 2.0 + 0.1023 * qUMPA + 0.0483)
            Dim B As Double = -0.0376 * qUMPA + -0.4475
            Dim Beta_50 As Double = A * qUMPA ^ B
            ' A qu of zero makes qUMPA^B infinite, and this 0.5 cap absorbs it.
            Beta_50 = System.Math.Min(Beta_50, 0.5)

            Dim ae As Double = FHWA_Rock_ae(RQD, JointsAreOpenB)

            ' RQD below 20 sets ae to zero, so alpha is zero.
            If RQD < 20 Then ae = 0

            ' Beta is scaled by tan(phi)/tan(30 degrees). PHIrc must be in radians.
            Dim alpha_60 As Double = Beta_50 * ae * Math.Tan(PHIrc) / Math.Tan(30.0 * Math.PI / 180.0)

            Return alpha_60

        End Function


    End Class

End Module
End Namespace
