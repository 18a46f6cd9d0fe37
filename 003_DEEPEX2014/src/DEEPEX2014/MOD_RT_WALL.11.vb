' Computes the horizontal and vertical force totals, and their moments about a reference point
' (Xc, Yc), acting on a retaining wall at one stage. The results are split into driving and
' resisting parts. Calc_RT_Wall_M_F_OverPier walks the wall's RL layers segment by segment.
' Calc_RT_Wall_M_F_OverSupports walks the supports attached to a given wall index. Both use
' DR_Side to decide which horizontal direction drives, and both report only through ByRef
' parameters. Every running sum is a local that starts at zero on each call, so nothing carries
' over from one call to the next.
Namespace DEEPEX2014
    Partial Module MOD_RT_WALL

        ''' <summary>
        ''' Accumulates one local Sum variable per output while looping over every RL layer and
        ''' every consecutive pair of its xp/yp entries, then copies the sums to the ByRef outputs
        ''' in one block at the end. Vertical terms take their lever arm as a horizontal distance
        ''' from Xc, and horizontal terms take a vertical distance from Yc. Most inputs are ByRef
        ''' but only read; the listed outputs and the component breakdown parameters are
        ''' overwritten.
        ''' </summary>
        Public Sub Calc_RT_Wall_M_F_OverPier(ByRef MyN As Integer, ByRef R As RT_Wall, ByRef ST As Stage, ByRef DR_Side As Integer, ByRef Mdr As Double, ByRef Mres As Double, ByRef FXdr As Double, ByRef FXres As Double, ByRef Nres As Double, ByRef Xres As Double, ByRef Xc As Double, ByRef Yc As Double, ByRef MyW As WallInstance, ByRef Nres_Soil As Double, ByRef Nres_Water As Double, ByRef Nres_Loads As Double, ByRef Ndr_Loads As Double, ByRef Mres_SoilY As Double, ByRef Mres_WaterY As Double, ByRef Mres_LoadsY As Double, ByRef Mdrive_loadsY As Double, ByRef Mres_SoilX As Double, ByRef Mres_WaterX As Double, ByRef Mres_LoadsX As Double, ByRef Mdrive_loadsX As Double, ByRef Mdr_WaterX As Double, ByRef FXres_SoilX As Double, ByRef FXdrive_SoilX As Double, ByRef FXres_Water As Double, ByRef FXdrive_Water As Double, ByRef FXres_Loads As Double, ByRef FXdrive_Loads As Double, ByRef FYwater_UP As Double, ByRef FY_soilXY As Double, ByRef Mres_SoilXY As Double, ByRef Mdr_SoilX As Double, ByRef Mdr_WaterY As Double)

            '************************************************************************************
            'Calculation of all forces and moments acting on the retaining wall layers
            '************************************************************************************
            'Input
            '-----
            ': MyN -> STAGE NUMBER
            ': R -> THE RETAINING WALL
            ': ST -> THE CURRENT STAGE
            ': DR_SIDE -> THE DRIVING SIDE (-1=LEFT, 0 = NONE, +1 = RIGHT)
            ': XC, YC -> the reference point of the moments
            'Output
            '-------
            ': Mdr -> the DRIVING moment
            ': Mres -> the RESISTING moment
            ': FXdr -> the DRIVING horizontal force
            ': FXres -> the RESISTING horizontal force
            ': Nres -> the RESISTING vertical force
            Dim Exs As Double
            Dim ExC As Double
            Dim Eys As Double
            Dim hs As Double
            Dim y As Double
            Dim A As Double
            Dim FIm As Double
            Dim Fu As Double
            Dim Ts As Double
            Dim Lpj As Double

            Dim Ysup As Double
            Dim ULOCAL2 As Double
            Dim i As Integer
            Dim j As Integer
            Dim k As Integer
            Dim OsakaGamma As Double
            Dim FsXsoil_res As Double
            Dim temp_Mres_SoilY As Double

            Dim SumFXdr As Double
            Dim SumFXres As Double
            Dim SumNres As Double
            Dim SumNdr As Double
            Dim SumMres As Double
            Dim SumMdr As Double
            Dim WALexp As Double
            Dim SumNres_Soil As Double
            Dim SumNres_Water As Double
            Dim SumMres_SoilY As Double
            Dim SumMres_WaterY As Double
            Dim SumFY_soilXY As Double
            Dim SumMres_SoilXY As Double
            Dim SumFXdrive_SoilX As Double
            Dim SumFXres_SoilX As Double
            Dim SumMres_SoilX As Double
            Dim SumMdr_SoilX As Double
            Dim SumNres_Loads As Double
            Dim SumNdr_Loads As Double
            Dim SumMres_LoadsY As Double
            Dim SumMdrive_loadsY As Double
            Dim SumFXres_Loads As Double
            Dim SumFXdrive_Loads As Double
            Dim SumMres_LoadsX As Double
            Dim SumMdrive_loadsX As Double
            Dim SumFYwater_UP As Double
            Dim SumMdr_WaterY As Double
            Dim SumFXdrive_Water As Double
            Dim SumFXres_Water As Double
            Dim SumMdr_WaterX As Double
            Dim SumMres_WaterX As Double

            ' Ysup is the lower of the last SurfaceL point's Y and the first SurfaceR point's Y;
            ' for example, 0 and -3 give -3. Segments whose first yp lies below Ysup get the
            ' OsakaGamma, OsakaGammaWATER or XSI scaling applied to their horizontal forces.
            Ysup = Math.Min(ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y, ST.SurfaceR(0).Y)

            ' Both gamma factors and XSI are ratios to R.SpaceH, so every force computed below
            ' scales with 1/SpaceH.
            OsakaGamma = R.Sact / R.SpaceH
            Dim OsakaGammaWATER As Double = R.Spass / R.SpaceH
            ' XSI = WidthH / SpaceH multiplies every vertical slice force, and horizontal forces
            ' below Ysup; for example, WidthH 1.2 with SpaceH 2.4 gives 0.5.
            Dim XSI As Double = R.WidthH / R.SpaceH

            Try

