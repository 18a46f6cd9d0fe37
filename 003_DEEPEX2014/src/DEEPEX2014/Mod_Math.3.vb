' Plane-geometry helpers for circles, lines and polylines: segment–circle intersection, the circle
' through three points, the perpendicular projection of a point onto a line or segment, and the
' crossings of a vertical or horizontal scan line with a polyline given as coordinate arrays,
' PointF arrays or Dpoint lists. The circle fit and the point-and-angle projection each have one
' Double-based core. The node, vertex and Node3D overloads forward to it, passing coordinates
' ByRef so that results are written straight into the caller's objects. Angles are in radians and
' come from FindAnglefromX. Most functions report success through a Boolean or a -1 sentinel.
Imports System.Math
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports DEEPEX2014.MOD_ConcreteDetailSection
Imports DEEPEX2014.MOD_DYNAMIC_ANALYSIS
Imports DeepExLink
Imports GeometryLibNet._2D.Bending
Imports ModMain
Imports ModMain.MOD_BEZIER_3

Namespace DEEPEX2014
Partial Module Mod_Math

    ''' <summary>
    ''' Intersects the segment (x1,y1)-(x2,y2) with the circle centred at (xc,yc) of radius rc, with
    ''' separate branches for vertical, horizontal and sloped segments. Hits collect in the local
    ''' arrays a, b and c (x, y, angle) and are handed to xint, yint and ang only when at least one
    ''' exists, so on False the caller's arrays stay as passed. When IncludeTopPointB is False, the
    ''' horizontal and sloped branches drop points with y greater than yc, and the vertical branch
    ''' keeps only the yc - root.
    ''' </summary>
    Function Circle_InterLine(ByRef x1 As Double, ByVal y1 As Double, ByRef x2 As Double, ByRef y2 As Double,
                              ByRef xc As Double, ByRef yc As Double, ByRef rc As Double,
                              ByRef xint() As Double, ByRef yint() As Double, ByRef ang() As Double, ByRef IncludeTopPointB As Boolean) As Boolean
        Circle_InterLine = False

        ''vertical line satisfy the function directly
        Dim YY1 As Double
        Dim YY2 As Double
        Dim a() As Double
        Dim b() As Double
        Dim c() As Double
        Dim A1 As Double
        Dim B1 As Double
        Dim ProblemDetected As Boolean
        Dim xminimum As Double
        Dim yminimum As Double
        Dim xMaximum As Double
        Dim yMaximum As Double
        Dim BB As Double
        Dim a1x As Double
        Dim CC As Double
        Dim BC As Double
        Dim Equation As Boolean
        Dim k As Integer
        ' k is the last filled index; each hit grows a, b and c together by ReDim Preserve so the
        ' three arrays always have the same length.
        k = -1
        ' Vertical segment: solve the circle for y at x = x1. Only an x strictly inside (xc - rc,
        ' xc + rc) gives two roots; the Else branch handles x exactly on xc - rc or xc + rc, where
        ' the line touches the circle at (x1, yc).
        If x2 = x1 Then
            xminimum = xc - rc
            If x1 > xminimum And x1 < xc + rc Then
                ' Root with the smaller y, kept only if it lies between y1 and y2 inclusive.
                ' Example: centre (0,0), rc 5, x1 = 3 gives y = -4.
                YY1 = yc - Math.Sqrt(Math.Pow(rc, 2) - Math.Pow((x1 - xc), 2)) 'top point
                If Max(y1, y2) >= YY1 And Min(y1, y2) <= YY1 Then
                    k += 1
                    ReDim Preserve a(k)
                    ReDim Preserve b(k)
                    ReDim Preserve c(k)
                    a(k) = x1
                    b(k) = YY1
                    c(k) = FindAnglefromX(x1, YY1, xc, yc)
                    Circle_InterLine = True
                End If
                ' With the flag set, the larger-y root (y = 4 in the example above) is also tested
                ' against the segment's y range.
                If IncludeTopPointB Then
                    YY2 = yc + Math.Sqrt(Math.Pow(rc, 2) - Math.Pow((x1 - xc), 2)) 'bottom point
                    If Max(y1, y2) >= YY2 And Min(y1, y2) <= YY2 Then
                        k += 1
                        ReDim Preserve a(k)
                        ReDim Preserve b(k)
                        ReDim Preserve c(k)
                        a(k) = x1
                        b(k) = YY2
                        c(k) = FindAnglefromX(x1, YY2, xc, yc)
                        Circle_InterLine = True
                    End If
                End If
            Else
                xminimum = xc - rc
                ' Left tangent point (xc - rc, yc) counts when yc lies within the segment's y
                ' range; its angle is set directly to PI rather than computed.
                If xminimum = x1 Then
                    If y1 < y2 Then
                        If y1 <= yc And yc <= y2 Then
                            k += 1
                            ReDim Preserve a(k)
                            ReDim Preserve b(k)
                            ReDim Preserve c(k)
                            b(k) = yc
                            a(k) = x1
                            c(k) = Math.PI
                            Circle_InterLine = True
                        End If
                    Else
                        If y2 <= yc And yc <= y1 Then
                            k += 1
                            ReDim Preserve a(k)
                            ReDim Preserve b(k)
                            ReDim Preserve c(k)
                            b(k) = yc
                            a(k) = x1
                            c(k) = Math.PI
                            Circle_InterLine = True
                        End If
                    End If
                End If

                xMaximum = xc + rc
                ' Right tangent point (xc + rc, yc), with angle set directly to 0.
                If xMaximum = x1 Then
                    If y1 < y2 Then
                        If y1 <= yc And yc <= y2 Then
                            k += 1
                            ReDim Preserve a(k)
                            ReDim Preserve b(k)
                            ReDim Preserve c(k)
                            b(k) = yc
                            a(k) = xMaximum
                            c(k) = 0
                            Circle_InterLine = True
                        End If
                    Else
                        If y2 <= yc And yc <= y1 Then
                            k += 1
                            ReDim Preserve a(k)
                            ReDim Preserve b(k)
                            ReDim Preserve c(k)
                            b(k) = yc
                            a(k) = xMaximum
                            c(k) = 0
                            Circle_InterLine = True
                        End If
                    End If
                End If
            End If
        Else
            ''first calculate 2 bottom points
            Try
                ' Slope dy/dx from differences rounded to 8 decimals, so a segment whose rise
                ' rounds to zero is treated as horizontal.
                A1 = Math.Round(y2 - y1, 8)
                B1 = Math.Round(x2 - x1, 8)
                A1 = A1 / B1
            Catch ex As Exception

            End Try
            ' Horizontal segment: here YY1 and YY2 hold x values, xc ∓ sqrt(rc² - (y1-yc)²).
            ' Example: centre (0,0), rc 5, y1 = 3 gives x = -4 and 4, each kept if it lies within
            ' the segment's x range. With y1 > yc and the flag off, the function exits with no
            ' points and returns False.
            If A1 = 0 Then
                'hoing ngang to dinh tren
                If y1 <= yc + rc And y1 >= yc - rc Then
                    If Not IncludeTopPointB AndAlso y1 > yc Then GoTo exit3
                    YY1 = xc - Math.Sqrt(Math.Pow(rc, 2) - Math.Pow((y1 - yc), 2)) 'top point
                    If YY1 >= Min(x1, x2) And YY1 <= Max(x1, x2) Then
                        k += 1
                        ReDim Preserve a(k)
                        ReDim Preserve b(k)
                        ReDim Preserve c(k)
                        a(k) = YY1
                        b(k) = y1
                        c(k) = FindAnglefromX(a(k), b(k), xc, yc)
                        Circle_InterLine = True
                    End If
                    YY2 = xc + Math.Sqrt(Math.Pow(rc, 2) - Math.Pow((y1 - yc), 2)) 'bottom point
                    If YY2 >= Min(x1, x2) And YY2 <= Max(x1, x2) Then
                        k += 1
                        ReDim Preserve a(k)
                        ReDim Preserve b(k)
                        ReDim Preserve c(k)
                        a(k) = YY2
                        b(k) = y1
                        c(k) = FindAnglefromX(a(k), b(k), xc, yc)
                        Circle_InterLine = True
                    End If
                End If
                ' If neither root lies on the segment, control falls through to the general
                ' quadratic with A1 = 0.
                If Circle_InterLine Then GoTo exit3
            End If

            'find line eq a1*x+b1*y+c1=0 because of horizol
            BB = 1 + Math.Pow(A1, 2)
            ' Substituting y = y1 + A1(x - x1) into the circle gives BB·x² + BC·x + CC = 0, with
            ' BB = 1 + A1², BC = 2·A1·a1x - 2·xc and CC = a1x² + xc² - rc². Here a1x = y1 - A1·x1
            ' - yc is the line's offset relative to the centre.
            a1x = y1 - A1 * x1 - yc
            CC = Math.Pow(a1x, 2) + Math.Pow(xc, 2) - Math.Pow(rc, 2)
            BC = 2 * A1 * a1x - 2 * xc
            ' Solve_Quadratic receives the three coefficients, and its roots are read back from
            ' YY1 and YY2. After rounding to 8 decimals they are ordered so that YY1 is the
            ' smaller x. Example: centre (0,0), rc 5, segment (-10,-10)-(10,10) gives A1 = 1, a1x
            ' = 0, so 2x² - 25 = 0 and x = ±3.5355.
            Equation = Solve_Quadratic(YY1, YY2, BB, BC, CC)
            YY2 = Math.Round(YY2, 8)
            YY1 = Math.Round(YY1, 8)
            If YY2 < YY1 Then SwapValues(YY1, YY2)
            If Equation Then
                ' Each root within the segment's x range gets its y from the line equation. In the
                ' example, the point at y = -3.5355 is kept, while the one at y = 3.5355 > yc is
                ' dropped unless IncludeTopPointB is set.
                If Min(x1, x2) <= YY1 And YY1 <= Max(x2, x1) Then
                    yminimum = y1 + A1 * (YY1 - x1)
                    If Not IncludeTopPointB AndAlso yminimum > yc Then GoTo param1
                    k += 1

                    ReDim Preserve a(k)
                    ReDim Preserve b(k)
                    ReDim Preserve c(k)
                    a(k) = YY1
                    b(k) = yminimum
                    c(k) = FindAnglefromX(a(k), b(k), xc, yc)
                    Circle_InterLine = True
                End If
