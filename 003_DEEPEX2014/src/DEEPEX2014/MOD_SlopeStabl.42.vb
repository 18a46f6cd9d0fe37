Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_DeepCalculator
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_ConcreteSections

Namespace DEEPEX2014
Partial Module MOD_SlopeStabl
    Partial Public Class SlopeSlice
        ''' <summary>
        ''' DX is used as the full slice width. Tributary widths and side integration use half of it
        ''' per side.
        ''' </summary>
        Public DX As Double 'dx
        Public Zcw As Double
        Public ubL As Double
        Public ubR As Double
        Public uWaveTL, uWaveTR As Double

        'SEISMIC ENHANCEMENT
        Public Nsigma1, Nsigma2 As Double 'THESE ARE THE TOTAL NORMAL STRESSES AT BASE
        Public tBase1, tBase2 As Double 'THESE ARE THE TOTAL SHEAR STRESSES AT BASE

        ''' <summary>
        ''' Index 0 is the top of the side and the last index is the base, so elevations decrease
        ''' with index.
        ''' </summary>
        Public SideL_Z() As Double 'Z for this side
        Public SideL_FR() As Double 'Friction for this side
        Public SideL_c() As Double 'Cohesion for this side
        Public SideL_SVE() As Double 'Vertical effective stress this side
        Public SideL_Ko() As Double 'Ko for this side 

        Public SideL_DX() As Double 'Trib area for this side width


        'RIGHT SIDE PARAMETERS
        Public SideR_Z() As Double 'Z for this side
        Public SideR_FR() As Double 'Friction for this side
        Public SideR_c() As Double 'Cohesion for this side
        Public SideR_SVE() As Double 'Vertical effective stress this side
        Public SideR_Ko() As Double 'Ko for this side 

        Public SideR_DX() As Double 'Trib area for this side width


        Public Function MX_SeismicAboutPT(ByRef PTrot As Dpoint, ByRef DR_SIDE As Integer) As Double
            Dim MX As Double = 0 'INITIALIZE AS ZERO

            ' The horizontal seismic force acts at elevation Zcw and the vertical one at the
            ' middle x of the base. DR_SIDE flips the sign for the direction of sliding. For
            ' example, FEQ_X=10, Zcw=5, PTrot.Y=15 and DR_SIDE=1 give 100.
            MX += -DR_SIDE * FEQ_X * (Zcw - PTrot.Y)
            MX += -DR_SIDE * FEQ_Y * (PTrot.X - 0.5 * (Xs1 + Xs2))

            Return MX
        End Function
        Public Sub DrawBaseStresses(ByRef g As System.Drawing.Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyG As MODgraphs.GraphSetting, ByRef IncludeNormalB As Boolean, ByRef IncludeShearB As Boolean, ByRef IncludeWaterB As Boolean, ByRef SCL As Double, ByRef ShowValB As Boolean, ByRef DXPIXELS As Integer, ByRef MyFontT As Font, ByRef MyBR As Brush, ByRef OPT_ShowLeftWaterB As Boolean, ByRef OPT_ShowRightWaterB As Boolean)
            'JUST DRAWS THE SURFACE
            Dim Q, k, l, M, N, R As Integer
            Dim Q1, Q2 As Integer
            Dim L1, L2 As Integer
            Dim NumP As Integer
            Dim tmpX1, tmp_NpassesindX, tmp_NpassesWater As Integer
            Dim tmpXB, tmpYB, tmpXT, tmpYT As Integer 'SURFACE SIDES *TB BOTTOM TRIBANGLE TO TOP
            Dim tmpDXT, tmpDYT As Integer
            Dim DX, DY As Integer
            Dim alpha As Double
            Dim myPen As New Pen(Color.Black, 1)

            alpha = an

            ' The screen y axis is flipped from elevation by measuring down from MyG.Ymax.
            L1 = CInt(Xo + ((Xs1 - MyG.Xmin) * MyG.ScaleX))
            L2 = CInt(Yo + ((MyG.Ymax - (Zs1)) * MyG.ScaleY))

            M = CInt(Xo + ((Xs2 - MyG.Xmin) * MyG.ScaleX))
            N = CInt(Yo + ((MyG.Ymax - (Zs2)) * MyG.ScaleY))
            'TOTAL LENGTH OF SURFACE IN PIXELS
            NumP = CInt(System.Math.Sqrt(((M - L1) ^ 2) + ((N - L2) ^ 2)))
            ' DXPIXELS must be positive. For example, a 100-pixel base with DXPIXELS 25 gives 4
            ' passes, and the loops then draw 3 interior arrows at 25, 50 and 75 percent, with the
            ' two ends drawn separately with labels.
            tmp_NpassesindX = CInt(Int(NumP / DXPIXELS)) 'TOTAL NUMBER OF SIDES TO SPLIT SURFACE INTO FOR ARROWS
            DX = M - L1
            DY = N - L2
            'GET TOTAL "NORMAL" PRESSURE POINT AT THE TOP
            If IncludeNormalB = True Then

                'APPLIED TOTAL NORMAL PRESSURE (LOAD)
                Q1 = CInt(Nsigma1 * SCL) 'Q1 = the normal load 1 on the left side
                Q2 = CInt(Nsigma2 * SCL) 'Q2 = the normal load 2 on the right side

                'BEGIN LEFT END OF SURFACE
                Q = CInt(L1 - (Q1 * System.Math.Sin(alpha)))
                R = CInt(L2 + (Q1 * System.Math.Cos(alpha)))
                'BEGIN TOP END OF SURFACE
                k = CInt(M - (Q2 * System.Math.Sin(alpha)))
                l = CInt(N + (Q2 * System.Math.Cos(alpha)))

                NumP = CInt(System.Math.Sqrt(((k - Q) ^ 2) + ((l - R) ^ 2)))

                If tmp_NpassesindX > 1 Then 'IF MORE THEN ONE PASS WE WANT A TRIB AREA
                    tmpDXT = k - Q
                    tmpDYT = l - R
                    For tmpX1 = 1 To tmp_NpassesindX - 1
                        tmpXB = CInt(Q + ((tmpDXT * tmpX1) / tmp_NpassesindX))
                        tmpYB = CInt(R + ((tmpDYT * tmpX1) / tmp_NpassesindX))
                        tmpXT = CInt(L1 + ((DX * tmpX1) / tmp_NpassesindX))
                        tmpYT = CInt(L2 + ((DY * tmpX1) / tmp_NpassesindX))
                        Draw_Arrow_FromTo(g, tmpXB, tmpYB, tmpXT, tmpYT, 0, False, Color.Black, MyFontT, MyBR)
                    Next
                End If
                'DRAW THE LEFT SIDE NORMAL BASE STRESS
                Draw_Arrow_FromTo(g, Q, R, L1, L2, CStr(System.Math.Round(Nsigma1, 3)), ShowValB, Color.Black, MyFontT, MyBR)
                'DRAW THE RIGHT SIDE NORMAL BASE STRESS
                Draw_Arrow_FromTo(g, k, l, M, N, CStr(System.Math.Round(Nsigma2, 3)), ShowValB, Color.Black, MyFontT, MyBR)

                'JOIN THE TWO TOP CORNERS*************
                g.DrawLine(myPen, Q, R, k, l)
            End If

            'WATER TOP SURFACE
            If IncludeWaterB = True Then


                'APPLIED TOTAL WATER PRESSURE (LOAD)
                Q1 = CInt(ubL * SCL) 'Q1 = the normal load 1 on the left side
                Q2 = CInt(ubR * SCL) 'Q2 = the normal load 2 on the right side

                'BEGIN LEFT END OF SURFACE
                Q = CInt(L1 - (Q1 * System.Math.Sin(alpha)))
                R = CInt(L2 + (Q1 * System.Math.Cos(alpha)))
                'BEGIN TOP END OF SURFACE
                k = CInt(M - (Q2 * System.Math.Sin(alpha)))
                l = CInt(N + (Q2 * System.Math.Cos(alpha)))

                NumP = CInt(System.Math.Sqrt(((k - Q) ^ 2) + ((l - R) ^ 2)))

                If tmp_NpassesindX > 1 Then 'IF MORE THEN ONE PASS WE WANT A TRIB AREA
                    tmpDXT = k - Q
                    tmpDYT = l - R
                    For tmpX1 = 1 To tmp_NpassesindX - 1
                        tmpXB = CInt(Q + ((tmpDXT * tmpX1) / tmp_NpassesindX))
                        tmpYB = CInt(R + ((tmpDYT * tmpX1) / tmp_NpassesindX))
                        tmpXT = CInt(L1 + ((DX * tmpX1) / tmp_NpassesindX))
                        tmpYT = CInt(L2 + ((DY * tmpX1) / tmp_NpassesindX))
                        Draw_Arrow_FromTo(g, tmpXB, tmpYB, tmpXT, tmpYT, 0, False, Color.Blue, MyFontT, MyBR)
                    Next
                End If
                'DRAW THE LEFT SIDE NORMAL BASE STRESS
                Draw_Arrow_FromTo(g, Q, R, L1, L2, CStr(System.Math.Round(ubL, 3)), ShowValB, Color.Blue, MyFontT, MyBR)
                'DRAW THE RIGHT SIDE NORMAL BASE STRESS
                Draw_Arrow_FromTo(g, k, l, M, N, CStr(System.Math.Round(ubR, 3)), ShowValB, Color.Blue, MyFontT, MyBR)


                ' From here on the pen stays blue, so the side water outlines below draw in blue.
                ' The normal stress outline above was drawn while the pen was still black.
                myPen.Color = Color.Blue
                'JOIN THE TWO TOP CORNERS*************
                g.DrawLine(myPen, Q, R, k, l)

                If OPT_ShowLeftWaterB = True Then
                    If ULF > 0 Then
                        If utL <= 0 Then
                            ' For the hydrostatic side triangle, the top is at the water level on
                            ' the side line and the base extends outward by the base water
                            ' pressure times SCL.
                            Q1 = 0 'THIS IS THE DISTANCE FROM THE BASE AROUND THE PERIMETER NO SHOW
                            Q2 = CInt(ubL * SCL)
                            Q = CInt(L1 - Q1)
                            R = CInt(L2 - ((YWL_EL - Zs1) * MyG.ScaleY))
                            k = CInt(L1 - Q2)
                            l = L2
                        Else 'WATER EXISTS AS UPLIFT TOO
                        End If
                        tmp_NpassesWater = CInt(Int((l - R) / DXPIXELS))
                        If tmp_NpassesWater > 1 Then 'IF MORE THEN ONE PASS WE WANT A TRIB AREA
                            tmpDXT = k - Q
                            tmpDYT = l - R
                            ' This loop runs to the full count, unlike the base loops, so an arrow
                            ' is also drawn at the bottom corner. The arrows are horizontal and
                            ' end on the side line.
                            For tmpX1 = 1 To tmp_NpassesWater
                                tmpXB = CInt(Q + ((tmpDXT * tmpX1) / tmp_NpassesWater))
                                tmpYB = CInt(R + ((tmpDYT * tmpX1) / tmp_NpassesWater))
                                tmpXT = L1
                                tmpYT = tmpYB
                                Draw_Arrow_FromTo(g, tmpXB, tmpYB, tmpXT, tmpYT, 0, False, Color.Blue, MyFontT, MyBR)
                            Next
                        End If
                        g.DrawLine(myPen, Q, R, k, l)
                    End If
                End If

                If OPT_ShowRightWaterB = True Then
                    If URF > 0 Then
                        If utR <= 0 Then
                            Q1 = 0 'THIS IS THE DISTANCE FROM THE BASE AROUND THE PERIMETER NO SHOW
                            Q2 = CInt(ubR * SCL)
                            Q = CInt(M + Q1)
                            R = CInt(N - ((YWR_EL - Zs2) * MyG.ScaleY))
                            k = CInt(M + Q2)
                            l = N
                        Else 'WATER EXISTS AS UPLIFT TOO
                        End If
                        tmp_NpassesWater = CInt(Int((l - R) / DXPIXELS))
                        If tmp_NpassesWater > 1 Then 'IF MORE THEN ONE PASS WE WANT A TRIB AREA
                            tmpDXT = k - Q
                            tmpDYT = l - R
                            For tmpX1 = 1 To tmp_NpassesWater
                                tmpXB = CInt(M + ((tmpDXT * tmpX1) / tmp_NpassesWater))
                                tmpYB = CInt(R + ((tmpDYT * tmpX1) / tmp_NpassesWater))
                                tmpXT = M
                                tmpYT = tmpYB
                                Draw_Arrow_FromTo(g, tmpXB, tmpYB, tmpXT, tmpYT, 0, False, Color.Blue, MyFontT, MyBR)
                            Next
                        End If
                        g.DrawLine(myPen, Q, R, k, l)
                    End If
                End If
            End If

            'SHEAR TOP SURFACE
            If IncludeShearB = True Then

                'APPLIED TOTAL SHEAR STRESS (LOAD)
                Q1 = CInt(tBase1 * SCL) 'Q1 = the shear load 1 on the left side
                Q2 = CInt(tBase2 * SCL) 'Q2 = the shear load 2 on the right side

                'BEGIN LEFT END OF SURFACE
                Q = CInt(L1 - (Q1 * System.Math.Sin(alpha)))
                R = CInt(L2 + (Q1 * System.Math.Cos(alpha)))
                'BEGIN TOP END OF SURFACE
                k = CInt(M - (Q2 * System.Math.Sin(alpha)))
                l = CInt(N + (Q2 * System.Math.Cos(alpha)))

                NumP = CInt(System.Math.Sqrt(((k - Q) ^ 2) + ((l - R) ^ 2)))

                If tmp_NpassesindX > 1 Then 'IF MORE THEN ONE PASS WE WANT A TRIB AREA
                    tmpDXT = k - Q
                    tmpDYT = l - R
                    For tmpX1 = 1 To tmp_NpassesindX - 1
                        tmpXB = CInt(Q + ((tmpDXT * tmpX1) / tmp_NpassesindX))
                        tmpYB = CInt(R + ((tmpDYT * tmpX1) / tmp_NpassesindX))
                        tmpXT = CInt(L1 + ((DX * tmpX1) / tmp_NpassesindX))
                        tmpYT = CInt(L2 + ((DY * tmpX1) / tmp_NpassesindX))
                        Draw_Arrow_FromTo(g, tmpXB, tmpYB, tmpXT, tmpYT, 0, False, Color.OrangeRed, MyFontT, MyBR)
                    Next
                End If
                'DRAW THE LEFT SIDE NORMAL BASE STRESS
                Draw_Arrow_FromTo(g, Q, R, L1, L2, CStr(System.Math.Round(tBase1, 3)), ShowValB, Color.OrangeRed, MyFontT, MyBR)
                'DRAW THE RIGHT SIDE NORMAL BASE STRESS
                Draw_Arrow_FromTo(g, k, l, M, N, CStr(System.Math.Round(tBase2, 3)), ShowValB, Color.OrangeRed, MyFontT, MyBR)

                'JOIN THE TWO TOP CORNERS*************
                myPen.Color = Color.OrangeRed
                g.DrawLine(myPen, Q, R, k, l)
            End If
            myPen.Dispose()

        End Sub
        Public Sub Draw_WavePressuresOnTop(ByRef g As System.Drawing.Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyG As MODgraphs.GraphSetting, ByRef SCL As Double, ByRef ShowValB As Boolean, ByRef MyFontT As Font, ByRef MyBR As Brush)
            'JUST DRAWS THE SURFACE
            Dim SEAT_PRESSURE1 As Integer = CInt(uWaveTL * SCL)
            Dim SEAT_PRESSURE2 As Integer = CInt(uWaveTR * SCL)
            Dim i, J, k, l, M, N As Integer
            Dim L1, L2 As Integer
            Dim NumP As Integer
            Dim tmpX1, tmp_NpassesindX As Integer
            Dim tmpXB, tmpYB, tmpXT, tmpYT As Integer 'SURFACE SIDES *TB BOTTOM TRIBANGLE TO TOP
            Dim tmpDXT, tmpDYT As Integer
            Dim DX, DY As Integer
            Dim alpha As Double
            Dim myPen As New Pen(Color.Black, 1)

            alpha = aT

            L1 = CInt(Xo + ((Xs1 - MyG.Xmin) * MyG.ScaleX))
            L2 = CInt(Yo + ((MyG.Ymax - (ZT1)) * MyG.ScaleY))

            M = CInt(Xo + ((Xs2 - MyG.Xmin) * MyG.ScaleX))
            N = CInt(Yo + ((MyG.Ymax - (ZT2)) * MyG.ScaleY))

            ' The offset sign is opposite to the base drawing, so the tails sit above the top
            ' surface and the arrows point down onto it.
            i = CInt(L1 + (SEAT_PRESSURE1 * System.Math.Sin(alpha)))
            J = CInt(L2 - (SEAT_PRESSURE1 * System.Math.Cos(alpha)))

            k = CInt(M + (SEAT_PRESSURE2 * System.Math.Sin(alpha)))
            l = CInt(N - (SEAT_PRESSURE2 * System.Math.Cos(alpha)))

            'TOTAL LENGTH OF SURFACE IN PIXELS
            NumP = CInt(System.Math.Sqrt(((M - L1) ^ 2) + ((N - L2) ^ 2)))

            ' Arrow spacing here is a fixed 25 pixels instead of DXPIXELS.
            tmp_NpassesindX = CInt(Int(NumP / 25)) 'TOTAL NUMBER OF SIDES TO SPLIT SURFACE INTO FOR ARROWS
            DX = M - L1
            DY = N - L2
            If tmp_NpassesindX > 1 Then 'IF MORE THEN ONE PASS WE WANT A TRIB AREA
                tmpDXT = k - i
                tmpDYT = l - J
                For tmpX1 = 1 To tmp_NpassesindX - 1
                    tmpXB = CInt(i + ((tmpDXT * tmpX1) / tmp_NpassesindX))
                    tmpYB = CInt(J + ((tmpDYT * tmpX1) / tmp_NpassesindX))
                    tmpXT = CInt(L1 + ((DX * tmpX1) / tmp_NpassesindX))
                    tmpYT = CInt(L2 + ((DY * tmpX1) / tmp_NpassesindX))
                    Draw_Arrow_FromTo(g, tmpXB, tmpYB, tmpXT, tmpYT, 0, False, Color.Blue, MyFontT, MyBR)
                Next
            End If

            'DRAW THE LEFT SIDE NORMAL BASE STRESS
            Draw_Arrow_FromTo(g, i, J, L1, L2, CStr(System.Math.Round(uWaveTL, 3)), ShowValB, Color.Blue, MyFontT, MyBR)

            'DRAW THE RIGHT SIDE NORMAL BASE STRESS
            Draw_Arrow_FromTo(g, k, l, M, N, CStr(System.Math.Round(uWaveTR, 3)), ShowValB, Color.Blue, MyFontT, MyBR)

            myPen.Color = Color.Blue
            g.DrawLine(myPen, i, J, k, l)
            myPen.Dispose()


        End Sub

        ''' <summary>
        ''' ReDim without Preserve clears every array on that side. n is the upper bound, so each
        ''' array holds n+1 entries.
        ''' </summary>
        Public Sub RedimSideParameters(ByRef LeftSide As Boolean, ByRef n As Integer)
            If LeftSide = True Then
                ReDim SideL_c(n)
                ReDim SideL_FR(n)
                ReDim SideL_Ko(n)
                ReDim SideL_SVE(n)
                ReDim SideL_Z(n)
                ReDim SideL_DX(n)
            Else
                ReDim SideR_c(n)
                ReDim SideR_FR(n)
                ReDim SideR_Ko(n)
                ReDim SideR_SVE(n)
                ReDim SideR_Z(n)
                ReDim SideR_DX(n)
            End If
        End Sub

        Public Sub SetSideSoilProperties(ByRef LeftSide As Boolean, ByRef DIV As Double,
                                         ByRef FRT() As Double, ByRef CT() As Double, ByRef EL1() As Double,
                                         ByRef SVE1() As Double, ByRef MyKo() As Double,
                                         ByRef DS As DesignSection, ByRef MyN As Integer,
                                         ByRef MyB As Boring, ByRef tempUserCode As General_SoilCode,
                                                ByRef MySoils As List(Of Soil), ByRef P3 As Project3D_Deep) 'AT THE GIVEN VERTICAL ELEVATION
            Dim i, TOT_Seg As Integer
            Dim DZ, tmpX, ZT, zS, WLev, tmpWater As Double
            If LeftSide = True Then
                ZT = ZT1
                zS = Zs1
                WLev = YWL_EL
                tmpX = Xs1
            Else
                ZT = ZT2
                zS = Zs2
                WLev = YWR_EL
                tmpX = Xs2
            End If


            ' DIV must be positive. CInt rounds to nearest even, so ZT=10, zS=4, DIV=2 gives 3
            ' segments at 10, 8, 6, 4, while a side shorter than DIV/2 rounds to 0.
            TOT_Seg = CInt((ZT - zS) / DIV)

            ' A side with positive height always keeps at least one segment, which gives the top
            ' and base as two points.
            If ZT > zS Then  'FIX IN CASE THE SEGMENT SIZE IS > VERTICAL SIDE LENGTH
                TOT_Seg = System.Math.Max(TOT_Seg, 1)
            End If

            DZ = ZT - zS
            ' The parameter arrays are ByRef and reallocated here, so the caller's variables are
            ' replaced and any old contents are dropped.
            ReDim FRT(TOT_Seg)
            ReDim CT(TOT_Seg)
            ReDim EL1(TOT_Seg)
            ReDim SVE1(TOT_Seg)
            ReDim MyKo(TOT_Seg)

            EL1(0) = ZT         'I IS THE ARRAY INDEX FOR ALL SOIL PARAMETERS
            ' This is set after EL1(0), so when TOT_Seg is 0 the single point holds the base
            ' elevation.
            EL1(TOT_Seg) = zS

            If zS < ZT And TOT_Seg > 0 Then
                For i = 1 To TOT_Seg - 1
                    EL1(i) = EL1(0) - (DZ * i / TOT_Seg)
                Next i
            End If

            For i = 0 To TOT_Seg

                Dim MySoil As Soil = SoilAt_XYZ(MyN,
                                                tmpX,
                                                EL1(i),
                                                DS,
                                                MyB,
                                                MySoils,
                                                tempUserCode,
                                                True,
                                                DS.UseCustomLineMode,
                                                False,
                                                False, P3.Slabs, P3, 0.0)

                FRT(i) = MySoil.FR
                ' Ko is taken from the soil friction angle before any rock override below, so a
                ' Hoek-Brown rock still keeps the Ko of its own friction angle even after FRT(i)
                ' is set to zero.
                MyKo(i) = 1 - System.Math.Sin(FRT(i)) 'STRENGTH CORRELATION FOR KO 
                CT(i) = MySoil.c * DS.ProjectInfo.ConvC

                ' The pore pressure is the depth below the water level times the water unit weight
                ' of the first stage. It is zero above the water level.
                tmpWater = Math.Max(0, WLev - EL1(i))
                tmpWater = tmpWater * DS.Staging(0).Water.g * DS.ProjectInfo.ConvG


                SVE1(i) = MOD_DeepCalculator.SVE(P3.Slabs,
                                      MyN,
                                      tmpX,
                                      EL1(i),
                                      WLev,
                                      tmpWater,
                                      MyB,
                                      False,
                                      DS.ProjectInfo.UnitSystem,
                                      MySoils,
                                      DS,
                                      False, DS.UseCustomLineMode, tempUserCode, False, P3)

                'NOTE CHANGES THIS 4.27.2021 TO USE SVE METHOD ABOVE SVE = DS.Boundary.P1.Y + MY_SLOPE * (tmpX - DS.Boundary.P1.X)
                If MySoil.SoilType = SoilTypes.Rock_Mat Then
                    If MySoil.RockStrengthModel >= 1 Then
                        'I AM GOING TO KEEP THE SHEAR STRENGTH THE SAME AS THE SHEAR STENGHTH SO WHEN WE DO STRESSES IT OUGHT TO BE THE SAME 
                        '2.27.2021 I CHANGED THIS TO IGNORE PERMANENTLY FRICTION FOR ALL HB CALC
                        Dim tmpFT As Double = SVE1(i) * MyKo(i)
                        ' The whole rock strength goes into the cohesion slot and friction is
                        ' zeroed, so later side integration counts rock only through CT.
                        CT(i) = HoekBrownConverter.ReturnShearStrength(MySoil, tmpFT) / tempUserCode.S(0).F_Su
                        FRT(i) = 0.0
                    End If
                End If
            Next


        End Sub
        Public Sub SideSliceSetTribDX()
            Try
                Dim tmpX As Integer
                If Not SideL_Z Is Nothing Then
                    ReDim SideL_DX(SideL_Z.GetUpperBound(0))
                    For tmpX = 0 To SideL_Z.GetUpperBound(0)
                        SideL_DX(tmpX) = SideSliceTribDX(SideL_Z(tmpX), True)
                    Next
                End If
                If Not SideR_Z Is Nothing Then
                    ReDim SideR_DX(SideR_Z.GetUpperBound(0))
                    For tmpX = 0 To SideR_Z.GetUpperBound(0)
                        SideR_DX(tmpX) = SideSliceTribDX(SideR_Z(tmpX), False)
                    Next
                End If

            Catch ex As Exception
                Dim bug As String = ex.ToString
            End Try
        End Sub
        Private Function SideSliceTribDX(ByRef MyEL As Double, ByRef IsLeft As Boolean) As Double
            'ALONG POSITIVE COSINE SIDE THIS RETURNS DX
            Dim DXout As Double = Me.DX * 0.5
            Dim ZTbase As Double = System.Math.Min(ZT1, ZT2)
            Dim Zsbase As Double = System.Math.Max(Zs1, Zs2)

            ' Rounding to six decimals lets a point lying exactly on the lowest top or highest
            ' base still count as inside the full band despite floating-point noise.
            If System.Math.Round(MyEL, 6) <= ZTbase And System.Math.Round(MyEL, 6) >= Zsbase Then

            Else
                If IsLeft = True Then 'SHAPE TOWARD RIGHT
                    'THIS IS BELOW THE SURFACE AND ABOVE THE BOTTOM ELEVATION SIDE BASED ON WHICH IS HIGHEST
                    If MyEL < Zsbase Then
                        DXout = 0 'IT IS LOWER SO ZERO
                        If MyEL > Zs1 Then 'WE NEED TO WORK OUT 
                            ' Below the higher base the width grows linearly from zero at this
                            ' side's own base to DX at Zsbase, e.g. Zs1=2, Zsbase=4, DX=3, MyEL=3
                            ' gives 1.5. This line is only reached when Zs1 < MyEL < Zsbase, so
                            ' the divisor is always positive.
                            DXout = Me.DX * (MyEL - Zs1) / (Zsbase - Zs1)
                        End If
                        'LOWER SIDE HIGH POINT 
                    Else
                        If MyEL > ZTbase Then 'IT IS ABOVE
                            DXout = 0
                            If MyEL < ZT1 Then
                                ' Above the lower top the width drops linearly to zero at ZT1,
                                ' e.g. ZT1=10, Zsbase=4, DX=3, MyEL=7 gives 1.5. Here MyEL lies
                                ' between Zsbase and ZT1, so the divisor is always positive.
                                DXout = Me.DX * (ZT1 - MyEL) / (ZT1 - Zsbase)
                            End If
                        Else 'IT IS ALONG THE STRIP TOP

                        End If
                        'LOWER SIDE HIGHEST POINT 
                    End If
                Else
                    'THIS IS BELOW THE SURFACE AND ABOVE THE BOTTOM ELEVATION SIDE BASED ON WHICH IS HIGHEST
                    If MyEL < Zsbase Then
                        DXout = 0 'IT IS LOWER SO ZERO
                        If MyEL > Zs2 Then 'WE NEED TO WORK OUT 
                            DXout = Me.DX * (MyEL - Zs2) / (Zsbase - Zs2)
                        End If
                        'LOWER SIDE HIGH POINT 
                    Else
                        If MyEL > ZTbase Then 'IT IS ABOVE
                            DXout = 0
                            If MyEL < ZT2 Then
                                DXout = Me.DX * (ZT2 - MyEL) / (ZT2 - Zsbase)
                            End If
                        Else 'IT IS ALONG THE STRIP TOP

                        End If
                        'LOWER SIDE HIGHEST POINT 
                    End If
                End If
            End If
            Return DXout
        End Function
        ''' <summary>
        ''' This copies one slice's side onto the neighbouring slice's opposite side element by
        ''' element. The Redim clears the target's DX array, so SideSliceSetTribDX has to run again
        ''' afterwards.
        ''' </summary>
        Public Sub PassSideParameters(ByRef S1 As SlopeSlice, ByRef S2 As SlopeSlice, optionPassR As Boolean)

            Dim tmpX, n As Integer

            If optionPassR = True Then

                ' S1's source-side Z array must already exist, because its upper bound sizes the
                ' target.
                n = S1.SideR_Z.GetUpperBound(0)
                S2.RedimSideParameters(True, n)
                For tmpX = 0 To n
                    S2.SideL_c(tmpX) = S1.SideR_c(tmpX)
                    S2.SideL_FR(tmpX) = S1.SideR_FR(tmpX)
                    S2.SideL_Ko(tmpX) = S1.SideR_Ko(tmpX)
                    S2.SideL_SVE(tmpX) = S1.SideR_SVE(tmpX)
                    S2.SideL_Z(tmpX) = S1.SideR_Z(tmpX)
                Next

            Else
                n = S1.SideL_Z.GetUpperBound(0)

                S2.RedimSideParameters(False, n)
                For tmpX = 0 To n
                    S2.SideR_c(tmpX) = S1.SideL_c(tmpX)
                    S2.SideR_FR(tmpX) = S1.SideL_FR(tmpX)
                    S2.SideR_Ko(tmpX) = S1.SideL_Ko(tmpX)
                    S2.SideR_SVE(tmpX) = S1.SideL_SVE(tmpX)
                    S2.SideR_Z(tmpX) = S1.SideL_Z(tmpX)
                Next
            End If

        End Sub

        Function IntegrateSideResistance_OLD(ByRef UseSVmax As Double, ByRef SVmax As Double, ByRef Cred As Double,
                                             ByRef SUMFT As Double, ByRef SUMFC As Double) As Double
            Dim MyKoLeft, MyKoRight As Double
            Dim x1 As Integer
            Dim zcw0 As Double = 0.5 * (Zs1 + Zs2)
            Dim zcw1 As Double
            zcw1 = 0.5 * (ZT1 + ZT2)


            ' The ByRef totals are reset here, so any value passed in is overwritten. A side with
            ' a single point adds nothing.
            SUMFT = 0
            SUMFC = 0
            For i As Integer = 0 To SideL_Z.GetUpperBound(0) - 1
                x1 = i + 1
                MyKoLeft = SideL_SVE(i)
                MyKoRight = SideL_SVE(x1)

                ' A value of -1 is the numeric form of True in VB, and it caps both stresses at
                ' SVmax.
                If UseSVmax = -1 Then
                    MyKoLeft = Math.Min(MyKoLeft, SVmax)
                    MyKoRight = Math.Min(MyKoRight, SVmax)
                End If

                ' This is trapezoid integration down the side. The sum of the end values times the
                ' drop in Z, times DX/2 below, equals DX times the trapezoid area. It only adds
                ' positive amounts while Z decreases with index.
                SUMFT = SUMFT + ((SideL_Z(i) - SideL_Z(x1)) * ((SideL_Ko(i) * MyKoLeft * Math.Tan(SideL_FR(i))) +
                                (SideL_Ko(x1) * MyKoRight * Math.Tan(SideL_FR(x1)))))
                SUMFC = SUMFC + ((SideL_Z(i) - SideL_Z(x1)) * (SideL_c(i) + SideL_c(x1)))
            Next
            'NOW RIGHT SIDE
            For i As Integer = 0 To SideR_Z.GetUpperBound(0) - 1
                x1 = i + 1
                MyKoLeft = SideR_SVE(i)
                MyKoRight = SideR_SVE(x1)

                If UseSVmax = -1 Then
                    MyKoLeft = Math.Min(MyKoLeft, SVmax)
                    MyKoRight = Math.Min(MyKoRight, SVmax)
                End If

                SUMFT = SUMFT + ((SideR_Z(i) - SideR_Z(x1)) * ((SideR_Ko(i) * MyKoLeft * Math.Tan(SideR_FR(i))) +
                                (SideR_Ko(x1) * MyKoRight * Math.Tan(SideR_FR(x1)))))
                SUMFC = SUMFC + ((SideR_Z(i) - SideR_Z(x1)) * (SideR_c(i) + SideR_c(x1)))
            Next

            SUMFT = SUMFT * (DX / 2)
            ' The cohesion sum gets DX/4, which is half the friction factor, so cohesion counts
            ' over DX/2 times the trapezoid area, scaled by Cred. For example, a segment dz=2 with
            ' c=4 at both ends, DX=2 and Cred=1 gives 8.
            SUMFC = SUMFC * (DX / 4 * Cred)

            'TOTAL SIDE SHEAR RESISTANCE FOR THIS DRAWING UNITS DEPENDENT 
            Return SUMFT + SUMFC
        End Function
    End Class
End Module
End Namespace
