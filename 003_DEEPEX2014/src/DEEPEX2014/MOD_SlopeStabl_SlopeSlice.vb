' Holds the per-slice calculations of a limit-equilibrium slope analysis, plus a soil nail's
' constructor and its text writer. A slice first caches its base trigonometry with SetCosAnSinAn.
' The force-balance routines then use that cache together with the slice's force sums, its base
' cohesion and the interslice ratios to solve the normal and shear force on one face from the
' other. Helper methods supply the side resistance for 3D runs, the fluid and net normal forces at
' the base, Hoek-Brown base strength, and extra cohesion where the base crosses a retaining wall.
' The SoilNail part builds a nail from two end points and writes it as delimited text, adding
' version-dependent blocks.
Option Strict On
Imports System.Math
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MOD_HoekBrown
Imports DEEPEX2014.MOD_RT_WALL
Imports DEEPEX2014.MOD_Materials
Imports DEEPEX2014.MODprojectInfo
Namespace DEEPEX2014
Partial Module MOD_SlopeStabl
    Partial Public Class SlopeSlice
        'Base coordinates
        Public CosAn As Double  'cos(an)
        ''' <summary>
        ''' CosAn, SinAn and tanFR are filled only by SetCosAnSinAn, and every force-balance routine
        ''' reads them, so they go stale if an or FR change without that call being made again.
        ''' </summary>
        Public SinAn As Double  'sin(an)
        Public tanFR As Double  'tan(FR)
        Public R As Double      'Radius of Slice for Rotational Analysis, if

        ''' <summary>
        ''' Set to True by Adjust_RTwallIntersection; nothing here sets it back to False.
        ''' </summary>
        Public IntersectsRTwall As Boolean
        ''' <summary>
        ''' Strength set 1; the Hoek-Brown methods pair it with sveL, so it describes the material
        ''' at the left face.
        ''' </summary>
        Public FR1 As Double
        Public c1 As Double
        Public SoilType1 As Integer
        Public HB_StrengthModel1 As Integer
        Public Qu1 As Double
        Public a_hb1 As Double
        Public m_hb1 As Double
        Public s_hb1 As Double
        Public GSI_1 As Double
        Public mi1 As Double
        Public dhb1 As Double

        ''' <summary>
        ''' Strength set 2, paired with sveR (the right face) in the Hoek-Brown methods.
        ''' </summary>
        Public FR2 As Double
        Public c2 As Double
        Public SoilType2 As Integer
        Public HB_StrengthModel2 As Integer
        Public Qu2 As Double
        Public a_hb2 As Double
        Public m_hb2 As Double
        Public s_hb2 As Double
        Public GSI_2 As Double
        Public mi2 As Double
        Public dhb2 As Double

        ''' <summary>
        ''' CalculateQn subtracts SFX times the sine of anDIR from the base normal force.
        ''' </summary>
        Public SFX As Double
        ''' <summary>
        ''' sveL and sveR are used only as relative weights to split the base normal force between
        ''' the two strength sets, so their sum must not be zero.
        ''' </summary>
        Public sveL As Double        'effective stress on Left face of slice
        Public sveR As Double        'effective stress on Right face of slice
        '********** 3D properties **********
        Public SUM_FX As Double
        ''' <summary>
        ''' SUM_FX and SUM_FY are the horizontal and vertical force sums that every force-balance
        ''' routine folds into q.
        ''' </summary>
        Public SUM_FY As Double

        ''' <summary>
        ''' The 3D force balances spread this side resistance over the slice width as
        ''' 2*Tside3D/MyWidth and add it to the base cohesion c*L.
        ''' </summary>
        Public Tside3D As Double
        ''' <summary>
        ''' Integrates side friction and cohesion down the left and right side profiles with the
        ''' trapezoid rule; SUMFT and SUMFC return the two parts and the function returns their sum.
        ''' A profile whose upper bound is 0 adds nothing, and a segment adds a positive amount only
        ''' when Z falls as the index rises.
        ''' </summary>
        Public Function IntegrateSideResistance(ByRef UseSVmax As Double,
                                                ByRef SVmax As Double,
                                                ByRef Cred As Double,
                                                ByRef SUMFT As Double,
                                                ByRef SUMFC As Double) As Double

            Dim ZBmid, ZTmid As Double
            ZBmid = 0.5 * (Zs1 + Zs2)
            ZTmid = 0.5 * (ZT1 + ZT2)

            ' SUMFT and SUMFC are ByRef accumulators, so they must be cleared before the += loops
            ' below.
            SUMFT = 0.0#
            SUMFC = 0.0#

            Dim i, j As Integer

            Dim CalcSVEi, CalcSVEj As Double
            j = SideL_Z.GetUpperBound(0)
            If j > 0 Then
                For i = 0 To j - 1
                    CalcSVEi = SideL_SVE(i)
                    CalcSVEj = SideL_SVE(i + 1)
                    ' A VB True converted to Double is -1, so this cap on effective stress applies
                    ' only when the caller passes True.
                    If UseSVmax = -1 Then
                        CalcSVEi = Min(CalcSVEi, SVmax)
                        CalcSVEj = Min(CalcSVEj, SVmax)
                    End If
                    ' Each segment adds dz*(sum of the two Ko*sv*tanFR values)*(sum of the two
                    ' DX). Example: dz=1, Ko=0.5, sv=20, tanFR=0.5 and DX=2 at both ends give
                    ' 1*(5+5)*4 = 40.
                    SUMFT += (SideL_Z(i) - SideL_Z(i + 1)) * (SideL_Ko(i) * CalcSVEi * Tan(SideL_FR(i)) + SideL_Ko(i + 1) * CalcSVEj * Tan(SideL_FR(i + 1))) * (SideL_DX(i) + SideL_DX(i + 1))
                    SUMFC += (SideL_Z(i) - SideL_Z(i + 1)) * (SideL_c(i) + SideL_c(i + 1)) * (SideL_DX(i) + SideL_DX(i + 1))
                Next
            End If
            j = SideR_Z.GetUpperBound(0)
            If j > 0 Then
                For i = 0 To j - 1
                    CalcSVEi = SideR_SVE(i)
                    CalcSVEj = SideR_SVE(i + 1)
                    If UseSVmax = -1 Then
                        CalcSVEi = Min(CalcSVEi, SVmax)
                        CalcSVEj = Min(CalcSVEj, SVmax)
                    End If
                    SUMFT += (SideR_Z(i) - SideR_Z(i + 1)) * (SideR_Ko(i) * CalcSVEi * Tan(SideR_FR(i)) + SideR_Ko(i + 1) * CalcSVEj * Tan(SideR_FR(i + 1))) * (SideR_DX(i) + SideR_DX(i + 1))
                    SUMFC += (SideR_Z(i) - SideR_Z(i + 1)) * (SideR_c(i) + SideR_c(i + 1)) * (SideR_DX(i) + SideR_DX(i + 1))

                Next
            End If
            ' Both sums in each term are twice an average, so 0.25 turns them into dz*mean
            ' stress*mean DX; the earlier example gives 40*0.25 = 10 = 1*5*2. Only the cohesion
            ' part is scaled by Cred.
            SUMFT = SUMFT * 0.25
            SUMFC = SUMFC * (0.25 * Cred)
            Return SUMFT + SUMFC
        End Function
        ''' <summary>
        ''' Integrates fluid pressure over the wetted vertical extent of the base. The ends are
        ''' first ordered so that ZT &gt;= ZB, and ZT is clipped to the fluid level. Example: ends
        ''' at 6 and 10, fluid at 8, gFluid 10: ZT=8, h1=0, h2=2, so the result is 10*2*(0+2)/2 =
        ''' 20.
        ''' </summary>
        Public Function FluidForceAtBase(ByRef ELfluid As Double,
                                         ByRef gFluid As Double,
                                         ByRef MyWidth As Double) As Double
            Dim ZT As Double
            Dim ZB As Double
            ZT = Zs1
            ZB = Zs2
            If ZT < ZB Then
                SwapValues(ZT, ZB)
            End If
            ' A fluid level at or below the lower end of the base gives no force.
            If ELfluid <= ZB Then
                'no instant flood at failure, and drainage
                Return 0.0#
            Else
                'partially or fully submerged
                If ELfluid < ZT Then
                    ZT = ELfluid
                End If
                Dim h1 As Double, h2 As Double
                h1 = ELfluid - ZT
                h2 = ELfluid - ZB
                Return gFluid * (ZT - ZB) * (h1 + h2) / 2
            End If
        End Function
        ''' <summary>
        ''' Builds the net base normal force of slice S. Fnet sums the vertical loads (top force
        ''' along aT, weight reduced by Az, surcharge, supports and the interslice shears). That sum
        ''' is then projected onto the base direction anDIR, less the base uplift UbF and the
        ''' horizontal SFX, plus the interslice normal difference. uTwave carries no With prefix, so
        ''' it is not read from S.
        ''' </summary>
        Public Function CalculateQn(ByRef S As SlopeSlice) As Double
            Dim Fnet As Double, Qn As Double


            With S
                ' TL is subtracted and TR added, each scaled by DR_Side, so DR_Side sets the sign
                ' of the interslice shear.
                Fnet = (.UtF + uTwave) * Cos(.aT) + .Wn * (1 - .Az) + .QsurY + .FsupY - .DR_Side * .TL + .DR_Side * .TR
                Qn = (Fnet) * Cos(.anDIR) - .UbF - .SFX * Sin(.anDIR) + (.EiL - .EiR) * .DR_Side * Sin(.anDIR)
            End With
            Return Qn
        End Function
        ''' <summary>
        ''' Must run after an and FR are set and before any SetSliceForceBalance routine, which read
        ''' only the cached values.
        ''' </summary>
        Public Sub SetCosAnSinAn()
            Me.CosAn = Cos(an)
            Me.SinAn = Sin(an)
            Me.tanFR = Tan(FR)
        End Sub