param1:
                If Min(x1, x2) <= YY2 And YY2 <= Max(x2, x1) Then
                    yMaximum = y1 + A1 * (YY2 - x1)
                    If Not IncludeTopPointB AndAlso yMaximum > yc Then GoTo para2
                    k += 1
                    ReDim Preserve a(k)
                    ReDim Preserve b(k)
                    ReDim Preserve c(k)
                    a(k) = YY2
                    b(k) = yMaximum
                    c(k) = FindAnglefromX(a(k), b(k), xc, yc)
                    Circle_InterLine = True
                End If
para2:
            Else

            End If
        End If
exit3:

        ' After the ReDim, xint, yint and ang are assigned the local arrays a, b and c, each
        ' holding k + 1 entries in the order they were found.
        If Circle_InterLine Then
            ReDim xint(k), yint(k), ang(k)
            xint = a
            yint = b
            ang = c
        End If
    End Function
    ''' <summary>
    ''' Finds the centre and radius of the circle through three points. Ma and Mb are the slopes of
    ''' chords P1P2 and P2P3, Xc is where their perpendicular bisectors meet, and Yc follows from
    ''' the bisector of P1P2 (slope -1/Ma through its midpoint). Double division does not throw, so
    ''' X1 = X2, X2 = X3, Y1 = Y2 or collinear points (Ma = Mb) give non-finite results. Example:
    ''' (0,5), (3,4), (5,0) give Ma = -1/3, Mb = -2, Xc = 0, Yc = 0, R = 5.
    ''' </summary>
    Sub Circle_FindRadiusAndCenterFrom3Points(ByRef X1 As Double, ByRef Y1 As Double,
                                             ByRef X2 As Double, ByRef Y2 As Double,
                                             ByRef X3 As Double, ByRef Y3 As Double,
                                             ByRef R As Double, ByRef Xc As Double, ByRef Yc As Double)
        Dim Ma As Double
        Dim Mb As Double

        ''find slopes
        Ma = (Y2 - Y1) / (X2 - X1) 'slope A
        Mb = (Y3 - Y2) / (X3 - X2) 'slope B

        ''find center 
        Xc = (Ma * Mb * (Y1 - Y3) + Mb * (X1 + X2) - Ma * (X2 + X3)) _
            / (2 * (Mb - Ma))

        ''Find center
        Yc = -(1 / Ma) * (Xc - (X1 + X2) / 2) + (Y1 + Y2) / 2

        ''find radius
        R = Math.Sqrt(Math.Pow(X1 - Xc, 2) + Math.Pow(Y1 - Yc, 2))

    End Sub

    ''' <summary>
    ''' Node3D form: only X and Y take part, and the centre is written into Nc.X and Nc.Y.
    ''' </summary>
    Sub Circle_FindRadiusAndCenterFrom3Points(ByRef N1 As MOD_RC_Slab.Node3D, ByRef N2 As MOD_RC_Slab.Node3D, ByRef N3 As MOD_RC_Slab.Node3D, ByRef Nc As MOD_RC_Slab.Node3D, ByRef r As Double)
        Circle_FindRadiusAndCenterFrom3Points(N1.X, N1.Y, N2.X, N2.Y, N3.X, N3.Y, r, Nc.X, Nc.Y)
    End Sub

    ''' <summary>
    ''' Computes the foot of the perpendicular from (X, Y) to the line through (Xo, Yo) at the given
    ''' angle in radians; note that Yo comes before Xo. Any runtime error jumps to L0 and returns
    ''' False. Exactly vertical (|sin| = 1) and exactly horizontal (tan = 0) lines are handled
    ''' directly. Otherwise, with slope m and intercept b, Xp = (X + mY - mb)/(m² + 1) and Yp = (mX
    ''' + m²Y + b)/(m² + 1). Example: through (0,0) at 45°, the point (2,0) projects to about (1,1).
    ''' </summary>
    Function FindProjectionPointToLine(ByRef Yo As Double, ByRef Xo As Double, ByRef angle As Double, ByRef X As Double, ByRef Y As Double,
                             ByRef Xp As Double, ByRef Yp As Double) As Boolean
        On Error GoTo L0
        Dim SlopeA As Double
        Dim InterceptL As Double
        If Math.Abs(Math.Sin(angle)) = 1 Then
            FindProjectionPointToLine = True
            Xp = Xo
            Yp = Y
        Else
            SlopeA = Math.Tan(angle)
            If SlopeA = 0.0 Then
                Xp = X
                Yp = Yo
                FindProjectionPointToLine = True
            Else
                InterceptL = Yo - SlopeA * Xo
                Xp = (SlopeA * Y + X - SlopeA * InterceptL) / (Math.Pow(SlopeA, 2) + 1)
                Yp = (Math.Pow(SlopeA, 2) * Y + SlopeA * X + InterceptL) / (Math.Pow(SlopeA, 2) + 1)
                FindProjectionPointToLine = True
            End If
        End If
L0:
    End Function

    ''' <summary>
    ''' The line's direction is the angle of LineP2 seen from LineP1, as FindAnglefromX returns it.
    ''' PRJ is created when Nothing, so the result always has an object to land in.
    ''' </summary>
    Function FindProjectionPointToLine(ByRef LineP1 As Vertex, ByRef LineP2 As Vertex, ByRef PT As Vertex, ByRef PRJ As Vertex) As Boolean
        Dim RADangle As Double
        RADangle = FindAnglefromX(LineP2.x, LineP2.y, LineP1.x, LineP1.y)
        If PRJ Is Nothing Then PRJ = New Vertex
        Return FindProjectionPointToLine(LineP1.y, LineP1.x, RADangle, PT.x, PT.y, PRJ.x, PRJ.y)
    End Function
    ''' <summary>
    ''' Unlike the Vertex form, PRJ must already exist, since its X and Y are written in place.
    ''' </summary>
    Function FindProjectionPointToLine(ByRef LineP1 As MOD_NodeClass.NODE, ByRef LineP2 As MOD_NodeClass.NODE, ByRef PT As MOD_NodeClass.NODE, ByRef PRJ As MOD_NodeClass.NODE) As Boolean
        Dim RADangle As Double
        RADangle = FindAnglefromX(LineP2.X, LineP2.Y, LineP1.X, LineP1.Y)
        Return FindProjectionPointToLine(LineP1.Y, LineP1.X, RADangle, PT.X, PT.Y, PRJ.X, PRJ.Y)
    End Function
    ''' <summary>
    ''' Node3D form: only X and Y take part, and PRJ must already exist.
    ''' </summary>
    Function FindProjectionPointToLine(ByRef LineP1 As MOD_RC_Slab.Node3D, ByRef LineP2 As MOD_RC_Slab.Node3D, ByRef PT As MOD_RC_Slab.Node3D, ByRef PRJ As MOD_RC_Slab.Node3D) As Boolean
        Dim RADangle As Double
        RADangle = FindAnglefromX(LineP2.X, LineP2.Y, LineP1.X, LineP1.Y)
        Return FindProjectionPointToLine(LineP1.Y, LineP1.X, RADangle, PT.X, PT.Y, PRJ.X, PRJ.Y)
    End Function
    ''' <summary>
    ''' The line is given by one point and a direction angle in radians instead of a second point.
    ''' </summary>
    Function FindProjectionPointToLineVector(ByRef LineP1 As MOD_RC_Slab.Node3D, ByRef AngleRAD As Double, ByRef PT As MOD_RC_Slab.Node3D, ByRef PRJ As MOD_RC_Slab.Node3D) As Boolean

        Return FindProjectionPointToLine(LineP1.Y, LineP1.X, AngleRAD, PT.X, PT.Y, PRJ.X, PRJ.Y)
    End Function

    ''' <summary>
    ''' Returns the perpendicular distance from P1 to the line through NL at the given angle,
    ''' measured as the length from P1 to its foot on that line. The Boolean result of the
    ''' projection is not checked.
    ''' </summary>
    Function FindDistance_ProjectionPointofpointinline_to_point(ByRef NL As sNode, ByRef angle As Double, ByRef P1 As sNode) As Double
        Dim x1 As Double, y1 As Double, x2 As Double, y2 As Double, c As Double, s As Double, DistResult As Double
        Dim PrjNode As New sNode
        x1 = NL.x
        y1 = NL.y
        x2 = P1.x
        y2 = P1.y
        FindProjectionPointToLine(y1, x1, angle, x2, y2, PrjNode.x, PrjNode.y)
        DistResult = Math.Sqrt((Math.Pow((P1.x - PrjNode.x), 2)) + Math.Pow((P1.y - PrjNode.y), 2))
        Return DistResult
    End Function

    ''' <summary>
    ''' Same calculation for MOD_NodeClass.NODE points.
    ''' </summary>
    Function FindDistance_ProjectionPointofpointinline_to_point(ByRef NL As MOD_NodeClass.NODE, ByRef angle As Double, ByRef P1 As MOD_NodeClass.NODE) As Double
        Dim x1 As Double, y1 As Double, x2 As Double, y2 As Double, c As Double, DistResult As Double
        Dim PrjNode As New MOD_NodeClass.NODE(False)
        x1 = NL.X
        y1 = NL.Y
        x2 = P1.X
        y2 = P1.Y
        FindProjectionPointToLine(y1, x1, angle, x2, y2, PrjNode.X, PrjNode.Y)
        DistResult = Math.Sqrt((Math.Pow((P1.X - PrjNode.X), 2)) + Math.Pow((P1.Y - PrjNode.Y), 2))
        Return DistResult
    End Function

    ''' <summary>
    ''' True when the perpendicular foot of PT lies on the segment LineP1-LineP2. The foot is
    ''' between the ends exactly when its distances to them add up to the segment length; both sides
    ''' are compared at 4 decimals to absorb rounding. Example: for segment (0,0)-(4,0) and foot
    ''' (5,0), 5 + 1 = 6 &gt; 4 gives False. prj is filled whenever the projection succeeds, even
    ''' when the foot is outside.
    ''' </summary>
    Function FindProjectionPointToLineSegment(ByRef LineP1 As MOD_NodeClass.NODE, ByRef LineP2 As MOD_NodeClass.NODE, ByRef PT As MOD_NodeClass.NODE, ByRef prj As MOD_NodeClass.NODE) As Boolean

        ''exact point PRJ on line
        If FindProjectionPointToLine(LineP1, LineP2, PT, prj) = False Then Return False
        ''check if the point is within segment ID_ot oan
        Dim d1, d2, d3 As Double
        d1 = Node_DistancePlan(LineP1, prj)
        d2 = Node_DistancePlan(LineP2, prj)
        d3 = Node_Distance(LineP1, LineP2)
        If Math.Round(d1 + d2, 4) > Math.Round(d3, 4) Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Returns the distance from PT to its perpendicular foot on the segment, or -1 when the
    ''' projection fails or the foot lies outside the segment. Distances are never negative, so -1
    ''' cannot clash with a real result.
    ''' </summary>
    Function PointIntersectionWithinLineDistanceProjection(ByRef LineP1 As MOD_NodeClass.NODE, ByRef LineP2 As MOD_NodeClass.NODE, ByRef PT As MOD_NodeClass.NODE) As Double
        ''Return -1 if it doesnt intersect
        Dim prj As New MOD_NodeClass.NODE(False)
        ''exact point PRJ on line
        If FindProjectionPointToLine(LineP1, LineP2, PT, prj) = False Then Return -1.0
        ''check if the point is within segment ID_ot oan
        Dim d1, d2, d3 As Double
        d1 = Node_DistancePlan(LineP1, prj)
        d2 = Node_DistancePlan(LineP2, prj)
        d3 = Node_Distance(LineP1, LineP2)
        If Math.Round(d1 + d2, 4) > Math.Round(d3, 4) Then
            Return -1.0
        Else
            Return Node_DistancePlan(prj, PT)
        End If
    End Function

    'this chaek if line Y= coming from left to right cut the closed area
    'we need to find first point xf from left and last point xL from right
    Function Inter_ClosedPath_Y(ByRef xp() As Double, ByRef yp() As Double, ByRef XL As Double, ByRef XR As Double, ByRef EL As Double) As Boolean
        Inter_ClosedPath_Y = False
        Dim i As Integer
        'find y min y max
        Dim n As Integer
        Dim xf As Double
        Dim xLast As Double
        Dim x11 As Double
        Dim y11 As Double
        Dim x12 As Double
        Dim y12 As Double
        Dim ymin As Double
        Dim ymax As Double
        Dim xev As Double
        n = xp.GetUpperBound(0)
        xf = xp(0) + 1.0E+39
        xLast = xp(0) - 1.0E+39
        Dim xoldL As Double
        xoldL = xLast
        For i = 0 To n - 1
            x11 = xp(i)
            y11 = yp(i)
            x12 = xp(i + 1)
            y12 = yp(i + 1)
            ymin = Min(y11, y12)
            ymax = Max(y11, y12)
            ' An edge that spans EL, ends included, contributes its interpolated x; an edge lying
            ' on EL contributes both of its ends.
            If EL >= ymin And EL <= ymax Then
                If Not ymin = ymax Then
                    xev = Find_VALinBetweenX(EL, y11, x11, y12, x12)
                    xf = Min(xev, xf)
                    xLast = Max(xev, xLast)
                Else
                    xev = Min(x11, x12)
                    xf = Min(xf, xev)
                    xev = Max(x11, x12)
                    xLast = Max(xLast, xev)
                End If
            End If

        Next i
        ' Succeeds only if some edge was crossed (xLast moved off its sentinel) and the crossings
        ' span more than one x. Touching the outline at a single point therefore returns False and
        ' leaves XL and XR unchanged.
        If Not xf = xLast And Not xLast = xoldL Then
            Inter_ClosedPath_Y = True
            XL = xf
            XR = xLast
        End If
    End Function

    ''' <summary>
    ''' Vertical counterpart: finds the highest and lowest y where x = X crosses the edges i to i+1,
    ''' with no closing edge. Here xev and yev first hold the edge's min and max x, then yev is
    ''' reused for the crossing y. A vertical edge at X contributes both of its ends. The success
    ''' rule matches the horizontal version, with YT the larger y and YB the smaller.
    ''' </summary>
    Function Inter_ClosedPath_X(ByRef xp() As Double, ByRef yp() As Double, ByRef YT As Double, ByRef YB As Double, ByRef X As Double) As Boolean

        Inter_ClosedPath_X = False
        Dim i As Integer
        'find y min y max
        Dim n As Integer
        Dim ymin As Double
        Dim ymax As Double
        Dim x11 As Double
        Dim y11 As Double
        Dim x12 As Double
        Dim y12 As Double
        Dim xev As Double
        Dim yev As Double

        n = xp.GetUpperBound(0)
        ymin = yp(0) + 1.0E+39
        ymax = yp(0) - 1.0E+39
        Dim yoldmax As Double
        yoldmax = ymax
        For i = 0 To n - 1
            x11 = xp(i)
            y11 = yp(i)
            x12 = xp(i + 1)
            y12 = yp(i + 1)
            xev = Min(x11, x12)
            yev = Max(x11, x12)
            If X >= xev And X <= yev Then
                If Not xev = yev Then
                    yev = Find_VALinBetweenX(X, x11, y11, x12, y12)
                    ymax = Max(yev, ymax)
                    ymin = Min(yev, ymin)
                Else
                    yev = Max(y11, y12)
                    ymax = Max(ymax, yev)
                    yev = Min(y11, y12)
                    ymin = Min(ymin, yev)
                End If
            End If
        Next i

        If Not ymin = ymax And Not ymax = yoldmax Then
            Inter_ClosedPath_X = True
            YT = ymax
            YB = ymin
        End If
    End Function

    ''' <summary>
    ''' PointF form of the same scan. It also tests the closing edge from L(n) back to L(0), but
    ''' only when there are at least three points and that edge is not vertical.
    ''' </summary>
    Function Inter_ClosedPath_X(ByRef L() As PointF, ByRef YT As Double, ByRef YB As Double, ByRef X As Double) As Boolean

        Inter_ClosedPath_X = False
        Dim i As Integer
        'find y min y max
        Dim n As Integer
        Dim ymin As Double
        Dim ymax As Double
        Dim x11 As Double
        Dim y11 As Double
        Dim x12 As Double
        Dim y12 As Double
        Dim xev As Double
        Dim yev As Double

        n = L.GetUpperBound(0)
        ymin = L(0).Y + 1.0E+39
        ymax = L(0).Y - 1.0E+39
        Dim yoldmax As Double
        yoldmax = ymax
        For i = 0 To n - 1
            x11 = L(i).X
            y11 = L(i).Y
            x12 = L(i + 1).X
            y12 = L(i + 1).Y
            xev = Min(x11, x12)
            yev = Max(x11, x12)
            If X >= xev And X <= yev Then
                If Not xev = yev Then
                    yev = Find_VALinBetweenX(X, x11, y11, x12, y12)
                    ymax = Max(yev, ymax)
                    ymin = Min(yev, ymin)
                Else
                    yev = Max(y11, y12)
                    ymax = Max(ymax, yev)
                    yev = Min(y11, y12)
                    ymin = Min(ymin, yev)
                End If
            End If
        Next i
        If n > 1 AndAlso Not L(0).X = L(n).X Then
            x11 = L(0).X
            y11 = L(0).Y
            x12 = L(n).X
            y12 = L(n).Y
            xev = Min(x11, x12)
            yev = Max(x11, x12)
            If X >= xev And X <= yev Then
                yev = Find_VALinBetweenX(X, x11, y11, x12, y12)
                ymax = Max(yev, ymax)
                ymin = Min(yev, ymin)
            End If
        End If
        If Not ymin = ymax And Not ymax = yoldmax Then
            Inter_ClosedPath_X = True
            YT = ymax
            YB = ymin
        End If
    End Function
    ''' <summary>
    ''' Classifies the outline vertex that equals (x, y) exactly, checking only interior vertices 1
    ''' to n-1, by the directions of its neighbouring edges. It returns 12 when the previous point
    ''' is to the left at the same y and the next has larger y at the same or larger x. It returns 9
    ''' when the previous has larger y at the same or smaller x and the next is to the right at the
    ''' same y. It returns 10 when the previous is to the right at the same y and the next is
    ''' straight below at smaller y. It returns 11 when the previous is straight at smaller y and
    ''' the next is to the left at the same y. Otherwise the result is -1.
    ''' </summary>
    Function Inter_ClosePath_ReEntrant(ByRef xp() As Double, ByRef Yp() As Double, ByRef x As Double, ByRef y As Double) As Integer
        ' check End Sub ReEntrant
        ''-1 type not defined
        '0 intersect is simple point  do not affect
        'type1

        Inter_ClosePath_ReEntrant = -1
        Dim j As Integer
        Dim n As Integer
        n = xp.GetUpperBound(0)

        ' check reentant
        j = 0
        Dim nn As Integer
        Dim x0 As Double
        Dim y0 As Double
        Dim xc As Double
        Dim yc As Double
        Dim xN As Double
        Dim yN As Double
        For j = 1 To n - 1
            x0 = xp(j - 1)
            y0 = Yp(j - 1)
            xc = xp(j)
            yc = Yp(j)
            xN = xp(j + 1)
            yN = Yp(j + 1)
            'cut PT
            If y = yc And x = xc Then
                'type 1
                If y0 = yc And xc = xN And xc > x0 And yN > yc Then
                    Inter_ClosePath_ReEntrant = 12
                    Exit For
                End If
                If y0 = yc And xc < xN And xc > x0 And yN > yc Then
                    Inter_ClosePath_ReEntrant = 12
                    Exit For
                End If
                'type 2
                If x0 = xc And yc < y0 And yc = yN And xN > xc Then
                    Inter_ClosePath_ReEntrant = 9
                    Exit For
                End If
                If x0 < xc And yc < y0 And yc = yN And xN > xc Then
                    Inter_ClosePath_ReEntrant = 9
                    Exit For
                End If
                'type 3
                If xc < x0 And yc = y0 And yN < yc And xc = xN Then
                    Inter_ClosePath_ReEntrant = 10
                    Exit For
                End If
                'type 4
                If x0 = xc And yc > y0 And yc = yN And xN < xc Then
                    Inter_ClosePath_ReEntrant = 11
                    Exit For
                End If
                x0 = xc
                y0 = yc

                ' Only the first vertex matching (x, y) is examined; the loop ends there whether
                ' or not a pattern fit.
                Exit For
            End If
        Next j

    End Function
    ''' <summary>
    ''' Collects every y where the vertical line x = X crosses a non-vertical edge i to i+1, by
    ''' linear interpolation, and returns True when at least one is found. YT is resized to hold
    ''' exactly the crossings found and keeps none of the caller's values, but it is left untouched
    ''' when there are none. Any exception is swallowed, and the crossings gathered so far decide
    ''' the result.
    ''' </summary>
    Function Inter_ClosedPath_MultiYatX(ByRef xp() As Double, ByRef yp() As Double, ByRef YT() As Double, ByRef X As Double, ByVal DoSort As Boolean) As Boolean

        Dim GT As Double
        Dim i, j As Integer
        'find y min y max
        Dim n As Integer
        Dim NumInt As Integer
        NumInt = -1
        Dim yn As Double, yp1 As Double

        Try
            n = xp.GetUpperBound(0)
            For i = 0 To n - 1
                j = i + 1
                If Not xp(i) = xp(j) Then
                    If X >= Min(xp(i), xp(j)) And X <= Max(xp(i), xp(j)) Then

                        'co the xay ra truog hop cat nhau dung diem nhay
                        ' khong loai 
                        yn = (yp(j) - yp(i)) / (xp(j) - xp(i))
                        ' Example: edge (0,0)-(4,8) with X = 1 gives slope 2 and y = 2.
                        GT = yp(i) + yn * (X - xp(i))
                        'remove the yp =yt f(n-1)
                        If NumInt > 0 Then
                            If GT = YT(NumInt - 1) Then GoTo gotop
                        End If
                        NumInt = NumInt + 1
                        ReDim Preserve YT(NumInt)
                        YT(NumInt) = GT
                    End If
                End If
