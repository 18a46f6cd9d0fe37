' Computes three things for one slope-stability slice. It clips a surcharge line to the part of
' the slice between the base line (Zs1–Zs2) and the top line (ZT1–ZT2), then passes that part on
' as forces and moments. It spreads the slice's base and side forces into end stresses. It places
' the height at which an interslice normal force acts. Surcharge_GenerateMFXonSlice trims the
' load, interpolates its Qx/Qz intensities at the new ends, factors them and hands them to
' Surcharge_GenerateMomentsForcesXYToSlice. GenerateNormalStresses and IntersliceForceLocation
' both read the resultant forces N, tB, EiL/EiR and TL/TR, and the second also uses MFX. Option
' Strict Off lets a Boolean intersection result be stored in a Double and compared with zero.
Option Strict Off
Namespace DEEPEX2014

Partial Module MOD_SlopeStabl

    Partial Public Class SlopeSlice
        ''' <summary>
        ''' Average shear stress on the left side: TL spread over the side height and signed by
        ''' DR_Side. It is set by GenerateNormalStresses.
        ''' </summary>
        Public tSideL As Double
        Public tSideR As Double
        ''' <summary>
        ''' Depth gradient of a triangular normal-stress distribution on the left side whose
        ''' resultant equals EiL. It keeps its previous value when the side has no height.
        ''' </summary>
        Public eSideL As Double
        Public eSideR As Double

        ''' <summary>
        ''' Clips surcharge MyS, load case MyN, to the slice and supplies its end positions and
        ''' intensities to the force and moment routine. A vertical surcharge (equal x ends) is cut
        ''' by height. A sloped or horizontal one is cut first by x and then against the slice's top
        ''' and base lines. Intensities at new ends are linearly interpolated from the surcharge's
        ''' own end values. Any case where nothing lies inside the slice exits before adding
        ''' anything.
        ''' </summary>
        Public Sub Surcharge_GenerateMFXonSlice(ByRef MyS As Surcharge, ByRef MyN As Integer, ByRef DR_Side As Integer, ByRef MyLF As Double, ByRef GenerateMomentOnSliceB As Boolean, ByRef OptionAddVerticalToSliceB As Boolean)
            Dim _A, _B As Double
            Dim z_A, z_B As Double
            Dim QxA, QxB As Double
            Dim QzA, QzB As Double
            Dim zB, QxB_B As Double, QzB_B As Double
            Dim zA, QxA_A As Double, QzA_A As Double
            ' Only surcharges whose x-range overlaps [Xs1, Xs2] go on; all others exit at the
            ' outer Else.
            If MyS.x(0) <= Xs2 And MyS.x(1) >= Xs1 Then
                If MyS.x(0) = MyS.x(1) Then
                    If MyS.WallIndex >= 0 Then
                        ' A surcharge with a non-negative WallIndex acts only on a slice with the
                        ' same WallIndex.
                        If WallIndex <> MyS.WallIndex Then Exit Sub
                    End If
                    _A = MyS.x(0)
                    ' Top (ZTW) and base (ZW) heights of the slice at the surcharge's x,
                    ' interpolated along the slice's top and base lines.
                    Dim ZTW As Double = Mod_Math.Find_VALinBetweenX(_A, Xs1, ZT1, Xs2, ZT2)
                    Dim ZW As Double = Mod_Math.Find_VALinBetweenX(_A, Xs1, Zs1, Xs2, Zs2)
                    z_A = MyS.z(0, MyN)
                    _B = _A
                    z_B = MyS.z(1, MyN)
                    Dim aSTB As Boolean = PointInSlice(_A, z_A)
                    Dim bSTB As Boolean = PointInSlice(_B, z_B)
                    If aSTB And bSTB Then
                        QxA = MyS.Qx(0, MyN)
                        QxB = MyS.Qx(1, MyN)

                        QzA = MyS.Qz(0, MyN)
                        QzB = MyS.Qz(1, MyN)
                    ElseIf aSTB = False And bSTB Then
                        ' End A is outside, so it is clipped to the top if above it, otherwise to
                        ' the base. Intensities are interpolated with height as abscissa: z(0)=2,
                        ' z(1)=6, Qx 10 and 30, ZTW=5 gives QxA=25.
                        If z_A > ZTW Then
                            zB = MyS.z(0, MyN)
                            QxB_B = MyS.Qx(0, MyN)
                            zA = MyS.z(1, MyN)
                            QxA_A = MyS.Qx(1, MyN)
                            QxA = Mod_Math.Find_VALinBetweenX(ZTW, zB, QxB_B, zA, QxA_A)

                            zB = MyS.z(0, MyN)
                            QzB_B = MyS.Qz(0, MyN)
                            zA = MyS.z(1, MyN)
                            QzA_A = MyS.Qz(1, MyN)
                            QzA = Mod_Math.Find_VALinBetweenX(ZTW, zB, QzB_B, zA, QzA_A)
                            z_A = ZTW
                        Else
                            zB = MyS.z(0, MyN)
                            QxB_B = MyS.Qx(0, MyN)
                            zA = MyS.z(1, MyN)
                            QxA_A = MyS.Qx(1, MyN)
                            QxA = Mod_Math.Find_VALinBetweenX(ZW, zB, QxB_B, zA, QxA_A)

                            zB = MyS.z(0, MyN)
                            QzB_B = MyS.Qz(0, MyN)
                            zA = MyS.z(1, MyN)
                            QzA_A = MyS.Qz(1, MyN)
                            QzA = Mod_Math.Find_VALinBetweenX(ZW, zB, QzB_B, zA, QzA_A)
                            z_A = ZW
                        End If
                    ElseIf aSTB And bSTB = False Then
                        ' Mirror of the branch above, clipping end B.
                        If z_B > ZTW Then
                            zB = MyS.z(0, MyN)
                            QxB_B = MyS.Qx(0, MyN)
                            zA = MyS.z(1, MyN)
                            QxA_A = MyS.Qx(1, MyN)
                            QxB = Mod_Math.Find_VALinBetweenX(ZTW, zB, QxB_B, zA, QxA_A)

                            zB = MyS.z(0, MyN)
                            QzB_B = MyS.Qz(0, MyN)
                            zA = MyS.z(1, MyN)
                            QzA_A = MyS.Qz(1, MyN)
                            QzB = Mod_Math.Find_VALinBetweenX(ZTW, zB, QzB_B, zA, QzA_A)
                            z_B = ZTW
                        Else
                            zB = MyS.z(0, MyN)
                            QxB_B = MyS.Qx(0, MyN)
                            zA = MyS.z(1, MyN)
                            QxA_A = MyS.Qx(1, MyN)
                            QxB = Mod_Math.Find_VALinBetweenX(ZW, zB, QxB_B, zA, QxA_A)

                            zB = MyS.z(0, MyN)
                            QzB_B = MyS.Qz(0, MyN)
                            zA = MyS.z(1, MyN)
                            QzA_A = MyS.Qz(1, MyN)
                            QzB = Mod_Math.Find_VALinBetweenX(ZW, zB, QzB_B, zA, QzA_A)
                            z_B = ZW
                        End If
                    ElseIf z_A > ZTW And z_B > ZTW Then
                        Exit Sub
                    ElseIf z_A < ZW And z_B < ZW Then
                        Exit Sub
                    Else
                        ' Ends straddle the slice: A is moved to the base height and B to the top,
                        ' each with intensities interpolated at that height.
                        zB = MyS.z(0, MyN)
                        QxB_B = MyS.Qx(0, MyN)
                        zA = MyS.z(1, MyN)
                        QxA_A = MyS.Qx(1, MyN)
                        QxA = Mod_Math.Find_VALinBetweenX(ZW, zB, QxB_B, zA, QxA_A)

                        zB = MyS.z(0, MyN)
                        QzB_B = MyS.Qz(0, MyN)
                        zA = MyS.z(1, MyN)
                        QzA_A = MyS.Qz(1, MyN)
                        QzA = Mod_Math.Find_VALinBetweenX(ZW, zB, QzB_B, zA, QzA_A)
                        z_A = ZW

                        zB = MyS.z(0, MyN)
                        QxB_B = MyS.Qx(0, MyN)
                        zA = MyS.z(1, MyN)
                        QxA_A = MyS.Qx(1, MyN)
                        QxB = Mod_Math.Find_VALinBetweenX(ZTW, zB, QxB_B, zA, QxA_A)

                        zB = MyS.z(0, MyN)
                        QzB_B = MyS.Qz(0, MyN)
                        zA = MyS.z(1, MyN)
                        QzA_A = MyS.Qz(1, MyN)
                        QzB = Mod_Math.Find_VALinBetweenX(ZTW, zB, QzB_B, zA, QzA_A)
                        z_B = ZTW
                    End If
                Else ' THERE IS LENGTH FOR THE SURCHARGE IN THE SLICE
                    ' Clips the x-range to the slice: a surcharge over 3..8 on a slice over 5..10
                    ' gives _A=5, _B=8.
                    _A = Math.Max(Xs1, MyS.x(0))
                    _B = Math.Min(Xs2, MyS.x(1))
                    ' Surface surcharges follow the slice top, so only the heights are replaced
                    ' and the loads are interpolated in x.
                    If MyS.IsSurface Then
                        z_A = Mod_Math.Find_VALinBetweenX(_A, Xs1, ZT1, Xs2, ZT2)
                        z_B = Mod_Math.Find_VALinBetweenX(_B, Xs1, ZT1, Xs2, ZT2)

                        QxA = Mod_Math.Find_VALinBetweenX(_A, MyS.x(0), MyS.Qx(0, MyN), MyS.x(1), MyS.Qx(1, MyN))

                        QxB = Mod_Math.Find_VALinBetweenX(_B, MyS.x(0), MyS.Qx(0, MyN), MyS.x(1), MyS.Qx(1, MyN))

                        QzA = Mod_Math.Find_VALinBetweenX(_A, MyS.x(0), MyS.Qz(0, MyN), MyS.x(1), MyS.Qz(1, MyN))

                        QzB = Mod_Math.Find_VALinBetweenX(_B, MyS.x(0), MyS.Qz(0, MyN), MyS.x(1), MyS.Qz(1, MyN))
                    Else

                        ' Other surcharges keep their own line: heights at the clipped x ends are
                        ' read along it and then tested against the slice.
                        z_A = Mod_Math.Find_VALinBetweenX(_A, MyS.x(0), MyS.z(0, MyN), MyS.x(1), MyS.z(1, MyN))

                        z_B = Mod_Math.Find_VALinBetweenX(_B, MyS.x(0), MyS.z(0, MyN), MyS.x(1), MyS.z(1, MyN))
                        Dim aSTB As Boolean = PointInSlice(_A, z_A)
                        Dim bSTB As Boolean = PointInSlice(_B, z_B)
                        If aSTB And bSTB Then
                            'KEEP THE SURCHARGED EXTENT AS IT IS
                            QxA = Mod_Math.Find_VALinBetweenX(_A, MyS.x(0), MyS.Qx(0, MyN), MyS.x(1), MyS.Qx(1, MyN))

                            QxB = Mod_Math.Find_VALinBetweenX(_B, MyS.x(0), MyS.Qx(0, MyN), MyS.x(1), MyS.Qx(1, MyN))

                            QzA = Mod_Math.Find_VALinBetweenX(_A, MyS.x(0), MyS.Qz(0, MyN), MyS.x(1), MyS.Qz(1, MyN))

                            QzB = Mod_Math.Find_VALinBetweenX(_B, MyS.x(0), MyS.Qz(0, MyN), MyS.x(1), MyS.Qz(1, MyN))
                        ElseIf aSTB = False And bSTB Then
                            Dim ZTW As Double = Mod_Math.Find_VALinBetweenX(_A, Xs1, ZT1, Xs2, ZT2)
                            Dim ZW As Double = Mod_Math.Find_VALinBetweenX(_A, Xs1, Zs1, Xs2, Zs2)
                            ' End A sits above the top or below the base, so it is moved to where
                            ' segment A–B crosses that line, with loads interpolated at the
                            ' crossing x. Without a crossing the method exits.
                            If z_A > ZTW Then
                                Dim TL_x, TL_z As Double
                                If Mod_Math.LineSegmentsIntesect(_A, z_A, _B, z_B, Xs1, ZT1, Xs2, ZT2, TL_x, TL_z) Then
                                    QxA = Mod_Math.Find_VALinBetweenX(TL_x, MyS.x(0), MyS.Qx(0, MyN), MyS.x(1), MyS.Qx(1, MyN))

                                    QzA = Mod_Math.Find_VALinBetweenX(TL_x, MyS.x(0), MyS.Qz(0, MyN), MyS.x(1), MyS.Qz(1, MyN))
                                    _A = TL_x
                                    z_A = TL_z
                                Else
                                    Exit Sub
                                End If
                            ElseIf z_A < ZW Then
                                Dim TL_x, TL_z As Double
                                If Mod_Math.LineSegmentsIntesect(_A, z_A, _B, z_B, Xs1, Zs1, Xs2, Zs2, TL_x, TL_z) Then
                                    QxA = Mod_Math.Find_VALinBetweenX(TL_x, MyS.x(0), MyS.Qx(0, MyN), MyS.x(1), MyS.Qx(1, MyN))

                                    QzA = Mod_Math.Find_VALinBetweenX(TL_x, MyS.x(0), MyS.Qz(0, MyN), MyS.x(1), MyS.Qz(1, MyN))
                                    _A = TL_x
                                    z_A = TL_z
                                Else
                                    Exit Sub
                                End If
                            Else
                                ' Any other outside position of A exits without adding a load.
                                Exit Sub
                            End If
                        ElseIf aSTB And bSTB = False Then
                            Dim ZTW As Double = Mod_Math.Find_VALinBetweenX(_B, Xs1, ZT1, Xs2, ZT2)
                            Dim ZW As Double = Mod_Math.Find_VALinBetweenX(_B, Xs1, Zs1, Xs2, Zs2)


                            ' Same clipping for end B, using the top and base heights at _B.
                            If z_B > ZTW Then
                                Dim TL_x, TL_z As Double
                                If Mod_Math.LineSegmentsIntesect(_A, z_A, _B, z_B, Xs1, ZT1, Xs2, ZT2, TL_x, TL_z) Then
                                    QxB = Mod_Math.Find_VALinBetweenX(TL_x, MyS.x(0), MyS.Qx(0, MyN), MyS.x(1), MyS.Qx(1, MyN))

                                    QzB = Mod_Math.Find_VALinBetweenX(TL_x, MyS.x(0), MyS.Qz(0, MyN), MyS.x(1), MyS.Qz(1, MyN))
                                    _B = TL_x
                                    z_B = TL_z
                                Else
                                    Exit Sub
                                End If
                            ElseIf z_B < ZW Then
                                Dim TL_x, TL_z As Double
                                If Mod_Math.LineSegmentsIntesect(_A, z_A, _B, z_B, Xs1, Zs1, Xs2, Zs2, TL_x, TL_z) Then
                                    QxB = Mod_Math.Find_VALinBetweenX(TL_x, MyS.x(0), MyS.Qx(0, MyN), MyS.x(1), MyS.Qx(1, MyN))

                                    QzB = Mod_Math.Find_VALinBetweenX(TL_x, MyS.x(0), MyS.Qz(0, MyN), MyS.x(1), MyS.Qz(1, MyN))
                                    _B = TL_x
                                    z_B = TL_z
                                Else
                                    Exit Sub
                                End If
                            Else
                                Exit Sub
                            End If
                        Else
                            '// NEW METHOD
                            Dim icl1, ipc1, icl2, ipc2 As Double
                            ' Both ends are outside, so the full surcharge line is intersected
                            ' with the top and base lines. A zero (False) result from either means
                            ' nothing is added. The top crossing becomes A and the base crossing
                            ' becomes B.
                            Dim Pt1_inSliceB As Double = Mod_Math.LineSegmentsIntesect(MyS.x(0), MyS.z(0, MyN), MyS.x(1), MyS.z(1, MyN), Xs1, ZT1, Xs2, ZT2, icl1, ipc1) '// -1 TRUE
                            Dim Pt2_inSliceB As Double = Mod_Math.LineSegmentsIntesect(MyS.x(0), MyS.z(0, MyN), MyS.x(1), MyS.z(1, MyN), Xs1, Zs1, Xs2, Zs2, icl2, ipc2)
                            If Pt1_inSliceB = 0.0# Or Pt2_inSliceB = 0.0# Then Exit Sub
                            'The line intersects with the slice
                            'So take the ends as the intersection points
                            _A = icl1
                            z_A = ipc1
                            QxA = Mod_Math.Find_VALinBetweenX(_A, MyS.x(0), MyS.Qx(0, MyN), MyS.x(1), MyS.Qx(1, MyN))

                            QzA = Mod_Math.Find_VALinBetweenX(_A, MyS.x(0), MyS.Qz(0, MyN), MyS.x(1), MyS.Qz(1, MyN))
                            _B = icl2
                            z_B = ipc2

                            QxB = Mod_Math.Find_VALinBetweenX(_B, MyS.x(0), MyS.Qx(0, MyN), MyS.x(1), MyS.Qx(1, MyN))

                            QzB = Mod_Math.Find_VALinBetweenX(_B, MyS.x(0), MyS.Qz(0, MyN), MyS.x(1), MyS.Qz(1, MyN))
                        End If

                    End If
                End If
            Else
                Exit Sub
            End If

            ' The load factor scales only the intensities, after all clipping and interpolation;
            ' positions are unchanged.
            QxA *= MyLF
            QxB *= MyLF
            QzA *= MyLF
            QzB *= MyLF

            ' GET THE FORCES AND MOMENTS


            Surcharge_GenerateMomentsForcesXYToSlice(QxA, QzA, _A, z_A, QxB, QzB, _B, z_B, DR_Side, GenerateMomentOnSliceB, OptionAddVerticalToSliceB)

        End Sub

        ''' <summary>
        ''' Turns the slice's resultant forces into stresses for factor of safety MyFS. The base
        ''' normal force is split between the two ends by the ratio of end vertical stresses.
        ''' Mohr-Coulomb shear at each end is then rescaled so its mean equals the base shear force
        ''' per length. Side shear and normal-stress gradients are derived from the interslice
        ''' forces.
        ''' </summary>
        Public Sub GenerateNormalStresses(ByRef MyFS As Double) ''# Mohr-coulomb Failure Criteria

            'GET THE AVERAGE VERTICAL STRESS
            Dim SM_VertStress As Double = (sveL + sveR) * 0.5
            ' With zero average vertical stress the base stresses are not recomputed and keep
            ' their previous values, but the side stresses are still updated.
            If SM_VertStress = 0.0# Then
            Else
                ' N is split in proportion to the end vertical stresses so that the two values
                ' average to N/L. Example: N=100, L=2, sveL=30, sveR=10 gives an average of 20,
                ' Nsigma1=75 and Nsigma2=25.
                Dim Nb As Double = N / L
                Nsigma1 = (Nb * sveL) / SM_VertStress
                Nsigma2 = (Nb * sveR) / SM_VertStress


                Dim Ts As Double = tB / L
                ' Mohr-Coulomb strength at each end (σ·tanφ + c), reduced by the factor of safety.
                tBase1 = (Nsigma1 * Math.Tan(FR1) + c1) / MyFS
                tBase2 = (Nsigma2 * Math.Tan(FR2) + c2) / MyFS

                Dim Tb_AVG As Double = 0.5 * (tBase1 + tBase2)

                ' Both end shears are scaled so their mean equals Ts: 30 and 10 with Ts=25 become
                ' 37.5 and 12.5. A zero mean is skipped to avoid dividing by zero.
                If Ts <> Tb_AVG And Tb_AVG <> 0.0# Then
                    tBase1 *= Ts / Tb_AVG
                    tBase2 *= Ts / Tb_AVG
                End If
            End If
            ' Side stresses are set only when the side has positive height; otherwise the fields
            ' keep earlier values.
            If Zs1 < ZT1 Then
                '//ADD SIDE STRESS CONTRIBUTIONS
                tSideL = -DR_Side * TL / (ZT1 - Zs1)
                ' A stress growing as k·depth over height h has resultant k·h²/2, so k=2E/h².
                ' EiL=50 on a 5-unit side gives 4 per unit depth.
                eSideL = 2 * EiL / ((ZT1 - Zs1) ^ 2)
            End If
            If Zs2 < ZT2 Then
                ' For the same DR_Side, the right-side shear takes the sign opposite to the left.
                tSideR = DR_Side * TR / (ZT2 - Zs2)
                eSideR = 2 * EiR / ((ZT2 - Zs2) ^ 2)
            End If
        End Sub

        ''' <summary>
        ''' Places one interslice normal force vertically from a moment balance about a point on the
        ''' slice base. The opposite side's force height is supplied as Zfirst. The failure
        ''' direction DR_Side picks which side is solved, and the result is clamped to a band above
        ''' the base of that side.
        ''' </summary>
        Public Sub IntersliceForceLocation(ByRef Zfirst As Double, ByRef BaseReactOnMiddleThird As Boolean, DR_Side As Integer)

            'NOTE: Must have to know the failure direction
            'Update ZeiL and ZeiR -> INTERSLICE FORCE VERTICAL LOCATION
            'Styled after Carter and Bentley
            Dim zMid As Double = 0.5 * (Zs1 + Zs2)
            Dim xMid As Double = 0.5 * (Xs1 + Xs2)
            Dim Li, Lj As Double
            ' Default lever arms are the half-widths from the base midpoint.
            Li = xMid - Xs1 ' UPPER END
            Lj = Xs2 - xMid ' LOWER END
            Dim LastWidth As Double

            ' Zero or negative DR_Side solves ZeiR with Zfirst as the left force height; a
            ' positive value solves ZeiL with Zfirst as the right height.
            If DR_Side <= 0 Then ' BACKWARD
                ' The middle-third option moves the moment point to one third of the base from the
                ' right end, with lever arms 2·DX/3 on the left and DX/3 on the right.
                If BaseReactOnMiddleThird = True Then
                    Lj = DX / 3
                    Li = 2 * DX / 3 '; UPPER END
                    zMid = Zs2 + (Zs1 - Zs2) / 3
                End If
                If EiR <> 0 Then
                    ' Moment balance: MFX plus the known normal force's moment, minus each shear
                    ' force times its lever arm, divided by EiR gives ZeiR's offset above zMid.
                    ZeiR = (MFX + EiL * (Zfirst - zMid) - TL * Li - TR * Lj) / EiR + zMid
                Else
                    ' With no right normal force, ZeiR is placed at mid-height of the right side.
                    ZeiR = 0.5 * (ZT2 + Zs2)
                End If
                LastWidth = ZT2 - Zs2
                ' The result is clamped to 5%–65% of the right side height above its base: Zs2=10
                ' and ZT2=20 gives 10.5 to 16.5.
                If ZeiR < Zs2 + 0.05 * LastWidth Then ZeiR = Zs2 + 0.05 * LastWidth 'LIMIT THE LOCATION OF ZeiR
                If ZeiR > Zs2 + 0.65 * LastWidth Then ZeiR = Zs2 + 0.65 * LastWidth
            Else
                ' Mirror of the case above: the middle-third point lies one third of the base from
                ' the left end.
                If BaseReactOnMiddleThird = True Then
                    Li = DX / 3 ' UPPER END
                    Lj = 2 * DX / 3 ' LOWER END
                    zMid = Zs1 + (Zs2 - Zs1) / 3
                End If

                If EiL <> 0 Then
                    ' The same balance, solved for the left force height with EiR at Zfirst.
                    ZeiL = (MFX + EiR * (Zfirst - zMid) - TL * Li - TR * Lj) / EiL + zMid
                Else
                    ZeiL = 0.5 * (ZT1 + Zs1)
                End If
                LastWidth = ZT1 - Zs1
                ' The left height is clamped to 5%–70% of the left side height, a higher upper
                ' bound than the 65% used on the right.
                If ZeiL < Zs1 + 0.05 * LastWidth Then ZeiL = Zs1 + 0.05 * LastWidth 'LIMIT THE LOCATION OF ZeiL
                If ZeiL > Zs1 + 0.7 * LastWidth Then ZeiL = Zs1 + 0.7 * LastWidth
            End If
        End Sub

    End Class

End Module


End Namespace
