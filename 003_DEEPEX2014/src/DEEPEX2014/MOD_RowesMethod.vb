' Computes a moment reduction factor for a cantilever wall in one stage and scales the wall
' moments by it when it is below 1. ApplyRowesMethod_Cantilever finds the excavation height and
' embedment depth, then hands them to ROWE_ReductionMethod. That method converts units and forms
' the flexibility ratio (H+D)^4/EI. It then checks whether every active, loaded soil spring is
' sand/silt or every one is clay. Sand uses two tabulated curves blended by average friction
' angle; clay uses three curve families blended by log10 of the ratio and by D/(D+H). Mixed
' profiles leave the factor at 1. The helpers keep no state between calls.
Namespace DEEPEX2014
Module MOD_RowesMethod
    ''' <summary>
    ''' The class holds no fields, so one instance can serve any number of walls and stages.
    ''' </summary>
    Public Class RowesMethodOfMomentReduction

        Sub New()

        End Sub
        ''' <summary>
        ''' Stage MyN's moments in MyW change only when the computed factor is strictly below 1;
        ''' otherwise MyW is left as it was.
        ''' </summary>
        Public Sub ApplyRowesMethod_Cantilever(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef ST As Stage, ByRef Windex As Integer, ByRef DS As DesignSection, ByRef Soils As List(Of Soil))
            Dim HexcW As Double
            HexcW = Find_Hexc(Windex, MyN, DS) ' Will return exc at end of wall..
            Dim Y1 As Double
            Dim Y2 As Double
            Dim Y3 As Double
            Dim D1 As Double
            Y1 = Math.Max(ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y, ST.SurfaceR(0).Y) ' Eml
            ' The lower of the two ground surfaces next to the wall sets the top of the embedded
            ' length, so D1 is measured from the lower side.
            Y2 = Math.Min(ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y, ST.SurfaceR(0).Y) ' Top of Eml
            Y3 = ST.WallBottomActive ' Embed Elev.
            ' Example: lower surface at 90 and WallBottomActive at 70 give D1 = 20, in the
            ' project's own length units.
            D1 = Y2 - Y3 ' Distance from Top of Embed to E.M.L.
            ' Both early exits leave the wall moments unreduced, whatever the soil profile.
            If ST.UseWallFRA = True Then
                Exit Sub
            End If
            If ST.UseWallFRP = True Then
                Exit Sub
            End If
            Dim RowesReduce As Double = 1.0
            RowesReduce = Me.ROWE_ReductionMethod(MyW, MyN, DS.ProjectInfo, HexcW, D1, ST.DR_Side, ST, Soils)
            ' A factor of exactly 1 means no reduction applies, so the multiply step is skipped.
            If RowesReduce < 1.0 Then
                Multiply_WallM(MyW, MyN, RowesReduce)

            End If
        End Sub
        ''' <summary>
        ''' H and D arrive in project units. Any non-positive H or D returns 1 before the wall
        ''' stiffness is read.
        ''' </summary>
        Public Function ROWE_ReductionMethod(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef MyI As ProjectInformation, ByRef H As Double, ByRef D As Double, ByRef DR_SIDE As Integer, ByRef ST As Stage, ByRef Soils As List(Of Soil)) As Double
            ' will return a value less than 1 if reduction factor is applied..otherwise it will return 1
            Dim ReturnRowesReductionFactor As Double = 1.0
            Dim Hexc_Ft_FirstTime As Double
            Dim D1_Ft_FirstTime As Double
            ' Scales EI* by 1000 after unit conversion, so both p ratios below carry this factor.
            Dim PSI_PlaneStrainFactor As Double = 1000.0 ' (8.4.6)
            If H <= 0.0 Then Return ReturnRowesReductionFactor ' no loading to reduce
            If D <= 0.0 Then Return ReturnRowesReductionFactor
            Dim Hexc_Ft As Double = H
            Dim D1_Ft As Double = D
            ' Divides stiffness by MyW.S for stage MyN. It uses only the first index of the EI
            ' array.
            Dim EIstarLbs_Sqin As Double = MyW.EI(0, MyN) / MyW.S
            Dim Hexc_Ft_Orig As Double
            Dim D1_Ft_Orig As Double
            ' For UnitSystem 1 or below, EI, H and D are used exactly as given.
            If MyI.UnitSystem > 1 Then ' otherwise already in English..

                ' Builds a convertor from unit system UnitSystem-1 to system 0. The E, Dx, L and D
                ' factors below come from it.
                Dim Uc_UseForConversion As ModMain.UnitConversion = MOD_UnitConversions.DetermineUnitConvertor(MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1), MOD_UnitConversions.UnitConvert(0))
                ' Stiffness takes E times Dx squared over L, while H takes only L and D takes the
                ' D factor.
                EIstarLbs_Sqin *= (Uc_UseForConversion.E * (Uc_UseForConversion.Dx) ^ 2) / (Uc_UseForConversion.L)
                Hexc_Ft *= (Uc_UseForConversion.L)
                D1_Ft *= (Uc_UseForConversion.D)
            End If
            EIstarLbs_Sqin *= PSI_PlaneStrainFactor
            ' Keeps the values before the inch conversion, because the clay p ratio is formed from
            ' them.
            Hexc_Ft_Orig = Hexc_Ft
            D1_Ft_Orig = D1_Ft
            ' Only the sand p ratio uses these inch values.
            Hexc_Ft *= 12.0 ' to inches
            D1_Ft *= 12.0 ' to inches
            Dim PofRoweSand As Double = p_ratio(Hexc_Ft, D1_Ft, EIstarLbs_Sqin)
            ' With no factor of 12, the clay p is smaller than the sand p by 12^4 = 20736 for the
            ' same wall. For example, sand p = 33.18 gives clay p ≈ 0.0016.
            Dim PofRoweClay As Double = p_ratio(Hexc_Ft_Orig, D1_Ft_Orig, EIstarLbs_Sqin)
            ' need to see if Sand profile applies or a Clay Profile applies
            If SandProfileApplies(MyW, MyN, Hexc_Ft_FirstTime, Soils) = True Then
                ' The first argument here is the average friction angle in degrees.
                ' SandProfileApplies wrote it back through its ByRef parameter, whatever the
                ' variable's name.
                ReturnRowesReductionFactor = Me.Rowe_InterpolateSand(Hexc_Ft_FirstTime, PofRoweSand)
            Else
                ' Reached only when some active loaded spring is not sand/silt. If any such spring
                ' is also not clay, this returns False and the factor stays 1.
                If ClayProfileApplies(MyW, MyN, D1_Ft_FirstTime, Soils) = True Then
                    Dim D1Esl As Double ' distance active pile (to create Del lateral)
                    Dim StableNumber As Double
                    Dim ii2 As Double = Find_iAtEL(MyW, MyW.RES.iExc(MyN))
                    Dim Y1a As Double = Math.Max(ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y, ST.SurfaceR(0).Y) ' Eml
                    Dim Y2 As Double = ST.WallBottomActive ' Embed Elev
                    ' Index of the embedment elevation. It is cast to Integer below to read the
                    ' stress arrays.
                    Dim i2 As Double = Find_iAtEL(MyW, Y2)
                    Dim SU As Double
                    ' DR_SIDE of zero or less reads the left-side value; any positive value reads
                    ' the right side.
                    If DR_SIDE <= 0 Then
                        SU = MyW.SvL(CInt(i2), MyN) ' MyW to SL array is R,N
                    Else
                        SU = MyW.SvR(CInt(i2), MyN)
                    End If

                    ' Uses the H and D passed in, unconverted. Because it is a ratio, the units
                    ' cancel. Example: D = 40, H = 10 gives 0.8, the largest value Interpolateclay
                    ' still reduces; D = 10, H = 20 gives 0.333, which Interpolateclay raises to
                    ' 0.6.
                    D1Esl = D / (D + H)
                    ' The first argument is the average c from ClayProfileApplies, and the second
                    ' is the stress read at the embedment index.
                    StableNumber = StabilityNumber(D1_Ft_FirstTime, SU)
                    ReturnRowesReductionFactor = Interpolateclay(PofRoweClay, StableNumber, D1Esl)
                End If
            End If
            Return ReturnRowesReductionFactor
        End Function

        ''' <summary>
        ''' Bands by average friction angle in degrees. Below 32 there is no reduction, 32 to 38
        ''' blends the two sand curves, and above 38 uses the very compact curve alone. A profile
        ''' with no qualifying springs averages 0 and so returns 1.
        ''' </summary>
        Private Function Rowe_InterpolateSand(ByRef aveFR As Double, ByRef r As Double) As Double

            Dim Foo As Double
            If aveFR < 32.0 Then
                Foo = 1.0
            Else
                If aveFR >= 32.0 And aveFR <= 38.0 Then
                    Dim aa0 As Double = ROWE_Reduction_MediumCompactSand(r)
                    Dim aa1 As Double = ROWE_Reduction_VeryCompactSand(r)

                    ' The medium compact value is anchored at 32 and the very compact value at 38.
                    ' Example: aveFR = 35 lies midway between these anchors.
                    Foo = Find_VALinBetweenX(aveFR, 32.0, aa0, 38.0, aa1)
                Else

                    If aveFR > 38.0 Then
                        Foo = ROWE_Reduction_VeryCompactSand(r)
                    End If
                End If
            End If
            Return Foo
        End Function
        ''' <summary>
        ''' Flexibility ratio (H+D)^4 / EI. Example: H = D = 120 in and EI = 1e8 give 240^4 / 1e8 ≈
        ''' 33.18. That lands between table points 30 (0.52) and 40 (0.48) of the medium compact
        ''' curve.
        ''' </summary>
        Public Function p_ratio(ByRef Hinches As Double, ByRef Dinches As Double, ByRef EI_lbs_in2 As Double) As Double
            Return ((Hinches + Dinches) ^ 4) / EI_lbs_in2
        End Function
        ''' <summary>
        ''' Table lookup of the reduction against r. Below the first abscissa it returns 1, and
        ''' above the last it holds the last factor.
        ''' </summary>
        Private Function ROWE_Reduction_MediumCompactSand(ByRef r As Double) As Double
            'ONLY takes the SANDS ENGLISH  LB-in UNITS ON this. But converted in ROWE_ReductionMethod
            ' Values of Medium Compact Sand from Rowe (1952)
            Dim rRatio() As Double = {6.7, 7.0, 8.0, 10.0, 12.0, 14.0, 16.0, 18.0, 20.0, 30.0, 40.0, 50.0, 60.0, _
                70.0, 80.0, 100.0, 150.0, 200.0}
            ' Each factor pairs with the rRatio entry at the same position. Both arrays hold 18
            ' values and must stay the same length and in ascending r order.
            Dim rFactor() As Double = {1.0, 0.97, 0.9, 0.8, 0.74, 0.69, 0.65, 0.62, 0.6, 0.52, 0.48, 0.45, 0.43, _
                0.4, 0.39, 0.37, 0.33, 0.3}
            Dim Fact1 As Double
            If r < 6.7 Then
                ROWE_Reduction_MediumCompactSand = 1.0
                Exit Function
            End If
            If r > 200.0 Then
                ROWE_Reduction_MediumCompactSand = 0.3
                Exit Function
            End If

            ' Find_VALatX reads the value for r from the paired arrays. The result comes back
            ' through Fact1.
            Call Find_VALatX(rRatio, rFactor, r, Fact1, 0)
            ROWE_Reduction_MediumCompactSand = Fact1
        End Function

        ''' <summary>
        ''' Same scheme as the medium compact curve, with 19 points starting at r = 5. Its factor at
        ''' r = 5 is 0.97, not 1, so values just below and at 5 differ in step.
        ''' </summary>
        Private Function ROWE_Reduction_VeryCompactSand(ByRef r As Double) As Double
            'ONLY takes the SANDS ENGLISH  LB-in UNITS ON this. But converted in ROWE_ReductionMethod
            Dim rRatio() As Double = {5.0, 6.0, 7.0, 8.0, 10.0, 12.0, 14.0, 16.0, 18.0, 20.0, 30.0, 40.0, 50.0, 60.0, _
                70.0, 80.0, 100.0, 150.0, 200.0}
            Dim rFactor() As Double = {0.97, 0.87, 0.8, 0.75, 0.67, 0.62, 0.58, 0.55, 0.52, 0.5, 0.44, 0.41, 0.39, _
                0.37, 0.36, 0.35, 0.33, 0.3, 0.28}
            Dim Fact1 As Double

            ' The r < 5 case returns 1, while r = 5 itself goes through the table at 0.97.
            If r < 5.0 Then
                ROWE_Reduction_VeryCompactSand = 1.0
                Exit Function
            End If

            If r > 200.0 Then
                ROWE_Reduction_VeryCompactSand = 0.28
                Exit Function
            End If

            Call Find_VALatX(rRatio, rFactor, r, Fact1, 0)

            ROWE_Reduction_VeryCompactSand = Fact1
        End Function
        ''' <summary>
        ''' Picks a curve by a. Up to 0.6 uses one sixth-order curve in S; 0.7 exactly uses a second
        ''' one; from 0.8 upward uses a cubic. Between 0.6 and 0.7, or between 0.7 and 0.8, the two
        ''' adjacent curves are blended by a.
        ''' </summary>
        Private Function ROWE_Reduction_StiffWallsClay(ByRef S As Double, ByRef a As Double) As Double
            'ONLY takes the CLAY ENGLISH  LB-in UNITS ON this. But converted in ROWE_ReductionMethod
            ' a = 0.8 * Su / (gammaE * H)  '8.4.12 or * Su / (g * (Hw + Dmin)) '8.4.11 current Pr/b(Hw + Dmin)
            ' S = gammaE * h / (1.25 * Su)  '8.4.9 
            ' where gammaE is the submerged density of the soil
            ' Sxi is ' gamma(effective) x D1(embed) /1.25 X  C0

            Dim ResultAfterNested As Double
            If a <= 0.6 Then
                ' Each curve gives 1 below its low S threshold and a fixed floor above S = 2.25;
                ' the polynomial applies only between. Example: S = 1 on this curve gives ≈ 0.623.
                If S < 0.28 Then
                    ResultAfterNested = 1.0
                ElseIf S > 2.25 Then
                    ResultAfterNested = 0.58
                Else
                    ResultAfterNested = (0.7004 * S ^ 6) - (5.8056 * S ^ 5) + (19.249 * S ^ 4) - (32.492 * S ^ 3) + (29.292 * S ^ 2) - (13.358 * S) + 3.0374
                End If
            Else
                If a > 0.6 And a < 0.7 Then
                    Dim AlphaLowerCurve As Double
                    Dim AlphaUpperCurve As Double
                    If S < 0.28 Then
                        AlphaLowerCurve = 1.0
                    ElseIf S > 2.25 Then
                        AlphaLowerCurve = 0.58
                    Else
                        AlphaLowerCurve = (0.7004 * S ^ 6) - (5.8056 * S ^ 5) + (19.249 * S ^ 4) - (32.492 * S ^ 3) + (29.292 * S ^ 2) - (13.358 * S) + 3.0374
                    End If
                    If S < 0.31 Then
                        AlphaUpperCurve = 1.0
                    ElseIf S > 2.25 Then
                        AlphaUpperCurve = 0.63
                    Else
                        AlphaUpperCurve = (0.6358 * S ^ 6) - (5.1894 * S ^ 5) + (16.913 * S ^ 4) - (28.035 * S ^ 3) + (24.861 * S ^ 2) - (11.283 * S) + 2.7925
                    End If
                    ' Blends the two curves by a, with anchors at a = 0.6 and 0.7. The result is
                    ' returned through ResultAfterNested.
                    Call Find_InterValPoint(a, S, AlphaLowerCurve, 0.6, S, AlphaUpperCurve, 0.7, S, ResultAfterNested)
                ElseIf a = 0.7 Then
                    If S < 0.31 Then
                        ResultAfterNested = 1.0
                    ElseIf S > 2.25 Then
                        ResultAfterNested = 0.63
                    Else
                        ResultAfterNested = (0.6358 * S ^ 6) - (5.1894 * S ^ 5) + (16.913 * S ^ 4) - (28.035 * S ^ 3) + (24.861 * S ^ 2) - (11.283 * S) + 2.7925
                    End If
                Else
                    ' Both the upper band and the final Else use the cubic. At S = 1 it gives ≈
                    ' 0.737, with floor 0.68 above S = 2.25.
                    If a > 0.7 And a < 0.8 Then
                        Dim AlphaLowerCurve As Double
                        Dim AlphaUpperCurve As Double
                        If S < 0.31 Then
                            AlphaLowerCurve = 1.0
                        ElseIf S > 2.25 Then
                            AlphaLowerCurve = 0.63
                        Else
                            AlphaLowerCurve = (0.6358 * S ^ 6) - (5.1894 * S ^ 5) + (16.913 * S ^ 4) - (28.035 * S ^ 3) + (24.861 * S ^ 2) - (11.283 * S) + 2.7925
                        End If

                        If S < 0.35 Then
                            AlphaUpperCurve = 1.0
                        ElseIf S > 2.25 Then
                            AlphaUpperCurve = 0.68
                        Else
                            AlphaUpperCurve = (-0.1143 * S ^ 3) + (0.5802 * S ^ 2) - (0.9866 * S) + 1.2576
                        End If
                        ' Same blend between the a = 0.7 and a = 0.8 curves.
                        Call Find_InterValPoint(a, S, AlphaLowerCurve, 0.7, S, AlphaUpperCurve, 0.8, S, ResultAfterNested)
                    Else
                        If S < 0.35 Then
                            ResultAfterNested = 1.0
                        ElseIf S > 2.25 Then
                            ResultAfterNested = 0.68
                        Else
                            ResultAfterNested = (-0.1143 * S ^ 3) + (0.5802 * S ^ 2) - 0.9866 * S + 1.2576
                        End If
                    End If
                End If
            End If
            Return ResultAfterNested
        End Function

        ''' <summary>
        ''' Same banding by a as the stiff-wall curves, with its own polynomials and thresholds. The
        ''' floors above S = 2.25 are 0.46, 0.5 and 0.55 for a at or below 0.6, at 0.7, and at 0.8
        ''' or above.
        ''' </summary>
        Private Function ROWE_Reduction_WorkingStressClay(ByRef S As Double, ByRef a As Double) As Double
            'ONLY takes the CLAY ENGLISH  LB-in UNITS ON this. But converted in ROWE_ReductionMethod
            ' a = 0.8 * Su / (gammaE * H)  '8.4.12 or * Su / (g * (Hw + Dmin)) '8.4.11 current Pr/b(Hw + Dmin)
            ' S = gammaE * h / (1.25 * Su)  '8.4.9 
            ' where gammaE is the submerged density of the soil
            ' Sxi is ' gamma(effective) x D1(embed) /1.25 X  C0
            Dim ResultAfterNested As Double
            If a <= 0.6 Then
                If S < 0.31 Then
                    ResultAfterNested = 1.0
                ElseIf S > 2.25 Then
                    ResultAfterNested = 0.46
                Else
                    ' Example: S = 1 gives ≈ 0.548, below the stiff-wall value of ≈ 0.623 at the
                    ' same S.
                    ResultAfterNested = (1.5641 * S ^ 6) - (12.704 * S ^ 5) + (41.068 * S ^ 4) - (67.194 * S ^ 3) + (58.306 * S ^ 2) - (25.383 * S) + 4.8907
                End If
            Else
                If a > 0.6 And a < 0.7 Then
                    Dim AlphaLowerCurve As Double
                    Dim AlphaUpperCurve As Double
                    If S < 0.31 Then
                        AlphaLowerCurve = 1.0
                    ElseIf S > 2.25 Then
                        AlphaLowerCurve = 0.46
                    Else
                        AlphaLowerCurve = (1.5641 * S ^ 6) - (12.704 * S ^ 5) + (41.068 * S ^ 4) - (67.194 * S ^ 3) + (58.306 * S ^ 2) - (25.383 * S) + 4.8907
                    End If

                    If S < 0.32 Then
                        AlphaUpperCurve = 1.0
                    ElseIf S > 2.25 Then
                        AlphaUpperCurve = 0.5
                    Else
                        AlphaUpperCurve = (0.1571 * S ^ 6) - (1.5801 * S ^ 5) + (6.4218 * S ^ 4) - (13.443 * S ^ 3) + (15.228 * S ^ 2) - (8.8913 * S) + 2.6804
                    End If
                    ' Blends the a = 0.6 and a = 0.7 curves. The result comes back through
                    ' ResultAfterNested.
                    Call Find_InterValPoint(a, S, AlphaLowerCurve, 0.6, S, AlphaUpperCurve, 0.7, S, ResultAfterNested)
                ElseIf a = 0.7 Then
                    If S < 0.32 Then
                        ResultAfterNested = 1.0
                    ElseIf S > 2.25 Then
                        ResultAfterNested = 0.5
                    Else
                        ResultAfterNested = (0.1571 * S ^ 6) - (1.5801 * S ^ 5) + (6.4218 * S ^ 4) - (13.443 * S ^ 3) + (15.228 * S ^ 2) - (8.8913 * S) + 2.6804
                    End If
                Else
                    ' Both curves here switch to 1 below S = 0.32, so in that range the blend is 1
                    ' too.
                    If a > 0.7 And a < 0.8 Then
                        Dim AlphaLowerCurve As Double
                        Dim AlphaUpperCurve As Double
                        If S < 0.32 Then
                            AlphaLowerCurve = 1.0
                        ElseIf S > 2.25 Then
                            AlphaLowerCurve = 0.5
                        Else
                            AlphaLowerCurve = (0.1571 * S ^ 6) - (1.5801 * S ^ 5) + (6.4218 * S ^ 4) - (13.443 * S ^ 3) + (15.228 * S ^ 2) - (8.8913 * S) + 2.6804
                        End If
                        If S < 0.32 Then
                            AlphaUpperCurve = 1.0
                        ElseIf S > 2.25 Then
                            AlphaUpperCurve = 0.55
                        Else
                            AlphaUpperCurve = (0.3203 * S ^ 6) - (2.267 * S ^ 5) + (6.0472 * S ^ 4) - (7.5568 * S ^ 3) + (4.6994 * S ^ 2) - (1.9073 * S) + 1.3187
                        End If
                        Call Find_InterValPoint(a, S, AlphaLowerCurve, 0.7, S, AlphaUpperCurve, 0.8, S, ResultAfterNested)
                    Else
                        If S < 0.32 Then
                            ResultAfterNested = 1.0
                        ElseIf S > 2.25 Then
                            ResultAfterNested = 0.55
                        Else
                            ResultAfterNested = (0.3203 * S ^ 6) - (2.267 * S ^ 5) + (6.0472 * S ^ 4) - (7.5568 * S ^ 3) + (4.6994 * S ^ 2) - (1.9073 * S) + 1.3187
                        End If
                    End If
                End If
            End If
            Return ResultAfterNested
        End Function
        ''' <summary>
        ''' Reuses the stiff-wall polynomials but with later cut-offs and lower floors. The low-S
        ''' thresholds are 0.31, 0.37 and 0.39, and the floors are 0.43, 0.46 and 0.48.
        ''' </summary>
        Private Function ROWE_Reduction_YieldPointOfPilingClay(ByRef S As Double, ByRef a As Double) As Double
            'ONLY takes the CLAY ENGLISH  LB-in UNITS ON this. But converted in ROWE_ReductionMethod
            ' a = 0.8 * Su / (gammaE * H)  '8.4.12 or * Su / (g * (Hw + Dmin)) '8.4.11 current Pr/b(Hw + Dmin)
            ' S = gammaE * h / (1.25 * Su)  '8.4.9 
            ' where gammaE is the submerged density of the soil
            ' Sxi is ' gamma(effective) x D1(embed) /1.25 X  C0

            Dim ResultAfterNested As Double
            ' For S between 0.28 and 0.31 the stiff-wall curve already uses the polynomial, while
            ' this curve still returns 1.
            If a <= 0.6 Then
                If S < 0.31 Then
                    ResultAfterNested = 1.0
                ElseIf S > 2.25 Then
                    ResultAfterNested = 0.43
                Else
                    ResultAfterNested = (0.7004 * S ^ 6) - (5.8056 * S ^ 5) + (19.249 * S ^ 4) - (32.492 * S ^ 3) + (29.292 * S ^ 2) - (13.358 * S) + 3.0374
                End If
            Else
                If a > 0.6 And a < 0.7 Then
                    Dim AlphaLowerCurve As Double
                    Dim AlphaUpperCurve As Double
                    If S < 0.31 Then
                        AlphaLowerCurve = 1.0
                    ElseIf S > 2.25 Then
                        AlphaLowerCurve = 0.43
                    Else
                        AlphaLowerCurve = (0.7004 * S ^ 6) - (5.8056 * S ^ 5) + (19.249 * S ^ 4) - (32.492 * S ^ 3) + (29.292 * S ^ 2) - (13.358 * S) + 3.0374
                    End If

                    If S < 0.37 Then
                        AlphaUpperCurve = 1.0
                    ElseIf S > 2.25 Then
                        AlphaUpperCurve = 0.46
                    Else
                        AlphaUpperCurve = (0.6358 * S ^ 6) - (5.1894 * S ^ 5) + (16.913 * S ^ 4) - (28.035 * S ^ 3) + (24.861 * S ^ 2) - (11.283 * S) + 2.7925
                    End If
                    ' Blends the a = 0.6 and a = 0.7 curves. The result comes back through
                    ' ResultAfterNested.
                    Call Find_InterValPoint(a, S, AlphaLowerCurve, 0.6, S, AlphaUpperCurve, 0.7, S, ResultAfterNested)
                ElseIf a = 0.7 Then
                    If S < 0.37 Then
                        ResultAfterNested = 1.0
                    ElseIf S > 2.25 Then
                        ResultAfterNested = 0.46
                    Else
                        ResultAfterNested = (0.6358 * S ^ 6) - (5.1894 * S ^ 5) + (16.913 * S ^ 4) - (28.035 * S ^ 3) + (24.861 * S ^ 2) - (11.283 * S) + 2.7925
                    End If
                Else
                    If a > 0.7 And a < 0.8 Then
                        Dim AlphaLowerCurve As Double
                        Dim AlphaUpperCurve As Double
                        If S < 0.37 Then
                            AlphaLowerCurve = 1.0
                        ElseIf S > 2.25 Then
                            AlphaLowerCurve = 0.46
                        Else
                            AlphaLowerCurve = (0.6358 * S ^ 6) - (5.1894 * S ^ 5) + (16.913 * S ^ 4) - (28.035 * S ^ 3) + (24.861 * S ^ 2) - (11.283 * S) + 2.7925
                        End If
                        If S < 0.39 Then
                            AlphaUpperCurve = 1.0
                        ElseIf S > 2.25 Then
                            AlphaUpperCurve = 0.48
                        Else
                            AlphaUpperCurve = (-0.1143 * S ^ 3) + (0.5802 * S ^ 2) - 0.9866 * S + 1.2576
                        End If
                        ' Blends the a = 0.7 and a = 0.8 curves.
                        Call Find_InterValPoint(a, S, AlphaLowerCurve, 0.7, S, AlphaUpperCurve, 0.8, S, ResultAfterNested)
                    Else
                        If S < 0.39 Then
                            ResultAfterNested = 1.0
                        ElseIf S > 2.25 Then
                            ResultAfterNested = 0.48
                        Else
                            ResultAfterNested = (-0.1143 * S ^ 3) + (0.5802 * S ^ 2) - (0.9866 * S) + 1.2576
                        End If
                    End If
                End If
            End If
            Return ResultAfterNested
        End Function

        ''' <summary>
        ''' Chooses among the three clay curve families by the base-10 logarithm of r, with
        ''' breakpoints at -3.1, -2.6 and -2.0.
        ''' </summary>
        Private Function ROWE_Reduction_Clay(ByRef S As Double, ByRef r As Double, ByRef a As Double) As Double
            'ONLY takes the CLAY ENGLISH  LB-in UNITS ON this. But converted in ROWE_ReductionMethod
            ' a = 0.8 * Su / (gammaE * H)  '8.4.12 or * Su / (g * (Hw + Dmin)) '8.4.11 current Pr/b(Hw + Dmin)
            ' S = gammaE * h / (1.25 * Su)  '8.4.9 
            ' where gammaE is the submerged density of the soil
            ' Sxi is ' gamma(effective) x D1(embed) /1.25 X  C0
            Dim LogOfProbeVal As Double = Math.Log10(r)
            Dim R22_Reduce As Double
            If LogOfProbeVal <= -3.1 Then
                R22_Reduce = ROWE_Reduction_StiffWallsClay(S, a)
            Else
                If LogOfProbeVal > -0.31 And LogOfProbeVal < -2.6 Then
                    Dim ReductionA1 As Double = ROWE_Reduction_StiffWallsClay(S, a)
                    Dim ReductionA2 As Double = ROWE_Reduction_WorkingStressClay(S, a)
                    Call Find_InterValPoint(LogOfProbeVal, S, ReductionA1, -3.1, S, ReductionA2, -2.6, S, R22_Reduce)
                Else
                    If LogOfProbeVal = -2.6 Then
                        R22_Reduce = ROWE_Reduction_WorkingStressClay(S, a)
                    Else
                        If LogOfProbeVal > -2.6 And LogOfProbeVal < -2.0 Then
                            Dim ReductionA1 As Double = ROWE_Reduction_WorkingStressClay(S, a)
                            Dim ReductionA2 As Double = ROWE_Reduction_YieldPointOfPilingClay(S, Math.E)
                            Call Find_InterValPoint(LogOfProbeVal, S, ReductionA1, -2.6, S, ReductionA2, -2.0, S, R22_Reduce)
                        Else
                            R22_Reduce = ROWE_Reduction_YieldPointOfPilingClay(S, Math.E)
                        End If
                    End If
                End If
            End If

        End Function


        ''' <summary>
        ''' Returns False at the first active spring with positive vertical stress that is not sand
        ''' or silt. On True, aveFR holds the mean friction angle of all such springs, converted
        ''' from radians to degrees.
        ''' </summary>
        Private Function SandProfileApplies(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef aveFR As Double, ByRef Soils As List(Of Soil)) As Boolean

            Dim ReturnGoodVal As Boolean = False
            Dim SpringCount As Integer
            Dim i As Integer
            ' Reset before summing, so the ByRef argument's incoming value is ignored.
            aveFR = 0.0
            For i = 0 To MyW.RES.EL.GetUpperBound(0)
                If MyW.SpLI(i).IsActive(MyN) = True And MyW.SvL(i, MyN) > 0.0 Then
                    If SoilSpringIsSandOrSilt(MyW.SpLI(i), Soils, MyN) = False Then Return ReturnGoodVal
                    aveFR += MyW.SpLI(i).Fr(MyN)
                    SpringCount += 1
                End If
                If MyW.SpLJ(i).IsActive(MyN) = True And MyW.SvL(i, MyN) > 0.0 Then
                    If SoilSpringIsSandOrSilt(MyW.SpLJ(i), Soils, MyN) = False Then Return ReturnGoodVal
                    aveFR += MyW.SpLJ(i).Fr(MyN)
                    SpringCount += 1
                End If

                If MyW.SpRI(i).IsActive(MyN) = True And MyW.SvR(i, MyN) > 0.0 Then
                    If SoilSpringIsSandOrSilt(MyW.SpRI(i), Soils, MyN) = False Then Return ReturnGoodVal
                    aveFR += MyW.SpRI(i).Fr(MyN)
                    SpringCount += 1
                End If
                If MyW.SpRJ(i).IsActive(MyN) = True And MyW.SvR(i, MyN) > 0.0 Then
                    If SoilSpringIsSandOrSilt(MyW.SpRJ(i), Soils, MyN) = False Then Return ReturnGoodVal
                    aveFR += MyW.SpRJ(i).Fr(MyN)
                    SpringCount += 1
                End If

            Next
            ' Reached when no qualifying spring failed the check, including when none qualified at
            ' all. In that case the result is True with aveFR = 0.
            ReturnGoodVal = True
            If aveFR > 0.0 Then
                ' Mean of the summed angles, then radians to degrees. Example: 0.5236 and 0.6109
                ' rad average 0.56725 rad, about 32.5°.
                aveFR *= (1 / SpringCount)
                aveFR *= (180.0 / Math.PI)
            End If
            Return ReturnGoodVal
        End Function

        ''' <summary>
        ''' Same scan as SandProfileApplies, but every qualifying spring must be clay. aveSU
        ''' averages c over those springs with no unit change.
        ''' </summary>
        Private Function ClayProfileApplies(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef aveSU As Double, ByRef Soils As List(Of Soil)) As Boolean
            Dim ReturnGoodVal As Boolean = False
            Dim SpringCount As Integer
            Dim i As Integer
            aveSU = 0.0
            For i = 0 To MyW.RES.EL.GetUpperBound(0)
                If MyW.SpLI(i).IsActive(MyN) = True And MyW.SvL(i, MyN) > 0.0 Then
                    If SoilSpringIsClay(MyW.SpLI(i), Soils, MyN) = False Then Return ReturnGoodVal
                    aveSU += MyW.SpLI(i).c(MyN)
                    SpringCount += 1
                End If
                If MyW.SpLJ(i).IsActive(MyN) = True And MyW.SvL(i, MyN) > 0.0 Then
                    If SoilSpringIsClay(MyW.SpLJ(i), Soils, MyN) = False Then Return ReturnGoodVal
                    aveSU += MyW.SpLJ(i).c(MyN)
                    SpringCount += 1
                End If

                If MyW.SpRI(i).IsActive(MyN) = True And MyW.SvR(i, MyN) > 0.0 Then
                    If SoilSpringIsClay(MyW.SpRI(i), Soils, MyN) = False Then Return ReturnGoodVal
                    aveSU += MyW.SpRI(i).c(MyN)
                    SpringCount += 1
                End If
                If MyW.SpRJ(i).IsActive(MyN) = True And MyW.SvR(i, MyN) > 0.0 Then
                    If SoilSpringIsClay(MyW.SpRJ(i), Soils, MyN) = False Then Return ReturnGoodVal
                    aveSU += MyW.SpRJ(i).c(MyN)
                    SpringCount += 1
                End If

            Next
            ReturnGoodVal = True
            If aveSU > 0.0 Then
                ' The count is non-zero whenever the sum is positive, because only counted springs
                ' add to the sum.
                aveSU *= (1 / SpringCount)
            End If
            Return ReturnGoodVal
        End Function

        ''' <summary>
        ''' Returns 1 when alpha exceeds 0.8, and raises alpha to 0.6 when it is lower. So the curve
        ''' functions only see alpha from 0.6 to 0.8.
        ''' </summary>
        Public Function Interpolateclay(ByRef p As Double, ByRef StabNumber As Double, alpha1 As Double) As Double
            Dim ReductionFactor As Double = 1.0 ' for output
            Dim alpha As Double = alpha1
            ' p = 0 gives negative infinity, which falls into the stiff-wall band below.
            Dim Logp As Double = Math.Log10(p)
            If alpha > 0.8 Then
                Return ReductionFactor
            End If
            If alpha < 0.6 Then alpha = 0.6

            ' Bands on log10 p. Up to -3.1 it uses stiff walls; to -2.6 it blends stiff and
            ' working stress; to -2.0 it blends working stress and yield point; above that it uses
            ' yield point. Example: p = 0.002 gives log ≈ -2.70, the first blend.
            If Logp <= -3.1 Then
                ReductionFactor = ROWE_Reduction_StiffWallsClay(StabNumber, alpha)
            Else
                If Logp > -3.1 And Logp <= -2.6 Then
                    Dim RA1 As Double = ROWE_Reduction_StiffWallsClay(StabNumber, alpha)
                    Dim RA2 As Double = ROWE_Reduction_WorkingStressClay(StabNumber, alpha)
                    ' Anchors the stiff-wall value at -3.1 and the working-stress value at -2.6.
                    ReductionFactor = Find_VALinBetweenX(Logp, -3.1, RA1, -2.6, RA2)
                Else
                    If Logp > -2.6 And Logp <= -2.0 Then
                        Dim RA1 As Double = ROWE_Reduction_WorkingStressClay(StabNumber, alpha)
                        Dim RA2 As Double = ROWE_Reduction_YieldPointOfPilingClay(StabNumber, alpha)
                        ' Anchors the working-stress value at -2.6 and the yield-point value at
                        ' -2.0.
                        ReductionFactor = Find_VALinBetweenX(Logp, -2.6, RA1, -2, RA2)
                    Else
                        If Logp > -2.0 Then
                            ReductionFactor = ROWE_Reduction_YieldPointOfPilingClay(StabNumber, alpha)
                        End If
                    End If
                End If
            End If
            Return ReductionFactor
        End Function

        ''' <summary>
        ''' Counts soil types 0 and 2 as sand or silt. A negative soil index means no soil, so the
        ''' result is False.
        ''' </summary>
        Private Function SoilSpringIsSandOrSilt(ByRef S As SoilSpring, ByRef MySL As List(Of Soil), ByRef MyN As Integer) As Boolean
            Dim ReturnBool As Boolean
            If S.SoilIndex(MyN) >= 0 Then
                If MySL(S.SoilIndex(MyN)).SoilType = 2 Or MySL(S.SoilIndex(MyN)).SoilType = 0 Then ReturnBool = True
            End If
            Return ReturnBool
        End Function
        ''' <summary>
        ''' Only soil type 1 counts as clay. A negative index gives False without touching the list.
        ''' </summary>
        Private Function SoilSpringIsClay(ByRef S As SoilSpring, ByRef MySL As List(Of Soil), ByRef MyN As Integer) As Boolean
            Dim ReturnBool As Boolean
            If S.SoilIndex(MyN) >= 0 Then
                If MySL(S.SoilIndex(MyN)).SoilType = 1 Then ReturnBool = True
            End If
            Return ReturnBool
        End Function

        ''' <summary>
        ''' Returns 1.25 times the first argument over the second. Example: 500 and 1000 give 0.625.
        ''' A zero divisor with a positive numerator gives positive infinity, which every clay curve
        ''' treats as S &gt; 2.25 and so maps to its floor value.
        ''' </summary>
        Public Function StabilityNumber(ByRef Su As Double, ByRef gammaEbyH As Double) As Double
            StabilityNumber = ((5.0 / 4.0) * Su / gammaEbyH)
        End Function

        End Class

End Module
End Namespace
