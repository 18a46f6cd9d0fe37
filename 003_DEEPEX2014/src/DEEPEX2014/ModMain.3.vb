Namespace DEEPEX2014
Partial Module ModMain
    ''' <summary>
    ''' Cuts both ground profiles of one stage (SurfaceL, then SurfaceR) down to the cut polyline
    ''' Xcut/Ycut. Ycut must have at least as many entries as Xcut. The surface tests expect each
    ''' profile ordered by increasing X. The steps run in a fixed order: insert crossings, remove
    ''' near-duplicates, insert cut vertices that lie below ground, then lower points. Inserting
    ''' before lowering makes the lowered profile follow every kink of the cut line.
    ''' </summary>
    Sub PerformExcavation(ByVal MyN As Integer, ByRef MyST As Stage, ByRef MyW As WallInstance, ByRef Xcut() As Double, ByVal Ycut() As Double)
        Dim X, Y As Double
        Dim i, j, k As Integer
        Dim upi As Integer = Xcut.GetUpperBound(0)
        Dim np As Integer
        Dim Xi, Yi, Xj, Yj, Xk, Yk, Xm, Ym, XN, YN As Double
        Dim Xt(upi) As Double
        Dim Ycut2 As Double
        Dim leftside As Boolean = False

        'SURFACE LEFT FIRST ONLY THE WALL SECTION SURFACE
        'Vertical and near-vertical segments are first

        For i = 0 To upi - 1            'recreate surface beneath excavation depth
            Xi = Xcut(i)
            Yi = Ycut(i)
            Xj = Xcut(i + 1)
            Yj = Ycut(i + 1)
            ' Endpoints are swapped so that Xi <= Xj, which the range test during lowering relies
            ' on. The Y values swap with them.
            If Xi > Xj Then
                Xj = Xi
                Yj = Yi
                Xi = Xcut(i + 1)
                Yi = Ycut(i + 1)
            End If
            ' np is read again for each cut segment because earlier inserts grew the array.
            np = MyST.SurfaceL.GetUpperBound(0)

            'Performing excavation only if the line Xcut contains at least one segment, not a single point.
            If Xi = Xj Then
            Else
                For j = 0 To np - 1         'surface line segments beneath the wall
                    Xk = MyST.SurfaceL(j).X            'in-situ line segments
                    Yk = MyST.SurfaceL(j).Y
                    Xm = MyST.SurfaceL(j + 1).X
                    Ym = MyST.SurfaceL(j + 1).Y
                    'Check crossing of the model surface segments and applied cutting segments
                    leftside = LineSegmentsIntesect(Xk, Yk, Xm, Ym, Xi, Yi, Xj, Yj, X, Y)
                    If leftside = True Then
                        ' A crossing at either end of the cut segment is not inserted. Ends are
                        ' compared at 3 decimals, so 2.0004 counts as 2.0. The vertex pass adds
                        ' cut vertices that lie below ground.
                        If Math.Round(X, 3) = Math.Round(Xi, 3) Then
                            'don't do any thing
                        ElseIf Math.Round(X, 3) = Math.Round(Xj, 3) Then
                            'don't do any thing
                        Else
                            ' The shift opens slot j+1 for the crossing. The For bound was fixed
                            ' on entry, so the segment appended at the tail is not visited again
                            ' for this cut segment.
                            np = np + 1
                            ReDim Preserve MyST.SurfaceL(np)
                            For k = np To j + 1 Step -1
                                MyST.SurfaceL(k).X = MyST.SurfaceL(k - 1).X
                                MyST.SurfaceL(k).Y = MyST.SurfaceL(k - 1).Y
                            Next k
                            MyST.SurfaceL(j + 1).X = X
                            MyST.SurfaceL(j + 1).Y = Y
                        End If
                    End If
                Next j
            End If
        Next i

        'clear duplicate points, mainly along the sloping ground and this leads to program crashes
        CheckAgain_1:
        np = MyST.SurfaceL.GetUpperBound(0)
        For i = 0 To np
            For j = 1 To np
                If j <> i Then
                    If Math.Round(MyST.SurfaceL(i).X, 3) = Math.Round(MyST.SurfaceL(j).X, 3) And Math.Round(MyST.SurfaceL(i).Y, 3) = Math.Round(MyST.SurfaceL(j).Y, 3) Then
                        If j < np Then
                            For k = j To np - 1
                                MyST.SurfaceL(k).X = MyST.SurfaceL(k + 1).X
                                MyST.SurfaceL(k).Y = MyST.SurfaceL(k + 1).Y
                            Next k
                        End If
                        ReDim Preserve MyST.SurfaceL(np - 1)
                        GoTo CheckAgain_1
                    End If
                End If
            Next j
        Next i
        'for each line segment check if it has the point that lies within a surface section
        For i = 0 To upi          'SurfaceL has Xcut number of points. 
            Xi = Xcut(i)
            Yi = Ycut(i)
            np = MyST.SurfaceL.GetUpperBound(0)
            For j = 0 To np - 1          'SurfaceL intersection routine
                Xk = MyST.SurfaceL(j).X            'in-situ line segments
                Yk = MyST.SurfaceL(j).Y
                Xm = MyST.SurfaceL(j + 1).X
                Ym = MyST.SurfaceL(j + 1).Y
                ' Strict bounds mean a cut vertex at an existing surface X is not inserted. The
                ' lowering pass moves that existing point instead.
                If Xi > Xk And Xi < Xm Then 'if x of stage point lies within A line section 
                    Ycut2 = Find_VALinBetweenX(Xi, Xk, Yk, Xm, Ym)
                    ' A point is only inserted where the cut lies below the ground. Excavation
                    ' never adds ground above the existing profile.
                    If Ycut2 > Yi Then
                        'subdivide line segment
                        np = np + 1
                        ReDim Preserve MyST.SurfaceL(np)
                        For k = np To j + 1 Step -1
                            MyST.SurfaceL(k).X = MyST.SurfaceL(k - 1).X
                            MyST.SurfaceL(k).Y = MyST.SurfaceL(k - 1).Y
                        Next k
                        MyST.SurfaceL(j + 1).X = Xi
                        MyST.SurfaceL(j + 1).Y = Yi
                    End If
                End If
            Next j
        Next i

        'if a surface point lies above a cut line, lower it to the cut line
        For j = 0 To upi - 1
            Xi = Xcut(j)
            Yi = Ycut(j)
            Xj = Xcut(j + 1)
            Yj = Ycut(j + 1)
            If Xi > Xj Then
                Xj = Xi
                Yj = Yi
                Xi = Xcut(j + 1)
                Yi = Ycut(j + 1)
            End If
            ' Vertical cut segments have no X span, so they take part in neither crossing nor
            ' lowering.
            If Xi = Xj Then
            Else
                np = MyST.SurfaceL.GetUpperBound(0)
                For i = 0 To np
                    XN = MyST.SurfaceL(i).X
                    YN = MyST.SurfaceL(i).Y
                    ' Both ends are inclusive, so surface points exactly at a cut vertex X are
                    ' lowered too.
                    If Xi <= XN And XN <= Xj Then
                        Ycut2 = Find_VALinBetweenX(XN, Xi, Yi, Xj, Yj)
                        If YN > Ycut2 Then

                            MyST.SurfaceL(i).Y = Ycut2
                        End If
                    End If
                Next i
            End If
        Next j

        'Now the Right Stage (MySt.SurfaceR)
        For i = 0 To upi - 1            'recreate surface beneath excavation depth
            Xi = Xcut(i)
            Yi = Ycut(i)
            Xj = Xcut(i + 1)
            Yj = Ycut(i + 1)
            If Xi > Xj Then
                Xj = Xi
                Yj = Yi
                Xi = Xcut(i + 1)
                Yi = Ycut(i + 1)
            End If
            np = MyST.SurfaceR.GetUpperBound(0)

            'Performing excavation only if segment Xcut contains at least one segment, not a single point
            If Xi = Xj Then

            Else
                For j = 0 To np - 1    'search if surface R has any line crossing the earth cut points
                    XN = MyST.SurfaceR(j).X
                    YN = MyST.SurfaceR(j).Y
                    Xm = MyST.SurfaceR(j + 1).X
                    Ym = MyST.SurfaceR(j + 1).Y
                    leftside = LineSegmentsIntesect(XN, YN, Xm, Ym, Xi, Yi, Xj, Yj, X, Y)
                    If leftside = True Then
                        If Math.Round(X, 3) = Math.Round(Xi, 3) Then

                        ElseIf Math.Round(X, 3) = Math.Round(Xj, 3) Then

                        Else
                            np = np + 1
                            ReDim Preserve MyST.SurfaceR(np)
                            For k = np To j + 1 Step -1
                                MyST.SurfaceR(k).X = MyST.SurfaceR(k - 1).X
                                MyST.SurfaceR(k).Y = MyST.SurfaceR(k - 1).Y
                            Next k
                            MyST.SurfaceR(j + 1).X = X
                            MyST.SurfaceR(j + 1).Y = Y
                        End If
                    End If
                Next j
            End If
        Next i
        CheckAgain_2:
        np = MyST.SurfaceR.GetUpperBound(0)
        For i = 0 To np
            For j = 1 To np
                If j <> i Then
                    If Math.Round(MyST.SurfaceR(i).X, 3) = Math.Round(MyST.SurfaceR(j).X, 3) And Math.Round(MyST.SurfaceR(i).Y, 3) = Math.Round(MyST.SurfaceR(j).Y, 3) Then

                        If j < np Then
                            For k = j To np - 1
                                MyST.SurfaceR(k).X = MyST.SurfaceR(k + 1).X
                                MyST.SurfaceR(k).Y = MyST.SurfaceR(k + 1).Y
                            Next k
                        End If
                        ReDim Preserve MyST.SurfaceR(np - 1)

                        GoTo CheckAgain_2
                    End If
                End If
            Next j
        Next i

        'adding cut points
        For i = 0 To upi          'SurfaceR has Xcut number of points. 
            Xi = Xcut(i)
            Yi = Ycut(i)
            np = MyST.SurfaceR.GetUpperBound(0)
            For j = 0 To np - 1          'SurfaceR intersection routine
                XN = MyST.SurfaceR(j).X            'in-situ line segments
                YN = MyST.SurfaceR(j).Y
                Xm = MyST.SurfaceR(j + 1).X
                Ym = MyST.SurfaceR(j + 1).Y
                If Xi > XN And Xi < Xm Then
                    Ycut2 = Find_VALinBetweenX(Xi, XN, YN, Xm, Ym)
                    If Ycut2 > Yi Then
                        np = np + 1
                        ReDim Preserve MyST.SurfaceR(np)
                        For k = np To j + 1 Step -1
                            MyST.SurfaceR(k).X = MyST.SurfaceR(k - 1).X
                            MyST.SurfaceR(k).Y = MyST.SurfaceR(k - 1).Y
                        Next k
                        MyST.SurfaceR(j + 1).X = Xi
                        MyST.SurfaceR(j + 1).Y = Yi
                    End If
                End If
            Next j
        Next i

        ' After the right inserts, np is the current upper bound. When the last cut vertex shares
        ' the last surface X to two decimals but not its Y, one of two things happens. If the
        ' point before is also at that X, the last point is dropped and its exact X kept.
        ' Otherwise the last Y is set to the cut Y. This needs at least two right points.
        If Math.Round(Xcut(upi), 2) = Math.Round(MyST.SurfaceR(np).X, 2) Then
            If Ycut(upi) = MyST.SurfaceR(np).Y Then

            Else
                If Math.Round(MyST.SurfaceR(np - 1).X, 2) = Math.Round(Xcut(upi), 2) Then
                    ' The last point's exact X is kept so the profile's right end does not move
                    ' when the step point is removed.
                    Dim Xt2 As Double = MyST.SurfaceR(np).X
                    np = np - 1
                    ReDim Preserve MyST.SurfaceR(np)
                    MyST.SurfaceR(np).X = Xt2
                Else
                    MyST.SurfaceR(np).Y = Ycut(upi)
                End If
            End If
        End If

        'if a surface point lies above a cut line, lower it to the cut line
        For j = 0 To upi - 1
            Xi = Xcut(j)
            Yi = Ycut(j)
            Xj = Xcut(j + 1)
            Yj = Ycut(j + 1)

            If Xi > Xj Then
                Xj = Xi
                Yj = Yi
                Xi = Xcut(j + 1)
                Yi = Ycut(j + 1)
            End If

            If Xi = Xj Then
            Else
                np = MyST.SurfaceR.GetUpperBound(0)
                For i = 0 To np
                    XN = MyST.SurfaceR(i).X
                    YN = MyST.SurfaceR(i).Y
                    If Xi <= XN And XN <= Xj Then
                        Ycut2 = Find_VALinBetweenX(XN, Xi, Yi, Xj, Yj)
                        If YN > Ycut2 Then

                            MyST.SurfaceR(i).Y = Ycut2
                        End If
                    End If
                Next i
            End If

        Next j

        np = MyST.SurfaceL.GetUpperBound(0)

        For i = 0 To np
            Xj = MyST.SurfaceL(i).X
            Yj = MyST.SurfaceL(i).Y
        Next i
    End Sub

    ''' <summary>
    ''' Mirror of PerformExcavation that raises ground up to the cut line instead of lowering it.
    ''' Xcut is ByRef, and its first entry can be rewritten below, so the caller sees that change.
    ''' </summary>
    Sub PerformBackfill(ByVal MyN As Integer, ByRef MyST As Stage, ByRef MyW As WallInstance, ByRef Xcut() As Double, ByVal Ycut() As Double)
        Dim X, Y As Double
        Dim i, j, k As Integer
        Dim upi As Integer = Xcut.GetUpperBound(0)
        Dim np As Integer
        Dim Xi, Yi, Xj, Yj, Xk, Yk, Xm, Ym, XN, YN As Double
        Dim Xt(upi) As Double
        Dim Ycut2 As Double
        Dim XX, YY As Double
        Dim leftside As Boolean = False

        'SURFACE LEFT FIRST
        'Vertical and near-vertical segments are first

        For i = 0 To upi - 1            'recreate surface beneath excavation depth
            Xi = Xcut(i)
            Yi = Ycut(i)
            Xj = Xcut(i + 1)
            Yj = Ycut(i + 1)
            If Xi > Xj Then
                Xj = Xi
                Yj = Yi
                Xi = Xcut(i + 1)
                Yi = Ycut(i + 1)
            End If
            np = MyST.SurfaceL.GetUpperBound(0)

            'Performing excavation only if Xcut contains at least one segment aka TWO POINTS
            If Xi = Xj Then
            Else
                For j = 0 To np - 1         'surface line segments beneath the wall
                    Xk = MyST.SurfaceL(j).X            'in-situ line segments
                    Yk = MyST.SurfaceL(j).Y
                    Xm = MyST.SurfaceL(j + 1).X
                    Ym = MyST.SurfaceL(j + 1).Y
                    'Check crossing of the model surface segments and applied cutting segments
                    leftside = LineSegmentsIntesect(Xk, Yk, Xm, Ym, Xi, Yi, Xj, Yj, X, Y)
                    If leftside = True Then
                        If Math.Round(X, 3) = Math.Round(Xi, 3) Then
                            'don't do any thing
                        ElseIf Math.Round(X, 3) = Math.Round(Xj, 3) Then
                            'don't do any thing
                        Else
                            np = np + 1
                            ReDim Preserve MyST.SurfaceL(np)
                            For k = np To j + 1 Step -1
                                MyST.SurfaceL(k).X = MyST.SurfaceL(k - 1).X
                                MyST.SurfaceL(k).Y = MyST.SurfaceL(k - 1).Y
                            Next k
                            MyST.SurfaceL(j + 1).X = X
                            MyST.SurfaceL(j + 1).Y = Y
                        End If
                    End If
                Next j
            End If
        Next i

        'clear duplicate points, mainly along the sloping ground and this leads to program crashes
        CheckAgain_1:
        np = MyST.SurfaceL.GetUpperBound(0)
        For i = 0 To np
            np = MyST.SurfaceL.GetUpperBound(0)
            For j = 1 To np
                If j <> i Then
                    If Math.Round(MyST.SurfaceL(i).X, 3) = Math.Round(MyST.SurfaceL(j).X, 3) And Math.Round(MyST.SurfaceL(i).Y, 3) = Math.Round(MyST.SurfaceL(j).Y, 3) Then
                        If j < np Then
                            For k = j To np - 1
                                MyST.SurfaceL(k).X = MyST.SurfaceL(k + 1).X
                                MyST.SurfaceL(k).Y = MyST.SurfaceL(k + 1).Y
                            Next k
                        End If
                        ReDim Preserve MyST.SurfaceL(np - 1)
                        GoTo CheckAgain_1
                    End If
                End If
            Next j
        Next i
        ' This snaps the first cut X onto the left surface's start when they agree to one decimal.
        ' Example: 5.04 and 5.0 both round to 5.0. The strict test below then inserts no
        ' near-duplicate point at the edge, and the raising pass handles that point.
        If Math.Round(Xcut(0), 1) = Math.Round(MyST.SurfaceL(0).X, 1) Then
            Xcut(0) = MyST.SurfaceL(0).X
        End If
        For i = 0 To upi          'SurfaceL has Xcut number of points. 
            'running for each cut line and checking if it goes above sloping ground line
            Xi = Xcut(i)
            Yi = Ycut(i)

            np = MyST.SurfaceL.GetUpperBound(0)
            For j = 0 To np - 1          'running for each line segment of SurfaceL intersection routine
                'checking if a cutline points is inside a segment ; if it is, add a new point to SurfaceL
                Xk = MyST.SurfaceL(j).X            'in-situ line segments
                Yk = MyST.SurfaceL(j).Y
                Xm = MyST.SurfaceL(j + 1).X
                Ym = MyST.SurfaceL(j + 1).Y
                If Xi > Xk And Xi < Xm Then
                    Ycut2 = Find_VALinBetweenX(Xi, Xk, Yk, Xm, Ym)
                    ' Backfill inserts a cut vertex only where it lies above the ground.
                    If Ycut2 < Yi Then
                        'subdivide line segment
                        np = np + 1
                        ReDim Preserve MyST.SurfaceL(np)
                        For k = np To j + 1 Step -1
                            MyST.SurfaceL(k).X = MyST.SurfaceL(k - 1).X
                            MyST.SurfaceL(k).Y = MyST.SurfaceL(k - 1).Y
                        Next k
                        MyST.SurfaceL(j + 1).X = Xi
                        MyST.SurfaceL(j + 1).Y = Yi
                        ' The skipped segment starts at the new point, and Xi equals that point's
                        ' X, so the strict test could not match it anyway.
                        j = j + 1
                    End If
                End If
            Next j
        Next i

        For j = 0 To upi - 1
            'raising points that lie below the cut line
            Xi = Xcut(j)
            Yi = Ycut(j)
            Xj = Xcut(j + 1)
            Yj = Ycut(j + 1)

            If Xi > Xj Then
                Xj = Xi
                Yj = Yi
                Xi = Xcut(j + 1)
                Yi = Ycut(j + 1)
            End If

            If Xi = Xj Then
            Else
                np = MyST.SurfaceL.GetUpperBound(0)
                For i = 0 To np
                    XN = MyST.SurfaceL(i).X
                    YN = MyST.SurfaceL(i).Y
                    If Xi <= XN And XN <= Xj Then
                        Ycut2 = Find_VALinBetweenX(XN, Xi, Yi, Xj, Yj)
                        ' Points are only raised here, never lowered, so existing ground above the
                        ' cut is kept.
                        If YN < Ycut2 Then
                            MyST.SurfaceL(i).Y = Ycut2
                        End If
                    End If
                Next i
            End If
        Next j

        'start working on the right side of the stage

        For j = 0 To upi - 1            'recreate surface beneath excavation depth
            Xi = Xcut(j)
            Yi = Ycut(j)
            Xj = Xcut(j + 1)
            Yj = Ycut(j + 1)
            If Xi > Xj Then
                Xj = Xi
                Yj = Yi
                Xi = Xcut(j + 1)
                Yi = Ycut(j + 1)
            End If

            np = MyST.SurfaceR.GetUpperBound(0)     'number of points
            'Performing excavation only if Xcut contains at least one segment aka TWO POINTS
            If Xi = Xj Then

            Else
                'there is a surface line of the Right Stage model
                For k = 0 To np - 1
                    XX = MyST.SurfaceR(k).X            'in-situ line segments
                    YY = MyST.SurfaceR(k).Y
                    Xm = MyST.SurfaceR(k + 1).X
                    Ym = MyST.SurfaceR(k + 1).Y
                    'check if a cutline has intersection with any surfaceRight line segment
                    leftside = LineSegmentsIntesect(XX, YY, Xm, Ym, Xi, Yi, Xj, Yj, X, Y)
                    If leftside = True Then
                        If Math.Round(X, 3) = Math.Round(Xi, 3) Then

                        ElseIf Math.Round(X, 3) = Math.Round(Xj, 3) Then

                        Else
                            np = np + 1
                            ReDim Preserve MyST.SurfaceR(np)
                            For i = np To k + 1 Step -1
                                MyST.SurfaceR(i).X = MyST.SurfaceR(i - 1).X
                                MyST.SurfaceR(i).Y = MyST.SurfaceR(i - 1).Y
                            Next i
                            MyST.SurfaceR(k + 1).X = X
                            MyST.SurfaceR(k + 1).Y = Y
                        End If
                    End If
                Next k
            End If
        Next j

        CheckAgain_2:
        np = MyST.SurfaceR.GetUpperBound(0)
        For i = 0 To np
            np = MyST.SurfaceR.GetUpperBound(0)
            For j = 1 To np
                If j <> i Then
                    If Math.Round(MyST.SurfaceR(i).X, 3) = Math.Round(MyST.SurfaceR(j).X, 3) And Math.Round(MyST.SurfaceR(i).Y, 3) = Math.Round(MyST.SurfaceR(j).Y, 3) Then

                        If j < np Then
                            For k = j To np - 1
                                MyST.SurfaceR(k).X = MyST.SurfaceR(k + 1).X
                                MyST.SurfaceR(k).Y = MyST.SurfaceR(k + 1).Y
                            Next k
                        End If
                        ReDim Preserve MyST.SurfaceR(np - 1)


                        GoTo CheckAgain_2
                    End If
                End If
            Next j
        Next i

        'addng new points if cut lines are above the ground line e.g., Lowering the water level
        For k = 0 To upi          'surfaceR has Xcut number of points. 
            Xi = Xcut(k)
            Yi = Ycut(k)
            np = MyST.SurfaceR.GetUpperBound(0)
            For j = 0 To np - 1          'surfaceR intersection routine
                XN = MyST.SurfaceR(j).X            'in-situ line segments
                YN = MyST.SurfaceR(j).Y
                Xm = MyST.SurfaceR(j + 1).X
                Ym = MyST.SurfaceR(j + 1).Y
                If Xi > XN And Xi < Xm Then
                    Ycut2 = Find_VALinBetweenX(Xi, XN, YN, Xm, Ym)
                    If Ycut2 < Yi Then
                        ' When the vertex X matches the last right point to two decimals, the last
                        ' point is raised in place instead of inserting a point beside it.
                        ' Example: 9.996 and 10.0 both round to 10.0.
                        If Math.Round(Xi, 2) = Math.Round(MyST.SurfaceR(np).X, 2) Then
                            MyST.SurfaceR(np).Y = Yi
                        Else
                            np = np + 1
                            ReDim Preserve MyST.SurfaceR(np)
                            For i = np To j + 1 Step -1
                                MyST.SurfaceR(i).X = MyST.SurfaceR(i - 1).X
                                MyST.SurfaceR(i).Y = MyST.SurfaceR(i - 1).Y
                            Next i
                            MyST.SurfaceR(j + 1).X = Xi
                            MyST.SurfaceR(j + 1).Y = Yi
                            j = j + 1
                        End If
                    End If
                End If
            Next j
        Next k

        'raise surface points that lie below the cut line
        For j = 0 To upi - 1
            Xi = Xcut(j)
            Yi = Ycut(j)
            Xj = Xcut(j + 1)
            Yj = Ycut(j + 1)

            If Xi > Xj Then
                Xj = Xi
                Yj = Yi
                Xi = Xcut(j + 1)
                Yi = Ycut(j + 1)
            End If

            If Xi = Xj Then
            Else
                np = MyST.SurfaceR.GetUpperBound(0)
                For i = 0 To np
                    XN = MyST.SurfaceR(i).X
                    YN = MyST.SurfaceR(i).Y
                    If Xi <= XN And XN <= Xj Then
                        Ycut2 = Find_VALinBetweenX(XN, Xi, Yi, Xj, Yj)
                        If YN < Ycut2 Then
                            MyST.SurfaceR(i).Y = Ycut2
                        End If
                    End If
                Next i
            End If
        Next j

        'end working on backfill in the right stage
        np = MyST.SurfaceL.GetUpperBound(0)

        For i = 0 To np
            Xj = MyST.SurfaceL(i).X
            Yj = MyST.SurfaceL(i).Y
        Next i

    End Sub

    ''' <summary>
    ''' For every stage, pins the last left point to the wall X and the first right point to wall X
    ''' plus section width. It then erases interior points that fall inside the wall footprint. The
    ''' first and last points are never erased, because ii runs only from 1 to j-1.
    ''' </summary>
    Sub Recheck_StagePoints(ByRef MyST As List(Of Stage), ByRef MyW As WallInstance, ByRef WallSections() As Wall)
        'apparently useles; was made for wall lotcing
        Dim i, j, k, ii As Integer
        Dim WIDTH As Double
        ' k is the last stage index and bounds every stage loop below.
        k = MyST.Count - 1
        For i = 0 To k
            j = MyST(i).SurfaceL.GetUpperBound(0)
            For ii = 0 To k
                MyST(i).SurfaceL(j).X = MyW.X
            Next ii
        Next i
        WIDTH = WallSections(MyW.MyWallIndex).GetSectionWidth()

        'END OF LOCATION MOVEMENT
        j = 0
        For i = 0 To k
            ' j is 0 here, so only the first right point of each stage is moved.
            MyST(i).SurfaceR(j).X = MyW.X + WIDTH  'THIS IS THE ANSWER TO STAGE EXTESNSION DATA!!!!!!!!!!!!
        Next i
        'check and correct any stage data that does not follow the wall limits
        'X Coordinate movement
        If MyW.WallIsInclined Then
            For i = 0 To k
                ' For an inclined wall, the right face shifts by the height below Top times
                ' tan(BetaWall in degrees). Example: Top 0, Y -5, Beta 10° gives 5 * 0.1763 =
                ' 0.88.
                MyST(i).SurfaceR(j).X += (MyW.Top - MyST(i).SurfaceR(j).Y) * Math.Tan((MyW.BetaWall * Math.PI / 180))
            Next i

            For i = 0 To k