#Region "Force Balance Seed"
#End Region



        ''' <summary>
        ''' Solves the slice equilibrium for one unknown face: with SetLeftSideB False it finds EiR
        ''' and TR from the left face, otherwise EiL and TL from the right face. Shear is tied to
        ''' normal through T = E*MP_F_x. The local c shadows the field, so Me.c is the cohesion and
        ''' c is its horizontal mobilized part c*L*cos/FS.
        ''' </summary>
        Public Sub SetSliceForceBalance(ByRef mBase As Integer,
                                                ByRef tempFS As Double,
                                                ByRef SetLeftSideB As Boolean)

            Dim mL As Double, b As Double, c As Double
            ' mL has the Bishop-style m-alpha form. Example: an=30°, tanFR=0.5, tempFS=1.5 and
            ' mBase=1 give 0.866-0.5*0.5/1.5 = 0.699, which takes the mL > 0 branch.
            mL = CosAn - mBase * tanFR * SinAn / tempFS
            b = mBase * Me.c * L * SinAn / tempFS
            c = mBase * Me.c * L * CosAn / tempFS
            Dim p, q As Double


            If mL > 0 Then

                ' With the same numbers, p = 0.5+0.5*0.866/1.5 = 0.789.
                p = SinAn + mBase * tanFR * CosAn / tempFS
                q = SUM_FX + c + (SUM_FY + b) * p / mL
                If Not SetLeftSideB Then
                    EiR = (q + EiL + TL * p / mL) / (1 + p * MP_F_xR)
                    TR = EiR * MP_F_xR
                Else
                    EiL = (EiR + TR * p / mL - q) / (1 - p * MP_F_xL)
                    TL = EiL * MP_F_xL
                End If
            ElseIf mL < 0 Then

                p = SinAn + mBase * tanFR * CosAn / tempFS
                ' This branch matches the mL > 0 branch except that the vertical term enters q
                ' with a minus sign.
                q = SUM_FX + c - (SUM_FY + b) * p / mL
                If Not SetLeftSideB Then
                    EiR = (q + EiL + TL * p / mL) / (1 + p * MP_F_xR)
                    TR = EiR * MP_F_xR
                Else
                    EiL = (EiR + TR * p / mL - q) / (1 - p * MP_F_xL)
                    TL = EiL * MP_F_xL
                End If
            Else

                ' When mL is exactly zero the division by mL is avoided, and the face is solved
                ' with tan(an) instead.
                Dim x1 As Double = (SUM_FY + b) / CosAn
                q = SUM_FX + c + SinAn * x1
                Try
                    If Not SetLeftSideB Then EiR = (EiL - Tan(an) * TL - q) / (1 - Tan(an) * MP_F_xR) Else EiL = (q + EiR - Tan(an) * TR) / (1 + Tan(an) * MP_F_xL)
                Catch ex As Exception
                    ' Any exception zeroes both the normal and shear force on the face being
                    ' solved.
                    If Not SetLeftSideB Then
                        EiR = 0.0#
                        TR = 0.0#
                    Else
                        EiL = 0.0#
                        TL = 0.0#
                    End If
                End Try


            End If

        End Sub
        ''' <summary>
        ''' Passive version of SetSliceForceBalance. Here mBase multiplies the sine in p instead of
        ''' the friction term, and the horizontal cohesion c is not scaled by mBase. When mL &gt; 0
        ''' it also stores the base normal N and the base shear tB.
        ''' </summary>
        Public Sub SetSliceForceBalancePassive(ByRef mBase As Integer,
                                        ByRef tempFS As Double,
                                        ByRef SetLeftSideB As Boolean)

            Dim mL As Double, b As Double, c As Double
            Dim p, q As Double
            Dim d1 As Double = 0.0#

            mL = CosAn - mBase * tanFR * SinAn / tempFS
            b = mBase * Me.c * L * SinAn / tempFS
            c = Me.c * L * CosAn / tempFS

            ' p is computed once for every branch because it does not depend on the sign of mL.
            p = mBase * SinAn + tanFR * CosAn / tempFS

            If mL > 0 Then

                q = SUM_FX + c + (SUM_FY + b) * p / mL
                If Not SetLeftSideB Then
                    EiR = (q + EiL + TL * p / mL) / (1 + p * MP_F_xR)
                    TR = EiR * MP_F_xR
                Else
                    ' Unlike the active routine, the left-face solve here adds both q and TR*p/mL.
                    EiL = (q + EiR + TR * p / mL) / (1 - p * MP_F_xL)
                    TL = EiL * MP_F_xL
                End If
                'N is normal force for NEXT slice to use AREA of Tilda Poss
                'now that the force balance has been completed.

                N = (SUM_FY + b - TR + TL) / mL
                tB = c + N * tanFR / tempFS
            ElseIf mL < 0 Then
                'New 5/24/2003 Test for tanDR = 0
                d1 = tanFR
                If d1 = 0 Then d1 = 1
                Dim ratio As Double = 1 + p * d1 / mL
                q = (c + (SUM_FY + b) * p / mL) / ratio
                If Not SetLeftSideB Then
                    EiR = (q + EiL + TL * p / mL) / (1 + p * MP_F_xR)
                    TR = EiR * MP_F_xR
                Else
                    EiL = (q + EiR + TR * p / mL) / (1 - p * MP_F_xL)
                    TL = EiL * MP_F_xL
                End If
                'next do the normal side solve
                q = SUM_FX + c + (SUM_FY + b) * p / mL
                'make this positive greater than active bu this amount to 
                'ensure that the force direction is not switched
                q = Abs(q) * 100
                ' q has just been made positive and 100 times larger, so this final solve sets the
                ' face forces that the routine returns.
                If Not SetLeftSideB Then
                    EiR = (q + EiL + TL * p / mL) / (1 + p * MP_F_xR)
                    TR = EiR * MP_F_xR
                Else
                    EiL = (EiR + TR * p / mL + q) / (1 - p * MP_F_xL)
                    TL = EiL * MP_F_xL
                End If
            Else
                Dim x1 As Double = (SUM_FY + b) / CosAn
                q = SUM_FX + c + SinAn * x1
                Try
                    If Not SetLeftSideB Then EiR = (EiL - Tan(an) * TL - q) / (1 - Tan(an) * MP_F_xR) Else EiL = (q + EiR - Tan(an) * TR) / (1 + Tan(an) * MP_F_xL)
                Catch ex As Exception
                    If Not SetLeftSideB Then
                        EiR = 0.0#
                        TR = 0.0#
                    Else
                        EiL = 0.0#
                        TL = 0.0#
                    End If
                End Try
            End If

        End Sub
        ''' <summary>
        ''' Same solution as SetSliceForceBalance, except that the cohesive resistance also includes
        ''' the side resistance 2*Tside3D/MyWidth, so MyWidth must not be zero.
        ''' </summary>
        Public Sub SetSliceForceBalance3D(ByRef mBase As Integer,
                                                ByRef tempFS As Double,
                                                ByRef SetLeftSideB As Boolean, ByRef MyWidth As Double)

            Dim mL As Double, b As Double, c As Double
            mL = CosAn - mBase * tanFR * SinAn / tempFS
            b = mBase * (Me.c * L + 2.0# * Me.Tside3D / MyWidth) * SinAn / tempFS
            c = mBase * (Me.c * L + 2.0# * Me.Tside3D / MyWidth) * CosAn / tempFS
            Dim p, q As Double


            If mL > 0 Then

                p = SinAn + mBase * tanFR * CosAn / tempFS
                q = SUM_FX + c + (SUM_FY + b) * p / mL
                If Not SetLeftSideB Then
                    EiR = (q + EiL + TL * p / mL) / (1 + p * MP_F_xR)
                    TR = EiR * MP_F_xR
                Else
                    EiL = (EiR + TR * p / mL - q) / (1 - p * MP_F_xL)
                    TL = EiL * MP_F_xL
                End If
            ElseIf mL < 0 Then

                p = SinAn + mBase * tanFR * CosAn / tempFS
                q = SUM_FX + c - (SUM_FY + b) * p / mL
                If Not SetLeftSideB Then
                    EiR = (q + EiL + TL * p / mL) / (1 + p * MP_F_xR)
                    TR = EiR * MP_F_xR
                Else
                    EiL = (EiR + TR * p / mL - q) / (1 - p * MP_F_xL)
                    TL = EiL * MP_F_xL
                End If
            Else

                Dim x1 As Double = (SUM_FY + b) / CosAn
                q = SUM_FX + c + SinAn * x1
                Try
                    If Not SetLeftSideB Then EiR = (EiL - Tan(an) * TL - q) / (1 - Tan(an) * MP_F_xR) Else EiL = (q + EiR - Tan(an) * TR) / (1 + Tan(an) * MP_F_xL)
                Catch ex As Exception
                    If Not SetLeftSideB Then
                        EiR = 0.0#
                        TR = 0.0#
                    Else
                        EiL = 0.0#
                        TL = 0.0#
                    End If
                End Try


            End If

        End Sub
        ''' <summary>
        ''' Same as SetSliceForceBalancePassive, with 2*Tside3D/MyWidth added to the cohesive term;
        ''' as in the 2D passive routine, the horizontal part c is not scaled by mBase.
        ''' </summary>
        Public Sub SetSliceForceBalancePassive3D(ByRef mBase As Integer,
                                                 ByRef tempFS As Double,
                                                 ByRef SetLeftSideB As Boolean,
                                                 ByRef MyWidth As Double)

            Dim mL As Double, b As Double, c As Double
            Dim p, q As Double
            Dim d1 As Double = 0.0#

            mL = CosAn - mBase * tanFR * SinAn / tempFS
            b = mBase * (Me.c * L + 2.0# * Me.Tside3D / MyWidth) * SinAn / tempFS
            c = (Me.c * L + 2.0# * Me.Tside3D / MyWidth) * CosAn / tempFS

            p = mBase * SinAn + tanFR * CosAn / tempFS

            If mL > 0 Then

                q = SUM_FX + c + (SUM_FY + b) * p / mL
                If Not SetLeftSideB Then
                    EiR = (q + EiL + TL * p / mL) / (1 + p * MP_F_xR)
                    TR = EiR * MP_F_xR
                Else
                    EiL = (q + EiR + TR * p / mL) / (1 - p * MP_F_xL)
                    TL = EiL * MP_F_xL
                End If
                'N is normal force for NEXT slice to use AREA of Tilda Poss
                'now that the force balance has been completed.
                N = (SUM_FY + b - TR + TL) / mL
                tB = c + N * tanFR / tempFS
            ElseIf mL < 0 Then
                'New 5/24/2003 Test for tanDR = 0
                d1 = tanFR
                If d1 = 0 Then d1 = 1
                Dim ratio As Double = 1 + p * d1 / mL
                q = (c + (SUM_FY + b) * p / mL) / ratio
                If Not SetLeftSideB Then
                    EiR = (q + EiL + TL * p / mL) / (1 + p * MP_F_xR)
                    TR = EiR * MP_F_xR
                Else
                    EiL = (q + EiR + TR * p / mL) / (1 - p * MP_F_xL)
                    TL = EiL * MP_F_xL
                End If
                'next do the normal side solve
                q = SUM_FX + c + (SUM_FY + b) * p / mL
                'make this positive greater than active bu this amount to 
                'ensure that the force direction is not switched
                q = Abs(q) * 100
                If Not SetLeftSideB Then
                    EiR = (q + EiL + TL * p / mL) / (1 + p * MP_F_xR)
                    TR = EiR * MP_F_xR
                Else
                    EiL = (EiR + TR * p / mL + q) / (1 - p * MP_F_xL)
                    TL = EiL * MP_F_xL
                End If
            Else
                Dim x1 As Double = (SUM_FY + b) / CosAn
                q = SUM_FX + c + SinAn * x1
                Try
                    If Not SetLeftSideB Then EiR = (EiL - Tan(an) * TL - q) / (1 - Tan(an) * MP_F_xR) Else EiL = (q + EiR - Tan(an) * TR) / (1 + Tan(an) * MP_F_xL)
                Catch ex As Exception
                    If Not SetLeftSideB Then
                        EiR = 0.0#
                        TR = 0.0#
                    Else
                        EiL = 0.0#
                        TL = 0.0#
                    End If
                End Try

            End If

        End Sub
        ''' <summary>
        ''' If the slice base crosses the wall, adds one cohesion value, built from the concrete
        ''' strength Fc and the project's unit factors, to both c1 and c2. The addition builds up,
        ''' so each further call raises the cohesion again.
        ''' </summary>
        Private Sub Adjust_RTwallIntersection(ByRef R As RT_Wall,
                                               ByRef Concrete() As StructuralMaterial, ByRef MyI As ProjectInformation)
            If InterectsWithRTwall(R) Then
                Dim addC As Double = Concrete(R.ConcMatIndex).Fc * MyI.ConvFY * (MyI.ConvLD ^ 2) * 5.0#
                c1 += addC
                c2 += addC
                IntersectsRTwall = True
            End If
        End Sub
        ''' <summary>
        ''' Tests the base segment (Xs1,Zs1)-(Xs2,Zs2) against each piece of the wall polyline. With
        ''' fewer than two wall points the loop does not run, and any runtime error jumps to the
        ''' end, so the result is False.
        ''' </summary>
        Private Function InterectsWithRTwall(ByRef R As RT_Wall) As Boolean
            On Error GoTo ehHandle
            Dim ubWx As Integer = R.y.GetUpperBound(0) - 1
            Dim xi, zi As Double
            For i = 0 To ubWx
                If (LineSegmentsIntesect(Xs1, Zs1,
                                         Xs2, Zs2,
                                         R.x(i), R.y(i), R.x(i + 1), R.y(i + 1), xi, zi)) Then
                    ' A crossing that lands exactly on the base's right end (xi equal to Xs2,
                    ' compared exactly) does not count.
                    If (xi <> Xs2) Then
                        InterectsWithRTwall = True
                        Exit Function
                    End If
                End If
            Next
ehHandle:
        End Function

        ''' <summary>
        ''' Base shear resistance from cohesion only. Each strength set that is SoilType 5 with a
        ''' Hoek-Brown model of 1 or more gets a shear strength at its share of the normal stress,
        ''' and its friction field FR1 or FR2 is set to 0 for good. The returned value is the mean
        ''' of cTemp1 and cTemp2 times L. A set that is not Hoek-Brown keeps c1 or c2.
        ''' </summary>
        Public Function GetHoekBrownStrengthBase_SHEARONLY( _
                                ByRef tRES0 As Double,
                                ByRef Nforce As Double,
                                ByRef cTemp1 As Double,
                                ByRef cTemp2 As Double
                                ) As Double


            cTemp1 = c1
            cTemp2 = c2

            Dim DoS1, DoS2 As Boolean

            If SoilType1 = 5 Then If HB_StrengthModel1 >= 1 Then DoS1 = True

            If SoilType2 = 5 Then If HB_StrengthModel2 >= 1 Then DoS2 = True

            ' If neither set uses Hoek-Brown, the caller's tRES0 comes back unchanged, with cTemp1
            ' and cTemp2 equal to c1 and c2.
            If Not DoS1 And Not DoS2 Then
                Return tRES0
            End If

            Dim mL As Double

            If DoS1 Then
                ' The normal force is split by effective-stress share and divided by L. Example:
                ' sveL=30, sveR=10, Nforce=100, L=2 gives 0.75*100/2 = 37.5 for set 1 and 12.5 for
                ' set 2.
                mL = sveL / (sveL + sveR) * Nforce / L
                FR1 = 0

                cTemp1 = HoekBrownConverter.ReturnShearStrengthBase(Qu1, m_hb1, s_hb1, mL, GSI_1, HB_StrengthModel1, mi1, dhb1)
            End If

            If DoS2 Then
                mL = sveR / (sveL + sveR) * Nforce / L
                FR2 = 0

                cTemp2 = HoekBrownConverter.ReturnShearStrengthBase(Qu2, m_hb2, s_hb2, mL, GSI_2, HB_StrengthModel2, mi2, dhb2)
            End If

            Dim cAv As Double = 0.5 * (cTemp1 + cTemp2)

            Return cAv * L

        End Function
        ''' <summary>
        ''' Like the shear-only version, but each Hoek-Brown set is turned into Mohr-Coulomb c and
        ''' friction at its normal stress, written to cTemp and myFR. A set that is not Hoek-Brown
        ''' leaves myFR1 or myFR2 as the caller passed it, so the caller must set both first.
        ''' </summary>
        Public Function GetHoekBrownStrengthBase(ByRef tRES0 As Double, ByRef Nforce As Double, ByRef cTemp1 As Double, ByRef cTemp2 As Double,
                                                 ByRef myFR1 As Double, ByRef myFR2 As Double) As Double


            cTemp1 = c1
            cTemp2 = c2

            Dim DoS1, DoS2 As Boolean

            If SoilType1 = 5 Then If HB_StrengthModel1 >= 1 Then DoS1 = True

            If SoilType2 = 5 Then If HB_StrengthModel2 >= 1 Then DoS2 = True

            If Not DoS1 And Not DoS2 Then
                Return tRES0
            End If

            Dim mL As Double

            If DoS1 Then
                mL = sveL / (sveL + sveR) * Nforce / L
                HoekBrownConverter.SetMohrCoulombFromS3(myFR1, cTemp1, a_hb1, m_hb1, s_hb1, Qu1, mL, mi1)
            End If

            If DoS2 Then
                mL = sveR / (sveL + sveR) * Nforce / L
                HoekBrownConverter.SetMohrCoulombFromS3(myFR2, cTemp2, a_hb2, m_hb2, s_hb2, Qu2, mL, mi2)
            End If

            Dim cAv As Double = 0.5 * (cTemp1 + cTemp2)

            ' Negative Nforce is clamped to zero, so a base in tension gets cohesion only and no
            ' friction.
            Return cAv * L + Max(Nforce, 0) * (0.5 * Tan(myFR1) + 0.5 * Tan(myFR2))

        End Function

    End Class

    Partial Public Class SoilNail

        'coordinates

        Public FSgeoSKIN() As Double 'applied factor of safety against 

        Public DetectPath As DetectionPath

        ''' <summary>
        ''' Builds a nail between two points. Its length is rounded to three decimals and made fully
        ''' bonded (Lfree 0), its stage arrays are sized for nST, it is split into 10 divisions and
        ''' made active from stage nACT. S and DL are 7 and 0.5 when the unit system is 1, otherwise
        ''' 1.8 and 0.25.
        ''' </summary>
        Public Sub New(ByRef nST As Integer, ByRef nACT As Integer, ByRef MyX As Double, ByRef MyZ As Double,
                       ByRef MyX2 As Double, ByRef MyZ2 As Double, ByRef MyIndex As Integer, ByRef MyUnitSystem As Integer)
            X = MyX
            Z = MyZ
            X2 = MyX2
            Z2 = MyZ2
            Ltotal = CalcLtotal()
            Ltotal = Math.Round(Ltotal, 3)

            Lfree = 0.0#
            Lfix = Ltotal - Lfree
            SetAngle()
            TiebackIndex = MyIndex
            RedimInputParameters(nST)
            nDIV = 10
            SetActiveFrom(nACT, nST, True, False)
            If MyUnitSystem = 1 Then
                S = 7
                DL = 0.5
            Else
                S = 1.8
                DL = 0.25
            End If

        End Sub
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Writes the nail as DIVS-delimited lines: name, geometry and options, UsePercentageLoss,
        ''' the stage block, then the blocks gated by MyVER. The thresholds add up, so 9.041 writes
        ''' AnglePlate, the plate block and the connection block. A blank Name is replaced by a
        ''' single space on the object itself.
        ''' </summary>
        Public Function ToString(ByRef DIVS As String, ByRef MyVER As Double) As String
            If Name = "" Then Name = " "
            Dim stR = Name & vbCrLf
            stR += CStr(TiebackIndex) + DIVS + CStr(Ltotal) + DIVS + CStr(Lfree) + DIVS + CStr(Lfix) + DIVS + CStr(Angle) + DIVS + CStr(S) + DIVS + CStr(IsPermanent) + DIVS + CStr(ExamineInternal) + DIVS + CStr(IncludeShear) + DIVS
            stR += CStr(X) + DIVS + CStr(Z) + DIVS + CStr(X1) + DIVS + CStr(Z1) + DIVS + CStr(X2) + DIVS + CStr(Z2) + DIVS + CStr(nDIV) + DIVS + CStr(DL) + vbCrLf
            stR += CStr(UsePercentageLoss) + vbCrLf
            If MyVER >= 8.191 Then stR += CStr(AnglePlate) + vbCrLf
            ' The stage line holds the upper bound, not the count: three stages write 2, followed
            ' by three per-stage lines.
            Dim ubST As Integer = IsActive.GetUpperBound(0)
            Dim i As Integer
            stR += CStr(ubST) + vbCrLf
            ' The per-stage arrays are re-dimensioned to the current stage bound before they are
            ' read in the loop.
            RedimInputParameters(ubST)
            For i = 0 To ubST
                stR += CStr(IsActive(i)) + DIVS + CStr(UseCapacityLoss(i)) + DIVS + CStr(CapLoss(i)) + DIVS + CStr(Tcorroded(i)) + DIVS + CStr(UseCustomCap(i)) + DIVS + CStr(CustomCap(i)) + vbCrLf
            Next
            If MyVER >= 9.04 Then
                stR += CStr(UsePlate) + DIVS
                stR += CStr(PlateIndex) + DIVS
                stR += CStr(PlatePositionOption) + DIVS
                stR += CStr(PlateConnectOffset) + DIVS
                stR += CStr(PlateUseUserStrength) + DIVS
                stR += CStr(PlateUserStrength) + vbCrLf
            End If
            If MyVER >= 9.041 Then
                stR += CStr(PlateConnectPosition.X) + DIVS
                stR += CStr(PlateConnectPosition.Y) + DIVS
                stR += CStr(ConnectToFacing) + DIVS
                stR += CStr(FacingIndex) + vbCrLf
            End If

            ToString = stR
        End Function
    End Class


End Module

End Namespace
