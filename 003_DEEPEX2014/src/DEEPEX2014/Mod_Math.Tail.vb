' Members of Mod_Math that callers name and no file held (geometry along paths and lines,
' blends, conversions), written from their callers.
Namespace DEEPEX2014
Partial Module Mod_Math

    Function coth(ByVal X As Double) As Double
        Return Math.Cosh(X) / Math.Sinh(X)
    End Function

    Function Temperature_ConvertFtoC(ByVal T As Double) As Double
        Return (T - 32.0#) * 5.0# / 9.0#
    End Function

    Function Temperature_ConvertCtoF(ByVal T As Double) As Double
        Return T * 9.0# / 5.0# + 32.0#
    End Function

    ''' <summary>
    ''' Value placed between the low, average and high values by Percent (the "% closer to upper
    ''' limit" setting): 0 gives Low, 50 Ave and 100 High, linearly in between, as the two-value
    ''' blends of the CPT methods do (0 the low curve, 100 the upper one).
    ''' </summary>
    Function ReturnValBetweenLowAveHigh(ByVal Low As Double, ByVal Ave As Double, ByVal High As Double, ByVal Percent As Double) As Double
        Dim P As Double = Math.Max(0.0#, Math.Min(100.0#, Percent))
        If P <= 50 Then Return Low + (Ave - Low) * P / 50
        Return Ave + (High - Ave) * (P - 50) / 50
    End Function

    ''' <summary>
    ''' Trapezoidal integral of Y over the ascending X between a and b; the ends are interpolated
    ''' inside their segments and nothing outside the X range is added.
    ''' </summary>
    Function Integral_Array(ByRef X() As Double, ByRef Y() As Double, ByVal a As Double, ByVal b As Double) As Double
        Dim S As Double = 0
        For i As Integer = 0 To Math.Min(X.Length, Y.Length) - 2
            Dim x1 As Double = Math.Max(X(i), a), x2 As Double = Math.Min(X(i + 1), b)
            If x2 <= x1 Or X(i + 1) = X(i) Then Continue For
            Dim m As Double = (Y(i + 1) - Y(i)) / (X(i + 1) - X(i))
            Dim y1 As Double = Y(i) + m * (x1 - X(i)), y2 As Double = Y(i) + m * (x2 - X(i))
            S += 0.5 * (y1 + y2) * (x2 - x1)
        Next
        Return S
    End Function

    ''' <summary>Area shared by two circles of diameters D1 and D2 whose centres are d apart.</summary>
    Function Area_InteresectionCircles(ByVal D1 As Double, ByVal D2 As Double, ByVal d As Double) As Double
        Dim r1 As Double = 0.5 * D1, r2 As Double = 0.5 * D2
        If d >= r1 + r2 Then Return 0
        If d <= Math.Abs(r1 - r2) Then Return Math.PI * Math.Min(r1, r2) ^ 2
        Dim a1 As Double = Math.Acos((d * d + r1 * r1 - r2 * r2) / (2 * d * r1))
        Dim a2 As Double = Math.Acos((d * d + r2 * r2 - r1 * r1) / (2 * d * r2))
        Return r1 * r1 * (a1 - Math.Sin(2 * a1) / 2) + r2 * r2 * (a2 - Math.Sin(2 * a2) / 2)
    End Function

    ''' <summary>
    ''' Second moments of the two thin arcs (radius R, thickness t, each spanning the angle Theta)
    ''' that lie symmetrically at the top and bottom of a pipe; Theta = pi gives the full ring pi R^3 t.
    ''' Ixx is about the horizontal axis, Iyy about the vertical one.
    ''' </summary>
    Function ThinPipeSymmetricalSectorIxx(ByVal Theta As Double, ByVal R As Double, ByVal t As Double) As Double
        Dim b As Double = Theta / 2
        Return 2 * t * R ^ 3 * (b + Math.Sin(2 * b) / 2)
    End Function

    Function ThinPipeSymmetricalSectorIyy(ByVal Theta As Double, ByVal R As Double, ByVal t As Double) As Double
        Dim b As Double = Theta / 2
        Return 2 * t * R ^ 3 * (b - Math.Sin(2 * b) / 2)
    End Function

    ''' <summary>Distance of point (xp, yp) from the line through (x0, y0) at angle THETArad.</summary>
    Function PointDistanceToLine(ByVal x0 As Double, ByVal y0 As Double, ByVal THETArad As Double, ByVal xp As Double, ByVal yp As Double) As Double
        Return Math.Abs(-(xp - x0) * Math.Sin(THETArad) + (yp - y0) * Math.Cos(THETArad))
    End Function

    ''' <summary>
    ''' True when (xp, yp) lies on the segment from (x1, y1) to (x2, y2), its distance from the line
    ''' and its overrun past the ends rounding to 0 at Digits decimals.
    ''' </summary>
    Function PointBelongsToLine(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal xp As Double, ByVal yp As Double, ByVal Digits As Integer) As Boolean
        Dim L As Double = Math.Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2)
        If L = 0 Then Return Math.Round(Math.Sqrt((xp - x1) ^ 2 + (yp - y1) ^ 2), Digits) = 0
        Dim dist As Double = Math.Abs((x2 - x1) * (yp - y1) - (y2 - y1) * (xp - x1)) / L
        Dim s As Double = ((xp - x1) * (x2 - x1) + (yp - y1) * (y2 - y1)) / L
        If Math.Round(dist, Digits) <> 0 Then Return False
        Return Math.Round(s, Digits) >= 0 And Math.Round(s - L, Digits) <= 0
    End Function

    Function PointBelongsToLine(ByRef A As MOD_NodeClass.NODE, ByRef B As MOD_NodeClass.NODE, ByRef P As MOD_NodeClass.NODE, ByVal Digits As Integer) As Boolean
        Return PointBelongsToLine(A.X, A.Y, B.X, B.Y, P.X, P.Y, Digits)
    End Function

    Function PointBelongsToLine(ByRef A As MOD_RC_Slab.Node3D, ByRef B As MOD_RC_Slab.Node3D, ByRef P As MOD_RC_Slab.Node3D, ByVal Digits As Integer) As Boolean
        Return PointBelongsToLine(A.X, A.Y, B.X, B.Y, P.X, P.Y, Digits)
    End Function

    ''' <summary>True when every point (X(i), Y(i)) lies on the segment from (x1, y1) to (x2, y2).</summary>
    Function PointsBelongToLine(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByRef X() As Double, ByRef Y() As Double, ByVal Digits As Integer) As Boolean
        For i As Integer = 0 To X.Length - 1
            If Not PointBelongsToLine(x1, y1, x2, y2, X(i), Y(i), Digits) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Crossing of the infinite line through (x1, y1)-(x2, y2) with the one through (x3, y3)-(x4, y4);
    ''' False for parallel lines.
    ''' </summary>
    Function LinesInfiniteIntersectWithPointDef(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double, ByVal x4 As Double, ByVal y4 As Double, ByRef Xint As Double, ByRef Yint As Double) As Boolean
        Dim den As Double = (x1 - x2) * (y3 - y4) - (y1 - y2) * (x3 - x4)
        If Math.Abs(den) < 0.000000001 Then Return False
        Dim a As Double = x1 * y2 - y1 * x2, b As Double = x3 * y4 - y3 * x4
        Xint = (a * (x3 - x4) - (x1 - x2) * b) / den
        Yint = (a * (y3 - y4) - (y1 - y2) * b) / den
        Return True
    End Function

    Function LinesInfiniteIntersectWithNodeDef(ByRef A1 As MOD_NodeClass.NODE, ByRef A2 As MOD_NodeClass.NODE, ByRef B1 As MOD_NodeClass.NODE, ByRef B2 As MOD_NodeClass.NODE, ByRef NINT As MOD_NodeClass.NODE) As Boolean
        Dim xi, yi As Double
        If Not LinesInfiniteIntersectWithPointDef(A1.X, A1.Y, A2.X, A2.Y, B1.X, B1.Y, B2.X, B2.Y, xi, yi) Then Return False
        NINT.X = xi
        NINT.Y = yi
        Return True
    End Function

    ''' <summary>
    ''' True when segment 2 crosses segment 1 away from segment 1's ends (by more than 10^-Digits
    ''' of its length); touching segment 2 at its own ends counts.
    ''' </summary>
    Function LineSegmentsIntersectLine1InMiddle(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double, ByVal x4 As Double, ByVal y4 As Double, ByVal Digits As Integer) As Boolean
        Dim den As Double = (x2 - x1) * (y4 - y3) - (y2 - y1) * (x4 - x3)
        If Math.Abs(den) < 0.000000001 Then Return False
        Dim t As Double = ((x3 - x1) * (y4 - y3) - (y3 - y1) * (x4 - x3)) / den
        Dim u As Double = ((x3 - x1) * (y2 - y1) - (y3 - y1) * (x2 - x1)) / den
        Dim tol As Double = 10 ^ (-Digits)
        Return t > tol And t < 1 - tol And u >= -tol And u <= 1 + tol
    End Function

    ''' <summary>
    ''' Foot of the perpendicular from the circle centre (xc, yc) on the line through (x0, y0) at
    ''' angle THETArad, the middle of the chord the line cuts; False when the line misses the circle.
    ''' </summary>
    Function LineCircleIntersect(ByVal x0 As Double, ByVal y0 As Double, ByVal THETArad As Double, ByVal xc As Double, ByVal yc As Double, ByVal R As Double, ByRef xOut As Double, ByRef yOut As Double) As Boolean
        Dim c As Double = Math.Cos(THETArad), s As Double = Math.Sin(THETArad)
        Dim tP As Double = (xc - x0) * c + (yc - y0) * s
        xOut = x0 + tP * c
        yOut = y0 + tP * s
        Return Math.Sqrt((xc - xOut) ^ 2 + (yc - yOut) ^ 2) <= R
    End Function

    ''' <summary>
    ''' Where the line through (X0, Y0) at angle THETArad cuts the window: the entry point (going
    ''' along THETArad) in X1, Y1 and the exit point in X2, Y2, with their window sides in Side1 and
    ''' Side2 (0 Ymax, 1 Xmin, 2 Ymin, 3 Xmax). False when the line misses the window.
    ''' </summary>
    Function ArrowBoxIntersect(ByVal X0 As Double, ByVal Y0 As Double, ByVal THETArad As Double, ByVal Xmin As Double, ByVal Xmax As Double, ByVal Ymax As Double, ByVal Ymin As Double,
                               ByRef X1 As Double, ByRef Y1 As Double, ByRef Side1 As Integer, ByRef X2 As Double, ByRef Y2 As Double, ByRef Side2 As Integer) As Boolean
        Dim c As Double = Math.Cos(THETArad), s As Double = Math.Sin(THETArad)
        Dim tList As New List(Of Double), sList As New List(Of Integer)
        Dim eps As Double = 0.000000001
        If Math.Abs(s) > eps Then
            For Each side As Integer In {0, 2}
                Dim yS As Double = If(side = 0, Ymax, Ymin)
                Dim t As Double = (yS - Y0) / s
                Dim xx As Double = X0 + t * c
                If xx >= Xmin - eps And xx <= Xmax + eps Then tList.Add(t) : sList.Add(side)
            Next
        End If
        If Math.Abs(c) > eps Then
            For Each side As Integer In {1, 3}
                Dim xS As Double = If(side = 1, Xmin, Xmax)
                Dim t As Double = (xS - X0) / c
                Dim yy As Double = Y0 + t * s
                If yy >= Ymin - eps And yy <= Ymax + eps Then tList.Add(t) : sList.Add(side)
            Next
        End If
        If tList.Count < 2 Then Return False
        Dim iMin As Integer = 0, iMax As Integer = 0
        For i As Integer = 1 To tList.Count - 1
            If tList(i) < tList(iMin) Then iMin = i
            If tList(i) > tList(iMax) Then iMax = i
        Next
        If tList(iMax) - tList(iMin) < eps Then Return False
        X1 = X0 + tList(iMin) * c : Y1 = Y0 + tList(iMin) * s : Side1 = sList(iMin)
        X2 = X0 + tList(iMax) * c : Y2 = Y0 + tList(iMax) * s : Side2 = sList(iMax)
        Return True
    End Function

    ''' <summary>
    ''' Plan projection of (x, y) on the path: the nearest point of its segments, with Z
    ''' interpolated along that segment. SegmentIndex returns the index of the segment's first node
    ''' (-1 and Nothing for a path of fewer than two nodes).
    ''' </summary>
    Function ProjectionPointAtPath(ByRef L As List(Of MOD_RC_Slab.Node3D), ByVal x As Double, ByVal y As Double, ByRef SegmentIndex As Integer) As MOD_RC_Slab.Node3D
        SegmentIndex = -1
        If L Is Nothing OrElse L.Count < 2 Then Return Nothing
        Dim best As MOD_RC_Slab.Node3D = Nothing
        Dim bestD As Double = Double.MaxValue
        For i As Integer = 0 To L.Count - 2
            Dim A As MOD_RC_Slab.Node3D = L(i), B As MOD_RC_Slab.Node3D = L(i + 1)
            Dim dx As Double = B.X - A.X, dy As Double = B.Y - A.Y
            Dim L2 As Double = dx * dx + dy * dy
            Dim t As Double = 0
            If L2 > 0 Then t = Math.Max(0, Math.Min(1, ((x - A.X) * dx + (y - A.Y) * dy) / L2))
            Dim P As New MOD_RC_Slab.Node3D(A.X + t * dx, A.Y + t * dy, A.Z + t * (B.Z - A.Z))
            Dim d As Double = (P.X - x) ^ 2 + (P.Y - y) ^ 2
            If d < bestD Then bestD = d : best = P : SegmentIndex = i
        Next
        Return best
    End Function

    ''' <summary>Plan length of the path from its first node to node Index.</summary>
    Function PathDistanceToNode(ByRef L As List(Of MOD_RC_Slab.Node3D), ByVal Index As Integer) As Double
        Dim S As Double = 0
        For i As Integer = 1 To Math.Min(Index, L.Count - 1)
            S += Math.Sqrt((L(i).X - L(i - 1).X) ^ 2 + (L(i).Y - L(i - 1).Y) ^ 2)
        Next
        Return S
    End Function

    ''' <summary>The node of the path nearest in plan to N (Nothing for an empty path).</summary>
    Function PathFindClosestNode(ByRef L As List(Of MOD_RC_Slab.Node3D), ByRef N As MOD_RC_Slab.Node3D) As MOD_RC_Slab.Node3D
        Dim best As MOD_RC_Slab.Node3D = Nothing
        Dim bestD As Double = Double.MaxValue
        For Each P As MOD_RC_Slab.Node3D In L
            Dim d As Double = (P.X - N.X) ^ 2 + (P.Y - N.Y) ^ 2
            If d < bestD Then bestD = d : best = P
        Next
        Return best
    End Function
End Module
End Namespace