#Region "SURFACE VERIFICATION"
                'SURFACE VERIFICATION
                '********************
                For i = 0 To R.RL.GetUpperBound(0)
                    ' Layers without IsAtBot data are skipped entirely and contribute nothing to
                    ' any sum.
                    If R.RL(i).IsAtBot Is Nothing Then Continue For
                    ' Layers that are neither at the bottom nor a key at this stage take the full
                    ' polygon treatment: weight, vertical water, loads, and horizontal soil, water
                    ' and load forces. Bottom or key layers only contribute upward water forces.
                    If R.RL(i).IsAtBot(MyN) = False And R.RL(i).IsKey(MyN) = False Then

                        '################################################################
                        '#################   POLYGONAL SLICES   #########################
                        '################################################################

                        'load the number of points defining the slices of that layer
                        If R.RL(i).xp Is Nothing Then Continue For
                        ' j is the last index, so the segment loop below runs j times; a layer
                        ' with a single xp entry produces no segments.
                        j = R.RL(i).xp.GetUpperBound(0)

                        'active lenght
                        Dim Lact As Double = Math.Sqrt((R.RL(i).xp(j) - R.RL(i).xp(0)) ^ 2 + (R.RL(i).yp(j) - R.RL(i).yp(0)) ^ 2)
                        ' Lact is the straight distance between the first and last (xp, yp) pair;
                        ' a layer whose ends coincide is skipped even if its intermediate points
                        ' differ.
                        If Lact = 0 Then Continue For

                        'basic cycle on all lines defined by ordered couples of points  (x(i),y(i)) and (x(i+1),y(i+1))
                        For k = 0 To j - 1
                            'base diplacement
                            Lpj = Math.Abs(R.RL(i).xp(k + 1) - R.RL(i).xp(k))

                            'altitude displacement
                            hs = Math.Abs(R.RL(i).yp(k + 1) - R.RL(i).yp(k))

                            'location of segment mid point for the center of action of vertical forces
                            Exs = 0.5 * (R.RL(i).xp(k + 1) + R.RL(i).xp(k))
                            ' ExC starts at the segment midpoint and is replaced further down only
                            ' for horizontally spread segments with xDir of ±1; it is used only as
                            ' the lever arm of the friction-derived vertical force.
                            ExC = Exs
                            Eys = 0.5 * (R.RL(i).yp(k + 1) + R.RL(i).yp(k))

                            'slice weight
                            y = 0.5 * (R.RL(i).sy(k, MyN) + R.RL(i).sy(k + 1, MyN)) * Lpj * XSI
                            ' y is the trapezoid-averaged sy over the horizontal width, times XSI;
                            ' for example, sy 20 and 30, Lpj 2 and XSI 1.5 give 0.5*50*2*1.5 = 75.
                            ' SumMres uses the signed arm (Xc - Exs), while SumMres_SoilY uses its
                            ' absolute value.
                            SumNres = SumNres + y
                            SumMres = SumMres + y * (Xc - Exs)
                            SumNres_Soil = SumNres_Soil + y
                            SumMres_SoilY = SumMres_SoilY + y * Math.Abs(Xc - Exs)
                            ' A is the same trapezoid average applied to up; it is added to the
                            ' resisting vertical sums below, with a signed arm.
                            A = 0.5 * (R.RL(i).up(k, MyN) + R.RL(i).up(k + 1, MyN)) * Lpj * XSI

                            'modified on 1.25.0 to reduce artificial horizontal stabilizing forces
                            '-------------------------------------------------------------------------
                            If R.UseDriveAtBackEdge = False Then

                                ' Both branches of the UseDriveAtBackEdge test add A identically,
                                ' so the flag has no effect on the vertical water terms.
                                SumNres = SumNres + A
                                SumMres = SumMres + A * (Xc - Exs)

                                SumNres_Water = SumNres_Water + A
                                SumMres_WaterY = SumMres_WaterY + A * (Xc - Exs)

                            Else
                                SumNres = SumNres + A
                                SumMres = SumMres + A * (Xc - Exs)

                                SumNres_Water = SumNres_Water + A
                                SumMres_WaterY = SumMres_WaterY + A * (Xc - Exs)
                            End If

                            ' FIm is the averaged qy over the segment width times XSI; its sign
                            ' decides whether it counts as resisting or driving vertical load.
                            FIm = 0.5 * (R.RL(i).qy(k, MyN) + R.RL(i).qy(k + 1, MyN)) * Lpj * XSI


                            ' Positive FIm goes to the resisting sums; zero or negative FIm is
                            ' negated and added to the driving sums, so every stored driving
                            ' vertical load is non-negative.
                            If FIm > 0 Then

                                SumNres = SumNres + FIm
                                SumMres = SumMres + FIm * (Xc - Exs)


                                SumNres_Loads = SumNres_Loads + FIm
                                SumMres_LoadsY = SumMres_LoadsY + FIm * (Xc - Exs)


                            Else
                                ' The driving vertical load keeps the signed arm (Xc - Exs), so
                                ' SumMdr can decrease when the segment lies right of Xc.
                                SumNdr = SumNdr + (-FIm)
                                SumMdr = SumMdr + (-FIm) * (Xc - Exs)

                                SumNdr_Loads = SumNdr_Loads + (-FIm)
                                SumMdrive_loadsY = SumMdrive_loadsY + (-FIm) * (Xc - Exs)
                            End If

                            '**************************************
                            'CALCULATION OF SURFACE FRICTION LINKING WITH SUPPORTS

                            If ST.UseWallFRA Then
                                ' WALexp is set only when the stage uses wall friction; otherwise
                                ' it keeps its previous value, which starts at zero, across
                                ' segments and layers.
                                WALexp = Return_ActiveWallFrictionDeltaRAD(MyW, R.RL(i).frj(k))
                                ULOCAL2 = Return_ActiveWallFrictionDeltaRAD(MyW, R.RL(i).frj(k + 1))
                            End If

                            ' Ts averages sxi at the segment start with sxj at its end, over the
                            ' vertical rise hs; a flat segment (hs = 0) gives Ts = 0.
                            Ts = 0.5 * (R.RL(i).sxi(k, MyN) + R.RL(i).sxj(k + 1, MyN)) * hs

                            '****************************************************************
                            If R.RL(i).xp(k) <> R.RL(i).xp(k + 1) Then
                                If R.RL(i).xDir(k) = -1 Or R.RL(i).xDir(k) = 1 Then
                                    ' The x offset returned by Mod_Math.TrapezoidRight_Center from
                                    ' the signed width and the two end values is added to xp(k).
                                    ' The guard above keeps zero-width segments at the midpoint.
                                    ExC = R.RL(i).xp(k) + Mod_Math.TrapezoidRight_Center(R.RL(i).xp(k + 1) - R.RL(i).xp(k), R.RL(i).sxi(k, MyN), R.RL(i).sxj(k + 1, MyN))
                                End If
                            End If
                            '****************************************************************
                            If DR_Side <= 0 Then

                                '******************************************************
                                'CALCULATION OF X COMPONENT
                                If R.RL(i).xDir(k) = 1 Then
                                    '*********************************************
                                    If R.RL(i).yp(k) < Ysup Then Ts = Ts * OsakaGamma

                                    ' When UseDriveAtBackEdge is True, the driving soil thrust and
                                    ' its friction-derived vertical part are not added at all;
                                    ' resisting contributions are unaffected by the flag.
                                    If R.UseDriveAtBackEdge = False Then
                                        SumFXdr = SumFXdr + Ts
                                        SumMdr = SumMdr + Ts * (Eys - Yc)

                                        SumFXdrive_SoilX = SumFXdrive_SoilX + Ts
                                        SumMdr_SoilX = SumMdr_SoilX + Ts * (Eys - Yc)

                                        ' The vertical component is Ts times tan(WALexp + π/2 -
                                        ' an(k)), with WALexp and an(k) used directly as radians;
                                        ' it always enters the resisting moment with an absolute
                                        ' arm |Xc - ExC|.
                                        temp_Mres_SoilY = Ts * Math.Tan(WALexp + Math.PI / 2 - R.RL(i).an(k))
                                        SumFY_soilXY = SumFY_soilXY + (temp_Mres_SoilY)
                                        SumMres_SoilXY = SumMres_SoilXY + (temp_Mres_SoilY) * Math.Abs(Xc - ExC)

                                    End If

                                Else
                                    '*********************************************
                                    If R.RL(i).yp(k) < Ysup Then Ts = Ts * OsakaGammaWATER
                                    ' For DR_Side <= 0, every segment whose xDir is not 1
                                    ' (including 0 and -1) is treated as resisting and scaled by
                                    ' OsakaGammaWATER below Ysup.
                                    SumFXres = SumFXres + Ts
                                    SumMres = SumMres + Ts * (Eys - Yc)

                                    SumFXres_SoilX = SumFXres_SoilX + Ts
                                    SumMres_SoilX = SumMres_SoilX + Ts * (Eys - Yc)

                                End If
                            Else
                                '******************************************************
                                'CALCULATION OF X COMPONENT
                                If R.RL(i).xDir(k) = -1 Then
                                    '*********************************************
                                    If R.RL(i).yp(k) < Ysup Then Ts = Ts * OsakaGamma

                                    If R.UseDriveAtBackEdge = False Then
                                        SumFXdr = SumFXdr + Ts
                                        SumMdr = SumMdr + Ts * (Eys - Yc)
                                        SumFXdrive_SoilX = SumFXdrive_SoilX + Ts
                                        SumMdr_SoilX = SumMdr_SoilX + Ts * (Eys - Yc)

                                        ' This branch skips the friction term when the cosine is
                                        ' exactly zero, where the tangent would be undefined; only
                                        ' an exact zero is caught.
                                        If Math.Cos(WALexp + Math.PI / 2 - R.RL(i).an(k)) <> 0 Then
                                            SumFY_soilXY = SumFY_soilXY + Ts * Math.Tan(WALexp + Math.PI / 2 - R.RL(i).an(k))
                                            SumMres_SoilXY = SumMres_SoilXY + Ts * Math.Tan(WALexp + Math.PI / 2 - R.RL(i).an(k)) * Math.Abs(Xc - ExC)
                                        End If
                                    End If

                                Else
                                    '*********************************************
                                    If R.RL(i).yp(k) < Ysup Then Ts = Ts * OsakaGammaWATER
                                    SumFXres = SumFXres + Ts
                                    SumMres = SumMres + Ts * (Eys - Yc)

                                    SumFXres_SoilX = SumFXres_SoilX + Ts
                                    SumMres_SoilX = SumMres_SoilX + Ts * (Eys - Yc)

                                End If
                            End If

                            ' Fu is the averaged up over the vertical rise. It is routed by the
                            ' same xDir/DR_Side rule as the soil thrust, and its driving part is
                            ' likewise dropped when UseDriveAtBackEdge is True.
                            Fu = 0.5 * (R.RL(i).up(k, MyN) + R.RL(i).up(k + 1, MyN)) * hs
                            ' Unlike Ts, which is scaled by a gamma factor below Ysup, Fu and
                            ' FsXsoil_res are scaled by XSI there; above Ysup they stay unscaled.
                            If R.RL(i).yp(k) < Ysup Then Fu = Fu * XSI

                            ' The direction rule: for DR_Side <= 0, xDir = 1 drives and anything
                            ' else resists; for DR_Side > 0, xDir = -1 drives and anything else
                            ' resists.
                            If DR_Side <= 0 Then
                                If R.RL(i).xDir(k) = 1 Then
                                    '*****************************************
                                    'WATER FORCE= lenght x UMEDIO x xsi
                                    'OVER THE SEGMENT MID LINE
                                    If R.UseDriveAtBackEdge = False Then

                                        SumFXdr = SumFXdr + Fu
                                        SumMdr = SumMdr + Fu * (Eys - Yc)
                                        SumFXdrive_Water = SumFXdrive_Water + Fu
                                        SumMdr_WaterX = SumMdr_WaterX + Fu * (Eys - Yc)

                                    End If
                                Else
                                    '******************************************
                                    'WATER FORCE= lenght x U media
                                    SumFXres = SumFXres + Fu
                                    SumMres = SumMres + Fu * (Eys - Yc)
                                    SumFXres_Water = SumFXres_Water + Fu
                                    SumMres_WaterX = SumMres_WaterX + Fu * (Eys - Yc)

                                End If
                            Else
                                If R.RL(i).xDir(k) = -1 Then
                                    '*****************************************
                                    'WATER FORCE= lenght x UMEDIO x xsi
                                    'OVER THE SEGMENT MID LINE
                                    If R.UseDriveAtBackEdge = False Then

                                        SumFXdr = SumFXdr + Fu
                                        SumMdr = SumMdr + Fu * (Eys - Yc)
                                        SumFXdrive_Water = SumFXdrive_Water + Fu
                                        SumMdr_WaterX = SumMdr_WaterX + Fu * (Eys - Yc)

                                    End If
                                Else
                                    '******************************************
                                    'WATER FORCE= lenght x U media
                                    SumFXres = SumFXres + Fu
                                    SumMres = SumMres + Fu * (Eys - Yc)
                                    SumFXres_Water = SumFXres_Water + Fu
                                    SumMres_WaterX = SumMres_WaterX + Fu * (Eys - Yc)
                                End If
                            End If


                            ' FsXsoil_res averages qx over the vertical rise and is routed exactly
                            ' like Fu, into the Loads sums instead of the Water sums.
                            FsXsoil_res = 0.5 * (R.RL(i).qx(k, MyN) + R.RL(i).qx(k + 1, MyN)) * hs
                            If R.RL(i).yp(k) < Ysup Then FsXsoil_res = FsXsoil_res * XSI

                            If DR_Side <= 0 Then
                                If R.RL(i).xDir(k) = 1 Then
                                    If R.UseDriveAtBackEdge = False Then

                                        SumFXdr = SumFXdr + FsXsoil_res
                                        SumMdr = SumMdr + FsXsoil_res * (Eys - Yc)

                                        SumFXdrive_Loads = SumFXdrive_Loads + FsXsoil_res
                                        SumMdrive_loadsX = SumMdrive_loadsX + FsXsoil_res * (Eys - Yc)

                                    End If
                                Else
                                    SumFXres = SumFXres + FsXsoil_res
                                    SumMres = SumMres + FsXsoil_res * (Eys - Yc)

                                    SumFXres_Loads = SumFXres_Loads + FsXsoil_res
                                    SumMres_LoadsX = SumMres_LoadsX + FsXsoil_res * (Eys - Yc)

                                End If
                            Else
                                If R.RL(i).xDir(k) = -1 Then
                                    If R.UseDriveAtBackEdge = False Then

                                        SumFXdr = SumFXdr + FsXsoil_res
                                        SumMdr = SumMdr + FsXsoil_res * (Eys - Yc)

                                        SumFXdrive_Loads = SumFXdrive_Loads + FsXsoil_res
                                        SumMdrive_loadsX = SumMdrive_loadsX + FsXsoil_res * (Eys - Yc)
                                    End If
                                Else
                                    SumFXres = SumFXres + FsXsoil_res
                                    SumMres = SumMres + FsXsoil_res * (Eys - Yc)

                                    SumFXres_Loads = SumFXres_Loads + FsXsoil_res
                                    SumMres_LoadsX = SumMres_LoadsX + FsXsoil_res * (Eys - Yc)
                                End If
                            End If
                        Next k


                    Else  'if the base is vertical

                        '################################################################
                        '###################   2 POINTS SLICES   ########################
                        '################################################################

                        'load the number of points defining the slices of that layer
                        If R.RL(i).xp Is Nothing Then Continue For
                        ' The bottom or key branch has no zero-length check, so coincident end
                        ' points still run the loop, with zero Lpj and hs.
                        j = R.RL(i).xp.GetUpperBound(0)

                        'basic cycle on all lines defined by ordered couples of points  (x(i),y(i)) and (x(i+1),y(i+1))
                        For k = 0 To j - 1

                            'base 
                            Lpj = Math.Abs(R.RL(i).xp(k + 1) - R.RL(i).xp(k))
                            'altitude 
                            hs = Math.Abs(R.RL(i).yp(k + 1) - R.RL(i).yp(k))

                            Exs = 0.5 * (R.RL(i).xp(k + 1) + R.RL(i).xp(k))
                            Eys = 0.5 * (R.RL(i).yp(k + 1) + R.RL(i).yp(k))


                            'water pressures up
                            A = 0.5 * (R.RL(i).up(k, MyN) + R.RL(i).up(k + 1, MyN)) * Lpj * XSI
                            ' Here the averaged up over the width is upward, so it is added to the
                            ' driving vertical sums and later subtracted in Nres rather than
                            ' added.
                            SumNdr = SumNdr + A
                            SumMdr = SumMdr + A * (Xc - Exs)

                            SumFYwater_UP = SumFYwater_UP + A
                            SumMdr_WaterY = SumMdr_WaterY + A * (Xc - Exs)

                            '************************************************
                            'LOADS ON INCLINED WALL having Neutral pressure applied
                            If hs > 0 Then

                                ' On an inclined segment, the horizontal water force always
                                ' includes XSI, regardless of Ysup, and adds no moment; only the
                                ' force totals change.
                                Fu = 0.5 * (R.RL(i).up(k, MyN) + R.RL(i).up(k + 1, MyN)) * hs * XSI
                                If DR_Side <= 0 Then
                                    If R.RL(i).xDir(k) = 1 Then
                                        SumFXdr = SumFXdr + Fu
                                        SumFXdrive_Water = SumFXdrive_Water + Fu

                                    Else
                                        SumFXres = SumFXres + Fu
                                        SumFXres_Water = SumFXres_Water + Fu
                                    End If
                                Else
                                    If R.RL(i).xDir(k) = -1 Then
                                        SumFXdr = SumFXdr + Fu
                                        SumFXdrive_Water = SumFXdrive_Water + Fu
                                    Else
                                        SumFXres = SumFXres + Fu
                                        SumFXres_Water = SumFXres_Water + Fu
                                    End If
                                End If

                            End If


                        Next k


                    End If

                Next i
