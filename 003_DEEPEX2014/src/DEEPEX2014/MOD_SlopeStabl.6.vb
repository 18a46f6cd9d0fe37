Imports System.Math
Imports DEEPEX2014.LayerManager
Imports DEEPEX2014.SlopeLayerManager
Imports DEEPEX2014.B5A_Classes
Namespace DEEPEX2014
Partial Module MOD_SlopeStabl
    ''' <summary>
    ''' Returns the vertical force a strip surcharge puts on the slice between xs1 and xs2,
    ''' multiplied by LF. q1Z and q2Z are ByRef and are overwritten with the clipped end
    ''' intensities. An inactive surcharge returns 0.
    ''' </summary>
    Public Function Qy_StripLoad(ByRef MyN As Integer, ByRef SUR As MOD_StripSurcharges.Surcharge, ByRef xs1 As Double, ByRef ys1 As Double, ByRef xs2 As Double, ByRef ys2 As Double, ByRef yt1 As Double, ByRef yt2 As Double, ByRef ST As MOD_StageClass.Stage, ByRef MyW As MOD_WallTemplate.WallInstance, ByRef q1Z As Double, ByRef q2Z As Double, ByRef LF As Double, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double
        Dim N As Integer
        'N:    Incrementation variable
        Dim Slope1, Slope2, SlopeTop, SlopeBottom, sX1, sX2, ysurface1, ysurface2, yt, ys, yMax, SLen As Double
        Dim QuadrilateralOK As Boolean
        Dim WP(1) As Double  'Stores Coordinates of points of intersection
        Dim WP2(1) As Double  'Stores Coordinates of points of intersection
        Dim sHR(1) As Double
        Dim Wp3(1) As Double
        Qy_StripLoad = 0
        yMax = -1
        If SUR.IsActive(MyN) = False Then GoTo EndPo

        If SUR.IsSurface = True Then

            ' These two empty branches cover a surcharge lying wholly left or right of the slice.
            ' The result stays 0.
            If (SUR.x(0) < xs1) And (SUR.x(1) <= Min(xs1, xs2)) Then
            ElseIf SUR.x(0) >= Max(xs2, xs1) And SUR.x(1) > xs2 Then
            Else
                'does the surcharge fit into the rectangle?
                Slope1 = (SUR.Qz(1, MyN) - SUR.Qz(0, MyN)) / (SUR.x(1) - SUR.x(0))
                Slope2 = (SUR.z(1, MyN) - SUR.z(0, MyN)) / (SUR.x(1) - SUR.x(0))

                'projects load to the point of intersection
                If SUR.x(0) < SUR.x(1) Then
                    ' The surcharge spans the whole slice, so both ends are clipped and
                    ' interpolated. Example: x 0..10 with Qz 10..20 on a slice 2..4 gives q1Z = 12
                    ' and q2Z = 14.
                    If SUR.x(0) < xs1 And SUR.x(1) > xs2 Then
                        sX1 = xs1
                        q1Z = SUR.Qz(0, MyN) + Slope1 * (xs1 - SUR.x(0))
                        sX2 = xs2
                        q2Z = SUR.Qz(0, MyN) + Slope1 * (sX2 - SUR.x(0))
                        GoTo Calculate
                    End If
                Else
                    ' This is the same clipping for a surcharge whose points are stored right to
                    ' left. Slope1 is the same either way round, so the formulas do not change.
                    If SUR.x(1) < xs1 And SUR.x(0) > xs2 Then
                        sX1 = xs1
                        q1Z = SUR.Qz(0, MyN) + Slope1 * (xs1 - SUR.x(0))
                        sX2 = xs2
                        q2Z = SUR.Qz(0, MyN) + Slope1 * (sX2 - SUR.x(0))
                        GoTo Calculate
                    End If
                End If

                ' The start point lies inside the slice. The end is clipped to whichever slice
                ' edge it lies beyond.
                If SUR.x(0) >= xs1 And SUR.x(0) <= xs2 Then
                    sX1 = SUR.x(0)
                    q1Z = SUR.Qz(0, MyN)
                    If SUR.x(1) >= xs1 And SUR.x(1) <= xs2 Then
                        sX2 = SUR.x(1)
                        q2Z = SUR.Qz(1, MyN)
                        GoTo Calculate
                    ElseIf SUR.x(1) > xs2 Then
                        sX2 = xs2
                        q2Z = q1Z + Slope1 * (sX2 - sX1)
                        GoTo Calculate
                    ElseIf SUR.x(1) < xs1 Then
                        sX2 = xs1
                        q2Z = q1Z + Slope1 * (sX2 - sX1)
                        GoTo Calculate
                    End If
                End If

                ' Only the end point lies inside the slice. The start is clipped the same way.
                If (SUR.x(1) >= xs1 And SUR.x(1) <= xs2) Then
                    sX2 = SUR.x(1)
                    q2Z = SUR.Qz(1, MyN)
                    If SUR.x(0) > xs2 Then
                        sX1 = xs2
                        q1Z = q2Z + Slope1 * (sX1 - sX2)
                        GoTo Calculate
                    ElseIf SUR.x(0) < xs1 Then
                        sX1 = xs1
                        q1Z = q2Z + Slope1 * (sX1 - sX2)
                        GoTo Calculate
                    End If
                End If
                ' Any remaining overlap case reaching this line contributes nothing.
                GoTo EndPo
Calculate:
                ysurface1 = Y_Surface(MyN, sX1, ST, MyW, P3, False) 'surface1 is located further left
                ysurface2 = Y_Surface(MyN, sX2, ST, MyW, P3, False)
                ' The load acts along the inclined ground between the clipped ends, not the
                ' horizontal width. Example: sX 2..4 with surface heights 1 and 2.5 gives SLen =
                ' 2.5. With q 12 and 14, the force is 32.5.
                SLen = Sqrt((sX1 - sX2) ^ 2 + (ysurface1 - ysurface2) ^ 2) 'this is a hack - a correct solution would be to project the vehicle load to the corners of the box specified by the stage

                Qy_StripLoad = (q1Z + q2Z) * SLen / 2
            End If
        Else ' is stripload at the top of a surface or projected by a point?
            If SUR.IsSurface = False Then
                ' yt1/yt2 are the top and ys1/ys2 the bottom of the slice at xs1/xs2. A slice of
                ' zero width makes these slopes non-finite.
                SlopeTop = (yt2 - yt1) / (xs2 - xs1) 'Slope
                SlopeBottom = (ys2 - ys1) / (xs2 - xs1) 'Slope

                ' Here Slope1 is the intensity gradient per unit z, not per unit x.
                If SUR.x(0) = SUR.x(1) Then ' it is a pointload - this is how a point load is identified
                    Slope1 = (SUR.Qz(1, MyN) - SUR.Qz(0, MyN)) / (SUR.z(1, MyN) - SUR.z(0, MyN))
                    If xs1 <= SUR.x(0) And SUR.x(0) <= xs2 Then ' is smaller than the maximum width of the arc
                        yt = yt1 + SlopeTop * (SUR.x(0) - xs1)
                        ys = ys1 + SlopeBottom * (SUR.x(0) - xs1)

                        ' Only the part of the vertical load line between ys and yt at this x is
                        ' integrated, as a trapezoid over z.
                        If SUR.z(0, MyN) >= yt And SUR.z(1, MyN) >= yt Then 'pointload is above the surface
                            Qy_StripLoad = 0
                            GoTo EndPo
                        ElseIf SUR.z(0, MyN) <= ys And SUR.z(1, MyN) <= ys Then ' the point load is below the surface => no shear loss
                            Qy_StripLoad = 0
                            GoTo EndPo
                        ElseIf ys <= SUR.z(0, MyN) And SUR.z(0, MyN) <= yt Then ' load starts above surface
                            If ys <= SUR.z(1, MyN) And SUR.z(1, MyN) <= yt Then ' load ends above surface
                                Qy_StripLoad = Abs(SUR.z(0, MyN) - SUR.z(1, MyN)) * (SUR.Qz(0, MyN) + SUR.Qz(1, MyN)) / 2
                                GoTo EndPo
                            ElseIf SUR.z(1, MyN) > yt Then 'load ends below surface
                                q2Z = Slope1 * (yt - SUR.z(0, MyN)) + SUR.Qz(0, MyN)
                                Qy_StripLoad = (SUR.Qz(0, MyN) + q2Z) * Abs(yt - SUR.z(0, MyN)) / 2
                                GoTo EndPo
                            ElseIf SUR.z(1, MyN) < ys Then 'load ends ABOVE surface
                                q2Z = Slope1 * (ys - SUR.z(0, MyN)) + SUR.Qz(0, MyN)
                                Qy_StripLoad = (SUR.Qz(0, MyN) + q2Z) * Abs(ys - SUR.z(0, MyN)) / 2
                                GoTo EndPo
                            End If
                        Else ' if the load starts from the top
                            sX2 = Min(Max(SUR.z(1, MyN), ys), yt)
                            q2Z = Slope1 * (sX2 - SUR.z(0, MyN)) + SUR.Qz(0, MyN)
                            If SUR.z(0, MyN) > yt Then
                                q1Z = Slope1 * (yt - SUR.z(0, MyN)) + SUR.Qz(0, MyN)
                                Qy_StripLoad = (q1Z + q2Z) * Abs(yt - sX2) / 2
                                GoTo EndPo
                            ElseIf SUR.z(0, MyN) < ys Then
                                q1Z = Slope1 * (ys - SUR.z(0, MyN)) + SUR.Qz(0, MyN)
                                Qy_StripLoad = (q1Z + q2Z) * Abs(ys - sX2) / 2
                                GoTo EndPo
                            Else
                                GoTo EndPo
                            End If
                        End If
                        GoTo EndPo
                    End If
                End If
                Slope1 = (SUR.Qz(1, MyN) - SUR.Qz(0, MyN)) / (SUR.x(1) - SUR.x(0))
                Slope2 = (SUR.z(1, MyN) - SUR.z(0, MyN)) / (SUR.x(1) - SUR.x(0))

                'projects load to the point of intersection
                ' tests if beginpoint of stripload is above the ground 
                yt = yt1 + SlopeTop * (SUR.x(0) - xs1)
                ys = ys1 + SlopeBottom * (SUR.x(0) - xs1)
                ' yMax counts collected points from -1. Reaching 1 means two points on the load
                ' line inside the slice box were found. Their x goes to WP and their z to WP2.
                If xs1 <= SUR.x(0) And SUR.x(0) <= xs2 Then ' is smaller than the maximum width of the arc
                    If SUR.z(0, MyN) <= yt And SUR.z(0, MyN) >= ys Then
                        yMax = yMax + 1
                        WP(yMax) = SUR.x(0)
                        WP2(yMax) = SUR.z(0, MyN)
                        If yMax = 1 Then GoTo OneValue
                    End If
                End If
                ' tests if endpoint of stripload is above the ground 
                yt = yt1 + SlopeTop * (SUR.x(1) - xs1)
                ys = ys1 + SlopeBottom * (SUR.x(1) - xs1)
                If xs1 <= SUR.x(1) And SUR.x(1) <= xs2 Then ' is smaller than the maximum width of the arc
                    If SUR.z(1, MyN) <= yt And SUR.z(1, MyN) >= ys Then
                        yMax = yMax + 1
                        WP(yMax) = SUR.x(1)
                        WP2(yMax) = SUR.z(1, MyN)
                        If yMax = 1 Then GoTo OneValue
                    End If
                End If

                'tests if beginpoint of point load intersects the Surface Point1 -> Stripload from SUR.x(0)|SUR.z(0)
                QuadrilateralOK = LineSegmentsIntesect(xs1, ys1, xs1, yt1, SUR.x(0), SUR.z(0, MyN), SUR.x(1), SUR.z(1, MyN), yt, ys)
                If QuadrilateralOK = True Then
                    yMax = yMax + 1
                    WP(yMax) = yt
                    WP2(yMax) = ys
                    If yMax = 1 Then GoTo OneValue
                End If

                'tests if endpoint of point load intersects the Surface Point1 -> Stripload from SUR.x(1)|SUR.z(1)
                QuadrilateralOK = LineSegmentsIntesect(xs2, ys2, xs2, yt2, SUR.x(0), SUR.z(0, MyN), SUR.x(1), SUR.z(1, MyN), yt, ys)
                If QuadrilateralOK = True Then
                    yMax = yMax + 1
                    WP(yMax) = yt
                    WP2(yMax) = ys
                    If yMax = 1 Then GoTo OneValue
                End If

                ' Tests if the lower Pointload intersects the extended lowest point of the arc
                QuadrilateralOK = LineSegmentsIntesect(xs1, ys1, xs2, ys1, SUR.x(0), SUR.z(0, MyN), SUR.x(1), SUR.z(1, MyN), yt, ys)
                If QuadrilateralOK = True Then
                    yMax = yMax + 1
                    WP(yMax) = yt
                    WP2(yMax) = ys
                    If yMax = 1 Then GoTo OneValue
                End If

                ' Tests if the Upper Point load intersects the extended highets ploint of the arc.
                QuadrilateralOK = LineSegmentsIntesect(xs1, yt1, xs2, yt2, SUR.x(0), SUR.z(0, MyN), SUR.x(1), SUR.z(1, MyN), yt, ys)
                If QuadrilateralOK = True Then
                    yMax = yMax + 1
                    WP(yMax) = yt
                    WP2(yMax) = ys
                    If yMax = 1 Then GoTo OneValue
                End If

                'if neither the begin nor the endpoint of the point load intersect the surface, the load has a width of 0
                Qy_StripLoad = 0
                GoTo EndPo
OneValue:
                ' The intensity is interpolated along x from the surcharge start. The length is
                ' the chord between the two points.
                If yMax = 1 Then ' if point has dimensions larger than 0
                    sHR(0) = SUR.Qz(0, MyN) + Slope1 * (WP(0) - SUR.x(0))
                    sHR(1) = SUR.Qz(0, MyN) + Slope1 * (WP(1) - SUR.x(0))

                    yt = Sqrt((WP(1) - WP(0)) ^ 2 + (WP2(1) - WP2(0)) ^ 2)
                    Qy_StripLoad = yt * (sHR(0) + sHR(1)) / 2
                Else

                End If
            End If
        End If
EndPo:
        ' LF is applied on every exit path, including those that leave the result at 0.
        Qy_StripLoad = Qy_StripLoad * LF
    End Function
    ''' <summary>
    ''' This only widens y1/y2, never narrows them, so the caller must seed them. Type 0 uses the
    ''' full wall width. Example: Y = 10 and S = 4 gives 8..12.
    ''' </summary>
    Public Sub Find_Ylimits_PointLoads(ByRef MyN1 As Integer, ByRef MyW As MOD_WallTemplate.WallInstance, ByRef SP As List(Of MOD_Supports.Support), ByRef F1() As MOD_Surcharges.PointLoad, ByRef y1 As Double, ByRef y2 As Double, ByRef SL As SlopeSearch)
        Dim N, MyN As Integer
        Dim yMin, yMax, SP_max, SP_count As Double
        Dim NeedsRecalculation As Boolean = False

        If SL.L3D_Type = 0 Then
            yMin = MyW.Y - MyW.S / 2
            yMax = MyW.Y + MyW.S / 2
        ElseIf SL.L3D_Type = 1 Then 'only 1 cross section in the middle of the wall
            yMin = MyW.Y
            yMax = MyW.Y
            Try
                For N = 0 To F1.GetUpperBound(0)
                    MyN = MyN1
                    ' The stage index is clamped per load, so a load whose IsActive array is
                    ' shorter does not raise an error.
                    MyN = Min(MyN, F1(N).IsActive.GetUpperBound(0))
                    If F1(N).IsActive(MyN) = True Then
                        yMin = Min(yMin, F1(N).Y)
                        yMax = Max(yMax, F1(N).Y)
                        NeedsRecalculation = True
                    End If
                Next
                ' With no active point load, the range falls back to the full wall width. Any
                ' exception also falls back to it.
                If NeedsRecalculation = False Then
                    yMin = MyW.Y - MyW.S / 2
                    yMax = MyW.Y + MyW.S / 2
                End If
            Catch ex As Exception
                yMin = MyW.Y - MyW.S / 2
                yMax = MyW.Y + MyW.S / 2
            End Try
        ElseIf SL.L3D_Type = 2 Then
            SP_max = MyW.S
            yMin = MyW.Y - MyW.S / 2
            yMax = MyW.Y + MyW.S / 2
            Try
                SP_count = SP.Count - 1
                ' An empty support list throws on purpose so that it reaches the full-width
                ' fallback.
                If SP_count < 0 Then Throw New Exception 'There is no support array, wall is not limited by supports
                For N = 0 To SP_count

                    If SP(N).IsActive(MyN1) = True Then
                        ' SP_max starts at the wall S, so the range is never narrower than the
                        ' wall.
                        SP_max = Max(SP_max, SP(N).S)
                        NeedsRecalculation = True
                    End If
                Next
                'by the way, calculate the y-coordinates for the cross sections within the wall
                yMin = MyW.Y - SP_max / 2
                yMax = MyW.Y + SP_max / 2
            Catch ex As Exception
                yMin = MyW.Y - MyW.S / 2
                yMax = MyW.Y + MyW.S / 2
            End Try
        ElseIf SL.L3D_Type = 3 Then 'only the first cross sections   
            ' The two offsets are relative to MyW.Y and may be given in either order.
            yMin = MyW.Y + Min(SL.L3D_Ymin, SL.L3D_Yplus)
            yMax = MyW.Y + Max(SL.L3D_Yplus, SL.L3D_Ymin)
        Else
        End If

        y1 = Min(y1, yMin)
        y2 = Max(y2, yMax)
    End Sub
    ''' <summary>
    ''' This is the same widening rule as for point loads, using the wheel-side y coordinates of
    ''' every active vehicle axle.
    ''' </summary>
    Public Sub Find_Ylimits_VehicleLoads(ByRef MyN As Integer, ByRef MyW As MOD_WallTemplate.WallInstance, ByRef SP As List(Of MOD_Supports.Support), ByRef F1() As MOD_Surcharges.Vehicle, ByRef y1 As Double, ByRef y2 As Double, ByRef SL As SlopeSearch)
        Dim N, M, MyS As Integer
        Dim yMin, yMax, SP_max, SP_count As Double
        Dim NeedsRecalculation As Boolean = False
        'this procedure is applied, whenever there are vehicle loads, which are posssible to act on several headers of the supported anchor

        '****in case all cross sections shall be calculated 
        'first find the most upper and lower cross section


        'second, in case that the critical cross seciton was identified, but an very early stop of the calculation is desired (only the first cross section), already define
        If SL.L3D_Type = 0 Then
            yMin = MyW.Y - MyW.S / 2
            yMax = MyW.Y + MyW.S / 2
        ElseIf SL.L3D_Type = 1 Then 'only 1 cross section in the middle of the wall
            yMin = MyW.Y
            yMax = MyW.Y
            Try
                For N = 0 To F1.GetUpperBound(0)
                    If F1(N).IsActive(MyN) = True Then
                        ' The clamp is applied per vehicle after the IsActive test and does not
                        ' change MyN.
                        MyS = Min(MyN, F1(N).yA.GetUpperBound(2)) 'the dimension with header corner values stores the max value as stage
                        ' Both sides (index 0 and 1) of each axle extend the range.
                        For M = 0 To F1(N).AxleOffset.GetUpperBound(0)
                            yMin = Min(yMin, F1(N).yA(M, 0, MyS))
                            yMax = Max(yMax, F1(N).yA(M, 0, MyS))
                            yMin = Min(yMin, F1(N).yA(M, 1, MyS))
                            yMax = Max(yMax, F1(N).yA(M, 1, MyS))
                            NeedsRecalculation = True
                        Next
                    End If
                Next
                If NeedsRecalculation = False Then
                    yMin = MyW.Y - MyW.S / 2
                    yMax = MyW.Y + MyW.S / 2
                End If
            Catch ex As Exception
                yMin = MyW.Y - MyW.S / 2
                yMax = MyW.Y + MyW.S / 2
            End Try
        ElseIf SL.L3D_Type = 2 Then
            SP_max = MyW.S
            yMin = MyW.Y - MyW.S / 2
            yMax = MyW.Y + MyW.S / 2
            Try
                SP_count = SP.Count - 1
                If SP_count < 0 Then Throw New Exception 'There is no support array, wall is not limited by supports
                For N = 0 To SP_count

                    If SP(N).IsActive(MyN) = True Then
                        SP_max = Max(SP_max, SP(N).S)
                        NeedsRecalculation = True
                    End If
                Next
                'by the way, calculate the y-coordinates for the cross sections within the wall
                yMin = MyW.Y - SP_max / 2
                yMax = MyW.Y + SP_max / 2
            Catch ex As Exception
                yMin = MyW.Y - MyW.S / 2
                yMax = MyW.Y + MyW.S / 2
            End Try
        ElseIf SL.L3D_Type = 3 Then 'only the first cross sections
            yMin = MyW.Y + Min(SL.L3D_Ymin, SL.L3D_Yplus)
            yMax = MyW.Y + Max(SL.L3D_Yplus, SL.L3D_Ymin)
        Else
        End If

        y1 = Min(y1, yMin)
        y2 = Max(y2, yMax)
    End Sub
End Module
End Namespace
