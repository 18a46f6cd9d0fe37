' Plane-geometry helpers for a structural model. They cover shoelace area, centroid and perimeter
' of vertex polygons in the XY or XZ plane, and weighted averages and second moments of groups of
' areas. They also give the section properties of two overlapping circles, rotate and move point
' sets about a centre, offset nodes in 3D by a plan angle and an elevation angle, map a value to a
' color, and test points against a strip or a segment. Many overloads repeat one formula for
' arrays, List(Of Node3D), List(Of NODE) or List(Of Dpoint). The centroid routines rely on a
' signed area, the rotations start from the angle FindAnglefromX reports, and several routines
' change their ByRef arguments in place or swallow exceptions and fall back to 0 or False.
Imports System.Drawing.Drawing2D

Namespace DEEPEX2014
Partial Module Mod_Math

    ''' <summary>
    ''' Shoelace formula over X and Y: Axy collects X(i)*Y(i+1), Ayx collects X(i+1)*Y(i), and half
    ''' their difference is the signed area, positive when the vertices run counterclockwise with Y
    ''' up. Example: (0,0),(1,0),(1,1),(0,1) gives Axy=2, Ayx=0, area 1, and the reversed order
    ''' gives -1, or 1 with UseABS. The polygon closes implicitly; a repeated first vertex adds
    ''' zero. One vertex gives 0, and an empty list fails on pt(-1).
    ''' </summary>
    Function Region_Area(ByRef pt As List(Of MOD_RC_Slab.Node3D), ByRef UseABS As Boolean) As Double
        Dim i As Integer
        Dim n As Integer
        Dim Axy As Double
        Dim Ayx As Double


        n = pt.Count - 1

        Axy = 0
        Ayx = 0
        For i = 0 To n - 1
            'Series : Summatory ( Xi*Yi+1 - Xi+1 * Yi) i from i to n-1
            Axy = Axy + (pt(i).X * pt(i + 1).Y)
            Ayx = Ayx + (pt(i + 1).X * pt(i).Y)
        Next i

        ' Closing edge from the last vertex back to the first, which the loop stops short of.
        Axy = Axy + (pt(n).X * pt(0).Y)
        Ayx = Ayx + (pt(0).X * pt(n).Y)
        If UseABS Then
            Region_Area = Math.Abs((Axy - Ayx) / 2)
        Else
            'With sign
            Region_Area = (Axy - Ayx) / 2
        End If

    End Function
    ''' <summary>
    ''' Same shoelace sum as Region_Area but on X and Z, giving the signed area of the polygon
    ''' projected on the XZ plane; Y is ignored.
    ''' </summary>
    Function Region_AreaXZ(ByRef pt As List(Of MOD_RC_Slab.Node3D), ByRef UseABS As Boolean) As Double
        Dim i As Integer
        Dim n As Integer
        Dim Axy As Double
        Dim Ayx As Double


        n = pt.Count - 1

        Axy = 0
        Ayx = 0
        For i = 0 To n - 1
            'Series : Summatory ( Xi*Zi+1 - Xi+1 * Zi) i from i to n-1
            Axy = Axy + (pt(i).X * pt(i + 1).Z)
            Ayx = Ayx + (pt(i + 1).X * pt(i).Z)
        Next i

        Axy = Axy + (pt(n).X * pt(0).Z)
        Ayx = Ayx + (pt(0).X * pt(n).Z)
        If UseABS Then
            Region_AreaXZ = Math.Abs((Axy - Ayx) / 2)
        Else
            'With sign
            Region_AreaXZ = (Axy - Ayx) / 2
        End If

    End Function
    ''' <summary>
    ''' Polygon centroid sums: each edge's cross term X(i)Y(i+1)-X(i+1)Y(i) is weighted by the sum
    ''' of its end X (or Y), and the totals are divided by 6A. A comes from the caller and should be
    ''' the signed area for this vertex order; when A is 0, Xc and Yc keep their old values.
    ''' Example: the unit square counterclockwise with A=1 gives Xsum=Ysum=3, so Xc=Yc=0.5.
    ''' </summary>
    Sub Region_Area_Centroid(ByRef X() As Double, ByRef Y() As Double, ByRef A As Double, ByRef Xc As Double, ByRef Yc As Double)
        Dim i As Integer
        Dim N As Integer
        Dim ip1 As Integer
        Dim Xsum As Double
        Dim Ysum As Double
        Dim Axy As Double
        Dim ymin As Double


        ' N is the last index, not the count, and Y must reach at least that index.
        N = X.GetUpperBound(0)

        Xsum = 0
        Ysum = 0

        ' ymin is updated in the loop and in the closing step, so every vertex is checked.
        ymin = Y(0)

        For i = 0 To N - 1
            ip1 = i + 1
            Axy = (X(i) * Y(ip1) - X(ip1) * Y(i))
            Xsum = Xsum + (X(i) + X(ip1)) * Axy
            Ysum = Ysum + (Y(i) + Y(ip1)) * Axy
            ymin = Math.Min(ymin, Y(i))
        Next i

        ' Closing edge from vertex N back to vertex 0.
        i = N
        ip1 = 0
        Axy = (X(i) * Y(ip1) - X(ip1) * Y(i))
        Xsum = Xsum + Axy * (X(i) + X(ip1))
        Ysum = Ysum + Axy * (Y(i) + Y(ip1))
        ymin = Math.Min(ymin, Y(i))

        If A <> 0 Then
            Dim return_sign As Double
            return_sign = 1
            ' A true centroid cannot lie below the lowest vertex. If the rounded centroid Y does,
            ' A's sign disagreed with the vertex order, and both coordinates are negated. Example:
            ' the unit square listed clockwise but passed A=+1 gives Ysum=-3, and -0.5 < 0
            ' triggers the flip to 0.5.
            If Math.Round(Ysum / (6 * A), 4) < Math.Round(ymin, 4) Then return_sign = -1
            Xc = return_sign * Xsum / (6 * A)
            Yc = return_sign * Ysum / (6 * A)
        End If

    End Sub
    ''' <summary>
    ''' Dpoint-list overload: takes the signed area from Region_Area with UseABS False and runs the
    ''' same sums as the array version. It writes Xc and Yc and returns the absolute area; a zero
    ''' area returns 0 with Xc and Yc untouched.
    ''' </summary>
    Function Region_Area_Centroid(ByRef PT As List(Of ModMain.Dpoint), ByRef Xc As Double, ByRef Yc As Double) As Double
        Dim i As Integer
        Dim ip1 As Integer
        Dim N As Integer
        Dim Xsum As Double
        Dim Ysum As Double
        Dim Axy As Double
        Dim ymin As Double

        Dim A As Double

        ' Kept signed so that dividing both sums by 6A gives the right signs for either vertex
        ' order; the absolute value is taken only for the return.
        A = Region_Area(PT, False)

        Region_Area_Centroid = 0
        Xsum = 0
        Ysum = 0

        N = PT.Count - 1

        ymin = PT(0).Y
        For i = 0 To N - 1
            ip1 = i + 1
            Axy = (PT(i).X * PT(ip1).Y - PT(ip1).X * PT(i).Y)
            Xsum = Xsum + (PT(i).X + PT(ip1).X) * Axy
            Ysum = Ysum + (PT(i).Y + PT(ip1).Y) * Axy
            ymin = Math.Min(ymin, PT(i).Y)
        Next i

        i = N
        ip1 = 0
        Axy = (PT(i).X * PT(ip1).Y - PT(ip1).X * PT(i).Y)
        Xsum = Xsum + Axy * (PT(i).X + PT(ip1).X)
        Ysum = Ysum + Axy * (PT(i).Y + PT(ip1).Y)
        ymin = Math.Min(ymin, PT(i).Y)

        If A <> 0 Then
            Dim return_sign As Double
            return_sign = 1
            If Math.Round(Ysum / (6 * A), 4) < Math.Round(ymin, 4) Then return_sign = -1
            Xc = return_sign * Xsum / (6 * A)
            Yc = return_sign * Ysum / (6 * A)
        End If

        Region_Area_Centroid = Math.Abs(A)
    End Function
    ''' <summary>
    ''' Same computation for a list of NODE objects.
    ''' </summary>
    Function Region_Area_Centroid(ByRef PT As List(Of MOD_NodeClass.NODE), ByRef Xc As Double, ByRef Yc As Double) As Double
        Dim i As Integer
        Dim ip1 As Integer
        Dim N As Integer
        Dim Xsum As Double
        Dim Ysum As Double
        Dim Axy As Double
        Dim ymin As Double

        Dim A As Double

        A = Region_Area(PT, False)

        Region_Area_Centroid = 0
        Xsum = 0
        Ysum = 0

        N = PT.Count - 1

        ymin = PT(0).Y
        For i = 0 To N - 1
            ip1 = i + 1
            Axy = (PT(i).X * PT(ip1).Y - PT(ip1).X * PT(i).Y)
            Xsum = Xsum + (PT(i).X + PT(ip1).X) * Axy
            Ysum = Ysum + (PT(i).Y + PT(ip1).Y) * Axy
            ymin = Math.Min(ymin, PT(i).Y)
        Next i

        i = N
        ip1 = 0
        Axy = (PT(i).X * PT(ip1).Y - PT(ip1).X * PT(i).Y)
        Xsum = Xsum + Axy * (PT(i).X + PT(ip1).X)
        Ysum = Ysum + Axy * (PT(i).Y + PT(ip1).Y)
        ymin = Math.Min(ymin, PT(i).Y)

        If A <> 0 Then
            Dim return_sign As Double
            return_sign = 1
            If Math.Round(Ysum / (6 * A), 4) < Math.Round(ymin, 4) Then return_sign = -1
            Xc = return_sign * Xsum / (6 * A)
            Yc = return_sign * Ysum / (6 * A)
        End If

        Region_Area_Centroid = Math.Abs(A)
    End Function
    ''' <summary>
    ''' XZ counterpart: Z plays the role of Y, so Yc receives the Z coordinate of the centroid, and
    ''' the sign guard compares against the lowest Z.
    ''' </summary>
    Function Region_Area_Centroid_XZ(ByRef PT As List(Of MOD_RC_Slab.Node3D), ByRef Xc As Double, ByRef Yc As Double) As Double
        Dim i As Integer
        Dim ip1 As Integer
        Dim N As Integer
        Dim Xsum As Double
        Dim Ysum As Double
        Dim Axy As Double
        Dim ymin As Double

        Dim A As Double

        A = Region_AreaXZ(PT, False)

        Region_Area_Centroid_XZ = 0
        Xsum = 0
        Ysum = 0

        N = PT.Count - 1

        ymin = PT(0).Z
        For i = 0 To N - 1
            ip1 = i + 1
            Axy = (PT(i).X * PT(ip1).Z - PT(ip1).X * PT(i).Z)
            Xsum = Xsum + (PT(i).X + PT(ip1).X) * Axy
            Ysum = Ysum + (PT(i).Z + PT(ip1).Z) * Axy
            ymin = Math.Min(ymin, PT(i).Z)
        Next i

        i = N
        ip1 = 0
        Axy = (PT(i).X * PT(ip1).Z - PT(ip1).X * PT(i).Z)
        Xsum = Xsum + Axy * (PT(i).X + PT(ip1).X)
        Ysum = Ysum + Axy * (PT(i).Z + PT(ip1).Z)
        ymin = Math.Min(ymin, PT(i).Z)

        If A <> 0 Then
            Dim return_sign As Double
            return_sign = 1
            If Math.Round(Ysum / (6 * A), 4) < Math.Round(ymin, 4) Then return_sign = -1
            Xc = return_sign * Xsum / (6 * A)
            Yc = return_sign * Ysum / (6 * A)
        End If

        Region_Area_Centroid_XZ = Math.Abs(A)
    End Function
    ''' <summary>
    ''' Adds the straight lengths between consecutive points, plus the last-to-first segment when
    ''' IsClosedEnd is set. Example: X={0,3,3}, Y={0,0,4} gives 7 open and 12 closed. Any exception,
    ''' such as Y shorter than X, is swallowed and the function returns 0.
    ''' </summary>
    Function Region_Perimeter(ByRef X() As Double, ByRef Y() As Double, ByRef IsClosedEnd As Boolean) As Double
        Dim i As Integer
        Dim N As Integer
        Dim L1 As Double
        Try
            N = X.GetUpperBound(0)
            For i = 1 To N
                L1 = L1 + Math.Sqrt(((X(i) - X(i - 1)) ^ 2 + (Y(i) - Y(i - 1)) ^ 2))
            Next i
            If IsClosedEnd Then L1 = L1 + Math.Sqrt(((X(N) - X(0)) ^ 2 + (Y(N) - Y(0)) ^ 2))
            Region_Perimeter = L1
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' UseB(i-1) decides whether the segment from point i-1 to point i counts, so UseB needs an
    ''' entry per segment. The closing segment is added whenever IsClosedEnd is set, whatever UseB
    ''' holds.
    ''' </summary>
    Function Region_Perimeter(ByRef X() As Double, ByRef Y() As Double, ByRef IsClosedEnd As Boolean, ByRef UseB() As Boolean) As Double
        Dim i As Integer
        Dim N As Integer
        Dim L1 As Double
        Try
            N = X.GetUpperBound(0)
            For i = 1 To N
                If UseB(i - 1) = True Then L1 = L1 + Math.Sqrt(((X(i) - X(i - 1)) ^ 2 + (Y(i) - Y(i - 1)) ^ 2))
            Next i
            If IsClosedEnd Then L1 = L1 + Math.Sqrt(((X(N) - X(0)) ^ 2 + (Y(N) - Y(0)) ^ 2))
            Region_Perimeter = L1
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' List form of the same sum; an empty list yields 0 whether or not IsClosedEnd is set.
    ''' </summary>
    Function Region_Perimeter(ByRef PT As List(Of ModMain.Dpoint), ByRef IsClosedEnd As Boolean) As Double
        Dim i As Integer
        Dim N As Integer
        Dim L1 As Double
        Try
            N = PT.Count - 1
            For i = 1 To N
                L1 = L1 + Math.Sqrt(((PT(i).X - PT(i - 1).X) ^ 2 + (PT(i).Y - PT(i - 1).Y) ^ 2))
            Next i
            If IsClosedEnd Then L1 = L1 + Math.Sqrt(((PT(N).X - PT(0).X) ^ 2 + (PT(N).Y - PT(0).Y) ^ 2))
            Region_Perimeter = L1
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Area-weighted mean sum(A(i)X(i))/sum(A(i)) written to AVE, with True returned once AVE is
    ''' set. Example: A={1,3}, X={2,6} gives 20/4=5. If X is shorter than A, the index error is
    ''' caught, False is returned and AVE is unchanged. A zero total of A throws nothing in Double
    ''' division, so AVE becomes NaN or infinity and the result is still True.
    ''' </summary>
    Function AverageXA(ByRef A() As Double, ByRef X() As Double, ByRef AVE As Double) As Boolean
        Dim i As Integer
        Dim [iS] As Integer
        Dim s1 As Double
        Dim s2 As Double
        Dim AverageValue As Double

        AverageXA = False




        Try
            s1 = 0
            s2 = 0
            [iS] = A.GetUpperBound(0)
            For i = 0 To [iS]
                s1 = s1 + A(i) * X(i)
                s2 = s2 + A(i)
            Next i
            AverageValue = s1 / s2
            AVE = AverageValue
            AverageXA = True

        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Sums mF(i)*A(i)*X(i) and divides by the number of entries rather than by the total of A.
    ''' Example: A={1,3}, X={2,6}, mF={1,1} gives 20/2=10. If mF or X is shorter than A, False is
    ''' returned and AVE is unchanged.
    ''' </summary>
    Function AverageXA(ByRef A() As Double, ByRef X() As Double, ByRef AVE As Double, ByRef mF() As Double) As Boolean
        Dim i As Integer
        Dim s1 As Double
        Dim AverageValue As Double

        AverageXA = False


        Try
            s1 = 0
            For i = 0 To A.GetUpperBound(0)
                s1 = s1 + mF(i) * A(i) * X(i)
            Next i
            AverageValue = s1 / (A.GetUpperBound(0) + 1)
            AVE = AverageValue
            AverageXA = True
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Second moment of a group of point areas about Xc: the sum of A(i)*(X(i)-Xc)^2. Example:
    ''' A={1,3}, X={2,6}, Xc=5 gives 9+3=12. A caught exception leaves the function at its default
    ''' 0.
    ''' </summary>
    Function MomentInertia_Agroup(ByRef A() As Double, ByRef X() As Double, ByRef Xc As Double) As Double

        Dim i As Integer

        Dim sum As Double

        Try
            sum = 0
            For i = 0 To A.GetUpperBound(0)
                sum = sum + A(i) * (X(i) - Xc) ^ 2
            Next i
            MomentInertia_Agroup = sum
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Same sum with each term scaled by mF(i); mF must be at least as long as A.
    ''' </summary>
    Function MomentInertia_Agroup(ByRef A() As Double, ByRef X() As Double, ByRef Xc As Double, ByRef mF() As Double) As Double

        Dim i As Integer

        Dim sum As Double

        Try
            sum = 0
            For i = 0 To A.GetUpperBound(0)
                sum = sum + mF(i) * A(i) * (X(i) - Xc) ^ 2
            Next i
            MomentInertia_Agroup = sum
        Catch ex As Exception

        End Try

    End Function
    'Parts of Circles With Secant -> Sector:
    Sub SecantCirclesProperties(ByRef D As Double, ByRef S As Double, ByRef Aeq As Double, ByRef Sxx As Double, ByRef Ixx As Double)
        ' ALPHArad = acos(S/(2D)) stays within 0 to π/2 for 0 <= S < 2D. x1 = R²(α - sinα·cosα) is
        ' taken four times from A, and d1 four times from I. Checks: at D = S/2, α=0 and nothing
        ' is removed, matching the first branch. At S=0, α=π/2, and the removed terms equal the
        ' full A=2πR² and I=πR⁴/2, leaving zero.
        Dim A As Double
        Dim Z As Double
        Dim I As Double
        Dim R As Double

        R = D / 2

        ' This branch is two separate full circles: A=2·πD²/4, Z=2·πD³/32, I=2·πD⁴/64.
        If D <= S / 2 Then
            A = 2 * Math.PI * ((D) ^ 2) / 4
            Z = 2 * Math.PI * ((D) ^ 3) / 32
            I = 2 * Math.PI * ((D) ^ 4) / 64
        Else
            A = 2 * Math.PI * ((D) ^ 2) / 4
            Z = 2 * Math.PI * ((D) ^ 3) / 32
            I = 2 * Math.PI * ((D) ^ 4) / 64
            Dim x1 As Double
            Dim ALPHArad As Double

            ALPHArad = Math.Acos(S * 0.5 / D)
            x1 = (ALPHArad * (R ^ 2)) - (R * Math.Cos(ALPHArad)) * R * Math.Sin(ALPHArad)
            Dim d1 As Double
            d1 = 0.125 * (R ^ 4) * ((2 * ALPHArad) - Math.Sin(2 * ALPHArad))
            d1 = d1 - 0.16666666666666667 * (R * Math.Cos(ALPHArad)) * ((R * Math.Sin(ALPHArad)) ^ 3)
            A = A - 4 * x1
            I = I - 4 * d1
            ' Z is rebuilt as I/R so it follows the reduced I; at α=0 this equals the first
            ' branch's 2πD³/32.
            Z = I / R
        End If

        Aeq = A
        Sxx = Z
        Ixx = I
    End Sub
    ''' <summary>
    ''' Subtracts from (x1,y1) its own distance D from the origin, split by sin and cos of
    ''' xAxisThetaRad. Example: (3,4) at angle 0 gives D=5 and (3,-1).
    ''' </summary>
    Sub SetRotationPointRealCoord(ByRef x1 As Double, ByRef y1 As Double, ByRef xAxisThetaRad As Double, ByRef xR As Double, ByRef yR As Double)
        Dim D As Double
        D = Math.Sqrt(x1 ^ 2 + y1 ^ 2)
        xR = x1 - D * Math.Sin(xAxisThetaRad)
        yR = y1 - D * Math.Cos(xAxisThetaRad)
    End Sub
    ''' <summary>
    ''' Rotates (X,Y) about (Xc,Yc) in place. It keeps the radius, adds THETArad to the angle
    ''' FindAnglefromX gives for the point about the centre, and rebuilds the coordinates. A point
    ''' on the centre is left as is.
    ''' </summary>
    Sub Rotate_Coordinates(ByRef X As Double, ByRef Y As Double, ByRef Xc As Double, ByRef Yc As Double, ByRef THETArad As Double)
        Dim Radius As Double
        Dim Angle As Double
        Radius = Math.Sqrt((X - Xc) ^ 2 + (Y - Yc) ^ 2)
        If Radius <= 0 Then Exit Sub
        Angle = FindAnglefromX(X, Y, Xc, Yc)
        Angle = Angle + THETArad

        ' Exact results at π/2, 3π/2 and π, within 1e-10, keep cos and sin rounding (cos(π/2) is
        ' about 6e-17) from leaving tiny offsets. The raw sum is tested, so an equal angle such as
        ' -π/2 takes the general branch.
        If Math.Abs(Math.PI / 2 - Angle) < 0.0000000001 Then
            'IT IS ON THE Y AXIS THE SECOND QUADRANT
            X = Xc
            Y = Yc + Radius
        ElseIf Math.Abs(3 * Math.PI / 2 - Angle) < 0.0000000001 Then
            'IT IS ON THE Y AXIS THE FOURTH QUADRANT
            X = Xc
            Y = Yc - Radius
        ElseIf Math.Abs(Math.PI - Angle) < 0.0000000001 Then
            'IT IS ON THE X AXIS THE THIRD QUADRANT
            X = Xc - Radius
            Y = Yc
        Else
            X = Xc + Radius * Math.Cos(Angle)
            Y = Yc + Radius * Math.Sin(Angle)
        End If

    End Sub
    ''' <summary>
    ''' Same rotation for a NODE's X and Y; Z is not changed.
    ''' </summary>
    Sub Rotate_Coordinates(ByRef N As MOD_NodeClass.NODE, ByRef Xc As Double, ByRef Yc As Double, ByRef THETArad As Double)
        Dim Radius As Double
        Dim Angle As Double
        Radius = Math.Sqrt((N.X - Xc) ^ 2 + (N.Y - Yc) ^ 2)
        If Radius <= 0 Then Exit Sub
        Angle = FindAnglefromX(N.X, N.Y, Xc, Yc)
        Angle = Angle + THETArad
        If Math.Abs(Math.PI / 2 - Angle) < 0.0000000001 Then
            'IT IS ON THE Y AXIS THE SECOND QUADRANT
            N.X = Xc
            N.Y = Yc + Radius
        ElseIf Math.Abs(3 * Math.PI / 2 - Angle) < 0.0000000001 Then
            'IT IS ON THE Y AXIS THE FOURTH QUADRANT
            N.X = Xc
            N.Y = Yc - Radius
        ElseIf Math.Abs(Math.PI - Angle) < 0.0000000001 Then
            'IT IS ON THE X AXIS THE THIRD QUADRANT
            N.X = Xc - Radius
            N.Y = Yc
        Else
            N.X = Xc + Radius * Math.Cos(Angle)
            N.Y = Yc + Radius * Math.Sin(Angle)
        End If
    End Sub
    ''' <summary>
    ''' Node3D version without the exact-axis cases, so points landing on an axis keep cos/sin
    ''' rounding; Z is not changed.
    ''' </summary>
    Sub Rotate_Coordinates(ByRef N As MOD_RC_Slab.Node3D, ByRef Xc As Double, ByRef Yc As Double, ByRef THETArad As Double)
        Dim Radius As Double
        Dim Angle As Double
        Radius = Math.Sqrt((N.X - Xc) ^ 2 + (N.Y - Yc) ^ 2)
        If Radius <= 0 Then Exit Sub
        Angle = FindAnglefromX(N.X, N.Y, Xc, Yc)
        Angle = Angle + THETArad
        N.X = Xc + Radius * Math.Cos(Angle)
        N.Y = Yc + Radius * Math.Sin(Angle)
    End Sub

    ''' <summary>
    ''' Rotates every array point about (Xc,Yc). A zero angle returns at once, and points on the
    ''' centre are skipped.
    ''' </summary>
    Sub Rotate_CoordinatesMult(ByRef X() As Double, ByRef Y() As Double, ByRef Xc As Double, ByRef Yc As Double, ByRef THETArad As Double)
        Dim i As Integer
        Dim N As Integer
        Dim Radius As Double
        Dim Angle As Double
        If THETArad = 0 Then Exit Sub
        N = X.GetUpperBound(0)
        For i = 0 To N
            Radius = Math.Sqrt((X(i) - Xc) ^ 2 + (Y(i) - Yc) ^ 2)
            If Radius <= 0 Then
            Else
                Angle = FindAnglefromX(X(i), Y(i), Xc, Yc)
                Angle = Angle + THETArad
                X(i) = Xc + Radius * Math.Cos(Angle)
                Y(i) = Yc + Radius * Math.Sin(Angle)
            End If

        Next i
    End Sub
    ''' <summary>
    ''' Node3D list form, setting X and Y through each list element.
    ''' </summary>
    Sub Rotate_CoordinatesMult(ByRef N As List(Of MOD_RC_Slab.Node3D), ByRef Xc As Double, ByRef Yc As Double, ByRef THETArad As Double)
        Dim i As Integer
        Dim Radius As Double
        Dim Angle As Double
        If THETArad = 0 Then Exit Sub

        For i = 0 To N.Count - 1
            Radius = Math.Sqrt((N(i).X - Xc) ^ 2 + (N(i).Y - Yc) ^ 2)
            If Radius <= 0 Then
            Else
                Angle = FindAnglefromX(N(i).X, N(i).Y, Xc, Yc)
                Angle = Angle + THETArad
                N(i).X = Xc + Radius * Math.Cos(Angle)
                N(i).Y = Yc + Radius * Math.Sin(Angle)
            End If

        Next i
    End Sub
    ''' <summary>
    ''' Delegates each NODE to Rotate_Coordinates, so these points, unlike the other Mult overloads,
    ''' get the exact-axis cases.
    ''' </summary>
    Sub Rotate_CoordinatesMult(ByRef N As List(Of MOD_NodeClass.NODE), ByRef Xc As Double, ByRef Yc As Double, ByRef THETArad As Double)
        Dim i As Integer
        If THETArad = 0 Then Exit Sub
        For i = 0 To N.Count - 1
            Rotate_Coordinates(N(i), Xc, Yc, THETArad)
        Next i
    End Sub
    Sub Rotate_CoordinatesMult(ByRef N As List(Of ModMain.Dpoint), ByRef Xc As Double, ByRef Yc As Double, ByRef THETArad As Double)
        Dim i As Integer
        Dim Radius As Double
        Dim Angle As Double
        If THETArad = 0 Then Exit Sub

        For i = 0 To N.Count - 1
            Radius = Math.Sqrt((N(i).X - Xc) ^ 2 + (N(i).Y - Yc) ^ 2)
            If Radius <= 0 Then
            Else
                Angle = FindAnglefromX(N(i).X, N(i).Y, Xc, Yc)
                Angle = Angle + THETArad
                ' Each point is replaced by a new Dpoint rather than changed through the list
                ' indexer.
                N(i) = New ModMain.Dpoint() With {.X = Xc + Radius * Math.Cos(Angle), .Y = Yc + Radius * Math.Sin(Angle)}
            End If
        Next i
    End Sub


    ''' <summary>
    ''' Adds DX and DY to every point in place. An exception part way through is swallowed, so
    ''' earlier points stay moved and later ones do not.
    ''' </summary>
    Sub Move_Coordinates(ByRef X() As Double, ByRef Y() As Double, ByRef DX As Double, ByRef DY As Double)
        Dim i As Integer
        Dim N As Integer
        Try
            N = X.GetUpperBound(0)
            For i = 0 To N
                X(i) = X(i) + DX
                Y(i) = Y(i) + DY
            Next i
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Shifts X and Y of each Node3D; Z is untouched.
    ''' </summary>
    Sub Move_Coordinates(ByRef v As List(Of MOD_RC_Slab.Node3D), ByRef DX As Double, ByRef DY As Double)
        Try
            For Each node1 In v
                node1.X = node1.X + DX
                node1.Y = node1.Y + DY
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Each NODE is moved by MoveNode with the same DX and DY.
    ''' </summary>
    Sub Move_Coordinates(ByRef v As List(Of MOD_NodeClass.NODE), ByRef DX As Double, ByRef DY As Double)
        Dim node1 As MOD_NodeClass.NODE
        Try
            For Each node1 In v
                MoveNode(node1, DX, DY)
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Stores a new shifted Dpoint back into each slot of the list; an empty list returns at once.
    ''' </summary>
    Sub Move_Coordinates(ByRef v As List(Of ModMain.Dpoint), ByRef DX As Double, ByRef DY As Double)
        Dim i As Integer
        Dim N As Integer
        Try
            If v.Count = 0 Then Exit Sub
            N = v.Count - 1
            For i = 0 To N
                v(i) = New ModMain.Dpoint() With {.X = v(i).X + DX, .Y = v(i).Y + DY}
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Single Dpoint rotation that returns early for a zero angle or a point on the centre, with no
    ''' exact-axis cases.
    ''' </summary>
    Sub Rotate_Coordinates(ByRef N As ModMain.Dpoint, ByRef Xc As Double, ByRef Yc As Double, ByRef THETArad As Double)
        Dim Radius As Double
        Dim Angle As Double
        If THETArad = 0 Then Exit Sub
        Radius = Math.Sqrt((N.X - Xc) ^ 2 + (N.Y - Yc) ^ 2)
        If Radius <= 0 Then Exit Sub
        Angle = FindAnglefromX(N.X, N.Y, Xc, Yc)
        Angle = Angle + THETArad
        N.X = Xc + Radius * Math.Cos(Angle)
        N.Y = Yc + Radius * Math.Sin(Angle)
    End Sub
    ''' <summary>
    ''' N(i) is a property access passed ByRef, so Visual Basic copies the rotated value back into
    ''' the list after each call. A Nothing list is ignored.
    ''' </summary>
    Sub Rotate_Coordinates(ByRef N As List(Of ModMain.Dpoint), ByRef Xc As Double, ByRef Yc As Double, ByRef THETArad As Double)
        If N Is Nothing Then Exit Sub
        For i = 0 To N.Count - 1
            Rotate_Coordinates(N(i), Xc, Yc, THETArad)
        Next i
    End Sub
    ''' <summary>
    ''' Maps VAL to a color with alpha 255: VAL1 or below gives (R1,G1,B1), VAL2 or above gives
    ''' (R2,G2,B2), and values between are interpolated per channel by ratio =
    ''' (VAL-VAL1)/(VAL2-VAL1). With Range3B the two ends become pure blue and pure red, and the
    ''' interpolated channels are reshaped in three bands.
    ''' </summary>
    Function RangeColor_VAL(ByRef VAL As Double, ByRef VAL1 As Double, ByRef VAL2 As Double, ByRef R1 As Integer, ByRef G1 As Integer, ByVal B1 As Integer, ByRef R2 As Integer, ByRef G2 As Integer, ByRef B2 As Integer, ByRef Range3B As Boolean) As Color
        Dim ratio As Double
        Dim r_Return As Color = Nothing

        Dim R, G, B As Integer
        Dim ColorMax As Double = 255.0
        Dim ColorMin As Double = 0.0

        If VAL <= VAL1 Then
            If Range3B = False Then r_Return = System.Drawing.Color.FromArgb(255, R1, G1, B1) Else r_Return = Color.FromArgb(255, CInt(ColorMin), CInt(ColorMin), CInt(ColorMax))
        ElseIf VAL >= VAL2 Then
            If Range3B = False Then r_Return = System.Drawing.Color.FromArgb(255, R2, G2, B2) Else r_Return = Color.FromArgb(255, CInt(ColorMax), CInt(ColorMin), CInt(ColorMin))
        Else
            Try
                ' For a non-NaN VAL, reaching here means VAL1 < VAL < VAL2, so the divisor is
                ' positive. A NaN VAL fails both comparisons and arrives here; CInt of NaN throws
                ' OverflowException, and the catch falls back to the first color.
                ratio = (VAL - VAL1) / (VAL2 - VAL1)
                R = CInt(R1 + ratio * (R2 - R1))
                G = CInt(G1 + ratio * (G2 - G1))
                B = CInt(B1 + ratio * (B2 - B1))
                ' Example: VAL=5 in 0..10 from (0,0,255) to (255,0,0) gives ratio 0.5, and CInt
                ' rounds 127.5 to 128, so the color is (128,0,128). With Range3B, the middle band
                ' sets G=255, R=CInt(128*0.25)=32 and B=CInt(128*0.5)=64, giving (32,255,64).
                If Range3B = True Then
                    If ratio <= 0.33 Then
                        'BLUE TO CYAN
                        G = CInt(G * 0.5)
                        R = CInt(R * 0.25)
                        B = CInt(ColorMax)
                    ElseIf ratio > 0.33 And ratio <= 0.7 Then
                        'CYAN to YELLOW
                        G = CInt(ColorMax)
                        R = CInt(R * 0.25)
                        B = CInt(B * 0.5)
                    Else
                        'YELLOW TO RED
                        R = CInt(ColorMax)
                        B = CInt(B * 0.5)
                        G = CInt(G * 0.25)
                    End If
                End If
            Catch ex As Exception
                R = R1 : B = B1 : G = G1
            End Try
            ' Clamping keeps each channel in 0-255, the range Color.FromArgb accepts without
            ' throwing.
            If R > 255 Then R = CInt(ColorMax)
            If B > 255 Then B = CInt(ColorMax)
            If G > 255 Then G = CInt(ColorMax)
            If R < 0 Then R = CInt(ColorMin)
            If B < 0 Then B = CInt(ColorMin)
            If G < 0 Then G = CInt(ColorMin)
            Return Color.FromArgb(255, R, G, B)
        End If

        Return r_Return

    End Function
    ''' <summary>
    ''' Moves N1 by OFFset along a direction given by plan angle AlphaXYRAD and elevation AzRAD,
    ''' both in radians: OFFset·cos(Az) is split between X and Y, and OFFset·sin(Az) goes to Z.
    ''' Example: OFFset 10, Az 0, Alpha π/2 adds 10 to Y, up to rounding.
    ''' </summary>
    Sub OffSetNodeRAD(ByRef N1 As MOD_NodeClass.NODE, ByRef OFFset As Double, ByRef AlphaXYRAD As Double, ByRef AzRAD As Double)
        Dim OFX As Double

        OFX = OFFset * Math.Cos(AzRAD)

        N1.X = N1.X + OFX * Math.Cos(AlphaXYRAD)
        N1.Y = N1.Y + OFX * Math.Sin(AlphaXYRAD)
        N1.Z = N1.Z + OFFset * Math.Sin(AzRAD)
    End Sub
    ''' <summary>
    ''' Node3D form of the same radian offset.
    ''' </summary>
    Sub OffSetNodeRAD(ByRef N1 As MOD_RC_Slab.Node3D, ByRef OFFset As Double, ByRef AlphaXYRAD As Double, ByRef AzRAD As Double)
        Dim OFX As Double

        OFX = OFFset * Math.Cos(AzRAD)

        N1.X = N1.X + OFX * Math.Cos(AlphaXYRAD)
        N1.Y = N1.Y + OFX * Math.Sin(AlphaXYRAD)
        N1.Z = N1.Z + OFFset * Math.Sin(AzRAD)
    End Sub
    ''' <summary>
    ''' Degree version: both angles are converted with π/180 before Cos and Sin.
    ''' </summary>
    Sub OffSetNode(ByRef N1 As MOD_NodeClass.NODE, ByRef OFFset As Double, ByRef AlphaXY As Double, ByRef Az As Double)
        Dim OFX As Double

        OFX = OFFset * Math.Cos(Az * Math.PI / 180)

        N1.X = N1.X + OFX * Math.Cos(AlphaXY * Math.PI / 180)
        N1.Y = N1.Y + OFX * Math.Sin(AlphaXY * Math.PI / 180)
        N1.Z = N1.Z + OFFset * Math.Sin(Az * Math.PI / 180)
    End Sub
    ''' <summary>
    ''' Builds a new Node3D at (x,y,z) plus the degree offset; the inputs are not changed.
    ''' </summary>
    Function OffSetNode(ByRef x As Double, ByRef y As Double, ByRef z As Double, ByRef OFFset As Double, ByRef AlphaXY As Double, ByRef Az As Double) As MOD_RC_Slab.Node3D
        Dim OFX As Double

        OFX = OFFset * Math.Cos(Az * Math.PI / 180)
        Dim n1 As New MOD_RC_Slab.Node3D()
        n1.X = x + OFX * Math.Cos(AlphaXY * Math.PI / 180)
        n1.Y = y + OFX * Math.Sin(AlphaXY * Math.PI / 180)
        n1.Z = z + OFFset * Math.Sin(Az * Math.PI / 180)
        Return n1
    End Function
    ''' <summary>
    ''' Returns a new NODE built from N1's coordinates; N1 itself is not moved.
    ''' </summary>
    Function OffSetNodeObj(ByRef N1 As MOD_NodeClass.NODE, ByRef OFFset As Double, ByRef AlphaXY As Double, ByRef Az As Double) As MOD_NodeClass.NODE
        Dim OFX As Double

        OFX = OFFset * Math.Cos(Az * Math.PI / 180)

        OffSetNodeObj = New MOD_NodeClass.NODE(False)
        OffSetNodeObj.X = N1.X + OFX * Math.Cos(AlphaXY)
        OffSetNodeObj.Y = N1.Y + OFX * Math.Sin(AlphaXY)
        OffSetNodeObj.Z = N1.Z + OFFset * Math.Sin(Az)
    End Function

    ''' <summary>
    ''' Returns a new Node3D offset from N1 with both angles in degrees; N1 is not changed.
    ''' </summary>
    Function OffSetNode3D(ByRef N1 As MOD_RC_Slab.Node3D, ByRef OFFset As Double, ByRef AlphaXY As Double, ByRef Az As Double) As MOD_RC_Slab.Node3D
        Dim OFX As Double

        OFX = OFFset * Math.Cos(Az * Math.PI / 180)

        Dim NewNode As New MOD_RC_Slab.Node3D()
        NewNode.X = N1.X + OFX * Math.Cos(AlphaXY * Math.PI / 180)
        NewNode.Y = N1.Y + OFX * Math.Sin(AlphaXY * Math.PI / 180)
        NewNode.Z = N1.Z + OFFset * Math.Sin(Az * Math.PI / 180)
        Return NewNode
    End Function
    ''' <summary>
    ''' Plan angle in radians, Az still in degrees; returns a new node and leaves N1 alone.
    ''' </summary>
    Function OffSetNode3DRad(ByRef N1 As MOD_RC_Slab.Node3D, ByRef OFFset As Double, ByRef AlphaXYrad As Double, ByRef Az As Double) As MOD_RC_Slab.Node3D
        Dim OFX As Double

        OFX = OFFset * Math.Cos(Az * Math.PI / 180)

        Dim NewNode As New MOD_RC_Slab.Node3D()
        NewNode.X = N1.X + OFX * Math.Cos(AlphaXYrad)
        NewNode.Y = N1.Y + OFX * Math.Sin(AlphaXYrad)
        NewNode.Z = N1.Z + OFFset * Math.Sin(Az * Math.PI / 180)
        Return NewNode
    End Function
    ''' <summary>
    ''' pt1 and pt2 are the points FindProjectionPointToLine computes for PT from P1 and from P2
    ''' with THETArad. The result is True when L1+L2, PT's distances to them, stays under 1.001
    ''' times their separation L0; that 0.1% slack absorbs rounding. Otherwise the function keeps
    ''' its default False.
    ''' </summary>
    Function PointIsWithinStrip(ByRef P1 As MOD_RC_Slab.Node3D, ByRef P2 As MOD_RC_Slab.Node3D, ByRef THETArad As Double, ByRef PT As MOD_RC_Slab.Node3D) As Boolean
        Dim pt1 As MOD_RC_Slab.Node3D = New MOD_RC_Slab.Node3D()
        Call FindProjectionPointToLine(P1.Y, P1.X, THETArad, PT.X, PT.Y, pt1.X, pt1.Y)
        Dim pt2 As MOD_RC_Slab.Node3D = New MOD_RC_Slab.Node3D()
        Call FindProjectionPointToLine(P2.Y, P2.X, THETArad, PT.X, PT.Y, pt2.X, pt2.Y)
        Dim L1 As Double = Node_DistancePlan(PT, pt1)
        Dim L2 As Double = Node_DistancePlan(PT, pt2)
        Dim L0 As Double = Node_DistancePlan(pt1, pt2)
        If L1 + L2 < 1.001 * L0 Then PointIsWithinStrip = True
    End Function
    ''' <summary>
    ''' Takes the point FindProjectionPointToLine gives for (x,y) on the line from (x0,y0) at the
    ''' angle of (x1,y1), writing it to xP and yP even when False is returned. Three tests follow.
    ''' (x,y) must be within SearchDistance of that point, the point no farther from (x0,y0) than
    ''' (x1,y1) is, and its direction from (x0,y0) must match Angle1 to three decimals.
    ''' </summary>
    Function PointIsWithinLineSearchLimits(ByRef x As Double, ByRef y As Double, ByRef x0 As Double, ByRef y0 As Double, ByRef x1 As Double, ByRef y1 As Double, ByRef xP As Double, ByRef yP As Double, ByRef SearchDistance As Double) As Boolean
        Dim Angle1 As Double
        Angle1 = FindAnglefromX(x1, y1, x0, y0)
        Call FindProjectionPointToLine(y0, x0, Angle1, x, y, xP, yP)
        Dim D1 As Double
        D1 = Math.Sqrt((xP - x) ^ 2 + (yP - y) ^ 2)
        If D1 > SearchDistance Then
            Return False
        Else
            D1 = Math.Sqrt((xP - x0) ^ 2 + (yP - y0) ^ 2)
            Dim d2 As Double
            d2 = Math.Sqrt((x1 - x0) ^ 2 + (y1 - y0) ^ 2)
            If D1 > d2 Then
                Return False
            Else
                Dim Angle2 As Double
                Angle2 = FindAnglefromX(xP, yP, x0, y0)
                If Math.Round(Angle2, 3) = Math.Round(Angle1, 3) Then
                    Return True
                Else
                    Return False
                End If
            End If
        End If
    End Function
End Module
End Namespace
