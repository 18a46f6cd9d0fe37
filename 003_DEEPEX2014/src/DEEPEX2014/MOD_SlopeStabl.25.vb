' Works out how surcharges act on a trial sliding surface: vertical load added to each slice, and
' overturning moments in the x direction about a slope point. The Qy routines add vehicle wheel
' loads and uniform area loads into each slice's QsurY, and GetTotalQyLoad later sums those
' values. The MQx routines turn line, strip, footing, point, vehicle and area loads into moments
' about SLP.Y or SLP.X, scaled by a load factor; MQX_Loads sums the line and strip loads and
' applies the DR_Side sign. Slice geometry (Xs1, Xs2, Zs1, Zs2, DX, ZT) and the class-level
' YlimMIN, YlimMax and DR_Side are shared by all these routines.
Namespace DEEPEX2014
Partial Module MOD_SlopeStabl
    Partial Public Class SlidingSurface

        ''' <summary>
        ''' Find any vehicle load (ADDS TO THE YSLOPE FOR THE PARCEL OF LAND ALONG THE SLOPE
        ''' </summary>
        ''' <param name="S"></param>
        ''' <param name="DS"></param>
        ''' <param name="MyN1"></param>
        ''' <param name="L"></param>
        ''' <param name="LF"></param>
        ''' <remarks></remarks>
        Public Sub Qy_Vehicle(ByRef MyN1 As Integer, ByRef L As MOD_Surcharges.Vehicle, _
                                              ByRef S As SlidingSurface, ByRef DS As MOD_DesignSectionClass.DesignSection, _
                                              ByRef LF As Double, ByRef yMin As Double, ByRef Ymax As Double, _
                                              ByRef P3 As MOD_3D_Project.Project3D_Deep)
            Dim N1 As Integer
            Dim Nb As Integer
            Dim Zs As Double
            Dim Zb As Double
            Dim MyN As Integer
            ' Clamps the requested stage index to the last stage the vehicle defines, so a later
            ' stage reuses the final defined stage.
            MyN = Math.Min(MyN1, L.IsActive.GetUpperBound(0))
            If Not L.IsActive(MyN) Then Return
            Dim i As Integer

            ' Each axle has two wheels (third index 0 and 1), and each wheel carries half the axle
            ' load.
            For i = 0 To L.AxleOffset.GetUpperBound(0)
                N1 = S.Slices.GetUpperBound(0)
                'first wheel of the axle
                If Not (L.yA(i, 0, MyN) < yMin Or L.yA(i, 0, MyN) > Ymax) Then
                    ' Looks for the slice whose half-open range [Xs1, Xs2) holds the wheel's x.
                    ' The load goes to the first slice that passes both tests, and the loop then
                    ' stops, so a wheel is counted at most once.
                    For Nb = 0 To N1
                        If L.xA(i, 0, MyN) >= S.Slices(Nb).Xs1 And L.xA(i, 0, MyN) < S.Slices(Nb).Xs2 Then
                            Zs = MOD_DeepCalculator.Y_SurfaceGeneral(MyN, L.xA(i, 0, MyN), DS, P3)
                            ' Elevation of the sliding base under the wheel, found by linear
                            ' interpolation between the slice's end elevations Zs1 and Zs2 across
                            ' DX.
                            Zb = ((S.Slices(Nb).Zs2 - S.Slices(Nb).Zs1) / S.Slices(Nb).DX * (L.xA(i, 0, MyN) - S.Slices(Nb).Xs1) + S.Slices(Nb).Zs1)
                            ' The wheel counts only if its elevation lies between the base below
                            ' and the ground surface above, so it must sit in the sliding mass.
                            If Zs >= L.zA(i, 0, MyN) And L.zA(i, 0, MyN) >= Zb Then
                                ' The load is spread over the out-of-plane width. Example: axle
                                ' load 100, LF 1.5, width 10 gives 0.5*100*1.5/10 = 7.5 added to
                                ' the slice.
                                S.Slices(Nb).QsurY += 0.5 * L.AxleLoad(i) * LF / Math.Abs(Ymax - yMin)
                                Exit For
                            Else
                                'this point load is below the sliding surface, so ignore this load
                            End If
                        End If
                    Next
                End If
                'second wheel of the axle
                If L.yA(i, 1, MyN) < yMin Or L.yA(i, 1, MyN) > Ymax Then Continue For
                ' Second wheel, same test. It is skipped when its y lies outside the width, even
                ' if the first wheel was counted.
                For Nb = 0 To N1
                    If L.xA(i, 1, MyN) >= S.Slices(Nb).Xs1 And L.xA(i, 1, MyN) < S.Slices(Nb).Xs2 Then
                        Zs = MOD_DeepCalculator.Y_SurfaceGeneral(MyN, L.xA(i, 1, MyN), DS, P3)
                        Zb = ((S.Slices(Nb).Zs2 - S.Slices(Nb).Zs1) / S.Slices(Nb).DX * (L.xA(i, 1, MyN) - S.Slices(Nb).Xs1) + S.Slices(Nb).Zs1)
                        If Zs >= L.zA(i, 1, MyN) And L.zA(i, 1, MyN) >= Zb Then
                            S.Slices(Nb).QsurY += 0.5 * L.AxleLoad(i) * LF / Math.Abs(Ymax - yMin)
                            Exit For
                        Else
                            'this point load is below the sliding surface, so ignore this load
                        End If
                    End If
                Next
            Next


        End Sub

        ''' <summary>
        ''' FOR UNIFORM AREA SURCHARGE: FINDS Y SLOPE FOR EACH PARCEL OF LAND ALONG THE SLOPE
        ''' ADDS TO THE YSLOPE
        ''' </summary>
        ''' <param name="S"></param>
        ''' <remarks></remarks>
        Public Sub Qy_UniformAreaSurcharge(ByRef MyN1 As Integer, ByRef L As MOD_Surcharges.UniformAreaSurcharge, _
                                                            ByRef S As SlidingSurface, ByRef LF As Double, _
                                                           ByRef yMin As Double, ByRef Ymax As Double)
            Dim Nb, N1 As Integer
            Dim Xc As Double
            Dim Zcs As Double
            Dim Zcb As Double
            Dim Zc As Double
            Dim AC As Double
            Dim DQ As Double
            Dim Xa As Double
            Dim Xb As Double
            Dim MyN As Integer

            ' Same stage clamp as the vehicle routine. An inactive area load adds nothing.
            MyN = Math.Min(MyN1, L.IsActive.GetUpperBound(0))
            If Not L.IsActive(MyN) Then Return

            '8.1b) find the x coordinate of the overall STRIP surcharge
            Xa = Mod_Math.Array_FindMax(L.X)
            ' Xa and Xb are the largest and smallest x of the load's plan outline, so only slices
            ' wholly inside that x range are treated below.
            Xb = Mod_Math.Array_FindMin(L.X)

            '8.2b) Find the density of surcharge as a function of width and angle
            N1 = S.Slices.GetUpperBound(0)
            ' Pressure per unit plan area, already divided by the out-of-plane width. Example: qZ
            ' 20, LF 1, width 10 gives DQ = 2.
            DQ = L.qZ(MyN) * LF / Math.Abs(Ymax - yMin)
            For Nb = 0 To N1
                'Loop through all slices looking for the ones inside the current vertical cutting line
                If S.Slices(Nb).Xs1 < Xb Then Continue For
                ' A slice that reaches past either end of the outline is skipped entirely, even if
                ' part of it lies under the load.
                If S.Slices(Nb).Xs2 > Xa Then Continue For
                'get the elevation of where the vertical line crosses at the centerline of the sliding surface
                Xc = 0.5 * (S.Slices(Nb).Xs1 + S.Slices(Nb).Xs2)
                ' Mid-slice elevations: Zcs averages the Zs ends and Zcb averages the ZT ends.
                Zcs = 0.5 * (S.Slices(Nb).Zs1 + S.Slices(Nb).Zs2)
                Zcb = 0.5 * (S.Slices(Nb).ZT1 + S.Slices(Nb).ZT2)

                ' The load's elevation must lie between those two mid-slice values, or the slice
                ' gets nothing.
                If L.Z(MyN) > Zcb Or L.Z(MyN) < Zcs Then Continue For

                'get the area
                AC = Mod_Math.Path_Area_WithinBoundaries(L.X, L.Y, S.Slices(Nb).Xs2, S.Slices(Nb).Xs1, Ymax, yMin)
                ' The outline's plan area clipped to the slice's x range and the y limits, times
                ' DQ. Example: clipped area 3 with DQ 2 adds 6 to QsurY.
                Zc = AC * DQ
                S.Slices(Nb).QsurY += Zc

            Next
        End Sub

        ''' <summary>
        ''' Adds up the moments from every active line load and strip surcharge in the design
        ''' section. Each load gets its own load factor from the slice and soil-code settings at the
        ''' slope point, and each moment is multiplied by -DR_Side before it is summed.
        ''' </summary>
        Public Function MQX_Loads(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyN As Integer, _
                                                   ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, _
                                                   ByRef S As SlidingSurface, _
                                                   ByRef SLP As SlopePoint, _
                                                   ByRef UseSoilCode As Boolean, _
          ByRef SoilCase1 As Integer, ByRef UseStandardFactor As Boolean, ByRef StandardFactor As Double, ByRef y3Dmin As Double, ByRef y3Dmax As Double, _
                                                                 ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double
            ' The running total starts at zero, so with no active loads the function returns 0.
            Dim Mx As Double = 0
            Dim M As Double
            Dim N1 As Integer
            Dim LF As Double = 1.0
            Dim LSC As Double = 1.0  'load factor for seismic
            Dim LastSoilTreatment As String
            'Do the custom Line Loads
            If DS.LineLoads.Count > 0 Then
                ' An exception in a line load is passed to the caller.
                Try
                    ' A new load factor is fetched for each load, so LF never carries over from
                    ' one load to the next.
                    For ii As Integer = 0 To DS.LineLoads.Count - 1
                        If DS.LineLoads(ii).IsActive(MyN) Then
                            ' The load factor depends on the soil code, the standard-factor option
                            ' and the slope point coordinates SLP.X and SLP.Y.
                            LF = LoadFactorSlope_LineLoad(MyN, DS.LineLoads(ii), ii, DS, _
                                                                                                                    UseSoilCode, tempUserCode, SoilCase1, _
                                                                                                                    LastSoilTreatment, DR_Side, UseStandardFactor, StandardFactor, _
                                                                                                                     SLP.X, SLP.Y)
                            M = MQx_LineLoad(MyN, DS.LineLoads(ii), S, SLP, DS, LF, P3)
                            ' Sign convention: with DR_Side = 1 a moment M of 50 subtracts 50, and
                            ' with DR_Side = -1 it adds 50.
                            Mx += -DR_Side * M  'moment tends to INCREASE (+ direction) the driver side of the slide
                        End If

                    Next
                Catch ex As Exception
                    Throw
                End Try
            End If
            ' Count is tested directly, so any non-zero count counts as True.
            If DS.Surcharges.Count Then
                Try
                    For ii As Integer = 0 To DS.Surcharges.Count - 1
                        If DS.Surcharges(ii).IsActive(MyN) Then
                            ' Strip surcharges follow the same pattern with their own load-factor
                            ' routine.
                            LF = LoadFactorSlope_StripSurcharge(MyN, DS.Surcharges(ii), ii, UseSoilCode, DS, tempUserCode, _
                                                                                                                                SoilCase1, LastSoilTreatment, DR_Side, UseStandardFactor, StandardFactor, SLP.X, SLP.Y)
                            M = MQx_StripLoad(MyN, DS.Surcharges(ii), S, SLP, DS, LF, P3)
                            Mx += -DR_Side * M  'moment tends to INCREASE (+ direction) the driver side of the slope
                        End If

                    Next
                Catch ex As Exception
                    Throw
                End Try
            End If

            ' Any exception in a load calculation is rethrown, so a partial total is never
            ' returned.
            Return Mx
        End Function

        ''' <summary>
        ''' Return the moment of the Lineload on the FS of failure
        ''' </summary>
        ''' <param name="MyN"></param>
        ''' <param name="LF">Load Factor</param>
        ''' <remarks></remarks>
        Public Function MQx_LineLoad(ByRef MyN As Integer, ByRef L As MOD_LineLoads.LineLoad, _
                                                   ByRef S As SlidingSurface, _
                                                   ByVal SLP As SlopePoint, ByRef DS As MOD_DesignSectionClass.DesignSection, _
                                                   ByRef LF As Double, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double
            ' Moment of a horizontal line load Px about the slope point's elevation: Px times
            ' lever arm DZ times LF. DZ stays 0 whenever the load does not act on the sliding
            ' mass.
            Dim Nb, N1 As Integer
            Dim Zs, Zc As Double
            Dim DZ As Double = 0
            Dim DQ As Double = 0.0

            ' Every check is gated by the stage, so an inactive load returns 0.
            If L.IsActive(MyN) Then
                If Not L.IsOnWall Then
                    N1 = S.Slices.GetUpperBound(0)
                    ' A load outside the slide's overall x span, from the first slice's Xs1 to the
                    ' last slice's Xs2, keeps DZ = 0.
                    If L.X >= S.Slices(0).Xs1 And L.X <= S.Slices(N1).Xs2 Then
                        If L.IsSurface Then
                            DZ = SLP.Y - L.Z(MyN)
                        Else
                            ' For an embedded load, Zc is the ground elevation at the load's x.
                            Zc = MOD_DeepCalculator.Y_SurfaceGeneral(MyN, L.X, DS, P3)

                            ' A load above the ground line is not applied.
                            If L.Z(MyN) > Zc Then
                                DZ = 0.0

                            Else
                                'Find out what we are intersecting
                                For Nb = 0 To N1
                                    ' The bounds are closed, so an x on a shared slice boundary is
                                    ' matched by the lower-index slice first.
                                    If L.X >= S.Slices(Nb).Xs1 And L.X <= S.Slices(Nb).Xs2 Then
                                        ' Sliding-base elevation at the load's x, interpolated
                                        ' linearly along the slice.
                                        Zs = S.Slices(Nb).Zs1 + (L.X - S.Slices(Nb).Xs1) * (S.Slices(Nb).Zs2 - S.Slices(Nb).Zs1) / (S.Slices(Nb).DX)
                                        ' A load at or below the sliding base lies outside the
                                        ' moving mass.
                                        If L.Z(MyN) <= Zs Then
                                            'the surcharge is below the sliding surface
                                            DZ = 0.0
                                        Else
                                            DZ = SLP.Y - L.Z(MyN)
                                        End If

                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                    End If
                Else
                    ' A load on the wall always uses the full lever arm, with no slice or ground
                    ' test.
                    DZ = SLP.Y - L.Z(MyN)
                End If
            End If

            ' Example: SLP.Y 10, load elevation 4, Px 5, LF 1.2 gives 5*6*1.2 = 36.
            Return L.Px(MyN) * DZ * LF 'moment tends to INCREASE (+ direction) the driver side of the slide

        End Function

        ''' <summary>
        ''' X-direction Moment due to strip load on driver side of slide
        ''' </summary>
        ''' <param name="MyN"></param>
        ''' <param name="LF">Load Factor</param>
        ''' <remarks></remarks>
        Public Function MQx_StripLoad(ByRef MyN As Integer, ByRef S As MOD_StripSurcharges.Surcharge, _
                                                   ByRef SF As SlidingSurface, _
                                                   ByRef SLP As SlopePoint, ByRef DS As MOD_DesignSectionClass.DesignSection, _
                                                          ByRef LF As Double, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double
            ' Moment of a horizontal strip surcharge about SLP.Y. A wall load is taken as one
            ' trapezoid resultant. Other strips are cut into NPLc pieces; each piece's resultant
            ' acts at its trapezoid centroid and adds resultant times (SLP.Y - centroid
            ' elevation).
            Dim II, S2 As Integer
            Dim DX, DZ, Zstep, DL As Double
            Dim Qx As Double = 0
            Dim Ux, Uz, Upz, LX, Uz2, Upz2 As Double
            Dim DQ, QMID, DepthOfAction As Double
            Dim Xc, Zc, yc1, zc1 As Double
            Dim I1, I2 As Boolean
            Dim NPLc As Integer     'number of steps to simulate strip loading effect

            Qx = 0.0
            ' Forty pieces. Example: a strip from x 0 to 8 gives DX = 0.2.
            NPLc = 40
            S2 = SF.Slices.GetUpperBound(0)

            ' Any exception inside the block sets the moment to 0 rather than passing the error
            ' on.
            Try
                If S.IsActive(MyN) = False Then Exit Try
                If S.IsOnWall Then  'strip loading is on the wall
                    ' Resultant of the wall pressure diagram: mean intensity times height.
                    ' Example: z 10 and 4 with Qx 2 and 4 gives (2+4)*6/2 = 18.
                    DZ = (S.Qx(0, MyN) + S.Qx(1, MyN)) * Math.Abs(S.z(1, MyN) - S.z(0, MyN)) / 2
                    ' A zero resultant returns 0 at once.
                    If DZ = 0 Then Exit Try
                    ' The height and the two intensities are passed to TrapezoidRight_Center in
                    ' the order set by which end is higher. The returned QMID is subtracted from
                    ' that upper end's elevation to give the elevation of action Zc.
                    If S.z(1, MyN) <= S.z(0, MyN) Then
                        'up and to the left loading
                        QMID = Mod_Math.TrapezoidRight_Center(S.z(0, MyN) - S.z(1, MyN), S.Qx(0, MyN), S.Qx(1, MyN))

                        Zc = S.z(0, MyN) - QMID
                    Else    'down and to the right
                        QMID = Mod_Math.TrapezoidRight_Center(S.z(1, MyN) - S.z(0, MyN), S.Qx(1, MyN), S.Qx(0, MyN))
                        Zc = S.z(1, MyN) - QMID

                    End If
                    ' Wall moment equals the resultant times its distance below the slope point
                    ' elevation.
                    Qx = DZ * (SLP.Y - Zc)
                Else    'Other strip loading cases not on the wall
                    If S.IsSurface Then
                        ' The intensity slope DZ is per unit x, so each step raises the intensity
                        ' by DZ*DX.
                        DX = (S.x(1) - S.x(0)) / NPLc
                        LX = S.x(0)
                        Uz = S.z(0, MyN)
                        Upz = S.Qx(0, MyN)
                        DZ = S.Qx(1, MyN) - S.Qx(0, MyN)
                        ' A strip with zero plan width on the surface adds no moment, because the
                        ' loop is skipped and Qx stays 0.
                        If S.x(1) <> S.x(0) Then
                            DZ = DZ / (S.x(1) - S.x(0))
                            For II = 0 To NPLc - 1
                                Ux = LX + DX
                                Upz2 = Upz + DZ * DX
                                ' Each step's end elevation follows the ground surface. The first
                                ' step starts from the strip's stored z(0), not from a ground
                                ' lookup.
                                Uz2 = MOD_DeepCalculator.Y_SurfaceGeneral(MyN, Ux, DS, P3)
                                ' DL is the length along the ground over the step, so sloping
                                ' ground gives a larger resultant than DX alone.
                                DL = Math.Sqrt(DX ^ 2 + (Uz2 - Uz) ^ 2)
                                ' Trapezoid resultant of the step: mean intensity times length
                                ' along the ground.
                                DQ = (Upz + Upz2) * DL / 2
                                ' I1 reports whether a centroid was found; Xc and Zc receive its
                                ' coordinates.
                                I1 = Mod_Math.Find_Centroid_TrapezoidVals(LX, Uz, Ux, Uz2, Upz, Upz2, Xc, Zc)

                                If I1 Then
                                    ' Only pieces whose centroid falls within the slide's x span
                                    ' count. Their elevation is not tested against the sliding
                                    ' base here.
                                    If Xc >= SF.Slices(0).Xs1 And Xc <= SF.Slices(S2).Xs2 Then
                                        'calculate the moment depth
                                        DepthOfAction = SLP.Y - Zc
                                        Qx += DepthOfAction * DQ

                                    End If
                                End If
                                ' The step's end becomes the next step's start, so the pieces join
                                ' up along the strip.
                                LX = Ux
                                Uz = Uz2
                                Upz = Upz2
                            Next
                        End If

                    Else
                        'rectangular end area loading
                        DX = (S.x(1) - S.x(0)) / NPLc
                        ' For an embedded strip, the elevation runs in a straight line from z(0)
                        ' to z(1) in equal steps instead of following the ground.
                        Zstep = (S.z(1, MyN) - S.z(0, MyN)) / NPLc
                        LX = S.x(0)
                        Uz = S.z(0, MyN)
                        Upz = S.Qx(0, MyN)

                        If S.x(1) <> S.x(0) Then
                            DZ = S.Qx(1, MyN) - S.Qx(0, MyN)
                            DZ = DZ / (S.x(1) - S.x(0))
                            ' The intensity changes linearly in x, as on the surface branch.
                            For II = 0 To NPLc - 1
                                Ux = LX + DX
                                Upz2 = Upz + DZ * DX
                                Uz2 = Uz + Zstep
                                DL = Math.Sqrt(DX ^ 2 + (Uz2 - Uz) ^ 2)
                                DQ = (Upz + Upz2) * DL / 2
                                I1 = Mod_Math.Find_Centroid_TrapezoidVals(LX, Uz, Ux, Uz2, Upz, Upz2, Xc, Zc)
                                ' An embedded piece must lie within the x span, have a
                                ' sliding-base elevation zc1 at its x (I2), and have a valid
                                ' centroid (I1).
                                If Xc >= SF.Slices(0).Xs1 And Xc <= SF.Slices(S2).Xs2 Then
                                    yc1 = MOD_DeepCalculator.Y_SurfaceGeneral(MyN, Xc, DS, P3)
                                    I2 = Y_SlidingSurfaceBase(SF, Xc, zc1)  'find the elev zc1 of the sliding surface
                                    If I2 And I1 Then
                                        ' The centroid must sit between the sliding base and the
                                        ' ground surface yc1 to count.
                                        If Zc <= yc1 And Zc >= zc1 Then
                                            DepthOfAction = SLP.Y - Zc
                                            Qx += DepthOfAction * DQ

                                        End If
                                    End If
                                End If
                                LX = Ux
                                Uz = Uz2
                                Upz = Upz2
                            Next
                        Else
                            'Zero plan area surcharge
                            Zstep = (S.z(1, MyN) - S.z(0, MyN)) / NPLc
                            ' A vertical strip (x0 = x1): both ends stay at the same x, and only
                            ' the elevation and intensity step.
                            LX = S.x(0)
                            Ux = LX
                            Uz = S.z(0, MyN)
                            Upz = S.Qx(0, MyN)
                            ' Each piece's length is just the vertical step. Example: z 10 to 2
                            ' gives Zstep -0.2 and DL 0.2.
                            DL = Math.Abs(Zstep)
                            For II = 0 To NPLc - 1
                                ' The intensity rises by an equal share of Qx(1) - Qx(0) on each
                                ' of the 40 steps.
                                Upz2 = Upz + (S.Qx(1, MyN) - S.Qx(0, MyN)) / NPLc
                                Uz2 = Uz + Zstep
                                DQ = (Upz + Upz2) * DL / 2
                                I1 = Mod_Math.Find_Centroid_TrapezoidVals(LX, Uz, Ux, Uz2, Upz, Upz2, Xc, Zc)
                                If Xc >= SF.Slices(0).Xs1 And Xc <= SF.Slices(S2).Xs2 Then
                                    yc1 = MOD_DeepCalculator.Y_SurfaceGeneral(MyN, Xc, DS, P3)
                                    I2 = Y_SlidingSurfaceBase(SF, Xc, zc1)
                                    If I2 And I1 Then
                                        If Zc <= yc1 And Zc >= zc1 Then
                                            DepthOfAction = SLP.Y - Zc
                                            Qx += DepthOfAction * DQ

                                        End If
                                    End If
                                End If
                                Uz = Uz2
                                Upz = Upz2
                            Next
                        End If

                    End If

                End If

            Catch ex As Exception

                ' An error in any helper makes this load contribute no moment.
                Qx = 0
            End Try
            ' The load factor is applied once to the summed moment.
            Return Qx * LF
        End Function

        Public Function MQx_Footing(ByRef MyN1 As Integer, ByRef L As MOD_Footings.Footing, _
                                                  ByRef S As SlidingSurface, _
                                                  ByVal SLP As SlopePoint, ByRef DS As MOD_DesignSectionClass.DesignSection, _
                                                  ByRef LF As Double, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double

            ' Moment of a footing load P about SLP.Y per unit out-of-plane width. A footing
            ' outside the y limits or the x span, above the ground or at or below the sliding base
            ' adds nothing.
            Dim Nb, N1 As Integer
            Dim Zs, Zc As Double
            Dim DZ As Double = 0
            Dim DQ As Double = 0.0

            Dim MyN As Integer
            ' Same stage clamp as the other loads.
            MyN = Math.Min(MyN1, L.IsActive.GetUpperBound(0))

            Dim Lwidth As Double
            If L.IsActive(MyN) Then
                ' The width comes from the class-level YlimMIN and YlimMax, not from the
                ' arguments.
                Lwidth = YlimMax - YlimMIN

                N1 = S.Slices.GetUpperBound(0)
                ' The footing's y must lie within the limits, ends included.
                If L.y >= YlimMIN And L.y <= YlimMax Then
                    If L.x >= S.Slices(0).Xs1 And L.x <= S.Slices(N1).Xs2 Then
                        If L.IsSurface Then
                            DZ = SLP.Y - L.z(MyN)
                        Else
                            Zc = MOD_DeepCalculator.Y_SurfaceGeneral(MyN, L.x, DS, P3)
                            ' The IsSurface flag skips this ground test, and such a footing uses
                            ' the lever arm directly.
                            If L.z(MyN) > Zc Then
                                DZ = 0.0
                            Else
                                'Find out what we are intersecting
                                For Nb = 0 To N1
                                    If L.x >= S.Slices(Nb).Xs1 And L.x <= S.Slices(Nb).Xs2 Then
                                        Zs = S.Slices(Nb).Zs1 + (L.x - S.Slices(Nb).Xs1) * (S.Slices(Nb).Zs2 - S.Slices(Nb).Zs1) / (S.Slices(Nb).DX)
                                        If L.z(MyN) <= Zs Then
                                            'the surcharge is below the sliding surface
                                            DZ = 0.0
                                        Else
                                            DZ = SLP.Y - L.z(MyN)
                                        End If

                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                    End If
                End If
            End If
            ' Example: P 100, lever arm 5, LF 1, width 20 gives 100*5/20 = 25.
            Return L.P(MyN) * DZ * LF / Lwidth  'moment tends to INCREASE (+ direction) the driver side of the slide
        End Function

        ''' <summary>
        ''' Return the Moment caused by the Point Load on the driver side of the slide
        ''' </summary>
        ''' <param name="MyN1"></param>
        ''' <param name="LF">Load Factor</param>
        ''' <remarks></remarks>
        Public Function MQx_PointLoad(ByRef MyN1 As Integer, ByRef L As MOD_Surcharges.PointLoad, _
                                                        ByRef S As SlidingSurface, _
                                                         ByVal SLP As SlopePoint, ByRef DS As MOD_DesignSectionClass.DesignSection, _
                                                         ByRef LF As Double, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double

            ' Same tests as the footing, but a point load always goes through the ground and
            ' sliding-base checks because it has no surface flag.
            Dim Nb, N1 As Integer
            Dim Zs, Zc As Double
            Dim DZ As Double = 0
            Dim DQ As Double = 0.0

            Dim MyN As Integer
            MyN = Math.Min(MyN1, L.IsActive.GetUpperBound(0))
            Dim Lwidth As Double

            If L.IsActive(MyN) Then
                Lwidth = YlimMax - YlimMIN
                N1 = S.Slices.GetUpperBound(0)
                If L.Y >= YlimMIN And L.Y <= YlimMax Then
                    If L.X >= S.Slices(0).Xs1 And L.X <= S.Slices(N1).Xs2 Then

                        ' Ground elevation at the point's x. A point above it contributes nothing.
                        Zc = MOD_DeepCalculator.Y_SurfaceGeneral(MyN, L.X, DS, P3)
                        If L.Z(MyN) > Zc Then
                            DZ = 0.0
                        Else
                            'Find out what we are intersecting
                            For Nb = 0 To N1
                                If L.X >= S.Slices(Nb).Xs1 And L.X <= S.Slices(Nb).Xs2 Then
                                    Zs = S.Slices(Nb).Zs1 + (L.X - S.Slices(Nb).Xs1) * (S.Slices(Nb).Zs2 - S.Slices(Nb).Zs1) / (S.Slices(Nb).DX)
                                    If L.Z(MyN) <= Zs Then
                                        'the surcharge is below the sliding surface
                                        DZ = 0.0
                                    Else
                                        DZ = SLP.Y - L.Z(MyN)
                                    End If

                                    Exit For
                                End If
                            Next
                        End If
                    End If
                End If
            End If
            ' Pz times lever arm times LF, divided by the active width YlimMax - YlimMIN.
            Return L.Pz(MyN) * DZ * LF / Lwidth  'moment tends to INCREASE (+ direction) the driver side of the slide
        End Function

        ''' <summary>
        ''' Return the Moment caused by the Vehicle Load
        ''' </summary>
        ''' <param name="MyN1"></param>
        ''' <param name="U"></param>
        ''' <param name="LF">Load Factor</param>
        ''' <remarks></remarks>
        Public Function MQx_Vehicle(ByRef MyN1 As Integer, ByRef U As MOD_Surcharges.Vehicle, _
                                                        ByRef S As SlidingSurface, ByVal SLP As SlopePoint, ByRef DS As MOD_DesignSectionClass.DesignSection, _
                                                              ByRef LF As Double, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double
            ' Builds each wheel as a point load, so each wheel gets the same y-limit, ground and
            ' sliding-base tests as MQx_PointLoad.
            Dim Q As Double = 0
            Dim qt As Double
            Dim MyN As Integer

            MyN = Math.Min(MyN1, U.IsActive.GetUpperBound(0))
            If U.IsActive(MyN) = False Then Return Q

            ' One temporary point load is reused for every wheel; each use overwrites its
            ' position, elevation and load.
            Dim Pointa As New MOD_Surcharges.PointLoad(MyN, "TEMP")
            Dim i As Integer

            For i = 0 To U.AxleOffset.GetUpperBound(0)
                Pointa.X = U.xA(i, 0, MyN)
                Pointa.Y = U.yA(i, 0, MyN)
                Pointa.Z(MyN) = U.zA(i, 0, MyN)
                Pointa.Pz(MyN) = U.AxleLoad(i) * 0.5
                ' Activated once here. The second wheel reuses the same object, so it stays
                ' active.
                Pointa.IsActive(MyN) = True
                qt = MQx_PointLoad(MyN, Pointa, S, SLP, DS, LF, P3)
                Q += qt
                ' The second wheel of the axle carries the other half of the axle load.
                Pointa.X = U.xA(i, 1, MyN)
                Pointa.Y = U.yA(i, 1, MyN)
                Pointa.Z(MyN) = U.zA(i, 1, MyN)
                Pointa.Pz(MyN) = U.AxleLoad(i) * 0.5
                qt = MQx_PointLoad(MyN, Pointa, S, SLP, DS, LF, P3)
                Q += qt

            Next

            ' The sum of both wheels of every axle. LF is applied inside each point-load call, not
            ' here.
            Return Q

        End Function

        ''' <summary>
        ''' Return the Moment caused by the Uniform Area Surcharge on the driver side of the slide 
        ''' </summary>
        ''' <param name="MyN1"></param>
        ''' <param name="L"></param>
        ''' <param name="LF">Load Factor</param>
        ''' <remarks></remarks>
        Public Function MQx_UniformAreaSurcharge(ByRef MyN1 As Integer, ByRef L As MOD_Surcharges.UniformAreaSurcharge, _
                                                               ByRef S As SlidingSurface, ByVal SLP As SlopePoint, ByRef DS As MOD_DesignSectionClass.DesignSection, _
                                                                 ByRef LF As Double) As Double

            ' An inactive stage gives 0 without touching the geometry.
            Dim MyN As Integer
            MyN = Math.Min(MyN1, L.IsActive.GetUpperBound(0))
            If L.IsActive(MyN) = False Then Return 0.0
            Dim N1 As Integer
            Dim Ua As Double
            Dim WidthActive As Double

            '8.1c) Find the overall STRIP surcharge
            N1 = S.Slices.GetUpperBound(0)

            '8.2c) Find the density of surcharge as a function of width and angle
            Try
                ' Out-of-plane width used to turn the area load into a value per unit width.
                WidthActive = Math.Abs(YlimMax - YlimMIN)
                Dim minY As Integer, maxY As Integer

                ' Clips the load outline to the whole slide's x span and the y limits. minY and
                ' maxY receive values from that routine.
                Ua = Mod_Math.Path_Area_WithinBoundaries(L.X, L.Y, S.Slices(N1).Xs2, S.Slices(0).Xs1, YlimMax, YlimMIN, minY, maxY)
                If Ua > 0 Then
                    ' Area times pressure times LF, times the horizontal lever arm SLP.X - minY,
                    ' divided by the width. A zero or negative clipped area falls through to 0.
                    Return Ua * L.qZ(MyN) * LF * (SLP.X - minY) / WidthActive
                End If
            Catch ex As Exception

            End Try
            ' An error or an empty clipped area returns 0.
            Return 0.0
        End Function

        ''' <summary>
        ''' Sums the vertical surcharge QsurY built up on this surface's own slices by the Qy
        ''' routines; a missing or empty slice array gives 0.
        ''' </summary>
        Public Function GetTotalQyLoad() As Double
            Dim ri As Integer
            Dim sum As Double
            ' An array with no elements has an upper bound of -1, so it is caught by the ElseIf.
            If Slices Is Nothing Then
                Return 0

            ElseIf Slices.GetUpperBound(0) < 0 Then
                Return 0

            End If

            For ri = 0 To Slices.GetUpperBound(0)
                sum += Slices(ri).QsurY
            Next
            Return sum
        End Function

        ''' <summary>
        ''' Seismic moment: the sum over slices of weight Wn times coefficient Ax times the height
        ''' of ZC above the slice's Zcw. Example: Wn 10, Ax 0.2, ZC 20, Zcw 15 adds 10.
        ''' </summary>
        Public Function M_seismic_AX(ByRef S As SlidingSurface, ByRef ZC As Double, ByRef OptionReturnABS As Boolean, ByRef DR_Side As Integer) As Double
            Dim ri As Integer
            Dim N As Integer = S.Slices.GetUpperBound(0)
            Dim SDY As Double
            For ri = 0 To N
                ' Slices whose Zcw is above ZC add negative terms.
                SDY += S.Slices(ri).Wn * S.Slices(ri).Ax * (ZC - S.Slices(ri).Zcw)
            Next
            ' The sign is flipped only when DR_Side is 1 and the sum is negative. Other DR_Side
            ' values get the raw sum.
            If OptionReturnABS Then
                If DR_Side = 1 And SDY < 0 Then SDY = Math.Abs(SDY)
            End If
            Return SDY
        End Function
        ''' <summary>
        ''' Return the moment represented by all supports on the SSL
        ''' positive number PUSHES UP on ground (DRIVER SIDE OF SLIDE, NEGATIVE RESISTS SLOPE FROM SLIDING)
        ''' NEGATIVE INDICATES TENSION SUPPORT
        ''' </summary>
        ''' <param name="MyN"></param>
        ''' <param name="DS"></param>
        ''' <param name="S"></param>
        ''' <param name="DR_Side"></param>
        ''' <param name="SL"></param>
        ''' <param name="MySoils"></param>
        ''' <param name="MyB"></param>
        ''' <param name="tempUserCode"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Mresist_Supports(ByVal MyN As Integer, _
                                                      ByRef DS As MOD_DesignSectionClass.DesignSection, _
                                                      ByRef DR_Side As Integer, _
                                                    ByRef S As SlidingSurface, ByRef SL As SlopeSearch, _
                                                         ByRef SLP As SlopePoint, _
                                                     ByRef MySoils As List(Of MODsoils.Soil), ByRef MyB As MOD_BoringClass.Boring, _
                                                      ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef MyR As Double, _
                                                      ByRef UseCustomLineMode As Boolean, ByRef UseSlopeCodeB As Boolean, _
                                                      ByRef P3 As MOD_3D_Project.Project3D_Deep, Optional ByVal IncludeSoilReinf As Boolean = True)

            ' Sums the resisting moment of each active support, each worked out by Mresist_Support
            ' with the design section's unit system; the soil-reinforcement option is passed
            ' through.
            Dim i As Integer
            Dim Qs As Double = 0
            Dim Qstemp As Double
            Dim QsTotal As Double
            ' An exception in a support is passed to the caller.
            Try
                ' With no supports the loop is skipped and 0 is returned.
                For i = 0 To DS.Supports.Count - 1
                    Qs = 0

                    If DS.Supports(i).IsActive(MyN) Then

                        ' Each support's moment goes straight into the total; Qs and Qstemp only
                        ' hold it in between.
                        Qstemp = Mresist_Support(DS.Supports(i), S, SL, MyN, MyB, SLP, DR_Side, MyR, DS.ProjectInfo.UnitSystem, MySoils, tempUserCode, DS,
                                                                         UseCustomLineMode, UseSlopeCodeB, P3, IncludeSoilReinf)
                        Qs = Qstemp


                        QsTotal += Qs

                    End If

                Next
            Catch ex As Exception
                Throw
            End Try

            ' Any exception in a support is rethrown, so a partial total is never returned.
            Return QsTotal
        End Function


    End Class

  End Module
    

End Namespace