#End Region

                '**********************************************************
                'ASSIGNMENTS
                '**********************************************************

                Mres = SumMres + SumMres_SoilXY
                ' Mres folds in the friction-derived vertical moment, which is kept separately in
                ' Mres_SoilXY as well, so that output is a part of Mres, not an addition to it.
                Mdr = SumMdr

                ' Net vertical force is resisting minus driving plus the friction-derived vertical
                ' part; for example, 100 - 20 + 5 = 85.
                Nres = SumNres - SumNdr + SumFY_soilXY
                FXdr = SumFXdr
                FXres = SumFXres

                'ADDITIONAL ASSIGNMENTS
                '*******************************************************
                FXres_SoilX = SumFXres_SoilX
                ' These assignments sit inside the Try after the loop, so if anything in the loop
                ' throws, the empty Catch leaves every ByRef output at the value the caller passed
                ' in.
                FXdrive_SoilX = SumFXdrive_SoilX
                FXres_Water = SumFXres_Water
                FXdrive_Water = SumFXdrive_Water
                FXres_Loads = SumFXres_Loads
                FXdrive_Loads = SumFXdrive_Loads

                'moment components
                Mdrive_loadsY = SumMdrive_loadsY
                Mres_LoadsY = SumMres_LoadsY
                Mdrive_loadsX = SumMdrive_loadsX
                Mres_LoadsX = SumMres_LoadsX
                Mres_SoilX = SumMres_SoilX
                Mres_SoilY = SumMres_SoilY
                Mdr_SoilX = SumMdr_SoilX
                Mdr_WaterX = SumMdr_WaterX
                Mdr_WaterY = SumMdr_WaterY
                Mres_WaterX = SumMres_WaterX
                Mres_WaterY = SumMres_WaterY
                Mres_SoilXY = SumMres_SoilXY

                'force components
                FYwater_UP = SumFYwater_UP
                ' FYwater_UP counts only the bottom or key layer uplift, while Nres_Water counts
                ' only the water loads from the other layers; the two never overlap.
                FY_soilXY = SumFY_soilXY

                Ndr_Loads = SumNdr_Loads
                Nres_Loads = SumNres_Loads

                Nres_Soil = SumNres_Soil
                Nres_Water = SumNres_Water

            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' For each support active at stage MyN and attached to wall Windex at either end, a single
        ''' force F is resolved along the support angle into a horizontal part Mp and a vertical
        ''' part Fp. Each part is scaled by SPACING / S and sorted into driving or resisting force
        ''' and moment totals about (Xc, Yc). Parallel totals built from the ultimate (FtempFULT)
        ''' and allowable (Fcheck) capacities feed FXresSUP_ULT, FXresSUP_ALL, MRES_SUP_ULT and
        ''' MRES_SUP_ALL.
        ''' </summary>
        Public Sub Calc_RT_Wall_M_F_OverSupports(ByRef MyN As Integer, ByRef R As RT_Wall, ByRef SP As List(Of Support), ByRef DR_Side As Integer, ByRef MdrSUP As Double, ByRef MresSUP As Double, ByRef FXdrSUP As Double, ByRef FXresSUP As Double, ByRef FYupSUP As Double, ByRef FYdownSUP As Double, ByRef NresSUP As Double, ByVal Windex As Integer, ByRef SPACING As Double, ByRef Xc As Double, ByRef Yc As Double, ByRef MyU As Integer, ByRef MyI As ProjectInformation, ByRef FXresSUP_ULT As Double, ByRef FXresSUP_ALL As Double, ByRef P3 As Project3D_Deep, ByRef MRES_SUP_ALL As Double, ByRef MRES_SUP_ULT As Double)

            '************************************************************************************
            'WORKS OVER SUPPORTS


            If SP Is Nothing Then Exit Sub
            ' With no support list, the routine returns before touching any output, so all ByRef
            ' results keep the caller's values.
            Dim Mp As Double
            Dim Fp, FpALL, FpULT As Double
            Dim LC As Double
            Dim FtempFULT, Fcheck As Double

            Dim wL0 As Double
            Dim wLT As Double

            ' Totals start at zero on each call and are written to the outputs only after the
            ' loop.
            Dim TotFXdr, TotFXres, TotFYdown, TotFYup, TotMres, TotMdr As Double
            Dim TotFXres_ALL, TotFXres_ULT, TotMres_ALL, TotMres_ULT As Double


            Dim I As Integer

            ' Each support contributes independently; SP(I).S appears as a divisor in every scaled
            ' term, so each listed support must have a non-zero S.
            For I = 0 To SP.Count - 1

                If (SP(I).IsActive(MyN)) = True Then

                    If SP(I).WallIndex = Windex Or SP(I).WallIndexEnd = Windex Then

                        ' Supports for which SupportIsPile returns True are skipped entirely and
                        ' add nothing to any total.
                        If SupportIsPile(MyN, R, Windex, SP(I), True) = True Then Continue For

                        ' F is declared inside the loop and reset to zero for each support; FTOP
                        ' and FBOT are only set on the non-prestressed path.
                        Dim F As Double = 0
                        Dim FTOP As Double
                        Dim FBOT As Double

                        Dim SIGN As Boolean = True

                        ' A prestressed support uses its prestress value at this stage as F;
                        ' otherwise the stage force Fx is used.
                        If SP(I).IsPrestressed(MyN) Then
                            F = SP(I).Prestress(MyN)
                        Else
                            F = SP(I).Fx(MyN)
                            FTOP = SP(I).FxST(MyN)
                            FBOT = SP(I).FxEND(MyN)
                            ' When Fx is zero, the end force for whichever end sits on this wall
                            ' is used, with the sign flipped against DR_Side. For example, FTOP 50
                            ' with DR_Side 1 gives F = -50, and DR_Side 0 gives F = 0. If both
                            ' wall indices equal Windex, the start (FTOP) wins.
                            If F = 0 Then
                                If Windex = SP(I).WallIndex Then
                                    F = FTOP * (-DR_Side)
                                Else
                                    F = FBOT * (-DR_Side)
                                End If
                            End If
                        End If

                        ' These resets matter because only jet grouting sets wL0, wLT or a moved
                        ' wI; all other types must add zero vertical line load and use SP(I).X.
                        wL0 = 0
                        wLT = 0
                        Dim DW As Double = 0
                        Dim wI As Double = SP(I).X

                        ' Each case caps F by the relevant ultimate capacities and sets FtempFULT
                        ' (ultimate) and Fcheck (allowable). FtempFULT and Fcheck are declared
                        ' outside the loop, so a type not listed here keeps the previous support's
                        ' values and leaves F uncapped.
                        Select Case SP(I).Type
                            ' Struts and connections are capped by the lower of the geotechnical
                            ' and structural ultimate capacities. SIGN = False at the end wall
                            ' reverses the force direction there.
                            Case Support_Type.STRUTTO_REACTION, Support_Type.CONNECTION_FIX, Support_Type.CONNECTION_ROT, Support_Type.CONNECTION_SLIDE
                                F = Math.Min(F, SP(I).PultGEO(MyN))
                                F = Math.Min(F, SP(I).PultSTR(MyN))
                                FtempFULT = Math.Min(SP(I).PultSTR(MyN), SP(I).PultGEO(MyN))
                                Fcheck = Math.Min(SP(I).PallSTR(MyN), SP(I).PallGEO(MyN))
                                If SP(I).WallIndexEnd = Windex Then SIGN = False
                            Case Support_Type.TIEBACK_ELASTIC
                                F = Math.Min(F, SP(I).PultSTR(MyN))
                                ' DW = -180 cancels the +180 added below, so tiebacks, anchors and
                                ' jet grouting use SP(I).Angle itself, while struts and
                                ' connections use Angle + 180.
                                DW = -180
                                FtempFULT = SP(I).PultSTR(MyN)
                                Fcheck = SP(I).PallSTR(MyN)
                                If SP(I).WallIndexEnd = Windex Then SIGN = False
                            ' Anchors never set SIGN to False, so both wall ends use the same
                            ' force direction.
                            Case Support_Type.TIEBACK_ANCHOR
                                F = Math.Min(F, SP(I).PultSTR(MyN))
                                FtempFULT = SP(I).PultSTR(MyN)
                                Fcheck = SP(I).PallSTR(MyN)
                                DW = -180
                            Case Support_Type.JET_GROUTING
                                F = Math.Min(F, SP(I).PultSTR(MyN))
                                If SP(I).WallIndexEnd = Windex Then
                                    SIGN = False
                                    ' At the end wall, a jet grouting element acts at X + Lfree
                                    ' rather than X, which changes the lever arm of its vertical
                                    ' force.
                                    wI = SP(I).X + SP(I).Lfree
                                End If
                                ' LC is half the free length, or half LuV when a custom unbraced
                                ' length is set.
                                LC = SP(I).Lfree / 2
                                If SP(I).UseCustomUnbraced Then LC = SP(I).LuV / 2
                                ' wL0 and wLT are LC times a per-length value divided by S. They
                                ' are added to every vertical component (Fp, FpULT, FpALL), so
                                ' they also count toward moment and vertical totals.
                                wL0 = LC * W_Slab(P3.Slabs(SP(I).Index), MyU, MyI, P3.Concrete(P3.Slabs(SP(I).Index).ConcMatIndex).g) / SP(I).S
                                wLT = LC * SP(I).wL(MyN) / SP(I).S
                                FtempFULT = SP(I).PultSTR(MyN)
                                Fcheck = SP(I).PallSTR(MyN)
                                DW = -180
                            ' Piles and diaphragm walls take F itself as both ultimate and
                            ' allowable value, uncapped.
                            Case Support_Type.FOUNDATION_PILE
                                FtempFULT = F
                                Fcheck = F
                            Case Support_Type.DIAPHRAGM_WALL
                                FtempFULT = F
                                Fcheck = F
                        End Select

                        ' ANG is used directly in Math.Cos and Math.Sin below.
                        Dim ANG As Double = RAD(SP(I).Angle + 180 + DW)

                        If SIGN = False Then
                            ' Adding π negates both the cosine and the sine, so an end-wall
                            ' support pushes with the opposite horizontal and vertical sense.
                            ANG = ANG + Math.PI
                        End If

                        ' Mp is the horizontal component and Fp the vertical one; for example, ANG
                        ' = π gives Mp = -F and Fp ≈ wLT + wL0.
                        Mp = F * Math.Cos(ANG)
                        Fp = F * Math.Sin(ANG) + wLT + wL0
                        FpULT = FtempFULT * Math.Sin(ANG) + wLT + wL0
                        ' After their vertical parts are taken, FtempFULT and Fcheck are reduced
                        ' to non-negative horizontal magnitudes, so the ULT and ALL horizontal
                        ' totals never subtract.
                        FtempFULT = FtempFULT * Math.Abs(Math.Cos(ANG))
                        FpALL = Fcheck * Math.Sin(ANG) + wLT + wL0
                        Fcheck = Fcheck * Math.Abs(Math.Cos(ANG))

                        ' These capacity totals grow for every processed support, regardless of
                        ' whether its actual force ends up driving or resisting.
                        TotFXres_ALL = TotFXres_ALL + Fcheck * SPACING / SP(I).S
                        TotFXres_ULT = TotFXres_ULT + FtempFULT * SPACING / SP(I).S

                        'HORIZONTAL FORCES
                        If DR_Side > 0 Then
                            ' For DR_Side > 0, a positive Mp resists; for DR_Side <= 0, a negative
                            ' Mp resists. For example, Mp = -100 with SPACING 3 and S 2 adds 150
                            ' to TotFXres when DR_Side <= 0.
                            If Mp > 0 Then
                                TotFXres = TotFXres + Math.Abs(Mp) * SPACING / SP(I).S
                            Else
                                TotFXdr = TotFXdr + Math.Abs(Mp) * SPACING / SP(I).S
                            End If
                        Else
                            If Mp < 0 Then
                                TotFXres = TotFXres + Math.Abs(Mp) * SPACING / SP(I).S
                            Else
                                TotFXdr = TotFXdr + Math.Abs(Mp) * SPACING / SP(I).S
                            End If
                        End If

                        'VERTICAL FORCES
                        If Fp < 0 Then
                            ' A negative Fp counts as downward; zero goes to the upward total.
                            TotFYdown = TotFYdown + Math.Abs(Fp) * SPACING / SP(I).S
                        Else
                            TotFYup = TotFYup + Math.Abs(Fp) * SPACING / SP(I).S
                        End If

                        ' CM is the horizontal component times its height above Yc, and CF the
                        ' vertical component times its horizontal distance from Xc. Both are
                        ' scaled later, while the ULT and ALL variants below already include
                        ' SPACING / S.
                        Dim CM As Double = Mp * (SP(I).Z - Yc)
                        Dim CF As Double = Fp * (Xc - wI)

                        ' These use the absolute horizontal capacities, so their sign comes only
                        ' from (Z - Yc); they are added to the ULT and ALL moment totals only when
                        ' CM itself counts as resisting.
                        Dim CMultALL As Double = FtempFULT * (SP(I).Z - Yc) * SPACING / SP(I).S
                        Dim CFultALL As Double = FpULT * (Xc - wI) * SPACING / SP(I).S

                        Dim CMall As Double = Fcheck * (SP(I).Z - Yc) * SPACING / SP(I).S
                        Dim CFall As Double = FpALL * (Xc - wI) * SPACING / SP(I).S


                        ' For DR_Side <= 0, a non-positive CM resists and its magnitude is added;
                        ' for DR_Side > 0, a non-negative CM resists. A CM of exactly zero counts
                        ' as resisting in both cases.
                        If DR_Side <= 0 Then
                            '***********************************
                            If (CM) <= 0 Then
                                TotMres = TotMres + Math.Abs(CM) * SPACING / SP(I).S
                                TotMres_ULT = TotMres_ULT + CMultALL
                                TotMres_ALL = TotMres_ALL + CMall
                            Else
                                TotMdr = TotMdr + Math.Abs(CM) * SPACING / SP(I).S
                            End If
                        Else
                            '***********************************************
                            If (CM) >= 0 Then
                                TotMres = TotMres + CM * SPACING / SP(I).S
                                TotMres_ULT = TotMres_ULT + CMultALL
                                TotMres_ALL = TotMres_ALL + CMall
                            Else
                                TotMdr = TotMdr + Math.Abs(CM) * SPACING / SP(I).S
                            End If
                        End If

                        ' The vertical moment is resisting whenever CF >= 0, independent of
                        ' DR_Side, so a support left of Xc with an upward Fp adds to TotMres.
                        If CF >= 0 Then
                            TotMres = TotMres + CF * SPACING / SP(I).S
                            TotMres_ULT = TotMres_ULT + CFultALL
                            TotMres_ALL = TotMres_ALL + CFall
                        Else
                            TotMdr = TotMdr + Math.Abs(CF) * SPACING / SP(I).S
                        End If
                    End If
                End If

            Next I

            ' Outputs are assigned only here, after all supports are summed.
            MdrSUP = TotMdr
            MresSUP = TotMres
            FXresSUP = TotFXres
            FXdrSUP = TotFXdr
            FYupSUP = TotFYup
            FYdownSUP = TotFYdown
            ' Net vertical support force is downward minus upward; for example, 40 down and 10 up
            ' give 30.
            NresSUP = TotFYdown - TotFYup
            FXresSUP_ALL = TotFXres_ALL
            FXresSUP_ULT = TotFXres_ULT
            MRES_SUP_ALL = TotMres_ALL
            MRES_SUP_ULT = TotMres_ULT

        End Sub

    End Module
End Namespace
