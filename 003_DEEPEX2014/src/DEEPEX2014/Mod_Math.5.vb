' Offsets 2D polylines sideways by a fixed distance and measures the part of a closed path that
' lies inside an axis-aligned box. Offset_Path does the vertex-by-vertex work on parallel X/Y
' arrays. The two Offset_NodePathXYplane overloads copy node coordinates into such arrays, call
' Offset_Path and write the shifted X/Y back, while Offset_Path_DPoint repeats the same geometry
' on a list of Dpoint. Interior vertices move along the bisector of their two edges with a miter
' stretch, and open ends move perpendicular to their single edge; a repeated closing point is
' removed first and restored afterwards. The Path_Area_WithinBoundaries overloads close the path,
' run Path_Insert_Xintersect for each of the four bounds, clamp every vertex into the box and pass
' the result to Region_Area, and one of them also to Region_Area_Centroid.
Imports System.Math
Imports ClipperLib
Imports System.Numerics
Imports GeometryLibNet
Imports Clipper2Lib
Imports netDxf.Collections

Namespace DEEPEX2014
Partial Module Mod_Math
    ''' <summary>
    ''' Writes the offset of the XP/YP path into XF/YF, which are resized here, so callers may pass
    ''' output arrays of any size. OFF is the offset distance, and a negative OFF flips every offset
    ''' vector to the other side.
    ''' </summary>
    Public Sub Offset_Path(ByRef XP() As Double, ByRef YP() As Double, ByRef XF() As Double, ByRef YF() As Double, ByRef OFF As Double, ByVal OpenPathB As Boolean)
        'Offset Path to the Right of the Path (Outer)
        Dim alfa, BETA, DELTAXY, TETA, XOFF, YOFF As Double
        Dim CPT, NPT, I As Integer
        ' NPT is the last index, not the point count.
        NPT = XP.GetUpperBound(0)
        Dim TXF(NPT) As Double
        Dim TYF(NPT) As Double
        Dim CloseFlag As Boolean = False
        ' An exact match of first and last point marks a closed ring. The duplicate is dropped so
        ' the corner at point 0 is built from its real neighbours, and CloseFlag re-adds it to the
        ' output at the end.
        If XP(0) = XP(NPT) And YP(0) = YP(NPT) Then
            NPT -= 1

            TXF = New Double(NPT) {}
            TYF = New Double(NPT) {}
            CloseFlag = True
        End If

        ' Three or more distinct points give every interior vertex a bisector offset; two points
        ' fall through to the Else branch below.
        If NPT >= 2 Then
            For CPT = 1 To NPT - 1
                Try 'Root CPT-1
                    ' Both angles come from FindAnglefromX with the current vertex as the second
                    ' point: the previous point gives alfa and the next point gives BETA. A
                    ' failing call counts as angle 0 rather than aborting the offset.
                    alfa = FindAnglefromX(XP(CPT - 1), YP(CPT - 1), XP(CPT), YP(CPT))
                Catch Ex As Exception
                    alfa = 0
                End Try
                Try 'Root CPT+1
                    BETA = FindAnglefromX(XP(CPT + 1), YP(CPT + 1), XP(CPT), YP(CPT))
                Catch Ex As Exception
                    BETA = 0
                End Try
                ' Angle 0 is treated as 2*PI. The two choices give half-sums that differ by PI, so
                ' this decides which way along the bisector the vertex moves.
                If BETA = 0 Then BETA = 2 * PI

                ' DELTAXY is the half-sum of the two edge angles turned by PI, which is the
                ' bisector direction. XOFF/YOFF start as a vector of length OFF along it.
                DELTAXY = (BETA + alfa) / 2 - PI
                XOFF = Cos(DELTAXY) * OFF
                YOFF = Sin(DELTAXY) * OFF


                ' Dividing by Cos(TETA) stretches the bisector vector so the new vertex lies OFF
                ' away from both edges. Example: alfa = PI/2, BETA = PI gives DELTAXY = -PI/4,
                ' TETA = PI/4, factor 1/0.7071 = 1.414. A straight vertex with BETA = alfa + PI
                ' gives TETA = 0 and factor 1.
                TETA = alfa - PI / 2 - DELTAXY ' takes the gap due to the angle
                ' Rounding to three decimals skips the stretch when the cosine is near zero, where
                ' 1/Cos would become huge. The vertex then moves only OFF along the bisector.
                If Round(Cos(TETA), 3) <> 0 Then
                    XOFF *= 1 / Cos(TETA)
                    YOFF *= 1 / Cos(TETA)
                End If

                TXF(CPT) = XP(CPT) + XOFF
                TYF(CPT) = YP(CPT) + YOFF
            Next
            ' On an open path each end point has a single edge, so it moves OFF along that edge's
            ' normal at alfa + PI/2 instead of along a bisector.
            If OpenPathB Then
                Try 'Root Start =0
                    alfa = FindAnglefromX(XP(1), YP(1), XP(0), YP(0))
                Catch Ex As Exception
                    alfa = 0
                End Try
                XOFF = OFF * Cos(alfa + PI / 2)
                YOFF = OFF * Sin(alfa + PI / 2)
                TXF(0) = XP(0) + XOFF
                TYF(0) = YP(0) + YOFF

                Try 'Root End =Npt
                    ' The end edge is passed as (later point, earlier point), the same order as
                    ' the start edge, so both ends shift to the same side.
                    alfa = FindAnglefromX(XP(NPT), YP(NPT), XP(NPT - 1), YP(NPT - 1))
                Catch Ex As Exception
                    alfa = 0
                End Try
                XOFF = OFF * Cos(alfa + PI / 2)
                YOFF = OFF * Sin(alfa + PI / 2)
                TXF(NPT) = XP(NPT) + XOFF
                TYF(NPT) = YP(NPT) + YOFF
            Else
                ' On a closed ring the last and the first vertex are corners too, so they repeat
                ' the interior calculation. Index 0 acts as the next point of NPT, and NPT as the
                ' previous point of 0.
                CPT = NPT
                Try 'Root CPT-1
                    alfa = FindAnglefromX(XP(NPT - 1), YP(NPT - 1), XP(NPT), YP(NPT))
                Catch Ex As Exception
                    alfa = 0
                End Try
                Try 'Root CPT+1
                    BETA = FindAnglefromX(XP(0), YP(0), XP(NPT), YP(NPT))
                Catch Ex As Exception
                    BETA = 0
                End Try
                If BETA = 0 Then BETA = 2 * PI

                DELTAXY = (BETA + alfa) / 2 - PI
                XOFF = Cos(DELTAXY) * OFF
                YOFF = Sin(DELTAXY) * OFF


                TETA = alfa - PI / 2 - DELTAXY ' takes the gap due to the angle
                ' Here the stretch is skipped only when the cosine is exactly zero, not when it
                ' merely rounds to zero.
                If Cos(TETA) <> 0 Then
                    XOFF *= 1 / Cos(TETA)
                    YOFF *= 1 / Cos(TETA)
                End If

                TXF(CPT) = XP(CPT) + XOFF
                TYF(CPT) = YP(CPT) + YOFF

                CPT = 0
                Try 'Root CPT-1
                    alfa = FindAnglefromX(XP(NPT), YP(NPT), XP(0), YP(0))
                Catch Ex As Exception
                    alfa = 0
                End Try
                Try 'Root CPT+1
                    BETA = FindAnglefromX(XP(1), YP(1), XP(0), YP(0))
                Catch Ex As Exception
                    BETA = 0
                End Try

                DELTAXY = (BETA + alfa) / 2 - PI
                XOFF = Cos(DELTAXY) * OFF
                YOFF = Sin(DELTAXY) * OFF


                TETA = alfa - PI / 2 - DELTAXY ' takes the gap due to the angle
                If Cos(TETA) <> 0 Then
                    XOFF *= 1 / Cos(TETA)
                    YOFF *= 1 / Cos(TETA)
                End If

                TXF(0) = XP(0) + XOFF
                TYF(0) = YP(0) + YOFF
            End If
        Else

            ' With fewer than three distinct points, both points shift by the same perpendicular
            ' vector built from edge 0-1. NPT is then set to 1, so exactly two points are written
            ' out.
            Try 'Root CPT-1
                alfa = FindAnglefromX(XP(1), YP(1), XP(0), YP(0))
            Catch Ex As Exception
                alfa = 0
            End Try
            XOFF = OFF * Cos(alfa + PI / 2)
            YOFF = OFF * Sin(alfa + PI / 2)


            TXF(0) = XP(0) + XOFF
            TYF(0) = YP(0) + YOFF

            NPT = 1
            TXF(NPT) = XP(NPT) + XOFF
            TYF(NPT) = YP(NPT) + YOFF

        End If


        ' XF/YF are filled only here and get NPT + 1 entries. For a closed input the first offset
        ' point is appended again, so the output ring is closed like the input.
        If NPT >= 1 Then


            ReDim Preserve XF(NPT)
            ReDim Preserve YF(NPT)
            For I = 0 To NPT
                XF(I) = TXF(I)
                YF(I) = TYF(I)
            Next
            If CloseFlag Then
                NPT += 1
                ReDim Preserve XF(NPT)
                ReDim Preserve YF(NPT)
                XF(NPT) = XF(0)
                YF(NPT) = YF(0)
            End If

        End If

    End Sub
    ''' <summary>
    ''' List counterpart of Offset_Path, with the same angles, bisector, miter factor and end
    ''' handling. It returns a new list, and a null input or fewer than two points gives an empty
    ''' list.
    ''' </summary>
    Public Function Offset_Path_DPoint(PTS As List(Of Dpoint), OFF As Double, OpenPathB As Boolean) As List(Of Dpoint)
        ' Offsets a polyline to the RIGHT of the forward path direction.
        ' Returns a new List(Of Dpoint) with the same number of points.

        Offset_Path_DPoint = New List(Of Dpoint)
        If PTS Is Nothing OrElse PTS.Count < 2 Then Exit Function

        Dim alfa, BETA, DELTAXY, TETA, XOFF, YOFF As Double
        Dim CPT, NPT As Integer

        NPT = PTS.Count - 1

        ' Local mutable copy with primitive X/Y for the offset calculation
        Dim TXF As New List(Of Dpoint)
        ' TXF is a separate list of new Dpoints, so dropping the closing duplicate below leaves
        ' PTS as it was.
        For Each P In PTS
            Dim Q As New Dpoint : Q.X = P.X : Q.Y = P.Y
            TXF.Add(Q)
        Next

        Dim CloseFlag As Boolean = False
        If PTS(0).X = PTS(NPT).X And PTS(0).Y = PTS(NPT).Y Then
            NPT -= 1
            TXF.RemoveAt(TXF.Count - 1)
            CloseFlag = True
        End If

        ' Pre-allocate output list
        For CPT = 0 To NPT
            ' The output is filled with placeholders first, so results can be assigned by index in
            ' any order: interior vertices first, then the ends.
            Offset_Path_DPoint.Add(New Dpoint())
        Next

        If NPT >= 2 Then
            For CPT = 1 To NPT - 1
                Try
                    alfa = FindAnglefromX(TXF(CPT - 1).X, TXF(CPT - 1).Y, TXF(CPT).X, TXF(CPT).Y)
                Catch ex As Exception
                    alfa = 0
                End Try
                Try
                    BETA = FindAnglefromX(TXF(CPT + 1).X, TXF(CPT + 1).Y, TXF(CPT).X, TXF(CPT).Y)
                Catch ex As Exception
                    BETA = 0
                End Try
                If BETA = 0 Then BETA = 2 * PI

                DELTAXY = (BETA + alfa) / 2 - PI
                XOFF = Cos(DELTAXY) * OFF
                YOFF = Sin(DELTAXY) * OFF

                TETA = alfa - PI / 2 - DELTAXY
                ' Same rounded-cosine rule as the interior loop of Offset_Path.
                If Round(Cos(TETA), 3) <> 0 Then
                    XOFF *= 1 / Cos(TETA)
                    YOFF *= 1 / Cos(TETA)
                End If

                Dim NewP As New Dpoint
                NewP.X = TXF(CPT).X + XOFF
                NewP.Y = TXF(CPT).Y + YOFF
                Offset_Path_DPoint.Item(CPT) = NewP
            Next

            If OpenPathB Then
                ' Start point
                Try
                    alfa = FindAnglefromX(TXF(1).X, TXF(1).Y, TXF(0).X, TXF(0).Y)
                Catch ex As Exception
                    alfa = 0
                End Try
                XOFF = OFF * Cos(alfa + PI / 2)
                YOFF = OFF * Sin(alfa + PI / 2)
                Dim StartPt As New Dpoint
                StartPt.X = TXF(0).X + XOFF
                StartPt.Y = TXF(0).Y + YOFF
                Offset_Path_DPoint.Item(0) = StartPt

                ' End point
                Try
                    alfa = FindAnglefromX(TXF(NPT).X, TXF(NPT).Y, TXF(NPT - 1).X, TXF(NPT - 1).Y)
                Catch ex As Exception
                    alfa = 0
                End Try
                XOFF = OFF * Cos(alfa + PI / 2)
                YOFF = OFF * Sin(alfa + PI / 2)
                Dim EndPt As New Dpoint
                EndPt.X = TXF(NPT).X + XOFF
                EndPt.Y = TXF(NPT).Y + YOFF
                Offset_Path_DPoint.Item(NPT) = EndPt
            Else
                ' Closed ring: the last vertex uses point 0 as its next point, and point 0 below
                ' uses NPT as its previous point.
                CPT = NPT
                Try
                    alfa = FindAnglefromX(TXF(NPT - 1).X, TXF(NPT - 1).Y, TXF(NPT).X, TXF(NPT).Y)
                Catch ex As Exception
                    alfa = 0
                End Try
                Try
                    BETA = FindAnglefromX(TXF(0).X, TXF(0).Y, TXF(NPT).X, TXF(NPT).Y)
                Catch ex As Exception
                    BETA = 0
                End Try
                If BETA = 0 Then BETA = 2 * PI

                DELTAXY = (BETA + alfa) / 2 - PI
                XOFF = Cos(DELTAXY) * OFF
                YOFF = Sin(DELTAXY) * OFF

                TETA = alfa - PI / 2 - DELTAXY
                ' As in Offset_Path, only an exactly zero cosine skips the stretch at the seam.
                If Cos(TETA) <> 0 Then
                    XOFF *= 1 / Cos(TETA)
                    YOFF *= 1 / Cos(TETA)
                End If

                Dim LastPt As New Dpoint
                LastPt.X = TXF(CPT).X + XOFF
                LastPt.Y = TXF(CPT).Y + YOFF
                Offset_Path_DPoint.Item(CPT) = LastPt

                ' Close the ring: handle first node
                CPT = 0
                Try
                    alfa = FindAnglefromX(TXF(NPT).X, TXF(NPT).Y, TXF(0).X, TXF(0).Y)
                Catch ex As Exception
                    alfa = 0
                End Try
                Try
                    BETA = FindAnglefromX(TXF(1).X, TXF(1).Y, TXF(0).X, TXF(0).Y)
                Catch ex As Exception
                    BETA = 0
                End Try

                DELTAXY = (BETA + alfa) / 2 - PI
                XOFF = Cos(DELTAXY) * OFF
                YOFF = Sin(DELTAXY) * OFF

                TETA = alfa - PI / 2 - DELTAXY
                If Cos(TETA) <> 0 Then
                    XOFF *= 1 / Cos(TETA)
                    YOFF *= 1 / Cos(TETA)
                End If

                Dim FirstPt As New Dpoint
                FirstPt.X = TXF(0).X + XOFF
                FirstPt.Y = TXF(0).Y + YOFF
                Offset_Path_DPoint.Item(0) = FirstPt
            End If
        Else
            ' 2-point edge case
            If TXF.Count > 1 Then
                Try
                    alfa = FindAnglefromX(TXF(1).X, TXF(1).Y, TXF(0).X, TXF(0).Y)
                Catch ex As Exception
                    alfa = 0
                End Try
                XOFF = OFF * Cos(alfa + PI / 2)
                YOFF = OFF * Sin(alfa + PI / 2)
                Dim P0 As New Dpoint : P0.X = TXF(0).X + XOFF : P0.Y = TXF(0).Y + YOFF
                Offset_Path_DPoint.Item(0) = P0
                Dim P1 As New Dpoint : P1.X = TXF(1).X + XOFF : P1.Y = TXF(1).Y + YOFF
                Offset_Path_DPoint.Item(1) = P1
            End If
        End If

        ' Append closing point if the ring was closed
        If CloseFlag Then
            ' The closing point is a new Dpoint holding the first result's coordinates, so the
            ' returned ring ends where it starts.
            Dim CP As New Dpoint
            CP.X = Offset_Path_DPoint.Item(0).X
            CP.Y = Offset_Path_DPoint.Item(0).Y
            Offset_Path_DPoint.Add(CP)
        End If

    End Function

    ''' <summary>
    ''' Array wrapper: copies X and Y of each NODE into arrays, offsets them with Offset_Path and
    ''' writes the results into X and Y of NVF, which is resized to NN's upper bound. Any exception
    ''' is swallowed, leaving NVF as far as it got.
    ''' </summary>
    Public Sub Offset_NodePathXYplane(ByRef NN() As NODE, ByRef NVF() As NODE, ByRef OffSetXYplane As Double, ByVal OpenPathB As Boolean)
        Dim I As Object

        Try

            Dim LL As Object = NN.GetUpperBound(0)
            Dim XP(LL) As Double
            Dim YP(LL) As Double
            Dim XF(LL) As Double
            Dim YF(LL) As Double


            For I = 0 To LL
                XP(I) = NN(I).X
                YP(I) = NN(I).Y
            Next

            Offset_Path(XP, YP, XF, YF, OffSetXYplane, OpenPathB)

            ' ReDim Preserve keeps existing NVF entries, so members other than X and Y keep
            ' whatever the caller stored there.
            ReDim Preserve NVF(LL)
            For I = 0 To LL
                NVF(I).X = XF(I)
                NVF(I).Y = YF(I)
            Next

        Catch ex As Exception

        End Try

    End Sub



    ''' <summary>
    ''' List wrapper returning new Node3D items. X and Y come from Offset_Path, and Z is copied from
    ''' the matching input node. On any exception the list built so far, possibly empty, is
    ''' returned.
    ''' </summary>
    Public Function Offset_NodePathXYplane(ByRef NN As List(Of Node3D), ByRef OffSetXYplane As Double, ByVal OpenPathB As Boolean) As List(Of Node3D)
        Dim I As Object

        Dim NVff As New List(Of Node3D)
        Try


            Dim LL As Object = NN.Count - 1
            Dim XP(LL) As Double
            Dim YP(LL) As Double
            Dim XF(LL) As Double
            Dim YF(LL) As Double


            For I = 0 To LL
                XP(I) = NN(I).X
                YP(I) = NN(I).Y
            Next

            Offset_Path(XP, YP, XF, YF, OffSetXYplane, OpenPathB)

            ' The loop runs to the input's last index, so it depends on Offset_Path returning as
            ' many points as it received.
            For I = 0 To LL
                NVff.Add(New Node3D With {.X = XF(I), .Y = YF(I), .Z = NN(I).Z})
            Next

        Catch ex As Exception

        End Try
        Return NVff
    End Function
    ''' <summary>
    ''' Returns Region_Area of the path after it has been closed and forced into the box Xmin..Xmax
    ''' by Ymin..Ymax, working on XX/YY as filled by Array_Copy. Any exception gives 0.
    ''' </summary>
    Public Function Path_Area_WithinBoundaries(ByRef X() As Double, ByRef Y() As Double, ByVal Xmax As Double, Xmin As Double, Ymax As Double, Ymin As Double) As Double
        Dim XX() As Double
        Dim YY() As Double
        Dim I, NN As Integer
        Dim centroidRegion As Double

        Try
            NN = X.GetUpperBound(0)
            Array_Copy(X, XX, -1)
            Array_Copy(Y, YY, -1)

            NN = XX.GetUpperBound(0)
            ' An open path is closed by appending its first point, so the later steps always
            ' receive a ring.
            If XX(0) = XX(NN) And YY(0) = YY(NN) Then
            Else
                ReDim Preserve XX(NN + 1)
                ReDim Preserve YY(NN + 1)
                NN += 1
                XX(NN) = X(0)
                YY(NN) = Y(0)
            End If

            ' Each bound is handled in its own Try, so a failure on one bound is ignored and the
            ' rest still run. For the Y bounds the arrays are passed swapped, so the same routine
            ' serves the other axis.
            Try
                Path_Insert_Xintersect(XX, YY, Xmin)
            Catch
            End Try
            Try
                Path_Insert_Xintersect(XX, YY, Xmax)
            Catch
            End Try
            Try
                Path_Insert_Xintersect(YY, XX, Ymin)
            Catch
            End Try
            Try
                Path_Insert_Xintersect(YY, XX, Ymax)
            Catch
            End Try

            ' NN is read again because the calls above may have resized the arrays. Clamping moves
            ' every vertex outside the box onto the box, e.g. (12, -3) in a 0..10 by 0..10 box
            ' becomes (10, 0).
            NN = XX.GetUpperBound(0)
            For I = 0 To NN
                XX(I) = Math.Max(XX(I), Xmin)
            Next
            For I = 0 To NN
                XX(I) = Math.Min(XX(I), Xmax)
            Next
            For I = 0 To NN
                YY(I) = Math.Max(YY(I), Ymin)
            Next
            For I = 0 To NN
                YY(I) = Math.Min(YY(I), Ymax)
            Next

            ' BCkwise is True here, and the area is returned with whatever sign Region_Area gives.
            ' The centroid overload instead returns the absolute value.
            Dim BCkwise As Boolean = True
            centroidRegion = Region_Area(XX, YY, BCkwise)


        Catch ex As Exception
            Return 0
        End Try

        Return centroidRegion
    End Function

    ''' <summary>
    ''' Same closing, boundary passes and clamping as the overload above, but with BCkwise False. It
    ''' also fills Xcentroid/Ycentroid through Region_Area_Centroid and returns the absolute area.
    ''' </summary>
    Public Function Path_Area_WithinBoundaries(ByRef X() As Double, ByRef Y() As Double, ByVal Xmax As Double, Xmin As Double, Ymax As Double, Ymin As Double, ByRef Xcentroid As Double, ByRef Ycentroid As Double) As Double
        Dim XX() As Double
        Dim YY() As Double
        Dim I, NN As Integer
        Dim centroidRegion As Double

        Try
            NN = X.GetUpperBound(0)
            Array_Copy(X, XX, -1)
            Array_Copy(Y, YY, -1)

            NN = XX.GetUpperBound(0)
            If XX(0) = XX(NN) And YY(0) = YY(NN) Then
            Else
                ReDim Preserve XX(NN + 1)
                ReDim Preserve YY(NN + 1)
                NN += 1
                XX(NN) = X(0)
                YY(NN) = Y(0)
            End If

            Try
                Path_Insert_Xintersect(XX, YY, Xmin)
            Catch
            End Try
            Try
                Path_Insert_Xintersect(XX, YY, Xmax)
            Catch
            End Try
            Try
                Path_Insert_Xintersect(YY, XX, Ymin)
            Catch
            End Try
            Try
                Path_Insert_Xintersect(YY, XX, Ymax)
            Catch
            End Try

            NN = XX.GetUpperBound(0)
            For I = 0 To NN
                XX(I) = Math.Max(XX(I), Xmin)
            Next
            For I = 0 To NN
                XX(I) = Math.Min(XX(I), Xmax)
            Next
            For I = 0 To NN
                YY(I) = Math.Max(YY(I), Ymin)
            Next
            For I = 0 To NN
                YY(I) = Math.Min(YY(I), Ymax)
            Next

            Dim BCkwise As Boolean = False

            centroidRegion = Region_Area(XX, YY, BCkwise)
            ' A zero area skips the centroid call and leaves Xcentroid and Ycentroid as the caller
            ' passed them.
            If centroidRegion = 0 Then
            Else
                Region_Area_Centroid(XX, YY, centroidRegion, Xcentroid, Ycentroid)
            End If
        Catch ex As Exception
            ' On an exception 0 is returned, and the centroid outputs keep whatever values they
            ' had reached.
            Return 0
        End Try
        'turning the negative area to spositive area
        Return Math.Abs(centroidRegion)
    End Function
End Module
End Namespace
