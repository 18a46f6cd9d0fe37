' Builds and refines the polyline of a trial slip surface, held in the xs and ys arrays with the
' parallel narm array, all passed ByRef and changed in place. GenerateSimpleCircleSlip creates the
' first set of points on the lower arc of a circle between its two crossings with the ground
' polyline. The other functions then insert or remove vertices where wall faces, surface-line
' breakpoints, soil zones, stone columns, layer lines, water lines and RT walls fall along the
' slip. Each of them reads xs(0) and the last xs as the slip's x range, so the circle must be
' generated first. After each change, xs and ys are kept the same length and narm is resized to
' match.
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_DeepCalculator
Imports DEEPEX2014.MOD_SoilZone
Imports DEEPEX2014.MOD_StoneColumn
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MOD_3D_Project

Namespace DEEPEX2014
Partial Module MOD_SlopeStabl


    '--------------------------------------------------------------------
    Function GenerateSimpleCircleSlip(ByRef MyN As Integer, ByRef xs() As Double, ByRef ys() As Double, ByRef narm() As Double, ByRef S As SlopeSearch, ByVal Xc As Double, ByVal Yc As Double, ByVal R As Double, ByVal DR_Side As Integer, ByRef Xground() As Double, ByRef Zground() As Double, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep) As Boolean

        ' Collects candidate end points in xi/yi/Ai, with Ai holding the angle that
        ' Circle_InterLine reports. It then spaces points evenly in x along the lower half of the
        ' circle between the first two collected points. Results come back only through xs, ys and
        ' narm.
        Dim yi() As Double, xi() As Double, Ai() As Double, k2 As Integer
        Dim i As Integer, j As Integer, nu As Integer, nuT As Integer, ys1 As Double
        Dim b2 As Boolean = False, b1 As Boolean, Xleft As Double, Xrigh As Double, ncurves As Integer = -1, msg As String = " " & vbCr & vbLf
        Dim X2i() As Double, Y2i() As Double, A2i() As Double
        Dim Xa As Double, Xb As Double, Xi1 As Double, Pi As Double = Math.PI, Pi2 As Double = 2 * Math.PI

        'need to determine XL and XR end value for the slope surface
        Xleft = Xc - R
        Xrigh = Xc + R
        ' With DR_Side not positive, ground segments are scanned from left to right, so the first
        ' intersections found are the leftmost ones.
        If Not DR_Side > 0 Then
            ys1 = Y_SurfaceGeneral(MyN, Xleft, DS, P3)
            ' If the ground at the circle's leftmost x is above the centre, the arc leaves through
            ' the side of the circle. The horizontal extreme (Xc - R, Yc) becomes the first end,
            ' with angle PI.
            If ys1 > Yc Then
                ncurves = 0
                ReDim Preserve xi(ncurves)
                ReDim Preserve yi(ncurves)
                ReDim Preserve Ai(ncurves)
                xi(ncurves) = Xleft
                yi(ncurves) = Yc
                Ai(ncurves) = Math.PI
            End If
            For i = 0 To Xground.GetUpperBound(0) - 1
                b1 = Circle_InterLine(Xground(i), Zground(i), Xground(i + 1), Zground(i + 1), Xc, Yc, R, X2i, Y2i, A2i, False)
                If b1 Then
                    ' An intersection above the centre lies on the upper half of the circle, not
                    ' on the slip arc, so it is dropped. If none is left, the segment is ignored.
                    If Y2i(0) > Yc Then
                        Array_RemoveItem(Y2i, 0)
                        Array_RemoveItem(X2i, 0)
                        Array_RemoveItem(A2i, 0)
                        If X2i Is Nothing Then
                            b1 = False
                        End If
                    End If
                End If
                If b1 Then
                    nu = X2i.GetUpperBound(0)
                    ' k2 is the first free slot and ncurves the new last index. For example,
                    ' ncurves = 0 plus two intersections (nu = 1) gives k2 = 1 and ncurves = 2.
                    k2 = ncurves + 1
                    ncurves = ncurves + nu + 1
                    ReDim Preserve xi(ncurves)
                    ReDim Preserve yi(ncurves)
                    ReDim Preserve Ai(ncurves)
                    nuT = nu
                    For j = 0 To nuT
                        xi(k2 + j) = X2i(j)
                        yi(k2 + j) = Y2i(j)
                        Ai(k2 + j) = A2i(j)
                    Next j

                    ' Once indexes 0 and 1 are filled, the entry and exit are known and the scan
                    ' stops.
                    If ncurves = 1 Then GoTo 101
                End If
            Next i
            'test to see if the xa end point is valid
            ys1 = Y_SurfaceGeneral(MyN, Xrigh, DS, P3)
            ' This mirrors the left-side test: the right extreme (Xc + R, Yc) is added with angle
            ' 0 when the ground there is above the centre.
            If ys1 > Yc Then
                'xa inside circle
                ncurves = ncurves + 1
                'add xa to the end of the list
                ReDim Preserve xi(ncurves)
                ReDim Preserve yi(ncurves)
                ReDim Preserve Ai(ncurves)
                xi(ncurves) = Xrigh
                yi(ncurves) = Yc
                Ai(ncurves) = 0
            End If