gotop:
            Next i
            If NumInt >= 1 Then
                ' Exchange sort into descending order, largest y first; it runs only when DoSort
                ' is set and at least two values are stored.
                If DoSort Then
                    For i = 0 To YT.GetUpperBound(0) - 1
                        For j = i + 1 To YT.GetUpperBound(0)
                            If YT(i) < YT(j) Then SwapValues(YT(i), YT(j))
                        Next j
                    Next i
                End If
            End If
        Catch ex As Exception
        End Try
        If NumInt >= 0 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' List form of the same scan. After the open edges, it may add the crossing with the edge from
    ''' the last point back to the first. When those points differ in both X and Y this happens
    ''' regardless of PathIsClosed; when they share Y but not X, it happens only if PathIsClosed is
    ''' set.
    ''' </summary>
    Function Inter_ClosedPath_MultiYatX(ByRef pt As List(Of Dpoint), ByRef YT() As Double, ByRef X As Double, ByVal DoSort As Boolean,
                                        Optional PathIsClosed As Boolean = True) As Boolean

        Dim GT As Double
        Dim i, j As Integer
        'find y min y max
        Dim n As Integer
        Dim NumInt As Integer
        NumInt = -1
        Dim yn As Double, yp1 As Double

        Try
            ' An empty list makes pt(0) throw, which the Catch absorbs, so the function returns
            ' False.
            n = pt.Count - 1
            For i = 0 To n - 1
                j = i + 1
                If Not pt(i).X = pt(j).X Then
                    If X >= Min(pt(i).X, pt(j).X) And X <= Max(pt(i).X, pt(j).X) Then

                        'co the xay ra truog hop cat nhau dung diem nhay
                        ' khong loai 
                        yn = (pt(j).Y - pt(i).Y) / (pt(j).X - pt(i).X)
                        GT = pt(i).Y + yn * (X - pt(i).X)
                        'remove the yp =yt f(n-1)
                        If NumInt > 0 Then
                            If GT = YT(NumInt - 1) Then GoTo gotop
                        End If
                        NumInt = NumInt + 1
                        ReDim Preserve YT(NumInt)
                        YT(NumInt) = GT
                    End If
                End If