' Erase_SurfacePoint shrinks the array, so each erase restarts the scan from the first interior
' point of the same stage.
restartL:
                j = MyST(i).SurfaceL.GetUpperBound(0)
                For ii = 1 To j - 1
                    j = MyST(i).SurfaceL.GetUpperBound(0)
                    If MyST(i).SurfaceL(ii).X > MyST(i).SurfaceL(j).X Then
                        Erase_SurfacePoint(MyST(i), ii, True)
                        GoTo restartL
                    End If
                Next ii
            Next i
            For i = 0 To k
restartR:
                j = MyST(i).SurfaceR.GetUpperBound(0)
                For ii = 1 To j - 1
                    ' This compares against the shifted first right point, so on inclined walls
                    ' the limit follows the wall face at that point's level.
                    If MyST(i).SurfaceR(ii).X <= MyST(i).SurfaceR(0).X Then      'changed from < 0 on 2022-06-30
                        Erase_SurfacePoint(MyST(i), ii, False)
                        GoTo restartR
                    End If
                Next ii
            Next i
        Else
            For i = 0 To k
restartL2:
                j = MyST(i).SurfaceL.GetUpperBound(0)
                For ii = 1 To j - 1
                    If MyST(i).SurfaceL(ii).X > MyW.X Then
                        Erase_SurfacePoint(MyST(i), ii, True)
                        GoTo restartL2
                    End If
                Next ii
            Next i
            For i = 0 To k
restartR2:
                j = MyST(i).SurfaceR.GetUpperBound(0)
                For ii = 1 To j - 1
                    ' Right points exactly on the wall face (<=) are removed, while the left side
                    ' keeps a point exactly at MyW.X (strict >).
                    If MyST(i).SurfaceR(ii).X <= MyW.X + WIDTH Then
                        Erase_SurfacePoint(MyST(i), ii, False)
                        GoTo restartR2
                    End If
                Next ii
            Next i
        End If
    End Sub

End Module
End Namespace