101:
            ' If the circle meets neither the ground nor a side end, nothing is collected and the
            ' function leaves xs and ys untouched.
            If xi Is Nothing Then Return b2
            Xa = xi(0)
            Xb = xi(xi.GetUpperBound(0))

        End If
        If DR_Side > 0 Then
            ys1 = Y_SurfaceGeneral(MyN, Xleft, DS, P3)
            If ys1 > Yc Then
                ncurves = 0
                ReDim Preserve xi(ncurves)
                ReDim Preserve yi(ncurves)
                ReDim Preserve Ai(ncurves)
                xi(ncurves) = Xleft
                yi(ncurves) = Yc
                Ai(ncurves) = Math.PI
            End If
            ' For DR_Side > 0 the segments are scanned from right to left, so the right-hand
            ' crossing tends to be found first.
            For i = Xground.GetUpperBound(0) - 1 To 0 Step -1
                b1 = Circle_InterLine(Xground(i), Zground(i), Xground(i + 1), Zground(i + 1), Xc, Yc, R, X2i, Y2i, A2i, False)
                If b1 Then
                    If Y2i(0) > Yc Then
                        Array_RemoveItem(Y2i, 0)
                        Array_RemoveItem(X2i, 0)
                        Array_RemoveItem(A2i, 0)
                        If X2i Is Nothing Then
                            b1 = False
                        End If
                    End If
                End If
                If b1 Then
                    If xi Is Nothing Then
                    Else
                        nu = xi.GetUpperBound(0)
                        ' Adjacent segments share a vertex, so a circle through that vertex
                        ' reports the same point twice. The repeat is skipped.
                        If X2i(0) = xi(nu) And Y2i(0) = yi(nu) Then
                            Continue For
                        End If
                    End If
                    nu = X2i.GetUpperBound(0)
                    k2 = ncurves + 1
                    ncurves = ncurves + nu + 1
                    ReDim Preserve xi(ncurves)
                    ReDim Preserve yi(ncurves)
                    ReDim Preserve Ai(ncurves)
                    nuT = nu
                    For j = 0 To nuT
                        xi(k2 + j) = X2i(j)
                        yi(k2 + j) = Y2i(j)
                        Ai(k2 + j) = A2i(j)
                    Next j

                    If ncurves = 1 Then GoTo 102
                End If
            Next i
            'test to see if the xa end point is valid
            ys1 = Y_SurfaceGeneral(MyN, Xrigh, DS, P3)
            If ys1 > Yc Then
                'xa inside circle
                ncurves = ncurves + 1
                'add xa to the end of the list
                ReDim Preserve xi(ncurves)
                ReDim Preserve yi(ncurves)
                ReDim Preserve Ai(ncurves)
                xi(ncurves) = Xrigh
                yi(ncurves) = Yc
                Ai(ncurves) = 0
            End If
