' Geometry helpers for plan and 3D points, including shoelace areas, area clipped to a rectangle,
' winding-angle point-in-polygon tests, centroids, tangents to circles, angle conversion, and
' distance and coincidence tests across several node types. Path_Area_WithinBoundaries closes and
' bounds a path, then passes it to Region_Area. Each PointInPolygon overload sums GetAngle values,
' and GetAngle combines DotProduct and CrossProductLength through ATan2. TangentOfTwoCircles
' relies on ArcCos, and FindUnitVector divides by Node_Distance. Results come back as return
' values or through ByRef arguments.
Imports System.Math
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic
Imports DEEPEX2014.MOD_NodeClass
Imports DeepExLink
Imports DEEPEX2014.MOD_Draw2DPlan


Namespace DEEPEX2014
Partial Module Mod_Math


    ''' <summary>
    ''' Gives the plan area of a path after forcing it inside the box Xmin..Xmax, Ymin..Ymax. Only X
    ''' and Y are read. Any exception outside the inner Try blocks makes the result 0, and so does
    ''' an empty list, because XS(0) then fails.
    ''' </summary>
    Function Path_Area_WithinBoundaries(ByRef PT As List(Of MOD_RC_Slab.Node3D), ByVal Xmax As Double, ByVal Xmin As Double, ByVal Ymax As Double, ByVal Ymin As Double) As Double
        Try
            Dim N As Integer = PT.Count - 1
            Dim XS(N) As Double
            Dim YS(N) As Double
            For i = 0 To N
                XS(i) = PT(i).X
                YS(i) = PT(i).Y
            Next

            ' Closes the ring by appending the first point when the last point differs from it.
            ' Region_Area also wraps from last to first, so a closed copy adds only a zero-area
            ' edge.
            N = XS.GetUpperBound(0)
            If XS(0) = XS(N) And YS(0) = YS(N) Then
                'OK
            Else
                ReDim Preserve XS(N + 1)
                ReDim Preserve YS(N + 1)
                N = N + 1
                XS(N) = PT(0).X
                YS(N) = PT(0).Y
            End If


            ' Each bound is passed to Path_Insert_Xintersect in its own Try, so a failure on one
            ' bound does not skip the others. For the Y bounds, the arrays are swapped so the same
            ' routine works on the other axis.
            Try : Path_Insert_Xintersect(XS, YS, Xmin) : Catch ex As Exception : End Try
            Try : Path_Insert_Xintersect(XS, YS, Xmax) : Catch ex As Exception : End Try
            Try : Path_Insert_Xintersect(YS, XS, Ymin) : Catch ex As Exception : End Try
            Try : Path_Insert_Xintersect(YS, XS, Ymax) : Catch ex As Exception : End Try


            ' Clamps every coordinate into the box. Each vertex outside the box is pushed onto it.
            ' With a box of 0..1, for example, (2, 2) becomes (1, 1) and (-1, 0.5) becomes (0,
            ' 0.5).
            N = XS.GetUpperBound(0)
            For i = 0 To N
                XS(i) = Math.Max(XS(i), Xmin)
            Next
            For i = 0 To N
                XS(i) = Math.Min(XS(i), Xmax)
            Next
            For i = 0 To N
                YS(i) = Math.Max(YS(i), Ymin)
            Next
            For i = 0 To N
                YS(i) = Math.Min(YS(i), Ymax)
            Next

            ' UseABS is True, so the area is positive whatever the winding direction.
            Return Region_Area(XS, YS, True)

        Catch ex As Exception
            Return 0
        End Try
    End Function


    ''' <summary>
    ''' inserts a sance value at a certain sequence 
    ''' </summary> 
    ''' <returns> the sequence NO or -1 if something went worng</returns>
    Public Function Array_InsertSequenceValue(ByRef VAL() As Double, ByVal VALinsert As Double) As Integer


        ' -1 stays as the result whenever no branch below places the value. This happens when
        ' VALinsert equals an existing entry, or when an exception is swallowed. VAL is read as
        ' ascending.
        Array_InsertSequenceValue = -1
        Try

            Dim N2 As Integer
            Dim N2old As Integer = VAL.GetUpperBound(0)
            Dim VALin As Double
            Dim VALout As Double

            VALin = VAL(0)

            VALout = VAL(N2old)

            ' A value below the first entry goes to index 0. The array and the value are passed to
            ' Array_InsertPoint with that index.
            If VALinsert < VALin Then
                Array_InsertSequenceValue = 0
                Array_InsertPoint(VAL, VALinsert, 0)
                Exit Function
            End If

            ' A value above the last entry is appended by growing the array by one. For example,
            ' inserting 9 into {1, 4, 7} gives {1, 4, 7, 9} and returns 3.
            If VALinsert > VALout Then
                Array_InsertSequenceValue = N2old + 1
                ReDim Preserve VAL(Array_InsertSequenceValue)
                VAL(Array_InsertSequenceValue) = VALinsert
                Exit Function
            End If

            ' Searches for the first gap with VAL(N2-1) < VALinsert < VAL(N2). For example, 5 in
            ' {1, 4, 7} matches at N2 = 2, and 2 is returned as the position handed to
            ' Array_InsertPoint. Both comparisons are strict, so equal values never match.
            For N2 = 1 To N2old
                If VAL(N2) > VALinsert And VAL(N2 - 1) < VALinsert Then
                    Array_InsertSequenceValue = N2
                    Array_InsertPoint(VAL, VALinsert, Array_InsertSequenceValue)
                    Exit Function
                End If
            Next

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Winding test that sums the signed angle at (X, Y) over every edge, including the edge from
    ''' the last point back to the first. Outside, the angles cancel to about 0. Inside, they add to
    ''' about ±2π, so either winding order works. A repeated closing point adds a zero angle, so
    ''' open and closed lists give the same result. The sum is kept in Single, and 0.001 only
    ''' separates zero, up to Single round-off, from non-zero totals.
    ''' </summary>
    Public Function PointInPolygon(points As ModMain.Dpoint(), X As Single, Y As Single) As Boolean

        ' There is no Try, so an empty array makes points(N) fail and the exception reaches the
        ' caller. The edge from the last point to the first seeds the sum before the loop adds the
        ' others.
        Dim N As Integer = points.Length - 1
        Dim Angle As Single = GetAngle(points(N).X, points(N).Y, X, Y, points(0).X, points(0).Y)

        For i = 0 To N - 1
            Angle = Angle + GetAngle(points(i).X, points(i).Y, X, Y, points(i + 1).X, points(i + 1).Y)
        Next

        Return Abs(Angle) > 0.001
    End Function
    ''' <summary>
    ''' Same winding test over a list. The Double coordinates are narrowed to Single when they are
    ''' passed to GetAngle.
    ''' </summary>
    Public Function PointInPolygon(ByRef points As List(Of ModMain.Dpoint), X As Double, Y As Double) As Boolean

        Dim N As Integer = points.Count - 1
        Dim Angle As Single = GetAngle(points(N).X, points(N).Y, X, Y, points(0).X, points(0).Y)

        For i = 0 To N - 1
            Angle = Angle + GetAngle(points(i).X, points(i).Y, X, Y, points(i + 1).X, points(i + 1).Y)
        Next

        Return Abs(Angle) > 0.001
    End Function
    ''' <summary>
    ''' Same winding test for sNodeCl lists, using their lower-case x and y members.
    ''' </summary>
    Public Function PointInPolygon(ByRef points As List(Of sNodeCl), X As Double, Y As Double) As Boolean

        Dim N As Integer = points.Count - 1
        Dim Angle As Single = GetAngle(points(N).x, points(N).y, X, Y, points(0).x, points(0).y)

        For i = 0 To N - 1
            Angle = Angle + GetAngle(points(i).x, points(i).y, X, Y, points(i + 1).x, points(i + 1).y)
        Next

        Return Abs(Angle) > 0.001
    End Function
    ''' <summary>
    ''' Same winding test for NODE lists. Z is ignored.
    ''' </summary>
    Public Function PointInPolygon(ByRef points As List(Of MOD_NodeClass.NODE), X As Double, Y As Double) As Boolean

        Dim N As Integer = points.Count - 1
        Dim Angle As Single = GetAngle(points(N).X, points(N).Y, X, Y, points(0).X, points(0).Y)

        For i = 0 To N - 1
            Angle = Angle + GetAngle(points(i).X, points(i).Y, X, Y, points(i + 1).X, points(i + 1).Y)
        Next

        Return Abs(Angle) > 0.001
    End Function
    ''' <summary>
    ''' Same winding test for Node3D lists. Z is ignored.
    ''' </summary>
    Public Function PointInPolygon(ByRef points As List(Of MOD_RC_Slab.Node3D), X As Double, Y As Double) As Boolean

        Dim N As Integer = points.Count - 1
        Dim Angle As Single = GetAngle(points(N).X, points(N).Y, X, Y, points(0).X, points(0).Y)

        For i = 0 To N - 1
            Angle = Angle + GetAngle(points(i).X, points(i).Y, X, Y, points(i + 1).X, points(i + 1).Y)
        Next

        Return Abs(Angle) > 0.001
    End Function
    ''' <summary>
    ''' Same winding test over parallel arrays. PTX sets the count, so PTY must be at least as long.
    ''' </summary>
    Public Function PointInPolygon(ByRef PTX() As Double, ByRef PTY() As Double, X As Double, Y As Double) As Boolean

        Dim N As Integer = PTX.GetUpperBound(0)
        Dim Angle As Single = GetAngle(PTX(N), PTY(N), X, Y, PTX(0), PTY(0))

        For i = 0 To N - 1
            Angle = Angle + GetAngle(PTX(i), PTY(i), X, Y, PTX(i + 1), PTY(i + 1))
        Next

        Return Abs(Angle) > 0.001
    End Function

    ''' <summary>
    ''' Same winding test over parallel lists. PTX.Count sets the count, and PTY must hold at least
    ''' that many values.
    ''' </summary>
    Public Function PointInPolygon(ByRef PTX As List(Of Double), ByRef PTY As List(Of Double), X As Double, Y As Double) As Boolean

        Dim N As Integer = PTX.Count - 1
        Dim Angle As Single = GetAngle(PTX(N), PTY(N), X, Y, PTX(0), PTY(0))

        For i = 0 To N - 1
            Angle = Angle + GetAngle(PTX(i), PTY(i), X, Y, PTX(i + 1), PTY(i + 1))
        Next

        Return Abs(Angle) > 0.001
    End Function


    ''' <summary>
    ''' Sets cx and cy to the area centroid of the polygon. The result is (0,0) for Nothing or an
    ''' empty list, the point itself for one point, and the midpoint for two points.
    ''' </summary>
    Public Sub PolygonCentroid(pts As List(Of ModMain.Dpoint), ByRef cx As Double, ByRef cy As Double)
        cx = 0 : cy = 0
        Dim n As Integer = If(pts Is Nothing, 0, pts.Count)
        If n = 0 Then Exit Sub
        If n = 1 Then cx = pts(0).X : cy = pts(0).Y : Exit Sub
        If n = 2 Then cx = 0.5 * (pts(0).X + pts(1).X) : cy = 0.5 * (pts(0).Y + pts(1).Y) : Exit Sub

        ' --- Shoelace weighted centroid ---
        Dim A As Double = 0, Cx_t As Double = 0, Cy_t As Double = 0
        ' j wraps to 0 on the last step, so the closing edge is included. A repeated closing point
        ' gives a zero cross term, so open and closed lists give the same centroid.
        For i = 0 To n - 1
            Dim j As Integer = (i + 1) Mod n
            Dim x_i As Double = pts(i).X, y_i As Double = pts(i).Y
            Dim x_j As Double = pts(j).X, y_j As Double = pts(j).Y
            ' cross is twice the signed area of the triangle formed by the origin and edge i-j.
            ' Summed over all edges, A becomes twice the polygon's signed area.
            Dim cross As Double = x_i * y_j - x_j * y_i
            A += cross
            Cx_t += (x_i + x_j) * cross
            Cy_t += (y_i + y_j) * cross
        Next

        ' Collinear points give A near zero, so the plain average of the vertices is used instead
        ' of dividing by A.
        If Math.Abs(A) < 1.0E-12 Then
            ' Degenerate polygon, fall back to average
            Dim sx As Double = 0, sy As Double = 0
            For Each p In pts : sx += p.X : sy += p.Y : Next
            cx = sx / n : cy = sy / n
        Else
            ' Standard centroid
            cx = Cx_t / (3.0 * A)
            cy = Cy_t / (3.0 * A)
        End If
    End Sub

    ''' <summary>
    ''' Gives the signed trapezoid area between the segment and the X axis. For (0,1) to (2,3) this
    ''' is 0.5*4*2 = 4. It is negative when x2 &lt; x1, so summing it around a closed
    ''' counterclockwise path gives minus the area.
    ''' </summary>
    Function AreaUnderLineSegment(ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double) As Double
        Return 0.5 * (y2 + y1) * (x2 - x1)
    End Function
    ''' <summary>
    ''' With turnPositive, the magnitude is returned whatever the direction. Otherwise the signed
    ''' form above is used.
    ''' </summary>
    Function AreaUnderLineSegment(ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByVal turnPositive As Boolean) As Double

        If turnPositive Then
            Return Math.Abs(0.5 * (y2 + y1) * (x2 - x1))
        End If

        Return AreaUnderLineSegment(x1, y1, x2, y2)
    End Function

    ''' <summary>
    ''' Returns the angle of the point (adj, opp) in Single radians, with the sign of opp, up to pi.
    ''' For opp = 1 and adj = -1, Atan gives pi/4, adj &lt; 0 turns it into 3pi/4, and opp &gt;= 0
    ''' keeps it positive.
    ''' </summary>
    Public Function ATan2(ByVal opp As Single, ByVal adj As Single) As Single
        Dim a As Single
        ' An |adj| below 0.0001 is treated as a vertical direction, which avoids dividing by a
        ' near-zero value.
        If Math.Abs(adj) < 0.0001 Then
            a = Math.PI / 2
        Else
            a = Math.Abs(Math.Atan(opp / adj))
        End If

        If adj < 0 Then a = Math.PI - a
        If opp < 0 Then a = -a

        Return a

    End Function

    ' Returns the angle by three points
    '   B
    '  / \
    ' A   C -> Returns the angle at Bm counterclockwise
    Function GetAngle(ByVal Ax As Single, ByVal Ay As Single, ByVal Bx As Single, ByVal By As Single, ByVal Cx As Single, ByVal Cy As Single) As Single
        ' Signed angle from BA to BC, positive counterclockwise. For A=(1,0), B=(0,0), C=(0,1),
        ' dot = 0 and cross = 1, so the result is pi/2. Swapping A and C gives -pi/2.
        Dim dot As Single = DotProduct(Ax, Ay, Bx, By, Cx, Cy)
        Dim cross As Single = CrossProductLength(Ax, Ay, Bx, By, Cx, Cy)

        Return ATan2(cross, dot)
    End Function

    ''' <summary>
    ''' Dot product of BA and BC. Its sign tells whether the angle at B is acute or obtuse.
    ''' </summary>
    Private Function DotProduct(ByVal Ax As Single, ByVal Ay As Single, ByVal Bx As Single, ByVal By As Single, ByVal Cx As Single, ByVal Cy As Single) As Single
        Dim BAx = Ax - Bx
        Dim BAy = Ay - By
        Dim BCx = Cx - Bx
        Dim BCy = Cy - By

        Return (BAx * BCx + BAy * BCy)
    End Function

    ''' <summary>
    ''' Z component of BA x BC. It is positive when C lies counterclockwise from A around B, and its
    ''' magnitude equals the parallelogram area.
    ''' </summary>
    Public Function CrossProductLength(ByVal Ax As Single, ByVal Ay As Single, ByVal Bx As Single, ByVal By As Single, ByVal Cx As Single, ByVal Cy As Single) As Single
        Dim BAx = Ax - Bx
        Dim BAy = Ay - By
        Dim BCx = Cx - Bx
        Dim BCy = Cy - By

        Return (BAx * BCy - BAy * BCx)
    End Function

    ''' <summary>
    ''' Puts unit vectors at the two angles around the origin and returns Angle2 - Angle1 brought
    ''' into the range ATan2 returns. For example, Angle1 = 0 and Angle2 = 3pi/2 give dot 0 and
    ''' cross -1, so the result is -pi/2. The trigonometric values are narrowed to Single.
    ''' </summary>
    Public Function GetAngleFromVectors(ByRef Angle1 As Double, ByRef Angle2 As Double) As Single
        Dim dot As Single = DotProduct(Math.Cos(Angle1), Math.Sin(Angle1), 0, 0, Math.Cos(Angle2), Math.Sin(Angle2))
        Dim cross As Single = CrossProductLength(Math.Cos(Angle1), Math.Sin(Angle1), 0, 0, Math.Cos(Angle2), Math.Sin(Angle2))
        'return value along and counter clockwise
        '   B
        '  / \
        ' A   C -> Returns the angle at Bm counterclockwise
        Dim GOC As Double = ATan2(cross, dot)
        Return CSng(GOC)
    End Function
    Public Function RAD(ByRef val As Double) As Double
        RAD = val * PI / 180
    End Function
    Public Function ArcCos(ByRef x As Double) As Double
        ' Uses the identity acos(x) = atan(-x/sqrt(1-x^2)) + pi/2, where 2*Atan(1) is pi/2. At x =
        ' 1 the division gives -Infinity, so the sum is 0, and x = -1 gives pi. For |x| > 1 the
        ' square root is NaN.
        Return Math.Atan(-x / Math.Sqrt(-x * x + 1)) + 2 * Math.Atan(1)
    End Function


    Public Function DEG(ByRef VAL As Double) As Double
        Return VAL * 180 / Math.PI
    End Function


    ''' <summary>
    ''' Both circles are centred on the X axis (no Y is taken). On success, m and c describe the
    ''' tangent line y = m*x + c above the axis. If either circle's X extent contains the other's,
    ''' the function exits early and returns the Boolean default False, leaving m and c untouched.
    ''' </summary>
    Public Function TangentOfTwoCircles(ByRef Xc1 As Double, ByRef R1 As Double, ByRef Xc2 As Double, ByRef R2 As Double, ByRef m As Double, ByRef c As Double) As Boolean

        ' Equal centres always land in one of these two branches, so the division by Xc2 - Xc1
        ' below never sees zero.
        If (Xc1 - R1 <= Xc2 - R2) And (Xc1 + R1 >= Xc2 + R2) Then
            Exit Function
        ElseIf (Xc2 - R2 <= Xc1 - R1) And (Xc2 + R2 >= Xc1 + R1) Then
            Exit Function
        End If

        Try
            Dim PI As Double
            PI = Math.PI
            Dim aks As Double
            Dim Aradian As Double
            Dim mM As Double
            Dim cM As Double
            ' aks is the cosine of the contact angle. Aradian is measured from circle 1's centre
            ' to the contact point (Xc1 + R1*cos A, R1*sin A), and m and c describe the line
            ' through that point perpendicular to the radius. For example, Xc1 = 0, R1 = 1, Xc2 =
            ' 4, R2 = 1 give A = pi/2, m ≈ 0 and c = 1, which is the line y = 1.
            aks = (R2 - R1) / (Xc2 - Xc1)
            Aradian = PI - ArcCos(aks)

            mM = -Math.Cos(Aradian) / Math.Sin(Aradian)
            cM = R1 * Sin(Aradian) + Cos(Aradian) * (Xc1 + R1 * Cos(Aradian)) / Sin(Aradian)
            m = mM
            c = cM
            TangentOfTwoCircles = True
        Catch ex As Exception
            TangentOfTwoCircles = False
        End Try

    End Function

    ''' <summary>
    ''' Returns one tangent slope m from (X1, Y1) to the circle. It returns False with m unchanged
    ''' when the point lies strictly inside the circle.
    ''' </summary>
    Public Function TangentOfPointToCircle(ByRef X1 As Double, ByRef Y1 As Double, ByRef XC As Double, ByRef YC As Double, ByRef R As Double, ByRef m As Double) As Boolean

        TangentOfPointToCircle = False
        Dim Aradian As Double
        If X1 > XC - R And X1 < XC + R Then
            ' These are the circle's upper and lower Y at X1. They are held as Object, so the
            ' equality tests below compare boxed Doubles and match only exact hits on the circle.
            Dim OverY As Object = Math.Sqrt((R ^ 2) - (X1 - XC) ^ 2) + YC
            Dim LowerY As Object = -Math.Sqrt((R ^ 2) - (X1 - XC) ^ 2) + YC

            If Y1 = OverY Then
                Aradian = FindAnglefromX(X1, Y1, XC, YC)
                Aradian = Aradian - PI / 2
                m = Math.Tan(Aradian)
                TangentOfPointToCircle = True
                Exit Function
            End If
            If Y1 = LowerY Then
                Aradian = FindAnglefromX(X1, Y1, XC, YC)
                Aradian = Aradian - PI / 2
                m = Math.Tan(Aradian)
                TangentOfPointToCircle = True
                Exit Function
            End If

            ' A point strictly between the two arcs is inside the circle, and no tangent exists
            ' from it.
            If Y1 < OverY And Y1 > LowerY Then Exit Function
        End If

        Dim Ry As Double
        Dim Rx As Double
        Dim AK As Double

        ' Ry is the horizontal offset to the centre and Rx is the distance to the centre. AK is
        ' the half-angle the circle subtends from the point, and OK is the direction of the centre
        ' measured from vertical. For (0,0) and a circle at (2,0) with R = 1, AK = pi/6 and OK =
        ' pi/2, so m = tan(pi/6) ≈ 0.577. Only this one of the two tangents is returned.
        Ry = XC - X1
        Rx = Math.Sqrt((Ry ^ 2) + ((Y1 - YC) ^ 2))
        AK = Math.Asin(R / Rx)

        Dim OK As Double
        OK = Math.Asin(Ry / Rx)

        Aradian = AK + OK - PI / 2
        m = Math.Tan(Aradian)

        TangentOfPointToCircle = True

    End Function

    ''' <summary>
    ''' Returns a node at distance L from N1, at bearing AlphaXY in plan and elevation AlphaZ. Other
    ''' members come from N1.Clone(False). For example, in degrees, L = 10, AlphaXY = 90 and AlphaZ
    ''' = 30 move Y by 8.66 and Z by 5.
    ''' </summary>
    Public Function Return_NodeFromPolarRotation(ByRef N1 As NODE, ByRef L As Double, ByRef AlphaXY As Double, ByRef AlphaZ As Double, ByVal IsRad As Boolean) As MOD_NodeClass.NODE
        Dim N2 As New MOD_NodeClass.NODE(False) : N2 = N1.Clone(False)

        Dim USEalphaXY As Double = AlphaXY
        Dim USEalphaZ As Double = AlphaZ

        If IsRad = False Then
            USEalphaXY = USEalphaXY * PI / 180
            USEalphaZ = USEalphaZ * PI / 180
        End If

        Dim deltaXY As Double
        ' Abs keeps the plan step along AlphaXY even when cos(AlphaZ) is negative. Only the Z step
        ' then carries the sign.
        deltaXY = Math.Abs(L * Math.Cos(USEalphaZ))
        N2.X = N1.X + deltaXY * Math.Cos(USEalphaXY)
        N2.Y = N1.Y + deltaXY * Math.Sin(USEalphaXY)
        N2.Z = N1.Z + L * Math.Sin(USEalphaZ)

        Return N2
    End Function

    ''' <summary>
    ''' Compares only X and Y, so Z is ignored. With DoRound, both are compared after Math.Round to
    ''' 3 places, which uses banker's rounding by default. So 1.0004 and 0.9996 both become 1.000
    ''' and match, while 1.0004 and 1.0006 become 1.000 and 1.001 and do not.
    ''' </summary>
    Public Function NodesMatchPlan(ByRef N1 As NODE, ByRef N2 As NODE, Optional ByVal DoRound As Boolean = False) As Boolean

        If DoRound = False Then
            If N1.X = N2.X And N1.Y = N2.Y Then
                Return True
            Else
                Return False
            End If
        End If

        If Math.Round(N1.X, 3) = Math.Round(N2.X, 3) And Math.Round(N1.Y, 3) = Math.Round(N2.Y, 3) Then
            Return True
        End If


        Return False
    End Function
    ''' <summary>
    ''' Same plan test for two Node3D values.
    ''' </summary>
    Public Function NodesMatchPlan(ByRef N1 As MOD_RC_Slab.Node3D, ByRef N2 As MOD_RC_Slab.Node3D, Optional ByVal DoRound As Boolean = False) As Boolean

        If DoRound = False Then
            If N1.X = N2.X And N1.Y = N2.Y Then
                Return True
            Else
                Return False
            End If
        End If

        If Math.Round(N1.X, 3) = Math.Round(N2.X, 3) And Math.Round(N1.Y, 3) = Math.Round(N2.Y, 3) Then
            Return True
        End If


        Return False
    End Function

    ''' <summary>
    ''' Same plan test, mixing a Vertex, read through its lower-case x and y, with a NODE.
    ''' </summary>
    Public Function NodesMatchPlan(ByRef N1 As Vertex, ByRef N2 As NODE, Optional ByVal DoRound As Boolean = False) As Boolean

        If DoRound = False Then
            If N1.x = N2.X And N1.y = N2.Y Then
                Return True
            Else
                Return False
            End If
        End If

        If Math.Round(N1.x, 3) = Math.Round(N2.X, 3) And Math.Round(N1.y, 3) = Math.Round(N2.Y, 3) Then
            Return True
        End If


        Return False
    End Function
    ''' <summary>
    ''' Same plan test for two Vertex values.
    ''' </summary>
    Public Function NodesMatchPlan(ByRef N1 As Vertex, ByRef N2 As Vertex, Optional ByVal DoRound As Boolean = False) As Boolean


        If DoRound = False Then
            If N1.x = N2.x And N1.y = N2.y Then
                Return True
            Else
                Return False
            End If
        End If

        If Math.Round(N1.x, 3) = Math.Round(N2.x, 3) And Math.Round(N1.y, 3) = Math.Round(N2.y, 3) Then
            Return True
        End If


        Return False
    End Function
    ''' <summary>
    ''' Same plan test for two sNodeCl values.
    ''' </summary>
    Public Function NodesMatchPlan(ByRef N1 As sNodeCl, ByRef N2 As sNodeCl, Optional ByVal DoRound As Boolean = False) As Boolean


        If DoRound = False Then
            If N1.x = N2.x And N1.y = N2.y Then
                Return True
            Else
                Return False
            End If
        End If

        If Math.Round(N1.x, 3) = Math.Round(N2.x, 3) And Math.Round(N1.y, 3) = Math.Round(N2.y, 3) Then
            Return True
        End If


        Return False
    End Function
    ''' <summary>
    ''' Same plan test for a Node3D against a NODE.
    ''' </summary>
    Public Function NodesMatchPlan(ByRef N1 As MOD_RC_Slab.Node3D, ByRef N2 As NODE, Optional ByVal DoRound As Boolean = False) As Boolean
        If DoRound = False Then
            If N1.X = N2.X And N1.Y = N2.Y Then
                Return True
            Else
                Return False
            End If
        End If

        If Math.Round(N1.X, 3) = Math.Round(N2.X, 3) And Math.Round(N1.Y, 3) = Math.Round(N2.Y, 3) Then
            Return True
        End If


        Return False
    End Function
    ''' <summary>
    ''' Same plan test for two Dpoint values.
    ''' </summary>
    Public Function NodesMatchPlan(ByRef N1 As ModMain.Dpoint, ByRef N2 As ModMain.Dpoint, Optional ByVal DoRound As Boolean = False) As Boolean
        If DoRound = False Then
            If N1.X = N2.X And N1.Y = N2.Y Then
                Return True
            Else
                Return False
            End If
        End If

        If Math.Round(N1.X, 3) = Math.Round(N2.X, 3) And Math.Round(N1.Y, 3) = Math.Round(N2.Y, 3) Then
            Return True
        End If


        Return False
    End Function


    ''' <summary>
    ''' 3D Euclidean distance. The overloads that follow differ only in point type, except the
    ''' NODE_VAR ones.
    ''' </summary>
    Public Function Node_Distance(ByRef N1 As NODE, ByRef N2 As NODE) As Double
        Dim distSquared As Double = (N2.X - N1.X) ^ 2 + (N2.Y - N1.Y) ^ 2 + (N2.Z - N1.Z) ^ 2
        Return Math.Sqrt(distSquared)

    End Function

    Public Function Node_Distance(ByRef N1 As sNodeCl, ByRef N2 As sNodeCl) As Double
        Dim distSquared As Double = (N2.x - N1.x) ^ 2 + (N2.y - N1.y) ^ 2 + (N2.z - N1.z) ^ 2
        Return Math.Sqrt(distSquared)

    End Function

    Public Function Node_Distance(ByRef N1 As Vertex, ByRef N2 As Vertex) As Double
        Dim distSquared As Double = (N2.x - N1.x) ^ 2 + (N2.y - N1.y) ^ 2 + (N2.z - N1.z) ^ 2
        Return Math.Sqrt(distSquared)

    End Function


    ''' <summary>
    ''' A NODE_VAR carries an array of Z values. MyN is clamped into 0..upper bound, so with three Z
    ''' entries, MyN = 5 reads Z(2) and MyN = -1 reads Z(0). Any exception returns 0.
    ''' </summary>
    Public Function Node_Distance(ByRef N1 As NODE_VAR, ByRef N2 As NODE, ByRef MyN As Integer) As Double
        Dim N1N As Integer
        Try


            N1N = Math.Min(N1.Z.GetUpperBound(0), MyN)
            N1N = Math.Max(N1N, 0)


            Dim distSquared As Double = (N2.X - N1.X) ^ 2 + (N2.Y - N1.Y) ^ 2 + (N2.Z - N1.Z(N1N)) ^ 2
            Return Math.Sqrt(distSquared)
        Catch ex As Exception
            Return 0
        End Try

    End Function
    ''' <summary>
    ''' Each node's index is clamped separately to its own Z array. An exception is swallowed and
    ''' the function falls out with its default of 0.
    ''' </summary>
    Public Function Node_Distance(ByRef N1 As NODE_VAR, ByRef N2 As NODE_VAR, ByRef MyN As Integer) As Double
        Dim N1N As Integer
        Dim N2N As Integer
        Try


            N2N = Math.Min(N2.Z.GetUpperBound(0), MyN)
            N2N = Math.Max(N2N, 0)
            N1N = Math.Min(N1.Z.GetUpperBound(0), MyN)
            N1N = Math.Max(N1N, 0)

            Dim distSquared As Double = (N2.X - N1.X) ^ 2 + (N2.Y - N1.Y) ^ 2 + (N2.Z(N2N) - N1.Z(N1N)) ^ 2
            Return Math.Sqrt(distSquared)
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Same as above, with only N2 carrying a Z array. Exceptions also leave the default of 0.
    ''' </summary>
    Public Function Node_Distance(ByRef N1 As NODE, ByRef N2 As NODE_VAR, ByRef MyN As Integer) As Double
        Dim N2N As Integer
        Try


            N2N = Math.Min(N2.Z.GetUpperBound(0), MyN)
            N2N = Math.Max(N2N, 0)

            Dim distSquared As Double = (N2.X - N1.X) ^ 2 + (N2.Y - N1.Y) ^ 2 + (N2.Z(N2N) - N1.Z) ^ 2
            Return Math.Sqrt(distSquared)
        Catch ex As Exception

        End Try
    End Function
    Public Function Node_Distance(ByRef N1 As MOD_RC_Slab.Node3D, ByRef N2 As MOD_RC_Slab.Node3D) As Double
        Dim distSquared As Double = (N2.X - N1.X) ^ 2 + (N2.Y - N1.Y) ^ 2 + (N2.Z - N1.Z) ^ 2
        Return Math.Sqrt(distSquared)
    End Function


    ''' <summary>
    ''' Plan distance from X and Y only. The overloads below repeat it for other point types.
    ''' </summary>
    Public Function Node_DistancePlan(ByRef N1 As NODE, ByRef N2 As NODE) As Double
        Dim distSquared As Double = (N2.X - N1.X) ^ 2 + (N2.Y - N1.Y) ^ 2
        Return Math.Sqrt(distSquared)
    End Function
    Public Function Node_DistancePlan(ByRef N1 As ModMain.Dpoint, ByRef N2 As ModMain.Dpoint) As Double
        Dim distSquared As Double = (N2.X - N1.X) ^ 2 + (N2.Y - N1.Y) ^ 2
        Return Math.Sqrt(distSquared)
    End Function
    Public Function Node_DistancePlan(ByRef N1 As MOD_RC_Slab.Node3D, ByRef N2 As MOD_RC_Slab.Node3D) As Double
        Dim distSquared As Double = (N2.X - N1.X) ^ 2 + (N2.Y - N1.Y) ^ 2
        Return Math.Sqrt(distSquared)
    End Function
    Public Function Node_DistancePlan(ByRef N1 As MOD_SettlementSegment.SettlementPoint, ByRef N2 As MOD_SettlementSegment.SettlementPoint) As Double
        Dim distSquared As Double = (N2.x - N1.x) ^ 2 + (N2.y - N1.y) ^ 2
        Return Math.Sqrt(distSquared)
    End Function
    Public Function Node_DistancePlan(ByRef N1 As sNodeCl, ByRef N2 As sNodeCl) As Double
        Dim distSquared As Double = (N2.x - N1.x) ^ 2 + (N2.y - N1.y) ^ 2
        Return Math.Sqrt(distSquared)
    End Function
    Public Function Node_DistancePlan(ByRef N1 As MOD_RC_Slab.Node3D, ByRef N2 As NODE) As Double
        Dim distSquared As Double = (N2.X - N1.X) ^ 2 + (N2.Y - N1.Y) ^ 2
        Return Math.Sqrt(distSquared)
    End Function
    Public Function Node_DistancePlan(ByRef N1 As NODE, ByRef N2 As MOD_RC_Slab.Node3D) As Double
        Dim distSquared As Double = (N2.X - N1.X) ^ 2 + (N2.Y - N1.Y) ^ 2
        Return Math.Sqrt(distSquared)
    End Function
    ''' <summary>
    ''' Interpolates along the 3D line through the two nodes to the point where Z equals targetZ.
    ''' For Z values 0 and 10 with a target of 2.5, t = 0.25. A target outside the two Z values
    ''' extrapolates past the ends. Equal Z values throw instead of dividing by zero.
    ''' </summary>
    Public Function FindNodeAtElevationForLine(node1 As MOD_NodeClass.NODE, node2 As MOD_NodeClass.NODE, targetZ As Double) As MOD_NodeClass.NODE
        If node1.Z = node2.Z Then Throw New ArgumentException("The line is horizontal, elevation must be different.")
        Dim t As Double = (targetZ - node1.Z) / (node2.Z - node1.Z)

        Dim pointX As Double = node1.X + t * (node2.X - node1.X)
        Dim pointY As Double = node1.Y + t * (node2.Y - node1.Y)
        Return New MOD_NodeClass.NODE(False) With {
            .X = pointX,
            .Y = pointY,
            .Z = targetZ
        }
    End Function

    ''' <summary>
    ''' Returns a new node at the arithmetic midpoint of the two nodes in all three axes.
    ''' </summary>
    Public Function FindMidPoint(ByRef N1 As MOD_NodeClass.NODE, ByRef N2 As MOD_NodeClass.NODE) As NODE
        Dim N3 As New NODE(False)
        N3.X = 0.5 * (N1.X + N2.X)
        N3.Y = 0.5 * (N1.Y + N2.Y)
        N3.Z = 0.5 * (N1.Z + N2.Z)

        Return N3
    End Function
    Public Function FindMidPoint(ByRef N1 As MOD_RC_Slab.Node3D, ByRef N2 As MOD_RC_Slab.Node3D) As MOD_RC_Slab.Node3D
        Dim N3 As New MOD_RC_Slab.Node3D
        N3.X = 0.5 * (N1.X + N2.X)
        N3.Y = 0.5 * (N1.Y + N2.Y)
        N3.Z = 0.5 * (N1.Z + N2.Z)

        Return N3
    End Function
    ''' <summary>
    ''' Returns the direction from N1 to N2 scaled to length 1. Coincident nodes make L zero, and
    ''' each component becomes 0/0, which is NaN for Double.
    ''' </summary>
    Public Function FindUnitVector(ByRef N1 As MOD_RC_Slab.Node3D, ByRef N2 As MOD_RC_Slab.Node3D) As MOD_RC_Slab.Node3D
        Dim N3 As New MOD_RC_Slab.Node3D

        Dim L As Double
        L = Node_Distance(N1, N2)

        N3.X = (N2.X - N1.X) / L
        N3.Y = (N2.Y - N1.Y) / L
        N3.Z = (N2.Z - N1.Z) / L

        Return N3

    End Function
    ''' <summary>
    ''' Finds the centroid, along each axis, of a value diagram that varies linearly from VAL1 at
    ''' the first point to VAL2 at the second. The argument order interleaves x2 and y2 with the
    ''' values. The diagram is split into a rectangle VAL1*D, centred at mid-span, and a triangle
    ''' (VAL2-VAL1)*D/2, placed two thirds of the way toward point 2.
    ''' </summary>
    Public Function Find_Centroid_TrapezoidVals(ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef VAL1 As Double, ByRef y2 As Double, ByRef VAL2 As Double, ByRef xc As Double, ByRef yc As Double) As Boolean

        Try

            If x1 <> x2 Then
                Dim Dx As Double = x2 - x1
                Dim Ar1 As Double = VAL1 * Dx
                Dim Ar2 As Double = (VAL2 - VAL1) * Dx / 2
                Dim Axx As Double = Ar1 + Ar2
                If Axx <> 0 Then
                    ' For example, x1 = 0, x2 = 3, VAL1 = 0 and VAL2 = 6 give Ar1 = 0 and Ar2 = 9,
                    ' so xc = 2. A negative triangle, where VAL2 < VAL1, pulls the centroid back
                    ' toward x1. A zero total falls back to the midpoint.
                    xc = (Ar1 * (x1 + Dx / 2) + Ar2 * (x1 + Dx * 2 / 3)) / Axx
                Else
                    xc = (x1 + x2) / 2
                End If
            Else
                xc = x1
            End If

            ' The Y axis uses the same split with Dy. A zero span puts the centroid at y1.
            If y1 <> y2 Then
                Dim Dy As Double = y2 - y1
                Dim Ar1 As Double = VAL1 * Dy
                Dim Ar2 As Double = (VAL2 - VAL1) * Dy / 2
                Dim Axx As Double = Ar1 + Ar2

                If Axx <> 0 Then
                    yc = (Ar1 * (y1 + Dy / 2) + Ar2 * (y1 + Dy * 2 / 3)) / Axx
                Else
                    yc = (y1 + y2) / 2
                End If
            Else
                yc = y1
            End If

            Find_Centroid_TrapezoidVals = True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Shoelace area, wrapping from the last point back to the first. The signed result is positive
    ''' for counterclockwise order. For the unit square in that order, Sum1 = 2 and Sum2 = 0, giving
    ''' 1. Y must have at least as many entries as X, and a repeated closing point adds nothing.
    ''' </summary>
    Function Region_Area(ByRef X() As Double, ByRef Y() As Double, ByRef UseABS As Boolean) As Double

        Dim i As Integer
        Dim n As Integer = X.GetUpperBound(0)
        Dim Sum1 As Double
        Dim Sum2 As Double
        For i = 0 To n - 1
            Sum1 = Sum1 + X(i) * Y(i + 1)
            Sum2 = Sum2 + X(i + 1) * Y(i)
        Next i
        Sum1 = Sum1 + X(n) * Y(0)
        Sum2 = Sum2 + X(0) * Y(n)

        If UseABS = True Then
            Return Math.Abs(Sum1 - Sum2) / 2
        Else
            Return (Sum1 - Sum2) / 2
        End If

    End Function

    ''' <summary>
    ''' Same shoelace sum over a Dpoint list. An empty list makes pt(n) fail, and nothing catches
    ''' the exception here.
    ''' </summary>
    Function Region_Area(ByRef pt As List(Of ModMain.Dpoint), ByRef UseABS As Boolean) As Double

        Dim i As Integer
        Dim n As Integer = pt.Count - 1
        Dim Sum1 As Double
        Dim Sum2 As Double
        For i = 0 To n - 1
            Sum1 = Sum1 + pt(i).X * pt(i + 1).Y
            Sum2 = Sum2 + pt(i + 1).X * pt(i).Y
        Next i
        Sum1 = Sum1 + pt(n).X * pt(0).Y
        Sum2 = Sum2 + pt(0).X * pt(n).Y

        If UseABS = True Then
            Return Math.Abs(Sum1 - Sum2) / 2
        Else
            Return (Sum1 - Sum2) / 2
        End If

    End Function

    ''' <summary>
    ''' Same shoelace sum over NODE X and Y. Z is ignored.
    ''' </summary>
    Function Region_Area(ByRef pt As List(Of NODE), ByRef UseABS As Boolean) As Double

        Dim i As Integer
        Dim n As Integer = pt.Count - 1
        Dim Sum1 As Double
        Dim Sum2 As Double
        For i = 0 To n - 1
            Sum1 = Sum1 + pt(i).X * pt(i + 1).Y
            Sum2 = Sum2 + pt(i + 1).X * pt(i).Y
        Next i
        Sum1 = Sum1 + pt(n).X * pt(0).Y
        Sum2 = Sum2 + pt(0).X * pt(n).Y

        If UseABS = True Then
            Return Math.Abs(Sum1 - Sum2) / 2
        Else
            Return (Sum1 - Sum2) / 2
        End If

    End Function


End Module
End Namespace
