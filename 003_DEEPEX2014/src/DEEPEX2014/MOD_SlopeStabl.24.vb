' Works out the vertical surcharge load (Qy) that strip surcharges, footings and point loads put
' on the slices of a sliding surface. Qy_StripLoad returns one strip's load on one slice band and
' leaves adding it to the caller. Qy_footings and Qy_PointLoad add their share straight into each
' slice's QsurY. All three use each slice's Xs1/Xs2/Zs1/Zs2 geometry and the ground line from
' MOD_DeepCalculator.Y_SurfaceGeneral, and each scales the load by a load factor. Qy_footings and
' Qy_PointLoad also spread their load over a y range by dividing by its width.
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_Footings

Namespace DEEPEX2014
Partial Module MOD_SlopeStabl
    Partial Public Class SlidingSurface

#Region "Y_BL Components"
        ''' <summary>
        ''' Returns the load of one strip surcharge on the slice band from xs1 to xs2, times LF. The
        ''' strip is either laid along the ground surface or set as a segment inside the soil. In
        ''' the ground-surface case the clipped end intensities are also written back to the caller
        ''' through q1Z and q2Z.
        ''' </summary>
        Public Function Qy_StripLoad(ByRef MyN As Integer, ByRef SUR As MOD_StripSurcharges.Surcharge, ByRef xs1 As Double, ByRef ys1 As Double, ByRef xs2 As Double, ByRef ys2 As Double, ByRef yt1 As Double, ByRef yt2 As Double, ByRef DS As DesignSection, ByRef q1Z As Double, ByRef q2Z As Double, ByRef LF As Double, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double
            ' The result is set before any exit because every path ends at ExitSub, which
            ' multiplies by LF, so an inactive or non-overlapping strip gives 0.
            Qy_StripLoad = 0
            '/////////////////////defining surcharges' data/////////////////////

            If SUR.IsActive(MyN) = False Then GoTo ExitSub
            Dim b, m1, m2, dQz, dx, dL, MyX1, MyX2, MyZ1, mydy, MyN1, MyN2, Z_Down1, Z_Down2, Z_Up1, Z_Up2, Q1_Up, Q2_Up, AREA As Double
            Dim IsFoundOne As Boolean, Q_Line_UP(), XX(), Q_Line_Down(), ZZ() As Double
            Dim n_data, myresult As Integer
            Dim MyRatio, Q1z_Horizontal, Q2z_Horizontal As Double
            ' MyRatio starts at -1, so the first clip point found goes to index 0 and the second
            ' to index 1.
            MyRatio = -1
            ' Two-element arrays hold the at most two points where the strip enters and leaves the
            ' slice.
            ReDim Q_Line_UP(0 To 1)
            ReDim XX(0 To 1)
            ReDim Q_Line_Down(0 To 1)
            ReDim ZZ(0 To 1)
            If SUR.IsSurface = True Then
                ' Both ends are on the same side of the band, so the strip cannot overlap the
                ' slice.
                If SUR.x(0) < xs1 And SUR.x(1) < xs1 Then GoTo ExitSub
                If SUR.x(0) > xs2 And SUR.x(1) > xs2 Then GoTo ExitSub
                ' dQz is the change of intensity per unit x, used to interpolate Qz at any clipped
                ' x.
                dQz = (SUR.Qz(1, MyN) - SUR.Qz(0, MyN)) / (SUR.x(1) - SUR.x(0))
                dx = (SUR.z(1, MyN) - SUR.z(0, MyN)) / (SUR.x(1) - SUR.x(0))
                If SUR.x(0) < SUR.x(1) Then
                    ' The strip spans the whole band. Example: x 0..10 with Qz 10..20 and a band
                    ' of 2..4 gives dQz=1, q1Z=12 and q2Z=14.
                    If SUR.x(0) < xs1 And SUR.x(1) > xs2 Then 'slice width is completely within x1 and x2
                        MyX1 = xs1
                        q1Z = SUR.Qz(0, MyN) + dQz * (xs1 - SUR.x(0))
                        MyX2 = xs2
                        q2Z = SUR.Qz(0, MyN) + dQz * (MyX2 - SUR.x(0))
                        GoTo SLLine
                    End If
                Else
                    ' Same spanning test for a strip whose ends are stored right to left.
                    If SUR.x(1) < xs1 And SUR.x(0) > xs2 Then 'slice width is completely within x1 and x2
                        MyX1 = xs1
                        q1Z = SUR.Qz(0, MyN) + dQz * (xs1 - SUR.x(0))
                        MyX2 = xs2
                        q2Z = SUR.Qz(0, MyN) + dQz * (MyX2 - SUR.x(0))
                        GoTo SLLine
                    End If
                End If
                ' End 0 lies in the band, so it keeps its own intensity, and only end 1 may need
                ' clipping to xs2 or xs1.
                If SUR.x(0) >= xs1 And SUR.x(0) <= xs2 Then
                    MyX1 = SUR.x(0)
                    q1Z = SUR.Qz(0, MyN)
                    If SUR.x(1) >= xs1 And SUR.x(1) <= xs2 Then
                        MyX2 = SUR.x(1)
                        q2Z = SUR.Qz(1, MyN)
                        GoTo SLLine
                    End If
                    If SUR.x(1) > xs2 Then
                        MyX2 = xs2
                        q2Z = q1Z + dQz * (MyX2 - MyX1)
                        GoTo SLLine
                    End If
                    ' End 1 is left of the band, so the strip is cut at xs1 and MyX2 ends up below
                    ' MyX1. dL squares the differences, so the order does not matter.
                    If SUR.x(1) < xs1 Then
                        MyX2 = xs1
                        q2Z = q1Z + dQz * (MyX2 - MyX1)
                        GoTo SLLine
                    End If
                End If
                ' End 1 lies in the band and end 0 is outside, so end 0 is clipped instead.
                If SUR.x(1) >= xs1 And SUR.x(1) <= xs2 Then
                    MyX2 = SUR.x(1)
                    q2Z = SUR.Qz(1, MyN)
                    If SUR.x(0) > xs2 Then
                        MyX1 = xs2
                        q1Z = q2Z + dQz * (MyX1 - MyX2)
                        GoTo SLLine
                    End If
                    If SUR.x(0) < xs1 Then
                        MyX1 = xs1
                        q1Z = q2Z + dQz * (MyX1 - MyX2)
                        GoTo SLLine
                    End If
                End If
                GoTo ExitSub
SLLine:
                ' Ground elevations at the clipped ends make dL the inclined surface length. Flat
                ' ground with the 12/14 example gives dL=2 and a load of 26 before LF.
                MyZ1 = MOD_DeepCalculator.Y_SurfaceGeneral(MyN, MyX1, DS, P3)
                mydy = MOD_DeepCalculator.Y_SurfaceGeneral(MyN, MyX2, DS, P3)
                dL = Math.Sqrt((MyX1 - MyX2) ^ 2 + (MyZ1 - mydy) ^ 2)
                Qy_StripLoad = (q1Z + q2Z) * dL / 2
            Else
                If SUR.IsSurface = False Then
                    ' m1 and m2 are the slopes of the slice's top and bottom edges across its
                    ' width, so the band limits can be found at any x.
                    m1 = (yt2 - yt1) / (xs2 - xs1) 'top line of the surcharge
                    m2 = (ys2 - ys1) / (xs2 - xs1) 'bottom line of the surcharge
                    ' Vertical strip: intensity varies with z, so dQz is taken per unit z.
                    If SUR.x(0) = SUR.x(1) Then
                        'only one Qz is given for both end of the surcharge
                        dQz = (SUR.Qz(1, MyN) - SUR.Qz(0, MyN)) / (SUR.z(1, MyN) - SUR.z(0, MyN))
                        ' _____
                        ' \   /
                        ' \  /
                        ' \ /

                        If xs1 <= SUR.x(0) And SUR.x(0) <= xs2 Then 'Case A
                            ' Top and bottom of the slice at the strip's x.
                            Z_Up1 = yt1 + m1 * (SUR.x(0) - xs1)
                            Z_Down1 = ys1 + m2 * (SUR.x(0) - xs1)
                            ' Both ends above the top, or both below the bottom, means nothing of
                            ' the strip is inside the slice.
                            If SUR.z(0, MyN) >= Z_Up1 And SUR.z(1, MyN) >= Z_Up1 Then Qy_StripLoad = 0 : GoTo ExitSub 'because the surcharge is not active
                            If SUR.z(0, MyN) <= Z_Down1 And SUR.z(1, MyN) <= Z_Down1 Then Qy_StripLoad = 0 : GoTo ExitSub
                            If Z_Down1 <= SUR.z(0, MyN) And SUR.z(0, MyN) <= Z_Up1 Then
                                If Z_Down1 <= SUR.z(1, MyN) And SUR.z(1, MyN) <= Z_Up1 Then
                                    ' The whole strip is inside, so the load is a trapezoid over
                                    ' its vertical extent. Example: z 2..5 with Qz 10..20 gives
                                    ' 3*30/2=45.
                                    AREA = Math.Abs(SUR.z(0, MyN) - SUR.z(1, MyN)) * (SUR.Qz(0, MyN) + SUR.Qz(1, MyN)) / 2
                                    Qy_StripLoad = AREA
                                    GoTo ExitSub
                                Else
                                    'this part is above the area;y2>Z_UP2
                                    If SUR.z(1, MyN) > Z_Up1 Then
                                        ' End 1 is above the top, so the strip is cut at Z_Up1 and
                                        ' the intensity there is interpolated from end 0.
                                        q2Z = dQz * (Z_Up1 - SUR.z(0, MyN)) + SUR.Qz(0, MyN)
                                        AREA = (SUR.Qz(0, MyN) + q2Z) * Math.Abs(Z_Up1 - SUR.z(0, MyN)) / 2
                                        Qy_StripLoad = AREA
                                        GoTo ExitSub
                                    Else
                                        If SUR.z(1, MyN) < Z_Down1 Then
                                            q2Z = dQz * (Z_Down1 - SUR.z(0, MyN)) + SUR.Qz(0, MyN)
                                            AREA = (SUR.Qz(0, MyN) + q2Z) * Math.Abs(Z_Down1 - SUR.z(0, MyN)) / 2
                                            Qy_StripLoad = AREA
                                            GoTo ExitSub
                                        End If
                                    End If
                                End If
                            Else
                                ' End 0 lies outside the slice band, so the strip is cut where it
                                ' crosses the top or bottom; end 1 is clipped the same way if it
                                ' also lies outside.
                                MyZ1 = Math.Max(Z_Down1, Math.Min(Z_Up1, SUR.z(1, MyN)))
                                ' Intensity at end 1, or at the edge where end 1 was clamped.
                                q2Z = dQz * (MyZ1 - SUR.z(0, MyN)) + SUR.Qz(0, MyN)
                                If SUR.z(0, MyN) > Z_Up1 Then
                                    q1Z = dQz * (Z_Up1 - SUR.z(0, MyN)) + SUR.Qz(0, MyN)
                                    AREA = (q1Z + q2Z) * Math.Abs(Z_Up1 - MyZ1) / 2
                                    Qy_StripLoad = AREA
                                    GoTo ExitSub
                                Else
                                    If SUR.z(0, MyN) < Z_Down1 Then
                                        q1Z = dQz * (Z_Down1 - SUR.z(0, MyN)) + SUR.Qz(0, MyN)
                                        AREA = (q1Z + q2Z) * Math.Abs(Z_Down1 - MyZ1) / 2
                                        Qy_StripLoad = AREA
                                        GoTo ExitSub
                                    End If
                                End If
                            End If
                            ' A vertical strip inside the slice's x range is fully handled above.
                            GoTo ExitSub
                        End If
                    End If

                    ' Inclined strip: intensity is interpolated per unit x from end 0.
                    dQz = (SUR.Qz(1, MyN) - SUR.Qz(0, MyN)) / (SUR.x(1) - SUR.x(0))
                    dx = (SUR.z(1, MyN) - SUR.z(0, MyN)) / (SUR.x(1) - SUR.x(0))

                    '/////////////////Border lines for surcharge's strip////////////////
                    ' ___-1_____0___2____1__
                    ' \      /     /     /
                    '  \    /    /     /
                    '   \  /   /     /
                    '    \/  /     /
                    ' 3   / 4  /     /
                    '    /    \ /     /
                    '   /     / \   /
                    '  /     /  5 \ /
                    ' _/________\___\/__
                    '
                    'At first the border lines of the surcharge area is defined
                    '(0)...(2)top line of surcharge
                    '(1)...(3 left vertical line
                    '(2)...(1 right vertical line
                    '(3)...(0) bottom line of surcharge


                    'At first the borders line of the surcharge is defined
                    Z_Up1 = yt1 + m1 * (SUR.x(0) - xs1)
                    ' Band limits at end 0 decide whether that end is itself a clip point.
                    Z_Down1 = ys1 + m2 * (SUR.x(0) - xs1)
                    'Find out the bottom line of the surcharge and it's intersection with X1&Ys1 the first one of the surcharge and XS2,YS2 the second end of the surcharge
                    'define (0) intersection
                    If xs1 <= SUR.x(0) And SUR.x(0) <= xs2 Then
                        If SUR.z(0, MyN) <= Z_Up1 And SUR.z(0, MyN) >= Z_Down1 Then
                            MyRatio += 1
                            XX(MyRatio) = SUR.x(0)
                            ZZ(MyRatio) = SUR.z(0, MyN)
                            ' Two points are enough to define the part of the strip inside the
                            ' slice, so the search stops there.
                            If MyRatio = 1 Then GoTo one
                        End If
                    End If

                    'define surcharge(1) intersection
                    Z_Up1 = yt1 + m1 * (SUR.x(1) - xs1)
                    ' Band limits must be recomputed at x(1), because Z_Up1 and Z_Down1 still hold
                    ' the values at x(0).
                    Z_Down1 = ys1 + m2 * (SUR.x(1) - xs1)
                    If xs1 <= SUR.x(1) And SUR.x(1) <= xs2 Then
                        If SUR.z(1, MyN) <= Z_Up1 And SUR.z(1, MyN) >= Z_Down1 Then
                            MyRatio += 1
                            XX(MyRatio) = SUR.x(1)
                            ZZ(MyRatio) = SUR.z(1, MyN)
                            If MyRatio = 1 Then GoTo one
                        End If
                    End If

                    'find out intesection with the surcharge and the left side line of the strip
                    IsFoundOne = Mod_Math.LineSegmentsIntesect(xs1, ys1, xs1, yt1, SUR.x(0), SUR.z(0, MyN), SUR.x(1), SUR.z(1, MyN), Z_Up1, Z_Down1)
                    If IsFoundOne = True Then
                        MyRatio += 1
                        XX(MyRatio) = Z_Up1
                        ZZ(MyRatio) = Z_Down1
                        If MyRatio = 1 Then GoTo one
                    End If

                    'find intersection with the right line of the strip and the surcharge
                    IsFoundOne = Mod_Math.LineSegmentsIntesect(xs2, ys2, xs2, yt2, SUR.x(0), SUR.z(0, MyN), SUR.x(1), SUR.z(1, MyN), Z_Up1, Z_Down1)
                    If IsFoundOne = True Then
                        MyRatio += 1
                        XX(MyRatio) = Z_Up1
                        ZZ(MyRatio) = Z_Down1
                        If MyRatio = 1 Then GoTo one
                    End If

                    ' Crossing with the slice's top edge.
                    IsFoundOne = Mod_Math.LineSegmentsIntesect(xs1, yt1, xs2, yt2, SUR.x(0), SUR.z(0, MyN), SUR.x(1), SUR.z(1, MyN), Z_Up1, Z_Down1)
                    If IsFoundOne = True Then
                        MyRatio += 1
                        XX(MyRatio) = Z_Up1
                        ZZ(MyRatio) = Z_Down1
                        If MyRatio = 1 Then GoTo one
                    End If

                    ' Both ends of this segment are the same point (xs2, yt2).
                    IsFoundOne = Mod_Math.LineSegmentsIntesect(xs2, yt2, xs2, yt2, SUR.x(0), SUR.z(0, MyN), SUR.x(1), SUR.z(1, MyN), Z_Up1, Z_Down1)
                    If IsFoundOne = True Then
                        MyRatio += 1
                        XX(MyRatio) = Z_Up1
                        ZZ(MyRatio) = Z_Down1
                        If MyRatio = 1 Then GoTo one
                    End If

                    'find out intesection with the surcharge and the bottom line of the strip
                    IsFoundOne = Mod_Math.LineSegmentsIntesect(xs1, ys1, xs2, ys2, SUR.x(0), SUR.z(0, MyN), SUR.x(1), SUR.z(1, MyN), Z_Up1, Z_Down1)
                    If IsFoundOne = True Then
                        MyRatio += 1
                        XX(MyRatio) = Z_Up1
                        ZZ(MyRatio) = Z_Down1
                        If MyRatio = 1 Then GoTo one
                    End If
                    ' Fewer than two points were found, so the strip is treated as not loading the
                    ' slice.
                    Qy_StripLoad = 0
                    GoTo ExitSub
one:
                    If MyRatio = 1 Then
                        ' Intensities at the two points are interpolated along x from end 0.
                        Q_Line_UP(0) = SUR.Qz(0, MyN) + dQz * (XX(0) - SUR.x(0))
                        Q_Line_UP(1) = SUR.Qz(0, MyN) + dQz * (XX(1) - SUR.x(0))
                        ' Z_Up1 is reused as the distance between the two points. Example: points
                        ' (1,0) and (3,0) with Qz 12 and 16 give 2*28/2=28.
                        Z_Up1 = Math.Sqrt((XX(1) - XX(0)) ^ 2 + (ZZ(1) - ZZ(0)) ^ 2)
                        Qy_StripLoad = Z_Up1 * (Q_Line_UP(0) + Q_Line_UP(1)) / 2
                    End If
                End If
            End If

ExitSub:
            ' LF is applied once, on every exit path.
            Qy_StripLoad = Qy_StripLoad * LF
        End Function

        ''' <summary>
        ''' Adds each footing's vertical load to every slice's QsurY. Each footing's share per slice
        ''' is scaled by a factor from LoadFactorSlope_Footing. Totals can optionally be turned into
        ''' a load per unit length over y1..y2.
        ''' </summary>
        Public Sub Qy_footings(ByRef MyN As Integer, ByRef S As SlidingSurface, ByRef DS As DesignSection, ByRef F1 As List(Of Footing), ByRef y1 As Double, ByRef y2 As Double, ByVal ModifyToLinear As Boolean, ByRef DRSide As Integer, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef SoilCase1 As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef UseSoilCode As Boolean, ByRef SLP As SlopePoint, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            'if ModifyToLinear is active it will devide qy over y2-y1
            If F1.Count = 0 Then Exit Sub
            Dim SliceNum, FootingNum, m, mb As Integer
            Dim SliceArea As Double = 1
            ' QyArray gets one zero-started accumulator per slice, index 0 to m.
            m = S.Slices.GetUpperBound(0)
            mb = F1.Count - 1
            Dim Message As String
            Dim QyArray(m) As Double
            'At first calculate qy fro each slice
            For FootingNum = 0 To mb
                Message = ""
                ' One factor per footing, computed with the slope point SLP. Message is reset
                ' before each call so every footing starts with empty text.
                SliceArea = LoadFactorSlope_Footing(MyN, F1(FootingNum), FootingNum, DS, UseSoilCode, tempUserCode, SoilCase1, Message, DRSide, UseStandardFactorB, StandardFactor, SLP.X, SLP.Y)
                For SliceNum = 0 To m
                    Try
                        ' Sums factor times the footing's load within this slice over all
                        ' footings. If the call throws, this footing adds nothing to this slice
                        ' and the loop goes on.
                        QyArray(SliceNum) = QyArray(SliceNum) + SliceArea * P_FootingWithinSlice(F1(FootingNum), MyN, y1, y2, S.Slices(SliceNum).Xs1, S.Slices(SliceNum).Xs2, DS, S.Slices(SliceNum).Zs1, S.Slices(SliceNum).Zs2, P3)
                    Catch ex As Exception
                    End Try
                Next

            Next

            'Then modify if ModifyToLinear =on

            If ModifyToLinear = True Then
                For SliceNum = 0 To m
                    ' Turns the total into a load per unit length in y. Example: 120 over y 2..6
                    ' gives 30.
                    QyArray(SliceNum) = QyArray(SliceNum) / Math.Abs(y2 - y1)
                Next
            End If

            'final modify qy for slices
            For SliceNum = 0 To m
                ' The result is added to QsurY rather than assigned, so loads already added by
                ' other surcharge routines are kept.
                S.Slices(SliceNum).QsurY += QyArray(SliceNum)
            Next
        End Sub

        ''' <summary>
        ''' Adds one point load's vertical force to the single slice whose column contains it. The
        ''' force is spread over the y range yMin..Ymax.
        ''' </summary>
        Public Sub Qy_PointLoad(ByRef MyN1 As Integer, ByRef L As MOD_Surcharges.PointLoad, ByRef S As SlidingSurface, ByRef DS As DesignSection, ByRef LF As Double, ByRef yMin As Double, ByRef Ymax As Double, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            '_____
            ' \  /
            '  \/
            Dim Num, m, k As Integer
            ' The index is clamped to the last entry of IsActive, so larger MyN1 values use the
            ' last stored state, Z and Pz.
            m = Math.Min(MyN1, L.IsActive.GetUpperBound(0))
            If Not L.IsActive(m) Then Exit Sub
            ' A load outside the inclusive y range adds nothing.
            If L.Y < yMin Or L.Y > Ymax Then Exit Sub 'the point load is outside of the range so exit the subroutine
            k = S.Slices.GetUpperBound(0)
            Dim z1, z2 As Double
            For Num = 0 To k
                ' Slices are tested as half-open intervals, so a load exactly on a shared edge
                ' goes to the right-hand slice.
                If L.X >= S.Slices(Num).Xs1 And L.X < S.Slices(Num).Xs2 Then
                    z1 = MOD_DeepCalculator.Y_SurfaceGeneral(MyN1, L.X, DS, P3)
                    ' Slice base elevation at L.X is linearly interpolated between Zs1 and Zs2
                    ' over the slice width DX.
                    z2 = (S.Slices(Num).Zs2 - S.Slices(Num).Zs1) / S.Slices(Num).DX * (L.X - S.Slices(Num).Xs1) + S.Slices(Num).Zs1
                    'the slice is square or trapizoidal or triangle!
                    If z1 >= L.Z(m) And L.Z(m) >= z2 Then
                        ' The load counts only if its elevation lies between the slice base and
                        ' the ground. Example: Pz=100, LF=1.5 and y 0..5 add 30.
                        S.Slices(Num).QsurY += L.Pz(m) * LF / Math.Abs(Ymax - yMin)
                        ' Stops after the first matching slice, so the load is never counted
                        ' twice.
                        Exit For
                    End If
                End If
            Next
        End Sub
#End Region

    End Class

End Module
End Namespace