102:
            If xi Is Nothing Then Return b2
            Xa = xi(0)
            Xb = xi(xi.GetUpperBound(0))
        End If
        If DR_Side > 0 Then
            ' The reversed scan can collect the right point first. Swapping the first two entries
            ' makes the arc run in ascending x.
            If Xa > Xb Then
                SwapValues(Xa, Xb)
                SwapValues(yi(0), yi(1))
                SwapValues(xi(0), xi(1))
            End If
        End If
        ' This sets the number of intervals: span / DX, but at least 8 and at least S.nMIN.
        ' Example: Xa = 2, Xb = 12, DX = 0.5 gives 20; with nMIN = 30 it becomes 30, so the step
        ' is 10/30 ≈ 0.333.
        nu = ((Xb - Xa) / S.DX)
        nu = System.Math.Max(nu, 8)
        nu = System.Math.Max(nu, S.nMIN)
        Xi1 = ((Xb - Xa) / nu)
        ReDim xs(nu)
        ReDim ys(nu)
        xs(0) = Xa
        ' The slip uses the lower half of the circle: y = Yc - sqrt(R² - (x - Xc)²).
        ys(0) = -Math.Sqrt(R ^ 2 - (xs(0) - Xc) ^ 2) + Yc
        ' When the end sits at Xc ± R only within 0.001 rounding, the square root of a negative
        ' number gives NaN, so the y value is set to Yc.
        If Math.Abs(xs(0) - Xc) > R Then
            If Math.Round(Math.Abs((xs(0) - Xc)), 3) = Math.Round(R, 3) Then
                ys(0) = Yc
            End If
        End If


        For i = 1 To nu
            xs(i) = xs(i - 1) + Xi1
            ys(i) = -Math.Sqrt(R ^ 2 - (xs(i) - Xc) ^ 2) + Yc

        Next i
        If Math.Abs(xs(nu) - Xc) > R Then
            If Math.Round(Math.Abs((xs(nu) - Xc)), 3) = Math.Round(R, 3) Then
                ys(nu) = Yc
            End If
        End If

        nu = xs.GetUpperBound(0)
        ' The end points are replaced by the exact collected crossing points, so the arc starts
        ' and ends on the ground rather than at the rounded step positions.
        ys(0) = yi(0)
        ys(nu) = yi(1)
        xs(0) = xi(0)
        xs(nu) = xi(1)
        ReDim narm(nu)
        For i = 0 To nu
            narm(i) = 0
        Next

        ' b2 is not assigned anywhere after its declaration, so the result is False.
        Return b2
    End Function
    ''' <summary>
    ''' Makes the front face (X) and back face (X + W) of each wall within the slip's x range into
    ''' vertices. It then removes one vertex lying inside each such wall's span. It returns True if
    ''' any wall was in range.
    ''' </summary>
    Function InsertWall_PointsForWalls(ByRef xs() As Double, ByRef ys() As Double, ByRef narm() As Double, ByRef S As SlopeSearch, ByVal Xc As Double, ByVal Yc As Double, ByVal R As Double, ByVal DR_Side As Integer, ByRef DS As DesignSection, ByVal IsCircularB As Boolean, ByRef LeftWedgeExistsB As Boolean, ByRef RightWedgeExistsB As Boolean, ByRef XwedgeLB As Double, ByRef XwedgeRB As Double) As Boolean
        Dim i As Integer, msg As String = " " & vbCr & vbLf
        Dim ib As Integer, ib2 As Integer, ib3 As Integer, ibr As Integer
        Dim Xab As Double, Xbb As Double, xml As Double, xmr As Double
        Dim b As Boolean, ok As Boolean, ok3 As Boolean
        Dim Xla As Double, Xra As Double


        Xla = xs(0)
        ib = xs.GetUpperBound(0)
        Xra = xs(ib)
        Dim nw As Integer
        ' nw is used as the last wall index, so okwallin holds nw + 1 flags, one per staging wall.
        nw = DS.GetNumberOfWalls
        Dim okwallin(nw) As Boolean

        'flag walls that are inside x range
        Dim iw As Integer = 0
        For iw = 0 To nw
            ' Walls of type SlopeStability_Material are never flagged. Other walls count only when
            ' their whole width lies within xs(0)…xs(last).
            If Not DS.Staging(iw).MyWall.WallType = WallType.SlopeStability_Material Then
                If DS.Staging(iw).MyWall.X >= Xla And DS.Staging(iw).MyWall.X + DS.Staging(iw).MyWall.W <= Xra Then
                    okwallin(iw) = True
                End If
            End If
        Next

        'check every wall 
        'if wall is inside xrange then use x2 and x3

        For iw = 0 To nw
            If okwallin(iw) Then
                b = True
                ' Faces are rounded to 3 decimals so that existing vertices within that rounding
                ' count as the same point.
                Xab = Math.Round(DS.Staging(iw).MyWall.X, 3)
                Xbb = Math.Round(DS.Staging(iw).MyWall.X + DS.Staging(iw).MyWall.W, 3)
                'ok line is used to see if insert point is required ,if X2 or X3 already exist ; then ok = false 
                ok = True 'for x2
                ok3 = True 'for x3
                ib2 = -1
                ib3 = -1

                ' The scan starts at index 1, so a face equal to xs(0) is still inserted. A vertex
                ' matching the back face is snapped to its rounded value.
                For i = 1 To ib

                    'x2
                    If Math.Round(xs(i), 3) = Xab Then
                        ok = False
                    End If
                    If Math.Round(xs(i), 3) = Math.Round(Xbb, 3) Then
                        ok3 = False
                        xs(i) = Math.Round(Xbb, 3)
                    End If

                Next

                If ok Then ' ( ok means  add the insertpoint x2 into the array)
                    ' Array_InsertSequenceValue returns the index where Xab went in, and a
                    ' negative result means no insert. ys is grown and shifted with a placeholder
                    ' so it stays aligned with xs.
                    ib2 = Mod_Math.Array_InsertSequenceValue(xs, Xab)
                    If ib2 >= 0 Then
                        If ib2 > ys.GetUpperBound(0) Then
                            ReDim Preserve ys(ib2)
                        End If
                        If ib2 = 0 Then Array_InsertPoint(ys, 0, 0)
                        If ib2 > 0 And ib2 <= ys.GetUpperBound(0) Then Array_InsertPoint(ys, 0, ib2)
                        ' The circle value is NaN when the face is outside the circle, and it is
                        ' meaningless when R = 0. In those cases y is interpolated linearly
                        ' between the neighbouring vertices.
                        ys(ib2) = -Math.Sqrt(R ^ 2 - (xs(ib2) - Xc) ^ 2) + Yc
                        'this could be bedrock;trap na 
                        If Double.IsNaN(ys(ib2)) Or R = 0 Then
                            ys(ib2) = Find_VALinBetweenX(xs(ib2), xs(ib2 - 1), ys(ib2 - 1), xs(ib2 + 1), ys(ib2 + 1))
                        End If

                        'Is ib2 for a failure outside the wedge
                        If LeftWedgeExistsB Then
                            If Xab < XwedgeLB Then GoTo 8220
                        End If
                        If RightWedgeExistsB Then
                            If Xab > XwedgeRB Then GoTo 8220
                        End If

                    End If


                    ' For a circular slip inside the wedge limits, the arc value just computed is
                    ' kept.
                    If IsCircularB Then
                        GoTo 824
                    End If
8220:

                    If ib2 >= 1 Then
                        ' xml and xmr are the neighbours' distances from (Xc, 0). If they match to
                        ' 3 decimals, the computed y stays; otherwise y is interpolated linearly
                        ' between the neighbours.
                        xml = Math.Sqrt(((xs(ib2 - 1) - Xc) ^ 2) + ((ys(ib2 - 1)) ^ 2))
                        xmr = Math.Sqrt(((xs(ib2 + 1) - Xc) ^ 2) + ((ys(ib2 + 1)) ^ 2))
                        If Math.Round(xml, 3) = Math.Round(xmr, 3) Then
                            GoTo 824
                        End If
                        ys(ib2) = Find_VALinBetweenX(xs(ib2), xs(ib2 - 1), ys(ib2 - 1), xs(ib2 + 1), ys(ib2 + 1))
                    End If

                End If
824:
                ' The back face Xbb goes through the same steps as the front face, using labels
                ' 8222 and 8224.
                If ok3 Then ' ( ok3 means add insertpoint x3 in the array)
                    ib3 = Mod_Math.Array_InsertSequenceValue(xs, Xbb)
                    If ib3 >= 0 Then
                        If ib3 > ys.GetUpperBound(0) Then
                            ReDim Preserve ys(ib3)
                        End If
                        If ib3 = 0 Then Array_InsertPoint(ys, 0, 0)
                        If ib3 > 0 And ib3 <= ys.GetUpperBound(0) Then Array_InsertPoint(ys, 0, ib3)
                        ys(ib3) = -Math.Sqrt(R ^ 2 - (xs(ib3) - Xc) ^ 2) + Yc
                        If Double.IsNaN(ys(ib3)) Or R = 0 Then
                            ys(ib3) = Find_VALinBetweenX(xs(ib3), xs(ib3 - 1), ys(ib3 - 1), xs(ib3 + 1), ys(ib3 + 1))
                        End If

                        'Is ib3 for a failure outside the wedge
                        If LeftWedgeExistsB Then
                            If Xbb < XwedgeLB Then GoTo 8222
                        End If
                        If RightWedgeExistsB Then
                            If Xbb > XwedgeRB Then GoTo 8222
                        End If

                    End If

                    If IsCircularB Then
                        GoTo 8224
                    End If

8222:
                    If ib3 >= 1 Then
                        xml = Math.Sqrt(((xs(ib3 - 1) - Xc) ^ 2) + ((ys(ib3 - 1)) ^ 2))
                        xmr = Math.Sqrt(((xs(ib3 + 1) - Xc) ^ 2) + ((ys(ib3 + 1)) ^ 2))
                        If Math.Round(xml, 3) = Math.Round(xmr, 3) Then
                            GoTo 8224
                        End If
                        ys(ib3) = Find_VALinBetweenX(xs(ib3), xs(ib3 - 1), ys(ib3 - 1), xs(ib3 + 1), ys(ib3 + 1))
                    End If

8224:
                End If

            End If
        Next iw

        If nw >= 0 Then
            'Remove any points below the wall
            For iw = 0 To nw
                If okwallin(iw) Then


                    Xab = Math.Round(DS.Staging(iw).MyWall.X, 3)
                    Xbb = Math.Round(DS.Staging(iw).MyWall.X + DS.Staging(iw).MyWall.W, 3)

                    ' Because of Exit For, this loop removes only the highest-index vertex
                    ' strictly inside each wall. RemoveWall_PointsWithinWalls removes all of them.
                    For i = xs.GetUpperBound(0) To 0 Step -1
                        If Math.Round(xs(i), 3) > Xab And Math.Round(xs(i), 3) < Xbb Then
                            ibr = i
                            Array_RemoveItem(xs, ibr)
                            Array_RemoveItem(ys, ibr)
                            Exit For
                        End If
                    Next

                End If
            Next iw
        End If

        ' narm is resized to the new point count and reset to zero.
        ib = xs.GetUpperBound(0)
        ReDim Preserve narm(ib)
        For i = 0 To ib
            narm(i) = 0
        Next

        Return b
    End Function
    ''' <summary>
    ''' Removes every interior vertex lying strictly inside the span of each flagged wall; the same
    ''' in-range rule applies as for insertion. The first and last points are never removed. There
    ''' is no Return statement, so the result is the default False.
    ''' </summary>
    Function RemoveWall_PointsWithinWalls(ByRef xs() As Double, ByRef ys() As Double, ByRef narm() As Double, ByRef S As SlopeSearch, ByVal Xc As Double, ByVal Yc As Double, ByVal R As Double, ByVal DR_Side As Integer, ByRef DS As DesignSection, ByVal IsCircularB As Boolean, ByRef LeftWedgeExistsB As Boolean, ByRef RightWedgeExistsB As Boolean, ByRef XwedgeLB As Double, ByRef XwedgeRB As Double) As Boolean
        Dim msg As String = " " & vbCr & vbLf
        Dim Xla As Double, Xra As Double, nm As Integer
        Dim m As Integer, nw As Integer

        Xla = xs(0)
        nm = xs.GetUpperBound(0)
        Xra = xs(nm)
        nw = DS.GetNumberOfWalls
        Dim okwallin(nw) As Boolean

        'flag walls that are inside x range
        Dim iw As Integer = 0
        For iw = 0 To nw
            If Not DS.Staging(iw).MyWall.WallType = WallType.SlopeStability_Material Then
                If DS.Staging(iw).MyWall.X >= Xla And DS.Staging(iw).MyWall.X + DS.Staging(iw).MyWall.W <= Xra Then
                    okwallin(iw) = True
                End If
            End If
        Next


        For iw = 0 To nw