gotop:
            Next i
            'check x open path
            If Not pt(0).X = pt(n).X And Not pt(0).Y = pt(n).Y Then
                ' The closing crossing is dropped when it matches YT(NumInt - 1) at 7 decimals,
                ' and it is appended only when IsEven(NumInt) holds for the current last index.
                i = n
                j = 0
                If Not pt(i).X = pt(j).X Then
                    If X >= Min(pt(i).X, pt(j).X) And X <= Max(pt(i).X, pt(j).X) Then
                        yn = (pt(j).Y - pt(i).Y) / (pt(j).X - pt(i).X)
                        GT = pt(i).Y + yn * (X - pt(i).X)
                        'remove the yp =yt f(n-1)
                        If NumInt > 0 Then
                            If Math.Round(GT, 7) = Math.Round(YT(NumInt - 1), 7) Then GoTo gotop1
                        End If
                        If Not IsEven(NumInt) Then GoTo gotop1
                        NumInt = NumInt + 1
                        ReDim Preserve YT(NumInt)
                        YT(NumInt) = GT
                    End If
                End If
gotop1:
            ElseIf PathIsClosed Then
                If Not pt(0).X = pt(n).X Then
                    i = n
                    j = 0
                    If Not pt(i).X = pt(j).X Then
                        If X >= Min(pt(i).X, pt(j).X) And X <= Max(pt(i).X, pt(j).X) Then
                            yn = (pt(j).Y - pt(i).Y) / (pt(j).X - pt(i).X)
                            GT = pt(i).Y + yn * (X - pt(i).X)
                            'remove the yp =yt f(n-1)
                            If NumInt > 0 Then
                                If Math.Round(GT, 7) = Math.Round(YT(NumInt - 1), 7) Then GoTo gotop2
                            End If
                            If Not IsEven(NumInt) Then GoTo gotop2
                            NumInt = NumInt + 1
                            ReDim Preserve YT(NumInt)
                            YT(NumInt) = GT
                        End If
                    End If
