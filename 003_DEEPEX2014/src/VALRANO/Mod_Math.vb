' Geometry helpers for polylines, segments, nodes and circles, written as module functions whose
' only shared state is the π constant. Find_VALatX and Find_VALatX_Reverse walk X-Y arrays one
' segment at a time and pass the matching segment to Find_VALinBetweenX for linear interpolation.
' The point, PointF and table overloads only build those arrays first. Intersection, offset and
' zero-crossing routines return a Boolean for success and write their results into ByRef
' arguments. The angle routines rest on FindAnglefromX, which gives a direction in [0, 2π);
' FindAngle_From3Points and the circle-centre routines are built on it.
Namespace DEEPEX2014
Partial Module Mod_Math


    ''' <summary>
    ''' Searches backwards from segment StartI1-1 down to segment endI, where segment i joins points
    ''' i and i+1; a negative StartI1 starts from the last segment. Y at Xi1 comes from the first
    ''' segment met that contains it. E.g. X = {0,1,2,3}, Y = {0,10,20,30}, Xi1 = 2.5, StartI1 = -1,
    ''' endI = 0: the first segment tried is 2, which holds 2.5, so VAL = 25. With no match, VAL is
    ''' 0 and the result is False.
    ''' </summary>
    Function Find_VALatX_Reverse(ByRef X() As Double, ByRef Y() As Double, ByRef Xi1 As Double, ByRef VAL As Double, ByRef StartI1 As Integer, ByRef endI As Integer) As Boolean
        Dim i As Integer
        Dim valok As Boolean
        Dim iStart As Integer
        Dim n As Double
        valok = False
        iStart = X.GetUpperBound(0)
        If StartI1 >= 0 Then iStart = StartI1
        n = 0.0#
        Dim nV As Integer
        nV = X.GetUpperBound(0)

        ' Any exception, such as an index past either array when StartI1 or endI lies outside it,
        ' ends the search with False and VAL = 0, because every indexing happens before valok is
        ' set.
        Try

            For i = iStart - 1 To endI Step -1
                ' A segment with distinct ends is tested by its range, so it matches whether X
                ' rises or falls along it.
                If X(i) <> X(i + 1) Then

                    'verifico la presenza dxi1
                    If Xi1 >= Math.Min(X(i), X(i + 1)) And Xi1 <= Math.Max(X(i), X(i + 1)) Then

                        n = Find_VALinBetweenX(Xi1, X(i), Y(i), X(i + 1), Y(i + 1))
                        valok = True
                        iStart = i
                        Exit For
                    End If

                Else
                    ' Equal X at both ends is a vertical step. When Xi1 lies on it, the Y larger
                    ' in magnitude is taken, and the first one wins a tie: Y(i) = -5 with Y(i+1) =
                    ' 3 gives -5.
                    If Xi1 = X(i) Then
                        If Math.Abs(Y(i)) >= Math.Abs(Y(i + 1)) Then
                            n = Y(i)
                            valok = True
                            iStart = i
                            Exit For
                        Else
                            iStart = i
                            n = Y(i + 1)
                            valok = True
                            Exit For
                        End If


                    End If

                End If


            Next


        Catch ex As Exception

        End Try

        ' VAL is written on every path, and is 0 when nothing matched.
        VAL = n

        Return valok
    End Function
    ''' <summary>
    ''' Y at x on the line through (X1, Y1) and (X2, Y2); extrapolates outside the two points.
    ''' </summary>
    Function Find_VALinBetweenX(ByVal x As Double, ByVal X1 As Double, ByVal Y1 As Double, ByVal X2 As Double, ByVal Y2 As Double) As Double
        ' Equal abscissas would divide by zero, so the first value is returned instead. E.g. x =
        ' 1.5 between (1, 2) and (2, 4) gives 2 + 0.5 * 2 = 3.
        If X2 = X1 Then Return Y1
        Return Y1 + (x - X1) * (Y2 - Y1) / (X2 - X1)
    End Function
    Function Find_VALinBetweenX(ByVal x As Double, ByVal P1 As Dpoint, ByVal P2 As Dpoint) As Double
        Return Find_VALinBetweenX(x, P1.X, P1.Y, P2.X, P2.Y)
    End Function
    ''' <summary>
    ''' π under the name that all the angle routines below use.
    ''' </summary>
    Const pigreco As Double = Math.PI
    ''' <summary>X at y on the line through P1 and P2 (P1.X when the line is level).</summary>
    Function Find_xVALinBetweenY(ByVal y As Double, ByVal P1 As Dpoint, ByVal P2 As Dpoint) As Double
        ' Mirror of Find_VALinBetweenX with the axes swapped: y = 3 on the line through (0, 0) and
        ' (2, 6) gives 0 + 3 * 2 / 6 = 1.
        If P2.Y = P1.Y Then Return P1.X
        Return P1.X + (y - P1.Y) * (P2.X - P1.X) / (P2.Y - P1.Y)
    End Function
    ''' <summary>
    ''' The point of segment (x1, y1)-(x2, y2) where a value going linearly from V1 to V2 equals IV,
    ''' into Xo, Yo. False, with the first point, when V1 = V2.
    ''' </summary>
    Function Find_InterValPoint(ByVal IV As Double, ByVal x1 As Double, ByVal y1 As Double, ByVal V1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal V2 As Double, ByRef Xo As Double, ByRef Yo As Double) As Boolean
        If V2 = V1 Then Xo = x1 : Yo = y1 : Return False
        ' t is the fraction along the segment at which the value reaches IV: IV = 5, running from
        ' V1 = 0 to V2 = 10, gives t = 0.5, the midpoint. An IV outside V1..V2 gives t outside
        ' 0..1, so the point lies beyond the segment, yet the result is still True.
        Dim t As Double = (IV - V1) / (V2 - V1)
        Xo = x1 + t * (x2 - x1)
        Yo = y1 + t * (y2 - y1)
        Return True
    End Function
    ''' <summary>True when the two points are equal once rounded to nDigits decimals.</summary>
    Function PointsMatch(ByVal P1 As Dpoint, ByVal P2 As Dpoint, ByVal nDigits As Integer) As Boolean
        ' Coordinates are rounded, not compared within a tolerance, so two values closer than
        ' 10^-nDigits can still differ: at 6 digits, 0.00000049 rounds to 0 and 0.00000051 rounds
        ' to 0.000001.
        Return Math.Round(P1.X, nDigits) = Math.Round(P2.X, nDigits) And Math.Round(P1.Y, nDigits) = Math.Round(P2.Y, nDigits)
    End Function
    ''' <summary>
    ''' Forward sibling of Find_VALatX_Reverse: walks the X-Y polyline from segment StartI1 (0 when
    ''' negative) and interpolates Y at Xi1 in the first segment containing it; the earlier segments
    ''' are tried after. StartI1 is left at the segment found (-1 with no match, VAL = 0).
    ''' </summary>
    Function Find_VALatX(ByRef X() As Double, ByRef Y() As Double, ByRef Xi1 As Double, ByRef VAL As Double, Optional ByRef StartI1 As Integer = 0) As Boolean
        Dim i, k, nV, iStart As Integer
        VAL = 0.0#
        If X Is Nothing OrElse Y Is Nothing Then StartI1 = -1 : Return False
        ' nV is the last index both arrays share, so a longer X or Y is cut to the length of the
        ' shorter. Empty arrays give nV = -1 and fall through to False.
        nV = Math.Min(X.GetUpperBound(0), Y.GetUpperBound(0))
        ' The search starts at segment StartI1 and wraps round: i = (iStart + k) Mod nV visits
        ' each of the nV segments once. With 5 points (nV = 4) and StartI1 = 2, the order is 2, 3,
        ' 0, 1.
        iStart = Math.Max(StartI1, 0)
        ' A single point has no segment, so it matches only its own X exactly; the loop below
        ' would not run.
        If nV = 0 AndAlso Xi1 = X(0) Then VAL = Y(0) : StartI1 = 0 : Return True
        For k = 0 To nV - 1
            i = (iStart + k) Mod nV
            ' The range test holds for falling as well as rising X. An Xi1 on a vertex shared by
            ' two segments is taken from whichever of them is visited first.
            If X(i) <> X(i + 1) Then
                If Xi1 >= Math.Min(X(i), X(i + 1)) And Xi1 <= Math.Max(X(i), X(i + 1)) Then
                    VAL = Find_VALinBetweenX(Xi1, X(i), Y(i), X(i + 1), Y(i + 1))
                    StartI1 = i
                    Return True
                End If
            ElseIf Xi1 = X(i) Then
                ' Vertical step at Xi1: the value larger in magnitude wins, as in the reverse search.
                VAL = If(Math.Abs(Y(i)) >= Math.Abs(Y(i + 1)), Y(i), Y(i + 1))
                StartI1 = i
                Return True
            End If
        Next
        ' A later call that passes this -1 back starts again from segment 0, because Max clamps
        ' the start.
        StartI1 = -1
        Return False
    End Function
    ''' <summary>Find_VALatX on column N of a table Y(point, N).</summary>
    Function Find_VALatX(ByRef X() As Double, ByRef Y(,) As Double, ByVal N As Integer, ByRef Xi1 As Double, ByRef VAL As Double, ByRef StartI1 As Integer) As Boolean
        ' Copies column N into a vector with one entry per row of Y, so the first index of Y is
        ' the point index; N must lie within the second bound of Y.
        If Y Is Nothing Then VAL = 0.0# : StartI1 = -1 : Return False
        Dim Yn(Y.GetUpperBound(0)) As Double
        For i As Integer = 0 To Y.GetUpperBound(0) : Yn(i) = Y(i, N) : Next
        Return Find_VALatX(X, Yn, Xi1, VAL, StartI1)
    End Function
    ''' <summary>Find_VALatX on a polyline of points.</summary>
    Function Find_VALatX(ByVal PTS As IEnumerable(Of Dpoint), ByVal Xi1 As Double, ByRef VAL As Double, Optional ByRef StartI1 As Integer = 0) As Boolean
        If PTS Is Nothing Then VAL = 0.0# : StartI1 = -1 : Return False
        ' PTS is enumerated twice, once per coordinate, and both arrays keep its order.
        Dim X() As Double = PTS.Select(Function(p) p.X).ToArray(), Y() As Double = PTS.Select(Function(p) p.Y).ToArray()
        Return Find_VALatX(X, Y, Xi1, VAL, StartI1)
    End Function
    Function Find_VALatX(ByVal PTS As IEnumerable(Of PointF), ByVal Xi1 As Double, ByRef VAL As Double, Optional ByRef StartI1 As Integer = 0) As Boolean
        If PTS Is Nothing Then VAL = 0.0# : StartI1 = -1 : Return False
        ' PointF coordinates are Single and are widened to Double before the search.
        Dim X() As Double = PTS.Select(Function(p) CDbl(p.X)).ToArray(), Y() As Double = PTS.Select(Function(p) CDbl(p.Y)).ToArray()
        Return Find_VALatX(X, Y, Xi1, VAL, StartI1)
    End Function
    ''' <summary>
    ''' True when segment (x1, y1)-(x2, y2) meets segment (x3, y3)-(x4, y4), ends included; the crossing
    ''' goes to Xint, Yint. Parallel segments give False.
    ''' </summary>
    Function LineSegmentsIntesect(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double, ByVal x4 As Double, ByVal y4 As Double, ByRef Xint As Double, ByRef Yint As Double) As Boolean
        ' d is the cross product of the two directions. It is zero for parallel and for collinear
        ' segments, so these never report a crossing, even when they overlap.
        Dim d As Double = (x2 - x1) * (y4 - y3) - (y2 - y1) * (x4 - x3)
        If d = 0.0# Then Return False
        ' t and u are the crossing's fractions along the first and the second segment. For
        ' (0,0)-(2,2) and (0,2)-(2,0): d = -8, t = -4 / -8 = 0.5, u = 0.5, so the crossing is at
        ' (1, 1).
        Dim t As Double = ((x3 - x1) * (y4 - y3) - (y3 - y1) * (x4 - x3)) / d
        Dim u As Double = ((x3 - x1) * (y2 - y1) - (y3 - y1) * (x2 - x1)) / d
        ' The 1e-9 slack lets a crossing at an end point survive rounding. Beyond it the result is
        ' False, and Xint and Yint keep their values.
        Const eps As Double = 0.000000001
        If t < -eps Or t > 1 + eps Or u < -eps Or u > 1 + eps Then Return False
        Xint = x1 + t * (x2 - x1)
        Yint = y1 + t * (y2 - y1)
        Return True
    End Function
    Function LineSegmentsIntesect(ByVal P1 As Dpoint, ByVal P2 As Dpoint, ByVal P3 As Dpoint, ByVal P4 As Dpoint, ByRef Xint As Double, ByRef Yint As Double) As Boolean
        Return LineSegmentsIntesect(P1.X, P1.Y, P2.X, P2.Y, P3.X, P3.Y, P4.X, P4.Y, Xint, Yint)
    End Function
    ''' <summary>Plan (X, Y) crossing of N1-N2 with N3-N4; Z of Nint is taken along N1-N2.</summary>
    Function LineSegmentsIntesect(ByVal N1 As MOD_NodeClass.NODE, ByVal N2 As MOD_NodeClass.NODE, ByVal N3 As MOD_NodeClass.NODE, ByVal N4 As MOD_NodeClass.NODE, ByRef Nint As MOD_NodeClass.NODE) As Boolean
        Dim xi, yi As Double
        ' Only X and Y take part, so nodes at different heights still meet in plan.
        If Not LineSegmentsIntesect(N1.X, N1.Y, N2.X, N2.Y, N3.X, N3.Y, N4.X, N4.Y, xi, yi) Then Return False
        ' Nint is created only when the caller passes Nothing; otherwise its fields are
        ' overwritten.
        If Nint Is Nothing Then Nint = New MOD_NodeClass.NODE(False)
        Nint.X = xi : Nint.Y = yi
        ' Z follows the plan distance from N1 along N1-N2: N1.Z = 0, N2.Z = 10, plan length 4 and
        ' a crossing 1 from N1 give Z = 2.5. A zero plan length keeps N1.Z.
        Dim L As Double = Math.Sqrt((N2.X - N1.X) ^ 2 + (N2.Y - N1.Y) ^ 2)
        Nint.Z = If(L = 0.0#, N1.Z, N1.Z + (N2.Z - N1.Z) * Math.Sqrt((xi - N1.X) ^ 2 + (yi - N1.Y) ^ 2) / L)
        Return True
    End Function
    ''' <summary>
    ''' Same as the NODE version, for Node3D.
    ''' </summary>
    Function LineSegmentsIntesect(ByVal N1 As MOD_RC_Slab.Node3D, ByVal N2 As MOD_RC_Slab.Node3D, ByVal N3 As MOD_RC_Slab.Node3D, ByVal N4 As MOD_RC_Slab.Node3D, ByRef Nint As MOD_RC_Slab.Node3D) As Boolean
        Dim xi, yi As Double
        If Not LineSegmentsIntesect(N1.X, N1.Y, N2.X, N2.Y, N3.X, N3.Y, N4.X, N4.Y, xi, yi) Then Return False
        If Nint Is Nothing Then Nint = New MOD_RC_Slab.Node3D()
        Nint.X = xi : Nint.Y = yi
        Dim L As Double = Math.Sqrt((N2.X - N1.X) ^ 2 + (N2.Y - N1.Y) ^ 2)
        Nint.Z = If(L = 0.0#, N1.Z, N1.Z + (N2.Z - N1.Z) * Math.Sqrt((xi - N1.X) ^ 2 + (yi - N1.Y) ^ 2) / L)
        Return True
    End Function
    ''' <summary>
    ''' Places Nval at plan distance L from N1 toward N2, and moves Z by the same fraction L / Lt; L
    ''' = Lt / 4 gives the quarter point. With ExamineLimits, L must satisfy 0 ≤ L ≤ Lt, or the
    ''' result is False and Nval is unchanged. Without it, an L outside that range extrapolates
    ''' beyond N1 or N2. Nval must already exist, since its fields are written.
    ''' </summary>
    Function Find_NodeBetweenNodes(ByRef N1 As MOD_NodeClass.NODE, ByRef N2 As MOD_NodeClass.NODE, ByRef L As Double, ByRef Nval As MOD_NodeClass.NODE, Optional ByVal ExamineLimits As Boolean = True) As Boolean
        Dim Lt As Double

        Lt = Node_DistancePlan(N1, N2)
        If ExamineLimits = True Then
            If L < 0.0# Or L > Lt Then Return False
        End If
        '--------------------------------------
        Nval.X = N1.X + (L / Lt) * (N2.X - N1.X)
        Nval.Y = N1.Y + (L / Lt) * (N2.Y - N1.Y)
        Nval.Z = N1.Z + (L / Lt) * (N2.Z - N1.Z)
        '--------------------------------------
        Return True

    End Function
    ''' <summary>
    ''' Node3D version of Find_NodeBetweenNodes, with L again measured by Node_DistancePlan.
    ''' </summary>
    Function Find_NodeBetweenNodes3D(ByRef N1 As Node3D, ByRef N2 As Node3D, ByRef L As Double, ByRef Nval As Node3D, Optional ByVal ExamineLimits As Boolean = True) As Boolean
        Dim Lt As Double

        Lt = Node_DistancePlan(N1, N2)
        If ExamineLimits = True Then
            If L < 0.0# Or L > Lt Then Return False
        End If
        '--------------------------------------
        Nval.X = N1.X + (L / Lt) * (N2.X - N1.X)
        Nval.Y = N1.Y + (L / Lt) * (N2.Y - N1.Y)
        Nval.Z = N1.Z + (L / Lt) * (N2.Z - N1.Z)
        '--------------------------------------
        Return True

    End Function

    ''' <summary>
    ''' Like Find_NodeBetweenNodes, but Lt comes from Node_Distance instead of Node_DistancePlan, so
    ''' L must be measured the same way; the result is written into a Node3D.
    ''' </summary>
    Function Find_NodeBetweenNodes3D_FULL(ByRef N1 As sNodeCl, ByRef N2 As sNodeCl, ByRef L As Double, ByRef Nval As Node3D, Optional ByVal ExamineLimits As Boolean = True) As Boolean
        Dim Lt As Double

        Lt = Node_Distance(N1, N2)
        If ExamineLimits = True Then
            If L < 0.0# Or L > Lt Then Return False
        End If
        '--------------------------------------
        Nval.X = N1.x + (L / Lt) * (N2.x - N1.x)
        Nval.Y = N1.y + (L / Lt) * (N2.y - N1.y)
        Nval.Z = N1.z + (L / Lt) * (N2.z - N1.z)
        '--------------------------------------
        Return True

    End Function

    ''' <summary>
    ''' Node3D-to-Node3D form of Find_NodeBetweenNodes3D_FULL, which also sizes the fraction L / Lt
    ''' by Node_Distance.
    ''' </summary>
    Function Find_NodeBetweenNodes3DFull(ByRef N1 As Node3D, ByRef N2 As Node3D, ByRef L As Double, ByRef Nval As Node3D, Optional ByVal ExamineLimits As Boolean = True) As Boolean
        Dim Lt As Double

        Lt = Node_Distance(N1, N2)
        If ExamineLimits = True Then
            If L < 0.0# Or L > Lt Then Return False
        End If
        '--------------------------------------
        Nval.X = N1.X + (L / Lt) * (N2.X - N1.X)
        Nval.Y = N1.Y + (L / Lt) * (N2.Y - N1.Y)
        Nval.Z = N1.Z + (L / Lt) * (N2.Z - N1.Z)
        '--------------------------------------
        Return True

    End Function

    ''' <summary>
    ''' Gives the point at 3D distance Soff from point 1 toward point 2: (0,0,0)-(3,4,0) with Soff =
    ''' 2.5 gives F = 0.5 and the point (1.5, 2, 0). A negative Soff, or one longer than the
    ''' segment, extrapolates.
    ''' </summary>
    Function Find_PointSegmentFromOffset(ByRef X1 As Double, ByRef Y1 As Double, ByRef Z1 As Double, ByRef X2 As Double, ByRef Y2 As Double, ByRef Z2 As Double, ByRef Soff As Double, ByRef Xi As Double, ByRef Yi As Double, ByRef Zi As Double) As Boolean
        Dim DD, F As Double
        Dim r As Boolean = False
        Try
            DD = Math.Sqrt((X2 - X1) ^ 2 + (Y2 - Y1) ^ 2 + (Z2 - Z1) ^ 2)
            F = Soff / DD
            ' Each coordinate moves only when it differs between the two ends. A zero-length
            ' segment, where F is not finite, therefore still returns point 1 rather than NaN.
            Xi = X1 : If X1 <> X2 Then Xi = X1 + F * (X2 - X1)
            Yi = Y1 : If Y1 <> Y2 Then Yi = Y1 + F * (Y2 - Y1)
            Zi = Z1 : If Z1 <> Z2 Then Zi = Z1 + F * (Z2 - Z1)
            r = True
        Catch ex As Exception

        End Try
        Return r
    End Function

    ''' <summary>
    ''' Treats the two points as a line of value Y against X and returns in Xzero the X where that
    ''' value is 0; the root need not lie between X1 and X2. E.g. (1, -2) and (3, 2): slope 2, Xzero
    ''' = 1 - (-2) / 2 = 2. The result is False, with Xzero untouched, for a level line at a nonzero
    ''' value or for coincident points off zero.
    ''' </summary>
    Function Find_ZeroValFromPoints(ByRef X1 As Double, ByRef Y1 As Double, ByRef X2 As Double, ByRef Y2 As Double, ByRef Xzero As Double) As Boolean
        Dim a, b As Double
        Dim r As Boolean = False

        ' Equal X makes the line vertical, so X1 is the answer when the values differ or when both
        ' are zero.
        If X1 = X2 Then
            If Y1 = Y2 And Y1 = 0.0# Then
                Xzero = X1
                r = True
            Else
                If Y1 <> Y2 Then
                    Xzero = X1
                    r = True
                End If
            End If

        Else

            'AGGIORNO IL COEFFICIENTE ANGOLARE
            a = (Y2 - Y1) / (X2 - X1)
            'retta Y1-a(X1-Xzero)
            'calcolo l'ascissa angolare implicita
            'Xzero=X1-Y1/a
            If a <> 0.0# Then
                Xzero = X1 - Y1 / a
                r = True
            ElseIf Y1 = 0.0# Then
                Xzero = X1
                r = True
            End If
        End If
        Return r
    End Function
    ''' <summary>
    ''' Finds where a value running linearly from VAL1 at S1 to VAL2 at S2 becomes zero, by solving
    ''' for the root on the x and on the y coordinate separately. S1 = (0, 0), VAL1 = -1, S2 = (4,
    ''' 2), VAL2 = 3 gives x = 1 and y = 0.5, the quarter point. NZERO is written only when both
    ''' roots exist; r starts as Nothing, which is False.
    ''' </summary>
    Function Find_ZeroValFromNodes(ByRef S1 As MOD_ConcreteDetailSection.sNode, ByRef S2 As MOD_ConcreteDetailSection.sNode, ByRef VAL1 As Double, ByRef VAL2 As Double, ByRef NZERO As MOD_ConcreteDetailSection.sNode) As Boolean
        Dim nok1, nok2 As Boolean
        Dim nt As MOD_ConcreteDetailSection.sNode
        nok1 = Find_ZeroValFromPoints(S1.x, VAL1, S2.x, VAL2, nt.x)
        nok2 = Find_ZeroValFromPoints(S1.y, VAL1, S2.y, VAL2, nt.y)
        Dim r As Boolean = Nothing
        If nok1 And nok2 Then
            r = True
            NZERO = nt
        End If
        Return r
    End Function

    ''' <summary>
    ''' Same for sNodeCl. A new node is built and handed to NZERO only on success, so the caller's
    ''' reference is replaced, not its old object edited.
    ''' </summary>
    Function Find_ZeroValFromNodes(ByRef S1 As sNodeCl, ByRef S2 As sNodeCl, ByRef VAL1 As Double, ByRef VAL2 As Double, ByRef NZERO As sNodeCl) As Boolean
        Dim nok1, nok2 As Boolean
        Dim nt As New sNodeCl


        nok1 = Find_ZeroValFromPoints(S1.x, VAL1, S2.x, VAL2, nt.x)
        nok2 = Find_ZeroValFromPoints(S1.y, VAL1, S2.y, VAL2, nt.y)
        Dim r As Boolean = Nothing
        If nok1 And nok2 Then
            r = True
            NZERO = nt
        End If
        Return r
    End Function
    ''' <summary>
    ''' Distance of a trapezoid's centroid from side a, where a and b are the parallel sides and h
    ''' is the height between them: (a + 2b) h / (3 (a + b)). a = b gives h / 2; a = 0, b = 6, h = 3
    ''' gives 2. When both sides are zero it returns h / 2 instead of dividing by zero.
    ''' </summary>
    Function TrapezoidRight_Center(ByRef h As Double, ByRef a As Double, ByRef b As Double) As Double
        Dim r As Double
        If a = 0.0# And b = 0.0# Then
            r = h / 2
        Else

            Try
                r = (a + 2 * b) * h / (3 * (a + b))
            Catch ex As Exception
                r = h / 2
            End Try

        End If

        Return r
    End Function

    ''' <summary>
    ''' Drops each point that matches the one before it to 6 decimals, so a run of equal points
    ''' collapses to its first point. Lists of fewer than 3 points are left as they are.
    ''' </summary>
    Public Sub RemoveDuplicateConsecutiveDPoints(ByRef PT As List(Of DPoint))


        If PT Is Nothing Then Exit Sub
        If PT.Count < 3 Then Exit Sub

        ' Walking backwards keeps the indices still to be visited valid after RemoveAt.
        For i As Integer = PT.Count - 1 To 1 Step -1
            If PointsMatch(PT(i), PT(i - 1), 6) Then
                PT.RemoveAt(i)
            End If
        Next


    End Sub
    ''' <summary>
    ''' Exchanges only the X and Y values of the two points; no other member is touched.
    ''' </summary>
    Sub SwapDpoints(ByRef VAL1 As DPoint, ByRef VAL2 As DPoint)
        Dim tx, ty As Double
        tx = VAL2.X
        ty = VAL2.Y
        VAL2.X = VAL1.X
        VAL2.Y = VAL1.Y
        VAL1.X = tx
        VAL1.Y = ty

    End Sub
    ''' <summary>
    ''' Exchanges the coordinates and the IsSurface, Index, TAG and Name members between the two
    ''' node objects passed; members not listed stay with their node.
    ''' </summary>
    Sub SwapNodes(ByRef VAL1 As MOD_NodeClass.NODE, ByRef VAL2 As MOD_NodeClass.NODE)
        Dim x, y, z As Double
        x = VAL2.X
        y = VAL2.Y
        z = VAL2.Z
        VAL2.X = VAL1.X
        VAL2.Y = VAL1.Y
        VAL2.Z = VAL1.Z

        VAL1.X = x
        VAL1.Y = y
        VAL1.Z = z

        SwapValues(VAL2.IsSurface, VAL1.IsSurface)
        SwapValues(VAL2.Index, VAL1.Index)
        SwapValues(VAL2.TAG, VAL1.TAG)
        SwapValues(VAL2.Name, VAL1.Name)


    End Sub

    ''' <summary>
    ''' Node3D version, in which only X, Y and Z are exchanged.
    ''' </summary>
    Sub SwapNodes(ByRef VAL1 As Node3D, ByRef VAL2 As Node3D)
        Dim x, y, z As Double
        x = VAL2.X
        y = VAL2.Y
        z = VAL2.Z
        VAL2.X = VAL1.X
        VAL2.Y = VAL1.Y
        VAL2.Z = VAL1.Z

        VAL1.X = x
        VAL1.Y = y
        VAL1.Z = z

    End Sub
    ''' <summary>
    ''' Exchanges through a temporary; SwapNodes uses these on node members.
    ''' </summary>
    Sub SwapValues(ByRef VAL1 As Double, ByRef VAL2 As Double)
        Dim a As Double
        a = VAL1
        VAL1 = VAL2
        VAL2 = a
    End Sub
    Sub SwapValues(ByRef VAL1 As Integer, ByRef VAL2 As Integer)
        Dim a As Integer
        a = VAL1
        VAL1 = VAL2
        VAL2 = a
    End Sub
    Sub SwapValues(ByRef VAL1 As String, ByRef VAL2 As String)
        Dim a As String
        a = VAL1
        VAL1 = VAL2
        VAL2 = a
    End Sub
    Sub SwapValues(ByRef VAL1 As Boolean, ByRef VAL2 As Boolean)
        Dim a As Boolean
        a = VAL1
        VAL1 = VAL2
        VAL2 = a
    End Sub

    ''' <summary>
    ''' Tests VAL against an inclusive band of VALave ± TOL. A negative TOL makes the band empty, so
    ''' the result is then always False, since Nothing converts to False.
    ''' </summary>
    Function VAL_IsWithinTolerance(ByRef VAL As Double, ByRef VALave As Double, ByRef TOL As Double) As Boolean

        If VAL >= VALave - TOL And VAL <= VALave + TOL Then
            Return True
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Returns the first segment's share of a unit length split into nP segments whose lengths grow
    ''' by factor f, i.e. 1 / (1 + f + ... + f^(nP-1)). nP = 3 and f = 2 give 1/7, leaving segments
    ''' of 1/7, 2/7 and 4/7. f = 1 gives 1 / nP, and nP of 1 or less gives 1.
    ''' </summary>
    Function ExponentialSegmentFactorLength(ByRef nP As Integer, ByRef f As Double) As Double
        Dim x As Double
        x = 1
        For i As Integer = 2 To nP
            x += f ^ (i - 1)
        Next
        Return 1 / x
    End Function

    ''' <summary>
    ''' Computes tan(TH) / (tan(π/2 - TH) - tan(BETA)), with angles in radians. BETA = 0 returns 1
    ''' whatever TH is, overriding the formula.
    ''' </summary>
    Function TriangleAreaRatioWithBhorizontal(ByRef TH As Double, ByRef BETA As Double) As Double
        Dim GAMMA As Double
        Dim r As Double
        Try
            GAMMA = pigreco / 2 - TH
            r = Math.Tan(TH) / (Math.Tan(GAMMA) - Math.Tan(BETA))
        Catch ex As Exception
            r = 1.0#
        End Try
        If BETA = 0.0# Then r = 1.0#
        Return r
    End Function

    ''' <summary>
    ''' Plan area by the shoelace formula; the absolute value makes it independent of vertex order.
    ''' (0,0), (4,0), (0,3) gives 6.
    ''' </summary>
    Function TriangleArea(ByRef A As DeepExLink.Vertex, ByRef B As DeepExLink.Vertex, ByRef C As DeepExLink.Vertex) As Double
        Return Math.Abs(0.5 * (A.x * (B.y - C.y) + B.x * (C.y - A.y) + C.x * (A.y - B.y)))
    End Function
    ''' <summary>
    ''' Both results start from AA(0), so the array needs at least one element; an empty array
    ''' raises on AA(0).
    ''' </summary>
    Sub FindMaxMinOfArray(ByRef AA() As Double, ByRef MyMax As Double, ByRef MyMin As Double)
        Dim iV As Integer
        Dim nV As Integer
        nV = AA.GetUpperBound(0)
        MyMax = AA(0)
        MyMin = AA(0)
        For iV = 0 To nV
            MyMax = Math.Max(AA(iV), MyMax)
            MyMin = Math.Min(AA(iV), MyMin)
        Next

    End Sub
    Sub FindMaxMinOfArray(ByRef AA() As Integer, ByRef MyMax As Integer, ByRef MyMin As Integer)
        Dim iV As Integer
        Dim nV As Integer
        nV = AA.GetUpperBound(0)
        MyMax = AA(0)
        MyMin = AA(0)
        For iV = 0 To nV
            MyMax = Math.Max(AA(iV), MyMax)
            MyMin = Math.Min(AA(iV), MyMin)
        Next

    End Sub
    ''' <summary>
    ''' Places a circle centre off corner N2 of the path N1-N2-N3, on the inner side of the turn.
    ''' Each leg's unit direction is turned a quarter turn counterclockwise to give its left normal.
    ''' The sign of the cross product picks the left normals for a left turn and the right normals
    ''' otherwise. The centre is N2 plus radius times the mean of the two normals: for N1 = (0,0),
    ''' N2 = (1,0), N3 = (1,1), the normals are (0,1) and (-1,0), so center = (1 - radius/2,
    ''' radius/2).
    ''' </summary>
    Sub FindCircleCenterWithRadius(ByVal N1 As PointF, ByVal N2 As PointF, ByVal N3 As PointF, ByVal radius As Double, ByRef center As PointF)
        ' Calculate vectors
        Dim v1 As PointF = New PointF(N2.X - N1.X, N2.Y - N1.Y)
        Dim v2 As PointF = New PointF(N3.X - N2.X, N3.Y - N2.Y)

        ' Normalize vectors
        Dim v1Magnitude As Double = Math.Sqrt(v1.X * v1.X + v1.Y * v1.Y)
        ' A zero-length leg (N1 = N2 or N2 = N3) gives a zero magnitude and NaN unit components.
        Dim v2Magnitude As Double = Math.Sqrt(v2.X * v2.X + v2.Y * v2.Y)
        Dim v1Unit As PointF = New PointF(v1.X / CSng(v1Magnitude), v1.Y / CSng(v1Magnitude))
        Dim v2Unit As PointF = New PointF(v2.X / CSng(v2Magnitude), v2.Y / CSng(v2Magnitude))

        ' Calculate dot product
        Dim dot As Double = v1Unit.X * v2Unit.X + v1Unit.Y * v2Unit.Y

        ' Calculate angle between vectors in radians
        Dim angle As Double = Math.Acos(dot)

        ' Calculate rotated vectors
        Dim a As Double
        Dim a1 As Double
        Dim v1_Perp As PointF
        Dim v2_Perp As PointF

        Dim x001 As Double = v1Unit.X
        Dim y001 As Double = v1Unit.Y
        Dim x002 As Double = 0.0#
        Dim y002 As Double = 0.0#
        ' FindAnglefromX takes its arguments ByRef, so the components pass through locals and are
        ' copied back. The function does not change them, so v1Unit keeps its values.
        Dim a_1 As Double = FindAnglefromX(x001, y001, x002, y002)
        v1Unit.Y = y001
        v1Unit.X = x001
        ' Adding π/2 to a direction angle gives its left normal.
        a = a_1 + pigreco / 2

        x001 = v2Unit.X
        y001 = v2Unit.Y
        x002 = 0.0#
        y002 = 0.0#
        a_1 = FindAnglefromX(x001, y001, x002, y002)
        v2Unit.Y = y001
        v2Unit.X = x001
        a1 = a_1 + pigreco / 2

        v1_Perp = New PointF(Math.Cos(a), Math.Sin(a))
        v2_Perp = New PointF(Math.Cos(a1), Math.Sin(a1))
        ' A horizontal direction gets the exact left normal, (0,1) along +X and (0,-1) along
        ' -X.
        If v2Unit.Y = 0 Then
            v2_Perp.X = 0
            v2_Perp.Y = Math.Sign(v2Unit.X)

        End If

        If v1Unit.Y = 0 Then
            v1_Perp.X = 0
            v1_Perp.Y = Math.Sign(v1Unit.X)

        End If
        ' Find the cross product of v1Unit and v2Unit
        Dim cross As Double = v1Unit.X * v2Unit.Y - v1Unit.Y * v2Unit.X

        ' Check if the cross product is positive
        Dim v1PerpFinal As PointF
        Dim v2PerpFinal As PointF
        ' cross > 0 means N2-N3 turns left from N1-N2; a right turn or a straight path flips both
        ' normals.
        If cross > 0 Then
            ' The cross product is positive, so use the original directions
            v1PerpFinal = v1_Perp
            v2PerpFinal = v2_Perp
        Else


            ' The cross product is negative, so reverse the directions
            v1PerpFinal = New PointF(-v1_Perp.X, -v1_Perp.Y)
            v2PerpFinal = New PointF(-v2_Perp.X, -v2_Perp.Y)
        End If


        ' Find the center of the circle by moving along the rotated vectors from N1 and N2
        center = New PointF(N2.X + radius * (v1PerpFinal.X + v2PerpFinal.X) / 2, N2.Y + radius * (v1PerpFinal.Y + v2PerpFinal.Y) / 2)


    End Sub

    ''' <summary>
    ''' Fillet-style centre for corner N2. G is the tangency point on line N2-N1, at distance radius
    ''' / tan(half the corner angle) from N2. The centre lies radius away from G along the left
    ''' normal of N1-N2, or along the opposite normal when the turn is not to the left. For N1 =
    ''' (0,0), N2 = (1,0), N3 = (1,1): tot = π/2, the bisector is at 3π/4, the half angle is π/4, G
    ''' = (1 - radius, 0), and the centre is (1 - radius, radius), tangent to both legs.
    ''' </summary>
    Sub FindCircleCenterWithRadiusDK(ByVal N1 As PointF, ByVal N2 As PointF, ByVal N3 As PointF, ByVal radius As Double, ByRef center As PointF)
        'TRUE FROM BISECTIONS
        ' Calculate vectors
        Dim v1 As PointF = New PointF(N2.X - N1.X, N2.Y - N1.Y)
        Dim v2 As PointF = New PointF(N3.X - N2.X, N3.Y - N2.Y)

        ' Normalize vectors
        Dim v1Magnitude As Double = Math.Sqrt(v1.X * v1.X + v1.Y * v1.Y)
        Dim v2Magnitude As Double = Math.Sqrt(v2.X * v2.X + v2.Y * v2.Y)
        Dim v1Unit As PointF = New PointF(v1.X / CSng(v1Magnitude), v1.Y / CSng(v1Magnitude))
        Dim v2Unit As PointF = New PointF(v2.X / CSng(v2Magnitude), v2.Y / CSng(v2Magnitude))

        ' Calculate dot product
        Dim dot As Double = v1Unit.X * v2Unit.X + v1Unit.Y * v2Unit.Y

        ' Calculate angle between vectors in radians
        Dim angle As Double = Math.Acos(dot)

        ' Calculate rotated vectors
        Dim a As Double
        Dim a1 As Double
        Dim v1_Perp As PointF
        Dim v2_Perp As PointF

        Dim x001 As Double = v1Unit.X
        Dim y001 As Double = v1Unit.Y
        Dim x002 As Double = 0.0#
        Dim y002 As Double = 0.0#
        Dim a_1 As Double = FindAnglefromX(x001, y001, x002, y002)
        v1Unit.Y = y001
        v1Unit.X = x001
        a = a_1 + pigreco / 2

        x001 = v2Unit.X
        y001 = v2Unit.Y
        x002 = 0.0#
        y002 = 0.0#
        a_1 = FindAnglefromX(x001, y001, x002, y002)
        v2Unit.Y = y001
        v2Unit.X = x001
        a1 = a_1 + pigreco / 2

        v1_Perp = New PointF(Math.Cos(a), Math.Sin(a))
        v2_Perp = New PointF(Math.Cos(a1), Math.Sin(a1))
        If v2Unit.Y = 0 Then
            v2_Perp.X = 0
            v2_Perp.Y = 1

        End If

        If v1Unit.Y = 0 Then
            v1_Perp.X = 0
            v1_Perp.Y = 1

        End If
        ' Find the cross product of v1Unit and v2Unit
        Dim cross As Double = v1Unit.X * v2Unit.Y - v1Unit.Y * v2Unit.X

        ' Check if the cross product is positive
        If cross > 0 Then

            ' tot is the counterclockwise sweep at N2 from the direction of N3 to that of N1.
            ' angleM1 is therefore the bisector's direction, and angleN2N3 is the half angle
            ' between the bisector and leg N2-N1.
            Dim tot As Double = FindAngle_From3Points(N2, N3, N1)
            Dim angleM1 As Double = FindAnglefromX(N2, N3) + (tot / 2)
            Dim angleN2N3 As Double = FindAnglefromX(N2, N1) - angleM1


            ' Tangent length from the corner: radius / tan(half angle). A half angle of π/4 gives
            ' exactly radius.
            Dim distanceG As Double = radius / Math.Tan(angleN2N3)

            ' Declare G
            Dim G As New PointF

            ' Calculate G's X and Y coordinates
            Dim angleN2N1 As Double = FindAnglefromX(N2, N1)
            G.X = N2.X + (Math.Cos(angleN2N1) * distanceG)
            G.Y = N2.Y + (Math.Sin(angleN2N1) * distanceG)

            ' Calculate center's X and Y coordinates
            center.X = G.X + (radius * Math.Cos(a))
            center.Y = G.Y + (radius * Math.Sin(a))

        Else


            Dim tot As Double = FindAngle_From3Points(N2, N3, N1)
            Dim angleM1 As Double = FindAnglefromX(N2, N3) + (tot / 2)
            Dim angleN2N3 As Double = FindAnglefromX(N2, N1) - angleM1


            ' The negated length here, and the opposite normal below, put the centre on the other
            ' side when the turn is not to the left.
            Dim distanceG As Double = -radius / Math.Tan(angleN2N3)

            ' Declare G
            Dim G As New PointF

            ' Calculate G's X and Y coordinates
            Dim angleN2N1 As Double = FindAnglefromX(N2, N1)
            G.X = N2.X + (Math.Cos(angleN2N1) * distanceG)
            G.Y = N2.Y + (Math.Sin(angleN2N1) * distanceG)

            ' Calculate center's X and Y coordinates
            center.X = G.X - (radius * Math.Cos(a))
            center.Y = G.Y - (radius * Math.Sin(a))
        End If


    End Sub

    ''' <summary>
    ''' Finds where segment (x1, y1)-(x2, y2) meets the circle with centre (xc, yc) and radius rc.
    ''' The point goes to xi and yi and, where set, its direction from the centre goes to ang. A
    ''' vertical segment is handled first and returns at once. A horizontal segment through the
    ''' centre takes the circle's leftmost and rightmost points. Every other segment solves the
    ''' line-circle quadratic.
    ''' </summary>
    Function Circle_InterLine(ByRef x1 As Double, ByVal y1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef xc As Double, ByRef yc As Double, ByRef rc As Double, ByRef xi As Double, ByRef yi As Double, ByRef ang As Double) As Boolean
        Dim val1, val2, m, a1, a2, a3, a4, b1, b2, c1 As Double
        Dim r As Boolean = False

        If x2 = x1 Then
            'tangente a sinistra
            val1 = xc - rc
            ' The line x = x1 touches the circle's leftmost point, which counts when yc lies
            ' within the segment's y-range; ang = π points left from the centre.
            If val1 = x1 Then
                'controllo se xc compreso fra y1 y2
                If y1 < y2 Then
                    If y1 <= yc And yc <= y2 Then
                        yi = yc
                        ang = pigreco
                        r = True
                    End If
                Else
                    If y2 <= yc And yc <= y1 Then
                        yi = yc
                        ang = pigreco
                        r = True
                    End If
                End If
            End If
            If val1 < x1 Then
                ' val2 is the lower of the two crossings of the line x = x1 with the circle. If x1
                ' lies beyond the circle, the square root is NaN and the range test fails.
                val2 = yc - Math.Sqrt(rc ^ 2 - (x1 - xc) ^ 2)

                If val2 <= Math.Max(y1, y2) And val2 >= Math.Min(y1, y2) Then

                    yi = val2 : xi = x1 : ang = FindAnglefromX(xi, yi, xc, yc)
                    r = True
                End If
            End If

            'tangente a destra
            val1 = xc + rc
            ' Same check for the rightmost point, with ang = 0. A hit here replaces any result
            ' from the left-hand checks.
            If val1 = x1 Then
                'controllo se xc compreso fra y1 y2
                If y1 < y2 Then
                    If y1 <= yc And yc <= y2 Then
                        yi = yc
                        ang = 0.0#
                        r = True
                    End If
                Else
                    If y2 <= yc And yc <= y1 Then
                        yi = yc
                        ang = 0.0#
                        r = True
                    End If
                End If
            End If
            If val1 > x1 Then
                val2 = yc - Math.Sqrt(rc ^ 2 - (x1 - xc) ^ 2)

                If val2 <= Math.Max(y1, y2) And val2 >= Math.Min(y1, y2) Then

                    yi = val2 : xi = x1
                    r = True
                End If
            End If
            Return r
        End If
        Try
            ' The segment is not vertical here, so the slope is finite.
            m = (y2 - y1) / (x2 - x1)
        Catch ex As Exception

        End Try
        '-----------------------tangente orizzontale------------------------
        If m = 0.0# And y1 = yc Then
            ' With a horizontal line through the centre, the crossings are the circle's leftmost
            ' and rightmost points. When both lie on the segment, the right one, checked last, is
            ' kept.
            If x1 < x2 Then
                'tangente a sinistra
                val1 = xc - rc
                If x1 <= val1 And val1 <= x2 Then
                    xi = val1
                    yi = yc
                    r = True
                    ang = pigreco
                End If
                'tangente a destra
                val1 = xc + rc
                If x1 <= val1 And val1 <= x2 Then
                    xi = val1
                    yi = yc
                    r = True
                    ang = 0.0#
                End If
            Else
                'tangente a sinistra
                val1 = xc - rc
                If x2 <= val1 And val1 <= x1 Then
                    xi = val1
                    yi = yc
                    r = True
                    ang = pigreco
                End If
                'tangente a destra
                val1 = xc + rc
                If x2 <= val1 And val1 <= x1 Then
                    xi = val1
                    yi = yc
                    r = True
                    ang = 0.0#
                End If
            End If

        End If

        If r = True Then Return r
        '-----------------------------------------------------------------------------
        '-----------casi generali tangente non orizzontale------------
        '-----------------------------------------------------------------------------
        '(y-yi)=m(x-xi)
        a1 = 1 + m ^ 2
        ' Substituting y = m (x - x1) + y1 into (x - xc)² + (y - yc)² = rc² gives (1 + m²) x² + (2
        ' m c1 - 2 xc) x + (c1² + xc² - rc²) = 0, with c1 = y1 - m x1 - yc.
        c1 = y1 - m * x1 - yc
        b2 = c1 ^ 2 + xc ^ 2 - rc ^ 2
        b1 = 2 * m * c1 - 2 * xc
        Dim s As Boolean
        Dim x01, x02 As Double
        s = Solve_Quadratic(x01, x02, a1, b1, b2)
        If s = True Then
            ' Each root is kept only if it falls within the segment's x-range; when both do, the
            ' second root overrides the first.
            If x1 <= x2 Then
                If x1 <= x01 And x01 <= x2 Then
                    xi = x01
                    r = True
                End If
                If x1 <= x02 And x02 <= x2 Then
                    xi = x02
                    r = True
                End If
            Else
                If x2 <= x01 And x01 <= x1 Then
                    xi = x01
                    r = True
                End If
                If x2 <= x02 And x02 <= x1 Then
                    xi = x02
                    r = True
                End If

            End If

            If r = True Then
                ' y comes back from the line equation, and ang is the hit's direction from the
                ' centre.
                yi = m * (xi - x1) + y1
                ang = FindAnglefromX(xi, yi, xc, yc)
            End If

        End If

        Return r
    End Function

    ''' <summary>
    ''' Direction from (x0, y0) to (x1, y1), counterclockwise from +X in radians, always in [0, 2π).
    ''' Axis-aligned cases are set exactly. Otherwise the first-quadrant angle of |dy| / |dx| is
    ''' moved into the right quadrant: (-1, -1) seen from the origin gives π/4 + π = 5π/4.
    ''' Coincident points fall through to the x1 = x0 branch and give 3π/2.
    ''' </summary>
    Function FindAnglefromX(ByRef x1 As Double, ByRef y1 As Double, ByRef x0 As Double, ByRef y0 As Double) As Double
        Dim a As Double
        a = 0.0#
        If y1 = y0 Then
            If x1 < x0 Then
                a = pigreco
                Return a
            ElseIf x1 > x0 Then
                a = 0.0#
                Return a
            End If

        End If
        If x1 = x0 Then
            If y1 > y0 Then
                a = pigreco / 2
            Else
                a = 3 * pigreco / 2

            End If
        Else
            a = Math.Atan(Math.Abs((y1 - y0)) / Math.Abs((x1 - x0)))
            If x1 < x0 And y1 < y0 Then
                a += pigreco
            ElseIf x1 > x0 And y1 < y0 Then
                a = 2 * pigreco - a
            ElseIf x1 > x0 And y1 > y0 Then
            ElseIf x1 < x0 And y1 > y0 Then
                a = pigreco - a
            End If
        End If
        Return a

    End Function
    ''' <summary>
    ''' The two-point overloads give the direction from the first point to the second, by passing
    ''' the second point as (x1, y1).
    ''' </summary>
    Function FindAnglefromX(ByRef N1 As MOD_NodeClass.NODE, ByRef N2 As MOD_NodeClass.NODE) As Double
        Return FindAnglefromX(N2.X, N2.Y, N1.X, N1.Y)
    End Function

    ''' <summary>
    ''' Locals carry the PointF coordinates through the ByRef call and are written back unchanged.
    ''' </summary>
    Function FindAnglefromX(ByRef N1 As PointF, ByRef N2 As PointF) As Double
        Dim x01, x02, y01, y02, tot As Double
        x01 = N2.X
        y01 = N2.Y
        x02 = N1.X
        y02 = N1.Y
        tot = FindAnglefromX(x01, y01, x02, y02)
        N1.Y = y02
        N1.X = x02
        N2.Y = y01
        N2.X = x01
        Return tot
    End Function

    Function FindAnglefromX(ByRef N1 As Node3D, ByRef N2 As Node3D) As Double
        Return FindAnglefromX(N2.X, N2.Y, N1.X, N1.Y)
    End Function

    Function FindAnglefromX(ByRef N1 As Node3D, ByRef N2 As MOD_NodeClass.NODE) As Double
        Return FindAnglefromX(N2.X, N2.Y, N1.X, N1.Y)
    End Function

    ''' <summary>
    ''' Same direction measure in the X-Z plane, with Z in place of Y.
    ''' </summary>
    Function FindAngleFromXZ(ByRef N1 As MOD_NodeClass.NODE, ByRef N2 As MOD_NodeClass.NODE) As Double
        Return FindAnglefromX(N2.X, N2.Z, N1.X, N1.Z)
    End Function

    Function FindAngleFromXZ(ByRef N1 As Node3D, ByRef N2 As Node3D) As Double
        Return FindAnglefromX(N2.X, N2.Z, N1.X, N1.Z)
    End Function
    ''' <summary>
    ''' These overloads pass the points' plan coordinates to the Double version below.
    ''' </summary>
    Function FindAngle_From3Points(ByRef nC As MOD_NodeClass.NODE, ByRef N1 As MOD_NodeClass.NODE, ByRef N2 As MOD_NodeClass.NODE) As Double

        Return FindAngle_From3Points(nC.X, nC.Y, N1.X, N1.Y, N2.X, N2.Y)

    End Function
    Function FindAngle_From3Points(ByRef nC As Node3D, ByRef N1 As Node3D, ByRef N2 As Node3D) As Double

        Return FindAngle_From3Points(nC.X, nC.Y, N1.X, N1.Y, N2.X, N2.Y)

    End Function
    ''' <summary>
    ''' Copies the coordinates through locals for the ByRef call; the write-back leaves the points
    ''' unchanged.
    ''' </summary>
    Function FindAngle_From3Points(ByRef nC As PointF, ByRef N1 As PointF, ByRef N2 As PointF) As Double

        Dim x1, y1, x2, y2, x3, y3 As Double
        x1 = nC.X
        y1 = nC.Y

        x2 = N1.X
        y2 = N1.Y

        x3 = N2.X
        y3 = N2.Y

        Dim a As Double = FindAngle_From3Points(x1, y1, x2, y2, x3, y3)

        N2.Y = y3
        N2.X = x3

        N1.Y = y2
        N1.X = x2

        nC.Y = y1
        nC.X = x1

        Return a

    End Function
    Function FindAnglefromX(ByRef N1 As DPoint, ByRef N2 As DPoint) As Double
        Return FindAnglefromX(N2.X, N2.Y, N1.X, N1.Y)
    End Function

    Function FindAnglefromX(ByRef N1 As sNodeCl, ByRef N2 As sNodeCl) As Double
        Return FindAnglefromX(N2.x, N2.y, N1.x, N1.y)
    End Function


    Function FindAngle_From3Points(ByRef nC As DPoint, ByRef N1 As DPoint, ByRef N2 As DPoint) As Double

        Return FindAngle_From3Points(nC.X, nC.Y, N1.X, N1.Y, N2.X, N2.Y)

    End Function


    ''' <summary>
    ''' Counterclockwise sweep at (xC, yC) from the direction of point 1 to that of point 2, in [0,
    ''' 2π). From the origin, point 1 = (1, 0) at 0 and point 2 = (0, -1) at 3π/2 give 3π/2.
    ''' Swapping them gives 3π/2, then 0 raised to 2π, so π/2. Equal directions give 0.
    ''' </summary>
    Function FindAngle_From3Points(ByRef xC As Double, ByRef yC As Double, ByRef X1 As Double, ByRef Y1 As Double, ByRef X2 As Double, ByRef Y2 As Double) As Double
        'FIND ANGLE
        Dim tot1, tot2 As Double
        Try
            tot1 = FindAnglefromX(X1, Y1, xC, yC)
            tot2 = FindAnglefromX(X2, Y2, xC, yC)

            ' Adding a full turn when the second direction is smaller keeps the sweep
            ' counterclockwise and non-negative.
            If tot2 < tot1 Then tot2 += pigreco * 2

        Catch ex As Exception
            tot2 = 0.0#
            tot1 = 0.0#
        End Try

        Return tot2 - tot1

    End Function

End Module
End Namespace