8990:
            nm = xs.GetUpperBound(0)
            If okwallin(iw) Then
                ' After each removal, GoTo 8990 recomputes nm and rescans the same wall. Example:
                ' wall X = 4, W = 2 and xs = 0, 3, 4.5, 5, 7 lose 5 and then 4.5, leaving 0, 3, 7.
                For m = nm - 1 To 1 Step -1
                    If xs(m) > DS.Staging(iw).MyWall.X And xs(m) < (DS.Staging(iw).MyWall.X + DS.Staging(iw).MyWall.W) Then
                        Array_RemoveItem(xs, m)
                        Array_RemoveItem(ys, m)
                        GoTo 8990
                    End If
                Next m
            End If
        Next iw
        nm = xs.GetUpperBound(0)
        ' narm only changes length here, and existing values are kept, not zeroed.
        ReDim Preserve narm(nm)


    End Function
    ''' <summary>
    ''' Inserts breakpoints from stage 0's left and right surface lines, plus stage 1's right
    ''' surface when DS.UseRightWall is set. Each surface's first and last vertices are skipped. MyN
    ''' is a Double here and is used as the stage index.
    ''' </summary>
    Function InsertSurface_Points(ByRef xs() As Double, ByRef ys() As Double, ByRef narm() As Double, ByRef S As SlopeSearch, ByVal Xc As Double, ByVal Yc As Double, ByVal R As Double, ByVal DR_Side As Integer, ByRef DS As DesignSection, ByVal IsCircularB As Boolean, ByRef LeftWedgeExistsB As Boolean, ByRef RightWedgeExistsB As Boolean, ByRef XwedgeLB As Double, ByRef XwedgeRB As Double, ByRef MyN As Double) As Boolean
        Dim msg As String = " " & vbCr & vbLf
        Dim Xla As Double, Xra As Double, ib As Integer
        'quay wall top of wall to back of wall

        Xla = xs(0)
        ib = xs.GetUpperBound(0)
        Xra = xs(ib)

        InsertSurface_PointsPT(xs, ys, narm, S, Xc, Yc, R, DR_Side, DS, IsCircularB, LeftWedgeExistsB, RightWedgeExistsB, XwedgeLB, XwedgeRB, DS.Staging(0).S(MyN).SurfaceL, False, False)
        InsertSurface_PointsPT(xs, ys, narm, S, Xc, Yc, R, DR_Side, DS, IsCircularB, LeftWedgeExistsB, RightWedgeExistsB, XwedgeLB, XwedgeRB, DS.Staging(0).S(MyN).SurfaceR, False, False)
        If DS.UseRightWall Then
            InsertSurface_PointsPT(xs, ys, narm, S, Xc, Yc, R, DR_Side, DS, IsCircularB, LeftWedgeExistsB, RightWedgeExistsB, XwedgeLB, XwedgeRB, DS.Staging(1).S(MyN).SurfaceR, False, False)
        End If
        ib = xs.GetUpperBound(0)
        ' narm is resized to match the final point count, without resetting its values.
        ReDim Preserve narm(ib)
    End Function

    ''' <summary>
    ''' Any runtime error jumps to label 19 and ends the function quietly, keeping the edits already
    ''' made. The result is the default False.
    ''' </summary>
    Function InsertSurface_PointsPT(ByRef xs() As Double, ByRef ys() As Double, ByRef narm() As Double, ByRef S As SlopeSearch, ByVal Xc As Double, ByVal Yc As Double, ByVal R As Double, ByVal DR_Side As Integer, ByRef DS As DesignSection, ByVal IsCircularB As Boolean, ByRef LeftWedgeExistsB As Boolean, ByRef RightWedgeExistsB As Boolean, ByRef XwedgeLB As Double, ByRef XwedgeRB As Double, ByRef PT() As Dpoint, ByRef Include1stB As Boolean, ByRef IncludeLastB As Boolean) As Boolean
        On Error GoTo 19
        Dim i As Integer, j As Integer, msg As String = " " & vbCr & vbLf
        Dim nn As Integer, mm As Integer
        Dim val2 As Double

        Dim Xla As Double, Xra As Double, Xlb As Double, Xrb As Double, yians As Double, ib As Integer
        Dim nXp As Integer, xxd As Double, dx As Double, Slop As Double
        'quay wall top of wall to back of wall

        Xla = xs(0)
        ib = xs.GetUpperBound(0)
        Xra = xs(ib)

        ' Xlb and Xrb bound where y may be recomputed on the circle. They narrow to the wedge
        ' limits when wedges exist.
        Xlb = Xla
        Xrb = Xra
        If LeftWedgeExistsB Then
            Xlb = XwedgeLB
        End If
        If RightWedgeExistsB Then
            Xrb = XwedgeRB
        End If
        mm = PT.GetUpperBound(0)
        nn = 0
        mm = mm
        'first point
        If Not Include1stB Then
            nn = 1
        End If
        If Not IncludeLastB Then
            mm = mm - 1
        End If

        For i = nn To mm
            ib = xs.GetUpperBound(0)
            ' Only vertices strictly inside the slip's current x range are used, so the slip's end
            ' points stay fixed.
            If PT(i).X > Xla And PT(i).X < Xra Then

                'top of Quaywall surface line
                nXp = -1
                For j = 1 To ib
                    ' A vertex already present in xs needs no new point.
                    If PT(i).X = xs(j) Then
                        Exit For
                    End If
                    If PT(i).X < xs(j) And PT(i).X > xs(j - 1) Then
                        dx = xs(j) - xs(j - 1)
                        val2 = xs(j)
                        yians = ys(j)
                        Slop = (ys(j) - ys(j - 1)) / (xs(j) - xs(j - 1))
                        If j >= 2 Then
                            ' A vertex in the first third of a segment moves the left vertex onto
                            ' it instead of adding one. Example: xs(j-1) = 3, xs(j) = 6, dx = 3; x
                            ' = 3.5 < 4 moves xs(j-1). When j = 1 this never applies, so xs(0)
                            ' stays put.
                            If PT(i).X < (xs(j - 1) + (dx / 3)) Then

                                nXp = j - 1
                                xxd = xs(j - 1)
                                xs(j - 1) = PT(i).X
                                ys(nXp) = ys(nXp) + ((Slop * (PT(i).X - xxd)))

                                GoTo 1
                            End If
                        End If

                        ' A vertex in the middle third is inserted as a new point, with y taken
                        ' along the segment slope. In the example above, x = 4.5 is inserted.
                        If (PT(i).X < (xs(j) - (dx / 3))) Then
                            Array_InsertPoint(xs, PT(i).X, j)
                            ' -101.1 is a placeholder that the next line overwrites.
                            Array_InsertPoint(ys, -101.1, j)
                            nXp = j
                            ys(nXp) = ys(j - 1) + ((Slop * (PT(i).X - xs(j - 1))))
                        Else
                            ' move the existing point onto PT(i).x instead of inserting a new one
                            If j < ib Then
                                nXp = j
                                xxd = xs(j)
                                xs(j) = PT(i).X
                                ys(nXp) = ys(nXp) + ((Slop * (PT(i).X - xxd)))

                            Else
                                If j = ib Then
                                    If PT(i).X < (xs(j)) Then
                                        Array_InsertPoint(xs, PT(i).X, j)
                                        Array_InsertPoint(ys, -101.1, j)
                                        nXp = j
                                        ys(nXp) = ys(j - 1) + ((Slop * (PT(i).X - xs(j - 1))))
                                    End If
                                End If
                            End If
                        End If

1:
                        ' For a circular slip within Xlb…Xrb, the moved or inserted vertex is put
                        ' back onto the lower arc of the circle.
                        If IsCircularB Then
                            If xs(nXp) > Xlb And xs(nXp) < Xrb Then
                                ys(nXp) = Yc - (Math.Sqrt(R ^ 2 - (Xc - xs(nXp)) ^ 2))
                            End If
                        End If
                        Exit For
                    End If
                Next
            End If
        Next
19:
    End Function

    ''' <summary>
    ''' Runs each insertion in turn on the same arrays, so later steps see points added by earlier
    ''' ones. It returns True if any step reports True.
    ''' </summary>
    Function InsertPointsForSoilZonesCustomLinesEtc(ByRef xs() As Double, ByRef ys() As Double, ByRef narm() As Double, ByRef DS As DesignSection, ByRef MyN As Integer, ByVal useCustomLineMode As Boolean, ByRef MyB As Boring) As Boolean


        Dim b As Boolean

        If DS.SoilZones.Count > 0 Then

            Dim OK1 As Boolean = InsertPointsForSoilZones(xs, ys, narm, DS.SoilZones, MyN)
            If OK1 Then b = True
        End If
        If DS.StoneColumns.Count > 0 Then

            Dim OK1 As Boolean = InsertPointsForStoneColumns(xs, ys, narm, DS.StoneColumns, MyN)
            If OK1 Then b = True
        End If
        ' Layer boundaries come from either custom soil lines or the boring, never both.
        If useCustomLineMode Then
            Dim OK2 As Boolean = InsertPointsForCustomSoilLines(xs, ys, narm, DS.LayerLines, MyN)
            If OK2 Then b = True

        Else
            Dim OK3 As Boolean = InsertPointsForBoring(xs, ys, narm, MyB, DS.ProjectInfo)
            If OK3 Then b = True

        End If
        'insert the water line as it may extend below the surface but above a layer 
        If DS.Staging(0).S(MyN).Water.UseCustomSurface Then
            Dim OK4 As Boolean = InsertPointsForSurfaceLineWater(xs, ys, narm, DS.Staging(0).S(MyN).Water.CustomSurface)
            If OK4 Then b = True
        End If
        ' Points for an RT wall are added only when that stage's base wall is active at MyN and
        ' the wall uses an RT wall.
        Dim Ibt As Integer = DS.GetNumberOfWalls
        For i As Integer = 0 To Ibt
            If DS.Staging(i).S(MyN).BaseWallIsActive Then
                If DS.Staging(i).MyWall.UseRT_Wall Then
                    Dim OK5 As Boolean = InsertPointForRTwal(xs, ys, DS.Staging(i).RT_Wal, narm)
                    If OK5 Then b = True
                End If
            End If
        Next

        Return b
    End Function

    ''' <summary>
    ''' Adds edge points for each soil zone active at stage MyN. narm is then resized and zeroed,
    ''' and the result is True if any zone reported True.
    ''' </summary>
    Function InsertPointsForSoilZones(ByRef xs() As Double, ByRef ys() As Double, ByRef narm() As Double, ByRef sl As List(Of SoilZone), ByRef MyN As Integer) As Boolean
        Dim i As Integer, ok As Boolean, k As Integer

        For Each s As SoilZone In sl
            If s.GetActiveState(MyN) Then
                Dim ok2 As Boolean = InsertPointsForSoilZone(xs, ys, s)
                If ok2 Then
                    ok = True
                End If
            End If
        Next s
        k = xs.GetUpperBound(0)
        ReDim Preserve narm(k)
        For i = 0 To k
            narm(i) = 0
        Next
        Return ok
    End Function
    ''' <summary>
    ''' Feeds every polygon edge of the zone to InsertPointsForLine. It returns True if any edge
    ''' call does.
    ''' </summary>
    Function InsertPointsForSoilZone(ByRef xs() As Double, ByRef ys() As Double, ByRef s As SoilZone) As Boolean
        Dim i As Integer, nk As Integer, b As Boolean


        ' With fewer than two points there is no edge, so xs and ys are left unchanged.
        If Not s.PT.Count > 1 Then
            Return False
        End If
        nk = s.PT.Count - 1 'last point
        For i = 0 To nk - 1
            Dim b1 As Boolean = InsertPointsForLine(xs, ys, s.PT(i), s.PT(i + 1), Nothing)
            If b1 Then b = True
        Next
        ' The closing edge is added only when the zone's outline is left open. A closed outline
        ' would otherwise add a zero-length edge.
        If (s.PT(0).X <> s.PT(nk).X) Or (s.PT(0).Y <> s.PT(nk).Y) Then
            Dim b1 As Boolean = InsertPointsForLine(xs, ys, s.PT(0), s.PT(nk), Nothing)
            If b1 Then b = True
        End If


        Return b
    End Function
    ''' <summary>
    ''' Uses the same steps as soil zones, but for each stone column's own zone, active at stage
    ''' MyN.
    ''' </summary>
    Function InsertPointsForStoneColumns(ByRef xs() As Double, ByRef ys() As Double, ByRef narm() As Double, ByRef sl As List(Of StoneColumn), ByRef MyN As Integer) As Boolean
        Dim i As Integer, ok As Boolean, k As Integer

        For Each s As StoneColumn In sl
            If s.MyZone.GetActiveState(MyN) Then
                Dim ok2 As Boolean = InsertPointsForSoilZone(xs, ys, s.MyZone)
                If ok2 Then
                    ok = True
                End If
            End If
        Next s
        k = xs.GetUpperBound(0)
        ReDim Preserve narm(k)
        For i = 0 To k
            narm(i) = 0
        Next

        Return ok
    End Function

End Module
End Namespace