gotop2:
                End If
            End If
            If NumInt >= 1 Then
                If DoSort Then
                    For i = 0 To YT.GetUpperBound(0) - 1
                        For j = i + 1 To YT.GetUpperBound(0)
                            If YT(i) < YT(j) Then SwapValues(YT(i), YT(j))
                        Next j
                    Next i
                End If
            End If
        Catch ex As Exception
        End Try
        If NumInt >= 0 Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Array form with an explicit closing flag. When ClosePathB is set and the first and last
    ''' points are not identical, the edge from the last point back to the first is also tested.
    ''' That edge uses a strict lower bound (X greater than the min x), and its crossing is appended
    ''' without the duplicate check.
    ''' </summary>
    Function Inter_ClosedPath_MultiYatX(ByRef xp() As Double, ByRef yp() As Double, ByRef YT() As Double, ByRef X As Double, ByVal DoSort As Boolean, ByRef ClosePathB As Boolean) As Boolean

        Dim GT As Double
        Dim i, j As Integer
        'find y min y max
        Dim n As Integer
        Dim NumInt As Integer
        NumInt = -1
        Dim yn As Double
        Try
            n = xp.GetUpperBound(0)
            For i = 0 To n - 1
                j = i + 1
                If Not xp(i) = xp(j) Then
                    If X >= Min(xp(i), xp(j)) And X <= Max(xp(i), xp(j)) Then
                        ' khong loai 
                        yn = (yp(j) - yp(i)) / (xp(j) - xp(i))
                        GT = yp(i) + yn * (X - xp(i))
                        'remove the yp =yt f(n-1)
                        If NumInt > 0 Then
                            If GT = YT(NumInt - 1) Then GoTo gotop
                        End If
                        NumInt = NumInt + 1
                        ReDim Preserve YT(NumInt)
                        YT(NumInt) = GT
                    End If
                End If
gotop:
            Next i
            If ClosePathB Then
                If Not (xp(n) = xp(0) And yp(0) = yp(n)) Then
                    j = 0
                    i = n
                    If Not xp(i) = xp(j) Then
                        If X > Min(xp(i), xp(j)) And X <= Max(xp(i), xp(j)) Then
                            ' khong loai 
                            yn = (yp(j) - yp(i)) / (xp(j) - xp(i))
                            GT = yp(i) + yn * (X - xp(i))
                            NumInt = NumInt + 1
                            ReDim Preserve YT(NumInt)
                            YT(NumInt) = GT
                        End If
                    End If
                End If
            End If

            If NumInt >= 1 Then
                If DoSort Then
                    For i = 0 To YT.GetUpperBound(0) - 1
                        For j = i + 1 To YT.GetUpperBound(0)
                            If YT(i) < YT(j) Then SwapValues(YT(i), YT(j))
                        Next j
                    Next i
                End If
            End If
        Catch ex As Exception
        End Try
        ' True when at least one crossing was stored, even if an exception cut the scan short.
        If NumInt >= 0 Then Return True
        Return False
    End Function


End Module
End Namespace
